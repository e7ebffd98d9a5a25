' Edits the list of competitions attached to one special competition, whose id is held in
' iCodCampeonato. On first paint the form fills the sport combo and the grid. Choosing a sport
' loads its modalities, and choosing a modality queries the active competitions for a derived
' sport code. Añadir and Eliminar each send a "sport,modality,competition" triple to a helper and
' then rebuild the grid. The grid is read back from the special competition's InfoAdicional field.
Imports System.Data.Odbc

Public Class FrmCompeticiones
    ''' <summary>
    ''' Grid row chosen by the latest click; it is copied into iOldSelRow at the end of that click.
    ''' </summary>
    Dim iSelRow As Integer
    ''' <summary>
    ''' Index of the highlighted grid row, or -1 when none. Eliminar acts on this row, and the next
    ''' click uses it to clear the highlight.
    ''' </summary>
    Dim iOldSelRow As Integer
    ''' <summary>
    ''' Lets the Paint handler load data only once.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub FrmCompeticiones_Load(sender As Object, e As EventArgs) Handles Me.Load
        CenterToParent()

        bActivate = False
        iSelRow = -1
        iOldSelRow = -1

    End Sub

    Private Sub FrmCompeticiones_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Paint fires on every redraw, so the flag limits the combo and grid loading to the first
        ' paint, once the form is visible.
        If Not bActivate Then
            bActivate = True

            Call Cargar_Deportes(Nothing, cbDep, "C", "(4,5)")
            Call Cargar_Competiciones()

            ' Button1 stays visible only when nivel_usuario is 99.
            If nivel_usuario <> 99 Then Button1.Visible = False
        End If
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        Dim tmp As String
        Dim iCodmap As Integer

        ' Clearing the combo elsewhere can raise this event with index -1, so nothing is loaded
        ' then.
        If cbDep.SelectedIndex > -1 Then
            tmp = cbDep.SelectedItem.IndiceAlfa

            ' If the lookup fails, idTipoDeporte falls back to 0, and iCodmap does the same below.
            Try
                idTipoDeporte = CInt(GetCampoResultado(tmp, "idTipo"))
            Catch ex As Exception
                idTipoDeporte = 0
            End Try

            Try
                iCodmap = GetCampoResultado(tmp, "idModalidades")
            Catch ex As Exception
                iCodmap = 0
            End Try

            ' The competition combo is emptied so entries from the previous sport don't remain;
            ' the modalities are then reloaded for iCodmap.
            cbCompe.Items.Clear()
            cbMod.Items.Clear()
            Call Cargar_Combo_Modalidad(iCodmap, cbMod)
        End If
    End Sub

    Private Sub btnAñadir_Click(sender As Object, e As EventArgs) Handles btnAñadir.Click
        Dim sParam As String

        ' All three combos must have a selection.
        If cbDep.SelectedIndex = -1 OrElse cbMod.SelectedIndex = -1 OrElse cbCompe.SelectedIndex = -1 Then Exit Sub

        ' Builds the triple in the order Cargar_Competiciones parses it, e.g. sport 7, modality 2,
        ' competition 153 gives "7,2,153".
        sParam = Trim(cbDep.SelectedItem.indice)
        sParam = sParam & "," & Trim(cbMod.SelectedItem.indice)
        sParam = sParam & "," & Trim(cbCompe.SelectedItem.indice)

        Call AnadirCompeticionCompeticionEspecial(iCodCampeonato, sParam)
        Call Cargar_Competiciones()

        ' Clears the modality and competition but keeps the sport for the next addition.
        Call Limpiar_Campos()

    End Sub

    Sub Sacar_Competiciones_MiraRix()
        Dim sqltmp As String
        Dim tabla As DataTable
        Dim i As Integer
        Dim iCodDep As String


        iCodDep = ""

        ' The sport code queried depends on the modality. Modalities 1 and 4 use the sport index,
        ' 2 and 5 add 100, and 3 adds 200. For example, sport 12 with modality 2 queries idDeporte
        ' 112, and any other modality leaves the code empty.
        Select Case cbMod.SelectedItem.indice
            Case 1, 4
                iCodDep = cbDep.SelectedItem.indice
            Case 2, 5
                iCodDep = Trim(cbDep.Items(cbDep.SelectedIndex).indice + 100)
            Case 3
                iCodDep = Trim(cbDep.Items(cbDep.SelectedIndex).indice + 200)
        End Select

        cbCompe.Items.Clear()

        'sacamos las competiciones existentes del deporte seleccionado (solvitas)
        sqltmp = "SELECT * FROM Competiciones WHERE idDeporte = ?"
        ' Only competitions with idEstado 0 are listed.
        sqltmp = sqltmp & " AND idEstado = 0"

        tabla = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idDeporte", iCodDep)
            da.Fill(tabla)
            da.Dispose()
        Catch ex As Exception
            ' On a query error the message shows the SQL and the exception, and the competition
            ' combo stays empty.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If tabla.Rows.Count > 0 Then
            For i = 0 To tabla.Rows.Count - 1
                cbCompe.Items.Add(New ELista(Trim(tabla.Rows(i).Item("nbCompe")), tabla.Rows(i).Item("idCompe")))
            Next
        Else
            MsgBox("NO EXISTEN COMPETICIONES ACTIVAS PARA EL DEPORTE ELEGIDO", MsgBoxStyle.Critical, "")
        End If

        tabla = Nothing

    End Sub

    Sub Limpiar_Campos()
        cbCompe.SelectedIndex = -1
        cbMod.SelectedIndex = -1
    End Sub

    Sub Cargar_Competiciones()
        Dim sqltmp As String
        Dim tabla As DataTable
        Dim arrsCompeticiones() As String
        Dim vCompeticiones() As String
        Dim vCompeticionesII() As String
        Dim islot As Short
        Dim rowX As DataGridViewRow
        Dim cellX As DataGridViewTextBoxCell

        ' Ten columns are created, but only the first six get headers and widths, and each row
        ' gets six cells.
        DG1.ColumnCount = 10
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True

        DG1.Columns(0).HeaderText = "Deporte"
        DG1.Columns(1).HeaderText = "Modalidad"
        DG1.Columns(2).HeaderText = "Competición"
        DG1.Columns(3).HeaderText = "idDeporte"
        DG1.Columns(4).HeaderText = "idModalidad"
        DG1.Columns(5).HeaderText = "idCompe"

        DG1.Columns(0).Width = 200
        DG1.Columns(1).Width = 100
        DG1.Columns(2).Width = 200
        DG1.Columns(3).Width = 70
        DG1.Columns(4).Width = 70
        DG1.Columns(5).Width = 70

        ' Rows are cleared first, so a failed query or an empty InfoAdicional leaves the grid
        ' empty.
        DG1.Rows.Clear()

        'sacamos la competición especial seleccionada
        sqltmp = "SELECT * FROM Competiciones WHERE idCompe = ?"

        tabla = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(iCodCampeonato))
            da.Fill(tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If tabla.Rows.Count > 0 Then
            ' InfoAdicional is split on '#'. The list is the fourth part, so at least four parts
            ' are needed (UBound > 2).
            arrsCompeticiones = Split(Trim(tabla.Rows(0).Item("InfoAdicional")), "#")

            If UBound(arrsCompeticiones) > 2 Then
                ' Entries are separated by "@@@", and each one splits on commas into the sport,
                ' modality and competition codes at positions 0, 1 and 2.
                vCompeticiones = Split(arrsCompeticiones(3), "@@@")

                For islot = 0 To UBound(vCompeticiones)
                    vCompeticionesII = Split(vCompeticiones(islot), ",")

                    rowX = New DataGridViewRow

                    cellX = New DataGridViewTextBoxCell
                    ' The first three cells show names looked up from the codes. The last three
                    ' keep the raw codes that Eliminar sends back.
                    cellX.Value = GetNbConcepto(TipoConceptos.Deportes_Modalidades_Olimpicas, vCompeticionesII(0))
                    rowX.Cells.Add(cellX)

                    cellX = New DataGridViewTextBoxCell
                    cellX.Value = GetNbConcepto(39, vCompeticionesII(1))
                    rowX.Cells.Add(cellX)

                    cellX = New DataGridViewTextBoxCell
                    cellX.Value = GetNbCompe(vCompeticionesII(2))
                    rowX.Cells.Add(cellX)

                    cellX = New DataGridViewTextBoxCell
                    cellX.Value = vCompeticionesII(0)
                    rowX.Cells.Add(cellX)

                    cellX = New DataGridViewTextBoxCell
                    cellX.Value = vCompeticionesII(1)
                    rowX.Cells.Add(cellX)

                    cellX = New DataGridViewTextBoxCell
                    cellX.Value = vCompeticionesII(2)
                    rowX.Cells.Add(cellX)

                    DG1.Rows.Add(rowX)

                Next

            End If

        End If

        tabla = Nothing

    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
    End Sub

    Private Sub cbMod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMod.SelectedIndexChanged
        If cbMod.SelectedIndex > -1 Then Call Sacar_Competiciones_MiraRix()
    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        Dim sParam As String

        ' A row must have been clicked first.
        If iOldSelRow > -1 Then
            If MsgBox("¿Quieres eliminar la competición seleccionada?", MsgBoxStyle.YesNo, "Atención") = MsgBoxResult.No Then Exit Sub

            ' Rebuilds the same "sport,modality,competition" triple from the hidden code columns 3
            ' to 5.
            sParam = Trim(DG1.Item(3, iOldSelRow).Value)
            sParam = sParam & "," & Trim(DG1.Item(4, iOldSelRow).Value)
            sParam = sParam & "," & Trim(DG1.Item(5, iOldSelRow).Value)

            Call EliminarCompeticionCompeticionEspecial(iCodCampeonato, sParam)

            ' Reset because Cargar_Competiciones rebuilds the rows and the old index no longer
            ' applies.
            iOldSelRow = -1

            MsgBox("Competición eliminada.", MsgBoxStyle.Information, "Atención")

            Cargar_Competiciones()
        End If
    End Sub

    Private Sub DG1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick
        Dim isCol As Int16


        ' A grid click also empties the three combos, so an addition starts from a clean
        ' selection.
        cbDep.SelectedIndex = -1
        cbDep.Text = ""
        cbMod.SelectedIndex = -1
        cbMod.Text = ""
        cbCompe.SelectedIndex = -1
        cbCompe.Text = ""

        'Borramos los colores de la anterior fila seleccionada
        If iOldSelRow > -1 Then
            ' Repaints the previously highlighted row white before marking the new one.
            For isCol = 0 To DG1.Columns.Count - 1
                DG1.Item(isCol, iOldSelRow).Style.BackColor = Color.White
            Next
        End If

        ' The row is taken from CurrentRow, not from the event arguments.
        iSelRow = DG1.CurrentRow.Index

        'Vamos recorriendo las distintas columnas de la fila para cambiarles el color de fondo de la celda
        For isCol = 0 To DG1.Columns.Count - 1
            DG1.Item(isCol, iSelRow).Style.BackColor = Color.Yellow
        Next

        iOldSelRow = iSelRow
    End Sub
End Class
