''' <summary>
''' Walks the user through downloading Elvitra soccerdata files in steps: pick a file type in
''' CbTipoAr, a competition in Lst1, file kinds in LstTipos and, for type 2, matches in LstPar. Each
''' step reveals the next frame, so the controls fill in that order and later handlers read
''' selections made earlier. TipoArchSel, set when the type is picked, decides which branch the
''' competition handler and BtnAceptar follow. SelTodos is shared by the match-loading handlers and
''' BtnSel to keep the select-all button text in step with what its next press will do.
''' </summary>
Public Class frmBajarSDAPI
    Dim bActivateB As Boolean
    ''' <summary>
    ''' Indice of the chosen file type; it stays 0 until CbTipoAr has a selection, and then no
    ''' branch of either Select Case runs.
    ''' </summary>
    Dim TipoArchSel As Short
    Dim idSeasonSel As Integer
    ''' <summary>
    ''' 0 means the next BtnSel press checks every match and 1 means it unchecks them; it is reset
    ''' to 0 whenever LstPar is reloaded.
    ''' </summary>
    Dim SelTodos As Short
    Dim idCodGs As Integer
    Dim iTipoOrden As Short
    ''' <summary>
    ''' Trimmed indicealfa of the selected competition.
    ''' </summary>
    Dim sidCompeSdapiSel As String

    Private Sub frmBajarSDAPI_Load(sender As Object, e As EventArgs) Handles Me.Load

        CenterToParent()
        ' The frames stay hidden until the earlier selection they depend on has been made.
        Frame2.Visible = False
        Frame3.Visible = False
        Frame4.Visible = False
        BtnAceptar.Visible = False
        bActivateB = False
        Me.Text = "Descargar archivos Xml de Elvitra"

        CargarTiposArchivoSDAPI(CbTipoAr)
        TipoArchSel = 0
        SelTodos = 0
        lCodCSel = 0
        iTipoOrden = 1
        Label1.Visible = False
        TxtIdElvitra.Visible = False
        BtnCompe.Visible = False
        SDAPI_Configuracion()

    End Sub

    Private Sub CbTipoAr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbTipoAr.SelectedIndexChanged

        ' SelectedIndex is -1 while nothing is selected, so clearing the combo changes nothing.
        If CbTipoAr.SelectedIndex > -1 Then

            TipoArchSel = CbTipoAr.SelectedItem.indice
            Frame2.Visible = True
            Frame2.Text = "id Nombre"
            ' The competition list is reloaded on every type change, and any id typed earlier is
            ' discarded.
            ListaCompeticionesSDAPI(Lst1)
            TxtIdElvitra.Text = ""

        End If

    End Sub

    Private Sub Lst1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst1.SelectedIndexChanged

        If Lst1.SelectedIndex > -1 Then

            Frame3.Visible = True
            TxtIdElvitra.Text = ""
            ' LstTipos is refilled for the current file type on each competition change, which
            ' clears the file kinds checked before.
            CargarTipoArchivosSDAPI(LstTipos, TipoArchSel)
            sidCompeSdapiSel = Trim(Lst1.SelectedItem.indicealfa)

            ' Type 1 can be accepted at once, type 2 must first get matches from a phase or a
            ' date, and type 3 does nothing yet.
            Select Case TipoArchSel
                Case 1

                    BtnAceptar.Visible = True

                Case 2

                    Frame4.Visible = True
                    ' The match list is emptied and stays hidden until a phase or a date fills it.
                    LstPar.Items.Clear()
                    LstPar.Visible = False
                    CargarFasesSDAPI(CbFases)
                    CbFases.Visible = True
                    DateTimePicker1.Visible = True

                Case 3
            End Select


        End If

    End Sub


    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click

        Dim j As Short
        Dim H As Short
        Dim t1 As String
        Dim t2 As String

        Select Case TipoArchSel

            Case 1
                ' Blocks only when no competition is selected and TxtIdElvitra also does not hold
                ' a number.
                If Lst1.SelectedIndex < 0 And IsNumeric(TxtIdElvitra.Text) = False Then

                    MsgBox("Hay que seleccionar una competición.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub

                End If

                If LstTipos.CheckedItems.Count = 0 Then

                    MsgBox("Hay que seleccionar algun tipo de archivo.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub

                End If

                Cursor = Cursors.WaitCursor

                '--- Bajar calendarios ---
                For j = 0 To LstTipos.CheckedItems.Count - 1

                    ' Only checked entries whose indicealfa is "MA1" start a calendar download;
                    ' any other checked kind is skipped.
                    If LstTipos.CheckedItems(j).indicealfa = "MA1" Then

                        '"MA1"	Calendario
                        CargarCalendarioSDAPI("soccerdata", Lst1.SelectedItem.indicealfa, Lst1.SelectedItem.nombre)

                    End If

                Next

                Cursor = Cursors.Default
                MsgBox("Fin de proceso, archivos generados en " & DiscoBase & "\Drasara\sdapi\nombre_competicion", MsgBoxStyle.Information, "Atención")

            Case 2

                If Lst1.SelectedIndex < 0 And IsNumeric(TxtIdElvitra.Text) = False Then

                    MsgBox("Hay que seleccionar una competición.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub

                End If

                If LstTipos.CheckedItems.Count = 0 Then

                    MsgBox("Hay que seleccionar algun tipo de archivo.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub

                End If

                If LstPar.CheckedItems.Count = 0 Then

                    MsgBox("Hay que seleccionar algun partido.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub

                End If

                Cursor = Cursors.WaitCursor

                '--- Bajar calendarios ---
                For j = 0 To LstTipos.CheckedItems.Count - 1

                    t1 = LstTipos.CheckedItems(j).indicealfa

                    '"MP1"	Informacion de partidos
                    For H = 0 To LstPar.CheckedItems.Count - 1

                        t2 = LstPar.CheckedItems(H).indicealfa

                        BajarArchivoTipoPartidoSdapi("soccerdata", t2, t1, Lst1.SelectedItem.nombre, LstPar.CheckedItems(H).nombre)

                    Next

                Next

                Cursor = Cursors.Default
                MsgBox("Fin de proceso, archivos generados en " & DiscoBase & "\Drasara\sdapi\nombre_competicion\json o xml", MsgBoxStyle.Information, "Atención")

            Case 3


        End Select

    End Sub

    Private Sub CbFases_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbFases.SelectedIndexChanged

        If CbFases.SelectedIndex > -1 Then

            BtnSel.Text = "Seleccionar todos"
            SelTodos = 0
            ' Phase indice 0 loads every match of the competition with an empty date filter; any
            ' other phase leaves LstPar as it is.
            If CbFases.SelectedItem.indice = 0 Then

                '--- Elegido sólo por fecha ---
                LstPar.Visible = True
                BtnAceptar.Visible = True
                Cursor = Cursors.WaitCursor

                DesCargarPartidosEnLista(LstPar, "soccerdata", Lst1.SelectedItem.indicealfa, Lst1.SelectedItem.nombre, "")
                BtnSel.Text = "Seleccionar todos"
                SelTodos = 0

                Cursor = Cursors.Default

            End If

        End If

    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged

        Dim MiCadena As String
        Dim MiFormato As String

        ' Without a competition there is nothing to query, because the call below reads
        ' Lst1.SelectedItem.
        If Lst1.SelectedIndex < 0 Then Exit Sub

        MiFormato = "{0:0000}"
        ' Year is padded to four digits and month and day to two, so month 3 becomes "03", giving
        ' a year-month-day string.
        MiCadena = String.Format(MiFormato, DateTimePicker1.Value.Date.Year) & "-" & String.Format("{0:00}", DateTimePicker1.Value.Date.Month) & "-" & String.Format("{0:00}", DateTimePicker1.Value.Date.Day)
        LstPar.Visible = True
        BtnAceptar.Visible = True

        Cursor = Cursors.WaitCursor

        DesCargarPartidosEnLista(LstPar, "soccerdata", Lst1.SelectedItem.indicealfa, Lst1.SelectedItem.nombre, MiCadena)
        ' After the list is refilled the toggle starts over, so the next BtnSel press checks all
        ' matches.
        BtnSel.Text = "Seleccionar todos"
        SelTodos = 0

        Cursor = Cursors.Default

    End Sub

    Private Sub BtnSel_Click(sender As Object, e As EventArgs) Handles BtnSel.Click

        Dim i As Short

        ' Each press flips SelTodos and the caption, then applies the matching check state to
        ' every item in LstPar.
        If SelTodos = 0 Then

            BtnSel.Text = "Desseleccionar todos"
            SelTodos = 1

            For i = 0 To LstPar.Items.Count - 1

                LstPar.SetItemChecked(i, True)

            Next i

        Else

            BtnSel.Text = "Seleccionar todos"
            SelTodos = 0
            For i = 0 To LstPar.Items.Count - 1

                LstPar.SetItemChecked(i, False)

            Next i

        End If

    End Sub


End Class
