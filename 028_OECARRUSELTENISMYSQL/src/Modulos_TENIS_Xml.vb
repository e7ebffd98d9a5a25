''' <summary>
''' Los ficheros XML del carrusel de tenis, por la librería OE_DLL_XML_MYSQL: por cada competición que
''' TENIS_Actualizar_Partidos o btnXml anotan en Array_Xml_Tenis (desde la posición 1), el carrusel del
''' día (CRF, fichero CRR_NNNNN) y, con algún partido finalizado (iEst 7), el calendario (CAL, fichero
''' CNC_NNNNN). Se guardan en Unidad_Servidor\Drasara\Flash\ y van al transmisor elegido.
''' </summary>
Module Modulos_TENIS_Xml

    '****************************************************************************************************
    'Devuelve una línea por fichero: su nombre y, si la librería no lo generó, el error.
    '****************************************************************************************************
    Public Function Sacar_Ficheros_Xml_TENIS() As String
        Dim sMen As String = ""
        Dim sParam As String

        OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL.Generar

        For i As Integer = 1 To UBound(Array_Xml_Tenis)
            If Array_Xml_Tenis(i).iCom = 0 Then Exit For

            sParam = "COM=" & Trim(Array_Xml_Tenis(i).iCom) & "&FEC=" & Trim(sFechaCarrusel)
            sMen = sMen & Generar_Xml_TENIS("CRF", "CRR_", Array_Xml_Tenis(i).iCom, sParam)

            If Array_Xml_Tenis(i).iEst = 7 Then
                sParam = "COM=" & Trim(Array_Xml_Tenis(i).iCom)
                sMen = sMen & Generar_Xml_TENIS("CAL", "CNC_", Array_Xml_Tenis(i).iCom, sParam)
            End If
        Next

        OE_DLL_XML_MYSQL = Nothing

        Return sMen
    End Function

    Private Function Generar_Xml_TENIS(ByVal sTipo As String, ByVal sPrefijo As String, ByVal iCom As Integer, ByVal sParam As String) As String
        Dim sMensaje As String = ""
        Dim iRes As Short
        Dim sLinea As String

        iRes = OE_DLL_XML_MYSQL.Generar_Xml(bdMySQL, sTipo, Unidad_Servidor, Unidad_Servidor, DIRECTORIO_FLASH,
                                            Unidad_Online, DirectorioOnline, sParam, sMensaje)

        sLinea = sPrefijo & Format(iCom, "00000") & ".Xml"
        If iRes <> 0 Then
            sLinea = sLinea & "  ERROR " & iRes & ": " & sMensaje
        End If

        Return sLinea & vbCr
    End Function

    '****************************************************************************************************
    'Fecha y hora locales (yyyyMMdd, HHmm) pasadas a UTC como yyyy-MM-ddTHH:mm:ss (FechaFinUTC).
    '****************************************************************************************************
    Public Function PonerFechaUTC(ByVal sFecha As String, ByVal sHora As String) As String
        Dim dLocal As DateTime

        dLocal = New DateTime(CShort(Mid(sFecha, 1, 4)), CShort(Mid(sFecha, 5, 2)), CShort(Mid(sFecha, 7, 2)), CShort(Mid(sHora, 1, 2)), CShort(Mid(sHora, 3, 2)), 0)

        Return Format(TimeZoneInfo.ConvertTimeToUtc(dLocal), "yyyy-MM-ddTHH:mm:ss")
    End Function

End Module
