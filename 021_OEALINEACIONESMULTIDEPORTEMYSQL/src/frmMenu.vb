' Main menu form. On load it records the machine and Windows user, builds today's date string and
' a letter table, and reads "&"-separated KEY=value command-line pairs. The first paint, guarded
' by bActivateMain, resolves the user level, working mode and server drive, and opens the MySQL
' ODBC connection before loading sports. Each button sets the shared sport code (3 or 4), and
' where relevant the statistics type, then opens a dialog modally.
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Windows.Forms

Public Class frmMenu

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Centres the form horizontally in the working area. For example, a width of 1920 and a
        ' form of 800 give Left = 560.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        bX64 = Environment.Is64BitProcess

        frmMenuActivo = Me

        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()

        Cargar_Titulos_Fases()

        ' Builds a yyyyMMdd string by zero-padding each part. For example, month 3 and day 5
        ' append "03" and "05".
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' Index 0 is empty so that index n maps to the nth letter. For example, T_LETRAS(3) is
        ' "C".
        T_LETRAS = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        ' -1 marks the level as unresolved until the first paint recomputes it.
        Nivel_Usuario = -1

        LineaComandos = Command()

        bActivateMain = True

        Dim sSaveFormulario As String = ""
        If Trim(LineaComandos) <> "" Then
            ' Keys are matched case-insensitively through UCase. For example,
            ' "servidor=D:&NIVELUSER=5" sets Unidad_Servidor to "D:" and Nivel_Usuario to 5.
            Dim Parametros() = Split(LineaComandos, "&")
            For Indice2 As Int16 = 0 To Parametros.Length - 1
                Dim Clave() = Split(Parametros(Indice2), "=")
                Select Case UCase(Clave(0))
                    Case "SERVIDOR"
                        Unidad_Servidor = Trim(Clave(1))
                    Case "IDUSER"
                        Nid_Usuario = Trim(Clave(1))
                    Case "NIVELUSER"
                        Nivel_Usuario = Trim(Clave(1))
                    Case "OPCION"
                        sSaveFormulario = Trim(Clave(1))
                End Select
            Next
            Select Case sSaveFormulario
                Case "9"
            End Select
        End If

        If bX64 Then
            Me.Label2.Text += "-64bits"
        Else
            Me.Label2.Text += "-32bits"
        End If
    End Sub

    Private Sub frmMenu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Paint fires repeatedly, so the flag limits this setup to the first paint, after the menu
        ' is already visible behind any dialogs it opens.
        If bActivateMain Then
            bActivateMain = False

            iModoTrabajo = 2
            bMySqlConnection = False
            Nivel_Usuario = -1
            ' Overwrites any level taken from the command line during load.
            Nivel_Usuario = Get_Nivel_Usuario()

            If Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR Then
                ' The mode used below is whatever iModoTrabajo holds after this modal dialog
                ' closes. The level is then lowered to admin.
                FrmModo.ShowDialog()

                Nivel_Usuario = USUARIO_NIVEL_ADMIN

                If Trim(LineaComandos) <> "" Then
                    If iModoTrabajo <> 2 Then
                        Cerrar_BBDD_MySQL_ODBC()
                    End If
                End If

                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)

                ' Mode 1 uses the local C: drive. Mode 2 derives the drive, and an empty result
                ' ends the process before any further setup.
                Select Case iModoTrabajo
                    Case 1
                        Unidad_Servidor = "C:"
                    Case 2
                        Unidad_Servidor = Sacar_Unidad_Servidor()
                        If Trim(Unidad_Servidor) = "" Then
                            End
                        End If
                End Select
            Else
                ' This path also accepts MODOTRABAJO and USER. Without a command line, the drive
                ' is derived instead.
                If Trim(LineaComandos) <> "" Then
                    Dim Parametros() = Split(LineaComandos, "&")
                    For Indice2 As Integer = 0 To UBound(Parametros)
                        Dim Clave() = Split(Parametros(Indice2), "=")
                        Select Case UCase(Clave(0))
                            Case "SERVIDOR"
                                Unidad_Servidor = Trim(Clave(1))
                            Case "MODOTRABAJO"
                                iModoTrabajo = Trim(Clave(1))
                            Case "USER"
                                Nom_Usuario = Trim(Clave(1))
                            Case "IDUSER"
                                Nid_Usuario = Trim(Clave(1))
                            Case "NIVELUSER"
                                Nivel_Usuario = Trim(Clave(1))
                            Case "OPCION"
                                Dim sSaveFormulario As String = Trim(Clave(1))
                        End Select
                    Next
                Else
                    Unidad_Servidor = Sacar_Unidad_Servidor()
                End If

                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
            End If

            ' Runs after the connection attempt whether or not bMySqlConnection came back True.
            Cargar_Deportes()

            labelDisco.Text = "Servidor MySQL: " & User_MySQL & ", Servidor GARBETO: " + Unidad_Servidor

            ' Only level 99 enables btnPartidoBC.
            Select Case Nivel_Usuario
                Case 99
                    btnPartidoBC.Enabled = True
            End Select
        End If
    End Sub

    Private Sub btnPartidoBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPartidoBC.Click
        ' Sets the shared sport code before opening the calendar. ShowDialog blocks until the
        ' calendar closes.
        CodigoDeporte = 3
        Dim frmCalendarios As New frmCalendario

        frmCalendarios.ShowDialog()
    End Sub

    Private Sub btnAcumuladasBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcumuladasBC.Click
        CodigoDeporte = 3
        iTipoEstadisticas = 1

        ' The shared reference is assigned before showing and cleared after closing, so it is
        ' non-Nothing only while the dialog is open.
        frmEST_BC = New frmEstadisticas_BC
        frmEST_BC.ShowDialog()

        frmEST_BC = Nothing
    End Sub

    Private Sub btnPartidoBM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPartidoBM.Click
        ' Same flow as btnPartidoBC, but with sport code 4.
        CodigoDeporte = 4
        Dim frmCalendarios As New frmCalendario

        frmCalendarios.ShowDialog()
    End Sub

    Private Sub btnAcumuladasBM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcumuladasBM.Click
        CodigoDeporte = 4
        iTipoEstadisticas = 1

        frmEST_BM = New frmEstadisticas_BM
        frmEST_BM.ShowDialog()

        frmEST_BM = Nothing
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        ' Follows the same assign, show, clear pattern as the statistics dialogs, without setting
        ' a sport code.
        frmEST_CFG = New frmConfig
        frmEST_CFG.ShowDialog()

        frmEST_CFG = Nothing
    End Sub
End Class
