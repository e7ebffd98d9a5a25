Imports System.Data.Odbc

''' <summary>
''' Entry of OE_DLL_XML_MYSQL_64 for the ODBC programs: writes the XML file that TipoXml names, from the
''' MariaDB tables of the competition in sParam, and sends it on (Mdl_Generador_Xml.Publicar).
''' </summary>
Public Class OE_DLL_XML_MYSQL_64

    ''' <summary>Returns a Codigo_Resultado value (0 when done); sMensaje gets the files written, or the error.</summary>
    Public Function Generar_Xml(ByVal odbcConexion As OdbcConnection, ByVal TipoXml As String,
                                ByVal Unidad_Servidor As String, ByVal Unidad_Almacen As String,
                                ByVal Directorio_Almacen As String, ByVal Unidad_OnLine As String,
                                ByVal Directorio_OnLine As String, ByVal sParam As String,
                                ByRef sMensaje As String) As Short
        Return Preparar_Xml(odbcConexion, TipoXml, Unidad_Servidor, Unidad_Almacen, Directorio_Almacen,
                            Unidad_OnLine, Directorio_OnLine, sParam, sMensaje)
    End Function

End Class
