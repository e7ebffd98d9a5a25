''' <summary>
''' Database helpers for national-team football data, built on ADODB recordsets that are opened on
''' the shared bdMySQL connection or on a connection passed in, read or edited, and then closed.
''' Player rows are picked with idTipoProtagonista = 6, national teams with idTipoEquipo = 2 and
''' Division = 1, and friendlies with idCompeUnico = 21. Lookups return sentinel values (-1, 0, "",
''' "ZZZ", or "-" placeholders) when nothing matches, and some also fill ByRef outputs. The loaders
''' fill combo and list boxes with ELista items whose extra data is a "#"-separated string.
''' IntroducirEnCalendario copies one match from a separate per-match database into Calendario,
''' using GetIdPAR, GetColEquipos and GetPaisEquipo. The repair routines recount friendly matches
''' per season from Palmares_Jugadores_Partidos and write the counts into NPJ in Palmares_Jugadores.
''' </summary>
Module Mdl_PartidosSeleccion
    ''' <summary>
    ''' Returns idCompe and fills idCompeElvitra and idSeasonElvitra for the given unique competition and
    ''' season. All three are -1 when no row matches. With several matches, only the first row is
    ''' used.
    ''' </summary>
    Function GetIdCompeUsandoUnico(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompeUnico As Integer, ByVal idTemp As Short, Optional ByRef idCompeElvitra As Integer = 0, Optional ByRef idSeasonElvitra As Integer = 0) As Integer
        Dim reg As ADODB.Recordset
        Dim sSql As String

        ' Trim on the integer arguments turns them into text for the SQL string. idTipoCompe is
        ' selected but never read.
        sSql = "SELECT idCompe, idTipoCompe, idCompeElvitra, idSeasonElvitra FROM Competiciones WHERE idCompeUnico = " & Trim(lidCompeUnico) & " AND Temporada = " & Trim(idTemp)
        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySqlTmp)

        ' Only the current (first) row is read, and the three values are set together, so callers
        ' can test any one of them for -1.
        If reg.EOF = False Then
            idSeasonElvitra = reg.Fields("idSeasonElvitra").Value
            idCompeElvitra = reg.Fields("idCompeElvitra").Value
            GetIdCompeUsandoUnico = reg.Fields("idCompe").Value
        Else
            idSeasonElvitra = -1
            idCompeElvitra = -1
            GetIdCompeUsandoUnico = -1
        End If
        reg.Close()
        reg = Nothing
    End Function
    ''' <summary>
    ''' Looks up a team's country code on the global bdMySQL connection and returns it trimmed. An
    ''' unknown idEquipo gives "ZZZ" rather than an empty string, and IntroducirEnCalendario stores
    ''' that value directly into PaisLoc and PaisVis.
    ''' </summary>
    Function GetPaisEquipo(ByVal idEquipo As Integer) As String
        Dim reg As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT Pais FROM Equipos WHERE idEquipo = " & Trim(idEquipo)
        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)

        If reg.EOF = False Then
            GetPaisEquipo = Trim(reg.Fields("Pais").Value)
        Else
            GetPaisEquipo = "ZZZ"
        End If
        reg.Close()
        reg = Nothing
    End Function

    ''' <summary>
    ''' Finds the player's national team by joining Jugadores to Equipos on country and keeping only
    ''' first-division type-2 teams. Returns "nbJugador (ncJugador)" and fills the ByRef country,
    ''' team ids and position from the first matching row.
    ''' </summary>
    Function BuscarDatosJugador(ByVal idJugador As Integer, ByRef sPais As String, ByRef idEquipo As Integer, ByRef idEquipoElvitra As Integer, ByRef iDemarcacion As Short) As String
        Dim sSql As String
        Dim regJug As ADODB.Recordset

        sSql = "SELECT nbJugador, ncJugador, idDemarcacion, Jugadores.Pais, Equipos.idEquipo, Equipos.Pais, Equipos.idEquipoElvitra FROM Jugadores, Equipos WHERE idJugador = " & Trim(idJugador)
        sSql = sSql & " AND Equipos.idTipoEquipo= 2 AND Equipos.Pais = Jugadores.Pais"
        sSql = sSql & " AND Equipos.Division = 1"
        regJug = New ADODB.Recordset
        regJug.Open(sSql, bdMySQL)

        If regJug.EOF = False Then
            ' Jugadores.Pais and Equipos.Pais are both selected under the name "Pais", but the
            ' WHERE clause makes them equal, so either value is the same country.
            sPais = Trim(regJug.Fields("Pais").Value)
            idEquipo = regJug.Fields("idEquipo").Value
            idEquipoElvitra = regJug.Fields("idEquipoElvitra").Value
            iDemarcacion = regJug.Fields("idDemarcacion").Value
            BuscarDatosJugador = Trim(regJug.Fields("nbjugador").Value) & " (" & Trim(regJug.Fields("ncJugador").Value) & ")"
        Else
            BuscarDatosJugador = ""
            sPais = ""
            idEquipo = -1
            idEquipoElvitra = -1
            iDemarcacion = 0
        End If

        regJug.Close()
        regJug = Nothing
    End Function
    Function GetIdSeasonElvitra(ByVal idCompe As Integer) As Integer
        Dim sSql As String
        Dim regComp As ADODB.Recordset

        sSql = "SELECT idSeasonElvitra FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        ' The default is set before the query, so -1 stays as the result when idCompe has no
        ' Competiciones row.
        GetIdSeasonElvitra = -1
        regComp = New ADODB.Recordset
        regComp.Open(sSql, bdMySQL)
        If regComp.EOF = False Then
            GetIdSeasonElvitra = regComp.Fields("idSeasonElvitra").Value
        End If
        regComp.Close()
        regComp = Nothing

    End Function


    ''' <summary>
    ''' True when at least one player-match row matches all four keys. The season argument is
    ''' compared with idTemporada, the season column of the match table.
    ''' </summary>
    Function CheckIfExistePartidoJugador(ByVal idCompUnico As Integer, ByVal idTemp As Integer, ByVal idPartido As Integer, ByVal idJugador As Integer) As Boolean

        CheckIfExistePartidoJugador = False

        Dim sSql As String = "SELECT idPartido FROM Palmares_Jugadores_Partidos WHERE idTipoProtagonista = 6"
        sSql = sSql & " AND idCompeUnico = " & Trim(idCompUnico)
        sSql = sSql & " AND idTemporada = " & Trim(idTemp)
        sSql = sSql & " AND idPartido = " & Trim(idPartido)
        sSql = sSql & " AND idProtagonista = " & Trim(idJugador)

        Dim regPal As New ADODB.Recordset
        regPal.Open(sSql, bdMySQL)
        If regPal.EOF = False Then
            CheckIfExistePartidoJugador = True
        End If
        regPal.Close()
        regPal = Nothing
    End Function

    ''' <summary>
    ''' sEst is placed in the SQL as a column name and read back by that name, so it must be a
    ''' column of Palmares_Jugadores. The function sums that column over the player's rows that have
    ''' NPJ &gt; 0. It returns -1 when the query finds no rows, or when a counted row holds -1 in
    ''' that column. Example: values 3 and 5 give 8, while 3 and -1 give -1.
    ''' </summary>
    Function GetSumEstadisticaJugador(ByVal idJugador As Integer, ByVal sEst As String) As Integer
        Dim reg As ADODB.Recordset
        Dim sSql As String
        Dim sCad As String

        GetSumEstadisticaJugador = 0

        sSql = "SELECT Palmares_Jugadores." & sEst & ", Palmares_Jugadores.idEquipo, Palmares_Jugadores.idCompeUnico, Palmares_Jugadores.Year, "
        sSql = sSql & " CompeticionesUID.idCompeUnico "
        sSql = sSql & " FROM Palmares_Jugadores, CompeticionesUID"
        sSql = sSql & " WHERE idTipoProtagonista = 6 And idProtagonista = " & Trim(idJugador)
        sSql = sSql & " AND NPJ > 0"
        sSql = sSql & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idCompeUnico "
        sSql = sSql & " AND idTipoEquipo = " & Trim(2)

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)
        If reg.EOF = False Then
            Do While reg.EOF = False
                ' Each row's team is checked again through a separate GetTipoEquipo query, and
                ' rows whose team is not type 2 add nothing to the sum.
                If GetTipoEquipo(bdMySQL, reg.Fields("idEquipo").Value) = 2 Then
                    If reg.Fields(sEst).Value = -1 Then
                        sCad = Trim(reg.Fields("idCompeUnico").Value) & " - " & Trim(reg.Fields("Year").Value)
                        GetSumEstadisticaJugador = -1
                        ' A -1 in any counted row ends the loop at once, and the jump target still
                        ' closes the recordset. sCad holds the competition and year of that row
                        ' but is not returned.
                        GoTo Salir
                    Else
                        GetSumEstadisticaJugador = GetSumEstadisticaJugador + reg.Fields(sEst).Value
                    End If
                End If
                reg.MoveNext()
            Loop
        Else
            GetSumEstadisticaJugador = -1
        End If
