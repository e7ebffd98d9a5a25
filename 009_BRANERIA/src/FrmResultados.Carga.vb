' Shows and records the results of one preset competition test, described by strPruebaSel. The
' load handler fills each selector through the Cargar_ helpers, selects the entry matching
' strPruebaSel and locks it, then loads existing results. btnAñadir_Click validates with
' Comprobar_Datos_Entrada, stores the result, records medals for classifications 1 to 3, updates
' the agenda state and reloads the results. The shared idTipoDeporte decides which fields are
' required and how fields reset after each entry. Rellenar_Combo_Finales fills the finals selector
' from CalendarioPruebas only when the phase has indice 1.
Partial Public Class FrmResultados
	Inherits System.Windows.Forms.Form

		Private Sub FrmResultados_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			bRefrescar = True
			Me.CenterToParent()
			SacarCabecerarDG()

			' Each selector follows the same pattern: fill it, select the item whose indice
			' matches strPruebaSel, then disable it. If no item matches, the combo stays
			' unselected and disabled, so Comprobar_Datos_Entrada stops at that field's check.
			Cargar_Deportes(Nothing, cbDep, "C", "(1,2,3)")
			idTipoDeporte = GetTipoDeporteOlimpico(strPruebaSel.idDeporte)
			Dim i As Integer
			For i = 0 To cbDep.Items.Count - 1
				If strPruebaSel.idDeporte = cbDep.Items(i).indice Then
					cbDep.SelectedIndex = i
					Exit For
				End If
			Next
			cbDep.Enabled = False

			Cargar_ModalidadesEnDeporte(Nothing, cbMod, "C")
			For i = 0 To cbMod.Items.Count - 1
				If strPruebaSel.idModalidad = cbMod.Items(i).indice Then
					cbMod.SelectedIndex = i
					Exit For
				End If
			Next
			cbMod.Enabled = False

			Cargar_Fases(Nothing, cbFas, "C")
			For i = 0 To cbFas.Items.Count - 1
				If strPruebaSel.idFase = cbFas.Items(i).indice Then
					cbFas.SelectedIndex = i
					Exit For
				End If
			Next
			cbFas.Enabled = False

			' Tests and subtests are loaded from the preset ids in strPruebaSel, not from the
			' combo selections above.
			Cargar_Pruebas(strPruebaSel.idDeporte, Nothing, cbPru, "C")
			For i = 0 To cbPru.Items.Count - 1
				If strPruebaSel.idPrueba = cbPru.Items(i).indice Then
					cbPru.SelectedIndex = i
					Exit For
				End If
			Next
			cbPru.Enabled = False

			Cargar_SubPruebas(strPruebaSel.idDeporte, strPruebaSel.idPrueba, Nothing, cbSubPru, "C")
			For i = 0 To cbSubPru.Items.Count - 1
				If strPruebaSel.idSubprueba = cbSubPru.Items(i).indice Then
					cbSubPru.SelectedIndex = i
					Exit For
				End If
			Next
			cbSubPru.Enabled = False

			Cargar_SeriesGrupos(strPruebaSel.idDeporte, strPruebaSel.idPrueba, Nothing, CbSerie, "C")
			For i = 0 To CbSerie.Items.Count - 1
				If strPruebaSel.idSerie = CbSerie.Items(i).indice Then
					CbSerie.SelectedIndex = i
					Exit For
				End If
			Next
			' The series stays editable when the preset series has indice 0 or is not in the list;
			' any other series stays locked like the fields above it.
			If CbSerie.SelectedItem Is Nothing OrElse CbSerie.SelectedItem.indice = 0 Then
				CbSerie.Enabled = True
			Else
				CbSerie.Enabled = False
			End If

			TxtTexto.Text = TextoPrueba
			' The copy-paste button is only shown for sport type 1.
			If idTipoDeporte <> 1 Then
				btnCopyPaste.Visible = False
			End If

			' Participant types 1 and 3 show the add button, and type 3 relabels it. Type 2 hides
			' it, and any other value leaves the button as designed.
			Select Case strPruebaSel.idTipoParticipante
				Case 1
					BtnDeportista.Visible = True
				Case 3
					BtnDeportista.Visible = True
					BtnDeportista.Text = "Añadir Grupo"
				Case 2
					BtnDeportista.Visible = False
			End Select

			InicializarCampos()
			Sacar_Resultados()
			' Copy-paste is disabled as soon as the test already has results.
			If DG1.RowCount > 0 Then
				btnCopyPaste.Enabled = False
			End If

			' The summary frame is shown, with ChkSuma checked, only when the test has subtests.
			If cbSubPru.Items.Count > 0 Then
				FrameGeneral.Visible = True
				ChkSuma.CheckState = CheckState.Checked
			Else
				FrameGeneral.Visible = False
			End If
			' Both row trackers start at -1 after the grid has been filled.
			iRowActualRES = -1
			iRowAnteriorRES = -1
		End Sub

	Private Sub cbDep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged
		If cbDep.SelectedIndex < 0 Then Exit Sub
		' Selecting the sport during load sets idTipoDeporte again from the chosen item, replacing
		' the value computed from strPruebaSel.
		idTipoDeporte = GetTipoDeporteOlimpico(cbDep.Items(cbDep.SelectedIndex).indice)
		Dim iModalidad As Integer = GetModalidadDeporteOlimpico(cbDep.Items(cbDep.SelectedIndex).indice)
	End Sub

	Private Sub btnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAñadir.Click
		' Nothing is stored unless validation passes. Medals are added only after
		' Añadir_Resultados has run.
		If Comprobar_Datos_Entrada() = False Then Exit Sub

		Añadir_Resultados()

		' A medal is recorded only for classification indice 1, 2 or 3, passing "L" for the local
		' side with its indicealfa. The visitor block below does the same with "V" and is skipped
		' when no visitor classification is selected.
		If Me.cbClfLOC.SelectedIndex <> -1 Then
			Select Case Me.cbClfLOC.Items(Me.cbClfLOC.SelectedIndex).indice
				Case 1, 2, 3
					Medallero_Añadir("L", Me.cbLOC.SelectedItem.indicealfa, Me.cbClfLOC.Items(Me.cbClfLOC.SelectedIndex).indice)
			End Select
		End If

		If Me.cbClfVIS.SelectedIndex <> -1 Then
			Select Case Me.cbClfVIS.Items(Me.cbClfVIS.SelectedIndex).indice
				Case 1, 2, 3
					Medallero_Añadir("V", Me.cbVIS.SelectedItem.indicealfa, Me.cbClfVIS.Items(Me.cbClfVIS.SelectedIndex).indice)
			End Select
		End If

		' idAgenda is compared as text, so only the exact string "0" skips the agenda update.
		If idAgenda <> "0" Then
			Cambiar_Estado_Agenda()
		End If
		Sacar_Resultados()


		' Type 1 clears the athlete and classification but keeps the result type for fast entry,
		' and type 3 clears through Limpiar_Campos. Every type clears txtRES.
		Select Case idTipoDeporte
			Case 1
				'SOLO PUESTO
				Me.cbLOC.SelectedIndex = -1

				Me.cbClfLOC.SelectedIndex = -1
				' The place moves on to the next position for the next entry. For example, "3"
				' becomes "4". CInt cannot fail here because validation already required a numeric
				' place when idTipoDeporte is 1.
				Me.txtPTO.Text = Trim(CInt(Trim(Me.txtPTO.Text)) + 1)
			Case 3
				Limpiar_Campos()
		End Select
		Me.txtRES.Text = ""

	End Sub
	''' <summary>
	''' Shows a message and returns False at the first failing check, in the order sport, modality,
	''' test, phase, classification, then the type-specific checks. It returns True only when every
	''' check passes.
	''' </summary>
	Function Comprobar_Datos_Entrada() As Boolean
		Dim bComprobar As Boolean = False


		If Me.cbDep.SelectedIndex = -1 Then
			MsgBox("DEBE INDICAR EL DEPORTE", MsgBoxStyle.Exclamation, "")
			Exit Function
		End If

		If Me.cbMod.SelectedIndex = -1 Then
			MsgBox("DEBE INDICAR LA MODALIDAD DEL DEPORTE", MsgBoxStyle.Exclamation, "")
			Exit Function
		End If


		If Me.cbPru.SelectedIndex = -1 Then
			MsgBox("DEBE INDICAR LA PRUEBA", MsgBoxStyle.Exclamation, "")
			Exit Function
		End If
		If Me.cbFas.SelectedIndex = -1 Then
			MsgBox("DEBE INDICAR LA FASE", MsgBoxStyle.Exclamation, "")
			Exit Function
		End If

		If Me.cbClfLOC.SelectedIndex < 0 Then
			MsgBox("HAY QUE ELEGIR UN TIPO de CLASIFICACION/MEDALLAS", MsgBoxStyle.Exclamation, "")
			Exit Function
		End If
		'VALIDACION DE DATOS
		If (idTipoDeporte = 1 AndAlso (Trim(txtPTO.Text) = "" _
					 OrElse Not IsNumeric(txtPTO.Text))) Then
			' Type 1 needs a non-blank numeric place here, which is what lets btnAñadir_Click
			' increment it with CInt.
			MsgBox("EL PUESTO DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
			Exit Function
		End If

		Select Case idTipoDeporte
			Case 1
				If Me.cbLOC.SelectedIndex = -1 Then
					MsgBox("DEBE INDICAR EL NOMBRE DEL DEPORTISTA", MsgBoxStyle.Exclamation, "")
					Exit Function
				End If
				If Me.cbTipoRes.SelectedIndex = -1 Then
					MsgBox("DEBE SELECCIONAR TIPO DE RESULTADO", MsgBoxStyle.Exclamation, "")
					Exit Function
				End If

			Case 3
				If Me.cbLOC.SelectedIndex = -1 Then
					MsgBox("DEBE INDICAR EL NOMBRE DEL GANADOR", MsgBoxStyle.Exclamation, "")
					Exit Function
				End If
				If Me.cbVIS.SelectedIndex = -1 Then
					MsgBox("DEBE INDICAR EL NOMBRE DEL PERDEDOR", MsgBoxStyle.Exclamation, "")
					Exit Function
				End If

		End Select
		' This result-type check applies to every sport type, not only type 1.
		If Me.cbTipoRes.SelectedIndex < 0 Then
			MsgBox("DEBE INDICAR EL TIPO DE RESULTADO", MsgBoxStyle.Exclamation, "")
			Exit Function
		End If


		bComprobar = True
		Return bComprobar
	End Function
	Private Sub cbPru_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPru.SelectedIndexChanged
		If cbPru.SelectedIndex = -1 Then Exit Sub
	End Sub

	Private Sub cbSubPru_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSubPru.SelectedIndexChanged
		If cbSubPru.SelectedIndex = -1 Then Exit Sub
		' bRefrescar is set to True at the start of the load handler.
		If bRefrescar = False Then Exit Sub

	End Sub

	Private Sub cbFas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFas.SelectedIndexChanged
		If cbFas.SelectedIndex = -1 Then Exit Sub

	End Sub

	''' <summary>
	''' The combo is cleared and hidden first, so each early exit leaves it empty and hidden.
	''' </summary>
	Sub Rellenar_Combo_Finales()
		Dim oRs As ADODB.Recordset
		Dim indice As Integer

		cbNroFinal.Items.Clear()
		indice = 0
		cbNroFinal.Visible = False
		If cbFas.SelectedIndex < 0 Then Exit Sub
		If cbFas.Items(cbFas.SelectedIndex).indice <> 1 Then Exit Sub

		cbNroFinal.Visible = True
		cbNroFinal.Enabled = True
		sql = "SELECT DISTINCT Orden, abrPrueba FROM CalendarioPruebas"
		sql = sql & " WHERE idCompe = " & Trim(iCodCampeonato)
		sql = sql & " AND  idCal = " & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
		' The modality indice is compared as text, so its single quotes are doubled. The other ids
		' are concatenated unquoted as numbers.
		sql = sql & "   AND session_id_GSM  = '" & Replace(Trim(cbMod.Items(cbMod.SelectedIndex).indice), "'", "''") & "'"
		sql = sql & "   AND idPrueba  = " & Trim(cbPru.Items(cbPru.SelectedIndex).indice)
		sql = sql & "   AND Jornada   = 1"
		sql = sql & " ORDER BY Orden"

		oRs = New ADODB.Recordset
		oRs.Open(sql, bdMySQL)
		While oRs.EOF = False
			' There is no fall-through between Case branches, so sports 13, 38 and 49 add nothing.
			' Sport 41 adds "Final " plus T_LETRAS of Orden for each row and leaves the choice to
			' the user. Any other sport adds "Final", selects the first item and locks the combo.
			Select Case cbDep.Items(cbDep.SelectedIndex).indice
				Case 13
				Case 38
				Case 41
					cbNroFinal.Items.Add(New ELista("Final " & Trim(T_LETRAS(oRs.Fields("Orden").Value)), oRs.Fields("Orden").Value))
				Case 49
				Case Else
					cbNroFinal.Items.Add(New ELista("Final", oRs.Fields("Orden").Value))
					cbNroFinal.SelectedIndex = 0
					cbNroFinal.Enabled = False
			End Select

			oRs.MoveNext()
		End While
		oRs.Close()
		oRs = Nothing
		' The winner frame is shown even when the query returned no rows.
		FrameGanador.Visible = True
	End Sub

End Class
