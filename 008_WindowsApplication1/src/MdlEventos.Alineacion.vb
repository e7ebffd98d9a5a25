' Completes a per-match DAO database named by sNbBasePartido. It first fills the single
' DatosGenerales row with kits, colours, attendance, occupancy, durations, current part and clock,
' play and possession counts and score. It then matches each Alineacion row to the Jugadores
' catalogue over the ADO connection bdMySQL and resets starters and reserves. Finally it replays
' Cambios and Tarjeta rows to set entry and exit times, positions and goalkeepers. It shares
' module state (strEquipos, ElvitraAttendance, CodigoDeporte, FicheroLogPartido), and its steps
' must run in order because later steps read strEquipos and SegTotales set earlier.
Partial Module MdlEventos
    ''' <summary>
    ''' Returns True unless CheckAcciones fails or a lineup player is missing from the catalogue. If
    ''' DatosGenerales has no row, SegTotales stays 0 and strEquipos keeps whatever values it held
    ''' before, so the lineup steps still run with those values.
    ''' </summary>
    Public Function CompletarAlinecionDatosGenerales(ByVal bdComp As DAO.Database, ByVal sNbBasePartido As String, ByRef ErrorString As String) As Boolean

        Dim Sistema As Short

        Dim SegLocal As Integer
        Dim SegVisitante As Integer
        Dim SegTotales As Integer
        Dim SOpenJugadores As String

        Dim rsOpenJugadores As ADODB.Recordset
        Dim lBytePartido1Parte As Integer
        Dim bdInfTmp As DAO.Database
        Dim rsDao As DAO.Recordset

        Dim sOpen As String
        Dim Resultado As String

        WriteLog("Info: Start process to populate database " & sNbBasePartido, 2)

        Dim dbdaoBase As DaoBase = New DaoBase

        bdInfTmp = dbdaoBase.OpenDatabase(sNbBasePartido)

        ' Default result; it is set to False only by a failed CheckAcciones or an unmatched
        ' player, and processing continues after an unmatched player.
        CompletarAlinecionDatosGenerales = True

        ' When CheckAcciones fails, nothing is written, but the database is still closed below.
        If CheckAcciones(bdInfTmp, ErrorString) Then

            'Comenzamos tratando las tablas que hacen los m‚todos en la base de datos Drasara
            sOpen = "SELECT * FROM DatosGenerales"
            rsDao = bdInfTmp.OpenRecordset(sOpen, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsDao.EOF Then


                ' strEquipos(0).kit and strEquipos(1).kit must already be set before this call;
                ' they are copied into the row as read.
                rsDao.Edit()
                rsDao.Fields("LEqui").Value = strEquipos(0).kit
                rsDao.Fields("VEqui").Value = strEquipos(1).kit

                SegLocal = 0
                SegVisitante = 0
                ' GetColoresEquipacion returns the first colour and fills SegLocal and
                ' SegVisitante by reference. The visitor call reuses the same two variables, so
                ' LC2 and LC3 must be stored before it runs.
                rsDao.Fields("LC1").Value = GetColoresEquipacion(rsDao.Fields("CodLocal").Value, rsDao.Fields("LEqui").Value, SegLocal, SegVisitante)
                rsDao.Fields("LC2").Value = SegLocal
                rsDao.Fields("LC3").Value = SegVisitante
                rsDao.Fields("VC1").Value = GetColoresEquipacion(rsDao.Fields("CodVisitante").Value, rsDao.Fields("VEqui").Value, SegLocal, SegVisitante)
                rsDao.Fields("VC2").Value = SegLocal
                rsDao.Fields("VC3").Value = SegVisitante

                ' Adds the four part lengths in seconds, e.g. 2700 + 2760 + 0 + 0 = 5460. The
                ' total is kept in SegTotales because starters' playing time is set from it
                ' further down.
                SegTotales = rsDao.Fields("NSegundos1Parte").Value + rsDao.Fields("NSegundos2Parte").Value + rsDao.Fields("NSegundos3Parte").Value + rsDao.Fields("NSegundos4Parte").Value
                rsDao.Fields("NumeroEspectadores").Value = ElvitraAttendance

                If rsDao.Fields("Capacidad").Value <> 0 Then

                    ' Integer division gives a whole percentage, e.g. 9000 * 100 \ 12000 = 75. A
                    ' crowd of 15000 gives 125, which is clamped to 100 below. A capacity of 0
                    ' skips the division and stores 0.
                    lBytePartido1Parte = rsDao.Fields("NumeroEspectadores").Value * 100 \ rsDao.Fields("Capacidad").Value


                    If lBytePartido1Parte > 100 Then
                        rsDao.Fields("PorcentajeOcupacion").Value = 100
                    Else
                        rsDao.Fields("PorcentajeOcupacion").Value = lBytePartido1Parte
                    End If

                Else

                    rsDao.Fields("PorcentajeOcupacion").Value = 0

                End If

                rsDao.Fields("NSegundosTotales").Value = SegTotales
                rsDao.Fields("DuracionPartido").Value = SegTotales

                ' strEquipos is refreshed from this row because the lineup loop looks up team id,
                ' name and L/V through CodLV.
                strEquipos(0).nidGs = rsDao.Fields("CodLocal").Value
                strEquipos(0).sNom = Trim(rsDao.Fields("EquipoLocal").Value)
                strEquipos(0).sLV = "L"

                strEquipos(1).nidGs = rsDao.Fields("CodVisitante").Value
                strEquipos(1).sNom = Trim(rsDao.Fields("EquipoVisitante").Value)
                strEquipos(1).sLV = "V"

                ' Only LSis is tested for null. If it is set, VSis is read as it stands; if not,
                ' both systems become 0.
                If Not IsDBNull(rsDao.Fields("LSis").Value) Then
                    strEquipos(0).Sis = rsDao.Fields("LSis").Value
                    strEquipos(1).Sis = rsDao.Fields("VSis").Value
                Else
                    strEquipos(0).Sis = 0
                    strEquipos(1).Sis = 0
                End If

                ' The stored system fields are translated through GetGSSistema against bdComp.
                ' strEquipos keeps the untranslated codes, and GetGSPosicion uses those for PSis
                ' later.
                rsDao.Fields("LSis").Value = GetGSSistema(bdComp, strEquipos(0).Sis)
                rsDao.Fields("VSis").Value = GetGSSistema(bdComp, strEquipos(1).Sis)

                ' Si el segundo último del 1er. Tiempo es 0, es que no se supo cuándo empezó la 2a. Parte
                'Y si es un solo tiempo? Es decir todo cuenta hasta el final del partido PUES LO CONTEMPLO

                If rsDao.Fields("NSegundos1Parte").Value = 0 Then
                    rsDao.Fields("Parte").Value = 0
                    rsDao.Fields("MinutoPartido").Value = 0
                    rsDao.Fields("SegundoPartido").Value = 0
                    rsDao.Fields("CodEstadoPartido").Value = 0
                ElseIf rsDao.Fields("NSegundos2Parte").Value = 0 Then
                    rsDao.Fields("Parte").Value = 1
                    rsDao.Fields("MinutoPartido").Value = rsDao.Fields("NSegundos1Parte").Value \ 60
                    rsDao.Fields("SegundoPartido").Value = rsDao.Fields("NSegundos1Parte").Value Mod 60
                    rsDao.Fields("CodEstadoPartido").Value = 1

                ElseIf rsDao.Fields("NSegundos3Parte").Value = 0 Then
                    rsDao.Fields("Parte").Value = 2
                    rsDao.Fields("MinutoPartido").Value = rsDao.Fields("NSegundos2Parte").Value \ 60
                    rsDao.Fields("SegundoPartido").Value = rsDao.Fields("NSegundos2Parte").Value Mod 60
                    rsDao.Fields("CodEstadoPartido").Value = 3
                ElseIf rsDao.Fields("NSegundos4Parte").Value = 0 Then
                    rsDao.Fields("Parte").Value = 3
                    rsDao.Fields("MinutoPartido").Value = rsDao.Fields("NSegundos3Parte").Value \ 60
                    rsDao.Fields("SegundoPartido").Value = rsDao.Fields("NSegundos3Parte").Value Mod 60
                    rsDao.Fields("CodEstadoPartido").Value = 4
                Else
                    rsDao.Fields("Parte").Value = 4
                    rsDao.Fields("MinutoPartido").Value = rsDao.Fields("NSegundos4Parte").Value \ 60
                    rsDao.Fields("SegundoPartido").Value = rsDao.Fields("NSegundos4Parte").Value Mod 60
                    rsDao.Fields("CodEstadoPartido").Value = 5

                End If

                rsDao.Fields("NJugadasLocal").Value = GetNumeroJugadas(bdInfTmp, 1)
                rsDao.Fields("NJugadasVisitante").Value = GetNumeroJugadas(bdInfTmp, 2)

                ' GetNumeroPosesiones returns the home count and writes the away count into
                ' Sistema by reference. Sistema is then reused to hold the state on the next
                ' lines.
                rsDao.Fields("NPosesionesLocal").Value = GetNumeroPosesiones(bdInfTmp, Sistema)
                rsDao.Fields("NPosesionesVisitante").Value = Sistema

                rsDao.Fields("Resultado").Value = GetResultadosFromJugadasFlow(bdInfTmp)
                rsDao.Fields("ResultadoPenaltis").Value = GetResultadosFromLPenaltis(bdInfTmp)

                ' AdivinaEstado receives the match log and the state just derived from the part
                ' lengths; its return value replaces CodEstadoPartido.
                Sistema = AdivinaEstado(FicheroLogPartido, rsDao.Fields("CodEstadoPartido").Value)
                rsDao.Fields("CodEstadoPartido").Value = Sistema

                Resultado = Trim(rsDao.Fields("Resultado").Value)
                If Trim(rsDao.Fields("ResultadoPenaltis").Value) <> "0-0" Then
                    Resultado = Resultado + " (" & Trim(rsDao.Fields("ResultadoPenaltis").Value) & ")"
                End If

                ' Commits the edits of the whole block; nothing is written when the table is
                ' empty.
                rsDao.Update()

            End If

            rsDao.Close()

            'Aqu¡ comenzamos con la tabla Alineaci¢n
            sOpen = "SELECT NIDJugador, idElvitra, Jugador, CodigoEquipo, NombreEquipo, LocalVisitante, CodDemarcacion," & _
                    " Demarcacion, CodLV, Tarjeta, PSis FROM Alineacion"
            rsDao = bdInfTmp.OpenRecordset(sOpen, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' Runs one catalogue query per lineup row, each on a fresh ADO recordset that is
            ' closed whichever branch is taken.
            While Not rsDao.EOF

                rsDao.Edit()

                SOpenJugadores = "SELECT idJugador, idDemarcacion, nbJugador FROM Jugadores "
                ' The player is matched by Elvitra id and sport. CLng fails on a null idElvitra.
                SOpenJugadores += " WHERE idJugadorElvitra = " & Trim(CStr(CLng(rsDao.Fields("idElvitra").Value)))
                SOpenJugadores += " AND idDeporte = " & Trim(CodigoDeporte)
                rsOpenJugadores = New ADODB.Recordset
                rsOpenJugadores.Open(SOpenJugadores, bdMySQL)

                If Not rsOpenJugadores.EOF Then

                    rsDao.Fields("NIDJugador").Value = rsOpenJugadores.Fields("idJugador").Value
                    rsDao.Fields("Jugador").Value = Trim(rsOpenJugadores.Fields("nbJugador").Value)
                    rsDao.Fields("CodDemarcacion").Value = rsOpenJugadores.Fields("idDemarcacion").Value

                    ' Position ids 1 to 4 map to goalkeeper, defender, midfielder and forward; any
                    ' other id falls back to midfielder.
                    Select Case rsOpenJugadores.Fields("idDemarcacion").Value
                        Case 1
                            rsDao.Fields("Demarcacion").Value = "Portero"
                        Case 2
                            rsDao.Fields("Demarcacion").Value = "Defensa"
                        Case 3
                            rsDao.Fields("Demarcacion").Value = "Centrocampista"
                        Case 4
                            rsDao.Fields("Demarcacion").Value = "Delantero"
                        Case Else
                            rsDao.Fields("Demarcacion").Value = "Centrocampista"
                    End Select

                Else

                    ' An unmatched player keeps the row with the negated Elvitra id, so it cannot
                    ' clash with a catalogue id. Processing goes on, the function returns False,
                    ' and ErrorString holds only the last player that was not found.
                    rsDao.Fields("Jugador").Value = "D.C."

                    rsDao.Fields("NIDJugador").Value = -rsDao.Fields("idElvitra").Value
                    rsDao.Fields("CodDemarcacion").Value = 3
                    rsDao.Fields("Demarcacion").Value = "Centrocampista"
                    CompletarAlinecionDatosGenerales = False
                    ErrorString = "Error: it doesn't exist the player: " & Trim(rsDao.Fields("idElvitra").Value) & " in the database Drasara, maching Gs ElvitraPlayer. " _
                        & "It is neeeded to import and  to match players"
                End If

                rsOpenJugadores.Close()
                ' CodLV 1 selects strEquipos(0), the home team, and 2 selects strEquipos(1), the
                ' visitors.
                rsDao.Fields("CodigoEquipo").Value = strEquipos(rsDao.Fields("CodLV").Value - 1).nidGs
                rsDao.Fields("NombreEquipo").Value = strEquipos(rsDao.Fields("CodLV").Value - 1).sNom
                rsDao.Fields("LocalVisitante").Value = strEquipos(rsDao.Fields("CodLV").Value - 1).sLV
                ' Cards are cleared here and set again later from the Tarjeta table.
                rsDao.Fields("Tarjeta").Value = 0

                ' The raw PSis is translated with the team's untranslated system code kept in
                ' strEquipos.
                rsDao.Fields("PSis").Value = GetGSPosicion(bdComp, strEquipos(rsDao.Fields("CodLV").Value - 1).Sis, rsDao.Fields("PSis").Value)
                rsDao.Update()
                rsDao.MoveNext()
            End While
            rsDao.Close()

            'QuŽ pasa con los suplentes? pueden entrar sin jugar nada

            sOpen = "SELECT TiempoEntra, TiempoSale, Tiempo, Puesto FROM Alineacion WHERE CodPuesto = 1"
            ' Starters (CodPuesto 1) are first given the whole match: entry 0, exit and time
            ' SegTotales, position T. Substitutions and red cards below then adjust these values.
            rsDao = bdInfTmp.OpenRecordset(sOpen, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While Not rsDao.EOF
                rsDao.Edit()
                rsDao.Fields("TiempoEntra").Value = 0
                rsDao.Fields("TiempoSale").Value = SegTotales
                rsDao.Fields("Tiempo").Value = SegTotales
                rsDao.Fields("Puesto").Value = "T"
                rsDao.Update()
                rsDao.MoveNext()
            End While
            rsDao.Close()

            ' Everyone else becomes a reserve with -1 times and CodPuesto 10. Players who came on
            ' get real times from the Cambios pass.
            sOpen = "SELECT Tiempo, TiempoEntra, TiempoSale, Puesto, CodPuesto FROM Alineacion WHERE CodPuesto <> 1"
            rsDao = bdInfTmp.OpenRecordset(sOpen, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While Not rsDao.EOF
                rsDao.Edit()
                rsDao.Fields("Tiempo").Value = -1
                rsDao.Fields("TiempoEntra").Value = -1
                rsDao.Fields("TiempoSale").Value = -1
                rsDao.Fields("Puesto").Value = "R"
                rsDao.Fields("CodPuesto").Value = 10
                rsDao.Update()
                rsDao.MoveNext()
            End While
            rsDao.Close()

            ' Está puesto de otra manera, ahora actualizamos las faltas cometidas. Está modificado porque nos
            ' llegan cuando se amonesta, han de modificarse los tiempos

            ArreglarMinutoParte(bdInfTmp)


            ' ArreglarMinutoParte runs first, so each substitution is replayed on adjusted
            ' minutes. The outgoing player gets his exit time and puesto 1. The incoming player is
            ' given time from SegTotales, then his entry time, then puesto 2.
            sOpen = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJugEntra, NumJugSale, CodLV FROM Cambios"
            rsDao = bdInfTmp.OpenRecordset(sOpen, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While Not rsDao.EOF


                ActualizarTiempo(bdInfTmp, "TiempoSale", rsDao.Fields("IDParte").Value, rsDao.Fields("MinutoPartido").Value, rsDao.Fields("SegundoPartido").Value, rsDao.Fields("NumJugSale").Value, rsDao.Fields("CodLV").Value)
                ActualizarPuesto(bdInfTmp, 1, rsDao.Fields("NumJugSale").Value, rsDao.Fields("CodLV").Value)
                ActualizarTiempoEnAlineacion(bdInfTmp, rsDao.Fields("NumJugEntra").Value, rsDao.Fields("CodLV").Value, SegTotales)

                ActualizarTiempo(bdInfTmp, "TiempoEntra", rsDao.Fields("IDParte").Value, rsDao.Fields("MinutoPartido").Value, rsDao.Fields("SegundoPartido").Value, rsDao.Fields("NumJugEntra").Value, rsDao.Fields("CodLV").Value)

                ActualizarPuesto(bdInfTmp, 2, rsDao.Fields("NumJugEntra").Value, rsDao.Fields("CodLV").Value)
                rsDao.MoveNext()
            End While
            rsDao.Close()

            sOpen = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJug, CodColor, CodLV, CodReceptorTarjeta" & _
                    " FROM Tarjeta WHERE CodReceptorTarjeta = 1"

            ' Only cards whose CodReceptorTarjeta is 1 are applied. Every one of them updates
            ' Tarjeta in Alineacion, and CodColor 2 additionally triggers the sending-off
            ' handling.
            rsDao = bdInfTmp.OpenRecordset(sOpen, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While Not rsDao.EOF
                ActualizarTarjetaEnAlineacion(bdInfTmp, rsDao.Fields("CodColor").Value, rsDao.Fields("NumJug").Value, rsDao.Fields("CodLV").Value)
                ' An exit time is set only when GetPuestoJugador returns below 3. If that player
                ' was goalkeeper, the team's plays get goalkeeper -1 from that moment and his
                ' Portero flag is cleared. Puesto 3 is set in every case.
                If rsDao.Fields("CodColor").Value = 2 Then
                    'Expulsión

                    If GetPuestoJugador(bdInfTmp, rsDao.Fields("NumJug").Value, rsDao.Fields("CodLV").Value) < 3 Then

                        ActualizarTiempo(bdInfTmp, "TiempoSale", rsDao.Fields("IDParte").Value, rsDao.Fields("MinutoPartido").Value, rsDao.Fields("SegundoPartido").Value, rsDao.Fields("NumJug").Value, rsDao.Fields("CodLV").Value)
                        If JugadorJugandoPortero(bdInfTmp, rsDao.Fields("NumJug").Value, rsDao.Fields("CodLV").Value) Then
                            PonerPorteroEnJugadas(bdInfTmp, rsDao.Fields("CodLV").Value, rsDao.Fields("IDParte").Value, rsDao.Fields("MinutoPartido").Value, rsDao.Fields("SegundoPartido").Value, -1)
                            ' CodLV and NumJug go through CShort, so values outside the Short
                            ' range raise an error while the filter is built.
                            ActualizarTabla(bdInfTmp, "Alineacion", "Portero", "0", "CodLV = " & Trim(CStr(CShort(rsDao.Fields("CodLV").Value))) & " AND Dorsal = " & Trim(CStr(CShort(rsDao.Fields("NumJug").Value))))
                        End If
                    End If


                    ActualizarPuesto(bdInfTmp, 3, rsDao.Fields("NumJug").Value, rsDao.Fields("CodLV").Value)

                End If

                rsDao.MoveNext()

            End While

            rsDao.Close()

            ' A second pass over Cambios runs after the cards, so a keeper cleared by a red card
            ' can be replaced. A substitute who is a goalkeeper is set into the team's plays from
            ' the change time, and his Portero flag is set to -1.
            sOpen = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJugEntra, NumJugSale, CodLV FROM Cambios"
            rsDao = bdInfTmp.OpenRecordset(sOpen, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While Not rsDao.EOF

                If JugadorPortero(bdInfTmp, rsDao.Fields("NumJugEntra").Value, rsDao.Fields("CodLV").Value) Then
                    PonerPorteroEnJugadas(bdInfTmp, rsDao.Fields("CodLV").Value, rsDao.Fields("IDParte").Value, rsDao.Fields("MinutoPartido").Value, rsDao.Fields("SegundoPartido").Value, rsDao.Fields("NumJugEntra").Value)
                    ActualizarTabla(bdInfTmp, "Alineacion", "Portero", "-1", "CodLV = " & Trim(CStr(CShort(rsDao.Fields("CodLV").Value))) & " AND Dorsal = " & Trim(CStr(CShort(rsDao.Fields("NumJugEntra").Value))))
                End If
                rsDao.MoveNext()
            End While

            rsDao.Close()

            ' These run only after every lineup, substitution and card update above is written.
            RellenarJugadasFlow(bdInfTmp)

            ActualizaNJugadasPosesiones(bdInfTmp)

        Else

            CompletarAlinecionDatosGenerales = False

        End If

        ' Both branches reach this close, after the success or failure result has already been
        ' set.
        dbdaoBase.CloseDatabase(bdInfTmp)
        dbdaoBase = Nothing

        WriteLog("Info: End process to populate database" & sNbBasePartido, 2)


    End Function

    ''' <summary>
    ''' Looks up the Jugadores row whose NIDJugador equals lNidGs and returns its trimmed Jugador,
    ''' or a single space when no row matches.
    ''' </summary>
    Public Function GetAliasFromDrasara(ByVal bdInfTmp As DAO.Database, ByVal lNidGs As Int32) As String
        Dim sOpen As String
        Dim rsdao As DAO.Recordset

        sOpen = "SELECT Jugador FROM Jugadores WHERE NIDJugador = " & Trim(lNidGs)
        rsdao = bdInfTmp.OpenRecordset(sOpen, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rsdao.EOF Then
            GetAliasFromDrasara = Trim(rsdao.Fields("Jugador").Value)
        Else
            GetAliasFromDrasara = " "
        End If
        rsdao.Close()
    End Function

End Module
