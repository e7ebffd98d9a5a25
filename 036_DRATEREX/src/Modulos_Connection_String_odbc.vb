' Builds database connection strings for the numbered database kinds and opens or closes a shared
' MySQL ODBC connection. Sacar_String_ConexionOdbc composes Jet or SQL Server strings itself and,
' for MySQL, delegates to Sacar_String_ConexionOdbc_XML. That function checks that the
' configuration file exists, then calls Leer_String_ConexionOdbc_XML, which picks a DataBase node
' by process bitness, working mode, TIPO, ACTIVA and TYPE. Leer_ModoTrabajo_XML reads the working
' mode from the same file. The module-level odbcMysql is replaced by Abrir_BBDD_MySQL_ODBC and
' closed by Cerrar_BBDD_MySQL_ODBC only while bMySqlConnection is True.
Imports System.Xml
Imports System.Xml.Serialization

Module Modulos_Connection_String_odbc
    ''' <summary>
    ''' Values for iTipoConexion in Sacar_String_ConexionOdbc; BBDD_MYSQL is also compared with each
    ''' configuration node's TIPO attribute.
    ''' </summary>
    Public Const BBDD_ACCESS_2003 = 1
    Public Const BBDD_ACCESS_97 = 2
    Public Const BBDD_SQLSERVER = 3
    Public Const BBDD_MYSQL = 4
    Public Const BBDD_ACCESS_2007 = 5
    Public Const BBDD_ACCESS_ODBC = 10


    Public bMySqlConnection As Boolean ' Para controlar si el recurso mysql está abierto y cerrarlo
    Public bdODBC As ODBCconnection

    ''' <summary>
    ''' Shared connection: Abrir_BBDD_MySQL_ODBC closes and replaces it, and Cerrar_BBDD_MySQL_ODBC
    ''' closes it.
    ''' </summary>
    Public odbcMysql As System.Data.Odbc.OdbcConnection


    ''' <summary>
    ''' Returns an empty string for any iTipoConexion other than 1 to 5, including BBDD_ACCESS_ODBC
    ''' (10). Only case 4 writes sUser. The Access path is concatenated with no separator added, so
    ''' the parts must carry their own, e.g. "C:", "\Datos\", "Liga" gives C:\Datos\Liga.mdb.
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String
        Dim stPassword As String = ""
        Dim stConexion As String = ""
        Select Case iTipoConexion
            ' Access 2003 (1) and Access 2007 (5) share the Jet 4.0 provider and the .mdb
            ' extension.
            Case 1, 5 'Acceso 2.000
                stConexion = "Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = " & stPassword & ";"
            Case 2 'Access97
                stConexion = "Provider = Microsoft.Jet.OLEDB.3.5; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = " & stPassword & ";"
            Case 3 'SqlServer
                Dim sInstancia = ""
                ' An iModoTrabajo other than 1 or 2 leaves the instance empty, so Data Source is
                ' followed directly by Initial Catalog.
                Select Case iModoTrabajo
                    Case 1
                        sInstancia = "(local)\SQLEXPRESS; "
                    Case 2
                        sInstancia = "dbserver.example; "
                End Select
                stConexion = "Provider=SQLOLEDB; Data Source=" & sInstancia & "Initial Catalog=" & sNombreBD & "; integrated security=SSPI; persist security info=True;"
            Case 4 'MySQLODBC
                stConexion = Sacar_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                ' The configured MySQL string names the database rallalin_allsports; replacing
                ' that text retargets it at sNombreBD.
                stConexion = Replace(stConexion, "rallalin_allsports", sNombreBD)
        End Select
        Sacar_String_ConexionOdbc = stConexion
    End Function

    'Saca el string de conexion segun el fichero XML
    Public Function Sacar_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String
        ' Stays empty when iModoTrabajo is neither 1 nor 2, or when the server-mode read throws.
        Sacar_String_ConexionOdbc_XML = ""
        Select Case iModoTrabajo

            Case 1 'Local
                ' In local mode a missing file ends the whole application after the message; in
                ' server mode it only shows a message and returns empty. Read exceptions are
                ' caught only in server mode and propagate in local mode.
                If Dir("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") = "" Then
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                    End
                Else
                    Sacar_String_ConexionOdbc_XML = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                End If
            Case 2 'Servidor
                If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then
                    Try
                        Sacar_String_ConexionOdbc_XML = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                    Catch ex As Exception
                        MsgBox("Sacar_String_Conexion_XML, ERR : " & ex.ToString)
                    End Try
                Else
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                End If
        End Select
    End Function

    ''' <summary>
    ''' Returns STRCONEXION of the first DataBase node, in document order, whose TIPO equals
    ''' BBDD_MYSQL (4), whose ACTIVA is "1" and whose TYPE matches the access type, and copies that
    ''' node's USER into sUser. A load failure returns empty; no match ends the application.
    ''' </summary>
    Public Function Leer_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String
        Leer_String_ConexionOdbc_XML = ""
        Const sCtte_xml_Servidor64 As String = "Configuracion/ParametrosBBDD_Servidor_MySQL_64/DataBase"
        Const sCtte_xml_Servidor32 As String = "Configuracion/ParametrosBBDD_Servidor_MySQL/DataBase"
        Const sCtte_xml_Local64 As String = "Configuracion/ParametrosBBDD_Local_MySQL_64/DataBase"
        Const sCtte_xml_Local32 As String = "Configuracion/ParametrosBBDD_Local_MySQL/DataBase"
        Dim i As Short
        Dim xmlDoc As New XmlDocument
        Dim ObjNodeList As XmlNodeList
        Dim xTipoAcceso As String
        ' Any access type other than "R" or "W", including empty, is treated as "R".
        If TipoAcceso <> "R" And TipoAcceso <> "W" Then
            xTipoAcceso = "R"
        Else

            xTipoAcceso = TipoAcceso
        End If
        xmlDoc = New XmlDocument

        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_String_Conexion_XML, ERR : ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCr & vbCr & ex.ToString)
            Exit Function
        End Try

        ObjNodeList = Nothing
        ' The node path depends on bitness and mode, e.g. a 64-bit process in mode 2 reads
        ' ParametrosBBDD_Servidor_MySQL_64/DataBase.
        If bIs64BitProcess Then
            Select Case iModoTrabajo
                Case 1 'Local
                    ObjNodeList = xmlDoc.SelectNodes(sCtte_xml_Local64)
                Case 2 'Servidor
                    ObjNodeList = xmlDoc.SelectNodes(sCtte_xml_Servidor64)
            End Select
        Else
            Select Case iModoTrabajo
                Case 1 'Local
                    ObjNodeList = xmlDoc.SelectNodes(sCtte_xml_Local32)
                Case 2 'Servidor
                    ObjNodeList = xmlDoc.SelectNodes(sCtte_xml_Servidor32)
            End Select
        End If
        For i = 0 To CShort(ObjNodeList.Count - 1)
            If CShort(ObjNodeList.Item(i).SelectSingleNode("@TIPO").Value) = BBDD_MYSQL Then 'Solo me interesan las conexiones MySql
                If ObjNodeList.Item(i).SelectSingleNode("@ACTIVA").Value = "1" Then
                    Dim bOkConexion As Boolean = False
                    ' Both modes set bOkConexion True, so every active MySQL node reaches the TYPE
                    ' check.
                    Select Case iModoTrabajo
                        Case 1 'Local
                            bOkConexion = True
                        Case 2 'Servidor
                            bOkConexion = True
                    End Select

                    If bOkConexion Then
                        If ObjNodeList.Item(i).SelectSingleNode("@TYPE").Value = xTipoAcceso Then
                            Leer_String_ConexionOdbc_XML = ObjNodeList.Item(i).SelectSingleNode("@STRCONEXION ").Value
                            sUser = ObjNodeList.Item(i).SelectSingleNode("@USER").Value
                            ObjNodeList = Nothing
                            xmlDoc = Nothing
                            Exit Function
                        End If
                    End If
                End If
            End If
        Next
        ObjNodeList = Nothing
        xmlDoc = Nothing
        ' Reached only when no node matched; End then terminates the application, so this path
        ' never returns to the caller.
        MsgBox("Leer_String_Conexion_XML, ERR : NO EXISTE NINGUNA CONEXIÓN Mysqltmp ACTIVA EN EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCrLf & ". Nodo: Configuracion/ParametrosBBDD_Servidor_MySQL_32/DataBase ó Configuracion/ParametrosBBDD_Local_MySQL_32/DataBase")
        End
    End Function

    ''' <summary>
    ''' Returns "1" or "2" as text. It defaults to "2" when the file cannot be loaded, when
    ''' MODO_TRABAJO is absent, or when its trimmed text is anything else; Trim(2) turns the number
    ''' into "2".
    ''' </summary>
    Public Function Leer_ModoTrabajo_XML() As String
        Dim sModoTrabajo As String = Trim(2)
        Dim xmlDoc As New XmlDocument
        Dim ObjNodeList As XmlNodeList
        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString)
            GoTo Leer_ModoTrabajo_XML_End
        End Try
        ObjNodeList = Nothing
        Try
            ObjNodeList = xmlDoc.SelectNodes("Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO")
            If ObjNodeList.Count > 0 Then
                ' Only the first MODO_TRABAJO node is used, and surrounding whitespace is removed,
                ' e.g. " 1 " becomes "1".
                sModoTrabajo = Trim(ObjNodeList.Item(0).InnerText)
                If sModoTrabajo <> "1" And sModoTrabajo <> "2" Then
                    MsgBox("Leer_ModoTrabajo_XML: Modo de trabajo incorrecto: " & sModoTrabajo & ". Su valor ha de ser 1= Local, 2=Servidor. Se asume 2=Servidor por defecto")
                    sModoTrabajo = "2"
                End If
            Else
                MsgBox("Leer_ModoTrabajo_XML: No existe el nodo 'Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO'. Se asume 2=Servidor por defecto")
            End If

            ObjNodeList = Nothing
            xmlDoc = Nothing
        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString)
        End Try
