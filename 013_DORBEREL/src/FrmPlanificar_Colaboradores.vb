Imports System.Data.Odbc
Imports ADODB

Public Class FrmPlanificar_Colaboradores

    Private Sub FrmPlanificar_Colaboradores_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Places the form at the same top-left corner as the main planning window.
        Me.Top = frmPlan_MDI.Top
        Me.Left = frmPlan_MDI.Left

        ' Only Spanish provinces are loaded. The match against the current row's province below
        ' ignores case, so "MADRID" selects "Madrid". Setting `SelectedIndex` there fires
        ' `cb_Pro_SelectedIndexChanged`, which loads the localities and the collaborators.
        Cargar_Tablas_Combo(cb_Pro, "Provincias", "Provincia", "idProvincia", "Provincia", -1, "Pais='ESP'", True)
        ' Clearing the selection fires the change handler too, but its `< 0` guard returns before
        ' anything loads.
        cb_Pro.SelectedIndex = -1
        cb_Pro.Text = ""
        For iRowCombo As Int16 = 0 To cb_Pro.Items.Count - 1
            If UCase(cb_Pro.Items(iRowCombo).nombre) = UCase(frmPlan_MDI.dgvPla.Item("Provincia", iRowPla).Value) Then
                cb_Pro.SelectedIndex = iRowCombo
                Exit For
            End If
        Next

        txt_idColaboraNew.Text = ""
        txt_nbColaboraNew.Text = ""

        txt_Fecha.Text = frmPlan_MDI.dgvPla.Item("Dia", iRowPla).Value
        txt_Hora.Text = frmPlan_MDI.dgvPla.Item("Hora", iRowPla).Value

        txt_nbColabora.Text = frmPlan_MDI.dgvPla.Item("nbColaborador", iRowPla).Value
        txt_idColabora.Text = frmPlan_MDI.dgvPla.Item("idColaborador", iRowPla).Value

        txt_Obs.Text = frmPlan_MDI.dgvPla.Item("Observaciones", iRowPla).Value
        txt_Km.Text = frmPlan_MDI.dgvPla.Item("Km", iRowPla).Value

        txt_Partido.Text = frmPlan_MDI.dgvPla.Item("nbLoc", iRowPla).Value + " - " + _
                                 frmPlan_MDI.dgvPla.Item("nbVis", iRowPla).Value
        txt_idCompe.Text = frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value
        txt_idCal.Text = frmPlan_MDI.dgvPla.Item("idCal", iRowPla).Value
        ' Shown as "Locality  (Province)". Only the grid values are used for saving, never this
        ' text.
        txt_Localidad.Text = frmPlan_MDI.dgvPla.Item("Localidad", iRowPla).Value + "  (" + frmPlan_MDI.dgvPla.Item("Provincia", iRowPla).Value + ")"
        txt_Producto.Text = frmPlan_MDI.dgvPla.Item("nbProducto", iRowPla).Value
        txt_TP.Text = frmPlan_MDI.dgvPla.Item("TP", iRowPla).Value
        ' Type "C" is painted coral and "F" light blue. Any other value keeps the default
        ' background.
        Select Case frmPlan_MDI.dgvPla.Item("TP", iRowPla).Value
            Case "C"
                txt_TP.BackColor = Color.Coral
            Case "F"
                txt_TP.BackColor = Color.LightBlue
        End Select

        ' When no province matched, the selection handler never ran, so the unfiltered list is
        ' loaded here. When one did match, the list is already loaded.
        If cb_Pro.SelectedIndex < 0 Then
            Cargar_Colaboradores()
        End If

        ' Deleting is offered only when the row already has a collaborator id.
        If Trim(txt_idColabora.Text) <> "" Then
            btnEliminar.Enabled = True
            btnEliminarTodos.Enabled = True
        End If

    End Sub

    Private Sub cb_Pro_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cb_Pro.SelectedIndexChanged
        If cb_Pro.SelectedIndex < 0 Then
            Exit Sub
        End If
        ' Localities are reloaded for the chosen province before the collaborator list is
        ' refreshed with the new filter.
        Cargar_Localidades(cb_Loc, cb_Pro.SelectedItem.nombre)
        Cargar_Colaboradores()
    End Sub

    ''' <summary>
    ''' Picking a locality narrows the list further. Clearing it (index -1) leaves the current list
    ''' as it is.
    ''' </summary>
    Private Sub cb_Loc_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cb_Loc.SelectedIndexChanged
        If cb_Loc.SelectedIndex < 0 Then
            Exit Sub
        End If
        Cargar_Colaboradores()
    End Sub

    ''' <summary>
    ''' Fills `dgvColabora` with two kinds of rows. Rows marked 'NO' are free collaborators. Rows
    ''' marked 'SI' already serve a match with the same `idLoc`. `sql` here is a local, so the two
    ''' query builders can overwrite the shared `sql` field while their results are being joined.
    ''' </summary>
    Sub Cargar_Colaboradores()
        Dim rsColabora As DataSet = New DataSet

        Dim sql As String = ""
        sql += Query_Colaboradores_Provicia()
        sql += " UNION  "
        sql += Query_Colaboradores_Servicios()
        ' ORDER BY after a UNION sorts the combined result, so both kinds of rows are mixed in one
        ' alphabetical list.
        sql += " ORDER BY Provincia, Localidad, nbColaborador"

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        ' ODBC placeholders are positional. Each half of the UNION contains its own "Localidad =
        ' ?" and then "Provincia = ?", so the same values are bound twice, in that order. With
        ' both combos set, four parameters are bound: Loc, Pro, Loc, Pro.
        For iConsulta As Integer = 1 To 2
            If cb_Loc.SelectedIndex >= 0 Then
                odbcAdapter.SelectCommand.Parameters.AddWithValue("Localidad", CStr(cb_Loc.SelectedItem.nombre))
            End If
            If cb_Pro.SelectedIndex >= 0 Then
                odbcAdapter.SelectCommand.Parameters.AddWithValue("Provincia", CStr(cb_Pro.SelectedItem.nombre))
            End If
        Next
        Try
            odbcAdapter.Fill(rsColabora)
            ' On a failed query the message is shown and the column setup below is skipped,
            ' because those columns would not exist.
            dgvColabora.DataSource = rsColabora.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgvColabora.RowHeadersVisible = False
        dgvColabora.AllowUserToAddRows = False
        dgvColabora.AllowUserToDeleteRows = False
        dgvColabora.AllowUserToOrderColumns = False
        dgvColabora.ReadOnly = True

        dgvColabora.Columns("Provincia").Width = 120
        dgvColabora.Columns("Localidad").Width = 130
        dgvColabora.Columns("nbColaborador").Width = 160
        dgvColabora.Columns("Observaciones").Width = 130

        dgvColabora.Columns("Estado").HeaderText = "Estado"
        dgvColabora.Columns("Estado").Width = 20

        ' No row starts selected, so a collaborator is picked only by an explicit click.
        dgvColabora.ClearSelection()

    End Sub

    ''' <summary>
    ''' Builds the half of the list with free collaborators. They must be active (`Historico = 0`)
    ''' and of type 3 or of the planning row's `idTipoProducto`. Anyone already planned on a live,
    ''' non-special service (`idEstado &gt; 0`, `idEspecial = 0`) with the same `idLoc` is excluded.
    ''' It writes into the shared `sql` field and returns it.
    ''' </summary>
    Function Query_Colaboradores_Provicia() As String

        sql = "SELECT '' as Estado"
        sql += ", COL.Provincia"
        sql += ", COL.Localidad"
        sql += ", CONCAT(COL.Apellido1 ,' ', COL.Apellido2 ,', ', COL.Nombre) as nbColaborador"
        sql += ", CASE COL.Coordinador "
        sql += "    WHEN 1 THEN 'C'"
        sql += "    ELSE        ' '"
        sql += "  END as Coordinador"
        sql += ", COL.Tipo"
        sql += ", COL.Observaciones"
        sql += ", COL.Movil"
        sql += ", COL.idColaborador"
        sql += ", COL.idPago"
        sql += ", COL.NoPagar as NoPagar"
        ' When `idPago` points to no collaborator, -1 is returned. Any real `NoPagar` value can
        ' then be told apart from a missing payer.
        sql += ", IFNULL(AUX.NoPagar,-1) as NoPagarIdPago"
        sql += ", 'NO' as AlgunServicio"
        sql += " FROM Agencia_Colaboradores COL"
        sql += " LEFT OUTER JOIN Agencia_Colaboradores     AUX ON AUX.idColaborador = COL.idPago"
        sql += " WHERE COL.Tipo IN(" + Trim(CStr(3)) + "," + Trim(CStr(frmPlan_MDI.dgvPla.Item("idTipoProducto", iRowPla).Value)) + ")"
        sql += "   AND COL.Historico = 0"

        ' The optional filters are appended in the order Localidad, then Provincia.
        ' `Cargar_Colaboradores` binds its parameters in that same order.
        If cb_Loc.SelectedIndex >= 0 Then
            sql = sql + " AND COL.Localidad = ?"
        End If
        If cb_Pro.SelectedIndex >= 0 Then
            sql = sql + " AND COL.Provincia = ?"
        End If
        'ELIMINAMOS LOS YA PLANIFICADOS
        sql += " AND COL.idColaborador NOT IN(SELECT PLA.idColaborador FROM Agencia_Planificacion PLA"
        sql += "                                                       LEFT OUTER JOIN Agencia_Colaboradores     COL ON COL.idColaborador = PLA.idColaborador"
        sql += "                              WHERE idLoc = " + Trim(CStr(frmPlan_MDI.dgvPla.Item("idLoc", iRowPla).Value))
        sql += "                                AND PLA.idColaborador > 0"
        sql += "                                AND PLA.idEstado > 0"
        sql += "                                AND PLA.idEspecial = 0"
        sql += "                                AND COL.Tipo IN(" + Trim(CStr(3)) + "," + Trim(CStr(frmPlan_MDI.dgvPla.Item("idTipoProducto", iRowPla).Value)) + ")"
        sql += "                                AND COL.Historico = 0"
        sql += "  )"
        Return sql

    End Function

    ''' <summary>
    ''' Builds the half of the list with collaborators already planned on a live, non-special
    ''' service with the same `idLoc`. The type and active filters match the other query. These are
    ''' the exact rows the other query excludes, so the two halves do not overlap. DISTINCT folds
    ''' several services of the same person into one line.
    ''' </summary>
    Function Query_Colaboradores_Servicios() As String

        sql = "SELECT DISTINCT '' as Estado"
        sql += ", COL.Provincia"
        sql += ", COL.Localidad"
        sql += ", CONCAT(COL.Apellido1 ,' ', COL.Apellido2 ,', ', COL.Nombre) as nbColaborador"
        sql += ", CASE COL.Coordinador "
        sql += "    WHEN 1 THEN 'C'"
        sql += "    ELSE        ' '"
        sql += "  END as Coordinador"
        sql += ", COL.Tipo"
        sql += ", COL.Observaciones"
        sql += ", COL.Movil"
        sql += ", COL.idColaborador"
        sql += ", COL.idPago"
        sql += ", COL.NoPagar as NoPagar"
        sql += ", IFNULL(AUX.NoPagar,-1) as NoPagarIdPago"
        ' 'SI' marks these rows so that `dgvColabora_RowPrePaint` can colour them.
        sql += ", 'SI' as AlgunServicio"
        sql += " FROM Agencia_Planificacion PLA"
        sql += " LEFT OUTER JOIN Agencia_Colaboradores     COL ON COL.idColaborador = PLA.idColaborador"
        sql += " LEFT OUTER JOIN Agencia_Colaboradores     AUX ON AUX.idColaborador = COL.idPago"
        sql += " WHERE idLoc = " + Trim(CStr(frmPlan_MDI.dgvPla.Item("idLoc", iRowPla).Value))
        sql += "   AND PLA.idColaborador > 0"
        sql += "   AND PLA.idEstado > 0"
        sql += "   AND PLA.idEspecial = 0"
        sql += "   AND COL.Tipo IN(" + Trim(CStr(3)) + "," + Trim(CStr(frmPlan_MDI.dgvPla.Item("idTipoProducto", iRowPla).Value)) + ")"
        sql += "   AND COL.Historico = 0"
        ' Same placeholder order as in the other query, so that one binding loop serves both
        ' halves.
        If cb_Loc.SelectedIndex >= 0 Then
            sql = sql + " AND COL.Localidad = ?"
        End If
        If cb_Pro.SelectedIndex >= 0 Then
            sql = sql + " AND COL.Provincia = ?"
        End If
        Return sql

    End Function

    ''' <summary>
    ''' Copies the clicked candidate into the "New" fields that `Comprobar_Datos_Entrada` and
    ''' `Confirmar_Colaborador` read. `iRowCol` is a shared field set here and not read in this
    ''' form.
    ''' </summary>
    Private Sub dgvColabora_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvColabora.CellClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        iRowCol = e.RowIndex

        txt_idColaboraNew.Text = Trim(dgvColabora.Item("idColaborador", e.RowIndex).Value)
        txt_nbColaboraNew.Text = Trim(dgvColabora.Item("nbColaborador", e.RowIndex).Value)
        txt_TfnoNew.Text = Trim(dgvColabora.Item("Movil", e.RowIndex).Value)
        txt_idPagoNew.Text = Trim(dgvColabora.Item("idPago", e.RowIndex).Value)
        txt_NoPagarNew.Text = Trim(dgvColabora.Item("NoPagar", e.RowIndex).Value)

        ' A collaborator with a payer (`idPago > 0`) takes the payer's `NoPagar` flag instead of
        ' their own. With no payer row the value is the -1 from the query.
        If dgvColabora.Item("idPago", e.RowIndex).Value > 0 Then
            txt_NoPagarNew.Text = dgvColabora.Item("NoPagarIdPago", e.RowIndex).Value

        End If

    End Sub

    Private Sub dgvColabora_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvColabora.CellContentClick

    End Sub

    ''' <summary>
    ''' Only rows with services get a colour in the Estado cell. Red marks the collaborator
    ''' currently assigned to this planning row, and green marks others already busy at this venue.
    ''' </summary>
    Private Sub dgvColabora_RowPrePaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles dgvColabora.RowPrePaint
        If dgvColabora.Item("AlgunServicio", e.RowIndex).Value = "SI" Then
            If Trim(dgvColabora.Item("idColaborador", e.RowIndex).Value) = Trim(txt_idColabora.Text) Then
                dgvColabora.Item("Estado", e.RowIndex).Style.BackColor = Color.Red
            Else
                dgvColabora.Item("Estado", e.RowIndex).Style.BackColor = Color.Green
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the grid's current row rather than relying on a prior click. It reloads the "New"
    ''' fields the same way `dgvColabora_CellClick` does, then validates, saves and closes.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click
        If dgvColabora.CurrentRow Is Nothing Then
            MsgBox("DEBES DE ELEGIR UN COLABORADOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Dim iRow As Int16 = CShort(dgvColabora.CurrentRow.Index)
        txt_idColaboraNew.Text = Trim(dgvColabora.Item("idColaborador", iRow).Value)
        txt_nbColaboraNew.Text = Trim(dgvColabora.Item("nbColaborador", iRow).Value)
        txt_TfnoNew.Text = Trim(dgvColabora.Item("Movil", iRow).Value)
        txt_idPagoNew.Text = Trim(dgvColabora.Item("idPago", iRow).Value)
        txt_NoPagarNew.Text = Trim(dgvColabora.Item("NoPagar", iRow).Value)

        ' `CInt` makes this an integer comparison. A non-numeric `idPago` raises an error here
        ' instead of being compared as text.
        If CInt(Trim(dgvColabora.Item("idPago", iRow).Value)) > 0 Then
            txt_NoPagarNew.Text = dgvColabora.Item("NoPagarIdPago", iRow).Value

        End If

        If Comprobar_Datos_Entrada() = False Then
            Exit Sub
        End If

        ' Only the row the form was opened for is written, through the shared index `iRowPla`.
        Call Confirmar_Colaborador(iRowPla)
        MsgBox("COLABORADOR ASIGNADO", MsgBoxStyle.Information, "")
        Me.Close()

    End Sub

    ''' <summary>
    ''' Applies the chosen collaborator to every grid row of the same match. A row counts as the
    ''' same match when it has the same "nbLoc - nbVis" text, day, TP and `idCompe` as the snapshot
    ''' taken on load, and `Excluido` is 0. Validation runs once before the loop.
    ''' </summary>
    Private Sub btnAceptarTodos_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptarTodos.Click
        If Comprobar_Datos_Entrada() = False Then
            Exit Sub
        End If

        Dim nSer As Int16 = 0
        Dim sParejas As String
        Dim dPla As String
        Dim sTP As String
        Dim sidCompe As String


        ' This `iRowPla` is a loop-local variable that hides the shared field, so the field still
        ' points at the form's original row.
        For iRowPla As Int16 = 0 To frmPlan_MDI.dgvPla.RowCount - 1
            sParejas = Trim(frmPlan_MDI.dgvPla.Item("nbLoc", iRowPla).Value) + " - " + Trim(frmPlan_MDI.dgvPla.Item("nbVis", iRowPla).Value)
            If sParejas = Trim(txt_Partido.Text) Then
                dPla = Trim(frmPlan_MDI.dgvPla.Item("Dia", iRowPla).Value)
                If dPla = Trim(txt_Fecha.Text) Then
                    sTP = Trim(frmPlan_MDI.dgvPla.Item("TP", iRowPla).Value)
                    If sTP = Trim(txt_TP.Text) Then
                        sidCompe = Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value)
                        If sidCompe = Trim(txt_idCompe.Text) Then
                            Dim iExcluido As Integer = frmPlan_MDI.dgvPla.Item("Excluido", iRowPla).Value
                            If iExcluido = 0 Then
                                Call Confirmar_Colaborador(iRowPla)
                                nSer += 1
                            End If
                        End If

                    End If
                End If
            End If
        Next

        ' The count includes the original row whenever it matches its own snapshot. A result of 0
        ' still shows the message and closes the form.
        MsgBox("COLABORADOR ASIGNADO A " + Trim(CStr(nSer)) + " SERVICIOS", MsgBoxStyle.Information, "")
        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns True only when a collaborator is chosen and Km is empty or a whole number. "120"
    ''' passes, while "12.5", "12,5" and "abc" are rejected. Each failure shows its own message and
    ''' leaves the function with the False set at the start.
    ''' </summary>
    Function Comprobar_Datos_Entrada() As Boolean
        Comprobar_Datos_Entrada = False

        If Trim(txt_idColaboraNew.Text) = "" Then
            MsgBox("DEBES DE ELEGIR UN COLABORADOR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If Trim(txt_Km.Text) <> "" Then
            If IsNumeric(txt_Km.Text) = False Then
                MsgBox("LOS KM DEBEN DE TENER UN VALOR NUMÉRICO SIN DECIMALES", MsgBoxStyle.Exclamation, "")
                Exit Function
            Else
                ' `IsNumeric` accepts decimals, so the separators are checked separately to
                ' enforce whole kilometres.
                If InStr(txt_Km.Text, ".") > 0 Or InStr(txt_Km.Text, ",") > 0 Then
                    MsgBox("LOS KM DEBEN DE TENER UN VALOR NUMÉRICO SIN DECIMALES", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            End If
        End If

        Comprobar_Datos_Entrada = True

    End Function

    ''' <summary>
    ''' An `idPlanificacion` of 0 means the grid row has no database record yet, so a new record is
    ''' created instead. Otherwise the existing record is updated and the grid cells are refreshed
    ''' to match.
    ''' </summary>
    Sub Confirmar_Colaborador(ByVal iRow As Int16)
        Dim iExiste As Integer = frmPlan_MDI.dgvPla.Item("idPlanificacion", iRow).Value
        If iExiste = 0 Then
            Call Confirmar_Colaborador_Planificacion(iRow)
            Exit Sub
        End If

        Dim iChkPagar As Int16 = 0

        Dim sChkPagar As String
        sChkPagar = Trim(txt_NoPagarNew.Text)

        ' `chkPagar` is the inverse of the `NoPagar` flag. "1" gives 0, and any other value,
        ' including "0", "-1" or empty, gives 1.
        If sChkPagar = "1" Then
            iChkPagar = 0
        Else
            iChkPagar = 1
        End If

        sql = "UPDATE Agencia_Planificacion"
        sql += " SET idColaborador = " + Trim(txt_idColaboraNew.Text)
        sql += "   , idEstado = 1"
        sql += "   , idPago   = " + Trim(txt_idPagoNew.Text)
        sql += "   , chkPagar = " + Trim(CStr(iChkPagar))

        ' Payment goes to the payer (`idPago`) when there is one, and to the collaborator when
        ' `idPago` is "0". For example, `idPago` 57 gives `idColaboradorPago` 57, and `idPago` 0
        ' gives the collaborator's own id.
        If Trim(txt_idPagoNew.Text) <> "0" Then
            sql += "   , idColaboradorPago = " + Trim(txt_idPagoNew.Text)

        Else
            sql += "   , idColaboradorPago = " + Trim(txt_idColaboraNew.Text)
        End If

        ' Observations go in as an ADO parameter. The placeholder is added under the same
        ' condition as the `Append` below, so the two stay in step. Empty observations leave the
        ' stored value unchanged.
        If Trim(Trim(txt_Obs.Text)) <> "" Then
            sql += "   , Observaciones = ?"
        End If

        If Trim(txt_Km.Text) <> "" Then
            Dim iTotalKm As Decimal

            ' The amount is Km × 0.17, so 150 km gives 25.5. `CStr` may render that as "25,5"
            ' under a comma locale, so the comma is replaced to give SQL "25.5".
            iTotalKm = CDbl(Trim(txt_Km.Text)) * 0.17
            sql += "   , Km        = " + Trim(txt_Km.Text)
            sql += "   , ImporteKm = " + Replace(Trim(CStr(iTotalKm)), ",", ".")
            sql += "   , chkPagarKm = 1"
        End If

        sql += " WHERE idPlanificacion = " + Trim(frmPlan_MDI.dgvPla.Item("idPlanificacion", iRow).Value)
        Dim cmdUpdate As New ADODB.Command
        cmdUpdate.ActiveConnection = bdMySQLWriter
        cmdUpdate.CommandText = sql
        If Trim(Trim(txt_Obs.Text)) <> "" Then
            cmdUpdate.Parameters.Append(cmdUpdate.CreateParameter("Observaciones", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Trim(txt_Obs.Text)), Trim(txt_Obs.Text)))
        End If
        cmdUpdate.Execute()

        ' After the update the grid row is refreshed to match, so the main window shows the change
        ' without reloading. The Estado cell is painted yellow.
        frmPlan_MDI.dgvPla.Item("idColaborador", iRow).Value = Trim(txt_idColaboraNew.Text)
        frmPlan_MDI.dgvPla.Item("nbColaborador", iRow).Value = Trim(txt_nbColaboraNew.Text)
        frmPlan_MDI.dgvPla.Item("MovilColaborador", iRow).Value = Trim(txt_TfnoNew.Text)


        frmPlan_MDI.dgvPla.Item("Observaciones", iRow).Value = Trim(txt_Obs.Text)
        frmPlan_MDI.dgvPla.Item("Km", iRow).Value = Trim(txt_Km.Text)

        frmPlan_MDI.dgvPla.Item("Estado", iRow).Style.BackColor = ColorTranslator.FromHtml("#FFFF00")
        frmPlan_MDI.dgvPla.Item("nbColaborador", iRow).Style.ForeColor = Color.DarkBlue

    End Sub

    ''' <summary>
    ''' Creates the database record for a grid row that had none. The id comes from
    ''' `Sacar_Maximo_id_Tabla`. If a record with that id already exists, its fields are overwritten
    ''' instead of a new one being added. Most values are copied from the grid row, the rest from
    ''' this form's fields.
    ''' </summary>
    Sub Confirmar_Colaborador_Planificacion(ByVal iRow As Int16)
        Dim iNew_IdPlan As Integer = Sacar_Maximo_id_Tabla("Agencia_Planificacion", "idPlanificacion", "")

        sql = "SELECT * FROM Agencia_Planificacion"
        sql += " WHERE idPlanificacion = " + Trim(CStr(iNew_IdPlan))
        Dim rs As New Recordset
        ' The dynamic cursor with optimistic locking lets `AddNew`/`Update` write through this
        ' recordset on the writer connection.
        rs.Open(sql, bdMySQLWriter, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' Finally closes the recordset even when a field assignment or `Update` fails. The
        ' exception still propagates, so the grid updates after the block run only on success.
        Try

        If rs.EOF = True Then
            rs.AddNew()
            rs.Fields("idPlanificacion").Value = Trim(iNew_IdPlan)
        End If
        rs.Fields("idCompe").Value = Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRow).Value)
        rs.Fields("idCliente").Value = Trim(frmPlan_MDI.dgvPla.Item("idCliente", iRow).Value)
        rs.Fields("SiglasProducto").Value = Trim(frmPlan_MDI.dgvPla.Item("siglasProducto", iRow).Value)
        rs.Fields("idTipoProducto").Value = Trim(frmPlan_MDI.dgvPla.Item("idTipoProducto", iRow).Value)
        rs.Fields("idColaborador").Value = Trim(txt_idColaboraNew.Text)
        rs.Fields("idRedactor").Value = 0
        rs.Fields("idCal").Value = Trim(frmPlan_MDI.dgvPla.Item("idCal", iRow).Value)
        rs.Fields("Jornada").Value = Trim(frmPlan_MDI.dgvPla.Item("Jornada", iRow).Value)
        rs.Fields("codFase").Value = Trim(frmPlan_MDI.dgvPla.Item("codFase", iRow).Value)

        rs.Fields("idLoc").Value = Trim(frmPlan_MDI.dgvPla.Item("idLoc", iRow).Value)
        rs.Fields("idVis").Value = Trim(frmPlan_MDI.dgvPla.Item("idVis", iRow).Value)
        ' The date is stored after conversion by `Formatear_Fechas` from the shown "D-M-A" text to
        ' "AMD".
        rs.Fields("Fecha").Value = Formatear_Fechas(Trim(txt_Fecha.Text), "D-M-A", "AMD")
        rs.Fields("Hora").Value = Trim(txt_Hora.Text)
        rs.Fields("idEstado").Value = 1
        rs.Fields("chkCobrar").Value = 1
        rs.Fields("idEspecial").Value = 0

        rs.Fields("Partido").Value = Trim(frmPlan_MDI.dgvPla.Item("nbLoc", iRow).Value) + " - " + Trim(frmPlan_MDI.dgvPla.Item("nbVis", iRow).Value)
        rs.Fields("Precio").Value = 0

        rs.Fields("nbLoc").Value = Trim(frmPlan_MDI.dgvPla.Item("nbLoc", iRow).Value)
        rs.Fields("nbVis").Value = Trim(frmPlan_MDI.dgvPla.Item("nbVis", iRow).Value)

        rs.Fields("idPago").Value = Trim(txt_idPagoNew.Text)
        If Trim(txt_idPagoNew.Text) <> "0" Then
            rs.Fields("idColaboradorPago").Value = Trim(txt_idPagoNew.Text)
        Else
            rs.Fields("idColaboradorPago").Value = Trim(txt_idColaboraNew.Text)
        End If

        Dim iChkPagar As Int16 = 0

        Dim sChkPagar As String
        sChkPagar = Trim(txt_NoPagarNew.Text)

        If sChkPagar = "1" Then
            iChkPagar = 0
        Else
            iChkPagar = 1
        End If

        rs.Fields("chkPagar").Value = iChkPagar
        ' Unlike the UPDATE path, observations are always written here, even when empty.
        rs.Fields("Observaciones").Value = Trim(txt_Obs.Text)

        If Trim(txt_Km.Text) <> "" Then
            Dim iTotalKm As Decimal
            iTotalKm = CDbl(Trim(txt_Km.Text)) * 0.17
            rs.Fields("Km").Value = Trim(txt_Km.Text)
            ' Stored as a Decimal directly, so no comma handling is needed as in the SQL text of
            ' `Confirmar_Colaborador`.
            rs.Fields("ImporteKm").Value = iTotalKm
            rs.Fields("chkPagarKm").Value = 1
        End If
        ' `FechaPago` is the first six characters of the value just stored in `Fecha`.
        rs.Fields("FechaPago").Value = Mid(rs.Fields("Fecha").Value, 1, 6)
        rs.Fields("idDeporte").Value = Trim(frmPlan_MDI.dgvPla.Item("idDeporte", iRow).Value)

        ' Locality and province are set only when the grid has them, so empty grid values leave
        ' the new record's defaults in place.
        If Trim(frmPlan_MDI.dgvPla.Item("Localidad", iRow).Value) <> "" Then
            rs.Fields("Localidad").Value = Trim(frmPlan_MDI.dgvPla.Item("Localidad", iRow).Value)
        End If
        If Trim(frmPlan_MDI.dgvPla.Item("Provincia", iRow).Value) <> "" Then
            rs.Fields("Provincia").Value = Trim(frmPlan_MDI.dgvPla.Item("Provincia", iRow).Value)
        End If

        Dim sUsrAlta As String
        ' The audit stamp is today's date, the time as HHMM, the user id and the machine name,
        ' joined with "-" and cut to 50 characters.
        sUsrAlta = Mid(sFechaHoy + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + "-" + Trim(Nid_Usuario) + "-" + Trim(Maquina), 1, 50)
        rs.Fields("usrAlta").Value = sUsrAlta

        rs.Fields("porIRPF").Value = 15

        rs.Update()
        Finally
            rs.Close()
        End Try

        ' The new id is written back to the grid, so the next confirm on this row takes the UPDATE
        ' path instead of inserting again.
        frmPlan_MDI.dgvPla.Item("idPlanificacion", iRow).Value = Trim(iNew_IdPlan)
        frmPlan_MDI.dgvPla.Item("idEstado", iRow).Value = 1
        frmPlan_MDI.dgvPla.Item("idColaborador", iRow).Value = Trim(txt_idColaboraNew.Text)
        frmPlan_MDI.dgvPla.Item("nbColaborador", iRow).Value = Trim(txt_nbColaboraNew.Text)

        frmPlan_MDI.dgvPla.Item("Observaciones", iRow).Value = Trim(txt_Obs.Text)
        frmPlan_MDI.dgvPla.Item("Km", iRow).Value = Trim(txt_Km.Text)

        frmPlan_MDI.dgvPla.Item("nbColaborador", iRow).Style.ForeColor = Color.DarkBlue

    End Sub

    ''' <summary>
    ''' Changes only date and time. The date is required and must pass `Fecha_Correcta` in D-M-A
    ''' form with "-". The time is checked only when given. `Planificacion_Modificar_Fecha_Hora`
    ''' receives the row's `idCompe` and `idCal`, and the form stays open.
    ''' </summary>
    Private Sub btnModificar_Click(sender As System.Object, e As System.EventArgs) Handles btnModificar.Click

        If Trim(txt_Fecha.Text) = "" Then
            MsgBox("DEBE DE INTRODUCIR LA FECHA DL PARTIDO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Fecha_Correcta(False, "FECHA DEL PARTIDO", txt_Fecha.Text, "DMA", 10, "-", True) = False Then
            Exit Sub
        End If

        If Trim(txt_Hora.Text) <> "" Then
            If Hora_Correcta(txt_Hora.Text) = False Then
                Exit Sub
            End If
        End If

        Call Planificacion_Modificar_Fecha_Hora(txt_Fecha.Text, txt_Hora.Text, frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value, frmPlan_MDI.dgvPla.Item("idCal", iRowPla).Value, -1)
        frmPlan_MDI.dgvPla.Refresh()
        MsgBox("FECHA / HORA MODIFICADAS", MsgBoxStyle.Information, "")

    End Sub

    Private Sub btnEliminar_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminar.Click

        ' The No button is the default, so pressing Enter does not delete.
        SiNo = MsgBox("SE VA A ELIMINAR EL COLABORADOR DE ESTE SERVICIO" + Chr(13) + _
                      Chr(13) + _
                      "¿ ESTÁS SEGURO ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")

        If SiNo = MsgBoxResult.No Then
            Exit Sub
        End If

        Call Eliminar_Colaborador(iRowPla)

        MsgBox("COLABORADOR ELIMINADO", MsgBoxStyle.Information, "")
        Me.Close()

    End Sub

    ''' <summary>
    ''' Deletes the planning records of every grid row that matches the same match, day, TP and
    ''' `idCompe` with `Excluido` = 0, using the same test as `btnAceptarTodos_Click`.
    ''' </summary>
    Private Sub btnEliminarTodos_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminarTodos.Click

        SiNo = MsgBox("SE VA A ELIMINAR EL COLABORADOR DE UNO o VARIOS SERVICIOS" + Chr(13) + _
                      Chr(13) + _
                      "¿ ESTÁS SEGURO ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")

        If SiNo = MsgBoxResult.No Then
            Exit Sub
        End If


        Dim nSer As Int16 = 0
        Dim sParejas As String
        Dim dPla As String
        Dim sTP As String
        Dim sidCompe As String


        For iRowPla As Int16 = 0 To frmPlan_MDI.dgvPla.RowCount - 1
            sParejas = Trim(frmPlan_MDI.dgvPla.Item("nbLoc", iRowPla).Value) + " - " + Trim(frmPlan_MDI.dgvPla.Item("nbVis", iRowPla).Value)
            If sParejas = Trim(txt_Partido.Text) Then
                dPla = Trim(frmPlan_MDI.dgvPla.Item("Dia", iRowPla).Value)
                If dPla = Trim(txt_Fecha.Text) Then
                    sTP = Trim(frmPlan_MDI.dgvPla.Item("TP", iRowPla).Value)
                    If sTP = Trim(txt_TP.Text) Then
                        sidCompe = Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value)
                        If sidCompe = Trim(txt_idCompe.Text) Then
                            Dim iExcluido As Integer = frmPlan_MDI.dgvPla.Item("Excluido", iRowPla).Value
                            If iExcluido = 0 Then
                                ' The counter goes up before the delete. A failing delete raises
                                ' an error and the summary message is never shown.
                                nSer += 1
                                Call Eliminar_Colaborador(iRowPla)

                            End If
                        End If

                    End If
                End If
            End If
        Next

        Select Case nSer
            Case 0
                MsgBox("NO SE HA ENCONTRADO NINGÚN COLABORADOR PARA ELIMINARLO", MsgBoxStyle.Information, "")
            Case Else
                MsgBox("EL NÚMERO DE SERVICIOS EN LOS QUE SE HA ELIMINADO EL COLABORADOR ES " + Trim(CStr(nSer)), MsgBoxStyle.Information, "")
        End Select
        Me.Close()

    End Sub

    ''' <summary>
    ''' Removes the whole `Agencia_Planificacion` record by the grid row's `idPlanificacion`, not
    ''' just the collaborator fields. The grid cells are not touched. Instead the shared flag
    ''' `bRefresPlanificar` is set.
    ''' </summary>
    Sub Eliminar_Colaborador(ByVal iRow As Object)
        sql = "DELETE FROM Agencia_Planificacion"
        sql += " WHERE idPlanificacion = " + Trim(frmPlan_MDI.dgvPla.Item("idPlanificacion", iRow).Value)
        bdMySQLWriter.Execute(sql)

        bRefresPlanificar = True

    End Sub

    ''' <summary>
    ''' Opens the collaborator maintenance form modally and drops the reference afterwards. The
    ''' candidate list here is not reloaded after it closes.
    ''' </summary>
    Private Sub btnColaboradores_Click(sender As System.Object, e As System.EventArgs) Handles btnColaboradores.Click
        frmCOL = New frmColaboradores
        frmCOL.ShowDialog()
        frmCOL = Nothing
    End Sub

End Class
