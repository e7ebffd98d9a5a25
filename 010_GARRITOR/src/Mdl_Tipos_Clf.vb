''' <summary>
''' Every ClasificacionTipoN ranks the table szTabla of DsClasificacion. It selects rows by
''' strCompe.idCompe and writes a 1-based Puesto into each selected row. Rows of other competitions
''' in the same table get no position. A caught exception sets the result to 10000, with the text
''' logged through WriteLog and kept in MensajeError.
''' </summary>
Module Mdl_Tipos_Clf

	'Liga Española (1 grupo) o división de Hockey sobre hierba
	Public Function ClasificacionTipo1(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		' When iJorFin is 0 the table goes to OrdenarPorOrdenAlfabetico and nothing else is
		' computed. Exit Function returns the Integer default, 0, the same value as success.
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		' GF_GC is filled for every row of the table, whatever its idCompe, and it must be set
		' before Select because the sort reads it. Example: GF 31 and GC 24 give GF_GC 7. The rows
		' are Object, so item access is late-bound.
		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
			filter = " idCompe = " & Trim(strCompe.idCompe)

			' Descending keys come first. idEquipo ascending is the last key, so teams level on
			' everything else still get a fixed order and distinct positions.
			sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"

			' Select returns an empty array when no row matches. UBound is then -1 and the
			' numbering loop does nothing.
			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, GF-GC, GF, Nombre
			intPuesto = 1
			' Positions run 1, 2, 3 and so on with no shared places, because the sort has already
			' broken every tie.
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next
		Catch ex As Exception
			MensajeError = "ClasificacionTipo1, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'Liga Española o división de Hockey sobre hierba o balonmano
	Public Function ClasificacionTipo2(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer
		
		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		intRespuesta = 0
		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
			filter = "idCompe = " & Trim(strCompe.idCompe)

			sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, GF-GC, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next

			' The gol-average pass runs only when CheckIfSegundaVuelta is true. Otherwise the
			' positions from this sort stand.
			If CheckIfSegundaVuelta() Then
				intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
			End If
			' Doble vuelta:   Puntos,  Dif Goles,  Dif Goles promedio,   GF, Nombre
			intRet = intRespuesta
		Catch ex As Exception
			MensajeError = "ClasificacionTipo2, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'Liga Española o división de Hockey sobre hierba
	Public Function ClasificacionTipo3(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer
		
		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		intRespuesta = 0
		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
			filter = "idCompe = " & Trim(strCompe.idCompe)

			sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, GF-GC, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next

			' As in Tipo2, the gol-average pass runs only when CheckIfSegundaVuelta is true.
			If CheckIfSegundaVuelta() Then
				intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
			End If
			' Doble vuelta:   Puntos,  Dif Goles,  Dif Goles promedio,   GF, Nombre
			intRet = intRespuesta
		Catch ex As Exception
			MensajeError = "ClasificacionTipo3, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try
		Return intRet
	End Function

	'NBA
	Public Function ClasificacionTipo4(ByVal szTabla As String) As Integer
		Dim intRet As Integer = 0

		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		intRet = 0
		Try
			' Keep this order. The games-in-conference count and the three quotients are filled
			' before ClasificarConferencias runs. This function writes no Puesto itself.
			Call CalculoPartidosJugadosEnConferencia(szTabla)
			Call CalcularCocienteGeneral(szTabla)
			Call CalcularCocienteDivision(szTabla)
			Call CalcularCocienteConferencia(szTabla)
			Call ClasificarConferencias(szTabla)
		Catch ex As Exception
			' Errors here go only to WriteLog, and MensajeError is left as it was.
			WriteLog(ex.ToString)
			intRet = 10000
		End Try
		Return intRet
	End Function

	' Rugby a 13 y 15
	Public Function ClasificacionTipo7(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		Dim tblGruposRugby As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		z = 0
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next
		' GTF_GTC is set for every row. Example: GTF 18 and GTC 12 give 6.
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GTF-GTC para todas las clasificaciones
			drClasificacion("GTF_GTC") = drClasificacion("GTF") - drClasificacion("GTC")
		Next

		' Grupos
		tblGruposRugby = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		' tblGruposRugby is a deferred LINQ query. Count and each tblGruposRugby(z) re-run
		' Distinct over all rows, so Grupo must not change inside the loop. Groups come from every
		' row, not only this idCompe, so a group with no row of this competition selects nothing.
		For z = 0 To tblGruposRugby.Count - 1
			' Each group has its own Try. An error in one group sets 10000, and the remaining
			' groups are still ranked.
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				' Positions restart at 1 in each group. Example: groups A and B of four teams each
				' are both numbered 1 to 4. The group text is trimmed before it goes into the
				' quoted filter.
				filter = filter & " AND Grupo ='" & Trim(tblGruposRugby(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF_GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo7, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The gol-average pass runs over the whole table after every group has its positions, and
		' it sits outside any Try.
		Dim intGolAverage As Integer = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
		If intRet = 0 Then intRet = intGolAverage

		Return intRet
	End Function

	' Beisbol
	Public Function ClasificacionTipo8(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer
		Dim tbla As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		intRespuesta = 0
		tbClasificacion = DsClasificacion.Tables(szTabla)
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next
		' Grupos
		tbla = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		
		' The Grupo query is deferred, so Count and tbla(z) each re-run Distinct over the rows.
		For z = 0 To tbla.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbla(z)) & "'"

				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo8, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The gol-average pass runs after all groups are numbered and outside the per-group Try.
		intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	'Balonmano Selecciones y clubes
	Public Function ClasificacionTipo9(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		Dim intFaseAnterior As Short
		Dim drwFaseAnterior() As DataRow
		Dim strRivales As String
		Dim xx As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0

		' Sumaremos los puntos de la fase anterior
		intFaseAnterior = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)
		' The carry-over runs before the iJorFin test, so it is applied even when the table is
		' then ordered alphabetically. A GetFaseAnterior result of 0 means no earlier phase, and
		' nothing is carried.
		If intFaseAnterior <> 0 Then
			filter = "idCompe = " & Trim(strCompe.idCompe)
			filter = filter & " AND CodFase = " & Trim(strClf.iCodFase)
			drwFaseAnterior = tbClasificacion.Select(filter)
			For xx = 0 To UBound(drwFaseAnterior)
				' Rivals are looked up with an empty group and last argument 2.
				' SumarPuntosFaseAnterior then adds to this team's row.
				strRivales = GetRivalesDeUnaFase(strCompe.idCompe, drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, "", 2)
				Call SumarPuntosFaseAnterior(drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, strRivales)
			Next
		End If

		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		intRespuesta = 0
		' Grupos
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo9, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The gol-average pass runs after all groups are numbered and outside the per-group Try,
		' and its result becomes the return value unless a group failed.
		intRespuesta = ClasificacionGolAverageSelecciones(szTabla, 0) ' Tipo=0 (Española)

		' Doble vuelta:   Puntos,  Dif Goles,  Dif Goles promedio,   GF, Nombre
		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	'Balonmano Selecciones y clubes
	Public Function ClasificacionTipo10(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' SumarPuntosDiferenciaGoles runs before GF_GC and the sort, so whatever it adds to the
		' rows counts in the ranking. It is skipped when iJorFin is 0, and it runs outside the
		' Try.
		SumarPuntosDiferenciaGoles()

		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			' una sola vuelta:    Puntos , PG, Dif Goles, Dif Goles promedio
			filter = "idCompe = " & Trim(strCompe.idCompe)
			' PG descending comes before goal difference, so on equal points the side with more
			' wins ranks first.
			sort = "Puntos DESC , PG DESC , GF_GC DESC, GF DESC, idEquipo"

			intPuesto = 1
			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, PG, GF-GC, GF, Nombre
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next

			intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
			' Doble vuelta:   Puntos,  Dif Goles,  Dif Goles promedio,   GF, Nombre
			intRet = intRespuesta

		Catch ex As Exception
			MensajeError = "ClasificacionTipo10, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	' Para las ligas de vóley femenino y masculino
	Public Function ClasificacionTipo11(ByVal szTabla As String) As Integer
		Dim intRet As Integer = 0
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object

		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		tbClasificacion = DsClasificacion.Tables(szTabla)
		intRespuesta = 0

		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next

			filter = "idCompe = " & Trim(strCompe.idCompe)
			sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"

			intPuesto = 1
			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, GF-GC, GF, Nombre
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next

			' The gol-average pass runs inside the Try, and its result becomes the return value.
			intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
			intRet = intRespuesta
		Catch ex As Exception
			MensajeError = "ClasificacionTipo11, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	' Hockey sobre patines 7  (5, 3 ó 4 equipos por grupo)
	Public Function ClasificacionTipo12(ByVal szTabla As String) As Integer
		Dim intRet As Integer = 0
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p As Integer
		Dim drClasificacion As Object

		Dim tbGrupos As IEnumerable(Of String)
		Dim intRespuesta, z As Integer

		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		tbClasificacion = DsClasificacion.Tables(szTabla)
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct

		intRespuesta = 0
		' Positions restart at 1 in every group.
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC, GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo9, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The Selecciones gol-average variant is used here, as in Tipo9, Tipo13, Tipo14, Tipo15
		' and Tipo34.
		intRespuesta = ClasificacionGolAverageSelecciones(szTabla, 0) ' Tipo=0 (Española)

		' Doble vuelta:   Puntos,  Dif Goles,  Dif Goles promedio,   GF, Nombre
		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	' Hockey hierba selecciones
	Public Function ClasificacionTipo13(ByVal szTabla As String) As Integer
		Dim intRet As Integer = 0
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim tbGrupos As IEnumerable(Of String)

		Dim intFaseAnterior As Short
		Dim drwFaseAnterior() As DataRow
		Dim strRivales As String
		Dim xx As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		' Sumaremos los puntos de la fase anterior
		intFaseAnterior = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)
		' This type has no iJorFin test, so positions are computed even when iJorFin is 0.
		If intFaseAnterior <> 0 Then
			filter = "idCompe = " & Trim(strCompe.idCompe)
			filter = filter & " AND CodFase = " & Trim(strClf.iCodFase)
			drwFaseAnterior = tbClasificacion.Select(filter)
			For xx = 0 To UBound(drwFaseAnterior)
				' The team's trimmed Grupo and last argument 1 go to GetRivalesDeUnaFase, so
				' rivals are taken with the group. Tipo9 instead passes an empty group and 2.
				strRivales = GetRivalesDeUnaFase(strCompe.idCompe, drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, Trim(drwFaseAnterior(xx).Item("Grupo")), 1)
				Call SumarPuntosFaseAnterior(drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, strRivales)
			Next
		End If

		intRespuesta = 0

		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct

		For z = 0 To tbGrupos.Count - 1
			Try
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo13, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The gol-average pass runs after all groups are numbered, and its result becomes the
		' return value unless a group failed.
		intRespuesta = ClasificacionGolAverageSelecciones(szTabla, 0) ' Tipo=0 (Española)

		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	' Fútbol de sala selecciones
	Public Function ClasificacionTipo14(ByVal szTabla As String) As Integer
		Dim intRet As Integer = 0
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim tbGrupos As IEnumerable(Of String)

		Dim intFaseAnterior As Short
		Dim drwFaseAnterior() As DataRow
		Dim strRivales As String
		Dim xx As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		' Sumaremos los puntos de la fase anterior
		intFaseAnterior = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)
		' This type has no iJorFin test, so the carry-over and ranking run even when iJorFin is 0.
		If intFaseAnterior <> 0 Then
			filter = "idCompe = " & Trim(strCompe.idCompe)
			filter = filter & " AND CodFase = " & Trim(strClf.iCodFase)
			drwFaseAnterior = tbClasificacion.Select(filter)
			For xx = 0 To UBound(drwFaseAnterior)
				' As in Tipo13, the row's trimmed Grupo and last argument 1 are passed.
				strRivales = GetRivalesDeUnaFase(strCompe.idCompe, drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, Trim(drwFaseAnterior(xx).Item("Grupo")), 1)
				Call SumarPuntosFaseAnterior(drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, strRivales)
			Next
		End If


		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		intRespuesta = 0

		' Grupos
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct

		For z = 0 To tbGrupos.Count - 1
			Try
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo13, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		intRespuesta = ClasificacionGolAverageSelecciones(szTabla, 0) ' Tipo=0 (Española)

		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	' Hockey hielo, baseball EEUU, Rugby a 13
	Public Function ClasificacionTipo15(ByVal szTabla As String) As Integer
		Dim intRet As Integer = 0
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim tbGrupos As IEnumerable(Of String)

		Dim intFaseAnterior As Short
		Dim drwFaseAnterior() As DataRow
		Dim strRivales As String
		Dim xx As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		' Sumaremos los puntos de la fase anterior
		intFaseAnterior = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)
		' This type has no iJorFin test. Rivals use an empty group and last argument 2, as in
		' Tipo9.
		If intFaseAnterior <> 0 Then
			filter = "idCompe = " & Trim(strCompe.idCompe)
			filter = filter & " AND CodFase = " & Trim(strClf.iCodFase)
			drwFaseAnterior = tbClasificacion.Select(filter)
			For xx = 0 To UBound(drwFaseAnterior)
				strRivales = GetRivalesDeUnaFase(strCompe.idCompe, drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, "", 2)
				Call SumarPuntosFaseAnterior(drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, strRivales)
			Next
		End If


		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		intRespuesta = 0

		' Grupos
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct

		For z = 0 To tbGrupos.Count - 1
			Try
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo15, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		intRespuesta = ClasificacionGolAverageSelecciones(szTabla, 0) ' Tipo=0 (Española)

		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	'NBA Cocientes Generales
	Public Function ClasificacionTipo16(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)
		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		' C1 comes from CalcularCocienteGeneral and must be filled before Select. This call runs
		' outside the Try, so an exception there leaves the function instead of giving 10000.
		CalcularCocienteGeneral(szTabla)
		Try
			' una sola vuelta:    Puntos, Dif Goles promedio
			filter = "idCompe = " & Trim(strCompe.idCompe)
			' GF_GC is not computed in this type because this order does not use it.
			sort = "Puntos DESC , C1 DESC, GF DESC, idEquipo"

			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, C1, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next
		Catch ex As Exception
			MensajeError = "ClasificacionTipo16, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'NBA Cocientes Generales con doble vuelta
	Public Function ClasificacionTipo17(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' CalcularCocienteGeneral fills C1 for the sort below. It runs outside the Try.
		CalcularCocienteGeneral(szTabla)
		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next

			filter = "idCompe = " & Trim(strCompe.idCompe)
			' PJ has no DESC, so on equal points the team with fewer games played ranks first.
			' GF_GC, C1 and GF follow, all descending.
			sort = " Puntos DESC , PJ, GF_GC DESC , C1 DESC , GF DESC, idEquipo"

			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, PJ, GF-GC, C1, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next
			If CheckIfSegundaVuelta() Then
				intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
			End If
			intRet = intRespuesta

		Catch ex As Exception
			MensajeError = "ClasificacionTipo17, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'Ajedrez
	Public Function ClasificacionTipo18(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			filter = "idCompe = " & Trim(strCompe.idCompe)
			' The ranking uses games won (PG), not Puntos. PJ ascending puts the side with fewer
			' games first on equal PG. Example: PG 5 from PJ 7 ranks above PG 5 from PJ 8.
			sort = "PG DESC, PJ, GF_GC DESC, GF DESC, idEquipo"
			drw = tbClasificacion.Select(filter, sort)
			' Orden de PG, PJ, GF-GC, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next

			If CheckIfSegundaVuelta() Then
				intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
			End If
			' Doble vuelta:   Puntos,  Dif Goles,  Dif Goles promedio,   GF, Nombre
		Catch ex As Exception
			MensajeError = "ClasificacionTipo18, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	' Balonmano Playa, voleyplaya
	Public Function ClasificacionTipo19(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' C1 from CalcularCocienteGeneral is read by the sort below, so this call must stay ahead
		' of Select. It runs outside the Try.
		CalcularCocienteGeneral(szTabla)
		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			filter = "idCompe = " & Trim(strCompe.idCompe)
			' C1 descending follows goal difference, unlike Tipo25, which sorts C1 ascending.
			sort = "Puntos DESC ,GF_GC DESC , C1 DESC , GF DESC, idEquipo"

			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, GF-GC, C1, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next

			intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
			' Doble vuelta:   Puntos,  Dif Goles,  Dif Goles promedio,   GF, Nombre

		Catch ex As Exception
			MensajeError = "ClasificacionTipo19, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'Ajedrez, rugby, petanca
	Public Function ClasificacionTipo20(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		' Grupos
		intRespuesta = 0
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo20, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next
		' De momento unas sola clasificación general ()
		intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)

		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	' Voleyplaya
	Public Function ClasificacionTipo21(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' The volley correction runs first, for phase iCodFase and rounds iJorIni to iJorFin. Keep
		' it ahead of the quotient calls and the sort. None of these three calls is inside the
		' Try.
		FactorCorrectorVolleySegunMarcador(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

		CalcularCocienteGeneral(szTabla)
		' This call must stay ahead of Select, because the sort reads the C2 it fills. GF_GC is
		' not computed in this type since the sort does not use it.
		CalcularCocientePuntosGanados_Totales(szTabla)

		Try
			filter = "idCompe = " & Trim(strCompe.idCompe)
			' C2 is descending here, while Tipo32 sorts C2 ascending.
			sort = "Puntos DESC ,C2 DESC , GF DESC,  idEquipo"
			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, C2, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next
		Catch ex As Exception
			MensajeError = "ClasificacionTipo21, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'Liga Española (1 grupo) o Liga Española con curioso criterio para el ord
	Public Function ClasificacionTipo22(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer
		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		intRespuesta = 0
		' SumarPuntosDiferenciaGoles runs before GF_GC and the group sort, so any points it adds
		' affect positions. This type makes no gol-average pass, so the group sort is final.
		SumarPuntosDiferenciaGoles()
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		' Grupos
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC, GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo22, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	' Hockey patines con.criterio goleadores (28/10/2010)
	Public Function ClasificacionTipo23(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer
		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		' The Grupo query is deferred, so Count and tbGrupos(z) re-run Distinct on each use.
		z = 0
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next
		' Grupos
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC, GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo23, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The gol-average pass runs after all groups are numbered and outside the per-group Try.
		Dim intGolAverage As Integer = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
		If intRet = 0 Then intRet = intGolAverage

		Return intRet
	End Function

	'Liga Española con giro solo crit ord.  (Beisbol)
	Public Function ClasificacionTipo24(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer
		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		intRespuesta = 0
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next
		' Grupos
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				' GF comes before GF_GC, so on equal Puntos and PG more goals scored outranks a
				' better difference. Example: GF 40 and GC 35 (+5) ranks above GF 38 and GC 30
				' (+8).
				sort = "Puntos DESC , PG DESC, GF DESC, GF_GC DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, PG, GF, GF-GC, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo24, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	' Voleyplaya con factor corrector
	Public Function ClasificacionTipo25(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' The volley correction and C1 are set before the sort and outside every Try.
		FactorCorrectorVolleySegunMarcador(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

		CalcularCocienteGeneral(szTabla)

		Try
			Dim drClasificacion As Object

			' A failure while taking GF - GC returns 10000 at once, before any group is ranked. A
			' failure inside one group only sets 10000, and the next group is still ranked.
			Try
				' Se calcula GF - GC
				For Each drClasificacion In tbClasificacion.Rows
					' Cálculo de GF-GC para todas las clasificaciones
					drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo25, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
				Return intRet
			End Try

			tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
			For z = 0 To tbGrupos.Count - 1
				Try
					filter = "idCompe = " & Trim(strCompe.idCompe)
					filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
					' C1 sorts ascending here, so on equal Puntos the lower C1 ranks first. Tipo19
					' sorts C1 descending.
					sort = "Puntos DESC , C1, GF_GC DESC, GF DESC,  idEquipo"
					drw = tbClasificacion.Select(filter, sort)
					' Orden de Puntos, C1, GF-GC, GF, Nombre
					intPuesto = 1
					For p = 0 To UBound(drw)
						drw(p).Item("Puesto") = intPuesto
						intPuesto = intPuesto + 1
					Next
				Catch ex As Exception
					MensajeError = "ClasificacionTipo25, " & ex.ToString
					Modulos_Generales.WriteLog(ex.ToString)
					intRet = 10000
				End Try
			Next

		Catch ex As Exception
			MensajeError = "ClasificacionTipo25, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
			Return intRet
		End Try

		Return intRet
	End Function

	'Liga Española o división de Hockey sobre hierba pero resta 1 punto por perder en prórroga o penaltys
	Public Function ClasificacionTipo26(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' This adjusts Puntos for overtime or penalty losses over rounds iJorIni to iJorFin of the
		' current phase. It must precede the sort, and it runs outside the Try.
		SumarPuntosPorPerderProrrogaPenaltys(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

		Try
			Dim drClasificacion As Object

			' As in Tipo25, a failure here returns 10000 before any group is ranked.
			Try
				' Se calcula GF - GC
				For Each drClasificacion In tbClasificacion.Rows
					' Cálculo de GF-GC para todas las clasificaciones
					drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo26, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
				Return intRet
			End Try
			tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
			For z = 0 To tbGrupos.Count - 1
				Try
					filter = "idCompe = " & Trim(strCompe.idCompe)
					filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
					' On equal Puntos, goal difference decides before PG.
					sort = "Puntos DESC , GF_GC DESC, PG DESC, GF_GC DESC, GF DESC,  idEquipo"
					drw = tbClasificacion.Select(filter, sort)
					' Orden de Puntos, GF-GC, PG, GF, Nombre
					intPuesto = 1
					For p = 0 To UBound(drw)
						drw(p).Item("Puesto") = intPuesto
						intPuesto = intPuesto + 1
					Next
				Catch ex As Exception
					MensajeError = "ClasificacionTipo26, " & ex.ToString
					Modulos_Generales.WriteLog(ex.ToString)
					intRet = 10000
				End Try
			Next

		Catch ex As Exception
			MensajeError = "ClasificacionTipo26, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
			Return intRet
		End Try

		Return intRet
	End Function

	' Béisbol (k de favor)
	Public Function ClasificacionTipo27(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			filter = "idCompe = " & Trim(strCompe.idCompe)
			sort = "Puntos DESC, GF_GC DESC , GF DESC,  idEquipo"
			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, GF-GC, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next

			' The gol-average pass runs inside the Try here, so an exception there gives 10000.
			intRespuesta = ClasificacionGolAverage(szTabla, 0)
		Catch ex As Exception
			MensajeError = "ClasificacionTipo27, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	' Como el Tipo 26 pero cambia el criterio de resta o suma de los puntos por ganar o perder en prórroga o penaltys. 
	' Con distintos crit. de ord.
	Public Function ClasificacionTipo28(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		Try
			Dim drClasificacion As Object

			' As in Tipo25, a failure here returns 10000 before any group is ranked.
			Try
				' Se calcula GF - GC
				For Each drClasificacion In tbClasificacion.Rows
					' Cálculo de GF-GC para todas las clasificaciones
					drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo28, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
				Return intRet
			End Try

			tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
			For z = 0 To tbGrupos.Count - 1
				Try
					filter = "idCompe = " & Trim(strCompe.idCompe)
					filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
					' Puntos, PG, Dif. Goles, Goles a favor
					sort = "Puntos DESC , PG DESC, GF_GC DESC, GF DESC,  idEquipo"
					drw = tbClasificacion.Select(filter, sort)
					' Orden de Puntos, PG, GF-GC, GF, Nombre
					intPuesto = 1
					For p = 0 To UBound(drw)
						drw(p).Item("Puesto") = intPuesto
						intPuesto = intPuesto + 1
					Next
				Catch ex As Exception
					MensajeError = "ClasificacionTipo28, " & ex.ToString
					Modulos_Generales.WriteLog(ex.ToString)
					intRet = 10000
				End Try
			Next

		Catch ex As Exception
			MensajeError = "ClasificacionTipo28, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
			Return intRet
		End Try

		Return intRet
	End Function

	' Como el Tipo 24 pero cambia el criterio de resta o suma de los puntos por ganar o perder en prórroga o penaltys. 
	' Con anteriores crit. de ord.
	Public Function ClasificacionTipo29(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' Both prórroga/penalty adjustments change Puntos before the sort reads them, over rounds
		' iJorIni to iJorFin of the current phase.
		SumarPuntosPorPerderProrrogaPenaltys(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)
		RestarPuntosPorGanarProrrogaPenaltys(szTabla, strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

		Try
			Dim drClasificacion As Object

			' As in Tipo25, a failure here returns 10000 before any group is ranked.
			Try
				' Se calcula GF - GC
				For Each drClasificacion In tbClasificacion.Rows
					' Cálculo de GF-GC para todas las clasificaciones
					drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo29, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
				Return intRet
			End Try
			tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
			For z = 0 To tbGrupos.Count - 1
				Try
					filter = "idCompe = " & Trim(strCompe.idCompe)
					filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
					sort = "Puntos DESC , GF_GC DESC, GF DESC,  idEquipo"
					drw = tbClasificacion.Select(filter, sort)
					' Orden de Puntos, GF-GC, GF, Nombre
					intPuesto = 1
					For p = 0 To UBound(drw)
						drw(p).Item("Puesto") = intPuesto
						intPuesto = intPuesto + 1
					Next
				Catch ex As Exception
					MensajeError = "ClasificacionTipo29, " & ex.ToString
					Modulos_Generales.WriteLog(ex.ToString)
					intRet = 10000
				End Try
			Next

		Catch ex As Exception
			MensajeError = "ClasificacionTipo29, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
			Return intRet
		End Try

		Return intRet
	End Function

	' Como el tipo 9 pero con PG-PP (por equipo) en lugar de PG + PE + PP
	Public Function ClasificacionTipo30(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)
		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
			filter = "idCompe = " & Trim(strCompe.idCompe)
			' PG descending decides before goal difference on equal points.
			sort = "Puntos DESC, PG DESC, GF_GC DESC , GF DESC,  idEquipo"

			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, PG, GF-GC, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next
		Catch ex As Exception
			MensajeError = "ClasificacionTipo27, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'Liga Española o división de Hockey sobre hierba pero resta 1 punto por perder en prórroga o penaltys
	Public Function ClasificacionTipo31(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' CalcularCocienteGeneral runs before the groups are ranked and outside the Try. The group
		' sort itself does not read C1.
		CalcularCocienteGeneral(szTabla)

		Try
			Dim drClasificacion As Object

			' As in Tipo25, a failure here returns 10000 before any group is ranked.
			Try
				' Se calcula GF - GC
				For Each drClasificacion In tbClasificacion.Rows
					' Cálculo de GF-GC para todas las clasificaciones
					drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo31, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
				Return intRet
			End Try
			tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
			For z = 0 To tbGrupos.Count - 1
				Try
					filter = "idCompe = " & Trim(strCompe.idCompe)
					filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
					sort = "Puntos DESC , GF_GC DESC, GF DESC,  idEquipo"
					drw = tbClasificacion.Select(filter, sort)
					' Orden de Puntos, GF-GC, GF, Nombre
					intPuesto = 1
					For p = 0 To UBound(drw)
						drw(p).Item("Puesto") = intPuesto
						intPuesto = intPuesto + 1
					Next
				Catch ex As Exception
					MensajeError = "ClasificacionTipo31, " & ex.ToString
					Modulos_Generales.WriteLog(ex.ToString)
					intRet = 10000
				End Try
			Next

		Catch ex As Exception
			MensajeError = "ClasificacionTipo31, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
			Return intRet
		End Try

		Return intRet
	End Function

	'Liga Española  con partidos de ida y vuelta pero con un sistema de puntuación especial
	'Si gana el equipo en su campo 2 puntos
	'           "                   fuera 1 "
	'           "        pierde "             0 "
	' Este segundo criterio: 0 puntos en el partido ida/vuelta.
	' Por lo tanto, se introducen dos datos, los puntos del partido de ida y los puntos del partido de vuelta. Y el sistema da el total.
	Public Function ClasificacionTipo32(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		intRet = 0
		Try
			' C1 and C2 are filled before Select because the sort reads C2.
			CalcularCocienteGeneral(szTabla) ' Pongo C=V para que sirva el proc. de volley
			CalcularCocientePuntos(szTabla) ' Pongo C2=0 estadist.
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next

			' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
			filter = "idCompe = " & Trim(strCompe.idCompe)
			' C2 has no DESC, so on equal Puntos the lower C2 ranks first. Tipo21 sorts C2
			' descending.
			sort = "Puntos DESC, C2, GF_GC DESC , GF DESC,  idEquipo"

			drw = tbClasificacion.Select(filter, sort)
			' Orden de Puntos, C2, GF-GC, GF, Nombre
			intPuesto = 1
			For p = 0 To UBound(drw)
				drw(p).Item("Puesto") = intPuesto
				intPuesto = intPuesto + 1
			Next

			intRespuesta = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
			' Doble vuelta:   Puntos,  Dif Goles,  Dif Goles promedio,   GF, Nombre

		Catch ex As Exception
			MensajeError = "ClasificacionTipo32, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'Tenis
	Public Function ClasificacionTipo33(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		Dim tbGrupos As IEnumerable(Of String)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		intRespuesta = 0
		Try
			' TenisGetJuegos runs first, ahead of the GF_GC and GTF_GTC derivations, so those
			' differences use whatever it leaves in the rows.
			TenisGetJuegos(szTabla)

			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next

			' GTF_GTC example: GTF 40 and GTC 33 give 7.
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GTF-GTC para todas las clasificaciones
				drClasificacion("GTF_GTC") = drClasificacion("GTF") - drClasificacion("GTC")
			Next

			tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
			For z = 0 To tbGrupos.Count - 1
				Try
					'  una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
					filter = "idCompe = " & Trim(strCompe.idCompe)
					filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
					' GF is not a key here. GTF_GTC breaks ties left by goal difference. Example:
					' with equal Puntos and GF_GC, GTF_GTC 9 ranks above GTF_GTC 4.
					sort = "Puntos DESC , GF_GC DESC, GTF_GTC DESC,  idEquipo"
					drw = tbClasificacion.Select(filter, sort)
					' Orden de Puntos, GF-GC, GTF-GTC, Nombre
					intPuesto = 1
					For p = 0 To UBound(drw)
						drw(p).Item("Puesto") = intPuesto
						intPuesto = intPuesto + 1
					Next
				Catch ex As Exception
					MensajeError = "ClasificacionTipo33, " & ex.ToString
					Modulos_Generales.WriteLog(ex.ToString)
					intRet = 10000
				End Try
			Next

		Catch ex As Exception
			MensajeError = "ClasificacionTipo33, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

	'(Balonmano Selecciones)  


	Public Function ClasificacionTipo34(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer
		Dim intAux As Short

		Dim tbGrupos As IEnumerable(Of String)

		Dim intFaseAnterior As Short
		Dim drwFaseAnterior() As DataRow
		Dim strRivales As String
		Dim xx As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0

		' Sumaremos los puntos de la fase anterior 
		intFaseAnterior = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)
		' The carry-over runs before the iJorFin test below. Earlier-phase points are therefore
		' added even when the table then falls back to alphabetical order.
		If intFaseAnterior <> 0 Then
			' intAux is the highest round of the earlier phase. The two point adjustments after
			' the loop cover rounds 0 to intAux of that phase and run after the carried points are
			' added, so they act on the carried totals.
			intAux = GetJornadaMasAlta(intFaseAnterior)
			filter = "idCompe = " & Trim(strCompe.idCompe)
			' Only rows of the current phase (CodFase equal to iCodFase) receive carried points,
			' and each such row is visited once per call.
			filter = filter & " AND CodFase = " & Trim(strClf.iCodFase)
			drwFaseAnterior = tbClasificacion.Select(filter)
			For xx = 0 To UBound(drwFaseAnterior)
				strRivales = GetRivalesDeUnaFase(strCompe.idCompe, drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, Trim(drwFaseAnterior(xx).Item("Grupo")), 3)
				Call SumarPuntosFaseAnterior(drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, strRivales)
			Next

			' Quitamos los dobles puntos en la última jornada
			Call RestarPuntosPorGanarProrrogaPenaltys(szTabla, intFaseAnterior, 0, intAux)

			' Quitamos los dobles puntos en la última jornada
			Call SumarPuntosPorPerderProrrogaPenaltys(szTabla, intFaseAnterior, 0, intAux)
		End If


		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		intRespuesta = 0
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		Try
			' Columns.Add throws when PG_PP already exists, and that exception is swallowed. So
			' the function can run again on the same table, and the loop below rewrites every
			' value on each call.
			tbClasificacion.Columns.Add("PG_PP", Type.GetType("System.Int32"))
		Catch ex As Exception
			' La columna ya ha sido añadida
		End Try

		' aux1 has no Dim here, so it is an Object row reached late-bound. Example: PG 6 and PP 2
		' give PG_PP 4, which ranks ahead of PG 5 and PP 2 (PG_PP 3) when Puntos are level.
		For Each aux1 In tbClasificacion.Rows
			' Cálculo de PG-PP para todas las clasificaciones
			aux1("PG_PP") = aux1("PG") - aux1("PP")
		Next

		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				' On equal Puntos, the win-loss balance PG_PP decides first, then PG, then goal
				' difference.
				sort = "Puntos DESC , PG_PP DESC, PG DESC, GF_GC DESC, GF DESC,  idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, PG-PP, PG, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo34, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The gol-average pass runs over the whole table after all groups are numbered.
		intRespuesta = ClasificacionGolAverageSelecciones(szTabla, 0) ' Tipo=0 (Española)
		If intRet = 0 Then intRet = intRespuesta

		Return intRet
	End Function

	'Liga Española (1 grupo) o división de Hockey sobre hierba o Balonmano que puntuan en caso de remonte desde el marcador al final
	Public Function ClasificacionTipo35(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		z = 0
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next
		
		' Grupos
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo35, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The gol-average pass runs after all groups are numbered and outside the per-group Try.
		Dim intGolAverage As Integer = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
		If intRet = 0 Then intRet = intGolAverage

		Return intRet
	End Function

	'Liga Española  (1 grupo)o división de Hockey sobre hierba o balonmano (versión 2.0 que no siempre suma K a favor para el criterio)
	Public Function ClasificacionTipo36(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If
		' The extra columns are added after the iJorFin test and before GF_GC and the sort. This
		' call is outside any Try.
		AnadeColPuntosFavorEnContraSinContarProrroga(szTabla)

		z = 0
		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		' Grupos
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				' PP and GC have no DESC, so fewer games lost and then fewer goals against rank
				' higher. Example: on equal Puntos, PP 1 ranks above PP 2 whatever the goal
				' difference.
				sort = "Puntos DESC , PP, GF_GC DESC, GF DESC, GC ASC,  idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, PP, GF-GC, GF, GC, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo36, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		' The gol-average pass runs after all groups are numbered and outside the per-group Try.
		Dim intGolAverage As Integer = ClasificacionGolAverage(szTabla, 0) ' Tipo=0 (Española)
		If intRet = 0 Then intRet = intGolAverage

		Return intRet
	End Function

	' Criterio de ordenación igual que el 9
	'(Balonmano Selecciones)  En el caso del Balonmano 
	' Ejemplo de jornada con partidos compensados (Suecia-Rusia e Islandia-Brasil el 17/01)

	Public Function ClasificacionTipo37(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z, intRespuesta As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		Dim intFaseAnterior As Short
		Dim drwFaseAnterior() As DataRow
		Dim strRivales As String
		Dim xx As Integer

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0

		' Sumaremos los puntos de la fase anterior (sólo los de los partidos que se han jugado y los perdidos)
		intFaseAnterior = GetFaseAnterior(strCompe.idCompe, strClf.iCodFase)
		' The carry-over runs before the iJorFin test, as in Tipo9.
		If intFaseAnterior <> 0 Then
			filter = "idCompe = " & Trim(strCompe.idCompe)
			filter = filter & " AND CodFase = " & Trim(strClf.iCodFase)
			drwFaseAnterior = tbClasificacion.Select(filter)
			For xx = 0 To UBound(drwFaseAnterior)
				' Rivals are looked up with an empty group and last argument 3.
				strRivales = GetRivalesDeUnaFase(strCompe.idCompe, drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, "", 3)
				Call SumarPuntosFaseAnterior(drwFaseAnterior(xx).Item("idEquipo"), intFaseAnterior, strRivales)
			Next
		End If


		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' Se calcula GF - GC
		For Each drClasificacion In tbClasificacion.Rows
			' Cálculo de GF-GC para todas las clasificaciones
			drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
		Next

		intRespuesta = 0
		' This type makes no gol-average pass, so the group sort is final.
		tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
		For z = 0 To tbGrupos.Count - 1
			Try
				' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
				filter = "idCompe = " & Trim(strCompe.idCompe)
				filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
				sort = "Puntos DESC , GF_GC DESC , GF DESC, idEquipo"
				drw = tbClasificacion.Select(filter, sort)
				' Orden de Puntos, GF-GC, GF, Nombre
				intPuesto = 1
				For p = 0 To UBound(drw)
					drw(p).Item("Puesto") = intPuesto
					intPuesto = intPuesto + 1
				Next
			Catch ex As Exception
				MensajeError = "ClasificacionTipo37, " & ex.ToString
				Modulos_Generales.WriteLog(ex.ToString)
				intRet = 10000
			End Try
		Next

		If intRet = 0 Then intRet = intRespuesta
		Return intRet
	End Function

	'Liga Española (Sin la función de sumar la K del favor. Versión anterior a la 18)
	Public Function ClasificacionTipo38(ByVal szTabla As String) As Integer
		Dim tbClasificacion As DataTable
		Dim intPuesto As Integer
		Dim drw() As DataRow
		Dim sort, filter As String
		Dim p, z As Integer
		Dim drClasificacion As Object
		Dim intRet As Integer

		Dim tbGrupos As IEnumerable(Of String)

		tbClasificacion = DsClasificacion.Tables(szTabla)

		intRet = 0
		If strClf.iJorFin = 0 Then
			OrdenarPorOrdenAlfabetico(szTabla)
			intRet = 0
			Exit Function
		End If

		' The outer Try also covers the GF - GC loop and the Grupo query. A failure in one group
		' still lets the other groups be ranked.
		Try
			' Se calcula GF - GC
			For Each drClasificacion In tbClasificacion.Rows
				' Cálculo de GF-GC para todas las clasificaciones
				drClasificacion("GF_GC") = drClasificacion("GF") - drClasificacion("GC")
			Next
			' Grupos
			tbGrupos = From clf In tbClasificacion.AsEnumerable() Select clf.Field(Of String)("Grupo") Distinct
			For z = 0 To tbGrupos.Count - 1
				Try
					' una sola vuelta:    Puntos , Dif Goles, Dif Goles promedio
					filter = "idCompe = " & Trim(strCompe.idCompe)
					filter = filter & " AND Grupo ='" & Trim(tbGrupos(z)) & "'"
					' The group order is Puntos, GF_GC, GF, then idEquipo as the final key.
					sort = "Puntos DESC , GF_GC DESC, GF DESC,  idEquipo"
					drw = tbClasificacion.Select(filter, sort)
					' Orden de Puntos, GF-GC, GF, Nombre
					intPuesto = 1
					For p = 0 To UBound(drw)
						drw(p).Item("Puesto") = intPuesto
						intPuesto = intPuesto + 1
					Next
				Catch ex As Exception
					MensajeError = "ClasificacionTipo38, " & ex.ToString
					Modulos_Generales.WriteLog(ex.ToString)
					intRet = 10000
				End Try
			Next

		Catch ex As Exception
			MensajeError = "ClasificacionTipo38, " & ex.ToString
			Modulos_Generales.WriteLog(ex.ToString)
			intRet = 10000
		End Try

		Return intRet
	End Function

End Module
