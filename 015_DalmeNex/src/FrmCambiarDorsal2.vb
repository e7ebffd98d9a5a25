''' <summary>
''' Depending on the shared mode iFormatoProcedencia, lets the user pick a player of team
''' EquipoAModificar and either change the dorsal, pass the player to EliminarJugador, or edit one
''' column of the Alineacion table. Load reads the mode to set the caption, labels and visible
''' controls, and fills LstJugadores through GetJugadores. Selecting a player copies its current
''' value into TxtDorsalActual, and Command1 checks the input, applies the change and reloads the
''' list. Command2 refreshes the main form's team list for some modes, resets the mode to 0 and
''' closes, so the mode must be set before this form loads.
''' </summary>
Public Class FrmCambiarDorsal2
    ''' <summary>
    ''' Used only by Command2 to reach the main form's ListLocal and ListVisitante.
    ''' </summary>
    Dim FrmMainTmp As FrmMainFlow

    Private Sub FrmCambiarDorsal2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        FrmMainTmp = New FrmMainFlow
        ' After this line the field refers to the default FrmMainFlow instance, which is the form
        ' whose lists Command2 refreshes.
        FrmMainTmp = FrmMainFlow

        Command1.Text = Mensajes(9) 'Aceptar
        Command2.Text = Mensajes(8) 'Salir

        ' Modes 600, 3017 and 3019 hide both dorsal boxes here; the selection handler shows
        ' TxtDorsalActual and Label1 once a player is picked. Label3 and CheckPortero keep their
        ' designer state in those modes.
        Select Case iFormatoProcedencia
            Case 110
                Text = Mensajes(109)
                Label1.Visible = True
                Label1.Text = Mensajes(104)
                Label2.Visible = True
                Label2.Text = Mensajes(105)
                Label3.Visible = False
                CheckPortero.Visible = False
                TxtDorsalActual.Visible = True
                TxtDorsalNuevo.Visible = True
                GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
            Case 102, 120
                Text = Mensajes(110)
                Label1.Visible = False
                Label2.Visible = False
                TxtDorsalActual.Visible = False
                TxtDorsalNuevo.Visible = False
                CheckPortero.Visible = False
                Label3.Visible = True
                Label3.Text = Mensajes(106)
                GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
            Case 600 'Baloncesto, cambiar mote del jugador
                Text = Mensajes(95)
                Label1.Visible = False
                Label2.Visible = False
                TxtDorsalActual.Visible = False
                TxtDorsalNuevo.Visible = False
                GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
            Case 3017 'Balonmano, cambiar dorsal
                Text = Mensajes(295)
                Label1.Visible = False
                Label2.Visible = False
                TxtDorsalActual.Visible = False
                TxtDorsalNuevo.Visible = False
                GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
            Case 3019 'Hockey hierba, cambiar dorsal
                Text = MensajesDeportes(81)
                Label1.Visible = False
                Label2.Visible = False
                TxtDorsalActual.Visible = False
                TxtDorsalNuevo.Visible = False
                GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
        End Select
    End Sub

    Private Sub LstJugadores_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstJugadores.SelectedIndexChanged
        ' Reloading the list clears the selection and raises this event with index -1, so nothing
        ' is read then.
        If LstJugadores.SelectedIndex < 0 Then Exit Sub
        Dim DorsalObtenido As Short
        Select Case iFormatoProcedencia
            Case 110
                ' Relies on the item's nombre starting with the dorsal in its first three
                ' characters; Option Strict Off converts that text to Short, e.g. " 7 Pérez" gives
                ' " 7 " and then 7.
                DorsalObtenido = Mid(LstJugadores.SelectedItem.nombre, 1, 3)
                TxtDorsalActual.Text = Trim(DorsalObtenido)
                ' Locked so the current dorsal can only come from the selected player, leaving
                ' TxtDorsalNuevo as the only field to type in.
                TxtDorsalActual.Enabled = False
            Case 102, 120
                DorsalObtenido = Mid(LstJugadores.SelectedItem.nombre, 1, 3)
                TxtDorsalActual.Text = Trim(DorsalObtenido)
            Case 600 'Baloncesto, cambiar mote del jugador
                TxtDorsalActual.Visible = True
                Label1.Visible = True
                Label1.Text = Mensajes(322)
                ' Unlike mode 110, the box stays editable here, and Command1 writes its text back
                ' to the same NFC column.
                TxtDorsalActual.Text = Trim(GetColFromTabla("Alineacion", "NFC", "NIDJugador", LstJugadores.SelectedItem.indice))
            Case 3017 'Balonmano, cambiar dorsal
                TxtDorsalActual.Visible = True
                Label1.Visible = True
                Label1.Text = Mensajes(370)
                TxtDorsalActual.Text = Trim(GetColFromTabla("Alineacion", "C20", "NIDJugador", LstJugadores.SelectedItem.indice))
            Case 3019 'Hockey hierba, cambiar dorsal
                TxtDorsalActual.Visible = True
                Label1.Visible = True
                Label1.Text = MensajesDeportes(82)
                TxtDorsalActual.Text = Trim(GetColFromTabla("Alineacion", "NP", "NIDJugador", LstJugadores.SelectedItem.indice))
        End Select
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Select Case iFormatoProcedencia
            ' Only these modes refresh the main form. EquipoAModificar 1 selects ListLocal, and
            ' any other value selects ListVisitante.
            Case 100, 110, 120, 140, 150, 170 'Futbol,Fútbol Sala,ManosGOAL,etc....
                If EquipoAModificar = 1 Then
                    VisualizarJugadores(FrmMainTmp.ListLocal, EquipoAModificar, 10)
                Else
                    VisualizarJugadores(FrmMainTmp.ListVisitante, EquipoAModificar, 10)
                End If
            ' Modes 101 and 102 close without refreshing the main form.
            Case 101, 102 'Futbol,descripcion goles - lejano,con todos
        End Select

        ' Cleared so the shared mode no longer reports this dialog's mode once it has closed.
        iFormatoProcedencia = 0

        Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim JgdIndice As Integer

        Select Case iFormatoProcedencia
            Case 110 'Modificar dorsal
                ' Empty input or no selection returns silently, while non-numeric input gets a
                ' message below.
                If Trim(TxtDorsalActual.Text) = "" Or Trim(TxtDorsalNuevo.Text) = "" Or LstJugadores.SelectedIndex < 0 Then
                    Exit Sub
                ElseIf Not IsNumeric(TxtDorsalActual.Text) Or Not IsNumeric(TxtDorsalNuevo.Text) Then
                    MsgBox(Mensajes(265), MsgBoxStyle.Critical, Mensajes(14))
                    TxtDorsalNuevo.Focus()
                    Exit Sub
                End If
                Dim DorsalActual, DorsalNuevo As Short
                DorsalActual = CShort(TxtDorsalActual.Text)
                DorsalNuevo = CShort(TxtDorsalNuevo.Text)
                ' A new dorsal that CheckIfDorsal reports for this team is rejected before
                ' anything is changed.
                If CheckIfDorsal(EquipoAModificar, DorsalNuevo) Then
                    MsgBox(Mensajes(102), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If
                ModificarJugador(LstJugadores.SelectedItem.indice, "Dorsal", DorsalNuevo)
                ' Reloading shows the new dorsal and also clears the selection, so both boxes are
                ' emptied to match.
                GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)

                TxtDorsalActual.Text = ""
                TxtDorsalNuevo.Text = ""
            Case 102, 120
                ' This box is filled only after a player is selected, but a list reload clears the selection.
                If Trim(TxtDorsalActual.Text) = "" Or LstJugadores.SelectedIndex < 0 Then
                    Exit Sub
                End If
                JgdIndice = LstJugadores.SelectedItem.indice
                ' TxtDorsalActual keeps its text after the reload, but the selection check above
                ' blocks a second call until another player is picked.
                EliminarJugador(JgdIndice)
                GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
            Case 600 'Baloncesto, cambiar mote del jugador
                ' Only a numeric value with a selected player is written, and otherwise the click
                ' does nothing and shows no message.
                If IsNumeric(Trim(TxtDorsalActual.Text)) And LstJugadores.SelectedIndex >= 0 Then
                    Dim result As Short = SetColInTabla("Alineacion", "NFC", "NIDJugador", LstJugadores.SelectedItem.indice, Trim(TxtDorsalActual.Text), 2)
                    ' Reloaded so the list shows the stored value, which clears the selection
                    ' again.
                    GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
                End If
            Case 3017 'Balonmano, cambiar dorsal
                If IsNumeric(Trim(TxtDorsalActual.Text)) And LstJugadores.SelectedIndex >= 0 Then
                    ' The same write as mode 600, but it targets column C20.
                    Dim result As Short = SetColInTabla("Alineacion", "C20", "NIDJugador", LstJugadores.SelectedItem.indice, Trim(TxtDorsalActual.Text), 2)
                    GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
                End If
            Case 3019 'Hockey hierba, cambiar dorsal
                If IsNumeric(Trim(TxtDorsalActual.Text)) And LstJugadores.SelectedIndex >= 0 Then
                    ' The same write as mode 600, but it targets column NP.
                    Dim result As Short = SetColInTabla("Alineacion", "NP", "NIDJugador", LstJugadores.SelectedItem.indice, Trim(TxtDorsalActual.Text), 2)
                    GetJugadores(LstJugadores, EquipoAModificar, LISTA_TODOS)
                End If
        End Select

    End Sub
End Class
