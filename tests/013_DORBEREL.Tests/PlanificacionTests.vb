Imports DORBEREL

''' <summary>The planning screen (frmPlan_MDI) from the menu and the windows it opens on a match of May 2024.</summary>
Public Class PlanificacionTests

    Private Shared Function Partido(pla As frmPlan_MDI, idCal As Integer, sTP As String) As Integer
        For i = 0 To pla.dgvPla.RowCount - 1
            If CStr(pla.dgvPla.Item("idCal", i).Value) = CStr(idCal) AndAlso CStr(pla.dgvPla.Item("TP", i).Value) = sTP Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Double click on the row: frmPlanificar_Opciones opens on it.</summary>
    Private Shared Sub Opciones(pla As frmPlan_MDI, iRow As Integer, hacer As Action(Of frmPlanificar_Opciones))
        EnDialogo(Of frmPlanificar_Opciones)(
            Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                      Invoke(pla.dgvPla, {New DataGridViewCellEventArgs(1, iRow)}), hacer)
    End Sub

    Private Shared Sub Planificar(hacer As Action(Of frmPlan_MDI))
        Dim menu = Recargar()
        EnDialogo(Of frmPlan_MDI)(Sub() menu.btn_Planificacion.PerformClick(),
            Sub(pla)
                pla.txt_FechaDesde.Text = "11-05-2024"
                pla.txt_FechaHasta.Text = "18-05-2024"
                pla.btnBuscar.PerformClick()
                hacer(pla)
            End Sub)
    End Sub

    <Fact>
    Public Sub Asignar_colaborador_y_confirmar_el_servicio()
        Planificar(
            Sub(pla)
                Assert.Equal(7, pla.dgvPla.RowCount)
                Assert.Equal("García Pérez, Luis", pla.dgvPla.Item("nbColaborador", Partido(pla, 1, "C")).Value)
                Dim iRow = Partido(pla, 3, "C")
                Assert.Equal("0", pla.dgvPla.Item("idPlanificacion", iRow).Value)
                Opciones(pla, iRow,
                    Sub(opc) EnDialogo(Of FrmPlanificar_Colaboradores)(Sub() opc.btn_Colaborador.PerformClick(),
                        Sub(col)
                            Assert.Equal("Madrid", col.cb_Pro.Text)
                            Dim f = Fila(col.dgvColabora, "idColaborador", 13003)
                            Assert.Equal(-1, Fila(col.dgvColabora, "idColaborador", 13002))
                            col.dgvColabora.CurrentCell = col.dgvColabora.Item(1, f)
                            col.txt_Km.Text = "10"
                            Assert.Contains("COLABORADOR ASIGNADO", Responder(Sub() col.btnAceptar.PerformClick()))
                        End Sub))
                Assert.Equal("13003", pla.dgvPla.Item("idColaborador", iRow).Value)
                Dim idPla = CInt(pla.dgvPla.Item("idPlanificacion", iRow).Value)
                Assert.Equal(1, Valor("SELECT idEstado FROM Agencia_Planificacion WHERE idCal = 3 AND idColaborador = 13003 AND Km = 10 AND ImporteKm = 1.70 AND idPlanificacion = " & idPla))

                pla.dgvPla.CurrentCell = pla.dgvPla.Item(1, iRow)
                Assert.Contains("SERVICIO CONFIRMADO", Responder(Sub() pla.btnConfirmar.PerformClick()))
                Assert.Equal(7, Valor("SELECT idEstado FROM Agencia_Planificacion WHERE PrecioCli = 60 AND PrecioColab = 40 AND usrConfirmar <> '' AND idPlanificacion = " & idPla))
                pla.dgvPla.CurrentCell = pla.dgvPla.Item(1, Partido(pla, 3, "F"))
                Assert.Contains("NO TIENE COLABORADOR", Responder(Sub() pla.btnConfirmar.PerformClick()))
            End Sub)
    End Sub

    <Fact>
    Public Sub Alta_de_un_servicio_especial()
        Planificar(
            Sub(pla)
                Opciones(pla, Partido(pla, 3, "C"),
                    Sub(opc) EnDialogo(Of frmEspeciales)(Sub() opc.btn_Especiales.PerformClick(),
                        Sub(esp)
                            Elegir(esp.cbCli, 13001)
                            Elegir(esp.cbDep, 1)
                            Elegir(esp.cbCom, 13001)
                            Clic(esp.dgvCal, Fila(esp.dgvCal, "idCal", 3))
                            Elegir(esp.cbPro, 1)
                            esp.txt_Precio.Text = "80"
                            Assert.Contains("SERVICIO ESPECIAL GRABADO", Responder(Sub() esp.btnAceptar.PerformClick()))
                        End Sub))
                Assert.Equal(8, pla.dgvPla.RowCount)
                Dim iRow = Fila(pla.dgvPla, "idEspecial", 1)
                Assert.Equal("Getafe CF", pla.dgvPla.Item("nbLoc", iRow).Value)
                Assert.Equal("18-05-2024", pla.dgvPla.Item("Dia", iRow).Value)
                Assert.Equal(80D, CDec(Valor("SELECT PrecioCli FROM Agencia_Planificacion WHERE idEspecial = 1 AND idCal = 3 AND idTipoPrecioCli = 1 AND SiglasProducto = 'C' AND FechaPago = '202405'")))
            End Sub)
    End Sub

    <Fact>
    Public Sub Excluir_e_incluir_un_partido()
        Planificar(
            Sub(pla)
                Dim iRow = Partido(pla, 3, "F")
                Opciones(pla, iRow, Sub(opc) Assert.Contains("PARTIDO EXCLUDIO", Responder(Sub() opc.btn_Excluir.PerformClick())))
                Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Agencia_PartidosExcluidos WHERE idCompe = 13001 AND idCliente = 13001 AND idCal = 3 AND idTipoProducto = 2"))
                Opciones(pla, iRow,
                    Sub(opc)
                        Assert.False(opc.btn_Colaborador.Enabled)
                        Assert.Contains("PARTIDO INCLUIDO", Responder(Sub() opc.btn_Excluir.PerformClick()))
                    End Sub)
                Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Agencia_PartidosExcluidos WHERE idCompe = 13001"))
                Opciones(pla, Partido(pla, 1, "C"), Sub(opc) Assert.Contains("DEBE DESPLANIFICARLO", Responder(Sub() opc.btn_Excluir.PerformClick())))
            End Sub)
    End Sub
    ''' <summary>frmExcluir from the menu: a client's competition, one of its matches excluded for both products, then one taken back.</summary>
    <Fact>
    Public Sub Excluir_partidos_de_un_cliente()
        Dim menu = Recargar()
        EnDialogo(Of frmExcluir)(Sub() menu.btn_Excluir.PerformClick(),
            Sub(exc)
                Elegir(exc.cbCli, 13002)
                Assert.Contains("DEBES DE ELEGIR UN PARTIDO", Responder(Sub() exc.btn_Excluir.PerformClick()))
                Clic(exc.dgvSER, Fila(exc.dgvSER, "idEquipo", 13003))
                Clic(exc.dgvCAL, Fila(exc.dgvCAL, "idCal", 2))
                exc.btn_Excluir.PerformClick()
                Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Agencia_PartidosExcluidos WHERE idCompe = 13001 AND idCliente = 13002 AND idCal = 2 AND idLoc = 13003"))
                Assert.Equal(2, exc.dgvEXC.RowCount)
                Clic(exc.dgvEXC, 0)
                Responder(Sub() exc.btn_Eliminar.PerformClick())
                Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Agencia_PartidosExcluidos WHERE idCompe = 13001"))
            End Sub)
    End Sub

    ''' <summary>Another sport empties the client's services and calendar: the service and match picked before no longer count.</summary>
    <Fact>
    Public Sub Excluir_otro_deporte_olvida_el_servicio_elegido()
        Dim menu = Recargar()
        EnDialogo(Of frmExcluir)(Sub() menu.btn_Excluir.PerformClick(),
            Sub(exc)
                Elegir(exc.cbCli, 13002)
                Clic(exc.dgvSER, Fila(exc.dgvSER, "idEquipo", 13003))
                Clic(exc.dgvCAL, Fila(exc.dgvCAL, "idCal", 2))
                Elegir(exc.cbDep, 3)
                exc.chkLoc.Checked = False
                Assert.Contains("DEBES DE ELEGIR UN PARTIDO", Responder(Sub() exc.btn_Excluir.PerformClick()))
                Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Agencia_PartidosExcluidos WHERE idCompe = 13001"))
            End Sub)
    End Sub

    ''' <summary>The competitions combo of a client's services: the competition of its services, under its sport's line.</summary>
    <Fact>
    Public Sub Competiciones_de_los_servicios_de_un_cliente()
        Recargar()
        Dim cb As New ComboBox
        Cargar_Servicios_Competiciones_Combo(cb, 13001, -1)
        Assert.Equal({"-1", "-9", "13001"}, cb.Items.Cast(Of Object).Select(Function(x) CStr(x.indice)).ToArray())
    End Sub

    ''' <summary>"Todos" assigns the collaborator to every service of the match; each row it assigns is marked, not the row opened.</summary>
    <Fact>
    Public Sub Asignar_a_todos_marca_cada_servicio_asignado()
        Planificar(
            Sub(pla)
                Dim filas = Enumerable.Range(0, pla.dgvPla.RowCount).Where(Function(i) CStr(pla.dgvPla.Item("idCal", i).Value) = "2" AndAlso CStr(pla.dgvPla.Item("TP", i).Value) = "C").ToList()
                Assert.Equal(2, filas.Count)
                Opciones(pla, Fila(pla.dgvPla, "idCliente", 13002),
                    Sub(opc) EnDialogo(Of FrmPlanificar_Colaboradores)(Sub() opc.btn_Colaborador.PerformClick(),
                        Sub(col)
                            Clic(col.dgvColabora, Fila(col.dgvColabora, "idColaborador", 13003))
                            Assert.Contains("A 2 SERVICIOS", Responder(Sub() col.btnAceptarTodos.PerformClick()))
                        End Sub))
                For Each i In filas
                    Assert.Equal(System.Drawing.Color.DarkBlue, pla.dgvPla.Item("nbColaborador", i).Style.ForeColor)
                Next
            End Sub)
    End Sub
End Class
