''' <summary>
''' Lets the user pick a competition and a day or round, move matches from Lst1 into Lst2, and then
''' fetch and load an F24 event-details XML file for each chosen match. The competition combo fills
''' Cb1 with days (code 400) or rounds (code 409). For 409, a round other than All reveals Cb2 with
''' days 1 to 6. These choices set the shared values idCompSel, iJorSel and idFaseSel. The first
''' paint opens the calendar database that BtnAceptar_Click later queries, and the three checkboxes
''' form a chain in which each needs the one before it to stay checked.
''' </summary>
Public Class FrmF24
    ''' <summary>
    ''' Set on the first Paint so that the one-time setup there runs only once for the life of the
    ''' form.
    ''' </summary>
    Dim bActivateF24 As Boolean

    Private Sub FrmF24_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed


    End Sub

    Private Sub FrmF24_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Only the competition picker starts usable. Cb1, Cb2, the lists and the move buttons stay
        ' hidden until CbCompeticion and Cb1 are chosen.
        Me.CenterToParent()

        '----------------------------------------------
        Me.LbProc.Visible = False
        Me.Text = "Importing F24 xml files"
        Me.Cb1.Visible = False
        Me.Cb2.Visible = False
        Me.Lst1.Visible = False
        Me.Lst2.Visible = False
        Me.Lb1.Visible = False
        Me.Lb2.Visible = False
        Me.BtnQuitar.Visible = False
        Me.BtnTodos.Visible = False
        Me.LbCompeticion.Text = "Competitions"

        ' The parser checkbox is shown only when the current user name contains a fixed text. It
        ' starts checked either way, so bEjecutarParser is True unless a user who can see the box
        ' clears it.
        If InStr(UCase(My.User.Name), "JDOE") <> 0 Then
            ChkEjecutarParser.Visible = True
        Else
            ChkEjecutarParser.Visible = False
        End If
        ChkEjecutarParser.CheckState = CheckState.Checked
        bEjecutarParser = True
    End Sub


    Private Sub Cb1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb1.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is chosen, for example after Items.Clear in the
        ' competition handler, so the reset is skipped then.
        If Me.Cb1.SelectedIndex > -1 Then
            ' Any new choice clears both lists and hides Cb2 and the move buttons, so matches
            ' picked under an earlier day or round don't carry over.
            Me.Lst1.Items.Clear()
            Me.Lst1.Visible = False
            Me.Lst2.Visible = False
            Me.Lst2.Items.Clear()
            Me.Cb2.Text = ""
            Me.Cb2.Visible = False
            Me.Lb2.Visible = False
            Me.BtnTodos.Visible = False
            Me.BtnQuitar.Visible = False
            Select Case idCompSel
                Case 400 'Liga 
                    Me.Lst1.Visible = True
                    Me.Lst2.Visible = True
                    ' For code 400 the indice of the Cb1 item is the day number, with 0 for All,
                    ' and the phase is forced to 0.
                    iJorSel = Me.Cb1.SelectedItem.indice
                    idFaseSel = 0
                    Me.BtnTodos.Visible = True
                    Me.BtnQuitar.Visible = True
                Case 409 'Champions 
                    ' For code 409 the indice of the Cb1 item is a phase code: 0 All, 10 First
                    ' Round, then 4, 3, 2, down to 1 for Final. Only All shows the lists at once.
                    ' Any other phase first asks for a day in Cb2.
                    idFaseSel = Me.Cb1.SelectedItem.indice
                    If Me.Cb1.SelectedItem.indice = 0 Then
                        Me.Lst1.Visible = True
                        Me.Lst2.Visible = True
                        Me.BtnTodos.Visible = True
                        Me.BtnQuitar.Visible = True
                    Else
                        Me.Cb2.Visible = True
                        Me.Lb2.Visible = True
                        Me.Lb2.Text = "Day"
                        Me.Cb2.Items.Clear()
                        Me.Cb2.Items.Add(New ELista("All", 0, ""))
                        For contador As Int16 = 1 To 6
                            ' Each label is the number plus "ª", so 1 becomes "1ª", and indice
                            ' holds the number itself.
                            Me.Cb2.Items.Add(New ELista(Trim(contador) & "ª", contador, ""))
                        Next
                    End If

            End Select
        End If
    End Sub

    Private Sub Cb2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb2.SelectedIndexChanged
        If Me.Cb2.SelectedIndex > -1 Then
            Me.Lst1.Items.Clear()
            Me.Lst1.Visible = True
            Me.Lst2.Visible = True
            Me.Lst2.Items.Clear()
            ' The indice of the Cb2 item, 0 for All or 1 to 6, becomes the day. idFaseSel keeps
            ' the value that Cb1 set.
            iJorSel = Cb2.SelectedItem.indice
            Me.BtnTodos.Visible = True
            Me.BtnQuitar.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' One-time setup runs on the first paint, not in Load, and bActivateF24 keeps later repaints
    ''' from reopening the calendar database. bdOPGSCal must be open before BtnAceptar_Click calls
    ''' GetElvitraCodes.
    ''' </summary>
    Private Sub FrmF24_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Una vez en el Paint 
        If (bActivateF24 = False) Then
            bActivateF24 = True
            bd2 = New DaoBase
            bdOPGSCal = bd2.OpenDatabase(DiscoBase & "\Drasara\BasesDatos\PrivoTecCalendarios.mdb")

            ChkEstadisticas.CheckState = CheckState.Checked
            bCalcularEstadisticas = True
            ChkEstadisticas.Text = "Generate GS bases"
            ChkObtenerFicheros.CheckState = CheckState.Checked
            bObtenerFicheros = True
            ChkCopyFiles.Text = "Copy Xml to Web server"
            ChkCopyFiles.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub CbCompeticion_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles CbCompeticion.SelectedIndexChanged
        If Me.CbCompeticion.SelectedIndex > -1 Then
            ' idCompSel drives the Select Case in Cb1_SelectedIndexChanged, so it must be set
            ' before Cb1 gets a choice. Codes other than 400 and 409 leave the items of Cb1 as
            ' they were.
            idCompSel = Me.CbCompeticion.SelectedItem.indice
            CompSel = Me.CbCompeticion.SelectedItem.nombre
            Me.Cb1.Visible = True
            Me.Lb1.Visible = True
            Me.Lst1.Items.Clear()
            Me.Lst1.Visible = False
            Me.Lst2.Visible = False
            Me.Lst2.Items.Clear()
            Me.Cb2.Visible = False
            Me.Lb2.Visible = False
            Me.BtnTodos.Visible = False
            Me.BtnQuitar.Visible = False
            Cb2.Text = ""
            Cb1.Text = ""
            Select Case Me.CbCompeticion.SelectedItem.indice
                Case 400 'Liga
                    Me.Cb1.Items.Clear()
                    Me.Cb1.Items.Add(New ELista("All", 0, ""))
                    ' Day items run from 1 to 38 after All, so Cb1 holds 39 entries.
                    For contador As Int16 = 1 To 38
                        Me.Cb1.Items.Add(New ELista(Trim(contador) & "ª", contador, ""))
                    Next
                    Me.Lb1.Text = "Day"
                Case 409 'Champions
                    Me.Cb1.Items.Clear()
                    Me.Cb1.Items.Add(New ELista("All", 0, ""))
                    ' Phase codes don't follow display order: the numbers fall toward the Final,
                    ' which is 1, while First Round is 10.
                    Me.Cb1.Items.Add(New ELista("First Round", 10, ""))
                    Me.Cb1.Items.Add(New ELista("Last 16", 4, ""))
                    Me.Cb1.Items.Add(New ELista("Last eigth", 3, ""))
                    Me.Cb1.Items.Add(New ELista("Semifinals", 2, ""))
                    Me.Cb1.Items.Add(New ELista("Final", 1, ""))
                    Me.Lb1.Text = "Round"
            End Select

        End If
    End Sub

    Private Sub Lst1_MouseClick(sender As Object, e As MouseEventArgs) Handles Lst1.MouseClick
        If Me.Lst1.SelectedIndex > -1 Then
            ' A click moves the selected match from Lst1 to Lst2. The item is added before it is
            ' removed, so the same item object ends up in Lst2.
            Me.Lst2.Items.Add(Me.Lst1.SelectedItem)
            Me.Lst1.Items.Remove(Me.Lst1.SelectedItem)
        End If
    End Sub

    Private Sub Lst2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst2.SelectedIndexChanged
        If Me.Lst2.SelectedIndex > -1 Then
            ' Selecting a match in Lst2 sends it back to Lst1, so a click works as a toggle
            ' between the two lists.
            Me.Lst1.Items.Add(Me.Lst2.SelectedItem)
            Me.Lst2.Items.Remove(Me.Lst2.SelectedItem)
        End If
    End Sub

    Private Sub BtnTodos_Click(sender As Object, e As EventArgs) Handles BtnTodos.Click
        ' Every item is copied first and the list is cleared afterwards, because removing inside
        ' the loop would shift the indices and skip items.
        For contador As Int16 = 0 To Me.Lst1.Items.Count - 1 Step 1
            Me.Lst2.Items.Add(Lst1.Items(contador))
        Next
        Lst1.Items.Clear()
    End Sub

    Private Sub BtnQuitar_Click(sender As Object, e As EventArgs) Handles BtnQuitar.Click
        ' Same copy-then-clear order as BtnTodos_Click, in the opposite direction.
        For contador As Int16 = 0 To Lst2.Items.Count - 1 Step 1
            Lst1.Items.Add(Lst2.Items(contador))
        Next
        Lst2.Items.Clear()
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Dim contador As Int16
        Dim totaljornadasinsert As Int16
        Dim iresultado As Int16
        Dim iElvitraCode As Integer
        Dim iJorndada As Integer
        Dim iFase As Integer
        Dim IdElvitra As Integer
        Dim strFicheroXml As String
        Dim fichero As String

        Me.Cursor = Cursors.WaitCursor
        ' The three flags are nested: copying needs fetching, and fetching needs statistics, so a
        ' checked box under an unchecked parent still gives False.
        If ChkEstadisticas.Checked = True Then
            bCalcularEstadisticas = True
            If ChkObtenerFicheros.Checked = True Then
                bObtenerFicheros = True
                If ChkCopyFiles.Checked = True Then
                    bCopiarFicheros = True
                Else
                    bCopiarFicheros = False
                End If
            Else
                bObtenerFicheros = False
                bCopiarFicheros = False
            End If
        Else
            bCalcularEstadisticas = False
            bObtenerFicheros = False
            bCopiarFicheros = False
        End If
        totaljornadasinsert = 0
        Me.LbProc.Visible = True
        ' totaljornadasinsert counts failures, not inserts. A result of 1 from
        ' CargarFicheroEventos, or a match with no Elvitra code, adds one. Any other result is added
        ' as it is.
        For contador = 0 To Me.Lst2.Items.Count - 1 Step 1
            ' Trim turns the numbers into text, so the label reads like "Processing 2/5 : "
            ' followed by the match name.
            Me.LbProc.Text = "Processing " + Trim(contador + 1) + "/" + Trim(Me.Lst2.Items.Count) + " : " + Me.Lst2.Items(contador).nombre
            NombrePartidoActivo = Me.Lst2.Items(contador).nombre
            ' Refresh repaints right away, because the loop runs on the UI thread and the label
            ' would otherwise not change until the loop ends.
            Me.Refresh()

            ' Each Lst2 item carries its day in indicealfa and its phase in indice, and both go to
            ' GetElvitraCodes.
            iJorndada = Me.Lst2.Items(contador).indicealfa
            iFase = Me.Lst2.Items(contador).indice
            ' A return of 0 means the match is not in the matching database. IdElvitra is read after
            ' this call.
            iElvitraCode = GetElvitraCodes(bdOPGSCal, iJorndada, iFase, IdElvitra)
            If iElvitraCode <> 0 Then
                ' For example, IdElvitra 23 and code 12345 give "f24-23-2009-12345-eventdetails.xml".
                strFicheroXml = "f24-" & Trim(IdElvitra) & "-2009-" & Trim(iElvitraCode) & "-eventdetails.xml"
                ' The file name is joined to F24URL to form the source location, and the bare name
                ' is also passed to the loader.
                fichero = F24URL & strFicheroXml
                iresultado = CargarFicheroEventos(fichero, strFicheroXml, 1)
                totaljornadasinsert = totaljornadasinsert + iresultado
                If iresultado = 1 Then
                    ' A result of 1 is logged with the match name and then shown to the user with
                    ' the shared MensajeError text.
                    WriteLog("ERROR Procesing: " + Me.Lst2.Items(contador).nombre, 1)
                    MsgBox(MensajeError, MsgBoxStyle.Critical, "Atención")
                End If
            Else
                totaljornadasinsert = totaljornadasinsert + 1
                MsgBox("The match " + Me.Lst2.Items(contador).nombre + " does not exist in the matching database", MsgBoxStyle.Critical, "")
            End If

        Next
        Me.Cursor = Cursors.Default

        If ChkObtenerFicheros.Checked Then
            ' This message only appears when fetching is checked. The folder number is iJorndada
            ' from the last item processed, padded to five digits, so 7 gives 00007.
            MsgBox("The Excel files has been saved in: " & DiscoBase & "\drasara\Xls\" & String.Format("{0:00000}", iJorndada) & vbCrLf & "The Xml files has been saved in: " & _
            DiscoBase & "\drasara\PartidosXml\" & String.Format("{0:00000}", iJorndada))
        End If

        ' Any non-zero total is reported as the number of files not processed.
        If totaljornadasinsert <> 0 Then
            MsgBox("End of process. Files not Processed: " & Trim(totaljornadasinsert), MsgBoxStyle.Critical, "")
        Else
            MsgBox("End of process.", MsgBoxStyle.Information, "")
        End If
        Me.LbProc.Visible = False
        ' The form closes after every run, so a new selection needs the form to be opened again.
        Me.Close()
    End Sub

    Private Sub ChkEstadisticas_CheckedChanged(sender As Object, e As EventArgs) Handles ChkEstadisticas.CheckedChanged
        ' Clearing statistics also clears both dependent boxes and their flags.
        If ChkEstadisticas.Checked <> True Then
            ChkObtenerFicheros.CheckState = CheckState.Unchecked
            bObtenerFicheros = False
            ChkCopyFiles.CheckState = CheckState.Unchecked
            bCopiarFicheros = False
        End If
    End Sub

    Private Sub ChkObtenerFicheros_CheckedChanged(sender As Object, e As EventArgs) Handles ChkObtenerFicheros.CheckedChanged
        ' A check made here while statistics is off is undone at once. BtnAceptar_Click reads the
        ' boxes again, so the fetch flag is settled at run time.
        If ChkEstadisticas.Checked <> True Then
            ChkObtenerFicheros.CheckState = CheckState.Unchecked
            ChkCopyFiles.CheckState = CheckState.Unchecked
            bCopiarFicheros = False
        End If
    End Sub

    Private Sub ChkCopyFiles_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCopyFiles.CheckedChanged
        ' Copying needs fetching, so a check made while fetching is off is undone.
        If ChkObtenerFicheros.Checked <> True Then
            ChkCopyFiles.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub ChkEjecutarParser_CheckedChanged(sender As Object, e As EventArgs) Handles ChkEjecutarParser.CheckedChanged
        ' Keeps bEjecutarParser in step with the box. Load starts both as checked.
        If ChkEjecutarParser.Checked <> True Then
            bEjecutarParser = False
        Else
            bEjecutarParser = True
        End If
    End Sub
End Class
