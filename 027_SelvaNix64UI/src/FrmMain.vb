' Main MDI window that starts the program and hosts its child forms. Load resets shared
' module-level globals and a provisional log path. The one-time startup runs on the first Paint,
' which Shown also triggers: it parses command-line options, picks the work mode, opens the MySQL
' ODBC connection, purges old files, creates the working folders and enables the menus. Each menu
' handler closes every MDI child before showing a single child form. The stop handler tells each
' occupied client slot's thread to stop and raises a shared flag.
Imports SelvaNix_64_UI.FrmModo
Imports SelvaNix_64_UI.Mdl_FuncionesBaseDatos
Imports SelvaNix_64_UI.Mdl_UIs
Imports SelvaNix_64_UI.Modulos_Connection_String_odbc

Public Class FrmMain
    ''' <summary>
    ''' Guards the startup block in FrmMain_Paint so it runs only once, even though Paint fires
    ''' repeatedly and Shown also calls it.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.CenterToScreen()
        ' Centering and then pinning Top to 0 keeps the window horizontally centered at the top of
        ' the screen.
        Me.Top = 0

        bX64 = Environment.Is64BitProcess

        bActivate = False

        bModoRestringido = False
        iModoEjecucion = 0

        TraceLevel = 0

        MnConfiguracion.Enabled = True
        MnSelClientes.Enabled = True
        MnPararSalir.Enabled = True

        DiscoBase = "c:"
        DiscoConfiguracion = "c:"
        ' Pads the year to four digits and the month and day to two, so month 3 becomes "03". The
        ' result is an eight-character yyyyMMdd stamp used for the log folder and UsrModif.
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ListaClientesSeleccionados = ""
        bConexionMySqlTH = False
        bMySqlConnection = False
        LbMsg.Visible = False
        ' Provisional path on the "c:" default; it is rebuilt near the end of startup once
        ' DiscoBase is resolved.
        FicheroLog = DiscoBase & "\Drasara\log\" & sFechaHoy & "\SelvaNix.log"

        SeleccionarEMailsToolStripMenuItem.Visible = False

    End Sub

    Private Sub FrmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' En Mono el Paint del formulario MDI no llega (el MdiClient lo tapa): el arranque se hace aquí
        FrmMain_Paint(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Holds the real startup sequence; e is never read, which is why Shown can pass Nothing.
    ''' </summary>
    Private Sub FrmMain_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        Dim v() As String
        Dim trozos() As String

        Dim i As Short
        Dim sOpcion As String

        If bActivate = False Then

            bActivate = True

            WriteLog("Entro en el evento Activated", 1)

            Maquina = Leer_Nombre_Maquina()

            iModoTrabajo = ModoTrabajo.iLocal

            Usuario_Win = Leer_Nombre_Usuario()
            ' Defaults that the IDUSER and NIVELUSER command-line options can override below.
            Nid_Usuario = 99
            Nivel_Usuario = Get_Nivel_Usuario()

            LineaComandos = Command()

            If Trim(LineaComandos) <> "" Then

                ' Options are KEY=value pairs joined by "&", e.g. "SERVIDOR=X&MODOEJECUCION=1"
                ' gives two pieces. Keys are matched case-insensitively, values are trimmed, and
                ' unknown keys are ignored.
                v = Split(LineaComandos, "&", -1)
                For i = 0 To UBound(v)
                    trozos = Split(v(i), "=", -1)
                    Select Case UCase(trozos(0))
                        Case "SERVIDOR"
                            Unidad_Servidor = Trim(trozos(1))
                        Case "MODOTRABAJO"
                            iModoTrabajo = CShort(Trim(trozos(1)))
                        Case "IDUSER"
                            Nid_Usuario = CInt(Trim(trozos(1)))
                        Case "NIVELUSER"
                            Nivel_Usuario = CInt(Trim(trozos(1)))
                        Case "OPCION"
                            sOpcion = Trim(trozos(1))
                        Case "MODOEJECUCION"
                            iModoEjecucion = CShort(Trim(trozos(1)))
                        Case "DISCOCONFIGURACION"
                            DiscoConfiguracion = Trim(trozos(1))

                    End Select
                Next
            End If

            ' Only an interactive run (MODOEJECUCION absent or 0) by a user of level 99 gets the
            ' FrmModo dialog. Every other case forces iWebGarbetoServidor.
            If iModoEjecucion = 0 Then

                If Nivel_Usuario = 99 Then

                    Dim FrmModoTrabajo As New FrmModo
                    FrmModoTrabajo.ShowDialog()

                Else

                    iModoTrabajo = ModoTrabajo.iWebGarbetoServidor

                End If

            Else

                iModoTrabajo = ModoTrabajo.iWebGarbetoServidor

            End If

            ' Stamp made of date, machine name and user id joined by hyphens, e.g. user 99 on
            ' machine PC1 gives "...-PC1-99".
            UsrModif = sFechaHoy & "-" & Maquina & "-" & Trim(CStr(Nid_Usuario))

            ' Reassigned after the command-line parse, so any SERVIDOR value set above is replaced
            ' by this call's result.
            Unidad_Servidor = Sacar_Unidad_Servidor()
            DiscoBase = Sacar_Disco_Trabajo(Maquina)
            DirectorioTransmitir = DiscoBase & "\Drasara\Transmitir\"

            Correo_Leer_Configuracion(3)

            ' If the connection fails, the message box appears only in an interactive run, and End
            ' then terminates the process in either case.
            bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
            If bMySqlConnection = False Then
                Dim MODO As String
                If iModoTrabajo = ModoTrabajo.iWebGarbetoServidor Then
                    MODO = "Servidor"
                Else
                    MODO = "Local"
                End If
                If iModoEjecucion = 0 Then
                    MsgBox("No se puede abrir optaesp_allsports,  Modo Trabajo:" & MODO & ". " & Err.Description)
                End If
                End
            End If

            ' All online folders hang off the resolved working disk.
            MaquinaDondeCogerArchivos = DiscoBase
            DirectorioOnLineElvitra = MaquinaDondeCogerArchivos & "\Drasara\Elvitra\Online\"
            DirectorioOnLineGs = MaquinaDondeCogerArchivos & "\Drasara\Online\"
            DirectorioOnLineDescriptores = MaquinaDondeCogerArchivos & "\Drasara\Transmitir\Desc\"
            NumMaxReintentos = 10

            ' The label and wait cursor stay up only while old files are purged from the
            ' Transmitir and log trees.
            LbMsg.Text = "Espere por favor, eliminando archivos antiguos..."
            LbMsg.Visible = True
            Cursor = Cursors.WaitCursor

            BorrarRecorriendoDirectorios(DiscoBase & "\Drasara\Transmitir\", TiposDirectorio.Transmitir)
            BorrarRecorriendoDirectorios(DiscoBase & "\Drasara\log\", TiposDirectorio.TransmitirLog)


            Me.LbMsg.Visible = False
            Cursor = Cursors.Default

            ' Folders are created after the purge, and the absolute log path is set only once
            ' today's log folder exists.
            CrearDirectoriosNecesarios(DiscoBase, "\Drasara\Transmitir\")

            FicheroLog = "\Drasara\log\" & sFechaHoy
            CrearDirectoriosNecesarios(DiscoBase, "\Drasara\log\" & sFechaHoy)
            FicheroLog = DiscoBase & "\Drasara\log\" & sFechaHoy & "\SelvaNix.log"

            idMaquina = CInt(GetIdMaquinaMySql(Maquina))

            ' Menus stay disabled while children are closed and the mail list is prepared, then
            ' are re-enabled together below.
            ComenzarToolStripMenuItem.Enabled = False
            MnConfiguracion.Enabled = False
            MnSelClientes.Enabled = False
            MnPararSalir.Enabled = False
            PararLasTransmisionesToolStripMenuItem.Enabled = False

            Dim countMDIChilds As Short
            For countMDIChilds = 0 To (Me.MdiChildren.Length - 1)
                Me.MdiChildren(countMDIChilds).Close()
            Next

            ListaDireccionesCorreo = ""
            ' Unattended (MODOEJECUCION set): the error mails go to the configuration's list.
            If iModoEjecucion <> 0 Then Correo_ListaUsuariosReceptoresTrsDesatendido()

            ComenzarToolStripMenuItem.Enabled = True
            MnSelClientes.Enabled = True
            MnPararSalir.Enabled = True
            PararLasTransmisionesToolStripMenuItem.Enabled = True
            MnConfiguracion.Enabled = True

            ' The status bar shows the MySQL user and the server drive resolved during startup.
            StatusStripCAL.Items(0).Text = "Servidor MySQL"
            StatusStripCAL.Items(1).Text = User_MySQL
            StatusStripCAL.Items(2).Text = "Servidor GARBETO "
            StatusStripCAL.Items(3).Text = Unidad_Servidor

        End If

    End Sub

    ''' <summary>
    ''' Disables itself so it cannot be pressed twice. It calls Stopt on each slot up to
    ''' NumeroMaximoClientes whose idCliente is positive, then sets bPararTransmisiones for the rest
    ''' of the program.
    ''' </summary>
    Private Sub PararLasTransmisionesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PararLasTransmisionesToolStripMenuItem.Click

        WriteLog("Parar las transmisiones - Menu parar.El usuario ha dado orden de parar todoas las transmisiones", 0)

        PararLasTransmisionesToolStripMenuItem.Enabled = False
        For ii As Short = 0 To NumeroMaximoClientes - 1
            If arrClientes(ii).idCliente > 0 Then
                arrClientes(ii).Thread.Stopt()
            End If
        Next
        bPararTransmisiones = True

    End Sub

    ''' <summary>
    ''' Closes the ODBC connection first, because End ends the process at once without the normal
    ''' form shutdown.
    ''' </summary>
    Private Sub SalirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalirToolStripMenuItem.Click
        WriteLog("FrmMain - Menu salir. El usuario ha dado orden de terminar las transmisiones y cerrar el progrma", 0)
        Cerrar_BBDD_MySQL_ODBC()
        End
    End Sub

    ''' <summary>
    ''' Like the other menu handlers, it closes every open MDI child first, so only one child form
    ''' is shown, at the top-left of the client area.
    ''' </summary>
    Private Sub MnConfiguracion_Click(sender As Object, e As EventArgs) Handles MnConfiguracion.Click

        Dim countMDIChilds As Short
        For countMDIChilds = 0 To (Me.MdiChildren.Length - 1)
            Me.MdiChildren(countMDIChilds).Close()
        Next

        Dim FrmConfiguracion As New FrmConfiguracion
        FrmConfiguracion.MdiParent = Me
        FrmConfiguracion.Top = 0
        FrmConfiguracion.Left = 0
        FrmConfiguracion.Show()

    End Sub

    Private Sub MnSelClientes_Click(sender As Object, e As EventArgs) Handles MnSelClientes.Click

        Dim countMDIChilds As Short
        For countMDIChilds = 0 To (Me.MdiChildren.Length - 1)
            Me.MdiChildren(countMDIChilds).Close()
        Next

        Dim FrmSelClientes As New FrmSelClientes
        FrmSelClientes.MdiParent = Me
        FrmSelClientes.Top = 0
        FrmSelClientes.Left = 0
        FrmSelClientes.Show()

    End Sub

    ''' <summary>
    ''' Once transmission starts, configuration, client selection and e-mail selection are locked,
    ''' and only stop and exit stay available.
    ''' </summary>
    Private Sub ComenzarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComenzarToolStripMenuItem.Click

        Dim countMDIChilds As Short
        For countMDIChilds = 0 To (Me.MdiChildren.Length - 1)
            Me.MdiChildren(countMDIChilds).Close()
        Next

        Dim FrmTransmitir As New FrmTransmitir
        FrmTransmitir.MdiParent = Me
        FrmTransmitir.Top = 0
        FrmTransmitir.Left = 0
        FrmTransmitir.Show()

        ComenzarToolStripMenuItem.Enabled = False
        MnSelClientes.Enabled = False
        MnPararSalir.Enabled = True
        PararLasTransmisionesToolStripMenuItem.Enabled = True
        SeleccionarEMailsToolStripMenuItem.Enabled = False
        MnConfiguracion.Enabled = False

    End Sub

End Class
