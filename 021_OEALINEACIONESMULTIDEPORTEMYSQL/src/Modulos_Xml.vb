''' <summary>
''' Builds export files through the external OE_DLL_XML_MYSQL_64 generator and turns the outcome
''' into a status text for the caller. Each function creates a new generator in the shared
''' OE_DLL_XML_MYSQL field and calls Generar_Xml with odbcMysql, the server and online path globals,
''' and a COM=...&amp;IDCAL=... parameter string. It then clears the field. A step counts as done
''' only when the return code is 0 and sError comes back blank.
''' </summary>
Module Modulos_Xml
    ''' <summary>
    ''' str_Partido.iCom, idCal and iDto must be set before the call. PB3 is always built into
    ''' Unidad_Servidor\Drasara\Flash\. POB is built only when iDto is 0. The result joins the
    ''' messages of each step in that order.
    ''' </summary>
    Public Function Sacar_Xml_Partido() As String

        Dim iError As Integer
        Dim sError As String

        Dim sMsgRdo As String

        Dim sData_Extra As String

        sError = ""
        sMsgRdo = ""
        sData_Extra = ""

        OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

        sMsgRdo = ""
        sError = ""


        ' With iCom 12 and idCal 345 this builds COM=12&IDCAL=345; Trim turns the numbers into
        ' text.
        sData_Extra = "COM=" & Trim(str_Partido.iCom)
        sData_Extra = sData_Extra & "&IDCAL=" & Trim(str_Partido.idCal)


        iError = OE_DLL_XML_MYSQL.Generar_Xml(odbcMysql, _
                                             "PB3", _
                                             Unidad_Servidor, _
                                             Unidad_Servidor, _
                                             "\Drasara\Flash\", _
                                             Unidad_OnLine, _
                                             DirectorioOnline, _
                                             sData_Extra, _
                                             sError)

        ' A zero code with non-blank sError adds nothing, so that step leaves no message.
        If iError = 0 Then
            If Trim(sError) = "" Then
                sMsgRdo = "PB3 generado en " & Unidad_Servidor & "\Drasara\Flash\" & vbCr
            End If
        Else
            sMsgRdo = "ERROR!!. " & sError & vbCr
        End If

        If str_Partido.iDto = 0 Then
            ' Cleared so that text left by the PB3 call cannot be taken as a POB error.
            sError = ""
            iError = OE_DLL_XML_MYSQL.Generar_Xml(odbcMysql, _
                                             "POB", _
                                             Unidad_Servidor, _
                                             Unidad_Servidor, _
                                             "\Drasara\Flash\", _
                                             Unidad_OnLine, _
                                             DirectorioOnline, _
                                             sData_Extra, _
                                             sError)

            If iError = 0 Then
                If Trim(sError) = "" Then
                    sMsgRdo = sMsgRdo & "POB generado envioa a transmision en " & "  " & Unidad_OnLine & DirectorioOnline & vbCr
                End If
            Else
                ' No vbCr is added here, unlike the other messages.
                sMsgRdo = sMsgRdo & "ERROR!! al generar POB. " & sError
            End If
        End If

        OE_DLL_XML_MYSQL = Nothing

        Return sMsgRdo

    End Function

    Public Function Sacar_Xml_Ranking(ByVal iCom As Integer) As String

        Dim iError As Integer
        Dim sError As String

        Dim sData_Extra As String

        OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

        sError = ""
        ' The ranking export gets only the competition, with no IDCAL.
        sData_Extra = "COM=" & Trim(iCom)


        iError = OE_DLL_XML_MYSQL.Generar_Xml(odbcMysql, _
                                             "RKG", _
                                             Unidad_Servidor, _
                                             Unidad_Servidor, _
                                             "\Drasara\Flash\", _
                                             Unidad_OnLine, _
                                             DirectorioOnline, _
                                             sData_Extra, _
                                             sError)

        ' sError doubles as the result: a success text naming the online path, the error text with
        ' a prefix, or, for code 0 with text, the DLL's text unchanged.
        If iError = 0 Then
            If Trim(sError) = "" Then
                sError = "DCF y OCF generados en " & Unidad_OnLine & DirectorioOnline
            End If
        Else
            sError = "ERROR!!. " & sError
        End If

        OE_DLL_XML_MYSQL = Nothing

        Return sError

    End Function


End Module
