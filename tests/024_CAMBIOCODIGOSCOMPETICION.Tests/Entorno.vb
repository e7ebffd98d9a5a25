Imports CAMBIO_CODIGOS_COMPETICION

''' <summary>
''' Lo que comparten los tests: el formulario principal abierto como lo abre el arranque (out/Pgm como
''' carpeta de trabajo, laid por ./run.sh setup), los datos de Datos.sql recargados antes de cada test,
''' y las respuestas a los mensajes que abre.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    ''' <summary>Recarga Datos.sql y da el formulario principal del arranque, ya cargado.</summary>
    Friend Function Principal() As frmCambio_MYSQL_Lista
        Cargar_Sql("tests", "024_CAMBIOCODIGOSCOMPETICION.Tests", "Datos.sql")
        Dim frm = CAMBIO_CODIGOS_COMPETICION.My.MyProject.Forms.frmCambio_MYSQL_Lista
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            frm.Show()
        End If
        Return frm
    End Function

    ''' <summary>Elige opción, deporte 94 y temporada (o ninguna) y pulsa "Cargar Competiciones".</summary>
    Friend Sub Cargar(frm As frmCambio_MYSQL_Lista, iOpcion As Integer, Optional iTemporada As Integer = 2024)
        frm.cbOpc.SelectedIndex = iOpcion
        frm.cbDep.SelectedItem = frm.cbDep.Items.Cast(Of addLista)().First(Function(d) d.Indice = 94)
        frm.CbTemp.SelectedItem = frm.CbTemp.Items.Cast(Of addLista)().FirstOrDefault(Function(t) t.Indice = iTemporada)
        Responder(Sub() frm.btnCargar.PerformClick())
    End Sub

    ''' <summary>Fila de la rejilla de la competición idCompe (-1 si no está).</summary>
    Friend Function Fila(frm As frmCambio_MYSQL_Lista, idCompe As Integer) As Integer
        For i = 0 To frm.dgvCom.RowCount - 1
            If frm.dgvCom.Item("idCompe", i).Value = idCompe Then Return i
        Next
        Return -1
    End Function

    Friend Sub Marcar(frm As frmCambio_MYSQL_Lista, ParamArray idCompes() As Integer)
        For Each id In idCompes
            frm.dgvCom.Item("chkCompe", Fila(frm, id)).Value = True
        Next
    End Sub

    ''' <summary>
    ''' Ejecuta accion; cada mensaje que abre se contesta Sí (se devuelven sus textos) y cada otro diálogo
    ''' modal se pasa una vez a rellenar.
    ''' </summary>
    Friend Function Responder(accion As Action, Optional rellenar As Action(Of Form) = Nothing) As List(Of String)
        Dim vistos As New List(Of Form)
        Return Contestar(accion, otra:=Sub(f)
                                           If f.Modal AndAlso Not vistos.Contains(f) AndAlso rellenar IsNot Nothing Then
                                               vistos.Add(f)
                                               rellenar(f)
                                           End If
                                       End Sub, ms:=100)
    End Function

    ''' <summary>El primer Paint de un formulario (Xvfb sin gestor de ventanas no lo pide).</summary>
    Friend Sub Pintar(f As Form)
        GetType(Form).GetMethod("OnPaint", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(f, {New PaintEventArgs(f.CreateGraphics(), f.ClientRectangle)})
    End Sub
End Module
