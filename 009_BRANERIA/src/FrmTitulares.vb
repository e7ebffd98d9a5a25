''' <summary>
''' Keeps headline or last-hour entries, stored as rows of the Noticias table, for one competition,
''' with section 7001 or 7002 picked by iProcedencia. Load fills the combos and sets the grid's
''' column indexes, and the first Paint selects today's date, which reloads the grid through
''' cbFec_SelectedIndexChanged and Sacar_Titulares. Clicking a grid row copies its values into the
''' edit fields and shows the modify and delete buttons; the row's id is then read through iRowSel.
''' Add, modify and delete write through the shared odbcMysql connection, then rebuild the XML for
''' each configured language and reload the grid.
''' </summary>
Public Class FrmTitulares
    ''' <summary>
    ''' Index of the highlighted grid row, or -1 when none is highlighted; modify and delete read
    ''' the idNoticia of this row, so it must point at a loaded row when they run.
    ''' </summary>
    Dim iRowSel As Integer
    ''' <summary>
    ''' Set on the first Paint so the date preselection runs only once.
    ''' </summary>
    Dim bActivate As Boolean

    ''' <summary>
    ''' Tab (9) and Enter (13) become 0 and are marked handled, so they never reach the text; every
    ''' other key passes through unchanged.
    ''' </summary>
    Private Sub txtTitular_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTitular.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 9 Then KeyAscii = 0 : GoTo salir ''TAB
        If KeyAscii = 13 Then KeyAscii = 0 : GoTo salir '' INTRO
