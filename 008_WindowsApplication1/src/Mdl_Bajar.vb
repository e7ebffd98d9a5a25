' Fills WinForms combos and lists with competitions, phases, matchdays, teams and matches read
' through ADODB from bdMySQL, downloads feed XML documents by filling tokens in URL templates, and
' saves them in a folder tree keyed by zero-padded competition id, season and feed type. A second
' path parses a downloaded fixtures document into the in-memory DsBaseDatos tables:
' CargarPartidosF1 rebuilds them with CrearBaseTemporal, fills Equipos first so each match row can
' look up its team names, and the DS routines then read those tables back into the UI. Module
' fields carry the shared state: XmlFileEv and the node lists hold the current document, strF1
' carries one match between parsing steps, and stream and streamWriter are reused by each
' tab-separated listing written from bdSoccerAnalysis.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Xml

Module Mdl_Bajar
    ''' <summary>
    ''' A feed URL as a message shows it: the account password after psw= is masked.
    ''' </summary>
    Public Function UrlSinClave(ByVal sUrl As String) As String
        ' Only an exact match of psw= followed by the module-level OMO_PASSWORD value is masked;
        ' any other text after psw= is left as it is, so the caller's URL must carry that same
        ' value for the mask to apply.
        Return Replace(sUrl, "psw=" & OMO_PASSWORD, "psw=****")
    End Function

    ''' <summary>
    ''' One match plus its competition data. In this module CargarPartidosF1 fills it,
    ''' ResetDatosPartido clears the per-match fields before each match, and
    ''' ActualizarDatosPartidoCalendarioTemporal copies it into a Calendario row.
    ''' </summary>
    Structure STR_FUTBOL_F1
        ''' <summary>
        ''' Read from the game_system_id attribute of the first SoccerDocument; set to 4 when that
        ''' attribute is missing or not numeric.
        ''' </summary>
        Dim TipoFixture As Short
        Dim CodFase As Short
        Dim Jornada As Short
        Dim idCompeElvitra As Integer
        Dim idSeasonElvitra As Integer
        Dim idCompe As Integer
        Dim Competition As String
        Dim Competicion As String
        Dim Temporada As Integer
        Dim idTipoCompe As Short
        Dim game_id As Integer
        ''' <summary>
        ''' Set to 1 when a MatchData node has no usable detail_id attribute, and to -1 by
        ''' ResetDatosPartido.
        ''' </summary>
        Dim detail_id As Short
        Dim szFecha As String
        Dim szHora As String
        Dim szFecaUtc As String
        Dim home_score As Short
        Dim away_score As Short
        Dim home_penalty_score As Short
        Dim away_penalty_score As Short
        Dim away_team_id As Integer
        Dim home_team_id As Integer
        Dim away_team As String
        Dim home_team As String
        ''' <summary>
        ''' Mapped from the MatchInfo Period attribute: prematch 0, fulltime 7, abandoned 8,
        ''' postponed 9, and 0 for any other text; -1 after a reset.
        ''' </summary>
        Dim estado As Short
        ''' <summary>
        ''' Raw date text from the Date node; its first 10 characters become the row's fecha and,
        ''' when it holds a colon, the text from position 12 becomes hora, so "2015-08-22 18:30:00"
        ''' gives "2015-08-22" and "18:30:00".
        ''' </summary>
        Dim sdate As String
        Dim tz As String
        Dim round_number As Short
        Dim round_type As String
        Dim matchday As Short
        Dim idLoc As Integer
        Dim idVis As Integer
        Dim Loc As String
        Dim Vis As String
        Dim idPartidoGs As Integer
        Dim Clf As String
        Dim iEstadoPrevio As Short
        Dim Venue As String
        Dim group_name As String
    End Structure

    ''' <summary>
    ''' Holds the Calendario and Equipos tables that CrearBaseTemporal creates; every DS routine and
    ''' GetDSTeamName reads these tables, so a fixtures file has to be loaded first.
    ''' </summary>
    Public DsBaseDatos As DataSet = New DataSet
    Public DsBaseDatosF40 As DataSet = New DataSet

    ''' <summary>
    ''' Shared by every download and by CargarPartidosF1; each call replaces it with a new document,
    ''' so a caller must not rely on it holding an earlier document.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList
    Dim XmlJug As XmlNodeList
    Dim XmlData As XmlNodeList
    Dim xmlPar As XmlNodeList
    Dim xmlItem As XmlNodeList
    ''' <summary>
    ''' The listing routines create this stream at their start and close it at their end, so their
    ''' calls must not overlap.
    ''' </summary>
    Dim stream As Stream
    Dim streamWriter As StreamWriter
    ''' <summary>
    ''' The single match buffer; because it is module-level, the fields not cleared by
    ''' ResetDatosPartido keep their values from file to file.
    ''' </summary>
    Public strF1 As STR_FUTBOL_F1

    ''' <summary>
    ''' The values 1, 2 and 3 are the iTipoArch cases that CargarTipoArchivos accepts.
    ''' </summary>
    Public Sub CargarTiposArchivo(ByVal cbT As ComboBox)
        cbT.Items.Clear()
        cbT.Items.Add(New ELista("Archivos de competición", 1, ""))
        cbT.Items.Add(New ELista("Archivos de partido", 2, ""))
        cbT.Items.Add(New ELista("Archivos de equipo", 3, ""))
    End Sub

    ''' <summary>
    ''' Adds one entry per season year from 2000 to 2025 inclusive, 26 in all, each with the year as
    ''' both its text and its value, then seven qualifying entries.
    ''' </summary>
    Public Sub CargarTemporadas(ByVal cbT As ComboBox)
        cbT.Items.Clear()
        Dim x As Short
        x = 2000
        Do While x <= 2025
            cbT.Items.Add(New ELista(VB.Trim(x), x, ""))
            x += 1
        Loop

        ' These qualifying entries use six-digit values, so they never collide with the plain year
        ' values added by the loop above.
        cbT.Items.Add(New ELista("World Cup 2014 Qualifying", 112014, ""))
        cbT.Items.Add(New ELista("World Cup 2010 Qualifying", 112010, ""))
        cbT.Items.Add(New ELista("Euro 2012 Qualifying", 112012, ""))
        cbT.Items.Add(New ELista("Euro 2016 Qualifying", 112016, ""))
        cbT.Items.Add(New ELista("World Cup 2018 Qualifying", 112018, ""))
        cbT.Items.Add(New ELista("Euro 2020 Qualifying", 112020, ""))
        cbT.Items.Add(New ELista("World Cup 2022 Qualifying", 112022, ""))
    End Sub

    ''' <summary>
    ''' iNivel 0 takes every competition with idDirectosElvitra above zero, any other value takes
    ''' that exact level; iTipoEq 0 drops the team-type filter. The branch with both at zero is the
    ''' only one without the idEstado = 0 filter. Only the three sport ids in the WHERE clause are
    ''' listed.
    ''' </summary>
    Public Sub ListaCompeticiones(ByVal Lst As ListBox, ByVal iNivel As Short, ByVal iTipoEq As Short)
        Dim rsCom As ADODB.Recordset
        Dim sqlCom As String
        Dim szN As String
        Dim szIdElvitra As String

        If iNivel = 0 Then
            If iTipoEq = 0 Then
                sqlCom = "SELECT * FROM Competiciones WHERE (idDeporte = 1 or idDeporte = 101 Or idDeporte = 16) AND idDirectosElvitra > 0 ORDER BY idCompe"
            Else
                sqlCom = "SELECT * FROM Competiciones WHERE  (idDeporte = 1 or idDeporte = 101 Or idDeporte = 16) AND  idDirectosElvitra > 0 AND idEstado = 0 AND idTipoEquipo = " & VB.Trim(iTipoEq) & " ORDER BY idCompe"
            End If

        Else
            If iTipoEq = 0 Then
                sqlCom = "SELECT * FROM Competiciones WHERE  (idDeporte = 1 or idDeporte = 101 Or idDeporte = 16) AND idDirectosElvitra = " & VB.Trim(iNivel) & " AND idEstado = 0 ORDER BY idCompe"
            Else
                sqlCom = "SELECT * FROM Competiciones WHERE (idDeporte = 1 or idDeporte = 101 Or idDeporte = 16) AND idDirectosElvitra = " & VB.Trim(iNivel) & " AND idTipoEquipo = " & VB.Trim(iTipoEq) & " AND idEstado = 0 ORDER BY idCompe"
            End If

        End If
        rsCom = New ADODB.Recordset
        rsCom.Open(sqlCom, bdMySQL)
        Lst.Items.Clear()

        Do Until rsCom.EOF
            ' With idCompe 123, nbCompe "Liga", idCompeElvitra 23 and idSeasonElvitra 2015 the
            ' text becomes "00123 - Liga(23-2015)".
            szN = String.Format("{0:00000}", rsCom("idCompe").Value) & " - "
            szN = szN & VB.Trim(rsCom("nbCompe").Value) & "(" & VB.Trim(rsCom("idCompeElvitra").Value) & "-" & VB.Trim(rsCom("idSeasonElvitra").Value) & ")"
            ' The extra string is the season padded to four digits, then the competition id, so
            ' 2015 and 23 give "2015-23"; a season of -1 or lower leaves it empty.
            If rsCom("idSeasonElvitra").Value > -1 Then
                szIdElvitra = String.Format("{0:0000}", rsCom("idSeasonElvitra").Value) & "-" & VB.Trim(rsCom("idCompeElvitra").Value)
            Else
                szIdElvitra = ""
            End If

            Lst.Items.Add(New ELista(szN, rsCom("idCompe").Value, szIdElvitra))
            rsCom.MoveNext()
        Loop
        rsCom.Close()
        rsCom = Nothing
    End Sub

    ''' <summary>
    ''' Each entry has value 0 and carries its feed code as the string, which callers pass on as
    ''' sTipo. The download routines upper-case sTipo only for matching, so the code's case goes
    ''' unchanged into folder and file names.
    ''' </summary>
    Public Sub CargarTipoArchivos(ByVal Lst As CheckedListBox, ByVal iTipoArch As Short)
        Lst.Items.Clear()
        Select Case iTipoArch
            Case 1
                Lst.Items.Add(New ELista("F1-Fixtures", 0, "f1"))
                Lst.Items.Add(New ELista("F1a-Fixtures", 0, "f1a"))
                Lst.Items.Add(New ELista("F3-Standings", 0, "f3"))
                Lst.Items.Add(New ELista("F15-Rankings", 0, "f15"))
                Lst.Items.Add(New ELista("F26-Live Scores Feed", 0, "f26"))
                Lst.Items.Add(New ELista("F36-Season Standings", 0, "f36"))
                Lst.Items.Add(New ELista("F37-Referee Feed", 0, "f37"))
                Lst.Items.Add(New ELista("F40-Squads Feed", 0, "f40"))
                Lst.Items.Add(New ELista("F42-Fixtures, Results,Squads,Standings", 0, "f42"))
                Lst.Items.Add(New ELista("F45-Stadia Feed", 0, "f45"))
            Case 2
                Lst.Items.Add(New ELista("F02-Match Previews", 0, "f2"))
                Lst.Items.Add(New ELista("F04-Elvitra facts", 0, "F4"))
                Lst.Items.Add(New ELista("F07-Lineups, Cards, Goals, Subs", 0, "f7"))
                Lst.Items.Add(New ELista("F08 - Match Statistics - Team", 0, "f8"))
                Lst.Items.Add(New ELista("F09-Match Statistics-Team+Player", 0, "f9"))
                Lst.Items.Add(New ELista("F13-Commentary Feed", 0, "f13"))
                Lst.Items.Add(New ELista("F13m-Manual Commentary Feed", 0, "f13m"))
                Lst.Items.Add(New ELista("F24-Full Event Details", 0, "f24"))
                Lst.Items.Add(New ELista("F27-Pass Matrix&Average Formation", 0, "f27"))
                Lst.Items.Add(New ELista("F28-Possession Feed", 0, "f28"))
                Lst.Items.Add(New ELista("F31-Provisional Lineups", 0, "f31"))

                Lst.Items.Add(New ELista("F70-Match Expected Goals", 0, "f70"))
                Lst.Items.Add(New ELista("F71-Match defcoverage", 0, "f71"))
                Lst.Items.Add(New ELista("F73-Match possessions", 0, "f73"))
                Lst.Items.Add(New ELista("F74-Match possessionchains", 0, "f74"))
                Lst.Items.Add(New ELista("F75-Match possessions", 0, "f75"))
                Lst.Items.Add(New ELista("F76-Match pre-live win", 0, "f76"))
            Case 3
                Lst.Items.Add(New ELista("F30-Team & Player Season Stats", 0, "f30"))
                Lst.Items.Add(New ELista("F72- Season-Team-Expectedgoals", 0, "f72"))

        End Select
    End Sub

    ''' <summary>
    ''' Returns idTipoCompe and, as a side effect, stores idCompeUnico and idTemporada in
    ''' iCompeUnico and idTemporada; all three become 0 when the competition is not found.
    ''' </summary>
    Public Function GetTipoCompeticionB(ByVal lIdC As Integer) As Short
        Dim rs As ADODB.Recordset
        Dim sql As String

        sql = "SELECT * FROM Competiciones WHERE idCompe = " & VB.Trim(lIdC)
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            GetTipoCompeticionB = rs("idTipoCompe").Value
            iCompeUnico = rs("idCompeUnico").Value
            idTemporada = rs("idTemporada").Value
        Else
            GetTipoCompeticionB = 0
            iCompeUnico = 0
            idTemporada = 0
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Returns 0 when no competition row matches.
    ''' </summary>
    Public Function GetTipoEquipo(ByVal lIdC As Integer) As Short
        Dim rs As ADODB.Recordset
        Dim sql As String

        sql = "SELECT * FROM Competiciones WHERE idCompe = " & VB.Trim(lIdC)
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            GetTipoEquipo = rs("idTipoEquipo").Value
        Else
            GetTipoEquipo = 0
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Appends to cb without clearing it, highest phase code first; each text comes from
    ''' Array_Titulos_Fases indexed by the CodFase value.
    ''' </summary>
    Public Sub Cargar_Fases_Competicion(ByVal cb As ComboBox, ByVal iCom As Integer)
        Dim sql As String
        Dim rsF As ADODB.Recordset

        sql = "SELECT * FROM CompeticionesFases "
        sql = sql & " WHERE idCompe = " & VB.Trim(iCom)
        sql = sql & " ORDER BY codFase DESC"
        rsF = New ADODB.Recordset
        rsF.Open(sql, bdMySQL)
        Do Until rsF.EOF
            cb.Items.Add(New ELista(Array_Titulos_Fases(rsF("CodFase").Value), rsF("CodFase").Value, ""))
            rsF.MoveNext()
        Loop
        rsF.Close()
    End Sub

    ''' <summary>
    ''' True as soon as any Calendario row exists for the competition and phase; the rows themselves
    ''' are not read.
    ''' </summary>
    Public Function Comprobar_Calendario_Fase(ByVal iCom As Integer, ByVal iFas As Short) As Boolean
        Comprobar_Calendario_Fase = False
        Dim rsTMP As ADODB.Recordset
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & VB.Trim(iCom)
        sql = sql & "   AND codFase = " & VB.Trim(iFas)
        rsTMP = New ADODB.Recordset
        rsTMP.Open(sql, bdMySQL)
        If Not rsTMP.EOF Then Comprobar_Calendario_Fase = True
        rsTMP.Close()
        rsTMP = Nothing
    End Function

    ''' <summary>
    ''' iTipo 2 fills cbF with phases, any other value fills cbJ with matchdays; the other combo is
    ''' never touched.
    ''' </summary>
    Public Sub CargarFasesJornadas(ByVal lIdC As Integer, ByVal iTipo As Short, ByVal cbF As ComboBox, ByVal cbJ As ComboBox)
        Dim sql As String
        Dim rs As ADODB.Recordset

        '1-> Competición por JORNADAS 2-> Copas FASES
        If iTipo = 2 Then
            sql = "SELECT DISTINCT CodFase FROM Calendario"
            sql = sql & " WHERE idCompe = " & VB.Trim(lIdC)
            sql = sql & " ORDER BY CodFase DESC"
            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL)
            ' On an empty result the message is shown before the combo is cleared, so the combo
            ' keeps its previous items.
            If rs.EOF Then
                MsgBox("No existen Fases para la Competición " & VB.Trim(lIdC), MsgBoxStyle.Critical, "")
                rs.Close()
                Exit Sub
            End If

            cbF.Items.Clear()
            cbF.Items.Add(New ELista("Todas", 0, ""))
            ' Phases come in descending order, so code 10, the first round, is listed first and 1,
            ' the final, last; codes outside 1 to 10 match no Case and are skipped.
            Do Until rs.EOF
                Select Case rs("CodFase").Value
                    Case 10
                        cbF.Items.Add(New ELista("1ª Ronda", 10, ""))
                    Case 9
                        cbF.Items.Add(New ELista("2ª Ronda", 9, ""))
                    Case 8
                        cbF.Items.Add(New ELista("3ª Ronda", 8, ""))
                    Case 7
                        cbF.Items.Add(New ELista("4ª Ronda", 7, ""))
                    Case 6
                        cbF.Items.Add(New ELista("5ª Ronda", 6, ""))
                    Case 5
                        cbF.Items.Add(New ELista("6ª Ronda", 5, ""))
                    Case 4
                        cbF.Items.Add(New ELista("Octavos", 4, ""))
                    Case 3
                        cbF.Items.Add(New ELista("Cuartos", 3, ""))
                    Case 2
                        cbF.Items.Add(New ELista("Semifinal", 2, ""))
                    Case 1
                        cbF.Items.Add(New ELista("Final", 1, ""))
                End Select
                rs.MoveNext()
            Loop
            rs.Close()
        Else
            sql = "SELECT DISTINCT Jornada FROM Calendario"
            sql = sql & " WHERE idCompe = " & VB.Trim(lIdC)
            sql = sql & " ORDER BY Jornada"
            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL)
            If rs.EOF Then
                MsgBox("No existen Jornadas para la Competición " & VB.Trim(lIdC), MsgBoxStyle.Critical, "")
                rs.Close()
                Exit Sub
            End If

            cbJ.Items.Clear()
            cbJ.Items.Add(New ELista("Todas", 0, ""))
            Do Until rs.EOF
                cbJ.Items.Add(New ELista(VB.Trim(rs("Jornada").Value), rs("Jornada").Value, ""))
                rs.MoveNext()
            Loop
            rs.Close()

        End If


    End Sub

    ''' <summary>
    ''' Same as the matchday branch of CargarFasesJornadas, restricted to one phase; on no rows the
    ''' combo keeps its previous items.
    ''' </summary>
    Public Sub CargarJornadasFase(ByVal lIdC As Integer, ByVal iCodF As Short, ByVal cbJ As ComboBox)
        Dim sql As String
        Dim rs As ADODB.Recordset

        sql = "SELECT DISTINCT Jornada FROM Calendario"
        sql = sql & " WHERE idCompe = " & VB.Trim(lIdC)
        sql = sql & "   AND codFase = " & VB.Trim(iCodF)
        sql = sql & " ORDER BY Jornada"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If rs.EOF Then
            MsgBox("No existen Jornadas para la Competición " & VB.Trim(lIdC) & " y Fase " & VB.Trim(iCodF), MsgBoxStyle.Critical, "")
            rs.Close()
            Exit Sub
        End If

        cbJ.Items.Clear()
        cbJ.Items.Add(New ELista("Todas", 0, ""))
        Do Until rs.EOF
            cbJ.Items.Add(New ELista(VB.Trim(rs("Jornada").Value), rs("Jornada").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()


    End Sub

    ''' <summary>
    ''' Each entry's value is the feed team id idEquipoElvitra, and its string is the local idEquipo
    ''' as text.
    ''' </summary>
    Public Sub CargarEquipos(ByVal Lst As ListBox, ByVal lCodC As Integer)
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim szNb As String


        sql = "SELECT EquiposTemporadas.idEquipo, nbEquipo, idEquipoElvitra FROM EquiposTemporadas, Equipos "
        sql = sql & " WHERE EquiposTemporadas.idCompe = " & VB.Trim(lCodC)
        sql = sql & "   AND EquiposTemporadas.idEquipo = Equipos.idEquipo"
        sql = sql & " ORDER BY nbEquipo"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        Lst.Items.Clear()

        Do While Not rs.EOF
            szNb = VB.Trim(rs("nbEquipo").Value)
            Lst.Items.Add(New ELista(szNb, rs("idEquipoElvitra").Value, VB.Trim(rs("idEquipo").Value)))
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' The date is bound as a parameter rather than written into the SQL text, and a Nothing date
    ''' is sent as an empty string.
    ''' </summary>
    Public Sub ListarPartidos(ByVal LstPar As CheckedListBox, ByVal lCodC As Integer, ByVal szFecha As String)
        Dim i, j As Integer
        Dim rs As ADODB.Recordset
        Dim cmdFecha As ADODB.Command
        Dim sql As String
        Dim szVis As String
        Dim szData As String

        sql = "SELECT * FROM Calendario "
        sql = sql & " WHERE idCompe = " & VB.Trim(lCodC)
        sql = sql & "   AND idCalElvitra > 0"
        sql = sql & "   AND Fecha = ?"
        cmdFecha = New ADODB.Command
        cmdFecha.ActiveConnection = bdMySQL
        cmdFecha.CommandText = sql
        cmdFecha.Parameters.Append(cmdFecha.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 50, If(szFecha, "")))
        rs = cmdFecha.Execute()

        LstPar.Items.Clear()

        Do While Not rs.EOF
            ' CodFase 3 and Jornada 7 give "03-07 - " before the two team names.
            szVis = String.Format("{0:00}", rs("CodFase").Value) & "-" & String.Format("{0:00}", rs("Jornada").Value) & " - "
            szVis = szVis & VB.Trim(rs("nbLoc").Value) & " - " & VB.Trim(rs("nbVis").Value)
            ' Here only GSDirecto = 1 adds the live mark, while ListarPartidosFaseJornada marks
            ' any value above zero.
            If rs("GSDirecto").Value = 1 Then szVis = szVis + "(Hecho en directo)"
            i = GetIdEqElvitra(rs("idLoc").Value)
            j = GetIdEqElvitra(rs("idVis").Value)

            ' The string has the form GSDirecto#homeId#awayId, for example "1#186#187";
            ' BajarArchivoTipoPartido splits it on # for F27 and uses items 1 and 2 as the two
            ' team ids.
            szData = VB.Trim(rs("GSDirecto").Value) & "#" & VB.Trim(i) & "#" & VB.Trim(j)
            LstPar.Items.Add(New ELista(szVis, rs("IdCalElvitra").Value, szData))
            rs.MoveNext()
        Loop

        rs.Close()

    End Sub

    ''' <summary>
    ''' iCodF 0 and iJor 0 apply no phase or matchday filter, iCodF 0 with iJor n filters matchday
    ''' only, and a non-zero iCodF always filters the phase and adds the matchday when iJor is
    ''' non-zero. idEstado -1 skips the status filter.
    ''' </summary>
    Public Sub ListarPartidosFaseJornada(ByVal LstPar As CheckedListBox, ByVal lCodC As Integer, ByVal iCodF As Short, ByVal iJor As Short, ByVal idEstado As Short)
        Dim i, j As Integer
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim szVis As String
        Dim szData As String

        sql = "SELECT * FROM Calendario "
        sql = sql & " WHERE idCompe = " & VB.Trim(lCodC)
        sql = sql & "   AND idCalElvitra > 0"
        If iCodF = 0 Then
            If iJor <> 0 Then
                sql = sql & " AND Jornada = " & VB.Trim(iJor)
            End If
        Else
            If iJor = 0 Then
                sql = sql & " AND CodFase = " & VB.Trim(iCodF)
            Else
                sql = sql & " AND CodFase = " & VB.Trim(iCodF)
                sql = sql & " AND Jornada = " & VB.Trim(iJor)
            End If
        End If
        If idEstado <> -1 Then
            sql = sql & " AND idEstado = " & VB.Trim(idEstado)
        End If
        ' Highest phase first and matchdays ascending inside each phase, matching the phase order
        ' the combos show.
        sql = sql & " ORDER BY CodFase DESC, Jornada"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        LstPar.Items.Clear()

        Do While Not rs.EOF
            szVis = String.Format("{0:00}", rs("CodFase").Value) & "-" & String.Format("{0:00}", rs("Jornada").Value) & " - "
            szVis = szVis & VB.Trim(rs("nbLoc").Value) & " - " & VB.Trim(rs("nbVis").Value)
            If rs("GSDirecto").Value > 0 Then szVis = szVis + "(Hecho en directo)"
            i = GetIdEqElvitra(rs("idLoc").Value)
            j = GetIdEqElvitra(rs("idVis").Value)

            szData = VB.Trim(rs("GSDirecto").Value) & "#" & VB.Trim(i) & "#" & VB.Trim(j)
            LstPar.Items.Add(New ELista(szVis, rs("idCalElvitra").Value, szData))
            rs.MoveNext()
        Loop
        rs.Close()

    End Sub

    ''' <summary>
    ''' Downloads one competition-level feed and returns the saved file path, or "" when the load or
    ''' the save fails.
    ''' </summary>
    Public Function BajarArchivoTipoCompeticion(ByVal lidCElvitra As Integer, ByVal idSeason As Integer, ByVal sTipo As String) As String
        Dim szPaht, szFile As String
        Dim szFich As String
        Dim szPath As String
        Dim szUrl As String
        Dim excepcion As System.Exception

        BajarArchivoTipoCompeticion = ""

        ' The folder name pads the competition id to five digits, so 23 becomes "00023", while the
        ' file names below use the unpadded id.
        szFich = String.Format("{0:00000}", lidCElvitra)

        Funciones_MIRARIX.CrearDirectoriosNecesarios(DiscoBase & "\Drasara\elvitra\xml\" & szFich)
        szPath = DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\"

        szUrl = strOMO.OMO_URL & strOMO.OMO_COMPE
        ' The query-value tokens are replaced together with their leading "=", so only the values
        ' after = are filled; the user and password tokens are replaced wherever they appear.
        szUrl = Replace(szUrl, "=CCC", "=" & Trim(lidCElvitra))
        szUrl = Replace(szUrl, "=SSSS", "=" & Trim(idSeason))
        szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
        szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
        szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
        szFile = ""
        Select Case VB.UCase(sTipo)
            Case "F1"
                ' For F1 with competition 23 and season 2015 the name becomes
                ' srml-23-2015-results.xml, the same path GetPathArchicoF1 builds.
                szFile = "srml-CCC-SSSS-results.xml"
            Case "F1A"
                szFile = "f1a-srml-CCC-SSSS-results.xml"
            Case "F3"
                szFile = "srml-CCC-SSSS-standings.xml"
            ' F3 and F4 share one file name, so either download overwrites the other's file.
            Case "F4"
                szFile = "srml-CCC-SSSS-standings.xml"
            Case "F15"
                szFile = "srml-CCC-SSSS-rankings.xml"
            Case "F26"
                szFile = "football_results-CCC-FFFF-HH.xml"
            Case "F36"
                szFile = "srml-CCC-SSSS-seasonstandings.xml"
            Case "F37"
                szFile = "f37-CCC-SSSS-officials.xml"
            Case "F40"
                szFile = "srml-CCC-SSSS-squads.xml"
            Case "F42"
                szFile = "f42-CCC-SSSS-results.xml"
            Case "F45"
                szFile = "f45-CCC-SSSS-venues.xml"
        End Select

        ' Only the -CCC, -SSSS and -TT tokens are filled in the file name.
        szFile = Replace(szFile, "-CCC", "-" & Trim(lidCElvitra))
        szFile = Replace(szFile, "-SSSS", "-" & Trim(idSeason))
        szFile = Replace(szFile, "-TT", "-" & Trim(sTipo))

        szPaht = szPath & szFile
        Try
            XmlFileEv = New XmlDocument
            ' XmlDocument.Load fetches the URL directly; the error message shows the URL through
            ' UrlSinClave so the password is masked.
            XmlFileEv.Load(szUrl)
        Catch excepcion
            MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
            Exit Function
        End Try

        Try
            ' The return value is set only after a successful save, so "" means nothing was
            ' written.
            XmlFileEv.Save(szPaht)
            XmlEvents = Nothing
            BajarArchivoTipoCompeticion = szPaht
        Catch excepcion
            MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPaht & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
        End Try

    End Function

    ''' <summary>
    ''' Downloads one match-level feed into the folder competition\season\type under the xml tree
    ''' and returns the last path saved; any load failure exits with the value set so far, which is
    ''' "" if nothing has been saved yet.
    ''' </summary>
    Public Function BajarArchivoTipoPartido(ByVal lidCElvitra As Integer, ByVal idSeason As Integer, ByVal sTipo As String, ByVal idParElvitra As Integer, ByVal sParam As String) As String
        Dim szFile As String
        Dim szFich As String
        Dim szPath, szPathK As String
        Dim szUrl As String
        Dim vA() As String
        Dim i As Short
        Dim excepcion As System.Exception

        BajarArchivoTipoPartido = ""

        szFich = String.Format("{0:00000}", lidCElvitra)

        ' Creates the base folder first, then the full competition\season\type path in one call.
        Funciones_MIRARIX.CrearDirectoriosNecesarios(DiscoBase & "\Drasara\elvitra")

        Funciones_MIRARIX.CrearDirectoriosNecesarios(DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\" & Trim(idSeason) & "\" & sTipo)

        szPath = DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\" & Trim(idSeason) & "\" & sTipo & "\"
        szUrl = ""
        Select Case VB.UCase(sTipo)
            ' F13 is fetched three times, for es, en and ca, into separate commentary files; the
            ' return value ends as the last file saved, so a success means the ca file.
            Case "F13"
                szUrl = strOMO.OMO_URL & strOMO.OMO_IDIOMA
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                ' Trim("=es") yields "=es", the same result as the "=" & Trim form used for the
                ' other languages.
                szUrl = Replace(szUrl, "=LL", Trim("=es"))
                szFile = "commentary-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-es.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    ' A failed load here exits before the en and ca downloads, leaving the path of
                    ' any earlier language as the result.
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

                szUrl = strOMO.OMO_URL & strOMO.OMO_IDIOMA
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szUrl = Replace(szUrl, "=LL", "=" & Trim("en"))
                szFile = "commentary-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-en.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

                szUrl = strOMO.OMO_URL & strOMO.OMO_IDIOMA
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szUrl = Replace(szUrl, "=LL", "=" & Trim("ca"))
                szFile = "commentary-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-ca.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try


            ' F13M fetches only es and en, into files named mcommentary rather than commentary.
            Case "F13M"
                szUrl = strOMO.OMO_URL & strOMO.OMO_IDIOMA
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szUrl = Replace(szUrl, "=LL", Trim("=es"))
                szFile = "mcommentary-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-es.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

                szUrl = strOMO.OMO_URL & strOMO.OMO_IDIOMA
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szUrl = Replace(szUrl, "=LL", "=" & Trim("en"))
                szFile = "mcommentary-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-en.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

            ' These four types share one URL template and one matchresults file name that starts
            ' with sTipo as passed, for example f9-23-2015-800-matchresults.xml.
            Case "F9", "F7", "F8", "F2"
                szUrl = strOMO.OMO_URL & strOMO.OMO_PARTIDO
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szFile = sTipo & "-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-matchresults.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                    ' After a successful save a copy is written under an srml name with an "f"
                    ' before the game id, overwriting any earlier copy; a failed copy is ignored
                    ' and does not change the return value.
                    szFile = "srml-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-f" & Trim(idParElvitra) & "-matchresults.xml"
                    szFich = szPath & szFile
                    Try
                        My.Computer.FileSystem.CopyFile(szPathK, szFich, True)
                    Catch ex As Exception
                    End Try
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

            ' F4 is fetched twice by appending a language parameter to the URL, once es and once
            ' en, each into its own file; success returns the en path.
            Case "F4"
                szUrl = strOMO.OMO_URL & strOMO.OMO_PARTIDO
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szUrl = szUrl & "&language=es"
                szFile = sTipo & "-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-matchreport-optafacts-es.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

                szUrl = strOMO.OMO_URL & strOMO.OMO_PARTIDO
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szUrl = szUrl & "&language=en"
                szFile = sTipo & "-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-matchreport-optafacts-en.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

            ' Provisional lineups use a name without sTipo:
            ' provisional_lineup-comp-season-game.xml.
            Case "F31"
                szUrl = strOMO.OMO_URL & strOMO.OMO_PARTIDO
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szFile = "provisional_lineup-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & ".xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

            ' sParam must hold at least three #-separated items; items 1 and 2 are the team ids,
            ' as in the GSDirecto#home#away strings the match lists build, and one pass-matrix
            ' file is saved per team.
            Case "F27"
                vA = Split(sParam, "#")
                For i = 1 To 2
                    szUrl = strOMO.OMO_URL & strOMO.OMO_TEAM_GAME
                    szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                    szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                    ' This template is filled with the team id only; the game id goes into the
                    ' file name, as in pass_matrix_23_2015_g800_t186.xml.
                    szUrl = Replace(szUrl, "=EE", "=" & Trim(vA(i)))
                    szFile = "pass_matrix_" & Trim(lidCElvitra) & "_" & Trim(idSeason) & "_g" & Trim(idParElvitra) & "_t" & Trim(vA(i)) & ".xml"
                    szPathK = szPath & szFile
                    Try
                        XmlFileEv = New XmlDocument
                        XmlFileEv.Load(szUrl)
                    Catch excepcion
                        MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
                        ' A load failure leaves the loop instead of the function, so if the first
                        ' team loaded and saved its path stays the result.
                        Exit For
                    End Try
                    Try
                        XmlFileEv.Save(szPathK)
                        XmlEvents = Nothing
                        BajarArchivoTipoPartido = szPathK
                    Catch excepcion
                        MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
                    End Try
                Next

            Case "F70"
                szUrl = strOMO.OMO_URL & strOMO.OMO_PARTIDO
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                ' With competition 23, season 2015 and game 800 the name becomes
                ' f70-23-2015-800-expectedgoals.xml.
                szFile = "f70-CCC-SSSS-GGG-expectedgoals.xml"
                szFile = Replace(szFile, "-CCC", "-" & Trim(lidCElvitra))
                szFile = Replace(szFile, "-SSSS", "-" & Trim(idSeason))
                szFile = Replace(szFile, "-GGG", "-" & Trim(idParElvitra))
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atención")
                End Try

            ' These six types share the match URL template and differ only in the file name chosen
            ' below.
            Case "F71", "F72", "F73", "F74", "F75", "F76"
                szUrl = strOMO.OMO_URL & strOMO.OMO_PARTIDO
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szFile = ""
                Select Case VB.UCase(sTipo)
                    Case "F71"
                        szFile = "f71-CCC-SSSS-GGG-defcoverage.xml"
                    Case "F72"
                        szFile = "f72-CCC-SSSS-EE-expectedgoals.xml"
                    Case "F73"
                        szFile = "f73-CCC-SSSS-GGG-possesions.xml"
                    Case "F74"
                        szFile = "f74-CCC-SSSS-GGG-possesionchains.xml"
                    Case "F75"
                        szFile = "f75-CCC-SSSS-GGG-possesions.xml"
                    Case "F76"
                        szFile = "f76-CCC-SSSS-GGG-livematchprobability.xml"
                End Select
                szFile = Replace(szFile, "-CCC", "-" & Trim(lidCElvitra))
                szFile = Replace(szFile, "-SSSS", "-" & Trim(idSeason))
                szFile = Replace(szFile, "-GGG", "-" & Trim(idParElvitra))
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
                End Try

            ' Every other type, such as F24 or F28, is saved with an eventdetails name, for
            ' example f24-23-2015-800-eventdetails.xml.
            Case Else
                szUrl = strOMO.OMO_URL & strOMO.OMO_PARTIDO
                szUrl = Replace(szUrl, "OMO_USER", strOMO.OMO_User)
                szUrl = Replace(szUrl, "OMO_PASSWORD", strOMO.OMO_Password)
                szUrl = Replace(szUrl, "=GGG", "=" & Trim(idParElvitra))
                szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
                szFile = sTipo & "-" & Trim(lidCElvitra) & "-" & Trim(idSeason) & "-" & Trim(idParElvitra) & "-eventdetails.xml"
                szPathK = szPath & szFile
                Try
                    XmlFileEv = New XmlDocument
                    XmlFileEv.Load(szUrl)
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
                    Exit Function
                End Try

                Try
                    XmlFileEv.Save(szPathK)
                    XmlEvents = Nothing
                    BajarArchivoTipoPartido = szPathK
                Catch excepcion
                    MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPathK & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
                End Try

        End Select


    End Function
    ''' <summary>
    ''' Looks up the code of the same competition in another season in the .mdb file opened through
    ''' DAO: first the idUnico for the given Codigo, then the Codigo with that idUnico and the given
    ''' Temporada. Either miss returns -1.
    ''' </summary>
    Public Function GetCodigoGS(ByVal lidCActual As Integer, ByVal idSeason As Integer) As Integer
        Dim owebRq As DaoBase
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sql, szBd As String
        Dim iU As Integer

        szBd = DiscoBase & "\Drasara\BasesDatos\Drasara_Temporadas.mdb"
        owebRq = New DaoBase

        db = owebRq.OpenDatabase(szBd)
        sql = "SELECT idUnico FROM Competiciones_Todas WHERE Codigo = " & VB.Trim(lidCActual)
        rs = db.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rs.EOF Then
            iU = rs("idUnico").Value
        Else
            ' The early exit closes the recordset and database itself, since the shared cleanup at
            ' the end is skipped.
            GetCodigoGS = -1
            rs.Close()
            db.Close()
            owebRq = Nothing
            Exit Function
        End If

        rs.Close()

        sql = "SELECT Codigo FROM Competiciones_Todas WHERE idUnico = " & VB.Trim(iU) & " AND Temporada = " & VB.Trim(idSeason)

        rs = db.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rs.EOF Then
            GetCodigoGS = rs("Codigo").Value
        Else
            GetCodigoGS = -1
        End If

        rs.Close()
        db.Close()
        owebRq = Nothing

    End Function

    ''' <summary>
    ''' Downloads one team-level feed into competition\season\type; unlike the other download
    ''' routines it returns nothing, so callers get no path and learn of a failure only from the
    ''' message box.
    ''' </summary>
    Public Sub BajarArchivoTipoEquipo(ByVal lidCElvitra As Integer, ByVal idSeason As Integer, ByVal sTipo As String, ByVal idEqElvitra As Integer)
        Dim szPaht, szFile As String
        Dim szFich As String
        Dim szPath As String
        Dim szUrl As String
        Dim excepcion As System.Exception

        szFich = String.Format("{0:00000}", lidCElvitra)

        ' Each level is created in turn, from the base folder down to the type folder, before the
        ' file path is built.
        If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\elvitra") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\elvitra")
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\elvitra\xml") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\elvitra\xml")
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\elvitra\xml\" & szFich) Then
            My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\elvitra\xml\" & szFich)
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\" & Trim(idSeason)) Then
            My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\" & Trim(idSeason))
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\" & Trim(idSeason) & "\" & sTipo) Then
            My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\" & Trim(idSeason) & "\" & sTipo)
        End If


        szPath = DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\"
        ' This URL template is written inline rather than built from strOMO, and its tokens are
        ' filled the same way as in the other downloads.
        szUrl = "http://omo.akamai.elvitra.net/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"

        szUrl = Replace(szUrl, "=CCC", "=" & Trim(lidCElvitra))
        szUrl = Replace(szUrl, "=SSSS", "=" & Trim(idSeason))
        szUrl = Replace(szUrl, "=TT", "=" & Trim(sTipo))
        szUrl = Replace(szUrl, "=EE", "=" & Trim(idEqElvitra))
        ' The credentials come from the module-level OMO_USER and OMO_PASSWORD, the same pair
        ' UrlSinClave masks against, not from strOMO.
        szUrl = Replace(szUrl, "OMO_USER", OMO_USER)
        szUrl = Replace(szUrl, "OMO_PASSWORD", OMO_PASSWORD)
        szFile = ""
        Select Case VB.UCase(sTipo)
            Case "F30"
                ' With competition 23, season 2015 and team 186 the name becomes
                ' seasonstats-23-2015-186.xml.
                szFile = "seasonstats-CCC-SSSS-EE.xml"
                szFile = Replace(szFile, "-CCC", "-" & Trim(lidCElvitra))
                szFile = Replace(szFile, "-SSSS", "-" & Trim(idSeason))
                szFile = Replace(szFile, "-EE", "-" & Trim(idEqElvitra))
            Case "F72"
                szFile = "f72-CCC-SSSS-EE-expectedgoals.xml"
                szFile = Replace(szFile, "-CCC", "-" & Trim(lidCElvitra))
                szFile = Replace(szFile, "-SSSS", "-" & Trim(idSeason))
                szFile = Replace(szFile, "-EE", "-" & Trim(idEqElvitra))

        End Select

        ' The saved file sits one level deeper than szPath, inside the season and type folders
        ' created above.
        szPaht = szPath & Trim(idSeason) & "\" & sTipo & "\" & szFile
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szUrl)
        Catch excepcion
            MsgBox("BajarArchivoTipoCompeticion: No se ha podido cargar el archivo: " & UrlSinClave(szUrl) & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
            Exit Sub
        End Try

        Try
            XmlFileEv.Save(szPaht)
            XmlEvents = Nothing
        Catch excepcion
            MsgBox("BajarArchivoTipoCompeticion: No se ha podido salvar el archivo: " & szPaht & ". Err:" & excepcion.ToString, MsgBoxStyle.Critical, "Atnción")
        End Try

    End Sub

    ''' <summary>
    ''' Writes a tab-separated listing with a header row and one line per game whose game_system_id
    ''' is 1, ordered by id; it uses the system default code page, while the other two listings
    ''' write UTF-8.
    ''' </summary>
    Public Sub SacarListadoExcelPartidos(ByVal idCompeElvitra As Integer, ByVal idSeason As Integer, ByVal szFile As String)
        Dim rs As ADODB.Recordset
        Dim sql, szLinea As String
        Dim szVis As String

        szVis = ""
        Try
            stream = System.IO.File.Create(szFile)
        Catch ex As Exception
            MsgBox("SacarListadoExcelPartidos: No se ha podido abrir el archivo: " & szFile & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        streamWriter = New StreamWriter(stream, System.Text.Encoding.Default)
        sql = "SELECT id, home_team, away_team, game_date, matchday, game_round, game_system_id  FROM Game"
        sql = sql & " WHERE competition_id = " & Trim(idCompeElvitra)
        sql = sql & " AND season_id = " & Trim(idSeason)
        sql = sql & " AND game_system_id =  1"
        sql = sql & " ORDER BY id"
        rs = New ADODB.Recordset
        rs.Open(sql, bdSoccerAnalysis)
        szLinea = "id partido" & vbTab & "match day" & vbTab & "partido" & vbTab & "fecha"
        streamWriter.WriteLine(szLinea)

        Do Until rs.EOF
            szLinea = Trim(rs("id").Value)
            ' A game with round 2 and matchday 5 gets "2 - 5"; without a round the cell holds only
            ' the matchday.
            If Not IsDBNull(rs("game_round").Value) Then
                szVis = Trim(rs("game_round").Value) & " - "
            Else
                szVis = ""
            End If

            szVis = szVis & Trim(rs("matchday").Value)

            szLinea = szLinea & vbTab & szVis

            ' Each team name costs one query through GetTeamName, so every game row runs two extra
            ' queries.
            szVis = GetTeamName(bdSoccerAnalysis, rs("home_team").Value)
            szVis = szVis & " - " & GetTeamName(bdSoccerAnalysis, rs("away_team").Value)

            szLinea = szLinea & vbTab & szVis
            ' A missing date still writes the tab, so every row keeps four columns.
            If Not IsDBNull(rs("game_date").Value) Then
                szLinea = szLinea & vbTab & Trim(rs("game_date").Value)
            Else
                szLinea = szLinea & vbTab
            End If

            streamWriter.WriteLine(szLinea)

            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        streamWriter.Close()
        streamWriter = Nothing
        stream.Close()

    End Sub

    ''' <summary>
    ''' Returns "" when the team id has no row, which leaves a blank side in the game listing.
    ''' </summary>
    Function GetTeamName(ByVal bdTmp As ADODB.Connection, ByVal idTeam As Integer) As String
        Dim rs As ADODB.Recordset
        Dim sql As String

        sql = "SELECT name FROM Team WHERE id = " & Trim(idTeam)

        rs = New ADODB.Recordset
        rs.Open(sql, bdTmp)
        If Not rs.EOF Then
            GetTeamName = Trim(rs("name").Value)
        Else
            GetTeamName = ""
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Writes one tab-separated line per team of the competition and season, sorted by team name,
    ''' after a two-column header.
    ''' </summary>
    Public Sub SacarListadoExcelEquiposDeCompeticion(ByVal idCompeElvitra As Integer, ByVal idSeason As Integer, ByVal szFile As String)
        Dim rs As ADODB.Recordset
        Dim sql, szLinea As String
        Dim szVis As String

        szVis = ""
        Try
            stream = System.IO.File.Create(szFile)
        Catch ex As Exception
            MsgBox("SacarListadoExcelEquiposDeCompeticion: No se ha podido abrir el archivo: " & szFile & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        streamWriter = New StreamWriter(stream, System.Text.Encoding.UTF8)
        sql = "SELECT Team_Competition_Season.team_id, Team.name FROM Team_Competition_Season, Team"
        sql = sql & " WHERE competition_id = " & Trim(idCompeElvitra)
        sql = sql & " AND season_id = " & Trim(idSeason)
        sql = sql & " AND Team.id =Team_Competition_Season.team_id"
        sql = sql & " ORDER BY Team.name"
        rs = New ADODB.Recordset
        rs.Open(sql, bdSoccerAnalysis)
        szLinea = "id equipo" & vbTab & "equipo"
        streamWriter.WriteLine(szLinea)

        Do Until rs.EOF
            szLinea = Trim(rs("team_id").Value)
            szLinea = szLinea & vbTab & Trim(rs("name").Value)
            streamWriter.WriteLine(szLinea)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        streamWriter.Close()
        streamWriter = Nothing
        stream.Close()

    End Sub

    ''' <summary>
    ''' Writes one line per current player of each team in the competition and season; the team name
    ''' repeats on every player line.
    ''' </summary>
    Public Sub ListarJugadoresCompeticion(ByVal idCompeElvitra As Integer, ByVal idSeason As Integer, ByVal szFile As String)
        Dim rsP As ADODB.Recordset
        Dim rsJ As ADODB.Recordset
        Dim sql, szLinea As String
        Dim szVis As String

        szVis = ""
        Try
            stream = System.IO.File.Create(szFile)
        Catch ex As Exception
            MsgBox("ListarJugadoresCompeticion: No se ha podido abrir el archivo: " & szFile & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        streamWriter = New StreamWriter(stream, System.Text.Encoding.UTF8)

        sql = "SELECT Team_Competition_Season.team_id, Team.name FROM Team_Competition_Season, Team"
        sql = sql & " WHERE competition_id = " & Trim(idCompeElvitra)
        sql = sql & " AND season_id = " & Trim(idSeason)
        sql = sql & " AND Team.id =Team_Competition_Season.team_id"
        sql = sql & " ORDER BY Team.name"


        szLinea = "Equipo" & vbTab & "id jugador" & vbTab & "Jugador"
        streamWriter.WriteLine(szLinea)

        rsP = New ADODB.Recordset
        rsP.Open(sql, bdSoccerAnalysis)

        Do Until rsP.EOF
            'Sacar los jugadores de los equipos.
            sql = "SELECT P.player_first_name"
            sql = sql & "     ,P.player_last_name"
            sql = sql & "     ,P.player_known_name"
            sql = sql & "     ,P.id"
            sql = sql & "     ,TP.jersey_num"
            sql = sql & " FROM Player P "
            sql = sql & " INNER JOIN Team_Player TP ON P.id = TP.player_id"
            sql = sql & " WHERE TP.team_id = " & Trim(rsP("team_id").Value)
            ' A player counts as current when the join date is in the past and the leave date is
            ' either the all-zero sentinel or still in the future.
            sql = sql & "   AND TP.join_date < NOW()"
            sql = sql & "   AND (TP.leave_date = '0000-00-00 00:00:00' OR TP.leave_date > NOW())"
            rsJ = New ADODB.Recordset
            rsJ.Open(sql, bdSoccerAnalysis)
            Do Until rsJ.EOF
                szLinea = Trim(rsP("name").Value)
                szLinea = szLinea & vbTab & Trim(rsJ("id").Value)
                ' The known name wins unless it is NULL or blank, in which case the line uses
                ' first and last name joined by a space.
                If Not IsDBNull(rsJ("player_known_name").Value) Then
                    If Trim(rsJ("player_known_name").Value) = "" Then
                        szLinea = szLinea & vbTab & Trim(rsJ("player_first_name").Value) & " " & Trim(rsJ("player_last_name").Value)
                    Else
                        szLinea = szLinea & vbTab & Trim(rsJ("player_known_name").Value)
                    End If

                Else
                    szLinea = szLinea & vbTab & Trim(rsJ("player_first_name").Value) & " " & Trim(rsJ("player_last_name").Value)
                End If


                streamWriter.WriteLine(szLinea)
                rsJ.MoveNext()
            Loop
            rsJ.Close()
            rsJ = Nothing


            rsP.MoveNext()
        Loop
        rsP.Close()
        rsP = Nothing

        streamWriter.Close()
        streamWriter = Nothing
        stream.Close()

    End Sub


    ''' <summary>
    ''' idTipoOrden 0 sorts by name, any other value by feed competition id. Each entry's string is
    ''' the local idCompe of the same competition in the given season, found through idCompeUnico,
    ''' or "-1" when that season has no row.
    ''' </summary>
    Public Sub ListaCompeticionesFromElvitra(ByVal Lst As ListBox, ByVal idTipoOrden As Short, ByVal idSeasonElvitra As Integer)
        Dim rsCom As ADODB.Recordset
        Dim sqlCom As String
        Dim szN As String
        Dim szIdElvitra As String

        sqlCom = "SELECT * FROM CompeticionesUID WHERE (idDeporte = 1 or idDeporte = 101 Or idDeporte = 16) AND idCompeElvitra > 0"
        If idTipoOrden = 0 Then
            sqlCom = sqlCom & " ORDER BY nbCompe"
        Else
            sqlCom = sqlCom & " ORDER BY idCompeElvitra"
        End If

        rsCom = New ADODB.Recordset
        rsCom.Open(sqlCom, bdMySQL)
        Lst.Items.Clear()

        Do Until rsCom.EOF
            szN = String.Format("{0:00000}", rsCom("idCompeElvitra").Value) & " - "
            szN = szN & VB.Trim(rsCom("nbCompe").Value)

            szIdElvitra = VB.Trim(GetidCompeUsingidCompeUnico(rsCom("idCompeUnico").Value, idSeasonElvitra))
            Lst.Items.Add(New ELista(szN, rsCom("idCompeElvitra").Value, szIdElvitra))
            rsCom.MoveNext()
        Loop
        rsCom.Close()
        rsCom = Nothing
    End Sub

    ''' <summary>
    ''' Returns -1 when no competition has that feed id and season; with duplicates the first row
    ''' returned is used.
    ''' </summary>
    Public Function GetidCompe(ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer) As Integer
        Dim rs As ADODB.Recordset
        Dim sql As String
        GetidCompe = -1
        sql = "SELECT idCompe FROM Competiciones WHERE idCompeElvitra = " & Trim(idCompeElvitra) & " AND idSeasonElvitra = " & Trim(idSeasonElvitra)
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        If Not rs.EOF Then
            GetidCompe = rs("idCompe").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Returns -1 when no competition matches; used by ListaCompeticionesFromElvitra to link a
    ''' competition to its row for one season.
    ''' </summary>
    Public Function GetidCompeUsingidCompeUnico(ByVal idCompeUnico As Integer, ByVal idSeasonElvitra As Integer) As Integer
        Dim rs As ADODB.Recordset
        Dim sql As String
        GetidCompeUsingidCompeUnico = -1
        sql = "SELECT idCompe FROM Competiciones WHERE idCompeUnico = " & Trim(idCompeUnico) & " AND idSeasonElvitra = " & Trim(idSeasonElvitra)
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        If Not rs.EOF Then
            GetidCompeUsingidCompeUnico = rs("idCompe").Value
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Parses a fixtures document from a file path or URL into DsBaseDatos and returns 0 on success
    ''' or 1000 on any failure. The tables are rebuilt before parsing starts, so a failure partway
    ''' leaves them holding only the matches read so far.
    ''' </summary>
    Public Function CargarPartidosF1(ByVal szElvitraF1 As String) As Short
        Dim excepcion As System.Exception
        Dim i, k, totRecs As Short
        Dim sTmp As String


        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szElvitraF1)
        Catch excepcion
            CargarPartidosF1 = 1000
            Exit Function
        End Try
        ' CrearBaseTemporal has to run before CargarEquiposDeXml, which looks up the Equipos
        ' table, and both before the match loop, which needs team names.
        Call CrearBaseTemporal()            'Creamos una DataTable para la gestión del F1
        Call CargarEquiposDeXml(XmlFileEv)
        Try
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument")
            totRecs = XmlEvents.Count

            ' Competition data comes from the first SoccerDocument; a document with none throws
            ' here and ends in the outer 1000 result.
            strF1.idCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            strF1.idSeasonElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strF1.Competition = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_name").Value)
            Try
                strF1.TipoFixture = CInt(Trim(XmlEvents.Item(0).SelectSingleNode("@game_system_id ").Value))
            Catch ex As Exception
                strF1.TipoFixture = 4
            End Try

            XmlEvents = Nothing

            Try
                XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/MatchData")
                ' The loop counters are Short, so a document with more than 32767 matches would
                ' overflow into the catch and return 1000.
                For i = 0 To XmlEvents.Count - 1
                    'Reset del Str del Detalle del partido
                    ResetDatosPartido()
                    sTmp = Trim(XmlEvents.Item(i).SelectSingleNode("@uID").Value)
                    ' Every "g" is removed from uID before it is stored as a number, so "g803145"
                    ' gives 803145.
                    sTmp = Replace(sTmp, "g", "")
                    strF1.game_id = sTmp
                    Try
                        strF1.detail_id = CInt(Trim(XmlEvents.Item(i).SelectSingleNode("@detail_id").Value))
                    Catch ex As Exception
                        strF1.detail_id = 1
                    End Try
                    xmlPar = XmlEvents.Item(i).SelectNodes("MatchInfo")
                    Try
                        strF1.matchday = Trim(xmlPar.Item(0).SelectSingleNode("@MatchDay").Value)
                    Catch ex As Exception
                        strF1.matchday = 0
                    End Try
                    strF1.round_number = 0
                    strF1.round_type = ""
                    Try
                        strF1.group_name = Trim(xmlPar.Item(0).SelectSingleNode("@GroupName").Value)
                    Catch ex As Exception
                        strF1.group_name = ""
                    End Try
                    Try
                        strF1.round_type = Trim(xmlPar.Item(0).SelectSingleNode("@RoundType").Value)
                    Catch ex As Exception
                        strF1.round_type = ""
                    End Try
                    Try
                        strF1.round_number = Trim(xmlPar.Item(0).SelectSingleNode("@RoundNumber").Value)
                    Catch ex As Exception
                        strF1.round_number = 0
                    End Try
                    ' Period, Date and TZ are read without a fallback; if one is missing the whole
                    ' loop stops with 1000 and the matches read so far remain in the table.
                    sTmp = Trim(xmlPar.Item(0).SelectSingleNode("@Period").Value)
                    Select Case VB.LCase(sTmp)
                        Case "prematch"
                            strF1.estado = 0
                        Case "fulltime"
                            strF1.estado = 7
                        Case "postponed"
                            strF1.estado = 9
                        Case "abandoned"
                            strF1.estado = 8
                        Case Else
                            strF1.estado = 0
                    End Select

                    xmlItem = xmlPar(0).SelectNodes("Date")
                    strF1.sdate = Trim(xmlItem(0).InnerText)
                    xmlItem = Nothing
                    xmlItem = xmlPar(0).SelectNodes("TZ")
                    strF1.tz = Trim(xmlItem(0).InnerText)
                    xmlItem = Nothing

                    xmlPar = Nothing
                    xmlPar = XmlEvents.Item(i).SelectNodes("TeamData")

                    For k = 0 To xmlPar.Count - 1

                        sTmp = Trim(xmlPar.Item(k).SelectSingleNode("@Side").Value)
                        If sTmp = "Home" Then
                            ' The first character of TeamRef is dropped, so "t186" gives 186; a
                            ' side other than Home or Away leaves that id at -1.
                            strF1.home_team_id = Mid(Trim(xmlPar.Item(k).SelectSingleNode("@TeamRef").Value), 2)
                        ElseIf sTmp = "Away" Then
                            strF1.away_team_id = Mid(Trim(xmlPar.Item(k).SelectSingleNode("@TeamRef").Value), 2)
                        End If

                    Next
                    xmlPar = Nothing

                    ' Adds one Calendario row per MatchData node without checking duplicates; a
                    ' game listed twice appears twice.
                    ActualizarDatosPartidoCalendarioTemporal()
                Next


            Catch ex As Exception
                CargarPartidosF1 = 1000
            End Try
        Catch ex As Exception
            CargarPartidosF1 = 1000
        End Try
        ' The document is released on every path that reaches this line, including the caught
        ' failures, but not when the first load fails.
        XmlFileEv = Nothing
    End Function

    ''' <summary>
    ''' Clears the per-match fields to 0, "" or the -1 sentinel so nothing from the previous match
    ''' leaks into the next row; the competition fields set once per file are left as they are.
    ''' </summary>
    Public Sub ResetDatosPartido()

        strF1.home_score = 0
        strF1.home_penalty_score = 0
        strF1.away_score = 0
        strF1.away_penalty_score = 0
        strF1.detail_id = -1
        strF1.estado = -1
        strF1.away_team_id = -1
        strF1.home_team_id = -1
        strF1.CodFase = 0
        strF1.game_id = 0
        strF1.Jornada = 0
        strF1.matchday = 0
        strF1.round_number = 0
        strF1.round_type = ""
        strF1.sdate = ""
        strF1.szFecaUtc = ""
        strF1.szFecha = ""
        strF1.szHora = ""
        strF1.tz = ""
        strF1.idLoc = -1
        strF1.idVis = -1
        strF1.Loc = ""
        strF1.Vis = ""
        strF1.iEstadoPrevio = 0
        strF1.group_name = ""

    End Sub

    ''' <summary>
    ''' Builds one Calendario row from strF1. The column lookup "Fecha" finds the "fecha" column
    ''' because DataTable column names fall back to a case-insensitive match.
    ''' </summary>
    Sub ActualizarDatosPartidoCalendarioTemporal()
        Dim drCal As DataRow
        Dim DTCal As DataTable

        DTCal = DsBaseDatos.Tables.Item("Calendario")
        drCal = DTCal.NewRow

        Call InicializarRowDS(drCal)

        ' With an empty date the fecha and hora cells keep the "" set by InicializarRowDS.
        If strF1.sdate <> "" Then
            drCal.Item("Fecha") = Mid(strF1.sdate, 1, 10)
            If InStr(strF1.sdate, ":") > 0 Then
                drCal.Item("hora") = Mid(strF1.sdate, 12)
            Else
                drCal.Item("hora") = ""
            End If
        End If
        drCal.Item("tz") = strF1.tz
        drCal.Item("game_date") = strF1.sdate
        drCal.Item("idEstado") = VB.Trim(strF1.estado)
        drCal.Item("game_id") = VB.Trim(strF1.game_id)
        drCal.Item("home_id") = VB.Trim(strF1.home_team_id)
        drCal.Item("away_id") = VB.Trim(strF1.away_team_id)


        ' Names come from the Equipos table, so an id that is not in the document's Team list gets
        ' an empty name.
        drCal.Item("away_name") = GetDSTeamName(VB.Trim(strF1.away_team_id))
        drCal.Item("home_name") = GetDSTeamName(VB.Trim(strF1.home_team_id))
        drCal.Item("group_name") = VB.Trim(strF1.group_name)
        drCal.Item("match_day") = VB.Trim(strF1.matchday)
        drCal.Item("round") = VB.Trim(strF1.round_number)
        drCal.Item("round_type") = VB.Trim(strF1.round_type)
        ' round 0 gives "5 - Home - Away"; round 2 gives "2 - 5 - Home - Away", with the matchday
        ' after the round.
        If drCal.Item("round") = "0" Then
            drCal.Item("game_name") = drCal.Item("match_day") & " - " & drCal.Item("home_name") & " - " & drCal.Item("away_name")
        Else
            drCal.Item("game_name") = drCal.Item("round") & " - " & drCal.Item("match_day") & " - " & drCal.Item("home_name") & " - " & drCal.Item("away_name")
        End If
        DTCal.Rows.Add(drCal)
    End Sub


    ''' <summary>
    ''' Sets every String column to "" and every other column to 0, so no cell stays DBNull; in the
    ''' two tables built here all columns are strings.
    ''' </summary>
    Sub InicializarRowDS(ByVal wRow As DataRow)
        Dim tipoVariable As Type
        Dim FilaTabla As Short

        For FilaTabla = 0 To wRow.Table.Columns.Count - 1
            tipoVariable = wRow.Table.Columns.Item(FilaTabla).DataType
            If tipoVariable.ToString = "System.String" Then
                wRow.Item(FilaTabla) = ""
            Else
                wRow.Item(FilaTabla) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops every table in DsBaseDatos and recreates Calendario and Equipos with all-string
    ''' columns, which is why the filters elsewhere compare text. A failure on Calendario shows a
    ''' message; a failure on Equipos passes silently.
    ''' </summary>
    Sub CrearBaseTemporal()
        Dim dTable As DataTable

        Try
            DsBaseDatos.Tables.Clear()
        Catch ex As Exception
        End Try

        Try
            dTable = New DataTable("Calendario")
            dTable.Columns.Add("game_id", Type.GetType("System.String"))
            dTable.Columns.Add("game_name", Type.GetType("System.String"))
            dTable.Columns.Add("group_name", Type.GetType("System.String"))
            dTable.Columns.Add("home_id", Type.GetType("System.String"))
            dTable.Columns.Add("away_id", Type.GetType("System.String"))
            dTable.Columns.Add("home_name", Type.GetType("System.String"))
            dTable.Columns.Add("away_name", Type.GetType("System.String"))
            dTable.Columns.Add("fecha", Type.GetType("System.String"))
            dTable.Columns.Add("hora", Type.GetType("System.String"))
            dTable.Columns.Add("match_day", Type.GetType("System.String"))
            dTable.Columns.Add("round", Type.GetType("System.String"))
            dTable.Columns.Add("round_type", Type.GetType("System.String"))
            dTable.Columns.Add("idEstado", Type.GetType("System.String"))
            dTable.Columns.Add("game_date", Type.GetType("System.String"))
            dTable.Columns.Add("tz", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(dTable)
            dTable = Nothing

        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try

        Try
            dTable = New DataTable("Equipos")
            dTable.Columns.Add("team_id", Type.GetType("System.String"))
            dTable.Columns.Add("team_name", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(dTable)
            dTable = Nothing

        Catch ex As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clears Equipos and adds one row per Team node; a failure shows a message and keeps the rows
    ''' added before it.
    ''' </summary>
    Public Sub CargarEquiposDeXml(ByVal XmlF1Doc As XmlDocument)
        Dim k, totRecs As Short
        Dim DTEq As DataTable
        Dim drEq As DataRow
        Dim excepcion As System.Exception

        DTEq = DsBaseDatos.Tables.Item("Equipos")
        DTEq.Rows.Clear()

        Try
            XmlEvents = XmlF1Doc.SelectNodes("SoccerFeed/SoccerDocument/Team")
            totRecs = XmlEvents.Count
            For k = 0 To XmlEvents.Count - 1
                drEq = DTEq.NewRow
                Call InicializarRowDS(drEq)
                drEq.Item("team_id") = Trim(XmlEvents.Item(k).SelectSingleNode("@uID").Value)
                ' Every lowercase "t" is removed from the id, so "t186" gives "186", the same text
                ' the match rows get by dropping the first character.
                drEq.Item("team_id") = Replace(drEq.Item("team_id"), "t", "")
                drEq.Item("team_name") = Trim(XmlEvents.Item(k).SelectSingleNode("Name").InnerText)
                DTEq.Rows.Add(drEq)
            Next
            XmlEvents = Nothing
        Catch excepcion
            MsgBox(excepcion.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the name of the first Equipos row whose text id equals the argument, or "" when none
    ''' matches or the lookup fails; the comparison is on strings, so "186" matches only "186".
    ''' </summary>
    Public Function GetDSTeamName(ByVal idElvitra As String) As String
        Dim DTEq As DataTable
        Dim sqlClause As String
        Dim drE() As DataRow
        Dim excepcion As System.Exception

        GetDSTeamName = ""
        Try
            DTEq = DsBaseDatos.Tables.Item("Equipos")
            sqlClause = "team_id = '" & Trim(idElvitra) & "'"
            drE = DTEq.Select(sqlClause)

            If drE.Count > 0 Then
                GetDSTeamName = drE(0).Item("team_name")

            End If
        Catch excepcion
            MsgBox(excepcion.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds both combos from the loaded Calendario rows, each starting with a Todas entry of
    ''' value 0 and string "0", followed by each distinct round and match_day in the order the rows
    ''' are met.
    ''' </summary>
    Public Sub CargarDSFasesJornadas(ByVal cbf As ComboBox, ByVal CbJ As ComboBox)
        Dim drX() As DataRow
        Dim DTEq As DataTable
        Dim sqlClause As String
        Dim j, i As Short
        Dim lFound As Boolean

        cbf.Items.Clear()
        CbJ.Items.Clear()
        DTEq = DsBaseDatos.Tables.Item("Calendario")

        sqlClause = "game_id <> ''"
        drX = DTEq.Select(sqlClause)

        cbf.Items.Add(New ELista("Todas", 0, "0"))
        CbJ.Items.Add(New ELista("Todas", 0, "0"))

        For i = 0 To drX.Count - 1
            lFound = False
            ' Distinctness is checked against each existing item's indicealfa, a linear scan, so
            ' cost grows with the number of entries already added.
            For j = 0 To cbf.Items.Count - 1
                If cbf.Items(j).indicealfa = drX(i).Item("round") Then
                    lFound = True
                    Exit For
                End If
            Next
            If Not lFound Then
                cbf.Items.Add(New ELista(drX(i).Item("round"), VB.Trim(drX(i).Item("round")), drX(i).Item("round")))
            End If
            lFound = False
            For j = 0 To CbJ.Items.Count - 1
                If CbJ.Items(j).indicealfa = drX(i).Item("match_day") Then
                    lFound = True
                    Exit For
                End If
            Next
            If Not lFound Then
                CbJ.Items.Add(New ELista(drX(i).Item("match_day"), VB.Trim(drX(i).Item("match_day")), drX(i).Item("match_day")))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills a checked list with the loaded matches. An empty date skips the date filter, and "" or
    ''' "0" for Fas or Jor skips that filter, so sFecha "2015-08-22", Fas "0" and Jor "5" give
    ''' game_id &lt;&gt; '' AND fecha = '2015-08-22' AND match_day = 5.
    ''' </summary>
    Public Sub DSListarPartidos(ByVal LstP As CheckedListBox, ByVal sFecha As String, ByVal Fas As String, ByVal Jor As String)
        Dim DTEq As DataTable
        Dim sqlClause, szOrder As String
        Dim drX() As DataRow
        Dim i As Short
        Dim szD As String

        LstP.Items.Clear()
        sqlClause = "game_id <> ''"
        If sFecha <> "" Then
            sqlClause = sqlClause & " AND fecha = '" & sFecha & "'"
        End If
        If Not (Fas = "") And Not (Fas = "0") Then
            sqlClause = sqlClause & " AND round = " & Fas
        End If
        If Not (Jor = "") And Not (Jor = "0") Then
            sqlClause = sqlClause & " AND match_day = " & Jor
        End If
        ' Both sort keys are string columns, so game ids sort as text: "1000" comes before "999".
        szOrder = "fecha, game_id"
        DTEq = DsBaseDatos.Tables.Item("Calendario")
        drX = DTEq.Select(sqlClause, szOrder)
        For i = 0 To drX.Count - 1
            ' The string has the same #-separated form as in ListarPartidos, with the first field
            ' fixed at 1, so F27 downloads still find the team ids in items 1 and 2.
            szD = "1#" & VB.Trim(drX(i).Item("home_id")) & "#" & VB.Trim(drX(i).Item("away_id"))
            LstP.Items.Add(New ELista(drX(i).Item("game_name"), VB.Trim(drX(i).Item("game_id")), szD))
        Next
    End Sub

    ''' <summary>
    ''' Same filter, order and entries as DSListarPartidos, for a plain ListBox.
    ''' </summary>
    Public Sub DSListarPartidosListBox(ByVal LstP As ListBox, ByVal sFecha As String, ByVal Fas As String, ByVal Jor As String)
        Dim DTEq As DataTable
        Dim sqlClause, szOrder As String
        Dim drX() As DataRow
        Dim i As Short
        Dim szD As String

        LstP.Items.Clear()
        sqlClause = "game_id <> ''"
        If sFecha <> "" Then
            sqlClause = sqlClause & " AND fecha = '" & sFecha & "'"
        End If
        If Not (Fas = "") And Not (Fas = "0") Then
            sqlClause = sqlClause & " AND round = " & Fas
        End If
        If Not (Jor = "") And Not (Jor = "0") Then
            sqlClause = sqlClause & " AND match_day = " & Jor
        End If
        szOrder = "fecha, game_id"
        DTEq = DsBaseDatos.Tables.Item("Calendario")
        drX = DTEq.Select(sqlClause, szOrder)
        For i = 0 To drX.Count - 1
            szD = "1#" & VB.Trim(drX(i).Item("home_id")) & "#" & VB.Trim(drX(i).Item("away_id"))
            LstP.Items.Add(New ELista(drX(i).Item("game_name"), VB.Trim(drX(i).Item("game_id")), szD))
        Next
    End Sub

    ''' <summary>
    ''' Builds the path where BajarArchivoTipoCompeticion saves an F1 file; for 23 and 2015 it ends
    ''' in 00023\srml-23-2015-results.xml, so both must keep the same folder and name template.
    ''' </summary>
    Public Function GetPathArchicoF1(ByVal lidCElvitra As Integer, ByVal idSeason As Integer) As String
        Dim szFile As String
        Dim szFich As String
        Dim szPath As String

        GetPathArchicoF1 = ""
        szFich = String.Format("{0:00000}", lidCElvitra)
        szPath = DiscoBase & "\Drasara\elvitra\xml\" & szFich & "\"

        szFile = "srml-CCC-SSSS-results.xml"

        szFile = Replace(szFile, "-CCC", "-" & Trim(lidCElvitra))
        szFile = Replace(szFile, "-SSSS", "-" & Trim(idSeason))
        GetPathArchicoF1 = szPath & szFile

    End Function

    ''' <summary>
    ''' Lists every loaded team sorted by name, with the team id as value and "0" as the string.
    ''' </summary>
    Public Sub DSCargarEquipos(ByVal Lst As ListBox)
        Dim DTEq As DataTable
        Dim sqlClause, szOrder As String
        Dim drX() As DataRow
        Dim i As Short

        Lst.Items.Clear()
        sqlClause = "team_id <> ''"
        szOrder = "team_name"
        DTEq = DsBaseDatos.Tables.Item("Equipos")
        drX = DTEq.Select(sqlClause, szOrder)
        For i = 0 To drX.Count - 1

            Lst.Items.Add(New ELista(drX(i).Item("team_name"), VB.Trim(drX(i).Item("team_id")), "0"))
        Next


    End Sub


End Module
