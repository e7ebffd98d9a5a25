''' <summary>
''' Builds connection strings and keeps the shared MySQL link odbcMysql used by queries in other
''' modules.
''' </summary>
Module Modulos_Connection_String_odbc

    '----------------------------------------------------------------------------------------
    '25-02-2014: Para evitar la pedida del NS del servidor de bbdd necesito saber de las conexiones a la bbdd 
    'con Provier y ODBC:
    'a.  con Provider solo se trata de SQLServer
    'b. con ODBC sólo se utillza MySqlConnection  porque no hay driver ODBC que reconozca la extensión de 
    'los ficheros .mdb de Access

    Public bMySqlConnection As Boolean                  'TRUE = Hay conexión a MySQL Y no SQLServer
    Public bdODBC As ODBCconnection                     'Objeto clase
    Public odbcMysql As Odbc.OdbcConnection

#Region "Constantes"

    'Conexion a las bases de datos 
    Public Const BBDD_ACCESS_2003 = 1
    Public Const BBDD_ACCESS_97 = 2
    Public Const BBDD_SQLSERVER = 3
    ''' <summary>
    ''' Also compared with the TIPO attribute of each DataBase node in the XML file.
    ''' </summary>
    Public Const BBDD_MYSQL = 4
    Public Const BBDD_ACCESS_2007 = 5
    Public Const BBDD_ACCESS_ODBC = 10

#End Region


#Region "STRING CONEXION"

    '********************************************************************************************************************************
    'GENERAR EL STRING DE CONEXION
    'sUnidadDisco: Unidad de disco
    'sDirectorioBD: Directorio donde está la BD dentro de la unidad de disco
    'sNombreBD: Nombre de la base de datos
    'iTipoConexion: 1= Access 2003 (*.mdb)
    '               2= Access 97 (*.mdb)
    '               3= SQLServer
    '               4= MySql
    '               5= Access 2007 (*.mdb)
    'sTipoAcceso: R=READ, W=WRITE solo se utiliza con MySql
    'bIs64BitProcess: true si la instacia es de 64 bits. Solo se utiliza con MySQL (iTipoConexion=4)
    'sUser: usuario de la conexión MySQL (iTipoConexion=4). Se devuelve del metodo. Variable ByRef
    '*********************************************************************************************************************************
    Public Function Sacar_String_ConexionOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, _
                                          ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Dim sPassAccess As String = ""
        Dim sActiveConnection As String = ""    'modulo

        '----------------------------------------------------------
        'ULTIMA MODIFICACION: 
        '03-feb-2014.
        'Se realiza para SqlServer. NO PARA ACCESS
        '----------------------------------------------------------
        Sacar_String_ConexionOdbc = ""
        ' Types not listed here return an empty string.
        Select Case iTipoConexion
            Case BBDD_ACCESS_2003, BBDD_ACCESS_2007
                sActiveConnection = "Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info= False; " & _
                                    "Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; " & _
                                    "Jet OLEDB:Database Password = " & sPassAccess & ";"

            Case BBDD_ACCESS_97
                sActiveConnection = "Provider = Microsoft.Jet.OLEDB.3.5; Persist Security Info= False; " & _
                                    "Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; " & _
                                    "Jet OLEDB:Database Password = " & sPassAccess & ";"

            Case BBDD_SQLSERVER
                Dim Server As String = ""

                ' Each Server value already ends in "; ", so it is concatenated straight into the
                ' string, e.g. "Data Source=(local)\SQLEXPRESS; Initial Catalog=...". Any other
                ' mode leaves Server empty.
                Select Case iModoTrabajo
                    Case 1
                        Server = "(local)\SQLEXPRESS; "                                     'Equipo local

                    Case 2
                        Server = "servidor2.example; "                                      'Servidor Deportes
                End Select

                sActiveConnection = "Provider=SQLOLEDB; " & "Data Source=" & Server & "Initial Catalog=" & sNombreBD & "; " & "integrated security=SSPI; persist security info=True;"

            Case BBDD_MYSQL
                sActiveConnection = Sacar_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                ' The stored string names rallalin_allsports; it is swapped for sNombreBD so one
                ' XML entry serves any database. Replace is case-sensitive here.
                sActiveConnection = Replace(sActiveConnection, "rallalin_allsports", sNombreBD)

        End Select

        Sacar_String_ConexionOdbc = sActiveConnection

    End Function

    Public Function Sacar_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Sacar_String_ConexionOdbc_XML = ""

        ' In local mode a missing file ends the application; in server mode it only warns and
        ' returns an empty string. Any other mode returns an empty string with no message.
        Select Case iModoTrabajo
            Case 1          'LOCAL
                ' Dir returns an empty string when the file does not exist.
                If Dir("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") = "" Then
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & ControlChars.Cr & ControlChars.Cr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                    End
                End If

                Sacar_String_ConexionOdbc_XML = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)

            Case 2          'SERVIDOR
                'Comprobar que existe el fichero de configuración
                If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then
                Else
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & ControlChars.Cr & ControlChars.Cr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                    Exit Function
                End If

                ' Only in server mode are read errors caught at this level.
                Try
                    Sacar_String_ConexionOdbc_XML = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)

                Catch ex As Exception
                    MsgBox("Sacar_String_Conexion_XML, ERR : " & ex.ToString())
                End Try
        End Select

    End Function

    '-----------------------------------------------------------------------------------------
    'Lee de C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml para obtener la cadena de conexión
    'y el usuario de MySQL
    Public Function Leer_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Leer_String_ConexionOdbc_XML = ""
        Dim sTipoAcceso As String

        ' Anything other than exactly "R" or "W", including lowercase, falls back to read access.
        If TipoAcceso <> "R" And TipoAcceso <> "W" Then
            sTipoAcceso = "R"
        Else
            sTipoAcceso = TipoAcceso
        End If


        Dim xmlDoc As New Xml.XmlDocument
        ' With no resolver, external resources referenced by the file are not fetched while
        ' loading.
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_String_Conexion_XML, ERR : ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & ControlChars.Cr & ControlChars.Cr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & ControlChars.Cr & ControlChars.Cr & ex.ToString())
            Exit Function
        End Try

        Dim nodes As Xml.XmlNodeList = Nothing

        ' Four node sets exist: local or server, each for 32-bit and 64-bit processes.
        If bIs64BitProcess Then
            Select Case iModoTrabajo
                Case 1          'LOCAL
                    nodes = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL_64/DataBase")
                Case 2          'SERVIDOR
                    nodes = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL_64/DataBase")
            End Select

        Else
            Select Case iModoTrabajo
                Case 1          'LOCAL
                    nodes = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL/DataBase")
                Case 2          'SERVIDOR
                    nodes = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL/DataBase")
            End Select
        End If

        ' The first node with TIPO equal to BBDD_MYSQL, ACTIVA "1" and TYPE equal to the access
        ' type wins; later matches are ignored.
        For iNodo As Int16 = 0 To nodes.Count - 1
            ' TIPO is converted to Short, so a non-numeric value throws here.
            Dim s As Short = nodes.Item(iNodo).SelectSingleNode("@TIPO").Value
            If s = BBDD_MYSQL Then
                If nodes.Item(iNodo).SelectSingleNode("@ACTIVA").Value = "1" Then
                    ' Both known modes set bCuarto, so the choice depends on TYPE alone.
                    Dim bCuarto As Boolean = False
                    Select Case iModoTrabajo
                        Case 1          'LOCAL
                            bCuarto = True


                        Case 2          'SERVIDOR
                            bCuarto = True

                    End Select
                    If bCuarto Then
                        If nodes.Item(iNodo).SelectSingleNode("@TYPE").Value = sTipoAcceso Then
                            Leer_String_ConexionOdbc_XML = nodes.Item(iNodo).SelectSingleNode("@STRCONEXION ").Value
                            sUser = nodes.Item(iNodo).SelectSingleNode("@USER").Value
                            Exit Function
                        End If
                    End If
                End If
            End If
        Next

        ' Reached only when no node matched; End then terminates the application, so this path
        ' never returns to the caller.
        MsgBox("Leer_String_Conexion_XML, ERR : NO EXISTE NINGUNA CONEXIÓN Mysqltmp ACTIVA EN EL FICHERO DE CONFIGURACIÓN" & ControlChars.Cr & ControlChars.Cr & _
               "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & ControlChars.CrLf & _
               ". Nodo: Configuracion/ParametrosBBDD_Servidor_MySQL_32/DataBase ó Configuracion/ParametrosBBDD_Local_MySQL_32/DataBase")

        End
    End Function

    '-----------------------------------------------------------------------------------------
    'Función Leer_ModoTrabajo_XML: busca el nodo MODO_TRABAJO del XML C:\Drasara\Config\CFG_MYSQL_CONNECTION
    'para saber si esta trabajando en modo 1=Local (el propio pc), 2= Servidor (servidor remoto)
    'y devuelve dicho modo de trabajo (2=Servidor por defecto)
    '-----------------------------------------------------------------------------------------
    Public Function Leer_ModoTrabajo_XML() As String

        ' The result is a string; "2" is kept when the file cannot be loaded or the node is
        ' missing.
        Leer_ModoTrabajo_XML = Trim(CStr(2))   'Inicializa a 2

        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.XmlResolver = Nothing

        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString())
            GoTo salir
        End Try

        Dim nodes As Xml.XmlNodeList = Nothing

        Try
            nodes = xmlDoc.SelectNodes("Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO")
            If nodes.Count > 0 Then
                Leer_ModoTrabajo_XML = Trim(nodes(0).InnerText)

                ' After trimming, only "1" or "2" are accepted; any other text is replaced by "2".
                If Leer_ModoTrabajo_XML <> "1" And Leer_ModoTrabajo_XML <> "2" Then
                    MsgBox("Leer_ModoTrabajo_XML: Modo de trabajo incorrecto: " & Leer_ModoTrabajo_XML & _
                           ". Su valor ha de ser 1= Local, 2=Servidor. Se asume 2=Servidor por defecto")
                    Leer_ModoTrabajo_XML = "2"
                End If

            Else
                MsgBox("Leer_ModoTrabajo_XML: No existe el nodo 'Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO'. Se asume 2=Servidor por defecto")
            End If

        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString())
        End Try

salir:

    End Function

#End Region


#Region "ABRE LA CONEXION DE LA BASE DE DATOS ODBC"

    ''' <summary>
    ''' Returns True only when a connection object was obtained; sUser receives the MySQL user read
    ''' from the settings.
    ''' </summary>
    Public Function Abrir_BBDD_MySQL_ODBC(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As Boolean

        Abrir_BBDD_MySQL_ODBC = False
        Try
            ' On the first call odbcMysql is Nothing; the resulting exception is swallowed so the
            ' open can go ahead.
            odbcMysql.Close()
            odbcMysql = Nothing
        Catch ex As Exception

        End Try

        Try
            bdODBC = New ODBCconnection
            ' A Nothing result is reported as False without a message; exceptions show a message
            ' box and also return False.
            odbcMysql = bdODBC.OpenDatabaseOdbc("", "", "rallalin_allsports", BBDD_MYSQL, TipoAcceso, bIs64BitProcess, sUser)
            bdODBC = Nothing

            If IsNothing(odbcMysql) Then
                Abrir_BBDD_MySQL_ODBC = False
                Exit Function
            End If

            Abrir_BBDD_MySQL_ODBC = True

        Catch ex As Exception
            Abrir_BBDD_MySQL_ODBC = False
            MsgBox("Abrir_BBDD_MySQL_ODBC, ERR: " & ex.ToString())

        End Try

    End Function

    Public Sub Cerrar_BBDD_MySQL_ODBC()

        ' The link is closed only when bMySqlConnection is True; the flag is cleared either way
        ' and odbcMysql stays assigned.
        If bMySqlConnection Then
            Try
                odbcMysql.Close()
            Catch ex As Exception

            End Try
        End If

        bMySqlConnection = False

    End Sub

#End Region

End Module
