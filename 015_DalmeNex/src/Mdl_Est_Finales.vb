''' <summary>
''' Copies end-of-match statistics from remote ODBC tables into the in-memory Alineacion (player)
''' and Equipos (team) tables of DsBaseDatos, then recomputes derived totals.
''' CargarEstadisticasFichaFinal chooses a pair of column lists by DeporteElegido. It then queries
''' one remote row per player and per team, keyed by the global competition and calendar ids, and
''' copies the mapped columns across. Finally it calls ActualizarPuntosRebotes so that NP and NR
''' reflect the copied counts.
''' </summary>
Module Mdl_Est_Finales
    Public Function CargarEstadisticasFichaFinal(ByRef sMensaje As String) As Short
        ' Result code: 1 on success, 0 when a query fails or no player row had statistics
        ' (sMensaje then explains), -1 for a sport with no mapping.
        Dim iReturn As Short = 1
        Dim sqltmp As String
        Dim TableTMP As DataTable
        Dim adptmp As System.Data.Odbc.OdbcDataAdapter
        Dim sEstadistica As Array
        Dim sEstadistica_MySql As Array
        Dim i, jugador As Short
        Dim bEncontrado As Boolean = False
        sMensaje = ""

        ' The two arrays are paired by index: sEstadistica(i) is the local column and
        ' sEstadistica_MySql(i) the remote one, so both must keep the same length and order. An
        ' empty remote name means the local column has no source, and the copy loops skip it (for
        ' example NC and TJ for sports 3 and 103).
        Select Case DeporteElegido
            Case 3, 103
                sEstadistica = New Object() {"NP", "NC", "NA", "NBP", "NBR", "NFC", "NFR", "NRO", "NRD", "NL2", "NC2", "NL3", "NC3", "NL1", "NC1", "NTR", "NTA", "TJ"}
                sEstadistica_MySql = New Object() {"C019", "", "C012", "C014", "C013", "C018", "C017", "C011", "C010", "C005", "C004", "C007", "C006", "C009", "C008", "C016", "C015", ""}
            Case 4, 104
                sEstadistica = New Object() {"C1", "C2", "C3", "C5", "C7", "C9", "C10", "C11", "C12", "C14", "C16", "C18", "C19", "C20", "C22", "C23", "C32", "C33", "C58", "C60", "C62", "C64", "C66", "C68", "C89", "C90", "C91", "C92", "C94", "C96", "C98"}
                sEstadistica_MySql = New Object() {"C003", "C038", "C011", "C005", "C009", "C007", "C004", "C025", "C012", "C006", "C010", "C008", "C032", "C022", "C019", "C024", "C013", "C014", "C042", "C039", "C041", "C033", "C027", "C031", "C040", "C029", "C043", "C026", "C030", "C028", "C035"}
            Case Else
                ' Returns before any table is touched, so the dataset is left unchanged.
                iReturn = -1 'De momento salimos sin controlar, porque todavia no esta la lista ni las estadisticas
                Return iReturn
        End Select

        Dim DTEstAlineados As DataTable = DsBaseDatos.Tables("Alineacion")
        Dim dr As DataRow()
        sqltmp = "ID > 0"
        ' Only rows with ID > 0 are refreshed. If none match, UBound gives -1, the loop does not
        ' run, and the method returns 0 with the "no statistics" message.
        dr = DTEstAlineados.Select(sqltmp)
        Try
            For jugador = 0 To UBound(dr)
                'cargamos las estadisticas
                sqltmp = "SELECT * FROM Estadisticas_OD_Jugadores_Partidos"
                sqltmp = sqltmp + " WHERE idCompe = ?"
                sqltmp = sqltmp + " AND idCal = ?"
                sqltmp = sqltmp + " AND idJugador = ?"
                Dim sIdJugador As String = Trim(dr(jugador).Item("NIDJUgador"))
                Try
                    TableTMP = New DataTable
                    Try
                        adptmp = New System.Data.Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                        ' The command uses positional ? markers, so parameters must be added in
                        ' the same order as the placeholders in sqltmp; their names do not bind
                        ' them.
                        adptmp.SelectCommand.Parameters.AddWithValue("idCompe", Trim(CodigoCompeticion))
                        adptmp.SelectCommand.Parameters.AddWithValue("idCal", Trim(IDPartidoCalendario))
                        adptmp.SelectCommand.Parameters.AddWithValue("idJugador", sIdJugador)
                        adptmp.Fill(TableTMP)
                        adptmp.Dispose()
                    Catch ex As Exception
                        ' A failed query ends the whole load at once, and player rows updated
                        ' earlier keep their new values.
                        WriteLog(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                        sMensaje = ex.ToString
                        iReturn = 0
                        Return iReturn
                    End Try

                    adptmp = Nothing

                    ' Only the first returned row is used; a player with no remote row keeps its
                    ' current values.
                    If TableTMP.Rows.Count > 0 Then
                        bEncontrado = True
                        For i = 0 To sEstadistica.Length - 1
                            If sEstadistica_MySql(i) <> "" Then
                                Try
                                    ' A missing column or an incompatible value for one statistic
                                    ' is logged and skipped, so the remaining columns of the same
                                    ' row are still copied.
                                    dr(jugador).Item(sEstadistica(i)) = TableTMP.Rows(0).Item(sEstadistica_MySql(i))
                                Catch ex As Exception
                                    WriteLog("ERROR: " + ex.ToString)
                                End Try
                            End If
                        Next
                    End If
                    TableTMP = Nothing
                Catch ex As Exception

                End Try
            Next

            ' Fails only when not a single player had a remote row; partial coverage counts as
            ' success.
            If bEncontrado = False Then
                sMensaje = "No existen estadisticas finales de este partido."
                iReturn = 0
                Return iReturn
            End If
        Catch ex As Exception
            sMensaje = ex.ToString
            iReturn = 0
            Return iReturn
        End Try

        ' Teams reuse the player column mapping, and unlike the player pass, finding no team row
        ' is not an error.
        DTEstAlineados = DsBaseDatos.Tables("Equipos")
        sqltmp = "ID > 0"
        dr = DTEstAlineados.Select(sqltmp)
        Try
            For jugador = 0 To UBound(dr)
                'cargamos las estadisticas
                sqltmp = "SELECT * FROM Estadisticas_OD_Equipos_Partidos"
                sqltmp = sqltmp + " WHERE idCompe = ?"
                sqltmp = sqltmp + " AND idCal = ?"
                sqltmp = sqltmp + " AND idEquipo = ?"
                Dim sIdEquipo As String = Trim(dr(jugador).Item("CodigoEquipo"))
                Try
                    TableTMP = New DataTable
                    Try
                        adptmp = New System.Data.Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                        adptmp.SelectCommand.Parameters.AddWithValue("idCompe", Trim(CodigoCompeticion))
                        adptmp.SelectCommand.Parameters.AddWithValue("idCal", Trim(IDPartidoCalendario))
                        adptmp.SelectCommand.Parameters.AddWithValue("idEquipo", sIdEquipo)
                        adptmp.Fill(TableTMP)
                        adptmp.Dispose()
                    Catch ex As Exception
                        WriteLog(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                        sMensaje = ex.ToString
                        iReturn = 0
                        Return iReturn
                    End Try

                    adptmp = Nothing

                    If TableTMP.Rows.Count > 0 Then
                        For i = 0 To sEstadistica.Length - 1
                            If sEstadistica_MySql(i) <> "" Then
                                Try
                                    dr(jugador).Item(sEstadistica(i)) = TableTMP.Rows(0).Item(sEstadistica_MySql(i))
                                Catch ex As Exception
                                    WriteLog("ERROR: " + ex.ToString)
                                End Try
                            End If
                        Next
                    End If
                    TableTMP = Nothing
                Catch ex As Exception

                End Try
            Next

        Catch ex As Exception
            sMensaje = ex.ToString
            iReturn = 0
            Return iReturn
        End Try
        ' Runs only after both passes succeed, so the recomputed NP replaces the value copied from
        ' the remote table.
        ActualizarPuntosRebotes()
        Return iReturn
    End Function
    ''' <summary>
    ''' Recomputes points and total rebounds for every Alineacion row with Borrado = 0. Any
    ''' exception, such as a null count, is swallowed, and rows after the failing one are left
    ''' unchanged.
    ''' </summary>
    Public Sub ActualizarPuntosRebotes()
        Try
            Dim DtTablaAlineados As DataTable = DsBaseDatos.Tables("Alineacion")
            Dim Denoms As DataRow()
            Dim sqltmp As String
            Dim Ang As Short
            sqltmp = "Borrado = 0"
            Denoms = DtTablaAlineados.Select(sqltmp)
            For Ang = 0 To UBound(Denoms)
                ' Weights NC1, NC2 and NC3 by 1, 2 and 3; for example NC1 = 4, NC2 = 5 and NC3 = 2
                ' give 4 + 10 + 6 = 20.
                Denoms(Ang).Item("NP") = Denoms(Ang).Item("NC1") + Denoms(Ang).Item("NC2") * 2 + Denoms(Ang).Item("NC3") * 3
                ' NR is the sum of NRO and NRD, e.g. 3 + 7 = 10.
                Denoms(Ang).Item("NR") = Denoms(Ang).Item("NRO") + Denoms(Ang).Item("NRD")
            Next
        Catch ex As Exception

        End Try

    End Sub
End Module
