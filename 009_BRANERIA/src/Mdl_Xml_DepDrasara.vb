' Writes a results XML file for one competition from the Calendario, Clasificacion, Equipos and
' Paises tables, then publishes it by copying it to the online directory or saving it for remote
' sending. Xml_Resultados_PartidosDrasara drives the flow: it checks that rows with idEstado 7
' exist, opens the module-shared streamWriter, writes the DG header and fills strDatosEnvio, then
' emits one FA element per CodFase with its standings and one PAR per match. IncluirClfFase writes
' into the same streamWriter and shared sLinea, so it may only run while the file is open and an
' FA element has just been opened. The remaining functions are single-row lookups or string
' builders that return a default value when the query fails or finds nothing.
Imports BRANERIA.Globales

Module Mdl_Xml_DepDrasara

    ''' <summary>
    ''' Builds the file name as JOQ_, sCodCampeonato, then idDeporte and idModalidad padded to five
    ''' digits, plus .Xml; for example idDeporte 12 and idModalidad 112 end the name in
    ''' _00012_00112.Xml. The same name is reused for the FN and FG attributes and for
    ''' strDatosEnvio.
    ''' </summary>
    Public Sub Xml_Resultados_PartidosDrasara(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idCompe As Integer)
        Dim iCodFase As Integer, iIndice As Integer, sqlTmp As String
        Dim RsTmp As DataTable, sFic As String

        ' The check returns "0" both when no row has idEstado 7 and when its query fails, so in
        ' either case no file is created or overwritten.
        If CheckIfExistenResultadosDeporteDrasaraModalidad(idCompe) = 0 Then Exit Sub

        'Cabecera para Estructura ficha 
        'JOQ__R_000_00194_00156
        sFic = "JOQ_" & sCodCampeonato & "_"
        sFic = sFic & Format(idDeporte, "00000") & "_"
        sFic = sFic & Format(idModalidad, "00000")
        sFic = sFic & ".Xml"

        ' Passing False truncates any earlier file of the same name instead of appending.
        ' streamWriter is shared with IncluirClfFase, which writes into it while this method is
        ' running.
        streamWriter = New System.IO.StreamWriter(Unidad_Servidor & DIR_FLASH & sFic, False, System.Text.Encoding.UTF8)

        sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<MIRARIX>"
        streamWriter.WriteLine(sLinea)

        ' DEP is written as 999 to match strDatosEnvio.idDep below, while the real sport and
        ' modality go into IDDEP and IDMOD. Text fields pass through ANSI_To_UTF8 before being
        ' written to the UTF-8 stream; numeric ids are written as they are.
        sLinea = "<DG ID=""" & sCodCampeonato & """"
        sLinea = sLinea & " DES=""" & ANSI_To_UTF8(sCampeonato) & """"
        sLinea = sLinea & " NC=""" & ANSI_To_UTF8(sCampeonatoCorto) & """"
        sLinea = sLinea & " DEP=""999"""
        sLinea = sLinea & " IDDEP=""" & Trim(CStr(idDeporte)) & """"
        sLinea = sLinea & " IDMOD=""" & Trim(CStr(idModalidad)) & """"
        sLinea = sLinea & " DEPDES=""" & ANSI_To_UTF8(Trim(GetNbDeporteIdioma(idIdioma, idDeporte))) & """"
        sLinea = sLinea & " MODDES=""" & ANSI_To_UTF8(Trim(GetNbModalidadIdioma(idIdioma, idModalidad))) & """"
        sLinea = sLinea & " FN=""" & sFic & """"
        sLinea = sLinea & " FG=""" & sFic & """"
        sLinea = sLinea & " IDUNICO=""" & Trim(CStr(idCompeUnico)) & """"

        ' TEM takes the four characters at positions 7 to 10 of sFechaDesde, which is the year
        ' when the value is laid out as two-digit day, two-digit month and four-digit year with
        ' one-character separators.
        sLinea = sLinea & " TEM=""" & Mid(sFechaDesde, 7, 4) & """"

        Dim dtTS As DateTime = My.Computer.Clock.LocalTime
        ' TS is the local clock as fourteen digits, year, month, day, hour, minute and second,
        ' each zero-padded, so values sort in time order as plain strings.
        sLinea = sLinea & " TS=""" & Format(dtTS.Year, "0000") & Format(dtTS.Month, "00") & _
                 Format(dtTS.Day, "00") & Format(dtTS.Hour, "00") & _
                 Format(dtTS.Minute, "00") & Format(dtTS.Second, "00") & """"
        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(sLinea)

        ' Fills the shared strDatosEnvio record that describes this file: service JOQ, the file
        ' name for both FG and FN, the championship, season and unique ids, sport 999 and no home
        ' or visiting team.
        ResetStrArchivoEnviar()
        strDatosEnvio.SiglasServicio = "JOQ"
        strDatosEnvio.nbServicio = sFic
        strDatosEnvio.SiglasServicioEnHeader = "JOQ"
        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada
        strDatosEnvio.idDep = 999
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = sFic
        strDatosEnvio.FN = sFic

        sLinea = "<RESULTADOS>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<PRUEBA"
        sLinea = sLinea & " IDPRU=""" & Trim(CStr(idCompe)) & """"
        sLinea = sLinea & " DESPRU=""" & GetNbIdiomaCompeticionDrasara(idIdioma, idCompe, GetNbCompe(idCompe)) & """"
        sLinea = sLinea & " >"
        streamWriter.WriteLine(sLinea)

        iCodFase = 0
        'Estados del participante/partido
        sqlTmp = "SELECT CAL.idCal, CAL.Fecha, CAL.Hora, CAL.idLoc, CAL.idVis, CAL.nbLoc, CAL.nbVis, CAL.nbLoc2, CAL.NbVis2, CAL.gsDirecto, CAL.ResLoc, CAL.ResVis, CAL.PenLoc, CAL.PenVis, CAL.idEstado, CAL.FechaUTC,"
        sqlTmp = sqlTmp & "  CAL.idLoc2, CAL.idCalElvitra, CAL.CodFase, CAL.PuestoFinal, CAL.Jornada, CAL.PaisLoc, CAL.PaisVis, CAL.Clf,"
        sqlTmp = sqlTmp & " IFNULL(PAI.AlfaISO3, '') as PaisISOLoc, IFNULL(PAI.PaisINT,'') as PaisCoiLoc, IFNULL(PAI.idPaisISO, 0) as idPaisISOLoc,"
        sqlTmp = sqlTmp & " IFNULL(PA1.AlfaISO3, '') as PaisISOVis, IFNULL(PA1.PaisINT,'') as PaisCoiVis, IFNULL(PA1.idPaisISO, 0) as idPaisISOVis,"
        sqlTmp = sqlTmp & " COM.idCompeElvitra, COM.idSeasonElvitra"
        sqlTmp = sqlTmp & " FROM Calendario CAL "
        sqlTmp = sqlTmp & " LEFT OUTER JOIN Paises PAI ON PAI.Pais = CAL.PaisLOC"
        sqlTmp = sqlTmp & " LEFT OUTER JOIN Paises PA1 ON PA1.Pais = CAL.PaisVIS"
        sqlTmp = sqlTmp & " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"

        sqlTmp = sqlTmp & " WHERE CAL.idCompe = " & Trim(CStr(idCompe))
        sqlTmp = sqlTmp & " AND CAL.idEstado = 7"
        sqlTmp = sqlTmp & " ORDER BY CAL.CodFase, CAL.PuestoFinal, CAL.Fecha, CAL.Hora"

        RsTmp = New DataTable
        Try
            Dim myAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            myAdapter.Fill(RsTmp)
            myAdapter.Dispose()
        Catch ex As Exception
            ' On a query failure the file is closed with only its header written and the method
            ' returns before any copy or save, so nothing is published.
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        ' Any error while writing matches closes the writer and rethrows to the caller, leaving a
        ' truncated file that is neither copied nor saved.
        Try
        For iIndice = 0 To RsTmp.Rows.Count - 1

            ' A new CodFase closes the previous FA (none is open before the first row), opens the
            ' next one and writes that phase's standings before its first PAR. For rows with
            ' CodFase 1, 1, 2 the output is FA 1 with CLF and two PAR, then its close, then FA 2
            ' with CLF and one PAR; the last close is written after the loop.
            If iCodFase <> RsTmp.Rows(iIndice).Item("CodFase") Then
                If iCodFase <> 0 Then
                    sLinea = "</FA>"
                    streamWriter.WriteLine(sLinea)
                End If
                iCodFase = RsTmp.Rows(iIndice).Item("CodFase")
                sLinea = "<FA CODFA=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("CodFase"))) & """"
                sLinea = sLinea & " NSP=""" & GetNbFaseIdioma(idIdioma, RsTmp.Rows(iIndice).Item("CodFase")) & """"
                sLinea = sLinea & " OB=""" & """"
                sLinea = sLinea & ">"
                streamWriter.WriteLine(sLinea)

                'Buscaremos los clasificados en la ultima jornada
                IncluirClfFase(idIdioma, idCompe, RsTmp.Rows(iIndice).Item("CodFase"))

            End If

            sLinea = "<PAR ID=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idCal"))) & """"

            ' For the sport codes listed, a home side with idLoc above 0 is named as nbLoc and
            ' nbLoc2 joined by "#"; otherwise only nbLoc is used. For every other sport the name
            ' is the country name in idIdioma looked up from idPaisISOLoc, and nbLoc is not used.
            Select Case idDeporte
                Case 12, 18, 19, 112, 118, 119, 212, 218, 219
                    If RsTmp.Rows(iIndice).Item("idLoc") > 0 Then
                        sLinea = sLinea & " IDEQUIPO1=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idLoc"))) & """"
                        sLinea = sLinea & " NBEQUIPO1=""" & ANSI_To_UTF8(Trim(CStr(RsTmp.Rows(iIndice).Item("nbLoc")))) & "#" & ANSI_To_UTF8(Trim(CStr(RsTmp.Rows(iIndice).Item("nbLoc2")))) & """"
                    Else
                        sLinea = sLinea & " IDEQUIPO1=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idLoc"))) & """"
                        sLinea = sLinea & " NBEQUIPO1=""" & ANSI_To_UTF8(Trim(CStr(RsTmp.Rows(iIndice).Item("nbLoc")))) & """"
                    End If
                Case Else
                    sLinea = sLinea & " IDEQUIPO1=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idLoc"))) & """"
                    sLinea = sLinea & " NBEQUIPO1=""" & ANSI_To_UTF8(GetNbPaisIdioma(idIdioma, RsTmp.Rows(iIndice).Item("idPaisISOLoc"))) & """"
            End Select

            sLinea = sLinea & " PAIS1=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("PaisLoc"))) & """"
            sLinea = sLinea & " PAISCOI1=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("PaisCoiLoc"))) & """"
            sLinea = sLinea & " IDPAISISO1=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idPaisISOLoc"))) & """"
            sLinea = sLinea & " PAISISO1=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("PaisISOLoc"))) & """"

            Select Case idDeporte
                Case 12, 18, 19, 112, 118, 119, 212, 218, 219
                    If RsTmp.Rows(iIndice).Item("idLoc") > 0 Then
                        sLinea = sLinea & " IDEQUIPO2=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idVis"))) & """"
                        sLinea = sLinea & " NBEQUIPO2=""" & ANSI_To_UTF8(Trim(CStr(RsTmp.Rows(iIndice).Item("nbVis")))) & "#" & ANSI_To_UTF8(Trim(CStr(RsTmp.Rows(iIndice).Item("nbVis2")))) & """"
                    Else
                        sLinea = sLinea & " IDEQUIPO2=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idVis"))) & """"
                        sLinea = sLinea & " NBEQUIPO2=""" & ANSI_To_UTF8(Trim(CStr(RsTmp.Rows(iIndice).Item("nbVis")))) & """"
                    End If
                Case Else
                    sLinea = sLinea & " IDEQUIPO2=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idVis"))) & """"
                    sLinea = sLinea & " NBEQUIPO2=""" & ANSI_To_UTF8(GetNbPaisIdioma(idIdioma, RsTmp.Rows(iIndice).Item("idPaisISOVis"))) & """"
            End Select

            sLinea = sLinea & " PAIS2=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("PaisVis"))) & """"
            sLinea = sLinea & " PAISCOI2=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("PaisCoiVis"))) & """"
            sLinea = sLinea & " IDPAISISO2=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("idPaisISOVis"))) & """"
            sLinea = sLinea & " PAISISO2=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("PaisISOVis"))) & """"
            ' RES is the score text from GetResultadoPartido, including penalties when there were
            ' any.
            sLinea = sLinea & " RES=""" & ANSI_To_UTF8(GetResultadoPartido(RsTmp.Rows(iIndice))) & """"
            sLinea = sLinea & " TUTC=""" & Trim(CStr(RsTmp.Rows(iIndice).Item("FechaUTC"))) & """"

            ' METAL values are set only in phase CodFase 1. PuestoFinal 1 gives 1 to the winner
            ' and 2 to the loser, PuestoFinal 3 gives 3 to the winner and 0 to the loser, and any
            ' other case gives 0 to both. For example PuestoFinal 1 with EquipoGanador returning
            ' "V" writes METALEQUIPO1 2 and METALEQUIPO2 1; any result other than "L" is treated
            ' as a visitor win.
            If RsTmp.Rows(iIndice).Item("CodFase") = 1 Then
                Select Case RsTmp.Rows(iIndice).Item("PuestoFinal")
                    Case 1
                        If (EquipoGanador(RsTmp.Rows(iIndice)) = "L") Then
                            sLinea = sLinea & " METALEQUIPO1=""" & "1" & """"
                            sLinea = sLinea & " METALEQUIPO2=""" & "2" & """"
                        Else
                            sLinea = sLinea & " METALEQUIPO1=""" & "2" & """"
                            sLinea = sLinea & " METALEQUIPO2=""" & "1" & """"
                        End If
                    Case 3
                        If (EquipoGanador(RsTmp.Rows(iIndice)) = "L") Then
                            sLinea = sLinea & " METALEQUIPO1=""" & "3" & """"
                            sLinea = sLinea & " METALEQUIPO2=""" & "0" & """"
                        Else
                            sLinea = sLinea & " METALEQUIPO1=""" & "0" & """"
                            sLinea = sLinea & " METALEQUIPO2=""" & "3" & """"
                        End If
                    Case Else
                        sLinea = sLinea & " METALEQUIPO1=""" & "0" & """"
                        sLinea = sLinea & " METALEQUIPO2=""" & "0" & """"
                End Select

            Else
                sLinea = sLinea & " METALEQUIPO1=""" & "0" & """"
                sLinea = sLinea & " METALEQUIPO2=""" & "0" & """"
            End If

            ' FICDTO is the match code from GetCodigoPartido, built from sport, competition,
            ' phase, Jornada, both team ids and the three Elvitra ids read with the row.
            sLinea = sLinea & " FICDTO=""" & GetCodigoPartido(idDeporte, idCompe, RsTmp.Rows(iIndice).Item("CodFase"), RsTmp.Rows(iIndice).Item("Jornada"), RsTmp.Rows(iIndice).Item("idLoc"), RsTmp.Rows(iIndice).Item("idVis"), RsTmp.Rows(iIndice).Item("idCompeElvitra"), RsTmp.Rows(iIndice).Item("idSeasonElvitra"), RsTmp.Rows(iIndice).Item("idCalElvitra")) & """"

            sLinea = sLinea & "></PAR>"

            streamWriter.WriteLine(sLinea)
        Next
        Catch ex As Exception
            streamWriter.Close()
            streamWriter = Nothing
            Throw
        End Try

        RsTmp = Nothing

        ' The final FA close is written without checking iCodFase; the count check at the start is
        ' what makes an open FA expected here.
        sLinea = "</FA>"
        streamWriter.WriteLine(sLinea)

        sLinea = "</PRUEBA>"
        streamWriter.WriteLine(sLinea)


        sLinea = "</RESULTADOS>"
        streamWriter.WriteLine(sLinea)

        sLinea = "</MIRARIX>"
        streamWriter.WriteLine(sLinea)

        ' The writer is flushed and closed before the copy or save below so the published file
        ' holds all the buffered content and the file is no longer locked by this writer.
        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing

        Dim sError As String

        ' When DirectorioOnLine contains REMOTO in any letter case, the file is stored through
        ' SalvarFicheroAEnviar instead of being copied; a non-zero return means failure, and
        ' sError comes back with the reason, which is wrapped in the message shown. Otherwise the
        ' file is copied to Unidad_OnLine plus DirectorioOnLine.
        sError = ""
        'Si es ONLINE Remoto (Online manual)
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            'Antes hacia la copia. Ahora lo guardo en la tabla
            If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sFic, sError) <> 0 Then
                sError = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sFic & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sError
                MsgBox(sError)
                Exit Sub
            End If
        Else
            Try
                ' A failed copy is only reported; the generated file stays in DIR_FLASH and the
                ' method ends normally.
                FileCopy(Unidad_Servidor & DIR_FLASH & sFic, Unidad_OnLine & DirectorioOnLine & sFic)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sFic & " al directorio: " & Unidad_OnLine & DirectorioOnLine & sFic & ". Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Formats the score as "ResLoc - ResVis", adding each side's penalty count in brackets when
    ''' either penalty value is non-zero. For example 1 and 1 with penalties 4 and 3 gives "1(4) -
    ''' 1(3)", while 2 and 0 with no penalties gives "2 - 0". The result is returned as Object but
    ''' always holds a String.
    ''' </summary>
    Public Function GetResultadoPartido(ByVal wRow As DataRow) As Object
        Dim sRes As Object

        sRes = ""
        If wRow("PenLoc") = 0 And wRow("PenVis") = 0 Then
            sRes = Trim(CStr(wRow("ResLoc"))) & " - " & Trim(CStr(wRow("ResVis")))
        Else
            sRes = Trim(CStr(wRow("ResLoc"))) & "(" & Trim(CStr(wRow("PenLoc"))) & ")" & " - " & _
                   Trim(CStr(wRow("ResVis"))) & "(" & Trim(CStr(wRow("PenVis"))) & ")"
        End If

        GetResultadoPartido = sRes
    End Function

    ''' <summary>
    ''' Counts this competition's Calendario rows with idEstado 7 and returns the text "1" when
    ''' there is at least one, otherwise "0". A query failure shows the SQL and error and also
    ''' returns "0".
    ''' </summary>
    Public Function CheckIfExistenResultadosDeporteDrasaraModalidad(ByVal idCompe As Integer) As String
        Dim sqlTmp As String
        Dim RsTmp As DataTable

        CheckIfExistenResultadosDeporteDrasaraModalidad = "0"
        sqlTmp = "SELECT Count(*) FROM Calendario WHERE idCompe = " & Trim(CStr(idCompe)) & " AND idEstado = 7"
        RsTmp = New DataTable
        Try
            Dim myAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            myAdapter.Fill(RsTmp)
            myAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If RsTmp.Rows.Count > 0 Then
            If Not IsDBNull(RsTmp.Rows(0).Item(0)) Then
                If RsTmp.Rows(0).Item(0) > 0 Then CheckIfExistenResultadosDeporteDrasaraModalidad = CStr(1)
            End If
        End If
        RsTmp = Nothing
    End Function

    ''' <summary>
    ''' Returns the trimmed Clf value when the row has one. Otherwise compares goals plus penalties:
    ''' "L" when the home total is larger, else "V", so a tie counts as "V". For example 1 plus 4
    ''' against 1 plus 3 gives 5 against 4 and returns "L".
    ''' </summary>
    Public Function EquipoGanador(ByVal wRow As DataRow) As String
        Dim GanaLoc As Integer, GanaVis As Integer
        Dim sClf As String

        sClf = ""

        If Not IsDBNull(wRow("Clf")) Then
            sClf = Trim(CStr(wRow("Clf")))
        Else
            sClf = ""
        End If

        'Si no tenemos el clasificado
        If sClf = "" Then
            GanaLoc = wRow("ResLoc") + wRow("PenLoc")
            GanaVis = wRow("ResVis") + wRow("PenVis")
            If (GanaLoc > GanaVis) Then
                sClf = "L"
            Else
                sClf = "V"
            End If
        End If

        EquipoGanador = sClf

    End Function

    Public Function GetIdCompeDeporteOlimpico(ByVal stringCompes As String, ByVal idDeporte As Integer, ByVal idModalidad As Short) As Integer
        Dim Datos() As String, Campos() As String
        Dim iPos As Short
        GetIdCompeDeporteOlimpico = 0
        'virtual@@@8,1,77953@@@8,3,77954@@@8,103,80668@@@8,104,81071@@@6,1,77953@@@6,101,77955@@@6,104,81072@@@12,12,77956@@@10,8,77964@@@10,112,80666@@@453,1,77957@@@10,212,80667@@@1,1,77966@@@1,101,80669@@@3,1,77958
        Datos = Split(stringCompes, "@@@")
        For iPos = 0 To UBound(Datos)
            Campos = Split(Datos(iPos), ",")
            If UBound(Campos) >= 1 AndAlso (Campos(0) = Trim(CStr(idDeporte)) And Campos(1) = Trim(CStr(idModalidad))) Then
                GetIdCompeDeporteOlimpico = Campos(2)
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Writes a CLF block with the standings of the highest Jornada in Clasificacion for this
    ''' competition and phase. Nothing is written when the first query fails, returns null, or the
    ''' highest Jornada is not above 0, so a phase without standings gets no CLF element at all.
    ''' </summary>
    Public Sub IncluirClfFase(ByVal idIdioma As Integer, ByVal idCompe As Integer, ByVal iCodFase As Integer)
        Dim sqlTmp As String
        Dim RsTmp As DataTable
        Dim RsTmp2 As DataTable
        Dim iIndice As Integer

        'Clasificacion
        'buscamos la ultima jornada
        sqlTmp = "SELECT MAX(Jornada) FROM Clasificacion WHERE idCompe = " & Trim(CStr(idCompe)) & " AND CodFase = " & Trim(CStr(iCodFase))

        RsTmp = New DataTable
        Try
            Dim myAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            myAdapter.Fill(RsTmp)
            myAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If RsTmp.Rows.Count > 0 Then
            If Not IsDBNull(RsTmp.Rows(0).Item(0)) Then
                If RsTmp.Rows(0).Item(0) > 0 Then

                    sLinea = "<CLF>"
                    streamWriter.WriteLine(sLinea)

                    ' The inner join with Equipos keeps only standings rows whose team exists,
                    ' while Paises is left-joined so the country fields fall back to empty strings
                    ' and 0. Rows come out by Grupo, then Puesto within each group.
                    sqlTmp = "SELECT CLF.*, EQU.nbEquipo, EQU.Pais as PaisGarbeto, EQU.idTipoEquipo,"
                    sqlTmp = sqlTmp & " IFNULL(PAI.PaisINT,'') as PaisCoi, IFNULL(PAI.AlfaISO3,'') as PaisIso, IFNULL(PAI.idPaisIso, 0) as idPaisISO "
                    sqlTmp = sqlTmp & " FROM Clasificacion CLF, Equipos EQU"
                    sqlTmp = sqlTmp & " LEFT OUTER JOIN Paises PAI ON PAI.Pais= EQU.Pais"

                    sqlTmp = sqlTmp & " WHERE CLF.idCompe = " & Trim(CStr(idCompe))
                    sqlTmp = sqlTmp & " AND CLF.idequipo = EQU.idEquipo"
                    sqlTmp = sqlTmp & " AND CLF.CodFase = " & Trim(CStr(iCodFase))
                    sqlTmp = sqlTmp & " AND CLF.Jornada = " & Trim(CStr(RsTmp.Rows(0).Item(0)))

                    sqlTmp = sqlTmp & " ORDER BY CLF.Grupo, CLF.Puesto"
                    RsTmp2 = New DataTable
                    Try
                        Dim myAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
                        myAdapter.Fill(RsTmp2)
                        myAdapter.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                        ' If the standings query fails, the CLF element opened above is still
                        ' closed so the FA element that follows stays well formed.
                        streamWriter.WriteLine("</CLF>")
                        Exit Sub
                    End Try

                    For iIndice = 0 To RsTmp2.Rows.Count - 1
                        sLinea = "<EQU  PTO=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("Puesto"))) & """"
                        sLinea = sLinea & " GR=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("Grupo"))) & """"
                        sLinea = sLinea & " IDEQUIPO=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("idEquipo"))) & """"
                        ' For idTipoEquipo 2 the name written is the country name in idIdioma from
                        ' idPaisIso instead of the stored nbEquipo; the other name is not trimmed.
                        If RsTmp2.Rows(iIndice).Item("idTipoEquipo") = 2 Then 'Son selecciones nacionales
                            sLinea = sLinea & " NBEQUIPO=""" & ANSI_To_UTF8(GetNbPaisIdioma(idIdioma, RsTmp2.Rows(iIndice).Item("idPaisIso"))) & """"
                        Else
                            sLinea = sLinea & " NBEQUIPO=""" & ANSI_To_UTF8(CStr(RsTmp2.Rows(iIndice).Item("nbEquipo"))) & """"
                        End If
                        sLinea = sLinea & " PUNTOS=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("NPuntos"))) & """"
                        sLinea = sLinea & " NPARTIDOSJUGADOS=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("NPartidosJugados"))) & """"
                        sLinea = sLinea & " MARCADOS=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("NGolesAFavor"))) & """"
                        sLinea = sLinea & " ENCAJADOS=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("NGolesEnContra"))) & """"
                        sLinea = sLinea & " PAIS=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("PaisGarbeto"))) & """"
                        sLinea = sLinea & " PAISCOI=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("PaisCoi"))) & """"
                        sLinea = sLinea & " IDPAISISO=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("idPaisIso"))) & """"
                        sLinea = sLinea & " PAISISO=""" & Trim(CStr(RsTmp2.Rows(iIndice).Item("PaisIso"))) & """"

                        sLinea = sLinea & "></EQU>"
                        streamWriter.WriteLine(sLinea)
                    Next
                    RsTmp2 = Nothing

                    sLinea = "</CLF>"
                    streamWriter.WriteLine(sLinea)

                End If
            End If
        End If

        RsTmp = Nothing
    End Sub

    ''' <summary>
    ''' Builds the live-data key for a match. Returns "" when iDirecto is 0 or negative. The key
    ''' layout depends on the sport code returned by GetDeporteGarbeto.
    ''' </summary>
    Public Function GetDatosDirectoPartido(ByVal idDeporteOlimpico As Integer, ByVal idModalidad As Integer, ByVal idCompe As Integer, ByVal idLoc As Integer, ByVal idVis As Integer, ByVal codFase As Integer, ByVal Jornada As Integer, ByVal idCal As Integer, ByVal idCalElvitra As Integer, ByVal iDirecto As Short) As Object
        Dim idDeporteGarbeto As Integer
        Dim sDatosDirElvitra As String, idEquipoElvitra As Integer

        GetDatosDirectoPartido = ""
        If iDirecto <= 0 Then Exit Function

        ' The key layout is chosen from the code GetDeporteGarbeto returns for the sport and
        ' modality; cases 12, 112 and 212 build the same key as the default case.
        idDeporteGarbeto = GetDeporteGarbeto(idDeporteOlimpico, idModalidad)

        Select Case idDeporteGarbeto
            Case 1, 101
                'competition_id=465,season_id=2036,home_team_id=28112,away_team_id=26772,gameId=1635493
                sDatosDirElvitra = GetDatosCompeElvitra(idCompe)
                idEquipoElvitra = GetIdEquipoElvitra(idLoc)
                sDatosDirElvitra = sDatosDirElvitra & ",home_team_id=" & Trim(CStr(idEquipoElvitra))
                idEquipoElvitra = GetIdEquipoElvitra(idVis)
                sDatosDirElvitra = sDatosDirElvitra & ",away_team_id=" & Trim(CStr(idEquipoElvitra)) & ",game_id=" & Trim(CStr(idCalElvitra))
                GetDatosDirectoPartido = sDatosDirElvitra

            Case 12, 112, 212
                'Hay que sacar por idCal
                GetDatosDirectoPartido = GetCodigoPartido(idDeporteGarbeto, idCompe, codFase, Jornada, idCal, 0, 0, 0, 0)

            Case 3, 4, 103, 104
                ' These codes pass both team ids to GetCodigoPartido, while the other cases pass
                ' idCal in the first team slot and zeros in the rest.
                GetDatosDirectoPartido = GetCodigoPartido(idDeporteGarbeto, idCompe, codFase, Jornada, idLoc, idVis, 0, 0, 0)

            Case Else
                'Hay que sacar por idCal
                GetDatosDirectoPartido = GetCodigoPartido(idDeporteGarbeto, idCompe, codFase, Jornada, idCal, 0, 0, 0, 0)

        End Select

    End Function

    Public Function GetIdEquipoElvitra(ByVal idEquipo As Integer) As Integer
        Dim sqlTmp As String
        Dim RsTmp As DataTable

        ' Returns the team's idEquipoElvitra, or 0 when the team is not found or the query fails.
        GetIdEquipoElvitra = 0
        sqlTmp = "SELECT idEquipoElvitra FROM Equipos WHERE idEquipo = " & Trim(CStr(idEquipo))
        RsTmp = New DataTable
        Try
            Dim myAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            myAdapter.Fill(RsTmp)
            myAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If RsTmp.Rows.Count > 0 Then
            GetIdEquipoElvitra = RsTmp.Rows(0).Item("idEquipoElvitra")
        End If
        RsTmp = Nothing
    End Function

    Public Function GetDatosCompeElvitra(ByVal idCompe As Integer) As String
        Dim sqlTmp As String
        Dim RsTmp As DataTable

        ' The default keeps both keys with empty values, so callers building the live-data key
        ' still get the same layout when the competition is missing or the query fails.
        GetDatosCompeElvitra = "competition_id=,season_id="
        sqlTmp = "SELECT idCompeElvitra, idSeasonElvitra FROM Competiciones WHERE idCompe = " & Trim(CStr(idCompe))
        RsTmp = New DataTable
        Try
            Dim myAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            myAdapter.Fill(RsTmp)
            myAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If RsTmp.Rows.Count > 0 Then
            GetDatosCompeElvitra = "competition_id=" & Trim(CStr(RsTmp.Rows(0).Item("idCompeElvitra"))) & ",season_id=" & Trim(CStr(RsTmp.Rows(0).Item("idSeasonElvitra")))
        End If
        RsTmp = Nothing
    End Function

    Public Function Get_Abr_Jugador(ByVal idJugador As Integer) As String
        Dim sqlTmp As String
        Dim RsTmp As DataTable

        ' Returns the trimmed abbreviation, falling back to the trimmed full name when the
        ' abbreviation is null or blank; an unknown player or a failed query gives "".
        Get_Abr_Jugador = ""

        sqlTmp = "SELECT abrJugador, nbJugador FROM Jugadores"
        sqlTmp = sqlTmp & " WHERE idJugador = " & Trim(CStr(idJugador))
        RsTmp = New DataTable
        Try
            Dim myAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            myAdapter.Fill(RsTmp)
            myAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If RsTmp.Rows.Count > 0 Then
            If Not IsDBNull(RsTmp.Rows(0).Item("abrJugador")) Then
                If Not Trim(CStr(RsTmp.Rows(0).Item("abrJugador"))) = "" Then
                    Get_Abr_Jugador = Trim(CStr(RsTmp.Rows(0).Item("abrJugador")))
                Else
                    Get_Abr_Jugador = Trim(CStr(RsTmp.Rows(0).Item("nbJugador")))
                End If
            Else
                Get_Abr_Jugador = Trim(CStr(RsTmp.Rows(0).Item("nbJugador")))
            End If
        End If
        RsTmp = Nothing

    End Function

    Public Function GetnbDeportista(ByVal idJugador As Integer) As String
        Dim sqlTmp As String
        Dim RsTmp As DataTable

        ' Returns the trimmed full name, or "" when the player is not found or the query fails.
        GetnbDeportista = ""

        sqlTmp = "SELECT nbJugador FROM Jugadores WHERE idJugador = " & Trim(CStr(idJugador))
        RsTmp = New DataTable
        Try
            Dim myAdapter As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            myAdapter.Fill(RsTmp)
            myAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If RsTmp.Rows.Count > 0 Then
            GetnbDeportista = Trim(CStr(RsTmp.Rows(0).Item("nbJugador")))
        End If
        RsTmp = Nothing
    End Function
End Module
