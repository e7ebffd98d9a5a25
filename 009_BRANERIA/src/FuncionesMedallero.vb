' Keeps a medal table in ClasificacionPruebas over the shared ODBC connection odbcMysql. Rows with
' idClf 10001 hold one country's gold, silver and bronze totals for a competition in Tiempo_hor,
' Tiempo_min and Tiempo_seg. Rows with idClf 10002 hold one medal each, keyed by Puesto, with the
' sport in Jornada, the modality in idPruebaUnico, the medal in Puntos and the country in
' idEquipo. Routines that touch per-medal rows adjust the country's totals row first and then
' write or delete the per-medal row. New keys come from the GetClave functions as the current
' MAX(Puesto) plus one, and most writers act on the competition in the shared iCodCampeonato.
' Errors are shown in a message box and end the routine without rethrowing.
Imports System.Data.Odbc

Module FuncionesMedallero
    ''' <summary>
    ''' Operation codes read by Stats_Medallero_Añadir_Modificar through iTipoOperacion and by
    ''' StatsAnadirBorrarMedallaPais through AnadirBorrar; in the latter any value other than
    ''' MEDALLA_ANADIR subtracts.
    ''' </summary>
    Public Const MEDALLA_BORRAR = 0
    Public Const MEDALLA_ANADIR = 1
    Public Const MEDALLA_MODIFICAR = 2

    ''' <summary>
    ''' Returns the next free Puesto key among the per-medal rows (idClf 10002) of a competition as
    ''' MAX(Puesto) plus one, so stored keys 1 to 7 give 8. A competition with no such rows gives a
    ''' NULL maximum and therefore 1.
    ''' </summary>
    Public Function GetClaveMedallerDetalle(idCompe As Integer) As Integer

        Dim iNumPuesto As Integer = 1
        Dim sqlTmp As String

        'obtener el Puesto de la prueba
        sqlTmp = "SELECT MAX(Puesto) FROM ClasificacionPruebas"
        sqlTmp &= " WHERE idCompe = " & Trim(idCompe)
        sqlTmp &= " AND idClf = " & Trim(10002)

        Dim dtTable3 As New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable3)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            ' A failed query also returns 1, the initial value.
            Return iNumPuesto
        End Try

        ' MAX over no rows still yields one row holding NULL, which the IsDBNull branch turns into
        ' 1.
        If dtTable3.Rows.Count > 0 Then
            If Not IsDBNull(dtTable3.Rows(0).Item(0)) Then
                iNumPuesto = dtTable3.Rows(0).Item(0) + 1
            Else
                iNumPuesto = 1
            End If
        End If
        dtTable3 = Nothing

        Return iNumPuesto

    End Function

    ''' <summary>
    ''' Same computation as GetClaveMedallerDetalle, but over the per-country totals rows (idClf
    ''' 10001). Its result becomes the Puesto of a newly created totals row.
    ''' </summary>
    Public Function GetClaveMedallero(idCompe As Integer) As Integer

        Dim iNumPuesto As Integer = 1
        Dim sqlTmp As String

        'obtener el Puesto de la prueba
        sqlTmp = "SELECT MAX(Puesto) FROM ClasificacionPruebas"
        sqlTmp &= " WHERE idCompe = " & Trim(idCompe)
        sqlTmp &= " AND idClf = " & Trim(10001)

        Dim dtTable3 As New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable3)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Return iNumPuesto
        End Try

        If dtTable3.Rows.Count > 0 Then
            If Not IsDBNull(dtTable3.Rows(0).Item(0)) Then iNumPuesto = dtTable3.Rows(0).Item(0) + 1
        End If
        dtTable3 = Nothing

        Return iNumPuesto

    End Function

    ''' <summary>
    ''' Deletes only the country's totals row (idClf 10001) for iCodCampeonato. The per-medal rows
    ''' with idClf 10002 for that country stay in place.
    ''' </summary>
    Public Sub Borrar_Medallero_Paises(idPaisIso As Integer)
        Dim sqlTmp As String
        Dim cmdw As Odbc.OdbcCommand
        Dim sMsg As String

        sMsg = "SE VAN A ELIMINAR TODAS LAS MEDALLAS DE ESTE PAIS" & Chr(13) & Chr(13)
        sMsg &= "¿ ESTAS SEGURO ?"
        ' Answering No ends the routine before any SQL runs.
        If MsgBox(sMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "") = MsgBoxResult.No Then Exit Sub

        'Eliminar
        sqlTmp = "DELETE FROM ClasificacionPruebas"
        sqlTmp &= " WHERE idCompe = " & Trim(iCodCampeonato)
        sqlTmp &= " AND idClf = " & Trim(10001)
        sqlTmp &= " AND idEquipo= " & Trim(idPaisIso)
        Try
            cmdw = New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            cmdw.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Clears cbO, then lists every competition that shares the module-level idCompeUnico, newest
    ''' Temporada first. If the query fails the combo is left empty.
    ''' </summary>
    Public Sub CargarOlimpiadas(cbO As ComboBox)
        cbO.Items.Clear()

        Dim sqlTmp As String
        Dim dtTable As DataTable
        Dim i As Integer

        sqlTmp = "SELECT idCompe, Temporada, nbCompe FROM Competiciones" _
        & " wHERE idCompeUnico =" & Trim(idCompeUnico) _
        & " ORDER BY Temporada DESC"

        dtTable = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dtTable.Rows.Count - 1
            ' Each item is built from the text "idCompe - nbCompe", the idCompe value and the
            ' trimmed Temporada.
            cbO.Items.Add(New EListaIntChar(Trim(dtTable.Rows(i)("idCompe")) & " - " & Trim(dtTable.Rows(i)("nbCompe")), dtTable.Rows(i)("idCompe"), Trim(dtTable.Rows(i)("Temporada"))))
        Next
        dtTable = Nothing
    End Sub

    ''' <summary>
    ''' Returns the trimmed value of the Paises column named by sSiglas for the country with that
    ''' idPaisISO, so the caller picks which column to read. Returns "" when the country is missing,
    ''' when the value is NULL or when the query fails.
    ''' </summary>
    Public Function GetSiglas(idPaisIso As Integer, sSiglas As String) As String
        Dim sqlTmp As String
        Dim dtTable As DataTable
        GetSiglas = ""
        ' SELECT * makes any Paises column available to the sSiglas lookup.
        sqlTmp = "SELECT * FROM Paises" & " WHERE idPaisISO = " & Trim(idPaisIso)
        Try
            dtTable = New DataTable
            Try
                Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                dataAdapter.Fill(dtTable)
                dataAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Function
            End Try
            ' The outer Try covers reading the row, such as sSiglas naming a column the result
            ' lacks; that case is reported and returns "".
            If dtTable.Rows.Count > 0 Then
                If Not IsDBNull(dtTable.Rows(0).Item(sSiglas)) Then
                    GetSiglas = Trim(dtTable.Rows(0).Item(sSiglas))
                Else
                    GetSiglas = ""
                End If
            Else
                GetSiglas = ""
            End If
            dtTable = Nothing
        Catch ex As Exception
            MsgBox("ERROR, No existe elraNex buscado, sqlTmp = " & sqlTmp & ".  Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            GetSiglas = ""
        End Try

    End Function

    ''' <summary>
    ''' Writes the country's gold, silver and bronze totals for idCompe into nOro, nPlata and
    ''' nBronce. They come from Tiempo_hor, Tiempo_min and Tiempo_seg of its idClf 10001 row. The
    ''' counts are reset first, so a missing row or a failed query leaves all three at 0. The
    ''' function value itself is only ever set to 0.
    ''' </summary>
    Public Function GetMedallas(idCompe As Integer, idPaisIso As Integer, ByRef nOro As Integer, ByRef nPlata As Integer, ByRef nBronce As Integer) As Integer
        Dim sqlTmp As String
        Dim dtTableDB As DataTable

        nOro = 0
        nPlata = 0
        nBronce = 0
        GetMedallas = 0
        sqlTmp = "SELECT * FROM ClasificacionPruebas" & " WHERE idClf = " & Trim(10001)
        sqlTmp &= " AND idCompe = " & Trim(idCompe)
        sqlTmp &= " AND idEquipo = " & Trim(idPaisIso)

        dtTableDB = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTableDB)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If dtTableDB.Rows.Count > 0 Then
            ' Only the first matching row is read; each Trim result is converted back to Integer
            ' on assignment.
            nOro = Trim(dtTableDB.Rows(0).Item("Tiempo_hor"))
            nPlata = Trim(dtTableDB.Rows(0).Item("Tiempo_min"))
            nBronce = Trim(dtTableDB.Rows(0).Item("Tiempo_seg"))
        End If
        dtTableDB = Nothing
    End Function
    ''' <summary>
    ''' Stores absolute counts rather than increments. If the country already has a totals row for
    ''' idCompe, its three medal columns are overwritten. Otherwise a row is inserted with only the
    ''' key columns and the three counts, so PuestosTmp, Puesto and the Difer columns are not set by
    ''' this INSERT.
    ''' </summary>
    Public Sub ActualizarMedallas(idCompe As Integer, idPaisIso As Integer, iOro As Integer, iPlata As Integer, iBronce As Integer)
        Dim sqlTmp As String
        Dim dtTableDB As DataTable

        sqlTmp = "SELECT * FROM ClasificacionPruebas" & " WHERE idClf = " & Trim(10001)
        sqlTmp &= " AND idCompe = " & Trim(idCompe)
        sqlTmp &= " AND idEquipo = " & Trim(idPaisIso)

        dtTableDB = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTableDB)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        'actualizar
        If dtTableDB.Rows.Count > 0 Then
            sqlTmp = "UPDATE ClasificacionPruebas " _
            & " SET "
            sqlTmp &= "Tiempo_hor=" & Trim(iOro)
            sqlTmp &= ",Tiempo_min=" & Trim(iPlata)
            sqlTmp &= ",Tiempo_seg=" & Trim(iBronce)
            sqlTmp &= " WHERE idClf = " & Trim(10001)
            sqlTmp &= " AND idCompe = " & Trim(idCompe)
            sqlTmp &= " AND idEquipo = " & Trim(idPaisIso)
        Else
            'añadir
            sqlTmp = "INSERT INTO " & " ClasificacionPruebas (" & ""
            sqlTmp &= "idCompe"
            sqlTmp &= ",idClf"
            sqlTmp &= ",idEquipo"
            sqlTmp &= ",Tiempo_hor"
            sqlTmp &= ",Tiempo_min"
            sqlTmp &= ",Tiempo_seg"
            sqlTmp &= ") VALUES ("
            sqlTmp &= Trim(idCompe)
            sqlTmp &= "," & Trim(10001)
            sqlTmp &= "," & Trim(idPaisIso)
            sqlTmp &= "," & Trim(iOro)
            sqlTmp &= "," & Trim(iPlata)
            sqlTmp &= "," & Trim(iBronce)
            sqlTmp &= ")"
        End If
        dtTableDB = Nothing

        Try
            Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            cmdw.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Adds iValor to one medal count of the country in iCodCampeonato: idMetal 1 is gold
    ''' (Tiempo_hor), 2 silver (Tiempo_min), 3 bronze (Tiempo_seg). A negative iValor subtracts, so
    ''' a row holding 4 golds with idMetal 1 and iValor -1 ends at 3.
    ''' </summary>
    Public Sub Sumar_Restar_Medallero(idPaisIso As Integer, idMetal As Short, iValor As Short)
        Dim sqlTmp As String
        Dim dtTableDB As DataTable
        Dim sPais As String = Nothing

        sqlTmp = "SELECT * FROM ClasificacionPruebas" & " WHERE idClf = " & Trim(10001)
        sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
        sqlTmp &= "   AND idEquipo = " & Trim(idPaisIso)

        dtTableDB = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTableDB)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        'actualizar
        If dtTableDB.Rows.Count > 0 Then
            sqlTmp = "UPDATE ClasificacionPruebas " _
            & " SET "
            ' Assigning idCompe its own value gives the SET list a first item that changes
            ' nothing, so each medal clause can begin with a comma. With idMetal outside 1 to 3
            ' this UPDATE changes no count.
            sqlTmp &= "idCompe=" & Trim(dtTableDB.Rows(0).Item("idCompe"))

            Select Case idMetal
                Case 1
                    sqlTmp &= ",Tiempo_hor=" & Trim(dtTableDB.Rows(0).Item("Tiempo_hor") + iValor)
                Case 2
                    sqlTmp &= ",Tiempo_min=" & Trim(dtTableDB.Rows(0).Item("Tiempo_min") + iValor)
                Case 3
                    sqlTmp &= ",Tiempo_seg=" & Trim(dtTableDB.Rows(0).Item("Tiempo_seg") + iValor)
            End Select


            sqlTmp &= " WHERE idClf = " & Trim(10001)
            sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
            sqlTmp &= "   AND idEquipo = " & Trim(idPaisIso)
        Else
            'añadir
            sqlTmp = "INSERT INTO " & " ClasificacionPruebas (" & ""
            ' New totals row: the country name goes to PuestosTmp through the "?" parameter and
            ' the key from GetClaveMedallero to Puesto. iValor goes to the chosen medal column,
            ' and zeros fill the other two and all three Difer columns.
            sqlTmp &= "idCompe"
            sqlTmp &= ",idClf"
            sqlTmp &= ",idEquipo"
            sqlTmp &= ",PuestosTmp"
            sqlTmp &= ",Puesto"
            sqlTmp &= ",Tiempo_hor"
            sqlTmp &= ",Tiempo_min"
            sqlTmp &= ",Tiempo_seg"
            sqlTmp &= ",Difer_hor"
            sqlTmp &= ",Difer_min"
            sqlTmp &= ",Difer_seg"
            sqlTmp &= ") VALUES ("
            sqlTmp &= Trim(iCodCampeonato)
            sqlTmp &= "," & Trim(10001)
            sqlTmp &= "," & Trim(idPaisIso)
            ' sPais is set only in this branch. That is how the execute step knows the statement
            ' has a "?" to bind.
            sPais = Trim(GetPaisUsingIdISO("Pais", idPaisIso))
            sqlTmp &= ",?"
            sqlTmp &= "," & Trim(GetClaveMedallero(iCodCampeonato))
            Select Case idMetal
                Case 1
                    sqlTmp &= "," & Trim(iValor)
                    sqlTmp &= ",0"
                    sqlTmp &= ",0"
                Case 2
                    sqlTmp &= ",0"
                    sqlTmp &= "," & Trim(iValor)
                    sqlTmp &= ",0"
                Case 3
                    sqlTmp &= ",0"
                    sqlTmp &= ",0"
                    sqlTmp &= "," & Trim(iValor)
            End Select
            sqlTmp &= ",0"
            sqlTmp &= ",0"
            sqlTmp &= ",0"
            sqlTmp &= ")"
        End If
        dtTableDB = Nothing

        Try
            Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            ' ODBC binds "?" placeholders by position, not by the "@Pais" name. The UPDATE has no
            ' placeholder, so the parameter is added only when sPais was set.
            If sPais IsNot Nothing Then cmdw.Parameters.AddWithValue("@Pais", sPais)
            cmdw.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Maps a sport id to another id by modality: 1 and 4 keep it, 2 and 5 add 100, 3 adds 200, and
    ''' anything else keeps it. For example, sport 12 with modality 5 gives 112.
    ''' </summary>
    Public Function GetDeporteGarbeto(idDeporteOlimpico As Integer, idModalidad As Integer) As Integer
        Select Case idModalidad
            Case 1, 4
                GetDeporteGarbeto = idDeporteOlimpico
            Case 2, 5
                GetDeporteGarbeto = idDeporteOlimpico + 100
            Case 3
                GetDeporteGarbeto = idDeporteOlimpico + 200
            Case Else
                GetDeporteGarbeto = idDeporteOlimpico
        End Select
    End Function
    ''' <summary>
    ''' Returns the previous edition's gold count and writes silver to iPlata and bronze to iBronce.
    ''' The previous edition is the other idCompe of the same idCompeUnico with the highest
    ''' Temporada below the current one in CompeticionesUID_Detalle (the current one's own, else its Temporada in
    ''' Competiciones). If there is none, -1 is looked up, nothing matches
    ''' and all counts are 0.
    ''' </summary>
    Public Function GetMedallasAnterior(idCompe As Integer, idPaisISO As Integer, ByRef iPlata As Integer, ByRef iBronce As Integer) As Integer
        Dim sqlTmp As String
        Dim dtTable As DataTable
        Dim idCompeAnterior As Integer = -1

        GetMedallasAnterior = 0
        iBronce = 0
        iPlata = 0
        'obtener la olimpiada anterior
        sqlTmp = "SELECT idCompe FROM CompeticionesUID_Detalle" & " WHERE idCompeUnico = " & Trim(idCompeUnico) & " AND idCompe <> " & Trim(idCompe)
        sqlTmp &= " AND Temporada < COALESCE((SELECT MAX(Temporada) FROM CompeticionesUID_Detalle WHERE idCompeUnico = " & Trim(idCompeUnico) & " AND idCompe = " & Trim(idCompe) & ")"
        sqlTmp &= ", (SELECT Temporada FROM Competiciones WHERE idCompe = " & Trim(idCompe) & "))"
        ' Descending order puts the nearest earlier season in row 0. With Temporada values 5 and 9
        ' before a current 13, the competition of season 9 is chosen.
        sqlTmp &= " ORDER BY Temporada DESC"
        dtTable = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            ' A failed query exits with all three outputs still at the 0 set above.
            Exit Function
        End Try
        If dtTable.Rows.Count > 0 Then
            idCompeAnterior = dtTable.Rows(0).Item("idCompe")
        End If
        dtTable = Nothing

        sqlTmp = "SELECT * FROM ClasificacionPruebas"
        sqlTmp &= " WHERE idCompe = " & Trim(idCompeAnterior)
        sqlTmp &= " AND idClf = " & Trim(10001)
        sqlTmp &= " AND idEquipo = " & Trim(idPaisISO)
        dtTable = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If dtTable.Rows.Count > 0 Then
            GetMedallasAnterior = dtTable.Rows(0).Item("Tiempo_hor")
            iPlata = dtTable.Rows(0).Item("Tiempo_min")
            iBronce = dtTable.Rows(0).Item("Tiempo_seg")
        End If
        dtTable = Nothing

    End Function

    ''' <summary>
    ''' Runs the same previous-edition query as GetMedallasAnterior and returns the idCompe of the
    ''' nearest earlier season under the module-level idCompeUnico. Returns -1 when there is none or
    ''' the query fails. idCompe has no declared type and is only used through Trim in the SQL text.
    ''' </summary>
    Public Function GetidCompeAnterior(idCompe) As Integer
        Dim sqlTmp As String
        Dim dtTable As DataTable
        Dim idCompeAnterior As Integer = -1

        sqlTmp = "SELECT idCompe FROM CompeticionesUID_Detalle" & " WHERE idCompeUnico = " & Trim(idCompeUnico) & " AND idCompe <> " & Trim(idCompe)
        sqlTmp &= " AND Temporada < COALESCE((SELECT MAX(Temporada) FROM CompeticionesUID_Detalle WHERE idCompeUnico = " & Trim(idCompeUnico) & " AND idCompe = " & Trim(idCompe) & ")"
        sqlTmp &= ", (SELECT Temporada FROM Competiciones WHERE idCompe = " & Trim(idCompe) & "))"
        sqlTmp &= " ORDER BY Temporada DESC"
        dtTable = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Return idCompeAnterior
        End Try
        If dtTable.Rows.Count > 0 Then
            idCompeAnterior = dtTable.Rows(0).Item("idCompe")
        End If
        dtTable = Nothing
        Return idCompeAnterior
    End Function

    ''' <summary>
    ''' Records one medal (iMedalla 1 gold, 2 silver, 3 bronze) in two steps. First, the country's
    ''' totals row for iCodCampeonato gains one of that medal, or is created holding it. Then a
    ''' per-medal row (idClf 10002) is inserted. If the totals step fails, the routine exits before
    ''' the per-medal row is written.
    ''' </summary>
    Public Sub Stats_Medallero_Añadir(idPaisIso As Integer, idDeporte As Integer, idPrueba As Integer, idModalidad As Integer, _
                                      idDeportista As Integer, iMedalla As Integer)
        Dim sqlTmp As String
        Dim dtTable As DataTable
        Dim sPais As String = Nothing

        sqlTmp = "SELECT * FROM ClasificacionPruebas"
        sqlTmp &= " WHERE idClf = " & Trim(10001)
        sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
        sqlTmp &= " AND idEquipo =" & Trim(idPaisIso)

        dtTable = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dtTable.Rows.Count > 0 Then
            sqlTmp = "UPDATE ClasificacionPruebas SET "
            ' As in Sumar_Restar_Medallero, the self-assignment of idCompe lets each medal clause
            ' begin with a comma.
            sqlTmp &= "idCompe=" & Trim(dtTable.Rows(0).Item("idCompe"))
            Select Case iMedalla
                Case 1
                    sqlTmp &= ",Tiempo_hor=" & Trim(dtTable.Rows(0).Item("Tiempo_hor") + 1)
                Case 2
                    sqlTmp &= ",Tiempo_min=" & Trim(dtTable.Rows(0).Item("Tiempo_min") + 1)
                Case 3
                    sqlTmp &= ",Tiempo_seg=" & Trim(dtTable.Rows(0).Item("Tiempo_seg") + 1)
            End Select
            sqlTmp &= " WHERE idClf = " & Trim(10001)
            sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
            sqlTmp &= " AND idEquipo =" & Trim(idPaisIso)
        Else
            ' New totals row: the country name goes to PuestosTmp and the next key to Puesto. The
            ' previous edition's gold, silver and bronze go to Difer_hor, Difer_min and Difer_seg,
            ' and a 1 goes to the column of the medal won.
            sqlTmp = "INSERT INTO ClasificacionPruebas ("
            sqlTmp &= "idCompe"
            sqlTmp &= ",idClf"
            sqlTmp &= ",idEquipo"
            sqlTmp &= ",PuestosTmp"
            sqlTmp &= ",Puesto"
            sqlTmp &= ",Difer_hor"
            sqlTmp &= ",Difer_min"
            sqlTmp &= ",Difer_seg"
            sqlTmp &= ",Tiempo_hor"
            sqlTmp &= ",Tiempo_min"
            sqlTmp &= ",Tiempo_seg"
            sqlTmp &= ") VALUES ("
            sqlTmp &= Trim(iCodCampeonato)
            sqlTmp &= "," & Trim(10001)
            sqlTmp &= "," & Trim(idPaisIso)
            sPais = Trim(GetPaisUsingIdISO("Pais", idPaisIso))
            sqlTmp &= ",?"
            sqlTmp &= "," & Trim(GetClaveMedallero(iCodCampeonato))
            Dim iOroA As Integer = 0
            Dim iPlataA As Integer = 0
            ' GetMedallasAnterior returns the previous gold and writes the previous silver into
            ' iOroA and the previous bronze into iPlataA. Those two are read on the next lines,
            ' after the call has filled them.
            sqlTmp &= "," & Trim(GetMedallasAnterior(iCodCampeonato, idPaisIso, iOroA, iPlataA))
            sqlTmp &= "," & Trim(iOroA)
            sqlTmp &= "," & Trim(iPlataA)
            Select Case iMedalla
                Case 1
                    sqlTmp &= ",1"
                    sqlTmp &= ",0"
                    sqlTmp &= ",0"
                Case 2
                    sqlTmp &= ",0"
                    sqlTmp &= ",1"
                    sqlTmp &= ",0"
                Case 3
                    sqlTmp &= ",0"
                    sqlTmp &= ",0"
                    sqlTmp &= ",1"

            End Select
            sqlTmp &= ")"

        End If
        dtTable = Nothing
        Try
            Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            If sPais IsNot Nothing Then cmdw.Parameters.AddWithValue("@Pais", sPais)
            cmdw.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try


        'añadir la medalla
        sqlTmp = "INSERT INTO ClasificacionPruebas ("
        ' Per-medal row: Jornada holds the sport, idPruebaUnico the modality and idPrueba the
        ' event. PuntosVR and Puntos both hold the medal, idEquipo the country, idJugador the
        ' athlete and PuestosTmp the country name. Puesto takes the next per-medal key.
        sqlTmp &= "idCompe"
        sqlTmp &= ",idClf"
        sqlTmp &= ",UsrRes"
        sqlTmp &= ",Puesto"
        sqlTmp &= ",Jornada"
        sqlTmp &= ",idPruebaUnico"
        sqlTmp &= ",idPrueba"
        sqlTmp &= ",PuntosVR"
        sqlTmp &= ",Puntos"
        sqlTmp &= ",idEquipo"
        sqlTmp &= ",idMarca"
        sqlTmp &= ",idJugador"
        sqlTmp &= ",PuestosTmp"
        sqlTmp &= ") VALUES ("
        sqlTmp &= Trim(iCodCampeonato)
        sqlTmp &= "," & Trim(10002)
        ' UsrRes is stamped as sFechaHoy, the local hour and minute as four digits, the user id
        ' and the machine name, joined by dashes; 9:05 gives "0905" in that part.
        sqlTmp &= ",'" & sFechaHoy & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & "-" & Nid_Usuario & "-" & Maquina & "'"
        sqlTmp &= "," & Trim(GetClaveMedallerDetalle(iCodCampeonato))
        sqlTmp &= "," & Trim(idDeporte)
        sqlTmp &= "," & Trim(idModalidad)
        sqlTmp &= "," & Trim(idPrueba)
        sqlTmp &= "," & Trim(iMedalla)
        sqlTmp &= "," & Trim(iMedalla)
        sqlTmp &= "," & Trim(idPaisIso)
        sqlTmp &= ",0"
        sqlTmp &= "," & Trim(idDeportista)
        ' The name is fetched again because sPais was set earlier only if the totals row had to be
        ' created.
        sPais = Trim(GetPaisUsingIdISO("Pais", idPaisIso))
        sqlTmp &= ",?"
        sqlTmp &= ")"
        dtTable = Nothing
        Try
            Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            cmdw.Parameters.AddWithValue("@Pais", sPais)
            cmdw.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Applies one medal change to the per-medal rows (idClf 10002) of iCodCampeonato and keeps the
    ''' country totals in step through StatsAnadirBorrarMedallaPais. idEnTablaMedallas carries the
    ''' row's Puesto key in and out, and the function returns it as an Integer. Each exit on a
    ''' failed query returns 0. An iTipoOperacion outside the three constants changes nothing and
    ''' returns the incoming key.
    ''' </summary>
    Public Function Stats_Medallero_Añadir_Modificar(idPaisIso As Integer, idDeporte As Integer, idPrueba As Integer, idModalidad As Integer, _
                                                     idDeportista As Integer, iMedalla As Integer, idTipoProtagonista As Integer, _
                                                     nbMedallista As String, iTipoOperacion As Integer, _
                                                     ByRef idEnTablaMedallas As String) As Integer

        Stats_Medallero_Añadir_Modificar = 0
        Dim dtTable As DataTable
        Dim i As Integer
        Dim sqlTmp As String

        Select Case iTipoOperacion
            Case MEDALLA_MODIFICAR
                Dim sMedallista As String
                Dim sPuesto As String = Nothing
                ' MEDALLA_MODIFICAR looks for the row of this sport, event, modality and medal
                ' whose Puesto equals the incoming key. Because Puntos is in the filter, the medal
                ' type of an existing row stays the same; only the country, athlete and name are
                ' replaced.
                sqlTmp = "SELECT * FROM ClasificacionPruebas" & " WHERE idClf = " & Trim(10002)
                sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
                sqlTmp &= "   AND Jornada = " & Trim(idDeporte)
                sqlTmp &= " AND idPrueba = " & Trim(idPrueba)
                sqlTmp &= " AND idPruebaUnico = " & Trim(idModalidad)
                sqlTmp &= " AND Puntos = " & Trim(iMedalla)
                sqlTmp &= " AND Puesto = ?"
                dtTable = New DataTable
                Try
                    Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                    ' The key is bound as trimmed text to the single "?" of this SELECT.
                    dataAdapter.SelectCommand.Parameters.AddWithValue("@Puesto", Trim(idEnTablaMedallas))
                    dataAdapter.Fill(dtTable)
                    dataAdapter.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                    Exit Function
                End Try

                ' When the row exists, the medal moves: the stored country loses one of that medal
                ' and the new country gains one. If both are the same country, its totals end
                ' unchanged.
                If dtTable.Rows.Count > 0 Then
                    'obtener el país borrado para borrar su medalla
                    StatsAnadirBorrarMedallaPais(dtTable.Rows(0).Item("idEquipo"), dtTable.Rows(0).Item("Puntos"), MEDALLA_BORRAR)

                    'añadir país y medalla
                    StatsAnadirBorrarMedallaPais(idPaisIso, iMedalla, MEDALLA_ANADIR)
                    ' The key stored in the row is handed back, so the caller keeps the existing
                    ' Puesto.
                    idEnTablaMedallas = Trim(dtTable.Rows(0).Item("Puesto"))

                    'modificar los datos del país del medallero
                    sqlTmp = "UPDATE ClasificacionPruebas SET "
                    sqlTmp &= "UsrRes='" & sFechaHoy & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & "-" & Nid_Usuario & "-" & Maquina & "'"
                    sqlTmp &= ",PuntosVR=" & Trim(iMedalla)
                    sqlTmp &= ",Puntos=" & Trim(iMedalla)
                    sqlTmp &= ",idEquipo=" & Trim(idPaisIso)
                    sqlTmp &= ",idMarca=0"
                    sqlTmp &= ",idJugador=" & Trim(idDeportista)
                    sMedallista = Trim(nbMedallista)
                    ' The placeholders appear as PuestosTmp then Puesto, so the execute step must
                    ' add @Medallista before @Puesto.
                    sqlTmp &= ",PuestosTmp=?"
                    sqlTmp &= " WHERE idClf = " & Trim(10002)
                    sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
                    sqlTmp &= "   AND Jornada = " & Trim(idDeporte)
                    sqlTmp &= " AND idPrueba = " & Trim(idPrueba)
                    sqlTmp &= " AND idPruebaUnico = " & Trim(idModalidad)
                    sqlTmp &= " AND Puntos = " & Trim(iMedalla)
                    sqlTmp &= " AND Puesto = ?"
                    sPuesto = Trim(idEnTablaMedallas)

                Else
                    ' With no matching row, this branch acts like MEDALLA_ANADIR: it adds the
                    ' medal to the country and inserts a new row whose key is returned.
                    StatsAnadirBorrarMedallaPais(idPaisIso, iMedalla, MEDALLA_ANADIR)
                    idEnTablaMedallas = Trim(GetClaveMedallerDetalle(iCodCampeonato))

                    sqlTmp = "INSERT INTO ClasificacionPruebas ("
                    sqlTmp &= "idCompe"
                    sqlTmp &= ",idClf"
                    sqlTmp &= ",UsrRes"
                    sqlTmp &= ",Puesto"
                    sqlTmp &= ",Jornada"
                    sqlTmp &= ",idPruebaUnico"
                    sqlTmp &= ",idPrueba"
                    sqlTmp &= ",PuntosVR"
                    sqlTmp &= ",Puntos"
                    sqlTmp &= ",idEquipo"
                    sqlTmp &= ",idMarca"
                    sqlTmp &= ",idJugador"
                    sqlTmp &= ",PuestosTmp"
                    sqlTmp &= ",Abandono"
                    sqlTmp &= ") VALUES ("
                    sqlTmp &= Trim(iCodCampeonato)
                    sqlTmp &= "," & Trim(10002)
                    sqlTmp &= ",'" & sFechaHoy & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & "-" & Nid_Usuario & "-" & Maquina & "'"
                    sqlTmp &= "," & Trim(GetClaveMedallerDetalle(iCodCampeonato))
                    sqlTmp &= "," & Trim(idDeporte)
                    sqlTmp &= "," & Trim(idModalidad)
                    sqlTmp &= "," & Trim(idPrueba)
                    sqlTmp &= "," & Trim(iMedalla)
                    sqlTmp &= "," & Trim(iMedalla)
                    sqlTmp &= "," & Trim(idPaisIso)
                    sqlTmp &= ",0"
                    sqlTmp &= "," & Trim(idDeportista)
                    ' If() turns a Nothing name into "", so the bound value is never null.
                    sMedallista = If(nbMedallista, "")
                    sqlTmp &= ",?"
                    ' In these per-medal rows Abandono holds idTipoProtagonista.
                    sqlTmp &= "," & Trim(idTipoProtagonista)
                    sqlTmp &= ")"
                End If
                dtTable = Nothing
                Try
                    Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
                    cmdw.Parameters.AddWithValue("@Medallista", sMedallista)
                    ' sPuesto is set only in the update branch, the only statement here with a
                    ' second "?".
                    If sPuesto IsNot Nothing Then cmdw.Parameters.AddWithValue("@Puesto", sPuesto)
                    cmdw.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                    Exit Function
                End Try
            Case MEDALLA_BORRAR
                ' MEDALLA_BORRAR matches the rows of this sport, event and medal in any modality,
                ' since idPruebaUnico is not filtered. A key narrows this to one row, while "0" or
                ' "" removes every matching row.
                sqlTmp = "SELECT * FROM ClasificacionPruebas" & " WHERE idClf = " & Trim(10002)
                sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
                sqlTmp &= "   AND Jornada = " & Trim(idDeporte)
                sqlTmp &= " AND idPrueba = " & Trim(idPrueba)
                sqlTmp &= " AND Puntos = " & Trim(iMedalla)
                ' VB string comparison treats Nothing as equal to "", so a Nothing key also drops
                ' the Puesto filter.
                If idEnTablaMedallas <> "0" And idEnTablaMedallas <> "" Then
                    sqlTmp &= " AND Puesto = ?"
                End If

                dtTable = New DataTable
                Try
                    Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                    If idEnTablaMedallas <> "0" And idEnTablaMedallas <> "" Then
                        dataAdapter.SelectCommand.Parameters.AddWithValue("@Puesto", Trim(idEnTablaMedallas))
                    End If
                    dataAdapter.Fill(dtTable)
                    dataAdapter.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                    Exit Function
                End Try

                ' Each row found takes one medal off its own country's totals before the delete
                ' runs. If the DELETE then fails, those totals stay decremented.
                For i = 0 To dtTable.Rows.Count - 1
                    'obtener el país borrado
                    StatsAnadirBorrarMedallaPais(dtTable.Rows(i).Item("idEquipo"), dtTable.Rows(i).Item("Puntos"), MEDALLA_BORRAR)
                Next


                'borrar
                dtTable = Nothing
                ' The DELETE repeats the SELECT's filter, including the optional Puesto test, so
                ' it removes the same rows that were counted above.
                sqlTmp = "DELETE FROM ClasificacionPruebas" & " WHERE idClf = " & Trim(10002)
                sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
                sqlTmp &= "   AND Jornada = " & Trim(idDeporte)
                sqlTmp &= " AND idPrueba = " & Trim(idPrueba)
                sqlTmp &= " AND Puntos = " & Trim(iMedalla)
                If idEnTablaMedallas <> "0" And idEnTablaMedallas <> "" Then
                    sqlTmp &= " AND Puesto = ?"
                End If
                Try
                    Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
                    If idEnTablaMedallas <> "0" And idEnTablaMedallas <> "" Then
                        cmdw.Parameters.AddWithValue("@Puesto", Trim(idEnTablaMedallas))
                    End If
                    cmdw.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                    Exit Function
                End Try
                ' "0" tells the caller that no row is held any more, and the function then returns
                ' 0.
                idEnTablaMedallas = "0"

            Case MEDALLA_ANADIR
                'Sumar medalla al país 
                StatsAnadirBorrarMedallaPais(idPaisIso, iMedalla, MEDALLA_ANADIR)
                ' The key is read before the INSERT, and the INSERT reads it again. Nothing in
                ' this module writes a per-medal row between the two reads, so both give the same
                ' number.
                idEnTablaMedallas = Trim(GetClaveMedallerDetalle(iCodCampeonato))
                'añadir medalla
                sqlTmp = "INSERT INTO ClasificacionPruebas ("
                sqlTmp &= "idCompe"
                sqlTmp &= ",idClf"
                sqlTmp &= ",UsrRes"
                sqlTmp &= ",Puesto"
                sqlTmp &= ",Jornada"
                sqlTmp &= ",idPruebaUnico"
                sqlTmp &= ",idPrueba"
                sqlTmp &= ",PuntosVR"
                sqlTmp &= ",Puntos"
                sqlTmp &= ",idEquipo"
                sqlTmp &= ",idMarca"
                sqlTmp &= ",idJugador"
                sqlTmp &= ",PuestosTmp"
                sqlTmp &= ",Abandono"
                sqlTmp &= ") VALUES ("
                sqlTmp &= Trim(iCodCampeonato)
                sqlTmp &= "," & Trim(10002)
                sqlTmp &= ",'" & sFechaHoy & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & "-" & Nid_Usuario & "-" & Maquina & "'"
                sqlTmp &= "," & Trim(GetClaveMedallerDetalle(iCodCampeonato))
                sqlTmp &= "," & Trim(idDeporte)
                sqlTmp &= "," & Trim(idModalidad)
                sqlTmp &= "," & Trim(idPrueba)
                sqlTmp &= "," & Trim(iMedalla)
                sqlTmp &= "," & Trim(iMedalla)
                sqlTmp &= "," & Trim(idPaisIso)
                sqlTmp &= ",0"
                sqlTmp &= "," & Trim(idDeportista)
                sqlTmp &= ",?"
                sqlTmp &= "," & Trim(idTipoProtagonista)
                sqlTmp &= ")"
                Try
                    Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
                    cmdw.Parameters.AddWithValue("@Medallista", If(nbMedallista, ""))
                    cmdw.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                    Exit Function
                End Try
        End Select
        ' The string key is converted to the Integer return value.
        Stats_Medallero_Añadir_Modificar = Trim(idEnTablaMedallas)
    End Function

    ''' <summary>
    ''' Removes medals of one event, matched by sport, event and modality, subtracting each from its
    ''' country's totals first. iMedallas 1 to 3 picks that medal, and 100 uses the Puntos &lt;= 3
    ''' filter. Any other value adds no medal filter, so every row of the event is counted and
    ''' deleted.
    ''' </summary>
    Public Sub Stats_Medallero_Eliminar_Medallas_Prueba(idDeporte As Integer, idPrueba As Integer, idModalidad As Integer, iMedallas As Integer)
        Dim sqlTmp As String
        Dim dtTable As DataTable
        Dim i As Integer

        ' The SELECT and the DELETE below use identical filters; a change to one must be copied to
        ' the other, or the totals will stop matching the rows removed.
        sqlTmp = "SELECT * FROM ClasificacionPruebas" & " WHERE idClf = " & Trim(10002)
        sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
        sqlTmp &= "   AND Jornada = " & Trim(idDeporte)
        sqlTmp &= " AND idPrueba = " & Trim(idPrueba)
        sqlTmp &= " AND idPruebaUnico = " & Trim(idModalidad)
        Select Case iMedallas
            Case 1, 2, 3
                sqlTmp &= " AND Puntos = " & Trim(iMedallas)
            Case 100 'borrar todas las medallas
                sqlTmp &= " AND Puntos <= 3"
        End Select
        dtTable = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' Each row is passed with its own Puntos, so with iMedallas 100 gold, silver and bronze
        ' rows each decrement their own column. A Puntos outside 1 to 3 changes no count in an
        ' existing totals row.
        For i = 0 To dtTable.Rows.Count - 1
            'obtener el país borrado
            StatsAnadirBorrarMedallaPais(dtTable.Rows(i).Item("idEquipo"), dtTable.Rows(i).Item("Puntos"), MEDALLA_BORRAR)
        Next

        'borrar las medallas 
        dtTable = Nothing
        sqlTmp = "DELETE FROM ClasificacionPruebas" & " WHERE idClf = " & Trim(10002)
        sqlTmp &= " AND idCompe = " & Trim(iCodCampeonato)
        sqlTmp &= "   AND Jornada = " & Trim(idDeporte)
        sqlTmp &= " AND idPrueba = " & Trim(idPrueba)
        sqlTmp &= " AND idPruebaUnico = " & Trim(idModalidad)
        Select Case iMedallas
            Case 1, 2, 3
                sqlTmp &= " AND Puntos = " & Trim(iMedallas)
            Case 100 'borrar todas las medallas
                sqlTmp &= " AND Puntos <= 3"
        End Select
        Try
            Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            cmdw.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Adds or removes one medal (1 gold, 2 silver, 3 bronze) in a country's totals row for
    ''' iCodCampeonato. When the country has no row yet, one is created with that single medal (1, or -1 when removing), the
    ''' country name, the next key and the previous edition's counts.
    ''' </summary>
    Public Sub StatsAnadirBorrarMedallaPais(idPaisIso As Integer, iMedalla As Short, AnadirBorrar As Short)
        Dim sqlTmp As String
        Dim dtTable As DataTable
        Dim sPais As String = Nothing

        sqlTmp = "SELECT * FROM ClasificacionPruebas " _
                  & " WHERE idClf = " & Trim(10001)
        sqlTmp &= " AND idCompe =" & Trim(iCodCampeonato)
        sqlTmp &= " AND idEquipo =" & Trim(idPaisIso)

        dtTable = New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(dtTable)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dtTable.Rows.Count > 0 Then
            sqlTmp = "UPDATE ClasificacionPruebas SET "
            ' As elsewhere, the self-assignment lets each medal clause begin with a comma;
            ' iMedalla outside 1 to 3 makes this UPDATE change no count.
            sqlTmp &= "idCompe=" & Trim(dtTable.Rows(0).Item("idCompe"))

            If AnadirBorrar = MEDALLA_ANADIR Then
                Select Case iMedalla
                    Case 1
                        sqlTmp &= ",Tiempo_hor=" & Trim(dtTable.Rows(0).Item("Tiempo_hor") + 1)
                    Case 2
                        sqlTmp &= ",Tiempo_min=" & Trim(dtTable.Rows(0).Item("Tiempo_min") + 1)
                    Case 3
                        sqlTmp &= ",Tiempo_seg=" & Trim(dtTable.Rows(0).Item("Tiempo_seg") + 1)
                End Select
            Else
                ' No floor is applied: removing a gold from a row holding 0 writes -1.
                Select Case iMedalla
                    Case 1
                        sqlTmp &= ",Tiempo_hor=" & Trim(dtTable.Rows(0).Item("Tiempo_hor") - 1)
                    Case 2
                        sqlTmp &= ",Tiempo_min=" & Trim(dtTable.Rows(0).Item("Tiempo_min") - 1)
                    Case 3
                        sqlTmp &= ",Tiempo_seg=" & Trim(dtTable.Rows(0).Item("Tiempo_seg") - 1)
                End Select
            End If
            sqlTmp &= " WHERE idClf = " & Trim(10001)
            sqlTmp &= " AND idCompe =" & Trim(iCodCampeonato)
            sqlTmp &= " AND idEquipo =" & Trim(idPaisIso)
        Else
            sqlTmp = "INSERT INTO ClasificacionPruebas ("
            sqlTmp &= "idCompe"
            sqlTmp &= ",idClf"
            sqlTmp &= ",idEquipo"
            sqlTmp &= ",PuestosTmp"
            sqlTmp &= ",Puesto"
            sqlTmp &= ",Difer_hor"
            sqlTmp &= ",Difer_min"
            sqlTmp &= ",Difer_seg"
            sqlTmp &= ",Tiempo_hor"
            sqlTmp &= ",Tiempo_min"
            sqlTmp &= ",Tiempo_seg"
            sqlTmp &= ") VALUES ("
            sqlTmp &= Trim(iCodCampeonato)
            sqlTmp &= "," & Trim(10001)
            sqlTmp &= "," & Trim(idPaisIso)
            sPais = Trim(GetPaisUsingIdISO("Pais", idPaisIso))
            sqlTmp &= ",?"
            sqlTmp &= "," & Trim(GetClaveMedallero(iCodCampeonato))
            Dim iOroA As Integer = 0
            Dim iPlataA As Integer = 0
            ' Same order as in Stats_Medallero_Añadir: the previous gold is the return value, and
            ' the previous silver and bronze arrive in iOroA and iPlataA for Difer_min and
            ' Difer_seg.
            sqlTmp &= "," & Trim(GetMedallasAnterior(iCodCampeonato, idPaisIso, iOroA, iPlataA))
            sqlTmp &= "," & Trim(iOroA)
            sqlTmp &= "," & Trim(iPlataA)
            ' A row created by a removal starts at -1 for that medal, so a later add for the same
            ' country brings it back to 0.
            Dim sUno As String = If(AnadirBorrar = MEDALLA_ANADIR, ",1", ",-1")
            Select Case iMedalla
                Case 1
                    sqlTmp &= sUno
                    sqlTmp &= ",0"
                    sqlTmp &= ",0"
                Case 2
                    sqlTmp &= ",0"
                    sqlTmp &= sUno
                    sqlTmp &= ",0"
                Case 3
                    sqlTmp &= ",0"
                    sqlTmp &= ",0"
                    sqlTmp &= sUno

            End Select
            sqlTmp &= ")"

        End If
        dtTable = Nothing
        Try
            Dim cmdw As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            ' Only the INSERT contains a "?", and sPais is set only when the INSERT is built.
            If sPais IsNot Nothing Then cmdw.Parameters.AddWithValue("@Pais", sPais)
            cmdw.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
        End Try

    End Sub

End Module
