''' <summary>
''' Shows, edits and stores the standings of the current test and sub-test held in strPrueba,
''' reading and writing the Clasificacion table of DsBaseDatos. LoadCLF builds the grid once, on
''' first paint. It turns each stored gap (TipoDif plus Diferencia) into minute, second, millisecond
''' and lap cells, and keeps the driver id in a hidden column. Clicking the position header reorders
''' the rows by Puesto, but only if CheckIfPuestosOK accepts them. Accept runs CheckIfPuestosOK,
''' then CheckIfTiemposRellenos (which zero-fills blank cells), then SalvarClasificacion, which
''' converts the cells back into a TipoDif and Diferencia for the matching table rows; each step
''' relies on the one before.
''' </summary>
Public Class FrmClfGlobal

    ''' <summary>
    ''' Guards the one-time load; Load resets it to False and the first Paint sets it.
    ''' </summary>
    Dim bActivated As Boolean

    ''' <summary>
    ''' The grid is filled on the first paint, after the form is shown, not in Load. Later repaints
    ''' must not call LoadCLF again, because it clears the rows and would throw away the user's
    ''' edits.
    ''' </summary>
    Private Sub FrmClfGlobal_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivated = False Then
            bActivated = True
            LoadCLF()
        End If
    End Sub
    Private Sub FrmClfGlobal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()

        Try
            bActivated = False

            Me.Text = MensajesMotor(512)
            Label1.Text = MensajesMotor(513)

            Frame1.Text = ""


            ' Nine columns: driver, Puesto, minutes, seconds, milliseconds, laps, pit entries,
            ' hidden driver id and the Eliminado value. Column 8 keeps the default settings.
            ' Sorting is disabled on each configured column so that only OrdenarDGPorPuesto
            ' reorders rows.
            DG1.ColumnCount = 9
            DG1.Columns(0).HeaderText = MensajesMotor(503) 'Piloto
            DG1.Columns(0).Width = 200
            DG1.Columns(0).ReadOnly = True
            DG1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

            DG1.Columns(1).HeaderText = MensajesMotor(502) 'Puesto
            DG1.Columns(1).Width = 50
            ' Puesto is the only editable column with a numeric type; the checks still parse it as
            ' text.
            DG1.Columns(1).ValueType = GetType(Int16)
            DG1.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

            DG1.Columns(2).HeaderText = MensajesMotor(508) 'Min
            DG1.Columns(2).Width = 60
            DG1.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable

            DG1.Columns(3).HeaderText = MensajesMotor(509) 'Sec
            DG1.Columns(3).Width = 60
            DG1.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable

            DG1.Columns(4).HeaderText = MensajesMotor(510) 'Milis
            DG1.Columns(4).Width = 60
            DG1.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable

            DG1.Columns(5).HeaderText = MensajesMotor(511) 'Vueltas
            DG1.Columns(5).Width = 60
            DG1.Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable

            DG1.Columns(6).HeaderText = MensajesMotor(505) 'entradas
            DG1.Columns(6).Width = 120
            DG1.Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable

            DG1.Columns(7).HeaderText = ""
            ' Ancho 1: .NET lo lleva a MinimumWidth y Mono lo rechaza; se pone ese mínimo.
            DG1.Columns(7).Width = DG1.Columns(7).MinimumWidth
            DG1.Columns(7).Visible = False
            DG1.Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable

            ' Without the new-row placeholder, RowCount equals the number of drivers, which
            ' CheckIfPuestosOK uses as the highest valid Puesto.
            DG1.AllowUserToAddRows = False

            DG1.AllowUserToAddRows = False
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try


    End Sub
    ''' <summary>
    ''' Rebuilds every grid row from the table. Each row gets the same nine cells in column order,
    ''' so the cell indexes used by the checks and by SalvarClasificacion match the columns set up
    ''' in Load.
    ''' </summary>
    Public Sub LoadCLF()

        Dim tblClasificacion As DataTable
        Dim Found() As DataRow
        Dim strFound, strOrder As String
        Dim DgrFila As DataGridViewRow
        Dim DgrColumna As DataGridViewCell
        Dim cTiempo As Integer
        Dim strGap As String
        Dim strTiempoMinutos, strTiempoSegundos, strTiempoMilis, strInfoVueltas As String
        Dim Tipo As Int16
        tblClasificacion = DsBaseDatos.Tables("Clasificacion")
        strGap = ""

        Try
            ' Only rows of the current test and sub-test are taken, sorted by Puesto so the grid
            ' starts in position order. With no match, Found is empty, UBound gives -1 and the
            ' loop does not run.
            strFound = "IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
            strOrder = "Puesto"
            Found = tblClasificacion.Select(strFound, strOrder)
            ' Clearing first means a second call replaces the grid instead of appending to it.
            DG1.Rows.Clear()

            For cont As Int16 = 0 To UBound(Found)
                DgrFila = New DataGridViewRow
                DgrColumna = New DataGridViewTextBoxCell()
                DgrColumna.Value = Trim(Found(cont).Item("Jugador"))
                DgrFila.Cells.Add(DgrColumna)
                DgrColumna = New DataGridViewTextBoxCell()
                DgrColumna.Value = Trim(Found(cont).Item("Puesto"))
                DgrColumna.ValueType = GetType(Int16)
                DgrFila.Cells.Add(DgrColumna)


                ' TipoDif selects how Diferencia is read: 1 leader with no gap, 2 milliseconds, 3
                ' tenths, 4 seconds, 5 laps.
                Tipo = Found(cont).Item("TipoDif")
                Select Case Tipo
                    Case 1
                        strTiempoMinutos = ""
                        strTiempoSegundos = ""
                        strTiempoMilis = ""
                        strInfoVueltas = ""
                    Case 2
                        ' Diferencia in milliseconds. For example, 125300 gives 2 minutes,
                        ' remainder 5300, 5 seconds, remainder 300, shown as "300".
                        cTiempo = Trim(Found(cont).Item("Diferencia"))
                        strTiempoMinutos = Trim(cTiempo \ 60000)
                        cTiempo = cTiempo Mod 60000
                        strTiempoSegundos = Trim(cTiempo \ 1000)
                        cTiempo = cTiempo Mod 1000
                        ' The remainder is already below 1000. The padding keeps 5 ms as "005", so
                        ' it is not read as 500.
                        strTiempoMilis = String.Format("{0:000}", cTiempo Mod 1000)

                        strInfoVueltas = ""

                    Case 3
                        ' Tenths are scaled to ms: 1253 becomes 125300, shown as 2, 5, "300". The
                        ' seconds cell holds only the seconds.
                        cTiempo = CInt(Trim(Found(cont).Item("Diferencia"))) * 100
                        strTiempoMinutos = Trim(cTiempo \ 60000)
                        cTiempo = cTiempo Mod 60000
                        strTiempoSegundos = Trim(cTiempo \ 1000)
                        cTiempo = cTiempo Mod 1000
                        strTiempoMilis = String.Format("{0:000}", cTiempo Mod 1000)

                        strInfoVueltas = ""

                    Case 4
                        ' Whole seconds scaled to ms: 75 becomes 75000, shown as 1, 15, "000". On
                        ' save, a zero millisecond cell sends the row back to TipoDif 4 as 75
                        ' seconds.
                        cTiempo = CInt(Trim(Found(cont).Item("Diferencia"))) * 1000
                        strTiempoMinutos = Trim(cTiempo \ 60000)
                        cTiempo = cTiempo Mod 60000
                        strTiempoSegundos = Trim(cTiempo \ 1000)
                        cTiempo = cTiempo Mod 1000
                        strTiempoMilis = String.Format("{0:000}", cTiempo Mod 1000)

                        strInfoVueltas = ""
                    ' TipoDif 5, written by SalvarClasificacion for lap gaps, shows the lap count
                    ' in the laps cell and leaves the time cells blank.
                    Case 5
                        strTiempoMinutos = ""
                        strTiempoSegundos = ""
                        strTiempoMilis = ""
                        strInfoVueltas = Trim(Found(cont).Item("Diferencia"))
                    ' Any other TipoDif leaves the time and lap cells blank.
                    Case Else
                        strTiempoMinutos = ""
                        strTiempoSegundos = ""
                        strTiempoMilis = ""
                        strInfoVueltas = ""

                        strGap = Trim(Found(cont).Item("Diferencia"))

                End Select


                'tipo Minutos
                DgrColumna = New DataGridViewTextBoxCell()
                DgrColumna.Value = strTiempoMinutos
                DgrFila.Cells.Add(DgrColumna)

                'tipo segundos
                DgrColumna = New DataGridViewTextBoxCell()
                DgrColumna.Value = strTiempoSegundos
                DgrFila.Cells.Add(DgrColumna)

                'tipo milisegundos
                DgrColumna = New DataGridViewTextBoxCell()
                DgrColumna.Value = strTiempoMilis
                DgrFila.Cells.Add(DgrColumna)

                'tipo vueltas
                DgrColumna = New DataGridViewTextBoxCell()
                DgrColumna.Value = strInfoVueltas
                DgrFila.Cells.Add(DgrColumna)

                ' Nentradas Boxes
                DgrColumna = New DataGridViewTextBoxCell()
                ' A null pit-entry count is shown as "0".
                If Not IsDBNull(Found(cont).Item("NEntradasBoxes")) Then
                    DgrColumna.Value = Trim(Found(cont).Item("NEntradasBoxes"))
                Else
                    DgrColumna.Value = "0"
                End If

                DgrFila.Cells.Add(DgrColumna)

                'id jugador
                DgrColumna = New DataGridViewTextBoxCell()
                ' Hidden column 7 holds NIDJugador, which SalvarClasificacion uses to find the
                ' table row to update.
                DgrColumna.Value = Trim(Found(cont).Item("NIDJugador"))
                DgrFila.Cells.Add(DgrColumna)


                DgrColumna = New DataGridViewTextBoxCell()
                DgrColumna.Value = Trim(Found(cont).Item("Eliminado"))
                DgrFila.Cells.Add(DgrColumna)
                ' A non-empty Eliminado value colours every cell of the row green;
                ' OrdenarDGPorPuesto swaps the colours along with the values.
                If Trim(Found(cont).Item("Eliminado")) <> "" Then
                    For cont2 As Int16 = 0 To DgrFila.Cells.Count - 1

                        DgrFila.Cells(cont2).Style.BackColor = Color.Green
                    Next
                End If

                DG1.Rows.Add(DgrFila)
            Next


        Catch ex As Exception
            ' A failing row stops the load, and rows already added stay in the grid.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try


    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub


    Private Sub DG1_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG1.ColumnHeaderMouseClick
        ' Only the Puesto header reorders, and only when every position is valid.
        ' OrdenarDGPorPuesto needs each Puesto from 1 to the row count to be present.
        If e.ColumnIndex = 1 Then
            If CheckIfPuestosOK() Then
                OrdenarDGPorPuesto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts only when every Puesto is numeric, no greater than the row count and distinct from
    ''' all others. Puesto must be at least 1. Stops at the first problem with a single
    ''' message. Rows are compared pairwise, O(n²).
    ''' </summary>
    Public Function CheckIfPuestosOK() As Boolean


        Dim strMsg, strMsg2 As String
        Dim cont, cont2 As Int16

        Dim cont1Puesto, cont2Puesto As Int16


        ' Passing both loops means the n positions are distinct integers from 1 to n, that is,
        ' exactly the numbers 1..n.
        CheckIfPuestosOK = True
        For cont = 0 To DG1.RowCount - 1

            If IsNumeric(Trim(DG1.Rows(cont).Cells(1).Value)) Then
                cont1Puesto = Trim(DG1.Rows(cont).Cells(1).Value)
                ' Example: with 3 drivers, a Puesto of 4 is rejected here.
                If cont1Puesto > DG1.Rows.Count Then
                    MsgBox(Trim(DG1.Rows(cont).Cells(0).Value) & " Tiene un puesto demasiado alto, no hay tantos pilotos corriendo.", MsgBoxStyle.Critical, MensajesMotor(14))
                    CheckIfPuestosOK = False
                    Exit For
                ElseIf cont1Puesto < 1 Then
                    MsgBox(Trim(DG1.Rows(cont).Cells(0).Value) & " no tiene un puesto correcto. Corrigelo", MsgBoxStyle.Critical, MensajesMotor(14))
                    CheckIfPuestosOK = False
                    Exit For
                End If
            Else
                MsgBox(Trim(DG1.Rows(cont).Cells(0).Value) & " no tiene un puesto correcto. Corrigelo", MsgBoxStyle.Critical, MensajesMotor(14))
                CheckIfPuestosOK = False
                Exit For
            End If


            ' Each later row is compared with the current one, and a non-numeric later row is
            ' reported here before its own turn in the outer loop. Example: positions 1, 3, 3 stop
            ' at the second and third rows.
            For cont2 = cont + 1 To DG1.RowCount - 1
                If IsNumeric(Trim(DG1.Rows(cont2).Cells(1).Value)) = True Then

                    cont2Puesto = Trim(DG1.Rows(cont2).Cells(1).Value)

                Else
                    MsgBox(Trim(DG1.Rows(cont2).Cells(0).Value) & " no tiene un puesto correcto. Corrigelo", MsgBoxStyle.Critical, MensajesMotor(14))
                    CheckIfPuestosOK = False
                    Exit Function
                End If
                If cont1Puesto = cont2Puesto Then
                    MsgBox(Trim(DG1.Rows(cont).Cells(0).Value) & " y " & Trim(DG1.Rows(cont2).Cells(0).Value) & " tienen el mismo puesto. Corrigelo", MsgBoxStyle.Critical, MensajesMotor(14))
                    CheckIfPuestosOK = False
                    Exit Function
                End If
            Next
        Next


    End Function
    ''' <summary>
    ''' Precondition: CheckIfPuestosOK has passed, otherwise CShort throws on a non-numeric Puesto.
    ''' Cell values and background colours are swapped, not rows, so the green background moves with
    ''' the driver. Example: Puesto 2,1,3; slot 0 swaps with row 1, giving 1,2,3.
    ''' </summary>
    Public Sub OrdenarDGPorPuesto()
        Dim cont1, cont2, cont3 As Int16
        Dim strAux As String
        Dim colAux As Color

        ' Slot by slot, a row whose Puesto differs from slot+1 is exchanged with the later row
        ' that holds slot+1. Earlier slots are already fixed, so that row is always below.
        For cont1 = 0 To DG1.Rows.Count - 1

            If cont1 <> CShort(Trim(DG1.Rows(cont1).Cells(1).Value)) - 1 Then

                For cont2 = cont1 + 1 To DG1.Rows.Count - 1
                    If cont1 = CShort(Trim(DG1.Rows(cont2).Cells(1).Value)) - 1 Then
                        For cont3 = 0 To DG1.ColumnCount - 1
                            ' Swapped values are written back as trimmed text, so Puesto and the
                            ' times become strings after a reorder.
                            strAux = Trim(DG1.Rows(cont1).Cells(cont3).Value)
                            DG1.Rows(cont1).Cells(cont3).Value = Trim(DG1.Rows(cont2).Cells(cont3).Value)
                            DG1.Rows(cont2).Cells(cont3).Value = strAux
                            colAux = DG1.Rows(cont1).Cells(cont3).Style.BackColor
                            DG1.Rows(cont1).Cells(cont3).Style.BackColor = DG1.Rows(cont2).Cells(cont3).Style.BackColor
                            DG1.Rows(cont2).Cells(cont3).Style.BackColor = colAux
                        Next
                        Exit For
                    End If
                Next
            End If

        Next

    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click


        ' Each early exit restores the cursor. The form closes after SalvarClasificacion even if
        ' that method reported an error, because it handles the error itself and does not rethrow.
        Me.Cursor = Cursors.WaitCursor
        If CheckIfPuestosOK() Then
            ' Times are checked only after positions pass, because the leader test there converts
            ' Puesto with CInt.
            If CheckIfTiemposRellenos() Then
                SalvarClasificacion()

            Else
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Else
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    ''' <summary>
    ''' Columns 2 to 6 are checked, pit stops included, but a pit-stop value alone does not make a
    ''' row count as filled. Blank cells are set to 0 as a side effect, even when the check then fails.
    ''' </summary>
    Public Function CheckIfTiemposRellenos() As Boolean
        Dim bOK As Boolean
        Dim cont1, cont2 As Int16
        Dim bEmpty As Boolean


        CheckIfTiemposRellenos = True


        For cont1 = 0 To DG1.RowCount - 1
            bEmpty = True
            ' Column 6 (pit entries) is also checked as numeric and zero-filled, but it does not
            ' clear bEmpty.
            For cont2 = 2 To 6 ' the columns of the time
                If Trim(DG1.Rows(cont1).Cells(cont2).Value) <> "" Then
                    If cont2 < 6 Then bEmpty = False
                    If IsNumeric(Trim(DG1.Rows(cont1).Cells(cont2).Value)) = False Then
                        MsgBox("El tiempo de " & Trim(DG1.Rows(cont1).Cells(0).Value) & " no es númerico", MsgBoxStyle.Critical, MensajesMotor(14))
                        CheckIfTiemposRellenos = False
                        Exit Function
                    End If
                    Select Case cont2
                        Case 2 ' minutos
                            ' Out-of-range minutes or seconds set the result to False without
                            ' leaving the loop, so further messages can follow for the same or
                            ' later rows. Seconds up to 60 are accepted, and milliseconds have no
                            ' range check.
                            If CInt(DG1.Rows(cont1).Cells(cont2).Value) > 5 Then
                                MsgBox("El Número de minutos de  " & Trim(DG1.Rows(cont1).Cells(0).Value) & " es muy grande", MsgBoxStyle.Critical, MensajesMotor(14))
                                CheckIfTiemposRellenos = False


                            End If
                        Case 3 ' segundos
                            If CInt(DG1.Rows(cont1).Cells(cont2).Value) > 60 Then
                                MsgBox("El Numero de segundos de " & Trim(DG1.Rows(cont1).Cells(0).Value) & " es mayor de 60", MsgBoxStyle.Critical, MensajesMotor(14))
                                CheckIfTiemposRellenos = False
                            End If
                        Case 4 ' milisegundos
                            'Nada
                    End Select
                Else
                    ' Blank cells become 0. SalvarClasificacion relies on this: it treats a laps
                    ' cell of "0" as no lap gap and parses the time cells with CInt.
                    DG1.Rows(cont1).Cells(cont2).Value = 0
                End If
            Next
            ' The leader has no gap: SalvarClasificacion saves Puesto 1 with none.
            If bEmpty = True And CInt(Trim(DG1.Rows(cont1).Cells(1).Value)) <> 1 Then
                MsgBox(Trim(DG1.Rows(cont1).Cells(0).Value) & " no tiene tiempo definido.", MsgBoxStyle.Critical, MensajesMotor(14))
                CheckIfTiemposRellenos = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Writes each grid row back into its table row, found by driver id. The row's cells decide the
    ''' gap type: a non-zero lap count gives TipoDif 5, zero milliseconds gives whole seconds
    ''' (TipoDif 4), anything else gives milliseconds (TipoDif 2). TextoDiferencia is the number
    ''' followed by a message text.
    ''' </summary>
    Public Sub SalvarClasificacion()


        Dim tblClf As DataTable
        Dim Found() As DataRow
        Dim strFound, strTextoDif As String
        Dim cont, cont2, cont3 As Int16
        Dim cTiempo As Integer
        Dim lPuesto, lPuesDif As Int16
        Dim nIdJugador As Integer
        Dim strPuesto, strDif As String
        tblClf = DsBaseDatos.Tables("Clasificacion")

        Try

            For cont = 0 To DG1.RowCount - 1
                nIdJugador = Trim(DG1.Rows(cont).Cells(7).Value)
                lPuesto = Trim(DG1.Rows(cont).Cells(1).Value)
                ' A lap gap takes priority over any time that was also entered.
                If Trim(DG1.Rows(cont).Cells(5).Value) <> "0" Then 'vueltas
                    'Diferencia por vueltas
                    strPuesto = CShort(Trim(DG1.Rows(cont).Cells(5).Value))
                    strTextoDif = strPuesto & " " & MensajesMotor(148)
                    lPuesDif = 5

                Else ' diferencia por tiempos
                    ' Example: 1 min 15 s with 0 ms is stored as TipoDif 4, Diferencia "75".
                    If CInt(Trim(DG1.Rows(cont).Cells(4).Value)) = 0 Then
                        lPuesDif = 4

                        cTiempo = 0
                        If Trim(DG1.Rows(cont).Cells(2).Value) <> "" Then
                            cTiempo = CInt(Trim(DG1.Rows(cont).Cells(2).Value)) * 60
                        End If
                        If Trim(DG1.Rows(cont).Cells(3).Value) <> "" Then
                            cTiempo = cTiempo + CInt(Trim(DG1.Rows(cont).Cells(3).Value))
                        End If
                        strPuesto = Trim(cTiempo)
                        strTextoDif = strPuesto & " " & MensajesMotor(147)
                    Else
                        ' Example: 2 min 5 s 300 ms gives 120000 + 5000 + 300 = 125300, stored as
                        ' TipoDif 2.
                        lPuesDif = 2
                        cTiempo = 0
                        If Trim(DG1.Rows(cont).Cells(2).Value) <> "" Then
                            cTiempo = CInt(Trim(DG1.Rows(cont).Cells(2).Value)) * 60000
                        End If
                        If Trim(DG1.Rows(cont).Cells(3).Value) <> "" Then
                            cTiempo = cTiempo + CInt(Trim(DG1.Rows(cont).Cells(3).Value)) * 1000
                        End If
                        If Trim(DG1.Rows(cont).Cells(4).Value) <> "" Then
                            cTiempo = cTiempo + CInt(Trim(DG1.Rows(cont).Cells(4).Value))
                        End If
                        strPuesto = Trim(cTiempo)
                        strTextoDif = strPuesto & " " & MensajesMotor(145)
                    End If

                End If

                strFound = "IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb) & "AND NIDJugador = " & Trim(nIdJugador)
                Found = tblClf.Select(strFound)
                ' A grid row with no matching table row saves nothing. When several rows match,
                ' only the first is updated.
                If Found.Count > 0 Then
                    ' GetVARClf receives the new position and the stored Puesto, so it must run
                    ' before Puesto is overwritten below.
                    Found(0)("VAR") = GetVARClf(lPuesto, Found(0)("Puesto"))
                    ' The leader is saved as TipoDif 1 with an empty gap, whatever was entered in
                    ' its time or lap cells.
                    If lPuesto = 1 Then
                        Found(0)("Puesto") = lPuesto
                        Found(0)("TipoDif") = 1
                        Found(0)("TextoDiferencia") = ""
                        Found(0)("Diferencia") = ""
                    Else
                        Found(0)("Puesto") = lPuesto
                        Found(0)("TipoDif") = lPuesDif
                        Found(0)("TextoDiferencia") = strTextoDif
                        Found(0)("Diferencia") = strPuesto

                    End If

                    ' After CheckIfTiemposRellenos the cell holds at least 0, so the pit-entry
                    ' count is normally written.
                    If Trim(DG1.Rows(cont).Cells(6).Value) <> "" Then

                        Found(0)("NEntradasBoxes") = CInt(Trim(DG1.Rows(cont).Cells(6).Value))

                    End If

                End If

            Next

        Catch ex As Exception
            ' Rows handled before the failure keep their new values in the table; the rows after
            ' it are not written.
            MsgBox("Error salvando la clasificación, actualizala desde otra parte. " & ex.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
        End Try

    End Sub

End Class
