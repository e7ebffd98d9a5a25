' Lists the clients of the ClientesMaster table in a grid with an added check column and writes
' XML files either once for the generic client (TCM) or once per checked client (TC1). On load,
' the form aligns itself with frmMenu, resets the shared check counter, fills the client grid,
' adds the check column and prepares the dgvXml log grid. Both buttons go through Generar_Xml,
' which opens a log row with Time_Inicio, runs the generator and closes the row with Time_Fin.
' Cell clicks and the select-all box keep iNroCheckCom and txtChkCom equal to the number of
' checked rows.
Imports System.Drawing.Printing
Imports ADODB
Imports System.Data.Odbc
Public Class frmXml_Clientes_TCM
    Private Sub frmXml_Clientes_TCM_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' The flag is shared with frmXml_Compe, which leaves it True: a new grid needs its check column.
        bCheckCom = False
        ' The grid is refilled below with no rows checked, so the counter and its text box start
        ' at zero.
        iNroCheckCom = 0
        txtChkCom.Text = Trim(CStr(iNroCheckCom))

        ' iOpcionPrograma 1 gives both buttons the XML image and 2 gives them the VPN image; any
        ' other value leaves the button images unchanged.
        Select Case (iOpcionPrograma)
            Case 1
                btnXml_TCM.Image = frmMenu.PictureBox_XML.Image
                btnXml_TC1.Image = frmMenu.PictureBox_XML.Image

            Case 2
                btnXml_TCM.Image = frmMenu.PictureBox_VPN.Image
                btnXml_TC1.Image = frmMenu.PictureBox_VPN.Image

        End Select

        Cargar_Clientes_Datagrid(dgvCLI)

        If bCheckCom = False Then
            bCheckCom = True
            ' The check column is added after the query result is bound, so it sits beside the
            ' query columns.
            Crear_CheckBoxColumn_Datagrid(dgvCLI, "chkCLI")
        End If

        Cargar_Cabeceras_DataGrid_Xml(dgvXml)

    End Sub

    Public Sub Cargar_Clientes_Datagrid(dgv As DataGridView)
        Dim ds As New DataSet

        ' The id and name are aliased to idCliente and nbCliente because the width settings and
        ' btnXml_TC1_Click look these columns up by name. nbTipoEnvio is an empty text column that
        ' only fills grid space.
        sql = "SELECT idClienteMaster  as idCliente"
        sql += ", nbClienteMaster as nbCliente"
        sql += ", Contacto1_Nombre"
        sql += ", Contacto1_Telefono"
        sql += ", Contacto1_email"
        sql += ", Contacto2_Nombre"
        sql += ", Contacto2_Telefono"
        sql += ", Contacto2_email"
        sql += ", Contacto3_Nombre"
        sql += ", Contacto3_Telefono"
        sql += ", Contacto3_email"
        sql += ", idClienteValde"
        sql += ",   '' as nbTipoEnvio"
        sql += " FROM ClientesMaster"
        sql += " WHERE idClienteMaster IS NOT NULL"
        sql += " ORDER BY nbCliente"

        ' The query text goes into the shared sql variable and runs on the shared odbcMySQL
        ' connection.
        odbcAdapter = New Odbc.OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' On failure the layout steps are skipped, because the named column lookups below need
            ' a bound table.
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        ' The grid is read-only, so checks are toggled in code in dgvCLI_CellClick rather than by
        ' cell editing.
        dgv.ReadOnly = True

        dgv.Columns("nbTipoEnvio").Width = 50
        dgv.Columns("idCliente").Width = 50
        dgv.Columns("nbCliente").Width = 265

        dgv.Columns("idCliente").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCliente").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ClearSelection()

    End Sub


    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml_TCM.Click

        ' With option 1, a transmitter dialog is shown modally first, and generation starts only
        ' after it closes.
        If iOpcionPrograma = 1 Then
            Dim ObjTrans = New FrmTransmisor
            ObjTrans.ShowDialog()
            ObjTrans = Nothing
        End If

        Me.Cursor = Cursors.WaitCursor
        ' Client 0 means the single TCM run is logged under the generic client code with no
        ' suffix.
        Generar_Xml(30, dgvXml, 0)
        Me.Cursor = Cursors.Default

        MsgBox("FICHEROS GENERADOS")
    End Sub

    Private Sub btnXml_TC1_Click(sender As Object, e As EventArgs) Handles btnXml_TC1.Click

        If iOpcionPrograma = 1 Then
            Dim ObjTrans = New FrmTransmisor
            ObjTrans.ShowDialog()
            ObjTrans = Nothing
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The generator object stays in the shared field for the whole loop and is cleared when
        ' the loop ends.
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar
        Dim i As Int16 = 0
        For i = 0 To dgvCLI.RowCount - 1
            ' Each checked row gives one TC1 run, passing that row's idCliente as the client
            ' number.
            If dgvCLI("chkCLI", i).Value = True Then
                Generar_Xml(34, dgvXml, dgvCLI("idCliente", i).Value)
            End If
        Next

        dll_Xml_MySQL = Nothing

        Me.Cursor = Cursors.Default
        MsgBox("FICHEROS GENERADOS")
    End Sub


    Public Sub Generar_Xml(ByVal iOpcion As Int16, ByVal dgvXml As DataGridView, ByVal iCli As Integer)

        'iOpcion:30--->TCM
        'iOpcion:34--->TC1


        Dim i As Integer
        i = 0
        Dim iTiempoInicial As Integer

        Select Case iOpcion
            Case 30
                ' Both cases pass 0 and an empty string to Time_Fin, so only the start row
                ' identifies the client.
                iTiempoInicial = Time_Inicio(dgvXml, 0, "TCM")
                Generar_Xml_TCM_MySQL(0)
                Time_Fin(dgvXml, iTiempoInicial, 0, "")

            Case 34
                iTiempoInicial = Time_Inicio(dgvXml, iCli, "TC1")
                Generar_Xml_TC1_MySQL(iCli)
                Time_Fin(dgvXml, iTiempoInicial, 0, "")

        End Select

    End Sub

    Public Function Time_Inicio(dgv As DataGridView, ByVal iCli As Integer, ByVal sSiglas As String) As Integer

        Dim iTiempoInicial As Integer = 0
        Dim i As Integer = 0

        'OBTENCION TIEMPO INICIAL
        iTiempoInicial = My.Computer.Clock.TickCount
        Dim tHora As String

        tHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        dgv.Rows.Add()
        dgv.Item(0, dgv.RowCount - 1).Value = "09999"  ' aquí será el Cliente Genérico
        If iCli > 0 Then
            ' The client number is padded to five digits, so for example client 42 gives
            ' "09999_00042".
            dgv.Item(0, dgv.RowCount - 1).Value = dgv.Item(0, dgv.RowCount - 1).Value + "_" + String.Format("{0:00000}", iCli)
        End If
        dgv.Item(1, dgv.RowCount - 1).Value = sSiglas
        dgv.Item(2, dgv.RowCount - 1).Value = tHora
        dgv.Refresh()

        Return iTiempoInicial

    End Function


    Private Sub dgvCLI_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCLI.CellClick

        Dim iRow As Integer = e.RowIndex
        Dim iCol As Integer = e.ColumnIndex

        If iRow < 0 OrElse iCol < 0 Then Exit Sub

        Select Case dgvCLI.Columns.Item(iCol).Name

            Case "chkCLI"
                ' The counter changes according to the value before the toggle: a cell that was
                ' True becomes unchecked, so the count goes down.
                Select Case dgvCLI.Item(iCol, iRow).Value
                    Case True
                        iNroCheckCom = iNroCheckCom - 1
                    Case False
                        iNroCheckCom = iNroCheckCom + 1
                End Select

                'pÓNER LA CELDA EN BLANCO
                dgvCLI.Item(iCol, iRow).Style.BackColor = Color.White
                dgvCLI.Item(iCol, iRow).Value = Not (dgvCLI.Item(iCol, iRow).Value)

                'PONER LA FILA EN VERDE
                If dgvCLI(iCol, iRow).Value = True Then
                    dgvCLI.Item(iCol, iRow).Style.BackColor = Color.LimeGreen
                End If
                dgvCLI.ClearSelection()

        End Select
        txtChkCom.Text = Trim(CStr(iNroCheckCom))
    End Sub

    Private Sub dgvCLI_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCLI.CellContentClick

    End Sub

    Private Sub chkCli_CheckedChanged(sender As Object, e As EventArgs) Handles chkCli.CheckedChanged
        Dim i As Int16

        Dim bCheck As Boolean = True

        For i = 0 To dgvCLI.RowCount - 1
            dgvCLI.Item("chkCLI", i).Value = chkCli.Checked
            dgvCLI.Item("chkCLI", i).Style.BackColor = Color.White
            dgvCLI.Item("chkCLI", i).Value = chkCli.Checked
            If chkCli.Checked = True Then
                dgvCLI.Item("chkCLI", i).Style.BackColor = Color.LimeGreen
            End If
        Next

        ' Case bCheck matches True, so checking the box sets the counter to the row count and
        ' clearing it sets the counter to zero.
        Select Case chkCli.Checked
            Case False
                iNroCheckCom = 0
            Case bCheck
                iNroCheckCom = dgvCLI.RowCount
        End Select

        txtChkCom.Text = Trim(CStr(iNroCheckCom))

    End Sub
End Class
