''' <summary>
''' Shows an options menu for the planning grid row at iRowPla in frmPlan_MDI, and the Load handler
''' enables buttons from that row's idEspecial, Excluido and TP cells. The collaborator,
''' photographer and specials buttons each open a modal dialog and then close this menu. The exclude
''' button switches the row between excluded and included by inserting into or deleting from
''' Agencia_PartidosExcluidos. Both of those routines must set the shared sql before calling
''' Crear_Comando, which reads it, and they then write the grid's Excluido cell so the next menu
''' shows the new state.
''' </summary>
Public Class frmPlanificar_Opciones
    Private Sub frmPlanificar_Opciones_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Centers the menu over the MDI form, e.g. MDI Top 100 and Height 800 with a menu Height
        ' 300 gives Top 100 + 250 = 350.
        Me.Top = frmPlan_MDI.Top + ((frmPlan_MDI.Height - Me.Height) / 2)
        Me.Left = frmPlan_MDI.Left + ((frmPlan_MDI.Width - Me.Width) / 2)


        btn_Excluir.Enabled = False

        'Boton Especiales

        Dim idEspecial As Short

        ' idEspecial 0 means the row has no specials yet, so the shared iOpcion_Especiales becomes
        ' 1 for a new entry and 2 for an edit.
        idEspecial = frmPlan_MDI.dgvPla.Item("idEspecial", iRowPla).Value

        If idEspecial = 0 Then
            btn_Especiales.Text = "ESPECIALES (ALTA)"
            iOpcion_Especiales = 1
        Else
            btn_Especiales.Text = "ESPECIALES (MODIFICAR)"
            iOpcion_Especiales = 2
        End If


        Dim iExcluido As Integer
        iExcluido = frmPlan_MDI.dgvPla.Item("Excluido", iRowPla).Value

        If iExcluido = 0 Then
            btn_Excluir.Text = "EXCLUIR PARTIDO"
            btn_Excluir.Enabled = True
        Else
            ' On an excluded row, the exclude button (now for including) is the only one of the
            ' four left usable.
            btn_Excluir.Text = "INCLUIR PARTIDO"
            btn_Excluir.Enabled = True
            btn_Colaborador.Enabled = False
            btn_Fotografo.Enabled = False
            btn_Especiales.Enabled = False
        End If

        idEspecial = frmPlan_MDI.dgvPla.Item("idEspecial", iRowPla).Value

        ' Runs after the exclusion block so that a row with specials can never be excluded or
        ' included, overriding the Enabled = True set above.
        If idEspecial <> 0 Then
            btn_Excluir.Enabled = False
        End If

    ' TP values other than "C", "PR" or "F" leave both buttons as set above.
    Select Case frmPlan_MDI.dgvPla.Item("TP", iRowPla).Value

            Case "C", "PR" : btn_Fotografo.Enabled = False

            Case "F" : btn_Colaborador.Enabled = False

        End Select


    End Sub

    Private Sub btn_Colaborador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Colaborador.Click

        ' The photographer button opens this same dialog, and the shared frmPlan_COL is cleared
        ' once the modal dialog returns.
        frmPlan_COL = New FrmPlanificar_Colaboradores
        frmPlan_COL.ShowDialog()
        frmPlan_COL = Nothing

        Me.Close()

    End Sub

    Private Sub btn_Fotografo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Fotografo.Click

        frmPlan_COL = New FrmPlanificar_Colaboradores
        frmPlan_COL.ShowDialog()
        frmPlan_COL = Nothing

        Me.Close()


    End Sub

    Private Sub btn_Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Excluir.Click

        Dim iExcluido As Integer
        iExcluido = frmPlan_MDI.dgvPla.Item("Excluido", iRowPla).Value

        If iExcluido = 0 Then
            Dim idColaborador As Integer
            idColaborador = frmPlan_MDI.dgvPla.Item("idColaborador", iRowPla).Value

            ' A row that already has a collaborator planned must be unplanned before it can be
            ' excluded.
            If idColaborador = 0 Then
                Excluir_Partido()
            Else
                MsgBox("ESTE SERVICIO ESTÁ PLANIFICADO" + Chr(13) + Chr(13) + "PARA EXCLUIRLO DEBE DESPLANIFICARLO PRIMERO", MsgBoxStyle.Exclamation, "")

            End If
        Else
            Incluir_Partido()
        End If


    End Sub

    Private Sub btn_Especiales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Especiales.Click

        frmESP = New frmEspeciales
        frmESP.ShowDialog()
        frmESP = Nothing

        Me.Close()

    End Sub

    ''' <summary>
    ''' Binds the four "?" placeholders in the order idCompe, idCliente, idCal, idTipoProducto,
    ''' matching both callers' WHERE clauses. Math.Max gives an empty trimmed value a size of 1
    ''' instead of 0.
    ''' </summary>
    Private Function Crear_Comando() As ADODB.Command

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = bdMySQLWriter
        cmd.CommandText = sql

        For Each sColumna As String In New String() {"idCompe", "idCliente", "idCal", "idTipoProducto"}
            Dim sValor As String = Trim(frmPlan_MDI.dgvPla.Item(sColumna, iRowPla).Value)
            cmd.Parameters.Append(cmd.CreateParameter(sColumna, ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(sValor), 1), sValor))
        Next

        Return cmd

    End Function

    Sub Excluir_Partido()

        sql = "SELECT * FROM Agencia_PartidosExcluidos"
        sql = sql & " WHERE idCompe = ?"
        sql = sql & "   AND idCliente = ?"
        sql = sql & "   AND idCal = ?"
        sql = sql & "   AND idTipoProducto = ?"

        With New ADODB.Recordset
            ' Cursor type 2 (dynamic) with lock type 3 (optimistic) makes the recordset updatable,
            ' so AddNew can insert.
            .Open(Crear_Comando(), , 2, 3)

            ' Inserts only when no row matches, so excluding twice adds no duplicate, although the
            ' message below is shown either way.
            If .EOF Then
                .AddNew()
                .Fields("idCompe").Value = Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value)
                .Fields("idCliente").Value = Trim(frmPlan_MDI.dgvPla.Item("idCliente", iRowPla).Value)
                .Fields("idCal").Value = Trim(frmPlan_MDI.dgvPla.Item("idCal", iRowPla).Value)
                .Fields("idLoc").Value = Trim(frmPlan_MDI.dgvPla.Item("idLoc", iRowPla).Value)
                .Fields("idVis").Value = Trim(frmPlan_MDI.dgvPla.Item("idVis", iRowPla).Value)
                .Fields("idTipoProducto").Value = Trim(frmPlan_MDI.dgvPla.Item("idTipoProducto", iRowPla).Value)
                .Fields("TipoEquipoLV").Value = 0
                .Update()

                ' Stores idCompe in Excluido, and Load and btn_Excluir_Click test that cell
                ' against 0.
                frmPlan_MDI.dgvPla.Item("Excluido", iRowPla).Value = Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value)

            End If

            .Close()

        End With

        MsgBox("PARTIDO EXCLUDIO", MsgBoxStyle.Information, "")

        Me.Close()


    End Sub

    Sub Incluir_Partido()

        sql = "DELETE FROM Agencia_PartidosExcluidos"
        sql = sql & " WHERE idCompe = ?"
        sql = sql & "   AND idCliente = ?"
        sql = sql & "   AND idCal = ?"
        sql = sql & "   AND idTipoProducto = ?"

        ' Deletes every matching row, and finding none is not treated as an error.
        Crear_Comando().Execute()

        frmPlan_MDI.dgvPla.Item("Excluido", iRowPla).Value = 0
        frmPlan_MDI.dgvPla.Item("Estado", iRowPla).Style.BackColor = Color.White

        MsgBox("PARTIDO INCLUIDO", MsgBoxStyle.Information, "")

        Me.Close()


    End Sub
End Class
