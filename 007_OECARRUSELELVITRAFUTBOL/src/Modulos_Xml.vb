Imports ADODB

Imports GARRITOR

Module Modulos_Xml

    ''' <summary>
    ''' The i* fields count pending changes and the b* fields enable each feed. A counter is cleared
    ''' only when its call returns 0, so other results keep it pending for the next pass. The
    ''' function always returns 0.
    ''' </summary>
    Public Function Sacar_Ficheros_Xml(lstXmlGen As ListBox) As Int16
        Dim Codigo As Integer

        If bSacarXml = False Then
            Return 0
        End If
        lstXmlGen.Items.Clear()

        ' A new generator is created for each pass and released at the end.
        OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL.Generar

        For i As Integer = 0 To UBound(Array_Xml)

            ' The array ends at the first entry with iCom = 0, so entries after it are never
            ' processed.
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

            ' The pools feed has no enable flag and is not passed a competition.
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
    ''' Only the first entry matching iCompe is marked. An unlisted iAcc changes nothing.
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
                        ' Standings are flagged only for final states 1001 and 1007.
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

                    Case 1004 'Quitar final de partido oficial
                        ' The pools counter is raised here even when bQuiniela is False.
                        Array_Xml(i).iQui += 1

                End Select
                Exit For
            End If
        Next i

    End Sub


End Module
