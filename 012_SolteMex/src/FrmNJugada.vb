''' <summary>
''' Eliminar jugada (MnEliminarJg de FrmPartido): lista las jugadas de la película del partido, de la
''' más reciente a la más antigua, y elimina la elegida. Al eliminar se restan sus estadísticas
''' (RecuperarJugadas), se marca Borrado = 1 (el POB la lleva en AEs) y se regeneran los XML.
''' </summary>
Friend Class FrmNJugada

    Dim OldRowSel As Integer

    Private Sub FrmNJugada_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        Me.Text = Mensajes(71)
        CmdEdit.Text = Mensajes(71)
        CmdVer.Text = "Ver todas"
        CmdCancelar.Text = Mensajes(42)
        CmdEdit.Enabled = False
        OldRowSel = -1
        ' Al abrir se ven las 10 últimas; Ver todas lista el resto.
        ListarJugadas(10)
    End Sub

    Private Sub CmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancelar.Click
        Close()
    End Sub

    Private Sub CmdVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVer.Click
        ListarJugadas(0)
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        If e.RowIndex < 0 Then Exit Sub
        OldRowSel = e.RowIndex
        CmdEdit.Enabled = True
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        If OldRowSel < 0 Then Exit Sub
        If MsgBox(Mensajes(71) & " " & Trim(DG1.Item(0, OldRowSel).Value) & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Mensajes(14)) = MsgBoxResult.No Then Exit Sub
        EliminarPelicula(CInt(DG1.Item(0, OldRowSel).Value))
        Close()
    End Sub

    Public Sub EliminarPelicula(ByVal lIdPelicula As Integer)
        Dim oReg() As DataRow

        oReg = DsBaseDatos.Tables("Pelicula").Select("ID = " & Trim(lIdPelicula) & " AND Borrado = 0")
        If oReg.Length = 0 Then Exit Sub
        RecuperarJugadas(oReg(0))
        oReg(0).Item("Borrado") = 1
        GenerarArhivosXml()
    End Sub

    Private Sub ListarJugadas(ByVal nReg As Integer)
        Dim Columnas() As String = {"ID", "SET", "GL", "GV", "PL", "PV", "CodAcc", "NbJug1", "NbJug2"}
        Dim oReg() As DataRow
        Dim i, j As Integer

        DG1.Rows.Clear()
        DG1.ColumnCount = Columnas.Length
        For j = 0 To Columnas.Length - 1
            DG1.Columns(j).HeaderText = Columnas(j)
        Next
        OldRowSel = -1
        CmdEdit.Enabled = False
        oReg = DsBaseDatos.Tables("Pelicula").Select("Borrado = 0", "ID DESC")
        For i = 0 To oReg.Length - 1
            If nReg <> 0 And i >= nReg Then Exit For
            Dim Fila(Columnas.Length - 1) As Object
            For j = 0 To Columnas.Length - 1
                If IsDBNull(oReg(i).Item(Columnas(j))) Then Fila(j) = "" Else Fila(j) = Trim(oReg(i).Item(Columnas(j)))
            Next
            DG1.Rows.Add(Fila)
        Next
    End Sub

End Class
