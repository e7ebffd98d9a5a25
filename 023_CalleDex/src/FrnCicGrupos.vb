''' <summary>
''' A Windows Forms dialog that builds the rider groups of one race situation, one group at a time,
''' and stores each group as a row of the Grupos table in DsBaseDatos. Riders are gathered in grid
''' DG1 in several ways: typed by dorsal, picked from team-filtered lists, copied from a group of
''' the previous situation (format 304), or pulled in by the leader checkboxes. BtnAdd then joins
''' the six grid columns into comma-separated fields, writes the row and resets the grid for the
''' next group. The situation row is created lazily on the first BtnAdd through the shared
''' lIdSituacion, and the Lideres array records which leader categories have been placed. BtnSalir
''' uses that record to either pass the situation to AnadirSituacionAPelicula or mark it deleted,
''' while BtnCancel marks it deleted outright.
''' </summary>
Public Class FrnCicGrupos
    ''' <summary>
    ''' Set False on Load and True on the first Paint, so the one-time setup in FrnCicGrupos_Paint
    ''' runs once per opening rather than on every repaint.
    ''' </summary>
    Dim bActivateG As Boolean
    ''' <summary>
    ''' Index of the DG1 row currently highlighted by a click, or -1. CargarGrupoEnFlex resets it
    ''' because reloading the grid invalidates old indexes.
    ''' </summary>
    Dim OldSelRow As Short
    ''' <summary>
    ''' Rider id taken from the indice of the Lst1 selection.
    ''' </summary>
    Dim NidCiclistaSel As Long
    ''' <summary>
    ''' Number of the group the next BtnAdd will write. It starts at 1 and is incremented after each
    ''' stored group; group 1 carries no time gap.
    ''' </summary>
    Dim idGrupoAdd As Short
    ''' <summary>
    ''' True once at least one group row has been written; BtnSalir uses it to decide whether there
    ''' is a situation to keep.
    ''' </summary>
    Dim bGrupoAnadido As Boolean

    ''' <summary>
    ''' Flags per leader category, indexes 0 to 8. Load presets 0, 4, 6 and 7 to 1, so only 1, 2, 3
    ''' and 5 start unplaced, and BtnAdd sets those to 1 when a group carries Lider, Lider2, Lider3
    ''' or Lider5.
    ''' </summary>
    Dim Lideres(8) As Short

    ''' <summary>
    ''' Positions the form, loads every caption from MensajesCiclismo and resets the per-opening
    ''' state; list and grid loading is deferred to the first Paint.
    ''' </summary>
    Private Sub FrnCicGrupos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        bActivateG = False
        Me.Text = MensajesCiclismo(157)
        Frame3.Text = MensajesCiclismo(167)
        BtnAddGrupo.Text = MensajesCiclismo(158)
        Frame1.Text = MensajesCiclismo(163)
        Frame2.Text = MensajesCiclismo(164)
        Label1.Text = MensajesCiclismo(156)
        Label2.Text = MensajesCiclismo(155)
        LbDorsal.Text = MensajesCiclismo(50)
        BtnAdd.Text = MensajesCiclismo(59)
        BtnSalir.Text = MensajesCiclismo(5)
        Me.Text = MensajesCiclismo(157)
        ' The kilometre box is read-only; Paint fills it from KmActual and BtnAdd later passes it
        ' to AddSituacion.
        TxtKmSit.Enabled = False
        LbCrr.Text = MensajesCiclismo(146)
        ChkLider.Text = MensajesCiclismo(60)
        ChkPeloton.Text = MensajesCiclismo(61)
        ChkMontana.Text = MensajesCiclismo(169)
        ChkPuntos.Text = MensajesCiclismo(170)
        ChkJovenes.Text = MensajesCiclismo(171)
        TxtNb.Enabled = False
        Label3.Text = MensajesCiclismo(162)

        ' Presets categories 0, 4, 6 and 7 as already placed, since no checkbox on this form
        ' covers them. With this, CheckSiLideresSituados starts at 4 and drops by one for each of
        ' categories 1, 2, 3 and 5 that a stored group flags.
        Lideres(0) = 1
        Lideres(1) = 0
        Lideres(2) = 0
        Lideres(3) = 0
        Lideres(4) = 1
        Lideres(5) = 0
        Lideres(6) = 1
        Lideres(7) = 1
    End Sub

    ''' <summary>
    ''' Does the first-time population on the first paint after Load: it fills the team and rider
    ''' lists, sets the group counter to 1 and clears lIdSituacion. Depending on
    ''' iFormatoProcedencia, it also shows or hides the combo of previous groups.
    ''' </summary>
    Private Sub FrnCicGrupos_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim strSeleccion As String
        Dim strOrden As String
        Dim drSeleccion() As DataRow
        Dim DtGrupos As DataTable = DsBaseDatos.Tables("Grupos")
        Dim i As Short, J As Short, k As Short


        If bActivateG = False Then
            bActivateG = True
            ListarEquiposCiclismo(Lst2)
            ListarCorredores(Lst1, 0, False)
            idGrupoAdd = 1
            ' -1 makes BtnAdd allocate and add a new situation when the first group is stored.
            lIdSituacion = -1
            LbGrp.Text = MensajesCiclismo(70) & " " & Trim(idGrupoAdd)
            TxtKmSit.Text = Trim(KmActual)
            bGrupoAnadido = False

            ' Format 303 works without a previous situation, so the group combo is hidden; 304
            ' fills the combo with the groups stored under lIdSituacionAnterior. Any other value
            ' leaves the combo as designed.
            Select Case iFormatoProcedencia
                Case 303
                    ' No hay combo de grupos
                    Label2.Visible = False
                    cbGrupos.Visible = False
                Case 304
                    Label2.Visible = True
                    cbGrupos.Visible = True

                    ' Sólo para montar el grupos
                    strSeleccion = "IDSituacion = " & Trim(lIdSituacionAnterior)
                    strOrden = "IDGrupo"
                    ' Ordered by IDGrupo so the combo lists groups in number order. This filter
                    ' does not exclude Borrado rows, so a listed group marked deleted loads
                    ' nothing in CargarGrupoEnFlex.
                    drSeleccion = DtGrupos.Select(strSeleccion, strOrden)
                    cbGrupos.Items.Clear()
                    ' UBound of an empty result is -1, so no items are added when the previous
                    ' situation has no groups.
                    For k = 0 To UBound(drSeleccion)
                        cbGrupos.Items.Add(New ELista("Grupo " & Trim(drSeleccion(k).Item("IDGrupo")), CInt(drSeleccion(k).Item("IDGrupo")), ""))
                    Next
            End Select

            ' The time-gap input stays hidden while group 1 is built; BtnAdd shows it once
            ' idGrupoAdd passes 1.
            Label1.Visible = False
            MskTiempo.Visible = False
            PonerCabeceras()

        End If

    End Sub

    ''' <summary>
    ''' Choosing a previous group copies its riders into DG1 so they can be reused for the current
    ''' group. SelectedIndex -1, which BtnAdd sets when resetting, is ignored.
    ''' </summary>
    Private Sub cbGrupos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGrupos.SelectedIndexChanged


        ' Recuperaos para dicha Situacion, el grupo seleccionado
        If cbGrupos.SelectedIndex > -1 Then

            CargarGrupoEnFlex(lIdSituacionAnterior, cbGrupos.SelectedItem.indice)

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds DG1 from one stored group. It selects the non-deleted Grupos row matching
    ''' lIdSituacionAnterior and idGrupo, splits its six comma-separated component fields, and adds
    ''' one grid row per rider in column order Do, Componentes, Pa, Eq, NID, PaCoi. This order
    ''' mirrors how BtnAdd joins the columns, so a loaded group can be saved again in the same
    ''' layout.
    ''' </summary>
    Sub CargarGrupoEnFlex(ByVal lidSi As Integer, ByVal idGrupo As Integer)
        ' lidSit: Situación a la que pertence el grupo a cargar
        ' iGrupo: Grupo a cargar
        Dim drSeleccion() As DataRow
        Dim dt As DataTable = DsBaseDatos.Tables("Grupos")
        Dim strSeleccion As String
        Dim Componentes As String
        Dim ComponentesDos As String
        Dim ComponentesNID As String
        Dim ComponentesPa As String
        Dim ComponentesEq As String
        Dim ComponentesPaCoi As String
        Dim aComponentes() As String
        Dim aComponentesDos() As String
        Dim aComponentesNID() As String
        Dim aComponentesPa() As String
        Dim aComponentesEq() As String
        Dim aComponentesPaCoi() As String

        Dim i As Short
        Dim Row As System.Windows.Forms.DataGridViewRow
        Dim Cell As System.Windows.Forms.DataGridViewCell

        OldSelRow = -1
        ' If several rows match, only the first one is used.
        strSeleccion = "IDSituacion = " & Trim(lIdSituacionAnterior) & " AND idGrupo = " & Trim(idGrupo) & " AND Borrado = 0"
        drSeleccion = dt.Select(strSeleccion)
        If drSeleccion.Count > 0 Then


            Try
                ' A null Componentes marks the group as empty; the other five fields are then
                ' taken as empty without being read.
                If Not IsDBNull(drSeleccion(0).Item("Componentes")) Then
                    Componentes = Trim(drSeleccion(0).Item("Componentes"))
                    ComponentesNID = Trim(drSeleccion(0).Item("ComponentesNID"))
                    ComponentesDos = Trim(drSeleccion(0).Item("ComponentesDo"))
                    ComponentesPa = Trim(drSeleccion(0).Item("ComponentesPa"))
                    ComponentesEq = Trim(drSeleccion(0).Item("ComponentesEq"))
                    ComponentesPaCoi = Trim(drSeleccion(0).Item("ComponentesPaCoi"))
                Else
                    Componentes = ""
                    ComponentesNID = ""
                    ComponentesDos = ""
                    ComponentesPa = ""
                    ComponentesEq = ""
                    ComponentesPaCoi = ""
                End If

                If Componentes <> "" Then
                    ' BtnAdd joins with ", ", so splitting on the comma leaves a leading space on
                    ' every element after the first. For example, "12, 45" gives "12" and " 45";
                    ' the Trim calls in the loop remove that space.
                    aComponentes = Split(Componentes, ",")
                    aComponentesDos = Split(ComponentesDos, ",")
                    aComponentesNID = Split(ComponentesNID, ",")
                    aComponentesPa = Split(ComponentesPa, ",")
                    aComponentesEq = Split(ComponentesEq, ",")
                    aComponentesPaCoi = Split(ComponentesPaCoi, ",")

                    ' Clears the grid and re-establishes the six columns before rows are added.
                    PonerCabeceras()

                    ' The name list drives the count, so each of the other lists must have at
                    ' least as many entries. Otherwise the index raises an exception that the
                    ' Catch logs, and the rows already added stay in the grid.
                    For i = 0 To UBound(aComponentes)
                        Row = New System.Windows.Forms.DataGridViewRow()
                        Cell = New System.Windows.Forms.DataGridViewTextBoxCell()
                        Cell.Value = Trim(aComponentesDos(i))
                        Row.Cells.Add(Cell)
                        Cell = New System.Windows.Forms.DataGridViewTextBoxCell()
                        Cell.Value = Trim(aComponentes(i))
                        Row.Cells.Add(Cell)
                        Cell = New System.Windows.Forms.DataGridViewTextBoxCell()
                        Cell.Value = Trim(aComponentesPa(i))
                        Row.Cells.Add(Cell)
                        Cell = New System.Windows.Forms.DataGridViewTextBoxCell()
                        Cell.Value = Trim(aComponentesEq(i))
                        Row.Cells.Add(Cell)
                        Cell = New System.Windows.Forms.DataGridViewTextBoxCell()
                        Cell.Value = Trim(aComponentesNID(i))
                        Row.Cells.Add(Cell)
                        Cell = New System.Windows.Forms.DataGridViewTextBoxCell()
                        Cell.Value = Trim(aComponentesPaCoi(i))
                        Row.Cells.Add(Cell)
                        DG1.Rows.Add(Row)
                    Next
                End If
            Catch ex As Exception
                ' Failures are only written to the log; the user sees no message.
                Call WriteLog("Error recuperando grupo: " & ex.ToString())
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Empties DG1 and defines its six columns with localized headers and fixed widths. Every other
    ''' method here relies on these column positions, with index 4 holding the rider NID used for
    ''' duplicate checks and removals.
    ''' </summary>
    Sub PonerCabeceras()

        DG1.Rows.Clear()
        DG1.ColumnCount = 6

        DG1.Columns(0).HeaderText = MensajesCiclismo(150)
        DG1.Columns(0).Width = 30
        DG1.Columns(1).HeaderText = MensajesCiclismo(51)
        DG1.Columns(1).Width = 200
        DG1.Columns(2).HeaderText = MensajesCiclismo(151)
        DG1.Columns(2).Width = 30
        DG1.Columns(3).HeaderText = MensajesCiclismo(152)
        DG1.Columns(3).Width = 30
        DG1.Columns(4).HeaderText = MensajesCiclismo(153)
        DG1.Columns(4).Width = 150
        DG1.Columns(5).HeaderText = MensajesCiclismo(168)
        DG1.Columns(5).Width = 30

        ' Without the new-row placeholder, Rows.Count equals the number of riders, which the
        ' empty-group check and the join loops in BtnAdd rely on.
        DG1.AllowUserToAddRows = False

    End Sub

    ''' <summary>
    ''' Clicking a rider row highlights it in yellow and asks whether to remove it; answering No
    ''' clears the highlight again. Header clicks give RowIndex -1 and are ignored.
    ''' </summary>
    Private Sub DG1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG1.CellMouseClick
        Dim i As Short
        Dim MsgResp As MsgBoxResult

        Try
            Dim nfila As Short
            If e.RowIndex < 0 Then Exit Sub
            nfila = DG1.CurrentRow.Index

            ' Vuelvo a poner color blanco a la anterior 
            If OldSelRow > -1 And OldSelRow < DG1.Rows.Count - 1 Then
                For i = 0 To DG1.Columns.Count - 1
                    DG1(i, OldSelRow).Style.BackColor = Color.White
                Next
            End If

            OldSelRow = nfila
            For i = 0 To DG1.Columns.Count - 1
                DG1(i, nfila).Style.BackColor = Color.Yellow
            Next

            MsgResp = MsgBox(MensajesCiclismo(154), MsgBoxStyle.YesNo, MensajesCiclismo(141))
            If MsgResp = MsgBoxResult.Yes Then
                ' Removal shifts the indexes of later rows, and OldSelRow still holds the removed
                ' index; the bounds check on the next click guards against that.
                DG1.Rows.Remove(DG1.CurrentRow)
            Else
                For i = 0 To DG1.Columns.Count - 1
                    DG1(i, nfila).Style.BackColor = Color.White
                Next
            End If

        Catch ex As Exception

        End Try


    End Sub

    Private Sub Lst1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lst1.SelectedIndexChanged
        If Lst1.SelectedIndex > -1 Then
            ' TxtDor gets indicealfa and TxtNb gets the display name with the "indicealfa-" text
            ' removed. For example, "12-ABC" with indicealfa "12" becomes "ABC"; Replace removes
            ' every occurrence of that text, not only the leading one.
            TxtDor.Text = Lst1.SelectedItem.indicealfa
            TxtNb.Text = Replace(Lst1.SelectedItem.nombre, Lst1.SelectedItem.indicealfa + "-", "")
            NidCiclistaSel = Lst1.SelectedItem.indice
        End If
    End Sub

    Private Sub Lst2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lst2.SelectedIndexChanged
        If Lst2.SelectedIndex > -1 Then
            ' Selecting a team reloads Lst1 with the riders listed for that team's indice.
            ListarCorredores(Lst1, Lst2.SelectedItem.indice, False)
        End If
    End Sub

    ''' <summary>
    ''' Stores the grid as one group. It validates the rider count and time gap, confirms an empty
    ''' group, creates the situation on first use and joins each grid column into a comma-separated
    ''' string. It then writes a new Grupos row with the leader flags, advances idGrupoAdd and
    ''' resets the inputs for the next group.
    ''' </summary>
    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        Dim lrowGrupo As DataRow
        Dim drSeleccion() As DataRow
        Dim i As Short
        Dim stringSeleccion As String
        Dim Componentes As String, ComponentesNID As String, ComponentesDorsal As String
        Dim ComponentesPa As String, ComponentesPaCoi As String, ComponentesEl As String
        Dim Diff As String
        Dim MsgResp As MsgBoxResult

        Dim DtGrupos As DataTable = DsBaseDatos.Tables("Grupos")


        Diff = ""
        ' NCrr is required even for an empty group. The later CShort conversion throws for numbers
        ' outside the Short range, and this method does not catch that.
        If Trim(TxtNCrr.Text) = "" Or Not IsNumeric(Trim(TxtNCrr.Text)) Then
            MsgBox(MensajesCiclismo(63), MsgBoxStyle.Critical, MensajesCiclismo(141))
            Exit Sub
        End If

        ' Group 1 is stored with an empty Diff; later groups need a minutes:seconds value in
        ' MskTiempo that ComprobarTiempoMinutosSegundos accepts.
        If idGrupoAdd = 1 Then
            Diff = ""
        Else

            ' Comprobamos que el tiempo sea correcto
            If Not ComprobarTiempoMinutosSegundos(MskTiempo.Text) Then
                MsgBox(MensajesCiclismo(159), MsgBoxStyle.Critical, MensajesCiclismo(141))
                Exit Sub
            Else
                Diff = MskTiempo.Text
            End If

        End If

        ' El grupo a añadir no contiene corredores en cuyo caso comprobamos si queremos crear el grupo vacío
        If DG1.Rows.Count = 0 Then
            MsgResp = MsgBox(MensajesCiclismo(174), MsgBoxStyle.YesNo, MensajesCiclismo(141))
            If MsgResp = MsgBoxResult.No Then Exit Sub
        End If

        ' The situation row is created once, on the first stored group, and later groups reuse
        ' lIdSituacion. AddSituacion receives the kilometre value from TxtKmSit converted with
        ' CShort.
        If lIdSituacion <= 0 Then
            ' Si cuando vamos a crear un grupo no tenemos iid situación, hay que crear la situación vacía
            lIdSituacion = GetIDSituacion()
            AddSituacion(lIdSituacion, CShort(TxtKmSit.Text))
        End If

        Componentes = ""
        ComponentesNID = ""
        ComponentesDorsal = ""
        ComponentesPa = ""
        ComponentesPaCoi = ""
        ComponentesEl = ""
        ' Each of the six loops joins one grid column with ", " in row order, so the n-th element
        ' of every string belongs to the same rider. For two riders with dorsals 12 and 45,
        ' ComponentesDorsal becomes "12, 45"; an empty grid leaves all six strings empty.
        For i = 0 To DG1.Rows.Count - 1
            If ComponentesDorsal = "" Then ComponentesDorsal = Trim(DG1(0, i).Value) Else _
                ComponentesDorsal = ComponentesDorsal & ", " & Trim(DG1(0, i).Value)
        Next
        For i = 0 To DG1.Rows.Count - 1
            If Componentes = "" Then Componentes = Trim(DG1(1, i).Value) Else _
                Componentes = Componentes & ", " & Trim(DG1(1, i).Value)
        Next
        For i = 0 To DG1.Rows.Count - 1
            If ComponentesPa = "" Then ComponentesPa = Trim(DG1(2, i).Value) Else _
                ComponentesPa = ComponentesPa & ", " & Trim(DG1(2, i).Value)
        Next
        For i = 0 To DG1.Rows.Count - 1
            If ComponentesEl = "" Then ComponentesEl = Trim(DG1(3, i).Value) Else _
                ComponentesEl = ComponentesEl & ", " & Trim(DG1(3, i).Value)
        Next
        For i = 0 To DG1.Rows.Count - 1
            If ComponentesNID = "" Then ComponentesNID = Trim(DG1(4, i).Value) Else _
                ComponentesNID = ComponentesNID & ", " & Trim(DG1(4, i).Value)
        Next
        For i = 0 To DG1.Rows.Count - 1
            If ComponentesPaCoi = "" Then ComponentesPaCoi = Trim(DG1(5, i).Value) Else _
                ComponentesPaCoi = ComponentesPaCoi & ", " & Trim(DG1(5, i).Value)
        Next

        lrowGrupo = DtGrupos.NewRow()
        ' InicializarRowDS runs before the specific fields are assigned, so the assignments below
        ' override any defaults it sets.
        InicializarRowDS(lrowGrupo)
        lrowGrupo.Item("IDSituacion") = lIdSituacion
        lrowGrupo.Item("IDGrupo") = idGrupoAdd
        lrowGrupo.Item("NCrr") = CShort(TxtNCrr.Text)
        lrowGrupo.Item("Borrado") = 0
        ' In a single-line If, all colon-joined statements after Else belong to the Else branch.
        ' So Lideres(1) becomes 1 only when the box is checked, and the same holds for Lideres 2,
        ' 3 and 5 below.
        If Not ChkLider.Checked Then lrowGrupo.Item("Lider") = 0 Else _
            lrowGrupo.Item("Lider") = 1 : Lideres(1) = 1
        If Not ChkPeloton.Checked Then lrowGrupo.Item("PPrincipal") = 0 Else _
            lrowGrupo.Item("PPrincipal") = 1
        If Not ChkMontana.Checked Then lrowGrupo.Item("Lider2") = 0 Else _
            lrowGrupo.Item("Lider2") = 1 : Lideres(2) = 1
        If Not ChkPuntos.Checked Then lrowGrupo.Item("Lider3") = 0 Else _
            lrowGrupo.Item("Lider3") = 1 : Lideres(3) = 1
        If Not ChkJovenes.Checked Then lrowGrupo.Item("Lider5") = 0 Else _
            lrowGrupo.Item("Lider5") = 1 : Lideres(5) = 1
        ' Lider7 is written as 0 for every group.
        lrowGrupo.Item("Lider7") = 0
        lrowGrupo.Item("Diff") = Diff
        lrowGrupo.Item("Componentes") = Componentes
        lrowGrupo.Item("ComponentesEq") = ComponentesEl
        lrowGrupo.Item("ComponentesPa") = ComponentesPa
        lrowGrupo.Item("ComponentesPaCOI") = ComponentesPaCoi
        lrowGrupo.Item("ComponentesNid") = ComponentesNID
        lrowGrupo.Item("ComponentesDo") = ComponentesDorsal

        DtGrupos.Rows.Add(lrowGrupo)

        bGrupoAnadido = True
        ' Incrementing after the write means the label, the time-input visibility and the next
        ' Diff check all refer to the group not yet stored.
        idGrupoAdd = idGrupoAdd + 1

        If idGrupoAdd > 1 Then
            Label1.Visible = True
            MskTiempo.Visible = True
        End If

        'Poner las cosas en blanco para empezar con el siguiente grupo
        cbGrupos.SelectedIndex = -1
        cbGrupos.Text = ""
        LbGrp.Text = MensajesCiclismo(70) & " " & Trim(idGrupoAdd)
        ' The grid is cleared before the checkboxes are unticked, so their CheckedChanged handlers
        ' find no leader row to remove.
        DG1.Rows.Clear()
        TxtNCrr.Text = ""   ' No necesario en el último grupo
        MskTiempo.Text = "00:00"
        ChkPeloton.Checked = False
        ChkLider.Checked = False
        ChkMontana.Checked = False
        ChkPuntos.Checked = False
        ChkJovenes.Checked = False

        MsgBox(MensajesCiclismo(161), MsgBoxStyle.Information, MensajesCiclismo(141))

    End Sub

    ''' <summary>
    ''' Adds the rider whose dorsal is typed in TxtDor to DG1. The dorsal must be numeric and
    ''' resolve through GetNIdCorredor to an id above 0, and a rider already present in column 4 is
    ''' not added again. The leader boxes for categories 1, 2, 3 and 5 are then ticked where
    ''' CheckIfCorredorLider reports that rider. The entry boxes are cleared whenever validation
    ''' passes.
    ''' </summary>
    Private Sub BtnAddGrupo_Click(sender As Object, e As EventArgs) Handles BtnAddGrupo.Click
        Dim iNidCoiSel As Short
        Dim i As Short
        Dim NIdCorredorSel As Integer
        Dim Nb As String
        Dim Dorsal As String, EquipoCorrector As String, PaisCorredorSel As String
        Dim NIdEquipoCorredor As String

        Dim NuevaRow As System.Windows.Forms.DataGridViewRow
        Dim NuevaCell As System.Windows.Forms.DataGridViewCell

        If Trim(TxtDor.Text) = "" Or Not IsNumeric(TxtDor.Text) Then
            MsgBox(MensajesCiclismo(54), MsgBoxStyle.Critical, MensajesCiclismo(141))
            Exit Sub
        End If

        ' CShort throws for a dorsal outside the Short range, and this method does not catch that.
        iNidCoiSel = CShort(TxtDor.Text)
        NIdCorredorSel = GetNIdCorredor(iNidCoiSel)

        If NIdCorredorSel <= 0 Then
            MsgBox(MensajesCiclismo(55), MsgBoxStyle.Critical, MensajesCiclismo(141))
            Exit Sub
        End If

        Nb = ""
        EquipoCorrector = ""
        PaisCorredorSel = ""
        NIdEquipoCorredor = ""

        If Not CheckIfCorredorYaAnadido(NIdCorredorSel) Then

            Nb = GetDatosCorredor(NIdCorredorSel, 0, EquipoCorrector, PaisCorredorSel, iNidCoiSel, NIdEquipoCorredor)

            ' Añadimos al DataFlex el corredor
            Try
                NuevaRow = New System.Windows.Forms.DataGridViewRow()

                ' Coi
                NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                ' Column 0 gets the dorsal typed by the user, while column 4 gets the resolved id
                ' used for duplicate detection.
                NuevaCell.Value = Trim(iNidCoiSel)
                NuevaRow.Cells.Add(NuevaCell)
                ' Nombre
                NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCell.Value = Trim(Nb)
                NuevaRow.Cells.Add(NuevaCell)
                ' Id del Equipo
                NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCell.Value = Trim(EquipoCorrector)
                NuevaRow.Cells.Add(NuevaCell)
                ' iNIdPais
                NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCell.Value = Trim(PaisCorredorSel)
                NuevaRow.Cells.Add(NuevaCell)

                ' NId del corredor
                NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                NuevaCell.Value = Trim(NIdCorredorSel)
                NuevaRow.Cells.Add(NuevaCell)

                NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                ' The sixth column holds NIdEquipoCorredor as it stands after the GetDatosCorredor
                ' call.
                NuevaCell.Value = Trim(NIdEquipoCorredor)
                NuevaRow.Cells.Add(NuevaCell)

                ' ...por el corredor
                DG1.Rows.Add(NuevaRow)

            Catch ex As Exception

            End Try

            ' Ticking a box fires its CheckedChanged handler. That handler adds the id from
            ' GetLiderID only when it is not already in column 4, so a rider just added here is
            ' not added twice.
            If CheckIfCorredorLider(1, NIdCorredorSel) Then ChkLider.Checked = True
            If CheckIfCorredorLider(2, NIdCorredorSel) Then ChkMontana.Checked = True
            If CheckIfCorredorLider(3, NIdCorredorSel) Then ChkPuntos.Checked = True
            If CheckIfCorredorLider(5, NIdCorredorSel) Then ChkJovenes.Checked = True
        End If

        TxtNb.Text = ""
        TxtDor.Text = ""

    End Sub

    ''' <summary>
    ''' Closes the form after settling the situation. With no stored group, only message 173 is
    ''' shown. Otherwise, if a leader category is still unplaced, Yes marks the situation deleted
    ''' and No keeps it through AnadirSituacionAPelicula; if all are placed, it is kept directly.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As EventArgs) Handles BtnSalir.Click
        Dim i As Short, resp As MsgBoxResult

        If bGrupoAnadido Then
            If CheckSiLideresSituados() > 0 Then
                resp = MsgBox(MensajesCiclismo(172), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, MensajesCiclismo(141))
                If resp = MsgBoxResult.Yes Then
                    ' Only the Situacion row is flagged Borrado; the group rows already written to
                    ' Grupos are left as they are.
                    EliminarSituacion(lIdSituacion)
                    MsgBox(MensajesCiclismo(173), MsgBoxStyle.Exclamation, MensajesCiclismo(141))
                Else
                    AnadirSituacionAPelicula(lIdSituacion)
                    MsgBox(MensajesCiclismo(160), MsgBoxStyle.Information, MensajesCiclismo(141))
                End If
            Else
                ' Hay Líderes en el grupo
                AnadirSituacionAPelicula(lIdSituacion)
                MsgBox(MensajesCiclismo(160), MsgBoxStyle.Information, MensajesCiclismo(141))
            End If
        Else
            MsgBox(MensajesCiclismo(173), MsgBoxStyle.Exclamation, MensajesCiclismo(141))
        End If

        Close()
    End Sub

    ''' <summary>
    ''' Counts the zero entries among Lideres(0) to Lideres(7); index 8 is outside the loop. Right
    ''' after Load this returns 4. If the stored groups flagged only Lider and Lider2, Lideres(3)
    ''' and Lideres(5) remain 0 and it returns 2.
    ''' </summary>
    Function CheckSiLideresSituados() As Short
        Dim i As Short
        Dim j As Short

        j = 0
        For i = 0 To 7
            If Lideres(i) = 0 Then j = j + 1
        Next
        CheckSiLideresSituados = j
    End Function

    ''' <summary>
    ''' Marks the Situacion row with the given id as deleted by setting Borrado to 1 rather than
    ''' removing it. Only the first match is touched, and nothing happens when no row matches.
    ''' </summary>
    Sub EliminarSituacion(ByVal idSit As Integer)
        ' Elimina la situación que en principio se va a crear pero cuyos grupos no tienen la información básica
        Dim strSeleccion As String
        Dim dt As DataTable = DsBaseDatos.Tables("Situacion")
        Dim Row() As DataRow

        strSeleccion = "IDSituacion = " & Trim(idSit)
        Row = dt.Select(strSeleccion)
        If Row.Count > 0 Then
            Row(0).Item("Borrado") = 1
        End If

    End Sub

    ''' <summary>
    ''' Cancelling discards a situation only if BtnAdd created one, meaning lIdSituacion is above 0;
    ''' it is marked deleted rather than removed.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        If lIdSituacion > 0 Then
            EliminarSituacion(lIdSituacion)
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Linear search of column 4 for lNid; each cell is trimmed and converted with CInt before
    ''' comparing.
    ''' </summary>
    Function CheckIfCorredorYaAnadido(ByVal lNid As Integer) As Boolean
        ' Checks if the current rider has been previously included
        Dim i As Short
        CheckIfCorredorYaAnadido = False
        ' Vamos a chekear si el corredor ya ha sido añadido al grupo actual
        For i = 0 To DG1.Rows.Count - 1
            If CInt(Trim(DG1(4, i).Value)) = lNid Then
                CheckIfCorredorYaAnadido = True : Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Keeps the rider that GetLiderID(1) returns in step with the checkbox. Unticking removes that
    ''' rider's row, and ticking adds a row built from GetDatosCorredor unless the rider is already
    ''' present or the returned name is empty. Nothing happens when no id above 0 comes back.
    ''' </summary>
    Private Sub ChkLider_CheckedChanged(sender As Object, e As EventArgs) Handles ChkLider.CheckedChanged
        Dim i As Short
        Dim lNid As Integer
        Dim iNidCoiSel As Short
        Dim NIdCorredorSel As Integer
        Dim Nb As String
        Dim Dorsal As String = "", EquipoCorrector As String = "", PaisCorredorSel As String = ""

        Dim NuevaRow As System.Windows.Forms.DataGridViewRow
        Dim NuevaCell As System.Windows.Forms.DataGridViewCell

        ' Vamos a sacar el nid del líder del diff y a añadirlo si exisitiera
        lNid = GetLiderID(1)
        If lNid <= 0 Then Exit Sub
        If Not ChkLider.Checked Then
            If CheckIfCorredorYaAnadido(lNid) Then
                ' Ahora buscamos dicho corredor y lo eliminamos
                For i = 0 To DG1.Rows.Count - 1
                    If CInt(Trim(DG1(4, i).Value)) = lNid Then
                        ' Exits after removing the first match, which also avoids continuing the
                        ' loop over indexes shifted by RemoveAt.
                        DG1.Rows.RemoveAt(i) : Exit Sub
                    End If
                Next
            End If
        Else
            If CheckIfCorredorYaAnadido(lNid) Then Exit Sub
            ' Conseguimos los datos del corredor
            Nb = GetDatosCorredor(lNid, 0, EquipoCorrector, PaisCorredorSel, iNidCoiSel, Dorsal)
            ' Lo añadimos al grid
            If Nb <> "" Then
                Try
                    NuevaRow = New System.Windows.Forms.DataGridViewRow()

                    ' Coi
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    ' Column 0 gets iNidCoiSel as it stands after GetDatosCorredor, and the sixth
                    ' column gets Dorsal, in the same argument positions BtnAddGrupo uses.
                    NuevaCell.Value = Trim(iNidCoiSel)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' Nombre
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(Nb)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' Id del Equipo
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(EquipoCorrector)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' iNIdPais
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(PaisCorredorSel)
                    NuevaRow.Cells.Add(NuevaCell)

                    ' NId del corredor
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(lNid)
                    NuevaRow.Cells.Add(NuevaCell)

                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(Dorsal)
                    NuevaRow.Cells.Add(NuevaCell)

                    ' ...por el corredor
                    DG1.Rows.Add(NuevaRow)

                Catch ex As Exception
                End Try
            End If

        End If


    End Sub

    ''' <summary>
    ''' Same add-and-remove logic as ChkLider_CheckedChanged, for the rider GetLiderID(3) returns;
    ''' BtnAdd stores this box as Lider3.
    ''' </summary>
    Private Sub ChkPuntos_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPuntos.CheckedChanged
        Dim i As Short
        Dim lNid As Integer
        Dim iNidCoiSel As Short
        Dim NIdCorredorSel As Integer
        Dim Nb As String
        Dim Dorsal As String = "", EquipoCorrector As String = "", PaisCorredorSel As String = ""

        Dim NuevaRow As System.Windows.Forms.DataGridViewRow
        Dim NuevaCell As System.Windows.Forms.DataGridViewCell

        ' Vamos a sacar el nid del líder del diff y a añadirlo si exisitiera
        lNid = GetLiderID(3)
        If lNid <= 0 Then Exit Sub
        ' Unticking also removes that rider when they were added by dorsal, since the search
        ' matches only on column 4.
        If Not ChkPuntos.Checked Then
            If CheckIfCorredorYaAnadido(lNid) Then
                ' Ahora buscamos dicho corredor y lo eliminamos
                For i = 0 To DG1.Rows.Count - 1
                    If CInt(Trim(DG1(4, i).Value)) = lNid Then
                        DG1.Rows.RemoveAt(i) : Exit Sub
                    End If
                Next
            End If
        Else
            If CheckIfCorredorYaAnadido(lNid) Then Exit Sub
            ' Conseguimos los datos del corredor
            Nb = GetDatosCorredor(lNid, 0, EquipoCorrector, PaisCorredorSel, iNidCoiSel, Dorsal)
            ' Lo añadimos al grid
            If Nb <> "" Then
                Try
                    NuevaRow = New System.Windows.Forms.DataGridViewRow()

                    ' Coi
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(iNidCoiSel)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' Nombre
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(Nb)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' Id del Equipo
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(EquipoCorrector)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' iNIdPais
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(PaisCorredorSel)
                    NuevaRow.Cells.Add(NuevaCell)

                    ' NId del corredor
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(lNid)
                    NuevaRow.Cells.Add(NuevaCell)

                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(Dorsal)
                    NuevaRow.Cells.Add(NuevaCell)

                    ' ...por el corredor
                    DG1.Rows.Add(NuevaRow)

                Catch ex As Exception
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same add-and-remove logic as ChkLider_CheckedChanged, for the rider GetLiderID(2) returns;
    ''' BtnAdd stores this box as Lider2.
    ''' </summary>
    Private Sub ChkMontana_CheckedChanged(sender As Object, e As EventArgs) Handles ChkMontana.CheckedChanged
        Dim i As Short
        Dim lNid As Integer
        Dim iNidCoiSel As Short
        Dim NIdCorredorSel As Integer
        Dim Nb As String
        Dim Dorsal As String = "", EquipoCorrector As String = "", PaisCorredorSel As String = ""

        Dim NuevaRow As System.Windows.Forms.DataGridViewRow
        Dim NuevaCell As System.Windows.Forms.DataGridViewCell

        ' Vamos a sacar el nid del líder del diff y a añadirlo si exisitiera
        lNid = GetLiderID(2)
        If lNid <= 0 Then Exit Sub
        If Not ChkMontana.Checked Then
            If CheckIfCorredorYaAnadido(lNid) Then
                ' Ahora buscamos dicho corredor y lo eliminamos
                For i = 0 To DG1.Rows.Count - 1
                    If CInt(Trim(DG1(4, i).Value)) = lNid Then
                        DG1.Rows.RemoveAt(i) : Exit Sub
                    End If
                Next
            End If
        Else
            ' Ticking when the rider is already listed leaves the grid unchanged, as happens when
            ' BtnAddGrupo ticks this box for a rider it has just added.
            If CheckIfCorredorYaAnadido(lNid) Then Exit Sub
            ' Conseguimos los datos del corredor
            Nb = GetDatosCorredor(lNid, 0, EquipoCorrector, PaisCorredorSel, iNidCoiSel, Dorsal)
            ' Lo añadimos al grid
            If Nb <> "" Then
                Try
                    NuevaRow = New System.Windows.Forms.DataGridViewRow()

                    ' Coi
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(iNidCoiSel)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' Nombre
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(Nb)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' Id del Equipo
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(EquipoCorrector)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' iNIdPais
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(PaisCorredorSel)
                    NuevaRow.Cells.Add(NuevaCell)

                    ' NId del corredor
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(lNid)
                    NuevaRow.Cells.Add(NuevaCell)

                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(Dorsal)
                    NuevaRow.Cells.Add(NuevaCell)

                    ' ...por el corredor
                    DG1.Rows.Add(NuevaRow)

                Catch ex As Exception
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same add-and-remove logic as ChkLider_CheckedChanged, for the rider GetLiderID(5) returns;
    ''' BtnAdd stores this box as Lider5.
    ''' </summary>
    Private Sub ChkJovenes_CheckedChanged(sender As Object, e As EventArgs) Handles ChkJovenes.CheckedChanged
        Dim i As Short
        Dim lNid As Integer
        Dim iNidCoiSel As Short
        Dim NIdCorredorSel As Integer
        Dim Nb As String
        Dim Dorsal As String = "", EquipoCorrector As String = "", PaisCorredorSel As String = ""

        Dim NuevaRow As System.Windows.Forms.DataGridViewRow
        Dim NuevaCell As System.Windows.Forms.DataGridViewCell

        ' Vamos a sacar el nid del líder del diff y a añadirlo si exisitiera
        lNid = GetLiderID(5)
        If lNid <= 0 Then Exit Sub
        If Not ChkJovenes.Checked Then
            If CheckIfCorredorYaAnadido(lNid) Then
                ' Ahora buscamos dicho corredor y lo eliminamos
                For i = 0 To DG1.Rows.Count - 1
                    If CInt(Trim(DG1(4, i).Value)) = lNid Then
                        DG1.Rows.RemoveAt(i) : Exit Sub
                    End If
                Next
            End If
        Else
            If CheckIfCorredorYaAnadido(lNid) Then Exit Sub
            ' Conseguimos los datos del corredor
            Nb = GetDatosCorredor(lNid, 0, EquipoCorrector, PaisCorredorSel, iNidCoiSel, Dorsal)
            ' Lo añadimos al grid
            If Nb <> "" Then
                Try
                    NuevaRow = New System.Windows.Forms.DataGridViewRow()

                    ' Coi
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(iNidCoiSel)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' Nombre
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(Nb)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' Id del Equipo
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(EquipoCorrector)
                    NuevaRow.Cells.Add(NuevaCell)
                    ' iNIdPais
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(PaisCorredorSel)
                    NuevaRow.Cells.Add(NuevaCell)

                    ' NId del corredor
                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(lNid)
                    NuevaRow.Cells.Add(NuevaCell)

                    NuevaCell = New System.Windows.Forms.DataGridViewTextBoxCell()
                    NuevaCell.Value = Trim(Dorsal)
                    NuevaRow.Cells.Add(NuevaCell)

                    ' ...por el corredor
                    DG1.Rows.Add(NuevaRow)

                Catch ex As Exception
                End Try
            End If

        End If

    End Sub
End Class
