' Shared helpers for the engine: daily text logs, reading XML configuration files into module-wide
' globals, copying configuration and phrase files from a server drive or a download URL, keeping a
' small comments XML file, and querying MySQL over ODBC to write one comments XML per narration
' language. Most readers reuse the module fields XmlIdm and XmlNIdm, so only one of them can be
' working at a time, and each releases them when done. GenerarXmlComentariosMySql opens the global
' streamWriter before Xml_Pelicula_Comentarios_MySql writes to it. UltimoIdMysql is shared between
' that writer and CheckIfComentarioNuevoEnMySql. strIdiomasNarracion must be filled, for example
' by CogerIdiomasComentariosCiclismo, before any routine indexes it.
Imports System.Xml
Imports System.Text
Imports System.IO

Module Mdl_Comunes
    '-------------------------------------------------------------
    'Rutinas comunes a todo el motor
    '-------------------------------------------------------------
    '-------------------------------------------------------------
    '-- Definiciones
    Private XmlIdm As XmlDocument
    ''' <summary>
    ''' Holds the node list of the most recent XPath query. Each reader overwrites it and sets it
    ''' back to Nothing afterwards, so its content is only meaningful inside the routine that just
    ''' filled it.
    ''' </summary>
    Private XmlNIdm As XmlNodeList
    Private XmlCat As XmlNodeList
    Private XmlNode As XmlNode
    '-------------------------------------------------------------

    Public Function Get_Nivel_Usuario() As Integer
        '-- Saca de la configuracion el nivel de seguridad para el usuario
        Dim iRet As Integer = -1
        ' The result depends only on whether this marker file exists, not on what it contains: 99
        ' when it is present and -1 otherwise. The path is fixed on drive c: and does not follow
        ' DiscoBase.
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") = True Then
            iRet = 99
        End If

        Get_Nivel_Usuario = iRet
    End Function

    ''' <summary>
    ''' Appends a blank line and then a time-stamped line to the log for the current day under
    ''' DiscoBase\drasara\log. It uses VB file number 17. Escribir_Log writes to the same file with
    ''' number 15, and WriteLog_TH writes to its own file with number 18. Errors while opening or
    ''' writing are swallowed, so a logging failure never reaches the caller.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)
        '-------------------------------------------
        ' Funcion que guarda en disco un log con todo lo que va ocurriendo en el proceso de
        ' generacion de informacion
        '-------------------------------------------
        ' -- variables

        Dim sAno As String
        Dim sHora As String

        Dim ahora As DateTime = My.Computer.Clock.LocalTime
        ' The year is padded to four digits and the month and day to two, so month 3 and day 9
        ' give "_03_09" after the year. Because the file name carries the day, a new log file
        ' starts each day.
        sAno = $"{ahora.Year, 4:0000}" & "_" & $"{ahora.Month, 2:00}" & "_" & $"{ahora.Day, 2:00}"
        ' Each part is padded to two digits, so 7 hours, 5 minutes and 3 seconds give "07:05:03".
        sHora = $"{ahora.Hour, 2:00}" & ":" & $"{ahora.Minute, 2:00}" & ":" & $"{ahora.Second, 2:00}"

        ' The folder check and MkDir sit outside the Try, so an error while creating the log
        ' folder propagates to the caller, unlike errors while writing.
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then MkDir(DiscoBase & "\drasara\log")
        Try
            ' OpenMode.Append creates the file when it is missing and otherwise adds lines after
            ' the existing text, so earlier entries for the same day are kept.
            FileOpen(17, DiscoBase & "\drasara\log\GsMotor_" & sAno & ".log", OpenMode.Append)
            PrintLine(17, " ")
            PrintLine(17, Trim(sHora) & " " & Texto)

            FileClose(17)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same format and daily naming as WriteLog, but the lines go to the GsMotorTH_ file through
    ''' file number 18. The two logs can therefore be written independently without sharing a file
    ''' number.
    ''' </summary>
    Public Sub WriteLog_TH(ByVal Texto As String)
        '-------------------------------------------
        ' Funcion que guarda en disco un log con todo lo que va ocurriendo en el proceso de
        ' generacion de informacion
        '-------------------------------------------
        ' -- variables

        Dim sAno As String
        Dim sHora As String

        Dim ahora As DateTime = My.Computer.Clock.LocalTime
        sAno = $"{ahora.Year, 4:0000}" & "_" & $"{ahora.Month, 2:00}" & "_" & $"{ahora.Day, 2:00}"
        sHora = $"{ahora.Hour, 2:00}" & ":" & $"{ahora.Minute, 2:00}" & ":" & $"{ahora.Second, 2:00}"

        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then MkDir(DiscoBase & "\drasara\log")
        Try
            FileOpen(18, DiscoBase & "\drasara\log\GsMotorTH_" & sAno & ".log", OpenMode.Append)
            PrintLine(18, " ")
            PrintLine(18, Trim(sHora) & " " & Texto)

            FileClose(18)
        Catch
        End Try
    End Sub

    Public Function InfGetPrivateString(ByVal sFicheroConfig As String, ByVal szSeccion As String, ByVal szAtributo As String,
                                        ByRef sReturn As String) As Long
        '-- Recupera el valor de un atributo de configuracion
        Dim IWriter As XmlTextWriter
        Dim sLongitud, sTexto As String
        Dim iNum, isalida As Integer
        Dim baseDir As String
        Dim sCatalogos, sDirectorio, sAtributo As String

        If My.Computer.FileSystem.FileExists(sFicheroConfig) = True Then
            '-- Carga el fichero de configuracion

            Try
                ' Clearing XmlResolver stops Load from fetching external DTDs or entities that the
                ' document references.
                XmlIdm = New XmlDocument()
                XmlIdm.XmlResolver = Nothing
                XmlIdm.Load(sFicheroConfig)
            Catch ex As Exception
                sReturn = ""
                Return 0
            End Try
            '-- obtiene todos los items con el bloque de configuracion

            Try
                ' The section name is joined into an XPath under the Mirarix root, so it must be
                ' a valid path step. A bad expression returns 0 with an empty result.
                XmlNIdm = XmlIdm.SelectNodes("Mirarix/" & szSeccion)
            Catch ex As Exception
                sReturn = ""
                Return 0
            End Try

            ' Devuelve solo el valor del primero, ya que no existen seccioens con los mismos items
            iNum = XmlNIdm.Count
            ' Only the first matching section is used. A value of "  abc " gives sReturn "abc" and
            ' a return value of 3.
            sLongitud = Trim$(XmlNIdm.Item(0).SelectSingleNode(szAtributo).Value)

            sReturn = Trim(sLongitud)
            InfGetPrivateString = Len(Trim(sLongitud))

            Try
                ' Releases the shared document and node list so the next reader starts from fresh
                ' objects.
                XmlNIdm = Nothing
                XmlIdm = Nothing
            Catch
            End Try
        Else
            sReturn = ""
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Writes a minimal configuration document line by line through VB file number 8.
    ''' OpenMode.Append creates the file when it is absent, but when the file exists these lines are
    ''' added after its current content. Any exception is swallowed, so the caller cannot tell
    ''' whether the file was written.
    ''' </summary>
    Public Sub CrearArchivoConfiguracion(ByVal szConfig As String)
        '-- Funcion que crea un archivo de configuracion si este no existe
        Dim sTexto As String

        Try
            FileOpen(8, szConfig, OpenMode.Append)
            sTexto = Chr(239) & Chr(187) & Chr(191) & "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            PrintLine(8, sTexto)
            sTexto = "<Mirarix>"
            PrintLine(8, sTexto)
            ' The new file holds a DG entry and an empty CONFIGURACION section under the Mirarix
            ' root that InfGetPrivateString searches.
            sTexto = "<DG FN=""GSP_09999.Xml"" FG=""GSP_09999.Xml"" />"
            PrintLine(8, sTexto)
            sTexto = "<CONFIGURACION>"
            PrintLine(8, sTexto)
            sTexto = "</CONFIGURACION>"
            PrintLine(8, sTexto)
            sTexto = "</Mirarix>"
            PrintLine(8, sTexto)
            FileClose(8)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies a named configuration file from the server's Flash folder to the local Config or
    ''' Directo folder. It returns True only when the copy completes. On a failed copy or a missing
    ''' source it logs, shows a critical message box and returns False.
    ''' </summary>
    Public Function ActualizarArchivo(ByVal szArchivo As String, ByVal sUrlDes As String, ByVal iDirectorioDestino As Short) As Boolean
        '-- Actualiza el archivo de configuracion con el que tenemos en el servidor

        '-------------------------------------------------------------------------------
        'sUrlDes : Ruta de destino donde dejara el archivo
        '-------------------------------------------------------------------------------

        ActualizarArchivo = False
        ' TipoEnvio comes from the DOCUMENTATIONSITE entry read by CogerParametrosConfiguracion.
        ' In remote mode nothing is copied and the result is False.
        If TipoEnvio = TIPO_REMOTO Then
            '--Es Directo, no existen los archivos de configuracion de ese nombre. Siempre está actualizado
            Return False
        End If

        FicheroTemporal = DiscoServer & "\drasara\Flash\" & $"{CodigoCompeticion, 5:00000}" & "\" & szArchivo
        If My.Computer.FileSystem.FileExists(FicheroTemporal) = False Then
            FicheroTemporal = DiscoServer & "\drasara\Flash\" & szArchivo
        End If
        '-- Determina el directorio de destino
        Dim sUrlDestino As String
        ' A value of 1 selects Config. Any other value, including 0 or negative values, selects
        ' Directo.
        If iDirectorioDestino = 1 Then
            sUrlDestino = DiscoBase & "\Drasara\Config\" & szArchivo
        Else
            sUrlDestino = DiscoBase & "\Drasara\Directo\" & szArchivo
        End If


        '-- Comprueba si existe el archivo en el directorio de destino
        If My.Computer.FileSystem.FileExists(FicheroTemporal) = True Then
            Try
                ' Reaching Return True proves that the copy did not throw. The error paths below
                ' fall through to End Function with the False that was set at the start.
                FileCopy(FicheroTemporal, sUrlDestino)

                Return True
            Catch ex As Exception
                WriteLog("Copia de archivos, Error actualizando fichero: " & FicheroTemporal & " a " & sUrlDestino)
                MsgBox(MensajesMotor(16) & " " & FicheroTemporal, MsgBoxStyle.Critical, MensajesMotor(14))
            End Try
        Else
            WriteLog("No existe el archivo: " & FicheroTemporal)
            MsgBox(MensajesMotor(170) & " " & FicheroTemporal, MsgBoxStyle.Critical, MensajesMotor(14))
        End If

    End Function

    ''' <summary>
    ''' Resets the globals it manages, then walks every child element of Configuracion/ParametrosIni
    ''' and matches its name case-insensitively. Unknown elements are ignored. When an element
    ''' repeats, the later occurrence overwrites the earlier one. Any exception is logged and ends
    ''' the read early, keeping the values already set.
    ''' </summary>
    Public Sub CogerParametrosConfiguracion(ByVal szCNFFile As String)
        '-----------------------------------------------------------------------
        'Rutina que lee los parametros configurados de drasara.cnf
        '------------------------------------------------------------------------
        ' 26-05-2015 - Modificación del parametro de configuración Narración , que contendra el ID del alias del idioma de narración , el nuevo parametro de Documentación será el encargado de introducir el
        '               tipo de strucutura del documento generado .

        Dim iDesp, i As Short
        Dim sTexto As String
        ' These defaults stay in place for any entry absent from the file: TipoEnvio and
        ' TipoNarracion become -1, the language id becomes 0 and the strings become empty.
        ' sIdiomaDoc is only cleared here and is not set by the loop.
        TipoEnvio = -1
        TipoNarracion = -1
        IdiomaDoc = ""
        sIdiomaDoc = ""
        Idioma = 0
        XmlIdm = New XmlDocument()
        XmlIdm.XmlResolver = Nothing
        Try
            XmlIdm.Load(szCNFFile)
            XmlNIdm = XmlIdm.SelectNodes("Configuracion/ParametrosIni/*")

            Dim e As Integer = XmlNIdm.Count
            For i = 0 To XmlNIdm.Count - 1

                Select Case UCase(XmlNIdm.Item(i).Name)
                        '-- IDIOMA
                    Case "IDIOMA"
                        sTexto = XmlNIdm.Item(i).InnerText
                        '--- COMPROBAMOS SI ES NUMERICO
                        If IsNumeric(sTexto) = True Then
                            ' Text that is not numeric leaves Idioma at 0. A number outside the
                            ' Short range makes CShort throw. The Catch below handles it, and the
                            ' entries that follow are not read.
                            Idioma = CShort(sTexto)
                        End If

                        '--- IDIOMA DE NARRACION
                    Case "NARRATIONLANGUAGE"

                        ' If the ID attribute is missing, SelectSingleNode returns Nothing and
                        ' reading Value throws, which also ends the loop through the Catch.
                        sTexto = Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)
                        IdiomaDoc = sTexto

                        '--- TIPO DE NARRACION
                    Case "NARRATIONTYPE"

                        ' The match ignores case, so "yes" gives 1 and "No" gives 2. Any other
                        ' text leaves TipoNarracion at -1.
                        sTexto = XmlNIdm.Item(i).SelectSingleNode("@ONLYNARRATION").Value
                        If UCase(sTexto) = "YES" Then
                            TipoNarracion = 1
                        Else
                            If UCase(sTexto) = "NO" Then
                                TipoNarracion = 2
                            End If
                        End If

                        '--- TIPO DE SALIDA DOCUMENTATION
                    Case "DOCUMENTATIONSITE"
                        ' Stored as the numeric send type. ActualizarArchivo compares it with
                        ' TIPO_REMOTO.
                        sTexto = XmlNIdm.Item(i).SelectSingleNode("@ID").Value
                        If IsNumeric(sTexto) = True Then
                            TipoEnvio = CShort(sTexto)
                        End If
                End Select
            Next

            XmlNIdm = Nothing
        Catch parseExc As Exception
            ' This early Return skips the release of XmlIdm below. Parameters read before the
            ' error keep their values.
            WriteLog("Error de Parseo: " & parseExc.ToString)
            Return
        End Try

        XmlNIdm = Nothing
        XmlIdm = Nothing

    End Sub

    ''' <summary>
    ''' Fills strIdiomasNarracion with the narration languages listed under
    ''' Configuracion/COMENTARIOS_CICLISMO, in document order, and counts them in
    ''' NumeroIdiomasConfiguracion. When there are no entries or an error occurs, a single entry
    ''' with id "0" is configured instead. Every entry gets iTipo 1.
    ''' </summary>
    Public Sub CogerIdiomasComentariosCiclismo(ByVal szCNFFile As String)
        '-----------------------------------------------------------------------
        'Rutina que lee los idiomas de narracion desde drasara.cnf
        'El codigo del idioma debe cogerlo del fichero GSP_IDM_00025.xml
        '------------------------------------------------------------------------
        Dim IwRITER As XmlTextWriter
        Dim baseDir As String
        Dim sCatalogos, sDirectorio As String
        Dim i As Short
        Dim Tot As Integer
        Dim iDir As Short
        Dim sTextoEnvio As String

        XmlIdm = New XmlDocument()
        XmlIdm.XmlResolver = Nothing
        Try
            XmlIdm.Load(szCNFFile)

            ' ReDim with upper bound 10 creates 11 slots, numbered 0 to 10. The loop marks slots 0
            ' to 9 with "-1" so unused slots read as not configured; slot 10 keeps its default. A
            ' 12th child element would index past the array, which throws and lands in the Catch.
            ReDim strIdiomasNarracion(10)
            NumeroIdiomasConfiguracion = 0
            '--- Inicializamos el caso de no encontrar idioamas en la configuracion
            For i = 0 To 9
                strIdiomasNarracion(i).sidIdioma = "-1"
            Next i

            XmlNIdm = XmlIdm.SelectNodes("Configuracion/COMENTARIOS_CICLISMO/*")

            Tot = XmlNIdm.Count
            If Tot = 0 Then
                '-- NO EXISTEN IDIOMAS , ASIGNAMOS CASTELLANO
                strIdiomasNarracion(0).sidIdioma = "0"
                strIdiomasNarracion(0).iTipo = 1 '-- para ciclismo solo pueden ser comentarios
                NumeroIdiomasConfiguracion = 1
            Else
                ' Each child adds one entry, so NumeroIdiomasConfiguracion ends equal to the child
                ' count. Because iTipo is 1, GenerarXmlComentariosMySql skips the film section for
                ' these languages, since it calls Xml_Pelicula_Comentarios_MySql only for iTipo 2.
                For i = 0 To XmlNIdm.Count - 1
                    strIdiomasNarracion(i).sidIdioma = Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)
                    strIdiomasNarracion(i).iTipo = 1 '-- para ciclismo solo pueden ser comentarios
                    NumeroIdiomasConfiguracion = NumeroIdiomasConfiguracion + 1
                Next i
            End If
        Catch parseExc As Exception
            '-- si salta un error , asignamos castella por defecto
            '-- NO EXISTEN IDIOMAS , ASIGNAMOS CASTELLANO
            strIdiomasNarracion(0).sidIdioma = "0"
            ' Only slot 0 is overwritten here. Slots already filled by the loop before the error
            ' keep their values, but the count says 1.
            strIdiomasNarracion(0).iTipo = 1 '-- para ciclismo solo pueden ser comentarios
            NumeroIdiomasConfiguracion = 1

        End Try

        ' Releases the shared XML objects whether or not parsing succeeded.
        XmlNIdm = Nothing
        XmlIdm = Nothing
    End Sub

    ''' <summary>
    ''' Has two parts. First, it gathers the download languages configured for the current sport
    ''' into strIdiomasDescarga. Second, it loads the download sites into strURLsDescarga.
    ''' bDescargarComentarios ends True only when at least one language and at least one URL were
    ''' found. Any exception shows the message in a box and sets NumeroIdiomas to 0, leaving the
    ''' other globals as they were.
    ''' </summary>
    Public Sub CogerIdiomasADescargar(ByVal szCNFFile As String)
        '-- Rutina que coge de la configuración los idiomas para los deportes seleccionados y guardados en
        'sDeportesElegidos
        Dim IwRITER As XmlTextWriter
        Dim iDesp, i As Short
        Dim Tot As Integer
        Dim iDir As Short
        Dim sIdiomasEnvio As String
        Dim sIdiomas() As String
        Dim sTexto As String
        Dim sIdiomaTmp As String


        bDescargarComentarios = False

        XmlIdm = New XmlDocument()
        XmlIdm.XmlResolver = Nothing
        Try
            XmlIdm.Load(szCNFFile)


            XmlNIdm = XmlIdm.SelectNodes("Configuracion/IDIOMAS_DESCARGAR/*")

            Dim sidTmp, sidComparar As String
            sidTmp = ""

            For i = 0 To XmlNIdm.Count - 1
                sIdiomaTmp = Trim(XmlNIdm.Item(i).SelectSingleNode("@IDDEP").Value)
                ' DeporteElegido is turned into text and compared with the trimmed IDDEP
                ' attribute. So sport 7 matches "7" but not "07".
                If Trim(CStr(DeporteElegido)) = sIdiomaTmp Then
                    If sidTmp = "" Then
                        ' Every matching entry's IDMS text is appended with ", ", so an IDMS that
                        ' already holds a list simply extends the combined list.
                        sidTmp = Trim(XmlNIdm.Item(i).SelectSingleNode("@IDMS").Value)
                    Else
                        sidTmp = sidTmp & ", " & Trim(XmlNIdm.Item(i).SelectSingleNode("@IDMS").Value)
                    End If
                End If
            Next

            If sidTmp = "" Then
                bDescargarComentarios = False
                WriteLog("No hay idiomas configurados para descargar comentarios para el deporte " & sDeporteElegido)
            Else
                bDescargarComentarios = True
            End If


            ' Splitting on "," keeps the space that follows each comma, so "1, 3" yields "1" and "
            ' 3". An empty sidTmp yields a single empty element, so slot 0 gets "" even when no
            ' language is configured.
            sIdiomas = Split(sidTmp, ",")

            ' The upper bound is the last item index plus one, so the array has one slot more than
            ' there are languages. The last slot keeps its default.
            ReDim strIdiomasDescarga(UBound(sIdiomas) + 1)

            For i = 0 To UBound(sIdiomas)
                strIdiomasDescarga(i).sidIdioma = sIdiomas(i)
                strIdiomasDescarga(i).iTipo = 0 '--- Ciclismo, asignamos unknown ya que no podemos poner 1, porque podemos estar descargando los comentarios de la otra categoria
            Next i

            XmlNIdm = Nothing
            XmlNIdm = XmlIdm.SelectNodes("Configuracion/URLSDESCARGA/*")
            ' NumeroSitiosDescarga records how many URL entries were found, matching the slots the
            ' loop below fills.
            NumeroSitiosDescarga = XmlNIdm.Count

            Dim iContur As Short = XmlNIdm.Count
            If iContur = 0 Then
                bDescargarComentarios = False
                WriteLog("No hay urls configuradas para descargar comentarios para el deporte " & sDeporteElegido)
            End If

            ' ReDim to iContur gives iContur + 1 slots. Slots 0 to iContur - 1 are filled, and Id
            ' counts from 1, so the first site has Id 1.
            ReDim strURLsDescarga(iContur)
            For i = 0 To iContur - 1

                strURLsDescarga(i).Id = i + 1
                strURLsDescarga(i).Nombre = Trim(XmlNIdm.Item(i).SelectSingleNode("@Des").Value)
                strURLsDescarga(i).url = Trim(XmlNIdm.Item(i).SelectSingleNode("@Add").Value)


                '-- comprueba que la url de descarga finaliza por /
                '---------------------------------------------------------------
                If (Mid(strURLsDescarga(i).url, Len(strURLsDescarga(i).url)) <> "/") Then
                    ' Mid with only a start position returns the last character. A URL that lacks
                    ' a final "/" gets one, so file names can be appended directly.
                    strURLsDescarga(i).url = strURLsDescarga(i).url & "/"
                End If
            Next i

            XmlNIdm = Nothing
        Catch parseExc As Exception

            ' Only NumeroIdiomas is reset here. bDescargarComentarios and the arrays keep whatever
            ' values were set before the error.
            MsgBox(parseExc.ToString, MsgBoxStyle.Critical, "Atencion")
            NumeroIdiomas = 0
        End Try

        XmlNIdm = Nothing
        XmlIdm = Nothing
    End Sub

    ''' <summary>
    ''' Writes to the same daily GsMotor log as WriteLog, but only when iCategoria is 2; every other
    ''' category is dropped silently. It uses file number 15 and, like WriteLog, swallows write
    ''' errors.
    ''' </summary>
    Public Sub Escribir_Log(ByRef Texto As String, ByVal iCategoria As Short)

        If iCategoria = 2 Then

            Dim sAno As String
            Dim sHora As String

            Dim ahora As DateTime = My.Computer.Clock.LocalTime
            sAno = $"{ahora.Year, 4:0000}" & "_" & $"{ahora.Month, 2:00}" & "_" & $"{ahora.Day, 2:00}"
            sHora = $"{ahora.Hour, 2:00}" & ":" & $"{ahora.Minute, 2:00}" & ":" & $"{ahora.Second, 2:00}"

            If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then MkDir(DiscoBase & "\drasara\log")
            Try
                FileOpen(15, DiscoBase & "\drasara\log\GsMotor_" & sAno & ".log", OpenMode.Append)
                PrintLine(15, " ")
                PrintLine(15, Trim(sHora) & " " & Texto)

                FileClose(15)
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Fills the list box with the languages under Configuracion/Idiomas/IDM. Each item shows DES
    ''' and carries ID as its third value. When the file is missing, unreadable or has no IDM
    ''' entries, a fixed set of six languages is used instead.
    ''' </summary>
    Public Sub CargarIdiomas(ByVal LstControl As ListBox)
        'Carga los idiomas de la configuracion
        Dim cnfFile As String
        cnfFile = Mdl_Globales.FicheroConfiguracion

        '-- lee los idiomas , y los mete en la lista
        Dim iDesp, i As Integer
        If My.Computer.FileSystem.FileExists(cnfFile) = True Then
            XmlIdm = New XmlDocument()
            XmlIdm.XmlResolver = Nothing
            Try
                XmlIdm.Load(Mdl_Globales.FicheroConfiguracion)
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/Idiomas/IDM")
                iDesp = XmlNIdm.Count

                LstControl.Items.Clear()
                For i = 0 To iDesp - 1
                    ' Items from the file pass 0 as the second value and the ID string as the
                    ' third. The fallback items put a numeric code in the second value and "" in
                    ' the third, so code reading the selection has to handle both shapes.
                    LstControl.Items.Add(New Mdl_ClasesGs.ELista(Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value), 0, Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)))
                Next
                XmlNIdm = Nothing
                XmlIdm = Nothing

                '-- si nocuentatodos los idiomas , ponemos los que tenemos que cargar por defecto
                If LstControl.Items.Count = 0 Then
                    LstControl.Items.Clear()
                    LstControl.Items.Add(New Mdl_ClasesGs.ELista("Castellano", 0, ""))
                    LstControl.Items.Add(New Mdl_ClasesGs.ELista("Ingles", 1, ""))
                    LstControl.Items.Add(New Mdl_ClasesGs.ELista("Italiano", 3, ""))
                    LstControl.Items.Add(New Mdl_ClasesGs.ELista("Frances", 4, ""))
                    LstControl.Items.Add(New Mdl_ClasesGs.ELista("Aleman", 7, ""))
                    LstControl.Items.Add(New Mdl_ClasesGs.ELista("Portugues", 2, ""))

                End If

            Catch parseExc As Exception
                ' An exception part-way through the loop would leave a partial list, so the list
                ' is cleared before the defaults are added. In this branch the language with code
                ' 2 is labelled "Portugues-Brasil", while the other fallbacks use "Portugues".
                LstControl.Items.Clear()
                LstControl.Items.Add(New Mdl_ClasesGs.ELista("Castellano", 0, ""))
                LstControl.Items.Add(New Mdl_ClasesGs.ELista("Ingles", 1, ""))
                LstControl.Items.Add(New Mdl_ClasesGs.ELista("Italiano", 3, ""))
                LstControl.Items.Add(New Mdl_ClasesGs.ELista("Frances", 4, ""))
                LstControl.Items.Add(New Mdl_ClasesGs.ELista("Aleman", 7, ""))
                LstControl.Items.Add(New Mdl_ClasesGs.ELista("Portugues-Brasil", 2, ""))

            End Try
        Else
            '-- No existe cnf, ponemos los idiomas por defecto
            LstControl.Items.Clear()
            LstControl.Items.Add(New Mdl_ClasesGs.ELista("Castellano", 0, ""))
            LstControl.Items.Add(New Mdl_ClasesGs.ELista("Ingles", 1, ""))
            LstControl.Items.Add(New Mdl_ClasesGs.ELista("Italiano", 3, ""))
            LstControl.Items.Add(New Mdl_ClasesGs.ELista("Frances", 4, ""))
            LstControl.Items.Add(New Mdl_ClasesGs.ELista("Aleman", 7, ""))
            LstControl.Items.Add(New Mdl_ClasesGs.ELista("Portugues", 2, ""))

        End If
    End Sub
    Public Sub CargarIdiomasCombo(ByVal CbControl As ComboBox)

        ' LeerIdiomasNarracion clears and fills the combo itself and returns how many languages it
        ' added. It returns 0 for a missing file, a parse error or an empty NARRATIONLANGUAGES
        ' section.
        Dim nIdiomas As Integer = LeerIdiomasNarracion(Mdl_Globales.FicheroConfiguracion, CbControl)
        If nIdiomas = 0 Then
            '-- No existe en fichero cnf de configuracion, ponemos los idiomas por defecto
            CbControl.Visible = True
            CbControl.Items.Clear()
            CbControl.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(367), 0, "0"))
            CbControl.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(368), 0, "1"))
            CbControl.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(369), 0, "3"))
            CbControl.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(370), 0, "4"))
            CbControl.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(371), 0, "7"))


        End If
    End Sub

    ''' <summary>
    ''' Copies the current match XML and every narration language file into the server's Flash
    ''' folder for the competition, creating that folder when needed. It runs only when the online
    ''' directory is local. Missing source files are skipped, and each failed copy shows a message
    ''' box.
    ''' </summary>
    Public Sub ExportarPartido()

        '-------------------------------------------------------------------------------------
        Dim sDirectorioXml As String = ""
        Dim sNombreXml As String = ""
        Dim sPathDirectorioDestinoOnline As String = ""

        '-- Este subproceso solo es valido cuando se estan enviando datos a un directorio "LOCAL", no remoto, tipicamente online
        If InStr(UCase(Mdl_Globales.DirectorioOnline), "REMOTO") = 0 Then
            ' The competition code is padded to five digits, so code 42 targets flash\00042.
            sPathDirectorioDestinoOnline = DiscoServer & "\drasara\flash\" & $"{CodigoCompeticion, 5:00000}"

            '-- 1.- Determina si el directorio de online existe
            If My.Computer.FileSystem.DirectoryExists(sPathDirectorioDestinoOnline) = False Then
                '-- No existe el directorio de salida online, lo creamos
                '-----------------------------------------------------
                Try
                    ' A failure here is ignored. The copies below then fail and report their own
                    ' messages.
                    My.Computer.FileSystem.CreateDirectory(sPathDirectorioDestinoOnline)
                Catch ex As Exception
                    '-- No ha podido crear el directorio por lo que sigue con el siguiente y trata de crearlo si este no existe
                End Try

            End If

            '--- Copiamos el archivo XML
            '-------------------------------------------------------------------------------------
            sPathDirectorioDestinoOnline = sPathDirectorioDestinoOnline & "\" & NombreArchivoXml

            Try
                '--- Copia el archivo XML original en C:
                If My.Computer.FileSystem.FileExists(ArchivoXml) = True Then
                    Try
                        FileCopy(ArchivoXml, sPathDirectorioDestinoOnline)
                    Catch ex As Exception
                        MsgBox("No se ha podido salvar el archivo : " & NombreArchivoXml & " en " & sPathDirectorioDestinoOnline & ". ERROR: " & ex.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
                    End Try

                End If

                '--- Copiamos los archivos XML de idiomas
                sPathDirectorioDestinoOnline = DiscoServer & "\drasara\flash\" & $"{CodigoCompeticion, 5:00000}" & "\"
                Dim sPathFicheroDestinoOnline As String
                ' Relies on NumeroIdiomas and strIdiomasNarracion already describing the generated
                ' files. Each entry's Fichero is copied under that entry's ArchivoXml name.
                For i As Integer = 0 To NumeroIdiomas - 1
                    sPathFicheroDestinoOnline = sPathDirectorioDestinoOnline & "\" & strIdiomasNarracion(i).ArchivoXml
                    If My.Computer.FileSystem.FileExists(strIdiomasNarracion(i).Fichero) = True Then
                        Try
                            FileCopy(strIdiomasNarracion(i).Fichero, sPathFicheroDestinoOnline)
                        Catch ex As Exception
                            MsgBox("No se ha podido salvar el archivo : " & NombreArchivoXml & " en " & sPathDirectorioDestinoOnline & ". ERROR: " & ex.ToString, MsgBoxStyle.Critical, MensajesMotor(14))

                        End Try
                    End If
                Next


            Catch ex As Exception
                WriteLog("No se ha podido salvar el archivo : " & NombreArchivoXml & " en " & sPathDirectorioDestinoOnline & ". ERROR: " & ex.ToString)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Fills the combo from the children of Configuracion/SPORTS. Each item shows DES and carries
    ''' ID converted to Short. It returns the number of entries, or 0 when the file is missing or
    ''' reading fails.
    ''' </summary>
    Public Function LeerDeportesConfiguracion(ByVal szCnfFile As String, ByVal cbDep As ComboBox) As Short
        '-- Lee los deportes de la configuracion y los mete en el combo
        Dim iDesp, i As Short

        If My.Computer.FileSystem.FileExists(szCnfFile) = True Then
            XmlIdm = New XmlDocument()
            XmlIdm.XmlResolver = Nothing
            Try
                XmlIdm.Load(szCnfFile)
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/SPORTS/*")
                iDesp = XmlNIdm.Count

                ' The count is set before the loop. If a non-numeric ID makes CShort throw, the
                ' Catch resets the result to 0 while the combo keeps the items already added.
                LeerDeportesConfiguracion = iDesp

                cbDep.Items.Clear()
                For i = 0 To iDesp - 1
                    cbDep.Items.Add(New Mdl_ClasesGs.ELista(Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value), CShort(Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)), ""))
                Next

            Catch parseExc As Exception
                ' Exit Function here skips the release of XmlNIdm below; the error text goes only
                ' to the log.
                WriteLog(parseExc.ToString)
                LeerDeportesConfiguracion = 0
                Exit Function
            End Try
            XmlNIdm = Nothing
        Else
            WriteLog("No existe el fichero de configuración: " & szCnfFile)
            LeerDeportesConfiguracion = 0

        End If
    End Function
    ''' <summary>
    ''' Fills the combo from the children of Configuracion/NARRATIONLANGUAGES. Each item shows DES,
    ''' passes 0 as the second value and ID as the third. It returns the number of child elements.
    ''' On a parse error it logs, shows a message and returns 0, while the combo keeps any items
    ''' added before the failure.
    ''' </summary>
    Public Function LeerIdiomasNarracion(ByVal szCnfFile As String, ByVal cbDep As ComboBox) As Short
        '-- Lee los idiomas de narracion de la configuracion y los mete en el combo
        Dim iDesp, i As Short

        If My.Computer.FileSystem.FileExists(szCnfFile) = True Then
            XmlIdm = New XmlDocument()
            XmlIdm.XmlResolver = Nothing
            Try
                XmlIdm.Load(szCnfFile)
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/NARRATIONLANGUAGES/*")
                iDesp = XmlNIdm.Count

                LeerIdiomasNarracion = iDesp

                cbDep.Items.Clear()
                For i = 0 To iDesp - 1
                    cbDep.Items.Add(New Mdl_ClasesGs.ELista(Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value), 0, Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)))

                Next
            Catch parseExc As Exception
                WriteLog("Error de Parseo: " & parseExc.ToString)
                MsgBox(MensajesMotor(170) & " " & szCnfFile, MsgBoxStyle.Critical, MensajesMotor(14))

                LeerIdiomasNarracion = 0
                Exit Function
            End Try
            XmlNIdm = Nothing
        Else
            WriteLog("No existe el fichero de configuración: " & szCnfFile)
            LeerIdiomasNarracion = 0

        End If
    End Function

    ''' <summary>
    ''' Fills the list with the competitions whose IDSPORT equals DeporteElegido, which must be set
    ''' beforehand. It returns how many were added, not how many the file holds. Each item carries
    ''' DES, the ID as Long, and the TIPOEQUIPO attribute text as its third value.
    ''' </summary>
    Public Function LeerCompeticionesConfiguracion(ByVal szCnfFile As String, ByVal cbComp As ListBox) As Short
        '-- Lee las competiciones de la configuracion y los mete en el combo
        Dim iComp, i As Integer
        Dim iN_Comp As Short = 0

        If My.Computer.FileSystem.FileExists(szCnfFile) = True Then
            XmlIdm = New XmlDocument()
            XmlIdm.XmlResolver = Nothing
            Try
                XmlIdm.Load(szCnfFile)
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/COMPETITIONS/*")
                iComp = XmlNIdm.Count

                cbComp.Items.Clear()
                ' A non-numeric IDSPORT or ID makes the conversion throw. The Catch then logs,
                ' shows a message and returns 0, even though some items may already be in the
                ' list.
                For i = 0 To iComp - 1
                    '-- Solo lee las competiciones correspondientes al deporte elegido, ya que lee las competiciones de F1, que realmente no existen, que tienen idDeporte=-2
                    If CShort(Trim(XmlNIdm.Item(i).SelectSingleNode("@IDSPORT").Value)) = DeporteElegido Then
                        '-- ponemos la competicion
                        cbComp.Items.Add(New Mdl_ClasesGs.ELista(Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value), CLng(Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)), Trim(XmlNIdm.Item(i).SelectSingleNode("@TIPOEQUIPO ").Value)))


                        '-- El tipo de equipo se refiere a:
                        '-- 0 = indeterminado
                        '-- 1 = club
                        '-- 2 = seleccion
                        '-------------------------------------------------------------------------------------
                        iN_Comp = iN_Comp + 1
                    End If

                Next

                XmlNIdm = Nothing
            Catch ex As Exception
                WriteLog("Error de Parseo: " & ex.ToString)
                MsgBox(MensajesMotor(170) & " " & szCnfFile, MsgBoxStyle.Critical, MensajesMotor(14))
                LeerCompeticionesConfiguracion = 0
                Exit Function
            End Try
        Else
            WriteLog("No existe el fichero de configuración: " & szCnfFile)
            LeerCompeticionesConfiguracion = 0
            Exit Function

        End If
        ' Reached only when reading succeeded, so the result is the count of matching
        ' competitions. With no match it is 0.
        LeerCompeticionesConfiguracion = iN_Comp
    End Function

    ''' <summary>
    ''' Creates the working folders under DiscoBase. The parent DiscoBase\drasara is checked and
    ''' created first, so each subfolder created afterwards already has its parent. Each folder is
    ''' created only when missing, so calling this again does no harm.
    ''' </summary>
    Public Sub CrearDirNecesarios()

        '-- Rutina que crea todos los directorios necesarios para el funcionamiento de la aplicacion
        '-------------------------------------------------------------

        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara") = False Then MkDir(DiscoBase & "\drasara")
        ' Windows paths ignore case, so "Drasara" and "drasara" name the same folder.
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\basesdatos") = False Then MkDir(DiscoBase & "\drasara\basesdatos")
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\partidos") = False Then MkDir(DiscoBase & "\drasara\partidos")
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Config") = False Then MkDir(DiscoBase & "\Drasara\Config")
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Descarga") = False Then MkDir(DiscoBase & "\Drasara\Descarga")
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Directo") = False Then MkDir(DiscoBase & "\Drasara\Directo")
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\online") = False Then MkDir(DiscoBase & "\drasara\online")
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then MkDir(DiscoBase & "\drasara\log")

    End Sub

    ''' <summary>
    ''' When the server drive is not C:, copies two language XML files from the server Config folder
    ''' to the local one. An existing local file is replaced only when the server copy has a later
    ''' modification day. Copy errors are swallowed.
    ''' </summary>
    Public Sub CopiarFicherosTextos()

        Dim Ir As StreamReader
        Dim szReg As String
        Dim szFile As String

        '-- CComprueba si la copia es la misma BBDD o no, si es diferente copiamos, si el servidor es C: no lo hacemos
        If UCase(DiscoServer) <> "C:" Then

            Dim sFicOriginal As String
            Dim sFicDestino As String
            Dim sFechaOriginal As String
            Dim sFechaDestino As String

            sFicOriginal = DiscoServer & "\drasara\Config\GS_IDM_00025_00000.Xml"
            ' The modification date is formatted as year, month and day padded to fixed widths, so
            ' comparing the strings follows calendar order: day 9 becomes "09" and sorts before
            ' "10". The comparison is per day, so a newer server file from the same day is not
            ' copied.
            sFechaOriginal = $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Year, 4:0000}" & $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Month, 2:00}" & $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Day, 2:00}"

            sFicDestino = DiscoBase & "\drasara\Config\GS_IDM_00025_00000.Xml"
            sFechaDestino = $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Year, 4:0000}" & $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Month, 2:00}" & $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Day, 2:00}"

            '-- Comprueba si el fichero existe
            '------------------------------------

            If My.Computer.FileSystem.FileExists(sFicDestino) = True Then
                '-- El fichero existe, solo copiamos si hay version superior...
                '------------------------------------------------------------

                If UCase(sFicDestino) <> UCase(sFicOriginal) And sFechaOriginal > sFechaDestino Then
                    ' The copy also requires the two paths to differ, ignoring case, so a server
                    ' path that resolves to the same file is never copied onto itself.
                    Try
                        My.Computer.FileSystem.CopyFile(sFicOriginal, sFicDestino, overwrite:=True)
                    Catch ex As Exception

                    End Try
                End If
            Else
                '-- No existe, el fichero lo copiamos
                '------------------------------------
                Try
                    ' For this first file, a missing local copy is always fetched, whatever the
                    ' dates say.
                    My.Computer.FileSystem.CopyFile(sFicOriginal, sFicDestino, overwrite:=True)
                Catch ex As Exception

                End Try
            End If

            '--- Copiamos el GS_IDM_00025_00009.xml -- AYUDAS DE MAUTRADOR
            sFicOriginal = DiscoServer & "\drasara\Config\GS_IDM_00025_00009.Xml"
            ' The second file follows the same steps as the first one.
            sFechaOriginal = $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Year, 4:0000}" & $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Month, 2:00}" & $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Day, 2:00}"

            sFicDestino = DiscoBase & "\drasara\Config\GS_IDM_00025_00009.Xml"
            sFechaDestino = $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Year, 4:0000}" & $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Month, 2:00}" & $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Day, 2:00}"

            '-- Comprueba si el fichero existe
            '------------------------------------

            If My.Computer.FileSystem.FileExists(sFicDestino) = True Then
                '-- El fichero existe, solo copiamos si hay version superior...
                '------------------------------------------------------------

                If UCase(sFicDestino) <> UCase(sFicOriginal) And sFechaOriginal > sFechaDestino Then
                    Try
                        My.Computer.FileSystem.CopyFile(sFicOriginal, sFicDestino, overwrite:=True)
                    Catch ex As Exception

                    End Try
                End If
            Else
                '-- No existe, el fichero lo copiamos
                '------------------------------------
                If UCase(sFicDestino) <> UCase(sFicOriginal) And sFechaOriginal > sFechaDestino Then
                    ' Unlike the first file, when the local copy is missing this branch still
                    ' copies only if the server date string is greater than the one computed for
                    ' the missing local file.
                    Try
                        My.Computer.FileSystem.CopyFile(sFicOriginal, sFicDestino, overwrite:=True)
                    Catch ex As Exception

                    End Try
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Copies GSP_CNF_00002.Xml from the server Config folder when the server drive is not C:. The
    ''' rules are the same as in CopiarFicherosTextos: copy when the local file is missing, or when
    ''' the server copy has a later modification day. It returns True only when a copy actually
    ''' completed; skipped or failed copies return False.
    ''' </summary>
    Public Function CopiarFicherosConfiguracion() As Boolean
        '-- Copia los ficheros de configuracion de os programas del servidor al sistema

        CopiarFicherosConfiguracion = False
        '-- CComprueba si la copia es la misma BBDD o no, si es diferente copiamos, si el servidor es C: no lo hacemos
        If UCase(DiscoServer) <> "C:" Then

            Dim sFicheroOriginal As String
            Dim sFicheroDestino As String
            Dim sFechaOriginal As String
            Dim sFechaDestino As String

            sFicheroOriginal = DiscoServer & "\Drasara\Config\GSP_CNF_00002.Xml"
            sFechaOriginal = $"{My.Computer.FileSystem.GetFileInfo(sFicheroOriginal).LastWriteTime.Year, 4:0000}" & $"{My.Computer.FileSystem.GetFileInfo(sFicheroOriginal).LastWriteTime.Month, 2:00}" & $"{My.Computer.FileSystem.GetFileInfo(sFicheroOriginal).LastWriteTime.Day, 2:00}"

            sFicheroDestino = DiscoBase & "\Drasara\Config\GSP_CNF_00002.Xml"
            sFechaDestino = $"{My.Computer.FileSystem.GetFileInfo(sFicheroDestino).LastWriteTime.Year, 4:0000}" & $"{My.Computer.FileSystem.GetFileInfo(sFicheroDestino).LastWriteTime.Month, 2:00}" & $"{My.Computer.FileSystem.GetFileInfo(sFicheroDestino).LastWriteTime.Day, 2:00}"

            '-- Comprueba si el fichero existe
            '------------------------------------

            If My.Computer.FileSystem.FileExists(sFicheroDestino) = True Then
                '-- El fichero existe, solo copiamos si hay version superior...
                '------------------------------------------------------------

                If UCase(sFicheroDestino) <> UCase(sFicheroOriginal) And sFechaOriginal > sFechaDestino Then
                    Try
                        My.Computer.FileSystem.CopyFile(sFicheroOriginal, sFicheroDestino, overwrite:=True)
                        ' Set only after CopyFile returns. An exception leaves the False that was
                        ' set at the start.
                        CopiarFicherosConfiguracion = True
                    Catch ex As Exception

                    End Try
                End If
            Else
                '-- No existe, el fichero lo copiamos
                '------------------------------------
                Try
                    My.Computer.FileSystem.CopyFile(sFicheroOriginal, sFicheroDestino, overwrite:=True)
                    CopiarFicherosConfiguracion = True
                Catch ex As Exception

                End Try
            End If

        Else
            '-- Es el propio sistema, no copiamos nada
            CopiarFicherosConfiguracion = False
        End If


    End Function


    ''' <summary>
    ''' Copies the phrase file for one language from the server Config folder, using the same
    ''' missing-or-later-day rule as the other copy routines. The language id becomes part of the
    ''' file name, so id 3 means GS_TEXTOS_MOTOR_3.Xml. Unlike those routines, a failed copy is
    ''' shown to the user in a message box.
    ''' </summary>
    Public Sub CopiarFicherosFrases(ByVal iIdIdioma As Short)
        Dim Ir As StreamReader
        Dim szReg As String
        Dim szFile As String
        Dim sIdi As String

        '-- CComprueba si la copia es la misma BBDD o no, si es diferente copiamos, si el servidor es C: no lo hacemos

        sIdi = CStr(iIdIdioma)
        If UCase(DiscoServer) <> "C:" Then
            Dim sFicOriginal As String
            Dim sFicDestino As String
            Dim sFechaOriginal As String
            Dim sFechaDestino As String

            sFicOriginal = DiscoServer & "\drasara\Config\GS_TEXTOS_MOTOR_" & Trim(sIdi) & ".Xml"
            sFechaOriginal = $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Year, 4:0000}" & $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Month, 2:00}" & $"{My.Computer.FileSystem.GetFileInfo(sFicOriginal).LastWriteTime.Day, 2:00}"

            sFicDestino = DiscoBase & "\drasara\Config\GS_TEXTOS_MOTOR_" & Trim(sIdi) & ".Xml"
            sFechaDestino = $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Year, 4:0000}" & $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Month, 2:00}" & $"{My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Day, 2:00}"

            '-- Comprueba si el fichero existe
            '------------------------------------

            If My.Computer.FileSystem.FileExists(sFicDestino) = True Then
                '-- El fichero existe, solo copiamos si hay version superior...
                '------------------------------------------------------------

                If UCase(sFicDestino) <> UCase(sFicOriginal) And sFechaOriginal > sFechaDestino Then
                    Try
                        My.Computer.FileSystem.CopyFile(sFicOriginal, sFicDestino, overwrite:=True)
                    Catch ex As Exception
                        MsgBox("No se ha podido actualizar el fichero de frases: " & sFicDestino & " desde " & sFicOriginal & ". Err: " & ex.ToString, MsgBoxStyle.Critical, MensajesMotor(14))

                    End Try
                End If
            Else
                '-- No existe, el fichero lo copiamos
                '------------------------------------
                Try
                    My.Computer.FileSystem.CopyFile(sFicOriginal, sFicDestino, overwrite:=True)
                Catch ex As Exception
                    MsgBox("No se ha podido actualizar el fichero de frases: " & sFicDestino & " desde " & sFicOriginal & ". Err: " & ex.ToString, MsgBoxStyle.Critical, MensajesMotor(14))

                End Try
            End If
        End If
    End Sub

    Public Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)
        '--- Comprueba si existen los directorios necesarios
        Dim chunks() As String
        ' Empty segments are skipped, so leading, trailing or doubled backslashes do no harm. With
        ' "c:" and "DRASARA\TMP", the folders checked are "c:\DRASARA" and then
        ' "c:\DRASARA\TMP".
        chunks = Split(szDir, "\")
        Dim i As Short
        Dim sDirTmp As String
        ' Ensures the base ends in a backslash, so "c:" and "c:\" both give "c:\" before the
        ' segments are appended.
        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            sDirTmp = sDiscoBase & "\"
        Else
            sDirTmp = sDiscoBase
        End If

        For i = 0 To chunks.Length - 1
            If Trim(chunks(i)) <> "" Then
                sDirTmp = sDirTmp & chunks(i)

                If My.Computer.FileSystem.DirectoryExists(sDirTmp) = False Then
                    Try
                        ' A failure to create one level is ignored. The loop still appends the
                        ' next segment, and that deeper level then fails the same way.
                        My.Computer.FileSystem.CreateDirectory(sDirTmp)
                    Catch ex As Exception

                    End Try
                    sDirTmp = sDirTmp & "\"
                Else
                    sDirTmp = sDirTmp & "\"
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns "d:" when the computer name contains "SERVER" in any case, so a name such as
    ''' "MYSERVER01" gives "d:". Every other name gives "c:".
    ''' </summary>
    Public Function AdivinaDiscoLocal() As String
        '--- Funcion que, a partir del nombre del equipo, adivina en que disco local esta la informacion
        Dim szDisco, szNombre As String
        szNombre = My.Computer.Name

        If InStr(UCase(szNombre), "SERVER") <> 0 Then
            Return "d:"
        Else
            Return "c:"
        End If
    End Function

    ''' <summary>
    ''' Appends one comentario element to the comments file, creating the document with a
    ''' comentarios root when the file does not exist. Every argument is stored as an attribute,
    ''' except the comment text, which is stored as CDATA. The whole document is then saved back to
    ''' the same path.
    ''' </summary>
    Public Sub CrearXML(ByVal NombreXML As String, ByVal sIdioma As String, ByVal sidCompe As String,
                        ByVal sJornada As String, ByVal sIdPruebaUnico As String, ByVal sVuelta As String,
                        ByVal nbComen As String, ByVal sidEstado As String)
        '--- crea el archivo XML
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim xmlComentarios As XmlNode

        ' An existing file must already have a root named comentarios, because the new element is
        ' appended to the node selected here.
        If My.Computer.FileSystem.FileExists(NombreXML) = True Then
            xmlDoc.Load(NombreXML)
            xmlComentarios = xmlDoc.SelectSingleNode("comentarios")
        Else
            xmlComentarios = xmlDoc.CreateElement("comentarios")
            xmlDoc.AppendChild(xmlComentarios)
        End If

        Dim ahora As DateTime = My.Computer.Clock.LocalTime
        ' The id is the local time to the second: year, month and day followed by hour, minute and
        ' second, each padded. So 14:05:09 makes the id end in "140509". Two comments created
        ' within the same second get the same id.
        Dim idComentario As String = $"{ahora.Year, 4:0000}" & $"{ahora.Month, 2:00}" & $"{ahora.Day, 2:00}"
        idComentario = idComentario & $"{ahora.Hour, 2:00}" & $"{ahora.Minute, 2:00}" & $"{ahora.Second, 2:00}"


        '-- creamos el nodo
        Dim xmlComentario As XmlNode = xmlDoc.CreateElement("comentario")

        Dim newAtt As XmlAttribute
        newAtt = xmlDoc.CreateAttribute("id")
        xmlComentario.Attributes.Append(newAtt)
        newAtt.InnerText = idComentario

        newAtt = xmlDoc.CreateAttribute("idCompe")
        xmlComentario.Attributes.Append(newAtt)
        newAtt.InnerText = sidCompe

        newAtt = xmlDoc.CreateAttribute("idioma")
        xmlComentario.Attributes.Append(newAtt)
        newAtt.InnerText = sIdioma

        newAtt = xmlDoc.CreateAttribute("jornada")
        xmlComentario.Attributes.Append(newAtt)
        newAtt.InnerText = sJornada

        newAtt = xmlDoc.CreateAttribute("idPruebaUnico")
        xmlComentario.Attributes.Append(newAtt)
        newAtt.InnerText = sIdPruebaUnico


        newAtt = xmlDoc.CreateAttribute("vuelta")
        xmlComentario.Attributes.Append(newAtt)
        newAtt.InnerText = sVuelta

        newAtt = xmlDoc.CreateAttribute("idEstado")
        xmlComentario.Attributes.Append(newAtt)
        newAtt.InnerText = sidEstado

        ' CDATA keeps characters such as "<" and "&" in the comment text as they are, without
        ' escaping.
        Dim CData As XmlCDataSection = xmlDoc.CreateCDataSection(nbComen)
        xmlComentario.AppendChild(CData)

        xmlComentarios.AppendChild(xmlComentario)

        ' Save rewrites the whole file, including every earlier comment.
        xmlDoc.Save(NombreXML)
    End Sub


    ''' <summary>
    ''' Loads the comments file and sets idEstado on the first comment whose trimmed id equals
    ''' sidCometario. The file is saved only when a match is found, so an unknown id leaves it
    ''' untouched. The comment text passed in is not written.
    ''' </summary>
    Public Sub ModificarUnComentario(ByVal NombreXML As String, ByVal sidCometario As String, ByVal nbComen As String, ByVal sidEstado As String)
        '--- Para el comentario cuyo id sea sidComentario pone el estado del comentario a sidEstado
        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.Load(NombreXML)

        '-- Busca la noticia a actulizar
        Dim listaComentarios As XmlNodeList
        listaComentarios = xmlDoc.SelectNodes("comentarios/comentario")

        Dim i As Short
        Dim id As String
        For i = 0 To listaComentarios.Count - 1

            id = Trim(listaComentarios.Item(i).SelectSingleNode("@id").Value)
            ' Comparison is exact and case-sensitive after trimming. Because the loop stops at the
            ' first hit, only the earliest of several comments sharing an id is changed.
            If id = sidCometario Then
                listaComentarios.Item(i).SelectSingleNode("@idEstado").Value = sidEstado
                xmlDoc.Save(NombreXML)
                Exit For
            End If
        Next

        xmlDoc = Nothing

    End Sub

    ''' <summary>
    ''' Looks up one field in a "##"-separated list of name=value pairs. Names are compared ignoring
    ''' case, and double quotes are removed from both name and value. For "a=1##\"B\"=\"x\"" and
    ''' nbParam "b", the result is "x". A missing name gives "".
    ''' </summary>
    Public Function GetCampoResultado(ByVal sParametrosRecord As String, ByVal nbParam As String) As String
        '-- accede a los Elementos del registro
        '-------------------------------------------------------------------------------------

        Dim i As Short
        Dim sParam, sValor, szTexto As String
        Dim iPos As Short

        sValor = ""
        sParam = ""
        GetCampoResultado = ""

        Dim chunks() As String = Split(sParametrosRecord, "##")


        '-- separador ##

        '-- cada chunk es un campo es un par tipo nbCampo=valor
        For i = 0 To UBound(chunks)
            ' Only the first "=" splits the chunk, so "k=a=b" gives the name "k" and the value
            ' "a=b". Chunks without "=" match nothing.
            iPos = InStr(chunks(i), "=")
            ' A nonzero Short converts to True, so any position found counts as a hit.
            If iPos Then
                sParam = Trim(Mid$(chunks(i), 1, iPos - 1))
                sParam = Replace$(sParam, Chr(34), "", 1, -1)
                sValor = Trim(Mid$(chunks(i), iPos + 1))
            Else
                sParam = ""
                sValor = ""
            End If


            ' The first chunk whose name matches wins, and later duplicates are ignored.
            If UCase(sParam) = UCase(nbParam) Then
                GetCampoResultado = Replace$(sValor, Chr(34), "", 1, -1)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Reads the download URL and the two remote folder names from Configuracion/URLConfiguraciones
    ''' into paramGenerales. Only the first element of each kind is used. If the file cannot be
    ''' loaded, a message is shown and paramGenerales keeps its previous values.
    ''' </summary>
    Public Sub LeerConfiguracionGeneral(cnfFile As String)
        Dim xmlDoc As New XmlDocument()
        Dim itemList As XmlNodeList

        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(cnfFile)
        Catch exc As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & cnfFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        ' Defaults are applied only after a successful load. Any of the three elements that is
        ' absent keeps its default: no URL, "garbeto/config" and "garbeto/pgm".
        paramGenerales.urlDescargaConfig = ""
        paramGenerales.dirConfig = "garbeto/config"
        paramGenerales.dirPgm = "garbeto/pgm"
        itemList = xmlDoc.SelectNodes("Configuracion/URLConfiguraciones/url")
        If itemList.Count > 0 Then
            paramGenerales.urlDescargaConfig = itemList.Item(0).InnerText
        End If
        itemList = Nothing
        itemList = xmlDoc.SelectNodes("Configuracion/URLConfiguraciones/dir-config")
        If itemList.Count > 0 Then
            paramGenerales.dirConfig = itemList.Item(0).InnerText
        End If
        itemList = Nothing
        itemList = xmlDoc.SelectNodes("Configuracion/URLConfiguraciones/dir-programas")
        If itemList.Count > 0 Then
            paramGenerales.dirPgm = itemList.Item(0).InnerText
        End If
        itemList = Nothing

        xmlDoc = Nothing

    End Sub

    ''' <summary>
    ''' Downloads the named configuration file and, when a usable copy arrives, overwrites the local
    ''' Config file with it. An empty result from the download means nothing changes locally.
    ''' </summary>
    Public Sub ActualizarArchivoConfiguracionFromWebServer(nbArchivo As String)
        Dim sTmpFich As String
        '-- funcion para descargar y actializar al archivo de configuracion
        sTmpFich = DescargarConfiguracionPrograma(nbArchivo)
        If (sTmpFich <> "") Then
            Try
                My.Computer.FileSystem.CopyFile(sTmpFich, DiscoBase & "\Drasara\Config\" & nbArchivo, overwrite:=True)
            Catch ex As Exception
            End Try

            '-- borramos la copia temporal
            Try
                ' The temporary copy is deleted even when the overwrite failed, so a failed update
                ' leaves the old local file and no temporary file behind.
                My.Computer.FileSystem.DeleteFile(sTmpFich)

            Catch ex As Exception

            End Try

        End If

    End Sub
    ''' <summary>
    ''' Downloads a configuration file into DiscoBase\DRASARA\TMP and returns its path only when the
    ''' file parses as XML. It returns "" when no download URL is configured, when the download
    ''' fails, or when the content is not well-formed. LeerConfiguracionGeneral has to run first so
    ''' that paramGenerales.urlDescargaConfig is set.
    ''' </summary>
    Public Function DescargarConfiguracionPrograma(nbFicConfiguracion As String) As String
        Dim szDir As String
        Dim sFichDes As String



        DescargarConfiguracionPrograma = ""
        Try

            ' Creates DRASARA\TMP one level at a time, so the download target folder exists even
            ' on a fresh disk.
            CrearDirectoriosNecesarios(DiscoBase, "DRASARA\TMP")
            sFichDes = DiscoBase & "\DRASARA\TMP\" & nbFicConfiguracion

            ' With no URL configured, no network access happens and the result stays "".
            If paramGenerales.urlDescargaConfig <> "" Then
                Try
                    Dim remoteUri As String
                    remoteUri = paramGenerales.urlDescargaConfig & "/garbeto/config/" & nbFicConfiguracion
                    ' The arguments pass empty user name and password, no progress dialog, a 30000
                    ' ms timeout and overwrite True, so an earlier temporary file with the same
                    ' name is replaced.
                    My.Computer.Network.DownloadFile(remoteUri, sFichDes, "", "", False, 30000, True)

                    '--- Comprueba que es un xml bien formado
                    If CheckIfXmlWellFormed(sFichDes) = True Then
                        ' A download that is not well-formed stays in TMP, and the caller receives
                        ' "" and ignores it.
                        DescargarConfiguracionPrograma = sFichDes
                    Else

                        DescargarConfiguracionPrograma = ""
                    End If


                Catch ex As Exception
                    WriteLog("DescargarConfiguracionPrograma, " & ex.ToString)
                    DescargarConfiguracionPrograma = ""

                End Try
            End If

        Catch ex1 As Exception
            DescargarConfiguracionPrograma = ""
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the file loads as an XML document and False on any exception, including a
    ''' missing file. External resources are not resolved during the check.
    ''' </summary>
    Public Function CheckIfXmlWellFormed(sFicDestino As String) As Boolean
        Dim xmlDoc As XmlDocument = New XmlDocument()

        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(sFicDestino)
            xmlDoc = Nothing
            CheckIfXmlWellFormed = True
        Catch ex As Exception
            CheckIfXmlWellFormed = False
        End Try
    End Function

    '---------------------------------------------------------------------------
    '-- PARTE DE MYSQL 
    '------------------------------------------------------------

    '-- comprueba si existen nuevos comentarios en MySql en la competicion desde el último Id cogido
    Public Sub Xml_Pelicula_Comentarios_MySql(ByVal indiceStrIdiomas As Short)

        ' Writes the <Peliculas> section into the open streamWriter, then the <AEs> list of
        ' annulled comment ids. It creates one <Prueba> element per row of the Pruebas table and
        ' one <Pelicula> per unpublished MySQL comment for that prueba, competition, day and
        ' language. Ids seen are used to raise UltimoIdMysql.
        Dim sLinea As String
        Dim sSql As String
        Dim Ds_Partido As DataTable
        Dim Rs_Partido As Odbc.OdbcDataAdapter
        Dim iReg, a As Integer
        Dim i As Short
        Dim iVuelta As Short
        Dim szCampo As String

        Dim Pruebas As DataTable
        ' The Pruebas table must already be loaded in DsBaseDatos.
        Pruebas = DsBaseDatos.Tables("Pruebas")

        ' streamWriter has to be open before this call; GenerarXmlComentariosMySql opens it and
        ' writes the document header first.
        streamWriter.WriteLine("<Peliculas>")

        '-- Cargamos las pruebas de la competicion y las ordenamos por el campo ORDEN , esto es muy importante ya que la propiedad "s se lee en
        'GsMotorTimeHipico, para el calculo de la calificación
        Dim selectExpr As String = "IdPrb > 0"
        Dim sortOrder As String = "Orden"
        Try
            ' Only rows with IdPrb above 0 are used, sorted by Orden, so the Prueba elements come
            ' out in that order.
            Dim foundRows As DataRow() = Pruebas.Select(selectExpr, sortOrder)

            For i = 0 To UBound(foundRows)
                '-- Generamos la peli por cada prueba
                '--------------------------------------------------------------------------------
                szCampo = "<Prueba " +
                    "IDPRB =" & """" & Trim(foundRows(i)("PrbIdClf")) & """ " +
                    ">"
                ' The IDPRB attribute carries the PrbIdClf value, which is also the key used in
                ' the query below.
                streamWriter.WriteLine(szCampo)

                sSql = "SELECT * FROM Comentarios"
                sSql = sSql & " WHERE idCompe = " & Trim(CodigoCompeticion)
                sSql = sSql & " AND idEstado = 0 " '-- estado intacto , no esta publicado
                ' The ODBC provider fills "?" placeholders by position, not by name.
                sSql = sSql & " AND idPruebaUnico = ?"
                sSql = sSql & " AND idIdioma = ?"
                sSql = sSql & " AND Jornada = ?"
                sSql = sSql & " ORDER BY Vuelta, idCom"
                Ds_Partido = New DataTable 'Creamos la tabla para almacenar el resultado
                Try
                    Rs_Partido = New Odbc.OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql) 'Creamos el adaptador con la SQL y la conexión abierta
                    ' The parameters must be added in the same order as the "?" marks: prueba,
                    ' then language, then day. The names given here are not used for matching.
                    Rs_Partido.SelectCommand.Parameters.AddWithValue("@idPruebaUnico", Trim(foundRows(i)("PrbIdClf")))
                    Rs_Partido.SelectCommand.Parameters.AddWithValue("@idIdioma", strIdiomasNarracion(indiceStrIdiomas).sidIdioma)
                    Rs_Partido.SelectCommand.Parameters.AddWithValue("@Jornada", szJornada)
                    Rs_Partido.Fill(Ds_Partido) 'Llenamos la tabla
                    Rs_Partido.Dispose()   'Liberamos recursos
                Catch ex As Exception
                    WriteLog(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                    ' After a failed query, the current Prueba is closed and no further pruebas
                    ' are written. The film section is then closed normally below.
                    streamWriter.WriteLine(" </Prueba>")
                    Exit For
                End Try

                Rs_Partido = Nothing

                '-- generamos las comillas
                For a = 0 To Ds_Partido.Rows.Count - 1
                    Dim szComillas As String
                    Dim sParametros As String
                    Dim sCom As String
                    Dim iPos, iPosArray As Integer

                    ' nbCom may carry a header before "###". That header is cut at "@#@" to give
                    ' the Hch value, and the text after "###" is the comment. For example,
                    ' "3@#@x###Text" gives Hch "3" and comment "Text".
                    iPos = InStr(Trim(Ds_Partido.Rows(a)("nbCom")), "###")
                    If iPos <> 0 Then
                        sParametros = Mid(Trim(Ds_Partido.Rows(a)("nbCom")), 1, iPos - 1)
                        iPosArray = InStr(sParametros, "@#@")
                        If iPosArray <> 0 Then
                            szComillas = Mid(sParametros, 1, iPosArray - 1)
                        Else
                            szComillas = sParametros
                        End If
                        ' The start position is iPos + 3 so that all three characters of "###" are
                        ' skipped.
                        sCom = Mid(Trim(Ds_Partido.Rows(a)("nbCom")), iPos + 3)
                    Else

                        ' With no "###" separator, Hch defaults to "6" and the whole trimmed text
                        ' becomes the comment.
                        szComillas = "6" '-- comentario .. sin comillas
                        sCom = Trim(Ds_Partido.Rows(a)("nbCom"))
                    End If
                    sLinea = "<Pelicula ID= """ & Trim(Ds_Partido.Rows(a)("idCom")) & """ "

                    ' Keeps the highest idCom written, so that CheckIfComentarioNuevoEnMySql only
                    ' reports comments above it.
                    If UltimoIdMysql < Ds_Partido.Rows(a)("idCom") Then UltimoIdMysql = Ds_Partido.Rows(a)("idCom")

                    '-- Comentario FIN
                    If Ds_Partido.Rows(a)("Vuelta") = 9999 Then
                        ' Vuelta 9999 is written as VU -1 with VUR 0.
                        sLinea = sLinea & "VU=""-1"" "
                        sLinea = sLinea & "VUR=""0"" "
                    Else

                        If Ds_Partido.Rows(a)("Vuelta") = -1 Then '-- Es MTB
                            ' The "00" format on -1 gives "-01", and VUR carries the full value of
                            ' Vueltas.
                            sLinea = sLinea & "VU=" & """" & $"{Ds_Partido.Rows(a)("Vuelta"), 2:00}" & """ "
                            sLinea = sLinea & "VUR=" & """" & $"{Vueltas, 2:00}" & """ "
                        Else
                            sLinea = sLinea & "VU=" & """" & $"{Ds_Partido.Rows(a)("Vuelta"), 2:00}" & """ "

                            '-- Escribimos VUR, que hoy por hoy , no la se que utilidad tiene
                            If foundRows(i)("PrbIdClf") <> 5 And foundRows(i)("PrbIdClf") <> 11 Then '--- Los que no sean ni GiroItalia ni ToursFrance
                                ' VUR is the remaining count. With Vueltas 20 and Vuelta 7, VU is
                                ' "07" and VUR is "13".
                                sLinea = sLinea & "VUR=" & """" & $"{Vueltas - Ds_Partido.Rows(a)("Vuelta"), 2:00}" & """ "
                            Else
                                ' For PrbIdClf 5 or 11, VUR is always "00".
                                sLinea = sLinea & "VUR=" & """" & "00" & """ "
                            End If
                        End If
                    End If

                    ' Hch comes from the nbCom header. The attributes that follow carry fixed
                    ' placeholders, "" or "-1", so every Pelicula element has the same set of
                    ' attributes.
                    sLinea = sLinea & "Hch=""" & szComillas & """ "
                    sLinea = sLinea & "Eq=" & """" & "" & """ "
                    ' Trim applied to the number -1 yields the text "-1".
                    sLinea = sLinea & "CE=" & """" & Trim(-1) & """ "
                    sLinea = sLinea & "Jg=" & """" & "" & """ "
                    sLinea = sLinea & "NIDJg=" & """" & Trim(-1) & """ "

                    sLinea = sLinea & "C1=" & """" & Trim(-1) & """ "
                    sLinea = sLinea & "C2=" & """" & Trim(-1) & """ "
                    sLinea = sLinea & "C3=" & """" & Trim(-1) & """ "
                    sLinea = sLinea & "C4=" & """" & Trim(-1) & """ "
                    sLinea = sLinea & "C5=" & """" & Trim(-1) & """ "

                    sLinea = sLinea & "JA1=" & """" & "" & """ "
                    sLinea = sLinea & "NIDJA1=" & """" & Trim(-1) & """ "
                    sLinea = sLinea & "EqA1=" & """" & "" & """ "
                    sLinea = sLinea & "CEqA1=" & """" & Trim(-1) & """ "

                    sLinea = sLinea & "JA2=" & """" & "" & """ "
                    sLinea = sLinea & "NIDJA2=" & """" & Trim(-1) & """ "
                    sLinea = sLinea & "EqA2=" & """" & "" & """ "
                    sLinea = sLinea & "CEqA2=" & """" & Trim(-1) & """ "

                    sLinea = sLinea & "JA3=" & """" & "" & """ "
                    sLinea = sLinea & "NIDJA3=" & """" & Trim(-1) & """ "
                    sLinea = sLinea & "EqA3=" & """" & "" & """ "
                    sLinea = sLinea & "CEqA3=" & """" & Trim(-1) & """ "
                    ' IDM is the language id of the entry being generated, the same value that
                    ' filtered the query.
                    sLinea = sLinea & "IDM=" & """" & Trim(Trim(strIdiomasNarracion(indiceStrIdiomas).sidIdioma)) & """ "

                    sLinea = sLinea & "IDPRB=" & """" & Trim(Ds_Partido.Rows(a)("idPruebaUnico")) & """ " '--Id unico de la prueba

                    Try
                        If Trim(Ds_Partido.Rows(a)("usrAlta")) <> "" Then '--- Controlamos si tiene informado el campo en la tabla Comentarios
                            ' The CInt conversion is the real filter: when the first four
                            ' characters are not a number, it throws and the outer Catch writes
                            ' empty TUTC and UTCOFF values.
                            If IsNumeric(CInt(Mid(Trim(Ds_Partido.Rows(a)("usrAlta")), 1, 4))) = True Then
                                Try
                                    '-- Escribimos HORAUTC
                                    sLinea = sLinea & "TUTC=" & """" & Mid(Trim(Ds_Partido.Rows(a)("usrAlta")), 1, 19) & """ "
                                    ' The "zz" format gives the machine's current UTC offset in
                                    ' hours with a sign, for example "+01", and not the offset at
                                    ' the time the comment was created.
                                    sLinea = sLinea & "UTCOFF=" & """" & Trim(DateTime.Now.ToString("zz")) & """ "

                                Catch ex As Exception
                                    sLinea = sLinea & "TUTC=" & """" & """ "
                                    sLinea = sLinea & "UTCOFF=" & """" & """ "

                                End Try
                            Else
                                '--- Si no esta informado lo dejamos vacio
                                sLinea = sLinea & "TUTC=" & """" & """ "
                                sLinea = sLinea & "UTCOFF=" & """" & """ "

                            End If
                        Else
                            '--- Si no esta informado lo dejamos vacio
                            sLinea = sLinea & "TUTC=" & """" & """ "
                            sLinea = sLinea & "UTCOFF=" & """" & """ "

                        End If
                    Catch ex As Exception

                        sLinea = sLinea & "TUTC=" & """" & """ "
                        sLinea = sLinea & "UTCOFF=" & """" & """ "

                    End Try


                    'Si no tiene comillas, se coloca vacio, de lo contrario se agregan
                    If Not IsDBNull(Ds_Partido.Rows(a)("nbCom")) Then
                        ' SecurityElement.Escape replaces characters such as "&", "<" and quotes
                        ' with entities, so the comment text cannot break the attribute.
                        sLinea = sLinea & "CM=" & """" & System.Security.SecurityElement.Escape(sCom) & """ "
                    Else
                        sLinea = sLinea & "CM=" & """" & """ "
                    End If

                    'terminamos el elemento.
                    sLinea = sLinea & " />"
                    ' Each comment becomes one complete self-closed element on its own line.
                    streamWriter.WriteLine(sLinea)
                Next a
                Ds_Partido = Nothing

                sLinea = " </Prueba>"
                streamWriter.WriteLine(sLinea)
            Next i
        Catch exc As Exception
        End Try

        ' Written even after an error in the loop above, because that Catch is empty, so the
        ' Peliculas element is always closed.
        streamWriter.WriteLine("</Peliculas>")

        '--------------------------------------------------------------
        '-- carga los comentarios anulados, escribimos el ID
        Dim sIdAE As String
        Try
            ' Selects every comment that is not in state 0 for the same competition, day and
            ' language. Only their ids are listed, so the reader can remove those comments.
            sSql = "SELECT idCom FROM Comentarios"
            sSql = sSql & " WHERE idCompe = " & Trim(CodigoCompeticion)
            sSql = sSql & " AND Jornada = ?"
            sSql = sSql & " AND idEstado <> 0" '-- estado anulado en MySql, no debe aparecer en el fichero
            sSql = sSql & " AND idIdioma = ?"
            sSql = sSql & " ORDER BY idCom"
            Ds_Partido = New DataTable 'Creamos la tabla para almacenar el resultado
            Try
                Rs_Partido = New Odbc.OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql) 'Creamos el adaptador con la SQL y la conexión abierta
                ' The order matches the "?" marks in the query: day first, then language.
                Rs_Partido.SelectCommand.Parameters.AddWithValue("@Jornada", szJornada)
                Rs_Partido.SelectCommand.Parameters.AddWithValue("@idIdioma", strIdiomasNarracion(indiceStrIdiomas).sidIdioma)
                Rs_Partido.Fill(Ds_Partido) 'Llenamos la tabla
                Rs_Partido.Dispose()   'Liberamos recursos
            Catch ex As Exception
                WriteLog(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                ' On a failed query the routine ends without writing any AEs element.
                Exit Sub
            End Try

            Rs_Partido = Nothing

            '-- imprimimos los ID de los comentarios anulados
            streamWriter.WriteLine("<AEs>")
            For i = 0 To Ds_Partido.Rows.Count - 1
                sIdAE = "<AE ID=" & """" & Trim(Ds_Partido.Rows(i)("idCom")) & """></AE>"
                streamWriter.WriteLine(sIdAE)
            Next
            Ds_Partido = Nothing
            streamWriter.WriteLine("</AEs>")

        Catch exc As Exception
            ' If anything else fails in this block, an empty AEs pair is written in its place.
            streamWriter.WriteLine("<AEs>")
            streamWriter.WriteLine("</AEs>")

        End Try


    End Sub

    '-- comprueba si existen nuevos comentarios en MySql en la competicion desde el último Id cogido
    Public Function CheckIfComentarioNuevoEnMySql() As Boolean
        '-- funcion que comprueba en mysql si se ha generado un nuevo comentario.
        '-------------------------------------------------------------------------
        Dim sSql As String
        ' Asks MySQL for the highest idCom still in state 0 for the current competition and day,
        ' counting every language. It returns True when that id is greater than UltimoIdMysql and
        ' then stores it, so repeated calls report each increase only once.
        Dim Ds_Partido As DataTable
        Dim Rs_Partido As Odbc.OdbcDataAdapter

        Try


            ' Starting at True means a failed query, which leaves through Exit Function, is
            ' reported as "new comments", so the caller regenerates rather than waiting.
            CheckIfComentarioNuevoEnMySql = True


            sSql = "SELECT MAX(idCom) FROM Comentarios"
            sSql = sSql & " WHERE idCompe = " & Trim(CodigoCompeticion)
            sSql = sSql & " AND Jornada = ?"
            sSql = sSql & " AND idEstado = 0" '-- estado intacto , no esta publicado
            Ds_Partido = New DataTable 'Creamos la tabla para almacenar el resultado
            Try
                Rs_Partido = New Odbc.OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql) 'Creamos el adaptador con la SQL y la conexión abierta
                Rs_Partido.SelectCommand.Parameters.AddWithValue("@Jornada", szJornada)
                Rs_Partido.Fill(Ds_Partido) 'Llenamos la tabla
                Rs_Partido.Dispose()   'Liberamos recursos
            Catch ex As Exception
                WriteLog(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                Exit Function
            End Try

            Rs_Partido = Nothing
            If Ds_Partido.Rows.Count > 0 Then
                If Not IsDBNull(Ds_Partido.Rows(0)(0)) Then
                    ' With UltimoIdMysql at 120 and a maximum of 125, the result is True and 125
                    ' is stored. A second call that also sees 125 returns False.
                    If Ds_Partido.Rows(0)(0) > UltimoIdMysql Then
                        CheckIfComentarioNuevoEnMySql = True
                        UltimoIdMysql = Ds_Partido.Rows(0)(0)
                    Else
                        CheckIfComentarioNuevoEnMySql = False
                    End If
                Else
                    CheckIfComentarioNuevoEnMySql = False

                End If
            Else
                CheckIfComentarioNuevoEnMySql = False
            End If
            Ds_Partido = Nothing

        Catch ex1 As Exception
            ' Any other exception shows a message, returns True and marks the MySQL connection as
            ' down through bConexionMySql.
            MsgBox(ex1.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
            CheckIfComentarioNuevoEnMySql = True
            bConexionMySql = False

        End Try

    End Function

    ''' <summary>
    ''' Delivers one language's generated file. In remote mode it registers the file through
    ''' SalvarFicheroAEnviar and optionally also copies it to c:\drasara\online. Otherwise it copies
    ''' the file into DirectorioOnline. The counters in sEnvios record each outcome.
    ''' </summary>
    Public Sub CopiarAOnlineFicheroComentarios(ByVal indiceStrIdiomas As Short)
        '-- copia el archivo del idioma a Online, tanto si esta en local como remoto
        '--------------------------------------------------------------------------
        Dim sErrCodigo As String

        If InStr(UCase(Mdl_Globales.DirectorioOnline), "REMOTO") > 0 Then
            '--- entamos en el tratatamiento de envios remotos
            '--------------------------------------------------
            Dim sError As String = ""
            sError = ""
            ' A nonzero result is treated as a failure. It shows a message and counts in
            ' NEnviosMal, while success counts in NEnviosOK and stamps the time.
            Dim iOk As Integer = SalvarFicheroAEnviar(idTransmisor, strIdiomasNarracion(indiceStrIdiomas).Fichero, sError)
            If iOk <> 0 Then ' Error al insertar en IfoAutomata
                '-- mostramos un mensaje en pantalla de error de inserción de programacion
                sError = "ERROR al guardar en Envios Remotos el archivo " & Mdl_Globales.ArchivoXml & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sError
                MsgBox(sError, MsgBoxStyle.Critical, "Atencion")

                sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
            Else
                sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                sEnvios.HoraUltimo = $"{My.Computer.Clock.LocalTime.Hour, 2:00}" & ":" & $"{My.Computer.Clock.LocalTime.Minute, 2:00}" & ":" & $"{My.Computer.Clock.LocalTime.Second, 2:00}"
            End If

            '--Comprobamos si hay que copiar este archivo al directorio interno online
            '-------------------------------------------------------------------------
            If bCopiarTambienAOnline = True Then
                Try
                    ' The destination folder is fixed on drive c:. The log line written on failure
                    ' names DirectorioOnline instead.
                    My.Computer.FileSystem.CopyFile((strIdiomasNarracion(indiceStrIdiomas).Fichero), "c:\drasara\online\" &
                                                    strIdiomasNarracion(indiceStrIdiomas).ArchivoXml, True)
                Catch ex As Exception
                    Try
                        WriteLog(MensajesMotor(18) & ": " & strIdiomasNarracion(indiceStrIdiomas).Fichero & " --> " & Mdl_Globales.DirectorioOnline & "\" & strIdiomasNarracion(indiceStrIdiomas).ArchivoXml & ". " & ex.ToString)
                    Catch
                    End Try
                End Try
            End If

        Else
            ' An empty DirectorioOnline means there is no local destination, and nothing is copied
            ' or counted.
            If Mdl_Globales.DirectorioOnline <> "" Then

                '-- Copiamos el fichero al directorio
                '----------------------------------------
                Try

                    My.Computer.FileSystem.CopyFile(strIdiomasNarracion(indiceStrIdiomas).Fichero, Mdl_Globales.DirectorioOnline & "\" &
                                                    strIdiomasNarracion(indiceStrIdiomas).ArchivoXml, True)

                    ' A successful local copy is counted in NumeroEnviosMySql rather than
                    ' NEnviosOK. Failures still go to NEnviosMal.
                    Mdl_Globales.sEnvios.NumeroEnviosMySql = Mdl_Globales.sEnvios.NumeroEnviosMySql + 1
                    Mdl_Globales.sEnvios.HoraUltimo = $"{My.Computer.Clock.LocalTime.Hour, 2:00}" & ":" & $"{My.Computer.Clock.LocalTime.Minute, 2:00}" & ":" & $"{My.Computer.Clock.LocalTime.Second, 2:00}"

                Catch ex As Exception
                    Mdl_Globales.sEnvios.NEnviosMal = Mdl_Globales.sEnvios.NEnviosMal + 1
                    Try
                        WriteLog(MensajesMotor(18) & ": " & strIdiomasNarracion(indiceStrIdiomas).Fichero & " --> " & Mdl_Globales.DirectorioOnline & "\" & strIdiomasNarracion(indiceStrIdiomas).ArchivoXml & ". " & ex.ToString)
                    Catch
                    End Try


                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Rewrites one language's comments file: the XML declaration and &lt;Partido&gt;, the general
    ''' data section, and then the film section only for languages whose iTipo is 2. Any exception
    ''' closes the writer, logs the error and shows it to the user.
    ''' </summary>
    Public Sub GenerarXmlComentariosMySql(indiceStrIdiomas As Short)
        Dim sLinea As String
        Dim sIdiomaNarracion As String

        ' The writer is created with append set to False, so each run replaces the previous file.
        ' The UTF8 encoding object also writes a byte-order mark at the start.
        Try
            '---Cuidado , utilizamos streamWriter como variable global por temas de velocidad.
            streamWriter = New StreamWriter(strIdiomasNarracion(indiceStrIdiomas).Fichero, False, System.Text.Encoding.UTF8)
            'Ponemos Encabezado
            sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(sLinea)
            sLinea = "<Partido>"
            streamWriter.WriteLine(sLinea)

            'Llamamos a los subprocesos que escriben las distintas partes del xml
            Xml_Datos_Generales_Comentarios(indiceStrIdiomas)

            ' Languages loaded by CogerIdiomasComentariosCiclismo have iTipo 1, so for them the
            ' file contains only the general data.
            If strIdiomasNarracion(indiceStrIdiomas).iTipo = 2 Then
                Xml_Pelicula_Comentarios_MySql(indiceStrIdiomas)
            End If


            'Cerramos la estructura del xml
            sLinea = "</Partido>"
            streamWriter.WriteLine(sLinea)
            ' Flushing and closing complete the file before the global is cleared, so the copy
            ' routines read a finished document.
            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing

        Catch ex As Exception
            Try
                ' Closing in the error path releases the file handle so the next run can recreate
                ' the file.
                If streamWriter IsNot Nothing Then streamWriter.Close()
            Catch
            End Try
            streamWriter = Nothing
            WriteLog("GenerarXmlComentariosMySql, err: " & ex.ToString)
            MsgBox("GenerarXmlComentariosMySql, err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

    End Sub


    ''' <summary>
    ''' Returns the value of column sDisco from Maquinas for one machine, trimmed. A positive
    ''' iIdMaquina selects by id. Zero or a negative id selects by name, compared in upper case. A
    ''' missing row, a NULL value or any error gives "".
    ''' </summary>
    Public Function GetDiscoFromMaquinaMySql(ByVal iIdMaquina As Integer, ByVal sMaquina As String, ByVal sDisco As String) As String
        '-- Funcion que a partir del ID de la maquina te devuelve el disco asignado en la BD
        '-------------------------------------------------------------------------------------

        Dim sSql As String
        Dim Ds_Pais As DataTable
        Dim Rs_Datos As Odbc.OdbcDataAdapter

        GetDiscoFromMaquinaMySql = ""

        If iIdMaquina <= 0 Then
            ' The column name in sDisco is placed into the SQL text, while the machine name goes
            ' through the "?" parameter. Both the column and the parameter are uppercased, so the
            ' name match ignores case.
            sSql = "SELECT " & sDisco & " FROM Maquinas WHERE UCASE(nbMaquina) = ?"
        Else
            sSql = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(iIdMaquina)
        End If

        Try
            Ds_Pais = New DataTable 'Creamos la tabla para almacenar el resultado
            Try
                Rs_Datos = New Odbc.OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql) 'Creamos el adaptador con la SQL y la conexión abierta
                If iIdMaquina <= 0 Then
                    Rs_Datos.SelectCommand.Parameters.AddWithValue("@nbMaquina", Trim(UCase(sMaquina)))
                End If

                Rs_Datos.Fill(Ds_Pais) 'Llenamos la tabla
                Rs_Datos.Dispose()   'Liberamos recursos
            Catch ex As Exception
                WriteLog(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                ' The jump goes to the label at the end of the Try, skipping the result handling,
                ' so the function returns the "" set at the start.
                GoTo SacarDisco
            End Try

            Rs_Datos = Nothing
            If Ds_Pais.Rows.Count > 0 Then
                If IsDBNull(Ds_Pais.Rows(0)(0)) Then
                    GetDiscoFromMaquinaMySql = ""
                Else
                    GetDiscoFromMaquinaMySql = Trim(Ds_Pais.Rows(0)(0))
                End If
            End If
            Ds_Pais = Nothing
SacarDisco:
        Catch ex As Exception
            GetDiscoFromMaquinaMySql = ""
        End Try
    End Function

    ''' <summary>
    ''' Always returns "c:", whatever the machine or the database contains.
    ''' </summary>
    Public Function Sacar_Unidad_Servidor_MySql() As String
        '-- Funcion que devuelve el disco/unidad servidor
        '-----------------------------------------------
        Sacar_Unidad_Servidor_MySql = "c:"

    End Function

    ''' <summary>
    ''' Returns the name it receives, unchanged.
    ''' </summary>
    Public Function CheckIfMaquinaDefinida(ByVal nbMaquina As String) As String
        CheckIfMaquinaDefinida = nbMaquina
    End Function

    ''' <summary>
    ''' Fills the combo with the machines from MySQL, ordered by name. sCond is appended verbatim as
    ''' the WHERE clause. Each item carries the name, the idMaquina and the DiscoDat value.
    ''' </summary>
    Public Sub CargarMaquinasMySql(ByVal CbC As ComboBox, ByVal sCond As String)
        Dim sSql As String
        Dim Ds_Datos As DataTable
        Dim Rs_Datos As Odbc.OdbcDataAdapter
        Dim iFila As Integer

        sSql = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
        If sCond <> "" Then
            sSql = sSql & " WHERE " & sCond
        End If
        sSql = sSql & " ORDER BY nbMaquina"
        CbC.Items.Clear()
        ' The first item is always a "no selection" sentinel with id -99999 and disk "c:". It
        ' stays even when the query fails and the routine exits early.
        CbC.Items.Add(New Mdl_ClasesGs.ELista("No selección", -99999, "c:"))
        Ds_Datos = New DataTable 'Creamos la tabla para almacenar el resultado
        Try
            Rs_Datos = New Odbc.OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql) 'Creamos el adaptador con la SQL y la conexión abierta
            Rs_Datos.Fill(Ds_Datos) 'Llenamos la tabla
            Rs_Datos.Dispose()   'Liberamos recursos
        Catch ex As Exception
            WriteLog(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Rs_Datos = Nothing
        If Ds_Datos.Rows.Count > 0 Then
            For iFila = 0 To Ds_Datos.Rows.Count - 1
                CbC.Items.Add(New Mdl_ClasesGs.ELista(Trim(Ds_Datos.Rows(iFila)("nbMaquina")), Ds_Datos.Rows(iFila)("idMaquina"), Trim(Ds_Datos.Rows(iFila)("DiscoDat"))))
            Next
        Else
            ' When the table returns no rows and the condition mentions TRANSMISOR, two fixed
            ' entries are offered. The second carries "REMOTO", the text that ExportarPartido and
            ' CopiarAOnlineFicheroComentarios look for in DirectorioOnline.
            If InStr(UCase(sCond), "TRANSMISOR") > 0 Then
                CbC.Items.Add(New Mdl_ClasesGs.ELista("LOCAL (PROPIO PC)", 14, "c:"))
                CbC.Items.Add(New Mdl_ClasesGs.ELista("FUERA OFICINA", 331, "REMOTO"))
            End If
        End If

        Ds_Datos = Nothing
    End Sub

    ''' <summary>
    ''' Looks up the path stored for a named directory in the Directorios table, passing the trimmed
    ''' name as a parameter. It returns the first row's path, trimmed, or "" when there is no row,
    ''' the value is NULL or the query fails.
    ''' </summary>
    Public Function GetDirectorioFuncionMySql(ByVal sDirectorio As String) As String
        '-- Funcion que devuelve el path de los directorios de funciones

        Dim sSql As String
        Dim Ds_Directorios As DataTable
        Dim Rs_Datos As Odbc.OdbcDataAdapter

        GetDirectorioFuncionMySql = ""
        sSql = "SELECT pathDirectorio FROM Directorios WHERE nbDirectorio = ?"

        Ds_Directorios = New DataTable
        Try
            Rs_Datos = New Odbc.OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql)
            Rs_Datos.SelectCommand.Parameters.AddWithValue("@nbDirectorio", Trim(sDirectorio))

            Rs_Datos.Fill(Ds_Directorios)
            Rs_Datos.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        Rs_Datos = Nothing
        If Ds_Directorios.Rows.Count > 0 Then
            If IsDBNull(Ds_Directorios.Rows(0)("pathDirectorio")) Then
                GetDirectorioFuncionMySql = ""
            Else
                GetDirectorioFuncionMySql = Trim(Ds_Directorios.Rows(0)("pathDirectorio"))
            End If
        End If

        Ds_Directorios = Nothing
    End Function
    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a quoted SQL literal. For example,
    ''' "l'equip" becomes "l''equip", and text without quotes is returned unchanged.
    ''' </summary>
    Public Function FormatMysqlText(ByVal sTexto As String) As String

        Return Replace$(sTexto, "'", "''", 1, -1)
    End Function

End Module
