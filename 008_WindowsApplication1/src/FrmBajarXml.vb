' Lets the user pick a season, a file type and a competition and, for some types, matches or
' teams, then fetches XML files for each checked file kind. Choices pass through form fields and
' through shared variables (lIdCElvitraSel, iTemporadaSel, FechaHoy). The list and button handlers
' set them and BtnAceptar_Click reads them. TipoArchSel, taken from CbTipoAr, picks one of three
' modes: 1 fetches per competition, 2 per match, 3 per team. Frames start hidden and appear step
' by step, so controls are used in order: season, type, competition (from Lst1 or a typed id),
' filters, then Aceptar.
Imports System.Windows.Forms

Public Class FrmBajarXml
    Private bActivateB As Boolean
    ''' <summary>
    ''' Mode taken from the indice of the chosen CbTipoAr item. It is 0 until a type is chosen, and
    ''' only 1, 2 and 3 have branches in the Select Case blocks.
    ''' </summary>
    Private TipoArchSel As Short
    Private idSeasonSel As Integer
    ''' <summary>
    ''' Select-all toggle for BtnSel, 0 or 1, where 1 means the last click checked every item. It is
    ''' reset to 0 wherever LstPar is refilled, so the button text stays in step.
    ''' </summary>
    Private SelTodos As Short
    Private idCodGs As Integer
    ''' <summary>
    ''' Sort flag, 0 or 1, passed to ListaCompeticionesFromElvitra and flipped by Rb1.
    ''' </summary>
    Private iTipoOrden As Short
    Private idCompeElvitraSel As Integer
    
    ''' <summary>
    ''' Hides the later steps so they only appear as earlier choices are made. It then fills the
    ''' type and season combos and resets the mode, the toggle and the shared lCodCSel.
    ''' </summary>
    Private Sub FrmBajarXml_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.CenterToParent()
        Me.Frame2.Visible = False
        Me.Frame3.Visible = False
        Me.Frame4.Visible = False
        Me.BtnAceptar.Visible = False
        Me.bActivateB = False
        Me.Text = "Descargar archivos Xml de Elvitra"
        CargarTiposArchivo(Me.CbTipoAr)
        CargarTemporadas(Me.CbTemp)
        Me.TipoArchSel = 0
        Me.SelTodos = 0
        lCodCSel = 0
        Me.iTipoOrden = 1
        Me.Rb1.Text = "Ordenar competiciones por nombre"
    End Sub

    Private Sub CbTipoAr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbTipoAr.SelectedIndexChanged
        ' The season is checked first because the competition list below is loaded for it. Without
        ' a season, SelectedItem would be Nothing.
        If Me.CbTemp.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar una temporada.", 16, "Atención")
            Exit Sub
        End If
        If Me.CbTipoAr.SelectedIndex > -1 Then
            Me.TipoArchSel = Me.CbTipoAr.SelectedItem.indice
            Me.Frame2.Visible = True
            Me.Frame2.Text = "id Elvitra - Nombre"
            ' Lst1 is reloaded on every type change, and the typed id is cleared so an old one is
            ' not reused.
            ListaCompeticionesFromElvitra(Me.Lst1, Me.iTipoOrden, Me.CbTemp.SelectedItem.indice)
            Me.TxtIdElvitra.Text = ""
        End If
    End Sub

    Private Sub Lst1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lst1.SelectedIndexChanged
        Dim aaa As String

        If Me.CbTemp.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar una temporada.", 16, "Atención")
            Exit Sub
        End If

        If Me.Lst1.SelectedIndex > -1 Then
            Me.Frame3.Visible = True
            Me.TxtIdElvitra.Text = ""
            CargarTipoArchivos(Me.LstTipos, Me.TipoArchSel)
            ' Competition and season go into shared variables that BtnAceptar_Click reads later.
            ' They must be set here or in BtnCompe_Click before accepting.
            lIdCElvitraSel = Me.Lst1.SelectedItem.indice
            iTemporadaSel = Me.CbTemp.SelectedItem.indice
            Select Case Me.TipoArchSel
                Case 1
                    Me.BtnAceptar.Visible = True

                Case 2 ' son programaciones
                    ' Mode 2 fetches the competition's f1 file, loads its matches from the local
                    ' path and fills CbFases and CbJornada. LstPar stays hidden until a date,
                    ' phase or round is chosen.
                    BajarArchivoTipoCompeticion(lIdCElvitraSel, iTemporadaSel, "f1")
                    aaa = GetPathArchicoF1(lIdCElvitraSel, iTemporadaSel)
                    CargarPartidosF1(aaa)
                    Me.Frame4.Visible = True
                    Me.LstPar.Visible = False
                    CargarDSFasesJornadas(Me.CbFases, Me.CbJornada)
                    Me.CbFases.Visible = True
                    Me.CbJornada.Visible = True
                    Me.FrameJ.Text = "Selecciona Fase - Jornada"
                    Me.FrameJ.Visible = True
                    Me.DateTimePicker1.Visible = True
                Case 3 ' son partidos
                    Me.Frame4.Visible = True
                    Me.LstPar.Visible = True
                    Me.DateTimePicker1.Visible = False
                    Me.FrameJ.Visible = False
                    ' Mode 3 loads the same f1 data but fills LstPar with teams at once. That is
                    ' why Aceptar shows straight away and the date and filter controls are hidden.
                    BajarArchivoTipoCompeticion(lIdCElvitraSel, iTemporadaSel, "f1")
                    aaa = GetPathArchicoF1(lIdCElvitraSel, iTemporadaSel)
                    CargarPartidosF1(aaa)
                    DSCargarEquipos(Me.LstPar)
                    Me.BtnAceptar.Visible = True

            End Select
        End If

    End Sub

    Private Sub BtnSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSel.Click
        Dim i As Short
        ' Checks or unchecks every item of LstPar, and the button text names the action the next
        ' click will take.
        If Me.SelTodos = 0 Then
            Me.BtnSel.Text = "Desseleccionar todos"
            Me.SelTodos = 1
            For i = 0 To Me.LstPar.Items.Count - 1
                Me.LstPar.SetItemChecked(i, True)
            Next
        Else
            Me.BtnSel.Text = "Seleccionar todos"
            Me.SelTodos = 0
            For i = 0 To Me.LstPar.Items.Count - 1
                Me.LstPar.SetItemChecked(i, False)
            Next
        End If

    End Sub

    Private Sub DateTimePicker1_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.CloseUp

        ' FechaHoy is built as zero-padded year-month-day, so month 3 becomes 03 and year 7
        ' becomes 0007.
        FechaHoy = String.Format("{0:0000}", Me.DateTimePicker1.Value.Date.Year)
        FechaHoy = FechaHoy & "-" & String.Format("{0:00}", Me.DateTimePicker1.Value.Date.Month)
        FechaHoy = FechaHoy & "-" & String.Format("{0:00}", Me.DateTimePicker1.Value.Date.Day)
        Me.LstPar.Visible = True
        Me.BtnAceptar.Visible = True
        ' Clearing both combos raises their SelectedIndexChanged handlers, which do nothing at -1.
        ' The list below is therefore filtered by date alone.
        Me.CbJornada.SelectedIndex = -1
        Me.CbFases.SelectedIndex = -1

        DSListarPartidos(Me.LstPar, FechaHoy, "", "")

        ' LstPar was just refilled with nothing checked, so the toggle is reset to match.
        Me.BtnSel.Text = "Seleccionar todos"
        Me.SelTodos = 0
    End Sub

    Private Sub DateTimePicker1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.TextChanged

    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

    End Sub

    Private Sub CbJornada_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbJornada.SelectedIndexChanged
        If Me.CbJornada.SelectedIndex > -1 Then
            Dim sFase As String = ""
            ' The phase filter is optional: with no phase chosen an empty string is passed and the
            ' listing uses the round alone.
            If Me.CbFases.SelectedIndex > -1 Then sFase = Me.CbFases.SelectedItem.indicealfa
            Me.LstPar.Visible = True
            Me.BtnAceptar.Visible = True
            DSListarPartidos(Me.LstPar, "", sFase, Me.CbJornada.SelectedItem.indicealfa)
        End If
    End Sub


    Private Sub CbFases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbFases.SelectedIndexChanged
        If Me.CbFases.SelectedIndex > -1 Then
            ' Lists with no filters first. When the phase item's indice is 0, it lists that phase
            ' alone and hides CbJornada; any other phase waits for a round in CbJornada.
            DSListarPartidos(Me.LstPar, "", "", "")
            Me.BtnSel.Text = "Seleccionar todos"
            Me.SelTodos = 0
            If Me.CbFases.SelectedItem.indice = 0 Then
                Me.LstPar.Visible = True
                Me.BtnAceptar.Visible = True
                Me.CbJornada.Visible = False
                DSListarPartidos(Me.LstPar, "", Me.CbFases.SelectedItem.indicealfa, "")
                Me.BtnSel.Text = "Seleccionar todos"
                Me.SelTodos = 0
            Else
                Me.CbJornada.Visible = True
            End If
        End If
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim i As Short
        Dim j As Short
        Dim iIdpart As Integer
        Dim sTipoArch As String

        ' Each mode checks its inputs in order and stops at the first missing one, before any
        ' download starts.
        Select Case Me.TipoArchSel
            Case 1
                ' Either a list selection or a numeric typed id passes this check. The download
                ' uses lIdCElvitraSel, which is set by whichever of Lst1 or BtnCompe ran last.
                If Me.Lst1.SelectedIndex < 0 And IsNumeric(Me.TxtIdElvitra.Text) = False Then
                    MsgBox("Hay que seleccionar una competición.", 16, "Atención")
                    Exit Sub
                End If
                If Me.LstTipos.CheckedItems.Count = 0 Then
                    MsgBox("Hay que seleccionar algun tipo de archivo.", 16, "Atención")
                    Exit Sub
                End If
                ' Mode 1 rereads the season from CbTemp, while modes 2 and 3 use the iTemporadaSel
                ' stored when the competition was chosen.
                iTemporadaSel = Me.CbTemp.SelectedItem.INDICE
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                For i = 0 To Me.LstTipos.CheckedItems.Count - 1
                    sTipoArch = Me.LstTipos.CheckedItems.Item(i).indicealfa
                    ' One download is made per checked file kind, for the whole competition.
                    BajarArchivoTipoCompeticion(lIdCElvitraSel, iTemporadaSel, sTipoArch)
                Next
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MsgBox("Fin de proceso, archivos generados en " & DiscoBase & "\drasara\elvitra\Xml\" & Trim(lIdCElvitraSel), MsgBoxStyle.Information, "Atención")
            Case 2
                If Me.Lst1.SelectedIndex < 0 And IsNumeric(Me.TxtIdElvitra.Text) = False Then
                    MsgBox("Hay que seleccionar una competición.", 16, "Atención")
                    Exit Sub
                End If
                If Me.LstTipos.CheckedItems.Count = 0 Then
                    MsgBox("Hay que seleccionar algun tipo de archivo.", 16, "Atención")
                    Exit Sub
                End If
                If Me.LstPar.CheckedItems.Count = 0 Then
                    MsgBox("Hay que seleccionar algun partido.", 16, "Atención")
                    Exit Sub
                End If
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' Nested loops make one call per checked kind and checked match, so 2 kinds and 3
                ' matches give 6 calls. Each match passes both its numeric indice and its string
                ' indicealfa.
                For i = 0 To Me.LstTipos.CheckedItems.Count - 1
                    sTipoArch = Me.LstTipos.CheckedItems.Item(i).indicealfa
                    For j = 0 To Me.LstPar.CheckedItems.Count - 1
                        iIdpart = Me.LstPar.CheckedItems.Item(j).indice
                        BajarArchivoTipoPartido(lIdCElvitraSel, iTemporadaSel, sTipoArch, iIdpart, Me.LstPar.CheckedItems.Item(j).indicealfa)
                    Next
                Next
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MsgBox("Fin de proceso, archivos generados en " & DiscoBase & "\drasara\elvitra\Xml\" & Trim(lIdCElvitraSel), MsgBoxStyle.Information, "Atención")
            Case 3
                If Me.Lst1.SelectedIndex < 0 And IsNumeric(Me.TxtIdElvitra.Text) = False Then
                    MsgBox("Hay que seleccionar una competición.", 16, "Atención")
                    Exit Sub
                End If
                If Me.LstTipos.CheckedItems.Count = 0 Then
                    MsgBox("Hay que seleccionar algun tipo de archivo.", 16, "Atención")
                    Exit Sub
                End If
                If Me.LstPar.CheckedItems.Count = 0 Then
                    MsgBox("Hay que seleccionar algun equipo.", 16, "Atención")
                    Exit Sub
                End If
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                For i = 0 To Me.LstTipos.CheckedItems.Count - 1
                    sTipoArch = Me.LstTipos.CheckedItems.Item(i).indicealfa
                    For j = 0 To Me.LstPar.CheckedItems.Count - 1
                        iIdpart = Me.LstPar.CheckedItems.Item(j).indice
                        ' Same nested loop as mode 2, but LstPar holds teams here and only their
                        ' indice is passed.
                        BajarArchivoTipoEquipo(lIdCElvitraSel, iTemporadaSel, sTipoArch, iIdpart)
                    Next
                Next
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MsgBox("Fin de proceso, archivos generados en " & DiscoBase & "\drasara\elvitra\Xml\" & Trim(lIdCElvitraSel), MsgBoxStyle.Information, "Atención")
        End Select

    End Sub


    Private Sub Rb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb1.CheckedChanged
        ' Rb1 works as a push button: each check flips iTipoOrden, relabels the button and
        ' unchecks it, so the next click raises Checked again. The unchecking also raises this
        ' handler, but this test ignores it.
        If Me.Rb1.Checked = True Then
            If Me.iTipoOrden = 0 Then
                Me.iTipoOrden = 1
                Me.Rb1.Text = "Ordenar competiciones por nombre"
            Else
                Me.iTipoOrden = 0
                Me.Rb1.Text = "Ordenar competiciones por id"
            End If
            Me.Rb1.Checked = False
            ' The list is reloaded only when a season is chosen; otherwise the new order applies
            ' on the next type change.
            If Me.CbTemp.SelectedIndex > -1 Then
                ListaCompeticionesFromElvitra(Me.Lst1, Me.iTipoOrden, Me.CbTemp.SelectedItem.indice)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets a competition id be typed instead of picked in Lst1, then sets up the same
    ''' mode-specific controls as Lst1_SelectedIndexChanged.
    ''' </summary>
    Private Sub BtnCompe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCompe.Click
        Dim sFile As String

        ' The text is checked before it is assigned to lIdCElvitraSel, so a non-numeric id never
        ' reaches the downloads.
        If IsNumeric(Me.TxtIdElvitra.Text) = False Then
            MsgBox("EL ID DECOMPETICION DE ELVITRA TIENE QUE SER NUMERICO", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        Me.Frame3.Visible = True
        lIdCElvitraSel = Me.TxtIdElvitra.Text
        iTemporadaSel = Me.CbTemp.SelectedItem.indice
        Call CargarTipoArchivos(Me.LstTipos, Me.TipoArchSel)
        Select Case Me.TipoArchSel
            Case 1
                Me.BtnAceptar.Visible = True
            Case 2 ' son programaciones
                ' The matches are loaded from the path the download returns, rather than from
                ' GetPathArchicoF1.
                sFile = BajarArchivoTipoCompeticion(lIdCElvitraSel, iTemporadaSel, "f1")
                CargarPartidosF1(sFile)
                Me.Frame4.Visible = True
                Me.LstPar.Visible = False
                CargarDSFasesJornadas(Me.CbFases, Me.CbJornada)
                Me.CbFases.Visible = True
                Me.CbJornada.Visible = True
                Me.FrameJ.Text = "Selecciona Fase - Jornada"
                Me.DateTimePicker1.Visible = True
            Case 3 ' son partidos
                Me.Frame4.Visible = True
                Me.DateTimePicker1.Visible = False
                Me.FrameJ.Visible = False
                ' As in Lst1's handler, mode 3 fills LstPar with teams and shows Aceptar at once.
                sFile = BajarArchivoTipoCompeticion(lIdCElvitraSel, iTemporadaSel, "f1")
                CargarPartidosF1(sFile)
                DSCargarEquipos(Me.LstPar)
                Me.BtnAceptar.Visible = True
        End Select
    End Sub
End Class
