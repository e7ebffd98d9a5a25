''' <summary>
''' Dialog with two modes chosen by the shared iFormatoProcedencia. When it is 196, the form edits
''' the two teams' scores. It then writes them to sEquipos and the "Equipos" table, saves, and
''' refreshes the main form's scoreboard. Otherwise it adds players, one at a time, to the team in
''' EquipoAModificar. The position choices offered depend on DeporteElegido.
''' </summary>
Public Class FrmJugador2
    Private LabelGoles As ArrayControles(Of Label)
    Private TextGoles As ArrayControles(Of TextBox)

    Private FrmMainTmp As FrmMainFlow

    Private Sub FrmJugador2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()

        FrmMainTmp = New FrmMainFlow
        FrmMainTmp = FrmMainFlow

        ' The indexable wrappers are built here from the "_LabelGoles_" and "_TextGoles_" prefixes
        ' and this form, so they exist before the score mode fills them below.
        LabelGoles = New ArrayControles(Of Label)("_LabelGoles_", Me)
        TextGoles = New ArrayControles(Of TextBox)("_TextGoles_", Me)

        Dim I As Short

        ' Player mode localises the captions and fills the position combo, while score mode hides
        ' those controls and shows Frame1 instead.
        If iFormatoProcedencia <> 196 Then

            Me.Text = Mensajes(96)
            Label1.Text = Mensajes(97)
            Label2.Text = Mensajes(99)
            ChkPortero.Visible = False
            BtnAceptar.Text = Mensajes(9)
            BtnSalir.Text = Mensajes(8)

            Label3.Text = Mensajes(98)

            Select Case DeporteElegido
                Case 3, 103
                    For I = 0 To 4
                        ' Each ELista gets a 1-based indice (I + 1), which the add step later
                        ' reads back from SelectedItem.
                        CbDemarcacion.Items.Add(New ELista(Mensajes(329 + I), I + 1, ""))
                    Next I


                Case 4, 104

                    For I = 0 To 3
                        CbDemarcacion.Items.Add(New ELista(Mensajes(415 + I), I + 1, ""))
                    Next I

                Case 2, 7, 8, 17, 73, 102, 107, 108, 117, 173
                    For I = 0 To 1
                        CbDemarcacion.Items.Add(New ELista(MensajesDeportes(72 + I), I + 1, ""))
                    Next
                ' Sports not listed get a single position whose indice is 2, not 1.
                Case Else
                    CbDemarcacion.Items.Add(New ELista(MensajesDeportes(78), 2, ""))
            End Select
        Else
            Label1.Visible = False
            Label2.Visible = False
            ChkPortero.Visible = False
            Label3.Visible = False
            CbDemarcacion.Visible = False
            Frame1.Visible = True
            Frame1.Text = Mensajes(189)
            Me.Text = Mensajes(189)

            For I = 0 To 1

                LabelGoles(I).Text = sEquipos(I Mod 2).Equipo
                TextGoles(I).Text = Trim(sEquipos(I Mod 2).NPuntos)
                TextGoles(I).Enabled = True

            Next I

        End If

    End Sub


    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Select Case iFormatoProcedencia

            Case 196
                ' Both fields must pass IsNumeric before either score is stored, so a bad entry
                ' leaves sEquipos unchanged.
                If Not IsNumeric(Trim(TextGoles(0).Text)) Or Not IsNumeric(Trim(TextGoles(1).Text)) Then
                    MsgBox(Mensajes(8), CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), Mensajes(14))
                    Exit Sub
                End If
                sEquipos(0).NPuntos = CShort(Trim(TextGoles(0).Text))
                sEquipos(1).NPuntos = CShort(Trim(TextGoles(1).Text))
                ArreglarMarcadorCuartos()
                Dim Tabla = DsBaseDatos.Tables("Equipos")
                Dim Criterio As String = "CodLV > 0"
                Dim Orden As String = "CodLV"
                ' Rows with CodLV above zero are sorted by CodLV, so the lowest takes team 0's
                ' score and the next takes team 1's.
                Dim SelRows = Tabla.Select(Criterio, Orden)
                If SelRows.Count > 0 Then
                    SelRows(0).Item("NP") = sEquipos(0).NPuntos
                    SelRows(1).Item("NP") = sEquipos(1).NPuntos
                End If
                GuardarEstado()
                ' Entries of 3 and 5 show as "3 - 5"; the second label shows the quarter points in
                ' the same form.
                FrmMainFlow.LabelMarcadorb(0).Text = Trim(sEquipos(0).NPuntos) & " - " & Trim(sEquipos(1).NPuntos)
                FrmMainFlow.LabelMarcadorb(1).Text = Trim(sEquipos(0).NPuntosCuarto) & " - " & Trim(sEquipos(1).NPuntosCuarto)
                Me.Close()
                Exit Sub

        End Select


        'Añadir el jugador x al equipo n
        Dim Equipo As Short
        Dim Dorsal As Short
        Dim Existe As Boolean

        ' An empty or non-numeric dorsal stops here, so CShort further down only receives numeric
        ' text.
        If Trim(TxtDorsal.Text) = "" OrElse Not IsNumeric(Trim(TxtDorsal.Text)) Then
            MsgBox(Mensajes(100), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), Mensajes(14))
            TxtDorsal.Focus()
            Exit Sub
        End If

        If Trim(TxtNombre.Text) = "" Then
            MsgBox(Mensajes(101), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), Mensajes(14))
            TxtNombre.Focus()
            Exit Sub
        End If

        If CbDemarcacion.SelectedIndex < 0 Then
            MsgBox(Mensajes(333), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), Mensajes(14))
            CbDemarcacion.Focus()
            Exit Sub
        End If


        Equipo = EquipoAModificar
        Dorsal = CShort(Trim(TxtDorsal.Text))

        ' A dorsal already used in that team is rejected, and the player is not added.
        Existe = CheckIfDorsal(Equipo, Dorsal)
        If Existe Then
            MsgBox(Mensajes(102), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), Mensajes(14))
            TxtDorsal.Focus()
            Exit Sub
        End If

        AñadirJugador(EquipoAModificar, Dorsal, Trim(TxtNombre.Text), CbDemarcacion.SelectedItem.indice, True)

        ' The fields are cleared and the form stays open, so several players can be entered in a
        ' row.
        TxtDorsal.Text = ""
        TxtNombre.Text = ""
        CbDemarcacion.SelectedIndex = -1

        TxtDorsal.Focus()

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As EventArgs) Handles BtnSalir.Click
        If iFormatoProcedencia = 196 Then
            ' The mode is reset to 0, so the next opening of this form shows player mode unless
            ' 196 is set again.
            iFormatoProcedencia = 0

        End If
        Me.Close()
    End Sub
End Class
