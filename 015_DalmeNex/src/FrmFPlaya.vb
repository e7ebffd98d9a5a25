''' <summary>
''' Guides the user through describing a beach-football foul as a chain of lists, where each
''' selection fills the shared strFpl record and reveals the next frame. Load resets the record and
''' shows Lst1. Picking an event shows the team frame, and a team radio button fixes the at-fault
''' side (iLVSel) and the other side (iLVCSel) and loads Lst2. Lst2, LstJgP, Lst3, Lst6 and Lst7
''' then store C1, the player, C2, C3 and C4 in that order, and each handler hides the frames after
''' its own step. Load also writes an XML catalogue of phrase IDs built from the same message
''' offsets the lists use.
''' </summary>
Public Class FrmFPlaya
    ''' <summary>
    ''' Side numbers 1 or 2 passed to VisualizarJugadores: iLVSel is the side checked in the team
    ''' frame and iLVCSel the other one. Both stay 0 until a team radio button is checked.
    ''' </summary>
    Dim iLVSel, iLVCSel As Short
    Private Sub FrmFPlaya_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()
        Frame1.Visible = True
        Frame1.Text = Mensajes(656)
        FrameEq.Visible = False
        FrameJ.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False
        Frame6.Visible = False
        Frame7.Visible = False
        Frame8.Visible = False

        Me.Text = Mensajes(657)
        CargarDeTextos(Lst1, 642, 6) 'Cargando las posibles faltas de Futbol playa
        ' Starts the record with idEvento 0 and -1 in every id and choice field, so no step counts
        ' as made yet.
        ResetStrEvento()

        BtnAceptar.Text = Mensajes(9)
        BtnAceptar.Visible = False
        BtnCancelar.Text = Mensajes(42)

        ' Regenerates the phrase XML each time the form loads, before any selection is made;
        ' Output mode overwrites the file rather than appending.
        CrearXMLFrases()

    End Sub

    Private Sub Lst1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst1.SelectedIndexChanged
        ' Asigna al type strFPl()  la deifinición del evento
        '      evento = los que incluya el equipo
        '      idx = lo que digan las opciones seleccionads que debe concretarse el recordado de las frases
        If Lst1.SelectedIndex > -1 Then
            ' strEquipos(0) always labels RbEqL and strEquipos(1) labels RbEqV, refreshed on every
            ' event pick.
            RbEqL.Text = strEquipos(0).Nombre
            RbEqV.Text = strEquipos(1).Nombre
            strFpl.idEvento = Lst1.SelectedItem.indice  'tomo el idx para el RecodardoFrases
            FrameEq.Visible = True
            ' Unchecking both buttons forces a fresh team choice, because the CheckedChanged
            ' handlers only continue the chain when a button becomes checked.
            RbEqL.Checked = False
            RbEqV.Checked = False
            FrameJ.Visible = False
            Frame2.Visible = False
            Frame3.Visible = False
            Frame6.Visible = False
            Frame7.Visible = False
            Frame8.Visible = False

            ' The caption index is offset by the event, e.g. idEvento 2 shows Mensajes(659).
            FrameEq.Text = Mensajes(657 + strFpl.idEvento)   'Selecciona equipo donde ocurre la falta:
        Else
            ' Reached when the selection becomes -1, for instance when the list is reloaded or
            ' cleared.
            MsgBox(Mensajes(191), MsgBoxStyle.Critical, Mensajes(14))
        End If

    End Sub
    Sub ResetStrEvento()
        strFpl.idEvento = 0
        strFpl.idEqP = -1
        strFpl.idEqC = -1
        strFpl.EqP = ""
        strFpl.EqC = ""
        strFpl.idJgP = -1
        strFpl.idJgC = -1
        strFpl.JgP = ""
        strFpl.JgC = ""

        strFpl.C1 = -1
        strFpl.C2 = -1
        strFpl.C3 = -1
        strFpl.C4 = -1
        strFpl.C5 = -1

    End Sub
    Private Sub RbEqL_CheckedChanged(sender As Object, e As EventArgs) Handles RbEqL.CheckedChanged
        If RbEqL.Checked Then
            FrameJ.Visible = False
            Frame8.Visible = False
            Frame2.Visible = True
            Frame3.Visible = False
            Frame6.Visible = False
            Frame7.Visible = False

            ' The checked side becomes the at-fault team (idEqP/EqP) and the other becomes the
            ' opposing team (idEqC/EqC).
            strFpl.idEqP = strEquipos(0).lCodEq
            strFpl.EqP = strEquipos(0).Nombre
            strFpl.idEqC = strEquipos(1).lCodEq
            strFpl.EqC = strEquipos(1).Nombre
            iLVSel = 1
            iLVCSel = 2

            ' Events 1 and 2 load Lst2 from offsets 668 and 677, the same offsets CrearXMLFrases
            ' uses for its Gol and Remate texts. Events 3 to 5 reuse offset 642 with fewer items
            ' and leave Frame2's caption unchanged.
            Select Case strFpl.idEvento
                Case 1
                    Frame2.Text = Mensajes(687)
                    CargarDeTextos(Lst2, 668, 5)
                Case 2
                    Frame2.Text = Mensajes(688)
                    CargarDeTextos(Lst2, 677, 5)
                Case 3
                    CargarDeTextos(Lst2, 642, 4)
                Case 4
                    CargarDeTextos(Lst2, 642, 4)
                Case 5
                    CargarDeTextos(Lst2, 642, 3)
            End Select


        Else

        End If
    End Sub

    ''' <summary>
    ''' Mirror of RbEqL_CheckedChanged: strEquipos(1) is at fault, so iLVSel becomes 2 and iLVCSel
    ''' becomes 1.
    ''' </summary>
    Private Sub RbEqV_CheckedChanged(sender As Object, e As EventArgs) Handles RbEqV.CheckedChanged
        If RbEqV.Checked Then
            FrameJ.Visible = False
            Frame8.Visible = False
            Frame2.Visible = True
            Frame3.Visible = False
            Frame6.Visible = False
            Frame7.Visible = False

            strFpl.idEqP = strEquipos(1).lCodEq
            strFpl.EqP = strEquipos(1).Nombre
            strFpl.idEqC = strEquipos(0).lCodEq
            strFpl.EqC = strEquipos(0).Nombre
            iLVSel = 2
            iLVCSel = 1
            Select Case strFpl.idEvento
                Case 1
                    Frame2.Text = Mensajes(687)
                    CargarDeTextos(Lst2, 668, 5)
                Case 2
                    Frame2.Text = Mensajes(688)
                    CargarDeTextos(Lst2, 677, 5)
                Case 3
                    CargarDeTextos(Lst2, 642, 4)
                Case 4
                    CargarDeTextos(Lst2, 642, 4)
                Case 5
                    CargarDeTextos(Lst2, 642, 3)
            End Select


        Else

        End If
    End Sub

    Private Sub Lst2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst2.SelectedIndexChanged
        If Lst2.SelectedIndex > -1 Then
            ' FrameJ is shown for every event, but only events 1 and 2 below fill LstJgP; for
            ' events 3 to 5 it keeps whatever it held before.
            FrameJ.Visible = True
            Frame3.Visible = False
            Frame8.Visible = False
            Frame6.Visible = False
            Frame7.Visible = False
            ' C1 is set before the Select so the C1 = 4 test below sees the new choice.
            strFpl.C1 = Lst2.SelectedItem.indice  'tomo el idx para el RecodardoFrases

            Select Case strFpl.idEvento
                Case 1
                    FrameJ.Visible = True  'Selecciona al jugador que ha cometido la falta
                    If strFpl.C1 = 4 Then   ' 'Saque de banda'
                        VisualizarJugadores(LstJgP, iLVCSel, 10) 'para saque de banda saca el contrario
                    Else
                        VisualizarJugadores(LstJgP, iLVSel, 10) 'jugador ha cometido la falta
                    End If

                Case 2
                    FrameJ.Visible = True  'Selecciona al jugador que ha cometido la falta
                    If strFpl.C1 = 4 Then   ' 'Saque de banda'
                        VisualizarJugadores(LstJgP, iLVCSel, 10) 'para saque de banda saca el contrario
                    Else
                        VisualizarJugadores(LstJgP, iLVSel, 10) 'jugador ha cometido la falta
                    End If
                Case 3
                Case 4
                Case 5
            End Select

        End If


    End Sub

    Private Sub LstJgP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstJgP.SelectedIndexChanged
        'que tipo de Falta
        If LstJgP.SelectedIndex > -1 Then
            Frame3.Visible = True
            Frame6.Visible = False
            Frame8.Visible = False
            Frame7.Visible = False
            ' Both the id and the display name are copied, so later text can use the name without
            ' looking the player up again.
            strFpl.idJgP = LstJgP.SelectedItem.indice
            strFpl.JgP = LstJgP.SelectedItem.nombre

            ' Both events load the same Lst3 range at offset 737, which matches the i3 loop offset
            ' in CrearXMLFrases.
            Select Case strFpl.idEvento
                Case 1
                    Frame3.Visible = True
                    Frame3.Text = Mensajes(689)
                    CargarDeTextos(Lst3, 737, 4)
                Case 2
                    Frame3.Visible = True
                    Frame3.Text = Mensajes(689)
                    CargarDeTextos(Lst3, 737, 4)
                Case 3
                Case 4
                Case 5
            End Select

        End If
    End Sub

    Private Sub Lst3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst3.SelectedIndexChanged
        If Lst3.SelectedIndex > -1 Then
            ' C2 holds the Lst3 choice, the third level of the phrase ID.
            strFpl.C2 = Lst3.SelectedItem.indice  'tomo el idx para el RecodardoFrases
            Frame8.Visible = False
            Select Case strFpl.idEvento
                Case 1
                    Frame6.Visible = True  'Selecciona los tiros libres indirectos 
                    Frame7.Visible = False
                    ' For event 1, the accept button is hidden again so it only reappears from
                    ' Lst6 or Lst7; event 2 leaves its visibility as it was.
                    BtnAceptar.Visible = False
                    Frame6.Text = Mensajes(707)
                    CargarDeTextos(Lst6, 693, 8)  'Selecciona los tiros libres indirectos 
                Case 2
                    Frame6.Visible = True  'Selecciona los tiros libres DIRECTOS
                    Frame7.Visible = False
                    Frame6.Text = Mensajes(707)
                    CargarDeTextos(Lst6, 693, 8)

                Case 3
                Case 4
                Case 5
            End Select

        End If


    End Sub

    Private Sub Lst6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst6.SelectedIndexChanged
        If Lst6.SelectedIndex > -1 Then

            ' C3 holds the Lst6 choice, which matches i4 (offset 693) in the XML.
            strFpl.C3 = Lst6.SelectedItem.indice
            Frame8.Visible = False
            Select Case strFpl.idEvento
                Case 1
                    Frame7.Visible = True  'frames de frases donde se ha producido el tiro
                    Frame7.Text = Mensajes(708)
                    CargarDeTextos(Lst7, 708, 6)  'Selecciona el jugador al que se le perdona la falta
                    ' For event 1, the accept button appears already at this step, one step
                    ' earlier than for event 2.
                    BtnAceptar.Visible = True
                Case 2
                    Frame7.Visible = True  'frames de frases donde se ha producido el tiro
                    Frame7.Text = Mensajes(708)
                    CargarDeTextos(Lst7, 708, 6)
                Case 3
                Case 4
                Case 5
            End Select

        End If
    End Sub

    Private Sub Lst7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst7.SelectedIndexChanged
        If Lst7.SelectedIndex > -1 Then
            ' C4 holds the Lst7 choice, which matches l1 (offset 708) in the XML.
            strFpl.C4 = Lst7.SelectedItem.indice  'tomo el idx para el RecodardoFrases
            Select Case strFpl.idEvento
                Case 1
                    BtnAceptar.Visible = True

                Case 2
                    ' Only event 2 goes one step further, to Lst8 with 12 items from offset 720,
                    ' matching the l2 loop of the second XML block.
                    Frame8.Visible = True
                    Frame8.Text = Mensajes(720)
                    CargarDeTextos(Lst8, 720, 12)
                Case 3
                Case 4
                Case 5
            End Select
        End If
        ' Runs whether or not an item is selected, so the button shows for every event once Lst7
        ' raises the event.
        BtnAceptar.Visible = True

    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        ' Closing leaves strFpl as it is; it is cleared again by ResetStrEvento the next time the
        ' form loads.
        Close()
    End Sub
    ''' <summary>
    ''' Writes every combination of phrase choices as one PEL element, each with a running counter
    ''' C, a numeric ID and a DES text, using file number 6 for the whole run.
    ''' </summary>
    Public Sub CrearXMLFrases()
        Dim strLEn, Dir As String
        Dim strFecha As String
        Dim i1, i2, i3, i4, l1, l2, l3, l4, l5 As Short
        Dim j As Integer
        Dir = "c:\drasara\FrasesFubolPlaya.xml"
        Try
            ' If the file cannot be opened, the error is shown and the method returns without
            ' writing anything.
            FileOpen(6, Dir, OpenMode.Output)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "atención")
            Exit Sub
        End Try
        strLEn = Chr(239) & Chr(187) & Chr(191) & "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
        PrintLine(6, strLEn)
        strLEn = "<MiraRix>"
        PrintLine(6, strLEn)
        strLEn = "<Frases DEPORTE=" & Chr(34) & "Futbol playa" & Chr(34) & ">"
        PrintLine(6, strLEn)
        ' j runs across both blocks, so the C numbers continue from the first block into the
        ' second.
        j = 0
        ' First block: 1×5×4×8×6 = 960 Gol records, with C from 1 to 960.
        For i1 = 1 To 1 '1No falta, 2Falta directo, 3Falta indirecto
            For i2 = 1 To 5 'Faltas que se producen en el FBMS
                For i3 = 1 To 4 'Donde se ha producido tiros libres
                    For i4 = 1 To 8 'Tiros libres
                        For l1 = 1 To 6 'Beneficiado por tiro libre
                            Try
                                ' j is incremented before the record is built, so a record that
                                ' throws still uses up its number and leaves a gap in C.
                                j += 1
                                strLEn = "<PEL C=" & Chr(34) & Trim(j) & Chr(34) & " ID="
                                ' The ID joins i1 without padding and the other values as two
                                ' digits, with i2 written twice; e.g. i1=1, i2=3, i3=2, i4=5, l1=6
                                ' gives 10302050306.
                                strFecha = Trim(CStr(i1)) & Format(i2, "00") & Format(i3, "00") & Format(i4, "00") & Format(i2, "00") & Format(l1, "00")
                                strLEn = strLEn & Chr(34) & strFecha & Chr(34)

                                strLEn = strLEn & " DES="
                                ' Each offset plus its loop variable picks the text shown at that
                                ' step of the form, e.g. i3=2 reads Mensajes(739).
                                strFecha = "Gol, #JA1(Goleador), #Eq1(equipo Goleador), " & Mensajes(641 + i1) & ", " & Mensajes(668 + i2) &
                                       ", " & Mensajes(737 + i3) & ", " & Mensajes(693 + i4) & ", " & Mensajes(708 + l1)
                                strLEn = strLEn & Chr(34) & AsciiXml(strFecha) & Chr(34)
                                strLEn = strLEn & ">" & "</PEL>"
                                PrintLine(6, strLEn)
                            Catch ex As Exception
                                ' A failing record is reported and skipped, and the loops carry on
                                ' with the next one.
                                MsgBox(ex.ToString, MsgBoxStyle.Critical, "atención")
                            End Try
                        Next l1
                    Next i4
                Next i3
            Next i2
        Next i1
        ' Second block adds the l2 loop: 5×4×8×6×12 = 11520 Remate records, with C from 961 to
        ' 12480.
        For i1 = 2 To 2 '1No falta, 2Falta directo, 3Falta indirecto
            For i2 = 1 To 5 'Faltas que se producen en el FBMS
                For i3 = 1 To 4 'Donde se ha producido tiros libres
                    For i4 = 1 To 8 'Tiros libres
                        For l1 = 1 To 6 'Beneficiado por tiro libre
                            For l2 = 1 To 12 'frases de frases donde se ha producido el tiro
                                Try
                                    j += 1
                                    strLEn = "<PEL C=" & Chr(34) & Trim(j) & Chr(34) & " ID="
                                    ' Same ID layout as the first block, with l2 appended.
                                    strFecha = Trim(CStr(i1)) & Format(i2, "00") & Format(i3, "00") & Format(i4, "00") & Format(i2, "00") & Format(l1, "00") & Format(l2, "00")
                                    strLEn = strLEn & Chr(34) & strFecha & Chr(34)

                                    strLEn = strLEn & " DES="
                                    ' Uses offset 677 for the fault text instead of 668 and
                                    ' appends the Mensajes(720 + l2) text that Lst8 offers.
                                    strFecha = "Remate, #JA1(rematador), #Eq1(equipo rematador), #JA2 (Portero) " & Mensajes(641 + i1) & ", " & Mensajes(677 + i2) &
                                       ", " & Mensajes(737 + i3) & ", " & Mensajes(693 + i4) & ", " & Mensajes(708 + l1) & ", " & Mensajes(720 + l2)
                                    strLEn = strLEn & Chr(34) & AsciiXml(strFecha) & Chr(34)
                                    strLEn = strLEn & ">" & "</PEL>"
                                    PrintLine(6, strLEn)
                                Catch ex As Exception
                                    MsgBox(ex.ToString, MsgBoxStyle.Critical, "atención")
                                End Try
                            Next l2
                        Next l1
                    Next i4
                Next i3
            Next i2
        Next i1
        strLEn = "</Frases>"
        PrintLine(6, strLEn)
        strLEn = "</MiraRix>"
        PrintLine(6, strLEn)
        ' Releases file number 6 so the next Load can open it again in Output mode.
        FileClose(6)  'cerramos el fichero
    End Sub
    ' Escribe los caracteres no ASCII como referencias numéricas XML
    Private Function AsciiXml(ByVal s As String) As String
        ' Characters above 127 become decimal references, e.g. é (233) becomes &#233;; characters
        ' 0 to 127 are copied unchanged.
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In s
            If AscW(c) > 127 Then
                sb.Append("&#" & CStr(AscW(c)) & ";")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString
    End Function
End Class
