Imports OE_MNTO_DRASARA_MYSQL

''' <summary>The jobs of OE_MNTO_DRASARA_MYSQL.exe, each from the menu the start opens, on the data of db/018.</summary>
Public Class MantenimientoTests

    <Fact>
    Public Sub Arranque_lee_la_linea_de_comandos_y_abre_MySQL()
        Dim frm = Recargar()
        Assert.True(bMySqlConnection)
        Assert.Equal("drasara", User_MySQL)
        Assert.Equal("C:", Unidad_Servidor)
        Assert.Equal(99, Nivel_Usuario)
        Assert.Equal("1", Nid_Usuario)
        Assert.True(frm.btnArreglos.Visible)
        Assert.Equal(Valor("SELECT nbConcepto FROM Conceptos WHERE idTipo = 4 AND idConcepto = 1"), Array_Deportes(1).sDes)
    End Sub

    ''' <summary>The competitions MDI: its children follow the sport, a closed competition is reopened, dates and
    ''' idCompeElvitra are assigned (frmCompeticiones_UTIL), the SDAPI list shows the open ones with opcResultados 5.</summary>
    <Fact>
    Public Sub Competiciones_deporte_utilidades_y_reapertura()
        Dim menu = Recargar()
        EnDialogo(Of frmCompeticiones)(menu.btnCompeticiones,
            Sub(mdi)
                Assert.Equal(5, mdi.MdiChildren.Length)
                mdi.menuCbFutbol.PerformClick()
                Assert.Equal(1, CodigoDeporte)
                Assert.True(Fila(frmCom_MNTO.dgvCompe, "idCompe", 18001) >= 0)
                Assert.True(mdi.mnuFrmTitulos.Enabled)

                mdi.menuFrmHIS.PerformClick()
                Assert.True(frmCom_HIS.Visible And Not frmCom_MNTO.Visible)
                Assert.True(Fila(frmCom_HIS.dgvCompe, "idCompeUnico", 18001) >= 0)

                Assert.Contains("DEBE SER NUMERICO", Responder(Sub() mdi.MnAbrirCompeticion.PerformClick(), "abc"))
                Assert.Contains("Competición abierta", Responder(Sub() mdi.MnAbrirCompeticion.PerformClick(), "18002"))
                Assert.Equal(0, Valor("SELECT idEstado FROM Competiciones WHERE idCompe = 18002"))

                EnDialogo(Of frmCompeticiones_UTIL)(mdi.Util_Asignar_Fechas,
                    Sub(utl)
                        Assert.False(utl.txtIdElvitra.Visible)
                        Elegir(utl.cbCompe, 18001)
                        Assert.Equal("20250817", utl.txtFechaIni.Text)
                        Assert.Equal("20260524", utl.txtFechaFin.Text)
                        utl.txtFechaFin.Text = "20250101"
                        Assert.Contains("ANTERIOR", Responder(Sub() utl.btnAceptar.PerformClick()))
                        utl.txtFechaFin.Text = "20260530"
                        Assert.Contains("MODIFICADA", Responder(Sub() utl.btnAceptar.PerformClick()))
                    End Sub)
                Assert.Equal("20250817-20260530", Valor("SELECT CONCAT(FechaInicio, '-', FechaFin) FROM Competiciones WHERE idCompe = 18001"))

                EnDialogo(Of frmCompeticiones_UTIL)(mdi.Util_idCompeElvitra,
                    Sub(utl)
                        Elegir(utl.cbCompe, 18003)
                        utl.txtIdElvitra.Text = "77"
                        Responder(Sub() utl.btnAceptar.PerformClick())
                    End Sub)
                Assert.Equal(77, Valor("SELECT idCompeElvitra FROM Competiciones WHERE idCompe = 18003"))

                EnDialogo(Of FrmCompeticionesLista)(mdi.MnListarCompeticionesSDAPI,
                    Sub(lst)
                        Assert.True(Fila(lst.DGV1, "idCompe", 18001) >= 0)
                        Assert.True(Fila(lst.DGV1, "idCompe", 18002) >= 0)
                        Assert.Equal(-1, Fila(lst.DGV1, "idCompe", 18003))
                    End Sub)
            End Sub)
    End Sub

    ''' <summary>The help text of a classification type, opened from the competitions maintenance.</summary>
    <Fact>
    Public Sub Ayuda_del_tipo_de_clasificacion_se_guarda()
        Dim menu = Recargar()
        EnDialogo(Of frmCompeticiones)(menu.btnCompeticiones,
            Sub(mdi)
                Clic(frmCom_MNTO.dgvCompe, Fila(frmCom_MNTO.dgvCompe, "idCompe", 18002))
                Assert.Equal(18002, frmCom_MNTO.cb_idTipoClasificacion.SelectedItem.indice)
                EnDialogo(Of frmCompeticiones_AYUDA)(frmCom_MNTO.btnAyuda,
                    Sub(ayu)
                        Assert.Equal("Pasa el ganador de la eliminatoria.", ayu.RichTextBox.Text)
                        ayu.RichTextBox.Text = "Ida y vuelta."
                        Assert.Contains("DOCUMENTACIÓN MODIFICADA", Responder(Sub() ayu.btnAceptar.PerformClick()))
                    End Sub)
            End Sub)
        Assert.Equal("Ida y vuelta.", Valor("SELECT descripcion FROM Conceptos WHERE idTipo = 10 AND idConcepto = 18002"))
    End Sub

    ''' <summary>Referees: add, duplicate name refused, modify from the grid, delete logged in HistoricoCambios.</summary>
    <Fact>
    Public Sub Arbitros_alta_modificacion_y_baja()
        Dim menu = Recargar()
        EnDialogo(Of frmArbitros)(menu.btnArbitros,
            Sub(mdi)
                Dim arb = CType(mdi.MdiChildren(0), frmArbitros_MNTO)
                Assert.True(Fila(arb.dgvMnto, "idArbitro", 18001) >= 0)
                arb.txt_nbArbitro.Text = "Pérez López" : arb.txt_ncArbitro.Text = "Otro" : Elegir(arb.cb_Pais, "ESP")
                Elegir(arb.cb_Division, 18002) : arb.txt_idArbitroElvitra.Text = "9"
                Assert.Contains("MISMO NOMBRE ID = 18001", Responder(Sub() arb.btnAceptar.PerformClick()))
                arb.txt_nbArbitro.Text = "Gómez" : arb.txt_ncArbitro.Text = "Luis Gómez"
                arb.cb_Provincia.SelectedIndex = arb.cb_Provincia.FindStringExact("Sevilla") : arb.txt_FechaNac.Text = "02-03-1985"
                Assert.Contains("DADO DE ALTA", Responder(Sub() arb.btnAceptar.PerformClick()))
                Assert.Equal("ESP Sevilla 19850302 18002 1", Valor("SELECT CONCAT_WS(' ', Pais, Provincia, FechaNac, Division, idDeporte) FROM Arbitros WHERE nbArbitro = 'Gómez'"))

                Clic(arb.dgvMnto, Fila(arb.dgvMnto, "idArbitro", 18001))
                Assert.Equal("15-01-1980", arb.txt_FechaNac.Text)
                arb.txt_Colegio.Text = "Andaluz"
                Assert.Contains("MODIFICADO", Responder(Sub() arb.btnModificar.PerformClick()))
                Assert.Equal("Andaluz", Valor("SELECT Colegio FROM Arbitros WHERE idArbitro = 18001"))

                Clic(arb.dgvMnto, Fila(arb.dgvMnto, "nbArbitro", "Gómez"))
                Responder(Sub() arb.btnEliminar.PerformClick())
            End Sub)
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Arbitros WHERE nbArbitro = 'Gómez'"))
        Assert.Equal("** BAJA **", Valor("SELECT Valor FROM HistoricoCambios WHERE Tabla = 'Arbitros' ORDER BY id DESC LIMIT 1"))
    End Sub

    ''' <summary>TV channels: a simple one with its services, a composite of two, the two-channel rule, delete.</summary>
    <Fact>
    Public Sub Televisiones_simple_compuesta_y_baja()
        Dim menu = Recargar()
        EnDialogo(Of frmTelevisiones)(menu.btnTelevisiones,
            Sub(mdi)
                Dim tv = CType(mdi.MdiChildren(0), frmTelevisiones_MNTO)
                tv.txtDes.Text = "Canal Tres" : tv.txtCor.Text = "C3" : Elegir(tv.cbCat, 2) : tv.txtSer.Text = "M06,CSF"
                Assert.False(tv.cbTipo.Enabled)
                Assert.Contains("AÑADIDA", Responder(Sub() tv.btnAceptar.PerformClick()))
                Dim id = Valor("SELECT idTV FROM Televisiones WHERE nbTV = 'Canal Tres'")
                Assert.Equal(",M06,CSF, ," & id & ",", Valor("SELECT CONCAT(Servicios, ' ', idsTelevisiones) FROM Televisiones WHERE idTV = " & id))

                tv.txtDes.Text = "Pack" : tv.txtCor.Text = "PK" : Elegir(tv.cbCat, 1) : Elegir(tv.cbTipo, 2)
                Clic(tv.dgvTVcom, Fila(tv.dgvTVcom, 1, 18001)) : tv.btnMas.PerformClick()
                Assert.Contains("AL MENOS DOS", Responder(Sub() tv.btnAceptar.PerformClick()))
                Clic(tv.dgvTVcom, Fila(tv.dgvTVcom, 1, 18002)) : tv.btnMas.PerformClick()
                Responder(Sub() tv.btnAceptar.PerformClick())
                Assert.Equal("2 ,18001,18002,", Valor("SELECT CONCAT(idTipo, ' ', idsTelevisiones) FROM Televisiones WHERE nbTV = 'Pack'"))

                Clic(tv.dgvTV, Fila(tv.dgvTV, 1, id))
                Assert.Equal("Canal Tres", tv.txtDes.Text)
                Assert.Equal("M06,CSF", tv.txtSer.Text)
                Responder(Sub() tv.btnEliminar.PerformClick())
                Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Televisiones WHERE idTV = " & id))
            End Sub)
    End Sub

    ''' <summary>A composite gets the services of its channels; the last channel of the grid is deleted and the fields cleared.</summary>
    <Fact>
    Public Sub Televisiones_compuesta_con_servicios_y_baja_de_la_ultima()
        Dim menu = Recargar()
        Try
            EnDialogo(Of frmTelevisiones)(menu.btnTelevisiones,
                Sub(mdi)
                    Dim tv = CType(mdi.MdiChildren(0), frmTelevisiones_MNTO)
                    tv.txtDes.Text = "Zona 018" : tv.txtCor.Text = "Z18" : Elegir(tv.cbCat, 1) : Elegir(tv.cbTipo, 2)
                    Clic(tv.dgvTVcom, Fila(tv.dgvTVcom, 1, 18001)) : tv.btnMas.PerformClick()
                    Clic(tv.dgvTVcom, Fila(tv.dgvTVcom, 1, 18002)) : tv.btnMas.PerformClick()
                    Assert.Contains("AÑADIDA", Responder(Sub() tv.btnAceptar.PerformClick()))
                    Assert.Equal(",M06,", Valor("SELECT Servicios FROM Televisiones WHERE nbTV = 'Zona 018'"))
                    Dim ultima = Fila(tv.dgvTV, 0, "Zona 018")
                    Assert.Equal(tv.dgvTV.RowCount - 1, ultima)
                    Clic(tv.dgvTV, ultima)
                    Assert.Contains("ELIMINADA", Responder(Sub() tv.btnEliminar.PerformClick()))
                    Assert.Equal("", tv.txtDes.Text)
                End Sub)
        Finally
            Sql("DELETE FROM Televisiones WHERE nbTV = 'Zona 018'")
        End Try
    End Sub

    ''' <summary>Copying services to the same client with the destination competition cleared asks for it.</summary>
    <Fact>
    Public Sub Servicios_copiar_al_mismo_cliente_sin_competicion_avisa()
        Dim menu = Recargar()
        EnDialogo(Of frmServicios)(menu.btnServicios,
            Sub(ser) EnDialogo(Of frmServicios_UTIL)(ser.btnCopiarServicios,
                Sub(u)
                    Elegir(u.cbCli, 18001) : Elegir(u.cbCliNew, 18001) : u.cbComNew.SelectedIndex = -1
                    Assert.Contains("COMPETICIÓN DESTINO", Responder(Sub() u.btnCopiarServicios.PerformClick()))
                End Sub))
    End Sub

    ''' <summary>Client services (frmServicios_UTIL from frmServicios): copy to another client (32), delete them
    ''' all (31), give a product to every competition of the client (33).</summary>
    <Fact>
    Public Sub Servicios_copiar_borrar_y_alta_masiva()
        Dim menu = Recargar()
        EnDialogo(Of frmServicios)(menu.btnServicios,
            Sub(ser)
                EnDialogo(Of frmServicios_UTIL)(ser.btnCopiarServicios,
                    Sub(u)
                        Assert.True(u.GroupBox2.Visible)
                        Elegir(u.cbCli, 18001) : Elegir(u.cbCom, 18001)
                        Assert.Equal(2, u.dgvSer.RowCount)
                        Elegir(u.cbCliNew, 18002)
                        Assert.Equal("Correo", u.cbTipoEnvioNew.Text)
                        Elegir(u.cbDepNew, 1) : Elegir(u.cbComNew, -99)
                        Assert.Contains("DADOS DE ALTA: 2", Responder(Sub() u.btnCopiarServicios.PerformClick()))
                    End Sub)
                Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Servicios WHERE idCliente = 18002 AND idCompe = 18001"))
                Assert.Equal("CSF", Valor("SELECT SiglasProducto FROM Servicios WHERE idCliente = 18002 AND idProducto = 18002"))

                EnDialogo(Of frmServicios_UTIL)(ser.btnBorrarServicios,
                    Sub(u)
                        Elegir(u.cbCli, 18002)
                        Assert.Equal(2, u.dgvSer.RowCount)
                        Assert.Contains("ELIMINADOS: 2", Responder(Sub() u.btnBorrarServicios.PerformClick()))
                    End Sub)
                Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Servicios WHERE idCliente = 18002"))

                EnDialogo(Of frmServicios_UTIL)(ser.btnAltaMasiva,
                    Sub(u)
                        Elegir(u.cbCli, 18001) : Elegir(u.cbPro, 18002)
                        Assert.Equal(2, u.dgvSer.RowCount)
                        Assert.Contains("SERVICIO CSF: 2", Responder(Sub() u.btnBorrarServicios.PerformClick()))
                    End Sub)
                Assert.Equal("CSF", Valor("SELECT SiglasProducto FROM Servicios WHERE idCompe = 18003 AND idCliente = 18001 AND idProducto = 18002"))
            End Sub)
    End Sub

    ''' <summary>The xml of a service are copied from \Drasara\Flash\NNNNN\ to c:\drasara\online\.</summary>
    <Fact>
    Public Sub Xml_de_Flash_se_copian_a_OnLine()
        Dim menu = Recargar()
        IO.Directory.CreateDirectory("/Drasara/Flash/18001")
        IO.File.WriteAllText("/Drasara/Flash/18001/CSF_18001.Xml", "<MIRARIX/>")
        IO.File.Delete("/Drasara/Online/CSF_18001.Xml")
        'Mono maps the backslashes of "c:\drasara\online\" but not the case of its folders
        If Not IO.Directory.Exists("/Drasara/online") Then Process.Start("ln", "-s Online /Drasara/online").WaitForExit()
        EnDialogo(Of frmServicios)(menu.btnServicios,
            Sub(ser) EnDialogo(Of frmServicios_UTIL)(ser.btnCopiarServicios,
                Sub(u)
                    Assert.Equal(1, u.Recorrer_Directorio_Flash("CSF", 18001, 0))
                    Assert.Equal(0, u.Recorrer_Directorio_Flash("NOT", 18001, 0))
                End Sub))
        Assert.True(IO.File.Exists("/Drasara/Online/CSF_18001.Xml"))
    End Sub
End Class
