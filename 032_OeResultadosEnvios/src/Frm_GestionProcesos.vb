' Lets an operator view, add and delete configuration parameters for background processes, all
' kept as rows of the ServidorMySql table, whose columns are reused as owner (`password`),
' parameter type or machine (`host`), parameter name (`user`), value (`option`), command line
' (`port`) and files to update (`Database`). The Cb10 → cb11 → Cb13 cascade narrows the choice
' from process to parameter kind to parameter name, and a Cb13 choice enables BtnAceptar.
' BtnAceptar inserts a row and DGV1 clicks offer deletion. Both then reload DGV1 through
' CargarConfiguracionExistente. Cb1 only chooses which process's rows DGV1 lists. All queries run
' on the shared odbcMysql connection.
Imports System.Data.Odbc
Public Class Frm_GestionProcesos
    ''' <summary>
    ''' Index of the DGV1 row currently painted yellow, or -1 when none is; DGV1_CellClick uses it
    ''' to repaint that row white before highlighting the next one.
    ''' </summary>
    Dim OldSelRow As Integer
    Private Sub Frm_GestionProcesos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        ' -1 marks that no row has been highlighted yet, so the first cell click skips the repaint
        ' step.
        OldSelRow = -1
        Frame2.Visible = True
        Frame10.Visible = True
        CargarTipodeProcesos(Cb1)
        CargarTipodeProcesos(Cb10)
        ' Stays disabled until a parameter name is chosen in Cb13, so an insert cannot be started
        ' with an empty cascade.
        BtnAceptar.Enabled = False
    End Sub

    Private Sub Cb1_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Cb1.SelectedIndex > -1 Then
            Frame2.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Fills a process combo with the fixed list of processes; the third argument holds the key
    ''' strings that CargarParametrosOrdenes, CargarParametrosActualizables and the owner filters
    ''' compare against.
    ''' </summary>
    Public Sub CargarTipodeProcesos(cbx As ComboBox)
        cbx.Items.Clear()
        cbx.Items.Add(New ELista("Controlador de procesos", 1, "PROCESS_STARTER")) '1
        cbx.Items.Add(New ELista("Generador de archivos XML", 2, "OE_XML_GENERADOR")) '2
        cbx.Items.Add(New ELista("Transmisor", 3, "SELVANIX_64")) '3
        cbx.Items.Add(New ELista("Importar resultados de Tenis", 4, "OE_IMP_TENIS")) '4
        cbx.Items.Add(New ELista("Importar resultados (SDAPI, Elvitra,...)", 5, "OE_IMP_RESULTADOS")) '5
    End Sub

    Private Sub TxtMaquina_TextChanged(sender As Object, e As EventArgs)
        Frame11.Visible = True
    End Sub

    ''' <summary>
    ''' Lists one owner's rows whose `host` is GENERIC, COMMON_PARAM or the given machine, sorted by
    ''' `host`. ODBC binds the ? markers by position, so the owner parameter must be added before
    ''' the machine one. On a query error it shows the message and leaves the grid untouched.
    ''' </summary>
    Public Sub CargarParametrosExistentes(DGV As DataGridView, sMaquina As String, sPropietario As String)
        Dim sSql As String
        Dim Rs As DataSet
        sSql = "SELECT  `password` as Propetario, `host` as TipoParametro, `user` as nbParametro, `option` as Valor FROM ServidorMySql "
        sSql = sSql & " WHERE  `password` = ?"
        sSql = sSql & " AND `host` IN ('GENERIC', 'COMMON_PARAM', ?)"
        sSql = sSql & " ORDER BY `host`"
        Rs = New DataSet
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@propietario", Trim(sPropietario))
            ' Appending "" turns a Nothing machine name into an empty string before it is bound.
            da.SelectCommand.Parameters.AddWithValue("@maquina", sMaquina & "")
            da.Fill(Rs)
            da.Dispose()
        Catch ex As Exception
            MsgBox("CargarParametrosExistentes(. ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try
        DGV.DataSource = Rs.Tables(0).DefaultView
        Rs = Nothing
    End Sub

    Private Sub Cb10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb10.SelectedIndexChanged
        If Cb10.SelectedIndex > -1 Then
            ' Rebuilds the parameter-kind list from the chosen process's indicealfa value, which
            ' is matched against process keys such as PROCESS_STARTER.
            CargarParametrosOrdenes(cb11, Cb10.SelectedItem.indicealfa)
            txtMaq.Text = ""
        End If
    End Sub


    Private Sub cb11_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb11.SelectedIndexChanged
        If cb11.SelectedIndex > -1 Then
            Try
                ' Clears any parameter name left over from the previous kind; errors from the
                ' reset are swallowed.
                Cb13.SelectedIndex = -1
                Cb13.Text = ""
            Catch ex As Exception
            End Try
            txtMaq.Visible = True
            Label6.Visible = True
            txtMaq.Text = ""
            ' A common parameter gets the fixed PARAMETRO_COMUN in the machine box, which then
            ' becomes the `host` value of the inserted row; every other kind leaves the box empty
            ' for the operator to type a machine.
            If cb11.SelectedItem.nombre = "PARAMETRO COMUN" Then
                txtMaq.Text = "PARAMETRO_COMUN"
            Else
                txtMaq.Text = ""
            End If
            ' Loads Cb13 with the names valid for this process and kind.
            CargarParametrosActualizables(Cb13, Cb10.SelectedItem.indicealfa, cb11.SelectedItem.nombre)
        End If
    End Sub


    ''' <summary>
    ''' Returns the parameter names a process accepts, each paired with a hint text. Only
    ''' PROCESS_STARTER depends on tipoParam. For example "GENERICO O MAQUINA" under PROCESS_STARTER
    ''' matches no inner case, so Cb13 ends up empty and BtnAceptar stays disabled.
    ''' </summary>
    Public Sub CargarParametrosActualizables(cbx As ComboBox, sProceso As String, tipoParam As String)
        cbx.Items.Clear()
        Select Case sProceso
            Case "PROCESS_STARTER"
                Select Case tipoParam
                    Case "PARAMETRO COMUN"
                        cbx.Items.Add(New ELista("URL_DESCARGA_PROGRAMAS", 0, "Ejemplo: http://www.descargas.example"))
                        cbx.Items.Add(New ELista("DIR_CONFIGURACION", 0, "Ejemplo: garbeto/config"))
                        cbx.Items.Add(New ELista("DIR_ORIGEN_PROGRAMAS", 0, "Ejemplo: garbeto/pgm"))
                        cbx.Items.Add(New ELista("DIR_DESTINO_PROGRAMAS", 0, "Ejemplo: c:\gsdrasara\pgm"))
                        cbx.Items.Add(New ELista("E_MAILS", 0, "Ejemplo: lista-avisos@empresa.example,usuario.ejemplo@empresa.example"))
                    Case "ARRANCAR PROCESO DE INCIO"
                        cbx.Items.Add(New ELista("ARRANCAR_PROCESO", 0, "Ejemplo: prueba.exe (repetir orden tantas veces como procesos hay aque arrancar de inicio)"))
                    Case "ACTUALIZAR FICHERO"
                        cbx.Items.Add(New ELista("ACTULIZAR_FICHERO", 0, "Ejemplo: mifichero_que_hay_que _actualizar.txt (repetir orden tantas veces como procesos hay aque arrancar de inicio)"))
                    Case "ORDEN DE ARRANCAR PROCESO"
                        cbx.Items.Add(New ELista("ARRANCAR_PROGRAMA", 0, "Ejemplo: prueba.exe (repetir orden tantas veces como programas hay que arrancar.)"))
                    Case "ORDEN DE PARAR PROCESO"
                        cbx.Items.Add(New ELista("DETENER_PROGRAMA", 0, "Ejemplo: prueba.exe (repetir orden tantas veces como procesos hay parar.)"))
                    Case "ORDEN DE ACTUALIZAR FICHERO CONFIGURACION"
                        cbx.Items.Add(New ELista("ACTUALIZAR_CONFIG", 0, "Ejemplo: CFG_MYSQL_CONNECTION.Xml (repetir orden tantas veces como psea necesario)"))
                    Case "ORDER_UPDATE_FILE"
                        cbx.Items.Add(New ELista("ACTUALIZAR_FICHERO", 0, "Ejemplo: prueba.exe (repetir orden tantas veces como procesos hay aque arrancar de inicio)"))
                End Select
            Case "OE_XML_GENERADOR"
                cbx.Items.Add(New ELista("TIEMPO_BUCLE", 0, "Tiempo en Minutos de su bucle de busqueda de ordenas de generar Xml."))
                cbx.Items.Add(New ELista("MODO_TRABAJO", 0, "MODO_SERVIDOR o MODO_LOCAL."))
            Case "SELVANIX_64"
                cbx.Items.Add(New ELista("MODO_TRABAJO", 0, "MODO_SERVIDOR o MODO_LOCAL."))
                cbx.Items.Add(New ELista("NIVEL_TRACE", 0, "0 = nivel Basico, 2 = Trace extendido."))
                cbx.Items.Add(New ELista("MAX_REINTENTOS", 0, "En caso de error de envio a clientes nº maximo de reintentos."))
            Case "OE_IMP_RESULTADOS"
                cbx.Items.Add(New ELista("TIEMPO_BUCLE", 0, "Tiempo en Minutos de su bucle de busqueda de resultados."))
                cbx.Items.Add(New ELista("MODO_TRABAJO", 0, "MODO_SERVIDOR o MODO_LOCAL."))
            Case "OE_IMP_TENIS"
                cbx.Items.Add(New ELista("TIEMPO_BUCLE", 0, "Tiempo en Minutos de su bucle de resultados de tenis."))
                cbx.Items.Add(New ELista("MODO_TRABAJO", 0, "MODO_SERVIDOR o MODO_LOCAL."))
        End Select
    End Sub

    Private Sub Cb1_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles Cb1.SelectedIndexChanged
        If Cb1.SelectedIndex > -1 Then
            ' Shows every row whose owner starts with the chosen process key; the button is
            ' disabled again because the cascade has not yet been refilled.
            CargarConfiguracionExistente(DGV1, Cb1.SelectedItem.indicealfa)
            BtnAceptar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lists the parameter or order kinds for a process. The third argument is the owner value that
    ''' BtnAceptar later stores in `password`, such as PROCESS_STARTER_ORDER_START for start orders.
    ''' </summary>
    Public Sub CargarParametrosOrdenes(cbx As ComboBox, siglas As String)
        cbx.Items.Clear()
        Select Case siglas
            Case "PROCESS_STARTER"
                cbx.Items.Add(New ELista("PARAMETRO COMUN", 0, "PROCESS_STARTER_PARAM")) '0
                cbx.Items.Add(New ELista("ARRANCAR PROCESO DE INCIO", 2, "PROCESS_STARTER_PARAM")) '2
                cbx.Items.Add(New ELista("ACTUALIZAR FICHERO", 3, "PROCESS_STARTER_PARAM")) '3
                cbx.Items.Add(New ELista("ORDEN DE ARRANCAR PROCESO", 4, "PROCESS_STARTER_ORDER_START")) '4
                cbx.Items.Add(New ELista("ORDEN DE PARAR PROCESO", 5, "PROCESS_STARTER_ORDER_STOP")) '5
                cbx.Items.Add(New ELista("ORDEN DE ACTUALIZAR FICHERO CONFIGURACION", 6, "PROCESS_STARTER_UPDATE_CONFIG")) '6
                cbx.Items.Add(New ELista("GENERICO O MAQUINA", 0, "OE_XML_GENERADOR"))
            Case "OE_XML_GENERADOR"
                cbx.Items.Add(New ELista("GENERICO O MAQUINA", 0, "OE_XML_GENERADOR"))
            Case "SELVANIX_64"
                cbx.Items.Add(New ELista("GENERICO O MAQUINA", 0, "SELVANIX_64"))
            Case "OE_IMP_RESULTADOS"
                cbx.Items.Add(New ELista("GENERICO O MAQUINA", 0, "OE_IMP_RESULTADOS"))
            Case "OE_IMP_TENIS"
                cbx.Items.Add(New ELista("GENERICO O MAQUINA", 0, "OE_IMP_TENIS"))
        End Select
    End Sub

    ''' <summary>
    ''' Loads into the grid the seven columns that PonerCabeceras sizes, matching owners by prefix.
    ''' For example "PROCESS_STARTER" becomes the pattern "PROCESS_STARTER%", which returns the
    ''' PROCESS_STARTER_PARAM, _ORDER_START, _ORDER_STOP and _UPDATE_CONFIG rows together. On
    ''' failure it exits before the headers are set.
    ''' </summary>
    Public Sub CargarConfiguracionExistente(DGV As DataGridView, sPropietario As String)
        Dim sSql As String
        Dim Rs As DataSet

        sSql = "SELECT idServidor as idItem, `password` as Propetario, `host` as TipoParametro, `user` as nbParametro, `option` as Valor, `port` lineaComados,  `Database` as FicherosActualizar FROM ServidorMySql "
        sSql = sSql & " WHERE  `password` LIKE  (?)"
        sSql = sSql & " ORDER BY `host`"
        Rs = New DataSet
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@propietario", Trim(sPropietario) & "%")
            da.Fill(Rs)
            da.Dispose()
        Catch ex As Exception
            MsgBox("CargarParametrosExistentes(. ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try
        DGV.DataSource = Rs.Tables(0).DefaultView
        Rs = Nothing
        ' Must run after DataSource is set, because the columns it sizes only exist once the grid
        ' is bound.
        PonerCabeceras()
    End Sub


    Private Sub Cb13_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb13.SelectedIndexChanged
        If Cb13.SelectedIndex > -1 Then
            ' Shows the hint text paired with the chosen parameter name.
            Label1.Text = Cb13.SelectedItem.indicealfa
            BtnAceptar.Enabled = True
        End If

    End Sub


    Private Sub BtnAceptar_Click_1(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Dim sMaquina As String
        Dim sPropietario As String
        Dim sTipoPArametro As String
        Dim sValor As String
        Dim sLineaComandos As String
        Dim sFicherosActualizar As String
        Dim SSql As String
        Dim Rs As OdbcCommand

        Dim sResp As String
        ' An empty answer means every required choice and field is filled; otherwise the text says
        ' what is missing.
        sResp = ComprobarDatosEntrada()
        If sResp = "" Then
            sMaquina = Trim(txtMaq.Text)
            sPropietario = cb11.SelectedItem.indicealfa
            sTipoPArametro = Cb13.SelectedItem.nombre
            sValor = Trim(TxtValor.Text)
            sLineaComandos = Trim(TxtLineaC.Text)
            sFicherosActualizar = Trim(TxtPgmAct.Text)
            ' The values are bound in the same order as the column list, because ODBC ignores the
            ' parameter names and matches ? markers by position.
            SSql = "INSERT INTO ServidorMySql  (`host`, `password`, `user`, `option`, `Database`,  `port`) VALUES ("
            SSql = SSql & "?," & "?," & "?,?,?,?"
            SSql = SSql & ")"
            Rs = New Odbc.OdbcCommand(SSql, odbcMysql)
            Rs.Parameters.AddWithValue("@host", sMaquina)
            Rs.Parameters.AddWithValue("@password", sPropietario)
            Rs.Parameters.AddWithValue("@user", sTipoPArametro)
            Rs.Parameters.AddWithValue("@option", sValor)
            Rs.Parameters.AddWithValue("@database", sFicherosActualizar)
            Rs.Parameters.AddWithValue("@port", sLineaComandos)
            Try
                ' A failed insert only shows the error; the grid is still reloaded below.
                Rs.ExecuteNonQuery()
            Catch EX As Exception
                MsgBox(EX.ToString)
            End Try
            Rs = Nothing
            ' Reloads using the process from Cb10, so the new row shows up among that process's
            ' owner-prefix matches.
            CargarConfiguracionExistente(DGV1, Cb10.SelectedItem.indicealfa)
        Else
            MsgBox(sResp, MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub DGV1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellClick
        Dim respuesta As MsgBoxResult
        Dim newSelRow As Integer
        Dim i As Integer = 0
        Dim Rs As Odbc.OdbcCommand
        Dim SSql As String
        ' Remembers the clicked row so the yellow highlight can move to it.
        newSelRow = DGV1.CurrentRow.Index
        ' The bounds check matters because a reload after a delete can leave fewer rows than
        ' OldSelRow points at.
        If OldSelRow > -1 AndAlso OldSelRow < DGV1.Rows.Count Then
            Dim previousColor As Color = Color.White
            For i = 0 To DGV1.Columns.Count - 1
                DGV1(i, OldSelRow).Style.BackColor = previousColor ' It's changed
            Next
        End If

        Dim newColor As Color = Color.Yellow
        OldSelRow = newSelRow
        For i = 0 To DGV1.Columns.Count - 1
            DGV1(i, OldSelRow).Style.BackColor = newColor ' It's changed
        Next

        respuesta = (MsgBox("¿Quieres eliminar el item seleccionado de la configuracion?", MsgBoxStyle.YesNo, "Atención"))
        ' The grid's empty new-entry row has no idItem, so only real rows can be deleted.
        If respuesta = MsgBoxResult.Yes AndAlso Not DGV1.Rows(OldSelRow).IsNewRow Then
            'idServidor, `host`, `password`, `user`, `option`, `Database`,  `port`
            SSql = "DELETE FROM  ServidorMySql WHERE idServidor = ?"
            Rs = New Odbc.OdbcCommand(SSql, odbcMysql)
            ' Column 0 is idItem, the idServidor selected by CargarConfiguracionExistente.
            Rs.Parameters.AddWithValue("@idServidor", Trim(DGV1(0, OldSelRow).Value))
            Try
                Rs.ExecuteNonQuery()
            Catch EX As Exception
                MsgBox(EX.ToString)
            End Try
            Rs = Nothing
            ' Reloads with the process from Cb10 when one is chosen, otherwise with the process
            ' from Cb1.
            CargarConfiguracionExistente(DGV1, If(Cb10.SelectedIndex > -1, Cb10.SelectedItem, Cb1.SelectedItem).indicealfa)
        End If
    End Sub
    ''' <summary>
    ''' Checks the inputs in cascade order and returns the message for the first one missing, or an
    ''' empty string when all are set.
    ''' </summary>
    Public Function ComprobarDatosEntrada() As String
        ComprobarDatosEntrada = ""
        If Cb10.SelectedIndex < 0 Then
            ComprobarDatosEntrada = "HAY QUE ELEGIR UN TIPO DE PROCESO."
        ElseIf cb11.SelectedIndex < 0 Then
            ComprobarDatosEntrada = "HAY QUE ELEGIR UN TIPO DE PARAMETRO/ORDEN "
        ElseIf Cb13.SelectedIndex < 0 Then
            ComprobarDatosEntrada = "HAY QUE ELEGIR UN TIPO DE "
        ElseIf Trim(txtMaq.Text) = "" Then
            ComprobarDatosEntrada = "HAY QUE DEFINIR UN TIPO DE PARAMETRO/NB MAQUINA."
        ElseIf Trim(TxtValor.Text) = "" Then
            ComprobarDatosEntrada = "HAY QUE DAR UN VALOR AL PARAMETRO."
        End If
    End Function

    ''' <summary>
    ''' Sets fixed widths by position and assumes the seven-column layout of
    ''' CargarConfiguracionExistente; column 0 holds the id, so it is kept narrow.
    ''' </summary>
    Public Sub PonerCabeceras()
        DGV1.RowHeadersVisible = False
        DGV1.Columns(0).Width = 40
        DGV1.Columns(1).Width = 250
        DGV1.Columns(2).Width = 180
        DGV1.Columns(3).Width = 250
        DGV1.Columns(4).Width = 200
        DGV1.Columns(5).Width = 200
        DGV1.Columns(6).Width = 300
    End Sub
End Class
