Imports OE_CARRUSEL_TENIS_MYSQL

''' <summary>The jobs of OE_CARRUSEL_TENIS_MYSQL.exe, each from the form the start opens, on the data of db/028.</summary>
Public Class CarruselTenisTests

    <Fact>
    Public Sub Arranque_transmisor_y_seguimiento()
        Dim frm = Recargar()
        Assert.Equal("TENIS. CARRUSEL DE PARTIDOS", frm.Text)
        Assert.Equal("c:", Unidad_Servidor)
        Assert.Equal("c:", Crr().Label_Unidad.Text)
        Assert.Contains(Array_Estados_Deporte, Function(e) e.iId = -99 AndAlso e.sDes = "ABANDONO")
        ' Tennis competitions of the day, Division 1 only; the women's one (Division 2) only with "all".
        Assert.Contains("28001", Columna(Crr().dgvCom, 0))
        Assert.Equal("11", Crr().dgvCom.Item(2, Fila(Crr().dgvCom, 0, "28002")).Value)
        Assert.DoesNotContain("28003", Columna(Crr().dgvCom, 0))
        Crr().chkCompe.Checked = True
        Assert.Contains("28003", Columna(Crr().dgvCom, 0))

        ' Transmitter: this machine (level 99 takes it at the start), chosen again from the grid.
        Assert.Equal(UCase(Environment.MachineName), frm.txtTransmisor.Text)
        frm.btnTrans.PerformClick()
        Assert.True(frm.dgvTrans.Visible)
        Clic(frm.dgvTrans, Fila(frm.dgvTrans, "Maquina", UCase(Environment.MachineName)))
        Assert.False(frm.dgvTrans.Visible)
        Assert.Equal("c:", Unidad_Online)
        Assert.Equal("\Drasara\Online\", DirectorioOnline)

        ' Follow-up: in play (serve marked), not started (with the time) and finished matches.
        frm.btnSeguimiento.PerformClick()
        Assert.Equal("TENIS. SEGUIMIENTO DE PARTIDOS", frm.Text)
        Assert.True(Seg().Visible)
        Assert.Contains("(*)  Lopez # Granollers", Columna(Seg().dgvDTO, 1))
        Assert.Equal("1100", Seg().dgvSC.Item(2, Fila(Seg().dgvSC, 1, "Nadal")).Value)
        Assert.Equal({"0", "4", "6"}, {2, 3, 4}.Select(Function(c) CStr(Seg().dgvFIN.Item(c, Fila(Seg().dgvFIN, 1, "Murray")).Value)))
        Assert.True(Seg().TimerSeguimiento.Enabled)
        Assert.Equal(31, Dto().dgvDto.ColumnCount)
        Assert.Equal(9, Seg().dgvDTO.ColumnCount)
        Assert.Equal(51, Crr().dgvCal.ColumnCount)
    End Sub

    ''' <summary>The start takes this machine's transmitter with its Online folder, also after a remote one was picked by hand:
    ''' the files go to Online.</summary>
    <Fact>
    Public Sub Arranque_con_el_transmisor_de_esta_maquina_copia_a_Online()
        Sql("INSERT IGNORE INTO Maquinas (nbMaquina, DiscoDat, Servidor, Transmisor) VALUES ('REMOTO028', 'REMOTO', 0, 1)")
        Dim frm As frmCarrusel_TENIS
        Try
            Recargar().Close()
            frm = Principal()
            Clic(frm.dgvTrans, Fila(frm.dgvTrans, "Maquina", "REMOTO028"))
            Assert.Equal("REMOTO", DirectorioOnline)
            frm.Close()
            frm = Principal()
        Finally
            Sql("DELETE FROM Maquinas WHERE nbMaquina = 'REMOTO028'")
        End Try
        Assert.Equal(UCase(Environment.MachineName), frm.txtTransmisor.Text)
        IO.File.Delete("/Drasara/Online/CRR_28001.Xml")
        Assert.Contains("FICHEROS GENERADOS", Responder(Sub() Directo(28001, "Nadal").btnXml.PerformClick()))
        Assert.True(IO.File.Exists("/Drasara/Online/CRR_28001.Xml"))
    End Sub

    <Fact>
    Public Sub Otra_fecha_del_calendario()
        Dim frm = Recargar()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        frm.MonthCalendar1.SetDate(New Date(2024, 1, 1))
        GetType(MonthCalendar).GetMethod("OnDateSelected", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(frm.MonthCalendar1, {New DateRangeEventArgs(New Date(2024, 1, 1), New Date(2024, 1, 1))})
        Assert.Equal("20240101", sFechaCarrusel)
        Assert.Equal("01-01-2024", frm.txtFecha.Text)
        Assert.DoesNotContain("28001", Columna(Crr().dgvCom, 0))
        Assert.Equal(-1, Fila(Seg().dgvSC, 1, "Nadal"))

        ' The same on a machine whose short date is month first.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        frm.MonthCalendar1.SetDate(New Date(2024, 1, 2))
        GetType(MonthCalendar).GetMethod("OnDateSelected", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(frm.MonthCalendar1, {New DateRangeEventArgs(New Date(2024, 1, 2), New Date(2024, 1, 2))})
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Assert.Equal("20240102", sFechaCarrusel)
        Assert.Equal("02-01-2024", frm.txtFecha.Text)
    End Sub

    ''' <summary>A Davis tie lists its header line (not to be ticked) before its matches; matches go to the list to follow and back.</summary>
    <Fact>
    Public Sub Competiciones_partidos_y_lista_a_documentar()
        Recargar()
        Dim crr = Entorno.Crr()
        Clic(crr.dgvCom, Fila(crr.dgvCom, 0, "28002"))
        Assert.Equal({"España", "Alcaraz", "Bautista"}, Columna(crr.dgvCal, 2))
        Assert.Equal(Drawing.Color.Silver, crr.dgvCal.Item(2, 0).Style.BackColor)
        Clic(crr.dgvCal, 0, 0, True)
        Assert.False(crr.dgvCal.Item(0, 0).Value)
        Clic(crr.dgvCal, 1, 0, True)
        crr.btnAñadir.PerformClick()
        Assert.Equal({"Alcaraz"}, Columna(crr.dgvDoc, 2))
        Clic(crr.dgvCom, Fila(crr.dgvCom, 0, "28002"))
        Assert.Equal({"Bautista"}, Columna(crr.dgvCal, 2))
        crr.btnBorrar.PerformClick()
        Assert.Empty(Columna(crr.dgvDoc, 2))
        Assert.Equal({"Bautista", "Alcaraz"}, Columna(crr.dgvCal, 2))

        ' Tournament: doubles as "A # B"; the finished match only with "all matches".
        Clic(crr.dgvCom, Fila(crr.dgvCom, 0, "28001"))
        Assert.Equal({"Nadal", "Lopez # Granollers", "Zverev"}, Columna(crr.dgvCal, 2))
        Assert.Equal({"11:00", "EN JUEGO", "EN JUEGO"}, Columna(crr.dgvCal, 1).Select(Function(t) UCase(t)))
        crr.chkPartidos.Checked = True
        Assert.Equal({"FINALIZADO", "11:00", "EN JUEGO", "EN JUEGO"}, Columna(crr.dgvCal, 1).Select(Function(t) UCase(t)))
        crr.chkPartidos.Checked = False
    End Sub

    ''' <summary>A tie whose players are not set yet has no header line: its match is listed, the match before it stays as it was.</summary>
    <Fact>
    Public Sub Eliminatoria_aun_sin_jugadores()
        Recargar()
        Sql("INSERT INTO CalendarioDavis (idCompe, idCal, Hora, Orden, idCalDavis, idLoc, idVis, nbLoc, nbVis, PaisLoc) VALUES (28002, 93001, '1600', 2, 0, 0, 0, '', '', '')")
        Sql("INSERT INTO Calendario (idCompe, idCal, Fecha, Hora, Orden, idCalDavis, idLoc, idVis, nbLoc, nbVis, PaisLoc, PaisVis) VALUES " &
            "(28002, 93002, DATE_FORMAT(CURDATE(), '%Y%m%d'), '1600', 3, 93001, 115, 116, 'Carreño', 'Humbert', 'ESP', 'FRA')")
        Try
            Clic(Crr().dgvCom, Fila(Crr().dgvCom, 0, "28002"))
            Assert.Equal({"España", "Alcaraz", "Bautista", "Carreño"}, Columna(Crr().dgvCal, 2))
            Assert.Equal("12:00", Crr().dgvCal.Item(1, 2).Value)
            Assert.NotEqual(Drawing.Color.Silver, Crr().dgvCal.Item(2, 2).Style.BackColor)
        Finally
            Sql("DELETE FROM CalendarioDavis WHERE idCompe = 28002 AND idCal = 93001")
            Sql("DELETE FROM Calendario WHERE idCompe = 28002 AND idCal = 93002")
        End Try
    End Sub

    <Fact>
    Public Sub Directo_actualiza_resultados_y_genera_los_xml()
        Dim frm = Recargar()
        frm.txtTransmisor.Text = ""
        Elegir_Partidos(28001, "Nadal", "Lopez")
        Assert.Contains("DEBE DE ELEGIR UN TRANSMISOR", Responder(Sub() Crr().btnCarrusel.PerformClick()))
        Clic(frm.dgvTrans, Fila(frm.dgvTrans, "Maquina", UCase(Environment.MachineName)))
        Crr().btnCarrusel.PerformClick()
        Dim dgv = Dto().dgvDto
        Assert.True(Dto().Visible)
        Assert.Equal(6, dgv.RowCount)
        Assert.Equal({"Nadal", "Federer", Nothing, "Lopez # Granollers", "Mahut # Herbert", Nothing}, Columna(dgv, 1))
        Assert.Equal({"1", "0", "6", "4"}, {dgv.Item(3, 3).Value, dgv.Item(3, 4).Value, dgv.Item(4, 3).Value, dgv.Item(4, 4).Value})
        Assert.True(dgv.Item(2, 3).Value)

        ' Nadal-Federer under way: 6-4 3-2, Nadal serving; the doubles finished 2-0 (6-4 7-6, tie-break 7-5 from its panel).
        Estado(dgv, 0, 1)
        Poner(dgv, 0, "1", "6", "3")
        Poner(dgv, 1, "0", "4", "2")
        dgv.Item(2, 0).Value = True
        Estado(dgv, 3, 7)
        Poner(dgv, 3, "2", Nothing, "7")
        Poner(dgv, 4, "0", Nothing, "6")
        Assert.True(Dto().GroupTieBreak.Visible)
        Assert.Equal("SET 2", Dto().lbSet.Text)
        Dto().txtTieBreakLoc.Text = "7"
        Dto().txtTieBreakVis.Text = "5"
        Dto().btnTieBreakAceptar.PerformClick()
        Assert.False(Dto().GroupTieBreak.Visible)
        IO.File.Delete("/Drasara/Online/CNC_28001.Xml")

        Dim texto = Responder(Sub() Dto().btnActualizar.PerformClick())
        Assert.Contains("PARTIDOS ACTUALIZADOS 2  de  2", texto)
        Assert.Contains("CRR_28001.Xml", texto)
        Assert.Contains("CNC_28001.Xml", texto)
        Assert.Equal("1|0|6|4|3|2|1|1|", Valor("SELECT CONCAT_WS('|', ResLoc, ResVis, ResL1, ResV1, ResL2, ResV2, Servicio, idEstado, Clf) FROM Calendario WHERE idCompe = 28001 AND idCal = 1"))
        Assert.Equal("2|0|7|6|7|5|0|7|L", Valor("SELECT CONCAT_WS('|', ResLoc, ResVis, ResL2, ResV2, RtbL2, RtbV2, Servicio, idEstado, Clf) FROM Calendario WHERE idCompe = 28001 AND idCal = 2"))
        Assert.Matches("^\d{4}-\d\d-\d\dT\d\d:\d\d:00$", Valor("SELECT FechaFinUTC FROM Calendario WHERE idCompe = 28001 AND idCal = 2"))
        Assert.Equal("", Valor("SELECT FechaFinUTC FROM Calendario WHERE idCompe = 28001 AND idCal = 1"))
        Assert.Matches("^\d{8}-\d{4}-CRR-1-" & Environment.MachineName & "$", Valor("SELECT usrModifResul FROM Calendario WHERE idCompe = 28001 AND idCal = 1"))
        Assert.Contains("Lopez", IO.File.ReadAllText("/Drasara/Flash/28001/CRR_28001.Xml"))
        Assert.True(IO.File.Exists("/Drasara/Online/CNC_28001.Xml"))

        ' Saved again unchanged: nothing to write.
        Assert.Contains("PARTIDOS ACTUALIZADOS 0  de  2", Responder(Sub() Dto().btnActualizar.PerformClick()))
    End Sub

    ''' <summary>The checks before saving (state, total, set 1 local, set 1 visitor): each failure stops the save.</summary>
    <Fact>
    Public Sub Comprobaciones_antes_de_actualizar()
        Recargar()
        Dim dto = Directo(28001, "Nadal")
        Dim dgv = dto.dgvDto
        For Each c In {({"1", "1", "x", "4"}, "valor NUMÉRICO"), ({"1", "1", "6", ""}, "valor NUMÉRICO"),
                       ({"7", "1", "4", "6"}, "no corresponde con la suma de los PARCIALES"),
                       ({"1", "1", "6", "4"}, "marcado quien está sacando"), ({"7", "1", "7", "6"}, "TIE BREAK de los SETs marcados"),
                       ({"7", "0", "5", "4"}, "mayor o igual a 6"), ({"1", "0", "10", "7"}, "NO PUEDE SER MAYOR DE 2"),
                       ({"0", "0", "3", "2"}, "SIN COMENZAR")}
            dto.TENIS_Sacar_Partidos_Directo()
            Estado(dgv, 0, CInt(c.Item1(0)))
            Poner(dgv, 0, c.Item1(1), c.Item1(2))
            Poner(dgv, 1, "0", c.Item1(3))
            dgv.Item(2, 0).Value = Not c.Item2.Contains("sacando")
            dto.GroupTieBreak.Visible = False
            Assert.Contains(c.Item2, Responder(Sub() dto.btnActualizar.PerformClick()))
        Next
        ' A tie-break typed with a letter.
        dto.TENIS_Sacar_Partidos_Directo()
        Estado(dgv, 0, 7)
        Poner(dgv, 0, "1", "7", Nothing, Nothing, Nothing, Nothing, Nothing, "7a")
        Poner(dgv, 1, "0", "6", Nothing, Nothing, Nothing, Nothing, Nothing, "5")
        dto.GroupTieBreak.Visible = False
        Assert.Contains("valor NUMÉRICO", Responder(Sub() dto.btnActualizar.PerformClick()))
        Assert.Equal("0||", Valor("SELECT CONCAT_WS('|', idEstado, usrModifResul, FechaFinUTC) FROM Calendario WHERE idCompe = 28001 AND idCal = 1"))
    End Sub

    ''' <summary>A Davis tie's result follows its finished matches.</summary>
    <Fact>
    Public Sub Resultado_de_la_eliminatoria_Davis()
        Recargar()
        Dim dgv = Directo(28002, "Alcaraz", "Bautista").dgvDto
        Estado(dgv, 0, 7)
        Poner(dgv, 0, "2", "6", "6")
        Poner(dgv, 1, "0", "4", "3")
        Responder(Sub() Dto().btnActualizar.PerformClick())
        Assert.Equal("1|0|1|", Valor("SELECT CONCAT_WS('|', ResLoc, ResVis, idEstado, Clf) FROM CalendarioDavis WHERE idCompe = 28002 AND idCal = 1"))
        Estado(dgv, 3, 7)
        Poner(dgv, 3, "2", "6", "6")
        Poner(dgv, 4, "0", "2", "1")
        Responder(Sub() Dto().btnActualizar.PerformClick())
        Assert.Equal("2|0|7|L", Valor("SELECT CONCAT_WS('|', ResLoc, ResVis, idEstado, Clf) FROM CalendarioDavis WHERE idCompe = 28002 AND idCal = 1"))
    End Sub

    ''' <summary>A match of the tie listed the other way round (the tie's visitor at home) counts for its winner's country.</summary>
    <Fact>
    Public Sub Partido_de_la_eliminatoria_al_reves()
        Recargar()
        Sql("INSERT INTO Calendario (idCompe, idCal, Fecha, Hora, Orden, idCalDavis, idLoc, idVis, nbLoc, nbVis, PaisLoc, PaisVis) VALUES " &
            "(28002, 93003, DATE_FORMAT(CURDATE(), '%Y%m%d'), '1400', 3, 1, 117, 118, 'Mannarino', 'Carreño', 'FRA', 'ESP')")
        Try
            Dim dgv = Directo(28002, "Alcaraz", "Mannarino").dgvDto
            Estado(dgv, 0, 7)
            Poner(dgv, 0, "2", "6", "6")
            Poner(dgv, 1, "0", "4", "3")
            Estado(dgv, 3, 7)
            Poner(dgv, 3, "2", "6", "6")
            Poner(dgv, 4, "0", "2", "1")
            Responder(Sub() Dto().btnActualizar.PerformClick())
            Assert.Equal("1|1|1|", Valor("SELECT CONCAT_WS('|', ResLoc, ResVis, idEstado, Clf) FROM CalendarioDavis WHERE idCompe = 28002 AND idCal = 1"))
        Finally
            Sql("DELETE FROM Calendario WHERE idCompe = 28002 AND idCal = 93003")
        End Try
    End Sub

    ''' <summary>The abandonment panel (type and winner) and the tie-break panel's rules.</summary>
    <Fact>
    Public Sub Abandono_y_tie_break()
        Recargar()
        Dim dto = Directo(28001, "Nadal")
        Dim dgv = dto.dgvDto
        Estado(dgv, 0, -99)
        Assert.True(dto.GroupEstado.Visible)
        Assert.Contains("DEBE DE INDICAR EL TIPO DE ABANDONO", Responder(Sub() dto.btnAbandono.PerformClick()))
        dto.cbAbandono.SelectedIndex = 1
        Assert.Contains("DEBE DE ELEGIR UN GANADOR", Responder(Sub() dto.btnAbandono.PerformClick()))
        dto.opcGanaVis.Checked = True
        dto.btnAbandono.PerformClick()
        Assert.False(dto.GroupEstado.Visible)
        Assert.Contains("PARTIDOS ACTUALIZADOS 1", Responder(Sub() dto.btnActualizar.PerformClick()))
        Assert.Equal("7|2|V|0", Valor("SELECT CONCAT_WS('|', idEstado, Abandono, Clf, Servicio) FROM Calendario WHERE idCompe = 28001 AND idCal = 1"))

        Poner(dgv, 0, Nothing, "6")
        Poner(dgv, 1, Nothing, "7")
        Assert.True(dto.GroupTieBreak.Visible)
        For Each c In {({"7", "5"}, "deben ser mayores"), ({"3", "6"}, "al menos 7 PUNTOS"), ({"7", "8"}, "DIFERENCIA DE AL MENOS 2")}
            dto.txtTieBreakLoc.Text = c.Item1(0)
            dto.txtTieBreakVis.Text = c.Item1(1)
            Assert.Contains(c.Item2, Responder(Sub() dto.btnTieBreakAceptar.PerformClick()))
        Next
        dto.btnTiebreakCancelar.PerformClick()
        Assert.False(dto.GroupTieBreak.Visible)
        Assert.Equal("", dgv.Item(10, 0).Value)
    End Sub

    ''' <summary>XML button: files of the competitions with matches not followed by GS; GS rows stay locked unless chkGS.</summary>
    <Fact>
    Public Sub Ficheros_xml_y_partidos_de_GS()
        Dim frm = Recargar()
        Dim dto = Directo(28001, "Nadal", "Zverev")
        Assert.True(dto.dgvDto.Rows(3).ReadOnly)
        dto.chkGS.Checked = True
        Assert.False(dto.dgvDto.Rows(3).ReadOnly)
        IO.File.Delete("/Drasara/Flash/28001/CRR_28001.Xml")
        IO.File.Delete("/Drasara/Flash/28001/CNC_28001.Xml")
        Dim texto = Responder(Sub() dto.btnXml.PerformClick())
        Assert.Contains("FICHEROS GENERADOS", texto)
        Assert.Contains("Zverev", IO.File.ReadAllText("/Drasara/Flash/28001/CRR_28001.Xml"))
        Assert.False(IO.File.Exists("/Drasara/Flash/28001/CNC_28001.Xml"))
        frm.txtTransmisor.Text = ""
        Assert.Contains("DEBE DE ELEGIR UN TRANSMISOR", Responder(Sub() dto.btnXml.PerformClick()))
    End Sub

End Class
