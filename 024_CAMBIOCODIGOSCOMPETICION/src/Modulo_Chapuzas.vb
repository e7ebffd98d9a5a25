' Maintenance routines that work on a MySQL database through the shared ODBC connection odbcMySQL.
' They build two-leg round-robin calendars, copy competition aliases, register services, rewrite
' calendar UTC fields, shorten player names, and store or retrieve files as text. New ids are read
' as MAX + 1 of a column before each insert. Calendar building runs CrearCalendario → CrearPartido
' → GetNbEquipo and GetCompeIdCal. UTC repair runs arreglarFechaUTC → PonerFechaUTC, and the
' summer or winter offset comes from GetDesplazamientoUTCDeZHMySql with GetFechaDomingo. Query
' failures are mostly sent to WriteLog and the method leaves with its default result, though some
' paths show a MsgBox instead.
Imports System.IO
Imports System.Text

Module Modulo_Chapuzas

    ''' <summary>
    ''' Win32 Sleep from kernel32, which blocks the calling thread for the given number of
    ''' milliseconds.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal milliseconds As Long)

    ''' <summary>
    ''' Builds a two-leg round-robin calendar with the circle method. FechaIni must be "yyyymmdd",
    ''' and sEquipos is a comma list of integer team ids, since each entry goes through CInt.
    ''' </summary>
    Public Sub CrearCalendario(ByVal idCompe As Integer, ByVal iFase As Integer, ByVal sGrupo As String, ByVal sEquipos As String, ByVal FechaIni As String)

        Dim IYear As Integer
        Dim iMes As Integer
        Dim iDia As Integer
        Dim Fecha1 As String
        Dim Fecha2 As String
        Dim iIncDia As Integer = 0
        Dim arrEquipos() As String
        Dim i As Integer
        Dim j As Integer
        Dim nEqui As Integer
        Dim idEqui As Integer
        Dim nJor As Integer
        Dim numEqui As Integer

        ' Reads the year, month and day from fixed positions, so a string that is shorter or not
        ' numeric throws here.
        IYear = CInt(Mid(FechaIni, 1, 4))
        iMes = CInt(Mid(FechaIni, 5, 2))
        iDia = CInt(Mid(FechaIni, 7, 2))

        arrEquipos = Split(sEquipos, ",")

        ' Number of matches in each round. With 5 teams this is 2, and the team paired with nobody
        ' sits out that round.
        nEqui = (UBound(arrEquipos) + 1) \ 2

        ' Number of rounds in one leg, which is the team count minus one (4 teams give 3 rounds).
        numEqui = UBound(arrEquipos)

        For i = 0 To UBound(arrEquipos) - 1

            nJor = i + 1

            ' Rounds of the first leg are one week apart: round 1 is on the start day, round 2
            ' seven days later, and so on. DateSerial rolls extra days over into later months.
            iIncDia = (nJor - 1) * 7
            Fecha1 = DateSerial(IYear, iMes, iDia + iIncDia)
            ' The Date is first turned into a String by the current culture, and this slicing
            ' assumes that gives "dd/MM/yyyy". It rearranges the text into "yyyymmdd".
            Fecha1 = Mid(Fecha1, 7, 4) & Mid(Fecha1, 4, 2) & Mid(Fecha1, 1, 2)

            ' The second leg starts 7 * numEqui days after the first. With 4 teams, round 1's
            ' return match falls 21 days after round 1 and is numbered round 4.
            Fecha2 = DateSerial(IYear, iMes, iDia + iIncDia + (7 * numEqui))
            Fecha2 = Mid(Fecha2, 7, 4) & Mid(Fecha2, 4, 2) & Mid(Fecha2, 1, 2)

            For j = 0 To nEqui - 1
                ' Pairs the outer entries inward: position 0 with the last, 1 with the
                ' second-to-last. In the first leg the lower position is the home side (idLoc).
                CrearPartido(idCompe, CInt(arrEquipos(j)), CInt(arrEquipos(UBound(arrEquipos) - j)), Fecha1, iFase, sGrupo, CStr(nJor))
                ' The return match swaps home and away and uses the round number shifted by
                ' numEqui.
                CrearPartido(idCompe, CInt(arrEquipos(UBound(arrEquipos) - j)), CInt(arrEquipos(j)), Fecha2, iFase, sGrupo, CStr(nJor + numEqui))
            Next
            ' Rotation step: the last team is saved, positions 2..UBound each shift one place
            ' right, and the saved team lands in position 1. Position 0 stays fixed. For A,B,C,D
            ' this gives A,D,B,C, then A,C,D,B. That yields A-D/B-C, then A-C/D-B, then A-B/C-D.
            idEqui = arrEquipos(UBound(arrEquipos))
            For j = UBound(arrEquipos) To 2 Step -1
                arrEquipos(j) = arrEquipos(j - 1)
            Next
            ' After the Step -1 loop ends, j is 1, so this writes the saved team into position 1.
            arrEquipos(j) = idEqui

        Next

    End Sub


    ''' <summary>
    ''' Inserts one Calendario row. The team names come from Equipos and idCal from GetCompeIdCal.
    ''' Results and idEstado start at 0.
    ''' </summary>
    Public Sub CrearPartido(ByVal idCompe As Integer, ByVal idLoc As Integer, ByVal idVis As Integer, _
                            ByVal Fecha As String, ByVal iFase As Integer, ByVal sGrupo As String, ByVal iJornada As String)

        Dim sql As String
        Dim nbLoc As String
        Dim nbVis As String
        Dim odbcCommand1 As Odbc.OdbcCommand
        Dim idCal As Integer

        nbLoc = GetNbEquipo(idLoc)
        nbVis = GetNbEquipo(idVis)

        ' idCal is MAX(idCal) + 1 within the competition. Because it is read before each insert,
        ' matches inserted one after another get consecutive ids.
        idCal = GetCompeIdCal(idCompe)


        sql = "INSERT INTO Calendario ("

        sql = sql & "idCal"
        sql = sql & ", idCompe"
        sql = sql & ", idLoc"
        sql = sql & ", idVis"
        sql = sql & ", nbLoc"
        sql = sql & ", nbVis"
        sql = sql & ", Fecha"
        sql = sql & ", Hora"
        sql = sql & ", Jornada"
        sql = sql & ", CodFase"
        sql = sql & ", Grupo"
        sql = sql & ", ResLoc"
        sql = sql & ", ResVis"
        sql = sql & ", idEstado"
        sql = sql & ") VALUES ("

        sql = sql & Trim(CStr(idCal))
        sql = sql & ", " & Trim(CStr(idCompe))
        sql = sql & ", " & Trim(CStr(idLoc))
        sql = sql & ", " & Trim(CStr(idVis))
        ' ODBC binds "?" markers by position, not by name. The AddWithValue calls below must stay
        ' in the order nbLoc, nbVis, Fecha, Jornada, Grupo.
        sql = sql & ", ?"
        sql = sql & ", ?"
        sql = sql & ", ?"

        ' Every match created here gets the same fixed Hora literal.
        sql = sql & ", '" & "1700" & "'"

        sql = sql & ", ?"
        sql = sql & ", " & Trim(CStr(iFase))
        sql = sql & ", ?"

        sql = sql & ", 0"
        sql = sql & ", 0"
        sql = sql & ", 0"

        sql = sql & ")"

        Try
            odbcCommand1 = New Odbc.OdbcCommand(sql, odbcMySQL)
            odbcCommand1.Parameters.AddWithValue("@nbLoc", nbLoc)
            odbcCommand1.Parameters.AddWithValue("@nbVis", nbVis)
            odbcCommand1.Parameters.AddWithValue("@Fecha", If(Fecha, ""))
            odbcCommand1.Parameters.AddWithValue("@Jornada", Trim(iJornada))
            odbcCommand1.Parameters.AddWithValue("@Grupo", Trim(sGrupo))
            ' An execution failure is only logged, so CrearCalendario goes on with the next match.
            ' A failure while building the command shows a message box instead.
            Try
                odbcCommand1.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the trimmed nbEquipo for a team id. It returns "" when no row matches or the query
    ''' fails.
    ''' </summary>
    Public Function GetNbEquipo(ByVal idEquipo As String) As String

        Dim sql As String
        Dim dt As DataTable

        GetNbEquipo = ""

        sql = "SELECT nbEquipo FROM Equipos WHERE idEquipo = ?"

        Try
            dt = New DataTable
            Try
                Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                odbcAdapter1.SelectCommand.Parameters.AddWithValue("@idEquipo", Trim(idEquipo))
                odbcAdapter1.Fill(dt)
                odbcAdapter1.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Function
            End Try

            If dt.Rows.Count > 0 Then
                GetNbEquipo = Trim(dt.Rows(0)("nbEquipo"))
            End If

            dt = Nothing

        Catch ex As Exception
            GetNbEquipo = ""
        End Try


    End Function


    ''' <summary>
    ''' Next free idCal for a competition. It returns 1 when there are no rows, the MAX is NULL, or
    ''' the query itself fails, because Exit Function keeps the starting value. Only other
    ''' exceptions give -1.
    ''' </summary>
    Public Function GetCompeIdCal(ByVal idCompe As Integer) As Integer

        Dim sql As String
        Dim dt As DataTable

        GetCompeIdCal = 1

        sql = "SELECT Max(idCal) FROM Calendario WHERE idCompe = " & Trim(CStr(idCompe))

        Try
            dt = New DataTable
            Try
                Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                odbcAdapter1.Fill(dt)
                odbcAdapter1.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Function
            End Try

            If dt.Rows.Count > 0 Then
                If Not IsDBNull(dt.Rows(0)(0)) Then
                    ' The MAX value arrives as an Object and is added to 1 through late binding. A
                    ' MAX of 41 yields 42.
                    GetCompeIdCal = dt.Rows(0)(0) + 1
                Else
                    GetCompeIdCal = 1
                End If
            Else
                GetCompeIdCal = 1
            End If

            dt = Nothing

        Catch ex As Exception
            GetCompeIdCal = -1
        End Try


    End Function

    ''' <summary>
    ''' Copies each Alias row matching the fixed idTipoItem/idAlias filter into a new Alias row. The
    ''' copy uses idTipoItem 9 and points at the idCompeUnico found for that competition.
    ''' </summary>
    Public Sub MoverAliasCompeticiones()

        Dim sql As String
        Dim dt As New DataTable
        Dim dt1 As DataTable
        Dim odbcCommand1 As Odbc.OdbcCommand
        Dim idCompe As Integer
        Dim nbAlias As String
        Dim i As Integer

        sql = "SELECT * FROM Alias WHERE idTipoItem = 1 AND idAlias = 50"

        Try
            Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter1.Fill(dt)
            odbcAdapter1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1

            ' idItem of the source row is the competition id used for the lookup below.
            idCompe = dt.Rows(i)("idItem")
            nbAlias = Trim(dt.Rows(i)("nbAlias"))

            sql = " SELECT idCompeUnico FROM CompeticionesUID_Detalle Where idCompe = " & Trim(CStr(idCompe))
            dt1 = New DataTable
            Try
                Dim odbcAdapter2 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                odbcAdapter2.Fill(dt1)
                odbcAdapter2.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                ' A failed lookup stops the whole pass. Rows already inserted stay in the table.
                Exit Sub
            End Try

            ' Competitions with no CompeticionesUID_Detalle row are skipped. When several rows
            ' exist, only the first row's idCompeUnico is used.
            If dt1.Rows.Count > 0 Then

                sql = "INSERT INTO Alias ("

                sql = sql & "idTipoItem"
                sql = sql & ",idItem"
                sql = sql & ",idAlias"
                sql = sql & ",nbAlias"
                sql = sql & ",idItemElvitra"
                sql = sql & ",idItemChar"
                sql = sql & ",usrModif"
                sql = sql & ") VALUES ("

                sql = sql & "9"
                sql = sql & "," & Trim(CStr(dt1.Rows(0)("idCompeUnico")))
                sql = sql & ",50"
                sql = sql & ",?"
                ' idItemElvitra is copied unchanged from the source alias row. No existing row is
                ' looked for before inserting.
                sql = sql & "," & Trim(CStr(dt.Rows(i)("idItemElvitra")))
                sql = sql & ",''"
                sql = sql & ",''"

                sql = sql & ")"

                odbcCommand1 = New Odbc.OdbcCommand(sql, odbcMySQL)
                odbcCommand1.Parameters.AddWithValue("@nbAlias", Trim(nbAlias))
                Try
                    odbcCommand1.ExecuteNonQuery()
                Catch ex As Exception
                    ' An insert failure is only logged, and the loop continues with the next
                    ' alias.
                    WriteLog(", " & ex.ToString)
                End Try

            End If
        Next

        dt = Nothing

    End Sub

    ''' <summary>
    ''' Inserts one Servicios row for a competition, product and client. It uses a fresh idServicio,
    ''' priority 2, an empty usrAlta and idCuarentena 0.
    ''' </summary>
    Public Sub DarDeALtaServicio(ByVal idCompe As Integer, ByVal siglas As String, idProducto As Integer, idCliente As Integer)

        Dim sql As String
        Dim odbcCommand1 As Odbc.OdbcCommand

        Try

            sql = "SELECT * FROM Servicios WHERE idCompe = " & Trim(idCompe)
            sql = sql & " AND idProducto = " & Trim(CStr(idProducto))
            sql = sql & " AND idCliente = " & Trim(CStr(idCliente))


            sql = "INSERT INTO Servicios ("

            sql = sql & "idServicio"
            sql = sql & ",idCompe"
            sql = sql & ",idProducto"
            sql = sql & ",idCliente"
            sql = sql & ",siglasProducto"
            sql = sql & ",Prioridad"
            sql = sql & ",usrAlta"
            sql = sql & ",idCuarentena"
            sql = sql & ") VALUES ("

            ' GetIdServicio is global across Servicios, not per competition. If its query fails,
            ' it gives -1, and that value is inserted as the id.
            sql = sql & Trim(CStr(GetIdServicio()))
            sql = sql & "," & Trim(CStr(idCompe))
            sql = sql & "," & Trim(CStr(idProducto))
            sql = sql & "," & Trim(CStr(idCliente))
            sql = sql & ",?"
            sql = sql & ",2"
            sql = sql & ",''"
            sql = sql & ",0"

            sql = sql & ")"

            odbcCommand1 = New Odbc.OdbcCommand(sql, odbcMySQL)
            ' siglas is the only bound parameter. A Nothing value is sent as "".
            odbcCommand1.Parameters.AddWithValue("@siglas", If(siglas, ""))
            Try
                odbcCommand1.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
            End Try
        Catch ex As Exception
            ' Only failures outside the ExecuteNonQuery call reach here. Execution errors are
            ' logged above.
            MsgBox(" ERROR AL CAMBIAR SERVICIOS EN MYSQL [" & ex.GetHashCode().ToString & "] !!!!. " & ex.Message.ToString & "<BR>Competicición: " & Trim(idCompe))
        End Try

    End Sub

    ''' <summary>
    ''' MAX(idServicio) + 1 over the whole table, or 1 when the table is empty. It returns -1 if the
    ''' query fails, and also after other exceptions, which show a message box.
    ''' </summary>
    Public Function GetIdServicio() As Integer

        Dim sql As String
        Dim dt As DataTable

        GetIdServicio = -1

        Try
            sql = "SELECT MAX(idServicio) FROM Servicios"

            dt = New DataTable
            Try
                Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                odbcAdapter1.Fill(dt)
                odbcAdapter1.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Function
            End Try

            If dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
                GetIdServicio = dt.Rows(0)(0) + 1
            Else
                GetIdServicio = 1
            End If
            dt = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Function

    ''' <summary>
    ''' Next idCompe within a sport: MAX + 1, or 1 when the sport has none yet. It returns -1 only
    ''' when the query fails.
    ''' </summary>
    Public Function GetNewIdCompe(ByVal idDeporte As Integer) As Integer

        Dim sql As String
        Dim dt As DataTable

        GetNewIdCompe = -1

        sql = "SELECT MAX(idCompe) FROM Competiciones WHERE idDeporte = " & Trim(CStr(idDeporte))

        dt = New DataTable
        Try
            Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter1.Fill(dt)
            odbcAdapter1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
            GetNewIdCompe = dt.Rows(0)(0) + 1
        Else
            GetNewIdCompe = 1
        End If

        dt = Nothing

    End Function

    Public Sub PruebasEncoding()
    End Sub

    Private Function utf8BytesToString(ByVal bytes As Byte()) As String
        Return System.Text.Encoding.UTF8.GetString(bytes)
    End Function


    ''' <summary>
    ''' Reads the stored FicheroEnviado text for an id and writes it, trimmed, to pathArchivo. An
    ''' existing file is overwritten.
    ''' </summary>
    Public Function GetArchivoAEnviar(ByVal idFicheroEnviado As String, pathArchivo As String) As Boolean

        Dim Fichero As String
        Dim strLen As String
        Dim sql As String
        Dim dt As New DataTable

        sql = "SELECT LENGTH(FicheroEnviado) As TamanoArchivo, FicheroEnviado FROM Envios_Ficheros WHERE idFicheroEnviado = ?"

        Try
            Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter1.SelectCommand.Parameters.AddWithValue("@idFicheroEnviado", If(idFicheroEnviado, ""))
            odbcAdapter1.Fill(dt)
            odbcAdapter1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' A missing row or a failed query leaves the Boolean result at its default, False.
        If dt.Rows.Count = 0 Then
            Exit Function
        End If

        ' Column 1 is FicheroEnviado, the second column of the SELECT.
        Fichero = dt.Rows(0)(1)

        dt = Nothing

        strLen = Mid(Fichero, 1, 1)


        Dim swWrite As StreamWriter


        ' StreamWriter with Encoding.UTF8 writes a byte order mark first. GetFileInString2 looks
        ' for that mark when a file is read back. Errors opening or writing the file are not
        ' caught here.
        swWrite = New StreamWriter(pathArchivo, False, System.Text.Encoding.UTF8)
        swWrite.Write(Trim(Fichero))
        swWrite.Close()

        GetArchivoAEnviar = True

    End Function

    ''' <summary>
    ''' Rebuilds a string one character at a time. Codes 0–127 are copied as they are. Each code
    ''' above 127 that has a Case below becomes the two characters listed for it. Any other code
    ''' above 127 becomes a single space.
    ''' </summary>
    Public Function ANSI_To_UTF8(sAnsi As String) As String

        Dim i As Integer
        Dim cod As Integer
        Dim sUtf8 As String

        sUtf8 = ""

        Try
            For i = 1 To Len(sAnsi)

                ' Asc gives the character's code in the system ANSI code page, so the same text
                ' can map differently on a machine with another code page.
                cod = Asc(Mid(sAnsi, i, 1))

                ' Output length can grow. A 3-character input whose middle code is 225 comes out
                ' as 4 characters: the first character, Chr(195), Chr(161), then the third.
                If cod > 127 Then

                    Select Case cod
                        Case 225
                            sUtf8 = sUtf8 & Chr(195) & Chr(161)
                        Case 233
                            sUtf8 = sUtf8 & Chr(195) & Chr(169)
                        Case 237
                            sUtf8 = sUtf8 & Chr(195) & Chr(173)
                        Case 243
                            sUtf8 = sUtf8 & Chr(195) & Chr(179)
                        Case 250
                            sUtf8 = sUtf8 & Chr(195) & Chr(186)
                        Case 241
                            sUtf8 = sUtf8 & Chr(195) & Chr(177)
                        Case 209
                            sUtf8 = sUtf8 & Chr(195) & Chr(145)
                        Case 193
                            sUtf8 = sUtf8 & Chr(195) & Chr(129)
                        Case 201
                            sUtf8 = sUtf8 & Chr(195) & Chr(137)
                        Case 205
                            sUtf8 = sUtf8 & Chr(195) & Chr(141)
                        Case 211
                            sUtf8 = sUtf8 & Chr(195) & Chr(147)
                        Case 218
                            sUtf8 = sUtf8 & Chr(195) & Chr(154)
                        Case 231
                            sUtf8 = sUtf8 & Chr(195) & Chr(167)
                        Case 199
                            sUtf8 = sUtf8 & Chr(195) & Chr(135)
                        Case 170
                            sUtf8 = sUtf8 & Chr(194) & Chr(170)
                        Case 186
                            sUtf8 = sUtf8 & Chr(194) & Chr(186)
                        Case 228
                            sUtf8 = sUtf8 & Chr(195) & Chr(164)
                        Case 235
                            sUtf8 = sUtf8 & Chr(195) & Chr(171)
                        Case 239
                            sUtf8 = sUtf8 & Chr(195) & Chr(175)
                        Case 246
                            sUtf8 = sUtf8 & Chr(195) & Chr(182)
                        Case 252
                            sUtf8 = sUtf8 & Chr(195) & Chr(188)
                        Case 196
                            sUtf8 = sUtf8 & Chr(195) & Chr(132)
                        Case 203
                            sUtf8 = sUtf8 & Chr(195) & Chr(139)
                        Case 207
                            sUtf8 = sUtf8 & Chr(195) & Chr(143)
                        Case 214
                            sUtf8 = sUtf8 & Chr(195) & Chr(150)
                        Case 220
                            sUtf8 = sUtf8 & Chr(195) & Chr(156)
                        Case 224
                            sUtf8 = sUtf8 & Chr(195) & Chr(160)
                        Case 232
                            sUtf8 = sUtf8 & Chr(195) & Chr(168)
                        Case 236
                            sUtf8 = sUtf8 & Chr(195) & Chr(172)
                        Case 242
                            sUtf8 = sUtf8 & Chr(195) & Chr(178)
                        Case 249
                            sUtf8 = sUtf8 & Chr(195) & Chr(185)
                        Case 192
                            sUtf8 = sUtf8 & Chr(195) & Chr(128)
                        Case 200
                            sUtf8 = sUtf8 & Chr(195) & Chr(136)
                        Case 204
                            sUtf8 = sUtf8 & Chr(195) & Chr(140)
                        Case 210
                            sUtf8 = sUtf8 & Chr(195) & Chr(146)
                        Case 217
                            sUtf8 = sUtf8 & Chr(195) & Chr(153)
                        Case 226
                            sUtf8 = sUtf8 & Chr(195) & Chr(162)
                        Case 234
                            sUtf8 = sUtf8 & Chr(195) & Chr(170)
                        Case 238
                            sUtf8 = sUtf8 & Chr(195) & Chr(174)
                        Case 244
                            sUtf8 = sUtf8 & Chr(195) & Chr(180)
                        Case 251
                            sUtf8 = sUtf8 & Chr(195) & Chr(187)
                        Case 194
                            sUtf8 = sUtf8 & Chr(195) & Chr(130)
                        Case 202
                            sUtf8 = sUtf8 & Chr(195) & Chr(138)
                        Case 206
                            sUtf8 = sUtf8 & Chr(195) & Chr(142)
                        Case 212
                            sUtf8 = sUtf8 & Chr(195) & Chr(148)
                        Case 219
                            sUtf8 = sUtf8 & Chr(195) & Chr(155)
                        Case 180
                            sUtf8 = sUtf8 & Chr(194) & Chr(180)
                        Case 227
                            sUtf8 = sUtf8 & Chr(195) & Chr(163)
                        Case 245
                            sUtf8 = sUtf8 & Chr(195) & Chr(181)
                        Case 195
                            sUtf8 = sUtf8 & Chr(195) & Chr(131)
                        Case 213
                            sUtf8 = sUtf8 & Chr(195) & Chr(149)
                        Case 154
                            sUtf8 = sUtf8 & Chr(197) & Chr(161) ' ^s
                        Case 159
                            sUtf8 = sUtf8 & Chr(197) & Chr(184) ' Y"
                        Case 221
                            sUtf8 = sUtf8 & Chr(195) & Chr(157) ' Y'
                        Case 253
                            sUtf8 = sUtf8 & Chr(195) & Chr(189) ' y'
                        Case 255
                            sUtf8 = sUtf8 & Chr(195) & Chr(191) ' y"
                        Case 136
                            sUtf8 = sUtf8 & Chr(203) & Chr(134) ' ^
                        Case 138
                            sUtf8 = sUtf8 & Chr(197) & Chr(160) ' ^S
                        Case Else
                            sUtf8 = sUtf8 & " "
                    End Select

                Else
                    sUtf8 = sUtf8 & Chr(cod)
                End If

            Next
        Catch ex As Exception
            ' On an exception, a message box is shown and the part converted so far is returned.
            ' An empty input returns "".
            MsgBox(ex.ToString)
        End Try

        ANSI_To_UTF8 = sUtf8

    End Function


    ''' <summary>
    ''' Copies the Asc code of the first nChar characters into arrBytes. The caller must size the
    ''' array to at least nChar. If nChar exceeds the string length, Mid returns "" and Asc throws.
    ''' </summary>
    Public Sub stringABytes(strOri As String, ByRef arrBytes() As Byte, nChar As Integer)

        Dim i As Integer
        Dim pos As Integer
        Dim cod As Integer

        For i = 1 To nChar
            pos = i
            cod = Asc(Mid(strOri, i, 1))
            arrBytes(pos - 1) = cod
        Next

    End Sub

    Public Function GetFileInString2(ByVal szfile As String) As String
        Dim str As String
        Dim bytes As Byte()
        Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8

        ' Read bytes.
        bytes = My.Computer.FileSystem.ReadAllBytes(szfile)

        ' Encoding.GetChars does not strip a byte order mark, so a leading mark stays as the first
        ' character of str.
        str = New String(enc.GetChars(bytes))

        ' A first byte of 239 is taken as the start of a UTF-8 mark. A message box is shown and
        ' the first decoded character is dropped. An empty file makes bytes(0) throw.
        If bytes(0) = 239 Then
            MsgBox("tiene BOM chars")
            str = Mid(str, 2)
        Else
            Dim a As String
            a = Chr(bytes(0))
        End If

        Dim por1 As String
        por1 = Mid(str, 1, 1)

        GetFileInString2 = str

    End Function

    ''' <summary>
    ''' Concatenates the lowercase hex of each ASCII byte without padding. Characters outside ASCII
    ''' become the byte for '?' first. "A" followed by a line feed gives "41a", not "410a".
    ''' </summary>
    Public Function convertHex(sInput As String)
        Dim sb As New StringBuilder
        Dim byteTmp() As Byte

        byteTmp = System.Text.Encoding.ASCII.GetBytes(sInput)

        For i As Integer = 0 To byteTmp.Length - 1
            sb.Append(byteTmp(i).ToString("x"))
        Next

        Return sb.ToString()
    End Function


    ''' <summary>
    ''' Produces "XXH-" per character, so "AB" gives "41H-42H-". Data is ByRef and is consumed one
    ''' character at a time, leaving the caller's variable empty.
    ''' </summary>
    Public Function StrToHex(ByRef Data As String) As String

        Dim S As String = ""
        Dim Converted As String

        StrToHex = ""

        While Data.Length > 0

            Converted = Hex(Asc(Data.Substring(0, 1).ToString()))
            Data = Data.Substring(1, Data.Length - 1)

            S = S & Converted & "H-"

        End While

        Return S

    End Function

    ''' <summary>
    ''' Stores a file's text in Envios_Ficheros under a new id built from the local clock and the
    ''' machine number. It returns that id, or "" on any failure. sMensaje is always reset to "".
    ''' </summary>
    Function SalvarFicheroAEnviar(ByVal idMaquina As String, szFile As String, ByRef sMensaje As String) As String

        Dim sql As String
        Dim odbcAdapter1 As Odbc.OdbcDataAdapter
        Dim odbcCommandBuilder As Odbc.OdbcCommandBuilder
        Dim odbcDataSet As DataSet
        Dim odbcDataRow As DataRow

        SalvarFicheroAEnviar = ""

        Try

            sMensaje = ""

            Dim file1 As String

            file1 = szFile

            Dim sContenido As String

            sContenido = GetFileInString2(file1)

            Dim por1 As String

            por1 = ""

            Dim aa As String
            Dim mm As String
            Dim dd As String
            Dim hh24 As String
            Dim mi As String
            Dim ss As String
            Dim mss As String
            Dim idFichero As String
            Dim idFicheroEnviado As String
            Dim Fecha As String


            ' Each part is read from the clock with zero padding, so the id's date and time part
            ' is always 17 digits: yyyymmddhhmmssfff.
            aa = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
            mm = String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
            dd = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
            idFichero = aa & mm & dd

            hh24 = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
            mi = String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
            ss = String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            mss = String.Format("{0:000}", My.Computer.Clock.LocalTime.Millisecond)

            idFichero = idFichero & hh24 & mi & ss & mss

            ' A non-numeric machine value becomes 0. The "{0:000}" format below pads to at least
            ' three digits, so "7" becomes "007" and the full id is 20 characters.
            If Not IsNumeric(idMaquina) Then
                idMaquina = 0
            End If

            idMaquina = String.Format("{0:000}", CInt(idMaquina))

            idFicheroEnviado = idFichero & idMaquina

            Fecha = aa & "-" & mm & "-" & dd & "T" & hh24 & ":" & mi & ":" & ss

            ' This SELECT looks up the new id. Its real purpose is to give the DataSet the table's
            ' columns, so a row can be built and inserted.
            sql = "SELECT *  FROM Envios_Ficheros WHERE idFicheroEnviado = '" & Trim(idFicheroEnviado) & "'"
            Try
                odbcAdapter1 = New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                ' The command builder creates the INSERT that odbcAdapter1.Update uses, based on
                ' the SELECT above.
                odbcCommandBuilder = New Odbc.OdbcCommandBuilder(odbcAdapter1)

                odbcDataSet = New DataSet()
                odbcAdapter1.Fill(odbcDataSet)

            Catch ex As Exception
                WriteLog(ex.ToString)
                Exit Function
            End Try

            odbcDataRow = odbcDataSet.Tables(0).NewRow()

            odbcDataRow("idFicheroEnviado") = idFicheroEnviado

            odbcDataRow("FicheroEnviado") = sContenido

            Try
                ' Shows the .NET type the FicheroEnviado column uses for the assigned text.
                MsgBox("tipo: " & odbcDataRow("FicheroEnviado").GetType().ToString())
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            odbcDataSet.Tables(0).Rows.Add(odbcDataRow)

            Try
                ' Update sends the added row as an INSERT. A failure is logged and "" is returned.
                odbcAdapter1.Update(odbcDataSet)
            Catch ex As Exception
                WriteLog(ex.ToString)
                Exit Function
            End Try

            odbcAdapter1 = Nothing
            odbcDataSet = Nothing

            SalvarFicheroAEnviar = idFicheroEnviado

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Sets abrJugador for every player in a competition's JugadoresTemporadas to "initial. rest of
    ''' name". "Aaa Bbb Ccc" becomes "A. Bbb Ccc", and a one-word name "Aaa" becomes "A. ".
    ''' </summary>
    Public Function NombreCortoCiclistas(ByVal idCompe As Integer)

        Dim abrJugador As String
        Dim sql As String
        Dim odbcCommand1 As Odbc.OdbcCommand
        Dim i As Integer
        Dim j As Integer
        Dim arrNombre() As String
        Dim dt As DataTable

        sql = "SELECT  JUT.idJugador, JUG.nbJugador FROM JugadoresTemporadas JUT, Jugadores JUG WHERE JUT.idCompe = " & Trim(CStr(idCompe))
        sql = sql & " AND JUT.idJugador = JUG.idJugador"

        Try
            Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            dt = New DataTable
            odbcAdapter1.Fill(dt)
            odbcAdapter1.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString)
            Exit Function
        End Try

        For i = 0 To dt.Rows.Count - 1
            ' Split on single spaces keeps empty entries. A double space inside the rest of the
            ' name therefore stays as a double space after the final Trim.
            arrNombre = Split(Trim(dt.Rows(i)("nbJugador")), " ")
            abrJugador = ""
            For j = 1 To UBound(arrNombre)

                abrJugador = abrJugador & arrNombre(j) & " "

            Next
            abrJugador = Mid(arrNombre(0), 1, 1) & ". " & Trim(abrJugador)

            ' idJugador is concatenated into the SQL, while the abbreviation is bound as the
            ' single "?" parameter. Failures are logged per player and the loop goes on.
            sql = "UPDATE Jugadores SET abrJugador = ?" & " " & " WHERE idJugador = " & Trim(dt.Rows(i)("idJugador"))
            Try
                odbcCommand1 = New Odbc.OdbcCommand(sql, odbcMySQL)
                odbcCommand1.Parameters.AddWithValue("@abrJugador", abrJugador)
                Try
                    odbcCommand1.ExecuteNonQuery()
                Catch ex As Exception
                    WriteLog(", " & ex.ToString)
                End Try
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

        Next

    End Function

    ''' <summary>
    ''' Finds the competitions of a sport that have calendar rows whose FechaUTC matches a fixed
    ''' text pattern. It then recomputes FechaUTC for all rows of each competition.
    ''' </summary>
    Public Sub arreglarFechaUTC(ByVal idDeporte As Integer, ByVal Temporada As Integer)

        Dim sql As String
        Dim dt As DataTable
        Dim i As Integer

        ' A Temporada below 2000 selects every season below 2000. Any other value selects that one
        ' season only.
        If Temporada < 2000 Then

            sql = "SELECT DISTINCT CAL.idCompe FROM Calendario CAL, Competiciones COM "

            sql = sql & " WHERE CAL.FechaUTC LIKE '%2023-09-13T11:00%'"
            sql = sql & " AND COM.idDeporte = " & Trim(CStr(idDeporte)) & " AND COM.Temporada < 2000"
            sql = sql & " AND COM.idCompe = CAL.idCompe"

        Else

            sql = "SELECT DISTINCT CAL.idCompe FROM Calendario CAL, Competiciones COM "

            sql = sql & " WHERE CAL.FechaUTC LIKE '%2023-09-13T11:00%'"
            sql = sql & " AND COM.idDeporte = " & Trim(CStr(idDeporte)) & " AND COM.Temporada = " & Trim(CStr(Temporada))
            sql = sql & " AND COM.idCompe = CAL.idCompe"

        End If

        dt = New DataTable

        Try
            Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter1.Fill(dt)
            odbcAdapter1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        WriteLog("-- Nº de competiciones: " & Trim(dt.Rows.Count))

        For i = 0 To dt.Rows.Count - 1

            WriteLog("<-- Comienza Competicion : " & Trim(i + 1) & "/" & Trim(dt.Rows.Count) & "  idCompe = " & Trim(dt.Rows(i)("idCompe")))

            ' -99 tells PonerFechaUTC to process every calendar row of the competition, not a
            ' single idCal.
            PonerFechaUTC(dt.Rows(i)("idCompe"), -99)

            WriteLog("--> Fin Competicion : " & Trim(dt.Rows(i)("idCompe")))

        Next

    End Sub

    ''' <summary>
    ''' Recomputes FechaUTC from Fecha and Hora and clears DesUTC. It works on one calendar row, or
    ''' on all rows of the competition when idCal is -99.
    ''' </summary>
    Public Sub PonerFechaUTC(ByVal idCompe As Integer, ByVal idCal As Integer)

        Dim FechaUTC As String
        Dim sql As String
        Dim odbcCommand1 As Odbc.OdbcCommand
        Dim dt As DataTable
        Dim i As Integer
        Dim DesUTC As String = ""

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe   = " & Trim(CStr(idCompe))

        If idCal <> -99 Then
            sql = sql & " AND idCal = " & Trim(CStr(idCal))
        End If


        dt = New DataTable
        Try
            Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter1.Fill(dt)
            odbcAdapter1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1

            ' Rows with a blank Fecha are left unchanged.
            If Trim(dt.Rows(i)("Fecha")) <> "" Then

                FechaUTC = PonerFechaHoraUTC(dt.Rows(i)("Fecha"), dt.Rows(i)("Hora"))
                DesUTC = ""

                sql = "UPDATE Calendario SET FechaUTC = ?, DesUTC = ?"
                sql = sql & " WHERE  idCompe = " & Trim(CStr(idCompe))

                ' In the all-rows case, each update is limited to the current row's own idCal.
                If idCal <> -99 Then
                    sql = sql & " AND idCal = " & Trim(CStr(idCal))
                Else
                    sql = sql & " AND idCal = " & Trim(CStr(dt.Rows(i)("idCal")))
                End If

                odbcCommand1 = New Odbc.OdbcCommand(sql, odbcMySQL)
                odbcCommand1.Parameters.AddWithValue("@FechaUTC", If(FechaUTC, ""))
                odbcCommand1.Parameters.AddWithValue("@DesUTC", DesUTC)
                ' If an update fails, the error is logged and shown, and then End stops the whole
                ' application. The remaining rows are not processed.
                Try
                    odbcCommand1.ExecuteNonQuery()
                Catch ex As Exception
                    WriteLog(ex.ToString & "")
                    MsgBox(ex.ToString)
                    End
                End Try

            End If

        Next

        dt = Nothing

    End Sub

    ''' <summary>
    ''' Returns the stadium's idZonaHoraria. It returns -1 when the stadium is missing, the value is
    ''' NULL, or the query fails.
    ''' </summary>
    Public Function GetZonaHorariaEstadio(iEstadio As Integer) As Integer

        Dim sql As String
        Dim dt As DataTable

        GetZonaHorariaEstadio = -1

        sql = "SELECT idZonaHoraria FROM Estadios WHERE idEstadio = " & Trim(CStr(iEstadio))

        dt = New DataTable
        Try
            Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter1.Fill(dt)
            odbcAdapter1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt.Rows.Count > 0 Then
            If Not IsDBNull(dt.Rows(0)("idZonaHoraria")) Then

                GetZonaHorariaEstadio = dt.Rows(0)("idZonaHoraria")

            Else

                GetZonaHorariaEstadio = -1

            End If
        Else

            GetZonaHorariaEstadio = -1

        End If

        dt = Nothing

    End Function

    ''' <summary>
    ''' Picks the UTCVerano or UTCInvierno text for a time zone on a given "yyyymmdd" date. It reads
    ''' TimeZones through the connection passed in, not odbcMySQL.
    ''' </summary>
    Public Function GetDesplazamientoUTCDeZHMySql(ByVal odbcMySQLtmp As Odbc.OdbcConnection, idZonaHoraria As Integer, FechaPartido As String) As String

        Dim sql As String
        Dim dt As DataTable
        Dim DomingoVerano As Integer
        Dim DomingoInvierno As Integer
        Dim MesVerano As Integer
        Dim MesInvierno As Integer
        Dim iYear As Integer
        Dim Fecha As String
        Dim DiaActual As Integer
        Dim DiaActualVerano As Integer
        Dim DiaActualInvierno As Integer
        Dim FechaDomingoVerano As String
        Dim FechaDomingoInvierno As String
        Dim sIsLeft As Boolean = False

        GetDesplazamientoUTCDeZHMySql = ""

        ' A blank date returns "" before any query is run.
        If Trim(FechaPartido) = "" Then
            GetDesplazamientoUTCDeZHMySql = ""
            Exit Function
        End If

        ' Rebuilt as "dd/mm/yyyy" for DateDiff, which parses the text using the current culture.
        Fecha = Mid(FechaPartido, 7, 2) & "/" & Mid(FechaPartido, 5, 2) & "/" & Mid(FechaPartido, 1, 4)

        Try
            sql = "SELECT MesVerano, MesInvierno, DomingoVerano, DomingoInvierno, UTCVerano, UTCInvierno FROM TimeZones"
            sql = sql & " WHERE idZona = " & Trim(CStr(idZonaHoraria))

            dt = New DataTable
            Try
                Dim odbcAdapter1 As New Odbc.OdbcDataAdapter(sql, odbcMySQLtmp)
                odbcAdapter1.Fill(dt)
                odbcAdapter1.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Function
            End Try

            If dt.Rows.Count > 0 Then

                ' When the summer month comes later in the year than the winter month, the summer
                ' period wraps past the year end. The test below then uses Or instead of And.
                If dt.Rows(0)("MesVerano") > dt.Rows(0)("MesInvierno") Then
                    sIsLeft = True
                End If

                MesVerano = dt.Rows(0)("MesVerano")
                DomingoVerano = dt.Rows(0)("DomingoVerano")
                iYear = CInt(Mid(FechaPartido, 1, 4))

                ' GetFechaDomingo gives the date of the chosen Sunday of each switch month for the
                ' match's year.
                FechaDomingoVerano = GetFechaDomingo(iYear, MesVerano, DomingoVerano)

                MesInvierno = dt.Rows(0)("MesInvierno")
                DomingoInvierno = dt.Rows(0)("DomingoInvierno")

                FechaDomingoInvierno = GetFechaDomingo(iYear, MesInvierno, DomingoInvierno)

                ' Day-of-year numbers, counted from 1. In the non-wrapping case, summer switch on
                ' day 90 and winter switch on day 300 mean day 100 gets UTCVerano and day 300 gets
                ' UTCInvierno.
                DiaActual = DateDiff("d", "01/01/" & String.Format("{0:0000}", iYear), Fecha) + 1
                DiaActualVerano = DateDiff("d", "01/01/" & String.Format("{0:0000}", iYear), FechaDomingoVerano) + 1
                DiaActualInvierno = DateDiff("d", "01/01/" & String.Format("{0:0000}", iYear), FechaDomingoInvierno) + 1

                If Not sIsLeft Then
                    If DiaActual >= DiaActualVerano And DiaActual < DiaActualInvierno Then
                        GetDesplazamientoUTCDeZHMySql = Trim(dt.Rows(0)("UTCVerano"))
                    Else
                        GetDesplazamientoUTCDeZHMySql = Trim(dt.Rows(0)("UTCInvierno"))
                    End If
                Else
                    ' Wrapping case: days from the summer switch to the year end, and days before
                    ' the winter switch, use UTCVerano.
                    If DiaActual >= DiaActualVerano Or DiaActual < DiaActualInvierno Then
                        GetDesplazamientoUTCDeZHMySql = Trim(dt.Rows(0)("UTCVerano"))
                    Else
                        GetDesplazamientoUTCDeZHMySql = Trim(dt.Rows(0)("UTCInvierno"))
                    End If
                End If

            Else
                ' An unknown zone, and any exception below, return "".
                GetDesplazamientoUTCDeZHMySql = ""
            End If

            dt = Nothing

        Catch ex As Exception
            GetDesplazamientoUTCDeZHMySql = ""
        End Try

    End Function


    ''' <summary>
    ''' Returns, as a culture-formatted string, the date of the iDom-th Sunday of the month. When
    ''' iDom is 99, it returns the last Sunday of the month. Weekday returns 1 for Sunday under the
    ''' default first day of week.
    ''' </summary>
    Function GetFechaDomingo(iYear As Object, iMes As Object, iDom As Object) As String

        Dim dia As Integer
        Dim cont As Integer
        Dim Fecha As String
        Dim DS As Integer

        If iDom = 99 Then

            dia = 1
            ' Day 0 of the next month is the last day of iMes. The loop steps back one day at a
            ' time until it reaches a Sunday.
            Fecha = DateSerial(CInt(iYear), iMes + 1, 1 - dia)
            DS = Weekday(Fecha)

            Do Until DS = 1

                dia = dia + 1

                Fecha = DateSerial(CInt(iYear), iMes + 1, 1 - dia)

                DS = Weekday(Fecha)

            Loop

        Else

            dia = 0
            cont = 0

            Fecha = DateSerial(CInt(iYear), iMes, 1 + dia)

            ' Walks forward from the 1st, counting Sundays. If the 1st is a Friday and iDom is 2,
            ' the Sundays are the 3rd and 10th, so the result is the 10th. With iDom 0 the result
            ' is the 1st.
            Do While cont < iDom

                DS = Weekday(Fecha)

                If DS = 1 Then
                    cont = cont + 1
                End If

                dia = dia + 1

                ' The date advances only while more Sundays are needed, so Fecha stays on the
                ' Sunday that reached the count. A count past the month's Sundays rolls into the
                ' next month.
                If cont < iDom Then
                    Fecha = DateSerial(CInt(iYear), iMes, 1 + dia)
                End If

            Loop

        End If

        GetFechaDomingo = Fecha

    End Function

End Module
