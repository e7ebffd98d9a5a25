''' <summary>
''' A tools menu that runs helper programs and exports emails to a file. On load, btn_03 is shown
''' only when the user level is 99. btn_01 picks mail type codes by user level, calls
''' DescargarCorreosAFichero and reports the returned file name or a failure. btn_02, btn_03, btn_09
''' and Btn_10 each reset array_dlls and then call Arrancar_programa with one executable name,
''' passing frmMenu's copy checkbox, lbl_copia and sParamUser. btn_04 to btn_08 only reset
''' array_dlls.
''' </summary>
Public Class frmMenu_TOOLS

    Private Sub frmMenu_TOOLS_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Nivel_Usuario As Short = variables_globales.Nivel_Usuario

        If Nivel_Usuario = 99 Then
            Me.btn_03.Visible = True
        Else
            Me.btn_03.Visible = False
        End If

    End Sub

    Private Sub btn_01_Click(sender As Object, e As EventArgs) Handles btn_01.Click
        Me.Cursor = Cursors.WaitCursor

        Dim Tipos As String
        Dim Mensaje As String
        Dim Nivel_Usuario As Short = variables_globales.Nivel_Usuario

        ' Level 99 gets two codes as one comma-separated string, "50000, 50005". Every other level
        ' gets only "50001".
        If Nivel_Usuario = 99 Then
            Tipos = "50000, 50005"
        Else
            Tipos = "50001"
        End If

        ' An empty returned string means failure. Any other value is shown as the file name.
        Mensaje = DescargarCorreosAFichero(variables_globales.Nivel_Usuario, Tipos)

        Me.Cursor = Cursors.Default

        If Mensaje <> "" Then
            MsgBox("Correos descargados en el archivo: " & Mensaje, MsgBoxStyle.Information)
        Else
            MsgBox("No se ha podido descargar los correos. Hubo un error.", MsgBoxStyle.Critical)
        End If

    End Sub


    Private Sub btn_02_Click(sender As Object, e As EventArgs) Handles btn_02.Click

        ' array_dlls is emptied before the launch so entries left by an earlier click don't carry
        ' over.
        array_dlls = {}

        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "PruebaPost.exe", "", False)
    End Sub

    Private Sub btn_03_Click(sender As Object, e As EventArgs) Handles btn_03.Click

        array_dlls = {}

        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "CAMBIO_CODIGOS_COMPETICION.exe", "", False)
    End Sub

    Private Sub btn_04_Click(sender As Object, e As EventArgs) Handles btn_04.Click

        array_dlls = {}

    End Sub

    Private Sub btn_05_Click(sender As Object, e As EventArgs) Handles btn_05.Click

        array_dlls = {}


    End Sub

    Private Sub btn_06_Click(sender As Object, e As EventArgs) Handles btn_06.Click

        array_dlls = {}
    End Sub

    Private Sub btn_07_Click(sender As Object, e As EventArgs) Handles btn_07.Click

        array_dlls = {}
    End Sub

    Private Sub btn_08_Click(sender As Object, e As EventArgs) Handles btn_08.Click

        array_dlls = {}
    End Sub

    Private Sub btn_09_Click(sender As Object, e As EventArgs) Handles btn_09.Click

        array_dlls = {}

        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "OE_HISTORICO_MOTOR.exe", "", False)
    End Sub

    Private Sub Btn_10_Click(sender As Object, e As EventArgs) Handles Btn_10.Click

        array_dlls = {}
        Call Arrancar_programa(frmMenu.chkCopiar.Checked, lbl_copia, False, sParamUser, False, "OE_HISTORICO_RESULTADOS.exe", "", False)

    End Sub
End Class
