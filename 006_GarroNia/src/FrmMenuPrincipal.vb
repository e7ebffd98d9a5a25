''' <summary>
''' Main MDI window of the program: most menu handlers close the open child windows, set shared
''' globals (FormatoProcedencia, iformatoProcedencia, Proveedor) and then open one child form, so
''' those values are in place before that form is created. Load only builds date-stamped log names
''' and defaults. The real startup (user level, database, server drive, configuration and
''' directories) runs once, on the first Paint or Shown, guarded by bActivate, and it prefixes those
''' log names with the local disk path. Handlers disable menu items while they run and re-enable
''' them afterwards; because Show is non-modal, this happens as soon as the child opens, except on
''' the import path, which stays locked until MnDetener restores it. The tennis results handler
''' instead does its work in place, loading and deleting downloaded match files one at a time.
''' </summary>
Public Class FrmMenuPrincipal

    ''' <summary>
    ''' Set False in Load and True by the first Paint or Shown pass, so the startup in
    ''' FrmMenuPrincipal_Paint runs once even though Paint fires on every repaint.
    ''' </summary>
    Private bActivate As Boolean

    ''' <summary>
    ''' Sets FormatoProcedencia to the tennis tournament matching value before FrmTorneos is
    ''' created; TenisDescargarPartidosDeUnTorneo_Click opens the same form class with 1200.
    ''' </summary>
    Private Sub CasarTorneosDeTenisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CasarTorneosDeTenisToolStripMenuItem.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        FormatoProcedencia = FORMATO_TENIS_CASAR_TORNEOS
        Dim I As Int16
        ' Closes the open MDI children first, so the new window replaces them rather than stacking
        ' over them; the same loop opens most handlers below.
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        Dim FrmTorneos As  New  FrmTorneos
        FrmTorneos.MdiParent = Me
        FrmTorneos.Top = 0
        FrmTorneos.Left = 0
        FrmTorneos.Show()
        FrmTorneos = Nothing
        ' Show is non-modal and returns at once, so these items are re-enabled as soon as
        ' FrmTorneos appears, not when it closes; MnDetener stays disabled because only the import
        ' path uses it.
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True

    End Sub

    ''' <summary>
    ''' Closes the MDI child windows explicitly as the main window closes.
    ''' </summary>
    Private Sub FrmMenuPrincipal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
    End Sub

    Private Sub FrmMenuPrincipal_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Pins the form to the top and centres it on the primary screen's working area, e.g.
        ' working width 1920 and form width 1000 give Left (1920 - 1000) / 2 = 460.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        bActivate = False
        Me.MnDetener.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        ' Default drive, kept for users below level 99 unless the SERVIDOR command-line parameter
        ' replaces it in Paint.
        Unidad_Servidor = "c:"

        ' Builds FechaHoy as four-digit year, two-digit month and two-digit day with zero padding,
        ' e.g. month 3 and day 7 become "03" and "07"; the log names get this stamp but no folder
        ' yet, because Paint prefixes DiscoLocal & "\Drasara\log\" once the local disk is known.
        Dim sAno As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        Dim sMes As String
        Dim sDia As String
        sMes = String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sDia = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHoy = sAno & sMes & sDia
        FicheroLogGeneral = "GarroNia_" & FechaHoy & ".log"
        BaseLogGeneral = "GarroNiaLog_" & FechaHoy & ".Mdb"
        bFicheroConfiguracionActualizado = False
        HoraEnvioUltimoCorreoError = "0000-00-00T00:00:00"
        ' Label1 is shown only while TenisActualizarResultados_Click is working.
        Me.Label1.Visible = False
    End Sub

    ''' <summary>
    ''' Passing Nothing as the PaintEventArgs works because the Paint handler never reads e, and
    ''' bActivate stops a second startup when both Shown and Paint fire.
    ''' </summary>
    Private Sub FrmMenuPrincipal_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' El MdiClient tapa todo el formulario: en Mono el Paint del formulario MDI no llega, el arranque se hace aquí
        FrmMenuPrincipal_Paint(sender, Nothing)
    End Sub

    Private Sub FrmMenuPrincipal_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Comentar si se empieza a trabajar por este punto de acceso
        Dim Comando As String
        ' The whole startup runs on the first call only; later repaints fall through to the empty
        ' Else.
        If bActivate = False Then
            bActivate = True
            Dim FrmMaquina As FrmSelMaquina
            Dim sOpcion As String
            MiNombre = My.Computer.Name
            Nivel_Usuario = Mdl_FuncionesLog.Get_Nivel_Usuario()
            ' Command() returns the program's command-line text; when it is blank, no parameters
            ' are parsed and the user name is read locally instead.
            Comando = Command()
            DiscoLocal = "c:"
            iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
            If Trim(Comando) <> "" Then
                Dim Parametro_Comando() As String, Parametro() As String, T As Integer
                ' Parameters are key=value pairs separated by "&", and element 0 is skipped. For
                ' example, "x&SERVIDOR=d:&NIVELUSER=99" sets Unidad_Servidor to "d:" and
                ' Nivel_Usuario to 99, and "x" is ignored. Keys are upper-cased, so matching
                ' ignores case, and unknown keys fall through the Select.
                Parametro_Comando = Split(Comando, "&")
                For T = 1 To UBound(Parametro_Comando)
                    Parametro = Split(Parametro_Comando(T), "=")
                    Select Case UCase(Parametro(0))
                        Case "SERVIDOR"
                            Unidad_Servidor = Trim(Parametro(1))
                        Case "MODOTRABAJO"
                            ' CShort and CInt throw on non-numeric text, so MODOTRABAJO, IDUSER
                            ' and NIVELUSER must carry numbers.
                            iModoTrabajo = CShort(Trim(Parametro(1)))
                        Case "IDUSER"
                            Nid_Usuario = CInt(Trim(Parametro(1)))
                        Case "NIVELUSER"
                            Nivel_Usuario = CShort(Trim(Parametro(1)))
                        Case "OPCION"
                            sOpcion = Trim(Parametro(1))
                    End Select
                Next
            Else
                Nom_Usuario = FuncionesComunes.Leer_Nombre_Usuario()
                ' Without command-line parameters, any level other than 99 returned by
                ' Get_Nivel_Usuario is reduced to 1.
                If Nivel_Usuario = 99 Then
                    Nivel_Usuario = 99
                Else
                    Nivel_Usuario = 1
                End If
            End If
            ' Only level 99 sees the machine selection dialog and, in server mode, has its drive
            ' read from the database; any other level just opens the MySQL base and keeps
            ' Unidad_Servidor as it stands so far.
            Select Case Nivel_Usuario
                Case 99
                    FrmMaquina = New FrmSelMaquina()
                    ' ShowDialog is modal, so startup waits for the selection before the database
                    ' is opened.
                    FrmMaquina.ShowDialog()
                    FrmMaquina = Nothing
                    If Trim(Comando) <> "" Then
                        If iModoTrabajo <> MODO_TRABAJO_EN_SERVIDOR Then
                        End If
                    End If
                    ' The base is opened before the work-mode switch because the server case
                    ' passes bdMySqlM to Sacar_Unidad_Servidor.
                    Call AbrirBaseMySql()
                    Select Case iModoTrabajo
                        Case MODO_TRABAJO_EN_LOCAL
                            Unidad_Servidor = "C:"
                        Case MODO_TRABAJO_EN_SERVIDOR
                            Unidad_Servidor = Sacar_Unidad_Servidor(bdMySqlM)
                            ' A blank drive from the database ends the whole program with End, so
                            ' configuration and directory creation never run.
                            If Trim(Unidad_Servidor) = "" Then
                                End
                            End If
                    End Select
                Case Else
                    Call AbrirBaseMySql()
                    If Trim(Comando) = "" Then
                    End If
            End Select
            ' These configuration calls run after the database is open and the server drive is
            ' settled.
            Call OMO_Sacar_Configuracion()
            Call SDAPI_Configuracion()
            Call STATS_Configuracion()
            ' The XML configuration is read from the "c:" disk set above, before AdivinaDiscoLocal
            ' replaces DiscoLocal; the path is then rebuilt on the new disk for later use.
            FicheroConfiguracion = (DiscoLocal & "\Drasara\Config\" & "GSP_CNF_00112.Xml")
            CogerParametrosConfiguracion(FicheroConfiguracion)
            ' Unidad_Almacen copies the server drive only after it has been settled for this level
            ' and mode.
            Unidad_Almacen = Unidad_Servidor
            Directorio_Almacen = "\Drasara\Flash\"
            DiscoLocal = AdivinaDiscoLocal()
            ' These prefixes are added exactly once, which relies on the bActivate guard; a second
            ' pass would prepend the folder again to the names built in Load.
            FicheroLogGeneral = DiscoLocal & "\Drasara\log\" & FicheroLogGeneral
            BaseLogGeneral = DiscoLocal & "\Drasara\log\" & BaseLogGeneral
            FicheroConfiguracion = DiscoLocal & "\Drasara\Config\" & "GSP_CNF_00112.Xml"
            ' Directories are created only after every path above has its final disk prefix.
            Call CrearDirectorios()
            ' Any mode other than server mode, not only local, adds the title suffix.
            If iModoTrabajo <> MODO_TRABAJO_EN_SERVIDOR Then
                Me.Text = Me.Text & ". Trabajando en MODO LOCAL"
            End If
        Else
            ' Todo ok no se hace nada
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmCasarMotor with FormatoProcedencia 1000.
    ''' CasarCompeticionesDeEquiposToolStripMenuItem_Click opens the same form class with 1001, so
    ''' that value is the only difference between the two entries. Only MnImportar and MnDetener are
    ''' touched here.
    ''' </summary>
    Private Sub CasarCompeticionesDeMotorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CasarCompeticionesDeMotorToolStripMenuItem.Click
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        FormatoProcedencia = 1000
        Dim FrmCasarMotor As New FrmCasarMotor
        FrmCasarMotor.MdiParent = Me
        FrmCasarMotor.Top = 0
        FrmCasarMotor.Left = 0
        FrmCasarMotor.Show()
        FrmCasarMotor = Nothing
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
    End Sub

    ''' <summary>
    ''' Same steps as the motor entry, with FormatoProcedencia 1001; the variable name differs but
    ''' the form created is a FrmCasarMotor.
    ''' </summary>
    Private Sub CasarCompeticionesDeEquiposToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CasarCompeticionesDeEquiposToolStripMenuItem.Click
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        FormatoProcedencia = 1001
        Dim FrmCasarEquipos As New FrmCasarMotor
        FrmCasarEquipos.MdiParent = Me
        FrmCasarEquipos.Top = 0
        FrmCasarEquipos.Left = 0
        FrmCasarEquipos.Show()
        FrmCasarEquipos = Nothing
    End Sub

    ''' <summary>
    ''' Enters the import state. Nothing in this handler re-enables the items it disables, so
    ''' MnDetener is the way back: MnDetener_Click closes FrmImportar and restores them.
    ''' </summary>
    Private Sub MnImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnImportar.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = True
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        Dim Importar As New FrmImportar
        Importar.MdiParent = Me
        Importar.Top = 0
        Importar.Left = 0
        Importar.Show()
        Importar = Nothing
         
    End Sub

    ''' <summary>
    ''' Leaves the import state by closing the child windows, including FrmImportar, and restoring
    ''' each item that MnImportar_Click disabled.
    ''' </summary>
    Private Sub MnDetener_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnDetener.Click
        For I As Integer = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' PruebaToolStripMenuItem is hidden in Load and becomes visible only after one of the handlers
    ''' that show it again has run.
    ''' </summary>
    Private Sub PruebaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PruebaToolStripMenuItem.Click
        LoadCompeticionesStastDeporte(Nothing, "basketball")
    End Sub

    ''' <summary>
    ''' Uses the same close-then-open steps, but sets no provider or format global and leaves the
    ''' menu state as it was.
    ''' </summary>
    Private Sub DakarToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        Dim FrmCargarGsm As New FrmCargarGsm
        FrmCargarGsm.MdiParent = Me
        FrmCargarGsm.Top = 0
        FrmCargarGsm.Left = 0
        FrmCargarGsm.Show()
        FrmCargarGsm = Nothing
    End Sub

    Private Sub CargarClfMotorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub CompeticionesSDAPIToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Tennis SDAPI calendar, with Proveedor 101 and iformatoProcedencia 2050.
    ''' ActualizarCalendarioToolStripMenuItem1_Click uses the same 2050 with Proveedor 100, so the
    ''' provider separates the two. The FrmResultados handlers set iformatoProcedencia, a different
    ''' global from FormatoProcedencia.
    ''' </summary>
    Private Sub ActualizarCalendarioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarCalendarioToolStripMenuItem.Click
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False

        Proveedor = 101

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        iformatoProcedencia = 2050 ' Actualizar Calendario SDAPI TENIS
        Dim FrmResultados As New FrmResultados
        FrmResultados.MdiParent = Me
        FrmResultados.Top = 0
        FrmResultados.Left = 0
        FrmResultados.Show()
        FrmResultados = Nothing

        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' Tennis results with 2051 and Proveedor 101; both globals are set before FrmResultados is
    ''' created, so their order here does not matter.
    ''' </summary>
    Private Sub ActualizarResultadosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarResultadosToolStripMenuItem.Click
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        iformatoProcedencia = 2051 ' Actualizar Resultados SDAPI TENIS
        Proveedor = 101
        Dim FrmResultados As New FrmResultados
        FrmResultados.MdiParent = Me
        FrmResultados.Top = 0
        FrmResultados.Left = 0
        FrmResultados.Show()
        FrmResultados = Nothing

        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' Tennis classifications, 2052 with Proveedor 101; among these handlers only the tennis
    ''' provider has a classifications entry.
    ''' </summary>
    Private Sub CargarClasificacionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CargarClasificacionToolStripMenuItem.Click
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        iformatoProcedencia = 2052 ' Actualizar Clasificaciones SDAPI TENIS
        Proveedor = 101
        Dim FrmResultados As New FrmResultados
        FrmResultados.MdiParent = Me
        FrmResultados.Top = 0
        FrmResultados.Left = 0
        FrmResultados.Show()
        FrmResultados = Nothing

        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens FrmCasarMotor with Proveedor 100 but does not set FormatoProcedencia, so that global
    ''' keeps whatever value the last handler that set it left.
    ''' </summary>
    Private Sub ListarCompeticionesPorDeporteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListarCompeticionesPorDeporteToolStripMenuItem1.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False

        Proveedor = 100

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        Dim FrmCasarMotor As New FrmCasarMotor
        FrmCasarMotor.MdiParent = Me
        FrmCasarMotor.Top = 0
        FrmCasarMotor.Left = 0
        FrmCasarMotor.Show()
        FrmCasarMotor = Nothing
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False


        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' Calls CargarClasificacionStats_NBA directly from the event handler with no child window, so
    ''' the menu items stay disabled until that call returns.
    ''' </summary>
    Private Sub ClasificacionesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClasificacionesToolStripMenuItem.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        CargarClasificacionStats_NBA("basketball", "nba", 30311)

        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens Frm_SDAPI_Garbeto with Proveedor 100; SDAPIVerCompeticionesCasadas_Click opens the
    ''' same form with 101.
    ''' </summary>
    Private Sub VerCompeticionesCasadasToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerCompeticionesCasadasToolStripMenuItem1.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        Proveedor = 100

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        Dim Garbeto As New Frm_SDAPI_Garbeto
        Garbeto.MdiParent = Me
        Garbeto.Top = 0
        Garbeto.Left = 0
        Garbeto.Show()
        Garbeto = Nothing

        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' General-sport counterpart of ActualizarCalendarioToolStripMenuItem_Click: the same 2050, but
    ''' with Proveedor 100.
    ''' </summary>
    Private Sub ActualizarCalendarioToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarCalendarioToolStripMenuItem1.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        Proveedor = 100

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        iformatoProcedencia = 2050 ' Actualizar Calendario SDAPI DEPORTE
        Dim FrmResultados As New FrmResultados
        FrmResultados.MdiParent = Me
        FrmResultados.Top = 0
        FrmResultados.Left = 0
        FrmResultados.Show()
        FrmResultados = Nothing

        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' General-sport counterpart of ActualizarResultadosToolStripMenuItem_Click: the same 2051, but
    ''' with Proveedor 100.
    ''' </summary>
    Private Sub ActualizarResultadosToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarResultadosToolStripMenuItem1.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        Proveedor = 100

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        iformatoProcedencia = 2051 ' Actualizar Resultados SDAPI DEPORTE
        Dim FrmResultados As New FrmResultados
        FrmResultados.MdiParent = Me
        FrmResultados.Top = 0
        FrmResultados.Left = 0
        FrmResultados.Show()
        FrmResultados = Nothing

        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' The Elvitra handlers disable ToolStripMenuItem1 and leave
    ''' CompeticionesElvitraToolStripMenuItem alone, while the SDAPI sport handlers do the reverse.
    ''' </summary>
    Private Sub ActualizarCalendarioToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarCalendarioToolStripMenuItem2.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        ' The Elvitra feeds use Proveedor 102, with iformatoProcedencia 1 for the calendar and 10 for
        ' results.
        Proveedor = 102

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        ' Actualizar Calendario por Feeds OPTAPRO
        iformatoProcedencia = 1
        Dim FrmResultados As New FrmResultados
        FrmResultados.MdiParent = Me
        FrmResultados.Top = 0
        FrmResultados.Left = 0
        FrmResultados.Show()
        FrmResultados = Nothing

        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    Private Sub ActualizarResultadosToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarResultadosToolStripMenuItem2.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        Proveedor = 102

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        ' Actualizar Resultados por Feeds OPTAPRO
        iformatoProcedencia = 10
        Dim FrmResultados As New FrmResultados
        FrmResultados.MdiParent = Me
        FrmResultados.Top = 0
        FrmResultados.Left = 0
        FrmResultados.Show()
        FrmResultados = Nothing

        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' Tennis counterpart of VerCompeticionesCasadasToolStripMenuItem1_Click; only Proveedor
    ''' differs.
    ''' </summary>
    Private Sub SDAPIVerCompeticionesCasadas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDAPIVerCompeticionesCasadas.Click
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False
        Proveedor = 101 ' TENIS

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        Dim Garbeto As New Frm_SDAPI_Garbeto
        Garbeto.MdiParent = Me
        Garbeto.Top = 0
        Garbeto.Left = 0
        Garbeto.Show()
        Garbeto = Nothing

        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False

        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens FrmCasarMotor with Proveedor 101;
    ''' ListarCompeticionesPorDeporteToolStripMenuItem1_Click opens it with 100. Like that handler,
    ''' this one leaves FormatoProcedencia unchanged.
    ''' </summary>
    Private Sub SDAPIVerCompeticionesPorDeporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDAPIVerCompeticionesPorDeporte.Click
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Me.MnCasar.Enabled = False

        Proveedor = 101

        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next
        Dim CasarCompeticiones As New FrmCasarMotor
        CasarCompeticiones.MdiParent = Me
        CasarCompeticiones.Top = 0
        CasarCompeticiones.Left = 0
        CasarCompeticiones.Show()
        CasarCompeticiones = Nothing

        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
        Me.MnCasar.Enabled = True
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one opens no child window. It downloads first, then loads
    ''' each downloaded match file into the database, deletes it, and reports how many files it
    ''' handled.
    ''' </summary>
    Private Sub TenisActualizarResultados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TenisActualizarResultados.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        Label1.Text = "Actualizando resultados de Tenis..."
        Label1.Visible = True
        Me.Cursor = Cursors.WaitCursor

        ' Hacer la descarga de los sdapi
        DescargarResultadosTenis()
        ' PathArchivos is a shared global, and it stays pointed at the tennis folder after this
        ' handler runs.
        PathArchivos = DiscoLocal & "\Drasara\Tenis\"
        Dim NombreArchivo As String
        Try
            ' Dir returns the first matching name, or an empty string when nothing matches, and
            ' the empty string is what ends the loop.
            NombreArchivo = Dir(PathArchivos & "*tenis_partido_*.Xml")
        Catch ex As Exception
            MsgBox("ERROR, " & ex.ToString, MsgBoxStyle.Critical)
            NombreArchivo = ""
        End Try
        Dim iFicheros As Int16 = 0
        Do While NombreArchivo <> ""
            ' A file is counted before it is loaded, so a file whose delete then fails still
            ' counts; Int16 holds up to 32767.
            iFicheros = iFicheros + 1
            CargarFicheroPartido(bdMySqlM, PathArchivos & NombreArchivo)
            Try
                ' A failed delete is reported and ends the loop.
                My.Computer.FileSystem.DeleteFile(PathArchivos & NombreArchivo)
            Catch ex As Exception
                MsgBox("ERROR, " & ex.ToString, MsgBoxStyle.Critical)
                Exit Do
            End Try
            Try
                ' Dir is restarted with the pattern after each delete rather than continuing the
                ' previous search, so each pass takes whichever matching file comes first among
                ' those left.
                NombreArchivo = Dir(PathArchivos & "*tenis_partido_*.Xml")
            Catch ex As Exception
                MsgBox("ERROR, " & ex.ToString, MsgBoxStyle.Critical)
                Exit Do
            End Try
        Loop
        Label1.Visible = False
        Me.Cursor = Cursors.Default
        ' The count is reported after the loop, whether it ended because no files were left or
        ' because a delete or Dir call failed.
        MsgBox("Proceso de Actualización de resultados de Tenis finalizado. Achivos de partido procesados: " & Trim(iFicheros), MsgBoxStyle.Information, "Atención")
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
    End Sub


    Private Sub TenisDescargarPartidosDeUnTorneo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TenisDescargarPartidosDeUnTorneo.Click
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = False
        Me.MnImportar.Enabled = False
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = False
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = False
        Me.PruebaToolStripMenuItem.Visible = False
        ' 1200 is set before FrmTorneos is created; the tournament matching handler opens the same
        ' form with 1201.
        FormatoProcedencia = 1200
        Dim I As Int16
        For I = 0 To MdiChildren.Length - 1
            MdiChildren(I).Close()
        Next

        Dim FrmTorneos As New FrmTorneos
        FrmTorneos.MdiParent = Me
        FrmTorneos.Top = 0
        FrmTorneos.Left = 0
        FrmTorneos.Show()
        FrmTorneos = Nothing
        Me.CargarResultadosSDAPIToolStripMenuItem.Enabled = True
        Me.MnImportar.Enabled = True
        Me.MnDetener.Enabled = False
        Me.ToolStripMenuItem1.Enabled = True
        Me.CompeticionesElvitraToolStripMenuItem.Enabled = True
        Me.PruebaToolStripMenuItem.Visible = True
    End Sub

    Private Sub CompeticionesElvitraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompeticionesElvitraToolStripMenuItem.Click

    End Sub
End Class
