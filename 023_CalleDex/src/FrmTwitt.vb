''' <summary>
''' Records a free-text comment as a play entry. On load it sets its captions from the message
''' table, and on first paint it fills the language combo and preselects the document language. On
''' accept it checks the text and language, then sets the entry's lap or time fields from the sport,
''' category and race state. It then saves the play and a backup copy before closing.
''' </summary>
Public Class FrmTwitt

    ''' <summary>
    ''' Paint fires many times, so this flag limits filling the combo to the first paint.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub FrmTwitt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CenterToParent()
        bActivate = False


        Me.Text = MensajesMotor(525)
        Frame1.Text = MensajesMotor(524)
        BtnAceptar.Text = MensajesMotor(9)
        BtnCancelar.Text = MensajesMotor(42)
        Frame2.Text = MensajesMotor(526)
    End Sub

    Private Sub FrmTwitt_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim ss As Short
        If Not (bActivate) Then
            bActivate = True
            Call CargarIdiomasCombo(cbIdm)
            ' If several items match the document language, the last match stays selected.
            For ss = 0 To cbIdm.Items.Count - 1
                If cbIdm.Items(ss).indicealfa = IdiomaDoc Then
                    cbIdm.SelectedIndex = ss
                End If
            Next ss
        End If

        Call ResetAccion()

    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ' Text made only of whitespace counts as empty.
        If Trim(TxtTwitt.Text) = "" Then
            MsgBox(MensajesMotor(512), MsgBoxStyle.Critical, MensajesMotor(14))
        ElseIf cbIdm.SelectedItem Is Nothing Then
            ' The language frame caption doubles as the error message.
            MsgBox(Frame2.Text, MsgBoxStyle.Critical, MensajesMotor(14))
            cbIdm.Focus()
        Else
            Call ResetAccion()
            sJugada.Hch = 20
            sJugada.idIdioma = cbIdm.SelectedItem.indicealfa
            Select Case DeporteElegido
                Case 9, 109
                    ' Race type 2 counts what remains against the participant count, and other
                    ' types count it against NKMs. For example, with NKMs = 40 and KmActual = 12,
                    ' C5 is 28.
                    If iTipoCarrera = 2 Then
                        sJugada.Vuelta = KmActual
                        sJugada.C5 = NumParticipantes - KmActual
                    Else
                        ' State 7 sets a fixed lap of 9999 and nothing remaining.
                        If CodEstadoCarrera = 7 Then
                            sJugada.Vuelta = 9999
                            sJugada.C5 = 0
                        Else
                            sJugada.Vuelta = KmActual
                            sJugada.C5 = NKMs - KmActual
                        End If
                    End If

                Case Else
                    Select Case Categoria
                        Case 15, 16
                            ' These categories measure time in seconds over an 86400-second span.
                            ' For example, TiempoCarrera = 3600 gives VueltasFaltan = 82800, and
                            ' both values are also stored as hour strings.
                            Select Case CodEstadoCarrera
                                Case 0
                                    sJugada.Vuelta = -1
                                    VueltasFaltan = 86400
                                    sJugada.JA3 = ""
                                    sJugada.JA2 = ""

                                Case 7
                                    sJugada.Vuelta = 86400
                                    VueltasFaltan = 0
                                    sJugada.JA3 = ""
                                    sJugada.JA2 = ""
                                Case Else
                                    sJugada.Vuelta = TiempoCarrera
                                    VueltasFaltan = 86400 - TiempoCarrera
                                    sJugada.JA3 = PasarSegundosAStringHora(VueltasFaltan)
                                    sJugada.JA2 = PasarSegundosAStringHora(TiempoCarrera)
                            End Select

                        Case Else
                            If strPrueba.IdClf = 1 Then
                                Try
                                    ' If the lap control's value can't be converted, the lap falls
                                    ' back to 0.
                                    sJugada.Vuelta = Convert.ToInt32(FrmMainObj.UpVuelta.Value)
                                Catch ex As Exception
                                    sJugada.Vuelta = 0
                                End Try

                            Else
                                sJugada.Vuelta = strPrueba.IdSubPrb
                            End If
                    End Select
            End Select

            sJugada.Coment = Trim(TxtTwitt.Text)
            ' State 0 overrides whatever lap any branch above set, including the sport 9/109
            ' branch.
            If CodEstadoCarrera = 0 Then
                sJugada.Vuelta = -1
            End If

            ' The play is saved first, and the backup copy is saved after it.
            Call GrabarJugada()
            Call SalvarCopiaPartido()

            Me.Close()
        End If
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Closes without saving anything.
        Me.Close()
    End Sub

End Class
