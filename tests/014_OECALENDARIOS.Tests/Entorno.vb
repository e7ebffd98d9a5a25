Imports OE_CALENDARIOS

''' <summary>
''' What the tests share: the calendar opened once as the menu starts it (main form frmCalendario with the
''' menu's command line, out/Pgm as working folder laid by ./run.sh setup), the data of db/014 reloaded
''' before each test, the choice of sport and competition, and the answers to the dialogs it opens.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    Friend Function Calendario() As frmCalendario
        Dim frm = OE_CALENDARIOS.My.MyProject.Forms.frmCalendario
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            IO.Directory.CreateDirectory("/Drasara/Log")       'el log del calendario (run.sh sólo hace /Drasara/log)
            'la línea de órdenes del menú, en lugar de la del proceso de pruebas (Load la lee de Command())
            AddHandler frm.Load, Sub(s, e) LineaComandos = "SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
            frm.Show()
        End If
        Return frm
    End Function

    ''' <summary>Reloads db/014 (its competitions 14001-14006 as shipped), opens the sport and the competition.</summary>
    Friend Function Elegir(idCompe As Integer, Optional idDeporte As Integer = 1, Optional bRecargar As Boolean = True) As frmCalendario
        Dim frm = Calendario()
        If bRecargar Then
            Sql("DELETE FROM Calendario WHERE idCompe BETWEEN 14001 AND 14006")
            Sql("DELETE FROM Competiciones WHERE idCompe BETWEEN 14001 AND 14006")
            Cargar_Sql("db", "014_OECALENDARIOS.sql")
        End If
        For i = 0 To frm.dgvDep.RowCount - 1
            If frm.dgvDep.Item(1, i).Value = idDeporte Then frm.Cambiar_Deporte(i)
        Next
        For i = 0 To frm.dgvCompe.RowCount - 1
            If frm.dgvCompe.Item("idCompe", i).Value = idCompe Then iRowCompe = i
        Next
        frm.Iniciar_Competicion()
        Assert.Equal(idCompe, iCompe_ACTIVA)
        Return frm
    End Function

    ''' <summary>
    ''' Runs accion; each message box it opens is answered Yes (its texts are given back), and each other
    ''' dialog is handed once to responder (which fills it and presses its button).
    ''' </summary>
    Friend Function Responder(accion As Action, Optional rellenar As Action(Of Form) = Nothing) As List(Of String)
        Dim vistos As New List(Of Form)
        Return Contestar(accion, otra:=Sub(f)
                                           If f.Modal AndAlso Not vistos.Contains(f) AndAlso rellenar IsNot Nothing Then
                                               vistos.Add(f)
                                               f.BeginInvoke(Sub() rellenar(f))     'fuera del Tick: sus mensajes se siguen contestando
                                           End If
                                       End Sub)
    End Function

    Friend Function Control(Of T As Control)(f As Form, nombre As String) As T
        Return CType(f.Controls.Find(nombre, True)(0), T)
    End Function

    Friend Sub Aceptar(f As Form, Optional boton As String = "btnAceptar")
        Control(Of Button)(f, boton).PerformClick()
    End Sub
End Module
