Imports System.Data.Odbc
Imports OE_CARRUSEL_ELVITRA_FUTBOL

''' <summary>
''' What the tests share: the start (frmMenu) opened as the menu starts the program, one of its two buttons
''' pressed, the rows of db/007 put back before each test, and the answers to the message boxes and dialogs.
''' C:\Drasara\X is /Drasara/X (the winpaths shim run.sh preloads); the carousels are never closed.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"

    ''' <summary>db/007 loaded again (matches unplayed, no events), the F26 folders emptied, the start opened
    ''' and the button of the carousel pressed.</summary>
    Friend Function Arrancar(bAutomatico As Boolean) As Form
        Using p = Process.Start(New ProcessStartInfo("sh", "-c ""mariadb < '" & IO.Path.Combine(Raiz, "db", "007_OECARRUSELELVITRAFUTBOL.sql") & "'""") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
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

    Friend Function Valor(texto As String) As Object
        Using cn As New System.Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Friend Sub Sql(texto As String)
        Using cn As New System.Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs accion; each message box it opens is answered Yes (its texts are given back), and each other dialog
    ''' (frmConfiguracion, frmEstado, frmGoles, frmLeyenda) is handed once to enDialogo, then closed if still open.
    ''' </summary>
    Friend Function Responder(accion As Action, Optional enDialogo As Action(Of Form) = Nothing) As String
        Dim textos As New List(Of String)
        Dim vistos As New HashSet(Of Form)
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") Then
                                         textos.Add(String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                    Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f)))))
                                         f.DialogResult = DialogResult.Yes
                                     ElseIf f.Modal AndAlso f.Visible AndAlso vistos.Add(f) Then
                                         ' Posted, so that this tick ends and the next ones answer the message boxes it opens.
                                         f.BeginInvoke(New Action(Sub()
                                                                      If enDialogo IsNot Nothing Then enDialogo(f)
                                                                      If f.Visible Then f.Close()
                                                                  End Sub))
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

    ''' <summary>A click on a cell of the grid as the user gives it (CellClick, or CellContentClick for buttons).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer, columna As Integer, Optional sMetodo As String = "OnCellClick")
        GetType(DataGridView).GetMethod(sMetodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    ''' <summary>The F26 feed server: python3 -m http.server on the port of the OMO URL_COMPETICION setting.</summary>
    Friend Function Servidor_F26() As Process
        Dim p = Process.Start(New ProcessStartInfo("python3", "-m http.server 8726 --bind 127.0.0.1 --directory " & IO.Path.Combine(Raiz, "config", "007_F26")) With {.UseShellExecute = False, .RedirectStandardError = True})
        Threading.Thread.Sleep(1000)
        Return p
    End Function
End Module
