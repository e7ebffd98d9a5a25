' Main calendar window and MDI parent; it sets everything up in two stages. The Load handler
' records machine, Windows user, process bitness, today's date and the command line, then sets
' bActivateMain. The Shown handler then calls the Paint handler once. That run works out the user
' level, opens the MySQL ODBC connection and picks the server drive, then attaches and shows the
' child forms and loads the sports grid. Closing the window closes the connection and ends the
' process.
Partial Public Class frmCalendario
    Inherits System.Windows.Forms.Form

#Region "EVENTOS Formularios MDI CHILD"
    ''' <summary>
    ''' The PaintEventArgs is passed as Nothing, which works because the Paint body never reads e;
    ''' later real Paint events find bActivateMain already False and do nothing.
    ''' </summary>
    Private Sub frmCalendario_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' El MdiClient tapa todo el formulario: en Mono el Paint del formulario MDI no llega, la carga se hace aquí
        frmCalendario_Paint(sender, Nothing)
    End Sub

    Private Sub frmCalendario_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim pasoVariable As Integer
        Dim TLinea() As String
        Dim ArrayLineaSplit() As String
        Dim Variable As String
        ' bActivateMain is set True at the end of Load and cleared at once here, so this setup
        ' runs only the first time.
        If bActivateMain = True Then
            bActivateMain = False
            iModoTrabajo = 2
            bMySqlConnection = False
            Nivel_Usuario = -1
            Nivel_Usuario = Get_Nivel_Usuario()

            Select Case Nivel_Usuario
                'Administrador por Software
                Case USUARIO_NIVEL_DESARROLLADOR  'Desarrollador Administrador SQL SERVER
                    'VER SI ES USUARIO AUTORIZADO: SOLO TU
                    FrmModo.ShowDialog()
                    Nivel_Usuario = USUARIO_NIVEL_ADMIN
                    If Trim(LineaComandos) <> "" Then
                        If iModoTrabajo <> 2 Then Cerrar_BBDD_MySQL_ODBC()
                    End If
                    ' The connection is closed and then reopened in "W" mode, and the result is
                    ' kept in bMySqlConnection.
                    Cerrar_BBDD_MySQL_ODBC()
                    bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)

                    Select Case iModoTrabajo
                        Case 1 'PCR
                            Unidad_Servidor = "C:"
                        Case 2 ' EDF
                            Unidad_Servidor = Sacar_Unidad_Servidor
                            ' A blank drive from Sacar_Unidad_Servidor stops the whole program
                            ' through End.
                            If Trim(Unidad_Servidor) = "" Then
                                End
                            End If
                    End Select

                    'Administrador , director
                Case 99, 1000
                    If Trim(LineaComandos) <> "" Then
                        If iModoTrabajo <> 2 Then Cerrar_BBDD_MySQL_ODBC()
                    End If
                    Cerrar_BBDD_MySQL_ODBC()
                    bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)

                    Select Case iModoTrabajo
                        Case 1 'PCR
                            Unidad_Servidor = "C:"
                        Case 2 ' EDF
                            Unidad_Servidor = Sacar_Unidad_Servidor
                            If Trim(Unidad_Servidor) = "" Then
                                End
                            End If
                    End Select
                Case Else
                    'ACTIVAR SERVIDOR
                    If Trim(LineaComandos) <> "" Then
                        ' Recuperar paso de variables del menú
                        ArrayLineaSplit = Strings.Split(LineaComandos, "&")
                        ' The loop starts at index 1, so the text before the first "&" is skipped;
                        ' "X&SERVIDOR=F:&MODOTRABAJO=1" gives Unidad_Servidor "F:" and
                        ' iModoTrabajo 1.
                        For pasoVariable = 1 To UBound(ArrayLineaSplit)
                            TLinea = Strings.Split(ArrayLineaSplit(pasoVariable), "=")
                            ' Keys are upper-cased before matching, so "servidor=" and "SERVIDOR="
                            ' act the same; unknown keys are ignored.
                            Select Case UCase(TLinea(0))
                                Case "SERVIDOR"
                                    Unidad_Servidor = Trim(TLinea(1))
                                Case "MODOTRABAJO"
                                    ' The trimmed text is implicitly converted to Integer.
                                    iModoTrabajo = Trim(TLinea(1))
                                Case "IDUSER"
                                    Nid_Usuario = Trim(TLinea(1))
                                Case "NIVELUSER"
                                    Nivel_Usuario = Trim(TLinea(1))
                                Case "OPCION"
                                    Variable = Trim(TLinea(1))
                            End Select
                        Next
                    Else
                        'ESTAMOS EN MODO DESARROLLO
                        Nid_Usuario = 0
                        Nom_Usuario = Leer_Nombre_Usuario()
                        Unidad_Servidor = "c:"
                        bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                    End If
                    Maquina = CheckIfMaquinaDefinida(Maquina)
                    bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                    ' The drive is recomputed here for both the command-line and development
                    ' paths.
                    Unidad_Servidor = Sacar_Unidad_Servidor()

            End Select
            ' These texts replace the date that Load put in the status strip.
            StatusStripCAL.Items(0).Text = "Servidor MySQL"
            StatusStripCAL.Items(1).Text = User_MySQL
            StatusStripCAL.Items(2).Text = "Servidor GARBETO "
            StatusStripCAL.Items(3).Text = Unidad_Servidor

            ' The form must be an MDI container before any child gets MdiParent = Me.
            IsMdiContainer = True
            frmCal_CALEND = New frmCalendario_CALEND()
            frmCal_CALEND.MdiParent = Me
            frmCalendario_BUSCAR.MdiParent = Me
            frmCalendario_CUADRO.MdiParent = Me
            ' This shows every attached child, which here means the new CALEND form plus BUSCAR
            ' and CUADRO.
            For pasoVariable = 0 To Me.MdiChildren.Length - 1
                Me.MdiChildren(pasoVariable).Show()
            Next
            CodigoDeporte = 1
            NombreDeporte = "Fútbol Masculino"
            Cargar_Deportes_DataGrid(dgvDep, "")
            ' Array_Deportes is indexed by CodigoDeporte, so code 1 puts that entry's description
            ' in the title.
            Text = "CALENDARIO COMPETICIONES   (" & Array_Deportes(CodigoDeporte).sDes & ")"
            Inicializar_Carga_Formulario()
            Unidad_OnLine = "C:"
        End If
    End Sub

    Private Sub frmCalendario_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' End stops the whole process, so closing this window quits the application.
        Cerrar_BBDD_MySQL_ODBC()
        End
    End Sub


    Private Sub frmCalendario_MDI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' The division gives a Double that is rounded into Left; a 1920-wide work area and a
        ' 1000-wide form give 460.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        bX64 = System.Environment.Is64BitProcess
        Maquina = Leer_Nombre_Maquina()

        Usuario_Win = Leer_Nombre_Usuario()
        AddHandler chkTodas.CheckedChanged, AddressOf ChkTodas_CheckedChanged
        chkTodas.ToolTipText = "Sacar sólo las competiciones finalizadas"
        ' Index 0 puts the checkbox first on the toolbar.
        ToolStripCAL.Items.Insert(0, chkTodas)

        Cargar_Titulos_Fases()

        'Formatear fecha día actual
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        ' Each part is zero-padded, so month 3 becomes "03" and sFechaHoy is always eight digits
        ' in "AMD" order.
        sFechaHoy = sFechaHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' The empty first entry makes index 1 map to "A" and index 26 to "Z".
        T_LETRAS = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        StatusStripCAL.Items(0).Text = "CALENDARIO"
        StatusStripCAL.Items(1).Text = Formatear_Fechas(sFechaHoy, "AMD", "D-M-A")
        bActivateMain = True
        frmMenuActivo = Me
        bMySqlConnection = False
        CodigoDeporte = 1
        ' Command() returns only the arguments after the program name; an empty result leads Paint
        ' into development mode.
        LineaComandos = Command()

    End Sub
#End Region
End Class
