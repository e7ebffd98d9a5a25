''' <summary>
''' Maintains competition records in the database reached through the shared connection odbcMySQL.
''' It copies a competition, its phases and its Garbeto_Gsm rows under a new id, moves the season
''' forward in the copy's name and fields, repoints services, list items and aliases to the new id,
''' and closes the old row. Other routines pick the next free id inside the ranges stored in Rangos,
''' check whether an id is already taken or a calendar is finished, seed the Temporadas rows for a
''' year, tidy test calendars and write per-client product listings to a text file. Many methods
''' build their SQL in the module-level variable sql, so each call overwrites what the last one left
''' there. Errors are logged with WriteLog or shown with MsgBox rather than thrown, and no statement
''' runs in a transaction, so a failure part-way leaves the earlier statements applied.
''' </summary>
Module Modulos

    ''' <summary>
    ''' Works in two passes over CalendarioPruebas rows still in state 0 and dated before sFecha.
    ''' First it sets to 7 each such row that has at least one ClasificacionPruebas row. Then it
    ''' deletes the state-0 rows that remain. The update pass must come first, because the DELETE
    ''' matches on idEstado = 0 and would otherwise remove tests that do have results.
    ''' </summary>
    Public Sub BorrarPruebasSinResultadosDelCalendario(ByVal sFecha As String)

        Dim iTerminadas As Integer = 0
        Dim dtCalPruebas As New DataTable
        Dim sqlTmp As String
        Dim cmd As Odbc.OdbcCommand
        Dim reg As Integer

        ' ODBC binds ? placeholders by position, not by the name given to AddWithValue, so the
        ' single parameter fills the Fecha comparison.
        sqlTmp = "SELECT id, idPrueba, idCompe, idPruebaUnico FROM CalendarioPruebas WHERE idEstado = 0 " & _
              " AND Fecha < ?"

        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
            ' A Nothing date is sent as an empty string rather than as a null parameter.
            odbcAdapter.SelectCommand.Parameters.AddWithValue("Fecha", If(sFecha, ""))
            odbcAdapter.Fill(dtCalPruebas)
            odbcAdapter.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' A failed read ends the routine before anything is updated or deleted.
            Exit Sub
        End Try

        Dim iPrue As Integer

        ' With no matching rows the loop is skipped, the count message shows 0, and the DELETE
        ' still runs.
        For iPrue = 0 To dtCalPruebas.Rows.Count - 1

            sqlTmp = "SELECT COUNT(*) FROM ClasificacionPruebas WHERE "
            sqlTmp &= " idCompe = " & Trim(dtCalPruebas.Rows.Item(iPrue)("idCompe"))
            sqlTmp &= " AND idPrueba = " & Trim(dtCalPruebas.Rows.Item(iPrue)("idPrueba"))
            sqlTmp &= " AND idPruebaUnico = " & Trim(dtCalPruebas.Rows.Item(iPrue)("idPrueba") * -1)
            Dim dtCompeAlias As New DataTable

            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                odbcAdapter.Fill(dtCompeAlias)
                odbcAdapter.Dispose()

            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            ' COUNT(*) always returns one row, and only a count above zero marks the test as
            ' finished.
            If (dtCompeAlias.Rows.Count > 0) Then
                If (dtCompeAlias.Rows(0)(0) > 0) Then

                    iTerminadas += 1

                    ' Only this row, selected by its id, moves to state 7, which takes it out of
                    ' the state-0 set that the later DELETE targets.
                    sqlTmp = "UPDATE CalendarioPruebas SET idEstado = 7 WHERE id = " & Trim(dtCalPruebas.Rows.Item(iPrue)("id"))

                    cmd = New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
                    Try
                        reg = cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ' A failed update is reported and the loop goes on, so that row stays at 0
                        ' and is removed by the DELETE below.
                        MsgBox(ex.ToString)
                    End Try
                    cmd = Nothing
                End If
            End If

        Next

        MsgBox("Nº de pruebas sin terminar con resultados: " & Trim(iTerminadas) &
               " Actualizado su estado a finalizado")

        ' Uses the same filter as the first SELECT, so it removes the state-0 rows still present,
        ' which are the ones left without results after the pass above.
        sqlTmp = "DELETE  FROM CalendarioPruebas WHERE idEstado = 0 " &
              " AND Fecha < ?"

        cmd = New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
        cmd.Parameters.AddWithValue("Fecha", If(sFecha, ""))
        Try
            reg = cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        cmd = Nothing
        ' reg is the row count returned by the last ExecuteNonQuery that succeeded, normally this
        ' DELETE.
        MsgBox("Eliminadas de calendarioPruebas " & Trim(reg) & " pruebas sin resultados")


    End Sub
    ''' <summary>
    ''' Looks for idCompeNew in Competiciones, then in CompeticionesUID_Detalle, then in Cambiadas
    ''' (matched on Codigo), and stops at the first table where it appears, showing that row's
    ''' nbCompe. Returns True when the id is found or an unexpected exception occurs, and False when
    ''' the id is free. A lookup query that fails is only logged, and the result is then False.
    ''' </summary>
    Public Function Comprobar_Existe_Codigo_Competicion(ByVal idCompeNew As Integer) As Boolean

        Dim bError As Boolean = False

        Dim dtCompe As DataTable
        Dim sqlTmp As String

        Dim bEncontrada As Boolean = False

        Try

            sqlTmp = "SELECT * FROM Competiciones"

            sqlTmp &= " WHERE idCompe = " & Trim(idCompeNew)

            dtCompe = New DataTable

            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                odbcAdapter.Fill(dtCompe)
                odbcAdapter.Dispose()

            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                GoTo FIN
            End Try

            If dtCompe.Rows.Count > 0 Then

                bEncontrada = True

                ' Only the first matching row's nbCompe is shown; further matches are not listed.
                MsgBox("YA EXISTE LA COMPETICIÓN (EN COMPETICIONES) CON ID=" & Trim(idCompeNew) &
                       vbCr & vbCr &
                       "DESCRIPCIÓN = " & Trim(dtCompe.Rows(0)("nbCompe")), MsgBoxStyle.Critical, "")

            End If

            dtCompe = Nothing


            ' Each later table is queried only when the earlier ones found nothing, so a call
            ' shows at most one message.
            If Not bEncontrada Then
                sqlTmp = "SELECT * FROM CompeticionesUID_Detalle"

                sqlTmp &= " WHERE idCompe = " & Trim(idCompeNew)

                dtCompe = New DataTable

                Try
                    Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                    odbcAdapter.Fill(dtCompe)
                    odbcAdapter.Dispose()

                Catch ex As Exception
                    WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                    GoTo FIN
                End Try

                If dtCompe.Rows.Count > 0 Then
                    bEncontrada = True
                    MsgBox("YA EXISTE LA COMPETICIÓN (EN DETALLE UID) CON ID=" & Trim(idCompeNew) &
                       vbCr & vbCr &
                       "DESCRIPCIÓN = " & Trim(dtCompe.Rows(0)("nbCompe")), MsgBoxStyle.Critical, "")

                End If

                dtCompe = Nothing
            End If

            If Not bEncontrada Then
                sqlTmp = "SELECT * FROM Cambiadas"

                sqlTmp &= " WHERE Codigo = " & Trim(idCompeNew)

                dtCompe = New DataTable

                Try
                    Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                    odbcAdapter.Fill(dtCompe)
                    odbcAdapter.Dispose()

                Catch ex As Exception
                    WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                    GoTo FIN
                End Try

                If dtCompe.Rows.Count > 0 Then

                    bEncontrada = True
                    MsgBox("YA EXISTE LA COMPETICIÓN (EN CAMBIADAS) CON ID=" & Trim(idCompeNew) &
                       vbCr & vbCr &
                       "DESCRIPCIÓN = " & Trim(dtCompe.Rows(0)("nbCompe")), MsgBoxStyle.Critical, "")

                End If

                dtCompe = Nothing
            End If


            ' The result is True when the id was found, so for this function True means the id
            ' cannot be used.
            bError = bEncontrada

FIN:


        Catch ex As Exception
            MsgBox(" ERROR AL COMPROBAR COMPETICION[" & ex.GetHashCode().ToString & "] !!!!. " &
                   ex.Message.ToString & "<BR>Competicición: " & Trim(idCompeNew))
            bError = True
        End Try

        Return bError

    End Function


    ''' <summary>
    ''' Copies the Competiciones row of idCompe into a new row with id idCompeNew, rewrites the copy
    ''' for the next season, then closes the old row with state 7. Returns True only when every
    ''' statement up to closing the old row succeeded. Any failure jumps to FIN and returns False,
    ''' and statements that already ran stay applied. If idCompe has no row, the only changes are
    ''' clearing the dates on idCompeNew and closing idCompe.
    ''' </summary>
    Public Function Cambiar_Codigo_Competicion(ByVal idCompe As Integer, ByVal idCompeNew As Integer, ByVal iEstado As Short,
                                               ByVal bBorrarCompeElvitra As Boolean) As Boolean

        Dim bError As Boolean = False

        Try

            sql = "SELECT * FROM Competiciones"

            sql &= " WHERE idCompe = " & Trim(idCompe)

            Dim dtCompe As New DataTable

            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                odbcAdapter.Fill(dtCompe)
                odbcAdapter.Dispose()

            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                GoTo FIN
            End Try

            If dtCompe.Rows.Count > 0 Then

                'grabar COMPETICIONES con nuevo id
                '---------------------------------------

                sql = "INSERT INTO Competiciones ("
                ' Reset before the copy, so that if the insert or update fails, newOpcresultados
                ' holds 0 rather than a value left by an earlier call.
                newOpcresultados = 0
                ' idCompe is listed first and gets idCompeNew; the loop then adds every other
                ' column in table order, and the VALUES loop below walks the same order so each
                ' value lines up with its column.
                sql &= "idCompe"

                For iColumn As Int32 = 0 To dtCompe.Columns.Count - 1

                    If dtCompe.Columns(iColumn).ColumnName <> "idCompe" Then
                        sql &= "," & dtCompe.Columns(iColumn).ColumnName

                    End If
                Next

                sql &= ") VALUES ("

                sql &= Trim(idCompeNew)

                Dim cmd As New Odbc.OdbcCommand()
                cmd.Connection = odbcMySQL

                ' Text columns become ? placeholders, filled by position in the same column order
                ' as the ? marks. Other types are written inline from their text form, so a
                ' Temporada of 2023 becomes ",2023".
                For iColumn As Short = 0 To dtCompe.Columns.Count - 1

                    If dtCompe.Columns(iColumn).ColumnName <> "idCompe" Then

                        If dtCompe.Columns(iColumn).DataType = Type.GetType("System.String") Then
                            sql += ",?"
                            ' TextoDeColumna turns a null text value into an empty string, so the
                            ' copy stores "" where the source had NULL.
                            cmd.Parameters.AddWithValue(dtCompe.Columns(iColumn).ColumnName, TextoDeColumna(dtCompe.Rows(0)(iColumn)))
                        Else
                            sql &= "," & Trim(dtCompe.Rows(0)(iColumn))
                        End If
                    End If
                Next

                sql += ")"

                cmd.CommandText = sql
                Try
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    WriteLog(", " & ex.ToString)
                    MsgBox(ex.ToString)
                    ' A failed insert skips the season update and the closing of the old
                    ' competition, and the function returns False.
                    GoTo FIN
                End Try

                cmd = Nothing

                ' Cambiamos el nombre de la competicion

                Dim sSeasIni As String = Trim(dtCompe.Rows(0)("Temporada"))
                ' Temporada is added to as a number, so the column must hold a numeric year for
                ' these labels and the later UPDATE.
                Dim sSeasNext1 As String = Trim(dtCompe.Rows(0)("Temporada") + 1)
                Dim sSeasNext2 As String = Trim(dtCompe.Rows(0)("Temporada") + 2)


                ' Builds the old and new season labels. With Temporada 2023, sSeasIniTxt is
                ' "2023-24" and sSeasNext1Txt is "2024-25"; Mid(..., 3) keeps the last two digits
                ' of the four-digit year.
                Dim sSeasIniTxt As String = sSeasIni & "-" & Mid(sSeasNext1, 3)
                Dim sSeasIni1Txt As String = sSeasIni
                Dim sSeasNext1Txt As String = sSeasNext1 & "-" & Mid(sSeasNext2, 3)
                Dim sSeasNext1_1Txt As String = sSeasNext1

                ' The two-year label is replaced first and any remaining single year after it, so
                ' "Liga 2023-24" becomes "Liga 2024-25" and "Copa 2023" becomes "Copa 2024".
                ' Replacing the single year first would turn "2023-24" into "2024-24". The binary
                ' comparison is case-sensitive and leaves other text unchanged.
                Dim nbCompeNew As String = Replace(dtCompe.Rows(0)("nbCompe"), sSeasIniTxt, sSeasNext1Txt, 1, -1, CompareMethod.Binary)
                nbCompeNew = Replace(nbCompeNew, sSeasIni1Txt, sSeasNext1_1Txt, 1, -1, CompareMethod.Binary)

                nbCompeNew = Replace(dtCompe.Rows(0)("nbCompe"), sSeasIniTxt, sSeasNext1Txt, 1, -1, CompareMethod.Binary)
                nbCompeNew = Replace(nbCompeNew, sSeasIni1Txt, sSeasNext1_1Txt, 1, -1, CompareMethod.Binary)

                ' The copy is inserted with the old values and then rewritten here. Season and
                ' idSeasonElvitra go up by one, dates and idCompeSDAPI are cleared, the state becomes
                ' 0, and usrAlta is stamped with the current date and time plus "-AUTO". If this
                ' update fails, the new row keeps the old season's values.
                sql = "UPDATE Competiciones "
                ' nbCompe is the only value bound as a parameter and fills the one ? in this
                ' statement; all other values are numbers or fixed literals written inline.
                sql &= " SET nbCompe = ?"
                sql &= ",Temporada = " & Trim(dtCompe.Rows(0)("Temporada") + 1)
                sql &= ",idSeasonElvitra = " & Trim(dtCompe.Rows(0)("idseasonElvitra") + 1)
                ' With bBorrarCompeElvitra, idCompeElvitra is set to -1 instead of being carried over.
                If bBorrarCompeElvitra Then
                    sql &= ",idCompeElvitra=-1"
                End If

                ' idTemporada goes up by 100010. For a value shaped like the ones
                ' AnadirTemporadaAtemporadas builds, 202320240 becomes 202420250, so both years go
                ' up by one and the last digit stays.
                sql &= ",idTemporada = " & Trim(dtCompe.Rows(0)("idTemporada") + 100010)
                sql &= ",FechaInicio=''"
                sql &= ",FechaFin = ''"
                sql &= ",idEstado = 0"
                ' The stamp starts with sFechaHoy. Sacar_Maximo_usrAlta_Competiciones later reads
                ' back the first eight characters of the highest state-0 usrAlta, and this copy is
                ' set to state 0 just above.
                sql &= ",usrAlta='" & sFechaHoy & "-" & sHoraHoy & "-AUTO'"
                sql &= ",usrModif=''"
                sql &= ",usrCrea= ''"
                sql &= ",idCompeSDAPI=''"
                ' Only the new row is rewritten; the old row keeps its season until the closing
                ' update below.
                sql &= " WHERE idCompe = " & Trim(idCompeNew)

                cmd = New Odbc.OdbcCommand(sql, odbcMySQL)
                cmd.Parameters.AddWithValue("nbCompe", nbCompeNew)
                Try
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    WriteLog(", " & ex.ToString)
                    MsgBox(ex.ToString)
                    GoTo FIN
                End Try

                cmd = Nothing


                ' The copy's name and the source's opcResultados are kept in module-level state
                ' for later calls; this path is the only one that sets them to these values.
                NewNbCompe = nbCompeNew
                newOpcresultados = dtCompe.Rows(0)("opcResultados")

            Else
                ' When idCompe has no row, nothing is copied. Only FechaInicio and FechaFin of an
                ' existing idCompeNew row are cleared, and if that row is absent the statement
                ' changes zero rows without an error.
                sql = "UPDATE Competiciones "
                sql &= " SET FechaInicio = ''"
                sql &= ",FechaFin = ''"
                sql &= " WHERE idCompe = " & Trim(idCompeNew)

                Dim cmd As New Odbc.OdbcCommand(sql, odbcMySQL)

                Try
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    WriteLog(", " & ex.ToString)
                    MsgBox(ex.ToString)
                    GoTo FIN
                End Try
                cmd = Nothing

            End If

            dtCompe = Nothing

            'CUando comprobamos la competicion ya debemos de haber actualizado el idEstado a finalizado, pero por si acaso
            sql = "UPDATE Competiciones "
            ' Both branches reach this update, so the old id is closed with state 7 even when
            ' there was no row to copy.
            sql &= " SET idEstado =7"
            sql &= ",usrFin = '" & sFechaHoy & "-" & sHoraHoy & "-AUTO'"

            sql &= " WHERE idCompe = " & Trim(idCompe)

            Dim cmd1 As New Odbc.OdbcCommand(sql, odbcMySQL)
            Try
                cmd1.ExecuteNonQuery()

            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                GoTo FIN
            End Try
            cmd1 = Nothing

            ' Reached only when no statement jumped to FIN, so here True means success. In
            ' Comprobar_Existe_Codigo_Competicion, by contrast, True means the id is taken.
            bError = True

