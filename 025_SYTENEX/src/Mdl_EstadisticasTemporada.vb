''' <summary>
''' Copies season statistics from per-competition Access files into palmares tables reached through
''' the connection passed in by the caller. Files named BE plus a five-digit competition number
''' supply player and team totals. ActualizarEstadisticasCompeticion writes these row by row into
''' Palmares_Jugadores and Palmares_Estadisticas_Equipos, inserting a row when none matches its key.
''' The batch routines select competitions from Competiciones, keep those HaComenzadoCompeticion
''' reports as begun, and pass each one to ActualizarEstadisticasCompeticionDesdeF30, some after
''' fetching an F40 file. Small lookups map between idCompe, idCompeUnico and idCompeElvitra and
''' return -1 on no match, while other routines list players with stale Palmares_Actualizaciones
''' dates into per-team files or a ListBox.
''' </summary>
Module Mdl_EstadisticasTemporada

    ''' <summary>
    ''' Runs codes 1 to 1000 of Drasara_Temporadas, except 21 and 62; codes with no row are passed
    ''' over and only the first row of a code is used.
    ''' </summary>
    Public Sub ActualizarTodasEstadisticasCompeticiones(ByVal bdMySqlTmp As ADODB.Connection)
        ' bdComp is opened on the Drasara_Temporadas database through an ADOconnection helper and
        ' closed after the loop; it is only read here, and the statistics are written through
        ' bdMySqlTmp.
        Dim bdComp As ADODB.Connection
        Dim bdBaseEstComp As ADOconnection
        bdBaseEstComp = New ADOconnection

        bdComp = bdBaseEstComp.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\" _
            , "Drasara_Temporadas", 5)

        ' iTipoCompe is declared once outside the loop, but the ByRef argument assigns it on every
        ' code that has a row, so no value from an earlier code reaches a later call.
        Dim iTipoCompe As Short
        Dim x As Short
        Dim lIdCompeElvitra As Integer
        x = 1
        ' x is a Short, so the loop visits 1 through 1000 inclusive and stops when x becomes 1001;
        ' each code not excluded below runs its own query.
        Do Until x > 1000
            Dim rstCompeticiones As ADODB.Recordset
            If ((x <> 21) And (x <> 62)) Then
                Dim szSQL3 As String
                ' The code is concatenated as text, e.g. x = 7 gives "WHERE Codigo=7".
                szSQL3 = "SELECT idUnico, Temporada " & _
                        "FROM Competiciones_Todas " & _
                        "WHERE Codigo=" & Trim(CStr(x))
                rstCompeticiones = New ADODB.Recordset()
                rstCompeticiones.Open(szSQL3, bdComp)
                If Not rstCompeticiones.EOF Then
                    ' iTipoCompe is filled ByRef here; when no Competiciones row has this idUnico
                    ' it is 0 and lIdCompeElvitra is -1, and the update below still runs with those
                    ' values.
                    lIdCompeElvitra = GetIdCompeElvitraUsandoUnico(bdMySqlTmp, CInt(rstCompeticiones.Fields("idUnico").Value), iTipoCompe)
                    ' The code x itself is passed as lidCompe, so the file read is BE plus x
                    ' padded to five digits (x = 7 reads BE00007\BE00007.Mdb); Temporada becomes
                    ' the Year key through CShort, which throws on Null or on a value outside the
                    ' Short range.
                    ActualizarEstadisticasCompeticion(bdMySqlTmp, x, CInt(rstCompeticiones.Fields("idUnico").Value) _
                        , lIdCompeElvitra, iTipoCompe, CShort(rstCompeticiones.Fields("Temporada").Value))
                    rstCompeticiones.MoveNext()
                End If
                ' The recordset is closed for every code, including codes with no row, before the
                ' next iteration creates a new one.
                rstCompeticiones.Close()
                rstCompeticiones = Nothing
            End If
            x = x + 1
        Loop
        bdComp.Close()
        bdBaseEstComp = Nothing
    End Sub


    ''' <summary>
    ''' Imports competitions with idDeporte 1, idTipoEquipo 1, idEstado 0, bdPruebas 0, a positive
    ''' idCompeElvitra and Pais among ESP, ING, ITA, FRA, ALM or ZZZ, leaving out six idCompeUnico
    ''' values. Each row is checked with HaComenzadoCompeticion, logged, then passed to
    ''' ActualizarEstadisticasCompeticionDesdeF30 with an empty team string; rows that fail the
    ''' check are skipped.
    ''' </summary>
    Public Sub ActualizarEstadisticasCompeticionesPaisesFichas(ByVal bdMySqlTmp As ADODB.Connection)
        Dim rstCompeticiones As ADODB.Recordset
        Dim szSQL3 As String
        rstCompeticiones = New ADODB.Recordset()
        szSQL3 = "SELECT idCompe, idCompeUnico, idCompeElvitra, idTipoCompe, Temporada " & _
                 "FROM Competiciones " & _
                 "WHERE "
        szSQL3 = szSQL3 & " idDeporte = 1"
        szSQL3 = szSQL3 & " AND idTipoEquipo = 1"
        szSQL3 = szSQL3 & " AND idEstado = 0"
        szSQL3 = szSQL3 & " AND bdPruebas = 0"
        szSQL3 = szSQL3 & " AND idCompeElvitra > 0"
        szSQL3 = szSQL3 & " AND idCompeUnico NOT IN (6, 513, 65, 24, 25, 95)"
        szSQL3 = szSQL3 & " AND Pais IN ('ESP', 'ING', 'ITA', 'FRA','ALM','ZZZ')"
        ' Opened with ADO's default forward-only, read-only cursor, which is enough because the
        ' rows are only read and walked once.
        rstCompeticiones.Open(szSQL3, bdMySqlTmp)
        Dim sMsg As String
        While Not rstCompeticiones.EOF
            ' A competition counts as begun only when Calendario has a row for its idCompe with
            ' idEstado 7; a failed lookup also yields False, so that competition is skipped rather
            ' than ending the loop.
            If HaComenzadoCompeticion(bdMySqlTmp, rstCompeticiones.Fields("idCompe").Value) Then
                sMsg = "Importando estadistcias, Competición: " & Trim(rstCompeticiones.Fields("idCompe").Value) & " Temporada: " & Trim(rstCompeticiones.Fields("Temporada").Value) & ", idCompeUnico = " & Trim(rstCompeticiones.Fields("idCompeUnico").Value)
                WriteLog(sMsg)
                ActualizarEstadisticasCompeticionDesdeF30(bdMySqlTmp, rstCompeticiones.Fields("idCompe").Value, rstCompeticiones.Fields("idCompeUnico").Value, rstCompeticiones.Fields("idCompeElvitra").Value, rstCompeticiones.Fields("idTipoCompe").Value, rstCompeticiones.Fields("Temporada").Value, "")
            End If
            rstCompeticiones.MoveNext()
        End While
        rstCompeticiones.Close()
        rstCompeticiones = Nothing
    End Sub

    ''' <summary>
    ''' Uses the same selection as the per-country import, but without a country filter and with
    ''' 1279 added to the excluded idCompeUnico values. For each begun competition the F40 file is
    ''' fetched with idCompeElvitra and idSeasonElvitra and its coach names are checked before the
    ''' statistics import. An exception raised by any of these calls leaves this Sub, and the
    ''' remaining competitions are not processed.
    ''' </summary>
    Public Sub ActualizarEstadisticasCompeticionesUltimaTemporada(ByVal bdMySqlTmp As ADODB.Connection)
        Dim rstCompeticiones As ADODB.Recordset
        Dim szSQL3 As String
        rstCompeticiones = New ADODB.Recordset()

        szSQL3 = "SELECT idCompe, idCompeUnico, idCompeElvitra, idTipoCompe, Temporada, idSeasonElvitra " & _
                "FROM Competiciones " & _
                "WHERE "
        szSQL3 = szSQL3 & " idDeporte = 1"
        szSQL3 = szSQL3 & " AND idTipoEquipo = 1"
        szSQL3 = szSQL3 & " AND idEstado = 0"
        szSQL3 = szSQL3 & " AND bdPruebas = 0"
        szSQL3 = szSQL3 & " AND idCompeElvitra > 0"
        szSQL3 = szSQL3 & " AND idCompeUnico NOT IN (6, 513, 65, 24, 25, 95, 1279)"
        ' <-- NO COMPROBAMOS EL PAÍS PARA PODER ANALIZAR TODAS LAS COMPETICIONES CUYO JSON SE HA GENERADO LA ÚLTIMA TEMPORADA

        rstCompeticiones.Open(szSQL3, bdMySqlTmp)

        While Not rstCompeticiones.EOF

            If HaComenzadoCompeticion(bdMySqlTmp, rstCompeticiones.Fields("idCompe").Value) Then

                ' The path returned by BajarArchivoF40 goes only to the coach-name check; the
                ' statistics import below works from the competition ids.
                Dim sFQN As String = BajarArchivoF40(rstCompeticiones.Fields("idCompeElvitra").Value, rstCompeticiones.Fields("idSeasonElvitra").Value)
                ComprobarNombresEntrenadoresDesdeF40(sFQN)

                WriteLog("Importando estadisticas, Competición: " & Trim(rstCompeticiones.Fields("idCompe").Value) & " Temporada: " & Trim(rstCompeticiones.Fields("Temporada").Value) & ", idCompeUnico = " & Trim(rstCompeticiones.Fields("idCompeUnico").Value))
                ActualizarEstadisticasCompeticionDesdeF30(bdMySqlTmp, rstCompeticiones.Fields("idCompe").Value, rstCompeticiones.Fields("idCompeUnico").Value, rstCompeticiones.Fields("idCompeElvitra").Value, rstCompeticiones.Fields("idTipoCompe").Value, rstCompeticiones.Fields("Temporada").Value, "")
            End If

            rstCompeticiones.MoveNext()
        End While
        rstCompeticiones.Close()
        rstCompeticiones = Nothing
    End Sub
    'Esta FUNC. actualiza las estadisticas de los Jugadores y los Equipos, ajustando al histórico
    'partidos jugados, minutos jugados minutos titular, minutos suplente, goles
    'a favor equipo, goles a favor individuales, paradas, asistencias con gol,
    'tarjertas rojas, tarejtas amarillas
    Public Sub ActualizarEstadisticasCompeticion(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompe As Integer, ByVal lidCompeUnico As Integer, _
                                                 ByVal lidCompeElvitra As Integer, ByVal iTipoCompe As Short, ByVal idYear As Short)
        ' Player rows from the competition's BE file go to Palmares_Jugadores and team rows go to
        ' Palmares_Estadisticas_Equipos, each matched on its key columns and inserted when
        ' missing. Counts are copied over rather than added, so a second run for the same season
        ' leaves the same values.
        Dim bdBE As ADODB.Connection
        Dim bdBaseBE As ADOconnection
        Dim rstBE As ADODB.Recordset
        Dim rstPalmares As ADODB.Recordset
        Dim SQL As String
        Dim iDemarcacion As Short
        Dim sArchivo As String

        ' lidCompe is padded to five digits for both the folder and the file name: lidCompe 42
        ' gives Unidad_Servidor\Drasara\Estadisticas\BE00042\BE00042.Mdb. A missing file is logged
        ' and the Sub returns before any connection is opened.
        sArchivo = Unidad_Servidor & "\Drasara\Estadisticas\BE" & String.Format("{0:00000}", lidCompe) & "\BE" & String.Format("{0:00000}", lidCompe) & ".Mdb"
        WriteLog("Se va a actualizar los datos de " & sArchivo)
        If My.Computer.FileSystem.FileExists(sArchivo) = False Then
            WriteLog("No existe la base " & sArchivo)
            Exit Sub
        End If
        bdBaseBE = New ADOconnection
        ' The folder and base name are rebuilt here for OpenDatabase, so this call and the
        ' existence check above must change together.
        bdBE = bdBaseBE.OpenDatabase(Unidad_Servidor, "\Drasara\Estadisticas\BE" & String.Format("{0:00000}", lidCompe) & "\", "BE" & String.Format("{0:00000}", lidCompe), 5)

        SQL = "SELECT * FROM Jugadores"
        rstBE = New ADODB.Recordset
        rstBE.Open(SQL, bdBE)
        While rstBE.EOF = False
            ' A player missing from Jugadores, or a lookup that throws, gives 3 here, which sends
            ' the assists count to NAG below.
            iDemarcacion = GetDemarcacion(bdMySqlTmp, rstBE.Fields("NIDJugador").Value)

            'PALMARES ACTUALIZACIONES
            SQL = "SELECT "
            SQL = SQL & "*  "
            SQL = SQL & "FROM Palmares_Jugadores "
            ' The player key is idTipoProtagonista 6, idProtagonista, idEquipo, Year and
            ' idCompeUnico, so a BE row for the same player under another CodigoEquipo gets a
            ' separate palmares row.
            SQL = SQL & "WHERE idTipoProtagonista = 6"
            SQL = SQL & " AND idProtagonista = " & Trim(rstBE.Fields("NIDJugador").Value)
            SQL = SQL & " AND idEquipo = " & Trim(rstBE.Fields("CodigoEquipo").Value)
            SQL = SQL & " AND Year = " & Trim(CStr(idYear))
            SQL = SQL & " AND idCompeUnico = " & Trim(CStr(lidCompeUnico))
            rstPalmares = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking makes the recordset updatable, which AddNew
            ' and Update below need; if several rows match the key, only the first one is
            ' rewritten.
            rstPalmares.Open(SQL, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rstPalmares.EOF = True Then
                ' New rows get their key columns, idEquipoElvitra from GetIdEquipoElvitra,
                ' idTitulo 0 and Pais "ZZZ"; existing rows keep these values and only have their
                ' counts rewritten.
                rstPalmares.AddNew()
                rstPalmares.Fields("idTipoProtagonista").Value = 6
                rstPalmares.Fields("idProtagonista").Value = rstBE.Fields("NIDJugador").Value
                rstPalmares.Fields("idEquipo").Value = rstBE.Fields("CodigoEquipo").Value
                rstPalmares.Fields("Year").Value = idYear
                rstPalmares.Fields("idCompeUnico").Value = lidCompeUnico
                rstPalmares.Fields("idEquipoElvitra").Value = GetIdEquipoElvitra(rstBE.Fields("CodigoEquipo").Value)
                rstPalmares.Fields("idCompeElvitra").Value = lidCompeElvitra
                rstPalmares.Fields("idTitulo").Value = 0
                rstPalmares.Fields("Pais").Value = "ZZZ"
            End If

            ' Each count replaces whatever the palmares row held, taken directly from the BE row.
            rstPalmares.Fields("NPJ").Value = rstBE.Fields("NPartidosJugados").Value
            rstPalmares.Fields("NGF").Value = rstBE.Fields("NGolesAFavor").Value
            rstPalmares.Fields("NGC").Value = rstBE.Fields("NGolesEncontra").Value

            ' Minutos
            rstPalmares.Fields("NMJ").Value = rstBE.Fields("NMinutosJugados").Value
            rstPalmares.Fields("NMT").Value = rstBE.Fields("NMinutosJugadosTitular").Value
            rstPalmares.Fields("NMS").Value = rstBE.Fields("NMinutosJugadosSuplente").Value
            ' Paradas o asistencias
            If iDemarcacion = 1 Then
                rstPalmares.Fields("NAG").Value = rstBE.Fields("NParadas").Value
            Else
                rstPalmares.Fields("NAG").Value = rstBE.Fields("NAsistenciasConGol").Value
            End If
            rstPalmares.Fields("NTA").Value = rstBE.Fields("NTarjetasAmarillas").Value
            rstPalmares.Fields("NTR").Value = rstBE.Fields("NTarjetasRojas").Value
            ' Fecha actualización
            With rstPalmares.Fields("usrModif")
                ' usrModif receives "AUTOMATICO-", then the four-digit year, two-digit month and
                ' two-digit day joined by dashes, then "-T " and the current time of day as text.
                .Value = "AUTOMATICO-" & String.Format("{0:0000}", Date.Today.Year) & "-" & String.Format("{0:00}", Date.Today.Month) & "-" & String.Format("{0:00}", Date.Today.Day) & "-T " & TimeOfDay.TimeOfDay.ToString
            End With

            ' Update stores either the new row or the changed one; each player's recordset is
            ' closed before the next player, so only one palmares recordset is open at a time.
            rstPalmares.Update()
            rstPalmares.Close()
            rstPalmares = Nothing

            rstBE.MoveNext()
        End While
        rstBE.Close()
        rstBE = Nothing

        ' Second pass, over the BE Equipos table, reusing rstBE after the Jugadores recordset is
        ' closed.
        SQL = "SELECT * FROM Equipos"
        rstBE = New ADODB.Recordset
        rstBE.Open(SQL, bdBE)
        While rstBE.EOF = False

            ' The team key is idEquipo, Year and idCompeUnico, with no protagonist type; new rows
            ' receive the key, idEquipoElvitra and idCompeElvitra only.
            SQL = "SELECT * FROM Palmares_Estadisticas_Equipos WHERE"
            SQL = SQL & " idEquipo = " & Trim(rstBE.Fields("CodigoEquipo").Value)
            SQL = SQL & " AND Year = " & Trim(CStr(idYear))
            SQL = SQL & " AND idCompeUnico = " & Trim(CStr(lidCompeUnico))

            rstPalmares = New ADODB.Recordset
            rstPalmares.Open(SQL, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rstPalmares.EOF = True Then
                rstPalmares.AddNew()
                rstPalmares.Fields("idEquipo").Value = rstBE.Fields("CodigoEquipo").Value
                rstPalmares.Fields("Year").Value = idYear
                rstPalmares.Fields("idCompeUnico").Value = lidCompeUnico
                rstPalmares.Fields("idEquipoElvitra").Value = GetIdEquipoElvitra(rstBE.Fields("CodigoEquipo").Value)
                rstPalmares.Fields("idCompeElvitra").Value = lidCompeElvitra
            End If
            ' Points are kept only when iTipoCompe is 1; any other type, including the 0 that
            ' ActualizarTodasEstadisticasCompeticiones passes when Competiciones has no row,
            ' stores -1 in PNT.
            If iTipoCompe = 1 Then
                rstPalmares.Fields("PNT").Value = rstBE.Fields("NPuntos").Value
            Else
                rstPalmares.Fields("PNT").Value = -1
            End If
            rstPalmares.Fields("NPJ").Value = rstBE.Fields("NPartidosJugados").Value
            rstPalmares.Fields("NPJC").Value = rstBE.Fields("NPartidosJugadosCasa").Value
            rstPalmares.Fields("NPJF").Value = rstBE.Fields("NPartidosJugadosFuera").Value
            rstPalmares.Fields("NPG").Value = rstBE.Fields("NPartidosGanados").Value
            rstPalmares.Fields("NPGC").Value = rstBE.Fields("NPartidosGanadosCasa").Value
            rstPalmares.Fields("NPGF").Value = rstBE.Fields("NPartidosGanadosFuera").Value
            rstPalmares.Fields("NPE").Value = rstBE.Fields("NPartidosEmpatados").Value
            rstPalmares.Fields("NPEC").Value = rstBE.Fields("NPartidosEmpatadosCasa").Value
            rstPalmares.Fields("NPEF").Value = rstBE.Fields("NPartidosEmpatadosFuera").Value
            rstPalmares.Fields("NPP").Value = rstBE.Fields("NPartidosPerdidos").Value
            rstPalmares.Fields("NPPC").Value = rstBE.Fields("NPartidosPerdidosCasa").Value
            rstPalmares.Fields("NPPF").Value = rstBE.Fields("NPartidosPerdidosFuera").Value
            rstPalmares.Fields("NGF").Value = rstBE.Fields("NGolesAFavor").Value
            rstPalmares.Fields("NGFC").Value = rstBE.Fields("NGolesAFavorCasa").Value
            rstPalmares.Fields("NGFF").Value = rstBE.Fields("NGolesAFavorFuera").Value
            rstPalmares.Fields("NGC").Value = rstBE.Fields("NGolesEncontra").Value
            rstPalmares.Fields("NGCC").Value = rstBE.Fields("NGolesEncontraCasa").Value
            rstPalmares.Fields("NGCF").Value = rstBE.Fields("NGolesEncontraFuera").Value
            rstPalmares.Fields("NGFP").Value = rstBE.Fields("NGolesAFavorPenalty").Value
            rstPalmares.Fields("NGCP").Value = rstBE.Fields("NGolesEnContraPenalty").Value
            rstPalmares.Fields("NGPP").Value = rstBE.Fields("NGolesAFavorPropiaPuerta").Value
            ' If reading or assigning NGolesTitular raises any exception, NGTI gets -1 and the
            ' import continues; NGolesSuplente below is handled the same way, while an exception
            ' on any other field leaves the Sub.
            Try
                rstPalmares.Fields("NGTI").Value = rstBE.Fields("NGolesTitular").Value
            Catch ex As Exception
                rstPalmares.Fields("NGTI").Value = -1
            End Try
            Try
                rstPalmares.Fields("NGSU").Value = rstBE.Fields("NGolesSuplente").Value
            Catch ex As Exception
                rstPalmares.Fields("NGSU").Value = -1
            End Try
            rstPalmares.Fields("NTA").Value = rstBE.Fields("NTarjetasAmarillas").Value
            rstPalmares.Fields("NTAC").Value = rstBE.Fields("NTarjetasAmarillasCasa").Value
            rstPalmares.Fields("NTAF").Value = rstBE.Fields("NTarjetasAmarillasFuera").Value
            rstPalmares.Fields("NTR").Value = rstBE.Fields("NTarjetasRojas").Value
            rstPalmares.Fields("NTRC").Value = rstBE.Fields("NTarjetasRojasCasa").Value
            rstPalmares.Fields("NTRF").Value = rstBE.Fields("NTarjetasRojasFuera").Value
            rstPalmares.Fields("NAG").Value = rstBE.Fields("NAsistenciasConGol").Value
            rstPalmares.Fields("NC").Value = rstBE.Fields("NCambiosRealizados").Value
            rstPalmares.Fields("NJU").Value = rstBE.Fields("NJugadoresUtilizados").Value
            rstPalmares.Fields("NFF").Value = rstBE.Fields("NFaltasRecibidas").Value
            rstPalmares.Fields("NFC").Value = rstBE.Fields("NFaltasCometidas").Value
            rstPalmares.Fields("NFFC").Value = rstBE.Fields("NFaltasRecibidasCasa").Value
            rstPalmares.Fields("NFFF").Value = rstBE.Fields("NFaltasRecibidasFuera").Value
            rstPalmares.Fields("NFCC").Value = rstBE.Fields("NFaltasCometidasCasa").Value
            rstPalmares.Fields("NFCF").Value = rstBE.Fields("NFaltasCometidasFuera").Value
            rstPalmares.Fields("NPF").Value = rstBE.Fields("NPenaltysAFavor").Value
            rstPalmares.Fields("NPC").Value = rstBE.Fields("NPenaltysEnContra").Value
            rstPalmares.Fields("NPFC").Value = rstBE.Fields("NPenaltysAFavorCasa").Value
            rstPalmares.Fields("NPFF").Value = rstBE.Fields("NPenaltysAFavorFuera").Value
            rstPalmares.Fields("NPCC").Value = rstBE.Fields("NPenaltysEnContraCasa").Value
            rstPalmares.Fields("NPCF").Value = rstBE.Fields("NPenaltysEnContraFuera").Value
            rstPalmares.Fields("NPAR").Value = rstBE.Fields("NParadas").Value
            ' Fecha actualización
            With rstPalmares.Fields("usrModif")
                .Value = "AUTOMATICO-" & String.Format("{0:0000}", Date.Today.Year) & "-" & String.Format("{0:00}", Date.Today.Month) & "-" & String.Format("{0:00}", Date.Today.Day) & "-T " & TimeOfDay.TimeOfDay.ToString
            End With

            rstPalmares.Update()
            rstPalmares.Close()
            rstPalmares = Nothing

            rstBE.MoveNext()
        End While
        rstBE.Close()
        rstBE = Nothing


        bdBE.Close()
        bdBaseBE = Nothing
    End Sub

    ''' <summary>
    ''' Despite its name, lidCompe is matched against idCompeElvitra, limited to idDeporte 1 and
    ''' with idCompeUnico 24, 25 and 513 excluded; the first matching row wins and -1 means no
    ''' match.
    ''' </summary>
    Public Function GetIdCompeUnico(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompe As Integer) As Integer
        Dim rst As ADODB.Recordset
        Dim SQL As String

        SQL = "SELECT idCompeUnico FROM Competiciones WHERE idDeporte = 1 AND  idCompeElvitra = " & Trim(CStr(lidCompe))
        SQL = SQL & " AND idCompeUnico NOT IN (24,25,513)"
        rst = New ADODB.Recordset
        rst.Open(SQL, bdMySqlTmp)
        If rst.EOF = False Then
            GetIdCompeUnico = rst.Fields("idCompeUnico").Value
        Else
            GetIdCompeUnico = -1
        End If
        rst.Close()
        rst = Nothing

    End Function

    ''' <summary>
    ''' Looks up by idCompe and returns the first row's idCompeElvitra, or -1 when no row has that
    ''' idCompe.
    ''' </summary>
    Public Function GetIdCompeElvitra(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompe As Integer) As Integer
        Dim rst As ADODB.Recordset
        Dim SQL As String

        SQL = "SELECT idCompeElvitra FROM Competiciones WHERE idCompe = " & Trim(CStr(lidCompe))
        rst = New ADODB.Recordset
        rst.Open(SQL, bdMySqlTmp)
        If rst.EOF = False Then
            GetIdCompeElvitra = rst.Fields("idCompeElvitra").Value
        Else
            GetIdCompeElvitra = -1
        End If
        rst.Close()
        rst = Nothing
    End Function

    ''' <summary>
    ''' When several Competiciones rows share the idCompeUnico, the first row returned supplies both
    ''' values. With no row, idTipoCompe is set to 0 and the result is -1, so both outputs are
    ''' assigned on every call.
    ''' </summary>
    Public Function GetIdCompeElvitraUsandoUnico(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompeUnico As Integer,
                                              ByRef idTipoCompe As Short) As Integer
        Dim rst As ADODB.Recordset
        Dim SQL As String

        SQL = "SELECT idCompeElvitra, idTipoCompe FROM Competiciones WHERE idCompeUnico = " & Trim(CStr(lidCompeUnico))
        rst = New ADODB.Recordset
        rst.Open(SQL, bdMySqlTmp)
        If rst.EOF = False Then
            idTipoCompe = rst.Fields("idTipoCompe").Value
            GetIdCompeElvitraUsandoUnico = rst.Fields("idCompeElvitra").Value
        Else
            idTipoCompe = 0
            GetIdCompeElvitraUsandoUnico = -1
        End If
        rst.Close()
        rst = Nothing
    End Function

    ''' <summary>
    ''' Unlike the other lookups, this one reads the CompeticionesUID table; it returns the first
    ''' match or -1.
    ''' </summary>
    Public Function GetIdCompeUnicoUsandoElvitraId(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompeElvitra As Integer) As Integer
        Dim rst As ADODB.Recordset
        Dim SQL As String

        SQL = "SELECT idCompeUnico FROM CompeticionesUID WHERE idCompeElvitra = " & Trim(CStr(lidCompeElvitra))
        rst = New ADODB.Recordset
        rst.Open(SQL, bdMySqlTmp)
        If rst.EOF = False Then
            GetIdCompeUnicoUsandoElvitraId = rst.Fields("idCompeUnico").Value
        Else
            GetIdCompeUnicoUsandoElvitraId = -1
        End If
        rst.Close()
        rst = Nothing
    End Function

    ''' <summary>
    ''' Uses the shared bdMySQL connection, not a parameter. The competition's idCompeUnico and
    ''' Temporada select every team that has a Palmares_Estadisticas_Equipos row for that season,
    ''' and ListarJugadores writes one file per team. sCol names a Palmares_Actualizaciones column
    ''' and sFecha is passed on unchanged as the cut-off.
    ''' </summary>
    Public Sub BusquedaDeJugadoresNoActualizados(ByVal idComp As Integer, ByVal sCol As String,
                                                 ByVal sFecha As String)
        Dim rst As ADODB.Recordset
        Dim iComp As Integer
        Dim iEquipo As Integer
        Dim iYear As Integer
        Dim SQL As String
        Dim sArchivo As String

        SQL = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(CStr(idComp))
        rst = New ADODB.Recordset
        rst.Open(SQL, bdMySQL)
        If rst.EOF = False Then
            iComp = rst.Fields("idCompeUnico").Value
            iYear = rst.Fields("Temporada").Value
            ' Year is compared with Temporada, the same value the batch imports pass as the Year
            ' key when they write these rows.
            SQL = "SELECT Palmares_Estadisticas_Equipos.idEquipo, Equipos.nbEquipo FROM Palmares_Estadisticas_Equipos, Equipos WHERE idCompeUnico = " & Trim(CStr(iComp)) & " AND Year = " & Trim(CStr(iYear))
            SQL = SQL & " AND Palmares_Estadisticas_Equipos.idEquipo = Equipos.idEquipo"
            rst.Close()
            rst = Nothing
            rst = New ADODB.Recordset
            rst.Open(SQL, bdMySQL)
            While rst.EOF = False
                iEquipo = rst.Fields("idEquipo").Value
                ' The file name joins sCol, the team id and the stored team name, e.g. sCol "X"
                ' and team 12 named "Abc" give Palmares_Jugadores_NoActualizados_X_12_Abc.xls
                ' under DiscoBase\drasara\Doc; the content is tab-separated text despite the .xls
                ' extension.
                sArchivo = DiscoBase & "\drasara\Doc\Palmares_Jugadores_NoActualizados_" & sCol & "_" & Trim(CStr(iEquipo)) & "_" & Trim(CStr(rst.Fields("nbEquipo").Value)) & ".xls"
                ListarJugadores(iEquipo, sCol, sFecha, sArchivo)
                rst.MoveNext()
            End While
            rst.Close()
            rst = Nothing
        Else
            rst.Close()
            rst = Nothing
        End If
        MsgBox("Ficheros (uno por equipo) generados en " & DiscoBase & "\drasara\Doc\. Nombre archivo: Palmares_Jugadores_NoActualizados_" & sCol & "_idequipo_nombre_equipo.xls", vbInformation, "ATENCIÓN")
    End Sub

    ''' <summary>
    ''' Writes a tab-separated list of a team's players whose date in column sCol is missing or not
    ''' after sFecha. File number 13 is fixed, so two lists cannot be open at once. FileOpen in
    ''' Output mode replaces an existing file, and the Finally block closes it even when a query
    ''' throws.
    ''' </summary>
    Public Sub ListarJugadores(ByVal idEquipo As Integer, ByVal sCol As String, ByVal sFecha As String, ByVal szFile As String)

        Dim sDato As String
        Dim SQL As String
        Dim rst As ADODB.Recordset
        Dim rstEq As ADODB.Recordset

        FileOpen(13, szFile, OpenMode.Output)

        Try
        sDato = "idJugador" & vbTab & "Nombre" & vbTab & "NombreCompleto" & vbTab & "Fecha Actualización"
        ' The header names the same four columns that each data line fills.
        PrintLine(13, sDato)

        SQL = "SELECT idJugador, nbJugador, ncJugador FROM Jugadores WHERE idEquipo = " & Trim(CStr(idEquipo))
        rstEq = New ADODB.Recordset
        rstEq.Open(SQL, bdMySQL)
        While rstEq.EOF = False

            sDato = ""
            rst = New ADODB.Recordset
            'Buscamos si ya ha sido actualizado
            SQL = "SELECT `" & sCol.Replace("`", "``") & "` FROM Palmares_Actualizaciones WHERE idTipoProtagonista = 6 AND idProtagonista=" & Trim(rstEq.Fields("idJugador").Value)
            rst.Open(SQL, bdMySQL)
            ' A player with no Palmares_Actualizaciones row is listed with "---" in the date
            ' column.
            If rst.EOF = True Then
                sDato = Trim(rstEq.Fields("idJugador").Value) & vbTab & Trim(rstEq.Fields("nbJugador").Value) & vbTab & Trim(rstEq.Fields("ncJugador").Value) & vbTab & "---"
            Else
                ' Only the first Palmares_Actualizaciones row is examined, and the values compare
                ' as text rather than as dates. sFecha must use the same zero-padded, year-first
                ' layout as the stored values for the order to match the dates. A player whose
                ' date sorts after sFecha leaves sDato empty and is not listed.
                If Trim(rst.Fields(sCol).Value) <= sFecha Then
                    sDato = Trim(rstEq.Fields("idJugador").Value) & vbTab & Trim(rstEq.Fields("nbJugador").Value) & vbTab & Trim(rstEq.Fields("ncJugador").Value) & vbTab & Trim(rst.Fields(sCol).Value)
                End If
            End If
            rst.Close()
            rst = Nothing

            rstEq.MoveNext()
            ' The line is written after advancing, but sDato was built from the previous row; an
            ' empty sDato skips the player.
            If sDato <> "" Then PrintLine(13, sDato)
        End While
        rstEq.Close()
        rstEq = Nothing

        Finally
        FileClose(13)
        End Try

    End Sub
    ''' <summary>
    ''' Fills lst with players of idDeporte 1 whose Pais is in the comma-separated sPaises and whose
    ''' FechaActualizacionSeleccion is on or after sFecha, ordered by country and then name. The
    ''' list is cleared first, so it shows only this query's results.
    ''' </summary>
    Public Sub ListarPorPaisFechaActPalmaresSeleccion(ByVal lst As ListBox,
                                                      ByVal sPaises As String, ByVal sFecha As String)
        Dim rst As ADODB.Recordset
        Dim SQL As String
        Dim cmd As ADODB.Command
        Dim aPaises() As String
        Dim sMarcas As String
        Dim i As Integer

        ' One "?" is built per comma-separated entry: "ESP, 'ITA'" splits into two entries and
        ' gives "?, ?" for the IN list.
        aPaises = sPaises.Split(","c)
        sMarcas = ""
        For i = 0 To aPaises.Length - 1
            If i > 0 Then sMarcas = sMarcas & ", "
            sMarcas = sMarcas & "?"
        Next

        SQL = "SELECT Jugadores.idJugador, " &
            " Jugadores.idJugadorElvitra, " &
            "Jugadores.nbJugador, " &
            "Jugadores.ncJugador, " &
            "Jugadores.idEquipo, " &
            "Equipos.nbEquipo " &
            "FROM Jugadores, Palmares_Actualizaciones, Equipos " &
            "WHERE"
        SQL = SQL & " Jugadores.idDeporte = 1"
        SQL = SQL & " AND idTipoProtagonista = 6"
        SQL = SQL & " AND Jugadores.Pais IN (" & sMarcas & ")"
        SQL = SQL & " AND idJugador = idProtagonista"
        SQL = SQL & " AND FechaActualizacionSeleccion >= ?"
        SQL = SQL & " AND Jugadores.idEquipo = Equipos.idEquipo"
        SQL = SQL & " ORDER BY Jugadores.Pais, nbJugador"

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = SQL
        ' Parameters are positional, so the countries are appended first and the date last,
        ' matching the placeholder order in the SQL. Each country is trimmed of spaces and of
        ' single or double quotes, so "ESP, 'ITA'" binds ESP and ITA. An empty sPaises still
        ' produces one empty-string parameter.
        For i = 0 To aPaises.Length - 1
            AgregarParametroTexto(cmd, aPaises(i).Trim().Trim("'"c, """"c).Trim())
        Next
        AgregarParametroTexto(cmd, sFecha)

        rst = cmd.Execute()

        lst.Items.Clear()
        While rst.EOF = False
            ' Each item shows "name - (full name) -- (team)" and also carries idJugador and
            ' idJugadorElvitra.
            lst.Items.Add(New ELista((Trim(rst.Fields("nbJugador").Value) & " - (" & Trim(rst.Fields("ncJugador").Value) & ")" & " -- (") + rst.Fields("nbEquipo").Value + ")",
                                     rst.Fields("idJugador").Value, Trim(rst.Fields("idJugadorElvitra").Value)))
            rst.MoveNext()
        End While

        rst.Close()
        rst = Nothing

    End Sub

    ''' <summary>
    ''' Appends one positional adVarChar input parameter. Nothing becomes an empty string, and the
    ''' declared size is the text length with a floor of 1, so an empty value still declares a
    ''' positive size.
    ''' </summary>
    Private Sub AgregarParametroTexto(ByVal cmd As ADODB.Command, ByVal sValor As String)
        If sValor Is Nothing Then sValor = ""
        cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar,
                                                  ADODB.ParameterDirectionEnum.adParamInput,
                                                  Math.Max(1, sValor.Length), sValor))
    End Sub

    ''' <summary>
    ''' Returns the player's idDemarcacion, or 3 when no row is found or the query throws. No return
    ''' type is declared, so callers receive an Object that is converted on assignment, to Short in
    ''' this module.
    ''' </summary>
    Public Function GetDemarcacion(ByVal bdMySqlTmp As ADODB.Connection, ByVal idJugador As Integer)
        Dim rstJug As ADODB.Recordset
        Dim SQL As String

        Try
            SQL = "SELECT idDemarcacion FROM Jugadores WHERE idJugador = " & Trim(CStr(idJugador))
            rstJug = New ADODB.Recordset
            rstJug.Open(SQL, bdMySqlTmp)
            If rstJug.EOF = False Then
                GetDemarcacion = rstJug.Fields("idDemarcacion").Value
            Else
                GetDemarcacion = 3
            End If
            rstJug.Close()
            rstJug = Nothing


        Catch ex As Exception
            GetDemarcacion = 3
        Finally

        End Try
    End Function

    ''' <summary>
    ''' For each BE player with zero matches played whose idDemarcacion is not 1, sets
    ''' idEquipoPlantilla on the matching JugadoresTemporadas row. Players with matches, with no
    ''' such row, or with idDemarcacion 1 are left unchanged. Here idCompe, not idCompeUnico, keys
    ''' the season rows.
    ''' </summary>
    Public Sub ActualizarPlantillas(ByVal bdMySqlTmp As ADODB.Connection, ByVal lidCompe As Integer)
        Dim bdBE As ADODB.Connection
        Dim bdBaseBE As ADOconnection
        Dim rstBE As ADODB.Recordset
        Dim rstPalmares As ADODB.Recordset
        Dim SQL As String
        Dim iDemarcacion As Short
        Dim sArchivo As String

        sArchivo = Unidad_Servidor & "\Drasara\Estadisticas\BE" & String.Format("{0:00000}", lidCompe) & "\BE" & String.Format("{0:00000}", lidCompe) & ".Mdb"
        WriteLog("Se va a actualizar los datos de " & sArchivo)
        If My.Computer.FileSystem.FileExists(sArchivo) = False Then
            WriteLog("No existe la base " & sArchivo)
            Exit Sub
        End If
        bdBaseBE = New ADOconnection
        bdBE = bdBaseBE.OpenDatabase(Unidad_Servidor, "\Drasara\Estadisticas\BE" & String.Format("{0:00000}", lidCompe) & "\", "BE" & String.Format("{0:00000}", lidCompe), 5)

        SQL = "SELECT * FROM Jugadores"
        rstBE = New ADODB.Recordset
        rstBE.Open(SQL, bdBE)
        While rstBE.EOF = False
            iDemarcacion = GetDemarcacion(bdMySqlTmp, rstBE.Fields("NIDJugador").Value)

            If iDemarcacion <> 1 Then ' para que no actualize los Porteros
                SQL = " SELECT  * FROM JugadoresTemporadas "
                SQL = SQL & " WHERE idCompe = " & Trim(CStr(lidCompe))
                SQL = SQL & " AND idEquipo = " & Trim(rstBE.Fields("CodigoEquipo").Value)
                SQL = SQL & " AND idJugador = " & Trim(rstBE.Fields("NIDJugador").Value)
                rstPalmares = New ADODB.Recordset
                rstPalmares.Open(SQL, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rstPalmares.EOF = False Then
                    ' Only the first matching JugadoresTemporadas row is changed, and Update runs
                    ' only when a value was set.
                    If rstBE.Fields("NPartidosJugados").Value = 0 Then
                        rstPalmares.Fields("idEquipoPlantilla").Value = 881
                        rstPalmares.Update()
                    End If
                End If
                rstPalmares.Close()
                rstPalmares = Nothing
            End If
            rstBE.MoveNext()
        End While
        rstBE.Close()
        rstBE = Nothing

        bdBE.Close()
        bdBaseBE = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when Calendario holds any row for idCompe with idEstado 7. It returns False
    ''' otherwise, and also when the query throws, so a connection error reads the same as a
    ''' competition that has not begun.
    ''' </summary>
    Public Function HaComenzadoCompeticion(ByVal bdTmp As ADODB.Connection, ByVal idCompe As Integer) As Boolean
        HaComenzadoCompeticion = False
        Try
            Dim rst As ADODB.Recordset
            Dim SQL As String
            SQL = "SELECT idCompe FROM Calendario WHERE idCompe =" & Trim(CStr(idCompe)) & " AND idEstado = 7"
            rst = New ADODB.Recordset
            rst.Open(SQL, bdTmp)
            If rst.EOF = False Then
                HaComenzadoCompeticion = True
            Else
                HaComenzadoCompeticion = False
            End If

            rst.Close()
            rst = Nothing
        Catch ex As Exception
            HaComenzadoCompeticion = False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Imports the one competition with this idCompe, with no filter on sport, status or country
    ''' and no HaComenzadoCompeticion check. It fetches the F40 file and checks coach names first,
    ''' then passes sEquipos both to ActualizarEstadisticasCompeticionDesdeF30 and to the log line.
    ''' An unknown idCompe does nothing.
    ''' </summary>
    Public Sub ActualizarEstadisticasDeUnaCompeticionVariosEquipos(ByVal bdMySqlTmp As ADODB.Connection,
                                                                   ByVal idCompe As Integer, ByVal sEquipos As String)
        Dim rstCompeticiones As ADODB.Recordset
        Dim szSQL3 As String
        rstCompeticiones = New ADODB.Recordset

        szSQL3 = "SELECT idCompe, idCompeUnico, idCompeElvitra, idTipoCompe, Temporada, idSeasonElvitra " &
                    "FROM Competiciones " &
                    "WHERE "
        szSQL3 = szSQL3 + " idCompe = " & Trim(CStr(idCompe))

        rstCompeticiones.Open(szSQL3, bdMySqlTmp)

        If rstCompeticiones.EOF = False Then

            Dim sFQN As String = BajarArchivoF40(rstCompeticiones.Fields("idCompeElvitra").Value, rstCompeticiones.Fields("idSeasonElvitra").Value)
            ComprobarNombresEntrenadoresDesdeF40(sFQN)

            WriteLog("Importando estadisticas, Competición: " & Trim(rstCompeticiones.Fields("idCompe").Value) &
                     " Temporada: " & Trim(rstCompeticiones.Fields("Temporada").Value) &
                     ", idCompeUnico = " & Trim(rstCompeticiones.Fields("idCompeUnico").Value) &
                     " Equipos: " & sEquipos)
            ActualizarEstadisticasCompeticionDesdeF30(bdMySqlTmp, rstCompeticiones.Fields("idCompe").Value,
                                                      rstCompeticiones.Fields("idCompeUnico").Value,
                                                      rstCompeticiones.Fields("idCompeElvitra").Value,
                                                      rstCompeticiones.Fields("idTipoCompe").Value,
                                                      rstCompeticiones.Fields("Temporada").Value,
                                                      sEquipos)
        End If
        rstCompeticiones.Close()
        rstCompeticiones = Nothing
    End Sub

    ''' <summary>
    ''' Selects idTipoEquipo 2 competitions from an explicit list of twelve idCompeUnico values,
    ''' with the same status, bdPruebas and idCompeElvitra filters as the other batches. It fetches
    ''' the F40 file but runs no coach-name check. The whole loop sits in one Try, so the first
    ''' exception ends all remaining competitions and is shown in a message box rather than logged.
    ''' </summary>
    Public Sub ActualizarEstadisticasCompeticionesSeleccion(ByVal bdMySqlTmp As ADODB.Connection)

        Try
            Dim rstCompeticiones As ADODB.Recordset
            Dim szSQL3 As String
            Dim sFQN As String
            rstCompeticiones = New ADODB.Recordset

            szSQL3 = "SELECT idCompe, idCompeUnico, idCompeElvitra, idTipoCompe, Temporada,  idSeasonElvitra " &
                     "FROM Competiciones " &
                     "WHERE "
            szSQL3 = szSQL3 & " idDeporte = 1"
            szSQL3 = szSQL3 & " AND idTipoEquipo = 2"
            szSQL3 = szSQL3 & " AND idEstado = 0"
            szSQL3 = szSQL3 & " AND bdPruebas = 0"
            szSQL3 = szSQL3 & " AND idCompeElvitra > 0"
            szSQL3 = szSQL3 & " AND idCompeUnico IN (29, 41, 101, 130, 134, 157, 190, 275, 344,  520, 672, 1891)"

            rstCompeticiones.Open(szSQL3, bdMySqlTmp)

            While rstCompeticiones.EOF = False
                If HaComenzadoCompeticion(bdMySqlTmp, rstCompeticiones.Fields("idCompe").Value) Then

                    sFQN = BajarArchivoF40(rstCompeticiones.Fields("idCompeElvitra").Value, rstCompeticiones.Fields("idSeasonElvitra").Value)

                    WriteLog("Importando estadisticas, Competición: " & Trim(rstCompeticiones.Fields("idCompe").Value) & " Temporada: " & Trim(rstCompeticiones.Fields("Temporada").Value) & ", idCompeUnico = " & Trim(rstCompeticiones.Fields("idCompeUnico").Value))
                    ActualizarEstadisticasCompeticionDesdeF30(bdMySqlTmp, rstCompeticiones.Fields("idCompe").Value, rstCompeticiones.Fields("idCompeUnico").Value, rstCompeticiones.Fields("idCompeElvitra").Value, rstCompeticiones.Fields("idTipoCompe").Value, rstCompeticiones.Fields("Temporada").Value, "")
                End If
                rstCompeticiones.MoveNext()
            End While
            rstCompeticiones.Close()
            rstCompeticiones = Nothing
        Catch ex As Exception
            MsgBox("Error " & ex.ToString)
        Finally
        End Try

    End Sub

End Module
