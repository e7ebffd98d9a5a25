' Handles choosing and checking a result on the classification entry form.
' Poner_Tipo_Marca_y_Resultado picks a measure ("marca") for the current sport (idDeporte) and
' event code (txt_idPruebaUnico). Selecting that measure in cb_idMarca rebuilds the cbTipoRes
' result-type options, and the chosen type decides which time, points, laps and stage boxes are
' shown. Before a row is added ("A") or modified ("M"), Chequear_Datos_Entrada checks that a
' competitor is chosen, that filled boxes are numeric, that the boxes the sport requires are
' filled, and that the competitor or team is not already listed in dgvCLF. Clicking a dgvJUG row
' copies that competitor into the entry boxes. The form fields idDeporte, iTipoCompe, iRowCLF and
' iRowJUG are shared by these methods, and most branches need txt_idPruebaUnico to hold a number
' that fits a Short, since CShort raises an error otherwise.
Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills cb_idMarca with the measure for the current sport and event, selects the first entry
    ''' and locks the combo so the user cannot change it. The numeric value given to addLista is the
    ''' measure code that the other handlers test: 0 points, 2 H:M:S, 3 tenths, 5 thousandths, 7
    ''' points and tournaments, 8 seconds only, 9 withdrawal.
    ''' </summary>
    Sub Poner_Tipo_Marca_y_Resultado()
        cbTipoRes.Enabled = True
        cb_idMarca.Items.Clear()
        Select Case idDeporte
            ' For sports 10 and 11 the list receives two entries, one from the >=100 test and one
            ' from the inner Select, and only the first is selected. For example, event 120 adds
            ' "Puntos" first and then the thousandths time from Case Else, so "Puntos" ends up
            ' selected.
            Case 10, 11
                If CShort(txt_idPruebaUnico.Text) >= 100 Then
                    cb_idMarca.Items.Add(New addLista("Puntos", 0, 0))
                    cbTipoRes.Enabled = False
                Else
                    cb_idMarca.Items.Add(New addLista("Tiempo H:M:S:Milésimas", 5, 0))
                End If
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 101, 104   'Trial a 6 pruebas y 500 METROS SPRINT
                        cb_idMarca.Items.Add(New addLista("Puntos", 0, 0))
                        cbTipoRes.Enabled = False
                    Case 180 To 199     '''''180 a 189 y 190 a 199   JUNIORS FEMENINO A 9 PRUEBAS
                        cb_idMarca.Items.Add(New addLista("Puntos", 0, 0))
                        cbTipoRes.Enabled = False
                    Case Else
                        cb_idMarca.Items.Add(New addLista("Tiempo H:M:S:Milésimas", 5, 0))
                End Select

            ' In sports 9 and 109, iTipoCompe 8 takes precedence over the event code, so the event
            ' code is only looked at for other competition types.
            Case 9, 109
                Select Case iTipoCompe
                    Case 8      'MOTOCICLISMO BTT
                        cb_idMarca.Items.Add(New addLista("Puntos", 7, 0))  '''OJO VALOR ABSURDO
                        cbTipoRes.Enabled = False
                    Case Else
                        Select Case CShort(txt_idPruebaUnico.Text)
                            ' The literals 02, 03 and 07 are just the Short values 2, 3 and 7.
                            Case 02, 03, 07, 102, 103, 107  'FÓRMULA 1 EN CAMPEONATOS, TORNEOS, PRUEBAS, PRUEBA ÚNICA
                                cb_idMarca.Items.Add(New addLista("Puntos", 0, 0))
                                cbTipoRes.Enabled = False
                            Case 30    'SALTO DE ESQUÍ (PRUEBA 1) / MOTO GP de 20XX
                                cb_idMarca.Items.Add(New addLista("Tiempo Solo Segundos", 8, 0))
                                cbTipoRes.Enabled = False
                            Case 106    'BIATHLON
                                cb_idMarca.Items.Add(New addLista("Abandono", 9, 0))
                                cbTipoRes.Enabled = False
                            Case Else
                                cb_idMarca.Items.Add(New addLista("Tiempo H:M:S", 2, 0))
                        End Select
                End Select

            Case 111    'ATLETISMO

                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 101, 104   'DECATLON (CADETE, ABSOLUTO) Y HEPTATLON
                        cb_idMarca.Items.Add(New addLista("Puntos", 0, 0))
                        cbTipoRes.Enabled = False
                    Case Else
                        cb_idMarca.Items.Add(New addLista("Tiempo H:M:S:Décimas", 3, 0))
                End Select

            Case 211    'NADADOR
                cb_idMarca.Items.Add(New addLista("Tiempo H:M:S", 2, 0))

            Case 12, 112    'ACTRES / PILOTOS
                cb_idMarca.Items.Add(New addLista("Puntos y Torneos", 7, 0))
                cbTipoRes.Enabled = False
            ' Sport 110 and any sport not listed add nothing, so the Count test below leaves
            ' cb_idMarca with no selection and cbTipoRes is not rebuilt.
            Case 110    'CONDUCTOR
        End Select
        ' Items.Clear leaves SelectedIndex at -1, so setting it to 0 raises
        ' cb_idMarca_SelectedIndexChanged. That handler then resets cbTipoRes.Enabled, replacing
        ' the value set earlier in this method.
        If cb_idMarca.Items.Count > 0 Then
            cb_idMarca.SelectedIndex = 0
        End If
        cb_idMarca.Enabled = False

    End Sub
    ''' <summary>
    ''' Shows or hides each label and text box pair from one flag per field, in this order: hours,
    ''' minutes, seconds, fraction, points, laps, stage, tournaments. The sport and event Select at
    ''' the top changes no state, so the result depends only on the flags.
    ''' </summary>
    Sub Poner_Visible_Invisible_Marca(ByVal bHor As Boolean, ByVal bMin As Boolean, ByVal bSeg As Boolean, ByVal bDec As Boolean, ByVal bPun As Boolean, _
                                      ByVal bVue As Boolean, ByVal bEta As Boolean, ByVal bTor As Boolean)

        Select Case idDeporte
            Case 10, 11
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 1, 20, 21    ''' IMPORTANTE DESABILITAR EN ESTOS 
                        If cbTipoRes.SelectedItem.indice = 4 Then
                        End If
                    Case 80 To 99
                        If cbTipoRes.SelectedItem.indice = 4 Then
                        End If
                End Select
            Case 9, 109
            Case 111
            Case 211
        End Select

        ' Each flag is applied to both the label and its text box, so a pair is always shown or
        ' hidden together.
        lbl_Tiempo_Hor.Visible = bHor
        txt_Tiempo_Hor.Visible = bHor
        lbl_Tiempo_Min.Visible = bMin
        txt_Tiempo_Min.Visible = bMin
        lbl_Tiempo_Seg.Visible = bSeg
        txt_Tiempo_Seg.Visible = bSeg
        lbl_Tiempo_Dec.Visible = bDec
        txt_Tiempo_Dec.Visible = bDec
        lbl_Puntos.Visible = bPun
        txt_Puntos.Visible = bPun
        lbl_Vueltas.Visible = bVue
        txt_Vueltas.Visible = bVue
        lbl_Etapa.Visible = bEta
        txt_Etapa.Visible = bEta
        lbl_Torneos.Visible = bTor
        txt_Torneos.Visible = bTor

    End Sub

    ''' <summary>
    ''' Reacts to the measure choice. It adapts the fraction box to that measure, rebuilds the
    ''' result-type list, selects its first entry and decides whether the user may change it.
    ''' </summary>
    Private Sub cb_idMarca_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_idMarca.SelectedIndexChanged
        Dim cIndice As Object

        If cb_idMarca.SelectedIndex >= 0 Then       ''' 17 / 01 /2015 Para que no de error cuando lo pone a NOTHING al ponerle la fuente a PUNTOS Y TORNEOS

            cIndice = cb_idMarca.SelectedItem.indice
            ' Codes 3, 4 and 5 set the fraction label and limit the box to 1, 2 or 3 digits. Other
            ' codes, including 2 (H:M:S), keep whatever label and length the box already had.
            If cIndice = 3 Then
                lbl_Tiempo_Dec.Text = "Décimas"
                txt_Tiempo_Dec.MaxLength = 1
            ElseIf cIndice = 4 Then
                lbl_Tiempo_Dec.Text = "Centécimas"
                txt_Tiempo_Dec.MaxLength = 2
            ElseIf cIndice = 5 Then
                lbl_Tiempo_Dec.Text = "Milécimas"
                txt_Tiempo_Dec.MaxLength = 3
            End If
            ' Result-type codes 0 to 3 are always offered. Code 4 (a given number of laps) is
            ' added only for time measures (2 to 5) in sports 10 and 11.
            cbTipoRes.Items.Clear()
            cbTipoRes.Items.Add(New addLista("Normal (Completo)", 0, 0))
            cbTipoRes.Items.Add(New addLista("Diferencia con el 1º", 1, 0))
            cbTipoRes.Items.Add(New addLista("Mismo Tiempo que 1º", 2, 0))
            cbTipoRes.Items.Add(New addLista("Mismo Tiempo que Anterior", 3, 0))

            Select Case cb_idMarca.SelectedItem.indice
                Case 2, 3, 4, 5
                    Select Case idDeporte
                        Case 10, 11
                            cbTipoRes.Items.Add(New addLista("A nº de vueltas", 4, 0))
                    End Select
            End Select
            ' Selecting index 0 raises cbTipoRes_SelectedIndexChanged, which rearranges the
            ' visible boxes for "Normal".
            cbTipoRes.SelectedIndex = 0
            cbTipoRes.Enabled = False

            ' The result type stays locked on "Normal" except for measure codes 0, 7, 8 and 9 when
            ' the position box is not "1". For example, a points measure with position "3" unlocks
            ' it, while position "1" keeps it locked.
            Select Case cb_idMarca.SelectedItem.indice
                Case 0, 7, 9, 8
                    If Trim(txt_Puesto.Text) <> "1" Then
                        cbTipoRes.Enabled = True
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Selects the cbTipoRes entry whose code equals iTipo, scanning from the top and stopping at
    ''' the first match. If no entry has that code, the current selection is left unchanged.
    ''' </summary>
    Sub Seleccionar_Tipo_Resultado(ByVal iTipo As Short)
        For a As Short = 0 To cbTipoRes.Items.Count - 1 Step 1
            If cbTipoRes.Items.Item(a).indice = iTipo Then
                cbTipoRes.SelectedIndex = a
                Exit For
            End If
        Next a
    End Sub

    ''' <summary>
    ''' Lays out the mark boxes for the chosen result type. Points, laps and stage are moved onto
    ''' the hours position and tournaments onto the minutes position, so the later visibility calls
    ''' decide which of the overlapping boxes the user sees.
    ''' </summary>
    Private Sub cbTipoRes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTipoRes.SelectedIndexChanged
        If cbTipoRes.SelectedIndex >= 0 Then
            ' Starts from every box visible except tournaments. Code 4 then narrows this to laps
            ' only, and the other codes pass on to Poner_Etiquetas_Marcas.
            Poner_Visible_Invisible_Marca(True, True, True, True, True, True, True, False)
            txt_Puntos.Left = txt_Tiempo_Hor.Left
            lbl_Puntos.Left = lbl_Tiempo_Hor.Left
            txt_Vueltas.Top = txt_Tiempo_Hor.Top
            txt_Vueltas.Left = txt_Tiempo_Hor.Left
            lbl_Vueltas.Top = lbl_Tiempo_Hor.Top
            lbl_Vueltas.Left = lbl_Tiempo_Hor.Left
            txt_Etapa.Top = txt_Tiempo_Hor.Top
            txt_Etapa.Left = txt_Tiempo_Hor.Left
            lbl_Etapa.Top = lbl_Tiempo_Hor.Top
            lbl_Etapa.Left = lbl_Tiempo_Hor.Left
            lbl_Torneos.Top = lbl_Tiempo_Min.Top
            lbl_Torneos.Left = lbl_Tiempo_Min.Left
            txt_Torneos.Top = txt_Tiempo_Min.Top
            txt_Torneos.Left = txt_Tiempo_Min.Left
            Select Case cbTipoRes.SelectedItem.indice
                Case 4      ' NORMAL CON VUELTAS
                    Poner_Visible_Invisible_Marca(False, False, False, False, False, True, False, False)
                ' For "same time as 1st", the time boxes are filled from the first dgvCLF row,
                ' columns 7 to 10 holding hours, minutes, seconds and fraction. For example, cells
                ' 1, 23, 45 and 678 become the texts "1", "23", "45" and "678". The boxes are left
                ' untouched when the grid is empty.
                Case 2      '   MISMO TIEMPO QUE EL 1º         
                    ''''''''''''''''''''''''''''''''''19/08/2014****** Rellena la marca del 1º
                    If dgvCLF.RowCount > 0 Then
                        txt_Tiempo_Hor.Text = CShort(dgvCLF.Item(7, 0).Value)
                        txt_Tiempo_Min.Text = CShort(dgvCLF.Item(8, 0).Value)
                        txt_Tiempo_Seg.Text = CShort(dgvCLF.Item(9, 0).Value)
                        txt_Tiempo_Dec.Text = CShort(dgvCLF.Item(10, 0).Value)
                    End If
                    Poner_Etiquetas_Marcas()
                Case Else
                    Poner_Etiquetas_Marcas()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Validates the entry before an add ("A") or modify ("M"). It returns True only when every
    ''' check passes. Each Exit Function returns the Boolean default False after a message has been
    ''' shown and, usually, focus has been moved to the faulty box.
    ''' </summary>
    Function Chequear_Datos_Entrada(ByVal sOpcion As String) As Boolean

        If Trim(txt_idJugador.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL DEPORTISTA y/o EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        ' The numeric checks run first, in box order, and allow empty boxes. The fraction box is
        ' reported under its current label, so the message matches whatever the measure handler
        ' set.
        If Chequear_Datos_Entrada_Numericos("HORAS", txt_Tiempo_Hor) = False Then
            Exit Function

        ElseIf Chequear_Datos_Entrada_Numericos("MINUTOS", txt_Tiempo_Min) = False Then
            Exit Function

        ElseIf Chequear_Datos_Entrada_Numericos("SEGUNDOS", txt_Tiempo_Seg) = False Then
            Exit Function

        ElseIf Chequear_Datos_Entrada_Numericos(UCase(lbl_Tiempo_Dec.Text), txt_Tiempo_Dec) = False Then
            Exit Function

        ElseIf Chequear_Datos_Entrada_Numericos("PUNTOS", txt_Puntos) = False Then
            Exit Function

        ElseIf Chequear_Datos_Entrada_Numericos("VUELTAS", txt_Vueltas) = False Then
            Exit Function

        ElseIf Chequear_Datos_Entrada_Numericos("ETAPAS", txt_Etapa) = False Then
            Exit Function
        End If
        ' For the time measures (codes 2 to 5), filled minutes and seconds must be 59 or less.
        ' Empty boxes skip this check, and they are caught later only if the sport requires them.
        Select Case cb_idMarca.SelectedItem.indice
            Case 2, 4, 3, 5
                If Trim(txt_Tiempo_Min.Text) <> "" Then
                    If CShort(txt_Tiempo_Min.Text) > 59 Then
                        MsgBox("LOS MUNUTOS DEBEN DE SER MENORES DE 60", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Min.Focus()
                        Exit Function
                    End If
                End If
                If Trim(txt_Tiempo_Seg.Text) <> "" Then
                    If CShort(txt_Tiempo_Seg.Text) > 59 Then
                        MsgBox("LOS SEGUNDOS DEBEN DE SER MENORES DE 60", MsgBoxStyle.Exclamation, "")
                        txt_Tiempo_Seg.Focus()
                        Exit Function
                    End If
                End If
        End Select

        ' The required fields depend on the sport and event, mirroring the measure chosen in
        ' Poner_Tipo_Marca_y_Resultado. For example, in sport 10 with event 50 the type code 4
        ' requires only laps, while any other type requires hours, minutes, seconds and exactly 3
        ' fraction digits.
        Select Case idDeporte
            Case 10, 11
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case Is >= 100     'ESTOY EN DECATLON
                        If Chequear_Datos_Entrada_Obligatorios("PUNTOS", txt_Puntos) = False Then
                            Exit Function
                        End If
                    Case Else           'ESTOY EN PRUEBAS ORDINARIAS
                        If cbTipoRes.SelectedItem.INDICE = 4 Then
                            If Chequear_Datos_Entrada_Obligatorios("VUELTAS", txt_Vueltas) = False Then
                                Exit Function
                            End If
                        Else
                            If Chequear_Datos_Entrada_Obligatorios("HORAS", txt_Tiempo_Hor) = False Then
                                Exit Function
                            ElseIf Chequear_Datos_Entrada_Obligatorios("MINUTOS", txt_Tiempo_Min) = False Then
                                Exit Function
                            ElseIf Chequear_Datos_Entrada_Obligatorios("SEGUNDOS", txt_Tiempo_Seg) = False Then
                                Exit Function
                            ElseIf Chequear_Datos_Entrada_Obligatorios("MILÉSIMAS", txt_Tiempo_Dec, 3) = False Then
                                Exit Function
                            End If
                        End If
                End Select

            Case 9, 109
                Select Case iTipoCompe
                    Case 8      'MOTOCICLISMO BTT
                        If Chequear_Datos_Entrada_Obligatorios("PUNTOS", txt_Puntos) = False Then
                            Exit Function
                        End If
                    Case Else
                        Select Case CShort(txt_idPruebaUnico.Text)
                            Case 02, 03, 07, 102, 103, 107      'FÓRMULA 1 EN CAMPEONATOS, TORNEOS, PRUEBAS, PRUEBA ÚNICA
                                If Chequear_Datos_Entrada_Obligatorios("PUNTOS", txt_Puntos) = False Then
                                    Exit Function
                                End If
                            Case 30    'SALTO DE ESQUÍ (PRUEBA 1) / MOTO GP de 20XX
                                If Chequear_Datos_Entrada_Obligatorios("SEGUNDOS", txt_Tiempo_Seg) = False Then
                                    Exit Function
                                End If
                            Case 106    'biathlon
                                If Chequear_Datos_Entrada_Obligatorios("ETAPA", txt_Etapa) = False Then
                                    Exit Function
                                End If
                            Case Else
                                If Chequear_Datos_Entrada_Obligatorios("HORAS", txt_Tiempo_Hor) = False Then
                                    Exit Function
                                ElseIf Chequear_Datos_Entrada_Obligatorios("MINUTOS", txt_Tiempo_Min) = False Then
                                    Exit Function
                                ElseIf Chequear_Datos_Entrada_Obligatorios("SEGUNDOS", txt_Tiempo_Seg) = False Then
                                    Exit Function
                                End If
                        End Select

                End Select

            Case 111    'ATLETISMO

                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 101, 104   'DECATLON (CADETE, ABSOLUTO) Y HEPTATLON
                        If Chequear_Datos_Entrada_Obligatorios("PUNTOS", txt_Puntos) = False Then
                            Exit Function
                        End If
                    ' In sport 111, events 0 and 1 require a full time with exactly one tenths
                    ' digit. Other events fall through with no required field.
                    Case 0, 1
                        If Chequear_Datos_Entrada_Obligatorios("HORAS", txt_Tiempo_Hor) = False Then
                            Exit Function
                        ElseIf Chequear_Datos_Entrada_Obligatorios("MINUTOS", txt_Tiempo_Min) = False Then
                            Exit Function
                        ElseIf Chequear_Datos_Entrada_Obligatorios("SEGUNDOS", txt_Tiempo_Seg) = False Then
                            Exit Function
                        ElseIf Chequear_Datos_Entrada_Obligatorios("DÉCIMAS", txt_Tiempo_Dec, 1) = False Then
                            Exit Function
                        End If
                End Select

            Case 211    'NADADOR
                If Chequear_Datos_Entrada_Obligatorios("HORAS", txt_Tiempo_Hor) = False Then
                    Exit Function
                ElseIf Chequear_Datos_Entrada_Obligatorios("MINUTOS", txt_Tiempo_Min) = False Then
                    Exit Function
                ElseIf Chequear_Datos_Entrada_Obligatorios("SEGUNDOS", txt_Tiempo_Seg) = False Then
                    Exit Function
                End If
        End Select

        ' Duplicate check against the rows already in the grid. Events 4, 104, 190 to 199 and 80
        ' to 99 compare the team id in column 18, and every other event compares the competitor id
        ' in column 17. On "A" any match is rejected. On "M" a match on row iRowCLF, the row being
        ' edited, is accepted. Any other option value never rejects.
        For a As Short = 0 To dgvCLF.RowCount - 1 Step 1
            Select Case CShort(txt_idPruebaUnico.Text)
                Case 4, 104     'HEPTATLON
                    If Trim(dgvCLF.Item(18, a).Value) = Trim(txt_idEquipo.Text) Then
                        Select Case sOpcion
                            Case "A"       'Añadir
                                MsgBox("El Equipo " & UCase(txt_ncJugador.Text) & " ya está en la clasificación en el PUESTO " & Trim(dgvCLF.Item(0, a).Value), MsgBoxStyle.Critical, "")
                                Exit Function
                            Case "M"    'Modificar
                                If iRowCLF = a Then       'Deberia de tener el valor visible del PUESTO
                                    ''' NO DA FALSOS A EXIT SUB YA QUE ESTOY MODIFICANDO A MI MISMO
                                Else
                                    MsgBox("El Equipo " & UCase(txt_ncJugador.Text) & " ya está en la clasificación en el PUESTO " & Trim(dgvCLF.Item(0, a).Value), MsgBoxStyle.Critical, "")
                                    Exit Function
                                End If
                        End Select

                    End If
                Case 190 To 199, 80 To 99       '''190 a 199 (Equipo) Y 80 a 89 JUDO
                    If Trim(dgvCLF.Item(18, a).Value) = Trim(txt_idEquipo.Text) Then
                        Select Case sOpcion
                            Case "A"       'Añadir
                                MsgBox("El Equipo " & UCase(txt_ncJugador.Text) & " ya está en la clasificación en el PUESTO " & Trim(dgvCLF.Item(0, a).Value), MsgBoxStyle.Critical, "")
                                Exit Function
                            Case "M"    'Modificar
                                If iRowCLF = a Then       'Deberia de tener el valor visible del PUESTO
                                    ''' NO DA FALSOS A EXIT SUB YA QUE ESTOY MODIFICANDO A MI MISMO
                                Else
                                    MsgBox("El Equipo " & UCase(txt_ncJugador.Text) & " ya está en la clasificación en el PUESTO " & Trim(dgvCLF.Item(0, a).Value), MsgBoxStyle.Critical, "")
                                    Exit Function
                                End If
                        End Select
                    End If

                Case Else
                    If Trim(dgvCLF.Item(17, a).Value) = Trim(txt_idJugador.Text) Then
                        Select Case sOpcion
                            Case "A"       'Añadir
                                MsgBox("El corredor " & UCase(txt_ncJugador.Text) & " ya está en la clasificación en el PUESTO " & Trim(dgvCLF.Item(0, a).Value), MsgBoxStyle.Critical, "")
                                Exit Function
                            Case "M"    'Modificar
                                If iRowCLF = a Then       'Deberia de tener el valor visible del PUESTO
                                    ''' NO DA FALSOS A EXIT SUB YA QUE ESTOY MODIFICANDO A MI MISMO
                                Else
                                    MsgBox("El corredor " & UCase(txt_ncJugador.Text) & " ya está en la clasificación en el PUESTO " & Trim(dgvCLF.Item(0, a).Value), MsgBoxStyle.Critical, "")
                                    Exit Function
                                End If
                        End Select
                    End If
            End Select
        Next

        Return True

    End Function
    ''' <summary>
    ''' Returns True when the box is empty or IsNumeric accepts its text. Otherwise it shows an
    ''' error under sTitulo, focuses the box and returns False.
    ''' </summary>
    Function Chequear_Datos_Entrada_Numericos(ByVal sTitulo As String, ByVal controlTextBox As TextBox) As Boolean

        Chequear_Datos_Entrada_Numericos = False
        If Trim(controlTextBox.Text) <> "" Then
            If IsNumeric(controlTextBox.Text) = False Then
                MsgBox("EL CAMPO '" & sTitulo & "' DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                controlTextBox.Focus()
                Exit Function
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns False with a message when the trimmed box is empty. When iLongitud is not -1, it
    ''' also requires the untrimmed text to have exactly that many characters. For example, with
    ''' iLongitud 3, "050" passes but "50" fails, and the message then asks for 3 digits.
    ''' </summary>
    Function Chequear_Datos_Entrada_Obligatorios(ByVal sTitulo As String, ByVal controlTextBox As TextBox, Optional ByVal iLongitud As Short = -1) As Boolean

        Dim cMensaje As String

        Chequear_Datos_Entrada_Obligatorios = False

        cMensaje = "DEBE DE INTRODUCIR EL CAMPO '" & sTitulo & "' "
        If iLongitud <> -1 Then
            cMensaje = cMensaje & " CON  " & Trim(CStr(iLongitud)) & " DÍGITOS"
        End If

        If Trim(controlTextBox.Text) = "" Then
            MsgBox(cMensaje, MsgBoxStyle.Exclamation, "")
            controlTextBox.Focus()
            Exit Function
        Else

            If iLongitud <> -1 Then
                If CInt(iLongitud) <> Len(controlTextBox.Text) Then
                    MsgBox(cMensaje, MsgBoxStyle.Exclamation, "")
                    controlTextBox.Focus()
                    Exit Function
                End If
            End If
        End If

        Return True
    End Function

    Private Sub dgvJUG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJUG.CellClick

        ' Clicking a column header gives RowIndex -1, which is skipped so that
        ' Mostrar_Datos_Jugador only reads data rows.
        iRowJUG = e.RowIndex
        If iRowJUG >= 0 Then
            Mostrar_Datos_Jugador()
        End If

    End Sub

    Private Sub dgvJUG_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJUG.CellContentClick

    End Sub
    ''' <summary>
    ''' Copies the competitor's name, id, team, team id, country and team abbreviation from row
    ''' iRowJUG of dgvJUG, read by column name, into the entry boxes. The team id copied here is
    ''' what the duplicate check compares for team events.
    ''' </summary>
    Sub Mostrar_Datos_Jugador()
        txt_ncJugador.Text = Trim(dgvJUG.Item("ncJugador", iRowJUG).Value)
        txt_idJugador.Text = Trim(dgvJUG.Item("idJugador", iRowJUG).Value)
        txt_nbEquipo.Text = Trim(dgvJUG.Item("nbEquipo", iRowJUG).Value)
        txt_idEquipo.Text = Trim(dgvJUG.Item("idEquipo", iRowJUG).Value)
        txt_Pais.Text = Trim(dgvJUG.Item("Pais", iRowJUG).Value)
        txt_abrEquipo.Text = Trim(dgvJUG.Item("abrEquipo", iRowJUG).Value)
        txt_Tiempo_Hor.Focus()      ''IMPORTANTE LO PONGO AQUI PARA QUE EN EL EVENTO ENTER vaya A LA HORAS

    End Sub
End Class
