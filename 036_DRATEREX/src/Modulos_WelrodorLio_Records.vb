''' <summary>
''' Builds a Records table of per-player match statistics from the match databases, then reads it,
''' together with BasePartidos totals, into named text frames of the active document.
''' WelrodorLio_Records_Grabar_Acciones empties Records and refills it with one row per player and
''' action, with Accion holding an index into its T_Acciones array. It needs to have run before
''' WelrodorLio_Sacar_Records_Protagonistas, which ranks those rows by Accion code.
''' WelrodorLio_Sacar_Records_Jornada sums BasePartidos columns directly. Both readers stage text in
''' the shared T_DATOS, copy it into T_GRA(n).sCambio and write it to the frame named
''' T_GRA(n).sBuscar, while WelrodorLio_Borrar_Records blanks frames 80 to 215.
''' </summary>
Module Modulos_WelrodorLio_Records

    ''' <summary>
    ''' Reads every match listed in BasePartidos and writes seven Records rows per player row, one
    ''' per T_Acciones entry, with ID numbered from 1 across the whole run. iCom picks the
    ''' statistics folder. With iJor = 0 the rows also take Fase and Grupo from BasePartidos;
    ''' otherwise these stay 0 and "0".
    ''' </summary>
    Sub WelrodorLio_Records_Grabar_Acciones(ByVal iCom As Integer, ByVal iJor As Short)
        Dim bdPartido As ADODB.Connection = Nothing
        Dim recPar As ADODB.Recordset
        Dim BDEst_PAR() As String
        Dim i As Integer = 0
        Dim Part_BD As String = ""
        Dim recRec As ADODB.Recordset
        Dim recDato As ADODB.Recordset
        Dim part_acu As String
        Dim Tabla_Partido_Acu As String
        Dim T_Acciones(6) As String
        Dim Num_Acciones As Short
        Dim k As Short

        ' Folder name for the competition, zero-padded to five digits: iCom = 42 gives BE00042.
        part_acu = "BE" & String.Format("{0:00000}", iCom)

        ' The order here fixes the Accion codes 0 to 6 and the column order of the per-match
        ' SELECT below.
        T_Acciones(0) = "NRemates"
        T_Acciones(1) = "NFaltasCometidas"
        T_Acciones(2) = "NTarjetasAmarillas"
        T_Acciones(3) = "NCentrosArea"
        T_Acciones(4) = "NBalonesRecuperados"
        T_Acciones(5) = "NFaltasRecibidas"
        T_Acciones(6) = "NParadas"

        ' ABRE LAS PARTIDOS
        sql = "SELECT BDPartido, TablaPartido, Jornada, Fase, Grupo, CodFase"
        sql = sql & " FROM BasePartidos "
        ' Sorting by BDPartido keeps matches from the same database file together, so the
        ' connection is reopened only when the file name changes.
        sql = sql & " ORDER BY BDPartido"

        recPar = New ADODB.Recordset
        recPar.Open(sql, bdEst)

        ' BORRA LA TABLA DE RECORDS
        bdRecords.Execute("DELETE * FROM Records")

        ' Records has just been emptied, so IDs restart at 1 and rows from an earlier run never
        ' mix in; i counts every row added.
        i = 0

        recRec = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking lets AddNew and Update insert rows through this
        ' recordset.
        recRec.Open("SELECT * FROM Records", bdRecords, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do Until recPar.EOF = True
            ' Only the part of BDPartido before the first dot is passed as the database name.
            BDEst_PAR = recPar.Fields("BDPartido").Value.Split(".")

            ' Part_BD holds the file of the previous match. It is empty on the first match, so
            ' nothing is closed before the first open.
            If Part_BD <> recPar.Fields("BDPartido").Value Then
                If Trim(Part_BD) <> "" Then
                    bdPartido.Close()
                End If
                bdADO = New ADOconnection
                bdPartido = bdADO.OpenDatabase(Unidad_Servidor, DIR_ESTADISTICAS & part_acu & "\", BDEst_PAR(0), 1, "")
                bdADO = Nothing
            End If

            Tabla_Partido_Acu = Trim(recPar.Fields("TablaPartido").Value)

            sql = "SELECT CodigoEquipo, Equipo, NidJugador, NombreJugador, CodDemarcacion "

            ' The seven action columns follow the five fixed ones, so action k sits at field index
            ' 5 + k.
            For k = 0 To UBound(T_Acciones)
                sql = sql & "," & Trim(T_Acciones(k))
            Next

            sql = sql & " FROM " & Trim(recPar.Fields("TablaPartido").Value)

            recDato = New ADODB.Recordset
            recDato.Open(sql, bdPartido)

            Do Until recDato.EOF = True

                ' A row without a team code shows a message and stops reading this match table
                ' only; the outer loop still closes it and moves to the next match.
                If IsDBNull(recDato.Fields("CodigoEquipo").Value) = False Then

                    ' Each player row fans out into seven Records rows, so if the first two rows
                    ' read are players they get IDs 1 to 14.
                    For Num_Acciones = 0 To UBound(T_Acciones)

                        i = i + 1
                        recRec.AddNew()
                        recRec.Fields("ID").Value = i
                        recRec.Fields("CodigoEquipo").Value = recDato.Fields("CodigoEquipo").Value
                        recRec.Fields("Equipo").Value = recDato.Fields("Equipo").Value
                        ' Fields 2 and 3 are NidJugador and NombreJugador, taken by position in
                        ' the SELECT.
                        recRec.Fields("NidJugador").Value = recDato.Fields(2)
                        recRec.Fields("Jugador").Value = recDato.Fields(3)
                        ' Field index Num_Acciones + 5 maps to the action column: Num_Acciones = 3
                        ' reads field 8, NCentrosArea.
                        recRec.Fields("Dato").Value = Trim(recDato.Fields(Num_Acciones + 5).Value)
                        ' Accion stores the index into T_Acciones. Reordering that array changes
                        ' what the Accion codes in T_JorAct of
                        ' WelrodorLio_Sacar_Records_Protagonistas refer to.
                        recRec.Fields("Accion").Value = Num_Acciones
                        recRec.Fields("CodDemarcacion").Value = recDato.Fields("CodDemarcacion").Value
                        recRec.Fields("Jornada").Value = recPar.Fields("Jornada").Value

                        ' Defaults for matchday runs. Only iJor = 0 takes the phase and group of
                        ' the match, and a blank Grupo still keeps "0".
                        recRec.Fields("Fase").Value = 0
                        recRec.Fields("Grupo").Value = "0"
                        If iJor = 0 Then
                            recRec.Fields("Fase").Value = recPar.Fields("Fase").Value
                            If Trim(recPar.Fields("Grupo").Value) <> "" Then
                                recRec.Fields("Grupo").Value = recPar.Fields("Grupo").Value
                            End If
                        End If

                        recRec.Update()

                    Next

                Else
                    MsgBox("ERROR AL GRABAR RECORDS" & vbCr & vbCr & _
                           "BB.DD. " & DIR_ESTADISTICAS & part_acu & "\" & BDEst_PAR(0) & vbCr & vbCr & _
                           "TABLA " & Trim(Tabla_Partido_Acu))

                    Exit Do
                End If

                recDato.MoveNext()
            Loop

            recDato.Close()
            recDato = Nothing

            ' Part_BD is set after the match is processed, so the next iteration can tell whether
            ' a different database file must be opened.
            Part_BD = recPar.Fields("BDPartido").Value

            recPar.MoveNext()
        Loop

        ' The last open connection is closed here, because inside the loop a connection is closed
        ' only when the file changes.
        If Not bdPartido Is Nothing Then
            bdPartido.Close()
        End If

        recPar.Close()
        recPar = Nothing

        recRec.Close()
        recRec = Nothing

    End Sub

    ''' <summary>
    ''' Fills T_GRA 80 to 83. For five statistics it finds the best earlier matchday total and its
    ''' matchday, then it adds the totals of matchday iJor itself.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Records_Jornada(ByVal iJor As Short)

        Dim recDat As ADODB.Recordset
        Dim Dato_BD As String
        Dim i As Short
        Dim jmp As Integer
        Dim jmp2 As Short
        Dim T_Campos(5) As String
        Dim T_Jornada(5) As Integer

        'inicializa 
        T_Campos(1) = "NGoles"
        T_Campos(2) = "NRemates"
        T_Campos(3) = "NFaltas"
        T_Campos(4) = "NTarjetasAmarillas"
        T_Campos(5) = "NTarjetasRojas"

        ' The argument matches the number of T_DATOS slots filled afterwards, here 0 and 1.
        Call Redimensionar_Array_Datos(2)

        ' Each pass appends at most one line, so line n of T_DATOS(0) is the highest sum for
        ' T_Campos(n) when every statistic finds a row.
        For i = 1 To 5

            sql = "SELECT Jornada, SUM(" & T_Campos(i) & ")"
            sql = sql & " FROM BasePartidos "
            sql = sql & " WHERE Jornada < " & Trim(CInt(iJor))
            sql = sql & " GROUP BY Jornada"
            ' Sorting by the sum in descending order puts the record matchday first, and only that
            ' first row is read.
            sql = sql & " ORDER BY 2  DESC"

            recDat = New ADODB.Recordset
            recDat.Open(sql, bdEst)

            ' With no earlier matchdays, for example iJor = 1, nothing is appended, and the later
            ' statistics move up a line.
            If recDat.EOF = False Then
                T_DATOS(0) = T_DATOS(0) & Trim(recDat.Fields(1).Value) & vbCr
                T_DATOS(1) = T_DATOS(1) & "J" & Trim(recDat.Fields(0).Value) & vbCr
            End If

            recDat.Close()
            recDat = Nothing

        Next

        '=================================================================================================
        ' ESCRIBIR DATOS 
        '=================================================================================================
        T_GRA(81).sCambio = T_DATOS(0)
        T_GRA(82).sCambio = T_DATOS(1)

        ' Aggregates without GROUP BY return one row even when no match has Jornada = iJor; the
        ' sums are then NULL.
        sql = "SELECT SUM(NGoles), SUM(NRemates), SUM(NFaltas), SUM(NTarjetasAmarillas), SUM(NTarjetasRojas)"
        sql = sql & " FROM BasePartidos "
        sql = sql & " WHERE Jornada = " & Trim(CInt(iJor))

        recDat = New ADODB.Recordset
        recDat.Open(sql, bdEst)

        Call Redimensionar_Array_Datos(1)

        If recDat.EOF = False Then

            For jmp = 0 To 4
                If IsDBNull(recDat.Fields(jmp).Value) = False Then
                    Dato_BD = Trim(recDat.Fields(jmp).Value)
                Else
                    ' A space keeps a line for each missing sum, so the five values stay in their
                    ' positions.
                    Dato_BD = " "
                End If
                T_DATOS(0) = T_DATOS(0) & Dato_BD & vbCr
            Next
        End If

        T_GRA(80).sCambio = "J" & Trim(CInt(iJor))
        T_GRA(83).sCambio = T_DATOS(0)

        ' For each entry, the first text frame whose trimmed, case-insensitive name equals sBuscar
        ' receives sCambio. An entry with no matching frame changes nothing.
        For jmp2 = 80 To 83
            For Each objFrame As Object In appRef.ActiveDocument.TextFrames
                If Trim(UCase(objFrame.Name)) = Trim(UCase(T_GRA(jmp2).sBuscar)) Then
                    objFrame.Contents = T_GRA(jmp2).sCambio
                    Exit For
                End If
            Next
        Next

        recDat.Close()
        recDat = Nothing


    End Sub

    ''' <summary>
    ''' Ranks Records rows by Dato for a set of Accion codes, in two passes. The first pass covers
    ''' matchday iJor and takes the top three rows; the second covers all other matchdays and takes
    ''' the top row with its matchday. iTipo 2 uses team rows (NidJugador = -1) and iTipo 3 uses
    ''' player rows (NidJugador &gt; 0).
    ''' </summary>
    Sub WelrodorLio_Sacar_Records_Protagonistas(ByVal iJor As Short, ByVal iTipo As Short)
        Dim Dato_BD As String = ""
        Dim strAliEqu As strEqu
        Dim i As Integer
        Dim k As Short
        Dim Cont As Integer
        Dim recRec As ADODB.Recordset

        Dim T_JorAct(4) As String

        Select Case iTipo
            'BOLIGRAFOS EQUIPOS
            Case 2
                ' Codes index T_Acciones in WelrodorLio_Records_Grabar_Acciones: 0, 1 and 2 are
                ' NRemates, NFaltasCometidas and NTarjetasAmarillas.
                T_JorAct(0) = CStr(0)
                T_JorAct(1) = CStr(1)
                T_JorAct(2) = CStr(2)
                ' Cont is the last index used in T_JorAct, so 2 means three actions and 4 means
                ' five.
                Cont = 2
            Case 3
                ' Codes 0, 3, 1, 5 and 6 select NRemates, NCentrosArea, NFaltasCometidas,
                ' NFaltasRecibidas and NParadas.
                T_JorAct(0) = CStr(0)
                T_JorAct(1) = CStr(3)
                T_JorAct(2) = CStr(1)
                T_JorAct(3) = CStr(5)
                T_JorAct(4) = CStr(6)
                Cont = 4
        End Select

        'RECORDS JORNADA

        For i = 0 To Cont

            sql = "SELECT * "
            sql = sql & " FROM Records "
            sql = sql & " WHERE Jornada = " & Trim(iJor)
            sql = sql & "   AND Accion = " & Trim(T_JorAct(i))

            Select Case iTipo
            Case 2 'BOLIGRAFOS EQUIPOS

                sql = sql & "   AND NidJugador = -1"

            Case 3 'PROTAGONISTAS
                sql = sql & "   AND NidJugador > 0"

                ' Position 3 holds code 5, NFaltasRecibidas. Rows with CodDemarcacion 1 are left
                ' out of that ranking only.
                If i = 3 Then
                    sql = sql & " AND CodDemarcacion <> 1"

                End If


            End Select

            sql = sql & " ORDER BY Dato DESC"

            recRec = New ADODB.Recordset
            recRec.Open(sql, bdRecords)

            ' k counts the rows taken and exceeds 3 after the third, so at most three lines are
            ' appended per action.
            k = 1
            Call Redimensionar_Array_Datos(2)
            Do Until recRec.EOF = True

                ' Alias lookup by CodigoEquipo. iTipo 2 prints nbAli, and iTipo 3 prints the
                ' player name followed by abrEqu in brackets.
                strAliEqu = Sacar_Alias_Equipo(1, Trim(recRec.Fields("CodigoEquipo").Value))

                Select Case iTipo
                    Case 2 'BOLIGRAFOS EQUIPOS
                        T_DATOS(0) = T_DATOS(0) & strAliEqu.nbAli & vbCr

                    Case 3 'PROTAGONISTAS
                        'Ponemos tambien alias del jugador ponemos la inicial del equipo
                        T_DATOS(0) = T_DATOS(0) & Trim(recRec.Fields("Jugador").Value) & " (" & strAliEqu.abrEqu & ")" & vbCr

                End Select

                'Dato de la estadistica
                T_DATOS(1) = T_DATOS(1) & Trim(recRec.Fields("Dato").Value) & vbCr

                k = k + 1
                If k > 3 Then
                    Exit Do
                End If

                recRec.MoveNext()
            Loop


            recRec.Close()
            recRec = Nothing

            ' Position i decides the T_GRA pair. For iTipo 3, i = 2 goes to 201/202 rather than
            ' continuing after 102.
            Select Case iTipo

                Case 2

                    Select Case i
                        Case 0
                            T_GRA(84).sCambio = T_DATOS(0)
                            T_GRA(85).sCambio = T_DATOS(1)
                        Case 1
                            T_GRA(86).sCambio = T_DATOS(0)
                            T_GRA(87).sCambio = T_DATOS(1)
                        Case 2
                            T_GRA(88).sCambio = T_DATOS(0)
                            T_GRA(89).sCambio = T_DATOS(1)
                    End Select

                Case 3

                    Select Case i
                        Case 0
                            T_GRA(99).sCambio = T_DATOS(0)
                            T_GRA(100).sCambio = T_DATOS(1)
                        Case 1
                            T_GRA(101).sCambio = T_DATOS(0)
                            T_GRA(102).sCambio = T_DATOS(1)
                        Case 2
                            T_GRA(201).sCambio = T_DATOS(0)
                            T_GRA(202).sCambio = T_DATOS(1)
                        Case 3
                            T_GRA(206).sCambio = T_DATOS(0)
                            T_GRA(207).sCambio = T_DATOS(1)
                        Case 4
                            T_GRA(211).sCambio = T_DATOS(0)
                            T_GRA(212).sCambio = T_DATOS(1)
                    End Select


            End Select

        Next

        'RECORDS TEMPORADA

        Call Redimensionar_Array_Datos(3)
        ' In the season pass the loop variables swap roles: k walks the actions and i counts rows.
        For k = 0 To Cont

            sql = "SELECT * "
            sql = sql & " FROM Records "
            ' Every matchday in Records other than iJor counts, whether earlier or later.
            sql = sql & " WHERE Jornada <> " & Trim(iJor)
            sql = sql & "   AND Accion = " & Trim(T_JorAct(k))

            Select Case iTipo
            Case 2

                sql = sql & "   AND NidJugador = -1"

            Case 3

                sql = sql & "   AND NidJugador >0"

                If k = 3 Then
                    sql = sql & " AND CodDemarcacion <> 1"
                End If


            End Select

            sql = sql & " ORDER BY Dato DESC"

            recRec = New ADODB.Recordset
            recRec.Open(sql, bdRecords)

            ' i becomes 2 after the first row, so only the top row is used. With no rows, the
            ' T_GRA slots keep whatever sCambio already held.
            i = 1
            Do Until recRec.EOF = True

                strAliEqu = Sacar_Alias_Equipo(1, Trim(recRec.Fields("CodigoEquipo").Value))

                Select Case iTipo

                    Case 2

                        Dato_BD = Trim(strAliEqu.nbAli)

                    Case 3

                        Dato_BD = Trim(recRec.Fields("Jugador").Value) & " (" & strAliEqu.abrEqu & ")"

                End Select

                T_DATOS(0) = Dato_BD

                'sacamos el tanto del equipo o de la entidad
                Dato_BD = Trim(recRec.Fields("Dato").Value)
                T_DATOS(1) = Dato_BD

                ' The third value is the matchday of the record, for example J7 for Jornada 7.
                Dato_BD = "J" & Trim(recRec.Fields("Jornada").Value)

                T_DATOS(2) = Dato_BD

                Select Case iTipo

                    Case 2
                        Select Case k
                            Case 0
                                T_GRA(90).sCambio = T_DATOS(0)
                                T_GRA(91).sCambio = T_DATOS(1)
                                T_GRA(92).sCambio = T_DATOS(2)
                            Case 1
                                T_GRA(93).sCambio = T_DATOS(0)
                                T_GRA(94).sCambio = T_DATOS(1)
                                T_GRA(95).sCambio = T_DATOS(2)
                            Case 2
                                T_GRA(96).sCambio = T_DATOS(0)
                                T_GRA(97).sCambio = T_DATOS(1)
                                T_GRA(98).sCambio = T_DATOS(2)
                        End Select

                    Case 3
                        Select Case k
                            Case 0
                                T_GRA(103).sCambio = T_DATOS(0)
                                T_GRA(104).sCambio = T_DATOS(1)
                                T_GRA(105).sCambio = T_DATOS(2)
                            Case 1
                                T_GRA(106).sCambio = T_DATOS(0)
                                T_GRA(107).sCambio = T_DATOS(1)
                                T_GRA(108).sCambio = T_DATOS(2)
                            Case 2
                                T_GRA(203).sCambio = T_DATOS(0)
                                T_GRA(204).sCambio = T_DATOS(1)
                                T_GRA(205).sCambio = T_DATOS(2)
                            Case 3
                                T_GRA(208).sCambio = T_DATOS(0)
                                T_GRA(209).sCambio = T_DATOS(1)
                                T_GRA(210).sCambio = T_DATOS(2)
                            Case 4
                                T_GRA(213).sCambio = T_DATOS(0)
                                T_GRA(214).sCambio = T_DATOS(1)
                                T_GRA(215).sCambio = T_DATOS(2)
                        End Select
                End Select

                i = i + 1
                If i > 1 Then
                    Exit Do
                End If

                recRec.MoveNext()
            Loop


            recRec.Close()
            recRec = Nothing

        Next

        '=================================================================================================
        ' ESCRIBIR DATOS 
        '=================================================================================================
        Select Case iTipo
            ' Only the slots filled for the chosen iTipo are written: 84 to 98 for teams, and 99
            ' to 108 plus 201 to 215 for players.
            Case 2
                For k = 84 To 98

                    For Each objFrame As Object In appRef.ActiveDocument.TextFrames

                        If Trim(UCase(objFrame.Name)) = Trim(UCase(T_GRA(k).sBuscar)) Then
                            objFrame.Contents = T_GRA(k).sCambio
                            Exit For
                        End If
                    Next
                Next

            Case 3
                For k = 99 To 108
                    For Each objFrame As Object In appRef.ActiveDocument.TextFrames

                        If Trim(UCase(objFrame.Name)) = Trim(UCase(T_GRA(k).sBuscar)) Then
                            objFrame.Contents = T_GRA(k).sCambio
                            Exit For
                        End If
                    Next
                Next
                For k = 201 To 215
                    For Each objFrame As Object In appRef.ActiveDocument.TextFrames

                        If Trim(UCase(objFrame.Name)) = Trim(UCase(T_GRA(k).sBuscar)) Then
                            objFrame.Contents = T_GRA(k).sCambio
                            Exit For
                        End If
                    Next
                Next
        End Select

    End Sub

    Sub WelrodorLio_Sacar_Records_Jugadores()

    End Sub

    ''' <summary>
    ''' Blanks every frame matched by T_GRA 80 to 215, including indices that neither reader fills,
    ''' using the same name match as the writers.
    ''' </summary>
    Sub WelrodorLio_Borrar_Records()

        Dim i As Short

        For i = 80 To 215

            For Each objFrame As Object In appRef.ActiveDocument.TextFrames
                If Trim(UCase(objFrame.Name)) = Trim(UCase(T_GRA(i).sBuscar)) Then
                    objFrame.Contents = ""
                    Exit For
                End If
            Next

        Next
    End Sub

End Module
