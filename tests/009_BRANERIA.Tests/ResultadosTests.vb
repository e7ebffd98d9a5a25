Imports BRANERIA

Public Class ResultadosTests

    <Fact>
    Public Sub Resultados_DesdeLaAgendaGuardaElOroYElDirectoDelMenuSeEncola()
        Menu()
        ' Row 9501 of db/009, laid again (the agenda test clears the other rows of championship 9001).
        Sql("REPLACE INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, FechaUTC, DesUTC, idEstado, abrPrueba, nbPrueba) " &
            "VALUES (9501, 9001, 9001, 9001, '1', 9001, 9001, '20200726', '1030', '2020-07-26T01:30:00', '1', 0, '9001', '""dto""=""1""##""idTv""=""9001""##""M""=""1""##""nbPrb""=""100 m libre""')")
        Sql("DELETE FROM Noticias WHERE idSeccion = 5000 AND idCompe = 9001 AND FechaCreacion = '9501'")
        Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 9001 AND idClf = 10002 AND idJugador = 9501")
        Sql("DELETE FROM Noticias WHERE idSeccion = 7000 AND idCompe = 9001 AND FechaCreacion = '9501'")
        Dim antes = Encolados("JOB")
        IO.File.Delete("/Drasara/Flash/09001/JOP_09001_09001_00001.Xml")
        Dim m = Guion(Sub() Menu().btnCal.PerformClick(),
                      Paso(Of FrmAgendaPruebasStats)(Function(f)
                                                         If f.cbDep.SelectedIndex < 0 Then Return False
                                                         f.btnBuscar.PerformClick()
                                                         ' The click on row 9501, as the grid raises it.
                                                         Dim fila = f.DG1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(COL_FLEXCAL_IDCAL).Value) = "9501").Index
                                                         f.DG1.CurrentCell = f.DG1.Item(COL_FLEXCAL_IDCAL, fila)
                                                         GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                             Invoke(f.DG1, {New DataGridViewCellEventArgs(COL_FLEXCAL_IDCAL, fila)})
                                                         f.btnResultados.PerformClick()
                                                         f.Close()
                                                         Return True
                                                     End Function),
                      Paso(Of FrmResultadosStats)(Function(f)
                                                      f.cbPais.SelectedIndex = f.cbPais.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "9002")
                                                      f.cbD.SelectedIndex = 0
                                                      f.cbMedalla.SelectedIndex = f.cbMedalla.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "1")
                                                      f.txtMarca.Text = "47.02" : f.TxtPto.Text = "1"
                                                      f.BtnAnadir1.PerformClick()
                                                      ' Finished: only finished or played events go into the JOP.
                                                      f.cbEstado.SelectedIndex = f.cbEstado.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "7")
                                                      f.btnXml.PerformClick()
                                                      f.Close()
                                                      Return True
                                                  End Function), TransmisorLocal())
        Assert.Contains("Resultado Dado de alta", m)
        Assert.Contains("""Resultado""=""47.02""", CStr(Valor("SELECT Noticia FROM Noticias WHERE idSeccion = 5000 AND idCompe = 9001 AND FechaCreacion = '9501'")))
        Assert.Equal(1, CInt(Valor("SELECT Puntos FROM ClasificacionPruebas WHERE idCompe = 9001 AND idClf = 10002 AND idJugador = 9501")))
        Assert.Equal(7, CInt(Valor("SELECT idEstado FROM CalendarioPruebas WHERE id = 9501")))
        Assert.Contains("NOM=""Nadador 9501"" RES=""47.02""", IO.File.ReadAllText("/Drasara/Flash/09001/JOP_09001_09001_00001.Xml"))
        Assert.DoesNotContain("No se ha podido copiar", m)

        ' Job 13: the live texts of the event last chosen, from the menu's badminton button. Its GroupBox stays hidden
        ' (PerformClick does nothing there): its Click is raised as the button's own click would.
        m = Guion(Sub() GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Menu().btnEsp, {EventArgs.Empty}),
                  Paso(Of FrmDirectos)(Function(f)
                                           If f.CbColumnas.Items.Count = 0 Then Return False
                                           f.cbTra.SelectedIndex = f.cbTra.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = "TRANSMISOR 9001")
                                           f.CbColumnas.SelectedIndex = 1
                                           f.TxtCabecera.Text = "Calle 4" : f.txtTitular.Text = "Sale el Nadador 9501"
                                           f.btnAñadir.PerformClick()
                                           f.Close()
                                           Return True
                                       End Function))
        Assert.True("Calle 4" = CStr(Valor("SELECT Subtitulo FROM Noticias WHERE idSeccion = 7000 AND idCompe = 9001 AND FechaCreacion = '9501' AND idAccion = 2")), m)
        Assert.Contains("<![CDATA[Sale el Nadador 9501]]>", IO.File.ReadAllText("/Drasara/Flash/09001/JOB_09001_9501.Xml"))
        Assert.True(Encolados("JOB") > antes)
    End Sub

    <Fact>
    Public Sub Idiomas_ExportaFasesYSeriesNuevasYGuardaLosTextosEnConceptos()
        Menu()
        Dim dia = "/Drasara/Config/" & Now.ToString("yyyyMMdd") & "/IDM_OLIMPICOS_"
        IO.File.Delete(dia & "FASES_STATS_00.Xml")
        IO.File.Delete(dia & "SERIES_STATS_00.Xml")
        ' A language with no files yet (Button1 skips it); of 11027, its calendar note as the sports calendar writes it (no
        ' Prioridad), a medal and a medal detail with points: Button2 copies them in es-ES, as the program runs.
        Sql("REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (46, 98300, 'Idioma 98300')")
        Sql("UPDATE Noticias SET Prioridad = NULL WHERE idCompe = 11027 AND idSeccion = 3000")
        Sql("INSERT INTO ClasificacionPruebas (idCompe, idClf, idEquipo, Puntos) VALUES (11027, 10001, 98300, 1.5)")
        Sql("INSERT INTO ClasificacionPruebas (idCompe, idClf, idJugador, Puntos) VALUES (11027, 10002, 98300, 2.5)")
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Dim m As String, puntos As String
        Try
            m = Guion(Sub() BRANERIA.My.MyProject.Forms.FrmMain.ShowDialog(), Acceso(),
                          Paso(Of FrmMain)(Function(f)
                                               If bActivateMain OrElse Application.OpenForms.OfType(Of FrmAcceso)().Any() Then Return False
                                               f.Button1.PerformClick()
                                               f.Button2.PerformClick()
                                               f.Close()
                                               Return True
                                           End Function))
            puntos = CStr(Valor("SELECT GROUP_CONCAT(Puntos ORDER BY idClf SEPARATOR '|') FROM ClasificacionPruebas WHERE idCompe = 11021 AND 98300 IN (idEquipo, idJugador)"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            Sql("DELETE FROM Conceptos WHERE idTipo = 46 AND idConcepto = 98300")
            Sql("UPDATE Noticias SET Prioridad = 0 WHERE idCompe = 11027 AND idSeccion = 3000")
            Sql("DELETE FROM ClasificacionPruebas WHERE idCompe IN (11021, 11027) AND 98300 IN (idEquipo, idJugador)")
        End Try
        Assert.DoesNotContain("Err:", m)
        ' Button1: phase and heat 9001 (db/009) are not in the downloaded files (config/009_BRANERIA/www): added.
        Assert.Contains("<idFase>9001</idFase>", IO.File.ReadAllText(dia & "FASES_STATS_00.Xml"))
        Assert.Contains("<idSerie>9001</idSerie>", IO.File.ReadAllText(dia & "SERIES_STATS_00.Xml"))
        ' Button3, pressed by Menu() right after the login (before a championship is picked): the event's texts of the
        ' Castellano file back in Conceptos (63 = events, language 0), the modality's English name, and those of the Italian,
        ' German and Catalan files (64-66 events, 77 Catalan sports; config/009_BRANERIA/www).
        Assert.True("100 m libre" = CStr(Valor("SELECT nbConcepto FROM Conceptos WHERE idTipo = 63 AND idConcepto = 9001")), MensajesArranque)
        Assert.Equal("Men", CStr(Valor("SELECT nbConceptoING FROM Conceptos WHERE idTipo = 90 AND idConcepto = 1")))
        Assert.DoesNotContain("FileNotFoundException", MensajesArranque)
        Assert.DoesNotContain("NullReferenceException", MensajesArranque)
        ' The classification texts (86-89), and the language tables made once although Button3, BtnEspeciales and the
        ' championship's pick all ask for them.
        Assert.True("Puntos|Punti|Punkte|Punts" = CStr(Valor("SELECT GROUP_CONCAT(nbConcepto ORDER BY idTipo SEPARATOR '|') FROM Conceptos WHERE idTipo IN (86, 87, 88, 89) AND idConcepto = 4")), MensajesArranque)
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Conceptos WHERE idTipo IN (86, 87, 88, 89) AND idConcepto = 4 AND nbConceptoING <> 'Points'")))
        Assert.DoesNotContain("DuplicateNameException", MensajesArranque)
        Assert.Equal("100 m stile libero|100 m Freistil|100 m lliures|Natació",
                     CStr(Valor("SELECT GROUP_CONCAT(nbConcepto ORDER BY idTipo SEPARATOR '|') FROM Conceptos WHERE idTipo IN (64, 65, 66, 77) AND idConcepto = 9001")))
        ' Button2: championship 11027 (db/009) copied onto 11021: its agenda row under a new id, the result and live note
        ' that row keeps, the calendar, headline and latest-news notes, InfoAdicional.
        Assert.Contains("Fin del proceso", m)
        Assert.Equal("11027#7#1", CStr(Valor("SELECT InfoAdicional FROM Competiciones WHERE idCompe = 11021")))
        Dim id = CStr(Valor("SELECT id FROM CalendarioPruebas WHERE idCompe = 11021 AND idPrueba = 9001 AND Jornada = 9001 AND Orden = 9001"))
        Assert.NotEqual("9701", id)
        For Each seccion In {5000, 7000}
            Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idCompe = 11021 AND idSeccion = " & seccion & " AND FechaCreacion = '" & id & "'")))
        Next
        Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idCompe = 11021 AND idSeccion IN (3000, 7001, 7002)")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idCompe = 11021 AND idSeccion = 3000 AND Prioridad IS NULL")))
        Assert.Equal("1.50|2.50", puntos)
    End Sub

    <Fact>
    Public Sub Directos_TrasBorrarElComentarioElegidoSeEligenOtroYUnTuit()
        Menu()
        Sql("REPLACE INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, FechaUTC, DesUTC, idEstado, abrPrueba, nbPrueba) " &
            "VALUES (9501, 9001, 9001, 9001, '1', 9001, 9001, '20200726', '1030', '2020-07-26T01:30:00', '1', 0, '9001', '""dto""=""1""##""idTv""=""9001""##""M""=""1""##""nbPrb""=""100 m libre""')")
        Sql("DELETE FROM Noticias WHERE idSeccion = 7000 AND idCompe = 9001 AND FechaCreacion = '9501'")
        ' A tweet of the event stored by another tool (Prioridad 2): the grid shows it as "Tuit".
        Sql("INSERT INTO Noticias (idSeccion, idCompe, idDeporte, idAccion, Prioridad, Titulo, FechaCreacion, Subtitulo, Noticia, idIdioma, idRevision) " &
            "VALUES (7000, 9001, 9001, 1, 2, '9001', '9501', '', 'Tuit 9501', 0, 0)")
        Dim textos As New List(Of String)
        Try
            ' Job 5: the live texts of agenda row 9501 (btnDirecto); two comments added, the last one chosen and deleted, then
            ' the other comment and the tweet chosen, clicked as the grid raises it.
            Dim clic = Sub(dg As DataGridView, fila As Integer)
                           dg.CurrentCell = dg.Item(1, fila)
                           GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                               Invoke(dg, {New DataGridViewCellEventArgs(1, fila)})
                       End Sub
            Dim m = Guion(Sub() Menu().btnCal.PerformClick(),
                          Paso(Of FrmAgendaPruebasStats)(Function(f)
                                                             If f.cbDep.SelectedIndex < 0 Then Return False
                                                             f.btnBuscar.PerformClick()
                                                             Dim fila = f.DG1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(COL_FLEXCAL_IDCAL).Value) = "9501").Index
                                                             f.DG1.CurrentCell = f.DG1.Item(COL_FLEXCAL_IDCAL, fila)
                                                             GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                                 Invoke(f.DG1, {New DataGridViewCellEventArgs(COL_FLEXCAL_IDCAL, fila)})
                                                             f.btnDirecto.PerformClick()
                                                             f.Close()
                                                             Return True
                                                         End Function),
                          Paso(Of FrmDirectos)(Function(f)
                                                   ' Its first Paint asks for a transmitter (a message box over it): after that.
                                                   If f.CbColumnas.Items.Count = 0 OrElse Application.OpenForms.Cast(Of Form)().Any(Function(x) x.GetType().Name.Contains("MessageBox")) Then Return False
                                                   f.cbTra.SelectedIndex = f.cbTra.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = Environment.MachineName.ToUpper())
                                                   f.CbColumnas.SelectedIndex = 0
                                                   For Each t In {"Salida 1", "Salida 2"}
                                                       f.txtTitular.Text = t
                                                       f.btnAñadir.PerformClick()
                                                   Next
                                                   clic(f.DG1, 2)
                                                   f.btnEliminar.PerformClick()
                                                   ' Back to this window after the question: Mono closes no window while another modal one is the active one.
                                                   f.Activate()
                                                   Return True
                                               End Function),
                          Paso(Of FrmDirectos)(Function(f)
                                                   For Each fila In {1, 0}
                                                       clic(f.DG1, fila)
                                                       textos.Add(f.txtTitular.Text)
                                                   Next
                                                   f.Close()
                                                   Return True
                                               End Function))
            Assert.True("Salida 1|Tuit 9501" = String.Join("|", textos), m)
            Assert.Equal("Salida 2", CStr(Valor("SELECT Noticia FROM Noticias WHERE idSeccion = 7000 AND idCompe = 9001 AND FechaCreacion = '9501' AND idRevision = 100")))
        Finally
            Sql("DELETE FROM Noticias WHERE idSeccion = 7000 AND idCompe = 9001 AND FechaCreacion = '9501'")
        End Try
    End Sub

    <Fact>
    Public Sub Resultados_LaSerieAnadidaDesdeResultadosGuardaSuResultadoConEsaSerie()
        Menu()
        ' Row 9501 of db/009 (heat 9001 of event 9001's phase 9001), and a second heat of that phase, 98201, not in the agenda.
        Sql("REPLACE INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, FechaUTC, DesUTC, idEstado, abrPrueba, nbPrueba) " &
            "VALUES (9501, 9001, 9001, 9001, '1', 9001, 9001, '20200726', '1030', '2020-07-26T01:30:00', '1', 0, '9001', '""dto""=""1""##""idTv""=""9001""##""M""=""1""##""nbPrb""=""100 m libre""')")
        Sql("REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto, nbConceptoING, idConceptoElvitra, nbConceptoGsm, HistoricoRes, idTipoParticipante, Where_In) " &
            "VALUES (57, 98201, 'Serie 98201', 'S98201', 'Heat 98201', 9001, '9001', '9001', 0, '')")
        Try
            Dim m = Guion(Sub() Menu().btnCal.PerformClick(),
                          Paso(Of FrmAgendaPruebasStats)(Function(f)
                                                             If f.cbDep.SelectedIndex < 0 Then Return False
                                                             f.btnBuscar.PerformClick()
                                                             Dim fila = f.DG1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(COL_FLEXCAL_IDCAL).Value) = "9501").Index
                                                             f.DG1.CurrentCell = f.DG1.Item(COL_FLEXCAL_IDCAL, fila)
                                                             GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                                 Invoke(f.DG1, {New DataGridViewCellEventArgs(COL_FLEXCAL_IDCAL, fila)})
                                                             f.btnResultados.PerformClick()
                                                             f.Close()
                                                             Return True
                                                         End Function),
                          Paso(Of FrmResultadosStats)(Function(f)
                                                          ' Job 6: heat 98201 chosen, added to the agenda (Yes), and a result entered in it.
                                                          f.CbSerie.SelectedIndex = f.CbSerie.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "98201")
                                                          f.cbPais.SelectedIndex = f.cbPais.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "9002")
                                                          f.cbD.SelectedIndex = 0
                                                          f.cbMedalla.SelectedIndex = f.cbMedalla.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "0")
                                                          f.txtMarca.Text = "48.10" : f.TxtPto.Text = "2"
                                                          f.BtnAnadir1.PerformClick()
                                                          f.Close()
                                                          Return True
                                                      End Function))
            Dim res = CStr(Valor("SELECT N.Noticia FROM Noticias N, CalendarioPruebas C WHERE N.idSeccion = 5000 AND N.idCompe = 9001 AND N.FechaCreacion = C.id AND C.idCompe = 9001 AND C.Orden = 98201"))
            Assert.True(res IsNot Nothing AndAlso res.Contains("""idSerie""=""98201"""), res & " | " & m)
        Finally
            Sql("DELETE FROM Noticias WHERE idSeccion = 5000 AND idCompe = 9001 AND FechaCreacion IN (SELECT id FROM CalendarioPruebas WHERE idCompe = 9001 AND Orden = 98201)")
            Sql("DELETE FROM CalendarioPruebas WHERE idCompe = 9001 AND Orden = 98201")
            Sql("DELETE FROM Conceptos WHERE idTipo = 57 AND idConcepto = 98201")
        End Try
    End Sub

    <Fact>
    Public Sub Resultados_PegadosGuardanLaQMinusculaYElDNF()
        Menu()
        Sql("REPLACE INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, FechaUTC, DesUTC, idEstado, abrPrueba, nbPrueba) " &
            "VALUES (9501, 9001, 9001, 9001, '1', 9001, 9001, '20200726', '1030', '2020-07-26T01:30:00', '1', 0, '9001', '""dto""=""1""##""idTv""=""9001""##""M""=""1""##""nbPrb""=""100 m libre""')")
        Sql("DELETE FROM Noticias WHERE idSeccion = 5000 AND idCompe = 9001 AND FechaCreacion = '9501'")
        Try
            ' Job 6: the results pasted from a sheet (frmExcel): "(q)" is qualified by time (code 6), "(DNF)" did not finish.
            Dim m = Guion(Sub() Menu().btnCal.PerformClick(),
                          Paso(Of FrmAgendaPruebasStats)(Function(f)
                                                             If f.cbDep.SelectedIndex < 0 Then Return False
                                                             f.btnBuscar.PerformClick()
                                                             Dim fila = f.DG1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(COL_FLEXCAL_IDCAL).Value) = "9501").Index
                                                             f.DG1.CurrentCell = f.DG1.Item(COL_FLEXCAL_IDCAL, fila)
                                                             GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                                 Invoke(f.DG1, {New DataGridViewCellEventArgs(COL_FLEXCAL_IDCAL, fila)})
                                                             f.btnResultados.PerformClick()
                                                             f.Close()
                                                             Return True
                                                         End Function),
                          Paso(Of FrmResultadosStats)(Function(f)
                                                          f.btnCopyPaste.PerformClick()
                                                          f.Close()
                                                          Return True
                                                      End Function),
                          Paso(Of frmExcel)(Function(f)
                                                Clipboard.SetText("1" & vbTab & "Nadador 9501" & vbTab & "USA" & vbTab & "47.50" & vbTab & "(q)" & vbTab & "-" & vbCrLf &
                                                                  "2" & vbTab & "Taro Yamada" & vbTab & "JPN" & vbTab & "-" & vbTab & "(DNF)" & vbTab & "-" & vbCrLf)
                                                f.btnPegar.PerformClick()
                                                f.btnComprobar.PerformClick()
                                                f.btnGrabar.PerformClick()
                                                Return True
                                            End Function))
            Dim res = CStr(Valor("SELECT GROUP_CONCAT(Noticia SEPARATOR '|') FROM Noticias WHERE idSeccion = 5000 AND idCompe = 9001 AND FechaCreacion = '9501'"))
            Assert.True(res IsNot Nothing AndAlso res.Contains("""ClasificadoLOC""=""q""##""idClasificadoLOC""=""6""") AndAlso
                        res.Contains("""ClasificadoLOC""=""DNF""##""idClasificadoLOC""=""5"""), res & " | " & m)
        Finally
            Sql("DELETE FROM Noticias WHERE idSeccion = 5000 AND idCompe = 9001 AND FechaCreacion = '9501'")
        End Try
    End Sub

    <Fact>
    Public Sub Resultados_SeBorraElResultadoDeUnDeporteSinRival()
        Menu()
        ' Sport 9710001 (type 2: one competitor a row, no loser) and a result of its agenda row 9710001 as the results
        ' window saves it for that type, with no loser keys.
        Sql("REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto, HistoricoRes, idTipoParticipante, Where_In) " &
            "VALUES (36, 9710001, 'Remo 9710001', '99', 2, '""idTipo""=""2""##""idModalidades""=""99""')")
        Sql("DELETE FROM Noticias WHERE idSeccion = 5000 AND FechaCreacion = '9710001'")
        Sql("INSERT INTO Noticias (idSeccion, idCompe, idDeporte, TipoProtagonista, Titulo, idIdioma, FechaCreacion, HoraCreacion, HoraRevision, FechaRevision, idAccion, Prioridad, SubTitulo, Noticia) " &
            "VALUES (5000, 9001, 9710001, 1, '9001', 0, '9710001', '9001', '0', '0', 1, 0, '9002', '""idDeporte""=""9710001""##""idAgenda""=""9710001""##""idPrueba""=""9001""##" &
            """idModalidad""=""1""##""idSubPrueba""=""0""##""idTipoParticipante""=""2""##""CodFase""=""9001""##""PuestoFinal""=""0""##""idSerie""=""0""##""Puesto""=""1""##" &
            """TipoResultado""=""0""##""CodigoLoc""=""9002""##""EquipoLoc""=""Estados Unidos""##""Serie""=""Final""##""PaisLoc""=""USA""##""idPaisLoc""=""9002""##" &
            """Observaciones""="" ""##""Resultado""=""5:40.10""##""ClasificadoLOC""="" ""##""idClasificadoLOC""=""0""##""Puntos""=""0""##')")
        Try
            bdMySQL = New ADODB.Connection
            bdMySQL.Open(CADENA)
            ' What the agenda's Results button sets before it opens the window.
            strPruebaSel.idAgenda = "9710001" : strPruebaSel.idDeporte = 9710001 : strPruebaSel.idCompe = 9001
            strPruebaSel.idModalidad = 1 : strPruebaSel.idPrueba = 9001 : strPruebaSel.idFase = 9001 : strPruebaSel.idSerie = 0
            strPruebaSel.idTipoParticipante = 2
            Dim m = Guion(Sub()
                              Using f As New FrmResultados
                                  f.ShowDialog()
                              End Using
                          End Sub,
                          Paso(Of FrmResultados)(Function(f)
                                                     ' The row clicked as the grid raises it, then deleted.
                                                     f.DG1.CurrentCell = f.DG1.Item(COL_FLEXRES_PUESTO, 0)
                                                     GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                         Invoke(f.DG1, {New DataGridViewCellEventArgs(COL_FLEXRES_PUESTO, 0)})
                                                     f.btnEliminar.PerformClick()
                                                     f.Close()
                                                     Return True
                                                 End Function))
            Assert.True(0 = CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 5000 AND FechaCreacion = '9710001'")), m)
        Finally
            Sql("DELETE FROM Noticias WHERE idSeccion = 5000 AND FechaCreacion = '9710001'")
            Sql("DELETE FROM Conceptos WHERE idTipo = 36 AND idConcepto = 9710001")
        End Try
    End Sub

    <Fact>
    Public Sub UltimaSerie_DevuelveLaSerieGuardada()
        Menu()
        ' A result of series 3 of an event of its own (9500011), phase 9001 (swimming is of type 1: the phase is HoraCreacion).
        Sql("DELETE FROM Noticias WHERE idNoticia = 9500011")
        Sql("INSERT INTO Noticias (idNoticia, idSeccion, idCompe, idDeporte, TipoProtagonista, Titulo, idIdioma, HoraCreacion, FechaRevision) " &
            "VALUES (9500011, 5000, 9001, 9001, 1, '9500011', 0, '9001', '3')")
        Try
            bdMySQL = New ADODB.Connection
            bdMySQL.Open(CADENA)
            Using f As New FrmResultados
                f.cbDep.Items.Add(New ELista("Natación", 9001)) : f.cbDep.SelectedIndex = 0
                f.cbMod.Items.Add(New ELista("Masculino", 1)) : f.cbMod.SelectedIndex = 0
                f.cbPru.Items.Add(New ELista("Prueba 9500011", 9500011)) : f.cbPru.SelectedIndex = 0
                f.cbFas.Items.Add(New ELista("Series", 9001)) : f.cbFas.SelectedIndex = 0
                Assert.Equal(3, CInt(f.Sacar_Resultados_Ultima_Serie()))
            End Using
        Finally
            Sql("DELETE FROM Noticias WHERE idNoticia = 9500011")
        End Try
    End Sub

End Class
