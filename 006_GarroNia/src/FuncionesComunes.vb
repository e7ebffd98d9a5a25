' Shared helpers for a program that works from XML configuration files and an ADO connection to
' MySQL: it reads the user and machine names, writes time-stamped log lines, converts text to
' UTF-8 byte pairs with XML escaping, fills combo boxes, works out time-zone offsets and looks up
' per-machine disks and directories. CogerParametrosConfiguracion first calls
' Correo_Leer_Configuracion and then fills the global arrays of receiving machines and
' transmitters. TrazarConfiguracion writes those globals to the general log, so it expects the
' loading to have run first. The module-level XmlParams is reused in turn by several configuration
' readers, each setting it back to Nothing. GetDesplazamientoUTCDeZHMySql relies on
' GetFechaDomingo to turn a month and Sunday-number rule into a date.
Option Explicit On
Imports ADODB

Module FuncionesComunes

    ''' <summary>
    ''' Id given to the leading "No selección" entry that CargarMaquinasMySql adds to a combo, so
    ''' callers can tell "nothing chosen" apart from a real machine id.
    ''' </summary>
    Public Const INDEX_NO_SELECCION = -99999


    ''' <summary>
    ''' Configuration document loaded by CogerParametrosConfiguracion and released at the end of
    ''' that routine.
    ''' </summary>
    Private XmlFileConfig As System.Xml.XmlDocument
    ''' <summary>
    ''' Node list reused by CogerParametrosConfiguracion, Correo_Leer_Configuracion,
    ''' SDAPI_Configuracion and STATS_Configuracion; each one overwrites it, so none of them should
    ''' be called while another is still using it.
    ''' </summary>
    Private XmlParams As System.Xml.XmlNodeList

    Private XmlTor As System.Xml.XmlNodeList
    Private XmlJug As System.Xml.XmlNodeList

    ''' <summary>
    ''' Ignores the connection and always returns "c:".
    ''' </summary>
    Function Sacar_Unidad_Servidor(ByVal bdMySqlTmp As Connection) As String
        Sacar_Unidad_Servidor = "c:"
    End Function

    Function Leer_Nombre_Usuario() As String
        Dim i As Short
        Dim n_usu As String

        n_usu = My.User.Name()

        i = InStrRev(n_usu, "\")
        If i Then Leer_Nombre_Usuario = Mid(n_usu, i + 1) Else Leer_Nombre_Usuario = n_usu
    End Function

    Function Leer_Nombre_Maquina() As String
        Try
            ' If the machine name cannot be read, the empty string is returned instead of the
            ' exception.
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try
    End Function

    ''' <summary>
    ''' Looks up the bare database name, or a wildcard form of it, in CFG_CLV.Xml to get a
    ''' classification id. It then decodes the PAR1 attribute of the matching TIPO entry. It returns
    ''' "" when the file does not exist or when nothing matches.
    ''' </summary>
    Function Sacar_Password(ByVal szBase As String) As String
        Dim DirFich As String
        Dim i As Integer
        Dim item As Integer
        Dim IdClasificacion As String
        Dim numitems As Integer
        Dim k As Integer
        Dim [char] As String
        Dim chartmp As String
        Dim szdirchar As String
        Dim a As String
        Dim szpathXMLCLS As String
        Dim xmlNodeList As System.Xml.XmlNodeList
        Dim xml As System.Xml.XmlDocument
        Dim nbSinDrive As String

        ' The drive is the text before the first backslash, for example "d:" from
        ' "d:\datos\x.mdb"; with no backslash, "c:\" is used.
        i = InStr(szBase, "\")
        If i Then DirFich = Mid$(szBase, 1, i - 1) Else DirFich = "c:\"
        If DirFich = "" Then DirFich = "c:\"

        Sacar_Password = ""
        '' Busco: c:\drasara\config\CFG_CLV.XML
        IdClasificacion = -1
        ' Reduces the path to the file name and strips a ".MDB" extension, matched without regard
        ' to case.
        i = InStrRev(szBase, "\")
        If i Then nbSinDrive = Mid(szBase, i + 1) Else nbSinDrive = szBase
        i = InStr(UCase(nbSinDrive), ".MDB")
        If i Then
            nbSinDrive = Mid(nbSinDrive, 1, i - 1) ' Nombre de la base sin el drive ni sin extensión
        Else
            nbSinDrive = szBase
        End If
        szpathXMLCLS = DirFich & "\Drasara\Config\CFG_CLV.Xml"

        If Dir(szpathXMLCLS) <> "" Then
            xml = New System.Xml.XmlDocument()
            xml.Load(szpathXMLCLS)

            ' Cargas las variables de configuración
            xmlNodeList = xml.SelectNodes("GS/ITEMS/ITEM")

            numitems = xmlNodeList.Count
            For item = 0 To numitems - 1
                ' The file name is compared with each ITEM's NB attribute, ignoring case and
                ' surrounding spaces; the first match supplies the CLS id.
                If UCase(nbSinDrive) = UCase(Trim(xmlNodeList.Item(item).SelectSingleNode("@NB").Value)) Then
                    IdClasificacion = CInt(Trim(xmlNodeList.Item(item).SelectSingleNode("@CLS").Value))
                    Exit For
                End If
            Next item
            xmlNodeList = Nothing
            ' For a season copy of a database, the name keeps its first two characters and each
            ' later character becomes "?". For example "TE2024" becomes "TE????", which must equal
            ' an NB value literally, so the config file holds the "?" pattern as text.
            If IdClasificacion = -1 Then
                '' Buscar en versiones de temporada
                a = Mid(nbSinDrive, 1, 2)
                For item = 3 To Len(nbSinDrive)
                    a = a & "?"
                Next
                nbSinDrive = a
                xmlNodeList = xml.SelectNodes("GS/ITEMS/ITEM")
                numitems = xmlNodeList.Count
                For item = 0 To numitems - 1
                    If UCase(nbSinDrive) = UCase(Trim(xmlNodeList.Item(item).SelectSingleNode("@NB").Value)) Then
                        IdClasificacion = CInt(Trim(xmlNodeList.Item(item).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If
                Next item
                xmlNodeList = Nothing
            End If

            xmlNodeList = xml.SelectNodes("GS/TIPOS/TIPO")
            numitems = xmlNodeList.Count
            For item = 0 To numitems - 1
                ' Every TIPO whose ID equals the classification id is decoded, so when several
                ' match, the last one found sets the result.
                If IdClasificacion = CInt(Trim(xmlNodeList.Item(item).SelectSingleNode("@ID").Value)) Then
                    a = Trim(xmlNodeList.Item(item).SelectSingleNode("@PAR1").Value)
                    ' Two characters are dropped from each end of PAR1. The rest is read in blocks
                    ' of six, where the characters at offsets 0, 2 and 4 form a decimal code
                    ' passed to Chr.
                    a = Mid(a, 1, Len(a) - 2)
                    a = Mid(a, 3)
                    szdirchar = ""
                    For k = 1 To Len(a) Step 6
                        [char] = Mid(a, k, 1) & Mid(a, k + 2, 1) & Mid(a, k + 4, 1)
                        szdirchar = szdirchar & Chr(CInt([char]))
                    Next
                    Sacar_Password = szdirchar
                End If
            Next item
            xml = Nothing
            xmlNodeList = Nothing
        Else
            Sacar_Password = ""
            Exit Function
        End If

    End Function

    Function AnadirBarraADirectorio(ByVal szDir As String) As String
        ' szDir must be non-empty: with Len 0, Mid gets a start of 0 and raises an
        ' ArgumentException. Otherwise exactly one trailing backslash is ensured, so "c:\tmp"
        ' gives "c:\tmp\" and "c:\tmp\" is unchanged.
        If Mid(szDir, Len(szDir), 1) <> "\" Then
            AnadirBarraADirectorio = szDir & "\"
        Else
            AnadirBarraADirectorio = szDir
        End If
    End Function

    ''' <summary>
    ''' Each character code above 127 is replaced by two characters whose codes are its UTF-8 bytes.
    ''' For example á (225) becomes Chr(195) &amp; Chr(161). The result then goes through
    ''' FormatearCaracteresRaros for XML escaping.
    ''' </summary>
    Public Function ANSI_To_UTF8(ByVal sAnsi As String) As String
        Dim szRet As String
        Dim iCont As Short
        Dim iCode As Short

        szRet = ""
        For iCont = 1 To Len(sAnsi)
            iCode = Asc(Mid$(sAnsi, iCont, 1))
            ' Codes up to 127 are copied as they are, because their UTF-8 form is the same single
            ' byte.
            If (iCode > 127) Then
                Select Case iCode
                    Case 225 ' á
                        szRet = szRet & Chr(195) & Chr(161)
                    Case 233 ' é
                        szRet = szRet & Chr(195) & Chr(169)
                    Case 237 ' í
                        szRet = szRet & Chr(195) & Chr(173)
                    Case 243 ' ó
                        szRet = szRet & Chr(195) & Chr(179)
                    Case 250 ' ú
                        szRet = szRet & Chr(195) & Chr(186)
                    Case 241 ' ñ
                        szRet = szRet & Chr(195) & Chr(177)

                    Case 209 ' Ñ
                        szRet = szRet & Chr(195) & Chr(145)

                    Case 193 ' Á
                        szRet = szRet & Chr(195) & Chr(129)
                    Case 201 ' É
                        szRet = szRet & Chr(195) & Chr(137)
                    Case 205 ' Í
                        szRet = szRet & Chr(195) & Chr(141)
                    Case 211 ' Ó
                        szRet = szRet & Chr(195) & Chr(147)
                    Case 218 ' Ú
                        szRet = szRet & Chr(195) & Chr(154)

                    Case 231 ' ç
                        szRet = szRet & Chr(195) & Chr(167)
                    Case 199 ' Ç
                        szRet = szRet & Chr(195) & Chr(135)
                    Case 170  ' ª
                        ' ª and º sit in the C2 lead-byte range of UTF-8, unlike the accented
                        ' letters, which use C3.
                        szRet = szRet & Chr(194) & Chr(170)
                    Case 186 ' º
                        szRet = szRet & Chr(194) & Chr(186)

                    Case 228 ' ä
                        szRet = szRet & Chr(195) & Chr(164)
                    Case 235 ' ë
                        szRet = szRet & Chr(195) & Chr(171)
                    Case 239 ' ï
                        szRet = szRet & Chr(195) & Chr(175)
                    Case 246 ' ö
                        szRet = szRet & Chr(195) & Chr(182)
                    Case 252 ' ü
                        szRet = szRet & Chr(195) & Chr(188)

                    Case 196 ' Ä
                        szRet = szRet & Chr(195) & Chr(132)
                    Case 203 ' Ë
                        szRet = szRet & Chr(195) & Chr(139)
                    Case 207 ' Ï
                        szRet = szRet & Chr(195) & Chr(143)
                    Case 214 ' Ö
                        szRet = szRet & Chr(195) & Chr(150)
                    Case 220 ' Ü
                        szRet = szRet & Chr(195) & Chr(156)

                    Case 224 ' à
                        szRet = szRet & Chr(195) & Chr(160)
                    Case 232 ' è
                        szRet = szRet & Chr(195) & Chr(168)
                    Case 236 ' ì
                        szRet = szRet & Chr(195) & Chr(172)
                    Case 242 ' ò
                        szRet = szRet & Chr(195) & Chr(178)
                    Case 249 ' ù
                        szRet = szRet & Chr(195) & Chr(185)

                    Case 192 ' À
                        szRet = szRet & Chr(195) & Chr(128)
                    Case 200 ' È
                        szRet = szRet & Chr(195) & Chr(136)
                    Case 204 ' Ì
                        szRet = szRet & Chr(195) & Chr(140)
                    Case 210 ' Ò
                        szRet = szRet & Chr(195) & Chr(146)
                    Case 217 ' Ù
                        szRet = szRet & Chr(195) & Chr(153)

                    Case 226 ' â
                        szRet = szRet & Chr(195) & Chr(162)
                    Case 234 ' ê
                        szRet = szRet & Chr(195) & Chr(170)
                    Case 238 ' î
                        szRet = szRet & Chr(195) & Chr(174)
                    Case 244 ' ô
                        szRet = szRet & Chr(195) & Chr(180)
                    Case 251 ' û
                        szRet = szRet & Chr(195) & Chr(187)

                    Case 194 ' Â
                        szRet = szRet & Chr(195) & Chr(130)
                    Case 202 ' Ê
                        szRet = szRet & Chr(195) & Chr(138)
                    Case 206 ' Î
                        szRet = szRet & Chr(195) & Chr(142)
                    Case 212 ' Ô
                        szRet = szRet & Chr(195) & Chr(148)
                    Case 219 ' Û
                        szRet = szRet & Chr(195) & Chr(155)

                    Case 180 '  miramos si lleva acento suelto
                        szRet = szRet & Chr(194) & Chr(180)
                    Case 227 ' ã
                        szRet = szRet & Chr(195) & Chr(163)
                    Case 245 ' õ
                        szRet = szRet & Chr(195) & Chr(181)
                    Case 195 ' Ã
                        szRet = szRet & Chr(195) & Chr(131)
                    Case 213 ' Õ
                        szRet = szRet & Chr(195) & Chr(149)
                    Case 154 '  sustituimos caracteres "raros"
                        ' These codes come from the Windows-1252 range 128–159, so their UTF-8
                        ' forms use the lead bytes C5 or CB rather than C2 or C3.
                        szRet = szRet & Chr(197) & Chr(161) '  caracter š
                    Case 159 '  caracter Ÿ
                        szRet = szRet & Chr(197) & Chr(184)
                    Case 221 ' Ý
                        szRet = szRet & Chr(195) & Chr(157)
                    Case 253 ' ý
                        szRet = szRet & Chr(195) & Chr(189)
                    Case 255 ' ÿ
                        szRet = szRet & Chr(195) & Chr(191)
                    Case 136 ' caracter ˆ
                        szRet = szRet & Chr(203) & Chr(134)
                    Case 138 ' caracter Š
                        szRet = szRet & Chr(197) & Chr(160)
                    Case 216 ' Ø
                        szRet = szRet & Chr(195) & Chr(152)
                    Case 248 ' ø
                        szRet = szRet & Chr(195) & Chr(184)
                    Case Else
                        ' Any code above 127 that is not listed here is written as a single space,
                        ' so such characters are lost rather than mis-encoded.
                        szRet = szRet & " "
                End Select
            Else
                szRet = szRet & Chr(iCode)
            End If
        Next

        ANSI_To_UTF8 = FormatearCaracteresRaros(szRet)

    End Function


    ''' <summary>
    ''' Replaces &amp;, &lt;, &gt;, ' and " with their XML entities, one pass per character. Each
    ''' pass rebuilds the text from the pieces between occurrences and appends what follows the last
    ''' one.
    ''' </summary>
    Function FormatearCaracteresRaros(ByVal sTexto As String) As String

        Dim szNewTexto As String
        Dim iPos As Short
        Dim iposOld As Short
        Dim szTemporalTexto As String

        szNewTexto = ""
        szTemporalTexto = sTexto
        iposOld = 1
        ' "&" must be handled first: otherwise the "&" inside entities added by later passes would
        ' be escaped again, turning "&lt;" into "&amp;lt;".
        iPos = InStr(sTexto, "&")
        Do While iPos
            ' Copies the text from iposOld up to just before the found character, then the entity.
            ' For "a<b": iPos 2 gives "a" & "&lt;", then iposOld 3 appends "b".
            szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld, iPos - iposOld) & "&amp;"
            iposOld = iPos + 1
            iPos = InStr(iPos + 1, szTemporalTexto, "&")
        Loop
        szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld)

        szTemporalTexto = szNewTexto
        szNewTexto = ""
        iposOld = 1
        iPos = InStr(szTemporalTexto, "<")
        Do While iPos
            szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld, iPos - iposOld) & "&lt;"
            iposOld = iPos + 1
            iPos = InStr(iPos + 1, szTemporalTexto, "<")
        Loop
        szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld)

        szTemporalTexto = szNewTexto
        szNewTexto = ""
        iposOld = 1
        iPos = InStr(szTemporalTexto, ">")
        Do While iPos
            szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld, iPos - iposOld) & "&gt;"
            iposOld = iPos + 1
            iPos = InStr(iPos + 1, szTemporalTexto, ">")
        Loop
        szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld)

        szTemporalTexto = szNewTexto
        szNewTexto = ""
        iposOld = 1
        iPos = InStr(szTemporalTexto, "'")
        Do While iPos
            szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld, iPos - iposOld) & "&apos;"
            iposOld = iPos + 1
            iPos = InStr(iPos + 1, szTemporalTexto, "'")
        Loop
        szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld)

        szTemporalTexto = szNewTexto
        szNewTexto = ""
        iposOld = 1
        iPos = InStr(szTemporalTexto, """")
        Do While iPos
            szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld, iPos - iposOld) & "&quot;"
            iposOld = iPos + 1
            iPos = InStr(iPos + 1, szTemporalTexto, """")
        Loop
        szNewTexto = szNewTexto & Mid(szTemporalTexto, iposOld)

        FormatearCaracteresRaros = szNewTexto

    End Function

    ''' <summary>
    ''' Fills the combo with a leading "No selección" entry and then one ELista per machine, ordered
    ''' by name. When sCond names an extra column, that column is selected too and its trimmed value
    ''' becomes the third ELista value.
    ''' </summary>
    Public Sub CargarMaquinasMySql(ByVal bdMySqlTmp As Connection, ByVal CbCombo As ComboBox, ByVal sCond As String)

        Dim rsGS As Recordset
        Dim sSql As String

        Try

            If sCond = "" Then
                sSql = "SELECT idMaquina, nbMaquina " & _
                        "FROM Maquinas " & _
                        "ORDER BY nbMaquina"

            Else
                ' sCond is placed straight into the SELECT list, so it has to be a valid column
                ' name of Maquinas.
                sSql = "SELECT IdMaquina, nbMaquina, " & sCond & " " & _
                       "FROM Maquinas ORDER BY nbMaquina"
            End If

            rsGS = New Recordset
            rsGS.Open(sSql, bdMySqlTmp, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)

            CbCombo.Items.Add(New ELista("No selección", INDEX_NO_SELECCION, "c:"))

            Do Until rsGS.EOF

                If sCond <> "" Then
                    ' With a column requested, machines whose value in that column is NULL are
                    ' left out of the combo.
                    If Not IsDBNull(rsGS.Fields(sCond).Value) Then
                        CbCombo.Items.Add(New ELista(Trim(rsGS.Fields("nbMaquina").Value), rsGS.Fields("idMaquina").Value, Trim(rsGS.Fields(sCond).Value)))
                    End If
                Else
                    CbCombo.Items.Add(New ELista(Trim(rsGS.Fields("nbMaquina").Value), rsGS.Fields("idMaquina").Value, ""))
                End If

                rsGS.MoveNext()
            Loop

            rsGS.Close()
            rsGS = Nothing

        Catch ex As Exception
            ' Any failure, including a bad column name, ends the loading with a message box, and
            ' the entries added so far stay in the combo.
            MsgBox("CargarMaquinas, Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try

    End Sub

    ''' <summary>
    ''' Each server is shown as "host (database)" with idServidor as its id; unlike
    ''' CargarMaquinasMySql, no "No selección" entry is added.
    ''' </summary>
    Public Sub CargarServidoresMySql(ByVal bdMySqlTmp As Connection, ByVal CbCombo As ComboBox)

        Dim rsGS As Recordset
        Dim sSql As String
        Dim sName As String

        Try


            sSql = "SELECT idServidor, host, " & _
                    "database " & _
                    "FROM ServidorMySql ORDER BY idServidor"

            rsGS = New Recordset
            rsGS.Open(sSql, bdMySqlTmp, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)
            Do Until rsGS.EOF

                sName = Trim(rsGS.Fields("host").Value) & " (" & Trim(rsGS.Fields("database").Value) & ")"

                CbCombo.Items.Add(New ELista(sName, rsGS.Fields("idServidor").Value, ""))
                rsGS.MoveNext()
            Loop
            rsGS.Close()
            rsGS = Nothing

        Catch ex As Exception

            MsgBox("CargarServidores, Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try


    End Sub

    ''' <summary>
    ''' Appends "time text" to the general log file through VB file number 1. WriteLogBasket,
    ''' WriteLogPartido and WriteLogMensajes use the same number, so each must close it before
    ''' another writer opens it.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)

        Dim tiempo As Object

        Try
            tiempo = TimeOfDay
            FileOpen(1, FicheroLogGeneral, OpenMode.Append)
            PrintLine(1, Trim(tiempo) & " " & Texto)
            FileClose(1)
        Catch e As Exception
            ' no hacemos nada <Controlar desbordamiento de disco>
        End Try

    End Sub

    ' Texto de la actividad del temporizador: queda en el log general
    Public Sub AddTextoTimerAct(ByVal Texto As String)
        WriteLog(Texto)
    End Sub

    ''' <summary>
    ''' Same as WriteLog but writes to the basketball log file.
    ''' </summary>
    Public Sub WriteLogBasket(ByVal Texto As String)

        Dim tiempo As Object

        Try
            tiempo = TimeOfDay
            FileOpen(1, FicheroLogGeneralBasket, OpenMode.Append)
            PrintLine(1, Trim(tiempo) & " " & Texto)
            FileClose(1)
        Catch e As Exception
            ' no hacemos nada <Controlar desbordamiento de disco>
        End Try

    End Sub

    Function AdivinaDiscoLocal() As String

        Dim szNameComputer As String

        szNameComputer = My.Computer.Name()

        ' A machine whose name contains "SERVER", in any case, is given "d:" as its local disk;
        ' every other machine gets "c:".
        If InStr(UCase(szNameComputer), "SERVER") Then
            AdivinaDiscoLocal = "d:"
        Else
            AdivinaDiscoLocal = "c:"
        End If

    End Function

    ''' <summary>
    ''' Returns the UTCVerano or UTCInvierno text of the TimeZones row for the given id, chosen by
    ''' whether FechaPartido (yyyymmdd) falls inside that zone's summer period. It returns "" for a
    ''' blank date or an unknown zone.
    ''' </summary>
    Function GetDesplazamientoUTCDeZHMySql(ByVal bdMySqlTmp As Connection, ByVal idZonaHoraria As Integer, ByVal FechaPartido As String) As String

        Dim isHorarioVerano As Boolean
        Dim CambioHorarioVerano As Integer
        Dim Dia6Verano As Integer
        Dim Dia6Invierno As Integer
        Dim FechaInicioVerano As String
        Dim FechaInicioInvierno As String
        Dim sFechaDiaMesAno As String
        Dim DiaJuliano As Integer
        Dim DiaJulianoInicioInvierno As Integer
        Dim DiaJulianoInicioVerano As Integer
        Dim Year As Integer
        Dim objrs As Connection


        Dim sSql As String
        Dim rs As Recordset
        Dim rst As Recordset

        isHorarioVerano = False
        If Trim(FechaPartido) = "" Then
            GetDesplazamientoUTCDeZHMySql = ""
            Exit Function
        End If
        ' Turns "20240315" into "15/03/2024", the form handed to DateDiff, which parses it by the
        ' current culture.
        sFechaDiaMesAno = Mid(FechaPartido, 7, 2) & "/" & Mid(FechaPartido, 5, 2) & "/" & Mid(FechaPartido, 1, 4)  ' dd/mm/yyyy

        sSql = "SELECT MesVerano, MesInvierno, DomingoVerano, DomingoInvierno, UTCVerano, UTCInvierno FROM TimeZones"
        sSql = sSql & " WHERE ID = " & Trim(idZonaHoraria)

        rst = New Recordset
        rst.Open(sSql, bdMySqlTmp, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)

        If rst.EOF Then
            rst.Close()
            rst = Nothing
            GetDesplazamientoUTCDeZHMySql = ""
            Exit Function
        End If

        ' When the summer month comes after the winter month, the summer period wraps over New
        ' Year, as in southern zones. The test further down then uses Or instead of And.
        If rst.Fields("MesVerano").Value > rst.Fields("MesInvierno").Value Then isHorarioVerano = True

        '********** Montamos los posibles inicios de cambio de hora
        CambioHorarioVerano = rst.Fields("MesVerano").Value
        Dia6Verano = rst.Fields("DomingoVerano").Value
        Year = CInt(Mid(FechaPartido, 1, 4))

        FechaInicioVerano = GetFechaDomingo(Year, CambioHorarioVerano, Dia6Verano)

        CambioHorarioVerano = rst.Fields("MesInvierno").Value
        Dia6Invierno = rst.Fields("DomingoInvierno").Value

        FechaInicioInvierno = GetFechaDomingo(Year, CambioHorarioVerano, Dia6Invierno)
        ' Day of the year counted from 1, so 1 January is 1; the two change dates are counted the
        ' same way so the three can be compared.
        DiaJuliano = DateDiff("d", "01/01/" & String.Format("{0:0000}", Year), sFechaDiaMesAno, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        DiaJulianoInicioVerano = DateDiff("d", "01/01/" & String.Format("{0:0000}", Year), FechaInicioVerano, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        DiaJulianoInicioInvierno = DateDiff("d", "01/01/" & String.Format("{0:0000}", Year), FechaInicioInvierno, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

        If Not isHorarioVerano Then
            ' Northern example: summer starts on day 90 and winter on day 300. Day 150 is in [90,
            ' 300) and gets UTCVerano, while day 310 gets UTCInvierno; the start day belongs to
            ' summer and the end day to winter.
            If DiaJuliano >= DiaJulianoInicioVerano And DiaJuliano < DiaJulianoInicioInvierno Then
                GetDesplazamientoUTCDeZHMySql = Trim(rst.Fields("UTCVerano").Value)
            Else
                GetDesplazamientoUTCDeZHMySql = Trim(rst.Fields("UTCInvierno").Value)
            End If
        Else
            ' Wrapped example: summer starts on day 280 and winter on day 95. Day 300 (≥ 280) and
            ' day 20 (< 95) give UTCVerano, while day 150 gives UTCInvierno.
            If DiaJuliano >= DiaJulianoInicioVerano Or DiaJuliano < DiaJulianoInicioInvierno Then
                GetDesplazamientoUTCDeZHMySql = Trim(rst.Fields("UTCVerano").Value)
            Else
                GetDesplazamientoUTCDeZHMySql = Trim(rst.Fields("UTCInvierno").Value)
            End If
        End If

        rst.Close()
        rst = Nothing

    End Function

    ''' <summary>
    ''' Returns, as text, the date of the iDom-th Sunday of the month, or the last Sunday when iDom
    ''' is 99. Weekday with FirstDayOfWeek.Sunday gives 1 for Sunday.
    ''' </summary>
    Function GetFechaDomingo(ByVal iYear As Object, ByVal iMes As Object, ByVal iDom As Object) As String

        Dim i As Integer
        Dim Day As Integer
        Dim Dom As Integer
        Dim Fecha As String


        If iDom = 99 Then ' quiere decir el último domingo del mes
            i = 1
            ' Day 0 of the next month is the last day of iMes; each loop step goes back one day
            ' until a Sunday is reached. If 31 March is a Tuesday, the loop stops at Sunday 29
            ' March.
            Fecha = DateSerial(iYear, (iMes + 1), (1 - i))
            Day = Weekday(Fecha, FirstDayOfWeek.Sunday)
            Do While Day <> 1
                i = i + 1
                Fecha = DateSerial(iYear, (iMes + 1), (1 - i))
                Day = Weekday(Fecha, FirstDayOfWeek.Sunday)
            Loop
        Else
            i = 0
            Dom = 0
            Fecha = DateSerial(iYear, iMes, (1 + i))
            ' Walks forward from day 1 and counts Sundays, stopping when the iDom-th is reached.
            ' If day 1 is a Sunday, iDom 2 gives day 8. With iDom 0 the loop does not run and day
            ' 1 is returned.
            Do While Dom < iDom
                Day = Weekday(Fecha, FirstDayOfWeek.Sunday)
                If Day = 1 Then Dom = Dom + 1
                i = i + 1
                If Dom < iDom Then Fecha = DateSerial(iYear, iMes, (1 + i))
            Loop
        End If
        GetFechaDomingo = Fecha

    End Function

    Function GetDesplazamientoHoraMadridMySql(ByVal bdMySqlTmp As Connection, ByVal szFecha As String) As String

        ' Same calculation for the fixed zone ZONA_HORARIA_EUROPA_MADRID.
        GetDesplazamientoHoraMadridMySql = GetDesplazamientoUTCDeZHMySql(bdMySqlTmp, ZONA_HORARIA_EUROPA_MADRID, szFecha)

    End Function

    ''' <summary>
    ''' Leemos los parámetros de configuración del CNF File
    ''' </summary>
    Public Sub CogerParametrosConfiguracion(ByVal szCNFFile As String)
        Dim iCont As Short
        Dim NumNodos As Integer
        Dim sDirecSinc As String

        Dim szRand As String

        ' The mail settings and recipient list are loaded first, from the set 3 in the connection
        ' file.
        Correo_Leer_Configuracion(3) ' Cargar Parametros de envio de correos....

        szRand = "?" & String.Format("{0:0000000000}", My.Computer.Clock.LocalTime.Ticks)

        XmlFileConfig = New System.Xml.XmlDocument()
        Try
            ' If loading fails, a message box is shown and the routine carries on; each section
            ' below has its own Try, so a failure in one is logged and the later sections are
            ' still read.
            XmlFileConfig.Load(szCNFFile)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        Try

            ' Cargar Listas de Salidas_Maquina
            XmlParams = XmlFileConfig.SelectNodes("Configuracion/Maquinas/*")

            NumNodos = XmlParams.Count
            ' ReDim with NumNodos gives NumNodos + 1 slots; the last slot keeps default values,
            ' and TrazarConfiguracion's loop up to UBound includes it.
            ReDim strMaquinasReceptoras(NumNodos)
            For iCont = 0 To NumNodos - 1

                ' Each child node must have ID and MAQ attributes; a missing one or a non-numeric
                ' ID stops this section at that node, and the error is logged.
                strMaquinasReceptoras(iCont).id = CShort(Trim(XmlParams.Item(iCont).SelectSingleNode("@ID").Value))
                strMaquinasReceptoras(iCont).Maq = Trim(XmlParams.Item(iCont).SelectSingleNode("@MAQ").Value)

            Next iCont
            XmlParams = Nothing

        Catch ex As Exception
            WriteLog("CogerParametrosConfiguracion, Configuracion/Maquinas/*, Err: " & ex.ToString)
        End Try

        Try

            ' Cargar Listas de Transmisores
            XmlParams = XmlFileConfig.SelectNodes("Configuracion/Transmisores/*")

            NumNodos = XmlParams.Count
            ReDim strTransmisores(NumNodos)
            For iCont = 0 To NumNodos - 1

                strTransmisores(iCont).id = CShort(Trim(XmlParams.Item(iCont).SelectSingleNode("@ID").Value))
                strTransmisores(iCont).Maq = Trim(XmlParams.Item(iCont).SelectSingleNode("@MAQ").Value)

            Next iCont
            XmlParams = Nothing

        Catch ex As Exception
            WriteLog("CogerParametrosConfiguracion, Configuracion/Transmisores/*, Err: " & ex.ToString)
        End Try

        Try

            ' Cargar Parametros generales del programa
            XmlParams = XmlFileConfig.SelectNodes("Configuracion/ParametrosGenerales/*")

            NumNodos = XmlParams.Count
            For iCont = 0 To NumNodos - 1
                ' Only the child named DirectorioSincronizacion, matched without regard to case,
                ' is used; a blank value keeps the DirectorioSincronizacion already set.
                Select Case UCase(XmlParams.Item(iCont).Name)
                    Case "DIRECTORIOSINCRONIZACION"
                        sDirecSinc = XmlParams.Item(iCont).InnerText
                        If Trim(sDirecSinc) <> "" Then
                            DirectorioSincronizacion = sDirecSinc
                        End If
                End Select
            Next iCont

            XmlParams = Nothing

        Catch ex As Exception
            WriteLog("CogerParametrosConfiguracion, Configuracion/ParametrosGenerales/*, Err: " & ex.ToString)
        End Try

        XmlFileConfig = Nothing

    End Sub

    Public Sub TrazarConfiguracion()

        Dim iCont As Short
        Dim szAux As String

        szAux = "********** PARAMETROS DE CONFIGURACION ****************"
        WriteLog(szAux)

        ' Writes one log line per group of globals, so the values reflect whatever the loading
        ' routines set before this call.
        szAux = "MiNombre = " & MiNombre & ", Discolocal = " & DiscoLocal & ", Unidad_Servidor = " & Unidad_Servidor
        szAux = szAux & ", DirectorioSincronizacion = " & DirectorioSincronizacion
        WriteLog(szAux)

        szAux = "Base de Tenis en Mysql, Base de Log: " & BaseLogGeneral

        WriteLog(szAux)

        szAux = "Máquinas receptoras: "
        For iCont = 0 To UBound(strMaquinasReceptoras)
            szAux = szAux & strMaquinasReceptoras(iCont).Maq & ", "
        Next
        WriteLog(szAux)

        szAux = "Transmisores: "
        For iCont = 0 To UBound(strTransmisores)
            szAux = szAux & strTransmisores(iCont).Maq & ", "
        Next
        WriteLog(szAux)

        ' The mail password is written as asterisks rather than its value.
        szAux = "Datos Servidor de Correo:  SMTP: " & SMTP1 & ", Nombre: " & cNombre & ", Cuenta: " & cCuenta & ", Usuario: " & cUsuario & ", Password: ********"
        WriteLog(szAux)
        szAux = "E-mail to:  "
        For iCont = 0 To UBound(strCorreosTo)
            ' Tipo 1 entries are listed as To and Tipo 2 entries as CC; entries with Tipo 0, left
            ' by nodes without attributes, appear in neither line.
            If strCorreosTo(iCont).Tipo = 1 Then
                szAux = szAux & strCorreosTo(iCont).Add & ", "
            End If
        Next
        WriteLog(szAux)
        szAux = "E-mail CC:  "
        For iCont = 0 To UBound(strCorreosTo)
            If strCorreosTo(iCont).Tipo = 2 Then
                szAux = szAux & strCorreosTo(iCont).Add & ", "
            End If
        Next
        WriteLog(szAux)

        szAux = "********** FIN PARAMETROS DE CONFIGURACION ****************"
        WriteLog(szAux)

    End Sub

    ''' <summary>
    ''' Like WriteLog, but the caller passes the log file path, so each match can have its own file.
    ''' </summary>
    Public Sub WriteLogPartido(ByVal FicheroLogPartido As String, ByVal Texto As String)

        Dim tiempo As Object

        Try
            tiempo = TimeOfDay
            FileOpen(1, FicheroLogPartido, OpenMode.Append)
            PrintLine(1, Trim(tiempo) & " " & Texto)
            FileClose(1)
        Catch
            ' no hacemos nada <Controlar desbordamiento de disco>
        End Try

    End Sub

    ''' <summary>
    ''' Like WriteLog, but writes to the general messages log.
    ''' </summary>
    Public Sub WriteLogMensajes(ByVal Texto As String)

        Dim tiempo As Object

        Try
            tiempo = TimeOfDay
            FileOpen(1, FicheroLogGeneralMensajes, OpenMode.Append)
            PrintLine(1, Trim(tiempo) & " " & Texto)
            FileClose(1)
        Catch
            ' no hacemos nada <Controlar desbordamiento de disco>
        End Try

    End Sub


    ''' <summary>
    ''' Returns the trimmed value of column sDisco for a machine. The machine is found by idMaquina
    ''' when iIdMaquina &gt; 0, otherwise by name through a parameter. Returns "" for no row, NULL
    ''' or any error.
    ''' </summary>
    Public Function GetDiscoFromMaquinaMySql(ByVal bdMySqlTmp As Connection, ByVal iIdMaquina As Integer, ByVal sMaquina As String, ByVal sDisco As String) As String

        Dim rst As Recordset
        Dim sSql As String
        Dim cmd As Command

        Try

            cmd = New Command
            cmd.ActiveConnection = bdMySqlTmp
            If iIdMaquina <= 0 Then
                ' sDisco is placed into the SQL as a column name, while the machine name goes in
                ' as a parameter.
                sSql = "SELECT " & sDisco & " FROM Maquinas GS WHERE nbMaquina = ?"
                ' The declared parameter size is kept at least 1, so an empty name still gives a
                ' valid size.
                cmd.Parameters.Append(cmd.CreateParameter("nbMaquina", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Trim(sMaquina))), Trim(sMaquina)))
            Else
                sSql = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(iIdMaquina)
            End If
            cmd.CommandText = sSql

            rst = New Recordset
            rst.Open(cmd)

            If Not rst.EOF Then
                If IsDBNull(rst.Fields(0).Value) Then
                    GetDiscoFromMaquinaMySql = ""
                Else
                    GetDiscoFromMaquinaMySql = Trim(rst.Fields(0).Value)
                End If
            Else
                GetDiscoFromMaquinaMySql = ""
            End If


            rst.Close()
            rst = Nothing

        Catch ex As Exception
            ' Errors are shown in a message box as well as giving "", so a caller cannot tell a
            ' failed query from a machine with no value.
            MsgBox("GetDiscoFromMaquinaMySql, Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            GetDiscoFromMaquinaMySql = ""
        End Try

    End Function


    ''' <summary>
    ''' Returns the trimmed pathDirectorio stored for a directory name, looked up through a
    ''' parameter, or "" when there is no row or the query fails.
    ''' </summary>
    Public Function GetDirectorioFuncionMySql(ByVal bdMySqlTmp As Connection, ByVal sDirectorio As String) As String

        Dim rst As Recordset
        Dim sSql As String
        Dim sResult As String
        Dim cmd As Command

        Try

            sSql = "SELECT pathDirectorio FROM Directorios WHERE NbDirectorio = ?"

            cmd = New Command
            cmd.ActiveConnection = bdMySqlTmp
            cmd.CommandText = sSql
            cmd.Parameters.Append(cmd.CreateParameter("NbDirectorio", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Trim(sDirectorio))), Trim(sDirectorio)))

            rst = New Recordset
            rst.Open(cmd)

            If Not rst.EOF Then
                GetDirectorioFuncionMySql = Trim(rst.Fields(0).Value)
            Else
                GetDirectorioFuncionMySql = ""
            End If

            rst.Close()
            rst = Nothing

        Catch ex As Exception
            MsgBox("GetDirectorioFuncion, Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            GetDirectorioFuncionMySql = ""
        End Try

    End Function

    ''' <summary>
    ''' Fills SMTP1, cCuenta, cUsuario and cPassword and the strCorreosTo array from one mail
    ''' section of CFG_MYSQL_CONNECTION.Xml. Each setting is overwritten only when its node exists.
    ''' The function returns "" in every path.
    ''' </summary>
    Public Function Correo_Leer_Configuracion(ByVal iServidorMail As Short) As String

        Dim item As Integer
        Dim NombreNodo As String
        Dim XMLCNF As System.Xml.XmlDocument
        Dim XmlNodos As System.Xml.XmlNodeList

        Correo_Leer_Configuracion = ""


        ' Sets 1 and 2 have fixed section names, and 3 maps to ParametrosMail3. Any other number
        ' is added to "ParametrosMail", so 5 gives ParametrosMail5.
        Select Case iServidorMail
            Case 1
                NombreNodo = "ParametrosMail"
            Case 2
                NombreNodo = "ParametrosMailTelefonica"
            Case 3
                NombreNodo = "ParametrosMail3"
            Case Else
                NombreNodo = "ParametrosMail" & Trim(iServidorMail)
        End Select

        ' Cargas las variables de configuración
        XMLCNF = New System.Xml.XmlDocument()
        Try
            XMLCNF.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            ' If the file cannot be loaded, the mail globals and the recipient list keep their
            ' earlier values.
            Exit Function
        End Try

        XmlNodos = XMLCNF.SelectNodes("Configuracion/" & NombreNodo & "/SmtpAdd")
        If XmlNodos.Count > 0 Then SMTP1 = XmlNodos.Item(0).InnerText
        XmlNodos = Nothing

        XmlNodos = XMLCNF.SelectNodes("Configuracion/" & NombreNodo & "/Cuenta")
        If XmlNodos.Count > 0 Then cCuenta = XmlNodos.Item(0).InnerText
        XmlNodos = Nothing

        XmlNodos = XMLCNF.SelectNodes("Configuracion/" & NombreNodo & "/Usuario")
        If XmlNodos.Count > 0 Then cUsuario = XmlNodos.Item(0).InnerText
        XmlNodos = Nothing

        XmlNodos = XMLCNF.SelectNodes("Configuracion/" & NombreNodo & "/Password")
        If XmlNodos.Count > 0 Then cPassword = XmlNodos.Item(0).InnerText

        Try

            ' Leer los correos a los que enviar...
            XmlParams = XMLCNF.SelectNodes("Configuracion/" & NombreNodo & "/CORREOS/*")

            ' With no address nodes the bound is -1, which gives an empty array. Every TIPO other
            ' than "TO" is stored as 2, which the trace prints as CC. An entry missing an attribute
            ' keeps its defaults (Tipo 0, not sent), and the following entries are still read.
            ReDim strCorreosTo(XmlParams.Count - 1)
            For item = 0 To XmlParams.Count - 1
                If XmlParams.Item(item).SelectSingleNode("@TIPO") Is Nothing OrElse XmlParams.Item(item).SelectSingleNode("@ADD") Is Nothing Then Continue For
                If Trim(XmlParams.Item(item).SelectSingleNode("@TIPO").Value) = "TO" Then
                    strCorreosTo(item).Tipo = 1
                Else
                    strCorreosTo(item).Tipo = 2
                End If
                strCorreosTo(item).Add = Trim(XmlParams.Item(item).SelectSingleNode("@ADD").Value)
            Next item
            XmlParams = Nothing

        Catch ex As Exception
            WriteLog("CogerParametrosConfiguracion,Configuracion/ParametrosMail/CORREOS/*, Err: " & ex.ToString)
        End Try

        XmlNodos = Nothing

        XMLCNF = Nothing

Salir:

    End Function

    ''' <summary>
    ''' Sets Usuario_SDAPI and, when a URL attribute is present, Servidor_SDAPI from the first
    ''' Configuracion/SDAPI node. The placeholder user is set before loading, so it stays if the
    ''' file or node is missing.
    ''' </summary>
    Function SDAPI_Configuracion() As String

        Dim XMLCNF As System.Xml.XmlDocument

        SDAPI_Configuracion = ""


        ' Cargas las variables de configuración
        Usuario_SDAPI = "YOUR_SDAPI_USER"
        XMLCNF = New System.Xml.XmlDocument()
        Try
            XMLCNF.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Function
        End Try

        ' Coger Parametros de acceso (Usuario)
        Try
            XmlParams = XMLCNF.SelectNodes("Configuracion/SDAPI")
            ' A node without USER throws, and the handler puts the placeholder user back; the URL
            ' line is then skipped.
            If XmlParams.Count > 0 Then Usuario_SDAPI = Trim(XmlParams.Item(0).SelectSingleNode("@USER").Value)
            If XmlParams.Count > 0 AndAlso XmlParams.Item(0).SelectSingleNode("@URL") IsNot Nothing Then Servidor_SDAPI = Trim(XmlParams.Item(0).SelectSingleNode("@URL").Value)
            XmlParams = Nothing
            XMLCNF = Nothing
        Catch ex As Exception
            Usuario_SDAPI = "YOUR_SDAPI_USER"
        End Try

Salir:

    End Function
    ''' <summary>
    ''' Copies URL, KEY and SECRET from the first Configuracion/STATS node into StatsAccess. A
    ''' missing attribute throws and is ignored, leaving the fields read before it set.
    ''' </summary>
    Public Sub STATS_Configuracion()

        Dim XMLCNF As System.Xml.XmlDocument


        ' Cargas las variables de configuración
        XMLCNF = New System.Xml.XmlDocument()
        Try
            XMLCNF.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        Try
            XmlParams = XMLCNF.SelectNodes("Configuracion/STATS")
            If XmlParams.Count > 0 Then
                StatsAccess.url = Trim(XmlParams.Item(0).SelectSingleNode("@URL").Value)
                StatsAccess.key = Trim(XmlParams.Item(0).SelectSingleNode("@KEY").Value)
                StatsAccess.secret = Trim(XmlParams.Item(0).SelectSingleNode("@SECRET").Value)
            End If

            XmlParams = Nothing

            XMLCNF = Nothing

        Catch ex As Exception

        End Try

Salir:

    End Sub

    ''' <summary>
    ''' Inserts a pending-send row into EnviosPendientes for competition iCom and code sSiglas,
    ''' marked unsent and stamped with the local request time. On failure it logs the error and
    ''' sends an error mail.
    ''' </summary>
    Public Sub Generar_Fichero_Para_Envio_Automatico(ByVal bdMysqlTmp As Connection, ByVal iCom As Integer, ByVal sSiglas As String, ByVal sParam As String)

        Dim rst As Recordset
        Dim sSql As String
        Dim sDateTimeNow As String


        Try

            ' Builds a local timestamp of the form yyyy-MM-ddTHH:mm:ss, for example
            ' "2024-03-15T09:05:07".
            sDateTimeNow = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & _
                           String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & _
                           String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & _
                           "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & _
                           String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & _
                           String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

            sSql = "SELECT * FROM EnviosPendientes WHERE Enviado = 0"

            rst = New Recordset
            ' The recordset is opened dynamic with optimistic locking so that AddNew and Update
            ' can insert through it; the WHERE clause only limits the rows fetched.
            rst.Open(sSql, bdMysqlTmp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            rst.AddNew()
            rst.Fields("idCompe").Value = iCom
            rst.Fields("Siglas").Value = sSiglas
            rst.Fields("Enviado").Value = 0
            rst.Fields("FechaPeticion").Value = sDateTimeNow
            rst.Fields("FechaEnviado").Value = ""
            rst.Update()
            rst.Close()
            rst = Nothing

        Catch ex As Exception
            WriteLog("Error: Generar_Fichero_Para_Envio_Automatic, err:" & ex.ToString)
            Enviarcorreo("", "Tenis Importer: Error Generando fichero  " & sSiglas, "Generar_Fichero_Para_Envio_Automatico," & ex.ToString, TIPO_MAIL_1)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a value from a record of the form name=value##name=value. Names are compared without
    ''' regard to case, double quotes are removed from both names and values, and the first match
    ''' wins. For "A=1##\"B\"=\"x y\"" and "b" the result is "x y". The result is "" when nothing
    ''' matches.
    ''' </summary>
    Function GetCampoResultado(ByVal sParametrosRecord As String, ByVal nbParam As String) As String

        Dim InVectorParametros() As String
        Dim k As Short
        Dim posicion As Short
        Dim Parametro As String
        Dim resul As String

        GetCampoResultado = ""
        InVectorParametros = Split(sParametrosRecord, "##")

        For k = 0 To UBound(InVectorParametros)
            posicion = InStr(InVectorParametros(k), "=")
            ' A piece without "=" gets an empty name, so it can only match an empty nbParam.
            If posicion Then
                Parametro = Trim(Mid(InVectorParametros(k), 1, posicion - 1))
                Parametro = Replace(Parametro, """", "")
                resul = Trim(Mid(InVectorParametros(k), posicion + 1))
            Else
                Parametro = ""
                resul = ""
            End If
            If UCase(Parametro) = UCase(nbParam) Then
                GetCampoResultado = Replace(resul, """", "")
                Exit For
            End If
        Next

    End Function


    ''' <summary>
    ''' Cancels any pending edit, closes the recordset when it is still open and lets it go.
    ''' Used on error paths: a failure to close is ignored.
    ''' </summary>
    Public Sub CerrarRecordset(ByRef rs As ADODB.Recordset)
        Try
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End If
        Catch
        End Try
        ' rs is ByRef, so the caller's variable is cleared as well, even when closing failed.
        rs = Nothing
    End Sub

End Module
