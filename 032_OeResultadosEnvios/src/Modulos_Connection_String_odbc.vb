' Builds connection strings for several database kinds and holds the single shared MySQL ODBC
' connection odbcMysql used by the other modules. Abrir_BBDD_MySQL_ODBC closes any previous
' connection and obtains a new one from ODBCconnection.OpenDatabaseOdbc with type 4.
' Sacar_String_ConexionOdbc returns the text for a given type; for MySQL it calls
' Sacar_String_ConexionOdbc_XML, which checks the configuration file and delegates to
' Leer_String_ConexionOdbc_XML. The node set read depends on iModoTrabajo (1 local, 2 server) and
' on the 64-bit flag, and Leer_ModoTrabajo_XML reads the mode text from the same file. Several
' failure paths show a message and end the whole program.
Imports System.Data.Odbc
Imports System.Xml

Module Modulos_Connection_String_odbc

    ''' <summary>
    ''' Cerrar_BBDD_MySQL_ODBC closes odbcMysql only while this flag is True, and then clears it.
    ''' </summary>
    Public bMySqlConnection As Boolean

    Public bdODBC As ODBCconnection = Nothing


    ''' <summary>
    ''' Shared connection used by queries in other modules; each Abrir_BBDD_MySQL_ODBC call replaces
    ''' it.
    ''' </summary>
    Public odbcMysql As Odbc.OdbcConnection

    ' TIPOS DE BBDD
    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    ''' <summary>
    ''' No case in Sacar_String_ConexionOdbc handles this value, so that function returns an empty
    ''' string for it.
    ''' </summary>
    Public Const BBDD_ACCESS_ODBC As Integer = 10

    ''' <summary>
    ''' Returns the connection text for iTipoConexion, or an empty string for any type without a
    ''' case. sUser is filled only on the MySQL path. For Access the file path is drive, folder and
    ''' name joined with .mdb added, so the folder must end with a separator; for example C:,
    ''' \datos\ and base give C:\datos\base.mdb.
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, _
                                         ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String
        ' **********************************************************************************
        ' iTipo conexión :
        '       - 1, 5: JET 4.0 ( Access 2003 / 2007)
        '       - 2: JET 3.5 ( Access 97)
        '       - 3: SQL Server
        '       - 4: Mysql
        ' **********************************************************************************

        Dim sPassword As String
        Dim strConexion As String = ""

        sPassword = ""

        Select Case iTipoConexion

            Case BBDD_ACCESS_2003, BBDD_ACCESS_2007
                strConexion = _
                    "Provider = Microsoft.Jet.OLEDB.4.0; " _
                    & "Persist Security Info= False; " _
                    & "Data Source = " + sUnidadDisco + sDirectorioBD + sNombreBD + ".mdb; " _
                    & "Jet OLEDB:Database Password = " + sPassword + ";"

            Case BBDD_ACCESS_97
                strConexion = _
                    "Provider = Microsoft.Jet.OLEDB.3.5; " _
                    & "Persist Security Info= False; " _
                    & "Data Source = " + sUnidadDisco + sDirectorioBD + sNombreBD + ".mdb; " _
                    & "Jet OLEDB:Database Password = " + sPassword + ";"

            Case BBDD_SQLSERVER

                Dim sAux As String = ""


                ' The data source follows iModoTrabajo: 1 uses the local SQLEXPRESS instance, 2
                ' the named server, and any other value leaves it empty. Integrated security is
                ' used, so no user is passed.
                Select Case iModoTrabajo

                    Case 1
                        sAux = "(local)\SQLEXPRESS; "

                    Case 2
                        sAux = "servidorbd2.example; "

                End Select

                strConexion = "Provider=SQLOLEDB; " _
                    & "Data Source=" + sAux _
                    & "Initial Catalog=" + sNombreBD + "; " _
                    & "integrated security=SSPI; " _
                    & "persist security info=True;"

            ' The returned text names a fixed database, which the Replace below swaps for
            ' sNombreBD. If that name is absent, the text comes back unchanged.
            Case BBDD_MYSQL

                strConexion = Sacar_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)

                ' ---------------------------------------------------------------------------------------------------
                ' se sustituye el nombre de la bbdd por el informado
                ' ---------------------------------------------------------------------------------------------------

                strConexion = Replace(strConexion, "rallalin_allsports", sNombreBD)

        End Select

        Return strConexion


    End Function

    ''' <summary>
    ''' Mode 1 treats a missing file as fatal and ends the program. Mode 2 shows a message and
    ''' returns an empty string, and it also catches read errors. Any other mode returns an empty
    ''' string without reading the file.
    ''' </summary>
    Public Function Sacar_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String

        Dim strConexion As String = ""


        Select Case iModoTrabajo

            Case 1

                ' ********************************************************************************************************
                ' Se lee desde el fichero C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml
                ' ********************************************************************************************************

                If Dir("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") = "" Then
                    ' End stops the whole application right after this message.
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                    End
                End If

                strConexion = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)

            Case 2


                ' ********************************************************************************************************
                ' Se lee desde el fichero de configuración
                ' ********************************************************************************************************
                If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then
                    Try
                        strConexion = Leer_String_ConexionOdbc_XML(TipoAcceso, bIs64BitProcess, sUser)
                    Catch ex As Exception
                        MsgBox("Sacar_String_Conexion_XML, ERR : " + ex.ToString)
                    End Try

                Else
                    MsgBox("Sacar_String_Conexion_XML, ERR : NO EXISTE EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                End If


        End Select

        Return strConexion

    End Function


    ''' <summary>
    ''' Picks the node list for the mode and bitness, then returns the STRCONEXION and USER
    ''' attributes of the first DataBase node with TIPO 4, ACTIVA 1 and TYPE equal to the requested
    ''' access. Example: a W request from a 64-bit process in mode 2 looks under
    ''' ParametrosBBDD_Servidor_MySQL_64 and passes over entries whose TYPE is R.
    ''' </summary>
    Public Function Leer_String_ConexionOdbc_XML(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As String
        '*****************************************************************************************************************
        ' Función : Leer_String_Conexion_XML
        ' Descripción : Lee el string de conexión con mysql del fichero C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml
        ' Parámetros 
        '   - TipoAcceso : R-Lectura o W-Escritura
        '   - bIs64BitProcess : proceso de 64 bits
        '   - sUser : usuario de la conexión (salida)
        '   
        ' Retorno : string conexión
        '******************************************************************************************************************

        Dim Xml_Document As XmlDocument
        Dim Xml_Node_List As XmlNodeList
        Dim bConnection64 As Boolean
        Dim TipoAccesoActivo As String

        Dim strConexion As String = ""

        ' Any access value other than R or W falls back to R. The comparison is case-sensitive, so
        ' w also becomes R.
        If (TipoAcceso <> "R" And TipoAcceso <> "W") Then
            TipoAccesoActivo = "R"
        Else
            TipoAccesoActivo = TipoAcceso
        End If

        Xml_Document = New XmlDocument
        Xml_Document.XmlResolver = Nothing

        ' A load failure shows a message and returns an empty string instead of ending the
        ' program.
        Try

            Xml_Document.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")

        Catch ex As Exception
            MsgBox("Leer_String_Conexion_XML, ERR : ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" + vbCr + vbCr + ex.ToString)
            Return strConexion
        End Try

        ' *************************************************
        ' *  CASO DE QUE EL MARCO SEA DE 64 BITS            *
        ' *************************************************

        Xml_Node_List = Nothing

        If bIs64BitProcess Then

            Select Case iModoTrabajo

                Case 1
                    Xml_Node_List = Xml_Document.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL_64/DataBase")

                Case 2
                    Xml_Node_List = Xml_Document.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL_64/DataBase")

            End Select


        Else

            ' ********************************************
            ' * CASO DE MARCO DE APLICACION DE 32 BITS
            ' ********************************************

            Select Case iModoTrabajo

                Case 1
                    Xml_Node_List = Xml_Document.SelectNodes("Configuracion/ParametrosBBDD_Local_MySQL/DataBase")

                Case 2
                    Xml_Node_List = Xml_Document.SelectNodes("Configuracion/ParametrosBBDD_Servidor_MySQL/DataBase")

            End Select

        End If
        ' *************************************************

        For k As Short = 0 To Xml_Node_List.Count - 1

            ' Nodes are checked in document order, so when several qualify the first one wins.
            If CShort(Xml_Node_List.Item(k).SelectSingleNode("@TIPO").Value) = 4 Then
                If Xml_Node_List.Item(k).SelectSingleNode("@ACTIVA").Value = "1" Then

                    ' bConnection64 ends up True only for modes 1 and 2.
                    bConnection64 = False

                    Select Case iModoTrabajo

                        Case 1
                            bConnection64 = True

                        Case 2
                            bConnection64 = True

                    End Select

                    If bConnection64 Then
                        If Xml_Node_List.Item(k).SelectSingleNode("@TYPE").Value = TipoAccesoActivo Then
                            strConexion = Xml_Node_List.Item(k).SelectSingleNode("@STRCONEXION ").Value
                            ' sUser is ByRef, so the caller receives the user from the matching
                            ' node.
                            sUser = Xml_Node_List.Item(k).SelectSingleNode("@USER").Value
                            Xml_Node_List = Nothing
                            Xml_Document = Nothing
                            Return strConexion
                        End If

                    End If

                End If

            End If
        Next

        Xml_Node_List = Nothing
        Xml_Document = Nothing

        ' Reached only when no node qualifies. End terminates the program after the message, so
        ' the function never returns normally from here.
        MsgBox("Leer_String_Conexion_XML, ERR : NO EXISTE NINGUNA CONEXIÓN Mysqltmp ACTIVA EN EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" + vbCrLf + ". Nodo: Configuracion/ParametrosBBDD_Servidor_MySQL_32/DataBase ó Configuracion/ParametrosBBDD_Local_MySQL_32/DataBase")
        End

    End Function


    ''' <summary>
    ''' Returns "1" or "2". It starts at "2" (Trim turns the number into text) and keeps that when
    ''' the file cannot be loaded or the node is missing. Any other node value is forced back to "2"
    ''' with a warning. Example: a node text of " 1 " is trimmed to "1" and returned.
    ''' </summary>
    Public Function Leer_ModoTrabajo_XML() As String
        '*********************************************************************************************
        ' Leer modo de trabajo del fichero XML C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml
        '*********************************************************************************************

        Leer_ModoTrabajo_XML = Trim(2)

        Dim Xml_Document As New XmlDocument
        Dim Xml_Node_List As XmlNodeList

        Xml_Document.XmlResolver = Nothing

        Try
            ' -----------------------------------------------------------------
            ' Si existe el archivo de configuracion, cargarlo
            ' -----------------------------------------------------------------
            Xml_Document.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")

        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " + ex.ToString)
            Exit Function
        End Try

        Xml_Node_List = Nothing

        Try

            Xml_Node_List = Xml_Document.SelectNodes("Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO")

            If Xml_Node_List.Count > 0 Then

                Leer_ModoTrabajo_XML = Trim(Xml_Node_List(0).InnerText)

                If Leer_ModoTrabajo_XML <> "1" And Leer_ModoTrabajo_XML <> "2" Then
                    MsgBox("Leer_ModoTrabajo_XML: Modo de trabajo incorrecto: " + Leer_ModoTrabajo_XML + ". Su valor ha de ser 1= Local, 2=Servidor. Se asume 2=Servidor por defecto")
                    Leer_ModoTrabajo_XML = "2"
                End If

            Else
                MsgBox("Leer_ModoTrabajo_XML: No existe el nodo 'Configuracion/SERVICIO_SERVIDOR/MODO_TRABAJO'. Se asume 2=Servidor por defecto")

            End If

            Xml_Node_List = Nothing
            Xml_Document = Nothing


        Catch ex As Exception
            MsgBox("Leer_ModoTrabajo_XML, ERR : " + ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when a new connection object was obtained. When odbcMysql is Nothing, the first
    ''' Close throws and the error is ignored, so a first open also works. bMySqlConnection is not
    ''' changed here.
    ''' </summary>
    Public Function Abrir_BBDD_MySQL_ODBC(ByVal TipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As Boolean
        '******************************************************************************************************
        ' Función : Abrir_BBDD_MySQL_ODBC
        ' Descripcion : Realiza la conexión con la bbdd
        ' Retorno : True / False
        '******************************************************************************************************

        Abrir_BBDD_MySQL_ODBC = False

        Try
            '---------------------------------------------
            ' Cerrar las anteriores bases de datos 
            ' --------------------------------------------
            odbcMysql.Close()
            odbcMysql = Nothing

        Catch ex As Exception

        End Try

        Try

            bdODBC = New ODBCconnection()
            '               UnidadDisco,DirectorioBD, NombreBBDD, Tipo Conexion
            odbcMysql = bdODBC.OpenDatabaseOdbc("", "", "rallalin_allsports", 4, TipoAcceso, bIs64BitProcess, sUser)
            bdODBC = Nothing

            If IsNothing(odbcMysql) Then
                Abrir_BBDD_MySQL_ODBC = False
            Else
                Abrir_BBDD_MySQL_ODBC = True
            End If

        Catch ex As Exception
            Abrir_BBDD_MySQL_ODBC = False
            MsgBox("Abrir_BBDD_MySQL_ODBC, ERR: " + ex.ToString)
        End Try


    End Function

    ''' <summary>
    ''' Can be called when nothing is open: the flag guards the close, close errors are ignored, and
    ''' the flag ends False either way. odbcMysql itself is not set to Nothing.
    ''' </summary>
    Public Sub Cerrar_BBDD_MySQL_ODBC()
        '******************************************************************************************************
        ' Función : Cerrar_BBDD_MySQL_ODBC
        ' Descripcion : Cierra la conexión con la bbdd
        '******************************************************************************************************

        If bMySqlConnection Then

            Try
                ' ----------------------------------------------------------------------
                ' Cerrar el objeto de conexion de la bbdd odbc 
                ' ----------------------------------------------------------------------
                odbcMysql.Close()

            Catch ex As Exception
            End Try

        End If

        bMySqlConnection = False

    End Sub


End Module
