' Builds and sends HTML alert emails about Elvitra match data, and records send failures in the
' error log. F26_Rellenar_Correo writes a subject and body into the first empty slot of the shared
' estr_Correo array, taking match details from datos_Partido and estr_F26 at the same index.
' Enviar_Correo then sends either one ad hoc message or every filled slot, reading SMTP settings
' and recipients from the ParametrosMail3 node of the XML configuration file. Any send failure
' goes to Enviar_Correo_MySQL, which only writes the text to the error log.
Imports System.Net.Mail
Imports System.Xml

Module Modulos_Correo

    ''' <summary>
    ''' Manda el correo sAsunto/sCuerpo (HTML); sin asunto, uno por cada casilla de estr_Correo que lo tenga.
    ''' Servidor, cuenta, usuario, clave y destinatarios (CORREOS) salen de ParametrosMail3 de la configuración,
    ''' como en los demás programas. Un fallo queda en el log de errores.
    ''' </summary>
    Public Sub Enviar_Correo(ByVal sAsunto As String, ByVal sCuerpo As String)
        Dim lCorreos As New List(Of t_correo)
        ' A non-empty subject sends only that message. An empty subject sends every estr_Correo
        ' slot whose subject is set, in array order.
        If sAsunto <> "" Then
            lCorreos.Add(New t_correo With {.sAsunto = sAsunto, .sMensaje = sCuerpo})
        Else
            lCorreos.AddRange(estr_Correo.Where(Function(c) c.sAsunto <> ""))
        End If
        Try
            Dim xmlCfg As New XmlDocument
            ' The path is "C:" joined directly to DIR_CONFIG and FICHERO_CONFIG. A missing file or
            ' a missing node raises an exception that lands in the Catch block, so nothing is
            ' sent.
            xmlCfg.Load("C:" & DIR_CONFIG & FICHERO_CONFIG)
            Dim nodo As XmlNode = xmlCfg.SelectSingleNode("Configuracion/ParametrosMail3")
            ' Only the host is given, so the client uses its default port, with SSL always
            ' enabled. One client is reused for every message in the list.
            Dim smtp As New SmtpClient(nodo.SelectSingleNode("SmtpAdd").InnerText) With {.EnableSsl = True,
                .Credentials = New Net.NetworkCredential(nodo.SelectSingleNode("Usuario").InnerText, nodo.SelectSingleNode("Password").InnerText)}
            For Each correo In lCorreos
                Dim mail As New MailMessage With {.From = New MailAddress(nodo.SelectSingleNode("Cuenta").InnerText),
                    .Subject = correo.sAsunto, .Body = correo.sMensaje, .IsBodyHtml = True}
                ' Recipients are read again for each message. A TIPO of exactly "TO" goes to To,
                ' and any other value goes to CC. A CORREO element without TIPO or ADD throws.
                For Each dest As XmlNode In nodo.SelectNodes("CORREOS/CORREO")
                    If dest.Attributes("TIPO").Value = "TO" Then mail.To.Add(dest.Attributes("ADD").Value) Else mail.CC.Add(dest.Attributes("ADD").Value)
                Next
                ' If one Send throws, the loop ends, so later messages in the list are not sent.
                ' The logged text names sAsunto, which is empty when sending the whole estr_Correo
                ' batch.
                smtp.Send(mail)
            Next
        Catch ex As Exception
            Enviar_Correo_MySQL(sAsunto, "ERROR AL ENVIAR EL CORREO " & sAsunto & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passes only sCuerpo to the error log. An exception while logging is swallowed, so
    ''' Enviar_Correo's Catch block never fails because of it.
    ''' </summary>
    Public Sub Enviar_Correo_MySQL(ByVal sAsunto As String, ByVal sCuerpo As String)
        Dim vSubject, vBody As String
        Dim vMailMessage As New System.Net.Mail.MailMessage

        vSubject = sAsunto
        vBody = sCuerpo
        Dim mensaje As String

        mensaje = sCuerpo

        Try
            Modulos_Log.Grabar_Log_Errores(mensaje)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores one alert in the first estr_Correo slot whose subject is empty, and sends nothing
    ''' itself. indF26 indexes both datos_Partido and estr_F26, while indEqu and indGol pick a team
    ''' and a goal inside estr_F26. If no slot is empty, the alert is dropped.
    ''' </summary>
    Public Sub F26_Rellenar_Correo(ByVal sMensaje As String, ByVal iTipoCorreo As Short, ByVal indF26 As Short, ByVal indEqu As Short, ByVal indGol As Short)
        Dim ind As Integer
        ' Any exception, such as an index outside datos_Partido or estr_F26, is swallowed. Because
        ' the subject is set before the body, a slot can be left with a subject and a partial
        ' body, and Enviar_Correo will still send it.
        Try

            For ind = 0 To UBound(estr_Correo)
                If estr_Correo(ind).sAsunto = "" Then
                    ' An iTipoCorreo with no matching Case leaves the slot empty, but the search
                    ' still stops at the Exit For below.
                    Select Case iTipoCorreo

                        ' This case ignores sMensaje and trims the player and team names.
                        Case 6 ' Correo F26: id de equipo ELVITRA no casado (evento GOL)

                            estr_Correo(ind).sAsunto = "[Carrusel elvitra] id de equipo ELVITRA no casado (evento GOL)"
                            estr_Correo(ind).sMensaje = "id competición Garbeto: " & Trim(datos_Partido(indF26).idCompe) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Partido: " & Trim(datos_Partido(indF26).nbLoc) & "-" & Trim(datos_Partido(indF26).nbVis) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "id partido Elvitra: " & Trim(estr_F26(indF26).game_id) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Jugador Elvitra: " & Trim(estr_F26(indF26).game_teams(indEqu).team_goal(indGol).goal_player_name) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Equipo Elvitra: " & Trim(estr_F26(indF26).game_teams(indEqu).team_name) & "<BR>"
                            Exit For

                        Case 101 ' Correo F26: Error al grabar en la BB.DD. Carrusel.mdb (evento GOL)

                            estr_Correo(ind).sAsunto = "[Carrusel elvitra] Error al grabar en la BB.DD. Carrusel.mdb (evento GOL)"

                            estr_Correo(ind).sMensaje = "id competición Garbeto: " & Trim(datos_Partido(indF26).idCompe) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Partido: " & Trim(datos_Partido(indF26).nbLoc) & "-" & Trim(datos_Partido(indF26).nbVis) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "id partido Elvitra: " & Trim(estr_F26(indF26).game_id) & "<BR>"
                            ' Unlike case 6, the player and team names are not trimmed here.
                            ' sMensaje is appended straight after the last <BR>.
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Jugador Elvitra: " & estr_F26(indF26).game_teams(indEqu).team_goal(indGol).goal_player_name & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Equipo Elvitra: " & estr_F26(indF26).game_teams(indEqu).team_name & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & sMensaje

                            Exit For

                        'Correo Base Carrusel en BB.DD.
                        Case 102 ' Correo F26: Error al grabar en la BB.DD. de competición

                            estr_Correo(ind).sAsunto = "[Carrusel elvitra] Error al grabar en la BB.DD. de competición "
                            ' The two tags are independent. For example, indEqu = 1 and indGol =
                            ' 1001 give a subject ending "(evento GOL) (evento CAMBIO DE ESTADO)
                            ' ". With indEqu = 0 and indGol = 5, only the base text with its
                            ' trailing space remains.
                            If indEqu <> 0 Then
                                estr_Correo(ind).sAsunto = estr_Correo(ind).sAsunto & "(evento GOL) "
                            End If

                            If indGol > 1000 Then
                                estr_Correo(ind).sAsunto = estr_Correo(ind).sAsunto & "(evento CAMBIO DE ESTADO) "
                            End If

                            estr_Correo(ind).sMensaje = "id competición Garbeto: " & Trim(datos_Partido(indF26).idCompe) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Partido: " & Trim(datos_Partido(indF26).nbLoc) & "-" & Trim(datos_Partido(indF26).nbVis) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "id partido Elvitra: " & Trim(estr_F26(indF26).game_id) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & sMensaje

                            Exit For

                        Case 103 ' Correo F26: Error al grabar en la BB.DD. Carrusel.mdb (evento CAMBIO DE ESTADO)

                            estr_Correo(ind).sAsunto = "[Carrusel elvitra] Error al grabar en la BB.DD. Carrusel.mdb (evento CAMBIO DE ESTADO)"
                            estr_Correo(ind).sMensaje = "id competición Garbeto: " & Trim(datos_Partido(indF26).idCompe) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Partido: " & Trim(datos_Partido(indF26).nbLoc) & "-" & Trim(datos_Partido(indF26).nbVis) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "id partido Elvitra: " & Trim(estr_F26(indF26).game_id) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Estado Elvitra: " & estr_F26(indF26).game_period & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & sMensaje

                            Exit For

                        Case 107 ' Correo F26: Error en el Resultado de un partido
                            estr_Correo(ind).sAsunto = "[Carrusel elvitra] Error en el Resultado de un partido"
                            estr_Correo(ind).sMensaje = "id competición Garbeto: " & Trim(datos_Partido(indF26).idCompe) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Partido: " & Trim(datos_Partido(indF26).nbLoc) & "-" & Trim(datos_Partido(indF26).nbVis) & "<BR>"
                            ' sMensaje appears twice in this body: trimmed here as the calendar
                            ' result, and untrimmed again at the end.
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Resultado en Calendario: " & Trim(sMensaje) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Resultado en Carrusel: " & Trim(CStr(datos_Partido(indF26).ResLoc)) & "-" & Trim(CStr(datos_Partido(indF26).ResVis)) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & sMensaje
                            Exit For

                        Case 108 ' Correo F26: Error en el Resultado de un partido FINALIZADO
                            estr_Correo(ind).sAsunto = "[Carrusel elvitra] Error en el Resultado de un partido FINALIZADO"
                            estr_Correo(ind).sMensaje = "id competición Garbeto: " & Trim(datos_Partido(indF26).idCompe) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Partido: " & Trim(datos_Partido(indF26).nbLoc) & "-" & Trim(datos_Partido(indF26).nbVis) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Resultado en Garbeto: " & Trim(CStr(datos_Partido(indF26).ResLoc)) & " - " & Trim(CStr(datos_Partido(indF26).ResVis)) & "<BR>"
                            ' The F26 score is read from game_teams(1) and game_teams(2), so that
                            ' array needs index 2. sMensaje is not used in this case.
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Resultado en F26 : " & Trim(CStr(estr_F26(indF26).game_teams(1).team_score)) & " - " & Trim(CStr(estr_F26(indF26).game_teams(2).team_score)) & "<BR><BR><BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Comprobar si el resultado que está llegando es correcto, y si es así, corregir el resultados y los goleadores MANUALMENTE"
                            Exit For

                        Case 109 ' Correo F26: Partido sin comenzar
                            estr_Correo(ind).sAsunto = "[Carrusel elvitra] Partido SIN COMENZAR"
                            estr_Correo(ind).sMensaje = "id competición Garbeto: " & Trim(datos_Partido(indF26).idCompe) & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Partido: " & Trim(datos_Partido(indF26).nbLoc) & "-" & Trim(datos_Partido(indF26).nbVis) & "<BR>"
                            ' Status and period are written untrimmed, and sMensaje is not used in
                            ' this case.
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Estado del Partido: " & estr_F26(indF26).game_status & "<BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "Periodo del Partido : " & estr_F26(indF26).game_period & "<BR><BR><BR>"
                            estr_Correo(ind).sMensaje = estr_Correo(ind).sMensaje & "CORREGIR EN GOALDATA"
                            Exit For

                    End Select
                    ' This Exit For stops the search after the first empty slot, even when no Case
                    ' matched, so one call fills at most one slot.
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

End Module
