' Moves match and competition data between Access databases opened through DAO, a MySQL player
' database reached through ADODB and MySQLDriverCS, and shared folders. ExportarPartido
' recalculates a match's statistics and then copies the match database, plus an optional second
' file, first to an exports folder and then to the server's match folder. The DAO routines each
' copy rows from an origin database into a destination database: they look for the row by its key
' columns and then either edit the row they find or add a new one. The player routines read Player
' rows through DBCon and insert the ones missing from Jugadores through bdMySQL_OPTAES, filling
' position, shirt number, team and country from further lookups. The routines depend on shared
' values such as DiscoExportar, DiscoBases, DiscoServidor and the flag bBaseMySqlOPTAES_Abierta,
' which ActualizarJugadores reads and ExisteEnInfofoutbol clears when a query fails.
Imports ADODB
Imports MySQLDriverCS
Imports System.IO

Module Mdl_Actualizaciones


    Public Const BASE_MODELO_DE_COMPETICION As String = "BaseModeloDeCompeticion.Mdb"
    ''' <summary>
    ''' Statistics component. ExportarPartido creates a new instance on every call and leaves it in
    ''' this field afterwards.
    ''' </summary>
    Private DllCalcularEst As GsEstMix.EstMix

    ''' <summary>
    ''' Works in a fixed order: statistics, copies to the exports folder, registration in the
    ''' server's match base, then copies to the server match folder. Both folder names end in the
    ''' competition code padded to five digits, so competition 42 uses "...\00042". CopyFile is
    ''' called with overwrite set to True, so files already at the destination are replaced. An
    ''' empty szPartido skips that file's copies. szPolPartido is copied only when it is non-empty
    ''' and the file exists.
    ''' </summary>
    Public Sub ExportarPartido(ByVal lCodComp As Integer, szPartido As String, ByVal szPolPartido As String)
        Dim i As Integer
        Dim szNomFichero As String
        Dim szCarpetaDest As String


        If DiscoExportar <> "" Then

            Try
                'Calcular las estadisticas antes de copiar las bases de datos.
                ' If the statistics component fails, the Catch only sends a warning mail and the
                ' copies below still run, without recalculated statistics.
                DllCalcularEst = New GsEstMix.EstMix

                ' DiscoBase is set on the new instance before EstPart is run on the match file.
                DllCalcularEst.DiscoBase = DiscoBases
                DllCalcularEst.EstPart(szPartido)

            Catch ex As Exception
                EnviarcorreoElvitraEs("", "ERROR, partido: " & strF24.PartidoActivo & ". En proceso de exportar al servidor ", "Error en el proceso de calculo final de estadisticas del partido. NO SUMES este partido. Bajatelo otra vez y asegurate de que sus estadisticas estan bien. Partido: " & PartidoActivo & ", base: " & szPartido & " error: " & ex.ToString)
            End Try

            ' Exportar la base de competicion, donde se ha metido el partido
            szCarpetaDest = DiscoExportar & "\drasara\exportados\" & Format(lCodComp, "00000")

            ' Creating the exports folder is not wrapped in a Try, so a failure here ends the sub
            ' before any copy or server registration. The server folder further down is created
            ' inside a Try.
            If My.Computer.FileSystem.DirectoryExists(szCarpetaDest) = False Then
                My.Computer.FileSystem.CreateDirectory(szCarpetaDest)
            End If

            szCarpetaDest = szCarpetaDest & "\"

            ' InStrRev gives the position of the last backslash, or 0 when there is none, and Mid
            ' from the next character keeps only the file name. For example, "D:\x\p.mdb" gives i
            ' = 5, and Mid from 6 gives "p.mdb".
            i = InStrRev(szPartido, "\")

            If szPartido <> "" Then
                If i <> 0 Then
                    szNomFichero = Mid(szPartido, i + 1)
                Else
                    szNomFichero = szPartido
                End If
                ' Copiar la base de competicion con el nuevo partido
                Try
                    My.Computer.FileSystem.CopyFile(szPartido, szCarpetaDest & szNomFichero, True)
                Catch ex As Exception
                    WriteLog("Error copiando: " & szPartido & " a " & szCarpetaDest & szNomFichero & ". Err: " & Err.Description, 1)
                End Try
            End If

            ' The second file is optional. When it is empty or not on disk, it is skipped without
            ' any log entry.
            If szPolPartido <> "" Then
                If My.Computer.FileSystem.FileExists(szPolPartido) Then
                    i = InStrRev(szPolPartido, "\")
                    If i <> 0 Then
                        szNomFichero = Mid(szPolPartido, i + 1)
                    Else
                        szNomFichero = szPolPartido
                    End If
                    ' Copiar la base de competicion con el nuevo partido
                    Try
                        My.Computer.FileSystem.CopyFile(szPolPartido, szCarpetaDest & szNomFichero, True)
                    Catch ex As Exception
                        WriteLog("Error copiando: " & szPolPartido & " a " & szCarpetaDest & szNomFichero & ". Err: " & Err.Description, 1)
                    End Try
                End If
            End If

            ' This runs whether or not the export copies above succeeded, and before the copy to
            ' the server's match folder.
            DarDeAltaPartidoEnBasePartidosDelServidor(DiscoServidor, szPartido)

            ' Exportar la base de competicion, donde se ha metido el partido
            szCarpetaDest = DiscoServidor & "\drasara\Partidos\" & Format(lCodComp, "00000")

            ' If the server folder cannot be created, the error is ignored here. The copy that
            ' follows would then fail, and its Catch reports that failure.
            If My.Computer.FileSystem.DirectoryExists(szCarpetaDest) = False Then
                Try
                    My.Computer.FileSystem.CreateDirectory(szCarpetaDest)
                Catch ex1 As Exception
                End Try
            End If

            szCarpetaDest = szCarpetaDest & "\"

            i = InStrRev(szPartido, "\")

            If szPartido <> "" Then
                If i <> 0 Then
                    szNomFichero = Mid(szPartido, i + 1)
                Else
                    szNomFichero = szPartido
                End If
                ' Copiar la base de competicion con el nuevo partido
                Try
                    ' Copies the match base into the server match folder. The file name comes from
                    ' the same InStrRev and Mid split used for the export copy.
                    My.Computer.FileSystem.CopyFile(szPartido, szCarpetaDest & szNomFichero, True)
                    Try

                    Catch ex2 As Exception
                        WriteLog("Error enviado correo de exportado: " & szPartido & " a " & szCarpetaDest & szNomFichero & ". Err: " & Err.Description, 1)
                    End Try
                Catch ex3 As Exception
                    ' A failed copy to the server sends a mail and also writes a log entry, while
                    ' a failed copy to the exports folder only writes a log entry.
                    EnviarcorreoElvitraEs("", "Error exportando partido al servidor " & strF24.PartidoActivo, "Error: ExportarPartido: " & ex3.ToString)
                    WriteLog("Error copiando: " & szPartido & " a " & szCarpetaDest & szNomFichero & ". Err: " & Err.Description, 1)
                End Try
            End If
            If szPolPartido <> "" Then
                If My.Computer.FileSystem.FileExists(szPolPartido) Then
                    i = InStrRev(szPolPartido, "\")
                    If i <> 0 Then
                        szNomFichero = Mid(szPolPartido, i + 1)
                    Else
                        szNomFichero = szPolPartido
                    End If
                    ' Copiar la base de competicion con el nuevo partido
                    Try
                        My.Computer.FileSystem.CopyFile(szPolPartido, szCarpetaDest & szNomFichero, True)
                    Catch ex As Exception
                        WriteLog("Error copiando: " & szPolPartido & " a " & szCarpetaDest & szNomFichero & ". Err: " & Err.Description, 1)
                        EnviarcorreoElvitraEs("", "Error exportando partido al servidor " & strF24.PartidoActivo, "Error: ExportarPartido: " & ex.ToString)
                    End Try
                End If
            End If
        Else
            ' When no export disk is set, nothing is calculated, copied or registered, and only a
            ' mail is sent.
            EnviarcorreoElvitraEs("", "Partido " & strF24.PartidoActivo, "No se ha seleccionado servidor a la que exportar el partido. " & szPartido)

        End If

    End Sub

    ''' <summary>
    ''' The first argument is the destination and the second the origin. There are two passes, each
    ''' in its own Try. The first pass copies Equipaciones keyed on NIDEquipo, IDEquipacion and
    ''' CodPrenda and changes only CodColor on rows that already exist. The second copies the
    ''' EquiposConfiguracion rows whose Parametro is 'Equipacion', keyed on CodEquipo, and changes
    ''' only Valor. An error stops the rest of its own pass but keeps the rows already written, and
    ''' the next pass still runs.
    ''' </summary>
    Public Sub ActualizarEquipaciones(ByVal bdCompDest As DAO.Database, ByVal bdCompOri As DAO.Database)
        Dim rsInf As DAO.Recordset
        Dim rsSql As DAO.Recordset
        Dim ordeninstruccion As String

        Try
            ordeninstruccion = "SELECT * FROM Equipaciones"

            rsInf = bdCompOri.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

            'Leer de drasara para ver si existe o bien actualizarlo o bien hay que crearlo
            Do Until rsInf.EOF()
                ' Key values are placed in the SQL without quotes, so these columns are compared
                ' as numbers.
                ordeninstruccion = "SELECT * FROM Equipaciones WHERE NIDEquipo = " & Trim(rsInf.Fields("NIDEquipo").Value)

                ordeninstruccion = ordeninstruccion & " AND IDEquipacion = " & Trim(rsInf.Fields("IDEquipacion").Value)
                ordeninstruccion = ordeninstruccion & " AND CodPrenda = " & Trim(rsInf.Fields("CodPrenda").Value)
                rsSql = bdCompDest.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

                ' When a destination row is found, only the colour is overwritten. When none is
                ' found, a new row is added with all four values.
                If rsSql.EOF = False Then
                    rsSql.Edit()
                    rsSql.Fields("CodColor").Value = rsInf.Fields("CodColor").Value
                Else
                    rsSql.AddNew()
                    rsSql.Fields("NIDEquipo").Value = rsInf.Fields("NIDEquipo").Value
                    rsSql.Fields("IDEquipacion").Value = rsInf.Fields("IDEquipacion").Value
                    rsSql.Fields("CodPrenda").Value = rsInf.Fields("CodPrenda").Value
                    rsSql.Fields("CodColor").Value = rsInf.Fields("CodColor").Value
                End If
                ' Commits the edited row or the new row before the recordset is closed. Each
                ' origin row opens and closes its own destination recordset.
                rsSql.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
                rsSql.Close()
                rsInf.MoveNext()
            Loop

            rsInf.Close()
        Catch ex As Exception
            EnviarcorreoElvitraEs("", "OEImporter, Error actualizando Equipaciones", ex.ToString)
        End Try

        Try
            ordeninstruccion = "SELECT * FROM EquiposConfiguracion WHERE Parametro = 'Equipacion'"

            rsInf = bdCompOri.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

            'Leer de drasara para ver si existe o bien actualizarlo o bien hay que crearlo
            Do Until rsInf.EOF()

                ' The destination row is matched on the team code alone, with the same Parametro
                ' filter as the origin query.
                ordeninstruccion = "SELECT * FROM EquiposConfiguracion WHERE CodEquipo = " & Trim(rsInf.Fields("CodEquipo").Value) & " AND Parametro ='Equipacion'"

                rsSql = bdCompDest.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

                If rsSql.EOF = False Then
                    rsSql.Edit()
                    rsSql.Fields("Valor").Value = rsInf.Fields("Valor").Value
                Else
                    rsSql.AddNew()
                    rsSql.Fields("CodEquipo").Value = rsInf.Fields("CodEquipo").Value
                    rsSql.Fields("Parametro").Value = rsInf.Fields("Parametro").Value
                    rsSql.Fields("Valor").Value = rsInf.Fields("Valor").Value
                End If
                rsSql.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
                rsSql.Close()

                rsInf.MoveNext()

            Loop

            rsInf.Close()
        Catch ex As Exception
            EnviarcorreoElvitraEs("", "OEImporter, Error actualizando Equipaciones", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Has no Try, so any DAO error goes back to the caller and leaves the rows written so far in
    ''' place. It copies SistemasJuego first and then SistemasPosiciones, each from origin to
    ''' destination.
    ''' </summary>
    Public Sub ActualizarSistemas(ByVal bdCompDest As DAO.Database, ByVal bdCompOri As DAO.Database)
        Dim rsInf As DAO.Recordset
        Dim rsSql As DAO.Recordset
        Dim ordeninstruccion As String

        ordeninstruccion = "SELECT * FROM SistemasJuego"
        rsInf = bdCompOri.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

        'Leer de drasara para ver si existe o bien actualizarlo o bien hay que crearlo
        Do Until rsInf.EOF()

            ' A system is matched on IDElvitra. On a match every other column is overwritten,
            ' including ID, and null texts are stored as "".
            ordeninstruccion = "SELECT * FROM SistemasJuego WHERE IDElvitra = " & Trim(rsInf.Fields("IDElvitra").Value)

            rsSql = bdCompDest.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

            If rsSql.EOF = False Then
                rsSql.Edit()
            Else
                rsSql.AddNew()
                rsSql.Fields("IDElvitra").Value = rsInf.Fields("IDElvitra").Value
            End If
            ' ID and the four text columns are written on both the edit path and the add path.
            ' Trim is applied to the texts, and a null text is stored as "".
            rsSql.Fields("ID").Value = rsInf.Fields("ID").Value
            If Not IsDBNull(rsInf.Fields("Nombre").Value) Then
                rsSql.Fields("Nombre").Value = Trim(rsInf.Fields("Nombre").Value)
            Else
                rsSql.Fields("Nombre").Value = ""
            End If
            If Not IsDBNull(rsInf.Fields("Descripcion").Value) Then
                rsSql.Fields("Descripcion").Value = Trim(rsInf.Fields("Descripcion").Value)
            Else
                rsSql.Fields("Descripcion").Value = ""
            End If
            If Not IsDBNull(rsInf.Fields("NombreElvitra").Value) Then
                rsSql.Fields("NombreElvitra").Value = Trim(rsInf.Fields("NombreElvitra").Value)
            Else
                rsSql.Fields("NombreElvitra").Value = ""
            End If
            If Not IsDBNull(rsInf.Fields("DescripcionElvitra").Value) Then
                rsSql.Fields("DescripcionElvitra").Value = Trim(rsInf.Fields("DescripcionElvitra").Value)
            Else
                rsSql.Fields("DescripcionElvitra").Value = ""
            End If

            rsSql.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
            rsSql.Close()

            rsInf.MoveNext()
        Loop
        rsInf.Close()

        ' Second pass over the positions table. It runs only after every system row has been
        ' copied.
        ordeninstruccion = "SELECT * FROM SistemasPosiciones"
        rsInf = bdCompOri.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

        'Leer de drasara para ver si existe o bien actualizarlo o bien hay que crearlo
        Do Until rsInf.EOF()

            ' A position is matched on IDSistema, PSis and IdSistemaElvitra; only PCampo and PSisElvitra
            ' change on existing rows.
            ordeninstruccion = "SELECT * FROM SistemasPosiciones WHERE IDSistema = " & Trim(rsInf.Fields("IDSistema").Value) & " AND PSis = " & Trim(rsInf.Fields("PSis").Value) & " AND IdSistemaElvitra = " & Trim(rsInf.Fields("IdSistemaElvitra").Value)

            rsSql = bdCompDest.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

            If rsSql.EOF = False Then
                rsSql.Edit()
            Else
                rsSql.AddNew()
                rsSql.Fields("IDSistema").Value = rsInf.Fields("IDSistema").Value
                rsSql.Fields("PSis").Value = rsInf.Fields("PSis").Value
                rsSql.Fields("IDSistemaElvitra").Value = rsInf.Fields("IDSistemaElvitra").Value
            End If
            ' These two columns are written on both paths. The three key columns are set only on
            ' new rows.
            rsSql.Fields("PCampo").Value = rsInf.Fields("PCampo").Value
            rsSql.Fields("PSisElvitra").Value = rsInf.Fields("PSisElvitra").Value

            rsSql.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
            rsSql.Close()

            rsInf.MoveNext()
        Loop
        rsInf.Close()

    End Sub

    ''' <summary>
    ''' This returns -1 when no team in bdInf carries that idEquipoElvitra, so callers must test for -1
    ''' before using the code.
    ''' </summary>
    Public Function GetCodigoEquipoGsFromDrasara(ByVal bdInf As DAO.Database, ByVal lCodElvitra As Integer) As Integer
        Dim rsParDest As DAO.Recordset
        Dim ordeninstruccion As String

        ' Reads the Codigo of the team whose idEquipoElvitra equals lCodElvitra. If several teams
        ' share that id, the first row returned is used.
        ordeninstruccion = "SELECT Codigo FROM Equipos WHERE idEquipoElvitra = " & Trim(lCodElvitra)
        rsParDest = bdInf.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsParDest.EOF = False Then
            GetCodigoEquipoGsFromDrasara = rsParDest.Fields("Codigo").Value
        Else
            ' Este caso no esta serializado en el calendario de drasara
            GetCodigoEquipoGsFromDrasara = -1
        End If

        rsParDest.Close()

    End Function

    ''' <summary>
    ''' A round number of 0 always returns 0. Round types 3, 4, 6 and 1 map straight to phase codes
    ''' 3, 2, 1 and 1. Any other type picks, among the phases with CodFase above 3 sorted from
    ''' highest to lowest, the one at position iRoundNumber. For example, with phases 4, 5 and 6 and
    ''' round number 2, the order is 6, 5, 4 and the result is 5.
    ''' </summary>
    Public Function GetCodigoFaseFromElvitraRounTypeNumeric(ByVal bdC As DAO.Database, ByVal iRoundType As Short, ByVal iRoundNumber As Short) As Short
        Dim rsRec As DAO.Recordset
        Dim i As Short
        Dim ordeninstruccion As String

        If iRoundNumber = 0 Then
            Return 0
        End If

        Select Case iRoundType

            Case 3 ' QUALIFICATION,  fase previa, clasificatoria.
                Return 3
            Case 4 ' INTER_POOL, Fase de grupos
                Return 2
            Case 6 ' PLAY_OFFS, Eliminatorias
                Return 1

            ' - CHAMPIONSHIP,   Liga. Regular season, etc
            ' - PLAY_OFF
            ' - REGULAR_SEASON
            '   Tambien viene el numero de jornada

            Case 1 ' CHAMPIONSHIP, Liga , regular season
                Return 1

        End Select

        ' Starts from 0, so a round number larger than the number of phases gives 0. With phases
        ' 4, 5 and 6, round 4 moves past the end and returns 0.
        GetCodigoFaseFromElvitraRounTypeNumeric = 0

        ordeninstruccion = "SELECT CodFase FROM Fases WHERE CodFase > 3 ORDER BY CodFase DESC"
        rsRec = bdC.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

        i = 1
        ' The loop ends at EOF or when i reaches the round number. Round 1, or a negative round
        ' number, therefore stops on the first row, which is the highest code.
        Do Until rsRec.EOF() Or i >= iRoundNumber
            rsRec.MoveNext()
            i = i + 1
        Loop

        If rsRec.EOF = False Then
            GetCodigoFaseFromElvitraRounTypeNumeric = rsRec.Fields("CodFase").Value
        End If

        rsRec.Close()

    End Function

    ''' <summary>
    ''' This links a calendar row to the feed's match id by writing idCalElvitra. It only works when
    ''' home and away codes are already in the competition's own numbering. When no row matches,
    ''' nothing is written and the match is only logged.
    ''' </summary>
    Public Sub CasarPartidoEnCalendarioDeCompeticion(ByVal bdC As DAO.Database, ByVal lIdParElvitra As Integer, ByVal lCodEqL As Integer, ByVal lCodEqV As Integer, ByVal iRoundType As Short, ByVal iRoundNumber As Short, ByVal iJornada As Short)
        Dim rsCal As DAO.Recordset
        Dim iCodFaseGs As Short
        Dim iJorGs As Short
        Dim ordeninstruccion As String

        ' A phase code of 0 makes the search use the day number as given; any other code makes the
        ' search use that phase.
        iCodFaseGs = GetCodigoFaseFromElvitraRounTypeNumeric(bdC, iRoundType, iRoundNumber)

        ' Si el CodigoFase no es 0 quiere decir que tenemos fase
        ' Calculamos el numero de partido en Rennotro.    
        If iCodFaseGs <> 0 Then
            iJorGs = GetJornadaFromElvitra(bdC, iCodFaseGs, iJornada)
        Else
            iJorGs = iJornada
        End If

        ' With no phase and day 0, any row with a nonzero Jornada qualifies. With a phase, rows
        ' are chosen by CodFase alone. In every case home and away codes are then added to the
        ' filter.
        If iCodFaseGs = 0 Then
            If iJorGs = 0 Then
                ordeninstruccion = "SELECT CodigoLocal, CodigoVisitante, IdCal, CodFase, Jornada, JornadaFase, idCalElvitra FROM Calendario WHERE Jornada <> 0"
            Else
                ordeninstruccion = "SELECT CodigoLocal, CodigoVisitante, IdCal, CodFase, Jornada, JornadaFase, idCalElvitra FROM Calendario WHERE Jornada = " & Trim(iJorGs)
            End If
        Else
            ordeninstruccion = "SELECT CodigoLocal, CodigoVisitante, IdCal, CodFase, Jornada, JornadaFase, idCalElvitra FROM Calendario WHERE CodFase = " & Trim(iCodFaseGs)
        End If

        ordeninstruccion = ordeninstruccion & " AND CodigoLocal = " & Trim(lCodEqL) & " AND CodigoVisitante = " & Trim(lCodEqV)

        rsCal = bdC.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)
        'Leer para ver si existe ya y no hay que incluirlo
        If rsCal.EOF = False Then
            rsCal.Edit()
            rsCal.Fields("idCalElvitra").Value = lIdParElvitra
            rsCal.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
        Else
            WriteLog("No se puede casar el partido: " & Trim(lIdParElvitra) & " CodLocalGs = " & Trim(lCodEqL) & ", CodVisitanteGs = " & Trim(lCodEqV), 1)
        End If

        rsCal.Close()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Converts a day number into a day within the phase by subtracting the total NJornadas of
    ''' every phase with a higher code. For example, for phase 4 with phases 5 and 6 holding 10 and
    ''' 8 days, day 23 becomes 23 - 18 = 5. SUM gives NULL when no phase matches, and the day is
    ''' then returned unchanged.
    ''' </summary>
    Public Function GetJornadaFromElvitra(ByVal bdC As DAO.Database, ByVal iCodFaseGs As Short, ByVal iJorElvitra As Short) As Short
        Dim rsRec As DAO.Recordset
        Dim ordeninstruccion As String

        ordeninstruccion = "SELECT SUM(NJornadas) FROM Fases WHERE CodFase > " & Trim(iCodFaseGs)
        rsRec = bdC.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsRec.EOF = False Then
            If Not IsDBNull(rsRec.Fields(0).Value) Then
                GetJornadaFromElvitra = iJorElvitra - rsRec.Fields(0).Value
            Else
                GetJornadaFromElvitra = iJorElvitra
            End If
        Else
            GetJornadaFromElvitra = iJorElvitra
        End If
        rsRec.Close()

    End Function

    ''' <summary>
    ''' Finds the highest sport-1 idJugador below 1,000,000 in Jugadores and imports every Player
    ''' row with a larger id, in id order. This works because new players are stored with idJugador
    ''' equal to the Player id. Rows with neither a first name nor a last name are only logged. Rows
    ''' already present are skipped.
    ''' </summary>
    Public Sub TraerLosNuevosJugadoresElvitra()
        Dim con As New MySQLCommand
        Dim dtrLector As IDataReader
        Dim iLastID As Integer
        Dim lId As Integer
        Dim rsElvitra As ADODB.Recordset
        Dim ordeninstruccion As String

        Try
            ordeninstruccion = "SELECT MAX(idJugador) FROM Jugadores WHERE idDeporte = 1 AND idJugador < 1000000"

            rsElvitra = New ADODB.Recordset

            rsElvitra.Open(ordeninstruccion, bdMySQL_OPTAES)

            ' An empty table makes MAX return a null, and converting that null to Integer throws.
            ' That case therefore also ends in the Catch, with 130000.
            If rsElvitra.EOF = False Then
                iLastID = rsElvitra.Fields(0).Value
            Else
                iLastID = 130000
            End If

            rsElvitra.Close()
            rsElvitra = Nothing

        Catch ex As Exception
            WriteLog("Error no se ha podido obtener el ultimo idJugador dado de alta. Error: " & ex.ToString & ".  Se asume por defecto 130000.", 1)
            iLastID = 130000
        End Try

        con.Connection = DBCon

        ' Column 1 is the birth date with "F" in front. ActualizarJugadorEnBaseMySql reads it by
        ' position and strips the F and the dashes, so this column order must be kept.
        con.CommandText = "SELECT id, CONCAT('F', birth_date), player_known_name, player_first_name, player_last_name, height, weight, preferred_foot, affiliation_id, city FROM Player WHERE id > " & Trim(iLastID) & " ORDER BY id"

        con.CommandType = CommandType.Text

        Try
            dtrLector = con.ExecuteReader

            Do While dtrLector.Read()
                If IsDBNull(dtrLector.Item("player_first_name")) = False Or IsDBNull(dtrLector.Item("player_last_name")) = False Then

                    lId = dtrLector.Item("id")
                    ' ExisteEnInfofoutbol also returns False when its query fails.
                    ' ActualizarJugadorEnBaseMySql checks for the row again before it adds one.
                    If ExisteEnInfofoutbol(lId) = False Then
                        ActualizarJugadorEnBaseMySql(dtrLector)
                        Try

                        Catch ex1 As Exception
                        End Try
                    End If
                Else
                    WriteLog("El IdElvitra= " & Trim(dtrLector.Item("id")) & " no tiene ni first ni last name", 1)
                End If
            Loop
            dtrLector.Close()
            dtrLector = Nothing

        Catch ex As Exception
            WriteLog("Error, TraerLosNuevosJugadoresElvitra: " & ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when a Jugadores row for sport 1 or 101 carries this idJugadorElvitra. When the
    ''' query throws, it returns False and clears bBaseMySqlOPTAES_Abierta, so the next
    ''' ActualizarJugadores call sends a mail instead of importing.
    ''' </summary>
    Public Function ExisteEnInfofoutbol(ByVal idElvitra As Integer) As Boolean
        Dim rsMysql As ADODB.Recordset
        Dim ordeninstruccion As String

        Try
            ordeninstruccion = "SELECT idJugadorElvitra FROM Jugadores WHERE (idDeporte = 1 OR idDeporte = 101) AND idJugadorElvitra = " & Trim(idElvitra)

            rsMysql = New ADODB.Recordset

            rsMysql.Open(ordeninstruccion, bdMySQL_OPTAES)

            If rsMysql.EOF = True Then
                ExisteEnInfofoutbol = False
            Else
                ExisteEnInfofoutbol = True
            End If

            rsMysql.Close()

            rsMysql = Nothing

        Catch ex As Exception
            ExisteEnInfofoutbol = False
            bBaseMySqlOPTAES_Abierta = False
        End Try

    End Function

    ''' <summary>
    ''' Reads the first current Team_Player row of the player and returns a position code from 1 to
    ''' 4, with 3 as the default. Through the ByRef arguments it also fills the shirt number, the
    ''' team code and the team name. When there is no current row or the query throws, it uses 3,
    ''' "Desconocido", 881 and 99, the same team defaults that GetIdEqGsMySql uses.
    ''' </summary>
    Public Function GetDemarcacionElvitra(ByVal idPlayer As Integer, ByRef iDor As Short, ByRef idGsTeam As Integer, ByRef sNomEq As String) As Short
        Dim dtrLector As IDataReader
        Dim con As New MySQLCommand
        Dim iDemarcacion As Short
        Dim sFilter As String
        Dim sNomTeam As String

        iDemarcacion = 3

        con.Connection = DBCon

        sFilter = "SELECT position_id, team_id, jersey_num FROM Team_Player WHERE player_id = " & Trim(idPlayer)

        ' A membership counts as current when leave_date holds the all-zero MySQL datetime or a
        ' time later than NOW().
        sFilter = sFilter & " and (leave_date = '0000-00-00 00:00:00' OR leave_date > NOW())"

        con.CommandText = sFilter
        con.CommandType = CommandType.Text

        Try
            dtrLector = con.ExecuteReader

            If dtrLector.Read() = True Then
                ' Rellenar los campos que tiene que rellenar. Luego necesitaremos la FechaNac y el nif de la mutua
                ' Hay que actualizar la tabla de equipos, equipacion y el sexo del equipo
                If IsDBNull(dtrLector.Item("position_id")) = False Then
                    iDemarcacion = dtrLector.Item("position_id")

                    ' A position above 4 or a null position becomes 3, so only values from 1 to 4
                    ' come through unchanged.
                    If iDemarcacion > 4 Then
                        iDemarcacion = 3
                    End If
                Else
                    iDemarcacion = 3
                End If
                If IsDBNull(dtrLector.Item("jersey_num")) = False Then
                    ' A shirt number of 0, or a null one, is stored as 99.
                    If dtrLector.Item("jersey_num") = 0 Then
                        iDor = 99
                    Else
                        iDor = dtrLector.Item("jersey_num")
                    End If
                Else
                    iDor = 99
                End If
                sNomTeam = ""

                ' The team name comes back through sNomTeam. An unknown team, or a team whose
                ' idTipoEquipo is not 1, gives 881 and "Desconocido".
                idGsTeam = GetIdEqGsMySql(dtrLector.Item("team_id"), sNomTeam)
                sNomEq = sNomTeam
            Else
                iDemarcacion = 3
                sNomEq = "Desconocido"
                idGsTeam = 881
                iDor = 99
            End If

            dtrLector.Close()

        Catch ex As Exception
            iDemarcacion = 3
            sNomEq = "Desconocido"
            idGsTeam = 881
            iDor = 99
        End Try

        GetDemarcacionElvitra = iDemarcacion
    End Function


    ''' <summary>
    ''' Reads every team from bdComDes and writes its coach name and Nid_Entrenador into the row
    ''' with the same Codigo in bdDeInf. Teams missing from bdDeInf are skipped. Any error ends the
    ''' loop, with no log or mail, and the teams already updated keep their changes.
    ''' </summary>
    Public Sub ActualizarEntrenadorEnEquiposDrasara(ByVal bdDeInf As DAO.Database, ByVal bdComDes As DAO.Database)
        Dim rsInf As DAO.Recordset
        Dim rsComDes As DAO.Recordset
        Dim ordeninstruccion As String

        Try


            ordeninstruccion = "SELECT Nid_Entrenador, Entrenador, Codigo FROM Equipos"
            rsComDes = bdComDes.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Do While rsComDes.EOF = False

                ordeninstruccion = "SELECT Nid_Entrenador, Entrenador FROM Equipos WHERE Codigo = " & Trim(rsComDes.Fields("Codigo").Value)
                rsInf = bdDeInf.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

                If Not rsInf.EOF Then
                    rsInf.Edit()
                    rsInf.Fields("Entrenador").Value = Trim(rsComDes.Fields("Entrenador").Value)
                    rsInf.Fields("Nid_Entrenador").Value = rsComDes.Fields("Nid_Entrenador").Value
                    rsInf.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
                End If

                rsInf.Close()
                rsComDes.MoveNext()
            Loop

            rsComDes.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the coach id of the team and passes the trimmed coach name back through sName. When
    ''' the team is not found, it returns -1 and an empty name.
    ''' </summary>
    Public Function GetEntrenadorDeDrasara(ByVal bdTmp As DAO.Database, ByVal lCodeq As Integer, ByRef sName As String) As Integer
        Dim rsInf As DAO.Recordset
        Dim iR As Integer
        Dim ordeninstruccion As String

        iR = -1
        sName = ""

        ordeninstruccion = "SELECT Nid_Entrenador, Entrenador FROM Equipos WHERE Codigo = " & Trim(lCodeq)
        rsInf = bdTmp.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsInf.EOF = False Then
            iR = rsInf.Fields("Nid_Entrenador").Value
            sName = Trim(rsInf.Fields("Entrenador").Value)
        End If

        rsInf.Close()

        Return (iR)

    End Function

    ''' <summary>
    ''' Copies from the server base every Jugadores row whose usrModif is greater, as text, than the
    ''' highest usrModif in the local base. The local value is cut to its first 13 characters. Each
    ''' row is matched on NIDJugador and is edited when found or added when not.
    ''' </summary>
    Public Sub ActualizarJugadoresPorFechaModif(ByVal bdInfServer As DAO.Database, ByVal bdInfPuesto As DAO.Database)
        Dim i As Integer
        Dim j As Integer
        Dim rsJug As DAO.Recordset
        Dim rsAdd As DAO.Recordset
        Dim sUsrModif As String
        Dim ordeninstruccion As String

        'Actualizar los usrModif que sean mayors que los actualmente en la base
        ordeninstruccion = "SELECT MAX(usrModif) FROM Jugadores"
        rsJug = bdInfPuesto.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsJug.EOF = False Then
            sUsrModif = Trim(rsJug.Fields(0).Value)
            sUsrModif = Mid(sUsrModif, 1, 13)
        Else
            sUsrModif = "9999"
        End If

        rsJug.Close()

        ordeninstruccion = "SELECT * FROM Jugadores WHERE usrModif > '" & sUsrModif & "'"
        rsJug = bdInfServer.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

        Do Until rsJug.EOF()
            ordeninstruccion = "SELECT * FROM Jugadores WHERE NIDJugador = " & Trim(rsJug.Fields("NIDJugador").Value)
            rsAdd = bdInfPuesto.OpenRecordset(ordeninstruccion, DAO.RecordsetTypeEnum.dbOpenDynaset)

            If rsAdd.EOF Then
                rsAdd.AddNew()
            Else
                rsAdd.Edit()
            End If

            ' Copies fields whose names match regardless of case. Destination fields starting with
            ' s_, Gen_ or Aen_ are never written. A null source value leaves the destination field
            ' unchanged. Types 10 and 12 are DAO text and memo, so those values are trimmed.
            For i = 0 To rsAdd.Fields.Count - 1
                If Mid(rsAdd.Fields(i).Name, 1, 2) <> "s_" _
                    And Mid(rsAdd.Fields(i).Name, 1, 4) <> "Gen_" _
                    And Mid(rsAdd.Fields(i).Name, 1, 4) <> "Aen_" Then

                    For j = 0 To rsJug.Fields.Count - 1

                        If UCase(rsAdd.Fields(i).Name) = UCase(rsJug.Fields(j).Name) Then
                            If IsDBNull(rsJug.Fields(j).Value) Then
                                Exit For
                            End If

                            ' Si es un char o un varchar quitarle espacios por detras
                            If rsAdd.Fields(i).Type = 10 Or rsAdd.Fields(i).Type = 12 Then
                                rsAdd.Fields(i).Value = Trim(rsJug.Fields(j).Value)
                            Else
                                rsAdd.Fields(i).Value = rsJug.Fields(j).Value
                            End If
                            Exit For
                        End If
                    Next j
                End If
            Next i

            ' Commits either the edited row or the new row. The local recordset is then closed and
            ' the next server row is read.
            rsAdd.Update()
            rsAdd.Close()
            rsJug.MoveNext()
        Loop

        rsJug.Close()

    End Sub

    ''' <summary>
    ''' The only value ever assigned is "", so every path returns "". When the local path and the
    ''' server path are the same, for example when DiscoBases equals DiscoServidor, nothing is
    ''' opened.
    ''' </summary>
    Public Function ActualizarEquipacionesDeBaseCompeticion(ByVal lCodComp As Integer) As String
        Dim bdCompOri As DaoBase
        Dim bdCompDest As DaoBase
        Dim bdComp As DAO.Database
        Dim bdCM As DAO.Database
        Dim DatosModeloCompeticion As String
        Dim DatosBaseCompeticion As String

        ActualizarEquipacionesDeBaseCompeticion = ""

        ' For competition 42 this is DiscoBases & "\Drasara\BasesDatos\00042.mdb".
        DatosBaseCompeticion = DiscoBases & "\Drasara\BasesDatos\" & Format(lCodComp, "00000") & ".mdb"
        DatosModeloCompeticion = DiscoServidor & "\Drasara\BasesDatos\" & Format(lCodComp, "00000") & ".mdb"

        If DatosModeloCompeticion = DatosBaseCompeticion Then
            Exit Function
        End If

        bdCompOri = New DaoBase
        bdComp = bdCompOri.OpenDatabase(DatosModeloCompeticion)
        bdCompDest = New DaoBase
        bdCM = bdCompDest.OpenDatabase(DatosBaseCompeticion)

        ' Hay que tirar de los datos del servidor y actualizar los del Modelo

        ActualizarEquipaciones(bdCM, bdComp)

        bdCompOri.CloseDatabase(bdComp)
        bdCompDest.CloseDatabase(bdCM)

        bdCompOri = Nothing
        bdCompDest = Nothing

    End Function

    ''' <summary>
    ''' Expects a reader positioned on a Player row with the columns of the SELECT in
    ''' TraerLosNuevosJugadoresElvitra, because column 1 is read by position. A full row is written
    ''' only when no sport 1 or 101 player has this idJugadorElvitra. An existing row only gets
    ''' LocalidadNacING. Errors are logged and are not thrown.
    ''' </summary>
    Public Sub ActualizarJugadorEnBaseMySql(ByVal drData As IDataReader)
        Dim rsJugElvitra As ADODB.Recordset
        Dim sFilter As String
        Dim iDor As Integer = Nothing
        Dim sNomEq As String = Nothing
        Dim iCodGsTeam As Integer = Nothing
        Dim sFecha As String

        sFilter = "SELECT * FROM Jugadores WHERE (idDeporte = 1 OR idDeporte = 101) AND idJugadorElvitra = " & Trim(drData.Item("id"))
        rsJugElvitra = New ADODB.Recordset

        Try

            rsJugElvitra.Open(sFilter, bdMySQL_OPTAES, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If IsDBNull(drData.Item("player_first_name")) = False Or IsDBNull(drData.Item("player_last_name")) = False Then

                If rsJugElvitra.EOF Then
                    rsJugElvitra.AddNew()
                    rsJugElvitra.Fields("idDeporte").Value = 1
                    rsJugElvitra.Fields("idJugador").Value = drData.Item("id")
                    rsJugElvitra.Fields("idJugadorElvitra").Value = drData.Item("id")
                    ' ncJugador
                    ' nbJugador
                    ' FechaNac
                    ' Altura
                    ' Peso

                    If IsDBNull(drData.Item("player_first_name")) = False And IsDBNull(drData.Item("player_last_name")) = False Then
                        ' The full name joins the first name and the last name with a space. When
                        ' one of them is null, the other is used alone.
                        rsJugElvitra.Fields("ncJugador").Value = Trim(drData.Item("player_first_name")) & " " & Trim(drData.Item("player_last_name"))
                    ElseIf IsDBNull(drData.Item("player_first_name")) = False Then
                        rsJugElvitra.Fields("ncJugador").Value = Trim(drData.Item("player_first_name"))
                    ElseIf IsDBNull(drData.Item("player_last_name")) = False Then
                        rsJugElvitra.Fields("ncJugador").Value = Trim(drData.Item("player_last_name"))
                    End If

                    If IsDBNull(drData.Item("player_known_name")) = False Then
                        rsJugElvitra.Fields("nbJugador").Value = Trim(drData.Item("player_known_name"))
                    Else

                        ' With no known name, the short name copies the full name set just above.
                        rsJugElvitra.Fields("nbJugador").Value = rsJugElvitra.Fields("ncJugador").Value
                    End If

                    If IsDBNull(drData.Item(1)) Then
                        rsJugElvitra.Fields("FechaNac").Value = "9999"
                    Else
                        ' After F and the dashes are removed, the value must be longer than 8
                        ' characters, as a date with a time part is, and only its first 8 digits
                        ' are kept. Otherwise 9999 is stored. A year of 0000 also gives 9999, and
                        ' a month and day of 0000 keep only the four-digit year.
                        sFecha = drData.Item(1)
                        sFecha = Replace(sFecha, "F", "")
                        sFecha = Replace(sFecha, "-", "")

                        If Len(sFecha) > 8 Then
                            sFecha = Mid(sFecha, 1, 8)

                            If Mid(sFecha, 1, 4) = "0000" Then
                                sFecha = "9999"
                            ElseIf Mid(sFecha, 5, 4) = "0000" Then
                                sFecha = Mid(sFecha, 1, 4)
                            End If
                            rsJugElvitra.Fields("FechaNac").Value = sFecha
                        Else
                            rsJugElvitra.Fields("FechaNac").Value = "9999"
                        End If
                    End If

                    If IsDBNull(drData.Item("height")) = False Then
                        rsJugElvitra.Fields("Altura").Value = Trim(drData.Item("height"))
                    Else
                        rsJugElvitra.Fields("Altura").Value = 0
                    End If

                    If IsDBNull(drData.Item("weight")) = False Then
                        rsJugElvitra.Fields("Peso").Value = Trim(drData.Item("weight"))
                    Else
                        rsJugElvitra.Fields("Peso").Value = 0
                    End If

                    sNomEq = ""
                    ' Aqui hay que sacar el idDemarcacion, luego intentar el foot, el idEquipoSeleccion y el
                    ' idEquipoSeleccion
                    rsJugElvitra.Fields("idDemarcacion").Value = GetDemarcacionElvitra(drData.Item("id"), iDor, iCodGsTeam, sNomEq)

                    If IsDBNull(drData.Item("preferred_foot")) = False Then

                        ' Feed values 1 and 2 are swapped when stored in idConcepto2. Any other
                        ' value is copied as is, and a null value stores 0.
                        Select Case drData.Item("preferred_foot")
                            Case 1
                                rsJugElvitra.Fields("idConcepto2").Value = 2
                            Case 2
                                rsJugElvitra.Fields("idConcepto2").Value = 1
                            Case Else
                                rsJugElvitra.Fields("idConcepto2").Value = drData.Item("preferred_foot")
                        End Select
                    Else
                        rsJugElvitra.Fields("IdConcepto2").Value = 0
                    End If

                    rsJugElvitra.Fields("idConcepto3").Value = 0
                    rsJugElvitra.Fields("idConcepto5").Value = 0
                    rsJugElvitra.Fields("idConcepto6").Value = 0

                    rsJugElvitra.Fields("idEquipoSeleccion").Value = 0
                    rsJugElvitra.Fields("DorsalSeleccion").Value = 0

                    If IsDBNull(drData.Item("affiliation_id")) = False Then
                        ' The country comes from GetPaisDeElvitraMySql and is ZZZ when there is no
                        ' affiliation or no match. Pais then copies PaisNac.
                        rsJugElvitra.Fields("PaisNac").Value = GetPaisDeElvitraMySql(drData.Item("affiliation_id"))
                    Else
                        rsJugElvitra.Fields("PaisNac").Value = "ZZZ"
                    End If

                    rsJugElvitra.Fields("Pais").Value = Trim(rsJugElvitra.Fields("PaisNac").Value)

                    rsJugElvitra.Fields("idEquipo").Value = iCodGsTeam
                    rsJugElvitra.Fields("Dorsal").Value = iDor

                    If IsDBNull(drData.Item("city")) = False Then
                        rsJugElvitra.Fields("LocalidadNac").Value = Trim(drData.Item("city"))
                    Else
                        rsJugElvitra.Fields("LocalidadNac").Value = ""
                    End If
                    ' Estos hay que rellenarlos siempre, aunque no sea el primer valor
                    rsJugElvitra.Fields("ProvinciaNac").Value = "" ' Hay que buscarlo si hay que ponerlo

                    If IsDBNull(drData.Item("player_first_name")) = False Then
                        rsJugElvitra.Fields("Nombre").Value = Trim(drData.Item("player_first_name"))
                    Else
                        rsJugElvitra.Fields("Nombre").Value = ""
                    End If

                    If IsDBNull(drData.Item("player_last_name")) = False Then
                        rsJugElvitra.Fields("Apellidos").Value = Trim(drData.Item("player_last_name"))
                    Else
                        rsJugElvitra.Fields("Apellidos").Value = ""
                    End If

                    rsJugElvitra.Fields("InternacionalNro").Value = 0
                    rsJugElvitra.Fields("InternacionalDebut").Value = ""
                    rsJugElvitra.Fields("idJugadorWeb").Value = ("")
                    rsJugElvitra.Fields("Comunitario").Value = 0
                    rsJugElvitra.Fields("Ficha").Value = 0
                    rsJugElvitra.Fields("Rescision").Value = 0
                    rsJugElvitra.Fields("FinContrato").Value = 0
                    ' The creation stamp is yyyyMMdd-HHmmss in local time, then "-From ELVITRA-" and
                    ' the Windows user.
                    rsJugElvitra.Fields("usrAlta").Value = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & Format(My.Computer.Clock.LocalTime.Day, "00") & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & Format(My.Computer.Clock.LocalTime.Second, "00") & "-From ELVITRA-" & Usuario_Win
                    rsJugElvitra.Fields("usrModif").Value = " "
                    rsJugElvitra.Fields("usrBaja").Value = " "
                    rsJugElvitra.Fields("ProvinciaNacING").Value = ""

                End If

                ' Written for both new and existing rows, so this is the only field refreshed on a
                ' player who already exists.
                If IsDBNull(drData.Item("city")) = False Then
                    rsJugElvitra.Fields("LocalidadNacING").Value = Trim(drData.Item("city"))
                Else
                    rsJugElvitra.Fields("LocalidadNacING").Value = ""
                End If


                ' Saves the added row, or the single changed field on an existing row, through the
                ' optimistic-lock recordset.
                rsJugElvitra.Update()
            Else
                WriteLog("ActualizarJugadorEnMySql, el IdElvitra= " & Trim(drData.Item("id")) & " no tiene ni first ni last name", 1)
            End If
            rsJugElvitra.Close()
            rsJugElvitra = Nothing
        Catch ex As Exception
            WriteLog("ActualizarJugadorEnMySql, Error: " & ex.ToString, 1)
        End Try


    End Sub

    ''' <summary>
    ''' Imports or refreshes a single player by Player id. It returns 1 once the row has been read,
    ''' even if ActualizarJugadorEnBaseMySql then logs a failure. It returns 0 and sends a mail when
    ''' there is no row or the query throws.
    ''' </summary>
    Public Function ActualizaJugadorEnGsMySql(ByVal idJugadorElvitra As Integer) As Short
        Dim dtrLector As IDataReader
        Dim con As New MySQLCommand

        con.Connection = DBCon

        con.CommandText = "SELECT id, CONCAT('F', birth_date), player_known_name, player_first_name, player_last_name, height, weight, preferred_foot, affiliation_id, city FROM Player WHERE id = " & Trim(idJugadorElvitra)

        con.CommandType = CommandType.Text
        Try

            dtrLector = con.ExecuteReader

            If dtrLector.Read() = True Then
                ActualizarJugadorEnBaseMySql(dtrLector)

                dtrLector.Close()
                dtrLector = Nothing

                Return 1

            Else
                EnviarcorreoElvitraEs("", "Error. importando partido: " & PartidoActivo, "ActualizaJugadorEnGsMySql, Falla la lectura de la B. de Elvitra actualizando un jugador, idJugadorOpra: " & Trim(idJugadorElvitra) & ". Data.Read = false, Sentencia SQL = " & con.CommandText)
                dtrLector.Close()
                dtrLector = Nothing

                Return 0
            End If

        Catch ex As Exception
            EnviarcorreoElvitraEs("", "Error. importando partido: " & PartidoActivo, "ActualizaJugadorEnGsMySql, Falla la lectura de la B. de Elvitra actualizando un jugador, idJugadorOpra: " & Trim(idJugadorElvitra) & ".  Sentencia SQL = " & con.CommandText & ", err: " & ex.ToString)
            WriteLog("Error, ActualizaJugadorEnGsMysql: " & ex.ToString, 1)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Starts from 881 and "Desconocido", and replaces them only when the first matching team has
    ''' idTipoEquipo 1. It has no Try, so a query error goes to the caller, where
    ''' GetDemarcacionElvitra's Catch applies the same defaults.
    ''' </summary>
    Public Function GetIdEqGsMySql(ByVal idElvitraTeam As Integer, ByRef sNomEq As String) As Integer
        Dim rsEQElvitra As ADODB.Recordset
        Dim sFilter As String
        Dim IdEq As Integer

        IdEq = 881
        sNomEq = "Desconocido"

        sFilter = "SELECT idEquipo, nbEquipo,  idTipoEquipo FROM Equipos WHERE (idDeporte = 1 OR idDeporte = 101) AND idEquipoElvitra = " & Trim(idElvitraTeam)
        rsEQElvitra = New ADODB.Recordset
        rsEQElvitra.Open(sFilter, bdMySQL_OPTAES)

        If rsEQElvitra.EOF = False Then
            If rsEQElvitra.Fields("idTipoEquipo").Value = 1 Then
                IdEq = rsEQElvitra.Fields("idEquipo").Value
                sNomEq = Trim(rsEQElvitra.Fields("nbEquipo").Value)
            End If
        End If


        rsEQElvitra.Close()
        rsEQElvitra = Nothing

        Return IdEq

    End Function

    Public Sub ActualizarJugadores()
        WriteLog("Comienza a actualizar jugadores en base Mysql", 1)

        ' In work mode 1, DiscoServidor is set to "c:" before anything else. This changes every
        ' server path built later from it, including those in ExportarPartido.
        If iModoTrabajo = 1 Then
            DiscoServidor = "c:"
        End If

        ' New players are imported only while the MySQL flag is set. Otherwise a mail is sent and
        ' a log entry is written.
        If bBaseMySqlOPTAES_Abierta = True Then

            TraerLosNuevosJugadoresElvitra()
        Else
            EnviarcorreoElvitraEs("", "Error. Importando partidos acgtualizando jugadores,  ", "ActualizarJugadores, La base de datos de ElvitraEs (en Londres) no esta accesible. Comprueba si hay errores anteriores y su causa")
            WriteLog("Error, Error. Importando partidos acgtualizando jugadores. ActualizarJugadores, La base de datos de ElvitraEs (en Londres) no esta accesible. Comprueba si hay errores anteriores y su causa", 1)
        End If

    End Sub

    ''' <summary>
    ''' Maps a feed affiliation id to a Pais code through Paises. It returns ZZZ when there is no
    ''' match or when the query throws.
    ''' </summary>
    Public Function GetPaisDeElvitraMySql(ByVal affilition As Short) As String
        Dim rsElvitra As ADODB.Recordset
        Dim sFilter As String

        Try
            GetPaisDeElvitraMySql = "ZZZ"
            sFilter = "SELECT Pais FROM Paises WHERE idPaisElvitra_Affiliation = " & Trim(affilition)

            rsElvitra = New ADODB.Recordset
            rsElvitra.Open(sFilter, bdMySQL_OPTAES)

            If rsElvitra.EOF = False Then
                GetPaisDeElvitraMySql = Trim(rsElvitra.Fields("Pais").Value)
            Else
                GetPaisDeElvitraMySql = "ZZZ"
            End If

            rsElvitra.Close()
        Catch ex As Exception
            GetPaisDeElvitraMySql = "ZZZ"
        End Try
    End Function

End Module
