' Builds the general-data record of a match database from the competition calendar. It takes
' competition identity from bdCompeticion, and team colours, short names, broadcasters and
' competition type from the MySQL connection in bdMySQL. InsertarDatosGeneralesDesdeCalendarioDeGS
' reads the Descripcion table, then resets and refills the single DatosGenerales row. It then
' writes the Arbitro row when there is a referee, and registers the match through
' DarDeAltaPartidoEnBasePartidos. It relies on module state set beforehand (bdCompeticion,
' bdMySQL, lIdParSel, lCodCSel, sNbBaseParSel, sFechaHoy) and sets sCompeticionSel and
' bArbitroIncluido for other code.
Imports System.Data.OleDb

Partial Module Mdl_Funciones

    'A partir de PrivoTec
    Public Sub InsertarDatosGeneralesDesdeCalendarioDeGS(ByVal bdPartido As DAO.Database)
        Dim sSQL               As String
        Dim iPosDB             As Short
        ' Both stay 0 when the Descripcion table is empty; they are later copied into
        ' DatosGenerales.
        Dim idUnico, idTemp    As Integer
        Dim i                  As Short
        Dim rs, rs2            As DAO.Recordset
        
        'Obtenemos la competición que se ha seleccionado
        sSQL = "SELECT Descripcion, idUnico, Temporada FROM Descripcion"
        rs2 = bdCompeticion.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        ' Only the first Descripcion row is read; with no row, sCompeticionSel keeps whatever
        ' value it already had.
        If Not rs2.EOF Then
            sCompeticionSel = Trim(rs2.Fields("Descripcion").Value)
            ' A Null in either column makes the Integer assignment throw, and then both ids are
            ' zeroed together, even when idUnico had already been read.
            Try
                idUnico = rs2.Fields("idUnico").Value
                idTemp  = rs2.Fields("Temporada").Value
            Catch ex As Exception
                idUnico = 0
                idTemp  = 0
            End Try
        End If
        rs2.Close()
        
        'DatosGenerales
        sSQL = "SELECT * FROM DatosGenerales"
        rs = bdPartido.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        ' The table is treated as holding one row: an empty table gets a new row, otherwise the
        ' first row is overwritten in place.
        If rs.EOF Then
            rs.AddNew()
        Else
            rs.Edit()
        End If      
        'Inicializamos los campos
        For i = 0 To rs.Fields.Count - 1
            ' Types 10 and 12 are DAO's text and memo types. They get a single space and every
            ' other field gets 0, so a column not set below keeps nothing from a previous import.
            If rs.Fields(i).Type = 10 Or rs.Fields(i).Type = 12 Then
                rs.Fields(i).Value = " "
            Else
                rs.Fields(i).Value = 0
            End If
        Next i
        
        ' lIdParSel picks the calendar row of the chosen match by IdCal.
        sSQL = "SELECT * FROM Calendario WHERE IdCal = " & Trim(lIdParSel)
        rs2 = bdCompeticion.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rs2.EOF Then
            rs.Fields("TipoCompeticion").Value = GetTipoCompeticion(lCodCSel)
            rs.Fields("CodCompeticion").Value  = lCodCSel
            ' lCodCSel is zero-padded to five digits, so 42 is stored as "00042".
            rs.Fields("Competicion").Value     = String.Format("{0:00000}", lCodCSel)
            ' The match is located case-insensitively, and Mid keeps everything from that folder
            ' on, so "D:\Data\Drasara\Partidos\x.mdb" is stored as
            ' "c:\Drasara\Partidos\x.mdb". Paths without the folder are stored unchanged.
            iPosDB = InStr(UCase(sNbBaseParSel), UCase("\Drasara\Partidos\"))
            If iPosDB > 0 Then
                rs.Fields("Nombre").Value      = "c:" & Mid(sNbBaseParSel, iPosDB)
            Else
               rs.Fields("Nombre").Value      = sNbBaseParSel
            End If
            rs.Fields("Descripcion").Value     = sCompeticionSel
            rs.Fields("EquipoLocal").Value     = Trim(rs2.Fields("Local").Value)
            rs.Fields("CodLocal").Value        = rs2.Fields("CodigoLocal").Value            
            rs.Fields("EquipoVisitante").Value = Trim(rs2.Fields("Visitante").Value)
            rs.Fields("CodVisitante").Value    = rs2.Fields("CodigoVisitante").Value
            'Código y nombre del entrenador del local
            Dim sNbEntLocal = ""
            rs.Fields("CodEntrenadorLocal").Value   = GetEntrenador(rs2.Fields("Codigolocal").Value, sNbEntLocal)
            rs.Fields("EntrenadorLocal").Value      = sNbEntLocal
            'Código y nombre del entrenador del visitante
            rs.Fields("CodEntrenadorVisitante").Value   = GetEntrenador(rs2.Fields("CodigoVisitante").Value, sNbEntLocal)
            rs.Fields("EntrenadorVisitante").Value      = sNbEntLocal
            rs.Fields("Jornada").Value         = rs2.Fields("Jornada").Value
            rs.Fields("JornadaFase").Value     = rs2.Fields("JornadaFase").Value
            rs.Fields("CodFase").Value         = rs2.Fields("CodFase").Value
            ' A Null Grupo is stored as an empty string rather than copied.
            If Not IsDBNull(rs2.Fields("Grupo").Value) Then
                rs.Fields("Grupo").Value       = rs2.Fields("Grupo").Value
            Else
                rs.Fields("Grupo").Value       = ""
            End If
            rs.Fields("Estadio").Value         = Trim(rs2.Fields("Estadio").Value)
            rs.Fields("CodEstadio").Value      = rs2.Fields("Nid_Estadio").Value
            rs.Fields("Capacidad").Value       = GetCapacidadEstadio(rs2.Fields("Nid_Estadio").Value)
            ' Calendario Fecha is read as eight characters YYYYMMDD; Mid slices at positions 1, 5
            ' and 7 to give YYYY/MM/DD.
            rs.Fields("Fecha").Value           = Mid(Trim(rs2.Fields("Fecha").Value), 1, 4) & "/" & Mid(Trim(rs2.Fields("Fecha").Value), 5, 2) & "/" & Mid(Trim(rs2.Fields("Fecha").Value), 7, 2)            
            rs.Fields("Hora").Value            = rs2.Fields("Hora").Value
            rs.Fields("IDArbitro").Value       = rs2.Fields("Nid_Arbitro").Value
            rs.Fields("Arbitro").Value         = Trim(rs2.Fields("Arbitro").Value)
            rs.Fields("IDAsistente1").Value    = rs2.Fields("Nid_Arbitro1").Value
            rs.Fields("Asistente1").Value      = Trim(rs2.Fields("Arbitro1").Value)
            rs.Fields("IDAsistente2").Value    = rs2.Fields("Nid_Arbitro2").Value
            rs.Fields("Asistente2").Value      = Trim(rs2.Fields("Arbitro2").Value)
            rs.Fields("IDCuartoArbitro").Value = rs2.Fields("Nid_Arbitro3").Value
            rs.Fields("CuartoArbitro").Value   = Trim(rs2.Fields("Arbitro3").Value)
            ' Both documentation slots get the fixed id -10 and the name "PrivoTec" instead of a
            ' real documenter.
            rs.Fields("NIDDocumentador1").Value        = -10
            rs.Fields("Documentador1").Value           = "PrivoTec"
            rs.Fields("NIDDocumentador2").Value        = -10
            rs.Fields("Documentador2").Value           = "PrivoTec"
            ' sFechaHoy is sliced the same way as Fecha, so it must also be in YYYYMMDD form.
            rs.Fields("FechaDocumentacion").Value      = Mid(sFechaHoy, 1, 4) & "/" & Mid(sFechaHoy, 5, 2) & "/" & Mid(sFechaHoy, 7, 2)
            rs.Fields("IDPAR").Value                   = lIdParSel
            rs.Fields("WIDPAR").Value                  = rs2.Fields("idCalElvitra").Value
            rs.Fields("CodTV").Value                   = rs2.Fields("CodTV").Value
            rs.Fields("Flow").Value                    = -1
            rs.Fields("LEqui").Value                   = 1
            rs.Fields("VEqui").Value                   = 1
            ' lEp and lEr receive the second and third colours by reference. GetColoresEquipacion
            ' zeroes them itself, so the local team's values never carry over into the visitor's.
            Dim lEp, lEr As Integer
            lEp = 0 : lEr = 0
            ' Equipment set 1 is requested for both teams.
            rs.Fields("LC1").Value = GetColoresEquipacion(rs2.Fields("CodigoLocal").Value, 1, lEp, lEr)
            rs.Fields("LC2").Value = lEp
            rs.Fields("LC3").Value = lEr
            rs.Fields("VC1").Value = GetColoresEquipacion(rs2.Fields("CodigoVisitante").Value, 1, lEp, lEr)
            rs.Fields("VC2").Value = lEp
            rs.Fields("VC3").Value = lEr
            rs.Fields("LocalCorto").Value  = GetNombreCorto(rs2.Fields("CodigoLocal").Value)
            rs.Fields("VisitanteCorto").Value = GetNombreCorto(rs2.Fields("CodigoVisitante").Value)
            rs.Fields("VersionPrograma").Value = "MIX Importado Elvitra"
            rs.Fields("TipoPartido").Value     = 1  'Liga en las bbdd importadas
            ' Any error here is ignored, for example a missing idUnico or idTemp column; a column
            ' not yet written keeps its reset value.
            Try
                rs.Fields("idUnico").Value = idUnico
                rs.Fields("idTemp").Value  = idTemp
            Catch ex As Exception
            End Try
            
            'Comprobamos si el partido está narrado
            If rs2.Fields("GsDirecto").Value = 3 Then 'Partido narrado
                ' GsDirecto 3 becomes 1, and any other value becomes 0.
                rs.Fields("Narrado").Value = 1
            Else
                rs.Fields("Narrado").Value = 0
            End If
        
            ' These four values come from the MySQL connection, not from the calendar row.
            rs.Fields("PACOIL").Value = GetPACOIFromMySql(bdMySQL, rs2.Fields("CodigoLocal").Value)
            rs.Fields("PACOIV").Value = GetPACOIFromMySql(bdMySQL, rs2.Fields("CodigoVisitante").Value)  
            rs.Fields("TVs").Value    = GetTelevisiones(bdMySQL, rs2.Fields("CodTV").Value)
            rs.Fields("TEQU").Value   = GetTipoEquipoFromMySql(bdMySQL, lCodCSel)
            
            ' Update must come before Close, or the new values are lost. rs is closed here because
            ' the same variable is reopened for the Arbitro table.
            rs.Update()
            rs.Close()
        
            ' The Arbitro table is written only for a positive referee id; bArbitroIncluido
            ' records whether it was.
            If rs2.Fields("Nid_Arbitro").Value > 0 Then
                'Árbitro
                sSQL = "SELECT * FROM Arbitro"
                rs = bdPartido.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If rs.EOF Then
                    rs.AddNew()
                Else
                    rs.Edit()
                End If      
                'Inicializamos los campos
                For i = 0 To rs.Fields.Count - 1
                    ' This is the same reset as for DatosGenerales, so the single referee row
                    ' keeps only the id and name set below.
                    If rs.Fields(i).Type = 10 Or rs.Fields(i).Type = 12 Then
                        rs.Fields(i).Value = " "
                    Else
                        rs.Fields(i).Value = 0
                    End If
                Next i
                rs.Fields("IDArbitro").Value   = rs2.Fields("Nid_Arbitro").Value
                rs.Fields("Nombre").Value      = Trim(rs2.Fields("Arbitro").Value)
                rs.Update()
                rs.Close()
                bArbitroIncluido = True
            Else
                bArbitroIncluido = False
            End If
            
            'Introducimos el partido en Partidos.mdb
            DarDeAltaPartidoEnBasePartidos(rs2, sNbBaseParSel)
            ' rs2 is closed only after DarDeAltaPartidoEnBasePartidos, which receives the
            ' still-open calendar recordset.
            rs2.Close()
        Else
            ' Without a calendar row, closing without Update discards the pending AddNew or Edit,
            ' so DatosGenerales is left as it was.
            rs.Close()
            rs2.Close()
        End If
    End Sub

    Public Function GetColoresEquipacion_Access(ByVal bdTmp As DAO.Database, ByVal lCodEq As Integer, ByVal iCEquipacion As Short, ByRef lEp As Integer, ByRef lEr As Integer) As Integer
    End Function
    
    ''' <summary>
    ''' Reads every garment row of one team's equipment set from Equipaciones and sorts the colours
    ''' by idPrenda. Garment 1 is returned, garment 2 goes to lEp and garment 3 to lEr. With no
    ''' rows, all three are 0; if several rows share an idPrenda, the last one read wins; other
    ''' idPrenda values are ignored.
    ''' </summary>
    Public Function GetColoresEquipacion(ByVal lCodEq As Integer, ByVal iCEquipacion As Short, ByRef lEp As Integer, ByRef lEr As Integer) As Integer
        Dim rs As ADODB.Recordset
        Dim sSQL, sC As String
        
        GetColoresEquipacion = 0
        lEp = 0 : lEr = 0
        
        sSQL = "SELECT codColor, idPrenda FROM Equipaciones"
        sSQL = sSQL & " WHERE idEquipo     = " & Trim(lCodEq)
        sSQL = sSQL & "   AND idEquipacion = " & Trim(iCEquipacion)
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL)       
        
        While Not rs.EOF
            sC = Trim(rs.Fields("idPrenda").Value)
            ' sC is a trimmed string checked against numeric cases, so a value like "2" is
            ' converted for the comparison and matches Case 2.
            Select Case sC
                Case 1   'Camisetas
                    GetColoresEquipacion = rs.Fields("codColor").Value
                Case 2
                    lEp = rs.Fields("codColor").Value
                Case 3
                    lEr = rs.Fields("codColor").Value
            End Select
            rs.MoveNext()
        End While
        
        rs.Close()
    End Function
    
    Public Function GetNombreCorto_Access(ByVal bdTmp As DAO.Database, ByVal lCodEq As Integer) As String
        GetNombreCorto_Access = ""
    End Function
    
    ''' <summary>
    ''' Returns the trimmed abbreviation of the team, or an empty string when idEquipo has no row.
    ''' </summary>
    Public Function GetNombreCorto(ByVal lCodEq As Integer) As String
        Dim rs     As ADODB.Recordset
        Dim sSQL   As String

        GetNombreCorto = ""

        sSQL = "SELECT abrEquipo FROM Equipos WHERE idEquipo = " & Trim(lCodEq)
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL)
        If Not rs.EOF Then
            GetNombreCorto = Trim(rs.Fields("abrEquipo").Value)
        End If
        rs.Close()
    End Function

    Public Function GetTipoCompeticion_Access(ByVal bdTmp As DAO.Database) As Short
    End Function
    
    ''' <summary>
    ''' Returns the competition type id for idCompe from the first matching row, or 0 when no row
    ''' matches.
    ''' </summary>
    Public Function GetTipoCompeticion(ByVal iCom As Integer) As Short
        Dim rs As ADODB.Recordset
        Dim sSQL As String

        GetTipoCompeticion = 0

        sSQL = "SELECT idTipoCompe FROM Competiciones"
        sSQL = sSQL & " WHERE idCompe = " & Trim(iCom)
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL)
        If Not rs.EOF Then
            GetTipoCompeticion = rs.Fields("idTipoCompe").Value
        End If
        rs.Close()
    End Function

End Module
