Imports System.Data
Imports SelvaNix_64_UI

''' <summary>
''' The jobs of SelvaNix_64.exe from the form its start opens (FrmMain), on the rows of db/027: a file dropped in
''' \Drasara\Online\ is kept in Envios_Ficheros and delivered by FTP to a local server (port 2127).
''' </summary>
Public Class TransmisorTests
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"

    Private Shared Sub Esperar(segundos As Integer, Optional hasta As Func(Of Boolean) = Nothing)
        Dim fin = Now.AddSeconds(segundos)
        While Now < fin AndAlso (hasta Is Nothing OrElse Not hasta())
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Private Shared Function Valor(texto As String) As Object
        Using cn As New Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New Odbc.OdbcCommand(texto, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub Arranque_y_Comenzar_guardan_y_envian_por_ftp_el_fichero_de_Online()
        Dim dirFtp = IO.Path.Combine(IO.Path.GetTempPath(), "ftp027")
        IO.Directory.CreateDirectory(dirFtp)
        Dim ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-c ""from pyftpdlib.servers import FTPServer;from pyftpdlib.handlers import FTPHandler;from pyftpdlib.authorizers import DummyAuthorizer;a=DummyAuthorizer();a.add_user('trs027','trs027','" & dirFtp & "',perm='elradfmw');FTPHandler.authorizer=a;FTPServer(('127.0.0.1',2127),FTPHandler).serve_forever()""") With {.UseShellExecute = False})
        Try
            Dim sNombre = "R27_27001_" & Format(Now, "yyyyMMddHHmmss") & ".xml"
            IO.File.WriteAllText("/Drasara/Online/" & sNombre, "<R><DG ID=""27001"" DEP=""1"" IDUNICO=""1"" TEMP=""1"" FN=""R27"" FG=""x""/></R>")

            Dim frm As New FrmMain
            ' The level-99 start asks for the working mode: close the dialog as the user would (mode 2 stays marked).
            Dim t As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler t.Tick, Sub()
                                   For Each o As Form In Application.OpenForms
                                       If o.Name = "FrmModo" Then o.Close() : Exit For
                                   Next
                               End Sub
            frm.Show()
            Esperar(15, Function() frm.StatusStripCAL.Items(1).Text = "drasara")
            Assert.Equal("drasara", frm.StatusStripCAL.Items(1).Text)

            frm.ComenzarToolStripMenuItem.PerformClick()
            Esperar(60, Function() IO.File.Exists(IO.Path.Combine(dirFtp, sNombre)))
            t.Stop()
            Assert.False(IO.File.Exists("/Drasara/Online/" & sNombre))
            Assert.Contains("ID=""27001""", CStr(Valor("SELECT FicheroEnviado FROM Envios_Ficheros WHERE FicheroEnviado LIKE '%27001%' ORDER BY idFicheroEnviado DESC LIMIT 1")))
            Assert.True(IO.File.Exists(IO.Path.Combine(dirFtp, sNombre)), "el fichero no llegó al servidor FTP")
        Finally
            ftp.Kill()
        End Try
    End Sub
End Class