FIN:

        Catch ex As Exception
            MsgBox(" ERROR AL CREAR COMPETICION[" & ex.GetHashCode().ToString & "] !!!!. " &
                   ex.Message.ToString & "<BR>Competicición: " & Trim(idCompe))
        End Try

        Return bError

    End Function
    ''' <summary>
    ''' Copies every CompeticionesFases row of idCompe to idCompeNew with the same column-by-column
    ''' INSERT used by Cambiar_Codigo_Competicion, changing only idCompe. The source rows stay in
    ''' place, and a competition with no phases copies nothing. A failed insert ends the routine,
    ''' and copies made before it are kept.
    ''' </summary>
    Public Sub Cambiar_Codigo_Competicion_Fases(ByVal idCompe As Integer, ByVal idCompeNew As Integer, ByVal iEstado As Short)

        Dim dtCompe As DataTable
        Dim iComp As Integer
        Dim cmd As Odbc.OdbcCommand

        Try
            sql = "SELECT * FROM CompeticionesFases"
            sql &= " WHERE idCompe = " & Trim(idCompe)
            dtCompe = New DataTable
            ' Rellena datatables con OdbcAdapters
            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                odbcAdapter.Fill(dtCompe)
                odbcAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            ' A new command is built for each row so that its ? parameters hold only that row's
            ' values; a reused command would keep the previous row's parameters as well.
            For iComp = 0 To dtCompe.Rows.Count - 1
                'grabar CompeticionesFases con nuevo id
                '---------------------------------------

                sql = "INSERT INTO CompeticionesFases ("
                sql &= "idCompe"
                For iColumn As Int32 = 0 To dtCompe.Columns.Count - 1
                    If dtCompe.Columns(iColumn).ColumnName <> "idCompe" Then
                        sql &= "," & dtCompe.Columns(iColumn).ColumnName
                    End If
                Next

                sql &= ") VALUES ("
                sql &= Trim(idCompeNew)
                cmd = New Odbc.OdbcCommand()
                cmd.Connection = odbcMySQL
                For iColumn As Short = 0 To dtCompe.Columns.Count - 1
                    If dtCompe.Columns(iColumn).ColumnName <> "idCompe" Then
                        If dtCompe.Columns(iColumn).DataType = Type.GetType("System.String") Then
                            sql += ",?"
                            cmd.Parameters.AddWithValue(dtCompe.Columns(iColumn).ColumnName, TextoDeColumna(dtCompe.Rows(iComp)(iColumn)))
                        Else
                            sql &= "," & Trim(dtCompe.Rows(iComp)(iColumn))
                        End If
                    End If
                Next

                sql += ")"

                cmd.CommandText = sql
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    WriteLog(", " & ex.ToString)
                    MsgBox(ex.ToString)
                    Exit Sub
                End Try
                cmd = Nothing
            Next
            dtCompe = Nothing

        Catch ex As Exception
            MsgBox(" ERROR AL CREAR COMPETICIONES-FASES[" & ex.GetHashCode().ToString & "] !!!!. " &
                   ex.Message.ToString & "<BR>Competicición: " & Trim(idCompe))
        End Try

    End Sub

    ''' <summary>
    ''' Sets idEstado of one competition to iEstado; an id with no row changes nothing and raises no
    ''' error.
    ''' </summary>
    Public Sub Cambiar_Estado_Competicion(ByVal idCompe As Integer, ByVal iEstado As Short)

        Try

            sql = "UPDATE Competiciones SET idEstado = " & Trim(iEstado)
            sql &= " WHERE idCompe = " & Trim(idCompe)

            Dim cmd As New Odbc.OdbcCommand(sql, odbcMySQL)
            Try
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd = Nothing

        Catch ex As Exception
            MsgBox(" ERROR AL ACTUALIZAR ESTADO DE LA COMPETICION [" & ex.GetHashCode().ToString & "] !!!!. " &
                   ex.Message.ToString & "<BR>Competicición: " & Trim(idCompe))
        End Try

    End Sub

    ''' <summary>
    ''' Repoints Listas_Items entries of item type 1 from idCompe to idCompeNew; entries of other
    ''' item types with the same idItem are left alone.
    ''' </summary>
    Public Sub Cambiar_En_Listas_Competiciones(ByVal idCompe As Integer, ByVal idCompeNew As Integer)

        sql = "UPDATE Listas_Items SET idItem = " & Trim(idCompeNew)
        sql &= " WHERE idItem = " & Trim(idCompe)
        sql &= "   AND idTipoItem = 1"
        Try
            Dim cmd As New Odbc.OdbcCommand(sql, odbcMySQL)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd = Nothing

        Catch ex As Exception
            MsgBox(" ERROR AL CAMBIAR Listas_Items EN MYSQL [" & ex.GetHashCode().ToString & "] !!!!. " &
                   ex.Message.ToString & "<BR>Competicición: " & Trim(idCompe))
        End Try

    End Sub
    ''' <summary>
    ''' Applies the same repointing as Cambiar_En_Listas_Competiciones to the Alias table, again
    ''' only for idTipoItem 1.
    ''' </summary>
    Public Sub Cambiar_En_Alias_Competiciones(ByVal idCompe As Integer, ByVal idCompeNew As Integer)

        Try

            sql = "UPDATE Alias SET idItem = " & Trim(idCompeNew)
            sql &= " WHERE idItem = " & Trim(idCompe)
            sql &= "   AND idTipoItem = 1"
            Dim cmd As New Odbc.OdbcCommand(sql, odbcMySQL)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd = Nothing

        Catch ex As Exception
            MsgBox(" ERROR AL CAMBIAR Alias_Items EN MYSQL [" & ex.GetHashCode().ToString & "] !!!!. " &
                   ex.Message.ToString & "<BR>Competicición: " & Trim(idCompe))
        End Try

    End Sub

    ''' <summary>
    ''' Moves every Servicios row of idCompe to idCompeNew, so afterwards the old id has no services
    ''' left.
    ''' </summary>
    Public Sub Cambiar_Servicios_Competicion(ByVal idCompe As Integer, ByVal idCompeNew As Integer, ByVal iEstado As Short)

        Try

            sql = "UPDATE Servicios SET idCompe = " & Trim(idCompeNew)
            sql &= " WHERE idCompe = " & Trim(idCompe)
            Dim cmd As New Odbc.OdbcCommand(sql, odbcMySQL)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd = Nothing

        Catch ex As Exception
            MsgBox(" ERROR AL CAMBIAR SERVICIOS EN MYSQL [" & ex.GetHashCode().ToString & "] !!!!. " &
                   ex.Message.ToString & "<BR>Competicición: " & Trim(idCompe))
        End Try

    End Sub

    ''' <summary>
    ''' Adds CompeticionesUID_Detalle rows for competitions of sport iDep. With idCompe 0 it covers
    ''' every state-0 competition above id 10000; otherwise it covers only idCompe, and only if that
    ''' competition belongs to the sport. It runs no check for an existing detail row before
    ''' inserting.
    ''' </summary>
    Public Sub Añadir_en_Historico_Competiciones(ByVal idCompe As Integer, ByVal iDep As Short)

        sql = "SELECT * FROM Competiciones"
        sql &= " WHERE idDeporte = " & Trim(iDep)
        If idCompe = 0 Then
            sql &= "   AND idEstado = 0"
            sql &= "   AND idCompe > 10000"
        Else
            sql &= "   AND idCompe = " & Trim(idCompe)
        End If
        Dim dtCompe As New DataTable
        ' Rellena datatables con OdbcAdapters
        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter.Fill(dtCompe)
            odbcAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For iComp As Integer = 0 To dtCompe.Rows.Count - 1

            Dim sqlTmp As String = "INSERT INTO CompeticionesUID_Detalle ("
            sqlTmp &= "nbDescri"
            sqlTmp &= ",idCompe"
            sqlTmp &= ",nbCompe"
            sqlTmp &= ",idCompeUnico"
            sqlTmp &= ",Temporada"
            sqlTmp &= ") VALUES ("

            ' nbDescri is the id padded to five digits, so 734 gives "00734"; longer ids such as
            ' 123456 are kept whole.
            sqlTmp &= "'" & String.Format("{0:00000}", dtCompe.Rows.Item(iComp)("idCompe")) & "'"
            sqlTmp &= "," & Trim(dtCompe.Rows.Item(iComp)("idCompe"))
            ' nbCompe is the one bound parameter, so its text is passed trimmed and otherwise as
            ' is.
            sqlTmp &= ",?"
            sqlTmp &= "," & Trim(dtCompe.Rows.Item(iComp)("idCompeUnico"))
            sqlTmp &= "," & Trim(dtCompe.Rows.Item(iComp)("Temporada"))
            sqlTmp &= ")"

            Dim cmd As New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
            cmd.Parameters.AddWithValue("nbCompe", Trim(dtCompe.Rows.Item(iComp)("nbCompe")))
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                ' A failed insert stops the loop, and rows already inserted for earlier
                ' competitions stay.
                Exit Sub
            End Try
            cmd = Nothing

        Next
        dtCompe = Nothing

    End Sub

    ''' <summary>
    ''' Returns -7000 when the competition has calendar rows in states other than 7 and 100, -9000
    ''' when it has no calendar rows at all, and 1 otherwise, for example when every row is in state
    ''' 7. A failed query returns -1.
    ''' </summary>
    Public Function Comprobar_Calendario(ByVal iCom As Integer, ByVal iDep As Short) As Short

        Dim iError As Short = -1
        Dim ires As Integer = 1

        Dim dtCal As DataTable

        If iCom = 2190 Then
            WriteLog("")
        End If

        ' Rows in states 7 and 100 are left out of this count, so any remaining row means the
        ' calendar still has open matches.
        sql = "SELECT COUNT(idCal) FROM Calendario"
        sql &= " WHERE idCompe = " & Trim(iCom)
        sql &= "   AND idEstado NOT IN (7,100)"

        dtCal = New DataTable

        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter.Fill(dtCal)
            odbcAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo FIN
        End Try

        If dtCal.Rows.Count > 0 Then
            If Not IsDBNull(dtCal.Rows(0)(0)) Then
                If dtCal.Rows(0)(0) > 0 Then
                    ires = -7000
                End If
            End If

        End If
        dtCal = Nothing

        ' The total count runs only when every row is already in state 7 or 100, so a total of
        ' zero here separates "no calendar" from "finished calendar".
        If ires <> -7000 Then

            sql = "SELECT COUNT(idCal) FROM Calendario"
            sql &= " WHERE idCompe = " & Trim(iCom)

            dtCal = New DataTable

            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                odbcAdapter.Fill(dtCal)
                odbcAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                GoTo FIN
            End Try
            If dtCal.Rows.Count > 0 Then
                If Not IsDBNull(dtCal.Rows(0)(0)) Then
                    If dtCal.Rows(0)(0) = 0 Then
                        ires = -9000
                    End If
                End If
                dtCal = Nothing
            Else
                Select Case iDep
                    Case 12, 112   ' Primero Basket y Basket Internacional
                        sql = "SELECT COUNT(idCal) FROM Calendario"
                        sql &= " WHERE idCompe = " & Trim(iCom)
                        sql &= "   AND idEstado NOT IN (7,100)"
                        sql &= "   AND ((idLoc < 0 AND UCase(nbLoc) <> 'BYE') OR (idVis < 0 AND UCase(nbVis) <> 'BYE'))"

                        dtCal = New DataTable

                        Try
                            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                            odbcAdapter.Fill(dtCal)
                            odbcAdapter.Dispose()
                        Catch ex As Exception
                            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                            GoTo FIN
                        End Try

                        If dtCal.Rows.Count > 0 Then
                            If Not IsDBNull(dtCal.Rows(0)(0)) Then
                                If dtCal.Rows(0)(0) > 0 Then
                                    ires = -7000
                                End If
                            End If

                        End If
                        dtCal = Nothing
                End Select
            End If
        End If

        iError = ires
FIN:
        Return iError

    End Function
    ''' <summary>
    ''' Returns the highest usrAlta among state-0 competitions of sport iDep. It reads the first
    ''' eight characters as a year-month-day date and returns them as day-month-year, so
    ''' "20240315-…" becomes "15-03-2024". MAX compares text, so the newest stamp wins only while
    ''' every value starts with the same date layout. Returns "" when no value exists or the query
    ''' fails.
    ''' </summary>
    Public Function Sacar_Maximo_usrAlta_Competiciones(ByVal iDep As Short) As String

        ' SACA EL MAXIMO USRALTA DE UNA COMPETICION EN ESTADO INIC. AUTOMATICO

        sql = "SELECT MAX(usrAlta) FROM Competiciones"
        sql &= " WHERE idEstado = 0"
        sql &= "  AND idDeporte = " & Trim(iDep)

        Sacar_Maximo_usrAlta_Competiciones = ""

        Dim dtCompe As New DataTable
        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter.Fill(dtCompe)
            odbcAdapter.Dispose()

        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo FIN
        End Try

        If dtCompe.Rows.Count > 0 Then
            If Not IsDBNull(dtCompe.Rows(0)(0)) Then
                Sacar_Maximo_usrAlta_Competiciones = Formatear_Fechas(Mid(dtCompe.Rows(0)(0), 1, 8), "AMD", "D-M-A")
            End If
        End If
        dtCompe = Nothing
