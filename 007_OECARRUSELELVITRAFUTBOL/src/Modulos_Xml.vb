' Keeps per-competition counters of pending XML outputs in Array_Xml and regenerates those outputs
' when asked. Marcar_Ficheros_Xml raises the counters that a given change code affects.
' Sacar_Ficheros_Xml later walks Array_Xml and calls the matching Preparar_Llamada_* for each
' counter above zero whose flag allows it. It resets a counter only when the library returns 0, so
' a failed output stays pending for a later pass. Each outcome is shown in the list box and
' written to the daily error log.
Imports ADODB

Imports GARRITOR

Module Modulos_Xml

    Public Function Sacar_Ficheros_Xml(lstXmlGen As ListBox) As Int16
        Dim Codigo As Integer

        ' With bSacarXml off nothing is generated and the counters keep growing. The function
        ' returns 0 on every path.
        If bSacarXml = False Then
            Return 0
        End If
        lstXmlGen.Items.Clear()

        ' Llamar_Generar_Xml uses this module-level instance, so it only works between here and
        ' the release after the loop.
        OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL.Generar

        For i As Integer = 0 To UBound(Array_Xml)

            ' An entry with iCom 0 ends the list; entries after it are never processed.
            If Array_Xml(i).iCom = 0 Then 'La última competición del array, por tanto, salimos
                Exit For
            End If

            'sacar xml de Carrusel NUEVO MySQL
            If Array_Xml(i).iCrr > 0 AndAlso (Array_Xml(i).bCrr Or Array_Xml(i).bCrf) Then
                Codigo = Preparar_Llamada_Carrusel_MySQL(lstXmlGen, i)
                If Codigo = 0 Then
                    Array_Xml(i).iCrr = 0
                End If
            End If


            If Array_Xml(i).iDcg > 0 AndAlso Array_Xml(i).bDcg Then
                Codigo = Preparar_Llamada_Pichichi_MySQL(lstXmlGen, Array_Xml(i).iCom)
                If Codigo = 0 Then
                    Array_Xml(i).iDcg = 0
                End If
            End If

            If Array_Xml(i).iCal > 0 AndAlso Array_Xml(i).bCnf Then
                Codigo = Preparar_Llamada_Calendario_MySQL(lstXmlGen, Array_Xml(i).iCom)
                If Codigo = 0 Then
                    Array_Xml(i).iCal = 0
                End If
            End If

            If Array_Xml(i).iClf > 0 AndAlso Array_Xml(i).bClf Then
                Codigo = Preparar_Llamada_Clasificacion_MySQL(lstXmlGen, i)
                If Codigo = 0 Then
                    Array_Xml(i).iClf = 0
                End If
            End If

            ' Quiniela has no enable flag and its parameters name no competition, so each entry
            ' with iQui above zero repeats the same global call in one pass.
            If Array_Xml(i).iQui > 0 Then
                Codigo = Preparar_Llamada_Quiniela_MySQL(lstXmlGen)
                If Codigo = 0 Then
                    Array_Xml(i).iQui = 0
                End If
            End If
        Next i

        OE_DLL_XML_MYSQL = Nothing

        Return 0

    End Function

    ''' <summary>
    ''' Only the first Array_Xml entry whose iCom matches is updated; an unknown iAcc or competition
    ''' changes nothing. With iAcc 1001, iEst 1007 raises iCal, iCrr and iClf, while iEst 30 raises
    ''' only iCal and iCrr.
    ''' </summary>
    Public Sub Marcar_Ficheros_Xml(iCompe As Integer, iAcc As Int16, iEst As Int16, bQuiniela As Boolean)

        For i As Integer = 0 To UBound(Array_Xml)

            If Array_Xml(i).iCom = 0 Then 'La última competición del array, por tanto, salimos
                Exit For
            End If

            If Array_Xml(i).iCom = iCompe Then
                Select Case iAcc
                    Case 1, 999 'Alta/Cambio (del Carrusel o GARBETO)
                        Array_Xml(i).iCrr += 1
                        Array_Xml(i).iClf += 1
                        Array_Xml(i).iCal += 1
                        Array_Xml(i).iDcg += 1
                        If bQuiniela Then
                            Array_Xml(i).iQui += 1
                        End If

                    Case 1001 'Cambio, fin de partido oficial
                        Array_Xml(i).iCal += 1
                        Array_Xml(i).iCrr += 1
                        Select Case iEst
                            Case 1001, 1007
                                Array_Xml(i).iClf += 1
                        End Select
                        If bQuiniela Then
                            Array_Xml(i).iQui += 1
                        End If

                    Case 30 'Cambio de estado del partido
                        Array_Xml(i).iCal += 1
                        Array_Xml(i).iCrr += 1

                    Case 1003, 1002 'Cambio de goles, alta a final de partido, tarjetas
                        Array_Xml(i).iCrr += 1
                        Array_Xml(i).iDcg += 1

                    Case 1005, 2 'Quitar goles, quitar tarjetas
                        Array_Xml(i).iCrr += 1

                    ' Code 1004 raises iQui whatever bQuiniela says.
                    Case 1004 'Quitar final de partido oficial
                        Array_Xml(i).iQui += 1

                End Select
                Exit For
            End If
        Next i

    End Sub

    '****************************************************************************************************
    'Llamadas a las librerías de XML para la competición de Array_Xml: OE_DLL_XML_MYSQL (carrusel CRF,
    'goleadores DCG, calendario CAL, quiniela) y GARRITOR (clasificación CSF). Apuntan en lstXmlGen el
    'fichero o el error, y devuelven el código de la librería (0 = OK).
    '****************************************************************************************************
    Public Function Preparar_Llamada_Carrusel_MySQL(lstXmlGen As ListBox, i As Integer) As Int16
        ' With iCom 5, phase 1, round 12 and date D in Array_Compe the parameters are
        ' "COM=5&FAS=1&JOR=12&FEC=D". With no known round only COM and FEC are sent.
        Return Llamar_Generar_Xml(lstXmlGen, "CRF", "COM=" & Trim(Array_Xml(i).iCom) & Parametros_Jornada_Compe(Array_Xml(i).iCom) & "&FEC=" & Trim(Fecha_Compe(Array_Xml(i).iCom)))
    End Function

    Public Function Preparar_Llamada_Pichichi_MySQL(lstXmlGen As ListBox, iCom As Integer) As Int16
        Return Llamar_Generar_Xml(lstXmlGen, "DCG", "COM=" & Trim(iCom))
    End Function

    Public Function Preparar_Llamada_Calendario_MySQL(lstXmlGen As ListBox, iCom As Integer) As Int16
        Return Llamar_Generar_Xml(lstXmlGen, "CAL", "COM=" & Trim(iCom))
    End Function

    Public Function Preparar_Llamada_Quiniela_MySQL(lstXmlGen As ListBox) As Int16
        Return Llamar_Generar_Xml(lstXmlGen, "ACTUALIZA_QUI", "COM=0&JOR=0")
    End Function

    Public Function Preparar_Llamada_Clasificacion_MySQL(lstXmlGen As ListBox, i As Integer) As Int16
        Dim sMensaje As String = ""
        Dim sParam As String
        Dim iRes As Int16

        sParam = "COM=" & Trim(Array_Xml(i).iCom) & Parametros_Jornada_Compe(Array_Xml(i).iCom)
        ' Turns "&JOR=12" into "&JORINI=1&JORFIN=12", asking for the table from round 1 to the
        ' current one. With no known round Replace finds nothing and no range is sent.
        sParam = Replace(sParam, "&JOR=", "&JORINI=1&JORFIN=") & "&XMLCODUNICO=0&XML=1&CLFFIN=0"

        ' A new GARRITOR object is created for each call, held in the module-level variable of the
        ' same name and dropped right after.
        GARRITOR = New GARRITOR.GARRITOR
        Try
            iRes = GARRITOR.Generar_Clasificacion(bdMySQL, Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, sParam, sMensaje)
        Catch ex As Exception
            ' Exceptions are mapped to the Error_XML result of OE_DLL_XML_MYSQL, with the message
            ' kept for the list and log line.
            iRes = Global.OE_DLL_XML_MYSQL.Codigo_Resultado.Error_XML
            sMensaje = ex.Message
        End Try
        GARRITOR = Nothing

        Apuntar_Xml_Generado(lstXmlGen, "CSF", sParam, iRes, sMensaje)
        Return iRes
    End Function

    Private Function Llamar_Generar_Xml(lstXmlGen As ListBox, sTipo As String, sParam As String) As Int16
        Dim sMensaje As String = ""
        Dim iRes As Int16

        Try
            iRes = OE_DLL_XML_MYSQL.Generar_Xml(bdMySQL, sTipo, Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, sParam, sMensaje)
        Catch ex As Exception
            iRes = Global.OE_DLL_XML_MYSQL.Codigo_Resultado.Error_XML
            sMensaje = ex.Message
        End Try

        Apuntar_Xml_Generado(lstXmlGen, sTipo, sParam, iRes, sMensaje)
        Return iRes
    End Function

    Private Sub Apuntar_Xml_Generado(lstXmlGen As ListBox, sTipo As String, sParam As String, iRes As Int16, sMensaje As String)
        ' Lines read ">>>> HH:mm:ss-TIPO params", then OK or ERROR with the code, then the library
        ' message.
        Dim sTexto As String = ">>>> " & Format(Now, "HH:mm:ss") & "-" & sTipo & " " & sParam

        If iRes = 0 Then
            sTexto = sTexto & " OK " & sMensaje
        Else
            sTexto = sTexto & " ERROR " & Trim(iRes) & " " & sMensaje
        End If
        lstXmlGen.Items.Add(sTexto)
        lstXmlGen.TopIndex = lstXmlGen.Items.Count - 1
        ' The same line also goes to the daily CARRUSEL_ELVITRA log.
        Grabar_Log_Errores(sTexto)
    End Sub

    'Fase y jornada de la competición en Array_Compe ("&FAS=f&JOR=j"), o "" si aún no se conoce la jornada.
    Private Function Parametros_Jornada_Compe(iCom As Integer) As String
        If Array_Compe IsNot Nothing Then
            For Each compe As t_array In Array_Compe
                ' The first entry for the competition with a round above zero wins; entries with
                ' round 0 are skipped.
                If compe.iCom = iCom AndAlso compe.iJor > 0 Then Return "&FAS=" & Trim(compe.iFas) & "&JOR=" & Trim(compe.iJor)
            Next
        End If
        Return ""
    End Function

    Private Function Fecha_Compe(iCom As Integer) As String
        If Array_Compe IsNot Nothing Then
            For Each compe As t_array In Array_Compe
                ' The first entry with a non-blank date wins; otherwise the global sFechaCarrusel
                ' is used.
                If compe.iCom = iCom AndAlso Trim(compe.sFec) <> "" Then Return compe.sFec
            Next
        End If
        Return sFechaCarrusel
    End Function

End Module
