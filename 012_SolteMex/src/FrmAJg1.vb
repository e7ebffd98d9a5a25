''' <summary>
''' Lets the user correct the per-set scoreboard or rename a team or player, depending on
''' iFormatoProcedencia when the form loads. In scoreboard mode, choosing a set in CbSet loads that
''' set's row from the "Marcador" table into the text boxes and radio buttons. Accept writes the row
''' back and rebuilds strMarcador from every row. In rename mode, picking a team or player records
''' which table and id to edit in TipoSel and NidSel, and Accept writes the new name. The
''' radio-button handlers and CbSet keep EstadoSet current, and Accept stores it.
''' </summary>
Public Class FrmAJg1
    Private TxtSet As ArrayControles(Of TextBox), Option1 As ArrayControles(Of RadioButton), LbJugador As ArrayControles(Of Label)
    Private iEq As Integer, TipoSel As Integer

    Private NidSel As Integer, EstadoSet As Integer
    Private Sub FrmAJg1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()
        ' The arrays are built from a prefix and the form, then indexed by position: TxtSet 0 to
        ' 4, Option1 0 to 2, LbJugador 0 to 4.
        TxtSet = New ArrayControles(Of TextBox)("TxtSet_", Me)
        Option1 = New ArrayControles(Of RadioButton)("Option1_", Me)
        LbJugador = New ArrayControles(Of Label)("LbJugador_", Me)
        ' Rename mode overwrites this caption further down.
        CmdAceptar.Text = Mensajes(9)
        Select Case iFormatoProcedencia
            Case FORMATO_CORREGIR_MARCADOR
                Frame5.Visible = False
                Frame1.Visible = True
                Me.Text = Mensajes(66)
                Frame1.Text = Mensajes(66)
                Frame8.Visible = True
                Frame8.Text = Mensajes(189)
                LbJugador(0).Text = strEquipos(0).Nombre
                LbJugador(1).Text = strEquipos(1).Nombre
                TxtSet(0).Text = ""
                TxtSet(1).Text = ""
                ' Each item's indice is the set number 1 to 5, which later becomes the "Set ="
                ' filter value.
                For i As Short = 1 To 5
                    CbSet.Items.Add(New ELista(Trim(CStr(i)) & "º " & Mensajes(190), i, ""))
                Next
                EstadoSet = 0
                For i As Short = 0 To 2
                    Option1(i).Text = Mensajes(191 + i)
                Next

                Frame4.Visible = True
                Frame4.Text = Mensajes(196)

                LbJugador(2).Text = strEquipos(0).Nombre
                LbJugador(3).Text = strEquipos(1).Nombre
                LbJugador(4).Text = Mensajes(197)
                TxtSet(2).Text = "0"
                TxtSet(3).Text = "0"
                TxtSet(4).Text = "0"
                ' Items start at set 1, so set 3 is index 2. Setting the index raises
                ' CbSet_SelectedIndexChanged, which fills the fields from that set's row. With
                ' CurrentSet at 0, nothing is preselected and the fields keep the defaults set
                ' above.
                If CurrentSet > 0 Then
                    CbSet.SelectedIndex = CurrentSet - 1
                End If

            Case FORMATO_CNOMBRE
                Frame5.Visible = True
                Me.Text = Mensajes(299)
                Frame5.Text = Mensajes(299)
                Frame1.Visible = True
                Frame4.Visible = True
                Frame6.Text = Mensajes(300)        ' cargar equipos
                Frame7.Text = Mensajes(301)        ' Cargar Jugadores
                CmdAceptar.Text = Mensajes(302)    ' Aceptar
                ' TipoSel 0 means nothing is picked yet. The combo handlers set it to 1 for a team
                ' or 2 for a player.
                TipoSel = 0 : NidSel = 0
                For i As Short = 0 To 1
                    CbEquipos.Items.Add(New ELista(strEquipos(i).Nombre, strEquipos(i).lCodEq, ""))
                    ' Each team lists TipoPartido players, and each item carries that player's
                    ' NidJug as its indice.
                    For j As Short = 0 To TipoPartido - 1
                        CbJugadores.Items.Add(New ELista(strEquipos(i).sJugadores(j).Nombre, strEquipos(i).sJugadores(j).NidJug, ""))
                    Next
                Next
        End Select

    End Sub

    Private Sub CbSet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbSet.SelectedIndexChanged
        Dim FilaV As DataRow(), Where As String

        Dim dt As DataTable = DsBaseDatos.Tables("Marcador")

        ' The filter uses the selected item's indice, the set number, not the combo position.
        Where = "Set =" & Trim(CbSet.SelectedItem.indice)
        FilaV = dt.Select(Where)
        If FilaV.Count > 0 Then
            TxtSet(0).Text = Trim(CStr(FilaV(0).Item("Local")))
            TxtSet(1).Text = Trim(CStr(FilaV(0).Item("Visitante")))
            EstadoSet = CInt(FilaV(0).Item("EstadoSet"))
            ' EstadoSet picks the radio button, so it must be 0, 1 or 2. Checking a button also
            ' runs its handler, which writes EstadoSet again.
            Option1(EstadoSet).Checked = True
            TxtSet(2).Text = Trim(CStr(FilaV(0).Item("JuegoLocal")))
            TxtSet(3).Text = Trim(CStr(FilaV(0).Item("JuegoVisitante")))
            ' TDuracion is stored in seconds but shown in whole minutes. For example, 150 seconds
            ' is shown as 2.
            TxtSet(4).Text = Trim(CStr(FilaV(0).Item("TDuracion") \ 60))
        Else
            ' When the set has no row, the fields are blanked and the state resets to 0, ready for
            ' a new row.
            TxtSet(0).Text = ""
            TxtSet(1).Text = ""
            TxtSet(2).Text = ""
            TxtSet(3).Text = ""
            TxtSet(4).Text = "0"
            Option1(0).Checked = True
            EstadoSet = 0
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles CmdAceptar.Click
        Dim FilaV As DataRow(), fila As DataRow, cn As Short, Where As String, Tabla As DataTable

        Select Case iFormatoProcedencia
            Case FORMATO_CORREGIR_MARCADOR
                ' A set must be chosen, and the first four fields must be numeric. The duration
                ' field may be left non-numeric.
                If CbSet.SelectedIndex < 0 Then
                    MsgBox(Mensajes(198), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If
                If (Not (IsNumeric(TxtSet(0).Text)) Or Not (IsNumeric(TxtSet(1).Text)) Or Not (IsNumeric(TxtSet(2).Text)) Or Not (IsNumeric(TxtSet(3).Text))) Then
                    MsgBox(Mensajes(199), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If
                Tabla = DsBaseDatos.Tables("Marcador")
                Where = "Set =" & Trim(CbSet.SelectedItem.indice)
                FilaV = Tabla.Select(Where)
                If FilaV.Count = 0 Then
                    ' InicializarRowDS runs first so that any column this branch leaves unset,
                    ' such as TDuracion when the minutes are not numeric, has whatever value it
                    ' gives.
                    fila = Tabla.NewRow()
                    InicializarRowDS(fila)
                    fila.Item("Set") = CbSet.SelectedItem.indice
                    fila.Item("Local") = CInt(Trim(TxtSet(0).Text))
                    fila.Item("Visitante") = CInt(Trim(TxtSet(1).Text))
                    fila.Item("EstadoSet") = EstadoSet
                    fila.Item("JuegoLocal") = CInt(Trim(TxtSet(2).Text))
                    fila.Item("JuegoVisitante") = CInt(Trim(TxtSet(3).Text))
                    If IsNumeric(Trim(TxtSet(4).Text)) Then
                        fila.Item("TDuracion") = CInt(Trim(TxtSet(4).Text)) * 60
                    End If
                    ' A set marked state 1 gets TInicio as seconds since system start, because
                    ' TickCount is in milliseconds. For example, 3,600,500 ms becomes 3600.
                    If EstadoSet = 1 Then
                        fila.Item("TInicio") = My.Computer.Clock.TickCount \ 1000
                    End If
                    Tabla.Rows.Add(fila)
                Else
                    FilaV(0).Item("Local") = CInt(Trim(TxtSet(0).Text))
                    FilaV(0).Item("Visitante") = CInt(Trim(TxtSet(1).Text))
                    FilaV(0).Item("EstadoSet") = EstadoSet
                    FilaV(0).Item("JuegoLocal") = CInt(Trim(TxtSet(2).Text))
                    FilaV(0).Item("JuegoVisitante") = CInt(Trim(TxtSet(3).Text))
                    ' Duration is only rewritten when the minutes differ from the stored minutes.
                    ' If 150 seconds is stored and 2 is left unchanged, the 150 is kept rather
                    ' than rounded to 120.
                    If IsNumeric(Trim(TxtSet(4).Text)) AndAlso CInt(Trim(TxtSet(4).Text)) <> CInt(FilaV(0).Item("TDuracion")) \ 60 Then
                        FilaV(0).Item("TDuracion") = CInt(Trim(TxtSet(4).Text)) * 60
                    End If
                    If EstadoSet = 1 Then
                        FilaV(0).Item("TInicio") = My.Computer.Clock.TickCount \ 1000
                    End If
                End If
                ' All five slots are zeroed first, so a slot with no matching row ends up with
                ' zero counts. TDuracion and TJugado are not reset here.
                For i As Short = 0 To 4
                    strMarcador(i).EstadoSet = 0
                    strMarcador(i).Local = 0 : strMarcador(i).Visitante = 0
                    strMarcador(i).JuegoLocal = 0
                    strMarcador(i).JuegoVisitante = 0
                Next i
                ' Saving a set in state 1 makes it the current set.
                If EstadoSet = 1 Then
                    CurrentSet = CbSet.SelectedItem.indice
                End If

                ' The rows are copied in ascending Set order into consecutive slots from 0. If
                ' only sets 1 and 3 have rows, they land in slots 0 and 1.
                Where = "Set > -1"
                Dim Sort As String = "Set"
                FilaV = Tabla.Select(Where, Sort)
                cn = 0
                For i As Short = 0 To UBound(FilaV)
                    strMarcador(cn).EstadoSet = FilaV(i).Item("EstadoSet")
                    strMarcador(cn).Local = FilaV(i).Item("Local")
                    strMarcador(cn).Visitante = FilaV(i).Item("Visitante")
                    strMarcador(cn).JuegoLocal = FilaV(i).Item("JuegoLocal")
                    strMarcador(cn).JuegoVisitante = FilaV(i).Item("JuegoVisitante")
                    strMarcador(cn).TDuracion = FilaV(i).Item("TDuracion")

                    ' For a state-1 set, the time played is taken to be its full stored duration.
                    If strMarcador(cn).EstadoSet = 1 Then
                        strMarcador(cn).TJugado = strMarcador(cn).TDuracion
                    End If
                    cn += 1
                Next
                Me.Close()


            Case FORMATO_CNOMBRE
                If Trim(TxtNombre.Text) = "" Then
                    MsgBox(Mensajes(303), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If
                ' Any TipoSel other than 1 takes the player branch, including 0 when nothing has
                ' been picked. In that case NidSel is 0.
                If TipoSel = 1 Then                                 ' se ha seleccionado un equipo 
                    Tabla = DsBaseDatos.Tables("Equipos")
                    Where = "NIDEquipo = " & Trim(CStr(NidSel))
                    FilaV = Tabla.Select(Where)
                    If FilaV.Count > 0 Then
                        FilaV(0).Item("Equipo") = Trim(TxtNombre.Text)
                    End If
                Else
                    Tabla = DsBaseDatos.Tables("Alineacion")
                    Where = "NIDJugador = " & Trim(CStr(NidSel))
                    FilaV = Tabla.Select(Where)
                    If FilaV.Count > 0 Then
                        FilaV(0).Item("Nombre") = Trim(TxtNombre.Text)
                    End If
                End If
                ' After the table edit, GetDatosBasicos and GetJugadorSirviendo run. The combos
                ' are then refilled from strEquipos, so the lists show whatever those calls leave
                ' there.
                GetDatosBasicos()

                OrdenServicio = GetJugadorSirviendo(OrdenServicio, False)
                CbEquipos.Items.Clear()
                CbJugadores.Items.Clear()
                ' The cleared name and lists leave nothing selected, so the next Accept needs a
                ' fresh pick.
                TxtNombre.Text = ""

                For i As Short = 0 To 1
                    CbEquipos.Items.Add(New ELista(strEquipos(i).Nombre, strEquipos(i).lCodEq, ""))
                    For j As Short = 0 To TipoPartido - 1
                        CbJugadores.Items.Add(New ELista(strEquipos(i).sJugadores(j).Nombre, strEquipos(i).sJugadores(j).NidJug, ""))
                    Next
                Next
        End Select

    End Sub

    Private Sub CbEquipos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbEquipos.SelectedIndexChanged
        ' The guard skips the -1 index that an empty or cleared list reports, so clearing a list
        ' does not overwrite TipoSel, NidSel or TxtNombre.
        If CbEquipos.SelectedIndex > -1 Then
            TipoSel = 1
            ' Indice holds the team's lCodEq, which Accept matches against NIDEquipo.
            NidSel = CbEquipos.SelectedItem.Indice
            TxtNombre.Text = CbEquipos.SelectedItem.Nombre
        End If
    End Sub

    Private Sub CbJugadores_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbJugadores.SelectedIndexChanged
        If CbJugadores.SelectedIndex > -1 Then
            TipoSel = 2
            ' Indice holds the player's NidJug, which Accept matches against NIDJugador.
            NidSel = CbJugadores.SelectedItem.Indice
            TxtNombre.Text = CbJugadores.SelectedItem.Nombre
        End If
    End Sub

    Private Sub OPtion1_0_CheckedChanged(sender As Object, e As EventArgs) Handles OPtion1_0.CheckedChanged
        ' Each radio handler writes its own number, 0, 1 or 2, into EstadoSet, and Accept stores
        ' that value in the "EstadoSet" column.
        EstadoSet = 0
    End Sub

    Private Sub Option1_1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1_1.CheckedChanged
        EstadoSet = 1
    End Sub
    Private Sub Option1_2_CheckedChanged(sender As Object, e As EventArgs) Handles Option1_2.CheckedChanged
        EstadoSet = 2
    End Sub
End Class
