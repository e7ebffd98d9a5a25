' Menu buttons that each start a separate executable through Modulos.Arrancar_programa, passing
' the copy checkbox from frmMenu, lbl_copia and sParamUser. Before each launch the shared
' array_dlls is set to a single empty entry. The first button also refreshes a local XML config
' file from the server drive before launching.
Imports OE_MENU_PROGRAMAS.Modulos
Imports OE_MENU_PROGRAMAS.variables_globales
Public Class frmMenu_CONSUL
    Private Sub frmMenu_CONSUL_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btn_01_Click(sender As Object, e As EventArgs) Handles btn_01.Click

        ' The copy runs only when the server file exists; a failed copy is swallowed, and the
        ' launch below still runs.
        If My.Computer.FileSystem.FileExists(Unidad_Servidor & "\drasara\Flash\09999\TCMF_09999.Xml") Then
            Try
                FileCopy(Unidad_Servidor & "\drasara\Flash\09999\TCMF_09999.Xml", "C:\drasara\Config\TCMF_09999.Xml")
            Catch ex As Exception

            End Try
        End If


        ' array_dlls is shared state, set to one empty entry before every Arrancar_programa call
        ' in this form.
        array_dlls = {""}
        ' chkCopiar is read from frmMenu's default instance, so its checked state at click time
        ' becomes the first argument.
        Modulos.Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "GSAnalisis.exe", "", False)

    End Sub

    Private Sub btn_02_Click(sender As Object, e As EventArgs) Handles btn_02.Click
        array_dlls = {""}
        Modulos.Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "GSEstadisticas.exe", "", False)
    End Sub

    Private Sub btn_03_Click(sender As Object, e As EventArgs) Handles btn_03.Click
        array_dlls = {""}
        Modulos.Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "GSHistorico.exe", "", False)
    End Sub

    Private Sub btn_04_Click(sender As Object, e As EventArgs) Handles btn_04.Click
        array_dlls = {""}
        Modulos.Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "OE_BALONCESTO.exe", "", False)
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
