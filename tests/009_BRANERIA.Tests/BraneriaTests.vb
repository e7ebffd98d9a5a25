Imports BRANERIA

Public Class BraneriaTests

    <Fact>
    Public Sub Arranque_EligeElCampeonatoYDescargaLosIdiomas()
        Dim frm = Menu()
        Assert.Equal(9001, iCodCampeonato)
        Assert.Equal("JUEGOS OLIMPICOS TOKIO", frm.Label1.Text)
        Assert.Equal(99, Nivel_Usuario)
        Assert.True(IO.Directory.Exists("/Drasara/Flash/09001"))
        Assert.True(IO.File.Exists("/Drasara/Config/IDM_OLIMPICOS_COMPETICIONES_00.Xml"))
        ' Job 3: the export of the texts to the folder of the day.
        Dim dia = Now.ToString("yyyyMMdd")
        Assert.Contains("JPN", IO.File.ReadAllText("/Drasara/Config/" & dia & "/IDM_OLIMPICOS_PAISES_00.Xml"))
    End Sub

    <Fact>
    Public Sub TodosLosXml_EscribeYEncolaMedalleroAgendaYCalendario()
        Menu()
        Dim antes = Encolados("JOM")
        Dim m = Guion(Sub() Menu().BtnXmls.PerformClick(), Transmisor())
        Assert.Contains("XML GENERADOS", m)
        Dim jom = IO.File.ReadAllText("/Drasara/Flash/09001/JOM_09001.Xml")
        Assert.Contains("<DEP ID=""9001"" DES=""Natación"">", jom)
        Assert.True(IO.File.Exists("/Drasara/Flash/09001/JOD_09001.Xml"))
        Assert.True(IO.File.Exists("/Drasara/Flash/09001/JOA_09001.Xml"))
        Assert.True(Encolados("JOM") > antes)
    End Sub

    <Fact>
    Public Sub Biografias_EscribeElFT2()
        Menu()
        IO.File.Delete("/Drasara/Flash/09001/FT2_09001_00.Xml")
        ' An athlete added through the athlete list (no birthplace), with a biography of the Games of 2020.
        Sql("DELETE FROM Noticias WHERE idSeccion = 7003 AND Titulo = 'Ken Mori'")
        Sql("DELETE FROM Jugadores WHERE idDeporte = 9001 AND nbJugador = 'Ken Mori'")
        Guion(Sub() Menu().BtnListaDeportistas.PerformClick(),
              Paso(Of frmExcel)(Function(f)
                                    f.cbDep.SelectedIndex = f.cbDep.Items.Cast(Of Object).ToList().FindIndex(Function(x) CInt(x.indice) = 9001)
                                    f.cbMod.SelectedIndex = f.cbMod.Items.Cast(Of Object).ToList().FindIndex(Function(x) CInt(x.indice) = 1)
                                    Clipboard.SetText("Ken Mori" & vbTab & "JPN" & vbCrLf)
                                    f.btnPegar.PerformClick()
                                    f.btnComprobar.PerformClick()
                                    f.btnGrabar.PerformClick()
                                    Return True
                                End Function))
        Dim mori = CStr(Valor("SELECT idJugador FROM Jugadores WHERE idDeporte = 9001 AND nbJugador = 'Ken Mori'"))
        Sql("INSERT INTO Noticias (idSeccion, idCompe, idDeporte, TipoProtagonista, idIdioma, SubTitulo, idAccion, Prioridad, Titulo, Noticia) " &
            "VALUES (7003, 0, 9001, 1, 0, '" & mori & "', 2020, 0, 'Ken Mori', 'Nadador de 200 m braza.')")
        Dim antes = Encolados("FT2")
        Try
            Dim m = Guion(Sub() Menu().Button1.PerformClick(), Transmisor())
            Assert.Contains("FICHERO XML GENERADO", m)
            ' The biography of athlete 96500 (db/009), with his birthplace and its province, and the listed one's.
            Dim ft2 = IO.File.ReadAllText("/Drasara/Flash/09001/FT2_09001_00.Xml")
            Assert.True(ft2.Contains("IDDEPORTISTA=""96500""") AndAlso ft2.Contains("LOCNAC=""Setagaya (Tokio)"""), m)
            Assert.Contains("<![CDATA[Nadador japonés de 100 m libre.]]>", ft2)
            Assert.Contains("<DEPORTISTA IDDEPORTISTA=""" & mori & """", ft2)
            Assert.Contains("<![CDATA[Nadador de 200 m braza.]]>", ft2)
            Assert.True(Encolados("FT2") > antes)
        Finally
            Sql("DELETE FROM Noticias WHERE idSeccion = 7003 AND Titulo = 'Ken Mori'")
            Sql("DELETE FROM Jugadores WHERE idDeporte = 9001 AND nbJugador = 'Ken Mori'")
        End Try
    End Sub

    <Fact>
    Public Sub Medallero_SumaUnOroYGeneraElXml()
        Menu()
        Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 9001 AND idClf = 10001")
        Dim m = Guion(Sub() Menu().btnMedallero.PerformClick(),
                      Paso(Of FrmMedallero)(Function(f)
                                                For i = 0 To f.cbPais.Items.Count - 1
                                                    If f.cbPais.Items(i).indice = 9001 Then f.cbPais.SelectedIndex = i
                                                Next
                                                f.btnSumar.PerformClick()
                                                f.btnSumar.PerformClick()
                                                f.btnRestar.PerformClick()
                                                f.btnXml.PerformClick()
                                                f.Close()
                                                Return True
                                            End Function), Transmisor())
        Assert.True(1 = CInt(Valor("SELECT Tiempo_hor FROM ClasificacionPruebas WHERE idCompe = 9001 AND idClf = 10001 AND idEquipo = 9001")), m)
        Assert.Contains("ORO=""1""", IO.File.ReadAllText("/Drasara/Flash/09001/JOM_09001.Xml"))
    End Sub

    <Fact>
    Public Sub MedalleroHistorico_EscribeElJOG()
        Menu()
        IO.File.Delete("/Drasara/Flash/09001/JOG_09001.Xml")
        Dim m = Guion(Sub() Menu().Button3.PerformClick(),
                      Paso(Of FrmMedalleroHistorico)(Function(f)
                                                         If f.cbVista.Items.Count = 0 Then Return False
                                                         f.cbVista.SelectedIndex = 0
                                                         f.btnXml.PerformClick()
                                                         f.Close()
                                                         Return True
                                                     End Function), Transmisor())
        Assert.Contains("Archivo JOG9001.Xml generado.", m)
        Assert.Contains("<MIRARIX>", IO.File.ReadAllText("/Drasara/Flash/09001/JOG_09001.Xml"))
    End Sub

    <Fact>
    Public Sub Medallero_ElXmlTraeLaEdicionAnteriorNoLaSiguiente()
        Menu()
        ' Two other editions of the Games of 9001 (idCompeUnico 9001, 2020): 98401 of 2024 and 98402 of 2016, each with
        ' a country's medals (countries 98401 and 98402, with none in 9001).
        Sql("DELETE FROM CompeticionesUID_Detalle WHERE idCompe IN (98401, 98402)")
        Sql("DELETE FROM ClasificacionPruebas WHERE idCompe IN (98401, 98402)")
        Sql("INSERT INTO CompeticionesUID_Detalle (idCompe, idCompeUnico, Temporada) VALUES (98401, 9001, 2024), (98402, 9001, 2016)")
        Sql("INSERT INTO ClasificacionPruebas (idCompe, idClf, idEquipo, Tiempo_hor, Tiempo_min, Tiempo_seg) VALUES (98401, 10001, 98401, 5, 0, 0), (98402, 10001, 98402, 4, 0, 0)")
        Try
            Dim m = Guion(Sub() Menu().btnMedallero.PerformClick(),
                          Paso(Of FrmMedallero)(Function(f)
                                                    f.btnXml.PerformClick()
                                                    f.Close()
                                                    Return True
                                                End Function), Transmisor())
            ' The previous edition's medal table (2016) follows the current one, not that of 2024.
            Dim jom = IO.File.ReadAllText("/Drasara/Flash/09001/JOM_09001.Xml")
            Assert.True(jom.Contains("IDPAISISO=""98402""") AndAlso Not jom.Contains("IDPAISISO=""98401"""), m)
        Finally
            Sql("DELETE FROM CompeticionesUID_Detalle WHERE idCompe IN (98401, 98402)")
            Sql("DELETE FROM ClasificacionPruebas WHERE idCompe IN (98401, 98402)")
        End Try
    End Sub

    <Fact>
    Public Sub Mantenimiento_ModificaElCampeonatoYAnadeUnaCategoriaYUnRecord()
        Menu()
        Sql("DELETE FROM Conceptos WHERE idTipo = 41 AND nbConcepto = 'CATEGORIA 9001'")
        Sql("DELETE FROM Noticias WHERE idSeccion = 7004 AND idDeporte = 9001")
        Dim m = Guion(Sub() BRANERIA.My.MyProject.Forms.FrmMain.ShowDialog(), Acceso(),
                      Paso(Of FrmMain)(Function(f)
                                           If bActivateMain OrElse Application.OpenForms.OfType(Of FrmAcceso)().Any() Then Return False
                                           f.BtnDefinir.PerformClick()
                                           f.btnCat.PerformClick()
                                           f.btnRec.PerformClick()
                                           f.Close()
                                           Return True
                                       End Function),
                      Paso(Of FrmDefinir)(Function(f)
                                              f.lstCamp.SelectedIndex = f.lstCamp.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "9001")
                                              f.txtCampCorta.Text = "TOKIO 2020 (9001)"
                                              f.btnModificar.PerformClick()
                                              f.Close()
                                              Return True
                                          End Function),
                      Paso(Of FrmCategorias)(Function(f)
                                                 f.txtCat.Text = "CATEGORIA 9001"
                                                 f.opcMod1.Checked = True
                                               f.btnAñadir.PerformClick()
                                                 f.Close()
                                                 Return True
                                             End Function),
                      Paso(Of FrmRecords)(Function(f)
                                              Dim elegir = Sub(cb As ComboBox, id As Integer) cb.SelectedIndex = cb.Items.Cast(Of Object).ToList().FindIndex(Function(x) CInt(x.indice) = id)
                                              ' The olympic and the world record of the event (record types of db/009, Conceptos 45).
                                              For Each tipo In {9001, 9002}
                                                  elegir(f.cbDep, 9001) : elegir(f.cbMod, 1) : elegir(f.cbPru, 9001)
                                                  elegir(f.cbTipo, tipo) : elegir(f.cbPais, 9001)
                                                  f.txtJug.Text = "Taro Yamada" : f.txtMar.Text = "47.02" : f.txtFec.Text = "25-07-2021"
                                                  f.txtLug.Text = If(tipo = 9001, "Tokio", "Indianapolis")
                                                  f.btnAñadir.PerformClick()
                                              Next
                                              ' The world record, clicked in the grid, takes a new mark.
                                              Dim fila = f.dgvRec.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(8).Value) = "9002").Index
                                              f.dgvRec.CurrentCell = f.dgvRec.Item(0, fila)
                                              GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                  Invoke(f.dgvRec, {New DataGridViewCellEventArgs(0, fila)})
                                              f.txtMar.Text = "46.91"
                                              f.btnModificar.PerformClick()
                                              f.Close()
                                              Return True
                                          End Function))
        Assert.True("Taro Yamada" = CStr(Valor("SELECT SubTitulo FROM Noticias WHERE idSeccion = 7004 AND idDeporte = 9001 AND idCompe = 9001 AND idAccion = 9001")), m)
        Assert.Equal("47.02|46.91", CStr(Valor("SELECT GROUP_CONCAT(HoraCreacion ORDER BY idAccion SEPARATOR '|') FROM Noticias WHERE idSeccion = 7004 AND idDeporte = 9001 AND idCompe = 9001")))
        Assert.Equal("TOKIO 2020 (9001)", CStr(Valor("SELECT nbCompeOficial FROM Competiciones WHERE idCompe = 9001")))
        Assert.Equal("9001#7#1", CStr(Valor("SELECT InfoAdicional FROM Competiciones WHERE idCompe = 9001")))
        Assert.Equal("1", CStr(Valor("SELECT Where_In FROM Conceptos WHERE idTipo = 41 AND nbConcepto = 'CATEGORIA 9001'")))
        Sql("UPDATE Competiciones SET nbCompeOficial = 'TOKIO 2020' WHERE idCompe = 9001")
        Sql("DELETE FROM Conceptos WHERE idTipo = 41 AND nbConcepto = 'CATEGORIA 9001'")
    End Sub

    <Fact>
    Public Sub CalendarioDeportes_GuardaLosDiasYCopiaElJOD()
        Menu()
        IO.File.Delete("/Drasara/Flash/09001/JOD_09001.Xml")
        Sql("DELETE FROM Noticias WHERE idSeccion = 3000 AND idCompe = 9001")
        Dim m = Guion(Sub() Menu().btnDepCal.PerformClick(),
                      Paso(Of FrmDeportesCal)(Function(f)
                                                  If f.DG1.RowCount = 0 Then Return False
                                                  f.DG1.Item(2, 0).Style.BackColor = Drawing.Color.Gold
                                               f.btnAñadir.PerformClick()
                                                  f.btnXml.PerformClick()
                                                  f.Close()
                                                  Return True
                                              End Function), TransmisorLocal())
        Assert.StartsWith("07-24,0", CStr(Valor("SELECT Subtitulo FROM Noticias WHERE idSeccion = 3000 AND idCompe = 9001 AND idDeporte = 9001")))
        Assert.Contains("FICHERO XML GENERADO", m)
        Assert.False(m.Contains("No se ha podido copiar"), m)
        Assert.Contains("9001", IO.File.ReadAllText("/Drasara/Flash/09001/JOD_09001.Xml"))
    End Sub

    <Fact>
    Public Sub Agenda_AnadeLaPruebaYEscribeResultadosYVeldatro()
        Menu()
        Sql("DELETE FROM CalendarioPruebas WHERE idCompe = 9001 AND id <> 9001")
        Dim m = Guion(Sub() Menu().btnCal.PerformClick(),
                      Paso(Of FrmAgendaPruebasStats)(Function(f)
                                                         If f.cbDep.SelectedIndex < 0 Then Return False
                                                         f.cbMod.SelectedIndex = 0 : f.cbPru.SelectedIndex = 0 : f.cbFas.SelectedIndex = 0
                                                         f.cbFechas.SelectedIndex = 1 : f.txtHorPek.Text = "1030"
                                                         f.CbEstadios.SelectedIndex = f.CbEstadios.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "9001")
                                                         For Each c In {f.CbTv, f.cbEstado, f.CbEnf, f.cbMedalla}
                                                             c.SelectedIndex = 0
                                                         Next
                                               f.btnAñadir.PerformClick()
                                                         f.btnXml.PerformClick()
                                                         f.Close()
                                                         Return True
                                                     End Function), TransmisorLocal())
        ' 10:30 in Tokio, stored with the championship's 7 hours (InfoAdicional).
        Assert.True("20200724 1730" = CStr(Valor("SELECT CONCAT(Fecha, ' ', Hora) FROM CalendarioPruebas WHERE idCompe = 9001 AND id <> 9001")), m)
        Assert.Contains("Archivo generado", m)
        Assert.DoesNotContain("No se ha podido copiar", m)
        Assert.Contains("<comp id_comp=""9001"" id_moda=""1"">", IO.File.ReadAllText("/Drasara/Flash/09001/JOZ_09001_09001.Xml"))
    End Sub

    <Fact>
    Public Sub AgendaCompleta_ExportaElDiaYEscribeElJOA()
        Menu()
        IO.File.Delete("/Drasara/Doc/JJOO_Agenda_Directos.xls")
        IO.File.Delete("/Drasara/Flash/09001/JOA_09001.Xml")
        ' And an event on 30 July, the 7th day of championship 9001 (from 24 July), after days that have none.
        Sql("INSERT INTO CalendarioPruebas (idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, DesUTC, idEstado, abrPrueba, nbPrueba) " &
            "VALUES (9001, 9001, 9001, '1', 9001, 9001, '20200730', '1030', '1', 0, '9001', '""dto""=""0""##""M""=""0""##""nbPrb""=""100 m libre""')")
        Dim m = Guion(Sub() Menu().btnAgeCom.PerformClick(),
                      Paso(Of FrmAgendaCompleta)(Function(f)
                                                     f.cbFec.SelectedIndex = f.cbFec.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "20200725")
                                                     f.btnBuscar.PerformClick()
                                                     f.btnExcel.PerformClick()
                                                     f.cbFec.SelectedIndex = 0
                                                     f.btnBuscar.PerformClick()
                                                     f.btnXml.PerformClick()
                                                     f.Close()
                                                     Return True
                                                 End Function), TransmisorLocal())
        Sql("DELETE FROM CalendarioPruebas WHERE idCompe = 9001 AND Fecha = '20200730'")
        Assert.Contains("FICHERO GENERADO: c:\Drasara\Doc\JJOO_Agenda_20200725.xls", m)
        Assert.Contains(vbTab & "100 m libre" & vbTab, IO.File.ReadAllText("/Drasara/Doc/JJOO_Agenda_20200725.xls"))
        Assert.True(IO.File.Exists("/Drasara/Doc/JJOO_Agenda_Directos.xls"))
        Assert.Contains("Fichero XML de Agenda generado.", m)
        Assert.DoesNotContain("No se ha podido copiar", m)
        Assert.Contains("9001", IO.File.ReadAllText("/Drasara/Flash/09001/JOA_09001.Xml"))
        ' Each event is in the day of its date, as DIASCOMPETICION numbers the days.
        Assert.Matches("<DIA ID=""7"" MESDIA=""07-30"" FECHA=""2020-07-30"">\s*<HORA IDA=""\d+""", IO.File.ReadAllText("/Drasara/Flash/09001/JOA_09001.Xml"))
        ' The live events' JOB names pad the id to six digits, as the agenda grid's code does: 9001 was
        ' searched again (refreshed), 9501 added by the second search.
        Assert.Contains("FICDTO=""JOB_09001_009001""", IO.File.ReadAllText("/Drasara/Flash/09001/JOA_09001.Xml"))
        Assert.Contains("FICDTO=""JOB_09001_009501""", IO.File.ReadAllText("/Drasara/Flash/09001/JOA_09001.Xml"))
    End Sub

    <Fact>
    Public Sub Agendas_MuestranLaPruebaSinTelevision()
        Menu()
        ' An agenda row whose nbPrueba names no TV (as row 9701 of db/009): the search shows it, the first time and again.
        Sql("REPLACE INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, DesUTC, idEstado, abrPrueba, nbPrueba) " &
            "VALUES (98101, 9001, 9001, 9001, '1', 9001, 9001, '20200727', '1030', '1', 0, '9001', '""dto""=""0""##""M""=""0""##""nbPrb""=""100 m libre""')")
        Try
            Dim filas As New List(Of Integer)
            Dim m = Guion(Sub() Menu().btnAgeCom.PerformClick(),
                          Paso(Of FrmAgendaCompleta)(Function(f)
                                                         f.cbFec.SelectedIndex = f.cbFec.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "20200727")
                                                         For i = 1 To 2
                                                             f.btnBuscar.PerformClick()
                                                             filas.Add(f.DG1.RowCount)
                                                         Next
                                                         f.Close()
                                                         Return True
                                                     End Function))
            Assert.True(filas.SequenceEqual({1, 1}), m)
            ' And in the agenda (job 5): the day's grid, and the row clicked.
            m = Guion(Sub() Menu().btnCal.PerformClick(),
                      Paso(Of FrmAgendaPruebasStats)(Function(f)
                                                         If f.cbDep.SelectedIndex < 0 Then Return False
                                                         f.cbFechas.SelectedIndex = f.cbFechas.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "20200727")
                                                         f.btnBuscar.PerformClick()
                                                         filas.Add(f.DG1.RowCount)
                                                         f.DG1.CurrentCell = f.DG1.Item(COL_FLEXCAL_IDCAL, 0)
                                                         GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                             Invoke(f.DG1, {New DataGridViewCellEventArgs(COL_FLEXCAL_IDCAL, 0)})
                                                         f.Close()
                                                         Return True
                                                     End Function))
            Assert.True(filas.Last() = 1 AndAlso Not m.Contains("Exception"), m)
        Finally
            Sql("DELETE FROM CalendarioPruebas WHERE id = 98101")
        End Try
    End Sub

    <Fact>
    Public Sub Titulares_GuardaElTitularYEncolaElJOT()
        Menu()
        Sql("DELETE FROM Noticias WHERE idSeccion = 7001 AND idCompe = 9001")
        Dim antes = Encolados("JOT")
        Dim m = Guion(Sub() Menu().btnTitulares.PerformClick(),
                      Paso(Of FrmTitulares)(Function(f)
                                                f.cbTra.SelectedIndex = f.cbTra.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = "TRANSMISOR 9001")
                                                f.cbFec.SelectedIndex = f.cbFec.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "20200725")
                                                f.cbDep.SelectedIndex = 0
                                                f.cbCat.SelectedIndex = f.cbCat.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "9001")
                                                f.txtTitular.Text = "Oro en 100 m libre"
                                               f.btnAñadir.PerformClick()
                                                f.Close()
                                                Return True
                                            End Function))
        Assert.True("Oro en 100 m libre" = CStr(Valor("SELECT Noticia FROM Noticias WHERE idSeccion = 7001 AND idCompe = 9001 AND FechaCreacion = '20200725' AND idAccion = 9001")), m)
        Assert.True(Encolados("JOT") > antes, m)
        Assert.Contains("Oro en 100 m libre", IO.File.ReadAllText("/Drasara/Flash/09001/JOT_09001_20_07_25.Xml"))
    End Sub

    <Fact>
    Public Sub Titulares_ElegidoEnTodasLasFechasModificaEseTitular()
        Menu()
        ' Two headlines of 27 July (Titular 98401 at 23:58, Titular 98402 at 00:01) and one of 28 July (23:59).
        Sql("DELETE FROM Noticias WHERE idSeccion = 7001 AND idCompe = 9001 AND Noticia LIKE 'Titular 9840%'")
        Sql("INSERT INTO Noticias (idSeccion, idCompe, FechaCreacion, HoraCreacion, idDeporte, Titulo, Prioridad, idAccion, Noticia, " &
            "HoraRevision, FechaRevision, idIdioma, idRevision) VALUES " &
            "(7001, 9001, '20200727', '2358', 9001, 'Natación', 0, 9001, 'Titular 98401', '0', '0', 0, 0), " &
            "(7001, 9001, '20200727', '0001', 9001, 'Natación', 0, 9001, 'Titular 98402', '0', '0', 0, 0), " &
            "(7001, 9001, '20200728', '2359', 9001, 'Natación', 0, 9001, 'Titular 98403', '0', '0', 0, 0)")
        Try
            Dim m = Guion(Sub() Menu().btnTitulares.PerformClick(),
                          Paso(Of FrmTitulares)(Function(f)
                                                    f.cbTra.SelectedIndex = f.cbTra.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = "TRANSMISOR 9001")
                                                    ' All the dates; the click on Titular 98401 takes its date to the combo (and the grid).
                                                    f.cbFec.SelectedIndex = 0
                                                    Dim fila = f.DG1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(COL_FLEXTIT_TIT).Value) = "Titular 98401").Index
                                                    f.DG1.CurrentCell = f.DG1.Item(0, fila)
                                                    GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                        Invoke(f.DG1, {New DataGridViewCellEventArgs(0, fila)})
                                                    f.txtTitular.Text = "Titular 98401 corregido"
                                                    f.btnModificar.PerformClick()
                                                    f.Close()
                                                    Return True
                                                End Function))
            Assert.True("Titular 98401 corregido|Titular 98402" = CStr(Valor("SELECT GROUP_CONCAT(Noticia ORDER BY HoraCreacion DESC SEPARATOR '|') FROM Noticias " &
                                                                               "WHERE idSeccion = 7001 AND idCompe = 9001 AND FechaCreacion = '20200727' AND Noticia LIKE 'Titular 9840%'")), m)
        Finally
            Sql("DELETE FROM Noticias WHERE idSeccion = 7001 AND idCompe = 9001 AND Noticia LIKE 'Titular 9840%'")
        End Try
    End Sub

    <Fact>
    Public Sub Idiomas_GuardaLosMarcadosYVuelveADescargarLosTextos()
        Menu()
        IO.File.Delete("/Drasara/Config/IDM_OLIMPICOS_PAISES_00.Xml")
        Dim m = Guion(Sub() Menu().Button4.PerformClick(),
                      Paso(Of FrmIdiomas)(Function(f)
                                              If f.ChkLstIdiomas.Items.Count = 0 Then Return False
                                              f.Button4.PerformClick()
                                              Return True
                                          End Function))
        Assert.Contains("Idiomas a generar actualizados", m)
        Assert.Equal(1, CInt(Valor("SELECT idTipoParticipante FROM Conceptos WHERE idTipo = 46 AND idConcepto = 0")))
        Assert.True(IO.File.Exists("/Drasara/Config/IDM_OLIMPICOS_COMPETICIONES_00.Xml"))
    End Sub

    <Fact>
    Public Sub XmlPorDeportes_EscribeElVeldatroDelDeporte()
        Menu()
        IO.File.Delete("/Drasara/Flash/09001/JOZ_09001_09001.Xml")
        Dim m = Guion(Sub() Menu().BtnXmlCOM.PerformClick(), TransmisorLocal(),
                      Paso(Of FrmCompeVeldatrovb)(Function(f)
                                                      f.ChkLst1.SetItemChecked(f.ChkLst1.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x.indice) = "9001"), True)
                                                      f.ChkWelrodor.Checked = True
                                                      f.ChkResto.Checked = True
                                                      f.Button1.PerformClick()
                                                      f.Close()
                                                      Return True
                                                  End Function))
        Assert.DoesNotContain("No se ha podido copiar", m)
        Assert.Contains("100 m libre", IO.File.ReadAllText("/Drasara/Flash/09001/JOZ_09001_09001.Xml"))
    End Sub

End Class
