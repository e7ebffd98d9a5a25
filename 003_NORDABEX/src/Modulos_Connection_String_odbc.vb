' Builds database connection strings and opens the shared MySQL ODBC connection that other modules
' read through odbcMysql. Sacar_String_ConexionOdbc picks a string format by connection type. For
' MySQL it hands off to Sacar_String_ConexionOdbc_XML, which checks that the configuration file
' exists and calls Leer_String_ConexionOdbc_XML to pick the active entry. These readers and the
' SQL Server branch all depend on the shared value iModoTrabajo, where 1 means local and 2 means
' server, and Leer_ModoTrabajo_XML returns that mode from the same file. Several failure paths
' show a message box, and some end the process with End.
Option Strict Off


Imports System.Xml
Imports System.Xml.XPath
Imports System.Data.Odbc

Module Modulos_Connection_String_odbc

    ''' <summary>
    ''' Read only by Cerrar_BBDD_MySQL_ODBC, which closes odbcMysql only while this is True.
    ''' </summary>
    Public bMySqlConnection As Boolean

    Public bdODBC As NORDABEX.ODBCconnection
    ''' <summary>
    ''' Replaced by Abrir_BBDD_MySQL_ODBC and used as the connection for the list loaders' queries.
    ''' </summary>
    Public odbcMysql As Odbc.OdbcConnection

    ''' <summary>
    ''' Connection type codes for Sacar_String_ConexionOdbc; the value 4 of BBDD_MYSQL is also what
    ''' the XML TIPO attribute must equal.
    ''' </summary>
    Public Const BBDD_ACCESS_2003 = 1
    Public Const BBDD_ACCESS_97 = 2
    Public Const BBDD_SQLSERVER = 3
    Public Const BBDD_MYSQL = 4
    Public Const BBDD_ACCESS_2007 = 5

    Public Const BBDD_ACCESS_ODBC = 10

    ''' <summary>
    ''' Devolver el string de conexión con los odbc
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, TipoAcceso As String, bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Dim sPassword As String
        Dim sCnn As String
        Dim sServerName As String

        sPassword = ""

        sCnn = ""

        ' Any type without a branch, BBDD_ACCESS_ODBC included, returns an empty string.
        Select Case iTipoConexion

            Case BBDD_ACCESS_2003, BBDD_ACCESS_2007

                ' ACCESS_2003 and ACCESS_2007 get the same Jet 4.0 string, and sPassword is never
                ' assigned beyond empty. The path is drive, directory and name joined with ".mdb"
                ' appended, so sUnidadDisco and sDirectorioBD must carry their own separators.
                sCnn = "Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = " & sPassword & ";"

            Case BBDD_ACCESS_97

                sCnn = "Provider = Microsoft.Jet.OLEDB.3.5; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = " & sPassword & ";"

            Case BBDD_SQLSERVER

                sServerName = ""

                ' Mode 1 targets the local SQLEXPRESS instance and mode 2 a named server; each
                ' value ends in "; " so it closes the Data Source part. Any other mode leaves Data
                ' Source empty.
                Select Case iModoTrabajo

                    Case 1
                        sServerName = "(local)\SQLEXPRESS; "

                    Case 2
                        sServerName = "sqlserver.example; "

                End Select

                sCnn = "Provider=SQLOLEDB; Data Source=" & sServerName & "Initial Catalog=" & sNombreBD & "; integrated security=SSPI; persist security info=True;"

            Case BBDD_MYSQL

                sCnn = Sacar_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)

                ' The configured string names the database "rallalin_allsports". It is replaced so
                ' the string points at sNombreBD instead.
                sCnn = Replace(sCnn, "rallalin_allsports", sNombreBD)

        End Select

        Return sCnn

    End Function

    Public Function Sacar_String_ConexionOdbc_XML(TipoAcceso As String, bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Dim sCnn As String

        sCnn = ""

        ' In mode 1 a missing file is fatal and ends the application, and read errors are not
        ' caught here. In mode 2 a missing file only warns and returns an empty string, and read
        ' errors are caught and shown. Any other mode returns an empty string.
        Select Case iModoTrabajo
            Case 1


                If Dir("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") = "" Then
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & vbCr & _
                           vbCr & _
                           "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                    End
                Else
                    sCnn = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                End If

            Case 2
                If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then

                    Try
                        sCnn = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                    Catch ex As Exception
                        MsgBox("Sacar_String_Conexion_XML, ERR : " & ex.ToString)
                    End Try

                Else
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & vbCr & _
                           vbCr & _
                           "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                End If

        End Select

        Return sCnn

    End Function
    Public Function Leer_String_ConexionOdbc_XML(TipoAcceso As String, bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Dim xmlDoc As XmlDocument
        Dim xmlnodelist As XmlNodeList
        Dim x As Short
        Dim bTipo As Boolean
        Dim sTipo As String

        Leer_String_ConexionOdbc_XML = ""

        ' Any access type other than R or W falls back to R; for example "X" searches for entries
        ' with TYPE="R".
        If (TipoAcceso <> "R") And (TipoAcceso <> "W") Then
            sTipo = "R"
        Else
            sTipo = TipoAcceso
        End If

        xmlDoc = New XmlDocument()
        ' With no resolver, loading does not fetch external entities or DTDs referenced by the
        ' file.
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_String_Conexion_XML, ERR : ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCr & vbCr & ex.ToString)
            Exit Function
        End Try

        xmlnodelist = Nothing

        ' The node path depends on both process bitness and mode; for example, a 64-bit process in
        ' mode 2 reads ParametrosBBDD_Servidor_MySQL_64.
        If bIs64BitProcess = True Then
            Select Case iModoTrabajo

                Case 1
                    xmlnodelist = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL_64/DataBase")

                Case 2
                    xmlnodelist = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL_64/DataBase")

            End Select

        Else

            Select Case iModoTrabajo

                Case 1
                    xmlnodelist = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL/DataBase")

                Case 2
                    xmlnodelist = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL/DataBase")

            End Select

        End If

        ' The first DataBase node whose TIPO is 4, whose ACTIVA is "1" and whose TYPE matches the
        ' access type wins. Its connection string is returned and its USER is written back through
        ' sUser. A non-numeric TIPO makes CShort throw.
        For x = 0 To xmlnodelist.Count - 1

            If CShort(xmlnodelist.Item(x).SelectSingleNode("@TIPO").Value) = 4 Then
                If xmlnodelist.Item(x).SelectSingleNode("@ACTIVA").Value = "1" Then
                    bTipo = False
                    ' bTipo becomes True in modes 1 and 2.
                    Select Case iModoTrabajo
                        Case 1
                            bTipo = True
                        Case 2
                            bTipo = True
                    End Select

                    If bTipo = True Then
                        If xmlnodelist.Item(x).SelectSingleNode("@TYPE").Value = sTipo Then
                            Leer_String_ConexionOdbc_XML = xmlnodelist.Item(x).SelectSingleNode("@STRCONEXION ").Value
                            sUser = xmlnodelist.Item(x).SelectSingleNode("@USER").Value
                            xmlnodelist = Nothing
                            xmlDoc = Nothing
                            Exit Function
                        End If
                    End If
                End If

            End If

        Next

        xmlnodelist = Nothing
        xmlDoc = Nothing

        ' With no matching node the user is told and the application ends, so this function never
        ' returns empty after a successful load.
        MsgBox("Leer_String_Conexion_XML, ERR : NO EXISTE NINGUNA CONEXIÓN Mysqltmp ACTIVA EN EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCrLf & ". Nodo: Configuracion/ParametrosBBDD_Servidor_MySQL_32/DataBase ó Configuracion/ParametrosBBDD_Local_MySQL_32/DataBase")
        End

    End Function
    Public Function Leer_ModoTrabajo_XML() As String

        Dim sCadena As String
        Dim xmlDoc As XmlDocument
        Dim xmlnodelist As XmlNodeList

        ' Defaults to "2" (server). The default is returned when loading fails or the node is
        ' missing, and it replaces any value other than "1" or "2".
        sCadena = Trim(2)

        xmlDoc = New XmlDocument()
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString)
            Return sCadena
        End Try

        xmlnodelist = Nothing

        Try
            xmlnodelist = xmlDoc.SelectNodes("Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO")
            If xmlnodelist.Count > 0 Then
                ' Only the first MODO_TRABAJO node counts, and its text is trimmed, so " 1 " reads
                ' as "1".
                sCadena = Trim(xmlnodelist(0).InnerText)
                If sCadena <> "1" And sCadena <> "2" Then
                    MsgBox("Leer_ModoTrabajo_XML: Modo de trabajo incorrecto: " & sCadena & ". Su valor ha de ser 1= Local, 2=Servidor. Se asume 2=Servidor por defecto")
                    sCadena = "2"
                End If
            Else
                MsgBox("Leer_ModoTrabajo_XML: No existe el nodo 'Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO'. Se asume 2=Servidor por defecto")
            End If

            xmlnodelist = Nothing
            xmlDoc = Nothing

        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString)
        End Try

        Return sCadena

    End Function
    Public Function Abrir_BBDD_MySQL_ODBC(TipoAcceso As String, bIs64BitProcess As Boolean, ByRef sUser As String) As Boolean

        Abrir_BBDD_MySQL_ODBC = False

        ' Closing first releases any earlier connection; errors raised here, such as when none
        ' exists yet, are ignored.
        Try
            OdbcMysql.Close()
            OdbcMysql = Nothing
        Catch ex As Exception

        End Try

        Try
            bdODBC = New NORDABEX.ODBCconnection
            ' This fixed database name matches the name that Sacar_String_ConexionOdbc replaces,
            ' so a string built there for this call keeps its configured database.
            OdbcMysql = bdODBC.OpenDatabaseOdbc("", "", "rallalin_allsports", BBDD_MYSQL, TipoAcceso, bIs64BitProcess, sUser)
            bdODBC = Nothing

            ' A Nothing result means the open failed without throwing, and the function returns
            ' False without a message.
            If IsNothing(odbcMysql) Then
                Abrir_BBDD_MySQL_ODBC = False
                Exit Function
            End If

            Abrir_BBDD_MySQL_ODBC = True

        Catch ex As Exception
            Abrir_BBDD_MySQL_ODBC = False
            MsgBox("Abrir_BBDD_MySQL_ODBC, ERR: " & ex.ToString)
        End Try

    End Function
    Public Sub Cerrar_BBDD_MySQL_ODBC()

        ' The close is tried only while the flag is True, and its errors are swallowed; the flag
        ' is reset to False either way.
        If bMySqlConnection = True Then
            Try
                odbcMysql.Close()
            Catch ex As Exception

            End Try
        End If

        bMySqlConnection = False

    End Sub

End Module
