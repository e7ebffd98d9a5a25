' A form for composing a one-line text comment, where clicking a team or driver name appends it to
' the text. In edit mode it loads the comment stored for IdEditado in the "Pelicula" table and
' writes the accepted text back there. Otherwise accepting records the text as a new play with
' event code 6 and a lap number, then saves a copy of the match. Return and Tab are blocked while
' typing, and line breaks or tabs left in the text are normalized on accept.
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Windows.Forms.DialogResult

Public Class FrmTexto2
    Private Sub FrmTexto2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        LstPilotos.Visible = True
        CargarPilotosDeBaseCarrera(LstPilotos)

        ListarEquiposLista(LstEquipos)

        _Cmd1_0.Text = MensajesMotor(9)
        _Cmd1_1.Text = MensajesMotor(42)
        Text = MensajesMotor(102)
        ' The language tag in parentheses is added to the frame caption only when sIdiomaDoc is
        ' not blank.
        If Trim(sIdiomaDoc) <> "" Then
            Frame1.Text = MensajesMotor(102) & " (" & sIdiomaDoc & ")"
        Else
            Frame1.Text = MensajesMotor(102)
        End If

        If iFormatoProcedencia = FORMATO_EDITAR Then
            TxtTexto.Text = GetComentario(IdEditado)
        Else
            TxtTexto.Text = ""
        End If
    End Sub
    Private Sub _Cmd1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Cmd1_1.Click
        ' Cancel clears sJugada.Coment so nothing from this form is left in the shared play
        ' record.
        sJugada.Coment = ""
        Me.Close()
    End Sub

    Private Sub _Cmd1_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Cmd1_0.Click
        ' CR becomes a space and LF is removed, so a CRLF pair turns into a single space, e.g. "a"
        ' CR LF "b" becomes "a b"; tabs become spaces. Each replacement also trims the text.
        If InStr(Trim(TxtTexto.Text), Chr(13)) <> 0 Then TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(13), " ")
        If InStr(Trim(TxtTexto.Text), Chr(10)) <> 0 Then TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(10), "")
        If InStr(Trim(TxtTexto.Text), Chr(9)) <> 0 Then TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(9), " ")

        If iFormatoProcedencia = FORMATO_EDITAR Then
            ActualizarComentario(IdEditado)
        Else
            ResetAccion()
            sJugada.Hch = 6

            ' When IdClf is 1, the lap comes from the main form's UpVuelta, falling back to 0 if
            ' the conversion throws; otherwise the sub-test id is used.
            If strPrueba.IdClf = 1 Then
                Try
                    sJugada.Vuelta = CInt(FrmMainObj.UpVuelta.Value)
                Catch ex As Exception
                    sJugada.Vuelta = 0
                End Try
            Else
                sJugada.Vuelta = strPrueba.IdSubPrb
            End If
            sJugada.Coment = Trim(TxtTexto.Text)

            ' This runs after the lap is set, so a race state code of 0 always overrides it with
            ' -1.
            If CodEstadoCarrera = 0 Then
                sJugada.Vuelta = -1
            End If
            GrabarJugada()
            SalvarCopiaPartido()
        End If
        Me.Close()
    End Sub
    Private Sub LstEquipos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstEquipos.SelectedIndexChanged
        If LstEquipos.SelectedIndex > -1 Then
            ' The name is padded with spaces on both sides, so consecutive picks can leave double
            ' spaces.
            TxtTexto.Text = TxtTexto.Text & " " & LstEquipos.SelectedItem.nombre & " "
        Else
        End If
        TxtTexto.Focus()
        ' After focus returns to the text box, the End key moves the caret past the inserted name
        ' so typing continues there.
        SendKeys.Send("{End}")
    End Sub
    Private Sub LstPilotos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstPilotos.SelectedIndexChanged
        Dim sNomPiloto As String

        If LstPilotos.SelectedIndex > -1 Then
            ' The displayed name is read from the Jugador column of the Pilotos row whose
            ' NIDJugador equals the item's indice.
            sNomPiloto = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", LstPilotos.SelectedItem.indice)
            TxtTexto.Text = TxtTexto.Text & " " & sNomPiloto & " "
        Else
        End If
        TxtTexto.Focus()
        SendKeys.Send("{End}")
    End Sub
    Private Sub TxtTexto_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTexto.KeyPress
        Dim KeyAscii As Short = CShort(Microsoft.VisualBasic.Asc(e.KeyChar))
        Select Case KeyAscii
            ' Return and Tab are turned into character 0 and marked handled, so the text box never
            ' receives them.
            Case CShort(System.Windows.Forms.Keys.Return)
                KeyAscii = 0
            Case CShort(System.Windows.Forms.Keys.Tab)
                KeyAscii = 0
        End Select
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Returns the trimmed Comentario of the first Pelicula row with this ID, or "" when no row
    ''' matches or the value is DBNull.
    ''' </summary>
    Function GetComentario(ByVal idPel As Integer) As String
        Dim strSQL As String
        Dim tabla As DataTable
        Dim canti As Integer
        Dim regs() As DataRow

        tabla = DsBaseDatos.Tables("Pelicula")
        strSQL = "ID = " & Trim(idPel)
        regs = tabla.Select(strSQL)
        Dim strTemp As String


        canti = regs.Count
        If canti > 0 Then
            If Not IsDBNull(regs(0)("Comentario")) Then
                strTemp = regs(0)("Comentario")
                GetComentario = Trim(strTemp)
            Else
                GetComentario = ""
            End If
        Else
            GetComentario = ""
        End If
    End Function
    ''' <summary>
    ''' Sets the trimmed text on the first matching row in the DataSet; nothing happens if no row
    ''' matches, and no save call is made here.
    ''' </summary>
    Sub ActualizarComentario(ByVal idPel As Integer)
        Dim strSQL As String
        Dim tabla As DataTable
        Dim canti As Integer
        Dim regs() As DataRow

        tabla = DsBaseDatos.Tables("Pelicula")
        strSQL = "ID = " & Trim(idPel)
        regs = tabla.Select(strSQL)


        canti = regs.Count
        If canti > 0 Then
            regs(0)("Comentario") = Trim(Me.TxtTexto.Text)
        End If
    End Sub
End Class
