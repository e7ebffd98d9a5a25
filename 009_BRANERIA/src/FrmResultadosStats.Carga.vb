' Loads, shows and edits the results of the one event held in the shared strPruebaSel. On load, a
' chain of combo handlers runs through sport, modality, test, phase and series. Each handler fills
' the next combo, selects the item matching strPruebaSel and then locks its own combo. The form
' then picks one of two entry frames by idTipoEnfrentamiento, maps the grid columns into the
' shared COL_FLEXRES_* variables and fills DG1 through Funciones_Resultados.Sacar_Resultados.
' Clicking a row copies it into the active frame for editing, and closing the form offers to set
' the event's state to 7.
Partial Public Class FrmResultadosStats
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Runs on every close and never sets e.Cancel, so the form closes whatever the answer. With a
    ''' state selected, the question is asked only if that state is not already 7 and the grid has
    ''' at least one row; with no state selected it is always asked. A Yes writes 7 both to
    ''' strPruebaSel and, through ActualizarEstadoEvento, for its idAgenda.
    ''' </summary>
    Private Sub FrmResultadosStats_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'cerrar la sesión si la cierran mientras se van introduciendo los resultados
        If Me.cbEstado.SelectedIndex > -1 Then
            If Me.cbEstado.SelectedItem.Indice <> 7 And Me.DG1.RowCount > 0 Then
                If MsgBox("¿ SE DA POR FINALIZADA ESTE EVENTO ?", vbQuestion + vbYesNo, "") = vbYes Then
                    strPruebaSel.idEstado = 7
                    Funciones_Resultados.ActualizarEstadoEvento(7, strPruebaSel.idAgenda)
                End If
            End If
        Else
            If MsgBox("¿ SE DA POR FINALIZADA ESTE EVENTO ?", vbQuestion + vbYesNo, "") = vbYes Then
                strPruebaSel.idEstado = 7
                Funciones_Resultados.ActualizarEstadoEvento(7, strPruebaSel.idAgenda)
            End If
        End If
    End Sub

    Private Sub FrmResultadosStats_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Centres the form on its owner, then moves it to the top of the screen while keeping the
        ' horizontal position.
        Me.CenterToParent()
        Me.Top = 0

        ' Fills cbDep for championship iCodCampeonato with the filter string "(1,2,3,5)"; what the
        ' filter selects is decided inside Funciones.
        Funciones.Cargar_Deportes_Olimpiada(Nothing, Me.cbDep, "C", iCodCampeonato, "(1,2,3,5)")

        Dim index As Short

        ' Setting SelectedIndex raises cbDep_SelectedIndexChanged, which cascades through
        ' modality, test, phase and series before this loop exits. If no sport matches
        ' strPruebaSel.idDeporte, this loop starts no cascade.
        For index = 0 To Me.cbDep.Items.Count - 1
            If Me.cbDep.Items(index).indice = strPruebaSel.idDeporte Then
                Me.cbDep.SelectedIndex = index
                Exit For
            End If
        Next


        ' Moves FrameRes2 to Frame1's horizontal position; only one of FrameRes1 and FrameRes2 is
        ' made visible below.
        Me.FrameRes2.Left = Me.Frame1.Left
        Me.TxtIdMedallaLoc.Visible = False

        ' Types 1, 2, 7 and 9 record one competitor per row (place, mark, medal), and types 3 to 6
        ' record a winner and a loser with a result type. These are the same groups
        ' SacarCabecerarDG uses for its column layout. Any other type shows FrameRes1 without
        ' loading its medal or country combos.
        Select Case strPruebaSel.idTipoEnfrentamiento
            Case 1, 2, 7, 9
                Me.FrameRes1.Visible = True
                Me.FrameRes2.Visible = False
                Funciones_Resultados.CargarMedallasCombo(Me.cbMedalla, strPruebaSel.idTipoEnfrentamiento)
                ' Relies on CargarMedallasCombo having added at least one item, because setting
                ' index 0 on an empty combo throws.
                Me.cbMedalla.SelectedIndex = 0
                Funciones.Cargar_Paises_Como_Competidor(Nothing, Me.cbPais, "C")
                ' Edit buttons start hidden; DG1_CellClick shows them once a row is chosen.
                Me.BtnEliminar1.Visible = False
                Me.BtnModificar1.Visible = False
            Case 3, 4, 5, 6
                Me.FrameRes1.Visible = False
                Me.FrameRes2.Visible = True
                Funciones_Resultados.CargarMedallasCombo(Me.cbMedallaG, strPruebaSel.idTipoEnfrentamiento)
                Funciones.Cargar_Paises_Como_Competidor(Nothing, Me.cbPaisG, "C")
                Funciones_Resultados.CargarMedallasCombo(Me.cbMedallaP, strPruebaSel.idTipoEnfrentamiento)
                Funciones.Cargar_Paises_Como_Competidor(Nothing, Me.cbPaisP, "C")
                Funciones_Resultados.CargarTiposResultado(Nothing, Me.cbTipoResultado, strPruebaSel.idDeporte, "C")
                Me.btnCopyPaste.Visible = False
                Me.btnEliminar2.Visible = False
                Me.btnModificar2.Visible = False

            Case Else
                Me.FrameRes1.Visible = True
                Me.FrameRes2.Visible = False
        End Select

        ' There is no Exit For here, so if several states share idEstado the last one stays
        ' selected. If none matches, SelectedIndex stays at -1, and FormClosing then asks its
        ' question whatever the grid holds.
        Funciones.CargarComboEstados(Me.cbEstado)
        For index = 0 To Me.cbEstado.Items.Count - 1
            If Me.cbEstado.Items(index).indice = strPruebaSel.idEstado Then
                Me.cbEstado.SelectedIndex = index

            End If
        Next

        ' -1 tells DG1_CellClick that no previously highlighted row needs repainting.
        oldSelRow = -1
        ' SacarCabecerarDG clears all rows, so it must run before Sacar_Resultados fills the grid;
        ' calling it afterwards would empty the grid again.
        SacarCabecerarDG()
        Funciones_Resultados.Sacar_Resultados(Me.DG1)

        ' Phases with an id above 19999 leave Button1 disabled, and outside seasons 1996 and 2020
        ' it is hidden altogether.
        If strPruebaSel.idFase > 19999 Then

            Button1.Enabled = False

        End If

        If Not (idTemporada = 1996) And Not (idTemporada = 2020) Then
            Button1.Visible = False
        End If

        ' Re-enables the series combo that cbFas_SelectedIndexChanged locks when it finds the
        ' matching series, so the series stays selectable after loading. If this line ran before
        ' the cascade, the combo would end up locked.
        CbSerie.Enabled = True

    End Sub

    ''' <summary>
    ''' Fills cbMod from the selected sport's idModalidades field and selects
    ''' strPruebaSel.idModalidad, which raises cbMod_SelectedIndexChanged for the next level. It
    ''' then locks the sport combo even when nothing was selected, so once this handler runs the
    ''' sport can no longer be changed.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If Me.cbDep.SelectedIndex > -1 Then
            Funciones.Cargar_Combo_Modalidad(Funciones.GetCampoResultado(Me.cbDep.SelectedItem.indicealfa, "idModalidades"), Me.cbMod)

            For index = 0 To Me.cbMod.Items.Count - 1
                If Me.cbMod.Items(index).indice = strPruebaSel.idModalidad Then
                    Me.cbMod.SelectedIndex = index
                    Exit For
                End If
            Next
        End If
        Me.cbDep.Enabled = False

    End Sub

    ''' <summary>
    ''' Same pattern one level down: loads tests for the chosen sport and modality, selects
    ''' strPruebaSel.idPrueba and locks cbMod.
    ''' </summary>
    Private Sub cbMod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMod.SelectedIndexChanged
        If Me.cbMod.SelectedIndex > -1 Then
            Funciones.Cargar_Pruebas_Stats(Nothing, Me.cbPru, "C", Me.cbDep.SelectedItem.indice, Me.cbMod.SelectedItem.indice)

            For index = 0 To Me.cbPru.Items.Count - 1
                If Me.cbPru.Items(index).indice = strPruebaSel.idPrueba Then
                    Me.cbPru.SelectedIndex = index
                    Exit For
                End If
            Next
        End If
        Me.cbMod.Enabled = False
    End Sub

    ''' <summary>
    ''' Loads phases for the chosen sport and test; selecting strPruebaSel.idFase triggers the
    ''' series load in cbFas_SelectedIndexChanged.
    ''' </summary>
    Private Sub cbPru_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPru.SelectedIndexChanged
        If Me.cbPru.SelectedIndex > -1 Then
            Funciones.Cargar_Fases_Stats(Nothing, Me.cbFas, "C", Me.cbDep.SelectedItem.indice, Me.cbPru.SelectedItem.indice)

            For index = 0 To Me.cbFas.Items.Count - 1
                If Me.cbFas.Items(index).indice = strPruebaSel.idFase Then
                    Me.cbFas.SelectedIndex = index
                    Exit For
                End If
            Next
        End If
        Me.cbPru.Enabled = False
    End Sub

    ''' <summary>
    ''' Last level of the cascade: loads series for sport, test and phase and selects
    ''' strPruebaSel.idSerie. CbSerie is locked only when a match is found, and
    ''' FrmResultadosStats_Load re-enables it afterwards.
    ''' </summary>
    Private Sub cbFas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFas.SelectedIndexChanged

        If Me.cbFas.SelectedIndex > -1 Then

            Funciones.Cargar_Series_Stats(Nothing, Me.CbSerie, "C", Me.cbDep.SelectedItem.indice, Me.cbPru.SelectedItem.indice, Me.cbFas.SelectedItem.indice)

            ' l is typed by the For itself, and the comparison with indice is late-bound on each
            ' item, as in the other loops here.
            For l = 0 To CbSerie.Items.Count - 1
                If CbSerie.Items.Item(l).indice = strPruebaSel.idSerie Then
                    CbSerie.SelectedIndex = l
                    CbSerie.Enabled = False
                    Exit For
                End If
            Next


        End If
        Me.cbFas.Enabled = False

    End Sub


    ''' <summary>
    ''' Rebuilds DG1's layout and stores each column's position in the shared COL_FLEXRES_*
    ''' variables, which DG1_CellClick uses to read cells. It then sets header texts according to
    ''' idTipoEnfrentamiento.
    ''' </summary>
    Sub SacarCabecerarDG()

        ' 50 columns leave room for the highest index mapped below (40); with fewer columns the
        ' Columns(...) lookups would throw.
        Me.DG1.ColumnCount = 50

        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = True
        Me.DG1.AllowUserToOrderColumns = False
        ' The grid is display-only and values are entered through the frames, but the user can
        ' still delete rows.
        Me.DG1.ReadOnly = True

        ' Any existing rows are dropped, so calling this method again empties the grid.
        Me.DG1.Rows.Clear()
        COL_FLEXRES_NSERIE = 0
        COL_FLEXRES_PUESTO = 1      'Puesto
        COL_FLEXRES_EQULOC = 2      '1er Equipo Local
        COL_FLEXRES_PAILOC = 3      '1er País Local
        COL_FLEXRES_EQUVIS = 4      '2º Equipo Visit
        COL_FLEXRES_PAIVIS = 5      '2º Nombre País Visit
        COL_FLEXRES_RESULT = 6      'Resultado
        COL_FLEXRES_OBSERV = 7      'Observ
        COL_FLEXRES_CLFLOC = 8      'Clasificación Local
        COL_FLEXRES_CLFVIS = 9      'Clasificación Vis
        COL_FLEXRES_PUNTOS = 10     'Puntos
        COL_FLEXRES_IDLOC = 11      '1er Id Deportista
        COL_FLEXRES_IDVIS = 12     '2º Id Deportista
        COL_FLEXRES_ID_MEDALLA_DET_VIS = 29    'Campo Oculto
        COL_FLEXRES_ID_MEDALLA_DET_LOC = 28    'Campo Oculto
        COL_FLEXRES_IDRESULT = 30   'Campo Oculto
        COL_FLEXRES_IDCLFLOC = 31   'Id Clasificación Euipo Local
        COL_FLEXRES_IDCLFVIS = 32  'Id Clasificación Equipo Vis
        COL_FLEXRES_ORDEN = 33
        COL_FLEXRES_IDSERIE = 34
        COL_FLEXRES_TIPORES = 35
        COL_FLEXRES_IDPAISLOC_ISO = 36   '1er ID Pais local
        COL_FLEXRES_PAILOC_GARBETO = 37   '1er ID Pais local GARBETO
        ' This later assignment is the one that holds. COL_FLEXRES_IDPAISLOC_ISO ends at 38,
        ' replacing 36 above, and column 38 is where DG1_CellClick reads the single competitor's
        ' or winner's country.
        COL_FLEXRES_IDPAISLOC_ISO = 38   '1er ID Pais local
        COL_FLEXRES_IDPAISVIS_ISO = 39    '2º ID Pais visitante
        COL_FLEXRES_IDAGENDA = 40

        Me.DG1.Columns(COL_FLEXRES_PUESTO).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.DG1.Columns(COL_FLEXRES_EQULOC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.DG1.Columns(COL_FLEXRES_PAILOC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.DG1.Columns(COL_FLEXRES_EQUVIS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.DG1.Columns(COL_FLEXRES_PAIVIS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.DG1.Columns(COL_FLEXRES_RESULT).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.DG1.Columns(COL_FLEXRES_OBSERV).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ' The series number and observations columns are kept out of sight while their values stay
        ' available (hidden: a width below MinimumWidth throws).
        Me.DG1.Columns(COL_FLEXRES_NSERIE).Visible = False
        Me.DG1.Columns(COL_FLEXRES_PUESTO).Width = 50
        Me.DG1.Columns(COL_FLEXRES_EQULOC).Width = 140
        Me.DG1.Columns(COL_FLEXRES_PAILOC).Width = 80
        Me.DG1.Columns(COL_FLEXRES_EQUVIS).Width = 120
        Me.DG1.Columns(COL_FLEXRES_PAIVIS).Width = 80
        Me.DG1.Columns(COL_FLEXRES_RESULT).Width = 90
        Me.DG1.Columns(COL_FLEXRES_OBSERV).Visible = False
        Me.DG1.Columns(COL_FLEXRES_CLFLOC).Width = 100
        Me.DG1.Columns(COL_FLEXRES_CLFVIS).Width = 100


        ' Single-competitor types hide the visitor name and country columns after sizing them.
        ' Winner/loser types relabel the local columns as winner (G) and the visitor columns as
        ' loser (P). Any other type gets only the common headers set after the Select.
        Select Case strPruebaSel.idTipoEnfrentamiento
            Case 1, 2, 7, 9

                Me.DG1.Columns(COL_FLEXRES_EQUVIS).Width = 100
                Me.DG1.Columns(COL_FLEXRES_PAIVIS).Width = 100
                Me.DG1.Columns(COL_FLEXRES_EQUVIS).Visible = False
                Me.DG1.Columns(COL_FLEXRES_PAIVIS).Visible = False

                Me.DG1.Columns(COL_FLEXRES_NSERIE).HeaderText = "Serie/Grupo"
                Me.DG1.Columns(COL_FLEXRES_PUESTO).HeaderText = "Pto"
                Me.DG1.Columns(COL_FLEXRES_EQULOC).HeaderText = "Deportista"
                Me.DG1.Columns(COL_FLEXRES_PAILOC).HeaderText = "Pais"
                Me.DG1.Columns(COL_FLEXRES_RESULT).HeaderText = "Resultado"
                Me.DG1.Columns(COL_FLEXRES_OBSERV).HeaderText = "Observ."
                Me.DG1.Columns(COL_FLEXRES_PUNTOS).HeaderText = "Puntos"
                Me.DG1.Columns(COL_FLEXRES_CLFLOC).HeaderText = "Clasificado"
                Me.DG1.Columns(COL_FLEXRES_ORDEN).HeaderText = "Resultado"
                Me.DG1.Columns(COL_FLEXRES_TIPORES).HeaderText = "Tipo resultado"
                Me.DG1.Columns(COL_FLEXRES_IDSERIE).HeaderText = "idSerie"
                Me.DG1.Columns(COL_FLEXRES_IDCLFLOC).HeaderText = "IDCLFLOC"


            Case 3, 4, 5, 6

                Me.DG1.Columns(COL_FLEXRES_PUESTO).HeaderText = "Orden"
                Me.DG1.Columns(COL_FLEXRES_EQULOC).HeaderText = "Ganador"
                Me.DG1.Columns(COL_FLEXRES_PAILOC).HeaderText = "País G."
                Me.DG1.Columns(COL_FLEXRES_EQUVIS).HeaderText = "Perdedor"
                Me.DG1.Columns(COL_FLEXRES_PAIVIS).HeaderText = "País P."
                Me.DG1.Columns(COL_FLEXRES_RESULT).HeaderText = "Resultado"
                Me.DG1.Columns(COL_FLEXRES_OBSERV).HeaderText = "Observ."
                Me.DG1.Columns(COL_FLEXRES_PUNTOS).HeaderText = "Puntos"
                Me.DG1.Columns(COL_FLEXRES_CLFLOC).HeaderText = "Metal G."
                Me.DG1.Columns(COL_FLEXRES_CLFVIS).HeaderText = "Metal P."
                Me.DG1.Columns(COL_FLEXRES_IDPAISVIS_ISO).HeaderText = "IdPaisIsoVis"
                Me.DG1.Columns(COL_FLEXRES_IDCLFVIS).HeaderText = "IDCLFVIS"
                Me.DG1.Columns(COL_FLEXRES_TIPORES).HeaderText = "Tipo resultado"

        End Select

        ' These headers are set for every confrontation type.
        Me.DG1.Columns(COL_FLEXRES_IDPAISLOC_ISO).HeaderText = "IdPaisIsoLoc"
        Me.DG1.Columns(COL_FLEXRES_IDRESULT).HeaderText = "IdResultLoc"
        Me.DG1.Columns(COL_FLEXRES_IDAGENDA).HeaderText = "IdAgenda"

        Me.DG1.Columns(COL_FLEXRES_IDLOC).HeaderText = "idDeportista G"
        Me.DG1.Columns(COL_FLEXRES_IDVIS).HeaderText = "idDeportista P"
        Me.DG1.Columns(COL_FLEXRES_ID_MEDALLA_DET_LOC).HeaderText = "idMedallaDetalleLoc"
        Me.DG1.Columns(COL_FLEXRES_ID_MEDALLA_DET_VIS).HeaderText = "idMedallaDetalleVis"


    End Sub

    ''' <summary>
    ''' Loads the clicked row into the entry frame that matches idTipoEnfrentamiento so it can be
    ''' modified or deleted. The row index comes from CurrentCell, not from e, and the highlight is
    ''' drawn by painting every cell of the row.
    ''' </summary>
    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick

        Dim row As Integer
        Dim index As Short
        If Me.DG1.CurrentCell Is Nothing Then Exit Sub
        row = Me.DG1.CurrentCell.RowIndex

        Dim equDep As String
        Dim id0 As Integer

        ' Repaints the previous row white before colouring the new one; oldSelRow carries the row
        ' index between clicks and starts at -1 from Load.
        If oldSelRow > -1 Then
            For index = 0 To Me.DG1.Columns.Count - 1
                Me.DG1.Item(index, oldSelRow).Style.BackColor = Color.White
            Next index
        End If
        For index = 0 To Me.DG1.Columns.Count - 1
            Me.DG1.Item(index, row).Style.BackColor = Color.LemonChiffon
        Next index
        oldSelRow = row

        Dim empty As Integer

        ' Cell values are converted implicitly into the Integer empty, so a cell holding Nothing
        ' becomes 0.
        Select Case strPruebaSel.idTipoEnfrentamiento
            Case 1, 2, 7, 9
                'carga en los combos la opción marc seleccionada en la grilla
                empty = DG1.Rows(row).Cells(COL_FLEXRES_IDPAISLOC_ISO).Value

                ' The search runs to the end without Exit For, so with duplicate ids the last
                ' match wins. With no match, the combo keeps its previous selection.
                For index = 0 To Me.cbPais.Items.Count - 1
                    If Me.cbPais.Items(index).indice = empty Then
                        cbPais.SelectedIndex = index
                    End If
                Next

                'CARGAR DEPORTISTA
                id0 = DG1.Rows(row).Cells(COL_FLEXRES_IDLOC).Value
                equDep = DG1.Rows(row).Cells(COL_FLEXRES_EQULOC).Value


                ' cbD is refilled with a single ELista built from the row's name and id, so it can
                ' show only this row's athlete. Selecting index 0 runs cbD_SelectedIndexChanged,
                ' which does nothing.
                Me.cbD.Items.Clear()
                Me.cbD.Text = ""
                Me.cbD.Items.Add(New ELista(equDep, id0))
                Me.cbD.SelectedIndex = 0

                empty = DG1.Rows(row).Cells(COL_FLEXRES_IDCLFLOC).Value
                For index = 0 To Me.cbMedalla.Items.Count - 1
                    If Me.cbMedalla.Items(index).indice = empty Then
                        cbMedalla.SelectedIndex = index
                    End If
                Next

                TxtPto.Enabled = True
                txtMarca.Text = DG1.Rows(row).Cells(COL_FLEXRES_RESULT).Value
                TxtPto.Text = DG1.Rows(row).Cells(COL_FLEXRES_PUESTO).Value


                empty = Me.DG1.Rows(row).Cells(COL_FLEXRES_IDPAISLOC_ISO).Value

                For index = 0 To Me.cbPais.Items.Count - 1
                    If Me.cbPais.Items(index).indice = empty Then
                        cbPais.SelectedIndex = index
                    End If
                Next

                ' Copies the row's result and medal-detail ids into text boxes on the form;
                ' TxtIdMedallaLoc is the one hidden in Load.
                TxtidResultado.Text = Me.DG1.Rows(row).Cells(COL_FLEXRES_IDRESULT).Value
                TxtIdMedallaLoc.Text = Me.DG1.Rows(row).Cells(COL_FLEXRES_ID_MEDALLA_DET_LOC).Value
                TxtIdMedallaVis.Text = Me.DG1.Rows(row).Cells(COL_FLEXRES_ID_MEDALLA_DET_VIS).Value


                ' Country and athlete are locked while a single-competitor row is being edited,
                ' leaving place, mark and medal editable. The Add button is swapped for Delete and
                ' Modify.
                cbPais.Enabled = False
                cbD.Enabled = False
                TxtPto.Enabled = True

                BtnAnadir1.Visible = False
                BtnEliminar1.Visible = True
                BtnModificar1.Visible = True

            ' Winner data comes from the LOC columns and loser data from the VIS columns. Each
            ' side fills its own country, athlete and medal combos, using the same last-match
            ' search as above.
            Case 3, 4, 5, 6 'Deportes de Combate cruzado

                empty = DG1.Rows(row).Cells(COL_FLEXRES_IDPAISLOC_ISO).Value
                For index = 0 To Me.cbPaisG.Items.Count - 1
                    If Me.cbPaisG.Items(index).indice = empty Then
                        Me.cbPaisG.SelectedIndex = index
                    End If
                Next

                'CARGAR DEPORTISTA
                id0 = DG1.Rows(row).Cells(COL_FLEXRES_IDLOC).Value
                equDep = DG1.Rows(row).Cells(COL_FLEXRES_EQULOC).Value

                With Me.cbG
                    .Items.Clear()
                    .Text = ""
                    .Items.Add(New ELista(equDep, id0))
                    .SelectedIndex = 0
                End With

                empty = DG1.Rows(row).Cells(COL_FLEXRES_IDCLFLOC).Value
                For index = 0 To Me.cbMedallaG.Items.Count - 1

                    If Me.cbMedallaG.Items(index).indice = empty Then
                        cbMedallaG.SelectedIndex = index
                    End If
                Next

                Me.TxtResult.Text = DG1.Rows(row).Cells(COL_FLEXRES_RESULT).Value

                ' The result type is selected by the id stored in the TIPORES column.
                empty = DG1.Rows(row).Cells(COL_FLEXRES_TIPORES).Value
                For index = 0 To Me.cbTipoResultado.Items.Count - 1

                    If Me.cbTipoResultado.Items(index).indice = empty Then
                        cbTipoResultado.SelectedIndex = index
                    End If
                Next

                empty = Me.DG1.Rows(row).Cells(COL_FLEXRES_IDPAISVIS_ISO).Value
                For index = 0 To Me.cbPaisP.Items.Count - 1
                    If Me.cbPaisP.Items(index).indice = empty Then
                        Me.cbPaisP.SelectedIndex = index
                    End If
                Next

                'CARGAR DEPORTISTA
                id0 = Me.DG1.Rows(row).Cells(COL_FLEXRES_IDVIS).Value
                equDep = Me.DG1.Rows(row).Cells(COL_FLEXRES_EQUVIS).Value
                With Me.CbP
                    .Items.Clear()
                    .Text = ""
                    .Items.Add(New ELista(equDep, id0))
                    .SelectedIndex = 0
                End With


                empty = DG1.Rows(row).Cells(COL_FLEXRES_IDCLFVIS).Value
                For index = 0 To Me.cbMedallaP.Items.Count - 1
                    If Me.cbMedallaP.Items(index).indice = empty Then
                        cbMedallaP.SelectedIndex = index
                    End If
                Next


                TxtidResultado.Text = DG1.Rows(row).Cells(COL_FLEXRES_IDRESULT).Value
                TxtIdMedallaLoc.Text = DG1.Rows(row).Cells(COL_FLEXRES_ID_MEDALLA_DET_LOC).Value
                TxtIdMedallaVis.Text = DG1.Rows(row).Cells(COL_FLEXRES_ID_MEDALLA_DET_VIS).Value


                ' Unlike the single-competitor case, both sides stay enabled, so the winner and
                ' loser can be changed while editing.
                Me.cbPaisG.Enabled = True
                Me.cbG.Enabled = True
                Me.cbPaisP.Enabled = True
                Me.CbP.Enabled = True

                BtnAnadir2.Visible = False
                btnEliminar2.Visible = True
                btnModificar2.Visible = True

        End Select


    End Sub

    ''' <summary>
    ''' Left empty; clicking cell content also raises CellClick, which does the row loading.
    ''' </summary>
    Private Sub DG1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick

    End Sub


    Private Sub cbD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbD.SelectedIndexChanged

    End Sub


End Class
