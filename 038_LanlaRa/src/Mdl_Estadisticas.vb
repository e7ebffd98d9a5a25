' Turns an XML match event feed (Games/Game/Event elements with type_id, outcome, team, player,
' period, time, x/y and qualifier children) into counters and event rows in a DAO match database.
' CheckEstadisticasF24Base resets and tallies team and player counters. CasarRemates pairs feed
' shots with RematePuerta rows through CheckIfExistEvent and creates the unpaired ones with
' AnadirRemate. SalvarDireccionesAtaque saves directions to DatosGenerales and GetDireccionAtaque
' reads them, so every coordinate flip elsewhere depends on that call having run first.
' StrEquipos(0).nidOp decides side 1 or 2, and MinutoGrabacion = side*10000+event_id marks a
' paired shot row.
Imports System.Xml
Imports System.Globalization
Imports DAO

Module Mdl_Estadisticas

    ''' <summary>
    ''' Recomputes the match counters from scratch. It loads the feed file, opens the match database
    ''' through DaoBase, passes every counter column it later increments to ActualizarTabla with
    ''' "0", then walks all events and adds 1 per matching event. Team rows are picked by idElvitra
    ''' = team_id and player rows by idElvitra = player_id, with the ids pasted into the condition
    ''' text. Running it twice gives the same totals, because each incremented column has a reset
    ''' line. A counter added to the loop needs a matching reset line.
    ''' </summary>
    Public Sub CheckEstadisticasF24Base(ByVal szLogFile As String, ByVal FileF24 As String, ByVal szBasePOL As String)

        Dim bdPar As DAO.Database, oDaoBase As DaoBase
        Dim i As Short, idJug As Integer, iCont As Short, iTotalNodos As Integer, iOutcome As Short, iTypeID As Integer
        Dim oXmlNodes As XmlNodeList, oXmlDoc As XmlDocument

        Try
            oXmlDoc = New XmlDocument
            ' Clearing XmlResolver stops the loader from resolving external DTDs or entities the
            ' file may name. A load failure only shows a blocking message box, with nothing
            ' logged, and returns before the database is opened, so no counter has changed.
            oXmlDoc.XmlResolver = Nothing
            oXmlDoc.Load(FileF24)
        Catch ex As Exception
            MsgBox("No se puede abrir el archivo " + FileF24 + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        Try
            oDaoBase = New DaoBase
            bdPar = oDaoBase.OpenDatabase(szBasePOL)
        Catch ex As Exception
            ' A database that cannot be opened is logged to szLogFile and the procedure returns.
            ' The XML document stays loaded but is never walked.
            WriteLogPartido(szLogFile, "ERROR. No se ha podido abrir la base de datos de partido: " + Trim(szBasePOL) + ". Err: " + ex.ToString, 1)
            Exit Sub
        End Try

        Try

            ' The path is relative to the document node, so only Event elements under a root named
            ' Games with Game children are read. Any other layout yields zero nodes, and the
            ' counters are then left at their reset values.
            oXmlNodes = oXmlDoc.SelectNodes("Games/Game/Event")
            iTotalNodos = oXmlNodes.Count
            iCont = 0

            ' Each counter that the event loop increments is first passed to ActualizarTabla with
            ' value "0" and an empty condition, so the totals below do not build on a previous
            ' run. Team columns live in Equipos and player columns in Alineacion.
            ActualizarTabla(bdPar, "Equipos", "NumCornersEnContra", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumCornersAFavor", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumFaltasEnContra", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumFaltasAFavor", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumFueraJuegoEnContra", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumFueraJuegoAFavor", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NPLOK", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NPLMAL", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NTKLG", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NTKLP", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumPenaltyAFavor", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumPenaltyEnContra", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NPC", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NPF", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumFaltasEnContra", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumFaltasAFavor", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumFueraJuegoEnContra", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumRematesAFavor", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumRematesEnContra", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumRematesFuera", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumRematesPoste", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumRematesPorteria", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumRematesOtroResultado", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumRemates", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumRematesFuera", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumRematesPoste", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumRematesPorteria", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumRematesOtroResultado", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NPLOK", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NPLMAL", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NTKLG", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NTKLP", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumParadas", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumParadas", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumPases", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumPases", "0", "")
            ActualizarTabla(bdPar, "Equipos", "NumPasesOK", "0", "")
            ActualizarTabla(bdPar, "Alineacion", "NumPasesOK", "0", "")

            ' Events are handled in document order, each inside its own Try. A malformed event is
            ' logged and skipped, but any increments already made for that event before the
            ' failure stay in the database.
            For i = 0 To iTotalNodos - 1

                Try

                    ' type_id and outcome must both be present and numeric, or CInt throws and the
                    ' event is skipped. ComprobarIdsElvitra then rejects non-integer team_id or
                    ' player_id text before either is concatenated into a condition. A missing
                    ' attribute passes that check but fails later, when .Value is read on Nothing.
                    iTypeID = CInt(oXmlNodes.Item(i).Attributes("type_id").Value)
                    iOutcome = CInt(oXmlNodes.Item(i).Attributes("outcome").Value)
                    ComprobarIdsElvitra(oXmlNodes.Item(i))

                    ' type_id 6 splits by outcome: 0 adds to the team's NumCornersEnContra and 1
                    ' to NumCornersAFavor. Any other outcome value adds nothing.
                    If iTypeID = 6 Then
                        If iOutcome = 0 Then
                            IncrementarColTabla(bdPar, "Equipos", "NumCornersEnContra", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        End If
                        If iOutcome = 1 Then
                            IncrementarColTabla(bdPar, "Equipos", "NumCornersAFavor", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        End If
                    End If

                    ' type_id 2 also reaches the pass block further down. Each such event
                    ' therefore counts once here and once more in NumPases, and in NumPasesOK when
                    ' its outcome is 1.
                    If iTypeID = 2 Then
                        IncrementarColTabla(bdPar, "Equipos", "NumFueraJuegoEnContra", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        ' The other side is selected with idElvitra <>, which updates every other row
                        ' of Equipos.
                        IncrementarColTabla(bdPar, "Equipos", "NumFueraJuegoAFavor", 1, "idElvitra <> " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        ' Offsides are credited to the player named by qualifier 7's value, not by
                        ' player_id. Without that qualifier GetQualifierValue returns an empty
                        ' string and the Integer conversion throws. The event is then logged after
                        ' its two team increments have already been applied.
                        idJug = GetQualifierValue(oXmlNodes.Item(i), 7)
                        IncrementarColTabla(bdPar, "Alineacion", "NumFueraJuegoEnContra", 1, "idElvitra = " + Trim(idJug))
                    End If

                    ' type_id 4 is split first by outcome and then by qualifier 9. Outcome 0 goes
                    ' to the EnContra side: NumPenaltyEnContra and NPC when qualifier 9 is
                    ' present, otherwise NumFaltasEnContra for team and player. Any non-zero
                    ' outcome goes to the AFavor side: NumPenaltyAFavor and NPF, or
                    ' NumFaltasAFavor. Only the AFavor branches tolerate a missing player_id.
                    If iTypeID = 4 Then
                        If iOutcome = 0 Then
                            If GetQualifier(oXmlNodes.Item(i), 9) Then
                                IncrementarColTabla(bdPar, "Equipos", "NumPenaltyEnContra", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                                IncrementarColTabla(bdPar, "Alineacion", "NPC", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                            Else
                                IncrementarColTabla(bdPar, "Equipos", "NumFaltasEnContra", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                                IncrementarColTabla(bdPar, "Alineacion", "NumFaltasEnContra", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                            End If
                        ElseIf GetQualifier(oXmlNodes.Item(i), 9) Then
                            IncrementarColTabla(bdPar, "Equipos", "NumPenaltyAFavor", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            Try
                                ' A missing player_id falls back to -1. The team increment is kept
                                ' and the player update is sent to idElvitra = -1.
                                idJug = Trim(oXmlNodes.Item(i).Attributes("player_id").Value)
                            Catch ex As Exception
                                idJug = -1
                            End Try
                            IncrementarColTabla(bdPar, "Alineacion", "NPF", 1, "idElvitra = " + Trim(idJug))
                        Else
                            IncrementarColTabla(bdPar, "Equipos", "NumFaltasAFavor", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            Try
                                idJug = Trim(oXmlNodes.Item(i).Attributes("player_id").Value)
                            Catch ex As Exception
                                idJug = -1
                            End Try
                            IncrementarColTabla(bdPar, "Alineacion", "NumFaltasAFavor", 1, "idElvitra = " + Trim(idJug))
                        End If
                    End If

                    ' type_id 10 adds a save to team and player only when qualifier 94 is absent.
                    ' AndAlso means GetQualifier is not called at all for other event types.
                    If iTypeID = 10 AndAlso Not GetQualifier(oXmlNodes.Item(i), 94) Then
                        IncrementarColTabla(bdPar, "Equipos", "NumParadas", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NumParadas", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                    End If

                    ' type_id 7 feeds NTKLG and type_id 45 feeds NTKLP, each for the event's team
                    ' and player. Neither of them looks at outcome.
                    If iTypeID = 7 Then
                        IncrementarColTabla(bdPar, "Equipos", "NTKLG", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NTKLG", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                    End If

                    If iTypeID = 45 Then
                        IncrementarColTabla(bdPar, "Equipos", "NTKLP", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NTKLP", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                    End If

                    ' type_ids 13 to 16 are the shot events. Each adds NumRematesAFavor to the
                    ' shooting team and NumRematesEnContra to every Equipos row with a different
                    ' idElvitra, plus one result column: NumRematesFuera for type 13,
                    ' NumRematesPoste for 14, and NumRematesPorteria or NumRematesOtroResultado
                    ' for 15 and 16. The player's Alineacion row gets NumRemates and the same
                    ' result column.
                    If iTypeID = 13 Then
                        IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra <> " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Equipos", "NumRematesFuera", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NumRemates", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NumRematesFuera", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                    End If

                    If iTypeID = 14 Then
                        IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra <> " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Equipos", "NumRematesPoste", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NumRemates", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NumRematesPoste", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                    End If

                    If iTypeID = 15 Then
                        IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra <> " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NumRemates", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                        ' A type 15 shot goes to OtroResultado only when qualifier 82 is present
                        ' and 101 absent. 82 with 101, or no 82 at all, counts as
                        ' NumRematesPorteria. And evaluates both GetQualifier calls every time.
                        ' The same qualifiers give IDResultado 5, 4 and 3 in AnadirRemate.
                        If GetQualifier(oXmlNodes.Item(i), 82) And Not GetQualifier(oXmlNodes.Item(i), 101) Then
                            IncrementarColTabla(bdPar, "Equipos", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            IncrementarColTabla(bdPar, "Alineacion", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                        Else
                            IncrementarColTabla(bdPar, "Equipos", "NumRematesPorteria", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            IncrementarColTabla(bdPar, "Alineacion", "NumRematesPorteria", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                        End If
                    End If

                    ' For a type 16 event carrying qualifier 28 the roles are swapped. AFavor and
                    ' NumRematesPorteria go to the other Equipos rows, EnContra goes to the
                    ' event's own team_id, and no player row is touched. Without qualifier 28 the
                    ' event is counted like any on-target shot for team and player.
                    If iTypeID = 16 Then
                        If GetQualifier(oXmlNodes.Item(i), 28) Then
                            IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra <> " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            IncrementarColTabla(bdPar, "Equipos", "NumRematesPorteria", 1, "idElvitra <> " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        Else
                            IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra <> " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            IncrementarColTabla(bdPar, "Equipos", "NumRematesPorteria", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            IncrementarColTabla(bdPar, "Alineacion", "NumRemates", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                            IncrementarColTabla(bdPar, "Alineacion", "NumRematesPorteria", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                        End If
                    End If

                    ' type_id 1 and 2 both count as passes: NumPases always, and NumPasesOK when
                    ' outcome is 1. With qualifier 1 the pass is also split into NPLOK for outcome
                    ' 1 or NPLMAL for any other outcome, so NPLOK plus NPLMAL equals the passes
                    ' carrying qualifier 1.
                    If iTypeID = 1 Or iTypeID = 2 Then
                        IncrementarColTabla(bdPar, "Equipos", "NumPases", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                        IncrementarColTabla(bdPar, "Alineacion", "NumPases", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                        If iOutcome = 1 Then
                            IncrementarColTabla(bdPar, "Equipos", "NumPasesOK", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                            IncrementarColTabla(bdPar, "Alineacion", "NumPasesOK", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                        End If
                        If GetQualifier(oXmlNodes.Item(i), 1) Then
                            If iOutcome = 1 Then
                                IncrementarColTabla(bdPar, "Equipos", "NPLOK", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                                IncrementarColTabla(bdPar, "Alineacion", "NPLOK", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                            Else
                                IncrementarColTabla(bdPar, "Equipos", "NPLMAL", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("team_id").Value))
                                IncrementarColTabla(bdPar, "Alineacion", "NPLMAL", 1, "idElvitra = " + Trim(oXmlNodes.Item(i).Attributes("player_id").Value))
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' The error is logged per event so that one bad event does not stop the tally.
                    ' The outer handler below only catches failures outside the loop body, such as
                    ' the node selection or the reset calls.
                    WriteLogPartido(szLogFile, "Error leyendo el fichero XML " + FileF24 + ". Err: " + ex.ToString, 1)
                End Try
            Next
        Catch ex As Exception
            WriteLogPartido(szLogFile, "Error leyendo el fichero XML " + FileF24 + ". Err: " + ex.ToString, 1)
        End Try

        ' These lines run after both handlers, so the database is closed even when the loop
        ' failed. FileClose(1) closes VB file number 1, and the document reference is dropped.
        FileClose(1)
        bdPar.Close()
        oDaoBase = Nothing
        oXmlDoc = Nothing

    End Sub

    ''' <summary>
    ''' Returns the time of the iNOrden-th row (1-based) of szTabla in match order, as a tab before
    ''' each of IDParte, MinutoPartido and SegundoPartido. It opens the table sorted by part, minute
    ''' and second and steps forward iNOrden-1 times, so iNOrden 3 means two MoveNext calls. An
    ''' iNOrden of 1 or less yields the first row. An order past the last row, or an empty table,
    ''' yields an empty string.
    ''' </summary>
    Public Function GetDatosEventoFromPartido(ByVal bdTmp As DAO.Database, ByVal szTabla As String, ByVal iNOrden As Short) As String

        Dim iOrden As Short
        Dim strSQL As String
        Dim rsTmp As DAO.Recordset

        Dim szRet As String = ""
        strSQL = "SELECT * FROM " & szTabla & " ORDER BY IDParte, MinutoPartido, SegundoPartido"
        rsTmp = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        iOrden = 1
        Do While Not rsTmp.EOF And iOrden < iNOrden
            rsTmp.MoveNext()
            iOrden = iOrden + 1
        Loop

        If Not rsTmp.EOF Then
            szRet = vbTab + Trim(rsTmp.Fields("IDParte").Value) + vbTab + Trim(rsTmp.Fields("MinutoPartido").Value) + vbTab + Trim(rsTmp.Fields("SegundoPartido").Value)
        End If

        rsTmp.Close()
        GetDatosEventoFromPartido = szRet

    End Function

    ''' <summary>
    ''' Counts the rows of szTabla and returns the count as a Short. The ORDER BY does not affect
    ''' the count.
    ''' </summary>
    Public Function GetNumeroEventoFromPartido(ByVal bdTmp As DAO.Database, ByVal szTabla As String) As Short

        Dim iNReg As Short
        Dim strSQL As String
        Dim rsTmp As DAO.Recordset
        iNReg = 0
        strSQL = "SELECT * FROM " & szTabla & " ORDER BY IDParte, MinutoPartido, SegundoPartido"

        rsTmp = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsTmp.EOF Then
            ' A DAO dynaset's RecordCount only reflects the rows visited so far, so MoveLast is
            ' needed before reading it. The EOF check first keeps MoveLast off an empty recordset.
            rsTmp.MoveLast(0)
            iNReg = rsTmp.RecordCount
        Else
            iNReg = 0
        End If
        rsTmp.Close()
        GetNumeroEventoFromPartido = iNReg

    End Function



    ''' <summary>
    ''' Returns True when any child element of XmlNodo has a qualifier_id equal to idQ. The
    ''' comparison is numeric: the trimmed attribute text is converted to Short, so "09" matches 9.
    ''' The first match jumps to EOT, leaving the loop and skipping the handler. A child without
    ''' qualifier_id, or with text that is not a Short, throws, and the handler then returns False
    ''' even if a later child would have matched.
    ''' </summary>
    Public Function GetQualifier(ByVal XmlNodo As XmlNode, ByVal idQ As Short) As Boolean
        Dim iQ As Short, i As Short
        Dim sTag As String
        Dim oXmlNodes As XmlNodeList


        Try

            oXmlNodes = XmlNodo.SelectNodes("*")
            iQ = oXmlNodes.Count

            If iQ > 0 Then
                sTag = oXmlNodes.Item(0).Name
                GetQualifier = False
                For i = 0 To oXmlNodes.Count - 1
                    iQ = Trim(oXmlNodes.Item(i).SelectSingleNode("@qualifier_id").Value)
                    If iQ = idQ Then
                        GetQualifier = True
                        GoTo EOT
                    End If
                Next
            Else
                GetQualifier = False
            End If

        Catch ex As Exception
            GetQualifier = False

        End Try
EOT:

    End Function


    ''' <summary>
    ''' Returns the trimmed value attribute of the child whose qualifier_id equals idQ. It returns
    ''' an empty string when there is no such child, no children at all, or no value attribute.
    ''' Unlike GetQualifier it does not stop at a match, so when several children share the id the
    ''' last one wins. A missing or non-numeric qualifier_id on any child throws, and the outer
    ''' handler then returns an empty string even if a match was already stored.
    ''' </summary>
    Public Function GetQualifierValue(ByVal XmlNodo As XmlNode, ByVal idQ As Short) As String
        Dim iQ As Short, i As Short
        Dim sTag As String
        Dim oXmlNodes As XmlNodeList


        Try

            oXmlNodes = XmlNodo.SelectNodes("*")
            iQ = oXmlNodes.Count

            If iQ > 0 Then
                sTag = oXmlNodes.Item(0).Name
                GetQualifierValue = ""
                For i = 0 To oXmlNodes.Count - 1
                    iQ = Trim(oXmlNodes.Item(i).SelectSingleNode("@qualifier_id").Value)
                    If iQ = idQ Then
                        Try
                            GetQualifierValue = Trim(oXmlNodes.Item(i).SelectSingleNode("@value").Value)
                        Catch ex As Exception
                            GetQualifierValue = ""
                        End Try
                    End If
                Next
            Else
                GetQualifierValue = ""
            End If

        Catch ex As Exception
            GetQualifierValue = ""
        End Try

EOT:

    End Function


    ''' <summary>
    ''' Returns the Dorsal of the first Alineacion row with the given idElvitra. With no such row it
    ''' writes to the general log and returns 0, whereas GetDatosJugador returns -1 for the same
    ''' case.
    ''' </summary>
    Public Function GetDorsal(ByVal bdTmp As DAO.Database, ByVal idJugElvitra As Integer) As Short

        Dim strSQL As String, rsAlineacion As DAO.Recordset

        strSQL = "SELECT Dorsal FROM Alineacion WHERE idElvitra = " + Trim(idJugElvitra)
        rsAlineacion = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rsAlineacion.EOF Then
            GetDorsal = rsAlineacion.Fields("Dorsal").Value
        Else
            WriteLog("Error el jugador idElvitra = " + Trim(idJugElvitra) + " no esta en la Alineación", 1)
            GetDorsal = 0
        End If

    End Function


    ''' <summary>
    ''' Stores, for periods 1 to 4, the attack direction of the team whose feed id is idElvitraLocal
    ''' into DatosGenerales columns D1 to D4. Qualifier 127 "Left to Right" gives 1 and "Right to
    ''' Left" gives 0. Only type 32 events of that team count. Other teams, period 0 or 5 and above,
    ''' and any other direction text are ignored, so those columns keep what they held. Several
    ''' events for one period overwrite each other in document order.
    ''' </summary>
    Public Sub SalvarDireccionesAtaque(ByVal szLogPartido As String, ByVal XmlDocFile As XmlDocument, ByVal bdPar As DAO.Database, _
                                       ByVal idElvitraLocal As Integer)

        Dim iTypeID As Short, oXmlNodes As XmlNodeList
        Dim i As Short, iNodos As Short, iLocal As Short, iParte As Short, szDir As String

        Try
            oXmlNodes = XmlDocFile.SelectNodes("Games/Game/Event")
            iNodos = oXmlNodes.Count
            For i = 0 To iNodos - 1

                ' type_id must parse for every event. One bad event throws into the single handler
                ' and ends the whole scan, unlike the per-event Try in CheckEstadisticasF24Base.
                iTypeID = CInt(oXmlNodes.Item(i).Attributes("type_id").Value)

                If iTypeID = 32 Then
                    iLocal = CInt(oXmlNodes.Item(i).Attributes("team_id").Value)
                    If iLocal = idElvitraLocal Then
                        iParte = CInt(oXmlNodes.Item(i).Attributes("period_id").Value)

                        ' This range limits the column name built below to D1 through D4; period
                        ' 3, for example, targets D3.
                        If iParte < 5 And iParte > 0 Then

                            szDir = GetQualifierValue(oXmlNodes.Item(i), 127)

                            Select Case szDir

                                Case "Left to Right"
                                    ' The call carries no condition. GetDireccionAtaque later
                                    ' reads the first DatosGenerales row it gets back.
                                    ActualizarTabla(bdPar, "DatosGenerales", "D" + Trim(iParte), "1", "")

                                Case "Right to Left"
                                    ActualizarTabla(bdPar, "DatosGenerales", "D" + Trim(iParte), "0", "")

                            End Select

                        End If
                    End If
                End If

            Next
            oXmlNodes = Nothing
        Catch ex As Exception
            WriteLogPartido(szLogPartido, "Error obteniendo direcciones de ataque. Err: " + ex.ToString, 1)
        End Try

    End Sub


    ''' <summary>
    ''' Returns 1 or 0 for side iCLV's attack direction in period iParte. The stored DatosGenerales
    ''' value is returned unchanged for side 1 and inverted through DireccionInversa for side 2. Any
    ''' other iCLV, including the -1 that GetDatosJugador returns for an unknown player, is treated
    ''' like side 1. Example: D2 = 1 gives 1 for iCLV 1 and 0 for iCLV 2. With no DatosGenerales row
    ''' the result is 0 for both sides, because the inversion sits inside the EOF check.
    ''' </summary>
    Public Function GetDireccionAtaque(ByVal bdTmp As DAO.Database, ByVal iParte As Short, ByVal iCLV As Short) As Short

        Dim strSQL As String, rsDir As DAO.Recordset
        Dim iDirLocal As Short

        iDirLocal = 0
        ' The column name comes from iParte, so only periods that have a D column can be read.
        ' SalvarDireccionesAtaque writes D1 to D4.
        strSQL = "SELECT D" + Trim(iParte) + " FROM DatosGenerales"
        rsDir = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rsDir.EOF Then

            iDirLocal = rsDir.Fields("D" + Trim(iParte)).Value

            If iCLV = 2 Then
                iDirLocal = DireccionInversa(iDirLocal)
            End If

        End If
        rsDir.Close()

        GetDireccionAtaque = iDirLocal

    End Function

    ''' <summary>
    ''' Maps 0 to 1 and every other value, not just 1, to 0.
    ''' </summary>
    Public Function DireccionInversa(ByVal iDir As Short) As Short

        If iDir = 0 Then
            DireccionInversa = 1
        Else
            DireccionInversa = 0
        End If

    End Function

    ''' <summary>
    ''' Reports whether the Acciones table has at least one row. bdTmp is typed Object, so
    ''' OpenRecordset is bound at run time.
    ''' </summary>
    Public Function TieneAcciones(ByVal bdTmp As Object) As Boolean

        Dim strSQL As String, rsAcc As DAO.Recordset

        strSQL = "SELECT IDJugada FROM Acciones"
        rsAcc = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsAcc.EOF Then
            TieneAcciones = False
        Else
            TieneAcciones = True
        End If

        rsAcc.Close()

    End Function

    ''' <summary>
    ''' Adds a Corner row for a corner conceded by idJugElvitra's side. EquipoLanzador is the other
    ''' side, and Direccion is the inverse of the infractor's direction.
    ''' </summary>
    Public Sub AnadirCorner(ByVal szlogfile As String, ByVal bdTmp As DAO.Database, _
                                 ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, _
                                 ByVal idJugElvitra As Integer, ByVal iCX As Short, ByVal iCy As Short)


        Dim iNumEq As Integer, iCLV As Short
        Dim strSQL As String, szNomEq As String, rsCorners As DAO.Recordset


        Try
            szNomEq = ""
            strSQL = "SELECT * FROM Corner"
            ' The dynaset over the whole table is used only to append. AddNew starts a blank
            ' record that becomes a row at Update, and any failure before Update is logged, so
            ' Update is never reached.
            rsCorners = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

            rsCorners.AddNew()

            rsCorners.Fields("MinutoGrabacion").Value = 0
            rsCorners.Fields("SegundoGrabacion").Value = 0
            rsCorners.Fields("IDParte").Value = iParte
            rsCorners.Fields("MinutoPartido").Value = iMin
            rsCorners.Fields("SegundoPartido").Value = iSeg
            rsCorners.Fields("CodCausa").Value = 3
            ' GetDatosJugador fills szNomEq, iNumEq and iCLV by reference, so it has to run before
            ' the lines that read them. An unknown player stores -1 in NumJugInfractor, an empty
            ' team name, and iCLV -1. The condition CodLV <> -1 then matches every Equipos row,
            ' and EquipoLanzador gets the first name returned.
            rsCorners.Fields("NumJugInfractor").Value = GetDatosJugador(bdTmp, idJugElvitra, iNumEq, szNomEq, iCLV)
            rsCorners.Fields("EquipoInfractor").Value = szNomEq
            rsCorners.Fields("EquipoLanzador").Value = GelColFromTabla(bdTmp, "Equipos", "NombreEquipo", "CodLV <> " + Trim(iCLV))
            rsCorners.Fields("Direccion").Value = DireccionInversa(GetDireccionAtaque(bdTmp, iParte, iCLV))

            ' iCX and iCy are scaled from a 0 to 1000 range to a 9900 by 6480 grid: iCX 880 and
            ' iCy 250 give 8712 and 1620. The backslash is integer division, so 9900*875\1000
            ' gives 8662 and the .5 is dropped.
            rsCorners.Fields("CoordenadaX").Value = 9900 * iCX \ 1000
            rsCorners.Fields("CoordenadaY").Value = 6480 * iCy \ 1000
            ' A stored Direccion of 1 mirrors the point through the pitch centre, so 8712,1620
            ' becomes 1188,4860. Offside rows mirror on 0 instead, because their Direccion is not
            ' inverted.
            If rsCorners.Fields("Direccion").Value = 1 Then
                rsCorners.Fields("CoordenadaX").Value = 9900 - rsCorners.Fields("CoordenadaX").Value
                rsCorners.Fields("CoordenadaY").Value = 6480 - rsCorners.Fields("Coordenaday").Value
            End If

            ' Update(1, False) writes the row as a regular update without forcing it over
            ' concurrent changes. The corner is logged only after the write succeeds.
            rsCorners.Update(1, False)

            WriteLogPartido(szlogfile, "Corner añadido: Equipo infractor: " + Trim(szNomEq) + " Parte: " + Trim(iParte) + " Minuto: " + Trim(iMin) + ":" + String.Format("{0:00}", iSeg), 2)
            rsCorners.Close()
        Catch ex As Exception
            WriteLogPartido(szlogfile, "Error añadiendo corner. Err: " + ex.ToString, 2)
        End Try

    End Sub

    ''' <summary>
    ''' Appends a FueraJuego row for an offside by idJugElvitra. EquipoLanzador is set to the other
    ''' side, and Categoria, JugadaDeGol, IDProvocado and Conflictivo are zeroed. Unlike corner and
    ''' foul rows, Direccion is the infractor's own attack direction, and the coordinates are
    ''' mirrored when it is 0. Example: iCX 700 and iCy 400 give 6930,2592, which becomes 2970,3888
    ''' after mirroring.
    ''' </summary>
    Public Sub AnadirFueraJuego(ByVal szLogFile As String, ByVal bdTmp As DAO.Database, _
                                 ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, _
                                 ByVal idJugElvitra As Integer, ByVal iCX As Short, ByVal iCy As Short)


        Dim iNumEq As Integer, iCLV As Short
        Dim strSQL As String, szNomEq As String, rsFueraJuego As DAO.Recordset

        Try
            szNomEq = ""
            strSQL = "SELECT * FROM FueraJuego"
            rsFueraJuego = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

            rsFueraJuego.AddNew()

            rsFueraJuego.Fields("MinutoGrabacion").Value = 0
            rsFueraJuego.Fields("SegundoGrabacion").Value = 0
            rsFueraJuego.Fields("Categoria").Value = 0
            rsFueraJuego.Fields("JugadaDeGol").Value = 0
            rsFueraJuego.Fields("IDProvocado").Value = 0
            rsFueraJuego.Fields("Conflictivo").Value = 0
            rsFueraJuego.Fields("IDParte").Value = iParte
            rsFueraJuego.Fields("MinutoPartido").Value = iMin
            rsFueraJuego.Fields("SegundoPartido").Value = iSeg
            ' As in AnadirCorner, this lookup fills szNomEq and iCLV by reference, so it must come
            ' before the lines that use them.
            rsFueraJuego.Fields("NumJugInfractor").Value = GetDatosJugador(bdTmp, idJugElvitra, iNumEq, szNomEq, iCLV)
            rsFueraJuego.Fields("EquipoInfractor").Value = szNomEq
            rsFueraJuego.Fields("EquipoLanzador").Value = GelColFromTabla(bdTmp, "Equipos", "NombreEquipo", "CodLV <> " + Trim(iCLV))
            rsFueraJuego.Fields("Direccion").Value = GetDireccionAtaque(bdTmp, iParte, iCLV)

            rsFueraJuego.Fields("CoordenadaX").Value = 9900 * iCX \ 1000
            rsFueraJuego.Fields("CoordenadaY").Value = 6480 * iCy \ 1000
            If rsFueraJuego.Fields("Direccion").Value = 0 Then
                rsFueraJuego.Fields("CoordenadaX").Value = 9900 - rsFueraJuego.Fields("CoordenadaX").Value
                rsFueraJuego.Fields("CoordenadaY").Value = 6480 - rsFueraJuego.Fields("Coordenaday").Value
            End If

            rsFueraJuego.Update(1, False)

            WriteLogPartido(szLogFile, "Fuera de Juego añadido: Equipo infractor: " + Trim(szNomEq) + " Parte: " + Trim(iParte) + " Minuto: " + Trim(iMin) + ":" + String.Format("{0:00}", iSeg), 2)
            rsFueraJuego.Close()
        Catch ex As Exception
            WriteLogPartido(szLogFile, "Error añadiendo Fuera de juego. Err: " + ex.ToString, 2)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a row to the foul or penalty table named by sTabla. The infractor fields must be
    ''' written before the receptor lookup, because that lookup overwrites iNumEq and iCLV.
    ''' </summary>
    Public Sub AnadirFaltaPenalty(ByVal szLogFile As String, ByVal bdTmp As DAO.Database, _
                                  ByVal sTabla As String, ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, _
                                  ByVal idJugElvitra As Integer, ByVal iCX As Short, ByVal iCy As Short, ByVal idElvitraReceptor As Integer, _
                                  ByVal iCausa As Short, ByVal iTarjeta As Short)


        Dim iNumEq As Integer, iCLV As Short
        Dim strSQL As String, szNomEq As String, rsFaltaPenalty As DAO.Recordset, szNomReceptor As String

        Try
            szNomEq = ""
            ' sTabla is pasted into the query, so it must name a table that has every field set
            ' below, including FaltaPeligrosa, CausoLesion, Dureza, CodTarjeta and the receptor
            ' fields. iCausa and iTarjeta are stored as given.
            strSQL = "SELECT * FROM " + sTabla
            rsFaltaPenalty = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

            rsFaltaPenalty.AddNew()

            rsFaltaPenalty.Fields("MinutoGrabacion").Value = 0
            rsFaltaPenalty.Fields("SegundoGrabacion").Value = 0
            rsFaltaPenalty.Fields("FaltaPeligrosa").Value = 0
            rsFaltaPenalty.Fields("CausoLesion").Value = 0
            rsFaltaPenalty.Fields("Dureza").Value = 0
            rsFaltaPenalty.Fields("Categoria").Value = 0
            rsFaltaPenalty.Fields("CodCausa").Value = iCausa
            rsFaltaPenalty.Fields("CodTarjeta").Value = iTarjeta
            rsFaltaPenalty.Fields("IDParte").Value = iParte
            rsFaltaPenalty.Fields("MinutoPartido").Value = iMin
            rsFaltaPenalty.Fields("SegundoPartido").Value = iSeg
            rsFaltaPenalty.Fields("NumJugInfractor").Value = GetDatosJugador(bdTmp, idJugElvitra, iNumEq, szNomEq, iCLV)
            rsFaltaPenalty.Fields("EquipoInfractor").Value = szNomEq
            rsFaltaPenalty.Fields("EquipoReceptor").Value = GelColFromTabla(bdTmp, "Equipos", "NombreEquipo", "CodLV <> " + Trim(iCLV))
            ' Direccion is inverted from the infractor's side, and the point is mirrored when it
            ' is 1, the same rule AnadirCorner uses. Example: iCX 300 and iCy 500 store 2970,3240,
            ' or 6930,3240 after mirroring.
            rsFaltaPenalty.Fields("Direccion").Value = DireccionInversa(GetDireccionAtaque(bdTmp, iParte, iCLV))

            rsFaltaPenalty.Fields("CoordenadaX").Value = 9900 * iCX \ 1000
            rsFaltaPenalty.Fields("CoordenadaY").Value = 6480 * iCy \ 1000

            If rsFaltaPenalty.Fields("Direccion").Value = 1 Then
                rsFaltaPenalty.Fields("CoordenadaX").Value = 9900 - rsFaltaPenalty.Fields("CoordenadaX").Value
                rsFaltaPenalty.Fields("CoordenadaY").Value = 6480 - rsFaltaPenalty.Fields("Coordenaday").Value
            End If

            ' A receptor that is not found returns -1, which is stored as 0. This also covers an
            ' idElvitraReceptor of -1.
            rsFaltaPenalty.Fields("NumJugReceptor").Value = GetDatosJugador(bdTmp, idElvitraReceptor, iNumEq, szNomReceptor, iCLV)
            If rsFaltaPenalty.Fields("NumJugReceptor").Value = -1 Then
                rsFaltaPenalty.Fields("NumJugReceptor").Value = 0
            End If


            ' The row is written only here, after the receptor has been resolved. Any exception
            ' before this point skips the write and is logged with the table name.
            rsFaltaPenalty.Update(1, False)

            WriteLogPartido(szLogFile, "Falta/Penalty añadido (" + sTabla + "). Equipo infractor: " + Trim(szNomEq) + " Parte: " + Trim(iParte) + " Minuto: " + Trim(iMin) + ":" + String.Format("{0:00}", iSeg), 2)
            rsFaltaPenalty.Close()
        Catch ex As Exception
            WriteLogPartido(szLogFile, "Error, Añadiendo Falta/penalty (" + sTabla + ")+ err: " + ex.ToString, 2)
        End Try

    End Sub


    ''' <summary>
    ''' Finds the receiving player for the foul event at position Indice in the feed's event list.
    ''' It checks the event just before, then the event just after, and takes the first that is
    ''' type_id 4 with outcome 1, returning its player_id. -1 means no neighbour qualified, the
    ''' chosen neighbour had no player_id, or the lookup failed. Example: for Indice 57, if event 56
    ''' is type 4 outcome 0 and event 58 is type 4 outcome 1 with player 4321, the result is 4321.
    ''' </summary>
    Public Function GetReceptorFaltaPenalty(ByVal szLogFile As String, ByVal XmlDocFile As XmlDocument, ByVal Indice As Short) As Integer

        Dim oXmlNodes As XmlNodeList
        Dim iTotalNodos As Integer, iTypeId As Integer

        Dim iOutcomeOfOrigenEvent As Short

        GetReceptorFaltaPenalty = -1

        Try
            oXmlNodes = XmlDocFile.SelectNodes("Games/Game/Event")
            iTotalNodos = oXmlNodes.Count

            ' This guard covers Indice itself only. With Indice 0 or the last index the missing
            ' neighbour comes back as Nothing, the attribute read throws, and the outer handler
            ' logs and returns -1.
            If iTotalNodos > Indice Then

                ' Evento Anterior
                iTypeId = oXmlNodes.Item(Indice - 1).Attributes("type_id").Value
                iOutcomeOfOrigenEvent = CInt(oXmlNodes.Item(Indice - 1).Attributes("outcome").Value)
                If iTypeId = 4 And iOutcomeOfOrigenEvent = 1 Then
                    Try
                        ' The player_id text is converted implicitly to the Integer result. A
                        ' missing attribute throws inside this inner Try and yields -1 rather than
                        ' moving on to the following event.
                        GetReceptorFaltaPenalty = Trim(oXmlNodes.Item(Indice - 1).Attributes("player_id").Value)
                    Catch ex As Exception
                        GetReceptorFaltaPenalty = -1
                    End Try
                Else

                    ' Evento Posterior
                    iTypeId = oXmlNodes.Item(Indice + 1).Attributes("type_id").Value
                    iOutcomeOfOrigenEvent = CInt(oXmlNodes.Item(Indice + 1).Attributes("outcome").Value)
                    If iTypeId = 4 And iOutcomeOfOrigenEvent = 1 Then
                        Try
                            GetReceptorFaltaPenalty = Trim(oXmlNodes.Item(Indice + 1).Attributes("player_id").Value)
                        Catch ex As Exception
                            GetReceptorFaltaPenalty = -1
                        End Try
                    Else
                        WriteLogPartido(szLogFile, "Error. GetReceptorFaltaPenalty. No encuentro el evento de equipo receptor de la falta/penalty, indice = " + Trim(Indice), 1)
                        GetReceptorFaltaPenalty = -1
                    End If
                End If
            Else
                WriteLogPartido(szLogFile, "Error. GetReceptorFaltaPenalty. Indice mayor que el nº de nodos. Nodos = " + Trim(iTotalNodos) + ". Indice = " + Trim(Indice), 1)
                GetReceptorFaltaPenalty = -1
            End If

            oXmlNodes = Nothing
        Catch ex As Exception
            WriteLogPartido(szLogFile, "Error cargando los nodos del archivo XML. Err: " + ex.ToString, 1)
            GetReceptorFaltaPenalty = -1
        End Try


    End Function

    ''' <summary>
    ''' Pairs every feed shot (type_id 13 to 16) with a RematePuerta row not yet paired, widening
    ''' the time tolerance pass by pass, then appends rows for feed shots that found no partner.
    ''' Each pass calls CheckIfExistEvent with a margin of j seconds, and j grows 0, 3, 6 and so on.
    ''' Passes stop once GetNumeroRematesSinCasar reports no unpaired rows or j passes 120, so at
    ''' most 41 passes run. Each shot is therefore paired at the tightest margin at which some row
    ''' is still free.
    ''' </summary>
    Public Sub CasarRemates(ByVal szLogfile As String, ByVal XmlDocFile As XmlDocument, ByVal bdTmp As DAO.Database, ByVal iDifRemates As Short)

        Dim i As Short, j As Short, iTotalEventos As Integer, iTypeId As Integer, iOutcome As Short, iIdEvento As Integer, iEq As Integer, iCLV As Short

        Dim Minuto As Integer, Segundo As Integer, iNumRemSinCasar1 As Short, Periodo As Integer, bCasado As Boolean
        Dim oXmlNodes As XmlNodeList

        Try

            oXmlNodes = XmlDocFile.SelectNodes("Games/Game/Event")
            iTotalEventos = oXmlNodes.Count

            j = 0
            iNumRemSinCasar1 = 1
            Do While iNumRemSinCasar1 > 0

                For i = 0 To iTotalEventos - 1

                    ' type_id and outcome are read for every event. A malformed event throws into
                    ' the outer handler, which ends both the pairing passes and the appending of
                    ' unpaired shots.
                    iTypeId = oXmlNodes.Item(i).Attributes("type_id").Value
                    iOutcome = CInt(oXmlNodes.Item(i).Attributes("outcome").Value)

                    If iTypeId = 13 Or iTypeId = 14 Or iTypeId = 15 Or iTypeId = 16 Then

                        ' min is made relative to its period by subtracting 45, 90 or 105 for
                        ' periods 2 to 4, so period 2 at min 67 becomes minute 22, in the same
                        ' terms as MinutoPartido in RematePuerta.
                        Periodo = Trim(oXmlNodes.Item(i).Attributes("period_id").Value)

                        Select Case Periodo
                            Case 1
                                Minuto = Trim(oXmlNodes.Item(i).Attributes("min").Value)
                            Case 2
                                Minuto = CInt(Trim(oXmlNodes.Item(i).Attributes("min").Value)) - 45
                            Case 3
                                Minuto = CInt(Trim(oXmlNodes.Item(i).Attributes("min").Value)) - 90
                            Case 4
                                Minuto = CInt(Trim(oXmlNodes.Item(i).Attributes("min").Value)) - 105
                        End Select

                        Segundo = Trim(oXmlNodes.Item(i).Attributes("sec").Value)

                        iIdEvento = Trim(oXmlNodes.Item(i).Attributes("event_id").Value)
                        iEq = Trim(oXmlNodes.Item(i).Attributes("team_id").Value)

                        ' Side 1 is the team whose feed id equals StrEquipos(0).nidOp, and side 2
                        ' is any other team; GetLV applies the same rule.
                        If StrEquipos(0).nidOp = iEq Then
                            iCLV = 1
                        Else
                            iCLV = 2
                        End If
                        ' A successful call stamps the row's MinutoGrabacion with
                        ' side*10000+event_id. That stamp hides the row from later passes and lets
                        ' the paired check at the start of CheckIfExistEvent return at once for
                        ' this shot on the next pass.
                        bCasado = CheckIfExistEvent(bdTmp, "RematePuerta", Periodo, Minuto, Segundo, j, iIdEvento, iCLV, oXmlNodes.Item(i))

                    End If
                Next

                ' After each full pass the unpaired count is re-read from the database, so the
                ' loop ends as soon as no RematePuerta row has MinutoGrabacion 0. After the pass
                ' at j = 120, the next value 123 ends it regardless and logs that the margin was
                ' exceeded.
                iNumRemSinCasar1 = GetNumeroRematesSinCasar(bdTmp)
                j = j + 3
                If j > 120 Then
                    iNumRemSinCasar1 = 0
                    WriteLogPartido(szLogfile, "Se han superado los 120 segundos de margen para casar remates", 1)
                End If
            Loop


            ' Remates no casados
            For i = 0 To iTotalEventos - 1

                iTypeId = oXmlNodes.Item(i).Attributes("type_id").Value
                iOutcome = CInt(oXmlNodes.Item(i).Attributes("outcome").Value)

                If iTypeId = 13 Or iTypeId = 14 Or iTypeId = 15 Or iTypeId = 16 Then

                    iIdEvento = Trim(oXmlNodes.Item(i).Attributes("event_id").Value)
                    iEq = Trim(oXmlNodes.Item(i).Attributes("team_id").Value)

                    If StrEquipos(0).nidOp = iEq Then
                        iCLV = 1
                    Else
                        iCLV = 2
                    End If

                    ' RemateYaCasado looks for a row keyed side*10000+event_id, so side 2 with
                    ' event 815 looks for 20815. Only shots without such a row are appended, and
                    ' their position i is passed so AnadirRemate can search back for an assistant.
                    If Not RemateYaCasado(bdTmp, iIdEvento, iCLV) Then

                        AnadirRemate(szLogfile, bdTmp, oXmlNodes.Item(i), XmlDocFile, i, iTypeId)

                    End If
                End If
            Next
        Catch ex As Exception
            WriteLogPartido(szLogfile, "Error, CasarRemates: " + ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Counts RematePuerta rows that still have MinutoGrabacion 0, the value of a row no feed shot
    ''' has claimed. MoveLast fills the dynaset so RecordCount is complete.
    ''' </summary>
    Public Function GetNumeroRematesSinCasar(ByVal bdTmp As DAO.Database) As Short

        Dim iNReg As Short
        Dim strSQL As String
        Dim rsTmp As DAO.Recordset
        iNReg = 0
        strSQL = "SELECT * FROM RematePuerta WHERE MinutoGrabacion = 0"

        rsTmp = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsTmp.EOF Then
            rsTmp.MoveLast(0)
            iNReg = rsTmp.RecordCount
        Else
            iNReg = 0
        End If
        rsTmp.Close()

        GetNumeroRematesSinCasar = iNReg

    End Function

    ''' <summary>
    ''' True when some RematePuerta row carries the pairing key iCLV*10000 + idEvElvitra, whether
    ''' CheckIfExistEvent stamped it on an existing row or AnadirRemate wrote it on a new one.
    ''' Example: side 1 and event 523 look for 10523.
    ''' </summary>
    Public Function RemateYaCasado(ByVal bdTmp As DAO.Database, ByVal idEvElvitra As Integer, ByVal iCLV As Short) As Boolean

        Dim strSQL As String, rsRem As DAO.Recordset

        strSQL = "SELECT * FROM RematePuerta WHERE MinutoGrabacion = " + Trim(iCLV * 10000 + idEvElvitra)
        rsRem = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rsRem.EOF Then
            RemateYaCasado = True
        Else
            RemateYaCasado = False
        End If

        rsRem.Close()

    End Function

    ''' <summary>
    ''' Appends one RematePuerta row for a feed shot that no existing row was paired with. It adds
    ''' counters to Equipos by team_id and to both EquipoLocal and EquipoVisitante by player_id. The
    ''' result code comes from idType and qualifiers, and the origin and body part come from further
    ''' qualifiers. The row is keyed side*10000+event_id so RemateYaCasado finds it. Indice is the
    ''' shot's position in XmlDoc's event list and is used only to search back for an assistant. A
    ''' missing outcome is logged and the procedure returns before anything is written.
    ''' </summary>
    Public Sub AnadirRemate(ByVal szLogFile As String, ByVal bdTmp As DAO.Database, ByVal xmlNodo As XmlNode, ByVal XmlDoc As XmlDocument, ByVal Indice As Short, ByVal idType As Short)
        Dim strSQL As String, rsRemates As DAO.Recordset, iNumEq As Integer, iCodEq As Integer, iCLV As Short, szNomEq As String, iCX As Integer, iCY As Integer
        Dim iOrigen As Short, iIdEventoAsistente As Integer, szAux As String
        Dim fenc As Single, iOutcome As Short, iIdRes As Short, iCorp As Short, iIdParte As Short


        Try
            iOutcome = CInt(Trim(xmlNodo.Attributes("outcome").Value))
        Catch ex As Exception
            WriteLogPartido(szLogFile, "Error trying to get attributes from a shot, err: " + ex.ToString, 1)
            Exit Sub
        End Try

        ' Result codes: type 13 gives 1, type 14 gives 2 and type 16 gives 7. Type 15 gives 3
        ' without qualifier 82, 4 with 82 and 101, and 5 with 82 alone. Any other idType leaves
        ' iIdRes at 0, which lands in the Case Else counter below; code 6 is never produced here.
        Select Case idType

            Case 13
                iIdRes = 1

            Case 14
                iIdRes = 2

            Case 15
                If GetQualifier(xmlNodo, 82) Then
                    If GetQualifier(xmlNodo, 101) Then
                        iIdRes = 4
                    Else
                        iIdRes = 5
                    End If
                Else
                    iIdRes = 3
                End If

            Case 16
                iIdRes = 7

        End Select


        Try
            ' ComprobarIdsElvitra throws on non-integer team_id or player_id before any counter
            ' changes. The handler at the end then logs it, and the shot is not added.
            ComprobarIdsElvitra(xmlNodo)
            IncrementarColTabla(bdTmp, "Equipos", "NumRemates", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

            szAux = Trim(xmlNodo.Attributes("player_id").Value)
            ' Both squad tables get the same increment, keyed by idElvitra. Whichever table holds the
            ' player carries the count.
            IncrementarColTabla(bdTmp, "EquipoLocal", "NumRemates", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
            IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRemates", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
            ' Each result code adds to its own column for team and player. Code 7 adds nothing
            ' beyond NumRemates, and code 0 from an unexpected type falls to
            ' NumRematesOtroResultado.
            Select Case iIdRes
                Case 1
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesFuera", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesFuera", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesFuera", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                Case 2
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesPoste", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPoste", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPoste", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                Case 3
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesPorteria", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPorteria", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPorteria", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                Case 4
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesSalvados", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesSalvados", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesSalvados", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                Case 5
                    ' NumRematesDespejeRechace.
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 6
                    ' NumRematesBloqueado.
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 7
                    ' NumRematesGol
                    ' Aparte de ser considerado un Remate a puerta, tebemos que añadir el Gol.
                Case Else
                    ' NumRematesOtroResultado.

                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroResultado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

            End Select

            szNomEq = ""
            strSQL = "SELECT * FROM RematePuerta"
            rsRemates = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' AddNew starts the row here, but the row is written only at Update near the end,
            ' after every counter has already been applied. A failure in between leaves those
            ' counters raised with no row written.
            rsRemates.AddNew()


            rsRemates.Fields("SegundoGrabacion").Value = 0
            rsRemates.Fields("GradoEspec").Value = 0
            rsRemates.Fields("Forma").Value = 0
            rsRemates.Fields("NumJugSalva").Value = 0

            rsRemates.Fields("IDModalidad").Value = 0
            rsRemates.Fields("IDResultado").Value = iIdRes
            rsRemates.Fields("NumJugAsistente").Value = 0

            ' Origen 
            iOrigen = 6 ' "Otros"

            ' The qualifier checks run in sequence and each match overwrites iOrigen, so the last
            ' matching line wins. A shot with qualifiers 9 and 29 ends as origin 1, and one with
            ' 25 and 26 ends as origin 7. Only origins 10, 8, 11 and 1 look back for an assistant,
            ' and a later non-assist origin keeps any assistant found earlier.
            If GetQualifier(xmlNodo, 9) Then iOrigen = 3 ' Penalty
            If GetQualifier(xmlNodo, 28) Then iOrigen = 5 ' Gol en propia puerta
            If GetQualifier(xmlNodo, 25) Then iOrigen = 9 ' Saque de Esquina Directo.
            If GetQualifier(xmlNodo, 26) Then iOrigen = 7 ' Falta Directa 
            If GetQualifier(xmlNodo, 96) Then
                iOrigen = 10  ' Rechace de Corner
                iIdEventoAsistente = AdivinarAsistente(szLogFile, XmlDoc, Indice) ' Para jugada Individual y Colectiva.
            End If
            If GetQualifier(xmlNodo, 97) Or GetQualifier(xmlNodo, 24) Then
                iOrigen = 8 ' Remate de Falta
                iIdEventoAsistente = AdivinarAsistente(szLogFile, XmlDoc, Indice) ' Para jugada Individual y Colectiva.
            End If
            If GetQualifier(xmlNodo, 106) Then
                iOrigen = 11  ' Saque de Banda
                iIdEventoAsistente = AdivinarAsistente(szLogFile, XmlDoc, Indice) ' Para jugada Individual y Colectiva.
            End If
            If GetQualifier(xmlNodo, 215) Then iOrigen = 2 ' Jugada individual no aparece como calificador pero se supone con null assist.
            If GetQualifier(xmlNodo, 154) Or GetQualifier(xmlNodo, 29) Then 'assisted
                iOrigen = 1 ' Jugada Colectiva no aparece calificador pero se supone que con todos los remates que vengan de Assists.
                iIdEventoAsistente = AdivinarAsistente(szLogFile, XmlDoc, Indice)
            End If

            rsRemates.Fields("IDOrigen").Value = iOrigen

            ' Origin 1 adds to NumRematesJugadaColectiva and also to NumAsistencias, both on the
            ' shooter's own team and player rows. Origins 7 to 11 each add their own column plus
            ' NumRematesBalonParado. VB Case blocks do not fall through, so the empty Case 5 adds
            ' no origin counter. Origin 6 goes to NumRematesOtroTipo.
            Select Case iOrigen
                Case 1
                    ' Jugada Colectiva
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesJugadaColectiva", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesJugadaColectiva", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesJugadaColectiva", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))


                    IncrementarColTabla(bdTmp, "Equipos", "NumAsistencias", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumAsistencias", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumAsistencias", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 2

                    ' Iniciativa Individual.
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesJugadaIndividual", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesJugadaIndividual", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesJugadaIndividual", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 3
                    ' Acumular el remate en la categoria de Penalty.
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesPenalty", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPenalty", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPenalty", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 5
                Case 6
                    ' Otros
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroTipo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroTipo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroTipo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 7
                    ' Acumular el remate en la categoria de Derivado de Falta Directa.
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesFaltaDirecta", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesFaltaDirecta", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesFaltaDirecta", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 8
                    ' Acumular el remate en la categoria de Derivado de Remate de Falta.
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesRemateFalta", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesRemateFalta", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesRemateFalta", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))


                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 9
                    ' Derivado de Córner Directo.

                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesCornerDirecto", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesCornerDirecto", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesCornerDirecto", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))


                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 10
                    ' Derivado de remate de Corner.

                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesRemateCorner", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesRemateCorner", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesRemateCorner", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))


                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 11
                    ' Derivado de Saque de Banda.

                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesSaqueBanda", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesSaqueBanda", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesSaqueBanda", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))


                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case Else
                    ' Derivado de otra jugada
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroTipo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroTipo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroTipo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

            End Select

            ' Carac. Corporal:
            iCorp = 5 ' "Otros"
            ' As with the origin, later checks win: qualifier 20 beats 72, which beats 15. With
            ' none of them the body part stays 5, and NumRematesOtros is raised.
            If GetQualifier(xmlNodo, 15) Then iCorp = 3 ' Cabeza
            If GetQualifier(xmlNodo, 72) Then iCorp = 2 ' Pie Izquierdo
            If GetQualifier(xmlNodo, 20) Then iCorp = 1 ' Pie Derecho
            rsRemates.Fields("IDCaractCorporal").Value = iCorp

            Select Case iCorp
                Case 1
                    ' pie derecho
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesPieDerecho", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPieDerecho", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPieDerecho", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 2
                    ' pie Izquierdo
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesPieIzquierdo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPieIzquierdo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPieIzquierdo", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case 3
                    ' Cabeza
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesCabeza", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesCabeza", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesCabeza", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                Case Else
                    ' Otros
                    IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtros", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                    IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtros", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                    IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtros", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

            End Select

            ' MinutoPartido is made relative to the period in the same way as in CasarRemates, so
            ' min 98 in period 3 is stored as 8.
            rsRemates.Fields("IDParte").Value = CInt(Trim(xmlNodo.Attributes("period_id").Value))
            Select Case rsRemates.Fields("IDParte").Value
                Case 1
                    rsRemates.Fields("MinutoPartido").Value = CInt(Trim(xmlNodo.Attributes("min").Value))
                Case 2
                    rsRemates.Fields("MinutoPartido").Value = CInt(Trim(xmlNodo.Attributes("min").Value)) - 45
                Case 3
                    rsRemates.Fields("MinutoPartido").Value = CInt(Trim(xmlNodo.Attributes("min").Value)) - 90
                Case 4
                    rsRemates.Fields("MinutoPartido").Value = CInt(Trim(xmlNodo.Attributes("min").Value)) - 105
            End Select

            iIdParte = CShort(rsRemates.Fields("IDParte").Value)
            rsRemates.Fields("SegundoPartido").Value = CInt(Trim(xmlNodo.Attributes("sec").Value))
            ' iNumEq holds the player's feed id here. GetDatosJugador returns the shirt number and
            ' fills szNomEq and iCLV. iCLV must stay unchanged until the key, goalkeeper, receptor
            ' and direction are set, because the assistant lookup further down overwrites it.
            iNumEq = Trim(xmlNodo.Attributes("player_id").Value)
            rsRemates.Fields("NumJugLanzador").Value = GetDatosJugador(bdTmp, iNumEq, iCodEq, szNomEq, iCLV)
            rsRemates.Fields("EquipoLanzador").Value = szNomEq


            ' This stamp is the pairing key: side 1 with event 523 gives 10523. The addition turns
            ' the event_id text into a number. An unknown shooter leaves iCLV at -1, which gives
            ' -9477 for event 523.
            rsRemates.Fields("MinutoGrabacion").Value = iCLV * 10000 + xmlNodo.Attributes("event_id").Value

            ' This first log line runs before the goalkeeper, direction and assistant are
            ' resolved, so it still shows the shooter's team.
            WriteLogPartido(szLogFile, "Remate añadido . Equipo lanzador: " + Trim(szNomEq) + " Parte: " + Trim(iIdParte) + " Minuto: " + Trim(rsRemates.Fields("MinutoPartido").Value) + ":" + String.Format("{0:00}", rsRemates.Fields("SegundoPartido").Value), 2)

            ' The goalkeeper is looked up for the opposing side at the shot's time in seconds
            ' within the period; 22:15, for example, becomes 1335. -1 is stored when no goalkeeper
            ' row fits.
            rsRemates.Fields("NumPorteroReceptor").Value = AdivinarPorteroEnGol(bdTmp, EquipoContrario(iCLV), rsRemates.Fields("MinutoPartido").Value * 60 + rsRemates.Fields("SegundoPartido").Value)

            rsRemates.Fields("EquipoReceptor").Value = GelColFromTabla(bdTmp, "Equipos", "NombreEquipo", "CodLV <> " + Trim(iCLV))
            rsRemates.Fields("Direccion").Value = GetDireccionAtaque(bdTmp, iIdParte, iCLV)

            ' x and y are turned into tenths by dropping the decimal point, and whole numbers are
            ' multiplied by 10: "88.5" gives 885 and "88" gives 880. 885 scales to 8761
            ' (9900*885\1000), and a y of "50.0" scales to 3240. With Direccion 0 they are
            ' mirrored to 1139 and 3240.
            iCX = Int(Replace(Trim(xmlNodo.Attributes("x").Value), ".", ""))
            If InStr(Trim(xmlNodo.Attributes("x").Value), ".") = 0 Then iCX = iCX * 10
            iCY = Int(Replace(Trim(xmlNodo.Attributes("y").Value), ".", ""))
            If InStr(Trim(xmlNodo.Attributes("y").Value), ".") = 0 Then iCY = iCY * 10
            rsRemates.Fields("CoordenadaX").Value = 9900 * iCX \ 1000
            rsRemates.Fields("CoordenadaY").Value = 6480 * iCY \ 1000
            ' Shots are mirrored when the shooter's direction is 0, the same rule as offside rows.
            ' Corner and foul rows instead mirror on 1, because their stored direction is already
            ' inverted.
            If rsRemates.Fields("Direccion").Value = 0 Then
                rsRemates.Fields("CoordenadaX").Value = 9900 - rsRemates.Fields("CoordenadaX").Value
                rsRemates.Fields("CoordenadaY").Value = 6480 - rsRemates.Fields("Coordenaday").Value
            End If

            ' iIdEventoAsistente holds a player id, not an event id. If no assist origin was found
            ' it is still 0, so idElvitra 0 is looked up, and -1 is stored when no such player
            ' exists. This call also overwrites szNomEq and iCLV, which is why every use of iCLV
            ' sits above it, and the closing log line prints szNomEq as this lookup left it.
            rsRemates.Fields("NumJugAsistente").Value = GetDatosJugador(bdTmp, iIdEventoAsistente, iCodEq, szNomEq, iCLV)

            Select Case idType

                ' Shots off target or against the post have no goal-mouth point, so PX and PY are
                ' zeroed. ZonaP is set to 7 only with qualifier 83 or 84; otherwise it keeps the
                ' field's default.
                Case 13, 14
                    ' Remate Fuera o al poste
                    rsRemates.Fields("PX").Value = 0
                    rsRemates.Fields("PY").Value = 0

                    If GetQualifier(xmlNodo, 83) Then rsRemates.Fields("ZonaP").Value = 7
                    If GetQualifier(xmlNodo, 84) Then rsRemates.Fields("ZonaP").Value = 7

                ' For types 15 and 16, qualifier 82 zeroes PX, PY and ZonaP. Otherwise qualifiers
                ' 102 and 103 give the goal-mouth point on a 4500 by 1800 grid.
                Case 15, 16
                    ' Remate a puerta en gol o salvado.

                    If GetQualifier(xmlNodo, 82) Then
                        rsRemates.Fields("PX").Value = 0
                        rsRemates.Fields("PY").Value = 0
                        rsRemates.Fields("ZonaP").Value = 0
                    Else  ' De lo contrario entra necesariamente solo a partir del 9 de Julio de 2010.

                        ' Qualifier 102 is read in tenths, shifted by 452, scaled by 4500/106 and
                        ' subtracted from 4500. Example: "52.3" gives 523, minus 452 is 71, and
                        ' 71*4500\106 is 3014, so PX is 1486. A missing or non-numeric value
                        ' becomes 0 with no shift, so PX is 4500.
                        szAux = GetQualifierValue(xmlNodo, 102)
                        If IsNumeric(szAux) Then
                            If InStr(szAux, ".") <> 0 Then
                                szAux = Replace(szAux, ".", "")
                                fenc = CInt(szAux) - 452
                            Else
                                fenc = CInt(szAux) * 10 - 452
                            End If
                        Else
                            fenc = 0.0
                        End If
                        fenc = fenc * 4500 \ 106
                        rsRemates.Fields("PX").Value = 4500 - fenc

                        ' Qualifier 103 is read in tenths, scaled by 1800/380 and subtracted from
                        ' 1800. Example: "20.5" gives 205, and 205*1800\380 is 971, so PY is 829.
                        ' With PX 1486, GetZonaPorteria then returns zone 1.
                        szAux = GetQualifierValue(xmlNodo, 103)
                        If IsNumeric(szAux) Then
                            If InStr(szAux, ".") <> 0 Then
                                szAux = Replace(szAux, ".", "")
                                fenc = CInt(szAux)
                            Else
                                fenc = CInt(szAux) * 10
                            End If
                        Else
                            fenc = 0.0
                        End If
                        fenc = fenc * 1800 \ 380
                        rsRemates.Fields("PY").Value = 1800 - fenc
                        rsRemates.Fields("ZonaP").Value = GetZonaPorteria(rsRemates.Fields("PX").Value, rsRemates.Fields("PY").Value)

                    End If
            End Select

            ' Area counters go only to Equipos. Qualifier 60 or 61 raises NumRematesDAreaPequena,
            ' otherwise 62 to 65 or 17 raises NumRematesDArea, and anything else raises
            ' NumRematesFArea, so exactly one of the three is raised per shot.
            If GetQualifier(xmlNodo, 61) Or GetQualifier(xmlNodo, 60) Or GetQualifier(xmlNodo, 61) Then
                IncrementarColTabla(bdTmp, "Equipos", "NumRematesDAreaPequena", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

            ElseIf GetQualifier(xmlNodo, 65) Or GetQualifier(xmlNodo, 64) Or GetQualifier(xmlNodo, 63) Or GetQualifier(xmlNodo, 62) Or GetQualifier(xmlNodo, 17) Then
                ' 17 D. Area resto del area de 16.5m (sin especificar), 
                IncrementarColTabla(bdTmp, "Equipos", "NumRematesDArea", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

            Else
                ' Fuera de Area
                IncrementarColTabla(bdTmp, "Equipos", "NumRematesFArea", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

            End If

            rsRemates.Update(1, False)

            WriteLogPartido(szLogFile, "Remate añadido . Equipo receptor: " + Trim(szNomEq) + " Parte: " + Trim(iIdParte) + " Minuto: " + Trim(rsRemates.Fields("MinutoPartido").Value) + ":" + String.Format("{0:00}", rsRemates.Fields("SegundoPartido").Value), 2)
            rsRemates.Close()

        Catch ex As Exception
            WriteLogPartido(szLogFile, "Error trying to get attributes from a shot, err: " + ex.ToString, 1)
            ' rsRemates is still Nothing if the failure came before OpenRecordset, hence the check
            ' before closing.
            If rsRemates IsNot Nothing Then rsRemates.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the player_id of the nearest type_id 1 event before position Indice, scanning back
    ''' to the start of the list. It returns -1 when there is none or a read fails. It does not look
    ''' at team, outcome or time. Example: for a shot at 40, with event 39 of type 5 and event 38 of
    ''' type 1 with player 1234, the result is 1234.
    ''' </summary>
    Public Function AdivinarAsistente(ByVal szLogFile As String, ByVal XmlDoc As XmlDocument, ByVal Indice As Integer) As Integer

        Dim oXmlNodes As XmlNodeList, iPostTypeId As Integer, iTotalNodos As Integer, iAsist As Integer, i As Short, bFound As Boolean

        AdivinarAsistente = -1
        ' En las pruebas, siempre es el evento previo al de tipo 1, pero cuando el remate es
        ' individual no existe este 1 y por tanto, hay que adivinar el asistente, buscándolo en el 
        ' último assist que se encuentra valido previo al remate en curso, el cual es el que lo posee.

        Try
            oXmlNodes = XmlDoc.SelectNodes("Games/Game/Event")
            iTotalNodos = oXmlNodes.Count

            bFound = False
            i = Indice - 1
            Do While Not (bFound) And i >= 0

                iPostTypeId = oXmlNodes.Item(i).Attributes("type_id").Value

                If iPostTypeId = 1 Then
                    ' A type 1 event without player_id throws here, and the handler returns -1
                    ' instead of scanning further back.
                    iAsist = oXmlNodes.Item(i).Attributes("player_id").Value
                    AdivinarAsistente = iAsist
                    bFound = True
                End If
                i = i - 1
            Loop
            oXmlNodes = Nothing
        Catch ex As Exception
            WriteLogPartido(szLogFile, "Error cargando los nodos del archivo XML. Err: " + ex.ToString, 1)
            AdivinarAsistente = -1
        End Try

    End Function

    ''' <summary>
    ''' Returns the shirt number of a goalkeeper of side iEqGoleado on the pitch at time iTime. The
    ''' row must have Portero true, CodPuesto below 10, TiempoEntra at or before iTime and
    ''' TiempoSale strictly after it. If several rows fit, the first is used; -1 means none fits.
    ''' </summary>
    Public Function AdivinarPorteroEnGol(ByVal bdTmp As DAO.Database, ByVal iEqGoleado As Short, ByVal iTime As Short) As Short
        Dim strSQL As String, rsPort As DAO.Recordset

        strSQL = "SELECT Dorsal FROM Alineacion WHERE CodLV = " + Trim(iEqGoleado) + " AND Portero = True AND CodPuesto < 10 AND TiempoEntra <= " + Trim(iTime) + " AND TiempoSale > " + Trim(iTime)
        rsPort = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsPort.EOF Then
            AdivinarPorteroEnGol = rsPort.Fields("Dorsal").Value
        Else
            AdivinarPorteroEnGol = -1
        End If
        rsPort.Close()

    End Function

    ''' <summary>
    ''' Returns the trimmed value of sCol from the first row of sTabla that matches sCond, or from
    ''' the first row of all when sCond is empty. sCond is raw SQL such as CodLV &lt;&gt; 2. No row,
    ''' a Null value and any error all give an empty string, so callers cannot tell them apart;
    ''' errors go to the general log.
    ''' </summary>
    Public Function GelColFromTabla(ByVal bdTmp As DAO.Database, ByVal sTabla As String, ByVal sCol As String, ByVal sCond As String) As String
        Dim rsTmp As DAO.Recordset, strSQL As String

        GelColFromTabla = ""

        Try
            If sCond <> "" Then
                strSQL = "SELECT " + sCol + " FROM " + sTabla + " WHERE " + sCond
            Else
                strSQL = "SELECT " + sCol + " FROM " + sTabla
            End If


            rsTmp = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

            If Not rsTmp.EOF Then
                If Not IsDBNull(rsTmp.Fields(sCol).Value) Then
                    GelColFromTabla = Trim(rsTmp.Fields(sCol).Value)
                Else
                    GelColFromTabla = ""
                End If
            Else
                GelColFromTabla = ""
            End If

            rsTmp.Close()

        Catch ex As Exception
            WriteLog("Error ActualizarTabla. Err: " + ex.ToString, 1)

        End Try

    End Function

    ''' <summary>
    ''' Looks up a player by feed id in Alineacion and returns the shirt number. It fills the team
    ''' name, team code and side (CodLV) through the ByRef arguments. An unknown player gives -1 for
    ''' number, code and side and an empty name. The caller's ByRef variables are overwritten even
    ''' on failure.
    ''' </summary>
    Public Function GetDatosJugador(ByVal bdtmp As DAO.Database, ByVal idJugElvitra As Integer, ByRef iCodEq As Integer, ByRef sEq As String, ByRef iCLV As Short) As Short
        Dim rsTmp As DAO.Recordset, strSQL As String
        strSQL = "SELECT Dorsal, NombreEquipo, CodigoEquipo, CodLV FROM Alineacion WHERE idElvitra = " + Trim(idJugElvitra)
        rsTmp = bdtmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rsTmp.EOF Then
            GetDatosJugador = rsTmp.Fields("Dorsal").Value
            sEq = Trim(rsTmp.Fields("NombreEquipo").Value)
            iCodEq = rsTmp.Fields("CodigoEquipo").Value
            iCLV = rsTmp.Fields("CodLV").Value
        Else
            GetDatosJugador = -1
            sEq = ""
            iCodEq = -1
            iCLV = -1
        End If
        rsTmp.Close()
    End Function

    ''' <summary>
    ''' Maps a goal-mouth point on the 4500 by 1800 grid to zones 1 to 6. Columns split below 1500,
    ''' above 3000 and in between, and rows split below 900. Boundary values fall into the middle
    ''' column and the lower row, so (1500, 900) is zone 5 and (1499, 899) is zone 1.
    ''' </summary>
    Public Function GetZonaPorteria(ByVal iPx As Short, ByVal iPy As Short) As Short
        'IDPOSICION BOX ZONA NAME ZONE        MAX X MICRO-SEGMENT MAX Y MICRO-SEGMENT 
        '600                       Arriba izquierda Top Left     1500 150 900 100 
        '601                       Medio superior Top Center    3000 300 900 100
        '602                       Arriba derecha Top Right        4500 450 900 100
        '603                       Abajo izquierda Bottom Left  1500 150 1800 200
        '604                       Medio inferior Bottom Center 3000 300 1800 200
        '605                       Abajo derecha Bottom Right     4500 450 1800 200
        If iPx < 1500 Then
            If iPy < 900 Then
                GetZonaPorteria = 1
            Else
                GetZonaPorteria = 4
            End If
        ElseIf iPx > 3000 Then
            If iPy < 900 Then
                GetZonaPorteria = 3
            Else
                GetZonaPorteria = 6
            End If
        Else
            If iPy < 900 Then
                GetZonaPorteria = 2
            Else
                GetZonaPorteria = 5
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies the goal-mouth point and zone onto the GOL row with the same period, minute and
    ''' second. Only the first such row is edited, and nothing changes when there is none. The time
    ''' must match exactly, with no tolerance.
    ''' </summary>
    Public Sub ActualizarGol(ByVal bdTmp As DAO.Database, ByVal iParte As Short, ByVal iMin As Short, ByVal iSec As Short, ByVal iPx As Short, ByVal iPy As Short, ByVal iZona As Short)
        Dim rsTmp As DAO.Recordset, strSQL As String

        strSQL = "SELECT * FROM GOL WHERE IDParte = " + Trim(iParte)
        strSQL = strSQL & " AND MinutoPartido = " & Trim(iMin) & " AND SegundoPartido = " & Trim(iSec)

        rsTmp = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsTmp.EOF Then
            With rsTmp
                .Edit()
                .Fields("PX").Value = iPx
                .Fields("PY").Value = iPy
                .Fields("ZonaPorteria").Value = iZona
                .Update(1, False)
            End With
        End If
        rsTmp.Close()
    End Sub

    ''' <summary>
    ''' Classifies raw qualifier 102/103 values in tenths into zones 7 to 16, or 0. Tests run in
    ''' order and the first hit returns. x above 593 is 14, y of 600 or more is 15, and x up to 400
    ''' is 16. x of 401 to 452 is 12 or 13 by whether y is above 200, and x of 549 to 593 is 8 or 7
    ''' the same way. Then, for y above 420, x 519–548 gives 9, 483–518 gives 10 and 453–482 gives
    ''' 11. So x 500 with y 450 returns 10, and with y 300 returns 0.
    ''' </summary>
    Public Function GetZonaPorteriaConCoordenadasElvitra(ByVal iPx As Short, ByVal iPy As Short) As Short
        GetZonaPorteriaConCoordenadasElvitra = 0
        If iPx > 593 Then
            GetZonaPorteriaConCoordenadasElvitra = 14
            Exit Function
        End If
        If iPy >= 600 Then
            GetZonaPorteriaConCoordenadasElvitra = 15
            Exit Function
        End If
        If iPx <= 400 Then
            GetZonaPorteriaConCoordenadasElvitra = 16
            Exit Function
        End If
        If iPx > 400 And iPx <= 452 Then
            If iPy > 200 Then
                GetZonaPorteriaConCoordenadasElvitra = 12
            Else
                GetZonaPorteriaConCoordenadasElvitra = 13
            End If
            Exit Function
        End If
        If iPx > 548 And iPx <= 593 Then
            If iPy > 200 Then
                GetZonaPorteriaConCoordenadasElvitra = 8
            Else
                GetZonaPorteriaConCoordenadasElvitra = 7
            End If
            Exit Function
        End If

        If iPx > 518 And iPx <= 593 Then
            If iPy > 420 Then
                GetZonaPorteriaConCoordenadasElvitra = 9
                Exit Function
            End If
        End If

        If iPx > 482 And iPx <= 518 Then
            If iPy > 420 Then
                GetZonaPorteriaConCoordenadasElvitra = 10
                Exit Function
            End If
        End If

        If iPx > 452 And iPx <= 482 Then
            If iPy > 420 Then
                GetZonaPorteriaConCoordenadasElvitra = 11
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Deletes every row of sTabla one at a time through a dynaset. In DAO the deleted record stays
    ''' current, so MoveNext is needed after each Delete to reach the next row.
    ''' </summary>
    Public Sub VaciarTabla(ByVal bdTmp As DAO.Database, ByVal sTabla As String)
        Dim strSQL As String, rsRem As DAO.Recordset

        strSQL = "SELECT * FROM " + sTabla
        rsRem = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        Do While Not rsRem.EOF
            rsRem.Delete()
            rsRem.MoveNext()
        Loop
        rsRem.Close()
    End Sub

    ''' <summary>
    ''' Tries to pair one feed shot with a row of szTabla and returns True if the shot is, or
    ''' already was, paired. A row already carrying the key iCLV*10000 + idEventoElvitra ends the
    ''' call at once. Otherwise rows of the same period with MinutoGrabacion 0 are scanned in ID
    ''' order. The first whose time lies within iMargen seconds of iMin:iSeg is claimed and updated
    ''' from the shot's qualifiers.
    ''' </summary>
    Public Function CheckIfExistEvent(ByVal bdTmp As DAO.Database, ByVal szTabla As String, ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, ByVal iMargen As Short, ByVal idEventoElvitra As Integer, ByVal iCLV As Short, ByVal xmlNodo As XmlNode) As Boolean
        Dim strSQL As String, rsEvento As DAO.Recordset, iTime As Short, iTimeAux As Short

        Dim idx As Integer, idy As Integer, dX As Single, szTmp As String
        CheckIfExistEvent = False
        ' A non-integer team_id or player_id throws here, before any query. In CasarRemates that
        ' exception reaches the outer handler, which ends the whole pairing run.
        ComprobarIdsElvitra(xmlNodo)

        strSQL = "SELECT MinutoGrabacion FROM " + szTabla + " WHERE MinutoGrabacion = " + Trim(iCLV * 10000 + idEventoElvitra)
        rsEvento = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rsEvento.EOF Then
            CheckIfExistEvent = True
            rsEvento.Close()
            Exit Function
        End If
        rsEvento.Close()

        strSQL = "SELECT * FROM " + szTabla + " WHERE IDParte = " + Trim(iParte) + " AND MinutoGrabacion = 0 ORDER BY ID"
        rsEvento = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        iTimeAux = iMin * 60 + iSeg
        Do While Not rsEvento.EOF
            iTime = rsEvento.Fields("MinutoPartido").Value * 60 + rsEvento.Fields("SegundoPartido").Value

            ' The window is inclusive at both ends, so margin 3 accepts rows from 1332 to 1338
            ' seconds for a shot at 1335 (22:15). Margin 0 needs the exact second.
            If iTimeAux <= iTime + iMargen And iTimeAux >= iTime - iMargen And rsEvento.Fields("MinutoGrabacion").Value = 0 Then
                CheckIfExistEvent = True
                With rsEvento

                    .Edit()
                    ' Writing the key is what claims the row: GetNumeroRematesSinCasar stops
                    ' counting it, and later scans skip it.
                    .Fields("MinutoGrabacion").Value = iCLV * 10000 + idEventoElvitra

                    ' Actualizar Datos
                    ' Obtenemos las coordenadas de la portería locales.
                    If (CInt(xmlNodo.Attributes("type_id").Value) = 15 Or CInt(xmlNodo.Attributes("type_id").Value) = 16) And Not GetQualifier(xmlNodo, 82) Then
                        ' A type 15 or 16 shot without qualifier 82 gets PX, PY and ZonaP on the
                        ' 4500 by 1800 grid, from the same formula AnadirRemate uses.
                        szTmp = GetQualifierValue(xmlNodo, 102)
                        If IsNumeric(szTmp) Then
                            If InStr(szTmp, ".") <> 0 Then
                                szTmp = Replace(szTmp, ".", "")
                                dX = CInt(szTmp) - 452
                            Else
                                dX = CInt(szTmp) * 10 - 452
                            End If
                        Else
                            dX = 0.0
                        End If
                        dX = dX * 4500 \ 106
                        .Fields("PX").Value = 4500 - dX

                        szTmp = GetQualifierValue(xmlNodo, 103)
                        If IsNumeric(szTmp) Then
                            If InStr(szTmp, ".") <> 0 Then
                                szTmp = Replace(szTmp, ".", "")
                                dX = CInt(szTmp)
                            Else
                                dX = CInt(szTmp) * 10
                            End If
                        Else
                            dX = 0.0
                        End If
                        dX = dX * 1800 \ 380
                        .Fields("PY").Value = 1800 - dX
                        .Fields("ZonaP").Value = GetZonaPorteria(.Fields("PX").Value, .Fields("PY").Value)
                        If CInt(xmlNodo.Attributes("type_id").Value) = 16 Then
                            ' A type 16 shot also pushes the point to the GOL row at the claimed
                            ' row's own period and time, which must equal the GOL row's time
                            ' exactly.
                            ActualizarGol(bdTmp, .Fields("IDParte").Value, .Fields("MinutoPartido").Value, .Fields("SegundoPartido").Value, .Fields("PX").Value, .Fields("PY").Value, .Fields("ZonaP").Value)
                        End If

                    ElseIf CInt(xmlNodo.Attributes("type_id").Value) = 13 Or CInt(xmlNodo.Attributes("type_id").Value) = 14 Then
                        ' Raw values times 10 go to GetZonaPorteriaConCoordenadasElvitra, and PX and
                        ' PY are left as they were.
                        szTmp = GetQualifierValue(xmlNodo, 102)
                        If IsNumeric(szTmp) Then
                            If InStr(szTmp, ".") <> 0 Then
                                szTmp = Replace(szTmp, ".", "")
                                dX = CInt(szTmp)
                            Else
                                dX = CInt(szTmp) * 10
                            End If
                        Else
                            dX = 0.0
                        End If
                        idx = dX

                        szTmp = GetQualifierValue(xmlNodo, 103)
                        If IsNumeric(szTmp) Then
                            If InStr(szTmp, ".") <> 0 Then
                                szTmp = Replace(szTmp, ".", "")
                                dX = CInt(szTmp)
                            Else
                                dX = CInt(szTmp) * 10
                            End If
                        Else
                            dX = 0.0
                        End If
                        idy = dX


                        .Fields("ZonaP").Value = GetZonaPorteriaConCoordenadasElvitra(idx, idy)

                    End If


                    ' A type 15 shot with qualifiers 82 and 101 is relabelled as result 4. One
                    ' unit moves from NumRematesOtroResultado to NumRematesSalvados for the team
                    ' and for the player in both squad tables, the same class AnadirRemate gives
                    ' such shots.
                    If CInt(xmlNodo.Attributes("type_id").Value) = 15 And GetQualifier(xmlNodo, 82) And GetQualifier(xmlNodo, 101) Then


                        .Fields("IDResultado").Value = 4 ' Remate Salvado.

                        ' Quitar los contadores de Remate a la estadística de OTROS REMATES y añadirlos a REMATES A PORTERIA.
                        IncrementarColTabla(bdTmp, "Equipos", "NumRematesSalvados", 1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))
                        IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroResultado", -1, "idElvitra = " + Trim(xmlNodo.Attributes("team_id").Value))

                        IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesSalvados", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                        IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesSalvados", 1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))

                        IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroResultado", -1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))
                        IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroResultado", -1, "idElvitra = " + Trim(xmlNodo.Attributes("player_id").Value))


                    End If
                    .Update(1, False)
                    ' MoveLast, followed by the MoveNext below, leaves the recordset at EOF. At
                    ' most one row is therefore claimed per call, even when several fall inside
                    ' the margin.
                    .MoveLast(0)

                End With
            End If
            rsEvento.MoveNext()
        Loop
        rsEvento.Close()

    End Function


    ''' <summary>
    ''' Converts feed x and y strings into coordinates on a 9900 by 6480 grid. Values are read in
    ''' tenths (dot removed, or whole numbers times 10), multiplied by 990 or 648, then divided by
    ''' 100, rounding up when the remainder is above 50. Example: "50.3" gives 503, then 497970 with
    ''' remainder 70, so 4980. "30" gives 1944, which is then taken from the far side as 4536. With
    ''' iDir 0 both values are mirrored, to 4920 and 1944. The result is always True, and unparsable
    ''' text counts as 0.
    ''' </summary>
    Public Function GetCoordenadasGs(ByVal sOCx As String, ByVal sOCy As String, ByRef iGCx As Short, ByRef iGCy As Short, ByVal iDir As Short) As Boolean
        Dim Elvitra_X As Integer, Elvitra_Y As Integer, sCadAux As String

        'calcular Coordenadas Elvitra
        GetCoordenadasGs = True
        If InStr(sOCx, ".") <> 0 Then
            sCadAux = Replace(sOCx, ".", "")
            If IsNumeric(sCadAux) Then
                Elvitra_X = CShort(sCadAux)
            Else
                Elvitra_X = 0
            End If
        ElseIf IsNumeric(sOCx) Then
            Elvitra_X = CShort(sOCx) * 10
        Else
            Elvitra_X = 0
        End If


        'evitar perder precision(mismo algoritmo que el movedor Elvitra >> Gs)

        'Die Elvitra_Coordenade 95 von Spieler 2 wird in einer 
        '% Funktion angezeigt, dabei wird aber nicht die punktgenaue Koordinate angenommen, sondern 
        'die Koordinate 100, da das Spielfeld von Elvitra in 100 Linien eingeteilt wird.

        'Die Idee ist jetzt aber, dass Franzosen 95 * 99/1000 nicht 93,45 rechnen, sondern 94. 
        'Nur, wenn die letzte Dezimalstelle 5 oder höher ist, soll gerundet werden, ansonsten abgeschnitten.

        'Wenn also, in vb, (Feldlänge Gs * Koordinate Elvitra) modulo 100 > 50 ist, dann soll die Koordinate einen Punkt aufwärts gerundet werden.
        Elvitra_X = Elvitra_X * 990
        ' A remainder of exactly 50 is cut off, not rounded, so 505 gives 499950 and then 4999.
        ' ActualizarCoordenadasPorteria tests these results for equality against stored Acciones
        ' coordinates, so this rounding decides whether rows are found.
        If Elvitra_X Mod 100 > 50 Then
            iGCx = Elvitra_X \ 100 + 1
        Else
            iGCx = Elvitra_X \ 100
        End If

        If InStr(sOCy, ".") <> 0 Then
            sCadAux = Replace(sOCy, ".", "")
            If IsNumeric(sCadAux) Then
                Elvitra_Y = CShort(sCadAux)
            Else
                Elvitra_Y = 0
            End If
        ElseIf IsNumeric(sOCy) Then
            Elvitra_Y = CShort(sOCy) * 10
        Else
            Elvitra_Y = 0
        End If
        Elvitra_Y = Elvitra_Y * 648
        If Elvitra_Y Mod 100 > 50 Then
            iGCy = Elvitra_Y \ 100 + 1
        Else
            iGCy = Elvitra_Y \ 100
        End If

        ' y is measured from the opposite touchline before the direction flip. With iDir 0 the
        ' second subtraction restores the unflipped y, so in that case only x ends up mirrored.
        iGCy = 6480 - iGCy

        If iDir = 0 Then
            iGCx = 9900 - iGCx
            iGCy = 6480 - iGCy
        End If

    End Function

    ''' <summary>
    ''' Returns the ID of the last JugadasFlow row, by highest ID, whose period-relative time is at
    ''' or before the shot's; 0 means no such row. The feed minute is first made period-relative, so
    ''' period 2 at min 67 becomes 22. With second 10, the query accepts rows at minute 22 up to
    ''' second 10, or at any earlier minute. A period outside 1 to 4 keeps the raw minute.
    ''' </summary>
    Public Function GetJugadaRemate(ByVal bdTmp As DAO.Database, ByVal iPar As Short, ByVal iMin As Short, ByVal iSec As Short) As Short

        Dim strSQL As String, iMinAux As Short, rsMin As DAO.Recordset
        Select Case iPar
            Case 1
                iMinAux = iMin
            Case 2
                iMinAux = iMin - 45
            Case 3
                iMinAux = iMin - 90
            Case 4
                iMinAux = iMin - 105
            Case Else
                iMinAux = iMin
        End Select

        strSQL = "SELECT ID FROM JugadasFlow WHERE Parte = " + Trim(iPar)
        strSQL = strSQL + " AND (( Minuto = " + Trim(iMinAux) + " AND Segundo <= " + Trim(iSec) + ") OR (Minuto < " + Trim(iMinAux) + "))"
        strSQL = strSQL + " ORDER BY ID DESC"

        rsMin = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rsMin.EOF Then
            GetJugadaRemate = rsMin.Fields("ID").Value
        Else
            GetJugadaRemate = 0
        End If

        rsMin.Close()

    End Function

    ''' <summary>
    ''' Reloads the feed file and handles each shot event (type_id 13 to 16) in periods below 5. It
    ''' finds the shooter's side with GetLV, that side's attack direction, and the JugadasFlow play
    ''' at or before the shot, then lets ActualizarCoordenadasPorteria write goal-mouth data onto
    ''' the matching Acciones row. The four type blocks do the same work. Each event runs in its own
    ''' Try, so one bad event is logged and skipped. Directions come from DatosGenerales, and with
    ''' no row there every direction reads as 0.
    ''' </summary>
    Public Sub CheckCoordenadasPorteriaRemates(ByVal szLogFile As String, ByVal FileF24 As String, ByVal szBasePar As String, ByVal bdTmp As DAO.Database)
        Dim oXmlNodes As XmlNodeList, oXmlDoc As XmlDocument, iTotalNodos As Integer, i As Short, iTypeID As Integer, iOutcome As Short
        Dim iJug As Short, iEq As Short, iDir As Short

        Try
            oXmlDoc = New XmlDocument
            oXmlDoc.XmlResolver = Nothing
            oXmlDoc.Load(FileF24)
        Catch ex As Exception
            MsgBox("No se puede abrir el archivo " + FileF24 + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        Try

            oXmlNodes = oXmlDoc.SelectNodes("Games/Game/Event")
            iTotalNodos = oXmlNodes.Count

            For i = 0 To iTotalNodos - 1

                Try

                    iTypeID = oXmlNodes.Item(i).Attributes("type_id").Value
                    iOutcome = CInt(oXmlNodes.Item(i).Attributes("outcome").Value)

                    If iTypeID = 13 Then

                        iEq = GetLV(oXmlNodes.Item(i).Attributes("team_id").Value)
                        ' Periods 5 and above are skipped; SalvarDireccionesAtaque writes
                        ' directions only for D1 to D4.
                        If CInt(oXmlNodes.Item(i).Attributes("period_id").Value) < 5 Then

                            iDir = GetDireccionAtaque(bdTmp, CInt(oXmlNodes.Item(i).Attributes("period_id").Value), iEq)
                            iJug = GetJugadaRemate(bdTmp, oXmlNodes.Item(i).Attributes("period_id").Value, oXmlNodes.Item(i).Attributes("min").Value, oXmlNodes.Item(i).Attributes("sec").Value)
                            ActualizarCoordenadasPorteria(bdTmp, oXmlNodes.Item(i), iJug, iDir)
                        End If
                    End If

                    If iTypeID = 14 Then

                        iEq = GetLV(oXmlNodes.Item(i).Attributes("team_id").Value)
                        If CInt(oXmlNodes.Item(i).Attributes("period_id").Value) < 5 Then

                            iDir = GetDireccionAtaque(bdTmp, CInt(oXmlNodes.Item(i).Attributes("period_id").Value), iEq)
                            iJug = GetJugadaRemate(bdTmp, oXmlNodes.Item(i).Attributes("period_id").Value, oXmlNodes.Item(i).Attributes("min").Value, oXmlNodes.Item(i).Attributes("sec").Value)
                            ActualizarCoordenadasPorteria(bdTmp, oXmlNodes.Item(i), iJug, iDir)
                        End If

                    End If

                    If iTypeID = 15 Then

                        iEq = GetLV(oXmlNodes.Item(i).Attributes("team_id").Value)
                        If CInt(oXmlNodes.Item(i).Attributes("period_id").Value) < 5 Then

                            iDir = GetDireccionAtaque(bdTmp, CInt(oXmlNodes.Item(i).Attributes("period_id").Value), iEq)
                            iJug = GetJugadaRemate(bdTmp, oXmlNodes.Item(i).Attributes("period_id").Value, oXmlNodes.Item(i).Attributes("min").Value, oXmlNodes.Item(i).Attributes("sec").Value)
                            ActualizarCoordenadasPorteria(bdTmp, oXmlNodes.Item(i), iJug, iDir)
                        End If

                    End If


                    If iTypeID = 16 Then

                        iEq = GetLV(oXmlNodes.Item(i).Attributes("team_id").Value)
                        If CInt(oXmlNodes.Item(i).Attributes("period_id").Value) < 5 Then
                            iDir = GetDireccionAtaque(bdTmp, CInt(oXmlNodes.Item(i).Attributes("period_id").Value), iEq)
                            iJug = GetJugadaRemate(bdTmp, oXmlNodes.Item(i).Attributes("period_id").Value, oXmlNodes.Item(i).Attributes("min").Value, oXmlNodes.Item(i).Attributes("sec").Value)
                            ActualizarCoordenadasPorteria(bdTmp, oXmlNodes.Item(i), iJug, iDir)
                        End If

                    End If
                Catch ex As Exception
                    WriteLogPartido(szLogFile, "Error leyendo el fichero XML " + FileF24 + ". Err: " + ex.ToString, 1)
                End Try
            Next
        Catch ex As Exception
            WriteLogPartido(szLogFile, "Error leyendo el fichero XML " + FileF24 + ". Err: " + ex.ToString, 1)
        End Try
        oXmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Finds an Acciones row of play idJug, or of the play before it, whose Cx and Cy equal the
    ''' shot's position from GetCoordenadasGs and which has Acc 18 or Res 57, then rewrites its
    ''' goal-mouth fields. Only the first such row is edited, and nothing happens when none matches.
    ''' Any difference between GetCoordenadasGs rounding and the stored coordinates therefore leaves
    ''' the row untouched.
    ''' </summary>
    Public Sub ActualizarCoordenadasPorteria(ByVal bdTmp As DAO.Database, ByVal xmlNodo As XmlNode, ByVal idJug As Short, ByVal iDir As Short)

        Dim sCadAux As String
        Dim idx As Integer
        Dim Px As Short, Py As Short
        Dim strSQL As String, rsPorteria As DAO.Recordset
        Dim iPxGs As Short, iPyGs As Short, bRet1 As Boolean

        bRet1 = GetCoordenadasGs(Trim(xmlNodo.Attributes("x").Value), Trim(xmlNodo.Attributes("y").Value), iPxGs, iPyGs, iDir)


        strSQL = "SELECT * FROM Acciones WHERE (IDJugada = " & Trim(idJug) & " OR IdJugada = " & Trim(idJug - 1) & ") AND Cx = " & Trim(iPxGs) + " AND Cy = " & Trim(iPyGs) + " AND (Acc = 18 OR Res = 57)"
        rsPorteria = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If rsPorteria.EOF = False Then
            rsPorteria.Edit()
            ' Habria que volver a sacar de qualifiers, las coordenadas de la pelota.
            ' Dato para futuras reconstrucciones.

            If CInt(xmlNodo.Attributes("type_id").Value) = 13 Or CInt(xmlNodo.Attributes("type_id").Value) = 14 Then

                ' Type 13 and 14 shots keep their raw tenths, which feed
                ' GetZonaPorteriaConCoordenadasElvitra, and have Px and Py cleared. For example,
                ' "50" and "45" give 500 and 450 and zone 10.
                sCadAux = GetQualifierValue(xmlNodo, 102)
                If IsNumeric(sCadAux) Then
                    If InStr(sCadAux, ".") <> 0 Then
                        sCadAux = Replace(sCadAux, ".", "")
                        idx = CInt(sCadAux)
                    Else
                        idx = CInt(sCadAux) * 10
                    End If
                Else
                    idx = 0
                End If
                Px = idx

                sCadAux = GetQualifierValue(xmlNodo, 103)
                If IsNumeric(sCadAux) Then
                    If InStr(sCadAux, ".") <> 0 Then
                        sCadAux = Replace(sCadAux, ".", "")
                        idx = CInt(sCadAux)
                    Else
                        idx = CInt(sCadAux) * 10
                    End If
                Else
                    idx = 0
                End If
                Py = idx
                rsPorteria.Fields("ZP").Value = GetZonaPorteriaConCoordenadasElvitra(Px, Py)
                rsPorteria.Fields("Px").Value = 0
                rsPorteria.Fields("Py").Value = 0

            ElseIf (CInt(xmlNodo.Attributes("type_id").Value) = 15 Or CInt(xmlNodo.Attributes("type_id").Value) = 16) And Not GetQualifier(xmlNodo, 82) Then

                ' A type 15 or 16 without qualifier 82, and a type 15 with both 82 and 101, get
                ' the 4500 by 1800 point and its zone from the same formula as AnadirRemate. Any
                ' other shot has ZP, Px and Py zeroed.
                sCadAux = GetQualifierValue(xmlNodo, 102)
                If IsNumeric(sCadAux) Then
                    If InStr(sCadAux, ".") <> 0 Then
                        sCadAux = Replace(sCadAux, ".", "")
                        idx = CInt(sCadAux) - 452
                    Else
                        idx = CInt(sCadAux) * 10 - 452
                    End If
                Else
                    idx = 0
                End If
                idx = idx * 4500 \ 106
                rsPorteria.Fields("PX").Value = 4500 - idx

                sCadAux = GetQualifierValue(xmlNodo, 103)
                If IsNumeric(sCadAux) Then
                    If InStr(sCadAux, ".") <> 0 Then
                        sCadAux = Replace(sCadAux, ".", "")
                        idx = CInt(sCadAux)
                    Else
                        idx = CInt(sCadAux) * 10
                    End If
                Else
                    idx = 0
                End If
                idx = idx * 1800 \ 380
                rsPorteria.Fields("PY").Value = 1800 - idx
                rsPorteria.Fields("Zp").Value = GetZonaPorteria(rsPorteria.Fields("PX").Value, rsPorteria.Fields("PY").Value)

            ElseIf CInt(xmlNodo.Attributes("type_id").Value) = 15 And GetQualifier(xmlNodo, 82) And GetQualifier(xmlNodo, 101) Then

                sCadAux = GetQualifierValue(xmlNodo, 102)
                If IsNumeric(sCadAux) Then
                    If InStr(sCadAux, ".") <> 0 Then
                        sCadAux = Replace(sCadAux, ".", "")
                        idx = CInt(sCadAux) - 452
                    Else
                        idx = CInt(sCadAux) * 10 - 452
                    End If
                Else
                    idx = 0
                End If
                idx = idx * 4500 \ 106
                rsPorteria.Fields("PX").Value = 4500 - idx

                sCadAux = GetQualifierValue(xmlNodo, 103)
                If IsNumeric(sCadAux) Then
                    If InStr(sCadAux, ".") <> 0 Then
                        sCadAux = Replace(sCadAux, ".", "")
                        idx = CInt(sCadAux)
                    Else
                        idx = CInt(sCadAux) * 10
                    End If
                Else
                    idx = 0
                End If
                idx = idx * 1800 \ 380
                rsPorteria.Fields("PY").Value = 1800 - idx
                rsPorteria.Fields("Zp").Value = GetZonaPorteria(rsPorteria.Fields("PX").Value, rsPorteria.Fields("PY").Value)
            Else
                rsPorteria.Fields("ZP").Value = 0
                rsPorteria.Fields("Px").Value = 0
                rsPorteria.Fields("Py").Value = 0
            End If
            rsPorteria.Update(1, False)
        End If
        rsPorteria.Close()

    End Sub

    ''' <summary>
    ''' Throws FormatException when team_id or player_id is present but its trimmed text does not
    ''' parse as a whole number under the invariant culture. Callers paste these values into SQL
    ''' conditions, so only an optional sign and digits get through. An absent attribute passes the
    ''' check, and later reads of it decide what happens then.
    ''' </summary>
    Private Sub ComprobarIdsElvitra(ByVal XmlNodo As XmlNode)
        Dim lId As Long
        For Each sAtributo As String In New String() {"team_id", "player_id"}
            Dim oAtr As XmlAttribute = XmlNodo.Attributes(sAtributo)
            If oAtr IsNot Nothing AndAlso Not Long.TryParse(Trim(oAtr.Value), NumberStyles.Integer, CultureInfo.InvariantCulture, lId) Then
                Throw New FormatException("Identificador Elvitra no numérico en el atributo " + sAtributo + ": " + oAtr.Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns side 1 for the team whose feed id equals StrEquipos(0).nidOp, and 2 for any other
    ''' id, including unknown ones.
    ''' </summary>
    Public Function GetLV(ByVal idEqOp As Integer) As Short

        If StrEquipos(0).nidOp = idEqOp Then
            GetLV = 1
        Else
            GetLV = 2
        End If
    End Function


End Module
