' The XML generators (OE_DLL_XML_MYSQL / _64) against MariaDB: rows of competition 99901 in, files out.
' Run with MONO_IOMAP=all (the generators build paths with backslashes, as on Windows).
Public Class GeneradorXmlTests
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara;OPTION=3"
    Private Const BASE As String = "/tmp/oe_dll_xml_tests"
    Private ReadOnly con As New OdbcConnection(CADENA)
    Private ReadOnly gen As New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

    Public Sub New()
        con.Open()
        If Directory.Exists(BASE) Then Directory.Delete(BASE, True)
        Directory.CreateDirectory(BASE & "/OnLine")
        Sql("DELETE FROM Competiciones WHERE idCompe IN (99901, 99902)")
        For Each t In {"Calendario", "Clasificacion", "Carrusel", "Quiniela_Calendario", "Estadisticas_OD_Jugadores_Partidos",
                       "Estadisticas_OD_Equipos_Partidos", "Estadisticas_OD_Jugadores_Acumuladas", "Servicios",
                       "JugadoresTemporadas", "EquiposTemporadas", "CalendarioArbitros"}
            Sql("DELETE FROM " & t & " WHERE idCompe IN (99901, 99902)")
        Next
        Sql("DELETE FROM Quiniela_Calendario WHERE idCompeQuiniela = 99902")
        Sql("DELETE FROM Quiniela_Jornadas WHERE idCompeQuiniela = 99902")
        Sql("DELETE FROM ClasificacionesXmlDetalle WHERE idTabla = 9991")
        Sql("REPLACE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada) VALUES (99901, 'Liga XML', 3, 2024), (99902, 'Quiniela XML', 1, 2024)")
        Sql("REPLACE INTO Equipos (idEquipo, nbEquipo) VALUES (99901, 'Local FC'), (99902, 'Visitante CF')")
        Sql("REPLACE INTO Jugadores (idJugador, nbJugador) VALUES (99901, 'Ana'), (99902, 'Bea')")
        Sql("INSERT INTO Calendario (idCompe, idCal, CodFase, Jornada, Fecha, Hora, idLoc, idVis, ResLoc, ResVis, idEstado) VALUES " &
            "(99901, 1, 1, 1, '20240105', '2000', 99901, 99902, 3, 1, 7), (99901, 2, 1, 2, '20240112', '2000', 99902, 99901, 0, 0, 0)")
    End Sub

    Private Sub Sql(ByVal s As String)
        Using cmd As New OdbcCommand(s, con) : cmd.ExecuteNonQuery() : End Using
    End Sub

    Private Function Generar(ByVal sTipo As String, ByVal sParam As String, ByRef sMensaje As String,
                             Optional ByVal sOnLine As String = "\OnLine\") As Short
        Return gen.Generar_Xml(con, sTipo, "", BASE, "\Flash\", BASE, sOnLine, sParam, sMensaje)
    End Function

    Private Function Leer(ByVal sRuta As String) As XElement
        Return XDocument.Load(BASE & "/" & sRuta).Root
    End Function

    <Fact>
    Public Sub CSF_Escribe_La_Ultima_Jornada_Y_La_Copia_OnLine()
        Sql("INSERT INTO Clasificacion (idCompe, CodFase, Jornada, idEquipo, Grupo, Puesto, NPuntos) VALUES " &
            "(99901, 1, 1, 99901, 'A', 1, 3), (99901, 1, 1, 99902, 'A', 2, 0), (99901, 1, 2, 99901, 'A', 2, 4), (99901, 1, 2, 99902, 'A', 1, 6)")
        Dim s As String = ""
        Assert.Equal(0S, Generar("CSF", "COM=99901&FAS=0&JOR=0", s))
        Dim clf = Leer("Flash/99901/CSF_99901.Xml").Element("Clasificaciones").Element("CLF")
        Assert.Equal("2", clf.@JOR)
        Assert.Equal({"Visitante CF", "Local FC"}, clf.Elements("EQU").Select(Function(e) e.@NB).ToArray())
        Assert.Equal("6", clf.Element("EQU").@PTS)
        Assert.True(File.Exists(BASE & "/OnLine/CSF_99901.Xml"))
    End Sub

    <Fact>
    Public Sub CAL_Y_TTV_Por_La_Entrada_ADODB_De_Los_Programas_De_32()
        Dim ado As New ADODB.Connection
        ado.Open(CADENA)
        Dim gen32 As New OE_DLL_XML_MYSQL.Generar
        Dim s As String = ""
        Assert.Equal(0S, gen32.Generar_Xml(ado, "CAL", "", BASE, "\Flash\", BASE, "\OnLine\", "COM=99901", s))
        Dim pars = Leer("Flash/99901/CNC_99901.Xml").Element("Calendario").Elements("PAR").ToArray()
        Assert.Equal({"1", "2"}, pars.Select(Function(p) p.@JOR).ToArray())
        Assert.Equal("Local FC", pars(0).@NBL)
        Assert.Equal("3", pars(0).@RL)
        ' CND: only the round in play, the last one with a match started (round 1).
        Assert.Equal(0S, gen32.Generar_Xml(ado, "CND", "", BASE, "\Flash\", BASE, "\OnLine\", "COM=99901", s))
        Assert.Equal({"1"}, Leer("Flash/99901/CND_99901.Xml").Element("Calendario").Elements("PAR").Select(Function(p) p.@ID).ToArray())
        Sql("REPLACE INTO Televisiones (idTV, nbTV, abrTV, idTipo, idClase) VALUES (99901, 'Canal XML', 'CX', 1, 1)")
        Assert.Equal(0S, gen32.Generar_Xml(ado, "TTV", "", BASE, "\Flash\", BASE, "\OnLine\", "COM=9999", s))
        Assert.Contains(Leer("Flash/09999/TTV_09999.Xml").Element("Teles").Elements("TELE"), Function(t) t.@NB = "Canal XML")
        ado.Close()
    End Sub

    <Fact>
    Public Sub CSF_De_Un_Deporte_De_Pruebas_Y_DCO_De_Tenis()
        Sql("UPDATE Competiciones SET idDeporte = 10 WHERE idCompe = 99901")
        Sql("UPDATE Competiciones SET idDeporte = 12 WHERE idCompe = 99902")
        Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 99901")
        Sql("DELETE FROM ClasificacionTenis WHERE idCompe = 99902")
        Sql("INSERT INTO ClasificacionPruebas (idCompe, idClf, Jornada, Puesto, idJugador, idEquipo, Puntos) VALUES " &
            "(99901, 1, 1, 1, 99902, 99901, 25), (99901, 1, 2, 1, 99901, 99902, 25), (99901, 1, 2, 2, 99902, 99901, 18)")
        Sql("INSERT INTO ClasificacionTenis (idCompe, Jornada, Puesto, idJugador, Puntos) VALUES (99902, 3, 1, 99901, 9000), (99902, 3, 2, 99902, 8000)")
        Dim s As String = ""
        Assert.Equal(0S, Generar("CSF", "COM=99901&FAS=0&JOR=0", s))
        Dim clf = Leer("Flash/99901/CSF_99901.Xml").Element("Clasificaciones").Element("CLF")
        Assert.Equal({"Ana", "Bea"}, clf.Elements("PIL").Select(Function(p) p.@NB).ToArray())
        Assert.Equal(0S, Generar("CMJ", "COM=99901", s))
        Assert.Equal("Ana", Leer("Flash/99901/CMJ_99901.Xml").Element("Clasificaciones").Element("CLF").Element("PIL").@NB)
        Assert.Equal(0S, Generar("DCO", "COM=99902&JOR=0", s))
        Assert.Equal("3", Leer("Flash/99902/DCO_99902.Xml").Element("Clasificaciones").Element("CLF").@JOR)
    End Sub

    <Fact>
    Public Sub CRF_Partidos_Del_Dia_Con_Sus_Acciones()
        Sql("INSERT INTO Carrusel (idCompe, idCal, idAccion, Parte, Minuto, idEquipo, nbJugador, idDeleted) VALUES " &
            "(99901, 1, 1, 1, 10, 99901, 'Ana', 0), (99901, 1, 1, 2, 80, 99901, 'Borrada', 1)")
        Dim s As String = ""
        Assert.Equal(0S, Generar("CRF", "COM=99901&FAS=0&JOR=0&FEC=20240105", s))
        Dim par = Leer("Flash/99901/CRR_99901.Xml").Element("Carrusel").Elements("PAR").Single()
        Assert.Equal("1", par.@ID)
        Assert.Equal({"Ana"}, par.Elements("ACC").Select(Function(a) a.@NB).ToArray())
        ' DCG: goals (1) and penalties (4) count for the scorer, own goals (3) do not.
        Sql("INSERT INTO Carrusel (idCompe, idCal, idAccion, Parte, Minuto, idEquipo, nbJugador, idDeleted) VALUES " &
            "(99901, 1, 4, 2, 60, 99901, 'Ana', 0), (99901, 1, 3, 2, 70, 99902, 'Bea', 0)")
        Assert.Equal(0S, Generar("DCG", "COM=99901", s))
        Dim jug = Leer("Flash/99901/DCG_99901.Xml").Element("Goleadores").Elements("JUG").Single()
        Assert.Equal({"Ana", "2", "1"}, {jug.@NB, jug.@GOL, jug.@PEN})
    End Sub

    <Fact>
    Public Sub Quiniela_Actualiza_Signos_Y_Escribe_La_Jornada()
        Sql("INSERT INTO Quiniela_Jornadas (idCompeQuiniela, JornadaQuiniela, Fecha, idEstado, Recaudacion) VALUES (99902, 1, '20240105', 0, 1000)")
        Sql("INSERT INTO Quiniela_Calendario (idQuiniela, idCompeQuiniela, JornadaQuiniela, Orden, idCompe, idCal, idLoc, idVis, Signo, NoActualizar) VALUES " &
            "(999021, 99902, 1, 1, 99901, 1, 99901, 99902, '', 0), (999022, 99902, 1, 15, 99901, 1, 99901, 99902, '', 0), " &
            "(999023, 99902, 1, 2, 99901, 2, 99902, 99901, '', 0)")
        Dim s As String = ""
        ' The match of idCal 2 is not finished: one sign is still missing.
        Assert.Equal(1S, Generar("ACTUALIZA_QUI", "COM=99902&JOR=1", s))
        ' JOR=0: the round in play, the last one dated today or before.
        Assert.Equal(0S, Generar("QUJ", "COM=99902&JOR=0", s))
        Dim jor = Leer("Flash/99902/QUJ_99902_01.Xml").Element("JOR")
        Assert.Equal({"1", "", "M-1"}, jor.Elements("PAR").Select(Function(p) p.@SIG).ToArray())
        Assert.Equal(0S, Generar("QUC", "COM=99902", s))
        Assert.Equal(3, Leer("Flash/99902/QUC_99902.Xml").Element("Quiniela").Element("JOR").Elements("PAR").Count())
    End Sub

    <Fact>
    Public Sub PB3_Queda_En_El_Almacen_Y_POB_Se_Envia()
        Sql("INSERT INTO Estadisticas_OD_Jugadores_Partidos (idCompe, idCal, idEquipo, idJugador, C001) VALUES (99901, 1, 99901, 99901, 12), (99901, 1, 99902, 99902, 7)")
        Dim s As String = ""
        Assert.Equal(0S, Generar("PB3", "COM=99901&IDCAL=1", s))
        Assert.Equal(0S, Generar("POB", "COM=99901&IDCAL=1", s))
        Dim equ = Leer("Flash/99901/PB3_99901_1.Xml").Element("PAR").Elements("EQU").ToArray()
        Assert.Equal("12", equ(0).Element("JUG").@C001)
        Assert.Equal("Bea", equ(1).Element("JUG").@NB)
        Assert.False(File.Exists(BASE & "/OnLine/PB3_99901_1.Xml"))
        Assert.True(File.Exists(BASE & "/OnLine/POB_99901_1.Xml"))
    End Sub

    <Fact>
    Public Sub RKG_Tablas_De_Los_Servicios_Ordenadas_Y_Cortadas()
        Sql("INSERT INTO Estadisticas_OD_Jugadores_Acumuladas (idCompe, idEquipo, idJugador, C001, C002) VALUES (99901, 99901, 99901, 5, 1), (99901, 99902, 99902, 9, 2)")
        Sql("REPLACE INTO ClasificacionesXml (idTabla, nbTabla, idProtagonista, idTipoOrden, OrderBy, NumeroItems) VALUES (9991, 'Anotadoras', 2, 2, 'C001 DESC', 1)")
        Sql("INSERT INTO ClasificacionesXmlDetalle (idTabla, idDetalle, Columna, SeccionXml, chkFlow) VALUES (9991, 1, 'C001', 'PUNTOS', 0)")
        Sql("REPLACE INTO Servicios (idServicio, idCompe, siglasProducto, idTabla, idEquipo) VALUES (999011, 99901, 'DCF', 9991, 0)")
        Dim s As String = ""
        Assert.Equal(0S, Generar("RKG", "COM=99901", s))
        Dim item = Leer("Flash/99901/DCF_99901_9991.Xml").Element("Tabla").Elements("ITEM").Single()
        Assert.Equal("Bea", item.@NB)
        Assert.Equal("9", item.Element("SEC").@C001)
        ' As 020's editor stores it: "Columna ASC|DESC".
        Sql("UPDATE ClasificacionesXml SET OrderBy = 'C001 ASC' WHERE idTabla = 9991")
        Assert.Equal(0S, Generar("RKG", "COM=99901", s))
        Assert.Equal("Ana", Leer("Flash/99901/DCF_99901_9991.Xml").Element("Tabla").Elements("ITEM").Single().@NB)
    End Sub

    <Fact>
    Public Sub REMOTO_Encola_El_Fichero_En_Envios()
        Sql("INSERT INTO Clasificacion (idCompe, CodFase, Jornada, idEquipo, Grupo, Puesto) VALUES (99901, 1, 1, 99901, 'A', 1)")
        Sql("DELETE FROM Envios_Resultados WHERE Horainicio = 'CSF_99901.Xml'")
        Dim s As String = ""
        Assert.Equal(0S, gen.Generar_Xml(con, "CSF", "", BASE, "\Flash\", "7", "REMOTO", "COM=99901", s))
        Using cmd As New OdbcCommand("SELECT F.FicheroEnviado FROM Envios_Resultados R JOIN Envios_Ficheros F ON F.idFicheroEnviado = R.TipoEnvio" &
                                     " WHERE R.Horainicio = 'CSF_99901.Xml'", con)
            Assert.Contains("<CLF FAS=""1""", CStr(cmd.ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub POP_Alineaciones_Y_PRF_Previa_De_La_Jornada_Por_Jugar()
        Sql("INSERT INTO JugadoresTemporadas (idCompe, idJugador, idEquipo, Dorsal, idPuesto, idPosicion) VALUES " &
            "(99901, 99901, 99901, '9', 1, 2), (99901, 99902, 99902, '1', 1, 1), (99901, 99903, 99902, '12', 10, 0)")
        Sql("INSERT INTO EquiposTemporadas (idCompe, idEquipo, idEquipacion, idSistema) VALUES (99901, 99901, 1, 9991), (99901, 99902, 2, 9991)")
        Sql("REPLACE INTO Equipaciones (idEquipo, idEquipacion, idPrenda, codColorHtml) VALUES (99902, 2, 1, 'FFFFFF'), (99902, 2, 3, '0000FF')")
        Sql("REPLACE INTO SistemasJuego (idSistema, nbSistema, idSistemaElvitra) VALUES (9991, '4-3-3', '433')")
        Sql("REPLACE INTO SistemasPosiciones (idSistema, idPosicion, idPosicionCampo) VALUES (9991, 1, 0), (9991, 2, 9)")
        Sql("REPLACE INTO Arbitros (idArbitro, nbArbitro) VALUES (99901, 'Colegiado XML')")
        Sql("INSERT INTO CalendarioArbitros (idCompe, idCal, idOrden, idArbitro) VALUES (99901, 2, 1, 99901)")
        Sql("UPDATE Calendario SET GSDirecto = 1 WHERE idCompe = 99901 AND idCal = 2")
        Dim s As String = ""
        Assert.Equal(CShort(OE_DLL_XML_MYSQL_64.Codigo_Resultado.Rs_Sin_Datos), Generar("POP", "COM=99901&IDCAL=2&DIRECTO=1", s))
        Assert.Equal(0S, Generar("POP", "COM=99901&IDCAL=2&DIRECTO=99", s))
        Dim loc = Leer("Flash/99901/POP_99901_01_02_99902_99901.Xml").Element("EquipoLocal")
        Assert.Equal({"Visitante CF", "433", "FFFFFF", "", "0000FF"}, {loc.@Nb, loc.@ST, loc.@EC1, loc.@EC2, loc.@EC3})
        Assert.Equal({"1|0", "0|"}, loc.Elements("Jugador").Select(Function(j) j.@TIT & "|" & j.@PS).ToArray())
        Assert.Equal("9", Leer("Flash/99901/POP_99901_01_02_99902_99901.Xml").Element("EquipoVisitante").Element("Jugador").@PS)
        ' PRF with COM only: the first round with a match still to play (round 2).
        Assert.Equal(0S, Generar("PRF", "COM=99901", s))
        Dim par = Leer("Flash/99901/PRF_99901_02.Xml").Element("Previa").Elements("PAR").Single()
        Assert.Equal("Colegiado XML", par.Element("ARB").@NB)
        Assert.Equal({"99902", "99901"}, par.Elements("EQU").Select(Function(e) e.@ID).ToArray())
    End Sub

    <Fact>
    Public Sub Ficheros_09999_TCM_TC1_CCO_Y_TPA()
        Sql("UPDATE Competiciones SET idEstado = 0, opcResultados = 1 WHERE idCompe IN (99901, 99902)")
        Sql("REPLACE INTO Clientes (idCliente, nbCliente, idClienteMaster) VALUES (99901, 'Cliente XML', 99901)")
        Sql("REPLACE INTO Servicios (idServicio, idCompe, idCliente, siglasProducto, idTabla, idEquipo) VALUES (999012, 99902, 99901, 'CSF', 0, 0)")
        Sql("DELETE FROM Listas_Items WHERE idLista = 99901")
        Sql("INSERT INTO Listas_Items (idLista, idItem, idTipoItem) VALUES (99901, 99901, 0)")
        Sql("REPLACE INTO Paises (Pais, nbPais) VALUES ('XQX', 'País XML')")
        Sql("REPLACE INTO TimeZones (idZona, UTCVerano, UTCInvierno) VALUES (99901, '+2', '+1')")
        Dim s As String = ""
        Assert.Equal(0S, Generar("TCM", "COM=9999", s))
        ' As 015 reads it: Competiciones/ListaCompeticiones/Competicion, @Des and @RE.
        Dim doc = XDocument.Load(BASE & "/Flash/09999/TCM_09999.Xml")
        Dim com = doc.Root.Element("ListaCompeticiones").Elements("Competicion").Single(Function(c) c.@ID = "99901")
        Assert.Equal({"Liga XML", "1", "3"}, {com.Attribute("Des").Value, com.@RE, com.@DEP})
        Assert.Equal(0S, Generar("TC1", "COM=9999&CLI=99901", s))
        Assert.Equal({"99902"}, Leer("Flash/09999/TC1_09999_99901.Xml").Element("ListaCompeticiones").Elements("Competicion").Select(Function(c) c.@ID).ToArray())
        Assert.Equal(CShort(OE_DLL_XML_MYSQL_64.Codigo_Resultado.Error_Datos_Incompletos), Generar("TC1", "COM=9999", s))
        Assert.Equal(0S, Generar("CCO", "COM=9999&LISTA=99901&DES=Lista XML", s))
        Assert.Equal("Liga XML", Leer("Flash/09999/CCO_09999_99901.Xml").Element("Competiciones").Element("COM").@DES)
        Assert.Equal(0S, Generar("TPA", "COM=9999", s))
        Dim tpa = Leer("Flash/09999/TPA_09999.Xml")
        Assert.Contains(tpa.Element("Paises").Elements("PAIS"), Function(p) p.@NB = "País XML")
        Assert.Contains(tpa.Element("TimeZones").Elements("TZ"), Function(t) t.@ID = "99901" AndAlso t.@UTCV = "+2")
    End Sub

    <Fact>
    Public Sub Errores_Sin_Datos_Sin_Competicion_Y_Consulta_Fallida()
        Dim s As String = ""
        Assert.Equal(CShort(OE_DLL_XML_MYSQL_64.Codigo_Resultado.Rs_Sin_Datos), Generar("CSF", "COM=99901", s))
        Assert.Equal(CShort(OE_DLL_XML_MYSQL_64.Codigo_Resultado.Error_Datos_Incompletos), Generar("CAL", "FAS=1", s))
        Using otra As New OdbcConnection(CADENA.Replace("rallalin_allsports", "mysql"))
            otra.Open()
            Assert.Equal(CShort(OE_DLL_XML_MYSQL_64.Codigo_Resultado.Error_de_MYSQL),
                         gen.Generar_Xml(otra, "CAL", "", BASE, "\Flash\", BASE, "\OnLine\", "COM=99901", s))
        End Using
    End Sub

End Class
