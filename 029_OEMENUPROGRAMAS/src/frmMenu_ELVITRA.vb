''' <summary>
''' Menu form whose buttons start external executables by passing a file name, the frmMenu copy
''' checkbox state, lbl_copia and sParamUser to Arrancar_programa; only btn_01 and btn_03 do so.
''' Each of those handlers sets the shared array_dlls first, so that assignment must stay ahead of
''' the call.
''' </summary>
Public Class frmMenu_ELVITRA
    Private Sub frmMenu_ELVITRA_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btn_01_Click(sender As Object, e As EventArgs) Handles btn_01.Click
        ' array_dlls is replaced by a one-entry array, so a list left by btn_03 is not carried
        ' into this launch.
        array_dlls = {""}
        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, True, sParamUser, False, "GSElvitra.exe", "", False)
    End Sub

    Private Sub btn_02_Click(sender As Object, e As EventArgs) Handles btn_02.Click

    End Sub

    Private Sub btn_03_Click(sender As Object, e As EventArgs) Handles btn_03.Click
        UCase(My.Computer.Name)
        ' Four library names go with GarroNia.exe; unlike btn_01, the call below passes False as
        ' the third argument and True as the fifth.
        array_dlls = {"OE_DLL_XML_MYSQL_32.dll", "GARRITOR_32.dll", "OE_DLL_XML_MYSQL_64.dll", "QUABEFEN.dll"}

        Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, True, "GarroNia.exe", "", False)
    End Sub

    Private Sub btn_04_Click(sender As Object, e As EventArgs) Handles btn_04.Click

    End Sub

    Private Sub btn_05_Click(sender As Object, e As EventArgs) Handles btn_05.Click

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
