' Loads standings and match listings for a competition from a database over ODBC, binds them to
' DataGridView controls, and writes the chosen competition, phase and round back into text boxes.
' The standings routines run three queries in order: the lowest phase that has standings rows,
' then the highest round in that phase, then that round's table. The listing routines query
' Calendario by competition, round, phase or group, then fill blank placeholder columns row by row
' with weekday, day-and-month and country text. All queries use the shared odbcMysql connection,
' and the grid loaders reuse the shared odbcAdapter field, so each call replaces the adapter left
' by the previous one. The lookup functions signal "nothing found" or a failed query with -1, 0 or
' an empty string.
Imports System.Data.SqlClient
Imports QUABEFEN
Imports System.Data.Odbc

Module Modulos_WelrodorLio_2015_GARBETO
#Region "Clasificación"
  ''' <summary>
  ''' Fills dgv with the standings of the latest round of the lowest phase of idCompe and echoes
  ''' competition, phase and round into the text boxes. Any failed query shows the SQL and error and
  ''' leaves the later steps undone. If the competition has no Clasificacion rows, no text box or
  ''' grid is touched.
  ''' </summary>
  Sub WelrodorLio_Descargar_Datos_Clasificacion_GARBETO(dgv As DataGridView, txtCom As TextBox, txtJorCLF As TextBox, txtFasCLF As TextBox, txtJor As TextBox, idCompe As Integer, idClienteAlias As Int16)
    Dim sqltmp As String
    Dim tbGroup As DataTable
    Dim dsGroups As New DataSet
    Dim iFas As Int16
    Dim idCompeTmp As Integer = 0

    ' MIN(codFase) picks the lowest phase present. An aggregate without GROUP BY returns one row
    ' even when nothing matches, with a NULL idCompe in that case.
    sqltmp = "SELECT IFNULL(MIN(codFase),0) as codFase, COM.idCompe as idCompe"
    sqltmp = sqltmp & " FROM Clasificacion CLF"
    sqltmp = sqltmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CLF.idCompe"
    sqltmp = sqltmp & " WHERE COM.idCompe = " & Trim(idCompe)

    tbGroup = New DataTable

    Try
      Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
      da.Fill(tbGroup)
      da.Dispose()
    Catch ex As Exception
      MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
      Exit Sub
    End Try

    ' Rows.Count alone cannot detect an empty match because the aggregate always yields a row, so
    ' the NULL idCompe test is what leaves idCompeTmp at 0.
    If tbGroup.Rows.Count > 0 AndAlso Not IsDBNull(tbGroup.Rows(0)("idCompe")) Then
      iFas = tbGroup.Rows(0)("codFase")
      idCompeTmp = tbGroup.Rows(0)("idCompe")
    End If
    tbGroup = Nothing

    ' idCompeTmp stays 0 when the competition has no standings, and the rest of the routine is
    ' skipped.
    If idCompeTmp <> 0 Then

      ' MAX(Jornada) within the chosen phase gives the most recent round that has standings. The
      ' phase exists at this point, so the IFNULL fallback of 0 only matters for a NULL round
      ' value.
      sqltmp = "SELECT IFNULL(MAX(Jornada),0) as Jornada"
      sqltmp = sqltmp & " FROM Clasificacion"
      sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)
      sqltmp = sqltmp & "   AND codFase = " & Trim(iFas)

      tbGroup = New DataTable

      Try
        Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
        da.Fill(tbGroup)
        da.Dispose()
      Catch ex As Exception
        MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
        Exit Sub
      End Try

      If tbGroup.Rows.Count > 0 Then
        ' Both round boxes receive the same value, so after this call txtJor starts out equal to
        ' the standings round.
        txtJor.Text = Trim(tbGroup.Rows(0)("Jornada"))
        txtJorCLF.Text = Trim(tbGroup.Rows(0)("Jornada"))
        txtFasCLF.Text = Trim(iFas)
        txtCom.Text = Trim(idCompe)

        sqltmp = "SELECT CLF.Grupo as GRUPO"
        sqltmp = sqltmp & ", Puesto  as PTO"
        sqltmp = sqltmp & ", IFNULL(ALI.nbAlias,EQU.nbEquipo) as EQU"

        sqltmp = sqltmp & ", NPuntos            as PUN"
        sqltmp = sqltmp & ", NPartidosJugados   as PJ"
        sqltmp = sqltmp & ", NPartidosGanados   as PG"
        sqltmp = sqltmp & ", NPartidosEmpatados as PE"
        sqltmp = sqltmp & ", NPartidosPerdidos  as PP"
        sqltmp = sqltmp & ", NGolesAFavor       as GF"
        sqltmp = sqltmp & ", NGolesEnContra     as GC"

        sqltmp = sqltmp & ", NPuntosCasa            as PUNC"
        sqltmp = sqltmp & ", NPartidosJugadosCasa   as PJC"
        sqltmp = sqltmp & ", NPartidosGanadosCasa   as PGC"
        sqltmp = sqltmp & ", NPartidosEmpatadosCasa as PEC"
        sqltmp = sqltmp & ", NPartidosPerdidosCasa  as PPC"
        sqltmp = sqltmp & ", NGolesAFavorCasa       as GFC"
        sqltmp = sqltmp & ", NGolesEnContraCasa     as GCC"

        sqltmp = sqltmp & ", NPuntosFuera            as PUNF"
        sqltmp = sqltmp & ", NPartidosJugadosFuera   as PJF"
        sqltmp = sqltmp & ", NPartidosGanadosFuera   as PGF"
        sqltmp = sqltmp & ", NPartidosEmpatadosFuera as PEF"
        sqltmp = sqltmp & ", NPartidosPerdidosFuera  as PPF"
        sqltmp = sqltmp & ", NGolesAFavorFuera       as GFF"
        sqltmp = sqltmp & ", NGolesEnContraFuera     as GCF"
        ' Empty column that gives the grid a PORCENTAJE column. Nothing in this module fills it.
        sqltmp = sqltmp & ", '' as PORCENTAJE"

        ' Goal difference is computed in SQL, for example GF 20 and GC 12 give DIF 8.
        sqltmp = sqltmp & ", (NGolesAFavor - NGolesEnContra)    as DIF"

        sqltmp = sqltmp & ", CLF.idEquipo"
        sqltmp = sqltmp & ", Jornada"
        sqltmp = sqltmp & ", EQU.Pais            as Pais"

        sqltmp = sqltmp & " FROM Clasificacion CLF"
        sqltmp = sqltmp & " LEFT OUTER JOIN Equipos EQU  ON EQU.idEquipo = CLF.idEquipo"

        ' When an alias row exists for the team under idClienteAlias, the IFNULL above shows the
        ' alias instead of the team name. Without one, the Equipos name is used.
        sqltmp = sqltmp & " LEFT OUTER JOIN Alias     ALI  ON ALI.idItem = CLF.idEquipo"
        sqltmp = sqltmp & "                               AND ALI.idTipoItem = 2"
        sqltmp = sqltmp & "                               AND ALI.idAlias    = " & Trim(idClienteAlias)

        sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)
        sqltmp = sqltmp & "   AND codFase = " & Trim(iFas)
        ' Clasificacion is filtered to a single round, the one found by the second query, so only
        ' that round's rows reach the grid.
        sqltmp = sqltmp & "   AND Jornada = " & Trim(tbGroup.Rows(0)("Jornada"))

        ' Rows come grouped, then by position inside each group.
        sqltmp = sqltmp & " ORDER BY Grupo, Puesto"

        ' A failed fill shows only the message and leaves the grid's previous data source in
        ' place.
        odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
        Try
          odbcAdapter.Fill(dsGroups)
          dgv.DataSource = dsGroups.Tables(0).DefaultView
        Catch ex As Exception
          MessageBox.Show(ex.Message)
          Exit Sub
        End Try
      End If
      tbGroup = Nothing

    End If

  End Sub
