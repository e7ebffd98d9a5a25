' Main menu form that starts the application. Load records the machine and Windows user, builds
' today's date as a yyyyMMdd string, and stores the command line. The first paint then does the
' startup work once: it reads the command-line parameters, opens the MySQL ODBC connection, lets a
' developer-level user choose the work mode, and either opens a results window and ends the
' process or leaves the menu showing. Buttons set the shared iProcedencia code before opening
' their dialogs modally, and closing the form closes the connection and ends the program.
Imports QUAMETEC.Modulos_Connection_String_odbc
Imports QUAMETEC.varibles_Publices
Imports QUAMETEC.Modulos_sql_Servidores


Public Class frmMenu
    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Centres the form horizontally on the primary screen's working area, e.g. width 1920 and
        ' form width 800 give Left 560.
        Me.Left = CInt((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2)

        bX64 = Environment.Is64BitProcess

        frmMenuActivo = Me

        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()

        Cargar_Titulos_Fases()

        ' Zero-padding keeps the date at eight digits, so month 3 becomes "03".
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)


        ' Index 0 is empty so that T_LETRAS(n) gives the nth letter, e.g. T_LETRAS(3) is "C".
        T_LETRAS = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

        LineaComandos = Command()
        bActivateMain = True

    End Sub


    Private Sub frmMenu_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim T_Aux() As String
        Dim T_Param() As String

        Dim sOpcionMenu As String = "MENU"

        ' Paint fires many times; the flag set in Load limits this startup block to the first
        ' paint, when the form is already visible.
        If bActivateMain Then
            bActivateMain = False

            iModoTrabajo = 2 '' BBDD remota


            bMySqlConnection = False
            Nivel_Usuario = -1
            ' Parameters in the command line can still override this level through NIVELUSER.
            Nivel_Usuario = Get_Nivel_Usuario()

            If Trim(LineaComandos) <> "" Then
                '' VIENEN POR LINEA DE COMANDOS

                '' Unidad_Servidor = Led:
                '' Opcion = Menu
                '' iModoTrabajo = 0: APLICACION LOCAL
                '' iModoTrabajo = 1: APLICACION EN RED

                '' iModoTrabajo = 2: BBDD INSTALADA EN OTRO SERVIDOR
                '' iNivelUsuario = -1: SIN NIVEL USUARIO

                T_Aux = Split(LineaComandos, "&")
                ' The loop starts at 1, so the text before the first "&" is skipped; e.g.
                ' "x&SERVIDOR=D:&OPCION=9" sets Unidad_Servidor to "D:" and the option to "9".
                ' Unknown keys are ignored.
                For i As Integer = 1 To UBound(T_Aux)
                    T_Param = Split(T_Aux(i), "=")
                    Select Case UCase(T_Param(0))
                        Case "SERVIDOR"
                            Unidad_Servidor = Trim(T_Param(1))

                        Case "MODOTRABAJO"
                            iModoTrabajo = CShort(Trim(T_Param(1)))

                        Case "IDUSER"
                            Nid_Usuario = Trim(T_Param(1))

                        Case "NIVELUSER"
                            Nivel_Usuario = CShort(Trim(T_Param(1)))

                        Case "OPCION"
                            sOpcionMenu = Trim(T_Param(1))

                    End Select

                Next i
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)
            Else

                ' Without parameters the server unit defaults to "C:".
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)
                Unidad_Servidor = "C:"
            End If


            ' A developer picks the mode in FrmModo, then runs with admin level for the rest of
            ' the session.
            If Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR Then
                '' El desarrollador elige si entra en modo red o en local
                FrmModo.ShowDialog()
                Nivel_Usuario = USUARIO_NIVEL_ADMIN
                If Trim(LineaComandos) <> "" Then
                    '' LOS PARAMETROS HAN VENIDO PARA LA EJECUCION 
                    If iModoTrabajo <> 2 Then
                        ' When parameters were given and the chosen mode is not 2, the connection
                        ' opened earlier is closed before it is opened again below.
                        Cerrar_BBDD_MySQL_ODBC()
                    End If
                End If

                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)

                Select Case iModoTrabajo
                    Case 1
                        '' Trabaja en Local
                        Unidad_Servidor = "C:"

                    Case 2
                        ' In mode 2 an empty server unit ends the program at once.
                        Unidad_Servidor = Sacar_Unidad_Servidor()
                        If Trim(Unidad_Servidor) = "" Then
                            End
                        End If

                End Select


            End If


            Cargar_Deportes()

            ' Options "9" and "17" hide the menu, show a results window modally, then close the
            ' connection and end the process, so the menu never appears; "MENU" keeps the menu
            ' open.
            Select Case sOpcionMenu
                Case "9" ''' TAREAS
                    Me.Visible = False
                    iProcedencia = 101
                    frmTAR = New frmResultados_TAREAS
                    frmTAR.ShowDialog()
                    frmTAR = Nothing

                    Cerrar_BBDD_MySQL_ODBC()

                    End

                Case "17"
                    iProcedencia = 102
                    Me.Visible = False
                    frmPAR = New frmResultados_RES
                    frmPAR.ShowDialog()
                    frmPAR = Nothing

                    Cerrar_BBDD_MySQL_ODBC()

                    End

                Case "MENU"

                Case Else

                    MsgBox("Programa QUAMETEC" & vbCr & vbCr &
                        "SE HA ENTRADO AL PROGRAMA CON UNA OPIÓN NO CONTROLADA" & vbCr &
                       vbCr & "opcion=" & Trim(sOpcionMenu), MsgBoxStyle.Critical, "")
            End Select

            ' The label shows whatever User_Mysql holds after the connection was opened.
            labelDisco.Text = "Servidor Mysql: " & User_Mysql

        End If
    End Sub

    Private Sub frmMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Errors while closing are ignored so that the End below always runs and terminates the
        ' whole process.
        If bMySqlConnection Then
            Try
                Cerrar_BBDD_MySQL_ODBC()
            Catch ex As Exception

            End Try
        End If

        End

    End Sub


    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        ' Each button sets iProcedencia before creating its dialog, and clears the form variable
        ' once the modal dialog returns.
        iProcedencia = 101
        frmTAR = New frmResultados_TAREAS
        frmTAR.ShowDialog()
        frmTAR = Nothing

    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        '' CalcularPuntosJornadaAPartirClfGeneral(73350, 2)

        iProcedencia = 102
        frmPAR = New frmResultados_RES
        frmPAR.ShowDialog()
        frmPAR = Nothing

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        iProcedencia = 3  ' CARGA WEB
        frmWEB_MDI = New frmWEB
        frmWEB_MDI.ShowDialog()
        frmWEB_MDI = Nothing
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        frmArreglos.ShowDialog()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Form2.ShowDialog()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        iProcedencia = 105 ' VER RESULUTADOS DE TODAS LAS TEMPORADAS
        frmPAR = New frmResultados_RES
        frmPAR.ShowDialog()
        frmPAR = Nothing

    End Sub

    Private Sub Button1_MouseClick(sender As Object, e As MouseEventArgs) Handles Button1.MouseClick

    End Sub

    Private Sub frmMenu_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' New Point is (0,0), so the context menu opens at the form's top-left corner rather
            ' than at the mouse position.
            ContextMenuStrip1.Show(Me, New Point, ToolStripDropDownDirection.Right)
        End If


    End Sub

End Class
