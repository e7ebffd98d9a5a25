''' <summary>
''' A dialog for correcting one set's statistics for both teams. Loading fills the combo with sets 1
''' to CurrentSet. Choosing a set builds a four-column grid from the rows in the "Estadisticas"
''' table. The hidden fourth column holds slash-separated database column names, which drive both
''' validation and write-back. The update button runs ChequearCampos, then ActualizarEstadisticas.
''' Only if blnErrorActualizando stays False does it go on to ActualizarTotales and
''' GenerarArhivosXml and close the form. The row order, the column-name spec and the "n/m" cell
''' format must stay in step across the filler, the checker and the writer.
''' </summary>
Public Class FrmCorregir

    ''' <summary>
    ''' ActualizarEstadisticas resets this to False on entry and sets it to True in its Catch.
    ''' BtnActualizar_Click reads it right after that call, so totals and files are not regenerated
    ''' after a failed write.
    ''' </summary>
    Private blnErrorActualizando As Boolean

    Private Sub FrmCorregir_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Inicializa el Formulario
        CenterToParent()
        Me.Text = "Corregir estadisticas totales"
        ' The grid and the update button stay hidden until a set is chosen, because there is
        ' nothing to edit or save before then.
        DG1.Visible = False
        BtnActualizar.Visible = False

        DG1.Visible = False
        BtnActualizar.Visible = False

        'Rellena el desplegable con los sets
        AnadirSets(cbSet)

    End Sub

    Private Sub BtnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    Private Sub cbSet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSet.SelectedIndexChanged
        Dim i As Short

        ' SelectedIndex is -1 when nothing is selected, and SelectedItem would then be Nothing.
        If cbSet.SelectedIndex > -1 Then
            DG1.Visible = True
            PonerCabecerasDG()
            ' The item's indice, read late-bound from the ELista added in AnadirSets, is used as
            ' the set number that filters the "ID" column.
            RellenarEstadisticasEnDG(cbSet.SelectedItem.indice)
            BtnActualizar.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Column 0 is the first team, column 1 the read-only concept label, column 2 the second team,
    ''' and hidden column 3 the column-name spec. The team headers set here also appear in
    ''' ChequearCampos error messages.
    ''' </summary>
    Sub PonerCabecerasDG()
        ' Pone las cabeceras en el grid de datos
        DG1.ColumnCount = 4
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = False
        DG1.AllowUserToOrderColumns = False
        DG1.Columns(0).HeaderText = strEquipos(0).Nombre
        DG1.Columns(1).HeaderText = "Concepto"
        DG1.Columns(2).HeaderText = strEquipos(1).Nombre
        DG1.Columns(3).HeaderText = "Col. in BD"
        DG1.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopCenter
        DG1.Columns(0).Width = 175
        DG1.Columns(1).Width = 350
        DG1.Columns(2).Width = 175
        ' The spec column is hidden but must remain in the grid, because ChequearCampos and
        ' ActualizarEstadisticas read DG1(3, i) on every row.
        DG1.Columns(3).Visible = False
        DG1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        DG1.Columns(1).ReadOnly = True
    End Sub

    Sub AnadirSets(ByVal cb1 As ComboBox)
        ' Va metiendo los sets jugados en el combo Cb1
        Dim i As Short

        cb1.Items.Clear()
        ' If CurrentSet is below 1 the loop does not run and the combo stays empty, so no set can
        ' be chosen.
        For i = 1 To CurrentSet
            cb1.Items.Add(New ELista("Set " & Trim(i), i, ""))
        Next i
    End Sub

    ''' <summary>
    ''' Each team's rows are selected with a filter such as "NIDEquipo = 7 AND  ID = 2" for team
    ''' code 7 and set 2, and only the first match is used. The grid is cleared first so that
    ''' choosing another set replaces the rows rather than appending to them.
    ''' </summary>
    Sub RellenarEstadisticasEnDG(ByVal iSet As Short)
        'Va metiendo las estadisticas en el Grid
        Dim strCriterio As String
        Dim dv1 As System.Data.DataView
        Dim SelRows1() As DataRow
        Dim SelRows2() As DataRow
        Dim dt As DataTable
        Dim cell1 As DataGridViewTextBoxCell
        Dim dgvrw As DataGridViewRow

        dt = DsBaseDatos.Tables("Estadisticas")
        'Obtiene las estadisticas del primer equipo
        strCriterio = "NIDEquipo = " & Trim(strEquipos(0).lCodEq) & " AND  ID = " & Trim(iSet)
        SelRows1 = dt.Select(strCriterio)
        'Obtiene las estadisticas del segundo equipo
        strCriterio = "NIDEquipo = " & Trim(strEquipos(1).lCodEq) & " AND  ID = " & Trim(iSet)
        SelRows2 = dt.Select(strCriterio)

        DG1.Rows.Clear()

        Try
            ' Rows are built only when the first team has a row for this set. Any exception while
            ' filling, including a missing second-team row, ends the fill silently and leaves the
            ' rows already added.
            If SelRows1.Count > 0 Then
                'Aces
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows1(0)("ACES"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "Aces"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("ACES"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "ACES"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

                'Double Faults
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows1(0)("DOBLEF"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "Double faults"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("DOBLEF"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "DOBLEF"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

                '1st Serve in
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                ' Ratio rows show "ok/total", such as "30/45". The three-name spec names the
                ' numerator, the denominator and the percentage column that ActualizarEstadisticas
                ' recomputes.
                cell1.Value = Trim(SelRows1(0)("SER1OK")) & "/" & Trim(SelRows1(0)("SER1TOT"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "1st serves in"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("SER1OK")) & "/" & Trim(SelRows2(0)("SER1TOT"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "SER1OK/SER1TOT/SER1POR"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

                '1st serve points won
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows1(0)("GANSER1OK")) & "/" & Trim(SelRows1(0)("GANSER1TOT"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "1st serve points won"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("GANSER1OK")) & "/" & Trim(SelRows2(0)("GANSER1TOT"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                ' A fourth name makes ActualizarEstadisticas also copy this row's denominator into
                ' SER1OK. Entering "20/28" therefore sets SER1OK to 28, overwriting the value the
                ' earlier "1st serves in" row wrote.
                cell1.Value = "GANSER1OK/GANSER1TOT/GANSER1POR/SER1OK"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

                '2nd Serve points won
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows1(0)("GANSER2OK")) & "/" & Trim(SelRows1(0)("GANSER2TOT"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "2nd serve points won"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("GANSER2OK")) & "/" & Trim(SelRows2(0)("GANSER2TOT"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "GANSER2OK/GANSER2TOT/GANSER2POR"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

                'Break Points Converted
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows1(0)("BREAKOK")) & "/" & Trim(SelRows1(0)("BREAKTOT"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "Break Points Converted"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("BREAKOK")) & "/" & Trim(SelRows2(0)("BREAKTOT"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "BREAKOK/BREAKTOT/BREAKPOR"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

                'Unforced errors
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                ' Single-value rows carry a one-name spec, so they are checked as plain numbers
                ' and stored directly without any percentage.
                cell1.Value = Trim(SelRows1(0)("ERRORNF"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "Unforced errors"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("ERRORNF"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "ERRORNF"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

                'Winners
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows1(0)("GOLPESG"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "Winners"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("GOLPESG"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "GOLPESG"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

                'Receiving points won
                dgvrw = New DataGridViewRow
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows1(0)("RESTOSGOK"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "Receiving points won"
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = Trim(SelRows2(0)("RESTOSGOK"))
                dgvrw.Cells.Add(cell1)
                cell1 = New DataGridViewTextBoxCell
                cell1.Value = "RESTOSGOK"
                dgvrw.Cells.Add(cell1)
                DG1.Rows.Add(dgvrw)

            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: validate the grid, write the set's rows, then recompute
    ''' totals and regenerate the files, so that totals are built from the corrected values.
    ''' </summary>
    Private Sub BtnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActualizar.Click
        ' Hace la validaciones

        Dim strMsg As String


        ' An empty string means every row passed; otherwise the string holds one line per invalid
        ' cell.
        strMsg = ChequearCampos()

        If strMsg = "" Then
            ' Actualiza la BD con las Estadisticas
            ActualizarEstadisticas(cbSet.SelectedItem.indice)
            ' A failed write has already shown its own message, so the handler stops here and the
            ' form stays open for another try.
            If blnErrorActualizando Then Exit Sub

            ' Calcula las estadisiticas totales
            ActualizarTotales()

            ' genera los ficheros y su visualizaacion html
            GenerarArhivosXml()

            ' Only reached when ActualizarEstadisticas reported no error.
            MsgBox("Estadisticas actualizadas", vbInformation, "Atención")
            Me.Close()
        Else
            ' All problems found are listed in one message, and the form stays open so the values
            ' can be corrected.
            MsgBox(strMsg, vbCritical, "Atención")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The number of names in the hidden spec decides the expected format. With one name, both team
    ''' cells must be numeric. With more, both must be "n/m" with numeric parts: "30/45" passes,
    ''' "30" fails on format and "30/4x" fails as non-numeric.
    ''' </summary>
    Function ChequearCampos() As String
        ' Comprueba si todos los campos son validos retorna un string con los errores encontrados
        ' Si todo es correcto retorna cadena vacia

        Dim ArrAux() As String
        Dim ArrAux0(2) As String
        Dim ArrAux1(2) As String
        Dim strAux As String
        Dim i, j As Short

        strAux = ""
        For i = 0 To DG1.Rows.Count - 1
            ' The spec, not the label, drives validation, so a row's spec must match how its
            ' values are displayed.
            ArrAux = Split(Trim(DG1(3, i).Value), "/")
            Select Case UBound(ArrAux)

                Case -1
                    strAux &= "Error hay campos en blanco"
                Case 0
                    ArrAux0(0) = Trim(DG1(0, i).Value)
                    If Not IsNumeric(ArrAux0(0)) Then
                        strAux &= "Error en los datos de " & DG1.Columns(0).HeaderText & ",  " & Trim(DG1(1, i).Value) & " no tiene valor númerico" & vbNewLine
                    End If
                    ArrAux1(0) = Trim(DG1(2, i).Value)
                    If Not IsNumeric(ArrAux1(0)) Then
                        strAux &= "Error en los datos de " & DG1.Columns(2).HeaderText & ", " & Trim(DG1(1, i).Value) & ", no tiene valor númerico" & vbNewLine
                    End If
                Case Else
                    ArrAux0 = Split(Trim(DG1(0, i).Value), "/")
                    ' UBound must be exactly 1, meaning exactly one slash. Both "30" and "1/2/3"
                    ' are rejected.
                    If UBound(ArrAux0) <> 1 Then
                        strAux &= "Error en los datos de " & DG1.Columns(0).HeaderText & ", " & Trim(DG1(1, i).Value) & ", no tiene valor númerico o formato adecuado (n/m)" & vbNewLine
                    Else
                        For j = 0 To 1
                            If Not IsNumeric(ArrAux0(j)) Then
                                strAux &= "Error en los datos de " & DG1.Columns(0).HeaderText & ", " & Trim(DG1(1, i).Value) & " no tiene valor númerico o formato adecuado (n/m)" & vbNewLine
                                ' Only the first non-numeric part is reported, giving at most one
                                ' message per cell.
                                Exit For
                            End If
                        Next
                    End If
                    ArrAux1 = Split(Trim(DG1(2, i).Value), "/")
                    If UBound(ArrAux1) <> 1 Then
                        strAux &= "Error en los datos de " & DG1.Columns(2).HeaderText & ", " & Trim(DG1(1, i).Value) & ", no tiene valor númerico o formato adecuado (n/m)" & vbNewLine
                    Else
                        For j = 0 To 1
                            If Not IsNumeric(ArrAux1(j)) Then
                                strAux &= "Error en los datos de " & DG1.Columns(2).HeaderText & ", " & Trim(DG1(1, i).Value) & " no tiene valor númerico o formato adecuado (n/m)" & vbNewLine
                                Exit For
                            End If
                        Next
                    End If
            End Select
        Next
        ChequearCampos = strAux

    End Function

    ''' <summary>
    ''' The edited grid values are written into the first matching row of each team in the in-memory
    ''' "Estadisticas" table. Formats are assumed to have passed ChequearCampos, because values are
    ''' split and indexed here without further checks.
    ''' </summary>
    Sub ActualizarEstadisticas(ByVal iset As Short)

        Dim SelRows1() As DataRow
        Dim SelRows2() As DataRow
        Dim strCriterio As String
        Dim dt As DataTable
        Dim ArrAux(2) As String
        Dim ArrAux0() As String
        Dim ArrAux1() As String
        Dim ArrAuxD() As String
        Dim ArrAuxH() As String
        Dim i As Short
        Dim indice As Integer

        blnErrorActualizando = False

        Try


            dt = DsBaseDatos.Tables("Estadisticas")
            'Obtiene las consulta del primer equipo
            strCriterio = "NIDEquipo = " & Trim(strEquipos(0).lCodEq) & " AND  ID = " & Trim(iset)
            ' The same filter as RellenarEstadisticasEnDG, so the rows written are the ones the
            ' grid was filled from.
            SelRows1 = dt.Select(strCriterio)
            'Obtiene las consulta del segundo equipo
            strCriterio = "NIDEquipo = " & Trim(strEquipos(1).lCodEq) & " AND  ID = " & Trim(iset)
            SelRows2 = dt.Select(strCriterio)


            For i = 0 To DG1.Rows.Count - 1
                ArrAuxD = Split(Trim(DG1(3, i).Value), "/")

                Select Case UBound(ArrAuxD)
                    Case 0
                        ArrAux(0) = Trim(DG1(0, i).Value)
                        ArrAux(1) = Trim(DG1(2, i).Value)
                        ' A single-name spec stores each team's trimmed text straight into that
                        ' column.
                        SelRows1(0).Item(ArrAuxD(0)) = Trim(ArrAux(0))
                        SelRows2(0).Item(ArrAuxD(0)) = Trim(ArrAux(1))
                    Case Else
                        ArrAux0 = Split(Trim(DG1(0, i).Value), "/")
                        SelRows1(0).Item(ArrAuxD(0)) = Trim(ArrAux0(0))
                        SelRows1(0).Item(ArrAuxD(1)) = Trim(ArrAux0(1))
                        ArrAux1 = Split(Trim(DG1(2, i).Value), "/")
                        SelRows2(0).Item(ArrAuxD(0)) = Trim(ArrAux1(0))
                        SelRows2(0).Item(ArrAuxD(1)) = Trim(ArrAux1(1))
                        ' With a four-name spec the denominator is copied into the fourth column
                        ' before the percentage is computed.
                        If UBound(ArrAuxD) = 3 Then
                            SelRows1(0).Item(ArrAuxD(3)) = SelRows1(0).Item(ArrAuxD(1))
                            SelRows2(0).Item(ArrAuxD(3)) = SelRows2(0).Item(ArrAuxD(1))
                        End If
                        ' Calcula Porcentaje equipo 1
                        If SelRows1(0).Item(ArrAuxD(1)) = 0 Then
                            indice = 0
                        Else
                            indice = (SelRows1(0).Item(ArrAuxD(0)) * 100) \ SelRows1(0).Item(ArrAuxD(1))
                        End If
                        SelRows1(0).Item(ArrAuxD(2)) = indice
                        ' Calcula Porcentaje equipo 2
                        If SelRows2(0).Item(ArrAuxD(1)) = 0 Then
                            indice = 0
                        Else
                            indice = (SelRows2(0).Item(ArrAuxD(0)) * 100) \ SelRows2(0).Item(ArrAuxD(1))
                        End If
                        SelRows2(0).Item(ArrAuxD(2)) = indice
                End Select

            Next

        Catch ex As Exception
            ' Any failure shows the exception text and raises the flag. Columns already assigned
            ' before the failure keep their new values in the table.
            MsgBox("Error actualizando estadisticas. ERR: " & ex.ToString, vbCritical, "Atención")
            blnErrorActualizando = True


        End Try

    End Sub


End Class
