' Saves the results classification in the dgvCLF grid to MySQL, checks it before saving, and
' handles the form's clear, delete and save buttons. btnGrabar_Click is the entry point. It does
' nothing unless bCambiosCLF is set, runs Chequear_Datos_Clasificacion, then picks a save routine
' from idDeporte, iTipoCompe and txt_idPruebaUnico. Each Grabar_*_MySQL routine sends one INSERT
' per grid row over the shared odbcMysql connection, with positional "?" markers filled from a
' list of strings built in the same order. Header values come from the form's text boxes and
' globals and repeat on every row; per-row values come from fixed grid column indexes.
Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inserts one ClasificacionPruebas row per grid row. The loop stops at the first row whose
    ''' INSERT fails, so the rows after it are not written.
    ''' </summary>
    Public Sub Grabar_Clasificacion_MySQL()

        Dim StrSql As String

        Dim i As Short

        Dim sFecha As String
        ' Builds an audit stamp in the form date-HHmm-user-machine, cut to 50 characters by Mid.
        ' For example, at 9:05 the time part is "0905". The stamp is computed once, so every row
        ' saved in one call carries the same value.
        sFecha = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)

        'Grabamos la Cabecera en SQL
        '---------------------------
        For i = 0 To dgvCLF.RowCount - 1

            ' Created fresh for each row, so each command gets only that row's values. ODBC binds
            ' "?" markers by position, so each Add must stay in the same order as its column in
            ' the INSERT list.
            Dim Parametros As New List(Of String)

            StrSql = "INSERT INTO ClasificacionPruebas ("
            StrSql = StrSql & "idCompe"
            StrSql = StrSql & ",idClf"
            StrSql = StrSql & ",Jornada"
            StrSql = StrSql & ",idPrueba"
            StrSql = StrSql & ",idPruebaUnico"
            StrSql = StrSql & ",Puesto"
            StrSql = StrSql & ",idJugador"
            StrSql = StrSql & ",idEquipo"
            StrSql = StrSql & ",Puntos"
            StrSql = StrSql & ",Tiempo_Hor"
            StrSql = StrSql & ",Tiempo_Min"
            StrSql = StrSql & ",Tiempo_Seg"
            StrSql = StrSql & ",Tiempo_Dec"
            StrSql = StrSql & ",Vueltas"
            StrSql = StrSql & ",idMarca"
            StrSql = StrSql & ",Abandono"
            StrSql = StrSql & ",EtapaAbandono"
            StrSql = StrSql & ",usrRes"
            StrSql = StrSql & ",PuntosVR"
            StrSql = StrSql & ",PuestosTmp"
            StrSql = StrSql & ") VALUES ("
            StrSql = StrSql & "?"
            ' These first five values are the competition and test keys from the form. They are
            ' the same for every row.
            Parametros.Add(Trim(iCompe_ACTIVA))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(txt_idClf.Text))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(txt_Jornada.Text))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(txt_idPrueba.Text))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(txt_idPruebaUnico.Text))
            StrSql = StrSql & ",?"
            ' Grid columns used here: 0 holds Puesto, 17 idJugador and 18 idEquipo. Columns 7 to
            ' 10 are the time parts, 11 Puntos, 12 Vueltas, 13 Abandono, 5 Etapa, 22 PuntosVR and
            ' 24 PuestosTmp.
            Parametros.Add(Trim(dgvCLF(0, i).Value))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(17, i).Value))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(18, i).Value))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(11, i).Value)) 'Puntos
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(7, i).Value)) 'Tiempo_Hor
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(8, i).Value)) 'Tiempo_Min
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(9, i).Value)) 'Tiempo_Seg
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(10, i).Value)) 'Tiempo_Dec
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(12, i).Value)) 'Vueltas
            StrSql = StrSql & ",?"
            ' idMarca comes from the selected combo item, not from the grid, so every row gets the
            ' same value.
            Parametros.Add(Trim(cb_idMarca.SelectedItem.indice))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(13, i).Value)) 'Abandono
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(5, i).Value)) 'Etapa
            StrSql = StrSql & ",?"
            ' usrRes receives the shared audit stamp built above.
            Parametros.Add(sFecha)
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(22, i).Value)) 'Puntos Victoria Rapida
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(24, i).Value)) 'Puestos Temporada
            StrSql = StrSql & ")"

            Try
                Dim odbcCMD_TMP As New Odbc.OdbcCommand(StrSql, odbcMysql)
                ' Every value is bound as a string, and the parameter name "?" is ignored because
                ' ODBC binding is positional.
                For Each sValor As String In Parametros
                    odbcCMD_TMP.Parameters.AddWithValue("?", sValor)
                Next
                odbcCMD_TMP.ExecuteNonQuery()
            Catch ex As Exception
                ' Shows the failing SQL and the full exception, then leaves. Rows inserted earlier
                ' in the loop have already been executed.
                MsgBox("sqlTmp = " & Trim(StrSql) & ", Err: " & ex.ToString)
                Exit Sub ' Since we found an error, we want to clean house and leave.
            End Try

        Next i

    End Sub

    ''' <summary>
    ''' Inserts one ClasificacionTenis row per grid row. It uses the same per-row command pattern
    ''' and stop-on-first-error behaviour as Grabar_Clasificacion_MySQL.
    ''' </summary>
    Public Sub Grabar_Clasificacion_Tenis_MySQL()

        Dim StrSql As String

        Dim i As Short

        Dim sFecha As String
        sFecha = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)

        'Grabamos la Cabecera en SQL
        '---------------------------
        For i = 0 To dgvCLF.RowCount - 1

            Dim Parametros As New List(Of String)

            StrSql = "INSERT INTO ClasificacionTenis ("
            StrSql = StrSql & "idCompe"
            StrSql = StrSql & ",Jornada"
            StrSql = StrSql & ",Fecha"
            StrSql = StrSql & ",Puesto"
            StrSql = StrSql & ",idJugador"
            StrSql = StrSql & ",Puntos"
            StrSql = StrSql & ",Diferencia"
            StrSql = StrSql & ",Torneos"
            StrSql = StrSql & ",usrRes"
            StrSql = StrSql & ") VALUES ("
            StrSql = StrSql & "?"
            Parametros.Add(Trim(iCompe_ACTIVA))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(txt_Jornada.Text))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(sFecPrueba))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(0, i).Value))
            StrSql = StrSql & ",?"
            ' For tennis, the player id is in column 9, Puntos in column 2 and Torneos in column
            ' 3. This differs from the general classification layout.
            Parametros.Add(Trim(dgvCLF(9, i).Value))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(2, i).Value))
            Dim sTmp_Dif As String
            sTmp_Dif = Trim(dgvCLF(8, i).Value)
            ' A "0" in column 8 means the value in column 4 is stored as Diferencia as it is.
            ' Otherwise Diferencia is column 8 minus the position in column 0. For example, 5 in
            ' column 8 and position 3 gives 2. CShort throws if either cell is not numeric.
            If sTmp_Dif = "0" Then
                StrSql = StrSql & ",?"
                Parametros.Add(Trim(dgvCLF(4, i).Value))
            Else
                StrSql = StrSql & ",?"
                Parametros.Add(Trim(CShort(dgvCLF(8, i).Value) - CShort(dgvCLF(0, i).Value)))
            End If
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(3, i).Value))
            StrSql = StrSql & ",?"
            Parametros.Add(sFecha)
            StrSql = StrSql & ")"

            Try
                Dim odbcCMD_TMP As New Odbc.OdbcCommand(StrSql, odbcMysql)
                For Each sValor As String In Parametros
                    odbcCMD_TMP.Parameters.AddWithValue("?", sValor)
                Next
                odbcCMD_TMP.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sqlTmp = " & Trim(StrSql) & ", Err: " & ex.ToString)
                Exit Sub ' Since we found an error, we want to clean house and leave.
            End Try

        Next i

    End Sub

    ''' <summary>
    ''' Stores a cycling ranking in ClasificacionTenis. Column 2 of the grid is split into Puntos
    ''' and Torneos, and Diferencia is always written as 0.
    ''' </summary>
    Public Sub Grabar_Clasificacion_Ciclismo_Ranking_MySQL()

        Dim StrSql As String
        Dim sqlTmp As String

        Dim i As Short


        Dim sDiferencia As String
        Dim pos As Short

        Dim sFecha As String
        sFecha = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)

        'Grabamos la Cabecera en SQL
        '---------------------------
        For i = 0 To dgvCLF.RowCount - 1

            Dim Parametros As New List(Of String)

            sqlTmp = "SELECT * FROM ClasificacionTenis"
            sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sqlTmp = sqlTmp & "   AND Jornada = " & Trim(txt_Jornada.Text)


            ' The column order here is Puntos, Torneos, Diferencia, which differs from the tennis
            ' routine. The values below follow this order.
            StrSql = "INSERT INTO ClasificacionTenis ("
            StrSql = StrSql & "idCompe"
            StrSql = StrSql & ",Jornada"
            StrSql = StrSql & ",Fecha"
            StrSql = StrSql & ",Puesto"
            StrSql = StrSql & ",idJugador"
            StrSql = StrSql & ",Puntos"
            StrSql = StrSql & ",Torneos"
            StrSql = StrSql & ",Diferencia"
            StrSql = StrSql & ",usrRes"
            StrSql = StrSql & ") VALUES ("
            StrSql = StrSql & "?"
            Parametros.Add(Trim(iCompe_ACTIVA))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(txt_Jornada.Text))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(sFecPrueba))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(0, i).Value))
            StrSql = StrSql & ",?"
            Parametros.Add(Trim(dgvCLF(9, i).Value))

            ' The value is normalised so that either "." or "," acts as the separator. The text
            ' before the separator becomes Puntos and the text after it becomes Torneos. For
            ' example, "12.3" gives Puntos "12" and Torneos "3".
            sDiferencia = Trim(dgvCLF(2, i).Value)
            sDiferencia = Replace(sDiferencia, ".", ",")
            pos = InStr(sDiferencia, ",")
            If pos <> 0 Then
                StrSql = StrSql & ",?"
                Parametros.Add(Trim(Mid(sDiferencia, 1, pos - 1)))
                StrSql = StrSql & ",?"
                Parametros.Add(Trim(Mid(sDiferencia, pos + 1)))
            Else
                ' With no separator the whole value goes to Puntos. Torneos is written as the
                ' literal 0, so only one marker is added and the parameter count still matches.
                StrSql = StrSql & ",?"
                Parametros.Add(Trim(sDiferencia))
                StrSql = StrSql & ",0"
            End If

            ' This literal is the value for Diferencia.
            StrSql = StrSql & ",0"
            StrSql = StrSql & ",?"
            Parametros.Add(sFecha)
            StrSql = StrSql & ")"

            Try
                Dim odbcCMD_TMP As New Odbc.OdbcCommand(StrSql, odbcMysql)
                For Each sValor As String In Parametros
                    odbcCMD_TMP.Parameters.AddWithValue("?", sValor)
                Next
                odbcCMD_TMP.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sqlTmp = " & Trim(StrSql) & ", Err: " & ex.ToString)
                Exit Sub ' Since we found an error, we want to clean house and leave.
            End Try

        Next i

    End Sub

