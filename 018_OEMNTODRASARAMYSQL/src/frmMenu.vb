''' <summary>
''' Main menu form that, on its first paint, decides the working mode and server drive, opens the
''' MySQL ODBC connection and limits menu buttons by user level, then opens each maintenance screen
''' as a modal dialog. The Load handler fills shared globals (64-bit flag, machine, Windows user,
''' today's date, letter table) and sets bActivateMain and LineaComandos, which the Paint handler
''' uses once. Developers pick the mode through FrmModo and then count as admins, while other users
''' take their settings from an ampersand-separated key=value command line. Closing the menu closes
''' the database and ends the process.
''' </summary>
Public Class frmMenu

    Private Sub frmMenu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '
        Dim Ln_Cmds() As String
        Dim Parametros() As String
        Dim i As Integer
        Dim sParam As String
        'Variables coprrespondientes LineaComandos
        Dim sOpcion As String

        ' Paint fires on every repaint, so the flag set in Load makes this setup run only on the
        ' first paint; clearing it at once keeps later repaints from reopening the connection or
        ' reparsing the command line.
        If bActivateMain = True Then
            bActivateMain = False

            ' Default mode, kept unless the developer dialog or a MODOTRABAJO parameter changes
            ' it.
            iModoTrabajo = FrmModo.ModoTrabajo.iWebGarbetoServidor
            '
            bMySqlConnection = False
            Nivel_Usuario = -1
            ' The -1 assigned just before stays only if Get_Nivel_Usuario itself leaves it so.
            Nivel_Usuario = Get_Nivel_Usuario()
            If Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR Then
                'DECIDIR DESDE QUÉ UNIDAD LEER LOS PROGRAMAS
                FrmModo.ShowDialog()
                ' A developer is handled as an admin from here on, so the button restriction
                ' further down leaves the full menu enabled.
                Nivel_Usuario = USUARIO_NIVEL_ADMIN
                '
                If Trim$(LineaComandos) <> "" Then
                    ' With a command line present and a mode other than the web server chosen in
                    ' the dialog, any open connection is closed before the reopen just below.
                    If iModoTrabajo <> FrmModo.ModoTrabajo.iWebGarbetoServidor Then
                        Cerrar_BBDD_MySQL_ODBC()
                    End If
                End If
                'Tomar Servidor
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                Maquina = CheckIfMaquinaDefinida(Maquina)
                '
                Select Case iModoTrabajo
                    Case FrmModo.ModoTrabajo.iLocal
                        ' Local mode fixes the program drive to C: without asking the database.
                        Unidad_Servidor = "C:"
                        '
                    Case FrmModo.ModoTrabajo.iWebGarbetoServidor
                        'OBTENER UNIDAD SERVIDOR CON LA TABLA SERVIDORES
                        Unidad_Servidor = Sacar_Unidad_Servidor()
                        ' An empty or blank drive from the servers table stops the whole
                        ' application with End, so nothing below runs.
                        If Trim$(Unidad_Servidor) = "" Then
                            'NO PUEDE HABER ERROR AQUÍ
                            End
                        End If
                        '
                    Case Else
                        '
                End Select
            Else
                If Trim$(LineaComandos) <> "" Then
                    ' For example "SERVIDOR=E:&MODOTRABAJO=1&USER=ana" splits into three pairs;
                    ' each pair is then split on "=" into key and value.
                    Ln_Cmds = Split(LineaComandos, "&")
                    For i = 0 To UBound(Ln_Cmds)
                        'por ej= SERVIDOR = E:, LO PARTIMOS EN [0]=SERVIDOR   [1]=E:
                        Parametros = Split(Ln_Cmds(i), "=")
                        ' Keys are uppercased, so "servidor" also matches, but they are not
                        ' trimmed, so a key with surrounding spaces falls to Case Else and is
                        ' ignored; a pair without "=" has no element 1 and raises an exception
                        ' when its value is read.
                        sParam = UCase(Parametros(0))
                        Select Case sParam
                            Case "SERVIDOR"
                                Unidad_Servidor = Trim(Parametros(1))
                            Case "MODOTRABAJO"
                                ' CShort raises an exception on a non-numeric value; NIVELUSER
                                ' below works the same way and replaces the level read above.
                                iModoTrabajo = CShort(Trim(Parametros(1)))
                            Case "USER"
                                Nom_Usuario = Trim(Parametros(1))
                            Case "IDUSER"
                                Nid_Usuario = Trim(Parametros(1))
                            Case "NIVELUSER"
                                Nivel_Usuario = CShort(Trim(Parametros(1)))
                            Case "OPCION"
                                sOpcion = Trim(Parametros(1))
                            Case Else
                                '
                        End Select
                    Next
                    'Tomar Servidor
                    bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                    ' Unlike the developer path, no mode-dependent drive lookup happens here; the
                    ' drive is whatever SERVIDOR gave.
                    Maquina = CheckIfMaquinaDefinida(Maquina)
                Else
                    'Modo Aplicación
                    iModoTrabajo = FrmModo.ModoTrabajo.iWebGarbetoServidor
                    'Tomar Servidor
                    bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                End If
            End If

            '
            CodigoDeporte = 1
            NombreDeporte = "Fútbol Masculino"
            ' StatusStripCAL must already hold at least four items, since indexes 0 to 3 are
            ' written directly.
            StatusStripCAL.Items(0).Text = "Servidor MySQL"
            StatusStripCAL.Items(1).Text = User_MySQL
            '
            StatusStripCAL.Items(2).Text = "Servidor GARBETO "
            StatusStripCAL.Items(3).Text = Unidad_Servidor
            '
            Cargar_Deportes()
            '
            'BOOL PARA CONTROLAR QUE SE DA DE ALTA UNA COMPETICION Y SOLO SE PUEDEN DAR DE ALTA OTRAS DEL MISMO TEMA (PARA EL TEMA DE SELECCIONES)
            bAlta_Compe = True
            '
            'Por el momento nada más funciona el mantenimiento a nivel1
            Select Case Nivel_Usuario
                ' Any level other than admin loses the Otros menu and has the seasons and Arreglos
                ' buttons hidden.
                Case USUARIO_NIVEL_ADMIN
                    '
                Case Else
                    btnOtros.Enabled = False
                    btnTemporadas.Visible = False
                    btnArreglos.Visible = False
            End Select


        End If

    End Sub

    ''' <summary>
    ''' Closing the menu closes the database first, then End terminates the process, taking any
    ''' other open forms with it.
    ''' </summary>
    Private Sub frmMenu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'CERRAR LA BASE DE DATOS
        Cerrar_BBDD_MySQL_ODBC()
        '
        End
    End Sub

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        Me.Top = 0
        ' Centres the form horizontally on the primary screen's working area, e.g. width 1920 and
        ' form 800 gives (1920-800)/2 = 560.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        '
        bX64 = Environment.Is64BitProcess
        '
        frmMenuActivo = Me
        '
        Maquina = Leer_Nombre_Maquina()
        ' Machine name here is later passed through CheckIfMaquinaDefinida on the developer and
        ' command-line paths.
        Usuario_Win = Leer_Nombre_Usuario()

        'CARGAR TITULOS FASES
        Cargar_Titulos_Fases()

        'Cargar variable fecha global con la fecha de hoy
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        ' Builds an eight-character yyyyMMdd string: four-digit year, then month and day padded to
        ' two digits, so month 3 becomes "03".
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        'LETRAS DE 0 A 26 PARA EL RENUMERAR GRUPOS Y JORNADAS
        T_LETRAS = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        '
        'Formulario Paint
        bActivateMain = True
        ' The raw command-line text is stored here and parsed only in the first Paint, after the
        ' form and these globals exist.
        LineaComandos = Command()
        '
    End Sub

    Private Sub btnTelevisiones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelevisiones.Click
        'ABRE EL MANTENIMIENTO DE TELEVISIONES
        frmTeles_MDI = New frmTelevisiones
        ' ShowDialog blocks until the screen closes; clearing the global afterwards makes the next
        ' click build a fresh form.
        frmTeles_MDI.ShowDialog()
        frmTeles_MDI = Nothing
    End Sub

    Private Sub btnCompeticiones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompeticiones.Click
        'ABRE EL MANTENIMIENTO DE COMPETICIONES
        frmCom_MDI = New frmCompeticiones
        frmCom_MDI.ShowDialog()
        frmCom_MDI = Nothing
    End Sub

    Private Sub btnServicios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnServicios.Click
        'ABRE EL MANTENIMIENTO DE SERVICIOS
        frmServi_MDI = New frmServicios
        frmServi_MDI.ShowDialog()
        frmServi_MDI = Nothing
    End Sub

    Private Sub btnEquipos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEquipos.Click
        'ABRE EL MANTENIMIENTO DE EQUIPOS
        frmEqu_MDI = New frmEquipos
        frmEqu_MDI.ShowDialog()
        frmEqu_MDI = Nothing
    End Sub

    Private Sub btnEstadios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEstadios.Click
        '
        iProcedencia = 3
        '
        'ABRE EL MANTENIMIENTO DE ESTADIOS
        frmEST_MDI = New frmEstadios
        ' iProcedencia is set to 3 before the form is created, so the Estadios form sees it from
        ' its constructor on.
        frmEST_MDI.ShowDialog()
        frmEST_MDI = Nothing
        '
    End Sub

    Private Sub btnAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlias.Click
        'ABRE EL MANTENIMIENTO DE ALIAS
        frmALI = New frmAlias
        frmALI.ShowDialog()
        frmALI = Nothing
    End Sub

    Private Sub btnPresidentes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPresidentes.Click
        'ABRE EL MANTENIMIENTO DE PRESIDENTES
        frmPre_MNTO = New frmPresidentes
        frmPre_MNTO.ShowDialog()
        frmPre_MNTO = Nothing
    End Sub

    Private Sub btnOtros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtros.Click
        'ABRE EL MENU OTROS MANTENIMIENTOS (AFICIONADOS, EMPRESAS EXTERNAS...)
        Dim frmMenu As frmMenuOtros
        '
        frmMenu = New frmMenuOtros
        frmMenu.ShowDialog()
        ' A form shown with ShowDialog is not disposed on close, so Dispose releases it here
        ' explicitly.
        frmMenu.Dispose()
        '
    End Sub

    Private Sub btnEntrenadores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEntrenadores.Click
        'ABRE EL MANTENIMIENTO DE ENTRENADORES
        frmEnt_MNTO = New frmEntrenadores
        frmEnt_MNTO.ShowDialog()
        frmEnt_MNTO = Nothing
    End Sub

    Private Sub btnDocumentadores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentadores.Click
        'ABRE EL MANTENIMIENTO DOCUMENTADORES
        frmDoc_MNTO = New frmDocumentadores
        frmDoc_MNTO.ShowDialog()
        frmDoc_MNTO = Nothing
    End Sub

    Private Sub btnArbitros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArbitros.Click
        'ABRE EL MANTENIMIENTO DE ARBITROS
        frmArb_MDI = New frmArbitros
        frmArb_MDI.ShowDialog()
        frmArb_MDI = Nothing
    End Sub

    Private Sub btnQuiniela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'ABRE EL PROGRAMA CORRESPONDIENTE
        If Ver_Maquinas_Arranque_de_Programas() = True Then
            ' The external program starts only when Ver_Maquinas_Arranque_de_Programas returns
            ' True.
            Ejecutar_Programa_Externo(10, "OE_QUINIELA")
        End If
    End Sub

    Private Sub btnJugadores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJugadores.Click
        'ABRE EL MANTENIMIENTO DE JUGADORES
        frmJug_MDI = New frmJugadores
        ' Assigned after New, so the Jugadores constructor still sees the previous value; its Load
        ' handler and later code see 6.
        iProcedencia = 6
        frmJug_MDI.ShowDialog()
        frmJug_MDI = Nothing
    End Sub

    Private Sub btnSanciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSanciones.Click
        'ABRE EL MENU DE SANCIONES Y CLASIFICACIONES
        Dim frmSanClas As frmSanciones
        '
        frmSanClas = New frmSanciones
        frmSanClas.ShowDialog()
        frmSanClas.Dispose()
        '
    End Sub

    Private Sub btnListas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListas.Click
        'ABRE EL MANTENIMIENTO DE LISTAS
        frmLST = New frmListas
        frmLST.ShowDialog()
        frmLST = Nothing
    End Sub

    Private Sub btnTemporadas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTemporadas.Click
        'ABRE EL MANTENIMIENTO DE TEMPORADAS
        frmTEM = New frmTemporadas
        frmTEM.ShowDialog()
        frmTEM = Nothing
    End Sub

    Private Sub btnArreglos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArreglos.Click
        'ABRE EL MENU ARREGLOS
        Dim frmMenuArreg As frmMenuArreglos
        '
        frmMenuArreg = New frmMenuArreglos
        frmMenuArreg.ShowDialog()
        frmMenuArreg.Dispose()
        '
    End Sub
End Class
