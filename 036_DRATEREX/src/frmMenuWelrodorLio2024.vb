''' <summary>
''' A launcher menu that opens over the main menu and, for each button, shows a different form as a
''' modal dialog. On load it matches frmMenu's position, clears some shared flags and fills the
''' status strip with the MySQL user and the server drive. Two buttons first set the shared
''' iProcedencia value, so the form they open can read which option launched it.
''' </summary>
Public Class frmMenuWelrodorLio2024
    Dim bActivate As Boolean
    Private Sub frmMenuWelrodorLio2024_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Copies the main menu's top-left corner so this menu opens in the same place.
        Top = frmMenu.Top
        Left = frmMenu.Left

        bActivate = False

        chkCalcularClf = False

        lbFecha.Text = sFechaGraficoExt


        Call Cargar_Estados_Array(1)

        '************************************************************************************
        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        ' Items are read by position in the order the designer added them: 0 and 1 are the MySQL
        ' label and value, 2 and 3 the GARBETO label and value. Reordering the strip breaks
        ' these.
        StatusStripCAL.Items(1).Text = User_MySQL

        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor

        ' UCase makes the test case-insensitive, so a drive of "c:" or "C:" is shown as "Local"
        ' instead of the drive letter.
        If UCase(Unidad_Servidor) = "C:" Then
            StatusStripCAL.Items(3).Text = "Local"
        End If
        '************************************************************************************

    End Sub
    Private Sub btn_WelrodorLio_ESP_Futbol_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_Futbol.Click

        Dim Form As New frmWelrodorLio2024_ESP
        ' ShowDialog blocks here until the dialog closes, so the menu can't be used meanwhile.
        Form.ShowDialog()

    End Sub

    Private Sub btn_WelrodorLio_EXT_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_EXT.Click

        Dim Form As New FrmWelrodorLio2024_LigasEXT
        Form.ShowDialog()


    End Sub

    Private Sub btn_WelrodorLio_ESP_ACB_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_ACB.Click

        ' This must be set before the form is created and shown, so the dialog sees this option
        ' rather than one left from an earlier click.
        iProcedencia = OPC_ELRANEX_BC_CLASIFI

        Dim Form As New frmWelrodorLio2024_Baloncesto
        Form.ShowDialog()

    End Sub

    Private Sub btn_WelrodorLio_ESP_Pagina1_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_Pagina1.Click


        iProcedencia = OPC_ELRANEX_COMPLETA_MODELO1

        Dim Form As New frmWelrodorLio2024_ESP_PaginaCompleta
        Form.ShowDialog()


    End Sub

    Private Sub frmMenuWelrodorLio2024_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint


    End Sub

    Private Sub btn_WelrodorLio_ESP_Motor_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_Motor.Click

        Dim Form As New frmWelrodorLio2024_Motor
        Form.ShowDialog()


    End Sub

    Private Sub btn_WelrodorLio_Champions_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_Champions.Click
        Dim Form As New frmWelrodorLio_2024_Grupos
        Form.ShowDialog()

    End Sub
End Class