FIN:
    End Function
    ''' <summary>
    ''' Returns, as text, the highest state-0 idCompe of sport iDep, or that value plus one when
    ''' bMasUno is True; a maximum of 2190 gives "2190" or "2191". When no row matches or the query
    ''' fails, the result is "0".
    ''' </summary>
    Public Function Sacar_Maximo_id_Competiciones(ByVal iDep As Short, ByVal bMasUno As Boolean) As String

        ' SACA EL MAXIMO ID DE UNA COMPETICION EN ESTADO INIC. AUTOMATICO

        Dim bOK As Boolean = True

        Sacar_Maximo_id_Competiciones = 0

        sql = "SELECT MAX(idCompe) FROM Competiciones"
        sql &= " WHERE idDeporte = " & iDep.ToString
        sql &= "   AND idEstado = 0"

        Select Case iDep
            Case 1  ' Primero Futbol
                ' For sport 1 only ids below 10000 are considered, so ids from 10000 upward do not
                ' raise the result.
                sql &= " AND idCompe < 10000"
        End Select

        Dim dtCompe As New DataTable
        ' Rellena datatables con OdbcAdapters
        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter.Fill(dtCompe)
            odbcAdapter.Dispose()

        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo FIN
        End Try

        If dtCompe.Rows.Count > 0 Then
            If Not IsDBNull(dtCompe.Rows(0)(0)) Then
                If bMasUno = False Then
                    Sacar_Maximo_id_Competiciones = Trim(dtCompe.Rows(0)(0))
                ElseIf bMasUno = bOK Then
                    Sacar_Maximo_id_Competiciones = Trim(dtCompe.Rows(0)(0) + 1)
                End If
            End If
        End If
        dtCompe = Nothing
FIN:
    End Function
    ''' <summary>
    ''' Finds the next free id in sTabla for sport iDep inside the Desde–Hasta range stored in
    ''' Rangos under sTablaRangos. For a range of 5000–5999 whose largest id is 5123 it returns
    ''' 5124. With no id in the range, MAX is NULL, iMaxID becomes 4999 and the result is 5000. It
    ''' returns -1 with a message when no range exists, the range is full, or the candidate id is
    ''' already taken, and 0 when a query fails.
    ''' </summary>
    Public Function Sacar_Maximo_id_Tabla_con_Rangos(ByVal sTabla As String,
                                                     ByVal sCampoID As String,
                                                     ByVal sWhere As String,
                                                     ByVal sTablaRangos As String,
                                                     ByVal iDep As Short) As Integer

        ' POR TABLA, BUSCARÁ EN LOS RANGOS EL RANGO AL QUE PERTENECE. SACARÁ EL MAXIMO ID DE UNA
        ' TABLA DENTRO DE LOS RANGOS QUE SE LE INDICAN
        '--------------------------------------------------------------------------------------

        Dim iRangosDesde As Integer = 0
        Dim iRangosHasta As Integer = 0

        Sacar_Maximo_id_Tabla_con_Rangos = 0

        sql = "SELECT * FROM Rangos"
        sql &= " WHERE Tabla = ?"
        sql &= "   AND idDeporte = " & Trim(iDep)
        Dim dtCodi As New DataTable

        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter.SelectCommand.Parameters.AddWithValue("Tabla", If(sTablaRangos, ""))
            odbcAdapter.Fill(dtCodi)
            odbcAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo FIN
        End Try

        ' Only the first matching Rangos row is used; with no row, both bounds stay 0 and the
        ' checks below end in -1.
        If dtCodi.Rows.Count > 0 Then
            iRangosDesde = dtCodi.Rows.Item(0)("Desde")
            iRangosHasta = dtCodi.Rows.Item(0)("Hasta")
        End If
        dtCodi = Nothing

        ' sTabla, sCampoID and sWhere are pasted into the SQL text. sWhere follows the BETWEEN
        ' clause after a single space, so it must start with its own connector, such as "AND …".
        sql = "SELECT MAX(" & sCampoID & ") FROM " & sTabla
        sql &= " WHERE " & sCampoID & " BETWEEN " & Trim(iRangosDesde) & " AND " & Trim(iRangosHasta)
        If sWhere <> "" Then
            sql &= " " & sWhere
        End If

        Dim iMaxID As Integer = -1

        dtCodi = New DataTable
        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter.Fill(dtCodi)
            odbcAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo FIN
        End Try

        If dtCodi.Rows.Count > 0 Then
            If Not IsDBNull(dtCodi.Rows(0)(0)) Then
                iMaxID = dtCodi.Rows(0)(0)
            Else
                ' NULL means no id in the range yet, so setting iMaxID one below Desde makes the
                ' next candidate exactly Desde.
                iMaxID = iRangosDesde - 1
            End If
        End If
        dtCodi = Nothing


        ' For Competiciones the candidate must also pass the sport's highest idCompeUnico in
        ' CompeticionesUID, ignoring 10001. A table maximum of 5123 with a UID maximum of 5200
        ' gives 5201.
        Select Case UCase(sTabla)
            Case "COMPETICIONES"
                sql = "SELECT MAX(idCompeUnico) FROM CompeticionesUID"
                sql &= " WHERE idDeporte = " & Trim(iDep)
                sql &= " AND idCompeUnico <> 10001 "  ' VARIOS
                dtCodi = New DataTable
                Try
                    Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                    odbcAdapter.Fill(dtCodi)
                    odbcAdapter.Dispose()
                Catch ex As Exception
                    WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                    GoTo FIN
                End Try

                If dtCodi.Rows.Count > 0 Then
                    If Not IsDBNull(dtCodi.Rows(0)(0)) Then
                        If dtCodi.Rows(0)(0) > iMaxID Then
                            iMaxID = dtCodi.Rows(0)(0)
                        End If
                    End If
                End If
                dtCodi = Nothing

        End Select

        If iMaxID = -1 Then
            MsgBox("NO EXISTEN RANGOS SUFICIENTES EN LA TABLA '" & UCase(sTabla) & "'", MsgBoxStyle.Critical, "")
            Sacar_Maximo_id_Tabla_con_Rangos = -1
        ElseIf iMaxID + 1 > iRangosHasta Then
            MsgBox("NO EXISTEN RANGOS SUFICIENTES EN LA TABLA '" & UCase(sTabla), MsgBoxStyle.Critical, "")
            Sacar_Maximo_id_Tabla_con_Rangos = -1
        Else
            ' A final lookup confirms the candidate is not already used in sTabla. This can happen
            ' when the maximum was taken under sWhere or came from CompeticionesUID.
            sql = "SELECT * FROM " & sTabla
            sql &= " WHERE " & sCampoID & " = " & Trim(iMaxID + 1)

            dtCodi = New DataTable

            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
                odbcAdapter.Fill(dtCodi)
                odbcAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
                GoTo FIN
            End Try
            If dtCodi.Rows.Count > 0 Then
                MsgBox("RANGOS. EL MAX(ID) DE LA TABLA '" & UCase(sTabla) & "' ENTRE LOS RANGOS YA EXISTE EN LA BB.DD." & UCase(sTabla), MsgBoxStyle.Critical, "")
                Sacar_Maximo_id_Tabla_con_Rangos = -1
                GoTo FIN
            End If
            dtCodi = Nothing

            Dim iUltimoGrabado As Integer
            Dim sError As String
            Dim sError2 As String

            ' By this point iMaxID + 1 is at most Hasta, so the result is iMaxID + 1, or Desde
            ' when iMaxID is below the range.
            If (iMaxID >= iRangosDesde And iMaxID <= iRangosHasta) Then
                iUltimoGrabado = iMaxID + 1
            ElseIf iMaxID < iRangosDesde Then
                iUltimoGrabado = iRangosDesde
            ElseIf iMaxID > iRangosHasta Then
                iUltimoGrabado = iMaxID + 1
                sError = "[Rangos] Rangos insuficientes"
                sError2 = " Tabla = " & sTabla & " -  Desde: " & Trim(iRangosDesde) & "  Hasta: " & Trim(iRangosHasta) & vbCrLf & vbCrLf
                sError2 &= " Último grabado = " & Trim(iUltimoGrabado) & vbCrLf & vbCrLf
                sError2 &= " Deporte = " & Trim(iDep) & vbCrLf & vbCrLf
                sError2 &= " ¡¡ Comprobar !!"
                MsgBox(sError & vbCr & vbCr & sError2)
            End If

            Sacar_Maximo_id_Tabla_con_Rangos = iUltimoGrabado
        End If

