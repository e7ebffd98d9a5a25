''' <summary>
''' Edits two position-to-points tables held in the shared dataset DsBaseDatos: one for drivers
''' (dgP, TablaPuntosCarrera) and one for makes (dgM, PuntosCarreraMarcas). On load, each grid gets
''' its two columns and is then filled from its table with the rows whose Puesto is above zero. Each
''' update button first checks that every grid cell is numeric. It then empties the matching table
''' and rebuilds it from the grid rows in grid order.
''' </summary>
Public Class FrmPuntos

	Private Sub FrmPuntos_Load(sender As Object, e As EventArgs) Handles Me.Load
		CenterToParent()

		' Headers must come first, because SacarPuntos adds rows of two cells, which needs
		' ColumnCount already set to 2.
		PonerCabeceras(dgP)
		PonerCabeceras(dgM)

		SacarPuntos(dgP, "TablaPuntosCarrera")
		SacarPuntos(dgM, "PuntosCarreraMarcas")

	End Sub


	Sub PonerCabeceras(ByVal dg1 As DataGridView)

		dg1.ColumnCount = 2
		dg1.Rows.Clear()

		dg1.Columns(0).HeaderText = "Puesto"
		dg1.Columns(1).HeaderText = "Puntos"


		dg1.Columns(0).Width = 100
		dg1.Columns(1).Width = 100

		' Keeps the blank new-row line for adding positions; the update handlers and
		' checkDGNumerico skip it via IsNewRow.
		dg1.AllowUserToAddRows = True

	End Sub


	Sub SacarPuntos(ByVal dg1 As DataGridView, ByVal nbTable As String)
		Dim dt As DataTable = DsBaseDatos.Tables(nbTable)
		Dim select1 As String = "Puesto > 0"
		Dim foundRows() As DataRow

		' Use the Select method to find the data. 
		foundRows = dt.Select(select1)
		Dim int As Short
		Dim cellItem As DataGridViewTextBoxCell
		' With no matching rows, UBound returns -1 and the loop never runs, leaving the grid
		' empty.
		For int = 0 To UBound(foundRows)
			Dim row As New DataGridViewRow()
			cellItem = New DataGridViewTextBoxCell()
			cellItem.Value = foundRows(int).Item("Puesto")
			row.Cells.Add(cellItem)

			cellItem = New DataGridViewTextBoxCell()
			cellItem.Value = foundRows(int).Item("PuntosCarrera")
			row.Cells.Add(cellItem)

			dg1.Rows.Add(row)
		Next
	End Sub


	Private Sub BtnActP_Click(sender As Object, e As EventArgs) Handles BtnActP.Click

		If checkDGNumerico(dgP) Then

			Dim dt As DataTable = DsBaseDatos.Tables.Item("TablaPuntosCarrera")
			Dim rows As DataRow
			' The table is emptied only after validation passes, so a failed check leaves the
			' stored points as they were; grid rows (1,25) and (2,18) become exactly those two
			' table rows.
			dt.Rows.Clear()
			Dim int As Short

			For int = 0 To dgP.Rows.Count - 1
				If dgP.Rows(int).IsNewRow Then Continue For
				rows = dt.NewRow
				rows.Item("Puesto") = Trim(dgP.Item(0, int).Value)
				rows.Item("PuntosCarrera") = Trim(dgP.Item(1, int).Value)
				dt.Rows.Add(rows)
			Next
			MsgBox("Tabla de Puesto/Puntos de Pilotos actualizada.", MsgBoxStyle.Information)
		Else
			MsgBox("Todos los valores (Puesto, Puntos) de los pilotos deben ser númericos.", MsgBoxStyle.Critical, "Atención")
		End If

	End Sub

	Private Sub BtnActM_Click(sender As Object, e As EventArgs) Handles BtnActM.Click

		If checkDGNumerico(dgM) Then

			Dim dt As DataTable = DsBaseDatos.Tables.Item("PuntosCarreraMarcas")
			Dim rows As DataRow
			dt.Rows.Clear()
			Dim int As Short

			For int = 0 To dgM.Rows.Count - 1
				If dgM.Rows(int).IsNewRow Then Continue For
				rows = dt.NewRow
				rows.Item("Puesto") = Trim(dgM.Item(0, int).Value)
				rows.Item("PuntosCarrera") = Trim(dgM.Item(1, int).Value)
				dt.Rows.Add(rows)
			Next
			MsgBox("Tabla de Puesto/Puntos de Pilotos actualizada.", MsgBoxStyle.Information)
		Else
			MsgBox("Todos los valores (Puesto, Puntos) de los equipos deben ser númericos.", MsgBoxStyle.Critical, "Atención")
		End If

	End Sub

	Function checkDGNumerico(ByVal dg1 As DataGridView) As Boolean
		' Keeps scanning after the first bad cell, and any cell that is not numeric, including an
		' empty one (Nothing), makes the result False.
		checkDGNumerico = True
		Dim cl As Integer
		Dim fi As Integer
		For cl = 0 To dg1.Columns.Count - 1
			For fi = 0 To dg1.Rows.Count - 1
				If Not dg1.Rows(fi).IsNewRow AndAlso Not IsNumeric(dg1.Item(cl, fi).Value) Then
					checkDGNumerico = False
				End If
			Next
		Next

	End Function

End Class
