''' <summary>
''' Rejillas de televisiones de frmTelevisiones_MNTO: columna 0 el nombre, columna 1 el idTV.
''' </summary>
Module Modulos_TV

    Public Sub Sacar_Televisiones_DataGrid_Cabeceras(ByVal dgv As DataGridView)
        dgv.Columns.Clear()
        dgv.Columns.Add("nbTV", "Televisión")
        dgv.Columns.Add("idTV", "id")
        dgv.Columns(0).Width = 200
        dgv.Columns(1).Width = 50
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.ReadOnly = True
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    ''' <summary>
    ''' Carga las televisiones de la clase idClase: iTipo 0 todas, otro valor solo las de ese idTipo
    ''' (1 = simples, las que forman una compuesta); idCategoria 0 = todas las categorías.
    ''' </summary>
    Public Sub Sacar_Televisiones_DataGrid(ByVal dgv As DataGridView, ByVal iTipo As Short, ByVal idClase As Short, ByVal idCategoria As Short)
        Dim dt As DataTable = Leer_Tabla("SELECT idTV, nbTV FROM Televisiones WHERE idClase = ? AND (? = 0 OR idTipo = ?) AND (? = 0 OR idCategoria = ?) ORDER BY nbTV",
                                         idClase, iTipo, iTipo, idCategoria, idCategoria)
        dgv.Rows.Clear()
        If dt Is Nothing Then Exit Sub
        For Each r As DataRow In dt.Rows
            dgv.Rows.Add(Trim(r("nbTV")), Trim(CStr(r("idTV"))))
        Next
        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Pasa de dgvCom a dgvSel las televisiones que forman la compuesta (idsTelevisiones ",3,7,").
    ''' </summary>
    Public Sub Sacar_Televisiones_DataGrid_Compuestas(ByVal dgvSel As DataGridView, ByVal dgvCom As DataGridView, ByVal idsTelevisiones As Object)
        dgvSel.Rows.Clear()
        If IsDBNull(idsTelevisiones) Then Exit Sub
        For Each sId As String In Split(idsTelevisiones, ",")
            If Trim(sId) <> "" Then
                For i As Integer = dgvCom.Rows.Count - 1 To 0 Step -1
                    If Trim(dgvCom.Item(1, i).Value) = Trim(sId) Then
                        dgvSel.Rows.Add(dgvCom.Item(0, i).Value, dgvCom.Item(1, i).Value)
                        dgvCom.Rows.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
        Next
        dgvSel.ClearSelection()
    End Sub

End Module
