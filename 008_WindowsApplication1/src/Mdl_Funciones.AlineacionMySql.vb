' Builds a per-match Access database from an Elvitra XML match feed. The match is first looked up
' in the MySQL Calendario table to get its phase, round, team and internal match codes, and these
' codes name the .Mdb file created from a template. The feed is then read in fixed passes:
' attendance, both teams' sides and scores, period and total time, the squad of each Team node,
' and then for each TeamData node the lineup, goals, substitutions, bookings and missed penalties,
' all written through helper routines into the open database. Results pass between steps through
' module-level state (the selected match codes, strEquipos, strEstado and the XmlElvitra,
' XmlEvents, XmlJug and XmlData node lists), so the passes depend on this order. After a player
' check, the derived data (positions, playing time, statistics, zone occupation and the film
' tables) is computed and the database is closed.
Partial Module Mdl_Funciones


    ''' <summary>
    ''' lCodC is the competition code used in the folder and file names, and lidParElvitra is the
    ''' feed's match id. Every failure branch sets the result to False before leaving, and most of
    ''' them also show a message box.
    ''' </summary>
    Public Function CargarAlineacionElvitraTradicionalMySql(ByVal szFileXmlElvitra As String, ByVal lCodC As Integer, ByVal lidParElvitra As Integer) As Boolean
        Dim dlgMsg As MsgBoxResult
        Dim a As DaoBase
        Dim Bdb As DAO.Database
        Dim result As Boolean
        Dim siCodLV As Short, iCodDem As Short
        Dim iCodDorsal As Short
        Dim lNumJug As Integer
        Dim lNumArb As Integer
        Dim sinumjug As Short, iwRecorreEquipos As Short, iwRecorreJug As Short
        Dim Rst As ADODB.Recordset
        Dim stgSql As String
        Dim stgPosi As String = "", stgTime As String


        ' The result is set to True at the start, so the success path can fall through to Salir
        ' without assigning it again.
        CargarAlineacionElvitraTradicionalMySql = True

        ' This is the per-competition folder; for example, lCodC = 12 gives
        ' ...\Drasara\Partidos\00012. It is created if missing so the match database can be
        ' written into it.
        sNbBaseParSel = DiscoBase & "\Drasara\Partidos\" & Format(lCodC, "00000")
        If Not My.Computer.FileSystem.DirectoryExists(sNbBaseParSel) Then
            My.Computer.FileSystem.CreateDirectory(sNbBaseParSel)
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Voy a tener que sacar los datos generales del partido, fase y jornada: los saco de MySql
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        stgSql = "SELECT CodFase, Jornada, idLoc, idVis, idCal FROM Calendario "
        ' The feed's match id is matched against idCalElvitra. If no row matches, the phase, round
        ' and team codes needed for the file name are unknown, so the load stops.
        stgSql = stgSql & " WHERE idCalElvitra = " & Trim(lidParElvitra)

        Rst = New ADODB.Recordset
        ' The query runs on the module-level bdMySQL connection. Only the first returned row is
        ' read, so duplicate idCalElvitra values resolve to whichever row comes first.
        Rst.Open(stgSql, bdMySQL)
        If Not Rst.EOF Then
            ' These values go into module-level variables rather than locals, so they outlive this
            ' call. lIdParSel is the internal match id passed to RellenarDatosGeneralesMySql
            ' below.
            iCodFSel = Rst.Fields("CodFase").Value
            iJorSel = Rst.Fields("Jornada").Value
            lCodLSel = Rst.Fields("idLoc").Value
            lCodVSel = Rst.Fields("idVis").Value
            lIdParSel = Rst.Fields("idCal").Value
        Else
            MsgBox("Este partido no eta casado!!!!", vbOKOnly + vbCritical, "")
            Rst.Close()
            CargarAlineacionElvitraTradicionalMySql = False
            GoTo Salir
        End If
        Rst.Close()

        ' Example: competition 12, phase 3, round 7, home 45 and away 108 give
        ' 00012_03_07_0045_0108.Mdb. Codes wider than their format are written in full, not
        ' truncated.
        sNbBaseParSel = sNbBaseParSel & "\" & Format(lCodC, "00000") & "_" & Format(iCodFSel, "00") & "_" & Format(iJorSel, "00") & "_"
        sNbBaseParSel = sNbBaseParSel & Format(lCodLSel, "0000") & "_" & Format(lCodVSel, "0000") & ".Mdb"

        If My.Computer.FileSystem.FileExists(sNbBaseParSel) Then
            Try
                ' If showing the dialog throws, dlgMsg stays at its default of 0, which is not
                ' vbNo, so the code goes on to delete the existing file.
                dlgMsg = MsgBox("La base de este partido ya existe. ¿Quieres borrarla y que se genere de nuevo? ", MsgBoxStyle.Question + vbYesNo, "Atención")
            Catch ex As Exception
                MsgBox(ex.Message.ToString, vbOKOnly + vbCritical, "")
            End Try

            ' Answering No keeps the existing database and returns False. Only StringError is set,
            ' and no message box is shown.
            If dlgMsg = vbNo Then
                StringError = "La base de este partido ya existe y se ha elegido la opción de no borrar, no se carga la ficha"

                CargarAlineacionElvitraTradicionalMySql = False
                GoTo Salir
            Else
                Try
                    My.Computer.FileSystem.DeleteFile(sNbBaseParSel)
                    ' This finds the last backslash, reusing the team counter variable. The text
                    ' after it, the bare file name, is the key removed from the competition's list
                    ' of match databases by the next call.
                    iwRecorreEquipos = InStrRev(sNbBaseParSel, "\")
                    If iwRecorreEquipos <> 0 Then
                        stgPosi = Mid(sNbBaseParSel, iwRecorreEquipos + 1)
                    Else
                        stgPosi = sNbBaseParSel
                    End If

                    ' Y damos de baja la base en la Lista de bases partidos 
                    DarDeBajaPartidoEnLaBasePartidos(DiscoBase & "\Drasara\BasesDatos\Partidos" & Format(lCodC, "00000"), stgPosi)

                Catch ex As Exception
                    ' This Catch also covers a failure of the deregistration call, which sits
                    ' inside the same Try as the delete.
                    StringError = "No se ha podido borrar el archivo: " & sNbBaseParSel & ", No se actualizara la ficha"
                    CargarAlineacionElvitraTradicionalMySql = False
                    MsgBox("No se ha podido borrar el archivo: " & sNbBaseParSel & ", No se actualizara la ficha", vbOKOnly + vbCritical, "Atención")
                    GoTo Salir
                End Try
            End If

        End If


        ' The database is created from the BaseModeloPartidoIntegracion_V6 template and opened
        ' through DaoBase. From here on, every early exit closes Bdb before leaving.
        CrearBaseSegunModelo(DiscoBase & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", sNbBaseParSel)
        a = New DaoBase
        Bdb = a.OpenDatabase(sNbBaseParSel)

        RellenarDatosGeneralesMySql(Bdb, lCodC, lIdParSel)

        Try
            XmlElvitra = New System.Xml.XmlDocument()
            ' With no resolver set, external DTDs or entities referenced by the feed are not
            ' fetched.
            XmlElvitra.XmlResolver = Nothing
            XmlElvitra.Load(szFileXmlElvitra)
        Catch ex As Exception
            ' Damos de baja el partido de la tabla ListaPartidosProcesados. Lo habiamos metido al empezar a procesar.
            DarDeBajaPartidoEnLaBasePartidos(DiscoBase & "\Drasara\BasesDatos\Partidos" & Format(lCodC, "00000"), stgPosi)

            ' The message shown to the user passes the path through UrlSinClave, while the log
            ' line below records the path unchanged.
            StringError = "CargarAlineacionElvitraTradicionalMySql: No se ha podido cargar el archivo: " & UrlSinClave(szFileXmlElvitra) & " Err:" & ex.ToString
            CargarAlineacionElvitraTradicionalMySql = False

            WriteLog("CargarAlineacionElvitraTradicionalMySql: No se ha podido cargar el archivo: " & szFileXmlElvitra & " Err:" & ex.ToString, 1)
            CargarAlineacionElvitraTradicionalMySql = False
            MsgBox(StringError, vbCritical + vbOKOnly, "Atención")
            a.CloseDatabase(Bdb)
            a = Nothing

            GoTo Salir

        End Try
        XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument")
        sinumjug = XmlEvents.Count
        ' Cogemos los datos generales y los metemos en la ficha de partidos en SegundosTiempos
        ' Numero espectadores 
        Try
            XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/MatchData/MatchInfo/Attendance")
            ' A missing Attendance node makes Item(0) return Nothing, so the access throws. Both a
            ' missing value and a non-numeric value therefore end up stored as 0.
            stgTime = XmlEvents.Item(0).InnerText
        Catch ex As Exception
            stgTime = 0
        End Try
        If Not IsNumeric(stgTime) Then
            stgTime = 0
        End If
        ActualizarTabla(Bdb, "DatosGenerales", "NumeroEspectadores", stgTime, "CodCompeticion = " & Trim(lCodC))
        ActualizarTabla(Bdb, "DatosGenerales", "VersionPrograma", "Versión CRR (Elvitra)", "CodCompeticion = " & Trim(lCodC))

        ' Ahora vemos los equipos participantes y sus goles y los metemos en la BD
        XmlEvents = Nothing
        XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/MatchData/TeamData")
        sinumjug = XmlEvents.Count

        iwRecorreEquipos = 0
        ' Only the first two TeamData nodes are read. The Side attribute, not document order,
        ' picks the slot: "Home" in any letter case goes to strEquipos(0) with code 1, and any
        ' other value goes to strEquipos(1) with code 2.
        Do While iwRecorreEquipos <= 1
            stgTime = Trim(XmlEvents(iwRecorreEquipos).SelectSingleNode("@Side").Value)

            If UCase(stgTime) = "HOME" Then
                siCodLV = 1
            Else
                siCodLV = 2
            End If

            stgTime = Trim(XmlEvents(iwRecorreEquipos).SelectSingleNode("@TeamRef").Value)

            ' The first character of TeamRef is dropped before conversion; for example, "t186"
            ' gives feed team id 186.
            strEquipos(siCodLV - 1).nidOp = CInt(Mid(stgTime, 2)) 'Cogemos el IdTeam de elvitra

            Dim stgNomEq As String = ""
            ' GetCodigoEquipoGs maps the feed id to the internal team code. It is also handed
            ' stgNomEq, whose value becomes the team name stored just below.
            strEquipos(siCodLV - 1).nidGs = GetCodigoEquipoGs(strEquipos(siCodLV - 1).nidOp, stgNomEq)

            strEquipos(siCodLV - 1).sNom = stgNomEq

            strEquipos(siCodLV - 1).iCodLV = siCodLV

            Try
                ' A missing or non-numeric Score falls back to 0, and the same fallback applies to
                ' ShootOutScore.
                strEquipos(siCodLV - 1).Goles = CShort(Trim(XmlEvents(iwRecorreEquipos).SelectSingleNode("@Score").Value))
            Catch ex As Exception
                strEquipos(siCodLV - 1).Goles = 0
            End Try

            Try
                strEquipos(siCodLV - 1).GolesPenaltis = CShort(Trim(XmlEvents(iwRecorreEquipos).SelectSingleNode("@ShootOutScore").Value))
            Catch ex As Exception
                strEquipos(siCodLV - 1).GolesPenaltis = 0
            End Try

            iwRecorreEquipos = iwRecorreEquipos + 1
        Loop


        ' No creo que sea necesario el estado where fase es 23
        XmlEvents = Nothing
        XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/MatchData/MatchInfo")
        sinumjug = XmlEvents.Count

        If sinumjug <> 0 Then
            strEstado.Period = Trim(XmlEvents(0).SelectSingleNode("@Period").Value)
        End If


        ' Total Tiempo 
        XmlEvents = Nothing
        XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/MatchData/Stat")
        sinumjug = XmlEvents.Count
        If sinumjug <> 0 Then
            stgTime = XmlEvents(0).InnerText
            Try
                ' The total time comes from the first Stat node under MatchData and falls back to
                ' 95 if its text is not a valid Short. GetTiempoPartido then takes that value,
                ' together with Min and Seg, and returns the value stored in Parte.
                strEstado.Time = CShort(stgTime)
            Catch ex As Exception
                strEstado.Time = 95
            End Try
            ' Rellenamos el tiempo de juego mejor
            strEstado.Parte = GetTiempoPartido(strEstado.Time, strEstado.Min, strEstado.Seg)
        End If

        ' This writes the state gathered so far. When the feed has no Stat node, strEstado.Time
        ' and Parte keep whatever values the module held before this call.
        ActualizarEstado(Bdb)

        XmlEvents = Nothing
        XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/Team")
        sinumjug = XmlEvents.Count

        ' Cogemos los jugadores de cada equipo
        iwRecorreEquipos = 0
        Do While iwRecorreEquipos <= 1
            ' Team nodes are matched to sides by comparing their uID number with the home id taken
            ' from TeamData, so their order in the feed does not matter. Any id other than the
            ' home id counts as away.
            stgTime = Trim(XmlEvents(iwRecorreEquipos).SelectSingleNode("@uID").Value)
            ' Nos cepillamos la letra de delante con el 2 del Mid
            lNumJug = CLng(Mid(stgTime, 2))
            If lNumJug = strEquipos(0).nidOp Then
                siCodLV = 1
            Else
                siCodLV = 2
            End If

            ' Ahora consultamos con cada jugador
            XmlJug = XmlEvents(iwRecorreEquipos).SelectNodes("Player")
            ' Every squad player is added here, with a position code from GetCodDemarcacion. Shirt
            ' numbers and status come in the later lineup pass, which finds players by the same
            ' feed id.
            sinumjug = XmlJug.Count
            iwRecorreJug = 0
            Do While iwRecorreJug <= sinumjug - 1
                stgTime = Trim(XmlJug(iwRecorreJug).SelectSingleNode("@uID").Value)
                stgPosi = Trim(XmlJug(iwRecorreJug).SelectSingleNode("@Position").Value)
                iCodDem = GetCodDemarcacion(stgPosi)

                lNumJug = CLng(Mid(stgTime, 2))

                ' Miramos el nombre 
                Try
                    XmlData = XmlJug(iwRecorreJug).SelectNodes("PersonName/First")
                    ' The name is built as First + " " + Last, and a missing part is skipped. Only
                    ' First gives "First", only Last gives " Last", and neither leaves "", which
                    ' stops the load.
                    stgTime = Trim(XmlData(0).InnerText)
                Catch ex As Exception
                    stgTime = ""
                End Try
                XmlData = Nothing
                Try
                    XmlData = XmlJug(iwRecorreJug).SelectNodes("PersonName/Last")
                    stgTime = stgTime & " " & Trim(XmlData(0).InnerText)
                Catch ex As Exception
                    stgTime = stgTime
                End Try
                XmlData = Nothing

                If stgTime = "" Then
                    WriteLog("Jugador sin nombre, idElvitra: " & Trim(CStr(lNumJug)), 1)

                    ' This path leaves by Exit Function instead of Salir. The database is closed
                    ' first, and the .Mdb created above is left on disk.
                    MsgBox("ERROR: jugador sin nombre (First, Last), idElvitra = " & Trim(CStr(lNumJug)) & ". No se puede continuar con este partido. Corrigelo y vuelve a cargar el partido")
                    CargarAlineacionElvitraTradicionalMySql = False
                    a.CloseDatabase(Bdb)
                    a = Nothing
                    Exit Function
                End If
                ' lNumJug, the feed id without its leading letter, is also the id the lineup pass
                ' passes to ActualizarJugador.
                AnadirJugadorAlineacion(Bdb, lNumJug, stgTime, siCodLV, iCodDem)

                iwRecorreJug = iwRecorreJug + 1
            Loop
            XmlJug = Nothing

            iwRecorreEquipos = iwRecorreEquipos + 1
        Loop


        ' Cogemos la alineación 
        XmlEvents = Nothing
        XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/MatchData/TeamData")
        sinumjug = XmlEvents.Count

        iwRecorreEquipos = 0
        ' This is a second pass over the same two TeamData nodes with the same Home rule, so
        ' siCodLV here matches the first pass.
        Do While iwRecorreEquipos <= 1
            stgTime = Trim(XmlEvents(iwRecorreEquipos).SelectSingleNode("@Side").Value)
            If UCase(stgTime) = "HOME" Then
                siCodLV = 1
            Else
                siCodLV = 2
            End If

            ' Ahora consultamos con cada jugador
            XmlJug = XmlEvents(iwRecorreEquipos).SelectNodes("PlayerLineUp/MatchPlayer")
            sinumjug = XmlJug.Count
            iwRecorreJug = 0
            Do While iwRecorreJug <= sinumjug - 1
                stgTime = Trim(XmlJug(iwRecorreJug).SelectSingleNode("@PlayerRef").Value)
                lNumJug = CInt(Mid(stgTime, 2))

                Try
                    ' A missing or empty ShirtNumber becomes -1 before the CShort conversion, so
                    ' such players get shirt number -1.
                    stgTime = Trim(XmlJug(iwRecorreJug).SelectSingleNode("@ShirtNumber").Value)
                Catch ex As Exception
                    stgTime = "-1"
                End Try

                If stgTime = "" Then
                    stgTime = "-1"
                End If

                iCodDorsal = CShort(stgTime)

                stgTime = Trim(XmlJug(iwRecorreJug).SelectSingleNode("@Status").Value)

                ActualizarJugador(Bdb, lNumJug, iCodDorsal, stgTime)
                iwRecorreJug = iwRecorreJug + 1
            Loop
            XmlJug = Nothing
            ' These two calls run once per team, after all of that team's lineup rows are written
            ' and before its goals, substitutions and bookings.
            AsignarDorsalElvitraNoPuso(Bdb)
            ' Ahora actualizamos en la tabla de equipos 
            ActualizarDatosGeneralesDeFicha(Bdb)

            ' Los goles
            XmlJug = XmlEvents(iwRecorreEquipos).SelectNodes("Goal")
            sinumjug = XmlJug.Count

            iwRecorreJug = 0
            Do While iwRecorreJug <= sinumjug - 1
                ' The goal, substitution, booking and missed-penalty loops pass only the position
                ' in the list and the side code. XmlJug is not a local, and at each of these calls
                ' it holds the current team's node list for that event type.
                ActualizarGolTradicional(Bdb, iwRecorreJug, siCodLV)
                iwRecorreJug = iwRecorreJug + 1
            Loop
            XmlJug = Nothing
            ' Los cambios 
            XmlJug = XmlEvents(iwRecorreEquipos).SelectNodes("Substitution")
            sinumjug = XmlJug.Count

            iwRecorreJug = 0
            Do While iwRecorreJug <= sinumjug - 1
                ActualizarCambioTradicional(Bdb, iwRecorreJug, siCodLV)
                iwRecorreJug = iwRecorreJug + 1
            Loop

            ' This runs only after all of the team's substitutions have been recorded, once per
            ' team.
            ActualizarCambiosAlineacionTradicional(Bdb)

            XmlJug = Nothing
            ' Las tarjetas
            XmlJug = XmlEvents(iwRecorreEquipos).SelectNodes("Booking")
            sinumjug = XmlJug.Count

            iwRecorreJug = 0
            Do While iwRecorreJug <= sinumjug - 1
                ActualizarTarjetaTradicional(Bdb, iwRecorreJug, siCodLV)
                iwRecorreJug = iwRecorreJug + 1
            Loop

            ' Likewise, this runs after all of the team's bookings have been recorded.
            ActualizarTarjetasAlineacionTradicional(Bdb)

            XmlJug = Nothing
            ' El numero de penaltis fallados 
            XmlJug = XmlEvents(iwRecorreEquipos).SelectNodes("MissedPenalty")
            sinumjug = XmlJug.Count

            iwRecorreJug = 0
            Do While iwRecorreJug <= sinumjug - 1
                ' Unlike the other event calls, this one receives no database handle.
                ContarPenaltisFallados(iwRecorreJug, siCodLV)
                iwRecorreJug = iwRecorreJug + 1
            Loop

            XmlJug = Nothing

            iwRecorreEquipos = iwRecorreEquipos + 1
        Loop

        XmlEvents = Nothing
        ' The check runs after both teams are fully processed. On False, the database is closed
        ' and the function returns False, with the file left on disk.
        result = ChechIfJugadoresNoNegativos(Bdb)
        If result = False Then
            CargarAlineacionElvitraTradicionalMySql = False
            a.CloseDatabase(Bdb)
            a = Nothing
            GoTo Salir
        End If

        ' Se ponen las posiciones de sistema y el tiempo inicial
        PonerPosicionesSistemaYTiempoInicial(Bdb)
        ' Incluimos los equipos en la base 
        IncluirEquipos(Bdb)
        ' Cogemos el árbitro 
        If bArbitroIncluido = False Then
            XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/MatchData/MatchOfficial")
            sinumjug = XmlEvents.Count
            If sinumjug <> 0 Then
                stgTime = Trim(XmlEvents(0).SelectSingleNode("@uID").Value)
                lNumArb = CInt(Mid(stgTime, 2))

                XmlJug = XmlEvents(0).SelectNodes("OfficialName/First")
                stgTime = Trim(XmlJug(0).InnerText)
                XmlJug = XmlEvents(0).SelectNodes("OfficialName/Last")
                stgTime = stgTime & " " & Trim(XmlJug(0).InnerText)
                XmlJug = Nothing
            End If

            XmlEvents = Nothing
        End If

        ' Total Tiempo 
        XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/MatchData/MatchInfo")
        sinumjug = XmlEvents.Count
        If sinumjug <> 0 Then
            ' Period is read again from the first MatchInfo node. ActualizarTiempoDeJuego then
            ' receives the Time taken earlier from the Stat node, or the fallback of 95.
            stgTime = Trim(XmlEvents(0).SelectSingleNode("@Period").Value)
            strEstado.Period = stgTime
        End If
        XmlEvents = Nothing

        ActualizarTiempoDeJuego(Bdb, strEstado.Time)

        ' Goalkeepers are attached to goals before CalcularEstadisticas runs. That call also comes
        ' after the playing time is distributed by ActualizarTiempoDeJuego.
        PonerPorteroEnGoles(Bdb)
        ' Al final de hacer todo, y despues de repartir el tiempo de juego
        ' en los partidos acortados por eventos, llamamos a la rutina de CalcularEstadisticas
        CalcularEstadisticas(Bdb)

        ' Calculamos el porcentaje de ocupación de las zonas del campo
        CalcularPorcetageOcupacion(Bdb)

        ' Rellenamos la tabla de para las peliculas, con las alineaciones 
        RellenarAlineacionPEL(Bdb)
        ' The film tables are filled with lineups and teams before OrdenarPelicula sorts them. The
        ' database is then closed on the success path.
        RellenarEquiposPEL(Bdb)

        ' Ordenamos la pelicula de la forma que sea 
        OrdenarPelicula(Bdb)

        a.CloseDatabase(Bdb)
        a = Nothing

' Every failure branch from the MySQL lookup onward reaches this label with the result already
' False, except the missing-name case, which leaves by Exit Function.
Salir:

    End Function

End Module
