' Saves, deletes and exports the results listed in grid DG1. Each result is a Noticias row whose
' Noticia field holds a string of "key"="value"## pairs. The update path rebuilds that string from
' the form's controls. Both update and delete first take the old places 1 to 3 off the medal
' table, and update then adds the new ones back. The row to act on comes from the shared index
' iRowActualRES, which btnActualizar_Click sets for each grid row in turn, calling
' Mostrar_Resultados before each save. Other handlers sort and renumber the grid, paste results
' from a spreadsheet form, and write XML output after a modal transmitter dialog.
Partial Public Class FrmResultados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False only when no Noticias row in section 5000 matches the grid row's id. Otherwise
    ''' it writes the record and returns True. Exceptions raised while removing medals close the
    ''' recordset and propagate before any field is written.
    ''' </summary>
    Function Modificar_Resultados() As Boolean

        Dim RegistroRes As ADODB.Recordset
        Dim bResultado As Boolean = True
        Dim cNoticia As String
        Dim cCampo As String
        Dim idNoticia As String
        Dim cNoticiaNueva As String
        Dim strSubTit As String
        ' Buscamos el registro por su IdResultado
        ' **************************************************************
        sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)
        ' The id comes from the IDRESULT cell of row iRowActualRES. CLng raises an exception on a
        ' non-numeric cell before any query is sent.
        sql = sql & " AND idNoticia = " & Trim(CStr(CLng(DG1.Item(COL_FLEXRES_IDRESULT, iRowActualRES).Value)))

        RegistroRes = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking lets the fields below be edited in place and
        ' written back by the single Update call.
        RegistroRes.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' EOF straight after Open means no row matched. The message is shown, the recordset is
        ' closed and nothing else is changed.
        If RegistroRes.EOF Then
            ' No existe. Error
            ' *************************************************************************
            MsgBox("ERROR. NO ENCUENTRA EL ID DE RESULTADO: " & Trim(DG1.Item(COL_FLEXRES_IDRESULT, iRowActualRES).Value), MsgBoxStyle.Critical)

            RegistroRes.Close()
            RegistroRes = Nothing
            bResultado = False

        Else
            ' Existe el registro
            ' *************************************************************************
            idNoticia = Trim(RegistroRes.Fields("Noticia").Value)

            ' Borramos los puestos si estaban clasificados
            Try
            ' idNoticia holds the record's stored Noticia text at this point. Places are read from
            ' it before it is replaced, so the medals of the previous result are removed and an
            ' edit does not count them twice.
            cCampo = GetCampoResultado(idNoticia, "idClasificadoLoc")
            ' A missing or non-numeric stored value counts as no place. Only places 1 to 3 are
            ' medals, so only those are taken off the table.
            Select Case (Val(cCampo))
                Case 1, 2, 3
                    Medallero_Borrar(CInt(cCampo), TIPO_LOCAL)
            End Select
            cCampo = GetCampoResultado(idNoticia, "idClasificadoVis")
            Select Case (Val(cCampo))
                Case 1, 2, 3
                    Medallero_Borrar(CInt(cCampo), TIPO_VISITANTE)
            End Select
            Catch
                RegistroRes.Close()
                ' The recordset is closed before rethrowing, so a failed medal removal leaves
                ' neither an open cursor nor partly written fields.
                Throw
            End Try

            ' Grabamos los datos modificados
            cNoticiaNueva = ""

            ' Nuevo tipo de fecha creacion y revision

            RegistroRes.Fields("FechaRevision").Value = CbSerie.SelectedItem.indice
            ' Generic Noticias columns carry result data. FechaRevision holds the series index,
            ' FechaCreacion the agenda id, Subtitulo the local competitor index, idAccion the
            ' place and Prioridad the result type. The Noticia string below reads them back under
            ' those result names.
            RegistroRes.Fields("FechaCreacion").Value = idAgenda

            RegistroRes.Fields("Subtitulo").Value = cbLOC.SelectedItem.indice

            ' A blank or non-numeric place stores 0. For example, "3" stores 3 and "3a" stores 0.
            ' Puesto is later read from this field, so it shows the same value.
            If Trim(txtPTO.Text) = "" Then
                RegistroRes.Fields("idAccion").Value = 0
            Else
                If IsNumeric(txtPTO.Text) Then
                    RegistroRes.Fields("idAccion").Value = CInt(txtPTO.Text)
                Else
                    RegistroRes.Fields("idAccion").Value = 0
                End If
            End If

            RegistroRes.Fields("Prioridad").Value = Trim(CStr(cbTipoRes.SelectedItem.indice))

            ' fecha segun el nuevo tipo
            ' ****************************************************************************
            cNoticiaNueva = cNoticiaNueva & _
               """idDeporte""=""" & Trim(RegistroRes.Fields("idDeporte").Value) & """##"
            ' Keys are appended in a fixed order, each value wrapped in quotes and followed by ##.
            ' For example, idDeporte 12 gives "idDeporte"="12"##.
            cNoticiaNueva = cNoticiaNueva + _
                ("""idAgenda""=""" + RegistroRes.Fields("FechaCreacion").Value + """" + "##")
            cNoticiaNueva = cNoticiaNueva & _
                  """idPrueba""=""" & Trim(RegistroRes.Fields("Titulo").Value) & """##"
            cNoticiaNueva = cNoticiaNueva & _
                  """idModalidad""=""" & Trim(RegistroRes.Fields("TipoProtagonista").Value) & """##"
            cNoticiaNueva = cNoticiaNueva & _
                  """idSubPrueba""=""" & Trim(RegistroRes.Fields("idIdioma").Value) & """##"
            cNoticiaNueva = cNoticiaNueva & _
                   """idTipoParticipante""=""" & Trim(strPruebaSel.idTipoParticipante) & """##"
            ' CodFase and PuestoFinal come from HoraCreacion and HoraRevision. This method never
            ' writes those two fields, so the stored values carry over unchanged.
            cNoticiaNueva = cNoticiaNueva + _
                  ("""CodFase""=""" + RegistroRes.Fields("HoraCreacion").Value + """" + "##")
            cNoticiaNueva = cNoticiaNueva + _
                  ("""PuestoFinal""=""" + RegistroRes.Fields("HoraRevision").Value + """" + "##")
            cNoticiaNueva = cNoticiaNueva + _
                  ("""idSerie""=""" + RegistroRes.Fields("FechaRevision").Value + """" + "##")
            cNoticiaNueva = cNoticiaNueva & _
                  """Puesto""=""" & Trim(RegistroRes.Fields("idAccion").Value) & """##"
            cNoticiaNueva = cNoticiaNueva & _
                  """TipoResultado""=""" & Trim(RegistroRes.Fields("Prioridad").Value) & """##"
            cNoticiaNueva = cNoticiaNueva & _
                  """CodigoLoc""=""" & Trim(RegistroRes.Fields("SubTitulo").Value) & """##"
            cNoticiaNueva = cNoticiaNueva + _
                ("""EquipoLoc""=""" + cbLOC.SelectedItem.nombre + """" + "##")
            ' EquipoLoc and Serie take the display names of the selected combo items, while
            ' CodigoLoc and idSerie take their indexes through the fields set above.
            cNoticiaNueva = cNoticiaNueva & _
                  """Serie""=""" & Trim(CStr(CbSerie.SelectedItem.nombre)) & """##"

            ' añadimos pais del local
            cNoticiaNueva = cNoticiaNueva & _
                  """PaisLoc""=""" & Trim(GetPaisUsingIdISO("PaisINT", CInt(Trim(cbLOC.SelectedItem.indicealfa)))) & """##"

            ' añadimos idpais del local
            cNoticiaNueva = cNoticiaNueva & _
                  """idPaisLoc""=""" & Trim(CStr(cbLOC.SelectedItem.indicealfa)) & """##"

            ' strSubTit is reused as scratch text for observations, classification ids and the
            ' result text in turn.
            strSubTit = ""
            ' Blank observations are written as a single space. Otherwise the untrimmed text is
            ' kept with its tabs removed.
            If Trim(txtOBS.Text) = "" Then
                strSubTit = " "
            Else
                strSubTit = Replace(txtOBS.Text, vbTab, "")
            End If
            cNoticiaNueva = cNoticiaNueva & _
                  """Observaciones""=""" & strSubTit & """##"

            ' idClasificadoLOC defaults to "0" when no classification is chosen. With a selection,
            ' the item's indice becomes the id and its name becomes ClasificadoLOC.
            strSubTit = "0"
            If cbClfLOC.SelectedIndex <> -1 Then
                strSubTit = cbClfLOC.Items(cbClfLOC.SelectedIndex).indice
                cNoticiaNueva = cNoticiaNueva & _
                  """ClasificadoLOC""=""" & Trim(cbClfLOC.Items(cbClfLOC.SelectedIndex).nombre) & """##"
            Else
                cNoticiaNueva = cNoticiaNueva & """ClasificadoLOC""="" ""##"
            End If

            cNoticiaNueva = cNoticiaNueva & _
                  """idClasificadoLOC""=""" & strSubTit & """##"

            ' The result text is trimmed and has its tabs stripped. A blank entry is written as a
            ' single space.
            If Trim(txtRES.Text) = "" Then
                strSubTit = " "
            Else
                strSubTit = Replace(Trim(txtRES.Text), vbTab, "")
            End If
            cNoticiaNueva = cNoticiaNueva & _
                  """Resultado""=""" & strSubTit & """##"

            'txtpun.visible = True => deporte individual
            If txtPun.Visible = True Then
                ' Points are taken from txtPun only while it is visible. A blank box, or a hidden
                ' one, writes "0".
                If Trim(txtPun.Text) = "" Then
                    cNoticiaNueva = cNoticiaNueva & _
                     """Puntos""=""0""##"
                Else
                    cNoticiaNueva = cNoticiaNueva & _
                    """Puntos""=""" & Trim(Replace(txtPun.Text, vbTab, "")) & """##"
                End If
            Else
                cNoticiaNueva = cNoticiaNueva & _
                   """Puntos""=""0""##"
            End If


            strSubTit = "0"
            ' Only idTipoDeporte 1 and 3 write visitor keys. Type 1 writes fixed placeholders, and
            ' type 3 reads cbVIS and cbClfVIS. Any other value leaves the visitor keys out of the
            ' string entirely.
            Select Case idTipoDeporte
                Case 1
                    cNoticiaNueva = cNoticiaNueva & """CodigoVis""=""0""##"
                    cNoticiaNueva = cNoticiaNueva & """EquipoVis""="" ""##"
                    cNoticiaNueva = cNoticiaNueva & """PaisVis""="" ""##"
                    cNoticiaNueva = cNoticiaNueva & """idPaisVis""=""0""##"
                    cNoticiaNueva = cNoticiaNueva & """ClasificadoVIS""="" ""##"
                    cNoticiaNueva = cNoticiaNueva & """idClasificadoVIS""=""0""##"

                Case 3
                    cNoticiaNueva = cNoticiaNueva + ("""EquipoVis""=""" + cbVIS.SelectedItem.nombre + """" + "##")
                    cNoticiaNueva = cNoticiaNueva & """CodigoVis""=""" & Trim(CStr(cbVIS.SelectedItem.indice)) & """##"

                    ' añadimos pais del visitante
                    cNoticiaNueva = cNoticiaNueva & _
                          """PaisVis""=""" & Trim(GetPaisUsingIdISO("PaisINT", CInt(Trim(cbVIS.SelectedItem.indicealfa)))) & """##"


                    ' añadimos idPaisVis
                    cNoticiaNueva = cNoticiaNueva & _
                          """idPaisVis""=""" & Trim(CStr(cbVIS.SelectedItem.indicealfa)) & """##"


                    ' strSubTit was reset to "0" before this Select, so idClasificadoVIS is "0"
                    ' unless a visitor classification is selected.
                    If cbClfVIS.SelectedIndex <> -1 Then
                        strSubTit = cbClfVIS.Items(cbClfVIS.SelectedIndex).indice
                        cNoticiaNueva = cNoticiaNueva & _
                           """ClasificadoVIS""=""" & Trim(cbClfVIS.Items(cbClfVIS.SelectedIndex).nombre) & """##"
                    Else
                        cNoticiaNueva = cNoticiaNueva & """ClasificadoVIS""="" ""##"
                    End If

                    cNoticiaNueva = cNoticiaNueva & _
                           """idClasificadoVIS""=""" & strSubTit & """##"
            End Select
            ' The whole Noticia string is replaced; no old pair survives unless it was rebuilt
            ' above.
            RegistroRes.Fields("Noticia").Value = cNoticiaNueva

            RegistroRes.Update()
            ' The recordset is closed before the medal table is updated, so medals are added only
            ' after the record has been saved.
            RegistroRes.Close()
            RegistroRes = Nothing

            ' Medallero - Anadimos los resultados
            If cbClfLOC.SelectedIndex <> -1 AndAlso cbClfLOC.Items(cbClfLOC.SelectedIndex).indice <= 3 Then
                ' A medal is added only when a local classification is selected with indice at
                ' most 3. The competitor's indicealfa is passed as its id. This pairs with the
                ' removal above, so medals are replaced rather than doubled.
                Medallero_Añadir("L", CInt(cbLOC.SelectedItem.indicealfa), CInt(cbClfLOC.Items(cbClfLOC.SelectedIndex).indice))
            End If

            If cbClfVIS.SelectedIndex <> -1 AndAlso cbClfVIS.Items(cbClfVIS.SelectedIndex).indice <= 3 Then
                ' The visitor medal uses the same rule with cbVIS and cbClfVIS.
                Medallero_Añadir("V", CInt(cbVIS.SelectedItem.indicealfa), CInt(cbClfVIS.Items(cbClfVIS.SelectedIndex).indice))
            End If

        End If

        Return bResultado

    End Function

    ''' <summary>
    ''' Does no work and always returns True.
    ''' </summary>
    Function Modificar_Resultados_NroFinal() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Finds the record by idNoticia alone, with no section filter. It removes any medal places 1
    ''' to 3 read from the Noticia string, then deletes the record. The grid is refreshed whether or
    ''' not a record was found.
    ''' </summary>
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click

        Dim Registro As ADODB.Recordset
        Dim cCampo As String
        Dim cNoticia As String

        sql = "SELECT * FROM Noticias WHERE idNoticia = " & Trim(CStr(CLng(DG1.Item(COL_FLEXRES_IDRESULT, iRowActualRES).Value)))

        Registro = New ADODB.Recordset
        Registro.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If Not Registro.EOF Then
            cNoticia = Trim(Registro.Fields("Noticia").Value)
            ' Borramos los puestos si estaban clasificados
            Try
            cCampo = GetCampoResultado(cNoticia, "idClasificadoLOC")
            Select Case (Val(cCampo))
                Case 1, 2, 3
                    Medallero_Borrar(CInt(cCampo), TIPO_LOCAL)
            End Select
            cCampo = GetCampoResultado(cNoticia, "idClasificadoVIS")
            Select Case (Val(cCampo))
                Case 1, 2, 3
                    Medallero_Borrar(CInt(cCampo), TIPO_VISITANTE)
            End Select
            Catch
                Registro.Close()
                ' The recordset is closed before rethrowing, so a failed medal removal deletes
                ' nothing.
                Throw
            End Try

            ' Removes the record at the cursor position from Noticias.
            Registro.Delete()
        Else
            MsgBox("ERROR. NO ENCUENTRA EL ID DE RESULTADO: " & Trim(DG1.Item(COL_FLEXRES_IDRESULT, iRowActualRES).Value), MsgBoxStyle.Critical)
        End If

        Registro.Close()
        Registro = Nothing

        ' Resetting iRowAnteriorRES to -1 drops the remembered row before the fields are cleared
        ' and the results are reloaded. btnActualizar_Click ends with the same reset.
        iRowAnteriorRES = -1
        Limpiar_Campos()
        Sacar_Resultados()
    End Sub

    ''' <summary>
    ''' Sport and modality must both be chosen. After the modal transmitter dialog, the XML written
    ''' depends on idTipoDeporte: 1 writes event results plus the calendar, 3 writes match results,
    ''' and other values write neither. The Veldatro and medal XML are always written, with mode 0.
    ''' </summary>
    Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click

        'comprobamos que los combos esten seleccionados
        If cbDep.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR EL DEPORTE", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If cbMod.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR LA MODALIDAD", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        Dim frmT As System.Windows.Forms.Form = New FrmTransmisor
        ' ShowDialog blocks until FrmTransmisor closes. Generation then continues however the
        ' dialog was closed.
        frmT.ShowDialog()
        frmT = Nothing

        Me.Cursor = Cursors.WaitCursor

        Dim intModoDirecto As Integer = 0

        Select Case idTipoDeporte
            Case 1
                'XML de resultados
                Xml_Resultados_Pruebas(intModoDirecto, cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
                'XML Calendario: 
                '      necesario para que en XML el deportistas 
                '      tenga elranexLOC correcto
                '      y sincronización con los resultados
                Xml_Calendario_Deportes_Mysql(0)
            Case 3
                ' Estandar EBU de resultados y jugadores
                Xml_Resultados_Partidos(intModoDirecto, cbDep.Items(cbDep.SelectedIndex).indice, cbMod.Items(cbMod.SelectedIndex).indice)

        End Select

        'XML  formato VELDATRO (sigue EBU tambien)
        Sacar_Xml_Veldatro(intModoDirecto, cbDep.SelectedItem.indice, cbMod.SelectedItem.indice, cbDep.SelectedItem.nombre)


        Xml_Medallero(0)

        Me.Cursor = Cursors.Default
        MsgBox("FICHERO XML GENERADO", MsgBoxStyle.Information, "")

    End Sub

    Private Sub cbMod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMod.SelectedIndexChanged

        If cbMod.SelectedIndex = -1 Then Exit Sub

    End Sub

    Private Sub btnMAY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAY.Click

        ' The sort must come first because Renumerar_Puestos numbers rows by their grid position.
        ' New places exist only in the grid until Actualizar saves them.
        DG1.Sort(DG1.Columns(COL_FLEXRES_ORDEN), System.ComponentModel.ListSortDirection.Descending)
        Renumerar_Puestos()

    End Sub

    Private Sub btnMEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMEN.Click

        ' The same flow as btnMAY_Click, but sorted ascending on the RESULT column.
        DG1.Sort(DG1.Columns(COL_FLEXRES_RESULT), System.ComponentModel.ListSortDirection.Ascending)
        Renumerar_Puestos()

    End Sub

    ''' <summary>
    ''' Only rows whose local classification code is "4" are renumbered. The value written is
    ''' the one-based grid position, so the row at index 2 gets "3". Rows with any other code
    ''' keep their position.
    ''' </summary>
    Sub Renumerar_Puestos()

        ' iFila is a Short, so the loop covers grids of up to 32,767 rows.
        Dim iFila As Short
        For iFila = 0 To DG1.Rows.Count - 1
            If Trim(CStr(DG1.Item(COL_FLEXRES_IDCLFLOC, iFila).Value)) = "4" Then
                DG1.Item(COL_FLEXRES_PUESTO, iFila).Value = Trim(CStr(CInt(iFila) + 1))
            End If
        Next

        ' Enabling Actualizar lets the renumbered places be written to the database.
        btnActualizar.Enabled = True

    End Sub

    ''' <summary>
    ''' Saves every grid row in order. For each row, iRowActualRES is set and Mostrar_Resultados
    ''' runs before Modificar_Resultados, which reads both the row index and the form controls. A
    ''' False return is ignored and the loop moves on. An exception stops the loop with the earlier
    ''' rows already saved.
    ''' </summary>
    Private Sub btnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActualizar.Click
        '    ******************** Modifica ******************************************

        Dim iFila As Short
        For iFila = 0 To DG1.Rows.Count - 1
            iRowActualRES = iFila
            ' Actualizamos los resultados de pruebas
            Mostrar_Resultados(False)
            Modificar_Resultados()
        Next

        ' Cambiamos el estado de la agenda
        If idAgenda <> "0" Then Cambiar_Estado_Agenda()

        MsgBox("ACTUALIZACIÓN REALIZADA", MsgBoxStyle.Information)

        ' After the save pass, the selection is forgotten and Actualizar stays disabled until a
        ' renumber or paste enables it again.
        iRowAnteriorRES = -1
        Limpiar_Campos()
        btnActualizar.Enabled = False

    End Sub

    ''' <summary>
    ''' Unlike btnXml_Click, this needs no sport or modality. After the transmitter dialog, it
    ''' writes the XML for all results in mode 0.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTodosResultados.Click

        Dim frmT As System.Windows.Forms.Form = New FrmTransmisor
        frmT.ShowDialog()
        frmT = Nothing

        Me.Cursor = Cursors.WaitCursor

        Dim intModoDirecto As Integer = 0
        XML_Todos_Los_Resultados(intModoDirecto)

        Me.Cursor = Cursors.Default

        MsgBox("RESUALTADOS GENERADOS", MsgBoxStyle.Information, "")

    End Sub

    Private Sub cbPaisLOC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub NumericSerie_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'Mostramos los resultados de la serie correspondiente
        Sacar_Resultados()

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        '    ******************** Cancelar ******************************************

        Limpiar_Campos()

    End Sub

    ''' <summary>
    ''' My.Forms returns the form's default instance, so repeated clicks show the same FrmPaises
    ''' window modelessly.
    ''' </summary>
    Private Sub btnAyuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAyuda.Click
        '    ******************** Ayuda *****************************************

        My.Forms.FrmPaises.Show()

    End Sub

    Private Sub txtLOC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Pasting is allowed only into an empty grid. bActualizar is cleared before frmExcel opens
    ''' modally. The competitor combos are then reloaded by participant type: 1 and 3 through
    ''' Rellenar_Combos_Deportistas, and 2 by loading countries into both cbLOC and cbVIS.
    ''' </summary>
    Private Sub btnCopyPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyPaste.Click

        'verificamos si existen resultados para esta fase o serie
        If DG1.Rows.Count > 0 Then
            MsgBox("YA EXISTEN RESULTADOS PARA ESTA FASE / SERIE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If


        'paste de excel
        bActualizar = False
        My.Forms.frmExcel.ShowDialog()

        Select Case strPruebaSel.idTipoParticipante
            Case 1, 3
                Rellenar_Combos_Deportistas()
            Case 2
                Cargar_Paises_Como_Competidor(Nothing, cbLOC, "C")
                Cargar_Paises_Como_Competidor(Nothing, cbVIS, "C")
        End Select

        Sacar_Resultados()

        ' Cambiamos el estado de la agenda
        If idAgenda <> "0" Then Cambiar_Estado_Agenda()


        ' Once the paste has produced rows, the paste button is disabled, matching the empty-grid
        ' check at entry.
        If DG1.RowCount > 0 Then btnCopyPaste.Enabled = False
        btnActualizar.Enabled = True


    End Sub

    ''' <summary>
    ''' Sets idEstado to 7 on the CalendarioPruebas row whose id is strPruebaSel.idAgenda, then
    ''' mirrors that change into the cached CalendarioTmp table. A missing database row leaves it
    ''' unchanged. Any exception in the cache step is swallowed, so the database write stands even
    ''' when the cached row is absent.
    ''' </summary>
    Sub Finalizar_Prueba_Fase()

        'cruz verde de finalizado
        Dim Registro As ADODB.Recordset

        sql = "SELECT * FROM CalendarioPruebas"
        sql = sql & " WHERE id = " & Trim(CStr(CLng(Trim(strPruebaSel.idAgenda))))

        Registro = New ADODB.Recordset
        Registro.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If Not Registro.EOF Then
            Registro.Fields("idEstado").Value = 7

            Registro.Update()
        End If

        Registro.Close()
        Registro = Nothing

        ' Actualizamos el dataset que se utiliza por ejemplo en Validaciones
        ' y recargamos la ventana del calendario
        Dim dtCalendario As DataTable
        Dim strChaveDTX As String
        Dim RowsDataSet As System.Data.DataRow()
        Try
            dtCalendario = DsBaseDatos.Tables("CalendarioTmp")

            ' Cached agenda keys carry a "P_" prefix. For example, idAgenda "42" gives the filter
            ' IdAgenda = 'P_42'.
            strChaveDTX = "IdAgenda = " & "'" & "P_" & Trim(strPruebaSel.idAgenda) & "'"
            RowsDataSet = dtCalendario.Select(strChaveDTX)

            'Comprobamos que exista la fila
            If RowsDataSet.Count > 0 Then
                ' Only the first matching cached row is changed, with both idEstado and Estado set
                ' to 7.
                RowsDataSet(0).Item("idEstado") = 7
                RowsDataSet(0).Item("Estado") = 7
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtIDloc_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '    ******************** LOC ********************************************

    End Sub

    Private Sub txtIDloc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '    ******************** LOC ********************************************

    End Sub

    Private Sub txtIDvis_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '    ******************** Visitante **************************************


    End Sub

    Private Sub txtIDvis_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '    ******************** Visitante *************************************

    End Sub

End Class
