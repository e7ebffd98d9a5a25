' Edits ranking table definitions kept in MySQL through ODBC: a header row in ClasificacionesXml,
' its chosen columns in ClasificacionesXmlDetalle, and the field catalogue they are picked from in
' ClasificacionesXmlCampos. Load sets module-wide values, and the first Paint reads the command
' line, opens the connection, fills the fixed combos and builds both column grids. Picking a sport
' lists its tables; clicking one loads it into the editor, which cascades through the product,
' protagonist and order combos in that order. Saving checks the fields, writes the header, then
' rewrites the detail rows with a mark-and-sweep on idEstado; deleting removes detail rows before
' the header.
Imports System.IO
Imports System.Data.odbc

Public Class frmEditor
    ''' <summary>
    ''' Closes the shared ODBC connection only when bMySqlConnection says one was opened, then ends
    ''' the whole program with End, so closing this form also closes any other open form.
    ''' </summary>
    Private Sub frmMenu_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '================================================================================
        ' CERRAR CONEXION mySql 
        '================================================================================
        If bMySqlConnection Then
            ' Any error from Close is swallowed so that the End below is still reached.
            Try
                odbcMysql.Close()
            Catch ex As Exception

            End Try
        End If

        End
    End Sub
    ''' <summary>
    ''' Sets module-wide values that later code reads (machine, Windows user, process bitness,
    ''' today's key, letter table). The database work is left to the first Paint.
    ''' </summary>
    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bTemp As Boolean
        Dim sTemp As String

        Me.Top = 0
        ' Centres the form horizontally on the primary screen's working area and keeps it at the
        ' top. For example, a 1920-wide area and a 1000-wide form give Left = 460; the Double from
        ' / is converted back to the Integer Left.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        '================================================================================
        ' Versión de Windows x64/x86
        '================================================================================
        bX64 = Environment.Is64BitProcess

        '================================================================================
        ' LEER Nombre Máquina 
        '================================================================================
        Maquina = Leer_Nombre_Maquina()

        '================================================================================
        ' LEER Nombre Usuario Windows 
        '================================================================================
        Usuario_Win = Leer_Nombre_Usuario()

        '================================================================================
        ' CARGAR TITULOS de FASES
        '================================================================================
        Cargar_Titulos_Fases()

        '================================================================================
        ' Declaracion de Variables globales
        '================================================================================
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        ' Month and day are zero-padded to two digits after a four-digit year, so sFechaHoy is
        ' always an eight-character year-month-day string; month 3 day 7 add "0307".
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' Index 0 holds an empty string, so index n gives the nth letter of the alphabet:
        ' T_LETRAS(1) is "A" and T_LETRAS(26) is "Z".
        T_LETRAS = {"", "A", "B", "C",
                        "D", "E", "F",
                        "G", "H", "I",
                        "J", "K", "L",
                        "M", "N", "O",
                        "P", "Q", "R",
                        "S", "T", "U",
                        "V", "W", "X",
                        "Y", "Z"}

        StatusStripCAL.Items(0).Text = "RANKINGS"
        ' The "AMD" to "D-M-A" patterns passed here turn the year-month-day key built above into
        ' the day-month-year text shown in the status bar.
        StatusStripCAL.Items(1).Text = Formatear_Fechas(sFechaHoy, "AMD", "D-M-A")

        ' bActivateMain lets frmEditor_Paint run its one-time start-up exactly once. The
        ' connection flag starts False, so FormClosing will not try to close a connection that was
        ' never opened.
        bActivateMain = True
        bMySqlConnection = False

        '================================================================================
        ' LINEA de COMANDOS
        '================================================================================
        LineaComandos = Command()

        ' Eliminar stays off until dgvTablas_CellClick loads an existing table for an admin-level
        ' user.
        btnEliminar.Enabled = False

    End Sub

    ''' <summary>
    ''' All of the start-up that needs the database runs here, guarded by bActivateMain, so it
    ''' happens after the form is first drawn. Any dialog it opens (FrmModo, message boxes) appears
    ''' over a visible main form.
    ''' </summary>
    Private Sub frmEditor_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim bTemp As Boolean
        Dim sTemp() As String
        Dim sStr As String
        Dim iStr As Integer
        Dim TStr() As String

        If bActivateMain Then
            ' The flag is cleared before anything else, because the dialogs opened below cause
            ' further Paint events that must not repeat this start-up.
            bActivateMain = False

            '=================================================================================
            '=================================================================================
            ' INICIALIZAR
            '=================================================================================
            '=================================================================================
            iModoTrabajo = 2
            ' Defaults before the command line is read: working mode 2, no connection, and user
            ' level -1 until Get_Nivel_Usuario returns.
            bMySqlConnection = False
            Nivel_Usuario = -1

            '================================================================================
            ' Pantalla de Parámetros de arranque
            '================================================================================
            Nivel_Usuario = Get_Nivel_Usuario()

            '=================================================================================
            ' LINEA de COMANDOS
            '=================================================================================
            LineaComandos = Command()

            ' The command line is read only when it is not blank. Its format is key=value pairs
            ' joined by "&", with keys matched case-insensitively and values trimmed. For example,
            ' "servidor=X:&NIVELUSER=3" sets Unidad_Servidor to "X:" and Nivel_Usuario to 3. Only
            ' the text between the first and second "=" is used as the value. The connection below
            ' is opened only on this path.
            If Trim(LineaComandos) <> "" Then
                TStr = Split(LineaComandos, "&")

                For iStr = 0 To UBound(TStr)

                    sTemp = Split(TStr(iStr), "=")

                    Select Case UCase(sTemp(0))
                        Case "SERVIDOR"
                            Unidad_Servidor = Trim(sTemp(1))
                        Case "MODOTRABAJO"
                            iModoTrabajo = Trim(sTemp(1))
                        Case "IDUSER"
                            Nid_Usuario = Trim(sTemp(1))
                        Case "NIVELUSER"
                            Nivel_Usuario = Trim(sTemp(1))
                        Case "OPCION"
                            sStr = Trim(sTemp(1))

                    End Select
                Next

                '================================================================================
                ' ABRIR BBDD mySQL
                '================================================================================
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)
            End If

            ' A developer-level user gets the FrmModo dialog and is then treated as admin from
            ' here on. With a command line, a connection was already opened above, so it is closed
            ' first when the mode is no longer 2. The connection is then opened again. Mode 1 uses
            ' drive "C:" as the server, and mode 2 asks Sacar_Unidad_Servidor. Outside the
            ' command-line and developer paths, this method opens no connection.
            If Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR Then
                '================================================================================
                ' VENTANA MODO DE TRABAJO
                '================================================================================
                Call FrmModo.ShowDialog()

                ' Because of this demotion, the admin check in dgvTablas_CellClick also enables
                ' Eliminar for developers.
                Nivel_Usuario = USUARIO_NIVEL_ADMIN
                If Trim(LineaComandos) <> "" Then
                    If iModoTrabajo <> 2 Then Cerrar_BBDD_MySQL_ODBC()
                End If

                ' ABRIR BBDD mySQL
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)

                '=================================================================================
                ' LEER SERVIDOR
                '=================================================================================
                Select Case iModoTrabajo
                    Case 1
                        Unidad_Servidor = "C:"

                    Case 2
                        Unidad_Servidor = Sacar_Unidad_Servidor()
                        ' A blank server unit ends the whole program at once.
                        If Trim(Unidad_Servidor) = "" Then
                            End
                        End If
                End Select

            End If

            '=================================================================================
            ' STATUS BAR
            '=================================================================================
            StatusStripCAL.Items(0).Text = "Servidor MySQL"
            ' Shows the MySQL user and the server unit. The unit is compared case-insensitively
            ' with "C:", so "c:" also displays as "Local".
            StatusStripCAL.Items(1).Text = User_Mysql
            StatusStripCAL.Items(2).Text = "Servidor GARBETO "

            StatusStripCAL.Items(3).Text = Unidad_Servidor

            If UCase(Unidad_Servidor) = "C:" Then
                StatusStripCAL.Items(3).Text = "Local"
            End If

            '================================================================================
            ' INICIALZIAR COMBOS
            '================================================================================
            cb_idDeporte.Items.Clear()
            ' Each sport entry carries two numbers. The men's entries repeat the same code, while
            ' the women's entries pair 101, 103 and 104 with 1, 3 and 4. Later code filters
            ' ClasificacionesXml by the item's indice and ClasificacionesXmlCampos by its indice2.
            ' The checks on indice at 341 and 995 treat 1 with 101 and 3 with 103 as the same
            ' sport.
            cb_idDeporte.Items.Add(New addLista("Fútbol masculino", 1, 1))       '1
            cb_idDeporte.Items.Add(New addLista("Baloncesto masculino", 3, 3))  '3
            cb_idDeporte.Items.Add(New addLista("Balonmano masculino", 4, 4))   '4

            cb_idDeporte.Items.Add(New addLista("Fútbol femenino", 101, 1))        '101
            cb_idDeporte.Items.Add(New addLista("Baloncesto femenino", 103, 3))    '103
            cb_idDeporte.Items.Add(New addLista("Balonmano femenino", 104, 4))     '104

            cb_siglasProducto.Items.Clear()
            ' The string carried by each product item (OCF, DCF or DCFX) is what is saved in
            ' siglasProducto and matched when a table is loaded. The two DCF entries share the
            ' first three letters in their text but differ in that string.
            cb_siglasProducto.Items.Add(New addListaIntChar("OCF - Una Acción con sus Protagonistas", 2, "OCF"))
            cb_siglasProducto.Items.Add(New addListaIntChar("DCF - Un Protagonista con sus Acciones", 1, "DCF"))
            cb_siglasProducto.Items.Add(New addListaIntChar("DCF - Un Protagonista con sus Acciones (ORDENADOS por una Acción)", 1, "DCFX"))

            cb_idTipoOrden.Items.Clear()
            ' Order type 0 means no column ordering; type 2 is Columna, which enables cb_OrderBy
            ' and makes it mandatory in Chequear_Campos_Entrada.
            cb_idTipoOrden.Items.Add(New addLista("Ninguno", 0, 0))        '0
            cb_idTipoOrden.Items.Add(New addLista("Columna", 2, 0))  '2

            '================================================================================
            ' Crear Headers DataGrid
            '================================================================================
            Sacar_Cabeceras_Datagrid(dgvCampos)
            ' Both column grids get the same fixed 51-column layout, so Añadir_Columnas can fill
            ' either one by column position.
            Sacar_Cabeceras_Datagrid(dgvCamposSEL)

        End If

    End Sub

    ''' <summary>
    ''' Changing sport reloads the table list and resets the editor. Cargar_Datagrid_Clasificaciones
    ''' reads SelectedItem, so a sport must be selected before it runs.
    ''' </summary>
    Private Sub cb_idDeporte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idDeporte.SelectedIndexChanged
        Call Sacar_Tablas_Deporte()
    End Sub
    ''' <summary>
    ''' Unbinds the table grid before reloading it, so that a failed query leaves the grid empty
    ''' rather than showing the previous sport's tables. The same method refreshes the list after a
    ''' table is added or deleted.
    ''' </summary>
    Public Sub Sacar_Tablas_Deporte()
        dgvTablas.DataSource = Nothing
        Call Cargar_Datagrid_Clasificaciones(dgvTablas)
        GroupBox_XML.Enabled = True
        Call Limpiar_Campos()

    End Sub
    ''' <summary>
    ''' Lists the tables of the selected sport, sorted by name, with a one-letter protagonist code
    ''' used by dgvTablas_CellFormatting for colouring. The later width and alignment lines look
    ''' columns up by name, so they depend on the aliases in this SELECT. On a query error, the
    ''' message is shown and the grid is left unconfigured.
    ''' </summary>
    Public Sub Cargar_Datagrid_Clasificaciones(dgv As DataGridView)
        Dim sql As String
        Dim wrow As DataRow
        Dim wrow2 As DataRow
        Dim ds As New DataSet
        Dim iRes As Short

        ' The CASE maps idProtagonista 1 to E, 2 and 10 to J, 9 to T and 3 to A; any other value
        ' gives "?". Trim on a number only turns it into its text, so each WHEN compares against a
        ' plain integer.
        sql = "SELECT idTabla"
        sql = sql & ", CASE idProtagonista "
        sql = sql & "    WHEN " & Trim(1) & "           THEN 'E'"
        sql = sql & "    WHEN " & Trim(2) & "         THEN 'J'"
        sql = sql & "    WHEN " & Trim(10) & " THEN 'J'"
        sql = sql & "    WHEN " & Trim(9) & "         THEN 'T'"
        sql = sql & "    WHEN " & Trim(3) & "          THEN 'A'"
        sql = sql & "    ELSE   '?'"
        sql = sql & "  END as infoProtagonista"

        sql = sql & ", nbTabla"
        sql = sql & ", siglasProducto"
        sql = sql & ", NumeroItems"
        sql = sql & ", idProtagonista"
        sql = sql & ", idTipoOrden"
        sql = sql & ", OrderBy"
        sql = sql & ", idCompeUnicoLista"
        sql = sql & ", idEquipoLista"
        sql = sql & ", idListaAttr"

        sql = sql & " FROM ClasificacionesXml"
        ' Filters by the sport item's indice, so a men's and a women's entry of the same sport
        ' list different tables.
        sql = sql & " WHERE idDeporte = " & Trim(cb_idDeporte.SelectedItem.indice)
        sql = sql & " ORDER BY nbTabla"
        odbcAdapter = New odbc.odbcDataAdapter(sql, odbcMysql)

        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False       '<-- quitar la columna delantera vacia
        dgv.AllowUserToAddRows = False      '<-- quitar la última fila vacía.
        dgv.AllowUserToDeleteRows = False   '<-- para evitar que se borren filas desde el grid
        dgv.AllowUserToOrderColumns = False  '<-- para evitar que se muevan las columnas en el grid
        dgv.ReadOnly = True   '<-- solo lectura

        iRes = Nivel_Usuario

        ' Renaming idTabla, nbTabla or infoProtagonista in the SELECT above would make these name
        ' lookups fail.
        dgv.Columns("idTabla").Width = 50
        dgv.Columns("nbTabla").Width = 300
        dgv.Columns("infoProtagonista").Width = 20

        dgv.Columns("idTabla").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("infoProtagonista").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' No row starts selected; a table is loaded only when the user clicks a row.
        dgv.ClearSelection()

    End Sub
    ''' <summary>
    ''' Selections reset to -1 (by Limpiar_Campos or the product handler) are ignored. Only a real
    ''' choice recomputes the OrderBy and NumeroItems controls.
    ''' </summary>
    Private Sub cb_idTipoOrden_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idTipoOrden.SelectedIndexChanged
        If cb_idTipoOrden.SelectedIndex >= 0 Then
            Call Mostrar_Controles()
        End If


    End Sub
    ''' <summary>
    ''' A new product resets order type and protagonist, then rebuilds the protagonist list from
    ''' scratch. OCF and DCF lock the order combo on index 0 (Ninguno), so only DCFX lets the user
    ''' pick Columna. Equipos (1) and Jugadores (2) are always offered; DCF adds codes 10 and 9,
    ''' DCFX adds 10, and football adds Árbitros (3). For example, DCF with women's football offers
    ''' five protagonists.
    ''' </summary>
    Private Sub cb_siglasProducto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_siglasProducto.SelectedIndexChanged

        If cb_siglasProducto.SelectedIndex >= 0 Then

            cb_idTipoOrden.SelectedIndex = -1
            cb_idTipoOrden.Text = ""

            cb_idProtagonista.SelectedIndex = -1
            cb_idProtagonista.Text = ""

            lb_idTipoOrden.Enabled = True
            cb_idTipoOrden.Enabled = True
            ' Selecting index 0 fires cb_idTipoOrden_SelectedIndexChanged. The protagonist is
            ' still -1 at that moment, so Mostrar_Controles only applies its disabled defaults.
            cb_idTipoOrden.SelectedIndex = 0

            '----------------------------------------------------
            ' OCF + DCF 
            '----------------------------------------------------
            Select Case cb_siglasProducto.SelectedItem.indice2
                Case "OCF", "DCF"
                    lb_idTipoOrden.Enabled = False
                    cb_idTipoOrden.Enabled = False
            End Select

            ' The list is cleared before refilling, so switching product never keeps protagonists
            ' left over from the previous product.
            cb_idProtagonista.Items.Clear()
            cb_idProtagonista.Items.Add(New addLista("Equipos", 1, 0))                '1
            cb_idProtagonista.Items.Add(New addLista("Jugadores", 2, 0))                '2

            '----------------------------------------------------
            ' OCF
            ' - nada más 
            '----------------------------------------------------
            Select Case cb_siglasProducto.SelectedItem.indice2
                Case "OCF"

                    '----------------------------------------------------
                    ' DCF
                    ' - Could licence players (a file for each team)
                    ' - Could licence players (All Teams from a Competition)
                    '----------------------------------------------------
                Case "DCF"
                    cb_idProtagonista.Items.Add(New addLista("Jugadores (un fichero por cada equipo)", 10, 0))
                    cb_idProtagonista.Items.Add(New addLista("Jugadores (todas las Competiciones de la Temporada)", 9, 0))

                Case "DCFX"
                    cb_idProtagonista.Items.Add(New addLista("Jugadores (un fichero por cada equipo)", 10, 0))
            End Select

            '-------------------------------------------------------------------
            ' No incluye combo idProtagonista
            ' - Entrenadores?
            ' - Árbitros
            '-------------------------------------------------------------------

            ' Fútbol Masculino
            ' Fútbol Femenino
            Select Case cb_idDeporte.SelectedItem.indice
                ' Football is recognised by either code (1 men, 101 women), so both get Árbitros.
                Case 1, 101
                    cb_idProtagonista.Items.Add(New addLista("Árbitros", 3, 0))
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Any chosen protagonist unlocks the items group. The competition group is unlocked only for
    ''' code 9, which is also the only case where Chequear_Campos_Entrada demands a competition
    ''' list. Mostrar_Columnas runs before Mostrar_Controles so the OrderBy options exist when the
    ''' order controls are enabled.
    ''' </summary>
    Private Sub cb_idProtagonista_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idProtagonista.SelectedIndexChanged

        If cb_idProtagonista.SelectedIndex >= 0 Then
            GroupBox_ITEMS.Enabled = True

            GroupBox_COMPE.Enabled = False
            If cb_idProtagonista.SelectedItem.indice = 9 Then
                GroupBox_COMPE.Enabled = True
            End If

            Call Mostrar_Columnas()
            Call Mostrar_Controles()

        End If

    End Sub

    ''' <summary>
    ''' Starts from a state where OrderBy and NumeroItems are disabled and NumeroItems is "0", and
    ''' changes it only when product, protagonist and order type are all chosen. Ninguno with OCF
    ''' enables NumeroItems with "20". Columna enables OrderBy; with any product other than OCF, it
    ''' also enables NumeroItems with "0" for protagonist 1 or 10 and "10" otherwise. For example,
    ''' DCFX, Jugadores (2) and Columna give "10".
    ''' </summary>
    Public Sub Mostrar_Controles()

        lb_OrderBy.Enabled = False
        cb_OrderBy.Enabled = False
        lb_NumeroItems.Enabled = False
        txt_NumeroItems.Enabled = False
        txt_NumeroItems.Text = "0"

        If cb_siglasProducto.SelectedIndex >= 0 And
           cb_idProtagonista.SelectedIndex >= 0 And
           cb_idTipoOrden.SelectedIndex >= 0 Then


            '----------------------------------------------------
            ' ORDENACION TABLA
            '----------------------------------------------------
            Select Case cb_idTipoOrden.SelectedItem.indice
                '----------------------------------------------------
                ' Sin ordenar 
                '----------------------------------------------------
                Case 0
                    ' Under Ninguno, only OCF unlocks NumeroItems; DCF and DCFX keep the disabled
                    ' "0" default.
                    Select Case cb_siglasProducto.SelectedItem.indice2

                        '--------------------------------------------------------
                        ' OCF Tipo Orden
                        ' - físico de ficheros
                        '--------------------------------------------------------
                        Case "OCF"
                            lb_NumeroItems.Enabled = True
                            txt_NumeroItems.Enabled = True
                            txt_NumeroItems.Text = "20"

                    End Select

                    '--------------------------------------------------------
                    ' COLUMNA
                    '--------------------------------------------------------
                Case 2
                    lb_OrderBy.Enabled = True
                    cb_OrderBy.Enabled = True

                    Select Case cb_siglasProducto.SelectedItem.indice2
                        '--------------------------------------------------------
                        ' OCF
                        ' - no necesita quitar nada
                        '--------------------------------------------------------
                        Case "OCF"

                            '--------------------------------------------------------
                            ' DCF
                            ' - en el tipo de orden por tabla no van los jugadores 
                            '--------------------------------------------------------
                        Case Else
                            ' Columna with OCF is reachable only when a stored table is loaded,
                            ' because the order combo is locked for OCF in the UI; that case
                            ' leaves NumeroItems disabled at "0".
                            Select Case cb_idProtagonista.SelectedItem.indice
                                Case 1, 10
                                    lb_NumeroItems.Enabled = True
                                    txt_NumeroItems.Enabled = True
                                    txt_NumeroItems.Text = "0"
                                Case Else
                                    lb_NumeroItems.Enabled = True
                                    txt_NumeroItems.Enabled = True
                                    txt_NumeroItems.Text = "10"
                            End Select
                    End Select
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Returns the editor to "new table" mode: Aceptar on, Modificar and Eliminar off, and both
    ''' column grids emptied. Setting the combos to -1 fires their change handlers, which do nothing
    ''' for a negative index. The protagonist list itself is not cleared.
    ''' </summary>
    Public Sub Limpiar_Campos()

        txt_nbTabla.Text = ""
        txt_idTabla.Text = ""

        cb_siglasProducto.SelectedIndex = -1
        cb_siglasProducto.Text = ""

        cb_idProtagonista.SelectedIndex = -1
        cb_idProtagonista.Text = ""

        cb_idTipoOrden.SelectedIndex = -1
        cb_idTipoOrden.Text = ""
        cb_OrderBy.SelectedIndex = -1
        cb_OrderBy.Text = ""

        txt_NumeroItems.Text = "0"

        txt_idCompeUnicoLista.Text = ""
        txt_idEquipoLista.Text = ""

        btnAceptar.Enabled = True
        btnModificar.Enabled = False
        btnEliminar.Enabled = False

        dgvCampos.Rows.Clear()
        dgvCamposSEL.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Fills the available-fields grid and the OrderBy options from the catalogue for the sport's
    ''' indice2 and the protagonist's type. Protagonist 1 maps to type 2; 2, 10 and 9 map to type 6;
    ''' 3 maps to type 7. A protagonist outside these cases adds no type filter. On a query error,
    ''' the SQL and error are shown and both controls keep their previous contents.
    ''' </summary>
    Public Sub Mostrar_Columnas()
        Dim sql As String
        Dim wdt As DataTable
        Dim i As Integer

        '-------------------------------------------------------------------------------
        ' LEER excepciones de ClasificacionesXmlCampos
        '-------------------------------------------------------------------------------
        sql = "SELECT seccionXml"
        ' The constant '0' as idDetalle marks every catalogue row as not yet saved.
        ' Grabar_Tabla_Ranking gives rows with 0 a new detail number.
        sql = sql & ", Columna"
        sql = sql & ", nbDescri"
        sql = sql & ", chkFlow"
        sql = sql & ", '0' as idDetalle"

        sql = sql & " FROM ClasificacionesXmlCampos"
        sql = sql & " WHERE idDeporte = " & Trim(cb_idDeporte.SelectedItem.indice2)

        ' Jugador FICHA + Jugador CALENDARIO + Jugadores TEMPORADA
        Select Case cb_idProtagonista.SelectedItem.indice

            '--------------------------------------------------------------------------------
            ' EQUIPOS
            '--------------------------------------------------------------------------------
            Case 1
                ' These idTipoProtagonista values must match the mapping in
                ' Mostrar_Columnas_Seleccionadas, or a loaded table's columns would join to a
                ' different catalogue.
                sql = sql & " AND idTipoProtagonista = 2"

                '--------------------------------------------------------------------------------
                ' JUGADOR Datos Personales o BIO : Se lista la Ficha de la tabla Equipos_Jugador
                '--------------------------------------------------------------------------------
            Case 2, 10, 9
                sql = sql & " AND idTipoProtagonista = 6"

                '--------------------------------------------------------------------------------
                ' ARBITROS
                '--------------------------------------------------------------------------------
            Case 3
                sql = sql & " AND idTipoProtagonista = 7"

        End Select

        ' chkFlow 0 rows (shown as E) sort before chkFlow 1 rows (F), and each group is sorted by
        ' description.
        sql = sql & " ORDER BY chkFlow, nbDescri"

        '==================================================================
        ' LE´ER DATOS
        '==================================================================
        wdt = New DataTable
        ' The adapter is disposed only when Fill succeeds; on failure the method returns before
        ' any grid is touched.
        Try
            Dim da As New OdbcDataAdapter(sql, odbcMysql)

            da.Fill(wdt)

            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)

            Exit Sub

        End Try

        '==================================================================
        ' GRABAR DATOS
        '==================================================================
        dgvCampos.Rows.Clear()
        ' OrderBy options are rebuilt here, so they always match the current protagonist's
        ' catalogue. dgvTablas_CellClick relies on this running before it matches the stored
        ' OrderBy.
        cb_OrderBy.Items.Clear()
        If wdt.Rows.Count > 0 Then
            For i = 0 To wdt.Rows.Count - 1
                Call Añadir_Columnas(wdt.Rows(i), dgvCampos, "Añadir", True)

            Next i
        End If

        wdt = Nothing

        dgvCampos.ClearSelection()

    End Sub

    ''' <summary>
    ''' Appends one field to the given grid at fixed positions: 0 the E/F letter from chkFlow, 1 the
    ''' description, 2 the button text, 3 Columna, 4 chkFlow, 5 idDetalle, 6 SeccionXml. With
    ''' bCombo, it also adds two OrderBy options, DESC first. Their value is Columna plus the
    ''' direction, so a field X yields "X DESC" and "X ASC".
    ''' </summary>
    Public Sub Añadir_Columnas(wrow As DataRow, dgv As DataGridView, txtBoton As String, bCombo As Boolean)

        If bCombo Then
            cb_OrderBy.Items.Add(New addListaIntChar(wrow("SeccionXml") + " DESC", 0, wrow("Columna") + " DESC"))
            cb_OrderBy.Items.Add(New addListaIntChar(wrow("SeccionXml") + " ASC", 0, wrow("Columna") + " ASC"))
        End If

        dgv.Rows.Add()

        ' A chkFlow other than 0 or 1 leaves the letter cell empty, and the CellFormatting
        ' handlers then give it no colour.
        Select Case CInt(wrow("chkFlow"))
            Case 0
                dgv(0, dgv.RowCount - 1).Value = "E"
            Case 1
                dgv(0, dgv.RowCount - 1).Value = "F"
        End Select

        '=========================================================================================================================
        ' LEER
        '=========================================================================================================================

        dgv(1, dgv.RowCount - 1).Value = Trim(wrow("nbDescri").ToString())
        ' Column 2 is the button column from Sacar_Cabeceras_Datagrid. Its text tells the user
        ' what a click does: "Añadir" in dgvCampos and "Eliminar" in dgvCamposSEL.
        dgv(2, dgv.RowCount - 1).Value = txtBoton
        dgv(3, dgv.RowCount - 1).Value = wrow("Columna")
        dgv(4, dgv.RowCount - 1).Value = Trim(wrow("chkFlow"))
        dgv(5, dgv.RowCount - 1).Value = Trim(wrow("idDetalle"))
        dgv(6, dgv.RowCount - 1).Value = Trim(wrow("SeccionXml"))

    End Sub
    ''' <summary>
    ''' Loads the saved columns of table iTabla into dgvCamposSEL, keeping each row's real idDetalle
    ''' in column 5 so that saving updates that row instead of adding a new one. The LEFT OUTER JOIN
    ''' only fetches the description from the catalogue for the same sport, protagonist type,
    ''' Columna and chkFlow. A detail row with no catalogue match still appears, with a blank
    ''' description. bCombo is False, so the OrderBy options are not touched.
    ''' </summary>
    Public Sub Mostrar_Columnas_Seleccionadas(iTabla As Integer, iProta As Short)
        Dim sql As String
        Dim wdt As DataTable
        Dim i As Integer
        Dim iTipoPro As Short
        '-------------------------------------------------------------------------------
        ' LEER excepciones de ClasificacionesXmlCampos
        '-------------------------------------------------------------------------------
        Select Case iProta
            Case 1
                iTipoPro = 2
                '--------------------------------------------------------------------------------
                ' JUGADOR Datos Personales o BIO : Se lista la Ficha de la tabla Equipos_Jugadores
                '--------------------------------------------------------------------------------
            Case 2, 10, 9
                iTipoPro = 6
            Case 3
                iTipoPro = 7
        End Select

        ' Protagonist 1 maps to type 2; 2, 10 and 9 map to type 6; 3 maps to type 7. This mirrors
        ' Mostrar_Columnas.
        sql = "SELECT DET.SeccionXml"
        sql = sql & ", DET.Columna"
        sql = sql & ", nbDescri"
        sql = sql & ", DET.chkFlow  as chkFlow"
        sql = sql & ", idDetalle"
        sql = sql & " FROM ClasificacionesXmlDetalle DET"
        sql = sql & " LEFT OUTER JOIN ClasificacionesXmlCampos CAM  ON CAM.Columna  = DET.Columna"
        sql = sql & "                                              AND CAM.chkFlow  = DET.chkFlow"
        sql = sql & "                                              AND CAM.idDeporte = " & Trim(cb_idDeporte.SelectedItem.indice2)
        sql = sql & "                                              AND CAM.idTipoProtagonista = " & Trim(iTipoPro)

        sql = sql & " WHERE idTabla = " & Trim(iTabla)
        sql = sql & " ORDER BY DET.chkFlow, idDetalle"

        '==================================================================
        ' LE´ER DATOS
        '==================================================================
        wdt = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sql, odbcMysql)

            da.Fill(wdt)

            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)

            Exit Sub

        End Try

        '==================================================================
        ' GRABAR DATOS
        '==================================================================
        If wdt.Rows.Count > 0 Then
            ' dgvCamposSEL is already empty here, because dgvTablas_CellClick runs Limpiar_Campos
            ' before calling this method.
            dgvCampos.Rows.Clear()
            For i = 0 To wdt.Rows.Count - 1
                Call Añadir_Columnas(wdt.Rows(i), dgvCamposSEL, "Eliminar", False)
            Next i
        End If

        wdt = Nothing

    End Sub

    ''' <summary>
    ''' Removes from the available grid every field already chosen, comparing only column 3
    ''' (Columna) and removing just the first match. For example, if the chosen grid has X and Y and
    ''' the available grid has X, Y and Z, only Z is left.
    ''' </summary>
    Public Sub Limpiar_Columnas_Seleccionadas()

        For i As Short = 0 To dgvCamposSEL.RowCount - 1
            For j As Short = 0 To dgvCampos.RowCount - 1
                If dgvCamposSEL(3, i).Value = dgvCampos(3, j).Value Then
                    dgvCampos.Rows.RemoveAt(j)
                    Exit For
                End If
            Next j
        Next i

    End Sub

    ''' <summary>
    ''' A click on the header row (RowIndex -1) is ignored. Otherwise the editor is cleared, the
    ''' clicked table is read by idTabla, and the combos are set in dependency order. The product
    ''' must come first because its handler rebuilds the protagonist list. The protagonist comes
    ''' next because its handler reloads the catalogue and the OrderBy options that the stored
    ''' OrderBy is matched against.
    ''' </summary>
    Private Sub dgvTablas_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTablas.CellClick
        Dim sql As String
        Dim wdt As datatable
        Dim iRow As Short

        iRow = e.RowIndex
        If iRow < 0 Then
            Exit Sub
        Else
            Call Limpiar_Campos()

            sql = "SELECT * FROM ClasificacionesXml"
            sql = sql & " WHERE idTabla = " & Trim(dgvTablas("idTabla", iRow).Value)

            '==================================================================
            ' LEER DATOS
            '==================================================================
            wdt = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sql, odbcMysql)
                da.Fill(wdt)

                da.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)

                Exit Sub
            End Try

            '==================================================================
            ' GRABAR DATOS
            '==================================================================
            If wdt.Rows.Count > 0 Then
                ' PONER DATOS 
                txt_idTabla.Text = wdt.Rows(0)("idTabla")
                ' Fills the id and name boxes from the single row returned for this idTabla.
                txt_nbTabla.Text = wdt.Rows(0)("nbTabla")

                ' Clearing before the search means a stored product not found in the combo leaves
                ' the product unselected.
                cb_siglasProducto.SelectedIndex = -1
                cb_siglasProducto.Text = ""
                For i As Short = 0 To cb_siglasProducto.Items.Count() - 1
                    If cb_siglasProducto.Items(i).indice2 = wdt.Rows(0)("siglasProducto") Then
                        cb_siglasProducto.SelectedIndex = i
                        Exit For
                    End If
                Next i


                ' Choosing the protagonist runs Mostrar_Columnas and Mostrar_Controles through its
                ' change handler.
                cb_idProtagonista.SelectedIndex = -1
                cb_idProtagonista.Text = ""
                For i As Short = 0 To cb_idProtagonista.Items.Count() - 1
                    If cb_idProtagonista.Items(i).indice = wdt.Rows(0)("idProtagonista") Then
                        cb_idProtagonista.SelectedIndex = i
                        Exit For
                    End If
                Next i

                ' Limpiar_Campos already set the order type to -1, so an unmatched stored value
                ' leaves the index set by the product handler: 0 (Ninguno) when a product was
                ' matched, or -1 when none was.
                For i As Short = 0 To cb_idTipoOrden.Items.Count() - 1
                    If cb_idTipoOrden.Items(i).indice = wdt.Rows(0)("idTipoOrden") Then
                        cb_idTipoOrden.SelectedIndex = i
                        Exit For
                    End If
                Next i

                ' A blank stored OrderBy leaves cb_OrderBy unselected. Otherwise it is matched
                ' against the "Columna DESC/ASC" values built in Añadir_Columnas.
                If Trim(wdt.Rows(0)("OrderBy")) <> "" Then
                    For i As Short = 0 To cb_OrderBy.Items.Count() - 1
                        If cb_OrderBy.Items(i).indice2 = wdt.Rows(0)("OrderBy") Then
                            cb_OrderBy.SelectedIndex = i
                            Exit For
                        End If
                    Next i
                End If


                txt_idCompeUnicoLista.Text = wdt.Rows(0)("idCompeUnicoLista")
                txt_idEquipoLista.Text = wdt.Rows(0)("idEquipoLista")
                ' These stored values are written after the combo handlers have run, so the saved
                ' NumeroItems overrides the default that Mostrar_Controles put there. Next, the
                ' chosen columns are loaded, the available list is rebuilt, and fields already
                ' chosen are removed from it.
                txt_NumeroItems.Text = wdt.Rows(0)("NumeroItems")

                '----------------------------------------------------
                ' LEER Columnas de Tabla (dgvCamposSEL)
                '----------------------------------------------------
                Call Mostrar_Columnas_Seleccionadas(wdt.Rows(0)("idTabla"), wdt.Rows(0)("idProtagonista"))

                '----------------------------------------------------
                ' LEER Columnas disponibles (dgvCampos)
                '----------------------------------------------------
                Call Mostrar_Columnas()

                '----------------------------------------------------
                ' Limpiar las columnas posibles a seleccionar 
                '----------------------------------------------------
                Call Limpiar_Columnas_Seleccionadas()

                ' Switches to edit mode: a save goes through Modificar, and only admin-level users
                ' (including developers demoted at start-up) may delete.
                btnAceptar.Enabled = False
                btnModificar.Enabled = True
                Select Case Nivel_Usuario
                    Case USUARIO_NIVEL_ADMIN
                        btnEliminar.Enabled = True
                End Select

            Else
                ' An empty result leaves the editor in the cleared state set at the start of this
                ' handler.
                MsgBox("ERROR.No encuentra la Tabla de Rankings con ID = " & Trim(dgvTablas("idTabla", iRow).Value), MsgBoxStyle.Critical, "")
            End If

            wdt = Nothing

        End If

    End Sub

    Private Sub dgvTablas_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTablas.CellContentClick

    End Sub
    ''' <summary>
    ''' Colours the protagonist code cell: E light green, J light yellow, T light sky blue, A light
    ''' salmon. "?" gets no colour.
    ''' </summary>
    Private Sub dgvTablas_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvTablas.CellFormatting
        Select Case dgvTablas("infoProtagonista", e.RowIndex).Value
            Case "E"
                dgvTablas("infoProtagonista", e.RowIndex).Style.BackColor = Color.LightGreen
            Case "J"
                dgvTablas("infoProtagonista", e.RowIndex).Style.BackColor = Color.LightYellow
            Case "T"
                dgvTablas("infoProtagonista", e.RowIndex).Style.BackColor = Color.LightSkyBlue
            Case "A"
                dgvTablas("infoProtagonista", e.RowIndex).Style.BackColor = Color.LightSalmon
        End Select

    End Sub
    ''' <summary>
    ''' Gives a grid 51 unnamed columns (grid(50) spans indices 0 to 50), each 100 wide. Column 2 is
    ''' a button column whose click moves a row between the two grids, column 0 is narrowed to 20
    ''' and column 1 widened to 290. The removal loop deletes columns named "C0", "C1" and so on
    ''' before the new ones are added. It is called once per grid during the first Paint.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid(dataGrid As DataGridView)
        Dim i As Short
        Dim grid(50) As DataGridViewColumn

        If dataGrid.ColumnCount > 0 Then
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(i))
            Next i
        End If

        dataGrid.RowHeadersVisible = False       '<-- quitar la columna delantera vacia
        dataGrid.AllowUserToAddRows = False      '<-- quitar la última fila vacía.
        dataGrid.AllowUserToDeleteRows = False   '<-- para evitar que se borren filas desde el grid
        dataGrid.AllowUserToOrderColumns = False  '<-- para evitar que se muevan las columnas en el grid
        dataGrid.ReadOnly = True   '<-- solo lectura

        For i = 0 To UBound(grid)
            If i = 2 Then
                grid(i) = New DataGridViewButtonColumn
            Else
                grid(i) = New Windows.Forms.DataGridViewTextBoxColumn
            End If

            grid(i).Name = "c" & Trim(i)
            grid(i).HeaderText = ""
            grid(i).Width = 100
        Next i

        dataGrid.Columns.AddRange(grid)

        dataGrid.Columns(0).Width = 20      '<-- Estado (E) o Flow (F)
        dataGrid.Columns(1).Width = 290      '<-- Descripcion Columna
        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub

    ''' <summary>
    ''' After a successful insert, the table list is reloaded, which also resets the editor through
    ''' Limpiar_Campos.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        If Chequear_Campos_Entrada() Then
            Call Grabar_Tabla_Ranking("A")
            MsgBox("TABLA DE RANKING DADA DE ALTA", MsgBoxStyle.Information, "")

            Call Sacar_Tablas_Deporte()
        End If

    End Sub
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Call Limpiar_Campos()

    End Sub
    ''' <summary>
    ''' After an update, only the editor is cleared; the table list is not reloaded, so a renamed
    ''' table shows its new name only after the sport is chosen again.
    ''' </summary>
    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        If Chequear_Campos_Entrada() Then
            Call Grabar_Tabla_Ranking("M")

            MsgBox("TABLA DE RANKING MODIFICADA", MsgBoxStyle.Information, "")
            Call Limpiar_Campos()

        End If

    End Sub
    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click

        ' Borra la tabla elegida en dgvTablas (txt_idTabla) y sus columnas de ClasificacionesXmlDetalle
        If Trim(txt_idTabla.Text) = "" Then Exit Sub
        ' Nothing is deleted unless the user answers Yes.
        If MsgBox("¿ELIMINAR LA TABLA DE RANKING " & Trim(txt_nbTabla.Text) & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "") <> MsgBoxResult.Yes Then Exit Sub

        ' Detail rows are deleted before the header, and the id travels as an ODBC positional
        ' parameter. The first error stops the loop, so if the detail delete fails, the header
        ' stays in place.
        For Each sTabla As String In {"ClasificacionesXmlDetalle", "ClasificacionesXml"}
            sqltmp = "DELETE FROM " & sTabla & " WHERE idTabla = ?"
            Try
                Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                cmd.Parameters.AddWithValue("idTabla", Trim(txt_idTabla.Text))
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next

        ' The list is reloaded from the database, which also clears the editor.
        MsgBox("TABLA DE RANKING ELIMINADA", MsgBoxStyle.Information, "")
        Call Sacar_Tablas_Deporte()

    End Sub
    ''' <summary>
    ''' Only clicks in column 2, the button column, move a row. The row goes from the available grid
    ''' to the chosen grid with its button text changed to "Eliminar".
    ''' </summary>
    Private Sub dgvCampos_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCampos.CellClick
        Dim Col As Integer

        Col = e.ColumnIndex
        Select Case Col
            Case 2
                Call Pasar_Datos_de_Grid_a_Grid(dgvCampos, dgvCamposSEL, e.RowIndex, 2, "Eliminar")


        End Select
    End Sub

    Private Sub dgvCampos_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCampos.CellContentClick

    End Sub
    ''' <summary>
    ''' The reverse of dgvCampos_CellClick: the row goes back to the available grid with button text
    ''' "Añadir".
    ''' </summary>
    Private Sub dgvCamposSEL_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCamposSEL.CellClick
        Dim Col As Integer

        Col = e.ColumnIndex
        Select Case Col
            Case 2
                Call Pasar_Datos_de_Grid_a_Grid(dgvCamposSEL, dgvCampos, e.RowIndex, 2, "Añadir")

        End Select
    End Sub

    Private Sub dgvCamposSEL_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCamposSEL.CellContentClick

    End Sub
    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure with a message, returning
    ''' True only when every check passes. Columna ordering requires an OrderBy choice. NumeroItems
    ''' only has to be non-blank and is not checked to be numeric. Protagonist 9 requires a
    ''' competition list.
    ''' </summary>
    Public Function Chequear_Campos_Entrada() As Boolean
        Chequear_Campos_Entrada = False

        If Trim(txt_nbTabla.Text) = "" Then
            MsgBox("DEBE DE INTRODUCIR EL NOMBRE DE LA TABLA (RANKING)", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Function
        End If

        If cb_siglasProducto.SelectedIndex < 0 Then
            MsgBox("DEBE DE INDICAR EL FORMATO DE LOS DATOS", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Function
        End If

        If cb_idProtagonista.SelectedIndex < 0 Then
            MsgBox("DEBE DE INDICAR EL PROTAGONISTA DE LOS DATOS", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Function
        End If

        If cb_idTipoOrden.SelectedIndex < 0 Then
            MsgBox("DEBE DE INDICAR EL TIPO DE ORDEN DE LOS DATOS", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Function

        End If

        If cb_idTipoOrden.SelectedItem.indice = 2 Then
            If cb_OrderBy.SelectedIndex < 0 Then
                MsgBox("DEBE DE INDICAR EL ORDEN DE LOS DATOS", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                Exit Function
            End If
        End If

        If Trim(txt_NumeroItems.Text) = "" Then
            MsgBox("DEBE DE INTRODUCIR EL ITEMS QUE QUIERES SACAR", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Function
        End If

        If cb_idProtagonista.SelectedItem.indice = 9 Then
            If Trim(txt_idCompeUnicoLista.Text) = "" Then
                MsgBox("DEBE DE INTRODUCIR ALGUNA COMPETICIÓN", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                Exit Function
            End If
        End If

        Chequear_Campos_Entrada = True

    End Function

    ''' <summary>
    ''' Saves the header and then the column list of one ranking table. "A" takes a new idTabla from
    ''' Sacar_Maximo_id_Tabla and starts detail numbering at 0. "M" keeps the id in txt_idTabla and
    ''' starts one below the value returned for that table's idDetalle; if it returned 5, the first
    ''' new field would get 5 after the increment in the loop. Whether the header row already exists
    ''' decides UPDATE or INSERT.
    ''' </summary>
    Public Sub Grabar_Tabla_Ranking(sOpcion As String)
        Dim sql As String
        Dim wdt As DataTable
        Dim iTabla As Integer
        Dim iDetalle As Integer

        Select Case sOpcion
            Case "A"
                iTabla = Sacar_Maximo_id_Tabla("ClasificacionesXml", "idTabla", "")
                iDetalle = 0
            Case "M"
                iTabla = Trim(txt_idTabla.Text)
                iDetalle = Sacar_Maximo_id_Tabla("ClasificacionesXmlDetalle", "idDetalle", "idTabla=" & Trim(txt_idTabla.Text))
                iDetalle -= 1

        End Select

        '-------------------------------------------------------------------------------------
        ' Chequeamos datos ClasificacionXml
        '-------------------------------------------------------------------------------------
        sqltmp = "SELECT * FROM ClasificacionesXml"
        ' This read only decides between UPDATE and INSERT; wdt is not used afterwards.
        sqltmp = sqltmp & " WHERE idTabla = " & Trim(iTabla)

        wdt = New DataTable

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)

            da.Fill(wdt)

            da.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)

            Exit Sub

        End Try

        ' An UPDATE writes OrderBy only for Columna ordering and idListaAttr only for basketball
        ' OCF, so otherwise the stored values of those columns are left unchanged.
        If wdt.Rows.Count > 0 Then
            sqltmp = "UPDATE ClasificacionesXml SET "

            sqltmp = sqltmp & "nbTabla=?"
            sqltmp = sqltmp & ",siglasProducto='" & Trim(cb_siglasProducto.SelectedItem.indice2) & "'"
            sqltmp = sqltmp & ",NumeroItems=?"
            sqltmp = sqltmp & ",idProtagonista=" & Trim(cb_idProtagonista.SelectedItem.indice)
            sqltmp = sqltmp & ",idTipoOrden=" & Trim(cb_idTipoOrden.SelectedItem.indice)

            '------------------------------------------------------
            ' Tipo Orden Columna : "nombreColumna ASC|DESC"
            '------------------------------------------------------
            If cb_idTipoOrden.SelectedItem.indice = 2 Then
                sqltmp = sqltmp & ",OrderBy='" & Trim(cb_OrderBy.SelectedItem.indice2) & "'"

            End If

            sqltmp = sqltmp & ",idCompeUnicoLista=?"
            sqltmp = sqltmp & ",idEquipoLista=?"
            sqltmp = sqltmp & ",idDeporte=" & Trim(cb_idDeporte.SelectedItem.indice)

            '-----------------------------------------------------------
            ' Empezaron a utilizar este ATTR para distinguir bien los
            ' tipos de rankings
            ' idListaAttr = 1 cuando es OCF y de Baloncesto o Baloncesto_femenino
            '-----------------------------------------------------------
            Select Case cb_idDeporte.SelectedItem.indice
                ' idListaAttr = 1 is written only when the sport's indice is 3 or 103 and the
                ' product is OCF.
                Case 3, 103
                    If cb_siglasProducto.SelectedItem.indice2 = "OCF" Then
                        sqltmp = sqltmp & ",idListaAttr=" & Trim(1)
                    End If
            End Select

            sqltmp = sqltmp & " WHERE idTabla = " & Trim(iTabla)
        Else
            '===========================================================================
            ' - INSERT
            '===========================================================================
            sqltmp = "INSERT INTO  ClasificacionesXml ("

            sqltmp = sqltmp & "idTabla"
            sqltmp = sqltmp & ",nbTabla"
            sqltmp = sqltmp & ",siglasProducto"
            sqltmp = sqltmp & ",NumeroItems"
            sqltmp = sqltmp & ",idProtagonista"
            sqltmp = sqltmp & ",idTipoOrden"

            '------------------------------------------------------
            ' Tipo Orden Columna : "nombreColumna ASC|DESC"
            '------------------------------------------------------
            If cb_idTipoOrden.SelectedItem.indice = 2 Then
                sqltmp = sqltmp & ",OrderBy"
            End If

            sqltmp = sqltmp & ",idCompeUnicoLista"
            sqltmp = sqltmp & ",idEquipoLista"
            sqltmp = sqltmp & ",idDeporte"

            '-----------------------------------------------------------
            ' Empezaron a utilizar este ATTR para distinguir bien los
            ' tipos de rankings
            ' idListaAttr = 1 cuando es OCF y de Baloncesto o Baloncesto_femenino
            '-----------------------------------------------------------
            Select Case cb_idDeporte.SelectedItem.indice
                Case 3, 103
                    If cb_siglasProducto.SelectedItem.indice2 = "OCF" Then
                        sqltmp = sqltmp & ",idListaAttr"
                    End If
            End Select

            sqltmp = sqltmp & ") VALUES ("

            sqltmp = sqltmp & Trim(iTabla)
            sqltmp = sqltmp & ",?"
            sqltmp = sqltmp & ",'" & Trim(cb_siglasProducto.SelectedItem.indice2) & "'"
            sqltmp = sqltmp & ",?"
            sqltmp = sqltmp & "," & Trim(cb_idProtagonista.SelectedItem.indice)
            sqltmp = sqltmp & "," & Trim(cb_idTipoOrden.SelectedItem.indice)

            '------------------------------------------------------
            ' Tipo Orden Columna : "nombreColumna ASC|DESC"
            '------------------------------------------------------
            If cb_idTipoOrden.SelectedItem.indice = 2 Then
                sqltmp = sqltmp & ",'" & Trim(cb_OrderBy.SelectedItem.indice2) & "'"
            End If

            sqltmp = sqltmp & ",?"
            sqltmp = sqltmp & ",?"
            sqltmp = sqltmp & "," & Trim(cb_idDeporte.SelectedItem.indice)

            '-----------------------------------------------------------
            ' Empezaron a utilizar este ATTR para distinguir bien los
            ' tipos de rankings
            ' idListaAttr = 1 cuando es OCF y de Baloncesto o Baloncesto_femenino
            '-----------------------------------------------------------
            Select Case cb_idDeporte.SelectedItem.indice
                Case 3, 103
                    If cb_siglasProducto.SelectedItem.indice2 = "OCF" Then
                        sqltmp = sqltmp & "," & Trim(1)
                    End If
            End Select

            sqltmp = sqltmp & ")"
        End If

        ' ODBC parameters are positional, so the four values must be added in the same order as
        ' the "?" placeholders: nbTabla, NumeroItems, idCompeUnicoLista, idEquipoLista. Both the
        ' UPDATE and the INSERT above place their placeholders in that order.
        Try
            Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
            cmd.Parameters.AddWithValue("nbTabla", Trim(txt_nbTabla.Text))
            cmd.Parameters.AddWithValue("NumeroItems", Trim(txt_NumeroItems.Text))
            cmd.Parameters.AddWithValue("idCompeUnicoLista", Trim(txt_idCompeUnicoLista.Text))
            cmd.Parameters.AddWithValue("idEquipoLista", Trim(txt_idEquipoLista.Text))

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)

            Exit Sub
        End Try

        wdt = Nothing
        '-------------------------------------------------------------------------------------
        ' Chequeamos datos ClasificacionXmlDetalle
        '-------------------------------------------------------------------------------------
        sqltmp = "UPDATE ClasificacionesXmlDetalle"
        ' Marks every existing detail row of the table with idEstado 999. The loop below sets kept
        ' rows back to 0, and the final DELETE removes those still marked, which are the columns
        ' the user moved out of dgvCamposSEL.
        sqltmp = sqltmp & " SET idEstado = 999"
        sqltmp = sqltmp & " WHERE idTabla = " & Trim(iTabla)

        '' indicamos que lo vamos a borrar. Luego teniendo en cuenta este correspondencia campos seleccionados con tabla
        Try
            Dim cmd As New OdbcCommand(sqltmp, odbcMysql)

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)

            Exit Sub
        End Try

        ' Each chosen row is saved in grid order. Column 5 holds 0 for a field just added from the
        ' catalogue, which takes the next iDetalle, or the real idDetalle for a field loaded from
        ' the table, which is looked up as is. An error here returns before the final DELETE, so
        ' rows still marked 999 stay in the table.
        For j As Short = 0 To dgvCamposSEL.RowCount - 1
            sqltmp = "SELECT * FROM ClasificacionesXmlDetalle"
            sqltmp = sqltmp & " WHERE idTabla = " & Trim(iTabla)

            ' The existence check uses the same idDetalle that the UPDATE or INSERT below will
            ' use.
            Select Case CInt(dgvCamposSEL(5, j).Value)
                Case 0
                    iDetalle += 1
                    sqltmp = sqltmp & " AND idDetalle = " & Trim(iDetalle)
                Case Else
                    sqltmp = sqltmp & " AND idDetalle = " & Trim(dgvCamposSEL(5, j).Value)
            End Select

            wdt = New DataTable

            Try
                Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)

                da.Fill(wdt)

                da.Dispose()

            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)

                Exit Sub

            End Try

            If wdt.Rows.Count > 0 Then
                sqltmp = "UPDATE ClasificacionesXmlDetalle SET "
                sqltmp = sqltmp & "Columna='" & Trim(dgvCamposSEL(3, j).Value) & "'"
                sqltmp = sqltmp & ",SeccionXml='" & Trim(dgvCamposSEL(6, j).Value) & "'"
                sqltmp = sqltmp & ",chkFlow=" & Trim(dgvCamposSEL(4, j).Value)

                ' Writing idEstado=0 clears the delete mark, so the sweep after the loop keeps
                ' this row.
                sqltmp = sqltmp & ",WhereSelect=''"
                sqltmp = sqltmp & ",idEstado=0"

                sqltmp = sqltmp & " WHERE idTabla = " & Trim(iTabla)
                Select Case CInt(dgvCamposSEL(5, j).Value)
                    Case 0
                        iDetalle += 1
                        sqltmp = sqltmp & " AND idDetalle = " & Trim(iDetalle)
                    Case Else
                        sqltmp = sqltmp & " AND idDetalle = " & Trim(dgvCamposSEL(5, j).Value)

                End Select
            Else
                sqltmp = "INSERT INTO ClasificacionesXmlDetalle ("

                sqltmp = sqltmp & "idTabla"
                sqltmp = sqltmp & ",idDetalle"
                sqltmp = sqltmp & ",Columna"
                sqltmp = sqltmp & ",SeccionXml"
                sqltmp = sqltmp & ",chkFlow"

                sqltmp = sqltmp & ",WhereSelect"
                sqltmp = sqltmp & ",idEstado"

                sqltmp = sqltmp & ") VALUES ("

                sqltmp = sqltmp & Trim(iTabla)
                ' A new row takes the running iDetalle counter as its idDetalle.
                sqltmp = sqltmp & "," & Trim(iDetalle)
                sqltmp = sqltmp & ",'" & Trim(dgvCamposSEL(3, j).Value) & "'"
                sqltmp = sqltmp & ",'" & Trim(dgvCamposSEL(6, j).Value) & "'"
                sqltmp = sqltmp & "," & Trim(dgvCamposSEL(4, j).Value)

                sqltmp = sqltmp & ",''"
                sqltmp = sqltmp & ",0"

                sqltmp = sqltmp & ")"
            End If

            Try
                Dim cmd As New OdbcCommand(sqltmp, odbcMysql)

                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)

                Exit Sub
            End Try

            wdt = Nothing

        Next j

        '' INICIALMENTE, no están seleccionados ninguno de los campos que hay en la tabla -> LOS BORRAMOS
        ''
        sqltmp = "DELETE FROM ClasificacionesXmlDetalle"
        ' Deletes the rows still marked 999, meaning existing columns that were not in the chosen
        ' grid. An error here is shown, and the method then ends normally.
        sqltmp = sqltmp & " WHERE idTabla = " & Trim(iTabla)
        sqltmp = sqltmp & "   AND idEstado = 999"

        wdt = New DataTable

        Try
            Dim cmd As New OdbcCommand(sqltmp, odbcMysql)

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)

        End Try


    End Sub
    ''' <summary>
    ''' Colours the letter cell of the available grid: E (chkFlow 0) light green, F (chkFlow 1)
    ''' light sky blue.
    ''' </summary>
    Private Sub dgvCampos_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvCampos.CellFormatting
        Select Case dgvCampos(0, e.RowIndex).Value
            Case "E"
                dgvCampos(0, e.RowIndex).Style.BackColor = Color.LightGreen
            Case "F"
                dgvCampos(0, e.RowIndex).Style.BackColor = Color.LightSkyBlue
        End Select

    End Sub
    ''' <summary>
    ''' Applies the same colouring as dgvCampos_CellFormatting, to the chosen-columns grid.
    ''' </summary>
    Private Sub dgvCamposSEL_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvCamposSEL.CellFormatting
        Select Case dgvCamposSEL(0, e.RowIndex).Value
            Case "E"
                dgvCamposSEL(0, e.RowIndex).Style.BackColor = Color.LightGreen
            Case "F"
                dgvCamposSEL(0, e.RowIndex).Style.BackColor = Color.LightSkyBlue
        End Select

    End Sub

    ''' <summary>
    ''' iProcedencia is set to 1 before the modal frmItems opens; btnEquipos_Click opens the same
    ''' form after setting 2.
    ''' </summary>
    Private Sub btnCompe_Click(sender As Object, e As EventArgs) Handles btnCompe.Click

        iProcedencia = 1

        Dim oFrmItems As New frmItems()
        oFrmItems.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same as btnCompe_Click, but with iProcedencia set to 2 before the modal frmItems opens.
    ''' </summary>
    Private Sub btnEquipos_Click(sender As Object, e As EventArgs) Handles btnEquipos.Click

        iProcedencia = 2

        Dim oFrmItems As New frmItems()
        oFrmItems.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens frmXml modally without setting any shared value first.
    ''' </summary>
    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click

        Dim oFrmItems As New frmXml()
        oFrmItems.ShowDialog()


    End Sub
End Class
