' Builds the daily headlines or breaking-news XML file for the current championship from the
' Noticias table, then publishes it twice: once under a dated name and once under a fixed work
' name. The same module also has lookups that return one field of a Paises row, found by code or
' by ISO id. Xml_Titulares_UltimaHora and Xml_Titulares_UltimaHora_Categorias share the
' module-level streamWriter and sLinea. The main routine opens the writer, writes DG, may call the
' categories routine, writes TITULARES and then closes the writer. The delivery details are kept
' in strDatosEnvio, which is filled for the dated file and then switched to the work codes for the
' second send.
Imports System.IO

Partial Module Funciones_Xml


    ''' <summary>
    ''' Only the Mirarix and Telrinor origins set the file names, service codes and base query.
    ''' Every origin then shares the same filters and ordering. The file name takes characters 3-4,
    ''' 5-6 and 7-8 of sFec. For example, Mirarix with idIdioma 2 and sFec "12345678" gives "JT2_"
    ''' &amp; sCodCampeonato &amp; "_34_56_78.Xml", and the work file "JL2_" &amp; sCodCampeonato
    ''' &amp; ".Xml".
    ''' </summary>
    Public Sub Xml_Titulares_UltimaHora(ByVal idIdioma As Integer, sFec As String)

        Dim tmptabla As DataTable
        Dim f As Integer
        Dim sqltmp As String
        Dim RutaFichero As String = ""
        Dim RutaFicheroCompleta As String = ""
        Dim strNombreServicio As String = ""
        Dim ficheroWork As String = ""
        Dim CodServicio As String = ""
        Dim CodServicioWork As String = ""

        sqltmp = ""
        Select Case iProcedencia
            Case enumProcedencia.Mirarix
                'Crear el fichero con el MenuPrincipal
                If idIdioma = 0 Then
                    RutaFichero = "JOT_" & sCodCampeonato & "_" & Mid(sFec, 3, 2) & "_" & Mid(sFec, 5, 2) & "_" & Mid(sFec, 7, 2) & ".Xml"
                    CodServicio = "JOT"
                    CodServicioWork = "JL0"
                    strNombreServicio = "Titulares"
                    ficheroWork = "JL0" & "_" & sCodCampeonato & ".Xml"
                Else
                    RutaFichero = "JT" & Trim(idIdioma) & "_" & sCodCampeonato & "_" & Mid(sFec, 3, 2) & "_" & Mid(sFec, 5, 2) & "_" & Mid(sFec, 7, 2) & ".Xml"
                    CodServicio = "JT" & Trim(idIdioma)
                    CodServicioWork = "JL" & Trim(idIdioma)
                    strNombreServicio = "Titulares"
                    ficheroWork = "JL" & Trim(idIdioma) & "_" & sCodCampeonato & ".Xml"
                End If

                ' Trim on an integer literal converts it to the string "7001" for concatenation.
                sqltmp = "SELECT * FROM Noticias " &
                         "WHERE idSeccion = " & Trim(7001)
            Case enumProcedencia.Telrinor
                'Crear el fichero con el MenuPrincipal
                If idIdioma = 0 Then
                    RutaFichero = "JOU_" & sCodCampeonato & "_" & Mid(sFec, 3, 2) & "_" & Mid(sFec, 5, 2) & "_" & Mid(sFec, 7, 2) & ".Xml"
                    CodServicio = "JOU"
                    CodServicioWork = "JH0"
                    strNombreServicio = "UltimaHora"
                    ficheroWork = "JH0" & "_" & sCodCampeonato & ".Xml"
                Else
                    RutaFichero = "JU" & Trim(idIdioma) & "_" & sCodCampeonato & "_" & Mid(sFec, 3, 2) & "_" & Mid(sFec, 5, 2) & "_" & Mid(sFec, 7, 2) & ".Xml"
                    CodServicio = "JU" & Trim(idIdioma)
                    CodServicioWork = "JH" & Trim(idIdioma)
                    strNombreServicio = "UltimaHora"
                    ficheroWork = "JH" & Trim(idIdioma) & "_" & sCodCampeonato & ".Xml"
                End If

                ' Telrinor reads section 7002 and labels the service "UltimaHora" rather than
                ' "Titulares".
                sqltmp = "SELECT * FROM Noticias " &
                         "wHERE idSeccion = " & Trim(7002)
        End Select
        sqltmp = sqltmp & " AND idCompe  = " & Trim(iCodCampeonato)
        ' The date is sent as a bound parameter through the "?" placeholder, while the other
        ' values are concatenated in. ODBC matches "?" placeholders by position, so this must stay
        ' the only placeholder unless parameters are added in the same order.
        sqltmp = sqltmp & " AND FechaCreacion  = ?"
        ' Rows whose idRevision is 100 are left out of the file.
        sqltmp = sqltmp & "  AND idRevision <> " & 100
        sqltmp = sqltmp & "  AND idIdioma = " & Trim(idIdioma)
        ' Newest stories come first, because rows are ordered by HoraCreacion descending.
        sqltmp = sqltmp & " ORDER BY HoraCreacion DESC "

        Try
            'Abrir archivo XML
            RutaFicheroCompleta = Unidad_Servidor & DIR_FLASH & RutaFichero
            streamWriter = New StreamWriter(RutaFicheroCompleta, False, System.Text.Encoding.UTF8)
            sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(sLinea)
        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        sLinea = "<" & "MIRARIX" & ">"
        streamWriter.WriteLine(sLinea)

        sLinea = "<" & "DG ID=" & """" & sCodCampeonato & """"
        sLinea = sLinea & " DES=" & """" & ANSI_To_UTF8(sCampeonato) & """"
        sLinea = sLinea & " NC=" & """" & ANSI_To_UTF8(sCampeonatoCorto) & """"
        ' CInt drops a leading zero from the day, so characters "08" become DIA="8".
        sLinea = sLinea & " DIA=" & """" & Trim(CInt(Mid(sFec, 7, 2))) & """"
        sLinea = sLinea & " DEP=" & """" & "999" & """"
        sLinea = sLinea & " FN=" & """" & RutaFichero & """"
        sLinea = sLinea & " FG=" & """" & ficheroWork & """"
        sLinea = sLinea & " NB=" & """" & strNombreServicio & """"
        sLinea = sLinea & " IDUNICO=" & """" & Trim(idCompeUnico) & """"
        sLinea = sLinea & " TEMP=" & """" & Trim(idTemporada) & """"
        sLinea = sLinea & " IDM=" & """" & Trim(idIdioma) & """"
        Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
        ' Each part is zero-padded, so TS is always 14 digits (year, month, day, hour, minute,
        ' second). A time of 14:05:09, for example, ends in "140509".
        sLinea = sLinea & " TS=" & """" & String.Format("{0:0000}", dtAhora.Year) & String.Format("{0:00}", dtAhora.Month) & String.Format("{0:00}", dtAhora.Day) & String.Format("{0:00}", dtAhora.Hour) & String.Format("{0:00}", dtAhora.Minute) & String.Format("{0:00}", dtAhora.Second) & """"
        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(sLinea)

        ' The delivery record is reset and then filled for the dated file first. Lines further
        ' down reuse it for the work file and change only the service codes and name.
        ResetStrArchivoEnviar()
        strDatosEnvio.SiglasServicio = CodServicio
        strDatosEnvio.nbServicio = RutaFichero
        strDatosEnvio.SiglasServicioEnHeader = CodServicio
        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada
        ' The value 999 matches the DEP attribute written into DG above.
        strDatosEnvio.idDep = 999
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = ficheroWork
        strDatosEnvio.FN = RutaFichero

        ' Categories are written only for Mirarix. They go through the shared streamWriter, so
        ' this call must come after DG and before TITULARES.
        Select Case iProcedencia
            Case enumProcedencia.Mirarix
                Xml_Titulares_UltimaHora_Categorias()
        End Select

        sLinea = "<" + "TITULARES" + ">"
        streamWriter.WriteLine(sLinea)

        sLinea = ""
        tmptabla = New DataTable
        ' If the news query fails, the writer is closed and the routine returns. The partial file
        ' (DG, and for Mirarix possibly CATEGORIAS, plus an open TITULARES) is left on disk and is
        ' not copied or registered.
        Try
            Dim dataAdapater As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            dataAdapater.SelectCommand.Parameters.AddWithValue("FechaCreacion", Trim(sFec))
            dataAdapater.Fill(tmptabla)
            dataAdapater.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        ' Each news row becomes one HORA element: its attributes come first, then the story text
        ' in a CDATA section, then the closing tag. An empty result still produces an empty
        ' TITULARES element.
        For f = 0 To tmptabla.Rows.Count - 1
            'Existe Noticia, la creamos
            sLinea = "<" & "HORA" & " IDT=" & """" & Trim(CStr(tmptabla.Rows(f).Item("idNoticia"))) & """"
            ' A null HoraCreacion gives an empty HOR attribute instead of failing on Trim of
            ' DBNull.
            If Not IsDBNull(tmptabla.Rows(f).Item("HoraCreacion")) Then
                sLinea = sLinea & " HOR=" & """" & Trim(tmptabla.Rows(f).Item("HoraCreacion")) & """"
            Else
                sLinea = sLinea & " HOR=" & """" & """"
            End If
            sLinea = sLinea & " IDDEP=" & """" & Trim(tmptabla.Rows(f).Item("idDeporte")) & """"
            If Not IsDBNull(tmptabla.Rows(f).Item("Titulo")) Then
                ' The sport name is looked up by the row's own language and sport ids whenever
                ' Titulo is not null. Otherwise DESDEP is written empty.
                sLinea = sLinea & " DESDEP=" & """" & ANSI_To_UTF8(GetNbDeporteIdioma(CInt(tmptabla.Rows(f).Item("idIdioma")), CInt(tmptabla.Rows(f).Item("idDeporte")))) & """"
            Else
                sLinea = sLinea & " DESDEP=" & """" & """"
            End If
            ' IDCAT and IDTIPO both take the idAccion value of the row.
            sLinea = sLinea & " IDCAT=" & """" & Trim(tmptabla.Rows(f).Item("idAccion")) & """"
            sLinea = sLinea & " IDESP=" & """" & Trim(tmptabla.Rows(f).Item("HoraRevision")) & """"
            sLinea = sLinea & " IDMED=" & """" & Trim(tmptabla.Rows(f).Item("FechaRevision")) & """"
            sLinea = sLinea & " IDTIPO=" & """" & Trim(tmptabla.Rows(f).Item("idAccion")) & """"
            sLinea = sLinea & ">"
            streamWriter.WriteLine(sLinea)
            'Titular de la noticia
            sLinea = "<" & "![CDATA[" & Trim(CStr(tmptabla.Rows(f).Item("Noticia"))) & "]]>"
            streamWriter.WriteLine(sLinea)

            sLinea = "</" & "HORA" & ">"
            streamWriter.WriteLine(sLinea)
        Next
        tmptabla = Nothing

        sLinea = "<" + "/" + "TITULARES" + ">"
        streamWriter.WriteLine(sLinea)

        sLinea = "<" + "/" + "MIRARIX" + ">"
        streamWriter.WriteLine(sLinea)

        'Cerrar Archivo XML
        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing
        Dim sErrores As String = ""
        ' UCase makes the "REMOTO" test case-insensitive. If DirectorioOnLine contains it, the
        ' file is registered through SalvarFicheroAEnviar, where a nonzero return means failure.
        ' Otherwise it is copied, overwriting any existing file. A registration failure returns
        ' before the second delivery.
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            If SalvarFicheroAEnviar(Unidad_OnLine, RutaFicheroCompleta, sErrores) <> 0 Then
                sErrores = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & RutaFichero & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sErrores
                MsgBox(sErrores)
                Exit Sub
            End If
        Else
            Try
                My.Computer.FileSystem.CopyFile(
                              Unidad_Servidor & DIR_FLASH & RutaFichero,
                              Unidad_OnLine & DirectorioOnLine & RutaFichero, True)
            Catch ex As Exception
                ' A copy failure is only reported, and execution still goes on to the work-file
                ' delivery.
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & RutaFichero & " al directorio: " & Unidad_OnLine & DirectorioOnLine & RutaFichero & " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try
        End If

        ' The second delivery sends the same content under the undated work name. In the remote
        ' branch the service codes in strDatosEnvio are switched to CodServicioWork. In the local
        ' branch the copy target is ficheroWork.
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            strDatosEnvio.SiglasServicio = CodServicioWork
            strDatosEnvio.nbServicio = ficheroWork
            strDatosEnvio.SiglasServicioEnHeader = CodServicioWork
            If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & RutaFichero, sErrores) <> 0 Then
                sErrores = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & RutaFichero & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sErrores
                MsgBox(sErrores)
                Exit Sub
            End If
        Else
            Try
                My.Computer.FileSystem.CopyFile(Unidad_Servidor & DIR_FLASH & RutaFichero, Unidad_OnLine & DirectorioOnLine & ficheroWork, True)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & RutaFichero & " al directorio: " & Unidad_OnLine & DirectorioOnLine & ficheroWork & " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Writes a CATEGORIAS block into the writer that the caller opened. It must be called between
    ''' the caller's DG and TITULARES elements and before the writer is closed. It reads Conceptos
    ''' rows of type 41, ordered by idConcepto.
    ''' </summary>
    Public Sub Xml_Titulares_UltimaHora_Categorias()

        Dim tmptabla As DataTable
        Dim f As Integer
        Dim sqltmp As String
        sqltmp = "SELECT * FROM Conceptos " &
                 "WHERE idTipo = " & Trim(41)
        sqltmp = sqltmp & " ORDER BY  idConcepto"

        'Categorias de Noticias
        sLinea = "<" + "CATEGORIAS" + ">"
        streamWriter.WriteLine(sLinea)

        tmptabla = New DataTable
        Try
            Dim dataAdapater As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            dataAdapater.Fill(tmptabla)
            dataAdapater.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            sLinea = "<" + "/" + "CATEGORIAS" + ">"
            streamWriter.WriteLine(sLinea)
            Exit Sub
        End Try
        ' Each concept becomes a self-closed CAT element. The spaces around "=" in ID are allowed
        ' in XML attribute syntax.
        For f = 0 To tmptabla.Rows.Count - 1
            sLinea = "<" & "CAT ID = " & """" & Trim(CStr(tmptabla.Rows(f).Item("idConcepto"))) & """"
            sLinea = sLinea & " DES=" & """" & ANSI_To_UTF8(Trim(CStr(tmptabla.Rows(f).Item("nbConcepto")))) & """"
            sLinea = sLinea & " IDTIPO=" & """" & Trim(CStr(tmptabla.Rows(f).Item("Where_IN"))) & """" '41 -> Categoria de Noticias; 42 -> Clasificacion de Noticias, 43 -> Tipo de multimedia
            sLinea = sLinea & "></" & "CAT" & ">"
            streamWriter.WriteLine(sLinea)
        Next
        tmptabla = Nothing

        sLinea = "<" + "/" + "CATEGORIAS" + ">"
        streamWriter.WriteLine(sLinea)

    End Sub

    ''' <summary>
    ''' Returns one field of the first matching Paises row. It searches first by the Pais column
    ''' and, if the result is "" or "0", searches again by PaisINT with the same code. On a query
    ''' error it returns whatever value it has reached by then.
    ''' </summary>
    Public Function GetPais(sTipo As String, sSiglas As String) As String

        GetPais = ""
        Dim tmptabla As DataTable
        Dim sqltmp As String

        Dim Siglas As String = sSiglas
        ' The code "S." is searched as "SEN". For example, GetPais("COI", "S.") looks up Pais =
        ' "SEN".
        If sSiglas = "S." Then
            Siglas = "SEN"
        End If

        sqltmp = "SELECT * FROM Paises " &
                 "WHERE Pais = ?"
        tmptabla = New DataTable
        Try
            Dim dataAdapater As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            dataAdapater.SelectCommand.Parameters.AddWithValue("Pais", Trim(Siglas))
            dataAdapater.Fill(tmptabla)
            dataAdapater.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If tmptabla.Rows.Count > 0 Then
            ' UCase makes "COI" and "PAISGS" case-insensitive. "COI" returns PaisINT, falling back
            ' to Pais when PaisINT is null or blank. "PAISGS" returns nbPais. Any other sTipo is
            ' used as a column name, and DataRow.Item throws if that column does not exist.
            Select Case UCase(sTipo)
                Case "COI"
                    If Not IsDBNull(tmptabla.Rows(0).Item("PaisINT")) Then
                        GetPais = Trim(CStr(tmptabla.Rows(0).Item("PaisINT")))
                        If Trim(GetPais) = "" Then
                            GetPais = Trim(CStr(tmptabla.Rows(0).Item("Pais")))
                        End If
                    Else
                        GetPais = Trim(CStr(tmptabla.Rows(0).Item("Pais")))
                    End If
                Case "PAISGS"
                    GetPais = Trim(CStr(tmptabla.Rows(0).Item("nbPais")))
                Case Else
                    GetPais = Trim(CStr(tmptabla.Rows(0).Item(sTipo)))
            End Select
        Else
            ' This test is case-sensitive. Only the exact text "idPaisIso" returns "0" when no row
            ' matches, because the Integer 0 converts to the string "0". That value then triggers
            ' the PaisINT search below.
            If sTipo = "idPaisIso" Then
                GetPais = 0
            End If
        End If
        tmptabla = Nothing

        ' The fallback runs both when nothing was found and when the value found is "0".
        If GetPais = "" Or GetPais = "0" Then
            sqltmp = "SELECT * FROM Paises " &
                     "WHERE PaisINT = ?"
            tmptabla = New DataTable
            Try
                Dim dataAdapater As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
                dataAdapater.SelectCommand.Parameters.AddWithValue("PaisINT", Trim(Siglas))
                dataAdapater.Fill(tmptabla)
                dataAdapater.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Function
            End Try
            ' This repeats the field selection of the first search, now on the row matched by
            ' PaisINT. If this search also finds nothing, the result stays "" or "0".
            If tmptabla.Rows.Count > 0 Then
                Select Case UCase(sTipo)
                    Case "COI"
                        If Not IsDBNull(tmptabla.Rows(0).Item("PaisINT")) Then
                            GetPais = Trim(CStr(tmptabla.Rows(0).Item("PaisINT")))
                            If Trim(GetPais) = "" Then
                                GetPais = Trim(CStr(tmptabla.Rows(0).Item("Pais")))
                            End If
                        Else
                            GetPais = Trim(CStr(tmptabla.Rows(0).Item("Pais")))
                        End If
                    Case "PAISGS"
                        GetPais = Trim(CStr(tmptabla.Rows(0).Item("nbPais")))
                    Case Else
                        GetPais = Trim(CStr(tmptabla.Rows(0).Item(sTipo)))
                End Select
            Else
                If sTipo = "idPaisIso" Then
                    GetPais = 0
                End If
            End If
            tmptabla = Nothing
        End If
    End Function

    ''' <summary>
    ''' Picks a field the same way as GetPais, using a single query keyed by the integer ISO id.
    ''' There is no fallback search and no "0" special case: when no row matches, it returns "".
    ''' </summary>
    Public Function GetPaisUsingIdISO(sTipo As String, idPaisISO As Integer) As String

        GetPaisUsingIdISO = ""
        Dim tmptabla As DataTable
        Dim sqltmp As String

        sqltmp = "SELECT * FROM Paises " &
                 "WHERE idPaisISO = " & Trim(idPaisISO)
        tmptabla = New DataTable
        Try
            Dim dataAdapater As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            dataAdapater.Fill(tmptabla)
            dataAdapater.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If tmptabla.Rows.Count > 0 Then
            Select Case UCase(sTipo)
                Case "COI"
                    If Not IsDBNull(tmptabla.Rows(0).Item("PaisINT")) Then
                        GetPaisUsingIdISO = Trim(CStr(tmptabla.Rows(0).Item("PaisINT")))
                        If Trim(GetPaisUsingIdISO) = "" Then
                            GetPaisUsingIdISO = Trim(CStr(tmptabla.Rows(0).Item("Pais")))
                        End If
                    Else
                        GetPaisUsingIdISO = Trim(CStr(tmptabla.Rows(0).Item("Pais")))
                    End If
                Case "PAISGS"
                    GetPaisUsingIdISO = Trim(CStr(tmptabla.Rows(0).Item("nbPais")))
                Case Else
                    GetPaisUsingIdISO = Trim(CStr(tmptabla.Rows(0).Item(sTipo)))
            End Select
        End If
        tmptabla = Nothing

    End Function

    ''' <summary>
    ''' Passes its arguments straight to GetGrupoSiglasPaisUsingIsoTablaIdiomas and returns its
    ''' result. The two ByRef code arguments are passed through, so anything the callee assigns to
    ''' them reaches this function's caller.
    ''' </summary>
    Public Function Get_GruposSiglas_Pais_UsingIdISO(idPaisISO As Integer, ByRef siglasPaisCoi As String, ByRef siglasPaisIso As String) As String

        Get_GruposSiglas_Pais_UsingIdISO = GetGrupoSiglasPaisUsingIsoTablaIdiomas(idPaisISO, siglasPaisCoi, siglasPaisIso)

        Exit Function
    End Function


End Module
