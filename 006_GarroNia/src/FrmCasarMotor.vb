''' <summary>
''' A WinForms screen for matching provider competitions with local data, branching on the shared
''' Proveedor value: 101 and any unlisted value take the SDAPI path, and 100 takes the Stats path.
''' Load fills the sport combo (Cb1) and the user or season combo (CbidSDAPI). Picking a sport fills
''' the competition grid DG1, and clicking a row marks it in OldSelRow. The action buttons then read
''' that row's column 4 as the competition id. They load rounds or teams into DGV2, show XML, save
''' round names, or open FrmCasarEquipos.
''' </summary>
Public Class FrmCasarMotor
    ''' <summary>
    ''' Grid index of the highlighted DG1 row, or -1 when none is chosen. Every button that acts on
    ''' a competition checks it first.
    ''' </summary>
    Dim OldSelRow As Integer = -1
    ''' <summary>
    ''' Text key (indicealfa) of the chosen sport, passed to the round, team and XML loaders.
    ''' </summary>
    Dim sdeporte As String
    ''' <summary>
    ''' Numeric key (indice) of the chosen sport, used only by the SDAPI round loader.
    ''' </summary>
    Dim idDeporteSel As Integer

    Private Sub FrmCasarMotor_FormClosing(sender As Object, _
                                          e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing


    End Sub

    ''' <summary>
    ''' Sets up the combos for the active provider. The results panel Frame10 stays hidden until
    ''' Button2 or Button6 fills it.
    ''' </summary>
    Private Sub FrmCasarMotor_Load(sender As System.Object, _
                                   e As System.EventArgs) _
        Handles Me.Load

        Me.Top = 0
        Me.Left = 0

        ' Case 101 and Case Else run the same steps, so an unknown provider behaves like SDAPI.
        Select Case Proveedor
            Case 101
                Me.Text = "Competiciones SDAPI"
                Frame10.Visible = False
                SDAPI_CargarDeportesSDAPI(Cb1)
                SDAPI_CargarUsuariosSDAPI(CbidSDAPI)
                ' Selecting index 0 fires CbidSDAPI_SelectedIndexChanged, which also sets
                ' Usuario_SDAPI. The Items.Item(0) read assumes the user list came back non-empty.
                CbidSDAPI.SelectedIndex = 0
                TxtUserSDAPI.Text = CbidSDAPI.Items.Item(0).indicealfa
            Case 100
                Me.Text = "Competiciones STats"
                Frame10.Visible = False
                Frame7.Visible = True
                Frame7.Text = "Stats: Elije una temporada"
                TxtUserSDAPI.Visible = False
                ' For Stats the same combo holds seasons instead of users, and the user text box
                ' is hidden.
                LoadTemporadaStats(CbidSDAPI)
                Stats_CargarDeportes(Cb1)
            Case Else
                Frame10.Visible = False
                SDAPI_CargarDeportesSDAPI(Cb1)
                SDAPI_CargarUsuariosSDAPI(CbidSDAPI)
                CbidSDAPI.SelectedIndex = 0
                TxtUserSDAPI.Text = CbidSDAPI.Items.Item(0).indicealfa
        End Select

    End Sub

    ''' <summary>
    ''' Reloads DG1 with the competitions of the newly chosen sport. Headers are set first, then old
    ''' rows are cleared before the provider loader adds new ones.
    ''' </summary>
    Private Sub Cb1_SelectedIndexChanged(sender As System.Object, _
                                         e As System.EventArgs) _
        Handles Cb1.SelectedIndexChanged

        ' The old row index no longer points at anything once the grid is rebuilt, so the
        ' selection is dropped.
        OldSelRow = -1

        Select Case Proveedor
            Case 100

            Case 101

        End Select

        Select Case Proveedor
            Case 101
                If Cb1.SelectedIndex > -1 Then
                    PonerCabecerasCompeSDAPI(DG1)
                    ' Both keys are kept because later handlers read the fields, not Cb1.
                    idDeporteSel = Cb1.SelectedItem.indice
                    sdeporte = Cb1.SelectedItem.indicealfa
                    DG1.Rows.Clear()
                    LoadCompeticionesDeporte(DG1, Cb1.SelectedItem.indicealfa)
                End If
            Case 100
                If Cb1.SelectedIndex > -1 Then
                    PonerCabecerasCompeSTATS(DG1)
                    idDeporteSel = Cb1.SelectedItem.indice
                    sdeporte = Cb1.SelectedItem.indicealfa
                    DG1.Rows.Clear()
                    LoadCompeticionesStastDeporte(DG1, Cb1.SelectedItem.indicealfa)
                End If

            Case Else
                If Cb1.SelectedIndex > -1 Then
                    PonerCabecerasCompeSDAPI(DG1)
                    idDeporteSel = Cb1.SelectedItem.indice
                    sdeporte = Cb1.SelectedItem.indicealfa
                    DG1.Rows.Clear()
                    LoadCompeticionesDeporte(DG1, Cb1.SelectedItem.indicealfa)
                End If


        End Select


    End Sub

    Private Sub BtnSalir_Click(sender As System.Object, _
                               e As System.EventArgs) _
        Handles BtnSalir.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Records the row as chosen without changing its colour. The click handlers do the
    ''' highlighting.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(sender As System.Object, _
                                    e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles DG1.CellDoubleClick
        Dim id As Int16
        id = DG1.CurrentCell.RowIndex
        OldSelRow = id


    End Sub

    ''' <summary>
    ''' Loads the rounds of the chosen competition into DGV2 as a single-column list.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, _
                              e As System.EventArgs) _
        Handles Button2.Click
        Dim id As String

        ' Stops with a message until a competition row has been chosen.
        If OldSelRow < 0 Then
            MsgBox("Hay que elegir una competicion", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        ' A narrow panel suits the one-column round list. Button5 (save rounds) is shown and
        ' Button1 (open team matching) is hidden, the reverse of Button6.
        Frame10.Width = 204
        DGV2.Width = 190
        Button5.Visible = True
        Button1.Visible = False
        Frame10.Visible = True
        Select Case Proveedor
            Case 101
                id = Me.DG1.Item(4, OldSelRow).Value
                Call PonerCabecerasRondas()
                SacarRondasDeUnaCompeSDAPI(DGV2, sdeporte, idDeporteSel, id, 1)
            Case 100
                ' Stats rounds depend on a season, so a missing season restores the cursor and
                ' aborts.
                If CbidSDAPI.SelectedIndex < 0 Then
                    Cursor = Cursors.Default
                    MsgBox("HAY QUE ELEGIR UNA TEMPORADA.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                id = Me.DG1.Item(4, OldSelRow).Value
                ' Also stores the id in the shared strSTATS structure, alongside passing only
                ' sport and season to LoadRondasStast.
                strSTATS.idCompeSTATS = Me.DG1.Item(4, OldSelRow).Value
                Call PonerCabecerasRondas()
                LoadRondasStast(DGV2, sdeporte, CbidSDAPI.SelectedItem.indice)
            Case Else
                'MODIFICAR EN UN FUTURO
                id = Me.DG1.Item(4, OldSelRow).Value
                Call PonerCabecerasRondas()
                SacarRondasDeUnaCompeSDAPI(DGV2, sdeporte, idDeporteSel, id, 1)
        End Select


        Cursor = Cursors.Default
        MsgBox("Proceso finalizado", MsgBoxStyle.Information, "Atención")

    End Sub

    ''' <summary>
    ''' Highlights the clicked row yellow and repaints the previous one white, cell by cell across
    ''' every column, so only one row stays marked.
    ''' </summary>
    Private Sub DG1_CellClick(sender As System.Object, _
                              e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles DG1.CellClick

        Dim i As Integer
        Dim fila As Integer
        Dim color As Drawing.Color
        If Me.DG1.CurrentRow Is Nothing Then Exit Sub
        fila = Me.DG1.CurrentRow.Index
        ' With OldSelRow at -1, or after a sport change, there is nothing to unpaint.
        If OldSelRow > -1 Then
            color = Drawing.Color.White
            For i = 0 To Me.DG1.Columns.Count - 1
                Me.DG1.Item(i, OldSelRow).Style.BackColor = color
            Next
        End If

        color = Drawing.Color.Yellow
        ' Stores the new row before painting, since the loop below indexes with OldSelRow.
        OldSelRow = fila

        For i = 0 To Me.DG1.Columns.Count - 1
            Me.DG1.Item(i, OldSelRow).Style.BackColor = color
        Next


    End Sub

    ''' <summary>
    ''' Same highlighting as DG1_CellClick, run again when a cell's content is clicked.
    ''' </summary>
    Private Sub DG1_CellContentClick(sender As System.Object, _
                                     e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles DG1.CellContentClick

        Dim i As Integer
        Dim fila As Integer
        Dim color As Drawing.Color
        If Me.DG1.CurrentRow Is Nothing Then Exit Sub
        fila = Me.DG1.CurrentRow.Index
        If OldSelRow > -1 Then
            color = Drawing.Color.White
            For i = 0 To Me.DG1.Columns.Count - 1
                Me.DG1.Item(i, OldSelRow).Style.BackColor = color
            Next
        End If

        color = Drawing.Color.Yellow
        OldSelRow = fila

        For i = 0 To Me.DG1.Columns.Count - 1
            Me.DG1.Item(i, OldSelRow).Style.BackColor = color
        Next

    End Sub

    ''' <summary>
    ''' Turns DGV2 into one read-only 250-pixel column for round names. Column 0 is what Button5
    ''' later reads.
    ''' </summary>
    Sub PonerCabecerasRondas()
        Me.DGV2.ColumnCount = 1
        Me.DGV2.ReadOnly = True
        Me.DGV2.Columns(0).HeaderText = "Nb Ronda"
        Me.DGV2.Columns(0).Width = 250
    End Sub

    ''' <summary>
    ''' Sets three read-only columns in DGV2: team name, provider id and local id.
    ''' </summary>
    Sub PonerCabecerasEquipos()
        Me.DGV2.ColumnCount = 3
        Me.DGV2.ReadOnly = True
        Me.DGV2.Columns(0).HeaderText = "Nb Equipo"
        Me.DGV2.Columns(0).Width = 170
        ' Only 101 and 100 get a header for column 1. Under any other provider it keeps whatever
        ' header it had before.
        Select Case Proveedor
            Case 101
                Me.DGV2.Columns(1).HeaderText = "idSDAPI"
                Me.DGV2.Columns(1).Width = 145
            Case 100
                Me.DGV2.Columns(1).HeaderText = "idSTATS"
                Me.DGV2.Columns(1).Width = 145
        End Select

        Me.DGV2.Columns(2).HeaderText = "idGarbeto"
        Me.DGV2.Columns(2).Width = 75
    End Sub

    ''' <summary>
    ''' Shows the XML of the chosen competition, always asking for page 1. Stats also needs the
    ''' selected season.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, _
                              e As System.EventArgs) _
        Handles Button3.Click

        Dim id As String

        If OldSelRow < 0 Then
            MsgBox("Hay que elegir una competicion", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        Select Case Proveedor
            Case 101
                id = Me.DG1.Item(4, OldSelRow).Value
                Call VerXMlCompe1PaginaSDAPI(sdeporte, id, 1)
            Case 100
                If CbidSDAPI.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UNA TEMPORADA.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                id = Me.DG1.Item(4, OldSelRow).Value
                VerXMlCompe1PaginaStats(sdeporte, id, CbidSDAPI.SelectedItem.indice, 1)
            Case Else
                'MODIFICAR EN UN FUTURO
                id = Me.DG1.Item(4, OldSelRow).Value
                Call VerXMlCompe1PaginaSDAPI(sdeporte, id, 1)

        End Select


    End Sub

    ''' <summary>
    ''' Shows the XML for the chosen sport, and does nothing when no sport is selected.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, _
                              e As System.EventArgs) _
        Handles Button4.Click

        If Cb1.SelectedItem Is Nothing Then Exit Sub
        Call SacarXmlDeDeporte(Cb1.SelectedItem.indicealfa)

    End Sub

    ''' <summary>
    ''' Sends each non-blank round name in DGV2 column 0, trimmed, to the provider's module so it is
    ''' added as a round concept. Blank cells are skipped.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, _
                              e As System.EventArgs) _
        Handles Button5.Click

        Dim f As Short
        Dim Cadena As String
        For f = 0 To Me.DGV2.Rows.Count - 1
            Cadena = Trim(Me.DGV2.Item(0, f).Value)
            If Trim(Cadena) <> "" Then
                Select Case Proveedor
                    Case 101
                        Call Mdl_SDAPI2.AnadirAConceptoRondaSDAPI(Cadena)
                    Case 100
                        Call Mdl_Stats2.AnadirAConceptoRondaStats(Cadena)
                    Case Else
                        Call Mdl_SDAPI2.AnadirAConceptoRondaSDAPI(Cadena)

                End Select

            End If
        Next
        MsgBox("Proceso Finalizado", MsgBoxStyle.Information, "Atención")

    End Sub

    ''' <summary>
    ''' Loads the teams of the chosen competition into DGV2 and opens the wider panel. Button1 is
    ''' shown so team matching can follow.
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, _
                              e As System.EventArgs) _
        Handles Button6.Click

        Dim id As String
        If OldSelRow < 0 Then
            MsgBox("Hay que elegir una competicion", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        ' Widened to 400 pixels to fit the three team columns set by PonerCabecerasEquipos.
        Frame10.Width = 400
        DGV2.Width = 390
        Button5.Visible = False
        Button1.Visible = True
        Frame10.Visible = True
        Select Case Proveedor
            Case 101
                id = Me.DG1.Item(4, OldSelRow).Value
                ' Copies competition id, sport and name (DG1 column 0) into variables declared
                ' outside this class before the teams are loaded.
                idCompeSDAPIsel = id
                sdeporteSDAPIsel = sdeporte
                nbCompeSDAPIsel = Me.DG1.Item(0, OldSelRow).Value
                Call PonerCabecerasEquipos()
                SacarEquiposDeUnaCompeSDAPI(DGV2, sdeporte, id, 1)
            Case 100
                If CbidSDAPI.SelectedIndex < 0 Then
                    Cursor = Cursors.Default
                    MsgBox("HAY QUE ELEGIR UNA TEMPORADA.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                id = Me.DG1.Item(4, OldSelRow).Value
                ' Stats also records the season in idTemporadaSel and passes it to the team
                ' loader.
                idTemporadaSel = CbidSDAPI.SelectedItem.indice
                idCompeSDAPIsel = id
                sdeporteSDAPIsel = sdeporte
                nbCompeSDAPIsel = Me.DG1.Item(0, OldSelRow).Value
                Call PonerCabecerasEquipos()
                SacarEquiposDeUnaCompeSTATS(DGV2, sdeporte, id, CbidSDAPI.SelectedItem.indice, 1)
            Case Else
                'MODIFICAR EN UN FUTURO
                id = Me.DG1.Item(4, OldSelRow).Value
                idCompeSDAPIsel = id
                sdeporteSDAPIsel = sdeporte
                nbCompeSDAPIsel = Me.DG1.Item(0, OldSelRow).Value
                Call PonerCabecerasEquipos()
                SacarEquiposDeUnaCompeSDAPI(DGV2, sdeporte, id, 1)

        End Select


        Cursor = Cursors.Default
        MsgBox("Proceso finalizado", MsgBoxStyle.Information, "Atención")
    End Sub

    ''' <summary>
    ''' Keeps the shared Usuario_SDAPI and the text box in step with the combo. Under Stats this
    ''' combo holds seasons, so the same copy happens with season items.
    ''' </summary>
    Private Sub CbidSDAPI_SelectedIndexChanged(sender As System.Object, _
                                               e As System.EventArgs) _
        Handles CbidSDAPI.SelectedIndexChanged

        If CbidSDAPI.SelectedIndex > -1 Then
            Usuario_SDAPI = CbidSDAPI.SelectedItem.indicealfa
            TxtUserSDAPI.Text = CbidSDAPI.SelectedItem.indicealfa
        End If


    End Sub

    ''' <summary>
    ''' Opens FrmCasarEquipos without waiting for it, then drops the local reference.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, _
                              e As System.EventArgs) _
        Handles Button1.Click

        Dim s As FrmCasarEquipos
        s = New FrmCasarEquipos
        s.Show()
        s = Nothing

    End Sub

    ''' <summary>
    ''' Fills the combo with eleven seasons, newest first, each labelled "start-end" with the start
    ''' year as ELista's second argument.
    ''' </summary>
    Public Sub LoadTemporadaStats(cb1 As ComboBox)

        Dim f As Integer
        Dim ano As Integer
        Dim rr As ELista

        cb1.Items.Clear()

        f = My.Computer.Clock.LocalTime.Month
        ano = My.Computer.Clock.LocalTime.Year
        ' From July onward the current season is the one ending next year. For current year Y in
        ' September, ano becomes Y+1 and the first entry reads "Y-(Y+1)". In March ano stays Y,
        ' giving "(Y-1)-Y".
        If f > 6 Then
            ano = ano + 1
        End If

        Dim Cadena As String
        ' f runs 0, -1 … -10, stepping back one year per entry, so the last entry starts ten years
        ' before the first.
        For f = 0 To -10 Step -1
            Cadena = Trim(ano + f - 1) & "-" & Trim(ano + f)
            rr = New ELista(Cadena, ano + f - 1, "")
            cb1.Items.Add(rr)
        Next


    End Sub

End Class
