' Shows either news items or OnMobile message sends in the single grid dgvNOT, choosing between
' them by the shared iProcedencia value read at Load and in each event. In news mode, Load fills
' the sport and language combos, each change of either rebuilds the date combo cbFec through
' Sacar_Fechas_Noticias, and Buscar runs Sacar_Noticias with all three filters. In OnMobile mode,
' cbIdm holds send states, cbFec holds country codes, and the date picker DTP1 takes the sport
' combo's place; Buscar passes the picker's date text to Sacar_MensajesOnMobile. Clicking a news
' row copies that record into the shared strNoticia, opens frmNoticias modally and then reloads
' the grid. Every query shares the module-level sql string, the recordsets rsNot and rsSec, and
' the connection bdMySQL.
Imports ADODB

Public Class frmConsulta

    Private Sub frmConsulta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' alinea con el formulario del menú
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        'CABECERAS DEL GRID
        Select Case iProcedencia

            ' In OnMobile mode cbIdm is reused for the send state: indice 1 is sent, 0 is not sent
            ' and 2 is cancelled or failed. This value is compared directly with the enviado
            ' column.
            Case FORMATO_CONSULTA_ONMOBILE ' onmobile
                Me.Text = "Consulta envios de los mensajes Onmobile"
                Call Sacar_Cabeceras_Datagrid_MensajesOnmobile(dgvNOT)

                ' carga combo estado envio 
                cbIdm.Items.Clear()
                cbIdm.Items.Add(New ELista("Enviados", 1, ""))
                cbIdm.Items.Add(New ELista("No Enviados", 0, ""))
                cbIdm.Items.Add(New ELista("Cancelados/Error envio", 2, ""))

                DTP1.Visible = True

                ' The picker gets the sport combo's position and width, so it sits where the sport
                ' filter appears in news mode.
                DTP1.Width = cbDeportes.Width
                DTP1.Left = cbDeportes.Left
                DTP1.Top = cbDeportes.Top

                cbFec.Items.Clear()
                ' The -99 entry means no country filter. Each country entry carries its code in
                ' the third argument, which Sacar_MensajesOnMobile matches against the end of
                ' home_team_short.
                cbFec.Items.Add(New ELista("[TODOS]", -99, ""))
                cbFec.Items.Add(New ELista("ARGENTINA", 0, "ARG"))
                cbFec.Items.Add(New ELista("COLOMBIA", 0, "COL"))
                cbFec.Items.Add(New ELista("MEXICO", 0, "MEX"))
                cbFec.Items.Add(New ELista("PERU", 0, "PER"))
                cbFec.Items.Add(New ELista("URUGUAY", 0, "URU"))
                cbFec.Items.Add(New ELista("VENEZUELA", 0, "VEN"))

            Case Else
                DTP1.Visible = False
                Call Sacar_Cabeceras_Datagrid_Noticias(dgvNOT)
                cbDeportes.Items.Clear()
                ' The -99 entry is the "all sports" sentinel, and Cargar_Deportes appends the real
                ' sports after it. Setting SelectedIndex to 0 raises
                ' cbDeportes_SelectedIndexChanged, so the date combo is already built once before
                ' the language combo is filled.
                cbDeportes.Items.Add(New ELista("[TODOS LOS DEPORTES]", -99, ""))
                Call Cargar_Deportes(Nothing, cbDeportes, "C")
                cbDeportes.SelectedIndex = 0

                cbIdm.Items.Clear()
                cbIdm.Items.Add(New ELista("[TODOS LOS IDIOMAS]", -99, ""))
                ' Entries 0 through UBound-1 of strIdiomas are added. For an upper bound of 5,
                ' that is entries 0 to 4.
                For s As Short = 0 To UBound(strIdiomas) - 1
                    cbIdm.Items.Add(New ELista(strIdiomas(s).Idioma, strIdiomas(s).idIdioma, ""))
                Next s
                ' Selecting index 0 raises cbIdm_SelectedIndexChanged, which rebuilds the date
                ' list a second time, now with both the sport and language combos set.
                cbIdm.SelectedIndex = 0


        End Select

    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click

        Dim s As String
        Select Case iProcedencia
            Case FORMATO_CONSULTA_ONMOBILE ' onmobile
                ' The first ten characters of the picker's text form the date part in a culture
                ' whose short date has ten characters. That text becomes a LIKE prefix on
                ' hora_envio.
                s = Mid(DTP1.Value.ToString, 1, 10)
                Me.Cursor = Cursors.WaitCursor
                Call Sacar_MensajesOnMobile(s)
                Me.Cursor = Cursors.Default

            Case Else

                ' News mode needs a selection in cbFec; the "[TODAS LAS FECHAS]" entry at index 0
                ' counts as one. The other two combos already hold index 0 from Load.
                If cbFec.SelectedIndex < 0 Then
                    MsgBox("DEBE INDICAR LA FECHA DE LA NOTICIA", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                Call Sacar_Noticias()
                Me.Cursor = Cursors.Default

        End Select

    End Sub

    ''' <summary>
    ''' Builds a query on Noticias from the three combos, where a -99 indice skips its filter. Each
    ''' result row goes into T_LINEA and then into a new grid row, with a separate lookup of the
    ''' section name for every row.
    ''' </summary>
    Sub Sacar_Noticias()

        Dim sFecha As String
        Dim sCad As String

        ' Column 0 is the news body with NULL turned into an empty string, and it is read by
        ' position further down.
        sql = "SELECT ifnull(Noticia, '')"
        sql &= ", idNoticia"
        sql &= ", idSeccion"
        sql &= ", idAccion"
        sql &= ", idRevision"
        sql &= ", Titulo"
        sql &= ", SubTitulo"
        sql &= ", Prioridad"
        sql &= ", FechaCreacion"
        sql &= ", HoraCreacion"
        sql &= ", FechaRevision"
        sql &= ", HoraRevision"
        sql &= ", idDeporte"
        sql &= ", idCompe"
        sql &= ", TipoProtagonista"
        sql &= ", usrAlta"
        sql &= ", usrModif"
        sql &= ", usrBaja"
        sql &= ", idIdioma"

        sql &= " FROM Noticias"

        ' The date entry's indice holds the stored FechaCreacion text, so it passes the >= 0 test,
        ' while the all-dates entry holds -99 and adds no filter.
        If cbFec.Items(cbFec.SelectedIndex).indice >= 0 Then
            sql = sql + " WHERE FechaCreacion = " + Chr(34) + cbFec.Items(cbFec.SelectedIndex).indice + Chr(34)
        End If

        If cbIdm.Items(cbIdm.SelectedIndex).indice >= 0 Then

            ' The first active filter adds WHERE and every later one adds AND. For example, with
            ' all languages, one date chosen and sport 3, the tail becomes WHERE FechaCreacion =
            ' "..." AND idDeporte = 3.
            If InStr(sql, " WHERE ") = 0 Then
                sql &= " WHERE "
            Else
                sql &= " AND "
            End If

            sql = sql & " idIdioma = " & Trim(cbIdm.Items(cbIdm.SelectedIndex).indice)

        End If

        If cbDeportes.Items(cbDeportes.SelectedIndex).indice >= 0 Then

            If InStr(sql, " WHERE ") = 0 Then
                sql &= " WHERE "
            Else
                sql &= " AND "
            End If

            sql = sql & " idDeporte = " & Trim(cbDeportes.Items(cbDeportes.SelectedIndex).indice)

        End If

        sql &= " ORDER BY FechaCreacion DESC, HoraCreacion DESC"

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL)

        'DESMARCA EL DATAGRID
        dgvNOT.Rows.Clear()

        While Not rsNot.EOF

            'PRINT RESTO DE CAMPOS DE LA CABECERA
            ReDim T_LINEA(dgvNOT.ColumnCount)

            For s1 As Integer = 0 To dgvNOT.ColumnCount - 1
                T_LINEA(s1) = ""
            Next s1

            ' FechaCreacion is stored as YYYYMMDD text: characters 7-8 are the day, 5-6 the month
            ' and 1-4 the year. They are rearranged into DD-MM-YYYY.
            sFecha = Mid(rsNot.Fields("FechaCreacion").Value, 7, 2) & "-" & Mid(rsNot.Fields("FechaCreacion").Value, 5, 2) & "-" & Mid(rsNot.Fields("FechaCreacion").Value, 1, 4)
            T_LINEA(0) = Trim(sFecha) ' fecha creacion

            T_LINEA(1) = Trim(rsNot.Fields("Titulo").Value)
            T_LINEA(2) = Trim(rsNot.Fields("SubTitulo").Value)

            T_LINEA(7) = Trim(rsNot.Fields(0).Value) ' noticia
            If Not IsDBNull(rsNot.Fields("FechaRevision").Value) Then
                T_LINEA(5) = Trim(rsNot.Fields("FechaRevision").Value)
            End If

            ' llaves internas
            T_LINEA(30) = Trim(rsNot.Fields("idNoticia").Value)
            T_LINEA(31) = Trim(rsNot.Fields("idAccion").Value)

            ' idioma
            If Not IsDBNull(rsNot.Fields("idIdioma").Value) Then
                T_LINEA(6) = Trim(rsNot.Fields("idIdioma").Value)
            Else
                T_LINEA(6) = "0"
            End If

            'LEER SECCION
            sql = "SELECT * FROM Noticias_Secciones"
            sql = sql & " WHERE idSeccion = " & Trim(rsNot.Fields("idSeccion").Value)

            rsSec = New ADODB.Recordset
            rsSec.Open(sql, bdMySQL)

            If Not rsSec.EOF Then
                T_LINEA(3) = Trim(rsSec.Fields("nbSeccion").Value)
            End If

            rsSec.Close()

            dgvNOT.Rows.Add()

            ' valores fijos linea noticias
            sCad = ""

            For sq As Integer = 0 To UBound(T_LINEA) - 1
                dgvNOT.Item(sq, dgvNOT.RowCount - 1).Value = T_LINEA(sq)
            Next sq

            ' An idAccion of 2 marks a cancelled or deleted item. Its title cell turns red, and
            ' CellClick refuses to open it.
            If rsNot.Fields("idAccion").Value = 2 Then ' cancelada/eliminada
                dgvNOT.Item(1, dgvNOT.RowCount - 1).Style.BackColor = Color.Red
            End If

            ' siguiente registro
            rsNot.MoveNext()

        End While


        rsNot.Close()

        dgvNOT.AutoResizeRows()
        ' Clears the selection the grid places on the first row after filling.
        If dgvNOT.RowCount > 0 Then dgvNOT.Rows(0).Selected = False

    End Sub

    ''' <summary>
    ''' Changing cbIdm does nothing in OnMobile mode, because there it holds send states and not
    ''' languages.
    ''' </summary>
    Private Sub cbIdm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIdm.SelectedIndexChanged

        Select Case iProcedencia
            Case FORMATO_CONSULTA_ONMOBILE

            Case Else
                If cbIdm.SelectedIndex < 0 Then Exit Sub
                Call Sacar_Fechas_Noticias()
        End Select

    End Sub

    Private Sub cbDeportes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeportes.SelectedIndexChanged

        ' Index -1 occurs while the combo is being cleared and refilled, so no date rebuild is
        ' attempted then.
        If cbDeportes.SelectedIndex < 0 Then Exit Sub
        Call Sacar_Fechas_Noticias()

    End Sub

    ''' <summary>
    ''' Fills cbFec with the distinct creation dates that match the current language and sport
    ''' filters, newest first, after an "all dates" entry with -99. The grid is emptied first so old
    ''' rows never sit under a changed filter.
    ''' </summary>
    Sub Sacar_Fechas_Noticias()

        Dim s As Short
        Dim itemFECHAhoy As Short
        Dim sFecha As String

        'DESMARCA EL DATAGRID
        dgvNOT.Rows.Clear()

        'FECHAS DE LAS NOTICIAS CON CRITERIO DE BÚSQUEDA

        sql = "SELECT DISTINCT FechaCreacion FROM Noticias"

        If cbIdm.SelectedIndex >= 0 Then
            If cbIdm.Items(cbIdm.SelectedIndex).indice >= 0 Then
                If InStr(sql, " WHERE ") = 0 Then
                    sql &= " WHERE "
                Else
                    sql &= " AND "
                End If

                sql = sql & " idIdioma = " & Trim(cbIdm.Items(cbIdm.SelectedIndex).indice)

            End If

        End If

        If cbDeportes.SelectedIndex >= 0 Then
            If cbDeportes.Items(cbDeportes.SelectedIndex).indice >= 0 Then
                If InStr(sql, " WHERE ") = 0 Then
                    sql &= " WHERE "
                Else
                    sql &= " AND "
                End If
                sql = sql & " idDeporte = " & Trim(cbDeportes.Items(cbDeportes.SelectedIndex).indice)
            End If
        End If

        ' Column 1 is YYYYMMDD text, so a descending sort puts the newest date first.
        sql &= " ORDER BY 1 DESC"

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL)

        s = 0

        itemFECHAhoy = -1

        ' The selection is reset before Clear so that no stale index remains while the list is
        ' rebuilt.
        cbFec.SelectedIndex = -1
        cbFec.Items.Clear()
        cbFec.Items.Add(New ELista("[TODAS LAS FECHAS]", -99, ""))

        While Not rsNot.EOF

            ' s starts at 1 because index 0 holds the all-dates entry, so s is directly the combo
            ' index. If today's date is the third row read, itemFECHAhoy becomes 3.
            s = s + 1
            sFecha = Mid(rsNot.Fields("FechaCreacion").Value, 7, 2) & "-" & Mid(rsNot.Fields("FechaCreacion").Value, 5, 2) & "-" & Mid(rsNot.Fields("FechaCreacion").Value, 1, 4)

            If rsNot.Fields("FechaCreacion").Value = sFechaHoy Then
                itemFECHAhoy = s
            End If

            cbFec.Items.Add(New EListaChar(sFecha, rsNot.Fields("FechaCreacion").Value))

            rsNot.MoveNext()

        End While

        rsNot.Close()

        '! Si hay algun deporte marcado, la primera opción, que
        '! son todas las fechas. Sino la fecha de hoy.
        If ((cbDeportes.SelectedIndex >= 0) And (cbDeportes.Items(cbDeportes.SelectedIndex).indice >= 0)) Then
            cbFec.SelectedIndex = 0
        Else
            If itemFECHAhoy <> -1 Then
                cbFec.SelectedIndex = itemFECHAhoy
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates 51 text columns, since column(50) spans indices 0 to 50, each 70 pixels wide and
    ''' named c0 to c50. Only columns 0-3, 5 and 6 get titles; the rest hold values such as the keys
    ''' in columns 30 and 31.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_Noticias(ByVal dataGrid As DataGridView)
        Dim column(50) As DataGridViewColumn, n As Short

        If dataGrid.ColumnCount > 0 Then
            For n = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" + Trim(n))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        For n = 0 To UBound(column)
            column(n) = New DataGridViewTextBoxColumn
            column(n).Name = "c" & Trim(n)
            column(n).Width = 70
        Next
        dataGrid.Columns.AddRange(column)
        dataGrid.Columns(0).HeaderText = "Fecha"
        dataGrid.Columns(1).HeaderText = "Título"
        dataGrid.Columns(2).HeaderText = "Subtítulo"
        dataGrid.Columns(3).HeaderText = "Sección"
        dataGrid.Columns(5).HeaderText = "Revisión"
        dataGrid.Columns(6).HeaderText = "Idioma"
        dataGrid.Columns(0).Width = 100
        dataGrid.Columns(1).Width = 300
        dataGrid.Columns(2).Width = 300

        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        dataGrid.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True

    End Sub


    ''' <summary>
    ''' In news mode a click on a data row loads that item and opens it for editing. A header click
    ''' gives a row index of -1 and is ignored.
    ''' </summary>
    Private Sub dgvNOT_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNOT.CellClick

        Dim fMantenimiento As Form
        Dim sRow As Short
        Dim sCol As Short

        sRow = e.RowIndex
        sCol = e.ColumnIndex

        Select Case iProcedencia

            Case FORMATO_CONSULTA_ONMOBILE ' onmobile


            Case Else

                If sRow < 0 Then Exit Sub

                ' Column 31 holds idAccion as text, and "2" marks a deleted item.
                If dgvNOT.Item(31, sRow).Value = "2" Then ' cancelada
                    MsgBox("ESTA NOTICIA ESTÁ ELIMINADA" & Chr(13) & Chr(13) & "NO SE PUEDE MODIFICAR", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' A blank idNoticia in column 30 means the row has no key to load.
                If Trim(dgvNOT.Item(30, sRow).Value) = "" Then
                    Exit Sub
                End If

                sql = "SELECT * FROM Noticias"
                sql = sql & " WHERE idNoticia = " & Trim(Trim(dgvNOT.Item(30, sRow).Value))

                rsNot = New ADODB.Recordset
                rsNot.Open(sql, bdMySQL)

                If rsNot.EOF Then
                    MsgBox("ERROR. No encuentra la noticia en la base de datos", MsgBoxStyle.Critical)
                    rsNot.Close()
                    Exit Sub
                End If

                ' METE LAS VARIABLES DE PASO PARA EL FORMULARIO DE DETALLE

                strNoticia.idNot = rsNot.Fields("idNoticia").Value
                strNoticia.idSec = rsNot.Fields("idSeccion").Value
                strNoticia.idDep = rsNot.Fields("idDeporte").Value
                strNoticia.idCom = rsNot.Fields("idCompe").Value
                strNoticia.tProt = rsNot.Fields("TipoProtagonista").Value
                strNoticia.Titu = rsNot.Fields("Titulo").Value
                strNoticia.Subt = rsNot.Fields("SubTitulo").Value
                strNoticia.Noti = rsNot.Fields("Noticia").Value
                If Not IsDBNull(rsNot.Fields("idIdioma").Value) Then
                    strNoticia.idIdm = rsNot.Fields("idIdioma").Value
                Else
                    strNoticia.idIdm = 0
                End If

                rsNot.Close()

                fMantenimiento = New frmNoticias

                ' The shared mode value is set before the dialog opens. Nothing here restores it
                ' after the dialog closes.
                iProcedencia = PROCEDENCIA_MODIF
                fMantenimiento.ShowDialog()
                fMantenimiento = Nothing

                ' se actualizan las noticias
                Call Sacar_Noticias()

        End Select

    End Sub

    Public Sub Sacar_Cabeceras_Datagrid_MensajesOnmobile(ByVal dataGrid As DataGridView)

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' Setting ColumnCount to 5 creates the five columns. Their order must match the cell order
        ' built in Sacar_MensajesOnMobile.
        dataGrid.ColumnCount = 5
        dataGrid.Columns(0).HeaderText = "Enviado"
        dataGrid.Columns(1).HeaderText = "Fecha-Hora Envio"
        dataGrid.Columns(2).HeaderText = "Filtro-Pais"
        dataGrid.Columns(3).HeaderText = "Texto Mensaje"
        dataGrid.Columns(4).HeaderText = "game-id"

        dataGrid.Columns(0).Width = 60
        dataGrid.Columns(1).Width = 130
        dataGrid.Columns(2).Width = 130
        dataGrid.Columns(3).Width = 1000
        dataGrid.Columns(4).Width = 150

    End Sub

    ''' <summary>
    ''' Builds a date list for OnMobile messages with the given send state, using the same selection
    ''' rule as Sacar_Fechas_Noticias.
    ''' </summary>
    Sub Sacar_Fechas_MensajesOnMobile(ByVal iEnvio As Short)

        Dim s As Short
        Dim itemFECHAhoy As Short
        Dim sFecha As String

        'FECHAS DE LAS NOTICIAS CON CRITERIO DE BÚSQUEDA

        sql = "SELECT DISTINCT hora_envio FROM Onmobile_Mensajes WHERE Enviado = " & Trim(iEnvio)

        If cbIdm.SelectedIndex >= 0 Then
            If cbIdm.Items(cbIdm.SelectedIndex).indice >= 0 Then
                If InStr(sql, " WHERE ") = 0 Then
                    sql &= " WHERE "
                Else
                    sql &= " AND "
                End If

                sql = sql & " idIdioma = " & Trim(cbIdm.Items(cbIdm.SelectedIndex).indice)

            End If

        End If

        If cbDeportes.SelectedIndex >= 0 Then
            If cbDeportes.Items(cbDeportes.SelectedIndex).indice >= 0 Then
                If InStr(sql, " WHERE ") = 0 Then
                    sql &= " WHERE "
                Else
                    sql &= " AND "
                End If
                sql = sql & " idDeporte = " & Trim(cbDeportes.Items(cbDeportes.SelectedIndex).indice)
            End If
        End If

        sql &= " ORDER BY 1 DESC"

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL)

        s = 0

        itemFECHAhoy = -1

        cbFec.SelectedIndex = -1
        cbFec.Items.Clear()
        cbFec.Items.Add(New ELista("[TODAS LAS FECHAS]", -99, ""))

        While Not rsNot.EOF

            ' As in the news list, s is the combo index because index 0 is the all-dates entry.
            s = s + 1
            sFecha = Mid(rsNot.Fields("hora_envio").Value, 7, 2) & "-" & Mid(rsNot.Fields("FechaCreacion").Value, 5, 2) & "-" & Mid(rsNot.Fields("FechaCreacion").Value, 1, 4)

            If rsNot.Fields("FechaCreacion").Value = sFechaHoy Then
                itemFECHAhoy = s
            End If

            cbFec.Items.Add(New EListaChar(sFecha, rsNot.Fields("FechaCreacion").Value))

            rsNot.MoveNext()

        End While

        rsNot.Close()

        '! Si hay algun deporte marcado, la primera opción, que
        '! son todas las fechas. Sino la fecha de hoy.
        If ((cbDeportes.SelectedIndex >= 0) And _
          (cbDeportes.Items(cbDeportes.SelectedIndex).indice >= 0)) Then
            cbFec.SelectedIndex = 0
        Else
            If itemFECHAhoy <> -1 Then
                cbFec.SelectedIndex = itemFECHAhoy
            End If
        End If


    End Sub

    ''' <summary>
    ''' Lists OnMobile messages newest first. szFecha is a prefix of hora_envio, cbIdm gives the
    ''' send state, and cbFec gives a country suffix; an empty szFecha or a -99 country adds no
    ''' filter.
    ''' </summary>
    Public Sub Sacar_MensajesOnMobile(ByVal szFecha As String)

        Dim Cell As DataGridViewCell
        Dim Fila As DataGridViewRow
        Dim s As String

        sql = "SELECT comment"
        sql &= ", game_id"
        sql &= ", hora_envio"
        sql &= ", home_team_short"
        sql &= ", enviado"

        sql &= " FROM Onmobile_Mensajes"

        If szFecha <> "" Then
            sql &= " WHERE hora_envio LIKE '" & szFecha & "%'"
        End If

        ' The send-state filter has no sentinel: any selected entry filters, and with no selection
        ' all states are listed.
        If cbIdm.SelectedIndex >= 0 Then

            If InStr(sql, " WHERE ") = 0 Then
                sql &= " WHERE "
            Else
                sql &= " AND "
            End If

            sql = sql & " enviado = " & Trim(cbIdm.SelectedItem.indice)

        End If

        If cbFec.SelectedIndex >= 0 Then
            If cbFec.SelectedItem.indice <> -99 Then
                If InStr(sql, " WHERE ") = 0 Then
                    sql &= " WHERE "
                Else
                    sql &= " AND "
                End If

                ' A leading % makes this a suffix match, so the code ARG matches any
                ' home_team_short that ends in ARG.
                sql = sql & " home_team_short  LIKE '%" & Trim(cbFec.SelectedItem.indicealfa) & "'"

            End If
        End If

        sql &= " ORDER BY hora_envio DESC"

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL)

        'DESMARCA EL DATAGRID
        dgvNOT.Rows.Clear()

        While Not rsNot.EOF

            ' Each row is built cell by cell in header order: state, time, country, text and game
            ' id.
            Fila = New DataGridViewRow

            Cell = New DataGridViewTextBoxCell

            ' enviado
            s = ""
            ' A value of 0 shows NO, 1 shows SI, and any other value shows NO-CANCELADO.
            Select Case rsNot.Fields("enviado").Value

                Case 0
                    s = "NO"

                Case 1
                    s = "SI"

                Case Else
                    s = "NO-CANCELADO"

            End Select

            Cell.Value = s

            Fila.Cells.Add(Cell)


            ' fecha - hora
            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(rsNot.Fields("hora_envio").Value)
            Fila.Cells.Add(Cell)

            ' filtro o pais
            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(rsNot.Fields("home_team_short").Value)
            Fila.Cells.Add(Cell)

            ' texto mensaje
            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(rsNot.Fields("comment").Value)
            Fila.Cells.Add(Cell)

            ' game-id
            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(rsNot.Fields("game_id").Value)
            Fila.Cells.Add(Cell)

            dgvNOT.Rows.Add(Fila)
            rsNot.MoveNext()

        End While

        rsNot.Close()
        rsNot = Nothing

    End Sub

End Class
