''' <summary>
''' Shows the recorded race situations in a combo box, ordered by KM, and lists the groups of the
''' chosen situation in the DG1 grid. Loading waits for the first Paint, guarded by bActivate, which
''' fills the combo and selects its last entry. That selection raises SelectedIndexChanged, which
''' sets up the grid columns and fills the rows from the Grupos table. Eliminar flags the selected
''' situation as deleted in Situacion, removes its matching Pelicula row and reloads the combo. All
''' data comes from the shared DsBaseDatos dataset and all captions from MensajesCiclismo.
''' </summary>
Public Class FrmSit
    ''' <summary>
    ''' Set False on Load and True on the first Paint, so the combo is filled only once rather than
    ''' on every repaint.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub FrmSit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        bActivate = False

        GroupBox7.Text = MensajesCiclismo(74)
        Me.Text = MensajesCiclismo(75)

        G7_Eliminar.Text = MensajesCiclismo(38)    '"Eliminar"
        G7_Salir.Text = MensajesCiclismo(5)    '"Salir"
    End Sub

    Private Sub FrmSit_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivate = False Then
            bActivate = True

            Me.BringToFront()

            DG1.Visible = False

            GroupBox7.Text = MensajesCiclismo(75)   '"Numero de Grupo"
            G7_Eliminar.Text = MensajesCiclismo(38) '"Eliminar"
            G7_Salir.Text = MensajesCiclismo(5)     '"Salir"

            DG1.Visible = False
            CargarSituacionesCarrera(G7_CbSituacion)

            If G7_CbSituacion.Items.Count = 0 Then
                MsgBox(MensajesCiclismo(76), MsgBoxStyle.Critical, MensajesMotor(14))
                Exit Sub
            End If
            ' Items are sorted by KM, so the last index is the highest-KM situation; setting it
            ' raises SelectedIndexChanged, which fills the grid.
            G7_CbSituacion.SelectedIndex = G7_CbSituacion.Items.Count - 1
        End If
    End Sub

    Private Sub G7_Salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles G7_Salir.Click
        Me.Close()
    End Sub

    Private Sub G7_CbSituacion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles G7_CbSituacion.SelectedIndexChanged
        Dim iSit As Integer

        ' Clearing the combo, as CargarSituacionesCarrera does, leaves SelectedIndex at -1, so the
        ' grid is refilled only when a real item is selected.
        If G7_CbSituacion.SelectedIndex > -1 Then
            DG1.Visible = True
            PonerCabecerasSit()
            ' The selected item's indice is read late-bound and used as the IDSituacion filter for
            ' Grupos.
            iSit = G7_CbSituacion.SelectedItem.indice
            RellenarDGSituaciones(iSit)

        End If
    End Sub

    ''' <summary>
    ''' Column count and order must stay in step with the six cells that RellenarDGSituaciones adds
    ''' to each row.
    ''' </summary>
    Sub PonerCabecerasSit()
        'Poner cabeceras del datagrid
        DG1.ColumnCount = 6

        'Ancho de las columnas
        DG1.Columns(0).Width = 40
        DG1.Columns(1).Width = 40
        DG1.Columns(2).Width = 40
        DG1.Columns(3).Width = 455
        DG1.Columns(4).Width = 50
        DG1.Columns(5).Width = 60
        DG1.Columns(0).HeaderText = MensajesCiclismo(77)     '-Código"
        DG1.Columns(1).HeaderText = MensajesCiclismo(78)    '-Vta"
        DG1.Columns(2).HeaderText = MensajesCiclismo(79)    '-Diff"
        DG1.Columns(3).HeaderText = MensajesCiclismo(80)   '-Componenetes"
        DG1.Columns(4).HeaderText = MensajesCiclismo(81)   '-Lider"
        DG1.Columns(5).HeaderText = MensajesCiclismo(82)   '-PP"

    End Sub

    Sub RellenarDGSituaciones(ByVal iSit As Integer)
        'Tabla grupos
        Dim Tabla As DataTable
        Tabla = DsBaseDatos.Tables("Grupos")

        Dim Filtro As String
        Dim Orden As String
        ' Trim turns the integer into text for the filter expression, and only groups whose
        ' Borrado is 0 are shown.
        Filtro = "Borrado= 0 AND " & _
                "IDSituacion = " & Trim(iSit)
        Orden = "IDGrupo"

        ' Rows are cleared first, so switching situations does not add to the previous list.
        DG1.Rows.Clear()

        Dim Fila() As DataRow
        Fila = Tabla.Select(Filtro, Orden)

        Dim j As Int16, iFinBucle As Int16

        Dim oFilaDataGrid As DataGridViewRow

        Dim oCelda As DataGridViewCell

        ' UBound of an empty result is -1, so the loop body is skipped and the grid stays empty.
        iFinBucle = UBound(Fila)
        For j = 0 To iFinBucle
            oFilaDataGrid = New DataGridViewRow
            '-Código
            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(Fila(j).Item("IDGrupo"))
            oFilaDataGrid.Cells.Add(oCelda)
            '-Vta
            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(Fila(j).Item("NCrr"))
            oFilaDataGrid.Cells.Add(oCelda)
            '-Diff
            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(Fila(j).Item("Diff"))
            oFilaDataGrid.Cells.Add(oCelda)
            '-Componenetes
            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(Fila(j).Item("Componentes"))
            oFilaDataGrid.Cells.Add(oCelda)
            '-Lider
            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(Fila(j).Item("Lider"))
            oFilaDataGrid.Cells.Add(oCelda)
            '-PP
            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(Fila(j).Item("PPrincipal"))
            oFilaDataGrid.Cells.Add(oCelda)

            DG1.Rows.Add(oFilaDataGrid)

        Next j
    End Sub

    Private Sub G7_Eliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles G7_Eliminar.Click
        Dim Tabla As DataTable
        Dim Filtro As String
        Dim Row() As DataRow

        Tabla = DsBaseDatos.Tables("Situacion")

        If G7_CbSituacion.SelectedIndex < 0 Then
            Exit Sub
        End If

        Filtro = "IDSituacion = " & Trim(G7_CbSituacion.SelectedItem.indice)

        Row = Tabla.Select(Filtro)

        If Row.Count > 0 Then
            ' Soft delete: with Borrado set to 1, the Borrado = 0 filter in
            ' CargarSituacionesCarrera skips this situation, but the row stays in the table.
            Row(0).Item("Borrado") = 1
        End If

        Try
            'Eliminar de Pelicula (para que no se vea en el historial)
            Tabla = DsBaseDatos.Tables("Pelicula")

            ' Only the first Pelicula row with IDEvento 13 and C1 equal to the situation ID is
            ' removed, and any error here is ignored, so the Borrado flag set above still stands.
            Filtro = "IDEvento = " & Trim(13) & " AND " & _
                 "C1 = " & Trim(G7_CbSituacion.SelectedItem.indice)

            Row = Tabla.Select(Filtro)

            If Row.Count > 0 Then
                Row(0).Delete()
            End If

        Catch ex As Exception
        End Try

        'Actualizar cb
        CargarSituacionesCarrera(G7_CbSituacion)

        ' Reloading clears the combo and does not reselect, so the grid stays hidden until the
        ' user picks another situation.
        DG1.Visible = False
    End Sub

    Sub CargarSituacionesCarrera(ByVal cb1 As ComboBox)
        Dim Tabla As DataTable
        Tabla = DsBaseDatos.Tables("Situacion")

        'Tabla ordenada por KM
        Dim Filtro As String
        Dim Orden As String
        ' Only situations not flagged as deleted are loaded, in ascending KM.
        Filtro = "Borrado = 0"
        Orden = "KM"

        Dim Fila() As DataRow
        Fila = Tabla.Select(Filtro, Orden)

        cb1.Items.Clear()

        Dim j As Int16, iFinBucle As Int16
        iFinBucle = UBound(Fila)
        For j = 0 To iFinBucle

            ' The display text is MensajesCiclismo(33) followed by the KM value, and the row's
            ' IDSituacion is passed as the second constructor argument.
            cb1.Items.Add(New ELista(MensajesCiclismo(33) & " " & Trim(Fila(j).Item("KM")), Fila(j).Item("IDSituacion"), ""))
        Next j
    End Sub
End Class
