' Lists clients, collaborators or photographers for a month-year range, shows the planned services
' of one selected row and lets the user edit the billing or payment fields of one service.
' Changing cbFacturacion refills cbTiposFAC and then cb_opcion, and that chain of
' SelectedIndexChanged handlers ends in Sacar_Pagos_Cobros. Sacar_Pagos_Cobros validates the range
' into sDesdeINC/sHastaINC and fills dgvFac. Clicking a dgvFac row stores iRowItem and fills
' dgvDet through Mostrar_Datos_Cliente or Mostrar_Datos_Colaborador, each calling
' Mostrar_Datos_Servicio per row to load datos_Servicio. Clicking a dgvDet row copies it into the
' edit controls, and btnModificar writes them back to Agencia_Planificacion and reloads the
' detail. The shared sql string, iRowItem, sDesdeINC/sHastaINC and datos_Servicio carry state
' between these steps, so a reload depends on the last search and the last selected row.
Imports System.Windows.Forms.DataGridViewCellEventArgs
Imports System.Data.OleDb

Public Class frmPagosCobros

    ''' <summary>
    ''' Places the form over frmMenu, seeds the month-year range and fills the combos. Assigning
    ''' cbFacturacion.SelectedIndex below raises the handler chain that runs a search, so the date
    ''' boxes have to be filled before that assignment.
    ''' </summary>
    Private Sub frmPagosCobros_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' When no range is left from an earlier search, the current month is used: characters 5–6
        ' and 1–4 of sFechaHoy are joined as month-year, so a value laid out year-month-day gives
        ' "MM-YYYY". That is the layout Chequear_Datos_Entrada validates.
        If sDesdeI = "" Then
            sDesdeI = Mid(sFechaHoy, 5, 2) & "-" & Mid(sFechaHoy, 1, 4)
            sHastaI = sDesdeI
        End If

        ' A start month with no end month becomes a one-month range.
        If sHastaI = "" Then
            sHastaI = sDesdeI
        End If

        ' These boxes are read by Chequear_Datos_Entrada during the search started by the
        ' cbFacturacion selection further down, so they must hold the range first.
        txt_FechaDesde.Text = sDesdeI
        txt_FechaHasta.Text = sHastaI

        ' *****************************
        ' combo de colaboradores Clientes
        ' *****************************
        cbFacturacion.Items.Clear()
        ' Later branches test SelectedItem.indice: 1 and 3 take the client paths, 2 and 4 the
        ' collaborator and photographer paths. Items are listed in the order 1, 3, 2, 4, so list
        ' position and indice differ.
        cbFacturacion.Items.Add(New addLista("Clientes (todos)", 1, 0))
        cbFacturacion.Items.Add(New addLista("Clientes (con servicios telefónico)", 3, 0))
        cbFacturacion.Items.Add(New addLista("Colaboradores", 2, 0))
        cbFacturacion.Items.Add(New addLista("Fotógrafos", 4, 0))

        ' Index 2 is the third item. Assigning it raises cbFacturacion_SelectedIndexChanged, which
        ' refills cbTiposFAC and cb_opcion and so runs Sacar_Pagos_Cobros while the form is still
        ' loading.
        cbFacturacion.SelectedIndex = 2

        ' *****************************
        ' combo de Pagos
        ' *****************************
        cb_PagarCobrar.Items.Clear()
        ' dgvDet_CellClick selects an entry here by comparing its nombre with detail column 3.
        ' These texts therefore have to match the "SI"/"NO" strings that the detail loaders write
        ' there.
        cb_PagarCobrar.Items.Add(New addLista("NO", 0, 0))
        cb_PagarCobrar.Items.Add(New addLista("SI", 1, 0))

        ' *****************************
        ' combo de Pagos de KM & GASTOS
        ' *****************************
        cb_PagarKm.Items.Clear()
        ' The blank first entry has trimmed text "". Chequear_Datos_Entrada_Modificados refuses an
        ' empty text, so this entry cannot be saved. dgvDet_CellClick selects entries by text and
        ' forces index 1 ("NO") when the expense amount is empty or "0".
        cb_PagarKm.Items.Add(New addLista(" ", 0, 0))
        cb_PagarKm.Items.Add(New addLista("NO", 0, 0))
        cb_PagarKm.Items.Add(New addLista("SI", 1, 0))

        ' *****************************
        ' combo de Precios
        ' *****************************
        cb_idTipoPrecio.Items.Clear()
        ' dgvDet_CellClick matches these by indice against detail column 15.
        ' Actualizar_Servicios_Cliente_telefonico writes the selected indice to idTipoPrecioCli.
        cb_idTipoPrecio.Items.Add(New addLista("Redactado", 1, 0))
        cb_idTipoPrecio.Items.Add(New addLista("Telefónico", 2, 0))

        ' *************************************
        ' STATUS STRIP
        ' *************************************
        StatusStrip_MYSQL.Text = User_MySQL
        ' These panels start empty. In this class only StatusStrip_BASE is refilled later, with
        ' the service count set by Mostrar_Datos_Cliente.
        StatusStrip_BASE.Text = ""
        StatusStrip_IRPF.Text = ""
        StatusStrip_GASTOS.Text = ""
        StatusStrip_PAGAR.Text = ""
        StatusStrip_COL.Text = ""
        StatusStrip_NO.Text = ""

        ' The price group shares the service group's position. cbFacturacion_SelectedIndexChanged
        ' shows PRE only in mode 3 and SER in the other modes, so the two groups never show
        ' together.
        GroupBoxPRE.Top = GroupBoxSER.Top

    End Sub

    Private Sub btnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscar.Click
        Sacar_Pagos_Cobros()
    End Sub

    ''' <summary>
    ''' Clears the edit fields and the detail grid, then stops if the range or mode checks fail. On
    ''' success it records the accepted range in sDesdeI/sHastaI so Load can reuse it, rebuilds
    ''' dgvFac's columns, and fills its rows from the client or the collaborator query.
    ''' </summary>
    Sub Sacar_Pagos_Cobros()

        Limpiar_Campos()
        dgvDet.Rows.Clear()

        '****************
        ' controles
        '****************
        If Not Chequear_Datos_Entrada() Then
            Exit Sub
        End If
        ' The range is copied only after validation, so a refused range is never kept for the next
        ' Load.
        sDesdeI = txt_FechaDesde.Text
        sHastaI = txt_FechaHasta.Text

        '****************
        ' Cargar Data GRID
        '****************
        Cargar_Pagos_Cobros_DataGrid_Cabeceras(dgvFac)

        ' The columns are rebuilt before the rows are added because both fillers write columns 0–2
        ' by position.
        Select Case cbFacturacion.SelectedItem.indice

            ' ************************************************
            ' Facturación a Clientes o Clientes Telefónico
            ' ************************************************
            Case 1, 3
                Sacar_Pagos_Cobros_Clientes()

                ' ************************************************
                ' Facturación de Colaboradores o Fotógrafos
                ' ************************************************
            Case 2, 4
                Sacar_Pagos_Cobros_Colaboradores()

        End Select

    End Sub

    ''' <summary>
    ''' Fills dgvFac with the client name in column 0 and idCliente in column 1. With cb_opcion 1 it
    ''' lists only clients that appear in Agencia_Planificacion within the range, each once through
    ''' DISTINCT. With option 2 it lists every client with idCliente &gt; 0. Both variants keep
    ''' PrecioFijo = 0 and sort by name. In mode 3 each candidate also needs an Agencia_Servicios
    ''' row with PrecioTel &gt; 0, checked with one extra query per client.
    ''' </summary>
    Sub Sacar_Pagos_Cobros_Clientes()

        Dim condicion As Boolean = True

        Dim rsCli As ADODB.Recordset
        Dim rsSer As ADODB.Recordset

        '**************************
        'SQL: Select
        '**************************
        Select Case cb_opcion.SelectedItem.indice
            '*************************************************************
            ' Solo Clientes con Servicios del Colaborador Seleccionado
            '*************************************************************
            Case 1
                sql = "SELECT  DISTINCT nbCliente"
                sql = sql & ", CLI.idCliente as idCliente"
                sql = sql & " FROM Agencia_Planificacion PLA"
                sql = sql & " LEFT OUTER JOIN Agencia_Clientes CLI ON CLI.idCliente = PLA.idCliente"

                ' In client modes cbTiposFAC offers only "Fecha de Servicio" (indice 2), so the
                ' Fecha branch is the one reached here. FechaPago is compared with the first six
                ' characters of the bounds (year and month). Fecha is compared with the full
                ' eight-character bounds.
                Select Case cbTiposFAC.SelectedItem.indice
                    Case 1
                        sql = sql & " WHERE FechaPago BETWEEN '" & Mid(sDesdeINC, 1, 6) & "' AND '" & Mid(sHastaINC, 1, 6) & "'"
                    Case 2
                        sql = sql & " WHERE Fecha BETWEEN '" & sDesdeINC & "' AND '" & sHastaINC & "'"
                End Select

                '*************************************************************
                ' Todos los Clientes
                '*************************************************************
            Case 2

                sql = "SELECT nbCliente"
                sql = sql & ", idCliente"
                sql = sql & " FROM Agencia_Clientes"
                sql = sql & " WHERE idCliente > 0"

        End Select
        ' Appended with AND, so it relies on the WHERE clause opened by either branch above.
        sql = sql & " AND PrecioFijo = 0"
        sql = sql & " ORDER BY nbCliente"

        rsCli = New ADODB.Recordset
        rsCli.Open(sql, bdMySQL)

        Do While rsCli.EOF = False
            ' Reset for each client so that a refusal of the previous client does not carry over.
            condicion = True

            Select Case cbFacturacion.SelectedItem.indice
                Case 3

                    sql = "SELECT * FROM Agencia_Servicios"
                    sql = sql & " WHERE idCliente = " & Trim(rsCli.Fields("idCliente").Value)
                    sql = sql & "   AND PrecioTel > 0"
                    rsSer = New ADODB.Recordset
                    rsSer.Open(sql, bdMySQL)

                    ' An empty result means the client has no service with a telephone price, so
                    ' the row is left out of the list.
                    If rsSer.EOF Then
                        condicion = False
                    End If
                    rsSer.Close()
                    rsSer = Nothing

            End Select

            ' Columns 0 and 1 are filled here; column 2 stays empty for clients, which keeps
            ' dgvFac_CellFormatting from colouring client rows.
            If condicion Then
                dgvFac.Rows.Add()
                dgvFac.Item(0, dgvFac.RowCount - 1).Value = Trim(rsCli.Fields("nbCliente").Value)
                dgvFac.Item(1, dgvFac.RowCount - 1).Value = Trim(rsCli.Fields("idCliente").Value)
            End If

            rsCli.MoveNext()
        Loop

        rsCli.Close()
        rsCli = Nothing

    End Sub

    ''' <summary>
    ''' Fills dgvFac with the collaborator's name as "surname surname, name" in column 0 and
    ''' idColaborador in column 1. Column 2 holds the name of the collaborator referenced by idPago,
    ''' or an empty string. Option 1 lists only collaborators on state-7 planning rows in range,
    ''' taking the payee from the planning row. Option 2 lists every collaborator, taking the payee
    ''' from the collaborator record. Historic records are left out. Collaborators need Tipo 1 or 3,
    ''' photographers Tipo 2 or 3, so Tipo 3 appears in both lists.
    ''' </summary>
    Sub Sacar_Pagos_Cobros_Colaboradores()

        Dim rsCol As ADODB.Recordset

        '**************************
        'SQL: Select
        '**************************
        Select Case cb_opcion.SelectedItem.indice
            '*************************************************************
            ' Solo Colaboradores/F con Servicios del Cliente Seleccionado
            '*************************************************************
            Case 1

                sql = "SELECT  DISTINCT CONCAT(COL.Apellido1 ,' ', COL.Apellido2 ,', ', COL.Nombre) as nbColaborador"
                sql = sql & ", COL.idColaborador as idColaborador"
                ' IFNULL turns a missing payee into an empty string. Mostrar_Datos_Colaborador and
                ' dgvFac_CellFormatting both read an empty string as "no separate payee".
                sql = sql & ", IFNULL(CONCAT(COLAUX.Apellido1 ,' ', COLAUX.Apellido2 ,', ', COLAUX.Nombre),'') as nbColaboradorAux"
                sql = sql & " FROM Agencia_Planificacion PLA"
                sql = sql & " LEFT OUTER JOIN Agencia_Colaboradores COL ON COL.idColaborador = PLA.idColaborador"
                sql = sql & " LEFT OUTER JOIN Agencia_Colaboradores COLAUX ON COLAUX.idColaborador = PLA.idPago"

                Select Case cbTiposFAC.SelectedItem.indice
                    Case 1
                        ' Collaborator modes offer both date types: indice 1 filters by payment
                        ' month, indice 2 by service date.
                        sql = sql & " WHERE FechaPago BETWEEN '" & Mid(sDesdeINC, 1, 6) & "' AND '" & Mid(sHastaINC, 1, 6) & "'"
                    Case 2
                        sql = sql & " WHERE Fecha BETWEEN '" & sDesdeINC & "' AND '" & sHastaINC & "'"
                End Select
                ' Only planning rows in state 7 are counted. The detail queries and the updates
                ' use the same filter, so all of them see the same rows.
                sql = sql & "   AND PLA.idEstado = 7"

                '*************************************************************
                ' Todos los Clientes
                '*************************************************************
            Case 2

                sql = "SELECT  CONCAT(COL.Apellido1 ,' ', COL.Apellido2 ,', ', COL.Nombre) as nbColaborador"
                sql = sql & ", COL.idColaborador"
                sql = sql & ", IFNULL(CONCAT(COLAUX.Apellido1 ,' ', COLAUX.Apellido2 ,', ', COLAUX.Nombre), '') as nbColaboradorAux"
                sql = sql & " FROM Agencia_Colaboradores COL"
                sql = sql & " LEFT OUTER JOIN Agencia_Colaboradores COLAUX ON COLAUX.idColaborador = COL.idPago"
                sql = sql & " WHERE COL.idColaborador > 0"

        End Select
        ' Appended with AND after either branch's WHERE clause.
        sql = sql & "   AND COL.Historico = 0"
        '************************
        ' Colaboradores
        '************************
        If cbFacturacion.SelectedItem.indice = 2 Then
            sql = sql & " AND COL.Tipo IN(1, 3)"
            '************************
            ' Fotografos
            '************************
        Else
            sql = sql & " AND COL.Tipo IN(2, 3)"
        End If
        sql = sql & " ORDER BY nbColaborador"

        rsCol = New ADODB.Recordset
        rsCol.Open(sql, bdMySQL)

        Do While rsCol.EOF = False

            ' The three columns are written by position, matching the headers set by
            ' Cargar_Pagos_Cobros_DataGrid_Cabeceras.
            dgvFac.Rows.Add()
            dgvFac.Item(0, dgvFac.RowCount - 1).Value = Trim(rsCol.Fields("nbColaborador").Value)
            dgvFac.Item(1, dgvFac.RowCount - 1).Value = Trim(rsCol.Fields("idColaborador").Value)
            dgvFac.Item(2, dgvFac.RowCount - 1).Value = Trim(rsCol.Fields("nbColaboradorAux").Value)

            rsCol.MoveNext()
        Loop

        rsCol.Close()
        rsCol = Nothing

    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. Each failure shows a message, moves the focus
    ''' where there is a field to fix, and leaves the function with False. On success an empty end
    ''' month has been replaced by the start month, and sDesdeINC/sHastaINC hold the eight-character
    ''' year-month-day bounds that every query in this class uses.
    ''' </summary>
    Function Chequear_Datos_Entrada() As Boolean

        Chequear_Datos_Entrada = False

        '****************
        ' controles
        '****************
        If cbFacturacion.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELIGIR SI DESEA CONSULTAR CLIENTES o COLABORADORES", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If cbTiposFAC.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELIGIR EL TIPO DE FECHA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Not Fecha_Correcta(False, "MES-AÑO DESDE", txt_FechaDesde.Text, "MA", 7, "-", True) Then
            txt_FechaDesde.Focus()
            Exit Function
        End If

        ' An empty end month is filled in rather than refused, so a one-month search needs only
        ' the start month.
        If Trim(txt_FechaHasta.Text) = "" Then
            txt_FechaHasta.Text = txt_FechaDesde.Text
        Else
            If Not Fecha_Correcta(False, "MES-AÑO HASTA", txt_FechaHasta.Text, "MA", 7, "-", True) Then
                txt_FechaHasta.Focus()
                Exit Function
            End If
        End If

        ' "MM-YYYY" text becomes "YYYYMM" (characters 4–7, then 1–2). Both values have a fixed
        ' width, so the string comparison below puts months in calendar order.
        sDesdeINC = Mid(txt_FechaDesde.Text, 4, 4) & Mid(txt_FechaDesde.Text, 1, 2)
        sHastaINC = Mid(txt_FechaHasta.Text, 4, 4) & Mid(txt_FechaHasta.Text, 1, 2)

        If sDesdeINC > sHastaINC Then
            MsgBox("MES-AÑO DESDE MAYOR QUE MES-AÑO HASTA ", MsgBoxStyle.Critical, "")
            txt_FechaDesde.Focus()
            Exit Function
        End If

        ' Day 01 and day 31 enclose every day of the month when compared as strings, so BETWEEN on
        ' Fecha covers whole months, including months shorter than 31 days. The FechaPago queries
        ' cut these bounds back to six characters.
        sDesdeINC = sDesdeINC & "01"
        sHastaINC = sHastaINC & "31"

        Chequear_Datos_Entrada = True
    End Function

    ''' <summary>
    ''' Resets the grid: it removes the columns named c0 up to the current count, turns off row
    ''' headers, user edits and column reordering, then adds 52 columns c0–c51 (0 to MaxCols + 1),
    ''' each 70 wide and centred. Only columns 0 and 1 are renamed for the current mode. The removal
    ''' looks columns up by name, so it expects them to come from this same naming scheme.
    ''' </summary>
    Public Sub Cargar_Pagos_Cobros_DataGrid_Cabeceras(ByVal DataGrid As DataGridView)

        Dim MaxCols As Integer = 50
        Dim i As Int16, nCols As Int16

        '*****************************
        'Elimino las columnas
        '*****************************
        If DataGrid.ColumnCount > 0 Then
            ' The loop bound is taken once at the start. Removing by name keeps each lookup valid
            ' while the collection shrinks.
            For i = 0 To DataGrid.ColumnCount - 1
                DataGrid.Columns.Remove("c" & Trim(i))
            Next
        End If
        '*****************************
        'barra de scroll
        '*****************************
        DataGrid.RowHeadersVisible = False
        DataGrid.AllowUserToAddRows = False
        DataGrid.AllowUserToDeleteRows = False
        DataGrid.AllowUserToOrderColumns = False
        DataGrid.ReadOnly = True

        ' MaxCols + 1 makes the loop run from 0 to 51, which gives 52 columns whatever the mode.
        For nCols = 0 To MaxCols + 1
            DataGrid.Columns.Add("c" & Trim(nCols), "c" & Trim(nCols))
            DataGrid.Columns(nCols).Width = 70
            DataGrid.Columns(nCols).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        Select Case cbFacturacion.SelectedItem.indice
            ' ************************************************
            ' Facturación de Colaboradores o Fotógrafos
            ' ************************************************
            Case 2, 4
                DataGrid.Columns(0).HeaderText = "Colaborador"
                DataGrid.Columns(1).HeaderText = "idColaborador"

                ' Freezing column 0 keeps the collaborator name in view while scrolling sideways;
                ' in client modes the column is not frozen.
                DataGrid.Columns(0).Frozen = True

                DataGrid.Columns(0).Width = 230

                DataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                DataGrid.Columns(1).DefaultCellStyle.BackColor = Color.SkyBlue

                ' ************************************************
                ' Facturación a Clientes 
                ' ************************************************
            Case 1, 3

                DataGrid.Columns(0).HeaderText = "Cliente"
                DataGrid.Columns(1).HeaderText = "idCliente"

                DataGrid.Columns(0).Width = 230
                DataGrid.Columns(1).Width = 100

                DataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                DataGrid.Columns(1).DefaultCellStyle.BackColor = Color.SkyBlue

        End Select


    End Sub

    ''' <summary>
    ''' Same reset as Cargar_Pagos_Cobros_DataGrid_Cabeceras, but names columns 0–16.
    ''' Mostrar_Datos_Cliente and Mostrar_Datos_Colaborador fill these columns by position, and
    ''' dgvDet_CellClick reads them back by position. Columns 0–8 are the visible summary. Columns
    ''' 9–16 keep the raw id, Fecha, nbLoc, nbVis, product, Observaciones, price type and planning
    ''' id that the updates use as keys.
    ''' </summary>
    Public Sub Cargar_Pagos_Cobros_Detalle_DataGrid_Cabeceras(ByVal DataGrid As DataGridView)

        Dim MaxCols As Integer = 50
        Dim i As Int16, nCols As Int16

        '*****************************
        'Elimino las columnas
        '*****************************
        If DataGrid.ColumnCount > 0 Then
            For i = 0 To DataGrid.ColumnCount - 1
                DataGrid.Columns.Remove("c" & Trim(i))
            Next
        End If
        '*****************************
        'barra de scroll
        '*****************************
        DataGrid.RowHeadersVisible = False
        DataGrid.AllowUserToAddRows = False
        DataGrid.AllowUserToDeleteRows = False
        DataGrid.AllowUserToOrderColumns = False
        DataGrid.ReadOnly = True

        For nCols = 0 To MaxCols + 1
            DataGrid.Columns.Add("c" & Trim(nCols), "c" & Trim(nCols))
            DataGrid.Columns(nCols).Width = 70
            DataGrid.Columns(nCols).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        DataGrid.Columns(0).HeaderText = "Fecha"
        DataGrid.Columns(1).HeaderText = "Partido"
        DataGrid.Columns(2).HeaderText = "Producto"

        Select Case cbFacturacion.SelectedItem.indice
            ' ************************************************
            ' Facturación a Clientes 
            ' ************************************************
            Case 1
                ' Column 3 depends on the mode: SI/NO from chkCobrar in mode 1, the price type
                ' name in mode 3, and SI/NO from chkPagar in modes 2 and 4.
                DataGrid.Columns(3).HeaderText = "Cobrar"


                ' ************************************************
                ' Facturación a Clientes (telefónicamente)
                ' ************************************************
            Case 3
                DataGrid.Columns(3).HeaderText = "Tipo"

                ' ************************************************
                ' Facturación de Colaboradores o Fotógrafos
                ' ************************************************
            Case 2, 4

                DataGrid.Columns(3).HeaderText = "Pagar"

        End Select

        DataGrid.Columns(4).HeaderText = "Importe"
        DataGrid.Columns(5).HeaderText = "Fecha Pago"

        DataGrid.Columns(6).HeaderText = "kms"
        DataGrid.Columns(7).HeaderText = "Importe Kms"
        DataGrid.Columns(8).HeaderText = "Pagar Kms"
        Select Case cbFacturacion.SelectedItem.indice
            ' ************************************************
            ' Facturación a Clientes 
            ' ************************************************
            Case 1, 3
                DataGrid.Columns(9).HeaderText = "idCliente"

                ' ************************************************
                ' Facturación de Colaboradores o Fotógrafos
                ' ************************************************
            Case 2, 4
                DataGrid.Columns(9).HeaderText = "idColaborador"
        End Select

        DataGrid.Columns(10).HeaderText = "Fecha"
        DataGrid.Columns(11).HeaderText = "nbLoc"
        DataGrid.Columns(12).HeaderText = "nbVis"
        ' In client modes this column receives siglasProducto and in collaborator modes
        ' idTipoProducto. dgvDet_CellClick copies it to txt_idServicio either way, and the updates
        ' use it as a key.
        DataGrid.Columns(13).HeaderText = "idTipoProducto"
        DataGrid.Columns(14).HeaderText = "Observaciones"
        DataGrid.Columns(15).HeaderText = "idTipoPrecioCli"
        DataGrid.Columns(16).HeaderText = "idPlanificacion"

        DataGrid.Columns(0).Frozen = True

        DataGrid.Columns(0).Width = 75
        DataGrid.Columns(1).Width = 200

        ' Mode 3 widens column 3 for the longer price type names ("Redactado", "Telefónico")
        ' instead of SI/NO.
        Select Case cbFacturacion.SelectedItem.indice
            ' ************************************************
            ' Facturación a Clientes Telefónicos
            ' ************************************************
            Case 3
                DataGrid.Columns(3).Width = 100
            Case Else
                DataGrid.Columns(3).Width = 35
        End Select
        DataGrid.Columns(4).Width = 50
        DataGrid.Columns(5).Width = 60
        DataGrid.Columns(6).Width = 35
        DataGrid.Columns(8).Width = 35

        DataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    End Sub

    ''' <summary>
    ''' Clicks on the header have RowIndex -1 and are ignored. The row is kept in iRowItem because
    ''' the detail loaders read dgvFac columns 1 and 2 through it, and so do the reloads done after
    ''' an update.
    ''' </summary>
    Private Sub dgvFac_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFac.CellClick

        If e.RowIndex < 0 Then
            Exit Sub
        End If
        iRowItem = e.RowIndex

        Limpiar_Campos()
        dgvDet.Rows.Clear()

        ' The payee box is hidden for every mode. Only Mostrar_Datos_Colaborador shows it again,
        ' when the row has a payee name.
        lbl_nbPago.Visible = False
        txt_nbPago.Visible = False

        Select Case cbFacturacion.SelectedItem.indice
            ' ************************************************
            ' Facturación a Clientes o Clientes Telefónico
            ' ************************************************
            Case 1, 3
                Mostrar_Datos_Cliente()

                ' ************************************************
                ' Facturación de Colaboradores o Fotógrafos
                ' ************************************************
            Case 2, 4
                Mostrar_Datos_Colaborador()

        End Select

    End Sub

    ''' <summary>
    ''' Lists the selected client's services in range. Each row is a distinct Fecha, nbLoc, nbVis,
    ''' siglasProducto and idPlanificacion in state 7 with product type 1, 5, 2 or 6. For each row,
    ''' Mostrar_Datos_Servicio first loads the billing fields into datos_Servicio, so the price,
    ''' payment month and flags come from that lookup and not from this recordset. At the end the
    ''' row count is shown in StatusStrip_BASE.
    ''' </summary>
    Public Sub Mostrar_Datos_Cliente()

        Dim rs As ADODB.Recordset

        '********************
        'Cargar Detalle
        '********************
        Cargar_Pagos_Cobros_Detalle_DataGrid_Cabeceras(dgvDet)

        '********************
        'SQL: Select
        '********************
        sql = "SELECT DISTINCT idCliente "
        sql = sql & ", Fecha"
        sql = sql & ", nbLoc"
        sql = sql & ", nbVis"
        sql = sql & ", siglasProducto"
        sql = sql & ", idPlanificacion"

        sql = sql & " FROM Agencia_Planificacion"

        Select Case cbTiposFAC.SelectedItem.indice
            Case 1
                sql = sql & " WHERE FechaPago BETWEEN '" & Mid(sDesdeINC, 1, 6) & "' AND '" & Mid(sHastaINC, 1, 6) & "'"
            Case 2
                sql = sql & " WHERE Fecha BETWEEN '" & sDesdeINC & "' AND '" & sHastaINC & "'"
        End Select
        ' The client id comes from dgvFac column 1 of the row kept in iRowItem, so iRowItem must
        ' still point to a row of the current list.
        sql = sql + "   AND idCliente = " + dgvFac.Item(1, iRowItem).Value
        sql = sql & "   AND idTipoProducto IN(1,5,2,6)" ' eliminando los otros desplazamientos
        sql = sql & "   AND idEstado = 7"
        sql = sql & " ORDER BY Fecha"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        ' Mostrar_Datos_Servicio reassigns the shared sql variable. This recordset's query was
        ' already opened, so the loop is unaffected.
        Do While rs.EOF = False

            '*******************
            ' Coger Servicio
            '*******************
            Mostrar_Datos_Servicio(rs)

            '******************
            ' Mostrar Datos
            '******************
            dgvDet.Rows.Add()

            ' Column 0 holds the display date; the raw Fecha is also kept in column 10.
            dgvDet.Item(0, dgvDet.RowCount - 1).Value = Formatear_Fechas(rs.Fields("Fecha").Value, "AMD", "D-M-A")
            dgvDet.Item(1, dgvDet.RowCount - 1).Value = rs.Fields("nbLoc").Value + "-" + rs.Fields("nbVis").Value
            dgvDet.Item(2, dgvDet.RowCount - 1).Value = rs.Fields("siglasProducto").Value
            Select Case cbFacturacion.SelectedItem.indice
                ' ************************************************
                ' Facturación a Clientes 
                ' ************************************************
                Case 1
                    ' chkCobrar values other than 0 and 1 leave column 3 empty. dgvDet_CellClick
                    ' then finds no matching combo entry.
                    Select Case datos_Servicio.chkCobrar
                        Case 0
                            dgvDet.Item(3, dgvDet.RowCount - 1).Value = "NO"
                        Case 1
                            dgvDet.Item(3, dgvDet.RowCount - 1).Value = "SI"
                    End Select

                    ' ************************************************
                    ' Facturación a Clientes (telefónicamente)
                    ' ************************************************
                Case 3
                    Select Case datos_Servicio.TipoPrecioCli
                        Case 1
                            dgvDet.Item(3, dgvDet.RowCount - 1).Value = "Redactado"
                        Case 2
                            dgvDet.Item(3, dgvDet.RowCount - 1).Value = "Telefónico"
                    End Select

            End Select

            ' Two decimals with the current culture's separator, so dgvDet_CellClick puts text
            ' such as "12,50" in the price boxes. The update turns it back into a dot decimal.
            dgvDet.Item(4, dgvDet.RowCount - 1).Value = String.Format("{0:0.00}", datos_Servicio.PrecioCli)
            ' FechaPago holds the year in characters 1–4 and the month in 5–6. It is shown as
            ' MM-YYYY, the layout txt_FechaPago is validated in and dgvDet_CellFormatting compares
            ' against.
            dgvDet.Item(5, dgvDet.RowCount - 1).Value = Mid(datos_Servicio.FechaPago, 5, 2) & "-" & Mid(datos_Servicio.FechaPago, 1, 4)

            dgvDet.Item(6, dgvDet.RowCount - 1).Value = Trim(datos_Servicio.Km)
            dgvDet.Item(7, dgvDet.RowCount - 1).Value = String.Format("{0:0.00}", datos_Servicio.Importekm)
            ' -1 and 0 both show "NO". Mostrar_Datos_Servicio has already forced 0 whenever
            ' Importekm is 0.
            Select Case datos_Servicio.chkPagarKm
                Case -1
                    dgvDet.Item(8, dgvDet.RowCount - 1).Value = "NO"
                Case 0
                    dgvDet.Item(8, dgvDet.RowCount - 1).Value = "NO"
                Case 1
                    dgvDet.Item(8, dgvDet.RowCount - 1).Value = "SI"
            End Select

            ' Columns 9–16 hold raw values for dgvDet_CellClick: 9 goes to txt_id and 13 to
            ' txt_idServicio, which key the UPDATE; 11, 12 and 14 fill nbLoc, nbVis and
            ' Observaciones; 15 picks cb_idTipoPrecio.
            dgvDet.Item(9, dgvDet.RowCount - 1).Value = Trim(rs.Fields("idCliente").Value)

            dgvDet.Item(10, dgvDet.RowCount - 1).Value = Trim(rs.Fields("Fecha").Value)
            dgvDet.Item(11, dgvDet.RowCount - 1).Value = Trim(rs.Fields("nbLoc").Value)
            dgvDet.Item(12, dgvDet.RowCount - 1).Value = Trim(rs.Fields("nbVis").Value)
            dgvDet.Item(13, dgvDet.RowCount - 1).Value = Trim(rs.Fields("siglasProducto").Value)
            dgvDet.Item(14, dgvDet.RowCount - 1).Value = Trim(datos_Servicio.Observaciones)
            dgvDet.Item(15, dgvDet.RowCount - 1).Value = Trim(datos_Servicio.TipoPrecioCli)
            dgvDet.Item(16, dgvDet.RowCount - 1).Value = Trim(rs.Fields("idPlanificacion").Value)

            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

        dgvDet.ClearSelection()
        ' Trim on the integer count gives its text, e.g. "Servicios:  12".
        StatusStrip_BASE.Text = "Servicios:  " & Trim(dgvDet.RowCount)

    End Sub

    ''' <summary>
    ''' Works like Mostrar_Datos_Cliente, but for a collaborator. It matches planning rows where the
    ''' selected collaborator is either idColaborador or the idPago payee. It shows a product name
    ''' instead of a code and uses chkPagar and PrecioColab. When dgvFac column 2 has the payee
    ''' name, it shows that name in txt_nbPago.
    ''' </summary>
    Sub Mostrar_Datos_Colaborador()

        Dim rs As ADODB.Recordset

        ' **********************
        ' Detalle de Colaborador
        ' **********************

        lbl_nbPago.Visible = False
        txt_nbPago.Visible = False
        txt_nbPago.Text = ""

        ' Column 2 is empty when no payee is set, because the list query maps a missing payee to
        ' an empty string.
        If Trim(dgvFac.Item(2, iRowItem).Value) <> "" Then
            lbl_nbPago.Visible = True
            txt_nbPago.Visible = True
            txt_nbPago.Text = Trim(dgvFac.Item(2, iRowItem).Value)
        End If

        '********************
        'Cargar Detalle
        '********************
        Cargar_Pagos_Cobros_Detalle_DataGrid_Cabeceras(dgvDet)

        '********************
        'SQL: Select
        '********************
        sql = "SELECT DISTINCT idColaborador "
        sql = sql & ", Fecha"
        sql = sql & ", nbLoc"
        sql = sql & ", nbVis"
        sql = sql & ", idTipoProducto"

        sql = sql & " FROM Agencia_Planificacion"

        Select Case cbTiposFAC.SelectedItem.indice
            Case 1
                sql = sql & " WHERE FechaPago BETWEEN '" & Mid(sDesdeINC, 1, 6) & "' AND '" & Mid(sHastaINC, 1, 6) & "'"
            Case 2
                sql = sql & " WHERE Fecha BETWEEN '" & sDesdeINC & "' AND '" & sHastaINC & "'"
        End Select
        ' The OR also brings in services that another collaborator performed but that are paid to
        ' this one. For those rows column 9 holds the performer's idColaborador from the planning
        ' row, and the update then matches on that id.
        sql = sql & "   AND (idColaborador = " & Trim(dgvFac.Item(1, iRowItem).Value) & " OR idPago = " & Trim(dgvFac.Item(1, iRowItem).Value) & ")"
        sql = sql & "   AND idTipoProducto IN(1,5,2,6)"
        sql = sql & "   AND idEstado = 7"
        sql = sql & " ORDER BY Fecha"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        Do While rs.EOF = False

            '*******************
            ' Coger Servicio
            '*******************
            Mostrar_Datos_Servicio(rs)

            '******************
            ' Mostrar Datos
            '******************
            dgvDet.Rows.Add()

            dgvDet.Item(0, dgvDet.RowCount - 1).Value = Formatear_Fechas(rs.Fields("Fecha").Value, "AMD", "D-M-A")
            dgvDet.Item(1, dgvDet.RowCount - 1).Value = rs.Fields("nbLoc").Value + "-" + rs.Fields("nbVis").Value

            ' Only types 1, 5, 2 and 6 get a name here, which matches the IN filter in the query
            ' above.
            Select Case rs.Fields("idTipoProducto").Value

                Case 1
                    dgvDet.Item(2, dgvDet.RowCount - 1).Value = "Crónicas"

                Case 5
                    dgvDet.Item(2, dgvDet.RowCount - 1).Value = "Planillas"

                Case 2
                    dgvDet.Item(2, dgvDet.RowCount - 1).Value = "Fotos"

                Case 6
                    dgvDet.Item(2, dgvDet.RowCount - 1).Value = "Previas"

            End Select
            ' Values other than 0 and 1 leave column 3 empty.
            Select Case datos_Servicio.chkPagar
                Case 0
                    dgvDet.Item(3, dgvDet.RowCount - 1).Value = "NO"
                Case 1
                    dgvDet.Item(3, dgvDet.RowCount - 1).Value = "SI"
            End Select

            dgvDet.Item(4, dgvDet.RowCount - 1).Value = String.Format("{0:0.00}", datos_Servicio.PrecioColab)
            dgvDet.Item(5, dgvDet.RowCount - 1).Value = Mid(datos_Servicio.FechaPago, 5, 2) & "-" & Mid(datos_Servicio.FechaPago, 1, 4)

            dgvDet.Item(6, dgvDet.RowCount - 1).Value = Trim(datos_Servicio.Km)
            dgvDet.Item(7, dgvDet.RowCount - 1).Value = String.Format("{0:0.00}", datos_Servicio.Importekm)
            Select Case datos_Servicio.chkPagarKm
                Case -1
                    dgvDet.Item(8, dgvDet.RowCount - 1).Value = "NO"
                Case 0
                    dgvDet.Item(8, dgvDet.RowCount - 1).Value = "NO"
                Case 1
                    dgvDet.Item(8, dgvDet.RowCount - 1).Value = "SI"
            End Select

            dgvDet.Item(9, dgvDet.RowCount - 1).Value = Trim(rs.Fields("idColaborador").Value)

            dgvDet.Item(10, dgvDet.RowCount - 1).Value = Trim(rs.Fields("Fecha").Value)
            dgvDet.Item(11, dgvDet.RowCount - 1).Value = Trim(rs.Fields("nbLoc").Value)
            dgvDet.Item(12, dgvDet.RowCount - 1).Value = Trim(rs.Fields("nbVis").Value)
            dgvDet.Item(13, dgvDet.RowCount - 1).Value = Trim(rs.Fields("idTipoProducto").Value)
            dgvDet.Item(14, dgvDet.RowCount - 1).Value = Trim(datos_Servicio.Observaciones)
            dgvDet.Item(15, dgvDet.RowCount - 1).Value = Trim(datos_Servicio.TipoPrecioCli)
            ' In this mode the planning id comes from datos_Servicio, i.e. the row
            ' Mostrar_Datos_Servicio picked. In client mode it comes from this recordset.
            dgvDet.Item(16, dgvDet.RowCount - 1).Value = Trim(datos_Servicio.idPlani)

            rs.MoveNext()
        Loop
        rs.Close()

        rs = Nothing
        dgvDet.ClearSelection()
    End Sub

    ''' <summary>
    ''' Copies the clicked detail row into the edit controls and enables btnModificar. SI/NO combos
    ''' are matched by visible text and the price type combo by indice. When nothing matches, a
    ''' combo is left with empty text and no selection, and Chequear_Datos_Entrada_Modificados
    ''' refuses that.
    ''' </summary>
    Private Sub dgvDet_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDet.CellClick

        Dim i As Int16

        iRowDet = e.RowIndex

        If iRowDet < 0 Then
            Exit Sub
        End If

        Limpiar_Campos()

        txt_Fecha.Text = dgvDet.Item(0, iRowDet).Value
        txt_nbLoc.Text = dgvDet.Item(11, iRowDet).Value
        txt_nbVis.Text = dgvDet.Item(12, iRowDet).Value
        txt_Servicio.Text = dgvDet.Item(2, iRowDet).Value
        txt_Obser.Text = dgvDet.Item(14, iRowDet).Value

        cb_PagarCobrar.Text = ""
        cb_PagarCobrar.SelectedIndex = -1
        For i = 0 To cb_PagarCobrar.Items.Count - 1
            If cb_PagarCobrar.Items(i).nombre = dgvDet.Item(3, iRowDet).Value Then
                cb_PagarCobrar.SelectedIndex = i
                Exit For
            End If
        Next
        ' Both price boxes get column 4. Only one group is visible per mode: txt_PrecioServicio is
        ' saved in modes 1, 2 and 4, txt_PrecioCli in mode 3.
        txt_PrecioServicio.Text = dgvDet.Item(4, iRowDet).Value
        txt_FechaPago.Text = dgvDet.Item(5, iRowDet).Value
        txt_PrecioCli.Text = dgvDet.Item(4, iRowDet).Value

        cb_PagarKm.Text = ""
        cb_PagarKm.SelectedIndex = -1
        For i = 0 To cb_PagarKm.Items.Count - 1
            If cb_PagarKm.Items(i).nombre = dgvDet.Item(8, iRowDet).Value Then
                cb_PagarKm.SelectedIndex = i
                Exit For
            End If
        Next
        ' The kilometres are set before the stored amount because changing txt_Km recalculates
        ' txt_Gastos. The next line then puts back the saved amount.
        txt_Km.Text = dgvDet.Item(6, iRowDet).Value
        txt_Gastos.Text = dgvDet.Item(7, iRowDet).Value
        ' Only the exact texts "" and "0" force index 1 ("NO"). A zero written with two decimals
        ' by the detail loaders does not match either text.
        If Trim(txt_Gastos.Text) = "" Or Trim(txt_Gastos.Text) = "0" Then
            cb_PagarKm.SelectedIndex = 1
        End If

        ' txt_id and txt_idServicio become keys in the UPDATE's WHERE clause.
        txt_id.Text = dgvDet.Item(9, iRowDet).Value
        txt_idServicio.Text = dgvDet.Item(13, iRowDet).Value

        Select Case cbFacturacion.SelectedItem.indice
            Case 3
                cb_idTipoPrecio.Text = ""
                cb_idTipoPrecio.SelectedIndex = -1
                For i = 0 To cb_idTipoPrecio.Items.Count - 1
                    ' Both sides are trimmed to text, so a numeric indice matches the id stored as
                    ' text in column 15.
                    If Trim(cb_idTipoPrecio.Items(i).indice) = Trim(dgvDet.Item(15, iRowDet).Value) Then
                        cb_idTipoPrecio.SelectedIndex = i
                        Exit For
                    End If
                Next

        End Select
        btnModificar.Enabled = True

    End Sub

    Private Sub dgvDet_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDet.CellContentClick

    End Sub

    ''' <summary>
    ''' Colours the payment month blue on white when it differs from the service month. Characters 4
    ''' to 10 of the column 0 date are compared with the MM-YYYY text in column 5; with a two-digit
    ''' day, that slice is the service date's month-year. The style is set on the cell and is not
    ''' reset in this handler.
    ''' </summary>
    Private Sub dgvDet_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvDet.CellFormatting

        If Mid(dgvDet.Item(0, e.RowIndex).Value, 4, 7) <> dgvDet.Item(5, e.RowIndex).Value Then
            dgvDet.Item(5, e.RowIndex).Style.BackColor = Color.Blue
            dgvDet.Item(5, e.RowIndex).Style.ForeColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Looks up the planning row behind one detail row and copies its billing fields into the
    ''' shared datos_Servicio. Clients are matched on siglasProducto and idCliente, collaborators on
    ''' idTipoProducto and idColaborador, and both on nbLoc, nbVis, Fecha and state 7. When several
    ''' rows match, ORDER BY PrecioColab DESC makes the highest collaborator price supply the
    ''' values. When none matches, datos_Servicio is not assigned here and keeps the previous row's
    ''' values.
    ''' </summary>
    Sub Mostrar_Datos_Servicio(ByVal rsSer As ADODB.Recordset)

        Dim i As Int16
        Dim rs As ADODB.Recordset
        Dim cmd As ADODB.Command

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL

        sql = "SELECT * FROM Agencia_Planificacion"

        Select Case cbFacturacion.SelectedItem.indice
            Case 1, 3
                ' The ? placeholders are filled by position, so the parameters must be appended in
                ' text order: siglasProducto first in client modes, then nbLoc, nbVis and Fecha.
                sql = sql & " WHERE siglasProducto = ?"
                Agregar_Parametro(cmd, Trim(rsSer.Fields("siglasProducto").Value))
                sql = sql & "   AND idCliente = " & Trim(rsSer.Fields("idCliente").Value)

            Case 2, 4
                sql = sql & " WHERE idTipoProducto = " & Trim(rsSer.Fields("idTipoProducto").Value)
                sql = sql & "   AND idColaborador = " & Trim(rsSer.Fields("idColaborador").Value)

        End Select

        sql = sql & "   AND nbLoc     = ?"
        sql = sql & "   AND nbVis     = ?"
        sql = sql & "   AND Fecha     = ?"
        sql = sql & "   AND idEstado        = 7"

        sql = sql & " ORDER BY PrecioColab DESC"

        Agregar_Parametro(cmd, Trim(rsSer.Fields("nbLoc").Value))
        Agregar_Parametro(cmd, Trim(rsSer.Fields("nbVis").Value))
        Agregar_Parametro(cmd, Trim(rsSer.Fields("Fecha").Value))
        cmd.CommandText = sql

        ' Execute on a Command with an ActiveConnection returns an open recordset, which is closed
        ' below after reading at most its first row.
        rs = cmd.Execute()

        i = 0
        If Not rs.EOF Then
            datos_Servicio.Km = rs.Fields("km").Value
            datos_Servicio.Importekm = rs.Fields("Importekm").Value
            datos_Servicio.chkPagarKm = rs.Fields("chkPagarKm").Value
            datos_Servicio.FechaPago = rs.Fields("FechaPago").Value
            datos_Servicio.chkPagar = rs.Fields("chkPagar").Value
            datos_Servicio.idPago = rs.Fields("idPago").Value
            datos_Servicio.PrecioColab = rs.Fields("PrecioColab").Value
            datos_Servicio.Observaciones = rs.Fields("Observaciones").Value
            datos_Servicio.chkCobrar = rs.Fields("chkCobrar").Value
            datos_Servicio.TipoPrecioCli = rs.Fields("idTipoPrecioCli").Value
            datos_Servicio.PrecioCli = rs.Fields("PrecioCli").Value
            datos_Servicio.idPlani = rs.Fields("idPlanificacion").Value
        End If

        ' Whenever Importekm is 0 the row is shown as not paying kilometres, whatever chkPagarKm
        ' holds.
        If datos_Servicio.Importekm = 0 Then
            datos_Servicio.chkPagarKm = 0
        End If

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Appends an unnamed adVarChar input parameter, so the order of calls decides which ? each
    ''' value fills. The size is the text length but at least 1, so an empty string still gets a
    ''' positive size.
    ''' </summary>
    Private Sub Agregar_Parametro(ByVal cmd As ADODB.Command, ByVal valor As String)
        cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(valor), 1), valor))
    End Sub

    ''' <summary>
    ''' Returns id followed by the ids of every collaborator whose idPago equals id, separated by
    ''' commas. For id 7 with collaborators 12 and 15 it gives "7,12,15"; with none it gives "7".
    ''' </summary>
    Function Sacar_Colaboradores_Cobro(ByVal id As Integer) As String

        Dim auxColaboradoresCobro As String
        Dim rs As ADODB.Recordset

        auxColaboradoresCobro = Trim(id)
        sql = "SELECT * FROM Agencia_Colaboradores"
        sql = sql & " WHERE idPago = " & Trim(id)
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        Do While rs.EOF = False
            auxColaboradoresCobro = auxColaboradoresCobro & "," & Trim(rs.Fields("idColaborador").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        Sacar_Colaboradores_Cobro = auxColaboradoresCobro

    End Function


    ''' <summary>
    ''' Rebuilds the date-type choices and the visible edit groups for the chosen mode. Setting
    ''' cbTiposFAC.SelectedIndex to 0 raises its handler, which refills cb_opcion and so starts a
    ''' new search.
    ''' </summary>
    Private Sub cbFacturacion_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbFacturacion.SelectedIndexChanged

        If cbFacturacion.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' *****************************
        ' combo de Opciones de Colaboradores y Clientes
        ' *****************************

        cbTiposFAC.Items.Clear()

        ' Client modes offer only the service date (indice 2), and the combo is disabled below so
        ' it cannot be changed. Collaborator modes also offer the payment month (indice 1).
        Select Case cbFacturacion.SelectedItem.indice
            Case 1, 3
                cbTiposFAC.Items.Add(New addLista("Fecha de Servicio", 2, 0))
            Case 2, 4
                cbTiposFAC.Items.Add(New addLista("Fecha de Pago", 1, 0))
                cbTiposFAC.Items.Add(New addLista("Fecha de Servicio", 2, 0))

        End Select
        cbTiposFAC.SelectedIndex = 0

        ' *********************************
        ' Activar SERVICIO / KILOMETROS
        ' *********************************
        Select Case cbFacturacion.SelectedItem.indice
            ' Mode 1 edits only the service billing group. Mode 3 edits only the price group.
            ' Modes 2 and 4 also edit kilometres and the payment month.
            Case 1
                GroupBoxSER.Visible = True
                GroupBoxKM.Visible = False
                GroupBoxPRE.Visible = False

                lbl_PagarCobrar.Text = "¿Cobrar Servicio?"
                lbl_FechaPago.Visible = False
                txt_FechaPago.Visible = False
                cbTiposFAC.Enabled = False

            Case 3
                GroupBoxSER.Visible = False
                GroupBoxKM.Visible = False
                GroupBoxPRE.Visible = True

                lbl_PagarCobrar.Text = "¿Cobrar Servicio?"
                lbl_FechaPago.Visible = False
                txt_FechaPago.Visible = False
                cbTiposFAC.Enabled = False

            Case 2, 4
                GroupBoxSER.Visible = True
                GroupBoxKM.Visible = True
                GroupBoxPRE.Visible = False

                lbl_PagarCobrar.Text = "¿Pagar Servicio?"
                lbl_FechaPago.Visible = True
                txt_FechaPago.Visible = True
                cbTiposFAC.Enabled = True
        End Select

    End Sub

    Private Sub cbFacturacion_Click(sender As System.Object, e As System.EventArgs) Handles cbFacturacion.Click
    End Sub

    Private Sub cbTiposFAC_Click(sender As System.Object, e As System.EventArgs) Handles cbTiposFAC.Click
    End Sub

    ''' <summary>
    ''' Refills cb_opcion with option 1 (only those with services) and option 2 (all), labelled for
    ''' the mode. Selecting index 0 raises cb_opcion_SelectedIndexChanged and so runs a search.
    ''' </summary>
    Private Sub cbTiposFAC_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbTiposFAC.SelectedIndexChanged

        cb_opcion.Items.Clear()

        ' cb_opcion is cleared before this guard, so with no mode chosen it stays empty.
        If (cbFacturacion.SelectedIndex < 0) Then
            Exit Sub
        End If

        Select Case cbFacturacion.SelectedItem.indice
            Case 1, 3
                cb_opcion.Items.Add(New addLista("Clientes con Servicios", 1, 0))
                cb_opcion.Items.Add(New addLista("Todos los clientes", 2, 0))
            Case 2, 4
                cb_opcion.Items.Add(New addLista("Colaboradores con Servicios", 1, 0))
                cb_opcion.Items.Add(New addLista("Todos los Colaboradores", 2, 0))

        End Select
        cb_opcion.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Both guards skip the events raised while the combos are cleared and refilled. A search
    ''' starts only once a mode and a date type are both chosen.
    ''' </summary>
    Private Sub cb_opcion_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_opcion.SelectedIndexChanged
        If cbFacturacion.SelectedIndex < 0 Then Exit Sub
        If cbTiposFAC.SelectedIndex < 0 Then Exit Sub

        Sacar_Pagos_Cobros()

    End Sub

    Public Sub Limpiar_Campos()

        Limpiar_Campos_Formulario(Me)

    End Sub

    ''' <summary>
    ''' Validates the edit fields for the current mode and calls the matching update. Modes 2 and 4
    ''' share the collaborator update.
    ''' </summary>
    Private Sub btnModificar_Click(sender As System.Object, e As System.EventArgs) Handles btnModificar.Click

        If Not Chequear_Datos_Entrada_Modificados() Then
            Exit Sub
        End If

        Select Case cbFacturacion.SelectedItem.indice
            ' ***************************************
            ' Facturación a Clientes
            ' ***************************************
            Case 1
                Actualizar_Servicios_Cliente()

                ' ***************************************
                ' Facturación a Clientes (telefónico)
                ' ***************************************
            Case 3
                Actualizar_Servicios_Cliente_telefonico()

            Case 2, 4

                Actualizar_Servicios_Colaborador()

        End Select

    End Sub

    ''' <summary>
    ''' Returns True when the mode's required fields are valid. Modes 1, 2 and 4 check the SI/NO
    ''' combo, a numeric service price, an MM-YYYY payment month, numeric kilometres, numeric
    ''' expenses and the kilometre combo. Mode 3 checks only the price type and a numeric client
    ''' price.
    ''' </summary>
    Function Chequear_Datos_Entrada_Modificados() As Boolean

        Chequear_Datos_Entrada_Modificados = False

        '****************
        ' controles
        '****************
        Select Case cbFacturacion.SelectedItem.indice

            Case 1, 2, 4
                If Trim(cb_PagarCobrar.Text) = "" Then
                    MsgBox("DEBE DE INDICAR SI SE COBRA EL SERVICIO", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If

                If Not IsNumeric(txt_PrecioServicio.Text) Then
                    MsgBox("EL IMPORTE DEL SERVICIO DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                    txt_PrecioServicio.Focus()
                    Exit Function
                End If

                ' In mode 1 this box is hidden but still checked. dgvDet_CellClick fills it from
                ' detail column 5.
                If Not Fecha_Correcta(False, "MES-AÑO PAGO", txt_FechaPago.Text, "MA", 7, "-", True) Then
                    txt_FechaPago.Focus()
                    Exit Function
                End If

                ' An empty kilometre box becomes "0" so it passes the numeric check. Setting it
                ' also clears txt_Gastos through txt_Km_TextChanged.
                If Trim(txt_Km.Text) = "" Then
                    txt_Km.Text = "0"
                End If
                If Not IsNumeric(txt_Km.Text) Then
                    MsgBox("LOS KILÓMETROS DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                    txt_Km.Focus()
                    Exit Function
                End If

                ' txt_Gastos gets no default, so an empty expense box is refused here.
                If Not IsNumeric(txt_Gastos.Text) Then
                    MsgBox("EL IMPORTE DE GASTOS DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                    txt_Gastos.Focus()
                    Exit Function
                End If

                If Trim(cb_PagarKm.Text) = "" Then
                    MsgBox("DEBE DE INDICAR SI SE PAGAN LOS GASTOS", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
                '******************************************
                ' FACTURACION TELEFONICAMENTE
                '******************************************
            Case 3

                If Trim(cb_idTipoPrecio.Text) = "" Then
                    MsgBox("DEBE DE INDICAR EL TIPO DE PRECIO", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If

                If Not IsNumeric(txt_PrecioCli.Text) Then
                    MsgBox("EL IMPORTE DEL SERVICIO DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                    txt_PrecioCli.Focus()
                    Exit Function
                End If

        End Select
        Chequear_Datos_Entrada_Modificados = True
    End Function

    ''' <summary>
    ''' Writes chkCobrar, PrecioCli and Observaciones through bdMySQLWriter to the client's state-7
    ''' planning rows that match the selected Fecha, nbLoc, nbVis and siglasProducto. siglasProducto
    ''' is both set and matched from txt_idServicio, so the product code is unchanged. The detail
    ''' grid is then reloaded for the client row in iRowItem.
    ''' </summary>
    Sub Actualizar_Servicios_Cliente()
        Dim cmd As ADODB.Command

        sql = "UPDATE Agencia_Planificacion"
        sql = sql & " SET siglasProducto = ?"
        sql = sql & ", Observaciones = ?"
        sql = sql & ", chkCobrar = " & Trim(cb_PagarCobrar.SelectedItem.indice)
        ' A decimal comma becomes a dot so the number is valid in the SQL text: "12,50" is sent as
        ' 12.50.
        sql = sql & ", PrecioCli = " & Replace(Trim(txt_PrecioServicio.Text), ",", ".")

        sql = sql & " WHERE idCliente = " & Trim(txt_id.Text)
        sql = sql & "   AND Fecha = ?"
        sql = sql & "   AND nbLoc = ?"
        sql = sql & "   AND nbVis = ?"
        sql = sql & "   AND siglasProducto = ?"
        sql = sql & "   AND idEstado = 7"

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQLWriter
        cmd.CommandText = sql
        ' Six parameters in placeholder order: SET siglasProducto and Observaciones, then WHERE
        ' Fecha (turned from the D-M-A display back to the stored AMD form), nbLoc, nbVis and
        ' siglasProducto.
        Agregar_Parametro(cmd, Trim(txt_idServicio.Text))
        Agregar_Parametro(cmd, Trim(txt_Obser.Text))
        Agregar_Parametro(cmd, Formatear_Fechas(txt_Fecha.Text, "D-M-A", "AMD"))
        Agregar_Parametro(cmd, Trim(txt_nbLoc.Text))
        Agregar_Parametro(cmd, Trim(txt_nbVis.Text))
        Agregar_Parametro(cmd, Trim(txt_idServicio.Text))
        cmd.Execute()

        Limpiar_Campos_Formulario(Me)
        Mostrar_Datos_Cliente()
    End Sub

    ''' <summary>
    ''' Uses the same keys as Actualizar_Servicios_Cliente, but sets idTipoPrecioCli and PrecioCli
    ''' from the price group. Observaciones and chkCobrar are left unchanged. It appends five
    ''' parameters in placeholder order and then reloads the detail.
    ''' </summary>
    Sub Actualizar_Servicios_Cliente_telefonico()
        Dim cmd As ADODB.Command

        sql = "UPDATE Agencia_Planificacion"
        sql = sql & " SET siglasProducto = ?"
        sql = sql & ", idTipoPrecioCli = " & Trim(cb_idTipoPrecio.SelectedItem.indice)
        sql = sql & ", PrecioCli = " & Replace(Trim(txt_PrecioCli.Text), ",", ".")

        sql = sql & " WHERE idCliente = " & Trim(txt_id.Text)
        sql = sql & "   AND Fecha = ?"
        sql = sql & "   AND nbLoc = ?"
        sql = sql & "   AND nbVis = ?"
        sql = sql & "   AND siglasProducto = ?"
        sql = sql & "   AND idEstado = 7"

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQLWriter
        cmd.CommandText = sql
        Agregar_Parametro(cmd, Trim(txt_idServicio.Text))
        Agregar_Parametro(cmd, Formatear_Fechas(txt_Fecha.Text, "D-M-A", "AMD"))
        Agregar_Parametro(cmd, Trim(txt_nbLoc.Text))
        Agregar_Parametro(cmd, Trim(txt_nbVis.Text))
        Agregar_Parametro(cmd, Trim(txt_idServicio.Text))
        cmd.Execute()

        Limpiar_Campos_Formulario(Me)
        Mostrar_Datos_Cliente()
    End Sub

    ''' <summary>
    ''' Checks that the kilometre flag agrees with the expense amount. It then updates product type,
    ''' Observaciones, chkPagar, PrecioColab, FechaPago, chkPagarKm, Km and ImporteKm on the
    ''' collaborator's state-7 rows. The rows must match the selected Fecha, nbLoc, nbVis and type
    ''' and lie in the current range. The detail grid is then reloaded.
    ''' </summary>
    Sub Actualizar_Servicios_Colaborador()

        Dim aux As String
        Dim cmd As ADODB.Command

        aux = Trim(txt_Gastos.Text)
        ' A zero or empty amount with "SI" is refused, and any other amount with "NO" is refused.
        ' A saved row therefore either pays kilometres with an amount or pays none with a zero
        ' amount.
        Select Case aux
            Case "", "0", "0,00", "0.00"
                If cb_PagarKm.SelectedItem.indice = 1 Then
                    MsgBox("SI SE PAGAN LOS KILÓMETROS, PONER Nº de Kilómetros y/o el Importe", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Case Else
                If cb_PagarKm.SelectedItem.indice = 0 Then
                    MsgBox("SI NO SE PAGAN LOS KILÓMETROS, PONER Nº de Kilómetros y su Importe a 0 ", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
        End Select

        sql = "UPDATE Agencia_Planificacion"
        sql = sql & " SET idTipoProducto = " & Trim(txt_idServicio.Text)
        sql = sql & ", Observaciones = ?"
        sql = sql & ", chkPagar = " & Trim(cb_PagarCobrar.SelectedItem.indice)
        sql = sql & ", PrecioColab = " & Replace(Trim(txt_PrecioServicio.Text), ",", ".")
        ' "MM-YYYY" becomes "YYYYMM", the layout Mostrar_Datos_Colaborador reads FechaPago back
        ' in.
        sql = sql & ", FechaPago = '" & Mid(txt_FechaPago.Text, 4, 4) & Mid(txt_FechaPago.Text, 1, 2) & "'"
        sql = sql & ", chkPagarKm = " & Trim(cb_PagarKm.SelectedItem.indice)
        sql = sql & ", Km = " & Replace(Trim(txt_Km.Text), ",", ".")
        sql = sql & ", ImporteKm = " & Replace(Trim(txt_Gastos.Text), ",", ".")

        sql = sql & " WHERE idColaborador = " & Trim(txt_id.Text)
        sql = sql & "   AND Fecha = ?"
        sql = sql & "   AND nbLoc = ?"
        sql = sql & "   AND nbVis = ?"
        sql = sql & "   AND idTipoProducto = " & Trim(txt_idServicio.Text)
        ' Repeats the list's date filter so only rows inside the range being viewed change. In
        ' payment-month mode the match uses the FechaPago stored before this update.
        Select Case cbTiposFAC.SelectedItem.indice
            Case 1
                sql = sql & " AND FechaPago BETWEEN '" & Mid(sDesdeINC, 1, 6) & "' AND '" & Mid(sHastaINC, 1, 6) & "'"
            Case 2
                sql = sql & " AND Fecha BETWEEN '" & sDesdeINC & "' AND '" & sHastaINC & "'"
        End Select
        sql = sql & "   AND idEstado = 7"

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQLWriter
        cmd.CommandText = sql
        ' Only four placeholders remain because the type and the id are put into the SQL text.
        ' Parameters follow the text order: Observaciones, then Fecha in AMD form, nbLoc, nbVis.
        Agregar_Parametro(cmd, Trim(txt_Obser.Text))
        Agregar_Parametro(cmd, Formatear_Fechas(txt_Fecha.Text, "D-M-A", "AMD"))
        Agregar_Parametro(cmd, Trim(txt_nbLoc.Text))
        Agregar_Parametro(cmd, Trim(txt_nbVis.Text))
        cmd.Execute()

        Limpiar_Campos_Formulario(Me)
        Mostrar_Datos_Colaborador()
    End Sub

    Private Sub txt_Km_LostFocus(sender As System.Object, e As System.EventArgs) Handles txt_Km.LostFocus

    End Sub

    ''' <summary>
    ''' Keeps txt_Gastos in step with txt_Km at 0.17 per kilometre, written with a dot decimal: 120
    ''' km gives 20.4. Empty, "0" or non-numeric kilometres clear the amount, and
    ''' Chequear_Datos_Entrada_Modificados then refuses an empty amount as non-numeric.
    ''' </summary>
    Private Sub txt_Km_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_Km.TextChanged

        If Trim(txt_Km.Text) = "" Or Trim(txt_Km.Text) = "0" Then
            txt_Gastos.Text = ""
        ElseIf IsNumeric(txt_Km.Text) Then
            Dim totalKm As Decimal = CDbl(Trim(txt_Km.Text)) * 0.17
            txt_Gastos.Text = Replace(Trim(totalKm), ",", ".")
        Else
            txt_Gastos.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Colours the name red on rows whose column 2 has a payee name, meaning collaborators paid
    ''' through another one. Client rows never fill column 2 and so keep the default colour.
    ''' </summary>
    Private Sub dgvFac_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvFac.CellFormatting

        If Trim(dgvFac.Item(2, e.RowIndex).Value) <> "" Then
            dgvFac.Item(0, e.RowIndex).Style.ForeColor = Color.Red
        End If

    End Sub

End Class
