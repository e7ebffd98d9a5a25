' Builds the agenda XML for the current championship in one language from the CalendarioTmp table
' in DsBaseDatos, writing through the module-level streamWriter and sLinea, then publishes the
' file either to a remote send repository or by copying it into the online directory.
' Xml_Calendario_Agenda writes a DG header and fills the shared strDatosEnvio, then lets
' IncluirDiasCompeticion run. It then groups sorted agenda rows into one DIA element per date,
' each holding one HORA element per row, with names resolved for the requested language.
' Sacar_Record_Prueba stands apart: it reads a record entry from the Noticias table over ODBC and
' returns it as a string of XML attributes for a caller to append to an element.
Imports System.Data.Odbc
Imports System.IO


Partial Module Funciones_Xml

    ''' <summary>
    ''' Takes the language id: 0 yields the base JOA file and any other value a JA&lt;n&gt; file. An
    ''' error in one row is shown and that row is skipped; an error elsewhere, before publishing,
    ''' closes the writer and is mailed instead of raised.
    ''' </summary>
    Public Sub Xml_Calendario_Agenda(ByVal idIdioma As Integer)
        Dim iCont As Integer

        Dim NomCampeonato As String
        Dim idPrueba As Integer
        Dim Fecha As String
        Dim FicheroDirecto As String
        Dim sNbFichero As String
        Dim sNbFicheroGrafico As String
        Dim sSiglasFicheroXml As String
        Dim NbPrueba As String


        Try


            ' Example: idIdioma 3 with sCodCampeonato "ABC" gives file "JA3_ABC.Xml" and service
            ' initials "JA3"; idIdioma 0 gives "JOA_ABC.Xml" and "JOA".
            Select Case idIdioma
                Case 0
                    sNbFichero = "JOA_" & sCodCampeonato & ".Xml"
                    sSiglasFicheroXml = "JOA"
                Case Else
                    sNbFichero = "JA" & Trim(idIdioma) & "_" & sCodCampeonato & ".Xml"
                    sSiglasFicheroXml = "JA" & Trim(idIdioma)
            End Select

            ' The graphic file name is the same as the data file name, so FN and FG carry the same
            ' value in both the header and strDatosEnvio.
            sNbFicheroGrafico = sNbFichero
            Dim sFichero As String
            sFichero = Unidad_Servidor & DIR_FLASH & sNbFichero

            ' False overwrites any earlier file of the same name rather than appending, so each
            ' run produces a complete document.
            streamWriter = New StreamWriter(sFichero, False, System.Text.Encoding.UTF8)

            sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(sLinea)

            sLinea = "<MIRARIX>"
            streamWriter.WriteLine(sLinea)

            sLinea = "<DG ID=""" & sCodCampeonato & """"
            sLinea = sLinea & " DES=""" & ANSI_To_UTF8(sCampeonato) & """"
            sLinea = sLinea & " NC=""" & ANSI_To_UTF8(sCampeonatoCorto) & """"
            ' DEP is fixed to 999 here and matches the idDep set on strDatosEnvio below.
            sLinea = sLinea & " DEP=""999"""
            sLinea = sLinea & " FN=""" & sNbFichero & """"
            sLinea = sLinea & " FG=""" & sNbFicheroGrafico & """"
            sLinea = sLinea & " NB=""" & "Agenda" & """"
            sLinea = sLinea & " IDUNICO=""" & Trim(idCompeUnico) & """"
            sLinea = sLinea & " TEM=""" & Trim(idTemporada) & """"
            sLinea = sLinea & " TEMP=""" & Trim(idTemporada) & """"
            sLinea = sLinea & " IDM=""" & Trim(idIdioma) & """"
            Dim dAhora As DateTime = My.Computer.Clock.LocalTime
            ' TS is the local time as fourteen digits (year, month, day, hour, minute, second),
            ' each zero-padded, so 9:05:07 ends the value with 090507.
            sLinea = sLinea & " TS=""" & Format(dAhora.Year, "0000") & Format(dAhora.Month, "00") & Format(dAhora.Day, "00") & Format(dAhora.Hour, "00") & Format(dAhora.Minute, "00") & Format(dAhora.Second, "00") & """"
            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(sLinea)

            ' strDatosEnvio is shared module state; it is cleared first so no field from a
            ' previous file survives, then filled with this file's identifiers.
            ResetStrArchivoEnviar()
            strDatosEnvio.SiglasServicio = sSiglasFicheroXml      'establecer con el modulo corresponiente
            strDatosEnvio.nbServicio = sNbFichero
            strDatosEnvio.SiglasServicioEnHeader = sSiglasFicheroXml
            strDatosEnvio.idCompe = iCodCampeonato
            strDatosEnvio.idCompeUnico = idCompeUnico
            strDatosEnvio.idTemp = idTemporada
            strDatosEnvio.idDep = 999
            strDatosEnvio.idLoc = 0
            strDatosEnvio.idVis = 0
            strDatosEnvio.FG = sNbFicheroGrafico
            strDatosEnvio.FN = sNbFichero

            ' Runs while the writer is open, after the DG header and before <AGENDA>, so anything
            ' it writes lands between those two elements.
            Call IncluirDiasCompeticion(idIdioma)

            sLinea = "<AGENDA>"
            streamWriter.WriteLine(sLinea)

            Dim UltimaFecha As String
            UltimaFecha = ""

            Dim sqlTmp As String
            Dim dtTable As DataTable
            dtTable = DsBaseDatos.Tables("CalendarioTmp")
            Dim expresion As String
            ' Keeps rows with a non-empty idAgenda whose idSerie lies outside the open range
            ' between 1000000 and 1500000; both bounds themselves are kept, so 1000000 passes and
            ' 1000001 does not.
            expresion = "idAgenda <> '' " & " AND (idSerie <= " & Trim(1000000) & " OR idSerie >= " & Trim(1500000) & ")"
            ' Sorting by Fecha first is what lets the loop open one DIA per date by comparing each
            ' row with the previous one; unsorted rows of the same date would split into several
            ' DIA elements.
            sqlTmp = "Fecha, Hora, Deporte, Prueba, idModalidad"
            Dim dtRows() As DataRow
            dtRows = dtTable.Select(expresion, sqlTmp)
            ' The DIA ID is the row's Fecha counted in days from sFechaDesde (day 1), so a day and
            ' its dates match the same day in DIASCOMPETICION, also when some days have no rows.
            Dim iFechaAnterior As Integer = 0

            ' With no matching rows Select gives an empty array, UBound is -1, the loop is skipped
            ' and the output holds an empty AGENDA with no DIA.
            For iCont = 0 To UBound(dtRows)
                ' A failing row shows its exception and the loop moves on; nothing of that row is
                ' written, because its line is only written at the end of the row.
                Try
                    ' The first character of idAgenda decides how names are resolved below: "X"
                    ' uses the match and phase lookups, and any other prefix uses the Stats
                    ' lookups.
                    Dim sTipoPrueba As String = Mid(Trim(dtRows(iCont).Item("idAgenda")), 1, 1)

                    ' On the first row UltimaFecha is empty, so its day is opened without a closing
                    ' tag before it.
                    If UltimaFecha <> dtRows(iCont).Item("Fecha") Then
                        If UltimaFecha <> "" Then
                            sLinea = "</DIA>"
                            streamWriter.WriteLine(sLinea)
                        End If
                        ' sFechaDesde is read as day in positions 1-2, month in 4-5 and year in
                        ' 7-10, while the row's Fecha is read as eight digits of year, month and
                        ' day. A row three days after sFechaDesde gives a difference of 3 and so
                        ' ID 4, and GetMesDia and GetYearMesDia get the zero-based offset 3.
                        iFechaAnterior = DateDiff(DateInterval.Day, DateSerial(Mid(sFechaDesde, 7, 4), Mid(sFechaDesde, 4, 2), Mid(sFechaDesde, 1, 2)), DateSerial(Mid(dtRows(iCont).Item("Fecha"), 1, 4), Mid(dtRows(iCont).Item("Fecha"), 5, 2), Mid(dtRows(iCont).Item("Fecha"), 7, 2))) + 1

                        sLinea = "<DIA ID=""" & Trim(iFechaAnterior) & _
                                 """ MESDIA=""" & GetMesDia(iFechaAnterior - 1) & _
                                 """ FECHA=""" & GetYearMesDia(iFechaAnterior - 1) & _
                                 """>"
                        streamWriter.WriteLine(sLinea)
                        ' Set as soon as the day opens, so that even if the row fails later, the
                        ' next row and the final check know a DIA is open and close it.
                        UltimaFecha = dtRows(iCont).Item("Fecha")
                    End If

                    ' IDA drops the first two characters of the trimmed idAgenda, the type letter
                    ' and the one after it, and keeps the rest.
                    sLinea = "<HORA IDA=""" & Mid(Trim(dtRows(iCont).Item("idAgenda")), 3) & """"

                    ' Hora, FicheroDirecto, idEstadio and idTV are the only columns given a null
                    ' branch; a null there yields an empty attribute, or "0" for the id
                    ' attributes.
                    If Not IsDBNull(dtRows(iCont).Item("Hora")) Then
                        sLinea = sLinea & " HOR=""" & Trim(dtRows(iCont).Item("Hora")) & """"
                    Else
                        sLinea = sLinea & " HOR=""" & """"
                    End If

                    sLinea = sLinea & " IDDEP=""" & Trim(dtRows(iCont).Item("IdDeporte")) & """"

                    sLinea = sLinea & " DESDEP=""" & ANSI_To_UTF8(Trim(GetNbDeporteIdioma(idIdioma, dtRows(iCont).Item("IdDeporte")))) & """"

                    sLinea = sLinea & " IDMOD=""" & Trim(dtRows(iCont).Item("idModalidad")) & """"

                    sLinea = sLinea & " IDPRU=""" & Trim(dtRows(iCont).Item("IdPrueba")) & """"

                    sLinea = sLinea & " IDEST=""" & Trim(dtRows(iCont).Item("Estado")) & """"

                    If dtRows(iCont).Item("IdDeporte") = 0 Then
                        dtRows(iCont).Item("IdDeporte") = 0
                    End If


                    If Mid(Trim(dtRows(iCont).Item("idAgenda")), 1, 1) = "X" Then
                        NbPrueba = (GetnbPartidoIdioma(idIdioma, dtRows(iCont).Item("IdDeporte"), dtRows(iCont).Item("idPaisIsoLoc"), dtRows(iCont).Item("idPaisIsoVis"), Trim(dtRows(iCont).Item("CodFase")), dtRows(iCont).Item("Prueba")))
                    Else
                        NbPrueba = GetNbPruebaIdiomaStats(idIdioma, dtRows(iCont).Item("idPrueba"))
                    End If

                    sLinea = sLinea & " DESPRU=""" & ANSI_To_UTF8(NbPrueba) & """"

                    ' A nonzero CodCompe is padded to five digits, so 42 becomes "00042"; zero
                    ' leaves IDCOMPE empty.
                    If dtRows(iCont).Item("CodCompe") <> 0 Then
                        sLinea = sLinea & " IDCOMPE=""" & Format(dtRows(iCont).Item("CodCompe"), "00000") & """"
                    Else
                        sLinea = sLinea & " IDCOMPE=""" & """"
                    End If

                    sLinea = sLinea & " IDFAS=""" & Trim(dtRows(iCont).Item("CodFase")) & """"


                    If sTipoPrueba = "X" Then
                        sLinea = sLinea & " FASE=""" & GetNbFaseIdioma(idIdioma, dtRows(iCont).Item("CodFase")) & """"
                    Else
                        sLinea = sLinea & " FASE=""" & GetNbFaseIdiomaStats(idIdioma, dtRows(iCont).Item("CodFase"), 0) & """"
                    End If

                    sLinea = sLinea & " IDSERIE=""" & Trim(dtRows(iCont).Item("idSerie")) & """"

                    sLinea = sLinea & " SERIE=""" & GetNbSerieIdiomaStats(idIdioma, dtRows(iCont).Item("IdDeporte"), dtRows(iCont).Item("idSerie")) & """"

                    sLinea = sLinea & " IDPTO=""" & Trim(dtRows(iCont).Item("PuestoFinal")) & """"

                    sLinea = sLinea & " EVENTXT=""" & """"
                    sLinea = sLinea & " ULTPRU=""" & Trim(dtRows(iCont).Item("UltimoDia")) & """"

                    sLinea = sLinea & " IDESP=""" & Trim(dtRows(iCont).Item("Español")) & """"
                    sLinea = sLinea & " IDDTO=""" & Trim(dtRows(iCont).Item("Directo")) & """"

                    If Not IsDBNull(dtRows(iCont).Item("FicheroDirecto")) Then
                        FicheroDirecto = Trim(dtRows(iCont).Item("FicheroDirecto"))
                        sLinea = sLinea & " FICDTO=""" & FicheroDirecto & """"
                    Else
                        sLinea = sLinea & " FICDTO=""" & """"
                    End If


                    ' When idEstadio is null the Estadio column is not read at all; the same holds
                    ' for idTV and TV below.
                    If Not IsDBNull(dtRows(iCont).Item("idEstadio")) Then
                        sLinea = sLinea & " IDESTADIO=""" & Trim(dtRows(iCont).Item("idEstadio")) & """"
                        sLinea = sLinea & " ESTADIO=""" & ANSI_To_UTF8(Trim(dtRows(iCont).Item("Estadio"))) & """"
                    Else
                        sLinea = sLinea & " IDESTADIO=""" & "0" & """"
                        sLinea = sLinea & " ESTADIO=""" & """"
                    End If

                    If Not IsDBNull(dtRows(iCont).Item("idTV")) Then
                        sLinea = sLinea & " IDTV=""" & Trim(dtRows(iCont).Item("idTV")) & """"
                        sLinea = sLinea & " TV=""" & ANSI_To_UTF8(Trim(dtRows(iCont).Item("TV"))) & """"
                    Else
                        sLinea = sLinea & " IDTV=""" & "0" & """"
                        sLinea = sLinea & " TV=""" & """"
                    End If

                    Dim sCodigoIOC As String
                    Dim sCodigoISO As String
                    Dim sNbPais As String
                    sCodigoIOC = ""
                    sCodigoISO = ""
                    sNbPais = ""

                    ' The lookup returns the country name and fills the IOC and ISO codes through
                    ' its by-reference arguments.
                    sNbPais = Get_GruposSiglas_Pais_UsingIdISO(dtRows(iCont).Item("idPaisIsoLoc"), sCodigoIOC, sCodigoISO)

                    sLinea = sLinea & " PAISL=""" & ANSI_To_UTF8(sNbPais) & """"
                    sLinea = sLinea & " PAISCOIL=""" & ANSI_To_UTF8(sCodigoIOC) & """"
                    sLinea = sLinea & " IDPASISOL=""" & Trim(dtRows(iCont).Item("idPaisIsoLoc")) & """"
                    sLinea = sLinea & " PAISISOL=""" & ANSI_To_UTF8(sCodigoISO) & """"

                    ' Cleared before the visitor lookup so the visitor attributes start empty
                    ' instead of holding the local team's codes.
                    sCodigoIOC = ""
                    sCodigoISO = ""
                    sNbPais = ""

                    sNbPais = Get_GruposSiglas_Pais_UsingIdISO(dtRows(iCont).Item("idPaisIsoVis"), sCodigoIOC, sCodigoISO)

                    sLinea = sLinea & " PAISV=""" & ANSI_To_UTF8(sNbPais) & """"
                    sLinea = sLinea & " PAISCOIV=""" & ANSI_To_UTF8(sCodigoIOC) & """"
                    sLinea = sLinea & " IDPASISOV=""" & Trim(dtRows(iCont).Item("idPaisIsoVis")) & """"
                    sLinea = sLinea & " PAISISOV=""" & ANSI_To_UTF8(sCodigoISO) & """"

                    sLinea = sLinea & " GRUPO=""" & Trim(dtRows(iCont).Item("Grupo")) & """"

                    sLinea = sLinea & " FECHAUTC=""" & Trim(dtRows(iCont).Item("FechaUTC")) & """"
                    '</HORA>
                    sLinea = sLinea & "></HORA>"
                    streamWriter.WriteLine(sLinea)

                    UltimaFecha = dtRows(iCont).Item("Fecha")

                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            Next

            ' Closes the last open day; skipped when no row ever opened one.
            If UltimaFecha <> "" Then
                sLinea = "</DIA>"
                streamWriter.WriteLine(sLinea)
            End If

            sLinea = "</AGENDA>"
            streamWriter.WriteLine(sLinea)


            sLinea = "</MIRARIX>"
            streamWriter.WriteLine(sLinea)

            ' The file is flushed and closed before it is saved or copied below, since those steps
            ' read it from disk. Clearing streamWriter also keeps the outer handler from closing
            ' it a second time.
            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing

            Dim sError As String
            sError = ""

            ' A DirectorioOnLine containing "REMOTO", in any letter case, sends the file through
            ' the remote send repository; otherwise the file is copied into the online directory.
            If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
                'Hay que salvar el archivo en el repositorio de envios REMOTO

                If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sNbFichero, sError) <> 0 Then
                    ' A nonzero result from SalvarFicheroAEnviar means failure; sError, as filled
                    ' by that call, is shown and the method ends.
                    sError = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sNbFichero & _
                             " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sError
                    MsgBox(sError)
                    Exit Sub
                End If
            Else
                Try

                    ' True overwrites an existing copy. A copy failure is only shown in a message
                    ' and is not mailed, because this inner handler catches it.
                    My.Computer.FileSystem.CopyFile(Unidad_Servidor & DIR_FLASH & sNbFichero, Unidad_OnLine & DirectorioOnLine & sNbFichero, True)
                Catch ex As Exception
                    MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sNbFichero & " al directorio: " & Unidad_OnLine & DirectorioOnLine & sNbFichero & " Intentalo más tarde o desde otra máquina. " & "Razon del error: " & ex.ToString)
                End Try
            End If
        Catch ex As Exception
            ' The writer may still be open if the failure came before the normal close; it is
            ' flushed and closed so the file handle is released.
            If streamWriter IsNot Nothing Then
                streamWriter.Flush()
                streamWriter.Close()
                streamWriter = Nothing
            End If
            Dim sAsunto As String
            Dim sTexto As String
            ' Informamos de que ha habido un problema
            sAsunto = "BraneRia, Error generando Xml."
            sTexto = "Xml_Calendario_Agenda." & vbNewLine & " Error: " & ex.ToString
            ' Errors in this method end here as a mail with an empty first argument rather than
            ' being raised to the caller.
            Call Enviarcorreo("", sAsunto, sTexto)
        End Try
        Exit Sub

    End Sub



    ''' <summary>
    ''' Returns a run of attributes, each starting with a space, ready to append inside an element;
    ''' iPru is matched against idCompe.
    ''' </summary>
    Public Function Sacar_Record_Prueba(ByVal idIdioma As Integer, ByVal iDep As Integer, ByVal iPru As Integer, ByVal idTipoRecord As Integer) As String
        Dim strConsulta As String
        Dim rBd As DataTable
        Dim NoticiaDeRecord As String
        Dim RecDeporte As String
        Dim RecPais As String
        Dim RecFecha As String
        Dim RecMarca As String
        Dim RecLugar As String

        Dim TextoSalida As String
        ' Set first so a failed query returns an empty string with no attributes, unlike the
        ' no-row case below, which returns all five attributes empty.
        Sacar_Record_Prueba = ""
        ' Section 7004 is fixed; the three parameters are integers, so they go into the SQL text
        ' as plain numbers.
        strConsulta = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7004)
        strConsulta = strConsulta & "   AND idDeporte= " & Trim(iDep)
        strConsulta = strConsulta & "   AND idCompe = " & Trim(iPru)
        strConsulta = strConsulta & "   AND idAccion = " & Trim(idTipoRecord)
        Dim sDato As String
        TextoSalida = ""
        rBd = New DataTable
        Try
            Dim adptadorOdbcTMP As New OdbcDataAdapter(strConsulta, odbcMysql)
            adptadorOdbcTMP.Fill(rBd)
            adptadorOdbcTMP.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & strConsulta & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' Only the first matching row is used when several exist; its Noticia text holds the
        ' fields pulled out by name.
        If rBd.Rows.Count > 0 Then
            NoticiaDeRecord = Trim(rBd.Rows(0).Item("Noticia"))


            sDato = GetCampoResultado(NoticiaDeRecord, "Deportista")
            TextoSalida = TextoSalida & " RECDEP=""" & Trim(ANSI_To_UTF8(sDato)) & """"

            sDato = GetCampoResultado(NoticiaDeRecord, "Pais")
            TextoSalida = TextoSalida & " RECPAIS=""" & Trim(ANSI_To_UTF8(sDato)) & """"

            sDato = GetCampoResultado(NoticiaDeRecord, "Marca")
            TextoSalida = TextoSalida & " RECMAR=""" & Trim(ANSI_To_UTF8(sDato)) & """"

            ' The date is trimmed but not passed through ANSI_To_UTF8, unlike the other four
            ' fields.
            sDato = GetCampoResultado(NoticiaDeRecord, "Fecha")
            TextoSalida = TextoSalida & " RECFEC=""" & Trim(sDato) & """"

            sDato = GetCampoResultado(NoticiaDeRecord, "Lugar")
            TextoSalida = TextoSalida & " RECLUG=""" & Trim(ANSI_To_UTF8(sDato)) & """"
        Else

            ' With no record the same five attributes are still emitted, empty, so the element
            ' keeps the same shape.
            TextoSalida = TextoSalida & " RECDEP=""" & """"
            TextoSalida = TextoSalida & " RECPAIS=""" & """"
            TextoSalida = TextoSalida & " RECMAR=""" & """"
            TextoSalida = TextoSalida & " RECFEC=""" & """"
            TextoSalida = TextoSalida & " RECLUG=""" & """"

        End If
        rBd = Nothing

        Return TextoSalida

    End Function


End Module
