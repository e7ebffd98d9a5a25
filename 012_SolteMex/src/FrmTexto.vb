''' <summary>
''' Dialog for entering a free-text comment during a match. On load it fills the player list, the
''' captions and the five-set and current-game scores. On accept it flattens line breaks and tabs,
''' saves the text as a comment event, sets FinR to 1 in DatosGenerales and regenerates the XML
''' files. Clicking a player, or pressing F1 to F5, appends that player's name to the text.
''' </summary>
Public Class FrmTexto
    Dim LbSet As ArrayControles(Of Label)
    Dim LbJuego As ArrayControles(Of Label)
    Dim LbJugador As ArrayControles(Of Label)
    Private Sub FrmTexto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        LbSet = New ArrayControles(Of Label)("LbSet_", Me)
        LbJuego = New ArrayControles(Of Label)("LbJuego_", Me)
        LbJugador = New ArrayControles(Of Label)("LbJugador_", Me)
        LstJugadores.Visible = True
        ListarJugadores(Me.LstJugadores, 0)
        Me.BntAceptar.Text = Mensajes(9)
        Me.BtnCancelar.Text = Mensajes(42)
        Me.Label1.Text = Mensajes(210)
        Me.Text = Mensajes(86)
        Me.Frame1.Text = Mensajes(86)
        If iFormatoProcedencia = 1006 Then
            Me.TxtTexto.Text = TextoComentario
        Else
            Me.TxtTexto.Text = ""
        End If
        Me.Frame3.Text = Mensajes(138)
        ' With TipoPartido 2, the name labels are widened and every score label and the frame are
        ' shifted by the same amount, so the columns stay aligned.
        If Globales.TipoPartido = 2 Then
            ' The offset is 2500 twips (1440 per inch), converted to pixels for this screen.
            Dim Desplaz As Integer
            Using g As System.Drawing.Graphics = Me.CreateGraphics()
                ' At 96 DPI this gives 2500 * 96 / 1440 = 166 pixels.
                Desplaz = CInt(2500 * g.DpiX / 1440)
            End Using
            LbJugador(0).Width = LbJugador(0).Width + Desplaz
            LbJugador(1).Width = LbJugador(1).Width + Desplaz
            For i = 0 To 9
                LbSet(i).Left = LbSet(i).Left + Desplaz
            Next
            LbJuego(0).Left = LbJuego(0).Left + Desplaz
            LbJuego(1).Left = LbJuego(1).Left + Desplaz
            Frame3.Width = Frame3.Width + Desplaz
        End If
        LbJugador(0).Text = strEquipos(0).Nombre
        LbJugador(1).Text = strEquipos(1).Nombre
        ' Set labels come in pairs per set: the even index holds the local score and the odd index
        ' the visitor score, covering sets 0 to 4.
        For i = 0 To 4
            LbSet(i * 2).Visible = True
            LbSet(i * 2 + 1).Visible = True
            LbSet(i * 2).Text = Trim(strMarcador(i).Local)
            LbSet(i * 2 + 1).Text = Trim(strMarcador(i).Visitante)
            LbSet(i * 2).Visible = True
        Next
        ' CurrentSet is read as one-based, so set 3 shows strMarcador(2); zero shows a 0–0 game
        ' score.
        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If

    End Sub

    Private Sub BntAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BntAceptar.Click
        ' Blank or whitespace-only text saves nothing, but the form still clears the event and
        ' closes.
        If Trim(TxtTexto.Text) <> "" Then
            ' CR becomes a space and LF is dropped, so "a" CRLF "b" ends as "a b"; each
            ' replacement also trims the text.
            If InStr(Trim(TxtTexto.Text), Chr(13)) <> 0 Then TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(13), " ")
            If InStr(Trim(TxtTexto.Text), Chr(10)) <> 0 Then TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(10), "")
            If InStr(Trim(TxtTexto.Text), Chr(9)) <> 0 Then TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(9), " ")

            ' The shared event is reset before it is filled, so no earlier fields go into the
            ' saved comment; the XML is regenerated after the record and flag are written.
            LimpiarEvento(0)
            strEvento.iEv = EVENTO_COMENTARIO
            strEvento.Comentario = Trim(TxtTexto.Text)
            GrabarOtroTiposJugada(idPeliculaSel)
            ActualizarTabla("DatosGenerales", "FinR", "1", "idDeporte > 0")
            GenerarArhivosXml()

        End If

        ' The event is cleared on both paths, so the shared event does not keep the comment after
        ' the form closes.
        LimpiarEvento(0)
        Me.Close()

    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub LstJugadores_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstJugadores.SelectedIndexChanged
        ' An index of -1 means nothing is selected, so nothing is appended; the caret still moves
        ' to the end.
        If LstJugadores.SelectedIndex > -1 Then TxtTexto.Text = TxtTexto.Text & " " & LstJugadores.SelectedItem.nombre & " "
        TxtTexto.Focus()
        ' Setting Text moves the caret, so END puts it back after the appended name.
        SendKeys.Send("{END}")

    End Sub

    Private Sub TxtTexto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTexto.KeyDown
        Dim i As Integer = 0
        Dim Key As Short = e.KeyCode
        Select Case Key
            ' Key codes 112 to 116 (F1 to F5) map to list items 0 to 4; a key is ignored when the
            ' list is shorter.
            Case 112 '"F1"
                i = 0
                If i < LstJugadores.Items.Count Then
                    TxtTexto.Text = TxtTexto.Text & " " & LstJugadores.Items(i).nombre & " "
                    TxtTexto.Focus()
                    SendKeys.Send("{END}")
                End If
            Case 113 '"F2"
                i = 1
                If i < LstJugadores.Items.Count Then
                    TxtTexto.Text = TxtTexto.Text & " " & LstJugadores.Items(i).nombre & " "
                    TxtTexto.Focus()
                    SendKeys.Send("{END}")
                End If
            Case 114 '"F3"
                i = 2
                If i < LstJugadores.Items.Count Then
                    TxtTexto.Text = TxtTexto.Text & " " & LstJugadores.Items(i).nombre & " "
                    TxtTexto.Focus()
                    SendKeys.Send("{END}")
                End If
            Case 115 '"F4"
                i = 3
                If i < LstJugadores.Items.Count Then
                    TxtTexto.Text = TxtTexto.Text & " " & LstJugadores.Items(i).nombre & " "
                    TxtTexto.Focus()
                    SendKeys.Send("{END}")
                End If
            Case 116 '"F5"
                i = 4
                If i < LstJugadores.Items.Count Then
                    TxtTexto.Text = TxtTexto.Text & " " & LstJugadores.Items(i).nombre & " "
                    TxtTexto.Focus()
                    SendKeys.Send("{END}")
                End If
            ' F6 to F8 only set the index and append nothing.
            Case 117 '"F6"
                i = 5

            Case 118 '"F7"
                i = 6

            Case 119 '"F8"
                i = 7

        End Select
    End Sub

End Class
