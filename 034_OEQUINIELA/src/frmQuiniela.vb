' Main MDI window for maintaining a quiniela competition, its jornadas and its matches in MySQL
' over ODBC. Load sets global values, and the first Paint or Shown event does the one-time
' start-up: it reads the command line, chooses working mode and server drive by user level, opens
' the shared connection `odbcMysql`, creates the CAL and REC child forms and fills the combos.
' Choosing a jornada loads its date, flags and matches into `dgvQUI` and refreshes the REC child.
' Clicking a grid row copies it into the editor boxes; Aceptar, Modificar and Eliminar validate
' and write back, then reload the grid. Module-level globals such as `Datos_Compe_Quiniela`,
' `iRowQUI`, `Unidad_Servidor`, `Unidad_OnLine` and `DirectorioOnline` carry state between
' handlers.
Imports OE_QUINIELA.Modulos_Funciones_MIRARIX
Imports OE_QUINIELA.Modulos_Connection_String_odbc

Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.IO



Public Class frmQuiniela

    ''' <summary>
    ''' Only fills global values and does not touch the database. The heavy start-up is left to
    ''' Paint/Shown, and `bActivateMain` tells them that it is still pending.
    ''' </summary>
    Private Sub frmQuiniela_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' Centres the form horizontally at the top of the screen. The Double result of `/` is
        ' rounded into `Left`, so a working area of 1920 and a form width of 1000 give 460.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        bX64 = System.Environment.Is64BitProcess      'Sistema de 64 bits?

        Maquina = Leer_Nombre_Maquina()                             'Nombre de la máquina
        Usuario_Win = Leer_Nombre_Usuario()                         'Nombre del Usuario de windows

        ' Builds today's date as year (4 digits), month and day (2 digits each, zero-padded) with
        ' no separators. This is the "AMD" layout that `Formatear_Fechas` converts and that the
        ' jornada lookup in `Inicializar_Carga_Formulario` receives.
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)         'Fecha de Hoy(System.DateTime.Today)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        frmMenuActivo = Me
        ' Set here and cleared by the first Paint or Shown call, so the start-up code runs exactly
        ' once.
        bActivateMain = True

        CodigoDeporte = 1

        Unidad_OnLine = Maquina                         ' Nombre del Transmisor actual

        ' Status item 1 shows today's date only until the start-up in Paint overwrites it with the
        ' MySQL user.
        StatusStripCAL.Items.Item(1).Text = Formatear_Fechas(sFechaHoy, "AMD", "D-M-A")

        ' Keeps the raw command-line text; the Paint handler splits it into key=value pairs.
        LineaComandos = Command()

    End Sub

    ''' <summary>
    ''' Calls the Paint handler directly because the MDI client area covers the form. Thanks to the
    ''' `bActivateMain` guard, whichever of Shown or Paint runs first does the load, and the other
    ''' returns at once.
    ''' </summary>
    Private Sub frmQuiniela_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' El MdiClient tapa todo el formulario: en Mono el Paint del formulario MDI no llega, la carga se hace aquí
        frmQuiniela_Paint(sender, Nothing)
    End Sub


    ''' <summary>
    ''' One-time start-up. The order is: parse the command line, settle user level and working mode,
    ''' (re)open the MySQL connection, fix `Unidad_Servidor`, create and show the MDI children, then
    ''' fill the combos in `Inicializar_Carga_Formulario`.
    ''' </summary>
    Private Sub frmQuiniela_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim sTemp1 As String = ""     ' Para sacar la opción del path  del programa
        Dim sParams() As String     '  Pará sacar los parámetros
        Dim sParams_Sep() As String
        Dim sCampo_L As String
        Dim iControl As Integer


        If bActivateMain = False Then Exit Sub

        ' Cleared before anything else, so repaints raised by the dialogs and message boxes shown
        ' below do not run the start-up again.
        bActivateMain = False
        iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR            ' Por si acaso no se lo pasan por la línea de comandos

        ' Kept at -1 while `Get_Nivel_Usuario` runs; the command line may still replace the level
        ' afterwards through NIVELUSER.
        Nivel_Usuario = -1          ' Desactivar el nivel de seguridad para que no moleste durante la carga del formulario

        Nivel_Usuario = Get_Nivel_Usuario()

        If Trim(LineaComandos) <> "" Then      '  Indica que existen parámetros pasados por línea de comandos
            ' Parameters are separated by "&" and the loop starts at index 1, so the text before
            ' the first "&" is never read. For "X&SERVIDOR=SRV1&MODOTRABAJO=2", only SERVIDOR and
            ' MODOTRABAJO are processed. Keys are compared in upper case and values are trimmed,
            ' and each recognised key must carry "=value".
            sParams = Split(LineaComandos, "&")
            For iControl = 1 To UBound(sParams)
                sParams_Sep = Split(sParams(iControl), "=")
                sCampo_L = UCase(sParams_Sep(0))
                Select Case sCampo_L
                    Case "SERVIDOR"
                        Unidad_Servidor = Trim(sParams_Sep(1))
                    Case "MODOTRABAJO"                  'Si es 1 lo hacemos directamente contra el servidor MySql
                        ' The text value is converted implicitly to the numeric mode that the
                        ' `Select Case` statements below compare against the `MODO_TRABAJO_`
                        ' constants.
                        iModoTrabajo = Trim(sParams_Sep(1))     'Si es 2 todo se hace desde el .EXE Local
                    Case "IDUSER"
                        Nid_Usuario = Trim(sParams_Sep(1))
                    Case "NIVELUSER"
                        Nivel_Usuario = Trim(sParams_Sep(1))
                    Case "OPCION"
                        sTemp1 = Trim(sParams_Sep(1))
                End Select
            Next iControl

            ' The connection is opened here only when parameters were given. Each user-level
            ' branch below opens it again.
            bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)  'Abrimos la conexión MySQL
        End If

        ' The user level decides who may change the working mode. Developers choose it in
        ' `FrmModo` and then act as administrators; administrators keep the mode from the command
        ' line; all other users only get the connection.
        Select Case Nivel_Usuario
            Case USUARIO_NIVEL_DESARROLLADOR        'Para el desarrollador
                '--------------------------------------------------------------------------
                FrmModo.ShowDialog()  ' Elige si trabajamos contra el Servidor MySql o desde el .EXE Local
                ' From here on the developer is treated exactly as an administrator in the rest of
                ' the form, for example for the owner-drawn transmitter combo.
                Nivel_Usuario = USUARIO_NIVEL_ADMIN     'Como es el programador le Asigno Nivel de administrador
                '-----------------------------------------------------------------
                'Si metemos por la línea de comandos el servidor y la forma de trabajo ya están metidos los valores que hemos puesto antes, que es el que ha elegido el usuario
                If Trim(LineaComandos) <> "" Then       ' Si le pasamos el servidor por línea de comandos lo cogemos por la línea de comandos
                    ' When parameters were given and the mode is not server mode, the connection
                    ' opened earlier is closed before being opened again for the chosen mode.
                    If iModoTrabajo <> MODO_TRABAJO_EN_SERVIDOR Then Cerrar_BBDD_MySQL_ODBC()     ' Fuerzo el cerrar la base de datos
                End If
                '------------------------------------------------------------------
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)         'Abrimos la conexión MySQL

                ' Local mode fixes the drive to "C:". Server mode asks `Sacar_Unidad_Servidor` for
                ' it, and if the answer is empty, `End` stops the whole application at once.
                Select Case iModoTrabajo
                    Case MODO_TRABAJO_EN_LOCAL
                        Unidad_Servidor = "C:"
                    Case MODO_TRABAJO_EN_SERVIDOR
                        Unidad_Servidor = Sacar_Unidad_Servidor()         'Saco el nombre del servidor de vídeo
                        If Trim(Unidad_Servidor) = "" Then End
                End Select

            Case USUARIO_NIVEL_ADMIN                ' Para el administrador
                '--------------------------------------------------------------------------
                '------------------------------------------------------------------
                If Trim(LineaComandos) <> "" Then       ' Si le pasamos el servidor por linea de comandos lo cogemos por la línea de comandos
                    ' Same rule as in the developer branch: the connection from the command line
                    ' is closed when not in server mode and then reopened.
                    If iModoTrabajo <> MODO_TRABAJO_EN_SERVIDOR Then Cerrar_BBDD_MySQL_ODBC()     ' Fuerzo el cerrar la base de datos
                End If
                '------------------------------------------------------------------
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)         'Abrimos la conexión MySQL

                Select Case iModoTrabajo
                    Case MODO_TRABAJO_EN_LOCAL
                        Unidad_Servidor = "C:"
                    Case MODO_TRABAJO_EN_SERVIDOR
                        Unidad_Servidor = Sacar_Unidad_Servidor()         'Saco el nombre del servidor de Vídeo
                        If Trim(Unidad_Servidor) = "" Then End
                End Select

            ' Other users keep whatever `Unidad_Servidor` the SERVIDOR parameter gave; no drive is
            ' looked up for them.
            Case Else                               ' Para el resto de usuarios

                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)         'Abrimos la conexión MySQL
        End Select


        ' The status strip ends up showing the MySQL user and the server drive chosen above,
        ' replacing the date placed there in Load.
        StatusStripCAL.Items.Item(0).Text = "Servidor MySQL"
        StatusStripCAL.Items.Item(1).Text = User_Mysql
        StatusStripCAL.Items.Item(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items.Item(3).Text = Unidad_Servidor

        ' Must be set before the children get `MdiParent = Me`, because a form can only parent MDI
        ' children once it is a container.
        Me.IsMdiContainer = True

        '------
        frmQUI_CAL = New frmQuiniela_CAL
        ' The children are kept in global variables; jornada selection and
        ' `Reorganizar_Formularios` reach them through these references.
        frmQUI_REC = New frmQuiniela_REC
        ''------
        frmQUI_CAL.MdiParent = Me
        frmQUI_REC.MdiParent = Me
        '-----
        For iControl = 0 To Me.MdiChildren.Length - 1
            ' Every child is shown here. `Inicializar_Carga_Formulario` then hides all but one
            ' through `Reorganizar_Formularios`.
            Me.MdiChildren(iControl).Show()
        Next iControl


        ' Runs after the children exist, because choosing the active jornada in it fires handlers
        ' that call methods on `frmQUI_REC`.
        Inicializar_Carga_Formulario()

    End Sub

    ''' <summary>
    ''' Closes the shared ODBC connection, then `End` ends the whole process, including any other
    ''' open forms.
    ''' </summary>
    Private Sub frmQuiniela_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Cerrar_BBDD_MySQL_ODBC()
        End

    End Sub


    ''' <summary>
    ''' Fills the combos, checks the quiniela competition, selects the jornada reported by
    ''' `Sacar_Jornada_Quiniela_Jornada` and chooses which child form to show. If the competition
    ''' cannot be found, it stops after the error and no jornada or child layout is chosen.
    ''' </summary>
    Public Sub Inicializar_Carga_Formulario()

        Dim iEstado As Short
        Dim iJornadaActiva As Short
        Dim iJornada As Short
        Dim iIndice As Short

        '''''''---------------------------------------------------------
        ' Primero  me guardo en un array las distintas fases que hay en el fichero de conceptos
        Cargar_Conceptos_Array(Array_Titulos_Fases, 22, "idConcepto")
        '-----------------------------------------------------
        '''''''---------------------------------------------------------
        ' Cargo los servidores MySql y GARBETO
        Sacar_Maquinas_Transmisor_ComboBox(cbTrans)             ' Cargo todos los transmisores disponibles con el nombre de los ordenadores
        '-----------------------------------------------------

        For iIndice = 1 To 100
            ' Jornadas 1 to 100 occupy combo positions 0 to 99, each with its number as `indice`;
            ' the text is the number converted by `Trim`.
            cb_JornadaQuiniela.Items.Add(New addLista(Trim(iIndice), iIndice, 0))
        Next iIndice
        ' `indice` 9999 stands for every jornada. `cb_JornadaQuiniela_SelectedIndexChanged` clears
        ' the form for it, and `Sacar_Xml_Quiniela` expands it to the range from 1 to the jornada
        ' count.
        cb_JornadaQuiniela.Items.Add(New addLista("TODAS", 9999, 0))

        For iIndice = 1 To 15
            ' Orden runs from 1 to 15. Validation and sign handling treat orden 15 specially, as
            ' the "pleno al 15" match with an L-V sign.
            cb_Orden.Items.Add(New addLista(Trim(iIndice), iIndice, 0))
        Next iIndice

        ' Cargo el combo con los signos quinieleros de los partidos según validación del MYSQL
        cb_Signo.Items.Add(New addListaChar(" ", " "))              'VACIO
        ' Each sign item carries its code in `indice`. `dgvQUI_CellClick` matches grid signs
        ' against these codes, and "RES" is the code checked by `cb_Signo_SelectedIndexChanged`.
        cb_Signo.Items.Add(New addListaChar("1", "1"))    ' LOCAL
        cb_Signo.Items.Add(New addListaChar("X", "X"))   ' EMPATE
        cb_Signo.Items.Add(New addListaChar("2", "2")) ' VISITANTE
        cb_Signo.Items.Add(New addListaChar("Resultado", "RES")) ' RESULTADO

        ''''---
        '''' Miro que la competición de QUINIELA está bien configurada

        If Sacar_Datos_Competicion_Quiniela() = False Then

            MsgBox("ERROR. No encuentra el ID de la competición de QUINIELA", MsgBoxStyle.Critical, "")
            Exit Sub

        End If

        ' `iEstado` is passed to the jornada lookup, and the layout choice below reads it
        ' afterwards. If it stays at its initial 0, the CAL child is shown.
        iJornadaActiva = Sacar_Jornada_Quiniela_Jornada(Datos_Compe_Quiniela.idCompe, sFechaHoy, iEstado)

        If iJornadaActiva > 0 Then
            ' Only positions 0 to 99 are scanned, so TODAS is never picked automatically. An
            ' active jornada of 12 selects position 11, and setting `SelectedIndex` fires the
            ' handler that loads that jornada's matches.
            For iJornada = 0 To 99
                If iJornadaActiva = cb_JornadaQuiniela.Items(iJornada).indice Then
                    cb_JornadaQuiniela.SelectedIndex = iJornada
                    Exit For
                End If
            Next iJornada
        End If

        ' State 7 is the value this form stores for a finished jornada, so the REC child is shown
        ' for it; every other state opens the CAL child.
        Select Case iEstado
            Case 7
                Reorganizar_Formularios(frmQUI_REC, "menuFrmREC")
            Case Else
                Reorganizar_Formularios(frmQUI_CAL, "menuFrmCAL")
        End Select

        Select Case Nivel_Usuario
            Case USUARIO_NIVEL_ADMIN
                ' Owner drawing is switched on only for administrators (including developers), so
                ' `cbTrans_DrawItem` runs only for them.
                cbTrans.DrawMode = DrawMode.OwnerDrawFixed
        End Select
    End Sub

    ''' <summary>
    ''' Makes the given child the only visible one, matching by form `Name`, and greys out the
    ''' toolbar item named `sNombreBoton`. Callers must therefore pass a toolbar item name that
    ''' really exists, such as "menuFrmCAL" or "menuFrmREC".
    ''' </summary>
    Public Sub Reorganizar_Formularios(ByVal Formulario As Form, ByVal sNombreBoton As String)

        Dim iControl As Integer
        Dim sTipo As String

        '----
        For iControl = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(iControl).Name = Formulario.Name Then
                Me.MdiChildren(iControl).Visible = True
            Else
                Me.MdiChildren(iControl).Visible = False
            End If
        Next iControl

        '----------
        'Desactivo el botón de la pantalla activa
        '----------
        For iControl = 0 To Me.ToolStrip.Items.Count - 1
            sTipo = Me.ToolStrip.Items(iControl).GetType.ToString()

            Select Case sTipo
                Case "System.Windows.Forms.ToolStripButton"
            End Select
            ' Every toolbar item is enabled first, and then only the one whose name matches is
            ' disabled. This way the button of the previously active screen becomes usable again.
            Me.ToolStrip.Items(iControl).Enabled = True

            If Me.ToolStrip.Items(iControl).Name = sNombreBoton Then Me.ToolStrip.Items(iControl).Enabled = False

        Next iControl


        ' Puts the shown child at the top-left of the MDI client area.
        Formulario.Top = 0                             'Colocamos al Formulario en su sitio
        Formulario.Left = 0
    End Sub

    Private Sub menuFrmCAL_Click(sender As Object, e As EventArgs) Handles menuFrmCAL.Click
        ' Uses the clicked button's own name, so the button that opened the screen is the one
        ' greyed out.
        Dim sNombreBoton As String = DirectCast(sender, ToolStripButton).Name
        Reorganizar_Formularios(frmQUI_CAL, sNombreBoton)
    End Sub

    Private Sub menuFrmREC_Click(sender As Object, e As EventArgs) Handles menuFrmREC.Click
        Dim sNombreBoton As String = DirectCast(sender, ToolStripButton).Name
        Reorganizar_Formularios(frmQUI_REC, sNombreBoton)
    End Sub

    Private Sub btnCal_Click(sender As Object, e As EventArgs) Handles btnCal.Click

        ' Toggles the pop-up calendar. `BringToFront` is needed because the calendar sits over
        ' other controls.
        If MonthCalendar1.Visible = True Then
            MonthCalendar1.Visible = False
        Else
            MonthCalendar1.Visible = True
            MonthCalendar1.BringToFront()
        End If

    End Sub

    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateChanged

    End Sub

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected

        ' Writes the date as dd-MM-yyyy with invariant culture, which is the "D-M-A" layout that
        ' `Chequear_Campos_Entrada` validates and `Grabar_Quiniela_Jornada` converts back to AMD.
        txt_Fecha.Text = MonthCalendar1.SelectionStart.ToString("dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        MonthCalendar1.Visible = False

    End Sub


    ''' <summary>
    ''' Loads the chosen jornada. `Sacar_Fecha_Quiniela_Jornada` first fills `Datos_Jornada_QUI`, so
    ''' date, finished flag and bets-active flag are read only after it. The matches then go into
    ''' `dgvQUI`, the matching child is shown, the REC child is cleared and refilled with winners
    ''' and prizes, and the editor is left in add mode.
    ''' </summary>
    Private Sub cb_JornadaQuiniela_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_JornadaQuiniela.SelectedIndexChanged
        Dim sTemp As String = ""
        Dim iEstado As Short = -1

        ''''---
        If cb_JornadaQuiniela.SelectedIndex < 0 Then Exit Sub
        ' TODAS (9999) loads nothing; it clears the editor, unbinds the grid and clears both
        ' children.
        If cb_JornadaQuiniela.SelectedItem.indice = 9999 Then
            Limpiar_Campos_Formulario()
            Exit Sub
        End If
        Call Sacar_Fecha_Quiniela_Jornada(Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)

        ' The stored AMD date is shown as D-M-A, the same layout that the calendar pop-up writes.
        txt_Fecha.Text = Formatear_Fechas(Datos_Jornada_QUI.sFecha, "AMD", "D-M-A")

        Select Case Datos_Jornada_QUI.idEstado
            Case 7
                chk_Fin.Checked = True
            Case Else
                chk_Fin.Checked = False
        End Select

        Select Case Datos_Jornada_QUI.iActivas
            Case 1
                chk_Activas.Checked = True
            Case Else
                chk_Activas.Checked = False
        End Select

        '----- Meto todos los partidos del CALENDARIO en el datagrid de de la quiniela

        Call Sacar_Quiniela_Calendario_Datagrid(dgvQUI, Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)

        '----

        Select Case Datos_Jornada_QUI.idEstado
            Case 7
                Reorganizar_Formularios(frmQUI_REC, "menuFrmREC")
            Case Else
                Reorganizar_Formularios(frmQUI_CAL, "menuFrmCAL")
        End Select

        '---------------------

        frmQUI_REC.Limpiar_Campos()

        '-- Ahora busco si hay apuestas 
        frmQUI_REC.Sacar_Quiniela_Acertantes(Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)

        '--- Ahora saco los premios si los hay
        frmQUI_REC.Sacar_Quiniela_Premios(Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)


        ' Resetting the selected row index means no stale row from the previous jornada is used by
        ' Modificar or Eliminar. `Limpiar_Campos` also resets it.
        iRowQUI = -1

        Limpiar_Campos()
        Activar_Desactivar_Botones_Quiniela(True)

    End Sub

    ''' <summary>
    ''' Copies the clicked grid row into the editor and switches to edit mode. Clearing first resets
    ''' `chk_NoActualizar` and the combos, so nothing from a previous row remains.
    ''' </summary>
    Private Sub dgvQUI_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvQUI.CellClick
        Dim iIndexOrden As Short
        Dim iIndexSigno As Short


        Limpiar_Campos()

        ''-----
        iRowQUI = e.RowIndex
        ' `RowIndex` is -1 for the header row, and then nothing is loaded.
        If iRowQUI < 0 Then Exit Sub       ' Si he pinchado en la cabecera no me hago puñetas

        txt_idQuiniela.Text = Me.dgvQUI.Item("idQuiniela", iRowQUI).Value       'Campo oculto
        '------

        For iIndexOrden = 0 To cb_Orden.Items.Count - 1
            ' Finds the orden combo item whose `indice` equals the row's Orden value; the
            ' comparison relies on loose typing between the number and the cell value.
            If cb_Orden.Items(iIndexOrden).indice = dgvQUI.Item("Orden", iRowQUI).Value Then

                cb_Orden.SelectedIndex = iIndexOrden
                Exit For
            End If
        Next iIndexOrden


        txt_nbCompe.Text = Me.dgvQUI.Item("nbCompe", iRowQUI).Value     'Datos previos que por la selección previa ya me los sé
        txt_idCompe.Text = Me.dgvQUI.Item("idCompe", iRowQUI).Value
        txt_idCal.Text = Me.dgvQUI.Item("idCal", iRowQUI).Value
        txt_idCalElvitra.Text = Me.dgvQUI.Item("game_id", iRowQUI).Value
        txt_CodFas.Text = Me.dgvQUI.Item("CodFase", iRowQUI).Value
        txt_Jornada.Text = Me.dgvQUI.Item("Jornada", iRowQUI).Value

        txt_nbLoc.Text = Me.dgvQUI.Item("nbLoc", iRowQUI).Value         '-- Para saber los partidos que hay que jugar manualmente
        txt_idLoc.Text = Me.dgvQUI.Item("idLoc", iRowQUI).Value
        txt_idLocElvitra.Text = Me.dgvQUI.Item("idLocElvitra", iRowQUI).Value

        ' -1 in ResLoc or ResVis means no result is stored, so the box stays empty instead of
        ' showing -1. The same holds for the visitor side below.
        If Me.dgvQUI.Item("ResLoc", iRowQUI).Value <> -1 Then txt_ResLoc.Text = Me.dgvQUI.Item("ResLoc", iRowQUI).Value         'Indica que la jornada ha finalizado
        txt_nbVis.Text = Me.dgvQUI.Item("nbVis", iRowQUI).Value
        txt_idVis.Text = Me.dgvQUI.Item("idVis", iRowQUI).Value
        txt_idVisElvitra.Text = Me.dgvQUI.Item("idVisElvitra", iRowQUI).Value
        If Me.dgvQUI.Item("ResVis", iRowQUI).Value <> -1 Then txt_ResVis.Text = Me.dgvQUI.Item("ResVis", iRowQUI).Value         'Indica que la jornada ha finalizado

        '-----
        For iIndexSigno = 0 To cb_Signo.Items.Count - 1
            ' Selects the sign item with the same code. An L-V sign such as "M-1" matches no item
            ' and leaves the combo cleared, but `txt_Signo` still gets the raw value.
            If cb_Signo.Items(iIndexSigno).indice = dgvQUI.Item("Signo", iRowQUI).Value Then

                cb_Signo.SelectedIndex = iIndexSigno
                Exit For
            End If
        Next iIndexSigno
        txt_Signo.Text = Me.dgvQUI.Item("Signo", iRowQUI).Value
        ' Ticking the box fires `chk_NoActualizar_CheckedChanged`, which makes `txt_Signo`
        ' editable for manually signed matches.
        chk_NoActualizar.Checked = Convert.ToBoolean(Me.dgvQUI.Rows(iRowQUI).Cells("NoActualizar").Value)
        ' Edit mode locks `cb_Orden`, so the key used by Modificar and Eliminar stays the one of
        ' the clicked row.
        Activar_Desactivar_Botones_Quiniela(False)

    End Sub

    Private Sub dgvQUI_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvQUI.CellContentClick
    End Sub

    ''' <summary>
    ''' Adds the match. The calendario row is written before the jornada row so that
    ''' `Sacar_Estado_Quinilela_Jornada` counts it. Matches not locked by `chk_NoActualizar` are
    ''' flagged in Calendario with 1, and both team names are recorded before the grid is reloaded.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        If Chequear_Campos_Entrada("A") = False Then Exit Sub

        Grabar_Quiniela_Calendario("A")
        Grabar_Quiniela_Jornada("A")

        ' With the box unticked, `Not Checked` is True and `Convert.ToInt16(True)` gives 1, which
        ' marks the match in Calendario.
        If chk_NoActualizar.Checked = False Then Marcar_Partido_Calendario(Convert.ToInt16(Not chk_NoActualizar.Checked))

        ' The id boxes are converted to the Integer parameters of `Grabar_Quiniela_Equipos`.
        ' `Chequear_Campos_Entrada` has already rejected empty local and visitor ids.
        Grabar_Quiniela_Equipos(txt_nbLoc.Text, txt_idLoc.Text, txt_idLocElvitra.Text)
        Grabar_Quiniela_Equipos(txt_nbVis.Text, txt_idVis.Text, txt_idVisElvitra.Text)

        Call Sacar_Quiniela_Calendario_Datagrid(dgvQUI, Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)

        Limpiar_Campos()
        Activar_Desactivar_Botones_Quiniela(True)
        MsgBox("PARTIDO DADO DE ALTA", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Deletes the Quiniela_Calendario row with this competition, jornada and orden after a yes/no
    ''' confirmation. The orden comes from the combo, which is locked to the clicked row while in
    ''' edit mode.
    ''' </summary>
    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        Dim iRespuesta As MsgBoxResult
        Dim OdbcCommand As OdbcCommand
        Dim iFilas As Integer
        Dim sSql As String


        iRespuesta = MsgBox("SE VA A ELIMINAR EL PARTIDO DE LA QUINIELA" & vbCr & vbCr & "¿ESTÁS SEGUROS ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If iRespuesta = MsgBoxResult.No Then Exit Sub

        '---------
        ' Me cargo los datos de la Quiniela
        '---------
        sSql = "DELETE FROM Quiniela_Calendario"
        sSql = sSql & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
        sSql = sSql & "   AND JornadaQuiniela = " & Trim(cb_JornadaQuiniela.SelectedItem.indice)
        sSql = sSql & "   AND Orden = " & Trim(cb_Orden.SelectedItem.indice)

        Try
            OdbcCommand = New OdbcCommand(sSql, odbcMysql)
            iFilas = OdbcCommand.ExecuteNonQuery()
            ' Errors are shown in a message box and the method returns before touching Calendario
            ' or the grid.
            OdbcCommand = Nothing
        Catch ex As Exception
            OdbcCommand = Nothing
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Reads the grid row and the id boxes before the reload and `Limpiar_Campos`. A match
        ' stored with NoActualizar "0" has its Calendario flag set back to 0.
        If dgvQUI.Item("NoActualizar", iRowQUI).Value = "0" Then Call Marcar_Partido_Calendario(0)


        Call Sacar_Quiniela_Calendario_Datagrid(dgvQUI, Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)

        Limpiar_Campos()
        Activar_Desactivar_Botones_Quiniela(True)

    End Sub

    ''' <summary>
    ''' Saves changes to the selected match. Changed team names are written at once, even if the
    ''' method stops afterwards. Only matches with `chk_NoActualizar` ticked go on to update the
    ''' calendario and jornada rows; results of the others are handled in the results maintenance.
    ''' </summary>
    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        Dim bPasaFlag As Boolean = True

        ' Mode "M" skips the duplicate orden and team checks, since the row being edited is
        ' already in the grid.
        If Chequear_Campos_Entrada("M") = False Then Exit Sub

        ''--------------------
        If txt_nbLoc.Text <> dgvQUI.Item("nbLoc", iRowQUI).Value Then   'Hay que modificar el local
            Grabar_Quiniela_Equipos(txt_nbLoc.Text, txt_idLoc.Text, txt_idLocElvitra.Text)
            MsgBox("Nombre en la quinielistico del equipo local ha sido cambiado", MsgBoxStyle.Information, "")
        End If

        If txt_nbVis.Text <> dgvQUI.Item("nbVis", iRowQUI).Value Then   'Hay que modificar el visitante
            Grabar_Quiniela_Equipos(txt_nbVis.Text, txt_idVis.Text, txt_idVisElvitra.Text)
            MsgBox("Nombre en la quinielistico del equipo Visitante ha sido cambiado", MsgBoxStyle.Information, "")
        End If
        ''=========
        Select Case chk_NoActualizar.Checked
            Case False
                MsgBox("DEBES DE MODIFICAR EL RESULTADO DESDE EL MANTENIMIENTO DE RESULTADOS", MsgBoxStyle.Information, "")
                Exit Sub
            Case bPasaFlag
        End Select


        Grabar_Quiniela_Calendario("M")
        Grabar_Quiniela_Jornada("M")

        ' Updates Calendario only when the lock differs from the stored value. Unticked matches
        ' have already returned above, so in practice this sends `Not True`, which is 0, and
        ' unmarks the match.
        If Convert.ToInt16(chk_NoActualizar.Checked) <> CInt(dgvQUI.Item("NoActualizar", iRowQUI).Value) Then Call Marcar_Partido_Calendario(Convert.ToInt16(Not chk_NoActualizar.Checked))

        Call Sacar_Quiniela_Calendario_Datagrid(dgvQUI, Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)

        Limpiar_Campos()
        Activar_Desactivar_Botones_Quiniela(True)
        MsgBox("PARTIDO MODIFICADO", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Reloads the jornada's matches and clears the editor, throwing away unsaved changes in the
    ''' boxes.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click

        '---

        Call Sacar_Quiniela_Calendario_Datagrid(dgvQUI, Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)
        Limpiar_Campos()
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. Each failed check shows a message, focuses the
    ''' control and exits, and the function then returns its default value False. Mode "A"
    ''' additionally rejects duplicates against the rows already in `dgvQUI`.
    ''' </summary>
    Public Function Chequear_Campos_Entrada(ByVal sMovimiento As String) As Boolean
        Dim bFlag As Boolean = False        ' Chequeo de entrada de datos

        If cb_JornadaQuiniela.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR LA JORNADA DE LA QUINIELA", MsgBoxStyle.Exclamation)
            cb_JornadaQuiniela.Focus()
            Exit Function
        End If

        If Trim(txt_Fecha.Text) = "" Then
            MsgBox("DEBE DE ELEGIR UNA FECHA PARA LA JORNADA DE LA QUINIELA", MsgBoxStyle.Exclamation)
            txt_Fecha.Focus()
            Exit Function
        Else
            ' The date must be valid in D-M-A format, 10 characters long and separated by "-", the
            ' same layout the calendar pop-up produces.
            If Fecha_Correcta(False, "FECHA QUINIELA", txt_Fecha.Text, "DMA", 10, "-", True) = False Then
                txt_Fecha.Focus()
                Exit Function
            End If
        End If

        If cb_Orden.SelectedIndex < 0 Then
            MsgBox("DEBE INDICAR EL ORDEN DEL PARTIDO", MsgBoxStyle.Exclamation)
            cb_Orden.Focus()
            Exit Function
        End If

        '-------------------
        If Trim(txt_idLoc.Text) = "" Then
            ' Empty team ids are taken to mean no calendar match has been chosen.
            MsgBox("DEBE DE ELEGIR UN PARTIDO DEL CALENDARIO", MsgBoxStyle.Exclamation)
            cb_Orden.Focus()
            Exit Function
        End If

        If Trim(txt_idVis.Text) = "" Then
            MsgBox("DEBE DE ELEGIR UN PARTIDO DEL CALENDARIO", MsgBoxStyle.Exclamation)
            cb_Orden.Focus()
            Exit Function
        End If


        ' An empty result is allowed; only text that is present must be numeric.
        If Trim(txt_ResLoc.Text) <> "" Then   ' He metido como resultado el local
            If Not IsNumeric(txt_ResLoc.Text) Then
                MsgBox("RESULTADO DEL LOCAL DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                txt_ResLoc.Focus()
                Exit Function
            End If
        End If

        If Trim(txt_ResVis.Text) <> "" Then   ' He metido como resultado el visitante
            If Not IsNumeric(txt_ResVis.Text) Then
                MsgBox("RESULTADO DEL VISITANTE DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                txt_ResVis.Focus()
                Exit Function
            End If
        End If

        ''''''''--------------------------------------------
        If Trim(txt_ResLoc.Text) = "" And Trim(txt_ResVis.Text) <> "" Then
            MsgBox("DEBES DE INTRODUCIR EL RESULTADO DEL LOCAL", MsgBoxStyle.Exclamation, "")
            txt_ResLoc.Focus()
            Exit Function
        End If

        ' Together with the previous check, this means results are either both filled or both
        ' empty. For example, 2 with a blank visitor box fails here.
        If Trim(txt_ResVis.Text) = "" And Trim(txt_ResLoc.Text) <> "" Then
            MsgBox("DEBES DE INTRODUCIR EL RESULTADO DEL VISITANTE", MsgBoxStyle.Exclamation, "")
            txt_ResVis.Focus()
            Exit Function
        End If

        '''''''''''--------------------------------------------
        If Validar_Signo() = False Then
            ' `Validar_Signo` may also rewrite `txt_Signo` from the results when
            ' `chk_NoActualizar` is unticked.
            txt_Signo.Focus()
            Exit Function
        End If

        ' Only additions are checked for duplicates. Each existing row is compared for the same
        ' orden and for either team appearing again on either side.
        Select Case sMovimiento

            Case "A"
                Dim iFila As Short
                '
                For iFila = 0 To dgvQUI.RowCount - 1

                    ' Values are compared as trimmed text, so orden 7 in the grid matches `indice`
                    ' 7.
                    If Trim(dgvQUI.Item("Orden", iFila).Value) = Trim(cb_Orden.SelectedItem.indice) Then
                        MsgBox("YA EXISTE UN PARTIDO CON ESTE ORDEN ", MsgBoxStyle.Exclamation, "")
                        cb_Orden.Focus()
                        Exit Function
                    End If


                    ' The new local team must not already appear as local in any row.
                    If Trim(dgvQUI.Item("idLoc", iFila).Value) = Trim(txt_idLoc.Text) Then
                        MsgBox("YA EXISTE EL EQUIPO LOCAL CON EL ORDEN " & Trim(dgvQUI.Item("Orden", iFila).Value), MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If

                    ' The new visitor must not already appear as local either. For example, if
                    ' team 45 is local at orden 3, adding it as visitor reports orden 3.
                    If Trim(dgvQUI.Item("idLoc", iFila).Value) = Trim(txt_idVis.Text) Then
                        MsgBox("YA EXISTE EL EQUIPO LOCAL CON EL ORDEN " & Trim(dgvQUI.Item("Orden", iFila).Value), MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If

                    '''--------
                    If Trim(dgvQUI.Item("idVis", iFila).Value) = Trim(txt_idLoc.Text) Then
                        MsgBox("YA EXISTE EL EQUIPO VISITANTE CON EL ORDEN " & Trim(dgvQUI.Item("Orden", iFila).Value), MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If

                    If Trim(dgvQUI.Item("idVis", iFila).Value) = Trim(txt_idVis.Text) Then
                        MsgBox("YA EXISTE EL EQUIPO VISITANTE CON EL ORDEN " & Trim(dgvQUI.Item("Orden", iFila).Value), MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If

                Next iFila
        End Select

        bFlag = True
        ' Reached only when every check above has passed.
        Chequear_Campos_Entrada = bFlag

    End Function


    ''' <summary>
    ''' Writes or updates the Quiniela_Calendario row keyed by competition, jornada and orden.
    ''' Values typed in the boxes are bound as positional ODBC "?" parameters in the order they are
    ''' added to `lValores`, so each "?" in `sSql` must be added together with its value. Key
    ''' values, state and flag are placed directly into the text. `sMovimiento` is not read here.
    ''' </summary>
    Public Sub Grabar_Quiniela_Calendario(ByVal sMovimiento As String)
        Dim TablaQUI As New DataTable
        Dim sSql As String
        Dim sSqlTmp As String
        Dim iIdTmp As Integer
        Dim adapterMysql As OdbcDataAdapter
        Dim OdbcCommand As OdbcCommand
        Dim iFilas As Integer
        Dim lValores As New List(Of String)

        '-----
        sSqlTmp = " SELECT * FROM Quiniela_Calendario"
        sSqlTmp = sSqlTmp & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
        sSqlTmp = sSqlTmp & "   AND JornadaQuiniela = " & Trim(cb_JornadaQuiniela.SelectedItem.indice)
        sSqlTmp = sSqlTmp & "   AND Orden = " & Trim(cb_Orden.SelectedItem.indice)

        Try
            adapterMysql = New OdbcDataAdapter(sSqlTmp, odbcMysql)
            ' The existing row is only used to decide between UPDATE and INSERT.
            adapterMysql.Fill(TablaQUI)
            adapterMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        adapterMysql = Nothing

        ' An existing row is updated. Blank result boxes leave the stored results untouched
        ' because their columns are left out of the SET list.
        If TablaQUI.Rows.Count > 0 Then             ' Se actualiza

            sSql = "UPDATE  Quiniela_Calendario SET "
            sSql = sSql & "idCompe=?"
            lValores.Add(Trim(txt_idCompe.Text))
            sSql = sSql & ",idCal=?"
            lValores.Add(Trim(txt_idCal.Text))
            sSql = sSql & ",game_id=?"
            lValores.Add(Trim(txt_idCalElvitra.Text))
            sSql = sSql & ",CodFase=?"
            lValores.Add(Trim(txt_CodFas.Text))
            sSql = sSql & ",Jornada=?"
            lValores.Add(Trim(txt_Jornada.Text))
            sSql = sSql & ",idLoc=?"
            lValores.Add(Trim(txt_idLoc.Text))
            sSql = sSql & ",idVis=?"
            lValores.Add(Trim(txt_idVis.Text))
            If Trim(txt_ResLoc.Text) <> "" Then
                sSql = sSql & ",ResLoc=?"
                lValores.Add(Trim(txt_ResLoc.Text))
            End If
            If Trim(txt_ResVis.Text) <> "" Then
                sSql = sSql & ",ResVis=?"
                lValores.Add(Trim(txt_ResVis.Text))
            End If

            ' A sign stores the same value in Signo and SignoP and marks the match with state 7.
            ' No sign clears both columns and sets state 0, which is what
            ' `Sacar_Estado_Quinilela_Jornada` later counts.
            If Trim(txt_Signo.Text) <> "" Then
                sSql = sSql & ",Signo=?"
                lValores.Add(Trim(txt_Signo.Text))
                sSql = sSql & ",SignoP=?"
                lValores.Add(Trim(txt_Signo.Text))
                sSql = sSql & ",idEstado=7"
            Else
                sSql = sSql & ",Signo=''"
                sSql = sSql & ",SignoP=''"
                sSql = sSql & ",idEstado=0"
            End If

            ' `Convert.ToInt16` turns the checkbox into 1 or 0.
            sSql = sSql & ",NoActualizar=" & Trim(Convert.ToInt16(chk_NoActualizar.Checked))

            sSql = sSql & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
            sSql = sSql & "   AND JornadaQuiniela = " & Trim(cb_JornadaQuiniela.SelectedItem.indice)
            sSql = sSql & "   AND Orden = " & Trim(cb_Orden.SelectedItem.indice)


        Else                                            ' Se da de alta

            ' The new `idQuiniela` comes from `Sacar_Maximo_id_Tabla` on this table's `idQuiniela`
            ' column.
            iIdTmp = Sacar_Maximo_id_Tabla("Quiniela_Calendario", "idQuiniela", "")
            sSql = "INSERT INTO  Quiniela_Calendario ("
            sSql = sSql & "idQuiniela"
            sSql = sSql & ",idCompeQuiniela"
            sSql = sSql & ",JornadaQuiniela"
            sSql = sSql & ",Orden"
            sSql = sSql & ",idCompe"
            sSql = sSql & ",idCal"
            sSql = sSql & ",game_id"
            sSql = sSql & ",CodFase"
            sSql = sSql & ",Jornada"
            sSql = sSql & ",idLoc"
            sSql = sSql & ",idVis"
            sSql = sSql & ",ResLoc"
            sSql = sSql & ",ResVis"
            sSql = sSql & ",Signo"
            sSql = sSql & ",SignoP"
            sSql = sSql & ",idEstado"
            sSql = sSql & ",NoActualizar"
            sSql = sSql & ")  VALUES ("
            sSql = sSql & Trim(iIdTmp)
            sSql = sSql & "," & Trim(Datos_Compe_Quiniela.idCompe)
            sSql = sSql & "," & Trim(cb_JornadaQuiniela.SelectedItem.indice)
            sSql = sSql & "," & Trim(cb_Orden.SelectedItem.indice)
            sSql = sSql & ",?"
            lValores.Add(Trim(txt_idCompe.Text))
            sSql = sSql & ",?"
            lValores.Add(Trim(txt_idCal.Text))
            sSql = sSql & ",?"
            lValores.Add(Trim(txt_idCalElvitra.Text))
            sSql = sSql & ",?"
            lValores.Add(Trim(txt_CodFas.Text))
            sSql = sSql & ",?"
            lValores.Add(Trim(txt_Jornada.Text))
            sSql = sSql & ",?"
            lValores.Add(Trim(txt_idLoc.Text))
            sSql = sSql & ",?"
            lValores.Add(Trim(txt_idVis.Text))
            ' On insert, blank results are stored as 0. With results and a sign, the statement
            ' carries 11 parameters: seven ids, two results and the sign twice.
            If Trim(txt_ResLoc.Text) <> "" Then
                sSql = sSql & ",?"
                lValores.Add(Trim(txt_ResLoc.Text))
            Else
                sSql = sSql & "," & "0"
            End If

            If Trim(txt_ResVis.Text) <> "" Then
                sSql = sSql & ",?"
                lValores.Add(Trim(txt_ResVis.Text))
            Else
                sSql = sSql & "," & "0"
            End If

            If Trim(txt_Signo.Text) <> "" Then
                sSql = sSql & ",?"
                lValores.Add(Trim(txt_Signo.Text))
                sSql = sSql & ",?"
                lValores.Add(Trim(txt_Signo.Text))
                sSql = sSql & ",7"
            Else
                sSql = sSql & ",''"
                sSql = sSql & ",''"
                sSql = sSql & "," & "0"
            End If

            sSql = sSql & "," & Trim(Convert.ToInt16(chk_NoActualizar.Checked))

            sSql = sSql & ")"

        End If
        TablaQUI = Nothing

        Try
            OdbcCommand = New OdbcCommand(sSql, odbcMysql)
            ' All parameters are added as strings named "?", and ODBC binds them strictly by
            ' position.
            For Each sValor As String In lValores
                OdbcCommand.Parameters.AddWithValue("?", sValor)
            Next
            iFilas = OdbcCommand.ExecuteNonQuery()
            OdbcCommand = Nothing
        Catch ex As Exception
            OdbcCommand = Nothing
            ' A failure is only reported in a message box. The caller is not told, so its later
            ' steps, such as `Grabar_Quiniela_Jornada`, still run.
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Writes or updates the Quiniela_Jornadas row for this competition and jornada. It sets the
    ''' date (converted from D-M-A to AMD), the state and the bets-active flag.
    ''' </summary>
    Public Sub Grabar_Quiniela_Jornada(ByVal sMovimiento As String)
        Dim TablaQUI As New DataTable
        Dim sSql As String
        Dim sSqlTmp As String
        Dim adapterMysql As OdbcDataAdapter
        Dim OdbcCommand As OdbcCommand
        Dim lValores As New List(Of String)

        Dim iFilas As Integer

        '-----
        sSqlTmp = " SELECT * FROM Quiniela_Jornadas"
        sSqlTmp = sSqlTmp & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
        sSqlTmp = sSqlTmp & "   AND JornadaQuiniela = " & Trim(cb_JornadaQuiniela.SelectedItem.indice)

        Try
            adapterMysql = New OdbcDataAdapter(sSqlTmp, odbcMysql)
            adapterMysql.Fill(TablaQUI)
            adapterMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        adapterMysql = Nothing

        If TablaQUI.Rows.Count > 0 Then             ' Se actualiza

            sSql = "UPDATE  Quiniela_Jornadas SET "
            sSql = sSql & "Fecha=?"
            lValores.Add(Formatear_Fechas(txt_Fecha.Text, "D-M-A", "AMD"))

            ' A ticked `chk_Fin` forces state 7. Mode "CE", from the change-state button, forces
            ' 0. Any other mode recomputes the state from the calendario rows, including the row
            ' that `Grabar_Quiniela_Calendario` has just written.
            Select Case chk_Fin.Checked
                Case True
                    sSql = sSql & ",idEstado=7"
                Case Else
                    Select Case sMovimiento
                        Case "CE"
                            sSql = sSql & ",idEstado=0"
                        Case Else
                            sSql = sSql & ",idEstado=" & Trim(Sacar_Estado_Quinilela_Jornada())
                    End Select
            End Select

            ' Bets-active is stored as 1 or 0 from `chk_Activas`.
            sSql = sSql & ",ApuestasActivas=" & Trim(Convert.ToInt16(chk_Activas.Checked))
            sSql = sSql & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
            sSql = sSql & "   AND JornadaQuiniela = " & Trim(cb_JornadaQuiniela.SelectedItem.indice)

        Else                                            ' Se da de alta


            sSql = "INSERT INTO  Quiniela_Jornadas ("
            sSql = sSql & "idCompeQuiniela"
            sSql = sSql & ",JornadaQuiniela"
            sSql = sSql & ",Fecha"
            sSql = sSql & ",idEstado"
            sSql = sSql & ",ApuestasActivas"
            sSql = sSql & ")  VALUES ("
            sSql = sSql & Trim(Datos_Compe_Quiniela.idCompe)
            sSql = sSql & "," & Trim(cb_JornadaQuiniela.SelectedItem.indice)
            sSql = sSql & ",?"
            lValores.Add(Formatear_Fechas(txt_Fecha.Text, "D-M-A", "AMD"))
            ' The insert applies the same state rule as the update above.
            Select Case chk_Fin.Checked
                Case True
                    sSql = sSql & ",7"
                Case Else
                    Select Case sMovimiento
                        Case "CE"
                            sSql = sSql & ",0"
                        Case Else
                            sSql = sSql & "," & Trim(Sacar_Estado_Quinilela_Jornada())
                    End Select
            End Select
            sSql = sSql & "," & Trim(Convert.ToInt16(chk_Activas.Checked))
            sSql = sSql & ")"
        End If
        TablaQUI = Nothing

        Try
            OdbcCommand = New OdbcCommand(sSql, odbcMysql)
            For Each sValor As String In lValores
                OdbcCommand.Parameters.AddWithValue("?", sValor)
            Next

            iFilas = OdbcCommand.ExecuteNonQuery()
            OdbcCommand = Nothing
        Catch ex As Exception
            OdbcCommand = Nothing
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)

        End Try

    End Sub


    ''' <summary>
    ''' Returns 7 when the jornada has at least one calendario row and every row has state 7;
    ''' otherwise it returns 0, also when the query fails. For example, 15 rows with 14 finished
    ''' give 0, 15 of 15 give 7, and no rows give 0.
    ''' </summary>
    Public Function Sacar_Estado_Quinilela_Jornada() As Short
        Dim sSqlQuiniela As String
        Dim adapterQuiniela As OdbcDataAdapter
        Dim TablaQuiniela As New DataTable
        Dim iFilas As Integer
        Dim iFinalizados As Short = 0
        Dim iGrabados As Short = 0
        Sacar_Estado_Quinilela_Jornada = 0

        '-----
        sSqlQuiniela = " SELECT * FROM Quiniela_Calendario"
        sSqlQuiniela = sSqlQuiniela & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
        sSqlQuiniela = sSqlQuiniela & "   AND JornadaQuiniela = " & Trim(cb_JornadaQuiniela.SelectedItem.indice)

        Try
            adapterQuiniela = New OdbcDataAdapter(sSqlQuiniela, odbcMysql)
            adapterQuiniela.Fill(TablaQuiniela)
            adapterQuiniela.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSqlQuiniela & ". Err: " & ex.ToString)
            Exit Function
        End Try

        adapterQuiniela = Nothing

        ' Counts stored rows and finished rows; only state 7 counts as finished.
        For iFilas = 0 To TablaQuiniela.Rows.Count - 1
            iGrabados = iGrabados + 1
            Select Case TablaQuiniela.Rows(iFilas)("idEstado")
                Case 7
                    iFinalizados = iFinalizados + 1
            End Select
        Next iFilas

        TablaQuiniela = Nothing

        ''--------------------
        If iGrabados > 0 And iGrabados = iFinalizados Then      ' Han metido el Signo en todos
            Sacar_Estado_Quinilela_Jornada = 7
        End If
        ''--------------------


    End Function


    ''' <summary>
    ''' Empties the editor and returns to add mode. The grid row is deselected only if its index is
    ''' still inside the grid, which may have been reloaded with fewer rows, and then `iRowQUI` is
    ''' reset so no handler uses a stale row.
    ''' </summary>
    Public Sub Limpiar_Campos()

        txt_nbLoc.Text = ""
        txt_nbVis.Text = ""

        txt_idLoc.Text = ""
        txt_idVis.Text = ""

        txt_idLocElvitra.Text = ""
        txt_idVisElvitra.Text = ""

        txt_ResLoc.Text = ""
        txt_ResVis.Text = ""

        txt_Signo.Text = ""

        cb_Orden.SelectedIndex = -1             ' Limpio el combo de Orden
        cb_Orden.Text = ""
        cb_Signo.SelectedIndex = -1             ' Limpio el combo de Signo
        cb_Signo.Text = ""

        ''-----------------
        txt_nbCompe.Text = ""
        txt_idCompe.Text = ""
        txt_idCal.Text = ""
        txt_idCalElvitra.Text = ""

        txt_CodFas.Text = ""
        txt_Jornada.Text = ""

        If iRowQUI >= 0 Then
            If dgvQUI.RowCount > iRowQUI Then dgvQUI.Rows(iRowQUI).Selected = False
        End If
        iRowQUI = -1
        '-----------------

        chk_NoActualizar.Checked = False

        Activar_Desactivar_Botones_Quiniela(True)

    End Sub

    ''' <summary>
    ''' Used for TODAS: besides the editor, it unbinds the grid and clears both child forms.
    ''' </summary>
    Public Sub Limpiar_Campos_Formulario()

        Limpiar_Campos()

        dgvQUI.DataSource = Nothing
        dgvQUI.Refresh()

        frmQUI_CAL.Limpiar_Campos()
        frmQUI_REC.Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' Add mode (True) enables only Aceptar and the orden combo. Edit mode enables Modificar and
    ''' Eliminar and locks the orden, which is part of the row key.
    ''' </summary>
    Public Sub Activar_Desactivar_Botones_Quiniela(ByVal bActivo As Boolean)

        btnAceptar.Enabled = bActivo
        btnEliminar.Enabled = Not bActivo
        btnModificar.Enabled = Not bActivo

        cb_Orden.Enabled = bActivo
    End Sub

    ''' <summary>
    ''' Asks the external XML generator to update the signs of the selected jornada, then reloads
    ''' the grid. A jornada must be chosen and the grid must have rows.
    ''' </summary>
    Private Sub btnActualizarSignos_Click(sender As Object, e As EventArgs) Handles btnActualizarSignos.Click
        Dim sParamsBat As String
        Dim sLog As String = ""
        Dim iOpcion As Integer

        '-----

        If cb_JornadaQuiniela.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA JORNADA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If dgvQUI.RowCount = 0 Then
            MsgBox("NO EXISTEN PARTIDOS PARA ACTUALIZAR EN ESTA JORNADA JORNADA", MsgBoxStyle.Exclamation, "")
            Exit Sub   ' No hay nada que actualizar
        End If

        '----------

        Me.Cursor = Cursors.WaitCursor

        ' A new generator is created for each run and released afterwards.
        GeneradorXml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

        sLog = ""
        ' The parameters follow the same key=value and "&" layout as the command line; competition
        ' 5 and jornada 12 give "COM=5&JOR=12".
        sParamsBat = "COM=" & Trim(Datos_Compe_Quiniela.idCompe)
        sParamsBat = sParamsBat & "&JOR=" & Trim(cb_JornadaQuiniela.SelectedItem.indice)

        ' `Unidad_OnLine` and `DirectorioOnline` come from the transmitter chosen in `cbTrans`;
        ' `Unidad_OnLine` starts as the machine name set in Load.
        iOpcion = GeneradorXml_Mysql.Generar_Xml(odbcMysql, "ACTUALIZA_QUI", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, sParamsBat, sLog)

        Me.Cursor = Cursors.Default

        ' 0 means all signs were updated, a negative value means failure with the reason in
        ' `sLog`, and a positive value is the number of signs still pending.
        Select Case iOpcion
            Case 0
                MsgBox("JORNADA ACTUALIZADA", MsgBoxStyle.Information, "")
            Case Is < 0
                MsgBox(sLog, MsgBoxStyle.Critical, "")
            Case Else
                MsgBox("QUINIELA ACTUALIZADA. FALTAN POR ACTUALIZAR    " & Trim(iOpcion) & "  SIGNOS", MsgBoxStyle.Exclamation, "")
        End Select

        GeneradorXml_Mysql = Nothing

        Call Sacar_Quiniela_Calendario_Datagrid(dgvQUI, Datos_Compe_Quiniela.idCompe, cb_JornadaQuiniela.SelectedItem.indice)

    End Sub

    ''' <summary>
    ''' Sets `opcQuiniela` in Calendario for the match whose ids are in `txt_idCal` and
    ''' `txt_idCompe`. It must run before `Limpiar_Campos` empties those boxes. Callers pass 1 to
    ''' mark a match and 0 to unmark it.
    ''' </summary>
    Public Sub Marcar_Partido_Calendario(ByVal iValor As Short)
        Dim sSqlElvitra As String
        Dim iFilasElvitra As Integer
        Dim OdbcCommand As OdbcCommand

        sSqlElvitra = "UPDATE Calendario"
        ' The Short value goes straight into the text; only the two ids are bound as parameters,
        ' in the order idCal then idCompe.
        sSqlElvitra = sSqlElvitra & " SET opcQuiniela = " & iValor.ToString
        sSqlElvitra = sSqlElvitra & " WHERE idCal   = ?"
        sSqlElvitra = sSqlElvitra & "   AND idCompe = ?"

        Try
            OdbcCommand = New OdbcCommand(sSqlElvitra, odbcMysql)
            OdbcCommand.Parameters.AddWithValue("?", Trim(txt_idCal.Text))
            OdbcCommand.Parameters.AddWithValue("?", Trim(txt_idCompe.Text))
            iFilasElvitra = OdbcCommand.ExecuteNonQuery()
            OdbcCommand = Nothing

        Catch ex As Exception
            OdbcCommand = Nothing
            MsgBox("sql = " & Trim(sSqlElvitra) & ", Err: " & ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Creates or renames a team in Quiniela_Equipos, keyed by `idEquipo`. An existing team only
    ''' has its name changed, and `team_id` is written only on insert. The name passes through
    ''' `FormatMysqlText` before being quoted into the SQL.
    ''' </summary>
    Public Sub Grabar_Quiniela_Equipos(ByVal nbEqu As String, ByVal idEqu As Integer, ByVal idEquElvitra As Integer)

        Dim sSql As String
        Dim sSqlTmp As String
        Dim TablaQUI_EQU As New DataTable
        Dim adapterMysql As OdbcDataAdapter
        Dim OdbcCommand As OdbcCommand

        Dim iFilas As Integer

        '-----
        sSqlTmp = "SELECT * FROM Quiniela_Equipos"
        sSqlTmp = sSqlTmp & " WHERE idEquipo = " & Trim(idEqu)

        Try
            adapterMysql = New OdbcDataAdapter(sSqlTmp, odbcMysql)
            adapterMysql.Fill(TablaQUI_EQU)
            adapterMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        adapterMysql = Nothing

        ' A found row means the team already exists, so only its name is updated.
        If TablaQUI_EQU.Rows.Count > 0 Then             ' Se actualiza

            sSql = "UPDATE Quiniela_Equipos SET nbEquipo='" & FormatMysqlText(Trim(nbEqu)) & "'"
            sSql = sSql & " WHERE idEquipo = " & Trim(idEqu)


        Else                                            ' Se da de alta

            sSql = "INSERT INTO  Quiniela_Equipos ("
            sSql = sSql & "idEquipo"
            sSql = sSql & ",team_id"
            sSql = sSql & ",nbEquipo"
            sSql = sSql & ")  VALUES ("
            sSql = sSql & Trim(idEqu)
            sSql = sSql & "," & Trim(idEquElvitra)
            sSql = sSql & ",'" & FormatMysqlText(Trim(nbEqu)) & "'"
            sSql = sSql & ")"

        End If
        TablaQUI_EQU = Nothing

        Try
            OdbcCommand = New OdbcCommand(sSql, odbcMysql)
            iFilas = OdbcCommand.ExecuteNonQuery()
            OdbcCommand = Nothing
        Catch ex As Exception
            OdbcCommand = Nothing
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only in owner-draw mode, that is, for administrators. The item whose `nombre` equals
    ''' the upper-case machine name is drawn bold red and the others black, so item names must be
    ''' stored in upper case to match.
    ''' </summary>
    Private Sub cbTrans_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cbTrans.DrawItem

        Select Case cbTrans.Items(e.Index).nombre
            Case UCase(Maquina)
                e.Graphics.DrawString(cbTrans.Items(e.Index).ToString(), New System.Drawing.Font(e.Font, System.Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(System.Drawing.Color.Red), e.Bounds)
            Case Else
                e.Graphics.DrawString(cbTrans.Items(e.Index).ToString(), e.Font, New System.Drawing.SolidBrush(System.Drawing.Color.Black), e.Bounds)
        End Select

    End Sub

    ''' <summary>
    ''' Decides where XML output goes for the chosen transmitter. An `indice` containing "REMOTO"
    ''' sends it to the "REMOTO" directory with `Unidad_OnLine` set to the current millisecond mod
    ''' 100 (millisecond 437 gives "37"). Any other transmitter uses the fixed online path, and if
    ''' its `indice` contains this computer's name, output is sent to local "c:".
    ''' </summary>
    Private Sub cbTrans_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTrans.SelectedIndexChanged
        Dim sServidor As String

        '-----------
        If cbTrans.SelectedIndex < 0 Then Exit Sub
        '-----------

        Unidad_OnLine = cbTrans.SelectedItem.indice                 ' De esta forma cojo el código del transmisor
        If InStr(UCase(Unidad_OnLine), "REMOTO") > 0 Then        ' Es Online para el transmisor remoto
            DirectorioOnline = "REMOTO"
            Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
        Else                                                    ' Es Real para el resto de transmisores
            DirectorioOnline = "\Drasara\Online\"
            sServidor = My.Computer.Name
            ' Both sides are upper-cased, so the name match ignores case.
            If InStr(UCase(Unidad_OnLine), UCase(sServidor)) > 0 Then Unidad_OnLine = "c:"           ' Para que me mande los Online a local
        End If

    End Sub

    Private Sub btnQuinielaVB6_Click(sender As Object, e As EventArgs)
        ' The external program is started only when `Ver_Maquinas_Arranque_de_Programas` returns
        ' True.
        If Ver_Maquinas_Arranque_de_Programas() = True Then
            Call Ejecutar_Programa_Externo(7, "GSCarrusel")
        End If

    End Sub

    ''' <summary>
    ''' Generates the competition calendar XML ("QUC") once, then one jornada XML ("QUJ") per
    ''' jornada in the selected range. TODAS covers 1 to `Sacar_Numero_Jornadas_Quiniela`; any other
    ''' choice covers only that jornada.
    ''' </summary>
    Public Sub Sacar_Xml_Quiniela()
        Dim sParamsBat As String
        Dim sLog As String = ""
        Dim iOpcion As Integer

        Dim iJornadaIni As Short = 0
        Dim iJornadaFin As Short = 0
        Dim iControl As Short

        '-----

        '----------
        GeneradorXml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

        '---------
        ' Genero el XML del calendario de Quiniela
        '-----------
        sLog = ""
        sParamsBat = "COM=" & Trim(Datos_Compe_Quiniela.idCompe)

        iOpcion = GeneradorXml_Mysql.Generar_Xml(odbcMysql, "QUC", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, sParamsBat, sLog)
        Me.Cursor = Cursors.Default

        Select Case iOpcion
            Case 0
            ' For the calendar XML, only negative results are reported.
            Case Is < 0
                MsgBox("QUINIELA CALENDARIO " & vbCr & vbCr & sLog, MsgBoxStyle.Critical, "")
        End Select

        '-----------------------------------------------------------------------------
        '' Ahora saco las jornadas
        '------------------------------------------------------------------------------
        Select Case cb_JornadaQuiniela.SelectedItem.indice
            ' If the count is 0, the loop does not run and the final message after it shows the
            ' calendar run's `sLog`.
            Case 9999
                iJornadaIni = 1
                iJornadaFin = Sacar_Numero_Jornadas_Quiniela(Datos_Compe_Quiniela.idCompe)
            Case Else
                iJornadaIni = cb_JornadaQuiniela.SelectedItem.indice
                iJornadaFin = cb_JornadaQuiniela.SelectedItem.indice
        End Select

        For iControl = iJornadaIni To iJornadaFin
            sLog = ""
            sParamsBat = "COM=" & Trim(Datos_Compe_Quiniela.idCompe)
            sParamsBat = sParamsBat & "&JOR=" & Trim(iControl)
            '---------------------------------------------------------------------------------
            ' Genero el XML del Jornada de la Quiniela
            '---------------------------------------------------------------------------------
            iOpcion = GeneradorXml_Mysql.Generar_Xml(odbcMysql, "QUJ", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, sParamsBat, sLog)

            ' Negative results are reported for each jornada. For a single jornada, a 0 result
            ' also shows its `sLog`.
            Select Case iOpcion
                Case 0
                    If iJornadaIni = iJornadaFin Then MsgBox(sLog, MsgBoxStyle.Critical, "")
                Case Is < 0
                    MsgBox("QUINIELA. JORNADA " & Trim(iControl) & vbCr & vbCr & sLog, MsgBoxStyle.Critical, "")

            End Select
        Next iControl

        ' For a range, only the last jornada's `sLog` is shown; with 38 jornadas, that is jornada
        ' 38's log.
        If iJornadaIni <> iJornadaFin Then MsgBox(sLog, MsgBoxStyle.Critical, "")

        GeneradorXml_Mysql = Nothing

    End Sub


    Private Sub menuBtnXml_Click(sender As Object, e As EventArgs) Handles menuBtnXml.Click

        '----------------------------------------------------------
        ' Meto la posibilidad de generar los XML de golpe
        ' 1.- XML de Quiniela --> todos los partidos del calendario que están para la quiniela. QUC.XML
        ' 2.- XML de Jornada de quiniela --> todos los partidos de la jornada
        '------------------------------------------------------------------------------
        If cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN TRANSMISOR", MsgBoxStyle.Exclamation, "")
            cbTrans.Focus()
            Exit Sub
        End If

        If cb_JornadaQuiniela.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA JORNADA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Call Sacar_Xml_Quiniela()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnCambioEstado_Click(sender As Object, e As EventArgs) Handles btnCambioEstado.Click
        ' Mode "CE" stores state 0 unless `chk_Fin` is ticked, and it also writes the date and
        ' bets-active flag currently on the form; the jornada row is inserted if it does not
        ' exist.
        Grabar_Quiniela_Jornada("CE")
        MsgBox("CAMBIO DE ESTADO REALIZADO", MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Result boxes are editable only when "RES" is chosen for orden 15. Every other combination
    ''' disables them, and nothing changes until both combos have a selection.
    ''' </summary>
    Private Sub cb_Signo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Signo.SelectedIndexChanged

        If cb_Signo.SelectedIndex < 0 Then Exit Sub
        If cb_Orden.SelectedIndex < 0 Then Exit Sub

        txt_ResLoc.Enabled = False
        txt_ResVis.Enabled = False
        Select Case cb_Signo.SelectedItem.indice
            Case "RES"
                Select Case cb_Orden.SelectedItem.indice
                    Case 15
                        txt_ResLoc.Enabled = True
                        txt_ResVis.Enabled = True

                End Select
        End Select


    End Sub

    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click

    End Sub

    Private Sub txt_ResLoc_LostFocus(sender As Object, e As EventArgs) Handles txt_ResLoc.LostFocus
        ' Re-derives the sign as soon as a result box loses focus; the returned flag is not used
        ' here.
        Validar_Signo()

    End Sub

    Private Sub txt_ResLoc_TextChanged(sender As Object, e As EventArgs) Handles txt_ResLoc.TextChanged

    End Sub

    Private Sub txt_ResVis_LostFocus(sender As Object, e As EventArgs) Handles txt_ResVis.LostFocus
        Validar_Signo()

    End Sub

    Private Sub txt_ResVis_TextChanged(sender As Object, e As EventArgs) Handles txt_ResVis.TextChanged

    End Sub

    ''' <summary>
    ''' Has two modes. With `chk_NoActualizar` unticked, it derives `txt_Signo` from the results and
    ''' always returns True. With it ticked, it checks the typed sign and returns False after a
    ''' message if the sign is malformed. If no orden is selected, the ticked mode checks nothing
    ''' and returns True.
    ''' </summary>
    Public Function Validar_Signo() As Boolean
        Dim bFlag As Boolean
        Dim sSigno As String = ""
        Dim sGolL As String = ""
        Dim sGolV As String = ""

        Dim sParts() As String
        '-----

        bFlag = True

        Select Case chk_NoActualizar.Checked
            Case False
                ' The sign is derived only when both results are numeric and an orden is chosen;
                ' otherwise `sSigno` stays empty and `txt_Signo` is cleared.
                If Trim(txt_ResLoc.Text) <> "" Then     ' Tiene que haber resultado
                    If Trim(txt_ResVis.Text) <> "" Then     ' Tiene que haber resultado
                        If IsNumeric(txt_ResLoc.Text) Then
                            If IsNumeric(txt_ResVis.Text) Then

                                If cb_Orden.SelectedIndex >= 0 Then

                                    ' The results are compared as numbers, so 2 against 1 gives
                                    ' "1", 1 against 1 gives "X", and 0 against 2 gives "2".
                                    Select Case CShort(txt_ResLoc.Text)
                                        Case Is > CShort(txt_ResVis.Text)     '  Gana el local
                                            sSigno = "1"
                                        Case Is = CShort(txt_ResVis.Text)       ' Empate
                                            sSigno = "X"
                                        Case Is < CShort(txt_ResVis.Text)       ' Gana el visitante
                                            sSigno = "2"
                                    End Select

                                    Select Case cb_Orden.SelectedItem.indice
                                        Case 15                'Partido al 15

                                            ' Orden 15 replaces the 1X2 sign with "L-V", where any
                                            ' score of 3 or more becomes "M". For example, 3-1
                                            ' gives "M-1", 2-0 gives "2-0" and 4-4 gives "M-M".
                                            sGolL = Trim(txt_ResLoc.Text)
                                            sGolV = Trim(txt_ResVis.Text)
                                            If CShort(txt_ResLoc.Text) >= 3 Then sGolL = "M"
                                            If CShort(txt_ResVis.Text) >= 3 Then sGolV = "M"
                                            sSigno = sGolL & "-" & sGolV


                                    End Select
                                End If


                            End If
                        End If
                    End If
                End If

                ' Overwrites whatever was in the box, including a manually typed sign.
                txt_Signo.Text = sSigno

            Case True
                ' With no orden, the `Exit Select` leaves `bFlag` True.
                If cb_Orden.SelectedIndex < 0 Then Exit Select
                Select Case cb_Orden.SelectedItem.indice
                    Case 15                'Partido al 15

                        If Trim(txt_Signo.Text) <> "" Then
                            sParts = Split(txt_Signo.Text, "-")
                            ' Exactly one "-" is required: "2-1-0" has three parts and "21" has
                            ' one, and both are rejected.
                            If sParts.Length <> 2 Then
                                MsgBox("SIGNO INCORRECTO. EL SIGNO DEL PLENO AL 15 DEBE DE SER EN FORMATO L-V" & vbCr & vbCr & "Donde:" & vbCr & vbTab & "L = Resultado del Local (M si goles >=3)" & vbCr & vbTab & "V = Resultado del Visitante (M si goles >=3)", MsgBoxStyle.Exclamation, "")
                                bFlag = False
                                Exit Select
                            End If

                            ' The parts are not trimmed, so "1 - 2" splits into "1 " and " 2" and
                            ' is rejected.
                            Select Case sParts(0)
                                Case "0", "1", "2", "M"         ' Son los resultados posibles del Local
                                Case Else
                                    MsgBox("SIGNO INCORRECTO. EL RESULTADO DEL LOCAL DEBE DE SER '0', '1', '2' o 'M'", MsgBoxStyle.Exclamation, "")
                                    bFlag = False
                                    Validar_Signo = bFlag
                                    Exit Function
                            End Select

                            Select Case sParts(1)
                                Case "0", "1", "2", "M"         ' Son los resultados posibles del Visitante
                                Case Else
                                    MsgBox("SIGNO INCORRECTO. EL RESULTADO DEL VISITANTE DEBE DE SER '0', '1', '2' o 'M'", MsgBoxStyle.Exclamation, "")
                                    bFlag = False
                                    Validar_Signo = bFlag
                                    Exit Function
                            End Select

                        End If

                    Case Else
                        ' For ordens 1 to 14, only "1", "X", "2" or an empty sign is accepted
                        ' after trimming.
                        Select Case Trim(txt_Signo.Text)
                            Case "1", "X", "2", ""              ' Son los resultados posibles 1X2 o vacío
                            Case Else
                                MsgBox("SIGNO INCORRECTO. DEBE DE SER '1', 'X', '2' o' Vacio", MsgBoxStyle.Exclamation, "")
                                bFlag = False
                        End Select

                End Select
        End Select

        Validar_Signo = bFlag
    End Function

    ''' <summary>
    ''' A ticked box means the sign is entered by hand, so `txt_Signo` is editable; `Validar_Signo`
    ''' then checks the sign instead of deriving it.
    ''' </summary>
    Private Sub chk_NoActualizar_CheckedChanged(sender As Object, e As EventArgs) Handles chk_NoActualizar.CheckedChanged
        Select Case chk_NoActualizar.Checked
            Case True           ' No actualizar desde el calendario, con lo cual debemos de meter el signo

                txt_Signo.Enabled = True
            Case Else
                txt_Signo.Enabled = False

        End Select


    End Sub

    ''' <summary>
    ''' After `CambiarQuiniela` the form closes, and its FormClosing handler closes the connection
    ''' and ends the application.
    ''' </summary>
    Private Sub CambiarTemporadaDeQuinielaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiarTemporadaDeQuinielaToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor

        Call CambiarQuiniela()

        Me.Cursor = Cursors.Default
        MsgBox("TEMPORADA DE QUNIELA CAMBIADA.", MsgBoxStyle.Information)

        Me.Close()
    End Sub
End Class
