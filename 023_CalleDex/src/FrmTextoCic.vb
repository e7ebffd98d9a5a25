''' <summary>
''' Edits the "Vuelta" and "Comentario" values of the "Pelicula" row whose ID equals IdEditado in
''' the shared DsBaseDatos dataset. Load sets the captions and clears bActivate, the first Paint
''' fills the fields from the row, and Modificar validates the entry, cleans it up and writes it
''' back to the same row.
''' </summary>
Public Class FrmTextoCic
    Private bActivate As Boolean

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Close()
    End Sub

    Private Sub FrmTextoCic_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' The flag makes the load run on the first paint only, so repaints do not overwrite text
        ' the user has typed.
        If Not bActivate Then
            bActivate = True
            CargarComentario(IdEditado)
        End If
    End Sub

    Private Sub FrmTextoCic_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        bActivate = False
        Me.Text = MensajesCiclismo(179)
        Frame1.Text = MensajesCiclismo(179)
        Label1.Text = MensajesCiclismo(180)
        BtnCancelar.Text = MensajesMotor(42)
        Modificar.Text = MensajesMotor(334)
    End Sub

    Private Sub Modificar_Click(sender As Object, e As EventArgs) Handles Modificar.Click
        Dim sCad As String
        Dim dRow() As DataRow

        With DsBaseDatos.Tables("Pelicula")
            Try
                ' IsNumeric is checked before any CInt call, so only numeric text reaches the
                ' conversions below.
                If Not IsNumeric(Txt_Km.Text) Then
                    MsgBox(MensajesCiclismo(177), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                Else
                    ' A CR becomes a space and an LF is removed, so a CRLF line break turns into
                    ' one space: "a" CR LF "b" gives "a b".
                    If InStr(Trim(TxtComentario.Text), vbCr) <> 0 Then
                        TxtComentario.Text = Replace(Trim(TxtComentario.Text), vbCr, " ")
                    End If

                    If InStr(Trim(TxtComentario.Text), vbLf) <> 0 Then
                        TxtComentario.Text = Replace(Trim(TxtComentario.Text), vbLf, "")
                    End If

                    If InStr(Trim(TxtComentario.Text), vbTab) <> 0 Then
                        TxtComentario.Text = Replace(Trim(TxtComentario.Text), vbTab, " ")
                    End If
                    ' Builds a DataTable filter such as "ID = 5".
                    sCad = "ID = " & Trim(IdEditado)
                    dRow = .Select(sCad)

                    If dRow.Count > 0 Then
                        dRow(0).Item("Vuelta") = CInt(Txt_Km.Text)
                        ' The trimmed text is compared, so "-1" and "9999" give 0; other values
                        ' give NKMs minus the entry, as with NKMs 20 and entry 7 giving 13.
                        Select Case Trim(Txt_Km.Text)
                            Case "-1"
                                dRow(0).Item("VueltasFaltan") = 0
                            Case "9999"
                                dRow(0).Item("VueltasFaltan") = 0
                            Case Else
                                dRow(0).Item("VueltasFaltan") = NKMs - CInt(Txt_Km.Text)
                        End Select
                        dRow(0).Item("Comentario") = Trim(TxtComentario.Text)
                    End If

                    MsgBox(MensajesCiclismo(178), MsgBoxStyle.Information, MensajesMotor(14))
                    Me.Close()
                End If
            Catch stError As Exception
                MsgBox(stError.Message, MsgBoxStyle.Critical, MensajesMotor(14))
            End Try
        End With
    End Sub

    Public Sub CargarComentario(ByVal idPelicula As Integer)
        Dim sCad As String
        Dim dRow() As DataRow

        With DsBaseDatos.Tables("Pelicula")
            Try
                ' The row is found through IdEditado, not through idPelicula.
                sCad = "ID = " & Trim(IdEditado)
                dRow = .Select(sCad)
                If dRow.Count > 0 Then
                    Txt_Km.Text = Trim(dRow(0).Item("Vuelta"))
                    TxtComentario.Text = Trim(dRow(0).Item("Comentario"))
                End If
            Catch stError As Exception
            End Try
        End With
    End Sub
End Class
