Imports OE_CARRUSEL_ELVITRA_FUTBOL

''' <summary>The jobs of OE_CARRUSEL_ELVITRA_FUTBOL.exe, from its start (frmMenu) as the menu opens it, on the data of db/007
''' and the F26 file config/007_F26/competition.php served over HTTP.</summary>
Public Class CarruselTests

    Private Function Eventos(idCal As Integer) As String
        Return CStr(Valor("SELECT GROUP_CONCAT(CONCAT(idAccion, ':', TRIM(IFNULL(nbJugador, ''))) ORDER BY idAccion) FROM Carrusel WHERE idCompe = 7001 AND idCal = " & idCal & " AND idEstado = 0"))
    End Function

    <Fact>
    Public Sub Automatico_baja_el_F26_y_actualiza_carrusel_y_calendario()
        Dim frm = DirectCast(Arrancar(True), frmCarrusel)
        Assert.Same(frmCRR, frm)
        Assert.Equal("Liga Carrusel Fútbol", frm.dgvCom.Item(COL_COM_DESCOMPE, 0).Value)
        Assert.True(IO.Directory.Exists("/Drasara/Carrusel/F26/Erroneos"))

        Dim servidor = Servidor_F26()
        Try
            Assert.Contains("DESEA SACAR LOS XML", Responder(Sub() frm.btnComenzar.PerformClick()))
        Finally
            servidor.Kill()
        End Try
        Assert.True(frm.TimerCal.Enabled)
        Assert.Equal("1-0-3", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis, '-', idEstado) FROM Calendario WHERE idCompe = 7001 AND idCal = 7001")))
        Assert.Equal("1-1-7", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis, '-', idEstado) FROM Calendario WHERE idCompe = 7001 AND idCal = 7002")))
        Assert.Equal("1:Ruiz,2:Gómez,1003:", Eventos(7001))
        Assert.Equal("1:Luna,4:Pardo,1007:", Eventos(7002))
        Assert.Equal(1, IO.Directory.GetFiles("/Drasara/Carrusel/F26/Procesados/007101").Length)
        Assert.Contains("Leones", IO.File.ReadAllText("/Drasara/Flash/07001/CRR_07001.Xml"))
        Assert.Equal(2, frm.dgvPar.RowCount)
        Assert.True(IO.File.Exists("/Drasara/Carrusel/Log/F26/GARBETO/07001/F26_07001_07001.log"))

        ' The next pass on the same feed changes nothing; Detener stops the timer.
        Dim sFic = IO.Directory.GetFiles("/Drasara/Carrusel/F26/Procesados/007101")(0)
        IO.File.Copy(sFic, "/Drasara/Carrusel/F26/" & IO.Path.GetFileName(sFic))
        frm.F26_Recorrer_Directorio_XmlOrigen()
        Assert.Equal("1:Ruiz,2:Gómez,1003:", Eventos(7001))
        frm.btnDetener.PerformClick()
        Assert.False(frm.TimerCal.Enabled)
    End Sub

    ''' <summary>A finished match (7) is left alone while chkNoActualizar is ticked, updated when it is not.</summary>
    <Fact>
    Public Sub Partido_finalizado_solo_se_actualiza_sin_chkNoActualizar()
        Dim frm = DirectCast(Arrancar(True), frmCarrusel)
        Dim sFeed = IO.Path.Combine(Raiz, "config", "007_F26", "competition.php")
        IO.Directory.CreateDirectory("/Drasara/Carrusel/F26")
        Sql("UPDATE Calendario SET idEstado = 7 WHERE idCompe = 7001 AND idCal = 7002")
        IO.File.Copy(sFeed, "/Drasara/Carrusel/F26/F26_007101_20240101_FRfootball_FC20240101_T000001_football_results.xml")
        frm.F26_Recorrer_Directorio_A_Procesar()
        Assert.Equal("0-0", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis) FROM Calendario WHERE idCompe = 7001 AND idCal = 7002")))

        frm.chkNoActualizar.Checked = False
        IO.File.Copy(sFeed, "/Drasara/Carrusel/F26/F26_007101_20240101_FRfootball_FC20240101_T000002_football_results.xml")
        frm.F26_Recorrer_Directorio_A_Procesar()
        frm.chkNoActualizar.Checked = True
        Assert.Equal("1-1", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis) FROM Calendario WHERE idCompe = 7001 AND idCal = 7002")))

        ' An unreadable file goes to Erroneos; a feed of a competition out of the carousel to Descartados.
        IO.File.WriteAllText("/Drasara/Carrusel/F26/F26_007101_20240101_FRfootball_FC20240101_T000003_football_results.xml", "<feed>")
        frm.F26_Recorrer_Directorio_A_Procesar()
        Assert.True(IO.File.Exists("/Drasara/Carrusel/F26/Erroneos/007101/F26_007101_20240101_FRfootball_FC20240101_T000003_football_results.xml"))
        IO.Directory.CreateDirectory("/Drasara/F26")
        IO.File.Copy(sFeed, "/Drasara/F26/football_results.7999." & sFechaCarrusel & ".xml")
        frm.F26_Recorrer_Directorio_Recepcion()
        Assert.Single(IO.Directory.GetFiles("/Drasara/Carrusel/F26/Descartados/007999"))
    End Sub

    <Fact>
    Public Sub Configuracion_cambia_transmisor_intervalo_y_fecha()
        Dim frm = DirectCast(Arrancar(True), frmCarrusel)
        Responder(Sub() frm.btnCambioTransmisor.PerformClick(),
                  Sub(dlg)
                      Dim cfg = DirectCast(dlg, frmConfiguracion)
                      cfg.cbMaquinas.SelectedIndex = cfg.cbMaquinas.FindStringExact("REMOTO07")
                      cfg.btnAceptar.PerformClick()
                  End Sub)
        Assert.Equal("REMOTO07", frm.btnCambioTransmisor.Text)
        Assert.Equal("REMOTO", DirectorioOnline)
        Responder(Sub() frm.btnCambioTiempo.PerformClick(),
                  Sub(dlg)
                      DirectCast(dlg, frmConfiguracion).nudSegundos.Value = 30
                      DirectCast(dlg, frmConfiguracion).btnAceptar.PerformClick()
                  End Sub)
        Assert.Equal(30000, frm.TimerCal.Interval)

        Dim chk = DirectCast(Arrancar(False), frmChequear)
        Responder(Sub() chk.btnCambioFecha.PerformClick(),
                  Sub(dlg)
                      DirectCast(dlg, frmConfiguracion).dtpFecha.Value = New Date(2024, 2, 28)
                      DirectCast(dlg, frmConfiguracion).btnAceptar.PerformClick()
                  End Sub)
        Assert.Equal("20240229", sFechaCarruselMasUno)
        Assert.Equal("Día (28-02-2024)", chk.btnCambioFecha.Text)
        Assert.Equal(0, chk.dgvCompe.RowCount)
    End Sub

    ''' <summary>Manual carousel: competitions of the day, their matches, the check against Calendario and the CRF.</summary>
    <Fact>
    Public Sub Manual_lista_partidos_comprueba_y_saca_el_CRF()
        Dim frm = DirectCast(Arrancar(False), frmChequear)
        Assert.Same(frmCHK, frm)
        Assert.Equal("7001", CStr(frm.dgvCompe.Item(COL_COM_IDCOMPE, 0).Value))
        frm.btnPartidos.PerformClick()
        Assert.Equal(3, frm.dgvPar.RowCount)
        Assert.Equal("Leones", frm.dgvPar.Item(COL_PAR_LOC, 0).Value)

        Sql("UPDATE Calendario SET ResLoc = 1, idEstado = 1 WHERE idCompe = 7001 AND idCal = 7001")
        frm.btnComprobar.PerformClick()
        Assert.True(frm.TimerCheck.Enabled)
        Assert.Equal(Color.GreenYellow, frm.dgvPar.Item(COL_PAR_CAMRES, 0).Style.BackColor)
        Assert.Equal(Color.Yellow, frm.dgvPar.Item(COL_PAR_CAMEST, 0).Style.BackColor)
        Assert.Contains(lista_de_alertas, Function(a) a.Alerta = "GOL del Leones" AndAlso a.Resultado = "1 - 0")
        frm.btnDetener.PerformClick()

        IO.File.Delete("/Drasara/Flash/07001/CRR_07001.Xml")
        frm.btnXmlCarrusel.PerformClick()
        Assert.Contains("Leones", IO.File.ReadAllText("/Drasara/Flash/07001/CRR_07001.Xml"))
        Assert.StartsWith(">>>> ", CStr(frm.lstXmlGen.Items(0)))
    End Sub

    <Fact>
    Public Sub Manual_cambia_el_estado_y_anade_un_gol()
        Dim frm = DirectCast(Arrancar(False), frmChequear)
        frm.btnPartidos.PerformClick()
        Responder(Sub() Clic(frm.dgvPar, 0, COL_PAR_BTNEST, "OnCellContentClick"),
                  Sub(dlg)
                      Dim est = DirectCast(dlg, frmEstado)
                      est.cbEst.SelectedIndex = 3
                      est.btnAceptar.PerformClick()
                  End Sub)
        Assert.Equal(3, CInt(Valor("SELECT idEstado FROM Calendario WHERE idCompe = 7001 AND idCal = 7001")))
        Assert.StartsWith(Format(Now, "yyyyMMdd") & "-", CStr(Valor("SELECT UsrAlta FROM Carrusel WHERE idCompe = 7001 AND idCal = 7001 AND idAccion = 1003")))
        Assert.Contains("MANUAL-1-", CStr(Valor("SELECT UsrAlta FROM Carrusel WHERE idCompe = 7001 AND idCal = 7001 AND idAccion = 1003")))

        Dim texto = Responder(Sub() Clic(frm.dgvPar, 0, COL_PAR_RES, "OnCellContentClick"),
                              Sub(dlg)
                                  Dim gol = DirectCast(dlg, frmGoles)
                                  gol.dgvGoles.CurrentCell = gol.dgvGoles(COL_GOL_PAR_BTNMOD, 0)
                                  Clic(gol.dgvGoles, 0, COL_GOL_PAR_BTNMOD)
                                  gol.cbAcc.SelectedIndex = 0
                                  gol.cbEqu.SelectedIndex = 0
                                  gol.cbJug.SelectedIndex = 0
                                  gol.cbPar.SelectedIndex = 1
                                  gol.cbMin.Value = 20
                                  gol.chkCAL.Checked = True
                                  gol.btnAñadir.PerformClick()
                              End Sub)
        Assert.Contains("HA SIDO AÑADIDO", texto)
        Assert.Equal("1:Ruiz,1003:", Eventos(7001))
        Assert.Equal(1, CInt(Valor("SELECT ResLoc FROM Calendario WHERE idCompe = 7001 AND idCal = 7001")))

        ' The colour legend.
        Dim leyenda As String = ""
        Responder(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.PictureBox3, {EventArgs.Empty}),
                  Sub(dlg) leyenda = dlg.Text)
        Assert.Equal("LEYENDA DE COLORES", leyenda)
    End Sub

    ''' <summary>frmGoles, Actualizar Resultado: el resultado a mano (penaltis vacíos, 0) en Calendario, el grid y el log.</summary>
    <Fact>
    Public Sub Manual_corrige_el_resultado_de_un_partido()
        Dim frm = DirectCast(Arrancar(False), frmChequear)
        frm.btnPartidos.PerformClick()
        Dim texto = Responder(Sub() Clic(frm.dgvPar, 0, COL_PAR_RES, "OnCellContentClick"),
                              Sub(dlg)
                                  Dim gol = DirectCast(dlg, frmGoles)
                                  gol.txt_ResLoc.Text = "2"
                                  gol.txt_ResVis.Text = "1"
                                  gol.txt_PenLoc.Text = ""
                                  gol.btnResultado.PerformClick()
                              End Sub)
        Assert.Contains("RESULTADO ACTUALIZADO", texto)
        Assert.Equal("2-1-0", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis, '-', PenLoc) FROM Calendario WHERE idCompe = 7001 AND idCal = 7001")))
        Assert.Equal("2 - 1", frm.dgvPar.Item(COL_PAR_RES, 0).Value)
        Dim sLog = IO.Directory.GetFiles("/Drasara/Carrusel/Log", "CARRUSEL_ACTUALIZAR_ELVITRA_GOLES_" & Format(Now, "yyyy_MM_dd") & ".log")
        Assert.Contains("-CAMBIO RESULTADO-MANUAL-Leones - Osos [ ANTES: 0 - 0]   [ AHORA: 2 - 1]", IO.File.ReadAllText(sLog.Single()))
    End Sub

    ''' <summary>
    ''' Recepción abre en el navegador http://MAQUINA_ORIGEN/mirarix/post/logf26.php y no escribe nada. Aquí no hay
    ''' navegador: Mono busca la URL como un programa en el PATH, y uno puesto ahí anota lo que se abre.
    ''' </summary>
    <Fact>
    Public Sub Manual_Recepcion_abre_el_log_F26_de_la_maquina_de_origen()
        Dim frm = DirectCast(Arrancar(False), frmChequear)
        Dim sDir = IO.Path.Combine(IO.Path.GetTempPath(), "navegador007")
        Dim sPagina = sDir & "/http:/" & Maquina_XmlOrigen & "/mirarix/post/logf26.php"
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sPagina))
        IO.File.WriteAllText(sPagina, "#!/bin/sh" & vbLf & "echo ""$0"" > " & sDir & "/abierto" & vbLf)
        Process.Start("chmod", "+x """ & sPagina & """").WaitForExit()
        Dim sPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", sDir & ":" & sPath)
        Try
            frm.btnRecepción.PerformClick()
            Threading.Thread.Sleep(500)
        Finally
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
        Assert.Equal(sDir & "/http://" & Environment.MachineName.ToUpper() & "/mirarix/post/logf26.php", IO.File.ReadAllText(sDir & "/abierto").Trim())
        IO.Directory.Delete(sDir, True)
    End Sub

    ''' <summary>Una pasada (Comenzar) sobre el F26 de config/007_F26 recibido tras pasar por cambiar: los correos que manda
    ''' (ParametrosMail3: SMTP en localhost:25).</summary>
    Private Function Correos(frm As frmCarrusel, cambiar As Func(Of String, String)) As String
        Dim sCarpeta = IO.Path.Combine(IO.Path.GetTempPath(), "smtp007"), sBuzon = IO.Path.Combine(IO.Path.GetTempPath(), "smtp007", "buzon")
        IO.Directory.CreateDirectory("/Drasara/F26")
        IO.File.WriteAllText("/Drasara/F26/football_results.7101." & sFechaCarrusel & ".xml",
                             cambiar(IO.File.ReadAllText(IO.Path.Combine(Raiz, "config", "007_F26", "competition.php"))))
        Dim smtp = Servidor_Smtp(sCarpeta, sBuzon, "/O=CARRUSEL007/CN=localhost")
        IO.File.Delete(sBuzon)
        Try
            Responder(Sub() frm.btnComenzar.PerformClick())
        Finally
            smtp.Kill()
        End Try
        Return IO.File.ReadAllText(sBuzon)
    End Function

    ''' <summary>Un partido suspendido manda su correo.</summary>
    <Fact>
    Public Sub Partido_suspendido_manda_su_correo()
        Dim frm = DirectCast(Arrancar(True), frmCarrusel)
        Dim sCorreo = Correos(frm, Function(s) s.Replace("period=""Second Half"" match-status=""LIVE""", "period=""Abandoned"" match-status=""ABANDONED"""))
        Assert.Contains("Subject: [Carrusel elvitra] PARTIDO SUSPENDIDO  ........  Leones - Osos", sCorreo)
        Assert.Contains("To: avisos@localhost", sCorreo)
    End Sub

    ''' <summary>Un partido FINALIZADO en el calendario (2-0) al que el F26 da otro resultado (1-0) no se toca: su correo da los dos.</summary>
    <Fact>
    Public Sub Partido_finalizado_con_otro_resultado_manda_su_correo()
        Dim frm = DirectCast(Arrancar(True), frmCarrusel)
        Sql("UPDATE Calendario SET ResLoc = 2, ResVis = 0, idEstado = 7 WHERE idCompe = 7001 AND idCal = 7001")
        Dim sCorreo = Correos(frm, Function(s) s)
        Assert.Contains("Subject: [Carrusel elvitra] Error en el Resultado de un partido FINALIZADO", sCorreo)
        Dim sCuerpo = Text.Encoding.UTF8.GetString(Convert.FromBase64String(sCorreo.Substring(sCorreo.IndexOf(vbCrLf & vbCrLf))))
        Assert.Contains("Resultado en Garbeto: 2 - 0<BR>Resultado en F26 : 1 - 0<BR>", sCuerpo)
        Assert.Equal("2-0", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis) FROM Calendario WHERE idCompe = 7001 AND idCal = 7001")))
    End Sub

    <Fact>
    Public Sub Linea_de_comandos_y_fechas()
        Leer_Linea_Comandos("SERVIDOR=x:&MODOTRABAJO=1&IDUSER=7&NIVELUSER=5")
        Assert.Equal({"x:", "1", "7", "5", "1"}, {Unidad_Servidor, CStr(iModoTrabajo), Nid_Usuario, CStr(Nivel_Usuario), CStr(CodigoDeporte)})
        Leer_Linea_Comandos("")
        Assert.Equal({"c:", "2"}, {Unidad_Servidor, CStr(iModoTrabajo)})
        Assert.Equal("20250101", Sumar_Restar_a_la_Fecha("20241231", 1))
        Assert.Equal("20240228", Sumar_Restar_a_la_Fecha("20240302", -3))
    End Sub

    ''' <summary>Reception of a feed of competition 40000 (discarded), then a feed of 52 results (the two of db/007 last) on
    ''' a match with two goals stored and one in the feed: the goal kept is the first, moved to the feed's time.</summary>
    <Fact>
    Public Sub Automatico_feeds_grandes_y_gol_sobrante()
        Dim frm = DirectCast(Arrancar(True), frmCarrusel)
        Responder(Sub() frm.btnComenzar.PerformClick())  ' makes the log folders, then a first pass with no feed
        frm.btnDetener.PerformClick()
        Dim sFeed = IO.File.ReadAllText(IO.Path.Combine(Raiz, "config", "007_F26", "competition.php"))
        IO.Directory.CreateDirectory("/Drasara/F26")
        IO.File.WriteAllText("/Drasara/F26/football_results.40000." & sFechaCarrusel & ".xml", sFeed)
        frm.F26_Recorrer_Directorio_Recepcion()
        Assert.Single(IO.Directory.GetFiles("/Drasara/Carrusel/F26/Descartados/040000"))

        Dim sOtros As String = ""
        For i = 7601 To 7650
            sOtros &= "<result game-id=""" & i & """ period=""PreMatch"" match-status=""PRE-MATCH"" />"
        Next
        Sql("UPDATE Calendario SET ResLoc = 2 WHERE idCompe = 7001 AND idCal = 7001")
        Sql("INSERT INTO Carrusel (idCarrusel, idCompe, idCal, idAccion, Parte, Minuto, Segundo, idEquipo, idJugador, nbJugador, idJugadorElvitra, idEstado) VALUES " &
            "(7901, 7001, 7001, 1, 1, 10, 0, 7001, 7001, 'Ruiz', 7401, 0), (7902, 7001, 7001, 1, 1, 30, 0, 7001, 7001, 'Ruiz', 7401, 0)")
        IO.File.WriteAllText("/Drasara/Carrusel/F26/F26_007101_20240101_FRfootball_FC20240101_T000001_football_results.xml",
                             sFeed.Replace("<results comp-id=""7101"">", "<results comp-id=""7101"">" & sOtros))
        frm.F26_Recorrer_Directorio_A_Procesar()
        Assert.Equal("1-0-3", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis, '-', idEstado) FROM Calendario WHERE idCompe = 7001 AND idCal = 7001")))
        Assert.Equal("1-1-7", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis, '-', idEstado) FROM Calendario WHERE idCompe = 7001 AND idCal = 7002")))
        Assert.Equal("7901:2", CStr(Valor("SELECT GROUP_CONCAT(idCarrusel, ':', Parte) FROM Carrusel WHERE idCompe = 7001 AND idCal = 7001 AND idAccion = 1 AND idEstado = 0")))
        Cargar_Sql("db", "007_OECARRUSELELVITRAFUTBOL.sql")
    End Sub

    ''' <summary>Manual corrections on a match 2-0 with a goal and an own goal stored: state 6 (penalties); in frmGoles, with the
    ''' calendar ticked, the goal's minute changed, the own goal deleted and a red card added for a visiting player.</summary>
    <Fact>
    Public Sub Manual_corrige_estado_goles_y_roja()
        Dim frm = DirectCast(Arrancar(False), frmChequear)
        Sql("UPDATE Calendario SET ResLoc = 2 WHERE idCompe = 7001 AND idCal = 7001")
        Sql("INSERT INTO Carrusel (idCarrusel, idCompe, idCal, idAccion, Parte, Minuto, Segundo, idEquipo, idJugador, nbJugador, idCalElvitra, idEstado) VALUES " &
            "(7901, 7001, 7001, 1, 1, 10, 0, 7001, 7001, 'Ruiz', 0, 0), (7902, 7001, 7001, 3, 1, 20, 0, 7001, 7002, 'Gómez', 0, 0)")
        frm.btnPartidos.PerformClick()
        Responder(Sub() Clic(frm.dgvPar, 0, COL_PAR_BTNEST, "OnCellContentClick"),
                  Sub(dlg)
                      DirectCast(dlg, frmEstado).cbEst.SelectedIndex = 6
                      DirectCast(dlg, frmEstado).btnAceptar.PerformClick()
                  End Sub)
        Assert.Equal(6, CInt(Valor("SELECT idEstado FROM Calendario WHERE idCompe = 7001 AND idCal = 7001")))

        Responder(Sub() Clic(frm.dgvPar, 0, COL_PAR_RES, "OnCellContentClick"),
                  Sub(dlg)
                      Dim gol = DirectCast(dlg, frmGoles)
                      Dim Pulsar = Sub(sIdCrr As String, iCol As Integer)
                                       Dim iFila = (From r As DataGridViewRow In gol.dgvGoles.Rows Where CStr(r.Cells(COL_GOL_PAR_IDCRR).Value) = sIdCrr Select r.Index).First()
                                       gol.dgvGoles.CurrentCell = gol.dgvGoles(iCol, iFila)
                                       Clic(gol.dgvGoles, iFila, iCol)
                                       gol.chkCAL.Checked = True
                                   End Sub
                      Pulsar("7901", COL_GOL_PAR_BTNMOD)
                      gol.cbMin.Value = 15
                      gol.btnModificar.PerformClick()
                      Pulsar("7902", COL_GOL_PAR_BTNDEL)
                      gol.btnEliminar.PerformClick()
                      Pulsar("0", COL_GOL_PAR_BTNMOD)
                      gol.cbAcc.SelectedIndex = 3
                      gol.cbEqu.SelectedIndex = 1
                      gol.cbJug.SelectedIndex = 0
                      gol.cbPar.SelectedIndex = 0
                      gol.cbMin.Value = 30
                      gol.btnAñadir.PerformClick()
                  End Sub)
        Assert.Equal("1-0", CStr(Valor("SELECT CONCAT(ResLoc, '-', ResVis) FROM Calendario WHERE idCompe = 7001 AND idCal = 7001")))
        Assert.Equal("1:Ruiz:7001:15,2:Gómez:7002:30", CStr(Valor("SELECT GROUP_CONCAT(CONCAT(idAccion, ':', nbJugador, ':', idEquipo, ':', Minuto) ORDER BY idAccion) FROM Carrusel WHERE idCompe = 7001 AND idCal = 7001 AND idAccion < 1000 AND idEstado = 0")))
        Cargar_Sql("db", "007_OECARRUSELELVITRAFUTBOL.sql")
    End Sub

End Class
