''' <summary>
''' Lets the user list and edit the rows of the "Itos" table in the shared dataset DsBaseDatos
''' through the grid DG1, whose columns PonerCabecerarasDg_Clf sets up and which RellenarDG_Clf
''' fills. The value of iFormatoProcedencia picks the mode: 204 allows adding, selecting, marking as
''' deleted and modifying rows, while 203 only lists them. Load sets the captions, and the first
''' Paint loads the data. Clicking a cell highlights a row, copies its values into Txt1, Txt2 and
''' Cb1, and switches Btn1 from adding to deleting; Btn1 and BtnModif then change the table, and the
''' grid is rebuilt after each change.
''' </summary>
Public Class FrmEtpa
    ''' <summary>
    ''' Set True by the first Paint so the grid is loaded only once; Load clears it.
    ''' </summary>
    Private bActivateClf As Boolean
    ''' <summary>
    ''' Index of the highlighted grid row, or -1 when none is selected; used to remove the old
    ''' highlight and to find the row Btn1 deletes.
    ''' </summary>
    Private OldRowSel As Short
    ''' <summary>
    ''' True means Btn1 appends a new row from the inputs; False means it marks the selected row as
    ''' deleted.
    ''' </summary>
    Private bAnadirClf As Boolean

    Private Sub FrmEtpa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        bActivateClf = False
        OldRowSel = 0
        iClfElegida = 0
        Select Case iFormatoProcedencia
            Case 204 'Tipos de Clasificación
                Me.Text = MensajesCiclismo(45)
            Case 203 'ITOS de Clasificación
                Frame2.Visible = False
                Me.Text = MensajesCiclismo(47)
                ' The grid moves up into the space left by the hidden Frame2.
                DG1.Top = Frame2.Top
        End Select
    End Sub

    Private Sub FrmEtpa_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' Paint fires on every repaint, so without this flag the grid would be reloaded and the
        ' selection reset each time.
        If bActivateClf = False Then
            bActivateClf = True
            OldRowSel = 0
            Select Case iFormatoProcedencia
                Case 204   'Tipos de Clasificacion
                    CargarTiposClasificacion(Cb1) 'Para que tenga los datos del combo
                    PonerCabecerarasDg_Clf()
                    RellenarDG_Clf(DG1)
                    Btn1.Text = MensajesCiclismo(40)
                    ' The form opens in add mode.
                    bAnadirClf = True
                    Label3.Text = MensajesCiclismo(43) 'Etiquetas
                    Label1.Text = MensajesCiclismo(41)
                    Label2.Text = MensajesCiclismo(42)
                    Frame1.Text = MensajesCiclismo(45)
                    Btn2.Text = MensajesCiclismo(44)
                Case 203  'Itos  de la Clsificación
                    ' Mode 203 only fills the grid and sets no captions or button texts.
                    PonerCabecerarasDg_Clf()
                    RellenarDG_Clf(DG1)
            End Select

        End If
    End Sub

    Private Sub Btn2_Click(sender As Object, e As EventArgs)

    End Sub

    Public Sub PonerCabecerarasDg_Clf()
        ' Five columns are created, but header text is set only for the first four.
        DG1.ColumnCount = 5
        DG1.Columns(0).Width = 30
        DG1.Columns(1).Width = 100
        DG1.Columns(2).Width = 40
        DG1.Columns(3).Width = 400
        DG1.Columns(4).Width = 10
        DG1.Columns(0).HeaderText = MensajesCiclismo(31)
        DG1.Columns(1).HeaderText = MensajesCiclismo(32)
        DG1.Columns(2).HeaderText = MensajesCiclismo(33)
        DG1.Columns(3).HeaderText = MensajesCiclismo(34)

    End Sub

    Private Sub DG1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick
        Dim tablaEtapas As DataTable
        Dim sFiltro As String
        Dim indexRow As Short
        Dim iIdElegido As Integer
        tablaEtapas = DsBaseDatos.Tables("Itos")
        indexRow = DG1.CurrentRow.Index
        Select Case iFormatoProcedencia
            Case 204
                ' After a deletion OldRowSel is -1, so no row is cleared. At start it is 0, so the
                ' first click clears row 0.
                If OldRowSel >= 0 Then
                    DG1.Rows(OldRowSel).DefaultCellStyle.BackColor = Color.White
                End If
                DG1.Rows(indexRow).DefaultCellStyle.BackColor = Color.Yellow
                OldRowSel = indexRow
                bAnadirClf = False
                Btn1.Text = MensajesCiclismo(38)
                Btn1.Visible = True
                ' Column 0 holds the row ID. Trim gives a string that is converted back to
                ' Integer, so " 7" becomes 7 and the filter becomes "ID = 7".
                iIdElegido = Trim(DG1.Item(0, OldRowSel).Value)
                sFiltro = "ID = " & Trim(iIdElegido)
                Dim rows() As DataRow
                rows = tablaEtapas.Select(sFiltro)
                If rows.Count > 0 Then
                    Txt1.Text = rows(0)("KM")
                    Txt2.Text = rows(0)("Descripcion")
                    Dim i As Int16
                    ' Selects the combo item whose indice equals the row's Tipo. The loop does not
                    ' stop at a match, so the last matching item wins. If nothing matches, the
                    ' previous selection stays.
                    For i = 0 To Cb1.Items.Count - 1
                        If Cb1.Items(i).indice = rows(0)("Tipo") Then
                            Cb1.SelectedIndex = i
                        End If
                    Next
                End If
                ' Modify is offered only once a row has been picked.
                BtnModif.Visible = True
            Case 203  'Itos  de la Clsificación
        End Select
    End Sub

    Private Sub Btn2_Click_1(sender As Object, e As EventArgs) Handles Btn2.Click
        Me.Close()
    End Sub

    Private Sub Btn1_Click_1(sender As Object, e As EventArgs) Handles Btn1.Click
        Dim iIDVuelta As Integer
        Dim sFiltro As String
        Dim sFiltro2 As String
        Dim tablaEtapas As DataTable
        tablaEtapas = DsBaseDatos.Tables("Itos")
        Select Case iFormatoProcedencia
            Case 204
                Dim newRow As DataRow
                Dim rows() As DataRow
                If bAnadirClf = False Then
                    If OldRowSel > -1 Then
                        iIDVuelta = Trim(DG1.Item(0, OldRowSel).Value)
                        sFiltro = "ID = " & Trim(iIDVuelta)
                        rows = tablaEtapas.Select(sFiltro)
                        If rows.Count > 0 Then
                            ' Rows with Borrado 5 or 6 are refused. Other rows get Borrado = 1 and
                            ' are flagged rather than removed from the table. Either way the
                            ' button returns to add mode.
                            If rows(0)("Borrado") = 5 Or rows(0)("Borrado") = 6 Then
                                MsgBox(MensajesCiclismo(137), MsgBoxStyle.Critical, MensajesMotor(14))
                            Else
                                rows(0)("Borrado") = 1
                            End If
                        End If
                        ' OldRowSel at -1 marks that no row is selected.
                        OldRowSel = -1
                    End If
                    Btn1.Text = MensajesCiclismo(40)
                    bAnadirClf = True
                Else
                    ' If any of the three checks fails, the same message is shown and Exit Select
                    ' skips the grid refresh.
                    If Cb1.SelectedIndex < 0 Then
                        MsgBox(MensajesCiclismo(39), MsgBoxStyle.Critical, MensajesMotor(14))
                        Exit Select
                    Else
                        If IsNumeric(Txt1.Text) = False Then
                            MsgBox(MensajesCiclismo(39), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Select
                        Else
                            If Trim(Txt2.Text) = "" Then
                                MsgBox(MensajesCiclismo(39), MsgBoxStyle.Critical, MensajesMotor(14))
                                Exit Select
                            Else
                                ' The new ID is the highest existing ID plus one. For IDs 1, 2 and
                                ' 5 it is 6; if there are no IDs above 0 it is 1.
                                sFiltro = "ID > 0"
                                sFiltro2 = "ID DESC"
                                rows = tablaEtapas.Select(sFiltro, sFiltro2)
                                If rows.Count > 0 Then
                                    iIDVuelta = rows(0)("ID") + 1
                                Else
                                    iIDVuelta = 1
                                End If
                                newRow = tablaEtapas.NewRow()
                                ' The specific fields are set after InicializarRowDS, so they
                                ' override whatever it writes.
                                InicializarRowDS(newRow)
                                newRow("ID") = iIDVuelta
                                newRow("Borrado") = 0
                                ' CShort rounds decimals, so "12.6" becomes 13. Numbers outside
                                ' the Short range throw an OverflowException.
                                newRow("Km") = CShort(Txt1.Text)
                                newRow("Descripcion") = Trim(Txt2.Text)
                                newRow("Tipo") = Cb1.SelectedItem.indice
                                tablaEtapas.Rows.Add(newRow)
                                ' The inputs are cleared, ready for the next entry.
                                Cb1.SelectedIndex = -1
                                Txt1.Text = ""
                                Txt2.Text = ""
                            End If
                        End If
                    End If
                End If
                ' The grid is rebuilt after both adding and deleting, so it reflects the changed
                ' table.
                PonerCabecerarasDg_Clf()
                RellenarDG_Clf(DG1)
            Case 203  'Itos  de la Clsificación
        End Select
    End Sub

    Private Sub BtnModif_Click(sender As Object, e As EventArgs) Handles BtnModif.Click
        Dim tablaItos As DataTable
        Dim sFiltro As String
        Dim indexRow As Short
        Dim iIdElegido As Integer
        tablaItos = DsBaseDatos.Tables("Itos")
        ' The grid's current row is used here, not OldRowSel.
        indexRow = DG1.CurrentRow.Index
        iIdElegido = Trim(DG1.Item(0, indexRow).Value)
        sFiltro = "ID = " & Trim(iIdElegido)
        Dim rows() As DataRow
        rows = tablaItos.Select(sFiltro)
        If rows.Count > 0 Then
            If IsNumeric(Txt1.Text) = False Then
                MsgBox(MensajesCiclismo(39), MsgBoxStyle.Critical, MensajesMotor(14))
                Exit Sub
            End If
            ' Only KM and the description are written back. The combo's type is not saved, and an
            ' empty description is accepted here.
            rows(0)("KM") = CShort(Txt1.Text)
            rows(0)("Descripcion") = Trim(Txt2.Text)
        End If
        ' This confirmation appears even when no row matched the ID.
        MsgBox("Ito modificado.", vbInformation, "Atención")
        BtnModif.Visible = False
        PonerCabecerarasDg_Clf()
        RellenarDG_Clf(DG1)
    End Sub
End Class
