''' <summary>
''' Writes the XML sections for competitions of an Olympic-style championship, using data read over
''' the shared ODBC connection odbcMysql from the MySQL tables Calendario, Clasificacion,
''' Competiciones, Paises, Equipos and EquiposTemporadas. Control runs top-down. Sacar_Competiciones
''' picks the sports, and De_Un_Deporte opens one file per sport. Sacar_Xml_Competicion writes each
''' comp element with its participants and phases, and each phase descends through groups, matchdays
''' and matches, with standings added where they exist. Every level writes through the shared
''' streamWriter and the shared sLinea buffer. It writes its opening tag, calls the next level down,
''' then writes its closing tag, so the call order must stay nested for the tags to balance. Failed
''' queries show a MsgBox and end that method early.
''' </summary>
Module Funciones_Xml_Veldatro_COM
    ''' <summary>
    ''' Entry point per sport. An iDeporte of -1 processes every sport listed for the current
    ''' championship (iCodCampeonato). Any other value is passed straight to
    ''' VeldaTro_COM_Sacar_Competiciones_De_Un_Deporte. When the competition list or the sport list
    ''' comes back blank, nothing at all is written for the -1 case.
    ''' </summary>
    Public Sub VeldaTro_COM_Sacar_Competiciones_MySql(ByVal idIdioma As Integer, ByVal iDeporte As Int16)
        Dim sCompeticiones As String, aCompeticiones() As String
        Dim j As Int16, sum As String, aDeportes() As String

        If iDeporte = -1 Then
            sCompeticiones = GetCompeticionesOlimpicas(iCodCampeonato)
            aCompeticiones = Split(sCompeticiones, "@@@")
            ' The test is made on the raw string because Split of an empty string still yields a
            ' one-element array, so checking the array length would not detect an empty result.
            If Trim(sCompeticiones) <> "" Then
                ' The sport list is comma-separated, and the variable sum is reused to hold it and
                ' later each per-sport lookup result.
                sum = GetDeportesDeUnaCompeticionOlimpica(iCodCampeonato)
                If Trim(sum) <> "" Then
                    aDeportes = Split(sum, ",")
                    ' For example, a list "3, 12" gives two passes, with 3 and then 12. Trim
                    ' strips the space before each piece is converted to the Int16 parameter.
                    For j = 0 To UBound(aDeportes)
                        sum = GetTipoDeporteOlimpico(Trim(aDeportes(j)))
                        ' The trimmed text is converted implicitly to Int16 when passed, so a
                        ' non-numeric piece raises a conversion error here.
                        VeldaTro_COM_Sacar_Competiciones_De_Un_Deporte(idIdioma, Trim(aDeportes(j)))
                    Next j
                End If
            End If
        Else
            ' With a specific sport the championship lists are not checked here; the called method
            ' repeats the lookups itself.
            VeldaTro_COM_Sacar_Competiciones_De_Un_Deporte(idIdioma, iDeporte)
        End If
    End Sub

    ''' <summary>
    ''' Writes one output file for a single sport. It is written only when the championship has
    ''' competitions and sports and the sport's idTipoParticipante parameter equals 4. Each entry of
    ''' the "@@@"-separated competition list is a comma-separated triple of sport, modality and
    ''' competition. Only entries whose first field matches the requested sport are written, in list
    ''' order, into the same file.
    ''' </summary>
    Public Sub VeldaTro_COM_Sacar_Competiciones_De_Un_Deporte(ByVal idIdioma As Integer, ByVal iDeporte As Int16)
        Dim sFichero As String = ""
        Dim i As Int16, j As Integer, k As Integer, iDep As Integer
        Dim sCompeticiones As String, aCompeticiones() As String
        Dim sDeporte As String

        ' Re-reads the same championship lists that the -1 path of the caller already fetched,
        ' because this method can also be called directly with a single sport.
        sCompeticiones = GetCompeticionesOlimpicas(iCodCampeonato)
        aCompeticiones = Split(sCompeticiones, "@@@")
        If Trim(sCompeticiones) <> "" Then
            Dim sDeportes As String = GetDeportesDeUnaCompeticionOlimpica(iCodCampeonato)
            ' The sport list acts only as a gate here. When the championship reports no sports, no
            ' file is opened for any of them.
            If Trim(sDeportes) <> "" Then
                Dim aDeportes() As String = Split(sDeportes, ",")
                ' The sport is copied to an Integer so that Trim can turn it into text for the
                ' comparison with the first field of each entry.
                iDep = iDeporte
                sDeporte = GetNbDeporteIdioma(idIdioma, iDeporte)
                ' CShort of the trimmed parameter throws if the stored value is not numeric. Any
                ' type other than 4 skips the sport entirely, and no file is opened.
                If CShort(Trim(GetParamConcepto(TipoConceptos.Deportes_Modalidades_Olimpicas, iDeporte, "idTipoParticipante"))) = 4 Then
                    ' The file is opened once before the loop and closed once after it, so every
                    ' matching competition of the sport lands in the same file in list order.
                    sFichero = VeldaTro_Abrir_Fichero(idIdioma, iDeporte)
                    For i = 0 To UBound(aCompeticiones)
                        ' For example, the entry "12,3,457" gives sport 12, modality j = 3 and
                        ' competition k = 457. An entry with fewer than three fields raises an
                        ' index error at the next lines.
                        Dim aTmp() As String = Split(aCompeticiones(i), ",")
                        k = Trim(aTmp(2))
                        j = Trim(aTmp(1))
                        ' Trim on the number converts it to a string, so the match is textual. An
                        ' entry " 12" matches sport 12 only because the field is trimmed too.
                        If Trim(aTmp(0)) = Trim(iDep) Then
                            VeldaTro_COM_Sacar_Xml_Competicion_MySql(idIdioma, iDeporte, k, j, sDeporte, sFichero)
                        End If
                    Next i
                    ' Closing after the loop ends the per-sport file; nothing is written to it
                    ' after this point.
                    VeldaTro_Cerrar_Fichero(sFichero)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives the clas_gen attribute of a phase. It returns "1" when the first Calendario row for
    ''' the competition and CodFase has a non-blank Grupo, and "0" when it is blank, when there are
    ''' no rows, or when the query fails. Only row 0 is inspected, and with no ORDER BY, which row
    ''' comes first is up to the database.
    ''' </summary>
    Public Function Sacar_Atributo_Clasificacion_Fase_MySql(ByVal idIdioma As Integer, ByVal iDep As Int16, ByVal iCom As Integer, ByVal iFas As Int16) As String
        Dim sSql As String, odrTmp As DataTable, sRes As String = "0"

        sSql = "SELECT * FROM Calendario"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & " AND  CodFase = " & Trim(iFas)
        odrTmp = New DataTable

        Try
            ' Fill opens the connection if it is closed and restores its previous state
            ' afterwards, so the shared connection may be open or closed when this is called.
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            ' The MsgBox blocks until it is dismissed. The function then returns the default "0",
            ' and the fase tag is still written with that value.
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return sRes
        End Try

        ' The whole result is reduced to a single flag. A phase whose first row has no group reads
        ' as "0" even if later rows do have one.
        If odrTmp.Rows.Count > 0 Then
            If Trim(odrTmp.Rows(0)("Grupo")) <> "" Then
                sRes = "1"
            End If
        End If

        odrTmp = Nothing

        Sacar_Atributo_Clasificacion_Fase_MySql = sRes

    End Function

    ''' <summary>
    ''' Writes the grupos block of one phase and PuestoFinal. It writes one grupo per distinct Grupo
    ''' value in Calendario, each holding a localized description, its matchdays, and optionally the
    ''' standings. The return value is always the empty string; callers use the method only for what
    ''' it writes.
    ''' </summary>
    Public Function VeldaTro_COM_Sacar_Seccion_Grupos_MySql(ByVal idIdioma As Integer, ByVal iDep As Int16, ByVal iCom As Integer, ByVal iFas As Int16, ByVal iPto As Int16) As String
        Dim sSql As String, odrTmp As DataTable, sRes As String, i As Integer, sGrupo As String

        ' Languages 0 to 4 choose the group label by code, and any other code keeps the default
        ' set here.
        sGrupo = "Group"
        Select Case idIdioma
            Case 0
                sGrupo = "Grupo"
            Case 1
                sGrupo = "Group"
            Case 2
                sGrupo = "Grupo"
            Case 3
                sGrupo = "Gruppo"
            Case 4
                sGrupo = "Grouper"
        End Select

        sRes = ""

        ' DISTINCT gives one grupo element per group value. A phase without groups yields a single
        ' row with an empty Grupo, so it still produces exactly one grupo element.
        sSql = "SELECT DISTINCT Grupo FROM Calendario"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & " AND CodFase  = " & Trim(iFas)
        sSql = sSql & "   AND PuestoFinal = " & Trim(iPto)
        sSql = sSql & " ORDER BY Grupo"

        ' The opening tag is written before the query runs, at five tabs of indentation, one level
        ' inside the fase element.
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<grupos>")

        odrTmp = New DataTable

        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return sRes
        End Try

        For i = 0 To odrTmp.Rows.Count - 1
            ' The raw group value becomes the id, so an ungrouped phase is written with
            ' id_grupo="".
            sLinea = "<grupo id_grupo=" & Chr(34) & Trim(odrTmp.Rows(i)("Grupo")) & Chr(34)

            ' con_clas is "1" for a named group and "0" for the empty group, mirroring the
            ' clas_gen rule of Sacar_Atributo_Clasificacion_Fase_MySql but per group.
            If Trim(odrTmp.Rows(i)("Grupo")) <> "" Then
                sLinea = sLinea & " con_clas=" & Chr(34) & "1" & Chr(34)
            Else
                sLinea = sLinea & " con_clas=" & Chr(34) & "0" & Chr(34)
            End If

            sLinea = sLinea & ">"

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' The lowercase column name still finds Grupo, because DataRow lookup by name falls
            ' back to a case-insensitive match.
            If Trim(odrTmp.Rows(i)("grupo")) <> "" Then
                ' For example, language 3 with group "A" gives the text "Gruppo A". An empty group
                ' gets an empty desc_grupo instead of a label with nothing after it.
                sLinea = "<desc_grupo><![CDATA[" & sGrupo & " " & Trim(odrTmp.Rows(i)("Grupo")) & "]]></desc_grupo>"
            Else
                sLinea = "<desc_grupo></desc_grupo>"
            End If

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Si tiene Jornadas que las saque
            VeldaTro_COM_Sacar_Seccion_Jornadas_MySql(idIdioma, iDep, iCom, iFas, iPto, odrTmp.Rows(i)("Grupo"))

            ' The check uses only the competition and phase, not the group. If any standings exist
            ' for the phase, every group tries to write its own, and the called method writes
            ' nothing for a group that has none. A result of 0 means no standings or a failed
            ' query.
            If CheckSiExisteClfDeUnaFaseDrasara(iCom, iFas) > 0 Then

                VeldaTro_COM_Sacar_Seccion_Clasificacion_MySql(iDep, iCom, iFas, iPto, odrTmp.Rows(i)("Grupo"))

            End If

            ' Closed only after the matchdays and standings, so jornadas and clasific stay nested
            ' inside the grupo element.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</grupo>")
        Next i

        odrTmp = Nothing

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</grupos>")

        Return sRes

    End Function

    ''' <summary>
    ''' Writes the jornadas block of one group. It writes one jornada per distinct Jornada value, in
    ''' ascending order, each carrying the date-range attributes and wrapping the matches of that
    ''' matchday. The return value is always the empty string.
    ''' </summary>
    Public Function VeldaTro_COM_Sacar_Seccion_Jornadas_MySql(ByVal idIdioma As Integer, ByVal iDep As Int16, ByVal iCom As Integer, ByVal iFas As Int16, ByVal iPto As Int16, ByVal sGru As String) As String
        Dim sSql As String, odrTmp As DataTable, sRes As String, i As Integer

        sRes = ""

        sSql = "SELECT DISTINCT Jornada FROM Calendario"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & " AND CodFase  = " & Trim(iFas)
        sSql = sSql & "   AND PuestoFinal = " & Trim(iPto)
        ' The group is the only value sent as a parameter. The numeric keys are concatenated into
        ' the text.
        sSql = sSql & "   AND Grupo  = ?"
        sSql = sSql & " ORDER BY Jornada"

        ' Seven tabs put jornadas one level inside grupo, whose children use the same depth.
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<jornadas>")

        odrTmp = New DataTable

        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            ' ODBC binds "?" placeholders by position, so the "@Grupo" name is ignored. The
            ' trimmed group fills the single placeholder.
            dataAdapter.SelectCommand.Parameters.AddWithValue("@Grupo", Trim(sGru))
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return sRes
        End Try

        For i = 0 To odrTmp.Rows.Count - 1
            ' Jornadas
            sLinea = "<jornada id_jor=" & Chr(34) & Trim(odrTmp.Rows(i)("Jornada")) & Chr(34)
            ' Every matchday is typed "J" regardless of sport or phase.
            sLinea = sLinea & " tipo_jor=" & Chr(34) & "J" & Chr(34)
            ' Fechas
            sLinea = sLinea & VeldaTro_COM_Sacar_Seccion_Jornadas_Fechas_MySql(iDep, iCom, iFas, iPto, sGru, odrTmp.Rows(i)("Jornada"))
            ' Cerramos
            sLinea = sLinea & ">"

            ' The tag is written only after the date attributes are appended, because that range
            ' needs its own query per matchday.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Hay que sacar los partidos
            VeldaTro_COM_Sacar_Seccion_Partidos_MySql(idIdioma, iDep, iCom, iFas, iPto, sGru, odrTmp.Rows(i)("Jornada"))

            ' The closing tag follows the matches, so each partidos block sits inside its jornada.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</jornada>")
        Next i

        odrTmp = Nothing

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</jornadas>")

        Return sRes

    End Function

    ''' <summary>
    ''' Writes the partidos block of one matchday in Orden order. Each partido carries its ids,
    ''' date, time, broadcast code, UTC date and agenda id, then a description. A res element
    ''' follows with one partic for the home side and one for the away side. Each partic has a
    ''' winner flag, medal text and country codes, plus dato elements for the total and for either
    ''' penalties or sets. The return value is always the empty string.
    ''' </summary>
    Public Function VeldaTro_COM_Sacar_Seccion_Partidos_MySql(ByVal idIdioma As Integer, ByVal iDep As Int16, ByVal iCom As Integer, ByVal iFas As Int16, ByVal iPto As Int16, ByVal sGru As String, ByVal iJor As Int16) As String
        Dim sSql As String, odrTmp As DataTable, sRes As String, i As Integer
        Dim sr As String

        sRes = ""

        sSql = "SELECT CAL.idCal, CAL.Fecha, CAL.Hora, CAL.idLoc, CAL.idVis, CAL.nbLoc, CAL.nbVis, CAL.nbLoc2, CAL.NbVis2, CAL.gsDirecto, CAL.ResLoc, CAL.ResVis, CAL.PenLoc, CAL.PenVis, CAL.idEstado, CAL.FechaUTC,"
        sSql = sSql & "  CAL.idLoc2, CAL.idCalElvitra, CAL.ResLoc, CAL.ResVis, CAL.PenLoc, CAL.PenVis,CAL.ResL1, CAL.ResL2, CAL.ResL3, CAL.ResL4, CAL.ResL5, CAL.ResV1, CAL.ResV2, CAL.ResV3, CAL.ResV4, CAL.ResV5,"
        ' IFNULL turns a missing country into "" or 0, so the attributes and GetNbPaisIdioma
        ' always receive a value even when the LEFT JOIN to Paises found no row.
        sSql = sSql & " IFNULL(PAI.AlfaISO3, '') as PaisISOLoc, IFNULL(PAI.PaisINT,'') as PaisCoiLoc, IFNULL(PAI.idPaisISO, 0) as idPaisISOLoc,"
        sSql = sSql & " IFNULL(PA1.AlfaISO3, '') as PaisISOVis, IFNULL(PA1.PaisINT,'') as PaisCoiVis, IFNULL(PA1.idPaisISO, 0) as idPaisISOVis,"
        sSql = sSql & " COM.idCompeElvitra, COM.idSeasonElvitra"
        sSql = sSql & " FROM Calendario CAL "
        ' LEFT OUTER JOINs keep matches whose country or competition has no match in the joined
        ' table, instead of dropping them from the output.
        sSql = sSql & " LEFT OUTER JOIN Paises PAI ON PAI.Pais = CAL.PaisLOC"
        sSql = sSql & " LEFT OUTER JOIN Paises PA1 ON PA1.Pais = CAL.PaisVIS"
        sSql = sSql & " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        sSql = sSql & " WHERE CAL.idCompe = " & Trim(iCom)
        sSql = sSql & " AND CAL.CodFase  = " & Trim(iFas)
        sSql = sSql & "   AND CAL.PuestoFinal = " & Trim(iPto)
        sSql = sSql & "   AND CAL.Grupo  = ?"
        sSql = sSql & "   AND CAL.Jornada  = " & Trim(iJor)
        ' Orden fixes the order in which matches appear within the matchday.
        sSql = sSql & " ORDER BY Orden"

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<partidos>")

        odrTmp = New DataTable

        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@Grupo", Trim(sGru))
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return sRes
        End Try

        For i = 0 To odrTmp.Rows.Count - 1

            sLinea = "<partido id_partido=" & Chr(34) & Trim(odrTmp.Rows(i)("idCal")) & Chr(34)
            sLinea = sLinea & " fec_partido=" & Chr(34) & Trim(odrTmp.Rows(i)("Fecha")) & Chr(34)
            sLinea = sLinea & " hora_partido=" & Chr(34) & Trim(odrTmp.Rows(i)("Hora")) & Chr(34)
            ' Every match is typed "E".
            sLinea = sLinea & " tip_partido=" & Chr(34) & "E" & Chr(34)
            ' Only matches with gsDirecto 1 get a broadcast code. Sports 12 and 19 build it from
            ' the calendar id; the rest use both participant ids and the Elvitra ids. The space after
            ' = is allowed in XML.
            If odrTmp.Rows(i)("gsDirecto") = 1 Then
                Select Case iDep
                    Case 12, 19
                        sLinea = sLinea & " id_retr= " & Chr(34)
                        ' Sports 12 and 19 pass the calendar id with zeros for the remaining
                        ' arguments, while other sports pass both participant ids and the three
                        ' Elvitra ids.
                        sLinea = sLinea & GetCodigoPartido(iDep, iCom, iFas, iJor, odrTmp.Rows(i)("IdCal"), 0, 0, 0, 0)
                        sLinea = sLinea & Chr(34)
                    Case Else
                        sLinea = sLinea & " id_retr= " & Chr(34)
                        sLinea = sLinea & GetCodigoPartido(iDep, iCom, iFas, iJor, odrTmp.Rows(i)("idLoc"), odrTmp.Rows(i)("idVis"), odrTmp.Rows(i)("idCompeElvitra"), odrTmp.Rows(i)("idSeasonElvitra"), odrTmp.Rows(i)("idCalElvitra"))
                        sLinea = sLinea & Chr(34)
                End Select
            Else
                ' Matches not marked for broadcast still carry the attribute, with an empty value.
                sLinea = sLinea & " id_retr= " & Chr(34) & Chr(34)
            End If
            sLinea = sLinea & " fec_utc=" & Chr(34) & Trim(odrTmp.Rows(i)("FechaUTC")) & Chr(34)
            ' The id is two five-digit zero-padded numbers joined together. For example,
            ' competition 457 with idCal 1234 gives "00457" and "01234", so "0045701234". A value
            ' above 99999 is not cut, so it lengthens the id.
            sLinea = sLinea & " id_agenda=" & Chr(34) & String.Format("{0:00000}", iCom) & String.Format("{0:00000}", odrTmp.Rows(i)("idCal")) & Chr(34)
            sLinea = sLinea & ">"

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' The description differs by sport. Sport 18 uses the stored names; 12 and 19 use
            ' names, or "A/B - C/D" for pairs; all others use the names of the two countries in
            ' the chosen language.
            Select Case iDep
                Case 18
                    sLinea = "<desc_partido><![CDATA[" & Trim(odrTmp.Rows(i)("nbLoc")) & " - " & Trim(odrTmp.Rows(i)("nbVis")) & "]]></desc_partido>"

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                Case 12, 19
                    ' A positive idLoc2 marks a doubles match, and the description then joins both
                    ' players of each side with "/".
                    If odrTmp.Rows(i)("idLoc2") > 0 Then
                        sLinea = "<desc_partido><![CDATA["
                        sLinea = sLinea & Trim(odrTmp.Rows(i)("nbLoc")) & "/" & Trim(odrTmp.Rows(i)("nbLoc2"))
                        sLinea = sLinea & " - "
                        sLinea = sLinea & Trim(odrTmp.Rows(i)("nbVis")) & "/" & Trim(odrTmp.Rows(i)("nbVis2"))
                        sLinea = sLinea & "]]></desc_partido>"

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Else
                        sLinea = "<desc_partido><![CDATA[" & Trim(odrTmp.Rows(i)("nbLoc")) & " - " & Trim(odrTmp.Rows(i)("nbVis")) & "]]></desc_partido>"

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                Case Else
                    ' Country names come from the ISO ids. A match without a country passes 0,
                    ' from the IFNULL in the query.
                    sLinea = "<desc_partido><![CDATA[" & Funciones_DataSet.GetNbPaisIdioma(idIdioma, odrTmp.Rows(i)("idPaisISOLoc")) & " - " & Funciones_DataSet.GetNbPaisIdioma(idIdioma, odrTmp.Rows(i)("idPaisISOVis")) & "]]></desc_partido>"

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
            End Select

            ' sResAux lists, joined by "_", the dato ids that each partic will carry. "1" means
            ' the total only, and "1_2" means the total plus penalties. For sports 12 and 19 one
            ' id is added per played set.
            Dim iPenLoc As Int16 = 0, iPenVis As Int16 = 0, sResAux As String = "1"
            If Not IsDBNull(odrTmp.Rows(i)("PenLoc")) Then
                ' Penalties count only when the columns are not null and not both zero. Their
                ' values then take part in the winner test and appear as dato 2 for sports other
                ' than 12 and 19.
                If Not (odrTmp.Rows(i)("PenLoc") = 0 And odrTmp.Rows(i)("PenVis") = 0) Then
                    sResAux = "1_2"
                    iPenLoc = odrTmp.Rows(i)("PenLoc")
                    iPenVis = odrTmp.Rows(i)("PenVis")
                End If
            End If

            Select Case iDep
                Case 12, 19                                                         ' RK Y BSK 3x3
                    ' Sets are listed only for states 1 to 7. A set counts while its ResL column
                    ' is not null and its ResL and ResV are not both zero, up to 5. For example,
                    ' if sets 1 and 2 have scores and set 3 is 0-0, the loop adds "_2_3".
                    If odrTmp.Rows(i)("idEstado") > 0 And odrTmp.Rows(i)("idEstado") < 8 Then
                        For j As Int16 = 1 To 5
                            If IsDBNull(odrTmp.Rows(i)("ResL" & Trim(j))) Then
                                Exit For
                            Else
                                If (odrTmp.Rows(i)("ResL" & Trim(j)) = 0 And odrTmp.Rows(i)("ResV" & Trim(j)) = 0) Then Exit For
                            End If
                            ' Set j is given id j+1 because id 1 is already used by the total.
                            sResAux = sResAux & "_" & Trim(j + 1)
                        Next j
                    End If
                Case Else
            End Select

            sLinea = "<res datos=" & Chr(34) & sResAux & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Cabecera equipo 1
            sLinea = "<partic id_partic=" & Chr(34) & Trim(odrTmp.Rows(i)("idLoc")) & Chr(34)
            ' The home side wins only when its total plus penalties is strictly greater. For
            ' example, 2-2 with penalties 4-3 gives 6 against 5, so the home side gets "1". A
            ' plain draw gives "0" to both sides.
            If odrTmp.Rows(i)("ResLoc") + iPenLoc > odrTmp.Rows(i)("ResVis") + iPenVis Then
                sr = "1"
            Else
                sr = "0"
            End If
            Dim sClf As String = ""
            ' Medal text is set only for finished matches (state 7) of phase 1. With PuestoFinal
            ' 1, the winner gets classification name 1 and the loser name 2. With PuestoFinal 3,
            ' only the winner gets name 3. Every other case leaves it empty.
            If odrTmp.Rows(i)("idEstado") = 7 Then
                Select Case iFas
                    Case 1
                        Select Case iPto
                            Case 1
                                Select Case sr
                                    Case "0"
                                        sClf = Funciones_DataSet.GetNbClasificadoIdioma(idIdioma, 2)
                                    Case "1"
                                        sClf = Funciones_DataSet.GetNbClasificadoIdioma(idIdioma, 1)
                                End Select
                            Case 3
                                If sr = "1" Then
                                    sClf = Funciones_DataSet.GetNbClasificadoIdioma(idIdioma, 3)
                                End If
                        End Select
                End Select
            End If
            sLinea = sLinea & " ganador=" & Chr(34) & sr & Chr(34)
            sLinea = sLinea & " medalla=" & Chr(34) & sClf & Chr(34)
            sLinea = sLinea & " PaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisISOLoc")) & Chr(34)
            sLinea = sLinea & " PaisCOI=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisCoiLoc")) & Chr(34)
            sLinea = sLinea & " idPaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("idPaisISOLoc")) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Resultado total
            If odrTmp.Rows(i)("idEstado") = 0 Or odrTmp.Rows(i)("idEstado") = 9 Or odrTmp.Rows(i)("idEstado") = 100 Then
                ' States 0, 9 and 100 show "-" instead of the stored score for the total.
                sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & "-" & "]]></dato>"
            Else
                sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & Trim(odrTmp.Rows(i)("ResLoc")) & "]]></dato>"
            End If
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            Select Case iDep
                Case 12, 19                                                         ' RK Y BSK 3x3
                    ' The stop rules match those used to build sResAux, so the set dato ids
                    ' written here agree with the list announced in the res element. Nothing is
                    ' written when the list holds only the total.
                    If odrTmp.Rows(i)("idEstado") > 0 And odrTmp.Rows(i)("idEstado") < 8 AndAlso sResAux <> "1" Then
                        For j As Int16 = 1 To 5
                            If IsDBNull(odrTmp.Rows(i)("ResL" & Trim(j))) Then
                                Exit For
                            Else
                                If (odrTmp.Rows(i)("ResL" & Trim(j)) = 0 And odrTmp.Rows(i)("ResV" & Trim(j)) = 0) Then Exit For
                            End If
                            ' Each set score is written as dato j+1. For example, set 1 becomes
                            ' dato 2 and set 2 becomes dato 3.
                            sLinea = "<dato id_dato=" & Chr(34) & Trim(j + 1) & Chr(34) & "><![CDATA[" & Trim(odrTmp.Rows(i)("ResL" & Trim(j))) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Next j
                    End If
                Case Else
                    ' For sports other than 12 and 19, the home penalty tally is written as dato 2
                    ' only when penalties were detected above.
                    If sResAux = "1_2" Then
                        sLinea = "<dato id_dato=" & Chr(34) & "2" & Chr(34) & "><![CDATA[" & Trim(iPenLoc) & "]]></dato>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
            End Select

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partic>")

            ' Cabecera equipo 2
            sLinea = "<partic id_partic=" & Chr(34) & Trim(odrTmp.Rows(i)("idVis")) & Chr(34)
            ' The away side wins only when its total plus penalties is strictly greater, so at
            ' most one side is flagged as winner.
            If odrTmp.Rows(i)("ResLoc") + iPenLoc < odrTmp.Rows(i)("ResVis") + iPenVis Then
                sr = "1"
            Else
                sr = "0"
            End If
            sClf = ""
            ' The medal rule is the same as for the home side, applied to the away winner flag.
            If odrTmp.Rows(i)("idEstado") = 7 Then
                Select Case iFas
                    Case 1
                        Select Case iPto
                            Case 1
                                Select Case sr
                                    Case "0"
                                        sClf = Funciones_DataSet.GetNbClasificadoIdioma(idIdioma, 2)
                                    Case "1"
                                        sClf = Funciones_DataSet.GetNbClasificadoIdioma(idIdioma, 1)
                                End Select
                            Case 3
                                If sr = "1" Then
                                    sClf = Funciones_DataSet.GetNbClasificadoIdioma(idIdioma, 3)
                                End If
                        End Select
                End Select
            End If
            sLinea = sLinea & " ganador=" & Chr(34) & sr & Chr(34)
            sLinea = sLinea & " medalla=" & Chr(34) & sClf & Chr(34)
            sLinea = sLinea & " PaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisISOVis")) & Chr(34)
            sLinea = sLinea & " PaisCOI=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisCoiVis")) & Chr(34)
            sLinea = sLinea & " idPaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("idPaisISOVis")) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' The away total follows the same "-" rule for states 0, 9 and 100.
            If odrTmp.Rows(i)("idEstado") = 0 Or odrTmp.Rows(i)("idEstado") = 9 Or odrTmp.Rows(i)("idEstado") = 100 Then
                sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & "-" & "]]></dato>"
            Else
                sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & Trim(odrTmp.Rows(i)("ResVis")) & "]]></dato>"
            End If
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            Select Case iDep
                Case 12, 19                                                         ' RK Y BSK 3x3
                    ' The stop test still reads the ResL columns, exactly as for the home side, so
                    ' both sides write the same number of set dato elements.
                    If odrTmp.Rows(i)("idEstado") > 0 And odrTmp.Rows(i)("idEstado") < 8 AndAlso sResAux <> "1" Then
                        For j As Int16 = 1 To 5
                            If IsDBNull(odrTmp.Rows(i)("ResL" & Trim(j))) Then
                                Exit For
                            Else
                                If (odrTmp.Rows(i)("ResL" & Trim(j)) = 0 And odrTmp.Rows(i)("ResV" & Trim(j)) = 0) Then Exit For
                            End If
                            sLinea = "<dato id_dato=" & Chr(34) & Trim(j + 1) & Chr(34) & "><![CDATA[" & Trim(odrTmp.Rows(i)("ResV" & Trim(j))) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Next j
                    End If
                Case Else
                    If sResAux = "1_2" Then
                        ' The away penalty tally mirrors the home one as dato 2.
                        sLinea = "<dato id_dato=" & Chr(34) & "2" & Chr(34) & "><![CDATA[" & Trim(iPenVis) & "]]></dato>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
            End Select

            ' The closing tags run from inside out, partic, then res, then partido, so each match
            ' closes before the next begins.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partic>")

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</res>")

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partido>")

        Next i

        odrTmp = Nothing


        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partidos>")

        Return sRes

    End Function

    ''' <summary>
    ''' Writes the standings of one group. It first finds the latest Jornada in Clasificacion for
    ''' the competition, phase and group. It then writes every team's row for that matchday, ordered
    ''' by Puesto. With no standings nothing is written, and the return value is always the empty
    ''' string.
    ''' </summary>
    Public Function VeldaTro_COM_Sacar_Seccion_Clasificacion_MySql(ByVal iDep As Int16, ByVal iCom As Integer, ByVal iFas As Int16, ByVal iPto As Int16, ByVal sGru As String) As String
        Dim sSql As String, odrTmp As DataTable, sRes As String = "", i As Integer
        Dim iJor As Int16, iFilasTmp As Integer
        Dim b_Encabezado_Clf As Boolean

        ' Buscamos la última jornada
        sSql = "SELECT MAX(Jornada) FROM Clasificacion"
        sSql = sSql & " WHERE idCompe  = " & Trim(iCom)
        sSql = sSql & " AND CodFase = " & Trim(iFas)
        sSql = sSql & "   AND Grupo = ?"

        odrTmp = New DataTable

        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@Grupo", Trim(sGru))
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return sRes
        End Try

        ' MAX over no matching rows still returns one row holding NULL, so the DBNull test is what
        ' detects a group without standings.
        If odrTmp.Rows.Count > 0 Then
            If IsDBNull(odrTmp.Rows(0)(0)) Then
                odrTmp = Nothing
                Return sRes
            Else
                iJor = odrTmp.Rows(0)(0)
            End If
        Else
            odrTmp = Nothing
            Return sRes
        End If
        odrTmp = Nothing

        ' The column order defines the output. Column 0 is the team id, and columns 1 to 7 become
        ' datos_csf ids 1 to 7 in the order listed here. Reordering or adding columns changes
        ' those ids.
        sSql = "SELECT idEquipo, NPuntos, NPartidosJugados, NPartidosGanados, NPartidosPerdidos, NPartidosEmpatados, NGolesAFavor, NGolesEnContra FROM Clasificacion"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & " AND CodFase = " & Trim(iFas)
        sSql = sSql & "   AND Jornada = " & Trim(iJor)
        sSql = sSql & "   AND Grupo = ?"
        sSql = sSql & " ORDER BY Puesto"

        b_Encabezado_Clf = False

        odrTmp = New DataTable
        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@Grupo", Trim(sGru))
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return sRes
        End Try

        ' The header is written only when rows exist, and the flag makes the closing tag match it.
        If odrTmp.Rows.Count > 0 Then
            b_Encabezado_Clf = True
            sLinea = "<clasific tipo_clasif=" & Chr(34) & "G" & Chr(34) & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
        End If

        For i = 0 To odrTmp.Rows.Count - 1
            sLinea = "<partic id_partic=" & Chr(34) & Trim(odrTmp.Rows(i)("idEquipo")) & Chr(34) & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
            For j As Int16 = 1 To odrTmp.Columns.Count - 1
                ' Values are written as plain element text, not wrapped in CDATA like the names
                ' elsewhere.
                sLinea = "<datos_csf id_dato_csf=" & Chr(34) & Trim(j) & Chr(34) & ">" & Trim(odrTmp.Rows(i)(j)) & "</datos_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
            Next j
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partic>")
        Next i

        odrTmp = Nothing

        If b_Encabezado_Clf Then
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</clasific>")
        End If

        Return sRes

    End Function

    ''' <summary>
    ''' Builds the attribute text that is appended to a jornada tag, with a leading space. It gives
    ''' the smallest and largest Fecha among the matchday's matches that have both participants set
    ''' (idLoc and idVis positive). Rows with a blank Fecha are ignored. If no rows remain, both
    ''' attributes are empty.
    ''' </summary>
    Public Function VeldaTro_COM_Sacar_Seccion_Jornadas_Fechas_MySql(ByVal iDep As Int16, ByVal iCom As Integer, ByVal iFas As Int16, ByVal iPto As Int16, ByVal sGru As String, ByVal iJor As Int16) As String
        Dim sSql As String, odrTmp As DataTable, sRes As String, i As Integer

        ' Indicar el min y max fecha de cada jornada
        Dim sFechaMin As String = "99999999", sFechaMax As String = "00000000"
        sRes = ""

        sSql = "SELECT * FROM Calendario"
        sSql = sSql & " WHERE CodFase  = " & Trim(iFas)
        sSql = sSql & "   AND PuestoFinal = " & Trim(iPto)
        sSql = sSql & "   AND Grupo  = ?"
        sSql = sSql & "   AND Jornada  = " & Trim(iJor)
        sSql = sSql & " AND idCompe = " & Trim(iCom)
        ' Matches missing either participant are left out, so their dates do not widen the range.
        sSql = sSql & " AND idLoc > 0"
        sSql = sSql & " AND idVis > 0"

        sSql = sSql & " ORDER BY Fecha"

        odrTmp = New DataTable

        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@Grupo", Trim(sGru))
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return sRes
        End Try

        For i = 0 To odrTmp.Rows.Count - 1
            If Trim(odrTmp.Rows(i)("Fecha")) <> "" Then
                If odrTmp.Rows(i)("Fecha") < sFechaMin Then sFechaMin = odrTmp.Rows(i)("Fecha")
                If odrTmp.Rows(i)("Fecha") > sFechaMax Then sFechaMax = odrTmp.Rows(i)("Fecha")
            End If
        Next i

        odrTmp = Nothing

        ' An unchanged sentinel means no qualifying date was found, and it is replaced with ""
        ' instead of being written out.
        If sFechaMin = "99999999" Then sFechaMin = ""
        If sFechaMax = "00000000" Then sFechaMax = ""

        ' The dia attribute gets the same fixed literal for every matchday.
        sRes = " fecha_ini=" & Chr(34) & sFechaMin & Chr(34) & " fecha_fin=" & Chr(34) & sFechaMax & Chr(34) & " dia=" & Chr(34) & "?????" & Chr(34)

        VeldaTro_COM_Sacar_Seccion_Jornadas_Fechas_MySql = sRes

    End Function

    ''' <summary>
    ''' Chooses how the participantes section is written. Team sports in the first list go through
    ''' the team query, sports 12 and 19 through the per-modality individual query, and any other
    ''' sport writes no participantes section. The return value is always the empty string.
    ''' </summary>
    Public Function VeldaTro_COM_Sacar_Seccion_Participantes(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idCompe As Integer, ByVal idModalidad As Integer) As String
        Dim sRes As String

        Select Case idDeporte
            Case 7, 3, 4, 20, 1, 17, 18, 5, 74, 75
                VeldaTro_COM_Sacar_Seccion_Participantes_Equipos_MySql(idIdioma, idCompe)
            Case 12, 19 '                  ' BSK y RK ranking mundial
                VeldaTro_COM_Sacar_Seccion_Participantes_Individual_MySql(idIdioma, idCompe, idModalidad)
            Case 2, 6, 13, 14, 15, 16
        End Select


        sRes = ""

        VeldaTro_COM_Sacar_Seccion_Participantes = sRes

    End Function

    ''' <summary>
    ''' Writes one partic per team registered for the competition in EquiposTemporadas, joined to
    ''' Equipos and Paises. The joins are inner, so a team without a matching country is left out. A
    ''' team name containing "/" is treated as a pair: nom holds the full name and integrantes lists
    ''' each part. Otherwise nom is the country name in the chosen language.
    ''' </summary>
    Public Sub VeldaTro_COM_Sacar_Seccion_Participantes_Equipos_MySql(ByVal idIdioma As Integer, ByVal idCompe As Integer)
        Dim sSql As String, odrTmp As DataTable, sRes As String, i As Integer
        Dim aNombres() As String, sNombres As String, sPais As String

        ' Inicio del tag
        sLinea = "<participantes partic_tipo=" & Chr(34) & "E" & Chr(34) & ">"
        ' The opening tag is written before the query, at three tabs, directly inside comp.
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        ' Mysql
        'Cabecera
        sSql = "SELECT EQT.idEquipo, EQU.nbEquipo as nbPareja, PAI.nbPais as nbEquipo, EQU.Pais, PAI.PaisINT As PaisCOI, PAI.nbPais, PAI.AlfaISO3 as PaisISO, PAI.idPaisISO"
        sSql = sSql & " FROM EquiposTemporadas EQT, Equipos EQU, Paises PAI"
        sSql = sSql & "  WHERE EQT.idCompe = " & Trim(idCompe)
        sSql = sSql & " AND EQU.idEquipo = EQT.idEquipo"
        sSql = sSql & " AND EQU.Pais = PAI.Pais"

        odrTmp = New DataTable
        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To odrTmp.Rows.Count - 1
            ' Linea con los datos del equipo
            sLinea = "<partic id_partic=" & Chr(34) & Trim(odrTmp.Rows(i)("idEquipo")) & Chr(34)
            ' id_pais and PaisCOI are both filled from the same PaisINT column.
            sLinea = sLinea & " id_pais=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisCOI")) & Chr(34)
            sLinea = sLinea & " PaisCOI=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisCOI")) & Chr(34)
            sLinea = sLinea & " PaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisISO")) & Chr(34)
            sLinea = sLinea & " idPaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("idPaisISO")) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

            ' For example, "X/Y" splits into two parts and is written as a pair with two inte
            ' elements. A name without "/" gives one part, and the country name is used instead.
            aNombres = Split(odrTmp.Rows(i)("nbPareja"), "/")
            If aNombres.Length = 1 Then
                ' The lowercase-Iso column name still finds idPaisISO through the case-insensitive
                ' fallback of DataRow lookup.
                sLinea = "<nom><![CDATA[" & FormatearCaracteresRaros(GetNbPaisIdioma(idIdioma, odrTmp.Rows(i)("idPaisIso"))) & "]]></nom>"
                sPais = odrTmp.Rows(i)("nbPais")
            Else
                sLinea = "<nom><![CDATA[" & Trim(odrTmp.Rows(i)("nbPareja")) & "]]></nom>"
            End If
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Integrantes
            If aNombres.Length > 1 Then
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<integrantes>")
                ' Each member is trimmed, so "X / Y" yields "X" and "Y".
                For j As Int16 = 0 To aNombres.Length - 1
                    sLinea = "<inte><![CDATA[" & Trim(aNombres(j)) & "]]></inte>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                Next j
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</integrantes>")
            End If

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")

        Next i

        odrTmp = Nothing

        ' Fin del tag
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")

    End Sub

    ''' <summary>
    ''' Writes one comp element into the open file. It writes the description, then the
    ''' participants, then the result-data section and (except for the shared sport 12 or 19) the
    ''' standings-data section from Funciones_Xml_Veldatro. Last comes one fase per distinct CodFase
    ''' and PuestoFinal pair, with its groups beneath it.
    ''' </summary>
    Public Sub VeldaTro_COM_Sacar_Xml_Competicion_MySql(ByVal idIdioma As Integer, ByVal iDeporte As Integer, ByVal idCompe As Integer, ByVal idModalidad As Integer, ByVal nbDeporte As String, ByVal sFicheroXml As String)
        sLinea = "<comp id_comp=" & Chr(34) & Trim(idCompe) & Chr(34)
        sLinea = sLinea & " id_moda=" & Chr(34) & Trim(idModalidad) & Chr(34)
        sLinea = sLinea & ">"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        ' Controlamos los de Softbol ( Los que tengan idModalidad = 1 y los que tengan idModalidad = 2 )
        If iDeporte = 20 Then
            Select Case idModalidad
                Case 1
                    ' Softbol
                    sLinea = "<desc_comp><![CDATA[" & FormatearCaracteresRaros(GetNbDeporteIdioma(idIdioma, iDeporte)) & "]]></desc_comp>"
                Case 2
                    ' Softball
                    Select Case idIdioma
                        Case 0
                            sLinea = "<desc_comp><![CDATA[" & FormatearCaracteresRaros("Softbol") & "]]></desc_comp>"
                        Case Else
                            sLinea = "<desc_comp><![CDATA[" & FormatearCaracteresRaros("SoftBall") & "]]></desc_comp>"
                    End Select
            End Select
        Else
            ' Other sports join the sport name and the modality name with a space before
            ' FormatearCaracteresRaros is applied to the whole text.
            sLinea = "<desc_comp><![CDATA[" & FormatearCaracteresRaros(GetNbDeporteIdioma(idIdioma, iDeporte) & " " & GetNbModalidadIdioma(idIdioma, idModalidad)) & "]]></desc_comp>"
        End If

        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        ' Sacar Datos Res COM
        VeldaTro_COM_Sacar_Seccion_Participantes(idIdioma, iDeporte, idCompe, idModalidad)

        ' This section and the one below are written between participantes and fases, so their
        ' order inside comp is fixed by these calls.
        Funciones_Xml_Veldatro.VeldaTro_Sacar_Seccion_Datos_Res_COM(idIdioma, iDeporte)

        ' The choice uses the shared iDeporteSel rather than the iDeporte parameter. When that
        ' value is 12 or 19, the standings-data section is skipped.
        Select Case iDeporteSel
            Case 12, 19
            Case Else
                Funciones_Xml_Veldatro.VeldaTro_Sacar_Seccion_Datos_Clf_COM(idIdioma, iDeporte)
        End Select

        Dim sSql As String, odrTmp As DataTable, sRes As String, i As Integer
        Dim iFase As Integer

        ' Sacamos todas las fases que existan en la competicion
        sSql = "SELECT DISTINCT CodFase, PuestoFinal FROM Calendario"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND idCal > 0"
        sSql = sSql & " ORDER BY CodFase DESC, PuestoFinal DESC"

        streamWriter.WriteLine(vbTab & vbTab & vbTab & "<fases>")

        odrTmp = New DataTable
        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To odrTmp.Rows.Count - 1

            ' Only phase 1 is renumbered, and only for PuestoFinal 3, 5, 7 and 9. For example,
            ' CodFase 1 with PuestoFinal 5 is written as id_fase 13 and described with phase name
            ' 13. The clas_gen lookup and the groups still query with CodFase 1 and PuestoFinal 5.
            iFase = odrTmp.Rows(i)("CodFase")

            If odrTmp.Rows(i)("CodFase") = 1 Then

                Select Case odrTmp.Rows(i)("PuestoFinal")
                    Case 3  'Repesca grupo inferior 2ª Vuelta Tabla Grupos SuperFinal
                        iFase = 12
                    Case 5      'Super Finales Participantes 9 al 16
                        iFase = 13
                    Case 7      'Super Finales Participantes 17 al 24
                        iFase = 14
                    Case 9      'Finales Diversificaciones
                        iFase = 15
                End Select

            End If

            sLinea = "<fase id_fase=" & Chr(34) & Trim(iFase) & Chr(34)
            ' Si va con Sistema de puntos

            sLinea = sLinea & " clas_gen=" & Chr(34) & Sacar_Atributo_Clasificacion_Fase_MySql(idIdioma, iDeporte, idCompe, odrTmp.Rows(i)("CodFase")) & Chr(34)

            ' ord_fase repeats PuestoFinal, which distinguishes the several fase elements that
            ' share CodFase 1.
            sLinea = sLinea & " ord_fase=" & Chr(34) & Trim(Trim(odrTmp.Rows(i)("PuestoFinal"))) & Chr(34)

            sLinea = sLinea & ">"

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Sacamos la info de la fase
            Dim sNbFase As String
            ' The description uses the renumbered id, so it agrees with the id_fase attribute.
            sNbFase = GetNbFaseIdioma(idIdioma, iFase)
            sLinea = "<desc_fase><![CDATA[" & sNbFase & "]]></desc_fase>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            'GRUPOS
            VeldaTro_COM_Sacar_Seccion_Grupos_MySql(idIdioma, iDeporte, idCompe, odrTmp.Rows(i)("CodFase"), odrTmp.Rows(i)("PuestoFinal"))

            ' The fase closes after its grupos block, and comp closes only after all phases are
            ' written.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</fase>")
        Next i

        odrTmp = Nothing

        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</fases>")

        streamWriter.WriteLine(vbTab & vbTab & "</comp>")

    End Sub

    ''' <summary>
    ''' Writes participants for sports 12 and 19 from the home side and then the away side of
    ''' Calendario. Modalities 1 and 2 are typed "I", 3 to 6 "E", and any other modality empty. Each
    ''' side is a separate DISTINCT query inner-joined to Paises. The two lists are not merged, so
    ''' an id that appears on both sides is written once from each.
    ''' </summary>
    Public Sub VeldaTro_COM_Sacar_Seccion_Participantes_Individual_MySql(ByVal idIdioma As Integer, ByVal idCompe As Integer, ByVal idModalidad As Integer)
        Dim sSql As String, odrTmp As DataTable, i As Integer, j As Integer, sNombres As String, aNombres() As String
        'Inserto en grupos los participantes de cada grupo
        Select Case idModalidad
            Case 1 ' Individual Masculino
                sLinea = "<participantes partic_tipo=" & Chr(34) & "I" & Chr(34) & ">"
            Case 2 ' Individual Femenino
                sLinea = "<participantes partic_tipo=" & Chr(34) & "I" & Chr(34) & ">"
            Case 3 ' Dobles Femenino
                sLinea = "<participantes partic_tipo=" & Chr(34) & "E" & Chr(34) & ">"
            Case 4 ' Dobles Masculino
                sLinea = "<participantes partic_tipo=" & Chr(34) & "E" & Chr(34) & ">"
            Case 5 ' Dobles Femenino
                sLinea = "<participantes partic_tipo=" & Chr(34) & "E" & Chr(34) & ">"
            Case 6 ' Dobles Masculino
                sLinea = "<participantes partic_tipo=" & Chr(34) & "E" & Chr(34) & ">"
            Case Else
                sLinea = "<participantes partic_tipo=" & Chr(34) & Chr(34) & ">"
        End Select
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        'LOC
        sSql = "SELECT DISTINCT CAL.idLoc, CAL.nbLoc, CAL.nbLoc2, CAL.PaisLoc, PAI.nbPais, PAI.PaisINT as PaisCOI, PAI.idPaisISO, PAI.AlfaISO3 as PaisISO  FROM Calendario CAL, Paises PAI"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND PAI.Pais = CAL.PaisLoc"

        odrTmp = New DataTable
        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To odrTmp.Rows.Count - 1
            ' Rows with a home id of 0 or below are skipped, so empty slots in the calendar
            ' produce no partic.
            If odrTmp.Rows(i)("idLoc") > 0 Then
                sLinea = "<partic id_partic=" & Chr(34) & Trim(odrTmp.Rows(i)("idLoc")) & Chr(34)
                sLinea = sLinea & " id_pais=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisCOI")) & Chr(34)        ' ID_PAIS TIENE QUE SER PaisCOI
                sLinea = sLinea & " PaisCOI=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisCOI")) & Chr(34)
                sLinea = sLinea & " PaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisISO")) & Chr(34)
                sLinea = sLinea & " idPaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("idPaisISO")) & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                aNombres = Split(odrTmp.Rows(i)("nbLoc"), "#")
                Select Case idModalidad
                    ' Singles write the player name as nom. Doubles write the stored country name
                    ' (not localized) as nom, with the two player columns as integrantes. Other
                    ' modalities get a partic with no nom.
                    Case 1, 2
                        sLinea = "<nom><![CDATA[" & FormatearCaracteresRaros(Trim(odrTmp.Rows(i)("nbLoc"))) & "]]></nom>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Case 3, 4, 5, 6 ' DOBLES
                        sLinea = "<nom><![CDATA[" & Trim(odrTmp.Rows(i)("nbPais")) & "]]></nom>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<integrantes>")
                        sLinea = "<inte><![CDATA[" & Trim(odrTmp.Rows(i)("nbLoc")) & "]]></inte>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        sLinea = "<inte><![CDATA[" & Trim(odrTmp.Rows(i)("nbLoc2")) & "]]></inte>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</integrantes>")
                End Select
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")
            End If
        Next i

        odrTmp = Nothing

        'VIS
        sSql = "SELECT DISTINCT CAL.idVis, CAL.nbVis, CAL.nbVis2, CAL.PaisVis, PAI.PaisINT as PaisCOI, PAI.nbPais, PAI.idPaisISO, PAI.AlfaISO3 as PaisISO  FROM Calendario CAL, Paises PAI"
        ' Same shape as the home query, with the away columns, which gives the second half of the
        ' participant list.
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND CAL.PaisVis = PAI.Pais"

        odrTmp = New DataTable
        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To odrTmp.Rows.Count - 1
            ' The same positive-id filter applies to the away side.
            If odrTmp.Rows(i)("idVis") > 0 Then
                sLinea = "<partic id_partic=" & Chr(34) & Trim(odrTmp.Rows(i)("idVis")) & Chr(34)
                sLinea = sLinea & " id_pais=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisCOI")) & Chr(34)
                sLinea = sLinea & " PaisCOI=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisCOI")) & Chr(34)
                sLinea = sLinea & " PaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("PaisISO")) & Chr(34)
                sLinea = sLinea & " idPaisISO=" & Chr(34) & Trim(odrTmp.Rows(i)("idPaisISO")) & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                Select Case idModalidad
                    Case 1, 2
                        sLinea = "<nom><![CDATA[" & FormatearCaracteresRaros(Trim(odrTmp.Rows(i)("nbVis"))) & "]]></nom>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    ' Doubles list nbVis and nbVis2 as the two members, in that order.
                    Case 3, 4, 5, 6 ' DOBLES
                        sLinea = "<nom><![CDATA[" & Trim(odrTmp.Rows(i)("nbPais")) & "]]></nom>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<integrantes>")
                        sLinea = "<inte><![CDATA[" & Trim(odrTmp.Rows(i)("nbVis")) & "]]></inte>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        sLinea = "<inte><![CDATA[" & Trim(odrTmp.Rows(i)("nbVis2")) & "]]></inte>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</integrantes>")
                End Select

                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")
            End If
        Next i

        odrTmp = Nothing

        ' A single closing tag covers both the home and the away lists.
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")

    End Sub

    ''' <summary>
    ''' Returns the highest Jornada in Clasificacion for the competition and phase, across all
    ''' groups. It returns 0 when there are no standings or the query fails, and callers treat any
    ''' positive value as "standings exist".
    ''' </summary>
    Public Function CheckSiExisteClfDeUnaFaseDrasara(ByVal idCompe As Integer, ByVal idFase As Integer) As Integer
        Dim sSql As String, Jorn As Integer = 0
        Dim odrTmp As DataTable

        sSql = "SELECT MAX(Jornada) FROM Clasificacion"
        sSql = sSql & " WHERE idCompe  = " & Trim(idCompe)
        sSql = sSql & " AND CodFase = " & Trim(idFase)

        odrTmp = New DataTable

        Try
            Dim dataAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            dataAdapter.Fill(odrTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            ' Exit Function leaves the Integer result at its default of 0, which callers read as
            ' "no standings".
            Exit Function
        End Try

        If odrTmp.Rows.Count > 0 Then
            ' A NULL from MAX means the phase has no standings rows, so the function exits with 0.
            If IsDBNull(odrTmp.Rows(0)(0)) Then
                Exit Function
            Else
                Jorn = odrTmp.Rows(0)(0)
            End If
        Else
            odrTmp = Nothing
            Exit Function
        End If
        odrTmp = Nothing
        ' For example, standings stored up to Jornada 6 give 6, which the group writer reads as a
        ' signal to write standings.
        CheckSiExisteClfDeUnaFaseDrasara = Jorn

    End Function

End Module
