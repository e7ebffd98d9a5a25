''' <summary>
''' Menu buttons that each launch an external executable: a handler assigns the shared array_dlls
''' list, then calls Arrancar_programa with the frmMenu copy checkbox state, lbl_copia, sParamUser
''' and the executable name, so the list is always set before the launch.
''' </summary>
Public Class frmMenu_SUMA

    Private Sub frmMenu_INFOR_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btn_01_Click(sender As Object, e As EventArgs) Handles btn_01.Click

        array_dlls = New String() {""}

    End Sub

    Private Sub btn_02_Click(sender As Object, e As EventArgs) Handles btn_02.Click

        ' Lists both the 32-bit and 64-bit variants of the same DLL.
        array_dlls = New String() {"OE_DLL_XML_MYSQL_32.dll", "OE_DLL_XML_MYSQL_64.dll"}
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "OE_RANKINGS_EDITOR.exe", "", False)

    End Sub

    Private Sub btn_03_Click(sender As Object, e As EventArgs) Handles btn_03.Click

        ' Sets a one-element array rather than an empty one.
        array_dlls = New String() {""}
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "GSInformes2014.exe", "", False)

    End Sub

    Private Sub btn_04_Click(sender As Object, e As EventArgs) Handles btn_04.Click

        array_dlls = New String() {"OE_DLL_XML_MYSQL_32.dll", "OE_DLL_XML_MYSQL_64.dll"}
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "GSIllustrator.exe", "", False)

    End Sub

    Private Sub btn_05_Click(sender As Object, e As EventArgs) Handles btn_05.Click

        bAdobeCCInstalado = False
        ' The Adobe CC check runs again on every click, so the flag reflects the state at launch
        ' time.
        bAdobeCCInstalado = CheckIfAdobeCCIsInstalled()
        array_dlls = New String() {"Interop.Illustrator.dll", "OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}
        ' Only this handler passes True as the third argument and lists five DLLs.
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "DRATEREX.exe", "", False)

    End Sub

    Private Sub btn_06_Click(sender As Object, e As EventArgs) Handles btn_06.Click

    End Sub

    Private Sub btn_07_Click(sender As Object, e As EventArgs) Handles btn_07.Click

    End Sub

    Private Sub btn_08_Click(sender As Object, e As EventArgs) Handles btn_08.Click

    End Sub

    Private Sub btn_09_Click(sender As Object, e As EventArgs) Handles btn_09.Click

    End Sub
End Class
