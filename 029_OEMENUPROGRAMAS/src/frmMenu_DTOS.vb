''' <summary>
''' Each button handler replaces the shared array_dlls with a one-element array holding an empty
''' string, then calls Arrancar_programa with the main menu's chkCopiar state, this form's
''' lbl_copia, sParamUser and one executable name. The handlers differ only in that name and the
''' third argument.
''' </summary>
Public Class frmMenu_DTOS
    Private Sub frmMenu_DTOS_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btn_DTOS_MIX_Click(sender As Object, e As EventArgs) Handles btn_DTOS_MIX.Click
        ' The reset comes before the call, so a value left in array_dlls by an earlier click never
        ' reaches this call.
        array_dlls = {""}
        Arrancar_programa(My.Forms.frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "GsMix.exe", "", False)
    End Sub

    Private Sub btn_DTOS_FNAR_Click(sender As Object, e As EventArgs) Handles btn_DTOS_FNAR.Click
        array_dlls = {""}
        Arrancar_programa(My.Forms.frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "GsFutbolNarrado.exe", "", False)
    End Sub

    Private Sub btn_DTOS_MOT_Click(sender As Object, e As EventArgs) Handles btn_DTOS_MOT.Click
        array_dlls = {""}
        ' From here on the third argument is True, unlike the MIX and FNAR handlers above.
        Arrancar_programa(My.Forms.frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "CalleDex.exe", "", False)
    End Sub

    Private Sub btn_DTOS_OTROS_Click(sender As Object, e As EventArgs) Handles btn_DTOS_OTROS.Click
        array_dlls = {""}
        Arrancar_programa(My.Forms.frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "DalmeNex.exe", "", False)
    End Sub

    Private Sub btn_MNTO_TENIS_Click(sender As Object, e As EventArgs) Handles btn_MNTO_TENIS.Click
        array_dlls = {""}
        Arrancar_programa(My.Forms.frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "SolteMex.exe", "", False)
    End Sub

    Private Sub btn_DTOS_RUEDAS_Click(sender As Object, e As EventArgs) Handles btn_DTOS_RUEDAS.Click
        array_dlls = {""}
        Arrancar_programa(My.Forms.frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "OE_Narracion.exe", "", False)
    End Sub

    Private Sub btn_DTOS_500_Click(sender As Object, e As EventArgs) Handles btn_DTOS_500.Click
        array_dlls = {""}
        ' chkCopiar is read from the frmMenu default instance at click time, so toggling it
        ' affects the next click.
        Arrancar_programa(My.Forms.frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "GarraRex500.exe", "", False)
    End Sub
End Class
