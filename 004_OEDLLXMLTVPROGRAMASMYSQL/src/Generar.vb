Option Strict Off
Option Explicit On

Imports System.Data.Odbc

''' <summary>
''' Entrada pública de OE_DLL_XML_TV_PROGRAMAS_MYSQL.dll: genera el XML de televisiones (TTV) o de
''' programación de televisión (PTV) con la misma forma que OE_DLL_XML_MYSQL.Generar.Generar_Xml.
''' sParam: COM=nnnnn[&amp;FECHAINI=yyyymmdd&amp;FECHAFIN=yyyymmdd]. Devuelve 0 o el código de error (sMensaje).
''' </summary>
Public Class Generar

    Public Function Generar_Xml(ByVal bdConexion As ADODB.Connection, ByVal TipoXml As String,
                                ByVal Unidad_Servidor As String, ByVal Unidad_Almacen As String,
                                ByVal Directorio_Almacen As String, ByVal Unidad_OnLine As String,
                                ByVal Directorio_OnLine As String, ByVal sParam As String,
                                ByRef sMensaje As String) As Short
        Dim aPar() As String

        sMensaje = ""
        bdMySQL = bdConexion
        Variables_Globales.Unidad_Servidor = Unidad_Servidor
        Maquina = Leer_Nombre_Maquina()

        Datos_DLL.TipoXml = UCase(Trim(TipoXml))
        Datos_DLL.Unidad_Servidor = Unidad_Servidor
        Datos_DLL.Unidad_Almacen = Unidad_Almacen
        Datos_DLL.Directorio_Almacen = Directorio_Almacen
        Datos_DLL.Unidad_OnLine = Unidad_OnLine
        Datos_DLL.Directorio_OnLine = Directorio_OnLine
        Datos_DLL.array_PARAM = Split(sParam, "&")

        Datos_Param.iCom = -1
        Datos_Param.sFecIni = ""
        Datos_Param.sFecFin = ""
        For Each sPar As String In Datos_DLL.array_PARAM
            aPar = Split(sPar, "=")
            If UBound(aPar) = 1 Then
                Select Case UCase(Trim(aPar(0)))
                    Case "COM"
                        If IsNumeric(aPar(1)) Then Datos_Param.iCom = CInt(aPar(1))
                    Case "FECHAINI"
                        Datos_Param.sFecIni = Trim(aPar(1))
                    Case "FECHAFIN"
                        Datos_Param.sFecFin = Trim(aPar(1))
                End Select
            End If
        Next

        If Datos_Param.iCom < 0 Then
            sMensaje = "FALTA EL PARÁMETRO DE COMPETICIÓN (COM)"
            Return -2000
        End If
        If Datos_DLL.TipoXml <> "TTV" And Datos_DLL.TipoXml <> "PTV" Then
            sMensaje = "TIPO DE XML NO GENERADO POR ESTA LIBRERÍA: " & Datos_DLL.TipoXml
            Return -2000
        End If
        If bdConexion Is Nothing OrElse bdConexion.State <> ADODB.ObjectStateEnum.adStateOpen Then
            sMensaje = "NO HAY CONEXIÓN CON LA BASE DE DATOS"
            Return -3000
        End If

        Crear_Directorios(Unidad_Almacen, Directorio_Almacen & Format(Datos_Param.iCom, "00000") & "\")

        ' La cola de envíos remotos (SalvarFicheroAEnviar) escribe por ODBC en la misma base de datos.
        odbcMysql = New OdbcConnection(bdConexion.ConnectionString)
        Try
            odbcMysql.Open()
            If Datos_DLL.TipoXml = "TTV" Then
                Generar_Xml = TTV_Preparar(sMensaje)
            Else
                Generar_Xml = PTV_Preparar(sMensaje)
            End If
        Catch ex As OdbcException
            sMensaje = "ERROR DE MYSQL: " & ex.Message
            Generar_Xml = -3000
        Finally
            odbcMysql.Close()
            odbcMysql = Nothing
        End Try
    End Function

End Class
