' Builds database connection strings and opens a shared MySQL ODBC connection for the rest of the
' program. For Access and SQL Server the string is assembled in code; for MySQL it is read from an
' XML configuration file whose section depends on the working mode in Globales.iModoTrabajo and on
' whether the process is 64-bit. Leer_ModoTrabajo_XML reads that mode from the same file, so it
' must be read before the MySQL readers, which branch on it. The open connection lives in the
' module field odbcMysql, and bMySqlConnection controls whether Cerrar_BBDD_MySQL_ODBC closes it.
Imports System.Data.OleDb

Module Modulos_Connection_String_odbc
    'OBJETOS DE CONEXIÓN A LAS BASES DE DATOS
    Public bMySqlConnection As Boolean
    ''' <summary>
    ''' Helper used only while opening; Abrir_BBDD_MySQL_ODBC releases it right after the open call.
    ''' </summary>
    Public bdODBC As ODBCconnection
    ''' <summary>
    ''' Shared MySQL connection; it is replaced on each call to Abrir_BBDD_MySQL_ODBC.
    ''' </summary>
    Public odbcMysql As System.Data.Odbc.OdbcConnection

    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5

    ''' <summary>
    ''' No case in Sacar_String_ConexionOdbc handles this value, so it yields an empty string there.
    ''' </summary>
    Public Const BBDD_ACCESS_ODBC As Integer = 10

    ''' <summary>
    ''' Returns an empty string for any iTipoConexion without a case. sUser is filled only on the
    ''' MySQL path, from the XML node that matched.
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Int16, ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Dim sPassword As String = ""
        Dim sConnection As String = ""
        Dim sServidor As String

        Select Case iTipoConexion

            Case BBDD_ACCESS_2003, BBDD_ACCESS_2007

                ' The Access path is the plain concatenation of drive, directory and name, so
                ' sDirectorioBD must end with a separator. For example, "C:" & "\Datos\" & "Liga"
                ' gives C:\Datos\Liga.mdb.
                sConnection = "Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb" & "; Jet OLEDB:Database Password = " & sPassword & ";"

            Case BBDD_ACCESS_97

                sConnection = "Provider = Microsoft.Jet.OLEDB.3.5; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb" & "; Jet OLEDB:Database Password = " & sPassword & ";"

            Case BBDD_SQLSERVER

                sServidor = ""
                ' If the mode is neither local nor remote, sServidor stays empty and Data Source
                ' is left blank.
                Select Case Globales.iModoTrabajo
                    Case PARAMETROS_DATABASE.MODO_TRABAJO_LOCAL
                        sServidor = "(local)\SQLEXPRESS; "

                    Case PARAMETROS_DATABASE.MODO_TRABAJO_REMOTO
                        sServidor = "dbserver.example; "
                End Select
                sConnection = "Provider=SQLOLEDB; Data Source=" & sServidor & "Initial Catalog=" & sNombreBD & "; integrated security=SSPI; persist security info=True;"

            Case BBDD_MYSQL
                sConnection = Sacar_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                ' The XML string names one fixed catalog; every case-sensitive occurrence of it is
                ' replaced with sNombreBD so the same configured string serves any database.
                sConnection = Replace(sConnection, "optaesp_allsports", sNombreBD, 1, -1, CompareMethod.Binary)

        End Select

        Sacar_String_ConexionOdbc = sConnection

    End Function
    Public Function Sacar_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String
        Dim sConnection As String = ""

        Select Case Globales.iModoTrabajo
            Case PARAMETROS_DATABASE.MODO_TRABAJO_LOCAL
                ' Dir returns an empty string when the file is missing. In local mode that is
                ' fatal: End stops the whole application.
                If Dir("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") = "" Then
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                    End
                Else
                    sConnection = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                End If

            ' In remote mode, a missing file or a read error only shows a message and returns an
            ' empty string, so the caller must cope with that.
            Case PARAMETROS_DATABASE.MODO_TRABAJO_REMOTO
                If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then
                    Try
                        sConnection = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                    Catch ex As Exception
                        MsgBox("Sacar_String_Conexion_XML, ERR : " & ex.ToString)
                    End Try
                Else
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                End If
        End Select

        Sacar_String_ConexionOdbc_XML = sConnection

    End Function
    Public Function Leer_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String
        Leer_String_ConexionOdbc_XML = ""
        Dim TipoAccesoValido As String

        ' Any access type other than R or W falls back to R. For example, "X" and "" both search
        ' for TYPE="R".
        If TipoAcceso <> "R" And TipoAcceso <> "W" Then
            TipoAccesoValido = "R"
        Else
            TipoAccesoValido = TipoAcceso
        End If

        Dim xmlDoc As Xml.XmlDocument = New Xml.XmlDocument
        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_String_Conexion_XML, ERR : ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCr & vbCr & ex.ToString)
            Exit Function
        End Try

        Dim dbnodes As Xml.XmlNodeList = Nothing
        ' Picks one of four XML sections from bitness and mode. A mode outside both cases leaves
        ' dbnodes as Nothing before the loop.
        If bIs64BitProcess Then
            Select Case Globales.iModoTrabajo
                Case PARAMETROS_DATABASE.MODO_TRABAJO_LOCAL
                    dbnodes = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL_64/DataBase")
                Case PARAMETROS_DATABASE.MODO_TRABAJO_REMOTO
                    dbnodes = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL_64/DataBase")
            End Select
        Else
            Select Case Globales.iModoTrabajo
                Case PARAMETROS_DATABASE.MODO_TRABAJO_LOCAL
                    dbnodes = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL/DataBase")
                Case PARAMETROS_DATABASE.MODO_TRABAJO_REMOTO
                    dbnodes = xmlDoc.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL/DataBase")
            End Select
        End If

        Dim i As Int16
        ' Each DataBase node needs the TIPO, ACTIVA, TYPE, USER and STRCONEXION attributes. A
        ' missing one makes SelectSingleNode return Nothing and the .Value read throw, which
        ' nothing in this function catches.
        For i = 0 To dbnodes.Count - 1
            ' The first node in document order that meets all conditions wins. For example,
            ' TIPO="4", ACTIVA="1" and TYPE="W" match a request for "W", while the same node with
            ' ACTIVA="0" is skipped.
            If CShort(dbnodes.Item(i).SelectSingleNode("@TIPO").Value) = BBDD_MYSQL Then
                If dbnodes.Item(i).SelectSingleNode("@ACTIVA").Value = "1" Then

                    Dim bModoTrabajoValido = False
                    Select Case Globales.iModoTrabajo
                        Case PARAMETROS_DATABASE.MODO_TRABAJO_LOCAL
                            bModoTrabajoValido = True
                        Case PARAMETROS_DATABASE.MODO_TRABAJO_REMOTO
                            bModoTrabajoValido = True
                    End Select

                    If bModoTrabajoValido Then
                        If dbnodes.Item(i).SelectSingleNode("@TYPE").Value = TipoAccesoValido Then
                            ' Returns at once with the connection string and hands the configured
                            ' user back through sUser.
                            Leer_String_ConexionOdbc_XML = dbnodes.Item(i).SelectSingleNode("@STRCONEXION ").Value

                            sUser = dbnodes.Item(i).SelectSingleNode("@USER").Value
                            dbnodes = Nothing
                            xmlDoc = Nothing
                            Exit Function
                        End If
                    End If

                End If
            End If
        Next i
        dbnodes = Nothing
        xmlDoc = Nothing
        ' Reaching here means no node matched; after the message, End terminates the application
        ' rather than returning.
        MsgBox("Leer_String_Conexion_XML, ERR : NO EXISTE NINGUNA CONEXIÓN Mysqltmp ACTIVA EN EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & vbCrLf & ". Nodo: Configuracion/ParametrosBBDD_Servidor_MySQL_32/DataBase ó Configuracion/ParametrosBBDD_Local_MySQL_32/DataBase")
        End
    End Function
    ''' <summary>
    ''' Returns the working mode as text, "1" or "2" by its own messages. Every failure falls back
    ''' to the string form of MODO_TRABAJO_REMOTO, and a value read from the file that is neither 1
    ''' nor 2 is forced to "2".
    ''' </summary>
    Public Function Leer_ModoTrabajo_XML() As String
        'Valor por defecto
        Leer_ModoTrabajo_XML = Trim(PARAMETROS_DATABASE.MODO_TRABAJO_REMOTO)

        Dim xmlDoc As Xml.XmlDocument = New Xml.XmlDocument
        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString)
            Exit Function
        End Try

        Dim dbnodes As Xml.XmlNodeList = Nothing
        Try
            dbnodes = xmlDoc.SelectNodes("Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO")
            If dbnodes.Count > 0 Then
                ' Only the first MODO_TRABAJO node counts, trimmed of surrounding spaces.
                Leer_ModoTrabajo_XML = Trim(dbnodes.Item(0).InnerText)
                If Leer_ModoTrabajo_XML <> "1" And Leer_ModoTrabajo_XML <> "2" Then
                    MsgBox("Leer_ModoTrabajo_XML: Modo de trabajo incorrecto: " & Leer_ModoTrabajo_XML & ". Su valor ha de ser 1= Local, 2=Servidor. Se asume 2=Servidor por defecto")
                    Leer_ModoTrabajo_XML = "2"
                End If
            Else
                MsgBox("Leer_ModoTrabajo_XML: No existe el nodo 'Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO'. Se asume 2=Servidor por defecto")
            End If
            dbnodes = Nothing
            xmlDoc = Nothing
        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " & ex.ToString)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when OpenDatabaseOdbc hands back a non-Nothing connection; all exceptions
    ''' become False plus a message.
    ''' </summary>
    Public Function Abrir_BBDD_MySQL_ODBC(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As Boolean

        Abrir_BBDD_MySQL_ODBC = False

        Try
            ' Closes any previous connection first. The empty Catch absorbs the exception when
            ' odbcMysql is still Nothing on the first call.
            odbcMysql.Close()
            odbcMysql = Nothing

        Catch ex As Exception

        End Try

        Try
            bdODBC = New ODBCconnection
            ' Empty drive and directory, with the fixed catalog name, produce a default connection
            ' to the configured MySQL database.
            odbcMysql = bdODBC.OpenDatabaseOdbc("", "", "optaesp_allsports", BBDD_MYSQL, TipoAcceso, bIs64BitProcess, sUser)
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
    Public Sub Cerrar_BBDD_MySQL_ODBC()
        ' Nothing in this module sets bMySqlConnection to True, so Close runs only if other code
        ' has set it; the flag is cleared either way.
        If bMySqlConnection = True Then
            Try
                odbcMysql.Close()
            Catch ex As Exception

            End Try
        End If
        bMySqlConnection = False

    End Sub
End Module
