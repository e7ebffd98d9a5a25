Imports OE_CALENDARIOS

Public Class CalendarioTests

    Private Function Cal(sWhere As String) As Object
        Return Valor("SELECT " & sWhere)
    End Function

    <Fact>
    Public Sub ArrancaConLaLineaDelMenuYCargaLaCompeticionElegida()
        Dim frm = Elegir(14001)
        Assert.Equal(99, Nivel_Usuario)
        Assert.Equal("c:", Unidad_Servidor)
        Assert.Equal("14001", frm.txtIdCompe.Text)
        Assert.Equal(2, frmCal_CALEND.dgvPartidos.RowCount)     'la primera jornada
        Assert.True(frm.menuFrmUTILID.Enabled)
        chkTodas.Checked = True                                'sólo las finalizadas
        Assert.DoesNotContain(frm.dgvCompe.Rows.Cast(Of DataGridViewRow)(), Function(r) r.Cells("idCompe").Value = 14001)
        chkTodas.Checked = False
    End Sub

    <Fact>
    Public Sub ElCalendarioGrabaLaHoraEditadaYSuFechaUTC()
        Elegir(14001)
        CType(frmCal_CALEND.dgvPartidos.DataSource, DataTable).Rows(0)("Hora") = "1930"
        Responder(Sub() frmCal_CALEND.btnGrabar.PerformClick())
        Assert.Equal("1930", Cal("Hora FROM Calendario WHERE idCompe = 14001 AND idCal = 1"))
        Assert.StartsWith("2025-08-2", Cal("FechaUTC FROM Calendario WHERE idCompe = 14001 AND idCal = 1"))
    End Sub

    <Fact>
    Public Sub GeneraElXmlDelCalendarioTrasElegirElTransmisor()
        Dim frm = Elegir(14001)
        Dim textos = Responder(Sub() frm.btnXml.PerformClick(),
                               Sub(f)
                                   Control(Of ComboBox)(f, "cbTra").SelectedItem = "c:"
                                   Aceptar(f)
                               End Sub)
        Assert.Contains(textos, Function(t) t.Contains("FICHEROS GENERADOS"))
        Assert.Contains("<PAR ID=""4"" COM=""14001""", IO.File.ReadAllText("c:\Drasara\Flash\14001\CNC_14001.Xml"))
    End Sub

    <Fact>
    Public Sub CambiaFechasYJornadasDeLosPartidosQueMuestra()
        Dim frm = Elegir(14001)
        Responder(Sub() frm.Util_CambiarFechas.PerformClick(),
                  Sub(f)
                      Control(Of DateTimePicker)(f, "dtpFecha").Value = New Date(2025, 9, 1)
                      Control(Of TextBox)(f, "txtHora").Text = "2100"
                      Aceptar(f)
                  End Sub)
        Assert.Equal(2L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001 AND Fecha = '20250901' AND Hora = '2100'"))
        Responder(Sub() frm.Util_CambiarJornada.PerformClick(), Sub(f)
                                                                   Control(Of TextBox)(f, "txtJornada").Text = "5"
                                                                   Aceptar(f)
                                                               End Sub)
        Assert.Equal(2L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001 AND Jornada = 5"))
        'La vuelta de la jornada que se ve: local y visitante cambiados; a una jornada con partidos, no
        Dim textos = Responder(Sub() frm.Util_JornadaVuelta.PerformClick(), Sub(f)
                                                                               Control(Of TextBox)(f, "txtJornada").Text = "2"
                                                                               Aceptar(f)
                                                                               f.Close()
                                                                           End Sub)
        Assert.Contains(textos, Function(t) t.Contains("YA TIENE PARTIDOS"))
        Responder(Sub() frm.Util_JornadaVuelta.PerformClick(), Sub(f)
                                                                  Control(Of TextBox)(f, "txtJornada").Text = "6"
                                                                  Aceptar(f)
                                                              End Sub)
        Assert.Equal(1L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001 AND Jornada = 6 AND idLoc = 14101 AND idVis = 14104"))
        Responder(Sub() frm.CambiarJornadaEditandoFlexToolStripMenuItem.PerformClick(),
                  Sub(f)
                      CType(Control(Of DataGridView)(f, "dgvCambio").DataSource, DataTable).Rows(0)("Jornada") = 7
                      Aceptar(f)
                  End Sub)
        Assert.Equal(1L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001 AND Jornada = 7"))
    End Sub

    <Fact>
    Public Sub PoneFechasPorJornadaYLasCopiaDeOtroCalendario()
        Dim frm = Elegir(14001)
        Responder(Sub() frm.Util_CambiarFechasJornadasCompleta.PerformClick(),
                  Sub(f)
                      Control(Of ComboBox)(f, "cbOrigen").SelectedIndex = 1     'Jornada 2
                      Control(Of DateTimePicker)(f, "dtpFecha").Value = New Date(2025, 10, 5)
                      Aceptar(f)
                  End Sub)
        Assert.Equal(2L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001 AND Jornada = 2 AND Fecha = '20251005'"))
        'Duplicar (menú sólo de voleibol) en 14003 y copiar a 14003 las fechas de 14001
        Dim copiar As New frmCalendario_COPIAR
        Responder(Sub() copiar.ShowDialog(), Sub(f)
                                                                             Dim cb = Control(Of ComboBox)(f, "cbDestino")
                                                                             cb.SelectedItem = cb.Items.Cast(Of Object)().First(Function(i) i.indice = 14003)
                                                                             Aceptar(f)
                                                                         End Sub)
        Assert.Equal(4L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14003 AND idEstado = 0"))
        Assert.False(frm.Util_DuplicarCalendario.Enabled)
        Sql("UPDATE Calendario SET Fecha = '20200101' WHERE idCompe = 14003")
        Elegir(14003, 1, False)
        Responder(Sub() frm.Util_CopiarFechasDeUnCalendarioAOtro.PerformClick(),
                  Sub(f)
                      Dim cb = Control(Of ComboBox)(f, "cbOrigen")
                      cb.SelectedItem = cb.Items.Cast(Of Object)().First(Function(i) i.indice = 14001)
                      Aceptar(f)
                  End Sub)
        Assert.Equal("20250824", Cal("Fecha FROM Calendario WHERE idCompe = 14003 AND idCal = 1"))
        Assert.Equal("20251005", Cal("Fecha FROM Calendario WHERE idCompe = 14003 AND idCal = 4"))
    End Sub

    <Fact>
    Public Sub CreaElCalendarioModeloConSusEquipos()
        Dim frm = Elegir(14002)
        Responder(Sub() frm.Util_CrearCalendarioModelo.PerformClick(), Sub(f)
                                                                          Control(Of DateTimePicker)(f, "dtpInicio").Value = New Date(2025, 8, 17)
                                                                          Aceptar(f)
                                                                      End Sub)
        Assert.Equal(12L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14002"))
        Assert.Equal("20250921", Cal("MAX(Fecha) FROM Calendario WHERE idCompe = 14002"))
        Assert.Equal(0L, Cal("COUNT(*) FROM (SELECT Jornada, E FROM (SELECT Jornada, idLoc E FROM Calendario WHERE idCompe = 14002 UNION ALL SELECT Jornada, idVis FROM Calendario WHERE idCompe = 14002) X GROUP BY Jornada, E HAVING COUNT(*) > 1) Y"))
    End Sub

    <Fact>
    Public Sub LaLigaImparEnfrentaACadaParUnaVezYDescansaUnoPorJornada()
        Dim pares = frmCalendario_MODELOS.Emparejar_Liga(5, False)
        Assert.Equal(10, pares.Count)
        Assert.Equal(10, pares.Select(Function(p) Math.Min(p(1), p(2)) * 10 + Math.Max(p(1), p(2))).Distinct().Count())
        Assert.All(pares.GroupBy(Function(p) p(0)), Sub(g) Assert.Equal(2, g.Count()))
        Assert.Equal(20, frmCalendario_MODELOS.Emparejar_Liga(5, True).Count)
    End Sub

    <Fact>
    Public Sub CambiaUnEquipoPorOtroYRenombraUnGrupo()
        Dim frm = Elegir(14001)
        Responder(Sub() frm.Util_CambiarEquipoPorOtro.PerformClick(), Sub(f)
                                                                         Control(Of TextBox)(f, "txtIdViejo").Text = "14104"
                                                                         Control(Of TextBox)(f, "txtIdNuevo").Text = "14105"
                                                                         Aceptar(f)
                                                                     End Sub)
        Assert.Equal(2L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001 AND (idLoc = 14105 AND nbLoc = 'Club Nuevo' OR idVis = 14105)"))
        Responder(Sub() frm.CambiarNombreDeGrupoToolStripMenuItem.PerformClick(), Sub(f)
                                                                                      Control(Of ComboBox)(f, "cbGrupo").SelectedIndex = 0
                                                                                      Control(Of TextBox)(f, "txtNuevo").Text = "B"
                                                                                      Aceptar(f)
                                                                                  End Sub)
        Assert.Equal(4L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001 AND Grupo = 'B'"))
    End Sub

    <Fact>
    Public Sub CreaLasFechasDeUnRankingCadaSieteDias()
        Dim frm = Elegir(14006, 12)
        Dim crear = Function() Responder(Sub() frm.CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem.PerformClick(),
                  Sub(f)
                      f.Refresh()
                      Dim cb = Control(Of ComboBox)(f, "cbRkg")
                      cb.SelectedItem = cb.Items.Cast(Of Object)().First(Function(i) i.indice = 14006)
                      Control(Of DateTimePicker)(f, "DateTimePicker1").Value = New Date(2026, 1, 5)
                      Aceptar(f, "Button1")
                      f.Close()
                  End Sub)
        Sql("DELETE FROM Calendario WHERE idCompe = 14006")           'un ranking aún sin jornadas: el aviso, ninguna fecha
        Assert.Contains(crear(), Function(t) t.Contains("nos existen registros"))
        Assert.Equal(0L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14006"))
        Elegir(14006, 12)
        crear()
        Assert.Equal(52L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14006 AND Fecha LIKE '2026%'"))
    End Sub

    <Fact>
    Public Sub CalculaFechaNBARenumeraJornadasYPoneFechaUTC()
        Dim frm = Elegir(14004)
        Responder(Sub() frm.Util_CalcularFechaNBA.PerformClick())
        Assert.Equal("2025-10-21T21:30:00-04:00:00", Cal("FechaNBA FROM Calendario WHERE idCompe = 14004 AND idCal = 1"))
        Responder(Sub() frm.Util_RenumerarJornadas.PerformClick())
        Assert.Equal("1,1,2", Cal("GROUP_CONCAT(Jornada ORDER BY idCal) FROM Calendario WHERE idCompe = 14004"))
        Responder(Sub() frm.Util_CalcularFechaUTC.PerformClick())
        Assert.Equal(0L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14004 AND FechaUTC NOT LIKE '2025-10-2_T__:__:00'"))
    End Sub

    <Fact>
    Public Sub ActualizaNombresEstadiosYPaisesDeTenistas()
        Dim frm = Elegir(14001)
        Responder(Sub() frm.Util_ActualizarNombres.PerformClick())
        Responder(Sub() frm.Util_ActualizarEstadios.PerformClick())
        Assert.Equal("Atlético Norte|ESP|14001", Cal("CONCAT(nbLoc,'|',PaisLoc,'|',idEstadio) FROM Calendario WHERE idCompe = 14001 AND idCal = 1"))
        Assert.Equal("Racing Oeste|POR|0", Cal("CONCAT(nbLoc,'|',PaisLoc,'|',idEstadio) FROM Calendario WHERE idCompe = 14001 AND idCal = 4"))
        frm = Elegir(14005, 12)
        Responder(Sub() frm.ActualizarPaiesJugadoresTenisToolStripMenuItem.PerformClick())
        Assert.Equal("ESP|SUI", Cal("CONCAT(PaisLoc,'|',PaisVis) FROM Calendario WHERE idCompe = 14005 AND idCal = 1"))
    End Sub

    <Fact>
    Public Sub PoneElDirectoATodoOAUnaJornadaYLoApuntaEnElLog()
        Dim frm = Elegir(14001)
        Dim log = "c:\Drasara\Log\DrasaraCalendario.log"     'donde lo escribe el programa
        Sql("UPDATE Calendario SET idEstado = 7 WHERE idCompe = 14001 AND idCal = 4")
        Responder(Sub() frm.Util_CambiarDirectoSIGECA.PerformClick())
        Assert.Equal("1,1,1,0", Cal("GROUP_CONCAT(GSDirecto ORDER BY idCal) FROM Calendario WHERE idCompe = 14001"))
        Assert.EndsWith("-DIRECTO=SI GARBETO-14001", IO.File.ReadAllLines(log).Last())
        frmCal_CALEND.cbJornadas.SelectedIndex = -1
        Assert.Contains(Responder(Sub() frm.Util_CambiarDirectoNARRA_JOR.PerformClick()), Function(t) t.Contains("DEBES DE ELEGIR UNA JORANDA"))
        frmCal_CALEND.cbJornadas.SelectedIndex = 0
        Responder(Sub() frm.Util_CambiarDirectoNARRA_JOR.PerformClick())
        Assert.Equal("3,3,1,0", Cal("GROUP_CONCAT(GSDirecto ORDER BY idCal) FROM Calendario WHERE idCompe = 14001"))
    End Sub

    <Fact>
    Public Sub PoneLaTelevisionALaJornadaYAlEquipoLocal()
        Dim frm = Elegir(14001)
        Assert.Contains(Responder(Sub() frm.Util_CambiarTV_CANALPLUS.PerformClick()), Function(t) t.Contains("Hay que seleccionar una televisión"))
        Sql("UPDATE Calendario SET idTV = 14002 WHERE idCompe = 14001 AND idCal = 2")
        frmCal_CALEND.cbTV.SelectedItem = frmCal_CALEND.cbTV.Items.Cast(Of Object)().First(Function(i) i.indice = 14001)
        Responder(Sub() frm.Util_CambiarTV_CANALPLUS.PerformClick())
        Assert.Equal("14001,14002,0,0", Cal("GROUP_CONCAT(idTV ORDER BY idCal) FROM Calendario WHERE idCompe = 14001"))
        frmCal_CALEND.cbDirecto.SelectedIndex = 2
        frmCal_CALEND.txtCodLoc.Text = "14104"
        Responder(Sub() frm.TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem.PerformClick())
        Assert.Equal("0,2,0,2|14001,14002,0,14001", Cal("CONCAT(GROUP_CONCAT(GSDirecto ORDER BY idCal),'|',GROUP_CONCAT(idTV ORDER BY idCal)) FROM Calendario WHERE idCompe = 14001"))
    End Sub

    <Fact>
    Public Sub BorraLasHorasDeTodosODeUnEquipo()
        Dim frm = Elegir(14001)
        Sql("UPDATE Calendario SET FechaUTC = '2025-08-24T16:00:00' WHERE idCompe = 14001")
        frm.CambiarHoraTodosPartidosSinComenzar(14101)
        Assert.Equal(",2000,1800,|2025-08-24", Cal("CONCAT(GROUP_CONCAT(Hora ORDER BY idCal),'|',MIN(FechaUTC)) FROM Calendario WHERE idCompe = 14001"))
        Responder(Sub() frm.Util_BorrarHoraDePartidos.PerformClick())
        Assert.Equal(0L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001 AND (Hora <> '' OR FechaUTC LIKE '%T%')"))
    End Sub

    <Fact>
    Public Sub AplazaYDesaplazaLosPartidosSinComenzar()
        Dim frm = Elegir(14001)
        Sql("UPDATE Calendario SET idEstado = 7 WHERE idCompe = 14001 AND idCal = 4")
        Responder(Sub() frm.AplazarTodosLosPartidosSinComenzarToolStripMenuItem.PerformClick())
        Assert.Equal("9,9,9,7", Cal("GROUP_CONCAT(idEstado ORDER BY idCal) FROM Calendario WHERE idCompe = 14001"))
        Assert.Contains("CAMBIO DE ESTADO = 9", Cal("usrModif FROM Calendario WHERE idCompe = 14001 AND idCal = 1"))
        frmCal_CALEND.cbJornadas.SelectedIndex = 0
        Responder(Sub() frm.SoloUnaJornadaToolStripMenuItem.PerformClick())
        Assert.Equal("0,0,9,7", Cal("GROUP_CONCAT(idEstado ORDER BY idCal) FROM Calendario WHERE idCompe = 14001"))
    End Sub

    <Fact>
    Public Sub CompruebaElCuadroYBorraUnaFase()
        Dim frm = Elegir(14005, 12)
        Dim textos = Responder(Sub() frm.Util_ComprobarCuadroTenis.PerformClick())
        Assert.Contains(textos, Function(t) t.Contains("EL CUADRO TIENE 1 ERRORES"))
        Assert.Contains("14201", OE_CALENDARIOS.My.MyProject.Forms.frmCalendario_CUADRO.lstErrores.Items(0).ToString())
        frmCal_CALEND.cbFases.SelectedIndex = -1
        Assert.Contains(Responder(Sub() frm.EliminarUnaFaseToolStripMenuItem.PerformClick()), Function(t) t.Contains("HAY QUE SELECCIONAR UNA FASE"))
        frmCal_CALEND.cbFases.SelectedIndex = frmCal_CALEND.cbFases.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.indice = 2)
        Responder(Sub() frm.EliminarUnaFaseToolStripMenuItem.PerformClick())
        Assert.Equal("1", Cal("GROUP_CONCAT(CodFase) FROM Calendario WHERE idCompe = 14005"))
    End Sub

    <Fact>
    Public Sub SoloElAdministradorBorraUnCalendarioConResultados()
        Dim frm = Elegir(14001)
        Sql("UPDATE Calendario SET idEstado = 7 WHERE idCompe = 14001 AND idCal = 1")
        Sql("INSERT INTO Clasificacion (idCompe) VALUES (14001)")
        Nivel_Usuario = 1
        Assert.Contains(Responder(Sub() frm.Util_BorrarCalendario.PerformClick()), Function(t) t.Contains("NO SE PUEDE BORRAR"))
        Assert.Equal(4L, Cal("COUNT(*) FROM Calendario WHERE idCompe = 14001"))
        Nivel_Usuario = 99
        Assert.Equal(4, Responder(Sub() frm.Util_BorrarCalendario.PerformClick()).Count)
        Assert.Equal(0L, Cal("(SELECT COUNT(*) FROM Calendario WHERE idCompe = 14001) + (SELECT COUNT(*) FROM Clasificacion WHERE idCompe = 14001)"))
    End Sub

    <Fact>
    Public Sub LosPaisesDeTenistasNoCambianLosPartidosQueYaTienenPais()
        Dim frm = Elegir(14005, 12)
        Sql("INSERT INTO Calendario (idCompe, idCal, idLoc, idVis, PaisLoc, PaisVis) VALUES (14004, 8510001, 14201, 14202, 'ARG', 'BRA')")
        Try
            Responder(Sub() frm.ActualizarPaiesJugadoresTenisToolStripMenuItem.PerformClick())
            Assert.Equal("ARG|BRA", Cal("CONCAT(PaisLoc,'|',PaisVis) FROM Calendario WHERE idCompe = 14004 AND idCal = 8510001"))
        Finally
            Sql("DELETE FROM Calendario WHERE idCompe = 14004 AND idCal = 8510001")
        End Try
    End Sub

    <Fact>
    Public Sub ActualizaLosPaisesDeUnaCompeticionDePadel()
        Sql("INSERT INTO Competiciones (idCompe, nbCompe, idDeporte, idEstado, idCompeUnico, idTipoCompe) VALUES (10120001, 'CAL Padel 14', 72, 0, 10120001, 2)")
        Sql("INSERT INTO Jugadores (idJugador, Pais) VALUES (10120001, 'ARG'), (10120002, 'BRA')")
        Sql("INSERT INTO Calendario (idCompe, idCal, CodFase, Jornada, idLoc, idVis, PaisLoc, PaisVis) VALUES (10120001, 1, 1, 1, 10120001, 10120002, '', 'ZZZ')")
        Try
            Dim frm = Elegir(10120001, 72)
            Responder(Sub() frm.ActualizarPaiesJugadoresTenisToolStripMenuItem.PerformClick())
            Assert.Equal("ARG|BRA", Cal("CONCAT(PaisLoc,'|',PaisVis) FROM Calendario WHERE idCompe = 10120001 AND idCal = 1"))
        Finally
            Sql("DELETE FROM Calendario WHERE idCompe = 10120001")
            Sql("DELETE FROM Competiciones WHERE idCompe = 10120001")
            Sql("DELETE FROM Jugadores WHERE idJugador IN (10120001, 10120002)")
        End Try
    End Sub

    <Fact>
    Public Sub ActualizaLosNombresAunqueUnEquipoInscritoNoEsteEnEquipos()
        Dim frm = Elegir(14001)
        Sql("INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo) VALUES (14001, 8510001)")
        Try
            Responder(Sub() frm.Util_ActualizarNombres.PerformClick())
            Assert.Equal("Atlético Norte|ESP", Cal("CONCAT(nbLoc,'|',PaisLoc) FROM Calendario WHERE idCompe = 14001 AND idCal = 1"))
        Finally
            Sql("DELETE FROM EquiposTemporadas WHERE idCompe = 14001 AND idEquipo = 8510001")
        End Try
    End Sub

    <Fact>
    Public Sub BuscaLosPartidosDeUnEquipo()
        Dim frm = Elegir(14001)
        frm.menuFrmBUSCAR.PerformClick()
        Dim buscar = OE_CALENDARIOS.My.MyProject.Forms.frmCalendario_BUSCAR
        Assert.True(buscar.Visible)
        buscar.txtBuscar.Text = "Racing"
        buscar.btnBuscar.PerformClick()
        Assert.Equal(2, buscar.dgvBuscar.RowCount)
    End Sub

End Class
