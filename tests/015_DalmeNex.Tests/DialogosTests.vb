Imports DalmeNex

''' <summary>Diálogos del partido abierto, creados aparte de los que abre la narración.</summary>
<Collection("DalmeNex")>
Public Class DialogosTests

    <Fact>
    Public Sub Alineacion_cuenta_el_jugador_que_se_desmarca()
        AbrirPartido()
        Dim f As New FrmAlineacion2
        f.Show()
        Try
            f._CmdAli_0.PerformClick()
            Assert.Equal("7", f._TxtCount_0.Text)
            f._LstEq_0.SetItemChecked(0, False)
            Assert.Equal("6", f._TxtCount_0.Text)
        Finally
            f.Hide()   ' sin Close: cerrarla sin alineación aceptada acaba el programa
        End Try
    End Sub

    <Fact>
    Public Sub Configuracion_guarda_los_segundos_y_rechaza_minutos_que_no_caben()
        AbrirPartido()
        Dim parte = TiempoParte, inicial = TiempoInicial
        iFormatoProcedencia = 601
        Try
            TiempoParte = 630
            Dim f As New FrmConfiguracion2
            f.Show()
            f.CmdAceptar.PerformClick()
            Assert.Equal(630S, TiempoParte)
            f = New FrmConfiguracion2
            f.Show()
            f._TxtDir_0.Text = "600"
            Assert.Contains(Mensajes(360), Guion(Sub() f.CmdAceptar.PerformClick()))
            Assert.Equal(630S, TiempoParte)
            f.Close()
        Finally
            TiempoParte = parte : TiempoInicial = inicial : iFormatoProcedencia = 0
            SetColInTabla("DatosGenerales", "P1", "CodCompeticion", CodigoCompeticion, Trim(parte), 2)
        End Try
    End Sub

    <Fact>
    Public Sub Espectadores_salen_del_aforo_entero()
        Menu()
        Dim aforo = CapacidadEstadio
        Dim f As New FrmEspectadores
        Try
            CapacidadEstadio = 5050
            f.Show()
            f.CbPorcentaje.SelectedIndex = f.CbPorcentaje.FindStringExact("50")
            Assert.Equal("2525", f.MaskEdNumero.Text)
        Finally
            CapacidadEstadio = aforo
            f.Close()
        End Try
    End Sub
End Class
