' Writes two kinds of XML output through the module-level streamWriter, always building each line
' in the shared sLinea. ListarResultadosPartidoComoPrueba reads the result rows for one
' competition, sport, modality, event, phase and series, and writes a local and a visiting PUESTO
' element for each row. It never opens or closes the writer, so a caller must already have a file
' open. Xml_Bigrafias_Deportistas produces a complete file: it opens the writer, writes the header
' and the DG element, and fills strDatosEnvio. It then writes one DEPORTISTA per joined biography
' row, closes the file, and either registers it for remote sending or copies it to the online
' directory.
Imports System.IO
Imports System.Text

Partial Module Funciones_Xml

    Public Sub ListarResultadosPartidoComoPrueba(ByVal idIdioma As Integer, _
                                                 ByVal idDeporte As Integer, _
                                                 ByVal idModalidad As Integer, _
                                                 ByVal idPrueba As Integer, _
                                                 ByVal idSubprueba As Integer, _
                                                 ByVal icodFase As Integer, _
                                                 ByVal idSerie As Integer)

        Dim tbResultadosPartidoPruebaStats As DataTable
        Dim iPos As Integer
        Dim nbLocalTmp As String
        Dim nbVisitanteTmp As String
        Dim siglas_local, siglas_visitante As String
        Dim sqltmp As String
        Dim iTipoParticipante As Short
        Dim nbAuxGrupo1 As String
        Dim nbAuxGrupo2 As String

        ' The participant type decides how NOM is built in both elements of each pair; a type
        ' other than 1, 2 or 3 leaves NOM out entirely.
        iTipoParticipante = GetTipoParticipantePruebaStats(idDeporte, idPrueba)

        ' Event, phase and series are compared as quoted text against the Titulo, HoraCreacion and
        ' FechaRevision columns. The ORDER BY on idAccion fixes the order in which the PUESTO
        ' pairs are written.
        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)
        sqltmp = sqltmp & " AND idCompe = " & Trim(iCodCampeonato)
        sqltmp = sqltmp & " AND idDeporte = " & Trim(idDeporte)
        sqltmp = sqltmp & " AND TipoProtagonista = " & Trim(idModalidad)
        sqltmp = sqltmp & " AND Titulo = '" & Trim(idPrueba) & "'"
        sqltmp = sqltmp & " AND HoraCreacion = '" & Trim(icodFase) & "'"
        sqltmp = sqltmp & " AND FechaRevision = '" & Trim(idSerie) & "'"
        sqltmp = sqltmp & " ORDER BY idAccion ASC"
        tbResultadosPartidoPruebaStats = New DataTable
        Try
            Dim DaTemporal As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            DaTemporal.Fill(tbResultadosPartidoPruebaStats) : DaTemporal.Dispose()
        Catch ex As Exception
            ' On a query failure nothing is written for this call and the writer is left open for
            ' the caller.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        With tbResultadosPartidoPruebaStats
            For iPos = 0 To tbResultadosPartidoPruebaStats.Rows.Count - 1
                ' Noticia holds the packed result record; every field written for both sides is
                ' read out of it through GetCampoResultado with a field key.
                nbLocalTmp = Trim(.Rows(iPos)("Noticia"))

                ' An idAccion of 999 gives an empty ID on both elements of the pair. Otherwise the
                ' local element takes idAccion and the visiting one idAccion + 1, so idAccion 4
                ' yields IDs "4" and "5".
                If Trim(.Rows(iPos)("idAccion")) = "999" Then
                    sLinea = "<PUESTO ID=" & Chr(34) & Chr(34)
                Else
                    sLinea = "<PUESTO ID=" & Chr(34) & Trim(.Rows(iPos)("idAccion")) & Chr(34)
                End If

                ' Subtitulo carries the local participant's id, while idRevision carries the
                ' visiting one's.
                sLinea = sLinea & " IDDEPORTISTA=" & Chr(34) & ANSI_To_UTF8(Trim(.Rows(iPos)("Subtitulo"))) & Chr(34)

                Select Case iTipoParticipante
                    ' Types 1 and 3 take the name from the EquipoLoc field of the record. Type 2
                    ' writes the country name in the requested language, looked up from Subtitulo.
                    Case 1, 3
                        nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "EquipoLoc")
                        sLinea = sLinea & " NOM=" & Chr(34) & ANSI_To_UTF8(nbVisitanteTmp) & Chr(34)
                    Case 2
                        nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "EquipoLoc")
                        sLinea = sLinea & " NOM=" & Chr(34) & ANSI_To_UTF8(Trim(GetNbPaisIdioma(idIdioma, .Rows(iPos)("Subtitulo")))) & Chr(34)
                End Select
                ' Both elements of a pair carry the same Resultado field.
                sLinea = sLinea & " RES=" & Chr(34) & ANSI_To_UTF8(GetCampoResultado(nbLocalTmp, "Resultado")) & Chr(34)

                ' Incluir elranex siempre
                nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "idPaisLoc")
                ' These outputs are cleared before the lookup so that PAISCOI and PAISISO cannot
                ' carry the previous row's values if the call leaves them unset.
                siglas_local = ""
                nbAuxGrupo1 = ""
                sLinea = sLinea & " PAIS=" & Chr(34) & Get_GruposSiglas_Pais_UsingIdISO(nbVisitanteTmp, nbAuxGrupo1, siglas_local) & Chr(34)
                sLinea = sLinea & " PAISCOI=" & Chr(34) & nbAuxGrupo1 & Chr(34)
                sLinea = sLinea & " IDPAISISO=" & Chr(34) & nbVisitanteTmp & Chr(34)
                sLinea = sLinea & " PAISISO=" & Chr(34) & siglas_local & Chr(34)
                nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "idClasificadoLOC")
                sLinea = sLinea & " PTOF=" & Chr(34) & nbVisitanteTmp & Chr(34)
                nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "ClasificadoLOC")
                sLinea = sLinea & " OB=" & Chr(34) & nbVisitanteTmp & Chr(34)

                sLinea = sLinea & "></PUESTO>"
                ' Each element is one line written to the shared writer, which must be open at
                ' this point.
                streamWriter.WriteLine(sLinea)

                If Trim(.Rows(iPos)("idAccion")) = "999" Then
                    sLinea = "<PUESTO ID=" & Chr(34) & Chr(34)
                Else
                    ' Adding 1 to the row value makes Visual Basic convert it to a number, so a
                    ' text "7" becomes 8 and not "71".
                    sLinea = "<PUESTO ID=" & Chr(34) & Trim(.Rows(iPos)("idAccion") + 1) & Chr(34)
                End If
                sLinea = sLinea & " IDDEPORTISTA=" & Chr(34) & ANSI_To_UTF8(Trim(.Rows(iPos)("idRevision"))) & Chr(34)
                Select Case iTipoParticipante
                    Case 1, 3
                        nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "EquipoVis")
                        sLinea = sLinea & " NOM=" & Chr(34) & ANSI_To_UTF8(nbVisitanteTmp) & Chr(34)

                    Case 2
                        nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "EquipoVis")
                        sLinea = sLinea & " NOM=" & Chr(34) & ANSI_To_UTF8(Trim(GetNbPaisIdioma(idIdioma, .Rows(iPos)("idRevision")))) & Chr(34)
                End Select
                sLinea = sLinea & " RES=" & Chr(34) & ANSI_To_UTF8(GetCampoResultado(nbLocalTmp, "Resultado")) & Chr(34)
                ' Incluir elranex siempre
                nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "idPaisVis")
                ' Cleared for the same reason as the local pair, so stale values from an earlier
                ' row cannot leak into this element.
                siglas_visitante = ""
                nbAuxGrupo2 = ""
                sLinea = sLinea & " PAIS=" & Chr(34) & Get_GruposSiglas_Pais_UsingIdISO(nbVisitanteTmp, nbAuxGrupo2, siglas_visitante) & Chr(34)
                sLinea = sLinea & " PAISCOI=" & Chr(34) & nbAuxGrupo2 & Chr(34)
                sLinea = sLinea & " IDPAISISO=" & Chr(34) & nbVisitanteTmp & Chr(34)
                sLinea = sLinea & " PAISISO=" & Chr(34) & siglas_visitante & Chr(34)
                nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "idClasificadoVIS")
                sLinea = sLinea & " PTOF=" & Chr(34) & nbVisitanteTmp & Chr(34)
                nbVisitanteTmp = GetCampoResultado(nbLocalTmp, "ClasificadoVIS")
                sLinea = sLinea & " OB=" & Chr(34) & nbVisitanteTmp & Chr(34)

                sLinea = sLinea & "></PUESTO>"
                streamWriter.WriteLine(sLinea)
            Next
        End With

        tbResultadosPartidoPruebaStats = Nothing

    End Sub

    Public Sub Xml_Bigrafias_Deportistas(ByVal idOlimpiada As Integer, ByVal idIdioma As Integer)
        Dim sTxt_Servicio As String

        Dim tbBiografiaDepor As DataTable
        Dim iPos As Integer
        Dim sqltmp As String
        Dim sFicheroUnicodeUtf8, sMsgError As String

        Dim sNbTmp As String

        ' The service name is "FT2_", then the competition code, then the language id padded to
        ' two digits, then ".Xml". Code "ABC" with language 3 gives "FT2_ABC_03.Xml". The same
        ' name is used for the file, the FN and FG attributes and the send metadata.
        sTxt_Servicio = "FT2_" & sCodCampeonato & "_"
        sTxt_Servicio = sTxt_Servicio & String.Format("{0:00}", idIdioma)
        sTxt_Servicio = sTxt_Servicio & ".Xml"

        sFicheroUnicodeUtf8 = Unidad_Servidor & DIR_FLASH & sTxt_Servicio

        ' The file is overwritten rather than appended to, and is written as UTF-8, matching the
        ' XML declaration.
        streamWriter = New StreamWriter(sFicheroUnicodeUtf8, False, Encoding.UTF8)

        sLinea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
        streamWriter.WriteLine(sLinea)
        sLinea = "<MIRARIX>"
        streamWriter.WriteLine(sLinea)
        sLinea = "<DG ID=" & Chr(34) & sCodCampeonato & Chr(34)
        sLinea = sLinea & " DES=" & Chr(34) & ANSI_To_UTF8(sCampeonato) & Chr(34)
        sLinea = sLinea & " NC=" & Chr(34) & ANSI_To_UTF8(sCampeonatoCorto) & Chr(34)
        ' DEP and IDDEP are fixed at 999, the same value later stored in strDatosEnvio.idDep.
        sLinea = sLinea & " DEP=" & Chr(34) & "999" & Chr(34)
        sLinea = sLinea & " IDDEP=" & Chr(34) & "999" & Chr(34)
        sLinea = sLinea & " FN=" & Chr(34) & sTxt_Servicio & Chr(34)
        sLinea = sLinea & " FG=" & Chr(34) & sTxt_Servicio & Chr(34)
        sLinea = sLinea & " IDUNICO=" & Chr(34) & Trim(idCompeUnico) & Chr(34)
        ' TEMP takes four characters starting at position 7 of sFechaDesde; for a dd/mm/yyyy value
        ' this is the year.
        sLinea = sLinea & " TEMP=" & Chr(34) & Mid(sFechaDesde, 7, 4) & Chr(34)
        Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
        ' TS is the local time packed as yyyyMMddHHmmss, always 14 digits because of the zero
        ' padding.
        sLinea = sLinea & " TS=" & Chr(34) & String.Format("{0:0000}", dtAhora.Year) & String.Format("{0:00}", dtAhora.Month) & String.Format("{0:00}", dtAhora.Day) & String.Format("{0:00}", dtAhora.Hour) & String.Format("{0:00}", dtAhora.Minute) & String.Format("{0:00}", dtAhora.Second) & Chr(34)
        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(sLinea)

        ' The send metadata is reset and then filled with the same identifiers written into the DG
        ' element.
        ResetStrArchivoEnviar()

        strDatosEnvio.SiglasServicio = "FT2"
        strDatosEnvio.nbServicio = sTxt_Servicio
        strDatosEnvio.SiglasServicioEnHeader = "FT2"

        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada
        strDatosEnvio.idDep = 999
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = sTxt_Servicio
        strDatosEnvio.FN = sTxt_Servicio

        sLinea = "<BIOGRAFIAS>"
        streamWriter.WriteLine(sLinea)

        ' The join keeps only section 7003 rows in the given language whose idAccion equals
        ' idOlimpiada. Each row is paired with the player whose id, cast to text, equals
        ' Subtitulo, and with that player's country. Rows without a matching player or country are
        ' dropped. Output is ordered by sport, modality and player name.
        sqltmp = "SELECT NO1.Titulo, NO1.Noticia, NO1.idAccion, NO1.idDeporte, NO1.TipoProtagonista as idModalidad, "
        sqltmp = sqltmp & "JUG.idJugador, JUG.nbJugador, JUG.ncJugador,JUG.Pais, JUG.FechaNac, JUG.LocalidadNac, JUG.PaisNac, JUG.ProvinciaNac, JUG.Altura, JUG.Peso, "
        sqltmp = sqltmp & "PAI.idPaisISO, PAI.PaisINT as PaisCOI , PAI.AlfaIso3 as PaisISO"
        sqltmp = sqltmp & "  FROM Noticias NO1, Jugadores JUG, Paises PAI"
        sqltmp = sqltmp & " WHERE NO1.idSeccion = " & Trim(7003)
        sqltmp = sqltmp & " AND NO1.idIdioma = " & Trim(idIdioma)
        sqltmp = sqltmp & " AND NO1.idAccion = " & Trim(idOlimpiada)
        sqltmp = sqltmp & " AND   CAST(JUG.idJugador as CHAR) = NO1.Subtitulo"
        sqltmp = sqltmp & " AND JUG.Pais = PAI.Pais"
        sqltmp = sqltmp & " ORDER BY NO1.idDeporte, idModalidad, JUG.nbJugador"

        tbBiografiaDepor = New DataTable
        Try
            Dim DaTemporal As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            DaTemporal.Fill(tbBiografiaDepor) : DaTemporal.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            ' On failure the writer is closed, which leaves on disk a partial file holding only
            ' the header, the DG element and the opening BIOGRAFIAS tag. Nothing is copied or
            ' sent.
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try
        With tbBiografiaDepor
            For iPos = 0 To tbBiografiaDepor.Rows.Count - 1
                sLinea = "<DEPORTISTA"
                sLinea = sLinea & " IDDEPORTISTA=" & Chr(34) & Trim(.Rows(iPos)("idJugador")) & Chr(34)

                ' Mejor lo que ponga en la tabla jugadores
                sLinea = sLinea & " IDDEP=" & Chr(34) & Trim(.Rows(iPos)("idDeporte")) & Chr(34)
                sLinea = sLinea & " DESDEP=" & Chr(34) & ANSI_To_UTF8(GetNbDeporteIdioma(idIdioma, .Rows(iPos)("idDeporte"))) & Chr(34)
                sLinea = sLinea & " PAIS=" & Chr(34) & ANSI_To_UTF8(.Rows(iPos)("Pais")) & Chr(34)
                sLinea = sLinea & " PAISCOI=" & Chr(34) & ANSI_To_UTF8(.Rows(iPos)("PaisCoi")) & Chr(34)

                sLinea = sLinea & " IDPASISO=" & Chr(34) & Trim(.Rows(iPos)("idPaisISO")) & Chr(34)
                sLinea = sLinea & " PAISISO=" & Chr(34) & ANSI_To_UTF8(.Rows(iPos)("PaisISO")) & Chr(34)

                ' A birth date stored as "9999" is written as an empty attribute.
                If Trim(.Rows(iPos)("FechaNac")) = "9999" Then
                    sLinea = sLinea & " FECHANAC=" & Chr(34) & Chr(34)
                Else
                    sLinea = sLinea & " FECHANAC=" & Chr(34) & Trim(.Rows(iPos)("FechaNac")) & Chr(34)
                End If

                ' The province is added in brackets only when present, so locality "X" with
                ' province "Y" gives "X (Y)".
                If Trim(.Rows(iPos)("ProvinciaNac")) = "" Then
                    sLinea = sLinea & " LOCNAC=" & Chr(34) & Trim(.Rows(iPos)("LocalidadNac")) & Chr(34)
                Else
                    sLinea = sLinea & " LOCNAC=" & Chr(34) & Trim(.Rows(iPos)("LocalidadNac")) & " (" & Trim(.Rows(iPos)("ProvinciaNac")) & ")" & Chr(34)
                End If

                ' Zero height or weight is written as an empty attribute rather than "0".
                If .Rows(iPos)("Altura") = 0 Then
                    sLinea = sLinea & " ALT=" & Chr(34) & Chr(34)
                Else
                    sLinea = sLinea & " ALT=" & Chr(34) & Trim(.Rows(iPos)("Altura")) & Chr(34)
                End If
                If .Rows(iPos)("Peso") = 0 Then
                    sLinea = sLinea & " PESO=" & Chr(34) & Chr(34)
                Else
                    sLinea = sLinea & " PESO=" & Chr(34) & Trim(.Rows(iPos)("Peso")) & Chr(34)
                End If
                sLinea = sLinea & " >"
                streamWriter.WriteLine(sLinea)
                sLinea = "<NOMBRE>"
                streamWriter.WriteLine(sLinea)
                ' The ncJugador name is preferred, and nbJugador is used when it is blank.
                sNbTmp = Trim(.Rows(iPos)("ncJugador"))
                If sNbTmp = "" Then
                    sNbTmp = Trim(.Rows(iPos)("nbJugador"))
                End If
                ' Name, title and biography go into CDATA sections as read from the table, without
                ' the ANSI_To_UTF8 conversion applied to attribute values.
                sLinea = vbTab & vbTab & vbTab & "<![CDATA[" & sNbTmp & "]]>"
                streamWriter.WriteLine(sLinea)
                sLinea = "</NOMBRE>"
                streamWriter.WriteLine(sLinea)

                sLinea = "<TITULO>"
                streamWriter.WriteLine(sLinea)
                sLinea = vbTab & vbTab & vbTab & "<![CDATA[" & Trim(.Rows(iPos)("Titulo")) & "]]>"
                streamWriter.WriteLine(sLinea)
                sLinea = "</TITULO>"
                streamWriter.WriteLine(sLinea)
                sLinea = "<BIO>"
                streamWriter.WriteLine(sLinea)
                sLinea = vbTab & vbTab & vbTab & "<![CDATA[" & Trim(.Rows(iPos)("Noticia")) & "]]>"
                streamWriter.WriteLine(sLinea)
                sLinea = "</BIO>"
                streamWriter.WriteLine(sLinea)
                sLinea = "</DEPORTISTA>"
                streamWriter.WriteLine(sLinea)
            Next
        End With
        tbBiografiaDepor = Nothing


        ' The closing tags are written only after every row, so the document is complete only when
        ' the loop finishes.
        sLinea = "</BIOGRAFIAS>"
        streamWriter.WriteLine(sLinea)


        sLinea = "</MIRARIX>"
        streamWriter.WriteLine(sLinea)

        ' The file is flushed and closed before the copy or send below, so the whole document is
        ' on disk when it is read.
        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing

        sMsgError = ""
        ' When DirectorioOnLine contains "REMOTO" in any letter case, the file is handed to
        ' SalvarFicheroAEnviar, and any nonzero return is treated as failure. Otherwise the file
        ' is copied straight to Unidad_OnLine plus DirectorioOnLine.
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sTxt_Servicio, sMsgError) <> 0 Then
                sMsgError = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sTxt_Servicio & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sMsgError
                MsgBox(sMsgError)
                Exit Sub
            End If
        Else
            Try
                ' A failed copy only shows a message; the local file stays in the server
                ' directory.
                FileCopy(Unidad_Servidor & DIR_FLASH & sTxt_Servicio, Unidad_OnLine & DirectorioOnLine & sTxt_Servicio)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sTxt_Servicio & _
                       " al directorio: " & Unidad_OnLine & DirectorioOnLine & sTxt_Servicio & ". Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try
        End If

    End Sub

End Module
