' Keeps a match row in the Calendario table in step with the result fields held in strParSDAPI,
' and handles stage-per-phase records for a competition in arrFasesStages and in the Garbeto_Gsm
' table. The result routine reads the stored row by idCalSDAPI and compares each incoming field
' with it. Only the fields that differ are added to one UPDATE, whose text and positional
' parameter list grow together. CheckIfStageUnica depends on the -1 marks that
' ResetArrayFasesStages writes into slots 0 to 29. DardeAltaStageId and GetNumberOfFasesSinStageId
' touch only Garbeto_Gsm rows with idCompeGsm 99999: the first stores a stage id in them, and the
' second counts the ones whose stage id is still empty.
Imports System.Xml
Imports System.Data.Odbc

Module Mdl_SDAPI3

	Dim XmlFileEv As XmlDocument
	Dim XmlEvents As XmlNodeList 'Detalle Eventos por codFase
	Dim xmlPar As XmlNodeList ' Detalle de Participantes de cada evento
	Dim xmlItem As XmlNodeList ' Detalle de instancias que puede tener cada partido
	Dim xmlTeams As XmlNodeList
	Dim xmlTeam As XmlNodeList

	''' <summary>
	''' Returns True when at least one compared field differed from the stored row, or when
	''' GsDirecto is nonzero; in that second case no row is written. Returns False when no row
	''' matches, when the SELECT fails, when the stored idEstado is 100 (the row then goes to
	''' ComprobarResultado), or when nothing differed.
	''' </summary>
	Public Function ActualizarResultadoPartido_SDAPI_Gs() As Boolean

		Dim blHayQueActu As Boolean = False

		'LLAMADA A GOALSERVE PERIODICA PARA RESULTADOS Y ESTADOS
		Dim sSqlTmp As String
		sSqlTmp = "SELECT * FROM Calendario"
		sSqlTmp &= " WHERE idCalSDAPI = ?"

		Dim OdbcComm As OdbcCommand
		Dim tablaRes As New DataTable
		Dim adapter As OdbcDataAdapter
		Dim iEstPart As Integer

		' Proveedor chooses the audit suffix kept in usr. For provider 100 it also narrows the
		' lookup by idCompe. Case Else reuses whatever FechaHora already holds and does not read
		' the clock.
		Select Case Proveedor
			Case 101

				' Zero-padded local time in year-month-dayThour:minute:second form.
				FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) _
					  & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) _
					  & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) _
					  & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) _
					  & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) _
					  & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
				usr = FechaHora & "-" & Maquina & "-AUTO de SDAPI"

			Case 100
				FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) _
						 & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) _
						 & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) _
						 & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) _
						 & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) _
						 & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
				usr = FechaHora & "-" & Maquina & "-AUTO de STATS"
				sSqlTmp &= " AND idCompe = ?"

			Case Else
				usr = FechaHora & "-" & Maquina & "-AUTO de SDAPI"
		End Select

		Try
			adapter = New OdbcDataAdapter(sSqlTmp, odbcMysql)
			' ODBC binds ? by position and ignores the names given here, so game_id must be added
			' before idCompe to match the order in the WHERE clause.
			adapter.SelectCommand.Parameters.AddWithValue("@idCalSDAPI", Trim(strParSDAPI.game_id))
			If Proveedor = 100 Then
				adapter.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(strSTATS.idCompe))
			End If
			adapter.Fill(tablaRes)
			adapter.Dispose()
		Catch ex As Exception
			WriteLog(", sqltmp = " & sSqlTmp & ". Err: " & ex.ToString)

			' Exit Function returns the default False, so callers cannot tell a failed lookup from
			' a missing row.
			Exit Function
		End Try


		If tablaRes.Rows.Count > 0 Then
			' A nonzero GsDirecto skips any update but still reports True.
			If tablaRes.Rows(0).Item("GsDirecto") = 0 Then
				iEstPart = tablaRes.Rows(0).Item("idEstado")

				If tablaRes.Rows(0).Item("idEstado") <> 100 Then
					Dim lstParam As New List(Of String)
					' The SET list always starts by writing idCalSDAPI back to its own value, so
					' it stays valid however many optional fields follow. Each later ? needs its
					' value added to lstParam in the same order.
					sSqlTmp = "UPDATE Calendario SET idCalSDAPI = ?"
					lstParam.Add(Trim(strParSDAPI.game_id))
					'SI HUBIERA CAMBIO DE ORDEN POR JORNADAS
					If tablaRes.Rows(0).Item("idLoc") <> strParSDAPI.idLoc Then
						'DABA ERROR CUANDO HUBIERA UN CAMBIO DE WEEK
						sSqlTmp &= ",idLoc = ?"
						lstParam.Add(Trim(strParSDAPI.idLoc))
						sSqlTmp &= ",nbLoc=?"
						lstParam.Add(Trim(strParSDAPI.nbLoc))
						blHayQueActu = True
					End If
					If tablaRes.Rows(0).Item("idVis") <> strParSDAPI.idVis Then
						sSqlTmp &= ",idVis=?"
						lstParam.Add(Trim(strParSDAPI.idVis))
						sSqlTmp &= ",nbVis=?"
						lstParam.Add(If(strParSDAPI.nbVis, ""))
						blHayQueActu = True
					End If
					If tablaRes.Rows(0).Item("idEstado") <> strParSDAPI.idEstado Then
						sSqlTmp &= ",idEstado=?"
						lstParam.Add(Trim(strParSDAPI.idEstado))
						blHayQueActu = True
					End If
					' Scores are written into the SQL text as integers only after IsNumeric, so a
					' blank or non-numeric score leaves the stored value alone. Example: stored
					' ResLoc 1 and fs_A "2" append ",ResLoc=2" and set the flag.
					If IsNumeric(strParSDAPI.fs_A) Then
						If tablaRes.Rows(0).Item("ResLoc") <> CInt(strParSDAPI.fs_A) Then
							sSqlTmp &= ",ResLoc=" & Trim(CInt(strParSDAPI.fs_A))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.fs_B) Then
						If tablaRes.Rows(0).Item("ResVis") <> CInt(strParSDAPI.fs_B) Then
							sSqlTmp &= ",ResVis=" & Trim(CInt(strParSDAPI.fs_B))
							blHayQueActu = True
						End If
					End If

					If IsNumeric(strParSDAPI.p1s_A) Then
						If tablaRes.Rows(0).Item("ResL1") <> CInt(strParSDAPI.p1s_A) Then
							sSqlTmp &= ",ResL1=" & Trim(CInt(strParSDAPI.p1s_A))
							blHayQueActu = True
						End If
					End If

					If IsNumeric(strParSDAPI.p2s_A) Then
						If tablaRes.Rows(0).Item("ResL2") <> CInt(strParSDAPI.p2s_A) Then
							sSqlTmp &= ",ResL2=" & Trim(CInt(strParSDAPI.p2s_A))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.p3s_A) Then
						If tablaRes.Rows(0).Item("ResL3") <> CInt(strParSDAPI.p3s_A) Then
							sSqlTmp &= ",ResL3=" & Trim(CInt(strParSDAPI.p3s_A))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.p4s_A) Then
						If tablaRes.Rows(0).Item("ResL4") <> CInt(strParSDAPI.p4s_A) Then
							sSqlTmp &= ",ResL4=" & Trim(CInt(strParSDAPI.p4s_A))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.p5s_A) Then
						If tablaRes.Rows(0).Item("ResL5") <> CInt(strParSDAPI.p5s_A) Then
							sSqlTmp &= ",ResL5=" & Trim(CInt(strParSDAPI.p5s_A))
							blHayQueActu = True
						End If
					End If
					' eps_A fills ResL5 only when p5s_A is not numeric, so a real fifth-period
					' score always takes precedence.
					If IsNumeric(strParSDAPI.eps_A) AndAlso Not IsNumeric(strParSDAPI.p5s_A) Then
						If tablaRes.Rows(0).Item("ResL5") <> CInt(strParSDAPI.eps_A) Then
							sSqlTmp &= ",ResL5=" & Trim(CInt(strParSDAPI.eps_A))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.p1s_B) Then
						If tablaRes.Rows(0).Item("ResV1") <> CInt(strParSDAPI.p1s_B) Then
							sSqlTmp &= ",ResV1= " & Trim(CInt(strParSDAPI.p1s_B))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.p2s_B) Then
						If tablaRes.Rows(0).Item("ResV2") <> CInt(strParSDAPI.p2s_B) Then
							sSqlTmp &= ",ResV2=" & Trim(CInt(strParSDAPI.p2s_B))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.p3s_B) Then
						If tablaRes.Rows(0).Item("ResV3") <> CInt(strParSDAPI.p3s_B) Then
							sSqlTmp &= ",ResV3=" & Trim(CInt(strParSDAPI.p3s_B))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.p4s_B) Then
						If tablaRes.Rows(0).Item("ResV4") <> CInt(strParSDAPI.p4s_B) Then
							sSqlTmp &= ",ResV4=" & Trim(CInt(strParSDAPI.p4s_B))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.p5s_B) Then
						If tablaRes.Rows(0).Item("ResV5") <> CInt(strParSDAPI.p5s_B) Then
							sSqlTmp &= ",ResV5=" & Trim(CInt(strParSDAPI.p5s_B))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.eps_B) AndAlso Not IsNumeric(strParSDAPI.p5s_B) Then
						If tablaRes.Rows(0).Item("ResV5") <> CInt(strParSDAPI.eps_B) Then
							sSqlTmp &= ",ResV5=" & Trim(CInt(strParSDAPI.eps_B))
							blHayQueActu = True
						End If
					End If

					If IsNumeric(strParSDAPI.home_penalty_score) Then
						If tablaRes.Rows(0).Item("PenLoc") <> CInt(strParSDAPI.home_penalty_score) Then
							sSqlTmp &= ",PenLoc=" & Trim(CInt(strParSDAPI.home_penalty_score))
							blHayQueActu = True
						End If
					End If
					If IsNumeric(strParSDAPI.away_penalty_score) Then
						If tablaRes.Rows(0).Item("PenVis") <> CInt(strParSDAPI.away_penalty_score) Then
							sSqlTmp &= ",PenVis=" & Trim(CInt(strParSDAPI.away_penalty_score))
							blHayQueActu = True
						End If
					End If
					' Jornada is changed only when WeekValida is 0 and week is positive; a week of
					' 0 never overwrites the stored value.
					If strParSDAPI.WeekValida = 0 AndAlso strParSDAPI.week > 0 Then
						If tablaRes.Rows(0).Item("Jornada") <> strParSDAPI.week Then
							sSqlTmp &= ",Jornada=?"
							lstParam.Add(Trim(strParSDAPI.week))
							blHayQueActu = True
						End If
					End If


					' For sport ids 50 and 150, when both eps values are numeric, eps_A equal to
					' "1" sets RotV=1 and RotL=0, and any other value sets the reverse. Nothing is
					' written if the target flag is already 1.
					If strSDAPI.idDeporte = 50 Or strSDAPI.idDeporte = 150 Then 'VOLEY
						If IsNumeric(strParSDAPI.eps_A) And IsNumeric(strParSDAPI.eps_B) Then
							If strParSDAPI.eps_A = "1" Then


								If tablaRes.Rows(0).Item("RotV") <> 1 Then
									sSqlTmp &= ",RotV=1"
									sSqlTmp &= ",RotL= 0"
									blHayQueActu = True
								End If


							Else
								If tablaRes.Rows(0).Item("RotL") <> 1 Then
									sSqlTmp &= ",RotL=1"
									sSqlTmp &= ",RotV=0"
									blHayQueActu = True
								End If

							End If


						End If
					End If

					If blHayQueActu Then

						'el usuario a utilizar para grabar los cambios
						If iEstPart = 0 And strParSDAPI.idEstado > 0 Then ''Hemos actualizado resultados por primera vez
							sSqlTmp &= ",usrAltaResul=?"
						Else
							sSqlTmp &= ",usrModifResul=?"
						End If
						lstParam.Add(usr)


					End If
					' The WHERE value is added last because its ? is the last placeholder. The
					' UPDATE runs even when blHayQueActu stayed False, and then it only rewrites
					' idCalSDAPI.
					sSqlTmp &= " WHERE idCalSDAPI=?"
					lstParam.Add(Trim(strParSDAPI.game_id))

					OdbcComm = New OdbcCommand(sSqlTmp, odbcMysql)
					For Each sParam As String In lstParam
						OdbcComm.Parameters.AddWithValue("?", sParam)
					Next
					' A failed UPDATE is logged and shown in a message box. The function still
					' returns the flag as if the write had happened.
					Try
						OdbcComm.ExecuteNonQuery()
					Catch ex As Exception
						WriteLog(ex.ToString)
						MsgBox(ex.ToString)
					End Try
					OdbcComm.Dispose()
					OdbcComm = Nothing
				Else

					ComprobarResultado(tablaRes.Rows(0))

				End If

			Else
				blHayQueActu = True
			End If

			Return blHayQueActu
		Else
			tablaRes = Nothing
			Return blHayQueActu

		End If

	End Function


	''' <summary>
	''' Clears slots 0 to 29. An idFaseGarbeto of -1 marks a slot as unused, so arrFasesStages needs at
	''' least 30 entries.
	''' </summary>
	Public Sub ResetArrayFasesStages()

		' INICIALIZAMOS arrFasesStages
		For iGr As Int16 = 0 To 29
			arrFasesStages(iGr).idFaseGarbeto = -1
			arrFasesStages(iGr).nbStage = ""
			arrFasesStages(iGr).stage = ""
			arrFasesStages(iGr).Grupo = ""
			arrFasesStages(iGr).GrupoSDAPI = ""
			arrFasesStages(iGr).PuestoEnJuego = "0"
		Next

	End Sub

	''' <summary>
	''' Returns the stage of slot 0 only when slot 0 is the single used slot. Example: if slots 0
	''' and 3 are used, slot 3 resets the result to "". If only slot 0 is used, its stage is
	''' returned. If slot 0 is free, the result is "".
	''' </summary>
	Public Function CheckIfStageUnica() As String

		Dim resultado As String
		Dim hayStageUnica As String
		Dim i As Int16

		hayStageUnica = ""
		resultado = ""
		For i = 0 To 29
			If arrFasesStages(i).idFaseGarbeto > -1 Then

				If i = 0 Then


					hayStageUnica = arrFasesStages(i).stage
				Else

					hayStageUnica = ""

				End If
			End If
		Next i
		resultado = hayStageUnica
		Return resultado

	End Function

	''' <summary>
	''' Stores Stageid on the Garbeto_Gsm rows with idCompeGsm 99999 that match the competition, the
	''' phase and idRoundGsm equal to iPuestoEnJuego. Failures are logged and shown, not thrown.
	''' </summary>
	Public Sub DardeAltaStageId(idCompe As Int32, idCompeSDAPi As String, CodFase As Int32, Stageid As String, iPuestoEnJuego As Integer)
		'Guardamos el stage id en la tabla Garbeto_gsm

		Dim sSqlTmp As String

		' Only the two string values are bound, in the order stageSDAPI then idCompeSDAPI. The
		' numeric filters are written straight into the text.
		sSqlTmp = "UPDATE  Garbeto_Gsm SET stageSDAPI=?"
		sSqlTmp &= " WHERE idCompeGsm = 99999"
		sSqlTmp &= " AND idCompeSDAPI = ?"
		sSqlTmp &= " AND idCompe = " & Trim(idCompe)
		sSqlTmp &= " AND CodFase = " & Trim(CodFase)
		sSqlTmp &= " AND idRoundGsm = " & Trim(iPuestoEnJuego)
		Dim OdbcComm As OdbcCommand
		OdbcComm = New OdbcCommand(sSqlTmp, odbcMysql)
		OdbcComm.Parameters.AddWithValue("@stageSDAPI", Trim(Stageid))
		OdbcComm.Parameters.AddWithValue("@idCompeSDAPI", Trim(idCompeSDAPi))
		Try
			OdbcComm.ExecuteNonQuery()
		Catch ex As Exception
			WriteLog(ex.ToString)
			MsgBox(ex.ToString)
		End Try

		OdbcComm = Nothing

	End Sub

	''' <summary>
	''' Counts the Garbeto_Gsm phases of idCompe with idCompeGsm 99999 that still have an empty
	''' stageSDAPI. Any failure yields 0.
	''' </summary>
	Public Function GetNumberOfFasesSinStageId(idCompe As Int32) As Integer

		Dim sSqlTmp As String
		Dim iNumFases As Integer

		iNumFases = 0

		Try

			'hay stageId en las fases de Garbeto_GSm?
			sSqlTmp = "SELECT COUNT(CodFase) FROM Garbeto_Gsm "
			sSqlTmp &= " WHERE idCompe = " & Trim(idCompe)
			sSqlTmp &= " AND idCompeGsm = 99999"
			sSqlTmp &= " AND stageSDAPI=''"


			Dim tabla As New DataTable
			Dim adapter As OdbcDataAdapter
			Try
				adapter = New OdbcDataAdapter(sSqlTmp, odbcMysql)
				adapter.Fill(tabla)
				adapter.Dispose()
			Catch ex As Exception
				WriteLog(", sqltmp = " & sSqlTmp & ". Err: " & ex.ToString)
				' Jumps straight to the return, so a failed query gives 0.
				GoTo endOfGetNumberOfFasesSinStageId
			End Try

			If tabla.Rows.Count > 0 Then
				' The null check covers a count that comes back as DBNull, which is treated as 0.
				If Not IsDBNull(tabla.Rows(0)(0)) Then
					iNumFases = tabla.Rows(0)(0)
				Else
					iNumFases = 0
				End If
			End If

			tabla = Nothing

		Catch ex As Exception
			iNumFases = 0
		End Try

endOfGetNumberOfFasesSinStageId:
		Return iNumFases

	End Function

End Module
