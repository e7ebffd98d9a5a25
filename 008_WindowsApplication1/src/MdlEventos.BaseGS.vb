' Manages per-match Access database files through DAO, with match data passing from a calendar row
' to a file path, an open database and a slot in strPartidosActivos. A match's file is derived
' from its Calendario row in bdOPGS, created from a template file when missing, then opened and
' stored with a display label in the slot the caller picks. Other routines remove a match's
' entries from a list database and translate ids through GsElvitra.mdb. When a match database is
' set up, its Equipos table gets a home row and an away row built from the DatosGenerales row.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.ODBC
Imports Microsoft.VisualBasic
Partial Module MdlEventos
    Public Sub AbrirBaseGS(ByVal lIdParElvitra As Integer, ByVal IndiceStr As Short)
        Dim rs As DAO.Recordset
        Dim sSql As String
        Dim sPath As String
        ' Trim converts the integer id to text so it can be joined into the SQL.
        sSql = "SELECT * FROM Calendario WHERE idParElvitra = " & Trim(lIdParElvitra)
        rs = bdOPGS.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rs.EOF Then
            ' Codes are zero-padded so names sort and match. For example, competition 12, phase 3,
            ' round 7, home 45 and away 108 give
            ' DiscoBase\Drasara\Partidos\00012\00012_03_07_00045_00108.mdb.
            sPath = DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", rs.Fields("CodCompeticion").Value)
            sPath = sPath & "\" & String.Format("{0:00000}", rs.Fields("CodCompeticion").Value) & "_" & String.Format("{0:00}", rs.Fields("CodFase").Value)
            sPath = sPath & "_" & String.Format("{0:00}", rs.Fields("Jornada").Value) & "_" & String.Format("{0:00000}", rs.Fields("CodLocal").Value)
            sPath = sPath & "_" & String.Format("{0:00000}", rs.Fields("CodVisitante").Value) & ".mdb"
            ' An existing file is reused as it is. Only a missing one is copied from the template.
            If Not My.Computer.FileSystem.FileExists(sPath) Then
                Mdl_BasesDatos.CrearBaseSegunModelo(DiscoBase & "\Drasara\BasesDatos\BaseModeloPartidoFichaElvitra.mdb", sPath)
            End If
            strPartidosActivos(IndiceStr).idParElvitra = lIdParElvitra
            strPartidosActivos(IndiceStr).bdP = New DaoBase
            strPartidosActivos(IndiceStr).bdpar = strPartidosActivos(IndiceStr).bdP.OpenDatabase(sPath)
            strPartidosActivos(IndiceStr).sBase = sPath
            ' The label uses trimmed team names. For the example above it reads "P - 03_07_"
            ' followed by the home name, "_" and the away name.
            strPartidosActivos(IndiceStr).sPartido = "P - " & String.Format("{0:00}", rs.Fields("CodFase").Value) & "_" & String.Format("{0:00}", rs.Fields("Jornada").Value) & "_" & Trim(rs.Fields("Local").Value) & "_" & Trim(rs.Fields("Visitante").Value)
        Else
            ' Setting -1 and blank strings marks the slot as having no match. bdP and bdpar in the
            ' slot are not touched here.
            strPartidosActivos(IndiceStr).idParElvitra = -1
            strPartidosActivos(IndiceStr).sBase = ""
            strPartidosActivos(IndiceStr).sPartido = ""
            WriteLog("El idPartidoElvitra = " & Trim(lIdParElvitra) & " no existe en el calendario", 1)
        End If
        ' The recordset is closed on both the found and the not-found path.
        rs.Close()
    End Sub
    Public Sub DarDeBajaPartidoEnLaBasePartidos(ByVal szBasePartidos As String, ByVal szPartido As String)
        Dim bd As DAO.Database
        Dim dbTmp As DaoBase
        Dim rs As DAO.Recordset
        Dim sSql As String
        If My.Computer.FileSystem.FileExists(szBasePartidos) Then
            dbTmp = New DaoBase
            bd = dbTmp.OpenDatabase(szBasePartidos)
            sSql = "SELECT Nombre FROM BasesDeDatos"
            rs = bd.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                ' InStr returns a position, so any name that contains szPartido anywhere is
                ' deleted, not only exact matches. MoveNext then steps past the deleted record.
                If InStr(Trim(rs.Fields("Nombre").Value), szPartido) Then rs.Delete()
                rs.MoveNext()
            Loop
            rs.Close()
            dbTmp.CloseDatabase(bd)
            dbTmp = Nothing
        End If
    End Sub

    ''' <summary>
    ''' When no player matches, the result stays 0 (the Integer default) and sAlias keeps the value
    ''' the caller passed in.
    ''' </summary>
    Public Function GetGsPayerID(ByVal lidOpPlayer As Integer, ByRef sAlias As String) As Integer
        Dim dbop As DaoBase = New DaoBase
        ' GsElvitra.mdb is opened and closed on every call.
        Dim bd As DAO.Database = dbop.OpenDatabase(DiscoBase & "\Drasara\BasesDatos\GsElvitra.mdb")
        Dim sSql As String
        Dim rss As DAO.Recordset
        
        sSql = "SELECT idGs, Alias FROM Jugadores WHERE idElvitra = " & Trim(lidOpPlayer)

        rss = bd.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rss.EOF Then
            GetGsPayerID = rss.Fields("idGs").Value
            sAlias = Trim(rss.Fields("Alias").Value)
        End If
        rss.Close()
        dbop.CloseDatabase(bd)
        dbop = Nothing

    End Function

    ''' <summary>
    ''' As with players, a missing team yields 0.
    ''' </summary>
    Public Function GetGsTeamID(ByVal lidOpTeam As Integer) As Integer
        Dim dbop As DaoBase = New DaoBase
        Dim bd As DAO.Database = dbop.OpenDatabase(DiscoBase & "\Drasara\BasesDatos\GsElvitra.mdb")
        Dim sSql As String
        Dim rss As DAO.Recordset

        sSql = "SELECT idGs, Alias FROM Equipos WHERE idElvitra = " & Trim(lidOpTeam)

        rss = bd.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rss.EOF Then
            GetGsTeamID = rss.Fields("idGs").Value
        End If
        rss.Close()
        dbop.CloseDatabase(bd)
        dbop = Nothing
    End Function

    ''' <summary>
    ''' The team values are read from the current DatosGenerales row, so that table must hold a row
    ''' when this is called.
    ''' </summary>
    Public Sub InicializarTablaEquipos(ByVal bdTmp As DAO.Database, ByVal idLocalElvitra As Integer, ByVal idVisitanteElvitra As Integer)
        Dim sSql As String
        Dim rss As DAO.Recordset
        Dim rsDG As DAO.Recordset
        Dim indice As Integer
        Dim Prueba As String
        sSql = "SELECT * FROM Equipos"
        rss = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        sSql = "SELECT * FROM DatosGenerales"
        rsDG = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        ' Two passes: indice 0 writes the home row and indice 1 the away row, so CodLV becomes 1
        ' and 2.
        For indice = 0 To 1
            rss.AddNew()
            Dim index As Integer
            For index = 0 To rss.Fields.Count - 1
                ' Text and memo fields get "" if they accept zero length, otherwise a single
                ' space, so fields that reject empty strings still receive a value.
                If rss.Fields(index).Type = DAO.DataTypeEnum.dbMemo Or rss.Fields(index).Type = DAO.DataTypeEnum.dbText Then
                    If rss.Fields(index).AllowZeroLength Then
                        rss.Fields(index).Value = ""
                    Else
                        rss.Fields(index).Value = " "
                    End If
                Else
                    Prueba = rss.Fields(index).Name
                    ' Other fields are zeroed, except ID and names starting with s_, Gen_ or Aen_,
                    ' which keep their defaults.
                    If rss.Fields(index).Name <> "ID" And Mid(rss.Fields(index).Name, 1, 2) <> "s_" And Mid(rss.Fields(index).Name, 1, 4) <> "Gen_" And Mid(rss.Fields(index).Name, 1, 4) <> "Aen_" Then
                        rss.Fields(index).Value = 0
                    End If
                End If
            Next
            rss.Fields("CodLV").Value = indice + 1
            If indice = 0 Then
                rss.Fields("Nombre").Value = "Local"
                rss.Fields("NIDEquipo").Value = rsDG.Fields("CodLocal").Value
                rss.Fields("NombreEquipo").Value = Trim(rsDG.Fields("EquipoLocal").Value)
                rss.Fields("idElvitra").Value = idLocalElvitra
            Else
                rss.Fields("Nombre").Value = "Visitante"
                rss.Fields("NIDEquipo").Value = rsDG.Fields("CodVisitante").Value
                rss.Fields("NombreEquipo").Value = Trim(rsDG.Fields("EquipoVisitante").Value)
                rss.Fields("idElvitra").Value = idVisitanteElvitra
            End If
            ' AliC gets the same value, 2, in both rows.
            rss.Fields("AliC").Value = 2
            rss.Update()
        Next
        rsDG.Close()
        rss.Close()

    End Sub


End Module
