' Holds the shared MySQL ODBC connection and builds connection strings for Access, SQL Server and
' MySQL. For MySQL, Sacar_String_ConexionOdbc calls Sacar_String_ConexionOdbc_XML, which checks
' that CFG_MYSQL_CONNECTION.Xml exists. That function then calls Leer_String_ConexionOdbc_XML,
' which picks a DataBase node and returns its string and user. Which XML section is read, and how
' a missing file is handled, depend on the global iModoTrabajo. Leer_ModoTrabajo_XML reads that
' mode as "1" or "2" from the same file, so the mode has to be set first. Abrir_BBDD_MySQL_ODBC
' replaces odbcMysql, and Cerrar_BBDD_MySQL_ODBC closes it while bMySqlConnection is True.
Option Explicit On

Imports System.Xml
Imports Renci.SshNet

Module Modulos_Connection_String_odbc

    ''' <summary>
    ''' Reset by Cerrar_BBDD_MySQL_ODBC and by the Mdl_UIs list routines on failure; Cerrar only
    ''' closes odbcMysql while this is True.
    ''' </summary>
    Public bMySqlConnection As Boolean

    ''' <summary>
    ''' Used only during the open call in Abrir_BBDD_MySQL_ODBC and set back to Nothing right after
    ''' it.
    ''' </summary>
    Public bdODBC As ODBCconnection
    ''' <summary>
    ''' The single connection that every query in Mdl_UIs reads through; Abrir_BBDD_MySQL_ODBC
    ''' closes and replaces it.
    ''' </summary>
    Public odbcMysql As System.Data.Odbc.OdbcConnection


    '23/05/2016
    'Ver las propiedades del proyecto:  
    '1) Depuración. "Habilitar depuración de código no administrado" = SI
    '2) Compilación. "Permitir código no seguro" = SI

    '*****************************************************************************************************
    '
    '           CONCEXION A BBDD.
    '
    '*****************************************************************************************************

    'Constantes de conexión
    Public Const BBDD_ACCESS_2003 = 1                'BBDD Access 2003 (mdb)
    Public Const BBDD_ACCESS_97 = 2                  'BBDD Access 97 (mdb)
    Public Const BBDD_SQLSERVER = 3                    'BBDD Sql server
    Public Const BBDD_MYSQL = 4                            'BBDD MySQL

    ''' <summary>
    ''' Access 2007 shares the Jet 4.0 branch with Access 2003, while BBDD_ACCESS_ODBC has no branch
    ''' and yields an empty string.
    ''' </summary>
    Public Const BBDD_ACCESS_2007 = 5                'BBDD Access 2007 (mdb)
    Public Const BBDD_ACCESS_ODBC = 10                'BBDD Access ODBC


    ''' <summary>
    ''' Chooses a provider string by iTipoConexion. The Access path is plain concatenation, so
    ''' sDirectorioBD must carry its own backslashes: c:, \datos\ and gestion give
    ''' c:\datos\gestion.mdb. sUser is written only in the MySQL branch.
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, _
                                ByVal iTipoConexion As Short, ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String


        Dim sPass As String
        Dim StrConexion As String = ""
        Dim cNombreServidor As String

        'No utilizar password
        sPass = ""

        'Cadena de conexión
        Select Case iTipoConexion

            Case 1, 5

                'Si la BBDD está en local
                StrConexion = "Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = " & sPass & ";"

            Case 2

                'Si la BBDD está en local
                StrConexion = "Provider = Microsoft.Jet.OLEDB.3.5; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = " & sPass & ";"


            Case 3

                'Trabajar con MS SQL Server
                cNombreServidor = ""
                ' Each server name ends in "; " so that it closes the Data Source segment. With
                ' any other iModoTrabajo, Data Source is left empty.
                Select Case iModoTrabajo
                    Case MODO_TRABAJO_EN_LOCAL
                        cNombreServidor = "(local)\SQLEXPRESS; "  'Si queremos local
                    Case MODO_TRABAJO_EN_SERVIDOR
                        cNombreServidor = "sqlserver.example; "  'Si queremos servidor
                End Select

                StrConexion = "Provider=SQLOLEDB; Data Source=" & cNombreServidor & "Initial Catalog=" & sNombreBD & "; integrated security=SSPI; persist security info=True;"

            Case 4

                'Trabajar con MYSQL SqlYog Client
                StrConexion = Sacar_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                ' Every exact-case occurrence of rallalin_valdador in the configured string is
                ' swapped for sNombreBD; a start of 1 and a count of -1 mean all occurrences.
                StrConexion = Replace(StrConexion, "rallalin_valdador", sNombreBD, 1, -1, CompareMethod.Binary)


            ' Any other type, including 10, returns an empty string.
            Case Else

        End Select


        Sacar_String_ConexionOdbc = StrConexion

    End Function

    ''' <summary>
    ''' Returns an empty string when iModoTrabajo is neither known mode.
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Sacar_String_ConexionOdbc_XML = ""

        Select Case iModoTrabajo

            Case MODO_TRABAJO_EN_LOCAL  'Local

                ' In local mode a missing file is fatal: End stops the whole application after the
                ' message.
                If Dir("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") = "" Then
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.OkOnly)
                    End
                Else
                    Sacar_String_ConexionOdbc_XML = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                End If

            Case MODO_TRABAJO_EN_SERVIDOR  'Servidor

                ' In server mode, a missing file or a read exception is only reported, and the
                ' caller receives an empty string.
                If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then

                    Try

                        Sacar_String_ConexionOdbc_XML = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)

                    Catch ex As System.Exception

                        MsgBox("Sacar_String_Conexion_XML, ERR : " & ex.ToString, MsgBoxStyle.OkOnly)

                    End Try

                Else

                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.OkOnly)

                End If
        End Select

    End Function

    ''' <summary>
    ''' Returns the STRCONEXION attribute of the first DataBase node, in document order, whose TIPO
    ''' is 4, whose ACTIVA is 1 and whose TYPE equals the access type. The same node's USER
    ''' attribute is passed back through sUser.
    ''' </summary>
    Public Function Leer_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String


        'Leer la configuración del servidor del fichero XML de configuración.

        Leer_String_ConexionOdbc_XML = ""

        Dim TypeAcceso As String
        Dim oXmlDom As XmlDocument
        Dim odoNodeList As XmlNodeList
        Dim i As Short
        Dim bHayConectadoAlgunServidor As Boolean


        ' Any access type other than R or W, including an empty one, is treated as R.
        If TipoAcceso <> "R" And TipoAcceso <> "W" Then
            TypeAcceso = "R"
        Else
            TypeAcceso = TipoAcceso
        End If

        ' Cargar el archivo xml.
        oXmlDom = New XmlDocument
        Try
            oXmlDom.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_String_Conexion_XML, ERR : ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCr & vbCr & ex.ToString, MsgBoxStyle.OkOnly)
            ' A file that cannot be parsed yields an empty string without ending the program.
            Exit Function
        End Try

        odoNodeList = Nothing
        ' A 64-bit process reads the sections ending in _64, and a 32-bit process reads the
        ' unsuffixed ones, each split by working mode.
        If bIs64BitProcess Then '09/11/2015
            Select Case iModoTrabajo
                Case MODO_TRABAJO_EN_LOCAL  'Local
                    odoNodeList = oXmlDom.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL_64/DataBase")
                Case MODO_TRABAJO_EN_SERVIDOR  'Servidor
                    odoNodeList = oXmlDom.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL_64/DataBase")
            End Select

        Else
            Select Case iModoTrabajo
                Case MODO_TRABAJO_EN_LOCAL  'Local
                    odoNodeList = oXmlDom.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL/DataBase")
                Case MODO_TRABAJO_EN_SERVIDOR  'Servidor
                    odoNodeList = oXmlDom.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL/DataBase")

            End Select

        End If

        For i = 0 To odoNodeList.Count - 1

            If CShort(odoNodeList.Item(i).SelectSingleNode("@TIPO").Value) = BBDD_MYSQL Then

                If odoNodeList.Item(i).SelectSingleNode("@ACTIVA").Value = "1" Then

                    ' The flag ends True for both known modes, so only the TYPE comparison filters
                    ' further.
                    bHayConectadoAlgunServidor = False
                    Select Case iModoTrabajo
                        Case MODO_TRABAJO_EN_LOCAL
                            bHayConectadoAlgunServidor = True
                        Case MODO_TRABAJO_EN_SERVIDOR
                            bHayConectadoAlgunServidor = True
                    End Select

                    If bHayConectadoAlgunServidor = True Then
                        If odoNodeList.Item(i).SelectSingleNode("@TYPE").Value = TypeAcceso Then

                            Leer_String_ConexionOdbc_XML = odoNodeList.Item(i).SelectSingleNode("@STRCONEXION ").Value
                            sUser = odoNodeList.Item(i).SelectSingleNode("@USER").Value
                            odoNodeList = Nothing
                            oXmlDom = Nothing
                            Exit Function
                        End If
                    End If
                End If
            End If

        Next i

        odoNodeList = Nothing
        oXmlDom = Nothing

        ' When no node matches, the message is followed by End, so callers never get an empty
        ' result from this path.
        MsgBox("Leer_String_Conexion_XML, ERR : NO EXISTE NINGUNA CONEXIÓN Mysqltmp ACTIVA EN EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCrLf & ". Nodo: Configuracion/ParametrosBBDD_Servidor_MySQL_32/DataBase" & " ó " & "Configuracion/ParametrosBBDD_Local_MySQL_32/DataBase", MsgBoxStyle.OkOnly)
        End

    End Function

    '11/11/2016
    Public Function Leer_ModoTrabajo_XML() As String

        ' Always returns "1" or "2". Trim(2) presets "2", which stays when the file fails to load
        ' or the MODO_TRABAJO node is absent.
        Dim oXmlDom As XmlDocument
        Dim odoNodeList As XmlNodeList

        'Valor por defecto de iModoTrabajo
        Leer_ModoTrabajo_XML = Trim(2)

        ' Cargar el archivo xml.
        oXmlDom = New XmlDocument
        Try
            oXmlDom.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Function
        End Try


        odoNodeList = Nothing

        Try

            odoNodeList = oXmlDom.SelectNodes("Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO")

            If odoNodeList.Count > 0 Then
                Leer_ModoTrabajo_XML = Trim(odoNodeList(0).InnerText)
                ' Only 1 and 2 are accepted; any other text, such as 3, is reported and replaced
                ' by 2.
                If Leer_ModoTrabajo_XML <> "1" And Leer_ModoTrabajo_XML <> "2" Then
                    MsgBox("Leer_ModoTrabajo_XML: Modo de trabajo incorrecto: " & Leer_ModoTrabajo_XML & ". Su valor ha de ser 1= Local, 2=Servidor. Se asume 2=Servidor por defecto")
                    Leer_ModoTrabajo_XML = "2"
                End If
            Else
                MsgBox("Leer_ModoTrabajo_XML: No existe el nodo 'Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO'. Se asume 2=Servidor por defecto")
            End If

            odoNodeList = Nothing
            oXmlDom = Nothing

        Catch ex As Exception
            ' An exception here keeps whatever value was already assigned.
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString, MsgBoxStyle.OkOnly)
        End Try

    End Function

    Public Function Abrir_BBDD_MySQL_ODBC(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As Boolean

        Abrir_BBDD_MySQL_ODBC = False

        ' Closes and drops any earlier connection first; the empty Catch absorbs the error when
        ' odbcMysql is still Nothing.
        Try
            odbcMysql.Close()
            odbcMysql = Nothing
        Catch ex As System.Exception
        End Try

        Try

            bdODBC = New ODBCconnection()
            odbcMysql = bdODBC.OpenDatabaseOdbc("", "", "rallalin_valdador", BBDD_MYSQL, TipoAcceso, bIs64BitProcess, sUser)
            bdODBC = Nothing

            ' The result is True only when OpenDatabaseOdbc hands back a connection object.
            If IsNothing(odbcMysql) Then
                Abrir_BBDD_MySQL_ODBC = False
            Else
                Abrir_BBDD_MySQL_ODBC = True
            End If


        Catch ex As System.Exception
            Abrir_BBDD_MySQL_ODBC = False
            MsgBox("Abrir_BBDD_MySQL_ODBC, ERR: " & ex.ToString)
        End Try

    End Function

    Public Sub Cerrar_BBDD_MySQL_ODBC()

        ' Close is skipped while the flag is False, and any error from Close is ignored; the flag
        ' is reset either way.
        If bMySqlConnection = True Then
            Try
                odbcMysql.Close()
            Catch ex As System.Exception
            End Try
        End If

        bMySqlConnection = False


    End Sub

End Module