salir:
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Setup order: the combos are filled first, then the buttons are set for add mode, then the
    ''' transmitter and language are preselected, and the grid columns are defined last; no date is
    ''' selected here, so the grid loads on the first Paint.
    ''' </summary>
    Private Sub FrmTitulares_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        bActivate = False
        Call Cargar_Deportes_Olimpiada(Nothing, cbDep, "C", iCodCampeonato, "")
        ' Appended after the sports list with index -1, so an entry can be saved without a
        ' specific sport; idDeporte is then stored as -1 and Titulo as "<< Varios >>".
        cbDep.Items.Add(New EListaIntChar("<< Varios >>", -1, ""))
        Call Cargar_Titulares_Categorias(Nothing, cbCat, "C")

        Dim r As Integer
        ' Headlines show GroupBox2 and GroupBox7; last-hour hides them and retitles the form and
        ' the two group boxes.
        Select Case iProcedencia
            Case PROCEDENCIA_TITULAR ''ppal
                Me.GroupBox2.Visible = True
                Me.GroupBox7.Visible = True
            Case PROCEDENCIA_AHORA
                Text = "ÚLTIMA HORA"
                Me.GroupBox1.Text = "Última hora (max. 100 incluido blancos)"
                Me.GroupBox4.Text = "Última hora"
                Me.GroupBox2.Visible = False
                Me.GroupBox7.Visible = False

        End Select

        iOpcionCal = 1
        ' Modify sits exactly over Add; Activar_Desactivar_Botones shows only one of the two at a
        ' time.
        Me.btnModificar.Top = btnAñadir.Top
        btnModificar.Left = btnAñadir.Left
        cbFec.Items.Clear()
        Call Cargar_Fechas_Todas(cbFec)
        cbTipo.Items.Clear()
        cbTipo.Items.Add(New ELista("Texto", 0))
        cbTipo.SelectedIndex = 0

        Call Activar_Desactivar_Botones()

        ' Users at level 99 get the entry whose indice equals this Maquina, and everyone else gets
        ' the REMOTO entry; each selection fires cbTra_SelectedIndexChanged, which sets
        ' Unidad_OnLine.
        Call Sacar_Maquinas_Transmisor(cbTra)
        For r = 0 To cbTra.Items.Count - 1
            If Nivel_Usuario = 99 Then
                If UCase(cbTra.Items(r).indice) = UCase(Maquina) Then
                    cbTra.SelectedIndex = r
                    Exit For
                End If
            Else
                If UCase(cbTra.Items(r).indice) = "REMOTO" Then
                    cbTra.SelectedIndex = r
                    Exit For
                End If
            End If
        Next

        Call CargarIdiomas(Nothing, cbIdioma, "C")
        ' Selects the language whose indice is 0; with no Exit For, the last match wins if there
        ' are several.
        For r = 0 To cbIdioma.Items.Count - 1
            If cbIdioma.Items(r).indice = 0 Then
                cbIdioma.SelectedIndex = r
            End If
        Next

        iRowActual = -1
        Call SacarCabecerarDG()

        Call CargarXMLsIdioma(0)
    End Sub

    ''' <summary>
    ''' The date is chosen here rather than in Load; setting SelectedIndex fires
    ''' cbFec_SelectedIndexChanged, which clears the fields and loads the grid. If sFechaHoy is not
    ''' in the list, nothing is selected and the grid stays empty.
    ''' </summary>
    Private Sub FrmTitulares_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivate = False Then
            Dim r As Integer
            bActivate = True
            For r = 0 To cbFec.Items.Count - 1
                If cbFec.Items(r).INDICE = sFechaHoy Then
                    cbFec.SelectedIndex = r
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Inserts one new entry after validation. Columns are reused: Prioridad holds the type (0 is
    ''' Texto), idAccion holds the category, HoraRevision holds the Spanish flag, FechaRevision
    ''' holds the medal flag, and idRevision starts at 0. Sacar_Titulares reads the row back with
    ''' this same mapping.
    ''' </summary>
    Private Sub btnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAñadir.Click
        Dim sql As String
        Dim mitabla As DataTable
        Dim dataAdapter As Odbc.OdbcDataAdapter
        Dim idProgramacion As Integer = 0
        If Comprobar_Datos_Entrada() = False Then Exit Sub

        sql = ""
        Select Case iProcedencia
            Case PROCEDENCIA_TITULAR
                idProgramacion = 7001
            Case PROCEDENCIA_AHORA
                idProgramacion = 7002

        End Select

        sql = " INSERT INTO Noticias ("
        sql = sql & "idCompe"
        sql = sql & ",idSeccion"
        sql = sql & ",FechaCreacion"
        sql = sql & ",HoraCreacion"
        sql = sql & ",idDeporte"
        sql = sql & ",Titulo"
        sql = sql & ",Prioridad"
        sql = sql & ",idAccion"
        sql = sql & ",Noticia"
        sql = sql & ",HoraRevision"
        sql = sql & ",FechaRevision"
        sql = sql & ",idIdioma"
        sql = sql & ",idRevision"
        sql = sql & ",usrAlta"
        sql = sql & ",usrModif"
        sql = sql & ") VALUES ("
        sql = sql & Trim(iCodCampeonato)
        sql = sql & "," & Trim(idProgramacion)
        sql = sql & ",'" & FormatMysqlText(cbFec.Items(cbFec.SelectedIndex).indice) & "'"
        ' The creation time is always the current local time as HHMM, for example 9:05 gives
        ' "0905"; txtHora is ignored on insert.
        sql = sql & ",'" & FormatMysqlText(Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00")) & "'"
        ' idDeporte and Titulo both come from the sport combo, so Titulo stores the sport's name,
        ' which the grid shows in its Deporte column.
        sql = sql & "," & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        sql = sql & ",'" & FormatMysqlText(cbDep.Items(cbDep.SelectedIndex).nombre) & "'"
        sql = sql & "," & Trim(cbTipo.SelectedItem.indice)
        If cbCat.SelectedIndex = -1 Then
            sql = sql & ",0"
        Else
            sql = sql & "," & Trim(cbCat.Items(cbCat.SelectedIndex).indice)
        End If
        sql = sql & ",'" & FormatMysqlText(Trim(txtTitular.Text)) & "'"
        If chkESP.Checked = True Then
            sql = sql & ",'1'"
        Else
            sql = sql & ",'0'"
        End If
        If chkMED.Checked = True Then
            sql = sql & ",'1'"
        Else
            sql = sql & ",'0'"
        End If
        sql = sql & "," & Trim(cbIdioma.SelectedItem.indice)
        sql = sql & ",0" 'meto los off line y ya cuando se exporta se pone a 1
        ' usrAlta is built as date-HHMM-user-machine from sFechaHoy, the clock, Nid_Usuario and
        ' Maquina; usrModif is left empty on insert.
        sql = sql & ",'" & FormatMysqlText(sFechaHoy & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & "-" & Nid_Usuario & "-" & Maquina) & "'" ''usrAlta - usrModif
        sql = sql & ",''" ''IP - "
        sql = sql & ")"

        ' If the insert fails, the SQL and the error are shown and the method stops before the XML
        ' is rebuilt and the grid is reloaded.
        Try
            Dim cm2 As New Odbc.OdbcCommand(sql, odbcMysql)
            Dim rc As Integer = cm2.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        Dim r As Int16
        ' The XML for the selected date is rebuilt once for each configured language, not only for
        ' the language of this entry.
        For r = 0 To nIdiomasConfigurados - 1
            Call Xml_Titulares_UltimaHora(strIdiomas(r).idIdioma, Trim(cbFec.SelectedItem.indice))
        Next
        Call Sacar_Titulares()

        iRowAnterior = -1
        Call Limpiar_Campos()

    End Sub
    ''' <summary>
    ''' Mode 1 shows only Add, mode 2 shows Modify and Delete, and mode 4 hides all three; mode 3
    ''' and any other value leave visibility as it is.
    ''' </summary>
    Sub Activar_Desactivar_Botones()
        Select Case iOpcionCal
            Case 1 ''AÑADIR
                btnAñadir.Visible = True
                btnModificar.Visible = False
                btnEliminar.Visible = False

            Case 2 ''MODIFICAR
                btnAñadir.Visible = False
                btnModificar.Visible = True
                btnEliminar.Visible = True

            Case 3 ''BAJA

            Case 4
                btnAñadir.Visible = False
                btnModificar.Visible = False
                btnEliminar.Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' First normalises the text: CR becomes a space, LF is removed and Tab becomes a space, so "A"
    ''' CR LF "B" becomes "A B". The text is trimmed only when a replacement happens. The checks
    ''' then run in order, and the first failure shows a message and returns False.
    ''' </summary>
    Function Comprobar_Datos_Entrada() As Boolean
        Comprobar_Datos_Entrada = False
        ''DESCARTO 'ENTER' 'Chr(10)'
        If InStr(Trim(txtTitular.Text), Chr(13)) <> 0 Then txtTitular.Text = Replace(Trim(txtTitular.Text), Chr(13), " ")
        If InStr(Trim(txtTitular.Text), Chr(10)) <> 0 Then txtTitular.Text = Replace(Trim(txtTitular.Text), Chr(10), "")
        If InStr(Trim(txtTitular.Text), Chr(9)) <> 0 Then txtTitular.Text = Replace(Trim(txtTitular.Text), Chr(9), " ")

        If cbFec.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR LA FECHA", MsgBoxStyle.Exclamation)
            Exit Function
        Else
            ' An empty indice marks the all-dates entry, which can list entries but cannot receive
            ' new ones.
            If cbFec.SelectedItem.indice = "" Then
                MsgBox("NO PUEDE METER UN TITULAR EN LA FECHA 'TODAS'", MsgBoxStyle.Exclamation)
                Exit Function

            End If
        End If
        If cbDep.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR EL DEPORTE", MsgBoxStyle.Exclamation)
            Exit Function
        End If
        If cbTipo.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR TIPO DE COMENTARIO, TEXTO O TWEET", MsgBoxStyle.Exclamation)
            Exit Function
        End If
        ' A category is required only for headlines; a last-hour entry may have none, and insert
        ' then stores idAccion 0.
        If iProcedencia = PROCEDENCIA_TITULAR Then
            If cbCat.SelectedIndex = -1 Then
                MsgBox("DEBE INDICAR LA CATEGORÍA DEL TITULAR", MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End If
        If Trim(txtTitular.Text) = "" Then
            MsgBox("DEBE INTRODUCIR EL TEXTO DEL TITULAR", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If iProcedencia = PROCEDENCIA_TITULAR Then
            ' For headlines only, if the text contains ESPAÑA or ESPAÑOL and the Spanish box is
            ' off, the user is asked; Yes ticks the box before the insert or update reads it, and
            ' No leaves it unticked.
            If InStr(UCase(txtTitular.Text), "ESPAÑA") > 0 Or InStr(UCase(txtTitular.Text), "ESPAÑOL") > 0 Then
                If chkESP.Checked = False Then
                    If MsgBox("En el texto del titular aparece la palabra 'ESPAÑA' o 'ESPAÑOL'" + Chr(13) + Chr(13) + "¿ ES UN TITULAR DE ESPAÑOLES ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        chkESP.Checked = True
                    End If
                End If
            End If

        End If

        ' The hour is optional. When given, it must be 4 characters that IsNumeric accepts; the
        ' hour and minute ranges are not checked, so "2599" passes. An empty hour is allowed, and
        ' modify then stores an empty HoraCreacion.
        If txtHora.Text <> "" Then
            If Len(txtHora.Text) <> 4 Then
                MsgBox("DEBE INTRODUCIR LA HORA EN FORMATO HHMM", MsgBoxStyle.Exclamation)
                Exit Function
            Else
                If IsNumeric(txtHora.Text) = False Then
                    MsgBox("LA HORA DEBE DE SER UN VALOR NUMÉRICO EN FORMATO HHMM", MsgBoxStyle.Exclamation)
                    Exit Function
                End If
            End If
        End If

        If cbTra.SelectedIndex < 0 Then
            MsgBox("DEBE INDICAR UNA MÁQUINA PARA ENVIAR LOS TITULARES / ÚLTIMA HORA", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        Comprobar_Datos_Entrada = True

    End Function
    ''' <summary>
    ''' Lists the entries of the current section and competition. The date filter is added only when
    ''' the selected date's indice is non-empty, so the all-dates entry shows every date. Deleted
    ''' rows (idRevision 100) are excluded. Rows sort by HoraCreacion descending, which works as
    ''' text because the times are zero-padded HHMM.
    ''' </summary>
    Sub Sacar_Titulares()
        Dim mitabla As DataTable
        Dim dataAdapter As Odbc.OdbcDataAdapter
        Dim sqltmp, Fecha As String
        Dim r, I As Integer
        Dim mysqlok As Boolean = True
        Dim n As Integer
        Dim Celda As DataGridViewImageCell
        Dim idioma As String

        sqltmp = ""
        Select Case iProcedencia
            Case PROCEDENCIA_TITULAR
                sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7001)
                sqltmp = sqltmp & " AND idCompe = " & Trim(iCodCampeonato)

            Case PROCEDENCIA_AHORA
                sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7002)
                sqltmp = sqltmp & " AND idCompe = " & Trim(iCodCampeonato)
        End Select

        ' A date must be selected before this runs; callers reach here only after cbFec has a
        ' selection.
        If Trim(cbFec.Items(cbFec.SelectedIndex).indice) <> "" Then
            sqltmp = sqltmp & " AND FechaCreacion  = '" & Trim(cbFec.Items(cbFec.SelectedIndex).indice) & "'"
        End If

        sqltmp = sqltmp & "  AND idRevision <> 100" ''no borrado
        sqltmp = sqltmp & " ORDER BY HoraCreacion DESC "

        ' The grid is cleared before the query, so a failed query leaves it empty.
        DG1.Rows.Clear()
        mitabla = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(mitabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For n = 0 To mitabla.Rows.Count - 1
            DG1.Rows.Add()
            ' FechaCreacion is read as yyyyMMdd and shown as dd-MM-yyyy, by taking characters 7-8,
            ' then 5-6, then 1-4; the raw value goes to the IDFEC column.
            Fecha = Mid(mitabla.Rows(n)("FechaCreacion"), 7, 2) & "-" & Mid(mitabla.Rows(n)("FechaCreacion"), 5, 2) & "-" & Mid(mitabla.Rows(n)("FechaCreacion"), 1, 4)
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_IDTIT).Value = Trim(mitabla.Rows(n)("idNoticia"))
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_FEC).Value = Fecha
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_IDFEC).Value = Trim(mitabla.Rows(n)("FechaCreacion"))
            If IsDBNull(mitabla.Rows(n)("HoraCreacion")) = False Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_HOR).Value = Trim(mitabla.Rows(n)("HoraCreacion"))
            Else
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_HOR).Value = ""
            End If
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_TIT).Value = Trim(mitabla.Rows(n)("Noticia"))
            If IsDBNull(mitabla.Rows(n)("Titulo")) = False Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_DEP).Value = Trim(mitabla.Rows(n)("Titulo"))
            End If

            ' Category display: idAccion 1 shows IMPORTANTE, 3 shows NORMAL, and anything else
            ' shows blank; the raw value is kept in the IDCAT column for CellClick.
            If mitabla.Rows(n)("idAccion") = 1 Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_CAT).Value = "IMPORTANTE"
            ElseIf mitabla.Rows(n)("idAccion") = 3 Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_CAT).Value = "NORMAL"
            Else
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_CAT).Value = ""
            End If

            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_IDDEP).Value = Trim(mitabla.Rows(n)("idDeporte"))
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_IDCAT).Value = Trim(mitabla.Rows(n)("idAccion"))
            ' The raw flags and type go to the id columns so DG1_CellClick can restore the check
            ' boxes and combos from them.
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_IDESP).Value = Trim(mitabla.Rows(n)("HoraRevision"))
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_IDMED).Value = Trim(mitabla.Rows(n)("FechaRevision"))
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_IDTIP).Value = Trim(mitabla.Rows(n)("Prioridad"))

            ' Prioridad 0 shows as Texto, and every other value shows as Tweet.
            If mitabla.Rows(n)("Prioridad") = 0 Then ''TEXTO
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_TIP).Value = "Texto"
            Else ''TWEET
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_TIP).Value = "Tweet"
            End If

            ' A flag of "1" replaces the text cell with an image cell showing the flag picture.
            If Trim(mitabla.Rows(n)("HoraRevision")) = "1" Then
                Celda = New DataGridViewImageCell()
                Celda.Value = PictureBAN.Image
                DG1(COL_FLEXTIT_ESP, (DG1.RowCount - 1)) = Celda
            End If

            If Trim(mitabla.Rows(n)("FechaRevision")) = "1" Then
                Celda = New DataGridViewImageCell()
                Celda.Value = PictureMED.Image
                DG1(COL_FLEXTIT_MED, (DG1.RowCount - 1)) = Celda
            End If
            Try
                ' The language id is shown by its name from strIdiomas; an id with no match stays
                ' as the raw id, and an exception (for example a DBNull) gives a blank. CellClick
                ' matches the language by this name, so an unmatched id leaves the language combo
                ' unchanged.
                idioma = Trim(mitabla.Rows(n)("idIdioma"))
                For I = 0 To nIdiomasConfigurados - 1
                    If mitabla.Rows(n)("idIdioma") = strIdiomas(I).idIdioma Then
                        idioma = strIdiomas(I).Idioma
                        Exit For
                    End If
                Next
            Catch ex As Exception
                idioma = ""
            End Try
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXTIT_IDM).Value = idioma

        Next
        mitabla = Nothing

        ' Each reload returns the buttons to add mode unless mode 4, which hides every button, is
        ' active.
        If iOpcionCal <> 4 Then
            iOpcionCal = 1
        End If
        Call Activar_Desactivar_Botones()

    End Sub

    Private Sub cbFec_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbFec.SelectedIndexChanged
        ' A date change drops any selection and edit state before reloading, so a stale iRowSel
        ' can never point into the new rows.
        iRowActual = -1
        iRowAnterior = -1
        iRowSel = -1
        Call Limpiar_Campos()
        Call Sacar_Titulares()

    End Sub
    ''' <summary>
    ''' Deletion only marks the row with idRevision 100; Sacar_Titulares then hides it. The id comes
    ''' from the row at iRowSel, and the update is limited to the current section.
    ''' </summary>
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        Dim sql As String
        Dim rc As Integer
        Dim r As Integer
        Dim numro As Long
        If MsgBox("¿DESEA BORRAR EL TITULAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ''HAY QUE CAMBIARLE EL ESTADO A BORRADO - PARA QUE LA PANTALLA PPAL NO LE DE POR ELIMINARLA 
        numro = Trim(DG1.Rows(iRowSel).Cells(COL_FLEXTIT_IDTIT).Value)
        sql = "UPDATE Noticias SET idRevision= 100" ''nuevo 0, Leido 1, Borrado 100

        Select Case iProcedencia
            Case PROCEDENCIA_TITULAR
                sql = sql & " WHERE idSeccion = " & Trim(7001)

            Case PROCEDENCIA_AHORA
                sql = sql & " WHERE idSeccion = " & Trim(7002)

        End Select

        sql = sql & " AND idNoticia = " & Trim(numro)

        Try
            Dim cm2 As New Odbc.OdbcCommand(sql, odbcMysql)
            rc = cm2.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        ' The confirmation appears only when a row changed; the XML is rebuilt and the grid
        ' reloaded either way.
        If rc > 0 Then
            MsgBox("EL TITULAR HA SIDO BORRADO", MsgBoxStyle.Information)
        End If
        For r = 0 To nIdiomasConfigurados - 1
            Call Xml_Titulares_UltimaHora(strIdiomas(r).idIdioma, cbFec.Items(cbFec.SelectedIndex).indice)
        Next

        iRowSel = -1

        Call Limpiar_Campos()
        Call Sacar_Titulares()
        btnAñadir.Visible = True
        btnModificar.Visible = False
        btnEliminar.Visible = False
    End Sub
    ''' <summary>
    ''' Resets the edit fields and returns the type to its first item (Texto), with the Try covering
    ''' an empty list; the date, language and transmitter combos are kept.
    ''' </summary>
    Sub Limpiar_Campos()
        txtTitular.Text = ""
        cbCat.SelectedIndex = -1
        cbDep.SelectedIndex = -1
        chkESP.Checked = False
        chkMED.Checked = False
        txtHora.Text = ""
        Try
            cbTipo.SelectedIndex = 0
        Catch ex As Exception
            cbTipo.SelectedIndex = -1
        End Try

        GroupBox6.Visible = False

    End Sub
    ''' <summary>
    ''' Checks that the id of the selected row still exists in the current section, then updates it
    ''' by id alone. HoraCreacion comes from txtHora, unlike insert, so clearing that box clears the
    ''' stored time. idRevision goes back to 0 and usrModif is stamped; usrAlta is kept.
    ''' </summary>
    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click
        Dim sql As String
        Dim mitabla As DataTable
        Dim dataAdapter As Odbc.OdbcDataAdapter
        Dim numro As Int64
        Dim rc As Integer
        Dim Indice As Integer

        If Comprobar_Datos_Entrada() = False Then Exit Sub

        '''MIRAR SI EXISTE
        sql = ""
        Select Case iProcedencia
            Case PROCEDENCIA_TITULAR
                sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7001)

            Case PROCEDENCIA_AHORA
                sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7002)

        End Select
        numro = Trim(DG1.Rows(iRowSel).Cells(COL_FLEXTIT_IDTIT).Value)
        sql = sql & " AND idNoticia = " & Trim(numro)

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            mitabla = New DataTable
            da.Fill(mitabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try
        If mitabla.Rows.Count > 0 Then
            sql = "UPDATE Noticias SET "
            sql = sql & "FechaCreacion='" & FormatMysqlText(cbFec.Items(cbFec.SelectedIndex).indice) & "'"
            sql = sql & ",HoraCreacion='" & FormatMysqlText(txtHora.Text) & "'"
            sql = sql & ",idDeporte=" & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
            sql = sql & ",Titulo='" & FormatMysqlText(cbDep.Items(cbDep.SelectedIndex).nombre) & "'"
            sql = sql & ",Prioridad=" & Trim(cbTipo.SelectedItem.indice)
            If cbCat.SelectedIndex = -1 Then
                sql = sql & ",idAccion=0"
            Else
                sql = sql & ",idAccion=" & Trim(cbCat.Items(cbCat.SelectedIndex).indice)
            End If
            sql = sql & ",Noticia='" & FormatMysqlText(Trim(txtTitular.Text)) & "'"
            If chkESP.Checked = True Then
                sql = sql & ",HoraRevision='1'"
            Else
                sql = sql & ",HoraRevision='0'"
            End If
            If chkMED.Checked = True Then
                sql = sql & ",FechaRevision='1'"
            Else
                sql = sql & ",FechaRevision='0'"
            End If

            sql = sql & ",idIdioma=" & Trim(cbIdioma.SelectedItem.indice)

            sql = sql & ",idRevision=0"
            sql = sql & ",usrModif='" & FormatMysqlText(sFechaHoy & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & "-" & Nid_Usuario & "-" & Maquina) & "'" ''usrAlta - usrModif
            sql = sql & " WHERE idNoticia = " & Trim(numro)

            Try
                Dim cm2 As New Odbc.OdbcCommand(sql, odbcMysql)
                rc = cm2.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Else
            ' When the row is not found, only a message is shown; the XML rebuild and the reload
            ' below still run.
            MsgBox("ERROR. NO ENCUENTRA EL TITULAR/ULTIMA HORA CON DEL ID: " & Trim(numro), MsgBoxStyle.Exclamation)
        End If
        mitabla = Nothing

        For Indice = 0 To nIdiomasConfigurados - 1
            Call Xml_Titulares_UltimaHora(strIdiomas(Indice).idIdioma, cbFec.Items(cbFec.SelectedIndex).indice)
        Next

        Call Sacar_Titulares()
        Call Limpiar_Campos()

        iRowSel = -1
        btnAñadir.Visible = True
        btnModificar.Visible = False
        btnEliminar.Visible = False
    End Sub

    ''' <summary>
    ''' iProcedencia is switched to PROCEDENCIA_TRANSMISOR while FrmTransmisor is open and restored
    ''' after it closes; then the XML for the selected date is built for language 0 only.
    ''' </summary>
    Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click
        Dim y As Int16
        y = iProcedencia
        iProcedencia = PROCEDENCIA_TRANSMISOR
        Dim _formPopup As FrmTransmisor
        _formPopup = New FrmTransmisor
        _formPopup.ShowDialog()
        iProcedencia = y

        If cbFec.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR UN FECHA", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Call Xml_Titulares_UltimaHora(0, cbFec.Items(cbFec.SelectedIndex).indice)

        MsgBox("FICHERO XML GENERADO", MsgBoxStyle.Information)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' A REMOTO entry sets DirectorioOnLine to "REMOTO" and Unidad_OnLine to the current
    ''' millisecond mod 100 as text, for example 537 ms gives "37". Any other entry uses the
    ''' \Drasara\OnLine\ folder on that entry's drive, or on "c:" when the entry contains this
    ''' computer's name.
    ''' </summary>
    Private Sub cbTra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTra.SelectedIndexChanged
        Dim Maquina As String
        If cbTra.SelectedIndex >= 0 Then
            Unidad_OnLine = cbTra.SelectedItem.indice
            If InStr(UCase(Unidad_OnLine), "REMOTO") > 0 Then
                DirectorioOnLine = "REMOTO"
                Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
            Else
                Unidad_OnLine = cbTra.SelectedItem.indice
                DirectorioOnLine = "\Drasara\OnLine\"
                ' This local Maquina hides the form-level Maquina inside this handler and holds
                ' My.Computer.Name.
                Maquina = My.Computer.Name
                If InStr(UCase(Unidad_OnLine), UCase(Maquina)) > 0 Then
                    Unidad_OnLine = "c:"
                End If
            End If

        End If
    End Sub

    Private Sub txtTitular_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTitular.TextChanged
        ' Live character count of the text, including spaces; the 100-character limit in the
        ' last-hour title is not enforced here.
        txtLong.Text = Trim(Len(txtTitular.Text))

    End Sub
    ''' <summary>
    ''' Builds the language-0 XML for every date entry from index 1 on, skipping entry 0, with
    ''' iProcedencia switched to PROCEDENCIA_TRANSMISOR during the loop and restored afterwards.
    ''' </summary>
    Private Sub btnXmlTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXmlTodos.Click
        Dim _formPopup As FrmTransmisor
        Dim y As Int16
        Dim fecha As Int16
        y = iProcedencia
        iProcedencia = PROCEDENCIA_TRANSMISOR
        _formPopup = New FrmTransmisor


        Me.Cursor = Cursors.WaitCursor
        For fecha = 1 To cbFec.Items.Count - 1
            Call Xml_Titulares_UltimaHora(0, cbFec.Items(fecha).INDICE)
        Next
        iProcedencia = y

        Me.Cursor = Cursors.Default

        MsgBox("FICHEROS XML GENERADO", MsgBoxStyle.Information)

    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        Dim i As Integer
        Dim r As Integer
        ' Un-highlights the previously selected row before this click's row is handled.
        i = DG1.CurrentRow.Index
        If iRowSel <> -1 Then
            For r = 0 To DG1.ColumnCount - 1
                DG1.Item(r, iRowSel).Style.BackColor = Color.White
            Next
        End If

        ' Clicking the selected row again deselects it and returns without clearing the fields,
        ' putting the buttons back to Add.
        If iRowSel <> i Then
            For r = 0 To DG1.ColumnCount - 1
                DG1.Item(r, i).Style.BackColor = Color.LemonChiffon
            Next
            iRowSel = i
        Else
            iRowSel = -1
            btnAñadir.Visible = True
            btnModificar.Visible = False
            btnEliminar.Visible = False
            Exit Sub
        End If

        ''Fecha
        Dim sIdTit As String = Trim(DG1.Item(COL_FLEXTIT_IDTIT, iRowSel).Value)
        Dim sIdFec As String = Trim(DG1.Item(COL_FLEXTIT_IDFEC, iRowSel).Value)
        For r = 0 To cbFec.Items.Count - 1
            If cbFec.Items(r).indice = sIdFec Then
                cbFec.SelectedIndex = r
            End If
        Next
        ' A date change reloads the grid, so the clicked line is found again by its id.
        If iRowSel = -1 Then
            For r = 0 To DG1.RowCount - 1
                If Trim(DG1.Item(COL_FLEXTIT_IDTIT, r).Value) = sIdTit Then
                    iRowSel = r
                    Exit For
                End If
            Next
            If iRowSel = -1 Then Exit Sub
            For r = 0 To DG1.ColumnCount - 1
                DG1.Item(r, iRowSel).Style.BackColor = Color.LemonChiffon
            Next
        End If

        ''Deporte
        For r = 0 To cbDep.Items.Count - 1
            If cbDep.Items(r).indice = Trim(DG1.Item(COL_FLEXTIT_IDDEP, iRowSel).Value) Then
                cbDep.SelectedIndex = r
            End If
        Next
        ''Categoria
        For r = 0 To cbCat.Items.Count - 1
            If cbCat.Items(r).indice = Trim(DG1.Item(COL_FLEXTIT_IDCAT, iRowSel).Value) Then
                cbCat.SelectedIndex = r
            End If
        Next

        ' The type is restored from the raw Prioridad value kept in the IDTIP column.
        For r = 0 To cbTipo.Items.Count - 1
            If cbTipo.Items(r).indice = Trim(DG1.Item(COL_FLEXTIT_IDTIP, iRowSel).Value) Then
                cbTipo.SelectedIndex = r
            End If
        Next
        ''Idioma (the grid shows its name), so an edit keeps the line's language
        For r = 0 To cbIdioma.Items.Count - 1
            If cbIdioma.Items(r).nombre = Trim(DG1.Item(COL_FLEXTIT_IDM, iRowSel).Value) Then
                cbIdioma.SelectedIndex = r
            End If
        Next

        ' The stored time is copied into txtHora, so Modify keeps it unless the user edits it.
        txtHora.Text = Trim(DG1.Item(COL_FLEXTIT_HOR, iRowSel).Value)


        txtTitular.Text = Trim(DG1.Item(COL_FLEXTIT_TIT, iRowSel).Value)

        ''checkMED
        If Trim(DG1.Item(COL_FLEXTIT_IDMED, iRowSel).Value) = "1" Then
            chkMED.Checked = True
        Else
            chkMED.Checked = False
        End If
        ''checkES
        If Trim(DG1.Item(COL_FLEXTIT_IDESP, iRowSel).Value) = "1" Then
            chkESP.Checked = True
        Else
            chkESP.Checked = False
        End If

        ' The buttons are set directly without changing iOpcionCal, so the next reload returns
        ' them to add mode.
        btnAñadir.Visible = False
        btnModificar.Visible = True
        btnEliminar.Visible = True


    End Sub
    ''' <summary>
    ''' Defines the grid layout and sets the global column indexes that Sacar_Titulares and
    ''' DG1_CellClick use, so it must run before either of them. Columns 0-8 get headers and widths,
    ''' the raw-id columns sit at 24-30 with headers only, and columns 9-23 and 31-49 stay unnamed.
    ''' </summary>
    Sub SacarCabecerarDG()
        Dim r As Integer
        DG1.ColumnCount = 50
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        ' The grid is read-only; entries are edited only through the fields above it and saved
        ' with the Add and Modify buttons.
        DG1.ReadOnly = True
        DG1.Rows.Clear()
        COL_FLEXTIT_FEC = 0
        COL_FLEXTIT_HOR = 1
        COL_FLEXTIT_TIT = 2
        COL_FLEXTIT_DEP = 3
        COL_FLEXTIT_CAT = 4
        COL_FLEXTIT_ESP = 5
        COL_FLEXTIT_MED = 6
        COL_FLEXTIT_TIP = 7
        COL_FLEXTIT_IDM = 8

        COL_FLEXTIT_IDTIP = 24
        COL_FLEXTIT_IDFEC = 25
        COL_FLEXTIT_IDTIT = 26
        COL_FLEXTIT_IDDEP = 27
        COL_FLEXTIT_IDCAT = 28
        COL_FLEXTIT_IDESP = 29
        COL_FLEXTIT_IDMED = 30


        DG1.Columns(COL_FLEXTIT_FEC).Width = 50
        DG1.Columns(COL_FLEXTIT_FEC).HeaderText = "Fecha"
        DG1.Columns(COL_FLEXTIT_HOR).Width = 50
        DG1.Columns(COL_FLEXTIT_HOR).HeaderText = "Hora"
        DG1.Columns(COL_FLEXTIT_TIT).Width = 400
        DG1.Columns(COL_FLEXTIT_TIT).HeaderText = "Titular/Ultima Hora"
        DG1.Columns(COL_FLEXTIT_DEP).Width = 90
        DG1.Columns(COL_FLEXTIT_DEP).HeaderText = "Deporte"
        DG1.Columns(COL_FLEXTIT_CAT).Width = 50
        DG1.Columns(COL_FLEXTIT_CAT).HeaderText = "Cate."
        DG1.Columns(COL_FLEXTIT_ESP).Width = 50
        DG1.Columns(COL_FLEXTIT_ESP).HeaderText = "Español"
        DG1.Columns(COL_FLEXTIT_MED).Width = 50
        DG1.Columns(COL_FLEXTIT_MED).HeaderText = "Medalla"
        DG1.Columns(COL_FLEXTIT_TIP).Width = 50
        DG1.Columns(COL_FLEXTIT_TIP).HeaderText = "Tipo"
        DG1.Columns(COL_FLEXTIT_IDM).Width = 50
        DG1.Columns(COL_FLEXTIT_IDM).HeaderText = "Idioma"

        DG1.Columns(COL_FLEXTIT_IDFEC).HeaderText = "idFecha"
        DG1.Columns(COL_FLEXTIT_IDTIT).HeaderText = "idTitular"
        DG1.Columns(COL_FLEXTIT_IDDEP).HeaderText = "idDeporte"
        DG1.Columns(COL_FLEXTIT_IDCAT).HeaderText = "idCategoria"
        DG1.Columns(COL_FLEXTIT_IDESP).HeaderText = "idEspañol"
        DG1.Columns(COL_FLEXTIT_IDMED).HeaderText = "idMedalla"
        DG1.Columns(COL_FLEXTIT_IDTIP).HeaderText = "idTipo"

    End Sub

End Class
