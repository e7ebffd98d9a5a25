Imports OE_HISTORICO_MOTOR

''' <summary>Una prueba por trabajo, desde el arranque con la opción que pide su pantalla, sobre las filas de db/035.</summary>
Public Class HistoricoTests

    ''' <summary>frmCarga (la pantalla que abre el menú) con F1, la temporada pasada y la competición 35001 elegidas.</summary>
    Private Function Carga(Optional idCompe As Integer = 35001) As frmCarga
        Dim f = CType(Arrancar(""), frmCarga)
        Elegir(f.cbDep, 11)
        Elegir(f.cbTem, T)
        Elegir(f.cbCom, idCompe)
        Return f
    End Function

    <Fact>
    Sub Calendario_al_historico_y_repetirlo_no_duplica()
        Dim f = Carga()
        Assert.Equal("1", f.txt_Division.Text)
        Assert.Contains("FIN DEL PROCESO", Responder(Sub() f.btnCarga_CAL.PerformClick()))
        Responder(Sub() f.btnCarga_CAL.PerformClick())
        Assert.Equal("2", CStr(Valor("SELECT COUNT(*) FROM His_F1_Calendario WHERE Temporada = " & T)))
        Assert.Equal("35002", CStr(Valor("SELECT NidGP FROM His_F1_Calendario WHERE Temporada = " & T & " AND Jornada = 2 AND GP = 'GP de Italia'")))
        ' Un GP sin su estadio en His_F1_GrandesPremios para la carga con el aviso.
        Sql("DELETE FROM His_F1_GrandesPremios WHERE NidGP = 35002")
        Assert.Contains("NO SE HA ENCONTRADO EL ESTADIO", Responder(Sub() f.btnCarga_CAL.PerformClick()))
        Assert.Equal("1", CStr(Valor("SELECT COUNT(*) FROM His_F1_Calendario WHERE Temporada = " & T)))
        f.Close()
    End Sub

    <Fact>
    Sub Resultados_con_tiempos_y_parrilla_y_comprobar_puntos()
        Dim f = Carga()
        Responder(Sub() f.btnCarga_RES.PerformClick())
        Dim w = " FROM His_F1_Resultados WHERE Temporada = " & T & " AND Modalidad = 1"
        Assert.Equal("6", CStr(Valor("SELECT COUNT(*)" & w)))
        Assert.Equal("0013205123|2|250", Valor("SELECT CONCAT(Tiempo, '|', PtoParrilla, '|', CAST(Puntos AS SIGNED))" & w & " AND Jornada = 1 AND NidJugador = 35001"))
        Assert.Equal("ZZZZZZZ001|0", Valor("SELECT CONCAT(TiempoTxt, '|', PtoParrilla)" & w & " AND Jornada = 2 AND NidJugador = 35001"))
        ' Las sumas cuadran con la general: la lista queda vacía; con otra general sale el piloto que no cuadra.
        Responder(Sub() f.btnPuntos.PerformClick())
        Assert.Equal(0, f.ListBox1.Items.Count)
        Sql("UPDATE ClasificacionPruebas SET Puntos = 390 WHERE idCompe = 35001 AND idClf = 99 AND idJugador = 35001")
        Responder(Sub() f.btnPuntos.PerformClick())
        Assert.Equal(1, f.ListBox1.Items.Count)
        Assert.StartsWith("35001-35001 .. Puesto =2", CStr(f.ListBox1.Items(0)))
        f.Close()
    End Sub

    <Fact>
    Sub Clasificaciones_de_pilotos_y_equipos_y_por_jornadas()
        Dim f = Carga()
        Responder(Sub() f.btnCarga_CLF.PerformClick())
        Responder(Sub() f.btnCarga_CLF_EQU.PerformClick())
        Assert.Equal("35002:430:2,35001:400:0,35003:330:0", Valor("SELECT GROUP_CONCAT(CONCAT(NidJugador, ':', CAST(Puntos AS SIGNED), ':', Poles) ORDER BY Puesto) FROM His_F1_ClasificacionJugadores WHERE Temporada = " & T))
        Assert.Equal("Escudería Roja 035:730,Escudería Azul 035:430", Valor("SELECT GROUP_CONCAT(CONCAT(Equipo, ':', CAST(Puntos AS SIGNED)) ORDER BY Puesto) FROM His_F1_ClasificacionEquipos WHERE Temporada = " & T))
        ' Por jornadas: sin competición elegida se avisa; con ella, una fila por piloto con sus puntos de cada GP (décimas).
        Responder(Sub() f.btnCarga_RES.PerformClick())
        f.cbCom.SelectedIndex = -1
        Assert.Contains("DEBE DE ELEGIR UNA COMPETICIÓN", Responder(Sub() f.btnClf_Jornadas.PerformClick()))
        Elegir(f.cbCom, 35001)
        For vez = 1 To 2
            f.btnClf_Jornadas.PerformClick()
        Next
        Assert.Equal(3, f.dgvCLF.RowCount)
        Assert.Equal({"Piloto Dos 035", "43", "Puntos", "18", "25"}, {1, 2, 3, 4, 5}.Select(Function(c) CStr(f.dgvCLF.Item(c, 0).Value)))
        f.Close()
    End Sub

    <Fact>
    Sub Resultados_y_clasificacion_de_equipos_con_un_equipo_que_no_esta_en_Equipos()
        Dim f = Carga()
        Sql("INSERT INTO ClasificacionPruebas (idCompe, idClf, idPruebaUnico, Jornada, Puesto, idJugador, idEquipo, Puntos) VALUES (35001, 1, 1, 1, 4, 35003, 35099, 0), (35001, 99, 104, 2, 3, 0, 35099, 0)")
        Try
            Responder(Sub() f.btnCarga_RES.PerformClick())
            Responder(Sub() f.btnCarga_CLF_EQU.PerformClick())
            Assert.Equal("7", CStr(Valor("SELECT COUNT(*) FROM His_F1_Resultados WHERE Temporada = " & T)))
            Assert.Equal("3", CStr(Valor("SELECT COUNT(*) FROM His_F1_ClasificacionEquipos WHERE Temporada = " & T)))
        Finally
            Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 35001 AND idEquipo = 35099")
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Todas_las_competiciones_del_combo()
        Dim f = CType(Arrancar(""), frmCarga)
        Elegir(f.cbDep, 10)
        Assert.Equal("Motociclismo", Trim(f.cbDep.Text))   ' sport 10; 11 is Formula 1
        Elegir(f.cbTem, T)
        Elegir(f.cbCom, -99)
        Responder(Sub() f.btnCarga_RES.PerformClick())
        Assert.Equal("4", CStr(Valor("SELECT COUNT(*) FROM His_Mt_Resultados WHERE Temporada = " & T & " AND Modalidad = 3")))
        f.Close()
    End Sub

    ''' <summary>frmRecords en una opción del menú con F1 elegida (la competición única de la temporada se elige sola).</summary>
    Private Function Records(iOpcion As Integer) As frmRecords
        Dim f = CType(Arrancar("&OPCION=" & iOpcion), frmRecords)
        Elegir(f.cbDep, 11)
        Responder(Sub() Elegir(f.cbTem, T))
        Return f
    End Function

    <Fact>
    Sub Vuelta_rapida_pole_y_velocidad()
        Dim f = Records(1)
        Assert.Equal("VUELTA RÁPIDA", f.Text)
        Assert.Equal(2, f.dgv.RowCount)
        Clic(f.dgv, 0, 0)
        Elegir(f.cbJug, 35001)
        Elegir(f.cbEqu, 35001)
        f.txt_Año.Text = CStr(T) : f.txt_Tiempo_Min.Text = "1" : f.txt_Tiempo_Seg.Text = "61" : f.txt_Tiempo_Dec.Text = "149"
        Assert.Contains("NO PUEDEN SE MAYOR DE 59", Responder(Sub() f.btnAceptar.PerformClick()))
        f.txt_Tiempo_Seg.Text = "8"
        Responder(Sub() f.btnAceptar.PerformClick())
        Assert.Equal("1|1:08.149|ESP|Circuit de Catalunya 035", Valor("SELECT CONCAT(Tipo, '|', Tiempo, '|', Pais, '|', Circuito) FROM His_F1_VueltaRapida WHERE NidCircuito = 35001 AND Modalidad = 1"))
        Assert.Equal("Piloto Uno 035", CStr(f.dgv.Item("Jugador", 0).Value))
        f.Close()
        f = Records(4)
        Clic(f.dgv, 1, 0)
        Elegir(f.cbJug, 35002)
        Elegir(f.cbEqu, 35002)
        f.txt_Año.Text = CStr(T) : f.txt_Tiempo_Min.Text = "345" : f.txt_Tiempo_Seg.Text = "7"
        Responder(Sub() f.btnAceptar.PerformClick())
        Assert.Equal("345:007.", Valor("SELECT Tiempo FROM His_F1_VueltaRapida WHERE NidCircuito = 35002 AND Tipo = 4"))
        f.Close()
    End Sub

    <Fact>
    Sub Vuelta_rapida_en_un_GP_sin_estadio()
        Dim f = CType(Arrancar("&OPCION=1"), frmRecords)
        Sql("INSERT INTO Calendario (idCompe, idCal, Jornada, nbLoc, idEstadio) VALUES (35001, 3, 3, 'GP de Mónaco', 35099)")
        Try
            Elegir(f.cbDep, 11)
            Responder(Sub() Elegir(f.cbTem, T))
            Clic(f.dgv, 2, 0)
            Assert.Equal("35099", f.txt_idCircuito.Text)
        Finally
            Sql("DELETE FROM Calendario WHERE idCompe = 35001 AND idCal = 3")
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub Record_de_circuito()
        Dim f = Records(2)
        Assert.Equal("RECORDS DE CIRCUITOS", f.Text)
        Clic(f.dgv, 1, 0)
        Elegir(f.cbJug, 35003)
        Elegir(f.cbEqu, 35001)
        f.txt_Año.Text = "2019" : f.txt_Tiempo_Min.Text = "1" : f.txt_Tiempo_Seg.Text = "19" : f.txt_Tiempo_Dec.Text = "307"
        Responder(Sub() f.btnAceptar.PerformClick())
        Assert.Equal("2019|Piloto Tres 035|1:19.307", Valor("SELECT CONCAT(`RecordAño`, '|', RecordPiloto, '|', RecordTiempo) FROM His_F1_Circuitos WHERE Nid_Estadio = 35002"))
        f.Close()
    End Sub

    <Fact>
    Sub Datos_y_records_de_circuito_y_lista_de_competiciones()
        Dim f = CType(Arrancar("&FORMATO=0"), FrmCircuitos)
        Elegir(f.cbDep, 11)
        Elegir(f.cbCircuito, 35001)
        f.TxtCurvas.Text = "14" : f.TxtRecord.Text = "1:16.330"
        Elegir(f.CbPiloto, 35002)
        Assert.Contains("Información actualizada", Responder(Sub() f.Btn1.PerformClick()))
        Dim n = CStr(Valor("SELECT Noticia FROM Noticias WHERE idSeccion = 20000 AND idAccion = 35001 AND idDeporte = 11 AND Prioridad = 100"))
        Assert.Equal("14", Modulos_Funciones_MIRARIX.GetCampoResultado(n, "curvas"))
        Assert.Equal("ITA", Modulos_Funciones_MIRARIX.GetCampoResultado(n, "Pais"))
        ' Récord por temporada: sin tipo se avisa; el de db/035 (vuelta rápida de la temporada pasada) se reescribe.
        Assert.Contains("Hay que elegir", Responder(Sub() f.Btn2.PerformClick()))
        Elegir(f.CbTipoRecord, 1)
        Assert.Equal(1, f.DG1.RowCount)
        Clic(f.DG1, 0, 0)
        f.TxtRecord2.Text = "1:17.001"
        Responder(Sub() f.Btn2.PerformClick())
        Assert.Equal("1:17.001|35001", Valor("SELECT CONCAT(FechaCreacion, '|', Titulo) FROM Noticias WHERE idSeccion = 20001 AND idAccion = 35001 AND idRevision = " & T))
        f.Close()
        f = CType(Arrancar("&FORMATO=100"), FrmCircuitos)
        Elegir(f.cbDep, 11)
        Assert.Contains(Enumerable.Range(0, f.DG1.RowCount), Function(i) CStr(f.DG1.Item(1, i).Value) = "35001")
        f.Close()
    End Sub

    <Fact>
    Sub Circuitos_al_cambiar_de_deporte_y_records_de_dos_temporadas()
        Dim f = CType(Arrancar("&FORMATO=0"), FrmCircuitos)
        Elegir(f.cbDep, 11)
        Elegir(f.cbDep, 10)
        Assert.Equal(0, f.cbCircuito.Items.Count)   ' los de F1 no se ofrecen antes de elegir la clase
        Elegir(f.cbDep, 11)
        Elegir(f.cbCircuito, 35001)
        Elegir(f.CbTipoRecord, 1)
        Elegir(f.cbTem2, T - 1)
        f.TxtRecord2.Text = "1:19.000"
        Responder(Sub() f.Btn2.PerformClick())
        ' Otro guardado con las entradas vacías pide la temporada; pulsar una fila y luego otra deja en blanco la primera.
        Assert.Contains("Hay que elegir una temporada", Responder(Sub() f.Btn2.PerformClick()))
        Assert.Equal(2, f.DG1.RowCount)
        Clic(f.DG1, 0, 0)
        Clic(f.DG1, 1, 0)
        Assert.Equal(Drawing.Color.White, f.DG1.Item(0, 0).Style.BackColor)
        Sql("DELETE FROM Noticias WHERE idSeccion = 20001 AND idAccion = 35001 AND idRevision = " & T - 1)
        f.Close()
    End Sub

    <Fact>
    Sub Estadisticas_de_piloto_y_de_equipo()
        Dim f = CType(Arrancar("&FORMATO=200"), FrmPilotos)
        Elegir(f.cbDep, 11)
        Elegir(f.cbPiloto, 35001)
        Elegir(f.cbTem, T)
        Elegir(f.cbTipoInf, 4)
        Assert.Equal("40", f.TxtTotal.Text.Substring(0, 2))
        Elegir(f.cbTipoInf, 1)
        Assert.Equal("1", f.TxtTotal.Text)
        Elegir(f.cbTipoInf, 11)
        Assert.Equal("1:18.149", CStr(f.DG1.Item(2, 0).Value))
        Elegir(f.cbTem, 0)
        Assert.Contains("NO se pueden listar", Responder(Sub() Elegir(f.cbTipoInf, 5)))
        f.Close()
        f = CType(Arrancar("&FORMATO=201"), FrmPilotos)
        Elegir(f.cbDep, 11)
        Elegir(f.cbPiloto, 35002)
        Elegir(f.cbTem, T)
        Elegir(f.cbTipoInf, 3)
        Assert.Equal("2", f.TxtTotal.Text)
        f.Close()
    End Sub

    <Fact>
    Sub Victoria_sin_equipo_ni_calendario_en_la_lista_del_piloto()
        Dim f = CType(Arrancar("&FORMATO=200"), FrmPilotos)
        Sql("INSERT INTO ClasificacionPruebas (idCompe, idClf, idPruebaUnico, Jornada, Puesto, idJugador, idEquipo, Puntos) VALUES (35001, 1, 1, 3, 1, 35001, 35099, 250)")
        Try
            Elegir(f.cbDep, 11)
            Elegir(f.cbPiloto, 35001)
            Elegir(f.cbTem, T)
            Elegir(f.cbTipoInf, 1)
            Assert.Equal("2", f.TxtTotal.Text)
        Finally
            Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 35001 AND idEquipo = 35099")
            f.Close()
        End Try
    End Sub

End Class
