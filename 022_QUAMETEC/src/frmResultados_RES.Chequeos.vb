' Validates the result-entry form before a result is accepted, and decides which side goes through
' in a two-leg knockout tie. Chequear_Datos_Entrada is the entry point: it checks the state
' controls, the winner option and the numeric score boxes, then, when the selected state's indice
' is 7, calls the per-sport checker chosen by the code in txt_idDeporte. Each checker shows a
' message box, usually focuses the offending box, and returns False at the first failure. Several
' also change the form, writing "0" into partial boxes or ticking the winner option. The last two
' functions return "L", "V" or "?" from scores, the second reading the first leg from the
' Calendario table over odbcMysql.
Partial Public Class frmResultados_RES
    Inherits System.Windows.Forms.Form

    Public Function Chequear_Datos_Entrada() As Boolean
        ' The return value starts False, so every Exit Function below reports failure; only
        ' reaching the final assignment returns True.
        Chequear_Datos_Entrada = False

        ' iProcedencia decides which state control is checked: codes 102 and 105 use the combo
        ' box, 101 and 106 use the three option buttons, and any other code skips the state check.
        Select Case varibles_Publices.iProcedencia
            Case 102, 105
                If cbEstado.SelectedIndex < 0 Then
                    MsgBox("DEBE DE SELECCIONAR EL ESTADO", vbExclamation, "")
                    Exit Function
                End If
            Case 101, 106
                If Not opcEstado_FIN.Checked And Not opcEstado_SUS.Checked And Not opcEstado_APL.Checked Then
                    MsgBox("DEBE DE SELECCIONAR EL ESTADO", vbExclamation, "")
                    Exit Function
                End If
        End Select


        ' Only when the injury group is enabled: an abandonment choice whose indice is not 0
        ' requires one of the two winner options to be ticked.
        If GroupBox_LESION.Enabled Then
            If Not cbAbandono.SelectedItem.indice = 0 Then
                If Not opcGanador_LOC.Checked And Not opcGanador_VIS.Checked Then
                    MsgBox("EN CASO DE LESIÓN, ABANDONO o KO  DEBE DE INDICAR SI EL GANADOR ES EL LOCAL o EL VISITANTE", vbExclamation, "")
                    Exit Function
                End If
            End If
        End If

        ' With the result group hidden, none of the score checks run and the function returns True
        ' once the earlier checks pass.
        If GroupBox_RES.Visible Then
            If Not IsNumeric(txt_ResLoc.Text) Then
                MsgBox("El resultado de GOLES LOCAL debe de ser un VALOR NUMÉRICO", vbExclamation, "")
                Exit Function
            End If
            If Not IsNumeric(txt_ResVis.Text) Then
                MsgBox("El resultado de GOLES LOCAL debe de ser un VALOR NUMÉRICO", vbExclamation, "")
                Exit Function
            End If
            If Not IsNumeric(txt_PenLoc.Text) Then
                MsgBox("El resultado de PENALTIS LOCAL debe de ser un VALOR NUMÉRICO", vbExclamation, "")
                Exit Function
            End If
            If Not IsNumeric(txt_PenVis.Text) Then
                MsgBox("El resultado de PENALTIS LOCAL debe de ser un VALOR NUMÉRICO", vbExclamation, "")
                Exit Function
            End If
            'Resultados de los parciales
            For i As Int16 = 1 To 9
                ' Blank partial boxes are written back as "0" on the form itself, so the per-sport
                ' checkers can run CInt and CShort on every partial without meeting an empty
                ' string; "  " becomes "0".
                If Trim(txt_res_L(i).Text) = "" Then txt_res_L(i).Text = "0"
                If Trim(txt_res_V(i).Text) = "" Then txt_res_V(i).Text = "0"
                If Not IsNumeric(txt_res_L(i).Text) Then
                    MsgBox("El resultado de " & UCase(lbl_res(i).Text) & " LOCAL debe de ser un VALOR NUMÉRICO", vbExclamation, "")
                    txt_res_L(i).Focus()
                    Exit Function
                End If
                If Not IsNumeric(txt_res_V(i).Text) Then
                    MsgBox("El resultado de " & UCase(lbl_res(i).Text) & " VISITANTE debe de ser un VALOR NUMÉRICO", vbExclamation, "")
                    Exit Function
                End If
                If Trim(txt_res_L(i).Text) <> "" And Trim(txt_res_V(i).Text) = "" Then
                    MsgBox("El resultado de " & UCase(lbl_res(i).Text) & " VISITANTE debe de ser un VALOR NUMÉRICO", vbExclamation, "")
                    txt_res_V(i).Focus()
                    Exit Function
                End If
                If Trim(txt_res_V(i).Text) <> "" And Trim(txt_res_L(i).Text) = "" Then
                    MsgBox("El resultado de " & UCase(lbl_res(i).Text) & " LOCAL debe de ser un VALOR NUMÉRICO", vbExclamation, "")
                    txt_res_L(i).Focus()
                End If

            Next

            ' Per-sport consistency checks run only for state indice 7; a sport code not listed
            ' below falls through with no extra check.
            If cbEstado.SelectedItem.indice = 7 Then


                'Si es BASKET, comprobar que cada parcial tiene su resultado
                Select Case CShort(txt_idDeporte.Text)
                    Case 3, 103
                        If Chequear_Datos_Baloncesto() = False Then Exit Function

                    ' These nine codes share the set-by-set check, unless the competition type
                    ' code is 8.
                    Case 12, 19, 72, 112, 119, 172, 212, 219, 272
                        If CShort(txt_idTipoCompe.Text) = 8 Then
                            'Son dobles y no chequar Resultado
                        Else
                            If Chequear_Datos_Tenis() = False Then Exit Function
                        End If
                    Case 5, 18, 105, 118
                        If Chequear_Datos_Voleibol() = False Then Exit Function

                    Case 50, 150
                        If Chequear_Datos_Hockey_Hielo() = False Then Exit Function

                End Select

            End If

        End If

        Chequear_Datos_Entrada = True

    End Function
    ''' <summary>
    ''' Requires the typed totals to equal the sums of the nine partial rows, unless every partial
    ''' is zero.
    ''' </summary>
    Public Function Chequear_Datos_Baloncesto() As Boolean
        Dim Puntos_Loc As Integer = 0
        Dim Puntos_Vis As Integer = 0

        Chequear_Datos_Baloncesto = False
        'comprobar que los resultados no sean empates
        If Trim(txt_ResLoc.Text) = Trim(txt_ResVis.Text) Then
            ' The tie test compares trimmed text, so "80" matches "80" but "080" does not;
            ' answering Yes lets a tie go on to the partial-sum check.
            MsgBox("EN BALONCESTO NO PUEDE HABER EMPATES", vbExclamation, "")
            SiNo = MsgBox("¿ Deseas meter el RESULTADO de todas formas ? ", vbYesNo + vbQuestion + vbDefaultButton2)
            If SiNo = vbNo Then
                txt_ResLoc.Focus()
                Exit Function
            End If

        End If        'comprobar los resultados de cada parcial
        ' The partials are already numeric here because Chequear_Datos_Entrada filled blanks and
        ' rejected non-numeric text. Worked: local quarters 20, 18, 22 and 20 sum to 80.
        For i As Integer = 1 To 9
            Puntos_Loc = Puntos_Loc + CInt(txt_res_L(i).Text)
            Puntos_Vis = Puntos_Vis + CInt(txt_res_V(i).Text)
        Next

        ' All-zero partials count as not entered, so the totals are accepted as typed.
        If Not (Puntos_Loc = 0 And Puntos_Vis = 0) Then
            ' The match is on text, so a sum of 80 agrees with "80" but not with "080".
            If Not Trim(CStr(Puntos_Loc)) = Trim(txt_ResLoc.Text) Then
                MsgBox("El Resultado del LOCAL no coincide con la SUMA de los PARCIALES", vbExclamation, "")
                txt_ResLoc.Focus()
                Exit Function
            End If
            If Not Trim(CStr(Puntos_Vis)) = Trim(txt_ResVis.Text) Then
                MsgBox("El Resultado del VISITANTE no coincide con la SUMA de los PARCIALES", vbExclamation, "")
                txt_ResVis.Focus()
                Exit Function
            End If
        End If

        Chequear_Datos_Baloncesto = True
    End Function
    Public Function Chequear_Datos_Tenis() As Boolean
        Dim Sets_Loc As Integer
        Dim Sets_Vis As Integer

        Chequear_Datos_Tenis = False

        Sets_Loc = 0
        Sets_Vis = 0

        ' Any abandonment choice with indice other than 0 skips every set check and returns True.
        If Not cbAbandono.SelectedItem.indice = 0 Then
            Chequear_Datos_Tenis = True
            Exit Function
        End If

        'Poner a cero los resultados que no sean necesarios
        For i As Integer = CShort(txt_ResLoc.Text) + CShort(txt_ResVis.Text) + 1 To 5
            ' The totals count sets, so their sum is the number of sets played; later rows up to 5
            ' are reset to "0". Example: 2–1 means three sets, so rows 4 and 5 become "0".
            txt_res_L(i).Text = "0"
            txt_res_V(i).Text = "0"
        Next

        'comprobar que los resultados no sean empates
        If Trim(txt_ResLoc.Text) = Trim(txt_ResVis.Text) Then
            MsgBox("NO PUEDE HABER EMPATE AL FINAL DE PARTIDO" & vbCr &
                   vbCr & "En caso de lesión o abandono de un Jugador, debe indicar quien es el GANADOR", vbExclamation, "")
            txt_ResLoc.Focus()
            Exit Function
        End If        'comprobar los resultados de cada parcial

        For i As Integer = 1 To CShort(txt_ResLoc.Text) + CShort(txt_ResVis.Text)
            ' Only visible rows among the played sets are checked. Each row needs a winner and at
            ' least one side on 4 games or more, and each winning row counts as a set for that
            ' side.
            If txt_res_L(i).Visible = True Then
                If txt_res_L(i).Text = txt_res_V(i).Text Then
                    MsgBox("El resultado de " & UCase(lbl_res(i).Text) & " no puede ser un EMPATE", vbExclamation, "")
                    txt_res_L(i).Focus()
                    Exit Function
                End If
                If CInt(txt_res_L(i).Text) < 4 And CInt(txt_res_V(i).Text) < 4 Then
                    MsgBox("El resultado de " & UCase(lbl_res(i).Text) & " debe de tener al menos 6 JUEGOS GANADOS", vbExclamation, "")
                    txt_res_L(i).Focus()
                    Exit Function
                End If

                ' Example: rows 6–4, 3–6 and 7–5 give Sets_Loc 2 and Sets_Vis 1, which must equal
                ' the totals "2" and "1".
                If CInt(txt_res_L(i).Text) > CInt(txt_res_V(i).Text) Then Sets_Loc += 1 Else Sets_Vis += 1
            End If
        Next
        ' If no visible row was counted, both counters stay 0 and the totals are not compared.
        If Not (Sets_Loc = 0 And Sets_Vis = 0) Then
            If Not Trim(CStr(Sets_Loc)) = Trim(txt_ResLoc.Text) Then
                MsgBox("El Resultado del LOCAL no coincide con la SUMA de los PARCIALES", vbExclamation, "")
                txt_ResLoc.Focus()
                Exit Function
            End If
            If Not Trim(CStr(Sets_Vis)) = Trim(txt_ResVis.Text) Then
                MsgBox("El Resultado del VISITANTE no coincide con la SUMA de los PARCIALES", vbExclamation, "")
                txt_ResVis.Focus()
                Exit Function
            End If
        End If
        ' The side with more sets gets its winner option ticked; a tie was already rejected above.
        If CInt(txt_ResLoc.Text) > CInt(txt_ResVis.Text) Then opcGanador_LOC.Checked = True
        If CInt(txt_ResLoc.Text) < CInt(txt_ResVis.Text) Then opcGanador_VIS.Checked = True

        Chequear_Datos_Tenis = True

    End Function

    Public Function Chequear_Datos_Voleibol() As Boolean
        Dim Sets_Loc As Integer
        Dim Sets_Vis As Integer

        Chequear_Datos_Voleibol = False

        Sets_Loc = 0
        Sets_Vis = 0


        'Poner a cero los resultados que no sean necesarios
        For i As Integer = CShort(txt_ResLoc.Text) + CShort(txt_ResVis.Text) + 1 To 5
            ' Same reset as in the set-by-set check above: rows past the number of sets played, up
            ' to row 5, become "0".
            txt_res_L(i).Text = "0"
            txt_res_V(i).Text = "0"
        Next

        ' If all five rows are zero after the reset, the sets count as not entered and the
        ' function returns True before any tie check on the totals.
        Dim Alguno_Informado As Boolean = False

        'Comprobar si hay algún MARCADOR informado
        For i As Integer = 1 To 5
            If CShort(txt_res_L(i).Text) > 0 Then Alguno_Informado = True : Exit For
            If CShort(txt_res_V(i).Text) > 0 Then Alguno_Informado = True : Exit For
        Next


        If Alguno_Informado = False Then
            Chequear_Datos_Voleibol = True
            Exit Function
        End If

        'comprobar que los resultados no sean empates
        If Trim(txt_ResLoc.Text) = Trim(txt_ResVis.Text) Then
            MsgBox("NO PUEDE HABER EMPATE AL FINAL DE PARTIDO" & vbCr &
                   vbCr & "En caso de lesión o abandono de un Jugador, debe indicar quien es el GANADOR", vbExclamation, "")
            txt_ResLoc.Focus()
            Exit Function
        End If        'comprobar los resultados de cada parcial
        For i As Integer = 1 To CShort(txt_ResLoc.Text) + CShort(txt_ResVis.Text)
            ' Each played set needs a winner and one side on 6 or more. Example: totals 3–1 check
            ' rows 1 to 4; 25–20, 22–25, 25–18 and 25–23 count 3 and 1.
            If txt_res_L(i).Text = txt_res_V(i).Text Then
                MsgBox("El resultado de " & UCase(lbl_res(i).Text) & " no peuede ser un EMPATE", vbExclamation, "")
                txt_res_L(i).Focus()
                Exit Function
            End If
            If CInt(txt_res_L(i).Text) < 6 And CInt(txt_res_V(i).Text) < 6 Then
                MsgBox("El resultado de " & UCase(lbl_res(i).Text) & " debe de tener al menos 6 JUEGOS GANADOS", vbExclamation, "")
                txt_res_L(i).Focus()
                Exit Function
            End If

            If CInt(txt_res_L(i).Text) > CInt(txt_res_V(i).Text) Then Sets_Loc += 1 Else Sets_Vis += 1
        Next
        ' Counted sets must match the typed totals as trimmed text, as in the set-by-set check
        ' above.
        If Not (Sets_Loc = 0 And Sets_Vis = 0) Then
            If Not Trim(CStr(Sets_Loc)) = Trim(txt_ResLoc.Text) Then
                MsgBox("El Resultado del LOCAL no coincide con la SUMA de los PARCIALES", vbExclamation, "")
                txt_ResLoc.Focus()
                Exit Function
            End If
            If Not Trim(CStr(Sets_Vis)) = Trim(txt_ResVis.Text) Then
                MsgBox("El Resultado del VISITANTE no coincide con la SUMA de los PARCIALES", vbExclamation, "")
                txt_ResVis.Focus()
                Exit Function
            End If
        End If
        ' The winner option follows the set totals, ticked only when one side is ahead.
        If CInt(txt_ResLoc.Text) > CInt(txt_ResVis.Text) Then opcGanador_LOC.Checked = True
        If CInt(txt_ResLoc.Text) < CInt(txt_ResVis.Text) Then opcGanador_VIS.Checked = True

        Chequear_Datos_Voleibol = True

    End Function

    Public Function Chequear_Datos_Hockey_Hielo() As Boolean
        Chequear_Datos_Hockey_Hielo = False

        ' Row 1 must be exactly "0" or "1" on each side; the test is on raw text, so " 1" or "01"
        ' fail.
        Select Case txt_res_L(1).Text
            Case "0", "1"
            Case Else
                MsgBox("El resultado de " & UCase(lbl_res(1).Text) & " del LOCAL debe de ser '0' o '1'", vbExclamation, "")
                txt_res_L(1).Focus()
                Exit Function
        End Select
        Select Case txt_res_V(1).Text
            Case "0", "1"
            Case Else
                MsgBox("El resultado de " & UCase(lbl_res(1).Text) & " del VISITANTE debe de ser '0' o '1'", vbExclamation, "")
                txt_res_V(1).Focus()
                Exit Function
        End Select

        'comprobar que los resultados no sean empates
        If CInt(txt_ResLoc.Text) = CInt(txt_ResVis.Text) Then
            ' Totals are compared as integers here, unlike the text comparisons in the other
            ' checkers.
            MsgBox("EL PARTIDO NO PUEDE FINALIZAR CON EMPATE", vbExclamation, "")
            Exit Function
        End If        'comprobar los resultados de cada parcial
        ' The side with more goals must have "0" in row 1, so a 1 can sit only with the losing
        ' side. Example: 4–3 with row 1 at 1–0 fails; 3–4 with 1–0 passes.
        If CInt(txt_ResLoc.Text) > CInt(txt_ResVis.Text) Then
            If Not Trim(txt_res_L(1).Text) = "0" Then
                MsgBox("El Equipo LOCAL no puede tener OT = 1", vbExclamation, "")
                Exit Function
            End If
        End If
        If CInt(txt_ResLoc.Text) < CInt(txt_ResVis.Text) Then
            If Not Trim(txt_res_V(1).Text) = "0" Then
                MsgBox("El Equipo VISITANTE no puede tener OT = 1", vbExclamation, "")
                Exit Function
            End If
        End If

        Chequear_Datos_Hockey_Hielo = True

    End Function

    ''' <summary>
    ''' Returns "L" when the local score is higher, "V" when it is lower, and keeps "?" when they
    ''' are equal.
    ''' </summary>
    Public Function Poner_Clasificado_Eliminatoria(iResLoc As Int16, iResVis As Int16) As String
        Poner_Clasificado_Eliminatoria = "?"
        Select Case iResLoc
            Case Is > iResVis
                Poner_Clasificado_Eliminatoria = "L"
            Case Is < iResVis
                Poner_Clasificado_Eliminatoria = "V"
        End Select
    End Function

    Public Function Comprobar_Resultado_Jornada_Ida(iFas As Int16, idLoc As Integer, idVis As Integer, iResLoc As Int16, iResVis As Int16, iResParLoc As Int16, iResParVis As Int16) As String
        Dim Partido_Ida As DataTable
        Dim sqltmp As String
        Dim resLoc As Integer
        Dim resVis As Integer
        Dim Global_Loc As Int16 = 0
        Dim Global_Vis As Int16 = 0


        ' "?" remains when the query fails, when no first-leg row is found, or when every tiebreak
        ' below ends level.
        Comprobar_Resultado_Jornada_Ida = "?"

        ' Looks for the Jornada 1 row in the same phase, with idEstado 7 and home and away swapped
        ' relative to this match.
        sqltmp = "SELECT * FROM Calendario "
        sqltmp = sqltmp & "  WHERE idCompe  = ?"
        sqltmp = sqltmp & "    AND CodFase  = " & Trim(CStr(iFas))
        sqltmp = sqltmp & "    AND Jornada  = " & CStr(1)
        sqltmp = sqltmp & "    AND idEstado = " & CStr(7)
        sqltmp = sqltmp & "    AND idLoc = " & Trim(CStr(idVis))
        sqltmp = sqltmp & "    AND idVis = " & Trim(CStr(idLoc))

        Partido_Ida = New DataTable
        Try
            Dim data_adapter = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            ' ODBC binds parameters by position, so this value fills the single ? placeholder and
            ' the name given here is not used.
            data_adapter.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(txt_idCompe.Text))
            data_adapter.Fill(Partido_Ida)
            data_adapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' Only the first matching row is read.
        If Partido_Ida.Rows.Count > 0 Then

            resLoc = CInt(Partido_Ida.Rows(0).Item("resLoc"))
            resVis = CInt(Partido_Ida.Rows(0).Item("resVis"))

            ' The current local side's aggregate is its first-leg score as visitor (resVis) plus
            ' iResLoc; the other side's is resLoc plus iResVis. Example: first leg 2–1, second leg
            ' 1–1 gives 2 against 3, so "V".
            Select Case resLoc + iResVis
                Case Is > resVis + iResLoc
                    Comprobar_Resultado_Jornada_Ida = "V"
                Case Is < resVis + iResLoc
                    Comprobar_Resultado_Jornada_Ida = "L"
                Case Else

                    ' On a level aggregate, the side with more goals as visitor goes through.
                    ' Example: first leg 1–0, second leg 2–1 is 2–2 on aggregate; resVis 0 is less
                    ' than iResVis 1, so "V".
                    Select Case resVis
                        Case Is > iResVis
                            Comprobar_Resultado_Jornada_Ida = "L"
                        Case Is < iResVis
                            Comprobar_Resultado_Jornada_Ida = "V"
                        Case Else


                            ' Still level: the first-leg partial columns ResL1–ResL5 and
                            ' ResV1–ResV5 are added, swapped, to the passed partial totals; if
                            ' these sums also tie, the result stays "?".
                            Global_Loc = iResParLoc
                            Global_Vis = iResParVis

                            For i As Int16 = 1 To 5
                                Global_Loc = Global_Loc + Partido_Ida.Rows(0).Item("ResV" & Trim(CStr(i)))
                                Global_Vis = Global_Vis + Partido_Ida.Rows(0).Item("ResL" & Trim(CStr(i)))
                            Next

                            Select Case Global_Loc
                                Case Is > Global_Vis
                                    Comprobar_Resultado_Jornada_Ida = "L"
                                Case Is < Global_Vis
                                    Comprobar_Resultado_Jornada_Ida = "V"
                            End Select
                    End Select
            End Select
        End If
        Partido_Ida = Nothing

    End Function
End Class
