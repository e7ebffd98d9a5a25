''' <summary>
''' Lists machines from the Seguridad table in a two-column grid, using the shared connection
''' bdMySQL. On the first paint the grid headers are set, then only rows whose InicioCopia falls in
''' the last 15 minutes of UTC are listed. The button lists every matching row with no time limit.
''' iFormatoProcedencia chooses the FinCopia prefix, TRS- or IMP-, that both filters the rows and is
''' removed from the displayed machine name.
''' </summary>
Public Class FrmApp
	''' <summary>
	''' Stays False until the first paint, so that headers are set before the first listing.
	''' </summary>
	Private bActivate As Boolean

	Private Sub FrmApp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Top = 0
		Me.Left = 0
		bActivate = False

	End Sub

	Private Sub FrmApp_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		' Paint fires many times, so this guard makes the setup and initial listing run once.
		If bActivate = False Then
			bActivate = True
			PonerCabecera()
			ListarTransmisores(False)
		End If
	End Sub

	Public Sub PonerCabecera()

		DG1.ColumnCount = 2
		DG1.AllowUserToAddRows = False
		DG1.AllowUserToOrderColumns = True
		DG1.ReadOnly = True
		DG1.Columns(0).HeaderText = "Máquina"
		DG1.Columns(1).HeaderText = "Ultima Actualización"

		DG1.Columns(0).Width = 200
		DG1.Columns(1).Width = 200

	End Sub

	Public Sub ListarTransmisores(ByVal bTodos As Boolean)
		Dim nAlarm As ADODB.Recordset = Nothing
		Dim sConsulta As String
		Dim dHora As Date
		Dim FilaT As System.Windows.Forms.DataGridViewRow
		Dim CeldaT As System.Windows.Forms.DataGridViewCell
		Dim sFechaMinima As String

		' The cutoff is UTC now minus 15 minutes. Example: 10:20:05 UTC gives 10:05:05 on that
		' date, written as yyyy-MM-ddTHH:mm:ss and compared with InicioCopia as text.
		dHora = DateAdd(DateInterval.Minute, -15, My.Computer.Clock.GmtTime)
		sFechaMinima = String.Format("{0:0000}", dHora.Year) & "-" & String.Format("{0:00}", dHora.Month) & "-" & String.Format("{0:00}", dHora.Day)
		sFechaMinima = sFechaMinima & "T" & String.Format("{0:00}", dHora.Hour) & ":" & String.Format("{0:00}", dHora.Minute) & ":" & String.Format("{0:00}", dHora.Second)
		If bTodos = False Then
			sConsulta = "SELECT * FROM Seguridad WHERE InicioCopia >'" & sFechaMinima & "'"
			' A value of 1002 selects the TRS- prefix. Any other value selects IMP-, and the same
			' choice is repeated when rows are displayed.
			If iFormatoProcedencia = 1002 Then
				sConsulta = sConsulta & " AND FinCopia LIKE 'TRS-%'"
			Else
				sConsulta = sConsulta & " AND FinCopia LIKE 'IMP-%'"
			End If
			sConsulta = sConsulta & " ORDER BY InicioCopia DESC"
		Else
			If iFormatoProcedencia = 1002 Then
				sConsulta = "SELECT * FROM Seguridad "
				sConsulta = sConsulta & " WHERE FinCopia LIKE 'TRS-%'"
				sConsulta = sConsulta & " ORDER BY InicioCopia DESC"
			Else
				sConsulta = "SELECT * FROM Seguridad "
				sConsulta = sConsulta & " WHERE FinCopia LIKE 'IMP-%'"
				sConsulta = sConsulta & " ORDER BY InicioCopia DESC"
			End If
		End If

		Try
			' Clearing first stops each call from appending duplicates to earlier results.
			DG1.Rows.Clear()
			nAlarm = New ADODB.Recordset
			nAlarm.Open(sConsulta, bdMySQL)
			While nAlarm.EOF = False
				FilaT = New DataGridViewRow
				CeldaT = New DataGridViewTextBoxCell
				If iFormatoProcedencia = 1002 Then
					' For example, FinCopia "TRS-PC01 " is trimmed and shown as "PC01".
					CeldaT.Value = Replace(Trim(nAlarm.Fields("FinCopia").Value), "TRS-", "")
				Else
					CeldaT.Value = Replace(Trim(nAlarm.Fields("FinCopia").Value), "IMP-", "")
				End If
				FilaT.Cells.Add(CeldaT)
				CeldaT = New DataGridViewTextBoxCell
				CeldaT.Value = Trim(nAlarm.Fields("InicioCopia").Value) & " (UTC)"
				FilaT.Cells.Add(CeldaT)
				DG1.Rows.Add(FilaT)
				nAlarm.MoveNext()
			End While
			nAlarm.Close()
			nAlarm = Nothing
		Catch ex As Exception
			' On error the message is shown, and the grid keeps the rows added before the failure.
			MsgBox(ex.Message)
		Finally
			' After a normal loop nAlarm is Nothing, so this closes the recordset only when an
			' exception left it open.
			If nAlarm IsNot Nothing AndAlso nAlarm.State <> ADODB.ObjectStateEnum.adStateClosed Then
				nAlarm.Close()
			End If
		End Try

	End Sub

	Private Sub Btn1_Click(sender As Object, e As EventArgs) Handles Btn1.Click
		ListarTransmisores(True)
	End Sub
End Class
