' Loads stored competition results from the Noticias table through the shared ADODB connection
' bdMySQL and shows them on the form. Each routine builds its query in the shared sql variable
' from the current combo selections (cbDep, cbMod, cbPru, cbSubPru, cbFas) or from strPruebaSel,
' opens a recordset and walks it to the end. The walk fills the DG1 grid, fills the cbLOC and
' cbVIS combos, or reads a single maximum value. Most per-result values live inside the Noticia
' text column and are pulled out key by key with GetCampoResultado. Clicking a grid row toggles
' its highlight and either loads that result or clears the fields.
Imports ADODB

Partial Public Class FrmResultados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds DG1 with one row per matching record. The filter always includes idSeccion 5000 and
    ''' FechaCreacion equal to strPruebaSel.idAgenda. For an idTipoDeporte other than 1 or 3, no
    ''' further filter and no ORDER BY are added, so rows come in whatever order the database
    ''' returns.
    ''' </summary>
    Sub Sacar_Resultados()
        Dim R1 As Recordset
        Dim i As Integer
        Dim c As String

        sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)

        sql = sql & "  AND FechaCreacion = '" & Trim(strPruebaSel.idAgenda) & "'"
        Select Case idTipoDeporte

            Case 1
                ' For type 1 the phase id is matched against HoraCreacion and the series id
                ' against FechaRevision, both as quoted strings, and rows sort by series and then
                ' by idAccion.
                sql = sql & "   AND HoraCreacion     = '" & Trim(strPruebaSel.idFase) & "'"
                sql = sql & " AND FechaRevision = '" & Trim(strPruebaSel.idSerie) & "'"

                sql = sql & " ORDER BY FechaRevision, idAccion"
            Case 3

                ' For type 3 the selected phase index picks the filter. Indices 0 and 1 both map
                ' to HoraCreacion '1' and are told apart by idRevision 3 or 1. Any other index is
                ' matched as is, so index 2 gives HoraCreacion = '2'.
                Select Case cbFas.Items(cbFas.SelectedIndex).indice
                Case 0
                    sql = sql & "   AND HoraCreacion     = '" & "1" & "'"
                    sql = sql & "   AND idRevision = 3"
                Case 1
                    sql = sql & "   AND HoraCreacion     = '" & "1" & "'"
                    sql = sql & "   AND idRevision = 1"

                Case Else
                    sql = sql & "   AND HoraCreacion     = '" & Trim(cbFas.Items(cbFas.SelectedIndex).indice) & "'"
                End Select

                sql = sql & " ORDER BY idAccion"
        End Select

        R1 = New ADODB.Recordset
        R1.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        ' Clearing first keeps repeated calls from appending duplicates. Each iteration adds a row
        ' and then addresses it as the row at RowCount - 1.
        DG1.Rows.Clear()
        Do While Not R1.EOF
            ' The Noticia text is read once into c and parsed by GetCampoResultado for every key
            ' the row needs.
            c = Trim(R1.Fields("Noticia").Value)
            DG1.Rows.Add()
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDRESULT).Value = R1.Fields("idNoticia").Value
            ' The series column shows the result of GetNbConcepto for FechaRevision, while
            ' COL_FLEXRES_IDSERIE keeps the raw FechaRevision value.
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_NSERIE).Value = GetNbConcepto(47, R1.Fields("FechaRevision").Value)
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PUESTO).Value = Trim(R1.Fields("idAccion").Value)
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_EQULOC).Value = GetCampoResultado(c, "EquipoLoc")
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PAILOC).Value = GetCampoResultado(c, "PaisLoc")

            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_RESULT).Value = GetCampoResultado(c, "Resultado")

            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDCLFLOC).Value = GetCampoResultado(c, "idClasificadoLoc")
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_OBSERV).Value = GetCampoResultado(c, "Observaciones")
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDPAISLOC_ISO).Value = GetCampoResultado(c, "idPaisLoc")
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDSERIE).Value = R1.Fields("FechaRevision").Value
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDPAISVIS_ISO).Value = GetCampoResultado(c, "idPaisVis")


            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDAGENDA).Value = R1.Fields("FechaCreacion").Value
            ' A stored Observaciones value of "-1" is shown as an empty cell.
            If DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_OBSERV).Value = "-1" Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_OBSERV).Value = ""
            End If
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDLOC).Value = R1.Fields("Subtitulo").Value

            ' The local classification code is read back from its grid cell and converted to
            ' Integer here.
            i = DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDCLFLOC).Value
            ' Codes 1 to 3 become ORO, PLATA and BRONCE, and 4 and 6 become upper and lower case
            ' Q. Codes 5, 7, 8 and 9 become DNF, DNS, DSQ and NM. Codes 11 to 17 give FINAL plus
            ' T_LETRAS at i - 10, so 13 uses T_LETRAS(3). Any other code, including 10, leaves the
            ' cell blank.
            Select Case i
                Case 1
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "ORO"
                Case 2
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "PLATA"
                Case 3
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "BRONCE"
                Case 4
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "Q"
                Case 6
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "q"

                Case 5
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "DNF"
                Case 7
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "DNS"
                Case 8
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "DSQ"
                Case 9
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "NM"
                Case 11 To 17
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "FINAL " & T_LETRAS(i - 10)
                Case Else
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = ""
            End Select

            ' Only type 3 fills the visiting side, and type 1 leaves those cells empty.
            ' COL_FLEXRES_IDPAISVIS_ISO is already set above for every row and is written again
            ' for type 3.
            Select Case idTipoDeporte
                Case 1

                Case 3
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_EQUVIS).Value = GetCampoResultado(c, "EquipoVis")
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PAIVIS).Value = GetCampoResultado(c, "PaisVis")
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDPAISVIS_ISO).Value = GetCampoResultado(c, "idPaisVis")
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDCLFVIS).Value = GetCampoResultado(c, "idClasificadoVis")
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDVIS).Value = GetCampoResultado(c, "CodigoVis")

                    i = DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDCLFVIS).Value
                    ' The visiting mapping differs from the local one. Code 4 shows CLF, while 6
                    ' and 11 to 17 fall through to blank.
                    Select Case i
                        Case 1
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "ORO"
                        Case 2
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "PLATA"
                        Case 3
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "BRONCE"
                        Case 4
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "CLF"
                        Case 5
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "DNF"
                        Case 7
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "DNS"
                        Case 8
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "DSQ"
                        Case 9
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "NM"
                        Case Else
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = ""
                    End Select
            End Select

            ' Points are only copied while txtPun is visible; otherwise the column stays empty.
            If txtPun.Visible = True Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PUNTOS).Value = GetCampoResultado(c, "Puntos")
            End If

            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDSERIE).Value = R1.Fields("FechaRevision").Value
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDRESULT).Value = Trim(R1.Fields("idNoticia").Value)

            ' The ORDEN column receives the same Resultado text as COL_FLEXRES_RESULT.
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_ORDEN).Value = GetCampoResultado(c, "Resultado")

            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_TIPORES).Value = Trim(R1.Fields("Prioridad").Value)

            R1.MoveNext()
        Loop
        R1.Close()
        R1 = Nothing
    End Sub
    ''' <summary>
    ''' Returns the last series number stored. iNoSerie starts at 1 for sports 13, 36 and 39 and
    ''' at 0 for the rest, and is returned as is unless a series number is found.
    ''' </summary>
    Function Sacar_Resultados_Ultima_Serie() As Short
        Dim R1 As Recordset

        Dim iNoSerie As Short
        Dim OpcionTmp As Object

        ' OpcionTmp is an Object, so the comparisons with 13, 36 and 39 are resolved at run time.
        OpcionTmp = cbDep.Items(cbDep.SelectedIndex).indice
        If OpcionTmp = 13 OrElse
           OpcionTmp = 36 OrElse
           OpcionTmp = 39 Then
            iNoSerie = 1
        Else
            iNoSerie = 0
        End If

        ' MAX(FechaRevision) is taken over records with the same competition, sport, modality and
        ' event as the current combo selections.
        sql = "SELECT MAX(FechaRevision) FROM Noticias WHERE idSeccion = " & Trim(5000)

        sql = sql & " AND idCompe   = " & Trim(iCodCampeonato)
        sql = sql & " AND idDeporte   = " & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        sql = sql & "   AND TipoProtagonista = " & Trim(cbMod.Items(cbMod.SelectedIndex).indice)
        sql = sql & "   AND Titulo     = '" & Trim(cbPru.Items(cbPru.SelectedIndex).indice) & "'"
        ' With no sub-event selected, the filter falls back to idIdioma 0.
        If cbSubPru.SelectedIndex > -1 Then
            sql = sql & "   AND idIdioma = " & Trim(cbSubPru.Items(cbSubPru.SelectedIndex).indice)

        Else
            sql = sql & "   AND idIdioma = 0"

        End If

        ' Type 1 reads the phase from cbFas, not from strPruebaSel. For type 3, indices 0 and 1
        ' are told apart by the quoted HoraRevision '3' or '1' rather than by idRevision.
        Select Case idTipoDeporte
            Case 1
                sql = sql & "   AND HoraCreacion     = '" & Trim(cbFas.Items(cbFas.SelectedIndex).indice) & "'"
            Case 3
                Select Case cbFas.Items(cbFas.SelectedIndex).indice
                Case 0
                    sql = sql & "   AND HoraCreacion    = '" & "1" & "'"
                    sql = sql & "   AND HoraRevision = '" & "3" & "'"
                Case 1
                    sql = sql & "   AND HoraCreacion    = '" & "1" & "'"
                    sql = sql & "   AND HoraRevision = '" & "1" & "'"
                Case Else
                    sql = sql & "   AND HoraCreacion     = '" & Trim(cbFas.Items(cbFas.SelectedIndex).indice) & "'"
                End Select

        End Select

        R1 = New ADODB.Recordset
        R1.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        ' MAX returns one row holding NULL when nothing matches, so the default is kept. For sport
        ' 13 with no stored series, the function returns 1.
        If Not R1.EOF AndAlso Not IsDBNull(R1.Fields(0).Value) Then

            ' The CInt result is narrowed into a Short, so a maximum outside the Short range
            ' raises an overflow.
            iNoSerie = CInt(R1.Fields(0).Value)

        End If
        R1.Close()
        R1 = Nothing

        Return iNoSerie
    End Function

    ''' <summary>
    ''' Fills cbLOC and cbVIS with the same list of competitors found for the selected competition,
    ''' sport, modality and event. Every new entry is added to both combos, so the two always stay
    ''' identical.
    ''' </summary>
    Sub Rellenar_Combos_Deportistas()
        Dim R1 As Recordset
        Dim lTmp_idPais As String
        Dim sTmp_Cad As String
        Dim sTmp_NomDep As String
        Dim sTmp_Cod As String

        sql = "SELECT DISTINCT (Subtitulo), Noticia FROM Noticias WHERE idSeccion = " & Trim(5000)

        sql = sql & " AND idCompe   = " & Trim(iCodCampeonato)
        sql = sql & " AND idDeporte   = " & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        sql = sql & "   AND TipoProtagonista = " & Trim(cbMod.Items(cbMod.SelectedIndex).indice)
        sql = sql & "   AND Titulo    = '" & Trim(cbPru.Items(cbPru.SelectedIndex).indice) & "'"

        sql = sql & " ORDER BY Subtitulo"

        R1 = New ADODB.Recordset
        R1.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        cbLOC.Items.Clear()
        cbVIS.Items.Clear()
        Do While Not R1.EOF

            sTmp_Cad = Trim(R1.Fields("Noticia").Value)

            'POSEEMOS EL CODIGO PARA LOC
            sTmp_NomDep = GetCampoResultado(sTmp_Cad, "EquipoLoc")
            lTmp_idPais = GetCampoResultado(sTmp_Cad, "idPaisLoc")

            ' The local competitor is keyed by Subtitulo and added only if that code is not yet in
            ' cbLOC. EListaIntChar takes the name, the code and the country id in that order.
            If CheckIfExisteElementoEnCombo(cbLOC, R1.Fields("Subtitulo").Value) = False Then
                cbLOC.Items.Add(New EListaIntChar(sTmp_NomDep, R1.Fields("Subtitulo").Value, lTmp_idPais))
                cbVIS.Items.Add(New EListaIntChar(sTmp_NomDep, R1.Fields("Subtitulo").Value, lTmp_idPais))
            End If

            'POSEEMOS EL CODIGO PARA VIS
            sTmp_NomDep = GetCampoResultado(sTmp_Cad, "CodigoVis")
            ' Here sTmp_NomDep holds the visiting code and sTmp_Cod holds the visiting name. The
            ' EListaIntChar calls below still pass name, code and country in that order.
            sTmp_Cod = GetCampoResultado(sTmp_Cad, "EquipoVis")
            lTmp_idPais = GetCampoResultado(sTmp_Cad, "idPaisVis")
            ' A non-numeric CodigoVis, such as an empty one, skips the visiting competitor
            ' entirely. A numeric code is added only if cbVIS does not already hold it.
            If IsNumeric(sTmp_NomDep) = True Then

                If CheckIfExisteElementoEnCombo(cbVIS, sTmp_NomDep) = False Then
                    cbLOC.Items.Add(New EListaIntChar(sTmp_Cod, sTmp_NomDep, lTmp_idPais))
                    cbVIS.Items.Add(New EListaIntChar(sTmp_Cod, sTmp_NomDep, lTmp_idPais))
                End If
            End If

            R1.MoveNext()
        Loop
        R1.Close()
        R1 = Nothing

    End Sub
    Private Sub cbLOC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub cbVIS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Sub Buscar_Deportista(ByVal sTipo As String, ByVal iCod As Integer, ByVal sNom As String)

        Dim idISOPais As Integer

        idISOPais = GetidISOPaisDeportista(iCod)

    End Sub

    Sub Medallero_Borrar(iMedalla As Integer, iTipo As Integer)
        MsgBox("esta sin Implementar")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Toggles row selection in DG1, with iRowAnteriorRES = -1 meaning no row is highlighted.
    ''' Clicking a different row turns the previous row white, colours the new one LemonChiffon,
    ''' loads it with Mostrar_Resultados(False), sets iOpcionRes to 2 and refreshes the buttons.
    ''' Clicking the highlighted row again whitens it, resets the marker to -1 and calls
    ''' Limpiar_Campos. For example, clicking row 3 twice first loads that result and then clears
    ''' the fields.
    ''' </summary>
    Private Sub DG1_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        Dim bR As Boolean
        Dim i As Short
        bR = False
        iRowActualRES = CShort(DG1.CurrentRow.Index)

        ' The previous row is whitened on every click, including a click on the same row, which is
        ' what removes the highlight.
        If iRowAnteriorRES <> -1 Then
            For i = 0 To DG1.ColumnCount - 1
                DG1(i, iRowAnteriorRES).Style.BackColor = Color.White
            Next
        End If
        If iRowActualRES <> iRowAnteriorRES Then
            For i = 0 To DG1.ColumnCount - 1
                DG1(i, iRowActualRES).Style.BackColor = Color.LemonChiffon
            Next
            bR = True
            iRowAnteriorRES = iRowActualRES
        Else
            ' Resetting to -1 makes the next click on any row, this one included, count as a fresh
            ' selection.
            iRowAnteriorRES = -1
        End If

        If bR = False Then
            Call Limpiar_Campos()
        Else
            Call Mostrar_Resultados(False)
            iOpcionRes = 2
            Call Activar_Desactivar_Botones()
        End If
    End Sub

End Class
