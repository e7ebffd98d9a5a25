Imports System.Data.Odbc
Imports OE_CALENDARIO_TVS

''' <summary>
''' FrmPlanificar opened as the menu starts it (level 99: FrmModo closed as it comes), on the rows of db/033 (list
''' 33001 holding competition 33001 with two fixtures today; channels 33001, 33002 and their group 33003).
''' </summary>
Public Class PlanificarTests
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"
    Private Shared frm As FrmPlanificar
    Private ReadOnly HOY As String = Format(Today, "dd-MM-yyyy")

    Public Sub New()
        If frm Is Nothing Then
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
            frm = New FrmPlanificar
            AddHandler frm.Load, Sub() LineaComandos = "SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
            Dialogo(Sub() frm.Show())
        End If
        Valor("UPDATE Calendario SET idTV = 0 WHERE idCompe = 33001")
    End Sub

    <Fact>
    Public Sub Arranque_Abre_La_Base_Y_Carga_Las_Listas_Con_TV()
        Assert.Equal(2S, iModoTrabajo)
        Assert.NotEqual("SinIdentificar", Maquina)
        Assert.Contains(frm.CbList.Items.Cast(Of Object), Function(i) i.indice = 33001)
    End Sub

    <Fact>
    Public Sub Buscar_Lista_Los_Partidos_De_La_Lista_En_Las_Fechas()
        Buscar()
        Assert.Equal({"1", "2"}, Filas().Select(Function(i) CStr(frm.dgvPla.Item(2, i).Value)).ToArray())
        frm.txt_FechaDesde.Text = Format(Today.AddDays(1), "dd-MM-yyyy")
        frm.txt_FechaHasta.Text = frm.txt_FechaDesde.Text
        frm.CmdBuscar.PerformClick()
        Assert.Empty(Filas())
    End Sub

    <Fact>
    Public Sub Un_Grupo_Elegido_Se_Apunta_En_Los_Partidos_Marcados()
        Buscar()
        Marcar(0)
        ' A click on a fixture's name marks or unmarks no fixture.
        frm.dgvPla.CurrentCell = frm.dgvPla.Item(3, Filas()(1))
        Pulsar(3, Filas()(1))
        Dialogo(Sub() frm.Button1.PerformClick(),
                Sub(d)
                    Dim cb = DirectCast(d, FrmTvs).cbGTvs
                    cb.SelectedIndex = cb.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.indice2 = "33003")
                    DirectCast(d, FrmTvs).BtnAct.PerformClick()
                End Sub)
        Assert.StartsWith("Grupo Uno y Dos 033.---> FORMADO POR: Canal Uno 033, Canal Dos 033", frm.TxtTvs.Text)
        frm.BtnAct.PerformClick()
        Assert.Equal(33003, CInt(Valor("SELECT idTV FROM Calendario WHERE idCompe = 33001 AND idCal = 1")))
        Assert.Equal(0, CInt(Valor("SELECT idTV FROM Calendario WHERE idCompe = 33001 AND idCal = 2")))
        Assert.Equal("Canal Uno 033, Canal Dos 033", frm.dgvPla.Item(7, Filas()(0)).Value)
    End Sub

    <Fact>
    Public Sub TVs_Individuales_Una_Sola_O_Las_De_Un_Grupo_Que_Ya_Existe_Y_Cancelar()
        Buscar()
        Marcar(1)
        Individuales("33001")
        frm.BtnAct.PerformClick()
        Assert.Equal(33001, CInt(Valor("SELECT idTV FROM Calendario WHERE idCompe = 33001 AND idCal = 2")))
        Marcar(1)
        Individuales("33001", "33002")
        frm.BtnAct.PerformClick()
        Assert.Equal(33003, CInt(Valor("SELECT idTV FROM Calendario WHERE idCompe = 33001 AND idCal = 2")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Televisiones WHERE idTipo = 2 AND idsTelevisiones LIKE '%33001%'")))
        Dialogo(Sub() frm.Btn1.PerformClick(), Sub(d) DirectCast(d, FrmTvs).BtnCancel.PerformClick())
        Assert.False(frm.BtnAct.Visible)
    End Sub

    <Fact>
    Public Sub CompararListas_Ignora_El_Orden_Y_Lo_Que_No_Es_Numero()
        Assert.True(CompararListas("33002,33001", ",33001,33002,"))
        Assert.False(CompararListas("33001", ",33001,33002,"))
        Assert.False(CompararListas("33001,33003", ",33001,33002,"))
    End Sub

    Private Sub Buscar()
        frm.CbList.SelectedIndex = frm.CbList.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.indice = 33001)
        frm.txt_FechaDesde.Text = HOY
        frm.txt_FechaHasta.Text = HOY
        frm.CmdBuscar.PerformClick()
    End Sub

    Private Function Filas() As Integer()
        Return Enumerable.Range(0, frm.dgvPla.RowCount).Where(Function(i) CStr(frm.dgvPla.Item(1, i).Value) = "33001").ToArray()
    End Function

    ''' <summary>A click on the tick cell of fixture n of competition 33001 (its CellContentClick handler runs).</summary>
    Private Sub Marcar(n As Integer)
        Dim fila = Filas()(n)
        frm.dgvPla.CurrentCell = frm.dgvPla.Item(1, fila)
        Pulsar(0, fila)
    End Sub

    ''' <summary>A click on the content of a cell; its CellContentClick handler runs.</summary>
    Private Sub Pulsar(columna As Integer, fila As Integer)
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(frm.dgvPla, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Private Sub Individuales(ParamArray ids() As String)
        Dialogo(Sub() frm.Btn1.PerformClick(),
                Sub(d)
                    Dim lst = DirectCast(d, FrmTvs).LstTvs
                    For i = 0 To lst.Items.Count - 1
                        If ids.Contains(CStr(lst.Items(i).indice)) Then lst.SetItemChecked(i, True)
                    Next
                    DirectCast(d, FrmTvs).BtnAct.PerformClick()
                End Sub)
    End Sub

    ''' <summary>Runs accion; a modal dialog it opens (FrmModo, FrmTvs) goes to enDialogo, then is closed if still open.</summary>
    Private Sub Dialogo(accion As Action, Optional enDialogo As Action(Of Form) = Nothing)
        Dim vistos As New HashSet(Of Form)
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.Modal AndAlso f.Visible AndAlso vistos.Add(f) Then
                                         f.BeginInvoke(New Action(Sub()
                                                                      If enDialogo IsNot Nothing AndAlso TypeOf f Is FrmTvs Then enDialogo(f)
                                                                      If f.Visible Then f.Close()
                                                                  End Sub))
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            accion()
            For i = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(30)
            Next
        Finally
            tmr.Stop()
        End Try
    End Sub

    Private Function Valor(texto As String) As Object
        Using cn As New System.Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Return New OdbcCommand(texto, cn).ExecuteScalar()
        End Using
    End Function
End Class
