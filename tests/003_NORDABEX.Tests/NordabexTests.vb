Imports NORDABEX

''' <summary>The jobs of NORDABEX.exe, each from the menu its start opens, on the data of db/003.</summary>
Public Class NordabexTests

    <Fact>
    Public Sub Arranque_abre_las_conexiones_y_la_barra_de_estado()
        Dim frm = Menu()
        Assert.True(bMySQLAbierta)
        Assert.Equal("drasara", frm.StatusStripCAL.Items(1).Text)
        Assert.Equal("Local", frm.StatusStripCAL.Items(3).Text)
        Assert.Equal("Final", Array_Titulos_Fases(1))
    End Sub

    <Fact>
    Public Sub Clasificacion_calcula_con_GARRITOR_y_genera_CNC_y_CSF()
        Dim frm = Menu()
        IO.File.Delete("/Drasara/Flash/30001/CSF_30001.Xml")
        Dim txt = Responder(Of frmXml_Compe)(Sub() frm.btn_CNC_CSF.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30001)
                Assert.Equal("1", f.txtChkCom.Text)
                Assert.Contains("FICHEROS GENERADOS", Mensajes(Sub() f.btnXml.PerformClick()))
                Assert.Equal({"CNC", "CSF"}, Enumerable.Range(1, 2).Select(Function(i) CStr(f.dgvXml.Item(1, i).Value)))
            End Sub)
        Assert.True(IO.File.Exists("/Drasara/Flash/30001/CNC_30001.Xml"))
        Assert.Contains("Arga CF", IO.File.ReadAllText("/Drasara/Flash/30001/CSF_30001.Xml"))
        Assert.Equal(6, CInt(Valor("SELECT NPuntos FROM Clasificacion WHERE idCompe = 30001 AND Jornada = 2 AND idEquipo = 30011")))
    End Sub

    <Fact>
    Public Sub Clasificacion_se_recalcula_se_muestra_y_se_borra_la_ultima_jornada()
        Dim frm = Menu()
        Sql("DELETE FROM Clasificacion WHERE idCompe = 30001")
        Dim txt = Responder(Of frmXml_Compe)(Sub() frm.btn_CHECK_CSF.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30001)
                f.btnAceptar.PerformClick()
                f.cbFases.SelectedIndex = Enumerable.Range(0, f.cbFases.Items.Count).First(Function(i) f.cbFases.Items(i).Indice = 1)
                Assert.Contains("CLASIFICACIÓN RECALCULADA", Mensajes(Sub() f.btnRecalcular.PerformClick()))
                Assert.Equal("2", f.txt_Jornada.Text)
                Assert.Equal(4, f.dgvClf.RowCount)
                Assert.Equal("Arga CF", CStr(f.dgvClf.Item("nbEquipo", 0).Value))
                Assert.Contains("ELIMINADA", Mensajes(Sub() f.BtnBorrar.PerformClick()))
            End Sub)
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Clasificacion WHERE idCompe = 30001 AND Jornada = 2")))
    End Sub

    ' Standings imported from London (type 1000): positions are saved by hand only as an unbroken 1..n.
    <Fact>
    Public Sub Clasificacion_importada_solo_acepta_puestos_seguidos()
        Dim frm = Menu()
        Responder(Of frmXml_Compe)(Sub() frm.btn_CHECK_CSF.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30003)
                f.btnAceptar.PerformClick()
                Assert.True(f.btnModificar.Visible)
                Assert.Contains("CLASIFICACIÓN MODIFICADA", Mensajes(Sub() f.btnModificar.PerformClick()))
                f.dgvClf.Item("Puesto", Fila(f.dgvClf, "idEquipo", 30013)).Value = 1
                Assert.Contains("CORREGIR LOS PUESTOS", Mensajes(Sub() f.btnModificar.PerformClick()))
            End Sub)
        Assert.Equal("30011:1,30012:2,30013:3", CStr(Valor("SELECT GROUP_CONCAT(idEquipo, ':', Puesto ORDER BY idEquipo) FROM Clasificacion WHERE idCompe = 30003")))
    End Sub

    ' A match of the round to play, its line-ups saved, then the kits, then the systems dialog.
    <Fact>
    Public Sub Partido_alineaciones_y_equipaciones_se_graban()
        Dim frm = Menu()
        Dim sistema As String = Nothing
        Responder(Of frmXml_Compe)(Sub() frm.btn_POP_PRF.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30001)
                Responder(Of frmXml_Compe_Partidos)(Sub() Clic(f.dgvCom, Fila(f.dgvCom, COL_COM_IDCOM, 30001), COL_COM_COM),
                    Sub(p)
                        Assert.Equal({"7", "8"}, Enumerable.Range(0, p.dgvPar.RowCount).Select(Function(i) CStr(p.dgvPar.Item("idCal", i).Value)))
                        Clic(p.dgvPar, 0, p.dgvPar.Columns("chkPar").Index)
                        Responder(Of frmXml_Alineaciones)(Sub() p.btnXml.PerformClick(),
                            Sub(a)
                                Assert.Equal("11", a.txtTitulares_Loc.Text)
                                a.dgvReservas_Loc.Item(0, 1).Value = False
                                Responder(Of frmXml_Equipaciones)(Sub() a.btnAceptar.PerformClick(),
                                    Sub(e)
                                        Responder(Of frmXml_Sistemas)(Sub() e.btnAceptar.PerformClick(),
                                                                      Sub(s) sistema = s.cb_Sistemas_Loc.Text)
                                    End Sub)
                            End Sub)
                    End Sub)
            End Sub)
        Assert.Equal("4-4-2", sistema)
        Assert.Equal(11, CInt(Valor("SELECT COUNT(*) FROM JugadoresTemporadas WHERE idCompe = 30001 AND idEquipo = 30011 AND idPuesto = 1")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM JugadoresTemporadas WHERE idCompe = 30001 AND idEquipo = 30011 AND idPuesto = 10")))
        Assert.Equal(16711680, CInt(Valor("SELECT codColor FROM Equipaciones WHERE idEquipo = 30012 AND idEquipacion = 2 AND idPrenda = 2")))
    End Sub

    ' In mode 2 (OPCION=2) the automatic POP and PRF of a match with complete line-ups are queued.
    <Fact>
    Public Sub Modo_2_encola_POP_y_PRF_y_avisa_de_arbitros()
        Dim frm = Menu()
        iOpcionPrograma = 2
        Sql("DELETE FROM Envios_Resultados WHERE Programa = 'OE_XMLTOOL'")
        Dim txt As String = ""
        Responder(Of frmXml_Compe)(Sub() frm.btn_POP_PRF.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30001)
                Responder(Of frmXml_Compe_Partidos)(Sub() Clic(f.dgvCom, Fila(f.dgvCom, COL_COM_IDCOM, 30001), COL_COM_COM),
                    Sub(p)
                        Clic(p.dgvPar, 1, p.dgvPar.Columns("chkPar").Index)
                        txt = Mensajes(Sub() p.btnAuto.PerformClick())
                    End Sub)
            End Sub)
        Assert.Contains("no tinen el primer ÁRBITRO", txt)
        Assert.Equal("POP COM=30001&IDCAL=8&DIRECTO=1|PRF COM=30001&IDCAL=8",
                     CStr(Valor("SELECT GROUP_CONCAT(TipoEnvio, ' ', Servicio ORDER BY idEnvio SEPARATOR '|') FROM Envios_Resultados WHERE Programa = 'OE_XMLTOOL'")))
    End Sub

    <Fact>
    Public Sub Modo_2_encola_CSF_en_envios_pendientes()
        Dim frm = Menu()
        iOpcionPrograma = 2
        Sql("DELETE FROM EnviosPendientes WHERE idCompe = 30001")
        Responder(Of frmXml_Compe)(Sub() frm.btn_CNC_CSF.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30001)
                Mensajes(Sub() f.btnXml.PerformClick())
            End Sub)
        Assert.Equal("CAL,CSF", CStr(Valor("SELECT GROUP_CONCAT(Siglas ORDER BY idEnvioPendiente) FROM EnviosPendientes WHERE idCompe = 30001 AND Enviado = 0")))
    End Sub

    ' The pools, TV and country feeds go to the transmitter chosen in FrmTransmisor.
    <Fact>
    Public Sub Television_TTV_tras_elegir_transmisor()
        Dim frm = Menu()
        IO.File.Delete("/Drasara/Flash/09999/TPA_09999.Xml")
        Dim txt = Responder(Of FrmTransmisor)(Sub() frm.btn_TTV.PerformClick(), AddressOf Elegir_Transmisor)
        Assert.Equal("c:", Unidad_OnLine)
        Assert.True(IO.File.Exists("/Drasara/Flash/09999/TTV_09999.Xml"))
        Assert.Contains("<TZ ID=""30001""", IO.File.ReadAllText("/Drasara/Flash/09999/TPA_09999.Xml"))
        Assert.Contains("FICHEROS GENERADOS", txt)
    End Sub

    ' The TV schedule (PTV) from today on, after the transmitter is chosen.
    <Fact>
    Public Sub Television_PTV_con_la_programacion_del_dia()
        Dim frm = Menu()
        IO.File.Delete("/Drasara/Flash/09999/PTV_09999.Xml")
        Sql("REPLACE INTO TelevisionesProgramacion (idProgramacion, Fecha, Hora, idTv, idDeporte, idCompe, nbCompe, idCal, idTipoProgramacion," &
            " nbProgramacion, CodFase, Jornada) VALUES (30001, DATE_FORMAT(CURDATE(), '%Y%m%d'), '2100', 4001, 1, 30004, 'Copa NORDABEX', 1, 1, 'Copa en directo', 1, 1)")
        Assert.Contains("FICHEROS GENERADOS", Responder(Of FrmTransmisor)(Sub() frm.btn_PTV.PerformClick(), AddressOf Elegir_Transmisor))
        Dim dia = XDocument.Load("/Drasara/Flash/09999/PTV_09999.Xml").Root.Element("Programas").Element("Dia")
        Assert.Equal({Format(Today, "dd-MM-yyyy"), "Copa en directo"}, {dia.@FCH, dia.Element("PGM").@DES})
    End Sub

    ' btn_CRF: the carousel competitions with matches today; a click shows the matches, Generar writes the CRF.
    <Fact>
    Public Sub Carrusel_CRF_de_los_partidos_del_dia()
        Dim frm = Menu()
        IO.File.Delete("/Drasara/Flash/30004/CRR_30004.Xml")
        Responder(Of frmXml_Compe)(Sub() frm.btn_CRF.PerformClick(),
            Sub(f)
                Clic(f.dgvTrans, Fila(f.dgvTrans, "Maquina", UCase(Environment.MachineName)))
                Clic(f.dgvCom, Fila(f.dgvCom, COL_COM_IDCOM, 30004), COL_COM_COM)
                Assert.Contains("FICHEROS GENERADOS", Mensajes(Sub() f.btnXml.PerformClick()))
            End Sub)
        Dim par = XDocument.Load("/Drasara/Flash/30004/CRR_30004.Xml").Root.Element("Carrusel").Element("PAR")
        Assert.Equal({"Cinca UD", "Jugador 3-09"}, {par.@NBL, par.Element("ACC").@NB})
    End Sub

    ' COM=0 is the quiniela in force (idTipoCompe 10, idEstado 0), JOR=0 its round in play.
    <Fact>
    Public Sub Quiniela_QUC_y_QUJ_de_la_quiniela_en_vigor()
        Dim frm = Menu()
        Dim sQui = Format(CInt(Valor("SELECT idCompe FROM Competiciones WHERE idTipoCompe = 10 AND idEstado = 0")), "00000")
        IO.File.Delete("/Drasara/Flash/" & sQui & "/QUC_" & sQui & ".Xml")
        Dim txt = Responder(Of FrmTransmisor)(Sub() frm.btn_QUI.PerformClick(), AddressOf Elegir_Transmisor)
        Assert.Contains("FICHEROS GENERADOS", txt)
        Assert.True(IO.File.Exists("/Drasara/Flash/" & sQui & "/QUC_" & sQui & ".Xml"))
    End Sub

    ' End of season of the motor championship (CMP, then CMJ for sport 11) and the league's scorers (DCG).
    <Fact>
    Public Sub Fin_de_temporada_CMJ_y_goleadores_DCG()
        Dim frm = Menu()
        Responder(Of frmXml_Compe)(Sub() frm.btn_CMP.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30002)
                Mensajes(Sub() f.btnXml.PerformClick())
                Assert.Equal({"CMP", "CMJ"}, Enumerable.Range(1, 2).Select(Function(i) CStr(f.dgvXml.Item(1, i).Value)))
                Assert.DoesNotContain("ERROR", Enumerable.Range(1, 2).Select(Function(i) CStr(f.dgvXml.Item(3, i).Value)))
            End Sub)
        Assert.Contains("ID=""101""", IO.File.ReadAllText("/Drasara/Flash/30002/CMJ_30002.Xml"))
        Responder(Of frmXml_Compe)(Sub() frm.btn_DCG.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30001)
                Mensajes(Sub() f.btnXml.PerformClick())
            End Sub)
        Dim jug = XDocument.Load("/Drasara/Flash/30001/DCG_30001.Xml").Root.Element("Goleadores").Elements("JUG")
        Assert.Equal({"Jugador 1-09|2|1", "Jugador 1-10|1|2", "Jugador 2-09|1|2", "Jugador 3-09|1|2"}, jug.Select(Function(j) j.@NB & "|" & j.@GOL & "|" & j.@PUE))
    End Sub

    ' In mode 1, the automatic POP (line-ups) and PRF (preview) files of a match with complete line-ups.
    <Fact>
    Public Sub Partido_genera_POP_y_PRF()
        Dim frm = Menu()
        Responder(Of frmXml_Compe)(Sub() frm.btn_POP_PRF.PerformClick(),
            Sub(f)
                Marcar_Competicion(f, 30001)
                Responder(Of frmXml_Compe_Partidos)(Sub() Clic(f.dgvCom, Fila(f.dgvCom, COL_COM_IDCOM, 30001), COL_COM_COM),
                    Sub(p)
                        Clic(p.dgvPar, 1, p.dgvPar.Columns("chkPar").Index)
                        Assert.Contains("XML GENERADOS", Mensajes(Sub() p.btnAuto.PerformClick()))
                        ' After the automatic run the round picked next is shown (phase 1, round 3).
                        p.cbFases.SelectedIndex = Enumerable.Range(0, p.cbFases.Items.Count).First(Function(i) p.cbFases.Items(i).Indice = 1)
                        p.cbJornadas.SelectedIndex = 2
                        Assert.Equal({"5", "6"}, Enumerable.Range(0, p.dgvPar.RowCount).Select(Function(i) CStr(p.dgvPar.Item("idCal", i).Value)))
                    End Sub)
            End Sub)
        Dim pop = XDocument.Load("/Drasara/Flash/30001/POP_30001_02_01_30013_30014.Xml").Root
        Assert.Equal({"Cinca UD", "442", "FF0000"}, {pop.Element("EquipoLocal").@Nb, pop.Element("EquipoLocal").@ST, pop.Element("EquipoLocal").@EC1})
        Assert.Equal(11, pop.Element("EquipoVisitante").Elements("Jugador").Count(Function(j) j.@TIT = "1"))
        Assert.Contains("Deba CD", IO.File.ReadAllText("/Drasara/Flash/30001/PRF_30001_8.Xml"))
    End Sub

    ' In mode 1, the competitions of all (TCM) and of a client (TC1), and of a list (CCO).
    <Fact>
    Public Sub Clientes_TCM_TC1_y_listas_CCO()
        Dim frm = Menu()
        IO.File.Delete("/Drasara/Flash/09999/TC1_09999_30002.Xml")
        Responder(Of frmXml_Clientes_TCM)(Sub() frm.btn_TCM.PerformClick(),
            Sub(c)
                Clic(c.dgvCLI, Fila(c.dgvCLI, "idCliente", 30001), c.dgvCLI.Columns("chkCLI").Index)
                Clic(c.dgvCLI, Fila(c.dgvCLI, "idCliente", 30002), c.dgvCLI.Columns("chkCLI").Index)
                Responder(Of FrmTransmisor)(Sub() c.btnXml_TC1.PerformClick(), AddressOf Elegir_Transmisor)
                Responder(Of FrmTransmisor)(Sub() c.btnXml_TCM.PerformClick(), AddressOf Elegir_Transmisor)
            End Sub)
        Responder(Of FrmXml_CCO)(Sub() frm.btn_CCO.PerformClick(),
            Sub(c)
                c.Lst1.SetItemChecked(Enumerable.Range(0, c.Lst1.Items.Count).First(Function(i) c.Lst1.Items(i).Indice = 30001), True)
                Responder(Of FrmTransmisor)(Sub() c.btnXml.PerformClick(), AddressOf Elegir_Transmisor)
            End Sub)
        Dim tc1 = XDocument.Load("/Drasara/Flash/09999/TC1_09999_30001.Xml").Root.Element("ListaCompeticiones").Elements("Competicion")
        Assert.Equal({"30001"}, tc1.Select(Function(c) c.@ID))
        Assert.Equal("30003", XDocument.Load("/Drasara/Flash/09999/TC1_09999_30002.Xml").Root.Element("ListaCompeticiones").Element("Competicion").@ID)
        Assert.Contains("Des=""Liga NORDABEX""", IO.File.ReadAllText("/Drasara/Flash/09999/TCM_09999.Xml"))
        Assert.Contains("Liga NORDABEX", IO.File.ReadAllText("/Drasara/Flash/09999/CCO_09999_30001.Xml"))
    End Sub

    ' An old season of a league without phases (type 1) offers its rounds; the CSF of the chosen one is written.
    <Fact>
    Public Sub Temporada_anterior_CSF_de_la_jornada_elegida()
        Dim frm = Menu()
        IO.File.Delete("/Drasara/Flash/30003/CSF_30003.Xml")
        Sql("REPLACE INTO CompeticionesUID (idCompeUnico, nbCompe, idDeporte) VALUES (30003, 'Liga Londres NORDABEX', 1)")
        Sql("UPDATE Competiciones SET idCompeUnico = 30003 WHERE idCompe = 30003")
        Try
            Responder(Of FrmXml_Antiguos)(Sub() frm.Btn_XAN.PerformClick(),
                Sub(a)
                    a.CbDep.SelectedIndex = Enumerable.Range(0, a.CbDep.Items.Count).First(Function(i) a.CbDep.Items(i).Indice = 1)
                    a.CbCompe.SelectedIndex = Enumerable.Range(0, a.CbCompe.Items.Count).First(Function(i) a.CbCompe.Items(i).Indice = 30003)
                    a.cbTemp.SelectedIndex = 0
                    a.cbPro.SelectedIndex = 1   'CSF
                    a.cbX2.SelectedIndex = 0
                    Assert.Contains("Fin de proceso", Mensajes(Sub() a.Btn_Aceptar.PerformClick()))
                    a.cbPro.SelectedIndex = 4   'OCF: its table list replaces the rounds, none is chosen yet
                    Assert.False(a.Btn_Aceptar.Enabled)
                End Sub)
        Finally
            Sql("UPDATE Competiciones SET idCompeUnico = 0 WHERE idCompe = 30003")
            Sql("DELETE FROM CompeticionesUID WHERE idCompeUnico = 30003")
        End Try
        Assert.Contains("NB=""Arga CF""", IO.File.ReadAllText("/Drasara/Flash/30003/CSF_30003.Xml"))
    End Sub

    ' In mode 2, the client list, the competition lists and an old season's calendar.
    <Fact>
    Public Sub Clientes_listas_y_temporadas_anteriores()
        Dim frm = Menu()
        iOpcionPrograma = 2
        Sql("DELETE FROM Envios_Resultados WHERE Programa = 'OE_XMLTOOL'")
        Sql("DELETE FROM EnviosPendientes WHERE idCompe = 30001")
        Responder(Of frmXml_Clientes_TCM)(Sub() frm.btn_TCM.PerformClick(),
            Sub(c)
                Clic(c.dgvCLI, Fila(c.dgvCLI, "idCliente", 30001), c.dgvCLI.Columns("chkCLI").Index)
                Mensajes(Sub() c.btnXml_TC1.PerformClick())
            End Sub)
        Responder(Of FrmXml_CCO)(Sub() frm.btn_CCO.PerformClick(),
            Sub(c)
                c.Lst1.SetItemChecked(Enumerable.Range(0, c.Lst1.Items.Count).First(Function(i) c.Lst1.Items(i).Indice = 30001), True)
                Mensajes(Sub() c.btnXml.PerformClick())
            End Sub)
        Responder(Of FrmXml_Antiguos)(Sub() frm.Btn_XAN.PerformClick(),
            Sub(a)
                a.CbDep.SelectedIndex = Enumerable.Range(0, a.CbDep.Items.Count).First(Function(i) a.CbDep.Items(i).Indice = 1)
                a.CbCompe.SelectedIndex = Enumerable.Range(0, a.CbCompe.Items.Count).First(Function(i) a.CbCompe.Items(i).Indice = 30000)
                a.cbTemp.SelectedIndex = 0
                a.cbPro.SelectedIndex = 0
                Mensajes(Sub() a.Btn_Aceptar.PerformClick())
            End Sub)
        Assert.Equal("TC1 COM=9999&CLI=30001|CCO COM=9999&LISTA=30001&DES=Ligas NORDABEX",
                     CStr(Valor("SELECT GROUP_CONCAT(TipoEnvio, ' ', Servicio ORDER BY idEnvio SEPARATOR '|') FROM Envios_Resultados WHERE Programa = 'OE_XMLTOOL'")))
        Assert.Equal("CAL", CStr(Valor("SELECT GROUP_CONCAT(Siglas) FROM EnviosPendientes WHERE idCompe = 30001")))
    End Sub
End Class
