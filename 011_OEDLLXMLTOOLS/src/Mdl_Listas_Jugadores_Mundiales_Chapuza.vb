' Writes a player's statistics section for the world lists as tab-indented XML lines through the
' shared streamWriter. IncluirEstadisticasJugadorListasMundial opens <estadisticas> and walks a
' fixed list of seasons taken from Competiciones. For each season in which the player has
' Palmares_Jugadores rows, it calls EstadisticasTemporadaListasMundial with that year. That method
' makes two passes over the player's rows for the year, one per Palmares_Orden item type, writing
' nested <temporada>, <equipo>, <competicion> and <est> elements, fetching team figures through
' GetEstadisticaEquipo and summing totals into the shared strEstJg and strEstEq. When a season
' fails partway, the inner method closes its open elements and rethrows, and the caller logs the
' error and goes on to the next season.
Imports System.Math
Imports ADODB
''' <summary>
''' No fields are declared in this module. sLinea, streamWriter, strEstJg and strEstEq, and the
''' helpers GetEstadisticaEquipo, GetTemporada, ANSI_To_UTF8, ResestStrEstadisticas and WriteLog,
''' are all reached from outside it. Both procedures here therefore read and change state that lives
''' beyond a single call.
''' </summary>
Module Mdl_Listas_Jugadores_Mundiales_Chapuza

    ''' <summary>
    ''' Writes the &lt;estadisticas&gt; wrapper and, inside it, one &lt;temporada&gt; per season in
    ''' which the player has a record. Output goes through the shared streamWriter. sLinea is not a
    ''' local, so every call overwrites it.
    ''' </summary>
    Public Sub IncluirEstadisticasJugadorListasMundial(ByVal bdTmp As Connection, ByVal idJugador As Integer, ByVal idDemarcacion As Short, ByVal idEquipo As Integer)

        ' Nesting is shown by tabs: <estadisticas> at three, seasons at four, teams at five,
        ' competitions at six, statistics at seven.
        sLinea = "<estadisticas>"
        ' This is written before any season is looked up. A player with no matching season
        ' therefore still gets an <estadisticas> element, which is empty once the closing tag
        ' after the loop is written.
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        'leer todas las temporadas y meter competiciones de ese jugador
        Dim rsUnivs As Recordset
        Dim strSQL As String

        ' DISTINCT yields each season once, even when several competitions share it.
        strSQL = "SELECT DISTINCT Temporada"
        ' Every condition in this query is a literal, so the same season list comes back for every
        ' player. Only the per-season query inside the loop depends on idJugador. Besides the
        ' fixed idDeporte and idTipoEquipo values, competitions need zero idEstado and bdPruebas
        ' and an idCompeElvitra above zero.
        strSQL = strSQL & " FROM Competiciones "
        strSQL = strSQL & " WHERE idDeporte = 1"
        strSQL = strSQL & " AND idTipoEquipo = 2"
        strSQL = strSQL & " AND idEstado = 0"
        strSQL = strSQL & " AND bdPruebas = 0"
        strSQL = strSQL & " AND idCompeElvitra > 0"
        ' Seasons are taken only from competitions with this unique id. The per-season queries
        ' below are not filtered by it.
        strSQL = strSQL & " AND idCompeUnico  IN (134)"
        ' This recordset is opened on the caller's connection and read forward with MoveNext.
        ' Unlike the per-season recordset it is outside any Try, so a failure while opening or
        ' reading it is not caught here and leaves this method at once.
        rsUnivs = New Recordset
        rsUnivs.Open(strSQL, bdTmp)

        ' There is one iteration per distinct season. The season value is only turned into text
        ' with CStr and Trim for the inner query; it is never written to the output by this
        ' method.
        Do While Not rsUnivs.EOF

            ' Year is matched against the season value, so this returns at most one row. The inner
            ' loop runs once when the player has a record for that season and not at all
            ' otherwise.
            strSQL = "SELECT DISTINCT Year FROM Palmares_Jugadores WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(CStr(idJugador)) & _
            " AND Year = " & Trim(CStr(rsUnivs("Temporada").Value))

            ' Because this Dim with New sits inside the loop, each season gets a fresh Recordset.
            ' The Catch below then always inspects the recordset opened for this season, never one
            ' left over from an earlier iteration.
            Dim rsYears As New Recordset

            ' A failure in one season is logged, and the outer loop goes on with the next season.
            Try
                ' The inner query only checks that the player has a row for this season.
                ' EstadisticasTemporadaListasMundial then runs its own queries to fetch the full
                ' rows for that year.
                rsYears.Open(strSQL, bdTmp)

                Do While Not rsYears.EOF

                    ' The year is converted with CInt. A value that cannot convert raises and ends
                    ' up in the Catch below.
                    EstadisticasTemporadaListasMundial(bdTmp, idJugador, CInt(rsYears("Year").Value), idDemarcacion, idEquipo)

                    rsYears.MoveNext()

                Loop

                ' This closes the recordset on the normal path; on the failure path the Catch
                ' below closes it instead.
                rsYears.Close()

            Catch exc As Exception
                ' Failures rethrown by EstadisticasTemporadaListasMundial reach this point after
                ' that method has already closed its open elements. Logging the full exception
                ' text and carrying on keeps the XML nested and lets the remaining seasons still
                ' be written.
                WriteLog("IncluirEstadisticaJugadorListas, err: " & exc.ToString)
                ' If Open itself failed, the recordset was never opened. Calling Close on a closed
                ' ADO recordset raises an error, which would escape from inside this Catch, so the
                ' State is checked first.
                If rsYears.State <> ObjectStateEnum.adStateClosed Then
                    rsYears.Close()
                End If
            End Try

            ' The reference is released before the next season, so the next iteration works only
            ' with its own recordset.
            rsYears = Nothing

            ' MoveNext sits outside the Try, so a season that failed and was logged still advances
            ' the loop. If it were inside, a failure before MoveNext would leave the loop on the
            ' same season forever.
            rsUnivs.MoveNext()

        Loop

        ' The season recordset is closed only after every season has been visited.
        rsUnivs.Close()
        rsUnivs = Nothing

        sLinea = "</estadisticas>"
        ' This is written once after the loop, including when no season matched or when every
        ' season failed and was only logged.
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

    End Sub

    ''' <summary>
    ''' Writes the &lt;temporada&gt; for iYear in two passes over the player's records. The first
    ''' pass covers competitions of item type 1, excluding 240. The second covers item type 2,
    ''' keeping only competitions where the team has played matches. Each competition gets player
    ''' and team figures side by side, with a negative player figure written as an empty value.
    ''' Running totals are kept in strEstJg and strEstEq.
    ''' </summary>
    Public Sub EstadisticasTemporadaListasMundial(ByVal bdTmp As Connection, ByVal idJugador As Integer, ByVal iYear As Integer, ByVal idDemarcacion As Short, ByVal idEquipo As Integer)

        ' This variable holds the first pass's rows, then is closed, set to Nothing and reassigned
        ' for the second pass. The Finally block tests it for Nothing because it is unset before
        ' the first Open and between the two passes.
        Dim rsPalmares As Recordset
        ' Set once the <temporada> opening tag has been written. It stops the second pass from
        ' writing that tag again, decides whether </temporada> is written at the end, and tells
        ' the Catch whether to close the element.
        Dim bTemporadaMonstrada As Boolean = False
        Dim strTemporada As String
        ' True while an <equipo> element is open. It has no explicit initial value, so it starts
        ' False. The Catch reads it to decide whether a closing </equipo> is needed.
        Dim bEquipoMostrado As Boolean
        ' Holds the id of the team whose <equipo> element is currently open in the running pass,
        ' so rows can be compared with it to detect a team change.
        Dim iEquipoAnt As Integer
        Dim strSQL As String
        ' Each variable holds the text GetEstadisticaEquipo returned for the current row and is
        ' overwritten on the next row. Empty text is written as an empty value and handled on its
        ' own branch when the totals are updated.
        Dim strNPJ, strGE, strTA, strTRo, strPA, strA, strR, strRP, strTP, strPB, strDE, strIn, strFC, strFR, strPC, strPR As String
        ' True between writing a <competicion> opening tag and its closing tag. If anything fails
        ' among that competition's statistics, the Catch uses it to close the element.
        Dim bCompeticionAbierta As Boolean = False

        ' Both passes sit inside one Try. The Catch can then close whichever elements were open
        ' when anything fails, and the Finally can close whichever recordset is current.
        Try

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Recuperar y mostrar los palmares por equipo, siempre las de un equipo, no de un compe
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        strSQL = "SELECT Palmares_Jugadores.*, CompeticionesUID.nbCompe, " & _
        "Equipos.nbEquipo, Equipos.idEquipo, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden " & _
        "FROM Palmares_Jugadores, CompeticionesUID, Equipos, Palmares_Orden"
        ' idTipoProtagonista 6 is the same filter the caller used to find this year, so the player
        ' has at least one Palmares_Jugadores row here before the joins below narrow the result.
        strSQL = strSQL & " WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(CStr(idJugador)) & _
        " AND Year = " & Trim(CStr(iYear))
        ' Only teams of type 2 are listed, the same type the season query filters on.
        strSQL = strSQL & " AND Palmares_Jugadores.idEquipo = Equipos.idEquipo AND Equipos.idTipoEquipo = " & Trim(CStr(2))
        ' Palmares_Jugadores.* and the explicitly selected Equipos.idEquipo and
        ' CompeticionesUID.idCompeUnico both produce columns named idEquipo and idCompeUnico. The
        ' join conditions make each pair equal, so whichever one rsPalmares("idEquipo") or
        ' rsPalmares("idCompeUnico") returns holds the same value.
        strSQL = strSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idcompeUnico"
        strSQL = strSQL & " AND Palmares_Jugadores.idCompeUnico <> 240" 'se excluye el intertoto
        ' Joining Palmares_Orden supplies the Orden sort key and makes the item type filter below
        ' possible.
        strSQL = strSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Jugadores.idCompeUnico"
        ' Only competitions with a Palmares_Orden row of item type 1 come out of this query, one
        ' output row per matching Palmares_Orden row. A competition with rows for both item types
        ' 1 and 2 is written by both passes.
        strSQL = strSQL & " AND Palmares_Orden.idTipoItem = 1"
        ' Within a team, competitions come in descending Orden.
        strSQL = strSQL & " ORDER by Palmares_Jugadores.idequipo, Orden DESC"

        rsPalmares = New Recordset
        ' The recordset is read forward once. The same variable is reused for the second pass only
        ' after this recordset has been closed.
        rsPalmares.Open(strSQL, bdTmp)

        ' -100 means no <equipo> has been opened yet in this pass. It must not equal any real
        ' idEquipo, or that team's first row would not open an element.
        iEquipoAnt = -100
        ' The <temporada> element is opened by whichever pass first returns rows, and closed once
        ' at the end. A year with rows in neither pass writes nothing.
        If Not rsPalmares.EOF Then
            ' The season id is the year itself; the description comes from GetTemporada.
            sLinea = "<temporada id=""" & Trim(CStr(iYear)) & """"
            ' GetTemporada's result goes into the attribute without ANSI_To_UTF8, unlike the team
            ' and competition names further down.
            strTemporada = GetTemporada(iYear)
            sLinea = sLinea & " descripcion=""" & strTemporada & """"
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            ' Marks <temporada> as open, so the second pass skips its own opening tag and the end
            ' of the method writes </temporada>.
            bTemporadaMonstrada = True

            ' The reset below sits inside this If, so it runs only when this pass has rows. If
            ' neither pass returns rows, no reset runs and strEstJg and strEstEq keep whatever an
            ' earlier call left in them.
            bEquipoMostrado = False

            ' Poner estadisticas equipo y jugador a cero
            ResestStrEstadisticas()
            ' Each row yields one complete <competicion> element, opened and closed within the
            ' same iteration.
            Do While Not rsPalmares.EOF
                ' Fetched for every row, before the team check, and reused below as the team's
                ' played-matches figure.
                strNPJ = GetEstadisticaEquipo(bdTmp, "NPJ", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                ' Grouping relies on the ORDER BY idequipo, which keeps one team's rows together.
                ' A change of id closes the previous <equipo> and opens the next. Without that
                ' ordering the same team would be opened more than once.
                If iEquipoAnt <> rsPalmares("idEquipo").Value Then
                    ' -100 means this is the first team of the pass, so there is no earlier
                    ' <equipo> element to close.
                    If iEquipoAnt <> -100 Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                    sLinea = "<equipo id=""" & Trim(CStr(rsPalmares("idEquipo").Value)) & """"
                    sLinea = sLinea & " nombre=""" & ANSI_To_UTF8(rsPalmares("nbEquipo").Value) & """"
                    sLinea = sLinea & ">"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    ' The id is remembered so the following rows of the same team add their
                    ' competitions inside this element instead of opening another one.
                    iEquipoAnt = rsPalmares("idEquipo").Value
                    bEquipoMostrado = True
                End If
                ' Competition and team names go through ANSI_To_UTF8 before being placed in the
                ' attribute.
                sLinea = "<competicion descripcion=""" & ANSI_To_UTF8(rsPalmares("nbCompe").Value) & """"
                ' The id attribute is the unique competition id, the same value passed to
                ' GetEstadisticaEquipo for every team figure in this element.
                sLinea = sLinea & " id=""" & Trim(CStr(rsPalmares("idCompeUnico").Value)) & """>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                ' Cleared again only after </competicion> is written, so the flag is True exactly
                ' while this element is open.
                bCompeticionAbierta = True

                ' Goalkeepers get goals conceded here and saves further down; every other position
                ' gets goals scored and assists. All remaining statistics are written for every
                ' position, in the same fixed order.
                If idDemarcacion = 1 Then 'Guardameta 
                    ' A negative stored figure means the value is missing, so the element is
                    ' written with an empty value.
                    If rsPalmares("NGC").Value < 0 Then
                        ' An empty attribute, rather than a zero, marks the missing figure, so a
                        ' real zero in the data can still be told apart in the output.
                        sLinea = "<est name=""goles encajados"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NGC = -1
                    Else
                        ' Trim turns the stored number into its text form for the attribute.
                        sLinea = "<est name=""goles encajados"" tipo=""jugador"" value=""" & Trim(rsPalmares("NGC").Value) & """></est>"
                        ' Once a player total is -1 it stays -1, because this guard stops later
                        ' rows adding to it and any negative row sets it back to -1. Example: goal
                        ' rows 2, -1, 3 are written as "2", "", "3", while the total goes 2, -1,
                        ' -1.
                        If strEstJg.NGC <> -1 Then
                            strEstJg.NGC = strEstJg.NGC + rsPalmares("NGC").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' Goles encajados por el equipo
                    strGE = GetEstadisticaEquipo(bdTmp, "NGC", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    ' The team figure is written exactly as returned. An empty string therefore
                    ' becomes value="" in the same way as a missing player figure.
                    sLinea = "<est name=""goles encajados"" tipo=""equipo"" value=""" & strGE & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' An empty team figure marks the team total -1 only while no positive total
                    ' has been built yet. Non-empty figures arrive as text and are converted with
                    ' CInt to be summed. Every team statistic below follows this pattern.
                    If strGE = "" And strEstEq.NGC <= 0 Then
                        ' Example starting from a total of 0, with team figures "", "4", "" on
                        ' three rows. The empty first row sets the total to -1. The second row
                        ' gives -1 + 4 = 3. The empty third row leaves 3, because 3 is not <= 0.
                        ' Unlike a player total, a team total recovers from -1 once a figure
                        ' arrives.
                        strEstEq.NGC = -1
                    ElseIf strGE <> "" Then
                        strEstEq.NGC = strEstEq.NGC + CInt(strGE)
                    End If

                Else
                    ' Any idDemarcacion other than 1, including 0, takes this branch and writes
                    ' goals scored, under the same missing-value and running-total rules as goals
                    ' conceded.
                    If rsPalmares("NGF").Value < 0 Then
                        sLinea = "<est name=""goles"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NGF = -1
                    Else
                        sLinea = "<est name=""goles"" tipo=""jugador"" value=""" & Trim(rsPalmares("NGF").Value) & """></est>"
                        If strEstJg.NGF <> -1 Then
                            strEstJg.NGF = strEstJg.NGF + rsPalmares("NGF").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' Goles metidos por el equipo
                    strGE = GetEstadisticaEquipo(bdTmp, "NGF", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    ' strGE is reused here for the team's goals scored, so it holds whichever goal
                    ' figure this position uses.
                    sLinea = "<est name=""goles"" tipo=""equipo"" value=""" & strGE & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If strGE = "" And strEstEq.NGF <= 0 Then
                        strEstEq.NGF = -1
                    ElseIf strGE <> "" Then
                        ' CInt raises on team text that is not a number. That exception leaves
                        ' through the Catch at the end of the method, which closes the open
                        ' elements and rethrows.
                        strEstEq.NGF = strEstEq.NGF + CInt(strGE)
                    End If
                End If

                'partidos jugados
                If rsPalmares("NPJ").Value < 0 Then
                    sLinea = "<est name=""partidos"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NPJ = -1
                Else
                    ' The player's figure comes from the row's own NPJ column, while the team
                    ' figure next to it is the strNPJ text fetched at the top of the loop.
                    ' Example: player rows of 10 and 8 give a total of 18.
                    sLinea = "<est name=""partidos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPJ").Value) & """></est>"
                    If strEstJg.NPJ <> -1 Then
                        strEstJg.NPJ = strEstJg.NPJ + rsPalmares("NPJ").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' partidos jugados por el equipo

                sLinea = "<est name=""partidos"" tipo=""equipo"" value=""" & strNPJ & """></est>"
                If strNPJ = "" And strEstEq.NPJ <= 0 Then
                    strEstEq.NPJ = -1
                ElseIf strNPJ <> "" Then
                    strEstEq.NPJ = strEstEq.NPJ + CInt(strNPJ)
                End If
                ' sLinea was built before the total was updated and is written only now. The
                ' update does not touch sLinea, so the order between the two has no effect on the
                ' output.
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' Minutes have a player figure only; no team value is fetched for them.
                If rsPalmares("NMJ").Value < 0 Then
                    sLinea = "<est name=""minutos"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NMJ = -1
                Else
                    sLinea = "<est name=""minutos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NMJ").Value) & """></est>"
                    If strEstJg.NMJ <> -1 Then
                        strEstJg.NMJ = strEstJg.NMJ + rsPalmares("NMJ").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                If rsPalmares("NTA").Value < 0 Then
                    sLinea = "<est name=""tarjetas amarillas"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NTA = -1
                Else
                    sLinea = "<est name=""tarjetas amarillas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NTA").Value) & """></est>"
                    If strEstJg.NTA <> -1 Then
                        strEstJg.NTA = strEstJg.NTA + rsPalmares("NTA").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' targetas amarillas del equipo
                strTA = GetEstadisticaEquipo(bdTmp, "NTA", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                ' Each written competition costs fifteen GetEstadisticaEquipo calls in either
                ' pass. The codes are NPJ, NGC or NGF, NTA, NTR, NPA or NAG, NRT, NRP, NTP, NPB,
                ' NDE, NIN, NFC, NFF, NPC and NPF.
                sLinea = "<est name=""tarjetas amarillas"" tipo=""equipo"" value=""" & strTA & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strTA = "" And strEstEq.NTA <= 0 Then
                    strEstEq.NTA = -1
                ElseIf strTA <> "" Then
                    strEstEq.NTA = strEstEq.NTA + CInt(strTA)
                End If


                If rsPalmares("NTR").Value < 0 Then
                    sLinea = "<est name=""tarjetas rojas"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NTR = -1
                Else
                    ' A stored 0 is not negative, so it is written as "0" and added. Example: rows
                    ' of 0 and then 1 give a total of 1.
                    sLinea = "<est name=""tarjetas rojas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NTR").Value) & """></est>"
                    If strEstJg.NTR <> -1 Then
                        strEstJg.NTR = strEstJg.NTR + rsPalmares("NTR").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strTRo = GetEstadisticaEquipo(bdTmp, "NTR", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""tarjetas rojas"" tipo=""equipo"" value=""" & strTRo & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strTRo = "" And strEstEq.NTR <= 0 Then
                    strEstEq.NTR = -1
                ElseIf strTRo <> "" Then
                    strEstEq.NTR = strEstEq.NTR + CInt(strTRo)
                End If

                ' idDemarcacion is tested a second time because saves and assists come after the
                ' cards in the fixed statistic order.
                If idDemarcacion = 1 Then
                    If rsPalmares("NPA").Value < 0 Then
                        sLinea = "<est name=""paradas"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NPA = -1
                    Else
                        sLinea = "<est name=""paradas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPA").Value) & """></est>"
                        If strEstJg.NPA <> -1 Then
                            strEstJg.NPA = strEstJg.NPA + rsPalmares("NPA").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' The team's saves are fetched only for goalkeepers, so an outfield row never
                    ' requests NPA.
                    strPA = GetEstadisticaEquipo(bdTmp, "NPA", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""paradas"" tipo=""equipo"" value=""" & strPA & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strPA = "" And strEstEq.NPA <= 0 Then
                        strEstEq.NPA = -1
                    ElseIf strPA <> "" Then
                        strEstEq.NPA = strEstEq.NPA + CInt(strPA)
                    End If
                Else
                    If rsPalmares("NAG").Value < 0 Then
                        sLinea = "<est name=""asistencias"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NAG = -1
                    Else
                        sLinea = "<est name=""asistencias"" tipo=""jugador"" value=""" & Trim(rsPalmares("NAG").Value) & """></est>"
                        If strEstJg.NAG <> -1 Then
                            strEstJg.NAG = strEstJg.NAG + rsPalmares("NAG").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' Likewise, the team's assists are fetched only for outfield rows, and a
                    ' goalkeeper row never requests NAG.
                    strA = GetEstadisticaEquipo(bdTmp, "NAG", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""asistencias"" tipo=""equipo"" value=""" & strA & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strA = "" And strEstEq.NAG <= 0 Then
                        strEstEq.NAG = -1
                    ElseIf strA <> "" Then
                        strEstEq.NAG = strEstEq.NAG + CInt(strA)
                    End If
                End If

                If rsPalmares("NRT").Value < 0 Then
                    sLinea = "<est name=""remates"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NRT = -1
                Else
                    sLinea = "<est name=""remates"" tipo=""jugador"" value=""" & Trim(rsPalmares("NRT").Value) & """></est>"
                    If strEstJg.NRT <> -1 Then
                        strEstJg.NRT = strEstJg.NRT + rsPalmares("NRT").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strR = GetEstadisticaEquipo(bdTmp, "NRT", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""remates"" tipo=""equipo"" value=""" & strR & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strR = "" And strEstEq.NRT <= 0 Then
                    strEstEq.NRT = -1
                ElseIf strR <> "" Then
                    strEstEq.NRT = strEstEq.NRT + CInt(strR)
                End If

                If rsPalmares("NRP").Value < 0 Then
                    sLinea = "<est name=""remates porteria"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NRP = -1
                Else
                    sLinea = "<est name=""remates porteria"" tipo=""jugador"" value=""" & Trim(rsPalmares("NRP").Value) & """></est>"
                    If strEstJg.NRP <> -1 Then
                        strEstJg.NRP = strEstJg.NRP + rsPalmares("NRP").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strRP = GetEstadisticaEquipo(bdTmp, "NRP", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""remates porteria"" tipo=""equipo"" value=""" & strRP & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strRP = "" And strEstEq.NRP <= 0 Then
                    strEstEq.NRP = -1
                ElseIf strRP <> "" Then
                    strEstEq.NRP = strEstEq.NRP + CInt(strRP)
                End If

                If rsPalmares("NTP").Value < 0 Then
                    sLinea = "<est name=""pases"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NTP = -1
                Else
                    sLinea = "<est name=""pases"" tipo=""jugador"" value=""" & Trim(rsPalmares("NTP").Value) & """></est>"
                    If strEstJg.NTP <> -1 Then
                        strEstJg.NTP = strEstJg.NTP + rsPalmares("NTP").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strTP = GetEstadisticaEquipo(bdTmp, "NTP", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""pases"" tipo=""equipo"" value=""" & strTP & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strTP = "" And strEstEq.NTP <= 0 Then
                    strEstEq.NTP = -1
                ElseIf strTP <> "" Then
                    strEstEq.NTP = strEstEq.NTP + CInt(strTP)
                End If

                If rsPalmares("NPB").Value < 0 Then
                    sLinea = "<est name=""pases buenos"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NPB = -1
                Else
                    sLinea = "<est name=""pases buenos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPB").Value) & """></est>"
                    If strEstJg.NPB <> -1 Then
                        strEstJg.NPB = strEstJg.NPB + rsPalmares("NPB").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strPB = GetEstadisticaEquipo(bdTmp, "NPB", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""pases buenos"" tipo=""equipo"" value=""" & strPB & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strPB = "" And strEstEq.NPB <= 0 Then
                    strEstEq.NPB = -1
                ElseIf strPB <> "" Then
                    strEstEq.NPB = strEstEq.NPB + CInt(strPB)
                End If

                If rsPalmares("NDE").Value < 0 Then
                    sLinea = "<est name=""despejes"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NDE = -1
                Else
                    sLinea = "<est name=""despejes"" tipo=""jugador"" value=""" & Trim(rsPalmares("NDE").Value) & """></est>"
                    If strEstJg.NDE <> -1 Then
                        strEstJg.NDE = strEstJg.NDE + rsPalmares("NDE").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strDE = GetEstadisticaEquipo(bdTmp, "NDE", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""despejes"" tipo=""equipo"" value=""" & strDE & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strDE = "" And strEstEq.NDE <= 0 Then
                    strEstEq.NDE = -1
                ElseIf strDE <> "" Then
                    strEstEq.NDE = strEstEq.NDE + CInt(strDE)
                End If

                If rsPalmares("NIN").Value < 0 Then
                    sLinea = "<est name=""intercepciones"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NIN = -1
                Else
                    sLinea = "<est name=""intercepciones"" tipo=""jugador"" value=""" & Trim(rsPalmares("NIN").Value) & """></est>"
                    If strEstJg.NIN <> -1 Then
                        strEstJg.NIN = strEstJg.NIN + rsPalmares("NIN").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strIn = GetEstadisticaEquipo(bdTmp, "NIN", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""intercepciones"" tipo=""equipo"" value=""" & strIn & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strIn = "" And strEstEq.NIN <= 0 Then
                    strEstEq.NIN = -1
                ElseIf strIn <> "" Then
                    strEstEq.NIN = strEstEq.NIN + CInt(strIn)
                End If

                If rsPalmares("NFC").Value < 0 Then
                    sLinea = "<est name=""faltas cometidas"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NFC = -1
                Else
                    sLinea = "<est name=""faltas cometidas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NFC").Value) & """></est>"
                    If strEstJg.NFC <> -1 Then
                        strEstJg.NFC = strEstJg.NFC + rsPalmares("NFC").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strFC = GetEstadisticaEquipo(bdTmp, "NFC", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""faltas cometidas"" tipo=""equipo"" value=""" & strFC & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strFC = "" And strEstEq.NFC <= 0 Then
                    strEstEq.NFC = -1
                ElseIf strFC <> "" Then
                    strEstEq.NFC = strEstEq.NFC + CInt(strFC)
                End If

                ' The player's NFF column is summed into strEstJg.NFR. The column and the total
                ' field have different names.
                If rsPalmares("NFF").Value < 0 Then
                    sLinea = "<est name=""faltas recibidas"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NFR = -1
                Else
                    sLinea = "<est name=""faltas recibidas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NFF").Value) & """></est>"
                    If strEstJg.NFR <> -1 Then
                        strEstJg.NFR = strEstJg.NFR + rsPalmares("NFF").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' The team figure is requested with the same NFF code, and its total also goes
                ' into the NFR field.
                strFR = GetEstadisticaEquipo(bdTmp, "NFF", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""faltas recibidas"" tipo=""equipo"" value=""" & strFR & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strFR = "" And strEstEq.NFR <= 0 Then
                    strEstEq.NFR = -1
                ElseIf strFR <> "" Then
                    strEstEq.NFR = strEstEq.NFR + CInt(strFR)
                End If

                If rsPalmares("NPC").Value < 0 Then
                    sLinea = "<est name=""penaltis cometidos"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NPC = -1
                Else
                    sLinea = "<est name=""penaltis cometidos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPC").Value) & """></est>"
                    If strEstJg.NPC <> -1 Then
                        strEstJg.NPC = strEstJg.NPC + rsPalmares("NPC").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                strPC = GetEstadisticaEquipo(bdTmp, "NPC", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""penaltis cometidos"" tipo=""equipo"" value=""" & strPC & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                If strPC = "" And strEstEq.NPC <= 0 Then
                    strEstEq.NPC = -1
                ElseIf strPC <> "" Then
                    strEstEq.NPC = strEstEq.NPC + CInt(strPC)
                End If

                ' The player's NPF column is summed into strEstJg.NPR.
                If rsPalmares("NPF").Value < 0 Then
                    sLinea = "<est name=""penaltis recibidos"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NPR = -1
                Else
                    sLinea = "<est name=""penaltis recibidos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPF").Value) & """></est>"
                    If strEstJg.NPR <> -1 Then
                        strEstJg.NPR = strEstJg.NPR + rsPalmares("NPF").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' As with fouls, the team figure uses the NPF code and its total goes into the NPR
                ' field.
                strPR = GetEstadisticaEquipo(bdTmp, "NPF", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                sLinea = "<est name=""penaltis recibidos"" tipo=""equipo"" value=""" & strPR & """></est>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                If strPR = "" And strEstEq.NPR <= 0 Then
                    strEstEq.NPR = -1
                ElseIf strPR <> "" Then
                    strEstEq.NPR = strEstEq.NPR + CInt(strPR)
                End If

                ' Substitution and starts figures are written for the player only, with no team
                ' counterpart.
                If rsPalmares("NVC").Value < 0 Then
                    ' NVC tests "< 0" in both passes, so here a zero is written and added, unlike
                    ' the two figures that follow in this pass.
                    sLinea = "<est name=""veces sustituido"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NVC = -1
                Else
                    sLinea = "<est name=""veces sustituido"" tipo=""jugador"" value=""" & Trim(rsPalmares("NVC").Value) & """></est>"
                    If strEstJg.NVC <> -1 Then
                        strEstJg.NVC = strEstJg.NVC + rsPalmares("NVC").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' In this pass a zero also counts as missing for substitute appearances and for
                ' starts. The value is written empty and the total becomes -1. The second pass
                ' tests "< 0" for these two, so there a zero is written and added.
                If rsPalmares("NVE").Value <= 0 Then
                    sLinea = "<est name=""veces sustituye"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NVE = -1
                Else
                    ' Example: rows of 2, 0 and 1 are written as "2", "" and "1", and the total
                    ' goes 2, -1, -1.
                    sLinea = "<est name=""veces sustituye"" tipo=""jugador"" value=""" & Trim(rsPalmares("NVE").Value) & """></est>"
                    If strEstJg.NVE <> -1 Then
                        strEstJg.NVE = strEstJg.NVE + rsPalmares("NVE").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' Same zero-as-missing rule as for substitute appearances above.
                If rsPalmares("NPT").Value <= 0 Then
                    sLinea = "<est name=""partidos titular"" tipo=""jugador"" value=""""></est>"
                    strEstJg.NPT = -1
                Else
                    sLinea = "<est name=""partidos titular"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPT").Value) & """></est>"
                    If strEstJg.NPT <> -1 Then
                        strEstJg.NPT = strEstJg.NPT + rsPalmares("NPT").Value
                    End If
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' Each competition ends with 34 <est> lines in either branch: fifteen player and
                ' team pairs, plus minutes, NVC, NVE and NPT, which are written for the player
                ' only.
                sLinea = "</competicion>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                ' The flag is cleared right after the closing tag, so a failure on a later row
                ' does not close this competition a second time.
                bCompeticionAbierta = False

                ' MoveNext comes before the EOF check, so the last team can be closed while still
                ' inside the loop. The next iteration decides whether a new team starts.
                rsPalmares.MoveNext()

                ' In this pass every row opens or continues a team, so bEquipoMostrado is always
                ' True when EOF is reached and the last </equipo> is always written.
                If rsPalmares.EOF Then
                    If bEquipoMostrado Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        bEquipoMostrado = False
                    End If
                End If
            Loop

        End If

        ' Closed before the variable is reused for the second query.
        rsPalmares.Close()
        ' The reference is set to Nothing before it is reassigned, so the Finally block skips it
        ' if a failure happens before the second Open.
        rsPalmares = Nothing

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Recuperar y mostrar los palmares globales del jugador a nivel de equipo, y guardar en el objeto global
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        strSQL = "SELECT Palmares_Jugadores.*, CompeticionesUID.nbCompe, " & _
        "Equipos.nbEquipo, Equipos.idEquipo, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden " & _
        "FROM Palmares_Jugadores, CompeticionesUID, Equipos, Palmares_Orden"
        ' The second query reselects the same columns with the same joins, so the row-writing code
        ' below reads the same fields as in the first pass.
        strSQL = strSQL & " WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(CStr(idJugador)) & _
        " AND Year = " & Trim(CStr(iYear))
        strSQL = strSQL & " AND Palmares_Jugadores.idEquipo = Equipos.idEquipo AND Equipos.idTipoEquipo = " & Trim(CStr(2))
        strSQL = strSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idcompeUnico"
        strSQL = strSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Jugadores.idCompeUnico"
        ' Same query as the first pass, but with item type 2 and without the 240 exclusion.
        strSQL = strSQL & " AND Palmares_Orden.idTipoItem = 2"
        ' The same ordering keeps each team's rows together, so the team grouping below works as
        ' it does in the first pass.
        strSQL = strSQL & " ORDER by Palmares_Jugadores.idequipo, Orden DESC"

        rsPalmares = New Recordset
        ' Opened on the same connection as the first pass. When this pass has no rows, the loop
        ' below does not run and nothing more is written for this pass.
        rsPalmares.Open(strSQL, bdTmp)

        ' This reset makes the first team that passes the filter open a new element. The first
        ' pass closed its last team at EOF, so a team with rows in both passes gets two <equipo>
        ' elements under the same <temporada>.
        iEquipoAnt = -100
        If Not rsPalmares.EOF Then
            ' Skip opening the season again when the first pass already wrote it.
            If Not bTemporadaMonstrada Then
                ' This is the same opening tag as in the first pass, written only when that pass
                ' returned no rows.
                sLinea = "<temporada id=""" & Trim(CStr(iYear)) & """"
                strTemporada = GetTemporada(iYear)
                sLinea = sLinea & " descripcion=""" & strTemporada & """"
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                bTemporadaMonstrada = True
            End If

            ' The reset below runs only when this pass returns rows. Totals built by the first
            ' pass are then discarded before this pass sums its own. After the method returns,
            ' strEstJg and strEstEq hold this pass's totals if it had rows, otherwise the first
            ' pass's.
            bEquipoMostrado = False

            ' Poner estadisticas equipo y jugador a cero
            ResestStrEstadisticas()
            ' Every row makes at least the one GetEstadisticaEquipo call for NPJ, even when the
            ' filter below then skips it.
            Do While Not rsPalmares.EOF
                ' Fetched for every row, including rows the filter below skips, and reused as the
                ' team's played-matches figure.
                strNPJ = GetEstadisticaEquipo(bdTmp, "NPJ", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                ' Both operands are strings, so this is a text comparison, not a numeric one. A
                ' value such as "3" or "10" sorts after "0" and passes, while "0" and an empty
                ' value do not. Only competitions where the team has a played-matches figure are
                ' written in this pass.
                If strNPJ <> "" And strNPJ > "0" Then

                    ' Same team grouping as the first pass. iEquipoAnt advances only on rows that
                    ' pass the filter, so a team opens at its first competition that passes.
                    If iEquipoAnt <> rsPalmares("idEquipo").Value Then
                        If iEquipoAnt <> -100 Then
                            sLinea = "</equipo>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        End If
                        sLinea = "<equipo id=""" & Trim(CStr(rsPalmares("idEquipo").Value)) & """"
                        sLinea = sLinea & " nombre=""" & ANSI_To_UTF8(rsPalmares("nbEquipo").Value) & """"
                        sLinea = sLinea & ">"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        iEquipoAnt = rsPalmares("idEquipo").Value
                        bEquipoMostrado = True
                    End If
                    sLinea = "<competicion descripcion=""" & ANSI_To_UTF8(rsPalmares("nbCompe").Value) & """"
                    sLinea = sLinea & " id=""" & Trim(CStr(rsPalmares("idCompeUnico").Value)) & """>"

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    ' The flag is set and cleared inside the filter, so a skipped row never leaves
                    ' a competition marked as open.
                    bCompeticionAbierta = True

                    'Goles encajados

                    If idDemarcacion = 1 Then 'Guardameta 
                        ' Player and team figures follow the same missing-value and running-total
                        ' rules as the first pass.
                        If rsPalmares("NGC").Value < 0 Then
                            ' The statistics below repeat the first pass line for line. Only the
                            ' filter around them, the team played-matches total and the zero rule
                            ' for NVE and NPT differ.
                            sLinea = "<est name=""goles encajados"" tipo=""jugador"" value=""""></est>"
                            strEstJg.NGC = -1
                        Else
                            sLinea = "<est name=""goles encajados"" tipo=""jugador"" value=""" & Trim(rsPalmares("NGC").Value) & """></est>"
                            If strEstJg.NGC <> -1 Then
                                strEstJg.NGC = strEstJg.NGC + rsPalmares("NGC").Value
                            End If
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        ' Goles encajados por el equipo
                        strGE = GetEstadisticaEquipo(bdTmp, "NGC", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                        sLinea = "<est name=""goles encajados"" tipo=""equipo"" value=""" & strGE & """></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        If strGE = "" And strEstEq.NGC <= 0 Then
                            strEstEq.NGC = -1
                        ElseIf strGE <> "" Then
                            strEstEq.NGC = strEstEq.NGC + CInt(strGE)
                        End If

                    Else
                        If rsPalmares("NGF").Value < 0 Then
                            sLinea = "<est name=""goles"" tipo=""jugador"" value=""""></est>"
                            strEstJg.NGF = -1
                        Else
                            sLinea = "<est name=""goles"" tipo=""jugador"" value=""" & Trim(rsPalmares("NGF").Value) & """></est>"
                            If strEstJg.NGF <> -1 Then
                                strEstJg.NGF = strEstJg.NGF + rsPalmares("NGF").Value
                            End If
                        End If
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        ' Goles metidos por el equipo
                        strGE = GetEstadisticaEquipo(bdTmp, "NGF", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                        sLinea = "<est name=""goles"" tipo=""equipo"" value=""" & strGE & """></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        If strGE = "" And strEstEq.NGF <= 0 Then
                            strEstEq.NGF = -1
                        ElseIf strGE <> "" Then
                            strEstEq.NGF = strEstEq.NGF + CInt(strGE)
                        End If
                    End If

                    'partidos jugados
                    If rsPalmares("NPJ").Value < 0 Then
                        sLinea = "<est name=""partidos"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NPJ = -1
                    Else
                        ' The filter looks only at the team's figure. A competition with a
                        ' negative player NPJ still passes and is written with an empty player
                        ' value.
                        sLinea = "<est name=""partidos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPJ").Value) & """></est>"
                        If strEstJg.NPJ <> -1 Then
                            strEstJg.NPJ = strEstJg.NPJ + rsPalmares("NPJ").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    ' partidos jugados por el equipo
                    sLinea = "<est name=""partidos"" tipo=""equipo"" value=""" & strNPJ & """></est>"
                    ' Inside this branch strNPJ is never empty because of the filter above. The
                    ' condition is therefore always False, and the Else always adds the figure.
                    If strNPJ = "" And strEstEq.NPJ < 0 Then
                        strEstEq.NPJ = -1
                    Else
                        ' Example from a total of 0: rows with "3" and then "10" give 3 and then
                        ' 13. Because of the filter, this pass never sets the team played-matches
                        ' total to -1.
                        strEstEq.NPJ = strEstEq.NPJ + CInt(strNPJ)
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If rsPalmares("NMJ").Value < 0 Then
                        sLinea = "<est name=""minutos"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NMJ = -1
                    Else
                        sLinea = "<est name=""minutos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NMJ").Value) & """></est>"
                        If strEstJg.NMJ <> -1 Then
                            strEstJg.NMJ = strEstJg.NMJ + rsPalmares("NMJ").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If rsPalmares("NTA").Value < 0 Then
                        sLinea = "<est name=""tarjetas amarillas"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NTA = -1
                    Else
                        sLinea = "<est name=""tarjetas amarillas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NTA").Value) & """></est>"
                        If strEstJg.NTA <> -1 Then
                            strEstJg.NTA = strEstJg.NTA + rsPalmares("NTA").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' targetas amarillas del equipo
                    strTA = GetEstadisticaEquipo(bdTmp, "NTA", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""tarjetas amarillas"" tipo=""equipo"" value=""" & strTA & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strTA = "" And strEstEq.NTA <= 0 Then
                        strEstEq.NTA = -1
                    ElseIf strTA <> "" Then
                        strEstEq.NTA = strEstEq.NTA + CInt(strTA)
                    End If


                    If rsPalmares("NTR").Value < 0 Then
                        sLinea = "<est name=""tarjetas rojas"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NTR = -1
                    Else
                        sLinea = "<est name=""tarjetas rojas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NTR").Value) & """></est>"
                        If strEstJg.NTR <> -1 Then
                            strEstJg.NTR = strEstJg.NTR + rsPalmares("NTR").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strTRo = GetEstadisticaEquipo(bdTmp, "NTR", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""tarjetas rojas"" tipo=""equipo"" value=""" & strTRo & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strTRo = "" And strEstEq.NTR <= 0 Then
                        strEstEq.NTR = -1
                    ElseIf strTRo <> "" Then
                        strEstEq.NTR = strEstEq.NTR + CInt(strTRo)
                    End If

                    If idDemarcacion = 1 Then
                        If rsPalmares("NPA").Value < 0 Then
                            sLinea = "<est name=""paradas"" tipo=""jugador"" value=""""></est>"
                            strEstJg.NPA = -1
                        Else
                            sLinea = "<est name=""paradas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPA").Value) & """></est>"
                            If strEstJg.NPA <> -1 Then
                                strEstJg.NPA = strEstJg.NPA + rsPalmares("NPA").Value
                            End If
                        End If
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        strPA = GetEstadisticaEquipo(bdTmp, "NPA", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                        sLinea = "<est name=""paradas"" tipo=""equipo"" value=""" & strPA & """></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        If strPA = "" And strEstEq.NPA <= 0 Then
                            strEstEq.NPA = -1
                        ElseIf strPA <> "" Then
                            strEstEq.NPA = strEstEq.NPA + CInt(strPA)
                        End If
                    Else
                        If rsPalmares("NAG").Value < 0 Then
                            sLinea = "<est name=""asistencias"" tipo=""jugador"" value=""""></est>"
                            strEstJg.NAG = -1
                        Else
                            sLinea = "<est name=""asistencias"" tipo=""jugador"" value=""" & Trim(rsPalmares("NAG").Value) & """></est>"
                            If strEstJg.NAG <> -1 Then
                                strEstJg.NAG = strEstJg.NAG + rsPalmares("NAG").Value
                            End If
                        End If
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        strA = GetEstadisticaEquipo(bdTmp, "NAG", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                        sLinea = "<est name=""asistencias"" tipo=""equipo"" value=""" & strA & """></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        If strA = "" And strEstEq.NAG <= 0 Then
                            strEstEq.NAG = -1
                        ElseIf strA <> "" Then
                            strEstEq.NAG = strEstEq.NAG + CInt(strA)
                        End If
                    End If

                    If rsPalmares("NRT").Value < 0 Then
                        sLinea = "<est name=""remates"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NRT = -1
                    Else
                        sLinea = "<est name=""remates"" tipo=""jugador"" value=""" & Trim(rsPalmares("NRT").Value) & """></est>"
                        If strEstJg.NRT <> -1 Then
                            strEstJg.NRT = strEstJg.NRT + rsPalmares("NRT").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strR = GetEstadisticaEquipo(bdTmp, "NRT", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""remates"" tipo=""equipo"" value=""" & strR & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strR = "" And strEstEq.NRT <= 0 Then
                        strEstEq.NRT = -1
                    ElseIf strR <> "" Then
                        strEstEq.NRT = strEstEq.NRT + CInt(strR)
                    End If

                    If rsPalmares("NRP").Value < 0 Then
                        sLinea = "<est name=""remates porteria"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NRP = -1
                    Else
                        sLinea = "<est name=""remates porteria"" tipo=""jugador"" value=""" & Trim(rsPalmares("NRP").Value) & """></est>"
                        If strEstJg.NRP <> -1 Then
                            strEstJg.NRP = strEstJg.NRP + rsPalmares("NRP").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strRP = GetEstadisticaEquipo(bdTmp, "NRP", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""remates porteria"" tipo=""equipo"" value=""" & strRP & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strRP = "" And strEstEq.NRP <= 0 Then
                        strEstEq.NRP = -1
                    ElseIf strRP <> "" Then
                        strEstEq.NRP = strEstEq.NRP + CInt(strRP)
                    End If

                    If rsPalmares("NTP").Value < 0 Then
                        sLinea = "<est name=""pases"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NTP = -1
                    Else
                        sLinea = "<est name=""pases"" tipo=""jugador"" value=""" & Trim(rsPalmares("NTP").Value) & """></est>"
                        If strEstJg.NTP <> -1 Then
                            strEstJg.NTP = strEstJg.NTP + rsPalmares("NTP").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strTP = GetEstadisticaEquipo(bdTmp, "NTP", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""pases"" tipo=""equipo"" value=""" & strTP & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strTP = "" And strEstEq.NTP <= 0 Then
                        strEstEq.NTP = -1
                    ElseIf strTP <> "" Then
                        strEstEq.NTP = strEstEq.NTP + CInt(strTP)
                    End If

                    If rsPalmares("NPB").Value < 0 Then
                        sLinea = "<est name=""pases buenos"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NPB = -1
                    Else
                        sLinea = "<est name=""pases buenos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPB").Value) & """></est>"
                        If strEstJg.NPB <> -1 Then
                            strEstJg.NPB = strEstJg.NPB + rsPalmares("NPB").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strPB = GetEstadisticaEquipo(bdTmp, "NPB", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""pases buenos"" tipo=""equipo"" value=""" & strPB & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strPB = "" And strEstEq.NPB <= 0 Then
                        strEstEq.NPB = -1
                    ElseIf strPB <> "" Then
                        strEstEq.NPB = strEstEq.NPB + CInt(strPB)
                    End If

                    If rsPalmares("NDE").Value < 0 Then
                        sLinea = "<est name=""despejes"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NDE = -1
                    Else
                        sLinea = "<est name=""despejes"" tipo=""jugador"" value=""" & Trim(rsPalmares("NDE").Value) & """></est>"
                        If strEstJg.NDE <> -1 Then
                            strEstJg.NDE = strEstJg.NDE + rsPalmares("NDE").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strDE = GetEstadisticaEquipo(bdTmp, "NDE", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)

                    sLinea = "<est name=""despejes"" tipo=""equipo"" value=""" & strDE & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strDE = "" And strEstEq.NDE <= 0 Then
                        strEstEq.NDE = -1
                    ElseIf strDE <> "" Then
                        strEstEq.NDE = strEstEq.NDE + CInt(strDE)
                    End If

                    If rsPalmares("NIN").Value < 0 Then
                        sLinea = "<est name=""intercepciones"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NIN = -1
                    Else
                        sLinea = "<est name=""intercepciones"" tipo=""jugador"" value=""" & Trim(rsPalmares("NIN").Value) & """></est>"
                        If strEstJg.NIN <> -1 Then
                            strEstJg.NIN = strEstJg.NIN + rsPalmares("NIN").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strIn = GetEstadisticaEquipo(bdTmp, "NIN", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""intercepciones"" tipo=""equipo"" value=""" & strIn & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strIn = "" And strEstEq.NIN <= 0 Then
                        strEstEq.NIN = -1
                    ElseIf strIn <> "" Then
                        strEstEq.NIN = strEstEq.NIN + CInt(strIn)
                    End If

                    If rsPalmares("NFC").Value < 0 Then
                        sLinea = "<est name=""faltas cometidas"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NFC = -1
                    Else
                        sLinea = "<est name=""faltas cometidas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NFC").Value) & """></est>"
                        If strEstJg.NFC <> -1 Then
                            strEstJg.NFC = strEstJg.NFC + rsPalmares("NFC").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strFC = GetEstadisticaEquipo(bdTmp, "NFC", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""faltas cometidas"" tipo=""equipo"" value=""" & strFC & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strFC = "" And strEstEq.NFC <= 0 Then
                        strEstEq.NFC = -1
                    ElseIf strFC <> "" Then
                        strEstEq.NFC = strEstEq.NFC + CInt(strFC)
                    End If

                    If rsPalmares("NFF").Value < 0 Then
                        sLinea = "<est name=""faltas recibidas"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NFR = -1
                    Else
                        sLinea = "<est name=""faltas recibidas"" tipo=""jugador"" value=""" & Trim(rsPalmares("NFF").Value) & """></est>"
                        If strEstJg.NFR <> -1 Then
                            strEstJg.NFR = strEstJg.NFR + rsPalmares("NFF").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strFR = GetEstadisticaEquipo(bdTmp, "NFF", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""faltas recibidas"" tipo=""equipo"" value=""" & strFR & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strFR = "" And strEstEq.NFR <= 0 Then
                        strEstEq.NFR = -1
                    ElseIf strFR <> "" Then
                        strEstEq.NFR = strEstEq.NFR + CInt(strFR)
                    End If

                    If rsPalmares("NPC").Value < 0 Then
                        sLinea = "<est name=""penaltis cometidos"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NPC = -1
                    Else
                        sLinea = "<est name=""penaltis cometidos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPC").Value) & """></est>"
                        If strEstJg.NPC <> -1 Then
                            strEstJg.NPC = strEstJg.NPC + rsPalmares("NPC").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strPC = GetEstadisticaEquipo(bdTmp, "NPC", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""penaltis cometidos"" tipo=""equipo"" value=""" & strPC & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strPC = "" And strEstEq.NPC <= 0 Then
                        strEstEq.NPC = -1
                    ElseIf strPC <> "" Then
                        strEstEq.NPC = strEstEq.NPC + CInt(strPC)
                    End If

                    If rsPalmares("NPF").Value < 0 Then
                        sLinea = "<est name=""penaltis recibidos"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NPR = -1
                    Else
                        sLinea = "<est name=""penaltis recibidos"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPF").Value) & """></est>"
                        If strEstJg.NPR <> -1 Then
                            strEstJg.NPR = strEstJg.NPR + rsPalmares("NPF").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    strPR = GetEstadisticaEquipo(bdTmp, "NPF", rsPalmares("idEquipo").Value, rsPalmares("idCompeUnico").Value, iYear)
                    sLinea = "<est name=""penaltis recibidos"" tipo=""equipo"" value=""" & strPR & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If strPR = "" And strEstEq.NPR <= 0 Then
                        strEstEq.NPR = -1
                    ElseIf strPR <> "" Then
                        strEstEq.NPR = strEstEq.NPR + CInt(strPR)
                    End If


                    If rsPalmares("NVC").Value < 0 Then
                        sLinea = "<est name=""veces sustituido"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NVC = -1
                    Else
                        sLinea = "<est name=""veces sustituido"" tipo=""jugador"" value=""" & Trim(rsPalmares("NVC").Value) & """></est>"
                        If strEstJg.NVC <> -1 Then
                            strEstJg.NVC = strEstJg.NVC + rsPalmares("NVC").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If rsPalmares("NVE").Value < 0 Then
                        sLinea = "<est name=""veces sustituye"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NVE = -1
                    Else
                        ' Example in this pass: rows of 2, 0 and 1 are written as "2", "0" and
                        ' "1", and the total ends at 3.
                        sLinea = "<est name=""veces sustituye"" tipo=""jugador"" value=""" & Trim(rsPalmares("NVE").Value) & """></est>"
                        If strEstJg.NVE <> -1 Then
                            strEstJg.NVE = strEstJg.NVE + rsPalmares("NVE").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If rsPalmares("NPT").Value < 0 Then
                        sLinea = "<est name=""partidos titular"" tipo=""jugador"" value=""""></est>"
                        strEstJg.NPT = -1
                    Else
                        sLinea = "<est name=""partidos titular"" tipo=""jugador"" value=""" & Trim(rsPalmares("NPT").Value) & """></est>"
                        If strEstJg.NPT <> -1 Then
                            strEstJg.NPT = strEstJg.NPT + rsPalmares("NPT").Value
                        End If
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' Closed inside the filter, so every <competicion> opened in this pass is
                    ' closed in the same iteration.
                    sLinea = "</competicion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    bCompeticionAbierta = False
                End If

                ' MoveNext sits outside the filter, so skipped rows still advance the loop.
                rsPalmares.MoveNext()

                ' Closing the last team has to come after MoveNext. Rows skipped by the
                ' played-matches filter leave bEquipoMostrado False when nothing passed, so no
                ' stray </equipo> is written. A team whose competitions were all skipped gets no
                ' element at all.
                If rsPalmares.EOF Then
                    If bEquipoMostrado Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        bEquipoMostrado = False
                    End If
                End If
            Loop

        End If

        ' Closed after the second pass whether or not it returned rows.
        rsPalmares.Close()
        rsPalmares = Nothing

        'end temporada
        If bTemporadaMonstrada Then
            sLinea = "</temporada>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
        End If

        Catch exc As Exception
            ' This runs for any exception in either pass, such as a CInt or GetEstadisticaEquipo
            ' failure. It closes the open elements innermost first, at the usual tab depths, so
            ' the lines already written stay properly nested.
            If bCompeticionAbierta Then
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</competicion>")
            End If
            ' bEquipoMostrado is cleared only after a pass's last team is closed. It stays True
            ' across team changes within a pass, so here it shows whether an <equipo> is open.
            If bEquipoMostrado Then
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</equipo>")
            End If
            ' Closed only if one of the passes opened it.
            If bTemporadaMonstrada Then
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</temporada>")
            End If
            ' Throw with no argument rethrows the same exception. The caller's Catch logs it and
            ' goes on to the next season.
            Throw
        Finally
            ' Runs on both paths. On the normal path rsPalmares is already Nothing. On failure,
            ' the Nothing check covers failures before the first Open or between the passes, and
            ' the State check avoids closing a recordset that is already closed.
            If rsPalmares IsNot Nothing AndAlso rsPalmares.State <> ObjectStateEnum.adStateClosed Then
                rsPalmares.Close()
            End If
        End Try

    End Sub

End Module
