Imports System.Data.Odbc

''' <summary>
''' Entry of OE_DLL_XML_MYSQL (OE_DLL_XML_MYSQL_32.dll) for the ADODB programs: writes the XML file that
''' TipoXml names, from the MariaDB tables of the competition in sParam, and sends it on (Mdl_Generador_Xml.Publicar).
''' </summary>
Public Class Generar

    ''' <summary>
    ''' Returns a Codigo_Resultado value (0 when done); sMensaje gets the files written, or the error.
    ''' The generators read through an ODBC connection opened on the caller's connection string and closed on
    ''' return; 004's TTV/PTV writers read through the caller's ADODB connection itself.
    ''' </summary>
    Public Function Generar_Xml(ByVal bdConexion As ADODB.Connection, ByVal TipoXml As String,
                                ByVal Unidad_Servidor As String, ByVal Unidad_Almacen As String,
                                ByVal Directorio_Almacen As String, ByVal Unidad_OnLine As String,
                                ByVal Directorio_OnLine As String, ByVal sParam As String,
                                ByRef sMensaje As String) As Short
        Dim iRes As Short
        bdMySQL = bdConexion
        If bdConexion Is Nothing OrElse bdConexion.State <> ADODB.ObjectStateEnum.adStateOpen Then
            sMensaje = "NO HAY CONEXIÓN CON LA BASE DE DATOS"
            Return Codigo_Resultado.Error_de_MYSQL
        End If
        Try
            Using con As New OdbcConnection(bdConexion.ConnectionString)
                con.Open()
                iRes = Preparar_Xml(con, TipoXml, Unidad_Servidor, Unidad_Almacen, Directorio_Almacen,
                                    Unidad_OnLine, Directorio_OnLine, sParam, sMensaje)
                If iRes = Codigo_Resultado.Error_Datos_Incompletos AndAlso Datos_Param.iCom >= 0 AndAlso
                   (Datos_DLL.TipoXml = "TTV" OrElse Datos_DLL.TipoXml = "PTV") Then
                    iRes = Television_Xml(sMensaje)
                End If
            End Using
        Catch ex As OdbcException
            sMensaje = "ERROR DE MYSQL: " & ex.Message
            Return Codigo_Resultado.Error_de_MYSQL
        End Try
        Return iRes
    End Function

    ''' <summary>TTV (channels) and PTV (TV schedule): the writers of the sibling library 004.</summary>
    Private Function Television_Xml(ByRef sMensaje As String) As Short
        Crear_Directorios(Datos_DLL.Unidad_Almacen, Datos_DLL.Directorio_Almacen & Format(Datos_Param.iCom, "00000") & "\")
        If Datos_DLL.TipoXml = "TTV" Then Return TTV_Preparar(sMensaje)
        Return PTV_Preparar(sMensaje)
    End Function

End Class
