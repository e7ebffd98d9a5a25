''' <summary>
''' Builds placeholder match schedules in the Calendario tables for competitions read over the
''' shared ODBC connection. Generar_Cuadro picks the competitions and fills the shared T_LETRAS_NUM
''' label table, then passes each one to Calendario_Crear_Cuadro. That function uses
''' Calendario_Existe_Cuadro to refuse rebuilding once a scheduled match has a positive team id.
''' Calendario_Generar_Cuadro deletes the phases up to the requested code and inserts numbered
''' placeholder matches with negative team ids; for competition type 11 it also expands each tie
''' into five Calendario rows. Each new idCal comes from a MAX+1 query, so inserts must run one
''' after another on the same connection.
''' </summary>
Module Modulos_Cuadro

    '////////////////////////////////////////////////////GENERA CUADROS ELVITRA

    Sub Generar_Cuadro(ByVal iDep As Short, ByVal idCompe As Integer, ByVal listbox1 As ListBox, ByVal bListBox As Boolean)
        Dim i As Short
        Dim iNR As Short
        Dim db_table1 As DataTable
        Dim j As Integer
        Dim e As Short

        'SACAR TABLA DE LETRAS Y NUMEROS DE SORTEO
        i = 0
        ' Fills T_LETRAS_NUM with 11 blocks of 10 entries, 110 in all. Within each block the first
        ' slot holds the bare T_LETRAS entry and the next nine add the digits 1 to 9. For example,
        ' slot 11 holds T_LETRAS(2) and slot 13 holds T_LETRAS(2) followed by "2". Group numbering
        ' with the default TGrupos indexes this table.
        iNR = 1
        Do
            i += 1
            T_LETRAS_NUM(i) = T_LETRAS(iNR)

            For e = 1 To 9
                i += 1
                T_LETRAS_NUM(i) = T_LETRAS(iNR) + Trim(e)
            Next
            iNR += 1
        Loop Until iNR > 11

        'SACAR HORA ACTUAL
        sHoraHoy = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        ' sHoraHoy ends up as a four-character HHmm string; at 9:05 it is "0905".
        sHoraHoy = sHoraHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)

        ' The list is only cleared in batch mode (idCompe = 0), so a single-competition run
        ' appends to what is already shown.
        If bListBox And idCompe = 0 Then
            listbox1.Items.Clear()
        End If

        'BUCLE DE COMPETICIONES 1ª FASE QUE ESTAN PARA GENERAR CUADRO
        sql = "SELECT * FROM Competiciones"
        sql = sql + " WHERE idDeporte = " + Trim(iDep)
        ' With idCompe = 0 every competition of the sport with idEstado 0 and idCompe above 10000
        ' is selected; otherwise only the given competition, whatever its state.
        If idCompe = 0 Then
            sql = sql + "   AND idEstado = 0"
            sql = sql + "   AND idCompe > 10000"
        Else
            sql = sql + "   AND idCompe = " + Trim(idCompe)
        End If

        db_table1 = New DataTable
        Try
            Dim sda1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            sda1.Fill(db_table1)
            sda1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " + sql + ". Err: " + ex.ToString)
            ' If the competition query fails, it is logged and nothing is generated.
            Exit Sub
        End Try

        For j = 0 To db_table1.Rows.Count - 1

            'RELLENAR LISTBOX
            If bListBox Then
                listbox1.Items.Add(New addLista(Trim(db_table1.Rows(j)("idCompe")) + "-" + Trim(db_table1.Rows(j)("nbCompe")), db_table1.Rows(j)("idCompe"), idCompe))
                ' Scrolls to the newest entry and repaints so progress is visible while the slow
                ' generation below runs inside the loop.
                listbox1.TopIndex = listbox1.Items.Count() - 1
                listbox1.Refresh()
            End If

            ' Phase code 10 is always passed, so every phase with CodFase up to 10 is rebuilt.
            Calendario_Crear_Cuadro(db_table1.Rows(j)("nbCompe"), 10, db_table1.Rows(j)("idCompe"), db_table1.Rows(j)("Temporada"), db_table1.Rows(j)("iDTipoCompe"))
        Next

        db_table1 = Nothing
    End Sub

    Function Calendario_Crear_Cuadro(ByVal sCompe As String,
                                     ByVal iFas As Short,
                                     ByVal iCom As Integer,
                                     ByVal iTem As Short,
                                     ByVal iTipoCompe As Short) As Boolean

        ' The result is never set to True; callers rely on the database side effects.
        Calendario_Crear_Cuadro = False

        ' Result 0 (nothing scheduled) and 1 (only placeholders) both allow regeneration. Result 2
        ' means real teams are already present, so the user is warned and SiNo blocks generation.
        ' If the existence query fails, the result stays at 0 or 1 and generation still proceeds.
        Select Case Calendario_Existe_Cuadro(iFas, iCom)
            Case 0
                SiNo = 6
            Case 1
                SiNo = 6
            Case 2
                MsgBox("NO SE PUEDE GENERAR EL CUADRO. YA EXISTEN PARTIDOS REALES", vbExclamation + vbOKOnly, "")
                SiNo = 7
        End Select

        If SiNo = 6 Then
            Calendario_Generar_Cuadro(iFas, iCom, iTem, iTipoCompe)
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when no Calendario rows exist for the competition at or below iFas, 1 when rows
    ''' exist but none has a positive idLoc or idVis, and 2 when at least one does. Placeholders
    ''' generated here always carry negative ids, so any positive id means a real team has been
    ''' assigned.
    ''' </summary>
    Function Calendario_Existe_Cuadro(ByVal iFas As Short,
                                      ByVal iCom As Integer) As Short

        Dim db_table1 As DataTable
        Dim db_table2 As DataTable

        Calendario_Existe_Cuadro = 0

        sql = "SELECT CodFase FROM Calendario "
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND CodFase <= " + Trim(iFas)
        db_table1 = New DataTable
        Try
            Dim sda1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            sda1.Fill(db_table1)
            sda1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " + sql + ". Err: " + ex.ToString)
            ' On a query error the result keeps its current value (0 or 1) and the function exits
            ' at Salir.
            GoTo Salir
        End Try

        If db_table1.Rows.Count > 0 Then
            Calendario_Existe_Cuadro = 1

            sql = "SELECT CodFase FROM Calendario "
            sql = sql + " WHERE idCompe = " + Trim(iCom)
            sql = sql + "   AND CodFase <= " + Trim(iFas)
            sql = sql + "   AND (idLoc > 0 OR idVis > 0)"
            db_table2 = New DataTable
            Try
                Dim sda1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                sda1.Fill(db_table2)
                sda1.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " + sql + ". Err: " + ex.ToString)
                GoTo Salir
            End Try

            If db_table2.Rows.Count > 0 Then
                Calendario_Existe_Cuadro = 2
            End If

            db_table2 = Nothing
        End If

        db_table1 = Nothing

