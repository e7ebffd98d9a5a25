' Handles manual entry, editing and deletion of single results for the selected event. Each result
' is a row in the Noticias table under section 5000 and the current competition. Adding fills the
' shared strStatsDG and strStatsResult structures from the combos and passes them to
' DarDeAltaResultadoManual. Editing and deleting load the row's Noticia text, which holds
' "key"="value" pairs, and keep the local medal table in step through
' Stats_Medallero_Añadir_Modificar. Each successful action reloads DG1 through Sacar_Resultados
' and then calls LimpiarCampos, which puts the form back into add mode.
Imports BRANERIA.Funciones
Imports BRANERIA.Modulos_Connection_String_odbc
Imports BRANERIA.FuncionesMedallero

Imports System.Data.Odbc

Partial Public Class FrmResultadosStats
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the participant combo cbD for the chosen country, based on the selected event's
    ''' participant type. Nothing happens while no country is selected, for example when
    ''' LimpiarCampos sets the index to -1.
    ''' </summary>
    Private Sub cbPais_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPais.SelectedIndexChanged
        If cbPais.SelectedIndex > -1 Then
            Select Case strPruebaSel.idTipoParticipante
                Case 1
                    Cargar_Deportistas_Pais_Deporte(Nothing, cbD, "C", strPruebaSel.idDeporte, strPruebaSel.idModalidad, cbPais.SelectedItem.indice)
                Case 3
                    Cargar_Equipos_Pais_Deporte(Nothing, cbD, "C", strPruebaSel.idDeporte, strPruebaSel.idModalidad, cbPais.SelectedItem.indice)
                Case 2
                    ' For participant type 2 the country itself is the participant, so cbD gets
                    ' the country as its only item and carries the country's name and index.
                    cbD.Items.Clear()
                    cbD.Text = ""

                    cbD.Items.Add(New ELista(cbPais.SelectedItem.nombre, cbPais.SelectedItem.indice)) 'hay que rellenar la combo con los datos porque no es autonumerica.
                    cbD.SelectedIndex = 0
            End Select

            ' Each country change puts the medal combo back on its first entry, so a medal picked
            ' for the previous participant is not kept.
            cbMedalla.SelectedIndex = 0

        End If
    End Sub



    Private Sub BtnAnadir1_Click(sender As Object, e As EventArgs) Handles BtnAnadir1.Click
        Dim strMensajeError As String
        strMensajeError = ""

        ' CheckCamposResultado receives strMensajeError, and whatever text it holds afterwards is
        ' what the error box shows.
        If CheckCamposResultado(strMensajeError) Then 'Comprobar que se han rellenado los datos de manera adecuada
            ' Both shared structures are reset before they are filled, so values from an earlier
            ' entry cannot carry into this one.
            ResetstrResult()

            resetStrStatsDG()

            strStatsDG.idDeporteOlimpico = cbDep.SelectedItem.indice
            strStatsDG.idDeporteGarbeto = strPruebaSel.idDeporte
            strStatsDG.idCompe = sCodCampeonato
            strStatsDG.idSeason = "0"
            strStatsDG.idPrueba = Trim(cbPru.SelectedItem.indice)
            strStatsDG.idGender = Trim(cbMod.SelectedItem.indice)
            strStatsDG.idEventType = "0" 'de momento

            ' strStatsResult is filled only for participant types 1, 2, 7 and 9. For any other
            ' type it stays in the state set by ResetstrResult.
            Select Case strPruebaSel.idTipoParticipante
                Case 1, 2, 7, 9
                    strStatsResult.ClasificadoLoc = cbMedalla.SelectedItem.nombre
                    strStatsResult.idClasificadoLoc = cbMedalla.SelectedItem.indice
                    strStatsResult.idPaisISO = cbPais.SelectedItem.indice
                    strStatsResult.idPlayerGarbeto = cbD.SelectedItem.indice
                    strStatsResult.nbPlayerStats = cbD.SelectedItem.nombre
                    strStatsResult.result = Trim(txtMarca.Text)
                    strStatsResult.rank = Trim(TxtPto.Text)
                    strStatsResult.idMedallaEnTbl = Trim(TxtIdMedallaLoc.Text)
            End Select


            ' Uses the two structures filled above, so it must run after them.
            DarDeAltaResultadoManual()

            MsgBox("Resultado Dado de alta", vbInformation)

            Sacar_Resultados(DG1) 'LLamada a la funcion para mostrar todos los resultados de la base de datos

            LimpiarCampos()

        Else
            MsgBox(strMensajeError, vbCritical, "Atención")
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the stored result. Fields in the Noticia text are changed by string replacement,
    ''' the old medal entry is removed, a new one is added when the new placing is 1 to 3, and the
    ''' row is then updated.
    ''' </summary>
    Private Sub BtnModificar1_Click(sender As Object, e As EventArgs) Handles BtnModificar1.Click
        Dim sql As String
        Dim s As String
        Dim sOld As String
        Dim sNew As String
        Dim oldStrRes As String
        Dim oldIdClasifLoc As String

        Try
            ' A result must have been loaded, with a participant in cbD and a numeric id in
            ' TxtidResultado, before anything is changed.
            If cbD.SelectedIndex < 0 Or Not IsNumeric(TxtidResultado.Text) Then
                MsgBox("Hay que elegir un Resultado.", vbCritical, "Atención")
                Exit Sub
            End If

            If Not IsNumeric(TxtPto.Text) Then
                MsgBox("El puesto debe ser numerico", vbCritical)
                Exit Sub
            End If

            ' Trim(5000) yields the text "5000". Only idNoticia is bound as a parameter; the
            ' competition code is placed directly in the SQL.
            sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato)
            sql = sql & " AND idNoticia = ?"

            Dim dt As DataTable
            Try
                Dim da As New OdbcDataAdapter(sql, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("idNoticia", Trim(TxtidResultado.Text))
                dt = New DataTable
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            ' If no row matches, the method ends without reloading the grid or clearing the
            ' fields.
            If (dt.Rows.Count > 0) Then
                s = Trim(dt.Rows(0).Item("Noticia"))

                ' Each replacement builds the exact old pair, for example "Resultado"="10.5", and
                ' swaps it for the pair holding the new mark, such as "Resultado"="10.2".
                sOld = """Resultado""" & "=" & """" & GetCampoResultado(s, "Resultado") & """"
                sNew = """Resultado""" & "=" & """" & Trim(txtMarca.Text) & """"

                s = Replace(s, sOld, sNew)

                ' The old classification id must be read before idClasificadoLOC is replaced just
                ' below; otherwise the medal table would remove the new placing instead of the old
                ' one.
                oldIdClasifLoc = GetCampoResultado(s, "idClasificadoLOC")

                sOld = """idClasificadoLOC""" & "=" & """" & GetCampoResultado(s, "idClasificadoLOC") & """"
                sNew = """idClasificadoLOC""" & "=" & """" & Trim(cbMedalla.SelectedItem.indice) & """"

                s = Replace(s, sOld, sNew)

                sOld = """ClasificadoLOC""" & "=" & """" & GetCampoResultado(s, "ClasificadoLOC") & """"
                sNew = """ClasificadoLOC""" & "=" & """" & Trim(cbMedalla.SelectedItem.nombre) & """"

                s = Replace(s, sOld, sNew)

                ' Holds the medal-table entry id stored with this result, which the removal call
                ' below receives.
                oldStrRes = GetCampoResultado(s, "idEnTablaMedallasLoc")

                'grabar en tabla medallero Local

                If Trim(oldIdClasifLoc) <> "" And Trim(oldIdClasifLoc) <> "0" Then
                    ' Removes the previous medal only when a real classification was stored,
                    ' meaning neither empty nor "0".
                    oldStrRes = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPais.SelectedItem.indice), cbDep.SelectedItem.indice,
                                                                                     cbPru.SelectedItem.indice, cbMod.SelectedItem.indice,
                                                                                     0, oldIdClasifLoc, strPruebaSel.idTipoParticipante, "", MEDALLA_BORRAR,
                                                                                     oldStrRes))
                End If

                ' Defaults to "0", so a result with no medal stores "0" as its medal-table link.
                ' For example, changing from silver (2) to no medal removes the silver entry, and
                ' the link becomes "0".
                oldStrRes = "0"

                ' Only placings 1, 2 and 3 create a medal-table entry; the returned id becomes the
                ' new link.
                If cbMedalla.SelectedItem.indice = 1 Or cbMedalla.SelectedItem.indice = 2 Or cbMedalla.SelectedItem.indice = 3 Then 'Para los resultados
                    oldStrRes = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPais.SelectedItem.indice), cbDep.SelectedItem.indice,
                                                                              cbPru.SelectedItem.indice, cbMod.SelectedItem.indice,
                                                                              cbD.SelectedItem.indice, cbMedalla.SelectedItem.indice,
                                                                              strPruebaSel.idTipoParticipante, cbD.SelectedItem.nombre, MEDALLA_ANADIR, oldStrRes))
                End If

                ' Older texts may not have the field, so it is replaced when present and appended
                ' otherwise.
                If InStr(s, "idEnTablaMedallasLoc") > 0 Then
                    sOld = """idEnTablaMedallasLoc""" & "=" & """" & GetCampoResultado(s, "idEnTablaMedallasLoc") & """"
                    sNew = """idEnTablaMedallasLoc""" & "=" & """" & oldStrRes & """"
                    s = Replace(s, sOld, sNew)
                Else
                    s = s & """idEnTablaMedallasLoc""" & "=" & """" & oldStrRes & """"
                End If


                ' The visitor medal link is always set to "0" here, whether it is replaced or
                ' appended.
                If InStr(s, "idEnTablaMedallasVis") > 0 Then
                    sOld = """idEnTablaMedallasVis""" & "=" & """" & GetCampoResultado(s, "idEnTablaMedallasVis") & """"
                    sNew = """idEnTablaMedallasVis""" & "=" & """" & "0" & """"
                    s = Replace(s, sOld, sNew)
                Else
                    s = s & """idEnTablaMedallasVis""" & "=" & """" & "0" & """"
                End If


                ' Besides the text, the row's idAccion column stores the position and HoraRevision
                ' stores the medal index.
                sql = "UPDATE Noticias SET "
                sql = sql & "idAccion=?"
                sql = sql & ",HoraRevision=?"
                sql = sql & ",Noticia=?"

                sql = sql & " WHERE idSeccion = " & Trim(5000) & " And idCompe = " & Trim(iCodCampeonato)
                sql = sql & " And idNoticia = ?"

                Try
                    Dim cmd As New OdbcCommand(sql, odbcMysql)
                    ' ODBC parameters are positional, so these additions must follow the order of
                    ' the ? marks: idAccion, HoraRevision, Noticia, idNoticia.
                    cmd.Parameters.AddWithValue("idAccion", Trim(TxtPto.Text))
                    cmd.Parameters.AddWithValue("HoraRevision", Trim(cbMedalla.SelectedItem.indice))
                    cmd.Parameters.AddWithValue("Noticia", s)
                    cmd.Parameters.AddWithValue("idNoticia", Trim(TxtidResultado.Text))
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

                MsgBox("Resultado MODIFICADO", vbInformation)
            Else
                Exit Sub
            End If

            'SACAR TODOS LOS RESULTADOS
            Sacar_Resultados(DG1)

            LimpiarCampos()

        Catch ex As Exception
            MsgBox("Error: " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the selected result after asking for confirmation. Before the row is deleted, the
    ''' medal-table entry for its stored classification is removed.
    ''' </summary>
    Private Sub BtnEliminar1_Click(sender As Object, e As EventArgs) Handles BtnEliminar1.Click
        Dim sql As String
        Dim resDel As Integer
        Dim oldIdClasifLoc As String
        Dim newIdFK As String
        Dim dt As DataTable

        Try
            If cbD.SelectedIndex < 0 Or Not IsNumeric(TxtidResultado.Text) Then
                MsgBox("Hay que elegir un Resultado.", vbCritical, "Atención")
                Exit Sub
            End If

            If MsgBox("Quieres eliminar el Resultado seleccionado?", vbYesNo, "Atención") = MsgBoxResult.No Then
                Exit Sub
            End If

            'obtener el valor de idEnTablaMedallasLoc y decrementar registro en medallero 

            'ELIMINAR NOTICIAS
            sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato)
            sql = sql & " AND idNoticia = ?"


            dt = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sql, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("idNoticia", Trim(TxtidResultado.Text))
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            If (dt.Rows.Count > 0) Then
                ' Only the stored classification is read from the Noticia text; it decides whether
                ' a medal entry has to be removed.
                oldIdClasifLoc = GetCampoResultado(Trim(dt.Rows(0).Item("Noticia")), "idClasificadoLOC")
                newIdFK = ""

                'grabar en tabla medallero Local
                If Trim(oldIdClasifLoc) <> "" And Trim(oldIdClasifLoc) <> "0" Then
                    ' The removal call receives an empty string as its last argument, newIdFK, and
                    ' the value it returns is not used later.
                    newIdFK = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPais.SelectedItem.indice), cbDep.SelectedItem.indice,
                                                                                     cbPru.SelectedItem.indice, cbMod.SelectedItem.indice,
                                                                                     0, oldIdClasifLoc, strPruebaSel.idTipoParticipante, "", MEDALLA_BORRAR,
                                                                                     newIdFK))
                End If


                sql = "DELETE FROM  Noticias WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato)
                sql = sql & " AND idNoticia = ?"

                Try
                    Dim cmd As New OdbcCommand(sql, odbcMysql)
                    cmd.Parameters.AddWithValue("idNoticia", Trim(TxtidResultado.Text))
                    resDel = cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' The message appears only when the DELETE affected at least one row. The grid is
                ' reloaded and the fields cleared in either case.
                If resDel > 0 Then
                    MsgBox("Resultado ELIMINADO", vbInformation)
                End If

            End If

            dt = Nothing
            'FIN ELIMINAR NOTICIAS

            'SACAR LOS RESULTADOS
            Sacar_Resultados(DG1)

            LimpiarCampos()

        Catch ex As Exception
            MsgBox("Error: " & ex.ToString)
        End Try

    End Sub



    ''' <summary>
    ''' Resets the entry fields after an action and shows only the Add button. Which controls are
    ''' reset depends on the event's confrontation type.
    ''' </summary>
    Public Sub LimpiarCampos()
        ' This branches on idTipoEnfrentamiento, whereas the add and country handlers branch on
        ' idTipoParticipante.
        Select Case strPruebaSel.idTipoEnfrentamiento
            Case 1, 2, 7, 9

                If IsNumeric(TxtPto.Text) Then
                    ' Moves the position forward so the next entry defaults to the next place; for
                    ' example, 3 becomes 4. A non-numeric position is cleared instead.
                    TxtPto.Text = Trim(CInt(TxtPto.Text) + 1)
                Else
                    TxtPto.Text = ""
                End If

                cbPais.SelectedIndex = -1
                cbPais.Text = ""

                txtMarca.Text = ""

                cbMedalla.Text = ""
                cbMedalla.SelectedIndex = -1

                cbD.Items.Clear()
                cbD.Text = ""

                TxtidResultado.Text = ""
                TxtIdMedallaLoc.Text = "0"

                BtnAnadir1.Visible = True
                BtnModificar1.Visible = False
                BtnEliminar1.Visible = False

                TxtPto.Enabled = True
                cbD.Enabled = True
                cbPais.Enabled = True

            ' Types 3 to 6 use the paired G and P controls and the second set of buttons. Any
            ' other type leaves the fields as they are.
            Case 3, 4, 5, 6


                cbPaisG.Enabled = True
                cbG.Enabled = True
                cbPaisP.Enabled = True
                CbP.Enabled = True

                cbPaisG.SelectedIndex = -1
                cbPaisG.Text = ""

                cbPaisP.SelectedIndex = -1
                cbPaisP.Text = ""

                TxtResult.Text = ""

                cbMedallaG.Text = ""
                cbMedallaG.SelectedIndex = -1

                cbG.Items.Clear()
                cbG.Text = ""

                cbPaisP.SelectedIndex = -1
                cbPaisP.Text = ""

                cbMedallaP.Text = ""
                cbMedallaP.SelectedIndex = -1

                CbP.Items.Clear()
                CbP.Text = ""

                TxtidResultado.Text = ""
                TxtIdMedallaLoc.Text = "0"

                BtnAnadir2.Visible = True
                btnModificar2.Visible = False
                btnEliminar2.Visible = False

                TxtPto.Enabled = True
                CbP.Enabled = True


        End Select
        ' The remembered grid row is cleared for every type, including types that match no case
        ' above.
        oldSelRow = -1

    End Sub

End Class
