''' <summary>
''' Writes the event part of an XML results file: for each event of the current championship and
''' calendar it emits a comp element with its participants, its phases, one group per phase, the
''' result series (partidos) and an optional general classification. Control runs top-down from
''' VeldaTro_PRU_Sacar_Pruebas through Sacar_Xml_Pruebas, Grupos and Jornadas to Series,
''' Clasificacion and Series_Detalle, each level writing its opening tag, calling the next level and
''' then writing its closing tag. All output goes through the shared streamWriter and sLinea buffer,
''' and all queries use the shared odbcMysql connection and iCodCampeonato, so the file must be
''' opened by VeldaTro_Abrir_Fichero before any writer below runs. Calendar rows are split by Orden:
''' values from 1,000,000 up to but not including 1,500,000 are accumulated classification rows, and
''' all others are result series. Query errors are shown in a message box, and most writers close
''' the tags they opened before leaving.
''' </summary>
Module Funciones_Xml_Veldatro_PRU

    ''' <summary>
    ''' Entry point for one language and sport: opens the output file, lists the events and writes
    ''' one comp element per event, then closes the file. Events are the CalendarioPruebas rows of
    ''' the current championship with calendar iDeporte that join a Conceptos row of type 53 on the
    ''' event id, ordered by FechaUtc and then idPrueba. sDep is not read here.
    ''' </summary>
    Public Sub VeldaTro_PRU_Sacar_Pruebas(ByVal idIdioma As Integer, ByVal iDeporte As Short, ByVal sDep As String)
        Dim iModalidad As Integer
        Dim idPrueba As Integer
        Dim sTexto As String
        Dim sql As String
        Dim dtPruebas As DataTable
        Dim sFich As String
        Dim idTipoParticipante As Integer

        ' Opening comes first because every nested writer writes straight to the shared
        ' streamWriter; sFich is kept only to hand back to VeldaTro_Cerrar_Fichero.
        sFich = VeldaTro_Abrir_Fichero(idIdioma, iDeporte)

        'Pruebas
        sql = "SELECT DISTINCT(CPR.idPrueba), CPR.session_id_GSM as Modalidad, CPR.DesUTC as idTipoEnfrentamiento, CON.idTipoParticipante " &
              "  FROM CalendarioPruebas CPR, Conceptos CON"

        sql += " WHERE CPR.idCompe = " & Trim(iCodCampeonato) &
               "   AND CPR.idCal = " & Trim(iDeporte) &
               " AND CON.idTipo = " & Trim(53) &
               " AND CON.idConcepto = CPR.idPrueba"

        sql += "   ORDER BY CPR.FechaUtc, CPR.idPrueba"

        dtPruebas = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtPruebas)
            da.Dispose()
        Catch ex As Exception
            ' On a query error the writer is closed and cleared directly, without
            ' VeldaTro_Cerrar_Fichero, and no event is written.
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        ' An exception that escapes the nested writers' own handlers closes the writer and is
        ' rethrown, so VeldaTro_Cerrar_Fichero is skipped in that case.
        Try
        For i As Integer = 0 To dtPruebas.Rows.Count - 1
            ' Trim returns text that is implicitly converted to Integer; a non-numeric Modalidad
            ' throws and ends the run through the handler below.
            iModalidad = Trim(dtPruebas.Rows(i)("Modalidad"))
            idPrueba = dtPruebas.Rows(i)("idPrueba")
            sTexto = GetNbPruebaIdiomaStats(idIdioma, idPrueba)
            idTipoParticipante = Trim(dtPruebas.Rows(i)("idTipoParticipante"))
            ' Each call writes one complete comp element; the events appear in the query's date
            ' order.
            VeldaTro_PRU_Sacar_Xml_Pruebas(idIdioma, iDeporte, idPrueba, iModalidad, sTexto, idTipoParticipante)
        Next
        Catch ex As Exception
            streamWriter.Close()
            streamWriter = Nothing
            Throw
        End Try

        dtPruebas = Nothing

        ' Reached only when every event has been written without an escaping exception.
        Call VeldaTro_Cerrar_Fichero(sFich)

    End Sub
    ''' <summary>
    ''' Writes one comp element: the header and description, participants, the data block from
    ''' VeldaTro_Sacar_Seccion_Datos_Res_PRU, and then a fases list with one fase per phase.
    ''' iAbiertos counts the open elements (1 for comp, 2 for fases, 3 for a fase) so the outer
    ''' handler can close exactly those, innermost first, after an error.
    ''' </summary>
    Public Sub VeldaTro_PRU_Sacar_Xml_Pruebas(ByVal idIdioma As Integer, ByVal iDeporte As Integer, ByVal idPrueba As Integer, ByVal idModalidad As Integer, ByVal nbPrueba As String, ByVal idTipoParticipante As Integer)
        Dim sql As String
        Dim dtFase As DataTable
        Dim sTex As String
        Dim sTexto As String
        Dim iClasificacionAcumulada As Integer
        Dim iAbiertos As Integer = 0

        Try
            ' sLinea is a shared buffer that every writer in the module overwrites, so each line
            ' is written out before the next writer is called.
            sLinea = "<comp id_comp=" & Chr(34) & Trim(idPrueba) & Chr(34)
            sLinea += " id_moda=" & Chr(34) & Trim(idModalidad) & Chr(34)
            sLinea += ">"
            streamWriter.WriteLine(vbTab & vbTab & sLinea)
            iAbiertos = 1
            sLinea = "<desc_comp><![CDATA[" & Trim(nbPrueba) & "]]></desc_comp>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
            Call VeldaTro_PRU_Sacar_Seccion_Participantes(idIdioma, iDeporte, idPrueba, idTipoParticipante)

            Call VeldaTro_Sacar_Seccion_Datos_Res_PRU(idIdioma, iDeporte, 1)

            streamWriter.WriteLine(vbTab & vbTab & vbTab & "<fases>")
            iAbiertos = 2

            ' Phases are the distinct Jornada values of this event's calendar rows; the left join
            ' to Conceptos type 56 supplies HistoricoRes as clfGeneral, or '0' when no concept
            ' exists, and the phases are sorted by that value, then by date and time.
            sql = "SELECT DISTINCT (CAP.Jornada) AS idFase, CAP.session_id_GSM as idModalidad, IFNULL(CON.HistoricoRes, '0') as clfGeneral " &
                  " FROM CalendarioPruebas CAP"
            sql += " LEFT OUTER JOIN Conceptos CON ON idTipo = " & Trim(56) & " AND CON.idConcepto = CAP.Jornada"

            sql += " WHERE CAP.idCompe = " & Trim(iCodCampeonato) & "   AND CAP.idCal = " & Trim(iDeporte)
            sql += "   AND CAP.idPrueba = " & Trim(idPrueba)

            sql += " ORDER BY CON.HistoricoRes, Fecha, Hora"

            dtFase = New DataTable

            Try
                Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                da.Fill(dtFase)
                da.Dispose()
            Catch ex As Exception
                ' On a query error the already open fases and comp are closed here, and the method
                ' returns without reaching the outer handler.
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                streamWriter.WriteLine(vbTab & vbTab & vbTab & "</fases>")
                streamWriter.WriteLine(vbTab & vbTab & "</comp>")
                Exit Sub
            End Try

            For i As Integer = 0 To dtFase.Rows.Count - 1
                sLinea = "<fase id_fase=" & Chr(34) & Trim(dtFase.Rows(i)("idFase")) & Chr(34)

                ' Computed first because the same 0/1 flag is written as clas_gen and is passed on
                ' to the group writer as its con_clas value.
                iClasificacionAcumulada = CheckIfFaseTieneClasificacionAcumulada(iDeporte, idPrueba, dtFase.Rows(i)("idFase"))

                sLinea += " clas_gen=" & Chr(34) & Trim(iClasificacionAcumulada) & Chr(34)
                ' ord_fase is 1 when any result row of this phase in Noticias has HoraRevision
                ' other than '0', else 0.
                sLinea += " ord_fase=" & Chr(34) & Trim(CheckIfFaseTieneMedallas(iDeporte, idPrueba, dtFase.Rows(i)("idFase"))) & Chr(34)
                sLinea += ">"

                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                iAbiertos = 3
                sTex = Trim(dtFase.Rows(i)("clfGeneral"))

                ' An empty clfGeneral becomes the text "0", the same default as the IFNULL in the
                ' query, before it is passed to the phase name lookup.
                If sTex = "" Then sTex = 0
                sTexto = GetNbFaseIdiomaStats(idIdioma, dtFase.Rows(i)("idFase"), sTex)
                sLinea = "<desc_fase><![CDATA[" & sTexto & "]]></desc_fase>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                ' The phase id from the row is the phase key for the group, jornada, series and
                ' classification writers below.
                Call VeldaTro_PRU_Sacar_Seccion_Grupos(idIdioma, iDeporte, idPrueba, idModalidad, dtFase.Rows(i)("idFase"), iClasificacionAcumulada)

                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</fase>")
                iAbiertos = 2
            Next

            dtFase = Nothing

            streamWriter.WriteLine(vbTab & vbTab & vbTab & "</fases>")
            streamWriter.WriteLine(vbTab & vbTab & "</comp>")

        Catch Excep As Exception
            MsgBox(Excep.ToString)
            ' Closing tags are written innermost first, so a failure inside a fase still leaves
            ' fase, fases and comp closed in nesting order.
            If iAbiertos >= 3 Then streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</fase>")
            If iAbiertos >= 2 Then streamWriter.WriteLine(vbTab & vbTab & vbTab & "</fases>")
            If iAbiertos >= 1 Then streamWriter.WriteLine(vbTab & vbTab & "</comp>")
        End Try

    End Sub
    ''' <summary>
    ''' Every phase gets exactly one group with id 0, whose con_clas is the accumulated
    ''' classification flag. iFas is Short, so the phase id taken from the row is narrowed and a
    ''' Jornada above 32767 would overflow.
    ''' </summary>
    Public Sub VeldaTro_PRU_Sacar_Seccion_Grupos(ByVal idIdioma As Integer, ByVal iDep As Short, ByVal iPru As Integer, ByVal iMod As Integer, ByVal iFas As Short, ByVal iConClasificacion As Integer)

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<grupos>")

        sLinea = "<grupo id_grupo=" & Chr(34) & "0" & Chr(34)
        sLinea += " con_clas=" & Chr(34) & Trim(iConClasificacion) & Chr(34)
        sLinea += ">"

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

        Call VeldaTro_PRU_Sacar_Seccion_Jornadas(idIdioma, iDep, iPru, iMod, iFas)

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</grupo>")

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</grupos>")

    End Sub
    ''' <summary>
    ''' Writes a single jornada with id 1 and tipo P only when the phase has at least one series row
    ''' (Orden below 1,000,000 or from 1,500,000 up). The classification section is written
    ''' afterwards in every case, so a phase with classification data only gets a clasific and no
    ''' jornadas.
    ''' </summary>
    Public Sub VeldaTro_PRU_Sacar_Seccion_Jornadas(ByVal idIdioma As Integer, ByVal iDep As Integer, ByVal iPru As Integer, ByVal iMod As Integer, ByVal iFas As Integer)

        If CheckIfFaseTieneSeriesDeResultados(iDep, iPru, iFas) > 0 Then

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<jornadas>")

            Dim idJornada As String

            idJornada = "1"


            sLinea = "<jornada id_jor=" & Chr(34) & idJornada & Chr(34)
            sLinea += " tipo_jor=" & Chr(34) & "P" & Chr(34)

            ' The helper returns attribute text that is appended inside the opening tag before '>'
            ' closes it; its last argument is passed as 0.
            sLinea += VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas(idIdioma, iDep, iPru, iMod, iFas, 0)

            sLinea += ">"

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            Call VeldaTro_PRU_Sacar_Seccion_Series(idIdioma, iDep, iPru, iMod, iFas)

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</jornada>")

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</jornadas>")

        End If

        Call VeldaTro_PRU_Sacar_Seccion_Clasificacion(idIdioma, iDep, iPru, iMod, iFas)


    End Sub
    ''' <summary>
    ''' Writes one partido per calendar row of this event and phase whose Orden is outside the
    ''' classification range, in FechaUTC then Orden order. For example, Orden 12 becomes a partido,
    ''' while Orden 1,200,000 is skipped here and only counted by
    ''' CheckIfFaseTieneClasificacionAcumulada. Each partido gets agenda attributes built from its
    ''' whole row and a res block filled by the detail writer.
    ''' </summary>
    Public Sub VeldaTro_PRU_Sacar_Seccion_Series(ByVal idIdioma As Integer, ByVal iDep As Integer, ByVal iPru As Integer, ByVal iMod As Integer, ByVal iFas As Integer)

        Dim sql As String
        Dim dtPar As DataTable
        Dim iCon As Integer
        Dim sTexto As String

        sql = "SELECT * FROM CalendarioPruebas "
        sql += " WHERE idCompe = " & Trim(iCodCampeonato)
        sql += "   AND idPrueba = " & Trim(iPru)
        sql += "   AND Jornada  = " & Trim(iFas)
        sql += "   AND (Orden  <  " & Trim(1000000)
        sql += " OR Orden  >= " & Trim(1500000) & ")"
        sql += " ORDER BY FechaUTC, Orden"

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<partidos>")

        dtPar = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtPar)
            da.Dispose()
        Catch ex As Exception
            ' The partidos tag is already open, so it is closed before leaving to keep the file
            ' nested.
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partidos>")
            Exit Sub
        End Try

        For iCon = 0 To dtPar.Rows.Count - 1
            sLinea = "<partido id_partido=" & Chr(34) & Trim(dtPar.Rows(iCon)("Orden")) & Chr(34)
            sLinea += VeldaTro_Sacar_Atributos_Agenda(idIdioma, dtPar.Rows(iCon))
            sLinea += ">"

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Only a positive Orden gets a localized description; a row with Orden 0 or below
            ' still gets a partido and results, without desc_partido.
            If dtPar.Rows(iCon)("Orden") > 0 Then
                sTexto = GetNbSerieIdiomaStats(idIdioma, iDep, dtPar.Rows(iCon)("Orden"))
                sLinea = "<desc_partido><![CDATA[" & sTexto & "]]></desc_partido>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            End If

            ' The res element is always written with datos="1".
            sTexto = "1"
            sLinea = "<res datos=" & Chr(34) & sTexto & Chr(34)
            sLinea += ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Orden is the series key that Series_Detalle compares with FechaRevision in RES mode.
            Call VeldaTro_PRU_Sacar_Seccion_Series_Detalle(idIdioma, iDep, iPru, iMod, iFas, dtPar.Rows(iCon)("Orden"), "RES")

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</res>")


            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partido>")

        Next

        dtPar = Nothing

        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partidos>")


    End Sub
    ''' <summary>
    ''' Looks up classification series in Conceptos of type 57 for this sport, with the event and
    ''' phase ids compared as text against nbConceptoGsm and HistoricoRes, and with
    ''' idTipoParticipante above 0. If several rows match only the first is used; if none match, or
    ''' the query fails, nothing is written.
    ''' </summary>
    Public Sub VeldaTro_PRU_Sacar_Seccion_Clasificacion(ByVal idIdioma As Integer, ByVal iDep As Integer, ByVal iPru As Integer, ByVal iMod As Integer, ByVal iFas As Integer)

        Dim sql As String
        Dim dtPar As DataTable

        sql = "SELECT idConcepto As idSerie FROM Conceptos"
        sql += " WHERE idTipo  = " & Trim(57)
        sql += " AND idConceptoElvitra   = " & Trim(iDep)
        sql += "   AND nbConceptoGsm = '" & Trim(iPru) & "'"
        sql += "   AND HistoricoRes = '" & Trim(iFas) & "'"
        sql += "   AND idTipoParticipante > 0"


        dtPar = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtPar)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dtPar.Rows.Count > 0 Then

            sLinea = "<clasific tipo_clasif=" & Chr(34) & "G" & Chr(34) & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
            ' In CLF mode the detail writer adds no series filter, so the series id passed here
            ' does not narrow which rows are listed.
            Call VeldaTro_PRU_Sacar_Seccion_Series_Detalle(idIdioma, iDep, iPru, iMod, iFas, dtPar.Rows(0).Item("idSerie"), "CLF")
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</clasific>")

        End If

        dtPar = Nothing

    End Sub
    ''' <summary>
    ''' Writes one partic element per result row in Noticias under section 5000 for this sport,
    ''' championship, event (Titulo) and phase (HoraCreacion), ordered by idAccion. With sTipo RES
    ''' the rows are narrowed to series iSerie through FechaRevision and each value is written as
    ''' dato; with CLF there is no series filter and values are written as dato_csf. The row's
    ''' Noticia text holds named fields that are read through GetCampoResultado.
    ''' </summary>
    Public Sub VeldaTro_PRU_Sacar_Seccion_Series_Detalle(ByVal idIdioma As Integer, ByVal iDep As Integer, ByVal iPru As Integer, ByVal iMod As Integer, ByVal iFas As Integer, ByVal iSerie As Integer, ByVal sTipo As String)

        Dim sql As String
        Dim dtPar As DataTable
        Dim iCon As Integer
        Dim sTexto As String
        Dim sMed As String
        Dim sIdEsuf As String
        Dim sRes As String
        Dim sSta As String
        Dim sLinUno As String
        Dim bPartic As Boolean


        ' Event and phase ids are compared as quoted text, so Titulo and HoraCreacion must hold
        ' the plain numbers, for example '7', not '07'.
        sql = "SELECT * FROM Noticias"
        sql += " WHERE idSeccion = " & Trim(5000)
        sql += " AND idDeporte   = " & Trim(iDep)
        sql += " AND idCompe   = " & Trim(iCodCampeonato)

        sql += "   AND Titulo = '" & Trim(iPru) & "'"
        sql += "   AND HoraCreacion = '" & Trim(iFas) & "'"

        If sTipo <> "CLF" Then

            ' FechaRevision holds the series id, matching the Orden of the partido written by
            ' Sacar_Seccion_Series.
            sql += "   AND FechaRevision = '" & Trim(iSerie) & "'"

        End If

        sql += " ORDER BY idAccion"

        dtPar = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtPar)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        ' Each row has its own handler, so a bad row is reported and skipped and the loop moves
        ' on; bPartic records whether the opening partic tag was already written so that it can be
        ' closed.
        For iCon = 0 To dtPar.Rows.Count - 1

            Try
                bPartic = False

                ' A null Noticia becomes an empty string, and the field lookups below then work on
                ' that empty text.
                If Not IsDBNull(dtPar.Rows(iCon)("Noticia")) Then
                    sLinUno = Trim(dtPar.Rows(iCon)("Noticia"))
                Else
                    sLinUno = ""
                End If

                sLinea = "<partic id_partic=" & Chr(34) & Trim(dtPar.Rows(iCon)("Subtitulo")) & Chr(34)

                ' Only idAccion 1 gets ganador 1; every other value gets 0.
                If dtPar.Rows(iCon)("idAccion") = 1 Then
                    sLinea += " ganador=" & Chr(34) & "1" & Chr(34)
                Else
                    sLinea += " ganador=" & Chr(34) & "0" & Chr(34)
                End If
                sTexto = ""

                ' The idClasificadoLOC field drives both the medal and the result override below:
                ' 1, 2 and 3 pick a localized abbreviation through GetabrClasificadoIdioma, and
                ' any other value leaves medalla empty.
                sMed = GetCampoResultado(sLinUno, "idClasificadoLOC")

                Select Case sMed
                    Case "1"
                        sTexto = GetabrClasificadoIdioma(idIdioma, 1)

                    Case "2"
                        sTexto = GetabrClasificadoIdioma(idIdioma, 2)

                    Case "3"
                        sTexto = GetabrClasificadoIdioma(idIdioma, 3)

                End Select

                sLinea += " medalla=" & Chr(34) & sTexto & Chr(34)

                sLinea += ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                bPartic = True

                sRes = GetCampoResultado(sLinUno, "Resultado")
                sSta = ""

                ' Codes 5, 7, 8 and 9 replace the stored result with DNF, DNS, DSQ or NM, and 4, 6
                ' and 10 keep the result and add Q, q or R. For example, code 4 with Resultado
                ' 10.52 writes "10.52 Q", while code 7 writes "DNS " with a trailing space because
                ' no status is added.
                Select Case sMed
                    Case "5"
                        sRes = "DNF"
                    Case "7"
                        sRes = "DNS"
                    Case "4"
                        sSta = "Q"
                    Case "6"
                        sSta = "q"
                    Case "8"
                        sRes = "DSQ"
                    Case "9"
                        sRes = "NM"
                    Case "10"
                        sSta = "R"
                End Select

                ' The data id is always 1, so each partic carries a single value.
                sIdEsuf = "1"
                Select Case sTipo
                    Case "RES"
                        sLinea = "<dato id_dato=" & Chr(34) & sIdEsuf & Chr(34) & ">" & "<![CDATA[" & sRes & " " & sSta & "]]></dato>"
                    Case "CLF"
                        sLinea = "<dato_csf id_dato_csf=" & Chr(34) & sIdEsuf & Chr(34) & ">" & "<![CDATA[" & sRes & " " & sSta & "]]></dato_csf>"
                End Select
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partic>")

            Catch Excep As Exception
                MsgBox(Excep.ToString)
                If bPartic Then streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partic>")
            End Try

        Next

        dtPar = Nothing


    End Sub
    Public Sub kk()


    End Sub
    Public Sub VeldaTro_PRU_Sacar_Seccion_Participantes(ByVal idIdioma As Integer, ByVal iDeporte As Integer, ByVal idPrueba As Integer, ByVal idTipoParticipante As Integer)
        Dim sql As String
        Dim dtParti As DataTable
        Dim i As Integer
        Dim j As Short
        Dim arrIntegrantes() As String
        Dim Lista_partics As String
        Dim nbPartic As String
        Dim bPartic As Boolean

        Select Case idTipoParticipante
            Case 1
                sLinea = "<participantes partic_tipo=" & Chr(34) & "I" & Chr(34) & ">"
            Case 2
                sLinea = "<participantes partic_tipo=" & Chr(34) & "E" & Chr(34) & ">"
            Case 3
                sLinea = "<participantes partic_tipo=" & Chr(34) & "G" & Chr(34) & ">"
            Case Else
                sLinea = "<participantes partic_tipo=" & Chr(34) & "I" & Chr(34) & ">"
        End Select

        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        Select Case idTipoParticipante
            Case 1
                sql = "SELECT DISTINCT (NT.Subtitulo), JUG.nbJugador, JUG.Pais, PAI.idPaisISO, PAI.PaisINT, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Jugadores JUG, Paises PAI"
                sql += " WHERE NT.idSeccion = " & Trim(5000)
                sql += "   AND NT.idCompe = " & Trim(iCodCampeonato)
                sql += "   AND NT.idDeporte = " & Trim(iDeporte)
                sql += "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                ' Subtitulo is text, so it is cast to an unsigned number before it is compared
                ' with the numeric id.
                sql += "   AND CAST(NT.Subtitulo AS UNSIGNED) = JUG.idJugador AND JUG.Pais = PAI.Pais"
            Case 2
                sql = "SELECT DISTINCT(NT.Subtitulo), PAI.nbPais as nbJugador, PAI.Pais, PAI.idPaisISO, PAI.PaisINT, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Paises PAI"
                sql += " WHERE NT.idSeccion = " & Trim(5000)
                sql += "   AND NT.idCompe = " & Trim(iCodCampeonato)
                sql += "   AND NT.idDeporte = " & Trim(iDeporte)
                sql += "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                sql += "   AND CAST(NT.Subtitulo AS UNSIGNED) = PAI.idPaisISO"
            Case 3
                sql = "SELECT DISTINCT (NT.Subtitulo), EQU.nbEquipo as nbJugador, EQU.Pais, PAI.idPaisISO, PAI.PaisINT, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Equipos EQU, Paises PAI"
                sql += " WHERE NT.idSeccion = " & Trim(5000)
                sql += "   AND NT.idCompe = " & Trim(iCodCampeonato)
                sql += "   AND NT.idDeporte = " & Trim(iDeporte)
                sql += "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                sql += "   AND CAST(NT.Subtitulo AS UNSIGNED) = EQU.idEquipo AND EQU.Pais = PAI.Pais"
            Case Else
                sql = "SELECT DISTINCT (NT.Subtitulo), JUG.nbJugador, JUG.Pais, PAI.idPaisISO, PAI.PaisINT, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Jugadores JUG, Paises PAI"
                sql += " WHERE NT.idSeccion = " & Trim(5000)
                sql += "   AND NT.idCompe = " & Trim(iCodCampeonato)
                sql += "   AND NT.idDeporte = " & Trim(iDeporte)
                sql += "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                sql += "   AND CAST(NT.Subtitulo AS UNSIGNED) = JUG.idJugador AND JUG.Pais = PAI.Pais"
        End Select

        Lista_partics = ""

        dtParti = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtParti)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            ' The participantes tag is already open, so it is closed before leaving.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")
            Exit Sub
        End Try

        For i = 0 To dtParti.Rows.Count - 1

            Try
                bPartic = False

                ' The per-row handler reports a bad row and closes its partic tag if it was
                ' opened, then moves on to the next row.
                sLinea = "<partic id_partic=" & Chr(34) & Trim(dtParti.Rows(i)("Subtitulo")) & Chr(34)
                sLinea += " id_pais=" & Chr(34) & Trim(dtParti.Rows(i)("PaisINT")) & Chr(34)
                ' PaisINT is written both as id_pais and as PaisCOI.
                sLinea += " PaisCOI=" & Chr(34) & Trim(dtParti.Rows(i)("PaisINT")) & Chr(34)
                sLinea += " PaisISO=" & Chr(34) & Trim(dtParti.Rows(i)("PaisISO")) & Chr(34)
                sLinea += " idPaisISO=" & Chr(34) & Trim(dtParti.Rows(i)("idPaisISO")) & Chr(34)
                sLinea += ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                bPartic = True

                If Lista_partics <> "" Then
                    Lista_partics = Lista_partics + ","
                End If

                ' Val reads the leading number and CLng makes it whole, so a Subtitulo of " 0042"
                ' adds 42; the ids are joined with commas for the NOT IN filter of the second
                ' pass.
                Lista_partics = Lista_partics + CStr(CLng(Val(Trim(dtParti.Rows(i)("Subtitulo")))))

                ' Types 2 and 3 are named by the localized name of the idPaisIso country; players
                ' use nbJugador with commas turned into semicolons.
                Select Case idTipoParticipante
                    Case 2 To 3
                        nbPartic = GetNbPaisIdioma(idIdioma, dtParti.Rows(i)("idPaisIso"))
                    Case Else
                        nbPartic = Replace(dtParti.Rows(i)("nbJugador"), ",", ";")
                End Select

                ' The name is split on both commas and semicolons: "A, B" gives the entries "A"
                ' and " B", which are trimmed when written, and produces an integrantes list,
                ' while a name with neither separator gives one entry.
                arrIntegrantes = Split(Replace(dtParti.Rows(i)("nbJugador"), ",", ";"), ";")

                If arrIntegrantes.Length = 1 Then
                    ' Apostrophes are replaced with ´ only when the name is a single entry.
                    sLinea = "<nom><![CDATA[" & Replace(nbPartic, "'", "´") & "]]></nom>"
                Else
                    sLinea = "<nom><![CDATA[" & nbPartic & "]]></nom>"
                End If
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                If arrIntegrantes.Length > 1 Then
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<integrantes>")
                    For j = 0 To arrIntegrantes.Length - 1
                        sLinea = "<inte><![CDATA[" & Trim(arrIntegrantes(j)) & "]]></inte>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Next
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</integrantes>")
                End If

                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")

            Catch Excep As Exception
                MsgBox(Excep.ToString)
                If bPartic Then streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")
            End Try


        Next

        dtParti = Nothing

        Select Case idTipoParticipante
            Case 1
                sql = "SELECT DISTINCT (NT.idRevision), JUG.nbJugador, JUG.Pais, PAI.idPaisISO, PAI.PaisINT FROM Noticias NT, Jugadores JUG, Paises PAI"
                sql += " WHERE NT.idSeccion = " & Trim(5000)
                sql += "   AND NT.idCompe = " & Trim(iCodCampeonato)
                sql += "   AND NT.idDeporte = " & Trim(iDeporte)
                sql += "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                sql += "   AND NT.idRevision = JUG.idJugador AND JUG.Pais = PAI.Pais"
                ' Only ids of 0 or more are taken, and the NOT IN clause is added only when the
                ' first pass found ids, because an empty IN list would be invalid SQL.
                sql += "   AND NT.idRevision > -1"
                If Lista_partics <> "" Then
                    sql += "   AND NT.idRevision NOT IN (" & Lista_partics & ")"
                End If
            Case 2
                sql = "SELECT DISTINCT (NT.idRevision), PAI.nbPais as nbJugador, PAI.Pais, PAI.idPaisISO, PAI.PaisINT FROM Noticias NT, Paises PAI"
                sql += " WHERE NT.idSeccion = " & Trim(5000)
                sql += "   AND NT.idCompe = " & Trim(iCodCampeonato)
                sql += "   AND NT.idDeporte = " & Trim(iDeporte)
                sql += "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                sql += "   AND NT.idRevision = PAI.idPaisISO"
                sql += "   AND NT.idRevision > -1"
                If Lista_partics <> "" Then
                    sql += "   AND NT.idRevision NOT IN (" & Lista_partics & ")"
                End If
            Case 3
                sql = "SELECT DISTINCT (NT.idRevision), EQU.nbEquipo as nbJugador, EQU.Pais, PAI.idPaisISO, PAI.PaisINT FROM Noticias NT, Equipos EQU, Paises PAI"
                sql += " WHERE NT.idSeccion = " & Trim(5000)
                sql += "   AND NT.idCompe = " & Trim(iCodCampeonato)
                sql += "   AND NT.idDeporte = " & Trim(iDeporte)
                sql += "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                sql += "   AND NT.idRevision = EQU.idEquipo AND EQU.Pais = PAI.Pais"
                sql += "   AND NT.idRevision > -1"
                If Lista_partics <> "" Then
                    sql += "   AND NT.idRevision NOT IN (" & Lista_partics & ")"
                End If
            Case Else
                sql = "SELECT DISTINCT (NT.idRevision), JUG.nbJugador, JUG.Pais, PAI.idPaisISO, PAI.PaisINT FROM Noticias NT, Jugadores JUG, Paises PAI"
                sql += " WHERE NT.idSeccion = " & Trim(5000)
                sql += "   AND NT.idCompe = " & Trim(iCodCampeonato)
                sql += "   AND NT.idDeporte = " & Trim(iDeporte)
                sql += "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                sql += "   AND NT.idRevision = JUG.idJugador AND JUG.Pais = PAI.Pais"
                sql += "   AND NT.idRevision > -1"
                If Lista_partics <> "" Then
                    sql += "   AND NT.idRevision NOT IN (" & Lista_partics & ")"
                End If
        End Select

        ' The list has already been built into the query, so clearing it has no effect on this
        ' pass.
        Lista_partics = ""

        dtParti = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtParti)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")
            Exit Sub
        End Try

        ' This pass has no per-row handler, so an error here reaches the caller's handler in
        ' VeldaTro_PRU_Sacar_Xml_Pruebas.
        For i = 0 To dtParti.Rows.Count - 1

            ' Rows from this pass get only id_partic and id_pais, without the PaisCOI, PaisISO and
            ' idPaisISO attributes of the first pass.
            sLinea = "<partic id_partic=" & Chr(34) & Trim(dtParti.Rows(i)("idRevision")) & Chr(34)
            sLinea += " id_pais=" & Chr(34) & Trim(dtParti.Rows(i)("PaisINT")) & Chr(34)
            sLinea += ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

            Select Case idTipoParticipante
                Case 2 To 3
                    nbPartic = GetNbPaisIdioma(idIdioma, dtParti.Rows(i)("idPaisIso"))
                Case Else
                    nbPartic = Replace(dtParti.Rows(i)("nbJugador"), ",", ";")
            End Select

            ' Here the name is split on semicolons only and the comma replacement is applied just
            ' to the displayed name, so "A, B" stays one entry and gets no integrantes list.
            arrIntegrantes = Split(dtParti.Rows(i)("nbJugador"), ";")

            If arrIntegrantes.Length = 1 Then
                sLinea = "<nom><![CDATA[" & nbPartic & "]]></nom>"
            Else
                sLinea = "<nom><![CDATA[" & nbPartic & "]]></nom>"
            End If
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            If arrIntegrantes.Length > 1 Then
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<integrantes>")
                For j = 0 To arrIntegrantes.Length - 1
                    sLinea = "<inte><![CDATA[" & Trim(arrIntegrantes(j)) & "]]></inte>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                Next
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</integrantes>")
            End If

            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")

        Next

        dtParti = Nothing

        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")

    End Sub
    ''' <summary>
    ''' Returns 1 when Noticias holds at least one result row for this sport, championship, event
    ''' and phase whose HoraRevision is not '0', and otherwise 0. A failed query jumps to salir and
    ''' returns the initial 0. The caller writes the result as ord_fase.
    ''' </summary>
    Public Function CheckIfFaseTieneMedallas(ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idFase As Integer) As Integer

        Dim sql As String
        Dim dtNot As DataTable

        Dim bResultado As Integer = 0

        sql = "SELECT COUNT(*) FROM Noticias"
        sql += " WHERE idSeccion = " & Trim(5000)
        sql += " AND idDeporte   = " & Trim(idDeporte)
        sql += " AND idCompe   = " & Trim(iCodCampeonato)
        sql += "   AND Titulo = '" & Trim(idPrueba) & "'"
        sql += "   AND HoraCreacion = '" & Trim(idFase) & "'"
        sql += "   AND HoraRevision <> '0'"

        dtNot = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtNot)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo salir
        End Try

        If dtNot.Rows.Count > 0 Then
            If Not IsDBNull(dtNot.Rows.Item(0)) Then
                If dtNot.Rows.Item(0).Item(0) > 0 Then
                    bResultado = 1
                Else
                    bResultado = 0
                End If
            Else
                bResultado = 0
            End If
        Else
            bResultado = 0
        End If

        dtNot = Nothing

salir:
        Return bResultado

    End Function
    ''' <summary>
    ''' Returns 1 when the phase has any calendar row with Orden from 1,000,000 up to 1,499,999, and
    ''' otherwise 0, including when the query fails. For example, Orden 1,000,000 counts and
    ''' 1,500,000 does not.
    ''' </summary>
    Public Function CheckIfFaseTieneClasificacionAcumulada(ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idFase As Integer) As Integer

        Dim sql As String
        Dim dtNot As DataTable

        Dim bResultado As Integer = 0

        sql = "SELECT COUNT(*) FROM CalendarioPruebas"
        sql += " WHERE idCal   = " & Trim(idDeporte)
        sql += " AND idCompe   = " & Trim(iCodCampeonato)
        sql += "   AND idPrueba = " & Trim(idPrueba)
        sql += "   AND Jornada = " & Trim(idFase)
        sql += "   AND Orden  >= " & Trim(1000000)
        sql += "   AND Orden  < " & Trim(1500000)

        dtNot = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtNot)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo salir
        End Try

        If dtNot.Rows.Count > 0 Then
            If Not IsDBNull(dtNot.Rows.Item(0).Item(0)) Then
                If dtNot.Rows.Item(0).Item(0) > 0 Then
                    bResultado = 1
                Else
                    bResultado = 0
                End If
            Else
                bResultado = 0
            End If
        Else
            bResultado = 0
        End If

        dtNot = Nothing

