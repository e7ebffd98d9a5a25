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
                       "Estadisticas_OD_Equipos_Partidos", "Estadisticas_OD_Jugadores_Acumuladas", "Servicios"}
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
        Assert.Equal(0S, Generar("QUJ", "COM=99902&JOR=1", s))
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
        Sql("REPLACE INTO ClasificacionesXml (idTabla, nbTabla, idProtagonista, idTipoOrden, OrderBy, NumeroItems) VALUES (9991, 'Anotadoras', 2, 2, 'C001', 1)")
        Sql("INSERT INTO ClasificacionesXmlDetalle (idTabla, idDetalle, Columna, SeccionXml, chkFlow) VALUES (9991, 1, 'C001', 'PUNTOS', 0)")
        Sql("REPLACE INTO Servicios (idServicio, idCompe, siglasProducto, idTabla, idEquipo) VALUES (999011, 99901, 'DCF', 9991, 0)")
        Dim s As String = ""
        Assert.Equal(0S, Generar("RKG", "COM=99901", s))
        Dim item = Leer("Flash/99901/DCF_99901_9991.Xml").Element("Tabla").Elements("ITEM").Single()
        Assert.Equal("Bea", item.@NB)
        Assert.Equal("9", item.Element("SEC").@C001)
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
