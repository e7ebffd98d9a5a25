Imports WindowsApplication1

''' <summary>The jobs of GSElvitra.exe, each from the form the start opens, on the data of db/008 and the served feed.</summary>
Public Class ElvitraTests

    <Fact>
    Public Sub Arranque_abre_la_base_y_lee_el_feed_configurado()
        Principal()
        Assert.Equal("c:", DiscoBase)
        Assert.Equal(ADODB.ObjectStateEnum.adStateOpen, CType(bdMySQL.State, ADODB.ObjectStateEnum))
        Assert.Same(bdMySQL, bdMySQL_OPTAES)
        Assert.Equal("omo", strOMO.OMO_User)
    End Sub

    ''' <summary>Casar calendarios (3010): the F1 feed of the competition gives each fixture its feed game id.</summary>
    <Fact>
    Public Sub Casar_calendario_pone_el_id_del_feed_en_el_partido()
        Recargar()
        Dim lst = Lista(3010, 8001)
        ConFeed(Sub() Assert.Contains("realizado", Responder(Sub() lst.Btn1.PerformClick())))
        lst.Close()
        Assert.Equal(808001, CInt(Valor("SELECT idCalElvitra FROM Calendario WHERE idCompe = 8001 AND idCal = 1")))
        Assert.True(IO.File.Exists(GetPathArchicoF1(8023, 2024)))
    End Sub

    ''' <summary>Casar a mano (3013): FrmCasarPartidos lists the fixtures without feed id and the F1 games; Casar pairs them.</summary>
    <Fact>
    Public Sub Casar_a_mano_pone_el_id_del_partido_elegido()
        Recargar()
        Dim texto = ""
        ConFeed(Sub() texto = Responder(Sub() EnDialogo(Of FrmCasarPartidos)(
            Sub() Lista(3013, 8001).Close(),
            Sub(f)
                Application.DoEvents()
                f.Lst1.SelectedIndex = 0
                f.Lst2.SelectedIndex = 0
                f.BtnCasar.PerformClick()
            End Sub)))
        Assert.Contains("Partido: 00-01 - Equipo Local 008 - Equipo Visitante 008 con", texto)
        Assert.Equal(808001, CInt(Valor("SELECT idCalElvitra FROM Calendario WHERE idCompe = 8001 AND idCal = 1")))
    End Sub

    ''' <summary>Casar a mano lists only the feed games not yet paired: game 808001, already the fixture's, is not offered again.</summary>
    <Fact>
    Public Sub Casar_a_mano_no_ofrece_los_partidos_del_feed_ya_casados()
        Recargar()
        Sql("UPDATE Calendario SET idCalElvitra = 808001 WHERE idCompe = 8001 AND idCal = 1")
        Dim ofrecidos As New List(Of Integer)
        ConFeed(Sub() Responder(Sub() EnDialogo(Of FrmCasarPartidos)(
            Sub() Lista(3013, 8001).Close(),
            Sub(f)
                Application.DoEvents()
                ofrecidos.AddRange(f.Lst2.Items.Cast(Of Object).Select(Function(i) CInt(i.indice)))
            End Sub)))
        Assert.DoesNotContain(808001, ofrecidos)
    End Sub

    ''' <summary>Bajar archivos Xml (FrmBajarXml): match files of a competition's game, saved under its season and type.</summary>
    <Fact>
    Public Sub Bajar_xml_guarda_los_archivos_del_partido_elegido()
        Dim frm = Recargar()
        Dim fichero = "c:\Drasara\elvitra\xml\08023\2024\f7\f7-8023-2024-808001-matchresults.xml"
        If IO.File.Exists(fichero) Then IO.File.Delete(fichero)
        Dim texto = ""
        ConFeed(Sub() texto = Responder(Sub() EnDialogo(Of FrmBajarXml)(
            Sub() frm.BtnBajar.PerformClick(),
            Sub(f)
                f.CbTemp.SelectedIndex = 24
                f.CbTipoAr.SelectedIndex = 1
                f.Lst1.SelectedIndex = f.Lst1.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.indice = 8023)
                f.CbFases.SelectedIndex = 0
                f.LstPar.SetItemChecked(0, True)
                f.LstTipos.SetItemChecked(2, True)
                f.BtnAceptar.PerformClick()
            End Sub)))
        Assert.Contains("Fin de proceso", texto)
        Assert.Contains("808001", IO.File.ReadAllText(fichero))
    End Sub

    ''' <summary>Bajar archivos de equipo (BajarArchivoTipoEquipo) when the feed can't be reached: the message gives the URL with
    ''' the password masked.</summary>
    <Fact>
    Public Sub Bajar_archivo_de_equipo_fallido_no_muestra_la_clave()
        Principal()
        Dim texto = Responder(Sub() BajarArchivoTipoEquipo(8023, 2024, "F30", 8001))
        Assert.Contains("psw=****", texto)
        Assert.DoesNotContain("psw=" & OMO_PASSWORD, texto)
    End Sub

    ''' <summary>Fichas F07 with the feed down: the message of the F7 that can't be loaded gives its URL with the password masked.</summary>
    <Fact>
    Public Sub Fichas_F07_sin_feed_no_muestran_la_clave()
        Dim frm = Recargar()
        Sql("UPDATE Calendario SET idCalElvitra = 808001, idEstado = 7 WHERE idCompe = 8001 AND idCal = 1")
        Dim texto = Responder(Sub() EnDialogo(Of FrmLst)(Sub() Pulsar(frm.BtnFichas), AddressOf Importar_partido))
        Assert.Contains("psw=****", texto)
        Assert.DoesNotContain("psw=" & OMO_PASSWORD, texto)
    End Sub

    ''' <summary>Importar calendario (3120): FrmImportarCal loads the F1 games into its grid and writes them as the competition's calendar.</summary>
    <Fact>
    Public Sub Importar_calendario_da_de_alta_los_partidos_del_feed()
        Recargar()
        Dim texto = ""
        ConFeed(Sub() texto = Responder(Sub() EnDialogo(Of FrmImportarCal)(
            Sub() Lista(3120, 8002).Close(),
            AddressOf Cargar_y_grabar_calendario)))
        Assert.Contains("número de partidos dados de alta 1", texto)
        Assert.Equal("8001-8002-1", CStr(Valor("SELECT CONCAT(idLoc, '-', idVis, '-', Jornada) FROM Calendario WHERE idCompe = 8002 AND idCalElvitra = 808001")))
    End Sub

    ''' <summary>Importar calendario of a home team with no stadium (idEstadio 0: the join gives a null name): the calendar loads and is written.</summary>
    <Fact>
    Public Sub Importar_calendario_de_un_equipo_sin_estadio()
        Recargar()
        Sql("UPDATE Equipos SET idEstadio = 0 WHERE idEquipo = 8001")
        Try
            Dim texto = ""
            ConFeed(Sub() texto = Responder(Sub() EnDialogo(Of FrmImportarCal)(
                Sub() Lista(3120, 8002).Close(),
                AddressOf Cargar_y_grabar_calendario)))
            Assert.Contains("número de partidos dados de alta 1", texto)
            Assert.Equal("8001-8002", CStr(Valor("SELECT CONCAT(idLoc, '-', idVis) FROM Calendario WHERE idCompe = 8002 AND idCalElvitra = 808001")))
        Finally
            Sql("UPDATE Equipos SET idEstadio = 8001 WHERE idEquipo = 8001")
        End Try
    End Sub

    ''' <summary>FrmImportarCal, once its start (Activated) has shown the feed competition: the feed's games loaded, then saved.</summary>
    Private Sub Cargar_y_grabar_calendario(f As FrmImportarCal)
        For i = 1 To 100
            If f.txtIdCompeOP.Text <> "" Then Exit For
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        f.cbTipoPartidos.SelectedIndex = f.cbTipoPartidos.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.indice = 8001)
        f.btnCargar.PerformClick()
        f.btnCargarCal.PerformClick()
    End Sub

    ''' <summary>A shot high (y over 42.0) between 45.2 and 48.2 of the goal width is zone 11, the mirror of zone 9.</summary>
    <Fact>
    Public Sub Zona_de_porteria_11_de_un_remate_alto()
        Assert.Equal(11S, GetZonaPorteriaConCoordenadasElvitra(470, 450))
    End Sub

    ''' <summary>The feed game id of a calendar match (GetGameIdElvitra, as the pools' calendar fills it): competition 8001's match 1
    ''' paired with 808001.</summary>
    <Fact>
    Public Sub Id_del_feed_de_un_partido_del_calendario()
        Recargar()
        Sql("UPDATE Calendario SET idCalElvitra = 808001 WHERE idCompe = 8001 AND idCal = 1")
        Assert.Equal(808001, GetGameIdElvitra(8001, 1))
    End Sub

    ''' <summary>Datos gráfico (3141): the F24 of each checked match gives per-team figures in PartidosFutbol.</summary>
    <Fact>
    Public Sub Datos_grafico_graba_las_cifras_de_cada_equipo()
        Recargar()
        Sql("UPDATE Calendario SET idCalElvitra = 808001, idEstado = 7 WHERE idCompe = 8001 AND idCal = 1")
        Dim lst = Lista(3141, 8001)
        lst.CbJornada.SelectedIndex = lst.CbJornada.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.indice = 1)
        lst.LstPar.SetItemChecked(0, True)
        Dim texto = ""
        ConFeed(Sub() texto = Responder(Sub() lst.Btn1.PerformClick()))
        Assert.Contains("ha finalizado", texto)
        Assert.Equal("1-0-0", CStr(Valor("SELECT CONCAT(TarjetasAmarillas, '-', TarjetasAmarillasRival, '-', Paradas) FROM PartidosFutbol WHERE idCalElvitra = 808001 AND idEquipoElvitra = 8101")))
        Assert.Equal("0-1-1", CStr(Valor("SELECT CONCAT(TarjetasAmarillas, '-', TarjetasAmarillasRival, '-', Paradas) FROM PartidosFutbol WHERE idCalElvitra = 808001 AND idEquipoElvitra = 8102")))
    End Sub

    ''' <summary>Actualizar plantillas (3100): frmActPlantillas adds the F40 players that MySQL lacks and lists the competition's teams, all
    ''' marked; Comprobar and Actualizar give the known players their F40 numbers, release those the F40 lacks and renew the squads.</summary>
    <Fact>
    Public Sub Plantillas_dan_de_alta_los_jugadores_nuevos_del_F40()
        Recargar()
        Dim equipos = 0
        Dim texto = Actualizar_plantillas(3100, Sub(f) equipos = f.dgvEqu.Rows.Count)
        Assert.Equal(2, equipos)
        Assert.Equal("Juan Portero-8001-1-1", CStr(Valor("SELECT CONCAT(nbJugador, '-', idEquipo, '-', Dorsal, '-', idDemarcacion) FROM Jugadores WHERE idJugadorElvitra = 8201")))
        Assert.Equal("Lucho-8002-4-0", CStr(Valor("SELECT CONCAT(nbJugador, '-', idEquipo, '-', idDemarcacion, '-', Peso) FROM Jugadores WHERE idJugadorElvitra = 8202")))
        Assert.EndsWith("FIN DEL PROCESO. JUGADORES ACTUALIZADOS", texto.TrimEnd())
        Assert.Equal("8001:1,8001:14,8002:9,8002:19", Plantillas_de_la_competicion())
        Assert.Equal("9999-14-19", Equipo_y_dorsales())
    End Sub

    ''' <summary>Actualizar plantillas de equipos (3101): no team starts marked; the user marks the home team, and Comprobar and
    ''' Actualizar renew its players from the F40 and leave the other team's as they were.</summary>
    <Fact>
    Public Sub Plantillas_del_equipo_marcado_se_actualizan_del_F40()
        Recargar()
        Dim texto = Actualizar_plantillas(3101, Sub(f)
                                                    f.dgvEqu.CurrentCell = f.dgvEqu(4, 0)
                                                    GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                        Invoke(f.dgvEqu, {New DataGridViewCellEventArgs(4, 0)})
                                                End Sub)
        Assert.EndsWith("FIN DEL PROCESO. JUGADORES ACTUALIZADOS", texto.TrimEnd())
        Assert.Equal("8001:1,8001:14", Plantillas_de_la_competicion())
        Assert.Equal("9999-14-9", Equipo_y_dorsales())
    End Sub

    ''' <summary>Actualizar plantillas (3100) from an F40 (season 2025) whose player 8201 has no shirt number (no jersey_num):
    ''' the update runs and he is on his team.</summary>
    <Fact>
    Public Sub Plantillas_dan_de_alta_un_jugador_del_F40_sin_dorsal()
        Recargar()
        Dim omo = IO.Path.Combine(Raiz, "config", "008_WindowsApplication1", "www", "omo")
        Dim f40 = IO.Path.Combine(omo, "F40_8023_2025.Xml")
        IO.File.WriteAllText(f40, IO.File.ReadAllText(IO.Path.Combine(omo, "F40_8023_2024.Xml")).Replace("<Stat Type=""jersey_num"">1</Stat>", ""))
        Sql("UPDATE Competiciones SET idSeasonElvitra = 2025 WHERE idCompe = 8001")
        Try
            Dim texto = Actualizar_plantillas(3100, Sub(f) Application.DoEvents())
            Assert.EndsWith("FIN DEL PROCESO. JUGADORES ACTUALIZADOS", texto.TrimEnd())
            Assert.Equal("Juan Portero-8001", CStr(Valor("SELECT CONCAT(nbJugador, '-', idEquipo) FROM Jugadores WHERE idJugadorElvitra = 8201")))
        Finally
            IO.File.Delete(f40)
        End Try
    End Sub

    ''' <summary>frmActPlantillas of competition 8001 for the option (3100, 3101): once shown, marcar, then Comprobar and Actualizar.</summary>
    Private Function Actualizar_plantillas(opcion As Short, marcar As Action(Of frmActPlantillas)) As String
        Dim texto = ""
        ConFeed(Sub() texto = Responder(Sub() EnDialogo(Of frmActPlantillas)(Sub() Lista(opcion, 8001).Close(),
            Sub(f)
                Application.DoEvents()
                marcar(f)
                f.btnComprobarPlantillas.PerformClick()
                f.btnActualizar.PerformClick()
            End Sub)))
        Return texto
    End Function

    ''' <summary>Competition 8001's season squads (JugadoresTemporadas) as team:number.</summary>
    Private Function Plantillas_de_la_competicion() As String
        Return CStr(Valor("SELECT GROUP_CONCAT(idEquipo, ':', Dorsal ORDER BY idEquipo, Dorsal) FROM JugadoresTemporadas WHERE idCompe = 8001"))
    End Function

    ''' <summary>The team of player 8501 (not in the F40) and the numbers of 8510 (F40: 14, team 8101) and 8520 (F40: 19, team 8102).</summary>
    Private Function Equipo_y_dorsales() As String
        Return CStr(Valor("SELECT CONCAT((SELECT idEquipo FROM Jugadores WHERE idJugador = 8501), '-', (SELECT Dorsal FROM Jugadores WHERE idJugador = 8510), '-', " &
                          "(SELECT Dorsal FROM Jugadores WHERE idJugador = 8520))"))
    End Function

    ''' <summary>New feed players (TraerLosNuevosJugadoresElvitra) over the feed base of server 3801: player 9500001, above the
    ''' last one imported, is added to Jugadores with the F40 row's fields, its country from its affiliation (38: E38).</summary>
    <Fact>
    Public Sub Jugadores_nuevos_del_feed_se_dan_de_alta()
        Principal()
        Sql("DELETE FROM Jugadores WHERE idJugador = 9500001")
        Sql("REPLACE INTO elvitra038.Player (id, birth_date, player_known_name, player_first_name, player_last_name, height, weight, preferred_foot, affiliation_id, city) " &
            "VALUES (9500001, '1990-05-12', 'Nuevo', 'Juan', 'Nuevo Feed', 180, 75, 1, 38, 'Bilbao')")
        Try
            GetDatosServidorBDMySql(3801)
            Assert.True(AbrirBaseElvitra())
            Dim texto = Responder(Sub() TraerLosNuevosJugadoresElvitra(9500000, "PRUEBA"))
            Assert.Equal("", texto)
            Assert.Equal("Juan Nuevo Feed|Nuevo|19900512|180|E38|Bilbao", CStr(Valor("SELECT CONCAT_WS('|', ncJugador, nbJugador, FechaNac, Altura, PaisNac, LocalidadNac) " &
                                                                                  "FROM Jugadores WHERE idJugador = 9500001")))
        Finally
            Sql("DELETE FROM elvitra038.Player WHERE id = 9500001")
            Sql("DELETE FROM Jugadores WHERE idJugador = 9500001")
        End Try
    End Sub

    ''' <summary>Casar entrenadores y presidentes (Button4, hidden by its designer: clicked through OnClick): FrmCasarArbitros links team 8001's coach and president to the analysis base (type 6).</summary>
    <Fact>
    Public Sub Casar_entrenadores_y_presidentes_con_la_base_de_analisis()
        Dim frm = Recargar()
        Dim texto = Responder(Sub() EnDialogo(Of FrmCasarArbitros)(Sub() Pulsar(frm.Button4), Sub(f) f.Btn1.PerformClick()))
        Assert.Contains("Casados: 2", texto)
        Assert.Equal("8501-8502", CStr(Valor("SELECT CONCAT(E.idEntrenadorElvitra, '-', P.idPresidenteElvitra) FROM Entrenadores E, Presidentes P WHERE E.idEntrenador = 8001 AND P.idPresidente = 8001")))
    End Sub

    ''' <summary>Casar entrenadores y presidentes of team 8001 whose coach was linked in an earlier run (8501) and whose president
    ''' was not (-1): the president is linked and the coach is not offered again.</summary>
    <Fact>
    Public Sub Casar_el_presidente_de_un_equipo_con_el_entrenador_ya_casado()
        Dim frm = Recargar()
        Sql("UPDATE Entrenadores SET idEntrenadorElvitra = 8501 WHERE idEntrenador = 8001")
        Sql("UPDATE Presidentes SET idPresidenteElvitra = -1 WHERE idPresidente = 8001")
        Dim texto = Responder(Sub() EnDialogo(Of FrmCasarArbitros)(Sub() Pulsar(frm.Button4), Sub(f) f.Btn1.PerformClick()))
        Assert.Contains("Casados: 1", texto)
        Assert.Equal(8502, CInt(Valor("SELECT idPresidenteElvitra FROM Presidentes WHERE idPresidente = 8001")))
    End Sub

    ''' <summary>Plantillas NBA (Button6): the STATS squad of team 8103 renews the team's season squad and adds the new player.</summary>
    <Fact>
    Public Sub Plantillas_NBA_renuevan_la_plantilla_del_equipo()
        Dim frm = Recargar()
        IO.Directory.CreateDirectory("/Drasara/stats")
        Dim texto = ""
        ConFeed(Sub() texto = Responder(Sub() frm.Button6.PerformClick()), 8093)
        Assert.Contains("Fin de Proceso", texto)
        Assert.Equal("8301-7 8302-15", CStr(Valor("SELECT GROUP_CONCAT(CONCAT(idJugador, '-', Dorsal) ORDER BY idJugador SEPARATOR ' ') FROM JugadoresTemporadas WHERE idCompe = 8003 AND idEquipo = 8003")))
        Assert.Equal("Pivot Nuevo-8402-211-110-20010304-5", CStr(Valor("SELECT CONCAT(nbJugador, '-', idJugadorWeb, '-', Altura, '-', Peso, '-', FechaNac, '-', idDemarcacion) FROM Jugadores WHERE idJugador = 8302")))
    End Sub

    ''' <summary>Plantillas NBA (Button6) of a second team (8004, STATS 8104) whose first player has no number (no uniform): the
    ''' team's squad, emptied first, still gets its other player.</summary>
    <Fact>
    Public Sub Plantillas_NBA_cargan_el_resto_del_equipo_tras_un_jugador_sin_dorsal()
        Dim frm = Recargar()
        IO.Directory.CreateDirectory("/Drasara/stats")
        Sql("INSERT INTO Equipos (idEquipo, nbEquipo, idDeporte, idEquipoElvitra, idTipoEquipo) VALUES (8004, 'Baloncesto 008 B', 3, 8104, 1)")
        Sql("INSERT INTO EquiposTemporadas (idCompe, idEquipo, idDeporte, nbEquipo, idEquipoElvitra) VALUES (8003, 8004, 3, 'Baloncesto 008 B', 8104)")
        Dim equipo = IO.Path.Combine(Raiz, "config", "008_WindowsApplication1", "www", "v1", "stats", "basketball", "nba", "participants", "teams", "8104")
        IO.File.WriteAllText(equipo, "<apiResults><league><players><player><playerId>8403</playerId><firstName>Alero</firstName><lastName>Sin Dorsal</lastName>" &
                             "</player><player><playerId>8404</playerId><firstName>Escolta</firstName><lastName>Segundo</lastName><uniform>11</uniform></player></players></league></apiResults>")
        Try
            ConFeed(Sub() Responder(Sub() frm.Button6.PerformClick()), 8093)
            Assert.Equal("Escolta Segundo-11", CStr(Valor("SELECT IFNULL(GROUP_CONCAT(J.nbJugador, '-', T.Dorsal), '') FROM JugadoresTemporadas T, Jugadores J WHERE T.idCompe = 8003 AND T.idEquipo = 8004 AND J.idJugador = T.idJugador")))
        Finally
            IO.File.Delete(equipo)
        End Try
    End Sub

    ''' <summary>Mover partidos (BtnMover, hidden): the bases of competition 8004 (db/008) are copied with their rows as those of 8002,
    ''' which has none, and the copies' codes rewritten; the origin keeps its own.</summary>
    <Fact>
    Public Sub Mover_partidos_copia_las_bases_con_el_codigo_nuevo()
        Dim frm = Recargar()
        Teclear(Sub() Pulsar(frm.BtnMover), "8004", "8002")
        Assert.True(IO.File.Exists("/Drasara/Partidos/08002/08002_00_02_8002_8001.mdb"))
        Assert.Equal("Integración - Pruebas - Liga Elvitra 008|08002|8002", CStr(Valor("SELECT CONCAT(Descripcion, '|', IdentificadorCompeticion, '|', Nid_Competicion) FROM `08002`.Descripcion")))
        Assert.Equal("Integración - Pruebas - J2 Visitante - Local|c:\Drasara\Partidos\08002\08002_00_02_8002_8001.mdb", CStr(Valor("SELECT CONCAT(Descripcion, '|', Nombre) FROM partidos08002.BasesDeDatos")))
        Assert.Equal("08002|8002|Integración - Pruebas - |c:\Drasara\Partidos\08002\08002_00_02_8002_8001.mdb", CStr(Valor("SELECT CONCAT(Competicion, '|', CodCompeticion, '|', Descripcion, '|', Nombre) FROM `08002_00_02_8002_8001`.DatosGenerales")))
        Assert.Equal("Liga Elvitra 008|08004", CStr(Valor("SELECT CONCAT(Descripcion, '|', IdentificadorCompeticion) FROM `08004`.Descripcion")))
    End Sub

    ''' <summary>Partidos completos F24 (Button2, 3012): the F24 of the checked match builds its match base, parsed by 037's F24toGarbetoDatabase;
    ''' the home team's shot (on target, no origin or body part given) is counted for the team and the player, and each of the F24's three
    ''' shots is written in RematePuerta.</summary>
    <Fact>
    Public Sub Partidos_completos_F24_crean_la_base_del_partido()
        Dim texto = Importar_F24(Recargar())
        Assert.Matches("^ESTE PROCESO[^|]*\| Proceso de carga de partidos completos ha finalizado", texto)
        Assert.Equal(1, CInt(Valor("SELECT GsFicha FROM Calendario WHERE idCompe = 8001 AND idCal = 1")))
        Assert.Equal("1-1-1-11", CStr(Valor("SELECT CONCAT(E.NumJugadas, '-', E.NumTarjetasAmarillas, '-', F.NPasesBuenos, '-', COUNT(L.Numero)) FROM `08001_00_01_8001_8002`.Equipos E, " &
                                           "`08001_00_01_8001_8002`.EquiposFlow F, `08001_00_01_8001_8002`.EquipoLocal L WHERE E.CodLV = 1 AND F.CodLV = 1 GROUP BY E.ID")))
        Assert.Equal("1-1-1-1-3", CStr(Valor("SELECT CONCAT(E.NumRematesPorteria, '-', E.NumRematesOtroTipo, '-', E.NumRematesOtros, '-', L.NumRematesPorteria, '-', " &
                                             "(SELECT COUNT(*) FROM `08001_00_01_8001_8002`.RematePuerta)) FROM `08001_00_01_8001_8002`.Equipos E, " &
                                             "`08001_00_01_8001_8002`.EquipoLocal L WHERE E.CodLV = 1 AND L.idElvitra = 9010")))
    End Sub

    ''' <summary>Partidos completos F24: the home shot, given in whole numbers (x="88" y="50"), is placed in RematePuerta as 88.0
    ''' and 50.0 would be: 8712 of the pitch's 9900 and 3240 of its 6480, mirrored for its side's direction.</summary>
    <Fact>
    Public Sub Partidos_completos_F24_situan_el_remate_de_coordenadas_enteras()
        Importar_F24(Recargar())
        Assert.Equal("1188-3240", CStr(Valor("SELECT CONCAT(CoordenadaX, '-', CoordenadaY) FROM `08001_00_01_8001_8002`.RematePuerta WHERE MinutoGrabacion = 10014")))
    End Sub

    ''' <summary>Partidos completos F24: each shot is counted for its team by area, from its qualifiers (AnadirRemate): the home
    ''' shot (none) outside the box, the away shots in the box (63) and in the small box (61).</summary>
    <Fact>
    Public Sub Partidos_completos_F24_cuentan_los_remates_por_zona()
        Importar_F24(Recargar())
        Assert.Equal("1:0-0-1 2:1-1-0", CStr(Valor("SELECT GROUP_CONCAT(CodLV, ':', NumRematesDAreaPequena, '-', NumRematesDArea, '-', NumRematesFArea " &
                                                   "ORDER BY CodLV SEPARATOR ' ') FROM `08001_00_01_8001_8002`.Equipos")))
    End Sub

    ''' <summary>The same F24 imported again, as it is while its match goes on: each shot keeps its side (the feed's teams), so
    ''' RematePuerta keeps its rows (key: side * 10000 + event) and the teams and the shooters the counts of the first import,
    ''' the teams' counts by area included.</summary>
    <Fact>
    Public Sub Partidos_completos_F24_otra_vez_dejan_los_remates_y_sus_cuentas()
        Dim frm = Recargar()
        Importar_F24(frm)
        Dim primera = Remates_y_cuentas()
        Importar_F24(frm)
        Assert.Equal("10014 20015 20016|1:1-0-1-1-0-1-0-0-1 2:2-2-0-2-1-1-1-1-0|L10:1 V10:1 V11:1", primera)
        Assert.Equal(primera, Remates_y_cuentas())
    End Sub

    ''' <summary>The match base's shots (their keys), each team's NumRemates, -Fuera, -Porteria, -OtroTipo, -Cabeza, -Otros,
    ''' -DAreaPequena, -DArea and -FArea, and each shooter's NumRemates (L/V and number).</summary>
    Private Function Remates_y_cuentas() As String
        Const b = "`08001_00_01_8001_8002`."
        Return CStr(Valor("SELECT CONCAT((SELECT GROUP_CONCAT(MinutoGrabacion ORDER BY MinutoGrabacion SEPARATOR ' ') FROM " & b & "RematePuerta), '|', " &
                          "(SELECT GROUP_CONCAT(CodLV, ':', CONCAT_WS('-', NumRemates, NumRematesFuera, NumRematesPorteria, NumRematesOtroTipo, " &
                          "NumRematesCabeza, NumRematesOtros, NumRematesDAreaPequena, NumRematesDArea, NumRematesFArea) ORDER BY CodLV SEPARATOR ' ') FROM " & b & "Equipos), '|', " &
                          "(SELECT GROUP_CONCAT(J ORDER BY J SEPARATOR ' ') FROM (SELECT CONCAT('L', Numero, ':', NumRemates) J FROM " & b & "EquipoLocal " &
                          "WHERE NumRemates > 0 UNION ALL SELECT CONCAT('V', Numero, ':', NumRemates) FROM " & b & "EquipoVisitante WHERE NumRemates > 0) R))"))
    End Function

    ''' <summary>Partidos completos F24: a player who came on (position 2, "J") and is sent off (ActualizarPuesto, operation 3)
    ''' gets the sent-off substitute's position, 6 "Y", in the match base's Alineacion.</summary>
    <Fact>
    Public Sub Partidos_completos_F24_dan_al_suplente_expulsado_el_puesto_6()
        Importar_F24(Recargar())
        Const b = "`08001_00_01_8001_8002`."
        Sql("UPDATE " & b & "Alineacion SET CodPuesto = 2, Puesto = 'J' WHERE CodLV = 1 AND Dorsal = 11")
        Dim oDao As New DaoBase
        Dim bd = oDao.OpenDatabase("c:\Drasara\Partidos\08001\08001_00_01_8001_8002.Mdb")
        ActualizarPuesto(bd, 3, 11, 1)
        oDao.CloseDatabase(bd)
        Assert.Equal("6-Y", CStr(Valor("SELECT CONCAT(CodPuesto, '-', Puesto) FROM " & b & "Alineacion WHERE CodLV = 1 AND Dorsal = 11")))
    End Sub

    ''' <summary>Partidos completos F24 (Button2, 3012) of match 808001 (finished: idEstado 7); the message boxes' texts.</summary>
    Private Function Importar_F24(frm As FrmMain) As String
        Sql("UPDATE Calendario SET idCalElvitra = 808001, idEstado = 7 WHERE idCompe = 8001 AND idCal = 1")
        Dim texto = ""
        ConFeed(Sub() texto = Responder(Sub() EnDialogo(Of FrmLst)(Sub() frm.Button2.PerformClick(), AddressOf Importar_partido)))
        Return texto
    End Function

    ''' <summary>Fichas F07 (BtnFichas, hidden, 3011): the F7 of the checked match builds its match base and the POP/PO3/PF5 files.</summary>
    <Fact>
    Public Sub Fichas_F07_crean_la_base_y_los_xml_del_partido()
        Dim texto = Importar_F07(Recargar())
        Assert.Matches("^¿Quieres generar[^|]*\| Archivos XML geneados[^|]*\| Proceso de obtención de fichas ha finalizado", texto)
        Assert.Equal("2-1-1-1", CStr(Valor("SELECT CONCAT(SUM(CodLV = 1), '-', SUM(CodLV = 2), '-', SUM(IDOrigen = 3), '-', (SELECT COUNT(*) FROM `08001_00_01_8001_8002`.Cambios)) FROM `08001_00_01_8001_8002`.Gol")))
        For Each s In {"POP", "PO3", "PF5"}
            Assert.Contains("NEsp=""12345""", IO.File.ReadAllText("/Drasara/PartidosXml/08001/" & s & "_08001_00_01_08001_08002.Xml"))
        Next
    End Sub

    ''' <summary>Fichas F07 of a match whose base exists: answered Yes, the base file is deleted and the base made anew from the F7.</summary>
    <Fact>
    Public Sub Fichas_F07_otra_vez_rehacen_la_base_del_partido()
        Dim frm = Recargar()
        Sql("UPDATE Calendario SET idCalElvitra = 808001, idEstado = 7 WHERE idCompe = 8001 AND idCal = 1")
        Dim texto = ""
        For vez = 1 To 2
            ConFeed(Sub() texto = Responder(Sub() EnDialogo(Of FrmLst)(Sub() Pulsar(frm.BtnFichas), AddressOf Importar_partido)))
        Next
        Assert.Matches("\| La base de este partido ya existe[^|]*\| Archivos XML geneados[^|]*\| Proceso de obtención de fichas ha finalizado", texto)
        Assert.Equal("3-1", CStr(Valor("SELECT CONCAT(COUNT(*), '-', SUM(CodLV = 2)) FROM `08001_00_01_8001_8002`.Gol")))
    End Sub

    ''' <summary>Fichas F07 of a competition with season squads: each squad player of the line-up gets its place and position
    ''' (starter 8510: place 1, position 10 of the system; sub 8523: place 10, none) in JugadoresTemporadas.</summary>
    <Fact>
    Public Sub Fichas_F07_llevan_la_alineacion_a_las_plantillas_de_la_temporada()
        Importar_F07(Recargar())
        Assert.Equal("8510:1-10 8523:10-0", CStr(Valor("SELECT GROUP_CONCAT(idJugador, ':', idPuesto, '-', idPosicion ORDER BY idJugador SEPARATOR ' ') " &
                                                       "FROM JugadoresTemporadas WHERE idCompe = 8001")))
    End Sub

    ''' <summary>Fichas F07: the teams' coaches (Entrenadores) and the match's referee (CalendarioArbitros, order 1) reach the
    ''' match base and its POP.</summary>
    <Fact>
    Public Sub Fichas_F07_llevan_entrenadores_y_arbitro_al_POP()
        Dim pop = "/Drasara/PartidosXml/08001/POP_08001_00_01_08001_08002.Xml"
        If IO.File.Exists(pop) Then IO.File.Delete(pop)
        Importar_F07(Recargar())
        Dim texto = IO.File.ReadAllText(pop)
        Assert.Contains("EnL=""Luis Mister"" EnV=""Pepe Banquillo""", texto)
        Assert.Contains("Arb=""Arbitro 008""", texto)
    End Sub

    ''' <summary>Fichas F07 (BtnFichas, hidden, 3011) of match 808001 (finished: idEstado 7); the message boxes' texts.</summary>
    Private Function Importar_F07(frm As FrmMain) As String
        Sql("UPDATE Calendario SET idCalElvitra = 808001, idEstado = 7 WHERE idCompe = 8001 AND idCal = 1")
        Dim texto = ""
        ConFeed(Sub() texto = Responder(Sub() EnDialogo(Of FrmLst)(Sub() Pulsar(frm.BtnFichas), AddressOf Importar_partido)))
        Return texto
    End Function
End Class
