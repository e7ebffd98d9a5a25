''' <summary>
''' Reads the Calendario table for the carousel date and shows its matches in a DataGridView, with
''' two rows per match and a thin separator after each pair. One of the Cabeceras methods is
''' expected to run on the grid first. It builds 71 columns and turns off the user add row.
''' Formar_Linea_Partido_BC then fills the cells by position in that layout, using columns 0 to 22.
''' Sacar_Partidos_Calendario runs the query and hands each record to that row builder.
''' Buscar_Partidos_en_Directo separately checks one competition, phase and round for rows with
''' GSDirecto above zero. All queries go through the shared sql string and the bdMySQL connection,
''' and read the global sFechaCarrusel and CodigoDeporte.
''' </summary>
Module Modulos_sql_Calendario

#Region "CALENDARIO"

#Region "Kayak"

    ''' <summary>
    ''' Returns True when at least one Calendario row for the carousel date and the given
    ''' competition, phase and round has GSDirecto above zero. The selected columns are never read;
    ''' only whether the recordset is empty matters.
    ''' </summary>
    Function Buscar_Partidos_en_Directo(ByVal iCom As Integer, ByVal iFas As Short, ByVal iJor As Short) As Boolean

        sql = "SELECT DISTINCT idCompe, codFase, Jornada FROM Calendario"
        ' Backslashes and single quotes are each doubled so the date text stays a single MySQL
        ' string literal; for example, a value containing O'x is sent as O''x inside the quotes.
        sql = sql & " WHERE Fecha = '" & Replace(Replace(Trim(sFechaCarrusel), "\", "\\"), "'", "''") & "'"
        sql = sql & "   AND GSDirecto > 0"
        ' Trim turns the numeric arguments into text, so they go into the SQL unquoted.
        sql = sql & "   AND idCompe = " & Trim(iCom)
        sql = sql & "   AND codFase = " & Trim(iFas)
        sql = sql & "   AND Jornada = " & Trim(iJor)

        Dim Rs_Tmp As New ADODB.Recordset

        With Rs_Tmp
            .Open(sql, bdMySQL)
            Buscar_Partidos_en_Directo = False
            If Not .EOF Then
                Buscar_Partidos_en_Directo = True
            End If
            .Close()
        End With

    End Function

#End Region

    ''' <summary>
    ''' Appends rows to whatever the grid already holds and never clears it, so calling it twice
    ''' shows each match twice. The grid's columns must already exist from one of the Cabeceras
    ''' methods.
    ''' </summary>
    Sub Sacar_Partidos_Calendario(ByVal dgvPar As DataGridView,
                                  ByVal sWhereCompe As String,
                                  ByVal bEditarDto As Boolean)

        Dim bBlanco As Boolean = False

        sql = "SELECT CAL.*"
        sql = sql & ", TFases"
        ' When a match has no CompeticionesFases row, the LEFT JOIN leaves the phase columns null.
        ' IFNULL then turns idTipoFase into 0 and NVictorias into 999, so the row builder gets
        ' non-null values to trim.
        sql = sql & ", IFNULL(TFases,0) as idTipoFase"
        sql = sql & ", IFNULL(NVictorias,999) as NVictorias"
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN CompeticionesFases  FAS  ON FAS.idCompe = CAL.idCompe"
        sql = sql & "                                         AND FAS.CodFase = CAL.codFase"
        sql = sql & " WHERE Fecha = '" & Replace(Replace(Trim(sFechaCarrusel), "\", "\\"), "'", "''") & "'"
        ' Matches with idEstado 100 are left out of the grid.
        sql = sql & "   AND idEstado <> 100"
        ' sWhereCompe is pasted in as raw SQL. The parentheses keep an OR inside it from loosening
        ' the other conditions: "idCompe = 1 OR idCompe = 2" still applies only to the carousel
        ' date and the allowed states.
        sql = sql & "   AND (" & Trim(sWhereCompe) & ")"
        sql = sql & " ORDER BY Fecha, Hora"

        Dim Rs_Tmp As New ADODB.Recordset

        With Rs_Tmp
            .Open(sql, bdMySQL)
            ' With no matches the grid is left untouched and the deselect below is skipped.
            If .EOF Then .Close() : Exit Sub

            While Not .EOF

                ' Both basketball and handball codes use the basketball row builder. Any other
                ' sport code steps through the records but adds no rows.
                Select Case CodigoDeporte
                    Case DEP_BC_MAS, DEP_BC_FEM     'Baloncesto
                        Call Formar_Linea_Partido_BC(dgvPar, Rs_Tmp, bEditarDto)
                    Case DEP_BM_MAS, DEP_BM_FEM     'Balonmano
                        Call Formar_Linea_Partido_BC(dgvPar, Rs_Tmp, bEditarDto)
                End Select

                .MoveNext()
            End While

            ' Clears the selection that the first cell gets once rows are present.
            If dgvPar.RowCount > 0 Then dgvPar.Item(0, 0).Selected = False

            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Adds three grid rows per match: home row, visitor row and a 5-pixel separator. Each call
    ''' adds the next cell, so call order fixes the column: 0 idCompe, 1 Hora, 2 team, 3 and 15
    ''' idEstado, 4 Minuto, 5 score, 6-13 periods, 14 penalties, 16 idCal, 17 a second copy of the
    ''' score, 18 GSDirecto, 19 codFase, 20 Jornada, 21 idTipoFase, 22 NVictorias. Inserting or
    ''' removing a call shifts every later column.
    ''' </summary>
    Sub Formar_Linea_Partido_BC(ByVal dgvPar As DataGridView,
                                ByVal rsTmp As ADODB.Recordset,
                                ByVal bEditarDto As Boolean)

        Dim dgvNewRow As New DataGridViewRow
        Dim sCampo As String, i As Int16

        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("idCompe").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("Hora").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("nbLoc").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 2, 1, Trim(rsTmp.Fields("idEstado").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("Minuto").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("ResLoc").Value))

        ' Period fields RESL1 to RESL8 fill columns 6 to 13; a null period becomes an empty cell
        ' instead of reaching Trim.
        For i = 1 To 8
            sCampo = ""
            If Not IsDBNull(rsTmp.Fields("RESL" & Trim(i)).Value) Then
                sCampo = Trim(rsTmp.Fields("RESL" & Trim(i)).Value)
            End If
            Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, sCampo)
        Next

        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("PenLoc").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("idEstado").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("idCal").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("ResLoc").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("GSDirecto").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("codFase").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("Jornada").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("idTipoFase").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("NVictorias").Value))

        ' Rows of matches with GSDirecto above zero are locked unless the caller passes
        ' bEditarDto.
        If rsTmp.Fields("GSDirecto").Value > 0 AndAlso Not bEditarDto Then
            dgvNewRow.ReadOnly = True
        End If


        ' The row must be in the grid before styling, because the cells are reached through
        ' dgvPar.Item at index Rows.Count - 1. That index is the new row only because the header
        ' methods set AllowUserToAddRows to False; otherwise the blank add row would be last.
        dgvPar.Rows.Add(dgvNewRow)

        Dim j As Int16

        'Color por Columna
        If rsTmp.Fields("GSDirecto").Value > 0 AndAlso Not bEditarDto Then
            ' All 71 columns are painted, not only the 23 holding data, so the band spans the full
            ' grid width.
            For j = 0 To dgvPar.ColumnCount - 1
                dgvPar.Item(j, dgvPar.Rows.Count - 1).Style.BackColor = Color.Gainsboro
            Next
        End If

        'El campo del resultado en gris oscuro
        dgvPar.Item(5, dgvPar.Rows.Count - 1).Style.BackColor = Color.DimGray
        dgvPar.Item(5, dgvPar.Rows.Count - 1).Style.ForeColor = Color.White
        ' Column 5 gets dark background with white bold text on both rows of every match, whether
        ' locked or not.
        dgvPar.Item(5, dgvPar.Rows.Count - 1).Style.Font = New Font(dgvPar.DefaultCellStyle.Font, FontStyle.Bold)


        'Segunda Linea
        dgvNewRow = New DataGridViewRow

        ' The visitor row leaves competition, time, state and minute blank; those appear only on
        ' the home row.
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("nbVis").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("ResVis").Value))

        For i = 1 To 8
            sCampo = ""
            If Not IsDBNull(rsTmp.Fields("RESV" & Trim(i)).Value) Then
                sCampo = Trim(rsTmp.Fields("RESV" & Trim(i)).Value)
            End If
            Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, sCampo)
        Next

        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("PenVis").Value))
        ' Columns 15 and 16 get "0" instead of idEstado and idCal, and columns 18 to 22 stay
        ' empty. The match keys therefore live only on the home row.
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "0")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "0")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, Trim(rsTmp.Fields("ResVis").Value))
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")
        Call Añadir_Celda_Datagrid(dgvNewRow, 1, 0, "")

        If rsTmp.Fields("GSDirecto").Value > 0 AndAlso Not bEditarDto Then
            dgvNewRow.ReadOnly = True
        End If

        dgvPar.Rows.Add(dgvNewRow)

        'Color por Columna
        If rsTmp.Fields("GSDirecto").Value > 0 AndAlso Not bEditarDto Then
            For j = 0 To dgvPar.ColumnCount - 1
                dgvPar.Item(j, dgvPar.Rows.Count - 1).Style.BackColor = Color.Gainsboro
            Next
        End If

        'El campo del resultado en gris oscuro
        dgvPar.Item(5, dgvPar.Rows.Count - 1).Style.BackColor = Color.DimGray
        dgvPar.Item(5, dgvPar.Rows.Count - 1).Style.ForeColor = Color.White
        dgvPar.Item(5, dgvPar.Rows.Count - 1).Style.Font = New Font(dgvPar.DefaultCellStyle.Font, FontStyle.Bold)

        'Para meter una linea de separacion de color gris
        dgvPar.Rows.Add()

        'Para pintar El Separador de Color Gris
        For j = 0 To dgvPar.ColumnCount - 1
            dgvPar.Item(j, dgvPar.Rows.Count - 1).Style.BackColor = Color.Silver
        Next

        ' The empty row added above becomes a 5-pixel silver band between matches.
        dgvPar.Rows.Item(dgvPar.Rows.Count - 1).Height = 5

    End Sub

    Sub Formar_Linea_Partido_BM()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid as 71 unsortable text columns named c0 to c70, each 70 pixels wide and
    ''' centered, labelled for basketball. Four quarters and four overtimes use columns 6 to 13, and
    ''' the penalties column 14 is hidden.
    ''' </summary>
    Sub Sacar_Partidos_Calendario_Cabeceras_BC(ByVal dataGrid As DataGridView)

        Dim Colum(70) As DataGridViewColumn, iCol As Int16, i As Int16

        ' Removes the columns left from an earlier call before the new set is added.
        If dataGrid.ColumnCount > 0 Then
            For iCol = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(iCol))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        ' Turning off the add row is what lets the row builder treat Rows.Count - 1 as the row it
        ' just added.
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = False

        For i = 0 To 70
            Colum(i) = New DataGridViewTextBoxColumn()
            Colum(i).Name = "c" & Trim(i)
            Colum(i).Width = 70
            Colum(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Colum(i).SortMode = DataGridViewColumnSortMode.NotSortable

        Next

        dataGrid.Columns.AddRange(Colum)

        dataGrid.Columns(0).HeaderText = "Fecha"
        dataGrid.Columns(1).HeaderText = "Hora"
        dataGrid.Columns(2).HeaderText = "Partido"
        dataGrid.Columns(3).HeaderText = "Estado"
        dataGrid.Columns(4).HeaderText = "Minuto"
        dataGrid.Columns(5).HeaderText = "Puntos"
        dataGrid.Columns(6).HeaderText = "Cuarto (1)"
        dataGrid.Columns(7).HeaderText = "Cuarto (2)"
        dataGrid.Columns(8).HeaderText = "Cuarto (3)"
        dataGrid.Columns(9).HeaderText = "Cuarto (4)"
        dataGrid.Columns(10).HeaderText = "Prórroga (1)"
        dataGrid.Columns(11).HeaderText = "Prórroga (2)"
        dataGrid.Columns(12).HeaderText = "Prórroga (3)"
        dataGrid.Columns(13).HeaderText = "Prórroga (4)"
        dataGrid.Columns(14).HeaderText = "Penaltis"
        dataGrid.Columns(14).Visible = False
        ' Column 0 gets a second header, and this later "idCompe" is the one shown, matching the
        ' value the row builder stores there.
        dataGrid.Columns(0).HeaderText = "idCompe"
        ' Headers 15 to 22 name the raw values the row builder writes into those columns, in the
        ' same order as its calls.
        dataGrid.Columns(15).HeaderText = "idEstado"
        dataGrid.Columns(16).HeaderText = "idcal"
        dataGrid.Columns(20).HeaderText = "Jornada"
        dataGrid.Columns(19).HeaderText = "codFase"
        dataGrid.Columns(18).HeaderText = "GDirecto"
        dataGrid.Columns(17).HeaderText = "Resultado Anterior"
        dataGrid.Columns(21).HeaderText = "Tipo Fase"
        dataGrid.Columns(22).HeaderText = "Nº Victorias"


        ' Freezing column 5 keeps columns 0 to 5 (competition, time, teams, state, minute, score)
        ' fixed while the period columns scroll.
        dataGrid.Columns(5).Frozen = True
        dataGrid.Columns(1).Width = 40
        dataGrid.Columns(4).Width = 40
        dataGrid.Columns(3).Width = 140
        dataGrid.Columns(2).Width = 150
        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dataGrid.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        ' Only the first two columns are locked for every row; other cells lock per row when the
        ' builder marks the row read-only.
        dataGrid.Columns(0).ReadOnly = True
        dataGrid.Columns(1).ReadOnly = True

        dataGrid.Columns(3).ToolTipText = ""

    End Sub

    ''' <summary>
    ''' Same layout as the basketball version but labelled for handball. Column 5 holds goals,
    ''' columns 6 to 9 hold the two halves and two overtime halves, columns 10 to 13 are hidden, and
    ''' penalties in column 14 stay visible.
    ''' </summary>
    Sub Sacar_Partidos_Calendario_Cabeceras_BM(ByVal dataGrid As DataGridView)

        Dim Colum(70) As DataGridViewColumn, iCol As Int16, i As Int16

        If dataGrid.ColumnCount > 0 Then
            For iCol = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(iCol))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = False

        For i = 0 To 70
            Colum(i) = New DataGridViewTextBoxColumn()
            Colum(i).Name = "c" & Trim(i)
            Colum(i).Width = 70
            Colum(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Colum(i).SortMode = DataGridViewColumnSortMode.NotSortable

        Next

        dataGrid.Columns.AddRange(Colum)

        dataGrid.Columns(0).HeaderText = "Fecha"
        dataGrid.Columns(1).HeaderText = "Hora"
        dataGrid.Columns(2).HeaderText = "Partido"
        dataGrid.Columns(3).HeaderText = "Estado"
        dataGrid.Columns(4).HeaderText = "Minuto"
        dataGrid.Columns(5).HeaderText = "Goles"
        dataGrid.Columns(6).HeaderText = "1ª Parte"
        dataGrid.Columns(7).HeaderText = "2ª Parte"
        dataGrid.Columns(8).HeaderText = "1ª P.Prórroga"
        dataGrid.Columns(9).HeaderText = "2ª P.Prórroga"
        dataGrid.Columns(10).HeaderText = ""
        dataGrid.Columns(11).HeaderText = ""
        dataGrid.Columns(12).HeaderText = ""
        dataGrid.Columns(13).HeaderText = ""
        ' The row builder still writes periods 5 to 8 into these columns; they are only hidden,
        ' not removed.
        dataGrid.Columns(10).Visible = False
        dataGrid.Columns(11).Visible = False
        dataGrid.Columns(12).Visible = False
        dataGrid.Columns(13).Visible = False
        dataGrid.Columns(14).HeaderText = "Penaltis"
        dataGrid.Columns(0).HeaderText = "idCompe"
        dataGrid.Columns(15).HeaderText = "idEstado"
        dataGrid.Columns(16).HeaderText = "idcal"
        dataGrid.Columns(20).HeaderText = "Jornada"
        dataGrid.Columns(19).HeaderText = "codFase"
        dataGrid.Columns(18).HeaderText = "GDirecto"
        dataGrid.Columns(17).HeaderText = "Resultado Anterior"
        dataGrid.Columns(21).HeaderText = "Tipo Fase"
        dataGrid.Columns(22).HeaderText = "Nº Victorias"


        dataGrid.Columns(5).Frozen = True
        dataGrid.Columns(1).Width = 40
        dataGrid.Columns(4).Width = 40
        dataGrid.Columns(3).Width = 140
        dataGrid.Columns(2).Width = 150
        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dataGrid.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        dataGrid.Columns(0).ReadOnly = True
        dataGrid.Columns(1).ReadOnly = True

    End Sub

#End Region

End Module
