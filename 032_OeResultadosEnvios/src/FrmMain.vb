''' <summary>
''' Main MDI window: it places itself, reads a fixed configuration file and then runs a one-time
''' initialization on the first Shown or Paint. That initialization fills the session globals, asks
''' developer-level users for a mode and opens the MySQL ODBC connection. Most menu handlers set the
''' shared iFormatoProcedencia, close every open MDI child and open one new child at the top-left
''' corner (FrmRes, FrmApp, Frm_Arr or Frm_GestionProcesos), so one handler's child replaces
''' another's. A few handlers instead call DescargarCorreosAFichero or ArrancarProcesos and report
''' the result in a message box.
''' </summary>
Public Class FrmMain
    ''' <summary>
    ''' One-time initialization guard for FrmMain_Paint. Load clears it, and the first Shown or
    ''' Paint sets it, so later repaints skip the initialization block.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Any exception from Cerrar_BBDD_MySQL_ODBC is swallowed so the form can always finish
        ' closing.
        Try
            Cerrar_BBDD_MySQL_ODBC()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Centres the form horizontally on the primary screen's working area. For example, width
        ' 1920 and form 1200 gives (1920-1200)/2 = 360. CInt rounds halves to even, so a
        ' difference of 721 gives 360.5, which becomes 360.
        Me.Left = CInt((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2)
        ' Kept in a global because the Paint initialization passes it to Abrir_BBDD_MySQL_ODBC.
        bX64 = Environment.Is64BitProcess
        bActivate = False

        ' The log path, the parameter reset and the configuration load all run in Load, before
        ' Shown/Paint opens the MySQL connection.
        FicheroLog = "c:\drasara\log\oe_resultados.log"
        ResetStrParam()
        LeerConfiguracionGeneral("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")

    End Sub

    ''' <summary>
    ''' The Paint handler never reads its PaintEventArgs, so calling it here with Nothing runs the
    ''' same one-time initialization.
    ''' </summary>
    Private Sub FrmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' El MdiClient tapa todo el formulario: en Mono el Paint del formulario MDI no llega, la carga se hace aquí
        FrmMain_Paint(sender, Nothing)
    End Sub

    Private Sub FrmMain_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Runs only on the first call, whether it comes from Shown or from a real Paint.
        If Not bActivate Then
            bActivate = True
            Maquina = Leer_Nombre_Maquina()
            ' Mode 1 is the starting value while the FrmModo dialog is open. Users below developer
            ' level get mode 2 without a dialog.
            iModoTrabajo = 1
            Usuario_Win = Leer_Nombre_Usuario()
            LineaComandos = Command()
            Nivel_Usuario = Get_Nivel_Usuario()
            If Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR Then
                Dim ObjDlg As New FrmModo
                ObjDlg.ShowDialog()
                ' After the mode dialog, a developer continues with admin level for the rest of
                ' the session.
                Nivel_Usuario = USUARIO_NIVEL_ADMIN
            Else
                iModoTrabajo = 2
            End If

            ' UsrModif joins today's date, the machine name and the trimmed user id with dashes,
            ' for example "<today>-PC01-7" for machine PC01 and id " 7 ".
            UsrModif = sFechaHoy & "-" & Maquina & "-" & Trim(Nid_Usuario)

            ' The connection flag is kept globally, and the User_MySQL value is shown in the
            ' status strip just below.
            bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
            Unidad_Servidor = Sacar_Unidad_Servidor()

            'Servidor MySQL
            StatusStripCAL.Items(0).Text = "Servidor MySQL"
            ' The status strip must have at least four items. Indices 0 and 2 hold fixed labels,
            ' and 1 and 3 hold the values read during initialization.
            StatusStripCAL.Items(1).Text = User_MySQL
            StatusStripCAL.Items(2).Text = "Servidor GARBETO "
            StatusStripCAL.Items(3).Text = Unidad_Servidor
        End If
    End Sub

    Private Sub ResumenDeEnviosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResumenDeEnviosToolStripMenuItem.Click
        ' The format is set before the criteria dialog opens. The child windows are replaced only
        ' when bBusquedaCancelada is False after the dialog closes; otherwise the current children
        ' stay open.
        iFormatoProcedencia = FORMATO_RESULTADOS_RESUMEN
        Dim ObjCrDlg As New FrmSelCriterios
        ObjCrDlg.ShowDialog()
        If Not bBusquedaCancelada Then
            Dim idx As Int16
            For idx = 0 To MdiChildren.Length - 1
                MdiChildren(idx).Close()
            Next
            Dim frm As New FrmRes
            frm.MdiParent = Me
            frm.Top = 0
            frm.Left = 0
            frm.Show()
        End If
    End Sub

    Private Sub DetalleDeResultadosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetalleDeResultadosToolStripMenuItem.Click
        ' Same flow as the summary handler, but with the detail format, and the same FrmRes form
        ' opens afterwards.
        iFormatoProcedencia = FORMATO_RESULTADOS_DETALLE
        Dim ObjCrDlg As New FrmSelCriterios
        ObjCrDlg.ShowDialog()
        If Not bBusquedaCancelada Then
            Dim idx As Int16
            For idx = 0 To MdiChildren.Length - 1
                MdiChildren(idx).Close()
            Next
            Dim frm As New FrmRes
            frm.MdiParent = Me
            frm.Top = 0
            frm.Left = 0
            frm.Show()
        End If
    End Sub


    Private Sub MnTrsActivos_Click(sender As Object, e As EventArgs) Handles MnTrsActivos.Click
        ' FrmApp is opened with the active-transmitters format.
        ' TransmisoresActivosToolStripMenuItem_Click does the same thing.
        iFormatoProcedencia = FORMATO_APP_TRS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next

        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub

    Private Sub ProgramDeImportarActivosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgramDeImportarActivosToolStripMenuItem.Click
        ' Import-programs format for FrmApp. ImporterDeResultadosActivosToolStripMenuItem_Click
        ' sets the same value.
        iFormatoProcedencia = FORMATO_APP_IMP
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next

        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub

    Private Sub LRMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LRMToolStripMenuItem.Click
        ' Listado para Operaciones
    End Sub

    Private Sub MenusActivosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MenusActivosToolStripMenuItem.Click
        ' Menus format for FrmApp, using the same close-then-open sequence as the other list
        ' handlers.
        iFormatoProcedencia = FORMATO_APP_MENU
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub


    Private Sub ArrancarUnImporterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrancarUnImporterToolStripMenuItem.Click
        ' Frm_Arr is shared by several options: importer, transmitter, tennis importer, fetching
        ' logs and configuration update. Only iFormatoProcedencia tells them apart.
        iFormatoProcedencia = FORMATO_ARR_IMP
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New Frm_Arr
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()

    End Sub

    Private Sub ArrancarUnTransmisorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrancarUnTransmisorToolStripMenuItem.Click
        ' Transmitter variant of Frm_Arr.
        iFormatoProcedencia = FORMATO_ARR_TRS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New Frm_Arr
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()

    End Sub

    Private Sub DescargarCorreosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DescargarCorreosToolStripMenuItem.Click
        ' DescargarCorreosAFichero runs synchronously on the UI thread. The wait cursor covers the
        ' call, and the returned text is shown as the message.
        Me.Cursor = Cursors.WaitCursor
        Dim sStr As String = DescargarCorreosAFichero()
        Me.Cursor = Cursors.Default
        MsgBox(sStr, MsgBoxStyle.Information, "")
    End Sub

    Private Sub GestiónDeProcesosRemotosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GestiónDeProcesosRemotosToolStripMenuItem.Click

        ' No iFormatoProcedencia is set here, so it keeps the value from the last handler that set
        ' it.
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New Frm_GestionProcesos
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()

    End Sub

    Private Sub ProgramasDeIMporterResultadosDeTenisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgramasDeIMporterResultadosDeTenisToolStripMenuItem.Click
        ' Tennis format for FrmApp. GneradorXmlImporterDeTenisToolStripMenuItem_Click uses the
        ' same value.
        iFormatoProcedencia = FORMATO_APP_TENIS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()

    End Sub

    Private Sub ArrancarUnImporterDeTenisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrancarUnImporterDeTenisToolStripMenuItem.Click
        ' Tennis-importer variant of Frm_Arr.
        iFormatoProcedencia = FORMATO_ARR_TENIS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New Frm_Arr
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()

    End Sub

    Private Sub TraerLogsDeUnaMaquinaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TraerLogsDeUnaMaquinaToolStripMenuItem.Click
        ' Log-fetching variant of Frm_Arr.
        iFormatoProcedencia = FORMATO_TRAER_LOGS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New Frm_Arr
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub

    Private Sub SevidoresConProcessStarterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SevidoresConProcessStarterToolStripMenuItem.Click
        ' Process-starter format for FrmApp. ControladoresDeProcesosActivosToolStripMenuItem_Click
        ' sets the same value.
        iFormatoProcedencia = FORMATO_START_PROCESS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub

    Private Sub ActualizarFicheroDeConfiguracionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActualizarFicheroDeConfiguracionToolStripMenuItem.Click
        ' Configuration-update variant of Frm_Arr.
        iFormatoProcedencia = FORMATO_ACT_CONFIGURACION
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New Frm_Arr
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub

    Private Sub ArrancaUnImporterDeResultadosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrancaUnImporterDeResultadosToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        ' ArrancarProcesos runs synchronously with the process kind "ImporterResultados". Nothing
        ' it returns is checked, so the confirmation below is always shown after the call.
        ArrancarProcesos("ImporterResultados")
        Me.Cursor = Cursors.Default
        MsgBox("Orden ejecutada. Controla el proceso desde las opciones de menú de este programa, 'Control de procesos Remotos'.", MsgBoxStyle.Information)
    End Sub

    Private Sub ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        ' Same as the results importer handler, but with the process kind "ImporterTenis".
        ArrancarProcesos("ImporterTenis")

        Me.Cursor = Cursors.Default
        MsgBox("Orden ejecutada. Controla el proceso desde las opciones de menú de este programa, 'Control de procesos Remotos'.", MsgBoxStyle.Information)
    End Sub

    Private Sub TransmisoresActivosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransmisoresActivosToolStripMenuItem.Click
        ' Identical to MnTrsActivos_Click.
        iFormatoProcedencia = FORMATO_APP_TRS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next

        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub

    Private Sub ImporterDeResultadosActivosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImporterDeResultadosActivosToolStripMenuItem.Click
        ' Identical to ProgramDeImportarActivosToolStripMenuItem_Click.
        iFormatoProcedencia = FORMATO_APP_IMP
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next

        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub

    Private Sub GneradorXmlImporterDeTenisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GneradorXmlImporterDeTenisToolStripMenuItem.Click
        ' Identical to ProgramasDeIMporterResultadosDeTenisToolStripMenuItem_Click.
        iFormatoProcedencia = FORMATO_APP_TENIS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next
        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click

    End Sub

    Private Sub ControladoresDeProcesosActivosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControladoresDeProcesosActivosToolStripMenuItem.Click
        ' Identical to SevidoresConProcessStarterToolStripMenuItem_Click.
        iFormatoProcedencia = FORMATO_START_PROCESS
        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next

        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()
    End Sub

    Private Sub MLPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MLPToolStripMenuItem.Click
        ' This item sets FORMATO_LRM and opens FrmApp with it.
        iFormatoProcedencia = FORMATO_LRM

        Dim idx As Integer
        For idx = 0 To MdiChildren.Length - 1
            MdiChildren(idx).Close()
        Next

        Dim frm As New FrmApp
        frm.MdiParent = Me
        frm.Top = 0
        frm.Left = 0
        frm.Show()

    End Sub

    Private Sub ArrancaUnTransmisorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrancaUnTransmisorToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        ' Starts the process kind "Transmisor" and shows the same unconditional confirmation as
        ' the other launch handlers.
        ArrancarProcesos("Transmisor")
        Me.Cursor = Cursors.Default
        MsgBox("Orden ejecutada. Controla el proceso desde las opciones de menú de este programa, 'Control de procesos Remotos'.", MsgBoxStyle.Information)
    End Sub


End Class
