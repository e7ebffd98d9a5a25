' Loads a championship's event calendar from MySQL over ODBC into the shared in-memory
' CalendarioTmp table, fills a list or combo box with the athletes or teams of one country and
' sport, and counts a country's athletes for a sport. The calendar load is a mark-and-sweep
' refresh: every existing "P_" row is marked with idTV 1000, each row returned by the query then
' updates its match or adds a new one, and rows still marked at the end are deleted. All three
' routines use the module-level odbcMysql connection and read ODBC "?" parameters by position, so
' the AddWithValue calls must follow the placeholder order in the SQL. The list routines turn the
' ISO country id into the stored Pais value with GetPaisUsingIdISO before querying.
Partial Module Funciones

    ''' <summary>
    ''' sFec of "" drops the date filter, and iDep or iMod of -1 drops the sport or modality filter.
    ''' The result rows are keyed in Tbl as "P_" plus the MySQL id. The routine reads the
    ''' module-level iCodCampeonato, sCodCampeonato and Maquina values.
    ''' </summary>
    Public Sub Cargar_Calendario_Pruebas_Stats(ByVal sFec As String, ByVal iDep As Integer, ByVal iMod As Integer)
        Dim RRw As DataRow() = Nothing
        Dim Tbl As DataTable = DsBaseDatos.Tables("CalendarioTmp")
        Dim sQuery As String = ""
        Dim iCont As Integer
        'Cargamos los eventos de los deportes de Stats
        '----------------------------------------------
        Dim DtTemp As DataTable, I As Integer
        Dim da As Odbc.OdbcDataAdapter

        ' Conceptos is joined several times under different aliases, each restricted by its own
        ' idTipo. CON and CO6 both resolve idCal, and CO2 and CO5 both resolve Orden, but
        ' different columns are taken from each. IFNULL keeps the outer-joined columns non-null
        ' when no concept matches.
        sQuery = "SELECT CPR.*, CON.nbConcepto as nbDeporte, CO1.nbConcepto AS nbAliPrueba, CO1.idTipoParticipante, IFNULL(CO2.abrConceptoElvitra,'') as idEvento, "
        sQuery &= "IFNULL(CO3.nbConcepto,'') as nbModalidad, IFNULL(CO4.abrConcepto,'') as nbFase, IFNULL(CO5.abrConcepto,'') as nbSerie, EST.nbEstadio, "
        sQuery &= "IFNULL(CO6.idTipoParticipante, 0) as idTipoDeporte, IFNULL(CO6.abrConceptoElvitra,'') as sidDeporteStats, IFNULL(CO6.idConceptoElvitra,'0') as idDeporteStats"
        sQuery &= " FROM CalendarioPruebas CPR"

        sQuery &= " LEFT JOIN  Conceptos CON      ON  CON.idTipo = " & Trim(36) & " AND CON.idConcepto = CPR.idCal"
        sQuery &= " LEFT JOIN  Conceptos CO1      ON  CO1.idTipo = " & Trim(53) & " AND CO1.idConcepto = CPR.idPrueba"
        sQuery &= " LEFT JOIN  Conceptos CO2      ON  CO2.idTipo = " & Trim(57) & " AND CO2.idConcepto = CPR.Orden"
        ' Stadium ids are held as text in abrPrueba, so the numeric idEstadio is cast to CHAR
        ' before the comparison.
        sQuery &= " LEFT JOIN  Estadios  EST      ON  CAST(EST.idEstadio as CHAR) = CPR.abrPrueba"
        sQuery &= " LEFT JOIN  Conceptos CO3      ON  CO3.idTipo = " & Trim(39) & " AND CO3.idConcepto = CPR.session_id_GSM"
        sQuery &= " LEFT JOIN  Conceptos CO4      ON  CO4.idTipo = " & Trim(56) & " AND CO4.idConcepto = CPR.Jornada"
        sQuery &= " LEFT JOIN  Conceptos CO5      ON  CO5.idTipo = " & Trim(57) & " AND CO5.idConcepto =  CPR.Orden"
        sQuery &= " LEFT JOIN  Conceptos CO6      ON  CO6.idTipo = " & Trim(36) & " AND CO6.idConcepto =  CPR.idCal"

        sQuery &= " WHERE idCompe = " & Trim(iCodCampeonato)
        ' An empty date selects every event that has a date. Otherwise the date goes in as a bound
        ' parameter, while the numeric filters are concatenated as integers.
        If sFec <> "" Then
            sQuery &= "   AND Fecha = ?"
        Else
            sQuery &= "   AND Fecha <> ''"
        End If
        If iDep <> -1 Then
            sQuery &= "   AND idCal = " & Trim(iDep)
        End If
        If iMod <> -1 Then
            sQuery &= "   AND session_id_GSM = " & Trim(iMod)
        End If
        sQuery &= " ORDER BY Fecha, Hora"

        DtTemp = New DataTable
        Try
            ' The parameter name "@Fecha" plays no part in ODBC binding. It is bound only when the
            ' "?" placeholder was added above, which keeps the placeholder and parameter counts
            ' equal.
            da = New Odbc.OdbcDataAdapter(sQuery, odbcMysql)
            If sFec <> "" Then
                da.SelectCommand.Parameters.AddWithValue("@Fecha", sFec)
            End If
            da.Fill(DtTemp)
            da.Dispose()
        Catch ex As Exception
            ' Leaving before the marking step means a failed query leaves Tbl exactly as it was.
            MsgBox(", sqltmp = " & sQuery & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' Every calendar row from an earlier load is tagged as a deletion candidate. Rows that the
        ' query returns again get idTV reassigned below, which removes the tag.
        sQuery = "IdAgenda LIKE 'P_%'"
        RRw = Tbl.Select(sQuery)
        For iCont = 0 To RRw.Count - 1
            RRw(iCont)("idTV") = 1000 'Esto es para eliminarlos luego
        Next
        If Not DtTemp Is Nothing Then
            For I = 0 To DtTemp.Rows.Count - 1
                ' The lookup key is built from the MySQL id. For example, id 57 gives "P_57",
                ' which also becomes IdAgenda when the row is added.
                sQuery = "IdAgenda = 'P_" & Trim(DtTemp.Rows(I)("id")) & "'"
                RRw = Tbl.Select(sQuery)
                If RRw.Count > 0 Then 'si esta, actualizamos los datos
                    RRw(0)("IdAgenda") = "P_" & Trim(DtTemp.Rows(I)("id"))
                    RRw(0)("Maquina") = Maquina
                    RRw(0)("idDeporte") = DtTemp.Rows(I)("idCal")
                    RRw(0)("Deporte") = Trim(DtTemp.Rows(I)("nbDeporte"))
                    RRw(0)("idPrueba") = DtTemp.Rows(I)("idPrueba")
                    RRw(0)("Prueba") = Trim(DtTemp.Rows(I)("nbAliPrueba"))
                    RRw(0)("idModalidad") = DtTemp.Rows(I)("session_id_GSM")
                    RRw(0)("nbModalidad") = DtTemp.Rows(I)("nbModalidad")
                    RRw(0)("Fecha") = DtTemp.Rows(I)("Fecha")
                    RRw(0)("Hora") = DtTemp.Rows(I)("Hora")
                    RRw(0)("CodCompe") = iCodCampeonato
                    RRw(0)("UltimoDia") = 0 'No lo sabemos aun
                    RRw(0)("CodFase") = DtTemp.Rows(I)("Jornada")
                    RRw(0)("Fase") = DtTemp.Rows(I)("nbFase")
                    RRw(0)("FechaUTC") = DtTemp.Rows(I)("FechaUTC")
                    '25/11/2013 (Nos cogemos el puesto final del mysql solo si está    )
                    Dim sNbPrueba As String = Trim(DtTemp.Rows(I)("nbPrueba"))
                    ' Both GetCampoResultado lookups below parse the nbPrueba text. An empty "M"
                    ' result stores PuestoFinal as 0, and any other result stores the trimmed
                    ' text.
                    Dim sPF As String = GetCampoResultado(sNbPrueba, "M")
                    If sPF = "" Then
                        RRw(0)("PuestoFinal") = 0
                    Else
                        RRw(0)("PuestoFinal") = Trim(sPF)
                    End If
                    RRw(0)("UltimoDia") = 0 'No lo sabemos aun
                    RRw(0)("Español") = DtTemp.Rows(I)("ChkPuntua")
                    RRw(0)("idEstado") = DtTemp.Rows(I)("idEstado")
                    RRw(0)("Directo") = GetCampoResultado(sNbPrueba, "dto") 'Pondremos ficheros de JOB cuando se empiece a cargar el evento
                    '-----------------------------------------
                    'Cogemos el estado en funcion de la hora
                    '-----------------------------------------
                    RRw(0)("idEstado") = GetEstadoDependienoDeHoraDirecto(DtTemp.Rows(I)("idEstado"), DtTemp.Rows(I)("Fecha") + DtTemp.Rows(I)("Hora"), RRw(0)("Directo"))
                    If RRw(0)("Directo") = 1 Then
                        ' The job file name takes the id after the "P_" prefix and pads it to six
                        ' digits. For example, IdAgenda "P_57" with sCodCampeonato "X" gives
                        ' "JOB_X_000057". The id must be numeric for CInt to succeed.
                        RRw(0)("FicheroDirecto") = "JOB_" & sCodCampeonato & "_" & String.Format("{0:000000}", CInt(Mid(RRw(0)("idAgenda"), 3)))
                    End If
                    ' Reassigning idTV clears the 1000 deletion tag. Val turns text that is not
                    ' numeric into 0.
                    RRw(0)("idTV") = CInt(Val(GetCampoResultado(sNbPrueba, "idtv")))
                    RRw(0)("TV") = GetNbTVFromMySql(RRw(0)("idTV"))
                    ' Updated rows take TextoEvento from abrPrueba, while new rows start with an
                    ' empty TextoEvento.
                    RRw(0)("TextoEvento") = DtTemp.Rows(I)("abrPrueba")
                    RRw(0)("Estado") = DtTemp.Rows(I)("idEstado")

                    RRw(0)("NroFinal") = 0
                    RRw(0)("idSubPrueba") = 0
                    RRw(0)("SubPrueba") = ""
                    ' The update path stores the stadium id as trimmed text, while the insert path
                    ' converts it with CInt, so new rows need a numeric abrPrueba.
                    RRw(0)("idEstadio") = Trim(DtTemp.Rows(I)("abrPrueba"))
                    RRw(0)("Estadio") = Trim(DtTemp.Rows(I)("nbEstadio"))
                    RRw(0)("idSerie") = DtTemp.Rows(I)("Orden")
                    RRw(0)("nbSerie") = DtTemp.Rows(I)("nbSerie")

                    RRw(0)("Serie") = Trim(DtTemp.Rows(I)("idEvento"))

                    RRw(0)("idTipoParticipante") = DtTemp.Rows(I)("idTipoParticipante")
                    ' CInt has no DBNull case, so DesUTC and idPruebaUnico must hold numbers for
                    ' every returned event.
                    RRw(0)("idTipoEnfrentamiento") = CInt(DtTemp.Rows(I)("DesUTC"))
                    RRw(0)("idEventoStats") = CInt(DtTemp.Rows(I)("idPruebaUnico"))
                    RRw(0)("idTipoDeporte") = Trim(DtTemp.Rows(I)("idTipoDeporte"))
                    RRw(0)("sidDeporteStats") = Trim(DtTemp.Rows(I)("sidDeporteStats"))
                    RRw(0)("idDeporteStats") = Trim(DtTemp.Rows(I)("idDeporteStats"))
                Else 'si no esta lo añadimos
                    Dim NewRow As DataRow
                    ' NewRow creates a row with the table's schema that stays detached until
                    ' Rows.Add. InicializarRowDS runs first, so the assignments that follow
                    ' override whatever it sets.
                    NewRow = Tbl.NewRow
                    '------------------------------------
                    'Inicializamos la Row a blancos
                    '------------------------------------
                    InicializarRowDS(NewRow)
                    NewRow("IdAgenda") = "P_" & Trim(DtTemp.Rows(I)("id"))
                    NewRow("Maquina") = Maquina
                    NewRow("idDeporte") = DtTemp.Rows(I)("idCal")
                    NewRow("Deporte") = Trim(DtTemp.Rows(I)("nbDeporte"))
                    NewRow("idPrueba") = DtTemp.Rows(I)("idPrueba")
                    NewRow("Prueba") = Trim(DtTemp.Rows(I)("nbAliPrueba"))
                    NewRow("idModalidad") = DtTemp.Rows(I)("session_id_GSM")
                    NewRow("nbModalidad") = DtTemp.Rows(I)("nbModalidad")
                    NewRow("Fecha") = DtTemp.Rows(I)("Fecha")
                    NewRow("Hora") = DtTemp.Rows(I)("Hora")
                    NewRow("CodCompe") = iCodCampeonato
                    NewRow("UltimoDia") = 0 'No lo sabemos aun
                    NewRow("CodFase") = DtTemp.Rows(I)("Jornada")
                    NewRow("Fase") = DtTemp.Rows(I)("nbFase")
                    NewRow("idEstado") = DtTemp.Rows(I)("idEstado")
                    NewRow("FechaUTC") = DtTemp.Rows(I)("FechaUTC")
                    '25/11/2013 (Nos cogemos el puesto final del mysql solo si está    )
                    Dim sNbPrueba As String = Trim(DtTemp.Rows(I)("nbPrueba"))
                    Dim sPF As String = GetCampoResultado(sNbPrueba, "M")
                    If sPF = "" Then
                        NewRow("PuestoFinal") = 0
                    Else
                        NewRow("PuestoFinal") = Trim(sPF)
                    End If
                    NewRow("UltimoDia") = 0 'No lo sabemos aun
                    NewRow("Español") = DtTemp.Rows(I)("ChkPuntua")
                    ' Only the insert path guards the Directo lookup. If it throws, the row falls
                    ' back to "0", so it is not treated as live and gets no job file.
                    Try
                        NewRow("Directo") = Trim(GetCampoResultado(sNbPrueba, "dto"))
                    Catch ex As Exception
                        NewRow("Directo") = "0"
                    End Try

                    '-----------------------------------------
                    'Cogemos el estado en funcion de la hora
                    '-----------------------------------------
                    NewRow("idEstado") = GetEstadoDependienoDeHoraDirecto(DtTemp.Rows(I)("idEstado"), DtTemp.Rows(I)("Fecha") + DtTemp.Rows(I)("Hora"), NewRow("Directo"))
                    ' Directo may hold text, for example "1". This comparison relies on late-bound
                    ' conversion, so either 1 or "1" produces a FicheroDirecto.
                    If NewRow("Directo") = 1 Then
                        NewRow("FicheroDirecto") = "JOB_" & sCodCampeonato & "_" & String.Format("{0:000000}", CInt(Mid(NewRow("idAgenda"), 3)))
                    End If
                    NewRow("idTV") = CInt(Val(GetCampoResultado(sNbPrueba, "idTV")))
                    NewRow("TV") = GetNbTVFromMySql(NewRow("idTV"))

                    NewRow("TextoEvento") = ""
                    NewRow("Estado") = DtTemp.Rows(I)("idEstado")
                    NewRow("NroFinal") = 0
                    NewRow("idSubPrueba") = 0
                    NewRow("SubPrueba") = ""
                    NewRow("idEstadio") = CInt(DtTemp.Rows(I)("abrPrueba"))
                    sNbPrueba = DtTemp.Rows(I)("abrPrueba")
                    NewRow("Estadio") = Trim(DtTemp.Rows(I)("nbEstadio"))
                    NewRow("idSerie") = DtTemp.Rows(I)("Orden")
                    NewRow("nbSerie") = DtTemp.Rows(I)("nbSerie")

                    '21/1/2013
                    'Para saber que evento van a ser dentro de la prueba y luego cargarlos
                    NewRow("Serie") = Trim(DtTemp.Rows(I)("idEvento"))

                    NewRow("idTipoParticipante") = DtTemp.Rows(I)("idTipoParticipante")
                    NewRow("idTipoEnfrentamiento") = CInt(DtTemp.Rows(I)("DesUTC"))                 'Cargamos getActivity_Meeting
                    NewRow("idEventoStats") = CInt(DtTemp.Rows(I)("idPruebaUnico"))               'Cargamos getActivity_Meeting
                    NewRow("idTipoDeporte") = Trim(DtTemp.Rows(I)("idTipoDeporte"))                                 'El tipo de deporte que tiene
                    NewRow("sidDeporteStats") = Trim(DtTemp.Rows(I)("sidDeporteStats"))                         'El identifificador del deporte de Stats
                    NewRow("idDeporteStats") = Trim(DtTemp.Rows(I)("idDeporteStats"))                             'El codigo del deporte de Stats
                    ' The row becomes visible to Tbl.Select only here, after every column has been
                    ' filled.
                    Tbl.Rows.Add(NewRow)
                    sNbPrueba = ""
                End If
            Next
        End If
        DtTemp = Nothing
        '------------------------------------------
        'Y ahora borramos los Stats que no estan
        '------------------------------------------
        sQuery = "IdAgenda LIKE 'P_%'  AND idTV = 1000"
        RRw = Tbl.Select(sQuery)
        For iCont = 0 To RRw.Count - 1
            RRw(iCont).Delete()
        Next
        'Lo dejamos aqui para pasarlo a la Ficha
        sQuery = "IdAgenda <> ''"
        RRw = Tbl.Select(sQuery)
        iCont = RRw.Count
    End Sub

    ''' <summary>
    ''' STipo "C" targets the combo box and "L" targets the list box. Any other value clears and
    ''' fills nothing, although the query still runs. Each item is an ELista built from the trimmed
    ''' name and the id.
    ''' </summary>
    Public Sub Cargar_Deportistas_Pais_Deporte(ByVal lLst As ListBox, ByVal cbC As ComboBox, ByVal STipo As String, _
                                               ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPaisIso As Integer)
        Dim I, idDeporteMysql As Integer
        Dim DtDep As DataTable
        Dim sQuery, sPaisIoc As String

        ' Modality is encoded in the stored sport id. For example, idDeporte 5 with modality 2
        ' queries sport 105. Any modality other than 1 or 2 leaves idDeporteMysql at 0.
        Select Case idModalidad
            Case 1
                idDeporteMysql = idDeporte
            Case 2
                idDeporteMysql = idDeporte + 100
        End Select

        Select Case STipo
            Case "C"
                cbC.Items.Clear()
                cbC.Text = "" 'Para que luego cargue bien los jugadores dejando el combo en blanco
            Case "L"
                lLst.Items.Clear()
        End Select

        ' The list matches Jugadores.Pais against the value resolved from the ISO id, not against
        ' the ISO id itself.
        sPaisIoc = GetPaisUsingIdISO("Pais", idPaisIso)

        'Cargamos los atletas
        '---------------------
        sQuery = "SELECT  nbJugador, idJugador FROM Jugadores WHERE idDeporte = " & Trim(idDeporteMysql)
        sQuery += " AND Pais = ?"
        sQuery += " ORDER BY nbJugador"
        DtDep = New DataTable
        Try
            Dim daDep As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sQuery, odbcMysql)
            ' This value fills the single "?" placeholder for Pais.
            daDep.SelectCommand.Parameters.AddWithValue("@Pais", Trim(sPaisIoc))
            daDep.Fill(DtDep)
            daDep.Dispose()
        Catch ex As Exception
            ' Because the control was cleared before the query, a failure leaves it empty.
            MsgBox(", sqltmp = " & sQuery & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For I = 0 To DtDep.Rows.Count - 1
            Select Case STipo
                Case "C"                                                                                                            'Para el Combo
                    cbC.Items.Add(New ELista(Trim(DtDep.Rows(I)("nbJugador")), DtDep.Rows(I)("idJugador")))
                Case "L"                                                                                                            'Para el Listbox
                    lLst.Items.Add(New ELista(Trim(DtDep.Rows(I)("nbJugador")), DtDep.Rows(I)("idJugador")))
            End Select
        Next
        DtDep = Nothing
    End Sub

    ''' <summary>
    ''' Mirrors the athlete loader but reads Equipos. The target is the combo box for STipo "C" and
    ''' the list box for "L".
    ''' </summary>
    Public Sub Cargar_Equipos_Pais_Deporte(ByVal lLst As ListBox, ByVal cbC As ComboBox, ByVal STipo As String, _
                                           ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPaisIso As Integer)
        Dim I, idDeporteMysql As Integer
        Dim DtDep As DataTable
        Dim sQuery, sPaisIoc As String

        ' Teams allow a third modality offset. For example, idDeporte 5 with modality 3 queries
        ' sport 205, and unlisted modalities query sport 0.
        Select Case idModalidad
            Case 1
                idDeporteMysql = idDeporte
            Case 2
                idDeporteMysql = idDeporte + 100
            Case 3
                idDeporteMysql = idDeporte + 200
        End Select

        Select Case STipo
            Case "C"
                cbC.Items.Clear()
                cbC.Text = "" 'Para que luego cargue bien los equipos dejando el combo en blanco
            Case "L"
                lLst.Items.Clear()
        End Select

        sPaisIoc = GetPaisUsingIdISO("Pais", idPaisIso)

        'Cargamos los equipos
        '--------------------
        sQuery = "SELECT  nbEquipo, idEquipo FROM Equipos WHERE idDeporte = " & Trim(idDeporteMysql)
        sQuery += " AND Pais = ?"
        sQuery += " ORDER BY nbEquipo"
        DtDep = New DataTable
        Try
            Dim daDep As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sQuery, odbcMysql)
            ' The trimmed country value is the only bound parameter, matching the one "?" in the
            ' query.
            daDep.SelectCommand.Parameters.AddWithValue("@Pais", Trim(sPaisIoc))
            daDep.Fill(DtDep)
            daDep.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sQuery & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For I = 0 To DtDep.Rows.Count - 1
            Select Case STipo
                Case "C"                                                                                                            'Para el Combo
                    cbC.Items.Add(New ELista(Trim(DtDep.Rows(I)("nbEquipo")), DtDep.Rows(I)("idEquipo")))
                Case "L"                                                                                                            'Para el Listbox
                    lLst.Items.Add(New ELista(Trim(DtDep.Rows(I)("nbEquipo")), DtDep.Rows(I)("idEquipo")))
            End Select
        Next
        DtDep = Nothing
    End Sub

    ''' <summary>
    ''' Counts Jugadores rows for the sport under modality offsets 0 and 100, for example idDeporte
    ''' 7 gives IN (7,107). Unlike the list loaders, the country value is compared to Pais as given,
    ''' with no ISO conversion. On a query error Exit Function returns the default Integer 0.
    ''' </summary>
    Public Function Numero_Deportistas_Pais_Deporte(ByVal idDeporte As Integer, ByVal idPaisGarbeto As String, ByVal nbJug As String) As Integer
        Dim iNumeroDeportistas As Integer = 0
        '---------------------------------------------------------------------------
        'OBTIENE EL NUMERO DE DEPORTISTAS O EQUIPOS SEGUN ELRANEX Y EL DEPORTE
        '---------------------------------------------------------------------------
        Dim sQuery As String = "SELECT  COUNT(*) FROM Jugadores " & _
                               " WHERE idDeporte IN (" & Trim(idDeporte) & "," & _
                                                         Trim(idDeporte + 100) & ")"
        ' The parameters below must be added in this order: Pais first, then the two LIKE
        ' patterns.
        sQuery &= " AND Pais = ?"
        If nbJug <> "" Then
            sQuery &= " AND (ncJugador LIKE ? or  nbJugador LIKE ?)"
        End If
        Dim DtJug As DataTable
        Dim da As Odbc.OdbcDataAdapter
        '-----------------------------------
        'Obtenemos los Jugadores de la BBDD
        '-----------------------------------
        DtJug = New DataTable
        Try
            da = New Odbc.OdbcDataAdapter(sQuery, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@Pais", Trim(idPaisGarbeto))
            ' A non-empty nbJug matches as a substring of either name column. For example, "ana"
            ' becomes "%ana%" for both placeholders.
            If nbJug <> "" Then
                da.SelectCommand.Parameters.AddWithValue("@ncJugador", "%" & nbJug & "%")
                da.SelectCommand.Parameters.AddWithValue("@nbJugador", "%" & nbJug & "%")
            End If
            da.Fill(DtJug)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sQuery & ". Err: " & ex.ToString)
            Exit Function
        End Try
        ' COUNT(*) returns one row, and the DBNull check guards the cell before its implicit
        ' conversion to Integer.
        If DtJug.Rows.Count > 0 Then
            If Not IsDBNull(DtJug.Rows(0).Item(0)) Then
                iNumeroDeportistas = DtJug.Rows(0).Item(0)
            Else
                iNumeroDeportistas = 0
            End If
        Else
            iNumeroDeportistas = 0
        End If
        DtJug = Nothing
        Return iNumeroDeportistas
    End Function

End Module
