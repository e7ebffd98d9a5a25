''' <summary>
''' Pairs the teams of the selected competition from the provider chosen by the shared Proveedor
''' value (left grid DG1) with Garbeto teams (right grid DG2). On the first paint, both grids get
''' their columns and are filled once. DG1 loses every team already linked to a Garbeto id, and then
''' the Garbeto list loads. A cell click in each grid stores that row's index, and Button3 needs
''' both indexes to confirm a pairing, save it through ActualizarEquipos and drop both rows. Button1
''' switches the Garbeto source between two modes and reloads only DG2.
''' </summary>
Public Class FrmCasarEquipos

    ''' <summary>
    ''' Paint fires on every redraw, so this flag limits the grid loading in Paint to the first
    ''' paint only.
    ''' </summary>
    Dim bActivate As Boolean
    Dim iSource As Integer  '1:Source de DG2 sale de deporte-divi'2:Source sale de Competición
    ''' <summary>
    ''' These hold the row indexes of the current selections in DG1 and DG2, and -1 means nothing is
    ''' selected, which Button3 rejects.
    ''' </summary>
    Dim iRowSDAPISel As Integer
    Dim iRowGarbetoSel As Integer

    Private Sub FrmCasarEquipos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        ' Setting Top to 0 after centring keeps the horizontal centring but pins the form to the
        ' top edge.
        Me.Top = 0
        bActivate = False
        iSource = 1
        Button1.Text = "Sacar Equipos por Deporte (misma Divisón)"
        iRowSDAPISel = -1
        iRowGarbetoSel = -1
    End Sub

    Private Sub FrmCasarEquipos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivate = False Then
            bActivate = True
            Me.Cursor = Cursors.WaitCursor

            ' A Proveedor other than 101 or 100 skips both header and loading calls, so DG1 has no
            ' columns and rows, and the filter loop below runs zero times.
            Select Case Proveedor
                Case 101
                    PonerCabecerasElvitra(DG1)
                    PonerCabecerasGarbeto(DG2)
                    SacarEquiposDeUnaCompeSDAPI(DG1, sdeporteSDAPIsel, idCompeSDAPIsel, 1)
                Case 100
                    PonerCabecerasElvitra(DG1)
                    PonerCabecerasGarbeto(DG2)
                    SacarEquiposDeUnaCompeSTATS(DG1, sdeporteSDAPIsel, idCompeSDAPIsel, idTemporadaSel, 1)
            End Select

            ' Hidden column 2 holds IdGarbeto, and a value above 0 marks a team already matched,
            ' so it is dropped. Removing a row shifts the later indexes, so the scan exits and
            ' restarts after each removal until a full pass removes nothing. Every row must hold a
            ' number there, since CInt throws on empty or non-numeric text.
            Dim bValido As Boolean = False
            Dim iP As Short
            Do Until bValido = True
                bValido = True
                For iP = 0 To DG1.Rows.Count - 1
                    If CInt(Trim(DG1(2, iP).Value)) > 0 Then
                        DG1.Rows.RemoveAt(iP)
                        bValido = False
                        Exit For
                    End If
                Next
            Loop


            ' The first load uses mode 1, matching the iSource value set in Load, so the button
            ' text and the list agree.
            SacarEquiposGarbeto(DG2, idCompeSDAPIsel, 1)

            Me.Cursor = Cursors.Default
        End If


    End Sub

    Public Sub PonerCabecerasElvitra(ByVal DgTmp As DataGridView)
        ' Column 2 is hidden but carries the IdGarbeto value that the filter in Paint reads to
        ' drop teams already linked.
        DgTmp.ColumnCount = 3
        DgTmp.ReadOnly = True
        Select Case Proveedor
            Case 101
                DgTmp.Columns(0).HeaderText = "Nombre SDAPI"
                DgTmp.Columns(0).Width = 250
                DgTmp.Columns(1).HeaderText = "IdSDAPI"
                DgTmp.Columns(1).Width = 160
            Case 100
                DgTmp.Columns(0).HeaderText = "Nombre STATS"
                DgTmp.Columns(0).Width = 250
                DgTmp.Columns(1).HeaderText = "idSTATS"
                DgTmp.Columns(1).Width = 160
            Case Else
                DgTmp.Columns(0).HeaderText = "Nombre SDAPI"
                DgTmp.Columns(0).Width = 250
                DgTmp.Columns(1).HeaderText = "IdSDAPI"
                DgTmp.Columns(1).Width = 160
        End Select
        DgTmp.Columns(2).HeaderText = "IdGarbeto"
        DgTmp.Columns(2).Width = 0
        DgTmp.Columns(2).Visible = False
        DgTmp.AllowUserToAddRows = False
        DgTmp.RowHeadersVisible = False
    End Sub
    Public Sub PonerCabecerasGarbeto(ByVal DgTmp As DataGridView)
        ' Button3 reads the name from column 0 and the id from column 1 of this grid.
        DgTmp.ColumnCount = 2
        DgTmp.ReadOnly = True
        DgTmp.Columns(0).HeaderText = "Nombre Garbeto"
        DgTmp.Columns(0).Width = 250
        DgTmp.Columns(1).HeaderText = "Id Garbeto"
        DgTmp.Columns(1).Width = 160
        DgTmp.AllowUserToAddRows = False
        DgTmp.RowHeadersVisible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        ' The mode alternates, so from 1 a click sets 2 with the competition caption, and the next
        ' click goes back to 1.
        If iSource = 1 Then
            Button1.Text = "Sacar Equipos de Competicion"
            iSource = 2
        Else
            iSource = 1
            Button1.Text = "Sacar Equipos por Deporte (misma División)"
        End If
        SacarEquiposGarbeto(DG2, idCompeSDAPIsel, iSource)
        ' DG2 has just been refilled, so the old index may point at a different team. DG1 is not
        ' reloaded, so its selection stays.
        iRowGarbetoSel = -1
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' CurrentRow can be Nothing, for example when the grid has no rows, so the index is only
        ' taken when a row exists.
        If DG1.CurrentRow IsNot Nothing Then iRowSDAPISel = DG1.CurrentRow.Index
    End Sub
    Private Sub DG1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick
    End Sub

    Private Sub DG2_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If DG2.CurrentRow IsNot Nothing Then iRowGarbetoSel = DG2.CurrentRow.Index
    End Sub
    Private Sub DG2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellContentClick
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Both grids need a selected row before a pairing can be made.
        If iRowGarbetoSel < 0 Or iRowSDAPISel < 0 Then
            MsgBox("ERROR: Tienes que seleccionar los equipos  a casar. Te falta alguno.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If


        Dim iIDGarbeto As Integer
        Dim iidSdapi As String
        Dim nbGarbeto As String
        Dim nbSdapi As String
        Dim Result As MsgBoxResult
        Dim i As Int32

        ' The id text is converted to Integer implicitly and throws if it is not numeric, while
        ' the provider id below stays a string.
        iIDGarbeto = Trim(DG2(1, iRowGarbetoSel).Value)
        iidSdapi = Trim(DG1(1, iRowSDAPISel).Value)

        nbGarbeto = Trim(DG2(0, iRowGarbetoSel).Value)
        nbSdapi = Trim(DG1(0, iRowSDAPISel).Value)

        ' The prompts differ only in the provider label shown for the left-hand team.
        Select Case Proveedor
            Case 101
                Result = MsgBox("Vas a Casar nbSDAPI = ---" & Trim(nbSdapi) & "--- con nbGarbeto = --- " & nbGarbeto & "---. ¿Quieres continuar?", MsgBoxStyle.YesNo, "Atención")
            Case 100
                Result = MsgBox("Vas a Casar nbSTATS = ---" & Trim(nbSdapi) & "--- con nbGarbeto = --- " & nbGarbeto & "---. ¿Quieres continuar?", MsgBoxStyle.YesNo, "Atención")
            Case Else
                Result = MsgBox("Vas a Casar nbSDAPI = ---" & Trim(nbSdapi) & "--- con nbGarbeto = --- " & nbGarbeto & "---. ¿Quieres continuar?", MsgBoxStyle.YesNo, "Atención")
        End Select
        If Result = MsgBoxResult.Yes Then
            ' After saving, both rows are removed by their stored indexes so the paired teams
            ' leave both lists.
            ActualizarEquipos(iIDGarbeto, iidSdapi)
            DG1.Rows.RemoveAt(iRowSDAPISel)
            DG2.Rows.RemoveAt(iRowGarbetoSel)
        Else
            ' On No, every cell of both selected rows gets a white background.
            For i = 0 To DG2.ColumnCount - 1
                DG2(i, iRowGarbetoSel).Style.BackColor = Drawing.Color.White
            Next
            For i = 0 To DG1.ColumnCount - 1
                DG1(i, iRowSDAPISel).Style.BackColor = Drawing.Color.White
            Next
        End If
        ' Both indexes are reset after either answer, so the next pairing needs a fresh click in
        ' each grid.
        iRowGarbetoSel = -1
        iRowSDAPISel = -1
    End Sub
End Class
