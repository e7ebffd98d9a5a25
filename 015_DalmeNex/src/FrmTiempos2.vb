''' <summary>
''' A dialog with two modes, chosen by the shared iFormatoProcedencia value. In mode 198 it lists
''' match states in a combo box and applies the chosen one. In every other mode it shows the period
''' number and the period time as MMSS text, and only mode 4 writes edited values back to Parte and
''' TParte. Load sets up the controls for the mode, Command1 validates and applies the input, and
''' Command2 closes the dialog. Command2 resets the mode to 0 when it was 197 or 198.
''' </summary>
Public Class FrmTiempos2
    Dim TiempoJugado As Short
    Dim FrmMainTmp As FrmMainFlow

    Private Sub FrmTiempos2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        FrmMainTmp = New FrmMainFlow
        ' Assigning the form's type name gives its default instance, so the CmdBasketB changes
        ' made in Command1 reach the main form already open.
        FrmMainTmp = FrmMainFlow

        Select Case iFormatoProcedencia
            Case 198 'cambio estado
                Frame2.Visible = False
                TxtAviso.Text = Mensajes(367)
                ComboEstado.Visible = True
                ComboEstado.Top = Frame2.Top
                ComboEstado.Left = Frame2.Left
                Command2.Visible = True
                Command2.Enabled = True
                Command1.Text = Mensajes(9)
                Command2.Text = Mensajes(42)
                Dim I As Short
                ' Sports 4 and 104 get 12 states from messages 608 to 619, and the others get 13
                ' from 400 to 412. Each state stores the index I-1, so I=1 adds Mensajes(608) with
                ' index 0.
                Select Case DeporteElegido
                    Case 4, 104
                        For I = 1 To 12
                            ComboEstado.Items.Add(New ELista(Mensajes(607 + I), I - 1, ""))
                        Next I
                    Case Else
                        For I = 1 To 13
                            ComboEstado.Items.Add(New ELista(Mensajes(399 + I), I - 1, ""))
                        Next I
                End Select
            Case Else
                Frame2.Text = ""
                Label5.Text = Mensajes(81)
                Me.Text = Mensajes(82)
                ' Only mode 4 lets the period number be edited; other modes show it read-only.
                If iFormatoProcedencia = 4 Then
                    MskParte.Enabled = True
                Else
                    MskParte.Enabled = False
                End If
                Command2.Visible = False
                Command1.Text = Mensajes(9)
                MskParte.Text = Trim(Parte)
                ' Converts TParte seconds to MMSS text, for example 605 gives "10" & "05" =
                ' "1005".
                MskTpoJuego.Text = String.Format("{0:00}", TParte \ 60) & String.Format("{0:00}", TParte Mod 60)
        End Select
    End Sub

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Select Case iFormatoProcedencia
            Case 198 'cambio estado
                ' With nothing selected, the typed text is cleared and the dialog stays open.
                If ComboEstado.SelectedIndex < 0 Then
                    ComboEstado.Text = ""
                    ComboEstado.Focus()
                    Exit Sub
                End If
                ' Passes the zero-based index stored when the combo was filled.
                CambiarEstadoPartido(ComboEstado.SelectedItem.indice)
                MsgBox(Mensajes(50), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Mensajes(14))
                Select Case DeporteElegido
                    ' For these sports the status label is refreshed and the mode returns to 0.
                    Case 3, 4, 103, 104
                        PonerLabelEstado(CodEstadoPartido)
                        iFormatoProcedencia = 0
                        Select Case CodEstadoPartido
                            Case 1, 2, 4, 5, 10, 11, 12, 13, 14, 15
                                ' Enables buttons 5, 6, 8 and 10, then disables 8 again, so these
                                ' states end with 5, 6 and 10 enabled and 8 disabled. All other
                                ' states enable button 8.
                                For i As Short = 0 To 14
                                    Select Case i
                                        Case 5, 6, 8, 10
                                            FrmMainTmp.CmdBasketB(i).Enabled = True
                                    End Select
                                Next i
                                FrmMainTmp.CmdBasketB(8).Enabled = False
                            Case Else
                                FrmMainTmp.CmdBasketB(8).Enabled = True
                        End Select
                End Select
            Case Else
                ' Input must be exactly four characters: two for minutes, then two for seconds.
                If Len(MskTpoJuego.Text) <> 4 Then
                    MskTpoJuego.Focus()
                    MsgBox(Mensajes(211), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Mensajes(14))
                    Exit Sub
                End If

                Dim minutosjuego As Short
                Dim segundosjuego As Short

                Try
                    minutosjuego = CShort(Mid(MskTpoJuego.Text, 1, 2))
                Catch ex As Exception
                    MskTpoJuego.Focus()
                    MsgBox(Mensajes(211), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Mensajes(14))
                    Exit Sub
                End Try
                Try
                    segundosjuego = CShort(Mid(MskTpoJuego.Text, 3, 2))
                    ' Seconds above 59 are sent to the same error path as a failed parse; minutes
                    ' have no upper limit.
                    If segundosjuego > 59 Then Throw New OverflowException()
                Catch ex As Exception
                    MskTpoJuego.Focus()
                    MsgBox(Mensajes(211), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Mensajes(14))
                    Exit Sub
                End Try
                If iFormatoProcedencia = 4 Then
                    ' For example, "1230" gives 12*60+30 = 750 seconds. Other modes validate the
                    ' time but do not store it.
                    TParte = minutosjuego * 60 + segundosjuego
                    Try
                        Parte = CShort(MskParte.Text)
                    Catch ex As Exception
                        MskParte.Focus()
                        MsgBox(Mensajes(211), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Mensajes(14))
                        Exit Sub
                    End Try
                End If
        End Select
        Me.Close()
    End Sub

    Private Sub Command2_Click(sender As Object, e As EventArgs) Handles Command2.Click
        If iFormatoProcedencia = 197 Or iFormatoProcedencia = 198 Then
            iFormatoProcedencia = 0
        End If
        Me.Close()
    End Sub

End Class
