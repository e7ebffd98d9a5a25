Imports BRANERIA

''' <summary>Jobs 7, 15 and 17: competitions linked to the championship, the athlete list and the Stats import.</summary>
Public Class ImportacionTests

    Private Shared Function Indice(cb As ComboBox, id As Integer) As Integer
        Return cb.Items.Cast(Of Object).ToList().FindIndex(Function(x) CInt(x.indice) = id)
    End Function

    <Fact>
    Public Sub Competiciones_EnlazaElTorneoUnaSolaVez()
        Menu()
        Sql("UPDATE Competiciones SET InfoAdicional = '9001#7#1' WHERE idCompe = 9001")
        Dim filas = -1
        Dim m = Guion(Sub() Menu().btnCompe.PerformClick(),
                      Paso(Of FrmCompeticiones)(Function(f)
                                                    If f.cbDep.Items.Count = 0 Then Return False
                                                    ' Added twice: the second is already in the list.
                                                    For vez = 1 To 2
                                                        f.cbDep.SelectedIndex = Indice(f.cbDep, 9602)
                                                        f.cbMod.SelectedIndex = 0
                                                        f.cbCompe.SelectedIndex = Indice(f.cbCompe, 9602)
                                                        f.btnAñadir.PerformClick()
                                                    Next
                                                    filas = f.DG1.RowCount
                                                    f.Close()
                                                    Return True
                                                End Function))
        Try
            Assert.True("9001#7#1#9602,1,9602" = CStr(Valor("SELECT InfoAdicional FROM Competiciones WHERE idCompe = 9001")), m)
            Assert.Equal(1, filas)
        Finally
            Sql("UPDATE Competiciones SET InfoAdicional = '9001#7#1' WHERE idCompe = 9001")
        End Try
    End Sub

    <Fact>
    Public Sub ListaDeportistas_CompruebaLosPaisesYDaDeAltaAlQueFalta()
        Menu()
        Sql("DELETE FROM Jugadores WHERE idDeporte = 9001 AND nbJugador = 'Hiro Sato'")
        Dim siguiente = CInt(Valor("SELECT MAX(idJugador) + 1 FROM Jugadores WHERE idDeporte = 9001"))
        Dim sinPais As Boolean = True
        Dim m = Guion(Sub() Menu().BtnListaDeportistas.PerformClick(),
                      Paso(Of frmExcel)(Function(f)
                                            f.cbDep.SelectedIndex = Indice(f.cbDep, 9001)
                                            f.cbMod.SelectedIndex = Indice(f.cbMod, 1)
                                            ' A row without its country is marked and cannot be saved.
                                            Clipboard.SetText("Taro Yamada" & vbCrLf)
                                            f.btnPegar.PerformClick()
                                            f.btnComprobar.PerformClick()
                                            sinPais = f.btnGrabar.Enabled
                                            Clipboard.SetText("Taro Yamada" & vbTab & "JPN" & vbCrLf & "Hiro Sato" & vbTab & "Japan" & vbCrLf)
                                            f.btnPegar.PerformClick()
                                            f.btnComprobar.PerformClick()
                                            f.btnGrabar.PerformClick()
                                            Return True
                                        End Function))
        Assert.False(sinPais, m)
        Assert.Contains("CORREGIR LAS CASILLAS QUE ESTÁN EN ROJO", m)
        Assert.Contains("PROCESO TERMINADO", m)
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Jugadores WHERE idDeporte = 9001 AND nbJugador = 'TARO YAMADA'")))
        Assert.Equal(siguiente, CInt(Valor("SELECT idJugador FROM Jugadores WHERE idDeporte = 9001 AND nbJugador = 'Hiro Sato' AND Pais = 'JPN'")))
    End Sub

    ''' <summary>What the Stats import writes for athletics 9601 (db/009) in championship 9001, cleared before and after.</summary>
    Private Shared Sub LimpiarStats()
        Sql("DELETE FROM CalendarioPruebas WHERE idCompe = 9001 AND idCal = 9601")
        Sql("DELETE FROM Noticias WHERE idCompe = 9001 AND idDeporte = 9601")
        Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 9001 AND (idClf = 10002 AND Jornada = 9601 OR idClf = 10001 AND idEquipo IN (9601, 9602))")
        Sql("DELETE FROM Conceptos WHERE idTipo IN (54, 55, 56, 57) AND idConcepto IN (9601, 1009601)")
        Sql("DELETE FROM Jugadores WHERE idDeporte = 9601 AND idJugador <> 96000")
        Sql("UPDATE Jugadores SET idJugadorElvitra = 0 WHERE idJugador = 96000")
        Sql("UPDATE Paises SET PaisElvitra = '' WHERE idPaisISO IN (9601, 9602)")
        Sql("DELETE FROM Estadios WHERE idDeporte = 9601")
    End Sub

    <Fact>
    Public Sub Stats_CargaLaTemporadaDesdeLaApi()
        Menu()
        LimpiarStats()
        ' The championship's days are read as dd-MM-yyyy dates: the program runs in es-ES (as run.sh starts it).
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            ' The Stats API of config/009_BRANERIA/www (CFG_MYSQL_CONNECTION.Xml STATSJO), served by Entorno.Menu.
            Dim m = Guion(Sub() Menu().Button5.PerformClick(),
                          Paso(Of FrmStats)(Function(f)
                                                f.Button4.PerformClick()
                                                f.Close()
                                                Return True
                                            End Function))
            Assert.Contains("Fin de proceso Carga", m)
            ' The final in the agenda: 31 July, finished (Stats state 3), at the stadium the import added.
            Dim idEstadio = CStr(Valor("SELECT idEstadio FROM Estadios WHERE idEstadioElvitra = 9601 AND idDeporte = 9601"))
            Dim agenda = CStr(Valor("SELECT CONCAT(id, '|', Fecha, '|', idEstado, '|', abrPrueba) FROM CalendarioPruebas WHERE idCompe = 9001 AND idCal = 9601 AND Orden = 9601"))
            Assert.True(agenda IsNot Nothing AndAlso agenda.EndsWith("|20200731|1|" & idEstadio), agenda & " | " & m)
            Assert.Equal("Final", CStr(Valor("SELECT nbConceptoING FROM Conceptos WHERE idTipo = 57 AND idConcepto = 9601")))
            ' Kiprono, known by name and country, takes his Stats id; Tola is added; the countries take their Stats codes.
            Assert.Equal(9601, CInt(Valor("SELECT idJugadorElvitra FROM Jugadores WHERE idJugador = 96000")))
            Assert.Equal("Abebe Tola", CStr(Valor("SELECT nbJugador FROM Jugadores WHERE idDeporte = 9601 AND idJugadorElvitra = 9602 AND Pais = 'ETH'")))
            Assert.Equal("KEN", CStr(Valor("SELECT PaisElvitra FROM Paises WHERE idPaisISO = 9601")))
            ' Both results, and the medals of the event's general classification: gold for Kenya.
            Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 5000 AND idCompe = 9001 AND FechaCreacion = '" & agenda.Split("|"c)(0) & "'")))
            Assert.Equal(1, CInt(Valor("SELECT Tiempo_hor FROM ClasificacionPruebas WHERE idClf = 10001 AND idCompe = 9001 AND idEquipo = 9601")))
            Assert.Contains("31|07", CStr(Valor("SELECT Noticia FROM Noticias WHERE idSeccion = 3000 AND idCompe = 9001 AND idDeporte = 9601")))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            LimpiarStats()
        End Try
    End Sub

    <Fact>
    Public Sub Stats_LaCargaActualizaLaPruebaYaEnLaAgendaSinPerderSuClasificacionGeneral()
        Menu()
        LimpiarStats()
        ' The final of event 9601 already in the agenda (row 98202), marked as a general classification ("bClfG").
        Sql("INSERT INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, FechaUTC, DesUTC, idEstado, abrPrueba, nbPrueba) " &
            "VALUES (98202, 9001, 9601, 9601, '1', 9601, 9601, '20200731', '2130', '2020-07-31T12:30:00', '1', 0, '', '""dto""=""0""##""Ñ""=""0""##""idTV""=""0""##""bClfG""=""true""##""M""=""1""##""nbPrb""=""10000 m""')")
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            ' The event downloaded by itself (FrmStats "by sport and event", as the whole-season load asks for a competition with events).
            Dim m = Guion(Sub() Menu().Button5.PerformClick(),
                          Paso(Of FrmStats)(Function(f)
                                                f.Button5.PerformClick()
                                                f.Close()
                                                Return True
                                            End Function),
                          Paso(Of FrmStatsDescarga)(Function(f)
                                                        f.cbDep.SelectedIndex = Indice(f.cbDep, 9601)
                                                        f.cbPru.SelectedIndex = Indice(f.cbPru, 9601)
                                                        f.btnDescargar.PerformClick()
                                                        f.Close()
                                                        Return True
                                                    End Function))
            ' Its state comes from Stats (state 3, finished: 1); the flag stays.
            Dim fila = CStr(Valor("SELECT CONCAT(idEstado, '|', nbPrueba) FROM CalendarioPruebas WHERE id = 98202"))
            Assert.True(fila IsNot Nothing AndAlso fila.StartsWith("1|") AndAlso fila.Contains("""bClfG""=""true"""), fila & " | " & m)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            LimpiarStats()
        End Try
    End Sub

    <Fact>
    Public Sub Stats_LaFaseYaGuardadaTomaElNombreDeLasFasesDescargadas()
        Menu()
        Sql("REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto, nbConceptoING) VALUES (56, 8510001, 'Vieja', 'Vieja')")
        Dim fic = IO.Path.GetTempFileName()
        IO.File.WriteAllText(fic, "<phases><discipline><disciplineId>9601</disciplineId><olympicEvents><olympicEvent><eventId>9601</eventId><phases><phase>" &
                             "<phaseId>8510001</phaseId><name>Final A</name><code>FNA</code><phaseTypeId>1</phaseTypeId></phase></phases></olympicEvent></olympicEvents></discipline></phases>")
        Try
            ' The phases decode of FrmStatsDescarga (phases.xml) with a phase already in Conceptos.
            Dim m = Guion(Sub() CargarStatsPhases(fic))
            Assert.True("Final A|9601" = CStr(Valor("SELECT CONCAT(nbConceptoING, '|', nbConceptoGSM) FROM Conceptos WHERE idTipo = 56 AND idConcepto = 8510001")), m)
        Finally
            Sql("DELETE FROM Conceptos WHERE idTipo = 56 AND idConcepto = 8510001")
            IO.File.Delete(fic)
        End Try
    End Sub

    <Fact>
    Public Sub Series_CadaResultadoTomaLaSerieDeSuPropiaFila()
        Menu()
        ' Two section 5000 results of one competition, in series 1 and 2.
        Sql("DELETE FROM Noticias WHERE idCompe = 9720000")
        Sql("DELETE FROM Conceptos WHERE idTipo = 47 AND idConceptoElvitra = 9720000")
        Sql("INSERT INTO Noticias (idSeccion, idCompe, idDeporte, FechaRevision) VALUES (5000, 9720000, 9720000, '1'), (5000, 9720000, 9720000, '2')")
        Try
            Dim m = Guion(Sub() DefinirSeriesAPartirResultados(9720000))
            Dim series = CStr(Valor("SELECT GROUP_CONCAT(c.nbConcepto ORDER BY n.idNoticia SEPARATOR '|') FROM Noticias n JOIN Conceptos c ON c.idTipo = 47 AND c.idConcepto = n.FechaRevision WHERE n.idCompe = 9720000"))
            Assert.True("Serie 1|Serie 2" = series, series & " | " & m)
        Finally
            Sql("DELETE FROM Noticias WHERE idCompe = 9720000")
            Sql("DELETE FROM Conceptos WHERE idTipo = 47 AND idConceptoElvitra = 9720000")
        End Try
    End Sub

    <Fact>
    Public Sub Paises_GuardaCadaTextoEnSuColumnaYLosRepasa()
        Menu()
        Sql("DELETE FROM Conceptos WHERE idTipo = 9720000")
        Try
            ' The countries of the Castellano file: added, then (their texts cleared) written again.
            Dim alta As String = Nothing
            Dim m = Guion(Sub()
                              GuardarNbPaises(0, 9720000)
                              alta = CStr(Valor("SELECT CONCAT_WS('|', abrConcepto, nbConcepto, nbConceptoGsm, abrConceptoElvitra, nbConceptoING) FROM Conceptos WHERE idTipo = 9720000 AND idConcepto = 9001"))
                              Sql("UPDATE Conceptos SET nbConcepto = '', nbConceptoING = '' WHERE idTipo = 9720000")
                              GuardarNbPaises(0, 9720000)
                          End Sub)
            Assert.True("JPN|Japón|JPN|JPN|Japan" = alta, alta & " | " & m)
            Assert.True("Japón|Japan" = CStr(Valor("SELECT CONCAT(nbConcepto, '|', nbConceptoING) FROM Conceptos WHERE idTipo = 9720000 AND idConcepto = 9001")), m)
        Finally
            Sql("DELETE FROM Conceptos WHERE idTipo = 9720000")
        End Try
    End Sub

    <Fact>
    Public Sub FasesVacias_LaSerieSinAbreviaturaTomaSuNombreInglesEnElFicheroDeSeries()
        Menu()
        Dim fases = "/Drasara/Config/IDM_OLIMPICOS_FASES_STATS_00.Xml"
        Dim series = "/Drasara/Config/IDM_OLIMPICOS_SERIES_STATS_00.Xml"
        Dim antes = {IO.File.ReadAllBytes(fases), IO.File.ReadAllBytes(series)}
        IO.File.WriteAllText(series, "<?xml version=""1.0"" standalone=""yes""?><NewDataSet><IdiomasSeriesStats><nbSerie>Serie 1</nbSerie><nbSerieING>Heat 1</nbSerieING>" &
                             "<nbSerieAbr /><idDeporte>9720000</idDeporte><idPrueba>9720000</idPrueba><idFase>9720000</idFase><idSerie>9720001</idSerie></IdiomasSeriesStats></NewDataSet>")
        Try
            Dim m = Guion(Sub() CorregirFasesVacias(0))
            Assert.True(IO.File.ReadAllText(series).Contains("<nbSerieAbr>Heat 1</nbSerieAbr>"), IO.File.ReadAllText(series) & " | " & m)
        Finally
            IO.File.WriteAllBytes(fases, antes(0))
            IO.File.WriteAllBytes(series, antes(1))
        End Try
    End Sub

End Class
