' Loads a competition's match calendar from the database connection bdMySQL through ADODB
' recordsets and shows it in a DataGridView. Sacar_Partidos_Calendario_Cabeceras builds the grid's
' 71 columns. Cargar_Combos_Jornadas_Fases_Grupos fills the round, phase, group and date filter
' combos according to iTipoCompe. The chosen filters live in paramCAL, which Inicializar_Param_Cal
' resets. Sacar_Partidos_Calendario turns paramCAL into one query and writes one row per match,
' including the planned documenters. Preparar_Formulario_Planificacion_Doc copies one row into
' shared variables before planning and writes the results back afterwards. Every method shares the
' global sql string, iCompe_ACTIVA, iTipoCompe and idDeporte.
Imports ADODB

Module Modulos_Calendario
    ''' <summary>
    ''' Enables only the combos that fit the competition type. For elimination-style types it is
    ''' meant to be called twice: first with no phase selected, to list the phases, and again after
    ''' a phase is picked, to fill that phase's rounds and groups.
    ''' </summary>
    Sub Cargar_Combos_Jornadas_Fases_Grupos(ByVal cbJor As ComboBox, ByVal cbFas As ComboBox, ByVal cbGru As ComboBox, ByVal cbFec As ComboBox)
        Dim rsn As New Recordset
        Dim sFec As String, sFecAux As String, sFecNBA As String
        Dim sGru(110) As String
        Dim i As Short, iGru As Object
        Dim oGru As Integer, l As Integer, l1 As Integer

        Select Case iTipoCompe
            Case TIPO_LIGA, TIPO_ETAPAS, TIPO_RANKING
                cbJor.Enabled = True : cbFas.Enabled = False : cbGru.Enabled = False : cbFec.Enabled = False

                ' For DEP_CIC_MAS and DEP_CIC_FEM the round list starts at 0. For example,
                ' iJornadasCompe = 21 gives 22 items (0 to 21) there and 21 items (1 to 21) for
                ' every other sport.
                Select Case idDeporte
                    Case DEP_CIC_MAS, DEP_CIC_FEM
                        l = 0
                    Case Else
                        l = 1
                End Select
                cbJor.Items.Clear()
                For i = l To iJornadasCompe
                    cbJor.Items.Add(New addLista(Trim(CStr(i)), i, 0))
                Next i
            Case TIPO_NBA, TIPO_FECHAS ' Tenis - Basket (NBA)
                cbJor.Enabled = False : cbFas.Enabled = False : cbGru.Enabled = False : cbFec.Enabled = True
                ' sFecIniCompe and sFecFinCompe are read as yyyymmdd text, since the Mid offsets
                ' below take the year from characters 1-4, the month from 5-6 and the day from
                ' 7-8.
                sFecNBA = Trim(sFecIniCompe) : sFec = Trim(sFecFinCompe)

                sFecAux = sFecNBA
                ' The start date is added first, shown as dd-mm-yyyy with the yyyymmdd text as its
                ' value, so a one-day competition still gets one item.
                cbFec.Items.Add(New addListaChar(Mid(sFecAux, 7, 2) & "-" & Mid(sFecAux, 5, 2) & "-" & Mid(sFecAux, 1, 4), sFecAux))
                Do While sFecAux <> sFec
                    ' DateSerial rolls an overflowing day into the next month, so 20230131 becomes
                    ' 1 Feb 2023. The string form of that date is then read as day in characters
                    ' 1-2, month in 4-5 and year in 7-10.
                    sFecAux = Trim(DateSerial(CShort(Mid(sFecAux, 1, 4)), CShort(Mid(sFecAux, 5, 2)), CShort(Mid(sFecAux, 7, 2)) + 1))
                    cbFec.Items.Add(New addListaChar(Mid(sFecAux, 1, 2) & "-" & Mid(sFecAux, 4, 2) & "-" & Mid(sFecAux, 7, 4), Mid(sFecAux, 7, 4) & Mid(sFecAux, 4, 2) & Mid(sFecAux, 1, 2)))
                    ' The date goes back to yyyymmdd so that the loop test against sFec compares
                    ' text in the same format.
                    sFecAux = Mid(sFecAux, 7, 4) & Mid(sFecAux, 4, 2) & Mid(sFecAux, 1, 2)
                Loop

            Case TIPO_ELIMINATORIAS, TIPO_PLAYOFF, TIPO_COPADAVIS
                cbJor.Enabled = True : cbFas.Enabled = True : cbGru.Enabled = False : cbFec.Enabled = False
                ' No selected phase means this is the first call: the phase combo is rebuilt with
                ' the highest CodFase first.
                If cbFas.SelectedIndex < 0 Then
                    sql = "SELECT * FROM  CompeticionesFases"
                    sql = sql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
                    sql = sql & " ORDER BY CodFase DESC"

                    rsn.Open(sql, bdMySQL)

                    ' Lista de combo de fases
                    cbFas.Items.Clear()
                    Do While Not rsn.EOF
                        ' Each phase item shows the Array_Titulos_Fases entry for its CodFase,
                        ' carries CodFase as its index and also stores TFases.
                        cbFas.Items.Add(New addLista(Trim(Array_Titulos_Fases(rsn.Fields("CodFase").Value)), rsn.Fields("CodFase").Value, rsn.Fields("TFases").Value))
                        rsn.MoveNext()
                    Loop
                    rsn.Close()
                Else
                    'cuando ya hay una fase seleccionada, buscamos la info de la competición para la fase seleccionada e inicializamos los combos en función de la situación

                    sql = "SELECT * FROM    CompeticionesFases"
                    sql = sql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
                    ' The selected item's indice is the CodFase that was stored when the phase
                    ' list was built above.
                    sql = sql & "   AND CodFase = " & Trim(cbFas.Items(cbFas.SelectedIndex).indice)

                    rsn.Open(sql, bdMySQL)
                    If Not rsn.EOF Then
                        ' Inicializamos el combo de jornadas
                        cbJor.Items.Clear() : cbJor.SelectedIndex = -1
                        For i = 1 To rsn.Fields("NJornadas").Value
                            cbJor.Items.Add(New addLista(Trim(CStr(i)), i, 0))
                        Next i

                        ' Inicializamos grupos
                        If rsn.Fields("NGrupos").Value > 0 Then
                            cbGru.Enabled = True
                            ' Groups are only rebuilt while none is selected, so calling this
                            ' again after picking a group keeps the user's choice.
                            If cbGru.SelectedIndex < 0 Then
                                'GESCOMP-141 (ini)
                                cbGru.Items.Clear()
                                oGru = 0
                                ' This fills sGru(1..110): each T_LETRAS(l) takes one slot,
                                ' followed by nine numbered slots. The index is (l-1)*10+1 for the
                                ' bare entry and adds l1 for the numbered ones, so sGru(12) =
                                ' T_LETRAS(2) & "1".
                                For l = 1 To 11
                                    oGru = oGru + 1 : sGru(oGru) = T_LETRAS(l)
                                    For l1 = 1 To 9
                                        oGru = oGru + 1 : sGru(oGru) = T_LETRAS(l) + Trim(CStr(l1))
                                    Next l1
                                Next l
                                ' GESCOMP-141 (fin)

                                For iGru = CShort(rsn.Fields("GrupoInicio").Value) To CShort(rsn.Fields("GrupoInicio").Value) + rsn.Fields("NGrupos").Value - 1
                                    ' iGru runs from GrupoInicio through GrupoInicio+NGrupos-1, so
                                    ' GrupoInicio 3 with NGrupos 4 gives 3 to 6. TGrupos chooses
                                    ' how each index becomes a label; any other TGrupos value adds
                                    ' nothing.
                                    Select Case rsn.Fields("TGrupos").Value

                                        ' GESCOMP-141S (ini)
                                        Case 1
                                            cbGru.Items.Add(New addListaChar(Trim(T_LETRAS(iGru)), Trim(T_LETRAS(iGru))))
                                        Case 2
                                            ' Numeric groups are padded to two digits, so 3
                                            ' becomes "03".
                                            cbGru.Items.Add(New addListaChar(String.Format("{0:00}", iGru), String.Format("{0:00}", iGru)))
                                        Case 3
                                            cbGru.Items.Add(New addListaChar(Trim(sGru(iGru)), Trim(sGru(iGru))))
                                            ' GESCOMP-141S (fin)

                                    End Select
                                Next iGru
                            End If
                        End If
                    End If
                    rsn.Close()
                End If
        End Select

    End Sub
    Sub Inicializar_Param_Cal()

        ' -1 and "" mean "no filter" to Sacar_Partidos_Calendario. An empty sFecDesde makes it use
        ' the per-type branch, and iJor < 0 or an empty sGru skips those conditions.
        paramCAL.iFas = -1 : paramCAL.iJor = -1 : paramCAL.sGru = "" : paramCAL.sFecNBA = ""
        paramCAL.sFecDesde = "" : paramCAL.sFecHasta = ""

    End Sub
    ''' <summary>
    ''' Backslashes are doubled before quotes, so O'Neil becomes O''Neil and a\b becomes a\\b when
    ''' placed inside the quoted literals below.
    ''' </summary>
    Private Function Escapar_SQL(ByVal sValor As String) As String
        Return Replace(Replace(sValor, "\", "\\"), "'", "''")
    End Function
    ''' <summary>
    ''' Builds one query from iTipoDto_Partido and paramCAL, then adds a grid row per match. For
    ''' each row it runs a second query for the planned documenters, so one call makes one extra
    ''' query per match.
    ''' </summary>
    Sub Sacar_Partidos_Calendario(ByVal dgvPar As DataGridView, ByVal iTipoDto_Partido As Short)
        Dim rsn As Recordset, rs As Recordset
        Dim sDocFutN As String
        Dim aux As Boolean = False

        'ESTILO VISUALIZACION CADA DOCU JUNIO 21 (ini)

        If paramCAL.sFecDesde = "" Then
            ' With a date range set, the rows are not cleared, so the matches are appended after
            ' whatever the grid already holds.
            dgvPar.Rows.Clear()
        End If

        'GESCOMP-125S. Eliminacion de DOCUMENTADORES PREVIOS (ini)
        sql = "SELECT * "
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Televisiones TV ON TV.idTV = CAL.idTV"
        ' The TV conditions sit in the ON clause, so calendar rows whose TV does not match them
        ' are still returned, with null TV fields.
        sql = sql & "                                      AND TV.idClase = " & Trim(1)
        sql = sql & "                                      AND TV.idCategoria = " & Trim(1)

        'GESCOMP-125S. Eliminacion de DOCUMENTADORES PREVIOS (fin)

        sql = sql & " WHERE idCompe   = " & Trim(iCompe_ACTIVA)

        ' -1 and any value not listed add no filter. 99 keeps every positive GSDirecto, 1 keeps 1
        ' and 3, and 2 keeps exactly 2.
        Select Case iTipoDto_Partido
            Case -1
            Case 99
                sql = sql & " AND GSDirecto > 0"
            Case 1
                sql = sql & " AND GSDirecto IN(1,3) "
            Case 2
                sql = sql & " AND GSDirecto = " & Trim(iTipoDto_Partido)
        End Select

        'buscamos y si encontramos fecha, pasamos de hora, cod Fase y jornada
        If paramCAL.sFecDesde <> "" Then
            ' The dd-mm-yyyy range is converted to yyyymmdd so that BETWEEN compares it with Fecha
            ' as text. This branch ignores round, phase and group.
            sql = sql & "   AND Fecha BETWEEN '" & Escapar_SQL(Formatear_Fechas(paramCAL.sFecDesde, "D-M-A", "AMD")) & "'"
            sql = sql & "                 AND '" & Escapar_SQL(Formatear_Fechas(paramCAL.sFecHasta, "D-M-A", "AMD")) & "'"

            sql = sql & " ORDER BY Fecha, Hora, nbLoc"
        Else
            Select Case iTipoCompe
                Case TIPO_LIGA
                    If paramCAL.iJor >= 0 Then
                        sql = sql & " AND Jornada = " & Trim(paramCAL.iJor)
                    End If

                    sql = sql & " ORDER BY Jornada, Fecha, Hora, idCompe, nbLoc"
                Case TIPO_ELIMINATORIAS, TIPO_PLAYOFF, TIPO_COPADAVIS
                    ' Round and group only narrow the result when a phase is set. A round or group
                    ' chosen without a phase has no effect.
                    If paramCAL.iFas >= 0 Then
                        sql = sql & " AND CodFase = " & Trim(paramCAL.iFas)
                        If paramCAL.iJor >= 0 Then
                            sql = sql & " AND Jornada = " & Trim(paramCAL.iJor)
                        End If
                        If paramCAL.sGru <> "" Then
                            sql = sql & " AND Grupo = '" & Escapar_SQL(Trim(paramCAL.sGru)) & "'"
                        End If
                    End If
                    sql = sql & " ORDER BY CodFase DESC, Jornada, Orden, Fecha, Hora, idCompe, nbLoc"
                Case TIPO_NBA, TIPO_FECHAS
                    '' EL DE LOS DIAS NBA NEGRITA Y COMO PIVOTE de FECHA
                    sql = sql & " AND FechaNBA LIKE '"
                    ' A LIKE with a trailing % is a prefix match: every FechaNBA that starts with
                    ' the chosen yyyymmdd day is returned.
                    sql = sql & Escapar_SQL(Formatear_Fechas(paramCAL.sFecNBA, "D-M-A", "AMD"))
                    sql = sql & "%'"
                    sql = sql & " ORDER BY Fecha, Hora, idCompe, nbLoc"
                Case TIPO_ETAPAS, TIPO_RANKING
                    sql = sql & " ORDER BY Jornada, Fecha, Hora, idCompe, nbLoc"
            End Select
        End If

        rsn = New ADODB.Recordset
        rsn.Open(sql, bdMySQL)
        If Not rsn.EOF Then
            Do While Not rsn.EOF

                dgvPar.Rows.Add()

                dgvPar.Item(COL_CAL_BTN, dgvPar.Rows.Count - 1).Value = "Planificar"
                dgvPar.Item(COL_CAL_IDCAL, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("idCal").Value)
                dgvPar.Item(COL_CAL_IDFAS, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("CodFase").Value)

                dgvPar.Item(COL_CAL_JOR, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("Jornada").Value)

                Select Case iTipoCompe
                    Case TIPO_ELIMINATORIAS, TIPO_PLAYOFF, TIPO_COPADAVIS
                        ' A null Grupo leaves both group cells empty. An empty Grupo instead
                        ' builds a label from CodFase and Orden.
                        If Not IsDBNull(rsn.Fields("Grupo").Value) Then
                            If Trim(rsn.Fields("Grupo").Value) <> "" Then
                                dgvPar.Item(COL_CAL_IDGRU, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("Grupo").Value)

                                '' 1ºJuni Grupo 19
                                dgvPar.Item(COL_CAL_GRU, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("Grupo").Value)
                            Else
                                ' For example, CodFase 2 with Orden 3 shows "S3". Codes above 4
                                ' all use the "P" prefix.
                                Select Case rsn.Fields("CodFase").Value
                                    Case 1
                                        dgvPar.Item(COL_CAL_GRU, dgvPar.Rows.Count - 1).Value = "F" & Trim(rsn.Fields("Orden").Value)
                                    Case 2
                                        dgvPar.Item(COL_CAL_GRU, dgvPar.Rows.Count - 1).Value = "S" & Trim(rsn.Fields("Orden").Value)
                                    Case 3
                                        dgvPar.Item(COL_CAL_GRU, dgvPar.Rows.Count - 1).Value = "C" & Trim(rsn.Fields("Orden").Value)
                                    Case 4
                                        dgvPar.Item(COL_CAL_GRU, dgvPar.Rows.Count - 1).Value = "O" & Trim(rsn.Fields("Orden").Value)
                                    Case Else
                                        '' VER SI DA MAS CASUISTICA
                                        dgvPar.Item(COL_CAL_GRU, dgvPar.Rows.Count - 1).Value = "P" & Trim(rsn.Fields("Orden").Value)
                                End Select
                            End If
                        End If
                End Select

                dgvPar.Item(COL_CAL_IDCOM, dgvPar.Rows.Count - 1).Value = iCompe_ACTIVA

                dgvPar.Item(COL_CAL_LOC, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("nbLoc").Value)
                dgvPar.Item(COL_CAL_VIS, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("nbVis").Value)

                '1ºJuni 20 GESCOMP-196. invento dobles
                Select Case idDeporte
                    Case 12, 112, 212
                        ' In sports 12, 112 and 212 a second player is joined to each side with "
                        ' # ", giving for example "A # B", but only when its id is positive.
                        If rsn.Fields("idLoc2").Value > 0 Then
                            dgvPar.Item(COL_CAL_LOC, dgvPar.Rows.Count - 1).Value += " # " & Trim(rsn.Fields("nbLoc2").Value)
                        End If
                        If rsn.Fields("idVis2").Value > 0 Then
                            dgvPar.Item(COL_CAL_VIS, dgvPar.Rows.Count - 1).Value += " # " & Trim(rsn.Fields("nbVis2").Value)
                        End If
                End Select

                '' FECHA
                If Not IsDBNull(rsn.Fields("Fecha").Value) Then
                    If Trim(rsn.Fields("Fecha").Value) <> "" Then
                        dgvPar.Item(COL_CAL_FEC, dgvPar.Rows.Count - 1).Value = Formatear_Fechas(rsn.Fields("Fecha").Value, "AMD", "D-M-A")
                    End If
                End If

                '' HORA
                If Not IsDBNull(rsn.Fields("Hora").Value) Then
                    If Trim(rsn.Fields("Hora").Value) <> "" Then
                        dgvPar.Item(COL_CAL_HOR, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("Hora").Value)
                    End If
                End If

                ' The TV cell stays empty when the join found no TV or idTV is 0. When nbTV is
                ' null with a non-zero idTV, nothing is written.
                If Not IsDBNull(rsn.Fields("idTV").Value) Then
                    dgvPar.Item(COL_CAL_IDTV, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("idTV").Value)
                    If rsn.Fields("idTV").Value = 0 Then
                        dgvPar.Item(COL_CAL_TV, dgvPar.Rows.Count - 1).Value = ""
                    ElseIf Not IsDBNull(rsn.Fields("nbTV").Value) Then
                        dgvPar.Item(COL_CAL_TV, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("nbTV").Value)
                    End If
                Else
                    dgvPar.Item(COL_CAL_TV, dgvPar.Rows.Count - 1).Value = ""
                End If

                dgvPar.Item(COL_CAL_GSDTO, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("GSDirecto").Value)

                ' Only matches with a positive GSDirecto get a match code. The code's parameters
                ' are typed numeric, so the trimmed strings passed here go through Visual Basic's
                ' implicit conversion.
                If rsn.Fields("GSDirecto").Value > 0 Then
                    dgvPar.Item(COL_CAL_FICPOP, dgvPar.Rows.Count - 1).Value = GetCodigoPartido(iCompe_ACTIVA, idDeporte, Trim(rsn.Fields("CodFase").Value), Trim(rsn.Fields("Jornada").Value), Trim(rsn.Fields("idLoc").Value), Trim(rsn.Fields("idVis").Value), Trim(rsn.Fields("IdCal").Value))
                    dgvPar.Item(COL_CAL_IDCALOPTA, dgvPar.Rows.Count - 1).Value = Trim(rsn.Fields("idCalElvitra").Value)  ' ELVITRA (mayo 2022)
                End If

                ' Any non-zero GSDirecto, including values the filter above would not select,
                ' paints the date cell green.
                Select Case rsn.Fields("GSDirecto").Value
                    Case 0
                    Case Else
                        dgvPar.Item(COL_CAL_FEC, dgvPar.Rows.Count - 1).Style.BackColor = System.Drawing.Color.PaleGreen
                End Select

                ' The sort key is date, then time, then home name, with placeholders for missing
                ' parts. A match on 20240315 with no time gives "20240315" & "0000" & nbLoc.
                dgvPar.Item(COL_CAL_SORT, dgvPar.Rows.Count - 1).Value = ""
                If Not IsDBNull(rsn.Fields("Fecha").Value) AndAlso Trim(rsn.Fields("Fecha").Value) <> "" Then
                    dgvPar.Item(COL_CAL_SORT, dgvPar.Rows.Count - 1).Value += Trim(rsn.Fields("Fecha").Value)
                Else
                    dgvPar.Item(COL_CAL_SORT, dgvPar.Rows.Count - 1).Value += "00000000"
                End If

                ' This tests the grid's time cell, which is filled only for a non-null, non-empty
                ' Hora, so no null Hora reaches the append below.
                If Trim(dgvPar.Item(COL_CAL_HOR, dgvPar.Rows.Count - 1).Value) <> "" Then
                    dgvPar.Item(COL_CAL_SORT, dgvPar.Rows.Count - 1).Value += Trim(rsn.Fields("Hora").Value)
                Else
                    dgvPar.Item(COL_CAL_SORT, dgvPar.Rows.Count - 1).Value += "0000"
                End If

                dgvPar.Item(COL_CAL_SORT, dgvPar.Rows.Count - 1).Value += Trim(rsn.Fields("nbLoc").Value)

                dgvPar.Item(COL_CAL_IDDEP, dgvPar.Rows.Count - 1).Value = Trim(idDeporte)

                '' VER LOS DOCS

                sql = "SELECT * FROM Documentadores_Planificacion, Documentadores"
                ' Lists the documenters planned for this match, with their names taken from
                ' Documentadores by idDoc.
                sql = sql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
                sql = sql & "   AND idCal   = " & Trim(rsn.Fields("idCal").Value)
                sql = sql & "   AND Documentadores_Planificacion.idDoc = Documentadores.idDoc"

                '' NO PODEMOS ORDENAR POR nbDoc ya que en la BD esta ordenado por el más reciente, y necesito el mas viejo 
                sql = sql & " ORDER BY idTipoPlan"

                rs = New ADODB.Recordset
                rs.Open(sql, bdMySQL)
                ' The id cells default to "0" so that a role with no documenter still holds a
                ' number when the planning step reads it back.
                dgvPar.Item(COL_CAL_IDDOC1, dgvPar.Rows.Count - 1).Value = "0" : dgvPar.Item(COL_CAL_IDDOC2, dgvPar.Rows.Count - 1).Value = "0"
                dgvPar.Item(COL_CAL_IDMAN, dgvPar.Rows.Count - 1).Value = "0" : dgvPar.Item(COL_CAL_IDPOSTC, dgvPar.Rows.Count - 1).Value = "0"
                dgvPar.Item(COL_CAL_IDPOSTL, dgvPar.Rows.Count - 1).Value = "0" : dgvPar.Item(COL_CAL_IDFNAR, dgvPar.Rows.Count - 1).Value = "0"
                sDocFutN = ""
                Do While Not rs.EOF
                    ' If several rows share an idTipoPlan, the last one read overwrites the cells.
                    ' Any idTipoPlan outside 1 to 6 fills no cell.
                    Select Case rs.Fields("idTipoPlan").Value
                        Case 1 ' Analista 1
                            dgvPar.Item(COL_CAL_DOC1, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("nbDoc").Value)
                            dgvPar.Item(COL_CAL_IDDOC1, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("idDoc").Value)
                        Case 2 ' Analista 2
                            dgvPar.Item(COL_CAL_DOC2, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("nbDoc").Value)
                            dgvPar.Item(COL_CAL_IDDOC2, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("idDoc").Value)
                        Case 3 ' Manager
                            dgvPar.Item(COL_CAL_MAN, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("nbDoc").Value)
                            dgvPar.Item(COL_CAL_IDMAN, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("idDoc").Value)
                        Case 4 ' Post Match Completo
                            dgvPar.Item(COL_CAL_POSTC, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("nbDoc").Value)
                            dgvPar.Item(COL_CAL_IDPOSTC, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("idDoc").Value)
                        Case 5 ' Post Match Light
                            dgvPar.Item(COL_CAL_POSTL, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("nbDoc").Value)
                            dgvPar.Item(COL_CAL_IDPOSTL, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("idDoc").Value)
                        Case 6 ' Narrador
                            dgvPar.Item(COL_CAL_FNAR, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("nbDoc").Value)
                            dgvPar.Item(COL_CAL_IDFNAR, dgvPar.Rows.Count - 1).Value = Trim(rs.Fields("idDoc").Value)
                    End Select
                    ' sDocFutN ends as the FechaDoc of the last row with a non-empty date. Because
                    ' of the ORDER BY, that is the highest-numbered role that has one.
                    If Trim(rs.Fields("FechaDoc").Value) <> "" Then
                        sDocFutN = Formatear_Fechas(Trim(rs.Fields("FechaDoc").Value), "AMD", "D-M-A")
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing

                ' The deferred date is shown only when it differs from the match date. Equal
                ' dates, or no documenter dates at all, leave that cell untouched.
                If dgvPar.Item(COL_CAL_FEC, dgvPar.Rows.Count - 1).Value <> sDocFutN Then
                    dgvPar.Item(COL_CAL_FECDIF, dgvPar.Rows.Count - 1).Value = sDocFutN
                End If

                rsn.MoveNext()

            Loop

            ' The first row's button cell is selected, which also happens when rows were appended
            ' to an existing list.
            If dgvPar.RowCount > 0 Then
                dgvPar.Item(COL_CAL_BTN, 0).Selected = True
            End If

        End If
        rsn.Close()

    End Sub
    Sub Sacar_Partidos_Calendario_Cabeceras(ByVal dataGrid As DataGridView)
        Dim a(70) As DataGridViewColumn, i As Short, j As Short

        ' Old columns are removed by the names c0, c1, … that this method gives them, so this
        ' assumes the grid's columns came from an earlier call.
        If dataGrid.ColumnCount > 0 Then
            For j = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(j))
            Next j
        End If

        dataGrid.RowHeadersVisible = False : dataGrid.AllowUserToAddRows = False : dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False : dataGrid.ReadOnly = True

        ' All 71 columns are named "c" plus their index and start 85 pixels wide. Only column 16
        ' is a button column, the one titled "Planificar".
        For i = 0 To 70
            Select Case i
                Case 16
                    a(i) = New DataGridViewButtonColumn
                Case Else
                    a(i) = New DataGridViewTextBoxColumn
            End Select
            a(i).Name = "c" & Trim(i) : a(i).Width = 85
        Next i
        dataGrid.Columns.AddRange(a)

        dataGrid.Columns(0).HeaderText = "Jor."
        dataGrid.Columns(1).HeaderText = "Gru."
        dataGrid.Columns(2).HeaderText = "Local"
        dataGrid.Columns(3).HeaderText = "Visitante"
        dataGrid.Columns(4).HeaderText = "Fecha Partido"
        dataGrid.Columns(5).HeaderText = "Fecha Diferido"
        dataGrid.Columns(6).HeaderText = "Hora"
        dataGrid.Columns(13).HeaderText = "TV"
        dataGrid.Columns(16).HeaderText = "Planificar"
        dataGrid.Columns(7).HeaderText = "Analista 1"
        dataGrid.Columns(8).HeaderText = "Analista 2"
        dataGrid.Columns(9).HeaderText = "Manager"
        dataGrid.Columns(10).HeaderText = "Post Match Completo"
        dataGrid.Columns(11).HeaderText = "Post Match Light"
        dataGrid.Columns(12).HeaderText = "Fútbol Narrado"

        dataGrid.Columns(21).HeaderText = "id CAL"
        dataGrid.Columns(27).HeaderText = "id DOC1"
        dataGrid.Columns(28).HeaderText = "id DOC2"
        dataGrid.Columns(29).HeaderText = "id Man"
        dataGrid.Columns(30).HeaderText = "id PM C"
        dataGrid.Columns(31).HeaderText = "id PM L"
        dataGrid.Columns(32).HeaderText = "id Narr."
        dataGrid.Columns(22).HeaderText = "Grupo"
        dataGrid.Columns(23).HeaderText = "codFase"

        dataGrid.Columns(0).Width = 20
        dataGrid.Columns(1).Width = 20
        dataGrid.Columns(4).Width = 65
        dataGrid.Columns(5).Width = 65
        dataGrid.Columns(6).Width = 40
        dataGrid.Columns(16).Width = 55
        dataGrid.Columns(25).Width = 200
        dataGrid.Columns(41).Width = 75  ' ELVITRA MAYO 2022
        ' Freezing column 3 keeps it and every column to its left visible while the grid scrolls
        ' sideways.
        dataGrid.Columns(3).Frozen = True

    End Sub
    ''' <summary>
    ''' Código del partido: POB_ competición(5) _ fase(2) _ jornada(2) y, en tenis (12, 112, 212), el idCal(5);
    ''' en los demás deportes el local(5) _ visitante(5).
    ''' </summary>
    Function GetCodigoPartido(ByVal lCodC As Long, ByVal iDep As Int16, ByVal iCodF As Short, ByVal iJor As Short, ByVal lCodL As Integer, ByVal lCodV As Integer, ByVal idCal As Integer) As String
        Dim sCodigo As String

        sCodigo = "POB_" & String.Format("{0:00000}", lCodC) & "_" & String.Format("{0:00}", iCodF) & "_" & String.Format("{0:00}", iJor) & "_"
        ' For example, competition 123, phase 2, round 5, home 45 and away 678 give
        ' "POB_00123_02_05_00045_00678". In sport 12 with idCal 9 the code is
        ' "POB_00123_02_05_00009". The padding sets a minimum width only, so larger values print
        ' all their digits.
        Select Case iDep
            Case 12, 112, 212
                sCodigo = sCodigo & String.Format("{0:00000}", idCal)
            Case Else
                sCodigo = sCodigo & String.Format("{0:00000}", lCodL) & "_" & String.Format("{0:00000}", lCodV)
        End Select

        Return sCodigo
    End Function
    ''' <summary>
    ''' Planificación de un partido (columna "Planificar" de dgvCal, fila iRowPartido).
    ''' Paso 1, antes de abrir frmPlanificar_DOC_DOC: pasa el partido y sus documentadores a las variables _Doc
    ''' y a array_*_partido. Paso 2, al cerrarlo: si se grabó (bOK_Doc), los devuelve a la fila.
    ''' </summary>
    Sub Preparar_Formulario_Planificacion_Doc(ByVal dgv As DataGridView, ByVal iPaso As Short)
        Dim k As Short

        Select Case iPaso
            Case 1
                ' Step 1 reads the row given by the global iRowPartido. Step 2 writes back to that
                ' same index, so the grid must not be reloaded or re-sorted between the two steps.
                idDep_Doc = dgv.Item(COL_CAL_IDDEP, iRowPartido).Value
                idCom_Doc = dgv.Item(COL_CAL_IDCOM, iRowPartido).Value
                idCal_Doc = dgv.Item(COL_CAL_IDCAL, iRowPartido).Value
                iDto_Doc = dgv.Item(COL_CAL_GSDTO, iRowPartido).Value
                sELoc_Doc = Trim(dgv.Item(COL_CAL_LOC, iRowPartido).Value)
                sEVis_Doc = Trim(dgv.Item(COL_CAL_VIS, iRowPartido).Value)
                ' The grid shows dd-mm-yyyy dates, which go back to yyyymmdd here. Step 2 converts
                ' sFecDIFER_Doc the other way before comparing it with the grid.
                sFecPARTI_Doc = Formatear_Fechas(Trim(dgv.Item(COL_CAL_FEC, iRowPartido).Value), "D-M-A", "AMD")
                sFecDIFER_Doc = Formatear_Fechas(Trim(dgv.Item(COL_CAL_FECDIF, iRowPartido).Value), "D-M-A", "AMD")
                ' Roles 1 a 6: nombre en las columnas 7 a 12, id en las 27 a 32
                For k = 1 To 6
                    array_nbDoc_partido(k) = Trim(dgv.Item(COL_CAL_DOC1 + k - 1, iRowPartido).Value)
                    array_idDoc_partido(k) = dgv.Item(COL_CAL_IDDOC1 + k - 1, iRowPartido).Value
                Next
                ' bOK_Doc starts False, so step 2 changes the row only if something sets it True
                ' in between.
                bOK_Doc = False
            Case 2
                If bOK_Doc Then
                    For k = 1 To 6
                        dgv.Item(COL_CAL_DOC1 + k - 1, iRowPartido).Value = array_nbDoc_partido(k)
                        dgv.Item(COL_CAL_IDDOC1 + k - 1, iRowPartido).Value = Trim(array_idDoc_partido(k))
                    Next
                    ' Como en Sacar_Partidos_Calendario: la fecha de diferido sólo si no es la del partido
                    If Formatear_Fechas(sFecDIFER_Doc, "AMD", "D-M-A") <> Trim(dgv.Item(COL_CAL_FEC, iRowPartido).Value) Then
                        dgv.Item(COL_CAL_FECDIF, iRowPartido).Value = Formatear_Fechas(sFecDIFER_Doc, "AMD", "D-M-A")
                    Else
                        dgv.Item(COL_CAL_FECDIF, iRowPartido).Value = ""
                    End If
                    ' Ya está grabado en Documentadores_Planificacion
                    dgv.Item(COL_CAL_MARCA, iRowPartido).Value = ""
                End If
        End Select
    End Sub

End Module
