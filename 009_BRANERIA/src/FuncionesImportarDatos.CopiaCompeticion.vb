' Copies a competition's data to another competition id in a MySQL database over the shared ODBC
' connection odbcMysql, building each SQL statement as concatenated text. CopiaCompeticionOlimpica
' drives the full copy: CopiarCompeticion must confirm that the destination exists and copy
' InfoAdicional, and only then do the calendar, medal, headline and latest-news copies run.
' CopiarCalendarioPruebas clears the destination calendar and re-inserts every source row. For
' each row it looks up the new row id and uses the old and new ids to recopy results and live-text
' news. CopiarCaledarioPruebasUnDeporte copies one sport's rows with a rebuilt nbPrueba string and
' a new venue, date and time, and ArreglarSeries renumbers type-57 Conceptos rows. In every method
' a database error shows a MsgBox and ends that method, and rows already written stay in place.
Imports System.Data.odbc

Partial Module FuncionesImportarDatos
    ''' <summary>
    ''' Reads the old competition's rows for one sport (idCal = idDeporte) and inserts each into
    ''' idCompeNew. idPrueba, Jornada, Orden, idPruebaUnico, DesUTC and session_id_GSM are kept;
    ''' every row gets the same fechaNew, HoraNew and idEstadioNew, with idEstado and chkPuntua set
    ''' to 0. The first failing insert stops the loop, and the earlier inserts remain.
    ''' </summary>
    Sub CopiarCaledarioPruebasUnDeporte(ByVal idCompeOld As Integer, ByVal idCompeNew As Integer, ByVal idDeporte As Integer,
                                        ByVal idEstadioNew As Integer, ByVal fechaNew As String, ByVal HoraNew As String)

        Dim sSql30 As String
        Dim tb30 As DataTable
        Dim i As Integer
        Dim nbPrueba As String
        Dim nbPrb As String
        Dim bClfG As String
        Dim M As String

        sSql30 = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompeOld)
        sSql30 &= " AND idCal = " & Trim(idDeporte)
        If idDeporte = 49 Then
            sSql30 &= " AND idPrueba NOT IN(427,429,435,440)" 'pruebas bronce dobles play-off 
        End If
        tb30 = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql30, odbcMysql)
            da.Fill(tb30)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql30 & ". Err: " & ex.ToString)
            Return
        End Try

        For i = 0 To tb30.Rows.Count - 1

            ' Only three keys are read out of the source nbPrueba through GetCampoResultado;
            ' everything else in it is replaced by the string rebuilt below.
            nbPrueba = Trim(tb30.Rows(i)("nbPrueba"))
            'nbPrb
            'El contenido de nbPrb lo usa win para la parte del titulo de la pantalla. 
            nbPrb = GetCampoResultado(nbPrueba, "nbPrb")
            'bClfG
            'El contenido de bClfG lo usa win para decidir si muestra el combo de AvanceClasificando . 
            bClfG = GetCampoResultado(nbPrueba, "bClfG")
            'M
            'El contenido de M lo usa el win para decidir si muestra el control de Puntos. 
            M = GetCampoResultado(nbPrueba, "M")

            ' Rebuilds nbPrueba as "key"="value" pairs joined by "##". dto, Ñ and idTv are reset
            ' to "0", and M, nbPrb and bClfG carry the values read above. For example, M="1",
            ' nbPrb="Final" and bClfG="0" give
            ' "dto"="0"##"M"="1"##"Ñ"="0"##"idTv"="0"##"nbPrb"="Final"##"bClfG"="0".
            nbPrueba = "" & Chr(34) & "dto" & Chr(34) & "="
            nbPrueba &= Chr(34) & "0" & Chr(34)
            nbPrueba &= "##" & Chr(34) & "M" & Chr(34) & "=" & Chr(34) & M & Chr(34)
            nbPrueba &= "##" & Chr(34) & "Ñ" & Chr(34) & "=" & Chr(34) & "0" & Chr(34)
            nbPrueba &= "##" & Chr(34) & "idTv" & Chr(34) & "=" & Chr(34) & "0" & Chr(34)
            nbPrueba &= "##" & Chr(34) & "nbPrb" & Chr(34) & "=" & Chr(34) & nbPrb & Chr(34)
            nbPrueba &= "##" & Chr(34) & "bClfG" & Chr(34) & "=" & Chr(34) & bClfG & Chr(34)

            sSql30 = "INSERT INTO CalendarioPruebas ("
            sSql30 &= "idCompe"
            sSql30 &= ",idCal"
            sSql30 &= ",idPrueba"
            sSql30 &= ",nbPrueba"
            sSql30 &= ",Jornada"
            sSql30 &= ",Fecha"
            sSql30 &= ",Hora"
            sSql30 &= ",idEstado"
            sSql30 &= ",Orden"
            sSql30 &= ",chkPuntua"
            sSql30 &= ",abrPrueba"
            sSql30 &= ",idPruebaUnico"
            sSql30 &= ",FechaUTC"
            sSql30 &= ",DesUTC"
            sSql30 &= ",session_id_GSM"
            sSql30 &= ") VALUES ("
            sSql30 &= Trim(idCompeNew)
            sSql30 &= "," & Trim(idDeporte)
            ' The same idPrueba test is repeated for Orden further down, so the remapped row gets
            ' both the new idPrueba and the shifted Orden.
            If tb30.Rows(i)("idPrueba") = 437 Then
                sSql30 &= "," & Trim(1500070) 'Para Tokio 2020, almacenaremos el Torneo de consolacion en el idPrueba 1500070
            Else
                sSql30 &= "," & Trim(tb30.Rows(i)("idPrueba"))
            End If
            sSql30 &= ",'" & FormatMysqlText(nbPrueba) & "'"
            sSql30 &= "," & Trim(tb30.Rows(i)("Jornada"))
            sSql30 &= ",'" & FormatMysqlText(fechaNew) & "'"
            sSql30 &= ",'" & FormatMysqlText(HoraNew) & "'"
            sSql30 &= "," & 0 'idEstado
            If tb30.Rows(i)("idPrueba") = 437 Then
                sSql30 &= "," & Trim(tb30.Rows(i)("Orden") + 22969)  'Para Tokio 2020, al orden del Torneo de consolacion le sumamos 22969
            Else
                sSql30 &= "," & Trim(tb30.Rows(i)("Orden"))
            End If
            sSql30 &= "," & 0 'chkPuntua
            ' By position in the column list this value fills abrPrueba, written as quoted text.
            sSql30 &= ",'" & Trim(idEstadioNew) & "'"
            sSql30 &= "," & Trim(tb30.Rows(i)("idPruebaUnico"))

            Dim fecha As Date
            ' An empty fechaNew leaves FechaUTC empty. Otherwise fechaNew is read as yyyyMMdd and
            ' HoraNew as HHmm, and both are rebuilt zero-padded after passing through a Date. For
            ' example, HoraNew "0930" gives hour 9 and minute 30, which are passed on again as
            ' "0930".
            If fechaNew <> "" Then
                fecha = New Date(Mid(fechaNew, 1, 4), Mid(fechaNew, 5, 2), Mid(fechaNew, 7, 2), Mid(HoraNew, 1, 2), Mid(HoraNew, 3, 2), "00")
                sSql30 &= ",'" & PonerFechaHoraUTC(Trim(fecha.Year) & String.Format("{0:00}", fecha.Month) & String.Format("{0:00}", fecha.Day), (String.Format("{0:00}", fecha.Hour) & String.Format("{0:00}", fecha.Minute))) & "'"
            Else
                sSql30 &= ",''"
            End If

            sSql30 &= ",'" & FormatMysqlText(Trim(tb30.Rows(i)("DesUTC"))) & "'"
            sSql30 &= ",'" & FormatMysqlText(Trim(tb30.Rows(i)("session_id_GSM"))) & "'"

            sSql30 &= ")"

            Try
                Dim icmd As New OdbcCommand(sSql30, odbcMysql)
                icmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql30) & ", Err: " & ex.ToString)
                Return
            End Try

        Next

        tb30 = Nothing

    End Sub

    ''' <summary>
    ''' Selects type-57 Conceptos above 57160 whose names do not start with 'Clasificación' and
    ''' gives them consecutive ids from 57161, in the order the query returns them. For each
    ''' renumbered concept, the matching CalendarioPruebas Orden in competition 11057 is moved to
    ''' the same new number. A concept whose old id is already an Orden in competition 11027 is only
    ''' reported and keeps its id.
    ''' </summary>
    Sub ArreglarSeries()
        Dim tb30, tb31 As DataTable
        Dim i As Integer
        Dim sSql30 As String
        Dim iNum As Integer
        Dim R As Integer
        Dim ii As Integer

        iNum = 57160
        sSql30 = "SELECT * FROM Conceptos WHERE idTipo = 57 AND idConcepto > 57160 AND nbConcepto NOT LIKE 'Clasificación%'"

        tb30 = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql30, odbcMysql)
            da.Fill(tb30)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql30 & ". Err: " & ex.ToString)
            Return
        End Try


        ' iNum starts at 57161 and advances only after a concept has been renumbered, so skipped
        ' rows leave no gap. For example, old ids 57300 and 57305, with neither reported, become
        ' 57161 and 57162.
        iNum += 1
        For i = 0 To tb30.Rows.Count - 1
            ii = CInt(tb30.Rows(i)("idConcepto"))
            sSql30 = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & 11027 & " AND Orden = " & Trim(ii)


            tb31 = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sSql30, odbcMysql)
                da.Fill(tb31)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql30 & ". Err: " & ex.ToString)
                Return
            End Try


            If tb31.Rows.Count > 0 Then
                MsgBox("EXISTE la serie " & Trim(ii) & " en Tokio 2020")
            Else
                sSql30 = "UPDATE Conceptos SET idConcepto = " & Trim(iNum) & "  WHERE idTipo = 57 And idConcepto = " & Trim(tb30.Rows(i)("idConcepto"))
                Try
                    Dim icmd As New OdbcCommand(sSql30, odbcMysql)
                    R = icmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sSql30) & ", Err: " & _
                        "      " & ex.ToString)
                    Return
                End Try

                ' Orden has to be moved with the same iNum as the concept update above, before the
                ' increment, so both tables point to the same new number.
                sSql30 = "UPDATE CalendarioPruebas SET Orden = " & Trim(iNum) & "  WHERE idCompe = " & 11057 & " AND Orden = " & Trim(ii)
                iNum += 1
                Try
                    Dim icmd As New OdbcCommand(sSql30, odbcMysql)
                    R = icmd.ExecuteNonQuery()
                    If R > 0 Then
                        R = R
                    End If
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sSql30) & ", Err: " & _
                        "      " & ex.ToString)
                    Return
                End Try
            End If
            tb31 = Nothing
        Next
        tb30 = Nothing
    End Sub

    ''' <summary>
    ''' Each step runs only when CopiarCompeticion returns True. The later Copiar routines return
    ''' nothing, so a failure inside one does not stop the next. "Fin del proceso" appears whether
    ''' or not anything was copied.
    ''' </summary>
    Sub CopiaCompeticionOlimpica(idCompeOri As Integer, idCompeDest As Integer)

        '1 Copiar Competición.
        If CopiarCompeticion(idCompeOri, idCompeDest) = True Then

            '2 Copiar Calendario Pruebas
            CopiarCalendarioPruebas(idCompeOri, idCompeDest)

            '3 Copiar Calendario Deportes
            CopiarCalendarioDeportes(idCompeOri, idCompeDest)

            '4 Copiar CalendarioPruebasRondas
            'no hay datos

            '5 Copiar Medallero
            CopiarMedallero(idCompeOri, idCompeDest)

            '6 Copiar Medallero Detalle
            CopiarMedalleroDetalle(idCompeOri, idCompeDest)

            '7 Copiar Titulares
            CopiarTitulares(idCompeOri, idCompeDest)

            '8 Copiar Ultima Hora
            CopiarUltimaHora(idCompeOri, idCompeDest)

        End If

        MsgBox("Fin del proceso")

    End Sub

    ''' <summary>
    ''' Returns True when the destination row exists and the InfoAdicional step does not fail. If
    ''' the origin has no Competiciones row, nothing is updated and the result is still True.
    ''' </summary>
    Function CopiarCompeticion(ByVal idCompeOri As Integer, ByVal idCompeDest As Integer) As Boolean

        Dim sSql100 As String
        Dim tb100 As DataTable

        CopiarCompeticion = False


        sSql100 = "SELECT idCompe FROM Competiciones " _
                & " WHERE idCompe = " & Trim(idCompeDest)
        tb100 = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql100, odbcMysql)
            da.Fill(tb100)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql100 & ". Err: " & ex.ToString)
            CopiarCompeticion = False
            Exit Function
        End Try
        ' The destination competition must already exist, because this function only updates it
        ' and never inserts it.
        If tb100.Rows.Count = 0 Then
            MsgBox("No existe la competicion destino en la tabla competiciones, Creala antes de compiar.", vbCritical + vbOKOnly, "Atención")
            CopiarCompeticion = False
            Exit Function
        End If

        '2 Copiamos InfoAdicional
        tb100 = Nothing
        sSql100 = "SELECT InfoAdicional " _
           & " FROM Competiciones " _
           & " WHERE idCompe = " & Trim(idCompeOri)
        tb100 = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql100, odbcMysql)
            da.Fill(tb100)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql100 & ". Err: " & ex.ToString)
            CopiarCompeticion = False
            Exit Function
        End Try
        ' Only the first returned origin row is used as the source of InfoAdicional.
        If tb100.Rows.Count > 0 Then

            '2 actualizamos InfoAdicional en la competicion destino.
            sSql100 = "UPDATE Competiciones SET InfoAdicional " _
                & "='" & FormatMysqlText(tb100.Rows(0)("InfoAdicional")) & "'"
            sSql100 &= " WHERE idCompe = " & Trim(idCompeDest)
            Try
                Dim icmd As New OdbcCommand(sSql100, odbcMysql)
                icmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql100) & ", Err: " & _
                    "      " & ex.ToString)
                CopiarCompeticion = False
                Exit Function
            End Try

        End If
        tb100 = Nothing

        CopiarCompeticion = True
    End Function

    ''' <summary>
    ''' Deletes the destination calendar before copying, so running the copy again replaces the rows
    ''' instead of duplicating them. Source rows are processed in idCal order. Each row is inserted,
    ''' and then its results and live-text news are cleared and copied before the next row starts.
    ''' </summary>
    Sub CopiarCalendarioPruebas(idCompeOri As Integer, idCompeDest As Integer)
        Dim tb100 As DataTable
        Dim i As Integer
        Dim sSql100 As String
        Dim sFields As String
        Dim sValues As String
        Dim c As Integer
        Dim Jornada As Integer
        Dim Serie As Integer
        Dim idCal As Integer
        Dim idPrueba As Integer
        Dim oldID As Integer
        Dim newId As Integer

        '1 Borramos Calendario Pruebas
        sSql100 = "DELETE  FROM CalendarioPruebas" _
            & " WHERE idCompe = " & Trim(idCompeDest)

        Try
            Dim icmd As New OdbcCommand(sSql100, odbcMysql)
            icmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql100) & ", Err: " & _
                "      " & ex.ToString)
            Exit Sub
        End Try

        '2 Copiamos Calendario Pruebas
        sSql100 = "SELECT * FROM CalendarioPruebas" _
            & " WHERE idCompe = " & Trim(idCompeOri) & " ORDER by idCal"
        tb100 = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql100, odbcMysql)
            da.Fill(tb100)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql100 & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To tb100.Rows.Count - 1
            sValues = ""
            sFields = ""

            ' Orden (used as the series), Jornada (the phase) and idPrueba identify the new row
            ' for GetIdAgenda. They also key the news rows deleted below.
            Serie = CInt(tb100.Rows(i)("Orden"))
            Jornada = CInt(tb100.Rows(i)("Jornada"))
            idPrueba = CInt(tb100.Rows(i)("idPrueba"))
            oldID = CInt(tb100.Rows(i)("id"))
            idCal = CInt(tb100.Rows(i)("idCal"))
            For c = 0 To tb100.Columns.Count - 1

                ' id is left out of the insert, so the new row's id differs from the source's. It
                ' is recovered afterwards through GetIdAgenda.
                If tb100.Columns(c).ColumnName <> "id" Then

                    If sFields <> "" Then
                        sFields &= ","
                    End If
                    sFields &= tb100.Columns(c).ColumnName

                    If sValues <> "" Then
                        sValues &= ","
                    End If

                    If tb100.Columns(c).ColumnName <> "idCompe" Then
                        ' A null is written as NULL; other String values are quoted and escaped,
                        ' and other types are written as their plain text form.
                        If IsDBNull(tb100.Rows(i)(c)) Then
                            sValues &= "NULL"
                        ElseIf tb100.Columns(c).DataType Is System.Type.GetType("System.String") Then
                            sValues &= "'" & FormatMysqlText(tb100.Rows(i)(c)) & "'"
                        Else
                            sValues &= Trim(tb100.Rows(i)(c))
                        End If
                    Else
                        ' idCompe is the only column whose value is replaced, so the destination
                        ' row is otherwise a copy of the source row.
                        sValues &= Trim(idCompeDest)
                    End If

                End If
            Next

            ' Fields and values are appended in the same column order within one loop, so they
            ' match by position.
            sSql100 = " INSERT INTO CalendarioPruebas (" & sFields & ") VALUES (" & sValues & ")"

            ' A failed insert exits the whole routine, leaving the destination calendar partly
            ' copied.
            Try
                Dim icmd As New OdbcCommand(sSql100, odbcMysql)
                icmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql100) & ", Err: " & _
                    "      " & ex.ToString)
                Exit Sub
            End Try

            ' newId can only be looked up after the insert. The oldID/newId pair is what
            ' CopiarResultados and CopiarDirectos receive to link the source's data to the new
            ' row.
            newId = GetIdAgenda(idCompeDest, idPrueba, Jornada, Serie)
            WriteLog("Prueba Insertada: idDeporte = " & Trim(idCal) & ",  idAgenda = " & Trim(newId) & ", idPrueba = " & Trim(idPrueba) & ", idFase= " & Trim(Jornada) & ", idSerie = " & Trim(Serie))

            ' 3.- COPIAMOS NOTICIAS DE RESULTADOS
            sSql100 = "DELETE FROM Noticias WHERE idSeccion = 5000"
            ' Clears the destination's section-5000 news whose Titulo, FechaRevision and
            ' HoraRevision hold idPrueba, Jornada and Serie as text, so that the CopiarResultados
            ' call below writes them fresh.
            sSql100 &= " AND idCompe = " & Trim(idCompeDest)
            sSql100 &= " AND Titulo = '" & Trim(idPrueba) & "'"
            sSql100 &= " AND FechaRevision = '" & Trim(Jornada) & "'"
            sSql100 &= " AND HoraRevision = '" & Trim(Serie) & "'"

            Try
                Dim icmd As New OdbcCommand(sSql100, odbcMysql)
                icmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql100) & ", Err: " & _
                    "      " & ex.ToString)
                Exit Sub
            End Try
            CopiarResultados(idCompeOri, idCompeDest, oldID, newId)
            WriteLog("Copia de Resultados: idDeporte = " & Trim(idCal) & ",  idAgenda = " & Trim(newId) & ", idPrueba = " & Trim(idPrueba) & ", idFase= " & Trim(Jornada) & ", isSerie = " & Trim(Serie))


            ' 4.- COPIAMOS NOTICIAS DE DIRECTOS
            sSql100 = "DELETE FROM Noticias WHERE idSeccion = 7000"
            ' Clears the matching section-7000 entries by the same three keys before
            ' CopiarDirectos copies them.
            sSql100 &= " AND idCompe = " & Trim(idCompeDest)
            sSql100 &= " AND Titulo = '" & Trim(idPrueba) & "'"
            sSql100 &= " AND FechaRevision = '" & Trim(Jornada) & "'"
            sSql100 &= " AND HoraRevision = '" & Trim(Serie) & "'"

            Try
                Dim icmd As New OdbcCommand(sSql100, odbcMysql)
                icmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql100) & ", Err: " & _
                    "      " & ex.ToString)
                Exit Sub
            End Try
            CopiarDirectos(idCompeOri, idCompeDest, oldID, newId)
            WriteLog("Copia de Directos: idDeporte = " & Trim(idCal) & ",  idAgenda = " & Trim(newId) & ", idPrueba = " & Trim(idPrueba) & ", idFase= " & Trim(Jornada) & ", isSerie = " & Trim(Serie))

        Next


        tb100 = Nothing

    End Sub


End Module
