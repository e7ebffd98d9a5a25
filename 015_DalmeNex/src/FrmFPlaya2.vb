''' <summary>
''' A dialog that builds one play record from a phrase template and saves it. Picking a category in
''' Lst1 fills DG1 with that category's phrases. Choosing a team and players then fills the shared
''' sJugada record. Clicking a phrase row loads its text and replaces the #JA1, #JA2, #EQ1 and #EQ2
''' placeholders with the current player and team choices. Frames and BtnAceptar are revealed step
''' by step, and BtnAceptar_Click completes sJugada and calls GrabarJugada before closing.
''' </summary>
Public Class FrmFPlaya2

    Private Sub FrmFPlaya2_Load(sender As Object, e As EventArgs) Handles Me.Load

        CenterToParent()

        Frame1.Visible = True
        Frame1.Text = Mensajes(656)
        Frame2.Visible = False
        Frame3.Visible = False
        Frame4.Visible = False
        Frame5.Visible = False
        Frame6.Visible = False

        Text = Mensajes(749)

        CargarDeTextos(Lst1, 642, 6)

        BtnAceptar.Text = Mensajes(9)
        ' Accept stays hidden until a phrase row is clicked, so a play cannot be saved without
        ' phrase text.
        BtnAceptar.Visible = False
        BtnCancelar.Text = Mensajes(42)
        BtnCancelar.Visible = True


    End Sub

    Private Sub Lst1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst1.SelectedIndexChanged

        ' Changing the category reloads the grid, so Frame3 and Accept are hidden again until a
        ' new phrase is picked.
        If Lst1.SelectedIndex > -1 Then
            Frame2.Visible = True
            Frame3.Visible = False
            BtnAceptar.Visible = False

            Frame2.Text = Mensajes(751)

            PonerCabecerasDG()
            ' Language 0 is passed as the IDM filter, and the category's INDICE becomes the TIPO
            ' filter.
            CargarFrasesFlex(0, Lst1.SelectedItem.INDICE)

            Frame4.Visible = True
            Frame4.Text = Mensajes(753)
            Frame5.Visible = False
            Frame6.Visible = False

            RbEqL.Text = strEquipos(0).Nombre
            RbEqV.Text = strEquipos(1).Nombre


        Else
            MsgBox(Mensajes(191), MsgBoxStyle.Critical, Mensajes(14))
        End If


    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click

        ' InStr returns a position, and any nonzero value counts as True, so a leftover '#' such
        ' as an unfilled #JA2 placeholder blocks saving.
        If InStr(TxtComentario.Text, "#") Then
            MsgBox(Mensajes(750), MsgBoxStyle.Critical, Mensajes(14))
        Else
            ' The category whose indice is 1 is stored as Hch 111, and every other category as 11.
            If Lst1.SelectedItem.indice = 1 Then
                sJugada.Hch = 111
            Else
                sJugada.Hch = 11
            End If

            sJugada.Comentario = Trim(TxtComentario.Text)
            ' This overwrites the player name that Lst2_SelectedIndexChanged stored in JA1.
            sJugada.JA1 = Trim(IdiomaNarracion)

            GrabarJugada()

            Me.Close()
        End If
    End Sub

    Sub CargarFrasesFlex(ByVal idIdm As Int16, ByVal iTipo As Int16)


        Dim i As Short
        Dim oTabla As DataTable
        Dim filtro As String
        Dim campos As String
        Dim aDatos() As DataRow


        Dim f As DataGridViewRow
        Dim c As DataGridViewCell

        oTabla = DsBaseDatos.Tables("Frases")

        ' The filter is built by concatenation: idIdm 0 and iTipo 3 give "IDM = 0 AND TIPO = 3",
        ' and an iTipo of 0 or less drops the TIPO condition.
        filtro = "IDM = " & Trim(idIdm)
        If iTipo > 0 Then filtro = filtro & " AND TIPO = " & Trim(iTipo)
        campos = "ID"


        aDatos = oTabla.Select(filtro)

        Me.DG1.Rows.Clear()

        ' Select returns an empty array when nothing matches; UBound is then -1, so the loop is
        ' skipped and the grid stays empty.
        For i = 0 To UBound(aDatos)
            f = New DataGridViewRow

            ' The cell order must match PonerCabecerasDG, and DG1_CellMouseClick reads the phrase
            ' ID back from column 2.
            c = New DataGridViewTextBoxCell
            c.Value = Trim(aDatos(i).Item("DESTIPO"))
            f.Cells.Add(c)

            c = New DataGridViewTextBoxCell
            c.Value = Trim(aDatos(i).Item("FRASE"))
            f.Cells.Add(c)

            c = New DataGridViewTextBoxCell
            c.Value = Trim(aDatos(i).Item("ID"))
            f.Cells.Add(c)

            c = New DataGridViewTextBoxCell
            c.Value = Trim(aDatos(i).Item("TIPO"))
            f.Cells.Add(c)

            DG1.Rows.Add(f)

        Next

    End Sub
    Sub PonerCabecerasDG()

        ' The column count is set before Columns(0) to Columns(3) are indexed; setting it later
        ' would make those indexes fail.
        Me.DG1.ColumnCount = 6


        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = True
        Me.DG1.AllowUserToOrderColumns = False

        Me.DG1.ReadOnly = True

        Me.DG1.Columns(0).HeaderText = "Tipo"
        Me.DG1.Columns(1).HeaderText = "Texto"
        Me.DG1.Columns(2).HeaderText = "Id"
        Me.DG1.Columns(3).HeaderText = "idTipo"


        Me.DG1.Columns(0).Width = 100
        Me.DG1.Columns(1).Width = 2000
        Me.DG1.Columns(2).Width = 50
        Me.DG1.Columns(3).Width = 50

    End Sub

    Private Sub DG1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DG1.CellMouseClick
        Dim N As Short
        Dim i As Short
        Dim FRASE As Integer


        ' Header clicks give RowIndex -1 and are ignored.
        N = e.RowIndex
        If N < 0 Then Exit Sub

        ' Earlier highlighted rows stay yellow until CargarFrasesFlex clears and rebuilds the
        ' rows.
        For i = 0 To Me.DG1.Columns.Count - 1
            Me.DG1(i, N).Style.BackColor = Color.Yellow
        Next i


        Frame3.Visible = True
        Frame3.Text = Mensajes(752)

        ' The ID is read back as cell text and implicitly converted to Integer.
        FRASE = Trim(DG1(2, N).Value)

        ' The text is replaced wholesale, discarding manual edits; placeholders are then filled
        ' from whatever lists and team button are currently selected.
        TxtComentario.Text = GetFrase(FRASE, IdiomaNarracion)

        If Lst2.SelectedIndex > -1 Then TxtComentario.Text = Replace(TxtComentario.Text, "#JA1", Lst2.SelectedItem.indicealfa)
        If Lst3.SelectedIndex > -1 Then TxtComentario.Text = Replace(TxtComentario.Text, "#JA2", Lst3.SelectedItem.indicealfa)

        ' #EQ1 gets the chosen team's CorN and #EQ2 the other team's; if neither button is
        ' checked, both team placeholders remain.
        If RbEqL.Checked Then
            TxtComentario.Text = Replace(TxtComentario.Text, "#EQ1", strEquipos(0).CorN)
            TxtComentario.Text = Replace(TxtComentario.Text, "#EQ2", strEquipos(1).CorN)
        End If
        If RbEqV.Checked Then
            TxtComentario.Text = Replace(TxtComentario.Text, "#EQ1", strEquipos(1).CorN)
            TxtComentario.Text = Replace(TxtComentario.Text, "#EQ2", strEquipos(0).CorN)
        End If

        BtnAceptar.Visible = True

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checking one button fires CheckedChanged on both. The unchecked handler's Else branch writes
    ''' the same team as the checked one, so sJugada ends up consistent in either firing order.
    ''' </summary>
    Private Sub RbEqL_CheckedChanged(sender As Object, e As EventArgs) Handles RbEqL.CheckedChanged

        Frame5.Visible = True
        Frame6.Visible = True

        If RbEqL.Checked = True Then

            sJugada.CodEq = strEquipos(0).lCodEq
            sJugada.CodEqA1 = strEquipos(0).lCodEq
            sJugada.Eq = strEquipos(0).Nombre
            sJugada.EqA1 = strEquipos(0).Nombre
            Frame5.Text = strEquipos(0).Nombre
            Frame6.Text = strEquipos(1).Nombre

            ' Side 1 pairs with strEquipos(0) and side 2 with strEquipos(1); Lst2 lists the chosen
            ' side and Lst3 the other.
            VisualizarJugadores(Lst2, 1, 10)
            VisualizarJugadores(Lst3, 2, 10)

            ' Replace only touches placeholders still present, so switching teams after a phrase
            ' is filled leaves already substituted names unchanged.
            TxtComentario.Text = Replace(TxtComentario.Text, "#EQ1", strEquipos(0).CorN)
            TxtComentario.Text = Replace(TxtComentario.Text, "#EQ2", strEquipos(1).CorN)
        Else
            sJugada.CodEq = strEquipos(1).lCodEq
            sJugada.CodEqA1 = strEquipos(1).lCodEq
            sJugada.Eq = strEquipos(1).Nombre
            sJugada.EqA1 = strEquipos(1).Nombre
            Frame5.Text = strEquipos(1).Nombre
            Frame6.Text = strEquipos(0).Nombre

            VisualizarJugadores(Lst2, 2, 10)
            VisualizarJugadores(Lst3, 1, 10)

        End If
    End Sub

    ''' <summary>
    ''' Mirrors RbEqL_CheckedChanged with the two teams swapped; the player lists are reloaded only
    ''' in the checked branch.
    ''' </summary>
    Private Sub RbEqV_CheckedChanged(sender As Object, e As EventArgs) Handles RbEqV.CheckedChanged

        Frame5.Visible = True
        Frame6.Visible = True

        If RbEqV.Checked = True Then

            sJugada.CodEq = strEquipos(1).lCodEq
            sJugada.CodEqA1 = strEquipos(1).lCodEq

            sJugada.Eq = strEquipos(1).Nombre
            sJugada.EqA1 = strEquipos(1).Nombre
            Frame5.Text = strEquipos(1).Nombre
            Frame6.Text = strEquipos(0).Nombre
            VisualizarJugadores(Lst2, 2, 10)
            VisualizarJugadores(Lst3, 1, 10)

            TxtComentario.Text = Replace(TxtComentario.Text, "#EQ1", strEquipos(1).CorN)
            TxtComentario.Text = Replace(TxtComentario.Text, "#EQ2", strEquipos(0).CorN)

        Else
            sJugada.CodEq = strEquipos(0).lCodEq
            sJugada.CodEqA1 = strEquipos(0).lCodEq
            sJugada.Eq = strEquipos(0).Nombre
            sJugada.EqA1 = strEquipos(0).Nombre
            Frame5.Text = strEquipos(0).Nombre
            Frame6.Text = strEquipos(1).Nombre

        End If
    End Sub

    Private Sub Lst2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst2.SelectedIndexChanged
        If Lst2.SelectedIndex > -1 Then
            ' The chosen player fills both the main and first-actor fields, and #JA1 is
            ' substituted into the current text.
            sJugada.NIDJg = Lst2.SelectedItem.indice
            sJugada.NIDJA1 = Lst2.SelectedItem.indice
            sJugada.Jg = Lst2.SelectedItem.indicealfa
            sJugada.JA1 = Lst2.SelectedItem.indicealfa
            TxtComentario.Text = Replace(TxtComentario.Text, "#JA1", sJugada.JA1)

        End If

    End Sub

    Private Sub Lst3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst3.SelectedIndexChanged
        If Lst3.SelectedIndex > -1 Then
            ' The second player fills only the JA2 fields and the #JA2 placeholder.
            sJugada.NIDJA2 = Lst3.SelectedItem.indice
            sJugada.JA2 = Lst3.SelectedItem.indicealfa
            TxtComentario.Text = Replace(TxtComentario.Text, "#JA2", sJugada.JA2)
        End If
    End Sub
End Class
