' Loads the current competition's event calendar over ODBC and rebuilds the DG1 grid with one row
' per event. A single query joins CalendarioPruebas to Conceptos five times (each join pinned to a
' different concept type) and to Estadios, and it adds a filter for each combo box that has a
' selection. Each result row then becomes grid cells: the date is reformatted, lookup names sit
' beside their ids, extra fields are read out of nbPrueba through GetCampoResultado, the status
' becomes coloured text, and flagged events get image cells. The routine also resets iOldselRow
' and adjusts iOpcionCal, which other code of the form reads.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports BRANERIA.Modulos
Imports BRANERIA.Globales

Partial Public Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form

#Region "Cargar y Ordenar Grid:"
    Public Sub Sacar_Calendario_Pruebas_Stats()
        Try
            ' Set to -1 before the rows are cleared, so no row index from the previous fill
            ' survives into the rebuilt grid.
            iOldselRow = -1
            DG1.Rows.Clear()
            Dim sFDesde As String

            Dim sqlTmp As String = vbNullString
            Dim lstParams As New List(Of String)
            ' IFNULL turns missing lookups for series, phase, stadium and modality into empty
            ' strings, so the Trim calls further down receive text instead of DBNull for those
            ' columns.
            sqlTmp = "SELECT CPR.*, CON.nbConcepto, CON.abrConcepto as nbPrb, CON.idTipoParticipante, IFNULL(CO1.abrConcepto,'') as nbSerie, CO2.nbConcepto  as nbDeporte, IFNULL(CO3.abrConcepto,'') as nbFase, IFNULL(EST.nbEstadio,'') as nbEstadio, IFNULL(CO4.abrConcepto,'') AS abrModalidad"
            sqlTmp = sqlTmp & " FROM CalendarioPruebas CPR"
            ' Trim(53) just converts the number to the string "53"; each Conceptos join fixes
            ' idTipo so the one table acts as a separate lookup for idPrueba, Orden, idCal,
            ' Jornada and session_id_GSM respectively.
            sqlTmp = sqlTmp & " LEFT OUTER JOIN Conceptos CON ON CON.idTipo = " & Trim(53) & " AND CPR.idPrueba = CON.idConcepto"
            sqlTmp = sqlTmp & " LEFT OUTER JOIN Conceptos CO1 ON CO1.idTipo = " & Trim(57) & " AND CPR.Orden = CO1.idConcepto"
            sqlTmp = sqlTmp & " LEFT OUTER JOIN Conceptos CO2 ON CO2.idTipo = " & Trim(36) & " AND CPR.idCal = CO2.idConcepto "
            sqlTmp = sqlTmp & " LEFT OUTER JOIN Conceptos CO3 ON CO3.idTipo = " & Trim(56) & " AND CPR.Jornada = CO3.idConcepto "
            sqlTmp = sqlTmp & " LEFT OUTER JOIN Conceptos CO4 ON CO4.idTipo = " & Trim(39) & " AND CPR.session_id_GSM = CO4.idConcepto "
            ' The stadium id is kept as text in abrPrueba, so idEstadio is cast to CHAR to compare
            ' the two.
            sqlTmp = sqlTmp & " LEFT OUTER JOIN  Estadios  EST      ON  CAST(EST.idEstadio as CHAR) = CPR.abrPrueba"
            ' ODBC binds "?" placeholders by position, so lstParams must receive values in exactly
            ' the order the placeholders are appended below.
            sqlTmp = sqlTmp & " WHERE idCompe = ?"
            lstParams.Add(Trim(Globales.iCodCampeonato))

            ' Each filter is appended only when its combo has a selection; the value is the item's
            ' indice, passed as trimmed text.
            If cbDep.SelectedIndex >= 0 Then
                sqlTmp = sqlTmp & " AND  CPR.idCal    = ?"
                lstParams.Add(Trim(cbDep.Items(cbDep.SelectedIndex).indice))
            End If
            If cbPru.SelectedIndex >= 0 Then
                sqlTmp = sqlTmp & "   AND CPR.idPrueba     = ?"
                lstParams.Add(Trim(cbPru.Items(cbPru.SelectedIndex).indice))
            End If
            ' "<> -1" selects the same cases as the ">= 0" tests used by the other combos.
            If cbMod.SelectedIndex <> -1 Then
                sqlTmp = sqlTmp & " AND CPR.session_id_GSM = ?"
                lstParams.Add(Trim(cbMod.Items(cbMod.SelectedIndex).indice))
            End If
            If cbFechas.SelectedIndex >= 0 Then
                sqlTmp = sqlTmp & "   AND CPR.Fecha  = ?"
                lstParams.Add(Trim(cbFechas.Items(cbFechas.SelectedIndex).indice))
            End If
            If cbFas.SelectedIndex >= 0 Then
                sqlTmp = sqlTmp & "   AND CPR.Jornada = ?"
                lstParams.Add(Trim(cbFas.Items(cbFas.SelectedIndex).indice))
            End If

            ' These conditions on CON sit in the WHERE clause, so calendar rows without a matching
            ' type-53 concept are dropped, as with an inner join.
            sqlTmp = sqlTmp & " AND CON.idTipo = " & Trim(53)
            sqlTmp = sqlTmp & " AND CON.idConcepto = CPR.idPrueba"

            ' Rows come out chronologically by date then time, with modality, event id and
            ' idPruebaUnico breaking ties; the grid keeps this order.
            sqlTmp = sqlTmp & " ORDER BY CPR.Fecha, CPR.Hora, CPR.session_id_GSM, CPR.idPrueba, CPR.idPruebaUnico"
            Dim tbTmp As New DataTable
            Try
                Dim da As New OdbcDataAdapter(sqlTmp, odbcMysql)
                For iParam As Integer = 0 To lstParams.Count - 1
                    ' The "@p" names are only labels; the ODBC provider matches parameters to
                    ' placeholders by their index.
                    da.SelectCommand.Parameters.AddWithValue("@p" & iParam, lstParams(iParam))
                Next
                da.Fill(tbTmp)
                da.Dispose()
            Catch ex As Exception
                ' On a query failure the SQL text and error are shown and the sub ends with the
                ' grid already empty, skipping the iOpcionCal update at the end.
                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            Dim sCadena As String
            Dim ilinea As Integer
            Dim sDto As String

            ' Each pass adds one grid row and then addresses it as RowCount - 1, the row just
            ' added.
            For ilinea = 0 To tbTmp.Rows.Count - 1
                DG1.Rows.Add()
                If IsDBNull(tbTmp.Rows(ilinea)("Fecha")) = False Then
                    If Trim(tbTmp.Rows(ilinea)("Fecha")) <> "" Then
                        ' Fecha is read as yyyymmdd text, so "20150401" becomes "2015-04-01"; a
                        ' null or blank date leaves the cell empty.
                        sFDesde = Mid(tbTmp.Rows(ilinea)("Fecha"), 1, 4) & "-" & Mid(tbTmp.Rows(ilinea)("Fecha"), 5, 2) & "-" & Mid(tbTmp.Rows(ilinea)("Fecha"), 7, 2)
                    Else
                        sFDesde = ""
                    End If
                Else
                    sFDesde = ""
                End If

                'Rellenar Calendario Pruebas:
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDCAL).Value = Trim(tbTmp.Rows(ilinea)("id"))
                ' Unlike the guarded columns below, these values are trimmed without a DBNull
                ' check.
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDDEPORTE).Value = Trim(tbTmp.Rows(ilinea)("idCal"))
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_DEPORTE).Value = Trim(tbTmp.Rows(ilinea)("nbDeporte"))
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_FEC).Value = sFDesde
                If IsDBNull(tbTmp.Rows(ilinea)("Hora")) = False Then
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_HOR).Value = Trim(tbTmp.Rows(ilinea)("Hora"))
                End If

                If IsDBNull(tbTmp.Rows(ilinea)("FechaUTC")) = False Then
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_HORAO).Value = Trim(tbTmp.Rows(ilinea)("FechaUTC"))
                End If

                ' This name is later overwritten by the nbPrb field extracted from nbPrueba.
                If IsDBNull(tbTmp.Rows(ilinea)("idPrueba")) = False Then
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_PRU).Value = Trim(tbTmp.Rows(ilinea)("nbPrb"))
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDPRU).Value = Trim(tbTmp.Rows(ilinea)("idPrueba"))
                End If
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDEVENTSSTATS).Value = Trim(tbTmp.Rows(ilinea)("idPruebaUnico"))

                If IsDBNull(tbTmp.Rows(ilinea)("session_id_GSM")) = False Then
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_MOD).Value = Trim(tbTmp.Rows(ilinea)("abrModalidad"))
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDMOD).Value = Trim(tbTmp.Rows(ilinea)("session_id_GSM"))
                End If

                If IsDBNull(tbTmp.Rows(ilinea)("Jornada")) = False Then
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDFAS).Value = Trim(tbTmp.Rows(ilinea)("Jornada"))
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_FAS).Value = Trim(tbTmp.Rows(ilinea)("nbFase"))
                End If

                If IsDBNull(tbTmp.Rows(ilinea)("abrPrueba")) = False Then
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDESTADIO).Value = Trim(tbTmp.Rows(ilinea)("abrPrueba"))
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_ESTADIO).Value = Trim(tbTmp.Rows(ilinea)("nbEstadio"))
                End If
                If IsDBNull(tbTmp.Rows(ilinea)("ChkPuntua")) = False Then
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDESP).Value = Trim(tbTmp.Rows(ilinea)("ChkPuntua"))
                End If

                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_ID_PARTICIPANTE).Value = Trim(tbTmp.Rows(ilinea)("idTipoParticipante"))

                ' Participant type codes 1, 2 and 3 get fixed labels; any other code is shown as
                ' "Desc. (n)".
                Select Case tbTmp.Rows(ilinea)("idTipoParticipante")
                    Case 1
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TIPO_PARTICIPANTE).Value = "Individual"
                    Case 2
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TIPO_PARTICIPANTE).Value = "Pais"
                    Case 3
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TIPO_PARTICIPANTE).Value = "Grupos"
                    Case Else
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TIPO_PARTICIPANTE).Value = "Desc. (" + Trim(tbTmp.Rows(ilinea)("idTipoParticipante")) + ")"
                End Select

                ' The DesUTC column of the calendar row feeds the confrontation-type id column.
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_ID_TIPO_ENFRENTAMIENTO).Value = Trim(tbTmp.Rows(ilinea)("DesUTC"))

                ' GetCampoResultado pulls the idTv field out of the nbPrueba text; Val turns it
                ' into the number passed to GetNbTVFromMySql, and an empty field gives Val = 0.
                sCadena = GetCampoResultado(Trim(tbTmp.Rows(ilinea)("nbPrueba")), "idTv")
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TV).Value = GetNbTVFromMySql(Val(sCadena))
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDTV).Value = Trim(sCadena)

                ' sDto is kept because it decides below whether the row gets the DTO image and job
                ' code.
                sDto = GetCampoResultado(Trim(tbTmp.Rows(ilinea)("nbPrueba")), "dto")
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDDTO).Value = sDto

                sCadena = GetCampoResultado(Trim(tbTmp.Rows(ilinea)("nbPrueba")), "M")    'Prue_m
                ' An empty M field is stored as "0" so the cell never holds an empty string.
                If sCadena = "" Then
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDPTO).Value = "0"   'Modifico 26/01/2010
                Else
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDPTO).Value = sCadena
                End If

                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDSERIE).Value = Trim(tbTmp.Rows(ilinea)("Orden"))
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_SERIE).Value = Trim(tbTmp.Rows(ilinea)("nbSerie"))
                sCadena = Trim(tbTmp.Rows(ilinea)("idEstado"))
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDEST).Value = Trim(tbTmp.Rows(ilinea)("idEstado"))
                ' Replaces the name written from nbPrb earlier with the value stored in nbPrueba.
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_PRU).Value = GetCampoResultado(Trim(tbTmp.Rows(ilinea)("nbPrueba")), "nbPrb")

                'ok 1/4/2015    
                Select Case tbTmp.Rows(ilinea)("idEstado")
                    ' idEstado codes 0, 1, 7, 8, 9 and 100 each get their own label and colours;
                    ' every other code shows "DESC." on blue.
                    Case 0
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "S.C."
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Green
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
                    Case 1
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "DISP."
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Orange
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
                    Case 7
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "FIN"
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Red
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
                    Case 8
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "SUSP."
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Yellow
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.Black
                    Case 9
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "APLA."
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Yellow
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.Black
                    Case 100
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "CANC."
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Black
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
                    Case Else
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "DESC."
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Blue
                        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
                End Select

                ' AndAlso stops before the comparison when ChkPuntua is null, so "= 1" is only
                ' evaluated on a real value.
                If IsDBNull(tbTmp.Rows(ilinea)("ChkPuntua")) = False AndAlso tbTmp.Rows(ilinea)("ChkPuntua") = 1 Then
                    ' A new image cell holding PictureBAN's image is placed in the COL_FLEXCAL_ESP
                    ' column of this row, replacing the ordinary cell there.
                    Dim imgCellBan As DataGridViewImageCell = New DataGridViewImageCell
                    imgCellBan.Value = Me.PictureBAN.Image
                    Me.DG1.Item(COL_FLEXCAL_ESP, DG1.RowCount - 1) = imgCellBan
                    ' Mono's grid inserts the new cell instead of replacing the old one: drop the old one.
                    If DG1.Rows(DG1.RowCount - 1).Cells.Count > DG1.ColumnCount Then DG1.Rows(DG1.RowCount - 1).Cells.RemoveAt(COL_FLEXCAL_ESP + 1)
                End If

                ' Only the exact string "1" counts; "0", empty or any other value leaves the DTO
                ' cells untouched.
                If sDto = "1" Then
                    Dim imgCelldto As DataGridViewImageCell = New DataGridViewImageCell
                    imgCelldto.Value = Me.PictureDTO.Image
                    Me.DG1.Item(COL_FLEXCAL_DTO, DG1.RowCount - 1) = imgCelldto
                    ' Same Mono cell-count correction as for the flag image above, this time at
                    ' the DTO column.
                    If DG1.Rows(DG1.RowCount - 1).Cells.Count > DG1.ColumnCount Then DG1.Rows(DG1.RowCount - 1).Cells.RemoveAt(COL_FLEXCAL_DTO + 1)
                    ' The job code pads the calendar id to six digits, so competition "ABC" and id
                    ' 42 give "JOB_ABC_000042".
                    DG1.Item(COL_FLEXCAL_COD_DTO, DG1.RowCount - 1).Value = "JOB_" + sCodCampeonato + "_" + String.Format("{0:000000}", tbTmp.Rows(ilinea)("id"))
                End If
            Next ilinea
            ' Releases the reference to the result table once every row has been copied into the
            ' grid.
            tbTmp = Nothing
        Catch ex As Exception
            ' Any error while filling stops the loop; rows already added stay in the grid and the
            ' code still falls through to the iOpcionCal update.
            MsgBox(ex.ToString)
        End Try
        ' iOpcionCal is forced to 1 after every fill that reaches this line, unless it is 4, which
        ' is left as is.
        If iOpcionCal <> 4 Then iOpcionCal = 1
    End Sub

#End Region

End Class  'Formulario general
