' On load, this form places itself at the top-left, derives a season year from sFechaGrafico, and
' locks or hides its sections. Clicking btn_Cargar unlocks those sections, runs
' WelrodorLio_Descargar_Datos, and then enables btn_CargarGarbeto and btn_Generar_Modelo1.
Partial Public Class frmWelrodorLio2015_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

#Region "Controles Ligas Secundarias"
#End Region

    Private Sub frmWelrodorLio2015_ESP_PaginaCompleta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        Me.AutoScroll = True
        ' Publishes this instance through frmPagCom2015 so it can be reached through that
        ' variable.
        frmPagCom2015 = Me
        Dim iAño As Integer
        iAño = CShort(Mid(sFechaGrafico, 1, 4))
        ' Characters 5–6 are read as a month, and months below 8 count toward the previous year's
        ' season. For example, "201503..." gives 2015, then 2014.
        If CShort(Mid(sFechaGrafico, 5, 2)) < 8 Then iAño -= 1
        txt_idSeasonElvitra.Text = Trim(CStr(iAño))

        ' Puts GroupBoxCLF2 at the same vertical position as GroupBoxCLF2B.
        GroupBoxCLF2.Top = GroupBoxCLF2B.Top

        GroupBoxCLF1.Enabled = False
        GroupBoxCLF2.Visible = False
        GroupBoxCLF2B.Visible = False
        GroupBoxGOL.Enabled = False
        GroupBoxCUADRO.Enabled = False
        GroupBoxCIFRAS.Enabled = False
        GroupBoxEST.Enabled = False
        GroupBoxQUI.Enabled = False
    End Sub


    Private Sub btn_Cargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cargar.Click
        ' The sections are unlocked before the download runs. If WelrodorLio_Descargar_Datos throws,
        ' they stay unlocked, the cursor stays on wait and the generate and import buttons stay in
        ' their previous state.
        GroupBoxCLF1.Enabled = True
        GroupBoxCLF2.Visible = True
        GroupBoxCLF2B.Visible = True
        GroupBoxGOL.Enabled = True
        GroupBoxCUADRO.Enabled = True
        GroupBoxCIFRAS.Enabled = True
        GroupBoxEST.Enabled = True
        GroupBoxQUI.Enabled = True

        Me.Cursor = Cursors.WaitCursor
        WelrodorLio_Descargar_Datos()
        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", vbInformation, "")
        ' These buttons are enabled only after the download returns.
        btn_CargarGarbeto.Enabled = True
        btn_Generar_Modelo1.Enabled = True

    End Sub

End Class
