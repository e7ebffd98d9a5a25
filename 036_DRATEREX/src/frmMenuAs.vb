''' <summary>
''' Opens a menu window placed over frmMenu, makes sure its working folders exist on drive C:, and
''' shows the MySQL user and server drive in the status strip. Its buttons open other forms modally.
''' Before opening a form, they write shared values such as iProcedencia and idDeporteGarbeto, so
''' these are already set when the new form starts.
''' </summary>
Public Class frmMenuAs

    Private Sub frmMenuAs_Load(sender As Object, e As EventArgs) Handles Me.Load


        ' Copies frmMenu's current position so this menu opens in the same place on screen.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left


        ' ACTUALIZAMOS DIRECTORIOS CAL
        '*****************************

        ' 1.- Creamos directorio de FICHEROS TEMPORALES
        Crear_Directorios("c:", DIR_AS_TEMPORALES)

        ' 2.- Creamos directorio de GRAFICOS AI
        Crear_Directorios("c:", DIR_AS_GRAFICOS_AI)

        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor

        ' UCase makes the test case-insensitive, so a server drive of "c:" also shows as "Local".
        If UCase(Unidad_Servidor) = "C:" Then StatusStripCAL.Items(3).Text = "Local"


    End Sub

    Private Sub btn_Española_1D_Click(sender As Object, e As EventArgs) Handles btn_Española_1D.Click
        iProcedencia = OPC_LIGA_DIVISION_1
        idDeporteGarbeto = 1
        frmAsESP = New frmAs_ESP
        frmAsESP.ShowDialog()
        ' ShowDialog blocks until the form closes, so the reference is cleared only after the user
        ' dismisses it.
        frmAsESP = Nothing
    End Sub
    Private Sub btn_Española_2D_Click(sender As Object, e As EventArgs) Handles btn_Española_2D.Click
        ' This is the same as the first-division handler except for the origin value.
        iProcedencia = OPC_LIGA_DIVISION_2
        idDeporteGarbeto = 1
        frmAsESP = New frmAs_ESP
        frmAsESP.ShowDialog()
        frmAsESP = Nothing
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' iProcedencia is not set here, so it keeps whatever value an earlier button left.
        idDeporteGarbeto = 1
        Dim frmAs As New FrmAS_Clasificaciones
        frmAs.ShowDialog()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' Its 1st division (23) as the other buttons set it: a full page's origin left here made Leer_Xml_F3 read results never loaded.
        iProcedencia = OPC_LIGA_DIVISION_1
        idDeporteGarbeto = 1
        Dim frmAs As New FrmAs2022_futbol
        frmAs.ShowDialog()

    End Sub
End Class
