Imports DORBEREL

''' <summary>Billing and payments on the data of db/013 plus the row each case adds.</summary>
Public Class FacturacionArreglosTests

    ''' <summary>A service of a new date with no competition (idCompe/idCal 0) looks its own price up: it is paid.</summary>
    <Fact>
    Public Sub Servicio_sin_competicion_de_otra_fecha_se_paga()
        Dim menu = Recargar()
        Sql("INSERT INTO Agencia_Planificacion (idPlanificacion, idCliente, SiglasProducto, idTipoProducto, idColaborador, idColaboradorPago, nbLoc, Fecha, idEstado, chkPagar, PrecioColab, PorIRPF, FechaPago) " &
            "VALUES (13990, 13001, 'C', 1, 13003, 13003, 'Hotel Sol', '20240520', 7, 1, 30, 15, '202405')")
        EnDialogo(Of frmFacturacion)(Sub() menu.btn_Facturacion.PerformClick(),
            Sub(fac)
                Elegir(fac.cbTiposFAC, 202)
                fac.txt_FechaDesde.Text = "05-2024"
                fac.btnBuscar.PerformClick()
                Assert.Equal("*", fac.dgvFac.Item(15, Fila(fac.dgvFac, 2, "Hotel Sol - ")).Value)
                Elegir(fac.cbTiposFAC, 201)
                fac.btnBuscar.PerformClick()
                Assert.Equal("70,00", fac.dgvFac.Item(7, Fila(fac.dgvFac, "c16", 13003)).Value)
                Assert.Equal("Colaboradores: 3", fac.StatusStrip_COL.Text)
            End Sub)
        Sql("DELETE FROM Agencia_Planificacion WHERE idPlanificacion = 13990")
    End Sub

    ''' <summary>Kilometres with decimals, as typed in es-ES, are saved.</summary>
    <Fact>
    Public Sub Pagos_km_con_decimales_se_graban()
        Dim menu = Recargar()
        EnDialogo(Of frmPagosCobros)(Sub() Responder(Sub() menu.btn_PagosCobros.PerformClick()),
            Sub(pag)
                pag.txt_FechaDesde.Text = "05-2024"
                pag.txt_FechaHasta.Text = "05-2024"
                pag.btnBuscar.PerformClick()
                Clic(pag.dgvFac, Fila(pag.dgvFac, 1, 13001))
                Clic(pag.dgvDet, 0)
                pag.txt_Km.Text = "12,5"
                Responder(Sub() pag.btnModificar.PerformClick())
            End Sub)
        Assert.Equal(13, CInt(Valor("SELECT Km FROM Agencia_Planificacion WHERE idPlanificacion = 13001")))
    End Sub
End Class
