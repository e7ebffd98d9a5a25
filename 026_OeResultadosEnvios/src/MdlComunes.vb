' Shared helpers for the program: a user level check, user and machine names, reading a database
' password from an XML file on the database's drive, path and XML-escaping utilities, a line
' logger, and directory creation and deletion. It also loads ADODB query results into combo boxes
' and checked lists as ELista items. Each loader builds a SELECT, may append a caller-supplied SQL
' condition, clears the target control and adds one item per row. The caller owns the connection
' and must pass it already open. Several routines swallow exceptions and return an empty string or
' a default drive instead.
Imports System.Linq

Module MdlComunes
    ''' <summary>
    ''' Only two levels exist: 99 when the marker file on the local C drive exists, otherwise 0.
    ''' </summary>
    Function Get_Nivel_Usuario() As Integer
        Dim iNivelUsuario As Integer

        iNivelUsuario = 0
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            iNivelUsuario = 99
        End If
        Get_Nivel_Usuario = iNivelUsuario

    End Function

    ''' <summary>
    ''' The connection is never read, so the result is "C:" whatever database is passed.
    ''' </summary>
    Function Sacar_Unidad_Servidor(ByVal bdMySqlTmp As ADODB.Connection) As String

        Sacar_Unidad_Servidor = "C:"

    End Function


    Function Leer_Nombre_Usuario() As String
        ' nos trae el nombre del usuario de la sesion de Windows que esta usando el programa
        Dim PosTmp As Short
        Dim Path As String

        '=========================================================================================
        Path = My.User.Name
        ' Strips a domain prefix: "DOMINIO\juan" finds the backslash at 8 and returns "juan". A
        ' name without a backslash is returned whole.
        PosTmp = InStrRev(Path, "\")
        If PosTmp <> 0 Then
            Leer_Nombre_Usuario = Mid(Path, PosTmp + 1)
        Else
            Leer_Nombre_Usuario = Path
        End If

    End Function

    Function Leer_Nombre_Maquina() As String
        ' Nos devuelve el nombre de la maquina donde nos encontramos en un momento dado
        Try
            ' Any exception reading the computer name yields an empty string rather than
            ' propagating.
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try
    End Function


    Function Sacar_Password(ByVal szBase As String) As String

        Dim ipos As Integer
        Dim nClase As String
        Dim iNumreg As Integer
        Dim iCont As Integer
        Dim szTmp As String
        Dim szBasePwd As String
        Dim szClave As String
        Dim sPath As String
        Dim sPath2 As String
        Dim sLetras As String
        Dim sNumero As String
        Dim sLetra As String


        ' Vamos a sacar el Password de la base de datos dada
        '=================================================================================
        '=================================================================================
        ipos = InStr(szBase, "\")
        If ipos <> 0 Then
            ' Only the text before the first backslash is kept, so "D:\Datos\Base.mdb" gives "D:"
            ' and the file read is "D:\Drasara\Config\CFG_CLV.Xml".
            sPath = Mid(szBase, 1, ipos - 1)
        Else
            sPath = "c:\"
        End If
        If sPath = "" Then
            sPath = "c:\"
        End If
        Sacar_Password = ""


        ' The value -1 marks "no class found yet". Later comparisons with integers rely on VB's
        ' implicit conversion of this string.
        nClase = CStr(-1)
        ipos = InStrRev(szBase, "\")
        If ipos <> 0 Then
            sPath2 = Mid(szBase, ipos + 1)
        Else
            sPath2 = szBase
        End If
        ' The search is case-insensitive and cuts at the first ".MDB": "D:\Datos\Ventas.mdb"
        ' leaves sPath2 = "Ventas".
        ipos = InStr(UCase(sPath2), ".MDB")
        If ipos <> 0 Then
            sPath2 = Mid(sPath2, 1, ipos - 1)
        Else
            ' Without ".MDB" the file name, without its folders, is the name compared with @NB.
            sPath2 = Mid(szBase, InStrRev(szBase, "\") + 1)
        End If


        szBasePwd = sPath & "\Drasara\Config\CFG_CLV.Xml"
        ' Abrimos la base de datos de passwords
        If My.Computer.FileSystem.FileExists(szBasePwd) Then
            ' Recorremos el fichero para sacar el password
            ' que nos interesa
            Try
                Dim SubNode As Xml.XmlNodeList
                Dim oXml As New Xml.XmlDocument
                oXml.XmlResolver = Nothing
                oXml.Load(szBasePwd)

                SubNode = oXml.SelectNodes("GS/ITEMS/ITEM")
                iNumreg = SubNode.Count

                For iCont = 0 To iNumreg - 1
                    ' Names are compared trimmed and case-insensitively, and the first matching
                    ' ITEM wins.
                    If UCase(sPath2) = UCase(Trim(SubNode.Item(iCont).SelectSingleNode("@NB").Value)) Then
                        nClase = CInt(Trim(SubNode.Item(iCont).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If
                Next
                SubNode = Nothing

                ' Fallback when no exact name matched. The first two characters are kept and each
                ' later one becomes "?", so "Ventas" becomes "Ve????". An ITEM matches only if its
                ' @NB is literally that pattern of the same length.
                If nClase = -1 Then
                    szTmp = Mid(sPath2, 1, 2)
                    For iCont = 3 To Len(sPath2)
                        szTmp = szTmp & "?"
                    Next
                    sPath2 = szTmp
                    SubNode = oXml.SelectNodes("GS/ITEMS/ITEM")
                    iNumreg = SubNode.Count
                    For iCont = 0 To iNumreg - 1
                        If UCase(sPath2) = UCase(Trim(SubNode.Item(iCont).SelectSingleNode("@NB").Value)) Then
                            nClase = CInt(Trim(SubNode.Item(iCont).SelectSingleNode("@CLS").Value))
                            Exit For
                        End If
                    Next
                    SubNode = Nothing
                End If

                ' There is no Exit For here, so if several TIPO entries share the ID, the last one
                ' decides the result. When no class was found, only a TIPO with @ID -1 can match.
                SubNode = oXml.SelectNodes("GS/TIPOS/TIPO")
                iNumreg = SubNode.Count
                For iCont = 0 To iNumreg - 1
                    If nClase = CInt(Trim(SubNode.Item(iCont).SelectSingleNode("@ID").Value)) Then
                        szTmp = Trim(SubNode.Item(iCont).SelectSingleNode("@PAR1").Value)
                        ' Two characters are dropped from each end of @PAR1. Each 6-character
                        ' group then contributes its 1st, 3rd and 5th characters as a decimal
                        ' character code: a group "1a2b3c" gives "123" and Chr(123). A non-numeric
                        ' code makes CInt throw, which the Catch turns into an empty result.
                        szTmp = Mid(szTmp, 1, Len(szTmp) - 2)
                        szTmp = Mid(szTmp, 3)
                        szClave = ""
                        For ipos = 1 To Len(szTmp) Step 6
                            sLetras = Mid(szTmp, ipos, 1) & Mid(szTmp, ipos + 2, 1) & Mid(szTmp, ipos + 4, 1)
                            sNumero = sLetras
                            sLetra = Chr(CInt(sNumero))
                            szClave = szClave & sLetra
                        Next
                        Sacar_Password = szClave
                    End If

                Next
                oXml = Nothing
                SubNode = Nothing
            Catch ex As Exception
                Sacar_Password = ""
            End Try

        Else
            Sacar_Password = ""
        End If
        '=================================================================================
        '=================================================================================
    End Function

    Function AnadirBarraADirectorio(ByVal szDir As String) As String
        ' Anade una barra de directorio si es preciso al PATH pasado como dato
        ' -----------------------------------------------------------------------------------


        If Mid(szDir, Len(szDir), 1) <> "\" Then
            AnadirBarraADirectorio = szDir & "\"
        Else
            AnadirBarraADirectorio = szDir
        End If

    End Function


    ''' <summary>
    ''' Ampersands are escaped first so the "&amp;" inside entities added later is not escaped
    ''' again. For example, doing "&amp;" last would turn "&amp;lt;" into "&amp;amp;lt;". "a&lt;b"
    ''' becomes "a&amp;lt;b".
    ''' </summary>
    Function FormatearCaracteresRaros(ByVal sTexto As String) As String

        Dim sTmp As String
        Dim sCad As String
        Dim ipos As Int16
        Dim ipos2 As Int16

        ' Formateamos los caracteres que pueda contener la cadena
        ' de forma que sean validos para esto
        '=====================================================================================
        sCad = ""
        sTmp = sTexto
        ipos2 = 1
        ipos = InStr(sTexto, "&")
        Do While ipos <> 0
            ' Each pass copies the text from ipos2 up to the match, then appends the entity. The
            ' Mid after the loop appends the tail beyond the last match, or the whole string when
            ' there was none.
            sCad = sCad & Mid(sTmp, ipos2, ipos - ipos2) & "&amp;"
            ipos2 = ipos + 1
            ipos = InStr(ipos + 1, sTmp, "&")
        Loop
        sCad = sCad & Mid(sTmp, ipos2)
        '=====================================================================================
        sTmp = sCad
        sCad = ""
        ipos2 = 1
        ipos = InStr(sTmp, "<")
        Do While ipos <> 0
            sCad = sCad & Mid(sTmp, ipos2, ipos - ipos2) & "&lt;"
            ipos2 = ipos + 1
            ipos = InStr(ipos + 1, sTmp, "<")
        Loop
        sCad = sCad & Mid(sTmp, ipos2)

        sTmp = sCad
        sCad = ""
        ipos2 = 1
        ipos = InStr(sTmp, ">")
        Do While ipos <> 0
            sCad = sCad & Mid(sTmp, ipos2, ipos - ipos2) & "&gt;"
            ipos2 = ipos + 1
            ipos = InStr(ipos + 1, sTmp, ">")
        Loop
        sCad = sCad & Mid(sTmp, ipos2)

        sTmp = sCad
        sCad = ""
        ipos2 = 1
        ipos = InStr(sTmp, "'")
        Do While ipos <> 0
            sCad = sCad & Mid(sTmp, ipos2, ipos - ipos2) & "&apos;"
            ipos2 = ipos + 1
            ipos = InStr(ipos + 1, sTmp, "'")
        Loop
        sCad = sCad & Mid(sTmp, ipos2)

        sTmp = sCad
        sCad = ""
        ipos2 = 1
        ipos = InStr(sTmp, Chr(34))
        Do While ipos <> 0
            sCad = sCad & Mid(sTmp, ipos2, ipos - ipos2) & "&quot;"
            ipos2 = ipos + 1
            ipos = InStr(ipos + 1, sTmp, Chr(34))
        Loop
        sCad = sCad & Mid(sTmp, ipos2)


        FormatearCaracteresRaros = sCad


    End Function


    ''' <summary>
    ''' sCond is raw SQL placed after WHERE. Each item carries the machine name as text, idMaquina
    ''' as id and DiscoDat as extra data.
    ''' </summary>
    Sub CargarMaquinasMySql(ByVal bdMySqlTmp As ADODB.Connection,
                ByVal CbC As ComboBox, ByVal sCond As String)

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
        If sCond <> "" Then sSql = sSql & " WHERE " & sCond
        sSql = sSql & " ORDER BY nbMaquina"
        rs = New ADODB.Recordset
        ' If the query fails the error reaches the caller before Clear runs, so the combo keeps
        ' its previous items.
        rs.Open(sSql, bdMySqlTmp)
        CbC.Items.Clear()
        Do While Not rs.EOF

            CbC.Items.Add(New ELista(Trim(rs.Fields("nbMaquina").Value),
            CInt(rs.Fields("idMaquina").Value),
            Trim(rs.Fields("DiscoDat").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub

    Function GetDirectorioFuncionMySql(ByVal bdMySqlTmp As ADODB.Connection, ByVal sDirectorio As String) As String

        Dim sSql As String
        Dim rs As ADODB.Recordset

        ' Backslashes and single quotes are doubled to fit a MySQL string literal: "C:\Datos" is
        ' sent as 'C:\\Datos'.
        sSql = "SELECT pathDirectorio " &
               "FROM Directorios " &
               "WHERE nbDirectorio = '" & Replace(Replace(Trim(sDirectorio), "\", "\\"), "'", "''") & "'"

        Err.Clear()
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySqlTmp)
        ' Only the first row is read. No row or a NULL path both give an empty string.
        If Not rs.EOF Then
            If IsDBNull(rs.Fields(0).Value) Then
                GetDirectorioFuncionMySql = ""
            Else
                GetDirectorioFuncionMySql = Trim(rs.Fields("pathDirectorio").Value)
            End If
        Else
            GetDirectorioFuncionMySql = ""
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Each call appends one line prefixed by the time of day and closes the file again. Any error,
    ''' such as a missing folder, is silently ignored.
    ''' </summary>
    Sub WriteLog(ByVal sFicheroLog As String, ByVal Texto As String)
        ' Guarda una linea en  fichero pasado como parametro de 
        ' Log
        Dim sFecha As Object
        ' ======================================================
        Try
            sFecha = TimeOfDay
            FileOpen(1, sFicheroLog, OpenMode.Append)
            PrintLine(1, Trim(sFecha) & ": " & Texto)
            FileClose(1)
        Catch ex As Exception

        End Try

    End Sub


    Function GetHora() As String
        ' Formats "HH_MM_SS" with two digits each, so 9:05:07 gives "09_05_07". Each part reads
        ' the clock separately.
        GetHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & "_" &
                  String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "_" &
                  String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
    End Function

    ''' <summary>
    ''' Creates the path one level at a time under the base drive. With "D:" and "Datos\Envios" it
    ''' creates "D:\Datos", then "D:\Datos\Envios". Blank segments from leading or doubled
    ''' backslashes are skipped.
    ''' </summary>
    Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)
        '=================================================================================
        Dim sDirs() As String
        Dim iCont As Int16
        Dim sDirT As String

        sDirs = Split(szDir, "\")

        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            sDirT = sDiscoBase & "\"
        Else
            sDirT = sDiscoBase
        End If
        For iCont = 0 To sDirs.Length - 1
            If Trim(sDirs(iCont)) <> "" Then
                sDirT = sDirT & sDirs(iCont)
                ' Si no existe el directorio lo creamos
                If My.Computer.FileSystem.DirectoryExists(sDirT) = False Then
                    My.Computer.FileSystem.CreateDirectory(sDirT)
                    sDirT = sDirT & "\"
                Else
                    sDirT = sDirT & "\"
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' sMaquina is inserted into the SQL as given, so the caller supplies any quoting. No matching
    ''' row or any error returns "c:".
    ''' </summary>
    Function Sacar_Disco_Trabajo(ByVal bdMySqlTmp As ADODB.Connection, ByVal sMaquina As String) As String

        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim sDiscoTrabajoDatos As String

        Try
            sDiscoTrabajoDatos = ""
            sSql = "SELECT DiscoDat FROM Maquinas"
            sSql = sSql & " WHERE nbMaquina = " & sMaquina
            rs = New ADODB.Recordset
            rs.Open(sSql, bdMySqlTmp)
            If Not rs.EOF Then
                sDiscoTrabajoDatos = rs.Fields("DiscoDat").Value
            Else
                sDiscoTrabajoDatos = "c:"
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            sDiscoTrabajoDatos = "c:"
        End Try

        Sacar_Disco_Trabajo = sDiscoTrabajoDatos

    End Function

    ''' <summary>
    ''' The directory list is reversed so deeper folders are handled before their parents. Each
    ''' folder is removed only if it is already empty, and failures are skipped.
    ''' </summary>
    Sub BorrarRecorriendoDirectorios(ByVal sDirectorioABorrar As String)
        ' Borra todo el contenido del directorio pasado como dato
        Dim dlg As New FolderBrowserDialog
        Dim verRecurso As Microsoft.VisualBasic.FileIO.SearchOption

        Try
            For Each sDir As String In My.Computer.FileSystem.GetDirectories(sDirectorioABorrar,
                                                                         FileIO.SearchOption.SearchAllSubDirectories).Reverse()
                For Each sFich As String In My.Computer.FileSystem.GetFiles(sDir, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                    Try
                        My.Computer.FileSystem.DeleteFile(sFich)
                    Catch ex As Exception
                        ' Saltamos no pasa nada
                    End Try
                Next
                Try
                    My.Computer.FileSystem.DeleteDirectory(sDir, FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)
                Catch ex As Exception
                    ' Saltamos no pasa nada
                End Try
            Next
        Catch ex As Exception

        End Try

        ' This second pass deletes files still left anywhere below the root, including the root's
        ' own files. The root directory itself is kept.
        Try
            For Each sFich As String In My.Computer.FileSystem.GetFiles(sDirectorioABorrar,
                FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                Try
                    My.Computer.FileSystem.DeleteFile(sFich)
                Catch ex As Exception
                    ' Saltamos no pasa nada
                End Try
            Next
        Catch ex As Exception

        End Try

    End Sub

    Sub OntenerFGyFN(ByVal sXmlFile As String, ByRef sFN As String, ByRef sFG As String)

        sFN = ""
        sFG = ""
        Try
            Dim SubNode As Xml.XmlNodeList
            Dim oXml As New Xml.XmlDocument
            oXml.XmlResolver = Nothing
            oXml.Load(sXmlFile)
            SubNode = oXml.SelectNodes("*/DG")
            sFN = Trim(SubNode.Item(0).SelectSingleNode("@FN").Value)
            sFG = Trim(SubNode.Item(0).SelectSingleNode("@FG").Value)
            SubNode = Nothing
            oXml = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same query and item layout as CargarMaquinasMySql, but fills a CheckedListBox.
    ''' </summary>
    Sub CargarMaquinasChkLst(ByVal bdMySqlTmp As ADODB.Connection,
                                        ByVal ChkLst As CheckedListBox, ByVal sCond As String)

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
        If sCond <> "" Then sSql = sSql & " WHERE " & sCond
        sSql = sSql & " ORDER BY nbMaquina"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySqlTmp)
        ChkLst.Items.Clear()
        Do While Not rs.EOF

            ChkLst.Items.Add(New ELista(Trim(rs.Fields("nbMaquina").Value),
            CInt(rs.Fields("idMaquina").Value),
            Trim(rs.Fields("DiscoDat").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Only clients with idTipoEnvio below 3 are listed. sCond is joined with AND, and the item
    ''' data holds idTipoEnvio as text.
    ''' </summary>
    Sub CargarClientes(ByVal bdMySqlTmp As ADODB.Connection,
                                        ByVal ChkLst As CheckedListBox, ByVal sCond As String)

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT idCliente, nbCliente, idTipoEnvio FROM Clientes WHERE idTipoEnvio < 3"
        If sCond <> "" Then sSql = sSql & " AND  " & sCond
        sSql = sSql & " ORDER BY nbCliente"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySqlTmp)
        ChkLst.Items.Clear()
        Do While Not rs.EOF

            ChkLst.Items.Add(New ELista(Trim(rs.Fields("nbCliente").Value),
            CInt(rs.Fields("idCliente").Value),
            Trim(rs.Fields("idTipoEnvio").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Lists products with idTipoProducto below 7 as "SIGLAS-Nombre" with id 0. The siglas alone go
    ''' in the data field.
    ''' </summary>
    Sub CargarProductos(ByVal bdMySqlTmp As ADODB.Connection,
                                        ByVal ChkLst As CheckedListBox, ByVal sCond As String)

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT nbProducto, siglasProducto FROM Productos WHERE idTipoProducto < 7"
        If sCond <> "" Then sSql = sSql & " AND  " & sCond
        sSql = sSql & " ORDER BY siglasProducto"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySqlTmp)
        ChkLst.Items.Clear()
        Do While Not rs.EOF

            ChkLst.Items.Add(New ELista(Trim(rs.Fields("siglasProducto").Value) & "-" & Trim(rs.Fields("nbProducto").Value),
            0,
            Trim(rs.Fields("siglasProducto").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub


    ''' <summary>
    ''' Only competitions with idEstado 0 are listed. The data field is the id padded to five
    ''' digits, so 42 gives "00042".
    ''' </summary>
    Sub CargarCompeticiones(ByVal bdMySqlTmp As ADODB.Connection,
                                        ByVal ChkLst As CheckedListBox, ByVal sCond As String)

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT nbCompe, idCompe FROM Competiciones WHERE idEstado = 0"
        If sCond <> "" Then sSql = sSql & " AND  " & sCond
        sSql = sSql & " ORDER BY nbCompe"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySqlTmp)
        ChkLst.Items.Clear()
        Do While Not rs.EOF

            ChkLst.Items.Add(New ELista(Trim(rs.Fields("nbCompe").Value),
            CInt(rs.Fields("idCompe").Value),
            String.Format("{0:00000}", rs.Fields("idCompe").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub

    Sub CargarDeportes(ByVal bdMySqlTmp As ADODB.Connection, ByVal cb1 As ComboBox)

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT * FROM Conceptos "
        sSql = sSql & " WHERE idTipo = 4 ORDER BY nbConcepto"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySqlTmp)
        cb1.Items.Clear()
        cb1.Items.Add(New ELista("Todos", 0, ""))
        Do While Not rs.EOF

            cb1.Items.Add(New ELista(Trim(rs.Fields("nbConcepto").Value), CInt(rs.Fields("idConcepto").Value), ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub

    Sub CargarClientesMaster(ByVal bdMySqlTmp As ADODB.Connection, ByVal cb1 As ComboBox)

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT idClienteMaster, nbClienteMaster FROM ClientesMaster"
        sSql = sSql & " ORDER BY nbClienteMaster"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySqlTmp)
        cb1.Items.Clear()
        cb1.Items.Add(New ELista("Todos", 0, ""))
        Do While Not rs.EOF

            cb1.Items.Add(New ELista(Trim(rs.Fields("nbClienteMaster").Value), CInt(rs.Fields("idClienteMaster").Value), ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub
End Module
