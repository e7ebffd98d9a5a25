Imports DORBEREL

''' <summary>The masters and the payments screen opened from the menu, on the data of db/013.</summary>
Public Class MaestrosTests

    <Fact>
    Public Sub Colaborador_alta_con_IBAN_cambio_registrado_y_baja()
        Dim menu = Recargar()
        EnDialogo(Of frmColaboradores)(Sub() menu.btn_Colaboradores.PerformClick(),
            Sub(col)
                Elegir(col.cbCriterio, 3)
                col.txt_Nombre.Text = "Rosa"
                col.txt_Apellido1.Text = "Vidal"
                col.txt_Apellido2.Text = "Puig"
                col.txt_Nif.Text = "12345678A"
                Elegir(col.cb_Tipo, 1)
                col.txt_Movil.Text = "600000009"
                col.txt_Localidad.Text = "Sabadell"
                Elegir(col.cb_Provincia, 8)
                col.txt_CP.Text = "08203"
                col.txt_CCC_BAN.Text = "2100" : col.txt_CCC_OFI.Text = "0418" : col.txt_CCC_DC.Text = "45" : col.txt_CCC_CTA.Text = "0200051332"
                Assert.Contains("NIF DEL COLABORADOR INCORRECTO", Responder(Sub() col.btnAceptar.PerformClick()))
                col.txt_Nif.Text = "12345678Z"
                col.txt_CCC_DC.Text = "46"
                Assert.Contains("CUENTA DEL COLABORADOR INCORRECTA", Responder(Sub() col.btnCalcularIBAN.PerformClick()))
                col.txt_CCC_DC.Text = "45"
                col.btnCalcularIBAN.PerformClick()
                Assert.Equal("IBAN ES91 2100 0418 4502 0005 1332", col.txt_IBAN_papel.Text)
                Assert.Equal("CAIXESBBXXX", col.txt_BIC.Text)
                Assert.Contains("COLABORADOR DADO DE ALTA", Responder(Sub() col.btnAceptar.PerformClick()))
                Dim id = CInt(Valor("SELECT idColaborador FROM Agencia_Colaboradores WHERE NIF = '12345678Z' AND Nombre = 'Rosa' AND IBAN = 'ES9121000418450200051332' AND idProvincia = 8 AND Historico = 0"))

                Clic(col.dgvCOL, Fila(col.dgvCOL, "idColaborador", id))
                col.txt_Movil.Text = "611111111"
                Assert.Contains("COLABORADOR MODIFICADO", Responder(Sub() col.btnModificar.PerformClick()))
                Assert.Equal("611111111", Valor("SELECT Movil FROM Agencia_Colaboradores WHERE idColaborador = " & id))
                Assert.Equal("600000009", Valor("SELECT Valor FROM HistoricoCambios WHERE Tabla = 'Agencia_Colaboradores' AND Campo = 'Movil' AND idxTabla = 'idColaborador=" & id & "'"))

                Clic(col.dgvCOL, Fila(col.dgvCOL, "idColaborador", id))
                Responder(Sub() col.btnEliminar.PerformClick())
                Assert.Equal(1, Valor("SELECT Historico FROM Agencia_Colaboradores WHERE idColaborador = " & id))
            End Sub)
    End Sub

    <Fact>
    Public Sub Pagos_modificar_el_servicio_de_un_colaborador()
        Dim menu = Recargar()
        EnDialogo(Of frmPagosCobros)(Sub() Responder(Sub() menu.btn_PagosCobros.PerformClick()),
            Sub(pag)
                pag.txt_FechaDesde.Text = "05-2024"
                pag.txt_FechaHasta.Text = "05-2024"
                pag.btnBuscar.PerformClick()
                Clic(pag.dgvFac, Fila(pag.dgvFac, 1, 13001))
                Assert.Equal(1, pag.dgvDet.RowCount)
                Clic(pag.dgvDet, 0)
                pag.txt_PrecioServicio.Text = "45,00"
                pag.txt_Obser.Text = "revisado"
                Responder(Sub() pag.btnModificar.PerformClick())
            End Sub)
        Assert.Equal(45D, CDec(Valor("SELECT PrecioColab FROM Agencia_Planificacion WHERE Observaciones = 'revisado' AND idPlanificacion = 13001")))
    End Sub
    ''' <summary>Client master: add a client without and one with a monthly fee, each under its own id; deleting needs user level 99.</summary>
    <Fact>
    Public Sub Cliente_alta_y_borrado_solo_con_nivel_99()
        Dim menu = Recargar()
        EnDialogo(Of frmServicios_CLI)(Sub() menu.btn_Clientes.PerformClick(),
            Sub(cli)
                cli.txt_nbCliente.Text = "Club Oeste"          'sin pago mensual: la cuota vacía se graba 0
                Assert.Contains("CLIENTE DADO DE ALTA", Responder(Sub() cli.btnAceptar.PerformClick()))
                Assert.Equal(0D, CDec(Valor("SELECT PrecioFijo FROM Agencia_Clientes WHERE nbCliente = 'Club Oeste' AND FormaPago = 0")))
                cli.chk_FormaPago.Checked = True
                cli.txt_nbCliente.Text = "Club Este"
                Assert.Contains("IMPORTE DE PAGO MENSUAL", Responder(Sub() cli.btnAceptar.PerformClick()))
                cli.txt_PrecioFijo.Text = "50"
                Assert.Contains("CLIENTE DADO DE ALTA", Responder(Sub() cli.btnAceptar.PerformClick()))
                Dim id = Valor("SELECT idCliente FROM Agencia_Clientes WHERE nbCliente = 'Club Este' AND PrecioFijo = 50 AND FormaPago = 1")
                Assert.Equal(2L, Valor("SELECT COUNT(DISTINCT idCliente) FROM Agencia_Clientes WHERE (nbCliente = 'Club Oeste' AND PrecioFijo = 0) OR (nbCliente = 'Club Este' AND PrecioFijo = 50)"))
                Clic(cli.dgvCLI, Fila(cli.dgvCLI, "idCliente", id))
                cli.dgvCLI.CurrentCell = cli.dgvCLI.Item(0, Fila(cli.dgvCLI, "idCliente", id))
                Nivel_Usuario = 1
                Assert.Contains("OPCIÓN NO PERMITIDA", Responder(Sub() cli.btnEliminar.PerformClick()))
                Nivel_Usuario = 99
                Responder(Sub() cli.btnEliminar.PerformClick())
                Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Agencia_Clientes WHERE nbCliente = 'Club Este'"))
            End Sub)
    End Sub
End Class