#End Region

#Region "Resultados"
  ''' <summary>
  ''' Loads the matches of one round of phase iFasCLF into dgv. With bCambiar False the round is
  ''' read from txtJor. With bCambiar True it comes from the Calendario row dated sFechaGrafico.
  ''' When that lookup returns -1, the round falls back to iJorCLF and txtJor is highlighted to show
  ''' it.
  ''' </summary>
  Sub WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgv As DataGridView, iCom As Integer, iJorCLF As Int16, iFasCLF As Int16, txtJor As TextBox, bCambiar As Boolean)
    Dim dsGroups As New DataSet
    Dim iJor As Int16
    Dim sDia, sDiaAbr As String
    Dim iAno, imes, idia As Integer
    Dim iDiaSemana As Int16

    Select Case bCambiar
      Case False
        ' Implicit conversion of the text box contents to Int16.
        iJor = Trim(txtJor.Text)
      Case True
        iJor = Calendario_Comprobar_Jornada_Tabla_GARBETO(iCom, iFasCLF)
    End Select
    ' Normalises the box to the chosen round. On -1 it is overwritten just below, so the query
    ' never sees -1.
    txtJor.Text = Trim(iJor)

    If iJor = -1 Then
      txtJor.Text = Trim(iJorCLF)
      txtJor.BackColor = Color.GreenYellow
    Else
      ' Clears a highlight left by an earlier fallback.
      txtJor.ResetBackColor()
    End If

    Dim sqltmp As String = "SELECT Grupo as GRUPO "
    ' Match label "home - away", each side using its alias for alias set 1 when one exists,
    ' otherwise the stored name.
    sqltmp = sqltmp & ", CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ' - ', IFNULL(ALI2.nbAlias,CAL.nbVis) ) as PARTIDO"
    sqltmp = sqltmp & ", IFNULL(ALI1.nbAlias,CAL.nbLoc) as EQUL"
    ' Scores are shown only for rows whose idEstado is 7. Every other state shows '-' for both
    ' sides.
    sqltmp = sqltmp & ", CASE CAL.idEstado "
    sqltmp = sqltmp & "    WHEN '7' THEN resLoc"
    sqltmp = sqltmp & "    ELSE          '-'"
    sqltmp = sqltmp & "  END as RESL"
    sqltmp = sqltmp & ", CASE CAL.idEstado "
    sqltmp = sqltmp & "    WHEN '7' THEN resVis"
    sqltmp = sqltmp & "    ELSE          '-'"
    sqltmp = sqltmp & "  END as RESV"
    sqltmp = sqltmp & ",  IFNULL(ALI2.nbAlias,CAL.nbVis) as EQUV"

    ' Fecha is split by position as year (1-4), month (5-6) and day (7-8), and Hora as hours (1-2)
    ' and minutes (3-4). For example, Hora '2030' becomes '20:30'.
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Fecha,1,4) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,7,2), ' ', SUBSTRING(Hora,1,2) ,':', SUBSTRING(Hora,3,2)) AS FECHA "
    sqltmp = sqltmp & ", Jornada as iJor"
    sqltmp = sqltmp & ", CodFase as iFas"
    sqltmp = sqltmp & ", idCal as idPartido"
    sqltmp = sqltmp & ", idLoc"
    sqltmp = sqltmp & ", idVis"
    sqltmp = sqltmp & ", CAL.idEstado as ESTADO"
    sqltmp = sqltmp & ", CAL.idCompe as idCompe"
    ' Empty placeholders, filled per row in the loop below.
    sqltmp = sqltmp & ", '' as DIAHORA"
    sqltmp = sqltmp & ", '' as DIAHORAABR"
    sqltmp = sqltmp & ", Fecha as FechaCal"
    ' Hora '2030' becomes '20.30h'.
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Hora,1,2) ,'.', SUBSTRING(Hora,3,2), 'h') AS HORA "


    sqltmp = sqltmp & " FROM Calendario CAL"
    sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI1  ON ALI1.idItem = CAL.idLoc"
    sqltmp = sqltmp & "                               AND ALI1.idTipoItem = 2"
    ' Alias set 1 is fixed here, unlike the standings routines, which take the alias id as a
    ' parameter.
    sqltmp = sqltmp & "                               AND ALI1.idAlias    = " & Trim(1)

    sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI2  ON ALI2.idItem = CAL.idVis"
    sqltmp = sqltmp & "                               AND ALI2.idTipoItem = 2"
    sqltmp = sqltmp & "                               AND ALI2.idAlias    = " & Trim(1)

    sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
    ' ODBC uses positional ? markers. Parameters bind in the order they are added, and their names
    ' are ignored.
    sqltmp = sqltmp & "   AND Jornada = ?"
    sqltmp = sqltmp & "   AND codFase = " & Trim(iFasCLF)
    ' Rows with idEstado 100 are excluded from the listing.
    sqltmp = sqltmp & "   AND idEstado <> 100"

    sqltmp = sqltmp & " ORDER BY GRUPO, Fecha, Hora"

    odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
    ' Binds the text box value rather than iJor, so the bound round is whatever txtJor holds after
    ' the fallback above.
    odbcAdapter.SelectCommand.Parameters.AddWithValue("Jornada", txtJor.Text)
    Try
      odbcAdapter.Fill(dsGroups)
      dgv.DataSource = dsGroups.Tables(0).DefaultView
    Catch ex As Exception
      MessageBox.Show(ex.Message)
      Exit Sub
    End Try

    ' Narrows and whitens the first column, GRUPO.
    dgv.Columns(0).DefaultCellStyle.BackColor = Color.White
    dgv.Columns(0).Width = 5

    ' Derives display text per row from FechaCal. Rows with a blank FechaCal are skipped and keep
    ' empty DIAHORA and DIAHORAABR.
    For x As Int16 = 0 To dgv.RowCount - 1
      If Trim(dgv("FechaCal", x).Value) = "" Then
      Else
        ' Mid on the yyyymmdd string takes day, month and year, which are converted implicitly to
        ' Integer for the Date constructor.
        idia = Mid(dgv("FechaCal", x).Value, 7, 2)
        imes = Mid(dgv("FechaCal", x).Value, 5, 2)
        iAno = Mid(dgv("FechaCal", x).Value, 1, 4)
        ' With Monday as the first day, Weekday returns 1 for Monday through 7 for Sunday. That
        ' value indexes T_DIAS and T_DIAS_ABR.
        iDiaSemana = Weekday(New Date(iAno, imes, idia), FirstDayOfWeek.Monday)
        sDia = CStr(Variables_Globales.T_DIAS(iDiaSemana))
        ' DIAHORA becomes the weekday name followed by the HORA text in brackets, for example
        ' "<day> (20.30h)".
        sDia = sDia + " (" + dgv("HORA", x).Value + ")"
        dgv("DIAHORA", x).Value = sDia

        sDiaAbr = CStr(Variables_Globales.T_DIAS_ABR(iDiaSemana))
        sDiaAbr = sDiaAbr + dgv("HORA", x).Value
        ' The abbreviated form is the short day name joined directly to HORA, with every "h"
        ' removed, so "20.30h" contributes "20.30".
        dgv("DIAHORAABR", x).Value = Replace(sDiaAbr, "h", "")
      End If
    Next
  End Sub
