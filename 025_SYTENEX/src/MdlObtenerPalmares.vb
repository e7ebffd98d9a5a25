Module MdlObtenerPalmares
    ''' <summary>
    ''' These module fields are shared between the routines. idUnico, YearComp and Pais are set per
    ''' competition or team, and the title routines read them when writing rows.
    ''' </summary>
    Dim TipoCompeticion As Short 'Nos indica qué tipo de competición es (Liga, Copa, Amistoso de selección, etc..)
    Dim JornadaMax As Short 'Nos indica el número máximo de jornadas de la competición
    Dim Division As Short 'Nos indica el campo división de la competición
    Dim bdTC As ADOconnection 'Nos sirve para abrir o cerrar rapidamente bases de datos
    Dim bdTodas As ADODB.Connection
    Dim idUnico As Short 'Nos indica el código identificativo de la competición con el servidor, independientemente del sistema (MySql o Access)
    Dim Pais As String

    Public Sub ObtenerPalmares()

        Dim bdActual As ADODB.Connection 'Nos contendrá la base de datos donde se encuentra la competición actual en Access
        Dim bdActual_2 As ADOconnection
        Dim sCodigo As String 'Instrucción de SQL para acceder a una tabla cualquiera
        Dim rsCodigo As ADODB.Recordset 'Recordset para acceder a tablas 
        Dim sRuta As String 'Almacena la ruta del archivos de la competición
        Dim sArchivo As String
        Dim sDiscoBase As String

        Try
            bdTC = New ADOconnection
            'Me abrimos la base de datos de palmares
            bdTodas = bdG.OpenDatabase(DiscoBase, "\Drasara\BasesDatos\", "Drasara_Temporadas", ADOconnection.TipoAcceso.LecturaEscritura)
        Catch
            ' End stops the whole program, so a failed open aborts every remaining code instead of
            ' skipping one.
            MsgBox("No se puede abrir " & DiscoBase & "\Drasara\BasesDatos\Drasara_Temporadas.mdb" & Err.Description)
            End
        End Try


        ' DiscoBase is replaced only after the honours database has been opened. From here on, the
        ' competition files and every BE statistics path are built from Unidad_Servidor.
        DiscoBase = Unidad_Servidor
        Try
        For CodC As Short = 1000 To 1 Step -1
            'Codigo competicion se pasa en el area de clases
            CodigoCompeticion = CodC
            ' Codes are padded to five digits, e.g. 17 becomes 00017.mdb. Codes with no file in
            ' either place are skipped.
            sRuta = DiscoBase & "\drasara\BasesDatos\" & Format$(CodC, "00000") & ".mdb"
            sArchivo = Format$(CodC, "00000")
            sDiscoBase = DiscoBase
            ' If the file is missing under the base path, the \DiscoH copy is tried instead.
            ' Statistics files further down are only ever looked up under DiscoBase, never under
            ' \DiscoH.
            If My.Computer.FileSystem.FileExists(sRuta) = False Then
                sRuta = DiscoBase & "\DiscoH\drasara\BasesDatos\" & Format$(CodC, "00000") & ".mdb"
                sDiscoBase = DiscoBase & "\DiscoH"
            End If
            If My.Computer.FileSystem.FileExists(sRuta) = True Then
                bdActual_2 = New ADOconnection
                Try
                    'En una base de Access
                    bdActual = bdG.OpenDatabase(sDiscoBase, "\Drasara\BasesDatos\", sArchivo, ADOconnection.TipoAcceso.LecturaEscritura)
                Catch
                    MsgBox("No se puede abrir " & sDiscoBase & "\Drasara\BasesDatos\" & sArchivo & Err.Description)
                    End
                End Try

                sCodigo = "SELECT * FROM Descripcion"
                rsCodigo = New ADODB.Recordset
                rsCodigo.Open(sCodigo, bdActual)
                Try
                    ' A Descripcion table without Jornadas gives 0. The standings are then read
                    ' for matchday 0, which finds no champion unless the fallback query in
                    ' GetEquipoFromClasificacionLiga runs.
                    JornadaMax = rsCodigo.Fields("Jornadas").Value
                Catch ex As Exception
                    JornadaMax = 0

                End Try

                TipoCompeticion = rsCodigo.Fields("TipoCompeticion").Value
                Try
                    Division = rsCodigo.Fields("Division").Value
                Catch ex As Exception
                    Division = 0

                End Try
                ' Besides returning the id, this sets the shared YearComp that every title call
                ' below passes on. It must run before them. A code with no row returns 0 and keeps
                ' the previous competition's year.
                idUnico = GetIdUnico(bdTodas, CodC)
                'Ahora en función de los campos anteriores determinaremos qué tipo de competición es
                'Analizaremos cada caso por separado
                Select Case TipoCompeticion
                    Case 1  'En caso de tratarse de una liga
                        Select Case Division
                            Case 0 'Se trata de una competición sin división
                                WriteLog("Competición sin división: " & Trim(CodigoCompeticion))
                            Case 1 'En este caso sólo analizaremos la liga 1ª división y OK
                                ' Only first-division leagues with fewer than 99 matchdays and a
                                ' row in the competitions table are read. The team in position 1
                                ' on the last matchday is the champion.
                                If JornadaMax < 99 AndAlso idUnico <> 0 Then
                                    Dim idEquipo As Integer = GetEquipoFromClasificacionLiga(bdActual, 1, JornadaMax)
                                    ' The title id depends on the competition. Two idUnico values
                                    ' get their own ids, and every other first division records
                                    ' title 1.
                                    Select Case idUnico
                                        Case 196 'Segunda Division Juvenil Masculina, España masculina
                                            DarDeAltaPalmaresDeEstadisticas(CodC, 5, idEquipo, YearComp)
                                        Case 215 'Segunda Division Juvenil Femenina, España Femenina
                                            DarDeAltaPalmaresDeEstadisticas(CodC, 6, idEquipo, YearComp)
                                        Case Else
                                            DarDeAltaPalmaresDeEstadisticas(CodC, 1, idEquipo, YearComp)
                                    End Select

                                End If
                            Case 2 'No hacemos nada en esta división
                            Case Else 'El resto de divisiones 
                        End Select
                    Case 2 'En caso de tratarse de una copa
                        ' Cups are chosen by idUnico. Any cup not listed, including 11, records
                        ' nothing. Some cases credit players from the BE statistics file and the
                        ' others from the competition's own Jugadores table.
                        Select Case idUnico
                            Case 29 'Copa Intercontinental Palmares
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                ' The final's winner, loser and third-place winner get separate
                                ' title ids 500, 501 and 502.
                                DarDeAltaDesdeBaseCompeticion(bdActual, 500, idEquipo, YearComp, CodC)
                                'Determinar el subcampeon
                                'Necesito saber quien es el subcampeon
                                idEquipo = GetIdEquipoPuestoFromCalendario(bdActual, 2)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 501, idEquipo, YearComp, CodC)
                                'Necesito saber quien es el tercer clasificado de la intercontinental
                                idEquipo = GetIdEquipoPuestoFromCalendario(bdActual, 3)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 502, idEquipo, YearComp, CodC)

                            Case 41 'Liga Campeones de Africanos 
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 520, idEquipo, YearComp, CodC)

                            Case 20 'Copa de Europa de Clubes
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 101, idEquipo, YearComp, CodC)
                            Case 11 'Recopa de Europa
                            Case 15 'Copa del Rey
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 100, idEquipo, YearComp, CodC)
                            Case 130 'Copauisa
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 510, idEquipo, YearComp, CodC)
                            Case 157 'Copa de Oceania
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 800, idEquipo, YearComp, CodC)
                            Case 238 'Mundialito F-5
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaPalmaresDeEstadisticas(CodC, 10, idEquipo, YearComp)
                            Case 239 'Mundialito B-23
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaPalmaresDeEstadisticas(CodC, 12, idEquipo, YearComp)
                            Case 240 'Copa Africa Campeones
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaPalmaresDeEstadisticas(CodC, 2, idEquipo, YearComp)
                            Case 244 'Indoor Copa Europa
                                ' This final is played over two legs, so the aggregate-score
                                ' version is used.
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendarioADoblePartido(bdActual, 1)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 4, idEquipo, YearComp, CodC)
                            Case 247 'Copa Europa de Palas
                                Dim idEquipo As Integer = GetIdEquipoPuestoFromCalendario(bdActual, 1)
                                DarDeAltaDesdeBaseCompeticion(bdActual, 13, idEquipo, YearComp, CodC)
                        End Select
                        rsCodigo.Close()
                        rsCodigo = Nothing
                    Case Else 'Se trata de opciones que nos dan iguales
                End Select
                ' Each competition database is closed before the next code is opened.
                bdActual.Close()
                bdActual_2 = Nothing
            End If
        Next
        Finally
            bdTodas.Close()
        End Try
        MsgBox("El proceso ha finalizado", MsgBoxStyle.Information, "Atención")
    End Sub

    ''' <summary>
    ''' Looks the code up in Competiciones_Todas. It returns 0 when there is no row, and only a
    ''' found row updates the shared YearComp.
    ''' </summary>
    Public Function GetIdUnico(ByVal bdTc As ADODB.Connection, ByVal lIdC As Integer) As Integer
        'Objetivo: Retornar el código único de la competición pasada como argumento (idC)
        Dim iUnico As Integer = 0
        Dim rsTodas As ADODB.Recordset
        Dim sCodigo As String

        sCodigo = "SELECT idUnico, Temporada FROM Competiciones_Todas WHERE Codigo = " & Trim(lIdC)
        rsTodas = New ADODB.Recordset
        rsTodas.Open(sCodigo, bdTc, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        If rsTodas.EOF = False Then
            YearComp = rsTodas.Fields("Temporada").Value
            iUnico = rsTodas.Fields("idUnico").Value
        Else
            'No lo encuentra
        End If
        rsTodas.Close()
        Return iUnico
    End Function

    ''' <summary>
    ''' Same contract as GetIdUnico, read from the MySQL Competiciones table through bdMySQL.
    ''' </summary>
    Public Function GetIdUnico_MySql(ByVal lIdC As Integer) As Integer
        'Objetivo: Retornar el código único de la competición pasada como argumento (idC)
        Dim iUnico As Integer = 0
        Dim rsTodas As ADODB.Recordset
        Dim sCodigo As String

        sCodigo = "SELECT idCompeUnico, Temporada FROM Competiciones WHERE idCompe = " & Trim(lIdC)
        rsTodas = New ADODB.Recordset

        rsTodas.Open(sCodigo, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        If rsTodas.EOF = False Then
            YearComp = rsTodas.Fields("Temporada").Value
            iUnico = rsTodas.Fields("idCompeUnico").Value
        Else
            'No lo encuentra
        End If
        rsTodas.Close()
        rsTodas = Nothing

        Return iUnico
    End Function

    ''' <summary>
    ''' Returns the CodigoEquipo in position iPuesto on matchday NJornadas. It returns 0 when no row
    ''' matches and -1 when the rows cannot be read. The title routines ignore both because they
    ''' exit when the id is 0 or less.
    ''' </summary>
    Public Function GetEquipoFromClasificacionLiga(ByVal bdTmp As ADODB.Connection, ByVal iPuesto As Short, ByVal NJornadas As Short) As Integer
        'Objetivo: Retornar el código que corresponde a un determinado equipo
        'Recibe: - bdTmp.- Base de datos a la que abriremos a través de ADO
        '        - iPuesto.-sólo servirá en el caso de múltiples clasificaciones finales, con esta variable le indicaremos
        ' el código que se asignará al cuadro final
        Dim TB_CalendarioLiga As String
        Dim rsTB_CalendarioLiga As ADODB.Recordset

        TB_CalendarioLiga = "SELECT CodigoEquipo, Equipo FROM ClasificacionTMP WHERE Jornada = " & Trim(NJornadas) _
        & " AND Puesto = " & Trim(iPuesto)

        rsTB_CalendarioLiga = New ADODB.Recordset
        Try
            rsTB_CalendarioLiga.Open(TB_CalendarioLiga, bdTmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        Catch ex As Exception
            ' Runs only when the first query throws. The matchday filter is dropped, so the first
            ' row with that position is taken whatever its matchday.
            TB_CalendarioLiga = "SELECT CodigoEquipo, Equipo FROM ClasificacionTMP WHERE  Puesto = " & Trim(iPuesto)
            rsTB_CalendarioLiga = New ADODB.Recordset
            rsTB_CalendarioLiga.Open(TB_CalendarioLiga, bdTmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        End Try
        Try
            If rsTB_CalendarioLiga.EOF = False Then
                GetEquipoFromClasificacionLiga = rsTB_CalendarioLiga.Fields("CodigoEquipo").Value
            Else
                GetEquipoFromClasificacionLiga = 0
                WriteLog("Base de datos con Calendario mal, no se encuentra el campeón, CodigoUnico= " & Trim(idUnico) & " Año=" & Trim(YearComp) & ", competición: " & Trim(CodigoCompeticion))
            End If
            rsTB_CalendarioLiga.Close()
            rsTB_CalendarioLiga = Nothing
        Catch ex As Exception
            WriteLog("Base de datos con Calendario mal, no se encuentra el campeón, CodigoUnico= " & Trim(idUnico) & " Año=" & Trim(YearComp) & ", competición: " & Trim(CodigoCompeticion))
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' Credits title iTipoTit to every player of team lidEq who has more than zero minutes in the
    ''' competition's BE statistics file. Logs and does nothing if that file is missing.
    ''' </summary>
    Public Sub DarDeAltaPalmaresDeEstadisticas(ByVal lCodC As Integer, ByVal iTipoTit As Short, ByVal lidEq As Integer, ByVal iYear As Short)
        Dim bdActual As ADODB.Connection    'Contendra la base de datos de la fase de grupos
        Dim bdActual_2 As ADOconnection
        Dim rsJugadores As ADODB.Recordset
        Dim rsPalmares As ADODB.Recordset
        Dim sSqlCadena As String

        Dim NombreUnidad As String
        Dim TXT_FechaHasta As String
        Dim NombreBase As String
        Dim FechaLimite As String


        ' Builds a timestamp in yyyy-MM-dd HH:mm:ss form that is appended to usrModif, so these
        ' rows carry the moment of loading.
        TXT_FechaHasta = Format$(My.Computer.Clock.LocalTime.Year, "0000") & "-" & _
                         Format$(My.Computer.Clock.LocalTime.Month, "00") & "-" & _
                         Format$(My.Computer.Clock.LocalTime.Day, "00")
        FechaLimite = TXT_FechaHasta & " " & Format$(My.Computer.Clock.LocalTime.Hour, "00") & ":" & _
           Format$(My.Computer.Clock.LocalTime.Minute, "00") & ":" & _
           Format$(My.Computer.Clock.LocalTime.Second, "00")

        ' This catches both 0 (no champion found) and -1 (standings unreadable), so no row is ever
        ' written for an unknown team.
        If lidEq <= 0 Then Exit Sub

        NombreUnidad = DiscoBase & "\drasara\Estadisticas\BE" & Format$(lCodC, "00000") & "\BE" & Format$(lCodC, "00000") & ".Mdb"
        NombreBase = "BE" & Format$(lCodC, "00000")

        If My.Computer.FileSystem.FileExists(NombreUnidad) Then
            'Me creo la base de datos
            bdActual_2 = New ADOconnection
            'A continuación abrimos la base de datos de detalle y resumen de estadísticas
            Try
                bdActual = bdG.OpenDatabase(DiscoBase, "\Drasara\Estadisticas\" & NombreBase & "\", NombreBase, ADOconnection.TipoAcceso.LecturaEscritura)
            Catch
                MsgBox("No se puede abrir " & NombreUnidad & Err.Description)
                End
            End Try
            'Nos quedamos ya únicamente con la base que deberemos actualiza
            sSqlCadena = "SELECT NIDJugador, NombreEquipo FROM Jugadores WHERE CodigoEquipo = " & Trim(lidEq) & " AND NMinutosJugados > 0"
            rsJugadores = New ADODB.Recordset
            rsJugadores.Open(sSqlCadena, bdActual, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            ' Pais is module-level and set once per team. Every row written for this team shares
            ' it.
            Pais = GetPaisClub(lidEq)
            While rsJugadores.EOF = False
                ' One honour is identified by player, type 6, year, title, team and idCompeUnico.
                ' A new row is only added when none matches, so a rerun adds no duplicates and
                ' never changes existing rows.
                sSqlCadena = "SELECT * FROM Palmares_Jugadores"
                sSqlCadena = sSqlCadena & " WHERE  idProtagonista = " & Trim(rsJugadores.Fields("NIDJugador").Value)
                sSqlCadena = sSqlCadena & " AND idTipoProtagonista = 6"
                sSqlCadena = sSqlCadena & " AND Year = " & Trim(iYear)
                sSqlCadena = sSqlCadena & " AND idTitulo = " & Trim(iTipoTit)
                sSqlCadena = sSqlCadena & " AND idEquipo = " & Trim(lidEq)
                sSqlCadena = sSqlCadena & " AND idCompeUnico = " & Trim(idUnico)

                rsPalmares = New ADODB.Recordset
                ' A dynamic, optimistic cursor is used because AddNew and Update need an updatable
                ' recordset.
                rsPalmares.Open(sSqlCadena, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rsPalmares.EOF Then
                    rsPalmares.AddNew()
                    rsPalmares.Fields("idProtagonista").Value = rsJugadores.Fields("NIDJugador").Value
                    rsPalmares.Fields("idTipoProtagonista").Value = 6
                    rsPalmares.Fields("Year").Value = iYear
                    rsPalmares.Fields("Pais").Value = Pais
                    rsPalmares.Fields("idTitulo").Value = iTipoTit
                    rsPalmares.Fields("idEquipo").Value = lidEq
                    rsPalmares.Fields("idEquipoElvitra").Value = GetIdEquipoElvitra(lidEq)

                    rsPalmares.Fields("idProtagonistaElvitra").Value = GetIdJugadorElvitra(rsJugadores.Fields("NIDJugador").Value)
                    rsPalmares.Fields("usrModif").Value = sFechaHoy & "-" & Maquina & "-Proceso automatico de carga - " & FechaLimite
                    rsPalmares.Fields("ExtraInfo").Value = ""
                    rsPalmares.Fields("idCompeUnico").Value = idUnico
                    rsPalmares.Fields("idCompeElvitra").Value = GetidCompElvitra(idUnico)


                    rsPalmares.Update()
                End If
                rsPalmares.Close()
                rsPalmares = Nothing
                rsJugadores.MoveNext()
            End While
            rsJugadores.Close()
            rsJugadores = Nothing
            bdActual.Close()
            bdActual_2 = Nothing
        Else
            WriteLog("No existe la base " & DiscoBase & "\drasara\Estadisticas\BE" & Format$(lCodC, "00000") & "\BE" & Format$(lCodC, "00000") & ".Mdb")
        End If

    End Sub

    Public Function GetIdEquipoPuestoFromCalendario(ByVal bdTmp As ADODB.Connection, ByVal iPuesto As Short) As Integer
        'Objetivo: Retornar el código que corresponde a un determinado equipo
        'Recibe: - bdTmp.- Base de datos a la que abriremos a través de ADO
        '        - iPuesto.-sólo servirá en el caso de múltiples clasificaciones finales, con esta variable le indicaremos
        ' el código que se asignará al cuadro final
        Dim TB_CalendarioLiga As String
        Dim rsTB_CalendarioLiga As ADODB.Recordset
        Dim GolesLocal As Short
        Dim GolesVisitante As Short

        ' Puestos 1 and 2 both read the final (PuestoFinal 1 or 0). Puesto 3 reads the third-place
        ' match. Only the first row returned is used.
        Select Case iPuesto
            Case 1, 2
                TB_CalendarioLiga = "SELECT * FROM Calendario WHERE CodFase = 1 AND (PuestoFinal = 1 OR PuestoFinal = 0)"
            Case Else
                TB_CalendarioLiga = "SELECT * FROM Calendario WHERE CodFase = 1 AND PuestoFinal = 3"
        End Select

        rsTB_CalendarioLiga = New ADODB.Recordset
        Try
            rsTB_CalendarioLiga.Open(TB_CalendarioLiga, bdTmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            If rsTB_CalendarioLiga.EOF = False Then
                ' Penalties are added to goals so a shootout decides a drawn single match.
                ' Example: 1-1 with penalties 4-3 gives 5 against 4, so the home side wins.
                GolesLocal = rsTB_CalendarioLiga.Fields("GolesLocal").Value + rsTB_CalendarioLiga.Fields("PenaltisLoc").Value
                GolesVisitante = rsTB_CalendarioLiga.Fields("GolesVisitante").Value + rsTB_CalendarioLiga.Fields("PenaltisVis").Value
                If GolesLocal > GolesVisitante Then
                    'Gana el local
                    If iPuesto = 1 Or iPuesto = 3 Then
                        GetIdEquipoPuestoFromCalendario = rsTB_CalendarioLiga.Fields("CodigoLocal").Value
                    Else
                        GetIdEquipoPuestoFromCalendario = rsTB_CalendarioLiga.Fields("CodigoVisitante").Value
                    End If

                Else
                    If iPuesto = 1 Or iPuesto = 3 Then
                        GetIdEquipoPuestoFromCalendario = rsTB_CalendarioLiga.Fields("CodigoVisitante").Value
                    Else
                        GetIdEquipoPuestoFromCalendario = rsTB_CalendarioLiga.Fields("CodigoLocal").Value
                    End If
                End If
            Else
                WriteLog("Base de datos con Calendario mal, no se encuentra la final, Puesto: " & Trim(iPuesto) & ", CodigoUnico= " & Trim(idUnico) & " Año=" & Trim(YearComp) & ", competición: " & Trim(CodigoCompeticion))
                GetIdEquipoPuestoFromCalendario = 0
            End If
            rsTB_CalendarioLiga.Close()
        Catch ex As Exception
            WriteLog("Base de datos con Calendario mal, no se encuentra la final, Puesto: " & Trim(iPuesto) & ", CodigoUnico= " & Trim(idUnico) & " Año=" & Trim(YearComp) & ", competición: " & Trim(CodigoCompeticion))
            GetIdEquipoPuestoFromCalendario = 0
        End Try

        rsTB_CalendarioLiga = Nothing

    End Function

    'Finalidad: Realizar las altas en las tablas de palmarés
    'Cabeceras: - [Local] iTipoTit.- Identificamos el tipo de título
    '           - [Local] lidEq.- Obtendremos el equipo despues de analizar las clasificaciones
    '           - [Local] idComp .- Nos devolverá el Id de la competición
    '           - [Local] iYear.- obtendremos el año de realización de la competención
    Public Sub DarDeAltaDesdeBaseCompeticion(ByVal bdTmp As ADODB.Connection, ByVal iTipoTit As Short, ByVal lidEq As Integer, ByVal iYear As Short, ByVal idComp As Integer)
        ' Exits before any query, so a missing champion (0) or read failure (-1) writes nothing.
        If lidEq <= 0 Then Exit Sub
        'Recorremos la tabla de tabjugadores y vamos dando de alta un registro por cada jugador
        Dim bdComp As ADODB.Connection
        Dim bdComp_2 As ADOconnection
        Dim rsJugadores As ADODB.Recordset
        Dim rsPalmares As ADODB.Recordset
        Dim sSqlCadena As String
        Dim bSeHaJugado As Boolean 'Con este boolean sabremos si el jugador ha jugado o no ese partido con lo cuál le daremos o no de alta o realizaremos modificaciones
        Dim sNombreUnidad As String
        Dim sNombreBase As String
        Dim HayEstadisticas As Boolean
        ' Reads every player registered for the team, with no minutes filter. Minutes are checked
        ' later only when a statistics file exists.
        sSqlCadena = "SELECT NIDJugador, Equipo FROM Jugadores WHERE CodigoEquipo = " & Trim(lidEq)
        rsJugadores = New ADODB.Recordset
        rsJugadores.Open(sSqlCadena, bdTmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        Pais = GetPaisClub(lidEq)
        'Hay que ver si estamos hablando de Home & Away o de SuperCopa 
        'o de UefaIntertoto
        sNombreUnidad = ""
        sNombreBase = ""
        ' Titles 500, 501, 502, 510 and 800 never consult statistics, so every registered player
        ' is credited. Other titles use the BE file when it exists and also credit every player
        ' when it does not.
        Select Case iTipoTit
            Case 500, 501, 502, 510, 800
                HayEstadisticas = False
            Case Else
                sNombreUnidad = DiscoBase & "\drasara\estadisticas\BE" & Format$(idComp, "00000") & "\BE" & Format$(idComp, "00000") & ".mdb"
                sNombreBase = "BE" & Format$(idComp, "00000")
                If My.Computer.FileSystem.FileExists(sNombreUnidad) = False Then
                    HayEstadisticas = False
                Else
                    'Confirmamos la Base de Datos que deberemos abrir
                    HayEstadisticas = True
                End If
        End Select


        ' bdComp stays Nothing without statistics. It is only used or closed when HayEstadisticas
        ' is True.
        bdComp = Nothing
        If HayEstadisticas Then
            bdComp_2 = New ADOconnection
            Try
                bdComp = bdG.OpenDatabase(DiscoBase, "\Drasara\Estadisticas\" & sNombreBase & "\", sNombreBase, ADOconnection.TipoAcceso.LecturaEscritura)
            Catch
                MsgBox("No se puede abrir " & sNombreUnidad & Err.Description)
                End
            End Try
        End If

        While Not rsJugadores.EOF
            If HayEstadisticas Then
                bSeHaJugado = CheckIfHaJugadoEnEstadisticas(bdComp, idComp, rsJugadores.Fields("NIDJugador").Value, lidEq)
            Else
                bSeHaJugado = True
            End If
            If bSeHaJugado Then
                'Buscamos si el jugador ya existe en la tabla de palmares
                sSqlCadena = "SELECT * FROM Palmares_Jugadores WHERE IdProtagonista = " & Trim(rsJugadores.Fields("NIDJugador").Value)
                sSqlCadena = sSqlCadena & " AND idTipoProtagonista = 6"
                sSqlCadena = sSqlCadena & " AND Year = " & Trim(iYear)
                sSqlCadena = sSqlCadena & " AND idTitulo = " & Trim(iTipoTit)
                sSqlCadena = sSqlCadena & " AND idEquipo = " & Trim(lidEq)
                sSqlCadena = sSqlCadena & " AND idCompeUnico = " & Trim(idUnico)
                ' Same duplicate key as in DarDeAltaPalmaresDeEstadisticas, so repeated runs leave
                ' existing rows untouched.
                rsPalmares = New ADODB.Recordset
                rsPalmares.Open(sSqlCadena, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rsPalmares.EOF Then
                    rsPalmares.AddNew()
                    rsPalmares.Fields("idProtagonista").Value = rsJugadores.Fields("NIDJugador").Value
                    rsPalmares.Fields("idTipoProtagonista").Value = 6
                    rsPalmares.Fields("Year").Value = iYear
                    rsPalmares.Fields("Pais").Value = Pais
                    rsPalmares.Fields("idTitulo").Value = iTipoTit
                    rsPalmares.Fields("idEquipo").Value = lidEq
                    rsPalmares.Fields("idEquipoElvitra").Value = GetIdEquipoElvitra(lidEq)
                    rsPalmares.Fields("idProtagonistaElvitra").Value = GetIdJugadorElvitra(rsJugadores.Fields("NIDJugador").Value)
                    ' Unlike DarDeAltaPalmaresDeEstadisticas, no load timestamp is appended here.
                    rsPalmares.Fields("usrModif").Value = sFechaHoy & "-" & Maquina & "-Proceso automatico de carga"
                    rsPalmares.Fields("ExtraInfo").Value = ""
                    rsPalmares.Fields("idCompeUnico").Value = idUnico
                    rsPalmares.Fields("idCompeElvitra").Value = GetidCompElvitra(idUnico)
                    rsPalmares.Update()
                End If
                rsPalmares.Close()
                rsPalmares = Nothing
            End If
            rsJugadores.MoveNext()
        End While
        rsJugadores.Close()
        rsJugadores = Nothing
        If HayEstadisticas Then
            bdComp.Close()
            bdComp_2 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Looks up the club's Pais in MySQL Equipos, then its PaisINT in the bdInfGen Paises table. A
    ''' missing team or null Pais searches Paises for "ZZZ". A null PaisINT returns "ZZZ", and no
    ''' Paises row returns an empty string.
    ''' </summary>
    Public Function GetPaisClub(ByVal lidEq As Integer) As String
        Dim SiglasINT As String
        Dim rs_PaisLocal As ADODB.Recordset
        Dim sPais As String
        Dim SQL_STR As String

        SiglasINT = ""
        sPais = "ZZZ"

        SQL_STR = "SELECT Pais FROM Equipos WHERE idEquipo= " & Trim(lidEq)
        rs_PaisLocal = New ADODB.Recordset
        rs_PaisLocal.Open(SQL_STR, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        If rs_PaisLocal.EOF = False Then
            If IsDBNull(rs_PaisLocal.Fields("Pais").Value) = False Then
                sPais = Trim(rs_PaisLocal.Fields("Pais").Value)
            Else
                sPais = "ZZZ"
            End If
        Else
            sPais = "ZZZ"
        End If
        rs_PaisLocal.Close()
        rs_PaisLocal = Nothing

        SQL_STR = "SELECT PaisINT FROM Paises WHERE Pais = ?"
        rs_PaisLocal = New ADODB.Recordset
        ' The source is a Command, so the connection comes from its ActiveConnection and the
        ' connection argument is left out.
        rs_PaisLocal.Open(CrearConsultaConValor(bdInfGen, SQL_STR, Trim(sPais)), , ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        If rs_PaisLocal.EOF = False Then
            If IsDBNull(rs_PaisLocal.Fields("PaisINT").Value) = False Then
                SiglasINT = Trim(rs_PaisLocal.Fields("PaisINT").Value)
            Else
                SiglasINT = "ZZZ"
            End If
        End If
        rs_PaisLocal.Close()
        rs_PaisLocal = Nothing

        Return SiglasINT

    End Function

    Public Function GetIdEquipoPuestoFromCalendarioADoblePartido(ByVal bdTmp As ADODB.Connection, ByVal iPuesto As Short) As Integer
        'Objetivo: Retornar el código que corresponde a un determinado equipo
        'Recibe: - bdTmp.- Base de datos a la que abriremos a través de ADO
        '        - iPuesto.-sólo servirá en el caso de múltiples clasificaciones finales, con esta variable le indicaremos
        ' el código que se asignará al cuadro final
        Dim TB_CalendarioLiga As String
        Dim rsTB_CalendarioLiga As ADODB.Recordset
        Dim GolesLocalPartido1 As Short
        Dim GolesLocalPartido2 As Short
        Dim GolesVisitantePartido1 As Short
        Dim GolesVisitantePartido2 As Short
        Dim iCodigoLocal1 As Integer
        Dim iCodigoVisitante1 As Integer

        ' iPuesto only chooses which rows are read. The team returned is always the winner of that
        ' tie, never the loser.
        Select Case iPuesto
            Case 1, 2
                TB_CalendarioLiga = "SELECT * FROM Calendario WHERE CodFase = 1 AND (PuestoFinal = 1 OR PuestoFinal = 0) ORDER BY JornadaFase"
            Case Else
                TB_CalendarioLiga = "SELECT * FROM Calendario WHERE CodFase = 1 AND PuestoFinal = 3 ORDER BY JornadaFase"
        End Select
        rsTB_CalendarioLiga = New ADODB.Recordset
        Try
            rsTB_CalendarioLiga.Open(TB_CalendarioLiga, bdTmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

            If rsTB_CalendarioLiga.EOF = False Then
                iCodigoLocal1 = rsTB_CalendarioLiga.Fields("CodigoLocal").Value
                iCodigoVisitante1 = rsTB_CalendarioLiga.Fields("CodigoVisitante").Value
                GolesLocalPartido1 = rsTB_CalendarioLiga.Fields("GolesLocal").Value + rsTB_CalendarioLiga.Fields("PenaltisLoc").Value
                GolesVisitantePartido1 = rsTB_CalendarioLiga.Fields("GolesVisitante").Value + rsTB_CalendarioLiga.Fields("PenaltisVis").Value

                ' There is no EOF check after MoveNext. With only one leg stored, reading the
                ' fields throws, the catch logs the failure and 0 is returned.
                rsTB_CalendarioLiga.MoveNext()
                GolesLocalPartido2 = rsTB_CalendarioLiga.Fields("GolesLocal").Value + rsTB_CalendarioLiga.Fields("PenaltisLoc").Value
                GolesVisitantePartido2 = +rsTB_CalendarioLiga.Fields("GolesVisitante").Value + rsTB_CalendarioLiga.Fields("PenaltisVis").Value

                ' Leg two is taken to have the teams swapped, so the first-leg home side's
                ' aggregate is its home goals plus its away goals in leg two. Penalties are
                ' already added in, so a shootout in leg two settles a level tie. Example: leg one
                ' 2-1 and leg two 1-0 give 2+0 = 2 against 1+1 = 2, a tie.
                If GolesLocalPartido1 + GolesVisitantePartido2 > GolesLocalPartido2 + GolesVisitantePartido1 Then
                    'Gana el local
                    GetIdEquipoPuestoFromCalendarioADoblePartido = iCodigoLocal1
                ElseIf GolesLocalPartido1 + GolesVisitantePartido2 < GolesLocalPartido2 + GolesVisitantePartido1 Then
                    GetIdEquipoPuestoFromCalendarioADoblePartido = iCodigoVisitante1
                Else
                    ' On a level aggregate the side with more away goals wins. In the example, 0
                    ' away goals for the first-leg home side against 1 for the visitor sends the
                    ' title to the visitor. If away goals are also level, the visitor wins.
                    If GolesVisitantePartido2 > GolesVisitantePartido1 Then
                        GetIdEquipoPuestoFromCalendarioADoblePartido = iCodigoLocal1
                    Else
                        GetIdEquipoPuestoFromCalendarioADoblePartido = iCodigoVisitante1
                    End If
                End If
            Else
                WriteLog("Base de datos con Calendario mal, no se encuentra la final, Puesto: " & Trim(iPuesto) & ", CodigoUnico= " & Trim(idUnico) & " Año=" & Trim(YearComp) & ", competición: " & Trim(CodigoCompeticion))
                GetIdEquipoPuestoFromCalendarioADoblePartido = 0
            End If
            rsTB_CalendarioLiga.Close()
        Catch ex As Exception
            GetIdEquipoPuestoFromCalendarioADoblePartido = 0
            WriteLog("Base de datos con Calendario mal, no se encuentra la final, Puesto: " & Trim(iPuesto) & ", CodigoUnico= " & Trim(idUnico) & " Año=" & Trim(YearComp) & ", competición: " & Trim(CodigoCompeticion))

        End Try
        rsTB_CalendarioLiga = Nothing
    End Function

    ''' <summary>
    ''' An empty input returns "ZZZ" without querying. Otherwise it returns the Pais whose PaisINT
    ''' matches, or "ZZZ" when there is no row or the value is null.
    ''' </summary>
    Public Function GetSiglasGSPais(ByVal sSiglasINT As String) As String
        Dim rsPaisGS As ADODB.Recordset
        Dim sSql As String
        Dim sNomPais As String
        sNomPais = "ZZZ"
        If sSiglasINT = "" Then
        Else
            sSql = "SELECT Pais FROM Paises WHERE PaisINT = ?"
            rsPaisGS = New ADODB.Recordset
            rsPaisGS.Open(CrearConsultaConValor(bdMySQL, sSql, sSiglasINT), , ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            If rsPaisGS.EOF = False Then
                If IsDBNull(rsPaisGS.Fields("Pais").Value) = False Then
                    sNomPais = Trim(rsPaisGS.Fields("Pais").Value)
                Else
                    sNomPais = "ZZZ"
                End If
            Else
                sNomPais = "ZZZ"
            End If
            rsPaisGS.Close()
            rsPaisGS = Nothing
        End If
        Return sNomPais
    End Function

    ''' <summary>
    ''' Same lookup as GetSiglasGSPais but without the empty-input shortcut, so an empty value is
    ''' also queried.
    ''' </summary>
    Public Function GetSiglasGSPaisMySql(ByVal sSiglasINT As String) As String
        Dim rsPaisGS As ADODB.Recordset
        Dim sSql As String
        Dim sNomPais As String
        sNomPais = "ZZZ"
        sSql = "SELECT Pais FROM Paises WHERE PaisINT = ?"
        rsPaisGS = New ADODB.Recordset
        rsPaisGS.Open(CrearConsultaConValor(bdMySQL, sSql, sSiglasINT), , ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        If rsPaisGS.EOF = False Then
            If IsDBNull(rsPaisGS.Fields("Pais").Value) = False Then
                sNomPais = Trim(rsPaisGS.Fields("Pais").Value)
            Else
                sNomPais = "ZZZ"
            End If
        Else
            sNomPais = "ZZZ"
        End If
        rsPaisGS.Close()
        rsPaisGS = Nothing

        Return sNomPais
    End Function

    ''' <summary>
    ''' Matches on the SiglasINT column of the bdInfGen Paises table and returns "ZZZ" when there is
    ''' no row or the value is null.
    ''' </summary>
    Public Function GetNbPais(ByVal sSiglasINT As String) As String
        Dim rsPaisGS As ADODB.Recordset
        Dim sSql As String
        Dim sNomPais As String
        sNomPais = "ZZZ"

        sSql = "SELECT Pais FROM Paises WHERE SiglasINT = ?"
        rsPaisGS = New ADODB.Recordset
        rsPaisGS.Open(CrearConsultaConValor(bdInfGen, sSql, sSiglasINT), , ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        If rsPaisGS.EOF = False Then
            If IsDBNull(rsPaisGS.Fields("Pais").Value) = False Then
                sNomPais = Trim(rsPaisGS.Fields("Pais").Value)
            Else
                sNomPais = "ZZZ"
            End If
        Else
            sNomPais = "ZZZ"
        End If
        rsPaisGS.Close()
        rsPaisGS = Nothing

        Return sNomPais
    End Function

    ''' <summary>
    ''' Builds a Command with one adVarChar input parameter for the single "?" in sSql.
    ''' </summary>
    Private Function CrearConsultaConValor(ByVal bdTmp As ADODB.Connection, ByVal sSql As String, ByVal sValor As String) As ADODB.Command
        'Monta una consulta con un único valor de texto pasado como parámetro
        Dim cmdConsulta As New ADODB.Command
        cmdConsulta.ActiveConnection = bdTmp
        cmdConsulta.CommandText = sSql
        ' The size is the value's length with a minimum of 1, e.g. 3 for a three-character value.
        ' Appending "" turns Nothing into an empty string.
        cmdConsulta.Parameters.Append(cmdConsulta.CreateParameter("Valor", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValor)), sValor & ""))
        Return cmdConsulta
    End Function

    ''' <summary>
    ''' True only when the player has a row for this team with more than zero minutes. No row gives
    ''' False.
    ''' </summary>
    Public Function CheckIfHaJugadoEnEstadisticas(ByVal bdtmp As ADODB.Connection, ByVal idComp As Integer, ByVal lidJugador As Integer, ByVal idEq As Integer) As Boolean
        'Objetivo:Comprobar si un jugador ha o no ha jugado con el equipo en cuestión en la competición solicitada
        'Cabeceras: [local] idC .- Nos servirá para determinar el detalle del partido
        '           [local] lidJugador.- Cogido del rsJugadores.Fields("NDIJugador")
        'Nombre de unidad.-Lo cogeremos de la tabla de competiciones_Todas, es dónde se va a localizar el fichero de estadísticas
        '                  Cadena de conexión que monta la tabla de estadísticas
        Dim rsEstadisticas As ADODB.Recordset
        Dim bSihaJugado As Boolean
        Dim SQL_STR As String

        ' The filter is on both player and team, so minutes played for another team in the same
        ' competition do not count.
        SQL_STR = "SELECT NMinutosJugados FROM Jugadores WHERE NIDJugador = " & Trim(lidJugador) & " AND CodigoEquipo = " & Trim(idEq)
        rsEstadisticas = New ADODB.Recordset
        rsEstadisticas.Open(SQL_STR, bdtmp, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        If rsEstadisticas.EOF = False Then
            'Si que hay información de ese jugador 

            If rsEstadisticas.Fields("NMinutosJugados").Value > 0 Then
                bSihaJugado = True
            Else
                bSihaJugado = False
            End If
        Else
            bSihaJugado = False
        End If

        rsEstadisticas.Close()
        Return bSihaJugado

    End Function
End Module
