' Reads and writes palmarès and trajectory records through ADODB recordsets opened on the bdMySQL
' connection, and each method opens and closes its own recordsets. Small lookup functions turn ids
' into trimmed names and return an empty string when no row matches. To award titles,
' PonerTituloPlantillaEquipo finds idCompe in CompeticionesUID_Detalle for a competition and
' season, reads that team's squad from JugadoresTemporadas, and calls PonerTituloJugador for each
' player, which updates or inserts a Palmares_Jugadores row. ContarEquiposACompletar logs each
' team, competition and season found in player palmarès that has no team statistics row.
Imports ADODB

Module MdlTrayectoria
    Public Function CheckIfPalmaresCompleto(ByVal idTipoProtagonista As Integer, ByVal idProtagonista As Integer) As Boolean
        Dim R As Recordset
        Dim sql As String
        Dim res As Boolean = False

        ' Ids are turned into text with Trim and joined into the SQL, e.g. idProtagonista 15 and
        ' idTipoProtagonista 3 give "... WHERE idProtagonista = 15 AND idTipoProtagonista = 3".
        sql = "SELECT FechaActualizacionPalmares FROM Palmares_Actualizaciones WHERE idProtagonista = " & Trim(idProtagonista)
        sql = sql & " AND idTipoProtagonista = " & Trim(idTipoProtagonista)
        R = New Recordset
        R.Open(sql, bdMySQL)
        ' res stays False when no row exists, so True means only that a row exists and its update
        ' date trims to something non-empty.
        If R.EOF = False Then
            If Trim(R.Fields("FechaActualizacionPalmares").Value) = "" Then
                res = False
            Else
                res = True
            End If
        End If
        R.Close()
        R = Nothing

        CheckIfPalmaresCompleto = res
    End Function

    Public Function GetNewIDHis() As Integer
        Dim R As Recordset
        Dim sql As String

        ' The descending order puts the highest id in the first row, so the next id is that value
        ' plus one (highest 41 gives 42), or 1 when the table is empty.
        sql = "SELECT IdTrayectoria FROM Trayectoria ORDER BY IdTrayectoria DESC"
        R = New Recordset
        R.Open(sql, bdMySQL)
        If R.EOF = False Then
            GetNewIDHis = R.Fields("idTrayectoria").Value + 1
        Else
            GetNewIDHis = 1
        End If
        R.Close()
        R = Nothing
    End Function


    ''' <summary>
    ''' Returns the trimmed Tipo of the first matching row, or "" when none matches, so a missing
    ''' row and a blank name look the same to callers.
    ''' </summary>
    Public Function GetTipoEquipo(ByVal idTipo As Short) As String
        Dim R As Recordset
        Dim sql As String

        sql = "SELECT Tipo FROM TipoEquipo WHERE idTipo = " & Trim(idTipo)
        R = New Recordset
        R.Open(sql, bdMySQL)
        If R.EOF = False Then
            GetTipoEquipo = Trim(R.Fields("Tipo").Value)
        Else
            GetTipoEquipo = ""
        End If
        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' Same pattern as GetTipoEquipo: trimmed nbDivision, or "" when no division row has this id.
    ''' </summary>
    Public Function GetDivision(ByVal idDivision As Short) As String
        Dim R As Recordset
        Dim sql As String

        sql = "SELECT nbDivision FROM Palmares_Divisiones WHERE idDivision= " & Trim(idDivision)
        R = New Recordset
        R.Open(sql, bdMySQL)
        If R.EOF = False Then
            GetDivision = Trim(R.Fields("nbDivision").Value)
        Else
            GetDivision = ""
        End If
        R.Close()
        R = Nothing
    End Function

    ''' <summary>
    ''' Same pattern: trimmed nbCampeonato for the given idTipoCampeonato, or "".
    ''' </summary>
    Public Function GetCompeticion(ByVal idTipo As Short) As String
        Dim R As Recordset
        Dim sql As String

        sql = "SELECT nbCampeonato FROM Palmares_TipoCampeonato WHERE idTipoCampeonato = " & Trim(idTipo)
        R = New Recordset
        R.Open(sql, bdMySQL)
        If R.EOF = False Then
            GetCompeticion = Trim(R.Fields("nbCampeonato").Value)
        Else
            GetCompeticion = ""
        End If
        R.Close()
        R = Nothing
    End Function

    Public Sub EliminarTrayectoria(ByVal lidTrSel As Integer)
        Dim R As Recordset
        Dim sql As String

        sql = "SELECT * FROM Trayectoria  WHERE idTrayectoria = " & Trim(lidTrSel)
        R = New Recordset
        ' A dynamic cursor with optimistic locking makes the recordset updatable, which Delete
        ' needs, since ADO opens read-only by default. If no row matches, nothing is removed.
        R.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If R.EOF = False Then
            R.Delete()
        End If
        R.Close()
        R = Nothing
    End Sub

    Public Sub ContarEquiposACompletar()
        Dim tot As Integer
        Dim R As Recordset
        Dim R1 As Recordset
        Dim sql As String
        Dim nbCompe As String
        Dim nbEquipo As String

        ' Each distinct team, competition and season with positive ids and year is checked below
        ' against Palmares_Estadisticas_Equipos using the same three values.
        sql = "SELECT DISTINCT idEquipo, idCompeUnico, Year FROM Palmares_Jugadores WHERE idCompeUnico > 0 AND Year > 0"
        R1 = New Recordset
        R1.Open(sql, bdMySQL)
        tot = 0
        Do While R1.EOF = False
            sql = "SELECT idEquipo, idCompeUnico, Year  FROM Palmares_Estadisticas_Equipos"
            sql = sql & " WHERE idCompeUnico = " & Trim(R1.Fields("idCompeUnico").Value)
            sql = sql & " AND idEquipo = " & Trim(R1.Fields("idEquipo").Value)
            sql = sql & " AND Year = " & Trim(R1.Fields("Year").Value)
            R = New Recordset
            R.Open(sql, bdMySQL)
            ' No statistics row exists for this combination. GetNbCompe and GetNbEquipo return ""
            ' for unknown ids, so the log line can show blank names.
            If R.EOF = True Then
                nbCompe = GetNbCompe(R1.Fields("idCompeUnico").Value)
                nbEquipo = GetNbEquipo(R1.Fields("idEquipo").Value)
                WriteLog("Competicion = " & nbCompe & ", Equipo = " & nbEquipo & ", Temporada = " & Trim(R1.Fields("Year").Value))
                tot = tot + 1
            End If
            R.Close()
            R = Nothing
            R1.MoveNext()
        Loop
        R1.Close()
        R1 = Nothing
        ' The count of missing combinations is logged once the loop ends, e.g. three gaps give
        ' "Total = 3".
        WriteLog("Total = " & Trim(tot))
    End Sub
    ''' <summary>
    ''' Trimmed nbCompe from CompeticionesUID for this idCompeUnico, or "" when none matches.
    ''' </summary>
    Public Function GetNbCompe(ByVal idCompe As Integer) As String
        Dim R As Recordset
        Dim sql As String

        sql = "SELECT nbCompe FROM CompeticionesUID WHERE idCompeUnico = " & Trim(idCompe)
        R = New Recordset
        R.Open(sql, bdMySQL)
        If R.EOF = False Then
            GetNbCompe = Trim(R.Fields("nbCompe").Value)
        Else
            GetNbCompe = ""
        End If
        R.Close()
        R = Nothing
    End Function
    ''' <summary>
    ''' Trimmed nbEquipo from Equipos for this idEquipo, or "" when none matches.
    ''' </summary>
    Public Function GetNbEquipo(ByVal idEquipo As Integer) As String
        Dim R As Recordset
        Dim sql As String

        sql = "SELECT nbEquipo FROM Equipos WHERE idEquipo = " & Trim(idEquipo)
        R = New Recordset
        R.Open(sql, bdMySQL)
        If R.EOF = False Then
            GetNbEquipo = Trim(R.Fields("nbEquipo").Value)
        Else
            GetNbEquipo = ""
        End If
        R.Close()
        R = Nothing
    End Function


    ''' <summary>
    ''' Looks up the player's row by year, team, player, competition and idTipoProtagonista 6. The
    ''' insert below uses the same 6, so a second call finds the row the first call created instead
    ''' of adding another.
    ''' </summary>
    Public Sub PonerTituloJugador(ByVal idJugador As Integer, ByVal idCompeUnico As Integer, ByVal Year As Integer, ByVal idEquipo As Integer, ByVal idTitulo As Short)
        sql = "SELECT * FROM Palmares_Jugadores"
        sql = sql & " WHERE Year = " & Trim(Year)
        sql = sql & "   AND idEquipo = " & Trim(idEquipo)
        sql = sql & "   AND idProtagonista = " & Trim(idJugador)
        sql = sql & "   AND idTipoProtagonista = 6"
        sql = sql & "   AND idCompeUnico = " & Trim(idCompeUnico)
        Dim R As New Recordset
        ' An updatable cursor is needed here because both branches write fields and then call
        ' Update.
        R.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If R.EOF = False Then
            ' On an existing row only the title and usrModif change, and every other field keeps
            ' its value.
            R.Fields("idTitulo").Value = idTitulo
            R.Fields("usrModif").Value = UsrModif
        Else
            ' A new row starts with empty text fields, -1 in the three Elvitra link fields, and 0
            ' in every count field.
            R.AddNew()
            R.Fields("idCompeUnico").Value = idCompeUnico
            R.Fields("idEquipo").Value = idEquipo
            R.Fields("Year").Value = Year
            R.Fields("idProtagonista").Value = idJugador
            R.Fields("idTipoProtagonista").Value = 6
            R.Fields("Pais").Value = ""
            R.Fields("idTitulo").Value = idTitulo
            R.Fields("ExtraInfo").Value = ""
            R.Fields("idTitulo").Value = idTitulo
            R.Fields("idEquipoElvitra").Value = -1
            R.Fields("idProtagonistaElvitra").Value = -1
            R.Fields("idCompeElvitra").Value = -1
            R.Fields("NPJ").Value = 0
            R.Fields("NGF").Value = 0
            R.Fields("NGC").Value = 0
            R.Fields("NTA").Value = 0
            R.Fields("NTR").Value = 0
            R.Fields("NMJ").Value = 0
            R.Fields("NMT").Value = 0
            R.Fields("NMS").Value = 0
            R.Fields("NAG").Value = 0
            R.Fields("NRT").Value = 0
            R.Fields("NRP").Value = 0
            R.Fields("NTP").Value = 0
            R.Fields("NPB").Value = 0
            R.Fields("NDE").Value = 0
            R.Fields("NIN").Value = 0
            R.Fields("NPA").Value = 0
            R.Fields("NFC").Value = 0
            R.Fields("NFF").Value = 0
            R.Fields("NPC").Value = 0
            R.Fields("NPF").Value = 0
            R.Fields("NVC").Value = 0
            R.Fields("NVE").Value = 0
            R.Fields("NPT").Value = 0
            R.Fields("usrModif").Value = UsrModif
        End If

        ' Update saves whichever branch ran, the edit or the new row.
        R.Update()
        R.Close()
        R = Nothing
    End Sub
    ''' <summary>
    ''' Returns idCompe from the first CompeticionesUID_Detalle row for this competition and season.
    ''' A result of 0 means no row matched.
    ''' </summary>
    Public Function CheckIfPlantillaPuedeSerDefinida(ByVal idCompeUnico As Integer, ByVal Year As Integer, ByVal idEquipo As Integer) As Integer
        Dim idCompe As Integer
        idCompe = 0
        sql = "SELECT idCompe FROM CompeticionesUID_Detalle"
        sql = sql & " WHERE idCompeUnico = " & Trim(idCompeUnico)
        sql = sql & "   AND Temporada = " & Trim(Year)
        Dim R As New Recordset
        R.Open(sql, bdMySQL)
        If R.EOF = False Then
            idCompe = R.Fields("idCompe").Value
        Else
            idCompe = 0
        End If
        R.Close()
        R = Nothing
        CheckIfPlantillaPuedeSerDefinida = idCompe
    End Function
    Public Sub PonerTituloPlantillaEquipo(ByVal idCompeUnico As Integer, ByVal Year As Integer, ByVal idEquipo As Integer, ByVal idTitulo As Short)
        Dim idCompe As Integer
        ' This is the same lookup as CheckIfPlantillaPuedeSerDefinida. The squad can only be read
        ' once idCompe is known.
        sql = "SELECT idCompe FROM CompeticionesUID_Detalle"
        sql = sql & " WHERE idCompeUnico = " & Trim(idCompeUnico)
        sql = sql & "   AND Temporada = " & Trim(Year)
        Dim R As New Recordset
        R.Open(sql, bdMySQL)
        If R.EOF = False Then
            idCompe = R.Fields("idCompe").Value
            ' The detail recordset is closed before R is reused for the squad query.
            R.Close()
            R = Nothing
            sql = "SELECT idJugador FROM JugadoresTemporadas WHERE idCompe = " & Trim(idCompe) & " AND idEquipo = " & Trim(idEquipo)
            R = New Recordset
            R.Open(sql, bdMySQL)
            Do While R.EOF = False
                ' Each player listed for this idCompe and team gets the title under the
                ' idCompeUnico and Year passed in.
                PonerTituloJugador(R.Fields("idJugador").Value, idCompeUnico, Year, idEquipo, idTitulo)
                R.MoveNext()
            Loop
            R.Close()
            R = Nothing
        Else
            ' Without a detail row, a critical message box is shown and no player rows are
            ' written.
            MsgBox("ERROR, NO SE PUEDE AÑADIR TITULO A JUGADORES DE LA PLANTILLA PORQUE LA COMPETICION NO ESTA DEFINIDA EN ConpeticionesUID_Detalle. DATOS: idCompeUnico " & Trim(idCompeUnico) & ",  Temporada = " & Trim(Year), vbCritical, "Atención")
            R.Close()
            R = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The detail lookup is skipped because the caller supplies idCompe. The squad is read from
    ''' that competition, but the rows are written under the idCompeUnico and Year given, so one
    ''' competition's squad can receive a title recorded for another.
    ''' </summary>
    Public Sub PonerTituloPlantillaEquipoDeOtraCompe(ByVal idCompe As Integer, ByVal idCompeUnico As Integer, ByVal Year As Integer, ByVal idEquipo As Integer, ByVal idTitulo As Short)
        sql = "SELECT idJugador FROM JugadoresTemporadas WHERE idCompe = " & Trim(idCompe) & " AND idEquipo = " & Trim(idEquipo)
        Dim R As New Recordset
        R.Open(sql, bdMySQL)
        Do While R.EOF = False
            PonerTituloJugador(R.Fields("idJugador").Value, idCompeUnico, Year, idEquipo, idTitulo)
            R.MoveNext()
        Loop
        R.Close()
        R = Nothing
    End Sub

End Module
