' Writes an XML feed file for one agenda day of a championship and publishes it.
' Xml_Directos_Syrovo writes a DG header element with competition, sport, modality, event, phase
' and series descriptors. It then writes a PELICULA list built from news rows whose creation date
' equals the agenda id, using the shared streamWriter, and closes that writer on every exit path.
' Finally it registers the file for remote sending or copies it to the online directory.
' GetDeportesDia returns the distinct sport ids held in CalendarioTmp for a date as a comma list,
' and their localized names through its ByRef argument.
Imports System.IO
Imports System.Text

Partial Module Funciones_Xml

    Public Sub Xml_Directos_Syrovo(ByVal idIdioma As Short, ByVal idAgenda As String, ByVal iNCols As Short, ByVal idDeporte As Integer, _
                                    ByVal idModalidad As Integer, ByVal idPrueba As Integer, ByVal idFase As Integer, ByVal idSerie As Integer, _
                                    ByVal nbPrueba As String)
        ' The file name is JOC_ plus the championship code, an underscore, idAgenda and .Xml, so
        ' idAgenda "A1" gives JOC_<code>_A1.Xml. The same name is reused for FN, FG, the send
        ' record and the copy target, so all of these change together.
        Dim sServicio As String = "JOC_" & sCodCampeonato & "_"
        sServicio = sServicio & idAgenda
        sServicio = sServicio & ".Xml"

        Dim dtNoticias As DataTable
        Dim it As Integer
        Dim Msg As String
        Dim sSql As String

        Try
            Dim sLiteralCPN As String
            ' A failed delete is ignored; the StreamWriter below opens with append False, so it
            ' overwrites any file it can open.
            If (My.Computer.FileSystem.FileExists(Unidad_Servidor & DIR_FLASH & sServicio)) Then
                Try
                    File.Delete(Unidad_Servidor & DIR_FLASH & sServicio)
                Catch ex As Exception
                    ''si no hay permisos
                End Try
            End If

            streamWriter = New StreamWriter(Unidad_Servidor & DIR_FLASH & sServicio, False, Encoding.UTF8)
            streamWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")

            streamWriter.WriteLine("<MIRARIX>")

            sLinea = "<DG" & " ID=""" & sCodCampeonato & """"
            sLinea = sLinea & " DES=""" & ANSI_To_UTF8(sCampeonato) & """"
            sLinea = sLinea & " NC=""" & ANSI_To_UTF8(sCampeonatoCorto) & """"
            ' DEP is fixed at 999, matching strDatosEnvio.idDep below; the real sport id travels
            ' in IDDEP.
            sLinea = sLinea & " DEP=""999"""
            sLinea = sLinea & " IDDEP=""" & Trim(CStr(idDeporte)) & """"
            sLinea = sLinea & " IDMOD=""" & Trim(CStr(idModalidad)) & """"
            sLinea = sLinea & " IDPRU=""" & Trim(CStr(idPrueba)) & """"
            sLinea = sLinea & " CODF=""" & Trim(CStr(idFase)) & """"
            sLinea = sLinea & " IDSERIE=""" & Trim(CStr(idSerie)) & """"
            sLinea = sLinea & " DEPORTE=""" & ANSI_To_UTF8(Trim(GetNbDeporteIdioma(idIdioma, idDeporte))) & """"
            sLinea = sLinea & " MOD=""" & ANSI_To_UTF8(Trim(GetNbModalidadIdioma(idIdioma, idModalidad))) & """"
            ' For sport 19 the caller's nbPrueba text is written as given instead of the stats
            ' lookup, and like the lookup results it does not pass through ANSI_To_UTF8.
            If idDeporte = 19 Then
                sLinea = sLinea & " PRU=""" & nbPrueba & """"
            Else
                sLinea = sLinea & " PRU=""" & GetNbPruebaIdiomaStats(idIdioma, idPrueba) & """"
            End If
            sLinea = sLinea & " FASE=""" & GetNbFaseIdiomaStats(idIdioma, idFase, 0) & """"
            sLinea = sLinea & " SERIE=""" & GetNbSerieIdiomaStats(idIdioma, idDeporte, idSerie) & """"

            sLinea = sLinea & " COLS=""" & Trim(CStr(iNCols)) & """"

            sLinea = sLinea & " FN=""" & sServicio & """"
            sLinea = sLinea & " FG=""" & sServicio & """"

            sLinea = sLinea & " IDUNICO=""" & Trim(CStr(idCompeUnico)) & """"
            sLinea = sLinea & " TEMP=""" & Trim(CStr(idTemporada)) & """"
            sLinea = sLinea & " IDM=""" & Trim(CStr(idIdioma)) & """"
            Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
            ' TS is local time packed as a 14-digit string: four-digit year, then two-digit month,
            ' day, hour, minute and second.
            sLinea = sLinea & " TS=""" & String.Format("{0:0000}", dtAhora.Year) & String.Format("{0:00}", dtAhora.Month) & String.Format("{0:00}", dtAhora.Day) & String.Format("{0:00}", dtAhora.Hour) & String.Format("{0:00}", dtAhora.Minute) & String.Format("{0:00}", dtAhora.Second) & """"

            sLinea = sLinea & "></DG>"

            streamWriter.WriteLine(sLinea)

            'DATOS DEL ENVIO
            ResetStrArchivoEnviar()
            strDatosEnvio.SiglasServicio = "JOC"
            strDatosEnvio.nbServicio = sServicio
            strDatosEnvio.SiglasServicioEnHeader = "JOC"

            ' The send record takes the championship, unique competition and season ids; home and
            ' away ids are zero, and ValdeGameId carries the trimmed agenda id that also filters
            ' the news query.
            strDatosEnvio.idCompe = iCodCampeonato
            strDatosEnvio.idCompeUnico = idCompeUnico
            strDatosEnvio.idTemp = idTemporada
            strDatosEnvio.idDep = 999
            strDatosEnvio.idLoc = 0
            strDatosEnvio.idVis = 0
            strDatosEnvio.FG = sServicio
            strDatosEnvio.FN = sServicio
            strDatosEnvio.ValdeGameId = Trim(idAgenda)

            'Noticias
            sSql = "SELECT * FROM Noticias"
            sSql = sSql & " WHERE idSeccion = " & Trim(CStr(7000))
            sSql = sSql & "  AND FechaCreacion = ?"
            sSql = sSql & "  AND idCompe = " & Trim(CStr(iCodCampeonato))
            sSql = sSql & "  AND idRevision <> 100"
            sSql = sSql & "  ORDER BY idNoticia"

            sLinea = "<PELICULA>"
            streamWriter.WriteLine(sLinea)

            dtNoticias = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("@FechaCreacion", Trim(idAgenda))
                da.Fill(dtNoticias)
                da.Dispose()
            Catch ex As Exception
                ' When the query fails, the writer is closed and the sub exits, leaving a file
                ' with the header and an unclosed PELICULA element that is never sent or copied.
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                streamWriter.Close()
                streamWriter = Nothing
                Exit Sub
            End Try
            For it = 0 To dtNoticias.Rows.Count - 1
                sLinea = "<PEL" & " ID=""" & Trim(CStr(dtNoticias.Rows(it).Item("idNoticia"))) & """"
                sLinea = sLinea & " TIPO=""" & Trim(CStr(dtNoticias.Rows(it).Item("Prioridad"))) & """"
                sLiteralCPN = Trim(CStr(dtNoticias.Rows(it).Item("Subtitulo")))
                ' Subtitle text is made safe for a double-quoted attribute. Quotes become
                ' apostrophes, ampersands become spaces, and < becomes &lt;. Replacing & before <
                ' keeps the inserted &lt; intact; "A & B <x>" becomes "A   B &lt;x>".
                sLiteralCPN = Replace(sLiteralCPN, """", "'")
                sLiteralCPN = Replace(sLiteralCPN, "&", " ")
                sLiteralCPN = Replace(sLiteralCPN, "<", "&lt;")

                sLinea = sLinea & " TXT1=""" & sLiteralCPN & """"
                sLiteralCPN = Trim(CStr(dtNoticias.Rows(it).Item("Noticia")))
                ' The news body gets the same three replacements, in the same order, for TXT2.
                sLiteralCPN = Replace(sLiteralCPN, """", "'")
                sLiteralCPN = Replace(sLiteralCPN, "&", " ")
                sLiteralCPN = Replace(sLiteralCPN, "<", "&lt;")
                sLinea = sLinea & " TXT2=""" & sLiteralCPN & """>"
                streamWriter.WriteLine(sLinea)
                sLinea = "</PEL>"
                streamWriter.WriteLine(sLinea)
            Next

            dtNoticias = Nothing

            sLinea = "</PELICULA>"
            streamWriter.WriteLine(sLinea)

            sLinea = "</MIRARIX>"
            streamWriter.WriteLine(sLinea)

            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing

        Catch ex As Exception
            ' Any other failure closes the writer if it is open and exits before the send or copy
            ' step.
            MsgBox(ex.ToString)
            If streamWriter IsNot Nothing Then
                streamWriter.Close()
                streamWriter = Nothing
            End If
            Exit Sub
        End Try

        Msg = ""
        ' The test is case-insensitive because of UCase. A directory name containing REMOTO sends
        ' the file through SalvarFicheroAEnviar, where a nonzero return is treated as failure and
        ' Msg carries its detail. Otherwise the file is copied with overwrite enabled.
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sServicio, Msg) <> 0 Then
                Msg = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & _
                      sServicio & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & Msg
                MsgBox(Msg)
                Exit Sub
            End If
        Else
            Try
                My.Computer.FileSystem.CopyFile(Unidad_Servidor & DIR_FLASH & sServicio, Unidad_OnLine & DirectorioOnLine & sServicio, True)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sServicio & " al directorio: " & Unidad_OnLine & DirectorioOnLine & sServicio & " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString())
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the sport ids for the given date, and fills sNbDeportes with matching names in the
    ''' same order.
    ''' </summary>
    Public Function GetDeportesDia(ByVal Fecha As String, ByVal idIdioma As Integer, ByRef sNbDeportes As String) As String
        Dim sDeportes As String
        Dim dr() As DataRow
        Dim dtSource As DataTable
        Dim it As Integer
        Dim strOrden As String
        Dim strCampos As String
        Dim sValor As String
        Dim sDesDeportes As String

        sDeportes = ""
        strCampos = "Fecha = " & Trim(Fecha)
        strOrden = "idDeporte"

        dtSource = DsBaseDatos.Tables("CalendarioTmp")
        ' ToTable with distinct True keeps one row per Fecha/idDeporte pair, so a sport with
        ' several calendar entries on the date is listed once.
        Dim dvSource As DataView = New DataView(dtSource)

        'SELECT name, address FROM contact GROUP BY name, address
        Dim dtOutput As DataTable = dvSource.ToTable(True, "Fecha", "idDeporte")

        ' Fecha is concatenated unquoted into the filter expression, so it must be a literal that
        ' DataTable.Select can compare with the Fecha column.
        strCampos = "Fecha = " & Fecha
        strOrden = "idDeporte"
        dr = dtOutput.Select(strCampos, strOrden)

        sValor = ""
        sDesDeportes = ""
        ' With no matching rows, UBound of the empty array is -1, so the loop is skipped and both
        ' results are empty. Sports 3 and 7 give "3,7" and their two names joined by a comma.
        For it = 0 To UBound(dr)
            If sValor = "" Then
                sValor = Trim(CStr(dr(it).Item("idDeporte")))
                sDesDeportes = Trim(GetNbDeporteIdioma(idIdioma, CInt(dr(it).Item("idDeporte"))))
            Else
                sValor = sValor & "," & Trim(CStr(dr(it).Item("idDeporte")))
                sDesDeportes = sDesDeportes & "," & Trim(GetNbDeporteIdioma(idIdioma, CInt(dr(it).Item("idDeporte"))))
            End If
        Next

        sDeportes = sValor
        sNbDeportes = sDesDeportes
        GetDeportesDia = sDeportes
    End Function

End Module
