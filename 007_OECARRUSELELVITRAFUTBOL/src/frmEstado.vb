' Shows a dialog where the user picks a match state and a start time in HHMM form. On load it
' fills array_EST and a combo with states 0 to 8. When iProcedenciaEstado is 1, it preselects the
' state stored in grid row iLineaParti of frmCHK; when it is 2, it preselects nothing. Each change
' of state proposes a time in txtHora: a base time plus a fixed offset for that state. Accepting
' checks the inputs, then leaves the results in iEstadoNuevo, sEstadoHora and, in mode 2,
' sHoraCambio before closing.
Imports System.Math

Public Class frmEstado

    Private Sub frmEstado_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '-POSICIONAMIENTO DE FORMULARIO
        Me.Top = frmCHK.Top + (frmCHK.Height - Me.Height) / 2
        Me.Left = frmCHK.Left + (frmCHK.Width - Me.Width) / 2

        'array_EST
        array_EST(0) = "Sin comenzar"
        array_EST(1) = "1ª parte"
        array_EST(2) = "Descanso"
        array_EST(3) = "2ª parte"
        array_EST(4) = "1ª parte prórroga"
        array_EST(5) = "2ª parte prórroga"
        array_EST(6) = "Tanda de penaltis"

        array_EST(7) = "Finalizado"
        array_EST(8) = "Suspendido"
        array_EST(9) = "Aplazado"

        'CASOS DE SUSPENDIDO/APLAZADO
        cbEst.Items.Clear()
        ' Starts at 0, so when iProcedenciaEstado is neither 1 nor 2 the loop preselects "Sin
        ' comenzar".
        Dim CODIGO_EST As Int16

        Select Case iProcedenciaEstado
            Case 2
                ' -1 matches no combo index, so nothing is preselected.
                CODIGO_EST = -1
            Case 1
                CODIGO_EST = frmCHK.dgvPar.Item(COL_PAR_IDEST, iLineaParti).Value
        End Select

        Dim ESTADO_A_PONER As Int16 = -1

        For ii As Integer = 0 To 8
            ' The code ii goes in with the text and is read back later as indice.
            cbEst.Items.Add(New addLista(array_EST(ii), ii, 0))
            If CODIGO_EST = ii Then ESTADO_A_PONER = ii
        Next

        ' Selecting an item raises SelectedIndexChanged, which writes the proposed time into
        ' txtHora.
        cbEst.SelectedIndex = ESTADO_A_PONER

    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        ' Checks run in order and stop at the first failure, leaving the dialog open and no shared
        ' variable changed.
        If cbEst.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR UN ESTADO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Trim$(txtHora.Text) = "" Then
            MsgBox("DEBE INDICAR LA HORA DE INICIO DE LA PARTE CON 4 DÍGITOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Only a minimum length is checked here; the text is stored as typed.
        If Len(txtHora.Text) < 4 Then
            MsgBox("DEBE INDICAR LA HORA DE INICIO DE LA PARTE CON 4 DÍGITOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Select Case iProcedenciaEstado
            Case 2

                If Trim$(txtHora_MAS.Text) = "" Then
                    MsgBox("DEBE INDICAR LA HORA DE COMIENZO DEL PARTIDO CON 4 DÍGITOS", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If

                If Len(txtHora_MAS.Text) < 4 Then
                    MsgBox("DEBE INDICAR LA HORA DE COMIENZO DEL PARTIDO CON 4 DÍGITOS", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If

        End Select

        ' Stores the state code held by the item, not the combo position.
        iEstadoNuevo = cbEst.Items.Item(cbEst.SelectedIndex).indice
        sEstadoHora = txtHora.Text

        Select Case iProcedenciaEstado
            Case 2
                sHoraCambio = txtHora_MAS.Text
        End Select

        Me.Close()

    End Sub

    Private Sub cbEst_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbEst.SelectedIndexChanged

        ' A cleared selection, from Load or from the resets below, ends here.
        If cbEst.SelectedIndex < 0 Then Exit Sub

        Label2.Text = "Hora inicio " & Trim$(cbEst.Items.Item(cbEst.SelectedIndex).nombre)

        'BASE PARA CÁLCULO DE TIEMPOS 
        'PRIMER TIEMPO CALCULADO 
        Dim iSEGUNDOS_PARTIDO As Int32
        Select Case iProcedenciaEstado
            Case 2 'MAS

                ' Each failed check also clears the selection, which re-enters this handler and
                ' stops at the guard above.
                If Trim$(txtHora_MAS.Text) = "" Then
                    MsgBox("DEBE INDICAR LA HORA DE COMIENZO DEL PARTIDO CON 4 DÍGITOS", MsgBoxStyle.Exclamation, "")
                    cbEst.SelectedIndex = -1
                    cbEst.Text = ""
                    Exit Sub
                End If

                If Len(txtHora_MAS.Text) < 4 Then
                    MsgBox("DEBE INDICAR LA HORA DE COMIENZO DEL PARTIDO CON 4 DÍGITOS", MsgBoxStyle.Exclamation, "")
                    cbEst.SelectedIndex = -1
                    cbEst.Text = ""
                    Exit Sub
                End If

                Dim iCOMPROBAR As Short
                If Not Short.TryParse(Mid$(txtHora_MAS.Text, 1, 2), iCOMPROBAR) OrElse Not Short.TryParse(Mid$(txtHora_MAS.Text, 3, 4), iCOMPROBAR) Then
                    MsgBox("DEBE INDICAR LA HORA DE COMIENZO DEL PARTIDO CON 4 DÍGITOS", MsgBoxStyle.Exclamation, "")
                    cbEst.SelectedIndex = -1
                    cbEst.Text = ""
                    Exit Sub
                End If

                ' Mid$ from position 3 takes the rest of the text. For "2030": 20*3600 + 30*60 =
                ' 73800 s. Text that is not numeric is rejected above.
                iSEGUNDOS_PARTIDO = CShort(Mid$(txtHora_MAS.Text, 1, 2)) * 3600
                iSEGUNDOS_PARTIDO += CShort(Mid$(txtHora_MAS.Text, 3, 4)) * 60

            Case 1
                ' Same HHMM split as in mode 2, applied to the grid row's COL_PAR_HOR value.
                iSEGUNDOS_PARTIDO = CShort(Mid$(frmCHK.dgvPar.Item(COL_PAR_HOR, iLineaParti).Value, 1, 2)) * 3600
                iSEGUNDOS_PARTIDO += CShort(Mid$(frmCHK.dgvPar.Item(COL_PAR_HOR, iLineaParti).Value, 3, 4)) * 60
        End Select

        '------------------------------------------------------------------------
        '----------SE SUMA AL CÁLCULO SEGÚN EL ESTADO ELEGIDO --------------------
        '------------------------------------------------------------------------
        Select Case cbEst.Items.Item(cbEst.SelectedIndex).indice
            Case 1 '1 PARTE
                'NO SE CALCULA NADA
            Case 2 'DESCANSO
                ' Offsets are seconds after the base time: 2820 s is 47 min, 3600 s is 60 min,
                ' 6420 s is 107 min and 7440 s is 124 min.
                iSEGUNDOS_PARTIDO += 2820
            Case 3 '2ª PARTE
                iSEGUNDOS_PARTIDO += 3600
            Case 4 ' 1ª PARTE PRÓRROGA
                iSEGUNDOS_PARTIDO += 6420
            Case 5, 6 ' PRÓRROGA(S) y TANDA PENALES
                iSEGUNDOS_PARTIDO += 7440
            Case 7 ' FINALIZADO 
                ' Finalizado adds an offset only in mode 1, chosen by the state the grid row still
                ' holds. In mode 2 it keeps the base time, as states 0, 1 and 8 do.
                Select Case iProcedenciaEstado
                    Case 1 'TIEMPO REAL
                        Select Case CShort(frmCHK.dgvPar.Item(COL_PAR_IDEST, iLineaParti).Value)
                            Case 3, 7
                                iSEGUNDOS_PARTIDO += 6420
                            Case 5, 6
                                iSEGUNDOS_PARTIDO += 8220
                        End Select
                End Select

        End Select

        Dim iMINUTOS As Int32
        Dim iHORAS As Int32
        Dim iSEGUNDOS As Int32

        ' For base "2030" and state 3: 73800 + 3600 = 77400 s, which gives 21 h with 1800 s left,
        ' so 30 min, and the text "2130". Hours are not wrapped at 24, and leftover seconds are
        ' dropped.
        iHORAS = iSEGUNDOS_PARTIDO \ 3600
        iSEGUNDOS = iSEGUNDOS_PARTIDO - (iHORAS * 3600)
        iMINUTOS = iSEGUNDOS \ 60

        txtHora.Text = String.Format("{0:00}", iHORAS) & String.Format("{0:00}", iMINUTOS)

    End Sub
End Class
