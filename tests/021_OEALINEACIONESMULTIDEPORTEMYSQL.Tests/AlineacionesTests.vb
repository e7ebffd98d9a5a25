Imports OE_ALINEACIONES_MULTIDEPORTE_MYSQL

''' <summary>The jobs of OE_ALINEACIONES_MULTIDEPORTE_MYSQL.exe from its menu, on the data of db/021.</summary>
Public Class AlineacionesTests

    Private Const FLASH As String = "/Drasara/Flash/02101/"
    Private Const ONLINE As String = "/Drasara/Online/"

    ' Madrid's box score as the web shows it: Jugador, Tit, Min, T2, T3, TL, Pts, PJ; last row the team's totals.
    Private Shared ReadOnly MADRID As String() = {
        "LLULL, Sergio|1|25:40|2|3|4|17|1", "CAMPAZZO, Facundo|1|30:10|3|1|2|11|1", "TAVARES, Walter|1|20:00|5|0|2|12|1",
        "HEZONJA, Mario|1|28:31|4|2|0|14|1", "MUSA, Dzanan|1|22:00|7|2|6|26|1", "Equipo|0|200:00|21|8|14|80|1"}

    ''' <summary>Pastes the web table through the Clipboard and moves it into the statistics grids.</summary>
    Private Shared Sub Pegar(est As frmEstadisticas_BC, ParamArray filas() As String)
        Clipboard.SetText(Tabla_Web(filas))
        est.btnPegar.PerformClick()
        est.btnComprobarPegar.PerformClick()
    End Sub

    ''' <summary>The match is picked in the calendar (finished matches only) and its statistics window opened.</summary>
    Private Shared Sub Partido(usar As Action(Of frmEstadisticas_BC), Optional calendario As Action(Of frmCalendario) = Nothing)
        EnDialogo(Of frmCalendario)(Sub() Menu().btnPartidoBC.PerformClick(),
            Sub(cal)
                Elegir(cal.cbCom, 2101)
                Assert.Equal(2, cal.dgvPartidos.RowCount)
                If calendario IsNot Nothing Then calendario(cal)
                EnDialogo(Of frmEstadisticas_BC)(Sub() Clic(cal.dgvPartidos, 4, 0, True), usar)
            End Sub)
    End Sub

    <Fact>
    Public Sub Estadisticas_de_partido_se_pegan_comprueban_y_graban()
        Recargar()
        Partido(Sub(est)
                    Assert.Equal(2, est.cbEqu.Items.Count)
                    Elegir(est.cbEqu, 2101)
                    Pegar(est, MADRID)
                    Assert.Equal("Sergio LLULL", est.dgvEST.Item(2, 0).Value)
                    Assert.Equal("26", est.dgvEST.Item(4, 0).Value)
                    Assert.Equal("80", est.dgvEST_EQU.Item(8, 0).Value)
                    est.btnComprobar.PerformClick()
                    Assert.True(est.btnGrabar.Enabled, String.Join(" | ", Mensajes))
                    Assert.Equal("210101", est.dgvEST.Item(99, 0).Value)
                    est.btnGrabar.PerformClick()
                    ' Saved again: the rows are replaced, the team's row now takes the points against from the result.
                    est.btnGrabar.PerformClick()
                End Sub)
        Assert.Contains("ESTADÍSTICAS GRABADAS", String.Join(" | ", Mensajes))
        Assert.Equal(5L, Valor("SELECT COUNT(*) FROM Estadisticas_OD_Jugadores_Partidos WHERE idCompe = 2101 AND idCal = 1 AND idEquipo = 2101"))
        Assert.Equal("1560|17|1|1", Valor("SELECT CONCAT(C002, '|', C019, '|', C003, '|', C001) FROM Estadisticas_OD_Jugadores_Partidos WHERE idCompe = 2101 AND idCal = 1 AND idJugador = 210101"))
        Assert.Equal("80|75|1", Valor("SELECT CONCAT(C019, '|', C020, '|', C001) FROM Estadisticas_OD_Equipos_Partidos WHERE idCompe = 2101 AND idCal = 1 AND idEquipo = 2101"))
        ' ... and added into the season totals (minutes from seconds).
        Assert.Equal("26|17", Valor("SELECT CONCAT(C002, '|', C019) FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe = 2101 AND idJugador = 210101"))
        Assert.Equal(80, Valor("SELECT C019 FROM Estadisticas_OD_Equipos_Acumuladas WHERE idCompe = 2101 AND idEquipo = 2101"))
    End Sub

    ''' <summary>A player whose earlier match was saved under another player type: his season row adds both, and the players after him get theirs.</summary>
    <Fact>
    Public Sub Totales_de_temporada_con_un_jugador_de_dos_tipos()
        Recargar()
        Sql("INSERT INTO Estadisticas_OD_Jugadores_Partidos (idCompe, idCal, idEquipo, idJugador, idTipoJugador, C002, C019) VALUES (2101, 9740001, 2101, 210101, 1, 600, 5)")
        Try
            Partido(Sub(est)
                        Elegir(est.cbEqu, 2101)
                        Pegar(est, MADRID)
                        est.btnComprobar.PerformClick()
                        est.btnGrabar.PerformClick()
                    End Sub)
            Assert.Equal("36|22", Valor("SELECT CONCAT(C002, '|', C019) FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe = 2101 AND idJugador = 210101"))
            Assert.Equal(5L, Valor("SELECT COUNT(*) FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe = 2101 AND idEquipo = 2101"))
        Finally
            Sql("DELETE FROM Estadisticas_OD_Jugadores_Partidos WHERE idCal = 9740001")
            Recargar()
        End Try
    End Sub

    ''' <summary>Season totals: a pasted name not in the squad is identified in frmJugadoresEQU, then saved.</summary>
    <Fact>
    Public Sub Estadisticas_acumuladas_con_jugador_identificado()
        Recargar()
        EnDialogo(Of frmEstadisticas_BC)(Sub() Menu().btnAcumuladasBC.PerformClick(),
            Sub(est)
                Elegir(est.cbCom, 2101)
                Elegir(est.cbEqu, 2101)
                Pegar(est, "LLULL, Sergio|10|250:40|20|30|40|170|10", "FELIZ, Andres|0|100:00|10|5|5|40|8", "Equipo|0|2000:00|30|35|45|210|10")
                est.btnComprobar.PerformClick()
                Assert.Contains("IDENTIFICAR LOS JUGADORES MARCADOS EN ROJO", String.Join(" | ", Mensajes))
                Assert.False(est.btnGrabar.Enabled)
                EnDialogo(Of frmJugadoresEQU)(Sub() Clic(est.dgvEST, 2, 1),
                    Sub(jug)
                        Assert.Equal(6, jug.dgvJUG.RowCount)
                        For i = 0 To jug.dgvJUG.RowCount - 1
                            If CStr(jug.dgvJUG.Item(3, i).Value) = "210106" Then jug.dgvJUG.Item(0, i).Value = True
                        Next
                        jug.btnAceptar.PerformClick()
                    End Sub)
                Assert.Equal("210106", est.dgvEST.Item(99, 1).Value)
                est.btnComprobar.PerformClick()
                est.btnGrabar.PerformClick()
            End Sub)
        Assert.Equal("Andres FELIZ", Valor("SELECT webJugador FROM Jugadores WHERE idJugador = 210106"))
        Assert.Equal("251|170", Valor("SELECT CONCAT(C002, '|', C019) FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe = 2101 AND idJugador = 210101"))
        Assert.Equal(40, Valor("SELECT C019 FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe = 2101 AND idJugador = 210106"))
        Assert.Equal("210|10", Valor("SELECT CONCAT(C019, '|', C001) FROM Estadisticas_OD_Equipos_Acumuladas WHERE idCompe = 2101 AND idEquipo = 2101"))
    End Sub

    ''' <summary>Saving the second team of the match writes PB3 (store), POB and the DCF ranking (transmitter's OnLine).</summary>
    <Fact>
    Public Sub Grabar_y_generar_xml_del_partido()
        Recargar()
        Sql("INSERT INTO Estadisticas_OD_Jugadores_Partidos (idCompe, idCal, idEquipo, idJugador, C019) VALUES (2101, 1, 2102, 210201, 75)")
        For Each f In {FLASH & "PB3_02101_1.Xml", ONLINE & "POB_02101_1.Xml", ONLINE & "DCF_02101_2101.Xml"}
            IO.File.Delete(f)
        Next
        Dim enCola = CLng(Valor("SELECT COUNT(*) FROM Envios_Ficheros"))
        Partido(Sub(est)
                    Assert.Contains("DEBES DE ELEGIR UNA MÁQUINA", Responder_A(Sub() est.btnXml.PerformClick()))
                    Elegir(est.cbTrans, 21)
                    Elegir(est.cbEqu, 2101)
                    Pegar(est, MADRID)
                    est.btnComprobar.PerformClick()
                    est.btnGrabarGenerar.PerformClick()
                    ' A transmitter whose disk is REMOTO gets the ranking queued instead of copied.
                    Elegir(est.cbTrans, 22)
                    est.btnXml.PerformClick()
                End Sub)
        Assert.Contains("ESTADÍSTICAS GRABADAS y RANKINGS GENERADOS", String.Join(" | ", Mensajes))
        Assert.Contains("<JUG ID=""210101"" NB=""Sergio Llull""", IO.File.ReadAllText(FLASH & "PB3_02101_1.Xml"))
        Assert.Contains("ID=""210201""", IO.File.ReadAllText(ONLINE & "POB_02101_1.Xml"))
        Assert.Contains("NB=""Sergio Llull""", IO.File.ReadAllText(ONLINE & "DCF_02101_2101.Xml"))
        Assert.True(CLng(Valor("SELECT COUNT(*) FROM Envios_Ficheros")) > enCola)
    End Sub

    ''' <summary>A competition gets its web columns: added, its paste options saved, a column mapped.</summary>
    <Fact>
    Public Sub Configuracion_de_columnas_web()
        Recargar()
        EnDialogo(Of frmConfig)(Sub() Menu().btnConfig.PerformClick(),
            Sub(cfg)
                Elegir(cfg.cb_idDeporte, 3)
                Elegir(cfg.cb_idCompeWeb, -1)
                Assert.Contains("Elija la Competición y pulse AÑADIR", String.Join(" | ", Mensajes))
                Elegir(cfg.cb_Unico, 2103)
                cfg.btnAñadirCOM.PerformClick()
                Assert.Equal("2103", cfg.txt_idColumnasWeb.Text)
                Elegir(cfg.cb_DatosEquipo_10, 0) : Elegir(cfg.cb_TotalesUltimaFila_10, 1) : Elegir(cfg.cb_DesplazarUltimaFila_10, 1)
                cfg.txt_DesplazarNumeroVeces_10.Text = "2"
                Elegir(cfg.cb_DatosEquipo_20, 0) : Elegir(cfg.cb_TotalesUltimaFila_20, 0)
                cfg.btnActualizar.PerformClick()
                EnDialogo(Of frmConfig_Columnas)(Sub() cfg.btnColumnas.PerformClick(),
                    Sub(col)
                        Elegir(col.cb_idTipoEstadisticas, 2)
                        Assert.Equal(0, col.dgvCFG.RowCount)
                        col.btnRowAdd.PerformClick()
                        col.dgvCFG.Item(1, 0).Value = "Pts" : col.dgvCFG.Item(2, 0).Value = "Puntos"
                        col.dgvCFG.Item(3, 0).Value = 0 : col.dgvCFG.Item(4, 0).Value = 8
                        col.btnActualizar.PerformClick()
                    End Sub)
            End Sub)
        Assert.Contains("COMPETICIÓN DADA DE ALTA", String.Join(" | ", Mensajes))
        Assert.Equal(2103, Valor("SELECT idColumnasWeb FROM Fichas_OD_Compe WHERE idCompeUnico = 2103"))
        Assert.Equal("1|1|2", Valor("SELECT CONCAT(TotalesUltimaFila, '|', DesplazarUltimaFila, '|', DesplazarNumeroVeces) FROM Fichas_OD_Config WHERE idColumnasWeb = 2103 AND idTipoEstadisticas = 1 AND idTipoJugador = 0"))
        Assert.Equal("8|0|Pts", Valor("SELECT CONCAT(ColumnaGrid, '|', ColumnaGridWeb, '|', abrDescri) FROM Fichas_OD_Estadisticas_W WHERE idColumnasWeb = 2103 AND idTipoEstadisticas = 2"))
    End Sub

    ''' <summary>Handball season totals: the squad loaded from the database, goals typed, checked and saved with the goalkeeper.</summary>
    <Fact>
    Public Sub Balonmano_acumuladas_se_cargan_comprueban_y_graban()
        Recargar()
        EnDialogo(Of frmEstadisticas_BM)(Sub() Menu().btnAcumuladasBM.PerformClick(),
            Sub(est)
                Elegir(est.cbCom, 2102)
                Elegir(est.cbEqu, 2103)
                Elegir(est.cbTrans, 21)
                est.btnCargar.PerformClick()
                Assert.Equal("Adria Figueras", est.dgvEST.Item(2, 1).Value)
                Assert.Equal("Gonzalo Perez", est.dgvEST_POR.Item(2, 0).Value)
                ' Games 10, goals 6 = 4 by 7 m (C005) + 2 on the counter (C009); the team the same.
                For Each c In {(est.dgvEST, 1), (est.dgvEST_EQU, 0)}
                    c.Item1.Item(3, c.Item2).Value = "10" : c.Item1.Item(4, c.Item2).Value = "6" : c.Item1.Item(5, c.Item2).Value = "4" : c.Item1.Item(7, c.Item2).Value = "2"
                Next
                est.btnComprobar.PerformClick()
                Assert.True(est.btnGrabar.Enabled, String.Join(" | ", Mensajes))
                est.btnGrabar.PerformClick()
            End Sub)
        Assert.Equal("6|4|2", Valor("SELECT CONCAT(C003, '|', C005, '|', C009) FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe = 2102 AND idJugador = 210301"))
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe = 2102 AND idJugador = 210302"))
        Assert.Equal("10|6", Valor("SELECT CONCAT(C001, '|', C003) FROM Estadisticas_OD_Equipos_Acumuladas WHERE idCompe = 2102 AND idEquipo = 2103"))
    End Sub

    ''' <summary>Handball goalkeepers pasted from the web ("saves/shots" cells, team's last row): goals against worked out and saved.</summary>
    <Fact>
    Public Sub Balonmano_porteros_pegados_desde_la_web()
        Recargar()
        EnDialogo(Of frmEstadisticas_BM)(Sub() Menu().btnAcumuladasBM.PerformClick(),
            Sub(est)
                Elegir(est.cbCom, 2102)
                Elegir(est.cbEqu, 2103)
                Elegir(est.cbTrans, 21)
                est.btnCargar.PerformClick()
                est.dgvEST_EQU.Item(3, 0).Value = "10"
                Assert.True(est.chkTotalesPOR.Checked)
                Clipboard.SetText(Tabla_Web("PEREZ, Gonzalo|12/30|2/5|4/10|6/15", "Equipo|12/30|2/5|4/10|6/15"))
                est.btnPegarPOR.PerformClick()
                est.btnComprobarPegarPOR.PerformClick()
                Assert.Equal(1, est.dgvEST_POR.RowCount)
                Assert.Equal("Gonzalo PEREZ", est.dgvEST_POR.Item(2, 0).Value)
                Assert.Equal("30", est.dgvEST_EQU_POR.Item(4, 0).Value)
                est.btnComprobar.PerformClick()
                Assert.True(est.btnGrabar.Enabled, String.Join(" | ", Mensajes))
                Assert.Equal("18", est.dgvEST_POR.Item(17, 0).Value)
                est.btnGrabar.PerformClick()
            End Sub)
        Assert.Equal("12|30|2|5|18|3", Valor("SELECT CONCAT(C024, '|', C025, '|', C026, '|', C027, '|', C038, '|', C039) FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe = 2102 AND idJugador = 210302"))
    End Sub

    ''' <summary>The check of a basketball box score: quarter results first, five starters, each player's and the team's points from the shots.</summary>
    <Fact>
    Public Sub Reglas_de_la_comprobacion()
        Recargar()
        Partido(Sub(est)
                    Elegir(est.cbEqu, 2101)
                    Dim Comprobar = Function(tabla As String()) As String
                                        Pegar(est, tabla)
                                        Return Responder_A(Sub() est.btnComprobar.PerformClick()) & If(est.btnGrabar.Enabled, " GRABAR", "")
                                    End Function
                    Dim filas = MADRID.ToArray()
                    filas(4) = filas(4).Replace("MUSA, Dzanan|1|", "MUSA, Dzanan|0|")
                    Assert.Contains("DEBE DE METER 5 TITULARES. HA METIDO 4", Comprobar(filas))
                    filas = MADRID.ToArray()
                    filas(0) = filas(0).Replace("|17|", "|18|")
                    Assert.Contains("NO COINCIDE CON LA SUMA DE LOS TIROS", Comprobar(filas))
                    filas = MADRID.ToArray()
                    filas(5) = filas(5).Replace("|80|", "|81|")
                    Assert.Contains("PUNTOS TOTALES CALCULADOS DEL EQUIPO 80", Comprobar(filas))
                    Assert.EndsWith(" GRABAR", Comprobar(MADRID))
                    ' "Desplazar": the totals row moves right as many columns as asked, its first cells left blank.
                    est.chkDesplazar.Checked = True : est.txtDesplazar.Text = "1"
                    Clipboard.SetText(Tabla_Web(MADRID))
                    est.btnPegar.PerformClick()
                    Assert.Equal("", est.dgvPASTE.Item(0, 5).Value)
                    Assert.Equal("Equipo", est.dgvPASTE.Item(1, 5).Value)
                    Assert.Equal("80", est.dgvPASTE.Item(7, 5).Value)
                End Sub,
                Sub(cal) Assert.Contains("RESULTADO DE LOS CUARTOS", Responder_A(Sub() Clic(cal.dgvPartidos, 4, 1, True))))
    End Sub

    ''' <summary>A match whose two teams are saved: picking the competition again keeps its two teams, and the message lists the match files and the ranking.</summary>
    <Fact>
    Public Sub Partido_con_los_dos_equipos_grabados()
        Recargar()
        Sql("INSERT INTO Estadisticas_OD_Jugadores_Partidos (idCompe, idCal, idEquipo, idJugador, C019) VALUES (2101, 1, 2102, 210201, 75)")
        Partido(Sub(est)
                    est.cbCom.SelectedIndex = If(est.cbCom.SelectedIndex = 0, 1, 0)
                    Elegir(est.cbCom, 2101)
                    Assert.Equal(2, est.cbEqu.Items.Count)
                    Elegir(est.cbTrans, 21)
                    Elegir(est.cbEqu, 2101)
                    Pegar(est, MADRID)
                    est.btnComprobar.PerformClick()
                    Dim msg = Responder_A(Sub() est.btnGrabarGenerar.PerformClick())
                    Assert.Contains("PB3 generado", msg)
                    Assert.Contains("DCF y OCF generados", msg)
                End Sub)
    End Sub

    ''' <summary>Handball: a goalkeeper clicked before a team is chosen asks for the team, and a failed recheck takes saving away again.</summary>
    <Fact>
    Public Sub Balonmano_sin_equipo_y_comprobacion_que_falla()
        Recargar()
        EnDialogo(Of frmEstadisticas_BM)(Sub() Menu().btnAcumuladasBM.PerformClick(),
            Sub(est)
                Assert.Contains("DEBES DE ELEGIR UN EQUIPO", Responder_A(Sub() Clic(est.dgvEST_POR, 2, 0)))
                Elegir(est.cbCom, 2102)
                Elegir(est.cbEqu, 2103)
                Elegir(est.cbTrans, 21)
                est.btnCargar.PerformClick()
                For Each c In {(est.dgvEST, 1), (est.dgvEST_EQU, 0)}
                    c.Item1.Item(3, c.Item2).Value = "10" : c.Item1.Item(4, c.Item2).Value = "6" : c.Item1.Item(5, c.Item2).Value = "4" : c.Item1.Item(7, c.Item2).Value = "2"
                Next
                est.btnComprobar.PerformClick()
                Assert.True(est.btnGrabar.Enabled, String.Join(" | ", Mensajes))
                est.dgvEST.Item(4, 1).Value = "7"
                Assert.Contains("LOS GOLES DE LOS JUGADORES EN ROJO", Responder_A(Sub() est.btnComprobar.PerformClick()))
                Assert.False(est.btnGrabar.Enabled)
            End Sub)
    End Sub

    ''' <summary>Web columns: basketball leaves the goalkeeper groups off, and a column number that is not a number is pointed out and nothing saved.</summary>
    <Fact>
    Public Sub Configuracion_con_datos_que_no_valen()
        Recargar()
        EnDialogo(Of frmConfig)(Sub() Menu().btnConfig.PerformClick(),
            Sub(cfg)
                Elegir(cfg.cb_idDeporte, 4)
                Elegir(cfg.cb_idDeporte, 3)
                Assert.False(cfg.GroupBox_21.Enabled)
                Elegir(cfg.cb_idCompeWeb, 2101)
                EnDialogo(Of frmConfig_Columnas)(Sub() cfg.btnColumnas.PerformClick(),
                    Sub(col)
                        Elegir(col.cb_idTipoEstadisticas, 2)
                        col.dgvCFG.Item(0, 0).Value = "x"
                        Assert.Contains("LA COLUMNA NRO DEBE SER UN NÚMERO", Responder_A(Sub() col.btnActualizar.PerformClick()))
                    End Sub)
            End Sub)
        Assert.Equal(8L, Valor("SELECT COUNT(*) FROM Fichas_OD_Estadisticas_W WHERE idColumnasWeb = 2101 AND idTipoEstadisticas = 2 AND idEstado = 0"))
    End Sub

    ''' <summary>Runs accion and gives back the texts of the message boxes it opened.</summary>
    Private Shared Function Responder_A(accion As Action) As String
        Dim n = Mensajes.Count
        accion()
        Return String.Join(" | ", Mensajes.Skip(n))
    End Function

End Class
