' Builds per-sport day calendars for the current championship, fills player pickers and works out
' a live event's state from the clock. ActualizarCalendarioDeportes reads the championship's sport
' list and calls DiasDeporte once per recognised sport. DiasDeporte turns the days from
' sFechaDesde onward into yyyyMMdd keys, marks which days have events and which have final events,
' and writes both as comma strings into one Noticias row. All queries go through the shared
' odbcMysql connection. Any failed query shows a message box and stops the routine.
Imports System.Data.Odbc
Imports System.Data.OleDb

Partial Module Funciones

	''' <summary>
	''' sFechaDesde must be dd-MM-yyyy, because Mid reads the day at 1, the month at 4 and the year
	''' at 7. iNroDias sets how many days are used.
	''' </summary>
	Public Sub DiasDeporte(ByVal idCompe As Integer, ByVal idDeporte As Integer, ByVal idTipoDeporte As Short, ByVal sidCompesDrasara As String)
		Dim sFechaTmp, sDias, sEventos As String
		Dim rDs As DataTable
		Dim i As Integer
		Dim sSql As String
		Dim anyo, siDia, imimdd, ihohh As Integer
		Dim j As Short
		Dim DiasTemporada(50) As String
		Dim DiaAlberga(50) As Integer
		Dim DiaEventos(50) As Integer
		Dim dFecha As Date

		sSql = ""
		dFecha = DateSerial(CInt(Mid(sFechaDesde, 7, 4)), CInt(Mid(sFechaDesde, 4, 2)), CInt(Mid(sFechaDesde, 1, 2))).Date


        '+++ TODAS LAS FECHAS DE LA TEMPORADA CE CADA CAMPEONATO

        For j = 0 To 49
			DiasTemporada(j) = ""
			DiaAlberga(j) = 0
			DiaEventos(j) = 0
		Next

		sDias = ""
		sEventos = ""

		sFechaTmp = sFechaDesde

		' DateSerial rolls an overflowing day into the next month, so day 30 plus j=2 gives the
		' 2nd of the following month. The keys therefore stay consecutive across month ends.
		For j = 0 To CShort(iNroDias)
			dFecha = DateSerial(CInt(Mid(sFechaDesde, 7, 4)), CInt(Mid(sFechaDesde, 4, 2)), CInt(Mid(sFechaDesde, 1, 2)) + j)
            DiasTemporada(j) = String.Format("{0:0000}", dFecha.Year) + String.Format("{0:00}", dFecha.Month) + String.Format("{0:00}", dFecha.Day)
            sFechaTmp = String.Format("{0:00}", dFecha.Day) + "-" + String.Format("{0:00}", dFecha.Month) + "-" + String.Format("{0:0000}", dFecha.Year)
		Next

        '+++ TODAS LAS FECHAS DE LAS SUBFASES DE CAMPEONATO. DIAS CON PARTIDOS

        Select Case idTipoDeporte

			' Any other idTipoDeporte leaves sSql empty, so the Fill below throws and the sub
			' exits without writing anything.
			Case 1, 3, 5	'Individual, Equipos, Deportistas
				sSql = "SELECT DISTINCT (Fecha) FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)
				sSql = sSql & " AND idCal = " & Trim(idDeporte)

			Case 4	'Olimpicos
				' An empty list becomes IN (NULL), which matches no rows, so every day stays
				' unmarked.
				If Trim(sidCompesDrasara) = "" Then sidCompesDrasara = "NULL"
				sSql = "SELECT DISTINCT (Fecha) FROM Calendario WHERE idCompe IN (" & sidCompesDrasara & ")"

		End Select


		rDs = New DataTable
		Try
			Dim rDa As New OdbcDataAdapter(sSql, odbcMysql)
			rDa.Fill(rDs)
			rDa.Dispose()
		Catch ex As Exception
			MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
			Exit Sub
		End Try

		For i = 0 To rDs.Rows.Count - 1
			For j = 0 To 49
				' Fecha is compared as text, so the column must hold the same yyyyMMdd form as the
				' keys. Rows for days outside the window are ignored.
				If Trim(rDs.Rows(i).Item("Fecha")) = DiasTemporada(j) Then
					DiaAlberga(j) = 1
					Exit For
				End If
			Next
		Next

		rDs = Nothing

		sDias = ""

		' Each day adds either "MM|dd" or "0", in order. For example, three days with only the
		' middle one matched give "0,MM|dd,0".
		For j = 0 To CShort(iNroDias - 1)
			If sDias <> "" Then sDias = sDias & ","
			If DiaAlberga(j) = 1 Then
				sDias = sDias & (Mid(DiasTemporada(j), 5, 2) & "|" & Mid(DiasTemporada(j), 7, 2))
			Else
				sDias = sDias & "0"
			End If
		Next

		Select Case idTipoDeporte

			Case 1, 3, 5	'Individual, Equipos, Deportistas
				sSql = "SELECT DISTINCT (Fecha) FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)
				sSql = sSql & " AND idCal = " & Trim(idDeporte)
				' The doubled quotes put literal double quotes into the SQL. Only tests whose
				' nbPrueba contains the text M"="1" count as event days.
				sSql = sSql & " AND nbPrueba LIKE '%M""=""1""%'"

			Case 4	'Olimpicos
				' For Olympic sports, a day counts as an event day only when some competition in
				' the list has a row with CodFase 1 and PuestoFinal 1.
				sSql = "Select DISTINCT (Fecha) FROM Calendario WHERE idCompe In (" & sidCompesDrasara & ") AND CodFase = 1 AND PuestoFinal = 1"

		End Select

		rDs = New DataTable
		Try
			Dim rDa As New OdbcDataAdapter(sSql, odbcMysql)
			rDa.Fill(rDs)
			rDa.Dispose()
		Catch ex As Exception
			MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
			Exit Sub
		End Try

		For i = 0 To rDs.Rows.Count - 1
			For j = 0 To 49
				If Trim(rDs.Rows(i).Item("Fecha")) = DiasTemporada(j) Then
					DiaEventos(j) = 1
					Exit For
				End If
			Next
		Next

		rDs = Nothing

		For j = 0 To CShort(iNroDias - 1)
			If sEventos <> "" Then sEventos = sEventos & ","
			If DiaEventos(j) = 1 Then
				sEventos = sEventos & (Mid(DiasTemporada(j), 5, 2) & "|" & Mid(DiasTemporada(j), 7, 2))
			Else
				sEventos = sEventos & "0"
			End If
		Next

		' The row is keyed by section 3000, the championship and the sport. If a row exists it is
		' updated, otherwise one is inserted, so reruns overwrite rather than duplicate.
		sSql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(3000)
		sSql = sSql & " AND idCompe = " & Trim(iCodCampeonato)
		sSql = sSql & " AND idDeporte = " & Trim(idDeporte)

		rDs = New DataTable
		Try
			Dim rDa As New OdbcDataAdapter(sSql, odbcMysql)
			rDa.Fill(rDs)
			rDa.Dispose()
		Catch ex As Exception
			MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
			Exit Sub
		End Try

		If rDs.Rows.Count > 0 Then
			' Noticia stores the match-day string and Subtitulo stores the event-day string. Only
			' the first matching row is updated.
			sSql = "UPDATE Noticias SET Noticia ='" & FormatMysqlText(sDias) & "', Subtitulo='" & FormatMysqlText(sEventos) & "'"
			sSql += " WHERE idNoticia=" & Trim(rDs.Rows(0).Item("idNoticia"))

		Else

			sSql = "INSERT INTO Noticias ("
			sSql = sSql & "idNoticia"
			sSql = sSql & ",idCompe"
			sSql = sSql & ",idDeporte"
			sSql = sSql & ",idSeccion"
			sSql = sSql & ",Titulo"
			sSql = sSql & ",idAccion"
			sSql = sSql & ",Noticia"
			sSql = sSql & ",Subtitulo"
			sSql = sSql & ") VALUES ("
			sSql = sSql & Trim(Sacar_Maximo_id_Tabla("Noticias", "idNoticia"))
			sSql = sSql & "," & Trim(iCodCampeonato)
			sSql = sSql & "," & Trim(idDeporte)
			sSql = sSql & "," & Trim(3000)
			sSql = sSql & ",'" & FormatMysqlText("Calendario Deportes - " & Trim(idDeporte)) & "'"
			' idAccion receives the season id.
			sSql = sSql & "," & Trim(idTemporada)
			sSql = sSql & ",'" & FormatMysqlText(sDias) & "'"
			sSql = sSql & ",'" & FormatMysqlText(sEventos) & "'"
			sSql = sSql & ")"

		End If

		rDs = Nothing

		Try
			Dim oCm As New System.Data.Odbc.OdbcCommand(sSql, odbcMysql)
			oCm.ExecuteNonQuery()
			oCm = Nothing
		Catch ex As Exception
			MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
		End Try

	End Sub

	Public Sub ActualizarCalendarioDeportes()
		Dim rDs1, rDs2 As DataTable
		Dim sSql, sidCompesDrasara As String
		Dim sCodParti() As String
		Dim sCodIdCampeo() As String
		Dim idCampeo, idTipoParticipante As Integer
		Dim j, i As Short

		' InfoAdicional is split on "#". Part 0 is a comma list of sport ids and part 3 is passed
		' on for Olympic lookups, so it needs at least four parts.
		sSql = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(iCodCampeonato)

		rDs1 = New DataTable
		Try
			Dim rDa As New OdbcDataAdapter(sSql, odbcMysql)
			rDa.Fill(rDs1)
			rDa.Dispose()
		Catch ex As Exception
			MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
			Exit Sub
		End Try

		If rDs1.Rows.Count > 0 Then

			sCodParti = Split(Trim(rDs1.Rows(0).Item("InfoAdicional")), "#")
			sCodIdCampeo = Split(sCodParti(0), ",")

			For j = 0 To UBound(sCodIdCampeo)

				' The ? placeholder is positional under ODBC, so the single added parameter fills
				' it.
				sSql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(36)
				sSql = sSql & " AND idConcepto = ?"

				rDs2 = New DataTable
				Try
					Dim rDa As New OdbcDataAdapter(sSql, odbcMysql)
					rDa.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(sCodIdCampeo(j)))
					rDa.Fill(rDs2)
					rDa.Dispose()
				Catch ex As Exception
					MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
					Exit Sub
				End Try

				' A sport id with no concept of type 36 is skipped silently.
				If rDs2.Rows.Count > 0 Then

					idTipoParticipante = CInt(rDs2.Rows(0).Item("idTipoParticipante"))

					If idTipoParticipante = 4 Then	'Olimpicos

						sidCompesDrasara = ""

						' Slots 1 to 6 are queried, and only non-zero competition ids are kept.
						' For example, ids 12 and 15 give "12,15".
						For i = 1 To 6

							idCampeo = GetIdCompeDeporteOlimpico(sCodParti(3), CInt(sCodIdCampeo(j)), i)

							If idCampeo <> 0 Then
								If sidCompesDrasara = "" Then
									sidCompesDrasara = Trim(idCampeo)
								Else
									sidCompesDrasara = sidCompesDrasara & "," & Trim(idCampeo)
								End If
							End If

						Next

						DiasDeporte(iCodCampeonato, CInt(sCodIdCampeo(j)), CShort(idTipoParticipante), sidCompesDrasara)

					Else

						If Trim(sCodIdCampeo(j)) = "38" Then
							sCodIdCampeo(j) = "38"
						End If

						DiasDeporte(iCodCampeonato, CInt(sCodIdCampeo(j)), CShort(idTipoParticipante), "")

					End If

				End If

				rDs2 = Nothing

			Next

		End If

		rDs1 = Nothing

	End Sub

	''' <summary>
	''' STipo "C" fills the combo and "L" fills the list. Any other value clears and fills nothing.
	''' </summary>
	Public Sub Cargar_Deportistas_Pais_Deporte_Nombre(ByVal lLst As ListBox, ByVal cbC As ComboBox, ByVal STipo As String, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPaisIso As Integer, ByVal nbJug As String)
		Dim rDs As DataTable
		Dim i As Integer
		Dim sSql As String
		Dim sPais As String

        Select Case STipo
			Case "C"
				cbC.Items.Clear()
				cbC.Text = ""
			Case "L"
				lLst.Items.Clear()
		End Select

		sPais = GetPaisUsingIdISO("Pais", idPaisIso)

        sSql = "SELECT  " 
        sSql = sSql  & "nbJugador, ncJugador, idJugador " 
        sSql = sSql  & "FROM Jugadores " 
        ' Players registered under the sport id or the sport id plus 100 are both included.
        sSql = sSql  & "WHERE idDeporte IN (" & Trim(idDeporte) & ", " & Trim(idDeporte + 100) & ")"
        sSql = sSql & " AND Pais = ?"

        If nbJug <> "" Then
			sSql = sSql & " AND (UCASE(ncJugador) LIKE ? or  UCASE(nbJugador) LIKE ?)"
		End If

		sSql = sSql & " ORDER BY ncJugador, nbJugador"

		rDs = New DataTable
		Try
			Dim rDa As New OdbcDataAdapter(sSql, odbcMysql)
			' ODBC binds parameters by position, so these additions must follow the order of the ?
			' marks: country, then the two name patterns.
			rDa.SelectCommand.Parameters.AddWithValue("@Pais", Trim(sPais))
			If nbJug <> "" Then
				rDa.SelectCommand.Parameters.AddWithValue("@ncJugador", "%" & UCase(nbJug) & "%")
				rDa.SelectCommand.Parameters.AddWithValue("@nbJugador", "%" & UCase(nbJug) & "%")
			End If
			rDa.Fill(rDs)
			rDa.Dispose()
		Catch ex As Exception
			MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
			Exit Sub
		End Try

		For i = 0 To rDs.Rows.Count - 1
			Dim sNombre As String
			' The ncJugador name is shown when it is present, otherwise nbJugador. Each entry
			' carries idJugador.
			If Trim(rDs.Rows(i).Item("ncJugador")) = "" Then
				sNombre = Trim(rDs.Rows(i).Item("nbJugador"))
			Else
				sNombre = Trim(rDs.Rows(i).Item("ncJugador"))
			End If
			Select Case STipo
				Case "C"
					cbC.Items.Add(New ELista(sNombre, CInt(rDs.Rows(i).Item("idJugador"))))
				Case "L"
					lLst.Items.Add(New ELista(sNombre, CInt(rDs.Rows(i).Item("idJugador"))))
			End Select
		Next

		rDs = Nothing

	End Sub

	''' <summary>
	''' Returns 1 or the incoming state. idDirecto is not read.
	''' </summary>
	Public Function GetEstadoDependienoDeHoraDirecto(ByVal idEstado As Integer, ByVal FechaHora As String, ByVal idDirecto As Integer) As Integer

		GetEstadoDependienoDeHoraDirecto = idEstado

		'LOS EVENTOS NO RETRASADOS CAMBIAN SU ESTADO SEGUN LA HORA

		If idEstado = 0 Then
			If Len(FechaHora) = 8 Then
				' The current time forms a 12-character yyyyMMddHHmm string, compared as text with
				' an 8-character FechaHora. An equal date prefix plus extra characters sorts
				' higher, so state 0 becomes 1 from the start of that day onward.
				If String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) > FechaHora Then
					GetEstadoDependienoDeHoraDirecto = 1
				End If
			Else
				GetEstadoDependienoDeHoraDirecto = idEstado
			End If
		Else
			' States 2 through 6 are reported as 1. State 1 and states 7 and above come back
			' unchanged.
			If idEstado > 1 And idEstado < 7 Then
				GetEstadoDependienoDeHoraDirecto = 1
			End If
		End If

		Return GetEstadoDependienoDeHoraDirecto

	End Function

End Module
