''' <summary>
''' Lista los hechos de la tabla Pelicula que siguen en la narración (Borrado = 0), el último
''' primero. Eliminar marca el elegido Borrado = 1 (sale en AEs del próximo XML). Modificar deja su ID
''' en IdEditado: con iFormatoProcedencia FORMATO_EDITAR (FrmDaytona) solo cierra y el que llama edita
''' el texto; si no, abre en ese modo FrmTextoCic (ciclismo) o FrmTexto2 (motor).
''' </summary>
Friend Class FrmNJugada

    Private Sub FrmNJugada_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        IdEditado = 0
        CmdCancelar.Text = MensajesMotor(42)
        CmdModificar.Text = MensajesMotor(334)
        ListarPelicula()
    End Sub

    Public Sub ListarPelicula()
        Dim Columnas() As String = {"ID", "Vuelta", "IDEvento", "Jg", "Comentario"}
        Dim oReg() As DataRow
        Dim i As Integer

        DG1.Rows.Clear()
        DG1.ColumnCount = Columnas.Length
        For i = 0 To Columnas.Length - 1
            DG1.Columns(i).HeaderText = Columnas(i)
        Next
        DG1.Columns(4).Width = 420

        oReg = DsBaseDatos.Tables("Pelicula").Select("Borrado = 0", "ID DESC")
        For Each Fila As DataRow In oReg
            DG1.Rows.Add(Fila("ID"), Fila("Vuelta"), Fila("IDEvento"), Fila("Jg"), Fila("Comentario"))
        Next
        CmdEdit.Enabled = False
        CmdModificar.Enabled = False
    End Sub

    Private Function IdSeleccionado() As Integer
        If DG1.CurrentRow Is Nothing Then Return 0
        Return CInt(DG1.CurrentRow.Cells(0).Value)
    End Function

    Private Sub DG1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG1.SelectionChanged
        CmdEdit.Enabled = (IdSeleccionado() > 0)
        CmdModificar.Enabled = CmdEdit.Enabled
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        Dim oReg() As DataRow = DsBaseDatos.Tables("Pelicula").Select("ID = " & Trim(IdSeleccionado()))
        If oReg.Count = 0 Then Exit Sub
        If MsgBox(oReg(0)("Comentario") & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, MensajesMotor(14)) = MsgBoxResult.No Then Exit Sub
        oReg(0)("Borrado") = 1
        SalvarCopiaPartido()
        bGenerarPelicula = True
        Close()
    End Sub

    Private Sub CmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdModificar.Click
        IdEditado = IdSeleccionado()
        If iFormatoProcedencia = FORMATO_EDITAR Then
            Close()
            Exit Sub
        End If
        Dim iAnterior As Short = iFormatoProcedencia
        iFormatoProcedencia = FORMATO_EDITAR
        If DeporteElegido = DEP_CICLISMO_MAS Or DeporteElegido = DEP_CICLISMO_FEM Then
            Dim Frm As New FrmTextoCic
            Frm.ShowDialog()
        Else
            Dim Frm As New FrmTexto2
            Frm.ShowDialog()
        End If
        iFormatoProcedencia = iAnterior
        SalvarCopiaPartido()
        bGenerarPelicula = True
        ListarPelicula()
    End Sub

    Private Sub CmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancelar.Click
        Close()
    End Sub
End Class
