Partial Module Mdl_XML


    ''' <summary>
    ''' Each output character carries one UTF-8 byte value, so an accented letter becomes two
    ''' characters. Input must stay under 32768 characters because the loop counter is a Short.
    ''' Empty input gives an empty result.
    ''' </summary>
    Public Function ANSI_To_UTF8(ByVal sAnsi As String) As String
        Dim i As Short
        Dim iChar As Short
        Dim strUTF As String = ""

        For i = 1 To Len(sAnsi)
            ' Asc returns the code in the system ANSI code page, so the table below only holds
            ' when that page places these letters at these codes.
            iChar = Asc(Mid(sAnsi, i, 1))
            ' 32 + 95 = 127: codes 0 to 127, control characters included, pass through unchanged,
            ' and only codes 128 and above go through the table.
            If iChar > 32 + 95 Then
                'Tratamiento de caracteres LATINOS
                Select Case iChar
                    ' Each case appends the two UTF-8 bytes of the letter, e.g. 225 "á" becomes
                    ' 195 and 161. The first byte is 195 or 194 for codes up to 255 and 197 or 203
                    ' for the few letters outside that range.
                    Case 225 ' "á" 'CahrCode: 195 161
                        strUTF = strUTF & Chr(195) & Chr(161)
                    Case 233 ' "é" 'CahrCode: 195 169
                        strUTF = strUTF & Chr(195) & Chr(169)
                    Case 237 ' "í" 'CahrCode: 195 173
                        strUTF = strUTF & Chr(195) & Chr(173)
                    Case 243 'ó' CharCode:  195 179 
                        strUTF = strUTF & Chr(195) & Chr(179)
                    Case 250 ' "ú" 'CahrCode: 195 186
                        strUTF = strUTF & Chr(195) & Chr(186)
                    Case 241 ' "ñ"  'CahrCode: 195 177 
                        strUTF = strUTF & Chr(195) & Chr(177)
                    Case 209 ' "Ñ" 'CahrCode: 195 145
                        strUTF = strUTF & Chr(195) & Chr(145)
                    Case 193 ' "Á" 'CahrCode: 195 129
                        strUTF = strUTF & Chr(195) & Chr(129)
                    Case 201 ' "É" 'CahrCode: 195 137
                        strUTF = strUTF & Chr(195) & Chr(137)
                    Case 205 ' "Í" 'CahrCode: 195 141
                        strUTF = strUTF & Chr(195) & Chr(141)
                    Case 211 ' "Ó" 'CahrCode: 195 147
                        strUTF = strUTF & Chr(195) & Chr(147)
                    Case 218 ' "Ú" 'CahrCode: 195 154
                        strUTF = strUTF & Chr(195) & Chr(154)
                    Case 231 ' "ç" 'CahrCode: 195 167
                        strUTF = strUTF & Chr(195) & Chr(167)
                    Case 199 ' "Ç" 'CahrCode: 195 135
                        strUTF = strUTF & Chr(195) & Chr(135)
                    Case 170 ' "ª"
                        strUTF = strUTF & Chr(194) & Chr(170)
                    Case 186 ' "º"
                        strUTF = strUTF & Chr(194) & Chr(186)
                    Case 228 ' "ä"
                        strUTF = strUTF & Chr(195) & Chr(164)
                    Case 235 ' "ë"
                        strUTF = strUTF & Chr(195) & Chr(171)
                    Case 239 ' "ï"
                        strUTF = strUTF & Chr(195) & Chr(175)
                    Case 246 ' "ö"
                        strUTF = strUTF & Chr(195) & Chr(182)
                    Case 252 'ü'
                        strUTF = strUTF & Chr(195) & Chr(188)
                    Case 196 ' "Ä"
                        strUTF = strUTF & Chr(195) & Chr(132)
                    Case 203 ' "Ë"
                        strUTF = strUTF & Chr(195) & Chr(139)
                    Case 207 ' "Ï"
                        strUTF = strUTF & Chr(195) & Chr(143)
                    Case 214 ' "Ö"
                        strUTF = strUTF & Chr(195) & Chr(150)
                    Case 220 ' "Ü"
                        strUTF = strUTF & Chr(195) & Chr(156)
                    Case 224 ' "à"
                        strUTF = strUTF & Chr(195) & Chr(160)
                    Case 232 ' "è"
                        strUTF = strUTF & Chr(195) & Chr(168)
                    Case 236 ' "ì"
                        strUTF = strUTF & Chr(195) & Chr(172)
                    Case 242 ' "ò"
                        strUTF = strUTF & Chr(195) & Chr(178)
                    Case 249 ' "ù"
                        strUTF = strUTF & Chr(195) & Chr(185)
                    Case 192 ' "À"
                        strUTF = strUTF & Chr(195) & Chr(128)
                    Case 200 ' "È"
                        strUTF = strUTF & Chr(195) & Chr(136)
                    Case 204 ' "Ì"
                        strUTF = strUTF & Chr(195) & Chr(140)
                    Case 210 ' "Ò"
                        strUTF = strUTF & Chr(195) & Chr(146)
                    Case 217 ' "Ù"
                        strUTF = strUTF & Chr(195) & Chr(153)
                    Case 226 ' "â"
                        strUTF = strUTF & Chr(195) & Chr(162)
                    Case 234 ' "ê"
                        strUTF = strUTF & Chr(195) & Chr(170)
                    Case 238 ' "î"
                        strUTF = strUTF & Chr(195) & Chr(174)
                    Case 244 ' "ô"
                        strUTF = strUTF & Chr(195) & Chr(180)
                    Case 251 ' "û"
                        strUTF = strUTF & Chr(195) & Chr(187)
                    Case 194 ' "Â"
                        strUTF = strUTF & Chr(195) & Chr(130)
                    Case 202 ' "Ê"
                        strUTF = strUTF & Chr(195) & Chr(138)
                    Case 206 ' "Î"
                        strUTF = strUTF & Chr(195) & Chr(142)
                    Case 212 ' "Ô"
                        strUTF = strUTF & Chr(195) & Chr(148)
                    Case 219 ' "Û"
                        strUTF = strUTF & Chr(195) & Chr(155)
                    Case 180 ' "´"
                        strUTF = strUTF & Chr(194) & Chr(180) ' "´"
                    Case 227 ' "ã"
                        strUTF = strUTF & Chr(195) & Chr(163) ' "ã"
                    Case 245 ' "õ"
                        strUTF = strUTF & Chr(195) & Chr(181) ' "õ"
                    Case 195 ' "Ã"
                        strUTF = strUTF & Chr(195) & Chr(131) ' "Ã"
                    Case 213 ' "Õ"
                        strUTF = strUTF & Chr(195) & Chr(149) ' "Õ"
                    Case 154 ' "š"
                        strUTF = strUTF & Chr(197) & Chr(161) ' "š"
                    Case 159 ' "Ÿ"
                        strUTF = strUTF & Chr(197) & Chr(184) ' "Ÿ"
                    Case 221 ' "Ý"
                        strUTF = strUTF & Chr(195) & Chr(157) ' "Ý"
                    Case 253 ' "ý"
                        strUTF = strUTF & Chr(195) & Chr(189) ' "ý"
                    Case 255 ' "ÿ"
                        strUTF = strUTF & Chr(195) & Chr(191) ' "ÿ"
                    Case 136 ' "ˆ"
                        strUTF = strUTF & Chr(203) & Chr(134) ' "ˆ"
                    Case 138 ' "Š"
                        strUTF = strUTF & Chr(197) & Chr(160) ' "Š"
                    Case 216 ' "Ø"
                        strUTF = strUTF & Chr(195) & Chr(152) ' "Ø"
                    Case 248 ' "ø"
                        strUTF = strUTF & Chr(195) & Chr(184) ' "ø"
                    ' Any other code above 127 becomes one space, so unlisted letters are lost
                    ' rather than written as invalid bytes.
                    Case Else
                        strUTF = strUTF & " "
                End Select
            Else
                'Tratamiento normal en Codigo ASCII
                strUTF = strUTF & Chr(iChar)
            End If
        Next i

        'Reemplazo de LT caracteres mas usados y que en XML dan error
        strUTF = FormatearCaracteresRaros(strUTF)

        ' Escaping runs after the byte mapping. The mapped bytes are all 128 or more, so they
        ' never contain & < > ' or " and are left alone.
        Return strUTF
    End Function

    Public Function FormatearCaracteresRaros(ByVal sTexto As String) As String
        Dim strRes, StrCad As String
        'cambios de caracteres raros
        strRes = ""
        StrCad = sTexto
        Dim n As Short
        Dim k As Short
        k = 1
        ' "&" must be replaced first. Done later, it would re-escape the "&" of &lt;, &gt; and the
        ' rest into &amp;lt;.
        n = InStr(sTexto, "&")
        Do While n <> 0
            ' Copies the text between the previous match and this one, then the entity. For "a&b":
            ' n = 2 adds "a&amp;", k = 3, no further match, and the tail "b" gives "a&amp;b".
            strRes = strRes & Mid(StrCad, k, n - k) & "&amp;"
            k = n + 1
            n = InStr(n + 1, StrCad, "&")
        Loop
        ' Appends what follows the last match, or the whole string when there was none.
        strRes = strRes & Mid(StrCad, k)
        StrCad = strRes
        'Reemplazar carateres <>"'&
        strRes = ""
        ' Replace "<" by &lt;
        k = 1
        n = InStr(StrCad, "<")
        Do While n <> 0
            strRes = strRes & Mid(StrCad, k, n - k) & "&lt;"
            k = n + 1
            n = InStr(n + 1, StrCad, "<")
        Loop
        strRes = strRes & Mid(StrCad, k)
        StrCad = strRes
        strRes = ""
        ' Replace ">" by &gt;
        k = 1
        n = InStr(StrCad, ">")
        Do While n <> 0
            strRes = strRes & Mid(StrCad, k, n - k) & "&gt;"
            k = n + 1
            n = InStr(n + 1, StrCad, ">")
        Loop
        strRes = strRes & Mid(StrCad, k)
        StrCad = strRes
        strRes = ""
        ' Replace "'" by &apos;
        k = 1
        n = InStr(StrCad, "'")
        Do While n <> 0
            strRes = strRes & Mid(StrCad, k, n - k) & "&apos;"
            k = n + 1
            n = InStr(n + 1, StrCad, "'")
        Loop
        strRes = strRes & Mid(StrCad, k)
        StrCad = strRes
        strRes = ""
        ' Replace chr(34)" by &quot;
        k = 1
        n = InStr(StrCad, Chr(34))
        Do While n <> 0
            strRes = strRes & Mid(StrCad, k, n - k) & "&quot;"
            k = n + 1
            n = InStr(n + 1, StrCad, Chr(34))
        Loop
        strRes = strRes & Mid(StrCad, k)
        Return strRes
    End Function

    Public Sub ConvertirComentariosXml(ByVal FichCOM As String)

        'Quitar los comentarios manuales de la Narracion de la Exportacion para Platea 
        'NO desde 01/05/2009: era por el ancho de los comentarios, no permitía más de 100 caracteres
        'NO desde 18/12/15: era por el ancho de los comentarios, no permitía más de 100 caracteres
        '                   MEJOR llevárselo a los narradores... y tenerlo que convertir a ancho= 300 caracteres
        'NO desde Abril 2018: No me acuerdo porqué se quitaron el comentarios manuales, es que no hablan mas que caca!! por eso!!
        
        Dim sMsg As String = ""
        Dim IdTeletexto As Integer

        ' Called before the loop, which reads NumeroIdiomas and strIdiomasNarracion.
        GetIdiomasNarracion()

        For IdTeletexto = 0 To NumeroIdiomas - 1
            ' The Try is per language, so a failure is logged and shown and the loop goes on with
            ' the next language.
            Try
                ' Only entries with iTipo = 1 get a file.
                If strIdiomasNarracion(IdTeletexto).iTipo = 1 Then

                    IncluirComentariosMotorDeMySqlAPelicula(strIdiomasNarracion(IdTeletexto).sidIdioma)

                    ' False overwrites any existing file. Encoding.UTF8 writes a byte order mark
                    ' before the declaration.
                    streamWriter = New System.IO.StreamWriter(strIdiomasNarracion(IdTeletexto).Fichero, False, System.Text.Encoding.UTF8)
                    sMsg = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
                    streamWriter.WriteLine(sMsg)
                    sMsg = "<Partido>"
                    streamWriter.WriteLine(sMsg)
                    ' Both calls run between the opening and closing Partido lines, general data
                    ' first and commentary second.
                    Xml_Datos_Generales_Comentarios(IdTeletexto)
                    Xml_Pelicula_Comentarios(IdTeletexto)
                    sMsg = "</Partido>"
                    streamWriter.WriteLine(sMsg)
                    streamWriter.Flush()
                    ' The file must be closed before it is queued or copied below.
                    streamWriter.Close()
                    streamWriter = Nothing

                    If bTransmisionOnLine = True Then
                        ' "REMOTO" anywhere in DirectorioOnline, in any case, selects the remote
                        ' queue. Otherwise DirectorioOnline is the folder the file is copied to.
                        If InStr(UCase(DirectorioOnline), "REMOTO") > 0 Then
                            sMsg = ""
                            Dim iReturn As Integer
                            ' sMsg is cleared first because whatever it holds after the call goes
                            ' into the error message.
                            iReturn = SalvarFicheroAEnviar(idTransmisor, strIdiomasNarracion(IdTeletexto).Fichero, sMsg)
                            If iReturn <> 0 Then
                                sMsg = "ERROR al guardar en Envios Remotos el archivo " & strIdiomasNarracion(IdTeletexto).Fichero & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sMsg
                                MsgBox(sMsg, MsgBoxStyle.Critical, "Atencion")
                                sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                            Else
                                'actualizar la hora y contadores de envio                    
                                sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                                ' Zero-padded, e.g. 09:05:03. The copy branches write unpadded
                                ' parts instead, e.g. 9:5:3.
                                sEnvios.HoraUltimo = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                            End If

                            ' This copy runs whether or not queueing succeeded. It never changes
                            ' the counters, and a failure is only logged.
                            If bCopiarTambienAOnline = True Then
                                'cambiar local por online
                                'QUE VA A PASAR SI HAY DOS TARJETAS !?!?
                                Try
                                    'COPIAR A UN HARDCODEADO!?!?! ME CAGO EN DIOS!!
                                    FileCopy(strIdiomasNarracion(IdTeletexto).Fichero, "c:\drasara\online\" & strIdiomasNarracion(IdTeletexto).ArchivoXml)
                                    sEnvios.HoraUltimo = Trim(My.Computer.Clock.LocalTime.TimeOfDay.Hours) & ":" & Trim(My.Computer.Clock.LocalTime.TimeOfDay.Minutes) & ":" & Trim(Trim(My.Computer.Clock.LocalTime.TimeOfDay.Seconds))
                                Catch ex As Exception
                                    WriteLog("ER: " & ex.ToString)
                                End Try
                            End If

                        Else
                            Try
                                ' The OK counter and time only change after the copy succeeds. A
                                ' failure is counted and logged with no message box.
                                FileCopy(strIdiomasNarracion(IdTeletexto).Fichero, DirectorioOnline & "\" & strIdiomasNarracion(IdTeletexto).ArchivoXml)
                                sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                                sEnvios.HoraUltimo = Trim(My.Computer.Clock.LocalTime.TimeOfDay.Hours) & ":" & Trim(My.Computer.Clock.LocalTime.TimeOfDay.Minutes) & ":" & Trim(Trim(My.Computer.Clock.LocalTime.TimeOfDay.Seconds))
                            Catch ex As Exception
                                sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                                WriteLog("ER: " & ex.ToString)
                            End Try
                        End If
                    Else
                        'SI es LOCAL se deja en INFO NARRACION
                    End If 'If bTransmisionOnLine = Tru
                End If
            Catch ex As Exception
                WriteLog("ConvertirComentariosXml, err: " & ex.ToString)
                MsgBox("ConvertirComentariosXml, no se puede crear el archivo: " & strIdiomasNarracion(IdTeletexto).Fichero & ".  Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
                If streamWriter IsNot Nothing Then
                    Try
                        streamWriter.Close()
                    Catch
                    End Try
                    streamWriter = Nothing
                End If
            End Try
        Next
        Return
    End Sub

End Module