#End Region

#Region "Próxima Jornada"
  ''' <summary>
  ''' Loads the matches of round iJorCLF in phase iFasCLF into dgv, optionally limited to one group.
  ''' It adds day-and-month text, a TV channel name and both teams' countries per row. txtJor is
  ''' always overwritten with iJorCLF, and the query reads the round from it.
  ''' </summary>
  Sub WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgv As DataGridView, iCom As Integer, iJorCLF As Int16, iFasCLF As Int16, sGrupo As String, txtJor As TextBox, bCambiar As Boolean)
    Dim dsGroups As New DataSet
    Dim iJor As Int16
    Dim sDia As String
    Dim iAno, imes, idia As Integer
    Dim iDiaSemana As Int16

    txtJor.Text = Trim(iJorCLF)

    Dim sqltmp As String = "SELECT Grupo as GRUPO "
    sqltmp = sqltmp & ", CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ' - ', IFNULL(ALI2.nbAlias,CAL.nbVis) ) as PARTIDO"
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Fecha,1,4) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,7,2), ' ', SUBSTRING(Hora,1,2) ,':', SUBSTRING(Hora,3,2)) AS FECHA "
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Hora,1,2) ,'.', SUBSTRING(Hora,3,2), 'h') AS HORA "
    sqltmp = sqltmp & ", CASE CAL.idEstado "
    sqltmp = sqltmp & "    WHEN '7' THEN resLoc"
    sqltmp = sqltmp & "    ELSE          '-'"
    sqltmp = sqltmp & "  END as RESL"
    sqltmp = sqltmp & ", CASE CAL.idEstado "
    sqltmp = sqltmp & "    WHEN '7' THEN resVis"
    sqltmp = sqltmp & "    ELSE          '-'"
    sqltmp = sqltmp & "  END as RESV"
    sqltmp = sqltmp & ",  IFNULL(ALI1.nbAlias,CAL.nbloc) as EQUL"
    sqltmp = sqltmp & ",  IFNULL(ALI2.nbAlias,CAL.nbVis) as EQUV"
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Fecha,1,4) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,7,2), ' ', SUBSTRING(Hora,1,2) ,':', SUBSTRING(Hora,3,2)) AS FECHA "
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Hora,1,2) ,'.', SUBSTRING(Hora,3,2), 'h') AS HORA "
    sqltmp = sqltmp & ", Fecha as FechaCal"
    ' Placeholders for day-and-month, the two countries and weekday-plus-time, all filled in the
    ' loop below.
    sqltmp = sqltmp & ", '' as DIAMES, '' PaisL, '' as PaisV, '' as DIAHORA"
    ' A zero idTV gives an empty name. Otherwise the Televisiones name is used, or empty when no
    ' row with idClase 1 matches.
    sqltmp = sqltmp & ", CASE CAL.idTV "
    sqltmp = sqltmp & "    WHEN 0 THEN ''"
    sqltmp = sqltmp & "    ELSE   IFNULL(nbTV,'')"
    sqltmp = sqltmp & "  END as nbTV"
    sqltmp = sqltmp & ", Jornada as iJor"
    sqltmp = sqltmp & ", CodFase as iFas"
    sqltmp = sqltmp & ", idCal as idPartido"
    sqltmp = sqltmp & ", idLoc"
    sqltmp = sqltmp & ", idVis"
    sqltmp = sqltmp & ", CAL.idEstado as sEstado"
    sqltmp = sqltmp & ", CAL.idCompe as idCompe"
    sqltmp = sqltmp & " FROM Calendario CAL"
    sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI1  ON ALI1.idItem = CAL.idLoc"
    sqltmp = sqltmp & "                               AND ALI1.idTipoItem = 2"
    sqltmp = sqltmp & "                               AND ALI1.idAlias    = " & Trim(1)

    sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI2  ON ALI2.idItem = CAL.idVis"
    sqltmp = sqltmp & "                               AND ALI2.idTipoItem = 2"
    sqltmp = sqltmp & "                               AND ALI2.idAlias    = " & Trim(1)

    sqltmp = sqltmp & " LEFT OUTER JOIN Televisiones TV  ON TV.idTV = CAL.idTV"
    sqltmp = sqltmp & "                                 AND TV.idClase = 1"

    sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
    ' The group marker is added only for a non-empty sGrupo, and the parameter list below uses the
    ' same test. This keeps the ? markers and the parameters in the same count and order: Grupo
    ' first, then Jornada.
    If sGrupo <> "" Then sqltmp = sqltmp & "   AND Grupo = ?"
    sqltmp = sqltmp & "   AND Jornada = ?"
    sqltmp = sqltmp & "   AND codFase = " & Trim(iFasCLF)
    sqltmp = sqltmp & "   AND idEstado <> 100"

    sqltmp = sqltmp & " ORDER BY GRUPO, Fecha, Hora"

    odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
    ' Must stay under the same condition as the Grupo marker above, or the Jornada value would
    ' bind to the wrong marker.
    If sGrupo <> "" Then odbcAdapter.SelectCommand.Parameters.AddWithValue("Grupo", Trim(sGrupo))
    odbcAdapter.SelectCommand.Parameters.AddWithValue("Jornada", txtJor.Text)
    Try
      odbcAdapter.Fill(dsGroups)
      dgv.DataSource = dsGroups.Tables(0).DefaultView
    Catch ex As Exception
      MessageBox.Show(ex.Message)
      Exit Sub
    End Try

    dgv.Columns(0).DefaultCellStyle.BackColor = Color.White
    If iJor = -1 Then dgv.Columns(0).DefaultCellStyle.BackColor = Color.PaleGreen

    If dgv.RowCount <> 0 Then
      For x As Int16 = 0 To dgv.RowCount - 1
        If Trim(dgv("FechaCal", x).Value) = "" Then
        Else
          idia = Mid(dgv("FechaCal", x).Value, 7, 2)
          imes = Mid(dgv("FechaCal", x).Value, 5, 2)
          iAno = Mid(dgv("FechaCal", x).Value, 1, 4)
          iDiaSemana = Weekday(New Date(iAno, imes, idia), FirstDayOfWeek.Monday)
          sDia = CStr(Variables_Globales.T_DIAS(iDiaSemana))
          ' Builds "day de month", where CShort drops the leading zero of the day and T_MESES is
          ' indexed by month number. For example, day "05" and month "03" give "5 de " plus the
          ' lowercased T_MESES(3).
          sDia = Trim(CShort(Mid(dgv("FechaCal", x).Value, 7, 2))) & " de " & LCase(Trim(T_MESES(CShort(Mid(dgv("FechaCal", x).Value, 5, 2)))))
          dgv("DIAMES", x).Value = sDia
          ' Replaces the SQL's yyyy-mm-dd FECHA text with the day-and-month form plus time, for
          ' example "5 de ... (20.30h)".
          dgv("FECHA", x).Value = sDia + " (" + dgv("HORA", x).Value + ")"

          ' Each row costs two more queries, one per team, through Get_Pais_Equipo_GARBETO. A
          ' failed lookup shows a message and leaves the cell empty.
          dgv("PaisL", x).Value = Get_Pais_Equipo_GARBETO(dgv("idLoc", x).Value)
          dgv("PaisV", x).Value = Get_Pais_Equipo_GARBETO(dgv("idVis", x).Value)

          sDia = CStr(Variables_Globales.T_DIAS(iDiaSemana))
          ' Weekday name plus time in brackets, the same format as DIAHORA in the results routine.
          dgv("DIAHORA", x).Value = Variables_Globales.T_DIAS(iDiaSemana) + " (" + dgv("HORA", x).Value + ")"

        End If
      Next
    End If

  End Sub
#End Region

  ''' <summary>
  ''' Returns the round of the first Calendario row for competition iCom and phase iFas whose Fecha
  ''' equals sFechaGrafico as text. It returns -1 when nothing matches or the query fails. There is
  ''' no ORDER BY, so when several matches share that date, the row the server returns first decides
  ''' the round.
  ''' </summary>
  Function Calendario_Comprobar_Jornada_Tabla_GARBETO(iCom As Integer, iFas As Int16) As Int16
    Dim iJor As Int16
    Dim sqltmp As String = ""
    Dim tb As DataTable
    Dim iRtn As Int16 = -1


    iJor = iRtn

    sqltmp = "SELECT * FROM Calendario"
    sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
    ' The date is compared as a quoted string, so sFechaGrafico must use the same text format as
    ' Fecha.
    sqltmp = sqltmp & "   AND Fecha = '" & sFechaGrafico & "'"

    sqltmp = sqltmp & "   AND codFase = " & Trim(iFas)
    tb = New DataTable
    Try
      Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
      da.Fill(tb)
      da.Dispose()
    Catch ex As Exception
      MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
      GoTo Salir
    End Try

    If tb.Rows.Count > 0 Then
      ' The Jornada value is converted implicitly to Int16.
      iRtn = tb.Rows(0)("Jornada")
    End If
    tb = Nothing

Salir:
    Return iRtn

  End Function

  ''' <summary>
  ''' Finds the latest round with idEstado 7 matches and reports its phase through iFas. Sorting by
  ''' CodFase ascending and Jornada descending makes the first row the highest such round in the
  ''' lowest phase that has any. With no such matches it returns 0 and sets iFas to 10. On a query
  ''' error it returns -1 and leaves iFas as passed in.
  ''' </summary>
  Function GARBETO_Calendario_GetUltimaFaseJornadaJugadas(iCom As Integer, ByRef iFas As Int16) As Int16
    Dim iJor As Int16
    Dim sqltmp As String = ""
    Dim tb As DataTable
    Dim iRtn As Int16 = -1

    iJor = iRtn

    sqltmp = "SELECT * FROM Calendario"
    sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
    sqltmp = sqltmp & "   AND idEstado = 7"
    sqltmp = sqltmp & "   ORDER BY CodFase ASC, Jornada DESC"

    tb = New DataTable
    Try
      Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
      da.Fill(tb)
      da.Dispose()
    Catch ex As Exception
      MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
      GoTo Salir
    End Try

    If tb.Rows.Count > 0 Then
      iFas = tb.Rows(0)("CodFase")
      iRtn = tb.Rows(0)("Jornada")
    Else
      iRtn = 0
      iFas = 10
    End If

    tb = Nothing


Salir:
    Return iRtn

  End Function

  ''' <summary>
  ''' Returns the Pais of team idEquipo, or an empty string when the team has no row or the query
  ''' fails.
  ''' </summary>
  Function Get_Pais_Equipo_GARBETO(idEquipo As Integer) As String
    Dim sqltmp As String
    Dim sPais As String = ""
    Dim tb As DataTable

    sqltmp = "SELECT Pais FROM Equipos WHERE idEquipo = " & Trim(idEquipo)

    tb = New DataTable
    Try
      Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
      da.Fill(tb)
      da.Dispose()
    Catch ex As Exception
      MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
      GoTo Salir
    End Try

    If tb.Rows.Count > 0 Then
      sPais = tb.Rows(0)("Pais")
    End If
    tb = Nothing

Salir:
    Return sPais

  End Function


#Region "Resultados por grupos"
  ''' <summary>
  ''' Loads one group's matches for the round in txtJor into dgv, with no phase filter and no
  ''' idEstado 100 exclusion. No per-row display columns are derived afterwards.
  ''' </summary>
  Sub WelrodorLio_Descargar_Datos_Resultados_Grupo(dgv As DataGridView, iCom As Integer, sGrupo As String, txtJor As TextBox)
    Dim dsGroups As New DataSet
    Dim iJor As Int16

    Dim sqltmp As String = "SELECT Grupo as GRUPO "
    sqltmp = sqltmp & ", IFNULL(ALI1.nbAlias,CAL.nbLoc) as EQUL"
    sqltmp = sqltmp & ", CASE CAL.idEstado "
    sqltmp = sqltmp & "    WHEN '7' THEN resLoc"
    sqltmp = sqltmp & "    ELSE          '-'"
    sqltmp = sqltmp & "  END as RESL"
    sqltmp = sqltmp & ", CASE CAL.idEstado "
    sqltmp = sqltmp & "    WHEN '7' THEN resVis"
    sqltmp = sqltmp & "    ELSE          '-'"
    sqltmp = sqltmp & "  END as RESV"
    sqltmp = sqltmp & ",  IFNULL(ALI2.nbAlias,CAL.nbVis) as EQUV"
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Fecha,1,4) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,7,2), ' ', SUBSTRING(Hora,1,2) ,':', SUBSTRING(Hora,3,2)) AS FECHA "
    sqltmp = sqltmp & ", Jornada as iJor"
    sqltmp = sqltmp & ", CodFase as iFas"
    sqltmp = sqltmp & ", idCal as idPartido"
    sqltmp = sqltmp & ", idLoc"
    sqltmp = sqltmp & ", idVis"
    sqltmp = sqltmp & ", CAL.idEstado as sEstado"
    sqltmp = sqltmp & ", CAL.idCompe as idCompe"
    sqltmp = sqltmp & " FROM Calendario CAL"
    sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI1  ON ALI1.idItem = CAL.idLoc"
    sqltmp = sqltmp & "                               AND ALI1.idTipoItem = 2"
    sqltmp = sqltmp & "                               AND ALI1.idAlias    = " & Trim(1)

    sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI2  ON ALI2.idItem = CAL.idVis"
    sqltmp = sqltmp & "                               AND ALI2.idTipoItem = 2"
    sqltmp = sqltmp & "                               AND ALI2.idAlias    = " & Trim(1)

    sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
    ' Two positional markers, bound below in the same order: Grupo, then Jornada.
    sqltmp = sqltmp & "   AND CAL.Grupo = ?"
    sqltmp = sqltmp & "   AND Jornada = ?"
    sqltmp = sqltmp & " ORDER BY GRUPO, Fecha, Hora"

    odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
    odbcAdapter.SelectCommand.Parameters.AddWithValue("Grupo", Trim(sGrupo))
    odbcAdapter.SelectCommand.Parameters.AddWithValue("Jornada", txtJor.Text)
    Try
      odbcAdapter.Fill(dsGroups)
      dgv.DataSource = dsGroups.Tables(0).DefaultView
    Catch ex As Exception
      MessageBox.Show(ex.Message)
      Exit Sub
    End Try

    dgv.Columns(0).DefaultCellStyle.BackColor = Color.White
    If iJor = -1 Then dgv.Columns(0).DefaultCellStyle.BackColor = Color.PaleGreen
  End Sub
#End Region

#Region "Partidos sin comenzar"
  ''' <summary>
  ''' Lists one group's matches with idEstado 0 across every round and phase, and clears txtJor
  ''' because no single round applies. Rows then get day-and-month text and both teams' countries.
  ''' </summary>
  Sub WelrodorLio_Descargar_Datos_Partidos_Sin_Comenzar_GARBETO(dgv As DataGridView, iCom As Integer, sGrupo As String, txtJor As TextBox)
    Dim dsGroups As New DataSet
    Dim iJor As Int16

    txtJor.Text = ""

    Dim sqltmp As String = "SELECT Grupo as GRUPO "
    sqltmp = sqltmp & ", CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ' - ', IFNULL(ALI2.nbAlias,CAL.nbVis) ) as PARTIDO"
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Fecha,1,4) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,7,2), ' ', SUBSTRING(Hora,1,2) ,':', SUBSTRING(Hora,3,2)) AS FECHA "
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Hora,1,2) ,'.', SUBSTRING(Hora,3,2), 'h') AS HORA "
    sqltmp = sqltmp & ", CASE CAL.idEstado "
    sqltmp = sqltmp & "    WHEN '7' THEN resLoc"
    sqltmp = sqltmp & "    ELSE          '-'"
    sqltmp = sqltmp & "  END as RESL"
    sqltmp = sqltmp & ", CASE CAL.idEstado "
    sqltmp = sqltmp & "    WHEN '7' THEN resVis"
    sqltmp = sqltmp & "    ELSE          '-'"
    sqltmp = sqltmp & "  END as RESV"
    sqltmp = sqltmp & ",  IFNULL(ALI1.nbAlias,CAL.nbloc) as EQUL"
    sqltmp = sqltmp & ",  IFNULL(ALI2.nbAlias,CAL.nbVis) as EQUV"
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Fecha,1,4) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,7,2), ' ', SUBSTRING(Hora,1,2) ,':', SUBSTRING(Hora,3,2)) AS FECHA "
    sqltmp = sqltmp & ", CONCAT(SUBSTRING(Hora,1,2) ,'.', SUBSTRING(Hora,3,2), 'h') AS HORA "
    sqltmp = sqltmp & ", Fecha as FechaCal"
    sqltmp = sqltmp & ", '' as DIAMES, '' PaisL, '' as PaisV"
    sqltmp = sqltmp & ", Jornada as iJor"
    sqltmp = sqltmp & ", CodFase as iFas"
    sqltmp = sqltmp & ", idCal as idPartido"
    sqltmp = sqltmp & ", idLoc"
    sqltmp = sqltmp & ", idVis"
    sqltmp = sqltmp & ", CAL.idEstado as sEstado"
    sqltmp = sqltmp & ", CAL.idCompe as idCompe"
    sqltmp = sqltmp & " FROM Calendario CAL"
    sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI1  ON ALI1.idItem = CAL.idLoc"
    sqltmp = sqltmp & "                               AND ALI1.idTipoItem = 2"
    sqltmp = sqltmp & "                               AND ALI1.idAlias    = " & Trim(1)

    sqltmp = sqltmp & " LEFT OUTER JOIN Alias    ALI2  ON ALI2.idItem = CAL.idVis"
    sqltmp = sqltmp & "                               AND ALI2.idTipoItem = 2"
    sqltmp = sqltmp & "                               AND ALI2.idAlias    = " & Trim(1)

    sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
    ' Only idEstado 0 rows are kept, and the round is not filtered.
    sqltmp = sqltmp & "   AND CAL.idEstado = 0"
    sqltmp = sqltmp & "   AND Grupo = ?"
    sqltmp = sqltmp & " ORDER BY GRUPO, Fecha, Hora"

    odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
    odbcAdapter.SelectCommand.Parameters.AddWithValue("Grupo", Trim(sGrupo))
    Try
      odbcAdapter.Fill(dsGroups)
      dgv.DataSource = dsGroups.Tables(0).DefaultView
    Catch ex As Exception
      MessageBox.Show(ex.Message)
      Exit Sub
    End Try

    dgv.Columns(0).DefaultCellStyle.BackColor = Color.White
    If iJor = -1 Then dgv.Columns(0).DefaultCellStyle.BackColor = Color.PaleGreen

    ' Same day, month and country derivation as the next-round routine, plus a cleanup step for
    ' rows with no time.
    If dgv.RowCount <> 0 Then
      Dim iAno, imes, idia As Integer
      Dim iDiaSemana As Int16
      Dim sDia As String
      For x As Int16 = 0 To dgv.RowCount - 1
        If Trim(dgv("FechaCal", x).Value) = "" Then
        Else
          idia = Mid(dgv("FechaCal", x).Value, 7, 2)
          imes = Mid(dgv("FechaCal", x).Value, 5, 2)
          iAno = Mid(dgv("FechaCal", x).Value, 1, 4)
          iDiaSemana = Weekday(New Date(iAno, imes, idia), FirstDayOfWeek.Monday)
          sDia = CStr(Variables_Globales.T_DIAS(iDiaSemana))
          sDia = Trim(CShort(Mid(dgv("FechaCal", x).Value, 7, 2))) & " de " & LCase(Trim(T_MESES(CShort(Mid(dgv("FechaCal", x).Value, 5, 2)))))
          dgv("DIAMES", x).Value = sDia
          dgv("FECHA", x).Value = sDia + " (" + dgv("HORA", x).Value + ")"
          ' With an empty Hora, the SQL gives HORA ".h", so FECHA ends in " (.h)". This replace
          ' strips that marker, turning "5 de ... (.h)" into "5 de ... " with a trailing space.
          dgv("FECHA", x).Value = Replace(dgv("FECHA", x).Value, "(.h)", "")
          dgv("PAISL", x).Value = Get_Pais_Equipo_GARBETO(dgv("idLoc", x).Value)
          dgv("PAISV", x).Value = Get_Pais_Equipo_GARBETO(dgv("idVis", x).Value)

        End If
      Next
    End If

  End Sub
#End Region

#Region "Clasificación"
  ''' <summary>
  ''' Group-limited form of the standings loader with the same three-step lookup: lowest phase,
  ''' highest round in it, that round's table. The table is restricted to sGrupo and has no
  ''' PORCENTAJE or DIF columns. Phase and round are still chosen over all groups, so the round
  ''' shown is the competition's latest, even if sGrupo has no rows for it.
  ''' </summary>
  Sub WelrodorLio_Descargar_Datos_Clasificacion_Grupo_GARBETO(dgv As DataGridView, txtCom As TextBox, txtJorCLF As TextBox, txtFasCLF As TextBox, txtJor As TextBox, idCompe As Integer, idClienteAlias As Int16, sGrupo As String)
    Dim sqltmp As String
    Dim tbGroup As DataTable
    Dim dsGroups As New DataSet
    Dim iFas As Int16
    Dim idCompeTmp As Integer = 0

    sqltmp = "SELECT IFNULL(MIN(codFase),0) as codFase, COM.idCompe as idCompe"
    sqltmp = sqltmp & " FROM Clasificacion CLF"
    sqltmp = sqltmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CLF.idCompe"
    sqltmp = sqltmp & " WHERE COM.idCompe = " & Trim(idCompe)

    tbGroup = New DataTable

    Try
      Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
      da.Fill(tbGroup)
      da.Dispose()
    Catch ex As Exception
      MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
      Exit Sub
    End Try

    ' As in the unfiltered standings loader, a NULL idCompe is what signals that the competition
    ' has no standings.
    If tbGroup.Rows.Count > 0 AndAlso Not IsDBNull(tbGroup.Rows(0)("idCompe")) Then
      iFas = tbGroup.Rows(0)("codFase")
      idCompeTmp = tbGroup.Rows(0)("idCompe")
    End If
    tbGroup = Nothing

    If idCompeTmp <> 0 Then

      sqltmp = "SELECT IFNULL(MAX(Jornada),0) as Jornada"
      sqltmp = sqltmp & " FROM Clasificacion"
      sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)
      sqltmp = sqltmp & "   AND codFase = " & Trim(iFas)

      tbGroup = New DataTable

      Try
        Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
        da.Fill(tbGroup)
        da.Dispose()
      Catch ex As Exception
        MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
        Exit Sub
      End Try

      If tbGroup.Rows.Count > 0 Then
        txtJor.Text = Trim(tbGroup.Rows(0)("Jornada"))
        txtJorCLF.Text = Trim(tbGroup.Rows(0)("Jornada"))
        txtFasCLF.Text = Trim(iFas)
        txtCom.Text = Trim(idCompe)

        sqltmp = "SELECT CLF.Grupo as GRUPO"
        sqltmp = sqltmp & ", Puesto  as PTO"
        sqltmp = sqltmp & ", IFNULL(ALI.nbAlias,EQU.nbEquipo) as EQU"

        sqltmp = sqltmp & ", NPuntos            as PUN"
        sqltmp = sqltmp & ", NPartidosJugados   as PJ"
        sqltmp = sqltmp & ", NPartidosGanados   as PG"
        sqltmp = sqltmp & ", NPartidosEmpatados as PE"
        sqltmp = sqltmp & ", NPartidosPerdidos  as PP"
        sqltmp = sqltmp & ", NGolesAFavor       as GF"
        sqltmp = sqltmp & ", NGolesEnContra     as GC"

        sqltmp = sqltmp & ", NPuntosCasa            as PUNC"
        sqltmp = sqltmp & ", NPartidosJugadosCasa   as PJC"
        sqltmp = sqltmp & ", NPartidosGanadosCasa   as PGC"
        sqltmp = sqltmp & ", NPartidosEmpatadosCasa as PEC"
        sqltmp = sqltmp & ", NPartidosPerdidosCasa  as PPC"
        sqltmp = sqltmp & ", NGolesAFavorCasa       as GFC"
        sqltmp = sqltmp & ", NGolesEnContraCasa     as GCC"

        sqltmp = sqltmp & ", NPuntosFuera            as PUNF"
        sqltmp = sqltmp & ", NPartidosJugadosFuera   as PJF"
        sqltmp = sqltmp & ", NPartidosGanadosFuera   as PGF"
        sqltmp = sqltmp & ", NPartidosEmpatadosFuera as PEF"
        sqltmp = sqltmp & ", NPartidosPerdidosFuera  as PPF"
        sqltmp = sqltmp & ", NGolesAFavorFuera       as GFF"
        sqltmp = sqltmp & ", NGolesEnContraFuera     as GCF"

        sqltmp = sqltmp & ", CLF.idEquipo"
        sqltmp = sqltmp & ", Jornada"
        sqltmp = sqltmp & ", EQU.Pais as Pais"

        sqltmp = sqltmp & " FROM Clasificacion CLF"
        sqltmp = sqltmp & " LEFT OUTER JOIN Equipos EQU  ON EQU.idEquipo = CLF.idEquipo"

        sqltmp = sqltmp & " LEFT OUTER JOIN Alias     ALI  ON ALI.idItem = CLF.idEquipo"
        sqltmp = sqltmp & "                               AND ALI.idTipoItem = 2"
        sqltmp = sqltmp & "                               AND ALI.idAlias    = " & Trim(idClienteAlias)


        sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)
        sqltmp = sqltmp & "   AND codFase = " & Trim(iFas)
        sqltmp = sqltmp & "   AND Jornada = " & Trim(tbGroup.Rows(0)("Jornada"))
        ' The only positional marker in this query, bound below to sGrupo.
        sqltmp = sqltmp & "   AND CLF.Grupo = ?"

        sqltmp = sqltmp & " ORDER BY Grupo, Puesto"

        odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
        ' sGrupo is passed as given, without the Trim the listing routines apply.
        odbcAdapter.SelectCommand.Parameters.AddWithValue("Grupo", sGrupo)
        Try
          odbcAdapter.Fill(dsGroups)
          dgv.DataSource = dsGroups.Tables(0).DefaultView
        Catch ex As Exception
          MessageBox.Show(ex.Message)
          Exit Sub
        End Try
      End If
      tbGroup = Nothing

    End If

  End Sub
#End Region

  ''' <summary>
  ''' Returns the highest idCompe among competitions sharing idCompeUnico with idEstado 0, and
  ''' passes its Temporada back through the ByRef argument. When none exists or the query fails,
  ''' both stay -1, because Temporada is reset before the query.
  ''' </summary>
  Function GetCurrentCompetitionId(idCompeUnico As Integer, ByRef Temporada As Integer) As Integer
    Dim iRes As Integer = -1
    Temporada = -1
    Dim sqltmp As String = "SELECT idCompe, Temporada FROM Competiciones WHERE idCompeUnico = " & Trim(idCompeUnico)

    sqltmp = sqltmp & " AND idEstado = 0"
    sqltmp = sqltmp & " ORDER BY idCompe DESC"
    Dim tb = New DataTable
    Try
      Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
      da.Fill(tb)
      da.Dispose()
    Catch ex As Exception
      MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
      GoTo Salir
    End Try
    If tb.Rows.Count > 0 Then
      ' ORDER BY idCompe DESC makes the first row the highest matching id.
      iRes = CType(tb.Rows(0)("idCompe"), Integer)
      Temporada = CType(tb.Rows(0)("Temporada"), Integer)
    End If
    tb = Nothing
Salir:
    Return iRes
  End Function

End Module