FIN:

    End Function
    ''' <summary>
    ''' Turns a yyyymmdd date and an hhmm time, read as local time, into a UTC "yyyy-MM-ddTHH:mm:ss"
    ''' string whose seconds are always 00. On a machine at UTC+1, "20240315" and "2130" give
    ''' "2024-03-15T20:30:00". An empty date gives "", an empty time gives only the reformatted date
    ''' followed by "T", and bad input is logged and gives "".
    ''' </summary>
    Public Function PonerFechaHoraUTC(ByVal sFecha As String, ByVal sHora As String) As String

        ' PONE LA FECHA RESPECTO DE UTC. OJO FALTAN LAS SEGUNDAS ¡¡
        Try
            PonerFechaHoraUTC = ""

            If sFecha.Trim = "" Then
                Exit Function
            End If
            If sHora.Trim = "" Then
                PonerFechaHoraUTC = Formatear_Fechas(sFecha, "AMD", "A-M-D") & "T"
                Exit Function
            End If
            ' ConvertTimeToUtc treats a DateTime of unspecified kind as local time, so the
            ' machine's time zone and its daylight-saving rules decide the offset.
            Dim dfechautc As DateTime = TimeZoneInfo.ConvertTimeToUtc(New DateTime(CShort(Mid(sFecha, 1, 4)),
                                                                                   CShort(Mid(sFecha, 5, 2)),
                                                                                   CShort(Mid(sFecha, 7, 2)),
                                                                                   CShort(Mid(sHora, 1, 2)),
                                                                                   CShort(Mid(sHora, 3, 2)), 0))

            Dim sfechautc As String = String.Format("{0:0000}", dfechautc.Year) & "-" &
                                      String.Format("{0:00}", dfechautc.Month) & "-" &
                                      String.Format("{0:00}", dfechautc.Day)

            Dim shoraUTC As String = String.Format("{0:00}", dfechautc.Hour) & ":" &
                                     String.Format("{0:00}", dfechautc.Minute) & ":" &
                                     String.Format("{0:00}", dfechautc.Second)


            PonerFechaHoraUTC = sfechautc & "T" & shoraUTC

        Catch ex As Exception
            WriteLog("PonerFechaHoraUTC. Fecha = " & Trim(sFecha) & ", Hora = " & Trim(sHora) & ". Error:  " & ex.ToString)
            sFecha = ""
        End Try

    End Function
    ''' <summary>
    ''' Moves a date's day, month and year between the layouts named by the format codes, so
    ''' "20240315" from "AMD" to "D/M/A" gives "15/03/2024". It slices by fixed positions and
    ''' validates nothing, so the input must match sFormatOrigen exactly. An empty input returns "",
    ''' a four-character input comes back unchanged whatever the codes, and an unknown destination
    ''' code returns "".
    ''' </summary>
    Public Function Formatear_Fechas(ByVal sFechaOrigen As String, ByVal sFormatOrigen As String,
                                     ByVal sFormatDestino As String) As String

        ' DEVUELVE FECHA EN FORMATO DESEADO YYYYMMDD --> DD/MM/YYYY ó  DD-MM-YYYY
        '------------------------------------------------------------------------

        Dim dDiaSacado As String = ""
        Dim dMesSacado As String = ""
        Dim dAnoSacado As String = ""
        Dim dFechaFormatDestino As String = ""

        If sFechaOrigen = "" Then
            Formatear_Fechas = ""
            Exit Function
        End If

        If Len(sFechaOrigen) = 4 Then
            ' Si la fecha esta solo de año (4 posiciones), se devuelve tal cual.
            Formatear_Fechas = sFechaOrigen
            Exit Function
        End If


        ' SACO DIA, MES Y AÑO EN VARIABLES
        Select Case sFormatOrigen
            Case "AMD"
                dDiaSacado = Mid(sFechaOrigen, 7, 2)
                dMesSacado = Mid(sFechaOrigen, 5, 2)
                dAnoSacado = Mid(sFechaOrigen, 1, 4)
            Case "DMA"
                dDiaSacado = Mid(sFechaOrigen, 1, 2)
                dMesSacado = Mid(sFechaOrigen, 3, 2)
                dAnoSacado = Mid(sFechaOrigen, 5, 4)
            ' The dash and slash layouts share one case because Mid skips over the separator
            ' positions, whatever character is there.
            Case "A-M-D", "A/M/D"
                dDiaSacado = Mid(sFechaOrigen, 9, 2)
                dMesSacado = Mid(sFechaOrigen, 6, 2)
                dAnoSacado = Mid(sFechaOrigen, 1, 4)
            Case "D-M-A", "D/M/A"
                dDiaSacado = Mid(sFechaOrigen, 1, 2)
                dMesSacado = Mid(sFechaOrigen, 4, 2)
                dAnoSacado = Mid(sFechaOrigen, 7, 4)
        End Select


        '  MONTO FECHA CON FORMATO DESEADO
        Select Case sFormatDestino
            Case "AMD"
                dFechaFormatDestino = dAnoSacado & dMesSacado & dDiaSacado
            Case "DMA"
                dFechaFormatDestino = dDiaSacado & dMesSacado & dAnoSacado
            Case "A-M-D"
                dFechaFormatDestino = dAnoSacado & "-" & dMesSacado & "-" & dDiaSacado
            Case "D-M-A"
                dFechaFormatDestino = dDiaSacado & "-" & dMesSacado & "-" & dAnoSacado
            Case "A/M/D"
                dFechaFormatDestino = dAnoSacado & "/" & dMesSacado & "/" & dDiaSacado
            Case "D/M/A"
                dFechaFormatDestino = dDiaSacado & "/" & dMesSacado & "/" & dAnoSacado

        End Select


        Return dFechaFormatDestino

    End Function
    ''' <summary>
    ''' Copies each Garbeto_Gsm row of idCompeOld to idCompeNew, then adjusts the copy.
    ''' nbCompeSDAPI always takes nbCompe. opcResultados 7 resets idSeasonGsm and idRoundGsm, and
    ''' any value other than 6 clears idCompeSDAPI. A failed statement stops the loop, and rows
    ''' already copied stay.
    ''' </summary>
    Public Sub CambiarEnTableGarbetoGSM(ByVal idCompeOld As Integer, ByVal idCompeNew As Integer, ByVal nbCompe As String,
                                     ByVal opcResultados As Integer)

        Dim sqlTmp As String = "SELECT * FROM Garbeto_Gsm WHERE idCompe = " & Trim(idCompeOld)
        Dim dtCompe As New DataTable

        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
            odbcAdapter.Fill(dtCompe)
            odbcAdapter.Dispose()
        Catch ex As Exception
            WriteLog("SQL sentence: " & sql & ". ERR: " & ex.ToString)
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        Dim iComp As Integer
        Dim iColumn As Short
        For iComp = 0 To dtCompe.Rows.Count - 1
            ' CREAR EL NUEVO REGISTRO GARBETO_GSM CON EL NUEVO ID

            sqlTmp = "INSERT INTO Garbeto_Gsm ("
            sqlTmp &= "idCompe"
            ' Uses the same column-for-column copy as Cambiar_Codigo_Competicion: idCompe first
            ' with the new id, then every other column in table order, with text columns bound as
            ' ? in that same order.
            For iColumn = 0 To dtCompe.Columns.Count - 1
                If dtCompe.Columns(iColumn).ColumnName <> "idCompe" Then
                    sqlTmp &= "," & dtCompe.Columns(iColumn).ColumnName
                End If
            Next

            sqlTmp &= ") VALUES ("
            sqlTmp &= Trim(idCompeNew)
            Dim cmdGarbeto As New Odbc.OdbcCommand()
            cmdGarbeto.Connection = odbcMySQL
            For iColumn = 0 To dtCompe.Columns.Count - 1
                If dtCompe.Columns(iColumn).ColumnName <> "idCompe" Then
                    If dtCompe.Columns(iColumn).DataType = Type.GetType("System.String") Then
                        sqlTmp += ",?"
                        cmdGarbeto.Parameters.AddWithValue(dtCompe.Columns(iColumn).ColumnName, TextoDeColumna(dtCompe.Rows(iComp)(iColumn)))
                    Else
                        sqlTmp &= "," & Trim(dtCompe.Rows(iComp)(iColumn))
                    End If
                End If
            Next

            sqlTmp += ")"

            cmdGarbeto.CommandText = sqlTmp
            Try
                cmdGarbeto.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmdGarbeto = Nothing

            ' ACTUALIZAR CON LOS CAMPOS NECESARIOS
            sqlTmp = "UPDATE Garbeto_Gsm SET "
            sqlTmp &= "stageSDAPI = ''"
            sqlTmp &= ", nbCompeSDAPI=?"
            If opcResultados = 7 Then
                sqlTmp &= ", idSeasonGsm = 0"
                sqlTmp &= ", idRoundGsm = 0"
            End If
            If opcResultados <> 6 Then
                sqlTmp &= ", idCompeSDAPI = ''"
            End If

            ' The row just inserted is found by the new id plus its original stageSDAPI, so source
            ' rows that share a stage are all updated on each pass.
            sqlTmp &= " WHERE idCompe = " & Trim(idCompeNew) & " AND stageSDAPI = ?"
            Try
                cmdGarbeto = New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
                ' Parameters bind by position: nbCompeSDAPI fills the ? in SET and stageSDAPI the
                ' ? in WHERE, so the order of these two calls must not change.
                cmdGarbeto.Parameters.AddWithValue("nbCompeSDAPI", Trim(nbCompe))
                cmdGarbeto.Parameters.AddWithValue("stageSDAPI", Trim(dtCompe.Rows(iComp)("stageSDAPI")))
                cmdGarbeto.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmdGarbeto = Nothing
        Next
        dtCompe = Nothing

    End Sub
    ''' <summary>
    ''' Creates the next idTipoCompe 10 competition from the highest existing one plus one (e.g. 345
    ''' gives 346). It is copied with idCompeElvitra set to -1, its services are moved, and a history
    ''' row is added for sport 1.
    ''' </summary>
    Public Sub CambiarQuiniela()

        Dim idCompeOld As Integer
        Dim idCompeNew As Integer

        Dim dtQuiniela As DataTable

        Dim sqlTmp As String = "SELECT MAX(idCompe) FROM Competiciones WHERE idTipoCompe = 10"

        dtQuiniela = New DataTable
        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
            odbcAdapter.Fill(dtQuiniela)
            odbcAdapter.Dispose()
        Catch ex As Exception
            WriteLog("SQL sentence: " & sql & ". ERR: " & ex.ToString)
            MsgBox(ex.ToString)
            Exit Sub
        End Try
        If dtQuiniela.Rows.Count > 0 Then
            idCompeOld = dtQuiniela.Rows.Item(0)(0)
            idCompeNew = idCompeOld + 1
        End If
        dtQuiniela = Nothing

        ' The copy runs first, so the new row exists before services are pointed at it and before
        ' the history step reads it.
        Cambiar_Codigo_Competicion(idCompeOld, idCompeNew, 7, True)
        Cambiar_Servicios_Competicion(idCompeOld, idCompeNew, 0)
        ' With a non-zero id, Añadir_en_Historico_Competiciones also filters on idDeporte 1, so a
        ' new competition of another sport gets no history row.
        Añadir_en_Historico_Competiciones(idCompeNew, 1)

    End Sub
    ''' <summary>
    ''' Seeds Temporadas for one year unless a row with that abrTemporada already exists. It inserts
    ''' six rows, all with abrTemporada set to the year, covering the single year and the year pair,
    ''' each with idTipoTemp 0, 1 and 2. idTemporada joins Desde, Hasta and idTipoTemp as digits, so
    ''' 2023 gives 202320230, 202320231, 202320232, 202320240, 202320241 and 202320242.
    ''' </summary>
    Public Sub AnadirTemporadaAtemporadas(ByVal idTemporada As Integer)

        Dim dtTemp As DataTable

        Dim sqlTmp As String = "SELECT * FROM Temporadas WHERE abrTemporada ='" & Trim(idTemporada) & "'"

        dtTemp = New DataTable

        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
            odbcAdapter.Fill(dtTemp)
            odbcAdapter.Dispose()
        Catch ex As Exception
            WriteLog("SQL sentence: " & sqlTmp & ". ERR: " & ex.ToString)
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        ' Every inserted row shares abrTemporada, so finding any one of them counts as the whole
        ' set existing; a set left partial by a failed insert is not completed on a rerun.
        If dtTemp.Rows.Count = 0 Then

            sqlTmp = "INSERT INTO Temporadas ("
            sqlTmp &= "abrTemporada"
            sqlTmp &= ",Desde"
            sqlTmp &= ",Hasta"
            sqlTmp &= ",idTipoTemp"
            sqlTmp &= ",idTemporada"
            sqlTmp &= ",nbTemporada"
            sqlTmp &= ")  VALUES ("

            sqlTmp &= Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= ",0"
            ' The joined digits go through CLng; a four-digit year gives nine digits, which fits
            ' in a Long.
            sqlTmp &= "," & Trim(CLng(Trim(idTemporada) & Trim(idTemporada) & "0"))
            sqlTmp &= "," & "'" & Trim(idTemporada) & "'"
            sqlTmp &= ")"

            Dim cmd2 As New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
            Try
                cmd2.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                ' Each failed insert ends the routine, and rows inserted before it stay.
                Exit Sub
            End Try
            cmd2 = Nothing

            sqlTmp = "INSERT INTO Temporadas ("
            sqlTmp &= "abrTemporada"
            sqlTmp &= ",Desde"
            sqlTmp &= ",Hasta"
            sqlTmp &= ",idTipoTemp"
            sqlTmp &= ",idTemporada"
            sqlTmp &= ",nbTemporada"
            sqlTmp &= ")  VALUES ("

            sqlTmp &= Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada + 1)
            sqlTmp &= ",2"
            sqlTmp &= "," & Trim(CLng(Trim(idTemporada) & Trim(idTemporada + 1) & "2"))
            ' For 2023, nbTemporada here is "2023-2024 Clausura".
            sqlTmp &= "," & "'" & Trim(idTemporada) & "-" & Trim(idTemporada + 1) & " Clausura'"
            sqlTmp &= ")"

            Dim cmd3 As New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
            Try
                cmd3.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd3 = Nothing


            sqlTmp = "INSERT INTO Temporadas ("
            sqlTmp &= "abrTemporada"
            sqlTmp &= ",Desde"
            sqlTmp &= ",Hasta"
            sqlTmp &= ",idTipoTemp"
            sqlTmp &= ",idTemporada"
            sqlTmp &= ",nbTemporada"
            sqlTmp &= ")  VALUES ("

            sqlTmp &= Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= ",1"
            sqlTmp &= "," & Trim(CLng(Trim(idTemporada) & Trim(idTemporada) & "1"))
            sqlTmp &= "," & "'" & Trim(idTemporada) & " Apertura'"
            sqlTmp &= ")"

            Dim cmd4 As New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
            Try
                cmd4.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd4 = Nothing

            sqlTmp = "INSERT INTO Temporadas ("
            sqlTmp &= "abrTemporada"
            sqlTmp &= ",Desde"
            sqlTmp &= ",Hasta"
            sqlTmp &= ",idTipoTemp"
            sqlTmp &= ",idTemporada"
            sqlTmp &= ",nbTemporada"
            sqlTmp &= ")  VALUES ("

            sqlTmp &= Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= ",2"
            sqlTmp &= "," & Trim(CLng(Trim(idTemporada) & Trim(idTemporada) & "2"))
            sqlTmp &= "," & "'" & Trim(idTemporada) & " Clausura'"
            sqlTmp &= ")"

            Dim cmd5 As New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
            Try
                cmd5.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd5 = Nothing


            sqlTmp = "INSERT INTO Temporadas ("
            sqlTmp &= "abrTemporada"
            sqlTmp &= ",Desde"
            sqlTmp &= ",Hasta"
            sqlTmp &= ",idTipoTemp"
            sqlTmp &= ",idTemporada"
            sqlTmp &= ",nbTemporada"
            sqlTmp &= ")  VALUES ("

            sqlTmp &= Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada + 1)
            sqlTmp &= ",1"
            sqlTmp &= "," & Trim(CLng(Trim(idTemporada) & Trim(idTemporada + 1) & "1"))
            sqlTmp &= "," & "'" & Trim(idTemporada) & "-" & Trim(idTemporada + 1) & " Apertura'"
            sqlTmp &= ")"

            Dim cmd6 As New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
            Try
                cmd6.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd6 = Nothing


            sqlTmp = "INSERT INTO Temporadas ("
            sqlTmp &= "abrTemporada"
            sqlTmp &= ",Desde"
            sqlTmp &= ",Hasta"
            sqlTmp &= ",idTipoTemp"
            sqlTmp &= ",idTemporada"
            sqlTmp &= ",nbTemporada"
            sqlTmp &= ")  VALUES ("

            sqlTmp &= Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada)
            sqlTmp &= "," & Trim(idTemporada + 1)
            sqlTmp &= ",0"
            sqlTmp &= "," & Trim(CLng(Trim(idTemporada) & Trim(idTemporada + 1) & "0"))
            sqlTmp &= "," & "'" & Trim(idTemporada) & "-" & Trim(idTemporada + 1) & "'"
            sqlTmp &= ")"

            Dim cmd7 As New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
            Try
                cmd7.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(", " & ex.ToString)
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            cmd7 = Nothing

        Else
            MsgBox("Ya existe la Temporada.", MsgBoxStyle.Critical)
        End If
        dtTemp = Nothing

    End Sub
    ''' <summary>
    ''' Returns Hasta of the first Rangos row for the upper-cased table name and the sport, or -1
    ''' when no row exists or the query fails.
    ''' </summary>
    Public Function GetRangoMasAlto(ByVal sTabla As String, ByVal idDeporte As Integer) As Integer

        Dim MaxRango As Integer = -1

        Dim sqlTmp As String = "SELECT Hasta FROM Rangos WHERE Tabla = ? AND idDeporte =" & Trim(idDeporte)

        Dim dtMaxRangoMasAlto As New DataTable

        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
            odbcAdapter.SelectCommand.Parameters.AddWithValue("Tabla", UCase(sTabla))
            odbcAdapter.Fill(dtMaxRangoMasAlto)
            odbcAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo FIN
        End Try

        If dtMaxRangoMasAlto.Rows.Count > 0 Then
            MaxRango = dtMaxRangoMasAlto.Rows(0)(0)
        End If
        dtMaxRangoMasAlto = Nothing


