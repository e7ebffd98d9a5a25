' Reads settings from an XML configuration file in the base drive's Drasara\Config folder into
' shared Globales values, writes single settings back, can regenerate a minimal default file, and
' looks up match and competition codes in a DAO database. CargarConfiguracion reads the F24
' section and works out where the parser program lives. CargarConfiguracionF07 reads the F07
' section of the same file. Both loaders reuse the module-level document and node list, so they
' should not run at the same time. SalvarParametroConfiguracion calls CrearArchivoConfiguracion
' when the file it is given cannot be loaded.
Imports DAO

Module MdlXmls

    Dim XmlCalendario As Xml.XmlDocument
    ''' <summary>
    ''' Holds the most recently loaded configuration document; each loader replaces it with a new
    ''' instance.
    ''' </summary>
    Dim XmlFichero As Xml.XmlDocument
    Dim XmlFase As Xml.XmlNodeList
    Dim XmlJornada As Xml.XmlNodeList
    Dim XmlPartido As Xml.XmlNodeList
    ''' <summary>
    ''' Holds the child elements of the section being read; each loader sets it to Nothing when it
    ''' finishes.
    ''' </summary>
    Dim XmlConfig As Xml.XmlNodeList

    ''' <summary>
    ''' Loads the F24 section; if the file fails to load, an error is logged and every global keeps
    ''' its previous value.
    ''' </summary>
    Sub CargarConfiguracion()
        Dim szPathConfig As String
        Dim i As Short
        Dim lItems As Short
        Dim szProgram32 As String
        Dim szProgram64 As String
        Dim szProgram As String
        szPathConfig = Globales.DiscoBase & "\Drasara\Config\" & "OPT_CNF_00001.Xml"

        XmlFichero = New Xml.XmlDocument

        Try
            XmlFichero.Load(szPathConfig)
        Catch ex As Exception
            WriteLog("ERROR: CargarConfiguracion, El archivo de configuración no esta bien formado", 1)
            Exit Sub
        End Try
 
        ' PathWebServer is cleared first, so it ends up empty when the section has no
        ' WEBSERVERFOLDER element, while the other globals keep their old values when their
        ' element is missing.
        Globales.PathWebServer = ""
        szPathConfig = ""
 
        XmlConfig = XmlFichero.SelectNodes("OPTAES/F24/*")
        lItems = XmlConfig.Count
        szProgram32 = ""
        szProgram64 = ""
        szProgram = ""

        For i = 0 To lItems - 1
            ' Element names are matched case-insensitively and unknown elements are skipped; if a
            ' name repeats, the last occurrence wins.
            Select Case UCase(XmlConfig.Item(i).Name)
                Case "F24URL"
                    Globales.F24URL = XmlConfig.Item(i).InnerText
                Case "PROGRAM"
                    szProgram = XmlConfig.Item(i).InnerText
                Case "COMMANDLINEMODEL"
                    Globales.CommandLineModel = XmlConfig.Item(i).InnerText
                Case "TRACELEVEL"
                    Globales.TraceLevel = XmlConfig.Item(i).InnerText
                Case "WEBSERVERFOLDER"
                    Globales.PathWebServer = Trim(XmlConfig.Item(i).InnerText)
                Case "PATH_XP"
                    szProgram32 = Trim(XmlConfig.Item(i).InnerText)
                Case "PATH_WINDOWS7"
                    szProgram64 = Trim(XmlConfig.Item(i).InnerText)
                Case Else
                    ' Error catalogar
            End Select
        Next

        'Busca el programa del parser en la ruta de windows.
        ' Primero en el Path del ejecutable
        Globales.ProgramParser = Application.StartupPath & "\" & szProgram
        ' The parser path is tried in this order: the startup folder, the PATH_XP prefix, the
        ' PATH_WINDOWS7 prefix, then the bare PROGRAM value. The prefixes are joined with no
        ' separator, so with PROGRAM "p.exe" and PATH_XP "C:\Tools\" the second check is
        ' "C:\Tools\p.exe", while a prefix without a trailing backslash gives "C:\Toolsp.exe".
        If My.Computer.FileSystem.FileExists(Globales.ProgramParser) = False Then
            Globales.ProgramParser = szProgram32 & szProgram
            If My.Computer.FileSystem.FileExists(Globales.ProgramParser) = False Then
                Globales.ProgramParser = szProgram64 & szProgram
                If My.Computer.FileSystem.FileExists(Globales.ProgramParser) = False Then
                    ' When no candidate exists, the bare name is kept without a further existence
                    ' check.
                    Globales.ProgramParser = szProgram
                End If
            End If
        End If

        XmlConfig = Nothing
    End Sub

    ''' <summary>
    ''' Reads only F07URL and TRACELEVEL from the F07 section; a load failure is logged with the
    ''' exception text and leaves the globals unchanged.
    ''' </summary>
    Sub CargarConfiguracionF07()
        Dim szPathConfig As String
        Dim lItems As Short
        Dim i As Short

        szPathConfig = Globales.DiscoBase & "\Drasara\Config\" & "OPT_CNF_00001.Xml"

        XmlFichero = New Xml.XmlDocument

        Try
            XmlFichero.Load(szPathConfig)
        Catch ex As Exception
            WriteLog("ERROR: CargarConfiguracion, El archivo de configuración no esta bien formado. Err: " & ex.ToString, 1)
            Exit Sub
        End Try

        ' Cleared even though this section never sets it, so running this loader after
        ' CargarConfiguracion empties the web server folder read there.
        Globales.PathWebServer = ""

        XmlConfig = XmlFichero.SelectNodes("OPTAES/F07/*")
        lItems = XmlConfig.Count

        For i = 0 To lItems - 1
            Select Case UCase(XmlConfig.Item(i).Name)
                Case "F07URL"
                    Globales.F07URL = XmlConfig.Item(i).InnerText
                Case "TRACELEVEL"
                    Globales.TraceLevel = XmlConfig.Item(i).InnerText
                Case Else
                    ' Error catalogar
            End Select
        Next

        XmlConfig = Nothing
    End Sub

    ''' <summary>
    ''' Sets one node found by the XPath szAtributo, relative to the first OPTAES/szSeccion match,
    ''' and then saves the file.
    ''' </summary>
    Sub SalvarParametroConfiguracion(ByVal sFicheroCONFIG As String, ByVal szSeccion As String, ByVal szAtributo As String, ByVal sValue As String)
        Dim xmlSalvaNodos As Xml.XmlNodeList
        Dim xmlConfig As Xml.XmlDocument

        xmlConfig = New Xml.XmlDocument

        Try
            xmlConfig.Load(sFicheroCONFIG)
        Catch ex As Exception

            ' An unreadable file is deleted and replaced by the default one, which loses every
            ' saved setting. Errors here are logged and the setting is not saved.
            Try
                My.Computer.FileSystem.DeleteFile(sFicheroCONFIG)
                CrearArchivoConfiguracion(sFicheroCONFIG)
                xmlConfig.Load(sFicheroCONFIG)
            Catch ex_2 As Exception
                WriteLog("ERROR: SalvarParametroConfiguracion, No se pudo recrear el archivo de configuración. Err: " & ex_2.ToString, 1)
                Exit Sub
            End Try

        End Try

        Try
            ' Any failure here, such as a missing section or node, is swallowed and the document
            ' is still saved without the change.
            xmlSalvaNodos = xmlConfig.SelectNodes("OPTAES/" & szSeccion)
            xmlSalvaNodos.Item(0).SelectSingleNode(szAtributo).Value = sValue
        Catch ex As Exception
        End Try

        ' Save sits outside any Try, so a write error propagates to the caller.
        xmlConfig.Save(sFicheroCONFIG)

        xmlSalvaNodos = Nothing
        xmlConfig = Nothing

    End Sub


    ''' <summary>
    ''' Overwrites szConfig with a minimal document: a DG element carrying the file name attributes,
    ''' and an F24 section whose F24URL and PROGRAM elements each hold a single space.
    ''' </summary>
    Sub CrearArchivoConfiguracion(ByVal szConfig As String)
        Dim szSalvar As String
        ' Uses the fixed file number 8, so no other file may be open under that number while this
        ' runs.
        FileOpen(8, szConfig, OpenMode.Output)

        ' These three character codes are the values of the UTF-8 byte order mark, placed before
        ' the XML declaration.
        szSalvar = Chr(239) & Chr(187) & Chr(191) & "<?xml version=""1.0"" encoding =""UTF-8"" standalone=""yes""?>"
        PrintLine(8, szSalvar)

        szSalvar = "<OPTAES>"
        PrintLine(8, szSalvar)

        szSalvar = "<DG FN=""OPT_CNF_00001.Xml"" FG=""OPT_CNF_00001.Xml"" />"
        PrintLine(8, szSalvar)

        szSalvar = "<F24>"
        PrintLine(8, szSalvar)

        szSalvar = "<F24URL> </F24URL>"
        PrintLine(8, szSalvar)

        szSalvar = "<PROGRAM> </PROGRAM>"
        PrintLine(8, szSalvar)

        szSalvar = "</F24>"
        PrintLine(8, szSalvar)

        szSalvar = "</OPTAES>"
        PrintLine(8, szSalvar)

        FileClose(8)

    End Sub

    ''' <summary>
    ''' Returns the Elvitra match id for a GS competition and match pair and passes the Elvitra
    ''' competition id back through lidComElvitra. Both are 0 when no Calendario row matches, and
    ''' only the first matching row is read.
    ''' </summary>
    Function GetElvitraCodes(ByVal bdTmp As DAO.Database, ByVal lCodComGs As Integer, ByVal lidParGs As Integer, ByRef lidComElvitra As Integer) As Integer
        Dim sSql As String
        Dim rs As DAO.Recordset

        ' The ids are inserted as text, so competition 12 and match 345 give "WHERE IdCompGs = 12
        ' AND idPartidoGs = 345".
        sSql = "SELECT idPartidoElvitra, idCompElvitra FROM Calendario WHERE IdCompGs = " & Trim(lCodComGs) & " AND idPartidoGs = " & Trim(lidParGs)
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If rs.EOF = False Then
            GetElvitraCodes = rs.Fields("idPartidoElvitra").Value
            lidComElvitra = rs.Fields("idCompElvitra").Value
        Else
            GetElvitraCodes = 0
            lidComElvitra = 0
        End If
        rs.Close()
    End Function


    Sub CogerDatosCalendario(ByVal bdTmp As DAO.Database, ByVal iIDCal As Integer)

    End Sub
End Module
