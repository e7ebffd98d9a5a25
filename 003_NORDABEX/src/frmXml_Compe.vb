' Windows form that lets the user choose a sport, a date and a transmitter machine, lists
' competitions in dgvCom with a checkbox column, and then works on the checked rows according to
' the global mode iTipoXml: it generates XML, lists matches, or computes and edits standings. Load
' fills the sport, transmitter and client lists, and Inicializar_Formulario then sets up the
' toolbar for the mode and fills dgvCom through Cargar_Competiciones. State passes between
' handlers through shared variables such as CodigoDeporte, iNroCheckCom and bCheckCom, and through
' the text boxes txt_idCompe, txt_codFase, txt_Jornada and txt_iTipoClf. The standings buttons
' read the phase and jornada that Mostrar_Clasificacion or Sacar_Partidos_Competicion last wrote
' into those boxes. So btnAceptar must be used first, with exactly one competition checked, before
' recalculating, deleting or editing standings in the MySQL Clasificacion table.
Imports OE_DLL_XML_MYSQL.Generar
Imports ADODB
Imports System.Data.Odbc
Imports NORDABEX.Variables_Globales
Imports NORDABEX.Variables_Comunes
Imports NORDABEX.Modulos_Calendario

Public Class frmXml_Compe

#Region "Variables del Form"

    ''' <summary>
    ''' Sport of the competition whose standings are on screen. Mostrar_Clasificacion sets it, and
    ''' cbJornadas_SelectedIndexChanged passes it to Sacar_Clasificacion when another jornada is
    ''' picked.
    ''' </summary>
    Dim idDeporte As Short      'Con esta variable nos quedamos con el deporte que elegimos para el cálculo de clasificaciones

#End Region

#Region "BOTONES"

    ''' <summary>
    ''' Load handler. The order matters: the grid headers are built before Inicializar_Formulario
    ''' fills dgvCom, and the client combos are filled last, so their SelectedIndex assignments run
    ''' the combo handlers against a form that is already set up.
    ''' </summary>
    Private Sub frmXml_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim i As Short

        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' Only options 1 and 2 set a picture on btnXml; any other value leaves the designer image
        ' in place.
        Select Case iOpcionPrograma

            Case 1
                btnXml.Image = frmMenu.PictureBox_XML.Image

            Case 2
                btnXml.Image = frmMenu.PictureBox_VPN.Image

        End Select

        'AÑADIR SELECCIONADOR PARA TODAS LAS COMPETICIONES
        AddHandler chkTodasTemporadas.CheckedChanged, AddressOf chkTodasTemporadas_CheckedChanged

        chkTodasTemporadas.ToolTipText = "Sacar TODAS las competiciones (También finalizadas)"
        ' The "all seasons" checkbox is inserted at index 0 of ToolStripMENU so it shows first.
        ' Its handler reloads sports and competitions with no date filter.
        ToolStripMENU.Items.Insert(0, chkTodasTemporadas)

        Select Case iTipoXml

            ' Mode 7 works on a single competition chosen by clicking it, so the option to include
            ' finished competitions is switched off.
            Case 7
                chkTodasTemporadas.Enabled = False

        End Select

        lbl_imagen.Image = xml_imagen

        ' Resetting bCheckCom means the first Cargar_Competiciones of this form instance adds the
        ' chkCom checkbox column again. The column would be missing if a flag left over from an
        ' earlier instance stayed True.
        bCheckCom = False
        iNroCheckCom = 0

        ToolStripCLI.Visible = False
        ' Hides the client strip and lines up the dgvDep, dgvTrans, dgvClf and calendar overlays
        ' under the toolbar.
        Reorganizar_Formulario()

        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor
        ' A server drive of "C:" (any case) is shown as "Local" instead of the drive letter.
        If UCase(Unidad_Servidor) = "C:" Then StatusStripCAL.Items(3).Text = "Local"

        Cargar_Deportes_DataGrid(dgvDep, "", False)

        Sacar_Maquinas_Transmisor_Datagrid(dgvTrans)

        ' If a transmitter is already chosen, the loop only looks up its machine name. When none
        ' is chosen, only users of level 99 get one picked for them, namely the row whose Maquina
        ' equals the local Maquina, compared without case. Every other level starts with an empty
        ' transmitter box, and XML generation then refuses to run.
        If Unidad_OnLine <> Nothing Then

            For i = 0 To dgvTrans.RowCount - 1
                If dgvTrans.Item("nbTransmisor", i).Value = Unidad_OnLine Then
                    txtMaquinaTrans.Text = dgvTrans.Item("Maquina", i).Value
                    Exit For

                End If

            Next

        Else

            Select Case Nivel_Usuario

                Case 99
                    For i = 0 To dgvTrans.RowCount - 1

                        If UCase(dgvTrans.Item("Maquina", i).Value) = UCase(Maquina) Then
                            txtMaquinaTrans.Text = dgvTrans.Item("Maquina", i).Value
                            Unidad_OnLine = dgvTrans.Item("nbTransmisor", i).Value
                            DirectorioOnline = "\Drasara\Online\"
                            Exit For
                        End If

                    Next

            End Select

        End If

        ' Code 0 stands for all sports until the user picks one from dgvDep or a mode fixes it, as
        ' mode 31 sets 1.
        CodigoDeporte = 0

        ' Column headers must exist before Inicializar_Formulario loads competitions into dgvCom
        ' and before generation adds rows to dgvXml.
        Cargar_Cabeceras_DataGrid_Compe(dgvCom)
        Cargar_Cabeceras_DataGrid_Xml(dgvXml)
        Inicializar_Formulario()

        ' Setting SelectedIndex to 0 raises the SelectedIndexChanged handler. ToolStripCLI is
        ' already hidden at this point, so the master handler only clears cb_idCliente.
        Cargar_Clientes_Combo(cb_idCliente_Master, TIPO_CLIENTE_MASTER, 0, True)
        cb_idCliente_Master.SelectedIndex = 0

        Cargar_Clientes_Combo(cb_idCliente, TIPO_CLIENTE_ENVIOS, 0, True)
        cb_idCliente.SelectedIndex = 0

        BtnBorrar.Visible = False

    End Sub

    ''' <summary>
    ''' Resets the buttons and the competition grid, then branches on iTipoXml to decide which
    ''' toolbar items stay usable and how competitions are first loaded. It can be called again,
    ''' from the master client combo, to return to the starting state. It ends by recounting the
    ''' competition rows shown.
    ''' </summary>
    Public Sub Inicializar_Formulario()

        btnAceptar.Visible = False
        btnModificar.Visible = False
        btnRecalcular.Visible = False
        GroupBoxJOR.Enabled = False

        ' The default date is today, converted from year-month-day to day-month-year. Modes 3, 4,
        ' 6, 31 and 32 then blank it, so their loads are not filtered by date.
        txtFechaTareas.Text = Formatear_Fechas(sFechaHoy, "AMD", "D-M-A")

        dgvCom.DataSource = Nothing
        dgvCom.Rows.Clear()

        Dim linea As Short
        Dim i As Integer

        Select Case iTipoXml

            Case 1, 11, 12

                Cargar_Calendario_Deportes_DataGrid(dgvDep, txtFechaTareas.Text, "", "idDeporte, nbCompe")
                Cargar_Competiciones(0)

            ' In modes 4 and 32 every toolbar item is disabled except the transmitter controls,
            ' the XML button and the image label. The client button is then switched back on.
            Case 4, 32

                txtFechaTareas.Text = ""
                For i = 0 To ToolStripMENU.Items.Count - 1
                    Select Case UCase(ToolStripMENU.Items(i).Name)

                        Case "LBLMAQUINATRANS"
                        Case "TXTMAQUINATRANS"
                        Case "BTNTRANS"
                        Case "BTNXML"
                        Case "LBL_IMAGEN"

                        Case Else
                            ToolStripMENU.Items(i).Enabled = False

                    End Select
                Next

                menuBtnCli.Enabled = True
                Cargar_Competiciones(0)

            ' Modes 3 and 6 lock the date controls and show the sport list, but load no
            ' competitions until a sport is clicked.
            Case 3, 6
                txtFechaTareas.Text = ""
                txtFechaTareas.Enabled = False
                menuBtnFec.Enabled = False
                menuBtnTodasFec.Enabled = False
                dgvDep.Visible = True

            Case 7

                menuBtnTodasFec.Enabled = False
                Cargar_Calendario_Deportes_DataGrid(dgvDep, txtFechaTareas.Text, "", "idDeporte, nbCompe")
                Cargar_Competiciones(0)

            Case 2

                Cargar_Calendario_Deportes_DataGrid(dgvDep, txtFechaTareas.Text, "", "idDeporte, nbCompe")
                Cargar_Competiciones(0)


            ' Mode 31 is fixed to sport 1 and loads only its competitions. It also disables the
            ' image label, which mode 4 keeps enabled.
            Case 31

                txt_nbDeporte.Text = "Fútbol Masculino"
                CodigoDeporte = 1
                dgvDep.Visible = False

                txtFechaTareas.Text = ""

                For i = 0 To ToolStripMENU.Items.Count - 1
                    Select Case UCase(ToolStripMENU.Items(i).Name)

                        Case "LBLMAQUINATRANS"
                        Case "TXTMAQUINATRANS"
                        Case "BTNTRANS"
                        Case "BTNXML"

                        Case Else
                            ToolStripMENU.Items(i).Enabled = False

                    End Select
                Next

                Cargar_Competiciones(CodigoDeporte)

            ' Mode 5 is the standings mode: it shows btnAceptar and enables the phase and jornada
            ' group.
            Case 5

                btnAceptar.Visible = True

                Cargar_Calendario_Deportes_DataGrid(dgvDep, txtFechaTareas.Text, "", "idDeporte, nbCompe")
                Cargar_Competiciones(0)
                GroupBoxJOR.Enabled = True

        End Select

        ' Runs after the per-mode block and overrides its client-button setting. For example, in
        ' mode 4 the button that the earlier case enabled is disabled again here.
        Select Case iTipoXml

            Case 2, 4, 5, 7
                menuBtnCli.Enabled = False

            Case Else
                menuBtnCli.Enabled = True

        End Select

        ' Rows whose competition id cell is blank are not counted. With rows "", 101, 102, "", 205
        ' the box shows 3.
        linea = 0
        For i = 0 To dgvCom.RowCount - 1
            If Trim(dgvCom.Item(COL_COM_IDCOM, i).Value) <> "" Then
                linea = linea + 1
            End If
        Next

        txt_NroCom.Text = Trim(linea)

    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged
    End Sub

    ''' <summary>
    ''' The picked date is stored as D-M-A, the calendar is hidden, and both sports and competitions
    ''' are reloaded for that date.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        txtFechaTareas.Text = Formatear_Fechas(MonthCalendar1.SelectionStart, "D/M/A", "D-M-A")
        MonthCalendar1.Visible = False
        Sacar_Deportes_y_Competiciones(CodigoDeporte, True, True)
    End Sub

    ''' <summary>
    ''' Competitions are reloaded for the form-wide CodigoDeporte. The sports grid is ordered by
    ''' sport id, then by competition name.
    ''' </summary>
    Sub Sacar_Deportes_y_Competiciones(iDep As Short, bDep As Boolean, bCom As Boolean)

        ' bDep = TRUE, SACAMOS DEPORTES
        ' bCom = TRUE, SACAMOS COMPETICIONES


        If bDep = True Then
            Cargar_Calendario_Deportes_DataGrid(dgvDep, txtFechaTareas.Text, "", "idDeporte, nbCompe")
        End If
        If bCom = True Then
            Cargar_Competiciones(CodigoDeporte)
        End If

    End Sub

    ''' <summary>
    ''' Toggles the sport list. This method has no Handles clause, so it runs only if it is wired up
    ''' somewhere else.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If dgvDep.Visible = False Then
            dgvDep.Visible = True
        Else
            dgvDep.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Shows the transmitter list, brought to the front so it covers the competition grid, or hides
    ''' it. The same logic as btnTrans_Click, but with no Handles clause.
    ''' </summary>
    Private Sub menuCbTrans_Click(sender As Object, e As EventArgs)

        If dgvTrans.Visible = False Then
            dgvTrans.BringToFront()
            dgvTrans.Visible = True
        Else
            dgvTrans.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' A click on the header (row -1) is ignored. Otherwise the row's sport becomes CodigoDeporte,
    ''' its competitions are loaded under a wait cursor, and the list closes.
    ''' </summary>
    Private Sub dgvDep_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDep.CellClick

        iRowDep = e.RowIndex
        If iRowDep < 0 Then
            Exit Sub
        End If

        txt_nbDeporte.Text = dgvDep.Item("nbDeporte", iRowDep).Value

        'NOS QUEDAMOS CON EL CÓDIGO DEL DEPORTE
        CodigoDeporte = dgvDep.Item("idDeporte", iRowDep).Value
        txt_idDeporte.Text = dgvDep.Item("idDeporte", iRowDep).Value

        Me.Cursor = Cursors.WaitCursor
        Cargar_Competiciones(CodigoDeporte)
        Me.Cursor = Cursors.Default

        dgvDep.Visible = False

    End Sub

    Private Sub dgvDep_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDep.CellContentClick

    End Sub

    ''' <summary>
    ''' Picking a transmitter sets the machine box, which btnXml_Click requires, and the output
    ''' folder that the generation code reads from DirectorioOnline.
    ''' </summary>
    Private Sub dgvTrans_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTrans.CellClick

        Dim linea As Short

        linea = e.RowIndex
        If linea < 0 Then
            Exit Sub
        End If

        dgvTrans.Visible = False
        txtMaquinaTrans.Text = dgvTrans.Item("Maquina", linea).Value

        Dim iPos As Short
        Unidad_OnLine = dgvTrans.Item("nbTransmisor", linea).Value
        ' Names containing "REMOTO" in any case switch to remote mode. Here Unidad_OnLine becomes
        ' the current millisecond mod 100 as text, so at 437 ms it is "37", a value from 0 to 99.
        ' Maquina_Transmisor is left unchanged in this branch.
        iPos = InStr(UCase(Unidad_OnLine), "REMOTO")
        If iPos > 0 Then
            DirectorioOnline = "REMOTO"
            Unidad_OnLine = Trim(CStr(My.Computer.Clock.LocalTime.Millisecond Mod 100))

        Else
            DirectorioOnline = "\Drasara\Online\"
            Maquina_Transmisor = Unidad_OnLine

        End If
    End Sub

    Private Sub dgvTrans_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTrans.CellContentClick

    End Sub

    ''' <summary>
    ''' Blanks the date so the loaders below get no date filter, and orders sports by name rather
    ''' than by id. Both "all dates" and the all-seasons checkbox come here.
    ''' </summary>
    Public Sub Sacar_Todas_las_Fechas()

        txtFechaTareas.Text = ""
        Cargar_Calendario_Deportes_DataGrid(dgvDep, "", "", "nbDeporte, nbCompe")
        Cargar_Competiciones(CodigoDeporte)

    End Sub

    ''' <summary>
    ''' Fills dgvCom for sport iDep (0 means all) and resets the checked counter, since a reload
    ''' drops every earlier tick. The checkbox column is created only once per form, guarded by
    ''' bCheckCom. Its visibility is then set by mode.
    ''' </summary>
    Sub Cargar_Competiciones(iDep As Short)

        Dim chk As Boolean = True
        Dim Finalizado As Short = -1

        ' With the checkbox off, Finalizado is 0; with it on, Finalizado is -1. This value is
        ' passed as the last argument of the loader.
        Dim ChkTodas As Boolean = chkTodasTemporadas.Checked
        Select Case ChkTodas

            Case False
                Finalizado = 0

            Case True
                Finalizado = -1

        End Select

        iNroCheckCom = 0
        txtChkCom.Text = Trim(CStr(iNroCheckCom))

        ' Mode 32 loads the services list for client 0 and ignores both iDep and the date box.
        ' Every other mode loads the calendar competitions for the sport and date.
        Select Case iTipoXml

            Case 32

                Cargar_Calendario_Compe_Servicios_DataGrid(dgvCom, "idDeporte, nbCompe", Finalizado, 0)

            Case Else

                Cargar_Calendario_Compe_DataGrid(dgvCom, iDep, txtFechaTareas.Text, "", "idDeporte, nbCompe", Finalizado)

        End Select

        If bCheckCom = False Then

            bCheckCom = True
            Crear_CheckBoxColumn_Datagrid(dgvCom, "chkCom")

        End If

        ' Mode 7 hides the checkboxes because it works on one clicked competition. In mode 2 they
        ' are visible only for sports 10 and 11. Other modes leave the column as it was.
        Select Case iTipoXml

            Case 7       'CALCULO Y XML PARTIDOS PARA DISTRIBUCION DEL CENTRO DE PREPARACION

                dgvCom.Columns("chkCom").Visible = False

            Case 2

                Select Case iDep

                    Case 10, 11
                        dgvCom.Columns("chkCom").Visible = True

                    Case Else
                        dgvCom.Columns("chkCom").Visible = False

                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Reloads dgvCom with the calendar loader and resets the checked counter. Unlike
    ''' Cargar_Competiciones, it neither creates the checkbox column nor changes its visibility, so
    ''' the column must already exist.
    ''' </summary>
    Sub Cargar_Competiciones_Servicios(iDep As Short)

        Dim chk As Boolean = True
        Dim Finalizado As Short = -1

        Dim ChkTodas As Boolean = chkTodasTemporadas.Checked
        Select Case ChkTodas

            Case False
                Finalizado = 0

            Case True
                Finalizado = -1

        End Select

        iNroCheckCom = 0
        txtChkCom.Text = Trim(CStr(iNroCheckCom))

        Cargar_Calendario_Compe_DataGrid(dgvCom, iDep, txtFechaTareas.Text, "", "idDeporte, nbCompe", Finalizado)

    End Sub

    ''' <summary>
    ''' Handles three kinds of click. A header click on the id or name column re-sorts by reloading.
    ''' A click on the checkbox toggles it and keeps iNroCheckCom in step. A click on any other cell
    ''' of a real competition row opens matches (mode 7) or the match form (mode 2).
    ''' </summary>
    Private Sub dgvCom_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCom.CellClick

        Dim chk As Boolean = True
        Dim iFinalizado As Short = -1

        Dim Fila, Columna As Integer
        Dim iFila As Short

        Fila = e.RowIndex
        Columna = e.ColumnIndex
        iFinalizado = -1

        Dim ChkTodas As Boolean = chkTodasTemporadas.Checked
        Select Case ChkTodas

            Case False
                iFinalizado = 0

            Case True
                iFinalizado = -1

        End Select

        ' Sorting is done by reloading ordered by "idDeporte, idCompe" or "idDeporte, nbCompe".
        ' Rows stay grouped by sport, and all ticks are lost, so the counter goes back to 0.
        Select Case Fila

            Case -1

                Select Case Columna

                    Case COL_COM_IDCOM
                        Cargar_Calendario_Compe_DataGrid(dgvCom, CodigoDeporte, txtFechaTareas.Text, "", "idDeporte, idCompe", iFinalizado)
                        iNroCheckCom = 0
                        txtChkCom.Text = Trim(CStr(iNroCheckCom))

                    Case COL_COM_COM
                        Cargar_Calendario_Compe_DataGrid(dgvCom, CodigoDeporte, txtFechaTareas.Text, "", "idDeporte, nbCompe", iFinalizado)
                        iNroCheckCom = 0
                        txtChkCom.Text = Trim(CStr(iNroCheckCom))

                End Select

            Case Else

                iRowCompe = Fila

                Select Case dgvCom.Columns(Columna).Name

                    ' The counter is adjusted from the value before the toggle: a ticked row gives
                    ' -1 and an unticked row gives +1. Rows with a blank id do not count, but they
                    ' still toggle.
                    Case "chkCom"

                        If Trim(dgvCom.Item(COL_COM_IDCOM, Fila).Value) <> "" Then

                            Select Case dgvCom.Item(Columna, Fila).Value
                                Case True
                                    iNroCheckCom = iNroCheckCom - 1

                                Case False
                                    'DICIMOS QUE SE MARCA
                                    iNroCheckCom = iNroCheckCom + 1

                            End Select

                        End If

                        ' After the toggle the cell turns green only when it is ticked on a real
                        ' competition row. Otherwise it goes back to white.
                        dgvCom.Item(Columna, Fila).Style.BackColor = Color.White
                        dgvCom.Item(Columna, Fila).Value = Not (dgvCom.Item(Columna, Fila).Value)
                        If dgvCom.Item(Columna, Fila).Value = True And Trim(dgvCom.Item(COL_COM_IDCOM, Fila).Value) <> "" Then
                            dgvCom.Item(Columna, Fila).Style.BackColor = Color.LimeGreen
                        End If

                        ' A blank-id row acts as a group switch: its new value is copied to each
                        ' following row until the next blank-id row. For example, with the counter
                        ' at 1 and three rows below, one of them ticked, ticking the blank row
                        ' leaves 3. The ticked row gives -1 and then +1, and each of the other two
                        ' gives +1.
                        If Trim(dgvCom.Item(COL_COM_IDCOM, Fila).Value) = "" Then

                            For iFila = Fila + 1 To dgvCom.RowCount - 1

                                dgvCom.Item(Columna, iFila).Style.BackColor = Color.White

                                If Trim(dgvCom.Item(COL_COM_IDCOM, iFila).Value) = "" Then
                                    Exit For
                                Else

                                    If dgvCom.Item(Columna, iFila).Value = True Then
                                        iNroCheckCom = iNroCheckCom - 1
                                    End If
                                    dgvCom.Item(Columna, iFila).Value = dgvCom.Item(Columna, Fila).Value
                                    If dgvCom.Item(Columna, Fila).Value = True Then
                                        dgvCom.Item(Columna, iFila).Style.BackColor = Color.LimeGreen
                                        iNroCheckCom = iNroCheckCom + 1
                                    End If
                                End If

                            Next

                        End If

                        dgvCom.ClearSelection()

                    ' A click outside the checkbox on a blank-id row does nothing. On a real row,
                    ' mode 7 fills dgvClf with the competition's matches.
                    Case Else

                        If Trim(dgvCom.Item(COL_COM_IDCOM, Fila).Value) = "" Then
                            Exit Sub
                        End If

                        Select Case iTipoXml

                            Case 7

                                txt_idDeporte.Text = Trim(dgvCom.Item(COL_COM_IDDEP, Fila).Value)
                                Sacar_Partidos_Competicion(dgvCom.Item(COL_COM_IDCOM, Fila).Value)

                            ' Mode 2 needs a transmitter. It copies the row's sport, competition,
                            ' standings type and dates into the text boxes and the shared
                            ' iTipoCompe and iJornadasCompe, which the modal frmXml_Compe_Partidos
                            ' opened next can read.
                            Case 2

                                If Trim(txtMaquinaTrans.Text) = "" Then
                                    MsgBox("DEBE DE ELEGIR UN TRASMISOR", vbExclamation)
                                    Exit Sub

                                End If

                                txt_idDeporte.Text = Trim(dgvCom.Item(COL_COM_IDDEP, Fila).Value)
                                txt_idCompe.Text = Trim(dgvCom.Item(COL_COM_IDCOM, Fila).Value)

                                txt_iTipoClf.Text = Trim(dgvCom.Rows(Fila).Cells(COL_COM_TIPCLF).Value)    'iTipoClf
                                txt_FecIni.Text = Trim(dgvCom.Rows(Fila).Cells(COL_COM_FECINI).Value)
                                txt_FecFin.Text = Trim(dgvCom.Rows(Fila).Cells(COL_COM_FECFIN).Value)

                                iTipoCompe = Trim(dgvCom.Rows(Fila).Cells(COL_COM_TIPCOM).Value)       'iTipoCompe 701 Liga
                                iJornadasCompe = Trim(dgvCom.Item(COL_COM_NUMJOR, Fila).Value)  'nbJornada

                                ' ShowDialog blocks until the match form closes. The reference is
                                ' then released.
                                frmPartidos = New frmXml_Compe_Partidos
                                frmPartidos.ShowDialog()
                                frmPartidos = Nothing

                        End Select

                End Select

                txtChkCom.Text = Trim(CStr(iNroCheckCom))

        End Select

    End Sub

    ''' <summary>
    ''' In modes 1 and 5, a red checkbox cell marks standings type 5 or any type above 10000. Type
    ''' 10001 turns red, but exactly 10000 does not.
    ''' </summary>
    Private Sub dgvCom_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvCom.CellFormatting

        Dim iTipoClf As Integer

        If e.RowIndex < 0 Then Exit Sub

        Select Case iTipoXml

            Case 1, 5
                iTipoClf = CInt(dgvCom.Rows(e.RowIndex).Cells(COL_COM_TIPCLF).Value)

                If iTipoClf = 5 Then    'ELIMINATORIA
                    dgvCom.Item("chkCom", e.RowIndex).Style.BackColor = Color.Red

                ElseIf iTipoClf > 10000 Then    'IMPORTADO
                    dgvCom.Item("chkCom", e.RowIndex).Style.BackColor = Color.Red

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Needs a transmitter. A new generator instance is held in dll_Xml_MySQL while files are
    ''' produced and released at the end. Mode 7 writes one set of files for the competition, phase,
    ''' jornada and date held in the text boxes. Every other mode walks the checked rows in grid
    ''' order.
    ''' </summary>
    Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click

        If Trim(txtMaquinaTrans.Text) = "" Then
            MsgBox("DEBE DE ELEGIR UN TRASMISOR", vbExclamation)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar


        Select Case iTipoXml

            ' Uses the txt_codFase and txt_Jornada values that Sacar_Partidos_Competicion copied
            ' from the first match listed, so a competition must be clicked first.
            Case 7
                Generar_Xml_CRF_MySQL(txt_idCompe.Text, txt_codFase.Text, txt_Jornada.Text, txtFechaTareas.Text)

                dll_Xml_MySQL = Nothing

                Me.Cursor = Cursors.Default
                MsgBox("FICHEROS GENERADOS EN: " & vbCr & vbCr & UCase(Unidad_OnLine), vbInformation)
                Exit Sub

            Case Else


                Dim i As Short
                Dim Iguales As Short
                Dim j As Short

                dgvXml.Visible = True
                dgvXml.Rows.Clear()

                ' Iguales holds the sport of the last row processed and starts at 0. A grey header
                ' row with the sport's short name goes into dgvXml each time the sport changes:
                ' checked rows of sports 1, 1, 3 give headers before the first and third. This
                ' relies on dgvCom being ordered by sport, which every load in this form does.
                Iguales = 0
                For i = 0 To dgvCom.RowCount - 1

                    If dgvCom.Item("chkCom", i).Value = True Then

                        If Trim(dgvCom.Item(COL_COM_IDCOM, i).Value) <> "" Then

                            If Iguales <> dgvCom.Item(COL_COM_IDDEP, i).Value Then

                                dgvXml.Rows.Add()
                                dgvXml.Item(0, dgvXml.RowCount - 1).Value = Array_Deportes(CShort(dgvCom.Item(COL_COM_IDDEP, i).Value)).sSig

                                ' resalto cabecera
                                For j = 0 To dgvXml.ColumnCount - 1
                                    dgvXml.Item(j, dgvXml.RowCount - 1).Style.BackColor = Color.Gainsboro
                                Next

                            End If

                            dgvXml.ClearSelection()

                            ' Mode 5 generates with type 11 and hides the log grid. Other modes
                            ' pass their own iTipoXml and leave dgvXml visible as a progress log.
                            Select Case iTipoXml
                                Case 5
                                    Generar_Xml(11, dgvCom, i, dgvXml, 0)
                                    dgvXml.Visible = False
                                Case Else
                                    Generar_Xml(iTipoXml, dgvCom, i, dgvXml, 0)

                            End Select

                            Iguales = dgvCom.Item(COL_COM_IDDEP, i).Value

                            ' hacemos que se muestre la última fila, para que vea el usuario en tiempo de ejecución
                            dgvCom.FirstDisplayedScrollingRowIndex = i

                            ' Scrolling to the row just handled and refreshing lets the user watch
                            ' progress, because the loop runs on the UI thread.
                            dgvCom.Refresh()

                        End If

                    End If

                Next


        End Select

        dll_Xml_MySQL = Nothing
        Me.Cursor = Cursors.Default
        MsgBox("FICHEROS GENERADOS")

    End Sub

    ''' <summary>
    ''' Shows the standings for exactly one checked competition; the check is the counter text equal
    ''' to "1". It also reveals the recalculate and delete buttons, which stay visible for the rest
    ''' of the form's life.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        Dim i As Short

        If txtChkCom.Text <> "1" Then
            MsgBox("TIENES QUE TENER MARCADA UNA COMPETICIÓN", MsgBoxStyle.Exclamation)
            Exit Sub
        Else

            btnRecalcular.Visible = True

            BtnBorrar.Visible = True

            For i = 0 To dgvCom.RowCount - 1

                If dgvCom.Item("chkCom", i).Value = True Then
                    Mostrar_Clasificacion(i)
                    Exit For

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Loads the phase and jornada combos for the competition in row ind. It finds the last
    ''' standings phase and jornada and stores them in txt_codFase and txt_Jornada as the reference
    ''' point for recalculating, deleting and editing. It then selects them in the combos and shows
    ''' the table, but only for league-type phases.
    ''' </summary>
    Sub Mostrar_Clasificacion(ind As Short)

        Dim iFase As Short
        Dim iJornada As Short

        Dim iRow As Short

        ' These row values go into shared variables that other code can read. idDeporte is kept
        ' here for cbJornadas_SelectedIndexChanged.
        iTipoCompe = Trim(dgvCom.Item(COL_COM_TIPCOM, ind).Value)       'iTipoCompe 701 Liga
        iJornadasCompe = Trim(dgvCom.Item(COL_COM_NUMJOR, ind).Value)  'nbJornada
        sFecIni = Trim(dgvCom.Item(COL_COM_FECINI, ind).Value)          'FechaInicio
        sFecFin = Trim(dgvCom.Item(COL_COM_FECFIN, ind).Value)          'FechaFin

        idDeporte = Trim(dgvCom.Item(COL_COM_IDDEP, ind).Value)         'idDeporte 1

        '_DESCARGAMOS_DE_MEMORIA_LOS_JORNADAS_FASES_DE_LAS_COMBOS
        cbFases.Items.Clear()
        cbJornadas.Items.Clear()

        '_RECUPERAMOS_LAS_FASES_Y_JORNADAS
        CLF_Cargar_Combos_Jornadas_Fases_Grupos(dgvCom.Item(COL_COM_IDCOM, ind).Value, cbJornadas, cbFases)

        '_SACAR_LA_ULTIMA_JORNADA_DE_LA_ULTIMA_FASE_EN_LA_TABLA_CLF_Estado=5_FINALIZADO
        Salcar_Ultima_Jornada_Clasificacion(ind, iFase, iJornada)

        '_UNA_VEZ_QUE_LA_TENEMOS_SACAMOS_EL_TIPO_DE_FASE_ELIMINATORIA
        iTipoFase = Sacar_Tipo_Fase_Eliminatoria(dgvCom.Item(COL_COM_IDCOM, ind).Value, iFase)

        '_METEMOS LOS CODIGOS PARA COMPARARLOS EN LOS MANEJADORES
        txt_codFase.Text = Trim(iFase)
        ' txt_codFase and txt_Jornada become the current jornada. Deleting and editing act on
        ' exactly these two values, and recalculation is enabled only while the combos point at
        ' them.
        txt_Jornada.Text = Trim(iJornada)
        txt_idCompe.Text = Trim(dgvCom.Item(COL_COM_IDCOM, ind).Value)         'IdCompatiencia 1672 Universidad
        txt_iTipoClf.Text = Trim(dgvCom.Rows(ind).Cells(COL_COM_TIPCLF).Value)    'iTipoClf

        '_SELECCIONAR_LA_ULTIMA_JORNADA_DE_CLASIFICACION
        '_BUSCAR_EL_COMBO_POR_ATRIBUTO
        cbFases.SelectedIndex = -1
        cbFases.Text = ""
        btnMasFases.Enabled = False
        ' Combo items are matched on their indice property, not on their position. The more-phases
        ' button is enabled only when a real phase greater than 0 is found.
        For iRow = 0 To cbFases.Items.Count - 1
            If cbFases.Items(iRow).indice = iFase Then
                cbFases.SelectedIndex = iRow
                If iFase > 0 Then btnMasFases.Enabled = True
                Exit For
            End If
        Next

        'POSICIONAMOS LAS JORNADAS EN LA ULTIMA QUE ESTA FINALIZADA
        '_BUSCAR_EL_COMBO_POR_ATRIBUTO
        cbJornadas.SelectedIndex = -1
        cbJornadas.Text = ""
        For iRow = 0 To cbJornadas.Items.Count - 1
            If cbJornadas.Items(iRow).indice = iJornada Then
                cbJornadas.SelectedIndex = iRow
                Exit For
            End If
        Next

        dgvClf.DataSource = Nothing
        btnModificar.Visible = False

        ' Only phase types 0 and 3 go on to show standings. For types 1 and 2, or any other type,
        ' dgvClf stays empty and btnModificar stays hidden.
        Select Case iTipoFase
            Case 0, 3   'FASE DE LIGA - GRUPOS O MIXTA
                '_SELECCIONACMOS_LAS_JORNADAS_EN_FUNCION_DE_LA_FASE

            Case 1, 2
                Exit Sub

            Case Else
                Exit Sub

        End Select

        ' The grid is reloaded, so the editable state is reset below before it is granted again.
        Sacar_Clasificacion(dgvClf, idDeporte, dgvCom.Item(COL_COM_IDCOM, ind).Value, iFase, iJornada, dgvCom.Rows(ind).Cells(COL_COM_TIPCLF).Value)

        btnModificar.Visible = False

        '_SI_ES_IMPORTADO_DE_LONDRES_PERMITIMOS_MODIFICAR_PUESTOS

        Select Case CInt(txt_iTipoClf.Text)

            ' Only standings types from 1000 to 9999 make the Puesto column editable, with cell
            ' selection, and show btnModificar. CInt needs txt_iTipoClf to hold a number.
            Case 1000 To 9999       'Importación de Londres


                btnModificar.Visible = True
                dgvClf.Columns("Puesto").ReadOnly = False
                dgvClf.SelectionMode = DataGridViewSelectionMode.CellSelect

        End Select

    End Sub

    ''' <summary>
    ''' Lists the matches of competition iCom in dgvClf. Only matches where both teams are set (ids
    ''' above 0) are included, filtered by the date box when it is not empty, ordered by home team.
    ''' Afterwards it copies the first match's phase and jornada, and the competition id, into the
    ''' text boxes that mode-7 XML generation reads.
    ''' </summary>
    Sub Sacar_Partidos_Competicion(iCom As Integer)

        Dim iJornada As Short
        Dim odbcDataSet As DataSet
        odbcDataSet = New DataSet

        '_SQL
        sql = ""
        sql = "SELECT codFase"
        sql = sql + ", Jornada"
        sql = sql + ", nbLoc"
        sql = sql + ", nbVis"
        sql = sql + ", EST.nbConcepto as Estado"
        sql = sql + ", idLoc"
        sql = sql + ", idVis"
        sql = sql + ", idCal"
        sql = sql + " FROM Calendario CAL"
        ' The status name comes from concept type 8 of sport 0. The outer join keeps a match whose
        ' status has no such concept, with a null Estado.
        sql = sql + " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        sql = sql + "                                      AND  EST.idConcepto = CAL.idEstado "
        sql = sql + "                                      AND  EST.idTipo      = 8"
        sql = sql + " WHERE idCompe = " & Trim(CStr(iCom))
        sql = sql + "   AND idLoc > 0"
        sql = sql + "   AND idVis > 0"
        If Trim(txtFechaTareas.Text) <> "" Then
            sql = sql + "   AND Fecha   = ?"
        End If
        sql = sql + " ORDER BY nbLoc"

        '_ABRIR_RECORDSET
        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        If Trim(txtFechaTareas.Text) <> "" Then
            ' The ODBC "?" placeholder is positional, so this one parameter fills the date filter.
            ' The date is converted from D-M-A, as typed, to AMD.
            odbcAdapter.SelectCommand.Parameters.AddWithValue("Fecha", Trim(Formatear_Fechas(txtFechaTareas.Text, "D-M-A", "AMD")))
        End If

        Try
            ' If the query fails, the message is shown and the method returns, so the text boxes
            ' keep their earlier values.
            odbcAdapter.Fill(odbcDataSet)
            dgvClf.DataSource = odbcDataSet.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        '_FORMATEAR_DGVPARTIDOS
        dgvClf.RowHeadersVisible = False
        dgvClf.AllowUserToAddRows = False
        dgvClf.AllowUserToDeleteRows = False
        dgvClf.AllowUserToOrderColumns = False
        dgvClf.ReadOnly = True
        dgvClf.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        '_FORMATEAR_LA_CABECERA_Y_LOS_GOLES_Y_TODAS_LAS_COLUMNAS_EN_GENERAL
        For iJornada = 0 To dgvClf.ColumnCount - 1
            '_COLUMNAS_EN_GENERAL
            dgvClf.Columns(iJornada).Width = 50
            dgvClf.Columns(iJornada).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Next

        '_COLUMNAS_LOS_EQUIPOS
        dgvClf.Columns("nbLoc").Width = 140
        dgvClf.Columns("nbVis").Width = 140
        dgvClf.Columns("Estado").Width = 100

        '_DAMOS_CABECERA_AL_NOMBRE_DE_LAS_COLUMNAS
        dgvClf.Columns("codFase").HeaderText = "Fase"
        dgvClf.Columns("Jornada").HeaderText = "Jornada"
        dgvClf.Columns("nbLoc").HeaderText = "Local"
        dgvClf.Columns("nbVis").HeaderText = "Visitante"
        dgvClf.Columns("idLoc").HeaderText = "idLoc"
        dgvClf.Columns("idVis").HeaderText = "idVis"
        dgvClf.Columns("idCal").HeaderText = "idCal"

        '_MOSTRAMOS_EL_GRID
        dgvClf.Visible = True
        dgvClf.ClearSelection()

        '_DAMOS_VALOR_A_FASES_Y_JORNADA
        If dgvClf.RowCount > 0 Then
            ' Only the first row is used. If the date spans several phases or jornadas, the XML
            ' works on the phase and jornada of the first home team in name order.
            txt_codFase.Text = Trim(dgvClf.Item("codFase", 0).Value)
            txt_Jornada.Text = Trim(dgvClf.Item("Jornada", 0).Value)
        End If
        txt_idCompe.Text = Trim(CStr(iCom))

    End Sub

    ''' <summary>
    ''' Returns its results through iFas and iJor. Its own return value is -1 and is not used by
    ''' Mostrar_Clasificacion. The phase is the lowest codFase above 0 present in Clasificacion for
    ''' the competition. The jornada is the highest one stored for that phase.
    ''' </summary>
    Function Salcar_Ultima_Jornada_Clasificacion(ByVal ind As Short, ByRef iFas As Short, ByRef iJor As Short)

        Dim rs As Recordset
        Salcar_Ultima_Jornada_Clasificacion = -1 'NULL

        '_FASE_ACTUAL_DE_CLASIFICACION:_SELECT_MIN(codFase)
        sql = "SELECT MIN(CodFase) FROM Clasificacion"
        sql = sql + " WHERE idCompe = " & Trim(dgvCom.Item(COL_COM_IDCOM, ind).Value)
        sql = sql + "   AND codFase > 0"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        ' A missing or NULL MIN leaves -1 at first. In that case the jornada query has no phase
        ' filter and iFas is then set to 0, so with no positive phases the result is phase 0 with
        ' the highest jornada over all rows.
        iFas = -1
        If rs.EOF = False Then
            If IsDBNull(rs.Fields(0).Value) = False Then
                iFas = rs.Fields(0).Value
            End If
        End If
        rs.Close()  'close recordset
        rs = Nothing

        '_JORNADA_ACTUAL_DE_CLASIFICACION:_SELECT_MAX(Jornada)
        sql = "SELECT MAX(Jornada) FROM Clasificacion"
        sql = sql + " WHERE idCompe = " & Trim(dgvCom.Item(COL_COM_IDCOM, ind).Value)
        If iFas <> -1 Then
            sql = sql + "   AND codFase = " & Trim(CStr(iFas))
        Else
            iFas = 0
        End If

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        ' iJor stays -1 when the competition has no standings rows, so no jornada entry will match
        ' in the combo.
        iJor = -1
        If rs.EOF = False Then
            If IsDBNull(rs.Fields(0).Value) = False Then
                iJor = rs.Fields(0).Value
            End If
        End If
        rs.Close()  'close recordset
        rs = Nothing

    End Function

    Private Sub dgvClf_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvClf.CellClick

    End Sub

    Private Sub dgvClf_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvClf.CellContentClick

    End Sub

    ''' <summary>
    ''' In mode 5, every cell of a row whose Puesto is 1 gets a grey background.
    ''' </summary>
    Private Sub dgvClf_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvClf.CellFormatting

        Dim Columnas As Short

        If e.RowIndex < 0 Then Exit Sub

        ' resalto columnas no aceptadas para tenis
        Select Case iTipoXml

            Case 5
                If dgvClf.Item("Puesto", e.RowIndex).Value = 1 Then
                    For Columnas = 0 To dgvClf.ColumnCount - 1
                        dgvClf.Item(Columnas, e.RowIndex).Style.BackColor = Color.Gainsboro
                    Next

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Recalculates the standings of the single checked competition from the phase picked in
    ''' cbFases onward, then shows them again.
    ''' </summary>
    Private Sub btnRecalcular_Click(sender As Object, e As EventArgs) Handles btnRecalcular.Click

        Dim iRow As Short

        If txtChkCom.Text <> "1" Then
            MsgBox("TIENES QUE TENER MARCADA SÓLO UNA COMPETICIÓN", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        '_SACAR_PUBNTEROS_A_FASE_Y_JORNADA
        Dim iFaseFrom As Short

        If cbFases.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA FASE", vbExclamation)
            Exit Sub
        End If

        ' The phase passed on is the combo item's indice, not its list position.
        iFaseFrom = cbFases.SelectedItem.indice

        For iRow = 0 To dgvCom.RowCount - 1
            If dgvCom.Item("chkCom", iRow).Value = True Then

                ' Types 1000 to 1999 carry on like any other type. Only type 10000 stops the loop
                ' with a message, before anything is recalculated.
                Select Case dgvCom.Item(COL_COM_IDTIPOCLF, iRow).Value

                    Case 1000 To 1999

                    Case 10000      'CLASIFICACION NO GENERADA POR ESTE PROGRAMA

                        MsgBox("ESTA COMPETICIÓN SE IMPORTA DE LONDRES. NO SE PUEDE RECALCULAR")
                        Exit For

                End Select

                ' Generation type 111 gets the starting phase as its last argument.
                ' Mostrar_Clasificacion then resets the reference phase and jornada to the new
                ' last ones.
                Generar_Xml(111, dgvCom, iRow, dgvXml, iFaseFrom)
                Mostrar_Clasificacion(iRow)
                MsgBox("CLASIFICACIÓN RECALCULADA", vbInformation)
                Exit For

            End If

        Next

    End Sub

    ''' <summary>
    ''' After confirmation, deletes every Clasificacion row of the competition, phase and jornada
    ''' currently held in the text boxes. The caller refreshes the view afterwards.
    ''' </summary>
    Sub Borrar_Ultima_Jornada_Clasificacion()

        Dim Accion As MsgBoxResult

        Accion = MsgBox("VAS A ELIMINAR LA CLASIFCACION DE FASE " & Trim(txt_codFase.Text) & ", JORNADA " & Trim(txt_Jornada.Text) & " ¿ESTAS SEGURO?", MsgBoxStyle.YesNo, "Atención")

        If Accion = MsgBoxResult.Yes Then

            '_SQL
            sql = "DELETE FROM Clasificacion"
            ' The three values are put into the SQL as typed in the text boxes, so they must hold
            ' numbers. Mostrar_Clasificacion fills them.
            sql = sql + " WHERE idCompe = " & Trim(txt_idCompe.Text)
            sql = sql + "   AND codFase = " & Trim(txt_codFase.Text)
            sql = sql + "   AND Jornada = " & Trim(txt_Jornada.Text)

            'Actualizamos la base de datos
            bdMySQL.Execute(sql)

            MsgBox("CLASIFICACION DE FASE " & Trim(txt_codFase.Text) & ", JORNADA " & Trim(txt_Jornada.Text) & " ELIMINADA", MsgBoxStyle.Information, "Atención")

        End If

    End Sub

    ''' <summary>
    ''' Checks the positions edited in dgvClf and then writes them back. Within each group the
    ''' positions must run 1, 2, 3 and so on with no gap and no repeat, or nothing is saved.
    ''' </summary>
    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click

        '_Bandera_de_error_en_puestos_duplicados
        Dim bError As Short = 0

        Dim Puesto As Short
        Dim Grupo As String = ""
        Dim i As Short

        '_VARIABLES_DE_BUCLE
        Puesto = 0

        For i = 0 To dgvClf.RowCount - 1
            ' The sort key is the group followed by the position padded to 8 digits. Group "A"
            ' with position 3 becomes "A00000003", so text sorting keeps the groups together and
            ' puts positions in numeric order.
            dgvClf.Item("GrupoPuesto", i).Value = dgvClf.Item("Grupo", i).Value + String.Format("{0:00000000}", CInt(dgvClf.Item("Puesto", i).Value))
        Next

        dgvClf.Sort(dgvClf.Columns("GrupoPuesto"), System.ComponentModel.ListSortDirection.Ascending)
        Grupo = "_"

        For i = 0 To dgvClf.RowCount - 1

            ' Grupo starts as "_" so that the first row resets the expected position. Each time
            ' the group changes, the count starts again at 1.
            If Grupo <> dgvClf.Item("Grupo", i).Value Then Puesto = 0
            Puesto = Puesto + 1

            dgvClf.Item("Puesto", i).Style.BackColor = Color.White
            dgvClf.Item("Puesto", i).Style.ForeColor = Color.Black

            ' Each row must hold its running count. For positions 1, 2, 2 the third row expects 3
            ' and is marked red; for 1, 2, 4 the third row is marked red as well.
            If Trim(dgvClf.Item("Puesto", i).Value) <> Trim(CStr(Puesto)) Then
                dgvClf.Item("Puesto", i).Style.BackColor = Color.Red
                dgvClf.Item("Puesto", i).Style.ForeColor = Color.White
                bError = bError + 1
            End If

            Grupo = dgvClf.Item("Grupo", i).Value

        Next

        If bError > 0 Then
            MsgBox("CORREGIR LOS PUESTOS MARCADOS EN ROJO Y VOLVER A INTENTARLO", vbCritical)
            Exit Sub
        End If

        '_ACTUALIZAR_LA_JORNADA_ACTUAL_Y_PONER_A_1000+
        'A_TODOS_LOS_EQUIPOS.DE_ESTA_FORMA_LOS_COLOCAMOS_FUERA_DEL_RANGO_DE_1_A_20
        sql = "UPDATE Clasificacion"
        ' First every team of this jornada has 1000 added to its position. Each team is then set
        ' to its grid value one at a time, so a team with no row in the grid keeps its value above
        ' 1000.
        sql += " SET Puesto = Puesto + 1000"
        sql = sql + " WHERE idCompe  = " & Trim(txt_idCompe.Text)
        sql = sql + "   AND codFase = " & Trim(txt_codFase.Text)
        sql = sql + "   AND Jornada = " & Trim(txt_Jornada.Text)

        'Actualizamos la base de datos
        bdMySQL.Execute(sql)

        'RECORREMOS EL GRID Y METEMOS CADA UNO EN SU SITIO
        For i = 0 To dgvClf.RowCount - 1

            ' Each row is matched by competition, team, phase and jornada, so every team's stored
            ' position gets the value shown in the grid.
            sql = "UPDATE Clasificacion"
            sql = sql + " SET Puesto = " & Trim(dgvClf.Item("Puesto", i).Value)

            sql = sql + " WHERE idCompe  = " & Trim(txt_idCompe.Text)
            sql = sql + "   AND idEquipo = " & Trim(dgvClf.Item("idEquipo", i).Value)
            sql = sql + "   AND codFase  = " & Trim(txt_codFase.Text)
            sql = sql + "   AND Jornada  = " & Trim(txt_Jornada.Text)

            'Actualizamos la base de datos
            bdMySQL.Execute(sql)

        Next

        MsgBox("CLASIFICACIÓN MODIFICADA", vbInformation)

    End Sub

    ''' <summary>
    ''' Picking a phase clears the standings grid. Phase 0 (indice 0) stops here.
    ''' </summary>
    Private Sub cbFases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFases.SelectedIndexChanged

        '_SALIMOS_SI_NO_ESTA_EN_MODO_MODIFICACION
        If cbFases.SelectedIndex < 0 Then
            Exit Sub
        End If

        dgvClf.DataSource = Nothing
        btnMasFases.Enabled = False
        If cbFases.SelectedItem.indice = 0 Then Exit Sub

        ' The combos are reloaded for the new phase. For league-type phases the last jornada is
        ' then selected, which raises cbJornadas_SelectedIndexChanged and loads that jornada's
        ' table.
        CLF_Cargar_Combos_Jornadas_Fases_Grupos(txt_idCompe.Text, cbJornadas, cbFases)

        '_UNA_VEZ_QUE_LA_TENEMOS_SACAMOS_EL_TIPO_DE_FASE_ELIMINATORIA
        iTipoFase = Sacar_Tipo_Fase_Eliminatoria(txt_idCompe.Text, cbFases.SelectedItem.indice)
        Select Case iTipoFase

            Case 0, 3   'FASE DE LIGA - GRUPOS O MIXTA

                ' A league phase with no jornadas yet enables the more-phases button instead.
                If cbJornadas.Items.Count > 0 Then
                    cbJornadas.SelectedIndex = cbJornadas.Items.Count - 1
                Else
                    btnMasFases.Enabled = True
                End If

            Case Else
                MsgBox("Esta competición no tiene clasificación para la Fase " & UCase(Array_Titulos_Fases(cbFases.SelectedItem.indice)))
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' Shows the standings of the picked jornada for league-type phases (0 or 3) only. Phase type
    ''' iTipoFase was set by Mostrar_Clasificacion or cbFases_SelectedIndexChanged.
    ''' </summary>
    Private Sub cbJornadas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbJornadas.SelectedIndexChanged

        '_SALIMOS_SI_TIPO_FASE_ELIMINATORIA_O_CRUCES
        Select Case iTipoFase

            Case 0, 3   'FASE DE LIGA - GRUPOS O MIXTA

            Case 1, 2
                Exit Sub

            Case Else
                Exit Sub

        End Select

        '_SALIMOS_SI_NO_ESTA_EN_MODO_MODIFICACION_DE_JORNADAS
        If cbJornadas.SelectedIndex < 0 Then Exit Sub

        Dim Faji As Short

        ' With no phase selected, phase 0 is used.
        If cbFases.SelectedIndex < 0 Then
            Faji = 0
        Else
            Faji = cbFases.SelectedItem.indice
        End If

        btnRecalcular.Enabled = False

        ' Recalculation is allowed only when the selection equals the stored current phase and
        ' jornada. For example, with phase 1 and jornada 12 stored, picking jornada 10 disables
        ' it.
        If Trim(txt_codFase.Text) = Trim(CStr(Faji)) And Trim(txt_Jornada.Text) = Trim(CStr(cbJornadas.SelectedItem.indice)) Then
            btnRecalcular.Enabled = True
        End If

        ' Reloading removes any edits, so btnModificar is hidden and editing needs
        ' Mostrar_Clasificacion again.
        Sacar_Clasificacion(dgvClf, idDeporte, txt_idCompe.Text, Faji, cbJornadas.SelectedItem.indice, CInt(txt_iTipoClf.Text))

        btnModificar.Visible = False

    End Sub

    Private Sub cbFechaNBA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' This method has no parameters, which VB accepts as a handler for CheckedChanged. Turning the
    ''' all-seasons option on or off reloads everything with no date filter.
    ''' </summary>
    Sub chkTodasTemporadas_CheckedChanged()

        Sacar_Todas_las_Fechas()

    End Sub

    ''' <summary>
    ''' Opens frmXml_Otras_Fases as a modal dialog and releases it when it closes.
    ''' </summary>
    Private Sub btnMasFases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasFases.Click

        Dim frmMasFases As Form
        frmMasFases = New frmXml_Otras_Fases

        frmMasFases.ShowDialog()
        frmMasFases = Nothing

    End Sub

    ''' <summary>
    ''' For the selected phase, runs every jornada from 1 to the indice of the last cbJornadas item.
    ''' For each one it computes standings, except for sports 11, 10, 111, 211, 9 and 109, and then
    ''' writes the CSF XML. Each step's timing goes into dgvXml. A phase must be selected in
    ''' cbFases.
    ''' </summary>
    Private Sub btnCalculoJornadas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculoJornadas.Click

        Dim iJornadaFinal As Short
        Dim iJornadaActual As Short

        Dim CurrentRow As Integer
        Dim iTimeCal As Integer

        Me.Cursor = Cursors.WaitCursor
        dgvXml.Visible = True
        dgvClf.Visible = False

        dgvXml.Rows.Clear()

        '_SALIR_SI_NO_TENEMOS_JORNADAS_PARA_CALCULO
        If cbJornadas.Items.Count = 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("NO EXISTEN JORNADAS PARA CALCULAR", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        '_CREACION_DE_LA_NUEVA.DLL_XML
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        ' A last item with indice 5 runs jornadas 1 to 5 in order, even if the combo lists fewer
        ' items.
        iJornadaFinal = cbJornadas.Items(cbJornadas.Items.Count - 1).indice
        For iJornadaActual = 1 To iJornadaFinal

            '_PARÁMETROS_NECESARIOS_PARA_EL_RESTO_DEL_PROCESO
            CurrentRow = txt_idCompe.Text
            ' CurrentRow holds the competition id from txt_idCompe, which must hold a number. The
            ' sport is read from txt_idDeporte.
            Select Case CShort(txt_idDeporte.Text)

                Case 11, 10, 111, 211, 9, 109      'FUTBOL SALA, MASCULINO, SUB18 Y SUB21
                    'No calculamos nada, ya vienen importadas las clasificaciones
                Case Else

                    '_CALCULO_DE_CLASIFICACIONES_BUCLE_POR_BUCLE
                    iTimeCal = Time_Inicio(dgvXml, CurrentRow, "Cálculo J" & String.Format("{0:00}", iJornadaActual))
                    ' Time_Inicio adds a log row labelled with the jornada padded to two digits,
                    ' for example "Cálculo J03", and Time_Fin closes it.
                    Calcular_CSF_Fase_Jornada_MySQL(CurrentRow, cbFases.SelectedItem.indice, iJornadaActual)
                    Time_Fin(dgvXml, iTimeCal, 0, "")

            End Select

            '_GENERAR_XML_CSF_JORNADA_POR_JORNADA
            iTimeCal = Time_Inicio(dgvXml, CurrentRow, "CSF J" & String.Format("{0:00}", iJornadaActual))
            ' XML is written for every jornada, including sports whose standings are not computed
            ' here.
            Generar_Xml_CSF_Fase_Jornada_MySQL(CurrentRow, cbFases.SelectedItem.indice, iJornadaActual)
            Time_Fin(dgvXml, iTimeCal, 0, "")

        Next

        '_DESTRUCCION_DE_LA_DLL._XML
        dll_Xml_MySQL = Nothing

        Me.Cursor = Cursors.Default
        MsgBox("PROCESO TERMINADO", vbInformation)

        '_LLEVANDO_AL_FINAL_PARA_MODIFICAR
        If cbJornadas.Items.Count > 0 Then
            ' Selecting the last jornada raises cbJornadas_SelectedIndexChanged, which loads its
            ' table before dgvClf is shown again.
            cbJornadas.SelectedIndex = cbJornadas.Items.Count - 1
        End If

        dgvXml.Visible = False
        dgvClf.Visible = True

    End Sub

    ''' <summary>
    ''' Rebuilds cbJornadas as 1 up to the highest jornada of the selected phase that has calendar
    ''' matches in state 7. The query uses IFNULL, so a phase with none yields 0 and leaves the
    ''' combo empty.
    ''' </summary>
    Private Sub btnTodasJornadas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTodasJornadas.Click

        Dim Reg As ADODB.Recordset
        Dim UltJor As Short
        Dim i As Integer

        '_SALIR_SI_NO_HEMOS_ELEGIDO_FASE
        If cbFases.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA FASE", vbExclamation)
            Exit Sub
        End If

        'BUSCAR_ÚLTIMA_JORNADA
        sql = "SELECT IFNULL(MAX(Jornada),0) FROM Calendario"
        sql = sql + " WHERE idCompe = " & Trim(txt_idCompe.Text)
        sql = sql + "   AND codFase = " & Trim(CStr(cbFases.SelectedItem.indice))
        sql = sql + "   AND idEstado = 7"
        Reg = New ADODB.Recordset

        Reg.Open(sql, bdMySQL)

        If Reg.EOF = False Then
            UltJor = Reg.Fields(0).Value
        Else
            UltJor = 0
        End If
        Reg.Close()  'close recordset
        Reg = Nothing

        ' añadimos todas las jornadas
        cbJornadas.Items.Clear()
        ' Each item's indice equals its number, and the selection handlers and
        ' btnCalculoJornadas_Click look items up by that indice.
        For i = 1 To UltJor
            cbJornadas.Items.Add(New addLista(Trim(CStr(i)), i, 0))
        Next

    End Sub

    ''' <summary>
    ''' Shows or hides the client strip. Before hiding it, the master combo is reset to its first
    ''' item while the strip is still visible, so the master handler sees the strip as visible.
    ''' </summary>
    Private Sub menuBtnCli_Click(sender As Object, e As EventArgs) Handles menuBtnCli.Click

        If ToolStripCLI.Visible = True Then
            cb_idCliente_Master.SelectedIndex = 0
            ToolStripCLI.Visible = False
        Else
            ToolStripCLI.Visible = True
        End If

        Reorganizar_Formulario()

    End Sub

    ''' <summary>
    ''' Keeps the overlay grids and the calendar lined up with the main grids and just under the
    ''' toolbar. The list grids take dgvCom's height, and dgvClf sits exactly over dgvXml, so the
    ''' two can be swapped by visibility.
    ''' </summary>
    Sub Reorganizar_Formulario()

        '_AJUSTAMIENTO_DE_DGV
        dgvTrans.Height = dgvCom.Height
        dgvDep.Height = dgvCom.Height
        dgvDep.Top = ToolStripMENU.Top + ToolStripMENU.Height
        dgvDep.BringToFront()

        dgvClf.Height = dgvXml.Height
        dgvClf.Width = dgvXml.Width
        dgvClf.Top = dgvXml.Top
        dgvClf.Left = dgvXml.Left

        dgvTrans.Top = ToolStripMENU.Top + ToolStripMENU.Height
        dgvTrans.BringToFront()

        MonthCalendar1.Top = ToolStripMENU.Top + ToolStripMENU.Height

    End Sub

    Private Sub cb_idCliente_Master_Click(sender As Object, e As EventArgs) Handles cb_idCliente_Master.Click

    End Sub

    ''' <summary>
    ''' Changing the master client always clears the send-client combo. An indice of -1 reloads all
    ''' send clients with the extra flag set, selects the first and restarts the form. Any other
    ''' value loads only that master's send clients, without selecting one.
    ''' </summary>
    Private Sub cb_idCliente_Master_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idCliente_Master.SelectedIndexChanged

        Dim xCliente As Object

        cb_idCliente.Text = ""
        cb_idCliente.SelectedIndex = -1

        If ToolStripCLI.Visible = True Then

            xCliente = cb_idCliente_Master.SelectedItem.indice

            Select Case xCliente

                Case Is = -1

                    Cargar_Clientes_Combo(cb_idCliente, TIPO_CLIENTE_ENVIOS, cb_idCliente_Master.SelectedItem.indice, True)
                    cb_idCliente.SelectedIndex = 0
                    Inicializar_Formulario()

                Case Else
                    Cargar_Clientes_Combo(cb_idCliente, TIPO_CLIENTE_ENVIOS, cb_idCliente_Master.SelectedItem.indice, False)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Clears the date filter and reloads the sports and the current sport's competitions.
    ''' </summary>
    Private Sub menuBtnTodasFec_Click(sender As Object, e As EventArgs) Handles menuBtnTodasFec.Click

        Sacar_Todas_las_Fechas()

    End Sub

    ''' <summary>
    ''' Shows the calendar above the other controls, or hides it. A date is applied only when one is
    ''' picked in it.
    ''' </summary>
    Private Sub menuBtnFec_Click(sender As Object, e As EventArgs) Handles menuBtnFec.Click

        If MonthCalendar1.Visible = False Then
            MonthCalendar1.Visible = True
            MonthCalendar1.BringToFront()
        Else
            MonthCalendar1.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the sport list.
    ''' </summary>
    Private Sub btnDep_Click(sender As Object, e As EventArgs) Handles btnDep.Click

        If dgvDep.Visible = False Then
            dgvDep.Visible = True
        Else
            dgvDep.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Shortcut that selects sport 1 without using the sport list.
    ''' </summary>
    Private Sub btnFutbol_Click(sender As Object, e As EventArgs) Handles btnFutbol.Click

        txt_nbDeporte.Text = "Fútbol Masculino"
        'NOS QUEDAMOS CON EL CÓDIGO DEL FÚTBOL MASCULINO
        CodigoDeporte = 1
        dgvDep.Visible = False

        Cargar_Competiciones(CodigoDeporte)

    End Sub

    ''' <summary>
    ''' Back to all sports (code 0), reloading the sport list and the competitions.
    ''' </summary>
    Private Sub MenuBtnTodasCompe_Click(sender As Object, e As EventArgs) Handles MenuBtnTodasCompe.Click

        txt_nbDeporte.Text = "[TODOS]"
        CodigoDeporte = 0

        Cargar_Deportes_DataGrid(dgvDep, "", False)
        Cargar_Competiciones(CodigoDeporte)

    End Sub

    ''' <summary>
    ''' Shows the transmitter list in front, or hides it.
    ''' </summary>
    Private Sub btnTrans_Click(sender As Object, e As EventArgs) Handles btnTrans.Click

        If dgvTrans.Visible = False Then
            dgvTrans.BringToFront()
            dgvTrans.Visible = True
        Else
            dgvTrans.Visible = False
        End If

    End Sub

    Private Sub cb_idCliente_Click(sender As Object, e As EventArgs) Handles cb_idCliente.Click

    End Sub

    ''' <summary>
    ''' Choosing a send client loads the services for that client, with no date filter, and ticks
    ''' every real competition row. The checked count and the competition count then match. An
    ''' indice of -1 hides the client strip instead. Clearing the selection (index -1) does nothing.
    ''' </summary>
    Private Sub cb_idCliente_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idCliente.SelectedIndexChanged

        Dim Fila As Integer

        Dim chk As Boolean = True
        Dim iFinalizado As Short = -1
        Dim iHayCk As Short = 0

        Dim ChkTodas As Boolean = chkTodasTemporadas.Checked
        Select Case ChkTodas

            Case False
                iFinalizado = 0

            Case True
                iFinalizado = -1

        End Select

        If cb_idCliente.SelectedIndex >= 0 Then

            Select Case cb_idCliente.SelectedItem.indice

                Case -1
                    ToolStripCLI.Visible = False

                Case Else

                    txtFechaTareas.Text = ""
                    ' Finalizado is 0 when the all-seasons option is off and -1 when it is on, as
                    ' in Cargar_Competiciones.
                    Cargar_Calendario_Compe_Servicios_DataGrid(dgvCom, "idDeporte, nbCompe", iFinalizado, cb_idCliente.SelectedItem.indice)

                    If bCheckCom = False Then
                        bCheckCom = True
                        Crear_CheckBoxColumn_Datagrid(dgvCom, "chkCom")

                    End If

                    iNroCheckCom = 0
                    ' Blank-id rows are left unticked, so for rows "", 7, 9 the count is 2. All
                    ' ticked rows turn green.
                    For Fila = 0 To dgvCom.RowCount - 1

                        If Trim(dgvCom.Item(COL_COM_IDCOM, Fila).Value) <> "" Then
                            dgvCom.Item("chkCom", Fila).Value = True
                            iNroCheckCom = iNroCheckCom + 1
                            dgvCom.Item("chkCom", Fila).Style.BackColor = Color.LimeGreen
                        End If

                    Next

                    txtChkCom.Text = Trim(CStr(iNroCheckCom))
                    txt_NroCom.Text = Trim(CStr(iNroCheckCom))


                    dgvDep.Visible = False

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Deletes the current jornada held in the text boxes, after confirmation. It then redraws the
    ''' first checked competition, so the previous jornada becomes the current one.
    ''' </summary>
    Private Sub BtnBorrar_Click(sender As Object, e As EventArgs) Handles BtnBorrar.Click

        Dim i As Short

        '_PROCEDIMIENTO_PARA_BORRAR_ULTIMA_JORNADA_DE_CALCULO
        Borrar_Ultima_Jornada_Clasificacion()

        '_PARA_QUE_ESTE_ACTUALIZADO_EL_DGV
        For i = 0 To dgvCom.RowCount - 1
            If dgvCom.Item("chkCom", i).Value = True Then
                Mostrar_Clasificacion(i)
                Exit For

            End If

        Next

    End Sub

#End Region

End Class
