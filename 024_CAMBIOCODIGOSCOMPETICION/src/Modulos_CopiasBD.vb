' Backs up, deletes and restores the Calendario and Clasificacion rows of a competition, singly or
' for every competition of a sport whose idEstado is 7, through the shared ODBC connection
' odbcMySQL. A backup runs a SELECT and writes each row as one MySQL INSERT line in a UTF-8 .sql
' file under the server drive's Drasara\CopiasBD folder. A restore reads such a file back and runs
' every line that is not a comment. The bulk routines chain the steps per competition: save the
' calendar, delete classifications except the last phase and round, then delete the calendar. Most
' errors go to WriteLog or a message box rather than to the caller.
Imports System.IO
Imports System.Text
Imports System.Data.Odbc

Module Modulos_CopiasBD
    Public Const DIRECTORIO_ALMACEN_ARCHIVOS As String = "\Drasara\Flash\"

    ''' <summary>
    ''' Module-level reader and writer: each is opened and closed within one call, by
    ''' RecuperarArchivoMysql and SalvarSelectEnArchivoParaRecuperarDespues respectively.
    ''' </summary>
    Public streamReader As StreamReader
    Public streamWriter As StreamWriter
    Public streamWriterLog As StreamWriter

    ''' <summary>
    ''' Saves all Calendario rows of idCompe to a .sql script and returns True only when the export
    ''' helper reports no error; on failure its message is shown to the user.
    ''' </summary>
    Public Function CopiarCalendario(ByVal idDeporte As Short, ByVal idCompe As Integer, ByVal sTemporada As String) As Boolean
        Dim sSql As String
        Dim szFecha As String
        Dim szServidor As String

        CopiarCalendario = False
        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)


        ' Each folder level is created on demand, so the path exists before the writer opens the
        ' file.
        szServidor = Variables_Globales.Unidad_Servidor & "\Drasara\CopiasBD"
        If Not My.Computer.FileSystem.DirectoryExists(szServidor) Then
            My.Computer.FileSystem.CreateDirectory(szServidor)
        End If
        szServidor = szServidor & "\" & String.Format("{0:000}", idDeporte)
        If Not My.Computer.FileSystem.DirectoryExists(Variables_Globales.Unidad_Servidor & "\Drasara\CopiasBD\" & String.Format("{0:000}", idDeporte)) Then
            My.Computer.FileSystem.CreateDirectory(szServidor)
        End If
        ' For example idDeporte 3 and idCompe 125 give
        ' "...\CopiasBD\003\Copia_Calendario_00125_Tem-" plus the season text; an existing file of
        ' that name is overwritten, and the "Copia_Calendario_" prefix is what
        ' RecuperarArchivoMysql looks for on restore.
        szServidor = szServidor & "\Copia_Calendario_" & String.Format("{0:00000}", idCompe) & "_Tem-" & sTemporada & ".sql"
        sSql = "SELECT * FROM Calendario "
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        Dim sRetorno As String
        sRetorno = SalvarSelectEnArchivoParaRecuperarDespues("Calendario", sSql, szServidor)

        ' An empty string means success, including the case of no rows, where the file holds only
        ' its two header comment lines.
        If sRetorno = "" Then
            CopiarCalendario = True
        Else
            CopiarCalendario = False
            MsgBox(sRetorno)
        End If
    End Function
    ''' <summary>
    ''' Deletes every Calendario row of idCompe; a failing ExecuteNonQuery is logged and returns
    ''' False, while a failure building the command is shown in a message box.
    ''' </summary>
    Public Function BorrarCalendario(ByVal idCompe As Integer) As Boolean

        Dim sSql As String

        BorrarCalendario = False

        sSql = "DELETE FROM Calendario "
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)

        Try
            Dim odbcCommand As OdbcCommand = New OdbcCommand(sSql, odbcMySQL)
            Try
                odbcCommand.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(" , " & ex.ToString)
                Return False
            End Try
            BorrarCalendario = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            BorrarCalendario = False
        End Try
    End Function
    ''' <summary>
    ''' Same as CopiarCalendario but for the Clasificacion table; the file prefix
    ''' "Copia_Clasificacion_" is the one RecuperarArchivoMysql recognises.
    ''' </summary>
    Public Function CopiarClasificaciones(ByVal idDeporte As Short, ByVal idCompe As Integer, ByVal sTemporada As String) As Boolean

        Dim sSql As String
        Dim szFecha As String
        Dim szServidor As String

        CopiarClasificaciones = False
        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)


        szServidor = Variables_Globales.Unidad_Servidor & "\Drasara\CopiasBD"
        If Not My.Computer.FileSystem.DirectoryExists(szServidor) Then
            My.Computer.FileSystem.CreateDirectory(szServidor)
        End If
        szServidor = szServidor & "\" & String.Format("{0:000}", idDeporte)
        If Not My.Computer.FileSystem.DirectoryExists(Variables_Globales.Unidad_Servidor & "\Drasara\CopiasBD\" & String.Format("{0:000}", idDeporte)) Then
            My.Computer.FileSystem.CreateDirectory(szServidor)
        End If
        szServidor = szServidor & "\Copia_Clasificacion_" & String.Format("{0:00000}", idCompe) & "_Tem-" & sTemporada & ".sql"

        sSql = "SELECT * FROM Clasificacion "
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)


        Try
            Dim sRetorno As String = SalvarSelectEnArchivoParaRecuperarDespues("Clasificacion", sSql, szServidor)
            ' Exit Function leaves the result at the False set above.
            If sRetorno <> "" Then
                MsgBox(sRetorno)
                Exit Function
            End If
            CopiarClasificaciones = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            CopiarClasificaciones = False
        End Try
    End Function
    ''' <summary>
    ''' Deletes the classifications of idCompe and then all its ClasificacionFin rows; returns True
    ''' only after both deletes run. When bDejarUltima is set it first reads Calendario, so it must
    ''' run before that competition's calendar is deleted.
    ''' </summary>
    Public Function BorrarClasificaciones(ByVal idCompe As Integer, bDejarUltima As Boolean) As Boolean

        Dim szSql As String
        Dim miTabla As DataTable
        Dim odbcCmd As OdbcCommand

        Dim fase As Short = -1
        Dim jornada As Short = -1

        If bDejarUltima Then

            ' The lowest phase and highest round in the calendar are taken as the ones to keep;
            ' with no calendar rows both stay at -1, so the extra conditions below exclude
            ' nothing.
            szSql = "SELECT MIN(CodFase) as codFase, MAX(Jornada) as Jornada FROM Calendario WHERE idCompe = " & Trim(idCompe)

            miTabla = New DataTable()
            Try
                Dim odbcDataAdapter As OdbcDataAdapter = New OdbcDataAdapter(szSql, odbcMySQL)
                odbcDataAdapter.Fill(miTabla)
                odbcDataAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & szSql & ". Err: " & ex.ToString)
                ' Jumping to the end returns without deleting, with the result still at its
                ' default of False.
                GoTo FIN_BorrarClasificaciones
            End Try


            If miTabla.Rows.Count > 0 Then
                If Not IsDBNull(miTabla.Rows(0).Item("codFase")) Then
                    fase = CShort(miTabla.Rows(0).Item("codFase"))
                End If
                If Not IsDBNull(miTabla.Rows(0).Item("Jornada")) Then
                    jornada = CShort(miTabla.Rows(0).Item("Jornada"))
                End If
            End If
            miTabla = Nothing
        End If

        BorrarClasificaciones = False
        szSql = "DELETE FROM Clasificacion "
        szSql = szSql & " WHERE idCompe = " & Trim(idCompe)
        If bDejarUltima Then
            ' Both conditions must hold for a row to go: with phase 1 and round 30, a row of phase
            ' 1 round 12 and one of phase 2 round 30 are kept, and only a row such as phase 2
            ' round 12 is deleted.
            szSql = szSql & " AND CodFase <> " & Trim(fase)
            szSql = szSql & " AND Jornada <> " & Trim(jornada)
        End If


        Try
            odbcCmd = New OdbcCommand(szSql, odbcMySQL)
            Try
                ' A failure here returns False before ClasificacionFin is touched; a failure in
                ' the outer block only clears the result and still goes on to the second delete.
                odbcCmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(ex.ToString & "")
                Return False
            End Try
            odbcCmd = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
            BorrarClasificaciones = False
        End Try


        szSql = "DELETE FROM ClasificacionFin "
        szSql = szSql & " WHERE idCompe = " & Trim(idCompe)

        Try
            odbcCmd = New OdbcCommand(szSql, odbcMySQL)
            Try
                odbcCmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(ex.ToString & "")
                Return False
            End Try
            BorrarClasificaciones = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            BorrarClasificaciones = False
        End Try
FIN_BorrarClasificaciones:
    End Function
    ''' <summary>
    ''' Restores a backup script into the table named by its file name, running each non-comment
    ''' line as one SQL statement and reporting how many succeeded.
    ''' </summary>
    Public Sub RecuperarArchivoMysql(ByVal szFich As String)

        Dim sLinea As String
        Dim szTabla As String = ""
        Dim iNumRegsLeidos As Integer = 0
        Dim iNumRegsNoRecup As Integer = 0
        Dim szErrores As String = ""

        If InStr(szFich, "Copia_Clasificacion_") Then
            szTabla = "Clasificacion"
        End If

        ' A name holding both prefixes ends up as Calendario, because this test runs last; the
        ' table name is only used to reject unrecognised files.
        If InStr(szFich, "Copia_Calendario_") Then
            szTabla = "Calendario"
        End If

        If szTabla = "" Then
            MsgBox("El fichero elegido no tiene el nombre adecuado, no se puede saber si es calendario o clasificación.", MsgBoxStyle.Critical, "ATENCIÓN")
            Exit Sub
        End If

        ' Byte-order-mark detection is on, matching the UTF-8 writer that produced the file.
        streamReader = New System.IO.StreamReader(szFich, True)
        While streamReader.EndOfStream = False
            iNumRegsLeidos = iNumRegsLeidos + 1
            sLinea = streamReader.ReadLine()
            If (InStr(sLinea, "/*")) = 0 Then
                Try
                    Dim odbcCommand As OdbcCommand = New OdbcCommand(sLinea, odbcMySQL)
                    Try
                        ' The inner handler logs and shows the error, then rethrows so the outer
                        ' handler counts the line as not recovered and the loop continues with the
                        ' next line.
                        odbcCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        WriteLog(" " & ex.ToString)
                        MsgBox(ex.ToString)
                        Throw
                    End Try
                    odbcCommand = Nothing
                Catch ex As Exception
                    iNumRegsNoRecup = iNumRegsNoRecup + 1
                    szErrores = szErrores & ". " & ex.ToString & vbNewLine
                End Try
            End If
        End While
        streamReader.Close()

        ' The read count includes skipped comment lines: a file of two header lines and ten
        ' inserts with one failure reports 11 recovered of 12.
        If iNumRegsNoRecup Then
            MsgBox("Proceso finalizado. Recuperados " & Trim(iNumRegsLeidos - iNumRegsNoRecup) & " de " & Trim(iNumRegsLeidos) & " registros. Errores: " & vbNewLine & szErrores, MsgBoxStyle.Information, "Atención")
        Else
            MsgBox("Proceso finalizado. Recuperados " & Trim(iNumRegsLeidos) & " registros.", MsgBoxStyle.Information, "Atención")
        End If
    End Sub

    ''' <summary>
    ''' For each unique competition of the sport, deletes the classifications of its competitions in
    ''' idEstado 7 within a division range, keeping the last phase and round; any failing query ends
    ''' the whole run, leaving earlier deletions in place.
    ''' </summary>
    Public Sub BorrarGrupoDeClfs(ByVal idDeporte As Integer)

        Dim sqlTemp As String
        Dim dTablaCompeticiones As DataTable
        Dim idCompeUnico As Integer
        Dim idComp As Integer
        Dim dTablaCompeticionesFiltro As DataTable


        sqlTemp = "SELECT idCompeUnico FROM CompeticionesUID WHERE idDeporte = " & Trim(idDeporte)
        dTablaCompeticiones = New DataTable()
        Try
            Dim odbcDataAdapter As OdbcDataAdapter = New OdbcDataAdapter(sqlTemp, odbcMySQL)
            odbcDataAdapter.Fill(dTablaCompeticiones)
            odbcDataAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTemp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For idCompeUnico = 0 To dTablaCompeticiones.Rows.Count - 1
            sqlTemp = "SELECT * FROM Competiciones WHERE idCompeUnico = " & Trim(dTablaCompeticiones.Rows(idCompeUnico).Item("idCompeUnico")) & " AND idEstado = 7"
            ' Sport 1 takes divisions 3 to 99; every other sport, 3 included, takes divisions 2 to
            ' 99.
            Select Case idDeporte
                Case 1
                    sqlTemp = sqlTemp & " AND Division > 2 AND  Division < 100"
                Case 3
                    sqlTemp = sqlTemp & " AND Division > 1 AND  Division < 100"
                Case Else
                    sqlTemp = sqlTemp & " AND Division > 1 AND  Division < 100"
            End Select

            dTablaCompeticionesFiltro = New DataTable()
            Try
                Dim odbcDataAdapter As OdbcDataAdapter = New OdbcDataAdapter(sqlTemp, odbcMySQL)
                odbcDataAdapter.Fill(dTablaCompeticionesFiltro)
                odbcDataAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTemp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For idComp = 0 To dTablaCompeticionesFiltro.Rows.Count - 1
                BorrarClasificaciones(dTablaCompeticionesFiltro.Rows(idComp).Item("idCompe"), True)
            Next
            dTablaCompeticionesFiltro = Nothing
        Next
        dTablaCompeticiones = Nothing
    End Sub

    ''' <summary>
    ''' For each unique competition of the sport, processes its competitions in idEstado 7 with
    ''' Temporada up to idTemporada that CheckIfTieneCalendario accepts; any failing query ends the
    ''' whole run.
    ''' </summary>
    Public Sub BorrarGrupoDeCompeticiones(ByVal idDeporte As Integer, ByVal idTemporada As Integer)

        Dim sqlTemp As String
        Dim dTablaCompeticiones As DataTable
        Dim idCompeUnico As Integer
        Dim idComp As Integer
        Dim dTablaCompeticionesFiltro As DataTable


        sqlTemp = "SELECT idCompeUnico FROM CompeticionesUID WHERE idDeporte = " & Trim(idDeporte)
        dTablaCompeticiones = New DataTable()
        Try
            Dim odbcDataAdapter As OdbcDataAdapter = New OdbcDataAdapter(sqlTemp, odbcMySQL)
            odbcDataAdapter.Fill(dTablaCompeticiones)
            odbcDataAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTemp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For idCompeUnico = 0 To dTablaCompeticiones.Rows.Count - 1
            sqlTemp = "SELECT * FROM Competiciones WHERE idCompeUnico = " & Trim(dTablaCompeticiones.Rows(idCompeUnico).Item("idCompeUnico")) & " AND idEstado = 7"
            sqlTemp = sqlTemp & " AND Temporada <= " & Trim(idTemporada)
            dTablaCompeticionesFiltro = New DataTable()
            Try
                Dim odbcDataAdapter As OdbcDataAdapter = New OdbcDataAdapter(sqlTemp, odbcMySQL)
                odbcDataAdapter.Fill(dTablaCompeticionesFiltro)
                odbcDataAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTemp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For idComp = 0 To dTablaCompeticionesFiltro.Rows.Count - 1
                If CheckIfTieneCalendario(dTablaCompeticionesFiltro.Rows(idComp).Item("idCompe")) Then
                    ' Deletion happens only after the calendar backup succeeds, and
                    ' classifications are deleted before the calendar because
                    ' BorrarClasificaciones reads Calendario to find the phase and round it keeps.
                    If CopiarCalendario(idDeporte, dTablaCompeticionesFiltro.Rows(idComp).Item("idCompe"), Trim(dTablaCompeticionesFiltro.Rows(idComp).Item("Temporada"))) Then
                        BorrarClasificaciones(dTablaCompeticionesFiltro.Rows(idComp).Item("idCompe"), True)
                        BorrarCalendario(dTablaCompeticionesFiltro.Rows(idComp).Item("idCompe"))
                    End If
                End If
            Next
            dTablaCompeticionesFiltro = Nothing
        Next
        dTablaCompeticiones = Nothing
    End Sub

    Public Sub GenerarCalendarioyClf(ByVal idCompe As Integer)

    End Sub

    ''' <summary>
    ''' Runs sqlSentence and writes the result as a restorable script to szFileToSave, returning ""
    ''' on success or the exception message when the query fails.
    ''' </summary>
    Public Function SalvarSelectEnArchivoParaRecuperarDespues(ByVal szTabla As String, ByVal sqlSentence As String, ByVal szFileToSave As String) As String
        Dim szLinea As String
        Dim szLineaPrimeraParteInsert As String
        Dim dtTable As New DataTable
        Dim iFila As Integer
        Dim sCol As Short
        Dim szLineaSegundaParteInsert As String
        Dim szValorCampo As String

        SalvarSelectEnArchivoParaRecuperarDespues = ""

        ' Opening the file happens before the Try, so an error creating it reaches the caller
        ' instead of the return string.
        streamWriter = New System.IO.StreamWriter(szFileToSave, False, Encoding.UTF8)
        Try
        szLinea = "/*" & sqlSentence & "*/"
        streamWriter.WriteLine(szLinea)
        szLinea = "/*!40101 SET NAMES utf8 */;"
        streamWriter.WriteLine(szLinea)

        Try
            Dim odbcDataAdapter As OdbcDataAdapter = New OdbcDataAdapter(sqlSentence, odbcMySQL)
            odbcDataAdapter.Fill(dtTable)
            odbcDataAdapter.Dispose()
        Catch ex As Exception
            ' The GoTo leaves the Try, so the Finally still closes the file, which then holds only
            ' the header lines.
            WriteLog(", sqltmp = " & sqlSentence & ". Err: " & ex.ToString)
            SalvarSelectEnArchivoParaRecuperarDespues = ex.Message
            GoTo FIN_SalvarSelectEnArchivoParaRecuperarDespues
        End Try


        ' Column names come from the result table and are backtick-quoted, so the INSERT column
        ' list matches the SELECT even when it is "*".
        If dtTable.Rows.Count > 0 Then

            ' Construimos la primera parte del INSERT
            ' ---------------------------------------
            szLineaPrimeraParteInsert = "insert into `" & szTabla & "` ("

            ' Ponemos la primera columna
            ' --------------------------
            szLineaPrimeraParteInsert = szLineaPrimeraParteInsert & " `" & dtTable.Columns(0).ColumnName & "`"
            ' Recorremos todas las columnas
            ' -----------------------------
            For sCol = 1 To dtTable.Columns.Count - 1
                szLineaPrimeraParteInsert = szLineaPrimeraParteInsert & ", `" & dtTable.Columns(sCol).ColumnName & "`"
            Next

            szLineaPrimeraParteInsert = szLineaPrimeraParteInsert & ")"

            ' Recorremos todas las filas
            ' --------------------------
            For iFila = 0 To dtTable.Rows.Count - 1
                ' Construimos la segunda parte del INSERT
                ' ---------------------------------------
                szLineaSegundaParteInsert = "values ("
                ' Ponemos el primer campo
                ' -----------------------
                szValorCampo = Replace(Replace(Trim(dtTable.Rows(iFila).Item(0)), "\", "\\"), "'", "\'")
                szLineaSegundaParteInsert = szLineaSegundaParteInsert & "'" & szValorCampo & "'"

                ' Recorriendo el resto de campos
                ' ------------------------------
                For sCol = 1 To dtTable.Columns.Count - 1
                    szValorCampo = ValorCampoParaScript(dtTable.Rows(iFila).Item(sCol))
                    ' Every value but NULL is written quoted, and text is trimmed, so
                    ' leading and trailing spaces of stored text do not reach the script.
                    szLineaSegundaParteInsert = szLineaSegundaParteInsert & ", " & szValorCampo
                Next

                szLineaSegundaParteInsert = szLineaSegundaParteInsert & ");"

                ' Ya podemos construir toda la línea
                ' ----------
                szLinea = szLineaPrimeraParteInsert & " " & szLineaSegundaParteInsert

                ' Each row is written as one complete statement on a single line, which the
                ' line-by-line restore depends on.
                streamWriter.WriteLine(szLinea)
            Next
        Else
            SalvarSelectEnArchivoParaRecuperarDespues = ""
        End If

        dtTable = Nothing

        Finally
        ' Runs on success and on the query-failure jump alike, so the file is always flushed and
        ' closed and the shared writer released.
        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing
        End Try
FIN_SalvarSelectEnArchivoParaRecuperarDespues:
    End Function

    ''' <summary>
    ''' Turns one field value into an SQL literal: DBNull becomes NULL, anything else a
    ''' single-quoted, escaped string.
    ''' </summary>
    Private Function ValorCampoParaScript(ByVal oValor As Object) As String
        Dim szValor As String
        If IsDBNull(oValor) Then Return "NULL"
        If TypeOf oValor Is DateTime Then
            ' A fixed invariant format keeps dates readable by MySQL whatever the machine's
            ' regional settings.
            szValor = CDate(oValor).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        ElseIf TypeOf oValor Is IFormattable Then
            ' Numbers and other formattable values use the invariant culture, so 3.5 is written
            ' with a dot even where the local decimal separator is a comma.
            szValor = CType(oValor, IFormattable).ToString(Nothing, System.Globalization.CultureInfo.InvariantCulture)
        Else
            szValor = Trim(CStr(oValor))
        End If
        ' Backslashes are doubled before quotes are escaped; the reverse order would double the
        ' backslash just added, turning O'Neil into O\\'Neil instead of O\'Neil.
        Return "'" & Replace(Replace(szValor, "\", "\\"), "'", "\'") & "'"
    End Function

End Module
