''' <summary>
''' Links the stadiums used in a competition's calendar to venue ids from a second database, and
''' separately copies one match's lineups and team systems into a competition Access file.
''' CasarEstadiosCompeticion drives the first path: it asks GetDatosEstadio_MySQL whether a stadium
''' already has an idEstadioElvitra. If not, it resolves the venue through
''' GetDatosEstadioFromElvitraBase using a calendar row's idCalElvitra, writes the id to both
''' Estadios tables, then adds alias rows with RellenarAlias. ADODB work goes through the shared
''' bdMySQL connection and Game/Venue queries go through DBCon. ActualizarTablaAlineaciones uses
''' CerrarRecordset and CerrarBase to release DAO objects on its error paths.
''' </summary>
Module Mdl_Estadios
    Public Sub CasarEstadiosCompeticion(ByVal bdInf As DAO.Database, ByVal idCompGs As Integer, ByVal idCompElvitra As Integer)
        Dim idEstadioElvitra As Integer
        Dim idEstadioGs As Integer
        Dim rsCal As ADODB.Recordset
        Dim sSQL As String
        Dim rsEst As ADODB.Recordset
        Dim sPaisGs As String, sPaisElvitra As String, sCiudadGs As String, sCiudadElvitra As String

        'Recorremos los estadios de los calendarios de la competición
        sSQL = "SELECT DISTINCT idEstadio FROM Calendario "
        ' Only calendar rows already carrying an idCalElvitra are listed, because that id is the
        ' only route to a venue in the other database.
        sSQL = sSQL & " WHERE idCompe = " & Trim(idCompGs)
        sSQL = sSQL & "   AND idCalElvitra > 0"

        rsCal = New ADODB.Recordset
        rsCal.Open(sSQL, bdMySQL)
        Do While Not rsCal.EOF
            sPaisGs = ""
            sCiudadGs = ""
            ' Rows with no stadium (0 or negative) are skipped; a value the loop cannot compare,
            ' such as a null, would raise here.
            If rsCal.Fields("idEstadio").Value > 0 Then
                idEstadioGs = rsCal.Fields("idEstadio").Value
                ' A stadium missing from Estadios also yields 0, so it is treated the same as one
                ' that is present but not yet linked.
                idEstadioElvitra = GetDatosEstadio_MySQL(rsCal.Fields("idEstadio").Value, sPaisGs, sCiudadGs)
                ' Stadiums already linked are left alone, so running this again only processes
                ' those still unresolved.
                If idEstadioElvitra <= 0 Then
                    sSQL = "SELECT idCalElvitra, idEstadio FROM Calendario "
                    sSQL = sSQL & " WHERE idCompe = " & Trim(idCompGs)
                    sSQL = sSQL & "   AND idCalElvitra > 0"
                    sSQL = sSQL & "   AND idEstadio = " & Trim(rsCal.Fields("idEstadio").Value)
                    rsEst = New ADODB.Recordset
                    rsEst.Open(sSQL, bdMySQL)
                    ' Only the first calendar row for the stadium is used; one game is assumed to
                    ' be enough to identify the venue.
                    If Not rsEst.EOF Then
                        sCiudadElvitra = ""
                        ' A 0 result, from a missing game or a failed query, is still passed on
                        ' and written to both tables and the alias rows.
                        idEstadioElvitra = GetDatosEstadioFromElvitraBase(rsEst.Fields("idCalElvitra").Value, sCiudadElvitra)

                        ' Actualizamos la base Access y el Mysql de Globales con el idEstadio equivalente
                        ActualizarIdEstadioElvitra_Access(bdInf, rsEst.Fields("idEstadio").Value, idEstadioElvitra)
                        ActualizarIdEstadioElvitra_MySQL(rsEst.Fields("idEstadio").Value, idEstadioElvitra)

                        RellenarAlias(rsEst.Fields("idEstadio").Value, idEstadioElvitra, sCiudadGs, sCiudadElvitra)
                    End If
                    rsEst.Close()
                End If
            End If
            rsCal.MoveNext()
        Loop
        rsCal.Close()
    End Sub

    Public Sub ActualizarIdEstadioElvitra_Access(ByVal bdInf As DAO.Database, ByVal idEstadioGs As Integer, ByVal idEstadioElvitra As Integer)
        Dim rs As DAO.Recordset
        Dim sSQL As String

        ' Only the first Estadios row with this Nid_Estadio is changed; if there is none, nothing
        ' is written.
        sSQL = "SELECT idestadioElvitra FROM Estadios WHERE Nid_Estadio = " & Trim(idEstadioGs)
        ' A dynaset is opened because the default snapshot-style recordsets cannot be edited.
        rs = bdInf.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rs.EOF Then
            rs.Edit()
            rs.Fields("idestadioElvitra").Value = idEstadioElvitra
            rs.Update(DAO.UpdateCriteria.dbUpdateRegular, False)
        End If
        rs.Close()

    End Sub

    Public Sub ActualizarIdEstadioElvitra_MySQL(ByVal idEstadioGs As Integer, ByVal idEstadioElvitra As Integer)
        Dim rs As ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT * FROM Estadios"
        sSQL = sSQL & " WHERE idEstadio = " & Trim(idEstadioGs)
        rs = New ADODB.Recordset
        ' Dynamic cursor with optimistic locking is requested because a plain Open gives a
        ' read-only recordset that would reject Update.
        rs.Open(sSQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            rs.Fields("idEstadioElvitra").Value = idEstadioElvitra
            rs.Update()
        End If
        rs.Close()

    End Sub

    Public Function GetDatosEstadio_Access(ByVal bdInf As DAO.Database, ByVal idEstadioGs As Integer, ByRef sPaisGs As String, ByRef sCiudadGs As String) As Integer
        Dim rs As DAO.Recordset
        Dim sSQL As String
    End Function


    Public Function GetDatosEstadio_MySQL(ByVal idEstadioGs As Integer, ByRef sPaisGs As String, ByRef sCiudadGs As String) As Integer
        Dim rs As ADODB.Recordset
        Dim sSQL As String

        ' Outputs are cleared first so the caller never keeps values from a previous stadium when
        ' no row is found.
        sPaisGs = ""
        sCiudadGs = ""
        sSQL = "SELECT idestadioElvitra, Pais, Ciudad FROM Estadios "
        sSQL = sSQL & " WHERE idEstadio = " & Trim(idEstadioGs)

        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL)

        ' With no matching row the function returns its default 0, which the caller reads as not
        ' linked.
        If Not rs.EOF Then
            GetDatosEstadio_MySQL = rs.Fields("idEstadioElvitra").Value
            sCiudadGs = Trim(rs.Fields("Localidad").Value)
            sPaisGs = Trim(rs.Fields("Pais").Value)
        End If
        rs.Close()

    End Function

    Public Function GetDatosEstadioFromElvitraBase(ByVal idGameElvitra As Integer, ByRef szCiudadElvitra As String) As Integer
        Dim iIdEstadioElvitra As Integer
        Dim objQuery As MySQLDriverCS.MySQLCommand
        Dim rsQuery As System.Data.IDataReader
        Dim sSQL As String

        'Obtenemos el estadio del partido de BBDD Elvitra
        objQuery = New MySQLDriverCS.MySQLCommand
        objQuery.Connection = DBCon
        sSQL = "SELECT venue_id FROM Game "
        sSQL = sSQL & "WHERE id =  " & Trim(idGameElvitra)
        objQuery.CommandText = sSQL
        objQuery.CommandType = CommandType.Text
        Try
            rsQuery = objQuery.ExecuteReader
            ' Only the first row is read; Exit While stops after it.
            While rsQuery.Read
                iIdEstadioElvitra = rsQuery.Item("venue_id")
                Exit While
            End While
            rsQuery.Close()
            rsQuery = Nothing
        Catch ex As Exception
            If rsQuery IsNot Nothing Then rsQuery.Close()
            GetDatosEstadioFromElvitraBase = 0
            szCiudadElvitra = ""
            Exit Function
        End Try
        objQuery = Nothing
        objQuery = New MySQLDriverCS.MySQLCommand

        ' iIdEstadioElvitra stays 0 when the game has no row, and then the Venue query is not run.
        If iIdEstadioElvitra > 0 Then
            objQuery.Connection = DBCon
            sSQL = "SELECT city FROM Venue "
            sSQL = sSQL & "WHERE id =  " & Trim(iIdEstadioElvitra)
            objQuery.CommandText = sSQL
            objQuery.CommandType = CommandType.Text
            Try
                rsQuery = objQuery.ExecuteReader
                While rsQuery.Read
                    ' A null city becomes an empty string so the ByRef output is always a string.
                    If Not IsDBNull(rsQuery.Item("city")) Then
                        szCiudadElvitra = rsQuery.Item("city")
                    Else
                        szCiudadElvitra = ""

                    End If
                    Exit While
                End While
                rsQuery.Close()
                rsQuery = Nothing
                GetDatosEstadioFromElvitraBase = iIdEstadioElvitra
            Catch ex As Exception
                GetDatosEstadioFromElvitraBase = iIdEstadioElvitra
                szCiudadElvitra = ""
                Exit Function
            End Try
        Else
            GetDatosEstadioFromElvitraBase = iIdEstadioElvitra
            szCiudadElvitra = ""
        End If
        objQuery = Nothing

    End Function

    Public Sub RellenarAlias(ByVal idEstadioGs As Integer, ByVal idEstadioElvitra As Integer, ByVal sCiudadGs As String, ByVal sCiudadElvitra As String)
        Dim rs As ADODB.Recordset
        Dim sSQL As String

        '53: idEstadioElvitra
        sSQL = "SELECT * FROM Alias WHERE idTipoItem = " & Trim(4) & " AND idAlias = " & Trim(53) & " AND idItemElvitra = " & Trim(idEstadioElvitra)
        rs = New ADODB.Recordset
        ' Dynamic cursor with optimistic locking is required so AddNew and Update are allowed.
        rs.Open(sSQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.AddNew()
            ' The type and alias codes are written as Short, matching the CShort conversions used
            ' in every block.
            rs.Fields("idTipoItem").Value = CShort(4)
            rs.Fields("idItemElvitra").Value = idEstadioElvitra
            rs.Fields("idItem").Value = idEstadioGs
            rs.Fields("idAlias").Value = CShort(53)
            ' The provider code is already held in idItemElvitra, so this alias kind stores no text.
            rs.Fields("nbAlias").Value = ""
            rs.Update()
        End If
        rs.Close()
        rs = Nothing

        '54: Ciudad elvitra
        sSQL = "SELECT * FROM Alias WHERE idTipoItem = " & Trim(4) & " AND idAlias = " & Trim(54) & " AND idItemElvitra = " & Trim(idEstadioElvitra)
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("idTipoItem").Value = CShort(4)
            rs.Fields("idItemElvitra").Value = idEstadioElvitra
            rs.Fields("idItem").Value = idEstadioGs
            rs.Fields("idAlias").Value = CShort(54)
            ' The city from the Venue table, possibly empty when it was null or its lookup failed.
            rs.Fields("nbAlias").Value = sCiudadElvitra
            rs.Update()
        End If
        rs.Close()
        rs = Nothing

        '55: Ciudad Gs
        sSQL = "SELECT * FROM Alias WHERE idTipoItem = " & Trim(4) & " AND idAlias = " & Trim(55) & " AND idItemElvitra = " & Trim(idEstadioElvitra)
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("idTipoItem").Value = CShort(4)
            rs.Fields("idItemElvitra").Value = idEstadioElvitra
            rs.Fields("idItem").Value = idEstadioGs
            rs.Fields("idAlias").Value = CShort(55)
            ' The city read from the local Estadios row by GetDatosEstadio_MySQL.
            rs.Fields("nbAlias").Value = sCiudadGs
            rs.Update()
        End If
        rs.Close()
        rs = Nothing

    End Sub


    Public Sub ActualizarTablaAlineaciones(ByVal szComp As String, ByVal szPartido As String)
        Dim bdInf As DAO.Database
        Dim bdIntervalos As DAO.Database
        Dim oDaoBase As DaoBase
        Dim oDaoBase2 As DaoBase

        oDaoBase = New DaoBase
        oDaoBase2 = New DaoBase
        ' Only the competition file is checked; a missing match file is caught by the OpenDatabase
        ' Try just below.
        If Not My.Computer.FileSystem.FileExists(szComp) Then
            Exit Sub
        End If
        Dim iLocal As Integer
        Dim iVisitante As Integer
        Dim iPSisL As Short
        Dim iPSisV As Short
        Dim rsPartido As DAO.Recordset
        Dim rsComp As DAO.Recordset
        Dim sSQL As String

        Try
            bdIntervalos = oDaoBase.OpenDatabase(szPartido)
        Catch ex As Exception
            Exit Sub
        End Try
        Try
            bdInf = oDaoBase.OpenDatabase(szComp)
        Catch ex As Exception
            ' The match database is already open at this point, so it must be closed before
            ' leaving.
            bdIntervalos.Close()
            Exit Sub
        End Try

        Try
            sSQL = "SELECT * FROM  DatosGenerales"
            rsPartido = bdIntervalos.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' Only the first DatosGenerales row is used, giving home and away team codes and each
            ' side's system. An empty table ends the routine with nothing changed.
            If Not rsPartido.EOF Then
                iLocal = rsPartido.Fields("CodLocal").Value
                iVisitante = rsPartido.Fields("CodVisitante").Value
                iPSisL = rsPartido.Fields("LSis").Value
                iPSisV = rsPartido.Fields("VSis").Value
            Else
                rsPartido.Close()
                bdIntervalos.Close()
                bdInf.Close()
                Exit Sub
            End If
        Catch ex As Exception
            CerrarRecordset(rsPartido)
            CerrarBase(bdIntervalos)
            CerrarBase(bdInf)
            Exit Sub
        End Try

        ' Existing lineup rows for both teams are deleted before the copy, so rerunning for the
        ' same match replaces them instead of duplicating. For example, codes 7 and 9 remove every
        ' row whose CodigoEquipo is 7 or 9.
        sSQL = "SELECT * FROM Alineaciones WHERE CodigoEquipo = " & Trim(iLocal) & " OR CodigoEquipo = " & Trim(iVisitante)
        rsComp = bdInf.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rsComp.EOF
            ' After a DAO Delete the cursor stays on the deleted record, so MoveNext is still
            ' needed to advance.
            rsComp.Delete()
            rsComp.MoveNext()
        Loop
        rsComp.Close()

        Try
            sSQL = "SELECT * FROM Alineaciones"
            rsComp = bdInf.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

            sSQL = "SELECT * FROM Alineacion"
            rsPartido = bdIntervalos.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' Every Alineacion row from the match is appended, with Jornada, JornadaFase and
            ' CodFase set to 0.
            Do While Not rsPartido.EOF
                rsComp.AddNew()
                rsComp.Fields("Jornada").Value = 0
                rsComp.Fields("JornadaFase").Value = 0
                rsComp.Fields("CodFase").Value = 0
                rsComp.Fields("NIDJugador").Value = rsPartido.Fields("NIDJugador").Value
                rsComp.Fields("Jugador").Value = Trim(rsPartido.Fields("Jugador").Value)
                rsComp.Fields("Dorsal").Value = rsPartido.Fields("Dorsal").Value
                rsComp.Fields("CodigoEquipo").Value = rsPartido.Fields("CodigoEquipo").Value
                rsComp.Fields("Equipo").Value = rsPartido.Fields("NombreEquipo").Value
                ' Position codes 1, 3 and 5 become 1; 2 and any other value become 10.
                Select Case rsPartido.Fields("CodPuesto").Value
                    Case 1, 3, 5
                        rsComp.Fields("CodPuesto").Value = 1
                    Case 2
                        rsComp.Fields("CodPuesto").Value = 10
                    Case Else
                        rsComp.Fields("CodPuesto").Value = 10
                End Select
                rsComp.Fields("CodDemarcacion").Value = rsPartido.Fields("CodDemarcacion").Value
                rsComp.Fields("PSis").Value = rsPartido.Fields("PSis").Value
                rsComp.Update(, False)
                rsPartido.MoveNext()
            Loop

            rsPartido.Close()
            rsComp.Close()

            'Equipos local y visitante configuración con el sistema del partido
            sSQL = "SELECT * FROM EquiposConfiguracion WHERE CodEquipo = " & Trim(iLocal)
            sSQL = sSQL & " AND Parametro = 'Sistema'"
            rsComp = bdInf.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsComp.EOF Then
                rsComp.Edit()
            Else
                rsComp.AddNew()
                rsComp.Fields("CodEquipo").Value = iLocal
                rsComp.Fields("Parametro").Value = "Sistema"
            End If
            rsComp.Fields("Valor").Value = iPSisL
            rsComp.Update(, False)
            rsComp.Close()

            sSQL = "SELECT * FROM EquiposConfiguracion WHERE CodEquipo = " & Trim(iVisitante)
            sSQL = sSQL & " AND Parametro = 'Sistema'"
            rsComp = bdInf.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsComp.EOF Then
                rsComp.Edit()
            Else
                rsComp.AddNew()
                rsComp.Fields("CodEquipo").Value = iVisitante
                rsComp.Fields("Parametro").Value = "Sistema"
            End If
            rsComp.Fields("Valor").Value = iPSisV
            rsComp.Update(, False)
            rsComp.Close()


            ' Both files are closed only on success; the Catch below closes them when any step in
            ' this block fails.
            bdInf.Close()
            bdIntervalos.Close()

        Catch ex1 As Exception
            ' Either recordset may already be closed or never opened here, so the swallowing
            ' helpers are used to keep cleanup from raising again.
            CerrarRecordset(rsPartido)
            CerrarRecordset(rsComp)
            CerrarBase(bdInf)
            CerrarBase(bdIntervalos)
            ' Failures are logged with the match file path so the run can continue with other
            ' files.
            WriteLog("ActualizarTablaAlineaciones: " & szPartido & ". Err: " & ex1.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Close errors are ignored so that cleanup inside a Catch cannot raise a second exception;
    ''' Nothing is accepted and skipped.
    ''' </summary>
    Private Sub CerrarRecordset(ByVal rs As DAO.Recordset)
        Try
            If rs IsNot Nothing Then rs.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as CerrarRecordset, applied to DAO databases.
    ''' </summary>
    Private Sub CerrarBase(ByVal bd As DAO.Database)
        Try
            If bd IsNot Nothing Then bd.Close()
        Catch
        End Try
    End Sub

End Module
