' Loads the match calendar of a list of competitions from a MySQL database over ODBC and merges it
' into the CalendarioTmp table of DsBaseDatos. Each competition goes through a mark-and-sweep
' pass. Its existing rows are tagged with idTV 1000. Each fetched match then updates its row or
' adds a new one, which overwrites the tag. Rows still tagged are then deleted. Both methods query
' through odbcMysql and report a failed query in a message box; GetidDeporteFromMySql looks up the
' sport id of a single competition.
Imports System.Data.SqlClient
Imports System.Data.Odbc

Partial Module Funciones

    ''' <summary>
    ''' Rebuilds the rows of every competition listed by GetCompeticionesOlimpicas(iCodCampeonato).
    ''' The list comes from iCodCampeonato, not from the parameters. When sFec is not empty, only
    ''' matches on that date are fetched, so rows of other dates for the same competition stay
    ''' tagged and are removed by the sweep.
    ''' </summary>
    Public Sub Cargar_Calendario_Competiciones_MySql(sFec As String, iDep As Integer, iMod As Integer)
        Dim tbTemp As DataTable
        Dim i As Integer
        Dim sSql As String, sLoc As String, sVis As String, CadLoc As String, CadVis As String
        Dim sGM As String = GetCompeticionesOlimpicas(iCodCampeonato)

        ' A blank list leaves CalendarioTmp untouched.
        If Trim(sGM) <> "" Then

            ' Detalle Campeonatos GS/ESP

            Dim aGM() As String, aReg() As String
            Dim iden As String

            ' CalendarioTmp is changed in place; no copy is made, so other readers of the dataset
            ' see the updates as they happen.
            Dim dTable As DataTable = DsBaseDatos.Tables("CalendarioTmp")
            Dim dRows() As DataRow
            Dim nFil As Integer, z As Integer

            Dim NewRow As DataRow

            ' Competiciones QKK
            aGM = Split(sGM, "@@@")

            ' Entries are separated by "@@@". Each entry must hold at least three comma-separated
            ' fields, or the conversions below raise an exception that is not caught here.
            For n As Integer = 0 To UBound(aGM)

                ' The rest of the loop uses field 0 as the sport id, field 1 as the modality id
                ' and field 2 as the competition code, whatever the local names below suggest.
                aReg = Split(aGM(n), ",")

                Dim iDepComp As Integer = CInt(Trim(aReg(2)))
                Dim iModComp As Integer = CInt(Trim(aReg(0)))
                Dim iCom As Integer = CInt(Trim(aReg(1)))

                sSql = "SELECT CAL.*, IFNULL(EST.nbEstadio,'') as nbEstadio, IFNULL(TVS.nbTV, '') as nbTV, CON.nbConcepto as nbDeporte, IFNULL(CO1.nbConcepto, '') as nbFase, IFNULL(CO2.nbConcepto,'')  as nbModalidad,"
                sSql = sSql & " IFNULL(PAI.idPaisISO,0) as idPaisISOLoc, IFNULL(PAI.PaisINT,'') as PaisCOILoc, IFNULL(PA1.idPaisISO,0) as idPaisISOVis, IFNULL(PA1.PaisINT, '') as PaisCOIVis"
                sSql = sSql & " FROM Calendario CAL"
                sSql = sSql & " LEFT JOIN Estadios EST  ON EST.idEstadio = CAL.idEstadio"
                sSql = sSql & " LEFT JOIN Televisiones TVS  ON TVS.idTv = CAL.idTv"
                sSql = sSql & " LEFT JOIN Conceptos CO1 ON CAL.CodFase = CO1.idConcepto AND CO1.idTipo = 22"
                ' The sport and modality joins match on the ids from the list entry, not on
                ' calendar columns, so every row fetched for one entry carries the same nbDeporte
                ' and nbModalidad.
                sSql = sSql & " LEFT JOIN Conceptos CON ON CON.idTipo = " & Trim(CStr(36)) & " AND CON.idConcepto = " & Trim(aReg(0))
                sSql = sSql & " LEFT JOIN Conceptos CO2 ON CO2.idTipo = " & Trim(CStr(39)) & " AND CO2.idConcepto = " & Trim(aReg(1))
                sSql = sSql & " LEFT JOIN Paises PAI    ON PAI.Pais = CAL.PaisLoc"
                sSql = sSql & " LEFT JOIN Paises PA1    ON PA1.Pais = CAL.PaisVis"
                ' The entry's trimmed text goes straight into the SQL, so field 2 must be numeric
                ' for the query to run.
                sSql = sSql & " WHERE CAL.idCal > 0"
                sSql = sSql & " AND CAL.idCompe = " & Trim(aReg(2))

                If sFec <> "" Then
                    ' ODBC binds "?" placeholders by position and ignores the parameter name. The
                    ' placeholder and the AddWithValue call below must therefore be added under
                    ' the same condition.
                    sSql = sSql & " AND Fecha = ?"
                End If

                tbTemp = New DataTable
                Try
                    Dim dspCalendario As New OdbcDataAdapter(sSql, odbcMysql)
                    If sFec <> "" Then
                        dspCalendario.SelectCommand.Parameters.AddWithValue("@Fecha", sFec)
                    End If
                    dspCalendario.Fill(tbTemp)
                    dspCalendario.Dispose()
                Catch ex As Exception
                    ' Because the rows have not been tagged yet, a failed query leaves this
                    ' competition's rows as they were.
                    MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                    ' A failed query ends the whole load. Later competitions are skipped, and this
                    ' competition's rows are not marked yet, so they keep their idTV.
                    Exit Sub
                End Try

                ' Agenda keys are "X_" plus the competition code padded to five digits, so this
                ' prefix selects all rows of the current competition.
                iden = "IdAgenda LIKE 'X_" & String.Format("{0:00000}", CInt(aReg(2))) & "%'"
                dRows = dTable.Select(iden)

                For z = 0 To dRows.Count - 1
                    ' 1000 acts as a "not refreshed" tag. Every row that the query returns again
                    ' gets its real idTV written back below, which clears the tag.
                    dRows(z).Item("idTV") = 1000
                Next

                ' LECTURA DE PARTIDOS DE LA FEDERACION 1

                Dim sDat As String
                Dim idLoc As Integer, idVis As Integer

                For i = 0 To tbTemp.Rows.Count - 1

                    ' Only the first three characters of each country are compared with "ESP"
                    ' further down.
                    sLoc = Trim(Mid(tbTemp.Rows(i).Item("PaisLoc"), 1, 3))
                    sVis = Trim(Mid(tbTemp.Rows(i).Item("PaisVis"), 1, 3))

                    ' The full key adds idCal, also padded to five digits. For example,
                    ' competition 42 and idCal 317 give "X_0004200317", so a match is found again
                    ' on the next load.
                    iden = "IdAgenda LIKE 'X_" & String.Format("{0:00000}", CInt(aReg(2))) & String.Format("{0:00000}", tbTemp.Rows(i).Item("idCal")) & "'"
                    dRows = dTable.Select(iden)

                    If dRows.Count > 0 Then

                        dRows(0).Item("Maquina") = Maquina
                        dRows(0).Item("idAgenda") = "X_" & String.Format("{0:00000}", CInt(aReg(2))) & String.Format("{0:00000}", tbTemp.Rows(i).Item("idCal"))
                        dRows(0).Item("idDeporte") = CInt(aReg(0))
                        dRows(0).Item("Deporte") = Trim(tbTemp.Rows(i).Item("nbDeporte"))
                        dRows(0).Item("idPrueba") = tbTemp.Rows(i).Item("idCal")
                        dRows(0).Item("Prueba") = ""
                        dRows(0).Item("idSubPrueba") = 0
                        dRows(0).Item("SubPrueba") = " "
                        dRows(0).Item("idModalidad") = CInt(aReg(1))
                        dRows(0).Item("nbModalidad") = Trim(tbTemp.Rows(i).Item("nbModalidad"))
                        dRows(0).Item("Fecha") = tbTemp.Rows(i).Item("Fecha")
                        dRows(0).Item("Hora") = tbTemp.Rows(i).Item("Hora")
                        dRows(0).Item("FechaUTC") = tbTemp.Rows(i).Item("FechaUTC")
                        dRows(0).Item("CodCompe") = CInt(aReg(2))
                        dRows(0).Item("CodFase") = tbTemp.Rows(i).Item("CodFase")
                        dRows(0).Item("Fase") = Trim(tbTemp.Rows(i).Item("nbFase"))
                        dRows(0).Item("PuestoFinal") = tbTemp.Rows(i).Item("PuestoFinal")
                        dRows(0).Item("UltimoDia") = 0
                        dRows(0).Item("idEstadio") = tbTemp.Rows(i).Item("idEstadio")
                        dRows(0).Item("Estadio") = Trim(tbTemp.Rows(i).Item("nbEstadio"))
                        ' Writing the real idTV here is what removes the tag set before the loop.
                        dRows(0).Item("idTV") = tbTemp.Rows(i).Item("idTV")
                        dRows(0).Item("TV") = Trim(tbTemp.Rows(i).Item("nbTV"))

                        ' Team ids take priority: idEquipoLoc/idEquipoVis are used when the home
                        ' team id is positive, otherwise idLoc/idVis. The same pair is kept in
                        ' idLoc/idVis for GetDatosDirectoPartido.
                        If tbTemp.Rows(i).Item("idEquipoLoc") > 0 Then
                            idLoc = tbTemp.Rows(i).Item("idEquipoLoc")
                            idVis = tbTemp.Rows(i).Item("idEquipoVis")
                            dRows(0).Item("idLoc") = tbTemp.Rows(i).Item("idEquipoLoc")
                            dRows(0).Item("idVis") = tbTemp.Rows(i).Item("idEquipoVis")
                        Else
                            idLoc = tbTemp.Rows(i).Item("idLoc")
                            idVis = tbTemp.Rows(i).Item("idVis")
                            dRows(0).Item("idLoc") = tbTemp.Rows(i).Item("idLoc")
                            dRows(0).Item("idVis") = tbTemp.Rows(i).Item("idVis")
                        End If

                        ' Only phase 1 together with PuestoFinal 1 flags UltimoDia. And evaluates
                        ' both sides, so both columns must be comparable with a number.
                        If tbTemp.Rows(i).Item("CodFase") = 1 And tbTemp.Rows(i).Item("PuestoFinal") = 1 Then
                            dRows(0).Item("UltimoDia") = 1
                        End If

                        If sLoc = "ESP" Or sVis = "ESP" Then
                            dRows(0).Item("Español") = 1
                        Else
                            dRows(0).Item("Español") = 0
                        End If

                        dRows(0).Item("Directo") = tbTemp.Rows(i).Item("GSDirecto")

                        ' Any positive GSDirecto is reduced to 1. This must happen before the
                        ' state call below, which receives this flag.
                        If dRows(0).Item("Directo") > 0 Then
                            dRows(0).Item("Directo") = 1
                        End If

                        dRows(0).Item("idEstado") = tbTemp.Rows(i).Item("idEstado")
                        ' The state is recomputed from the stored state, the match start (Fecha
                        ' plus Hora) and the live flag. Estado later copies this result.
                        dRows(0).Item("idEstado") = GetEstadoDependienoDeHoraDirecto(tbTemp.Rows(i).Item("idEstado"), tbTemp.Rows(i).Item("Fecha") + tbTemp.Rows(i).Item("Hora"), dRows(0).Item("Directo"))

                        If tbTemp.Rows(i).Item("GSDirecto") > 0 Then
                            ' The live-data value is built only for matches with a positive
                            ' GSDirecto; the others get an empty string.
                            dRows(0).Item("FicheroDirecto") = GetDatosDirectoPartido(CInt(aReg(0)), CInt(aReg(1)), CInt(aReg(2)), idLoc, idVis, tbTemp.Rows(i).Item("CodFase"), tbTemp.Rows(i).Item("Jornada"), tbTemp.Rows(i).Item("idCal"), tbTemp.Rows(i).Item("idCalElvitra"), tbTemp.Rows(i).Item("GSDirecto"))
                        Else
                            dRows(0).Item("FicheroDirecto") = ""
                        End If

                        ' DEPORTES AUTOEVENTOS

                        dRows(0).Item("TextoEvento") = ""

                        Select Case CInt(aReg(0))

                            ' For sports 12 and 19, each side can have a second player joined with
                            ' "/". For example, "A/B - C/D" is built when idLoc2 and idVis2 are
                            ' both positive.
                            Case 12, 19

                                CadLoc = Trim(tbTemp.Rows(i).Item("nbLoc"))
                                If tbTemp.Rows(i).Item("idLoc2") > 0 Then
                                    CadLoc = CadLoc & "/" & Trim(tbTemp.Rows(i).Item("nbLoc2"))
                                End If

                                CadVis = Trim(tbTemp.Rows(i).Item("nbVis"))
                                If tbTemp.Rows(i).Item("idVis2") > 0 Then
                                    CadVis = CadVis & "/" & Trim(tbTemp.Rows(i).Item("NbVis2"))
                                End If

                                dRows(0).Item("Prueba") = CadLoc & " - " & CadVis

                            Case Else
                                dRows(0).Item("Prueba") = tbTemp.Rows(i).Item("nbLoc") + " - " + tbTemp.Rows(i).Item("nbVis")

                        End Select

                        dRows(0).Item("Estado") = dRows(0).Item("idEstado")
                        dRows(0).Item("NroFinal") = 0
                        dRows(0).Item("Grupo") = Trim(tbTemp.Rows(i).Item("Grupo"))

                        ' If the country value cannot be trimmed or stored, the catch writes an
                        ' empty code and ISO id 0 instead of aborting the load.
                        Try
                            dRows(0).Item("PaisCOIL") = Trim(tbTemp.Rows(i).Item("PaisCOILoc"))
                            dRows(0).Item("idPaisIsoLoc") = tbTemp.Rows(i).Item("idPaisISOLoc")
                        Catch ex As Exception
                            dRows(0).Item("PaisCOIL") = ""
                            dRows(0).Item("idPaisIsoLoc") = 0
                        End Try

                        Try
                            dRows(0).Item("PaisCOIV") = Trim(tbTemp.Rows(i).Item("PaisCOIVis"))
                            dRows(0).Item("idPaisIsoVis") = tbTemp.Rows(i).Item("idPaisISOVis")
                        Catch ex As Exception
                            dRows(0).Item("PaisCOIV") = ""
                            dRows(0).Item("idPaisIsoVis") = 0
                        End Try

                        ' Only the update branch writes these two fields; new rows keep whatever
                        ' InicializarRowDS gave them.
                        dRows(0).Item("idEventoStats") = "0"
                        dRows(0).Item("idTipoDeporte") = "4"

                    Else

                        ' NUEVO PARTIDO

                        NewRow = dTable.NewRow()
                        ' The defaults are applied before the assignments below, so every field
                        ' set here overrides them.
                        InicializarRowDS(NewRow)
                        NewRow.Item("Maquina") = Maquina
                        NewRow.Item("idAgenda") = "X_" & String.Format("{0:00000}", CInt(aReg(2))) & String.Format("{0:00000}", tbTemp.Rows(i).Item("idCal"))
                        NewRow.Item("idDeporte") = CInt(aReg(0))
                        NewRow.Item("Deporte") = Trim(tbTemp.Rows(i).Item("nbDeporte"))
                        NewRow.Item("idPrueba") = tbTemp.Rows(i).Item("idCal")
                        NewRow.Item("Prueba") = ""
                        NewRow.Item("idSubPrueba") = 0
                        NewRow.Item("SubPrueba") = ""
                        NewRow.Item("idModalidad") = CInt(aReg(1))
                        NewRow.Item("nbModalidad") = Trim(tbTemp.Rows(i).Item("nbModalidad"))
                        NewRow.Item("Fecha") = tbTemp.Rows(i).Item("Fecha")
                        NewRow.Item("FechaUTC") = tbTemp.Rows(i).Item("FechaUTC")
                        NewRow.Item("Hora") = tbTemp.Rows(i).Item("Hora")
                        NewRow.Item("CodCompe") = CInt(aReg(2))
                        NewRow.Item("CodFase") = tbTemp.Rows(i).Item("CodFase")
                        NewRow.Item("Fase") = Trim(tbTemp.Rows(i).Item("nbFase"))
                        NewRow.Item("PuestoFinal") = tbTemp.Rows(i).Item("PuestoFinal")
                        NewRow.Item("UltimoDia") = 0
                        NewRow.Item("idEstadio") = tbTemp.Rows(i).Item("idEstadio")
                        NewRow.Item("Estadio") = Trim(tbTemp.Rows(i).Item("nbEstadio"))
                        NewRow.Item("idTV") = tbTemp.Rows(i).Item("idTV")
                        NewRow.Item("TV") = Trim(tbTemp.Rows(i).Item("nbTV"))
                        NewRow.Item("idEstado") = tbTemp.Rows(i).Item("idEstado")
                        NewRow.Item("Directo") = tbTemp.Rows(i).Item("GSDirecto")

                        If NewRow.Item("Directo") > 0 Then
                            NewRow.Item("Directo") = 1
                        End If
                        ' As in the update branch, Directo is already clamped to 0 or 1 when the
                        ' state is computed.
                        NewRow.Item("idEstado") = GetEstadoDependienoDeHoraDirecto(tbTemp.Rows(i).Item("idEstado"), tbTemp.Rows(i).Item("Fecha") + tbTemp.Rows(i).Item("Hora"), NewRow.Item("Directo"))

                        sDat = tbTemp.Rows(i).Item("Hora")

                        If tbTemp.Rows(i).Item("idEquipoLoc") > 0 Then
                            idLoc = tbTemp.Rows(i).Item("idEquipoLoc")
                            idVis = tbTemp.Rows(i).Item("idEquipoVis")
                            NewRow.Item("idLoc") = tbTemp.Rows(i).Item("idEquipoLoc")
                            NewRow.Item("idVis") = tbTemp.Rows(i).Item("idEquipoVis")
                        Else
                            idLoc = tbTemp.Rows(i).Item("idLoc")
                            idVis = tbTemp.Rows(i).Item("idVis")
                            NewRow.Item("idLoc") = tbTemp.Rows(i).Item("idLoc")
                            NewRow.Item("idVis") = tbTemp.Rows(i).Item("idVis")
                        End If

                        If tbTemp.Rows(i).Item("CodFase") = 1 And tbTemp.Rows(i).Item("PuestoFinal") = 1 Then
                            NewRow.Item("UltimoDia") = 1
                        End If

                        If sLoc = "ESP" Or sVis = "ESP" Then
                            NewRow.Item("Español") = 1
                        Else
                            NewRow.Item("Español") = 0
                        End If

                        If tbTemp.Rows(i).Item("GSDirecto") > 0 Then
                            NewRow.Item("FicheroDirecto") = GetDatosDirectoPartido(CInt(aReg(0)), CInt(aReg(1)), CInt(aReg(2)), idLoc, idVis, tbTemp.Rows(i).Item("CodFase"), tbTemp.Rows(i).Item("Jornada"), tbTemp.Rows(i).Item("idCal"), tbTemp.Rows(i).Item("idCalElvitra"), tbTemp.Rows(i).Item("GSDirecto"))
                        Else
                            NewRow.Item("FicheroDirecto") = ""
                        End If

                        ' DEPORTES AUTOEVENTOS

                        NewRow.Item("TextoEvento") = ""

                        Select Case CInt(aReg(0))

                            Case 12, 19

                                CadLoc = Trim(tbTemp.Rows(i).Item("nbLoc"))
                                If tbTemp.Rows(i).Item("idLoc2") > 0 Then
                                    CadLoc = CadLoc & "/" & Trim(tbTemp.Rows(i).Item("nbLoc2"))
                                End If

                                CadVis = Trim(tbTemp.Rows(i).Item("nbVis"))
                                If tbTemp.Rows(i).Item("idVis2") > 0 Then
                                    CadVis = CadVis & "/" & Trim(tbTemp.Rows(i).Item("NbVis2"))
                                End If

                                NewRow.Item("Prueba") = CadLoc & " - " & CadVis

                            Case Else
                                NewRow.Item("Prueba") = tbTemp.Rows(i).Item("nbLoc") + " - " + tbTemp.Rows(i).Item("nbVis")

                        End Select

                        NewRow.Item("Estado") = NewRow.Item("idEstado")
                        NewRow.Item("NroFinal") = 0
                        NewRow.Item("Grupo") = Trim(tbTemp.Rows(i).Item("Grupo"))

                        Try
                            NewRow.Item("PaisCOIL") = Trim(tbTemp.Rows(i).Item("PaisCOILoc"))
                            NewRow.Item("idPaisIsoLoc") = tbTemp.Rows(i).Item("idPaisISOLoc")
                        Catch ex As Exception
                            NewRow.Item("PaisCOIL") = ""
                            NewRow.Item("idPaisIsoLoc") = 0
                        End Try

                        Try
                            NewRow.Item("PaisCOIV") = Trim(tbTemp.Rows(i).Item("PaisCOIVis"))
                            NewRow.Item("idPaisIsoVis") = tbTemp.Rows(i).Item("idPaisISOVis")
                        Catch ex As Exception
                            NewRow.Item("PaisCOIV") = ""
                            NewRow.Item("idPaisIsoVis") = 0
                        End Try

                        ' The row joins CalendarioTmp only here, with its real idTV, so the sweep
                        ' below does not see it as tagged.
                        dTable.Rows.Add(NewRow)

                    End If

                Next

                tbTemp = Nothing

                ' BORRAR PARTIDOS DE OTROS PAISES

                iden = "IdAgenda LIKE 'X_%'  AND idTV = 1000"
                ' The filter covers all "X_" rows, but rows of competitions already processed
                ' carry their real idTV, and later competitions are not tagged yet. What remains
                ' tagged is this competition's rows that the query did not return.
                dRows = dTable.Select(iden)

                For z = 0 To dRows.Count - 1
                    ' Rows added since the last AcceptChanges are removed outright. The others
                    ' stay as Deleted, and Select skips them by default.
                    dRows(z).Delete()
                Next

            Next

            ' FIN LECTURA GRUPOS

            iden = "IdAgenda <> ''"
            dRows = dTable.Select(iden)
            nFil = dRows.Count

        End If

    End Sub

    ''' <summary>
    ''' Returns the sport id stored for a competition, or 0 when no row is found or the query fails.
    ''' </summary>
    Public Function GetidDeporteFromMySql(idCompe As Integer) As Short

        Dim iResu As Short = 0
        Dim tbTemp As DataTable

        ' The id goes into the SQL text as a number, so no parameter is needed.
        Dim sSql As String = "SELECT idDeporte FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        tbTemp = New DataTable
        Try
            Dim dspCalendario As New OdbcDataAdapter(sSql, odbcMysql)
            dspCalendario.Fill(tbTemp)
            dspCalendario.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            ' Exit Function returns the function's default value, which for Short is 0, the same
            ' as the no-row case.
            Exit Function
        End Try

        If tbTemp.Rows.Count > 0 Then
            ' Only the first row is read if the id matches more than one.
            iResu = tbTemp.Rows(0).Item("idDeporte")
        End If

        tbTemp = Nothing

        Return iResu
    End Function

End Module
