Imports OE_CARRUSEL_OTROS_DEPORTES_MYSQL

''' <summary>
''' What the tests share: the carousel opened once as the menu starts it (basketball, level 99), the rows of db/002
''' put back before each test, and the answers to the message boxes and the follow-up window it opens.
''' C:\Drasara\X is /Drasara/X (the winpaths shim run.sh preloads); the form is never closed.
''' </summary>
Friend Module Entorno
    Friend Const ONLINE_CRR As String = "/Drasara/Carrusel/OnLine/"
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    Friend Function Carrusel(Optional deporte As Integer = 3) As frmCarrusel
        Dim frm = OE_CARRUSEL_OTROS_DEPORTES_MYSQL.My.MyProject.Forms.frmCarrusel
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out")
            AddHandler frm.Load, Sub() LineaComandos = "&SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99&DEPORTE=" & deporte
            frm.Show()
            Activar(frm)
            DirectorioAlArrancar = DirectorioOnline
        End If
        Return frm
    End Function

    ''' <summary>The Online folder of the transmitter the start took (level 99: this machine's row).</summary>
    Friend DirectorioAlArrancar As String

    ''' <summary>Puts back the rows of db/002, empties the CRR folder and lists today's basketball competitions again.</summary>
    Friend Function Recargar() As frmCarrusel
        Dim frm = Carrusel()
        Sql("DELETE FROM Calendario WHERE idCompe IN (2001, 2002, 2004)")
        Cargar_Sql("db", "002_OECARRUSELOTROSDEPORTESMYSQL.sql")
        For Each f In IO.Directory.GetFiles(ONLINE_CRR)
            IO.File.Delete(f)
        Next
        CodigoDeporte = 3
        Cargar_Array_Estados(3)
        sFechaCarrusel = Format(Today, "yyyyMMdd")
        frm.Sacar_Competiciones()
        Return frm
    End Function

    Friend Sub Esperar()
        For i = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>
    ''' Runs accion; each message box it opens is answered Yes and its texts are given back. When the follow-up
    ''' window (frmCarrusel_CRR) opens, enVentana runs on it and then the window is closed.
    ''' </summary>
    Friend Function Responder(accion As Action, Optional enVentana As Action(Of frmCarrusel_CRR) = Nothing) As String
        Dim textos As New List(Of String)
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") Then
                                         textos.Add(Texto_Mensaje(f))
                                         f.DialogResult = DialogResult.Yes
                                     ElseIf TypeOf f Is frmCarrusel_CRR AndAlso f.Visible AndAlso Enfocada(f) Then
                                         tmr.Stop()
                                         If enVentana IsNot Nothing Then enVentana(DirectCast(f, frmCarrusel_CRR))
                                         f.Close()
                                         tmr.Start()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            accion()
        Finally
            tmr.Stop()
        End Try
        Return String.Join(" | ", textos)
    End Function

    ''' <summary>A click on a cell of the grid, as the user gives it (its CellClick handler runs).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer, Optional columna As Integer = 0)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Friend Function Fila(dgv As DataGridView, columna As String, valor As Object) As Integer
        For i = 0 To dgv.RowCount - 1
            If CStr(dgv.Item(columna, i).Value) = CStr(valor) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Chooses the machine CARRUSEL (disk c:) as transmitter and as holder of the live CRR files.</summary>
    Friend Sub Elegir_Maquinas(frm As frmCarrusel)
        Clic(frm.dgvTrans, Fila(frm.dgvTrans, "Maquina", "CARRUSEL"))
        Clic(frm.dgvFic, Fila(frm.dgvFic, "Maquina", "CARRUSEL"))
    End Sub

    ''' <summary>A CRR file as the live match writes it: one line, fixed columns (see Dar_Alta_Carrusel_BC).</summary>
    Friend Sub Crr(nombre As String, tipo As String, compe As Integer, idCal As Integer, estado As Integer, parte As Integer,
                   minuto As Integer, resLoc As Integer, resVis As Integer, ctoLoc As Integer, ctoVis As Integer)
        IO.File.WriteAllText(ONLINE_CRR & nombre, "#003#01" & tipo & Format(compe, "00000") & Format(idCal, "00000") & Format(estado, "00") &
                             Format(parte, "00") & Format(minuto, "00") & "00" & Format(resLoc, "00000") & Format(resVis, "00000") &
                             Format(ctoLoc, "00000") & Format(ctoVis, "00000") & vbCrLf)
    End Sub
End Module
