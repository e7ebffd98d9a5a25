''' <summary>
''' Shared helpers that prepare the local working folders, write the log, read the XML configuration
''' into global settings and fill list and combo controls from it, load the interface texts into
''' Mensajes, and copy files between the server disk and the local disk. Most readers load an XML
''' document into the module-level XmlIdm and walk child nodes through the shared XmlNIdm, so one
''' reader overwrites what another left there. CogerURLs reads whatever XmlIdm holds, so it must run
''' while CogerParametrosConfiguracion has the configuration loaded. Error paths fall back to fixed
''' values, log through WriteLog, or show a MsgBox whose texts come from Mensajes, so CargarTextos
''' should have run before any of those messages are shown.
''' </summary>
Module Mdl_Comunes

    ''' <summary>
    ''' Module-level document shared by every XML reader here; each reader replaces it with a new
    ''' instance, and most set it back to Nothing when they finish.
    ''' </summary>
    Dim XmlIdm As System.Xml.XmlDocument
    ''' <summary>
    ''' Node list reused by every reader, including CogerURLs inside CogerParametrosConfiguracion,
    ''' so it is only valid until the next reader runs.
    ''' </summary>
    Dim XmlNIdm As System.Xml.XmlNodeList
    ''' <summary>
    ''' Holds the Texto nodes of the chosen language while CargarTextos copies them into Mensajes.
    ''' </summary>
    Dim XmlTextos As System.Xml.XmlNodeList
    Dim XmlNodos As System.Xml.XmlNodeList

    '28-Oct-04
    Public Sub WriteLog(ByRef Texto As String)
        Dim TiempoActual As String
        ' Assigning the Date to a String formats the time with the current culture, and that text
        ' is the prefix of each log entry.
        TiempoActual = TimeOfDay
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then
            MkDir(DiscoBase & "\drasara\log")
        End If
        ' Nothing is written while FicheroLog is empty, so calls made before the log name is set
        ' are dropped without error.
        If FicheroLog <> "" Then
            Try
                ' File number 17 is fixed; any failure while opening or writing, such as that
                ' number already being open, lands in the empty Catch and the entry is lost.
                FileOpen(17, FicheroLog, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
                'Vamos escribiendo secuencialmente líneas, la última
                'instrucción cierra el fichero.
                PrintLine(17, " ")
                PrintLine(17, Trim(TiempoActual) + " " + Texto)
                FileClose(17)
            Catch
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns 99 when the marker file exists on the fixed C: path and -1 otherwise; unlike the
    ''' other paths here, this check does not use DiscoBase.
    ''' </summary>
    Public Function Get_Nivel_Usuario() As Integer

        Dim Nivel As Integer
        Nivel = -1
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") = True Then
            Nivel = 99
        Else
            Nivel = -1
        End If
        Get_Nivel_Usuario = Nivel

    End Function


    ''' <summary>
    ''' Folder names differ in case, but Windows paths are case-insensitive, so Drasara and
    ''' drasara are the same folder. The parent is checked first so each MkDir has its parent in
    ''' place.
    ''' </summary>
    Public Sub CrearDirNecesarios()
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara") = False Then
            MkDir(DiscoBase & "\drasara")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\basesdatos") = False Then
            MkDir(DiscoBase & "\drasara\basesdatos")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\partidos") = False Then
            MkDir(DiscoBase & "\drasara\partidos")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Config") = False Then
            MkDir(DiscoBase & "\Drasara\Config")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Descarga") = False Then
            MkDir(DiscoBase & "\Drasara\Descarga")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Directo") = False Then
            MkDir(DiscoBase & "\Drasara\Directo")
        End If

        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\online") = False Then
            MkDir(DiscoBase & "\drasara\online")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then
            MkDir(DiscoBase & "\drasara\log")
        End If

    End Sub

    Public Sub CrearArchivoConfiguracion(ByVal szConfig As String)
        Dim Linea As String
        Dim Ex As Exception

        Try
            ' Append mode adds this skeleton after any existing content instead of replacing the
            ' file. The empty Catch means a failure leaves no log entry.
            FileOpen(8, szConfig, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
            Linea = Chr(239) & Chr(187) & Chr(191) & "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            PrintLine(8, Linea)

            Linea = "<Mirarix>"
            PrintLine(8, Linea)
            Linea = "<DG FN=""GSP_09999.Xml"" FG=""GSP_09999.Xml"" />"
            PrintLine(8, Linea)
            Linea = "<CONFIGURACION>"
            PrintLine(8, Linea)
            Linea = "</CONFIGURACION>"
            PrintLine(8, Linea)
            Linea = "</Mirarix>"
            PrintLine(8, Linea)
            FileClose(8)

        Catch Ex
        End Try


    End Sub

    'Copiar los archivos de flash al Disco de trabajo..
    Public Sub ActualizarArchivo( _
        ByVal szArchivo As String, ByVal sUrlDes As String, ByVal iDirectorioDestino As Short)

        Dim Archivo As String
        Dim szInfo As String
        Dim Ex As Exception

        ' When TipoEnvio is 1 nothing is copied at all; any other value, including the -1 default,
        ' goes on with the copy.
        If TipoEnvio <> 1 Then

            ' The competition code is padded to five digits, so code 42 gives the folder
            ' Flash\00042; a file found there wins over the file of the same name in the Flash
            ' root.
            FicheroTemporal = DiscoServer & "\drasara\Flash\" & String.Format("{0:00000}", CodigoCompeticion) & "\" & szArchivo

            If (My.Computer.FileSystem.FileExists(FicheroTemporal) = False) Then
                FicheroTemporal = DiscoServer & "\drasara\Flash\" & szArchivo
            End If

            ' A destination of 1 puts the file in the local Config folder; every other value puts
            ' it in Directo.
            If iDirectorioDestino = 1 Then
                Archivo = DiscoBase & "\Drasara\Config\" & szArchivo
            Else
                Archivo = DiscoBase & "\Drasara\Directo\" & szArchivo
            End If

            ' Both failure cases log the source path and show a critical message, so the caller
            ' gets no result and learns of a failure only through the log and the dialog.
            If (My.Computer.FileSystem.FileExists(FicheroTemporal) = True) Then
                Try
                    FileCopy(FicheroTemporal, Archivo)
                Catch Ex

                    szInfo = "Copia de archivos, Error actualizando fichero: " & FicheroTemporal & " a " & Archivo
                    WriteLog(szInfo)
                    MsgBox(Mensajes(16) & " " & FicheroTemporal, MsgBoxStyle.Critical, Mensajes(14))
                End Try
            Else
                szInfo = "No existe el archivo: " & FicheroTemporal
                WriteLog(szInfo)
                MsgBox(Mensajes(22) & " " & FicheroTemporal, MsgBoxStyle.Critical, Mensajes(14))
            End If
        End If
    End Sub

    Public Sub CogerParametrosConfiguracion(ByVal szCNFFile As String)
        Dim i As Short
        Dim iTama As Integer
        Dim lData As String
        Dim Ex As Exception

        ' Defaults are set before loading, so an unreadable file leaves known values. GarbetoFormat,
        ' ElvitraFormat and PredefinedPhrases are not reset and keep earlier values unless
        ' XMLGENERATIONTYPES is present.
        TipoEnvio = -1
        ' TipoNarracion is only reset here; the ParametrosIni loop below has no case that sets it.
        TipoNarracion = -1
        IdiomaDoc = ""
        sIdiomaDoc = ""
        Idioma = 0
        ModoEnvio = 0
        TraceLevel = 0

        XmlIdm = New System.Xml.XmlDocument
        ' With no resolver, loading does not fetch external entities or a DTD named in the file.
        XmlIdm.XmlResolver = Nothing

        Try

            XmlIdm.Load(szCNFFile)

            ' Each child element of ParametrosIni is matched by its upper-cased name, so element
            ' names are case-insensitive while attribute names are not; unknown elements are
            ' ignored.
            XmlNIdm = XmlIdm.SelectNodes("Configuracion/ParametrosIni" & "/*")
            iTama = XmlNIdm.Count()
            For i = 0 To iTama - 1

                Select Case UCase(XmlNIdm.Item(i).Name)
                    Case "TRACE"
                        ' A TRACE element with no LEVEL attribute makes Value fail on Nothing,
                        ' which lands in the outer Catch and skips the rest of the load, the URL
                        ' lists included.
                        lData = Trim(XmlNIdm.Item(i).SelectSingleNode("@LEVEL").Value)
                        If IsNumeric(lData) = True Then
                            ' IsNumeric accepts values outside Short, so a level such as 70000
                            ' raises an overflow in CShort and also aborts the whole load through
                            ' the outer Catch.
                            TraceLevel = CShort(lData)
                        Else
                            'valor por defecto
                            TraceLevel = 0
                        End If

                    Case "IDIOMA"
                        ' Unlike the other parameters, the language is read from the element text,
                        ' not from an attribute, and a non-numeric text keeps the default of 0.
                        lData = XmlNIdm.Item(i).InnerText
                        If IsNumeric(lData) Then
                            Idioma = CShort(lData)
                        End If

                    Case "NARRATIONLANGUAGE"
                        lData = Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)
                        ' Only IdiomaDoc is set; sIdiomaDoc keeps the empty value given above.
                        IdiomaDoc = lData

                    Case "DOCUMENTATIONSITE"
                        lData = XmlNIdm.Item(i).SelectSingleNode("@ID").Value
                        If IsNumeric(lData) Then
                            ' A non-numeric ID leaves TipoEnvio at -1, which ActualizarArchivo
                            ' treats as a normal send type and so goes on copying.
                            TipoEnvio = CShort(lData)
                        End If


                    Case "XMLGENERATIONTYPES"

                        ' Each of the three flags has its own Try so that a missing attribute,
                        ' which fails on Value, sets only that flag's default and lets the others
                        ' be read.
                        Try
                            lData = XmlNIdm.Item(i).SelectSingleNode("@GECAFORMAT").Value
                            If UCase(lData) = "YES" Then
                                ' Only an exact NO, in any case, gives 0; YES or any other text
                                ' gives 1, so GECAFORMAT="maybe" counts as enabled.
                                GarbetoFormat = 1
                            Else
                                If UCase(lData) = "NO" Then
                                    GarbetoFormat = 0
                                Else
                                    GarbetoFormat = 1
                                End If
                            End If
                        Catch Ex
                            GarbetoFormat = 1
                        End Try
                        'Para contemplar las consideraciones del Elvitra.
                        Try
                            lData = XmlNIdm.Item(i).SelectSingleNode("@OPTAFORMAT").Value
                            If UCase(lData) = "YES" Then
                                ElvitraFormat = 1
                            Else
                                If UCase(lData) = "NO" Then
                                    ElvitraFormat = 0
                                Else
                                    ElvitraFormat = 1
                                End If
                            End If
                        Catch Ex
                            ' This default differs from the other two flags: a missing OPTAFORMAT
                            ' gives 0, while an unrecognised value such as "x" gives 1 through the
                            ' branch above.
                            ElvitraFormat = 0
                        End Try


                        Try
                            lData = XmlNIdm.Item(i).SelectSingleNode("@INCLUDING_PREDEFINED_PHRASES").Value
                            If UCase(lData) = "YES" Then
                                PredefinedPhrases = 1
                            Else
                                If UCase(lData) = "NO" Then
                                    PredefinedPhrases = 0
                                Else
                                    PredefinedPhrases = 1
                                End If
                            End If
                        Catch Ex
                            PredefinedPhrases = 1
                        End Try
                End Select
            Next
            XmlNIdm = Nothing

            Try
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/IDIOMAS_GEOMOBILE" & "/*")
                ' With no entries the array is left as it was and only the count becomes 0.
                NIdiomasGeoMobile = CShort(XmlNIdm.Count())
                If NIdiomasGeoMobile <> 0 Then
                    ' ReDim with the count gives one slot more than there are entries, so three
                    ' languages fill indices 0 to 2 of a four-slot array.
                    ReDim strIdiomasGeomobile(XmlNIdm.Count)
                    For i = 0 To XmlNIdm.Count - 1
                        strIdiomasGeomobile(i).Id = CInt(Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value))
                        strIdiomasGeomobile(i).Descipcion = Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value)
                    Next i
                End If
            Catch Ex
                ' A missing attribute or a non-numeric ID ends up here; the count becomes 0,
                ' though entries already copied stay in the array.
                NIdiomasGeoMobile = 0
            End Try
            XmlNIdm = Nothing

            ' Las URL que eligen Btn3, Btn4 y FrmPartido (FrmSelDir 100, 101 y 102); la activa es la primera.
            strURLsDescarga = CogerURLs("URLSDESCARGA")
            strURLsEnvio = CogerURLs("URLSENVIO")
            strURLsConfig = CogerURLs("URLSCONFIG")
            ' Ids from CogerURLs start at 1, so an active index of 1 selects the entry at position
            ' 0.
            UrlActivaDescarga = 1
            UrlActivaEnvio = 1
            UrlActivaConfig = 1

            XmlIdm = Nothing
            XmlNIdm = Nothing
            XmlIdm = Nothing

        Catch Ex
            Dim MENS As String
            ' Any failure above, including a file that cannot be loaded, is only logged; the
            ' globals keep the defaults set at the start plus whatever the loop had assigned
            ' before the error.
            MENS = Ex.ToString
            WriteLog(MENS)
            XmlIdm = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Las URL de un nodo de la configuración (@Des, @Add). Como las recorre FrmSelDir, el Id es la posición
    ''' más uno y queda un hueco de más al final.
    ''' </summary>
    Private Function CogerURLs(ByVal sNodo As String) As STR_URLS()
        ' Reads XmlIdm as left by the caller, so the configuration document must already be
        ' loaded; it also replaces the shared XmlNIdm.
        Dim i As Short
        Dim strURLs() As STR_URLS

        XmlNIdm = XmlIdm.SelectNodes("Configuracion/" & sNodo & "/*")
        ' An empty or absent node still returns a one-slot array with empty fields, so callers
        ' never receive Nothing from this function.
        ReDim strURLs(XmlNIdm.Count)
        For i = 0 To XmlNIdm.Count - 1
            strURLs(i).Id = i + 1
            strURLs(i).Nombre = Trim(XmlNIdm.Item(i).SelectSingleNode("@Des").Value)
            ' A child missing Des or Add fails on Value and the exception goes up to the caller's
            ' Catch.
            strURLs(i).url = Trim(XmlNIdm.Item(i).SelectSingleNode("@Add").Value)
        Next i
        XmlNIdm = Nothing
        CogerURLs = strURLs
    End Function

    ''' <summary>
    ''' Category 2 is always written; any other category is written only when TraceLevel, set from
    ''' the TRACE element, is non-zero.
    ''' </summary>
    Public Sub Escribir_Log(ByRef Texto As String, ByVal iCategoria As Short)
        Dim TiempoActual As String

        If iCategoria = 2 Then
            TiempoActual = TimeOfDay
            If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then
                MkDir(DiscoBase & "\drasara\log")
            End If
            Try
                ' Uses file number 15 rather than WriteLog's 17, and, unlike WriteLog, does not
                ' check FicheroLog for an empty name; errors are swallowed the same way.
                FileOpen(15, FicheroLog, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(15, " ")
                PrintLine(15, Trim(TiempoActual) + " " + Texto)
                FileClose(15)
            Catch
            End Try
        Else
            If TraceLevel <> 0 Then
                TiempoActual = TimeOfDay
                If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then
                    MkDir(DiscoBase & "\drasara\log")
                End If
                Try
                    FileOpen(15, FicheroLog, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
                    PrintLine(15, " ")
                    PrintLine(15, Trim(TiempoActual) + " " + Texto)
                    FileClose(15)
                Catch
                End Try
            End If
        End If

    End Sub

    'Cargar los idiomas
    Public Sub CargarIdiomas(ByVal LstControl As ListBox)

        Dim Archivo As String
        Dim j As Integer
        Dim Tama As Integer
        Dim Ex As Exception

        Archivo = FicheroConfiguracion

        If My.Computer.FileSystem.FileExists(Archivo) = True Then

            XmlIdm = New System.Xml.XmlDocument
            XmlIdm.XmlResolver = Nothing
            ' The load happens before the Try, so a malformed configuration file raises out of
            ' this method instead of reaching the fallback list.
            XmlIdm.Load(Archivo)
            Try

                XmlNIdm = XmlIdm.SelectNodes("Configuracion/Idiomas/IDM")
                'Hay veces que con todo correcto
                'da un error no detectado anteriormente
                If Err.Number > 0 Then
                    ' The fallback list carries each language number in the second argument and an
                    ' empty third, while entries read from the file carry 0 and the XML ID text,
                    ' so code reading the selection must allow for both shapes.
                    LstControl.Items.Clear()
                    LstControl.Items.Add(New ELista("Castellano", 0, ""))
                    LstControl.Items.Add(New ELista("Ingles", 1, ""))
                    LstControl.Items.Add(New ELista("Italiano", 3, ""))
                    LstControl.Items.Add(New ELista("Frances", 4, ""))
                    LstControl.Items.Add(New ELista("Aleman", 7, ""))
                    LstControl.Items.Add(New ELista("Portugues-Brasil", 2, ""))
                    Exit Sub
                End If

                Tama = XmlNIdm.Count()
                LstControl.Items.Clear()

                For j = 0 To Tama - 1

                    ' A missing DES or ID attribute fails on Value and sends control to the Catch,
                    ' which replaces any items already added with the fallback list.
                    LstControl.Items.Add(New ELista(Trim(XmlNIdm.Item(j).SelectSingleNode("@DES").Value), 0, Trim(XmlNIdm.Item(j).SelectSingleNode("@ID").Value)))
                Next j

                XmlNIdm = Nothing
                XmlIdm = Nothing
                ' A configuration with an Idiomas node but no IDM children also ends in the
                ' fallback list.
                If LstControl.Items.Count = 0 Then
                    LstControl.Items.Clear()
                    LstControl.Items.Add(New ELista("Castellano", 0, ""))
                    LstControl.Items.Add(New ELista("Ingles", 1, ""))
                    LstControl.Items.Add(New ELista("Italiano", 3, ""))
                    LstControl.Items.Add(New ELista("Frances", 4, ""))
                    LstControl.Items.Add(New ELista("Aleman", 7, ""))
                    LstControl.Items.Add(New ELista("Portugues", 2, ""))
                End If

            Catch Ex

                LstControl.Items.Clear()
                LstControl.Items.Add(New ELista("Castellano", 0, ""))
                LstControl.Items.Add(New ELista("Ingles", 1, ""))
                LstControl.Items.Add(New ELista("Italiano", 3, ""))
                LstControl.Items.Add(New ELista("Frances", 4, ""))
                LstControl.Items.Add(New ELista("Aleman", 7, ""))
                LstControl.Items.Add(New ELista("Portugues-Brasil", 2, ""))

            End Try

        Else
            LstControl.Items.Clear()
            LstControl.Items.Add(New ELista("Castellano", 0, ""))
            LstControl.Items.Add(New ELista("Ingles", 1, ""))
            LstControl.Items.Add(New ELista("Italiano", 3, ""))
            LstControl.Items.Add(New ELista("Frances", 4, ""))
            LstControl.Items.Add(New ELista("Aleman", 7, ""))
            LstControl.Items.Add(New ELista("Portugues", 2, ""))

        End If

    End Sub
    'Cargar los idiomas para narracion en COMBO
    Public Sub CargarIdiomasCombo(ByVal CbControl As ComboBox)

        Dim iRes As Integer

        ' LeerIdiomasNarracion fills the combo itself; it returns 0 when the file is missing,
        ' cannot be parsed or has no languages, and only then is the list replaced.
        iRes = LeerIdiomasNarracion(Globales.FicheroConfiguracion, CbControl)

        If iRes = 0 Then
            CbControl.Visible = True
            CbControl.Items.Clear()
            ' The fallback labels come from Mensajes, so CargarTextos must have loaded the texts
            ' first; the language ID is held in the third argument as text.
            CbControl.Items.Add(New ELista(Mensajes(50), 0, "0"))
            CbControl.Items.Add(New ELista(Mensajes(51), 0, "1"))
            CbControl.Items.Add(New ELista(Mensajes(52), 0, "3"))
            CbControl.Items.Add(New ELista(Mensajes(53), 0, "4"))
            CbControl.Items.Add(New ELista(Mensajes(54), 0, "7"))
        End If

    End Sub
    'Leer los deportes de la configuracion
    Public Function LeerDeportesConfiguracion(ByVal szCnfFile As String, ByVal cbDep As ComboBox) As Short
        Dim i As Integer
        Dim tama As Integer
        Dim Numero As Short
        Dim MENS As String

        ' A missing file leaves Numero at its default of 0, so the final assignment still returns
        ' 0 and the combo is not cleared.
        If My.Computer.FileSystem.FileExists(szCnfFile) = True Then
            XmlIdm = New System.Xml.XmlDocument
            XmlIdm.XmlResolver = Nothing
            Try
                XmlIdm.Load(szCnfFile)
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/SPORTS" & "/*")
                tama = XmlNIdm.Count()
                ' The count is taken before the items are added, so it reports every child even
                ' though an item later in the loop may fail.
                Numero = CShort(tama)
                cbDep.Items.Clear()
                For i = 0 To tama - 1
                    ' Sports keep their numeric ID in the second argument; a non-numeric ID makes
                    ' CShort fail, which returns 0 and leaves the items added so far in the combo.
                    cbDep.Items.Add(New ELista(Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value), CShort(Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)), ""))
                Next i
                XmlNIdm = Nothing

            Catch Ex As Exception
                MENS = "Error de Parseo: " & Ex.ToString
                WriteLog(MENS)
                MsgBox(Mensajes(22) & " " & szCnfFile, MsgBoxStyle.Critical, Mensajes(14))
                LeerDeportesConfiguracion = 0 'NO
                Exit Function
            End Try

        Else
            MENS = "No existe el fichero de configuración: " & szCnfFile
            WriteLog(MENS)
            LeerDeportesConfiguracion = 0 'NO
        End If
        LeerDeportesConfiguracion = Numero
    End Function
    'Leer los idiomas de narracion de la configuracion
    Public Function LeerIdiomasNarracion(ByVal szCnfFile As String, ByVal cbDep As ComboBox) As Short
        Dim i As Integer
        Dim tama As Integer
        Dim Numero As Short
        Dim MENS As String

        If My.Computer.FileSystem.FileExists(szCnfFile) = True Then
            XmlIdm = New System.Xml.XmlDocument
            XmlIdm.XmlResolver = Nothing
            Try
                XmlIdm.Load(szCnfFile)
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/NARRATIONLANGUAGES" & "/*")
                tama = XmlNIdm.Count()
                Numero = CShort(tama)
                cbDep.Items.Clear()
                For i = 0 To tama - 1
                    ' Narration languages keep their ID as text in the third argument, matching
                    ' the fallback entries in CargarIdiomasCombo.
                    cbDep.Items.Add(New ELista(Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value), 0, Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)))
                Next i

            Catch Ex As Exception
                MENS = "Error de Parseo: " & Ex.ToString
                WriteLog(MENS)
                MsgBox(Mensajes(22) & " " & szCnfFile, MsgBoxStyle.Critical, Mensajes(14))
                LeerIdiomasNarracion = 0 'NO
                Exit Function
            End Try

            XmlNIdm = Nothing

        Else
            MENS = "No existe el fichero de configuración: " & szCnfFile
            WriteLog(MENS)
            LeerIdiomasNarracion = 0 'NO
        End If
        LeerIdiomasNarracion = Numero

    End Function
    'Leer las competiciones de la configuracion
    Public Function LeerCompeticionesConfiguracion(ByVal szCnfFile As String, ByVal cbComp As ListBox) As Short
        Dim i As Integer
        Dim tama As Integer
        ' Counting starts at 0 and grows only for competitions of the chosen sport, so the result
        ' is the number of items added, not the number of COMPETITIONS children.
        Dim Numero As Short = 0
        Dim MENS As String

        If My.Computer.FileSystem.FileExists(szCnfFile) = True Then
            XmlIdm = New System.Xml.XmlDocument
            XmlIdm.XmlResolver = Nothing
            Try
                XmlIdm.Load(szCnfFile)
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/COMPETITIONS" & "/*")
                tama = XmlNIdm.Count()
                cbComp.Items.Clear()
                For i = 0 To tama - 1
                    ' DeporteElegido must be set before the call; competitions of other sports are
                    ' skipped.
                    If CShort(Trim(XmlNIdm.Item(i).SelectSingleNode("@IDSPORT").Value)) = DeporteElegido Then
                        ' Competitions carry their numeric ID in the second argument and the
                        ' team-type attribute text in the third.
                        cbComp.Items.Add(New ELista(Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value), CInt(Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)), Trim(XmlNIdm.Item(i).SelectSingleNode("@TIPOEQUIPO ").Value)))
                        Numero = Numero + 1
                    End If
                Next i

                XmlNIdm = Nothing

            Catch Ex As Exception
                MENS = "Error de Parseo: " & Ex.ToString
                WriteLog(MENS)
                MsgBox(Mensajes(22) & " " & szCnfFile, MsgBoxStyle.Critical, Mensajes(14))
                LeerCompeticionesConfiguracion = 0 'NO
                Exit Function
            End Try

            XmlIdm = Nothing

        Else
            MENS = "No existe el fichero de configuración: " & szCnfFile
            WriteLog(MENS)
            LeerCompeticionesConfiguracion = 0 'NO
            Exit Function
        End If

        LeerCompeticionesConfiguracion = Numero
    End Function

    Public Sub CargarTextos(ByVal iIdioma As Short)

        Dim Archivo As String
        Dim i As Short
        Dim c As Short
        Dim MENS As String
        Dim Ex As System.Exception

        ' The texts file is always read from the local Config folder; CopiarFicherosTextos is what
        ' refreshes it from the server.
        Archivo = DiscoBase & "\Drasara\Config\GS_IDM_00026_00000.Xml"

        If My.Computer.FileSystem.FileExists(Archivo) = False Then
            ' Without the file, slots 0 to 599 hold a placeholder, so any Mensajes index used by
            ' the program still returns text.
            ReDim Mensajes(600)
            For c = 0 To 599
                Mensajes(c) = "No existen textos"
            Next c
            Exit Sub
        End If

        Dim Tama, TamaTextos As Integer

        Try
            XmlIdm = New System.Xml.XmlDocument
            XmlIdm.XmlResolver = Nothing
            XmlIdm.Load(Archivo)

            XmlNIdm = XmlIdm.SelectNodes("Idiomas" & "/Textos")
            Tama = XmlNIdm.Count()

            For i = 0 To Tama - 1
                ' Only the first Textos block whose IDM equals the requested language is used; if
                ' none matches, Mensajes keeps its previous contents.
                If iIdioma = CInt(Trim(XmlNIdm.Item(i).SelectSingleNode("@IDM").Value)) Then
                    XmlTextos = XmlNIdm.Item(i).SelectNodes("Texto")
                    TamaTextos = XmlTextos.Count
                    ' The array gets one slot more than the number of Texto nodes, and each text
                    ' goes to its position, not to its ID.
                    ReDim Mensajes(TamaTextos)
                    For c = 0 To TamaTextos - 1
                        Mensajes(c) = Trim(XmlTextos.Item(c).SelectSingleNode("@DES").Value)
                        'Miramos de forma simplista que todo lo tenemos bien
                        If CInt(Trim(XmlTextos.Item(c).SelectSingleNode("@ID").Value)) <> c Then
                            MENS = "Anomalia en los textos: " + Trim(CStr(c))
                            WriteLog(MENS)
                        End If
                    Next c

                    XmlTextos = Nothing
                    Exit For
                End If
            Next i

            XmlNIdm = Nothing
            XmlIdm = Nothing

        Catch Ex
            ' A parse error or a missing attribute replaces the whole array, including texts
            ' already copied, with the placeholder.
            ReDim Mensajes(600)
            For c = 0 To 599
                Mensajes(c) = "Fichero textos mal formado"
            Next c
            Exit Sub
        End Try
    End Sub

    'Usado para exportar un partido.----
    Public Sub ExportarPartido()

        Dim ArchivoXmlExportacion As String
        Dim ArchivoBaseExportacion As String
        Dim ArchivoParaExportarMensaje As String
        Dim Respuesta As MsgBoxResult
        ArchivoXmlExportacion = ""
        ArchivoBaseExportacion = ""
        ArchivoParaExportarMensaje = ""

        Try
            'Aqui tengo que calcular el nombre que va a adoptar el archivo de exportacion
            ArchivoXmlExportacion = DiscoServer & "\drasara\flash\" & String.Format("{0:00000}", CodigoCompeticion)
            If My.Computer.FileSystem.DirectoryExists(ArchivoXmlExportacion) = False Then
                My.Computer.FileSystem.CreateDirectory(ArchivoXmlExportacion)
            End If
            'Copia de la informacion en flash
            ArchivoXmlExportacion = ArchivoXmlExportacion & "\" & NombreArchivoXml
            ' Each copy has its own Try, so a failed XML copy does not stop the Elvitra copy. Only a
            ' failure creating the folder reaches the outer log.
            Try
                ' A source file that does not exist is skipped without any log entry.
                If My.Computer.FileSystem.FileExists(ArchivoXml) = True Then
                    FileCopy(ArchivoXml, ArchivoXmlExportacion)
                End If
            Catch Ex As Exception

            End Try
            'Copia de la informacion en formato ELVITRA

            ArchivoXmlExportacion = DiscoServer & "\drasara\flash\" & String.Format("{0:00000}", CodigoCompeticion) & "\"
            ArchivoXmlExportacion = ArchivoXmlExportacion & "\" & NombreArchivoXmlElvitra
            Try
                If My.Computer.FileSystem.FileExists(ArchivoXmlElvitra) = True Then
                    FileCopy(ArchivoXmlElvitra, ArchivoXmlExportacion)
                End If
            Catch Ex As Exception
            End Try
        Catch Ex As Exception
            Dim lMensaje As String
            lMensaje = "No se ha podido salvar el archivo : " & NombreArchivoXml & " en " & ArchivoXmlExportacion & ". ERROR: " & Ex.ToString
            WriteLog(lMensaje)
        End Try

        'La parte de la base de datos----
        Try

            ' The database copy is saved before the user is asked below, so it runs whether the
            ' answer is Yes or No.
            Mdl_DataSet.SalvarCopiaPartido()
            ArchivoBaseExportacion = DiscoServer & "\drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion)
            If My.Computer.FileSystem.DirectoryExists(ArchivoBaseExportacion) = False Then
                My.Computer.FileSystem.CreateDirectory(ArchivoBaseExportacion)
            End If
            ArchivoXmlExportacion = DiscoServer & "\drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\"
            ArchivoXmlExportacion = ArchivoXmlExportacion & NombrePartido
            'Por si acaso.
            If UCase(ArchivoXmlExportacion) = UCase(NombreBasePartido) Then
                Exit Sub
            End If

            'Solo en caso de que exista y tambien tengamos que exportar la informacion del partido.
            Respuesta = MsgBox(Mensajes(317), MsgBoxStyle.YesNo, Mensajes(14))
            If Respuesta = MsgBoxResult.No Then
                Exit Sub
            End If

            Try
                'Guardar en partidos
                If My.Computer.FileSystem.FileExists(NombreBasePartido) = True Then
                    ' The copy lands under the name held in NombrePartido, not the name of the
                    ' source file.
                    FileCopy(NombreBasePartido, ArchivoXmlExportacion)
                End If
            Catch Ex As Exception
                Dim lMensaje As String
                lMensaje = "No se ha podido salvar el archivo : " & NombreBasePartido & " en " & ArchivoXmlExportacion & ". ERROR: " & Ex.ToString
                WriteLog(lMensaje)
            End Try

        Catch Ex As Exception
            Dim lMensaje As String
            lMensaje = "No se ha podido salvar el archivo : " & NombreBasePartido & " en " & ArchivoXmlExportacion & ". ERROR: " & Ex.ToString
            WriteLog(lMensaje)
        End Try
    End Sub

    'Salvar un parametro en la configuracion, Por eficiencia leemos el que queramos y lo machacamos.
    Public Sub SalvarParametroConfiguracion(ByVal szCNFFile As String, ByVal xmlNode As String, ByVal sParametro As String, ByVal sValue As String)

        Dim MENS As String

        XmlIdm = New System.Xml.XmlDocument
        XmlIdm.XmlResolver = Nothing
        Try
            XmlIdm.Load(szCNFFile)
            ' xmlNode is an XPath from the document root and only its first match is changed;
            ' sParametro is resolved relative to that node.
            XmlNIdm = XmlIdm.SelectNodes(xmlNode)

            ' If either path matches nothing, Item or SelectSingleNode returns Nothing and this
            ' line fails, so Save is never reached and the file stays as it was.
            XmlNIdm.Item(0).SelectSingleNode(sParametro).InnerText = sValue

            ' The whole document is saved back, so every other node is kept and only this one text
            ' changes.
            XmlIdm.Save(szCNFFile)

            XmlNIdm = Nothing
            XmlIdm = Nothing

        Catch Ex As Exception
            MENS = Ex.ToString
            WriteLog(MENS)
            MsgBox(Mensajes(363), MsgBoxStyle.Exclamation, Mensajes(14))
            XmlIdm = Nothing
            Exit Sub
        End Try

    End Sub

    Public Sub CopiarFicherosTextos()

        Dim Archivo As String
        Dim Archivo2 As String

        Dim f1 As String
        Dim f2 As String
        Dim Ex As Exception


        Try
            ' Nothing is copied when the server disk is C:, since the source and the destination
            ' would be the same file.
            If UCase(DiscoServer) <> "C:" Then
                Archivo2 = DiscoServer & "\drasara\Config\GS_IDM_00026_00000.Xml"
                ' Both dates are built as fixed-width year, month and day strings, so comparing
                ' them as text orders them by day; a newer file changed on the same day as the
                ' local one gives equal strings and is not copied.
                f1 = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(Archivo2).LastWriteTime.Year) + _
                     String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(Archivo2).LastWriteTime.Month) + _
                     String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(Archivo2).LastWriteTime.Day)

                Archivo = DiscoBase & "\drasara\Config\GS_IDM_00026_00000.Xml"

                f2 = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(Archivo).LastWriteTime.Year) + _
                String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(Archivo).LastWriteTime.Month) + _
                String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(Archivo).LastWriteTime.Day)


                ' The server file is copied only when the local file exists, the paths differ and
                ' the server file is from a later day; the True argument overwrites the local
                ' copy.
                If (My.Computer.FileSystem.FileExists(Archivo) = True) And (UCase(Archivo) <> UCase(Archivo2)) And (f1 > f2) Then
                    'Archivo (Destino)
                    'Archivo2 (Origen)

                    Try
                        My.Computer.FileSystem.CopyFile(Archivo2, Archivo, True)

                    Catch Ex

                    End Try
                End If
            End If

        Catch Ex

        End Try
    End Sub

End Module
