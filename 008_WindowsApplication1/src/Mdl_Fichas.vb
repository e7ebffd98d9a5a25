''' <summary>
''' Derives match statistics inside a DAO match database and copies them into the tables whose names
''' end in Pel, with a few lookups and flag updates against a calendar database and an ADODB
''' connection. CalcularEstadisticas first seeds per-player rows in EquipoLocal and EquipoVisitante
''' from Alineacion. It then walks Gol, RematePuerta, Cambios and Tarjeta, raising counters one row
''' at a time through IncrementarColumnaEnTabla. RellenarAlineacionPEL and RellenarEquiposPEL read
''' the counters those passes leave and copy them, with line-up and team data, into AlineacionPel
''' and EquiposPel. OrdenarPelicula adds start and end markers for each part to Pelicula and
''' renumbers its IDs in time order. Most routines append rows or add to counters, so running them
''' twice on the same database duplicates rows or doubles counts.
''' </summary>
Module Mdl_Fichas

    Private XmlFileEv As Xml.XmlDocument
    Private XmlEvents As Xml.XmlNodeList
    Private XmlJug As Xml.XmlNodeList
    Private XmlData As Xml.XmlNodeList
    Private DllCrearPOL As GsCrearPOL.CrearBasePol
    Private DllParXml As GsPartXml.PartXml

    ''' <summary>
    ''' Maps a side code to the other side: 1 gives 2, and every other value, including 2, 0 or a
    ''' negative number, gives 1.
    ''' </summary>
    Public Function EquipoContrario(ByVal iClv As Int16) As Int16

        If iClv = 1 Then
            EquipoContrario = 2
        Else
            EquipoContrario = 1
        End If

    End Function

    ''' <summary>
    ''' The side tables must receive rows before any player counter can move, because
    ''' IncrementarColumnaEnTabla silently skips a condition that matches nothing; that is why the
    ''' two RellenarTablasJugadores calls come first. Team totals live in Equipos, keyed by CodLV.
    ''' Player totals live in the side tables, keyed by Numero, which is filled from
    ''' Alineacion.Dorsal.
    ''' </summary>
    Public Sub CalcularEstadisticas(ByVal bdTmp As DAO.Database)

        Dim rsTmp As DAO.Recordset
        Dim iClvContraria As Int16
        Dim szSentence As String
        Dim szWhere As String
        '
        '   Rellenamos las tablas
        Call RellenarTablasJugadores(bdTmp, "EquipoLocal", 1)
        ' Side code 1 feeds EquipoLocal and code 2 feeds EquipoVisitante; the same codes are read
        ' from CodLV in every event table below.
        Call RellenarTablasJugadores(bdTmp, "EquipoVisitante", 2)
        '
        '   Vamos con los Goles
        szSentence = "SELECT * FROM Gol"
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmp.EOF = False
            '
            ' Hacemos el cálculo de los goles a favor y en contra del equpo
            '
            iClvContraria = EquipoContrario(rsTmp.Fields("CodLV").Value)
            Call IncrementarColumnaEnTabla(bdTmp, "Equipos", "NumGolesAFavor", " CodLV = " & Trim(rsTmp.Fields("CodLV").Value), 1)
            Call IncrementarColumnaEnTabla(bdTmp, "Equipos", "NumGolesEnContra", " CodLV = " & Trim(iClvContraria), 1)
            '
            ' Vemos si es de penalty
            '
            Select Case rsTmp.Fields("IDOrigen").Value
                Case 3      '   Penalty
                    Call IncrementarColumnaEnTabla(bdTmp, "Equipos", "NumGolesPenalty", " CodLV = " & Trim(rsTmp.Fields("CodLV").Value), 1)
                Case 5      '   FalleoPenalty
            End Select
            '
            If rsTmp.Fields("CodLV").Value = 1 Then     '   GOL DEL LOCAL
                '
                '   GOL A FAVOR
                '
                szWhere = " Numero = " & Trim(rsTmp.Fields("NumJugGoleador").Value)
                Call IncrementarColumnaEnTabla(bdTmp, "EquipoLocal", "NumGolesAFavor", szWhere, 1)
                '
                '   GOL EN CONTRA
                '
                szWhere = " Numero = " & Trim(rsTmp.Fields("NumPorteroGoleado").Value)
                Call IncrementarColumnaEnTabla(bdTmp, "EquipoVisitante", "NumGolesEnContra", szWhere, 1)
                '
                ' Vemos si es de penalty
                '
                If rsTmp.Fields("IDOrigen").Value = 3 Then      '   Penalty
                    szWhere = " Numero = " & Trim(rsTmp.Fields("NumJugGoleador").Value)
                    Call IncrementarColumnaEnTabla(bdTmp, "EquipoLocal", "NumGolesPenalty", szWhere, 1)
                End If
                '
            Else    '   GOL DEL VISITANTE
                '
                '   GOL A FAVOR
                '
                szWhere = " Numero = " & Trim(rsTmp.Fields("NumJugGoleador").Value)
                Call IncrementarColumnaEnTabla(bdTmp, "EquipoVisitante", "NumGolesAFavor", szWhere, 1)
                '
                '   GOL EN CONTRA
                '
                szWhere = " Numero = " & Trim(rsTmp.Fields("NumPorteroGoleado").Value)
                Call IncrementarColumnaEnTabla(bdTmp, "EquipoLocal", "NumGolesEnContra", szWhere, 1)
                '
                ' Vemos si es de penalty
                '
                If rsTmp.Fields("IDOrigen").Value = 3 Then      '   Penalty
                    szWhere = " Numero = " & Trim(rsTmp.Fields("NumJugGoleador").Value)
                    Call IncrementarColumnaEnTabla(bdTmp, "EquipoVisitante", "NumGolesPenalty", szWhere, 1)
                End If
            End If
            rsTmp.MoveNext()
        Loop
        rsTmp.Close()
        '
        ' Vamos con los remates
        '
        szSentence = "SELECT * FROM RematePuerta"
        ' Shots on target get the same per-team split, but only the shooter is credited; no
        ' against-count is kept for the receiving side or its keeper. Goals copied in by
        ' MoverGolesARemates, if that ran earlier, are counted here as well.
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmp.EOF = False
            '
            ' Hacemos el cálculo de los remates
            '
            iClvContraria = EquipoContrario(rsTmp.Fields("CodLV").Value)
            Call IncrementarColumnaEnTabla(bdTmp, "Equipos", "NumRemates", " CodLV = " & Trim(rsTmp.Fields("CodLV").Value), 1)
            ' Vemos si es de penalty
            '
            Select Case rsTmp.Fields("IDOrigen").Value
                Case 3      '   Penalty
                    Call IncrementarColumnaEnTabla(bdTmp, "Equipos", "NumRematesPenalty", " CodLV = " & Trim(rsTmp.Fields("CodLV").Value), 1)
                Case 5      '   FalleoPenalty
            End Select
            '
            If rsTmp.Fields("CodLV").Value = 1 Then     '   REMATE DEL LOCAL
                '
                '   A FAVOR
                '
                szWhere = " Numero = " & Trim(rsTmp.Fields("NumJugLanzador").Value)
                Call IncrementarColumnaEnTabla(bdTmp, "EquipoLocal", "NumRemates", szWhere, 1)
                '
            Else
                '
                '   A FAVOR
                '
                szWhere = " Numero = " & Trim(rsTmp.Fields("NumJugLanzador").Value)
                Call IncrementarColumnaEnTabla(bdTmp, "EquipoVisitante", "NumRemates", szWhere, 1)
                '
            End If
            rsTmp.MoveNext()
        Loop
        rsTmp.Close()
        '
        '   Vamos con los cambios
        '
        szSentence = "SELECT * FROM Cambios"
        ' Each Cambios row adds one to its side's NumCambios; no player row is touched.
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmp.EOF = False
            '
            szWhere = " CodLV = " & Trim(rsTmp.Fields("CodLV").Value)
            Call IncrementarColumnaEnTabla(bdTmp, "Equipos", "NumCambios", szWhere, 1)
            '
            rsTmp.MoveNext()
        Loop
        rsTmp.Close()
        '
        '   Vamos con las Tarjetas
        '
        szSentence = "SELECT * FROM Tarjeta"
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmp.EOF = False
            '
            ' Vemos si es amarilla o roja
            '
            If rsTmp.Fields("CodColor").Value = 1 Then      ' Amarilla
                Call IncrementarColumnaEnTabla(bdTmp, "Equipos", "NumTarjetasAmarillas", " CodLV = " & Trim(rsTmp.Fields("CodLV").Value), 1)
                ' Alineacion is matched by both side and Dorsal, unlike the side tables, which
                ' match on Numero alone. Its Tarjeta column gains 1 per yellow and 10 per red.
                ' Starting from zero, a player with two yellows and one red ends at 12, so the
                ' units and tens digits keep the two counts apart while yellows stay below ten.
                szWhere = " CodLV= " & Trim(rsTmp.Fields("CodLV").Value) & " AND Dorsal = " & Trim(rsTmp.Fields("NumJug").Value)
                Call IncrementarColumnaEnTabla(bdTmp, "Alineacion", "Tarjeta", szWhere, 1)
                If rsTmp.Fields("CodLV").Value = 1 Then
                    szWhere = " Numero = " & Trim(rsTmp.Fields("NumJug").Value)
                    Call IncrementarColumnaEnTabla(bdTmp, "EquipoLocal", "NumTarjetasAmarillas", szWhere, 1)
                    ' Referee totals are kept per side in Arbitro, on the first row that the given
                    ' condition selects.
                    Call IncrementarColumnaEnTabla(bdTmp, "Arbitro", "AmarillasLocal", "FuerasBandaFavorLocal = 0", 1)
                Else
                    szWhere = " Numero = " & Trim(rsTmp.Fields("NumJug").Value)
                    Call IncrementarColumnaEnTabla(bdTmp, "EquipoVisitante", "NumTarjetasAmarillas", szWhere, 1)
                    Call IncrementarColumnaEnTabla(bdTmp, "Arbitro", "AmarillasVisitante", "FuerasBandaFavorLocal = 0", 1)
                End If
            Else        ' Roja
                Call IncrementarColumnaEnTabla(bdTmp, "Equipos", "NumTarjetasRojas", " CodLV = " & Trim(rsTmp.Fields("CodLV").Value), 1)
                szWhere = " CodLV= " & Trim(rsTmp.Fields("CodLV").Value) & " AND Dorsal = " & Trim(rsTmp.Fields("NumJug").Value)
                ' The weight of 10 here pairs with the weight of 1 used for yellows above.
                Call IncrementarColumnaEnTabla(bdTmp, "Alineacion", "Tarjeta", szWhere, 10)
                If rsTmp.Fields("CodLV").Value = 1 Then
                    szWhere = " Numero = " & Trim(rsTmp.Fields("NumJug").Value)
                    Call IncrementarColumnaEnTabla(bdTmp, "EquipoLocal", "NumTarjetasRojas", szWhere, 1)
                    Call IncrementarColumnaEnTabla(bdTmp, "Arbitro", "RojasLocal", "FuerasBandaFavorLocal = 0", 1)
                Else
                    szWhere = " Numero = " & Trim(rsTmp.Fields("NumJug").Value)
                    Call IncrementarColumnaEnTabla(bdTmp, "EquipoVisitante", "NumTarjetasRojas", szWhere, 1)
                    Call IncrementarColumnaEnTabla(bdTmp, "Arbitro", "RojasVisitante", "FuerasBandaFavorLocal = 0", 1)
                End If
            End If
            '
            rsTmp.MoveNext()
        Loop
        rsTmp.Close()
        '
    End Sub

    ''' <summary>
    ''' Reads only the named column from the first row that the condition selects and adds iInc to
    ''' it through DAO Edit and Update. When nothing matches, nothing is written and the recordset
    ''' is simply closed. The table, column and condition are pasted into the SQL text unchanged, so
    ''' callers pass a complete condition such as " CodLV = 1". Only one row changes even if several
    ''' match, so duplicate numbers in a side table leave the later rows untouched.
    ''' </summary>
    Public Sub IncrementarColumnaEnTabla(ByVal bdTmp As DAO.Database, ByVal sTabla As String, ByVal sCol As String, ByVal sWhere As String, ByVal iInc As Int16)

        Dim rsTmp As DAO.Recordset
        Dim sz As String

        sz = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sWhere
        rsTmp = bdTmp.OpenRecordset(sz, , , )
        If rsTmp.EOF = False Then
            rsTmp.Edit()
            ' The new value is the old value plus the increment; for example, 3 with iInc 1
            ' becomes 4, and with iInc 10 becomes 13.
            rsTmp.Fields(sCol).Value = rsTmp.Fields(sCol).Value + iInc
            rsTmp.Update()
        End If
        rsTmp.Close()

    End Sub

    ''' <summary>
    ''' Appends one RematePuerta row for each Gol row whose IdOrigen is not 5, so those goals also
    ''' count as shots on target. A second call appends every such goal again.
    ''' </summary>
    Public Sub MoverGolesARemates(ByVal bdTmp As DAO.Database)

        Dim rsTmp As DAO.Recordset
        Dim rsTmp2 As DAO.Recordset
        Dim i As Int16
        Dim szSentence As String
        '
        ' Rellenamos
        '
        szSentence = "SELECT * FROM RematePuerta"
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        szSentence = "SELECT * FROM Gol WHERE IdOrigen <> 5"
        rsTmp2 = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmp2.EOF = False
            '
            rsTmp.AddNew()
            ' Starts at index 1, leaving field 0 alone, and pre-fills every other field so that no
            ' column stays empty. DAO types 10 (dbText) and 12 (dbMemo) get an empty string, and
            ' all other types get zero.
            For i = 1 To rsTmp.Fields.Count - 1
                ' Se evalua si el código de campo esta marcado como
                ' seleccionado (Verdadero) o no (falso).
                If rsTmp.Fields(i).Type = 10 Or rsTmp.Fields(i).Type = 12 Then    ' Si es un campo de tipo Texto
                    rsTmp.Fields(i).Value = ""
                Else
                    rsTmp.Fields(i).Value = 0
                End If
            Next
            ' Gol columns map onto their shot equivalents: EquipoGoleador becomes EquipoLanzador
            ' and EquipoGoleado becomes EquipoReceptor, and the player numbers follow the same
            ' pattern.
            rsTmp.Fields("MinutoPartido").Value = rsTmp2.Fields("MinutoPartido").Value
            rsTmp.Fields("SegundoPartido").Value = rsTmp2.Fields("SegundoPartido").Value
            rsTmp.Fields("IDParte").Value = rsTmp2.Fields("IDParte").Value
            rsTmp.Fields("EquipoLanzador").Value = rsTmp2.Fields("EquipoGoleador").Value
            rsTmp.Fields("NumJugLanzador").Value = rsTmp2.Fields("NumJugGoleador").Value
            rsTmp.Fields("EquipoReceptor").Value = rsTmp2.Fields("EquipoGoleado").Value
            rsTmp.Fields("NumPorteroReceptor").Value = rsTmp2.Fields("NumPorteroGoleado").Value
            rsTmp.Fields("IDOrigen").Value = rsTmp2.Fields("IDOrigen").Value
            ' IDCaractCorporal and IDResultado get the same fixed values for every copied goal
            ' instead of values taken from Gol.
            rsTmp.Fields("IDCaractCorporal").Value = 1
            rsTmp.Fields("IDResultado").Value = 7
            rsTmp.Fields("CodLV").Value = rsTmp2.Fields("CodLV").Value
            rsTmp.Fields("Time").Value = rsTmp2.Fields("Time").Value
            rsTmp.Update()
            '
            rsTmp2.MoveNext()
        Loop
        rsTmp2.Close()
        rsTmp.Close()
        '------------FIN EL BUCLE

    End Sub


    ''' <summary>
    ''' Appends one row to szTabla for each Alineacion row whose CodLV equals iCLV, copying the
    ''' player id, Dorsal into Numero, and the trimmed team and player names. Existing rows are not
    ''' cleared, so a second call adds the squad again, and IncrementarColumnaEnTabla would then
    ''' update only the first row for each repeated number.
    ''' </summary>
    Public Sub RellenarTablasJugadores(ByVal bdTmp As DAO.Database, ByVal szTabla As String, ByVal iCLV As Int16)

        Dim rsTmp As DAO.Recordset
        Dim rsTmpAl As DAO.Recordset
        Dim szSentence As String

        szSentence = "SELECT * FROM " & szTabla
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )

        szSentence = "SELECT NIDJugador, Jugador, NombreEquipo, CodigoEquipo, Dorsal FROM Alineacion " & _
                    "WHERE CodLV = " & Trim(iCLV)
        rsTmpAl = bdTmp.OpenRecordset(szSentence, , , )

        Do While rsTmpAl.EOF = False
            rsTmp.AddNew()
            ' Called between AddNew and the assignments below, so any value it sets in these four
            ' columns is overwritten.
            Call InicializarRecordset(rsTmp)
            rsTmp.Fields("NIDJugador").Value = rsTmpAl.Fields("NidJugador").Value
            rsTmp.Fields("Numero").Value = rsTmpAl.Fields("Dorsal").Value
            rsTmp.Fields("NombreEquipo").Value = Trim(rsTmpAl.Fields("NombreEquipo").Value)
            rsTmp.Fields("Nombre").Value = Trim(rsTmpAl.Fields("Jugador").Value)
            rsTmp.Update()
            rsTmpAl.MoveNext()
        Loop
        rsTmpAl.Close()
        rsTmp.Close()

    End Sub

    ''' <summary>
    ''' Returns True when no Alineacion row has a negative NIDJugador. Otherwise it returns False
    ''' and leaves one line per such player in the shared StringError, each line ending in CR LF.
    ''' StringError is cleared at the start of every call, so a run that finds nothing leaves it
    ''' empty.
    ''' </summary>
    Public Function ChechIfJugadoresNoNegativos(ByVal bdTmp As DAO.Database) As Boolean

        Dim rsTmpAl As DAO.Recordset
        Dim szSentence As String

        szSentence = "SELECT NIDJugador, Jugador, NombreEquipo FROM Alineacion " & _
                    "WHERE NIDJugador < 0"
        rsTmpAl = bdTmp.OpenRecordset(szSentence, , , )
        StringError = ""
        ChechIfJugadoresNoNegativos = True

        Do While rsTmpAl.EOF = False
            ChechIfJugadoresNoNegativos = False
            ' The id is shown with its sign flipped. For example, NIDJugador -1234 is printed as
            ' idElvitra = 1234.
            StringError = StringError & "idElvitra = " & Trim(-rsTmpAl.Fields("NIDJugador").Value) & " Nb = " & Trim(rsTmpAl.Fields("Jugador").Value) & _
                        "(" & Trim(rsTmpAl.Fields("NombreEquipo").Value) & ")" & Chr(13) & Chr(10)
            rsTmpAl.MoveNext()
        Loop

        rsTmpAl.Close()

    End Function

    ''' <summary>
    ''' Sets PorcentajeOcupacion on the first DatosGenerales row to spectators as a whole-number
    ''' percentage of capacity, truncated by integer division and capped at 100. With 12345
    ''' spectators and a capacity of 50000, 1234500 \ 50000 gives 24; with 45000 and 40000, the raw
    ''' 112 becomes 100. A zero capacity leaves the row untouched, which avoids dividing by zero.
    ''' </summary>
    Public Sub CalcularPorcetageOcupacion(ByVal bdTmp As DAO.Database)

        Dim rsTmp As DAO.Recordset
        Dim iPO As Integer
        Dim szSentence As String

        szSentence = "SELECT PorcentajeOcupacion, Capacidad, NumeroEspectadores FROM DatosGenerales"
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        If rsTmp.EOF = False Then
            If rsTmp.Fields("Capacidad").Value <> 0 Then
                iPO = (rsTmp.Fields("NumeroEspectadores").Value * 100) \ rsTmp.Fields("Capacidad").Value
                If iPO > 100 Then
                    iPO = 100
                End If
                rsTmp.Edit()
                rsTmp.Fields("PorcentajeOcupacion").Value = iPO
                rsTmp.Update()
            End If
        End If
        rsTmp.Close()

    End Sub

    ''' <summary>
    ''' Opens the calendar database at szBaseC through DaoBase and sets GsFicha to 1 on the first
    ''' Calendario row with that IdCal. If the file is missing, nothing happens. Any exception
    ''' raised during the update is caught and discarded, so the caller receives no indication
    ''' either way.
    ''' </summary>
    Public Sub ActualizarAtributoFichaEnCalendario(ByVal szBaseC As String, ByVal lIdCal As Int32)

        If My.Computer.FileSystem.FileExists(szBaseC) = True Then
            Try
                Dim daoTmp As New DaoBase
                Dim bd As DAO.Database = daoTmp.OpenDatabase(szBaseC)
                Dim rsTmp As DAO.Recordset
                Dim szSentence As String = "SELECT GsFicha FROM Calendario " & _
                            " WHERE IdCal = " & Trim(lIdCal)
                rsTmp = bd.OpenRecordset(szSentence, , , )
                If rsTmp.EOF = False Then
                    rsTmp.Edit()
                    rsTmp.Fields("GsFicha").Value = 1
                    rsTmp.Update()
                End If
                rsTmp.Close()
                Call daoTmp.CloseDatabase(bd)
                daoTmp = Nothing
            Catch ex As Exception
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Uses the module-wide bdMySQL connection, which must already be open. Only the first row with
    ''' this IdCalElvitra is flagged.
    ''' </summary>
    Public Sub ActualizarAtributoFichaEnCalendarioConIdElvitra(ByVal lIdCalElvitra As Int32)

        Dim rsTmp As ADODB.Recordset
        Dim szSentence As String

        szSentence = "SELECT * FROM Calendario" & _
                    " WHERE IdCalElvitra = " & Trim(lIdCalElvitra)
        rsTmp = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking allows the row to be changed in place, and
        ' Update writes the flag back through the connection.
        rsTmp.Open(szSentence, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsTmp.EOF = False Then
            rsTmp.Fields("GsFicha").Value = 1
            rsTmp.Update()
        End If
        rsTmp.Close()
        rsTmp = Nothing

    End Sub

    ''' <summary>
    ''' Joins Equipos to Paises on the country name and returns the trimmed PaisINT of the first
    ''' matching row for team idEquipo. It returns an empty string when the team is unknown or its
    ''' country has no Paises entry.
    ''' </summary>
    Public Function GetPACOIFromMySql(ByVal bdMySQLTmp As ADODB.Connection, ByVal idEquipo As Int32) As String

        Dim rsTmp As ADODB.Recordset
        Dim szSentence As String

        szSentence = "SELECT Paises.PaisINT, Equipos.Pais FROM Paises, Equipos"
        szSentence = szSentence & " WHERE idEquipo = " & Trim(idEquipo)
        szSentence = szSentence & " AND Paises.Pais = Equipos.Pais"
        rsTmp = New ADODB.Recordset
        rsTmp.Open(szSentence, bdMySQLTmp)
        If rsTmp.EOF = False Then
            GetPACOIFromMySql = Trim(rsTmp.Fields("PaisINT").Value)
        Else
            GetPACOIFromMySql = ""
        End If
        rsTmp.Close()
        rsTmp = Nothing

    End Function

    ''' <summary>
    ''' Returns the idTipoEquipo of competition idCompe, converted from the trimmed text to Int16.
    ''' An unknown competition falls back to 1.
    ''' </summary>
    Public Function GetTipoEquipoFromMySql(ByVal bdMySQLTmp As ADODB.Connection, ByVal idCompe As Int32) As Int16

        Dim rsTmp As ADODB.Recordset
        Dim szSentence As String

        szSentence = "SELECT idTipoEquipo FROM Competiciones"
        szSentence = szSentence & " WHERE idCompe = " & Trim(idCompe)
        rsTmp = New ADODB.Recordset
        rsTmp.Open(szSentence, bdMySQLTmp)
        If rsTmp.EOF = False Then
            GetTipoEquipoFromMySql = Trim(rsTmp.Fields("idTipoEquipo").Value)
        Else
            GetTipoEquipoFromMySql = 1                          ' EQUIPO NACIONAL
        End If
        rsTmp.Close()
        rsTmp = Nothing

    End Function

    ''' <summary>
    ''' Returns the trimmed idsTelevisiones text for idTV, or an empty string when no row matches.
    ''' </summary>
    Public Function GetTelevisiones(ByVal bdMySQLTmp As ADODB.Connection, ByVal idTV As Int32) As String

        Dim rsTmp As ADODB.Recordset
        Dim szSentence As String

        szSentence = "SELECT idsTelevisiones FROM Televisiones"
        szSentence = szSentence & " WHERE idTV = " & Trim(idTV)
        rsTmp = New ADODB.Recordset
        rsTmp.Open(szSentence, bdMySQLTmp)
        If rsTmp.EOF = False Then
            GetTelevisiones = Trim(rsTmp.Fields("idsTelevisiones").Value)
        Else
            GetTelevisiones = ""
        End If
        rsTmp.Close()
        rsTmp = Nothing

    End Function

    ''' <summary>
    ''' Copies every Alineacion row into AlineacionPel, then overlays the per-player goal, shot and
    ''' card counters from EquipoLocal and EquipoVisitante, matched by NIDJugador. Those counters
    ''' come from the side tables that CalcularEstadisticas fills, so they reflect events only after
    ''' that routine has run. Existing AlineacionPel rows are not cleared first.
    ''' </summary>
    Public Sub RellenarAlineacionPEL(ByVal bdTmp As DAO.Database)

        Dim rsTmp As DAO.Recordset
        Dim rsTmpAl As DAO.Recordset
        Dim szSentence As String

        szSentence = "SELECT * FROM AlineacionPel"
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        szSentence = "SELECT * FROM Alineacion"
        rsTmpAl = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmpAl.EOF = False

            rsTmp.AddNew()
            ' Called between AddNew and the copies below, so the copied columns override anything
            ' it sets.
            Call InicializarRecordset(rsTmp)
            rsTmp.Fields("CodigoEquipo").Value = rsTmpAl.Fields("CodigoEquipo").Value
            rsTmp.Fields("NombreEquipo").Value = Trim(rsTmpAl.Fields("NombreEquipo").Value)
            rsTmp.Fields("NIDJugador").Value = rsTmpAl.Fields("NIDJugador").Value
            rsTmp.Fields("Jugador").Value = Trim(rsTmpAl.Fields("Jugador").Value)
            rsTmp.Fields("Dorsal").Value = rsTmpAl.Fields("Dorsal").Value
            rsTmp.Fields("CodPuesto").Value = rsTmpAl.Fields("CodPuesto").Value
            rsTmp.Fields("Puesto").Value = Trim(rsTmpAl.Fields("Puesto").Value)
            rsTmp.Fields("idElvitra").Value = rsTmpAl.Fields("idElvitra").Value
            rsTmp.Fields("Demarcacion").Value = Trim(rsTmpAl.Fields("Demarcacion").Value)
            rsTmp.Fields("CodDemarcacion").Value = rsTmpAl.Fields("CodDemarcacion").Value
            rsTmp.Fields("PSis").Value = rsTmpAl.Fields("PSis").Value
            rsTmp.Fields("Tiempo").Value = rsTmpAl.Fields("Tiempo").Value
            rsTmp.Fields("TiempoEntra").Value = rsTmpAl.Fields("TiempoEntra").Value
            rsTmp.Fields("TiempoSale").Value = rsTmpAl.Fields("TiempoSale").Value
            rsTmp.Fields("CodLV").Value = rsTmpAl.Fields("CodLV").Value
            rsTmp.Fields("Portero").Value = rsTmpAl.Fields("Portero").Value
            rsTmp.Update()
            rsTmpAl.MoveNext()
        Loop
        rsTmpAl.Close()
        rsTmp.Close()
        '
        ' Estadisticas Local
        '
        szSentence = "SELECT * FROM EquipoLocal"
        rsTmpAl = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmpAl.EOF = False
            ' Each local player is looked up in the freshly filled AlineacionPel by NIDJugador,
            ' and the first match receives the five counters. The side table's NumGolesPenalty is
            ' not carried over.
            szSentence = "SELECT * FROM AlineacionPel WHERE NIDJugador = " & Trim(rsTmpAl.Fields("NIDJugador").Value)
            rsTmp = bdTmp.OpenRecordset(szSentence, , , )
            If rsTmpAl.EOF = False Then
                rsTmp.Edit()
                rsTmp.Fields("NumGolesAFavor").Value = rsTmpAl.Fields("NumGolesAFavor").Value
                rsTmp.Fields("NumGolesEnContra").Value = rsTmpAl.Fields("NumGolesEnContra").Value
                rsTmp.Fields("NumRemates").Value = rsTmpAl.Fields("NumRemates").Value
                rsTmp.Fields("NumTarjetasAmarillas").Value = rsTmpAl.Fields("NumTarjetasAmarillas").Value
                rsTmp.Fields("NumTarjetasRojas").Value = rsTmpAl.Fields("NumTarjetasRojas").Value
                rsTmp.Update()
            End If
            rsTmp.Close()
            rsTmpAl.MoveNext()
        Loop
        rsTmpAl.Close()
        '
        ' Estadisticas Visitante
        '
        szSentence = "SELECT * FROM EquipoVisitante"
        ' The same overlay is applied to the visiting side's players.
        rsTmpAl = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmpAl.EOF = False
            szSentence = "SELECT * FROM AlineacionPel WHERE NIDJugador = " & Trim(rsTmpAl.Fields("NIDJugador").Value)
            rsTmp = bdTmp.OpenRecordset(szSentence, , , )
            If rsTmpAl.EOF = False Then
                rsTmp.Edit()
                rsTmp.Fields("NumGolesAFavor").Value = rsTmpAl.Fields("NumGolesAFavor").Value
                rsTmp.Fields("NumGolesEnContra").Value = rsTmpAl.Fields("NumGolesEnContra").Value
                rsTmp.Fields("NumRemates").Value = rsTmpAl.Fields("NumRemates").Value
                rsTmp.Fields("NumTarjetasAmarillas").Value = rsTmpAl.Fields("NumTarjetasAmarillas").Value
                rsTmp.Fields("NumTarjetasRojas").Value = rsTmpAl.Fields("NumTarjetasRojas").Value
                rsTmp.Update()
            End If
            rsTmp.Close()
            rsTmpAl.MoveNext()
        Loop
        rsTmpAl.Close()

    End Sub


    ''' <summary>
    ''' Copies Equipos into EquiposPel, renaming NumRemates to NumRematesAFavor. It then writes each
    ''' side's CEqui and Sis from the first DatosGenerales row: the L-prefixed columns go to CodLV 1
    ''' and the V-prefixed columns go to CodLV 2.
    ''' </summary>
    Public Sub RellenarEquiposPEL(ByVal bdTmp As DAO.Database)

        Dim rsTmp As DAO.Recordset
        Dim rsTmpDG As DAO.Recordset
        Dim szSentence As String

        szSentence = "SELECT * FROM EquiposPel"
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        szSentence = "SELECT * FROM Equipos"
        rsTmpDG = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmpDG.EOF = False

            rsTmp.AddNew()
            Call InicializarRecordset(rsTmp)
            rsTmp.Fields("CodLV").Value = rsTmpDG.Fields("CodLV").Value
            rsTmp.Fields("NIDEquipo").Value = rsTmpDG.Fields("NIDEquipo").Value
            rsTmp.Fields("NombreEquipo").Value = Trim(rsTmpDG.Fields("NombreEquipo").Value)
            rsTmp.Fields("Nombre").Value = Trim(rsTmpDG.Fields("Nombre").Value)
            rsTmp.Fields("AliC").Value = Trim(rsTmpDG.Fields("AliC").Value)
            rsTmp.Fields("idElvitra").Value = rsTmpDG.Fields("idElvitra").Value
            rsTmp.Fields("NumGolesAFavor").Value = rsTmpDG.Fields("NumGolesAFavor").Value
            rsTmp.Fields("NumGolesEnContra").Value = rsTmpDG.Fields("NumGolesEnContra").Value
            rsTmp.Fields("NumRematesAFavor").Value = rsTmpDG.Fields("NumRemates").Value
            rsTmp.Fields("NumTarjetasAmarillas").Value = rsTmpDG.Fields("NumTarjetasAmarillas").Value
            rsTmp.Fields("NumTarjetasRojas").Value = rsTmpDG.Fields("NumTarjetasRojas").Value
            rsTmp.Fields("NumCambios").Value = rsTmpDG.Fields("NumCambios").Value
            rsTmp.Fields("NumGolesLanzaPenaltys").Value = rsTmpDG.Fields("NumGolesLanzaPenaltys").Value
            rsTmp.Update()
            rsTmpDG.MoveNext()
        Loop
        rsTmpDG.Close()
        rsTmp.Close()
        '-----------------------------
        ' Sistema de Juego
        szSentence = "SELECT * FROM DatosGenerales"
        rsTmpDG = bdTmp.OpenRecordset(szSentence, , , )
        ' When DatosGenerales has no rows, both system-of-play updates are skipped.
        If rsTmpDG.EOF = False Then
            szSentence = "SELECT CEqui, Sis FROM EquiposPel WHERE CodLV = 1"
            rsTmp = bdTmp.OpenRecordset(szSentence, , , )
            If rsTmp.EOF = False Then
                rsTmp.Edit()
                rsTmp.Fields("CEqui").Value = rsTmpDG.Fields("LEqui").Value
                rsTmp.Fields("Sis").Value = rsTmpDG.Fields("LSis").Value
                rsTmp.Update()
            End If
            rsTmp.Close()
            szSentence = "SELECT CEqui, Sis FROM EquiposPel WHERE CodLV = 2"
            rsTmp = bdTmp.OpenRecordset(szSentence, , , )
            If rsTmp.EOF = False Then
                rsTmp.Edit()
                rsTmp.Fields("CEqui").Value = rsTmpDG.Fields("VEqui").Value
                rsTmp.Fields("Sis").Value = rsTmpDG.Fields("VSis").Value
                rsTmp.Update()
            End If
            rsTmp.Close()
        End If
        rsTmpDG.Close()

    End Sub

    ''' <summary>
    ''' Adds a start marker and an end marker, both with idEvento 33, to Pelicula for each part
    ''' counted in DatosGenerales.Parte. It then rewrites every Pelicula ID as 1, 2, 3 and so on, in
    ''' Parte, Minuto, Segundo order.
    ''' </summary>
    Public Sub OrdenarPelicula(ByVal bdTmp As DAO.Database)

        Dim rsTmp As DAO.Recordset
        Dim rsTmpDG As DAO.Recordset
        Dim i As Int16
        Dim iParte As Int16
        Dim szSentence As String
        ' Holds the length in seconds of each part, read from the NSegundos columns; indexes 0 to
        ' 4 exist, one per part.
        Dim iSegundosParte(4) As Integer

        szSentence = "SELECT * FROM Pelicula"
        rsTmp = bdTmp.OpenRecordset(szSentence, , , )
        szSentence = "SELECT * FROM DatosGenerales"
        rsTmpDG = bdTmp.OpenRecordset(szSentence, , , )
        ' An empty DatosGenerales adds no markers, but the renumbering below still runs over the
        ' existing rows.
        If rsTmpDG.EOF = False Then
            iParte = rsTmpDG.Fields("Parte").Value
            For i = 0 To iParte - 1
                iSegundosParte(i) = rsTmpDG.Fields("NSegundos" & Trim(i + 1) & "Parte").Value
                ' PRIMER EVENTO CON DOS GENERADOS
                rsTmp.AddNew()
                Call InicializarRecordset(rsTmp)
                rsTmp.Fields("Parte").Value = i + 1
                rsTmp.Fields("Minuto").Value = 0
                rsTmp.Fields("Segundo").Value = 0
                rsTmp.Fields("idEvento").Value = 33
                ' C1 tells the start markers apart: parts 1 to 4 start with 1, 3, 6 and 8, and any
                ' later part starts with 0.
                Select Case i + 1
                    Case 1
                        rsTmp.Fields("C1").Value = 1    '   Marcador Comienzo Primera Parte
                    Case 2
                        rsTmp.Fields("C1").Value = 3
                    Case 3
                        rsTmp.Fields("C1").Value = 6
                    Case 4
                        rsTmp.Fields("C1").Value = 8
                    Case Else
                        rsTmp.Fields("C1").Value = 0
                End Select
                rsTmp.Update()
                rsTmp.AddNew()
                Call InicializarRecordset(rsTmp)
                rsTmp.Fields("Parte").Value = i + 1
                ' The end marker sits at the part's length, so 2730 seconds gives minute 45 and
                ' second 30.
                rsTmp.Fields("Minuto").Value = iSegundosParte(i) \ 60
                rsTmp.Fields("Segundo").Value = iSegundosParte(i) Mod 60
                rsTmp.Fields("idEvento").Value = 33
                ' End codes depend on the part and on whether it is the last one. A two-part match
                ' ends its parts with 2 then 5, and a four-part match ends with 2, 4, 7 then 5. A
                ' three-part match ends its last part with 7, because only parts 2 and 4 check for
                ' the final part.
                Select Case i + 1
                    Case 1
                        rsTmp.Fields("C1").Value = 2    '   Marcador Final Primera Parte
                    Case 2
                        If iParte = i + 1 Then
                            rsTmp.Fields("C1").Value = 5    '   Marcador Final Partido
                        Else
                            rsTmp.Fields("C1").Value = 4    '   Marcador Final Segunda Parte
                        End If
                    Case 3
                        rsTmp.Fields("C1").Value = 7
                    Case 4
                        If iParte = i + 1 Then
                            rsTmp.Fields("C1").Value = 5    '   Marcador Final Partido
                        Else
                            rsTmp.Fields("C1").Value = 9
                        End If
                    Case Else
                        rsTmp.Fields("C1").Value = 0
                End Select
                rsTmp.Update()
            Next i
        End If
        rsTmp.Close()
        rsTmpDG.Close()
        ' IDs restart at 1 and follow the sorted order. Events that share part, minute and second
        ' keep whatever relative order the engine returns, so a marker at 0:00 may land on either
        ' side of another event at 0:00.
        i = 1
        szSentence = "SELECT ID FROM Pelicula ORDER BY Parte, Minuto, Segundo"
        rsTmpDG = bdTmp.OpenRecordset(szSentence, , , )
        Do While rsTmpDG.EOF = False
            rsTmpDG.Edit()
            rsTmpDG.Fields("ID").Value = i
            i = i + 1
            rsTmpDG.Update()
            rsTmpDG.MoveNext()
        Loop
        rsTmpDG.Close()

    End Sub

    ''' <summary>
    ''' Removes every F and hyphen, then cuts anything longer than eight characters to its first
    ''' eight. For those longer inputs, a year of 0000 gives "9999" and a month-day of 0000 leaves
    ''' only the year; for example, "2010-00-00-1" becomes "20100000" and then "2010". Exactly eight
    ''' characters, such as "20100523" from "2010-05-23", are returned without the zero checks, and
    ''' anything shorter gives "9999".
    ''' </summary>
    Public Function GetFechaGS(ByVal sFechaElvitra As String) As String

        Dim sFecha As String

        sFecha = sFechaElvitra
        sFecha = Replace(sFecha, "F", "")
        sFecha = Replace(sFecha, "-", "")
        '
        If Len(sFecha) > 8 Then
            sFecha = Mid(sFecha, 1, 8)
            If Mid(sFecha, 1, 4) = "0000" Then
                sFecha = "9999"
            Else
                If Mid(sFecha, 5, 4) = "0000" Then
                    sFecha = Mid(sFecha, 1, 4)
                End If
            End If
            GetFechaGS = sFecha
        ElseIf Len(sFecha) = 8 Then
            GetFechaGS = sFecha
        Else
            GetFechaGS = "9999"
        End If

    End Function

End Module
