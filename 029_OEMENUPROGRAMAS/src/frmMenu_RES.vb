''' <summary>
''' Starts external programs from a menu of buttons. All but one click handler assign the shared
''' array_dlls field a list of DLL file names, then call Arrancar_programa. Each call passes the
''' copy checkbox state read from frmMenu, the lbl_copia label, sParamUser, boolean flags, an
''' executable name and a parameter string. The handlers share no other state, and array_dlls keeps
''' whatever the most recently clicked handler assigned.
''' </summary>
Public Class frmMenu_RES

    Private Sub btn_RES_TAREAS_Click(sender As Object, e As EventArgs) Handles btn_RES_TAREAS.Click
        ' The array is assigned before the launch call, so the shared field holds this button's
        ' list rather than the one left by the previous click.
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        ' QUAMETEC.exe is started with "&OPCION=9". The maintenance button below starts the same
        ' executable with identical flags and differs only in this option string.
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, True, "QUAMETEC.exe", "&OPCION=9", False)

    End Sub

    Private Sub btn_RES_MNTO_Click(sender As Object, e As EventArgs) Handles btn_RES_MNTO.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, True, "QUAMETEC.exe", "&OPCION=17", False)

    End Sub



    Private Sub btn_RES_CRR_FUTBOL_AUT_Click(sender As Object, e As EventArgs) Handles btn_RES_CRR_FUTBOL_AUT.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        ' The automatic and manual football carousel buttons start the same executable with an
        ' empty parameter string. They differ only in the third argument, which is False here and
        ' True in the manual handler.
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "OE_CARRUSEL_ELVITRA_FUTBOL.exe", "", False)

    End Sub

    Private Sub btn_RES_CRR_FUTBOL_MAN_Click(sender As Object, e As EventArgs) Handles btn_RES_CRR_FUTBOL_MAN.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "OE_CARRUSEL_ELVITRA_FUTBOL.exe", "", False)

    End Sub

    Private Sub btn_RES_CRR_BC_Click(sender As Object, e As EventArgs) Handles btn_RES_CRR_BC.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        ' The BC and BM handlers launch the same executable and differ only in the DEPORTE value,
        ' 3 here and 4 below.
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "OE_CARRUSEL_OTROS_DEPORTES_MYSQL.exe", "&DEPORTE=3", False)

    End Sub

    Private Sub btn_RES_CRR_BM_Click(sender As Object, e As EventArgs) Handles btn_RES_CRR_BM.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "OE_CARRUSEL_OTROS_DEPORTES_MYSQL.exe", "&DEPORTE=4", False)

    End Sub

    Private Sub btn_RES_CRR_TENIS_Click(sender As Object, e As EventArgs) Handles btn_RES_CRR_TENIS.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "OE_CARRUSEL_TENIS_MYSQL.exe", "", False)

    End Sub

    Private Sub btn_RES_QUI_Click(sender As Object, e As EventArgs) Handles btn_RES_QUI.Click
        ' Only the two OE_DLL_XML_MYSQL entries are listed here, unlike the four-entry list most
        ' other buttons use; the statistics button below uses the same two.
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "OE_DLL_XML_MYSQL_64.dll"}

        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "OE_QUINIELA.exe", "", False)

    End Sub

    Private Sub btn_RES_MOTOR_Click(sender As Object, e As EventArgs) Handles btn_RES_MOTOR.Click

        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

    End Sub

    Private Sub btn_MNTO_CAL_Click(sender As Object, e As EventArgs) Handles btn_MNTO_CAL.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        ' Like the QUAMETEC, line-up and DRASARA maintenance buttons, this call passes True as the
        ' fifth argument, while the carousel and quiniela buttons pass False.
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, True, "OE_CALENDARIOS.exe", "", False)
    End Sub

    Private Sub btn_ESTAD_Click(sender As Object, e As EventArgs) Handles btn_ESTAD.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "OE_DLL_XML_MYSQL_64.dll"}

        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, True, "OE_ALINEACIONES_MULTIDEPORTE_MYSQL.exe", "", False)

    End Sub

    Private Sub btn_MNTO_MNTO_Click(sender As Object, e As EventArgs) Handles btn_MNTO_MNTO.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, True, "OE_MNTO_DRASARA_MYSQL.exe", "", False)

    End Sub
End Class
