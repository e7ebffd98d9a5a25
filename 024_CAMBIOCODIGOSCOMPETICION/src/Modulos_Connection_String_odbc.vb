' Builds connection strings and opens the shared MySQL ODBC connection that other modules query
' through odbcMySQL. Abrir_BBDD_MySQL_ODBC closes any previous connection and obtains a new one
' from OpenDatabaseOdbc with connection type 4. For type 4, Sacar_String_ConexionOdbc goes through
' Sacar_String_ConexionOdbc_XML to Leer_String_ConexionOdbc_XML, which picks a string from the XML
' config file by working mode, process bitness and access type. The module-level iModoTrabajo
' decides which branches run throughout. Several failure paths log a message and then stop the
' whole application with End.
Imports System.Xml
Imports System.Xml.XPath

Module Modulos_Connection_String_odbc

    ''' <summary>
    ''' bdODBC lives only during Abrir_BBDD_MySQL_ODBC. odbcMySQL is the shared connection, for
    ''' example for Cargar_Deportes. bMySQLAbierta decides whether Cerrar_BBDD_MySQL_ODBC tries to
    ''' close it.
    ''' </summary>
    Public bdODBC As ODBCconnection
    Public odbcMySQL As Odbc.OdbcConnection
    Public bMySQLAbierta As Boolean

    ''' <summary>
    ''' Type 3 yields a SQL Server OLE DB string using Windows authentication, with the server
    ''' chosen by iModoTrabajo. Type 4 takes the MySQL string from the config file. Any other type
    ''' returns an empty string.
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, _
                                          ByVal sNombreBD As String, ByVal iTipoConexion As Short, _
                                          ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean) _
As String

        Dim sCadena As String
        Dim sCadenaServer As String

        sCadena = ""
        Select Case iTipoConexion

            Case 3
                sCadenaServer = ""
                Select Case iModoTrabajo
                    Case MODO_TRABAJO_EN_LOCAL
                        ' Each server value ends in "; " so it joins directly to the Initial
                        ' Catalog part.
                        sCadenaServer = "(local)\SQLEXPRESS; "
                    Case MODO_TRABAJO_EN_SERVIDOR
                        sCadenaServer = "dbserver2.example; "
                End Select

                sCadena = "Provider=SQLOLEDB; " & _
                    "Data Source=" & sCadenaServer & _
                    "Initial Catalog=" & sNombreBD & _
                    "; integrated security=SSPI; persist security info=True;"

            Case 4
                sCadena = Sacar_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess)
                ' For example, with sNombreBD set to X, a configured string that names
                ' rallalin_allsports now names X. A string without that text is returned
                ' unchanged.
                sCadena = Replace(sCadena, "rallalin_allsports", sNombreBD)

        End Select

        Sacar_String_ConexionOdbc = sCadena

    End Function


    ''' <summary>
    ''' In local mode, a missing config file is logged and the application ends. In server mode it
    ''' is only logged and read errors are caught, so an empty string comes back. A mode value
    ''' matching neither case also returns an empty string.
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean) As String
        Dim sSCON As String

        sSCON = ""
        Select Case iModoTrabajo
            Case MODO_TRABAJO_EN_LOCAL 'local
                ' Dir returns an empty string when no file matches the path.
                If Dir("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") = "" Then
                    WriteLog("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                    End
                Else
                    sSCON = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess)
                End If

            Case MODO_TRABAJO_EN_SERVIDOR 'Servidor
                If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then
                    Try
                        sSCON = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess)

                    Catch ex As Exception
                        WriteLog("Sacar_String_Conexion_XML, ERR : " & ex.ToString)
                    End Try
                Else
                    WriteLog("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                End If
        End Select

        Sacar_String_ConexionOdbc_XML = sSCON
    End Function
    ''' <summary>
    ''' Returns the STRCONEXION attribute of the first DataBase node whose TIPO is 4, ACTIVA is 1
    ''' and TYPE equals the access type. That node is searched in the section chosen by bitness and
    ''' mode. Any access type other than R or W is treated as R, so an empty string reads the R
    ''' entry. A config file that fails to load returns an empty string, but finding no matching
    ''' node ends the application.
    ''' </summary>
    Public Function Leer_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean) As String
        Dim xmlDE As XmlDocument
        Dim xn1 As XmlNodeList
        Dim ii As Short
        Dim bok As Boolean
        Dim sTypeAcceso As String

        Leer_String_ConexionOdbc_XML = ""
        If TipoAcceso <> "R" And TipoAcceso <> "W" Then
            sTypeAcceso = "R"
        Else
            sTypeAcceso = TipoAcceso
        End If

        xmlDE = New XmlDocument
        Try
            xmlDE.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            WriteLog("Leer_String_Conexion_XML, ERR : ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & Chr(13) & Chr(13) & ex.ToString)
            Exit Function
        End Try

        xn1 = Nothing
        If bIs64BitProcess Then
            Select Case iModoTrabajo
                Case MODO_TRABAJO_EN_LOCAL
                    xn1 = xmlDE.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL_64/DataBase")
                Case MODO_TRABAJO_EN_SERVIDOR
                    xn1 = xmlDE.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL_64/DataBase")
            End Select
        Else
            Select Case iModoTrabajo
                Case MODO_TRABAJO_EN_LOCAL
                    xn1 = xmlDE.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL/DataBase")
                Case MODO_TRABAJO_EN_SERVIDOR
                    xn1 = xmlDE.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL/DataBase")
            End Select
        End If

        For ii = 0 To xn1.Count - 1
            If CShort(xn1.Item(ii).SelectSingleNode("@TIPO").Value) = 4 Then
                If xn1.Item(ii).SelectSingleNode("@ACTIVA").Value = "1" Then  'activa

                    bok = False
                    Select Case iModoTrabajo
                        Case MODO_TRABAJO_EN_LOCAL 'local
                            bok = True
                        Case MODO_TRABAJO_EN_SERVIDOR 'Servidor
                            bok = True
                    End Select

                    If bok = True Then
                        If xn1.Item(ii).SelectSingleNode("@TYPE").Value = sTypeAcceso Then ' "R" ó "W"
                            ' Cleanup happens before the early exit because the shared cleanup
                            ' after the loop is skipped on this path.
                            Leer_String_ConexionOdbc_XML = xn1.Item(ii).SelectSingleNode("@STRCONEXION ").Value

                            xn1 = Nothing
                            xmlDE = Nothing

                            Exit Function
                        End If

                    End If
                End If
            End If
        Next

        xn1 = Nothing
        xmlDE = Nothing

        ' Reached only when no node qualified. End stops the application here instead of returning
        ' an empty string.
        WriteLog("Leer_String_Conexion_XML, ERR : NO EXISTE NINGUNA CONEXIÓN MySQL ACTIVA EN EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCrLf & _
        ". Nodo: Configuracion/ParametrosBBDD_Servidor_MySQL_32/DataBase ó Configuracion/ParametrosBBDD_Local_MySQL_32/DataBase")
        End
    End Function

    ''' <summary>
    ''' Returns the working mode text, accepting only 1 (local) or 2 (server). A missing node, an
    ''' unreadable file or any other value gives 2. For example, a configured 3 is logged and
    ''' replaced with 2.
    ''' </summary>
    Public Function Leer_ModoTrabajo_XML() As String
        Dim xmlDE As XmlDocument
        Dim xn As XmlNodeList

        ' Set first so every early exit returns server mode.
        Leer_ModoTrabajo_XML = Trim(CStr(2))

        xmlDE = New XmlDocument
        Try
            xmlDE.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            WriteLog("Leer_ModoTrabajo_XML, ERR : " & ex.ToString)
            Exit Function
        End Try

        xn = Nothing
        Try
            xn = xmlDE.SelectNodes("Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO")
            If xn.Count > 0 Then
                Leer_ModoTrabajo_XML = Trim(xn.Item(0).InnerText)
                If Leer_ModoTrabajo_XML <> "1" And Leer_ModoTrabajo_XML <> "2" Then
                    WriteLog("Leer_ModoTrabajo_XML: Modo de trabajo incorrecto: " & Leer_ModoTrabajo_XML & ". Su valor ha de ser 1= Local, 2=Servidor. Se asume 2=Servidor por defecto")
                    Leer_ModoTrabajo_XML = "2"
                End If
            Else
                WriteLog("Leer_ModoTrabajo_XML: No existe el nodo 'Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO'. Se asume 2=Servidor por defecto")
            End If
            xn = Nothing
            xmlDE = Nothing
        Catch ex As Exception
            WriteLog("Leer_ModoTrabajo_XML, ERR : " & ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when OpenDatabaseOdbc hands back a connection object, and leaves
    ''' bMySQLAbierta unchanged.
    ''' </summary>
    Public Function Abrir_BBDD_MySQL_ODBC(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean) As Boolean

        Abrir_BBDD_MySQL_ODBC = False

        ' On the first call odbcMySQL is Nothing and Close throws. The empty Catch lets the open
        ' proceed anyway.
        Try
            odbcMySQL.Close()
            odbcMySQL = Nothing
        Catch ex As Exception

        End Try

        Try
            bdODBC = New ODBCconnection
            odbcMySQL = bdODBC.OpenDatabaseOdbc("", "", "rallalin_allsports", 4, TipoAcceso, bIs64BitProcess)
            ' Only odbcMySQL is kept; the helper object is released right after the open.
            bdODBC = Nothing

            If IsNothing(odbcMySQL) Then
                Abrir_BBDD_MySQL_ODBC = False
            Else
                Abrir_BBDD_MySQL_ODBC = True
            End If
        Catch ex As Exception
            Abrir_BBDD_MySQL_ODBC = False
            WriteLog("Abrir_BBDD_MySQL_ODBC, ERR: " & ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Closes odbcMySQL only while bMySQLAbierta is True and ignores any close error. It always
    ''' clears the flag but keeps the connection object itself.
    ''' </summary>
    Public Sub Cerrar_BBDD_MySQL_ODBC()
        If bMySQLAbierta = True Then
            Try
                odbcMySQL.Close()
            Catch ex As Exception

            End Try
        End If

        bMySQLAbierta = False
    End Sub

End Module
