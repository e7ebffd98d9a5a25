' Scoring and general-classification routines of the results form, all driven by the active
' competition iCompe_ACTIVA, the sport code idDeporte, the jornada typed in txt_Jornada and the
' test list in cb_idPrueba. Clasificaciones_Asignar_Puntos works only on the dgvCLF grid, filling
' its two points columns from the per-rider point arrays. The Calcular_Clasificacion_General_*
' entry points map an idPruebaUnico to its idPrueba through the combo's items, hand the work to a
' routine chosen by sport, and then set that test to calendar state 7. The routines shown here
' read and write the ClasificacionPruebas table over the shared odbcMysql connection, report SQL
' errors in a message box and stop at the first one.
Imports System.Drawing.Printing
Imports QUABEFEN
Imports System.Data.Odbc
Imports library_DB_mysql

Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the points of each grid row: column 11 gets the points and column 4 the same points
    ''' divided by 10. Both are reset to 0 first, so rows that no branch scores end at zero. Only
    ''' idDeporte 10, 11 and 111 are handled, and the final check for 111 zeroes both columns again,
    ''' so for 111 the grid is only cleared.
    ''' </summary>
    Public Sub Clasificaciones_Asignar_Puntos()

        Dim idPruebaUnico As Int16
        Dim I As Int16
        Dim idCorredor As Int16

        Select Case idDeporte
            Case 10, 11, 111
            Case Else
                Exit Sub
        End Select

        ' The implicit conversion of the text to Int16 throws if the box holds no whole number in
        ' range.
        idPruebaUnico = txt_idPruebaUnico.Text

        ' idPruebaUnico 1, 5, 12 and 20 to 22 are scored whatever the selected item's indice2(1)
        ' is; every other value, 0 included, needs it to be 1.
        Select Case idPruebaUnico
            Case 00
                If cb_idPrueba.SelectedItem.indice2(1) <> 1 Then Exit Sub
            Case 01
            Case 05
            Case 12
            Case 20 To 22
            Case Else
                If cb_idPrueba.SelectedItem.indice2(1) <> 1 Then Exit Sub
        End Select

        '=== Limpiar las Puntuaciones ====
        For I = 0 To dgvCLF.RowCount - 1
            dgvCLF.Item(11, I).Value = 0
            dgvCLF.Item(4, I).Value = 0
            ' Column 0 holds the rider id, used as the index into both point arrays.
            idCorredor = dgvCLF.Item(0, I).Value
            Select Case CShort(txt_idPruebaUnico.Text)
                ' 0 and 40 to 70 take only the stage-section points, into column 11; column 4
                ' stays 0.
                Case 00, 40 To 70

                    If cb_idPrueba.SelectedItem.indice2(1) = 1 Then
                        dgvCLF.Item(11, I).Value = array_PUNTOS_TRAMOS(idCorredor)
                    End If
                ' These values leave both columns at the 0 set above.
                Case 101, 104, 180 To 199
                Case Else

                    ' A "1" in column 13 gives the row no points, bonus included.
                    If Trim(dgvCLF.Item(13, I).Value) = "1" Then
                        dgvCLF.Item(11, I).Value = "0"
                        dgvCLF.Item(4, I).Value = "0"
                    Else
                        '=== Calculo puntos Normal ===
                        dgvCLF.Item(11, I).Value = array_PUNTOS_PILOTO(idCorredor)
                        ' Column 4 is a tenth of column 11: 25 points give 25 and 2.5, or 12.5 and
                        ' 1.25 with chkMitad checked. Trim turns each quotient into text.
                        dgvCLF.Item(4, I).Value = Trim(array_PUNTOS_PILOTO(idCorredor) / 10)
                        If chkMitad.Checked Then
                            dgvCLF.Item(11, I).Value = Trim(array_PUNTOS_PILOTO(idCorredor) / 2)
                            dgvCLF.Item(4, I).Value = Trim(array_PUNTOS_PILOTO(idCorredor) / 20)
                        End If
                        '==== Añadir Bonificaciones ====
                        If Trim(dgvCLF.Item(21, I).Value) <> "" Then
                            ' A non-empty column 21 means the row has a bonus: column 22 is added
                            ' to column 11 and column 21 to column 4, after any halving. With 25
                            ' points, chkMitad checked and bonuses of 3 and 0.3, the row ends at
                            ' 15.5 and 1.55.
                            dgvCLF.Item(11, I).Value = Trim(CSng(dgvCLF.Item(11, I).Value) + dgvCLF.Item(22, I).Value)
                            dgvCLF.Item(4, I).Value = Trim(CSng(dgvCLF.Item(4, I).Value) + dgvCLF.Item(21, I).Value)
                        End If

                    End If
            End Select

            ' Sport 111 overrides every branch above and leaves both columns at "0".
            If idDeporte = 111 Then
                dgvCLF.Item(4, I).Value = "0"
                dgvCLF.Item(11, I).Value = "0"
            End If
        Next
        ' Repaints the form so the new grid values show.
        Me.Refresh()


    End Sub

    ''' <summary>
    ''' Writes the team classification of the current jornada for calendar codes 5, 11, 12, 13, 1,
    ''' 20 and 21, in that order, looking up each idPrueba just before its write. Nothing is checked
    ''' between the calls, and the closing message is shown once all seven return.
    ''' </summary>
    Private Sub btnCalcular_Marcas_Jornada_Click(sender As Object, e As EventArgs) Handles btnCalcular_Marcas_Jornada.Click

        Dim idPrueba As Integer

        idPrueba = Sacar_idPrueba_Calendario(5) 'Clasificación Equipos por Puntos
        ' CShort of txt_Jornada.Text throws if the box is empty or not a number, and that happens
        ' before any write.
        Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba, 5)

        idPrueba = Sacar_idPrueba_Calendario(11)
        Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba, 11)

        idPrueba = Sacar_idPrueba_Calendario(12)
        Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba, 12)

        idPrueba = Sacar_idPrueba_Calendario(13)
        Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba, 13)

        'Almacenar la Jornada en clasificacionPruebas para que se pueda evaluar cuando se borra una jornada
        idPrueba = Sacar_idPrueba_Calendario(1)
        Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba, 1)

        idPrueba = Sacar_idPrueba_Calendario(20)
        Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba, 20)

        idPrueba = Sacar_idPrueba_Calendario(21)
        Grabar_Clasificacion_Jornada_Equipos(CShort(txt_Jornada.Text), idPrueba, 21)

        MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")

    End Sub


    ''' <summary>
    ''' Finds the idPrueba whose combo item has indice2(0) equal to idPruebaUnico, taking the first
    ''' match. For sports 10 and 11 it then has Grabar_Clasificacion_General_Equipos write the
    ''' general team classification and sets the test to calendar state 7. For any other sport, or
    ''' when no item matches, it stops after a message and leaves the state unchanged.
    ''' </summary>
    Public Sub Calcular_Clasificacion_General_Equipos(idPruebaUnico As Int16)
        Dim idPrueba As Integer
        Dim I As Int16

        ' -1 marks "not found"; the loop overwrites it only on a match.
        idPrueba = -1
        For I = 0 To cb_idPrueba.Items.Count - 1
            If cb_idPrueba.Items(I).indice2(0) = idPruebaUnico Then
                idPrueba = cb_idPrueba.Items(I).indice
                Exit For
            End If
        Next
        If idPrueba = -1 Then
            MsgBox("NO ENCUENTRA EL ID DE LA PRUEBA CLASIFICACIÓN GENERAL EQUIPOS", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        Select Case idDeporte
            Case 10, 11
                Grabar_Clasificacion_General_Equipos(CShort(txt_Jornada.Text), idPrueba, idPruebaUnico)
            Case Else
                MsgBox("NO ESTÁ PREPARADO EL CÁLCULO DE LA  CLASIFICACIÓN GENERAL EQUIPOS PARA ESTE DEPORTE", MsgBoxStyle.Information, "")
                Exit Sub
        End Select
        Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), idPrueba, idPruebaUnico, 7)

    End Sub


    ''' <summary>
    ''' For sport 111 only, copies the previous jornada's idClf 99 rows for this idPruebaUnico into
    ''' the current jornada, and only when the current jornada has none yet, so a second run adds no
    ''' duplicates. Other sports stop at a message. For 111 the message says the team general is
    ''' entered by hand, yet the copy still runs.
    ''' </summary>
    Public Sub Copiar_Clasificacion_General_Equipos(idPruebaUnico As Int16)
        Dim idPrueba As Integer
        Dim I As Int16
        Dim sqlTmp As String
        Dim dt As DataTable
        Dim J As Integer
        Dim txtCampos As String

        idPrueba = -1
        For I = 0 To cb_idPrueba.Items.Count - 1
            If cb_idPrueba.Items(I).indice2(0) = idPruebaUnico Then
                idPrueba = cb_idPrueba.Items(I).indice
                Exit For
            End If
        Next
        If idPrueba = -1 Then
            MsgBox("NO ENCUENTRA EL ID DE LA PRUEBA CLASIFICACIÓN GENERAL EQUIPOS", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        Select Case idDeporte
            Case 111
                MsgBox("LA CLASIFICACIÓN GENERAL DE EQUIPOS SE TIENE QUE METER DE FORMA MANUAL", MsgBoxStyle.Exclamation, "")
            Case Else
                MsgBox("NO ESTÁ PREPARADO EL CÁLCULO DE LA  CLASIFICACIÓN GENERAL EQUIPOS PARA ESTE DEPORTE", MsgBoxStyle.Information, "")
                Exit Sub
        End Select

        ' ============================= Seleccionar los datos a meter =======================================
        sqlTmp = "SELECT * FROM ClasificacionPruebas"
        sqlTmp += " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sqlTmp += "   AND idClf   = 99"
        ' The jornada goes in as an ODBC positional parameter bound to the ? placeholder; the
        ' other values are numbers written into the text.
        sqlTmp += "   AND Jornada = ?"
        sqlTmp += "   AND idPrueba = " & Trim(idPrueba)
        sqlTmp += "   AND idPruebaUnico = " & Trim(idPruebaUnico)
        '------------------------------------------------------------------------------
        dt = New DataTable()
        Try
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("?", Trim(txt_Jornada.Text))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        '
        ' ===> Comprobar si esta rellena la Clasificación General de Pilotos
        '
        If dt.Rows.Count = 0 Then
            dt = Nothing
            ' This query matches on idPruebaUnico but not on idPrueba, so the previous jornada's
            ' rows are found whatever test id they were stored under.
            sqlTmp = "SELECT * FROM ClasificacionPruebas"
            sqlTmp += " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sqlTmp += "   AND idClf   = 99"
            ' For jornada 1 this reads jornada 0; when that has no rows, nothing is copied.
            sqlTmp += "   AND Jornada  = " & Trim(CShort(txt_Jornada.Text) - 1)
            sqlTmp += "   AND idPruebaUnico = " & Trim(idPruebaUnico)
            '------------------------------------------------------------------------------
            dt = New DataTable()
            Try
                Dim da As OdbcDataAdapter = New OdbcDataAdapter(sqlTmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            If dt.Rows.Count > 0 Then
                '
                '=========> Obtener los campos a meter<=============================
                '
                txtCampos = ""
                ' The column list is built from the result's own columns, so the insert copies
                ' every column in SELECT * order.
                For J = 0 To dt.Columns.Count - 1
                    If txtCampos = "" Then
                        txtCampos = Trim(dt.Columns(J).ColumnName)
                    Else
                        txtCampos += "," & Trim(dt.Columns(J).ColumnName)
                    End If
                Next
                '
                '=========== Grabar en la clasificación  general pilotos ============
                '
                For I = 0 To dt.Rows.Count - 1

                    Dim lstValores As New List(Of Object)
                    sqlTmp = "INSERT INTO ClasificacionPruebas ("
                    sqlTmp += txtCampos
                    sqlTmp += ") VALUES ("


                    ' String columns become ? parameters, added to lstValores in the same order so
                    ' each placeholder meets its value; other columns are written as text. Jornada
                    ' and idPrueba are replaced by the current values, so with jornada 5 a row
                    ' read from jornada 4 is written as jornada 5. The replacement applies only to
                    ' columns after the first, since the J = 0 branch writes the value as read.
                    For J = 0 To dt.Columns.Count - 1
                        '
                        If J = 0 Then
                            If dt.Columns(J).DataType = System.Type.GetType("System.String") Then
                                sqlTmp += "?"
                                lstValores.Add(Trim(dt.Rows(I).Item(J)))
                            Else
                                sqlTmp += Trim(dt.Rows(I).Item(J))
                            End If
                        Else
                            If dt.Columns(J).DataType = System.Type.GetType("System.String") Then
                                sqlTmp += ",?"
                                lstValores.Add(Trim(dt.Rows(I).Item(J)))
                            Else

                                Select Case dt.Columns(J).ColumnName
                                    Case "Jornada"
                                        sqlTmp += "," & Trim(CShort(txt_Jornada.Text))
                                    Case "idPrueba"
                                        sqlTmp += "," & Trim(idPrueba)

                                    Case Else
                                        sqlTmp += "," & Trim(dt.Rows(I).Item(J))
                                End Select
                            End If
                        End If
                        '
                    Next
                    sqlTmp += ")"
                    ' Each row is its own insert; a failure stops the loop after the rows before
                    ' it have already been sent.
                    Try
                        Dim cmSQL As OdbcCommand = New OdbcCommand(sqlTmp, odbcMysql)
                        For Each valor As Object In lstValores
                            cmSQL.Parameters.AddWithValue("?", valor)
                        Next
                        cmSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sqlTmp = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try


                Next
            End If
            dt = Nothing
        End If


    End Sub


    ''' <summary>
    ''' Uses the same combo lookup as the team version, then computes the general rider
    ''' classification. Road cycling (sports 9 and 109) goes to
    ''' Calcular_Clasificacion_General_Ciclismo, and sports 10, 11 and 111 go to
    ''' Grabar_Clasificacion_General_Pilotos. After setting calendar state 7 it selects the combo
    ''' item of idPruebaUnico again, so the form shows the test just computed.
    ''' </summary>
    Public Sub Calcular_Clasificacion_General_Pilotos(idPruebaUnico As Int16)
        Dim idPrueba As Integer
        Dim I As Int16

        idPrueba = -1
        For I = 0 To cb_idPrueba.Items.Count - 1
            If cb_idPrueba.Items(I).indice2(0) = idPruebaUnico Then
                idPrueba = cb_idPrueba.Items(I).indice
                Exit For
            End If
        Next
        If idPrueba = -1 Then
            MsgBox("NO ENCUENTRA EL ID DE LA PRUEBA CLASIFICACIÓN GENERAL PILOTOS", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        '
        ' ====> Calcular la Clasificación General
        '
        Select Case idDeporte
            Case 09, 109 ' Ciclismo (En Ruta) 
                Calcular_Clasificacion_General_Ciclismo(idPrueba, idPruebaUnico)
            '
            ' 3 Categorias
            '
            Case 10, 11, 111
                Grabar_Clasificacion_General_Pilotos(CShort(txt_Jornada.Text), idPrueba, idPruebaUnico)
            Case Else
                MsgBox("NO ESTÁ PREPARADO EL CÁLCULO PARA ESTE DEPORTE", MsgBoxStyle.Information, "")
                Exit Sub
        End Select

        Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), idPrueba, idPruebaUnico, 7)
        For I = 0 To cb_idPrueba.Items.Count - 1
            If cb_idPrueba.Items(I).indice2(0) = idPruebaUnico Then
                cb_idPrueba.SelectedIndex = I
                Exit For
            End If
        Next

    End Sub


    ''' <summary>
    ''' Rebuilds the idClf 99 rows of this jornada, idPrueba and idPruebaUnico. It deletes them
    ''' first, so a rerun adds no duplicates. It then reads every rider of the stage result (idClf
    ''' 1, idPruebaUnico 1) with the total time built below and inserts one row per rider, ranked by
    ''' that time.
    ''' </summary>
    Public Sub Calcular_Clasificacion_General_Ciclismo(idPrueba As Int32, idPruebaUnico As Int16)
        Dim dt As DataTable
        Dim I As Int32
        Dim sqlTmp As String
        Dim dTiempo As TimeSpan
        Dim Orden As Int16

        '
        ' ====> Borrar de la Clasificación General
        '
        Borrar_Clasificacion_MySQL(iCompe_ACTIVA, 99, CShort(txt_Jornada.Text), idPrueba, idPruebaUnico)

        '
        ' ============================= Seleccionar los datos a meter =======================================
        sqlTmp = "SELECT * FROM ClasificacionPruebas"
        sqlTmp += " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sqlTmp += "   AND idClf   = 99"
        sqlTmp += "   AND Jornada = " & Trim(txt_Jornada.Text)
        sqlTmp += "   AND idPrueba = " & Trim(idPrueba)
        sqlTmp += "   AND idPruebaUnico = " & Trim(idPruebaUnico)
        '------------------------------------------------------------------------------

        '
        '===== Seleccionar todos los clasificados en Etapa + Bonificaciones + Acumulado General  ===
        '
        sqlTmp = "SELECT ETA.idJugador as idJugador"
        sqlTmp += ", ETA.idEquipo as idEquipo"
        ' Tiempo in seconds is the stage time plus the rider's general time from the previous
        ' round (idPruebaUnico 101), less the bonus seconds for this round (idPruebaUnico 30). For
        ' example, a 15005 s stage plus 36000 s of general time, less a 10 s bonus, gives 50995 s.
        ' IFNULL means a rider with no bonus row loses nothing, and one with no previous general
        ' (the first stage) adds nothing.
        sqlTmp += ", (ETA.Tiempo_hor * 3600)"
        sqlTmp += "+ (ETA.Tiempo_min * 60) "
        sqlTmp += "+ (ETA.Tiempo_seg)"
        sqlTmp += "  +  "
        sqlTmp += "+ (IFNULL(GRAL.Tiempo_hor, 0) * 3600) "
        sqlTmp += "+ (IFNULL(GRAL.Tiempo_min, 0) * 60) "
        sqlTmp += "+ (IFNULL(GRAL.Tiempo_seg, 0)) "
        '
        ' ===== Restar las bonificaciones
        '
        sqlTmp += "- (IFNULL(BONI.Tiempo_seg,0))    as Tiempo"
        sqlTmp += " FROM ClasificacionPruebas ETA"
        sqlTmp += " LEFT OUTER JOIN ClasificacionPruebas GRAL ON GRAL.idCompe = ETA.idCompe"
        sqlTmp += "                                          AND GRAL.idClf   = 99 "
        sqlTmp += "                                          AND GRAL.idPruebaUnico= 101"
        sqlTmp += "                                          AND GRAL.Jornada = " & Trim(CShort(txt_Jornada.Text) - 1)
        sqlTmp += "                                          AND GRAL.idJugador= ETA.idJugador"
        sqlTmp += " LEFT OUTER JOIN ClasificacionPruebas BONI ON BONI.idCompe = ETA.idCompe"
        sqlTmp += "                                          AND BONI.idClf   = 1 "
        sqlTmp += "                                          AND BONI.idPruebaUnico= 30"
        sqlTmp += "                                          AND BONI.Jornada = " & Trim(CShort(txt_Jornada.Text))
        sqlTmp += "                                          AND BONI.idJugador= ETA.idJugador"
        sqlTmp += " WHERE ETA.idCompe = " & Trim(iCompe_ACTIVA)
        sqlTmp += "   AND ETA.idClf   = 1 "
        sqlTmp += "   AND ETA.idPruebaUnico  = 1"
        sqlTmp += "   AND ETA.Jornada = " & Trim(CShort(txt_Jornada.Text))
        ' ORDER BY 3 sorts on the third select column, Tiempo, ascending, so the lowest total gets
        ' Puesto 1. Riders on equal time get consecutive places in whatever order the server
        ' returns them.
        sqlTmp += " ORDER BY 3"

        '
        '===== Marcar el Usuario y la hora que lo ha calculado ====
        '
        Dim sMomento As String = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) _
                                  & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)
        '
        Orden = 0
        dt = New DataTable()
        Try
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For I = 0 To dt.Rows.Count - 1

            ' Orden counts from 1 in the sorted order and is stored as Puesto.
            Orden += 1
            sqlTmp = "INSERT INTO ClasificacionPruebas ("
            sqlTmp += "idCompe"
            sqlTmp += ",idClf"
            sqlTmp += ",Jornada"
            sqlTmp += ",idPrueba"
            sqlTmp += ",idPruebaUnico"
            sqlTmp += ",Puesto"
            sqlTmp += ",idJugador"
            sqlTmp += ",idEquipo"
            sqlTmp += ",idMarca"
            sqlTmp += ",Tiempo_hor"
            sqlTmp += ",Tiempo_min"
            sqlTmp += ",Tiempo_seg"
            sqlTmp += ",usrRes"
            sqlTmp += ") VALUES ("
            sqlTmp += Trim(iCompe_ACTIVA)
            sqlTmp += ",99"
            sqlTmp += "," & Trim(CShort(txt_Jornada.Text))
            sqlTmp += "," & Trim(idPrueba)
            sqlTmp += "," & Trim(idPruebaUnico)
            '
            sqlTmp += "," & Trim(Orden) 'Puesto
            sqlTmp += "," & Trim(dt.Rows(I).Item("idJugador")) 'idJugador
            sqlTmp += "," & Trim(dt.Rows(I).Item("idEquipo")) 'idEquipo
            sqlTmp += "," & Trim(2) 'idMarca
            '
            dTiempo = TimeSpan.FromSeconds(CDbl(Trim(dt.Rows(I).Item("Tiempo"))))
            sqlTmp += "," & Trim(CStr(dTiempo.Days * 24 + dTiempo.Hours)) 'Horas
            sqlTmp += "," & Trim(CStr(dTiempo.Minutes)) 'Minutos
            sqlTmp += "," & Trim(CStr(dTiempo.Seconds)) 'Segundos


            sqlTmp += ",?"
            sqlTmp += ")"
            Try
                Dim cmSQL As OdbcCommand = New OdbcCommand(sqlTmp, odbcMysql)
                ' sMomento puts the same text in every inserted row: sFechaHoy, the hour and
                ' minute as HHMM, Nid_Usuario and Maquina, joined by dashes and cut to 50
                ' characters.
                cmSQL.Parameters.AddWithValue("?", sMomento)
                cmSQL.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sqlTmp = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                ' A failed insert stops the routine, and the riders after it get no row. The rows
                ' deleted at the start are not restored here, so the jornada holds only the riders
                ' inserted so far.
                Exit Sub
            End Try

        Next
        dt = Nothing

    End Sub


End Class