#Region "CHEQUEAR CLASIFICACIÓN "

    ''' <summary>
    ''' Returns True only when both the position check and the sport-specific time or points check
    ''' pass. Failing cells are painted red and every checked cell is reset to white first. Column
    ''' 30 is overwritten as a working sort key.
    ''' </summary>
    Function Chequear_Datos_Clasificacion() As Boolean
        Dim bTodoOk As Boolean = False
        Dim bFallo As Boolean = False
        Dim I As Short

        '_______________________________________________________________________________
        'CHEQUEAMOS PUESTOS
        '_______________________________________________________________________________
        For I = 0 To dgvCLF.RowCount - 1

            dgvCLF(0, I).Style.BackColor = Color.White
            dgvCLF(0, I).Style.ForeColor = Color.Black

            ' Positions must run 1, 2, 3 in grid order. A row whose position is not its index plus
            ' one is flagged, unless the user has ticked chkNoComprobarPUESTOS.
            If CShort(dgvCLF(0, I).Value) <> (I + 1) AndAlso chkNoComprobarPUESTOS.Checked = False Then
                dgvCLF(0, I).Style.BackColor = Color.Red
                dgvCLF(0, I).Style.ForeColor = Color.White
                bFallo = True
            End If

        Next I

        ' A position failure ends the check here, so times and points are only checked once
        ' positions are consistent.
        If bFallo Then
            MsgBox("Debes corregir los PUESTOS marcados en ROJO", MsgBoxStyle.Critical, "")
        Else
            bFallo = False

            ' The check applied depends on the result type in the selected combo item. Types 8 and
            ' 9 get no second check, and any type not listed also passes.
            Select Case cb_idMarca.SelectedItem.indice
                Case 8, 9   'INDY
                Case 2, 2, 3, 5   '2: << Pruebas de Tiempo >> ARRE, MTB, ATLE
                    '_______________________________________________________________________________
                    'CHEQUEAMOS TIEMPOS
                    '_______________________________________________________________________________
                    For I = 0 To dgvCLF.RowCount - 1

                        dgvCLF(3, I).Style.BackColor = Color.White
                        dgvCLF(3, I).Style.ForeColor = Color.Black

                        ' Column 30 receives the time formatted by Formatear_Tiempo_String. Each
                        ' row's value must not be less than the previous row's, so times must not
                        ' decrease down the grid. A failing row is flagged in column 3.
                        dgvCLF(30, I).Value = Formatear_Tiempo_String(dgvCLF, I)


                        If I > 0 Then
                            If dgvCLF(30, I).Value < dgvCLF(30, I - 1).Value AndAlso chkNoComprobarTIEMPOS.Checked = False Then
                                dgvCLF(3, I).Style.BackColor = Color.Red
                                dgvCLF(3, I).Style.ForeColor = Color.White
                                bFallo = True
                            End If
                        End If
                    Next I

                Case 0, 7   ' Puntos.
                    For I = 0 To dgvCLF.RowCount - 1

                        dgvCLF(4, I).Style.BackColor = Color.White
                        dgvCLF(4, I).Style.ForeColor = Color.Black
                        ' Points are zero-padded to four digits in column 30, so 120 becomes
                        ' "0120". Each row must not have more points than the row above it, which
                        ' means the grid must be in descending points order. Failures are flagged
                        ' in column 4.
                        dgvCLF(30, I).Value = String.Format("{0:0000}", CShort(dgvCLF(11, I).Value))

                        If I > 0 Then
                            If CInt(dgvCLF(30, I).Value) > CInt(dgvCLF(30, I - 1).Value) AndAlso chkNoComprobarTIEMPOS.Checked = False Then
                                dgvCLF(4, I).Style.BackColor = Color.Red
                                dgvCLF(4, I).Style.ForeColor = Color.White
                                bFallo = True
                            End If
                        End If
                    Next I
            End Select
            If bFallo Then
                MsgBox("Debes corregir los TIEMPOS / PUNTOS marcados en ROJO", MsgBoxStyle.Critical, "")
            Else
                bTodoOk = True
            End If
        End If


        Return bTodoOk

    End Function
#End Region

    Public Sub Limpiar_Campos(bLimpiarRes As Boolean)
        ' Suggests the next position as one more than the current row count. For example, 5 rows
        ' gives "6".
        txt_Puesto.Text = Trim(dgvCLF.RowCount + 1)
        txt_ncJugador.Text = ""
        txt_idJugador.Text = ""
        txt_Dorsal.Text = ""
        txt_nbEquipo.Text = ""
        txt_idEquipo.Text = ""
        txt_Pais.Text = ""
        txt_abrEquipo.Text = ""

        chk_Abandono.Checked = False
        chk_vRapida.Checked = False
        cbAbandono.Text = ""
        ' Selecting index 0 requires cbAbandono to contain at least one item.
        cbAbandono.SelectedIndex = 0

        dgvCLF.ClearSelection()
        dgvJUG.ClearSelection()

        If bLimpiarRes Then
            Limpiar_Campos_Resultado()
        End If


#Region "DEPORTE"
        Select Case idDeporte
            Case 9, 109   'Ciclismo
                ' Only for cycling stage tests (idPruebaUnico 106): the stage defaults to the
                ' jornada. CShort throws if txt_idPruebaUnico is not numeric.
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 106    'ETAPAS
                        txt_Etapa.Text = txt_Jornada.Text
                End Select

            Case 111    'Fútbol 7
            Case 211    'Futsal


        End Select

#End Region


        ' Puts the form back into add mode: Aceptar is enabled and Modificar and Eliminar are
        ' disabled.
        Activar_Desactivar_Botones(True)
    End Sub
    Public Sub Limpiar_Campos_Resultado()
        txt_Tiempo_Hor.Text = ""
        txt_Tiempo_Min.Text = ""
        txt_Tiempo_Seg.Text = ""
        txt_Tiempo_Dec.Text = ""
        txt_Puntos.Text = ""
        txt_Vueltas.Text = ""
        txt_Etapa.Text = ""
        txt_Torneos.Text = ""

    End Sub

    ''' <summary>
    ''' Aceptar is always in the opposite state to Modificar and Eliminar, so a single flag switches
    ''' between adding and editing.
    ''' </summary>
    Public Sub Activar_Desactivar_Botones(bActivo As Boolean)
        btnAceptar.Enabled = bActivo
        btnModificar.Enabled = Not bActivo
        btnEliminar.Enabled = Not bActivo
    End Sub


    Private Sub btnLimpiar_Click(sender As System.Object, e As System.EventArgs) Handles btnLimpiar.Click
        SiNo = MsgBox("¿ ESTÁS SEGURO QUE QUIERES LIMPIAR LAS CLASIFICACIÓN ? ", vbYesNo + vbQuestion + vbDefaultButton2)
        If SiNo = vbNo Then Exit Sub
        ' Only the grid is emptied. The database is not touched.
        dgvCLF.Rows.Clear()
    End Sub

    Private Sub btnBorrar_Click(sender As System.Object, e As System.EventArgs) Handles btnBorrar.Click
        ' Deletes the saved classification, keyed by the active competition and the form's
        ' classification, jornada, test and unique-test boxes, and then empties the grid. The
        ' conversions throw if any of those boxes is not numeric.
        SiNo = MsgBox("SE VAN A BORRAR TODA LA CLASIFICACIÓN DE LA BASE DE DATOS" & Chr(13) & Chr(13) & "¿ ESTÁS SEGURO QUE QUIERES BORRARLA ? ", vbYesNo + vbQuestion + vbDefaultButton2)
        If SiNo = vbNo Then Exit Sub
        '-------------------------------------------------------
        'Borramos ahora las clasificaciones de la Base de Datos
        '-------------------------------------------------------
        Call Borrar_Clasificacion_MySQL(iCompe_ACTIVA, CShort(txt_idClf.Text), CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text))
        'Borramos el grid
        dgvCLF.Rows.Clear()

    End Sub

    Private Sub btnGrabar_Click(sender As System.Object, e As System.EventArgs) Handles btnGrabar.Click

        ' Saving is refused when bCambiosCLF shows no unsaved edits.
        If bCambiosCLF = False Then
            MsgBox("NO SE HA REALIZADO NINGÚN CAMBIO", vbInformation, "")
            Exit Sub
        End If

        '-------------------------------------------------------
        'CHEQUEAMOS LA PARRILLA DE SALIDA
        '-------------------------------------------------------
        If Not Chequear_Datos_Clasificacion() Then
            ' After a failed check the override boxes are shown, so the user can tick them and
            ' save again with that check skipped.
            chkNoComprobarTIEMPOS.Visible = True
            chkNoComprobarPUESTOS.Visible = True
            Exit Sub
        End If

        bBuscar = False
        Me.Cursor = Cursors.WaitCursor

        Dim i As Short
        Select Case idDeporte
            Case 12, 112    'TENIS
                Grabar_Clasificaciones_Tenis()
            Case 9, 109    'Ciclismo
                ' For cycling, competition type 8 is saved as a ranking. Every other cycling type
                ' uses the general classification save.
                Select Case CShort(iTipoCompe)
                    Case 8  ' Ranking
                        Call Grabar_Clasificaciones_Ciclismo_Ranking()
                    Case Else   ' No es de Ranking
                        Call Grabar_Clasificaciones(True)
                End Select
            Case Else
                ' Motor tests (unique ids 80 to 95) first fill column 24 with GetPilotosEquipoMr
                ' for the team in column 18. The general save writes column 24 as PuestosTmp.
                Select Case CShort(Trim(txt_idPruebaUnico.Text))
                    Case 80 To 95  ' MOTOR
                        For i = 0 To dgvCLF.RowCount - 1
                            dgvCLF(24, i).Value = GetPilotosEquipoMr(iCompe_ACTIVA, CInt(dgvCLF(18, i).Value))
                        Next i
                End Select
                Call Grabar_Clasificaciones(True)
        End Select

        Me.Cursor = Cursors.Default
        MsgBox("CLASIFICACIÓN GRABADA", MsgBoxStyle.OkOnly)

        cb_idPrueba.Enabled = True

        ' The overrides are hidden and unticked again, so the next save is fully checked.
        chkNoComprobarTIEMPOS.Visible = False
        chkNoComprobarTIEMPOS.Checked = False

        chkNoComprobarPUESTOS.Visible = False
        chkNoComprobarPUESTOS.Checked = False

        ' Clearing the change flag makes another save refuse until the grid is edited again.
        bCambiosCLF = False
    End Sub

End Class