Leer_ModoTrabajo_XML_End:
        Leer_ModoTrabajo_XML = sModoTrabajo
    End Function


    ''' <summary>
    ''' Returns True when OpenDatabaseOdbc returns a connection object, and False when it returns
    ''' Nothing or throws.
    ''' </summary>
    Public Function Abrir_BBDD_MySQL_ODBC(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As Boolean

        Abrir_BBDD_MySQL_ODBC = False


        ' Closes any previous connection first. The empty Catch absorbs the exception raised when
        ' odbcMysql is still Nothing, so the first call also proceeds.
        Try
            odbcMysql.Close()
            odbcMysql = Nothing
        Catch ex As Exception

        End Try


        Try
            bdODBC = New ODBCconnection
            odbcMysql = bdODBC.OpenDatabaseOdbc("", "", "rallalin_allsports", BBDD_MYSQL, TipoAcceso, bIs64BitProcess, sUser)
            ' Only the returned connection is kept; the helper object is dropped right after
            ' opening.
            bdODBC = Nothing

            If IsNothing(odbcMysql) Then
                Abrir_BBDD_MySQL_ODBC = False
            Else
                Abrir_BBDD_MySQL_ODBC = True
            End If

        Catch ex As Exception
            Abrir_BBDD_MySQL_ODBC = False

            MsgBox("Abrir_BBDD_MySQL_ODBC, ERR: " & ex.ToString)
        End Try


    End Function


    ''' <summary>
    ''' Leaves odbcMysql untouched unless bMySqlConnection is True and ignores close errors. Because
    ''' the flag is always cleared, a second call closes nothing.
    ''' </summary>
    Public Sub Cerrar_BBDD_MySQL_ODBC()
        If bMySqlConnection Then
            Try
                odbcMysql.Close()
            Catch ex As Exception

            End Try
        End If
        bMySqlConnection = False
    End Sub
End Module
