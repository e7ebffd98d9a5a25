' Collects helpers for a desktop program that reads the user and machine names, takes a database
' password from an XML key file on a drive derived from a path, escapes XML special characters,
' copies phrase files and creates directory chains. It also queries a MySQL database over ADODB
' for machines, drives and directories. Several MySQL lookups share the bdMySql connection and the
' bConexionMySql flag: they open the connection when the flag is false and close it only if they
' opened it. CheckIfMaquinaDefinida and GenerarXmlTodosLosPartidos instead expect it already open.
' LeerConfiguracionGeneral fills paramGenerales, whose URL the download and update routines need
' before they will fetch anything.
Imports ADODB
Imports System.Xml


Module Funciones_Mirarix

    'Declaraciones para el API
    Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer

    Public Function Leer_Nombre_Usuario() As String
        Dim iPos As Short
        Dim sPos As Short
        Dim sNombre As String
        Dim sNombreUsuario As String = My.User.Name

        sPos = InStrRev(sNombreUsuario, "\")
        ' InStrRev gives 0 when there is no backslash, and the If treats 0 as False.
        If sPos Then
            sNombre = Mid(sNombreUsuario, sPos + 1)
        Else
            sNombre = sNombreUsuario
        End If

        Leer_Nombre_Usuario = sNombre

    End Function

    ''' <summary>
    ''' Returns the computer name, or an empty string if reading it throws.
    ''' </summary>
    Public Function Leer_Nombre_Maquina() As String
        Try
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""

        End Try

    End Function

    ''' <summary>
    ''' Finds the drive or share root of szBase and loads \Drasara\Config\CFG_CLV.Xml from there. It
    ''' maps the database file name to a CLS type through GS/ITEMS/ITEM, then decodes the PAR1 value
    ''' of the GS/TIPOS/TIPO with that ID. It returns an empty string when the file is absent or no
    ''' type matches.
    ''' </summary>
    Public Function Sacar_Password(ByVal szBase As String) As String
        Dim pos, Pos1, iBusDisco As Integer
        Dim szClave As String
        Dim clv, iCLV As String
        Dim iPosIni As Integer
        Dim iLen As Integer
        Dim iValor As Integer
        Dim szOrgen As String
        Dim szDec As String
        Dim szHex As String
        Dim i As Integer
        Dim ic As Integer
        Dim iCar As String
        Dim iValAscii As Integer
        Dim clvConf As String
        Dim iCLS As String
        Dim nbBase As String
        Dim szDisco As String

        'si es acceso por UNC
        iPosIni = InStr(szBase, "\\")
        ' For a UNC path the root is \\server\share. The code skips the two backslashes, passes
        ' the server's closing backslash and cuts before the next one, so \\srv\datos\x\a.mdb
        ' gives \\srv\datos. A path missing either part falls back to c:\.
        If iPosIni <> 0 Then

            iPosIni = InStr(iPosIni + 2, szBase, "\")
            If iPosIni <> 0 Then
                iPosIni = InStr(iPosIni + 1, szBase, "\")
                If iPosIni <> 0 Then
                    szDisco = Mid(szBase, 1, iPosIni - 1)
                Else
                    szDisco = "c:\"
                End If
            Else
                szDisco = "c:\"
            End If
        Else
            ' For a local path the root keeps its trailing backslash, so c:\db\a.mdb gives c:\.
            iPosIni = InStr(szBase, "\")
            If iPosIni <> 0 Then
                szDisco = Mid(szBase, 1, iPosIni)
            Else
                szDisco = "c:\"
            End If
        End If
        clvConf = ""
        ' iCLS is held as text and stays "-1" until an item matches. Later comparisons convert it
        ' to a number.
        iCLS = -1
        iPosIni = InStrRev(szBase, "\")
        If iPosIni Then
            nbBase = Mid(szBase, iPosIni + 1)
        Else
            nbBase = szBase
        End If
        ' Strips .MDB in any case from the bare file name, so c:\db\Liga01.mdb gives Liga01.
        ' Without .MDB, nbBase becomes the whole szBase path instead.
        iPosIni = InStr(UCase(nbBase), ".MDB")
        If iPosIni Then
            nbBase = Mid(nbBase, 1, iPosIni - 1)
        Else
            nbBase = szBase
        End If

        Dim archConfig As String = szDisco + "\Drasara\Config\CFG_CLV.Xml"

        If My.Computer.FileSystem.FileExists(archConfig) Then

            Dim xmlCfg As New XmlDocument()
            ' With no resolver, loading does not fetch external DTDs or entities.
            xmlCfg.XmlResolver = Nothing
            xmlCfg.Load(archConfig)
            Dim nodosConfig As XmlNodeList = xmlCfg.SelectNodes("GS/ITEMS/ITEM")
            iLen = nodosConfig.Count
            For i = 0 To iLen - 1
                ' The comparison trims and ignores case, and the first matching item wins.
                If UCase(nbBase) = UCase(Trim(nodosConfig.Item(i).SelectSingleNode("@NB").Value)) Then
                    iCLS = CInt(Trim(nodosConfig.Item(i).SelectSingleNode("@CLS").Value))
                    Exit For
                End If
            Next
            nodosConfig = Nothing


            'Sino, busqueda del código del cliente del servidor exclusivo o compartido
            If iCLS = -1 Then
                ' Fallback pattern keeps the first two characters and replaces each remaining one
                ' with ?, so Liga01 becomes Li????. This pattern is then compared exactly against
                ' NB values written that way.
                szOrgen = Mid(nbBase, 1, 2)
                For i = 3 To Len(nbBase)
                    szOrgen = szOrgen & "?"
                Next
                nbBase = szOrgen
                nodosConfig = xmlCfg.SelectNodes("GS/ITEMS/ITEM")
                iLen = nodosConfig.Count
                For i = 0 To iLen - 1
                    If UCase(nbBase) = UCase(Trim(nodosConfig.Item(i).SelectSingleNode("@NB").Value)) Then
                        iCLS = CInt(Trim(nodosConfig.Item(i).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If
                Next
                nodosConfig = Nothing
            End If

            ' Every TIPO is scanned with no Exit For, so if several share the ID, the last one's
            ' decoded value is returned.
            nodosConfig = xmlCfg.SelectNodes("GS/TIPOS/TIPO")
            iLen = nodosConfig.Count
            'Busqueda del valor hexadecimal del tipo de base
            For i = 0 To iLen - 1
                If iCLS = CInt(Trim(nodosConfig.Item(i).SelectSingleNode("@ID").Value)) Then
                    szHex = Trim(nodosConfig.Item(i).SelectSingleNode("@PAR1").Value)
                    ' PAR1 loses two characters at each end. Each six-character group then gives
                    ' its 1st, 3rd and 5th characters as a decimal character code for Chr: a group
                    ' 1a2b3c yields 123.
                    szHex = Mid(szHex, 1, Len(szHex) - 2)
                    szHex = Mid(szHex, 3)
                    szOrgen = ""
                    For ic = 1 To Len(szHex) Step 6
                        szDec = Mid(szHex, ic, 1) + Mid(szHex, ic + 2, 1) + Mid(szHex, ic + 4, 1)
                        szOrgen = szOrgen + Chr(CInt(szDec))
                    Next
                    clvConf = szOrgen
                End If
            Next
            xmlCfg = Nothing
            nodosConfig = Nothing
        Else
            clvConf = ""
        End If

        Return clvConf
    End Function


    ''' <summary>
    ''' Does no encoding conversion despite the name. It only returns the input with XML special
    ''' characters escaped by FormatearCaracteresRaros.
    ''' </summary>
    Public Function ANSI_To_UTF8(ByVal sAnsi As String) As String
        Dim szSalida As String
        Dim IvarSal As Integer

        szSalida = sAnsi
        szSalida = FormatearCaracteresRaros(szSalida)
        ANSI_To_UTF8 = szSalida
    End Function

    ''' <summary>
    ''' Escapes &amp;, &lt;, &gt;, ' and " in five passes, each over the previous pass's output.
    ''' &amp; must go first, or the &amp; in &amp;lt; and the other entities would be escaped again
    ''' into &amp;amp;lt;. Example: a&lt;b &amp; "c" becomes a&amp;lt;b &amp;amp;
    ''' &amp;quot;c&amp;quot;.
    ''' </summary>
    Public Function FormatearCaracteresRaros(ByVal sTexto As String) As String
        Dim iVariableSalida As Short
        Dim iVariableEntrada As Short
        Dim sCadenaDestino As String
        Dim sCadenaOrigen As String

        sCadenaDestino = ""
        sCadenaOrigen = sTexto
        'Sustituir las ampersand por sus equivalentes
        iVariableEntrada = 1
        iVariableSalida = InStr(sTexto, "&")
        ' Each match appends the text between the last match and this one plus the entity, then
        ' resumes one character past it. After the loop the tail from iVariableEntrada is
        ' appended, so text without the character passes through unchanged.
        Do While iVariableSalida
            sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada, iVariableSalida - iVariableEntrada) + "&amp;"
            iVariableEntrada = iVariableSalida + 1
            iVariableSalida = InStr(iVariableSalida + 1, sCadenaOrigen, "&")
        Loop
        sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada)

        sCadenaOrigen = sCadenaDestino
        sCadenaDestino = ""

        'Caracteres menor que
        iVariableEntrada = 1
        iVariableSalida = InStr(sCadenaOrigen, "<")
        Do While iVariableSalida
            sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada, iVariableSalida - iVariableEntrada) + "&lt;"
            iVariableEntrada = iVariableSalida + 1
            iVariableSalida = InStr(iVariableSalida + 1, sCadenaOrigen, "<")
        Loop
        sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada)

        sCadenaOrigen = sCadenaDestino
        sCadenaDestino = ""

        'Caracteres mayor que
        iVariableEntrada = 1
        iVariableSalida = InStr(sCadenaOrigen, ">")
        Do While iVariableSalida
            sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada, iVariableSalida - iVariableEntrada) + "&gt;"
            iVariableEntrada = iVariableSalida + 1
            iVariableSalida = InStr(iVariableSalida + 1, sCadenaOrigen, ">")
        Loop
        sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada)

        sCadenaOrigen = sCadenaDestino
        sCadenaDestino = ""

        'Apostrofe simple
        iVariableEntrada = 1
        iVariableSalida = InStr(sCadenaOrigen, "'")
        Do While iVariableSalida
            sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada, iVariableSalida - iVariableEntrada) + "&apos;"
            iVariableEntrada = iVariableSalida + 1
            iVariableSalida = InStr(iVariableSalida + 1, sCadenaOrigen, "'")
        Loop
        sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada)

        sCadenaOrigen = sCadenaDestino
        sCadenaDestino = ""

        'Apostrofe doble
        iVariableEntrada = 1
        iVariableSalida = InStr(sCadenaOrigen, Chr(34))
        Do While iVariableSalida
            sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada, iVariableSalida - iVariableEntrada) + "&quot;"
            iVariableEntrada = iVariableSalida + 1
            iVariableSalida = InStr(iVariableSalida + 1, sCadenaOrigen, Chr(34))
        Loop
        sCadenaDestino = sCadenaDestino + Mid(sCadenaOrigen, iVariableEntrada)

        FormatearCaracteresRaros = sCadenaDestino

    End Function

    ''' <summary>
    ''' Uses the same PAR1 decoding as Sacar_Password, but takes the type ID directly and looks for
    ''' the key file under szDiscoBase, or c: when that is blank. A missing or unreadable file is
    ''' reported in a message box and gives an empty string.
    ''' </summary>
    Public Function Sacar_Password_Por_Tipo(ByVal szDiscoBase As String, ByVal iTipo As Integer) As String
        Dim archConfig As String = "\Drasara\Config\CFG_CLV.Xml"
        Dim i, j As Integer
        Dim iLen As Integer
        Dim szClave As String
        Dim szOrgen As String
        Dim szDiscSer As String
        Dim szDec As String
        Dim szHex As String
        Dim clvConf As String

        clvConf = ""

        If Trim(szDiscoBase) = "" Then
            szDiscSer = "c:"
        Else
            szDiscSer = szDiscoBase
        End If
        ' szDiscoBase should lack a trailing backslash because the appended path starts with one:
        ' D: gives D:\Drasara\Config\CFG_CLV.Xml.
        szDiscSer = szDiscSer + archConfig


        If Not My.Computer.FileSystem.FileExists(szDiscSer) Then
            MsgBox("Error, fichero de claves no existe o no es el adecuado, " & szDiscSer, MsgBoxStyle.Critical, "Atención")
            clvConf = ""
        Else
            ' Any failure while loading or decoding, such as a non-numeric ID or code, lands in
            ' the Catch and yields an empty string.
            Try
                Dim xmlCfg As New XmlDocument()
                xmlCfg.XmlResolver = Nothing
                xmlCfg.Load(szDiscSer)

                Dim nodosTipos As XmlNodeList = xmlCfg.SelectNodes("GS/TIPOS/TIPO")
                iLen = nodosTipos.Count
                For i = 0 To iLen - 1
                    If iTipo = CInt(Trim(nodosTipos.Item(i).SelectSingleNode("@ID").Value)) Then
                        szHex = Trim(nodosTipos.Item(i).SelectSingleNode("@PAR1").Value)
                        szHex = Mid(szHex, 1, Len(szHex) - 2)
                        szHex = Mid(szHex, 3)
                        szOrgen = ""
                        For j = 1 To Len(szHex) Step 6
                            szDec = Mid(szHex, j, 1) + Mid(szHex, j + 2, 1) + Mid(szHex, j + 4, 1)
                            szOrgen = szOrgen + Chr(CInt(szDec))
                        Next
                        clvConf = szOrgen
                    End If
                Next
                nodosTipos = Nothing
                xmlCfg = Nothing
            Catch ex As Exception
                MsgBox("Error, fichero de claves no existe o no es el adecuado, " & szDiscSer, MsgBoxStyle.Critical, "Atención")
                clvConf = ""
            End Try
        End If
        'Fin de la Función que lee el fichero de password.
        Sacar_Password_Por_Tipo = clvConf
    End Function

    ''' <summary>
    ''' Refreshes the local phrase file GS_TEXTOS_TENIS_&lt;id&gt;.Xml under DiscoBase from the copy
    ''' under DiscoServer. It copies when the local file is missing or the server copy's last-write
    ''' date is later. A failed copy is shown in a message box, titled by Mensajes(14).
    ''' </summary>
    Public Sub CopiarFicherosFrases(ByVal iIdIdioma As Short)
        Dim sFichero As String
        Dim sFicheroOrigen As String
        Dim sUltimoFicheroOrigen As String
        Dim sUltimoFicheroDestino As String


        sFicheroOrigen = DiscoServer & "\Drasara\Config\GS_TEXTOS_TENIS_" & Trim(iIdIdioma) & ".Xml"
        ' Last-write dates become yyyyMMdd strings, so plain string comparison orders them. Only
        ' the day counts, so a server change later on the same day is not copied.
        sUltimoFicheroOrigen = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFicheroOrigen).LastWriteTime.Year) &
                               String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicheroOrigen).LastWriteTime.Month) &
                               String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFicheroOrigen).LastWriteTime.Day)
        sFichero = DiscoBase & "\Drasara\Config\GS_TEXTOS_TENIS_" & Trim(iIdIdioma) & ".Xml"
        sUltimoFicheroDestino = String.Format("{0:0000}", My.Computer.FileSystem.GetFileInfo(sFichero).LastWriteTime.Year) &
                                String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFichero).LastWriteTime.Month) &
                                String.Format("{0:00}", My.Computer.FileSystem.GetFileInfo(sFichero).LastWriteTime.Day)


        If My.Computer.FileSystem.FileExists(sFichero) Then
            ' The case-insensitive path test skips the copy when DiscoServer and DiscoBase point
            ' to the same file.
            If (UCase(sFichero) <> UCase(sFicheroOrigen)) And (sUltimoFicheroOrigen > sUltimoFicheroDestino) Then
                Try
                    My.Computer.FileSystem.CopyFile(sFicheroOrigen, sFichero, True)
                Catch ex As Exception
                    MsgBox("No se ha podido actualizar el fichero de frases: " & sFichero & " desde " & sFicheroOrigen & ". Err: " & ex.ToString, MsgBoxStyle.Critical, Mensajes(14))
                End Try
            End If
        Else
            Try
                My.Computer.FileSystem.CopyFile(sFicheroOrigen, sFichero, True)
            Catch ex As Exception
                MsgBox("No se ha podido actualizar el fichero de frases: " & sFichero & " desde " & sFicheroOrigen & ". Err: " & ex.ToString, MsgBoxStyle.Critical, Mensajes(14))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates szDir under sDiscoBase one level at a time, so base D: and Drasara\Tmp create
    ''' D:\Drasara and then D:\Drasara\Tmp. Empty segments from doubled or trailing backslashes are
    ''' skipped. A failed creation is ignored and the next level is still tried.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)

        Dim iPos, iElem As Short
        Dim sDirMiss() As String = Split(szDir, "\")
        Dim sNewDir As String
        ' Makes sure the base ends in a backslash before segments are appended.
        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            sNewDir = sDiscoBase & "\"
        Else
            sNewDir = sDiscoBase
        End If
        For iElem = 0 To sDirMiss.Length - 1
            'Obtener el trozo que compone la ruta de destino
            If Trim(sDirMiss(iElem)) <> "" Then
                sNewDir = sNewDir & sDirMiss(iElem)
                'Comprobar si existe o no.
                If Not My.Computer.FileSystem.DirectoryExists(sNewDir) Then
                    'Si no existe se crea

                    Try
                        My.Computer.FileSystem.CreateDirectory(sNewDir)
                    Catch ex As Exception
                    End Try
                    sNewDir = sNewDir & "\"
                Else
                    sNewDir = sNewDir & "\"
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Runs szQuery on bdMySql with sValor bound to its single ? placeholder as an input varchar,
    ''' and returns the resulting recordset. The size is at least 1 so an empty value still forms a
    ''' valid parameter, and &amp; "" turns Nothing into an empty string.
    ''' </summary>
    Private Function AbrirConsultaMySql(ByVal szQuery As String, ByVal sValor As String) As Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = bdMySql
        cmd.CommandText = szQuery
        cmd.Parameters.Append(cmd.CreateParameter("p1", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValor)), sValor & ""))
        Return cmd.Execute()
    End Function

    ''' <summary>
    ''' Returns nbMaquina unchanged if Maquinas has a row with exactly that name, else
    ''' SinIdentificar. The open bdMySql connection is used as it is.
    ''' </summary>
    Public Function CheckIfMaquinaDefinida(ByVal nbMaquina As String) As String
        'Comprobar si existe la maquina

        Dim myRst As Recordset
        Dim szMaquina As String

        CheckIfMaquinaDefinida = nbMaquina
        szMaquina = "SELECT * FROM Maquinas"
        szMaquina = szMaquina & " WHERE nbMaquina = ?"

        myRst = AbrirConsultaMySql(szMaquina, nbMaquina)
        If myRst.EOF Then
            CheckIfMaquinaDefinida = "SinIdentificar"
        End If
        myRst.Close()
        myRst = Nothing

    End Function

    ''' <summary>
    ''' Finds idMaquina by name without regard to case, by upper-casing both the column and the
    ''' argument. It returns "0" when no row matches or the connection cannot be opened.
    ''' </summary>
    Public Function GetIdMaquina(ByVal nbMaquina As String) As String
        Dim myRst As Recordset
        Dim szMaquina As String
        Dim bCerrar As Boolean

        GetIdMaquina = "0"
        bCerrar = False
        ' bCerrar records whether this call opened the connection, so it closes only what it
        ' opened and leaves a caller's open connection alone.
        If Not bConexionMySql Then
            AbrirBaseMySql()
            bCerrar = True
        End If

        If bConexionMySql Then


            szMaquina = "SELECT * FROM Maquinas"
            szMaquina = szMaquina & " WHERE UCASE(nbMaquina) = ?"

            myRst = AbrirConsultaMySql(szMaquina, UCase(nbMaquina))
            If Not myRst.EOF Then
                GetIdMaquina = Trim(myRst.Fields("idMaquina").Value)
            Else
                GetIdMaquina = "0"
            End If

            myRst.Close()
            myRst = Nothing
        End If
        If bCerrar Then CerrarBaseMySql()

    End Function

    ''' <summary>
    ''' Reads the column named by sDisco from the Maquinas row chosen by id when iIdMaquina &gt; 0,
    ''' else by upper-cased trimmed name. sDisco goes into the SQL text as it is, so it must be a
    ''' column name. A missing row or a NULL gives an empty string.
    ''' </summary>
    Public Function GetDiscoFromMaquinaMySql(ByVal iIdMaquina As Integer, ByVal sMaquina As String, ByVal sDisco As String) As String
        Dim myRst As Recordset
        Dim szMaquina As String
        Dim bCerrarConexion As Boolean = False


        If Not bConexionMySql Then
            AbrirBaseMySql()
            bCerrarConexion = True
        End If

        GetDiscoFromMaquinaMySql = ""
        If bConexionMySql Then
            If iIdMaquina <= 0 Then
                szMaquina = "SELECT " & sDisco & " FROM Maquinas WHERE UCASE(nbMaquina) = ?"
                myRst = AbrirConsultaMySql(szMaquina, Trim(UCase(sMaquina)))
            Else
                ' The id path builds the number into the SQL text and opens a plain Recordset
                ' instead of binding a parameter.
                szMaquina = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(iIdMaquina)
                myRst = New ADODB.Recordset
                myRst.Open(szMaquina, bdMySql)
            End If

            If Not myRst.EOF Then
                If IsDBNull(myRst.Fields(0).Value) Then
                    GetDiscoFromMaquinaMySql = ""
                Else
                    GetDiscoFromMaquinaMySql = Trim(myRst.Fields(0).Value)
                End If
            Else
                GetDiscoFromMaquinaMySql = ""
            End If
            myRst.Close()
            myRst = Nothing
        End If
        If bCerrarConexion Then
            CerrarBaseMySql()
        End If

    End Function

    ''' <summary>
    ''' Always returns c:, without touching the database.
    ''' </summary>
    Public Function Sacar_Unidad_Servidor_MySql() As String

        Sacar_Unidad_Servidor_MySql = "c:"

    End Function

    ''' <summary>
    ''' Fills the combo with ELista entries for Maquinas rows ordered by name, after a first No
    ''' selección entry carrying -99999 and c:. A non-empty sCond is appended as the WHERE clause
    ''' text.
    ''' </summary>
    Public Sub CargarMaquinasMySql(ByVal CbC As ComboBox, ByVal sCond As String)
        Dim myRst As Recordset
        Dim szQuery As String
        Dim bCerrarConexion As Boolean = False
        If Not bConexionMySql Then
            AbrirBaseMySql()
            bCerrarConexion = True
        End If

        If bConexionMySql Then
            szQuery = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
            If sCond <> "" Then szQuery = szQuery & " WHERE " & sCond
            szQuery = szQuery & " ORDER BY nbMaquina"

            myRst = New Recordset
            myRst.Open(szQuery, bdMySql)

            ' Clearing first keeps repeated calls from piling up entries and keeps the placeholder
            ' at index 0.
            CbC.Items.Clear()
            CbC.Items.Add(New ELista("No selección", -99999, "c:"))

            While Not myRst.EOF
                CbC.Items.Add(New ELista(Trim(myRst.Fields("nbMaquina").Value), myRst.Fields("idMaquina").Value, Trim(myRst.Fields("DiscoDat").Value)))
                myRst.MoveNext()
            End While
            myRst.Close()
            myRst = Nothing
        End If
        If bCerrarConexion Then
            CerrarBaseMySql()
        End If
    End Sub

    ''' <summary>
    ''' Returns pathDirectorio of the Directorios row whose nbDirectorio equals the trimmed
    ''' argument, or an empty string when the row is absent or the value is NULL.
    ''' </summary>
    Public Function GetDirectorioFuncionMySql(ByVal sDirectorio As String) As String
        Dim myRst As Recordset
        Dim szQuery As String
        Dim bCerrarConexion As Boolean = False

        GetDirectorioFuncionMySql = ""
        If Not bConexionMySql Then
            AbrirBaseMySql()
            bCerrarConexion = True
        End If
        If bConexionMySql Then
            szQuery = "SELECT pathDirectorio FROM Directorios WHERE nbDirectorio = ?"

            myRst = AbrirConsultaMySql(szQuery, Trim(sDirectorio))
            If Not myRst.EOF Then
                If IsDBNull(myRst.Fields(0).Value) Then
                    GetDirectorioFuncionMySql = ""
                Else
                    GetDirectorioFuncionMySql = Trim(myRst.Fields("pathDirectorio").Value)
                End If
            Else
                GetDirectorioFuncionMySql = ""
            End If
            myRst.Close()
            myRst = Nothing
        End If
        If bCerrarConexion Then
            CerrarBaseMySql()
        End If
    End Function


    ''' <summary>
    ''' Walks every calendar match of the shared CodigoCompeticion that has a section-10000,
    ''' revision-0 news item, in idAccion order. For each one it sets the shared phase, group, team
    ''' and stadium state and rebuilds the shared file names. When GetArchivoFromBase returns a
    ''' positive value, it regenerates the match XML. It returns the list of generated names, or No
    ''' hay partidos a generar.
    ''' </summary>
    Public Function GenerarXmlTodosLosPartidos(ByVal idDeporte As Integer, ByVal idCompe As Integer) As String
        Dim myRst As Recordset
        Dim idAc As Integer
        Dim idJor As Integer
        Dim sqlMySql As String

        Dim nbPelOrig As String

        GenerarXmlTodosLosPartidos = "No hay partidos a generar"
        nbPelOrig = ""

        sqlMySql = "SELECT NT.idNoticia, CAL.* FROM Noticias NT, Calendario CAL WHERE NT.idSeccion = " & Trim(10000)
        sqlMySql = sqlMySql & " AND NT.idCompe = " & Trim(CodigoCompeticion)
        sqlMySql = sqlMySql & " AND idRevision = 0"
        sqlMySql = sqlMySql & " AND NT.idCompe = CAL.idCompe"
        sqlMySql = sqlMySql & " AND idAccion = CAL.idCal"
        sqlMySql = sqlMySql & " ORDER BY idAccion"
        myRst = New ADODB.Recordset
        myRst.Open(sqlMySql, bdMySql)
        nbPelOrig = ""
        While Not myRst.EOF

            CodigoFase = myRst.Fields("CodFase").Value
            idJor = myRst.Fields("Jornada").Value
            Grupo = Trim(myRst.Fields("Grupo").Value)

            idAc = myRst.Fields("idCal").Value

            ' A positive idEquipoLoc selects the pairs layout: both names are joined with # and
            ' both country codes are concatenated per side. Otherwise the single idLoc/idVis
            ' fields are used.
            If (myRst.Fields("idEquipoLoc").Value > 0) Then
                strEquipos(0).lCodEq = myRst.Fields("idEquipoLoc").Value
                strEquipos(1).lCodEq = myRst.Fields("idEquipoVis").Value
                strEquipos(0).Nombre = Trim(myRst.Fields("nbLoc").Value) + "#" + Trim(myRst.Fields("nbLoc2").Value)
                strEquipos(1).Nombre = Trim(myRst.Fields("nbVis").Value) + "#" + Trim(myRst.Fields("nbVis2").Value)
                strEquipos(0).Pais = Trim(myRst.Fields("PaisLoc").Value) + Trim(myRst.Fields("PaisLoc2").Value)
                strEquipos(1).Pais = Trim(myRst.Fields("PaisVis").Value) + Trim(myRst.Fields("PaisVis2").Value)
                strEquipos(0).PaisCOI = GetCodigoCOIPais(myRst.Fields("PaisLoc").Value) + GetCodigoCOIPais(myRst.Fields("PaisLoc2").Value)
                strEquipos(1).PaisCOI = GetCodigoCOIPais(myRst.Fields("PaisVis").Value) + GetCodigoCOIPais(myRst.Fields("PaisVis2").Value)
            Else
                strEquipos(0).lCodEq = myRst.Fields("idLoc").Value
                strEquipos(1).lCodEq = myRst.Fields("idVis").Value
                strEquipos(0).Nombre = Trim(myRst.Fields("nbLoc").Value)
                strEquipos(1).Nombre = Trim(myRst.Fields("nbVis").Value)
                strEquipos(0).Pais = Trim(myRst.Fields("PaisLoc").Value)
                strEquipos(1).Pais = Trim(myRst.Fields("PaisVis").Value)
                strEquipos(0).PaisCOI = GetCodigoCOIPais(myRst.Fields("PaisLoc").Value)
                strEquipos(1).PaisCOI = GetCodigoCOIPais(myRst.Fields("PaisVis").Value)
            End If
            NidEstadio = myRst.Fields("idEstadio").Value

            ' Each part is padded to a fixed width: idCompe 12, phase 1, round 3 and match 45 give
            ' Xml_00012_01_03_00045.Xml and POB_00012_01_03_00045.
            NombrePartido = "Xml_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", CodigoFase) & "_" & String.Format("{0:00}", idJor) & "_" & String.Format("{0:00000}", idAc) & ".Xml"
            NombreBDADO = "POB_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", CodigoFase) & "_" & String.Format("{0:00}", idJor) & "_" & String.Format("{0:00000}", idAc)
            NombreArchivoXml = "POB_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", CodigoFase) & "_" & String.Format("{0:00}", idJor) & "_" & String.Format("{0:00000}", idAc) & ".Xml"
            NombreArchivoXmlElvitra = "PO2_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", CodigoFase) & "_" & String.Format("{0:00}", idJor) & "_" & String.Format("{0:00000}", idAc) & ".Xml"
            NombreNarracionXml = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CodigoFase) & "_" & String.Format("{0:00}", idJor) & "_" & String.Format("{0:00000}", idAc) & ".Xml"
            DirectorioDePartidos = DiscoBase + "\drasara\partidos\" & String.Format("{0:00000}", idCompe) & "\"
            ArchivoXml = DirectorioDePartidos + NombreArchivoXml
            ArchivoXmlElvitra = DirectorioDePartidos + NombreArchivoXmlElvitra
            ArchivoXmlComentarios = DirectorioDePartidos + NombreNarracionXml
            NombreBasePartido = DirectorioDePartidos & NombrePartido

            ' Creates both competition directories, named from CodigoCompeticion, before the
            ' per-match steps run.
            CrearDirectoriosNecesarios(DiscoBase, "drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion))
            CrearDirectoriosNecesarios(DiscoBase, "drasara\PartidosXml\" & String.Format("{0:00000}", CodigoCompeticion))
            ' The tables are cleared and re-added before RecuperarCopiaPartido, so each match
            ' starts from an empty DsBaseDatos rather than the previous match's tables.
            If GetArchivoFromBase(NombreBasePartido, CodigoCompeticion, idAc, 2, False) > 0 Then
                DsBaseDatos.Tables.Clear()
                AnadirTablas()
                RecuperarCopiaPartido()
                bTransmisionOnLine = True
                GenerarPeliculaXml()
                nbPelOrig = nbPelOrig & vbCrLf & NombrePartido
            End If
            myRst.MoveNext()
        End While
        myRst.Close()
        myRst = Nothing
        If nbPelOrig <> "" Then GenerarXmlTodosLosPartidos = "Partidos generados" & vbCrLf + nbPelOrig

    End Function
    ''' <summary>
    ''' Fills paramGenerales from the first url, dir-config and dir-programas under
    ''' Configuracion/URLConfiguraciones. Missing values fall back to an empty URL, garbeto/config
    ''' and garbeto/pgm. If cnfFile cannot be loaded, it shows a message and returns before any
    ''' field is set.
    ''' </summary>
    Public Sub LeerConfiguracionGeneral(ByVal cnfFile As String)
        Dim xmlCfg As New XmlDocument
        Dim ndCfg As XmlNodeList

        Try
            xmlCfg.XmlResolver = Nothing
            xmlCfg.Load(cnfFile)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr + cnfFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try


        paramGenerales.urlDescargaConfig = ""
        paramGenerales.dirConfig = "garbeto/config"
        paramGenerales.dirPgm = "garbeto/pgm"
        ndCfg = xmlCfg.SelectNodes("Configuracion/URLConfiguraciones/url")
        If ndCfg.Count > 0 Then
            paramGenerales.urlDescargaConfig = ndCfg.Item(0).InnerText
        End If
        ndCfg = Nothing

        ndCfg = xmlCfg.SelectNodes("Configuracion/URLConfiguraciones/dir-config")
        If ndCfg.Count > 0 Then
            paramGenerales.dirConfig = ndCfg.Item(0).InnerText
        End If
        ndCfg = Nothing

        ndCfg = xmlCfg.SelectNodes("Configuracion/URLConfiguraciones/dir-programas")
        If ndCfg.Count > 0 Then
            paramGenerales.dirPgm = ndCfg.Item(0).InnerText
        End If
        ndCfg = Nothing

        xmlCfg = Nothing
    End Sub


    ''' <summary>
    ''' Downloads nbArchivo, copies it over the file of that name in DiscoBase\Drasara\Config, then
    ''' deletes the temporary copy. Copy and delete errors are swallowed, so a failed update leaves
    ''' the old file in place.
    ''' </summary>
    Public Sub ActualizarArchivoConfiguracionFromWebServer(ByVal nbArchivo As String)
        Dim cfgFile As String
        cfgFile = DescargarConfiguracionPrograma(nbArchivo)
        If cfgFile <> "" Then
            Try
                My.Computer.FileSystem.CopyFile(cfgFile, DiscoBase & "\Drasara\Config\" & nbArchivo, True)
            Catch ex As Exception

            End Try
            Try
                My.Computer.FileSystem.DeleteFile(cfgFile)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Downloads nbFicConfiguracion from urlDescargaConfig/garbeto/config into
    ''' DiscoBase\Drasara\Tmp. It overwrites any earlier copy, shows no UI and waits up to 30000 ms.
    ''' It returns the local path only if the file parses as XML; otherwise, or when no URL is set,
    ''' it returns an empty string.
    ''' </summary>
    Public Function DescargarConfiguracionPrograma(ByVal nbFicConfiguracion As String) As String
        Dim downloadPath As String
        Dim ficDownload As String

        DescargarConfiguracionPrograma = ""

        Try
            'Crear el directorio temporal si no existe
            CrearDirectoriosNecesarios(DiscoBase, "Drasara\Tmp")
            downloadPath = DiscoBase & "\Drasara\Tmp\" & nbFicConfiguracion
            If paramGenerales.urlDescargaConfig <> "" Then
                Try
                    ficDownload = paramGenerales.urlDescargaConfig + "/garbeto/config/" + nbFicConfiguracion
                    My.Computer.Network.DownloadFile(ficDownload, _
                                                       downloadPath, _
                                                       "", _
                                                       "", _
                                                       False, 30000, True)
                    ' A download that is not well-formed XML stays in the temp folder, but its
                    ' path is not returned.
                    If CheckIfXmlWellFormed(downloadPath) Then
                        DescargarConfiguracionPrograma = downloadPath
                    Else
                        DescargarConfiguracionPrograma = ""
                    End If

                Catch ex As Exception
                    WriteLog("DescargarConfiguracionPrograma, " & ex.ToString)
                    DescargarConfiguracionPrograma = ""
                End Try
            End If

        Catch ex As Exception
            DescargarConfiguracionPrograma = ""
        End Try

    End Function
    ''' <summary>
    ''' Returns True if the file loads as an XML document, and False on any load error, including a
    ''' missing file.
    ''' </summary>
    Public Function CheckIfXmlWellFormed(ByVal sFicDestino As String) As Boolean
        Dim objXmlUtil As New XmlDocument

        Try
            objXmlUtil.XmlResolver = Nothing
            objXmlUtil.Load(sFicDestino)
            objXmlUtil = Nothing
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function


End Module
