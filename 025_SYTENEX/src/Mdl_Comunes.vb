' Shared helpers for a program that reads its settings from XML files under the config folder and
' queries MySQL through ADO. The query helpers run on the global connection bdMySQL, which has to
' be open before any of them is called. The XML readers put their results into shared globals such
' as strOMO, ElvitraURL*, GSM_URL_* and the OMO user and password. Smaller utilities cover the
' user and machine name, path and XML-escaping string work, creating directories and appending to
' the general log file.
Imports System.Xml
Imports ADODB

Module Mdl_Comunes

    ''' <summary>
    ''' Yields 99 only when the marker file desarrollo.txt exists, otherwise -1; it returns no other
    ''' level.
    ''' </summary>
    Function Get_Nivel_Usuario() As Integer
        Dim iNivelUsuario As Integer = -1
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            iNivelUsuario = 99
        End If
        Return iNivelUsuario
    End Function
    ''' <summary>
    ''' Returns the fixed drive "c:".
    ''' </summary>
    Public Function Sacar_Unidad_Servidor(ByVal bdMySqlTmp As Connection) As String
        Dim szRes As String = "c:"

        Return szRes
    End Function
    Public Function Leer_Nombre_Usuario() As String
        Dim iPos As Short
        Dim szUsuario As String = My.User.Name

        ' Removes a domain prefix: for "DOM\ana" InStrRev gives 4, and Mid from 5 gives "ana".
        ' With no backslash InStrRev returns 0, which tests as False, so the name is kept whole.
        iPos = InStrRev(szUsuario, "\")
        If iPos Then
            szUsuario = Mid(szUsuario, iPos + 1)
        Else
            szUsuario = szUsuario
        End If

        Return szUsuario
    End Function
    Public Function Leer_Nombre_Maquina() As String
        Try
            ' If reading the name throws, the result is an empty string.
            Return My.Computer.Name
        Catch tEx As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Looks up the password for a database path in CFG_CLV.Xml on that path's drive. It finds the
    ''' ITEM whose NB matches the file name, takes that ITEM's CLS number, then decodes the PAR1 of
    ''' the TIPO with that ID. The result is "" when the file is missing, when nothing matches or
    ''' when any step throws.
    ''' </summary>
    Public Function Sacar_Password(ByVal szBase As String) As String
        Dim iPos As Integer = InStr(szBase, "\")
        Dim iNum As Integer
        Dim iNulos As Integer, iTieneNulos As String
        Dim sWiski As String
        Dim sDisco As String
        Dim sSQL As String
        Dim sPass As String
        Dim sCadena As String

        ' The drive is the text before the first backslash, so "d:\datos\x.mdb" gives "d:". With
        ' no backslash, or a leading one, the drive falls back to "c:\".
        If iPos Then
            sDisco = Mid(szBase, 1, iPos - 1)
        Else
            sDisco = "c:\"
        End If
        If sDisco = "" Then
            sDisco = "c:\"
        End If
        sPass = ""
        ' -1 means no CLS has been found yet. The variable is a String, so each comparison with a
        ' number below converts it first.
        iTieneNulos = -1

        ' Keeps only the file name after the last backslash, so "d:\datos\x.mdb" gives "x.mdb".
        iPos = InStrRev(szBase, "\")
        If iPos Then
            sCadena = Mid(szBase, iPos + 1)
        Else
            sCadena = szBase
        End If

        ' Cuts at ".MDB" without regard to case, so "x.mdb" becomes "x".
        iPos = InStr(UCase(sCadena), ".MDB")
        If iPos Then
            sCadena = Mid(sCadena, 1, iPos - 1)
        End If

        sWiski = sDisco & "\Drasara\Config\CFG_CLV.Xml"

        If My.Computer.FileSystem.FileExists(sWiski) Then
            Try
                Dim xmlDoc As New XmlDocument
                Dim xmlNodeList2 As XmlNodeList

                xmlDoc.Load(sWiski)

                xmlNodeList2 = xmlDoc.SelectNodes("GS/ITEMS/ITEM")

                iNum = xmlNodeList2.Count
                For iPos = 0 To iNum - 1
                    ' NB is compared without regard to case and with its blanks trimmed. The first
                    ' match wins. A missing NB or CLS attribute throws and ends in the Catch with
                    ' "".
                    If UCase(sCadena) = UCase(Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@NB").Value)) Then
                        iTieneNulos = CInt(Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If
                Next
                xmlNodeList2 = Nothing

                ' Second try with a pattern that keeps the first two characters and turns each
                ' later one into "?", so "LIGA24" becomes "LI????". The pattern is compared
                ' literally, so an NB value only matches if it holds those question marks itself.
                If iTieneNulos = -1 Then
                    sWiski = Mid(sCadena, 1, 2)
                    For iPos = 3 To Len(sCadena)
                        sWiski += "?"
                    Next
                    sCadena = sWiski
                    xmlNodeList2 = xmlDoc.SelectNodes("GS/ITEMS/ITEM")
                    iNum = xmlNodeList2.Count
                    For iPos = 0 To iNum - 1
                        If UCase(sCadena) = UCase(Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@NB").Value)) Then
                            iTieneNulos = CInt(Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@CLS").Value))
                            Exit For
                        End If
                    Next
                    xmlNodeList2 = Nothing
                End If

                xmlNodeList2 = xmlDoc.SelectNodes("GS/TIPOS/TIPO")
                iNum = xmlNodeList2.Count
                ' There is no Exit For, so if several TIPO nodes share the ID the last one sets
                ' sPass. While CLS is still -1, only a TIPO whose ID is -1 can match.
                For iPos = 0 To iNum - 1
                    If iTieneNulos = CInt(Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@ID").Value)) Then
                        sSQL = Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@PAR1").Value)
                        ' Drops two characters from each end of PAR1, then reads the rest in
                        ' groups of six. Characters 1, 3 and 5 of each group make a three-digit
                        ' code for Chr, so "0a6b5c" gives "065" and then Chr(65) = "A". A group
                        ' that isn't numeric throws and ends with "".
                        sSQL = Mid(sSQL, 1, Len(sSQL) - 2)
                        sSQL = Mid(sSQL, 3)
                        sCadena = ""
                        For iNulos = 1 To Len(sSQL) Step 6
                            sWiski = Mid(sSQL, iNulos, 1) & Mid(sSQL, iNulos + 2, 1) & Mid(sSQL, iNulos + 4, 1)
                            sCadena += Chr(sWiski)
                        Next
                        sPass = sCadena
                    End If
                Next
                xmlDoc = Nothing
                xmlNodeList2 = Nothing

            Catch ex As Exception
                sPass = ""
            End Try
        Else
            sPass = ""
        End If

        Return sPass
    End Function
    Public Function AnadirBarraADirectorio(ByVal szDir As String) As String
        ' For an empty string Len is 0, and Mid with a start of 0 throws.
        If Mid(szDir, Len(szDir), 1) <> "\" Then
            Return szDir & "\"
        Else
            Return szDir
        End If
    End Function
    ''' <summary>
    ''' Replaces &amp;, &lt;, &gt;, ' and " with their XML entities, one full pass per character.
    ''' Each pass copies the text between matches and appends the entity. &amp; is done first so the
    ''' entities added later aren't escaped again: "a&lt;b" becomes "a&amp;lt;b", not
    ''' "a&amp;amp;lt;b". Positions are held in Short, so a match beyond position 32767 overflows.
    ''' </summary>
    Public Function FormatearCaracteresRaros(ByVal sTexto As String) As String
        Dim iPos As Short
        Dim iDesde As Short
        Dim sRes As String
        Dim sCad As String

        sRes = ""
        sCad = sTexto
        iDesde = 1
        iPos = InStr(sTexto, "&")
        Do While iPos
            sRes = sRes & Mid(sCad, iDesde, iPos - iDesde) & "&amp;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sCad, "&")
        Loop
        sRes = sRes & Mid(sCad, iDesde)

        sCad = sRes
        sRes = ""
        iDesde = 1
        iPos = InStr(sCad, "<")
        Do While iPos
            sRes = sRes & Mid(sCad, iDesde, iPos - iDesde) & "&lt;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sCad, "<")
        Loop
        sRes = sRes & Mid(sCad, iDesde)

        sCad = sRes
        sRes = ""
        iDesde = 1
        iPos = InStr(sCad, ">")
        Do While iPos
            sRes = sRes & Mid(sCad, iDesde, iPos - iDesde) & "&gt;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sCad, ">")
        Loop
        sRes = sRes & Mid(sCad, iDesde)

        sCad = sRes
        sRes = ""
        iDesde = 1
        iPos = InStr(sCad, "'")
        Do While iPos
            sRes = sRes & Mid(sCad, iDesde, iPos - iDesde) & "&apos;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sCad, "'")
        Loop
        sRes = sRes & Mid(sCad, iDesde)

        sCad = sRes
        sRes = ""
        iDesde = 1
        iPos = InStr(sCad, """")
        Do While iPos
            sRes = sRes & Mid(sCad, iDesde, iPos - iDesde) & "&quot;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sCad, """")
        Loop
        sRes = sRes & Mid(sCad, iDesde)

        FormatearCaracteresRaros = sRes
    End Function
    ''' <summary>
    ''' Appends one line to FicheroLogGeneral, made of the time of day and the text. It uses fixed
    ''' file number 1. Any failure is shown in a message box and not raised, and bAbierto makes sure
    ''' the file is closed if PrintLine fails.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)
        Dim sHora As Object
        Dim bAbierto As Boolean = False

        Try
            sHora = TimeOfDay
            FileOpen(1, FicheroLogGeneral, OpenMode.Append)
            bAbierto = True
            PrintLine(1, Trim(sHora) & " " & Texto)
            FileClose(1)

        Catch GenExcep As Exception
            If bAbierto Then FileClose(1)
            MsgBox(GenExcep.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the path one level at a time below sDiscoBase. For "d:" and "datos\log" it creates
    ''' d:\datos and then d:\datos\log. Blank segments from doubled, leading or trailing backslashes
    ''' are skipped.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)
        Dim sCarpetas() As String
        Dim sPath As String
        Dim iPos As Short

        sCarpetas = Split(szDir, "\")
        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            sPath = sDiscoBase & "\"
        Else
            sPath = sDiscoBase
        End If

        For iPos = 0 To sCarpetas.Length - 1
            If Trim(sCarpetas(iPos)) <> "" Then
                sPath = sPath & sCarpetas(iPos)

                If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
                    My.Computer.FileSystem.CreateDirectory(sPath)
                    sPath = sPath & "\"
                Else
                    sPath = sPath & "\"
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' sCond is pasted in as raw WHERE text, and an empty sCond loads every machine.
    ''' </summary>
    Public Sub CargarMaquinasMySql(ByVal CbC As ComboBox, ByVal sCond As String)
        Dim rsMng As Recordset
        Dim sSQL As String

        sSQL = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
        If sCond <> "" Then
            sSQL = sSQL & " WHERE " & sCond
        End If
        sSQL = sSQL & " ORDER BY nbMaquina"
        Err.Clear()
        rsMng = New Recordset
        ' Opens on the global bdMySQL.
        rsMng.Open(sSQL, bdMySQL)

        ' The first item is always "No selección" with id 999 and disk "c:", ahead of one item per
        ' machine in name order.
        CbC.Items.Add(New ELista("No selección", 999, "c:"))
        Do While rsMng.EOF = False
            CbC.Items.Add(New ELista(Trim(rsMng.Fields("nbMaquina").Value), rsMng.Fields("idMaquina").Value, Trim(rsMng.Fields("DiscoDat").Value)))
            rsMng.MoveNext()
        Loop

        rsMng.Close()
        rsMng = Nothing
    End Sub
    Public Function GetDirectorioFuncionMySql(ByVal sDirectorio As String) As String
        Dim rsMng As Recordset
        Dim cmdMng As New Command
        Dim sSQL As String

        ' The parameter size is the trimmed length plus 1. The result is "" when no row matches or
        ' when the path is NULL.
        sSQL = "SELECT pathDirectorio FROM Directorios WHERE nbDirectorio = ?"
        Err.Clear()
        cmdMng.ActiveConnection = bdMySQL
        cmdMng.CommandText = sSQL
        cmdMng.Parameters.Append(cmdMng.CreateParameter("nbDirectorio", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Len(Trim(sDirectorio)) + 1, Trim(sDirectorio)))
        rsMng = New Recordset
        rsMng.Open(cmdMng)
        If rsMng.EOF = False Then
            If IsDBNull(rsMng.Fields(0).Value) Then
                GetDirectorioFuncionMySql = ""
            Else
                GetDirectorioFuncionMySql = Trim(rsMng.Fields("pathDirectorio").Value)
            End If
        Else
            GetDirectorioFuncionMySql = ""
        End If

        rsMng.Close()
        rsMng = Nothing
    End Function
    Public Function GetDiscoFromMaquinaMySql(ByVal iIdMaquina As Integer, ByVal sMaquina As String, ByVal sDisco As String) As String
        Dim rsAux As Recordset
        Dim cmdAux As New Command
        Dim sSQL As String

        cmdAux.ActiveConnection = bdMySQL
        ' sDisco names the column and goes straight into the SELECT. An id of 0 or less looks the
        ' machine up by name through a parameter, and a positive id is matched as a number.
        If iIdMaquina <= 0 Then
            sSQL = "SELECT " & sDisco & " FROM Maquinas WHERE nbMaquina = ?"
            cmdAux.Parameters.Append(cmdAux.CreateParameter("nbMaquina", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Len(Trim(sMaquina)) + 1, Trim(sMaquina)))
        Else
            sSQL = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(iIdMaquina)
        End If
        cmdAux.CommandText = sSQL
        rsAux = New Recordset
        rsAux.Open(cmdAux)
        If rsAux.EOF = False Then
            If IsDBNull(rsAux.Fields(0).Value) Then
                GetDiscoFromMaquinaMySql = ""
            Else
                GetDiscoFromMaquinaMySql = Trim(rsAux.Fields(0).Value)
            End If
        Else
            GetDiscoFromMaquinaMySql = ""
        End If
        rsAux.Close()
        rsAux = Nothing
    End Function
    ''' <summary>
    ''' Only a failure to load the file is caught. A missing USER, PWD or URL attribute keeps the
    ''' default; a missing URI attribute makes .Value throw on Nothing.
    ''' </summary>
    Public Sub OMO_Sacar_Configuracion()
        Dim iPos As Short
        Dim xmlDoc As New XmlDocument
        Dim xmlNodeList2 As XmlNodeList
        Dim xmlNodeList3 As XmlNodeList
        Dim sValor As String

        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Return
        End Try

        xmlNodeList2 = Nothing
        xmlNodeList2 = xmlDoc.SelectNodes("Configuracion/OMO")
        ' Each OMO node resets the defaults and then applies its own values, so with several nodes
        ' the last one wins. With no OMO node, none of these globals is touched.
        For iPos = 0 To xmlNodeList2.Count - 1
            OMO_USER = "<OMO_USER>"
            OMO_PASSWORD = "<OMO_PASSWORD>"
            If xmlNodeList2.Item(iPos).SelectSingleNode("@USER") IsNot Nothing Then OMO_USER = Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@USER").Value)
            If xmlNodeList2.Item(iPos).SelectSingleNode("@PWD") IsNot Nothing Then OMO_PASSWORD = Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@PWD").Value)

            strOMO.OMO_URL = "http://omo.feeds.example"
            strOMO.OMO_User = "<OMO_USER>"
            strOMO.OMO_Password = "<OMO_PASSWORD>"
            If xmlNodeList2.Item(iPos).SelectSingleNode("@URL") IsNot Nothing Then strOMO.OMO_URL = Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@URL").Value)
            If xmlNodeList2.Item(iPos).SelectSingleNode("@USER") IsNot Nothing Then strOMO.OMO_User = Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@USER").Value)
            If xmlNodeList2.Item(iPos).SelectSingleNode("@PWD") IsNot Nothing Then strOMO.OMO_Password = Trim(xmlNodeList2.Item(iPos).SelectSingleNode("@PWD").Value)

            ' These default URL templates stay unless a child with ID COM, PAR, EQU or LAN
            ' overrides them. OMO_TEAM_GAME gets no default here and is set only by a TGA child.
            strOMO.OMO_COMPE = "/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_PARTIDO = "/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_EQUIPO = "/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_IDIOMA = "/?game_id=GGG&feed_type=F13&language=LL&user=OMO_USER&psw=OMO_PASSWORD"

            xmlNodeList3 = xmlNodeList2.Item(iPos).ChildNodes
            For i As Short = 0 To xmlNodeList3.Count - 1
                ' Children without an ID attribute, text nodes among them, are skipped. URL_*
                ' entries take the element text, and the others take the URI attribute.
                If xmlNodeList3.Item(i).SelectSingleNode("@ID") Is Nothing Then Continue For
                sValor = Trim(xmlNodeList3.Item(i).SelectSingleNode("@ID").Value)

                If sValor = "COM" Then
                    strOMO.OMO_COMPE = Trim(xmlNodeList3.Item(i).SelectSingleNode("@URI").Value)
                ElseIf sValor = "PAR" Then
                    strOMO.OMO_PARTIDO = Trim(xmlNodeList3.Item(i).SelectSingleNode("@URI").Value)
                ElseIf sValor = "EQU" Then
                    strOMO.OMO_EQUIPO = Trim(xmlNodeList3.Item(i).SelectSingleNode("@URI").Value)
                ElseIf sValor = "LAN" Then
                    strOMO.OMO_IDIOMA = Trim(xmlNodeList3.Item(i).SelectSingleNode("@URI").Value)
                ElseIf sValor = "TGA" Then
                    strOMO.OMO_TEAM_GAME = Trim(xmlNodeList3.Item(i).SelectSingleNode("@URI").Value)
                ElseIf sValor = "URL_EQUIPO" Then
                    ElvitraURLEquipo = Trim(xmlNodeList3.Item(i).InnerText)
                ElseIf sValor = "URL_COMPETICION" Then
                    ElvitraURLCompeticion = Trim(xmlNodeList3.Item(i).InnerText)
                ElseIf sValor = "URL_PARTIDO" Then
                    ElvitraURLPartido = Trim(xmlNodeList3.Item(i).InnerText)
                End If
            Next
        Next
        ' GSM API URL templates (markers CCC, TTT, JJJ) named in the same file.
        For Each nodo As XmlNode In xmlDoc.SelectNodes("Configuracion/GSM/URL")
            ' IDs not listed here are ignored.
            Select Case Trim(nodo.SelectSingleNode("@ID").Value)
                Case "EQUIPOS_COMPETICION" : GSM_URL_EQUIPOS_COMPETICION = Trim(nodo.InnerText)
                Case "JUGADORES_CAREER" : GSM_URL_JUGADORES_CAREER = Trim(nodo.InnerText)
                Case "PLANTILLAS" : GSM_URL_PLANTILLAS = Trim(nodo.InnerText)
                Case "HISTORIAL_JUGADOR" : GSM_URL_HISTORIAL_JUGADOR = Trim(nodo.InnerText)
            End Select
        Next
        xmlNodeList2 = Nothing
        xmlDoc = Nothing
    End Sub
End Module