Salir:

        reg.Close()
        reg = Nothing
    End Function
    ''' <summary>
    ''' Returns the team's idTipoEquipo, or 0 when the team is not found. Trim turns the value into
    ''' text, which VB then converts back to Short for the return.
    ''' </summary>
    Function GetTipoEquipo(ByVal bdMySqlTmp As ADODB.Connection, ByVal idEquipo As Integer) As Short
        Dim reg As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT idTipoEquipo FROM Equipos WHERE idEquipo = " & Trim(idEquipo)
        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySqlTmp)
        GetTipoEquipo = 0
        If reg.EOF = False Then
            GetTipoEquipo = Trim(reg.Fields("idTipoEquipo").Value)
        End If
        reg.Close()
        reg = Nothing
    End Function

    ''' <summary>
    ''' Describes one of the player's national-team matches. iOrden 0 sorts by Fecha ascending and
    ''' takes the first match. 1 sorts descending and takes the latest match. Any other value also
    ''' sorts descending and then skips one row, so it gives the second most recent match.
    ''' </summary>
    Function GetDatosPartidoSeleccion(ByVal idJugador As Integer, ByVal iOrden As Short) As String
        Dim reg As ADODB.Recordset
        Dim sSql As String
        Dim sCad As String

        sSql = "SELECT Palmares_Jugadores_Partidos.*, CompeticionesUID.*, Equipos.NbEquipo FROM Palmares_Jugadores_Partidos, CompeticionesUID, Equipos"
        sSql = sSql & " WHERE idTipoProtagonista = 6"
        sSql = sSql & " AND idProtagonista = " & Trim(idJugador)
        sSql = sSql & " AND Palmares_Jugadores_Partidos.idCompeUnico = CompeticionesUID.idCompeUnico"
        sSql = sSql & " AND Palmares_Jugadores_Partidos.idEquipoContrario = Equipos.idEquipo"
        If iOrden = 0 Then
            sSql = sSql & " ORDER BY Fecha"
        Else
            sSql = sSql & " ORDER BY Fecha DESC"
        End If

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)

        If reg.EOF = False Then
            If iOrden <= 1 Then
                ' The result has the form "Fecha#NGF -
                ' NGC(NGPF-NGPC)#opponent#competition#season". The penalty part is added only when
                ' either penalty count is nonzero. For example, a 2-1 win with no penalties gives
                ' "...#2 - 1#...".
                sCad = Trim(reg.Fields("Fecha").Value) & "#" & Trim(reg.Fields("NGF").Value) & " - " & Trim(reg.Fields("NGC").Value)
                If reg.Fields("NGPF").Value <> 0 Or reg.Fields("NGPC").Value <> 0 Then
                    sCad = sCad & "(" & Trim(reg.Fields("NGPF").Value) & "-" & Trim(reg.Fields("NGPC").Value) & ")"
                End If
                sCad = sCad & "#" & Trim(reg.Fields("nbEquipo").Value)
                sCad = sCad & "#" & Trim(reg.Fields("nbCompe").Value)
                sCad = sCad & "#" & Trim(reg.Fields("idTemporada").Value)

                GetDatosPartidoSeleccion = sCad
            Else
                reg.MoveNext()
                If reg.EOF = False Then
                    sCad = Trim(reg.Fields("Fecha").Value) & "#" & Trim(reg.Fields("NGF").Value) & " - " & Trim(reg.Fields("NGC").Value)
                    If reg.Fields("NGPF").Value <> 0 Or reg.Fields("NGPC").Value <> 0 Then
                        sCad = sCad & "(" & Trim(reg.Fields("NGPF").Value) & "-" & Trim(reg.Fields("NGPC").Value) & ")"
                    End If
                    sCad = sCad & "#" & Trim(reg.Fields("nbEquipo").Value)
                    sCad = sCad & "#" & Trim(reg.Fields("nbCompe").Value)
                    sCad = sCad & "#" & Trim(reg.Fields("idTemporada").Value)

                    GetDatosPartidoSeleccion = sCad
                Else
                    ' The placeholder keeps the same five "#"-separated fields as a real result,
                    ' so callers can split either result the same way.
                    GetDatosPartidoSeleccion = "-" & "#" & "-" & "#" & "-" & "#" & "-" & "#" & "-"
                End If
            End If
        Else
            ' A player with no matches gets the same five-field placeholder.
            GetDatosPartidoSeleccion = "-" & "#" & "-" & "#" & "-" & "#" & "-" & "#" & "-"
        End If
        reg.Close()
        reg = Nothing
    End Function

    ''' <summary>
    ''' Each item carries the display name, idEquipo as value and idEquipoElvitra as text. The filter
    ''' matches the one BuscarDatosJugador uses to pick a player's team, plus idDeporte = 1.
    ''' </summary>
    Sub CargarSelecciones(ByVal CbC As ComboBox)
        Dim sSql As String
        Dim regSel As ADODB.Recordset

        sSql = "SELECT nbEquipo, idEquipo, idEquipoElvitra FROM Equipos WHERE idDeporte = 1 AND idTipoEquipo = " & Trim(2)
        sSql = sSql & " AND Division = 1 ORDER BY nbEquipo"

        regSel = New ADODB.Recordset
        regSel.Open(sSql, bdMySQL)
        ' The list is cleared first so repeated calls do not duplicate items, and teams arrive
        ' sorted by name.
        CbC.Items.Clear()

        Do While regSel.EOF = False
            CbC.Items.Add(New ELista(Trim(regSel.Fields("nbEquipo").Value), regSel.Fields("idEquipo").Value, Trim(regSel.Fields("idEquipoElvitra").Value)))
            regSel.MoveNext()
        Loop
        regSel.Close()
        regSel = Nothing
    End Sub

    ''' <summary>
    ''' Fixed choices whose values 1 and 2 follow the same local/visitor coding that GetColEquipos
    ''' uses for iCodLV.
    ''' </summary>
    Sub CargarLocalVisitante(ByVal CbC As ComboBox)

        CbC.Items.Clear()
        CbC.Items.Add(New ELista("Local", 1, ""))
        CbC.Items.Add(New ELista("Visitante", 2, ""))

    End Sub

    ''' <summary>
    ''' Adds one Calendario row on bdComp from the match database named by szBasePartido. The base
    ''' name is the text after the last backslash, upper-cased and with ".MDB" removed, so
    ''' "C:\x\Partido12.mdb" becomes "PARTIDO12". That name is opened through ADOconnection on
    ''' DiscoBase.
    ''' </summary>
    Sub IntroducirEnCalendario(ByVal bdComp As ADODB.Connection, ByVal szBasePartido As String)
        Dim sSql As String
        Dim regCal As ADODB.Recordset
        Dim regPar As ADODB.Recordset
        Dim bdPar As ADODB.Connection
        Dim nBase As String
        Dim xpos As Short
        Dim ADOcon As ADOconnection

        xpos = InStrRev(szBasePartido, "\")
        If xpos <> 0 Then
            nBase = Mid(szBasePartido, xpos + 1)
        Else
            nBase = szBasePartido
        End If
        nBase = Replace(UCase(nBase), ".MDB", "")

        ADOcon = New ADOconnection
        bdPar = ADOcon.OpenDatabase(DiscoBase, "\Drasara\BasesDatos\", nBase, 5)

        sSql = "SELECT * FROM DatosGenerales"
        regPar = New ADODB.Recordset
        ' Only the first DatosGenerales row is read, so the match database must hold at least one
        ' row.
        regPar.Open(sSql, bdPar, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        sSql = "SELECT * FROM Calendario"
        regCal = New ADODB.Recordset
        regCal.Open(sSql, bdComp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' The new row stays pending until regCal.Update. Every Calendario column the code touches
        ' is given a value here, and many of them get fixed blanks or zeros.
        regCal.AddNew()
        ' The new IdCal is one more than the highest IdCal currently in Calendario, as GetIdPAR
        ' computes it.
        regCal.Fields("IdCal").Value = GetIdPAR(bdComp)
        regCal.Fields("Jornada").Value = regPar.Fields("Jornada").Value
        regCal.Fields("Fase").Value = ""
        ' Null Grupo and CodFase values become "" and 0, so the new row never holds null in those
        ' columns.
        If IsDBNull(regPar.Fields("Grupo").Value) = False Then
            regCal.Fields("Grupo").Value = Trim(regPar.Fields("Grupo").Value)
        Else
            regCal.Fields("Grupo").Value = ""
        End If
        regCal.Fields("Eliminatoria").Value = ""
        If IsDBNull(regPar.Fields("CodFase").Value) = True Then
            regCal.Fields("CodFase").Value = 0
        Else
            regCal.Fields("CodFase").Value = regPar.Fields("CodFase").Value
        End If
        regCal.Fields("JornadaFase").Value = regPar.Fields("JornadaFase").Value
        ' JornadaEli gets the trimmed text of JornadaFase, the same source value as JornadaFase.
        regCal.Fields("JornadaEli").Value = Trim(regPar.Fields("JornadaFase").Value)
        regCal.Fields("CodigoLocal").Value = regPar.Fields("CodLocal").Value
        regCal.Fields("CodigoVisitante").Value = regPar.Fields("CodVisitante").Value
        regCal.Fields("Local").Value = Trim(regPar.Fields("EquipoLocal").Value)
        regCal.Fields("Visitante").Value = Trim(regPar.Fields("EquipoVisitante").Value)
        ' Slashes are removed from the date text, so "12/05/2021" is stored as "12052021".
        regCal.Fields("Fecha").Value = Replace(Trim(regPar.Fields("Fecha").Value), "/", "")
        regCal.Fields("Hora").Value = ""
        ' Goal counts come from the match database's Equipos rows named 'Local' and 'Visitante'. A
        ' missing row is stored as -1.
        regCal.Fields("GolesLocal").Value = GetColEquipos(bdPar, 1, "NumGolesAFavor")
        regCal.Fields("GolesVisitante").Value = GetColEquipos(bdPar, 2, "NumGolesAFavor")
        regCal.Fields("Estado").Value = regPar.Fields("CodEstadoPartido").Value
        regCal.Fields("Nid_Estadio").Value = regPar.Fields("CodEstadio").Value
        regCal.Fields("Estadio").Value = Trim(regPar.Fields("Estadio").Value)
        regCal.Fields("Nid_Arbitro").Value = regPar.Fields("IDArbitro").Value
        regCal.Fields("Arbitro").Value = Trim(regPar.Fields("Arbitro").Value)
        regCal.Fields("Quiniela").Value = 0
        regCal.Fields("JornadaQuiniela").Value = 0
        regCal.Fields("CasillaQuiniela").Value = 0
        regCal.Fields("OrdenXmlCrr").Value = 0
        regCal.Fields("PenaltisLoc").Value = GetColEquipos(bdPar, 1, "NumGolesLanzaPenaltys")
        regCal.Fields("PenaltisVis").Value = GetColEquipos(bdPar, 2, "NumGolesLanzaPenaltys")
        regCal.Fields("PuestoFinal").Value = 0
        regCal.Fields("Nid_Arbitro1").Value = 0
        regCal.Fields("Arbitro1").Value = " "
        regCal.Fields("Nid_Arbitro2").Value = 0
        regCal.Fields("Arbitro2").Value = " "
        regCal.Fields("Nid_Arbitro3").Value = 0
        regCal.Fields("Arbitro3").Value = " "
        ' Country codes are looked up on bdMySQL, not on bdComp, and unknown teams are stored as
        ' "ZZZ".
        regCal.Fields("PaisLoc").Value = GetPaisEquipo(regPar.Fields("CodLocal").Value)
        regCal.Fields("PaisVis").Value = GetPaisEquipo(regPar.Fields("CodVisitante").Value)

        regCal.Fields("GSFicha").Value = 0
        regCal.Fields("Abandono").Value = 0
        regCal.Fields("Agencia").Value = 0
        regCal.Fields("Carrusel").Value = 0
        regCal.Fields("Clasificacion").Value = 0
        regCal.Fields("Clf").Value = " "
        regCal.Fields("ClfGral").Value = 0
        regCal.Fields("CodTV").Value = 0
        regCal.Fields("DesUTC").Value = ""
        regCal.Fields("Enviado").Value = 0
        regCal.Fields("FechaUTC").Value = ""
        regCal.Fields("GsDirecto").Value = 0
        regCal.Fields("idDeporte").Value = 1
        regCal.Fields("Orden").Value = 0
        ' xpos is reused as the loop counter to zero the columns ResL1 to ResL9 and ResV1 to
        ' ResV9.
        For xpos = 1 To 9
            regCal.Fields("ResL" & Trim(xpos)).Value = 0
            regCal.Fields("ResV" & Trim(xpos)).Value = 0
        Next
        regCal.Fields("Resultados").Value = 0
        regCal.Fields("UsrAlta").Value = ""
        regCal.Fields("UsrModif").Value = ""
        regCal.Fields("UsrAltaResul").Value = ""
        regCal.Fields("UsrModifResul").Value = ""

        regCal.Update()
        regPar.Update()
        regCal.Close()
        regCal = Nothing
        regPar.Close()
        regPar = Nothing
        ' Only the per-match connection opened here is closed. bdComp belongs to the caller and
        ' stays open.
        bdPar.Close()
        bdPar = Nothing
    End Sub
    ''' <summary>
    ''' Reads IdCal in descending order, so the first row holds the largest value, and returns it
    ''' plus one. For example, a maximum of 57 gives 58. An empty table or a null top value gives 1.
    ''' </summary>
    Function GetIdPAR(ByVal bdComp As ADODB.Connection) As Integer
        Dim regMax As ADODB.Recordset
        Dim sSql As String

        regMax = New ADODB.Recordset
        sSql = "SELECT IdCal  FROM Calendario ORDER BY IdCal DESC"
        regMax.Open(sSql, bdComp)

        If regMax.EOF = False Then
            If IsDBNull(regMax.Fields("IdCal").Value) = False Then
                GetIdPAR = regMax.Fields("IdCal").Value + 1
            Else
                GetIdPAR = 1
            End If
        Else
            GetIdPAR = 1
        End If

        regMax.Close()
        regMax = Nothing

    End Function
    ''' <summary>
    ''' szCol is placed in the SQL as a column name. iCodLV 1 reads the 'Local' row and any other
    ''' value reads the 'Visitante' row. A missing row returns -1.
    ''' </summary>
    Function GetColEquipos(ByVal bdTmp As ADODB.Connection, ByVal iCodLV As Short, ByVal szCol As String) As Short

        Dim regMax As ADODB.Recordset
        Dim sSql As String

        regMax = New ADODB.Recordset
        If iCodLV = 1 Then
            sSql = "SELECT " & szCol & " FROM Equipos WHERE Nombre ='Local'"
        Else
            sSql = "SELECT " & szCol & " FROM Equipos WHERE Nombre ='Visitante'"
        End If

        regMax.Open(sSql, bdTmp)

        If regMax.EOF = False Then
            GetColEquipos = regMax.Fields(szCol).Value
        Else
            GetColEquipos = -1
        End If

        regMax.Close()
        regMax = Nothing

    End Function

    ''' <summary>
    ''' sCol is placed in the SQL as a column name. The stored text is taken as yyyymmdd and
    ''' returned as yyyy-mm-dd, so "20210315" becomes "2021-03-15". No row or an empty value returns
    ''' "".
    ''' </summary>
    Function GetFechaActualizacion(ByVal idTipoProtagonista As Short, ByVal idProtagonista As Integer, ByVal sCol As String) As String
        Dim sSql As String
        Dim regAct As ADODB.Recordset
        Dim sCad As String

        sSql = "SELECT " & sCol & " FROM Palmares_Actualizaciones WHERE idTipoProtagonista = " & Trim(idTipoProtagonista) & " AND idProtagonista = " & Trim(idProtagonista)
        regAct = New ADODB.Recordset
        regAct.Open(sSql, bdMySQL)

        If regAct.EOF = False Then
            sCad = Trim(regAct.Fields(sCol).Value)
            If sCad <> "" Then
                sCad = Mid(sCad, 1, 4) & "-" & Mid(sCad, 5, 2) & "-" & Mid(sCad, 7, 2)
                GetFechaActualizacion = sCad
            Else
                GetFechaActualizacion = ""
            End If
        Else
            GetFechaActualizacion = ""
        End If
        regAct.Close()
        regAct = Nothing
    End Function

    ''' <summary>
    ''' Creates or updates the row for this protagonist. When none exists, a new row starts with
    ''' both known date columns blank, and then sCol gets sValor. The same Update call saves either
    ''' the new or the edited row.
    ''' </summary>
    Sub SetFechaActualizacion(ByVal idTipoProtagonista As Short, ByVal idProtagonista As Integer, ByVal sCol As String, ByVal sValor As String)
        Dim sSql As String
        Dim regAct As ADODB.Recordset

        sSql = "SELECT * FROM Palmares_Actualizaciones WHERE idTipoProtagonista = " & Trim(idTipoProtagonista) & " AND idProtagonista = " & Trim(idProtagonista)
        regAct = New ADODB.Recordset
        regAct.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If regAct.EOF = True Then
            regAct.AddNew()
            regAct.Fields("idTipoProtagonista").Value = idTipoProtagonista
            regAct.Fields("idProtagonista").Value = idProtagonista
            regAct.Fields("FechaActualizacionPalmares").Value = ""
            regAct.Fields("FechaActualizacionSeleccion").Value = ""
        End If
        regAct.Fields(sCol).Value = sValor
        regAct.Update()
        regAct.Close()
        regAct = Nothing
    End Sub

    Sub CargarPartidosMySql(ByVal cbP As ComboBox, ByVal idCompeUnico As Integer, ByVal idTemp As Short)
        Dim sSql As String
        Dim regCal As ADODB.Recordset
        Dim sCadena As String
        Dim sDatosAdicionales As String
        Dim idCompeElvitra As Integer
        Dim idSeasonElvitra As Integer
        Dim idCompe As Integer

        ' The unique competition and season are first turned into idCompe. When no match is found,
        ' idCompe is -1 and the calendar query filters on -1.
        idCompe = GetIdCompeUsandoUnico(bdMySQL, idCompeUnico, idTemp, idCompeElvitra, idSeasonElvitra)

        sSql = "SELECT * FROM Calendario"
        sSql = sSql & "  WHERE idCompe = " & Trim(idCompe)
        ' Only calendar rows with idEstado 7 are listed, most recent date first.
        sSql = sSql & " AND idEstado = 7"

        sSql = sSql & "  ORDER BY Fecha DESC"

        Try
            regCal = New ADODB.Recordset
            regCal.Open(sSql, bdMySQL)

            cbP.Items.Clear()
            Do While regCal.EOF = False
                ' Phase and round are padded to two digits, so CodFase 1 and Jornada 3 with teams
                ' A and B display as "01-03 - A - B".
                sCadena = String.Format("{0:00}", regCal.Fields("CodFase").Value) & "-" & String.Format("{0:00}", regCal.Fields("Jornada").Value) & " - "
                sCadena = sCadena & Trim(regCal.Fields("nbLoc").Value) & " - " & Trim(regCal.Fields("nbVis").Value)

                'Datos adicionales : idCalendario,codLocal,codVisitante,ResLoc,ResVis,idFase, idJornada
                sDatosAdicionales = Trim(regCal.Fields("idCal").Value) & "#" & Trim(regCal.Fields("idLoc").Value) & "#" & Trim(regCal.Fields("idVis").Value) & "#"
                ' The full extra-data order is
                ' idCal#idLoc#idVis#ResLoc#ResVis#PenLoc#PenVis#CodFase#Jornada#idCalElvitra#Fecha#nbLoc#nbVis,
                ' thirteen fields that readers of this string split by position.
                sDatosAdicionales = sDatosAdicionales & Trim(regCal.Fields("ResLoc").Value) & "#" & Trim(regCal.Fields("ResVis").Value) & "#" & Trim(regCal.Fields("PenLoc").Value) & "#" & Trim(regCal.Fields("PenVis").Value)
                sDatosAdicionales = sDatosAdicionales & "#" & Trim(regCal.Fields("CodFase").Value) & "#" & Trim(regCal.Fields("Jornada").Value)
                sDatosAdicionales = sDatosAdicionales & "#" & Trim(regCal.Fields("idCalElvitra").Value) & "#" & Trim(regCal.Fields("Fecha").Value)
                sDatosAdicionales = sDatosAdicionales & "#" & Trim(regCal.Fields("nbLoc").Value) & "#" & Trim(regCal.Fields("nbVis").Value)
                ' The item value is idCal, and the "#" string travels as the item's extra text.
                cbP.Items.Add(New ELista(sCadena, regCal.Fields("idCal").Value, sDatosAdicionales))
                regCal.MoveNext()
            Loop
            regCal.Close()
            regCal = Nothing

        Catch ex As Exception
            ' Any error while opening or reading shows a message instead of propagating. Because
            ' the list was cleared earlier, it may stay partly filled.
            MsgBox("No se puede cargar los partidos de lacompeticion elegida. Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same item format as CargarPartidosMySql, but takes idCompe directly and fills a
    ''' CheckedListBox. An iFase or iJor of -1 or below drops that filter, so iFase 2 with iJor -1
    ''' lists every round of phase 2.
    ''' </summary>
    Sub CargarPartidosCompeticion(ByVal cbP As CheckedListBox, ByVal idCompe As Integer, ByVal iFase As Short, ByVal iJor As Short)
        Dim sSql As String
        Dim regCal As ADODB.Recordset
        Dim sCadena As String
        Dim sDatosAdicionales As String

        sSql = "SELECT * FROM Calendario"
        sSql = sSql & "  WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND idEstado = 7"

        If iFase > -1 Then
            sSql = sSql & " AND codFase = " & Trim(iFase)
        End If
        If iJor > -1 Then
            sSql = sSql & " AND Jornada = " & Trim(iJor)
        End If

        sSql = sSql & "  ORDER BY Fecha DESC"
        Try
            regCal = New ADODB.Recordset
            regCal.Open(sSql, bdMySQL)

            cbP.Items.Clear()
            Do While regCal.EOF = False
                sCadena = String.Format("{0:00}", regCal.Fields("CodFase").Value) & "-" & String.Format("{0:00}", regCal.Fields("Jornada").Value) & " - "
                sCadena = sCadena & Trim(regCal.Fields("nbLoc").Value) & " - " & Trim(regCal.Fields("nbVis").Value)

                'Datos adicionales : idCalendario,codLocal,codVisitante,ResLoc,ResVis,idFase, idJornada
                sDatosAdicionales = Trim(regCal.Fields("idCal").Value) & "#" & Trim(regCal.Fields("idLoc").Value) & "#" & Trim(regCal.Fields("idVis").Value) & "#"
                sDatosAdicionales = sDatosAdicionales & Trim(regCal.Fields("ResLoc").Value) & "#" & Trim(regCal.Fields("ResVis").Value) & "#" & Trim(regCal.Fields("PenLoc").Value) & "#" & Trim(regCal.Fields("PenVis").Value)
                sDatosAdicionales = sDatosAdicionales & "#" & Trim(regCal.Fields("CodFase").Value) & "#" & Trim(regCal.Fields("Jornada").Value)
                sDatosAdicionales = sDatosAdicionales & "#" & Trim(regCal.Fields("idCalElvitra").Value) & "#" & Trim(regCal.Fields("Fecha").Value)
                sDatosAdicionales = sDatosAdicionales & "#" & Trim(regCal.Fields("nbLoc").Value) & "#" & Trim(regCal.Fields("nbVis").Value)
                cbP.Items.Add(New ELista(sCadena, regCal.Fields("idCal").Value, sDatosAdicionales))
                regCal.MoveNext()
            Loop
            regCal.Close()
            regCal = Nothing

        Catch ex As Exception
            MsgBox("No se puede cargar los partidos de la competicion elegida. Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try

    End Sub
    ''' <summary>
    ''' Goes through every player with a friendly row for team 163. For each of that player's
    ''' friendly season rows, it recounts the matches in Palmares_Jugadores_Partidos and overwrites
    ''' NPJ when the count differs. Increases and decreases are tallied and listed in message boxes
    ''' at the end.
    ''' </summary>
    Sub ArreglarPartidosSeleccionAmistosos()
        Dim reg As ADODB.Recordset
        Dim regJug As ADODB.Recordset
        Dim sSql As String
        Dim iPartidos As Short
        Dim nMas As Integer
        Dim nMenos As Integer
        Dim sCadMas As String
        Dim sCadMenos As String


        sSql = "SELECT DISTINCT(PAJ.idProtagonista), JUG.nbJugador FROM Palmares_Jugadores PAJ, Jugadores JUG WHERE  idTipoProtagonista = 6"
        sSql = sSql & "  AND idCompeUnico = 21 AND PAJ.idEquipo = 163 AND idProtagonista = JUG.idJugador"

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)

        nMas = 0
        nMenos = 0
        sCadMas = ""
        sCadMenos = ""
        Do While reg.EOF = False
            ' This inner query keeps all of the player's friendly rows, whatever their team, so
            ' every season row of that player is checked.
            sSql = "SELECT * FROM Palmares_Jugadores WHERE  idTipoProtagonista = 6"
            sSql = sSql & "  AND idCompeUnico = 21 AND idProtagonista = " & Trim(reg.Fields("idProtagonista").Value)
            regJug = New ADODB.Recordset
            regJug.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Do While regJug.EOF = False
                ' The season row's Year is matched against idTemporada in the match table.
                iPartidos = GetNumPartidosAmistososTemporada(reg.Fields("idProtagonista").Value, regJug.Fields("Year").Value)

                ' Both branches write the recount into NPJ and differ only in which tally and list
                ' they extend. For example, NPJ 4 with 6 matches counts as "Mas" and sets NPJ to
                ' 6.
                If iPartidos <> regJug.Fields("NPJ").Value Then

                    If iPartidos > regJug.Fields("NPJ").Value Then
                        nMas = nMas + 1
                        regJug.Fields("NPJ").Value = iPartidos
                        regJug.Update()
                        sCadMas = sCadMas + ", " + Trim(reg.Fields("idProtagonista").Value) + ", " + reg.Fields("nbJugador").Value + vbCr + vbLf
                    Else
                        regJug.Fields("NPJ").Value = iPartidos
                        regJug.Update()
                        nMenos = nMenos + 1
                        sCadMenos = sCadMenos + ", " + Trim(reg.Fields("idProtagonista").Value) + ", " + reg.Fields("nbJugador").Value + vbCr + vbLf
                    End If
                End If

                regJug.MoveNext()
            Loop
            regJug.Close()
            regJug = Nothing
            reg.MoveNext()
        Loop
        reg.Close()
        reg = Nothing
        MsgBox("Mas en Partidos que en est acumuladas: " & Trim(nMas) & ". Mas En acumuldas que en Listado d epartidos: " & Trim(nMenos), MsgBoxStyle.Information, "Atencion")
        MsgBox(" MAS: " & sCadMas, MsgBoxStyle.Information, "atencion")
        MsgBox(" Menos: " & sCadMenos, MsgBoxStyle.Information, "atencion")

    End Sub

    ''' <summary>
    ''' Counts every friendly match row of the player across all seasons, and returns 0 when there
    ''' are none.
    ''' </summary>
    Function GetNumPartidosAmistosos(ByVal idJugador As Integer) As Short
        Dim reg As ADODB.Recordset
        Dim sSql As String

        GetNumPartidosAmistosos = 0

        sSql = "SELECT COUNT(*) FROM Palmares_Jugadores_Partidos WHERE  idTipoProtagonista = 6"
        sSql = sSql & " And idProtagonista = " & Trim(idJugador)
        sSql = sSql & " AND idCompeUnico = 21"

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)
        If reg.EOF = False Then
            GetNumPartidosAmistosos = reg.Fields(0).Value
        End If
        reg.Close()
        reg = Nothing

    End Function
    ''' <summary>
    ''' Counts the same rows limited to one season, matched on idTemporada.
    ''' </summary>
    Function GetNumPartidosAmistososTemporada(ByVal idJugador As Integer, ByVal idTemporada As Short) As Short
        Dim reg As ADODB.Recordset
        Dim sSql As String

        GetNumPartidosAmistososTemporada = 0

        sSql = "SELECT COUNT(*) FROM Palmares_Jugadores_Partidos WHERE  idTipoProtagonista = 6"
        sSql = sSql & " And idProtagonista = " & Trim(idJugador)
        sSql = sSql & " AND idCompeUnico = 21 "
        sSql = sSql & " AND idTemporada = " & Trim(idTemporada)

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)
        If reg.EOF = False Then
            GetNumPartidosAmistososTemporada = reg.Fields(0).Value
        End If
        reg.Close()
        reg = Nothing
    End Function
    ''' <summary>
    ''' Reads the stored NPJ for one friendly season, where the season column here is Year. When
    ''' several rows match, only the first one is read. No row returns 0.
    ''' </summary>
    Function GetNumPartidosAmistososTemporadaPJ(ByVal idJugador As Integer, ByVal idTemporada As Short) As Short
        Dim reg As ADODB.Recordset
        Dim sSql As String

        GetNumPartidosAmistososTemporadaPJ = 0

        sSql = "SELECT NPJ FROM Palmares_Jugadores WHERE  idTipoProtagonista = 6"
        sSql = sSql & " And idProtagonista = " & Trim(idJugador)
        sSql = sSql & " AND idCompeUnico = 21 "
        sSql = sSql & " AND Year = " & Trim(idTemporada)

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)
        If reg.EOF = False Then
            GetNumPartidosAmistososTemporadaPJ = reg.Fields(0).Value
        End If
        reg.Close()
        reg = Nothing
    End Function
    ''' <summary>
    ''' For each player with friendly rows for idEquipo, compares the total count of match rows with
    ''' SUM(NPJ). Only when the matches exceed the stored sum are the player's seasons rebuilt from
    ''' the match table.
    ''' </summary>
    Sub ArreglarPartidosSeleccionAmistosos2(ByVal idEquipo As Integer)
        Dim reg As ADODB.Recordset
        Dim regJug As ADODB.Recordset
        Dim regSum As ADODB.Recordset
        Dim regTemp As ADODB.Recordset
        Dim sSql As String
        Dim iPartidos As Short
        Dim nMas As Integer
        Dim nMenos As Integer
        Dim sCadMas As String
        Dim sCadMenos As String


        sSql = "SELECT DISTINCT(idProtagonista) FROM Palmares_Jugadores PAJ WHERE  idTipoProtagonista = 6"
        sSql = sSql & "  AND idCompeUnico = 21 AND idEquipo = " & Trim(idEquipo)

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)

        nMas = 0
        nMenos = 0
        sCadMas = ""
        sCadMenos = ""
        Do While reg.EOF = False
            iPartidos = GetNumPartidosAmistosos(reg.Fields("idProtagonista").Value)

            sSql = "SELECT SUM(NPJ) FROM Palmares_Jugadores WHERE  idTipoProtagonista = 6"
            sSql = sSql & "  AND idCompeUnico = 21 AND idProtagonista = " & Trim(reg.Fields("idProtagonista").Value)

            regSum = New ADODB.Recordset
            regSum.Open(sSql, bdMySQL)
            If regSum.EOF = False Then
                ' For example, 10 match rows against a stored sum of 8 triggers the rebuild, while
                ' 8 against 10 leaves the player unchanged.
                If iPartidos > regSum.Fields(0).Value Then
                    'Tenemos que sacar las temporadas del jugador
                    sSql = "SELECT DISTINCT(idTemporada) FROM Palmares_Jugadores_Partidos WHERE  idTipoProtagonista = 6"
                    sSql = sSql & "  AND idCompeUnico = 21 AND idProtagonista = " & Trim(reg.Fields("idProtagonista").Value)

                    regTemp = New ADODB.Recordset
                    regTemp.Open(sSql, bdMySQL)
                    Do While regTemp.EOF = False

                        sSql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6 "
                        sSql = sSql & "AND idCompeUnico = 21 AND idProtagonista = " & Trim(reg.Fields("idProtagonista").Value)
                        sSql = sSql & " AND Year = " & Trim(regTemp.Fields("idTemporada").Value)
                        regJug = New ADODB.Recordset
                        regJug.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' A new summary row is tagged with competition 21, idCompeElvitra 88, the
                        ' season, the player and the idEquipo argument, and its NPJ is set to the
                        ' recount.
                        If regJug.EOF = True Then
                            regJug.AddNew()
                            regJug.Fields("idCompeUnico").Value = 21
                            regJug.Fields("idCompeElvitra").Value = 88
                            regJug.Fields("Year").Value = regTemp.Fields("idTemporada").Value
                            regJug.Fields("idTipoProtagonista").Value = 6
                            regJug.Fields("idProtagonista").Value = reg.Fields("idProtagonista").Value
                            regJug.Fields("idEquipo").Value = idEquipo
                            regJug.Fields("NPJ").Value = GetNumPartidosAmistososTemporada(reg.Fields("idProtagonista").Value, regTemp.Fields("idTemporada").Value)
                        Else
                            ' An existing season row only has NPJ overwritten with the recount,
                            ' whether the recount is larger or smaller.
                            regJug.Fields("NPJ").Value = GetNumPartidosAmistososTemporada(reg.Fields("idProtagonista").Value, regTemp.Fields("idTemporada").Value)
                        End If
                        regJug.Update()
                        regJug.Close()
                        regJug = Nothing
                        regTemp.MoveNext()
                    Loop
                    regTemp.Close()
                    regTemp = Nothing
                End If
            End If
            regSum.Close()
            regSum = Nothing
            reg.MoveNext()
        Loop
        reg.Close()
        reg = Nothing
        MsgBox("Mas en Partidos que en est acumuladas: " & Trim(nMas) & ". Mas En acumuldas que en Listado d epartidos: " & Trim(nMenos), MsgBoxStyle.Information, "Atencion")
        MsgBox(" MAS: " & sCadMas, MsgBoxStyle.Information, "atencion")
        MsgBox(" Menos: " & sCadMenos, MsgBoxStyle.Information, "atencion")

    End Sub

    ''' <summary>
    ''' Runs the same per-season NPJ recount as ArreglarPartidosSeleccionAmistosos for one player,
    ''' with no team filter. The join with Jugadores means a player missing from Jugadores is
    ''' skipped.
    ''' </summary>
    Sub ArreglarSumaPartidosAmistososJugador(ByVal idJugador As Integer)
        Dim reg As ADODB.Recordset
        Dim regJug As ADODB.Recordset
        Dim sSql As String
        Dim iPartidos As Short
        Dim nMas As Integer
        Dim nMenos As Integer
        Dim sCadMas As String
        Dim sCadMenos As String


        sSql = "SELECT DISTINCT(PAJ.idProtagonista), JUG.nbJugador FROM Palmares_Jugadores PAJ, Jugadores JUG"
        sSql = sSql & " WHERE  idTipoProtagonista = 6"
        sSql = sSql & " AND idCompeUnico = 21 "
        sSql = sSql & " AND PAJ.idProtagonista = " & Trim(idJugador)
        sSql = sSql & " AND idProtagonista = JUG.idJugador"

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)

        nMas = 0
        nMenos = 0
        sCadMas = ""
        sCadMenos = ""
        Do While reg.EOF = False
            sSql = "SELECT * FROM Palmares_Jugadores WHERE  idTipoProtagonista = 6"
            sSql = sSql & "  AND idCompeUnico = 21 AND idProtagonista = " & Trim(reg.Fields("idProtagonista").Value)
            regJug = New ADODB.Recordset
            regJug.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Do While regJug.EOF = False
                iPartidos = GetNumPartidosAmistososTemporada(reg.Fields("idProtagonista").Value, regJug.Fields("Year").Value)

                ' Any difference is written back to NPJ, so after the loop each of the player's
                ' friendly season rows equals its match count.
                If iPartidos <> regJug.Fields("NPJ").Value Then

                    If iPartidos > regJug.Fields("NPJ").Value Then
                        nMas = nMas + 1
                        regJug.Fields("NPJ").Value = iPartidos
                        regJug.Update()
                        sCadMas = sCadMas + ", " + Trim(reg.Fields("idProtagonista").Value) + ", " + reg.Fields("nbJugador").Value + vbCr + vbLf
                    Else
                        regJug.Fields("NPJ").Value = iPartidos
                        regJug.Update()
                        nMenos = nMenos + 1
                        sCadMenos = sCadMenos + ", " + Trim(reg.Fields("idProtagonista").Value) + ", " + reg.Fields("nbJugador").Value + vbCr + vbLf
                    End If
                End If

                regJug.MoveNext()
            Loop
            regJug.Close()
            regJug = Nothing
            reg.MoveNext()
        Loop
        reg.Close()
        reg = Nothing

    End Sub
    ''' <summary>
    ''' sConcep is placed in the SQL as a column name. The value is read from the player's row with
    ''' idCompeUnico -2 and Year -1. A missing row gives 0, and negative values are clamped to 0.
    ''' </summary>
    Function GetDatosCompeGenerica(ByVal idJugador As Integer, ByRef idEquipo As Integer, ByVal sConcep As String) As Integer
        Dim reg As ADODB.Recordset
        Dim sSql As String

        GetDatosCompeGenerica = 0

        sSql = "SELECT " & sConcep & " FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
        sSql = sSql & " AND idProtagonista = " & Trim(idJugador)
        sSql = sSql & " AND idCompeUnico = " & Trim(-2)
        sSql = sSql & " AND Year = " & Trim(-1)

        reg = New ADODB.Recordset
        reg.Open(sSql, bdMySQL)
        If reg.EOF = False Then
            GetDatosCompeGenerica = reg.Fields(sConcep).Value
            If GetDatosCompeGenerica < 0 Then
                GetDatosCompeGenerica = 0
            End If
        End If
        reg.Close()
        reg = Nothing
    End Function

End Module
