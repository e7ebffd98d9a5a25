' Drives the head-to-head results panel of the stats form, where results are stored as rows of the
' Noticias table with idSeccion 5000 and the current championship code. Picking a country for
' either side refills that side's participant combo. The add and delete buttons build or remove a
' result and adjust medals through Stats_Medallero_Añadir_Modificar. Other buttons download
' results, paste them from Excel, rebuild the XML for each configured language, or open the
' athlete picker. The handlers share the globals strPruebaSel, strStatsDG, strStatsResult,
' strStatsResult2 and odbcMysql, and each change ends with Sacar_Resultados(DG1) reloading the
' grid.
Imports System.Data.Odbc
Partial Public Class FrmResultadosStats
    Inherits System.Windows.Forms.Form

    Private Sub cbPaisG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPaisG.SelectedIndexChanged
        ' SelectedIndex is -1 when the combo is cleared, and then SelectedItem is Nothing, so the
        ' late-bound .indice and .nombre reads below would throw.
        If cbPaisG.SelectedIndex > -1 Then

            ' The branch follows the event's participant type: 1 loads athletes, 2 uses the
            ' country itself, 3 loads teams. Any other value leaves cbG untouched, but the medal
            ' combo is still reset.
            Select Case strPruebaSel.idTipoParticipante

                Case 1 'Indivuduales
                    Funciones.Cargar_Deportistas_Pais_Deporte(Nothing, cbG, "C", strPruebaSel.idDeporte, strPruebaSel.idModalidad, cbPaisG.SelectedItem.indice)

                Case 2 ' Parejas
                    cbG.Items.Clear()
                    cbG.Text = ""
                    ' For pairs the only entry is the country item, rebuilt with the same nombre
                    ' and indice, and it is selected straight away.
                    cbG.Items.Add(New ELista(cbPaisG.SelectedItem.nombre, cbPaisG.SelectedItem.indice))
                    cbG.SelectedIndex = 0

                Case 3 'equipos

                    Funciones.Cargar_Equipos_Pais_Deporte(Nothing, cbG, "C", strPruebaSel.idDeporte, strPruebaSel.idModalidad, cbPaisG.SelectedItem.indice)

            End Select

            ' The medal choice resets to the first entry whenever the country changes, so
            ' cbMedallaG needs at least one item.
            cbMedallaG.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Mirrors cbPaisG_SelectedIndexChanged for the second side, whose combos feed the Vis fields
    ''' in the add and delete handlers.
    ''' </summary>
    Private Sub cbPaisP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPaisP.SelectedIndexChanged
        If cbPaisP.SelectedIndex > -1 Then
            Select Case strPruebaSel.idTipoParticipante

                Case 1 'Indivuduales
                    Funciones.Cargar_Deportistas_Pais_Deporte(Nothing, CbP, "C", strPruebaSel.idDeporte, strPruebaSel.idModalidad, cbPaisP.SelectedItem.indice)

                Case 2 ' Parejas
                    CbP.Items.Clear()
                    CbP.Text = ""
                    CbP.Items.Add(New ELista(cbPaisP.SelectedItem.nombre, cbPaisP.SelectedItem.indice))
                    CbP.SelectedIndex = 0

                Case 3 'equipos

                    Funciones.Cargar_Equipos_Pais_Deporte(Nothing, CbP, "C", strPruebaSel.idDeporte, strPruebaSel.idModalidad, cbPaisP.SelectedItem.indice)

            End Select


            cbMedallaP.SelectedIndex = 0
        End If

    End Sub

    Private Sub btnEliminar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar2.Click
        Try


            ' The id box must hold a number, which is the id of a stored result, before anything
            ' is read or deleted.
            If Not IsNumeric(TxtidResultado.Text) Then
                MsgBox("Hay que elegir un Resultado.", MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End If

            If MsgBox("Quieres eliminar el Resultado seleccionado?", MsgBoxStyle.YesNo, "Atención") = MsgBoxResult.No Then Exit Sub

            Dim dtResultadoBorrar As DataTable
            Dim sqltmp As String

            ' The championship code is concatenated into the SQL, while the result id goes through
            ' the ODBC '?' marker. ODBC binds parameters by position, so the "@idNoticia" name has
            ' no effect and only the order counts.
            sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato)

            sqltmp &= " AND idNoticia = ?"

            dtResultadoBorrar = New DataTable

            Try
                Dim adapt As OdbcDataAdapter

                adapt = New OdbcDataAdapter(sqltmp, odbcMysql)
                adapt.SelectCommand.Parameters.AddWithValue("@idNoticia", Trim(TxtidResultado.Text))
                adapt.Fill(dtResultadoBorrar)
                adapt.Dispose()


            Catch ex As Exception
                ' If the read fails, the SQL is shown and nothing is deleted.
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try


            Dim idEnTablaMedallasLoc As String
            Dim idEnTablaMedallasVis As String

            Dim idClasificadoLoc, idClasificadoVis As String

            ' When no row matches, the handler ends silently, with no message and no grid reload.
            If dtResultadoBorrar.Rows.Count > 0 Then
                Dim srtResultadoBorrar As String

                ' The Noticia column holds the serialized result, and GetCampoResultado pulls
                ' named fields out of it, such as the qualifier ids and the medal-table ids of
                ' both sides.
                srtResultadoBorrar = Trim(dtResultadoBorrar.Rows(0).Item("Noticia"))


                idClasificadoLoc = GetCampoResultado(srtResultadoBorrar, "idClasificadoLOC")

                idClasificadoVis = GetCampoResultado(srtResultadoBorrar, "idClasificadoVIS")


                idEnTablaMedallasLoc = GetCampoResultado(srtResultadoBorrar, "idEnTablaMedallasLoc")

                ' A side's medal is reversed only when its qualifier id is neither blank nor "0".
                ' The call passes MEDALLA_BORRAR and the stored medal-table id. The country comes
                ' from the current cbPaisG selection, so an empty selection throws and falls to
                ' the outer handler.
                If Trim(idClasificadoLoc) <> "" And Trim(idClasificadoLoc) <> "0" Then


                    idEnTablaMedallasLoc = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPaisG.SelectedItem.indice), cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbMod.SelectedItem.indice, 0,
                idClasificadoLoc, strPruebaSel.idTipoParticipante, "", MEDALLA_BORRAR, idEnTablaMedallasLoc))

                End If

                idEnTablaMedallasVis = GetCampoResultado(srtResultadoBorrar, "idEnTablaMedallasVis")

                ' Same reversal for the second side, using cbPaisP and the stored Vis ids.
                If Trim(idClasificadoVis) <> "" And Trim(idClasificadoVis) <> "0" Then
                    idEnTablaMedallasVis = Trim(Stats_Medallero_Añadir_Modificar(Trim(cbPaisP.SelectedItem.indice), cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbMod.SelectedItem.indice, 0,
                        idClasificadoVis, strPruebaSel.idTipoParticipante, "", MEDALLA_BORRAR, idEnTablaMedallasVis))
                End If

                ' The delete runs only after both medal reversals. If the delete fails, the
                ' handler exits with the medals already reversed and the row still stored.
                sqltmp = "DELETE FROM Noticias WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato)

                sqltmp &= " AND idNoticia = ?"

                Dim cmd As OdbcCommand
                Dim registros As Integer
                Try
                    cmd = New OdbcCommand(sqltmp, odbcMysql)
                    cmd.Parameters.AddWithValue("@idNoticia", Trim(TxtidResultado.Text))
                    registros = cmd.ExecuteNonQuery

                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' The confirmation appears only if a row was affected. The grid reload and field
                ' clearing run either way.
                If registros > 0 Then MsgBox("Resultado ELIMINADO", MsgBoxStyle.Information)


                dtResultadoBorrar = Nothing

                Sacar_Resultados(DG1)

                LimpiarCampos()

            End If
        Catch ex As Exception
            MsgBox("Error: " & ex.ToString)
        End Try

    End Sub

    Private Sub BtnAnadir2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnadir2.Click
        Dim strAviso As String = ""
        ' When the check fails, nothing is written and the text left in strAviso is shown.
        Dim bCheck As Boolean = CheckCamposResultado(strAviso)

        If bCheck Then
            ' Both result structures and strStatsDG are reset first, so no values from an earlier
            ' add carry over.
            ResetstrResult()
            resetStrStatsDG()
            strStatsDG.idDeporteOlimpico = cbDep.SelectedItem.indice
            strStatsDG.idDeporteGarbeto = strPruebaSel.idDeporte
            strStatsDG.idCompe = sCodCampeonato
            strStatsDG.idSeason = "0"
            strStatsDG.idPrueba = Trim(cbPru.SelectedItem.indice)
            strStatsDG.idGender = Trim(cbMod.SelectedItem.indice)
            strStatsDG.idEventType = "0"

            ' Types 1, 2, 7 and 9 record one participant from cbMedalla, cbPais and cbD, with the
            ' rank taken from TxtPto. Types 3 to 6 record both sides. Any other type leaves the
            ' result structures as reset, and DarDeAltaResultadoManual still runs.
            Select Case strPruebaSel.idTipoEnfrentamiento

                Case 1, 2, 7, 9 'Individuales , Team O de T(Rifle) or T(Pistola) , WTA , Team O de T (meter francles en el tipo 2)

                    strStatsResult.ClasificadoLoc = cbMedalla.SelectedItem.nombre
                    strStatsResult.idClasificadoLoc = cbMedalla.SelectedItem.indice

                    strStatsResult.idPaisISO = cbPais.SelectedItem.indice
                    strStatsResult.idPlayerGarbeto = cbD.SelectedItem.indice
                    strStatsResult.nbPlayerStats = cbD.SelectedItem.nombre
                    strStatsResult.result = Trim(txtMarca.Text)
                    strStatsResult.rank = Trim(TxtPto.Text)
                    strStatsResult.idMedallaEnTbl = Trim(TxtIdMedallaLoc.Text)


                Case 3, 4, 5, 6 ' Enfrentamiento por eliminatoria 

                    strStatsResult.ClasificadoLoc = cbMedallaG.SelectedItem.nombre
                    strStatsResult.idClasificadoLoc = cbMedallaG.SelectedItem.indice

                    strStatsResult.idPaisISO = cbPaisG.SelectedItem.indice
                    strStatsResult.idPlayerGarbeto = cbG.SelectedItem.indice
                    strStatsResult.nbPlayerStats = cbG.SelectedItem.nombre

                    strStatsResult.result = Trim(TxtResult.Text)
                    ' In a matchup the rank is fixed at 0, and the score text is kept only on the
                    ' first side.
                    strStatsResult.rank = 0

                    strStatsResult.idMedallaEnTbl = Trim(TxtIdMedallaLoc.Text)

                    strStatsResult.metric = Trim(cbTipoResultado.SelectedItem.indice)    '-----> Punto punto visitante y sets punto sets visitante'

                    ' The second side goes into strStatsResult2 with an empty result and rank 0,
                    ' since the score is already held on strStatsResult.
                    strStatsResult2.ClasificadoVis = cbMedallaP.SelectedItem.nombre
                    strStatsResult2.idClasificadoVis = cbMedallaP.SelectedItem.indice

                    strStatsResult2.idPaisISO = cbPaisP.SelectedItem.indice
                    strStatsResult2.idPlayerGarbeto = CbP.SelectedItem.indice
                    strStatsResult2.nbPlayerStats = CbP.SelectedItem.nombre
                    strStatsResult2.result = ""
                    strStatsResult2.rank = 0
                    strStatsResult2.idMedallaEnTbl = Trim(TxtIdMedallaVis.Text)

            End Select

            ' DarDeAltaResultadoManual reads the strStatsDG, strStatsResult and strStatsResult2
            ' values set above.
            DarDeAltaResultadoManual()

            MsgBox("Resultado Dado de alta", MsgBoxStyle.Information)

            Sacar_Resultados(DG1)

            LimpiarCampos()

        Else
            MsgBox(strAviso, MsgBoxStyle.Critical, "Atención")
        End If

    End Sub

    Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click

        ' The global is set before the modal transmitter dialog opens. XML generation then runs
        ' however the dialog is closed.
        iProcedencia = PROCEDENCIA_TRANSMISOR

        Dim frmtrans As New FrmTransmisor
        frmtrans.ShowDialog()

        Cursor = Cursors.WaitCursor

        ' The type is read from the sport item's indicealfa text and converted to Integer. Text
        ' that is not a number throws here, and this handler has no catch.
        Dim idTipo As Integer = Trim(GetCampoResultado(cbDep.SelectedItem.indicealfa, "idTipo"))

        ' Per-event result XML is generated only for language 0. The Veldatro and medal-table XML
        ' are rebuilt for every configured language.
        For i As Integer = 0 To nIdiomasConfigurados - 1

            CargarXMLsIdioma(strIdiomas(i).idIdioma)

            If strIdiomas(i).idIdioma = 0 Then

                Select Case idTipo

                    ' Type 4 produces no per-event XML, 1 builds event results and 3 builds match
                    ' results. Other types skip straight to the Veldatro and medal-table XML.
                    Case 4
                        'Cargar Xml de medallero

                    Case 1
                        Call Xml_Resultados_Pruebas_Stats(strIdiomas(i).idIdioma, cbDep.SelectedItem.indice, cbMod.SelectedItem.INDICE)


                    Case 3
                        Call Xml_Resultados_Partidos_Stats(strIdiomas(i).idIdioma, cbDep.SelectedItem.indice, cbMod.SelectedItem.INDICE)

                End Select

            End If

            Call Sacar_Xml_Veldatro(strIdiomas(i).idIdioma, cbDep.SelectedItem.indice, idTipo, cbDep.SelectedItem.nombre)

            Call Xml_Medallero(strIdiomas(i).idIdioma)

        Next

        Cursor = Cursors.Default

        MsgBox("FICHERO XML GENERADO", MsgBoxStyle.Information, "")

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sqltmp As String

        ' With existing rows the user must confirm. Answering No cancels the whole download, not
        ' just the delete.
        If DG1.RowCount > 0 Then 'ERR
            If MsgBox("Esta acción eliminara todos los resultados que hay actualmente introducidos para este evento. ¿Quieres continuar con la carga?", MsgBoxStyle.YesNo, "Atención") = MsgBoxResult.No Then Exit Sub


            'Borramos los anuales para meter los nuevos
            sqltmp = "DELETE FROM Noticias WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato)
            sqltmp &= " AND FechaCreacion = ?"

            Dim cmd As OdbcCommand

            Try
                cmd = New OdbcCommand(sqltmp, odbcMysql)
                ' FechaCreacion is matched against the event's idAgenda, so only this event's rows
                ' are removed.
                cmd.Parameters.AddWithValue("@FechaCreacion", Trim(strPruebaSel.idAgenda))
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Exit Sub

            End Try

            ' Medals are removed only once the delete succeeds; they are read from the grid rows,
            ' which stay until Sacar_Resultados below.
            Call ElimnarMedallasSiHay()

        End If

        ' When the grid is empty, the download runs with no confirmation and no delete.
        Cursor = Cursors.WaitCursor

        'Descargamos y salvamos los resultados en la BBDD
        Call Descargar_Salvar_Resultados_Evento()

        'Cargamos los resultados en pantalla
        Call Sacar_Resultados(DG1)

        ' Actualizamos el estado de la evento
        If DG1.RowCount = 0 Then
            Call ActualizarEstadoEvento(cbEstado.SelectedItem.indice, strPruebaSel.idAgenda)
        End If

        Cursor = Cursors.Default

        MsgBox("Resultados de la prueba descargados", MsgBoxStyle.Information, "Atención")

        ' The WRE warning is shown after the download message.
        If strPruebaSel.sidDeporteStats = "WRE" Then
            MsgBox("!!!RESULTADOS NO FIABLES!!!,  COMPRUEBA CON PAGINA OFICIAL Y COMPLETA EL RESULTADO.", MsgBoxStyle.Critical)
        End If

    End Sub


    Private Sub btnCopyPaste_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyPaste.Click

        ' Pasting is refused while the grid has rows, so pasted results never mix with existing
        ' ones.
        If DG1.Rows.Count > 0 Then
            MsgBox("YA EXISTEN RESULTADOS PARA ESTA FASE / SERIE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' bActualizar is set to False, and strStatsDG gets the same fields as the add handler,
        ' before the shared frmExcel instance opens. The grid is reloaded after it closes.
        bActualizar = False

        resetStrStatsDG()

        strStatsDG.idDeporteOlimpico = cbDep.SelectedItem.indice
        strStatsDG.idDeporteGarbeto = strPruebaSel.idDeporte
        strStatsDG.idCompe = sCodCampeonato
        strStatsDG.idSeason = "0"
        strStatsDG.idPrueba = Trim(cbPru.SelectedItem.indice)
        strStatsDG.idGender = Trim(cbMod.SelectedItem.indice)
        strStatsDG.idEventType = "0"

        frmExcel.ShowDialog()

        Call Sacar_Resultados(DG1)

    End Sub

    Private Sub BtnDeportista_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDeportista.Click

        ' The sport id comes from mapping the selected sport and modality through
        ' GetDeporteGarbeto. The selected-athlete globals are cleared to empty strings and -1
        ' before the dialog opens.
        idDeporteSeleccionado = GetDeporteGarbeto(cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
        nbDeportistaSeleccionado = ""
        idDeportistaSeleccionado = -1
        PaisSeleccionado = ""

        Dim frmDeportista As New FrmDeportista
        frmDeportista.ShowDialog()

    End Sub

End Class
