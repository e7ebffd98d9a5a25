''' <summary>
''' Entry of OE_DLL_XML_TOOLS for SYTENEX (FrmXmpWelrodor): takes the caller's connection, drives and
''' sParam ("COM=..&EQUIPOS=..&idLista=..") and hands on to the module that writes the TipoXml asked for.
''' </summary>
Public Class Generar

    Public Function Generar_Xml(ByVal bdConexion As ADODB.Connection, ByVal TipoXml As String, _
                                ByVal Unidad_Servidor As String, ByVal Unidad_Almacen As String, _
                                ByVal Directorio_Almacen As String, ByVal Unidad_OnLine As String, _
                                ByVal Directorio_OnLine As String, ByVal sParam As String, _
                                ByRef sMensaje As String) As Short
        Dim aux() As String

        bdMySQL = bdConexion

        Datos_DLL.TipoXml = UCase(Trim(TipoXml))
        Datos_DLL.Unidad_Servidor = Unidad_Servidor
        Datos_DLL.Unidad_Almacen = Unidad_Almacen
        Datos_DLL.Directorio_Almacen = Directorio_Almacen
        Datos_DLL.Unidad_OnLine = Unidad_OnLine
        Datos_DLL.Directorio_OnLine = Directorio_OnLine
        Datos_DLL.array_PARAM = Split(sParam, "&")

        Datos_Param.iCom = -1
        For Each sPar As String In Datos_DLL.array_PARAM
            aux = Split(sPar, "=")
            If UBound(aux) > 0 AndAlso Trim(UCase(aux(0))) = "COM" AndAlso IsNumeric(aux(1)) Then
                Datos_Param.iCom = CInt(aux(1))
            End If
        Next

        sMensaje = ""
        If Datos_Param.iCom < 0 Then
            sMensaje = "FALTA EL PARÁMETRO COM: " & sParam
            Return -2000
        End If

        Select Case Datos_DLL.TipoXml
            Case "FCE"
                Return FCE_Equipos(sMensaje)
            Case "FCJ"
                Return FCE_Jugadores(sMensaje)
            Case "FCL"
                Return FCE_ListaJugadores(sMensaje)
            Case "FCP"
                Return FCP_Pilotos(sMensaje)
            Case "DET"
                Return DET_F30(sMensaje)
            Case Else
                sMensaje = "TIPO DE XML NO GENERADO POR ESTA LIBRERÍA: " & TipoXml
                Return -2000
        End Select

    End Function

End Class
