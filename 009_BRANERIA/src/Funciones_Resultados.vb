Module Funciones_Resultados



    ''' <summary>
    ''' Moves the calendar entry named by the module-wide idAgenda from state 0 to state 1 in the
    ''' database, then sets Estado to 1 on the matching CalendarioTmp row so the in-memory calendar
    ''' agrees. If the UPDATE throws, a message is shown and the in-memory row is left alone.
    ''' </summary>
    Public Sub Cambiar_Estado_Agenda()
        Dim sSql As String
        Dim oRow() As DataRow


        'Cambiamos el estado del evento
        sSql = "UPDATE  CalendarioPruebas  SET idEstado=1"
        sSql = sSql & " WHERE id = ?"
        ' Because of the idEstado = 0 condition, an entry already in another state is not changed
        ' in the database; the in-memory Estado below is still set to 1 whenever the UPDATE did
        ' not throw.
        sSql = sSql & "   AND idEstado = 0"
        Try
            Dim cmd As New Odbc.OdbcCommand(sSql, odbcMysql)
            ' ODBC binds parameters by position, so the name "id" is only a label and the value
            ' fills the single ? placeholder.
            cmd.Parameters.AddWithValue("id", Trim(idAgenda))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try


        'Cambiamos el estado del evento en el tmp
        Try
            With DsBaseDatos.Tables("CalendarioTmp")
                ' In-memory rows are keyed by the text "P_" followed by the calendar id, so
                ' idAgenda 42 gives the filter idAgenda= 'P_42'; only the first match is changed,
                ' and no match changes nothing.
                sSql = "idAgenda= 'P_" & Trim(idAgenda) & "'"
                oRow = .Select(sSql)
                If oRow.Count > 0 Then
                    oRow(0)("Estado") = 1
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Scans the combo items in order and returns True at the first one whose indice member equals
    ''' indiceItem, or False if none matches or the combo is empty. The member is read late-bound,
    ''' so every item must expose indice or the call throws at run time.
    ''' </summary>
    Function CheckIfExisteElementoEnCombo(ByVal cb1 As ComboBox, ByVal indiceItem As Integer) As Boolean
        Dim loopc As Int16

        CheckIfExisteElementoEnCombo = False

        For loopc = 0 To cb1.Items.Count - 1
            If cb1.Items(loopc).indice = indiceItem Then
                CheckIfExisteElementoEnCombo = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Rebuilds the general classification of the selected event from its sub-events. The calendar
    ''' queries filter on strPruebaSel and iCodCampeonato, not on the idDeporte, idPrueba and
    ''' idModalidad parameters. Those are only passed on to SumarPuntosClfGeneral and the final
    ''' ranking query, so callers pass the same values that strPruebaSel holds. On success
    ''' strPruebaSel is left pointing at the general classification.
    ''' </summary>
    Sub SumarPuntosSubPruebas(ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idModalidad As Integer, ByVal idTipoParticipante As Int16, ByVal Orden As Int16)
        Dim sSql As String
        Dim DT1 As DataTable
        Dim loopa As Integer
        Dim loopb As Integer
        Dim iPruebaSumaSubPruebas As Integer
        Dim iIdPruebaUnico As Integer

        'COGEMOS LAS SUBPRUEBAS DE LA PRUEBA ELEGIDA EN LA PANTALLA DE AGENDA-PRUEBAS
        sSql = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        sSql = sSql & " AND idCal = " & Trim(strPruebaSel.idDeporte)
        sSql = sSql & " AND idPrueba = " & Trim(strPruebaSel.idPrueba)
        sSql = sSql & " AND session_id_GSM = " & Trim(strPruebaSel.idModalidad)
        ' The calendar row with Orden 99 holds the general classification; the second query below
        ' takes every other row of the same event as a sub-event.
        sSql = sSql & " AND Orden = 99"
        DT1 = New DataTable
        Try
            Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            DA1.Fill(DT1)
            DA1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If DT1.Rows.Count > 0 Then
            ' The Orden 99 row id becomes the FechaCreacion key of every general-classification
            ' row. Its rows are deleted next, before any points are added, so running the routine
            ' again rebuilds the totals from zero instead of adding the same points twice.
            iPruebaSumaSubPruebas = DT1.Rows(0)("id")
            iIdPruebaUnico = DT1.Rows(0)("idPruebaUnico")

            'Borrar todas las noticias de su clasificacion general, hay que volver a añadirlas.
            BorrarClfGeneralPrueba(iPruebaSumaSubPruebas)
        Else
            ' Without an Orden 99 row, nothing is deleted or written.
            MsgBox("NO EXISTE CLASIFICACION GENERAL DE LA PRUEBA ELEGIDA. INCLUYELA EN AGENDA-PRUEBAS", MsgBoxStyle.Critical, "Atención")
            DT1 = Nothing
            Exit Sub
        End If
        DT1 = Nothing


        'AHORA OBTENGO LAS CLASIFICACIONES DE CADA SUBPRUEBA ORDENADO POR ID, que es su identificador en tabla Noticias
        'LAS ALMACENO EN UN CALENDARIO TEMPORAL: CalendarioTmp
        'Con éste calendario tmp obtengo las clasificaciones para actualizar el resultado de cada deportista en la pruba madre

        sSql = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        sSql = sSql & " AND idCal = " & Trim(strPruebaSel.idDeporte)
        sSql = sSql & " AND idPrueba = " & Trim(strPruebaSel.idPrueba)
        sSql = sSql & " AND session_id_GSM = " & Trim(strPruebaSel.idModalidad)
        ' No ORDER BY is given, so sub-events come back in server order; the totals are plain
        ' sums, so the order does not change them.
        sSql = sSql & " AND Orden <> 99"
        DT1 = New DataTable
        Try
            Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            DA1.Fill(DT1)
            DA1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        '----------------------------------------------------------------------------------------------
        'BUCLE: DE PRUEBAS
        '----------------------------------------------------------------------------------------------
        For loopa = 0 To DT1.Rows.Count - 1
            sSql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(CStr(5000))
            sSql = sSql & " AND idCompe  = " & Trim(iCodCampeonato)
            ' A sub-event's results are the section-5000 rows whose FechaCreacion equals the
            ' sub-event's calendar id, compared as text.
            sSql = sSql & " AND FechaCreacion = '" & Trim(DT1.Rows(loopa)("id")) & "'"
            Dim DT2 As DataTable = New DataTable
            Try : Dim DA2 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                DA2.Fill(DT2)
                DA2.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            '----------------------------------------------------------
            'BUCLE: DE LAS CLASIFICACIONES DE CADA PRUEBA
            '-----------------------------------------------------------
            For loopb = 0 To DT2.Rows.Count - 1
                Dim sDeportistaId As String
                Dim sPuntos As String
                Dim sPuntosFormateados As String

                ' Subtitulo holds the participant id, which is also the key SumarPuntosClfGeneral
                ' uses to find or create the participant's general row.
                sDeportistaId = Trim(DT2.Rows(loopb)("Subtitulo"))
                sPuntos = GetCampoResultado(Trim(DT2.Rows(loopb)("Noticia")), "Puntos")

                ' Puntos is turned into a whole number scaled by 1000 (for example "3.75" becomes
                ' "3750"), so that SumarPuntosClfGeneral can add values with CInt.
                sPuntosFormateados = FormatearPuntos(sPuntos)

                ' A participant who appears in several sub-events reaches this call once per
                ' appearance, and each call adds to the same general row, so the row ends with the
                ' sum.
                SumarPuntosClfGeneral(iPruebaSumaSubPruebas, idDeporte, idPrueba, idModalidad, sDeportistaId, sPuntosFormateados, idTipoParticipante)
            Next
            DT2 = Nothing
            '----------------------------------------
            'FIN DE BUCLE: DE LAS CLASIFICACIONES DE CADA PRUEBA
            '------------------------------------------------------
        Next
        DT1 = Nothing
        '----------------------------------------------------------------------------------------------
        'FIN BUCLE: DE PRUEBAS
        '----------------------------------------------------------------------------------------------


        'Ahora cogemos la clasificacion general y actualizamos sus puestos
        sSql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(CStr(5000))
        sSql = sSql & " AND idCompe  = " & Trim(iCodCampeonato)
        sSql = sSql & " AND idDeporte  = " & Trim(idDeporte)
        ' Each general row's FechaRevision now holds its total padded to nine digits, so sorting
        ' these strings gives the numeric order: "000020500" sorts after "000008000".
        sSql = sSql & " AND FechaCreacion  = '" & Trim(iPruebaSumaSubPruebas) & "'"
        ' Orden 0 sorts descending, so the largest total gets place 1; any other Orden puts the
        ' smallest total first.
        If Orden = 0 Then
            sSql = sSql & " ORDER BY FechaRevision DESC"
        Else
            sSql = sSql & " ORDER BY FechaRevision ASC"
        End If

        Dim Puesto As Int16
        Puesto = 0

        DT1 = New DataTable
        Try
            Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            DA1.Fill(DT1)
            DA1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For loopa = 0 To DT1.Rows.Count - 1
            ' Places run 1, 2, 3 in the sort order; equal totals still get consecutive, different
            ' places.
            Puesto = Puesto + 1

            sSql = "UPDATE Noticias SET "

            ' FechaRevision is reset to '0' once the place is stored in idaccion, so the padded
            ' total lives there only between summing and ranking; Sacar_Resultados orders rows by
            ' idAccion.
            sSql = sSql & "FechaRevision='0'"
            sSql = sSql & ",idaccion=" & Trim(CStr(Puesto))

            sSql = sSql & " WHERE idNoticia = " & Trim(DT1.Rows(loopa)("idNoticia"))
            ' A failure stops the loop: rows before it keep their new places, and rows after it
            ' still hold their padded totals in FechaRevision.
            Try : Call New Odbc.OdbcCommand(sSql, odbcMysql).ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

        Next
        DT1 = Nothing

        'Me cambio a la prueba madre donde hemos actualizado sus puntos y su clasificacion
        strPruebaSel.idAgenda = Trim(iPruebaSumaSubPruebas)
        strPruebaSel.idSubprueba = Trim(iIdPruebaUnico)
        strPruebaSel.idFase = 1
        strPruebaSel.idSerie = 0

    End Sub


    ''' <summary>
    ''' Converts a decimal points string into digits scaled by 1000 by dropping the separator and
    ''' forcing exactly three decimal digits. Either "." or "," is accepted, since points become
    ''' commas first and the first comma splits the value. Examples: "12.5" splits into "12" and "5"
    ''' and becomes "12500"; "7" becomes "7000", because the missing decimal part starts as "0" and
    ''' is padded to "000"; "2.3456" becomes "2345", because extra digits are cut, not rounded.
    ''' </summary>
    Function FormatearPuntos(ByVal sPuntos As String) As String
        Dim sEntera As String
        Dim sDecimal As String
        Dim sResultadoFormateado As String
        Dim iPos As Int16

        sResultadoFormateado = "0"

        sPuntos = Replace(sPuntos, ".", ",")

        iPos = InStr(sPuntos, ",")
        If iPos <> 0 Then
            sEntera = Mid(sPuntos, 1, iPos - 1)
            sDecimal = Mid(sPuntos, iPos + 1)
        Else
            sEntera = sPuntos
            sDecimal = "0"
        End If
        ' One decimal digit gets two zeros and two digits get one; three are kept; any other
        ' length is cut to its first three characters.
        Select Case Len(sDecimal)
            Case 1
                sDecimal = sDecimal & "00"
            Case 2
                sDecimal = sDecimal & "0"
            Case 3 'Ok
            Case Else
                sDecimal = Mid(sDecimal, 1, 3)
        End Select

        sResultadoFormateado = sEntera & sDecimal

        Return sResultadoFormateado
    End Function
    ''' <summary>
    ''' Adds sPuntos to one participant's row in the general classification idAgendaClf, or creates
    ''' that row when the participant has none yet. Exactly one statement runs at the end: an UPDATE
    ''' for an existing row, or a parameterised INSERT for a new one. sPuntos must be an integer
    ''' string such as FormatearPuntos returns, because it is parsed with CInt and CLng.
    ''' </summary>
    Sub SumarPuntosClfGeneral(ByVal idAgendaClf As Integer, ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idModalidad As Integer, ByVal sidDeportista As String, ByVal sPuntos As String, ByVal idTipoParticipnate As Int16)
        Dim sSql As String
        Dim DT As DataTable
        Dim sResultado As String
        Dim sPuntos_Act As String

        Dim sResultadoPrueba As String
        sResultadoPrueba = ""

        Dim sSubtituloInsert As String = Nothing

        Try
            '---------------------------------------------------
            'Leo la noticia del deportista en la misma prueba+prueba en el mismomodo
            sSql = "SELECT * FROM  Noticias WHERE idSeccion = " & Trim(CStr(5000))
            sSql = sSql & " AND idCompe  = " & Trim(iCodCampeonato)
            sSql = sSql & " AND idDeporte  = " & Trim(idDeporte)
            sSql = sSql & " AND FechaCreacion  = '" & Trim(idAgendaClf) & "'"
            ' The participant id is bound to this placeholder; if several rows match, only the
            ' first is updated.
            sSql = sSql & " AND Subtitulo  = ?"


            DT = New DataTable
            Try
                Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                DA1.SelectCommand.Parameters.AddWithValue("Subtitulo", Trim(sidDeportista))
                DA1.Fill(DT)
                DA1.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            'Comprobamos si ya existe la noticia para actualizarla, sino para crear la noticia
            If DT.Rows.Count > 0 Then
                sSql = "UPDATE Noticias SET "
                sResultadoPrueba = Trim(DT.Rows(0)("Noticia"))
                sResultado = GetCampoResultado(sResultadoPrueba, "Resultado")


                ' The stored Resultado and the new points are added as integers: Resultado "12500"
                ' plus sPuntos "8000" gives "20500", which is written to FechaRevision as
                ' "000020500" for the ranking in SumarPuntosSubPruebas.
                sPuntos_Act = Trim(CInt(sResultado) + CInt(sPuntos))
                sSql = sSql & "FechaRevision='" & String.Format("{0:000000000}", CLng(sPuntos_Act)) & "'"

                ' The old and new key-value texts are built without the opening quote of the key,
                ' and Replace swaps every occurrence of the old text in the packed string, so
                ' Resultado"="12500" becomes Resultado"="20500".
                sResultado = "Resultado" & Chr(34) & "=" & Chr(34) & sResultado & Chr(34)
                sPuntos_Act = "Resultado" & Chr(34) & "=" & Chr(34) & sPuntos_Act & Chr(34)
                sResultadoPrueba = Replace(sResultadoPrueba, sResultado, sPuntos_Act)

                ' The packed text goes through FormatMysqlText before it is placed inside the
                ' quoted SQL literal.
                sSql = sSql & ",Noticia='" & FormatMysqlText(sResultadoPrueba) & "'"

                sSql = sSql & " WHERE idNoticia=" & Trim(DT.Rows(0)("idNoticia"))
            Else
                '-----------------------------------------------------------
                'NO EXISTE EL DEPORTISTA, LO AÑADIMOS A LA CLF GENERAL
                '------------------------------------------------------------
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idDeporte" & Chr(34) & "=" & Chr(34) & Trim(idDeporte) & Chr(34) & "##"
                ' A new row packs the same keys that GetCampoResultado reads elsewhere: Resultado
                ' carries the running total, idSerie carries the same total padded to nine digits,
                ' and Puntos stays "0".
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idAgenda" & Chr(34) & "=" & Chr(34) & Trim(idAgendaClf) & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idPrueba" & Chr(34) & "=" & Chr(34) & Trim(idPrueba) & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idModalidad" & Chr(34) & "=" & Chr(34) & Trim(idModalidad) & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idSubPrueba" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
                ' idTipoParticipante here comes from strPruebaSel, while the name lookup below
                ' uses the idTipoParticipnate parameter.
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idTipoParticipante" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idTipoParticipante) & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "CodFase" & Chr(34) & "=" & Chr(34) & "1" & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "PuestoFinal" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idSerie" & Chr(34) & "=" & Chr(34) & String.Format("{0:000000000}", CLng(sPuntos)) & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "Puesto" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "TipoResultado" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "CodigoLoc" & Chr(34) & "=" & Chr(34) & Trim(sidDeportista) & Chr(34) & "##"

                Dim sPaisCOI As String
                Dim sidPaisIso As String
                sPaisCOI = ""
                sidPaisIso = ""
                ' GetDatosDeportista returns the name and fills sPaisCOI and sidPaisIso by
                ' reference, so it must run before PaisLoc and idPaisLoc are appended. The
                ' participant id string is converted to that function's Integer parameter, so it
                ' has to be numeric.
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "EquipoLoc" & Chr(34) & "=" & Chr(34) & GetDatosDeportista(sidDeportista, idTipoParticipnate, sPaisCOI, sidPaisIso) & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "Serie" & Chr(34) & "=" & Chr(34) & "Final" & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "PaisLoc" & Chr(34) & "=" & Chr(34) & sPaisCOI & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idPaisLoc" & Chr(34) & "=" & Chr(34) & sidPaisIso & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "Observaciones" & Chr(34) & "=" & Chr(34) & " " & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "Resultado" & Chr(34) & "=" & Chr(34) & sPuntos & Chr(34) & "##"

                sResultadoPrueba = sResultadoPrueba & Chr(34) & "ClasificadoLOC" & Chr(34) & "=" & Chr(34) & " " & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idClasificadoLOC" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"


                sResultadoPrueba = sResultadoPrueba & Chr(34) & "Puntos" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "CodigoVis" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "EquipoVis" & Chr(34) & "=" & Chr(34) & " " & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "PaisVis" & Chr(34) & "=" & Chr(34) & " " & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idPaisVis" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "ClasificadoVIS" & Chr(34) & "=" & Chr(34) & " " & Chr(34) & "##"
                sResultadoPrueba = sResultadoPrueba & Chr(34) & "idClasificadoVIS" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"

                ' Values follow the column list in order: Titulo gets idPrueba, TipoProtagonista
                ' idModalidad, FechaCreacion the general entry id, HoraCreacion '1', FechaRevision
                ' the padded points and HoraRevision '0'.
                sSql = "INSERT INTO Noticias ("

                sSql = sSql & "idSeccion"
                sSql = sSql & ",idCompe"
                sSql = sSql & ",idDeporte"
                sSql = sSql & ",Titulo"
                sSql = sSql & ",TipoProtagonista"
                sSql = sSql & ",Subtitulo"
                sSql = sSql & ",idIdioma"
                sSql = sSql & ",idAccion"
                sSql = sSql & ",idRevision"
                sSql = sSql & ",Prioridad"
                sSql = sSql & ",FechaCreacion"
                sSql = sSql & ",HoraCreacion"
                sSql = sSql & ",FechaRevision"
                sSql = sSql & ",HoraRevision"
                sSql = sSql & ",Noticia"

                sSql = sSql & ") VALUES ("

                sSql = sSql & Trim(CStr(5000))
                sSql = sSql & "," & Trim(iCodCampeonato)
                sSql = sSql & "," & Trim(idDeporte)
                'Nombre de la prueba
                sSql = sSql & ",'" & Trim(idPrueba) & "'"
                sSql = sSql & "," & Trim(idModalidad) 'TipoProtagonista
                sSql = sSql & ",?"
                ' The participant id is kept aside and bound to the ? for Subtitulo when the
                ' statement runs; only this branch sets it.
                sSubtituloInsert = Trim(sidDeportista)

                sSql = sSql & ",0" 'idIdioma
                sSql = sSql & ",0" 'idAccion
                sSql = sSql & ",0" 'idRevision
                sSql = sSql & ",0" 'Prioridad
                sSql = sSql & ",'" & Trim(idAgendaClf) & "'"
                sSql = sSql & ",'1'"
                sSql = sSql & ",'" & String.Format("{0:000000000}", CLng(sPuntos)) & "'"
                sSql = sSql & ",'0'"

                sSql = sSql & ",'" & FormatMysqlText(sResultadoPrueba) & "'"

                sSql = sSql & ")"

            End If
            DT = Nothing

            Try
                Dim cmd As New Odbc.OdbcCommand(sSql, odbcMysql)
                ' The UPDATE text has no placeholder, so a parameter is added only when the INSERT
                ' branch set sSubtituloInsert.
                If sSubtituloInsert IsNot Nothing Then
                    cmd.Parameters.AddWithValue("Subtitulo", sSubtituloInsert)
                End If
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Catch ex As Exception
            ' The outer handler catches exceptions raised outside the inner blocks, such as CInt
            ' or CLng on non-numeric points or an exception raised by GetDatosDeportista.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a participant's display name and fills the two country outputs, chosen by
    ''' participant type: 1 reads Jugadores, 3 reads Equipos, and 2 takes the id itself as a country
    ''' ISO id. Any other type, a missing row or a failed query returns "" with both outputs empty,
    ''' since they are cleared first.
    ''' </summary>
    Function GetDatosDeportista(ByVal idDeportista As Integer, ByVal idTipoParticipante As Int16, ByRef sPaisCOI As String, ByRef sidPaisIso As String) As String
        Dim sSql As String
        Dim DT As DataTable

        GetDatosDeportista = ""
        sPaisCOI = ""
        sidPaisIso = ""

        Select Case idTipoParticipante
            Case 1 'Individual
                sSql = "SELECT nbJugador, Pais FROM Jugadores WHERE idJugador = " & Trim(idDeportista)
                DT = New DataTable
                Try
                    Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                    DA1.Fill(DT)
                    DA1.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                    Exit Function
                End Try

                If DT.Rows.Count > 0 Then
                    GetDatosDeportista = Trim(DT.Rows(0)("nbJugador"))

                    ' The ISO id comes from GetPais on the stored Pais value and is converted with
                    ' CInt to look up PaisInt, so a non-numeric result raises an exception that
                    ' this function does not catch.
                    sidPaisIso = GetPais("idPaisIso", Trim(DT.Rows(0)("Pais")))
                    sPaisCOI = GetPaisUsingIdISO("PaisInt", CInt(sidPaisIso))
                End If
                DT = Nothing

            Case 3 'Equipo
                sSql = "SELECT nbEquipo, Pais FROM Equipos WHERE idEquipo = " & Trim(idDeportista)
                DT = New DataTable
                Try
                    Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                    DA1.Fill(DT)
                    DA1.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                    Exit Function
                End Try

                If DT.Rows.Count > 0 Then
                    GetDatosDeportista = Trim(DT.Rows(0)("nbEquipo"))

                    sidPaisIso = GetPais("idPaisIso", Trim(DT.Rows(0)("Pais")))
                    sPaisCOI = GetPaisUsingIdISO("PaisInt", CInt(sidPaisIso))
                End If
                DT = Nothing
            Case 2 'Pais
                GetDatosDeportista = GetPaisUsingIdISO("nbPais", idDeportista)

                ' For countries the participant id already is the ISO id, so it is stored directly
                ' and only PaisInt is looked up.
                sidPaisIso = Trim(idDeportista)
                sPaisCOI = GetPaisUsingIdISO("PaisInt", CInt(sidPaisIso))
        End Select


    End Function

    ''' <summary>
    ''' Deletes every section-5000 row of the current competition whose FechaCreacion equals
    ''' idAgenda, which is the whole result list of that calendar entry. A failure is shown and
    ''' nothing else happens.
    ''' </summary>
    Sub BorrarClfGeneralPrueba(ByVal idAgenda As Long)
        Dim sSql As String


        Try
            sSql = "DELETE FROM Noticias WHERE idSeccion = " & Trim(CStr(5000))
            sSql = sSql & " AND idCompe  = " & Trim(iCodCampeonato)
            sSql = sSql & " AND FechaCreacion  = '" & Trim(idAgenda) & "'"

            Try

                Call New Odbc.OdbcCommand(sSql, odbcMysql).ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Fills DG1 with one row per stored result of strPruebaSel.idAgenda, ordered by idAccion,
    ''' decoding the packed Noticia fields into columns and turning classification codes into
    ''' labels. For face-to-face types 3 to 6 it also fills the visitor columns and checks the score
    ''' with CheckIfSiResultadoPareceCorrecto. Suspect rows are painted orange, and one warning is
    ''' shown after the loop.
    ''' </summary>
    Sub Sacar_Resultados(ByVal DG1 As DataGridView)
        Dim sSql As String
        Dim loop1 As Integer
        Dim sResultados As String
        Dim DT1 As DataTable
        Dim sMedalla As String
        Dim idClfLoc As Integer
        Dim loop2 As Int16
        Dim loopa As Int16
        Dim bMostrarAvisoResultadoDudoso As Boolean = False
        Dim bResultadoPareceCorrecto As Boolean

        ' The flag is only reassigned for types 3 to 6, so for other types it stays True and no
        ' row is highlighted.
        bResultadoPareceCorrecto = True

        'Buscamos qué resultados tiene este evento
        sSql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(CStr(5000))
        sSql = sSql & " AND idCompe  = " & Trim(iCodCampeonato)
        sSql = sSql & "  AND FechaCreacion = ?"
        sSql = sSql & " ORDER BY idAccion"

        ' The grid is cleared before the query, so a failed query leaves it empty.
        DG1.Rows.Clear()

        loop2 = 0

        DT1 = New DataTable
        Try
            Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            DA1.SelectCommand.Parameters.AddWithValue("FechaCreacion", Trim(strPruebaSel.idAgenda))
            DA1.Fill(DT1)
            DA1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For loop1 = 0 To DT1.Rows.Count - 1
            ' loop2 counts rows from 1 and serves as the place when the stored place is "0".
            loop2 = loop2 + 1
            sResultados = Trim(DT1.Rows(loop1)("Noticia"))

            'AÑADIMOS UNA FILA NUEVA EN EL GRID
            DG1.Rows.Add()

            ' Every cell write targets RowCount - 1, the row added just before.
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDRESULT).Value = DT1.Rows(loop1)("idNoticia")  'id resultado
            ' The serie column shows the text GetNbConcepto returns for FechaRevision under code
            ' 47, while the raw FechaRevision goes to the serie id column.
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_NSERIE).Value = GetNbConcepto(47, DT1.Rows(loop1)("FechaRevision")) 'N.Serie
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PUESTO).Value = Trim(DT1.Rows(loop1)("idAccion")) 'Puesto SIN USAR
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_EQULOC).Value = GetCampoResultado(sResultados, "EquipoLoc") 'Nombre Local
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PAILOC).Value = GetCampoResultado(sResultados, "PaisLoc") 'Pais Loc
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_RESULT).Value = GetCampoResultado(sResultados, "Resultado") 'Resultado
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDCLFLOC).Value = GetCampoResultado(sResultados, "idClasificadoLOC") 'idClasificadoLOC
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_OBSERV).Value = GetCampoResultado(sResultados, "Observaciones") 'Comentarios
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDPAISLOC_ISO).Value = GetCampoResultado(sResultados, "idPaisLoc") 'ID delranex local 
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDSERIE).Value = DT1.Rows(loop1)("FechaRevision")
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDPAISVIS_ISO).Value = GetCampoResultado(sResultados, "idPaisVis") 'ID delranex visitante
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDAGENDA).Value = DT1.Rows(loop1)("FechaCreacion") 'id Agenda
            ' Rows written by SumarPuntosClfGeneral never pack idEnTablaMedallasLoc or
            ' idEnTablaMedallasVis, so the empty value read for them is shown as "0".
            sMedalla = GetCampoResultado(sResultados, "idEnTablaMedallasLoc")
            If sMedalla = "" Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_ID_MEDALLA_DET_LOC).Value = "0" 'medalla local
            Else
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_ID_MEDALLA_DET_LOC).Value = sMedalla 'medalla local
            End If
            sMedalla = GetCampoResultado(sResultados, "idEnTablaMedallasVis")
            If sMedalla = "" Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_ID_MEDALLA_DET_VIS).Value = "0" 'medalla visitante
            Else
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_ID_MEDALLA_DET_VIS).Value = sMedalla 'medalla visitante
            End If
            ' An observation stored as "-1" is shown as an empty cell.
            If DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_OBSERV).Value = "-1" Then DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_OBSERV).Value = ""

            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDLOC).Value = DT1.Rows(loop1)("Subtitulo")
            'Este id lo uso del idClasificadoLOC para poner la clasificacion en la celda clasificaion

            idClfLoc = CInt(DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDCLFLOC).Value)
            ' Local classification codes: 1 to 3 are medals, 4 is "Q", 6 "q", 5 DNF, 7 DNS, 8 DSQ,
            ' 9 NM and 10 "R". Codes 11 to 17 show "FINAL " plus T_LETRAS at code minus 10, so 13
            ' reads T_LETRAS(3). Any other code leaves the cell blank.
            Select Case idClfLoc
                Case 1 'Oro
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "ORO"
                Case 2 'Plata
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "PLATA"
                Case 3 'Bronce
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "BRONCE"
                Case 4 'CLF 
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "Q"
                Case 6 'CLF yY/q
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "q"
                Case 5 'DNF 
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "DNF"
                Case 7 'DNS
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "DNS"
                Case 8 'DSQ
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "DSQ"
                Case 9 'No marca
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "NM"
                Case 10 'Entra en Repechage
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "R"
                Case 11 'Entra en Final A
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "FINAL " & T_LETRAS(idClfLoc - 10) 'quito 10 porque la letra A = 11
                Case 12 'Entra en Final B
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "FINAL " & T_LETRAS(idClfLoc - 10) 'quito 10 porque la letra B = 12
                Case 13 'Entra en Final C
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "FINAL " & T_LETRAS(idClfLoc - 10) 'quito 10 porque la letra C = 13
                Case 14 'Entra en Final D
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "FINAL " & T_LETRAS(idClfLoc - 10) 'quito 10 porque la letra D = 14
                Case 15 'Entra en Final E
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "FINAL " & T_LETRAS(idClfLoc - 10) 'quito 10 porque la letra E = 15
                Case 16 'Entra en Final F
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "FINAL " & T_LETRAS(idClfLoc - 10) 'quito 10 porque la letra F = 16
                Case 17 'Entra en Final G
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = "FINAL " & T_LETRAS(idClfLoc - 10) 'quito 10 porque la letra G = 17
                Case Else
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFLOC).Value = ""
            End Select

            'SI EL EVENTO TIENE 2 ENFRENTAMIENTOS HAY Q REALIZAR MAS COSAS
            Select Case strPruebaSel.idTipoEnfrentamiento
                ' The visitor id comes from idRevision, which DarDeAltaResultadoManual fills with
                ' strStatsResult2.idPlayerGarbeto.
                Case 3, 4, 5, 6 'Igualdad Puntos
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDVIS).Value = Trim(DT1.Rows(loop1)("idRevision")) 'Visitante
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_EQUVIS).Value = GetCampoResultado(sResultados, "EquipoVis") 'Nombre Visitante
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PAIVIS).Value = GetCampoResultado(sResultados, "PaisVis") 'Pais Visitante

                    'ID PAIS VISITANTE

                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDPAISVIS_ISO).Value = GetCampoResultado(sResultados, "idPaisVis") 'ID delranex visitante

                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDCLFVIS).Value = GetCampoResultado(sResultados, "idClasificadoVIS") 'Clasificacion Visitante

                    'Esta id la uso del id clasificado vis para pasarlo a su descripción para saber como quedó
                    idClfLoc = CInt(DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDCLFVIS).Value)
                    ' The visitor mapping is shorter than the local one: 4 shows "CLF", and 0, 6,
                    ' and 10 or above show nothing.
                    Select Case idClfLoc
                        Case 1 'Oro
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "ORO"
                        Case 2 'Plata
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "PLATA"
                        Case 3 'Bronce
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "BRONCE"
                        Case 4 'CLF 
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "CLF"
                        Case 5 'DNF 
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "DNF"
                        Case 7 'DNS
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "DNS"
                        Case 8 'DSQ
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "DSQ"
                        Case 9 'No marca
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = "NM"
                        Case Else
                            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_CLFVIS).Value = ""
                    End Select

                    ' The check only looks at the Resultado text "a-b" and flags it when b is
                    ' greater than a.
                    bResultadoPareceCorrecto = CheckIfSiResultadoPareceCorrecto(GetCampoResultado(sResultados, "Resultado"))

                ' These types show only the local side, so no visitor column is filled and no
                ' score check is made.
                Case 1 'Sólo es el local
                Case 2 '
                Case 7 'Tiempo
                Case 8 '
                Case 9 'Dos Tiempos
            End Select

            ' idAccion "0" marks a row with no stored place, so the row takes its position instead
            ' (the third row shows "3"); with ascending idAccion, such rows come first.
            If Trim(DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PUESTO).Value) = "0" Then
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_PUESTO).Value = Trim(CStr(loop2))
            End If
            'Columna idSerie
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDSERIE).Value = DT1.Rows(loop1)("FechaRevision")
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_IDRESULT).Value = Trim(DT1.Rows(loop1)("idNoticia")) 'No se muestra
            ' The order column keeps the raw Resultado so rows can be compared by mark or time.
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_ORDEN).Value = GetCampoResultado(sResultados, "Resultado") 'El resultado del valor en los tiempos y saber quien es mejor amrk o mas
            ' Prioridad holds the metric that DarDeAltaResultadoManual stores from
            ' strStatsResult.metric.
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXRES_TIPORES).Value = Trim(DT1.Rows(loop1)("Prioridad")) 'No se muestra

            If bResultadoPareceCorrecto = False Then
                bMostrarAvisoResultadoDudoso = True
                ' Every column of the current row is painted, and the flag makes the single
                ' message below appear once, however many rows fail.
                For loopa = 0 To DG1.Columns.Count - 1
                    DG1(loopa, DG1.RowCount - 1).Style.BackColor = Color.Orange
                Next
            End If

        Next
        DT1 = Nothing

        If bMostrarAvisoResultadoDudoso = True Then MsgBox("POSIBLES ERRORES EN EL RESULTADO ENCONTRADOS, marcados en naranja. COMPRUEBA Y CAMBIA EL RESULTADO SI ES NECESARIO.", MsgBoxStyle.Critical)
    End Sub
    ''' <summary>
    ''' Clears cb1 and fills it with the medal choices for the given match type. Types 3 to 6 get
    ''' four fixed items: Ninguna with 0, then ORO, PLATA and BRONCE with 1 to 3, the same codes
    ''' DarDeAltaResultadoManual treats as medals. Every other type, listed or not, loads concept
    ''' list 52 through Cargar_Conceptos.
    ''' </summary>
    Sub CargarMedallasCombo(ByVal cb1 As ComboBox, ByVal idTipoEnfrentamiento As Integer)
        cb1.Text = ""
        cb1.Items.Clear()

        Select Case idTipoEnfrentamiento
            Case 1, 2, 7, 9 'TODOS LOS DE UN ENFRENTAMIENTO MENOS IGUALDAD DE PUNTOS
                Cargar_Conceptos(Nothing, cb1, 52, "C")

            Case 3, 4, 5, 6 'PARA LOS DE IGUALDAD DE PUNTOS
                cb1.Items.Add(New ELista("Ninguna", 0))
                cb1.Items.Add(New ELista("ORO", 1))
                cb1.Items.Add(New ELista("PLATA", 2))
                cb1.Items.Add(New ELista("BRONCE", 3))
            Case Else
                Cargar_Conceptos(Nothing, cb1, 52, "C")
        End Select

    End Sub
    ''' <summary>
    ''' Loads the result types for one sport from ConceptosDeportes (idTipo 94, ordered by
    ''' idConcepto) into the combo when sTipoControl is "C" or into the list when it is "L", then
    ''' selects the first item. Any other sTipoControl clears and fills neither control. A failed
    ''' query leaves both controls as they were.
    ''' </summary>
    Sub CargarTiposResultado(ByVal lst1 As ListBox, ByVal cb1 As ComboBox, ByVal idDeporte As Integer, ByVal sTipoControl As String)
        Dim sSql As String
        Dim DT1 As DataTable
        Dim loop1 As Integer

        sSql = "SELECT * FROM ConceptosDeportes WHERE idTipo= " & Trim(CStr(94))
        sSql = sSql & " AND idDeporte  = " & Trim(idDeporte)
        sSql = sSql & " ORDER BY idConcepto"
        DT1 = New DataTable
        Try
            Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            DA1.Fill(DT1)
            DA1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        'EL TIPO DE RESULTADO
        Select Case sTipoControl
            Case "C"
                cb1.Text = ""
                cb1.Items.Clear()
            Case "L"
                lst1.Text = ""
                lst1.Items.Clear()
        End Select


        If DT1.Rows.Count > 0 Then
            For loop1 = 0 To DT1.Rows.Count - 1
                Select Case sTipoControl
                    Case "C"
                        cb1.Items.Add(New ELista(Trim(DT1.Rows(loop1)("nbConcepto")), CInt(DT1.Rows(loop1)("idConcepto"))))
                    Case "L"
                        lst1.Items.Add(New ELista(Trim(DT1.Rows(loop1)("nbConcepto")), CInt(DT1.Rows(loop1)("idConcepto"))))
                End Select
            Next
        Else
            ' With no concepts for the sport, a single "Ninguno" item with value 0 is added, so
            ' the first-item selection below always has something to select.
            Select Case sTipoControl
                Case "C"
                    cb1.Items.Add(New ELista("Ninguno", 0))
                Case "L"
                    lst1.Items.Add(New ELista("Ninguno", 0))
            End Select
        End If
        DT1 = Nothing

        ' Errors from setting SelectedIndex are swallowed, leaving the control without a
        ' selection.
        Try
            'MARCAMOS EL PRIMER ELEMENTO
            Select Case sTipoControl
                Case "C"
                    cb1.SelectedIndex = 0
                Case "L"
                    lst1.SelectedIndex = 0
            End Select
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Saves one result entered by hand as a new section-5000 row for strPruebaSel.idAgenda, with
    ''' the local side taken from strStatsResult and the visitor from strStatsResult2. Medals are
    ''' registered first through Stats_Medallero_Añadir_Modificar for any side with classification
    ''' code 1, 2 or 3, because the ids it returns are packed into the Noticia text. If the INSERT
    ''' then fails, those medal entries are not undone.
    ''' </summary>
    Sub DarDeAltaResultadoManual()
        Dim sSql As String
        Dim sResult As String
        Dim sResultado As String
        Dim CodMedallaLoc As Integer
        Dim CodMedallaVis As Integer

        Try
            'SI SE CLASIFICA PARA ACTUALIZAR LA TABLA DE MEDALLAS
            'EN LA TABLA DE MEDALLAS SE GRABARA PARA CADA DEPORTISTA DE EQUIPO, EL MISMO CODIGO COMO SI FUESE INDVIDUAL
            'POR EJEMPLO: EN ARQUERIA, UN EQUIPO SIEMPRE LO FORMAN 3 ARQUEROS, SI EL EQUIPO GANA CADA DE LOS 3
            'ARQUEROS SE GRABARA INDIVIDUALMENTE PARA ACTUALIZAR EL CONTADOR DE MEDALLAS DE CADA ARQUERO, LA LOG√äÇ
            'ES QUE SIEMPRE SALDRA, CADA VEZ QUE EL EQUIPO VAYA SUBIENDO DE FASE VA GANANDO MEDALLAS
            'EJEMPLO: EQUIPO1, FASE 1/8: MEDALLA ARQUERO-1 ... SE GRABA PARA ACTUALIZAR EL MENDALLERO
            'EJEMPLO: EQUIPO1, FASE 1/4: MEDALLA ARQUERO-1 ... SE GRABA PARA ACTUALIZAR EL MENDALLERO
            'EJEMPLO: EQUIPO1, FASE 1/2: MEDALLA ARQUERO-1 ... SE GRABA PARA ACTUALIZAR EL MENDALLERO
            'EJEMPLO: EQUIPO1, FINAL: MEDALLA ARQUERO-1 ... SE GRABA PARA ACTUALIZAR EL MENDALLERO
            'RESULTADO: EQUIPO1 GANA ORO: MEDALLA ARQUERO-1, MEDALLA ARQUERO-2 Y MEDALLA ARQUERO-3


            sResult = "0"

            'ACTUALIZAMOS LA TABLA DE MEDALLAS
            'LO QUE SE CLASIFIQUE PARA UN PAI LO CLASIFICAMOS EN LA TABLA, SI ES ORO=1,PLATA=2,BRONCE=3,CLF=?
            'y pasamos todo a una variable string sResult. CADA VEZ QUE SE ACTUALIZA UN DEPORTISTA EN LA TABLA DE
            'MEDALLEROS, DEVUCELVE UN ID, QUE LO IREMOS AÑADIENDO EN LA VARIABLE sResult, está separada por comas

            sResultado = ""

            'IMPORTANTE**********************************
            'SI ES UNA PRUEBA DONDE SE ESCOGE EL TIPO DE EQUIPO, ENTONCES ESTA EN ESOS MENUS, NO POR PRUEBA
            'MIRAR POR EL ID_CAMPEONATO+DEPORTE
            sResultado = sResultado & Chr(34) & "idDeporte" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idDeporte) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idAgenda" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idAgenda) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idPrueba" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idPrueba) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idModalidad" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idModalidad) & Chr(34) & "##"
            ' idSubPrueba and idEventoStats both carry strPruebaSel.idEventStats.
            sResultado = sResultado & Chr(34) & "idSubPrueba" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idEventStats) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idEventoStats" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idEventStats) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idTipoParticipante" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idTipoParticipante) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "CodFase" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idFase) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "PuestoFinal" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idSerie" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idSerie) & Chr(34) & "##"
            ' The rank is packed as Puesto and is also bound to the idAccion column, which
            ' Sacar_Resultados orders by.
            sResultado = sResultado & Chr(34) & "Puesto" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult.rank) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "TipoResultado" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult.metric) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "CodigoLoc" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult.idPlayerGarbeto) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "EquipoLoc" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult.nbPlayerStats) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "Serie" & Chr(34) & "=" & Chr(34) & Trim(strPruebaSel.idSerie) & Chr(34) & "##"


            ' PaisLoc holds the text GetPaisUsingIdISO returns for the ISO id under "PaisINT",
            ' while idPaisLoc keeps the ISO id itself; the visitor fields follow the same pattern.
            sResultado = sResultado & Chr(34) & "PaisLoc" & Chr(34) & "=" & Chr(34) & Trim(GetPaisUsingIdISO("PaisINT", Trim(strStatsResult.idPaisISO))) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idPaisLoc" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult.idPaisISO) & Chr(34) & "##"

            sResultado = sResultado & Chr(34) & "Observaciones" & Chr(34) & "=" & Chr(34) & " " & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "Resultado" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult.result) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "ClasificadoLOC" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult.ClasificadoLoc) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idClasificadoLOC" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult.idClasificadoLoc) & Chr(34) & "##"

            sResultado = sResultado & Chr(34) & "CodigoVis" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult2.idPlayerGarbeto) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "EquipoVis" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult2.nbPlayerStats) & Chr(34) & "##"

            sResultado = sResultado & Chr(34) & "PaisVis" & Chr(34) & "=" & Chr(34) & Trim(GetPaisUsingIdISO("PaisINT", Trim(strStatsResult2.idPaisISO))) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idPaisVis" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult2.idPaisISO) & Chr(34) & "##"

            sResultado = sResultado & Chr(34) & "ClasificadoVIS" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult2.ClasificadoVis) & Chr(34) & "##"
            sResultado = sResultado & Chr(34) & "idClasificadoVIS" & Chr(34) & "=" & Chr(34) & Trim(strStatsResult2.idClasificadoVis) & Chr(34) & "##"


            ' Codes 1 to 3 are the ones Sacar_Resultados shows as ORO, PLATA and BRONCE; any other
            ' local code packs idEnTablaMedallasLoc as "0".
            If strStatsResult.idClasificadoLoc = "1" Or strStatsResult.idClasificadoLoc = "2" Or strStatsResult.idClasificadoLoc = "3" Then
                ' The returned id is packed as idEnTablaMedallasLoc, which Sacar_Resultados shows
                ' in the local medal column; sResult is passed as the last argument to both medal
                ' calls.
                CodMedallaLoc = Stats_Medallero_Añadir_Modificar(Trim(strStatsResult.idPaisISO), _
                                                                 strStatsDG.idDeporteOlimpico, _
                                                                 strStatsDG.idPrueba, _
                                                                 strStatsDG.idGender, _
                                                                 strStatsResult.idPlayerGarbeto, _
                                                                 strStatsResult.idClasificadoLoc, _
                                                                 strStatsPrueba.idTipoParticipante, _
                                                                 Trim(strStatsResult.nbPlayerStats), _
                                                                 MEDALLA_ANADIR, _
                                                                 sResult)

                'ESTA FUNCION DEVUELVE UN ID COMO RESULTADO, lo añadimos al tag de la noticia
                sResultado = sResultado & Chr(34) & "idEnTablaMedallasLoc" & Chr(34) & "=" & Chr(34) & Trim(CodMedallaLoc) & Chr(34) & "##"
            Else
                sResultado = sResultado & Chr(34) & "idEnTablaMedallasLoc" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & "##"
            End If

            If strStatsResult2.idClasificadoVis = "1" Or strStatsResult2.idClasificadoVis = "2" Or strStatsResult2.idClasificadoVis = "3" Then
                CodMedallaVis = Stats_Medallero_Añadir_Modificar(strStatsResult2.idPaisISO, _
                                                               strStatsDG.idDeporteOlimpico, _
                                                               strStatsDG.idPrueba, _
                                                               strStatsDG.idGender, _
                                                               strStatsResult2.idPlayerGarbeto, _
                                                               strStatsResult2.idClasificadoVis, _
                                                               strStatsPrueba.idTipoParticipante, _
                                                               Trim(strStatsResult2.nbPlayerStats), _
                                                               MEDALLA_ANADIR, _
                                                               sResult)
                ' This is the last pair and gets no trailing ##, so the packed text ends with the
                ' closing quote.
                sResultado = sResultado & Chr(34) & "idEnTablaMedallasVis" & Chr(34) & "=" & Chr(34) & Trim(CodMedallaVis) & Chr(34) & ""
            Else
                sResultado = sResultado & Chr(34) & "idEnTablaMedallasVis" & Chr(34) & "=" & Chr(34) & "0" & Chr(34) & ""
            End If

            '--------------------------------------
            'FIN: PARA LAS MEDALLAS
            '---------------------------------------

            sSql = "INSERT INTO Noticias ("

            sSql = sSql & "idNoticia"
            sSql = sSql & ",idSeccion"
            sSql = sSql & ",idCompe"
            sSql = sSql & ",idDeporte"
            sSql = sSql & ",TipoProtagonista"
            sSql = sSql & ",Titulo"
            sSql = sSql & ",idIdioma"
            sSql = sSql & ",FechaCreacion"
            sSql = sSql & ",HoraCreacion"
            sSql = sSql & ",HoraRevision"
            sSql = sSql & ",FechaRevision"
            sSql = sSql & ",idAccion"
            sSql = sSql & ",Prioridad"
            sSql = sSql & ",Subtitulo"
            sSql = sSql & ",idRevision"
            sSql = sSql & ",Noticia"
            sSql = sSql & ",usrAlta"

            sSql = sSql & ") VALUES ("
            ' idNoticia is given explicitly, from Sacar_Maximo_id_Tabla, rather than left to the
            ' database.
            sSql = sSql & Trim(Sacar_Maximo_id_Tabla("Noticias", "idNoticia"))
            sSql = sSql & "," & Trim(CStr(5000))
            sSql = sSql & "," & Trim(strPruebaSel.idCompe)
            sSql = sSql & "," & Trim(strPruebaSel.idDeporte)
            sSql = sSql & "," & Trim(strPruebaSel.idModalidad)
            sSql = sSql & ",'" & Trim(strPruebaSel.idPrueba) & "'"
            ' The seven ? placeholders bind by position to the AddWithValue calls below, in this
            ' order: idIdioma, FechaCreacion, idAccion, Prioridad, Subtitulo, idRevision, usrAlta.
            ' Adding a placeholder means adding its value at the same position.
            sSql = sSql & ",?"
            sSql = sSql & ",?"
            ' HoraCreacion holds the phase and FechaRevision holds the serie, which
            ' Sacar_Resultados shows in its serie columns.
            sSql = sSql & ",'" & Trim(strPruebaSel.idFase) & "'"
            sSql = sSql & ",'0'"
            sSql = sSql & ",'" & Trim(strPruebaSel.idSerie) & "'"
            sSql = sSql & ",?" 'Puesto
            sSql = sSql & ",?"
            sSql = sSql & ",?"
            sSql = sSql & ",?"    'Visitante
            sSql = sSql & ",'" & FormatMysqlText(sResultado) & "'"
            sSql = sSql & ",?"
            sSql = sSql & ")"

            Dim sUsrAlta As String
            ' The creation stamp joins sFechaHoy, the local time as four digits (9:05 gives
            ' "0905"), Nid_Usuario and Maquina with hyphens.
            sUsrAlta = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Nid_Usuario & "-" & Maquina

            Try
                Dim cmd As New Odbc.OdbcCommand(sSql, odbcMysql)
                cmd.Parameters.AddWithValue("idIdioma", Trim(strPruebaSel.idEventStats))
                cmd.Parameters.AddWithValue("FechaCreacion", Trim(strPruebaSel.idAgenda))
                cmd.Parameters.AddWithValue("idAccion", Trim(strStatsResult.rank))
                cmd.Parameters.AddWithValue("Prioridad", Trim(strStatsResult.metric))
                cmd.Parameters.AddWithValue("Subtitulo", Trim(strStatsResult.idPlayerGarbeto))
                cmd.Parameters.AddWithValue("idRevision", Trim(strStatsResult2.idPlayerGarbeto))
                cmd.Parameters.AddWithValue("usrAlta", sUsrAlta)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets any state on a calendar entry, with no condition on its current state, then copies the
    ''' value into both idEstado and Estado of the CalendarioTmp row keyed "P_" plus the id. A
    ''' database failure is shown and skips the in-memory update; errors in the in-memory update are
    ''' ignored.
    ''' </summary>
    Sub ActualizarEstadoEvento(ByVal idEstado As Int16, ByVal idEvento As Integer)
        Dim sSql As String

        sSql = "UPDATE  CalendarioPruebas SET idEstado = " & Trim(CStr(idEstado))
        sSql = sSql & " WHERE id = " & Trim(CStr(idEvento))

        Try
            Call New Odbc.OdbcCommand(sSql, odbcMysql).ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        'Actualizamos el estado de la prueba en el ds
        Try
            With DsBaseDatos.Tables("CalendarioTmp")
                sSql = "IdAgenda = 'P_" & Trim(CStr(idEvento)) & "'"
                Dim oRow() As DataRow

                oRow = .Select(sSql)
                If oRow.Count > 0 Then
                    oRow(0)("idEstado") = idEstado
                    oRow(0)("Estado") = idEstado
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Finds the calendar entry for a sport, event, phase (stored in Jornada) and serie (stored in
    ''' Orden) in the current competition. It returns the entry's id and passes its idPruebaUnico
    ''' back through idEventStats. Both stay 0 when nothing matches or the query fails. The
    ''' competition filter uses iCodCampeonato; the idCompe argument is not read.
    ''' </summary>
    Function CheckIfSerieEnAgenda(ByVal idCompe As Integer, ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idFase As Integer, ByVal idSerie As Integer, ByRef idEventStats As Integer) As Long
        Dim sSql As String
        Dim DT As DataTable

        idEventStats = 0
        CheckIfSerieEnAgenda = 0

        sSql = "SELECT id, idPruebaUnico FROM CalendarioPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(iCodCampeonato)
        sSql = sSql & " AND idCal = " & Trim(CStr(idDeporte))
        sSql = sSql & " AND idPrueba = " & Trim(CStr(idPrueba))
        sSql = sSql & " AND Jornada = " & Trim(CStr(idFase))
        sSql = sSql & " AND Orden = " & Trim(CStr(idSerie))

        DT = New DataTable
        Try
            Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            DA1.Fill(DT)
            DA1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If DT.Rows.Count > 0 Then
            ' If several rows match, the first one returned is used.
            CheckIfSerieEnAgenda = DT.Rows(0)("id")
            idEventStats = DT.Rows(0)("idPruebaUnico")
        End If
        DT = Nothing
    End Function
    ''' <summary>
    ''' Creates a calendar entry for serie idSerie by copying the lowest-Orden entry of the same
    ''' sport, event and phase, then returns the id of the entry with that serie, or 0. When the
    ''' phase has no entry at all, nothing is inserted. No check for an existing entry with this
    ''' serie is made before the insert, so a second call adds a second copy; CheckIfSerieEnAgenda
    ''' finds an existing one.
    ''' </summary>
    Function AnadirSerieAPruebaAutomaticamente(ByVal idCompe As Integer, ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idFase As Integer, ByVal idSerie As Integer) As Long
        Dim sSql As String
        Dim DT As DataTable

        AnadirSerieAPruebaAutomaticamente = 0

        'COMPROBAMOS SI ESTA SERIE EXISTE EN LA AGENDA
        sSql = "SELECT * FROM CalendarioPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(iCodCampeonato)
        sSql = sSql & " AND idCal = " & Trim(CStr(idDeporte))
        sSql = sSql & " AND idPrueba = " & Trim(CStr(idPrueba))
        sSql = sSql & " AND Jornada = " & Trim(CStr(idFase))
        sSql = sSql & " ORDER BY Orden"

        DT = New DataTable
        Try
            Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            DA1.Fill(DT)
            DA1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        'SI EXISTE EL EVENTO COPIAMOS SUS PROPIEDADES PARA INSERTARLO COMPLETO PARA ESTA SERIE
        If DT.Rows.Count > 0 Then
            sSql = "INSERT INTO  CalendarioPruebas ("
            sSql = sSql & "idCompe"

            Dim loop1 As Integer
            Dim sNombreCampo As String
            Dim lstValores As New List(Of String)
            ' id is skipped so the database assigns it, and idCompe is written first; both loops
            ' walk the same columns in the same order, which keeps names and values aligned.
            For loop1 = 0 To DT.Columns.Count - 1
                sNombreCampo = DT.Columns(loop1).ColumnName
                Select Case sNombreCampo
                    Case "id"
                    Case "idCompe"
                    Case Else
                        sSql = sSql & "," & DT.Columns(loop1).ColumnName
                End Select
            Next
            sSql = sSql & ") VALUES ("

            sSql = sSql & Trim(CStr(DT.Rows(0)("idCompe")))

            For loop1 = 0 To DT.Columns.Count - 1
                sNombreCampo = DT.Columns(loop1).ColumnName
                Select Case sNombreCampo
                    Case "id"
                    Case "idCompe"
                    ' The copy gets idPruebaUnico 0 and Orden set to the new serie, while every
                    ' other column keeps the source row's value.
                    Case "idPruebaUnico"
                        sSql = sSql & "," & "0"
                    Case "Orden"
                        sSql = sSql & "," & Trim(CStr(idSerie))
                    Case Else
                        ' String columns become ? placeholders whose values go into lstValores in
                        ' column order; columns of other types are written as their CStr text.
                        If DT.Columns(loop1).DataType Is Type.GetType("System.String") Then
                            sSql = sSql & ",?"
                            lstValores.Add(Trim(CStr(DT.Rows(0)(loop1))))
                        Else
                            sSql = sSql & "," & Trim(CStr(DT.Rows(0)(loop1)))
                        End If
                End Select
            Next

            sSql = sSql & ")"
            Try
                Dim cmd As New Odbc.OdbcCommand(sSql, odbcMysql)
                For Each sValor As String In lstValores
                    ' The names p0, p1 and so on are only labels; ODBC binds the values in the
                    ' order they are added, which matches the placeholder order.
                    cmd.Parameters.AddWithValue("p" & CStr(cmd.Parameters.Count), sValor)
                Next
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Function
            End Try

        End If
        DT = Nothing
        ' The id is read back by serie, so it finds the entry just inserted; if several entries
        ' share this serie, the first returned is used.
        sSql = "SELECT id FROM CalendarioPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(iCodCampeonato)
        sSql = sSql & " AND idCal = " & Trim(CStr(idDeporte))
        sSql = sSql & " AND idPrueba = " & Trim(CStr(idPrueba))
        sSql = sSql & " AND Jornada = " & Trim(CStr(idFase))
        sSql = sSql & " AND Orden = " & Trim(CStr(idSerie))

        DT = New DataTable
        Try
            Dim DA1 As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            DA1.Fill(DT)
            DA1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If DT.Rows.Count > 0 Then
            AnadirSerieAPruebaAutomaticamente = DT.Rows(0)("id")
        End If
        DT = Nothing
    End Function

    ''' <summary>
    ''' Splits a score such as "3-1" on "-" and returns False only when there are exactly two
    ''' numeric parts and the second is greater than the first. Examples: "1-2" gives False; "2-1"
    ''' and "2-2" give True; "1-2-3" and "W-O" give True because they are not checked.
    ''' </summary>
    Function CheckIfSiResultadoPareceCorrecto(ByVal sResultadoPartido As String) As Boolean
        Dim vDatos() As String
        Dim loop1 As Int16
        Dim bEsUnNumero As Boolean

        bEsUnNumero = True

        CheckIfSiResultadoPareceCorrecto = True
        vDatos = Split(sResultadoPartido, "-")

        If UBound(vDatos) = 1 Then
            For loop1 = 0 To 1
                If Not IsNumeric(Trim(vDatos(loop1))) Then
                    bEsUnNumero = False
                End If
            Next
            If bEsUnNumero Then
                ' Both parts are trimmed and compared as integers, so " 3 - 1 " is read as 3
                ' against 1 and passes.
                If CInt(Trim(vDatos(1))) > CInt(Trim(vDatos(0))) Then CheckIfSiResultadoPareceCorrecto = False
            End If
        End If
    End Function


End Module
