''' <summary>
''' Maintenance submenu that starts external maintenance programs from its buttons. Most handlers
''' first set the shared array_dlls to the DLL names for the program they start, then call
''' Arrancar_programa with the program's executable name. The copy option comes from the main menu's
''' chkCopiar checkbox, and lbl_copia and sParamUser are passed unchanged. array_dlls keeps its
''' value between clicks, so a handler must assign it before its call or the previous button's list
''' would still be in place.
''' </summary>
Public Class frmMenu_MNTO

    Private Sub frmMenu_MNTO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btn_MNTO_CAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_CAL.Click
        ' Both 32-bit and 64-bit builds of the XML/MySQL DLL are listed, along with two further
        ' DLLs.
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, True, "OE_CALENDARIOS.exe", "", False)
    End Sub

    Private Sub btn_MNTO_MNTO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_MNTO.Click
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, True, "OE_MNTO_DRASARA_MYSQL.exe", "", False)

    End Sub


    Private Sub btn_MNTO_AGE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_AGE.Click
        ' The newest TCMT_09999.Xml from the server drive is copied into the local Config folder
        ' before DORBEREL starts. If the server file is missing or the copy throws, the error is
        ' swallowed and the program starts with whatever local copy already exists.
        If My.Computer.FileSystem.FileExists(Unidad_Servidor & "\drasara\Flash\09999\TCMT_09999.Xml") Then
            Try
                FileCopy(Unidad_Servidor & "\drasara\Flash\09999\TCMT_09999.Xml", "C:\drasara\Config\TCMT_09999.Xml")
            Catch ex As Exception

            End Try 'Copio ultima version de TCMT_09999.XML
        End If

        ' An empty list means no DLLs accompany this program.
        array_dlls = {}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, True, "DORBEREL.exe", "", False)

    End Sub

    Private Sub btn_MNTO_TAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_TAR.Click
        array_dlls = {}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "EVRAZO.exe", "", False)
    End Sub

    Private Sub btn_MNTO_NOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_NOT.Click
        ' This is a one-element array holding an empty name, not an empty array like the other
        ' handlers use.
        array_dlls = {""}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "SYDERIO.exe", "", False)

    End Sub

    Private Sub btn_MNTO_EVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_EVE.Click
        array_dlls = {""}
    End Sub

    Private Sub btn_MNTO_ESP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_ESP.Click
        array_dlls = {}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, True, "BRANERIA.exe", "", False)
    End Sub

    Private Sub btn_MNTO_PAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_PAL.Click
        ' This is the only handler that lists the XML tools DLLs instead of the MySQL ones.
        array_dlls = New String() {"OE_DLL_XML_TOOLS_32.dll", "OE_DLL_XML_TOOLS.dll"}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "SYTENEX.exe", "", False)
    End Sub

    Private Sub btn_MNTO_HIS_TT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MNTO_HIS_TT.Click
        array_dlls = {}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "OE_HISTORICO_TT.exe", "", False)
    End Sub

    Private Sub Btn_Cal_TVs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cal_TVs.Click
        array_dlls = {}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "OE_CALENDARIO_TVS.exe", "", False)
    End Sub
End Class
