Imports System.Xml

''' <summary>
''' Cadena de conexión de ADOconnection (Sacar_String_Conexion), para las partes que usan ADOconnection y
''' no tienen este módulo (023 tiene el suyo). MySQL (tipo 4) sale de C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml,
''' como en Modulos_Connection_String_odbc: nodo ParametrosBBDD_Local_MySQL (iModoTrabajo 1) o
''' ParametrosBBDD_Servidor_MySQL (2), DataBase con TIPO 4, ACTIVA 1 y TYPE = tipo de acceso (R/W).
''' </summary>
Module Modulos_Connection_String

    Private Const FICHERO_CFG_MYSQL As String = "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml"

    '*********************************************************************************************
    ' iTipoConexion: 1, 5 = Access (Jet 4.0), 2 = Access 97 (Jet 3.5), 10 = Access por ODBC, 4 y 6 = MySQL
    ' sTipoAcceso: R = lectura, W = escritura (sólo MySQL). Los que llaman con 4 argumentos escriben.
    '*********************************************************************************************
    Public Function Sacar_String_Conexion(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, Optional ByVal sTipoAcceso As String = "W") As String
        Dim sUser As String = ""

        Sacar_String_Conexion = ""
        Select Case iTipoConexion
            Case 1, 5
                Sacar_String_Conexion = "Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = ;"
            Case 2
                Sacar_String_Conexion = "Provider = Microsoft.Jet.OLEDB.3.5; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = ;"
            Case 10
                Sacar_String_Conexion = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Uid=Admin;Pwd=;"
            Case 4, 6
                ' La cadena guardada nombra rallalin_allsports: se cambia por la base pedida. El tipo 6
                ' (BBDD_MYSQL_SOCCERANALYSIS de 008) es la base MySQL de análisis, en el mismo servidor.
                Sacar_String_Conexion = Sacar_String_Conexion_XML(sTipoAcceso, sUser).Replace("rallalin_allsports", sNombreBD)
        End Select
    End Function

    ''' <summary>
    ''' Cadena MySQL del fichero de configuración para el modo de trabajo en curso; sUser recibe su USER.
    ''' Devuelve "" si no hay fichero, ni modo 1/2, ni nodo activo: la apertura falla entonces en quien llama.
    ''' </summary>
    Public Function Sacar_String_Conexion_XML(ByVal sTipoAcceso As String, ByRef sUser As String) As String
        Dim xmlDoc As New XmlDocument
        Dim Nodos As XmlNodeList
        Dim sNodo As String

        Sacar_String_Conexion_XML = ""
        If sTipoAcceso <> "R" Then sTipoAcceso = "W"

        Select Case iModoTrabajo
            Case 1
                sNodo = "Configuracion/ParametrosBBDD_Local_MySQL/DataBase"
            Case 2
                sNodo = "Configuracion/ParametrosBBDD_Servidor_MySQL/DataBase"
            Case Else
                Exit Function
        End Select

        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(FICHERO_CFG_MYSQL)
        Catch ex As Exception
            Exit Function
        End Try

        Nodos = xmlDoc.SelectNodes(sNodo & "[@TIPO='4' and @ACTIVA='1' and @TYPE='" & sTipoAcceso & "']")
        If Nodos.Count > 0 Then
            sUser = Nodos(0).Attributes("USER").Value
            Sacar_String_Conexion_XML = Nodos(0).Attributes("STRCONEXION").Value
        End If
    End Function

End Module
