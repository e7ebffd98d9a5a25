Imports OE_CARRUSEL_ELVITRA_FUTBOL

''' <summary>
''' What the tests share: the start (frmMenu) opened as the menu starts the program, one of its two buttons
''' pressed, the rows of db/007 put back before each test, and the answers to the message boxes and dialogs.
''' C:\Drasara\X is /Drasara/X (the winpaths shim run.sh preloads); the carousels are never closed.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    ''' <summary>db/007 loaded again (matches unplayed, no events), the F26 folders emptied, the start opened
    ''' and the button of the carousel pressed.</summary>
    Friend Function Arrancar(bAutomatico As Boolean) As Form
        Cargar_Sql("db", "007_OECARRUSELELVITRAFUTBOL.sql")
        For Each sDir In {"/Drasara/F26", "/Drasara/Carrusel/F26"}
            If IO.Directory.Exists(sDir) Then IO.Directory.Delete(sDir, True)
        Next
        Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
        Dim menu As New frmMenu
        AddHandler menu.Load, Sub() Leer_Linea_Comandos("SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99")
        menu.Show()
        If bAutomatico Then menu.btnAutomatico.PerformClick() Else menu.btnManual.PerformClick()
        Esperar()
        Return frmMenuActivo
    End Function

    Friend Sub Esperar()
        For i = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(30)
        Next
    End Sub

    ''' <summary>
    ''' Runs accion; each message box it opens is answered Yes (its texts are given back), and each other dialog
    ''' (frmConfiguracion, frmEstado, frmGoles, frmLeyenda) is handed once to enDialogo, then closed if still open.
    ''' </summary>
    Friend Function Responder(accion As Action, Optional enDialogo As Action(Of Form) = Nothing) As String
        Return String.Join(" | ", Contestar(accion, otra:=Modales(enDialogo), ms:=150))
    End Function

    ''' <summary>A click on a cell of the grid as the user gives it (CellClick, or CellContentClick for buttons).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer, columna As Integer, Optional sMetodo As String = "OnCellClick")
        GetType(DataGridView).GetMethod(sMetodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    ''' <summary>The F26 feed server: python3 -m http.server on the port of the OMO URL_COMPETICION setting.</summary>
    Friend Function Servidor_F26() As Process
        Return Servidor_Http(IO.Path.Combine(Raiz, "config", "007_F26"), 8726)
    End Function
End Module
