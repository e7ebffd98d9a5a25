' Shared helpers: the user level and the user and machine names, a database password read from an
' XML config file, and directory creation. It also escapes text for XML, appends lines to the
' general log, and runs lookups in the Maquinas and Directorios tables. The lookups use the shared
' bdMySQL connection opened by AbrirBaseMySql through OpenConexionMySql. They assume that
' connection is open and catch no errors, so failures reach the caller.
Imports System.Xml

Module Mdl_Comunes

    ''' <summary>
    ''' The result is 99 only when the marker file exists, otherwise -1.
    ''' </summary>
    Function Get_Nivel_Usuario() As Integer
        Dim iRet As Integer

        iRet = -1
        'Conseguimos el nivel del usuario
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            iRet = 99
        End If

        Get_Nivel_Usuario = iRet
    End Function


    Function Sacar_Unidad_Servidor(bdMySqlTmp As ADODB.Connection) As String
        ' The result is always "C:"; the connection argument is not used.
        Sacar_Unidad_Servidor = "C:"
    End Function


    Function Leer_Nombre_Usuario() As String
        Dim iPos As Int16
        Dim szNombre As String, szNom As String

        szNombre = My.User.Name

        iPos = InStrRev(szNombre, "\")

        If iPos <> 0 Then
            szNom = Mid(szNombre, iPos + 1)
        Else
            szNom = szNombre
        End If

        Leer_Nombre_Usuario = szNom
    End Function

    Function Leer_Nombre_Maquina() As String
        Dim szNombre As String

        Try

            ' If reading the machine name fails, an empty string is returned.
            szNombre = My.Computer.Name

        Catch ex As Exception
            szNombre = ""
        End Try

        Leer_Nombre_Maquina = szNombre
    End Function

    Function Sacar_Password(szBase As String) As String
        Dim szPass As String, szDisco As String
        Dim i As Integer, iTmp As Integer, iPos As Integer
        Dim iTotReg As Integer, iClase As String
        Dim xParamXml As XmlDocument, Nodos As XmlNodeList
        Dim szParam1 As String, szCaracter As String, sCaract As String
        Dim szNombreBase As String

        ' The drive is the text before the first backslash: "D:\datos\Base.mdb" gives "D:", so the
        ' config path becomes "D:\Drasara\Config\CFG_CLV.Xml". A name without a backslash falls
        ' back to "c:\".
        iPos = InStr(szBase, "\")
        If iPos <> 0 Then
            szDisco = Mid(szBase, 1, iPos - 1)
        Else
            szDisco = "c:\"
        End If

        If szDisco = "" Then
            szDisco = "c:\"
        End If

        szPass = ""
        iClase = -1


        iPos = InStrRev(szBase, "\")

        If iPos <> 0 Then
            szNombreBase = Mid(szBase, iPos + 1)
        Else
            szNombreBase = szBase
        End If

        ' Case-insensitive removal of the ".mdb" extension: "Base.MDB" gives "Base". Without that
        ' extension, the whole last path segment is kept.
        iPos = InStr(UCase(szNombreBase), ".MDB")
        If iPos <> 0 Then
            szNombreBase = Mid(szNombreBase, 1, iPos - 1)
        Else
            szNombreBase = Mid(szBase, InStrRev(szBase, "\") + 1)
        End If

        'Vemos si existe y cargamos los parametros
        If My.Computer.FileSystem.FileExists(szDisco & "\Drasara\Config\CFG_CLV.Xml") Then
            Try

                xParamXml = New XmlDocument()
                xParamXml.Load(szDisco & "\Drasara\Config\CFG_CLV.Xml")
                ' First pass: a case-insensitive exact match of each ITEM's @NB against the base
                ' name; the first match supplies the class from @CLS.
                Nodos = xParamXml.SelectNodes("GS/ITEMS/ITEM")
                iTotReg = Nodos.Count
                For i = 0 To iTotReg - 1
                    If UCase(szNombreBase) = UCase(Trim(Nodos.Item(i).SelectSingleNode("@NB").Value)) Then
                        iClase = CInt(Trim(Nodos.Item(i).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If
                Next
                Nodos = Nothing

                'Si no lo ha encontrado buscamos las 2 primeras letras y lo ponemos como buscar
                If iClase = -1 Then
                    ' Fallback key: the first two letters followed by one "?" per remaining
                    ' character, so "Ventas" becomes "Ve????". It is compared as literal text with
                    ' @NB, not as a wildcard.
                    sCaract = Mid(szNombreBase, 1, 2)
                    For i = 3 To Len(szNombreBase)
                        sCaract = sCaract & "?"
                    Next

                    szNombreBase = sCaract
                    Nodos = xParamXml.SelectNodes("GS/ITEMS/ITEM")
                    iTotReg = Nodos.Count
                    For i = 0 To iTotReg - 1
                        If UCase(szNombreBase) = UCase(Trim(Nodos.Item(i).SelectSingleNode("@NB").Value)) Then
                            iClase = CInt(Trim(Nodos.Item(i).SelectSingleNode("@CLS").Value))
                            Exit For
                        End If
                    Next
                    Nodos = Nothing
                End If

                ' Every TIPO whose @ID equals the class is decoded, and the loop does not exit, so
                ' the last matching TIPO wins. With no class found, -1 is compared and normally
                ' nothing matches, leaving "".
                Nodos = xParamXml.SelectNodes("GS/TIPOS/TIPO")
                iTotReg = Nodos.Count
                For i = 0 To iTotReg - 1
                    If iClase = CInt(Trim(Nodos.Item(i).SelectSingleNode("@ID").Value)) Then
                        szParam1 = Trim(Nodos.Item(i).SelectSingleNode("@PAR1").Value)
                        ' Two characters are removed from each end of PAR1 before decoding.
                        szParam1 = Mid(szParam1, 1, Len(szParam1) - 2)
                        szParam1 = Mid(szParam1, 3)

                        sCaract = ""
                        ' Each six-character group gives one character: its 1st, 3rd and 5th
                        ' characters form a decimal code passed to Chr. Digits 0, 6 and 5 give
                        ' Chr(65).
                        For iTmp = 1 To Len(szParam1) Step 6
                            szCaracter = Mid(szParam1, iTmp, 1) & Mid(szParam1, iTmp + 2, 1) & Mid(szParam1, iTmp + 4, 1)
                            sCaract = sCaract & Chr(CInt(szCaracter))
                        Next

                        szPass = sCaract
                    End If
                Next

                xParamXml = Nothing
                Nodos = Nothing

            Catch ex As Exception
                szPass = ""
            End Try
        Else
            szPass = ""
        End If

        Sacar_Password = szPass
    End Function

    Function AnadirBarraADirectorio(szDir As String) As String
        Dim szRet As String

        ' An empty szDir makes Mid's start 0, which raises an ArgumentException.
        If Mid(szDir, Len(szDir), 1) <> "\" Then
            szRet = szDir & "\"
        Else
            szRet = szDir
        End If

        AnadirBarraADirectorio = szRet
    End Function


    ''' <summary>
    ''' Escapes &amp;, &lt;, &gt;, ' and " as XML entities, one pass per character. The &amp; pass
    ''' runs first so entities added later are not escaped again: "a&lt;b" gives "a&amp;lt;b", not
    ''' "a&amp;amp;lt;b".
    ''' </summary>
    Function FormatearCaracteresRaros(sTexto As String) As String
        ' Positions are Short, so text longer than 32767 characters overflows them.
        Dim i As Short, iPos As Short
        Dim sRet1 As String
        Dim sRet2 As String

        sRet1 = ""
        sRet2 = sTexto
        i = 1

        'Reemplazamos el & por &amp;
        iPos = InStr(sTexto, "&")
        While iPos <> 0
            ' Copies the text between the previous match and this one, then the entity. For "a&b",
            ' iPos is 2, giving "a&amp;", and the tail "b" is appended after the loop.
            sRet1 = sRet1 & Mid(sRet2, i, iPos - i) & "&amp;"
            i = iPos + 1
            iPos = InStr(iPos + 1, sRet2, "&")
        End While
        sRet1 = sRet1 & Mid(sRet2, i)
        sRet2 = sRet1

        'Reemplazamos el < por &lt;
        sRet1 = ""
        i = 1
        iPos = InStr(sRet2, "<")
        While iPos <> 0
            sRet1 = sRet1 & Mid(sRet2, i, iPos - i) & "&lt;"
            i = iPos + 1
            iPos = InStr(iPos + 1, sRet2, "<")
        End While
        sRet1 = sRet1 & Mid(sRet2, i)
        sRet2 = sRet1

        'Reemplazamos el > por &gt;
        sRet1 = ""
        i = 1
        iPos = InStr(sRet2, ">")
        While iPos <> 0
            sRet1 = sRet1 & Mid(sRet2, i, iPos - i) & "&gt;"
            i = iPos + 1
            iPos = InStr(iPos + 1, sRet2, ">")
        End While
        sRet1 = sRet1 & Mid(sRet2, i)
        sRet2 = sRet1

        'Reemplazamos el ' por &apos;
        sRet1 = ""
        i = 1
        iPos = InStr(sRet2, "'")
        While iPos <> 0
            sRet1 = sRet1 & Mid(sRet2, i, iPos - i) & "&apos;"
            i = iPos + 1
            iPos = InStr(iPos + 1, sRet2, "'")
        End While
        sRet1 = sRet1 & Mid(sRet2, i)
        sRet2 = sRet1

        'Reemplazamos el " por &quot;
        sRet1 = ""
        i = 1
        iPos = InStr(sRet2, Chr(34))
        While iPos <> 0
            sRet1 = sRet1 & Mid(sRet2, i, iPos - i) & "&quot;"
            i = iPos + 1
            iPos = InStr(iPos + 1, sRet2, Chr(34))
        End While
        sRet1 = sRet1 & Mid(sRet2, i)
        sRet2 = sRet1

        FormatearCaracteresRaros = sRet2
    End Function

    Sub WriteLog(Texto As String)
        Dim sHora

        Try


            ' The time of day becomes the line prefix through Trim's string conversion.
            sHora = TimeOfDay

            ' File number 1 and the shared FicheroLogGeneral path are used; any failure, including
            ' that number already being open elsewhere, is shown in a message box.
            FileOpen(1, FicheroLogGeneral, OpenMode.Append)
            PrintLine(1, Trim(sHora) & " " & Texto)
            FileClose(1)

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
        End Try

    End Sub

    Sub CrearDirectoriosNecesarios(sDiscoBase As String, szDir As String)
        Dim i As Int16, vDir() As String, sBase As String

        ' Each path segment is created in order under the base: "D:" and "Datos\Log" give
        ' "D:\Datos", then "D:\Datos\Log". Empty segments from leading or doubled backslashes are
        ' skipped.
        vDir = Split(szDir, "\")

        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            sBase = sDiscoBase & "\"
        Else
            sBase = sDiscoBase
        End If

        For i = 0 To vDir.Length - 1
            If Trim(vDir(i)) <> "" Then
                sBase = sBase & vDir(i)

                If Not My.Computer.FileSystem.DirectoryExists(sBase) Then
                    My.Computer.FileSystem.CreateDirectory(sBase)
                    sBase = sBase & "\"
                Else
                    sBase = sBase & "\"
                End If
            End If
        Next

    End Sub


    Sub CargarMaquinasMySql(CbC As ComboBox, sCond As String)
        Dim Rst_Maquinas As ADODB.Recordset, szSQL As String

        szSQL = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
        If sCond <> "" Then
            ' sCond is inserted into the WHERE clause as given.
            szSQL = szSQL & " WHERE " & sCond
        End If
        szSQL = szSQL & " ORDER BY nbMaquina"

        ' Err.Clear only resets the VB Err object; exceptions from Open still reach the caller.
        Err.Clear()
        Rst_Maquinas = New ADODB.Recordset
        Rst_Maquinas.Open(szSQL, bdMySQL)
        'Añadimos opcion de que no haya
        CbC.Items.Add(New ELista("No selección", 999, "c:"))

        While Rst_Maquinas.EOF = False
            CbC.Items.Add(New ELista(Trim(Rst_Maquinas.Fields("nbMaquina").Value), Rst_Maquinas.Fields("idMaquina").Value, Trim(Rst_Maquinas.Fields("DiscoDat").Value)))
            Rst_Maquinas.MoveNext()
        End While
        Rst_Maquinas.Close()
        Rst_Maquinas = Nothing

    End Sub


    Function GetDirectorioFuncionMySql(sDirectorio As String) As String
        Dim Rst_Directorios As ADODB.Recordset, szSQL As String
        Dim Cmd_Directorios As ADODB.Command
        Dim szDirectorio As String

        szDirectorio = ""

        szSQL = "SELECT pathDirectorio FROM Directorios WHERE nbDirectorio = ?"
        Err.Clear()
        Cmd_Directorios = New ADODB.Command
        Cmd_Directorios.ActiveConnection = bdMySQL
        Cmd_Directorios.CommandText = szSQL
        ' The parameter size is the trimmed name's length plus one.
        Cmd_Directorios.Parameters.Append(Cmd_Directorios.CreateParameter("nbDirectorio", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(Trim(sDirectorio)) + 1, Trim(sDirectorio)))
        Rst_Directorios = New ADODB.Recordset
        Rst_Directorios.Open(Cmd_Directorios)
        If Rst_Directorios.EOF = False Then
            ' A NULL path and a missing row both give "".
            If IsDBNull(Rst_Directorios.Fields(0).Value) Then
                szDirectorio = ""
            Else
                szDirectorio = Trim(Rst_Directorios.Fields("pathDirectorio").Value)
            End If
        Else
            szDirectorio = ""
        End If
        Rst_Directorios.Close()
        Rst_Directorios = Nothing

        GetDirectorioFuncionMySql = szDirectorio
    End Function

    Function GetDiscoFromMaquinaMySql(iIdMaquina As Integer, sMaquina As String, sDisco As String) As String
        Dim Rst_Maquinas As ADODB.Recordset, szSQL As String
        Dim Cmd_Maquinas As ADODB.Command
        Dim szValor As String

        szValor = ""

        Cmd_Maquinas = New ADODB.Command
        Cmd_Maquinas.ActiveConnection = bdMySQL
        ' An id of 0 or less selects by machine name through a parameter; otherwise it selects by
        ' id. The column name sDisco is placed directly in the SELECT, and the first column's
        ' value is returned.
        If iIdMaquina <= 0 Then
            szSQL = "SELECT " & sDisco & " FROM Maquinas WHERE nbMaquina = ?"
            Cmd_Maquinas.Parameters.Append(Cmd_Maquinas.CreateParameter("nbMaquina", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(Trim(sMaquina)) + 1, Trim(sMaquina)))
        Else
            szSQL = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(iIdMaquina)
        End If
        Cmd_Maquinas.CommandText = szSQL

        Rst_Maquinas = New ADODB.Recordset
        Rst_Maquinas.Open(Cmd_Maquinas)
        If Rst_Maquinas.EOF = False Then
            If IsDBNull(Rst_Maquinas.Fields(0).Value) Then
                szValor = ""
            Else
                szValor = Trim(Rst_Maquinas.Fields(0).Value)
            End If
        Else
            szValor = ""
        End If
        Rst_Maquinas.Close()
        Rst_Maquinas = Nothing

        GetDiscoFromMaquinaMySql = szValor
    End Function

    Sub AbrirBaseMySql()

        Try

            ' Closes any existing connection first; an exception from closing is ignored, and the
            ' flag ends false either way.
            bdMySQL.Close()
            bConexionMySql = False

        Catch ex As Exception
            bConexionMySql = False
        End Try

        ' The shared Maquina name is set before the connection is reopened.
        Maquina = My.Computer.Name

        OpenConexionMySql()

    End Sub

    Sub OpenConexionMySql()
        Try

            bdADOMySql = New ADOconnection
            bdMySQL = bdADOMySql.OpenDatabase("", "", "rallalin_allsports", 4)

            ' The connection counts as open whenever a non-Nothing object comes back.
            If IsNothing(bdMySQL) = False Then
                bConexionMySql = True
            Else
                bConexionMySql = False
            End If

        Catch ex As Exception
            Dim szUbic As String

            If iModoTrabajo = 2 Then
                szUbic = "Servidor"
            Else
                szUbic = "Local"
            End If

            ' On an exception the flag is cleared and nothing is shown to the user.
            bConexionMySql = False
        End Try


    End Sub

End Module