FIN:
        Return MaxRango

    End Function
    ''' <summary>
    ''' Finds sport-9 competitions with a ClasificacionPruebas row at Jornada 0 and adds 1 to every
    ''' Jornada of each, so 0, 1, 2 become 1, 2, 3 and their order is kept. A failed update is
    ''' reported, and the next competition is still processed.
    ''' </summary>
    Public Sub ArreglaLasJornadas0DeCiclismo()

        ' DISTINCT returns each competition once even when several of its rows sit at Jornada 0,
        ' so no competition is shifted twice in a run.
        Dim sqlTmp As String = "SELECT  Distinct(idCompe) FROM ClasificacionPruebas " &
            " WHERE Jornada= 0 AND idCompe IN(SELECT idCompe FROM Competiciones WHERE idDeporte= 9)"

        Dim dtCompe As New DataTable
        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
            odbcAdapter.Fill(dtCompe)
            odbcAdapter.Dispose()

        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        Dim iComp As Integer

        For iComp = 0 To dtCompe.Rows.Count - 1

            sqlTmp = "UPDATE ClasificacionPruebas SET Jornada = Jornada + 1 WHERE idCompe = " & Trim(dtCompe.Rows(iComp)("idCompe"))

            Dim cmd As New Odbc.OdbcCommand(sqlTmp, odbcMySQL)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            cmd = Nothing

        Next

        MsgBox("Fin de Proceso")

    End Sub

    ''' <summary>
    ''' Appends one line per client master, product group and competition to a text file opened as
    ''' file number 1, in the form name#category#idCompe#competition_name#sport. For each master it
    ''' runs six queries, one per group of siglasProducto codes, over its clients' services that
    ''' have idCuarentena 0 and idCompe above 1000.
    ''' </summary>
    Public Sub ListarCompeticionesClientesMaster()
        ' Append mode keeps lines from earlier runs, and file number 1 must be closed with
        ' FileClose before it can be opened again.
        FileOpen(1, "c:\drasara\doc\CliMaster.txt", OpenMode.Append)

        Dim sqlTmp As String = "SELECT  idClienteMaster, nbClienteMaster FROM ClientesMaster"

        Dim dtClientes As New DataTable
        Try
            Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
            odbcAdapter.Fill(dtClientes)
            odbcAdapter.Dispose()

        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try
        Dim iClien As Integer
        Dim dtComp As DataTable
        Dim iComp As Integer
        Dim sLinea As String
        For iClien = 0 To dtClientes.Rows.Count - 1

            ' FIXTURES AND STANDINGS

            sqlTmp = "SELECT DISTINCT (SER.idCompe), COM.nbCompe AS competition_name, CON.nbConceptoING AS Sport FROM Servicios SER, Competiciones COM, Conceptos CON "
            ' The master's clients are found through the subquery on Clientes, with
            ' idClienteMaster written inline.
            sqlTmp &= " WHERE SER.idCliente IN (SELECT idCliente FROM Clientes WHERE idClienteMaster = " & Trim(dtClientes.Rows(iClien)("idClienteMaster")) & ")"
            sqlTmp &= " AND SER.idCompe = COM.idCompe AND CON.idTipo = 4 AND CON.idConcepto = COM.idDeporte"
            sqlTmp &= " AND SER.idCompe > 1000"
            sqlTmp &= " AND SER.siglasProducto IN ('CNC','QUC','CCO','CDV')"
            sqlTmp &= " AND SER.idCuarentena = 0"
            ' Ordering by sport and then id writes each group's lines sport by sport.
            sqlTmp &= " ORDER BY COM.idDeporte, SER.idCompe"

            dtComp = New DataTable
            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                odbcAdapter.Fill(dtComp)
                odbcAdapter.Dispose()

            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            For iComp = 0 To dtComp.Rows.Count - 1

                sLinea = Trim(dtClientes.Rows(iClien)("nbClienteMaster"))
                sLinea &= "#Fixtures and standings"
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("idCompe"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("competition_name"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("sport"))

                PrintLine(1, sLinea)
            Next
            dtComp = Nothing

            ' RESULTS LIVE
            sqlTmp = "SELECT DISTINCT (SER.idCompe), COM.nbCompe AS competition_name, CON.nbConceptoING AS Sport FROM Servicios SER, Competiciones COM, Conceptos CON "
            sqlTmp &= " WHERE SER.idCliente IN (SELECT idCliente FROM Clientes WHERE idClienteMaster = " & Trim(dtClientes.Rows(iClien)("idClienteMaster")) & ")"
            sqlTmp &= " AND SER.idCompe = COM.idCompe AND CON.idTipo = 4 AND CON.idConcepto = COM.idDeporte"
            sqlTmp &= " AND SER.siglasProducto IN ('CR1','CRF','CND')"
            sqlTmp &= " AND SER.idCompe > 1000"
            sqlTmp &= " AND SER.idCuarentena = 0"
            sqlTmp &= " ORDER BY COM.idDeporte, SER.idCompe"

            dtComp = New DataTable
            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                odbcAdapter.Fill(dtComp)
                odbcAdapter.Dispose()

            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            For iComp = 0 To dtComp.Rows.Count - 1

                sLinea = Trim(dtClientes.Rows(iClien)("nbClienteMaster"))
                sLinea &= "#results Live"
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("idCompe"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("competition_name"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("sport"))

                PrintLine(1, sLinea)
            Next
            dtComp = Nothing

            ' NARRATION LIVE
            sqlTmp = "SELECT DISTINCT (SER.idCompe), COM.nbCompe AS competition_name, CON.nbConceptoING AS Sport FROM Servicios SER, Competiciones COM, Conceptos CON "
            sqlTmp &= " WHERE SER.idCliente IN (SELECT idCliente FROM Clientes WHERE idClienteMaster = " & Trim(dtClientes.Rows(iClien)("idClienteMaster")) & ")"
            sqlTmp &= " AND SER.idCompe = COM.idCompe AND CON.idTipo = 4 AND CON.idConcepto = COM.idDeporte"
            sqlTmp &= " AND SER.siglasProducto IN ('POB','PC1','PC2','PC8')"
            sqlTmp &= " AND SER.idCompe > 1000"
            sqlTmp &= " AND SER.idCuarentena = 0"
            sqlTmp &= " ORDER BY COM.idDeporte, SER.idCompe"

            dtComp = New DataTable
            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                odbcAdapter.Fill(dtComp)
                odbcAdapter.Dispose()

            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            For iComp = 0 To dtComp.Rows.Count - 1

                sLinea = Trim(dtClientes.Rows(iClien)("nbClienteMaster"))
                sLinea &= "#Narration Live"
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("idCompe"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("competition_name"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("sport"))

                PrintLine(1, sLinea)
            Next
            dtComp = Nothing

            ' RANKING
            sqlTmp = "SELECT DISTINCT (SER.idCompe), COM.nbCompe AS competition_name, CON.nbConceptoING AS Sport FROM Servicios SER, Competiciones COM, Conceptos CON "
            sqlTmp &= " WHERE SER.idCliente IN (SELECT idCliente FROM Clientes WHERE idClienteMaster = " & Trim(dtClientes.Rows(iClien)("idClienteMaster")) & ")"
            sqlTmp &= " AND SER.idCompe = COM.idCompe AND CON.idTipo = 4 AND CON.idConcepto = COM.idDeporte"
            sqlTmp &= " AND SER.siglasProducto IN ('DCO', 'DCF','OCF')"
            sqlTmp &= " AND SER.idCompe > 1000"
            sqlTmp &= " AND SER.idCuarentena = 0"
            sqlTmp &= " ORDER BY COM.idDeporte, SER.idCompe"

            dtComp = New DataTable
            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                odbcAdapter.Fill(dtComp)
                odbcAdapter.Dispose()

            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            For iComp = 0 To dtComp.Rows.Count - 1

                sLinea = Trim(dtClientes.Rows(iClien)("nbClienteMaster"))
                sLinea &= "#Ranking"
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("idCompe"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("competition_name"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("sport"))

                PrintLine(1, sLinea)
            Next
            dtComp = Nothing

            ' HISTORIC PLAYER/TEAM INFO
            sqlTmp = "SELECT DISTINCT (SER.idCompe), COM.nbCompe AS competition_name, CON.nbConceptoING AS Sport FROM Servicios SER, Competiciones COM, Conceptos CON "
            sqlTmp &= " WHERE SER.idCliente IN (SELECT idCliente FROM Clientes WHERE idClienteMaster = " & Trim(dtClientes.Rows(iClien)("idClienteMaster")) & ")"
            sqlTmp &= " AND SER.idCompe = COM.idCompe AND CON.idTipo = 4 AND CON.idConcepto = COM.idDeporte"
            sqlTmp &= " AND SER.siglasProducto IN ('FCE', 'FCJ')"
            sqlTmp &= " AND SER.idCompe > 1000"
            sqlTmp &= " AND SER.idCuarentena = 0"
            sqlTmp &= " ORDER BY COM.idDeporte, SER.idCompe"

            dtComp = New DataTable
            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                odbcAdapter.Fill(dtComp)
                odbcAdapter.Dispose()

            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            For iComp = 0 To dtComp.Rows.Count - 1

                sLinea = Trim(dtClientes.Rows(iClien)("nbClienteMaster"))
                sLinea &= "#historic player/team info"
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("idCompe"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("competition_name"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("sport"))

                PrintLine(1, sLinea)
            Next
            dtComp = Nothing

            ' HISTORIC PILOT/TEAM INFO
            sqlTmp = "SELECT DISTINCT (SER.idCompe), COM.nbCompe AS competition_name, CON.nbConceptoING AS Sport FROM Servicios SER, Competiciones COM, Conceptos CON "
            sqlTmp &= " WHERE SER.idCliente IN (SELECT idCliente FROM Clientes WHERE idClienteMaster = " & Trim(dtClientes.Rows(iClien)("idClienteMaster")) & ")"
            sqlTmp &= " AND SER.idCompe = COM.idCompe AND CON.idTipo = 4 AND CON.idConcepto = COM.idDeporte"
            sqlTmp &= " AND SER.siglasProducto IN ('PRF')"
            sqlTmp &= " AND SER.idCompe > 1000"
            sqlTmp &= " AND SER.idCuarentena = 0"
            sqlTmp &= " ORDER BY COM.idDeporte, SER.idCompe"

            dtComp = New DataTable
            Try
                Dim odbcAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMySQL)
                odbcAdapter.Fill(dtComp)
                odbcAdapter.Dispose()

            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            For iComp = 0 To dtComp.Rows.Count - 1

                sLinea = Trim(dtClientes.Rows(iClien)("nbClienteMaster"))
                sLinea &= "#historic pilot/team info."
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("idCompe"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("competition_name"))
                sLinea &= "#" & Trim(dtComp.Rows(iComp)("sport"))

                PrintLine(1, sLinea)
            Next
            dtComp = Nothing

        Next


        dtClientes = Nothing


        ' The file is closed only after every master has been written.
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Converts a column value for an ODBC text parameter: Nothing and DBNull both become "", and
    ''' anything else becomes its CStr text.
    ''' </summary>
    Private Function TextoDeColumna(ByVal valor As Object) As String
        If valor Is Nothing OrElse IsDBNull(valor) Then
            Return ""
        End If
        Return CStr(valor)
    End Function


End Module
