' Drives the results form's selectors and grids: the transmitter grid, the phase, round, group and
' NBA-date combos, the matches grid dgvPar and the events grid dgvPru. Every combo change goes
' through Cambiar_Fase_Jornada, which rebuilds paramCAL from the selected items and, when bBuscar
' is set, reloads the grids by sport id. A row click in either grid calls Mostrar_Datos, which
' copies the row's ids, opens the classification or web dialog for the button columns, then
' reloads the grid it came from. Partido_Sacar_Cajas_Texto picks the score boxes and labels each
' sport needs. State passes through form fields and shared variables such as paramCAL, idDeporte,
' iTipoCompe, sFecPrueba and bSacarRes.
Imports System.Data.SqlClient


Partial Public Class frmResultados_RES
    Inherits System.Windows.Forms.Form

    '============================================================
    ' ON LINE
    '============================================================
    Private Sub dgvTrans_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTrans.CellClick

        ' Header clicks (row -1) are ignored. Once a transmitter is picked, its grid is hidden.
        If e.RowIndex < 0 Then Exit Sub
        dgvTrans.Visible = False
        txtMaquinaTrans.Text = dgvTrans("Maquina", e.RowIndex).Value

        ' Unidad_OnLine starts as the transmitter's name and may be replaced below, depending on
        ' that text.
        Unidad_OnLine = dgvTrans("nbTransmisor", e.RowIndex).Value

        ' A name containing "REMOTO" (case-insensitive) switches to remote mode. The unit becomes
        ' the current milliseconds mod 100 as text, so a clock at 734 ms gives "34".
        If InStr(UCase(Unidad_OnLine), "REMOTO") > 0 Then
            DirectorioOnline = "REMOTO"
            Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
        Else
            'punto de control
            DirectorioOnline = "\Drasara\Online\"

            Dim Maquina As String = My.Computer.Name
            ' If the transmitter name contains this computer's name, the unit becomes the local
            ' drive "c:". Any other name is kept as it stands.
            If InStr(UCase(Unidad_OnLine), UCase(Maquina)) > 0 Then Unidad_OnLine = "c:"

        End If

    End Sub
    '============================================================
    Private Sub dgvTrans_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrans.CellContentClick

    End Sub
    '============================================================
    Private Sub cbFases_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbFases.SelectedIndexChanged

        ' Skips the -1 index raised when the list is cleared.
        If cbFases.SelectedIndex >= 0 Then

            ' Setting round and group to -1 raises their change events, which their own guards
            ' ignore, so the old round and group do not reach the reload.
            cbJornadas.SelectedIndex = -1
            cbGrupos.SelectedIndex = -1

            Cargar_Combos_Jornadas_Fases_Grupos(cbJornadas, cbFases, cbGrupos, cbFechaNBA)

            ' paramCAL is always rebuilt here, but the grids are reloaded only when bBuscar is
            ' True.
            Cambiar_Fase_Jornada(bBuscar)

        End If

    End Sub
    Private Sub cbJornadas_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbJornadas.SelectedIndexChanged

        'perfecto
        If cbJornadas.SelectedIndex >= 0 Then
            Cambiar_Fase_Jornada(bBuscar)

            ' The flag is reset on every round change. It is set only when the last item is
            ' chosen: for sports 10, 11, 111 and 211, and for 9 and 109 unless iTipoCompe is 8.
            ' With 20 rounds, index 19 sets it.
            bUltimaJornadaMotor = False
            ' txt_idDeporte must hold a number in Short range, or this conversion throws.
            Select Case CType(txt_idDeporte.Text, Short)
                Case 10, 11, 111, 211
                    If cbJornadas.SelectedIndex = cbJornadas.Items.Count - 1 Then
                        bUltimaJornadaMotor = True
                    End If
                Case 9, 109
                    ' Competition type 8 keeps the flag False whatever round is picked.
                    Select Case iTipoCompe
                        Case 8

                        Case Else
                            If cbJornadas.SelectedIndex = cbJornadas.Items.Count - 1 Then
                                bUltimaJornadaMotor = True
                            End If

                    End Select


            End Select

        End If

    End Sub
    Private Sub cbGrupos_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbGrupos.SelectedIndexChanged

        If cbGrupos.SelectedIndex >= 0 Then
            Cambiar_Fase_Jornada(bBuscar)
        End If

    End Sub
    Private Sub cbFechaNBA_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbFechaNBA.SelectedIndexChanged

        If cbFechaNBA.SelectedIndex >= 0 Then
            Cambiar_Fase_Jornada(bBuscar)
        End If

    End Sub
    'perfecto
    Public Sub Cambiar_Fase_Jornada(bSacar As Boolean)

        ' paramCAL is reinitialised first, so a combo with no selection leaves its field as
        ' Inicializar_Param_Cal sets it.
        Inicializar_Param_Cal()

        If cbFases.SelectedIndex >= 0 Then
            ' SelectedItem is used late-bound, so every item in these combos must expose an indice
            ' member.
            paramCAL.iFas = cbFases.SelectedItem.indice
        End If

        If cbJornadas.SelectedIndex >= 0 Then
            paramCAL.iJor = cbJornadas.SelectedItem.indice
        End If

        If cbGrupos.SelectedIndex >= 0 Then

            paramCAL.sGru = cbGrupos.SelectedItem.indice

        End If

        If cbFechaNBA.SelectedIndex >= 0 Then
            '170830

            paramCAL.sFecNBA = cbFechaNBA.SelectedItem.indice

        End If

        ' With bSacar False, only paramCAL is refreshed and the grids keep their rows.
        If bSacar Then

            ' Sports 10, 11, 111 and 211 fill both grids. Sports 9 and 109 fill both unless the
            ' type box reads 8. The racket-sport ids split off Davis (type 11). Everything else
            ' fills matches only. Here 9/109 read txt_idTipoCompe, while the round handler reads
            ' iTipoCompe.
            Select Case CType(txt_idDeporte.Text, Short)

                Case 10, 11, 111, 211
                    Resultados_Sacar_Partidos_Calendario(Me.dgvPar, txt_idDeporte.Text)
                    Resultados_Sacar_Pruebas_Calendario(Me.dgvPru, txt_idDeporte.Text)
                Case 9, 109

                    Select Case CType(txt_idTipoCompe.Text, Short)
                        'Despues de clasificaciones
                        Case 8
                            Resultados_Sacar_Partidos_Calendario(Me.dgvPar, txt_idDeporte.Text)
                        Case Else
                            Resultados_Sacar_Partidos_Calendario(Me.dgvPar, txt_idDeporte.Text)
                            Resultados_Sacar_Pruebas_Calendario(Me.dgvPru, txt_idDeporte.Text)
                    End Select

                Case 12, 19, 72, 112, 119, 172, 212, 219, 272
                    Select Case CType(txt_idTipoCompe.Text, Short)

                        Case 11 'DAVIS
                            Resultados_Sacar_Partidos_Calendario_Davis(Me.dgvPar, txt_idDeporte.Text)
                        Case Else
                            Resultados_Sacar_Partidos_Calendario(Me.dgvPar, txt_idDeporte.Text)
                    End Select
                Case Else

                    Resultados_Sacar_Partidos_Calendario(Me.dgvPar, txt_idDeporte.Text)

            End Select

            ' The events grid (its "Resultados" button opens the classification) shows when it was loaded.
            dgvPru.Visible = dgvPru.DataSource IsNot Nothing
        End If

    End Sub
    '====================================================================================
    Private Sub dgvPar_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPar.CellClick

        ' The clicked row is stored even when it is -1, before the guard below.
        iRowPartido = e.RowIndex
        If iRowPartido >= 0 Then

            ' Mostrar_Datos runs first, so txt_idCal and txt_idPrueba are set, and any dialog and
            ' reload have finished, before Sacar_Datos_Partido reads the match.
            Mostrar_Datos(Me.dgvPar, e.RowIndex, e.ColumnIndex)
            Sacar_Datos_Partido()
        End If

    End Sub
    Private Sub dgvPar_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPar.CellContentClick

    End Sub
    '====================================================================================
    Private Sub dgvPar_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvPar.CellFormatting

        'Grid Par Sin Resultado dar color a partido "GANADOR PASAR DESIERTA"
        Select Case CType(txt_idTipoCompe.Text, Short)
            ' Only Davis competitions (type 11) are shaded. A row whose idCalDavis is 0 has
            ' columns 0 to 20 painted grey, so the grid needs at least 21 columns.
            Case 11
                Select Case dgvPar("idCalDavis", e.RowIndex).Value
                    Case 0
                        For it As Short = 0 To 20
                            dgvPar(it, e.RowIndex).Style.BackColor = Color.Gainsboro
                        Next

                End Select
        End Select
    End Sub

    Private Sub dgvPru_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPru.CellClick

        ' Same sequence as the matches grid: row stored, ids copied and any dialog run, then
        ' Sacar_Datos_Prueba.
        iRowPrueba = e.RowIndex

        If iRowPrueba >= 0 Then
            Mostrar_Datos(Me.dgvPru, e.RowIndex, e.ColumnIndex)

            Sacar_Datos_Prueba()

        End If

    End Sub

    Private Sub dgvPru_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPru.CellContentClick

    End Sub
    ''' <summary>
    ''' Makes three passes over the clicked column's name: checks and shared setup, then the
    ''' dialogs, then a reload of the clicked grid.
    ''' </summary>
    Public Sub Mostrar_Datos(dgv As DataGridView, ByVal iLin As Short, ByVal iCol As Short)

        Dim i As Short

        ' The ids are copied for any column clicked, not only the button columns.
        txt_idCal.Text = Trim(dgv("idCal", iLin).Value)
        txt_idPrueba.Text = Trim(dgv("idPrueba", iLin).Value)

        Select Case UCase(dgv.Columns(iCol).Name)

            Case "BOTONRES"
                ' Both buttons require a transmitter. Without one, the sub exits before any
                ' dialog, reload or button enabling.
                If Trim(txtMaquinaTrans.Text) = "" Then
                    MsgBox("DEBE DE ELEGIR UN TRASMISOR", MsgBoxStyle.Exclamation)

                    Exit Sub

                End If

                ' A test date later than today only warns, and the flow continues.
                If sFechaHoy < dgv("FechaPrueba", iLin).Value Then
                    MsgBox("LA FECHA DE LA PRUEBA ES MAYOR QUE LA DE HOY", MsgBoxStyle.Exclamation)
                End If

                ' formActivo and sFecPrueba are set here for the dialogs opened in the next pass.
                formActivo = Me

                sFecPrueba = dgv("FechaPrueba", iLin).Value


            Case "BOTONWEB"
                If Trim(txtMaquinaTrans.Text) = "" Then
                    MsgBox("DEBE DE ELEGIR UN TRASMISOR", MsgBoxStyle.Exclamation)

                    Exit Sub

                End If

                If sFechaHoy < dgv("FechaPrueba", iLin).Value Then
                    MsgBox("LA FECHA DE LA PRUEBA ES MAYOR QUE LA DE HOY", MsgBoxStyle.Exclamation)
                End If

                formActivo = Me

                sFecPrueba = dgv("FechaPrueba", iLin).Value

        End Select


        Select Case UCase(dgv.Columns(iCol).Name)

            Case "BOTONRES"

                ' The results button always opens the classification form modally, then disposes
                ' and clears it.
                frmCLF = New frmResultados_CLF

                frmCLF.ShowDialog()

                frmCLF.Dispose()
                frmCLF = Nothing

            Case "BOTONWEB"

                ' Branches on the shared idDeporte, not on the text box used elsewhere in this
                ' sub.
                Select Case idDeporte

                    Case 12, 112

                        ' bSacarRes is cleared before the web form opens. If that form sets it
                        ' True, the classification form opens right after.
                        bSacarRes = False

                        frmWEB_MDI = New frmWEB

                        frmWEB_MDI.ShowDialog()

                        frmWEB_MDI.Dispose()
                        frmWEB_MDI = Nothing

                        If bSacarRes = True Then

                            frmCLF = New frmResultados_CLF

                            frmCLF.ShowDialog()

                            frmCLF.Dispose()
                            frmCLF = Nothing
                        End If


                    Case 9, 109

                        ' For 9 and 109, type 8 uses the web-then-classification path. Other types
                        ' choose by test id.
                        Select Case CType(iTipoCompe, Short)

                            Case 8

                                bSacarRes = False

                                frmWEB_MDI = New frmWEB

                                frmWEB_MDI.ShowDialog()

                                frmWEB_MDI.Dispose()
                                frmWEB_MDI = Nothing

                                If bSacarRes = True Then

                                    frmCLF = New frmResultados_CLF

                                    frmCLF.ShowDialog()

                                    frmCLF.Dispose()
                                    frmCLF = Nothing
                                End If
                            Case Else
                                ' Math.Abs treats negative ids like positive ones: -103 becomes
                                ' 103 and opens the web form. Any id not listed warns and opens
                                ' the classification form instead.
                                Select Case Math.Abs(dgv("idPruebaUnico", iLin).Value)
                                    Case 1, 2, 3, 4, 5, 101, 102, 103, 104, 105, 107
                                        frmWEB_MDI = New frmWEB
                                        frmWEB_MDI.ShowDialog()
                                        frmWEB_MDI.Dispose()
                                        frmWEB_MDI = Nothing

                                    Case Else

                                        MsgBox("ESTA PRUEBA NO SE PUEDE DESCARGAR DESDE WEB", MsgBoxStyle.Exclamation)

                                        frmCLF = New frmResultados_CLF

                                        frmCLF.ShowDialog()

                                        frmCLF.Dispose()
                                        frmCLF = Nothing
                                End Select

                        End Select

                    Case 211
                        Select Case Math.Abs(dgv("idPruebaUnico", iLin).Value)
                            Case 1, 2, 3, 4, 5, 101, 102, 103, 104, 105, 107
                                frmWEB_MDI = New frmWEB
                                frmWEB_MDI.ShowDialog()
                                frmWEB_MDI.Dispose()
                                frmWEB_MDI = Nothing

                            Case Else

                                MsgBox("ESTA PRUEBA NO SE PUEDE DESCARGAR DESDE WEB", MsgBoxStyle.Exclamation)

                                frmCLF = New frmResultados_CLF

                                frmCLF.ShowDialog()

                                frmCLF.Dispose()
                                frmCLF = Nothing
                        End Select

                    Case 10, 111 'FORMULA 1,111 MOTO GP
                        Select Case Math.Abs(dgv("idPruebaUnico", iLin).Value)
                            ' For sports 10 and 111 the rule is reversed: only ids 101 and 104 are
                            ' refused and sent to classification.
                            Case 101, 104
                                'SALIDAS Y SLECTOR NO SE USAN
                                MsgBox("ESTA PRUEBA NO SE PUEDE DESCARGAR DESDE WEB", MsgBoxStyle.Exclamation)
                                frmCLF = New frmResultados_CLF
                                frmCLF.ShowDialog()
                                frmCLF.Dispose()
                                frmCLF = Nothing
                            Case Else
                                frmWEB_MDI = New frmWEB
                                frmWEB_MDI.ShowDialog()
                                frmWEB_MDI.Dispose()
                                frmWEB_MDI = Nothing
                        End Select

                    ' For sports 11 and 110 the web button opens no dialog, though the reload
                    ' below still runs.
                    Case 11

                    Case 110

                End Select

        End Select

        ' After any dialog closes, the clicked grid is reloaded so its rows show the new results.
        Select Case UCase(dgv.Columns(iCol).Name)

            Case "BOTONRES", "BOTONWEB"

                Select idDeporte

                    Case 12, 112

                        Resultados_Sacar_Partidos_Calendario(dgv, CType(txt_idDeporte.Text, Short))


                        ' For 12 and 112 the loop does not stop at the first match. Each
                        ' future-dated row moves the scroll to the row before it, so the last one
                        ' wins. With rows past, past, future, future, the grid ends scrolled to
                        ' row 2.
                        For i = 0 To dgv.RowCount - 1

                            If dgv("FechaPrueba", i).Value > sFechaHoy Then

                                If i > 0 Then
                                    dgv.FirstDisplayedScrollingRowIndex = i - 1
                                End If

                            End If


                        Next

                    Case Else
                        ' Other sports reload events into whichever grid was clicked, dgvPar or
                        ' dgvPru.
                        Resultados_Sacar_Pruebas_Calendario(dgv, CType(txt_idDeporte.Text, Short))

                End Select

        End Select

        ' Runs for every column click that passed the transmitter check.
        btnAceptar.Enabled = True
        txt_ResLoc.Focus()

    End Sub

    ''' <summary>
    ''' Maps the sport id to a number of extra score boxes, an extra field caption and a title for
    ''' lblGol, then builds the boxes through Partido_Crear_Cajas_Texto.
    ''' </summary>
    Public Sub Partido_Sacar_Cajas_Texto(dgvPar As DataGridView, ByVal iRowTarea As Short)

        Dim iNuCajasG As Short
        Dim sResultado As String = ""

        ' The penalty controls start disabled, and only the Case Else branch turns them back on.
        lblPen.Enabled = False


        txt_PenLoc.Enabled = False
        txt_PenVis.Enabled = False

        Select Case CType(txt_idDeporte.Text, Short)

            Case 12, 19, 72, 112, 119, 172, 212, 219, 272

                ' Racket sports get five boxes, one per set.
                iNuCajasG = 5
                sResultado = ""
                lblGol.Text = "Sets"

            Case 9, 13, 109, 113
                iNuCajasG = 0
                sResultado = ""


            Case 3, 103

                'Sólo puntos
                iNuCajasG = 9
                sResultado = ""
                lblGol.Text = "Puntos"


            ' These ids get one extra box captioned "Bonus" and score in points.
            Case 6, 74, 106, 174, 82, 182

                iNuCajasG = 1
                sResultado = "Bonus"
                lblGol.Text = "Puntos"


            Case 50, 150 'Rugby XV


                iNuCajasG = 1
                sResultado = "OT"
                lblGol.Text = "Goles"

            Case 5, 18, 105, 118

                iNuCajasG = 5
                sResultado = ""
                lblGol.Text = "Sets"

            Case 45, 145, 245 'Golf


                iNuCajasG = 0
                sResultado = ""
                lblGol.Text = "Puntos"

                txt_PenLoc.Enabled = False
                txt_PenVis.Enabled = False

            Case 21, 121 'Boxeo
                iNuCajasG = 0
                sResultado = ""
                lblGol.Text = "Asaltos"

            ' Sports 10, 11, 111 and 211 set nothing. They pass 0 boxes and an empty caption, and
            ' lblGol keeps its previous text.
            Case 10
                'FORMULA 1
            Case 11

            Case 111
                'MOTOR GP
            Case 211
                'CICLISMO

            Case Else

                iNuCajasG = 0
                sResultado = ""
                lblGol.Text = "Goles"

                lblPen.Enabled = True

                txt_PenLoc.Enabled = True
                txt_PenVis.Enabled = True

                txt_PenLoc.Visible = True
                txt_PenVis.Visible = True

        End Select

        ' Any penalty control still disabled is hidden, so visibility follows the enabled state
        ' chosen above.
        If lblPen.Enabled = False Then lblPen.Visible = False
        If txt_PenLoc.Enabled = False Then txt_PenLoc.Visible = False
        If txt_PenVis.Enabled = False Then txt_PenVis.Visible = False

        Partido_Crear_Cajas_Texto(iNuCajasG, sResultado, CType(txt_idDeporte.Text, Short))

        ' Marks that the score boxes have been built for the current sport.
        bCajasTexto = True


    End Sub
End Class
