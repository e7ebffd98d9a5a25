' Builds medal-table XML for a championship and writes it line by line through the module-level
' streamWriter and sLinea. Xml_Fichero_JOG owns a whole file. It opens the writer and writes a DG
' header. For each edition sharing idCompeUnico it writes an OLIMPIADA element with one PAIS per
' medal row. It then closes the writer and either registers the file for remote sending or copies
' it to the online folder. SacarMedalleroGeneral only appends a MEDALLEROACUMULADO block that
' merges medal counts from two competitions, so the writer must already be open when it is called;
' medal counts are read from the Tiempo_hor, Tiempo_min and Tiempo_seg columns.
Partial Module Funciones_Xml
    ''' <summary>
    ''' Merges the rows of a fixed base competition with those of iCodCampeonato and writes one PAIS
    ''' per team. Teams are ranked by gold, then silver, then bronze, then idEquipo ascending. If
    ''' either query fails, nothing at all is written.
    ''' </summary>
    Public Sub SacarMedalleroGeneral(ByVal idIdioma As Integer)
        Dim sql As String
        Dim drTmp() As DataRow
        Dim drOro() As DataRow
        Dim dt As DataTable
        Dim dtOro As System.Data.DataSet
        Dim dtTotal As System.Data.DataSet
        Dim drIns As DataRow
        Dim i, j, x As Integer
        Dim sOrderBy As String
        Dim dttmp As DataTable

        'Sacamos los oros
        sql = "SELECT idEquipo, Tiempo_hor as Oro, Tiempo_min as Plata, Tiempo_seg as Bronce FROM ClasificacionPruebas WHERE idCompe = " & (Trim(11028))
        sql = sql & " AND idClf = " & (Trim(10001))
        ' Rows with all three counts at zero are excluded, so a team without medals in a
        ' competition has no row to merge.
        sql = sql & " AND (Tiempo_Hor > 0 OR Tiempo_min > 0 OR Tiempo_seg > 0)"
        sql = sql & " ORDER BY Tiempo_Hor DESC, Tiempo_Min DESC, Tiempo_Seg DESC"

        odbcAdapter = New Odbc.OdbcDataAdapter(sql, odbcMysql)
        ' The table filled here becomes the running accumulator; the merge below updates and
        ' extends it in memory only, not in the database.
        dtOro = New Data.DataSet

        Try
            odbcAdapter.Fill(dtOro)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' Same query for the current championship; its rows are folded into the base table below.
        sql = "SELECT idEquipo, Tiempo_hor as Oro, Tiempo_min as Plata, Tiempo_seg as Bronce FROM ClasificacionPruebas WHERE idCompe = " & (Trim(iCodCampeonato))
        sql = sql & " AND idClf = " & (Trim(10001))
        sql = sql & " AND (Tiempo_Hor > 0 OR Tiempo_min > 0 OR Tiempo_seg > 0)"
        sql = sql & " ORDER BY Tiempo_Hor DESC, Tiempo_Min DESC, Tiempo_Seg DESC"

        odbcAdapter = New Odbc.OdbcDataAdapter(sql, odbcMysql)
        dtTotal = New Data.DataSet

        Try
            odbcAdapter.Fill(dtTotal)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        sql = dtTotal.Tables(0).TableName
        dt = dtTotal.Tables(0)

        dttmp = dtOro.Tables(0)
        sql = "idEquipo  > 0"
        drTmp = dt.Select(sql)

        ' For each current team, the first matching base row gets the counts added, e.g. base
        ' 3/1/0 plus current 1/2/2 gives 4/3/2. A team missing from the base is appended with its
        ' current counts.
        For j = 0 To drTmp.Count - 1
            sql = "idEquipo = " & (Trim(drTmp(j)("idEquipo")))
            drOro = dttmp.Select(sql)

            If drOro.Count > 0 Then
                drOro(0)("Oro") = drOro(0)("Oro") + drTmp(j)("Oro")
                drOro(0)("Plata") = drOro(0)("Plata") + drTmp(j)("Plata")
                drOro(0)("Bronce") = drOro(0)("Bronce") + drTmp(j)("Bronce")
            Else
                'Añadimos la fila
                Try
                    drIns = dttmp.NewRow
                    drIns("idEquipo") = (Trim(drTmp(j)("idEquipo")))
                    drIns("Oro") = drTmp(j)("Oro")
                    drIns("Plata") = drTmp(j)("Plata")
                    drIns("Bronce") = drTmp(j)("Bronce")

                    dttmp.Rows.Add(drIns)
                Catch ex As Exception

                End Try
            End If
        Next

        sql = "idEquipo > 0"
        sOrderBy = " Oro DESC, Plata DESC, Bronce DESC, idEquipo"
        ' Select returns the rows sorted by the sOrderBy expression; idEquipo as the last key
        ' makes the order of teams with equal medal counts fixed.
        drOro = dttmp.Select(sql, sOrderBy)

        ' i is the position written as PTO and counts up by one per row, so teams tied on all
        ' three medals still get different positions.
        i = 0

        sLinea = "<MEDALLEROACUMULADO>"
        streamWriter.WriteLine(sLinea)


        For x = 0 To drOro.Count - 1
            Try
                Dim SiglasCOIpar As String = ""
                Dim SiglasIsoPar As String = ""
                Dim sSiglasUCI As String = Get_GruposSiglas_Pais_UsingIdISO(drOro(x)("idEquipo"), SiglasCOIpar, SiglasIsoPar)
                sLinea = "<PAIS ID=" & Chr(34) & ANSI_To_UTF8(sSiglasUCI) & Chr(34)
                ' i is incremented before the remaining attributes are built, so a row that throws
                ' afterwards still uses up a position.
                i = i + 1
                sLinea = sLinea & " PTO=" & Chr(34) & (Trim(i)) & Chr(34)
                sLinea = sLinea & " SIGLASCOI=" & Chr(34) & ANSI_To_UTF8(SiglasCOIpar) & Chr(34)
                sLinea = sLinea & " IDPAISISO=" & Chr(34) & (Trim(drOro(x)("idEquipo"))) & Chr(34)
                sLinea = sLinea & " SIGLASISO=" & Chr(34) & ANSI_To_UTF8(SiglasIsoPar) & Chr(34)


                sLinea = sLinea & " NBPAIS=" & Chr(34) & ANSI_To_UTF8(GetNbPaisIdioma(idIdioma, drOro(x)("idEquipo"))) & Chr(34)

                sLinea = sLinea & " ORO=" & Chr(34) & Trim(drOro(x)("Oro")) & Chr(34)
                sLinea = sLinea & " PLATA=" & Chr(34) & Trim(drOro(x)("Plata")) & Chr(34)
                sLinea = sLinea & " BRONCE=" & Chr(34) & Trim(drOro(x)("Bronce")) & Chr(34)
                ' TOTAL sums the merged counts, e.g. 4 + 3 + 2 gives 9.
                sLinea = sLinea & " TOTAL=" & Chr(34) & Trim(drOro(x)("Oro") + drOro(x)("Plata") + drOro(x)("Bronce")) & Chr(34)

                sLinea = sLinea & ">"
                streamWriter.WriteLine(sLinea)

                sLinea = "</PAIS>"
                streamWriter.WriteLine(sLinea)

            Catch ex As Exception

            End Try
        Next
        sLinea = "</MEDALLEROACUMULADO>"
        streamWriter.WriteLine(sLinea)

    End Sub

    ''' <summary>
    ''' Writes JOG_nnnnn.Xml for the current championship and then publishes it. The writer is
    ''' closed on both query-failure exits as well as at the end.
    ''' </summary>
    Public Sub Xml_Fichero_JOG(ByVal idIdioma As Integer)
        Dim sql, sNbArchivo, sRuta, nbUpdate As String
        Dim i, j As Integer
        Dim dt As DataTable
        Dim dtCiudades As DataTable

        ' The championship code is padded to five digits, e.g. 1234 gives JOG_01234.Xml.
        sNbArchivo = "JOG_" & String.Format("{0:00000}", iCodCampeonato)
        sNbArchivo = sNbArchivo & ".Xml"

        sRuta = Unidad_Servidor & DIR_FLASH & sNbArchivo

        ' False means any existing file with the same name is overwritten rather than appended to.
        streamWriter = New System.IO.StreamWriter(sRuta, False, System.Text.Encoding.UTF8)

        sLinea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<MIRARIX>"
        streamWriter.WriteLine(sLinea)


        sLinea = "<DG ID=" & Chr(34) & sCodCampeonato & Chr(34)
        sLinea = sLinea & " DES=" & Chr(34) & ANSI_To_UTF8(sCampeonato) & Chr(34)
        sLinea = sLinea & " DEP=" & Chr(34) & "999" & Chr(34)

        sLinea = sLinea & " FN=" & Chr(34) & sNbArchivo & Chr(34)
        sLinea = sLinea & " FG=" & Chr(34) & sNbArchivo & Chr(34)

        sLinea = sLinea & " IDUNICO=" & Chr(34) & (Trim(idCompeUnico)) & Chr(34)

        sLinea = sLinea & " IDM=" & Chr(34) & (Trim(idIdioma)) & Chr(34)
        sLinea = sLinea & " TEM=" & Chr(34) & (Trim(idTemporada)) & Chr(34)

        Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
        ' TS is 14 digits of local time: four for the year, then two each for month, day, hour,
        ' minute and second.
        sLinea = sLinea & " TS=" & Chr(34) & String.Format("{0:0000}", dtAhora.Year) & String.Format("{0:00}", dtAhora.Month) & String.Format("{0:00}", dtAhora.Day) & String.Format("{0:00}", dtAhora.Hour) & String.Format("{0:00}", dtAhora.Minute) & String.Format("{0:00}", dtAhora.Second) & Chr(34)

        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(sLinea)

        '*
        '* IMPORTANTE SEGUIR ESTE ORDEN
        '*

        Call ResetStrArchivoEnviar()
        ' idDep uses 999 like the DEP attribute, and FG and FN both carry the file name, matching
        ' the DG attributes written above.
        strDatosEnvio.SiglasServicio = "JOG"

        strDatosEnvio.nbServicio = sNbArchivo
        strDatosEnvio.SiglasServicioEnHeader = "JOG"

        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada

        strDatosEnvio.idDep = 999
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = sNbArchivo
        strDatosEnvio.FN = sNbArchivo

        ' Each edition sharing idCompeUnico becomes one OLIMPIADA element, in Temporada order. The
        ' inner join on Pais leaves out editions whose country has no Paises row.
        sql = "SELECT COM.idCompe, COM.nbCompe, COM.Temporada, PAI.Pais, PAI.idPaisISO, PAI.PaisINT as PaisCoi"
        sql = sql & " FROM Competiciones COM, Paises PAI"
        sql = sql & " WHERE idCompeUnico = " & (Trim(idCompeUnico))
        sql = sql & " AND PAI.Pais = COM.Pais"
        sql = sql & " ORDER BY Temporada"

        dt = New DataTable

        Try

            Dim odp As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            odp.Fill(dt)
            odp.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            ' On failure the file is left without its closing tags and is neither copied nor
            ' registered for sending.
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1

            sLinea = "<OLIMPIADA"
            sLinea = sLinea & " ID=" & Chr(34) & (Trim(dt.Rows(i)("Temporada"))) & Chr(34)
            sLinea = sLinea & " DES=" & Chr(34) & (Trim(dt.Rows(i)("nbCompe"))) & Chr(34)
            sLinea = sLinea & " PAIS=" & Chr(34) & GetNbPaisIdioma(idIdioma, dt.Rows(i)("idPaisISO")) & Chr(34)

            sLinea = sLinea & " IDISO3116=" & Chr(34) & (Trim(dt.Rows(i)("idPaisISO"))) & Chr(34)
            sLinea = sLinea & " SIGLASCOI=" & Chr(34) & (Trim(dt.Rows(i)("PaisCoi"))) & Chr(34)

            sLinea = sLinea & ">"
            streamWriter.WriteLine(sLinea)


            ' Medal rows of this edition, joined to Paises through idEquipo. Unlike
            ' SacarMedalleroGeneral, rows with all-zero counts are not filtered out.
            sql = "SELECT CLP.Tiempo_hor as Oro, CLP.Tiempo_min as Plata, CLP.Tiempo_seg as Bronce, PAI.Pais as PaisGarbeto, PAI.idPaisISO, PAI.PaisINT as PaisCoi, PAI.AlfaISO3 as PaisIso"
            sql = sql & " FROM ClasificacionPruebas CLP, Paises PAI"
            sql = sql & " WHERE idCompe = " & (Trim(dt.Rows(i)("idCompe")))
            sql = sql & " AND CLP.idClf = " & (Trim(10001))
            sql = sql & " AND CLP.idEquipo = PAI.idPaisISO"
            sql = sql & " ORDER BY Tiempo_hor DESC, Tiempo_min DESC, Tiempo_seg DESC"

            dtCiudades = New DataTable

            Try

                Dim odp As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                odp.Fill(dtCiudades)
                odp.Dispose()

            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                streamWriter.Close()
                streamWriter = Nothing
                Exit Sub
            End Try

            For j = 0 To dtCiudades.Rows.Count - 1

                ' Each PAIS element is opened and closed on the same line and has no children.
                sLinea = "<PAIS"
                sLinea = sLinea & " IDISO3116=" & Chr(34) & (Trim(dtCiudades.Rows(j)("idPaisISO"))) & Chr(34)
                sLinea = sLinea & " SIGLASCOI=" & Chr(34) & (Trim(dtCiudades.Rows(j)("PaisCoi"))) & Chr(34)
                sLinea = sLinea & " ISO3116=" & Chr(34) & (Trim(dtCiudades.Rows(j)("PaisISO"))) & Chr(34)
                sLinea = sLinea & " PA=" & Chr(34) & (Trim(dtCiudades.Rows(j)("PaisGarbeto"))) & Chr(34)

                sLinea = sLinea & " PAIS=" & Chr(34) & GetNbPaisIdioma(idIdioma, dtCiudades.Rows(j)("idPaisISO")) & Chr(34)
                sLinea = sLinea & " ORO=" & Chr(34) & (Trim(dtCiudades.Rows(j)("Oro"))) & Chr(34)
                sLinea = sLinea & " PLATA=" & Chr(34) & (Trim(dtCiudades.Rows(j)("Plata"))) & Chr(34)
                sLinea = sLinea & " BRONCE=" & Chr(34) & (Trim(dtCiudades.Rows(j)("Bronce"))) & Chr(34)
                sLinea = sLinea & " >"

                sLinea = sLinea & "</PAIS>"

                streamWriter.WriteLine(sLinea)

            Next
            dtCiudades = Nothing

            sLinea = "</OLIMPIADA>"
            streamWriter.WriteLine(sLinea)

        Next
        dt = Nothing

        sLinea = "</MIRARIX>"
        streamWriter.WriteLine(sLinea)

        streamWriter.Flush()

        streamWriter.Close()
        streamWriter = Nothing

        nbUpdate = ""
        ' UCase makes the REMOTO test case-insensitive. Otherwise the file is copied to the online
        ' folder, overwriting any existing copy.
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            ' A nonzero return is treated as an error, and the value nbUpdate holds after the call
            ' is appended to the message shown.
            If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sNbArchivo, nbUpdate) <> 0 Then
                nbUpdate = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sNbArchivo & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & nbUpdate
                MsgBox(nbUpdate)
                Exit Sub
            End If

        Else
            Try
                My.Computer.FileSystem.CopyFile(Unidad_Servidor & DIR_FLASH & sNbArchivo, Unidad_OnLine & DirectorioOnLine & sNbArchivo, True)

            Catch ex As Exception
                MsgBox("ERROR al copiar el archivo " & Unidad_Servidor & DIR_FLASH & sNbArchivo & ". Err: " & ex.ToString)
            End Try


        End If

    End Sub

    Public Sub MedalleroGeneral()

    End Sub

End Module
