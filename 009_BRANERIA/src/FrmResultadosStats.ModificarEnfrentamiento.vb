' Edits a stored match result and validates the form's result fields. When the user modifies a
' result, the click handler loads the Noticias row for the chosen id. It rewrites the quoted
' key="value" pairs in that row's Noticia text from the current combo and text selections. It then
' removes the old medal entries, adds any new ones, and saves the text back with an UPDATE before
' refreshing the grid and clearing the form. CheckCamposResultado picks which controls must be
' filled according to strPruebaSel.idTipoEnfrentamiento and reports one failure message through
' its ByRef argument.
Imports System.Data.Odbc

Partial Public Class FrmResultadosStats
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception not caught by the two inner Try blocks, such as a late-bound member read on a
    ''' combo whose SelectedItem is Nothing or a CInt on a non-numeric stored value, ends up in the
    ''' outer Catch and is only shown in a message box.
    ''' </summary>
    Private Sub btnModificar2_Click(sender As Object, e As EventArgs) Handles btnModificar2.Click

        Try

            ' TxtidResultado holds the idNoticia of the row to edit, so a non-numeric value stops
            ' the handler before any database access.
            If Not IsNumeric(TxtidResultado.Text) Then
                MsgBox("Hay que elegir un Resultado.", MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End If

            Dim DtNot As DataTable

            ' The row must match the fixed section 5000 and the current championship as well as
            ' the id, so an id from another championship finds no row and nothing is changed.
            Dim sql As String = "SELECT * FROM Noticias WHERE " & _
                    "idSeccion = " & Trim(5000) & " AND " & _
                    "idCompe = " & Trim(iCodCampeonato)

            sql = sql & " AND idNoticia = ?"

            Try
                Dim odbcNotD As New OdbcDataAdapter(sql, odbcMysql)
                ' OdbcCommand binds parameters by position, not by name, so this single value
                ' fills the one ? placeholder appended above.
                odbcNotD.SelectCommand.Parameters.AddWithValue("@idNoticia", Trim(TxtidResultado.Text))
                DtNot = New DataTable
                odbcNotD.Fill(DtNot)
            Catch ex As Exception
                ' A failed query shows the exception and leaves, so DtNot is only read after a
                ' successful Fill.
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            ' When no row matches, the handler ends silently without updating, refreshing or
            ' clearing anything.
            If DtNot.Rows.Count > 0 Then
                Dim szCampo As String
                Dim szNueva As String

                ' Each block below reads the current value with GetCampoResultado and rebuilds the
                ' exact "Key"="old" text. It then swaps in "Key"="new" with Replace, which changes
                ' every identical occurrence and does nothing if the rebuilt text is not found.
                Dim strNoticiaModif As String = Trim(DtNot.Rows(0)!Noticia)

                'ACTUALIZAR NOTICIA --> CAMPO RESULTADO #############################################################################################################################################

                'Modificar ID Local Al Grabar

                szCampo = """CodigoLoc""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "CodigoLoc") & Chr(34)
                ' For example, if GetCampoResultado returns 12 for CodigoLoc and the chosen home
                ' item's indice is 34, the text "CodigoLoc"="12" becomes "CodigoLoc"="34".
                szNueva = """CodigoLoc""=" & Chr(34) & Trim(cbG.SelectedItem.indice) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                szCampo = """EquipoLoc""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "EquipoLoc") & Chr(34)
                szNueva = """EquipoLoc""=" & Chr(34) & Trim(cbG.SelectedItem.nombre) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                'Modificar ID Visitante Al Grabar

                szCampo = """CodigoVis""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "CodigoVis") & Chr(34)
                szNueva = """CodigoVis""=" & Chr(34) & Trim(CbP.SelectedItem.indice) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                szCampo = """EquipoVis""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "EquipoVis") & Chr(34)
                szNueva = """EquipoVis""=" & Chr(34) & Trim(CbP.SelectedItem.nombre) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)


                'Modificar ID PAIS LOC Al Grabar

                szCampo = """idPaisLoc""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "idPaisLoc") & Chr(34)
                szNueva = """idPaisLoc""=" & Chr(34) & Trim(cbPaisG.SelectedItem.indice) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                'Modificar PAIS LOC Al Grabar

                szCampo = """PaisLoc""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "PaisLoc") & Chr(34)
                szNueva = """PaisLoc""=" & Chr(34) & Trim(cbPaisG.SelectedItem.indiceAlfa) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)


                'Modificar ID PAIS Vis Al Grabar

                szCampo = """idPaisVis""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "idPaisVis") & Chr(34)
                szNueva = """idPaisVis""=" & Chr(34) & Trim(cbPaisP.SelectedItem.indice) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                'Modificar PAIS Vis Al Grabar

                szCampo = """PaisVis""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "PaisVis") & Chr(34)
                szNueva = """PaisVis""=" & Chr(34) & Trim(cbPaisP.SelectedItem.IndiceAlfa) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                szCampo = """Resultado""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "Resultado") & Chr(34)
                szNueva = """Resultado""=" & Chr(34) & Trim(TxtResult.Text) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)


                'Modificar ID Clasificado Al Grabar

                Dim valorActualId As String = GetCampoResultado(strNoticiaModif, "idClasificadoLOC")
                szCampo = """idClasificadoLOC""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "idClasificadoLOC") & Chr(34)
                szNueva = """idClasificadoLOC""=" & Chr(34) & Trim(cbMedallaG.SelectedItem.indice) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                'Modificar Clasificado Al Grabar

                szCampo = """ClasificadoLOC""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "ClasificadoLOC") & Chr(34)
                szNueva = """ClasificadoLOC""=" & Chr(34) & Trim(cbMedallaG.SelectedItem.nombre) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                ' As with the home side, the visitor's previous medal id is captured before the
                ' replacement that follows.
                Dim valorActualIdVis As String = GetCampoResultado(strNoticiaModif, "idClasificadoVIS")
                szCampo = """idClasificadoVIS""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "idClasificadoVIS") & Chr(34)
                szNueva = """idClasificadoVIS""=" & Chr(34) & Trim(cbMedallaP.SelectedItem.indice) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                'Modificar Clasificado Al Grabar

                szCampo = """ClasificadoVIS""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "ClasificadoVIS") & Chr(34)
                szNueva = """ClasificadoVIS""=" & Chr(34) & Trim(cbMedallaP.SelectedItem.nombre) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                'Modificar Tipo Resultado Al Grabar

                szCampo = """TipoResultado""=" & Chr(34) & GetCampoResultado(strNoticiaModif, "TipoResultado") & Chr(34)
                szNueva = """TipoResultado""=" & Chr(34) & Trim(cbTipoResultado.SelectedItem.indice) & Chr(34)

                strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)

                ' The stored medal-table ids are passed into the removal calls so the existing
                ' entries can be identified; a blank or "0" previous medal skips removal and keeps
                ' the stored id.
                Dim idmedallas_loc As String = GetCampoResultado(strNoticiaModif, "idEnTablaMedallasLoc")

                If (Trim(valorActualId) <> "" And Trim(valorActualId) <> "0") Then
                    ' Removal passes participant 0 and an empty name together with the old medal
                    ' id and MEDALLA_BORRAR, and uses the home country from the current selection.
                    idmedallas_loc = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPaisG.SelectedItem.indice), cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbMod.SelectedItem.indice, 0, CInt(valorActualId), strPruebaSel.idTipoParticipante, "", MEDALLA_BORRAR, idmedallas_loc))
                End If

                Dim idmedallas_vis As String = GetCampoResultado(strNoticiaModif, "idEnTablaMedallasVis")

                If (Trim(valorActualIdVis) <> "" And Trim(valorActualIdVis) <> "0") Then
                    idmedallas_vis = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPaisP.SelectedItem.indice), cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbMod.SelectedItem.indice, 0, CInt(valorActualIdVis), strPruebaSel.idTipoParticipante, "", MEDALLA_BORRAR, idmedallas_vis))
                End If

                ' Reset to "0" so that a side without a new medal records "0", and so the add call
                ' below receives "0" rather than the id just removed.
                idmedallas_loc = "0"

                ' Only medal indices 1, 2 and 3 add an entry; any other selection leaves the
                ' stored id as "0".
                If (cbMedallaG.SelectedItem.indice = 1 Or cbMedallaG.SelectedItem.indice = 2 Or cbMedallaG.SelectedItem.indice = 3) Then
                    idmedallas_loc = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPaisG.SelectedItem.indice), cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbMod.SelectedItem.indice, cbG.SelectedItem.indice, cbMedallaG.SelectedItem.indice, strPruebaSel.idTipoParticipante, cbG.SelectedItem.nombre, MEDALLA_ANADIR, idmedallas_loc))
                End If

                idmedallas_vis = "0"

                If (cbMedallaP.SelectedItem.indice = 1 Or cbMedallaP.SelectedItem.indice = 2 Or cbMedallaP.SelectedItem.indice = 3) Then
                    idmedallas_vis = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPaisP.SelectedItem.indice), cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbMod.SelectedItem.indice, CbP.SelectedItem.indice, cbMedallaP.SelectedItem.indice, strPruebaSel.idTipoParticipante, CbP.SelectedItem.nombre, MEDALLA_ANADIR, idmedallas_vis))
                End If

                ' The pair is replaced when the key already appears in the text, and appended
                ' otherwise, so older records without the key gain it on this save.
                If InStr(strNoticiaModif, "idEnTablaMedallasLoc") > 0 Then
                    szCampo = """" & "idEnTablaMedallasLoc" & """=" & Chr(34) & GetCampoResultado(strNoticiaModif, "idEnTablaMedallasLoc") & Chr(34)
                    szNueva = """" & "idEnTablaMedallasLoc" & """=" & Chr(34) & idmedallas_loc & Chr(34)
                    strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)
                Else
                    strNoticiaModif = strNoticiaModif & """idEnTablaMedallasLoc""=" & """" & idmedallas_loc & """"
                End If

                If InStr(strNoticiaModif, "idEnTablaMedallasVis") > 0 Then
                    szCampo = """" & "idEnTablaMedallasVis" & """=" & Chr(34) & GetCampoResultado(strNoticiaModif, "idEnTablaMedallasVis") & Chr(34)
                    szNueva = """" & "idEnTablaMedallasVis" & """=" & Chr(34) & idmedallas_vis & Chr(34)
                    strNoticiaModif = Replace(strNoticiaModif, szCampo, szNueva)
                Else
                    strNoticiaModif = strNoticiaModif & """idEnTablaMedallasVis""=" & """" & idmedallas_vis & """"
                End If



                ' The medal-table calls above have already run at this point, so a failure in this
                ' UPDATE leaves their changes in place.
                sql = "UPDATE Noticias SET "

                sql = sql & "idRevision=?"

                sql = sql & ",Prioridad=?"

                sql = sql & ",Subtitulo=?"


                'Poner Horario en actualizacion

                If cbMedallaP.SelectedItem.indice > 0 Or cbMedallaG.SelectedItem.indice > 0 Then
                    ' HoraRevision is set to 1 whenever either medal index is above zero, which
                    ' also covers indices above 3 that added nothing to the medal table.
                    sql = sql & ",HoraRevision=" & "1"
                Else
                    sql = sql & ",HoraRevision=" & "0"
                End If


                ' The rewritten Noticia text is sent as a parameter, so its quote characters need
                ' no escaping in the SQL.
                sql = sql & ",Noticia=?"

                ' ¡El nuevo Noticia Pasarlo a base de datos!

                sql = sql & " WHERE idSeccion = " & Trim(5000) & " And idCompe = " & Trim(iCodCampeonato)

                ' The WHERE clause repeats the section and championship filter of the SELECT, so
                ' only the row that was read is updated.
                sql = sql & " And idNoticia = ?"

                Try
                    ' The AddWithValue calls must stay in the same order as the ? placeholders:
                    ' idRevision, Prioridad, Subtitulo, Noticia, idNoticia. The names given to
                    ' them are ignored.
                    Dim comPru As New OdbcCommand(sql, odbcMysql)
                    comPru.Parameters.AddWithValue("@idRevision", Trim(cbP.SelectedItem.indice))
                    comPru.Parameters.AddWithValue("@Prioridad", Trim(cbTipoResultado.SelectedItem.indice))
                    comPru.Parameters.AddWithValue("@Subtitulo", Trim(cbG.SelectedItem.indice))
                    comPru.Parameters.AddWithValue("@Noticia", strNoticiaModif)
                    comPru.Parameters.AddWithValue("@idNoticia", Trim(TxtidResultado.Text))
                    comPru.ExecuteNonQuery()
                Catch ex As Exception
                    ' The message includes the full SQL text to show which statement failed, and
                    ' the grid refresh and form clearing are skipped.
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' The grid is reloaded only after a successful UPDATE, so it shows the saved
                ' values before the inputs are cleared.
                Call Sacar_Resultados(DG1)
                Call LimpiarCampos()
            End If

        Catch ex As Exception
            MsgBox("Error: " & ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Returns False when any required control is empty for the current match type. Because every
    ''' failing check overwrites szMensaje, the caller sees only the last failure in check order.
    ''' For example, in cases 3 to 6, if only the result text and the result type are missing, the
    ''' message asks for a result type. When all checks pass, szMensaje is left untouched.
    ''' </summary>
    Public Function CheckCamposResultado(ByRef szMensaje As String) As Boolean
        Dim bRes As Boolean = True

        ' Match types outside both case lists have no required fields, so the function returns
        ' True for them.
        Select Case strPruebaSel.idTipoEnfrentamiento

            ' These types check the single-athlete controls: country, athlete, medal, the txtMarca
            ' result and a numeric TxtPto place.
            Case 1, 2, 7, 9
                If cbPais.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR ELRANEX DEL DEPORTISTA"
                    bRes = False
                End If
                If cbD.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR EL DEPORTISTA"
                    bRes = False
                End If
                If cbMedalla.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR EL TIPO DE MEDALLA"
                    bRes = False
                End If
                If Trim(txtMarca.Text) = "" Then
                    szMensaje = "HAY QUE INTRODUCIR UN RESULTADO"
                    bRes = False
                End If
                If Not IsNumeric(Trim(TxtPto.Text)) Then
                    szMensaje = "EL PUESTO DEBE SER NUMERICO"
                    bRes = False
                End If
            ' These types check both sides, winner and loser, which are the same combos and
            ' TxtResult that btnModificar2_Click reads when it saves.
            Case 3, 4, 5, 6
                If cbPaisG.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR ELRANEX DEL DEPORTISTA GANADOR"
                    bRes = False
                End If
                If cbPaisP.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR ELRANEX DEL DEPORTISTA PERDEDOR"
                    bRes = False
                End If
                If cbG.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR EL DEPORTISTA GANADOR"
                    bRes = False
                End If
                If CbP.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR EL DEPORTISTA PERDEDOR"
                    bRes = False
                End If
                If cbMedallaG.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR EL TIPO DE MEDALLA DEL GANADOR"
                    bRes = False
                End If
                If cbMedallaP.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR EL TIPO DE MEDALLA DEL PERDEDOR"
                    bRes = False
                End If
                If Trim(TxtResult.Text) = "" Then
                    szMensaje = "HAY QUE INTRODUCIR UN RESULTADO"
                    bRes = False
                End If
                If cbTipoResultado.SelectedIndex < 0 Then
                    szMensaje = "HAY QUE SELECCIONAR UN TIPO DE RESULTADO"
                    bRes = False
                End If
        End Select

        Return bRes
    End Function

End Class
