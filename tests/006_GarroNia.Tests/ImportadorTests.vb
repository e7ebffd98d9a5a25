Imports GarroNia

''' <summary>The jobs of GarroNia.exe, each from the menu of the main form its start opens, on the data of db/006.</summary>
<Collection("GarroNia")>
Public Class ImportadorTests

    ''' <summary>The OMO feed's file of tennis match 6201 (TAB7), as the download saves it in c:\Drasara\Tenis\.</summary>
    Private ReadOnly PARTIDO As String = IO.Path.Combine(Raiz, "tests", "006_GarroNia.Tests", "feeds", "omo", "par", "TAB7_6201.Xml")

    ''' <summary>Start: the MySQL connection and the folders; job 10: the matched STATS competitions of a sport.</summary>
    <Fact>
    Public Sub Arranque_y_competiciones_casadas()
        Dim frm = Menu()
        Recargar()
        Assert.Equal("c:", Unidad_Almacen)
        Assert.True(IO.Directory.Exists("/Drasara/Tenis"))

        Clic(frm.VerCompeticionesCasadasToolStripMenuItem1)
        Dim ver = frm.MdiChildren.OfType(Of Frm_SDAPI_Garbeto)().Single()
        For i = 0 To ver.Cb1.Items.Count - 1
            If ver.Cb1.Items(i).indice = 3 Then ver.Cb1.SelectedIndex = i
        Next
        Assert.Equal(2, ver.DG1.RowCount)
        Assert.Equal({"6003", "Liga STATS 06", "nba6", "Regular Season@@1@@1@@0=1"},
                     Enumerable.Range(0, 4).Select(Function(c) CStr(ver.DG1.Item(c, 0).Value)))
        ver.Close()
    End Sub

    ''' <summary>Job 4: Tenis › Actualizar resultados downloads the day's matches from the OMO feed to c:\Drasara\Tenis\, loads each into Calendario and deletes it.</summary>
    <Fact>
    Public Sub Tenis_actualizar_resultados_baja_y_carga_los_partidos()
        Dim frm = Menu()
        Recargar()
        ' The download asks the OMO feed for the season of today's year (in December also the next one) and takes
        ' the matches of the tournaments on today's date: those seasons' files are made here from the 2024 ones.
        Dim com = IO.Path.Combine(Raiz, "tests", "006_GarroNia.Tests", "feeds", "omo", "com")
        Dim hechos As New List(Of String)
        For Each f In {"TAB1_0_", "TAB2_600_", "TAB2_600_+"}
            Dim destino = IO.Path.Combine(com, f.TrimEnd("+"c) & (Date.Now.Year + If(f.EndsWith("+"), 1, 0)) & ".Xml")
            If IO.File.Exists(destino) Then Continue For
            IO.File.WriteAllText(destino, IO.File.ReadAllText(IO.Path.Combine(com, f.TrimEnd("+"c) & "2024.Xml")).Replace("2024-09-01", Date.UtcNow.ToString("yyyy-MM-dd")))
            hechos.Add(destino)
        Next
        Dim textos As String
        Try
            textos = Dialogos(Sub() ConFeeds(Sub() Clic(frm.TenisActualizarResultados)))
        Finally
            hechos.ForEach(AddressOf IO.File.Delete)
        End Try
        Assert.Contains("procesados: 1", textos)
        Assert.False(IO.File.Exists("/Drasara/Tenis/tenis_partido_6201.Xml"))
        Assert.Equal("6201|7|2|0", Valor("SELECT CONCAT(idCalElvitra, '|', idEstado, '|', ResLoc, '|', ResVis) FROM Calendario WHERE idCompe = 6002 AND idCal = 1"))
    End Sub

    ''' <summary>
    ''' Job 1: Importar Automaticamente (transmitter TRANSMISOR06 in FrmConfig); the 35-second pass loads the
    ''' Elvitra results files of c:\Drasara\Elvitra\recibidos into Calendario and files them under Procesados\F1.
    ''' </summary>
    <Fact>
    Public Sub Importar_carga_los_resultados_Elvitra()
        Dim frm = Menu()
        Recargar()
        IO.Directory.CreateDirectory("/Drasara/Elvitra/recibidos")
        IO.File.WriteAllText("/Drasara/Elvitra/recibidos/srml-8-2024-results.xml", F1(Date.UtcNow.AddHours(-2)))
        Dialogos(Sub()
                     Clic(frm.MnImportar)
                     Esperar(3000, Function() Convert.ToString(Valor("SELECT COUNT(*) FROM Seguridad WHERE FinCopia LIKE 'IMP-%-Res'")) = "1")
                     ContadorTiempoCalendariosClasificaciones = 31
                     Esperar(8000, Function() Convert.ToString(Valor("SELECT idEstado FROM Calendario WHERE idCompe = 6001 AND idCal = 1")) = "7")
                 End Sub)
        Assert.Equal("6101|7|2|1", Valor("SELECT CONCAT(idCalElvitra, '|', idEstado, '|', ResLoc, '|', ResVis) FROM Calendario WHERE idCompe = 6001 AND idCal = 1"))
        Assert.Empty(IO.Directory.GetFiles("/Drasara/Elvitra/recibidos", "srml*"))
        Assert.NotEmpty(IO.Directory.GetFiles("c:\Drasara\Elvitra\procesados\F1\8", "srml-8-2024-results*"))
        Assert.Equal("Transmisor: c:\Drasara\Online\", frm.MdiChildren.OfType(Of FrmImportar)().Single().LbTransmisor.Text)
        ' Job 3: Detener Importación closes the import (timer and thread stopped) and gives the menus back.
        Clic(frm.MnDetener)
        Assert.Empty(frm.MdiChildren)
        Assert.True(frm.MnImportar.Enabled)
    End Sub

    ''' <summary>
    ''' Job 1 with a standings file: the 35-second pass loads an Elvitra srml*standings* file of a competition whose
    ''' standings come from the feed (idTipoClasificacion 10000) into Clasificacion and ClasificacionFin, and files it
    ''' under Procesados\F3\<feed competition>.
    ''' </summary>
    <Fact>
    Public Sub Importar_carga_la_clasificacion_Elvitra()
        Dim frm = Menu()
        Recargar()
        Sql("UPDATE Competiciones SET idTipoClasificacion = 10000 WHERE idCompe = 6001")
        Try
            IO.Directory.CreateDirectory("/Drasara/Elvitra/recibidos")
            IO.File.WriteAllText("/Drasara/Elvitra/recibidos/srml-8-2024-standings.xml",
                "<?xml version=""1.0"" encoding=""utf-8""?><SoccerFeed><SoccerDocument competition_id=""8"" season_id=""2024"" competition_name=""Liga 8"" Round=""0"">" &
                "<Competition><TeamStandings Matchday=""1""><TeamRecord TeamRef=""t6011""><Standing><Position>1</Position><Points>3</Points><Played>1</Played></Standing></TeamRecord>" &
                "<TeamRecord TeamRef=""t6012""><Standing><Position>2</Position><Points>0</Points><Played>1</Played></Standing></TeamRecord></TeamStandings></Competition></SoccerDocument></SoccerFeed>")
            Dialogos(Sub()
                         Clic(frm.MnImportar)
                         Esperar(3000, Function() Convert.ToString(Valor("SELECT COUNT(*) FROM Seguridad WHERE FinCopia LIKE 'IMP-%-Res'")) = "1")
                         ContadorTiempoCalendariosClasificaciones = 31
                         Esperar(8000, Function() IO.Directory.GetFiles("/Drasara/Elvitra/recibidos", "srml*").Length = 0)
                     End Sub)
            Clic(frm.MnDetener)
            For Each tabla In {"Clasificacion", "ClasificacionFin"}
                Assert.Equal("60011:0:1:1:3,60012:0:1:2:0", Convert.ToString(Valor("SELECT GROUP_CONCAT(idEquipo, ':', CodFase, ':', Jornada, ':', Puesto, ':', NPuntos ORDER BY idEquipo) FROM " & tabla & " WHERE idCompe = 6001")))
            Next
            Assert.NotEmpty(IO.Directory.GetFiles("c:\Drasara\Elvitra\procesados\F3\8", "srml-8-2024-standings*"))
        Finally
            Sql("UPDATE Competiciones SET idTipoClasificacion = 0 WHERE idCompe = 6001")
            Sql("DELETE FROM Clasificacion WHERE idCompe = 6001")
            Sql("DELETE FROM ClasificacionFin WHERE idCompe = 6001")
            For Each d In {"8", "0"}
                If IO.Directory.Exists("c:\Drasara\Elvitra\procesados\F3\" & d) Then
                    For Each f In IO.Directory.GetFiles("c:\Drasara\Elvitra\procesados\F3\" & d, "srml-8-2024-standings*")
                        IO.File.Delete(f)
                    Next
                End If
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Buttons pressed before a sport, a competition or a season is chosen: STATS › Actualizar Resultados (Aceptar),
    ''' Listar Competiciones por deporte (Button2, the sport XML button Button4) and
    ''' Tenis › Descargar partidos de un torneo with the season cleared leave their window as it was, or say what is missing.
    ''' </summary>
    <Fact>
    Public Sub Botones_sin_deporte_ni_temporada_no_fallan()
        Dim frm = Menu()
        Recargar()
        Clic(frm.ActualizarResultadosToolStripMenuItem1)
        Dim res = frm.MdiChildren.OfType(Of FrmResultados)().Single()
        res.BtnAceptar.PerformClick()
        res.Close()
        Clic(frm.ListarCompeticionesPorDeporteToolStripMenuItem1)
        Dim casar = frm.MdiChildren.OfType(Of FrmCasarMotor)().Single()
        Assert.Contains("Hay que elegir una competicion", Dialogos(Sub()
                                                                       casar.Button2.PerformClick()
                                                                       casar.Button4.PerformClick()
                                                                   End Sub))
        casar.Close()
        ConFeeds(Sub()
                     Dim tor = Torneos(frm.TenisDescargarPartidosDeUnTorneo)
                     Fila(tor.DG1, 4, "600")
                     tor.cbTemporada.SelectedIndex = -1
                     Assert.Contains("Hay que elegir una temporada", Dialogos(Sub() tor.BtnCasar.PerformClick()))
                     tor.Close()
                 End Sub)
    End Sub

    ''' <summary>
    ''' Job 2: the import's background thread loads the tennis match files of c:\Drasara\Tenis\ and sends the queued
    ''' EnviosPendientes rows through OE_DLL_XML_MYSQL (CAL: CNC_06001.Xml in c:\Drasara\Flash\06001\, copied to Online).
    ''' </summary>
    <Fact>
    Public Sub Hilo_carga_tenis_y_envia_los_pendientes()
        Dim frm = Menu()
        Recargar()
        IO.File.Delete("/Drasara/Online/CNC_06001.Xml")
        Sql("INSERT INTO EnviosPendientes (idCompe, Siglas, parametros, Enviado) VALUES (6001, 'CAL', 'COM=6001', 0)")
        IO.File.Copy(PARTIDO, "/Drasara/Tenis/tenis_partido_6201.Xml", True)
        Dialogos(Sub()
                     Clic(frm.MnImportar)
                     Esperar(20000, Function() Convert.ToString(Valor("SELECT Enviado FROM EnviosPendientes")) = "1")
                 End Sub)
        Clic(frm.MnDetener)
        Assert.Equal("1", Convert.ToString(Valor("SELECT Enviado FROM EnviosPendientes")))
        Assert.Contains("Alba 06", IO.File.ReadAllText("/Drasara/Flash/06001/CNC_06001.Xml"))
        Assert.True(IO.File.Exists("/Drasara/Online/CNC_06001.Xml"))
        Assert.Equal("6201|7", Valor("SELECT CONCAT(idCalElvitra, '|', idEstado) FROM Calendario WHERE idCompe = 6002 AND idCal = 1"))
        Assert.Equal("1", Convert.ToString(Valor("SELECT COUNT(*) FROM Seguridad WHERE FinCopia LIKE 'IMP-%-Tenis'")))
    End Sub

    ''' <summary>
    ''' Job 8: STATS › Actualizar Resultados for the ticked competition: the STATS box feed's final result goes into
    ''' Calendario, GARRITOR recalculates Clasificacion, and the CAL and CSF sends are queued in EnviosPendientes.
    ''' </summary>
    <Fact>
    Public Sub Stats_actualizar_resultados_calcula_y_encola()
        Dim frm = Menu()
        Recargar()
        Assert.Contains("Proceso finalizado", Stats_actualizar_resultados(frm))
        Assert.Equal("7|101|99", Valor("SELECT CONCAT(idEstado, '|', ResLoc, '|', ResVis) FROM Calendario WHERE idCompe = 6003 AND idCal = 1"))
        Assert.Equal("60031:3,60032:0", Valor("SELECT GROUP_CONCAT(idEquipo, ':', NPuntos ORDER BY idEquipo) FROM Clasificacion WHERE idCompe = 6003"))
        Assert.Equal("CAL,CSF", Valor("SELECT GROUP_CONCAT(DISTINCT Siglas ORDER BY Siglas) FROM EnviosPendientes WHERE idCompe = 6003 AND Enviado = 0"))
    End Sub

    ''' <summary>STATS › Actualizar Resultados for the ticked competition 6003 (nba6), the feeds served; gives back the dialogs' texts.</summary>
    Private Function Stats_actualizar_resultados(frm As FrmMenuPrincipal) As String
        Clic(frm.ActualizarResultadosToolStripMenuItem1)
        Dim res = frm.MdiChildren.OfType(Of FrmResultados)().Single()
        Elegir(res.CbDep, 3)
        For i = 0 To res.LstCompe.Items.Count - 1
            res.LstCompe.SetItemChecked(i, res.LstCompe.Items(i).indice = 6003)
        Next
        Stats_actualizar_resultados = Dialogos(Sub() ConFeeds(Sub() res.BtnAceptar.PerformClick()))
        res.Close()
    End Function

    ''' <summary>
    ''' Job 7: STATS › Listar Competiciones por deporte: the sport's leagues from the feed, the rounds of the chosen
    ''' league and season (Button2), saved as round concepts (Conceptos type 51, Button5); after another STATS job, as
    ''' right after the start.
    ''' </summary>
    <Fact>
    Public Sub Stats_rondas_de_una_competicion_se_guardan()
        Dim frm = Menu()
        Recargar()
        Stats_actualizar_resultados(frm)
        Sql("DELETE FROM Conceptos WHERE idTipo = 51")
        Clic(frm.ListarCompeticionesPorDeporteToolStripMenuItem1)
        Dim casar = frm.MdiChildren.OfType(Of FrmCasarMotor)().Single()
        ConFeeds(Sub()
                     Dialogos(Sub() Elegir(casar.Cb1, 3))
                     Assert.Equal("Liga 06", CStr(casar.DG1.Item(0, 0).Value))
                     casar.DG1.CurrentCell = casar.DG1.Item(0, 0)
                     GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                         Invoke(casar.DG1, {New DataGridViewCellEventArgs(0, 0)})
                     casar.CbidSDAPI.SelectedIndex = 0
                     Assert.Contains("Proceso finalizado", Dialogos(Sub() casar.Button2.PerformClick()))
                 End Sub)
        Assert.Equal("Regular Season@@--@@1@@0", CStr(casar.DGV2.Item(0, 0).Value))
        Dialogos(Sub() casar.Button5.PerformClick())
        Assert.Equal("Regular Season@@--@@1@@0", Valor("SELECT nbConcepto FROM Conceptos WHERE idTipo = 51"))
        casar.Close()
    End Sub

    ''' <summary>
    ''' Job 8 (SDAPI): SDAPI › Actualizar Calendario for the ticked league pages through the match feed (_pgNm 1, 2 and the
    ''' empty page 3) and puts each page's date and final result on the matches linked by their feed ids.
    ''' </summary>
    <Fact>
    Public Sub Sdapi_actualizar_calendario_recorre_las_paginas()
        Dim frm = Menu()
        Recargar()
        Clic(frm.ActualizarCalendarioToolStripMenuItem)
        Dim res = frm.MdiChildren.OfType(Of FrmResultados)().Single()
        Elegir(res.CbDep, 1)
        For i = 0 To res.LstCompe.Items.Count - 1
            res.LstCompe.SetItemChecked(i, res.LstCompe.Items(i).indice = 6004)
        Next
        Assert.Contains("Proceso finalizado", Dialogos(Sub() ConFeeds(Sub() res.BtnAceptar.PerformClick())))
        Assert.Equal("1:7:2-1:2024-09-01T16:30:00,2:7:3-3:2024-09-08T16:30:00",
                     Valor("SELECT GROUP_CONCAT(idCal, ':', idEstado, ':', ResLoc, '-', ResVis, ':', FechaUTC ORDER BY idCal) FROM Calendario WHERE idCompe = 6004"))
        ' After a STATS window, SDAPI › Actualizar Resultados still lists the SDAPI leagues.
        Clic(frm.ActualizarResultadosToolStripMenuItem1)
        Clic(frm.ActualizarResultadosToolStripMenuItem)
        res = frm.MdiChildren.OfType(Of FrmResultados)().Single()
        Elegir(res.CbDep, 1)
        Assert.Contains(res.LstCompe.Items.Cast(Of Object)(), Function(x) x.indice = 6004)
        res.Close()
    End Sub

    ''' <summary>Opens FrmTorneos from item and picks the season 2024 (its tournaments come from the OMO feed), men, singles.</summary>
    Private Function Torneos(item As ToolStripMenuItem) As FrmTorneos
        Clic(item)
        Dim tor = Menu().MdiChildren.OfType(Of FrmTorneos)().Single()
        Dialogos(Sub()
                     Elegir(tor.cbTemporada, 2024)
                     Elegir(tor.CbSex, 1)
                     Elegir(tor.CbCat, 1)
                 End Sub)
        Return tor
    End Function
    Private Sub Fila(dg As DataGridView, columna As Integer, valor As String)
        dg.CurrentCell = dg.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(columna).Value) = valor).Cells(0)
    End Sub

    ''' <summary>
    ''' Job 5: Tenis › Descargar partidos de un torneo: the chosen feed tournament's calendar and match files are downloaded,
    ''' loaded into Calendario and filed under c:\Drasara\Tenis\Torneos\00600.
    ''' </summary>
    <Fact>
    Public Sub Tenis_descargar_un_torneo_carga_sus_partidos()
        Dim frm = Menu()
        Recargar()
        If IO.Directory.Exists("/Drasara/Tenis/Torneos/00600") Then IO.Directory.Delete("/Drasara/Tenis/Torneos/00600", True)
        Dim textos = ""
        ConFeeds(Sub()
                     Dim tor = Torneos(frm.TenisDescargarPartidosDeUnTorneo)
                     Fila(tor.DG1, 4, "600")
                     textos = Dialogos(Sub() tor.BtnCasar.PerformClick())
                     tor.Close()
                 End Sub)
        Assert.Contains("procesados: 1", textos)
        Assert.Equal("6201|7|2|0", Valor("SELECT CONCAT(idCalElvitra, '|', idEstado, '|', ResLoc, '|', ResVis) FROM Calendario WHERE idCompe = 6002 AND idCal = 1"))
        Assert.True(IO.File.Exists("/Drasara/Tenis/Torneos/00600/tenis_partido_6201.Xml"))
    End Sub

    ''' <summary>Job 6: Tenis › Casar Torneos de Tenis gives the chosen feed tournament's id to the chosen Garbeto tournament, which then leaves the feed list.</summary>
    <Fact>
    Public Sub Tenis_casar_torneos_une_el_torneo_del_feed()
        Dim frm = Menu()
        Recargar()
        ConFeeds(Sub()
                     Dim tor = Torneos(frm.CasarTorneosDeTenisToolStripMenuItem)
                     Fila(tor.DG1, 4, "605")
                     Fila(tor.DG2, 2, "6005")
                     Dialogos(Sub() tor.BtnCasar.PerformClick())
                     Assert.Equal({"600"}, tor.DG1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(4).Value)))
                     tor.Close()
                 End Sub)
        Assert.Equal("605", Convert.ToString(Valor("SELECT idCompeElvitra FROM Competiciones WHERE idCompe = 6005")))
    End Sub

    ''' <summary>Job 9: STATS › Clasificaciones puts the NBA conference and division ranks of the feed on the standings.</summary>
    <Fact>
    Public Sub Stats_clasificaciones_NBA_toma_los_puestos()
        Dim frm = Menu()
        Recargar()
        ConFeeds(Sub() Dialogos(Sub() Clic(frm.ClasificacionesToolStripMenuItem)))
        Assert.Equal("60301:1:2,60302:3:5", Valor("SELECT GROUP_CONCAT(idEquipo, ':', Puesto, ':', PuestoC ORDER BY idEquipo) FROM Clasificacion WHERE idCompe = 30311"))
        Assert.NotEmpty(IO.Directory.GetFiles("/Drasara/stats/Clasificaciones/nba", "file_Compes_basketball_nba_*"))
    End Sub

    ''' <summary>Job 11: Prueba downloads the STATS basketball leagues to c:\Drasara\stats\competiciones (it lists them in no grid).</summary>
    <Fact>
    Public Sub Prueba_descarga_las_ligas_de_STATS()
        Dim frm = Menu()
        Recargar()
        Clic(frm.MnDetener)
        Dim antes = If(IO.Directory.Exists("/Drasara/stats/competiciones"), IO.Directory.GetFiles("/Drasara/stats/competiciones", "file_Compes_basketball_*").Length, 0)
        ConFeeds(Sub() Dialogos(Sub() Clic(frm.PruebaToolStripMenuItem)))
        Assert.Equal(antes + 1, IO.Directory.GetFiles("/Drasara/stats/competiciones", "file_Compes_basketball_*").Length)
    End Sub

    ''' <summary>Job 12: the error and notice mails (here the "fin de programa" of Detener Importación) go by SMTP with STARTTLS to ParametrosMail3's CORREOS.</summary>
    <Fact>
    Public Sub Detener_avisa_por_correo()
        Dim frm = Menu()
        Recargar()
        Dim correo = ConCorreo(Sub()
                                   Dialogos(Sub()
                                                Clic(frm.MnImportar)
                                                Esperar(2000)
                                            End Sub)
                                   Clic(frm.MnDetener)
                               End Sub)
        Assert.Contains("To: avisos@localhost", correo)
        Assert.Contains("Subject: ATENCION!!! Importer de Tenis", correo)
    End Sub

    ''' <summary>An Elvitra F1 results file: match g6101 of matchday 1, Alba 06 (t6011) 2 - Bravo 06 (t6012) 1, full time.</summary>
    Private Function F1(fecha As Date) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><SoccerFeed><SoccerDocument competition_id=""8"" season_id=""2024"" competition_name=""Liga 8"">" &
               "<MatchData uID=""g6101""><MatchInfo MatchDay=""1"" Period=""FullTime""><Date>" & Format(fecha, "yyyy-MM-dd HH:mm:ss") &
               "</Date><TZ>GMT</TZ></MatchInfo><Stat Type=""Venue"">Campo 06</Stat>" &
               "<TeamData Side=""Home"" TeamRef=""t6011"" Score=""2"" PenaltyScore=""0"" /><TeamData Side=""Away"" TeamRef=""t6012"" Score=""1"" PenaltyScore=""0"" />" &
               "</MatchData></SoccerDocument></SoccerFeed>"
    End Function

    ''' <summary>Job 8: STATS › Actualizar Calendario for the ticked competition loads the season's box feed and queues the CAL and CSF sends.</summary>
    <Fact>
    Public Sub Stats_actualizar_calendario_encola_los_envios()
        Dim frm = Menu()
        Recargar()
        Clic(frm.ActualizarCalendarioToolStripMenuItem1)
        Dim res = frm.MdiChildren.OfType(Of FrmResultados)().Single()
        Elegir(res.CbDep, 3)
        For i = 0 To res.LstCompe.Items.Count - 1
            res.LstCompe.SetItemChecked(i, res.LstCompe.Items(i).indice = 6003)
        Next
        Assert.Contains("Proceso finalizado", Dialogos(Sub() ConFeeds(Sub() res.BtnAceptar.PerformClick())))
        res.Close()
        Assert.Equal("CAL,CSF", Valor("SELECT GROUP_CONCAT(DISTINCT Siglas ORDER BY Siglas) FROM EnviosPendientes WHERE idCompe = 6003 AND Enviado = 0"))
    End Sub

    ''' <summary>
    ''' Job 8 (SDAPI): Cargar Clasificacion for an NBA-type league (6006, feed sdapi6c) whose one conference holds two
    ''' divisions, each with a leader: every team's games behind (GB, in hundredths) is measured from the conference leader.
    ''' </summary>
    <Fact>
    Public Sub Sdapi_clasificacion_mide_GB_desde_el_lider_del_grupo()
        Dim frm = Menu()
        Recargar()
        Sql("INSERT INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idTipoCompe, opcResultados, idCompeSDAPI) VALUES (6006, 'Liga SDAPI NBA 06', 1, 2024, 4, 5, 'sdapi6c')")
        Sql("INSERT INTO Equipos (idEquipo, nbEquipo, idDeporte, Grupo, idEquipoSDAPI) VALUES (60061, 'A1', 1, '1', 't6061'), (60062, 'A2', 1, '1', 't6062'), (60063, 'B1', 1, '1', 't6063'), (60064, 'B2', 1, '1', 't6064')")
        Try
            Clic(frm.CargarClasificacionToolStripMenuItem)
            Dim res = frm.MdiChildren.OfType(Of FrmResultados)().Single()
            Elegir(res.CbDep, 1)
            For i = 0 To res.LstCompe.Items.Count - 1
                res.LstCompe.SetItemChecked(i, res.LstCompe.Items(i).indice = 6006)
            Next
            Dialogos(Sub() ConFeeds(Sub() res.BtnAceptar.PerformClick()))
            res.Close()
            Assert.Equal("60061:0,60062:400,60063:200,60064:600", Valor("SELECT GROUP_CONCAT(idEquipo, ':', GB ORDER BY idEquipo) FROM Clasificacion WHERE idCompe = 6006"))
        Finally
            Sql("DELETE FROM Clasificacion WHERE idCompe = 6006")
            Sql("DELETE FROM Equipos WHERE idEquipo BETWEEN 60061 AND 60064")
            Sql("DELETE FROM Competiciones WHERE idCompe = 6006")
        End Try
    End Sub
End Class
