''' <summary>
''' Lets the user correct the classification of one sub-test (QSel) of the test whose id is fetched
''' once at load. Load sets the captions, fills the difference-type combo and gets that id. The
''' first Paint then fills the DG1 grid with the current classification and fills LstPilotos with
''' the pilots. Picking a pilot opens Frame3 with that pilot's stored position and difference type.
''' CmdPasar validates and writes the entry through IncluirEnClf, and BtnEliminar removes it through
''' QuitarPilotoEnClf. Both point strPrueba.IdClf and IdSubPrb at this form's test and sub-test only
''' for that call, then restore them and re-list the grid.
''' </summary>
Public Class FrmCorregir
    ''' <summary>
    ''' Set to False in Load and to True on the first Paint, so the grid and pilot list are filled
    ''' once and not on every repaint.
    ''' </summary>
    Private bActivateC As Boolean
    ' Variables utilizadas para guardar las selecciones hechas
    ' en este Form.
    Private lNidSel As Int32
    Private NbSel As String

    ''' <summary>
    ''' Test id read once in Load; it is the IdPrb filter for the grid and lookups, and the IdClf
    ''' given to strPrueba around writes and deletes.
    ''' </summary>
    Private idPruebaClasificacion As Int32

    Private Sub BtnSalir_Click(sender As System.Object, e As System.EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    Private Sub FrmCorregir_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.Text = MensajesMotor(363) & Trim(QSel)
        Call Me.CenterToParent()

        BtnEliminar.Text = MensajesMotor(365)
        BtnSalir.Text = MensajesMotor(8)

        bActivateC = False

        ' carga las opciones de diferencia en un combo
        Try
            Frame1.Text = MensajesMotor(363)
            Frame2.Text = MensajesMotor(364) & "Q" & Trim(QSel)

            Dim wi As Short
            ' Adds seven entries from messages 135 to 141 with second argument wi + 1, so each
            ' entry's value is one above its combo position; LstPilotos_SelectedIndexChanged
            ' relies on that offset (stored TipoDif 7 shows as position 6).
            For wi = 0 To 6
                CbTipoDif.Items.Add(New ELista(MensajesMotor(135 + wi), wi + 1, ""))
            Next wi

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        ' Load runs before the first Paint, so this id is set before the grid is listed.
        idPruebaClasificacion = GetIdPruebaClasificacion()

    End Sub

    Private Sub FrmCorregir_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivateC = False Then
            bActivateC = True

            ' lista la clasificación actual
            PonerCabecerasGrid(DG1)
            ListarClasificacionDG(idPruebaClasificacion, QSel)

            ' lista los pilotos de esa base
            CargarPilotosDeBaseCarrera(LstPilotos)
        End If
    End Sub

    Sub PonerCabecerasGrid(DgTmp As DataGridView)

        ' The cells added in ListarClasificacionDG follow this same five-column order: position,
        ' bib number, name, time, pilot id.
        DgTmp.ColumnCount = 5
        DgTmp.ReadOnly = True

        DgTmp.Columns.Item(0).HeaderText = "Puesto"
        DgTmp.Columns.Item(0).Width = 40

        DgTmp.Columns.Item(1).HeaderText = "Dorsal"
        DgTmp.Columns.Item(1).Width = 40

        DgTmp.Columns.Item(2).HeaderText = "Nombre"
        DgTmp.Columns.Item(2).Width = 125

        DgTmp.Columns.Item(3).HeaderText = "Tiempo"
        DgTmp.Columns.Item(3).Width = 100

        DgTmp.Columns.Item(4).HeaderText = "NidPiloto"
        DgTmp.Columns.Item(4).Width = 60


        DgTmp.AllowUserToAddRows = False
        DgTmp.RowHeadersVisible = False
    End Sub

    ''' <summary>
    ''' Selects Clasificacion rows for one test and sub-test sorted by Puesto and adds one grid row
    ''' per record; for example idPrb 3 and iQSel 2 give the filter "IdPrb = 3  AND IdSubPrb = 2".
    ''' </summary>
    Sub ListarClasificacionDG(idPrb As Int16, iQSel As Int16)
        Dim Fila As DataGridViewRow
        Dim Columna As DataGridViewCell

        Dim rws() As DataRow
        Dim Condic As String, Orden As String


        Dim Dt As DataTable
        Dt = DsBaseDatos.Tables("Clasificacion")

        Condic = ""
        ' Cleared first because this is called again after every save and delete, and rows would
        ' otherwise pile up.
        DG1.Rows.Clear()

        Try
            Condic = "IdPrb = " & Trim(idPrb) & "  AND IdSubPrb = " & Trim(iQSel)
            Orden = "Puesto"      ' campo por el que se ordena la salida
            rws = Dt.Select(Condic, Orden)

            ' When nothing matches, Select returns an empty array whose UBound is -1, so the loop
            ' adds no rows and the grid stays empty.
            For ii As Int16 = 0 To UBound(rws)

                ' crea una fila:
                Fila = New DataGridViewRow

                ' crea cada celda
                ' Puesto
                Columna = New DataGridViewTextBoxCell
                Columna.Value = Trim(rws(ii).Item("Puesto"))
                Fila.Cells.Add(Columna)

                ' Dorsal
                Columna = New DataGridViewTextBoxCell
                Columna.Value = Trim(rws(ii).Item("Dorsal"))
                Fila.Cells.Add(Columna)

                ' Nombre del piloto
                Columna = New DataGridViewTextBoxCell
                Columna.Value = Trim(rws(ii).Item("Jugador"))
                Fila.Cells.Add(Columna)

                ' Tiempo empleado
                Columna = New DataGridViewTextBoxCell
                ' A null total time is shown as an empty cell; the other columns are trimmed as
                ' they stand.
                If Not IsDBNull(rws(ii).Item("TotalTiempo")) Then
                    Columna.Value = Trim(rws(ii).Item("TotalTiempo"))
                Else
                    Columna.Value = ""
                End If

                Fila.Cells.Add(Columna)

                ' NIDPiloto
                Columna = New DataGridViewTextBoxCell
                Columna.Value = Trim(rws(ii).Item("NIDJugador"))
                Fila.Cells.Add(Columna)

                DG1.Rows.Add(Fila)

            Next
        Catch ex As Exception
            MsgBox("ListarClasificacionDG, err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try


    End Sub

    Private Sub LstPilotos_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LstPilotos.SelectedIndexChanged
        ' Clearing the selection after a save or delete raises this event with index -1, which
        ' ends here.
        If LstPilotos.SelectedIndex < 0 Then Exit Sub

        Frame3.Visible = True ' habilita el Frame3
        Frame3.Enabled = True

        TxtPiloto.Text = LstPilotos.SelectedItem.nombre
        TxtNid.Text = LstPilotos.SelectedItem.indice
        ' Pilot id and name are kept in the form's fields as well as in the text boxes.
        lNidSel = LstPilotos.SelectedItem.indice
        NbSel = TxtPiloto.Text

        ' cambia el texto del frame3
        Frame3.Text = MensajesMotor(113) & " - " & TxtPiloto.Text

        If Frame3.Enabled = True Then

            ' puesto
            Dim Condic As String
            ' Finds this pilot's row in the current test and sub-test; the stored Puesto is shown,
            ' and "-1" is shown as blank.
            Condic = "NIDJugador = " & Trim(CInt(TxtNid.Text)) & " AND IdPrb = " & Trim(idPruebaClasificacion) & " AND IdSubPrb = " & Trim(QSel)
            _TxtPuesto_0.Text = GetColDeTabla("Clasificacion", "Puesto", Condic) ' esta la fija el pulso de intro.

            ' quita el - 1 si fuese ese el valor de puesto
            If Trim(_TxtPuesto_0.Text) = "-1" Then _TxtPuesto_0.Text = ""

            ' Selecting the whole text lets typing replace the loaded position at once.
            _TxtPuesto_0.Focus()
            _TxtPuesto_0.SelectionStart = 0
            _TxtPuesto_0.SelectionLength = Len(_TxtPuesto_0.Text)

            If DeporteElegido = TipoDeporte.mrcMX Then
                ' The third position label and box are hidden in both branches.
                _LabelPuesto_2.Visible = False
                _TxtPuesto_2.Visible = False
            Else
                _LabelPuesto_2.Visible = False
                _TxtPuesto_2.Visible = False
            End If

            ' tipodif
            Condic = "NIDJugador = " & Trim(CInt(TxtNid.Text)) & " AND IdPrb = " & Trim(idPruebaClasificacion) & " AND IdSubPrb = " & Trim(QSel)
            Dim st As Short
            ' Stored TipoDif 1 to 7 maps to combo positions 0 to 6 by subtracting 1. A value above
            ' the item count becomes -1, and so do 0 and negative values after the subtraction.
            ' For example 7 gives 6, while 9 gives -1 and then falls to position 5. Setting the
            ' index also runs CbTipoDif_SelectedIndexChanged, which resets the input boxes.
            st = CShort(GetColDeTabla("Clasificacion", "TipoDif", Condic))

            If st > CbTipoDif.Items.Count Then
                st = -1
            Else
                st -= 1
            End If

            CbTipoDif.SelectedIndex = st
            If CbTipoDif.SelectedIndex = -1 Then CbTipoDif.SelectedIndex = 5

            _TxtPuesto_0.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Validates the position, resolves the difference type into the shared TipoDiff, builds the
    ''' difference value and its description, then writes the pilot's entry and refreshes the grid.
    ''' </summary>
    Private Sub CmdPasar_Click(sender As System.Object, e As System.EventArgs) Handles CmdPasar.Click

        Dim sDiferencia As String

        Dim sDescTipoDif As String
        Dim iTipoDif As Short

        Dim Err = ""


        sDescTipoDif = ""

        ' Chequear requerimientos del campos

        ' chequea si es el primer clasificado para permitir dejar vacío el tipo de diferencia
        If Not IsNumeric(Trim(_TxtPuesto_0.Text)) OrElse CShort(Trim(_TxtPuesto_0.Text)) <= 0 Then
            ' The position must be numeric and greater than zero before anything else is checked.
            MsgBox(MensajesMotor(151), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End If

        ' Only a first-placed pilot with no type selected gets type 0; otherwise the type is the
        ' selected entry's value, 1 to 7.
        If CbTipoDif.SelectedIndex = -1 And CShort(Trim(_TxtPuesto_0.Text)) = 1 Then
            TipoDiff = 0
        Else
            TipoDiff = CbTipoDif.SelectedItem.indice
        End If

        ' Only positions other than 1 are checked here. Types 2 to 5 need a numeric value in
        ' _TxtPuesto_1, type 7 needs a time other than blank or "0:00,000", and types 1 and 6 need
        ' nothing.
        If CShort(Trim(_TxtPuesto_0.Text)) <> 1 Then

            ' chequea requerimientos para otros clasificados
            Select Case TipoDiff
                Case 0
                    ' Debe estar en blanco No chequea Vuelta

                Case 1, 6

                Case 2, 3, 4, 5
                    ' chequea requerimientos para sDiferencia
                    If Trim(_TxtPuesto_0.Text) = "" Or Not IsNumeric(_TxtPuesto_1.Text) Then
                        MsgBox(MensajesMotor(154), MsgBoxStyle.Critical, MensajesMotor(14))
                        Exit Sub
                    End If

                Case 7
                    ' chequea requerimientos para sDiferencia
                    If Trim(MskTTotal.Text) = "" Or Trim(MskTTotal.Text) = "0:00,000" Then
                        MsgBox(MensajesMotor(154), MsgBoxStyle.Critical, MensajesMotor(14))
                        Exit Sub
                    End If
            End Select

        Else
            ' es el primer clasificado al que ponemos una Dif por tiempo, no cheuqeamos
        End If

        ' comprueba el formato del tiempo de llegada
        If TipoDiff = 7 Then
            ' Time type 7 takes the difference from the mask box; every other type takes it from
            ' _TxtPuesto_1.
            sDiferencia = MskTTotal.Text
        Else
            sDiferencia = Trim(_TxtPuesto_1.Text)
        End If

        ' For first place, a time difference is kept with its description; any other type is
        ' cleared to type 0 with an empty difference and an empty description.
        If Trim(_TxtPuesto_0.Text) = "1" Then
            If TipoDiff <> 7 Then
                sDescTipoDif = ""
                TipoDiff = 0
                sDiferencia = ""
            Else
                sDescTipoDif = Trim(MskTTotal.Text) & " " & MensajesMotor(150)
            End If
        Else

            ' carga segun vaya el tipo
            Select Case CShort(CbTipoDif.SelectedItem.indice)
                ' This switch reads the selected combo entry, not TipoDiff. Types 2 to 5 prefix
                ' the typed number and strip every comma and period from the whole text; for
                ' example "1,5" becomes "15" followed by the message. Type 1 also empties the
                ' difference.
                Case 1
                    sDescTipoDif = MensajesMotor(144)
                    sDiferencia = ""
                Case 2
                    sDescTipoDif = Trim(_TxtPuesto_1.Text) & " " & MensajesMotor(145)
                    ' quita posible ',' o '.'
                    sDescTipoDif = Replace(sDescTipoDif, ",", "")
                    sDescTipoDif = Replace(sDescTipoDif, ".", "")
                Case 3
                    sDescTipoDif = Trim(_TxtPuesto_1.Text) & " " & MensajesMotor(146)
                    ' quita posible ',' o '.'
                    sDescTipoDif = Replace(sDescTipoDif, ",", "")
                    sDescTipoDif = Replace(sDescTipoDif, ".", "")
                Case 4
                    sDescTipoDif = Trim(_TxtPuesto_1.Text) & " " & MensajesMotor(147)
                    ' quita posible ',' o '.'
                    sDescTipoDif = Replace(sDescTipoDif, ",", "")
                    sDescTipoDif = Replace(sDescTipoDif, ".", "")
                Case 5
                    sDescTipoDif = Trim(_TxtPuesto_1.Text) & " " & MensajesMotor(148)
                    ' quita posible ',' o '.'
                    sDescTipoDif = Replace(sDescTipoDif, ",", "")
                    sDescTipoDif = Replace(sDescTipoDif, ".", "")
                Case 6
                    sDescTipoDif = MensajesMotor(149)
                    ' quita posible ',' o '.'
                    sDescTipoDif = Replace(sDescTipoDif, ",", "")
                    sDescTipoDif = Replace(sDescTipoDif, ".", "")
                Case 7
                    sDescTipoDif = Trim(MskTTotal.Text) & " " & MensajesMotor(150)
            End Select

        End If

        ' Both branches pass -1 for this value.
        If DeporteElegido = TipoDeporte.mrcMX And strPrueba.IdClf = 1 Then
            iTipoDif = -1 ' NO PROCEDE de tabla Clasificación, da el dato referenciado de otro hay en tabla Orden
        Else
            iTipoDif = -1 ' no procede
        End If

        ' Escribir en Clasificación
        ' Obtiene el nombre del piloto
        Dim sNomPiloto As String
        ' The name is read from the Pilotos table by pilot id, not taken from the text box.
        sNomPiloto = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", CInt(TxtNid.Text))
        Dim iQSelQueda As Int16, iIdClfQueda As Int16
        ' The current strPrueba test and sub-test are saved so they can be restored right after
        ' IncluirEnClf runs against this form's ones.
        iQSelQueda = strPrueba.IdSubPrb
        iIdClfQueda = strPrueba.IdClf
        strPrueba.IdClf = idPruebaClasificacion
        strPrueba.IdSubPrb = QSel
        ' Passes pilot id, name, position, difference, type, description, -1, 0 and the Err
        ' string.
        Call IncluirEnClf(CInt(TxtNid.Text), sNomPiloto, CShort(Trim(_TxtPuesto_0.Text)), sDiferencia, TipoDiff, sDescTipoDif, iTipoDif, 0, Err)
        strPrueba.IdClf = iIdClfQueda
        strPrueba.IdSubPrb = iQSelQueda


        ' lista la clasificación actual
        ListarClasificacionDG(idPruebaClasificacion, QSel)

        ' Hides the edit frame and clears the list selection, which re-raises the list event with
        ' -1 so nothing reloads.
        Frame3.Visible = False
        LstPilotos.Enabled = True
        If LstPilotos.SelectedIndex > -1 Then LstPilotos.SetSelected(LstPilotos.SelectedIndex, False)

    End Sub

    Private Sub CbTipoDif_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CbTipoDif.SelectedIndexChanged
        ' Position 6 (value 7, time) shows the mask box preset to "0.00.000"; every other
        ' position, including 5, shows an emptied _TxtPuesto_1.
        Select Case CbTipoDif.SelectedIndex
            Case 5
                MskTTotal.Visible = False
                _TxtPuesto_1.Visible = True
                _TxtPuesto_1.Text = ""
            Case 6
                _TxtPuesto_1.Visible = False
                MskTTotal.Visible = True
                MskTTotal.TextMaskFormat = MaskFormat.IncludePromptAndLiterals
                MskTTotal.Text = "0.00.000"
            Case Else
                MskTTotal.Visible = False
                _TxtPuesto_1.Visible = True
                _TxtPuesto_1.Text = ""
        End Select

    End Sub

    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub BtnEliminar_Click(sender As System.Object, e As System.EventArgs) Handles BtnEliminar.Click
        ' Works on the list selection, so nothing happens when no pilot is selected.
        If LstPilotos.SelectedIndex < 0 Then Exit Sub

        ' elimina el piloto seleccionado en clasificación

        Dim iQSelQueda As Int16, iIdClfQueda As Int16
        ' Same save, swap and restore of strPrueba as in CmdPasar_Click, so QuitarPilotoEnClf acts
        ' on this form's test and sub-test.
        iQSelQueda = strPrueba.IdSubPrb
        iIdClfQueda = strPrueba.IdClf

        strPrueba.IdClf = idPruebaClasificacion
        strPrueba.IdSubPrb = QSel

        QuitarPilotoEnClf(LstPilotos.SelectedItem.indice)

        strPrueba.IdClf = iIdClfQueda
        strPrueba.IdSubPrb = iQSelQueda


        ' lista la clasificación actual
        ListarClasificacionDG(idPruebaClasificacion, QSel)

        Frame3.Visible = False
        LstPilotos.Enabled = True
        If LstPilotos.SelectedIndex > -1 Then LstPilotos.SetSelected(LstPilotos.SelectedIndex, False)

    End Sub
End Class
