Imports EVRAZO

''' <summary>The jobs of EVRAZO.exe, each from the MDI form the start opens, on the data of db/039 (league 39001,
''' today: Rojos-Azules live with TV and Ana as analyst 1, Verdes-Blancos deferred, Negros-Grises live type 2).</summary>
Public Class PlanificarTests

    Private Shared Function Plan(idCal As Integer) As Object
        Return Valor("SELECT GROUP_CONCAT(idTipoPlan, ':', idDoc, ':', FechaDoc ORDER BY idTipoPlan) FROM Documentadores_Planificacion WHERE idCompe = 39001 AND idCal = " & idCal)
    End Function

    <Fact>
    Public Sub Arranque_abre_la_base_los_deportes_y_las_tres_pantallas()
        Dim frm = Recargar()
        Assert.Same(frm, frmPla_MDI)
        Assert.Equal(2, iModoTrabajo)
        Assert.Equal("drasara", frm.StatusStripCAL.Items(1).Text)
        Assert.Equal("c:", frm.StatusStripCAL.Items(3).Text)
        Assert.Equal(Valor("SELECT nbConcepto FROM Conceptos WHERE idTipo = 4 AND idConcepto = 1"), Array_Deportes(1).sDes)
        Assert.Equal(3, frm.MdiChildren.Length)
    End Sub

    <Fact>
    Public Sub Planificar_analistas_en_la_rejilla_y_grabar()
        Dim frm = Recargar()
        Dim f = Buscar(frm.btnPlanificarAnalistas, frmPla_CAL_FEC)
        Assert.Equal(3, f.dgvCal.RowCount)
        Dim rojos = Fila(f.dgvCal, 2, "Rojos"), verdes = Fila(f.dgvCal, 2, "Verdes")
        Assert.Equal("Ana Analista", f.dgvCal.Item(7, rojos).Value)
        Assert.Equal("TV Planificación", f.dgvCal.Item(13, rojos).Value)

        Elegir(f.cbDoc, 39002)
        Clic(f.dgvCal, verdes, 8)
        Assert.Equal("Benito Redactor", f.dgvCal.Item(8, verdes).Value)
        ' A deferred match with staff and no deferred date is not saved; a live one takes no deferred date.
        Assert.Contains("SIN FECHA", Responder(Sub() f.btnGrabar.PerformClick()))
        Assert.IsType(Of DBNull)(Plan(39002))
        f.txtFechaDiferido.Text = Format(Today.AddDays(1), "dd-MM-yyyy")
        Assert.Contains("ES EN DIRECTO", Responder(Sub() Clic(f.dgvCal, rojos, 5)))
        Clic(f.dgvCal, verdes, 5)

        Assert.Contains("PARTIDOS ACTUALIZADOS", Responder(Sub() f.btnGrabar.PerformClick()))
        Assert.Equal("2:39002:" & Format(Today.AddDays(1), "yyyyMMdd"), Plan(39002))
        Assert.Equal("1:39001:" & Format(Today, "yyyyMMdd"), Plan(39001))
        Assert.Equal("", f.dgvCal.Item(39, verdes).Value)
    End Sub

    <Fact>
    Public Sub Buscar_rechaza_fechas_mal_escritas_o_al_reves()
        Dim frm = Recargar()
        Dim f = frmPla_CAL_FEC
        If frm.btnPlanificarAnalistas.Enabled Then frm.btnPlanificarAnalistas.PerformClick()
        f.txtFechaDesde.Text = "32-01-2026"
        Assert.Contains("FECHA DESDE INCORRECTA", Responder(Sub() f.btnBuscar.PerformClick()))
        f.txtFechaDesde.Text = Format(Today.AddDays(1), "dd-MM-yyyy")
        f.txtFechaHasta.Text = HOY
        Assert.Contains("MAYOR QUE FECHA HASTA", Responder(Sub() f.btnBuscar.PerformClick()))
        f.txtFechaDesde.Text = HOY
    End Sub

    <Fact>
    Public Sub Planificar_un_partido_en_su_dialogo()
        Dim frm = Recargar()
        Dim f = Buscar(frm.btnPlanificarAnalistas, frmPla_CAL_FEC)
        Dim rojos = Fila(f.dgvCal, 2, "Rojos"), verdes = Fila(f.dgvCal, 2, "Verdes")
        Dim sAnalista As String = "", sTitulo As String = ""
        Responder(Sub() Clic(f.dgvCal, rojos, 16),
                  Sub(d)
                      Dim dlg = DirectCast(d, frmPlanificar_DOC_DOC)
                      sAnalista = dlg.cbDoc1.Text : sTitulo = dlg.Text
                      Elegir(dlg.cbMan, 39003)
                      dlg.btnAceptar.PerformClick()
                  End Sub)
        Assert.Equal("Ana Analista", sAnalista)
        Assert.Equal("ROJOS  -  AZULES", sTitulo)
        Assert.Equal("1:39001:" & Format(Today, "yyyyMMdd") & ",3:39003:" & Format(Today, "yyyyMMdd"), Plan(39001))
        Assert.Equal("Carmen Manager", f.dgvCal.Item(9, rojos).Value)
        Assert.Equal("39003", f.dgvCal.Item(29, rojos).Value)

        ' A deferred match needs its deferred date: nothing is saved without it.
        Dim sMensajes = Responder(Sub() Clic(f.dgvCal, verdes, 16),
                                  Sub(d)
                                      Dim dlg = DirectCast(d, frmPlanificar_DOC_DOC)
                                      Elegir(dlg.cbDoc1, 39002)
                                      dlg.btnAceptar.PerformClick()
                                  End Sub)
        Assert.Contains("DEBE DE INDICAR LA FECHA DIFERIDO", sMensajes)
        Assert.IsType(Of DBNull)(Plan(39002))
        Assert.Null(f.dgvCal.Item(7, verdes).Value)
    End Sub

    <Fact>
    Public Sub Ver_partidos_en_directo_con_su_codigo()
        Dim frm = Recargar()
        If frm.btnPlanificarPartidos.Enabled Then frm.btnPlanificarPartidos.PerformClick()
        ' Before its first search a change of match type loads nothing.
        frmPla_CAL_PAR.cb_TipoPar.SelectedIndex = 2
        Assert.Equal(0, frmPla_CAL_PAR.dgvCal.RowCount)
        frmPla_CAL_PAR.cb_TipoPar.SelectedIndex = 1
        Dim f = Buscar(frm.btnPlanificarPartidos, frmPla_CAL_PAR)
        Assert.False(f.btnGrabar.Visible)
        Assert.Equal(2, f.dgvCal.RowCount)
        Dim rojos = Fila(f.dgvCal, 2, "Rojos")
        Assert.Equal("POB_39001_01_01_39001_39002", f.dgvCal.Item(25, rojos).Value)
        Assert.Equal("39901", f.dgvCal.Item(41, rojos).Value)
        f.cb_TipoPar.SelectedIndex = 2
        Assert.Equal(1, f.dgvCal.RowCount)
    End Sub

    <Fact>
    Public Sub Informe_de_analistas_resumido_y_detallado()
        Dim frm = Recargar()
        If frm.btnPlanificación.Enabled Then frm.btnPlanificación.PerformClick()
        Dim p = frmPla_PLA
        p.cbTipo.SelectedIndex = 0
        p.btnBuscar.PerformClick()
        Dim ana = Fila(p.dgvPla, 0, "Ana Analista")
        Assert.Equal(Valor("SELECT abrConcepto FROM Conceptos WHERE idTipo = 4 AND idConcepto = 1"), p.dgvPla.Item(1, ana).Value)
        Assert.Equal(1, p.dgvPla.Item(2, ana).Value)
        Assert.Equal("-", p.dgvPla.Item(3, ana).Value)

        p.cbTipo.SelectedIndex = 1
        p.btnBuscar.PerformClick()
        ana = Fila(p.dgvPla, 0, "Ana Analista")
        Assert.Equal({HOY, "Analista", "Rojos", "Azules"}, {p.dgvPla.Item(2, ana).Value, p.dgvPla.Item(3, ana).Value, p.dgvPla.Item(4, ana).Value, p.dgvPla.Item(5, ana).Value})
    End Sub

    <Fact>
    Public Sub Salir_con_partidos_sin_grabar_pregunta_y_se_queda()
        Dim frm = Recargar()
        Dim f = Buscar(frm.btnPlanificarAnalistas, frmPla_CAL_FEC)
        f.dgvCal.Item(39, 0).Value = "X"
        Assert.Contains("NO SE HA GRABADO", Responder(Sub() frm.Close(), respuesta:=DialogResult.No))
        Assert.True(frm.Visible)
        f.dgvCal.Item(39, 0).Value = ""
    End Sub
End Class
