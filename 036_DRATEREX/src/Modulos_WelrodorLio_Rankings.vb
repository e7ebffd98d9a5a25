''' <summary>
''' Fills ranking text frames in the active document of appRef with data from the statistics
''' database bdEst, and can blank them again. Each ranking sub opens an ADODB recordset sorted in
''' descending order by one statistic and reads only the first three or five rows. For each row it
''' appends one value plus a Chr(13) line break to each T_DATOS entry, so every entry ends up as a
''' multi-line column. Those strings are copied into consecutive T_GRA slots as sCambio. Then, for
''' each slot, the text frame whose name matches that slot's sBuscar (ignoring case and outer
''' spaces) receives the text. Across their cases the subs write slots 41 to 79, the same range
''' WelrodorLio_Borrar_Rankings empties, and every call overwrites the shared sql and T_DATOS.
''' </summary>
Module Modulos_WelrodorLio_Rankings

    ''' <summary>
    ''' Builds the top-three player goal table: one column of names with the team abbreviation, then
    ''' NGolesAFavor and the five other goal fields in the order of T_DATOS(1) to T_DATOS(6),
    ''' written to slots 41 to 47.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Ranking_Goles()

        Dim rs As ADODB.Recordset
        Dim [alias] As strEqu
        Dim i As Integer
        Dim ii As Integer
        Dim index As Short
        Dim a As Object

        '        TEXTO     CODIGO
        'GOLES A FAVOR     5
        'PENALTY           6
        'PIE DERECHO       7
        'PIE IZQUIERDO     8
        'CABEZA            9
        'FALTA DIRECTA     10

        sql = "SELECT * FROM Jugadores"
        ' Descending order puts the leader on the first line; the query gives no tie-break, so
        ' players with equal totals may come back in any order.
        sql = sql & " ORDER BY NGolesAFavor DESC"

        rs = New ADODB.Recordset
        rs.Open(sql, bdEst)

        ' ii is one more than the rows already taken; after the third row it becomes 4 and the
        ' loop exits before MoveNext, so at most three rows are read. A table with fewer rows ends
        ' the loop on EOF instead and leaves shorter columns.
        ii = 1
        ' Called with 6, the highest T_DATOS index this sub writes. The loop only appends, so
        ' whatever each entry holds at this point becomes the start of its column.
        Call Redimensionar_Array_Datos(6)
        While rs.EOF = False
            [alias] = Sacar_Alias_Equipo(1, CInt(Trim(rs.Fields("CodigoEquipo").Value)))
            ' Each line reads as the player name, a space and the team abbreviation in
            ' parentheses, then Chr(13), so line n of this column sits beside line n of every
            ' number column.
            T_DATOS(0) = T_DATOS(0) & Trim(rs.Fields("NombreJugador").Value) & " (" & [alias].abrEqu & ")" & Chr(13)
            T_DATOS(1) = T_DATOS(1) & Trim(rs.Fields("NGolesAFavor").Value) & Chr(13)
            T_DATOS(2) = T_DATOS(2) & Trim(rs.Fields("NGolesPenalty").Value) & Chr(13)
            T_DATOS(3) = T_DATOS(3) & Trim(rs.Fields("NGolesPieDerecho").Value) & Chr(13)
            T_DATOS(4) = T_DATOS(4) & Trim(rs.Fields("NGolesPieIzquierdo").Value) & Chr(13)
            T_DATOS(5) = T_DATOS(5) & Trim(rs.Fields("NGolesCabeza").Value) & Chr(13)
            T_DATOS(6) = T_DATOS(6) & Trim(rs.Fields("NGolesFaltaDirecta").Value) & Chr(13)
            ii = ii + 1
            If ii > 3 Then Exit While
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        ' T_DATOS(0) to T_DATOS(6) map one to one onto T_GRA(41) to T_GRA(47); the search loop
        ' below must cover the same range.
        index = 41
        For i = 0 To 6
            T_GRA(index).sCambio = T_DATOS(i)
            index = index + 1
        Next i

        For index = 41 To 47
            ' Scans every text frame and writes to the first one whose name equals sBuscar,
            ' ignoring case and surrounding spaces. If no frame matches, the slot's text is not
            ' shown anywhere.
            For Each a In appRef.ActiveDocument.TextFrames
                If Trim(UCase(a.Name)) = Trim(UCase(T_GRA(index).sBuscar)) Then
                    a.Contents = T_GRA(index).sCambio
                    Exit For
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Produces two three-row rankings in turn: teams by NRematesAFavor into slots 48 and 49, then
    ''' players by NRemates into slots 50 and 51.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Ranking_Remates()

        Dim rs As ADODB.Recordset
        Dim [alias] As strEqu
        Dim i As Integer
        Dim ii As Integer
        Dim index As Short
        Dim a As Object
        Dim b As Object

        '        TEXTO                CODIGO
        'REMATES A FAVOR               11
        'REMATES A FAVOR DE PORTERIA   12

        sql = "SELECT CodigoEquipo, NRematesAFavor, NRematesAFavorPorteria FROM Equipos"
        sql = sql & " ORDER BY NRematesAFavor DESC"

        rs = New ADODB.Recordset
        rs.Open(sql, bdEst)

        ii = 1
        Call Redimensionar_Array_Datos(2)
        While rs.EOF = False
            [alias] = Sacar_Alias_Equipo(1, CInt(Trim(rs.Fields("CodigoEquipo").Value)))
            ' Team rows show nbAli from the alias record, while player rows elsewhere use the
            ' shorter abrEqu.
            T_DATOS(0) = T_DATOS(0) & Trim([alias].nbAli) & Chr(13)
            ' Shows on-target shots over all shots; for example, NRematesAFavorPorteria 4 and
            ' NRematesAFavor 10 give 4/10.
            T_DATOS(1) = T_DATOS(1) & Trim(rs.Fields("NRematesAFavorPorteria").Value) & "/" & Trim(rs.Fields("NRematesAFavor").Value) & Chr(13)
            ii = ii + 1
            If ii > 3 Then Exit While
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        index = 48
        For i = 0 To 1
            T_GRA(index).sCambio = T_DATOS(i)
            index = index + 1
        Next i

        For index = 48 To 49
            For Each a In appRef.ActiveDocument.TextFrames
                If Trim(UCase(a.Name)) = Trim(UCase(T_GRA(index).sBuscar)) Then
                    a.Contents = T_GRA(index).sCambio
                    Exit For
                End If
            Next
        Next

        ' The player query below refills T_DATOS, which is why the team columns are copied to
        ' T_GRA and written to the frames before this point.
        sql = "SELECT CodigoEquipo, NRemates, NRematesPorteria, NombreJugador FROM Jugadores"
        sql = sql & " ORDER BY NRemates DESC"

        rs = New ADODB.Recordset
        rs.Open(sql, bdEst)

        ii = 1
        Call Redimensionar_Array_Datos(2)
        While rs.EOF = False
            [alias] = Sacar_Alias_Equipo(1, CInt(Trim(rs.Fields("CodigoEquipo").Value)))
            T_DATOS(0) = T_DATOS(0) & Trim(rs.Fields("NombreJugador").Value) & " (" & [alias].abrEqu & ")" & Chr(13)
            T_DATOS(1) = T_DATOS(1) & Trim(rs.Fields("NRematesPorteria").Value) & "/" & Trim(rs.Fields("NRemates").Value) & Chr(13)
            ii = ii + 1
            If ii > 3 Then Exit While
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        index = 50
        For i = 0 To 1
            T_GRA(index).sCambio = T_DATOS(i)
            index = index + 1
        Next i

        For index = 50 To 51
            For Each b In appRef.ActiveDocument.TextFrames
                If Trim(UCase(b.Name)) = Trim(UCase(T_GRA(index).sBuscar)) Then
                    b.Contents = T_GRA(index).sCambio
                    Exit For
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Ranks the top three players by NParadas and writes four columns to slots 64 to 67: name,
    ''' NParadas, NIntervencionesPortero, and penalties saved over penalty shots faced.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Ranking_Porteros()

        Dim rs As ADODB.Recordset
        Dim [alias] As strEqu
        Dim i As Integer
        Dim ii As Integer
        Dim index As Short
        Dim a As Object

        '        TEXTO               CODIGO
        'PARADAS                      62
        'INTERVENCIONES               63
        'PENALTYS PARADOS DE CONTRA   65

        sql = "SELECT * FROM Jugadores"
        sql = sql & " ORDER BY NParadas DESC"

        rs = New ADODB.Recordset
        rs.Open(sql, bdEst)

        ii = 1
        Call Redimensionar_Array_Datos(4)
        While rs.EOF = False
            [alias] = Sacar_Alias_Equipo(1, CInt(Trim(rs.Fields("CodigoEquipo").Value)))
            T_DATOS(0) = T_DATOS(0) & Trim(rs.Fields("NombreJugador").Value) & " (" & [alias].abrEqu & ")" & Chr(13)
            T_DATOS(1) = T_DATOS(1) & Trim(rs.Fields("NParadas").Value) & Chr(13)
            T_DATOS(2) = T_DATOS(2) & Trim(rs.Fields("NIntervencionesPortero").Value) & Chr(13)
            ' For example, 1 penalty saved out of 3 faced gives 1 / 3; unlike the shot columns,
            ' this one has spaces around the slash.
            T_DATOS(3) = T_DATOS(3) & Trim(rs.Fields("NPenaltysParados").Value) & " / " & Trim(rs.Fields("NRematesPenaltyEnContra").Value) & Chr(13)
            ii = ii + 1
            If ii > 3 Then Exit While
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        index = 64
        For i = 0 To 3
            T_GRA(index).sCambio = T_DATOS(i)
            index = index + 1
        Next i

        For index = 64 To 67
            For Each a In appRef.ActiveDocument.TextFrames
                If Trim(UCase(a.Name)) = Trim(UCase(T_GRA(index).sBuscar)) Then
                    a.Contents = T_GRA(index).sCambio
                    Exit For
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Ranks the statistic chosen by index twice, first for teams and then for players, each with a
    ''' name column and a value column. Slots per case: 2 uses 52 to 55, 3 uses 56 to 59, 4 uses 60
    ''' to 63, 6 uses 68 to 71, 7 uses 72 to 75 and 8 uses 76 to 79, with the team pair first.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Ranking_Varios(ByVal index As Short)

        Dim rs As ADODB.Recordset
        Dim [alias] As strEqu
        Dim field As String = ""
        Dim ii As Integer
        Dim Max_Vueltas As Short
        Dim index2 As Short
        Dim i As Short
        Dim index3 As Short
        Dim index4 As Short
        Dim a As Object
        Dim b As Object

        Select Case index
            Case 2
                '        TEXTO                CODIGO
                'FALTAS COMETIDAS             16
                field = "NFaltasCometidas"
            Case 3
                '        TEXTO                CODIGO
                'FALTAS RECIBIDAS             17
                field = "NFaltasRecibidas"
            Case 4
                '        TEXTO                CODIGO
                'CENTROS                      18
                field = "NCentrosArea"
            Case 6
                '        TEXTO                CODIGO
                'GOLES A FAVOR                 5
                field = "NGolesAFavor"
            Case 7
                '        TEXTO                CODIGO
                'TARJETAS AMARILLAS           75
                field = "NTarjetasAmarillas"
            Case 8
                '        TEXTO                CODIGO
                'TARJETAS ROJAS               76
                field = "NTarjetasRojas"
        End Select

        ' The chosen column is second in the select list, so the loop reads it as rs.Fields(1)
        ' whatever its name.
        sql = "SELECT CodigoEquipo, " & field & " FROM Equipos"
        sql = sql & " ORDER BY " & field & " DESC"

        rs = New ADODB.Recordset
        rs.Open(sql, bdEst)

        ii = 1
        ' With index 7, Max_Vueltas is 5, so ii reaches 6 after the fifth row and the loop stops;
        ' the player query later reuses this same limit.
        Select Case index
            Case 6, 7, 8
                Max_Vueltas = 5
            Case Else
                Max_Vueltas = 3
        End Select
        Call Redimensionar_Array_Datos(2)

        While rs.EOF = False
            [alias] = Sacar_Alias_Equipo(1, CInt(Trim(rs.Fields("CodigoEquipo").Value)))
            T_DATOS(0) = T_DATOS(0) & Trim([alias].nbAli) & Chr(13)
            T_DATOS(1) = T_DATOS(1) & Trim(rs.Fields(1).Value) & Chr(13)
            ii = ii + 1
            If ii > Max_Vueltas Then Exit While
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        ' Sets the first slot of the team pair. The player pair chosen further down starts two
        ' slots higher, so each case owns four consecutive slots.
        Select Case index
            Case 2
                '        TEXTO                CODIGO
                'FALTAS COMETIDAS             16
                index2 = 52
            Case 3
                '        TEXTO                CODIGO
                'FALTAS RECIBIDAS             17
                index2 = 56
            Case 4
                '        TEXTO                CODIGO
                'CENTROS                      18
                index2 = 60
            Case 6
                '        TEXTO                CODIGO
                'GOLES A FAVOR                 5
                index2 = 68
            Case 7
                '        TEXTO                CODIGO
                'TARJETAS AMARILLAS           75
                index2 = 72
            Case 8
                '        TEXTO                CODIGO
                'TARJETAS ROJAS               76
                index2 = 76
        End Select

        ' Copies T_DATOS(0) and T_DATOS(1) into T_GRA(index2) and T_GRA(index2 + 1); i advances
        ' separately from index3 so the slot numbers can start anywhere.
        i = index2
        For index3 = 0 To 1
            T_GRA(i).sCambio = T_DATOS(index3)
            i = i + 1
        Next index3

        For index4 = index2 To index2 + 1
            For Each a In appRef.ActiveDocument.TextFrames
                If Trim(UCase(a.Name)) = Trim(UCase(T_GRA(index4).sBuscar)) Then
                    a.Contents = T_GRA(index4).sCambio
                    Exit For
                End If
            Next
        Next

        Select Case index
            Case 2
                '        TEXTO                CODIGO
                'FALTAS COMETIDAS             16
                field = "NFaltasCometidas"
            Case 3
                '        TEXTO                CODIGO
                'FALTAS RECIBIDAS             17
                field = "NFaltasRecibidas"
            Case 4
                '        TEXTO                CODIGO
                'CENTROS                      18
                field = "NCentrosArea"
            Case 6
                '        TEXTO                CODIGO
                'GOLES A FAVOR                 5
                field = "NGolesAFavor"
            Case 7
                '        TEXTO                CODIGO
                'TARJETAS AMARILLAS           75
                field = "NTarjetasAmarillas"
            Case 8
                '        TEXTO                CODIGO
                'TARJETAS ROJAS               76
                field = "NTarjetasRojas"
        End Select

        ' NombreJugador is selected after the statistic, so rs.Fields(1) still refers to the
        ' statistic column in this query.
        sql = "SELECT CodigoEquipo, " & field & ", NombreJugador FROM Jugadores"
        sql = sql & " ORDER BY " & field & " DESC"

        rs = New ADODB.Recordset
        rs.Open(sql, bdEst)

        ii = 1
        Call Redimensionar_Array_Datos(2)

        While rs.EOF = False
            [alias] = Sacar_Alias_Equipo(1, CInt(Trim(rs.Fields("CodigoEquipo").Value)))
            ' Player lines here have a space between the closing parenthesis and Chr(13), which
            ' the other player rankings do not add.
            T_DATOS(0) = T_DATOS(0) & Trim(rs.Fields("NombreJugador").Value) & " (" & [alias].abrEqu & ") " & Chr(13)
            T_DATOS(1) = T_DATOS(1) & Trim(rs.Fields(1).Value) & Chr(13)
            ii = ii + 1
            If ii > Max_Vueltas Then Exit While
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        Select Case index
            Case 2
                '        TEXTO                CODIGO
                'FALTAS COMETIDAS             16
                index2 = 54
            Case 3
                '        TEXTO                CODIGO
                'FALTAS RECIBIDAS             17
                index2 = 58
            Case 4
                '        TEXTO                CODIGO
                'CENTROS                      18
                index2 = 62
            Case 6
                '        TEXTO                CODIGO
                'GOLES A FAVOR                 5
                index2 = 70
            Case 7
                '        TEXTO                CODIGO
                'TARJETAS AMARILLAS           75
                index2 = 74
            Case 8
                '        TEXTO                CODIGO
                'TARJETAS ROJAS               76
                index2 = 78
        End Select

        i = index2
        For index3 = 0 To 1
            T_GRA(i).sCambio = T_DATOS(index3)
            i = i + 1
        Next index3

        For index4 = index2 To index2 + 1
            For Each b In appRef.ActiveDocument.TextFrames
                If Trim(UCase(b.Name)) = Trim(UCase(T_GRA(index4).sBuscar)) Then
                    b.Contents = T_GRA(index4).sCambio
                    Exit For
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Empties the contents of every frame matched by slots 41 to 79, the full range the ranking
    ''' subs write. T_GRA's sCambio values are left unchanged.
    ''' </summary>
    Public Sub WelrodorLio_Borrar_Rankings()

        Dim i As Short
        Dim a As Object

        For i = 41 To 79
            For Each a In appRef.ActiveDocument.TextFrames
                ' Uses the same first-match lookup as the writers, so the frame a ranking filled
                ' is the one that gets cleared.
                If Trim(UCase(a.Name)) = Trim(UCase(T_GRA(i).sBuscar)) Then
                    a.Contents = ""
                    Exit For
                End If
            Next
        Next

    End Sub

End Module
