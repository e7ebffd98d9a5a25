''' <summary>
''' Shows a filterable agenda of competition events in a grid, opens result entry for a clicked row,
''' and exports the grid to tab-separated files or to per-language XML. Load fills the order, state,
''' date, hour and sport combos and preselects today's date. The search button calls
''' Sacar_Agenda_Completa, which fills the shared table "CalendarioTmp" through the loaders for the
''' sport's type, lays out the columns through Sacar_Agenda_Completa_Cabeceras, then filters, sorts
''' and copies the rows into DG1. The COL_FLEXAGE_* indexes set by that header routine are read by
''' the click handler and both exports, so a search must run before those indexes match the grid.
''' bAgendaCompleta records whether the last search used no filters, and the XML export only runs
''' when it is True.
''' </summary>
Public Class FrmAgendaCompleta

    ''' <summary>
    ''' Set to True at the start of each search and cleared by every filter clause that gets added,
    ''' so it is True only after an unfiltered search. Load sets it to False, so no XML can be
    ''' produced before the first search.
    ''' </summary>
    Dim bAgendaCompleta As Boolean

    Private Sub FrmAgendaCompleta_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()

        cbOrden.Items.Clear()
        ' The second argument is the order code (1, 2 or 3). Both Sacar_Agenda_Completa and
        ' Sacar_Agenda_Completa_Cabeceras switch on it: it picks the sort string and the column
        ' layout.
        cbOrden.Items.Add(New EListaChar("Ordenado por hora", 1))
        cbOrden.Items.Add(New EListaChar("Ordenado por deporte / hora", 2))
        cbOrden.Items.Add(New EListaChar("Ordenado por deporte / prueba", 3))
        ' Index 0 is preselected because both routines read cbOrden.Items(cbOrden.SelectedIndex)
        ' without checking for -1.
        cbOrden.SelectedIndex = 0

        CbEstado.Items.Clear()
        ' State codes are strings that get appended unquoted to the row filter. For example,
        ' choosing "Finalizada" adds " AND Estado = 7".
        CbEstado.Items.Add(New EListaChar("Sin comenzar", "0"))
        CbEstado.Items.Add(New EListaChar("Disputandose", "1"))
        CbEstado.Items.Add(New EListaChar("Finalizada", "7"))
        CbEstado.Items.Add(New EListaChar("Suspendida", "8"))
        CbEstado.Items.Add(New EListaChar("Aplazada", "9"))
        CbEstado.Items.Add(New EListaChar("Cancelada", "100"))
        ' No state is preselected, so by default the search does not filter by state.
        CbEstado.SelectedIndex = -1

        Funciones.Cargar_Fechas_Todas(cbFec)
        Funciones.Cargar_Horas_Todas(cbHora)
        ' Loads the sports for the championship in iCodCampeonato. Each item carries indice (the
        ' sport id) and indicealfa, which Sacar_Agenda_Completa passes to GetCampoResultado to
        ' read the sport's "idTipo".
        Funciones.Cargar_Deportes_Olimpiada(Nothing, cbDep, "C", iCodCampeonato, "")

        ' The date is cleared first, then the loop selects the item whose indice equals sFechaHoy.
        ' If no item matches, the date stays unselected, and a search then needs a sport to pass
        ' the check in btnBuscar_Click.
        cbFec.SelectedIndex = -1
        Dim i As Integer
        For i = 0 To cbFec.Items.Count - 1
            If cbFec.Items(i).indice = sFechaHoy Then
                cbFec.SelectedIndex = i
                Exit For
            End If
        Next

        StatusMAQ.Width = 200
        StatusTOT.Width = 340

        StatusMAQ.Text = Maquina
        StatusTOT.Text = "TOTAL EVENTOS: "
        StatusDIA.Text = Today.ToShortDateString
        StatusHOR.Text = ""

        ' Together with the hidden button, this means an XML export is only offered after an
        ' unfiltered search.
        bAgendaCompleta = False
        btnXml.Visible = False

    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        ' A search needs at least a date or a sport. Choosing only an hour, modality, event or
        ' state is rejected.
        If cbFec.SelectedIndex < 0 And cbDep.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR FECHA y/o DEPORTE", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Sacar_Agenda_Completa()
        ' This line only ever shows the button. Once shown, it stays visible after later filtered
        ' searches, which is why btnXml_Click checks bAgendaCompleta again.
        If bAgendaCompleta Then
            btnXml.Visible = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs in four steps: it fills CalendarioTmp from the loaders chosen by the sport type,
    ''' rebuilds the column layout, builds a DataTable filter and sort from the combos, and writes
    ''' each matching row into DG1. The visible cells get names and status labels, and the hidden
    ''' columns get the ids that DG1_CellClick and the exports read back.
    ''' </summary>
    Public Sub Sacar_Agenda_Completa()
        Dim i As Short
        Dim Query As String = ""
        Dim idDeporte As Integer = -1
        Dim idModalidad As Integer = -1
        Dim nHora As String = ""
        Dim strSort As String
        Dim rowsResult() As DataRow
        Dim idTipoD As Short = 0


        bAgendaCompleta = True

        ' For the loaders, Query holds only the selected date's indice, or stays empty when no
        ' date is chosen. Later it is reused as the DataTable filter expression.
        If cbFec.SelectedIndex >= 0 Then Query = cbFec.Items(cbFec.SelectedIndex).indice
        If cbDep.SelectedIndex >= 0 Then
            idDeporte = cbDep.Items(cbDep.SelectedIndex).indice
            ' idTipoD stays 0 when no sport is selected, which sends the Select Case below to the
            ' branch that calls both loaders.
            idTipoD = CShort(Trim(GetCampoResultado(cbDep.SelectedItem.indicealfa, "idTipo")))
        End If
        If cbMod.SelectedIndex >= 0 Then idModalidad = cbMod.Items(cbMod.SelectedIndex).indice
        If cbHora.SelectedIndex >= 0 Then nHora = cbHora.Items(cbHora.SelectedIndex).indice

        ' Chooses the loaders that fill CalendarioTmp. Type 0 calls both, 4 and 5 call only the
        ' competitions loader, and 1 and 3 call only the stats events loader. Any other type calls
        ' neither.
        Select Case idTipoD
            Case 0
                Cargar_Calendario_Pruebas_Stats(Query, idDeporte, idModalidad)
                Cargar_Calendario_Competiciones_MySql(Query, idDeporte, idModalidad)
            Case 4, 5
                Cargar_Calendario_Competiciones_MySql(Query, idDeporte, idModalidad)
            Case 1, 3
                Cargar_Calendario_Pruebas_Stats(Query, idDeporte, idModalidad)
        End Select

        ' The column indexes must be assigned before the loop below, because every cell write goes
        ' through a COL_FLEXAGE_* variable.
        Sacar_Agenda_Completa_Cabeceras()

        ' The base clause matches every row with a non-empty idAgenda, so each filter added
        ' afterwards can start with " AND ".
        Query = "idAgenda <> ''"

        ' With date D and hour H chosen, the filter becomes "idAgenda <> '' AND Fecha = 'D' AND
        ' Hora >= 'H'". A date item whose indice is empty adds no clause and leaves
        ' bAgendaCompleta True.
        If cbFec.SelectedIndex >= 0 Then
            If cbFec.Items(cbFec.SelectedIndex).indice <> "" Then
                Query = Query & " AND Fecha = '" & cbFec.Items(cbFec.SelectedIndex).indice & "'"
                bAgendaCompleta = False
            End If
            ' The hour clause sits inside the date branch, so an hour chosen without a date adds
            ' nothing to the filter.
            If cbHora.SelectedIndex >= 0 Then
                If cbHora.Items(cbHora.SelectedIndex).indice <> "" Then
                    Query = Query & " AND Hora >= '" & cbHora.Items(cbHora.SelectedIndex).indice & "'"
                    bAgendaCompleta = False
                End If
            End If
        End If

        If cbDep.SelectedIndex >= 0 Then
            ' Sport, modality, event and state ids are appended unquoted, so the filter compares
            ' them as numbers.
            Query = Query & " AND idDeporte = " & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
            bAgendaCompleta = False
        End If
        If cbMod.SelectedIndex >= 0 Then
            Query = Query & " AND idModalidad = " & Trim(cbMod.Items(cbMod.SelectedIndex).indice)
            bAgendaCompleta = False
        End If
        If cbPru.SelectedIndex >= 0 Then
            Query = Query & " AND idPrueba = " & Trim(cbPru.Items(cbPru.SelectedIndex).indice)
            bAgendaCompleta = False
        End If
        If CbEstado.SelectedIndex >= 0 Then
            Query = Query & " AND Estado = " & Trim(CbEstado.Items(CbEstado.SelectedIndex).indice)
            bAgendaCompleta = False
        End If

        ' Maps the order code to a DataTable sort string of comma-separated column names, each
        ' sorted ascending.
        strSort = ""
        Select Case cbOrden.Items(cbOrden.SelectedIndex).indice
            Case 1
                strSort = "Fecha, Hora, Deporte, Prueba, idModalidad"
            Case 2
                strSort = "Deporte, Fecha, Hora, Prueba, idModalidad"
            Case 3
                strSort = "Deporte, Prueba, idModalidad, Fecha, Hora"
        End Select

        ' Filters the in-memory table CalendarioTmp and returns the matching rows already sorted
        ' by strSort. If nothing matches, the loop below does not run and the grid stays empty.
        rowsResult = DsBaseDatos.Tables("CalendarioTmp").Select(Query, strSort)
        ' Clearing first means the grid holds only this search's rows.
        DG1.Rows.Clear()
        For i = 0 To rowsResult.Count - 1
            ' AllowUserToAddRows is False (set in Sacar_Agenda_Completa_Cabeceras), so there is no
            ' placeholder row and DG1.RowCount - 1 is always the row just added.
            DG1.Rows.Add()

            ' When no date is selected, or the first date item is selected, the cell shows date
            ' and hour joined by a hyphen; otherwise it shows only the hour. For example, Fecha
            ' "F" with a null Hora gives "F-".
            If cbFec.SelectedIndex <= 0 Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_HOR).Value = Trim(rowsResult(i)("Fecha")) & "-"
                If Not IsDBNull(rowsResult(i)("Hora")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_HOR).Value = Trim(rowsResult(i)("Fecha")) & "-" & Trim(rowsResult(i)("Hora"))
            Else
                If Not IsDBNull(rowsResult(i)("Hora")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_HOR).Value = Trim(rowsResult(i)("Hora"))
            End If
            If Not IsDBNull(rowsResult(i)("Deporte")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_DEP).Value = Trim(rowsResult(i)("Deporte"))
            ' nbModalidad is written without a DBNull check, unlike the neighbouring columns.
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_MOD).Value = Trim(rowsResult(i)("nbModalidad"))
            If Not IsDBNull(rowsResult(i)("Prueba")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_PRU).Value = Trim(rowsResult(i)("Prueba"))
            ' The visible phase name is written only when CodFase is not null. The series name
            ' follows the same pattern, keyed on idSerie.
            If Not IsDBNull(rowsResult(i)("CodFase")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_FAS).Value = Trim(rowsResult(i)("Fase"))
            If Not IsDBNull(rowsResult(i)("idSerie")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_SERIE).Value = Trim(rowsResult(i)("nbSerie"))
            ' The raw Directo flag goes into the hidden IDDTO column. DG1_CellClick,
            ' btnExcel_Click and ListarDirectos compare this column against "1".
            If Not IsDBNull(rowsResult(i)("Directo")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDDTO).Value = Trim(rowsResult(i)("Directo"))
            If Not IsDBNull(rowsResult(i)("FicheroDirecto")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_COD_DIRECTO).Value = Trim(rowsResult(i)("FicheroDirecto"))
            If Not IsDBNull(rowsResult(i)("Estado")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDRES).Value = Trim(rowsResult(i)("Estado"))
            If Not IsDBNull(rowsResult(i)("idAgenda")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDAGE).Value = Trim(rowsResult(i)("idAgenda"))
            If Not IsDBNull(rowsResult(i)("idDeporte")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDDEP).Value = Trim(rowsResult(i)("idDeporte"))
            If Not IsDBNull(rowsResult(i)("idModalidad")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDMOD).Value = Trim(rowsResult(i)("idModalidad"))
            If Not IsDBNull(rowsResult(i)("idPrueba")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDPRU).Value = Trim(rowsResult(i)("idPrueba"))
            If Not IsDBNull(rowsResult(i)("CodFase")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDFAS).Value = Trim(rowsResult(i)("CodFase"))
            If Not IsDBNull(rowsResult(i)("NroFinal")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDFIN).Value = Trim(rowsResult(i)("NroFinal"))
            If Not IsDBNull(rowsResult(i)("CodCompe")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDCOM).Value = Trim(rowsResult(i)("CodCompe"))
            If Not IsDBNull(rowsResult(i)("PuestoFinal")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_PTOFIN).Value = Trim(rowsResult(i)("PuestoFinal"))
            If Not IsDBNull(rowsResult(i)("Grupo")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_GRUPO).Value = Trim(rowsResult(i)("Grupo"))
            If Not IsDBNull(rowsResult(i)("idSerie")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDSERIE).Value = Trim(rowsResult(i)("idSerie"))
            If Not IsDBNull(rowsResult(i)("idTipoParticipante")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_TIPO_PARTICIPANTE).Value = Trim(rowsResult(i)("idTipoParticipante"))
            If Not IsDBNull(rowsResult(i)("idTipoEnfrentamiento")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_TIPO_ENFRENTAMIENTO).Value = Trim(rowsResult(i)("idTipoEnfrentamiento"))
            If Not IsDBNull(rowsResult(i)("idEventoStats")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDEVENTSTATS).Value = Trim(rowsResult(i)("idEventoStats"))
            If Not IsDBNull(rowsResult(i)("sidDeporteStats")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_SIDDEPORTESTATS).Value = Trim(rowsResult(i)("sidDeporteStats"))
            If Not IsDBNull(rowsResult(i)("idDeporteStats")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDDEPORTESTATS).Value = Trim(rowsResult(i)("idDeporteStats"))
            If Not IsDBNull(rowsResult(i)("idTipoDeporte")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDTIPODEPORTE).Value = Trim(rowsResult(i)("idTipoDeporte"))

            ' Estado is stored twice: raw in ID_ESTADO for DG1_CellClick, and as a short label in
            ' RES. Codes 0, 1 and 7 get "S.C.", "DISP." and "FIN", a null Estado shows "S.C.", and
            ' any other code leaves RES without a value.
            If Not IsDBNull(rowsResult(i)("Estado")) Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_ID_ESTADO).Value = Trim(rowsResult(i)("Estado"))
                Select Case rowsResult(i)("Estado")
                    Case 0
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_RES).Value = "S.C."
                    Case 1
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_RES).Value = "DISP."
                    Case 7
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_RES).Value = "FIN"
                End Select
            Else
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_RES).Value = "S.C."
            End If

            ' The raw Español value goes into the hidden IDESP column, which is 41 in every order;
            ' the exports test this column against "1".
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDESP).Value = rowsResult(i)("Español")
            ' When Español is 1, the ESP text cell is replaced by an image cell that shows
            ' labelESP's image.
            If rowsResult(i)("Español") = 1 Then
                Dim imgCellEsp As New DataGridViewImageCell
                imgCellEsp.Value = labelESP.Image
                DG1.Item(COL_FLEXAGE_ESP, DG1.RowCount - 1) = imgCellEsp
                ' Mono's grid inserts the new cell instead of replacing the old one: drop the old one.
                If DG1.Rows(DG1.RowCount - 1).Cells.Count > DG1.ColumnCount Then DG1.Rows(DG1.RowCount - 1).Cells.RemoveAt(COL_FLEXAGE_ESP + 1)
            End If

            ' Directo is written again here when it is not null, and the icon is added only when
            ' it equals 1.
            If Not IsDBNull(rowsResult(i)("Directo")) Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_IDDTO).Value = Trim(rowsResult(i)("Directo"))
            If Not IsDBNull(rowsResult(i)("Directo")) AndAlso rowsResult(i)("Directo") = 1 Then
                Dim imgCell As New DataGridViewImageCell
                imgCell.Value = labelDTO.Image
                DG1.Item(COL_FLEXAGE_DTO, DG1.RowCount - 1) = imgCell
                If DG1.Rows(DG1.RowCount - 1).Cells.Count > DG1.ColumnCount Then DG1.Rows(DG1.RowCount - 1).Cells.RemoveAt(COL_FLEXAGE_DTO + 1)
            End If
            ' Every RES cell is first reset to a white background and a bold font. The state then
            ' sets the color: 0 green, 1 orange, 7 red, and null green. Any other code stays
            ' white.
            DG1.Item(COL_FLEXAGE_RES, DG1.RowCount - 1).Style.BackColor = Color.White
            With DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXAGE_RES)
                .Style.Font = New Font(.InheritedStyle.Font, FontStyle.Bold)
            End With
            If Not IsDBNull(rowsResult(i)("Estado")) Then
                Select Case rowsResult(i)("Estado")
                    Case 0
                        DG1.Item(COL_FLEXAGE_RES, DG1.RowCount - 1).Style.BackColor = Color.Green
                    Case 1
                        DG1.Item(COL_FLEXAGE_RES, DG1.RowCount - 1).Style.BackColor = Color.Orange
                    Case 7
                        DG1.Item(COL_FLEXAGE_RES, DG1.RowCount - 1).Style.BackColor = Color.Red
                End Select
            Else
                DG1.Item(COL_FLEXAGE_RES, DG1.RowCount - 1).Style.BackColor = Color.Green
            End If
        Next

        ' The total is the number of grid rows, which equals the number of rows the filter
        ' returned.
        StatusTOT.Text = "TOTAL FINALES: " & Trim(DG1.Rows.Count)

    End Sub

    ''' <summary>
    ''' Sets up a read-only grid of 50 columns and assigns the COL_FLEXAGE_* indexes for the
    ''' selected order, then sets alignment, widths, visibility and headers. The three orders differ
    ''' only in where Hora, Deporte, Modalidad, Prueba and Fase sit within columns 0 to 4. Serie,
    ''' ESP, DTO and RES stay at 5, 7, 8 and 9, and the id columns at 30 to 48, in all three.
    ''' </summary>
    Public Sub Sacar_Agenda_Completa_Cabeceras()

        ' 50 columns cover the highest index assigned below (48), so every COL_FLEXAGE_* value is
        ' a valid column index.
        DG1.ColumnCount = 50

        ' With no placeholder row, RowCount - 1 is the last data row. ReadOnly keeps users from
        ' editing cells; results are entered through the dialogs opened from DG1_CellClick.
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True

        ' Each Case sets the same set of index variables, so code that reads them does not depend
        ' on which order was chosen.
        Select Case cbOrden.Items(cbOrden.SelectedIndex).indice

            Case 1  'Hora
                COL_FLEXAGE_HOR = 0
                COL_FLEXAGE_DEP = 1
                COL_FLEXAGE_MOD = 2
                COL_FLEXAGE_PRU = 3
                COL_FLEXAGE_TXT = 43
                COL_FLEXAGE_FAS = 6
                COL_FLEXAGE_FAS = 4
                COL_FLEXAGE_ESP = 7
                COL_FLEXAGE_DTO = 8
                COL_FLEXAGE_RES = 9
                COL_FLEXAGE_ID_ESTADO = 10
                COL_FLEXAGE_COD_DIRECTO = 11
                COL_FLEXAGE_GRUPO = 13
                COL_FLEXAGE_IDAGE = 30
                COL_FLEXAGE_IDDTO = 31
                COL_FLEXAGE_IDRES = 32
                COL_FLEXAGE_IDDEP = 33
                COL_FLEXAGE_IDMOD = 34
                COL_FLEXAGE_IDPRU = 35
                COL_FLEXAGE_IDFAS = 36
                COL_FLEXAGE_IDFIN = 37
                COL_FLEXAGE_IDCOM = 38
                COL_FLEXAGE_PTOFIN = 39
                COL_FLEXAGE_IDSUBPRU = 40
                COL_FLEXAGE_IDSERIE = 42
                COL_FLEXAGE_SERIE = 5
                COL_FLEXAGE_TIPO_ENFRENTAMIENTO = 47
                COL_FLEXAGE_TIPO_PARTICIPANTE = 48
                COL_FLEXAGE_IDEVENTSTATS = 43
                COL_FLEXAGE_IDTIPODEPORTE = 44
                COL_FLEXAGE_IDDEPORTESTATS = 45
                COL_FLEXAGE_SIDDEPORTESTATS = 46
            Case 2  ' Deporte
                COL_FLEXAGE_DEP = 0
                COL_FLEXAGE_HOR = 1
                COL_FLEXAGE_MOD = 2
                COL_FLEXAGE_PRU = 3
                COL_FLEXAGE_TXT = 43
                COL_FLEXAGE_FAS = 4
                COL_FLEXAGE_ESP = 7
                COL_FLEXAGE_DTO = 8
                COL_FLEXAGE_RES = 9
                COL_FLEXAGE_ID_ESTADO = 10
                COL_FLEXAGE_COD_DIRECTO = 11
                COL_FLEXAGE_FECHA_UTC = 12
                COL_FLEXAGE_GRUPO = 13
                COL_FLEXAGE_IDAGE = 30
                COL_FLEXAGE_IDDTO = 31
                COL_FLEXAGE_IDRES = 32
                COL_FLEXAGE_IDDEP = 33
                COL_FLEXAGE_IDMOD = 34
                COL_FLEXAGE_IDPRU = 35
                COL_FLEXAGE_IDFAS = 36
                COL_FLEXAGE_IDFIN = 37
                COL_FLEXAGE_IDCOM = 38
                COL_FLEXAGE_PTOFIN = 39
                COL_FLEXAGE_IDSUBPRU = 40
                COL_FLEXAGE_IDSERIE = 42
                COL_FLEXAGE_SERIE = 5
                COL_FLEXAGE_TIPO_ENFRENTAMIENTO = 47
                COL_FLEXAGE_TIPO_PARTICIPANTE = 48
                COL_FLEXAGE_IDEVENTSTATS = 43
                COL_FLEXAGE_IDTIPODEPORTE = 44
                COL_FLEXAGE_IDDEPORTESTATS = 45
                COL_FLEXAGE_SIDDEPORTESTATS = 46
            Case 3  ' Deporte
                COL_FLEXAGE_DEP = 0
                COL_FLEXAGE_PRU = 1
                COL_FLEXAGE_MOD = 3
                COL_FLEXAGE_HOR = 4
                COL_FLEXAGE_TXT = 43
                COL_FLEXAGE_FAS = 2
                COL_FLEXAGE_ESP = 7
                COL_FLEXAGE_DTO = 8
                COL_FLEXAGE_RES = 9
                COL_FLEXAGE_ID_ESTADO = 10
                COL_FLEXAGE_COD_DIRECTO = 11
                COL_FLEXAGE_FECHA_UTC = 12
                COL_FLEXAGE_GRUPO = 13
                COL_FLEXAGE_IDAGE = 30
                COL_FLEXAGE_IDDTO = 31
                COL_FLEXAGE_IDRES = 32
                COL_FLEXAGE_IDDEP = 33
                COL_FLEXAGE_IDMOD = 34
                COL_FLEXAGE_IDPRU = 35
                COL_FLEXAGE_IDFAS = 36
                COL_FLEXAGE_IDFIN = 37
                COL_FLEXAGE_IDCOM = 38
                COL_FLEXAGE_PTOFIN = 39
                COL_FLEXAGE_IDSUBPRU = 40
                COL_FLEXAGE_IDSERIE = 42
                COL_FLEXAGE_SERIE = 5
                COL_FLEXAGE_TIPO_ENFRENTAMIENTO = 47
                COL_FLEXAGE_TIPO_PARTICIPANTE = 48
                COL_FLEXAGE_IDEVENTSTATS = 43
                COL_FLEXAGE_IDTIPODEPORTE = 44
                COL_FLEXAGE_IDDEPORTESTATS = 45
                COL_FLEXAGE_SIDDEPORTESTATS = 46
        End Select
        ' IDESP is assigned outside the Select Case, so it is 41 whichever order is chosen.
        COL_FLEXAGE_IDESP = 41

        DG1.ColumnCount = 50

        DG1.Columns(COL_FLEXAGE_HOR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(COL_FLEXAGE_DEP).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(COL_FLEXAGE_PRU).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(COL_FLEXAGE_MOD).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        DG1.Columns(COL_FLEXAGE_FAS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(COL_FLEXAGE_TXT).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        DG1.Columns(COL_FLEXAGE_RES).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Widths are set only for the visible data columns; the id columns keep the grid's default
        ' width.
        DG1.Columns(COL_FLEXAGE_HOR).Width = 100
        DG1.Columns(COL_FLEXAGE_DEP).Width = 120
        DG1.Columns(COL_FLEXAGE_FECHA_UTC).Width = 120
        DG1.Columns(COL_FLEXAGE_PRU).Width = 120
        DG1.Columns(COL_FLEXAGE_MOD).Width = 55

        DG1.Columns(COL_FLEXAGE_TXT).Width = 120
        DG1.Columns(COL_FLEXAGE_FAS).Width = 80
        DG1.Columns(COL_FLEXAGE_ESP).Width = 45
        DG1.Columns(COL_FLEXAGE_DTO).Width = 45
        DG1.Columns(COL_FLEXAGE_RES).Width = 60
        DG1.Columns(COL_FLEXAGE_COD_DIRECTO).Width = 100

        ' Column 6 is left unused and hidden in every order. Windows raises a width below
        ' MinimumWidth to MinimumWidth; Mono throws, so the minimum is set as Windows does.
        DG1.Columns(6).Width = DG1.Columns(6).MinimumWidth
        DG1.Columns(6).Visible = False

        ' COL_FLEXAGE_COD_DIRECTO is set to 11 again here, the same value every order already
        ' gives it.
        COL_FLEXAGE_COD_DIRECTO = 11
        Dim i As Integer

        ' Every column after RES is made visible, including the id columns 30 to 48. Columns up to
        ' RES keep their current visibility, so column 6 stays hidden.
        For i = COL_FLEXAGE_RES + 1 To DG1.Columns.Count - 1
            DG1.Columns(i).Visible = True
        Next

        ' Columns without an assignment here keep the default header text, and that text is also
        ' what the exports write in their header row.
        DG1.Columns(COL_FLEXAGE_DEP).HeaderText = "Deporte"
        DG1.Columns(COL_FLEXAGE_HOR).HeaderText = "Hora"
        DG1.Columns(COL_FLEXAGE_PRU).HeaderText = "Prueba"
        DG1.Columns(COL_FLEXAGE_MOD).HeaderText = "MOD"
        DG1.Columns(COL_FLEXAGE_ESP).HeaderText = "ESP"
        DG1.Columns(COL_FLEXAGE_DTO).HeaderText = "DTO"
        DG1.Columns(COL_FLEXAGE_RES).HeaderText = "RES"
        DG1.Columns(COL_FLEXAGE_TXT).HeaderText = "Evento"
        DG1.Columns(COL_FLEXAGE_FAS).HeaderText = "Fase"
        DG1.Columns(COL_FLEXAGE_IDSERIE).HeaderText = "idSerie"
        DG1.Columns(COL_FLEXAGE_SERIE).HeaderText = "Serie"
        DG1.Columns(COL_FLEXAGE_GRUPO).HeaderText = "Grupo"
        DG1.Columns(COL_FLEXAGE_TIPO_PARTICIPANTE).HeaderText = "T. Participante"
        DG1.Columns(COL_FLEXAGE_TIPO_ENFRENTAMIENTO).HeaderText = "T. Enfrentamiento"
        DG1.Columns(COL_FLEXAGE_IDEVENTSTATS).HeaderText = "idEventoStats"
        DG1.Columns(COL_FLEXAGE_IDTIPODEPORTE).HeaderText = "idTipoDeporte"
        DG1.Columns(COL_FLEXAGE_IDDEPORTESTATS).HeaderText = "idDeporteStats"
        DG1.Columns(COL_FLEXAGE_SIDDEPORTESTATS).HeaderText = "sidEventoStats"
        DG1.Columns(COL_FLEXAGE_ID_ESTADO).HeaderText = "idEstado"
        DG1.Columns(COL_FLEXAGE_COD_DIRECTO).HeaderText = "Cod. Directo"

    End Sub

    ''' <summary>
    ''' When the sport changes, stores its type in the shared idTipoDeporte and reloads the modality
    ''' combo for that sport's modality type.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex >= 0 Then
            idTipoDeporte = GetTipoDeporteOlimpico(cbDep.Items(cbDep.SelectedIndex).indice)
            Dim idtm As Short = GetModalidadDeporteOlimpico(cbDep.Items(cbDep.SelectedIndex).indice)
            ' The modality and event are cleared before reloading, so an old modality or event is
            ' not kept with a new sport.
            cbMod.SelectedIndex = -1
            cbPru.SelectedIndex = -1
            ' The modality list is reloaded only after both selections are cleared, so the handler
            ' for cbMod does not reload events for the old modality.
            Cargar_Combo_Modalidad(idtm, cbMod)
        End If
    End Sub

    Private Sub cbMod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMod.SelectedIndexChanged
        ' Events can only be listed for a specific sport and modality pair, so the handler does
        ' nothing until both are selected.
        If cbMod.SelectedIndex < 0 Or cbDep.SelectedIndex < 0 Then Exit Sub
        ' Fills cbPru with the events for the selected sport and modality; the search reads it as
        ' the idPrueba filter.
        Cargar_Pruebas_Stats(Nothing, cbPru, "C", cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
    End Sub

    Private Sub cbFec_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFec.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Writes the whole grid as tab-separated text with an .xls name, in a fixed documents folder.
    ''' It then writes the live-only list through ListarDirectos.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        ' A date is required because the file name is built from the selected date's indice.
        If cbFec.SelectedIndex < 0 Then
            MsgBox("Hay que elegir una fecha.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        Dim yFichero As String
        yFichero = "JJOO_Agenda_" & Trim(cbFec.SelectedItem.indice) & ".xls"
        ' File number 1 is opened for Output, which creates the file or overwrites an existing
        ' one. ListarDirectos reuses number 1, so this file must be closed before that call.
        FileOpen(1, "c:\Drasara\Doc\" & yFichero, OpenMode.Output)

        Dim sCabecera As String
        Dim i As Short
        Dim f As Short

        sCabecera = ""
        ' The header row lists all 50 column headers, including the hidden and unused columns, so
        ' every data line has one field per column.
        For i = 0 To DG1.Columns.Count - 1
            sCabecera = sCabecera & DG1.Columns(i).HeaderText & vbTab
        Next
        PrintLine(1, sCabecera)

        For f = 0 To DG1.Rows.Count - 1
            sCabecera = ""
            For i = 0 To DG1.Columns.Count - 1
                ' The DTO and ESP columns can hold image cells, so their text comes from the
                ' hidden flags: "DTO" or "ESP" when the flag is "1", and a blank otherwise.
                Select Case i
                    Case COL_FLEXAGE_DTO
                        If DG1.Item(COL_FLEXAGE_IDDTO, f).Value = "1" Then
                            sCabecera = sCabecera & "DTO" & vbTab
                        Else
                            sCabecera = sCabecera & " " & vbTab
                        End If
                    Case COL_FLEXAGE_ESP
                        If DG1.Item(COL_FLEXAGE_IDESP, f).Value = "1" Then
                            sCabecera = sCabecera & "ESP" & vbTab
                        Else
                            sCabecera = sCabecera & " " & vbTab
                        End If
                    Case Else
                        ' Every other cell is written trimmed, followed by a tab, in column order.
                        sCabecera = sCabecera & Trim(DG1.Item(i, f).Value) & vbTab
                End Select
            Next
            PrintLine(1, sCabecera)
        Next

        FileClose(1)

        ' Runs only after FileClose(1), because it opens file number 1 again for the live-only
        ' list.
        ListarDirectos()

        MsgBox("FICHERO GENERADO: " & "c:\Drasara\Doc\" & yFichero, MsgBoxStyle.Information)
    End Sub

    Private Sub DG1_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles DG1.CancelRowEdit

    End Sub

    ''' <summary>
    ''' Opens result entry for the clicked row. It first checks whether this screen may handle the
    ''' row's competition, then copies the row's ids into the shared strPruebaSel and opens either
    ''' the stats results dialog or the live results dialog.
    ''' </summary>
    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick

        ' Clicks on the header row (index -1) are ignored.
        If e.RowIndex < 0 Then Exit Sub

        '    iProcedencia --> 0:agenda / 1:SemanaCalendario / 2: carrusel
        iProcedencia = 0

        ' The row is taken from CurrentRow rather than e.RowIndex; iRowActual is shared with the
        ' code that runs after this handler.
        iRowActual = DG1.CurrentRow.Index

        Dim bDirecto As Boolean = False
        If DG1.Item(COL_FLEXAGE_IDDTO, iRowActual).Value = "1" Then
            bDirecto = True
        End If

        ' Rows whose competition code differs from iCodCampeonato go further only when they are
        ' live and their live code contains "JOB". For example, a live row from another
        ' competition with no "JOB" in its live code gets the first message and stops.
        If DG1.Item(COL_FLEXAGE_IDCOM, iRowActual).Value <> Trim(iCodCampeonato) Then
            If Trim(DG1.Item(COL_FLEXAGE_IDDTO, iRowActual).Value) = "1" Then
                If InStr(DG1.Item(COL_FLEXAGE_COD_DIRECTO, iRowActual).Value, "JOB") = 0 Then
                    MsgBox("EL DIRECTO Y LOS RESULTADOS PARA ESTE DEPORTE SE DEBEN METER POR:" & vbCr & vbCr &
                             " ' MANTENIMIENTO DE RESULTADOS. DIRECTO: CON LOS PROGRAMAS DE DIRECTO '", vbExclamation)
                    Exit Sub
                End If
            Else
                MsgBox("LOS RESULTADOS PARA ESTE DEPORTE SE DEBEN METER POR:" & vbCr & vbCr &
                         " ' CARRUSEL --> MANTENIMIENTO DE RESULTADOS '", vbExclamation)
                Exit Sub
            End If
        End If

        ' strPruebaSel is reset before it is filled, so the dialogs opened below do not see fields
        ' left over from a previous row.
        resetStrPruebaSel()

        ' Mid(..., 3) drops the first two characters of idAgenda; for example, "AB123" becomes
        ' "123".
        strPruebaSel.idAgenda = Mid(DG1.Item(COL_FLEXAGE_IDAGE, iRowActual).Value, 3)
        strPruebaSel.idDeporte = DG1.Item(COL_FLEXAGE_IDDEP, iRowActual).Value
        strPruebaSel.idCompe = iCodCampeonato
        strPruebaSel.idSeason = idTemporada
        strPruebaSel.idModalidad = Trim(DG1.Item(COL_FLEXAGE_IDMOD, iRowActual).Value)
        strPruebaSel.idPrueba = Trim(DG1.Item(COL_FLEXAGE_IDPRU, iRowActual).Value)
        strPruebaSel.idFase = Trim(DG1.Item(COL_FLEXAGE_IDFAS, iRowActual).Value)
        strPruebaSel.idSerie = Trim(DG1.Item(COL_FLEXAGE_IDSERIE, iRowActual).Value)
        strPruebaSel.idEventStats = Trim(DG1.Item(COL_FLEXAGE_IDEVENTSTATS, iRowActual).Value)
        strPruebaSel.idTipoDeporte = Trim(DG1.Item(COL_FLEXAGE_IDTIPODEPORTE, iRowActual).Value)
        strPruebaSel.idTipoParticipante = Trim(DG1.Item(COL_FLEXAGE_TIPO_PARTICIPANTE, iRowActual).Value)
        strPruebaSel.idTipoEnfrentamiento = Trim(DG1.Item(COL_FLEXAGE_TIPO_ENFRENTAMIENTO, iRowActual).Value)
        strPruebaSel.idDeporteStats = Trim(DG1.Item(COL_FLEXAGE_IDDEPORTESTATS, iRowActual).Value)
        strPruebaSel.sidDeporteStats = Trim(DG1.Item(COL_FLEXAGE_SIDDEPORTESTATS, iRowActual).Value)

        ' The event name is passed as nbPartido, and the current state code comes from the hidden
        ' state column.
        strPruebaSel.nbPartido = Trim(DG1.Item(COL_FLEXAGE_PRU, iRowActual).Value)
        strPruebaSel.idEstado = Trim(DG1.Item(COL_FLEXAGE_ID_ESTADO, iRowActual).Value)

        ' For non-live rows, the stats dialog runs modally. On return, strPruebaSel.idEstado,
        ' which the dialog may have changed, is written back to the row and RES is relabeled and
        ' recolored.
        If Not bDirecto Then
            Dim FrmResultado As New FrmResultadosStats
            FrmResultado.ShowDialog()


            DG1.Item(COL_FLEXAGE_ID_ESTADO, iRowActual).Value = Trim(strPruebaSel.idEstado)
            ' This mapping covers more codes than the search loop. Code 8 is yellow with black
            ' text and 100 is black, while 9 only changes the label and keeps the previous colors.
            ' Any code not listed shows "DESC." on blue.
            Select Case strPruebaSel.idEstado
                Case 0
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Value = "S.C."
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.BackColor = Color.Green
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.ForeColor = Color.White
                Case 1
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Value = "DISP."
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.BackColor = Color.Orange
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.ForeColor = Color.White

                Case 7
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Value = "FIN"
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.BackColor = Color.Red
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.ForeColor = Color.White

                Case 8
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Value = "SUSP."
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.BackColor = Color.Yellow
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.ForeColor = Color.Black

                Case 9
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Value = "APLA."

                Case 100
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Value = "CANC."
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.BackColor = Color.Black
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.ForeColor = Color.White
                Case Else
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Value = "DESC."
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.BackColor = Color.Blue
                    DG1.Item(COL_FLEXAGE_RES, iRowActual).Style.ForeColor = Color.White

            End Select

            ' The exit keeps a non-live row from also opening the live dialog below.
            Exit Sub
        End If


        ' Live rows open FrmResultadosDirectos modally. Their grid row is not updated afterwards.
        Dim FrmDirecto As New FrmResultadosDirectos

        FrmDirecto.ShowDialog()
    End Sub

    Private Sub DG1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick

    End Sub

    Private Sub cbPru_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPru.SelectedIndexChanged

    End Sub

    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        Dim i As Integer

        ' The XML is only built from an unfiltered search, which is what bAgendaCompleta records.
        If Not bAgendaCompleta Then
            MsgBox("No se puede generar el XML de Agenda porque no esta cargada en su totalidad.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' iProcedencia is set before the transmitter dialog opens, marking where that dialog was
        ' opened from.
        iProcedencia = PROCEDENCIA_TRANSMISOR
        Dim FrmTrans As New FrmTransmisor
        FrmTrans.ShowDialog()

        Me.Cursor = Cursors.WaitCursor
        ' For each of the nIdiomasConfigurados languages, CargarXMLsIdioma is called before
        ' Xml_Calendario_Agenda with the same language id. With no languages configured, the loop
        ' does not run but the success message still appears.
        For i = 0 To nIdiomasConfigurados - 1
            CargarXMLsIdioma(strIdiomas(i).idIdioma)
            Xml_Calendario_Agenda(strIdiomas(i).idIdioma)
        Next
        Me.Cursor = Cursors.Default
        MsgBox("Fichero XML de Agenda generado.", MsgBoxStyle.Information)

    End Sub

    ''' <summary>
    ''' Writes a fixed-name file, overwritten on each export, containing the header row and only the
    ''' live rows, with the same per-column formatting as btnExcel_Click. It uses file number 1, so
    ''' it must run only while no other file holds that number.
    ''' </summary>
    Private Sub ListarDirectos()

        Dim yFichero As String
        Dim sCabecera As String
        Dim i As Short
        Dim f As Short


        yFichero = "JJOO_Agenda_Directos.xls"
        FileOpen(1, "c:\Drasara\Doc\" & yFichero, OpenMode.Output)

        sCabecera = ""
        For i = 0 To DG1.Columns.Count - 1
            sCabecera = sCabecera & DG1.Columns(i).HeaderText & vbTab
        Next
        PrintLine(1, sCabecera)

        For f = 0 To DG1.Rows.Count - 1
            sCabecera = ""

            ' Only rows whose hidden Directo flag is "1" are written; other rows produce no line.
            If DG1.Item(COL_FLEXAGE_IDDTO, f).Value = "1" Then
                For i = 0 To DG1.Columns.Count - 1
                    Select Case i
                        Case COL_FLEXAGE_DTO
                            ' Inside this branch the flag is already "1", so every listed row
                            ' shows "DTO" in that column.
                            If DG1.Item(COL_FLEXAGE_IDDTO, f).Value = "1" Then
                                sCabecera = sCabecera & "DTO" & vbTab
                            Else
                                sCabecera = sCabecera & " " & vbTab
                            End If
                        Case COL_FLEXAGE_ESP
                            If DG1.Item(COL_FLEXAGE_IDESP, f).Value = "1" Then
                                sCabecera = sCabecera & "ESP" & vbTab
                            Else
                                sCabecera = sCabecera & " " & vbTab
                            End If
                        Case Else
                            sCabecera = sCabecera & Trim(DG1.Item(i, f).Value) & vbTab
                    End Select
                Next
                PrintLine(1, sCabecera)
            End If
        Next

        ' Closing here frees file number 1 for the next export.
        FileClose(1)

    End Sub
End Class
