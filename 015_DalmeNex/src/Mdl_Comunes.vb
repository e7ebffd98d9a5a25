' Shared helpers for the match-entry program. They read and write XML configuration files, copy
' configuration, phrase and model files from the server drive to the local DiscoBase when the
' server copy is newer, export the current match's files into per-competition folders, and look up
' machines and directories in MySQL over ODBC. The XML readers and writers share the module fields
' XmlCnf and XmlNCnf: each method loads a fresh document into them and clears them when it
' finishes normally. GenerarXmlTodosLosPartidos fills the global file names (NombreBD, ArchivoXml,
' NombreArchivoXml and the comments file) that ExportarPartido later copies. Only GetIdMaquina
' opens and closes the MySQL connection itself; the other queries expect odbcMysql to be open
' already.
Option Explicit On

Imports System.Data.Odbc
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Windows.Forms
Module Mdl_Comunes
    Public Const LONGITUD_ELEMENTO As Short = 100
    ''' <summary>
    ''' Each method assigns a new document here before reading it, so a value left over from an
    ''' earlier call that ended early is never read.
    ''' </summary>
    Private XmlCnf As XmlDocument
    Private XmlNCnf As XmlNodeList
    ''' <summary>
    ''' The access level comes only from a marker file on the local C: drive. If the file is
    ''' present, the developer level is returned; otherwise the level stays at -1.
    ''' </summary>
    Public Function Get_Nivel_Usuario() As Integer
        ' banderas para el control de Acceso
        Dim Usuario_Nivel As Integer

        ' -1 is the level returned when the marker file is absent.
        Usuario_Nivel = -1

        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            Usuario_Nivel = USUARIO_NIVEL_DESARROLLADOR
        End If

        Return Usuario_Nivel

    End Function

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a single-quoted SQL literal. For
    ''' example, l'equip becomes l''equip. Other characters are left unchanged.
    ''' </summary>
    Public Function FormatMysqlText(ByVal sTexto As String) As String
        Return Replace(sTexto, "'", "''")
    End Function

    ''' <summary>
    ''' True when the value is numeric and, rounded as CShort rounds it and times Factor, fits in a
    ''' Short: the statistics grid's cells and the configuration's minutes (Factor 60) and seconds.
    ''' </summary>
    Public Function CabeEnShort(ByVal v As Object, Optional ByVal Factor As Short = 1) As Boolean
        If Not IsNumeric(v) Then Return False
        ' Math.Round rounds halves to even, as CShort does, so the check matches the later
        ' conversion. With Factor 60, 546.4 rounds to 546 and gives 32760, which fits. 546.6
        ' rounds to 547 and gives 32820, which is above Short.MaxValue (32767), so the result is
        ' False.
        Dim d As Double = Math.Round(CDbl(v)) * Factor
        Return d >= Short.MinValue AndAlso d <= Short.MaxValue
    End Function
    ''' <summary>
    ''' Loads szCNFFile, takes the first node matching the XPath xmlNode, sets the Value of its
    ''' child selected by sParametro, and saves the file in place. A load failure is logged, message
    ''' 363 is shown, and nothing is written.
    ''' </summary>
    Public Sub SalvarParametroConfiguracion(ByVal szCNFFile As String, ByVal xmlNode As String, ByVal sParametro As String, ByVal sValue As String)
        Try
            XmlCnf = New XmlDocument()
            ' With no resolver, Load does not fetch external DTDs or entities that the file refers
            ' to.
            XmlCnf.XmlResolver = Nothing
            XmlCnf.Load(szCNFFile)
        Catch exc As Exception
            Dim sError As String = exc.ToString()
            WriteLog("Error de Parseo: " + sError)
            MsgBox(Mensajes(363), MsgBoxStyle.Exclamation, Mensajes(14))
            Exit Sub
        End Try
        Try
            XmlNCnf = XmlCnf.SelectNodes(xmlNode)
            ' Item(0) is Nothing when xmlNode matches nothing, and SelectSingleNode gives Nothing
            ' when sParametro matches nothing. Either case raises an exception that the Catch
            ' below logs and reports. sParametro must select a node whose Value can be set, such
            ' as an attribute like "@ID".
            XmlNCnf.Item(0).SelectSingleNode(sParametro).Value = sValue
            XmlCnf.Save(szCNFFile)
            XmlNCnf = Nothing
            XmlCnf = Nothing
        Catch err As System.Exception
            WriteLog(err.ToString)
            MsgBox(Mensajes(363), MsgBoxStyle.Exclamation, Mensajes(14))
            XmlCnf = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reads the start-up parameters from the children of Configuracion/ParametrosIni into the
    ''' globals Idioma, IdiomaNarracion, TipoNarracion, TipoEnvio, GarbetoFormat and ElvitraFormat.
    ''' Element names are matched case-insensitively. Unknown elements are ignored.
    ''' </summary>
    Public Sub CogerParametrosConfiguracion(ByVal szCNFFile As String)
        Dim i As Short
        Dim dato As String

        Dim nn As Integer

        ' Defaults are set before loading, so a missing or malformed file leaves -1, "" and 0.
        ' GarbetoFormat and ElvitraFormat are not reset here.
        TipoEnvio = -1
        TipoNarracion = -1
        IdiomaNarracion = ""
        Idioma = 0

        Try
            XmlCnf = New XmlDocument()
            XmlCnf.XmlResolver = Nothing
            XmlCnf.Load(szCNFFile)
        Catch exc As Exception
            Dim sError As String = exc.ToString()
            WriteLog("Error de Parseo: " + sError)
            Exit Sub
        End Try

        Try
            XmlNCnf = XmlCnf.SelectNodes("Configuracion/ParametrosIni/*")
            nn = XmlNCnf.Count()

            For i = 0 To nn - 1
                ' Elements are handled in document order, so if a name appears twice, the later
                ' element's value wins.
                Select Case UCase(XmlNCnf.Item(i).Name)
                    Case "IDIOMA"
                        dato = XmlNCnf.Item(i).InnerText
                        If IsNumeric(dato) Then
                            ' A numeric value outside the Short range makes CShort throw. The
                            ' outer Catch then stops the loop, and any later elements are not
                            ' read.
                            Idioma = CShort(dato)
                        End If

                    Case "NARRATIONLANGUAGE"
                        ' A NARRATIONLANGUAGE element without an ID attribute makes .Value fail on
                        ' Nothing. The outer Catch then ends the loop.
                        dato = Trim$(XmlNCnf.Item(i).SelectSingleNode("@ID").Value)
                        IdiomaNarracion = dato

                    Case "NARRATIONTYPE"
                        dato = XmlNCnf.Item(i).SelectSingleNode("@ONLYNARRATION").Value
                        ' YES gives 1 and NO gives 0, ignoring case. Any other value keeps the -1
                        ' default set above.
                        If UCase(dato) = "YES" Then
                            TipoNarracion = 1
                        Else
                            If UCase(dato) = "NO" Then
                                TipoNarracion = 0
                            End If
                        End If

                    Case "DOCUMENTATIONSITE"
                        dato = XmlNCnf.Item(i).SelectSingleNode("@ID").Value
                        If IsNumeric(dato) Then
                            ' The site ID is taken only when it is numeric; otherwise TipoEnvio
                            ' stays -1.
                            TipoEnvio = CShort(dato)
                        End If

                    ' Each attribute has its own Try, so a missing attribute sets a fallback
                    ' instead of ending the loop.
                    Case "XMLGENERATIONTYPES"
                        Try
                            dato = XmlNCnf.Item(i).SelectSingleNode("@GECAFORMAT").Value
                            If UCase(dato) = "YES" Then
                                GarbetoFormat = 1
                            Else
                                If UCase(dato) = "NO" Then
                                    GarbetoFormat = 0
                                Else
                                    GarbetoFormat = 1
                                End If
                            End If
                        Catch ex As Exception
                            GarbetoFormat = 1
                        End Try
                        Try
                            dato = XmlNCnf.Item(i).SelectSingleNode("@OPTAFORMAT").Value
                            If UCase(dato) = "YES" Then
                                ElvitraFormat = 1
                            Else
                                If UCase(dato) = "NO" Then
                                    ElvitraFormat = 0
                                Else
                                    ElvitraFormat = 1
                                End If
                            End If
                        Catch ex As Exception
                            ElvitraFormat = 0
                        End Try
                End Select

            Next

            XmlNCnf = Nothing
            XmlCnf = Nothing

        Catch err As System.Exception
            ' Only the error is logged; no message is shown. Values read before the failure are
            ' kept.
            WriteLog(err.ToString)
            XmlCnf = Nothing
        End Try

    End Sub
    Public Function Sacar_Password(ByVal szBase As String) As String
        Dim PasswordBase As String

        Dim NombreBase As String
        Dim szFicConfig As String
        Dim ClsNb As String
        Dim Pos As Integer
        Dim nn As Integer
        Dim i As Integer

        ClsNb = -1

        PasswordBase = ""

        ' sacarmos que nos pasan (la ruta) solo el nombre de la base
        Pos = InStrRev(szBase, "\")
        ' InStrRev returns 0 when there is no backslash, and 0 counts as False here.
        If Pos Then
            NombreBase = Mid(szBase, Pos + 1)
        Else
            NombreBase = szBase
        End If

        ' InStr finds the first ".MDB", ignoring case, and the name is cut just before it. For
        ' example, C:\x\AB1234.mdb gives AB1234.
        Pos = InStr(UCase(NombreBase), ".MDB")
        If Pos Then
            NombreBase = Mid(NombreBase, 1, Pos - 1)
        Else
            ' Without ".MDB", the name after the last backslash is used, extension included.
            NombreBase = Mid(szBase, InStrRev(szBase, "\") + 1)
        End If


        ' If this file does not exist, the function returns "" without reading anything.
        szFicConfig = DiscoBase + "\Drasara\Config\CFG_CLV.Xml"
        If My.Computer.FileSystem.FileExists(szFicConfig) Then

            XmlCnf = New XmlDocument()
            XmlCnf.XmlResolver = Nothing
            XmlCnf.Load(szFicConfig)

            XmlNCnf = XmlCnf.SelectNodes("GS/ITEMS/ITEM")
            nn = XmlNCnf.Count()

            For Pos = 0 To nn - 1
                ' Names are compared trimmed and case-insensitively. The first matching ITEM gives
                ' the class.
                If UCase(NombreBase) = UCase(Trim(XmlNCnf.Item(Pos).SelectSingleNode("@NB").Value)) Then
                    ClsNb = CInt(Trim(XmlNCnf.Item(Pos).SelectSingleNode("@CLS").Value))
                    Exit For
                End If

            Next

            XmlNCnf = Nothing

            If ClsNb = -1 Then
                Dim NombreBase2 As String
                Dim NmLnBase As Integer

                ' Fallback: the first two characters are kept and every later character becomes
                ' "?". This pattern is then compared as plain text with @NB, not as a wildcard.
                NombreBase2 = Mid$(NombreBase, 1, 2)
                NmLnBase = Len(NombreBase)

                ' For a six-character name such as AB1234, the loop runs for positions 3 to 6 and
                ' produces AB????. A name of two characters or fewer gets no "?" added.
                For Pos = 3 To NmLnBase
                    NombreBase2 = NombreBase2 + "?"
                Next

                NombreBase = NombreBase2

                XmlNCnf = XmlCnf.SelectNodes("GS/ITEMS/ITEM")
                nn = XmlNCnf.Count()

                For Pos = 0 To nn - 1
                    If UCase(NombreBase) = UCase(Trim(XmlNCnf.Item(Pos).SelectSingleNode("@NB").Value)) Then
                        ClsNb = CInt(Trim(XmlNCnf.Item(Pos).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If

                Next

                XmlNCnf = Nothing

            End If

            ' If no class was found, ClsNb is still -1, so only a TIPO whose @ID is -1 could
            ' match.
            XmlNCnf = XmlCnf.SelectNodes("GS/TIPOS/TIPO")
            nn = XmlNCnf.Count()

            For Pos = 0 To nn - 1
                ' The loop does not stop at a match, so if several TIPO entries share the class
                ' ID, the last one sets the password.
                If ClsNb = CInt(Trim(XmlNCnf.Item(Pos).SelectSingleNode("@ID").Value)) Then
                    Dim ss As String = Trim(XmlNCnf.Item(Pos).SelectSingleNode("@PAR1").Value)
                    Dim ss1 As String

                    ' Removes two characters from each end of @PAR1 before decoding.
                    ss = Mid$(ss, 1, Len(ss) - 2)
                    ss = Mid$(ss, 3)

                    ss1 = ""
                    ' The text is read in groups of six characters. In each group, the 1st, 3rd
                    ' and 5th characters form a decimal number that Chr turns into one password
                    ' character. CInt fails on a group whose picked characters are not digits.
                    For i = 1 To Len(ss) Step 6
                        Dim ClazzNb As String
                        ClazzNb = Mid$(ss, i, 1) + Mid$(ss, i + 2, 1) + Mid$(ss, i + 4, 1)
                        ss1 = ss1 + Chr(CInt(ClazzNb))
                    Next

                    PasswordBase = ss1
                End If
            Next

            XmlCnf = Nothing
            XmlNCnf = Nothing

        Else
            ' A missing key file gives an empty password.
            PasswordBase = ""
        End If

        Return PasswordBase

    End Function


    ''' <summary>
    ''' Fills cbDep with the sports listed under Configuration/SPORTS and returns how many entries
    ''' there are. Each item is an ELista with the DES text, the numeric ID as a Short, and an empty
    ''' string. It returns 0 if the file is missing or does not parse.
    ''' </summary>
    Public Function LeerDeportesConfiguracion(ByVal szCnfFile As String, ByVal cbDep As ComboBox) As Int16
        Dim i As Integer
        Dim nn As Integer

        Dim dato As String

        Try
            ' si no existe el fichero de configuración => devolveremos un cero (0)
            If My.Computer.FileSystem.FileExists(szCnfFile) = False Then
                WriteLog("No existe el fichero de configuración: " + szCnfFile)
                Return 0
            End If

            Try
                XmlCnf = New XmlDocument()
                XmlCnf.XmlResolver = Nothing
                XmlCnf.Load(szCnfFile)
            Catch exc As Exception
                WriteLog("Error de Parseo: " + exc.ToString())
                MsgBox(Mensajes(368) & " " & szCnfFile, MsgBoxStyle.Critical, Mensajes(14))
                Return 0
            End Try

            Try
                XmlNCnf = XmlCnf.SelectNodes("Configuracion/SPORTS/*")

                ' lanzamos el recorrido del los ficheros de definición
                nn = XmlNCnf.Count
                Dim iDeporte As Integer
                ' The count is set before the combo is filled. An error inside the loop still
                ' returns 0 through the Catch below, but the combo keeps the items added before
                ' the error.
                LeerDeportesConfiguracion = nn

                cbDep.Items.Clear()
                For i = 0 To nn - 1
                    dato = Trim$(XmlNCnf.Item(i).SelectSingleNode("@DES").Value)
                    Dim ss As String
                    ss = Trim$(XmlNCnf.Item(i).SelectSingleNode("@ID").Value)
                    ' CInt fails on a non-numeric ID, and CShort fails on an ID outside the Short
                    ' range. Both send control to the inner Catch.
                    iDeporte = CInt(ss)
                    ' añadimos el elemento en el combo de los idiomas
                    cbDep.Items.Add(New ELista(dato, CShort(iDeporte), ""))
                Next
            Catch err As System.Exception
                WriteLog(err.ToString())
                Return 0
            End Try

            XmlNCnf = Nothing

        Catch exc As Exception
            ' If an error reaches this outer handler, the return value is whatever had been
            ' assigned so far, which is 0 if nothing had been assigned.
            WriteLog("LeerDEportesConfiguracion: " + exc.ToString())
            MsgBox("LeerDEportesConfiguracion" + exc.ToString(), MsgBoxStyle.Critical, "Atención")
        End Try

    End Function

    ''' <summary>
    ''' Works like LeerDeportesConfiguracion, but reads Configuration/NARRATIONLANGUAGES. Here the
    ''' text ID goes into the ELista string field and the numeric field is always 0.
    ''' </summary>
    Public Function LeerIdiomasNarracion(ByVal szCnfFile As String, ByVal cbDep As ComboBox) As Int16
        Dim i As Integer
        Dim nn As Integer
        Dim dato As String


        ' si no existe el fichero de configuración => devolveremos un cero (0)
        If My.Computer.FileSystem.FileExists(szCnfFile) = False Then
            WriteLog("No existe el fichero de configuración: " + szCnfFile)
            Return 0
        End If

        Try
            XmlCnf = New XmlDocument
            XmlCnf.XmlResolver = Nothing
            XmlCnf.Load(szCnfFile)
        Catch exc As Exception
            WriteLog("Error de Parseo: " + exc.ToString())
            MsgBox(Mensajes(368) & " " & szCnfFile, MsgBoxStyle.Critical, Mensajes(14))
            Return 0
        End Try

        Try
            XmlNCnf = XmlCnf.SelectNodes("Configuracion/NARRATIONLANGUAGES/*")

            ' lanzamos el recorrido del los ficheros de definición
            nn = XmlNCnf.Count
            ' The count is returned even if an error later in the loop leaves the combo only
            ' partly filled, because the Catch replaces it with 0.
            LeerIdiomasNarracion = nn

            cbDep.Items.Clear()
            For i = 0 To nn - 1
                dato = Trim$(XmlNCnf.Item(i).SelectSingleNode("@DES").Value)

                cbDep.Items.Add(New ELista(dato, 0, Trim(XmlNCnf.Item(i).SelectSingleNode("@ID").Value)))
            Next

        Catch err As System.Exception
            WriteLog(err.ToString())
            Return 0
        End Try

        XmlNCnf = Nothing

    End Function

    ''' <summary>
    ''' Copies the current match's files to the server drive. First, the match XML and comments XML
    ''' go to flash\&lt;competition&gt;. Next, NombreBD goes to Partidos\&lt;competition&gt;. Last,
    ''' the match XML goes to PartidosXml\&lt;competition&gt;. Each stage has its own Try, so a
    ''' failure is logged and the next stage still runs, except for the early exits noted below.
    ''' </summary>
    Public Sub ExportarPartido()
        Dim ss As String
        Dim sd As String
        Dim FicheroDel As String
        Dim Pos As Integer
        Dim NombreArchivoBD As String
        Dim NombreDestino As String
        Dim UnidadServidor As String

        ss = ""
        sd = ""
        FicheroDel = ""
        UnidadServidor = ""

        Try
            '-------------------------------------------------
            ' Para el streaming pasamos el fichero Xml
            '-------------------------------------------------

            '-------------------------------------------------
            ' Fichero Xml
            '-------------------------------------------------

            Pos = InStrRev(NombreBD, "\")
            If Pos Then
                NombreArchivoBD = Mid$(NombreBD, Pos + 1)
            Else
                NombreArchivoBD = NombreBD
            End If

            ' The server drive is fixed at "c:" by Sacar_Unidad_Servidor_MySql.
            UnidadServidor = Sacar_Unidad_Servidor_MySql()

            ' The competition code is padded to five digits, so competition 42 gives the folder
            ' c:\drasara\flash\00042.
            ss = UnidadServidor & "\drasara\flash\" & String.Format("{0:00000}", CodigoCompeticion)
            If Not (My.Computer.FileSystem.DirectoryExists(ss)) Then
                My.Computer.FileSystem.CreateDirectory(ss)
            End If
            ' The copy is skipped silently when ArchivoXml does not exist yet.
            ss = ss & "\" & NombreArchivoXml

            Try
                If My.Computer.FileSystem.FileExists(ArchivoXml) Then
                    FileCopy(ArchivoXml, ss)
                End If
            Catch ex As Exception
                ' digo que o me da la gana
                WriteLog("No se ha podido salvar el archivo : " + ArchivoXml + " en " + ss + ". ERROR: " + ex.ToString)
            End Try

            ' The comments file goes to the same flash folder as the match XML.
            ss = UnidadServidor & "\drasara\flash\" & String.Format("{0:00000}", CodigoCompeticion) & "\"
            ss = ss & "\" & NombreArchivoXmlComentarios
            Try
                If My.Computer.FileSystem.FileExists(ArchivoXmlComentarios) Then
                    FileCopy(ArchivoXmlComentarios, ss)
                End If
            Catch ex As Exception
                ' digo que o me da la gana
                WriteLog("No se ha podido salvar el archivo : " + ArchivoXmlComentarios + " en " + ss + ". ERROR: " + ex.ToString)
            End Try


        Catch Exc As Exception
            WriteLog("No se ha podido salvar el archivo : " + NombreArchivoXml + " en " + ss + ". ERROR: " + Exc.ToString)
        End Try

        '-------------------------------------------------
        ' Mandamos el xml de la BBDD y el fichero trs
        ' para la grabación en diferido
        '-------------------------------------------------

        Try

            '-------------------------------------------------
            ' Fichero base de datos
            '-------------------------------------------------
            ss = UnidadServidor & "\drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion)
            ' The folder is created before NombreBD is copied into it.
            If Not (My.Computer.FileSystem.DirectoryExists(ss)) Then
                My.Computer.FileSystem.CreateDirectory(ss)
            End If

            Pos = InStrRev(NombreBD, "\")
            If Pos Then
                NombreDestino = Mid$(NombreBD, Pos + 1)
            Else
                NombreDestino = NombreBD
            End If

            ss = ss + "\" + NombreDestino

            ' If NombreBD already lies in the destination folder, the whole Sub ends here, so the
            ' PartidosXml stage is not reached either.
            If UCase(ss) = UCase(NombreBD) Then
                Exit Sub
            End If

            FileCopy(NombreBD, ss)

        Catch Exc As Exception
            WriteLog("No se ha podido salvar el archivo : " + NombreBD + " en " + ss + ". ERROR: " + Exc.ToString)
        End Try

        Try

            ' In this stage, a failure to create the folder ends the Sub without logging.
            ss = UnidadServidor & "\drasara\PartidosXml\" + String.Format("{0:00000}", CodigoCompeticion)
            If Not (My.Computer.FileSystem.DirectoryExists(ss)) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(ss)
                Catch ex As Exception
                    Exit Sub
                End Try
            End If

            Try
                ' Overwrites any earlier copy in PartidosXml.
                My.Computer.FileSystem.CopyFile(ArchivoXml, ss + "\" + NombreArchivoXml, True)
            Catch ex As Exception
                ' digo que o me da la gana
                WriteLog("No se ha podido salvar el archivo : " + ArchivoXml + " en " + ss + ". ERROR: " + ex.ToString)
            End Try

        Catch Exc As Exception
            WriteLog("No se ha podido salvar el archivo : " + ArchivoXml + " en " + ss + ". ERROR: " + Exc.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Refreshes two phrase files in the local Config folder from the server's Config folder. Each
    ''' is copied only when the local file exists, the two paths differ (ignoring case), and the
    ''' server file's last-write day is later.
    ''' </summary>
    Public Sub CopiarFicherosTextos()
        Dim sFicOrigen As String
        Dim sFicDestino As String

        Dim ssb As String
        Dim ssa As String
        Dim dt As String
        Dim dt1 As String
        Dim UnidadServidor As String

        UnidadServidor = Sacar_Unidad_Servidor_MySql()

        ' COPIA DE LAS FRASES INGLES
        sFicOrigen = UnidadServidor & "\drasara\Config\GS_IDM_00024_00000.Xml"
        ' The yyyyMMdd strings have fixed width, so comparing them as text follows calendar order.
        ' Only the day counts, so a server change made later on the same day as the local file's
        ' last write is not copied.
        dt = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Year) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Month) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Day)

        sFicDestino = DiscoBase + "\drasara\Config\GS_IDM_00024_00000.Xml"
        dt1 = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Year) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Month) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Day)

        ' With the server drive at "c:", the paths differ only when DiscoBase points somewhere
        ' other than c:.
        If My.Computer.FileSystem.FileExists(sFicDestino) And UCase(sFicDestino) <> UCase(sFicOrigen) And dt > dt1 Then

            Try
                My.Computer.FileSystem.CopyFile(sFicOrigen, sFicDestino, True)
            Catch ex As Exception
                ' digo que o me da la gana
            End Try

        End If

        ' COPIA DE LAS FRASES INGLES
        sFicOrigen = UnidadServidor & "\drasara\Config\GS_IDM_00024_00009.Xml"
        dt = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Year) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Month) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Day)

        sFicDestino = DiscoBase + "\drasara\Config\GS_IDM_00024_00009.Xml"
        dt1 = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Year) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Month) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Day)

        If My.Computer.FileSystem.FileExists(sFicDestino) And UCase(sFicDestino) <> UCase(sFicOrigen) And dt > dt1 Then

            Try
                My.Computer.FileSystem.CopyFile(sFicOrigen, sFicDestino, True)
            Catch ex As Exception
                ' digo que o me da la gana
            End Try

        End If


    End Sub
    ''' <summary>
    ''' Refreshes the main configuration file from the server using the same rule: the local file
    ''' must exist, the paths must differ, and the server file must have a later day.
    ''' </summary>
    Public Sub CopiarFicherosConfiguracion()
        Dim sFicOrigen As String
        Dim sFicDestino As String

        Dim ssb As String
        Dim ssa As String
        Dim dt As String
        Dim dt1 As String
        Dim UnidadServidor As String

        UnidadServidor = Sacar_Unidad_Servidor_MySql()

        ' The copy is attempted only when the server drive is not C:, compared case-insensitively.
        If UCase(UnidadServidor) <> "C:" Then
            sFicOrigen = UnidadServidor & "\drasara\Config\GSP_CNF_00001.Xml"
            dt = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Year) + _
                 String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Month) + _
                 String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Day)

            sFicDestino = DiscoBase + "\drasara\Config\GSP_CNF_00001.Xml"
            dt1 = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Year) + _
                 String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Month) + _
                 String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Day)

            If My.Computer.FileSystem.FileExists(sFicDestino) And UCase(sFicDestino) <> UCase(sFicOrigen) And dt > dt1 Then

                Try
                    My.Computer.FileSystem.CopyFile(sFicOrigen, sFicDestino, True)
                Catch ex As Exception
                    ' digo que o me da la gana
                End Try

            End If
        End If

    End Sub

    ''' <summary>
    ''' Brings the model database into the local Config folder. If the local copy is missing, it is
    ''' copied unconditionally. If it exists, it is replaced only when the server file has a later
    ''' day. Nothing happens if the server file is absent.
    ''' </summary>
    Public Sub CopiarBaseModelo()
        Dim sFicOrigen As String
        Dim sFicDestino As String

        Dim ssb As String
        Dim ssa As String
        Dim dt As String
        Dim dt1 As String
        Dim UnidadServidor As String

        UnidadServidor = Sacar_Unidad_Servidor_MySql()

        ' COPIA DE LA base de datos modelo
        sFicOrigen = UnidadServidor & "\drasara\Config\BaseModeloOtrosDeportes.Mdb"

        If My.Computer.FileSystem.FileExists(sFicOrigen) Then
            dt = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Year) + _
                 String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Month) + _
                 String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Day)

            sFicDestino = DiscoBase + "\drasara\Config\BaseModeloOtrosDeportes.Mdb"

            If My.Computer.FileSystem.FileExists(sFicDestino) Then
                dt1 = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Year) + _
                     String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Month) + _
                     String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Day)

                If UCase(sFicDestino) <> UCase(sFicOrigen) And dt > dt1 Then

                    Try
                        My.Computer.FileSystem.CopyFile(sFicOrigen, sFicDestino, True)
                    Catch ex As Exception
                        ' digo que o me da la gana
                    End Try

                End If
            Else
                ' The destination is absent here, so no date check applies. Copy errors are
                ' ignored.
                Try
                    My.Computer.FileSystem.CopyFile(sFicOrigen, sFicDestino, True)
                Catch ex As Exception
                    ' digo que o me da la gana
                End Try

            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills Lst1 with iNumEventos consecutive messages starting at Mensajes(IndiceIni), numbering
    ''' the items from 1. For example, IndiceIni 200 and iNumEventos 3 add Mensajes(200), (201) and
    ''' (202) with ids 1, 2 and 3. A count of 0 leaves the list empty.
    ''' </summary>
    Public Sub CargarDeTextos(ByVal Lst1 As ListBox, ByVal IndiceIni As Int16, ByVal iNumEventos As Int16)
        Dim i, j As Int16

        Lst1.Items.Clear()
        j = 1
        ' The end index is computed as Int16, so IndiceIni + iNumEventos - 1 must stay within the
        ' Int16 range or the addition throws.
        For i = IndiceIni To (IndiceIni + iNumEventos - 1)
            Lst1.Items.Add(New ELista(Mensajes(i), j, ""))
            j = j + 1
        Next

    End Sub

    ''' <summary>
    ''' Refreshes the phrase file GS_TEXTOS_FPL.Xml using the same rule: the local file must exist,
    ''' the paths must differ, and the server file must have a later day.
    ''' </summary>
    Public Sub CopiarFicherosFrasesFPL()
        Dim sFicOrigen As String
        Dim sFicDestino As String

        Dim ssb As String
        Dim ssa As String
        Dim dt As String
        Dim dt1 As String
        Dim UnidadServidor As String

        UnidadServidor = Sacar_Unidad_Servidor_MySql()

        ' COPIA DE LAS FRASES INGLES
        sFicOrigen = UnidadServidor & "\drasara\Config\GS_TEXTOS_FPL.Xml"
        dt = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Year) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Month) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicOrigen).LastWriteTime.Day)

        sFicDestino = DiscoBase + "\drasara\Config\GS_TEXTOS_FPL.Xml"
        dt1 = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Year) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Month) + _
             String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicDestino).LastWriteTime.Day)

        If My.Computer.FileSystem.FileExists(sFicDestino) And UCase(sFicDestino) <> UCase(sFicOrigen) And dt > dt1 Then
            Try
                My.Computer.FileSystem.CopyFile(sFicOrigen, sFicDestino, True)
            Catch ex As Exception
                ' digo que o me da la gana
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Returns the idMaquina of the machine named nbMaquina as text, or "0" when there is no match
    ''' or the query fails. It opens the MySQL connection only if it is closed, and closes it again
    ''' only in that case, so a caller's open connection is left open.
    ''' </summary>
    Public Function GetIdMaquina(nbMaquina As String) As String
        Dim pConsulta As String
        Dim TbMaquinasMySql As DataTable
        Dim DaMaquinasMySql As OdbcDataAdapter
        Dim bOpenedBBDD As Boolean

        GetIdMaquina = "0"
        bOpenedBBDD = False

        ' bOpenedBBDD records that this call did the opening, so the close at the end applies only
        ' to a connection this call opened.
        If bMySqlConnection = False Then
            bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)
            bOpenedBBDD = True
        End If

        If bMySqlConnection Then
            ' leeremos todas las configuraciones del código configRegistro dentro de Tiempos
            pConsulta = "SELECT * FROM Maquinas"
            ' ODBC binds "?" by position, so the parameter name added below is ignored. Because
            ' both the column and the value are uppercased, the match ignores case.
            pConsulta = pConsulta & " WHERE UCASE(nbMaquina) = ?"

            TbMaquinasMySql = New DataTable()

            Try
                DaMaquinasMySql = New OdbcDataAdapter(pConsulta, odbcMysql)
                DaMaquinasMySql.SelectCommand.Parameters.AddWithValue("@nbMaquina", UCase(nbMaquina))
                DaMaquinasMySql.Fill(TbMaquinasMySql)
                DaMaquinasMySql.Dispose()
            Catch Exc As Exception
                WriteLog(Exc.ToString)
                If bOpenedBBDD Then
                    Cerrar_BBDD_MySQL_ODBC()
                End If
                ' After a failed query, the connection is closed here if this call opened it. The
                ' jump then skips the later close so it is not done twice.
                GoTo SalirInf
            End Try

            DaMaquinasMySql = Nothing

            If TbMaquinasMySql.Rows.Count > 0 Then
                ' Only the first row is used if several machines share the name.
                GetIdMaquina = Trim(CStr(TbMaquinasMySql.Rows(0).Item("idMaquina")))
            Else
                GetIdMaquina = "0"
            End If

            TbMaquinasMySql = Nothing


        End If

        If bOpenedBBDD Then
            Cerrar_BBDD_MySQL_ODBC()
        End If

SalirInf:

    End Function

    ''' <summary>
    ''' Creates each level in turn. ("c:", "drasara\Partidos\00042") creates c:\drasara, then
    ''' c:\drasara\Partidos, then c:\drasara\Partidos\00042.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(sDiscoBase As String, szDir As String)
        ' Splits szDir on backslashes and appends each part to the base in turn, making sure the
        ' base ends with a backslash first.
        Dim DirList() As String
        Dim sss As String
        Dim ssd As String
        Dim i As Int16

        DirList = Split(szDir, "\")

        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            ssd = sDiscoBase & "\"
        Else
            ssd = sDiscoBase
        End If

        For i = 0 To DirList.Length - 1
            sss = Trim(DirList(i))
            ' Empty or blank parts are skipped, so leading, trailing or doubled backslashes in
            ' szDir are harmless.
            If sss <> "" Then
                ssd = ssd & DirList(i)
                If Not My.Computer.FileSystem.DirectoryExists(ssd) Then
                    Try
                        ' A failure to create a level is ignored. Later levels are still attempted
                        ' and also fail if their parent is missing.
                        My.Computer.FileSystem.CreateDirectory(ssd)
                    Catch exc As Exception
                    End Try
                    ssd = ssd & "\"
                Else
                    ssd = ssd & "\"
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' For each calendar match of the current competition that has an entry in Noticias, this sets
    ''' the global match state and file names. It then restores the match from its stored copy and
    ''' sends it with EnviarPartido. It returns a list of the names sent, or "No hay partidos a
    ''' generar" when none were sent or the query failed. odbcMysql must already be open.
    ''' </summary>
    Public Function GenerarXmlTodosLosPartidos(idDeporte As Integer, idCompe As Integer) As String
        Dim sqlTmp As String

        Dim daTareas As OdbcDataAdapter
        Dim tbTareas As DataTable

        GenerarXmlTodosLosPartidos = "No hay partidos a generar"


        Dim idNoticia As Integer
        Dim idCal As Integer
        Dim Jornada As Integer
        Dim CodFase As Integer
        Dim nbLoc As String
        Dim nbVis As String

        Dim i As Integer
        Dim sPob As String

        sPob = ""

        sqlTmp = "SELECT NT.idNoticia, CAL.Jornada, CAL.idCal, CAL.CodFase, CAL.idLoc, CAL.idVis, CAL.nbLoc, CAL.nbVis"
        sqlTmp = sqlTmp & " FROM Noticias NT, Calendario CAL"
        ' Section 10000 and revision 0 are fixed filters. The competition comes from the global
        ' CodigoCompeticion, not from idCompe.
        sqlTmp = sqlTmp & " WHERE NT.idSeccion = " & Trim(CStr(10000))
        sqlTmp = sqlTmp & " AND NT.idCompe = " & Trim(CStr(CodigoCompeticion))
        sqlTmp = sqlTmp & " AND idRevision = " & Trim(CStr(0))
        sqlTmp = sqlTmp & " AND NT.idCompe = CAL.idCompe"
        ' The Noticias entry is tied to the calendar match through idAccion = idCal. Results come
        ' ordered by that id.
        sqlTmp = sqlTmp & " AND idAccion = CAL.idCal"
        sqlTmp = sqlTmp & " ORDER BY idAccion"

        Try

            tbTareas = New DataTable()

            Try
                daTareas = New OdbcDataAdapter(sqlTmp, odbcMysql)
                daTareas.Fill(tbTareas)
                daTareas.Dispose()
            Catch ex As Exception
                WriteLog(ex.ToString)
                ' A failed query is logged and skips the result assignment, so the default message
                ' is returned.
                GoTo salirPOB
            End Try

            sPob = ""
            daTareas = Nothing
            For i = 0 To tbTareas.Rows.Count - 1
                Jornada = CInt(tbTareas.Rows(i).Item("Jornada"))
                ' These globals are set before the file names are built, because the names use
                ' them.
                gJornada = CShort(Trim(CStr(Jornada)))
                gCodFase = CShort(Trim(CStr(tbTareas.Rows(i).Item("CodFase"))))

                idCal = CInt(tbTareas.Rows(i).Item("idCal"))

                idCal = CInt(tbTareas.Rows(i).Item("idCal"))

                strEquipos(0).lCodEq = CInt(tbTareas.Rows(i).Item("idLoc"))
                strEquipos(1).lCodEq = CInt(tbTareas.Rows(i).Item("idVis"))
                strEquipos(0).Nombre = Trim(CStr(tbTareas.Rows(i).Item("nbLoc")))
                strEquipos(1).Nombre = Trim(CStr(tbTareas.Rows(i).Item("nbVis")))
                strEquipos(0).NG = 0
                strEquipos(1).NG = 0
                strEquipos(0).NGLP = 0
                strEquipos(1).NGLP = 0

                ' Goal counters are reset before the short names are fetched, so each match starts
                ' from zero.
                strEquipos(0).CorN = GetNbCortoEquipo(strEquipos(0).lCodEq)
                strEquipos(1).CorN = GetNbCortoEquipo(strEquipos(1).lCodEq)


                ' Name pattern: competition (5 digits), phase, round, home, away. For competition
                ' 42, phase 1, round 7, home 15 and away 230, this gives
                ' POB_00042_01_07_00015_00230. This name uses idCompe, while the file names below
                ' use CodigoCompeticion.
                NombrePartido = "POB_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq)

                FicheroPartido = NombrePartido & ".Xml"
                DirectorioDePartidos = DiscoBase + "\drasara\partidos\" & String.Format("{0:00000}", idCompe) & "\"
                DirectorioADO = "\drasara\partidos\" & String.Format("{0:00000}", idCompe) & "\"

                ' {0:00} pads but never truncates, so round 123 stays 123 in the name.
                NombreArchivoXml = "POB_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".Xml"
                ArchivoXml = DirectorioDePartidos + NombreArchivoXml

                NombreArchivoXmlComentarios = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".Xml"
                ArchivoXmlComentarios = DirectorioDePartidos + NombreArchivoXmlComentarios

                ' NombreBD and NombreBasePartido get the Xml_ file in the Partidos folder. This is
                ' the path that GetArchivoFromBase and ExportarPartido use.
                NombreBD = DirectorioDePartidos + "Xml_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".Xml"
                NombreBasePartido = NombreBD

                ArchivoCarrusel = DirectorioDePartidos + "CRR_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" & String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & String.Format("{0:00000}", strEquipos(1).lCodEq) & ".crr"

                ' The folders must exist before the match copy is written into them.
                CrearDirectoriosNecesarios(DiscoBase, "drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion))
                CrearDirectoriosNecesarios(DiscoBase, "drasara\PartidosXml\" & String.Format("{0:00000}", CodigoCompeticion))

                ' A match is processed only when GetArchivoFromBase returns a value above 0.
                ' Otherwise it is left out of the result list.
                If GetArchivoFromBase(NombreBD, CodigoCompeticion, idCal, 0, False) > 0 Then

                    ' The dataset tables are cleared and added again before RecuperarCopiaPartido
                    ' runs, so each match starts from empty tables instead of the previous match's
                    ' data.
                    DsBaseDatos.Tables.Clear()
                    AnadirTablas()

                    RecuperarCopiaPartido()
                    FuncJugadores.CargarDatosIniciales()

                    bTransmisionOnLine = True

                    EnviarPartido()
                    ' Each match that was sent adds a new line to the result.
                    sPob = sPob + vbCrLf + NombrePartido
                End If

            Next

            tbTareas = Nothing

        Catch Exc As Exception
            MsgBox("ERROR generando POB's: " + Exc.ToString)
        End Try


        ' If an exception hit partway, the result still lists the matches sent before it.
        If sPob <> "" Then
            GenerarXmlTodosLosPartidos = "Partidos generados" + vbCrLf + sPob
        End If


salirPOB:

    End Function
    ''' <summary>
    ''' Loads the download URL and the config and program folder names into paramGenerales. The
    ''' first matching node of each wins, and the built-in folder defaults apply when a node is
    ''' missing.
    ''' </summary>
    Public Sub LeerConfiguracionGeneral(ByVal cnfFile As String)
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim xmlNodos As XmlNodeList

        Try
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(cnfFile)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & cnfFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        ' The defaults are set only after the file loads, so a load failure leaves paramGenerales
        ' as it was.
        paramGenerales.urlDescargaConfig = ""
        paramGenerales.dirConfig = "garbeto/config"
        paramGenerales.dirPgm = "garbeto/pgm"

        xmlNodos = xmlDoc.SelectNodes("Configuracion/URLConfiguraciones/url")
        ' An empty or missing url node keeps urlDescargaConfig at "", which turns off downloads in
        ' DescargarConfiguracionPrograma.
        If xmlNodos.Count > 0 Then
            paramGenerales.urlDescargaConfig = xmlNodos.Item(0).InnerText
        End If
        xmlNodos = Nothing

        xmlNodos = xmlDoc.SelectNodes("Configuracion/URLConfiguraciones/dir-config")
        If xmlNodos.Count > 0 Then
            paramGenerales.dirConfig = xmlNodos.Item(0).InnerText
        End If
        xmlNodos = Nothing

        xmlNodos = xmlDoc.SelectNodes("Configuracion/URLConfiguraciones/dir-programas")
        If xmlNodos.Count > 0 Then
            paramGenerales.dirPgm = xmlNodos.Item(0).InnerText
        End If
        xmlNodos = Nothing

        xmlDoc = Nothing

    End Sub
    ''' <summary>
    ''' Downloads nbArchivo and, if the download produced well-formed XML, copies it over the local
    ''' Config file of the same name and then deletes the temporary copy.
    ''' </summary>
    Public Sub ActualizarArchivoConfiguracionFromWebServer(nbArchivo As String)
        Dim sFic As String

        ' An empty result means no URL, a failed download, or malformed XML, and leaves the local
        ' file unchanged.
        sFic = DescargarConfiguracionPrograma(nbArchivo)
        If sFic <> "" Then
            Try
                ' Errors from the copy and the delete are ignored, so a failed copy still tries to
                ' remove the temporary file.
                My.Computer.FileSystem.CopyFile(sFic, DiscoBase & "\Drasara\Config\" & nbArchivo, True)
            Catch ex As Exception
                ' digo que o me da la gana
            End Try

            Try
                My.Computer.FileSystem.DeleteFile(sFic)
            Catch ex As Exception
                ' digo que o me da la gana
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns the path of the downloaded file in Drasara\Tmp, or "" when no URL is set, the
    ''' download fails, or the XML is malformed. A malformed download stays in Tmp until the next
    ''' download overwrites it.
    ''' </summary>
    Public Function DescargarConfiguracionPrograma(nbFicConfiguracion As String) As String
        Dim sDirConfig As String
        Dim sFicDestino As String
        Dim sFicOrigen As String

        DescargarConfiguracionPrograma = ""

        Try
            CrearDirectoriosNecesarios(DiscoBase, "Drasara\Tmp")
            sFicDestino = DiscoBase & "\Drasara\Tmp\" & nbFicConfiguracion

            If paramGenerales.urlDescargaConfig <> "" Then
                Try
                    ' The URL is the configured base plus /garbeto/config/ plus the file name.
                    ' DownloadFile is called with no credentials, no progress dialog, a 30000 ms
                    ' timeout, and overwrite of an existing file in Tmp.
                    sFicOrigen = paramGenerales.urlDescargaConfig & "/garbeto/config/" & nbFicConfiguracion

                    ' hago la descarga
                    My.Computer.Network.DownloadFile(sFicOrigen, sFicDestino, "", "", False, 30000, True)

                    ' verificaré que el xml em baja bien formado
                    If CheckIfXmlWellFormed(sFicDestino) Then
                        ' The path is returned only after the file parses as XML.
                        DescargarConfiguracionPrograma = sFicDestino
                    Else
                        DescargarConfiguracionPrograma = ""
                    End If

                Catch ex As Exception
                    WriteLog("DescargarConfiguracionPrograma, " + ex.ToString())
                    DescargarConfiguracionPrograma = ""
                End Try

            End If


        Catch ex As Exception
            ' Any other failure, such as creating Tmp, also returns "".
            DescargarConfiguracionPrograma = ""
        End Try

    End Function
    ''' <summary>
    ''' Returns True when the file loads into an XmlDocument. Any exception, whether from a missing
    ''' file or bad XML, gives False.
    ''' </summary>
    Public Function CheckIfXmlWellFormed(ByVal sFicDestino As String) As Boolean

        Dim myDoc As XmlDocument = New XmlDocument()

        Try
            myDoc.XmlResolver = Nothing
            myDoc.Load(sFicDestino)
            myDoc = Nothing
            CheckIfXmlWellFormed = True
        Catch
            CheckIfXmlWellFormed = False
        End Try
    End Function
    ''' <summary>
    ''' Returns the value of the column named by sDisco from the Maquinas row, selected by
    ''' iIdMaquina when it is above 0 and otherwise by name. It returns "" when there is no row, the
    ''' value is NULL, or the query fails. sDisco is placed into the SQL text as a column name.
    ''' </summary>
    Public Function GetDiscoFromMaquinaMySql(iIdMaquina As Integer, sMaquina As String, sDisco As String) As String
        Dim sqlTmp As String

        Dim daTareas As OdbcDataAdapter
        Dim tbTareas As DataTable

        GetDiscoFromMaquinaMySql = ""

        If iIdMaquina > 0 Then
            ' A positive id is written directly into the SQL, so no parameter is added for this
            ' form.
            sqlTmp = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(CStr(iIdMaquina))
        Else
            ' The name form binds the trimmed, uppercased sMaquina to the "?" and matches it
            ' against UCASE(nbMaquina), ignoring case.
            sqlTmp = "SELECT " & sDisco & " FROM Maquinas WHERE UCASE(nbMaquina) = ?"
        End If

        Try
            tbTareas = New DataTable()

            Try
                daTareas = New OdbcDataAdapter(sqlTmp, odbcMysql)
                If Not (iIdMaquina > 0) Then
                    daTareas.SelectCommand.Parameters.AddWithValue("@nbMaquina", Trim(UCase(sMaquina)))
                End If
                daTareas.Fill(tbTareas)
                daTareas.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " + sqlTmp + ". Err: " + ex.ToString)
                GoTo salirF
            End Try

            daTareas = Nothing

            If tbTareas.Rows.Count > 0 Then
                ' Item(0) is the single selected column. NULL is returned as "" rather than
                ' converted.
                If IsDBNull(tbTareas.Rows(0).Item(0)) Then
                    GetDiscoFromMaquinaMySql = ""
                Else
                    GetDiscoFromMaquinaMySql = Trim(CStr(tbTareas.Rows(0).Item(0)))
                End If
            End If

            tbTareas = Nothing

        Catch ex As Exception
            GetDiscoFromMaquinaMySql = ""

        End Try

salirF:

    End Function
    ''' <summary>
    ''' The server drive is fixed. Every path built from it in this module lies under c:.
    ''' </summary>
    Public Function Sacar_Unidad_Servidor_MySql() As String
        Return "c:"

    End Function
    ''' <summary>
    ''' Returns the name it was given, unchanged.
    ''' </summary>
    Public Function CheckIfMaquinaDefinida(nbMaquina As String) As String
        CheckIfMaquinaDefinida = nbMaquina

    End Function

    ''' <summary>
    ''' Fills CbC with a "No selección" entry (id -99999, drive c:) followed by the machines from
    ''' Maquinas, ordered by name. sCond, when not empty, is added as a raw WHERE condition. A query
    ''' failure leaves only the first entry.
    ''' </summary>
    Public Sub CargarMaquinasMySql(CbC As ComboBox, sCond As String)
        Dim sqlTmp As String

        sqlTmp = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
        If sCond <> "" Then
            sqlTmp = sqlTmp & " WHERE " & sCond
        End If
        sqlTmp = sqlTmp & " ORDER BY nbMaquina"

        CbC.Items.Clear()
        ' This entry is always first, so the combo is never empty after the call.
        CbC.Items.Add(New ELista("No selección", -99999, "c:"))

        Dim tbCategorias As DataTable
        Dim daCategorias As OdbcDataAdapter
        Dim i As Integer

        tbCategorias = New DataTable()

        Try
            daCategorias = New OdbcDataAdapter(sqlTmp, odbcMysql)
            daCategorias.Fill(tbCategorias)
            daCategorias.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " + sqlTmp + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        daCategorias = Nothing
        If tbCategorias.Rows.Count > 0 Then
            For i = 0 To tbCategorias.Rows.Count - 1
                ' Each item keeps the machine name, its id, and its DiscoDat text.
                CbC.Items.Add(New ELista(Trim(CStr(tbCategorias.Rows(i).Item("nbMaquina"))), CInt(tbCategorias.Rows(i).Item("idMaquina")), Trim(CStr(tbCategorias.Rows(i).Item("DiscoDat")))))
            Next
        Else
            ' When no machine matches and the condition mentions TRANSMISOR in any letter case,
            ' two fixed entries are added instead.
            If InStr(UCase(sCond), "TRANSMISOR") > 0 Then
                CbC.Items.Add(New ELista("LOCAL (PROPIO PC)", 14, "c:"))
                CbC.Items.Add(New ELista("FUERA OFICINA", 331, "REMOTO"))
            End If
        End If

        tbCategorias = Nothing

    End Sub

    ''' <summary>
    ''' Looks up pathDirectorio for the trimmed name sDirectorio in Directorios. It returns "" when
    ''' there is no row, the value is NULL, or the query fails, and only the first row is used.
    ''' </summary>
    Public Function GetDirectorioFuncionMySql(sDirectorio As String) As String
        Dim sqlTmp As String

        Dim daTareas As OdbcDataAdapter
        Dim tbTareas As DataTable

        GetDirectorioFuncionMySql = ""

        ' The "?" is bound by position to the trimmed name, so an exact match in Directorios is
        ' needed.
        sqlTmp = "SELECT pathDirectorio FROM Directorios WHERE nbDirectorio = ?"

        tbTareas = New DataTable()

        Try
            daTareas = New OdbcDataAdapter(sqlTmp, odbcMysql)
            daTareas.SelectCommand.Parameters.AddWithValue("@nbDirectorio", Trim(sDirectorio))
            daTareas.Fill(tbTareas)
            daTareas.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " + sqlTmp + ". Err: " + ex.ToString)
            GoTo salirF
        End Try

        daTareas = Nothing

        If tbTareas.Rows.Count > 0 Then
            If IsDBNull(tbTareas.Rows(0).Item("pathDirectorio")) Then
                GetDirectorioFuncionMySql = ""
            Else
                GetDirectorioFuncionMySql = Trim(CStr(tbTareas.Rows(0).Item("pathDirectorio")))
            End If
        End If

        tbTareas = Nothing

salirF:

    End Function
End Module
