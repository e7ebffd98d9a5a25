' Runs the race-classification form: one button places the chosen driver at a position with a gap
' to the leader, one removes a driver, and a one-time setup runs on the form's first paint. The
' setup shows the selection dialogs and fills the race-status and gap-type combos. The indice
' codes of those combo items are what the placement handler later reads back as TipoDiff and what
' CodEstadoCarrera is matched against. In live narration the setup also loads drivers and the
' starting grid from the competition's CGF and CMP XML files. It then sets menu visibility by
' event type (strPrueba.IdClf) and sport (DeporteElegido), and both button handlers end by calling
' ListarClasificacion so the shown standings follow each change.
Partial Friend Class FrmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Checks the typed position and gap, builds the gap text shown in the classification and
	''' gathers sport-specific extras (laps, tyre, qualifying session). It passes them all to
	''' IncluirEnClf for the driver whose id is in TxtNid; any failed check shows a message and
	''' exits before anything is stored.
	''' </summary>
	Private Sub CmdPasar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdPasar.Click
		Dim lNombre As String
		Dim sTiempoCcc As String
		Dim lVueltas As Short
		Dim lTNeumatico As Short
		Dim lDiffTT As String
		' sMotivoVar stays empty unless the sport is 11, the event type is 5 or 11 and ChkQ is
		' ticked.
		Dim sMotivoVar As String = ""
		sTiempoCcc = ""
		' The position must be a positive number, so "0", "-2" or "abc" are rejected.
		If Not IsNumeric(Trim(TxtPuestb(0).Text)) OrElse CShort(Trim(TxtPuestb(0).Text)) <= 0 Then
			MsgBox(MensajesMotor(151), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, mensajesmotor(14))
			Exit Sub
		End If
		' The position cannot exceed the number of drivers in LstPilotos: with 20 listed, 21 is
		' rejected.
		If LstPilotos.Items.Count < CShort(Trim(TxtPuestb(0).Text)) Then
			MsgBox(MensajesMotor(151), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, mensajesmotor(14))
			Exit Sub
		End If

		' A leader (position 1) may be entered with no gap type and gets TipoDiff 0. Any other
		' position needs a selected gap type, whose indice becomes TipoDiff.
		If CbTipoDif.SelectedIndex = -1 And CShort(Trim(TxtPuestb(0).Text)) = 1 Then
			TipoDiff = 0
		ElseIf CbTipoDif.SelectedIndex = -1 Then
			MsgBox(MensajesMotor(154), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesMotor(14))
			Exit Sub
		Else
			TipoDiff = CbTipoDif.SelectedItem.indice
		End If

		' Only non-leaders have their gap checked against the chosen type; types with no check
		' here need no extra input.
		If CShort(Trim(TxtPuestb(0).Text)) <> 1 Then
			'Faltan datos, o están mal o son erróneos
			Select Case TipoDiff
				Case 0 'NoDiff

				Case 6 ' Descinocida
					' An unknown gap is refused when DeporteElegido is 10.
					If DeporteElegido = 10 Then
						MsgBox("La diferencia en Motos no puede ser DESCONOCIDA!!!. hay que poner un valor", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
						Exit Sub
					End If
				Case 1 ' 1Vuelta

				Case 2, 3, 4, 5 ' Vueltas
					' Lap-count gap types need a numeric value in TxtPuestb(1).
					If Trim(TxtPuestb(1).Text) = "" Or Not IsNumeric(TxtPuestb(1).Text) Then
						MsgBox(MensajesMotor(154), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesMotor(14))
						Exit Sub
					End If
				Case 7 ' tiempo
					' A time gap needs a mask that is neither empty nor the zero time "0:00,000".
					If Trim(MskTTotal.Text) = "" Or Trim(MskTTotal.Text) = "0:00,000" Then
						MsgBox(MensajesMotor(154), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesMotor(14))
						Exit Sub
					End If
			End Select
		Else

		End If

		' lDiffTT holds the raw gap value: the masked time for type 7, otherwise the typed lap
		' count.
		If TipoDiff = 7 Then
			lDiffTT = MskTTotal.Text
		Else
			lDiffTT = Trim(TxtPuestb(1).Text)
		End If

		' A leader with a non-time gap has value, text and type cleared, so only a leader entered
		' with a total time keeps a gap.
		If Trim(TxtPuestb(0).Text) = "1" Then
			'Caso particular cuando se entra como líder
			If TipoDiff <> 7 Then
				sTiempoCcc = ""
				TipoDiff = 0
				lDiffTT = ""
			Else
				sTiempoCcc = Trim(MskTTotal.Text) & " " & MensajesMotor(150)
			End If
		Else
			' Non-leaders only reach here with a gap type selected, so SelectedItem is set.
			' Lap-count types prefix the typed number to their own message, so "2" with type 3
			' gives "2 " plus message 146. Commas and periods are then stripped from the whole
			' text, so "1,5" becomes "15". An indice of 8 matches no case and leaves the text
			' empty.
			Select Case CbTipoDif.SelectedItem.indice
				Case 1
					sTiempoCcc = MensajesMotor(144)
					' A one-lap gap is carried only by its text, so the raw value is dropped.
					lDiffTT = ""
				Case 2
					sTiempoCcc = Trim(TxtPuestb(1).Text) & " " & MensajesMotor(145)
					sTiempoCcc = Replace(sTiempoCcc, ",", "")
					sTiempoCcc = Replace(sTiempoCcc, ".", "")
				Case 3
					sTiempoCcc = Trim(TxtPuestb(1).Text) & " " & MensajesMotor(146)
					sTiempoCcc = Replace(sTiempoCcc, ",", "")
					sTiempoCcc = Replace(sTiempoCcc, ".", "")
				Case 4
					sTiempoCcc = Trim(TxtPuestb(1).Text) & " " & MensajesMotor(147)
					sTiempoCcc = Replace(sTiempoCcc, ",", "")
					sTiempoCcc = Replace(sTiempoCcc, ".", "")
				Case 5
					sTiempoCcc = Trim(TxtPuestb(1).Text) & " " & MensajesMotor(148)
					sTiempoCcc = Replace(sTiempoCcc, ",", "")
					sTiempoCcc = Replace(sTiempoCcc, ".", "")
				Case 6
					sTiempoCcc = MensajesMotor(149)
					sTiempoCcc = Replace(sTiempoCcc, ",", "")
					sTiempoCcc = Replace(sTiempoCcc, ".", "")
				Case 7
					sTiempoCcc = Trim(MskTTotal.Text) & " " & MensajesMotor(150)
			End Select
		End If

		' The laps field is read only for sport 11 in event types 1 or 12. Otherwise, or when the
		' field isn't numeric, laps is -1.
		If (DeporteElegido = 11) And (strPrueba.IdClf = 1 Or strPrueba.IdClf = 12) Then
			If IsNumeric(Trim(TxtPuestb(2).Text)) Then
				lVueltas = CShort((Trim(TxtPuestb(2).Text)))
			Else
				lVueltas = -1
			End If
		Else
			lVueltas = -1
		End If

		' The tyre type comes from CbTN's indice for sport 11 only; it is 0 when none is picked or
		' for other sports.
		If (DeporteElegido = 11) Then
			If CbTN.SelectedIndex > -1 Then
				lTNeumatico = CShort((CbTN.SelectedItem.indice))
			Else
				lTNeumatico = 0
			End If

			' For event types 5 and 11, ticking ChkQ records the sub-event number 1, 2 or 3 as
			' text; any other sub-event number leaves it empty.
			If (strPrueba.IdClf = 5 Or strPrueba.IdClf = 11) Then
				If ChkQ.Checked = True Then
					Select Case strPrueba.IdSubPrb
						Case 1
							sMotivoVar = "1"
						Case 2
							sMotivoVar = "2"
						Case 3
							sMotivoVar = "3"
					End Select
				Else
					sMotivoVar = ""
				End If
			End If
		Else
			lTNeumatico = 0
		End If


		' Looks up the driver's name in the Pilotos table by the id in TxtNid before the driver is
		' added.
		lNombre = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", CInt((TxtNid.Text)))
		IncluirEnClf(CInt(TxtNid.Text), lNombre, CShort(Trim(TxtPuestb(0).Text)), lDiffTT, TipoDiff, sTiempoCcc, lVueltas, lTNeumatico, sMotivoVar)
		ListarClasificacion()

		' Closes the entry panel, unlocks the driver list and clears its selection so the next
		' driver can be picked.
		Frame3.Visible = False
		LstPilotos.Enabled = True
		OldRowSel = 0
		If LstPilotos.SelectedIndex > -1 Then
			LstPilotos.SetSelected(LstPilotos.SelectedIndex, False)
		End If

		'GUARDAMOS,  AHORA SIEMPRE GUARDAMOS
		GuardarEstado()
		' This is set only after GuardarEstado has stored the new placement.
		bGenerarClf = True
	End Sub
	Private Sub CmdQuitar1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdQuitar1.Click

		' Removes the driver held in lNidSel from the classification, then unlocks the list, hides
		' the removal panel and redraws the standings.
		QuitarPilotoEnClf(lNidSel)
		LstPilotos.Enabled = True
		Frame9.Visible = False
		ListarClasificacion()
	End Sub

	Private Sub FrmMain_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

	End Sub
	''' <summary>
	''' Paint fires repeatedly, so bActivate makes the setup below run only on the first paint;
	''' later paints exit at once. Order matters here: the dialogs decide sport and event type,
	''' which in turn pick the combo items, files and menus set up afterwards.
	''' </summary>
	Private Sub FrmMain_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

		Dim j As Short
		Dim FrmDir As FrmSelDir2
		Dim FrmTp As FrmTipoPartido
		Dim FrmEspec As FrmEspectadores
		Dim lEst As Short
		Dim lError As MsgBoxResult
		Dim lIdPrb As Short
		Dim sAQue As String

		If bActivate Then Exit Sub
		bActivate = True

		If Not bYaExistia Then
			LoadTextosMarcador(IdiomaDoc)
		End If

		EstadoInterno = 1

		' Writes "1" into the FinR column of DatosGenerales for the current Jornada.
		lIdPrb = SetColInTabla("DatosGenerales", "FinR", "Jornada", CInt(Jornada), "1", 2)

		If bTransmisionOnLine = True Then
			LabelDirecto.Text = MensajesMotor(73)
		Else
			LabelDirecto.Text = MensajesMotor(72)
		End If

'********************************************************************************
'********************************************************************************
'Seleccionamos equipo o competición a la que vamos a sacar datos a direc

		If TipoNarracion = 2 Then
			' Live narration (TipoNarracion 2) first shows the directory selection dialog with
			' iFormatoProcedencia set to FORMATO_ONLINE. In the other mode the online menu is
			' disabled instead.
			iFormatoProcedencia = FORMATO_ONLINE
			FrmDir = New FrmSelDir2
			FrmDir.ShowDialog()
			FrmDir.Dispose()
			FrmDir = Nothing
		Else
			MnOnline.Enabled = False
		End If

		iFormatoProcedencia = 0
		'Seleccionamos el tipo de partido, deporte...
		iFormatoProcedencia = 307
		FrmTp = New FrmTipoPartido
		FrmTp.ShowDialog()
		FrmTp.Dispose()
		FrmTp = Nothing

		PonerCabeceras()


		'Tenemos que verificar que tipo de carrera es para poner los diferentes elementos
		Select Case strPrueba.IdClf
			' Each branch adds six race-status items, and the loop maps position j to a status
			' code. Here the codes are 0, 1, 2, 8, 7, 10, so the item at index 3 has indice 8.
			Case 1, 12
				For j = 0 To 5 'NO - SC - VSC
					Select Case j
						Case 0
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 0, ""))
						Case 1
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 1, ""))
						Case 2
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 2, ""))
						Case 3
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 8, ""))
						Case 4
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 7, ""))
						Case 5
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 10, ""))
					End Select
				Next j

				If DeporteElegido = 11 Then
					Mn_CMs.Visible = True
				End If

				'NO, TMO, TMD, T1v, Tv, TT, T1v, CP, D, Di, DT, PTV
				For j = 0 To 7
					' Gap types get indice j+1, so 1 to 8, with texts from messages 135 to 142;
					' CmdPasar_Click reads these as TipoDiff.
					CbTipoDif.Items.Add(New ELista(MensajesMotor(135 + j), j + 1, ""))
				Next j

				MnBorrarDiferencias.Visible = True

			' For event types 5 and 11 the status codes are 0, 1, 2, 3, 8, 7. Their texts start at
			' message 158 for sport 11 and at 125 otherwise.
			Case 5, 11
				If DeporteElegido = 11 Then
					For j = 0 To 5 'NO - SC - VSC
						Select Case j
							Case 0
								CbCarrera.Items.Add(New ELista(MensajesMotor(158 + j), 0, ""))
							Case 1
								CbCarrera.Items.Add(New ELista(MensajesMotor(158 + j), 1, ""))
							Case 2
								CbCarrera.Items.Add(New ELista(MensajesMotor(158 + j), 2, ""))
							Case 3
								CbCarrera.Items.Add(New ELista(MensajesMotor(158 + j), 3, ""))
							Case 4
								CbCarrera.Items.Add(New ELista(MensajesMotor(158 + j), 8, ""))
							Case 5
								CbCarrera.Items.Add(New ELista(MensajesMotor(158 + j), 7, ""))
						End Select
					Next j
				Else
					For j = 0 To 5 'NO - SC - VSC
						Select Case j
							Case 0
								CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 0, ""))
							Case 1
								CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 1, ""))
							Case 2
								CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 2, ""))
							Case 3
								CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 3, ""))
							Case 4
								CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 8, ""))
							Case 5
								CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 7, ""))
						End Select
					Next j
				End If

				Mn_EnBoxex.Visible = False
				Mn_Adelantamientos.Visible = False
				Mn_Spe.Visible = True
				Mn_CMs.Visible = True
				Mn_Isa.Visible = True
				Mn_ICa.Visible = True
				Mn_IPi.Visible = True
				MnBorrarDiferencias.Visible = False

				For j = 0 To 7
					CbTipoDif.Items.Add(New ELista(MensajesMotor(135 + j), j + 1, ""))
				Next j
				' ChkQ is placed where the third position label sits.
				ChkQ.Visible = True
				ChkQ.Left = _LabelPuesto_2.Left
				ChkQ.Top = _LabelPuesto_2.Top

			' Any other event type gets status items but no gap types, and the entry frames,
			' status combo and menu bar are hidden.
			Case Else
				For j = 0 To 5 'NO - SC - VSC
					Select Case j
						Case 0
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 0, ""))
						Case 1
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 1, ""))
						Case 2
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 2, ""))
						Case 3
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 8, ""))
						Case 4
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 7, ""))
						Case 5
							CbCarrera.Items.Add(New ELista(MensajesMotor(125 + j), 10, ""))
					End Select
				Next j

				Frame7.Visible = True
				CmdComentario.Text = MensajesMotor(99)
				Frame4.Visible = False
				Frame2.Visible = False
				Frame3.Visible = False
				CbEstado.Visible = False
				MenuStrip1.Visible = False

		End Select


		'Le pasamos el estado de la prueba..
		lEst = GetColFromTabla("Pruebas", "Estado", "PrbIdClf", strPrueba.IdClf)

		' The spectators dialog opens only in live narration when bEncontrado is False.
		If bEncontrado = False And TipoNarracion = 2 Then
			FrmEspec = New FrmEspectadores
			FrmEspec.ShowDialog()
			FrmEspec.Dispose()
			FrmEspec = Nothing
		End If

		CargarDatosIniciales()

		If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
			MnVueltas.Visible = True
			' For lap races whose total is 0, the user is asked until a non-zero number is
			' entered; non-numeric input resets the field to "0" and asks again. If the field is
			' already non-zero, Vueltas keeps its current value. The total is saved and also
			' becomes the laps remaining.
			If Trim(TxtVueltab(0).Text) = 0 Then
				Do While (Trim(TxtVueltab(0).Text) = "0")
					TxtVueltab(0).Text = InputBox(MensajesMotor(301), MensajesMotor(14))
					If Not IsNumeric(Trim(TxtVueltab(0).Text)) Then
						TxtVueltab(0).Text = "0"
						Vueltas = 0
					Else
						Vueltas = CShort(TxtVueltab(0).Text)
					End If
				Loop
			End If
			GuardarVueltasTotales(strPrueba.IdClf, Vueltas)
			VueltasFaltan = Vueltas
			TxtVueltab(2).Text = Trim(CStr(VueltasFaltan))

			GuardarEstado()
		End If

		FrameEstado.Visible = True
		FrameEstado.Text = MensajesMotor(43) & "(" & strPrueba.Prueba & ")"


		'Buscamos el archivo de la competición inicial
		sAQue = "CGF_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
		' The competition code is padded to five digits, so code 42 gives CGF_00042.Xml here and
		' CMP_00042.Xml below, both under DiscoBase\Drasara\Directo\.
		ArchivoCGF = DiscoBase & "\Drasara\Directo\" & sAQue 'Nombre y drive del archivo que leera la aplicación

		sAQue = "CMP_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
		ArchivoCMP = DiscoBase & "\Drasara\Directo\" & sAQue 'Nombre y drive del archivo que leera la aplicación


		' In live narration, drivers are loaded from the files only when CodEstadoCarrera is 0,
		' and every listed case then refreshes dorsals from the CMP file. For event type 12, sport
		' 11 passes 13 instead of 5.
		If TipoNarracion = 2 Then
			Select Case strPrueba.IdClf
				Case 1
					Select Case CodEstadoCarrera
						Case 0
							CargarPilotosDeCGF(ArchivoCGF, LstPilotos, 5)  'entramos como jornada
						Case Else

					End Select

					ActualizarDorsalesDeCMP(ArchivoCMP) 'Actualizamos los dorsales en el LstPilotos

				Case 12
					Select Case CodEstadoCarrera
						Case 0
							If DeporteElegido = 11 Then
								CargarPilotosDeCGF(ArchivoCGF, LstPilotos, 13)  'entramos como jornada
							Else
								CargarPilotosDeCGF(ArchivoCGF, LstPilotos, 5)  'entramos como jornada
							End If
						Case Else

					End Select

					ActualizarDorsalesDeCMP(ArchivoCMP) 'Actualizamos los dorsales en el LstPilotos

				Case 5, 11
					Select Case CodEstadoCarrera
						Case 0
							CargarPilotosDeCMP(ArchivoCMP, Categoria)
						Case Else
					End Select

					ActualizarDorsalesDeCMP(ArchivoCMP) 'Actualizamos los dorsales en el LstPilotos
			End Select

			If bConexionMySql = True Then
				LbConectado.Text = "Conectado a BD de " & DataBaseSite
			Else
				LbConectado.Text = "No conectado"
			End If
		End If


		' Selects the status item whose indice equals CodEstadoCarrera; if none matches, the
		' selection is left as it was.
		For j = 0 To CbCarrera.Items.Count - 1
			If CbCarrera.Items(j).indice = CodEstadoCarrera Then
				CbCarrera.SelectedIndex = j
				Exit For
			End If
		Next j

		' A lap race with status 0 loads its starting grid from the CGF file and stores evolution
		' 0. Otherwise the grid menu is offered instead.
		If CodEstadoCarrera = 0 And (strPrueba.IdClf = 1 Or strPrueba.IdClf = 12) Then
			Select Case strPrueba.IdClf
				Case 1
					CargarClasificacionDeParrilla(ArchivoCGF, Jornada, 5)

				Case 12
					If DeporteElegido = 11 Then
						CargarClasificacionDeParrilla(ArchivoCGF, Jornada, 11)
					Else
						CargarClasificacionDeParrilla(ArchivoCGF, Jornada, 5)
					End If
			End Select

			SalvarEvolucion(0, strPrueba.IdClf)
		Else
			MnClfParrilla.Visible = True
			MnClfParrilla.Enabled = True
		End If

		ActivarMenusClfSegunDeportePrueba()

		CargarPilotosDeBaseCarrera(LstPilotos)

		PonerTextoAFrame1()

		ListarClasificacion()

		' Event types other than 1 and 12 hide all lap-count controls, and BtnFTurno shows only
		' for sport 11.
		If strPrueba.IdClf <> 1 And strPrueba.IdClf <> 12 Then
			TxtVueltab(0).Visible = False
			TxtVueltab(2).Visible = False
			LabelVueltab(0).Visible = False
			LabelVueltab(1).Visible = False
			LabelVueltab(2).Visible = False
			UpVuelta.Visible = False
			MnInit.Enabled = False
			If DeporteElegido = 11 Then
				BtnFTurno.Visible = True
			Else
				BtnFTurno.Visible = False
			End If
			MnClfParrilla.Visible = False
		Else
			BtnFTurno.Visible = False
			If CodEstadoCarrera = 0 Then
				MnClfParrilla.Enabled = True
			End If
		End If

		' Repeats the earlier label update so it reflects bTransmisionOnLine after the dialogs and
		' loads above.
		If bTransmisionOnLine = True Then
			LabelDirecto.Text = MensajesMotor(73)
		Else
			LabelDirecto.Text = MensajesMotor(72)
		End If

		' Event types 6 to 10 lose the start, time, grid and empty menus and the turn button.
		If strPrueba.IdClf > 5 And strPrueba.IdClf < 11 Then
			MnInit.Enabled = False
			MnTiempo.Visible = False
			MnClfParrilla.Visible = False
			MnVacio.Visible = False
			BtnFTurno.Visible = False
		End If

		' Non-live narration (TipoNarracion 1) hides the status and flag controls but shows
		' BtnFTurno.
		If TipoNarracion = 1 Then
			MnInit.Enabled = False
			MnTiempo.Visible = False
			MnClfParrilla.Visible = False
			MnVacio.Visible = False
			BtnFTurno.Visible = True
			Frame3.Visible = False
			CbEstado.Visible = False
			LbBandera.Visible = False

			If strPrueba.IdClf = 5 Or strPrueba.IdClf = 11 Then
				Mn_EnBoxex.Visible = True
				Mn_EnBoxex.Text = MensajesMotor(382)
			End If
		Else
			Select Case strPrueba.IdClf
				Case 5, 11
					Mn_EnBoxex.Visible = True
					Mn_EnBoxex.Text = MensajesMotor(382)

					' Before such an event starts, the status frame is locked and the user must
					' confirm; answering No ends the whole application through End.
					Select Case CodEstadoCarrera
						Case 0
							FrameEstado.Enabled = False
							lError = MsgBox(MensajesMotor(240), MsgBoxStyle.YesNo, MensajesMotor(14))
							If lError = MsgBoxResult.No Then End
							BtnFTurno.Enabled = False
						Case Else

					End Select


				Case 1, 12
					ActivarMenusClfSegunDeportePrueba()

				Case Else
			End Select
			LbConectado.Visible = True
		End If

		Timer1.Enabled = True

		If TipoNarracion = 2 Then
			If bDescargarComentarios = True Then
				' The comment download thread starts only in live narration with
				' bDescargarComentarios set, using the competition code and szJornada as an
				' integer.
				ThreadComentarios = New ClassThread(CodigoCompeticion, CInt(szJornada))
				ThreadComentarios.Start()
			End If
		End If


		' Categories 15 and 16 disable the race points menu.
		If Categoria = 15 Or Categoria = 16 Then
			PuntosCarreraToolStripMenuItem.Enabled = False
		End If
	End Sub


End Class
