Imports DORBEREL

''' <summary>The jobs of DORBEREL.exe from its menu (frmMenu), on the data of db/013 (May 2024).</summary>
Public Class FacturacionTests

    Private Shared Sub Buscar(fac As frmFacturacion, iFac As Integer, iTipo As Integer, sMes As String)
        Elegir(fac.cbFacturacion, iFac)
        Elegir(fac.cbTiposFAC, iTipo)
        fac.txt_FechaDesde.Text = sMes
        fac.txt_FechaHasta.Text = ""
        fac.btnBuscar.PerformClick()
    End Sub

    <Fact>
    Public Sub Facturacion_resumida_de_colaboradores_y_su_excel()
        Dim menu = Recargar()
        Assert.Equal("drasara", User_MySQL)
        EnDialogo(Of frmFacturacion)(Sub() menu.btn_Facturacion.PerformClick(),
            Sub(fac)
                Buscar(fac, 4, 201, "05-2024")
                Dim f = Fila(fac.dgvFac, "c16", 13001)
                Assert.Equal("40,00", fac.dgvFac.Item(7, f).Value)
                Assert.Equal("6,00", fac.dgvFac.Item(8, f).Value)
                Assert.Equal("17,00", fac.dgvFac.Item(9, f).Value)
                Assert.Equal("51,00", fac.dgvFac.Item(10, f).Value)
                Assert.Equal("0418", fac.dgvFac.Item(2, f).Value)
                Assert.Equal("TOTAL", fac.dgvFac.Item(0, 0).Value)
                Assert.Equal("A Pagar: 106,25", fac.StatusStrip_PAGAR.Text)
                Assert.Contains("AGE_Fac_Colaboradores_RES_05-2024.xls", Responder(Sub() fac.btn_Excel.PerformClick()))
            End Sub)
        Dim xls = IO.File.ReadAllText("/Drasara/Doc/AGE_Fac_Colaboradores_RES_05-2024.xls")
        Assert.Contains("FACTURACIÓN DE COLABORADORES - FACTURACIÓN RESUMIDA", xls)
        Assert.Contains(">García Pérez, Luis<", xls)
        Assert.Contains(">51,00<", xls)
    End Sub

    ''' <summary>IRPF model 190: the check of missing data, the tax file (button modelo190) and the letters (frmCartas).</summary>
    <Fact>
    Public Sub Modelo_190_fichero_y_cartas_de_IRPF()
        Dim menu = Recargar()
        For Each f In IO.Directory.GetFiles("/Drasara/Doc", "*.rtf", IO.SearchOption.AllDirectories)
            IO.File.Delete(f)
        Next
        EnDialogo(Of frmFacturacion)(Sub() menu.btn_Facturacion.PerformClick(),
            Sub(fac)
                Dim avisos = Responder(Sub() Buscar(fac, 4, 190, "05-2024"))
                Assert.Contains("Número de NIF incorrectos: 1", avisos)
                Assert.Contains("Número de Provincias incorrectas: 1", avisos)
                Assert.True(fac.btn_modelo190.Enabled)
                Responder(Sub() fac.btn_modelo190.PerformClick())
                EnDialogo(Of frmCartas)(Sub() fac.btn_Cartas.PerformClick(),
                    Sub(cartas)
                        Elegir(cartas.cb_Orden, 1)
                        cartas.txt_Ejercicio.Text = "2024"
                        Assert.Contains("NO HA SACADO 1 CARTAS", Responder(Sub() cartas.btnAceptar.PerformClick()))
                        Assert.Equal("Sanz Ruiz, Pedro   falta -NIF-Direccion-CP", cartas.lstLog.Items(0))
                    End Sub)
                Elegir(fac.cbTiposFAC, 201)
                Assert.False(fac.btn_modelo190.Enabled)
            End Sub)
        Assert.Equal({"12345678Z;GARCIA PEREZ LUIS;08;40,00;6,00", "87654321X;MARTIN LOPEZ ANA;28;25,00;3,75"},
                     IO.File.ReadAllLines("/Drasara/Doc/AGE_Modelo190_05-2024.txt"))
        Dim carta = IO.File.ReadAllText("/Drasara/Doc/cartas/NIF/12345678Z_García Pérez, Luis.rtf")
        Assert.Contains("C/ Mayor 1", carta)
        Assert.Contains("08201 - Sabadell", carta)
        Assert.Contains("ejercicio 2024", carta)
        Assert.DoesNotContain("&Colaborador", carta)
        Assert.True(IO.File.Exists("/Drasara/Doc/cartas/NIF/87654321X_Martín López, Ana.rtf"))
    End Sub
    <Fact>
    Public Sub Facturacion_de_clientes_y_su_excel()
        Dim menu = Recargar()
        EnDialogo(Of frmFacturacion)(Sub() menu.btn_Facturacion.PerformClick(),
            Sub(fac)
                Assert.Contains("MES-AÑO DESDE MAYOR", Responder(Sub()
                                                                      Elegir(fac.cbFacturacion, 5)
                                                                      fac.txt_FechaDesde.Text = "06-2024"
                                                                      fac.txt_FechaHasta.Text = "05-2024"
                                                                      fac.btnBuscar.PerformClick()
                                                                  End Sub))
                Buscar(fac, 4, 201, "05-2024")
                Buscar(fac, 5, 1, "05-2024")
                Assert.Equal(51, fac.dgvFac.ColumnCount)
                Assert.Equal("Total: 255,00", fac.StatusStrip_BASE.Text)
                Assert.Equal("Clientes: 2", fac.StatusStrip_IRPF.Text)
                Assert.Equal("TOTAL", fac.dgvFac.Item(0, 0).Value)
                Assert.Equal("Diario Norte", fac.dgvFac.Item(0, 1).Value)
                Responder(Sub() fac.btn_Excel.PerformClick())
            End Sub)
        Dim xls = IO.File.ReadAllText("/Drasara/Doc/AGE_Fac_Clientes_DET_05-2024.xls")
        Assert.Contains("FACTURACIÓN DE SERVICIOS DE CLIENTES", xls)
        Assert.Contains(">155,00<", xls)
        Assert.Contains(">Radio Sur<", xls)
        Assert.DoesNotContain("García Pérez", xls)
    End Sub
End Class
