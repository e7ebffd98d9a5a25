' 025 jobs that read servers made for the run: config/025_SYTENEX served on port 8251 (GSM API, OMO F9 feed) and an SMTP
' server with STARTTLS on 8252 (python3-aiosmtpd), as CFG_MYSQL_CONNECTION.Xml (GSM, URL_PARTIDO, ParametrosMailPalmares) names them.
Public Class ServidoresTests
    Private Shared Function Indice(items As IList, id As Integer) As Integer
        Return Enumerable.Range(0, items.Count).First(Function(i) items(i).indice = id)
    End Function

    Private Shared Function Arrancar(dir As String, exe As String, args As String, Optional puerto As Integer = 0) As Process
        Dim p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .WorkingDirectory = dir})
        For i = 1 To 100
            If puerto = 0 Then Exit For
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", puerto) : Exit For : End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return p
    End Function

    Private Shared Function Web() As Process
        Return Arrancar(Path.Combine(XmlTests.Raiz, "config", "025_SYTENEX"), "/usr/bin/python3", "-m http.server 8251 --bind 127.0.0.1", 8251)
    End Function

    ''' <summary>SMTP on 8252 with STARTTLS (its certificate, of a subject of its own, put in Mono's store) and the user drasara; the mails go to buzon.</summary>
    Private Shared Function Smtp(buzon As String) As Process
        Dim d = Path.Combine(Path.GetTempPath(), "smtp025")
        Directory.CreateDirectory(d)
        If Not File.Exists(Path.Combine(d, "smtp.pem")) Then
            Arrancar(d, "openssl", "req -x509 -newkey rsa:2048 -nodes -keyout smtp.key -out smtp.pem -days 3650 -subj /O=SYTENEX/CN=localhost -addext subjectAltName=DNS:localhost").WaitForExit()
        End If
        Arrancar(d, "sh", "-c ""cert-sync --user smtp.pem > certsync.log 2>&1""").WaitForExit()
        File.WriteAllText(Path.Combine(d, "smtp.py"), String.Join(vbLf, "import ssl, sys, time", "from aiosmtpd.controller import Controller",
            "from aiosmtpd.smtp import AuthResult", "class Buzon:", "    async def handle_DATA(self, server, session, envelope):",
            "        open(sys.argv[1], 'ab').write(envelope.content)", "        return '250 OK'",
            "ctx = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)", "ctx.load_cert_chain('smtp.pem', 'smtp.key')",
            "ctx.set_ciphers('DEFAULT:@SECLEVEL=0')",
            "Controller(Buzon(), hostname='127.0.0.1', port=8252, tls_context=ctx, authenticator=lambda s, se, e, m, a: AuthResult(success=(a.login, a.password) == (b'drasara', b'drasara'))).start()",
            "time.sleep(600)", ""))
        Return Arrancar(d, "/usr/bin/python3", "smtp.py " & buzon, 8252)
    End Function

    ' "Títulos" (enabled for level 99): a title added to the catalogue; the same description again is refused.
    <Fact>
    Public Sub Alta_De_Un_Titulo()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Titulos WHERE nbTitulo = 'Copa Títulos SYTENEX'")
        f.MnTitulos.Enabled = True
        f.MnTitulos.PerformClick()
        Dim t = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmTitulos)
        t.cbDep.SelectedIndex = Indice(t.cbDep.Items, 1)
        t.cbTip.SelectedIndex = Indice(t.cbTip.Items, 25001)
        t.cbCat.SelectedIndex = Indice(t.cbCat.Items, 25001)
        t.cbTem.SelectedIndex = 0
        t.txtIdTitulo.Text = "25001" : t.txtTitulo.Text = "Copa Títulos SYTENEX"
        t.btnAceptar.PerformClick()
        t.txtIdTitulo.Text = "25002" : t.txtTitulo.Text = "Copa Títulos SYTENEX"
        t.btnAceptar.PerformClick()
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT COUNT(*), MIN(idTitulo), MIN(idTipoTitulo), MIN(idCategoria) FROM Palmares_Titulos WHERE nbTitulo = 'Copa Títulos SYTENEX'")
        Assert.Equal("1 25001 25001 25001", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value, rs.Fields(2).Value, rs.Fields(3).Value))
    End Sub

    ' "Actualizar Trayectoria desde GSM - Competiciones completas" (1006): the squad and career feeds of the competition's GSM
    ' season give player 25001 a season row and his GSM id; player 25002, whose palmarés is complete, gets none.
    <Fact>
    Public Sub Trayectorias_De_Una_Competicion_Desde_GSM()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Jugadores WHERE idProtagonista IN (25001, 25002)")
        SYTENEX.bdMySQL.Execute("UPDATE Jugadores SET idJugadorGSM = -1 WHERE idJugador = 25001")
        f.ActualizarTrayectoriaChileToolStripMenuItem.PerformClick()
        Dim x = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmXmpWelrodor)
        x.Lst1.SetItemChecked(Indice(x.Lst1.Items, 25003), True)
        Dim w = Web()
        Try
            x.btnXml.PerformClick()
        Finally
            w.Kill()
        End Try
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT idProtagonista, idEquipo, Year, idCompeUnico, NPJ, NGF, NPT FROM Palmares_Jugadores WHERE idProtagonista IN (25001, 25002)")
        Assert.Equal("25001 25002 2024 25004 20 5 16", String.Join(" ", Enumerable.Range(0, 7).Select(Function(i) rs.Fields(i).Value)))
        rs.MoveNext()
        Assert.True(rs.EOF)
        Assert.Equal(25901, CInt(SYTENEX.bdMySQL.Execute("SELECT idJugadorGSM FROM Jugadores WHERE idJugador = 25001").Fields(0).Value))
    End Sub

    ' The e-mail side effect (Enviar_Correo2): the GSM career of a chosen team (1007) names player 25002 under a GSM id other
    ' than his; the mismatch is mailed, to the newsroom in server mode.
    <Fact>
    Public Sub Correo_Del_Id_GSM_Que_No_Coincide()
        Dim f = XmlTests.Principal()
        Dim buzon = Path.Combine(Path.GetTempPath(), "buzon025.eml")
        File.Delete(buzon)
        f.ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem.PerformClick()
        Dim x = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmXmpWelrodor)
        Dim n = Indice(x.Lst1.Items, 25003)
        x.Lst1.SetItemChecked(n, True) : x.Lst1.SetSelected(n, True)
        n = Indice(x.ChkLst2.Items, 25002)
        x.ChkLst2.SetItemChecked(n, True) : x.ChkLst2.SetSelected(n, True)
        Dim w = Web(), s = Smtp(buzon)
        Try
            x.btnXml.PerformClick()
        Finally
            w.Kill() : s.Kill()
        End Try
        Dim correo = File.ReadAllText(buzon)
        Assert.Contains("ERROR IMPORTANDO TRAYECTORIAS DE GSM", correo)
        Assert.Contains("redaccion@empresa.example", correo)
        Assert.Contains("(25902)", correo)
    End Sub

    ' "Añadir partidos selección automáticamente": a played national-team match checked in the list; its OMO F9 line-up
    ' gives the player his match row.
    <Fact>
    Public Sub Partido_De_Seleccion_Desde_El_F9()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Jugadores_Partidos WHERE idProtagonista = 25003")
        f.AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem.PerformClick()
        Dim c = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmCargarPartidos)
        c.cbCom.SelectedIndex = Indice(c.cbCom.Items, 25005)
        c.LstPartidos.SetItemChecked(Indice(c.LstPartidos.Items, 25001), True)
        Dim w = Web()
        Try
            c.BtnAceptar.PerformClick()
        Finally
            w.Kill()
        End Try
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT idPartido, idEquipo, idEquipoContrario, idLV, NGF, NGC, Fecha, idCompeUnico FROM Palmares_Jugadores_Partidos WHERE idProtagonista = 25003")
        Assert.Equal("25001 25001 25003 1 2 1 20260610 25005", String.Join(" ", Enumerable.Range(0, 8).Select(Function(i) rs.Fields(i).Value)))
    End Sub

    ' "Estadísticas de competiciones de selecciones nacionales": the OMO F1 of a national-team competition gives a finished
    ' match with its time in CET (neither BST nor GMT); its score still goes into the calendar.
    <Fact>
    Public Sub Resultado_Del_F1_De_Un_Partido_De_Seleccion_En_Hora_CET()
        Dim f = XmlTests.Principal()
        Dim b = SYTENEX.bdMySQL
        b.Execute("INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, idTipoEquipo, Division, idEstado, opcAgencia, Temporada, idCompeUnico, idCompeElvitra, idSeasonElvitra) VALUES (91901, 'Selecciones 91901', 1, 2, 1, 0, 0, 2026, 91901, 91901, 2026)")
        b.Execute("INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idEquipoElvitra) VALUES (91901, 'Local 91901', 91901), (91902, 'Visitante 91902', 91902)")
        b.Execute("INSERT IGNORE INTO Calendario (idCompe, idCal, idCalElvitra, idLoc, idVis, nbLoc, nbVis) VALUES (91901, 1, 91901, 91901, 91902, 'Local 91901', 'Visitante 91902')")
        Dim d = Path.Combine(Path.GetTempPath(), "f1_91901")
        Directory.CreateDirectory(d)
        File.WriteAllText(Path.Combine(d, "competition.php"), "<SoccerFeed><SoccerDocument><MatchData uID=""g91901"" detail_id=""1""><MatchInfo MatchDay=""1"" Period=""FullTime"">" &
            "<Date>2026-06-10 20:00:00</Date><TZ>CET</TZ></MatchInfo><TeamData Side=""Home"" TeamRef=""t91901"" Score=""2""/><TeamData Side=""Away"" TeamRef=""t91902"" Score=""1""/></MatchData></SoccerDocument></SoccerFeed>")
        Dim w = Arrancar(d, "/usr/bin/python3", "-m http.server 8726 --bind 127.0.0.1", 8726)
        Try
            f.EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem.PerformClick()
            Dim rs = b.Execute("SELECT ResLoc, ResVis, idEstado FROM Calendario WHERE idCompe = 91901 AND idCal = 1")
            Assert.Equal("2 1 7", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value, rs.Fields(2).Value))
        Finally
            w.Kill()
            b.Execute("DELETE FROM Calendario WHERE idCompe = 91901")
            b.Execute("DELETE FROM Equipos WHERE idEquipo IN (91901, 91902)")
            b.Execute("DELETE FROM Competiciones WHERE idCompe = 91901")
        End Try
    End Sub

    ' "Actualizar Internacionalidades desde F40" (FrmUtils 2206, the competition chosen): the OMO F40 of 25005 (URL_COMPETICION,
    ' config/025_SYTENEX/f40 on 8726) gives player 25003, who has no palmarés row, his caps and goals in his cumulative row;
    ' run again, it finds them there and leaves them.
    <Fact>
    Public Sub Internacionalidades_Desde_El_F40()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Jugadores WHERE idProtagonista = 25003")
        Dim w = Arrancar(Path.Combine(XmlTests.Raiz, "config", "025_SYTENEX", "f40"), "/usr/bin/python3", "-m http.server 8726 --bind 127.0.0.1", 8726)
        Try
            For vez = 1 To 2
                f.ActualizarInternacionalidadesDesdeF40ToolStripMenuItem.PerformClick()
                Dim u = f.MdiChildren.OfType(Of SYTENEX.FrmUtils).Last()
                u.cbCom.SelectedIndex = Indice(u.cbCom.Items, 25005)
                u.Close()
                Dim rs = SYTENEX.bdMySQL.Execute("SELECT NPJ, NGF FROM Palmares_Jugadores WHERE idTipoProtagonista = 6 AND idProtagonista = 25003 AND idCompeUnico = -2 AND Year = -1")
                Assert.Equal("12 3", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value))
            Next
        Finally
            w.Kill()
        End Try
    End Sub
End Class
