' Builds a medal table for the current competition as an XML file in one language, then publishes
' it either through SalvarFicheroAEnviar or by copying it to the online directory. Every line is
' built as a literal string in the module-level sLinea and written through the shared
' streamWriter. The sections come in a fixed order: a DG header, PAISES with one PAIS per team and
' its MED rows, an ESP summary for team 724, and DEPORTES grouped by sport, event and modality.
' Each query fills a DataTable through odbcMysql; if a query fails, the SQL and error are shown,
' the writer is closed and the method returns, leaving a partial file that is never published.
' Values gathered in the first PAISES loop (nMD, nPAIS, sListaPaises) feed the later sections, so
' those sections must keep their order.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Math
Imports System.Data.Odbc
Partial Module Funciones_Xml

    Public Sub Xml_Medallero(ByVal idIdioma As Integer)
        Dim tbLocal As DataTable
        Dim tbLocalDep As DataTable
        Dim ngrup As Integer
        Dim ndep As Integer
        Dim sfich As String
        Dim sPathDestino As String
        Dim nPAIS As Integer
        Dim nMD As Integer
        Dim si As String
        Dim sListaPaises As String
        Dim i_idCompeAnt As Integer
        Dim StrArr() As String
        Dim ndeporte As Integer
        Dim kMOD As Integer
        Dim sLocGrupoIso As String
        Dim sLocSiglasCOIIso As String
        Dim sIsoCode As String
        Dim SiglasServicioEnHeader As String

        ' Language 0 gets the fixed prefix JOM; any other language embeds its number, so language
        ' 3 gives "JM3_" & sCodCampeonato & ".Xml" with header code "JM3".
        Select Case idIdioma
            Case 0
                sfich = "JOM_" & sCodCampeonato & ".Xml"
                SiglasServicioEnHeader = "JOM"
            Case Else
                sfich = "JM" & Trim$(idIdioma) & "_" & sCodCampeonato & ".Xml"
                SiglasServicioEnHeader = "JM" & Trim$(idIdioma)
        End Select

        sPathDestino = Unidad_Servidor & DIR_FLASH & sfich

        ' The False argument overwrites any file already at this path instead of appending to it.
        streamWriter = New StreamWriter(sPathDestino, False, Encoding.UTF8)

        sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
        streamWriter.WriteLine(sLinea)
        sLinea = "<MIRARIX>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<DG ID=" & """" & sCodCampeonato & """"
        sLinea = sLinea & " DES=""" & ANSI_To_UTF8(sCampeonato) & """"
        sLinea = sLinea & " NC=""" & ANSI_To_UTF8(sCampeonatoCorto) & """"
        sLinea = sLinea & " DEP=""" & "999" & """"
        sLinea = sLinea & " FN=""" & sfich & """"
        sLinea = sLinea & " FG=""" & sfich & """"
        sLinea = sLinea & " NB=""" & "Medallero" & """"
        sLinea = sLinea & " IDUNICO=""" & Trim$(idCompeUnico) & """"
        sLinea = sLinea & " TEM=""" & Trim$(idTemporada) & """"
        sLinea = sLinea & " TEMP=""" & Trim$(idTemporada) & """"
        sLinea = sLinea & " IDM=""" & Trim$(idIdioma) & """"
        Dim dtAhora As Date = My.Computer.Clock.LocalTime
        ' TS is 14 digits of local time, zero padded in year, month, day, hour, minute, second
        ' order, so 9:05:07 contributes "090507".
        sLinea = sLinea & " TS=""" & _
           String.Format("{0:0000}", dtAhora.Year) & _
           String.Format("{0:00}", dtAhora.Month) & _
           String.Format("{0:00}", dtAhora.Day) & _
           String.Format("{0:00}", dtAhora.Hour) & _
           String.Format("{0:00}", dtAhora.Minute) & _
           String.Format("{0:00}", dtAhora.Second) & _
           """"
        sLinea = sLinea & "></DG>"

        streamWriter.WriteLine(sLinea)

        ' The send descriptor is reset and then filled to match the DG header just written: DEP
        ' 999, no home or visitor, and the same file name for FG and FN.
        ResetStrArchivoEnviar()
        strDatosEnvio.SiglasServicio = SiglasServicioEnHeader
        strDatosEnvio.nbServicio = sfich
        strDatosEnvio.SiglasServicioEnHeader = SiglasServicioEnHeader
        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada
        strDatosEnvio.idDep = 999
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = sfich
        strDatosEnvio.FN = sfich

        sListaPaises = ""

        nPAIS = 0

        ' Takes classification 10001 rows with a positive value in at least one of the three
        ' columns. Sorting is column by column, so a row with Tiempo_Hor 3 ranks above every row
        ' with 2, whatever their other columns hold.
        si = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(iCodCampeonato) & " AND idClf = " & Trim(10001)
        si = si & " AND (Tiempo_Hor > 0 OR Tiempo_min > 0 OR Tiempo_seg > 0)"
        si = si & " ORDER BY Tiempo_Hor DESC, Tiempo_Min DESC, Tiempo_Seg DESC"

        ' nMD is the running position across both PAISES loops, so teams from the previous
        ' competition are numbered after the current ones.
        nMD = 0

        sLinea = "<PAISES>"
        streamWriter.WriteLine(sLinea)

        tbLocal = New DataTable

        Try
            Dim da As New OdbcDataAdapter(si, odbcMysql)
            da.Fill(tbLocal)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & si & ". Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        For ngrup = 0 To tbLocal.Rows.Count - 1

            sLocSiglasCOIIso = ""
            sLocGrupoIso = ""

            ' The lookup returns the ID code and fills the two sLoc strings by reference. They are
            ' cleared just before the call, so a lookup that leaves them unset produces empty
            ' attributes instead of repeating the previous team's codes.
            sIsoCode = Get_GruposSiglas_Pais_UsingIdISO(tbLocal.Rows(ngrup).Item("idEquipo"), sLocSiglasCOIIso, sLocGrupoIso)
            sLinea = "<PAIS ID=" & """" & ANSI_To_UTF8(sIsoCode) & """"

            nMD = nMD + 1

            ' PTO is the row position, not a shared rank: two teams with identical counts still
            ' get, say, 3 and 4.
            sLinea = sLinea & " PTO=""" & Trim$(nMD) & """"
            sLinea = sLinea & " SIGLASCOI=""" & ANSI_To_UTF8(sLocSiglasCOIIso) & """"
            sLinea = sLinea & " IDPAISISO=""" & Trim$(tbLocal.Rows(ngrup).Item("idEquipo")) & """"

            ' Remembers the position of team 724 for the ESP block; nPAIS stays 0 if that team has
            ' no row here.
            If tbLocal.Rows(ngrup).Item("idEquipo") = 724 Then nPAIS = nMD

            sLinea = sLinea & " SIGLASISO=""" & ANSI_To_UTF8(sLocGrupoIso) & """"
            sLinea = sLinea & " NBPAIS=""" & ANSI_To_UTF8(GetNbPaisIdioma(idIdioma, CType(tbLocal.Rows(ngrup).Item("idEquipo"), Integer))) & """"
            sLinea = sLinea & " ORO=""" & Trim$(tbLocal.Rows(ngrup).Item("Tiempo_hor")) & """"
            sLinea = sLinea & " PLATA=""" & Trim$(tbLocal.Rows(ngrup).Item("Tiempo_min")) & """"
            sLinea = sLinea & " BRONCE=""" & Trim$(tbLocal.Rows(ngrup).Item("Tiempo_seg")) & """"

            ' TOTAL adds the three columns written as ORO, PLATA and BRONCE, e.g. 2 + 1 + 4 gives
            ' 7.
            sLinea = sLinea & " TOTAL=""" & Trim$(tbLocal.Rows(ngrup).Item("Tiempo_hor") + tbLocal.Rows(ngrup).Item("Tiempo_min") + tbLocal.Rows(ngrup).Item("Tiempo_seg")) & """"

            ' The Difer columns of the same row supply the *ANT attributes.
            sLinea = sLinea & " OROANT=""" & Trim$(tbLocal.Rows(ngrup).Item("Difer_hor")) & """"
            sLinea = sLinea & " PLATAANT=""" & Trim$(tbLocal.Rows(ngrup).Item("Difer_min")) & """"
            sLinea = sLinea & " BRONCEANT=""" & Trim$(tbLocal.Rows(ngrup).Item("Difer_seg")) & """"

            sLinea = sLinea & ">"

            streamWriter.WriteLine(sLinea)

            ' Per-team detail uses classification 10002 rows with Jornada > 0 and idMarca = 0.
            ' Each row becomes one MED inside this PAIS, and Jornada serves as the sport id.
            si = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " &
                Trim$(iCodCampeonato) & " AND idClf = " &
                Trim$(10002)
            si = si & " AND idEquipo = " & Trim$(tbLocal.Rows(ngrup).Item("idEquipo"))
            si = si & " AND Jornada > 0"
            si = si & " AND idMarca = 0"
            si = si & " ORDER BY Puntos, Jornada, idPrueba, idPruebaUnico"

            tbLocalDep = New DataTable

            Try
                Dim da As New OdbcDataAdapter(si, odbcMysql)
                da.Fill(tbLocalDep)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & si & ". Err: " & ex.ToString)
                streamWriter.Close()
                streamWriter = Nothing
                Exit Sub
            End Try

            For ndep = 0 To tbLocalDep.Rows.Count - 1

                sLinea = "<MED" & " METAL=""" & Trim$(tbLocalDep.Rows(ndep).Item("Puntos")) & """"
                sLinea = sLinea & " IDDEP=""" & Trim$(tbLocalDep.Rows(ndep).Item("Jornada")) & """"
                sLinea = sLinea & " DESDEP=""" & ANSI_To_UTF8(GetNbDeporteIdioma(idIdioma, CType(tbLocalDep.Rows(ndep).Item("Jornada"), Integer))) & """"
                sLinea = sLinea & " IDPRU=""" & Trim$(tbLocalDep.Rows(ndep).Item("idPrueba")) & """"
                sLinea = sLinea & " DESPRU=""" & ANSI_To_UTF8(GetNbPruebaIdiomaStats(idIdioma, CType(tbLocalDep.Rows(ndep).Item("idPrueba"), Integer))) & """"
                sLinea = sLinea & " IDMOD=""" & Trim$(tbLocalDep.Rows(ndep).Item("idPruebaUnico")) & """"
                sLinea = sLinea & " NOM=""" & ANSI_To_UTF8(Trim$(tbLocalDep.Rows(ndep).Item("PuestosTmp"))) & """"
                ' FEC keeps the first eight characters of the trimmed usrRes; a shorter value is
                ' written whole.
                sLinea = sLinea & " FEC=""" & Mid$(Trim$(tbLocalDep.Rows(ndep).Item("usrRes")), 1, 8) & """"

                sLinea = sLinea & "></MED>"

                streamWriter.WriteLine(sLinea)

            Next

            tbLocalDep = Nothing

            sLinea = "</PAIS>"

            streamWriter.WriteLine(sLinea)

            ' Collects the ids already written as a comma list, e.g. "12,34", for the exclusion in
            ' the previous-competition query.
            If sListaPaises = "" Then
                sListaPaises = Trim$(tbLocal.Rows(ngrup).Item("idEquipo"))
            Else
                sListaPaises = sListaPaises & "," & Trim$(tbLocal.Rows(ngrup).Item("idEquipo"))
            End If

        Next

        tbLocal = Nothing

        ' The second PAISES loop reads the same classification for the competition returned here.
        i_idCompeAnt = GetidCompeAnterior(iCodCampeonato)

        si = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim$(i_idCompeAnt) & " AND idClf = " & Trim$(10001)

        ' The NOT IN clause is added only when the list has entries, because an empty "IN()" is
        ' not valid SQL; with no current teams, every team of the previous competition is listed.
        If sListaPaises <> "" Then
            si = si & " AND idEquipo Not IN(" & sListaPaises & ")"
        End If

        si = si & " AND (Tiempo_Hor > 0 OR Tiempo_min > 0 OR Tiempo_seg > 0)"
        si = si & " ORDER BY Tiempo_Hor DESC, Tiempo_Min DESC, Tiempo_Seg DESC"

        tbLocal = New DataTable

        Try
            Dim da As New OdbcDataAdapter(si, odbcMysql)
            da.Fill(tbLocal)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & si & ". Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        For ngrup = 0 To tbLocal.Rows.Count - 1

            sLocSiglasCOIIso = ""
            sLocGrupoIso = ""

            sIsoCode = Get_GruposSiglas_Pais_UsingIdISO(tbLocal.Rows(ngrup).Item("idEquipo"), sLocSiglasCOIIso, sLocGrupoIso)
            sLinea = "<PAIS ID=" & """" & ANSI_To_UTF8(sIsoCode) & """"

            ' Numbering continues from nMD, so with five current teams the first previous-only
            ' team gets PTO 6.
            nMD = nMD + 1

            sLinea = sLinea & " PTO=""" & Trim$(nMD) & """"
            sLinea = sLinea & " SIGLASCOI=""" & ANSI_To_UTF8(sLocSiglasCOIIso) & """"
            sLinea = sLinea & " IDPAISISO=""" & Trim$(tbLocal.Rows(ngrup).Item("idEquipo")) & """"

            sLinea = sLinea & " SIGLASISO=""" & ANSI_To_UTF8(sLocGrupoIso) & """"
            sLinea = sLinea & " NBPAIS=""" & ANSI_To_UTF8(GetNbPaisIdioma(idIdioma, CType(tbLocal.Rows(ngrup).Item("idEquipo"), Integer))) & """"
            ' These teams have no current entry, so their current counts are written as zero. The
            ' previous competition's columns go into the *ANT attributes, and no MED children are
            ' written.
            sLinea = sLinea & " ORO=""" & "0" & """"
            sLinea = sLinea & " PLATA=""" & "0" & """"
            sLinea = sLinea & " BRONCE=""" & "0" & """"
            sLinea = sLinea & " TOTAL=""" & "0" & """"

            sLinea = sLinea & " OROANT=""" & Trim$(tbLocal.Rows(ngrup).Item("Tiempo_hor")) & """"
            sLinea = sLinea & " PLATAANT=""" & Trim$(tbLocal.Rows(ngrup).Item("Tiempo_min")) & """"
            sLinea = sLinea & " BRONCEANT=""" & Trim$(tbLocal.Rows(ngrup).Item("Tiempo_seg")) & """"

            sLinea = sLinea & "></PAIS>"

            streamWriter.WriteLine(sLinea)

        Next

        tbLocal = Nothing

        sLinea = "</PAISES>"
        streamWriter.WriteLine(sLinea)

        ' The ESP block re-reads team 724's row directly rather than reusing the PAISES loop. Its
        ' PTO is the position recorded earlier, or 0 if that team was not listed.
        si = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim$(iCodCampeonato) & " AND idClf = " & Trim$(10001)
        si = si & " AND idEquipo = 724"

        sLinea = "<ESP>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<PAIS ID=" & """" & "ESP" & """"
        sLinea = sLinea & " DES=""" & "España" & """"
        sLinea = sLinea & " SIGLASCOI=""" & "ESP" & """"
        sLinea = sLinea & " IDPAISISO=""" & "724" & """"
        sLinea = sLinea & " SIGLASISO=""" & "ESP" & """"
        sLinea = sLinea & " PTO=""" & Trim$(nPAIS) & """"

        tbLocal = New DataTable

        Try
            Dim da As New OdbcDataAdapter(si, odbcMysql)
            da.Fill(tbLocal)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & si & ". Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        ' Only the first returned row is used; with no row every count is written as 0.
        If tbLocal.Rows.Count > 0 Then
            sLinea = sLinea & " ORO=""" & Trim$(tbLocal.Rows(0).Item("Tiempo_hor")) & """"
            sLinea = sLinea & " PLATA=""" & Trim$(tbLocal.Rows(0).Item("Tiempo_min")) & """"
            sLinea = sLinea & " BRONCE=""" & Trim$(tbLocal.Rows(0).Item("Tiempo_seg")) & """"
            sLinea = sLinea & " TOTAL=""" & Trim$(tbLocal.Rows(0).Item("Tiempo_hor") + tbLocal.Rows(0).Item("Tiempo_min") + tbLocal.Rows(0).Item("Tiempo_seg")) & """"
        Else
            sLinea = sLinea & " ORO=""" & "0" & """"
            sLinea = sLinea & " PLATA=""" & "0" & """"
            sLinea = sLinea & " BRONCE=""" & "0" & """"
            sLinea = sLinea & " TOTAL=""" & "0" & """"

        End If

        tbLocal = Nothing

        sLinea = sLinea & "></PAIS>"
        streamWriter.WriteLine(sLinea)

        sLinea = "</ESP>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<DEPORTES>"
        streamWriter.WriteLine(sLinea)

        ' Gets the competition's sport ids as a comma-separated string. An empty result leaves
        ' DEPORTES with no children, and each id must convert to Integer for the name lookup.
        sLinea = GetDeportesDeUnaCompeticionOlimpica(iCodCampeonato)

        If sLinea <> "" Then
            StrArr = Split(sLinea, ",")
            For ndeporte = 0 To UBound(StrArr)
                sLinea = "<DEP ID=""" & Trim$((StrArr(ndeporte))) & """" & " DES=""" & GetNbDeporteIdioma(idIdioma, CType(StrArr(ndeporte), Integer)) & """" & ">"

                streamWriter.WriteLine(sLinea)

                ' Rows for one sport are sorted by idPrueba, then idPruebaUnico, then Puntos. The
                ' nesting below depends on that order, since it only compares each row with the
                ' previous one.
                si = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " &
                    Trim$(iCodCampeonato) & " AND idClf = " &
                     Trim$(10002)

                si = si & " AND Jornada = " & Trim$(StrArr(ndeporte))

                si = si & " AND idMarca = 0"

                si = si & " ORDER BY idPrueba, idPruebaUnico, Puntos"

                ' -1 means no PRU or MOD element is open. nDEP is the same variable as the ndep
                ' loop counter, because Visual Basic names are case-insensitive.
                nDEP = -1

                kMOD = -1

                tbLocal = New DataTable

                Try
                    Dim da As New OdbcDataAdapter(si, odbcMysql)
                    da.Fill(tbLocal)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & si & ". Err: " & ex.ToString)
                    streamWriter.Close()
                    streamWriter = Nothing
                    Exit Sub
                End Try

                For ngrup = 0 To tbLocal.Rows.Count - 1

                    ' A new idPrueba closes the open MOD and PRU and opens a new PRU. Rows (5,1),
                    ' (5,2), (7,1) give PRU 5 with MOD 1 and MOD 2, then PRU 7 with MOD 1.
                    If nDEP <> tbLocal.Rows(ngrup).Item("idPrueba") Then

                        If nDEP <> -1 Then

                            sLinea = "</MOD>"
                            streamWriter.WriteLine(sLinea)

                            sLinea = "</PRU>"
                            streamWriter.WriteLine(sLinea)

                        End If

                        sLinea = "<PRU ID=""" & Trim$(tbLocal.Rows(ngrup).Item("idPrueba")) & """"
                        sLinea = sLinea & " DES=""" & GetNbPruebaIdiomaStats(idIdioma, CType(tbLocal.Rows(ngrup).Item("idPrueba"), Integer)) & """" & ">"

                        streamWriter.WriteLine(sLinea)

                        ' Resetting kMOD forces a fresh MOD under the new PRU, even when its
                        ' idPruebaUnico equals the last one of the previous event.
                        kMOD = -1

                    End If

                    nDEP = tbLocal.Rows(ngrup).Item("idPrueba")

                    ' A change of idPruebaUnico within the same event closes the previous MOD
                    ' before opening the next.
                    If kMOD <> tbLocal.Rows(ngrup).Item("idPruebaUnico") Then

                        If Not (kMOD = -1) And kMOD <> tbLocal.Rows(ngrup).Item("idPruebaUnico") Then

                            sLinea = "</MOD>"
                            streamWriter.WriteLine(sLinea)

                        End If

                        sLinea = "<MOD ID=""" & Trim$(tbLocal.Rows(ngrup).Item("idPruebaUnico")) & """>"

                        streamWriter.WriteLine(sLinea)

                    End If

                    kMOD = tbLocal.Rows(ngrup).Item("idPruebaUnico")

                    ' Unlike the MED rows under PAIS, these identify the team's country instead of
                    ' the sport, and their strings are written without ANSI_To_UTF8.
                    sLinea = "<MED METAL=""" & Trim$(tbLocal.Rows(ngrup).Item("Puntos")) & """"

                    sLocSiglasCOIIso = ""
                    sLocGrupoIso = ""

                    sIsoCode = Get_GruposSiglas_Pais_UsingIdISO(tbLocal.Rows(ngrup).Item("idEquipo"), sLocSiglasCOIIso, sLocGrupoIso)

                    sLinea = sLinea & " PAIS=""" & sIsoCode & """"
                    sLinea = sLinea & " SIGLASCOI=""" & sLocSiglasCOIIso & """"
                    sLinea = sLinea & " DES=""" & GetNbPaisIdioma(idIdioma, CType(tbLocal.Rows(ngrup).Item("idEquipo"), Integer)) & """"

                    sLinea = sLinea & " NOM=""" & Trim$(tbLocal.Rows(ngrup).Item("PuestosTmp")) & """"
                    sLinea = sLinea & " FEC=""" & Mid$(Trim$(tbLocal.Rows(ngrup).Item("usrRes")), 1, 8) & """"

                    sLinea = sLinea & " IDPAISISO=""" & Trim$(tbLocal.Rows(ngrup).Item("idEquipo")) & """"
                    sLinea = sLinea & " SIGLASISO=""" & sLocGrupoIso & """"

                    sLinea = sLinea & "></MED>"

                    streamWriter.WriteLine(sLinea)

                Next

                tbLocal = Nothing

                ' After the last row the innermost MOD and PRU are still open; both checks stay
                ' false only when the sport returned no rows.
                If kMOD <> -1 Then

                    sLinea = "</MOD>"
                    streamWriter.WriteLine(sLinea)

                End If


                If nDEP <> -1 Then

                    sLinea = "</PRU>"
                    streamWriter.WriteLine(sLinea)

                End If


                sLinea = "</DEP>"

                streamWriter.WriteLine(sLinea)


            Next
        End If

        sLinea = "</DEPORTES>"
        streamWriter.WriteLine(sLinea)


        ' This call must stay before the root element is closed, so anything it writes through the
        ' shared writer lands inside MIRARIX.
        If idCompeUnico = 9998 Then
            SacarMedalleroGeneral(idIdioma)
        End If

        sLinea = "</MIRARIX>"
        streamWriter.WriteLine(sLinea)

        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing

        Dim res As String
        res = ""

        ' A directory name containing REMOTO, in any case, routes the file through
        ' SalvarFicheroAEnviar instead of a file copy.
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            ' A nonzero return means failure, and res then carries the error text, which is
            ' prefixed and shown before returning.
            If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sfich, res) <> 0 Then
                res = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sfich & " en la base de datos (Envios_resultados, Envios_Ficheros)." &
                      " Error: " & res
                MsgBox(res)
                Exit Sub
            End If
        Else
            ' A failed copy only shows a message, and the locally written file is left in place.
            Try
                FileSystem.FileCopy(Unidad_Servidor & DIR_FLASH & sfich, Unidad_OnLine & DirectorioOnLine & sfich)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sfich & " al directorio: " & Unidad_OnLine & DirectorioOnLine & sfich & ". Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try
        End If


    End Sub

End Module
