Imports System.Data
Imports SelvaNix_64_UI

''' <summary>
''' The jobs of SelvaNix_64.exe from the form its start opens (FrmMain), on the rows of db/027: a file dropped in
''' \Drasara\Online\ is kept in Envios_Ficheros and delivered by FTP (local server, port 2127), HTTP POST (local receiver,
''' port 2128) and SFTP (local sshd, port 2129; needs openssh-server); a remote send request (Envios_Resultados) goes out too.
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

    Private Shared Function Valor(texto As String, ParamArray valores() As Object) As Object
        Using cn As New Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New Odbc.OdbcCommand(texto, cn)
                For Each v In valores : cmd.Parameters.AddWithValue("?", v) : Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Principal As FrmMain

    ''' <summary>FrmMain shown and started (the level-99 start's working-mode dialog closed as the user would, mode 2 marked)
    ''' and transmitting (Comenzar), once for all the tests: closing FrmTransmitir ends the process.</summary>
    Private Shared Function Arrancar() As FrmMain
        If Principal IsNot Nothing Then Return Principal
        Dim frm As New FrmMain
        Dim t As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms
                                   If o.Name = "FrmModo" Then o.Close() : Exit For
                               Next
                           End Sub
        frm.Show()
        Esperar(15, Function() frm.StatusStripCAL.Items(1).Text = "drasara")
        t.Stop()
        Assert.Equal("drasara", frm.StatusStripCAL.Items(1).Text)
        frm.ComenzarToolStripMenuItem.PerformClick()
        Principal = frm
        Return frm
    End Function

    <Fact>
    Public Sub Arranque_y_Comenzar_guardan_y_envian_por_ftp_http_y_sftp_el_fichero_de_Online()
        Dim dirFtp = IO.Path.Combine(IO.Path.GetTempPath(), "ftp027")
        IO.Directory.CreateDirectory(dirFtp)
        Dim ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-c ""from pyftpdlib.servers import FTPServer;from pyftpdlib.handlers import FTPHandler;from pyftpdlib.authorizers import DummyAuthorizer;a=DummyAuthorizer();a.add_user('trs027','trs027','" & dirFtp & "',perm='elradfmw');FTPHandler.authorizer=a;FTPServer(('127.0.0.1',2127),FTPHandler).serve_forever()""") With {.UseShellExecute = False})
        ' The HTTP clients (27002, 27004-27006: protocols 2, 5, 6, 7) post to a receiver on port 2128 that keeps the feed header and body.
        Dim dirHttp = IO.Path.Combine(IO.Path.GetTempPath(), "http027")
        IO.Directory.CreateDirectory(dirHttp)
        Dim py = IO.Path.Combine(IO.Path.GetTempPath(), "http027.py")
        IO.File.WriteAllText(py, String.Join(vbLf, "import http.server,os,sys", "class H(http.server.BaseHTTPRequestHandler):",
            " def do_POST(s):", "  b=s.rfile.read(int(s.headers['Content-Length']))",
            "  open(os.path.join(sys.argv[1],str(len(os.listdir(sys.argv[1])))),'wb').write(s.headers.get('x-meta-feed-parameters','').encode()+b)",
            "  s.send_response(200);s.end_headers();s.wfile.write(b'OK')", "http.server.HTTPServer(('127.0.0.1',2128),H).serve_forever()"))
        Dim http = Process.Start(New ProcessStartInfo("/usr/bin/python3", py & " " & dirHttp) With {.UseShellExecute = False})
        ' The SFTP client (27003) logs in as root to an sshd on port 2129 with the key the transmitter takes from Noticias.
        Dim dirSftp = IO.Path.Combine(IO.Path.GetTempPath(), "sftp027")
        If IO.Directory.Exists(dirSftp) Then IO.Directory.Delete(dirSftp, True)
        IO.Directory.CreateDirectory(IO.Path.Combine(dirSftp, "in")) : IO.Directory.CreateDirectory("/run/sshd")
        For Each k In {"-t ed25519 -f host", "-t rsa -m PEM -f cli"}
            Process.Start(New ProcessStartInfo("/usr/bin/ssh-keygen", "-q -N """" " & k) With {.UseShellExecute = False, .WorkingDirectory = dirSftp}).WaitForExit()
        Next
        IO.File.WriteAllText(dirSftp & "/sshd_config", String.Join(vbLf, "Port 2129", "ListenAddress 127.0.0.1", "HostKey " & dirSftp & "/host",
            "AuthorizedKeysFile " & dirSftp & "/cli.pub", "StrictModes no", "PasswordAuthentication no", "UsePAM no", "PidFile none",
            "PubkeyAcceptedAlgorithms +ssh-rsa", "Subsystem sftp internal-sftp"))
        Valor("DELETE FROM Noticias WHERE idSeccion = 101 AND idAccion = 27003")
        Valor("INSERT INTO Noticias (idSeccion, idAccion, Noticia) VALUES (101, 27003, ?)", IO.File.ReadAllText(dirSftp & "/cli"))
        Dim sshd = Process.Start(New ProcessStartInfo("/usr/sbin/sshd", "-D -f " & dirSftp & "/sshd_config") With {.UseShellExecute = False})
        Dim sNombre = "R27_27001_" & Format(Now, "yyyyMMddHHmmss") & ".xml"
        Dim Recibido = Function() IO.Directory.GetFiles(dirHttp).Count(Function(f) IO.File.ReadAllText(f).Contains(sNombre))
        Try
            IO.File.WriteAllText("/Drasara/Online/" & sNombre, "<R><DG ID=""27001"" DEP=""1"" IDUNICO=""1"" TEMP=""1"" FN=""R27"" FG=""" & sNombre & """/></R>")

            ' A remote send request (Envios_Resultados, idCliente 1000) for a file kept in Envios_Ficheros.
            Dim sHora = Format(Now, "yyyyMMddHHmmss")
            Valor("INSERT INTO Envios_Ficheros (idFicheroEnviado, FicheroEnviado) VALUES (?, ?)", "27" & sHora, "<R><DG ID=""27001""/></R>")
            Valor("INSERT INTO Envios_Resultados (idCliente, Finalizado, HoraUltimoBien, Horainicio, HoraUltimoMal, TipoEnvio, Servicio) " &
                "VALUES (1000, 0, '', 'R27_27001_R', ?, ?, '""SS""=""R27""###""SSH""=""R27""###""idC""=""27001""###""idU""=""1""###""idS""=""1""###""idD""=""1""###""idL""=""0""###""idV""=""0""###""idT""=""0""###""FG""=""R""###""FN""=""R27""')", sHora & ".xml", "27" & sHora)

            ' Two that must not go out: a service no client takes (closed as 'NO Cliente') and a name outside Transmitir (left claimed).
            For Each r In {"X27_", "..\..\R27_"}
                Valor("INSERT INTO Envios_Resultados (idCliente, Finalizado, HoraUltimoBien, Horainicio, HoraUltimoMal, TipoEnvio, Servicio) " &
                    "VALUES (1000, 0, '', ?, ?, ?, '""SS""=""X27""###""idC""=""27001""###""idU""=""1""###""idS""=""1""###""idD""=""1""###""idL""=""0""###""idV""=""0""###""idT""=""0""')", r, sHora & ".xml", "27" & sHora)
            Next

            Arrancar()
            Esperar(60, Function() IO.File.Exists(IO.Path.Combine(dirFtp, sNombre)) AndAlso Recibido() = 4 AndAlso IO.File.Exists(dirSftp & "/in/" & sNombre) AndAlso IO.File.Exists(IO.Path.Combine(dirFtp, "R27_27001_R" & sHora & ".xml")))
            Assert.False(IO.File.Exists("/Drasara/Online/" & sNombre))
            Assert.Contains("ID=""27001""", CStr(Valor("SELECT FicheroEnviado FROM Envios_Ficheros WHERE FicheroEnviado LIKE '%" & sNombre & "%'")))
            Assert.True(IO.File.Exists(IO.Path.Combine(dirFtp, sNombre)), "el fichero no llegó al servidor FTP")
            Assert.Equal(4, Recibido())
            Assert.True(IO.File.Exists(dirSftp & "/in/" & sNombre), "el fichero no llegó al servidor SFTP")
            Assert.Equal("100 0|100 1|0 0", CStr(Valor("SELECT GROUP_CONCAT(Finalizado, ' ', HoraUltimoBien = 'NO Cliente' ORDER BY idEnvio SEPARATOR '|') FROM Envios_Resultados WHERE TipoEnvio = ?", "27" & sHora)))
            Assert.True(IO.File.Exists(IO.Path.Combine(dirFtp, "R27_27001_R" & sHora & ".xml")), "el envío remoto no llegó al servidor FTP")
        Finally
            ftp.Kill()
            http.Kill()
            sshd.Kill()
        End Try
    End Sub

    ' With 1 retry (as Configuración sets it): client 27007's receiver is down; its file is sent again after a minute and then,
    ' past the retries, the error mail is kept in MAIL_CLI_*.txt and replayed into Noticias (idSeccion 50000), the mail queue.
    <Fact>
    Public Sub Agotados_los_reintentos_el_correo_de_error_queda_en_Noticias()
        Dim sNombre = "M27_27007_" & Format(Now, "yyyyMMddHHmmss") & ".xml"
        Dim Correos = Function() CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 50000 AND Noticia LIKE ?", "avisos@localhost####Trasmitir, Error%" & sNombre & "%"))
        Arrancar()
        NumMaxReintentos = 1
        ' The recipients: 027's start leaves the list empty (its reader for the unattended mode has no caller).
        ListaDireccionesCorreo = "avisos@localhost"
        IO.File.WriteAllText("/Drasara/Online/" & sNombre, "<R><DG ID=""27007"" DEP=""1"" IDUNICO=""1"" TEMP=""1"" FN=""M27"" FG=""" & sNombre & """/></R>")
        Try
            Esperar(240, Function() Correos() > 0)
        Finally
            NumMaxReintentos = 10
            ListaDireccionesCorreo = ""
        End Try
        Assert.Equal(1, Correos())
    End Sub

    ' Remote stop (ComprobarSiParar, which the transmitting timer runs every ~30 min and which ends the program once no client
    ' is active): a PARAR-TRS-<machine> row in Seguridad is taken, renamed PARADO-TRS-<machine>, and the stop is marked.
    <Fact>
    Public Sub Parada_remota_desde_Seguridad()
        Dim m = Environment.MachineName
        Arrancar()
        Valor("DELETE FROM Seguridad WHERE FinCopia IN (?, ?)", "PARAR-TRS-" & m, "PARADO-TRS-" & m)
        bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", Environment.Is64BitProcess, User_MySQL)
        Assert.True(bMySqlConnection)
        Try
            Assert.False(ComprobarSiParar())
            Valor("INSERT INTO Seguridad (FinCopia) VALUES (?)", "PARAR-TRS-" & m)
            Assert.True(ComprobarSiParar())
            Assert.True(bPararTransmisiones)
        Finally
            bPararTransmisiones = False
            Cerrar_BBDD_MySQL_ODBC()
        End Try
        Assert.Equal("PARADO-TRS-" & m, CStr(Valor("SELECT GROUP_CONCAT(FinCopia) FROM Seguridad WHERE FinCopia IN (?, ?)", "PARAR-TRS-" & m, "PARADO-TRS-" & m)))
    End Sub

    ' Configuración opens on the trace level in force, so accepting it unchanged keeps that level.
    <Fact>
    Public Sub Configuracion_aceptada_conserva_el_nivel_de_trace()
        Arrancar()
        Mdl_Globales.TraceLevel = 1
        Dim frm As New FrmConfiguracion
        Try
            frm.Show()
            frm.BtnAceptar.PerformClick()
            Assert.Equal(1S, Mdl_Globales.TraceLevel)
        Finally
            Mdl_Globales.TraceLevel = 0
        End Try
    End Sub

    ' A saved results or mails file whose second statement fails (its key is taken) keeps only that statement and the later
    ' ones, so the next replay does not run the first one again.
    <Fact>
    Public Sub La_reposicion_desde_fichero_deja_solo_las_sentencias_pendientes()
        Dim sFichero = IO.Path.Combine(IO.Path.GetTempPath(), "RES_CLI_92000.txt")
        Dim aLineas = {"INSERT INTO Envios_Ficheros (idFicheroEnviado, FicheroEnviado) VALUES ('92001', 'a')",
            "INSERT INTO Envios_Ficheros (idFicheroEnviado, FicheroEnviado) VALUES ('92001', 'b')", "INSERT INTO Envios_Ficheros (idFicheroEnviado, FicheroEnviado) VALUES ('92002', 'c')"}
        Arrancar()
        Try
            For Each Reponer As Action In {Sub() ActualizarResultadosDesdeFichero(sFichero, ""), Sub() ActualizarCorreosDesdeFichero(sFichero)}
                Valor("DELETE FROM Envios_Ficheros WHERE idFicheroEnviado IN ('92001', '92002')")
                IO.File.WriteAllLines(sFichero, aLineas)
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", Environment.Is64BitProcess, User_MySQL)
                Reponer()
                Cerrar_BBDD_MySQL_ODBC()
                Assert.Equal({aLineas(1), aLineas(2)}, IO.File.ReadAllLines(sFichero))
            Next
        Finally
            Valor("DELETE FROM Envios_Ficheros WHERE idFicheroEnviado IN ('92001', '92002')")
            IO.File.Delete(sFichero)
        End Try
    End Sub
End Class
