' Builds championship results and news XML files and delivers them for publishing.
' Xml_Resultados_Pruebas and Xml_Directos each write one file line by line through the
' module-level streamWriter and sLinea. Each then fills the shared strDatosEnvio after calling
' ResetStrArchivoEnviar. Finally it either registers the file through SalvarFicheroAEnviar or
' copies it into the online directory. XML_Todos_Los_Resultados writes no file itself: it walks
' the championship's configured concepts, dispatches each to a generator chosen by participant
' type, and ends with Xml_Medallero. Because writer and line buffer are shared variables, one
' generator must finish before another starts.
Imports System.IO
Imports System.Xml

Partial Module Funciones_Xml

    ''' <summary>
    ''' Writes the results file for one sport and modality, with one PRUEBA block for each event
    ''' that has results, then delivers it. It does nothing at all when
    ''' CheckIfExistenResultadosDeporteModalidad returns 0.
    ''' </summary>
    Public Sub Xml_Resultados_Pruebas(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer)

        Dim sNomArchivo As String
        Dim sTable As DataTable
        Dim iTable As Integer
        Dim sSQL As String
        Dim ErrorLabel As String
        Dim sFile As String

        ' Exiting here, before the writer is opened, means no file is created or overwritten when
        ' there are no results.
        If (CheckIfExistenResultadosDeporteModalidad(idDeporte, idModalidad)) = 0 Then
            Exit Sub
        End If

        ' Name pattern JOP_<championship code>_<sport>_<modality>.Xml with both ids zero-padded to
        ' five digits; sport 7 and modality 12 give JOP_<code>_00007_00012.Xml.
        sNomArchivo = "JOP_" & sCodCampeonato & "_"
        sNomArchivo = sNomArchivo _
                      & String.Format("{0:00000}", idDeporte) _
                      & "_"
        sNomArchivo = sNomArchivo _
                      & String.Format("{0:00000}", idModalidad)
        sNomArchivo = sNomArchivo & ".Xml"

        sFile = Unidad_Servidor & DIR_FLASH & sNomArchivo
        ' Append is False, so an existing file of the same name is overwritten. The writer is the
        ' shared module field that every later WriteLine in this method and in
        ' Res_Fases_EnPruebas's block relies on.
        streamWriter = New System.IO.StreamWriter(sFile, False, System.Text.Encoding.UTF8)

        sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
        streamWriter.WriteLine(sLinea)
        sLinea = "<MIRARIX>"
        streamWriter.WriteLine(sLinea)
        ' The DG header is built as one string and written in a single line. FN and FG both carry
        ' the bare file name, and TEM and TEMP both carry the season id.
        sLinea = "<DG ID=""" & sCodCampeonato & """"
        sLinea = sLinea & " DES=""" & ANSI_To_UTF8(sCampeonato) & """"
        sLinea = sLinea & " NC=""" & ANSI_To_UTF8(sCampeonatoCorto) & """"
        sLinea = sLinea & " DEP=""999"""
        ' Trim on an Integer converts it to its decimal text, which is how numeric ids become
        ' attribute values here.
        sLinea = sLinea & " IDDEP=""" & Trim(idDeporte) & """"
        sLinea = sLinea & " IDMOD=""" & Trim(idModalidad) & """"
        sLinea = sLinea & " DEPDES=""" & ANSI_To_UTF8(Trim(GetNbDeporteIdioma(idIdioma, idDeporte))) & """"
        sLinea = sLinea & " MODDES=""" & ANSI_To_UTF8(Trim(GetNbModalidadIdioma(idIdioma, idModalidad))) & """"
        sLinea = sLinea & " FN=""" & sNomArchivo & """"
        sLinea = sLinea & " FG=""" & sNomArchivo & """"
        sLinea = sLinea & " IDUNICO=""" & Trim(idCompeUnico) & """"
        sLinea = sLinea & " TEM=""" & Trim(idTemporada) & """"
        sLinea = sLinea & " TEMP=""" & Trim(idTemporada) & """"
        sLinea = sLinea & " IDM=""" & Trim(idIdioma) & """"
        ' TS is local time as 14 digits, yyyyMMddHHmmss. All parts come from a single read of the
        ' clock.
        Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
        sLinea = sLinea & " TS=""" & String.Format("{0:0000}", dtAhora.Year) _
                         & String.Format("{0:00}", dtAhora.Month) _
                         & String.Format("{0:00}", dtAhora.Day) _
                         & String.Format("{0:00}", dtAhora.Hour) _
                         & String.Format("{0:00}", dtAhora.Minute) _
                         & String.Format("{0:00}", dtAhora.Second) _
                         & """"

        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(sLinea)

        ' The reset has to come before the field assignments below, so that no values left over
        ' from an earlier file leak into this file's send data.
        ResetStrArchivoEnviar()

        strDatosEnvio.SiglasServicio = "JOP"
        strDatosEnvio.nbServicio = sNomArchivo
        strDatosEnvio.SiglasServicioEnHeader = "JOP"
        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada
        strDatosEnvio.idDep = idDeporte
        ' Local and visitor ids are 0 because this file is per sport and modality, not per match.
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = sNomArchivo
        strDatosEnvio.FN = sNomArchivo

        sLinea = "<CLASIFICACIONES>"
        streamWriter.WriteLine(sLinea)

        ' Gets each event id once for this championship. The sport id is matched against idCal and
        ' the modality against session_id_GSM.
        sSQL = "SELECT DISTINCT(idPrueba) FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND idCal = " & Trim(idDeporte)
        sSQL = sSQL & " AND session_id_GSM = " & Trim(idModalidad)

        sTable = New DataTable
        Try
            Dim sqlConn As New Odbc.OdbcDataAdapter(sSQL, Modulos_Connection_String_odbc.odbcMysql)
            sqlConn.Fill(sTable)
            sqlConn.Dispose()
        Catch ex As Exception
            ' A failed query closes the half-written file and returns before delivery, so the
            ' partial file stays on the server drive but is never sent.
            ErrorLabel = ", sqltmp = " & sSQL & ". Err: " & ex.ToString()
            MsgBox(ErrorLabel)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        ' An empty result set simply yields an empty CLASIFICACIONES element.
        For iTable = 0 To sTable.Rows.Count - 1

            ' Events without results for this sport and modality are skipped entirely, so no empty
            ' PRUEBA tags appear.
            If (CheckIfExistenResultadosPruebaModalidad(idDeporte, sTable.Rows(iTable).Item("idPrueba"), idModalidad) > 0) Then

                sLinea = "<PRUEBA"
                sLinea = sLinea & " IDPRU=""" & Trim(sTable.Rows(iTable).Item("idPrueba")) & """"
                ' The event name is inserted as returned by GetNbPruebaIdiomaStats, without the
                ' ANSI_To_UTF8 conversion applied to the header names.
                sLinea = sLinea & " DESPRU=""" & GetNbPruebaIdiomaStats(idIdioma, sTable.Rows(iTable).Item("idPrueba")) & """"
                sLinea = sLinea & " >" 'Previendo los liveXmls que van a salir...
                streamWriter.WriteLine(sLinea)

                ' The open and close PRUEBA tags bracket this call, so anything it writes through
                ' the shared writer lands inside this event. The last argument is passed as 0.
                Res_Fases_EnPruebas(idIdioma, idDeporte, idModalidad, sTable.Rows(iTable).Item("idPrueba"), 0)

                sLinea = "</PRUEBA>"
                streamWriter.WriteLine(sLinea)
            End If
        Next

        sTable = Nothing

        sLinea = "</CLASIFICACIONES>"
        streamWriter.WriteLine(sLinea)

        sLinea = "</MIRARIX>"
        streamWriter.WriteLine(sLinea)

        ' Flush and Close must finish before delivery below, which reads the file from disk.
        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing

        Dim ErrDescrip As String = ""
        ' The target depends on DirectorioOnLine. If it contains REMOTO, in any case, the file
        ' goes through SalvarFicheroAEnviar, where a nonzero return is treated as failure.
        ' Otherwise it is copied directly.
        If (InStr(UCase(DirectorioOnLine), "REMOTO") > 0) Then
            If (SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sNomArchivo, ErrDescrip) <> 0) Then
                ErrDescrip = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sNomArchivo _
                      & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & ErrDescrip
                MsgBox(ErrDescrip)
                Exit Sub
            End If
        Else
            Try
                ' The overwrite argument True replaces any earlier copy of the same file in the
                ' online directory.
                My.Computer.FileSystem.CopyFile(Unidad_Servidor & DIR_FLASH & sNomArchivo, Unidad_OnLine & DirectorioOnLine & sNomArchivo, True)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sNomArchivo _
           & " al directorio: " & Unidad_OnLine & DirectorioOnLine & sNomArchivo _
           & ". Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString())
                Exit Sub
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Generates results for every concept listed in the championship's InfoAdicional and then the
    ''' medal table. Each database failure shows a message and abandons the whole run, including the
    ''' medal table.
    ''' </summary>
    Public Sub XML_Todos_Los_Resultados(ByVal idIdioma As Integer)

        Dim sTable, sTable2, sTable3 As DataTable
        Dim iTable As Integer
        Dim sSQL As String
        Dim ErrorLabel As String

        Dim Where_IN As String
        Dim vWhereIN() As String
        Dim vConceptos() As String
        Dim iConcepto As Short
        Dim sConcepto As String
        Dim pos1 As Short
        Dim altResultados As Short
        Dim idTipoParticipante As Short
        Dim Id_Hist_Res As Integer
        Dim idCompeDeporteOlimpico As Integer

        sSQL = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(iCodCampeonato)
        sTable = New DataTable
        Try
            Dim sqlConn As New Odbc.OdbcDataAdapter(sSQL, Modulos_Connection_String_odbc.odbcMysql)
            sqlConn.Fill(sTable)
            sqlConn.Dispose()
        Catch ex As Exception
            ErrorLabel = ", sqltmp = " & sSQL & ". Err: " & ex.ToString()
            MsgBox(ErrorLabel)
            Exit Sub
        End Try

        ' If the championship row is missing, no concept is processed, but Xml_Medallero below
        ' still runs.
        If sTable.Rows.Count > 0 Then
            Dim vInfoAdic() As String

            ' InfoAdicional is split on #. Segment 0 holds the concept id list, and segment 3 is
            ' read only for participant type 4, so that case needs at least four segments.
            vInfoAdic = Split(Trim(sTable.Rows(0).Item("InfoAdicional")), "#")
            ' A comma list such as 87,90 yields two concepts, each processed in turn by the loop
            ' below.
            vConceptos = Split(vInfoAdic(0), ",")


            For iConcepto = 0 To UBound(vConceptos)


                ' Leer la info del concepto de lugares de resultados !!

                sSQL = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(36)
                sSQL = sSQL _
                       & " AND idConcepto = ?"

                sTable2 = New DataTable

                Try
                    Dim sqlConn As New Odbc.OdbcDataAdapter(sSQL, Modulos_Connection_String_odbc.odbcMysql)
                    ' ODBC binds parameters by position to the ? placeholder, so the name given
                    ' here does not matter, only the order of additions.
                    sqlConn.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(vConceptos(iConcepto)))
                    sqlConn.Fill(sTable2)
                    sqlConn.Dispose()
                Catch ex As Exception
                    ErrorLabel = ", sqltmp = " & sSQL & ". Err: " & ex.ToString()
                    MsgBox(ErrorLabel)
                    Exit Sub
                End Try

                If (sTable2.Rows.Count > 0) Then

                    ' 20101229
                    ' 414(SC101229)#"$3/14";;87,90$S;EL;;#100031,105228$S;REDR;;$S;REDR;;#
                    ' 414(SC101229)#"3/14";;87,90;S;EL;;#100031,105228;S;REDR;;;S;REDR;;#
                    Where_IN = Trim(sTable2.Rows(0).Item("Where_IN"))

                    ' The participant type read here decides which generator is called for every
                    ' entry of the type 44 concept.
                    idTipoParticipante = sTable2.Rows(0).Item("idTipoParticipante")
                    ' HistoricoRes links this concept to the type 44 concept queried next. CInt
                    ' throws if the column is not numeric, and that exception is not caught here.
                    Id_Hist_Res = CInt(sTable2.Rows(0).Item("HistoricoRes"))

                    ' The id is the Integer from CInt, so the text put into this query is always
                    ' numeric.
                    sSQL = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(44)
                    sSQL = sSQL _
                           & " AND idConcepto = " & Trim(Id_Hist_Res)

                    sTable3 = New DataTable

                    Try
                        Dim sqlConn As New Odbc.OdbcDataAdapter(sSQL, Modulos_Connection_String_odbc.odbcMysql)
                        sqlConn.Fill(sTable3)
                        sqlConn.Dispose()
                    Catch ex As Exception
                        ErrorLabel = ", sqltmp = " & sSQL & ". Err: " & ex.ToString()
                        MsgBox(ErrorLabel)
                        Exit Sub
                    End Try

                    ' A missing type 44 concept skips this concept silently and moves to the next.
                    If sTable3.Rows.Count > 0 Then

                        ' Entries are split on ##. A trailing ## leaves an empty last entry, which
                        ' contains no = and is skipped by the check below.
                        vWhereIN = Split(Trim(sTable3.Rows(0).Item("Where_IN")), "##") ' Lista de conceptos separada por ##

                        For altResultados = 0 To UBound(vWhereIN)

                            ' 'Para cada parametro en vWhereIN con el idTipo = 44 -- los conceptos anteriormente buscados deben ser los mismos parametros
                            ' que los Where_IN que cuelgan de los id tipo = 44.
                            ' a coger la variable "Lugares" de cada uno de los parametros y grabarlos en la tabla "Resultados", si hubiera
                            ' mas de un parametro que llamara a un mismo concepto -> 32, hay que grabar 1 en la tabla Resultado por cada pareja
                            ' concepto - conceptoHistorico

                            pos1 = InStr(vWhereIN(altResultados), "=")

                            ' Only text after the first = is used. It is trimmed and stripped of
                            ' double quotes, so an entry x="12" gives sConcepto 12.
                            If (pos1 <> 0) Then
                                sConcepto = Replace(Trim(Mid(vWhereIN(altResultados), pos1 + 1)), """", "")

                                ' Depende del idTipoParticipante del id tipo = 36, 1:prueba, 3:encuentro, 4:competicion

                                ' 20110210
                                ' 5199(SC090210)#"Masculino";5;6;1;1##
                                ' 57143(SC020510)#"J. Roda";5;7;3;1##

                                Select Case idTipoParticipante
                                    ' Participant types other than 1, 3 and 4 match no case and
                                    ' produce nothing.
                                    Case 1 'Pruebas
                                        Xml_Resultados_Pruebas_Stats(idIdioma, vConceptos(iConcepto), sConcepto)
                                    Case 3 'Partidos
                                        Xml_Resultados_Partidos_Stats(idIdioma, vConceptos(iConcepto), sConcepto)
                                    Case 4 'Competicion

                                        ' CInt requires sConcepto to be numeric here, while the
                                        ' other two cases pass it on as text.
                                        idCompeDeporteOlimpico = GetIdCompeDeporteOlimpico(vInfoAdic(3), vConceptos(iConcepto), CInt(sConcepto))

                                        Xml_Resultados_PartidosDrasara(idIdioma, vConceptos(iConcepto), sConcepto, idCompeDeporteOlimpico)

                                End Select

                            End If
                        Next

                    End If
                    sTable3 = Nothing

                End If
                sTable2 = Nothing

            Next

        End If
        ' Runs after all concepts, whether or not any were found.
        sTable = Nothing

        'Llamada al medallero del juego olimpico.
        Xml_Medallero(0)

    End Sub

    '20110202 Nueva funcion -- Para generar XML con noticias de la agenda del día.
    Public Sub Xml_Directos(ByVal idIdioma As Short, ByVal idAgenda As String, ByVal iNCols As Short, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPrueba As Integer, ByVal idFase As Integer, ByVal idSerie As Integer, ByVal nbPrueba As String)

        ' Writes the news file for one agenda day and one sport, modality, event, phase and series
        ' context, then delivers it the same way as the results file. idAgenda serves as the file
        ' name suffix, the FechaCreacion filter and ValdeGameId.
        Dim sNomArchivo As String
        Dim sTable As DataTable
        Dim iTable As Integer
        Dim sSQL As String
        Dim ErrorLabel As String

        ' Name pattern JOB_<championship code>_<idAgenda>.Xml, so one file per agenda value.
        sNomArchivo = "JOB_" & sCodCampeonato & "_"
        sNomArchivo = sNomArchivo & idAgenda
        sNomArchivo = sNomArchivo & ".Xml"

        Try

            'Comprobar si existe y borrarle previamente ...
            If My.Computer.FileSystem.FileExists(Unidad_Servidor & DIR_FLASH & sNomArchivo) Then
                Try
                    ' A failed delete is ignored. The writer below opens with append False, which
                    ' truncates any surviving file anyway.
                    File.Delete(Unidad_Servidor & DIR_FLASH & sNomArchivo)
                Catch ex As Exception
                End Try
            End If

            ' Everything from here to the closing tag sits inside the outer Try, so any failure
            ' skips delivery.
            streamWriter = New System.IO.StreamWriter(Unidad_Servidor & DIR_FLASH & sNomArchivo, False, System.Text.Encoding.UTF8)

            streamWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
            streamWriter.WriteLine("<MIRARIX>")

            sLinea = "<DG ID=""" & sCodCampeonato & """"
            sLinea = sLinea & " DES=""" & ANSI_To_UTF8(sCampeonato) & """"
            sLinea = sLinea & " NC=""" & ANSI_To_UTF8(sCampeonatoCorto) & """"
            sLinea = sLinea & " DEP=""999"""
            sLinea = sLinea & " IDDEP=""" & Trim(idDeporte) & """"
            sLinea = sLinea & " IDMOD=""" & Trim(idModalidad) & """"
            sLinea = sLinea & " IDPRU=""" & Trim(idPrueba) & """"
            sLinea = sLinea & " CODF=""" & Trim(idFase) & """"
            sLinea = sLinea & " IDSERIE=""" & Trim(idSerie) & """"
            sLinea = sLinea & " DEPORTE=""" & ANSI_To_UTF8(Trim(GetNbDeporteIdioma(idIdioma, idDeporte))) & """"
            sLinea = sLinea & " MOD=""" & ANSI_To_UTF8(Trim(GetNbModalidadIdioma(idIdioma, idModalidad))) & """"
            ' Sport 19 uses the caller-supplied event name. All others look it up by idPrueba.
            If idDeporte = 19 Then
                sLinea = sLinea & " PRU=""" & nbPrueba & """"
            Else
                sLinea = sLinea & " PRU=""" & GetNbPruebaIdiomaStats(idIdioma, idPrueba) & """"
            End If


            'Venia dentro de la parte de Angular.
            sLinea = sLinea & " FASE=""" & GetNbFaseIdiomaStats(idIdioma, idFase, 0) & """"
            ' FASE and SERIE names are looked up without ANSI_To_UTF8 conversion. The phase lookup
            ' gets 0 as its third argument.
            sLinea = sLinea & " SERIE=""" & GetNbSerieIdiomaStats(idIdioma, idDeporte, idSerie) & """"

            ' COLS passes the caller's column count straight through.
            sLinea = sLinea & " COLS=""" & Trim(iNCols) & """"

            sLinea = sLinea & " FN=""" & sNomArchivo & """"
            sLinea = sLinea & " FG=""" & sNomArchivo & """"
            sLinea = sLinea & " IDUNICO=""" & Trim(idCompeUnico) & """"
            sLinea = sLinea & " TEMP=""" & Trim(idTemporada) & """"
            sLinea = sLinea & " IDM=""" & Trim(idIdioma) & """"
            Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
            sLinea = sLinea & " TS=""" & String.Format("{0:0000}", dtAhora.Year) _
                             & String.Format("{0:00}", dtAhora.Month) _
                             & String.Format("{0:00}", dtAhora.Day) _
                             & String.Format("{0:00}", dtAhora.Hour) _
                             & String.Format("{0:00}", dtAhora.Minute) _
                             & String.Format("{0:00}", dtAhora.Second) _
                             & """"

            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(sLinea)

            ResetStrArchivoEnviar()

            strDatosEnvio.SiglasServicio = "JOB"
            strDatosEnvio.nbServicio = sNomArchivo
            strDatosEnvio.SiglasServicioEnHeader = "JOB"
            strDatosEnvio.idCompe = iCodCampeonato
            strDatosEnvio.idCompeUnico = idCompeUnico
            strDatosEnvio.idTemp = idTemporada
            ' Unlike the results file, the sport id sent here is fixed at 999 rather than
            ' idDeporte.
            strDatosEnvio.idDep = 999
            strDatosEnvio.idLoc = 0
            strDatosEnvio.idVis = 0
            strDatosEnvio.FG = sNomArchivo
            strDatosEnvio.FN = sNomArchivo

            ' The agenda value also identifies the file to the sending side.
            strDatosEnvio.ValdeGameId = Trim(idAgenda)

            ' Selects the championship's news created on the agenda value, in section 7000,
            ' excluding revision 100, ordered by idNoticia so the output order is stable.
            sSQL = "SELECT * FROM Noticias"
            sSQL = sSQL _
                        & " WHERE idSeccion = " & Trim(7000)  '20110204 esta MAL (7000 Son las olimpiadas,si, pero no es la unica seccion de la agenda)
            sSQL = sSQL _
                        & "  AND FechaCreacion = ?"
            sSQL = sSQL _
                        & "  AND idCompe = " & Trim(iCodCampeonato)
            sSQL = sSQL _
                & "  AND idRevision <> 100"
            sSQL = sSQL _
                & "  ORDER BY idNoticia"


            ' PELICULA is opened before the query, so a query failure leaves an unclosed element
            ' in the partial file.
            sLinea = "<PELICULA>"
            streamWriter.WriteLine(sLinea)

            sTable = New DataTable
            Try
                Dim sqlConn As New Odbc.OdbcDataAdapter(sSQL, Modulos_Connection_String_odbc.odbcMysql)
                ' The trimmed agenda string is bound to the single ? placeholder for
                ' FechaCreacion.
                sqlConn.SelectCommand.Parameters.AddWithValue("@FechaCreacion", Trim(idAgenda))
                sqlConn.Fill(sTable)
                sqlConn.Dispose()
            Catch ex As Exception
                ErrorLabel = ", sqltmp = " & sSQL & ". Err: " & ex.ToString()
                MsgBox(ErrorLabel)
                streamWriter.Close()
                streamWriter = Nothing
                Exit Sub
            End Try

            ' Each news row becomes one PEL element. ID comes from idNoticia and TIPO from
            ' Prioridad.
            For iTable = 0 To sTable.Rows.Count - 1
                sLinea = "<PEL ID=""" & Trim(sTable.Rows(iTable).Item("idNoticia")) & """"
                sLinea = sLinea & " TIPO=""" & Trim(sTable.Rows(iTable).Item("Prioridad")) & """>"
                streamWriter.WriteLine(sLinea)

                sLinea = "<TXT1>"
                streamWriter.WriteLine(sLinea)
                ' Subtitle and body go inside CDATA, so their text is written without escaping.
                sLinea = "<![CDATA[" & Trim(sTable.Rows(iTable).Item("Subtitulo")) & "]]>"
                streamWriter.WriteLine(sLinea)
                sLinea = "</TXT1>"
                streamWriter.WriteLine(sLinea)

                sLinea = "<TXT2>"
                streamWriter.WriteLine(sLinea)
                sLinea = "<![CDATA[" & Trim(sTable.Rows(iTable).Item("Noticia")) & "]]>"
                streamWriter.WriteLine(sLinea)
                sLinea = "</TXT2>"
                streamWriter.WriteLine(sLinea)

                sLinea = "</PEL>"
                streamWriter.WriteLine(sLinea)

            Next

            sTable = Nothing

            sLinea = "</PELICULA>"
            streamWriter.WriteLine(sLinea)

            sLinea = "</MIRARIX>"
            streamWriter.WriteLine(sLinea)

            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing

        Catch ex As Exception

            ' Any other failure, such as a lookup or write error, closes the writer if it was
            ' opened and returns without delivery.
            MsgBox(ex.ToString)
            If streamWriter IsNot Nothing Then
                streamWriter.Close()
                streamWriter = Nothing
            End If
            Exit Sub

        End Try

        Dim ErrDescrip As String = ""
        ' Delivery reads the closed file and routes it by DirectorioOnLine exactly as
        ' Xml_Resultados_Pruebas does.
        If (InStr(UCase(DirectorioOnLine), "REMOTO") > 0) Then
            If (SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sNomArchivo, ErrDescrip) <> 0) Then
                ErrDescrip = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sNomArchivo _
                      & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & ErrDescrip
                MsgBox(ErrDescrip)
                Exit Sub
            End If
        Else
            Try
                My.Computer.FileSystem.CopyFile(Unidad_Servidor & DIR_FLASH & sNomArchivo, Unidad_OnLine & DirectorioOnLine & sNomArchivo, True)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sNomArchivo _
                             & " al directorio: " & Unidad_OnLine & DirectorioOnLine & sNomArchivo _
                             & " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString())
                Exit Sub
            End Try
        End If

    End Sub

End Module