Salir:
    End Function

    Sub Calendario_Generar_Cuadro(ByVal iFas As Short,
                                  ByVal iCom As Integer,
                                  ByVal iTem As Short,
                                  ByVal iTipoCompe As Short)
        ' Rows are deleted from both Calendario and CalendarioDavis before inserting, so
        ' rebuilding the same phases does not duplicate matches.
        Dim i As Integer

        'BORRAR DE CALENDARIO************************************
        sql = "DELETE FROM Calendario "
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND CodFase <= " + Trim(iFas)
        Dim DeleteCmd1 As New Odbc.OdbcCommand(sql, odbcMySQL)
        Try
            DeleteCmd1.ExecuteNonQuery()
        Catch ex As Exception
            WriteLog(ex.ToString)
            ' A failed delete is reported but does not stop generation.
            MsgBox(ex.ToString)
        End Try
        DeleteCmd1 = Nothing

        'BORRAR DE CALENDARIODAVIS************************************
        sql = "DELETE FROM CalendarioDavis "
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND CodFase <= " + Trim(iFas)
        DeleteCmd1 = New Odbc.OdbcCommand(sql, odbcMySQL)
        Try
            DeleteCmd1.ExecuteNonQuery()
        Catch ex As Exception
            WriteLog(ex.ToString)
            MsgBox(ex.ToString)
        End Try
        DeleteCmd1 = Nothing


        Dim db_table1 As DataTable

        'SELECCIONAR FASES SELECCIONADAS***********************
        sql = "SELECT * FROM CompeticionesFases "
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND CodFase <= " + Trim(iFas)
        ' Phases are processed from the highest CodFase down to 1.
        sql = sql + " ORDER BY CodFase DESC"

        db_table1 = New DataTable
        Try
            Dim sda1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            sda1.Fill(db_table1)
            sda1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " + sql + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        'GENERAR PARTIDOS POR FASE
        For i = 0 To db_table1.Rows.Count - 1
            ' Type 11 needs both calls in this order: the first writes the phase's ties into
            ' CalendarioDavis, and the second reads those ties back to create five rubbers each.
            Calendario_Crear_Partido_Ronda_MySQL(db_table1.Rows(i), iTem, iTipoCompe)

            Select Case iTipoCompe
                Case 11
                    Calendario_Crear_Partido_Ronda_Davis_MySQL(db_table1.Rows(i), iTem, iTipoCompe)
            End Select
        Next

        db_table1 = Nothing
    End Sub

    ''' <summary>
    ''' Inserts one row per match slot for a phase: NJornadas rounds, each with iPartGrupos matches
    ''' repeated for every group (or once when NGrupos is 0). Placeholder names combine group, phase
    ''' letter and two-digit position, and team ids are negative codes built from group index, phase
    ''' and position.
    ''' </summary>
    Sub Calendario_Crear_Partido_Ronda_MySQL(ByVal wrow As DataRow,
                                             ByVal iTem As Short,
                                             ByVal iTipoCompe As Short)
        Dim sTabla As String
        Dim sGru As String
        Dim b_Crear_Part_Jornada As Boolean 'VARIABLE PARA SALIR DEL BUCLE
        Dim i_Grupos As Short
        Dim i_Jornada As Short
        Dim i_Partido As Short
        Dim iPartGrupos As Short
        Dim sFase As String
        Dim SqlCmd1 As Odbc.OdbcCommand

        ' Phase codes 1 to 4 map to F, S, C and O; any other code uses E.
        Select Case wrow("CodFase")
            Case 1
                sFase = "F"
            Case 2
                sFase = "S"
            Case 3
                sFase = "C"
            Case 4
                sFase = "O"
            Case Else
                sFase = "E"
        End Select

        Select Case iTipoCompe
            Case 11
                sTabla = "CalendarioDavis"
            Case Else
                sTabla = "Calendario"
        End Select

        'BUCLE POR LA JORNADA
        For i_Jornada = 1 To wrow("NJornadas")

            If wrow("NGrupos") > 0 Then
                ' Integer division: Puesto 16 with NGrupos 4 gives 4 matches per group. Each match
                ' i_Partido takes positions 2i-1 and 2i, producing 01/02 up to 07/08 in every
                ' group.
                iPartGrupos = wrow("Puesto") \ wrow("NGrupos")
            Else
                iPartGrupos = wrow("Puesto")
            End If

            For i_Partido = 1 To iPartGrupos

                ' sGru is reset to the starting group for each match number because the loop below
                ' advances it once per group.
                sGru = ""                                               'SI HAY GRUPOS O NO, LE PONGO EL GRUPO VACIO 
                If wrow("NGrupos") > 0 Then
                    Select Case wrow("TGrupos")
                        Case 1                                          'TGrupos  tipo asignacion grupos 1. Letras, 2. Número
                            ' TGrupos 1 takes the label from T_LETRAS, 2 uses a zero-padded number
                            ' such as "03", and any other value uses the T_LETRAS_NUM table filled
                            ' by Generar_Cuadro.
                            sGru = T_LETRAS(wrow("GrupoInicio"))
                        Case 2
                            sGru = String.Format("{0:00}", wrow("GrupoInicio"))
                        Case Else                                       'POR DEFECTO ES A.1.02
                            sGru = T_LETRAS_NUM(wrow("GrupoInicio"))
                    End Select
                End If

                'SI HAY GRUPOS HAY QUE PASAR POR ESTA RUTINA AL MENOS UNA VEZ POR CADA GRUPO
                b_Crear_Part_Jornada = True
                i_Grupos = 0
                ' Runs once per group. With no groups, NGrupos = 0 ends the loop after a single
                ' insert.
                Do While b_Crear_Part_Jornada

                    sql = " INSERT INTO " + sTabla + "("                 'CREA PARTIDO
                    sql = sql + "idCompe, idCal, CodFase, Jornada, nbLoc, nbVis, idLoc, idVis, Grupo, PuestoFinal, Orden, idCalElvitra"
                    sql = sql + ") VALUES ("
                    sql = sql + Trim(wrow("idCompe"))
                    'AQUI CALCULO EL MAXIMO DEL CALENDARIO
                    sql = sql + "," + Trim(Sacar_Maximo_id_Tabla_Calendario(sTabla, "idCal", wrow("idCompe")))

                    ' The id comes from a fresh MAX(idCal)+1 query per row, so it counts up by one
                    ' with each insert in this competition.
                    sql = sql + "," + Trim(wrow("CodFase"))
                    sql = sql + "," + Trim(i_Jornada)

                    'PARTIDO
                    If i_Jornada Mod 2 <> 0 Then
                        ' 1,2    3,4      5,6      7,8      9,10     11,12
                        sql = sql + ",'" + sGru + sFase + String.Format("{0:00}", (i_Partido * 2 - 1)) + "'"
                        ' Both round branches build the same names; with no group and CodFase 2,
                        ' match 3 gives "S05" against "S06".
                        sql = sql + ",'" + sGru + sFase + String.Format("{0:00}", i_Partido * 2) + "'"

                    Else
                        sql = sql + ",'" + Trim(sGru + sFase + String.Format("{0:00}", (i_Partido * 2 - 1))) + "'"
                        sql = sql + ",'" + Trim(sGru + sFase + String.Format("{0:00}", i_Partido * 2)) + "'"

                    End If

                    ' Group index 1, CodFase 2 and match 3 give idLoc -(10000 + 2000 + 5) = -12005
                    ' and idVis -12006. These are unique per slot and negative, which is what
                    ' Calendario_Existe_Cuadro relies on.
                    sql = sql + "," + Trim(0 - i_Grupos * 10000 - wrow("CodFase") * 1000 - ((i_Partido * 2) - 1))
                    sql = sql + "," + Trim(0 - i_Grupos * 10000 - wrow("CodFase") * 1000 - (i_Partido * 2))
                    ' The group is written before sGru is advanced below, so the row receives the
                    ' group it was generated for.
                    sql = sql + ",'" + sGru + "'"                       'INSERTAMOS GRUPO

                    'SACAR SIGUIENTE GRUPO******************************************************************
                    If wrow("NGrupos") <> 0 Then                      'SI HAY GRUPOS...
                        Select Case wrow("TGrupos")                    'AVERIGUAMOS QUE TIPO DE GRUPOS HAY..
                            Case 1
                                ' Moves to the next group, GrupoInicio + i_Grupos + 1, ready for
                                ' the following pass of the loop.
                                sGru = T_LETRAS(wrow("GrupoInicio") + i_Grupos + 1)
                            Case 2
                                sGru = String.Format("{0:00}", wrow("GrupoInicio") + i_Grupos + 1)
                            Case Else
                                sGru = T_LETRAS_NUM(wrow("GrupoInicio") + i_Grupos + 1)
                        End Select
                    End If

                    ' Fills PuestoFinal with 0.
                    sql = sql + ",0"

                    'INSERTAR NUMERO DE PARTIDO(SI ES CUP DE 3 POR EJEMPLO, NO SE INSERTA EN EL TERCER PUESTO)
                    If wrow("TFases") = 3 Then
                        ' When TFases is 3, Orden is 0 instead of the match number.
                        sql = sql + ",0"
                    Else
                        sql = sql + "," + Trim(i_Partido)
                    End If

                    ' idCalElvitra is set to -1 on every generated row.
                    sql = sql + ",-1)"

                    SqlCmd1 = New Odbc.OdbcCommand(sql, odbcMySQL)
                    Try
                        SqlCmd1.ExecuteNonQuery()
                    Catch ex As Exception
                        WriteLog(ex.ToString)
                        ' A failed insert is logged and shown, and the loop continues with the
                        ' next slot.
                        MsgBox(ex.ToString)
                    End Try
                    SqlCmd1 = Nothing

                    'SI HAY GRUPOS HAY SEGUIR CREANDO PARTIDOS
                    If wrow("NGrupos") = 0 Then
                        b_Crear_Part_Jornada = False
                    Else
                        i_Grupos = i_Grupos + 1
                        ' Stops after NGrupos passes. For example, NGrupos 3 runs with i_Grupos 0,
                        ' 1 and 2.
                        If (i_Grupos >= wrow("NGrupos")) Then b_Crear_Part_Jornada = False
                    End If

                Loop

            Next
        Next

    End Sub

    ''' <summary>
    ''' For a type 11 phase, turns each CalendarioDavis tie into five Calendario rows, linked back
    ''' through idCalDavis.
    ''' </summary>
    Sub Calendario_Crear_Partido_Ronda_Davis_MySQL(ByVal wrow As DataRow,
                                                   ByVal iTem As Short,
                                                   ByVal iTipoCompe As Short)
        ' iFila starts at 0 on each call and counts ties in idCal order, numbering them per phase.
        Dim iFila As Short
        Dim i As Short
        Dim SqlCmd1 As Odbc.OdbcCommand
        Dim db_table1 As DataTable
        Dim iCal As Integer
        Dim sFase As String

        Select Case wrow("CodFase")
            Case 1
                sFase = "F"
            Case 2
                sFase = "S"
            Case 3
                sFase = "C"
            Case 4
                sFase = "O"
            Case Else
                sFase = "E"
        End Select

        'SI EXISTE EL CALENDARIO PARA LA JORNADA, FASE Y COMPE, LO BORRO PARA VOLVERLOS A INSERTAR
        sql = "DELETE FROM Calendario"
        ' Clears this phase's Calendario rows before inserting the rubbers, so the phase is not
        ' doubled.
        sql = sql + " WHERE idCompe = " + Trim(wrow("idCompe"))
        sql = sql + "   AND codFase = " + Trim(wrow("CodFase"))
        SqlCmd1 = New Odbc.OdbcCommand(sql, odbcMySQL)
        Try
            SqlCmd1.ExecuteNonQuery()
        Catch ex As Exception
            WriteLog(ex.ToString)
            MsgBox(ex.ToString)
        End Try
        SqlCmd1 = Nothing

        sql = "SELECT * FROM CalendarioDavis"
        sql = sql + " WHERE idCompe = " + Trim(wrow("idCompe"))
        sql = sql + "   AND codFase = " + Trim(wrow("CodFase"))
        sql = sql + "   ORDER BY idCal"
        db_table1 = New DataTable
        Try
            Dim sda1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            sda1.Fill(db_table1)
            sda1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " + sql + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        For iCal = 0 To db_table1.Rows.Count - 1

            iFila += 1
            For i = 1 To 5

                sql = "INSERT INTO Calendario ("                 'CREA PARTIDO
                sql = sql + "idCompe"
                sql = sql + ",idCal"
                sql = sql + ",CodFase"
                sql = sql + ",Jornada"
                sql = sql + ",nbLoc"
                sql = sql + ",nbVis"
                sql = sql + ",idLoc"
                sql = sql + ",idVis"
                sql = sql + ",orden"
                sql = sql + ",idCalDavis"
                sql = sql + ",idCalElvitra"
                sql = sql + ") VALUES ("
                sql = sql + Trim(db_table1.Rows(iCal)("idCompe"))
                sql = sql + "," + Trim(Sacar_Maximo_id_Tabla_Calendario("Calendario", "idCal", db_table1.Rows(iCal)("idCompe")))
                sql = sql + "," + Trim(db_table1.Rows(iCal)("CodFase"))
                sql = sql + "," + Trim(db_table1.Rows(iCal)("Jornada"))
                ' Tie 1, rubber 2 in phase 1 gives "F01_03" against "F02_04": the tie pair number,
                ' then the rubber's position pair.
                sql = sql + ",'" + sFase + String.Format("{0:00}", (iFila * 2 - 1)) + "_" + String.Format("{0:00}", (i * 2 - 1)) + "'"
                sql = sql + ",'" + sFase + String.Format("{0:00}", (iFila * 2)) + "_" + String.Format("{0:00}", i * 2) + "'"
                ' The tie's id times 10, minus the rubber number. Tie idLoc -1001 with rubber 2
                ' gives -10012, so generated ties still produce negative ids.
                sql = sql + "," + Trim(db_table1.Rows(iCal)("idLoc") * 10 - i)
                sql = sql + "," + Trim(db_table1.Rows(iCal)("idVis") * 10 - i)
                ' Orden holds the rubber number, from 1 to 5.
                sql = sql + "," + Trim(i)
                sql = sql + "," + Trim(db_table1.Rows(iCal)("idCal"))
                sql = sql + ",-1)"

                SqlCmd1 = New Odbc.OdbcCommand(sql, odbcMySQL)
                Try
                    SqlCmd1.ExecuteNonQuery()
                Catch ex As Exception
                    WriteLog(ex.ToString)
                    MsgBox(ex.ToString)
                End Try
                SqlCmd1 = Nothing

            Next


        Next

        db_table1 = Nothing
    End Sub

    ''' <summary>
    ''' Returns MAX(sCampoID)+1 over the rows of competition iCom in sTabla. For example, a maximum
    ''' of 7 gives 8. It returns 1 when the competition has no rows (MAX is NULL) or when the query
    ''' fails.
    ''' </summary>
    Function Sacar_Maximo_id_Tabla_Calendario(ByVal sTabla As String,
                                              ByVal sCampoID As String,
                                              ByVal iCom As Integer) As Integer

        ' Uses a local sql so the caller's shared sql string, still being built when this runs, is
        ' not overwritten.
        Dim sql As String
        Dim db_table1 As DataTable

        Sacar_Maximo_id_Tabla_Calendario = 1

        sql = "SELECT MAX(" + sCampoID + ") FROM " + sTabla
        sql = sql + " WHERE idCompe = " + Trim(iCom)

        db_table1 = New DataTable
        Try
            Dim sda1 As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            sda1.Fill(db_table1)
            sda1.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " + sql + ". Err: " + ex.ToString)
            GoTo Salir
        End Try

        If db_table1.Rows.Count > 0 Then
            If Not IsDBNull(db_table1.Rows(0)(0)) Then
                Sacar_Maximo_id_Tabla_Calendario = db_table1.Rows(0)(0) + 1
            Else
                Sacar_Maximo_id_Tabla_Calendario = 1

            End If
        End If

        db_table1 = Nothing

Salir:
    End Function

End Module
