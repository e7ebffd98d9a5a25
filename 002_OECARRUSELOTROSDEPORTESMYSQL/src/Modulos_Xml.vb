''' <summary>
''' Los ficheros XML del carrusel, por la librería OE_DLL_XML_MYSQL (CRF, CAL) y la de clasificaciones
''' GARRITOR (que calcula y saca el CSF). Se guardan en Unidad_Servidor\Drasara\Flash\ y van al
''' transmisor elegido (Unidad_Online + DirectorioOnline).
''' </summary>
Module Modulos_Xml

    '****************************************************************************************************
    'Carrusel (CRF) de una competición, fase y jornada en la fecha del carrusel. Devuelve el código de la
    'librería (0 = OK).
    '****************************************************************************************************
    Public Function Sacar_Xml_Carrusel_MySQL(ByVal iCom As Integer, ByVal iFas As Short, ByVal iJor As Short) As Short
        Dim sMensaje As String = ""
        Dim sParam As String

        sParam = "COM=" & Trim(iCom) & "&FAS=" & Trim(iFas) & "&JOR=" & Trim(iJor) & "&FEC=" & Trim(sFechaCarrusel)

        Sacar_Xml_Carrusel_MySQL = OE_DLL_XML_MYSQL.Generar_Xml(bdMySQL, "CRF", Unidad_Servidor, Unidad_Servidor, DIRECTORIO_FLASH,
                                                                Unidad_Online, DirectorioOnline, sParam, sMensaje)
    End Function

    '****************************************************************************************************
    'Tras cada pasada del carrusel automático: por cada competición con ficheros CRR entrados saca el
    'carrusel (iCrr) y el calendario (iCal); con partidos finalizados (iClf), la clasificación.
    '****************************************************************************************************
    Public Sub Sacar_Ficheros_Xml_BC(ByVal aXml() As t_xml)
        Dim i As Short
        Dim iRes As Short
        Dim sMensaje As String = ""
        Dim sParam As String

        OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL.Generar

        For i = 0 To UBound(aXml)
            If aXml(i).iCom = 0 Then Exit For

            If aXml(i).iCrr > 0 Then
                iRes = Sacar_Xml_Carrusel_MySQL(aXml(i).iCom, aXml(i).iFas, aXml(i).iJor)
                Poner_Log_Xml("CRF", aXml(i).iCom, iRes)
            End If

            If aXml(i).iCal > 0 Then
                sParam = "COM=" & Trim(aXml(i).iCom) & "&FAS=" & Trim(aXml(i).iFas) & "&JOR=" & Trim(aXml(i).iJor)
                iRes = OE_DLL_XML_MYSQL.Generar_Xml(bdMySQL, "CAL", Unidad_Servidor, Unidad_Servidor, DIRECTORIO_FLASH,
                                                    Unidad_Online, DirectorioOnline, sParam, sMensaje)
                Poner_Log_Xml("CAL", aXml(i).iCom, iRes)
            End If

            If aXml(i).iClf > 0 Then
                OE_DllClasificacion = New GARRITOR.GARRITOR
                sParam = "COM=" & Trim(aXml(i).iCom) & "&FAS=" & Trim(aXml(i).iFas)
                sParam = sParam & "&JORINI=1&JORFIN=" & Trim(aXml(i).iJor) & "&XMLCODUNICO=0&XML=1&CLFFIN=0"
                iRes = OE_DllClasificacion.Generar_Clasificacion(bdMySQL, Unidad_Servidor, Unidad_Servidor, DIRECTORIO_FLASH,
                                                                 Unidad_Online, DirectorioOnline, sParam, sMensaje)
                OE_DllClasificacion = Nothing
                Poner_Log_Xml("CSF", aXml(i).iCom, iRes)
            End If
        Next

        OE_DLL_XML_MYSQL = Nothing
    End Sub

    Private Sub Poner_Log_Xml(ByVal sTipo As String, ByVal iCom As Integer, ByVal iRes As Short)
        Dim sTexto As String = Format(Now, "HH:mm:ss") & "-XML-" & sTipo & "-" & Format(iCom, "00000")

        If iRes = 0 Then
            sTexto = sTexto & "-OK"
        Else
            sTexto = sTexto & "-ERROR " & iRes
            Call WriteLog(sTexto)
        End If
        frmCRR_BC_CRR.lstLog_AUTO.Items.Add(sTexto)
        frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
    End Sub

End Module
