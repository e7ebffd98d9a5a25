''' <summary>
''' Maintains the agency's client records in the Agencia_Clientes table and the per-client prices in
''' Agencia_Servicios through a WinForms screen with a client grid (dgvCLI) and a services grid
''' (dgvSER). Clicking a client row copies that row into the edit boxes, loads its services and
''' switches the buttons to edit mode. Accept and Modify first run Comprobar_Datos_Entrada, then
''' Grabar_Cliente, which writes the client and then its service prices, and finally
''' Refrescar_Formulario, which reloads the grid and clears the form. The shared fields iRowItem,
''' sql and the connections bdMySQL and bdMySQLWriter carry state between these steps.
''' </summary>
Public Class frmServicios_CLI
   Private Sub frmServicIos_CLIENTES_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
      ' Pins the form to the top-left corner of its container before the client grid is loaded
      ' with an empty filter.
      Me.Top = 0
      Me.Left = 0
      Inicializar_Carga_Formulario()
      'IdEstado
      '---------------
      cbEstado.Items.Clear()
      ' The combo gets two states, and their indice values are later compared with each row's
      ' idEstado when a client is selected.
      cbEstado.Items.Add(New addLista("Activo", 0, 0))
      cbEstado.Items.Add(New addLista("Histórico", 1, 0))
      cbEstado.SelectedIndex = 0

   End Sub

   Public Sub Inicializar_Carga_Formulario()
      ' The empty string is passed as the filter, so the grid is refreshed with the whole client
      ' list.
      Cargar_Clientes_Datagrid(dgvCLI, "")
      Me.Refresh()
   End Sub

   '>----------------------
   Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
      Limpiar_Campos()
   End Sub

   '>----------------------
   Private Sub btnEliminar_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminar.Click
      ' The client id is not read from this row; it comes from txt_idCliente, which
      ' dgvCLI_CellClick filled when the row was selected.
      Dim irow As Integer = dgvCLI.CurrentCell.RowIndex
      If irow = -1 Then Exit Sub
      ' Only user level 99 may delete; every other level gets a message and nothing is touched.
      Select Case Nivel_Usuario
         Case Is <> 99
            MsgBox("OPCIÓN NO PERMITIDA", vbInformation, "")
            Exit Sub
      End Select

      SiNo = MsgBox("ESTE CLIENTE SE ELIMINRÁ DE LA BASE DE DATOS" & vbCr & vbCr & "¿ ESTÁS SEGURO ?", vbQuestion + vbYesNo)
      If SiNo = vbNo Then Exit Sub

      Dim RsClientes As ADODB.Recordset
      sql = "SELECT * FROM Agencia_Clientes"
      ' CInt on the trimmed box text means a non-numeric id raises an error here before any query
      ' is sent.
      sql = sql & " WHERE idCliente = " & CInt(Trim(txt_idCliente.Text)).ToString
      RsClientes = New ADODB.Recordset
      RsClientes.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
      If RsClientes.EOF Then
         MsgBox("ERROR. No encuentra el Producto en la Base de Datos", vbCritical, "")
         RsClientes.Close()
         RsClientes = Nothing
         Exit Sub
      End If
      ' The client row is deleted first and its service rows afterwards; both use the same id from
      ' txt_idCliente.
      RsClientes.Delete(ADODB.AffectEnum.adAffectCurrent)
      RsClientes.Close()
      RsClientes = Nothing

      Borrar_Cliente_Servicios(CInt(txt_idCliente.Text))
      Refrescar_Formulario("B", "CLIENTE")
   End Sub

   '>----------------------
   Public Sub Borrar_Cliente_Envio(ByVal iCli As Integer)
      Dim RsClientes As ADODB.Recordset
      sql = "SELECT * FROM Agencia_Clientes "
      sql = sql & " WHERE idCliente = " & Trim(iCli)
      RsClientes = New ADODB.Recordset
      RsClientes.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
      If Not RsClientes.EOF Then
         ' The id is taken from the fetched row, so services are only removed once the client is
         ' known to exist.
         Borrar_Cliente_Servicios(RsClientes.Fields("idCliente").Value)
         RsClientes.Delete(ADODB.AffectEnum.adAffectCurrent)
      End If
      RsClientes.Close()
      RsClientes = Nothing
   End Sub

   '>----------------------
   Public Sub Borrar_Cliente_Servicios(ByVal iCli As Integer)
      Dim RsClientes As ADODB.Recordset
      sql = "SELECT * FROM Agencia_Servicios "
      sql = sql & " WHERE idCliente = " & Trim(iCli)
      RsClientes = New ADODB.Recordset
      RsClientes.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
      While Not RsClientes.EOF
         ' Each deleted current row is stepped over with MoveNext, so the loop ends at EOF after
         ' all matching rows are gone.
         RsClientes.Delete(ADODB.AffectEnum.adAffectCurrent)
         RsClientes.MoveNext()
      End While
      RsClientes.Close()
      RsClientes = Nothing
   End Sub

   '>----------------------
   Private Sub btnModificar_Click(sender As System.Object, e As System.EventArgs) Handles btnModificar.Click
      ' Modify and Accept share one pattern: validate with the movement code, save with the same
      ' code, then refresh with it so the right message is shown.
      If Comprobar_Datos_Entrada("M") = False Then Exit Sub
      Grabar_Cliente("M")
      Refrescar_Formulario("M", "CLIENTE")
   End Sub

   '>----------------------
   Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click
      If Comprobar_Datos_Entrada("A") = False Then Exit Sub
      Grabar_Cliente("A")
      Refrescar_Formulario("A", "CLIENTE")
   End Sub

   '>----------------------
   Public Sub Refrescar_Formulario(ByVal sMovimiento As String, ByVal sTitulo As String)
      ' Resetting iRowItem to -1 means no grid row counts as selected after a save or delete, so a
      ' later Modify needs a fresh row click.
      iRowItem = -1
      ' A movement code other than A, M or B shows no message but still reloads the grid and
      ' clears the form.
      Select Case sMovimiento
         Case "A" : MsgBox(sTitulo & " DADO DE ALTA", vbInformation, "")
         Case "M" : MsgBox(sTitulo & " MODIFICADO", vbInformation, "")
         Case "B" : MsgBox(sTitulo & " ELIMINADO", vbInformation, "")
      End Select
      Cargar_Clientes_Datagrid(dgvCLI, "")
      Limpiar_Campos()
   End Sub

   '>----------------------
   Public Sub Limpiar_Campos()
      ' Limpiar_Campos empties the services grid, blanks the form through
      ' Limpiar_Campos_Formulario, returns to new-entry mode and sets the state back to the first
      ' entry, Activo.
      If dgvSER.RowCount > 0 Then dgvSER.Rows.Clear()
      Limpiar_Campos_Formulario(Me)
      Activar_Desactivar_Botones(True)
      cbEstado.SelectedIndex = 0
   End Sub

   '>----------------------
   Public Sub Activar_Desactivar_Botones(ByVal bActivo As Boolean)
      ' True gives new-entry mode (only Accept enabled and the id editable); False gives edit mode
      ' for a selected client (Modify and Delete enabled, id read-only).
      btnAceptar.Enabled = bActivo
      btnModificar.Enabled = Not (bActivo)
      btnEliminar.Enabled = Not (bActivo)
      txt_idCliente.ReadOnly = Not (bActivo)
   End Sub

   '>----------------------
   Private Sub dgvCLI_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCLI.CellClick
      iRowItem = e.RowIndex
      ' A header click gives RowIndex -1 and is ignored.
      If iRowItem = -1 Then Exit Sub
      sql = "SELECT * FROM Agencia_Clientes"
      sql = sql & " WHERE idCliente = " & CInt(Trim(dgvCLI.Item("idCliente", iRowItem).Value)).ToString
      Dim RsClientes As New ADODB.Recordset
      ' The query only confirms that the client still exists; the form boxes below are filled from
      ' the grid row, not from this recordset.
      RsClientes.Open(sql, bdMySQL)
      If RsClientes.EOF Then
         MsgBox("ERROR. No encuentra el Cliente en la Base de Datos", vbCritical, "")
         RsClientes.Close()
         RsClientes = Nothing
         Exit Sub
      End If

      txt_nbCliente.Text = Trim(dgvCLI.Item("nbCliente", iRowItem).Value)
      txt_idCliente.Text = Trim(dgvCLI.Item("idCliente", iRowItem).Value)
      txt_HoraCierre.Text = Trim(dgvCLI.Item("HoraCierre", iRowItem).Value)
      txt_Contacto1_Nombre.Text = Trim(dgvCLI.Item("Contacto1_Nombre", iRowItem).Value)
      txt_Contacto2_Nombre.Text = Trim(dgvCLI.Item("Contacto2_Nombre", iRowItem).Value)
      txt_Contacto3_Nombre.Text = Trim(dgvCLI.Item("Contacto3_Nombre", iRowItem).Value)
      txt_Contacto1_Telefono.Text = Trim(dgvCLI.Item("Contacto1_Telefono", iRowItem).Value)
      txt_Contacto2_Telefono.Text = Trim(dgvCLI.Item("Contacto2_Telefono", iRowItem).Value)
      txt_Contacto3_Telefono.Text = Trim(dgvCLI.Item("Contacto3_Telefono", iRowItem).Value)
      txt_Contacto1_email.Text = Trim(dgvCLI.Item("Contacto1_email", iRowItem).Value)
      txt_Contacto2_email.Text = Trim(dgvCLI.Item("Contacto2_email", iRowItem).Value)
      txt_Contacto3_email.Text = Trim(dgvCLI.Item("Contacto3_email", iRowItem).Value)
      txt_email.Text = Trim(dgvCLI.Item("email", iRowItem).Value)
      'Datos facturación
      txt_RazonSocial.Text = Trim(dgvCLI.Item("RazonSocial", iRowItem).Value)
      txt_Direccion.Text = Trim(dgvCLI.Item("Direccion", iRowItem).Value)
      txt_Localidad.Text = Trim(dgvCLI.Item("Localidad", iRowItem).Value)
      txt_CIF.Text = Trim(dgvCLI.Item("CIF", iRowItem).Value)
      txt_IVA.Text = Trim(dgvCLI.Item("IVA", iRowItem).Value)
      chk_FormaPago.Checked = Convert.ToBoolean(dgvCLI.Rows(iRowItem).Cells("FormaPago").Value)
      txt_PrecioFijo.Text = Trim(dgvCLI.Item("PrecioFijo", iRowItem).Value)
      'Estado
      cbEstado.Text = ""
      cbEstado.SelectedIndex = -1
      For i As Short = 0 To cbEstado.Items.Count - 1
         If cbEstado.Items(i).indice = dgvCLI.Item("idEstado", iRowItem).Value Then
            cbEstado.SelectedIndex = i
            Exit For
         End If
      Next i

      RsClientes.Close()
      RsClientes = Nothing

      ' The services grid is loaded for this client only after the id box has been filled, because
      ' the id is read back from it.
      Sacar_Servicios_de_Cliente(dgvSER, CInt(txt_idCliente.Text), "")

      Activar_Desactivar_Botones(False)
      txt_idCliente.ReadOnly = True
   End Sub

   Private Sub dgvCLI_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCLI.CellContentClick
   End Sub

   '>----------------------
   Public Function Comprobar_Datos_Entrada(ByVal sTipo As String) As Boolean
      ' The result stays False until every check has passed; each failing check shows a message
      ' and leaves early.
      Comprobar_Datos_Entrada = False

      'Nombre del cliente
      '-------------------
      If Trim(txt_nbCliente.Text) = "" Then
         MsgBox("DEBE INTRODUCIR EL NOMBRE DEL CLIENTE", vbExclamation, "")
         Exit Function
      End If
      ' A fixed monthly price is only required when FormaPago is ticked, matching
      ' chk_FormaPago_CheckedChanged, which enables that box only then.
      If chk_FormaPago.Checked = True Then
         If Trim(txt_PrecioFijo.Text) = "" Then
            MsgBox("DEBE INTRODUCIR EL IMPORTE DE PAGO MENSUAL", vbExclamation, "")
            txt_PrecioFijo.Focus()
            Exit Function
         End If
      End If

      'Comprobar Precios
      '------------------
      Dim y As Short
      Dim bErrorC As Boolean = False
      ' Columns 1 and 2 of each services row hold the two prices; every row is checked before any
      ' message, so all bad cells are marked red at once, and a blank price is accepted and later
      ' saved as 0.
      For y = 0 To dgvSER.RowCount - 1
         dgvSER(1, y).Style.BackColor = Color.White
         dgvSER(1, y).Style.ForeColor = Color.Black
         dgvSER(2, y).Style.BackColor = Color.White
         dgvSER(2, y).Style.ForeColor = Color.Black
         If Trim(dgvSER.Item(1, y).Value) <> "" Then
            If IsNumeric(dgvSER.Item(1, y).Value) = False Then
               dgvSER.Item(1, y).Style.BackColor = Color.Red
               dgvSER.Item(1, y).Style.ForeColor = Color.White
               bErrorC = True
            End If
         End If
         If Trim(dgvSER.Item(2, y).Value) <> "" Then
            If IsNumeric(dgvSER.Item(2, y).Value) = False Then
               dgvSER.Item(2, y).Style.BackColor = Color.Red
               dgvSER.Item(2, y).Style.ForeColor = Color.White
               bErrorC = True
            End If
         End If

      Next

      ' Clearing the selection keeps the red marking visible instead of hidden under the selection
      ' colour.
      dgvSER.ClearSelection()

      If bErrorC = True Then
         MsgBox("LOS PRECIOS MARCADOS EN ROJO SON ERRONEOS", vbExclamation, "")
         Exit Function
      End If

      Dim Rs As ADODB.Recordset
      Dim sNombre As String = Trim(txt_nbCliente.Text)
      Dim cmd As New ADODB.Command
      cmd.ActiveConnection = bdMySQL
      sql = "SELECT * FROM Agencia_Clientes"
      sql = sql & " WHERE nbCliente = ?"
      ' The name is passed as a parameter; the size is kept at least 1 because a variable-length
      ' ADO parameter needs a positive size.
      cmd.Parameters.Append(cmd.CreateParameter("nbCliente", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, sNombre.Length), sNombre))
      Select Case sTipo
         Case "M"
            ' When modifying, the client's own row is excluded, so keeping the same name is not
            ' reported as a duplicate.
            sql = sql & " AND idCliente <> ?"
            cmd.Parameters.Append(cmd.CreateParameter("idCliente", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , CInt(Trim(txt_idCliente.Text))))
      End Select
      cmd.CommandText = sql

      Rs = New ADODB.Recordset
      Rs.Open(cmd)
      If Rs.EOF = False Then
         MsgBox("YA EXISTE UN CLIENTE CON EL MISMO NOMBRE", vbExclamation, "")
         Rs.Close()
         Rs = Nothing
         Exit Function
      End If
      Rs.Close()
      Rs = Nothing

      Comprobar_Datos_Entrada = True
   End Function

   '>----------------------
   Public Sub Grabar_Cliente(ByVal sMovimiento As String)
      Dim iCli As Integer

      Dim RS As New ADODB.Recordset
      Select Case sMovimiento
         Case "A"
            ' A new client's id comes from Sacar_Maximo_id_Tabla and is written back to the id box
            ' so the rest of the form shows it.
            iCli = Sacar_Maximo_id_Tabla("Agencia_Clientes", "idCliente", "")
            txt_idCliente.Text = Trim(iCli)
         Case "M"
            iCli = CInt(txt_idCliente.Text)
      End Select

      sql = "SELECT * FROM Agencia_Clientes"
      sql = sql & " WHERE idCliente = " & iCli.ToString
      RS = New ADODB.Recordset
      ' Writes go through bdMySQLWriter, while reads elsewhere on this form use bdMySQL.
      RS.Open(sql, bdMySQLWriter, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
      If RS.EOF Then
         Select Case sMovimiento
            Case "A"
               RS.AddNew()
            Case "M"
               MsgBox("ERROR. No encuentra el CLIENTE con ID= " & iCli.ToString, vbCritical, "")
               RS.Close()
               Exit Sub
         End Select
      End If

      RS.Fields("idCliente").Value = iCli
      RS.Fields("nbCliente").Value = Trim(txt_nbCliente.Text)
      RS.Fields("HoraCierre").Value = Trim(txt_HoraCierre.Text)
      RS.Fields("email").Value = Trim(txt_email.Text)
      ' Blank contact boxes leave the stored contact values as they were instead of erasing them.
      If Trim(txt_Contacto1_Nombre.Text) <> "" Then RS.Fields("Contacto1_Nombre").Value = Trim(txt_Contacto1_Nombre.Text)
      If Trim(txt_Contacto2_Nombre.Text) <> "" Then RS.Fields("Contacto2_Nombre").Value = Trim(txt_Contacto2_Nombre.Text)
      If Trim(txt_Contacto3_Nombre.Text) <> "" Then RS.Fields("Contacto3_Nombre").Value = Trim(txt_Contacto3_Nombre.Text)
      If Trim(txt_Contacto1_Telefono.Text) <> "" Then RS.Fields("Contacto1_Telefono").Value = Trim(txt_Contacto1_Telefono.Text)
      If Trim(txt_Contacto2_Telefono.Text) <> "" Then RS.Fields("Contacto2_Telefono").Value = Trim(txt_Contacto2_Telefono.Text)
      If Trim(txt_Contacto3_Telefono.Text) <> "" Then RS.Fields("Contacto3_Telefono").Value = Trim(txt_Contacto3_Telefono.Text)
      If Trim(txt_Contacto1_email.Text) <> "" Then RS.Fields("Contacto1_email").Value = Trim(txt_Contacto1_email.Text)
      If Trim(txt_Contacto2_email.Text) <> "" Then RS.Fields("Contacto2_email").Value = Trim(txt_Contacto2_email.Text)
      If Trim(txt_Contacto3_email.Text) <> "" Then RS.Fields("Contacto3_email").Value = Trim(txt_Contacto3_email.Text)
      'Datos de facturación
      RS.Fields("FormaPago").Value = Convert.ToInt16(chk_FormaPago.Checked)
      If Trim(txt_PrecioFijo.Text) = "" Then RS.Fields("PrecioFijo").Value = 0 Else RS.Fields("PrecioFijo").Value = Trim(txt_PrecioFijo.Text)
      RS.Fields("RazonSocial").Value = Trim(txt_RazonSocial.Text)
      RS.Fields("Direccion").Value = Trim(txt_Direccion.Text)
      RS.Fields("Localidad").Value = Trim(txt_Localidad.Text)
      RS.Fields("CIF").Value = Trim(txt_CIF.Text)
      RS.Fields("IVA").Value = Trim(txt_IVA.Text)

      If cbEstado.SelectedIndex >= 0 Then
         RS.Fields("idEstado").Value = Trim(cbEstado.SelectedItem.indice)
      End If

      Dim sAuxi As String
      ' Builds the audit stamp: sFechaHoy, a dash, hour and minute as four digits (9:05 gives
      ' 0905), then the user id and the machine name, separated by dashes.
      sAuxi = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) _
               & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" _
               & Trim(Nid_Usuario) & "-" & Trim(Maquina)
      ' Only the first 50 characters are kept.
      sAuxi = (Mid(sAuxi, 1, 50))
      Select Case sMovimiento
         ' The stamp is written to usrAlta only for new clients; for a modification
         ' Registrar_Cambios receives the client grid, the edited recordset, the selected row and
         ' a key text before Update saves the row.
         Case "A" : RS.Fields("usrAlta").Value = sAuxi
         Case "M"
            Registrar_Cambios(dgvCLI, RS, iRowItem, "Clientes", "idCliente=" & iCli.ToString)
      End Select

      RS.Update()
      RS.Close()
      RS = Nothing

      ' Service prices are saved only after the client row has been updated.
      Grabar_Cliente_Servicios(iCli)
   End Sub

   '>----------------------
   Public Sub Grabar_Cliente_Servicios(ByVal iCli As Integer)
      Dim Rs As ADODB.Recordset
      Rs = New ADODB.Recordset
      Dim y As Short

      ' For each services grid row, column 3 gives the product code that locates the client's
      ' matching Agencia_Servicios rows; rows with no matching record are not created here.
      For y = 0 To dgvSER.RowCount - 1
         sql = "SELECT * FROM Agencia_Servicios"
         sql = sql & " WHERE idCliente = " & Trim(iCli)
         sql = sql & "   AND siglasProducto = ?"
         Dim sSiglas As String = Trim(dgvSER(3, y).Value)
         Dim cmd As New ADODB.Command
         cmd.ActiveConnection = bdMySQLWriter
         cmd.CommandText = sql
         cmd.Parameters.Append(cmd.CreateParameter("siglasProducto", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, sSiglas.Length), sSiglas))
         Rs = New ADODB.Recordset
         Rs.Open(cmd, Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
         While Rs.EOF = False
            ' A blank price cell is stored as 0; non-blank cells have already passed the numeric
            ' check in Comprobar_Datos_Entrada.
            If Trim(dgvSER(1, y).Value) = "" Then
               Rs.Fields("Precio").Value = 0
            Else
               Rs.Fields("Precio").Value = Trim(dgvSER(1, y).Value)
            End If
            If Trim(dgvSER(2, y).Value) = "" Then
               Rs.Fields("PrecioTel").Value = 0
            Else
               Rs.Fields("PrecioTel").Value = Trim(dgvSER(2, y).Value)
            End If

            Rs.Update()
            Rs.MoveNext()
         End While
         Rs.Close()
         Rs = Nothing
      Next

   End Sub

   '>----------------------
   Private Sub chk_FormaPago_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_FormaPago.CheckedChanged
      ' The fixed price box is editable only while FormaPago is ticked.
      txt_PrecioFijo.Enabled = chk_FormaPago.Checked
   End Sub

   '>----------------------
   Private Sub dgvSER_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSER.CellContentClick
   End Sub

   '>----------------------
   Private Sub btnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscar.Click

   End Sub

End Class