salir:
        Return bResultado

    End Function
    ''' <summary>
    ''' Counts the rows outside that range (Orden below 1,000,000 or from 1,500,000 up) with the
    ''' same filters and returns 1 when there is any, so a phase can return 1 from both checks. The
    ''' Jornadas writer uses this to decide whether to emit the jornada block.
    ''' </summary>
    Public Function CheckIfFaseTieneSeriesDeResultados(ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idFase As Integer) As Integer

        Dim sql As String
        Dim dtNot As DataTable

        Dim bResultado As Integer = 0

        sql = "SELECT COUNT(*) FROM CalendarioPruebas"
        sql += " WHERE idCal   = " & Trim(idDeporte)
        sql += " AND idCompe   = " & Trim(iCodCampeonato)
        sql += "   AND idPrueba = " & Trim(idPrueba)
        sql += "   AND Jornada = " & Trim(idFase)
        sql += "   AND (Orden  < " & Trim(1000000)
        sql += "   OR Orden  >= " & Trim(1500000) & ")"

        dtNot = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtNot)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo salir
        End Try

        If dtNot.Rows.Count > 0 Then
            If Not IsDBNull(dtNot.Rows.Item(0).Item(0)) Then
                If dtNot.Rows.Item(0).Item(0) > 0 Then
                    bResultado = 1
                Else
                    bResultado = 0
                End If
            Else
                bResultado = 0
            End If
        Else
            bResultado = 0
        End If

        dtNot = Nothing

salir:
        Return bResultado

    End Function

End Module
