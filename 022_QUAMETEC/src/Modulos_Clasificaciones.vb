' Reads, ranks and stores competition standings through the shared ODBC connection odbcMysql, and
' shows them in DataGridView controls by fixed column index. The display routines query
' ClasificacionTenis or ClasificacionPruebas and write each field into a set grid column;
' Formatear_Tiempo_String later reads those same columns back. Comprobar_Puntos_Clasificacion
' fills the shared array_PUNTOS_* arrays, and it must run before GetPuntosPruebaPuesto or the
' sprint branch of Sacar_Clasificacion_Detalle read them. The Grabar_* routines delete and rebuild
' the rows of one classification, then call Comprobar_Clasificacion_General_Empates, which writes
' PuestosTmp countback strings for tied rows and renumbers Puesto. Statements are built by string
' concatenation, and every database failure shows the SQL and the exception in a message box
' before the routine returns early.
Option Explicit On

Imports System.Data.Odbc
Imports System.Math

Module Modulos_Clasificaciones

    ''' <summary>
    ''' Loads one competition and jornada from ClasificacionTenis into dgv in Puesto order. Columns
    ''' 0–4 get Puesto, name, Puntos, Torneos and Diferencia, column 8 gets the sPuestoAnterior
    ''' value and column 9 gets idJugador; columns 5–7 are not touched.
    ''' </summary>
    Sub Sacar_Clasificacion_Detalle_Tenis(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iJor As Integer, ByVal sPuestoAnterior As String)
        Dim dt As DataTable
        Dim i As Integer
        Dim sSql As String = ""

        ' The grid is emptied before the query runs, so if the query fails the grid is left empty
        ' rather than showing the previous standings.
        dgv.Rows.Clear()

        sSql = "SELECT Puesto"
        sSql = sSql & ", IFNULL(ncJugador,'') as ncJugador "
        sSql = sSql & ", Puntos"
        sSql = sSql & ", Torneos"
        sSql = sSql & ", Diferencia"
        sSql = sSql & ", CLF.idJugador"
        ' sPuestoAnterior goes into the select list verbatim as a SQL expression. It can be a
        ' column name or a literal, and whatever it yields is read back under the alias
        ' PuestoAntrior for column 8.
        sSql = sSql & ", " & sPuestoAnterior & " as PuestoAntrior"
        sSql = sSql & " FROM ClasificacionTenis CLF"
        ' The LEFT OUTER JOIN keeps standings rows that have no matching player, and IFNULL turns
        ' their missing name into an empty string so column 1 never receives DBNull.
        sSql = sSql & " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador= CLF.idJugador"
        ' Trim on an Integer returns its text form, which is how the numeric ids are spliced into
        ' the SQL.
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & "   AND Jornada = " & Trim(iJor)
        sSql = sSql & " ORDER BY Puesto"

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            ' The message shows the full SQL and the exception. Exit Sub skips the grid fill and
            ' the bCambiosCLF reset, so the flag keeps its earlier value after a failed load.
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            ' Each value is written to row RowCount - 1, which is the row just added only if the
            ' grid does not show the new-row placeholder as its last row.
            dgv.Rows.Add()
            dgv.Item(0, dgv.RowCount - 1).Value = dt.Rows(i).Item("Puesto")
            dgv.Item(1, dgv.RowCount - 1).Value = dt.Rows(i).Item("ncJugador")
            dgv.Item(2, dgv.RowCount - 1).Value = dt.Rows(i).Item("Puntos")
            dgv.Item(3, dgv.RowCount - 1).Value = dt.Rows(i).Item("Torneos")
            dgv.Item(4, dgv.RowCount - 1).Value = dt.Rows(i).Item("Diferencia")
            dgv.Item(9, dgv.RowCount - 1).Value = dt.Rows(i).Item("idJugador")
            dgv.Item(8, dgv.RowCount - 1).Value = dt.Rows(i).Item("PuestoAntrior")
        Next
        dt = Nothing

        ' Resets the shared bCambiosCLF flag only after a complete reload, so the grid's contents
        ' match the database at this point.
        bCambiosCLF = False

        ' Clears the selection the grid makes automatically after being filled.
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Uses the same ClasificacionTenis query as the tennis routine but changes how rows are shown:
    ''' Puntos and Torneos are merged into column 2, and columns 4 and 8 are blanked. Column 3 and
    ''' the selected PuestoAntrior value are not displayed.
    ''' </summary>
    Sub Sacar_Clasificacion_Detalle_Ciclismo_Ranking(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iJor As Integer, ByVal sPuestoAnterior As String)
        Dim dt As DataTable
        Dim i As Integer
        Dim sSql As String = ""

        dgv.Rows.Clear()

        sSql = "SELECT Puesto"
        sSql = sSql & ", IFNULL(ncJugador,'') as ncJugador "
        sSql = sSql & ", Puntos"
        sSql = sSql & ", Torneos"
        sSql = sSql & ", Diferencia"
        sSql = sSql & ", CLF.idJugador"
        sSql = sSql & ", " & sPuestoAnterior & " as PuestoAntrior"
        sSql = sSql & " FROM ClasificacionTenis CLF"
        sSql = sSql & " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador= CLF.idJugador"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & "   AND Jornada = " & Trim(iJor)
        sSql = sSql & " ORDER BY Puesto"

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            dgv.Rows.Add()
            dgv.Item(0, dgv.RowCount - 1).Value = dt.Rows(i).Item("Puesto")
            dgv.Item(1, dgv.RowCount - 1).Value = dt.Rows(i).Item("ncJugador")
            ' When Torneos is 0 only Puntos is shown; otherwise both are joined with a comma, so
            ' Puntos 12 and Torneos 5 show as "12,5".
            If dt.Rows(i).Item("Torneos") = 0 Then
                dgv.Item(2, dgv.RowCount - 1).Value = dt.Rows(i).Item("Puntos")
            Else
                dgv.Item(2, dgv.RowCount - 1).Value = Trim(dt.Rows(i).Item("Puntos")) & "," & Trim(dt.Rows(i).Item("Torneos"))
            End If
            ' Columns 4 and 8 are set to empty strings instead of being left unset, so every row
            ' has a value in them.
            dgv.Item(4, dgv.RowCount - 1).Value = ""
            dgv.Item(9, dgv.RowCount - 1).Value = dt.Rows(i).Item("idJugador")
            dgv.Item(8, dgv.RowCount - 1).Value = ""
        Next
        dt = Nothing

        bCambiosCLF = False

        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Shows one classification of one event (iCom, iJor, iClf, iPru, iPruUnico) with formatted
    ''' times, points divided by ten, and raw time parts in hidden columns. It then picks the
    ''' visible columns from the module-level idDeporte and iPruUnico.
    ''' </summary>
    Sub Sacar_Clasificacion_Detalle(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iClf As Short, ByVal iJor As Short, ByVal iPru As Integer, ByVal iPruUnico As Short)
        Dim dt As DataTable
        Dim j As Integer
        Dim sSql1 As String = ""
        Dim sSql As String = ""
        Dim sTiempo As String = ""

        ' By default the country comes from the player. For iPruUnico 104, or iPruUnico 4 with
        ' idDeporte 9 or 109, it comes from the team. A missing country becomes 'ZZZ'.
        Dim sPais As String = "IFNULL(JUG.Pais,'ZZZ') as Pais "
        Select Case iPruUnico
            Case 4
                Select Case idDeporte
                    Case 9, 109
                        sPais = "IFNULL(EQU.Pais,'ZZZ') as Pais "
                End Select
            Case 104
                sPais = "IFNULL(EQU.Pais,'ZZZ') as Pais "
        End Select

        dgv.Rows.Clear()

        sSql1 = ""
        sSql1 = "SELECT Puesto"
        sSql1 = sSql1 & ", IFNULL(ncJugador,'') as ncJugador "
        sSql1 = sSql1 & ", IFNULL(nbEquipo,'') as nbEquipo"
        sSql1 = sSql1 & ", Puntos"
        sSql1 = sSql1 & ", Tiempo_hor"
        sSql1 = sSql1 & ", Tiempo_min"
        sSql1 = sSql1 & ", Tiempo_seg"
        sSql1 = sSql1 & ", Tiempo_dec"
        sSql1 = sSql1 & ", Vueltas"
        sSql1 = sSql1 & ", idMarca"
        sSql1 = sSql1 & ", Abandono"
        sSql1 = sSql1 & ", Descalificado"
        sSql1 = sSql1 & ", EtapaAbandono"
        sSql1 = sSql1 & ", CLF.idJugador"
        sSql1 = sSql1 & ", CLF.idEquipo"
        sSql1 = sSql1 & ", idClf"
        ' sPais is a complete select-list item with its own alias, so the column always reads back
        ' as "Pais" whichever table it came from.
        sSql1 = sSql1 & ", " & sPais
        sSql1 = sSql1 & ", IFNULL(abrEquipo,'') as abrEquipo"
        sSql1 = sSql1 & ", PuntosVR"
        sSql1 = sSql1 & " FROM ClasificacionPruebas CLF"
        ' Both joins are outer joins, so a result row with no matching team or player still
        ' appears, with empty names from the IFNULL defaults.
        sSql1 = sSql1 & " LEFT OUTER JOIN Equipos   EQU ON EQU.idEquipo = CLF.idEquipo"
        sSql1 = sSql1 & " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador= CLF.idJugador"
        sSql1 = sSql1 & " WHERE idCompe       = " & Trim(iCom)
        sSql1 = sSql1 & "   AND Jornada       = " & Trim(iJor)
        sSql1 = sSql1 & "   AND idClf         = " & Trim(iClf)
        sSql1 = sSql1 & "   AND idPrueba      = " & Trim(iPru)
        sSql1 = sSql1 & "   AND idPruebaUnico = " & Trim(iPruUnico)
        sSql1 = sSql1 & " ORDER BY Puesto"
        ' The query is built in sSql1 and copied to sSql, which the adapter and the error message
        ' both use.
        sSql = sSql1

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Columns 6–10 keep the raw seconds, hours, minutes, seconds and fraction, column 12 the
        ' laps and column 16 idMarca. Formatear_Tiempo_String reads these back to build sort keys.
        For j = 0 To dt.Rows.Count - 1
            dgv.Rows.Add()
            dgv.Item(0, dgv.RowCount - 1).Value = dt.Rows(j).Item("Puesto")
            dgv.Item(1, dgv.RowCount - 1).Value = dt.Rows(j).Item("ncJugador")
            dgv.Item(2, dgv.RowCount - 1).Value = dt.Rows(j).Item("nbEquipo")
            dgv.Item(15, dgv.RowCount - 1).Value = dt.Rows(j).Item("abrEquipo")
            dgv.Item(14, dgv.RowCount - 1).Value = dt.Rows(j).Item("Pais")
            sTiempo = ""
            ' With no laps down, the time is built as optional hours, then two-digit minutes, then
            ' seconds and fraction according to idMarca. For example, hours 1, minutes 5, seconds
            ' 7, fraction 45 with idMarca 4 gives "1h05'07.45".
            If dt.Rows(j).Item("Vueltas") = 0 Then
                If dt.Rows(j).Item("Tiempo_hor") > 0 Then
                    sTiempo = sTiempo & Trim(dt.Rows(j).Item("Tiempo_hor")) & "h"
                End If
                sTiempo = sTiempo & String.Format("{0:00}", dt.Rows(j).Item("Tiempo_min")) & "'"
                ' idMarca 2 ends with seconds and '', 3 appends the fraction untrimmed-width (7
                ' gives "05'07.7"), 4 pads it to two digits and 5 to three. Any other idMarca
                ' leaves only the minutes part.
                Select Case dt.Rows(j).Item("idMarca")
                    Case 2
                        sTiempo = sTiempo & String.Format("{0:00}", dt.Rows(j).Item("Tiempo_seg")) & "''"
                    Case 3
                        sTiempo = sTiempo & String.Format("{0:00}", dt.Rows(j).Item("Tiempo_seg")) & "."
                        sTiempo = sTiempo & Trim(dt.Rows(j).Item("Tiempo_dec"))
                    Case 4
                        sTiempo = sTiempo & String.Format("{0:00}", dt.Rows(j).Item("Tiempo_seg")) & "."
                        sTiempo = sTiempo & String.Format("{0:00}", dt.Rows(j).Item("Tiempo_dec"))
                    Case 5
                        sTiempo = sTiempo & String.Format("{0:00}", dt.Rows(j).Item("Tiempo_seg")) & "."
                        sTiempo = sTiempo & String.Format("{0:000}", dt.Rows(j).Item("Tiempo_dec"))
                End Select
            Else
                ' A row with laps down shows no time at all, only the lap deficit, such as "+2
                ' vueltas" for Vueltas 2.
                sTiempo = sTiempo & "+" & Trim(dt.Rows(j).Item("Vueltas")) & " vueltas"
            End If
            dgv.Item(3, dgv.RowCount - 1).Value = sTiempo
            ' Column 11 holds points minus the PuntosVR part, and column 4 holds the same amount
            ' divided by ten. For example, Puntos 250 and PuntosVR 10 give 240 and 24.
            dgv.Item(11, dgv.RowCount - 1).Value = dt.Rows(j).Item("Puntos") - dt.Rows(j).Item("PuntosVR")
            dgv.Item(4, dgv.RowCount - 1).Value = dt.Rows(j).Item("Puntos") / 10 - dt.Rows(j).Item("PuntosVR") / 10
            dgv.Item(13, dgv.RowCount - 1).Value = dt.Rows(j).Item("Abandono")
            dgv.Item(5, dgv.RowCount - 1).Value = dt.Rows(j).Item("EtapaAbandono")
            ' Column 6 and column 9 both receive Tiempo_seg; column 6 is the one the visibility
            ' switch below shows for iPruUnico 30.
            dgv.Item(6, dgv.RowCount - 1).Value = dt.Rows(j).Item("Tiempo_seg")
            dgv.Item(7, dgv.RowCount - 1).Value = dt.Rows(j).Item("Tiempo_hor")
            dgv.Item(8, dgv.RowCount - 1).Value = dt.Rows(j).Item("Tiempo_min")
            dgv.Item(9, dgv.RowCount - 1).Value = dt.Rows(j).Item("Tiempo_seg")
            dgv.Item(10, dgv.RowCount - 1).Value = dt.Rows(j).Item("Tiempo_dec")
            dgv.Item(12, dgv.RowCount - 1).Value = dt.Rows(j).Item("Vueltas")
            dgv.Item(16, dgv.RowCount - 1).Value = dt.Rows(j).Item("idMarca")
            dgv.Item(17, dgv.RowCount - 1).Value = dt.Rows(j).Item("idJugador")
            dgv.Item(18, dgv.RowCount - 1).Value = dt.Rows(j).Item("idEquipo")
            dgv.Item(19, dgv.RowCount - 1).Value = dt.Rows(j).Item("idClf")

            ' Column 22 keeps raw PuntosVR and column 21 the value divided by ten, matching the
            ' pair of columns 11 and 4.
            dgv.Item(22, dgv.RowCount - 1).Value = dt.Rows(j).Item("PuntosVR")
            dgv.Item(21, dgv.RowCount - 1).Value = dt.Rows(j).Item("PuntosVR") / 10

            ' For idClf 1 when a sprint race exists, the points from sprint prueba 12 replace the
            ' PuntosVR deduction. This relies on array_PUNTOS_CSPRING already being filled by
            ' Comprobar_Puntos_Clasificacion. The player id must not be DBNull, because CInt is
            ' applied to it.
            If iClf = 1 And bExisteCarreraSprint Then
                dgv.Item(25, dgv.RowCount - 1).Value = GetPuntosPruebaPuesto(iCom, 12, iJor, CInt(dt.Rows(j).Item("idJugador")))
                ' Integer division by ten: 30 sprint points give 3, and 35 also give 3.
                dgv.Item(26, dgv.RowCount - 1).Value = Trim(CShort(dgv.Item(25, dgv.RowCount - 1).Value) \ 10)
                dgv.Item(11, dgv.RowCount - 1).Value = Trim(dt.Rows(j).Item("Puntos") - CShort(dgv.Item(25, dgv.RowCount - 1).Value))
                ' With Puntos 250 and 30 sprint points, column 11 becomes "220" and column 4
                ' becomes "22". These are strings, unlike the numbers written on the other path.
                dgv.Item(4, dgv.RowCount - 1).Value = Trim((dt.Rows(j).Item("Puntos") / 10) - CShort(dgv.Item(26, dgv.RowCount - 1).Value))
            End If

            ' Column 20 is set to "1" for every loaded row.
            dgv.Item(20, dgv.RowCount - 1).Value = "1"
        Next
        dt = Nothing

        bCambiosCLF = False

        ' Defaults before the per-sport switch: the formatted time (3), the stage column (5) and
        ' column 6 are hidden, and points (11) are shown. An idDeporte not listed below keeps
        ' these defaults.
        dgv.Columns(3).Visible = False
        dgv.Columns(11).Visible = True
        dgv.Columns(5).Visible = False
        dgv.Columns(6).Visible = False

        Select Case idDeporte
            Case 10, 11
                Select Case iPruUnico
                    Case 101, 104
                        dgv.Columns(11).Visible = True
                    ' Case 181 To 199 includes both ends, so 181 and 199 show the points column.
                    Case 181 To 199
                        dgv.Columns(11).Visible = True
                    Case Else
                        dgv.Columns(3).Visible = True
                End Select
            Case 9, 109
                Select Case iPruUnico
                    Case 2, 3, 7, 102, 103, 107
                        dgv.Columns(4).Visible = True
                        dgv.Columns(11).Visible = True
                    ' For iPruUnico 30 the points-divided column 4 is hidden and the seconds copy
                    ' in column 6 is shown.
                    Case 30
                        dgv.Columns(4).Visible = False
                        dgv.Columns(6).Visible = True
                    Case 106
                        dgv.Columns(5).Visible = True
                    Case Else
                        dgv.Columns(3).Visible = True
                End Select
            Case 111    ' Endurance
                Select Case iPruUnico
                    Case 101, 104
                        dgv.Columns(11).Visible = True
                    Case Else
                        dgv.Columns(3).Visible = True
                End Select
            Case 211    ' Sney
                dgv.Columns(3).Visible = True
        End Select

        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Fills four shared points tables indexed by finishing position: array_PUNTOS_PILOTO for this
    ''' event, array_PUNTOS_TRAMOS for endurance stages, array_PUNTOS_VRAPIDA for the idPruebaUnico
    ''' + 100 table, and array_PUNTOS_CSPRING for prueba 12. The idDeporte parameter hides any
    ''' module-level variable of the same name inside this routine.
    ''' </summary>
    Sub Comprobar_Puntos_Clasificacion(ByVal idCompeUnico As Integer, ByVal idPruebaUnico As Short, ByVal iJornada As Short, ByVal idDeporte As Short)
        Dim dt As DataTable
        Dim i, j As Integer
        Dim sSql As String
        Dim bRead As Boolean

        ' ReDim without Preserve makes new arrays with indexes 0 to 999, all zero, so positions
        ' without a Puntos row score 0.
        ReDim array_PUNTOS_PILOTO(999)
        ReDim array_PUNTOS_TRAMOS(999)
        ReDim array_PUNTOS_VRAPIDA(999)
        ReDim array_PUNTOS_CSPRING(999)

        For j = 0 To UBound(array_PUNTOS_CSPRING) - 1
            array_PUNTOS_CSPRING(j) = 0
        Next

        ' The points scale is looked up for the given jornada first, then for jornada 99 when
        ' bUltimaJornadaMotor is set, then for jornada 0. A failed attempt writes nothing, because
        ' Cargar_Array_Puntos_Clasificacion returns False only when it read no rows or the query
        ' failed.
        bRead = Cargar_Array_Puntos_Clasificacion(idCompeUnico, idPruebaUnico, iJornada, idDeporte)

        If Not bRead AndAlso bUltimaJornadaMotor Then
            bRead = Cargar_Array_Puntos_Clasificacion(idCompeUnico, idPruebaUnico, 99, idDeporte)
        End If

        If Not bRead Then
            bRead = Cargar_Array_Puntos_Clasificacion(idCompeUnico, idPruebaUnico, 0, idDeporte)
        End If

        ' Stage points exist only for idDeporte 111 with idPruebaUnico from 40 to 70. They come
        ' from the idTipoProtagonista 99 rows, with no filter on idPruebaUnico.
        Select Case idDeporte
            Case 111    ' SNEY ENDURANCE
                If idPruebaUnico >= 40 And idPruebaUnico <= 70 Then
                    sSql = "SELECT * FROM Puntos"
                    sSql = sSql & " WHERE idcompeUnico = " & Trim(idCompeUnico)
                    sSql = sSql & "   AND HastaTemporada = 0"
                    sSql = sSql & "   AND Jornada        = 0"
                    sSql = sSql & "   AND idTipoProtagonista = 99"
                    sSql = sSql & " ORDER BY Puesto"

                    dt = New DataTable

                    Try
                        Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
                        sqlOledbAdapter.Fill(dt)
                        sqlOledbAdapter.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try

                    For i = 0 To dt.Rows.Count - 1
                        ' Puesto is used directly as the array index, so the stored positions must
                        ' lie between 0 and 999 or the assignment throws.
                        array_PUNTOS_TRAMOS(dt.Rows(i).Item("Puesto")) = dt.Rows(i).Item("Puntos")
                    Next
                    dt = Nothing
                End If
        End Select

        ' The idPruebaUnico + 100 table is read with no jornada fallback: for idPruebaUnico 1 it
        ' reads rows with idPruebaUnico 101 and Jornada 0 only.
        sSql = "SELECT * FROM Puntos"
        sSql = sSql & " WHERE idcompeUnico = " & Trim(idCompeUnico)
        sSql = sSql & "   AND HastaTemporada = 0"
        sSql = sSql & "   AND Jornada        = 0"
        sSql = sSql & "   AND idTipoProtagonista = 1"
        sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico + 100)
        sSql = sSql & " ORDER BY Puesto"

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            array_PUNTOS_VRAPIDA(dt.Rows(i).Item("Puesto")) = dt.Rows(i).Item("Puntos")
        Next
        dt = Nothing

        ' The prueba 12 table is read into array_PUNTOS_CSPRING, which GetPuntosPuesto later looks
        ' up by position.
        sSql = "SELECT * FROM Puntos"
        sSql = sSql & " WHERE idcompeUnico = " & Trim(idCompeUnico)
        sSql = sSql & "   AND HastaTemporada = 0"
        sSql = sSql & "   AND Jornada        = 0"
        sSql = sSql & "   AND idTipoProtagonista = 1"
        sSql = sSql & "   AND idPruebaUnico = 12"
        sSql = sSql & " ORDER BY Puesto"

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            array_PUNTOS_CSPRING(dt.Rows(i).Item("Puesto")) = dt.Rows(i).Item("Puntos")
        Next
        dt = Nothing

    End Sub

    ''' <summary>
    ''' Loads one points scale (HastaTemporada 0, idTipoProtagonista 1) into array_PUNTOS_PILOTO by
    ''' position and reports whether any row was found. It does not clear the array first; the
    ''' caller does that with ReDim.
    ''' </summary>
    Function Cargar_Array_Puntos_Clasificacion(ByVal idCompeUnico As Integer, ByVal idPruebaUnico As Short, ByVal iJornada As Short, ByVal idDeporte As Short) As Boolean
        Dim dt As DataTable
        Dim i As Integer
        Dim sSql As String
        Dim bRead As Boolean = False

        ' The result is preset to False so that Exit Function in the error handler returns False.
        Cargar_Array_Puntos_Clasificacion = False

        sSql = "SELECT * FROM Puntos"
        sSql = sSql & " WHERE idcompeUnico = " & Trim(idCompeUnico)
        sSql = sSql & "   AND HastaTemporada = 0"
        sSql = sSql & "   AND Jornada = " & Trim(iJornada)
        sSql = sSql & "   AND idTipoProtagonista = 1"
        sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
        sSql = sSql & " ORDER BY Puesto"

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' bRead becomes True only inside the loop, so an empty result returns False and lets the
        ' caller try the next jornada.
        For i = 0 To dt.Rows.Count - 1
            array_PUNTOS_PILOTO(dt.Rows(i).Item("Puesto")) = dt.Rows(i).Item("Puntos")
            bRead = True
        Next
        dt = Nothing

        Cargar_Array_Puntos_Clasificacion = bRead

    End Function

    ''' <summary>
    ''' Returns True when PuntosTipos has at least one row for this competition with idPruebaUnico +
    ''' 100. For idPruebaUnico 2 it checks 102. If the query fails, it returns False.
    ''' </summary>
    Function Comprobar_Prueba_Vuelta_Rapida(ByVal idCompeUnico As Integer, ByVal idPruebaUnico As Short) As Boolean
        Dim sSql As String
        Dim dt As DataTable

        Comprobar_Prueba_Vuelta_Rapida = False

        sSql = "SELECT * FROM PuntosTipos"
        sSql = sSql & " WHERE idcompeUnico = " & Trim(idCompeUnico)
        sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico + 100)

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt.Rows.Count > 0 Then
            Comprobar_Prueba_Vuelta_Rapida = True
        Else
            Comprobar_Prueba_Vuelta_Rapida = False
        End If

        dt = Nothing

    End Function

    ''' <summary>
    ''' Deletes the rows of one classification that match all five keys. Other idClf values and
    ''' other events of the same jornada are untouched. Errors are only shown, so the caller carries
    ''' on.
    ''' </summary>
    Sub Borrar_Clasificacion_MySQL(ByVal iCom As Integer, ByVal iClf As Short, ByVal iJor As Short, ByVal iPru As Integer, ByVal iPruUnico As Short)
        Dim sSql As String
        sSql = "DELETE FROM ClasificacionPruebas"
        sSql = sSql & " WHERE idCompe       = " & Trim(iCom)
        sSql = sSql & "   AND idClf         = " & Trim(iClf)
        sSql = sSql & "   AND Jornada       = " & Trim(iJor)
        sSql = sSql & "   AND idPrueba      = " & Trim(iPru)
        sSql = sSql & "   AND idPruebaUnico = " & Trim(iPruUnico)
        Try
            Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
            oCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every tennis standings row for one competition and jornada. The Integer arguments
    ''' are spliced in as text.
    ''' </summary>
    Sub Borrar_Clasificacion_Tenis_MySQL(ByVal iCom As Integer, ByVal iJor As Integer)
        Dim sSql As String

        sSql = "DELETE FROM ClasificacionTenis"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & "   AND Jornada = " & Trim(iJor)

        Try
            Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
            oCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets idEstado on one calendar event. The id is matched with ABS, so a calendar row stored as
    ''' -101 is updated when iPruUnico is 101.
    ''' </summary>
    Sub Cambiar_Estado_Calendario_Prueba_MySQL(ByVal iCom As Integer, ByVal iJor As Short, ByVal iPru As Integer, ByVal iPruUnico As Short, ByVal iEstado As Short)
        Dim sSql As String

        sSql = "UPDATE CalendarioPruebas"
        sSql = sSql & " SET idEstado = " & Trim(iEstado)
        sSql = sSql & " WHERE idCompe       = " & Trim(iCom)
        sSql = sSql & "   AND Jornada       = " & Trim(iJor)
        sSql = sSql & "   AND idPrueba      = " & Trim(iPru)
        sSql = sSql & "   AND ABS(idPruebaUnico) = " & Trim(iPruUnico)
        Try
            Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
            oCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Updates calendar state for a competition. A jornada or idCal of zero or less drops that
    ''' filter, so with both at 0 every calendar row of the competition gets the new state.
    ''' </summary>
    Sub Cambiar_Estado_Calendario_Jornada_MySQL(ByVal iCom As Integer, ByVal iJor As Short, ByVal idCal As Integer, ByVal iEstado As Short)
        Dim sSql As String

        sSql = "UPDATE Calendario"
        sSql = sSql & " SET idEstado = " & Trim(iEstado)
        sSql = sSql & " WHERE idCompe       = " & Trim(iCom)
        If iJor > 0 Then
            sSql = sSql & "   AND Jornada       = " & Trim(iJor)
        End If
        If idCal > 0 Then
            sSql = sSql & "   AND idCal       = " & Trim(idCal)
        End If
        Try
            Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
            oCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Builds a text key from the grid columns filled by Sacar_Clasificacion_Detalle, chosen by
    ''' idMarca in column 16. The function has no declared type, so it returns Object holding a
    ''' String.
    ''' </summary>
    Function Formatear_Tiempo_String(ByVal dgv As DataGridView, ByVal iRow As Short)
        Dim sRet As String = ""
        Select Case CShort(dgv(16, iRow).Value)
            Case 0, 7
                sRet = Trim(dgv(11, iRow).Value)
            Case 2, 3, 4, 5
                Dim sVueltas As String = Trim(dgv(12, iRow).Value)
                If sVueltas = "0" OrElse sVueltas = "" Then
                    ' The parts are zero-padded to fixed widths, so keys of the same idMarca
                    ' compare in time order as text. For example, 1h 5' 7'' with fraction 45 and
                    ' idMarca 4 gives "001050745".
                    sRet = String.Format("{0:000}", CInt(dgv(7, iRow).Value))
                    sRet = sRet & String.Format("{0:00}", CInt(dgv(8, iRow).Value))
                    sRet = sRet & String.Format("{0:00}", CInt(dgv(9, iRow).Value))
                    Select Case CShort(dgv(16, iRow).Value)
                        Case 3
                            sRet = sRet & Trim(dgv(10, iRow).Value)
                        Case 4
                            sRet = sRet & String.Format("{0:00}", CInt(dgv(10, iRow).Value))
                        Case 5
                            sRet = sRet & String.Format("{0:000}", CInt(dgv(10, iRow).Value))
                    End Select
                Else
                    ' A row with laps down gets a key starting with "ZZZZZZZ" plus three-digit
                    ' laps, such as "ZZZZZZZ002". In ordinal text comparison letters come after
                    ' digits, so these keys fall after every time key.
                    sRet = "ZZZZZZZ" & String.Format("{0:000}", CInt(dgv(12, iRow).Value))
                End If
            ' idMarca 8 uses the seconds column alone and idMarca 9 uses column 5, the stage
            ' value. idMarca 0 and 7 use the points in column 11. Any other idMarca returns an
            ' empty string.
            Case 8
                sRet = Trim(dgv(9, iRow).Value)
            Case 9
                sRet = Trim(dgv(5, iRow).Value)
        End Select

        Return sRet
    End Function

    Sub Sacar_Clasificacion_DataSet(ByVal dgv As DataGridView)

    End Sub

    ''' <summary>
    ''' Rebuilds the idClf 99 standings of the active competition for this jornada and event. It
    ''' sums idClf 1 points over every jornada up to iJor, numbers the players 1..n by total, then
    ''' resolves ties.
    ''' </summary>
    Sub Grabar_Clasificacion_General_Pilotos(ByVal iJor As Short, ByVal idPrueba As Integer, ByVal idPruebaUnico As Short)
        Dim dt As DataTable
        Dim i As Integer
        Dim sSql As String

        ' The old idClf 99 rows of this event are removed first, so reruns replace the standings
        ' instead of adding duplicate rows.
        Borrar_Clasificacion_MySQL(iCompe_ACTIVA, 99, iJor, idPrueba, idPruebaUnico)

        ' The team comes from the player's current Jugadores row, not from the stored result rows,
        ' so a player who changed team is grouped under the current one.
        sSql = "SELECT  CLF.idJugador as idJugador"
        sSql = sSql & ", JUG.idEquipo as idEquipo"
        sSql = sSql & ", SUM(Puntos) as Puntos"
        sSql = sSql & " FROM ClasificacionPruebas CLF"
        sSql = sSql & " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador = CLF.idJugador"
        sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sSql = sSql & "   AND idClf   = 1 "
        Select Case idDeporte
            Case 111    ' Endurance
                ' For idDeporte 111 only idPruebaUnico 1 and stages 40–70 count, and rows with
                ' zero points are left out of the sum.
                sSql = sSql & "   AND (idPruebaUnico = 1 OR (idPruebaUnico >= 40 AND idPruebaUnico <= 70))"
                sSql = sSql & "   AND Jornada <= " & Trim(iJor)
                sSql = sSql & "   AND Puntos > 0"
            Case Else
                ' For other sports the totals take results whose idPruebaUnico is one of the
                ' listed ten values.
                sSql = sSql & "   AND idPruebaUnico IN (0,5,1,20,21,22,12,13,11,101) "
                sSql = sSql & "   AND Jornada <= " & Trim(iJor)
        End Select
        sSql = sSql & " GROUP BY CLF.idJugador, JUG.idEquipo"
        sSql = sSql & " ORDER BY Puntos DESC"

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        ' The stamp joins sFechaHoy, the local hour and minute as four digits, the user id and the
        ' machine name, cut to 50 characters by Mid. At 9:05 the middle part reads "0905".
        Dim sMomento As String = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)

        ' Positions follow the SUM order, so equal totals get consecutive positions in whatever
        ' order the database returns them; the tie routine called at the end fixes them.
        Dim iP As Short = 0
        For i = 0 To dt.Rows.Count - 1
            iP = iP + 1

            sSql = "INSERT INTO ClasificacionPruebas ("
            sSql = sSql & "idCompe"
            sSql = sSql & ",idClf"
            sSql = sSql & ",Jornada"
            sSql = sSql & ",idPrueba"
            sSql = sSql & ",idPruebaUnico"
            sSql = sSql & ",Puesto"
            sSql = sSql & ",idJugador"
            sSql = sSql & ",idEquipo"
            sSql = sSql & ",Puntos"
            sSql = sSql & ",idMarca"
            sSql = sSql & ",usrRes"
            sSql = sSql & ") VALUES ("
            sSql = sSql & Trim(iCompe_ACTIVA)
            sSql = sSql & ",99"
            sSql = sSql & "," & Trim(iJor)
            sSql = sSql & "," & Trim(idPrueba)
            sSql = sSql & "," & Trim(idPruebaUnico)
            sSql = sSql & "," & Trim(iP)
            sSql = sSql & "," & Trim(dt.Rows(i).Item("idJugador"))
            sSql = sSql & "," & Trim(dt.Rows(i).Item("idEquipo"))
            sSql = sSql & "," & Trim(dt.Rows(i).Item("Puntos"))
            sSql = sSql & "," & Trim(0)
            ' ODBC binds parameters by position, so the single ? takes sMomento; the name
            ' "@usrRes" plays no part in matching.
            sSql = sSql & ",?"
            sSql = sSql & ")"

            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                oCommand.Parameters.AddWithValue("@usrRes", sMomento)
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        dt = Nothing

        ' bReOrdenar is False, so positions are renumbered only if some totals are tied.
        Comprobar_Clasificacion_General_Empates(99, iJor, idPrueba, idPruebaUnico, False)

    End Sub

    ''' <summary>
    ''' Rebuilds the idClf 99 team standings by summing every idClf 4 team row up to this jornada
    ''' across all events, numbering the teams by total, then resolving ties.
    ''' </summary>
    Sub Grabar_Clasificacion_General_Equipos(ByVal iJor As Short, ByVal idPrueba As Integer, ByVal idPruebaUnico As Short)
        Dim dt As DataTable
        Dim i As Integer
        Dim sSql As String

        Borrar_Clasificacion_MySQL(iCompe_ACTIVA, 99, iJor, idPrueba, idPruebaUnico)

        sSql = "SELECT idEquipo"
        sSql = sSql & ", SUM(Puntos) as Puntos"
        sSql = sSql & " FROM ClasificacionPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        ' The source rows are the per-jornada team rows written by
        ' Grabar_Clasificacion_Jornada_Equipos.
        sSql = sSql & "   AND idClf   = 4 "
        sSql = sSql & "   AND Jornada <= " & Trim(iJor)
        sSql = sSql & " GROUP BY idEquipo"
        sSql = sSql & " ORDER BY Puntos DESC"

        Dim sMomento As String = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)

        Dim iP As Short = 0

        dt = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            iP = iP + 1

            sSql = "INSERT INTO ClasificacionPruebas ("
            sSql = sSql & "idCompe"
            sSql = sSql & ",idClf"
            sSql = sSql & ",Jornada"
            sSql = sSql & ",idPrueba"
            sSql = sSql & ",idPruebaUnico"
            sSql = sSql & ",Puesto"
            sSql = sSql & ",idJugador"
            sSql = sSql & ",idEquipo"
            sSql = sSql & ",Puntos"
            sSql = sSql & ",idMarca"
            sSql = sSql & ",usrRes"
            sSql = sSql & ") VALUES ("
            sSql = sSql & Trim(iCompe_ACTIVA)
            sSql = sSql & ",99"
            sSql = sSql & "," & Trim(iJor)
            sSql = sSql & "," & Trim(idPrueba)
            sSql = sSql & "," & Trim(idPruebaUnico)
            sSql = sSql & "," & Trim(iP)
            ' Team rows store idJugador 0. The tie renumbering matches rows by idJugador and
            ' idEquipo, so each team must appear only once.
            sSql = sSql & ",0"
            sSql = sSql & "," & Trim(dt.Rows(i).Item("idEquipo"))
            sSql = sSql & "," & Trim(dt.Rows(i).Item("Puntos"))
            sSql = sSql & "," & Trim(0)
            sSql = sSql & ",?"
            sSql = sSql & ")"

            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                oCommand.Parameters.AddWithValue("@usrRes", sMomento)
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next

        dt = Nothing

        Comprobar_Clasificacion_General_Empates(99, iJor, idPrueba, idPruebaUnico, False)

    End Sub

    ''' <summary>
    ''' Builds the idClf 4 team result of one event from its idClf 1 rows. Each row's points, less
    ''' the team's sanction for the jornada, are added to that team's total. The first row seen for
    ''' a team inserts it, and later rows update it.
    ''' </summary>
    Sub Grabar_Clasificacion_Jornada_Equipos(ByVal iJor As Short, ByVal idPrueba As Integer, ByVal idPruebaUnico As Short)
        Dim dt1, dt2 As DataTable
        Dim i As Integer
        Dim sSql As String

        Borrar_Clasificacion_MySQL(iCompe_ACTIVA, 4, iJor, idPrueba, idPruebaUnico)

        sSql = "SELECT idEquipo "
        ' The sanction join matches on team and jornada only, so the same sanction amount is
        ' subtracted from each of that team's result rows. IFNULL makes an unsanctioned row
        ' subtract 0.
        sSql = sSql & ", CLF.Puntos - IFNULL(SAN.Puntos,0) as Puntos"
        sSql = sSql & " FROM ClasificacionPruebas CLF"
        sSql = sSql & " LEFT OUTER JOIN Sanciones SAN ON SAN.idCompe = CLF.idCompe"
        sSql = sSql & "                              AND SAN.idTipoItem = 2"
        sSql = sSql & "                              AND SAN.idItem = CLF.idEquipo"
        sSql = sSql & "                              AND SAN.Jornada = " & Trim(iJor)
        sSql = sSql & " WHERE CLF.idCompe = " & Trim(iCompe_ACTIVA)
        sSql = sSql & "   AND CLF.idClf   = 1"
        sSql = sSql & "   AND CLF.Jornada = " & Trim(iJor)
        sSql = sSql & "   AND idPrueba = " & Trim(idPrueba)
        sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
        sSql = sSql & " ORDER BY Puntos DESC"

        Dim sMomento As String = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)

        Dim iP As Short = 0

        dt1 = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Each row looks up whether its team already has an idClf 4 row for this event. For
        ' example, a team with rows worth 18 and 10 is inserted with 18 and then updated to 28.
        For i = 0 To dt1.Rows.Count - 1
            sSql = "SELECT * FROM ClasificacionPruebas"
            sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sSql = sSql & "   AND idClf   = 4"
            sSql = sSql & "   AND Jornada = " & Trim(iJor)
            sSql = sSql & "   AND idPrueba = " & Trim(idPrueba)
            sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
            sSql = sSql & "   AND idEquipo = " & Trim(dt1.Rows(i).Item("idEquipo"))

            dt2 = New DataTable

            Try
                Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
                sqlOledbAdapter.Fill(dt2)
                sqlOledbAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            If dt2.Rows.Count > 0 Then
                ' The new total is the stored points plus this row's net points, computed in VB
                ' before being written as text.
                sSql = "UPDATE ClasificacionPruebas SET Puntos=" & Trim(dt2.Rows(0).Item("Puntos") + dt1.Rows(i).Item("Puntos"))
                sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
                sSql = sSql & "   AND idClf   = 4"
                sSql = sSql & "   AND Jornada = " & Trim(iJor)
                sSql = sSql & "   AND idPrueba = " & Trim(idPrueba)
                sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
                sSql = sSql & "   AND idEquipo = " & Trim(dt1.Rows(i).Item("idEquipo"))
            Else
                ' Positions are given only on insert, in the order teams first appear in the list
                ' sorted by row points, not by team total. That is why the tie routine below is
                ' called with bReOrdenar True.
                iP = iP + 1

                sSql = "INSERT INTO ClasificacionPruebas ("
                sSql = sSql & "idCompe"
                sSql = sSql & ",idClf"
                sSql = sSql & ",Jornada"
                sSql = sSql & ",idPrueba"
                sSql = sSql & ",idPruebaUnico"
                sSql = sSql & ",Puesto"
                sSql = sSql & ",idJugador"
                sSql = sSql & ",idEquipo"
                sSql = sSql & ",Puntos"
                sSql = sSql & ",idMarca"
                sSql = sSql & ",usrRes"
                sSql = sSql & ") VALUES ("
                sSql = sSql & Trim(iCompe_ACTIVA)
                sSql = sSql & ",4"
                sSql = sSql & "," & Trim(iJor)
                sSql = sSql & "," & Trim(idPrueba)
                sSql = sSql & "," & Trim(idPruebaUnico)
                sSql = sSql & "," & Trim(iP)
                sSql = sSql & ",0"
                sSql = sSql & "," & Trim(dt1.Rows(i).Item("idEquipo"))
                sSql = sSql & "," & Trim(dt1.Rows(i).Item("Puntos"))
                sSql = sSql & "," & Trim(0)
                sSql = sSql & ",?"
                sSql = sSql & ")"
            End If

            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                ' Only the INSERT has a ? placeholder, so the stamp parameter is added only when
                ' no team row existed.
                If dt2.Rows.Count = 0 Then
                    oCommand.Parameters.AddWithValue("@usrRes", sMomento)
                End If
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
            dt2 = Nothing
        Next

        dt1 = Nothing

        ' True forces the full renumbering by total even when no totals are tied.
        Comprobar_Clasificacion_General_Empates(4, iJor, idPrueba, idPruebaUnico, True)

    End Sub

    ''' <summary>
    ''' Ties are broken by comparing PuestosTmp strings, which count each player's or team's
    ''' finishes by position. Renumbering happens when ties exist or bReOrdenar is True; it orders
    ''' by Puntos then PuestosTmp, both descending.
    ''' </summary>
    Sub Comprobar_Clasificacion_General_Empates(ByVal idClf As Short, ByVal iJor As Short, ByVal idPrueba As Integer, ByVal idPruebaUnico As Short, ByVal bReOrdenar As Boolean)
        '---------------------------------------------------------------------------------------
        '-- Procedimiento que comprueba los empates en la clasificación de Pilotos o Equipos
        '---------------------------------------------------------------------------------------
        Dim dt1 As DataTable
        Dim i As Integer
        Dim sSql As String
        Dim iP As Short
        Dim bEncuentra_Empates As Boolean

        ' Finds each points value held by more than one row of this classification. The filter has
        ' no idPrueba, so all events of the jornada with this idPruebaUnico count together.
        sSql = "SELECT Puntos, COUNT(*) FROM ClasificacionPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sSql = sSql & "   AND idClf   = " & Trim(idClf)
        sSql = sSql & "   AND Jornada = " & Trim(iJor)
        sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
        sSql = sSql & " GROUP BY Puntos"
        sSql = sSql & " HAVING COUNT(*) > 1"

        dt1 = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        bEncuentra_Empates = False
        For i = 0 To dt1.Rows.Count - 1
            bEncuentra_Empates = True
            ' Each tied value has the PuestosTmp strings of its rows rewritten before any
            ' renumbering reads them.
            Comprobar_Clasificacion_General_Empates_Desempatar(idClf, iJor, dt1.Rows(i).Item("Puntos"), idPruebaUnico)
        Next
        dt1 = Nothing

        ' bReOrdenar only forces the renumber; the tie search above has already run either way.
        If bReOrdenar = True Then
            bEncuentra_Empates = True
        End If

        If bEncuentra_Empates = True Then
            sSql = "UPDATE ClasificacionPruebas"
            ' Multiplying by 100 moves every current position out of the 1..n range before
            ' renumbering, so a row the loop below does not reach keeps a value that cannot be
            ' mistaken for a new position.
            sSql = sSql & " SET Puesto = Puesto * 100"
            sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sSql = sSql & "   AND idClf   = " & Trim(idClf)
            sSql = sSql & "   AND Jornada = " & Trim(iJor)
            sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

            sSql = "SELECT * FROM ClasificacionPruebas"
            sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sSql = sSql & "   AND idClf   = " & Trim(idClf)
            sSql = sSql & "   AND Jornada = " & Trim(iJor)
            sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
            ' Within equal points, a larger PuestosTmp string ranks first. Rows never tied keep
            ' whatever PuestosTmp they already had, but those differ in points anyway.
            sSql = sSql & " ORDER BY Puntos DESC, PuestosTmp DESC"
            iP = 0

            dt1 = New DataTable

            Try
                Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
                sqlOledbAdapter.Fill(dt1)
                sqlOledbAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            For i = 0 To dt1.Rows.Count - 1
                iP = iP + 1
                sSql = "UPDATE  ClasificacionPruebas SET Puesto=" & Trim(iP)
                sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
                sSql = sSql & "   AND idClf   = " & Trim(idClf)
                sSql = sSql & "   AND Jornada = " & Trim(iJor)
                sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
                ' Each row is identified only by idJugador and idEquipo, so that pair must be
                ' unique within the classification. Otherwise every matching row takes the
                ' position of the last update.
                sSql = sSql & "   AND idJugador = " & Trim(dt1.Rows(i).Item("idJugador"))
                sSql = sSql & "   AND idEquipo = " & Trim(dt1.Rows(i).Item("idEquipo"))

                Try
                    Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                    oCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Next
            dt1 = Nothing
        End If

    End Sub

    ''' <summary>
    ''' For every row of this classification with the given points, stores the countback string from
    ''' Comprobar_Clasificacion_General_Empates_Desempatar_Puestos in PuestosTmp. iPuntos is a
    ''' Short, so points totals must fit in that range.
    ''' </summary>
    Sub Comprobar_Clasificacion_General_Empates_Desempatar(ByVal idClf As Short, ByVal iJor As Short, ByVal iPuntos As Short, ByVal idPruebaUnico As Short)
        Dim dt1 As DataTable
        Dim i As Integer
        Dim sSql As String
        Dim sPuestos As String

        sSql = "SELECT * FROM ClasificacionPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sSql = sSql & "   AND idClf   = " & Trim(idClf)
        sSql = sSql & "   AND Jornada = " & Trim(iJor)
        sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
        sSql = sSql & "   AND Puntos = " & Trim(iPuntos)

        dt1 = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt1.Rows.Count - 1
            ' The player and team ids are passed on, and the helper decides from idPruebaUnico
            ' which of them to filter by.
            sPuestos = Comprobar_Clasificacion_General_Empates_Desempatar_Puestos(idClf, iJor, dt1.Rows(i).Item("idJugador"), dt1.Rows(i).Item("idEquipo"), idPruebaUnico)
            ' The string holds only digits and hyphens, so it is quoted directly as a SQL literal.
            sSql = "UPDATE ClasificacionPruebas SET PuestosTmp='" & sPuestos & "'"
            sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sSql = sSql & "   AND idClf   = " & Trim(idClf)
            sSql = sSql & "   AND Jornada = " & Trim(iJor)
            sSql = sSql & "   AND idPruebaUnico = " & Trim(idPruebaUnico)
            sSql = sSql & "   AND Puntos = " & Trim(iPuntos)
            sSql = sSql & "   AND idJugador = " & Trim(dt1.Rows(i).Item("idJugador"))
            sSql = sSql & "   AND idEquipo = " & Trim(dt1.Rows(i).Item("idEquipo"))

            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        dt1 = Nothing
    End Sub

    ''' <summary>
    ''' Counts how many times a player or team finished 1st, 2nd and so on up to 50th in idClf 1
    ''' results up to jornada iJor. The counts are returned as fixed-width text, which sorts the
    ''' same way as a countback.
    ''' </summary>
    Function Comprobar_Clasificacion_General_Empates_Desempatar_Puestos(ByVal idClf As Short, ByVal iJor As Short, ByVal idJug As Integer, ByVal idEqu As Integer, ByVal idPruebaUnico As Short) As String
        Dim dt1 As DataTable
        Dim i As Integer
        Dim sSql As String
        Dim sPuestos As String = ""
        ' The array covers indexes 0 to 50, so any Puesto above 50 in the counted rows makes the
        ' counting loop throw.
        Dim iPuestos(50) As Integer

        Comprobar_Clasificacion_General_Empates_Desempatar_Puestos = ""

        sSql = "SELECT * FROM ClasificacionPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sSql = sSql & "   AND idClf   = 1"
        sSql = sSql & "   AND Jornada <= " & Trim(iJor)
        ' Only results with idPruebaUnico 0, 1, 20, 21 or from 40 to 70 are counted.
        sSql = sSql & "   AND (idPruebaUnico IN (0, 1, 20, 21) " & _
                "   OR  ( idPruebaUnico >= 40 AND idPruebaUnico <= 70)) "
        ' idPruebaUnico 1, 20, 21 and 101 count this player's results, and 104 counts this team's.
        ' Any other value adds no filter, so the counts cover all results of the competition.
        Select Case idPruebaUnico
            Case 1, 20, 21, 101
                sSql = sSql & "   AND idJugador = " & Trim(idJug)
            Case 104
                sSql = sSql & "   AND idEquipo = " & Trim(idEqu)
        End Select

        dt1 = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        For i = 0 To dt1.Rows.Count - 1
            ' Puesto is the index, so position 3 adds one to iPuestos(3). Index 0 is counted but
            ' not put in the string.
            iPuestos(dt1.Rows(i).Item("Puesto")) = iPuestos(dt1.Rows(i).Item("Puesto")) + 1
        Next
        dt1 = Nothing

        sPuestos = ""
        ' Positions 1 to 50 become fifty two-digit groups joined by hyphens. Two wins and one
        ' second give "02-01-00-…-00". Text comparison then compares wins first, then seconds, as
        ' long as every count stays below 100.
        For i = 1 To UBound(iPuestos)
            If Trim(sPuestos) <> "" Then
                sPuestos = sPuestos & "-"
            End If
            sPuestos = sPuestos & String.Format("{0:00}", iPuestos(i))
        Next
        Comprobar_Clasificacion_General_Empates_Desempatar_Puestos = sPuestos

    End Function

    ''' <summary>
    ''' Returns the names of the players registered to a team in a competition, sorted by name and
    ''' joined with "/", for example "A/B". It returns an empty string when there are none or the
    ''' query fails.
    ''' </summary>
    Function GetPilotosEquipoMr(ByVal idCompe As Integer, ByVal idEquipo As String) As String
        Dim dt1 As DataTable
        Dim i As Integer
        Dim sSql As String

        GetPilotosEquipoMr = ""
        sSql = "SELECT JUT.idJugador, JUG.nbJugador FROM JugadoresTemporadas JUT, Jugadores JUG"
        sSql = sSql & " WHERE JUT.idCompe = " & Trim(idCompe)
        sSql = sSql & " AND JUT.idEquipo = ?"
        sSql = sSql & " AND JUT.idJugador = JUG.idJugador"
        sSql = sSql & " ORDER BY nbJugador"

        dt1 = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            ' The team id is bound to the ? positionally; the parameter name is not used for
            ' matching.
            sqlOledbAdapter.SelectCommand.Parameters.AddWithValue("@idEquipo", Trim(idEquipo))
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        GetPilotosEquipoMr = ""

        ' The separator is added only before the second and later names, so a single player gives
        ' just that name.
        For i = 0 To dt1.Rows.Count - 1
            If GetPilotosEquipoMr = "" Then
                GetPilotosEquipoMr = Trim(dt1.Rows(i).Item("nbJugador"))
            Else
                GetPilotosEquipoMr = GetPilotosEquipoMr & "/" & Trim(dt1.Rows(i).Item("nbJugador"))
            End If
        Next
        dt1 = Nothing
    End Function

    ''' <summary>
    ''' Returns True when the calendar has an event with this idPruebaUnico for the jornada. Jornada
    ''' is bound as a text parameter, and the id is compared as given, with no ABS.
    ''' </summary>
    Function CheckIfExistePruebaJornada(ByVal idCompe As Integer, ByVal Jornada As String, ByVal idPruebaUnico As Integer) As Boolean
        Dim dt1 As DataTable
        Dim sSql As String

        CheckIfExistePruebaJornada = False

        sSql = "SELECT idPrueba FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe) & " AND Jornada = ? AND idPruebaUnico = " & Trim(idPruebaUnico)

        dt1 = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.SelectCommand.Parameters.AddWithValue("@Jornada", Trim(Jornada))
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt1.Rows.Count > 0 Then
            CheckIfExistePruebaJornada = True
        Else
            CheckIfExistePruebaJornada = False
        End If

        dt1 = Nothing

    End Function

    ''' <summary>
    ''' Finds the player's position in an event of a jornada, across any idClf, and turns it into
    ''' points through GetPuntosPuesto. It returns 0 if the player has no row.
    ''' </summary>
    Function GetPuntosPruebaPuesto(ByVal idCompe As Integer, ByVal idPruebaUnico As Integer, ByVal Jornada As Integer, ByVal idPiloto As Integer) As Integer
        Dim dt1 As DataTable
        Dim sSql As String

        GetPuntosPruebaPuesto = 0

        sSql = "SELECT Puesto FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND Jornada = " & Trim(Jornada) & " AND idPruebaUnico = " & Trim(idPruebaUnico)
        sSql = sSql & " AND idJugador = " & Trim(idPiloto)
        dt1 = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt1.Rows.Count > 0 Then
            ' When several rows match, only the first one returned is used.
            GetPuntosPruebaPuesto = GetPuntosPuesto(idCompe, idPruebaUnico, dt1.Rows(0).Item("Puesto"))
        Else
            GetPuntosPruebaPuesto = 0
        End If

        dt1 = Nothing

    End Function

    ''' <summary>
    ''' Only idPruebaUnico 12 is mapped, through array_PUNTOS_CSPRING filled by
    ''' Comprobar_Puntos_Clasificacion. Every other id returns 0. Puesto must lie between 0 and 999
    ''' to index the array.
    ''' </summary>
    Function GetPuntosPuesto(ByVal idCompe As Integer, ByVal idPruebaUnico As Integer, ByVal Puesto As Integer) As Integer
        GetPuntosPuesto = 0
        If idPruebaUnico = 12 Then
            GetPuntosPuesto = array_PUNTOS_CSPRING(Puesto)
        End If

    End Function

    ''' <summary>
    ''' Replaces the rows of event idPruebaUnicoNew in a jornada with copies of the idClfNew rows of
    ''' event idPruebaUnicoOld. The copies get the new idPruebaUnico, idPrueba and idClf; every
    ''' other column is copied as it stands.
    ''' </summary>
    Sub CopiarClfDePruebaAPrueba(ByVal idCompe As Integer, ByVal Jornada As Integer, ByVal idPruebaUnicoOld As Integer, ByVal idPruebaUnicoNew As Integer, ByVal idPruebaNew As Integer, ByVal idClfNew As Integer)
        Dim dt1 As DataTable
        Dim i As Integer
        Dim sSql As String
        Dim iC As Short

        '-- Primero borramos todos las clasificaciones de la prueba New
        sSql = "DELETE FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe)
        ' The delete covers every idClf of the new event, not only idClfNew.
        sSql = sSql & " AND Jornada = " & Trim(Jornada) & " AND idPruebaUnico = " & Trim(idPruebaUnicoNew)
        Try
            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' The source rows are filtered by idClfNew, so only the classification that keeps its id
        ' in the copy is read from the old event.
        sSql = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND Jornada = " & Trim(Jornada) & " AND idPruebaUnico = " & Trim(idPruebaUnicoOld)
        sSql = sSql & " AND idClf =" & Trim(idClfNew)

        dt1 = New DataTable

        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt1.Rows.Count - 1
            Dim lValores As New List(Of String)
            sSql = "INSERT INTO ClasificacionPruebas ("

            ' The column list is taken from the selected table, so the INSERT follows whatever
            ' columns ClasificacionPruebas returns for SELECT *.
            For iC = 0 To dt1.Columns.Count - 1
                If iC = 0 Then
                    sSql = sSql & dt1.Columns(iC).ColumnName
                Else
                    sSql = sSql & "," & dt1.Columns(iC).ColumnName
                End If
            Next
            sSql = sSql & ") VALUES ("

            For iC = 0 To dt1.Columns.Count - 1
                If iC = 0 Then
                    ' The first column is written inline without any replacement check, so it is
                    ' copied even if it is one of the three replaced columns.
                    sSql = sSql & Trim(dt1.Rows(i).Item(iC))
                Else
                    Select Case dt1.Columns(iC).ColumnName
                        Case "idPruebaUnico"
                            sSql = sSql & "," & Trim(idPruebaUnicoNew)
                        Case "idPrueba"
                            sSql = sSql & "," & Trim(idPruebaNew)
                        Case "idClf"
                            sSql = sSql & "," & Trim(idClfNew)
                        Case Else
                            ' String columns go through ? parameters and all other types are
                            ' spliced as text. lValores is filled in the same column order as the
                            ' placeholders, which positional ODBC binding needs.
                            If dt1.Columns(iC).DataType = System.Type.GetType("System.String") Then
                                sSql = sSql & ",?"
                                lValores.Add(Trim(dt1.Rows(i).Item(iC)))
                            Else
                                sSql = sSql & "," & Trim(dt1.Rows(i).Item(iC))
                            End If
                    End Select
                End If
            Next
            sSql = sSql & ")"

            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                ' Parameters are added in list order, matching the order of the ? markers in the
                ' statement.
                For Each sValor As String In lValores
                    oCommand.Parameters.AddWithValue("?", sValor)
                Next
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        dt1 = Nothing

    End Sub

    ''' <summary>
    ''' Seeds jornada 1 of a competition with empty general standings: one zero-point idClf 99 row
    ''' per registered player (idPruebaUnico 101) and one per team (idPruebaUnico 104). It does
    ''' nothing if any jornada 1 row already exists.
    ''' </summary>
    Sub CrearClfGeneralVaciaJornada1(ByVal idCompe As Integer)
        Dim dt1 As DataTable
        Dim i As Integer
        Dim sSql As String
        Dim iP As Short

        '-- Comprobamos que no exita ninguna Clf en la Jornada 1
        sSql = "SELECT count(*) FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND Jornada = 1"
        dt1 = New DataTable
        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' COUNT(*) returns a single row, and a value above zero stops the routine before anything
        ' is written.
        If dt1.Rows.Count > 0 Then
            If dt1.Rows(0).Item(0) > 0 Then
                Dim sMsg As String = "Ya existen Clasificaciones creadas para la Jornada 1, NO SE HACE NADA."
                MsgBox(sMsg, MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End If
        End If
        dt1 = Nothing

        '-- Buscamos el id de la prueba que corresponde a general PILOTOS Jornada 1 que venga del calendario
        Dim idPruebaNew As Integer = -1
        ' The event id comes from the calendar row stored with idPruebaUnico -101. If there is
        ' none, idPruebaNew stays -1 and the rows are still inserted with -1.
        sSql = "SELECT idPrueba FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND Jornada = 1 AND idPruebaUnico = -101"
        dt1 = New DataTable
        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dt1.Rows.Count > 0 Then
            idPruebaNew = dt1.Rows(0).Item("idPrueba")
        End If
        dt1 = Nothing


        '-- Creamos la clf General Pilotos a partir de la parrilla de pilotos de la compe
        iP = 0
        ' Players are numbered 1..n in name order, so with all points at zero the initial
        ' positions are alphabetical.
        sSql = "SELECT JUT.idJugador, JUT.idEquipo, JUG.nbJugador FROM JugadoresTemporadas JUT, Jugadores JUG" & _
               " WHERE JUT.idCompe = " & Trim(idCompe) & _
               " AND JUT.idJugador = JUG.idJugador" & _
               " ORDER BY NbJugador"
        dt1 = New DataTable
        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt1.Rows.Count - 1
            iP = iP + 1
            sSql = "INSERT INTO ClasificacionPruebas ("
            sSql = sSql & "idCompe"
            sSql = sSql & ",idClf"
            sSql = sSql & ",Jornada"
            sSql = sSql & ",idPrueba"
            sSql = sSql & ",idPruebaUnico"
            sSql = sSql & ",Puesto"
            sSql = sSql & ",idJugador"
            sSql = sSql & ",idEquipo"
            sSql = sSql & ",Puntos"
            sSql = sSql & ",idMarca"
            sSql = sSql & ",usrRes"
            sSql = sSql & ") VALUES ("
            ' The inserted rows use the global iCompe_ACTIVA while every lookup uses the idCompe
            ' argument, so the two must be the same competition.
            sSql = sSql & Trim(iCompe_ACTIVA)
            sSql = sSql & ",99"
            sSql = sSql & ",1"
            sSql = sSql & "," & Trim(idPruebaNew)
            sSql = sSql & ",101"
            sSql = sSql & "," & Trim(iP)
            sSql = sSql & "," & Trim(dt1.Rows(i).Item("idJugador"))
            sSql = sSql & "," & Trim(dt1.Rows(i).Item("idEquipo"))
            sSql = sSql & ",0"
            sSql = sSql & "," & Trim(0)
            ' usrRes is written as an empty string here instead of the user and time stamp used by
            ' the Grabar routines.
            sSql = sSql & ",''"
            sSql = sSql & ")"

            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        dt1 = Nothing


        '-- Buscamos el id de la prueba que corresponde a general EQUIPOS Jornada 1 que venga del calendario
        idPruebaNew = -1
        sSql = "SELECT idPrueba FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND Jornada = 1 AND idPruebaUnico = -104"
        dt1 = New DataTable
        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dt1.Rows.Count > 0 Then
            idPruebaNew = dt1.Rows(0).Item("idPrueba")
        End If
        dt1 = Nothing


        '-- Creamos la clf General Equipos a partir de los equipos de la compe
        iP = 0
        ' Teams get positions 1..n in team name order, with idJugador 0 and zero points, from the
        ' calendar row stored as -104.
        sSql = "SELECT EQT.idEquipo, EQU.nbEquipo FROM EquiposTemporadas EQT, Equipos EQU" & _
               " WHERE EQT.idCompe = " & Trim(idCompe) & _
               " AND EQT.idEquipo = EQU.idEquipo" & _
               " ORDER BY nbEquipo"
        dt1 = New DataTable
        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt1)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt1.Rows.Count - 1
            iP = iP + 1
            sSql = "INSERT INTO ClasificacionPruebas ("
            sSql = sSql & "idCompe"
            sSql = sSql & ",idClf"
            sSql = sSql & ",Jornada"
            sSql = sSql & ",idPrueba"
            sSql = sSql & ",idPruebaUnico"
            sSql = sSql & ",Puesto"
            sSql = sSql & ",idJugador"
            sSql = sSql & ",idEquipo"
            sSql = sSql & ",Puntos"
            sSql = sSql & ",idMarca"
            sSql = sSql & ",usrRes"
            sSql = sSql & ") VALUES ("
            sSql = sSql & Trim(iCompe_ACTIVA)
            sSql = sSql & ",99"
            sSql = sSql & ",1"
            sSql = sSql & "," & Trim(idPruebaNew)
            sSql = sSql & ",104"
            sSql = sSql & "," & Trim(iP)
            sSql = sSql & ",0"
            sSql = sSql & "," & Trim(dt1.Rows(i).Item("idEquipo"))
            sSql = sSql & ",0"
            sSql = sSql & "," & Trim(0)
            sSql = sSql & ",''"
            sSql = sSql & ")"

            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        dt1 = Nothing

    End Sub

    ''' <summary>
    ''' Works out each player's points for a jornada as the difference between the cumulative
    ''' idPruebaUnico 101 totals of this jornada and the one before. It writes the result into that
    ''' player's idPruebaUnico 1 row for the jornada.
    ''' </summary>
    Sub CalcularPuntosJornadaAPartirClfGeneral(ByVal idCompe As Integer, ByVal iJornada As Integer)
        Dim dt1 As DataTable = Nothing
        Dim dt2 As DataTable
        Dim i As Integer
        Dim sSql As String
        Dim iJornadaAnterior As Integer = iJornada - 1
        Dim drFilas() As DataRow
        Dim iPuntos As Integer

        ' For jornada 1 there is no earlier jornada, so dt1 stays Nothing and the cumulative total
        ' is used as is.
        If iJornadaAnterior > 0 Then
            sSql = "SELECT idJugador,Puntos FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe)
            sSql = sSql & " AND Jornada = " & Trim(iJornadaAnterior) & " AND idPruebaUnico = 101 AND Puntos > 0"
            dt1 = New DataTable
            Try
                Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
                sqlOledbAdapter.Fill(dt1)
                sqlOledbAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
        End If

        sSql = "SELECT idJugador,Puntos FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " AND Jornada = " & Trim(iJornada) & " AND idPruebaUnico = 101 AND Puntos > 0"
        dt2 = New DataTable
        Try
            Dim sqlOledbAdapter As New OdbcDataAdapter(sSql, odbcMysql)
            sqlOledbAdapter.Fill(dt2)
            sqlOledbAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Only players with a positive total this jornada are processed; rows with zero points
        ' keep their idPruebaUnico 1 value.
        For i = 0 To dt2.Rows.Count - 1
            If iJornadaAnterior > 0 Then
                sSql = "idJugador=" & Trim(dt2.Rows(i).Item("idJugador"))
                ' Select takes a filter expression such as "idJugador=17" and returns the matching
                ' rows of the earlier jornada. An empty result gives UBound -1.
                drFilas = dt1.Select(sSql)
                If UBound(drFilas) >= 0 Then
                    Try
                        ' With 40 points now and 25 before, the jornada is worth 15. If the
                        ' subtraction or conversion throws, the cumulative value is used instead.
                        iPuntos = CInt(dt2.Rows(i).Item("Puntos") - drFilas(0).Item("Puntos"))
                    Catch ex As Exception
                        iPuntos = CInt(dt2.Rows(i).Item("Puntos"))
                    End Try
                Else
                    ' A player missing from the previous jornada, including one who had 0 points
                    ' there, gets the full cumulative total.
                    iPuntos = CInt(dt2.Rows(i).Item("Puntos"))
                End If
            Else
                iPuntos = CInt(dt2.Rows(i).Item("Puntos"))
            End If

            ' The update has no idClf filter, so it sets every idPruebaUnico 1 row of this player
            ' in the jornada.
            sSql = "UPDATE ClasificacionPruebas SET Puntos=" & Trim(iPuntos)
            sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
            sSql = sSql & " AND idJugador = " & Trim(dt2.Rows(i).Item("idJugador"))
            sSql = sSql & " AND idPruebaUnico = 1"
            sSql = sSql & " AND Jornada = " & Trim(iJornada)

            Try
                Dim oCommand As OdbcCommand = New OdbcCommand(sSql, odbcMysql)
                oCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sqlTmp = " & Trim(sSql) & ", Err: " & ex.ToString)
                ' A failed update stops the loop, leaving the remaining players unchanged.
                Exit For
            End Try
        Next

    End Sub

End Module
