' Fills in a match database opened through DAO, using the shared MySQL connection bdMySQL and the
' match's own tables, then works out player times, positions, cards and goalkeeper spells. The one
' function first completes the first DatosGenerales row with kits, colours, attendance, occupancy,
' period and clock, play and possession counts, results and state. It also stores both teams in
' the global strEquipos array, which the Alineacion pass later reads by CodLV. It then matches
' each Alineacion player to Jugadores, resets starter and bench times, and replays Cambios and red
' cards to set entry and exit times and goalkeeper flags. The passes run in a fixed order because
' later ones build on values written by earlier ones, and all of them are skipped unless
' CheckAcciones yields True.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.IO.File
Imports System.Array
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Module MdlEventos

    ''' <summary>
    ''' Returns -1 (True as a Short) when CheckAcciones passes and every lineup player was found in
    ''' MySQL, and 0 otherwise; ErrorString is overwritten only by the unmatched-player branch, and
    ''' an exception propagates after the database is closed.
    ''' </summary>
    Public Function CompletarAlinecionDatosGeneralesMySql(ByVal sNbBasePartido As String, ByVal FicheroLog As String, ByRef ErrorString As String, ByVal sFicheroProcesar As String) As Short


        Dim sSQL As String
        ' One DAO recordset variable is reused for each successive query on the match database,
        ' and each query is closed before the next is opened.
        Dim rsAlineacion As DAO.Recordset
        ' Opened anew for every lineup row against bdMySQL and closed at the end of that row.
        Dim rsAux2 As ADODB.Recordset
        Dim PorcentajeOcupacion As Integer
        Dim Flags As Integer
        Dim Flags2 As Integer
        ' Set only inside the DatosGenerales branch but used by the later starter and substitution
        ' passes, so an empty DatosGenerales leaves it at 0 and starters get zero playing time.
        Dim DuracionPartido As Integer
        Dim CodPosicion As Short
        Dim bReturnValue As Short
        Dim Estado As Short
        Dim dbAux As DAO.Database

        WriteLogPartido("Info: Start process to populate database " & sNbBasePartido, 2)
        Dim oBase As New DaoBase

        ' Opened before the Try, so a failure here never reaches the Finally that closes the
        ' database.
        dbAux = oBase.OpenDatabase(sNbBasePartido)
        Try
        CompletarAlinecionDatosGeneralesMySql = 0
        bReturnValue = CheckAcciones(dbAux, ErrorString)
        ' bReturnValue is a Short, so this test passes only when CheckAcciones gives the value of
        ' True, which is -1.
        If bReturnValue = True Then
            sSQL = "SELECT * FROM DatosGenerales"
            rsAlineacion = dbAux.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

            ' Only the first DatosGenerales row is edited; if the table is empty, strEquipos also
            ' keeps whatever it held before.
            If Not rsAlineacion.EOF Then
                rsAlineacion.Edit()
                ' LEqui and VEqui must be written before the colour calls below, which read them
                ' back from the same record.
                rsAlineacion.Fields("LEqui").Value = GetEquipacionesEquiposMysql(bdMySQL, rsAlineacion.Fields("CodCompeticion").Value, rsAlineacion.Fields("CodLocal").Value)
                rsAlineacion.Fields("VEqui").Value = GetEquipacionesEquiposMysql(bdMySQL, rsAlineacion.Fields("CodCompeticion").Value, rsAlineacion.Fields("CodVisitante").Value)
                Flags = 0
                Flags2 = 0
                ' Flags and Flags2 are read after each colour call as the second and third
                ' colours. They are zeroed only before the local call, so the visitor call starts
                ' from whatever the local call left in them.
                rsAlineacion.Fields("LC1").Value = GetColoresEquipacionMySql(rsAlineacion.Fields("CodLocal").Value, rsAlineacion.Fields("LEqui").Value, Flags, Flags2)
                rsAlineacion.Fields("LC2").Value = Flags
                rsAlineacion.Fields("LC3").Value = Flags2
                rsAlineacion.Fields("VC1").Value = GetColoresEquipacionMySql(rsAlineacion.Fields("CodVisitante").Value, rsAlineacion.Fields("VEqui").Value, Flags, Flags2)
                rsAlineacion.Fields("VC2").Value = Flags
                rsAlineacion.Fields("VC3").Value = Flags2
                ' Total length is the sum of the four periods, for example 2700 + 2820 + 0 + 0 =
                ' 5520 seconds.
                DuracionPartido = (rsAlineacion.Fields("NSegundos1Parte").Value + rsAlineacion.Fields("NSegundos2Parte").Value + rsAlineacion.Fields("NSegundos3Parte").Value + rsAlineacion.Fields("NSegundos4Parte").Value)
                rsAlineacion.Fields("NumeroEspectadores").Value = ElvitraAttendance
                ' The percentage uses integer division and is capped at 100. For example, 15000
                ' spectators in 20000 seats gives 75, while 25000 gives 125, which is stored as
                ' 100; zero capacity stores 0.
                If rsAlineacion.Fields("Capacidad").Value <> 0 Then
                    PorcentajeOcupacion = (rsAlineacion.Fields("NumeroEspectadores").Value * 100) \ rsAlineacion.Fields("Capacidad").Value
                    If PorcentajeOcupacion > 100 Then
                        rsAlineacion.Fields("PorcentajeOcupacion").Value = 100
                    Else
                        rsAlineacion.Fields("PorcentajeOcupacion").Value = PorcentajeOcupacion
                    End If


                Else
                    rsAlineacion.Fields("PorcentajeOcupacion").Value = 0
                End If
                rsAlineacion.Fields("NSegundosTotales").Value = DuracionPartido
                rsAlineacion.Fields("DuracionPartido").Value = DuracionPartido
                'Cargo los nombres de los equipos en el array global

                strEquipos(0).nidGs = CInt(rsAlineacion.Fields("CodLocal").Value)

                strEquipos(0).sNom = Trim(rsAlineacion.Fields("EquipoLocal").Value)
                strEquipos(0).sLV = "L"
                strEquipos(1).nidGs = CInt(rsAlineacion.Fields("CodVisitante").Value)
                strEquipos(1).sNom = Trim(rsAlineacion.Fields("EquipoVisitante").Value)
                strEquipos(1).sLV = "V"

                ' Only LSis is tested for DBNull; when it is present, VSis is copied as it stands,
                ' even if VSis is null.
                If Not IsDBNull(rsAlineacion.Fields("LSis").Value) Then
                    strEquipos(0).Sis = rsAlineacion.Fields("LSis").Value
                    strEquipos(1).Sis = rsAlineacion.Fields("VSis").Value

                Else
                    strEquipos(0).Sis = 0
                    strEquipos(1).Sis = 0
                End If

                ' strEquipos keeps the raw system value read above, while the record gets the
                ' value mapped by GetGSSistemaMySql.
                rsAlineacion.Fields("LSis").Value = GetGSSistemaMySql(strEquipos(0).Sis)
                rsAlineacion.Fields("VSis").Value = GetGSSistemaMySql(strEquipos(1).Sis)

                ' The current period is the last one before the first zero period, and the clock
                ' comes from that period's own seconds rather than the match total. For example,
                ' 2700, 1500 and 0 gives Parte 2, minute 25 and second 0.
                If rsAlineacion.Fields("NSegundos1Parte").Value = 0 Then
                    rsAlineacion.Fields("Parte").Value = 0
                    rsAlineacion.Fields("MinutoPartido").Value = 0
                    rsAlineacion.Fields("SegundoPartido").Value = 0
                ElseIf rsAlineacion.Fields("NSegundos2Parte").Value = 0 Then
                    rsAlineacion.Fields("Parte").Value = 1
                    rsAlineacion.Fields("MinutoPartido").Value = rsAlineacion.Fields("NSegundos1Parte").Value \ 60
                    rsAlineacion.Fields("SegundoPartido").Value = rsAlineacion.Fields("NSegundos1Parte").Value Mod 60
                ElseIf rsAlineacion.Fields("NSegundos3Parte").Value = 0 Then
                    rsAlineacion.Fields("Parte").Value = 2
                    rsAlineacion.Fields("MinutoPartido").Value = rsAlineacion.Fields("NSegundos2Parte").Value \ 60
                    rsAlineacion.Fields("SegundoPartido").Value = rsAlineacion.Fields("NSegundos2Parte").Value Mod 60
                ElseIf rsAlineacion.Fields("NSegundos4Parte").Value = 0 Then
                    rsAlineacion.Fields("Parte").Value = 3
                    rsAlineacion.Fields("MinutoPartido").Value = rsAlineacion.Fields("NSegundos3Parte").Value \ 60
                    rsAlineacion.Fields("SegundoPartido").Value = rsAlineacion.Fields("NSegundos3Parte").Value Mod 60
                Else
                    rsAlineacion.Fields("Parte").Value = 4
                    rsAlineacion.Fields("MinutoPartido").Value = rsAlineacion.Fields("NSegundos4Parte").Value \ 60
                    rsAlineacion.Fields("SegundoPartido").Value = rsAlineacion.Fields("NSegundos4Parte").Value Mod 60
                End If

                rsAlineacion.Fields("NJugadasLocal").Value = GetNumeroJugadas(dbAux, 1)
                rsAlineacion.Fields("NJugadasVisitante").Value = GetNumeroJugadas(dbAux, 2)
                ' GetNumeroPosesiones returns the local count, and CodPosicion is read right after
                ' the call as the visitor count.
                rsAlineacion.Fields("NPosesionesLocal").Value = GetNumeroPosesiones(dbAux, CodPosicion)
                rsAlineacion.Fields("NPosesionesVisitante").Value = CodPosicion
                rsAlineacion.Fields("Resultado").Value = GetResultadosFromJugadasFlow(dbAux)
                rsAlineacion.Fields("ResultadoPenaltis").Value = GetResultadosFromLPenaltis(dbAux)
                ' The state is preset to 7 and passed to AdivinaEstado with the match log file;
                ' whatever it returns replaces the preset.
                rsAlineacion.Fields("CodEstadoPartido").Value = 7
                Estado = AdivinaEstado(Globales.FicheroLogPartido, rsAlineacion.Fields("CodEstadoPartido").Value)

                rsAlineacion.Fields("CodEstadoPartido").Value = Estado
                rsAlineacion.Update(1, False)
            End If

            rsAlineacion.Close()

            sSQL = "SELECT NIDJugador, idElvitra, Jugador, CodigoEquipo, NombreEquipo, LocalVisitante, CodDemarcacion, Demarcacion, CodLV, Tarjeta, PSis FROM Alineacion"
            rsAlineacion = dbAux.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)


            Do While Not rsAlineacion.EOF

                ' The player lookup concatenates idElvitra and the global CodigoDeporte into the
                ' SQL, so a player counts as matched only for the current sport.
                sSQL = "SELECT idJugador, idDemarcacion, nbJugador FROM Jugadores WHERE idJugadorElvitra = " & Trim(rsAlineacion.Fields("idElvitra").Value)
                sSQL = sSQL & " AND idDeporte = " & Trim(CodigoDeporte)
                rsAux2 = New ADODB.Recordset
                rsAux2.Open(sSQL, bdMySQL)
                rsAlineacion.Edit()


                If rsAux2.EOF = False Then
                    rsAlineacion.Fields("NIDJugador").Value = rsAux2.Fields("idJugador").Value
                    rsAlineacion.Fields("Jugador").Value = Trim(rsAux2.Fields("nbJugador").Value)
                    rsAlineacion.Fields("CodDemarcacion").Value = rsAux2.Fields("idDemarcacion").Value
                    ' Any idDemarcacion other than 1 to 4 falls back to Centrocampista, which is
                    ' also the default for unmatched players.
                    Select Case rsAux2.Fields("idDemarcacion").Value
                        Case 1
                            rsAlineacion.Fields("Demarcacion").Value = "Portero"
                        Case 2
                            rsAlineacion.Fields("Demarcacion").Value = "Defensa"
                        Case 3
                            rsAlineacion.Fields("Demarcacion").Value = "Centrocampista"
                        Case 4
                            rsAlineacion.Fields("Demarcacion").Value = "Delantero"
                        Case Else
                            rsAlineacion.Fields("Demarcacion").Value = "Centrocampista"
                    End Select
                Else
                    ' An unmatched player keeps a negative NIDJugador (minus its idElvitra) so it
                    ' cannot clash with a real id. Processing goes on, and ErrorString holds only
                    ' the last missing player.
                    rsAlineacion.Fields("Jugador").Value = "D.C."
                    rsAlineacion.Fields("NIDJugador").Value = -rsAlineacion.Fields("idElvitra").Value

                    rsAlineacion.Fields("CodDemarcacion").Value = 3
                    rsAlineacion.Fields("Demarcacion").Value = "Centrocampista"
                    bReturnValue = 0
                    ErrorString = "Error: it doesn't exist the player: " & Trim(rsAlineacion.Fields("idElvitra").Value) & " in the database Drasara, maching Gs ElvitraPlayer. It is neeeded to import and  to match players"
                    ' The message box is modal, so the whole import waits here until someone
                    ' dismisses it, once for each unmatched player.
                    MsgBox("Error. Jugador sin nombre en el partido (2): " & Globales.PartidoActivo & "En la base Drasara no existe el jugador cuyo IdElvitra es: " & Trim(rsAlineacion.Fields("idElvitra").Value) & ". Si el jugador es nuevo, es necesario que pares el importer y lo vuelvas arrancar para que se actualice.", MsgBoxStyle.Critical, "Atención")

                End If

                ' CodLV 1 selects strEquipos(0), the local team, and CodLV 2 selects
                ' strEquipos(1), the visitor, as filled from DatosGenerales above.
                rsAlineacion.Fields("CodigoEquipo").Value = strEquipos(rsAlineacion.Fields("CodLV").Value - 1).nidGs
                rsAlineacion.Fields("NombreEquipo").Value = strEquipos(rsAlineacion.Fields("CodLV").Value - 1).sNom
                rsAlineacion.Fields("LocalVisitante").Value = strEquipos(rsAlineacion.Fields("CodLV").Value - 1).sLV

                ' Every card flag is cleared here so that the Tarjeta pass below is the only
                ' source of card values.
                rsAlineacion.Fields("Tarjeta").Value = 0
                rsAux2.Close()
                rsAlineacion.Update(1, False)
                rsAlineacion.MoveNext()

            Loop
            rsAlineacion.Close()
            'Establecemos el tiempo final de todos los jugadores 
            sSQL = "SELECT TiempoEntra, TiempoSale, Tiempo, Puesto FROM Alineacion WHERE CodPuesto = 1"
            rsAlineacion = dbAux.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rsAlineacion.EOF
                rsAlineacion.Edit()
                rsAlineacion.Fields("TiempoEntra").Value = 0
                rsAlineacion.Fields("TiempoSale").Value = DuracionPartido
                rsAlineacion.Fields("Tiempo").Value = DuracionPartido
                rsAlineacion.Fields("Puesto").Value = "T"
                rsAlineacion.Update(1, False)
                rsAlineacion.MoveNext()
            Loop
            rsAlineacion.Close()
            'Ponemos el tiempo final de los jugadores que no han jugado a -1
            sSQL = "SELECT Tiempo, TiempoEntra, TiempoSale, Puesto, CodPuesto FROM Alineacion WHERE CodPuesto <> 1"
            rsAlineacion = dbAux.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rsAlineacion.EOF
                rsAlineacion.Edit()
                rsAlineacion.Fields("Tiempo").Value = -1
                rsAlineacion.Fields("TiempoEntra").Value = -1
                rsAlineacion.Fields("TiempoSale").Value = -1
                rsAlineacion.Fields("Puesto").Value = "R"
                rsAlineacion.Fields("CodPuesto").Value = 10
                rsAlineacion.Update(1, False)
                rsAlineacion.MoveNext()
            Loop
            rsAlineacion.Close()
            ' Runs after lineup times are reset and before Cambios minutes and seconds are read by
            ' the substitution pass.
            ArreglarMinutoParte(dbAux)
            'Empezamos a posicionar los tiempos de los jugadores
            sSQL = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJugEntra, NumJugSale, CodLV FROM Cambios"
            ' Substitutions are replayed in the order the recordset returns them, because the
            ' query has no ORDER BY.
            rsAlineacion = dbAux.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rsAlineacion.EOF
                'Ponemos el tiempo de salida a los jugadores que han sido cambiados
                ActualizarTiempo(dbAux, "TiempoSale", rsAlineacion.Fields("IDParte").Value, rsAlineacion.Fields("MinutoPartido").Value, rsAlineacion.Fields("SegundoPartido").Value, rsAlineacion.Fields("NumJugSale").Value, rsAlineacion.Fields("CodLV").Value)
                'Ponemos el puesto anterior a los jugadores que han sido cambiados
                ActualizarPuesto(dbAux, 1, rsAlineacion.Fields("NumJugSale").Value, rsAlineacion.Fields("CodLV").Value)
                'Ponemos el tiempo de los jugadores que han entrado hasta el final del partido
                ActualizarTiempoEnAlineacion(dbAux, rsAlineacion.Fields("NumJugEntra").Value, rsAlineacion.Fields("CodLV").Value, DuracionPartido)
                'Ponemos el tiempo de entrada a los jugadores que han entrado
                ActualizarTiempo(dbAux, "TiempoEntra", rsAlineacion.Fields("IDParte").Value, rsAlineacion.Fields("MinutoPartido").Value, rsAlineacion.Fields("SegundoPartido").Value, rsAlineacion.Fields("NumJugEntra").Value, rsAlineacion.Fields("CodLV").Value)
                'Ponemos el puesto posterior a los jugadores que han cambiado
                ActualizarPuesto(dbAux, 2, rsAlineacion.Fields("NumJugEntra").Value, rsAlineacion.Fields("CodLV").Value)
                rsAlineacion.MoveNext()
            Loop
            rsAlineacion.Close()

            'Actualizamos el campo Portero en la tabla Alineacion
            sSQL = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJug, CodColor, CodLV, CodReceptorTarjeta FROM Tarjeta WHERE CodReceptorTarjeta = 1"
            rsAlineacion = dbAux.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Do While Not rsAlineacion.EOF

                ' Every card, of any colour, is recorded in Alineacion first; only CodColor 2 goes
                ' on to change times and positions.
                ActualizarTarjetaEnAlineacion(dbAux, rsAlineacion.Fields("CodColor").Value, rsAlineacion.Fields("NumJug").Value, rsAlineacion.Fields("CodLV").Value)
                If rsAlineacion.Fields("CodColor").Value = 2 Then
                    ' The exit time is set only when GetPuestoJugador gives a value below 3, but
                    ' ActualizarPuesto with 3 runs for every red card either way.
                    If GetPuestoJugador(dbAux, rsAlineacion.Fields("NumJug").Value, rsAlineacion.Fields("CodLV").Value) < 3 Then
                        'Ponemos el tiempo de los jugadores que han sido expulsados
                        ActualizarTiempo(dbAux, "TiempoSale", rsAlineacion.Fields("IDParte").Value, rsAlineacion.Fields("MinutoPartido").Value, rsAlineacion.Fields("SegundoPartido").Value, rsAlineacion.Fields("NumJug").Value, rsAlineacion.Fields("CodLV").Value)
                        ' A sent-off player who was in goal ends his goalkeeper spell in the plays
                        ' with -1 and loses the Portero flag ("0") in Alineacion.
                        If JugadorJugandoPortero(dbAux, rsAlineacion.Fields("NumJug").Value, rsAlineacion.Fields("CodLV").Value) Then

                            PonerPorteroEnJugadas(dbAux, rsAlineacion.Fields("CodLV").Value, rsAlineacion.Fields("IDParte").Value, rsAlineacion.Fields("MinutoPartido").Value, rsAlineacion.Fields("SegundoPartido").Value, -1)
                            ActualizarTabla(dbAux, "Alineacion", "Portero", "0", "CodLV = " & Trim(rsAlineacion.Fields("CodLV").Value) & " AND Dorsal = " & Trim(rsAlineacion.Fields("NumJug").Value))
                        End If
                    End If
                    'Ponemos el puesto posterior a los jugadores que han sido expulsados
                    ActualizarPuesto(dbAux, 3, rsAlineacion.Fields("NumJug").Value, rsAlineacion.Fields("CodLV").Value)
                End If
                rsAlineacion.MoveNext()
            Loop
            rsAlineacion.Close()


            ' This second pass over Cambios runs after the card pass and gives the goalkeeper
            ' spell to an entering player for whom JugadorPortero is true, setting Portero to "-1"
            ' for that dorsal and side.
            sSQL = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJugEntra, NumJugSale, CodLV FROM Cambios"
            rsAlineacion = dbAux.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rsAlineacion.EOF
                If JugadorPortero(dbAux, rsAlineacion.Fields("NumJugEntra").Value, rsAlineacion.Fields("CodLV").Value) Then
                    PonerPorteroEnJugadas(dbAux, rsAlineacion.Fields("CodLV").Value, rsAlineacion.Fields("IDParte").Value, rsAlineacion.Fields("MinutoPartido").Value, rsAlineacion.Fields("SegundoPartido").Value, rsAlineacion.Fields("CodLV").Value)
                    ActualizarTabla(dbAux, "Alineacion", "Portero", "-1", "CodLV = " & Trim(rsAlineacion.Fields("CodLV").Value) & " AND Dorsal = " & Trim(rsAlineacion.Fields("NumJugEntra").Value))
                End If
                rsAlineacion.MoveNext()
            Loop
            rsAlineacion.Close()

            ' These final steps run only after all lineup times, positions and goalkeeper flags
            ' have been written.
            RellenarJugadasFlow(dbAux)
            ActualizaNJugadasPosesiones(dbAux)
            CheckCoordenadasPorteriaRemates(FicheroLog, sFicheroProcesar, sNbBasePartido, dbAux)

        Else
            bReturnValue = 0

        End If
        Finally
        ' Closed on both branches of the CheckAcciones test, and on an exception.
        oBase.CloseDatabase(dbAux)
        ' The database is closed and the helper released on both branches of the CheckAcciones
        ' test and on an exception, since this sits in Finally.
        oBase = Nothing
        End Try
        WriteLogPartido("Info: End process to populate database" & sNbBasePartido, 2)
        ' Any earlier assignment to the function name is replaced here, so the result is always
        ' bReturnValue.
        CompletarAlinecionDatosGeneralesMySql = bReturnValue


    End Function
End Module
