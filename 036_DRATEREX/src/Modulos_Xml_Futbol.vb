' Turns football XML feeds, loaded from a file path with XmlDocument, into lists of rows:
' fixtures, standings with recent form, goals and per-match statistics, season rankings, and one
' day's matches in a combo box. Every reader walks SoccerFeed/SoccerDocument by element and
' attribute name, and most fill a reused scratch record and add a fresh copy per row, cutting the
' first character off each team and player id. Names are joined afterwards by id against the
' module-level arrays the same reader has just refilled. The standings reader needs Lista_Xml_F1
' filled first, and F9 stat rows take names from lista_Jugadores_F15 when Leer_Xml_F15 has filled
' it.
Imports System.IO.Path
Imports System.Xml
''' <summary>
''' Readers for the F1, F3, F9 and F15 football feeds. datos_Equipos_elvitra, datos_Jugadores_elvitra and
''' the F15 lists live outside these methods and are rebuilt by the readers that fill them, so each
''' read replaces what the previous one left there.
''' </summary>
Module Modulos_Xml_Futbol

#Region "Leer_Xml_F1"

    ''' <summary>
    ''' Reads a fixtures feed into one lista_datos_F1 per MatchData, holding round, matchday, state,
    ''' group, scores and a shifted date. It also rebuilds datos_Equipos_elvitra with the names chosen
    ''' for idAlias.
    ''' </summary>
    Public Function Leer_Xml_F1(iCom As Integer, iTem As Integer, sFicheroOmo As String, idAlias As Integer) As List(Of lista_datos_F1)

        ' Result list. Each MatchData adds one row, and team names are written into the rows only
        ' after every match has been read.
        Dim lDatos_F1 As New List(Of lista_datos_F1)
        ' One scratch record serves every match. MatchInfo resets only iFas, iJor, RESL, RESV and
        ' GRUPO, so idLoc, idVis, ESTADO, FECHA and DIAMES keep the previous match's values until
        ' the current match overwrites them.
        Dim strF1 As New lista_datos_F1
        Dim objXMLDoc As New XmlDocument()
        Try
            objXMLDoc.Load(sFicheroOmo)
        Catch ex As Exception
            ' On a load failure the user sees a critical message box and the caller receives
            ' Nothing rather than an empty list, so callers have to test for Nothing before
            ' iterating.
            MsgBox("ERROR AL CARGAR EL FICHERO F1 DE CALENDARIO" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", vbCritical, "")
            Return Nothing
        End Try
        Dim itemList As XmlNodeList = Nothing
        Dim listaHijosEquipos As XmlNodeList
        Dim listaHijosPartido As XmlNodeList
        ' The XPath is relative to the document node, so only Team elements directly under
        ' SoccerFeed/SoccerDocument are found; an empty result simply leaves the team loop below
        ' with nothing to do.
        itemList = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/Team")


        ' ReDim takes an upper bound, so n Team nodes give n + 1 slots (indices 0 to n). The last
        ' slot is never filled here and keeps default values, yet later loops over the array still
        ' visit it.
        ReDim datos_Equipos_elvitra(itemList.Count)

        For ii As Int16 = 0 To itemList.Count - 1
            ' Mid from position 2 drops the first character of uID, so a value such as x57 yields
            ' 57. The same cut is applied to TeamRef below, which is what lets the two ids match.
            ' A Team without uID makes SelectSingleNode return Nothing, and .Value then throws.
            datos_Equipos_elvitra(ii).idEquipo = Mid(itemList.Item(ii).SelectSingleNode("@uID").Value, 2)

            listaHijosEquipos = itemList.Item(ii).ChildNodes
            ' Only the Name child of each Team is used; all other children are skipped.
            For iii As Int16 = 0 To listaHijosEquipos.Count - 1
                Dim sel = listaHijosEquipos.Item(iii).Name
                Select Case sel
                    Case "Name"
                        Dim pais = ""
                        ' The displayed name comes from Sacar_Alias_Equipo_con_idElvitra, given
                        ' the id, the feed's own name, idAlias and idDeporteGarbeto. pais starts
                        ' empty, and whatever it holds after the call becomes the team's Pais.
                        datos_Equipos_elvitra(ii).nbEquipo = Sacar_Alias_Equipo_con_idElvitra(datos_Equipos_elvitra(ii).idEquipo, listaHijosEquipos.Item(iii).InnerText, idAlias, idDeporteGarbeto, pais)
                        datos_Equipos_elvitra(ii).Pais = pais
                        ' The id, the feed's name and the chosen name are then handed to
                        ' Rellenar_Array_Alias_EquipoElvitra. Leer_Xml_F15 looks team ids up
                        ' through Buscar_Array_Alias_EquipoElvitra.
                        Rellenar_Array_Alias_EquipoElvitra(datos_Equipos_elvitra(ii).idEquipo, listaHijosEquipos.Item(iii).InnerText, datos_Equipos_elvitra(ii).nbEquipo)
                End Select

            Next
            listaHijosEquipos = Nothing
        Next
        itemList = Nothing
        Dim itemListPar As XmlNodeList = Nothing
        ' Each MatchData element is one fixture. Its MatchInfo and its home and away TeamData
        ' children are read in document order.
        itemListPar = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/MatchData")
        For iii As Int16 = 0 To itemListPar.Count - 1
            ' aqui recorremos todos los partidos 
            strF1.idPartido = Mid(itemListPar.Item(iii).SelectSingleNode("@uID").Value, 2)
            listaHijosPartido = itemListPar.Item(iii).ChildNodes
            For i As Int16 = 0 To listaHijosPartido.Count - 1
                Dim sel = listaHijosPartido.Item(i).Name
                Select Case sel
                    ' The reset runs when MatchInfo is met. A Score read from a TeamData that came
                    ' before MatchInfo in the same match would therefore be replaced by "-", so
                    ' the parse depends on MatchInfo coming first. "-" stays as the score of any
                    ' side without a Score attribute.
                    Case "MatchInfo"
                        strF1.iFas = 0
                        strF1.iJor = 0
                        strF1.RESL = "-"
                        strF1.RESV = "-"
                        strF1.GRUPO = ""
                        ' Attributes are scanned by name rather than fetched directly, so a
                        ' missing one just keeps its reset value. RoundNumber and MatchDay go
                        ' through CType to Int16, which throws on non-numeric text or values above
                        ' 32767, and nothing in this method catches that.
                        For iii2 = 0 To listaHijosPartido.Item(i).Attributes.Count - 1
                            Select Case listaHijosPartido.Item(i).Attributes.Item(iii2).Name
                                Case "RoundNumber"
                                    strF1.iFas = CType(listaHijosPartido.Item(i).Attributes(iii2).Value, Int16)
                                Case "MatchDay"
                                    strF1.iJor = CType(listaHijosPartido.Item(i).Attributes(iii2).Value, Int16)
                                Case "Period"
                                    strF1.ESTADO = listaHijosPartido.Item(i).Attributes(iii2).Value
                                Case "GroupName"
                                    strF1.GRUPO = listaHijosPartido.Item(i).Attributes(iii2).Value
                            End Select
                        Next
                        Dim listaHijosPartido2 As XmlNodeList
                        listaHijosPartido2 = listaHijosPartido.Item(i).ChildNodes
                        ' Only the Date child is read. Its raw text is kept in FECHA and
                        ' reformatted once all children of the match have been processed.
                        For ii As Int16 = 0 To listaHijosPartido2.Count - 1
                            Dim sel2 As String = listaHijosPartido2.Item(ii).Name
                            Select Case sel2
                                Case "Date"
                                    strF1.FECHA = listaHijosPartido2.Item(ii).InnerText
                            End Select
                        Next
                        listaHijosEquipos = Nothing
                    Case "TeamData"
                        ' Side is compared in upper case, so Home, HOME and home all match; any
                        ' other value leaves ids and scores untouched. A TeamData with no Side
                        ' attribute throws, because SelectSingleNode returns Nothing.
                        Select Case UCase(listaHijosPartido.Item(i).SelectSingleNode("@Side").Value)
                            Case "HOME"
                                ' idLoc gets TeamRef minus its first character, the same form as
                                ' idEquipo, so the name join at the end can match on it. Score is
                                ' found by scanning attributes, so a side without one keeps "-".
                                strF1.idLoc = Mid(listaHijosPartido.Item(i).SelectSingleNode("@TeamRef").Value, 2)
                                For iii2 = 0 To listaHijosPartido.Item(i).Attributes.Count - 1
                                    Select Case listaHijosPartido.Item(i).Attributes.Item(iii2).Name
                                        Case "Score"
                                            strF1.RESL = listaHijosPartido.Item(i).Attributes(iii2).Value
                                    End Select
                                Next
                            Case "AWAY"
                                ' The away branch mirrors the home one, filling idVis and RESV.
                                strF1.idVis = Mid(listaHijosPartido.Item(i).SelectSingleNode("@TeamRef").Value, 2)
                                For iii2 = 0 To listaHijosPartido.Item(i).Attributes.Count - 1
                                    Select Case listaHijosPartido.Item(i).Attributes.Item(iii2).Name
                                        Case "Score"
                                            strF1.RESV = listaHijosPartido.Item(i).Attributes(iii2).Value
                                    End Select
                                Next
                        End Select
                End Select

            Next
            ' The date rewrite sits in a Try with an empty Catch. If any conversion fails, FECHA
            ' keeps the raw feed text (or the rewritten text if only the month lookup failed), and
            ' DIAMES keeps whatever the previous match left in it.
            Try
                Dim fdate As Date
                ' Text longer than 15 characters is taken as a date plus a time and read by fixed
                ' positions in a yyyy-MM-dd HH:mm:ss layout: year 1-4, month 6-7, day 9-10, hour
                ' 12-13, minute 15-16, second 18-19. The separator characters are never checked,
                ' so a T between date and time reads the same as a space.
                If Len(strF1.FECHA) > 15 Then 'Comprobamos si hay fecha y hora
                    fdate = New Date(CType(Mid(strF1.FECHA, 1, 4), Integer),
                             CType(Mid(strF1.FECHA, 6, 2), Integer),
                             CType(Mid(strF1.FECHA, 9, 2), Integer),
                             CType(Mid(strF1.FECHA, 12, 2), Integer),
                             CType(Mid(strF1.FECHA, 15, 2), Integer),
                             CType(Mid(strF1.FECHA, 18, 2), Integer))
                Else ' Solo hay fecha
                    ' A date-only value of 10 characters builds a Date at midnight, so after the
                    ' shift below it shows 01:00:00. An empty FECHA fails CType here and drops
                    ' into the Catch.
                    fdate = New Date(CType(Mid(strF1.FECHA, 1, 4), Integer),
                             CType(Mid(strF1.FECHA, 6, 2), Integer),
                             CType(Mid(strF1.FECHA, 9, 2), Integer))
                End If
                ' Every kick-off is moved one hour forward. Because the addition is done on a
                ' Date, it rolls over: 23:30:00 becomes 00:30:00 on the following day, and the
                ' month and year advance too when needed.
                fdate = fdate.AddHours(1)
                ' FECHA is rebuilt with zero padding as yyyy-MM-dd HH:mm:ss, so a time of 9:05:00
                ' is written 09:05:00 and every rewritten value is 19 characters long.
                strF1.FECHA = String.Format("{0:0000}", fdate.Year) & "-" & String.Format("{0:00}", fdate.Month) & "-" & String.Format("{0:00}", fdate.Day)
                strF1.FECHA &= " " & String.Format("{0:00}", fdate.Hour) & ":" & String.Format("{0:00}", fdate.Minute) & ":" & String.Format("{0:00}", fdate.Second)

                ' DIAMES is the day without a leading zero, a space, and the T_MESES_ABR entry for
                ' the month number. A day of 07 in month 3 gives 7 followed by T_MESES_ABR(3). The
                ' month number 1 to 12 is used directly as the index.
                strF1.DIAMES = Trim(CType(CType(Mid(strF1.FECHA, 9, 2), Int16), String)) & " " & Trim(T_MESES_ABR(CType(Mid(strF1.FECHA, 6, 2), Int16)))
            Catch ex As Exception

            End Try

            ' A new object is built from the scratch record, so rows already in the list are not
            ' affected when the next match overwrites strF1. EQUL and EQUV are still unset at this
            ' point and are filled by the join below.
            lDatos_F1.Add(New lista_datos_F1 With {
                          .iFas = strF1.iFas, _
                          .iJor = strF1.iJor, _
                          .idPartido = strF1.idPartido, _
                          .idLoc = strF1.idLoc, _
                          .idVis = strF1.idVis, _
                          .EQUL = strF1.EQUL, _
                          .EQUV = strF1.EQUV, _
                          .RESL = strF1.RESL, _
                          .RESV = strF1.RESV, _
                          .FECHA = strF1.FECHA, _
                          .ESTADO = strF1.ESTADO, _
                          .GRUPO = strF1.GRUPO, _
                          .DIAMES = strF1.DIAMES})
        Next
        itemListPar = Nothing
        objXMLDoc = Nothing
        ' Name join: for each team slot, every row whose idLoc equals the team id gets that name
        ' in EQUL, and every row whose idVis equals it gets it in EQUV. The work grows as teams
        ' times matches. Listpar is declared As Object, so the For Each and the assignments are
        ' late-bound.
        For Each iTeams In datos_Equipos_elvitra
            Dim iEqu As Integer = iTeams.idEquipo
            Dim Listpar As Object = From reslist As lista_datos_F1 In lDatos_F1 Where reslist.idLoc = iEqu Select reslist
            For Each L In Listpar
                L.EQUL = iTeams.nbEquipo
            Next
            Listpar = From reslist As lista_datos_F1 In lDatos_F1 Where reslist.idVis = iEqu Select reslist
            For Each L In Listpar
                L.EQUV = iTeams.nbEquipo
            Next
        Next
        Return lDatos_F1
    End Function

#End Region

#Region "Leer_Xml_F3"

    ''' <summary>
    ''' Reads a standings feed into one lista_datos_F3 per TeamRecord, with round, matchday, group,
    ''' competition name, overall, home and away figures, and DIF. iCom and iTem are passed on to
    ''' Leer_Clasificacion_Resto, idClienteAlias picks the displayed team name, and indF1 selects
    ''' which entry of Lista_Xml_F1 supplies the fixtures for recent form.
    ''' </summary>
    Public Function Leer_Xml_F3(iCom As Integer, iTem As Integer, sFicheroOmo As String, indF1 As Int16, idClienteAlias As Int16) As List(Of lista_datos_F3)

        Dim lDatos_F3 As New List(Of lista_datos_F3)
        ' One scratch record serves the whole document. Fields are not cleared between
        ' TeamRecords, so an element missing for one team keeps the previous team's value. iFas,
        ' iJor, GRUPO and nbCompe carry over to every following team until the feed sets them
        ' again.
        Dim strF3 As New lista_datos_F3
        Dim objXMLDoc As New XmlDocument()


        Dim itemList1 As XmlNodeList = Nothing
        Dim itemList2 As XmlNodeList = Nothing
        Dim itemList3 As XmlNodeList = Nothing
        Dim itemList4 As XmlNodeList = Nothing

        Try
            objXMLDoc.Load(sFicheroOmo)
        Catch ex As Exception
            ' A load failure shows a message box and returns Nothing, so the form calculation
            ' below is skipped as well.
            MsgBox("ERROR AL CARGAR EL FICHERO F3 DE CLASIFICACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", vbCritical, "")
            Return Nothing
        End Try
        ' Teams met before any Round/Name element get an empty GRUPO.
        strF3.GRUPO = ""
        itemList1 = Nothing
        ' Each SoccerDocument contributes its Round attribute to iFas and its competition_name to
        ' nbCompe. If there are several SoccerDocument nodes, each is walked in turn and its
        ' values override the previous ones.
        itemList1 = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument")
        For i As Int16 = 0 To itemList1.Count - 1
            For iii = 0 To itemList1.Item(i).Attributes.Count - 1   ' aqui sacamos los atributos 
                Select Case itemList1.Item(i).Attributes.Item(iii).Name
                    Case "Round"
                        strF3.iFas = itemList1.Item(i).Attributes(iii).Value
                    Case "competition_name"
                        strF3.nbCompe = itemList1.Item(i).Attributes(iii).Value
                End Select
            Next
            ' The tree is walked two levels below SoccerDocument without checking element names.
            ' The Matchday attribute is read from any element found at the second of those levels.
            itemList2 = itemList1.Item(i).ChildNodes
            For ii As Int16 = 0 To itemList2.Count - 1
                itemList3 = itemList2.Item(ii).ChildNodes
                For iii As Int16 = 0 To itemList3.Count - 1
                    For iiii = 0 To itemList3.Item(iii).Attributes.Count - 1 ' aqui sacamos los atributos 
                        Select Case itemList3.Item(iii).Attributes.Item(iiii).Name
                            Case "Matchday"
                                ' If Matchday cannot be converted into iJor, the matchday falls
                                ' back to 1 instead of aborting the read.
                                Try
                                    strF3.iJor = itemList3.Item(iii).Attributes(iiii).Value
                                Catch ex As Exception
                                    strF3.iJor = 1
                                End Try

                        End Select
                    Next
                    ' At the third level, Round elements set the group used by the TeamRecord
                    ' elements read after them, and each TeamRecord produces one row.
                    itemList4 = itemList3.Item(iii).ChildNodes
                    For iiiii As Int16 = 0 To itemList4.Count - 1
                        Select Case itemList4.Item(iiiii).Name
                            Case "Round"
                                Dim itemList5 = itemList4.Item(iiiii).ChildNodes
                                For iiiiii As Int16 = 0 To itemList5.Count - 1
                                    Select Case itemList5.Item(iiiiii).Name
                                        Case "Name"
                                            ' GRUPO is the trimmed id attribute of the Round's
                                            ' Name child; a Name without id throws, because
                                            ' SelectSingleNode returns Nothing. The value stays in
                                            ' strF3 for every later row until another Round/Name
                                            ' replaces it.
                                            strF3.GRUPO = Trim(itemList5.Item(iiiiii).SelectSingleNode("@id").Value)
                                    End Select
                                Next
                            Case "TeamRecord"
                                ' idEqu is TeamRef minus its first character, the same id form the
                                ' alias lookup and the fixtures list use. The feed name is passed
                                ' as an empty string because only the reference is read from the
                                ' TeamRecord. sErrorAlias just receives the function's fourth
                                ' argument.
                                strF3.idEqu = Mid(itemList4.Item(iiiii).SelectSingleNode("@TeamRef").Value, 2)
                                Dim sErrorAlias = ""
                                strF3.EQU = Sacar_Alias_Equipo_con_idElvitra(strF3.idEqu, "", idClienteAlias, idDeporteGarbeto, sErrorAlias)
                                ' The figures sit two levels below TeamRecord: each child is
                                ' opened and its own children are matched by element name, with
                                ' their inner text stored as it comes. AwayPosition, HomePosition
                                ' and StartDayPosition are recognised but ignored, and elements
                                ' with other names are skipped.
                                Dim itemList5 = itemList4.Item(iiiii).ChildNodes
                                For iiiiii As Int16 = 0 To itemList5.Count - 1
                                    Dim itemList6 = itemList5.Item(iiiiii).ChildNodes
                                    For iiiiiii As Int16 = 0 To itemList6.Count - 1
                                        Select Case itemList6.Item(iiiiiii).Name
                                            Case "AwayAgainst"
                                                strF3.GCF = itemList6.Item(iiiiiii).InnerText
                                            Case "AwayDrawn"
                                                strF3.PEF = itemList6.Item(iiiiiii).InnerText
                                            Case "AwayFor"
                                                strF3.GFF = itemList6.Item(iiiiiii).InnerText
                                            Case "AwayLost"
                                                strF3.PPF = itemList6.Item(iiiiiii).InnerText
                                            Case "AwayPlayed"
                                                strF3.PJF = itemList6.Item(iiiiiii).InnerText
                                            Case "AwayPoints"
                                                strF3.PUNF = itemList6.Item(iiiiiii).InnerText
                                            Case "AwayPosition"
                                            Case "AwayWon"
                                                strF3.PGF = itemList6.Item(iiiiiii).InnerText
                                            Case "HomeAgainst"
                                                strF3.GCC = itemList6.Item(iiiiiii).InnerText
                                            Case "HomeDrawn"
                                                strF3.PEC = itemList6.Item(iiiiiii).InnerText
                                            Case "HomeFor"
                                                strF3.GFC = itemList6.Item(iiiiiii).InnerText
                                            Case "HomeLost"
                                                strF3.PPC = itemList6.Item(iiiiiii).InnerText
                                            Case "HomePlayed"
                                                strF3.PJC = itemList6.Item(iiiiiii).InnerText
                                            Case "HomePoints"
                                                strF3.PUNC = itemList6.Item(iiiiiii).InnerText
                                            Case "HomePosition"
                                            Case "HomeWon"
                                                strF3.PGC = itemList6.Item(iiiiiii).InnerText
                                            Case "Against"
                                                strF3.GC = itemList6.Item(iiiiiii).InnerText
                                            Case "Drawn"
                                                strF3.PE = itemList6.Item(iiiiiii).InnerText
                                            Case "For"
                                                strF3.GF = itemList6.Item(iiiiiii).InnerText
                                            Case "Lost"
                                                strF3.PP = itemList6.Item(iiiiiii).InnerText
                                            Case "Played"
                                                strF3.PJ = itemList6.Item(iiiiiii).InnerText
                                            Case "Points"
                                                strF3.PUN = itemList6.Item(iiiiiii).InnerText
                                            Case "Position"
                                                strF3.PTO = itemList6.Item(iiiiiii).InnerText
                                            Case "StartDayPosition"
                                            Case "Won"
                                                strF3.PG = itemList6.Item(iiiiiii).InnerText
                                            Case ""
                                        End Select

                                    Next
                                Next
                                ' This is called before the row is copied, so whatever
                                ' Leer_Clasificacion_Resto leaves in strF3 goes into the row. The
                                ' GF_*, GC_*, PF_*, PC_*, TA_*, TR_* and PJ_F24 fields are set
                                ' nowhere else in this method.
                                Leer_Clasificacion_Resto(iCom, iTem, strF3.idEqu, strF3)
                                ' bXmlElvitraCargado becomes True once at least one TeamRecord has
                                ' been read; this method never sets it back to False.
                                bXmlElvitraCargado = True

                                ' A fresh row is added per team, copied from the scratch record.
                                ' DIF is computed here as GF minus GC, so 30 scored and 18
                                ' conceded gives 12, and a team that conceded more gets a negative
                                ' value.
                                lDatos_F3.Add(New lista_datos_F3 With {
                                  .PTO = strF3.PTO, _
                                  .idEqu = strF3.idEqu, _
                                  .EQU = strF3.EQU, _
                                  .PUN = strF3.PUN, _
                                  .PJ = strF3.PJ, _
                                  .PG = strF3.PG, _
                                  .PE = strF3.PE, _
                                  .PP = strF3.PP, _
                                  .GF = strF3.GF, _
                                  .GC = strF3.GC, _
                                  .DIF = strF3.GF - strF3.GC, _
                                  .PUNC = strF3.PUNC,
                                  .PJC = strF3.PJC,
                                  .PGC = strF3.PGC,
                                  .PEC = strF3.PEC,
                                  .PPC = strF3.PPC,
                                  .GFC = strF3.GFC,
                                  .GCC = strF3.GCC,
                                  .PUNF = strF3.PUNF,
                                  .PJF = strF3.PJF,
                                  .PGF = strF3.PGF,
                                  .PEF = strF3.PEF,
                                  .PPF = strF3.PPF,
                                  .GFF = strF3.GFF,
                                  .GCF = strF3.GCF,
                                  .GF_TOT = strF3.GF_TOT,
                                  .GF_1P = strF3.GF_1P,
                                  .GF_2P = strF3.GF_2P,
                                  .GF_CAB = strF3.GF_CAB,
                                  .GF_FAL = strF3.GF_FAL,
                                  .GF_EST = strF3.GF_EST,
                                  .GC_TOT = strF3.GC_TOT,
                                  .GC_1P = strF3.GC_1P,
                                  .GC_2P = strF3.GC_2P,
                                  .GC_CAB = strF3.GC_CAB,
                                  .GC_FAL = strF3.GC_FAL,
                                  .GC_EST = strF3.GC_EST,
                                  .PF_LAN = strF3.PF_LAN,
                                  .PF_MAR = strF3.PF_MAR,
                                  .PC_LAN = strF3.PC_LAN,
                                  .PC_MAR = strF3.PC_MAR,
                                  .TA_EQU = strF3.TA_EQU,
                                  .TA_RIV = strF3.TA_RIV,
                                  .TR_EQU = strF3.TR_EQU,
                                  .TR_RIV = strF3.TR_RIV,
                                  .PJ_F24 = strF3.PJ_F24,
                                  .GRUPO = strF3.GRUPO,
                                  .iJor = strF3.iJor,
                                  .iFas = strF3.iFas,
                                  .nbCompe = strF3.nbCompe
                                  })
                        End Select
                    Next
                Next
            Next
        Next
        itemList1 = Nothing


        objXMLDoc = Nothing


        ' Recent form is worked out only for the three OPC_ELRANEX_COMPLETA options. For any
        ' other iProcedencia, ULT5RES and ULT4 keep their defaults. Lista_Xml_F1(indF1) must
        ' already hold the fixtures of the same competition.
        Select Case iProcedencia
            Case OPC_ELRANEX_COMPLETA_MODELO1, _
                 OPC_ELRANEX_COMPLETA_MODELO2, _
                 OPC_ELRANEX_COMPLETA_MODELO3

                ' Recent form is measured as of each row's own iJor, so a table read at matchday
                ' 10 only looks at fixtures with matchday 10 or lower.
                For index As Int16 = 0 To lDatos_F3.Count - 1
                    lDatos_F3(index).ULT5RES = Sacar_Resultado_Ultimos_Cinco_Partidos(lDatos_F3(index).idEqu, lDatos_F3(index).iJor, indF1)
                    lDatos_F3(index).ULT4 = Sacar_Puntos_Ultimos_Cuatro_Partidos(lDatos_F3(index).idEqu, lDatos_F3(index).iJor, indF1)
                Next
        End Select
        Return lDatos_F3
    End Function

    ''' <summary>
    ''' Adds up points from the team's last four finished matches up to and including matchday iJor
    ''' in Lista_Xml_F1(indF1): 3 for a win, 1 for a draw, 0 for a loss. W, D, L, W as the latest
    ''' four give 3 + 1 + 0 + 3 = 7. The maximum is 12, and a team with fewer than four finished
    ''' matches gets the sum of those it has.
    ''' </summary>
    Public Function Sacar_Puntos_Ultimos_Cuatro_Partidos(iEqu As Integer, iJor As Int16, indF1 As Int16) As Int16

        Dim iJorgen As Int16 = iJor
        Dim num As Integer = 0
        Dim jrs As Int16 = 0

        ' Fixtures up to iJor are taken newest matchday first. The descending ordering is stable,
        ' so matches sharing a matchday keep their order from the fixtures list.
        Dim lista = From reslist As lista_datos_F1 In Lista_Xml_F1(indF1) Where reslist.iJor <= iJorgen Select reslist Order By reslist.iJor Descending

        For Each par In lista
            ' Only rows whose ESTADO is exactly FullTime count. Rows with any other ESTADO are
            ' passed over and do not use up one of the four places.
            If par.ESTADO = "FullTime" Then
                ' Select Case on iEqu, with the two team ids as cases, picks whichever side the
                ' team played; matches between other teams do nothing. Scores are compared as
                ' Int16 values converted from the RESL and RESV text.
                Select Case iEqu
                    Case par.idLoc
                        ' INCREMENTAMOS EL NUMERO DE JORNADAS
                        jrs += 1
                        ' Local 
                        Select Case CType(par.RESL, Int16)
                            Case Is > CType(par.RESV, Int16)
                                num += 3 ' Gana el local
                            Case Is = CType(par.RESV, Int16)
                                num += 1 ' empate
                            Case Else
                        End Select
                    Case par.idVis
                        ' INCREMENTAMOS EL NUMERO DE JORNADAS
                        jrs += 1
                        ' Visitante
                        Select Case CType(par.RESL, Int16)
                            Case Is < CType(par.RESV, Int16)
                                num += 3 ' Gana el visitante
                            Case Is = CType(par.RESV, Int16)
                                num += 1 ' empate
                        End Select
                End Select
                ' The count is checked only after a finished match, and it grows only when the
                ' team took part, so the loop stops right after the team's fourth finished match.
                If jrs = 4 Then
                    Exit For
                End If
            End If
        Next
        Return num
    End Function

    ''' <summary>
    ''' Builds the team's last five finished results up to matchday iJor as comma-separated letters,
    ''' newest first: V for a win, E for a draw, D for a loss, and - for places with no match. A
    ''' team that won its latest match, drew the one before and has no other finished match gets
    ''' V,E,-,-,-.
    ''' </summary>
    Public Function Sacar_Resultado_Ultimos_Cinco_Partidos(iEqu As Integer, iJor As Int16, indF1 As Int16) As String

        Dim iJorgen As Int16 = iJor
        Dim jrs As Int16 = 0
        ' res(4) has upper bound 4, which gives five slots, one per counted match. Slot jrs - 1
        ' receives the result of the jrs-th most recent match.
        Dim res(4) As String
        Dim sresu As String = ""

        ' Every slot starts as - so that places without a match still print.
        For ii As Int16 = 0 To UBound(res)
            res(ii) = "-"
        Next
        ' The selection is the same newest-first, FullTime-only one used for the four-match
        ' points; the two functions differ only in what they record and where they stop.
        Dim lista = From reslist As lista_datos_F1 In Lista_Xml_F1(indF1) Where reslist.iJor <= iJorgen Select reslist Order By reslist.iJor Descending

        For Each par In lista
            If par.ESTADO = "FullTime" Then
                Select Case iEqu
                    Case par.idLoc
                        ' INCREMENTAMOS EL NUMERO DE JORNADAS
                        jrs += 1
                        ' Local 
                        Select Case CType(par.RESL, Int16)
                            Case Is > CType(par.RESV, Int16)
                                res(jrs - 1) = "V"
                            Case Is = CType(par.RESV, Int16)
                                res(jrs - 1) = "E"
                            Case Else
                                res(jrs - 1) = "D"
                        End Select
                    Case par.idVis
                        ' INCREMENTAMOS EL NUMERO DE JORNADAS
                        jrs += 1
                        ' Visitante
                        Select Case CType(par.RESL, Int16)
                            Case Is < CType(par.RESV, Int16)
                                res(jrs - 1) = "V"
                            Case Is = CType(par.RESV, Int16)
                                res(jrs - 1) = "E"
                            Case Else
                                res(jrs - 1) = "D"
                        End Select
                End Select
                ' Stopping after the fifth counted match also keeps jrs - 1 within the bounds of
                ' res.
                If jrs = 5 Then
                    Exit For
                End If
            End If
        Next
        ' Every slot holds one character, so the joined string always has five letters and four
        ' commas: nine characters in total.
        For ii As Int16 = 0 To UBound(res)
            If sresu = "" Then
                sresu = res(ii)
            Else
                sresu &= "," & res(ii)
            End If
        Next
        Return sresu
    End Function
#End Region

#Region "Leer_Xml_F9"

    ''' <summary>
    ''' Reads one match's F9 feed. It returns the goals sorted by minute and appends three stat rows
    ''' per lined-up player to the module-level lista_jugadores_F9, which it adds to without
    ''' clearing. iPar is stamped on every stat row as idPartido.
    ''' </summary>
    Public Function Leer_Xml_F9(iCom As Integer, iTem As Integer, iPar As Integer, sFicheroOmo As String) As List(Of lista_datos_F9_Goles)

        Dim itemList1 As XmlNodeList = Nothing ' equipos y jugadores
        Dim itemList2 As XmlNodeList = Nothing ' goles 
        Dim itemList3 As XmlNodeList = Nothing ' alineaciones
        Dim itemList4 As XmlNodeList = Nothing
        Dim itemList5 As XmlNodeList = Nothing
        Dim itemList6 As XmlNodeList = Nothing
        Dim sr As String

        Dim lDatos_F9_Goles As New List(Of lista_datos_F9_Goles)
        ' Scratch goal record. It is reset to -1 in every field after each goal is added.
        Dim strF9_Goles As New lista_datos_F9_Goles
        Dim objXMLDoc As New XmlDocument
        Try
            objXMLDoc.Load(sFicheroOmo)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO F1 DE CALENDARIO" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", vbCritical, "")
            Return Nothing
        End Try


        '=======================================================================
        itemList1 = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/Team")
        ' As in the fixtures reader, n Team nodes give n + 1 slots, and the last one keeps default
        ' values.
        ReDim datos_Equipos_elvitra(itemList1.Count)

        ' There is room for 1000 players (indices 0 to 999); a feed listing more throws
        ' IndexOutOfRangeException. iCurJug starts at -1 so the first player lands in slot 0.
        ' Unused slots keep default values but are still scanned by the name loops below.
        ReDim datos_Jugadores_elvitra(999)
        Dim iCurJug As Int16 = -1
        ' recorremos los equipos y los jugadores ----------------------------------------
        For i As Int16 = 0 To itemList1.Count - 1
            datos_Equipos_elvitra(i).idEquipo = Mid(itemList1.Item(i).SelectSingleNode("@uID").Value, 2)
            itemList2 = itemList1.Item(i).ChildNodes
            For ii As Int16 = 0 To itemList2.Count - 1
                Select Case itemList2.Item(ii).Name
                    Case "Name"
                        ' Unlike the fixtures reader, team names here are the feed's own text,
                        ' with no alias lookup.
                        datos_Equipos_elvitra(i).nbEquipo = itemList2.Item(ii).InnerText
                    Case "Player"
                        iCurJug += 1
                        ' Players from all teams go into one flat array in document order. The id
                        ' is uID minus its first character, the same form as PlayerRef below.
                        datos_Jugadores_elvitra(iCurJug).idJugador = Mid(itemList2.Item(ii).SelectSingleNode("@uID").Value, 2)
                        itemList3 = itemList2.Item(ii).ChildNodes
                        For iii As Int16 = 0 To itemList3.Count - 1
                            Select Case itemList3.Item(iii).Name
                                ' The three name parts are kept separately; the display name is
                                ' chosen later, preferring Known when it is not blank.
                                Case "PersonName"
                                    itemList4 = itemList3.Item(iii).ChildNodes
                                    For iiii As Int16 = 0 To itemList4.Count - 1
                                        Select Case itemList4.Item(iiii).Name
                                            Case "First"
                                                datos_Jugadores_elvitra(iCurJug).nbNombre = itemList4.Item(iiii).InnerText
                                            Case "Last"
                                                datos_Jugadores_elvitra(iCurJug).nbApellido = itemList4.Item(iiii).InnerText
                                            Case "Known"
                                                datos_Jugadores_elvitra(iCurJug).nbJugador = itemList4.Item(iiii).InnerText
                                        End Select
                                    Next
                            End Select
                        Next
                        itemList3 = Nothing
                End Select
            Next
            itemList2 = Nothing
        Next
        itemList1 = Nothing
        ' recorremos los goles
        itemList1 = Nothing
        ' Every TeamData of every MatchData in the document is visited in order; each holds that
        ' side's goals and lineup.
        itemList1 = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/MatchData/TeamData")
        For i As Int16 = 0 To itemList1.Count - 1
            ' The team id is converted to Integer implicitly, so a TeamRef whose text after the
            ' first character is not numeric throws.
            Dim iEqu As Integer = Mid(itemList1.Item(i).SelectSingleNode("@TeamRef").Value, 2)
            itemList2 = itemList1.Item(i).ChildNodes
            For ii As Int16 = 0 To itemList2.Count - 1
                Select Case itemList2.Item(ii).Name
                    Case "Goal"
                        ' The goal's team comes from the enclosing TeamData, not from the Goal
                        ' element.
                        strF9_Goles.idEquipo = iEqu
                        For iii = 0 To itemList2.Item(ii).Attributes.Count - 1
                            Select Case itemList2.Item(ii).Attributes.Item(iii).Name
                                Case "PlayerRef"
                                    strF9_Goles.idJugador = Mid(itemList2.Item(ii).Attributes.Item(iii).Value, 2)
                                ' idParte keeps the raw trimmed Period text, and idParteGS maps it
                                ' to a number: FirstHalf 1, SecondHalf 2, ExtraFirstHalf 3,
                                ' ExtraSecondHalf 4, ShootOut 5. Any other text leaves idParteGS
                                ' at its previous value, which is -1 after the first goal.
                                Case "Period"
                                    strF9_Goles.idParte = Trim(itemList2.Item(ii).Attributes.Item(iii).Value)
                                    Select Case Trim(itemList2.Item(ii).Attributes.Item(iii).Value)
                                        Case ""
                                            strF9_Goles.idParte = Trim(itemList2.Item(ii).Attributes.Item(iii).Value)
                                        Case "FirstHalf"
                                            strF9_Goles.idParteGS = 1
                                        Case "SecondHalf"
                                            strF9_Goles.idParteGS = 2
                                        Case "ExtraFirstHalf"
                                            strF9_Goles.idParteGS = 3
                                        Case "ExtraSecondHalf"
                                            strF9_Goles.idParteGS = 4
                                        Case "ShootOut"
                                            strF9_Goles.idParteGS = 5
                                    End Select
                                Case "Time"
                                    strF9_Goles.Minuto = Trim(itemList2.Item(ii).Attributes.Item(iii).Value)
                                Case "Type"
                                    ' The type is matched in upper case: GOAL gives 1, OWN 3 and
                                    ' PENALTY 4. Other types keep the previous value, as with
                                    ' idParteGS.
                                    strF9_Goles.iTipoGol = Trim(itemList2.Item(ii).Attributes.Item(iii).Value)
                                    Select Case UCase(Trim(itemList2.Item(ii).Attributes.Item(iii).Value))
                                        Case "GOAL"
                                            strF9_Goles.iTipoGolGS = 1
                                        Case "OWN"
                                            strF9_Goles.iTipoGolGS = 3
                                        Case "PENALTY"
                                            strF9_Goles.iTipoGolGS = 4
                                    End Select
                            End Select
                        Next
                        ' A copy is added so that resetting the scratch record below does not
                        ' change rows already in the list.
                        lDatos_F9_Goles.Add(New lista_datos_F9_Goles With {
                                       .idEquipo = strF9_Goles.idEquipo, _
                                       .idJugador = strF9_Goles.idJugador, _
                                       .idParte = strF9_Goles.idParte, _
                                       .Minuto = strF9_Goles.Minuto, _
                                       .iTipoGol = strF9_Goles.iTipoGol, _
                                       .idParteGS = strF9_Goles.idParteGS, _
                                       .iTipoGolGS = strF9_Goles.iTipoGolGS})
                        ' Clearing every field to -1 means an attribute missing on the next Goal
                        ' shows as -1 rather than the previous goal's value. A player id of -1
                        ' matches no player slot, so such a goal gets no player name.
                        strF9_Goles.idEquipo = -1
                        strF9_Goles.idJugador = -1
                        strF9_Goles.idParte = -1
                        strF9_Goles.Minuto = -1
                        strF9_Goles.iTipoGol = -1
                        strF9_Goles.idParteGS = -1
                        strF9_Goles.iTipoGolGS = -1
                    Case "PlayerLineUp"
                        itemList3 = itemList2.Item(ii).ChildNodes
                        For iii As Int16 = 0 To itemList3.Count - 1
                            Select Case itemList3.Item(iii).Name
                                Case "MatchPlayer"
                                    ' The counters are declared inside the loop, so each player
                                    ' starts from zero and a Stat that is absent is reported as 0.
                                    Dim nI_Pases As Int16 = 0
                                    Dim nP_Pases As Int16 = 0
                                    Dim nI_Remates As Int16 = 0
                                    Dim nP_Remates As Int16 = 0
                                    Dim nI_Faltas As Int16 = 0
                                    Dim nP_Faltas As Int16 = 0
                                    Dim nI_Paradas As Int16 = 0
                                    ' PlayerRef is cut from position 2 like Player/@uID, so the id
                                    ' matches datos_Jugadores_elvitra.
                                    Dim iJug As Integer = Mid(itemList3.Item(iii).SelectSingleNode("@PlayerRef").Value, 2)

                                    itemList4 = itemList3.Item(iii).ChildNodes
                                    For iiii As Int16 = 0 To itemList4.Count - 1
                                        Select Case itemList4.Item(iiii).Name
                                            Case "Stat"
                                                ' Four Stat types are read. mins_played is held in
                                                ' nI_Pases and ends up in numeroMin of all three
                                                ' rows. Each value goes through CType to Int16,
                                                ' which throws on non-numeric text, and nothing here
                                                ' catches it.
                                                Select Case itemList4.Item(iiii).SelectSingleNode("@Type").Value
                                                    Case "mins_played"
                                                        nI_Pases = CType(Trim(itemList4.Item(iiii).InnerText), Int16)
                                                    Case "total_scoring_att"
                                                        nI_Remates = CType(Trim(itemList4.Item(iiii).InnerText), Int16)
                                                    Case "fouls"
                                                        nI_Faltas = CType(Trim(itemList4.Item(iiii).InnerText), Int16)
                                                    Case "saves"
                                                        nI_Paradas = CType(Trim(itemList4.Item(iiii).InnerText), Int16)
                                                End Select
                                        End Select
                                    Next
                                    itemList4 = Nothing
                                    ' Each player gets three rows, idAccion 2 Remates, 3 Faltas
                                    ' and 4 Paradas, all stamped with the team, the player and
                                    ' iPar. A player with no Stat elements still gets three rows
                                    ' of zeros.
                                    lista_jugadores_F9.Add(New lista_datos_F9_Stat With {
                                       .idEquipo = iEqu, _
                                       .idJugador = iJug, _
                                       .idAccion = 2, _
                                       .nbAccion = "Remates", _
                                       .numero = Trim(nI_Remates), _
                                       .numeroMin = Trim(nI_Pases), _
                                       .idPartido = iPar})
                                    lista_jugadores_F9.Add(New lista_datos_F9_Stat With {
                                       .idEquipo = iEqu, _
                                       .idJugador = iJug, _
                                       .idAccion = 3, _
                                       .nbAccion = "Faltas", _
                                       .numero = Trim(nI_Faltas), _
                                       .numeroMin = Trim(nI_Pases), _
                                       .idPartido = iPar})
                                    lista_jugadores_F9.Add(New lista_datos_F9_Stat With {
                                       .idEquipo = iEqu, _
                                       .idJugador = iJug, _
                                       .idAccion = 4, _
                                       .nbAccion = "Paradas", _
                                       .numero = Trim(nI_Paradas), _
                                       .numeroMin = Trim(nI_Pases), _
                                       .idPartido = iPar})
                            End Select
                        Next
                End Select
            Next
            itemList2 = Nothing
        Next

        itemList1 = Nothing

        ' Goal team names: every goal whose idEquipo equals a slot's id gets that team's feed
        ' name. The extra default slot is visited as well.
        For i As Int16 = 0 To UBound(datos_Equipos_elvitra)
            Dim iEqu = datos_Equipos_elvitra(i).idEquipo
            Dim Lista = From reslist In lDatos_F9_Goles Where reslist.idEquipo = iEqu
            For Each L In Lista
                L.nbequipo = datos_Equipos_elvitra(i).nbEquipo
            Next
        Next
        ' Scorer names: the first player slot with the same id wins. Known is used when it is not
        ' blank; otherwise First and Last are joined by a space, so a blank Known with First A and
        ' Last B gives A B. Goals whose player id matches no slot keep nbJugador unset.
        For Each L In lDatos_F9_Goles
            For ii As Int16 = 0 To UBound(datos_Jugadores_elvitra)
                If L.idjugador = datos_Jugadores_elvitra(ii).idJugador Then
                    If Trim(datos_Jugadores_elvitra(ii).nbJugador) <> "" Then
                        sr = datos_Jugadores_elvitra(ii).nbJugador
                    Else
                        sr = datos_Jugadores_elvitra(ii).nbNombre & " " & datos_Jugadores_elvitra(ii).nbApellido
                    End If
                    L.nbJugador = sr
                    Exit For
                End If
            Next
        Next
        '=======================================================================

        '-----------------------------------------------------------------------
        '======================== JUGADORES ====================================
        '-----------------------------------------------------------------------
        For Each L In lista_jugadores_F9
            ' For stat rows, the name from the F15 ranking feed takes precedence.
            ' Identificar_Jugador_F15 returns an empty string when lista_Jugadores_F15 has no such
            ' player, and only then is the match feed's own player array searched. The loop covers
            ' every row in lista_jugadores_F9, including rows added by earlier calls.
            sr = Identificar_Jugador_F15(L.idjugador)
            If Trim(sr) <> "" Then
                L.nbJugador = sr
            Else
                For ii As Int16 = 0 To UBound(datos_Jugadores_elvitra)
                    If L.idjugador = datos_Jugadores_elvitra(ii).idJugador Then
                        If Trim(datos_Jugadores_elvitra(ii).nbJugador) <> "" Then
                            sr = datos_Jugadores_elvitra(ii).nbJugador
                        Else
                            sr = datos_Jugadores_elvitra(ii).nbNombre & " " & datos_Jugadores_elvitra(ii).nbApellido
                        End If
                        L.nbJugador = sr
                        Exit For
                    End If
                Next
            End If
            ' The first team slot with the same id supplies the stat row's nbEquipo.
            For ii As Int16 = 0 To UBound(datos_Equipos_elvitra)
                If L.idEquipo = datos_Equipos_elvitra(ii).idEquipo Then
                    If Trim(datos_Jugadores_elvitra(ii).nbJugador) <> "" Then
                        sr = datos_Jugadores_elvitra(ii).nbJugador
                    Else
                        sr = datos_Jugadores_elvitra(ii).nbNombre & " " & datos_Jugadores_elvitra(ii).nbApellido
                    End If
                    L.nbEquipo = datos_Equipos_elvitra(ii).nbEquipo
                    Exit For
                End If
            Next
        Next
        ' Goals are ordered by Minuto using its CompareTo. List.Sort is not stable, so goals with
        ' equal Minuto can come out in any order. Only the goal list is sorted; lista_jugadores_F9
        ' keeps document order.
        lDatos_F9_Goles.Sort(Function(x, y) x.Minuto.CompareTo(y.Minuto))

        Return lDatos_F9_Goles
    End Function

    ''' <summary>
    ''' Reads one match's F9 feed for charts. It returns one lista_datos_F9_Eq_Graf per TeamData,
    ''' with the team's totals and possession, and appends one lista_datos_F9_Jug_Graf per lined-up
    ''' player to the module-level lista_jugadores_F9_Gra without clearing it. iPar is stamped on
    ''' every row as idPartido.
    ''' </summary>
    Public Function Leer_Xml_F9_Gra_Par(iCom As Integer, iTem As Integer, iPar As Integer, sFicheroOmo As String) As List(Of lista_datos_F9_Eq_Graf)
        Dim itemList1 As XmlNodeList = Nothing ' equipos y jugadores
        Dim itemList2 As XmlNodeList = Nothing
        Dim itemList3 As XmlNodeList = Nothing
        Dim itemList4 As XmlNodeList = Nothing
        Dim itemList5 As XmlNodeList = Nothing
        Dim itemList6 As XmlNodeList = Nothing
        ' These counters are shared by the per-player rows and by the team row of each TeamData,
        ' so which values a row gets depends on when they are cleared below.
        Dim nPosesion As String = ""
        Dim nMinutos As Int16
        Dim nI_Pases As Int16
        Dim nP_Pases As Int16
        Dim nGoles As Int16
        Dim nI_Remates As Int16
        Dim nP_Remates As Int16
        Dim nI_Faltas As Int16
        Dim nI_Paradas As Int16
        Dim nI_Centros As Int16
        Dim nI_RemBlo As Int16
        Dim nI_RemPos As Int16
        Dim nI_RemOff As Int16
        Dim nI_BP As Int16
        Dim nI_BR As Int16
        Dim nI_PosPer As Int16
        Dim nI_FJ As Int16
        Dim nI_TC As Int16
        Dim nI_TG As Int16
        Dim sr As String

        Dim iJug As Integer = 0
        Dim iEqu As Integer
        Dim lDatos_F9_Eq_Graf As New List(Of lista_datos_F9_Eq_Graf)

        Dim objXMLDoc As New XmlDocument
        Try
            objXMLDoc.Load(sFicheroOmo)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO F1 DE CALENDARIO" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", vbCritical, "")
            Return Nothing
        End Try


        '=======================================================================
        itemList1 = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/Team")
        ' The team and player arrays are rebuilt as in Leer_Xml_F9: n teams give n + 1 slots, and
        ' there is room for 1000 players.
        ReDim datos_Equipos_elvitra(itemList1.Count)

        ReDim datos_Jugadores_elvitra(999)
        Dim iCurJug As Int16 = -1
        ' recorremos los equipos y los jugadores ----------------------------------------
        For i As Int16 = 0 To itemList1.Count - 1
            datos_Equipos_elvitra(i).idEquipo = Mid(itemList1.Item(i).SelectSingleNode("@uID").Value, 2)
            itemList2 = itemList1.Item(i).ChildNodes
            For ii As Int16 = 0 To itemList2.Count - 1
                Select Case itemList2.Item(ii).Name
                    Case "Name"
                        datos_Equipos_elvitra(i).nbEquipo = itemList2.Item(ii).InnerText
                    Case "Player"
                        iCurJug += 1
                        datos_Jugadores_elvitra(iCurJug).idJugador = Mid(itemList2.Item(ii).SelectSingleNode("@uID").Value, 2)
                        itemList3 = itemList2.Item(ii).ChildNodes
                        For iii As Int16 = 0 To itemList3.Count - 1
                            Select Case itemList3.Item(iii).Name
                                Case "PersonName"
                                    itemList4 = itemList3.Item(iii).ChildNodes
                                    For iiii As Int16 = 0 To itemList4.Count - 1
                                        Select Case itemList4.Item(iiii).Name
                                            Case "First"
                                                datos_Jugadores_elvitra(iCurJug).nbNombre = itemList4.Item(iiii).InnerText
                                            Case "Last"
                                                datos_Jugadores_elvitra(iCurJug).nbApellido = itemList4.Item(iiii).InnerText
                                            Case "Known"
                                                datos_Jugadores_elvitra(iCurJug).nbJugador = itemList4.Item(iiii).InnerText
                                        End Select
                                    Next
                            End Select
                        Next
                        itemList3 = Nothing
                End Select
            Next
            itemList2 = Nothing
        Next
        itemList1 = Nothing

        itemList2 = Nothing
        ' Each TeamData yields exactly one team row, added after all of its children have been
        ' read.
        itemList2 = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/MatchData/TeamData")
        For i As Int16 = 0 To itemList2.Count - 1
            iEqu = Mid(itemList2.Item(i).SelectSingleNode("@TeamRef").Value, 2)
            itemList3 = itemList2.Item(i).ChildNodes
            For ii As Int16 = 0 To itemList3.Count - 1
                Select Case itemList3.Item(ii).Name
                    Case "PlayerLineUp"
                        itemList4 = itemList3.Item(ii).ChildNodes
                        For iii As Int16 = 0 To itemList4.Count - 1
                            Select Case itemList4(iii).Name
                                Case "MatchPlayer"

                                    ' Every counter is cleared before each MatchPlayer, so a stat
                                    ' absent for this player reports 0 instead of the previous
                                    ' player's figure.
                                    nMinutos = 0
                                    nI_Remates = 0
                                    nI_Faltas = 0
                                    nI_Paradas = 0
                                    nP_Remates = 0
                                    nI_Centros = 0
                                    nGoles = 0
                                    nI_Pases = 0
                                    nP_Pases = 0
                                    nI_TC = 0
                                    nI_TG = 0
                                    nI_PosPer = 0
                                    nI_FJ = 0
                                    nI_BP = 0
                                    nI_BR = 0
                                    nI_RemBlo = 0
                                    nI_RemPos = 0
                                    nI_RemOff = 0
                                    nPosesion = ""
                                    ' PlayerRef minus its first character matches the ids stored
                                    ' from Player/@uID.
                                    iJug = Mid(itemList4.Item(iii).SelectSingleNode("@PlayerRef").Value, 2)
                                    itemList5 = itemList4.Item(iii).ChildNodes
                                    For iiii As Int16 = 0 To itemList5.Count - 1
                                        Select Case itemList5(iiii).Name
                                            Case "Stat"
                                                ' Player Stat elements are matched by their Type
                                                ' attribute, and types not listed are ignored. Each
                                                ' value goes through CType to Int16, which throws on
                                                ' non-numeric text.
                                                Select Case itemList5.Item(iiii).SelectSingleNode("@Type").Value
                                                    Case "mins_played"
                                                        nMinutos = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "total_scoring_att"
                                                        nI_Remates = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "fouls"
                                                        nI_Faltas = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "saves"
                                                        nI_Paradas = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "total_cross"
                                                        nI_Centros = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "was_fouled"
                                                        nI_FJ = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "total_offside"
                                                        nI_PosPer = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "total_pass"
                                                        nI_Pases = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "accurate_pass"
                                                        nP_Pases = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "ball_recovery"
                                                        nI_BR = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "poss_lost_all"
                                                        nI_BP = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "total_contest"
                                                        nI_TC = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "won_contest"
                                                        nI_TG = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "goals"
                                                        nGoles = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                    Case "ontarget_scoring_att"
                                                        nP_Remates = CType(Trim(itemList5.Item(iiii).InnerText), Int16)
                                                End Select
                                        End Select
                                    Next
                                    itemList5 = Nothing
                                    ' One row is added per lined-up player, with the counters
                                    ' turned into text by Trim and stamped with the team and iPar.
                                    lista_jugadores_F9_Gra.Add(New lista_datos_F9_Jug_Graf With {
                                       .idEquipo = iEqu, _
                                       .idJugador = iJug, _
                                       .numeroMin = Trim(nMinutos), _
                                       .iNroBP = Trim(nI_BP), _
                                       .iNroBR = Trim(nI_BR), _
                                       .iNroCentA = Trim(nI_Centros), _
                                       .iNroFalC = Trim(nI_Faltas), _
                                       .iNroFalR = Trim(nI_FJ), _
                                       .iNroFJ = Trim(nI_PosPer), _
                                       .iNroGoles = Trim(nGoles), _
                                       .iNroPases = Trim(nI_Pases), _
                                       .iNroPasesOK = Trim(nP_Pases), _
                                       .iNroRem = Trim(nI_Remates), _
                                       .iNroRemPor = Trim(nP_Remates), _
                                       .iNroRG = Trim(nI_TC), _
                                       .iNroRGOK = Trim(nI_TG), _
                                       .idPartido = iPar})

                            End Select
                        Next
                        ' Clearing after the whole lineup keeps the last player's figures out of
                        ' the team row. It also means team totals come only from team-level Stat
                        ' elements that follow PlayerLineUp within the TeamData. Counters are not
                        ' cleared at the start of a TeamData, so one without a PlayerLineUp starts
                        ' from the previous team's values.
                        nMinutos = 0
                        nI_Remates = 0
                        nI_Faltas = 0
                        nI_Paradas = 0
                        nP_Remates = 0
                        nI_Centros = 0
                        nGoles = 0
                        nI_Pases = 0
                        nP_Pases = 0
                        nI_TC = 0
                        nI_TG = 0
                        nI_PosPer = 0
                        nI_FJ = 0
                        nI_BP = 0
                        nI_BR = 0
                        nI_RemBlo = 0
                        nI_RemPos = 0
                        nI_RemOff = 0
                        nPosesion = ""
                    ' Team-level Stat elements reuse the same counters for the team's totals.
                    ' post_scoring_att, blocked_scoring_att, shot_off_target and
                    ' possession_percentage are read only at this level.
                    Case "Stat"
                        Select Case itemList3.Item(ii).SelectSingleNode("@Type").Value
                            Case "total_scoring_att"
                                nI_Remates = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "post_scoring_att"
                                nI_RemPos = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "ontarget_scoring_att"
                                nP_Remates = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "blocked_scoring_att"
                                nI_RemBlo = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "fk_foul_lost"
                                nI_Faltas = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "saves"
                                nI_Paradas = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "total_cross"
                                nI_Centros = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "was_fouled"
                                nI_FJ = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "total_offside"
                                nI_PosPer = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "total_pass"
                                nI_Pases = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "accurate_pass"
                                nP_Pases = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "ball_recovery"
                                nI_BR = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "poss_lost_all"
                                nI_BP = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "total_contest"
                                nI_TC = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "won_contest"
                                nI_TG = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "goals"
                                nGoles = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "shot_off_target"
                                nI_RemOff = CType(Trim(itemList3.Item(ii).InnerText), Int16)
                            Case "possession_percentage"
                                ' Possession stays text: it is trimmed and its decimal point
                                ' becomes a comma, so 54.3 becomes 54,3. Without a
                                ' possession_percentage element it stays empty.
                                nPosesion = Trim(itemList3.Item(ii).InnerText)
                                nPosesion = Replace(nPosesion, ".", ",")
                        End Select
                End Select
            Next
            ' The team row takes whatever the counters hold after the last child of this TeamData.
            lDatos_F9_Eq_Graf.Add(New lista_datos_F9_Eq_Graf With {
                           .idEquipo = iEqu, _
                           .iNroBP = Trim(nI_BP), _
                           .iNroBR = Trim(nI_BR), _
                           .iNroCentA = Trim(nI_Centros), _
                           .iNroFalC = Trim(nI_Faltas), _
                           .iNroFalR = Trim(nI_FJ), _
                           .iNroFJ = Trim(nI_PosPer), _
                           .iNroGoles = Trim(nGoles), _
                           .iNroPases = Trim(nI_Pases), _
                           .iNroPasesOK = Trim(nP_Pases), _
                           .iNroRemPor = Trim(nP_Remates), _
                           .iNroRem = Trim(nI_Remates), _
                           .iNroRG = Trim(nI_TC), _
                           .iNroPar = Trim(nI_Paradas), _
                           .iNroRGOK = Trim(nI_TG), _
                           .Posesion = Trim(nPosesion), _
                           .iNroRemBlo = Trim(nI_RemBlo), _
                           .iNroRemPost = Trim(nI_RemPos), _
                           .iNroRemOff = Trim(nI_RemOff), _
                           .idPartido = iPar})
            itemList3 = Nothing
        Next
        itemList2 = Nothing

        '=======================================================================
        '-----------------------------------------------------------------------
        '======================== JUGADORES ====================================
        '-----------------------------------------------------------------------
        For i As Int16 = 0 To UBound(datos_Equipos_elvitra)
            Dim iEqu2 = datos_Equipos_elvitra(i).idEquipo
            Dim Lista = From reslist In lDatos_F9_Eq_Graf Where reslist.idEquipo = iEqu2
            For Each L In Lista
                L.nbequipo = datos_Equipos_elvitra(i).nbEquipo
            Next
        Next
        ' Player names are set on every row in lista_jugadores_F9_Gra, including rows from earlier
        ' calls: Known when not blank, else First and Last joined by a space. Rows whose id is not
        ' in this match's player array keep their previous name. No F15 lookup is made here,
        ' unlike in Leer_Xml_F9.
        For Each L In lista_jugadores_F9_Gra
            For ii As Int16 = 0 To UBound(datos_Jugadores_elvitra)
                If L.idjugador = datos_Jugadores_elvitra(ii).idJugador Then
                    If Trim(datos_Jugadores_elvitra(ii).nbJugador) <> "" Then
                        sr = datos_Jugadores_elvitra(ii).nbJugador
                    Else
                        sr = datos_Jugadores_elvitra(ii).nbNombre & " " & datos_Jugadores_elvitra(ii).nbApellido
                    End If
                    L.nbJugador = sr
                    Exit For
                End If
            Next
        Next
        Return lDatos_F9_Eq_Graf
    End Function

#End Region

#Region "Leer_Xml_F15"

    ''' <summary>
    ''' Returns the nbJugador of the last entry in lista_Jugadores_F15 with this id, or an empty
    ''' string when none matches or the list is empty. Each call scans the whole list.
    ''' </summary>
    Public Function Identificar_Jugador_F15(iJug As Integer) As String
        Dim sNb As String = ""
        Dim liJug = From reslist In lista_Jugadores_F15 Where reslist.idJugador = iJug Select reslist
        For Each rr In liJug
            sNb = rr.nbJugador
        Next
        Return sNb
    End Function

    ''' <summary>
    ''' Reads a season ranking feed into lista_Equipos_F15, one entry per Team, and
    ''' lista_Jugadores_F15, one per Player, then gives each team a position by total saves. Both
    ''' lists are replaced on every call, not appended to.
    ''' </summary>
    Public Sub Leer_Xml_F15(iCom As Integer, iTem As Integer, sFicheroOmo As String)

        Dim lJ15 As New lista_datos_F15
        Dim lJ15jug As New lista_datos_F15
        Try
            ' Both lists are replaced before the file is opened, so after a failed load they are
            ' empty rather than holding the previous feed's data.
            lista_Equipos_F15 = New List(Of lista_datos_F15)
            lista_Jugadores_F15 = New List(Of lista_datos_F15)

            Dim objXMLDoc As New XmlDocument()

            Try
                objXMLDoc.Load(sFicheroOmo)
            Catch ex As Exception
                ' On a load failure, a message box is shown and the method exits with both lists
                ' empty.
                MsgBox("ERROR AL CARGAR EL FICHERO F15 DE RANKING" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", vbCritical, "")
                Exit Sub
            End Try


            Dim itemList As XmlNodeList = Nothing
            Dim listaHijosEquipos As XmlNodeList
            Dim listaHijosEquipos_Jug As XmlNodeList
            Dim sEqu As String
            itemList = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/Team")
            For ii As Int16 = 0 To itemList.Count - 1
                ' Team figures are cleared per team. iNroParadas has to start at 0 because it is
                ' summed from the team's players below.
                lJ15.nbEquipo = ""
                lJ15.iNroGoles = 0
                lJ15.iPtoGoles = 0
                lJ15.iNroRemates = 0
                lJ15.iPtoRemates = 0
                lJ15.iNroAsistencias = 0
                lJ15.iPtoAsistencias = 0
                lJ15.iNroParadas = 0
                lJ15.iPtoParadas = 0
                lJ15.idEquipo = Mid(itemList.Item(ii).SelectSingleNode("@uID").Value, 2)
                ' Buscar_Array_Alias_EquipoElvitra is asked for a name for this id; a blank answer
                ' falls back to the feed's Name text.
                sEqu = Buscar_Array_Alias_EquipoElvitra(lJ15.idEquipo, "")
                listaHijosEquipos = itemList.Item(ii).ChildNodes

                For iii As Int16 = 0 To listaHijosEquipos.Count - 1
                    Dim sel = listaHijosEquipos.Item(iii).Name
                    Select Case sel
                        Case "Name"
                            ' Name has to come before the team's Player elements, because each
                            ' player copies lJ15.nbEquipo when it is read; a player read earlier
                            ' gets the empty name set at the start of the team.
                            If Trim(sEqu) = "" Then
                                lJ15.nbEquipo = listaHijosEquipos.Item(iii).InnerText
                            Else
                                lJ15.nbEquipo = sEqu
                            End If
                        Case "Stat"
                            ' Team Stat types supply goals, shots and assists, with their ranking
                            ' positions, each through CType to Int16. Team saves are not taken
                            ' from any team Stat.
                            Select Case listaHijosEquipos.Item(iii).SelectSingleNode("@Type").Value
                                Case "total goals"
                                    lJ15.iNroGoles = CType(listaHijosEquipos.Item(iii).InnerText, Int16)
                                Case "total goals ranking"
                                    lJ15.iPtoGoles = CType(listaHijosEquipos.Item(iii).InnerText, Int16)
                                Case "total scoring att"
                                    lJ15.iNroRemates = CType(listaHijosEquipos.Item(iii).InnerText, Int16)
                                Case "total scoring att ranking"
                                    lJ15.iPtoRemates = CType(listaHijosEquipos.Item(iii).InnerText, Int16)
                                Case "total assists"
                                    lJ15.iNroAsistencias = CType(listaHijosEquipos.Item(iii).InnerText, Int16)
                                Case "total assists ranking"
                                    lJ15.iPtoAsistencias = CType(listaHijosEquipos.Item(iii).InnerText, Int16)
                            End Select
                        Case "Player"
                            ' Per-player figures are cleared to 0 before reading. nbJugador is not
                            ' cleared, so a Player without a Name child keeps the previous
                            ' player's name.
                            lJ15jug.idJugador = Mid(listaHijosEquipos.Item(iii).SelectSingleNode("@uID").Value, 2)
                            lJ15jug.nbEquipo = lJ15.nbEquipo
                            lJ15jug.idEquipo = lJ15.idEquipo
                            lJ15jug.iNroGoles = 0
                            lJ15jug.iPtoGoles = 0
                            lJ15jug.iNroRemates = 0
                            lJ15jug.iPtoRemates = 0
                            lJ15jug.iNroAsistencias = 0
                            lJ15jug.iPtoAsistencias = 0
                            lJ15jug.iNroParadas = 0
                            lJ15jug.iPtoParadas = 0
                            lJ15jug.iPtoGolesFalta = 0
                            lJ15jug.iNroGolesFalta = 0
                            lJ15jug.iPtoGolesPenalti = 0
                            lJ15jug.iNroGolesPenalti = 0
                            lJ15jug.iMinPlayed = 0
                            lJ15jug.iPromedioGoles = 0
                            lJ15jug.iNroPartidosJugados = 0
                            lJ15jug.iNroFaltas = 0
                            lJ15jug.iPtoFaltas = 0
                            listaHijosEquipos_Jug = listaHijosEquipos.Item(iii).ChildNodes
                            For iiii As Int16 = 0 To listaHijosEquipos_Jug.Count - 1
                                Select Case listaHijosEquipos_Jug.Item(iiii).Name
                                    Case "Name"
                                        lJ15jug.nbJugador = listaHijosEquipos_Jug.Item(iiii).InnerText
                                    Case "Stat"
                                        Select Case listaHijosEquipos_Jug.Item(iiii).SelectSingleNode("@Type").Value
                                            Case "total goals"
                                                ' Most player stats are assigned as raw text and
                                                ' rely on implicit conversion to the field's type.
                                                lJ15jug.iNroGoles = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total goals ranking"
                                                lJ15jug.iPtoGoles = CType(listaHijosEquipos_Jug.Item(iiii).InnerText, Int16)
                                            Case "total attempt"
                                                lJ15jug.iNroRemates = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total attempt ranking"
                                                lJ15jug.iPtoRemates = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total assists"
                                                lJ15jug.iNroAsistencias = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total assists ranking"
                                                lJ15jug.iPtoAsistencias = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total saves"
                                                lJ15jug.iNroParadas = listaHijosEquipos_Jug.Item(iiii).InnerText
                                                ' Each player's total saves is also added to the
                                                ' team's iNroParadas, so a team whose players have
                                                ' 40 and 3 saves gets 43.
                                                lJ15.iNroParadas += CType(listaHijosEquipos_Jug.Item(iiii).InnerText, Integer)
                                            Case "total saves ranking"
                                                lJ15jug.iPtoParadas = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total att pen goal"
                                                lJ15jug.iNroGolesPenalti = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total att pen goal ranking"
                                                lJ15jug.iPtoGolesPenalti = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total att freekick goal"
                                                lJ15jug.iNroGolesFalta = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total att freekick goal ranking"
                                                lJ15jug.iPtoGolesFalta = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total mins played"
                                                lJ15jug.iMinPlayed = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total games"
                                                lJ15jug.iNroPartidosJugados = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total fouls"
                                                lJ15jug.iNroFaltas = listaHijosEquipos_Jug.Item(iiii).InnerText
                                            Case "total fouls ranking"
                                                lJ15jug.iPtoFaltas = listaHijosEquipos_Jug.Item(iiii).InnerText
                                        End Select
                                End Select
                            Next
                            ' iPromedioGoles is minutes played per goal, by integer division: 1350
                            ' minutes and 6 goals give 225, and 1000 minutes and 3 goals give 333.
                            ' With no goals the division is skipped and the value stays 0.
                            If lJ15jug.iNroGoles <> 0 Then
                                lJ15jug.iPromedioGoles = lJ15jug.iMinPlayed \ lJ15jug.iNroGoles
                            End If
                            ' Each player row is added as soon as its element has been read, with
                            ' the team's id and name copied in.
                            lista_Jugadores_F15.Add(New lista_datos_F15 With {
                                           .idEquipo = lJ15jug.idEquipo, _
                                           .nbJugador = lJ15jug.nbJugador, _
                                           .nbEquipo = lJ15jug.nbEquipo, _
                                           .iNroGoles = lJ15jug.iNroGoles, _
                                           .iPtoGoles = lJ15jug.iPtoGoles, _
                                           .iNroRemates = lJ15jug.iNroRemates, _
                                           .iPtoRemates = lJ15jug.iPtoRemates, _
                                           .iNroAsistencias = lJ15jug.iNroAsistencias, _
                                           .iPtoAsistencias = lJ15jug.iPtoAsistencias, _
                                           .iNroParadas = lJ15jug.iNroParadas, _
                                           .iPtoParadas = lJ15jug.iPtoParadas, _
                                           .iNroGolesFalta = lJ15jug.iNroGolesFalta, _
                                           .iPtoGolesFalta = lJ15jug.iPtoGolesFalta, _
                                           .iNroGolesPenalti = lJ15jug.iNroGolesPenalti, _
                                           .iPtoGolesPenalti = lJ15jug.iPtoGolesPenalti, _
                                           .iNroPartidosJugados = lJ15jug.iNroPartidosJugados, _
                                           .iNroFaltas = lJ15jug.iNroFaltas, _
                                           .iPtoFaltas = lJ15jug.iPtoFaltas, _
                                           .idJugador = lJ15jug.idJugador, _
                                           .iPromedioGoles = lJ15jug.iPromedioGoles})
                    End Select
                Next
                ' The team row is added only after all its children, so iNroParadas already holds
                ' the full sum of its players' saves.
                lista_Equipos_F15.Add(New lista_datos_F15 With {
                                       .idEquipo = lJ15.idEquipo, _
                                       .nbEquipo = lJ15.nbEquipo, _
                                       .iNroGoles = lJ15.iNroGoles, _
                                       .iPtoGoles = lJ15.iPtoGoles, _
                                       .iNroRemates = lJ15.iNroRemates, _
                                       .iPtoRemates = lJ15.iPtoRemates, _
                                       .iNroAsistencias = lJ15.iNroAsistencias, _
                                       .iPtoAsistencias = lJ15.iPtoAsistencias, _
                                       .iNroParadas = lJ15.iNroParadas, _
                                       .iPtoParadas = lJ15.iPtoParadas})
                listaHijosEquipos = Nothing
            Next
            itemList = Nothing

            ' Dense ranking of teams by summed saves, highest first: equal totals share a
            ' position, and the next distinct total takes the next number with no gaps. Totals 50,
            ' 50, 42 and 30 give 1, 1, 2 and 3. nns starts at 0, so if the highest total is 0,
            ' every team gets position 0, which the ranking builders exclude.
            Dim lista = From reslist In lista_Equipos_F15 Order By reslist.iNroParadas Descending
            Dim iPos As Int16 = 0
            Dim nns As Int16 = 0
            For Each par In lista
                If (nns <> par.iNroParadas) Then
                    iPos += 1
                End If
                nns = par.iNroParadas
                par.iPtoParadas = iPos
            Next


        Catch ex As Exception
            ' Any other exception while parsing is reported with its full text. The lists keep the
            ' entries added before the failure, and the saves ranking is not applied.
            MsgBox("Error leyendo archivo F15, probablemnete no tiene datos. ERR: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds display rows from the F15 lists. iProtagonista 0 gives teams then players, 1 teams
    ''' only, 2 players only. iTipoRanking 0 combines goals, shots, assists and saves; 1 to 4 pick
    ''' one of them; 5 picks player fouls. Only entries ranked from 1 to iNro are kept, so iNro 3
    ''' keeps positions 1, 2 and 3 and drops 0.
    ''' </summary>
    Public Function Reorganizar_Lista_F15(list_Equ As List(Of lista_datos_F15), list_Jug As List(Of lista_datos_F15), iProtagonista As Int16, iTipoRanking As Int16, iNro As Int16) As List(Of lista_datos_ranking_F15)
        Dim lista_ranking_F15 As New List(Of lista_datos_ranking_F15)
        ' These are declared without a type, so they hold the chosen ordered query as Object and
        ' the loops over them are late-bound. If iTipoRanking matches no Case, the variable stays
        ' Nothing and the For Each over it throws; for teams that happens with 5.
        Dim Lnk_Rank_Equ = Nothing
        Dim Lnk_Rank_Jug = Nothing

        Select Case iProtagonista
            Case 0, 1

                ' Each query projects into an anonymous type carrying the action number and name,
                ' the names, the position as puesto and the total as TOT. The queries are
                ' deferred: they run against list_Equ only when the loop below enumerates them.
                Dim lista_Goles_Equ = From reslist In list_Equ Where reslist.iPtoGoles > 0 And reslist.iPtoGoles <= iNro _
                                             Select New With {.idAccion = 1, _
                                                              .nbAccion = "Goles", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = "", _
                                                              .puesto = reslist.iPtoGoles, _
                                                              .TOT = reslist.iNroGoles, _
                                                              .order = ("1" & Trim(CType(reslist.iPtoGoles, String)))}

                Dim lista_Remates_Equ = From reslist In list_Equ Where reslist.iPtoRemates > 0 And reslist.iPtoRemates <= iNro _
                                              Select New With {.idAccion = 2, _
                                                              .nbAccion = "Remates", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = "", _
                                                              .puesto = reslist.iPtoRemates, _
                                                              .TOT = reslist.iNroRemates, _
                                                              .order = ("2" & Trim(CType(reslist.iPtoRemates, String)))}
                Dim lista_Asistencias_Equ = From reslist In list_Equ Where reslist.iPtoAsistencias > 0 And reslist.iPtoAsistencias <= iNro _
                                              Select New With {.idAccion = 3, _
                                                              .nbAccion = "Asistencias", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = "", _
                                                              .puesto = reslist.iPtoAsistencias, _
                                                              .TOT = reslist.iNroAsistencias, _
                                                              .order = ("3" & Trim(CType(reslist.iPtoAsistencias, String)))}
                Dim lista_Paradas_Equ = From reslist In list_Equ Where reslist.iPtoParadas > 0 And reslist.iPtoParadas <= iNro _
                                              Select New With {.idAccion = 4, _
                                                              .nbAccion = "Paradas", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = "", _
                                                              .puesto = reslist.iPtoParadas, _
                                                              .TOT = reslist.iNroParadas, _
                                                              .order = ("4" & Trim(CType(reslist.iPtoParadas, String)))}
                Dim lista_Faltas_Equ = From reslist In list_Equ Where reslist.iPtoParadas > 0 And reslist.iPtoParadas <= iNro _
                                              Select New With {.idAccion = 4, _
                                                              .nbAccion = "Faltas", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = "", _
                                                              .puesto = reslist.iPtoFaltas, _
                                                              .TOT = reslist.iNroFaltas, _
                                                              .order = ("4" & Trim(CType(reslist.iPtoFaltas, String)))}

                Select Case iTipoRanking
                    Case 0
                        ' Union combines the four queries. VB anonymous types without Key fields
                        ' compare by reference, so no row is dropped as a duplicate.
                        Dim Listado_Jug = (lista_Goles_Equ.Union(lista_Remates_Equ)).Union(lista_Asistencias_Equ).Union(lista_Paradas_Equ)
                        ' Rows are sorted by action number, then by position: all goal rows first
                        ' from position 1 up, then shots, assists and saves. OrderBy is stable, so
                        ' rows sharing a position keep list order.
                        Lnk_Rank_Equ = Listado_Jug.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 1
                        Lnk_Rank_Equ = lista_Goles_Equ.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 2
                        Lnk_Rank_Equ = lista_Remates_Equ.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 3
                        Lnk_Rank_Equ = lista_Asistencias_Equ.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 4
                        Lnk_Rank_Equ = lista_Paradas_Equ.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                End Select
                ' Team rows are tagged idTipo 1, Equipo, and come before any player rows in the
                ' result.
                For Each L In Lnk_Rank_Equ
                    lista_ranking_F15.Add(New lista_datos_ranking_F15 With {
                               .idTipo = 1, _
                               .nbTipo = "Equipo", _
                               .idAccion = L.idAccion, _
                               .nbAccion = L.nbAccion, _
                               .puesto = L.puesto, _
                               .EQU = L.nbEquipo, _
                               .TOT = L.TOT})
                Next
        End Select

        Select Case iProtagonista
            Case 0, 2

                ' In addition to the team fields, the player queries carry the player name, games
                ' played as PRO_PJ, and idJugador.
                Dim lista_Goles_Jug = From reslist In list_Jug Where reslist.iPtoGoles > 0 And reslist.iPtoGoles <= iNro _
                                             Select New With {.idAccion = 1, _
                                                              .nbAccion = "Goles", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = reslist.nbJugador, _
                                                              .puesto = reslist.iPtoGoles, _
                                                              .TOT = reslist.iNroGoles, _
                                                              .PRO_PJ = reslist.iNroPartidosJugados, _
                                                              .order = ("1" & Trim(CType(reslist.iPtoGoles, String))), _
                                                              .idJugador = reslist.idJugador}

                Dim lista_Remates_Jug = From reslist In list_Jug Where reslist.iPtoRemates > 0 And reslist.iPtoRemates <= iNro _
                                              Select New With {.idAccion = 2, _
                                                              .nbAccion = "Remates", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = reslist.nbJugador, _
                                                              .puesto = reslist.iPtoRemates, _
                                                              .TOT = reslist.iNroRemates, _
                                                              .PRO_PJ = reslist.iNroPartidosJugados, _
                                                              .order = ("2" & Trim(CType(reslist.iPtoRemates, String))), _
                                                              .idJugador = reslist.idJugador}
                Dim lista_Asistencias_Jug = From reslist In list_Jug Where reslist.iPtoAsistencias > 0 And reslist.iPtoAsistencias <= iNro _
                                              Select New With {.idAccion = 3, _
                                                              .nbAccion = "Asistencias", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = reslist.nbJugador, _
                                                              .puesto = reslist.iPtoAsistencias, _
                                                              .TOT = reslist.iNroAsistencias, _
                                                              .PRO_PJ = reslist.iNroPartidosJugados, _
                                                              .order = ("3" & Trim(CType(reslist.iPtoAsistencias, String))), _
                                                              .idJugador = reslist.idJugador}
                Dim lista_Paradas_Jug = From reslist In list_Jug Where reslist.iPtoParadas > 0 And reslist.iPtoParadas <= iNro _
                                              Select New With {.idAccion = 4, _
                                                              .nbAccion = "Paradas", _
                                                              .nbEquipo = reslist.nbEquipo, _
                                                              .nbJugador = reslist.nbJugador, _
                                                              .puesto = reslist.iPtoParadas, _
                                                              .TOT = reslist.iNroParadas, _
                                                              .PRO_PJ = reslist.iNroPartidosJugados, _
                                                              .order = ("4" & Trim(CType(reslist.iPtoParadas, String))), _
                                                              .idJugador = reslist.idJugador}

                ' Player fouls use idAccion 5 and are reached only through iTipoRanking 5; they
                ' are not part of the combined list.
                Dim lista_Faltas_Jug = From reslist In list_Jug Where reslist.iPtoFaltas > 0 And reslist.iPtoFaltas <= iNro _
                  Select New With {.idAccion = 5, _
                                  .nbAccion = "Faltas", _
                                  .nbEquipo = reslist.nbEquipo, _
                                  .nbJugador = reslist.nbJugador, _
                                  .puesto = reslist.iPtoFaltas, _
                                  .TOT = reslist.iNroFaltas, _
                                  .PRO_PJ = reslist.iNroPartidosJugados, _
                                  .order = ("4" & Trim(CType(reslist.iPtoFaltas, String))), _
                                  .idJugador = reslist.idJugador}
                Select Case iTipoRanking
                    Case 0
                        ' The combined player list covers goals, shots, assists and saves, ordered
                        ' the same way as for teams.
                        Dim Listado_Jug = (lista_Goles_Jug.Union(lista_Remates_Jug)).Union(lista_Asistencias_Jug).Union(lista_Paradas_Jug)
                        Lnk_Rank_Jug = Listado_Jug.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 1
                        Lnk_Rank_Jug = lista_Goles_Jug.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 2
                        Lnk_Rank_Jug = lista_Remates_Jug.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 3
                        Lnk_Rank_Jug = lista_Asistencias_Jug.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 4
                        Lnk_Rank_Jug = lista_Paradas_Jug.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                    Case 5
                        Lnk_Rank_Jug = lista_Faltas_Jug.OrderBy(Function(reslist) reslist.idAccion).ThenBy(Function(reslist) reslist.puesto)
                End Select
                For Each L In Lnk_Rank_Jug
                    ' Player rows are tagged idTipo 2, Jugador, and also carry the player name and
                    ' id.
                    lista_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                           .idTipo = 2, _
                                           .nbTipo = "Jugador", _
                                           .idAccion = L.idAccion, _
                                           .nbAccion = L.nbAccion, _
                                           .puesto = L.puesto, _
                                           .EQU = L.nbEquipo, _
                                           .JUG = L.nbJugador, _
                                           .TOT = L.TOT, _
                                           .idJugador = L.idJugador})
                Next
        End Select
        ' The result is empty when no entry ranks from 1 to iNro.
        Return lista_ranking_F15
    End Function
#End Region

    ''' <summary>
    ''' Flattens the F15 lists without filtering or sorting: five rows per team (Goles, Remates,
    ''' Asistencias, Paradas, Faltas as idAccion 1 to 5), then five per player in the same order. 20
    ''' teams and 500 players give 100 + 2500 = 2600 rows. Position 0 rows are kept, unlike in
    ''' Reorganizar_Lista_F15.
    ''' </summary>
    Function WelrodorLio_Lista_Acciones_F15_Equipos_Jugadores() As List(Of lista_datos_ranking_F15)

        Dim lista_datos_ranking_F15 As New List(Of lista_datos_ranking_F15)
        For i As Int16 = 0 To lista_Equipos_F15.Count - 1
            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                   .idTipo = 1, _
                                   .nbTipo = "Equipo", _
                                   .idAccion = 1, _
                                   .nbAccion = "Goles", _
                                   .EQU = lista_Equipos_F15(i).nbEquipo, _
                                   .JUG = "", _
                                   .puesto = lista_Equipos_F15(i).iPtoGoles, _
                                   .TOT = lista_Equipos_F15(i).iNroGoles})

            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                               .idTipo = 1, _
                               .nbTipo = "Equipo", _
                               .idAccion = 2, _
                               .nbAccion = "Remates", _
                               .EQU = lista_Equipos_F15(i).nbEquipo, _
                               .JUG = "", _
                               .puesto = lista_Equipos_F15(i).iPtoRemates, _
                               .TOT = lista_Equipos_F15(i).iNroRemates})

            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                .idTipo = 1, _
                                .nbTipo = "Equipo", _
                                .idAccion = 3, _
                                .nbAccion = "Asistencias", _
                                .EQU = lista_Equipos_F15(i).nbEquipo, _
                                .JUG = "", _
                                .puesto = lista_Equipos_F15(i).iPtoAsistencias, _
                                .TOT = lista_Equipos_F15(i).iNroAsistencias})
            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                                           .idTipo = 1, _
                                                           .nbTipo = "Equipo", _
                                                           .idAccion = 4, _
                                                           .nbAccion = "Paradas", _
                                                           .EQU = lista_Equipos_F15(i).nbEquipo, _
                                                           .JUG = "", _
                                                           .puesto = lista_Equipos_F15(i).iPtoParadas, _
                                                           .TOT = lista_Equipos_F15(i).iNroParadas})
            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                             .idTipo = 1, _
                                             .nbTipo = "Equipo", _
                                             .idAccion = 5, _
                                             .nbAccion = "Faltas", _
                                             .EQU = lista_Equipos_F15(i).nbEquipo, _
                                             .JUG = "", _
                                             .puesto = lista_Equipos_F15(i).iPtoFaltas, _
                                             .TOT = lista_Equipos_F15(i).iNroFaltas})
        Next
        For i As Int16 = 0 To lista_Jugadores_F15.Count - 1
            ' The player goal row also carries penalty goals in PEN, iNroGolesFalta in ASI,
            ' minutes per goal in PRO and games played in PAR_PJ. The other player rows carry only
            ' games played beyond position and total.
            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                   .idTipo = 2, _
                                   .nbTipo = "Jugador", _
                                   .idAccion = 1, _
                                   .nbAccion = "Goles", _
                                   .EQU = lista_Jugadores_F15(i).nbEquipo, _
                                   .JUG = lista_Jugadores_F15(i).nbJugador, _
                                   .puesto = lista_Jugadores_F15(i).iPtoGoles, _
                                   .TOT = lista_Jugadores_F15(i).iNroGoles, _
                                   .PEN = lista_Jugadores_F15(i).iNroGolesPenalti, _
                                   .ASI = lista_Jugadores_F15(i).iNroGolesFalta, _
                                   .PRO = lista_Jugadores_F15(i).iPromedioGoles, _
                                   .PAR_PJ = lista_Jugadores_F15(i).iNroPartidosJugados})
            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                               .idTipo = 2, _
                               .nbTipo = "Jugador", _
                               .idAccion = 2, _
                               .nbAccion = "Remates", _
                               .EQU = lista_Jugadores_F15(i).nbEquipo, _
                               .JUG = lista_Jugadores_F15(i).nbJugador, _
                               .puesto = lista_Jugadores_F15(i).iPtoRemates, _
                               .TOT = lista_Jugadores_F15(i).iNroRemates, _
                               .PAR_PJ = lista_Jugadores_F15(i).iNroPartidosJugados})
            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                .idTipo = 2, _
                                .nbTipo = "Jugador", _
                                .idAccion = 3, _
                                .nbAccion = "Asistencias", _
                                .EQU = lista_Jugadores_F15(i).nbEquipo, _
                                .JUG = lista_Jugadores_F15(i).nbJugador, _
                                .puesto = lista_Jugadores_F15(i).iPtoAsistencias, _
                                .TOT = lista_Jugadores_F15(i).iNroAsistencias, _
                                .PAR_PJ = lista_Jugadores_F15(i).iNroPartidosJugados})
            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                                           .idTipo = 2, _
                                                           .nbTipo = "Jugador", _
                                                           .idAccion = 4, _
                                                           .nbAccion = "Paradas", _
                                                           .EQU = lista_Jugadores_F15(i).nbEquipo, _
                                                           .JUG = lista_Jugadores_F15(i).nbJugador, _
                                                           .puesto = lista_Jugadores_F15(i).iPtoParadas, _
                                                           .TOT = lista_Jugadores_F15(i).iNroParadas, _
                                                           .PAR_PJ = lista_Jugadores_F15(i).iNroPartidosJugados})
            lista_datos_ranking_F15.Add(New lista_datos_ranking_F15 With {
                                             .idTipo = 2, _
                                             .nbTipo = "Jugador", _
                                             .idAccion = 5, _
                                             .nbAccion = "Faltas", _
                                             .EQU = lista_Jugadores_F15(i).nbEquipo, _
                                             .JUG = lista_Jugadores_F15(i).nbJugador, _
                                             .puesto = lista_Jugadores_F15(i).iPtoFaltas, _
                                             .TOT = lista_Jugadores_F15(i).iNroFaltas, _
                                             .PAR_PJ = lista_Jugadores_F15(i).iNroPartidosJugados})

        Next

        Return lista_datos_ranking_F15
    End Function
    ''' <summary>
    ''' Esta funcion saca los goles, remates asistencias y faltas
    ''' </summary>
    Function WelrodorLio_Lista_Acciones_F15_Equipos_Jugadores_AS() As List(Of lista_datos_ranking_F15_AS)

        ' Four rows per team, then four per player: Goles 1, Remates 2, Faltas 3, Paradas 4. This
        ' numbering differs from WelrodorLio_Lista_Acciones_F15_Equipos_Jugadores, where 3 is
        ' Asistencias, so idAccion values from the two lists do not line up.
        Dim lista_datos_ranking_F15_AS As New List(Of lista_datos_ranking_F15_AS)
        For i As Int16 = 0 To lista_Equipos_F15.Count - 1
            lista_datos_ranking_F15_AS.Add(New lista_datos_ranking_F15_AS With {
                                   .idTipo = 1, _
                                   .nbTipo = "Equipo", _
                                   .idAccion = 1, _
                                   .nbAccion = "Goles", _
                                   .EQU = lista_Equipos_F15(i).nbEquipo, _
                                   .JUG = "", _
                                   .puesto = lista_Equipos_F15(i).iPtoGoles, _
                                   .TOT = lista_Equipos_F15(i).iNroGoles})
            lista_datos_ranking_F15_AS.Add(New lista_datos_ranking_F15_AS With {
                               .idTipo = 1, _
                               .nbTipo = "Equipo", _
                               .idAccion = 2, _
                               .nbAccion = "Remates", _
                               .EQU = lista_Equipos_F15(i).nbEquipo, _
                               .JUG = "", _
                               .puesto = lista_Equipos_F15(i).iPtoRemates, _
                               .TOT = lista_Equipos_F15(i).iNroRemates})
            lista_datos_ranking_F15_AS.Add(New lista_datos_ranking_F15_AS With {
                                .idTipo = 1, _
                                .nbTipo = "Equipo", _
                                .idAccion = 3, _
                                .nbAccion = "Faltas", _
                                .EQU = lista_Equipos_F15(i).nbEquipo, _
                                .JUG = "", _
                                .puesto = lista_Equipos_F15(i).iPtoFaltas, _
                                .TOT = lista_Equipos_F15(i).iNroFaltas})
            lista_datos_ranking_F15_AS.Add(New lista_datos_ranking_F15_AS With {
                                           .idTipo = 1, _
                                           .nbTipo = "Equipo", _
                                           .idAccion = 4, _
                                           .nbAccion = "Paradas", _
                                           .EQU = lista_Equipos_F15(i).nbEquipo, _
                                           .JUG = "", _
                                           .puesto = lista_Equipos_F15(i).iPtoParadas, _
                                           .TOT = lista_Equipos_F15(i).iNroParadas})
        Next
        For i As Int16 = 0 To lista_Jugadores_F15.Count - 1
            ' Only the player goal row carries PEN, FAL, PRO and idJugador; the other player rows
            ' have names, position and total only.
            lista_datos_ranking_F15_AS.Add(New lista_datos_ranking_F15_AS With {
                                   .idTipo = 2, _
                                   .nbTipo = "Jugador", _
                                   .idAccion = 1, _
                                   .nbAccion = "Goles", _
                                   .EQU = lista_Jugadores_F15(i).nbEquipo, _
                                   .JUG = lista_Jugadores_F15(i).nbJugador, _
                                   .puesto = lista_Jugadores_F15(i).iPtoGoles, _
                                   .TOT = lista_Jugadores_F15(i).iNroGoles, _
                                   .PEN = lista_Jugadores_F15(i).iNroGolesPenalti, _
                                   .FAL = lista_Jugadores_F15(i).iNroGolesFalta, _
                                   .PRO = lista_Jugadores_F15(i).iPromedioGoles, _
                                   .idJugador = lista_Jugadores_F15(i).idJugador})
            lista_datos_ranking_F15_AS.Add(New lista_datos_ranking_F15_AS With {
                                           .idTipo = 2, _
                                           .nbTipo = "Jugador", _
                                           .idAccion = 2, _
                                           .nbAccion = "Remates", _
                                           .EQU = lista_Jugadores_F15(i).nbEquipo, _
                                           .JUG = lista_Jugadores_F15(i).nbJugador, _
                                           .puesto = lista_Jugadores_F15(i).iPtoRemates, _
                                           .TOT = lista_Jugadores_F15(i).iNroRemates})
            lista_datos_ranking_F15_AS.Add(New lista_datos_ranking_F15_AS With {
                                            .idTipo = 2, _
                                            .nbTipo = "Jugador", _
                                            .idAccion = 3, _
                                            .nbAccion = "Faltas", _
                                            .EQU = lista_Jugadores_F15(i).nbEquipo, _
                                            .JUG = lista_Jugadores_F15(i).nbJugador, _
                                            .puesto = lista_Jugadores_F15(i).iPtoFaltas, _
                                            .TOT = lista_Jugadores_F15(i).iNroFaltas})
            lista_datos_ranking_F15_AS.Add(New lista_datos_ranking_F15_AS With {
                                           .idTipo = 2, _
                                           .nbTipo = "Jugador", _
                                           .idAccion = 4, _
                                           .nbAccion = "Paradas", _
                                           .EQU = lista_Jugadores_F15(i).nbEquipo, _
                                           .JUG = lista_Jugadores_F15(i).nbJugador, _
                                           .puesto = lista_Jugadores_F15(i).iPtoParadas, _
                                           .TOT = lista_Jugadores_F15(i).iNroParadas})

        Next

        Return lista_datos_ranking_F15_AS
    End Function

#Region "Federaciones"

    ''' <summary>
    ''' Downloads the F1 fixtures file through Modulos_Omo.OMO_Descargar_Fichero for the given
    ''' competition and season, then fills cbPar with the matches played on sFechaPar. The list
    ''' returned by Leer_Xml_F1_Partidos is discarded, so the combo box is the only output.
    ''' </summary>
    Public Sub CargarPartidos(cbPar As ComboBox, idCompeElvitra As Integer, idSeasonElvitra As Integer, sFechaPar As String)
        Dim sFicheroOmo As String = Modulos_Omo.OMO_Descargar_Fichero(Nothing, "F1", idCompeElvitra, idSeasonElvitra, 0, 0, False)
        ' Zero is passed as idAlias, so team names are chosen with alias 0.
        Leer_Xml_F1_Partidos(idCompeElvitra, idSeasonElvitra, sFicheroOmo, 0, sFechaPar, cbPar)
    End Sub
    ''' <summary>
    ''' A one-day version of the fixtures reader: only MatchData whose date equals sFechaPar is
    ''' parsed, each kept match is added to cbPar, and the list is returned. With no As clause the
    ''' return type is Object, and Nothing comes back when the file fails to load.
    ''' </summary>
    Public Function Leer_Xml_F1_Partidos(iCom As Integer, iTem As Integer, sFicheroOmo As String, idAlias As Integer, sFechaPar As String, cbPar As ComboBox)
        ' Custom DateTime format for the shifted kick-off: 24-hour time, with minutes but no
        ' seconds.
        Dim ser_reglas As String = "yyyy-MM-dd HH:mm"
        Dim lDatos_F1 As New List(Of lista_datos_F1)
        Dim strF1 As New lista_datos_F1
        Dim objXMLDoc As New XmlDocument()
        Try
            objXMLDoc.Load(sFicheroOmo)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO F1 DE CALENDARIO" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", vbCritical, "")
            Return Nothing
        End Try
        Dim itemList As XmlNodeList = Nothing
        Dim listaHijosEquipos As XmlNodeList
        Dim listaHijosPartido As XmlNodeList
        Dim sFechaPartido As String
        itemList = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/Team")


        ' The team array and aliases are rebuilt exactly as in Leer_Xml_F1, including the extra
        ' default slot.
        ReDim datos_Equipos_elvitra(itemList.Count)

        For ii As Int16 = 0 To itemList.Count - 1
            datos_Equipos_elvitra(ii).idEquipo = Mid(itemList.Item(ii).SelectSingleNode("@uID").Value, 2)

            listaHijosEquipos = itemList.Item(ii).ChildNodes
            For iii As Int16 = 0 To listaHijosEquipos.Count - 1
                Dim sel = listaHijosEquipos.Item(iii).Name
                Select Case sel
                    Case "Name"
                        Dim pais = ""
                        datos_Equipos_elvitra(ii).nbEquipo = Sacar_Alias_Equipo_con_idElvitra(datos_Equipos_elvitra(ii).idEquipo, listaHijosEquipos.Item(iii).InnerText, idAlias, idDeporteGarbeto, pais)
                        datos_Equipos_elvitra(ii).Pais = pais
                        Rellenar_Array_Alias_EquipoElvitra(datos_Equipos_elvitra(ii).idEquipo, listaHijosEquipos.Item(iii).InnerText, datos_Equipos_elvitra(ii).nbEquipo)
                End Select

            Next
            listaHijosEquipos = Nothing
        Next
        itemList = Nothing
        Dim itemListPar As XmlNodeList = Nothing
        itemListPar = objXMLDoc.SelectNodes("SoccerFeed/SoccerDocument/MatchData")
        For iii As Int16 = 0 To itemListPar.Count - 1
            ' aqui recorremos todos los partidos 
            strF1.idPartido = Mid(itemListPar.Item(iii).SelectSingleNode("@uID").Value, 2)
            ' The day test reads MatchInfo/Date directly, so a match without one throws. The first
            ' 10 characters with dashes removed give an 8-digit yyyyMMdd string, and the
            ' comparison is plain text, so sFechaPar has to use the same form with no separators.
            sFechaPartido = itemListPar.Item(iii).SelectSingleNode("MatchInfo/Date").InnerText
            sFechaPartido = Mid(sFechaPartido, 1, 10)
            sFechaPartido = Replace(sFechaPartido, "-", "")
            ' Matches on other days are skipped entirely and produce no row.
            If sFechaPartido = sFechaPar Then
                listaHijosPartido = itemListPar.Item(iii).ChildNodes
                For i As Int16 = 0 To listaHijosPartido.Count - 1
                    Dim sel = listaHijosPartido.Item(i).Name
                    Select Case sel
                        Case "MatchInfo"
                            strF1.iFas = 0
                            strF1.iJor = 0
                            strF1.RESL = "-"
                            strF1.RESV = "-"
                            strF1.GRUPO = ""
                            For iii2 = 0 To listaHijosPartido.Item(i).Attributes.Count - 1
                                Select Case listaHijosPartido.Item(i).Attributes.Item(iii2).Name
                                    Case "RoundNumber"
                                        strF1.iFas = CType(listaHijosPartido.Item(i).Attributes(iii2).Value, Int16)
                                    Case "MatchDay"
                                        strF1.iJor = CType(listaHijosPartido.Item(i).Attributes(iii2).Value, Int16)
                                    Case "Period"
                                        strF1.ESTADO = listaHijosPartido.Item(i).Attributes(iii2).Value
                                    Case "GroupName"
                                        strF1.GRUPO = listaHijosPartido.Item(i).Attributes(iii2).Value
                                End Select
                            Next
                            Dim listaHijosPartido2 As XmlNodeList
                            listaHijosPartido2 = listaHijosPartido.Item(i).ChildNodes
                            For ii As Int16 = 0 To listaHijosPartido2.Count - 1
                                Dim sel2 As String = listaHijosPartido2.Item(ii).Name
                                Select Case sel2
                                    Case "Date"
                                        strF1.FECHA = listaHijosPartido2.Item(ii).InnerText
                                End Select
                            Next
                            listaHijosEquipos = Nothing
                        Case "TeamData"
                            Select Case UCase(listaHijosPartido.Item(i).SelectSingleNode("@Side").Value)
                                Case "HOME"
                                    strF1.idLoc = Mid(listaHijosPartido.Item(i).SelectSingleNode("@TeamRef").Value, 2)
                                    For iii2 = 0 To listaHijosPartido.Item(i).Attributes.Count - 1
                                        Select Case listaHijosPartido.Item(i).Attributes.Item(iii2).Name
                                            Case "Score"
                                                strF1.RESL = listaHijosPartido.Item(i).Attributes(iii2).Value
                                        End Select
                                    Next
                                Case "AWAY"
                                    strF1.idVis = Mid(listaHijosPartido.Item(i).SelectSingleNode("@TeamRef").Value, 2)
                                    For iii2 = 0 To listaHijosPartido.Item(i).Attributes.Count - 1
                                        Select Case listaHijosPartido.Item(i).Attributes.Item(iii2).Name
                                            Case "Score"
                                                strF1.RESV = listaHijosPartido.Item(i).Attributes(iii2).Value
                                        End Select
                                    Next
                            End Select
                    End Select

                Next
                Try
                    ' Convert.ToDateTime parses with the current culture; if it fails, FECHA keeps
                    ' the raw feed text. Otherwise the time is moved one hour forward, rolling
                    ' over the day when needed, and rewritten as yyyy-MM-dd HH:mm.
                    Dim fd As Date = Convert.ToDateTime(strF1.FECHA)
                    fd = fd.AddHours(1)

                    strF1.FECHA = fd.ToString(ser_reglas)

                Catch ex As Exception

                End Try

                ' Unlike in Leer_Xml_F1, no DIAMES is set on these rows.
                lDatos_F1.Add(New lista_datos_F1 With {
                              .iFas = strF1.iFas, _
                              .iJor = strF1.iJor, _
                              .idPartido = strF1.idPartido, _
                              .idLoc = strF1.idLoc, _
                              .idVis = strF1.idVis, _
                              .EQUL = strF1.EQUL, _
                              .EQUV = strF1.EQUV, _
                              .RESL = strF1.RESL, _
                              .RESV = strF1.RESV, _
                              .FECHA = strF1.FECHA, _
                              .ESTADO = strF1.ESTADO, _
                              .GRUPO = strF1.GRUPO})
            End If

        Next
        itemListPar = Nothing
        objXMLDoc = Nothing
        ' The same home and away name join as in Leer_Xml_F1, so EQUL and EQUV carry the alias
        ' names.
        For Each iTeams In datos_Equipos_elvitra
            Dim iEqu As Integer = iTeams.idEquipo
            Dim Listpar As Object = From reslist As lista_datos_F1 In lDatos_F1 Where reslist.idLoc = iEqu Select reslist
            For Each L In Listpar
                L.EQUL = iTeams.nbEquipo
            Next
            Listpar = From reslist As lista_datos_F1 In lDatos_F1 Where reslist.idVis = iEqu Select reslist
            For Each L In Listpar
                L.EQUV = iTeams.nbEquipo
            Next
        Next
        For Each L In lDatos_F1
            Dim sr As String = L.EQUL & " - " & L.EQUV
            ' Items are added to whatever cbPar already holds. Each shows "home - away" and is
            ' built with idPartido.
            cbPar.Items.Add(New addListaIntChar(sr, L.idPartido, ""))
        Next
        Return lDatos_F1
    End Function
#End Region
End Module
