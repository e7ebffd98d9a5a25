' Reads sports data from MySQL through the shared ODBC connection odbcMysql and loads it into list
' boxes, combo boxes, module-level match state and tables of the DsBaseDatos DataSet. Each routine
' follows the same pattern: it builds a SQL string, fills a DataTable with an OdbcDataAdapter,
' sends the query text and error to WriteLog and leaves early if the query fails, and otherwise
' maps the rows. RellenarDatosPartidoFromMySql is the central routine: it loads one match and
' calls GetNbCortoEquipo, RellenarArbitrosMySql, Get_CTVS and GetTipoCompe to complete the global
' state and build the match file names. CargarJugadoresDeJugadoresTemporadas reads strEquipos, so
' it depends on that state already being set. CheckIfComentarioNuevoEnMySql and
' IncluirComentariosDeMySqlAPelicula share UltimoIdMysql: the first compares it with the newest
' active comment id, and the second advances it while copying comments into the Peliculas table.
Imports System.Data.Odbc
Module Mdl_Func_MySql

    ''' <summary>
    ''' Clears Lst1, then lists the competitions of the sport that have idEstado 0 and a negative
    ''' opcCarrusel, sorted by name. Each item holds the trimmed name, idCompe and idTipoEquipo. If
    ''' the query fails the list stays empty and the error is only logged; a failure while adding
    ''' items shows a message box instead.
    ''' </summary>
    Public Sub CargarCompeticionesMySql(ByVal Lst1 As ListBox, ByVal idDeporte As Integer)
        Dim dt As New DataTable
        Dim da As OdbcDataAdapter
        Dim j As Integer
        Dim sqlTmp As String

        Lst1.Items.Clear()
        sqlTmp = "SELECT idCompe, nbCompe, idTipoCompe, idTipoEquipo FROM Competiciones"
        sqlTmp = sqlTmp & " WHERE idDeporte= " & Trim$(idDeporte)
        sqlTmp = sqlTmp & " AND idEstado = 0"
        sqlTmp = sqlTmp & " AND opcCarrusel < 0"
        sqlTmp = sqlTmp & " ORDER BY nbCompe"
        Try
            ' DbDataAdapter.Fill opens the connection itself when it is closed and closes it again
            ' afterwards, so this routine and the others never open odbcMysql explicitly.
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        da = Nothing
        Try
            For j = 0 To dt.Rows.Count - 1
                Lst1.Items.Add(New ELista(Trim$(dt.Rows(j)("nbCompe")), dt.Rows(j)("idCompe"), Trim$(dt.Rows(j)("idTipoEquipo"))))
            Next j
            dt = Nothing
        Catch ex As Exception
            MsgBox("Error tratando de listar competiciones: " & ex.ToString, vbCritical, Mensajes(14))
        End Try
    End Sub


    ''' <summary>
    ''' Works in two phases. First it refills cbFecha with the distinct match dates of the
    ''' competition. Then, only when szFecha is not empty, it lists the matches of that date in
    ''' Lst1. A query failure in the first phase exits the whole routine. An exception while
    ''' building the combo is shown but does not stop the second phase.
    ''' </summary>
    Public Sub CargarPartidosFechasMySql(ByVal Lst1 As ListBox, ByVal cbFecha As ComboBox, ByVal idCompe As Integer, ByVal szFecha As String)
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim j As Integer
        Dim sqlTmp As String
        Dim szM As String
        Dim szIDD As String

        Try
            sqlTmp = "SELECT DISTINCT Fecha FROM Calendario"
            sqlTmp = sqlTmp & " WHERE idCompe = " & Trim$(CStr(idCompe)) & " ORDER BY Fecha"
            cbFecha.Items.Clear()
            cbFecha.Text = ""
            dt = New DataTable
            Try
                da = New OdbcDataAdapter(sqlTmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            da = Nothing
            For j = 0 To dt.Rows.Count - 1
                ' Fecha is stored as eight digits, year-month-day. Characters 7 onwards (the day),
                ' 5 to 6 (the month) and 1 to 4 (the year) are rejoined with dashes, giving the
                ' day-month-year text that later comes back as szFecha.
                szM = Mid(Trim$(dt.Rows(j)("Fecha")), 7) & "-" & Mid(Trim$(dt.Rows(j)("Fecha")), 5, 2) & "-" & Mid$(Trim$(dt.Rows(j)("Fecha")), 1, 4)
                cbFecha.Items.Add(New ELista(szM, 0, ""))
            Next j
            dt = Nothing
        Catch ex As Exception
            MsgBox("Error tratando de listar los partidos de la competición seleccionada de la fecha " & szFecha & ", ERR: " & ex.ToString, vbCritical, Mensajes(14))
        End Try
        If szFecha <> "" Then
            ' Reverses the combo format. In a day-month-year string with dashes, Mid from 7 gives
            ' the year, Mid(4,2) the month and Mid(1,2) the day, which rebuilds the eight-digit
            ' key held in the Fecha column.
            szIDD = Mid$(szFecha, 7) & Mid$(szFecha, 4, 2) & Mid$(szFecha, 1, 2)
            ' Lst1 is cleared only on this path, so calling with an empty szFecha leaves the
            ' previous match list in place.
            Lst1.Items.Clear()
            sqlTmp = "SELECT idCal, nbLOc, nbVis, idEquipoLoc, nbLoc2, nbVis2 FROM Calendario"
            sqlTmp = sqlTmp & " WHERE idCompe = " & Trim$(CStr(idCompe))
            sqlTmp = sqlTmp & " AND Fecha  = ?"
            Try
                dt = New DataTable
                Try
                    da = New OdbcDataAdapter(sqlTmp, odbcMysql)
                    ' ODBC binds parameters by position to the "?" placeholders, so the "@Fecha"
                    ' name has no effect; only the order of Add calls matters.
                    da.SelectCommand.Parameters.AddWithValue("@Fecha", szIDD)
                    da.Fill(dt)
                    da.Dispose()
                Catch ex As Exception
                    WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                    Exit Sub
                End Try
                da = Nothing
                For j = 0 To dt.Rows.Count - 1
                    ' When idEquipoLoc is positive, each side shows its two name parts joined by
                    ' "#". Otherwise only "Loc - Vis" is shown. The item value is idCal, which
                    ' callers pass on to RellenarDatosPartidoFromMySql.
                    If dt.Rows(j)("idEquipoLoc") > 0 Then
                        szIDD = Trim$(dt.Rows(j)("nbLoc")) & "#" & Trim$(dt.Rows(j)("nbLoc2")) & " - " & Trim$(dt.Rows(j)("nbVis")) & "#" & Trim$(dt.Rows(j)("nbVis2"))
                    Else
                        szIDD = Trim$(dt.Rows(j)("nbLoc")) & " - " & Trim$(dt.Rows(j)("nbVis"))
                    End If
                    Lst1.Items.Add(New ELista(szIDD, dt.Rows(j)("idCal"), ""))
                Next j
                dt = Nothing
            Catch ex As Exception
                MsgBox("Error tratando de listar los partidos de la competición seleccionada de la fecha " & szFecha & ", ERR: " & ex.ToString, vbCritical, Mensajes(14))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads one match from Calendario, joined with its stadium and competition detail, into
    ''' module-level variables, and sets bEncontrado only when a row is found. The query,
    ''' NombrePartido and both directories use the idCompe argument. The referee load, the
    ''' POB/PC1/CRR/PO2/PC2 file names and GetTipoCompe use the module-level CodigoCompeticion
    ''' instead.
    ''' </summary>
    Public Sub RellenarDatosPartidoFromMySql(idCompe As Integer, idCal As Integer)
        Dim da As OdbcDataAdapter
        Dim dt As New DataTable
        Dim sqlTmp As String


        ' Reset first so that bEncontrado stays False on a query failure, on an empty result or on
        ' any exception raised before the end of the mapping.
        bEncontrado = False
        ' The joins are written in the WHERE clause. A match with no matching Estadios or
        ' CompeticionesUID_Detalle row returns nothing and counts as not found. If several detail
        ' rows match, only the first is read.
        sqlTmp = "SELECT CAL.*, EST.nbEstadio, UDT.Temporada,UDT.idCompeunico FROM Calendario CAL, Estadios EST, CompeticionesUID_Detalle UDT"
        sqlTmp = sqlTmp & " WHERE CAL.idCompe = " & Trim$(idCompe)
        sqlTmp = sqlTmp & " AND idCal = " & Trim$(idCal)
        sqlTmp = sqlTmp & " AND CAL.idEstadio = EST.idEstadio"
        sqlTmp = sqlTmp & " AND CAL.idCompe = UDT.idCompe"
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        da = Nothing
        Try
            If dt.Rows.Count > 0 Then
                gCodFase = dt.Rows(0)("CodFase")
                gJornada = dt.Rows(0)("Jornada")
                gGrupo = Trim(dt.Rows(0)("Grupo"))
                IDPartido = idCal
                strEquipos(0).lCodEq = dt.Rows(0)("idLoc")
                strEquipos(1).lCodEq = dt.Rows(0)("idVis")
                strEquipos(0).Nombre = Trim(dt.Rows(0)("nbLoc"))
                strEquipos(1).Nombre = Trim(dt.Rows(0)("nbVis"))
                ' NG and NGLP are zeroed for both teams so that counters from a previously loaded
                ' match do not carry over.
                strEquipos(0).NG = 0
                strEquipos(1).NG = 0
                strEquipos(0).NGLP = 0
                strEquipos(1).NGLP = 0
                strEquipos(0).CorN = GetNbCortoEquipo(strEquipos(0).lCodEq)
                strEquipos(1).CorN = GetNbCortoEquipo(strEquipos(1).lCodEq)

                ' RellenarArbitrosMySql first clears all six referee slots, so referees from an
                ' earlier match are removed even when this match has none.
                RellenarArbitrosMySql(CodigoCompeticion, idCal)
                NidEstadio = dt.Rows(0)("idEstadio")
                Estadio = Trim(dt.Rows(0)("nbEstadio"))
                FechaPartido = Trim(dt.Rows(0)("Fecha"))
                ' Turns the eight-digit Fecha into year/month/day with slashes.
                ' NombreArchivoCarrusel later replaces those slashes with underscores.
                FechaPartido = Mid(FechaPartido, 1, 4) & "/" & Mid(FechaPartido, 5, 2) & "/" & Mid(FechaPartido, 7)
                CTVS = Get_CTVS(dt.Rows(0)("idTv"))
                HoraPartido = Trim(dt.Rows(0)("Hora"))
                ' Fields are zero-padded to fixed widths. For example, competition 12, phase 1,
                ' round 3 and teams 45 and 678 give "POB_00012_01_03_00045_00678". Values wider
                ' than the pattern are not cut.
                NombrePartido = "POB_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq)
                FicheroPartido = NombrePartido & ".Xml"
                ' DirectorioADO holds the same relative path as DirectorioDePartidos, without the
                ' DiscoBase prefix.
                DirectorioDePartidos = DiscoBase & "\drasara\partidos\" & String.Format("{0:00000}", idCompe) & "\"
                DirectorioADO = "\drasara\partidos\" & String.Format("{0:00000}", idCompe) & "\"
                ' Same layout as NombrePartido, but numbered with CodigoCompeticion. The prefixes
                ' POB, PC1, CRR, PO2 and PC2 keep the files of one match apart inside the same
                ' directory.
                NombreArchivoXml = "POB_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".Xml"
                ArchivoXml = DirectorioDePartidos & NombreArchivoXml
                NombreArchivoXmlComentarios = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".Xml"
                ArchivoXmlComentarios = DirectorioDePartidos & NombreArchivoXmlComentarios
                ArchivoCarrusel = DirectorioDePartidos & "CRR_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".crr"
                ' Only the bare name is kept for PO2, while the PC2 name on the next lines is also
                ' combined with the directory into a full path.
                NombreArchivoXmlElvitra = "PO2_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".Xml"
                NombreArchivoXmlComentariosElvitra = "PC2_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".Xml"
                ArchivoXmlComentariosElvitra = DirectorioDePartidos & NombreArchivoXmlComentariosElvitra
                ' Today's local date as eight digits, year-month-day, padded with zeros.
                FechaDia = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                ' Has no extension. The match date (with underscores) and today's date sit between
                ' the competition and phase fields, for example "CRR_00012_<match
                ' date>_<today>_01_03_00045_00678".
                NombreArchivoCarrusel = "CRR_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & Replace(FechaPartido, "/", "_") & "_" & FechaDia & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq)
                ' Replace swaps the "POB" prefix for "Xml"; the rest of the name is digits and
                ' underscores, so nothing else changes. The result is "Xml_00012_..." plus ".Xml"
                ' inside DirectorioDePartidos.
                NombreBasePartido = DirectorioDePartidos & Replace(NombrePartido, "POB", "Xml") & ".Xml"
                IDUNICO = dt.Rows(0)("idCompeUnico")
                TEMP = dt.Rows(0)("Temporada")
                CON8 = dt.Rows(0)("PuestoFinal")
                TipoCompeticion = GetTipoCompe(CodigoCompeticion)
                bEncontrado = True
            End If
            dt = Nothing
        Catch ex As Exception
            MsgBox("Error accediendo a los datos de partido en calendario: " & ex.ToString, vbCritical, Mensajes(14))
        End Try
    End Sub
    ''' <summary>
    ''' Returns "0" when idTV is 0, when the query fails or when no Televisiones row of class 1 and
    ''' category 1 matches. Otherwise it returns idsTelevisiones without its first and last
    ''' character; a five-character value, for instance, yields characters 2 to 4.
    ''' </summary>
    Function Get_CTVS(idTV As Integer) As String
        Dim sqlTmp As String
        Dim Aux As String = ""
        Dim Resp As String = "0"
        Dim da As OdbcDataAdapter
        Dim dt As DataTable


        ' Every exit jumps to FinGet_CTVS, so the function has a single Return of Resp.
        If idTV = 0 Then
            Resp = "0"
            GoTo FinGet_CTVS
        End If

        sqlTmp = "SELECT * FROM Televisiones"
        sqlTmp = sqlTmp & " WHERE idClase     = 1"
        sqlTmp = sqlTmp & "   AND idCategoria = 1"
        sqlTmp = sqlTmp & "   AND idTv        = " & idTV.ToString
        dt = New DataTable()
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            GoTo FinGet_CTVS
        End Try
        da = Nothing

        If dt.Rows.Count > 0 Then
            Aux = Mid(Trim(dt.Rows(0)("idsTelevisiones")), 2, Len(dt.Rows(0)("idsTelevisiones")) - 2)
        Else
            Aux = "0"
        End If
        dt = Nothing
        Resp = Aux
FinGet_CTVS:
        Return Resp
    End Function
    ''' <summary>
    ''' Returns the trimmed abrEquipo of the team, or an empty string when the team is missing, the
    ''' query fails or any other exception occurs.
    ''' </summary>
    Public Function GetNbCortoEquipo(ByVal idEquipo As Integer) As String
        Dim sqlTmp As String
        Dim Aux As String = ""
        Dim dt As DataTable
        Dim da As OdbcDataAdapter

        GetNbCortoEquipo = ""
        Try
            sqlTmp = "SELECT abrEquipo FROM Equipos "
            sqlTmp = sqlTmp & " WHERE idEquipo =  " & Trim(idEquipo)
            dt = New DataTable
            Try
                da = New OdbcDataAdapter(sqlTmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                GetNbCortoEquipo = ""
                Exit Function
            End Try
            da = Nothing
            If dt.Rows.Count > 0 Then
                GetNbCortoEquipo = Trim(dt.Rows(0)("abrEquipo"))
            Else
                Aux = "0"
            End If
            dt = Nothing

        Catch ex As Exception
            GetNbCortoEquipo = ""
        End Try
    End Function
    ''' <summary>
    ''' Returns idTipoCompe of the competition, or 0. When the query fails, Exit Function returns
    ''' the default Integer value, which is also 0.
    ''' </summary>
    Public Function GetTipoCompe(ByVal idCompe As Integer) As Integer
        Dim sqlTmp As String
        Dim Aux As Integer = 0
        Dim dt As DataTable
        Dim da As OdbcDataAdapter


        sqlTmp = "SELECT idTipoCompe FROM Competiciones "
        sqlTmp = sqlTmp & " WHERE idCompe =  " & Trim(idCompe)
        dt = New DataTable
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        da = Nothing
        If dt.Rows.Count > 0 Then
            Aux = dt.Rows(0)("idTipoCompe")
        End If
        dt = Nothing
        Return (Aux)
    End Function
    ''' <summary>
    ''' Clears strArbitros slots 0 through 5, then fills them from CalendarioArbitros using idOrden
    ''' as a 1-based position. An idOrden outside 1 to 6 raises an index exception that is not
    ''' caught here. From RellenarDatosPartidoFromMySql, such an exception ends in that routine's
    ''' message box.
    ''' </summary>
    Public Sub RellenarArbitrosMySql(ByVal idCompe As Integer, ByVal idCal As Integer)
        Dim da As OdbcDataAdapter
        Dim dt As DataTable
        Dim sqlTmp As String
        Dim j As Integer
        Dim i As Short = 0


        ' The loop runs for i = 0 to 5 and exits once i reaches 6, so exactly six slots are reset.
        Do
            strArbitros(i).lNid = 0
            strArbitros(i).sNombre = ""
            i = i + 1
            If i > 5 Then
                Exit Do
            End If
        Loop
        sqlTmp = "SELECT CAR.*, ARB.nbArbitro FROM CalendarioArbitros CAR, Arbitros ARB "
        sqlTmp = sqlTmp & " WHERE idCompe =  " & Trim(idCompe)
        sqlTmp = sqlTmp & " AND idCal =   " & Trim(idCal)
        sqlTmp = sqlTmp & " AND ARB.idArbitro = CAR.idArbitro"
        dt = New DataTable
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        da = Nothing
        For j = 0 To dt.Rows.Count - 1
            ' idOrden 1 fills slot 0, idOrden 2 fills slot 1, and so on. Two rows with the same
            ' idOrden overwrite each other, and the later row wins.
            strArbitros(dt.Rows(j)("idOrden") - 1).lNid = dt.Rows(j)("idArbitro")
            strArbitros(dt.Rows(j)("idOrden") - 1).sNombre = dt.Rows(j)("nbArbitro")
        Next j
        dt = Nothing

    End Sub
    ''' <summary>
    ''' Returns the coach id and passes the trimmed coach name back through sName. Both stay at 0
    ''' and an empty string when the team has no coach row or the query fails.
    ''' </summary>
    Public Function GetEntrenadorMySql(idEquipo As Integer, ByRef sName As String) As Integer
        Dim sqlTmp As String
        Dim da As OdbcDataAdapter
        Dim dt As DataTable


        sName = ""
        GetEntrenadorMySql = 0
        sqlTmp = "SELECT EQU.idEntrenador, ENT.nbEntrenador  FROM Equipos EQU, Entrenadores ENT"
        sqlTmp = sqlTmp & " WHERE idEquipo =  " & Trim(idEquipo)
        sqlTmp = sqlTmp & " AND EQU.idEntrenador =  ENT.idEntrenador"
        dt = New DataTable
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        da = Nothing
        If dt.Rows.Count > 0 Then
            sName = Trim$(dt.Rows(0)("nbEntrenador"))
            GetEntrenadorMySql = dt.Rows(0)("idEntrenador")
        End If
        dt = Nothing
    End Function

    ''' <summary>
    ''' Reads one Estadios column chosen by the caller. A column name cannot be sent as a parameter,
    ''' so sAttr is checked before it is concatenated into the SQL. The result is "0" for a rejected
    ''' name, a failed query or a missing stadium.
    ''' </summary>
    Public Function GetAttrEstadioMySql(idEstadio As Integer, sAttr As String) As String
        Dim sqlTmp As String
        Dim da As OdbcDataAdapter
        Dim dt As DataTable

        GetAttrEstadioMySql = "0"
        ' Accepts only a letter or underscore followed by letters, digits or underscores. "Aforo"
        ' passes; "nb Estadio" or "a;b" are logged and rejected.
        If sAttr Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(sAttr, "^[A-Za-z_][A-Za-z0-9_]*$") Then
            WriteLog(", GetAttrEstadioMySql: nombre de columna no válido")
            Exit Function
        End If
        sqlTmp = "SELECT " + sAttr + " FROM Estadios WHERE idEstadio = " & Trim(idEstadio)
        dt = New DataTable
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        da = Nothing
        If dt.Rows.Count > 0 Then
            GetAttrEstadioMySql = Trim(dt.Rows(0)(sAttr))
        End If
        dt = Nothing
    End Function
    ''' <summary>
    ''' Looks up the trimmed country code in Paises using a positional "?" parameter and returns the
    ''' trimmed PaisINT. It returns an empty string when there is no match or an error occurs.
    ''' </summary>
    Public Function GetCodigoCOIPais(codGarbetoPais As String) As String
        Dim sqlTmp As String
        Dim da As OdbcDataAdapter
        Dim dt As DataTable


        GetCodigoCOIPais = ""
        sqlTmp = "SELECT PaisINT FROM Paises WHERE Pais = ?"
        dt = New DataTable
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@Pais", Trim(codGarbetoPais))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        da = Nothing
        Try
            If dt.Rows.Count > 0 Then GetCodigoCOIPais = Trim(dt.Rows(0)("PaisINT"))
            dt = Nothing
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns the trimmed Pais of the team, or an empty string. The inner Try discards any error
    ''' raised while reading the row.
    ''' </summary>
    Public Function GetPaisEquipoMysql(idEquipo As Integer) As String
        Dim sqlTmp As String
        Dim da As OdbcDataAdapter
        Dim dt As DataTable


        GetPaisEquipoMysql = ""
        sqlTmp = "SELECT Pais FROM Equipos"
        sqlTmp = sqlTmp & " WHERE idEquipo =  " & Trim(idEquipo)
        dt = New DataTable
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        da = Nothing
        Try
            If dt.Rows.Count > 0 Then GetPaisEquipoMysql = Trim(dt.Rows(0)("Pais"))
            dt = Nothing
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Adds to the Alineacion table of DsBaseDatos the players registered for this team in
    ''' CodigoCompeticion, ordered by shirt number. Players whose id is already in the table are
    ''' skipped. strEquipos must already hold the current match: a team equal to the home code gets
    ''' CodLV 1, and every other id is treated as the visitor with CodLV 2.
    ''' </summary>
    Public Sub CargarJugadoresDeJugadoresTemporadas(idEquipo As Integer)
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim j As Integer
        Dim DttAlineacion As DataTable
        Dim mRows() As DataRow
        Dim sqlTmp As String
        Dim NRow As DataRow


        sqlTmp = "SELECT JT.idJugador, JUG.idDemarcacion, JT.idPuesto, JT.Dorsal, JUG.nbJugador  FROM JugadoresTemporadas JT, Jugadores JUG"
        sqlTmp = sqlTmp & " WHERE idCompe = " & Trim$(CodigoCompeticion)
        sqlTmp = sqlTmp & " AND JT.idEquipo = " & Trim$(idEquipo)
        sqlTmp = sqlTmp & " AND JT.idJugador = JUG.idJugador"
        sqlTmp = sqlTmp & " ORDER BY Dorsal"
        dt = New DataTable
        Try
            da = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub

        End Try
        da = Nothing
        Try
            DttAlineacion = DsBaseDatos.Tables("Alineacion")
            For j = 0 To dt.Rows.Count - 1
                sqlTmp = "NidJugador = " & Trim(dt.Rows(j)("idJugador"))
                ' Looks for an existing row with this player id, which makes the routine
                ' repeatable without creating duplicates.
                mRows = DttAlineacion.Select(sqlTmp)
                If mRows.Count = 0 Then
                    NRow = DttAlineacion.NewRow
                    ' InicializarRowDS fills the new row first; the assignments that follow then
                    ' set the player-specific columns.
                    InicializarRowDS(NRow)
                    NRow("Jugador") = Trim$(dt.Rows(j)("nbJugador"))
                    NRow("NIDJugador") = dt.Rows(j)("idJugador")
                    NRow("Dorsal") = dt.Rows(j)("Dorsal")
                    NRow("CodDemarcacion") = dt.Rows(j)("idDemarcacion")
                    NRow("CodigoEquipo") = idEquipo
                    If idEquipo = strEquipos(0).lCodEq Then
                        NRow("CodLV") = 1
                        NRow("NombreEquipo") = strEquipos(0).Nombre
                    Else
                        NRow("CodLV") = 2
                        NRow("NombreEquipo") = strEquipos(1).Nombre
                    End If
                    ' Every player added here gets CodPuesto 10, whatever idPuesto the query
                    ' returned.
                    NRow("CodPuesto") = 10
                    DttAlineacion.Rows.Add(NRow)
                End If
            Next j
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the highest active comment id for CodigoCompeticion and
    ''' IDPartidoCalendario is greater than UltimoIdMysql. For example, a maximum of 57 against 55
    ''' gives True, and 55 against 55 gives False. When there are no comments, MAX returns NULL and
    ''' the result is False.
    ''' </summary>
    Public Function CheckIfComentarioNuevoEnMySql() As Boolean
        Dim sqlTmp As String
        Dim da As OdbcDataAdapter
        Dim dt As DataTable


        Try
            ' Set before anything else so that a failed query, which exits here, or an exception
            ' in the inner Try both return True.
            CheckIfComentarioNuevoEnMySql = True
            sqlTmp = "SELECT MAX(idCom) FROM Comentarios"
            sqlTmp = sqlTmp & " WHERE idCompe = " & Trim$(CodigoCompeticion)
            sqlTmp = sqlTmp & " AND idPruebaUnico = " & Trim$(IDPartidoCalendario)
            sqlTmp = sqlTmp & " AND idEstado = 0"
            dt = New DataTable
            Try
                da = New OdbcDataAdapter(sqlTmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Function
            End Try
            da = Nothing
            Try
                If dt.Rows.Count > 0 Then
                    If Not IsDBNull(dt.Rows(0).Item(0)) Then
                        If dt.Rows(0).Item(0) > UltimoIdMysql Then
                            CheckIfComentarioNuevoEnMySql = True
                        Else
                            CheckIfComentarioNuevoEnMySql = False
                        End If
                    Else
                        CheckIfComentarioNuevoEnMySql = False
                    End If
                Else
                    CheckIfComentarioNuevoEnMySql = False
                End If
                dt = Nothing
            Catch ex As Exception
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString, vbCritical, Mensajes(14))
            ' Any other failure also returns True and sets bMySqlConnection to False.
            CheckIfComentarioNuevoEnMySql = True
            bMySqlConnection = False
        End Try
    End Function

    ''' <summary>
    ''' Copies new active comments of the current match from MySQL into the Peliculas table, marks
    ''' rows as deleted when their comment is no longer active, and calls EnviarPartido only when
    ''' something changed. The JA2 column links each table row to its comment id.
    ''' </summary>
    Public Sub IncluirComentariosDeMySqlAPelicula()
        Dim sqlTmp As String
        Dim da As OdbcDataAdapter
        Dim dt As DataTable
        Dim j As Integer
        Dim mRows() As DataRow
        Dim NRow As DataRow
        Dim DttPeliculas As DataTable
        Dim bModif As Boolean
        Dim szOrder As String
        Dim nBefore As String
        Dim HistoP() As String
        Dim sAux As String
        Dim LasOportunidad As Integer
        Dim nPunto As String
        Dim Cont As Long

        Try
            DttPeliculas = DsBaseDatos.Tables("Peliculas")
            bModif = False
            nBefore = "0"
            ' The starting point is the highest JA2 among non-deleted rows with event 10. Rows
            ' stored with another event code do not raise this threshold, so their comments are
            ' fetched again and then dropped by the JA2 check below.
            sqlTmp = "Borrado  = 0 AND IDEvento = 10"
            szOrder = "JA2 DESC"
            mRows = DttPeliculas.Select(sqlTmp, szOrder)
            If mRows.Count > 0 Then
                If Not IsDBNull(mRows(0)("JA2")) Then
                    If IsNumeric(mRows(0)("JA2")) Then
                        nBefore = Trim(mRows(0)("JA2"))
                    Else
                        nBefore = "0"
                    End If
                End If
            End If

            sqlTmp = "ID > 0"
            szOrder = "ID DESC"

            ' Finds the highest ID so that new rows continue the numbering from ID + 1. With no
            ' rows, numbering starts at 1.
            mRows = DttPeliculas.Select(sqlTmp, szOrder)
            If mRows.Count > 0 Then
                If Not IsDBNull(mRows(0)("ID")) Then Cont = mRows(0)("ID")
            Else
                Cont = 0
            End If

            sqlTmp = "SELECT * FROM Comentarios"
            sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(CodigoCompeticion)
            sqlTmp = sqlTmp & " AND idCom  > " & Trim(nBefore)
            sqlTmp = sqlTmp & " AND idPruebaUnico = " & Trim(IDPartidoCalendario)
            sqlTmp = sqlTmp & " AND idEstado = 0"
            sqlTmp = sqlTmp & " ORDER BY idCom"
            dt = New DataTable
            Try
                da = New OdbcDataAdapter(sqlTmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            da = Nothing
            For j = 0 To dt.Rows.Count - 1
                ' Skips comments already present in the table, whatever their deleted flag or
                ' event code.
                sqlTmp = "JA2 = '" & Trim(dt.Rows(j)("idCom")) & "'"
                mRows = DttPeliculas.Select(sqlTmp, szOrder)
                If mRows.Count = 0 Then
                    sAux = Trim(dt.Rows(j)("nbCom"))
                    ' nbCom is expected as a header and the comment text separated by "###". The
                    ' header may start with an event code followed by "@#@". Without the
                    ' separator, HistoP(1) does not exist, and the exception ends the whole
                    ' routine in the outer handler.
                    HistoP = Split(sAux, "###")
                    LasOportunidad = InStr(HistoP(0), "@#@")
                    If LasOportunidad <> 0 Then
                        ' InStr is 1-based, so the code is everything before the marker and the
                        ' header resumes 3 characters after it. For example, "5@#@145x30" gives
                        ' event "5" and header "145x30". Without a marker the event is 10.
                        nPunto = Mid$(HistoP(0), 1, LasOportunidad - 1)
                        HistoP(0) = Mid$(HistoP(0), LasOportunidad + 3)
                    Else
                        nPunto = CStr(10)
                    End If
                    Cont = Cont + 1
                    NRow = DttPeliculas.NewRow
                    NRow("ID") = Cont
                    ' Header positions: character 1 is the half, characters 2 to 3 the minute and
                    ' characters 5 to 6 the second; character 4 is skipped. So "145x30" gives half
                    ' 1, minute 45, second 30. A non-numeric field makes CShort throw.
                    sAux = Mid$(HistoP(0), 1, 1)
                    NRow("Parte") = CShort(sAux)
                    sAux = Mid$(HistoP(0), 2, 2)
                    NRow("Minuto") = CShort(sAux)
                    sAux = Mid$(HistoP(0), 5, 2)
                    NRow("Segundo") = CShort(sAux)
                    ' PL and PV store the current points from sEquipos, which is separate from the
                    ' strEquipos array filled by RellenarDatosPartidoFromMySql.
                    NRow("PL") = sEquipos(0).NPuntos
                    NRow("PV") = sEquipos(1).NPuntos
                    NRow("IDEvento") = nPunto
                    NRow("C1") = 0
                    NRow("C2") = 0
                    NRow("C3") = 0
                    NRow("C4") = 0
                    NRow("C5") = 0
                    NRow("CX") = -1
                    NRow("CY") = -1
                    NRow("Jg") = ""
                    ' JA1 keeps the language id, and JA2 keeps the comment id as text; JA2 is the
                    ' key used both for duplicate checks and for deletion marks.
                    NRow("JA1") = Trim(dt.Rows(j)("idIdioma"))
                    NRow("JA2") = Trim(dt.Rows(j)("idCom"))

                    NRow("NIDJg") = 0
                    NRow("NIDJA1") = 0
                    NRow("NIDJA2") = 0
                    NRow("CodEq") = 0
                    NRow("CodEqA1") = 0
                    NRow("CodEqA2") = 0
                    NRow("Eq") = ""
                    NRow("EqA1") = ""
                    NRow("EqA2") = ""
                    NRow("Comentario") = HistoP(1)
                    NRow("Borrado") = 0
                    ' The UTC time is stored in ISO form. The "zz" format gives the local offset
                    ' in signed two-digit hours, such as "+02".
                    NRow("UTC") = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
                    NRow("UTCOffset") = DateTime.Now.ToString("zz")
                    ' Comments arrive in ascending idCom order, so after the loop this holds the
                    ' highest id imported, which CheckIfComentarioNuevoEnMySql compares against.
                    UltimoIdMysql = dt.Rows(j)("idCom")
                    DttPeliculas.Rows.Add(NRow)
                    bModif = True
                End If
            Next j
            dt = Nothing
            ' Second pass: comments whose idEstado is no longer 0 have their rows flagged Borrado
            ' = 1.
            sqlTmp = "SELECT idCom FROM Comentarios"
            sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(CodigoCompeticion)
            sqlTmp = sqlTmp & " AND idPruebaUnico = " & Trim(IDPartidoCalendario)
            sqlTmp = sqlTmp & " AND idEstado <> 0"

            dt = New DataTable
            Try
                da = New OdbcDataAdapter(sqlTmp, odbcMysql)
                da.Fill(dt)

                da.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            da = Nothing
            For j = 0 To dt.Rows.Count - 1
                sqlTmp = "JA2 = '" & Trim(dt.Rows(j)("idCom")) & "'"
                mRows = DttPeliculas.Select(sqlTmp)
                If mRows.Count > 0 Then
                    ' bModif is set only when the flag actually changes, so repeated polls do not
                    ' trigger EnviarPartido again for rows already flagged.
                    If mRows(0)("Borrado") <> 1 Then bModif = True
                    mRows(0)("Borrado") = 1
                End If
            Next
            dt = Nothing
            If bModif = True Then
                ' Runs at most once per call, after both passes, and only when a row was added or
                ' newly flagged.
                EnviarPartido()
            End If

        Catch ex As Exception
            ' Any exception is only logged. Rows added or flagged before it stay in Peliculas, and
            ' EnviarPartido is not called for them on this pass.
            WriteLog("Error,  IncluirComentariosDeMySqlAPelicula: " & ex.ToString)
        End Try

    End Sub

End Module
