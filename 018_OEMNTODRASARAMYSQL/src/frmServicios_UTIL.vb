' Provides a Windows form for bulk maintenance of rows in the MySQL Servicios table over the
' shared ODBC connection: copying services to another client, competition or product, adding one
' product to many competitions, deleting services, and copying their XML files to a local folder.
' A chain of combo boxes narrows the source selection (master client, client, sport, competition,
' product), and each SelectedIndexChanged handler reloads the next combo. Picking a product fills
' dgvSer. The delete, mass-registration and XML-copy actions all read dgvSer, so a product must be
' chosen first. The copy action instead queries the database with the same filters and writes to
' the key chosen in the destination combos (cbCliNew, cbComNew, cbProNew). The global
' iProcedencia, read at load and again in several handlers, decides which controls are shown and
' which branch each button takes.
Imports System.Data.Odbc

Public Class frmServicios_UTIL

    ''' <summary>
    ''' Puts the form at the MDI parent's top-left corner, fills the status strip with the MySQL
    ''' user and the server drive, loads the master-client, destination-client, sport and
    ''' delivery-type combos, and then sets up the window according to iProcedencia.
    ''' </summary>
    Private Sub frmServicios_UTIL_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Top = frmServi_MDI.Top
        Me.Left = frmServi_MDI.Left

        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor

        Cargar_Clientes_Combo(cbCliMaster, TIPO_CLIENTE_MASTER, 0, False)
        Cargar_Clientes_Combo(cbCliMasterNew, TIPO_CLIENTE_MASTER, 0, False)
        Cargar_Clientes_Combo(cbCliNew, TIPO_CLIENTE_ENVIOS, 0, True)
        Cargar_Conceptos_Combo(True, cbDep, 4, "nbConcepto", "", "-1")
        Cargar_Conceptos_Combo(True, cbDepNew, 4, "nbConcepto", " [TODOS]", "-1")
        ' Setting the first entry raises cbDepNew_SelectedIndexChanged, so cbComNew is already
        ' filled before the user touches the destination side.
        cbDepNew.SelectedIndex = 0

        ' Both delivery lists are built the same way because cbCli_SelectedIndexChanged and
        ' cbCliNew_SelectedIndexChanged preselect an entry by matching its indice against the
        ' client's indice2; the numeric values here must stay in step with those stored for
        ' clients.
        cbTipoEnvioNew.Items.Clear()
        cbTipoEnvioNew.Items.Add(New addLista("FTP", 1, 0))
        cbTipoEnvioNew.Items.Add(New addLista("SFTP", 4, 0))
        cbTipoEnvioNew.Items.Add(New addLista("HTTP", 2, 0))
        cbTipoEnvioNew.Items.Add(New addLista("HTTP_EVTETIA", 5, 0))
        cbTipoEnvioNew.Items.Add(New addLista("HTTP_NORTEMEDIA", 6, 0))
        cbTipoEnvioNew.Items.Add(New addLista("HTTP_COMO_EVTETIA", 7, 0))
        cbTipoEnvioNew.Items.Add(New addLista("Correo", 3, 0))

        cbTipoEnvio.Items.Clear()
        cbTipoEnvio.Items.Add(New addLista("FTP", 1, 0))
        cbTipoEnvio.Items.Add(New addLista("SFTP", 4, 0))
        cbTipoEnvio.Items.Add(New addLista("HTTP", 2, 0))
        cbTipoEnvio.Items.Add(New addLista("HTTP_EVTETIA", 5, 0))
        cbTipoEnvio.Items.Add(New addLista("HTTP_NORTEMEDIA", 6, 0))
        cbTipoEnvio.Items.Add(New addLista("HTTP_COMO_EVTETIA", 7, 0))
        cbTipoEnvio.Items.Add(New addLista("Correo", 3, 0))

        ' Per the branch comments, 33 is mass registration, 31 is delete and 32 is copy. In 31 and
        ' 33 the destination group is hidden and btnBorrarServicios is relabelled, and
        ' btnBorrarServicios_Click dispatches on the same value. For any other value cbCli stays
        ' empty until a master client is picked, which reloads it.
        Select Case iProcedencia
            Case 33
                'dar de Alta los servicios masivos
                'solo se puede elegir el cliente origen y el producto
                'si hay servicios para el el cliente origen y el producto,
                'se le dara de alta a las competiciones que falten
                Cargar_Clientes_Combo(cbCli, TIPO_CLIENTE_ENVIOS, 0, True)
                GroupBox2.Visible = False
                btnBorrarServicios.Visible = True
                btnBorrarServicios.Text = "Dar de Alta el Servicio"

            Case 31
                'Borrar
                'solo se puede elegir el cliente origen
                Cargar_Clientes_Combo(cbCli, TIPO_CLIENTE_ENVIOS, 0, True)
                GroupBox2.Visible = False
                btnBorrarServicios.Visible = True
                btnBorrarServicios.Text = "Borrar todos los Servicios"

            Case 32
                'copiar servicios
                Cargar_Clientes_Combo(cbCli, TIPO_CLIENTE_ENVIOS, 0, True)
                GroupBox2.Visible = True
                btnBorrarServicios.Visible = False

            Case Else
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Checks the selections in a fixed order and stops with a message at the first one missing. It
    ''' then runs Servicios_Cliente_Altas and reports the number that function returns.
    ''' </summary>
    Private Sub btnCopiarServicios_Click(sender As Object, e As EventArgs) Handles btnCopiarServicios.Click
        Dim iTotal As Integer
        If cbCli.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR EL CLIENTE ORIGEN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbCliNew.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR EL CLIENTE DESTINO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        ' The competitions are compared only when cbCom and cbComNew both have a selection; their
        ' own checks follow below. The same client may be the destination when the
        ' competition differs.
        If cbCli.SelectedItem.INDICE = cbCliNew.SelectedItem.INDICE AndAlso cbCom.SelectedIndex >= 0 AndAlso cbComNew.SelectedIndex >= 0 AndAlso cbCom.SelectedItem.indice = cbComNew.SelectedItem.indice Then
            MsgBox("LOS CLIENTES ORIGEN Y DESTINO DEBEN DE SER DISTINTOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN DEPORTE o [TODOS]", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN ORIGEN o [TODAS]", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbComNew.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN DESTINO o [TODAS]", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' A delivery type is demanded only for a concrete destination client. A cbCliNew indice of
        ' -1 makes every copied row keep its own source client, as Servicios_Cliente_Altas shows.
        If cbTipoEnvioNew.SelectedIndex < 0 AndAlso cbCliNew.SelectedItem.indice <> -1 Then
            MsgBox("DEBE DE ELEGIR LA FORMA DE ENVÍO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Servicios_Cliente_Altas exits without reaching its Return when any SQL step fails, so
        ' the total shown is then 0, although rows written before the failure remain in the table.
        iTotal = Servicios_Cliente_Altas()
        MsgBox("PROCESO TERMINADO" & Chr(13) & Chr(13) &
               "TOTAL SERVICIOS DADOS DE ALTA: " & Trim(CStr(iTotal)), MsgBoxStyle.Information, "")
    End Sub
    ''' <summary>
    ''' For each source service matching the cbCli, cbDep, cbCom and cbPro filters, builds a
    ''' destination key from the destination combos. If a Servicios row already has that key it is
    ''' updated with the source's other columns; otherwise a new row is inserted. Returns the number
    ''' of source rows visited.
    ''' </summary>
    Function Servicios_Cliente_Altas() As Short
        Dim sSql As String
        Dim sSqlDet As String
        Dim myTableServi As DataTable
        Dim myTableServiDet As DataTable
        Dim I As Integer
        Dim oCommand As OdbcCommand
        Dim wI As Short
        Dim wF As Short
        Dim wCampo As String
        Dim idServicio As Integer
        Dim siI As Short
        Dim sUsrAlta As String
        Dim wTotal As Short
        Dim sWhere As String
        Dim lParametros As List(Of String)

        ' A filter is added only when its combo has an indice above 0, so entries with indice 0 or
        ' below add no condition. Every fragment starts with AND, so the base query from
        ' Formar_Query_Servicios must end in a condition that AND can extend.
        sWhere = ""
        Servicios_Cliente_Altas = 0
        If cbCli.SelectedIndex >= 0 AndAlso cbCli.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idCliente = " & cbCli.SelectedItem.indice.ToString
        End If
        If cbDep.SelectedIndex >= 0 AndAlso cbDep.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND COM.idDeporte = " & cbDep.SelectedItem.indice.ToString
        End If
        If cbCom.SelectedIndex >= 0 AndAlso cbCom.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idCompe = " & cbCom.SelectedItem.indice.ToString
        End If
        If cbPro.SelectedIndex >= 0 AndAlso cbPro.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idProducto = " & cbPro.SelectedItem.indice.ToString
        End If
        ' With no positive filter the copy would read every service in the table, so the run is
        ' refused and 0 is returned.
        If sWhere = "" Then
            MsgBox("NO SE PUEDEN COPIAR TODOS LOS SERVICIOS", MsgBoxStyle.Critical, "")
            Servicios_Cliente_Altas = 0
            Exit Function
        End If

        sSql = Formar_Query_Servicios()
        sSql = sSql & " " & sWhere
        sSql = sSql & " ORDER BY nbCliente, COM.idDeporte, nbCompe, SER.SiglasProducto"

        ' OdbcDataAdapter.Fill opens the connection itself when it is closed and restores it
        ' afterwards.
        myTableServi = New DataTable
        Try
            Dim ODataAdapter = New OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql)
            ODataAdapter.Fill(myTableServi)
            ODataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        wTotal = 0
        ' For each source row the destination key is idCompe, idCliente, idProducto, idEquipo and
        ' idTabla. A cbComNew indice of -99 keeps the source competition. A cbCliNew indice of -1
        ' keeps the source client. No selection or -1 in cbProNew keeps the source product.
        ' idEquipo and idTabla always come from the source row. Example: a source row with idCompe
        ' 500 and idCliente 12, with cbComNew at -99 and cbCliNew at 40, searches idCompe = 500
        ' AND idCliente = 40.
        For I = 0 To myTableServi.Rows.Count - 1
            wTotal = wTotal + 1

            ' SELECT * gives myTableServiDet the full Servicios column list and types even when no
            ' row matches, and both the UPDATE and the INSERT below are built from that schema.
            sSqlDet = "SELECT * FROM Servicios"
            If cbComNew.SelectedItem.indice = -99 Then
                sSqlDet = sSqlDet & " WHERE idCompe    = " & Trim(CStr(myTableServi.Rows(I).Item("idCompe")))
            Else
                sSqlDet = sSqlDet & " WHERE idCompe    = " & Trim(CStr(cbComNew.SelectedItem.indice))
            End If
            If cbCliNew.SelectedItem.indice = -1 Then
                sSqlDet = sSqlDet & "   AND idCliente  = " & Trim(CStr(myTableServi.Rows(I).Item("idCliente")))
            Else
                sSqlDet = sSqlDet & "   AND idCliente  = " & Trim(CStr(cbCliNew.SelectedItem.indice))
            End If
            If cbProNew.SelectedIndex < 0 Then
                sSqlDet = sSqlDet & "   AND idProducto = " & Trim(CStr(myTableServi.Rows(I).Item("idProducto")))
            ElseIf cbProNew.SelectedItem.indice = -1 Then
                sSqlDet = sSqlDet & "   AND idProducto = " & Trim(CStr(myTableServi.Rows(I).Item("idProducto")))
            Else
                sSqlDet = sSqlDet & "   AND idProducto = " & Trim(CStr(cbProNew.SelectedItem.indice))
            End If

            sSqlDet = sSqlDet & "   AND idEquipo   = " & Trim(CStr(myTableServi.Rows(I).Item("idEquipo")))
            sSqlDet = sSqlDet & "   AND idTabla    = " & Trim(CStr(myTableServi.Rows(I).Item("idTabla")))

            myTableServiDet = New DataTable
            Try
                Dim ODataAdapter = New OdbcDataAdapter(sSqlDet, Modulos_Connection_String_odbc.odbcMysql)
                ODataAdapter.Fill(myTableServiDet)
                ODataAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSqlDet & ". Err: " & ex.ToString)
                Exit Function
            End Try
            ' Values sent as ? placeholders are collected here in the order their ? marks appear
            ' in the statement. ODBC binds parameters by position, so the @p names given later are
            ' only labels.
            lParametros = New List(Of String)
            ' The SET list starts with idServicio set to its own current value, so every later
            ' column can simply be prefixed with a comma. Key columns are skipped because the
            ' WHERE clause already fixes them.
            If myTableServiDet.Rows.Count > 0 Then
                'existe: update
                sSqlDet = "UPDATE Servicios SET "
                sSqlDet = sSqlDet & "idServicio=" & Trim(CStr(myTableServiDet.Rows(0).Item("idServicio")))
                For wI = 0 To myTableServiDet.Columns.Count - 1
                    wCampo = myTableServiDet.Columns(wI).ColumnName
                    ' Only columns present both in Servicios and in the source query are copied.
                    ' String columns become parameters, and other columns are written as the
                    ' literal text of the source value.
                    If wCampo <> "idServicio" AndAlso
                        wCampo <> "idCompe" AndAlso
                        wCampo <> "idProducto" AndAlso
                        wCampo <> "idCliente" AndAlso
                        wCampo <> "idEquipo" AndAlso
                        wCampo <> "idTabla" AndAlso
                        myTableServi.Columns.Contains(wCampo) Then
                        If myTableServiDet.Columns(wI).DataType = System.Type.GetType("System.String") Then
                            sSqlDet = sSqlDet & "," & myTableServiDet.Columns(wI).ColumnName & "=?"
                            lParametros.Add(Trim(CStr(myTableServi.Rows(I).Item(wCampo))))
                        Else
                            sSqlDet = sSqlDet & "," & myTableServiDet.Columns(wI).ColumnName & "=" &
                                                Trim(CStr(myTableServi.Rows(I).Item(wCampo)))
                        End If
                    End If
                Next
                ' This WHERE repeats the key logic of the lookup query above, so the row updated
                ' is the one just found. Any change to the key rules must be made in the lookup,
                ' here and in the INSERT values alike.
                If cbComNew.SelectedItem.indice = -99 Then
                    sSqlDet = sSqlDet & " WHERE idCompe    = " & Trim(CStr(myTableServi.Rows(I).Item("idCompe")))
                Else
                    sSqlDet = sSqlDet & " WHERE idCompe    = " & Trim(CStr(cbComNew.SelectedItem.indice))
                End If
                If cbCliNew.SelectedItem.indice = -1 Then
                    sSqlDet = sSqlDet & "   AND idCliente  = " & Trim(CStr(myTableServi.Rows(I).Item("idCliente")))
                Else
                    sSqlDet = sSqlDet & "   AND idCliente  = " & Trim(CStr(cbCliNew.SelectedItem.indice))
                End If
                If cbProNew.SelectedIndex < 0 Then
                    sSqlDet = sSqlDet & "   AND idProducto = " & Trim(CStr(myTableServi.Rows(I).Item("idProducto")))
                ElseIf cbProNew.SelectedItem.indice = -1 Then
                    sSqlDet = sSqlDet & "   AND idProducto = " & Trim(CStr(myTableServi.Rows(I).Item("idProducto")))
                Else
                    sSqlDet = sSqlDet & "   AND idProducto = " & Trim(CStr(cbProNew.SelectedItem.indice))
                End If
                sSqlDet = sSqlDet & "   AND idEquipo   = " & Trim(CStr(myTableServi.Rows(I).Item("idEquipo")))
                sSqlDet = sSqlDet & "   AND idTabla    = " & Trim(CStr(myTableServi.Rows(I).Item("idTabla")))

            Else

                'No existe: insert
                sSqlDet = "INSERT INTO Servicios ("
                sSqlDet = sSqlDet & "idServicio"
                sSqlDet = sSqlDet & ",usrAlta"

                For wI = 0 To myTableServi.Columns.Count - 1
                    wCampo = myTableServi.Columns(wI).ColumnName
                    If wCampo <> "idServicio" AndAlso wCampo <> "usrAlta" Then
                        For wF = 0 To myTableServiDet.Columns.Count - 1
                            If myTableServiDet.Columns(wF).ColumnName = myTableServi.Columns(wI).ColumnName Then
                                sSqlDet = sSqlDet & "," & myTableServi.Columns(wI).ColumnName

                            End If
                        Next
                    End If
                Next
                sSqlDet = sSqlDet & ") VALUES ("
                ' A new idServicio is taken from Sacar_Maximo_id_Tabla for each inserted row, just
                ' before its INSERT runs.
                idServicio = Sacar_Maximo_id_Tabla("Servicios", "idServicio", "")
                ' usrAlta records the insert as sFechaHoy, a hyphen, hour and minute as two digits
                ' each, then user and machine separated by hyphens. For example, hour 9 and minute
                ' 5 give 0905 for the time part.
                sUsrAlta = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) &
                    String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" &
                    Trim(Nid_Usuario) & "-" & Trim(Maquina)
                sSqlDet = sSqlDet & Trim(CStr(idServicio))
                sSqlDet = sSqlDet & ",?"
                lParametros.Add(sUsrAlta)
                For wI = 0 To myTableServi.Columns.Count - 1
                    wCampo = myTableServi.Columns(wI).ColumnName
                    If wCampo <> "idServicio" AndAlso wCampo <> "usrAlta" Then
                        ' Key columns skip the Servicios membership test because the lookup query
                        ' already filters on them. They take the same source-or-destination
                        ' choices as the lookup, so the inserted row carries the very key that was
                        ' searched for.
                        If wCampo = "idCompe" Then
                            If cbComNew.SelectedItem.indice = -99 Then
                                sSqlDet = sSqlDet & "," & Trim(CStr(myTableServi.Rows(I).Item("idCompe")))
                            Else
                                sSqlDet = sSqlDet & "," & Trim(CStr(cbComNew.SelectedItem.indice))
                            End If
                        ElseIf wCampo = "idProducto" Then
                            If cbProNew.SelectedIndex < 0 Then
                                sSqlDet = sSqlDet & "," & Trim(CStr(myTableServi.Rows(I).Item("idProducto")))
                            ElseIf cbProNew.SelectedItem.indice = -1 Then
                                sSqlDet = sSqlDet & "," & Trim(CStr(myTableServi.Rows(I).Item("idProducto")))
                            Else
                                sSqlDet = sSqlDet & "," & Trim(CStr(cbProNew.SelectedItem.indice))
                            End If
                        ElseIf wCampo = "idCliente" Then
                            If cbCliNew.SelectedItem.indice = -1 Then
                                sSqlDet = sSqlDet & "," & Trim(CStr(myTableServi.Rows(I).Item("idCliente")))
                            Else
                                sSqlDet = sSqlDet & "," & Trim(CStr(cbCliNew.SelectedItem.indice))
                            End If
                        ElseIf wCampo = "idEquipo" Then
                            sSqlDet = sSqlDet & "," & Trim(CStr(myTableServi.Rows(I).Item("idEquipo")))
                        ElseIf wCampo = "idTabla" Then
                            sSqlDet = sSqlDet & "," & Trim(CStr(myTableServi.Rows(I).Item("idTabla")))
                        Else
                            For wF = 0 To myTableServiDet.Columns.Count - 1
                                If myTableServiDet.Columns(wF).ColumnName = myTableServi.Columns(wI).ColumnName Then
                                    ' A null source value is written as a literal NULL. Any other
                                    ' string goes in as a parameter, and non-string values are
                                    ' inlined as text.
                                    If IsDBNull(myTableServi.Rows(I).Item(wI)) Then
                                        sSqlDet = sSqlDet & ",NULL"
                                    ElseIf myTableServiDet.Columns(wF).DataType = System.Type.GetType("System.String") Then
                                        sSqlDet = sSqlDet & ",?"
                                        lParametros.Add(Trim(CStr(myTableServi.Rows(I).Item(wI))))
                                    Else
                                        sSqlDet = sSqlDet & "," & Trim(CStr(myTableServi.Rows(I).Item(wI)))
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
                sSqlDet = sSqlDet & ")"
            End If
            myTableServiDet = Nothing
            Try
                ' Each statement runs at once on the shared connection, and no transaction is
                ' started here. Rows handled before a failing one therefore stay written when the
                ' loop exits.
                oCommand = New OdbcCommand(sSqlDet, Modulos_Connection_String_odbc.odbcMysql)
                For Each sParametro As String In lParametros
                    ' Reading Parameters.Count before each add produces the names @p0, @p1 and so
                    ' on, in the same order as lParametros.
                    oCommand.Parameters.AddWithValue("@p" & CStr(oCommand.Parameters.Count), sParametro)
                Next
                siI = oCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSqlDet) & ", Err: " & ex.ToString)
                Exit Function
            End Try
        Next
        myTableServi = Nothing
        Return wTotal
    End Function
    ''' <summary>
    ''' For each competition row in dgvSer, makes sure a Servicios row exists for the cbCli client
    ''' and the cbPro product. A matching row gets its key columns and SiglasProducto rewritten; a
    ''' missing one is inserted with a new idServicio and usrAlta. dgvSer must already hold the list
    ''' that Sacar_Servicios_Existentes_Competiciones loads when a product is picked in mode 33.
    ''' </summary>
    Function Servicios_Cliente_Altas_Masivas() As Short
        'Todos los servicios de un cliente y producto, se dara de alta a las competiciones que falten
        Dim sSqlDet As String
        Dim myTableServi As DataTable
        Dim I As Short
        Dim idServicio As Integer
        Dim siI As Short
        Dim sUsrAlta As String
        Dim wTotal As Short
        Dim sWhere As String
        Dim oCommand As OdbcCommand
        Dim lParametros As List(Of String)

        ' The run is refused unless at least one of client, sport, competition or product has an
        ' indice above 0.
        sWhere = ""
        If cbCli.SelectedIndex >= 0 AndAlso cbCli.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idCliente = " & cbCli.SelectedItem.indice.ToString
        End If
        If cbDep.SelectedIndex >= 0 AndAlso cbDep.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND COM.idDeporte = " & cbDep.SelectedItem.indice.ToString
        End If
        If cbCom.SelectedIndex >= 0 AndAlso cbCom.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idCompe = " & cbCom.SelectedItem.indice.ToString
        End If
        If cbPro.SelectedIndex >= 0 AndAlso cbPro.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idProducto = " & cbPro.SelectedItem.indice.ToString
        End If
        If sWhere = "" Then
            MsgBox("NO SE PUEDEN COPIAR TODOS LOS SERVICIOS", MsgBoxStyle.Critical, "")
            Servicios_Cliente_Altas_Masivas = 0
            Exit Function
        End If

        Servicios_Cliente_Altas_Masivas = 0
        wTotal = 0
        ' wTotal counts every grid row visited, so it counts competitions handled whether each was
        ' updated or inserted.
        For I = 0 To dgvSer.RowCount - 1
            wTotal = wTotal + 1

            sSqlDet = "SELECT * FROM Servicios"
            ' Unlike the copy, the lookup key here is only competition, client and product. When
            ' several rows match, only the first returned row is updated.
            sSqlDet = sSqlDet & " WHERE idCompe    = " & Trim(CStr(dgvSer.Item("idCompe", I).Value))
            sSqlDet = sSqlDet & "   AND idCliente  = " & Trim(CStr(cbCli.SelectedItem.indice))
            sSqlDet = sSqlDet & "   AND idProducto = " & Trim(CStr(cbPro.SelectedItem.indice))

            myTableServi = New DataTable
            Try
                Dim ODataAdapter = New OdbcDataAdapter(sSqlDet, Modulos_Connection_String_odbc.odbcMysql)
                ODataAdapter.Fill(myTableServi)
                ODataAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSqlDet & ". Err: " & ex.ToString)
                Exit Function
            End Try
            lParametros = New List(Of String)
            If myTableServi.Rows.Count > 0 Then
                'existe: update
                sSqlDet = "UPDATE Servicios SET "
                sSqlDet = sSqlDet & "idCompe=" & Trim(CStr(dgvSer.Item("idCompe", I).Value))
                sSqlDet = sSqlDet & ",idCliente=" & Trim(CStr(cbCli.SelectedItem.indice))
                sSqlDet = sSqlDet & ",idProducto=" & Trim(CStr(cbPro.SelectedItem.indice))
                sSqlDet = sSqlDet & ",SiglasProducto=?"
                ' SiglasProducto is the first three characters of the product's display name; a
                ' name beginning "ABC" stores ABC.
                lParametros.Add(Mid(CStr(cbPro.SelectedItem.nombre), 1, 3))
                sSqlDet = sSqlDet & " WHERE idServicio =  " & Trim(CStr(myTableServi.Rows(0).Item("idServicio")))
            Else

                'No existe: insert
                sSqlDet = "INSERT INTO Servicios ("
                sSqlDet = sSqlDet & "idServicio"
                sSqlDet = sSqlDet & ",idCompe"
                sSqlDet = sSqlDet & ",idCliente"
                sSqlDet = sSqlDet & ",idProducto"
                sSqlDet = sSqlDet & ",SiglasProducto"
                sSqlDet = sSqlDet & ",usrAlta"
                sSqlDet = sSqlDet & ") VALUES ("
                idServicio = Sacar_Maximo_id_Tabla("Servicios", "idServicio", "")
                sUsrAlta = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) &
                            String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" &
                            Trim(Nid_Usuario) & "-" & Trim(Maquina)
                sSqlDet = sSqlDet & Trim(CStr(idServicio))
                sSqlDet = sSqlDet & "," & Trim(Trim(CStr(dgvSer.Item("idCompe", I).Value)))
                sSqlDet = sSqlDet & "," & Trim(CStr(cbCli.SelectedItem.indice))
                sSqlDet = sSqlDet & "," & Trim(CStr(cbPro.SelectedItem.indice))
                sSqlDet = sSqlDet & ",?"
                ' The two parameters are added in the order of their ? marks: SiglasProducto
                ' first, then usrAlta.
                lParametros.Add(Mid(CStr(cbPro.SelectedItem.nombre), 1, 3))
                sSqlDet = sSqlDet & ",?"
                lParametros.Add(sUsrAlta)
                sSqlDet = sSqlDet & ")"
            End If
            myTableServi = Nothing
            Try
                oCommand = New OdbcCommand(sSqlDet, Modulos_Connection_String_odbc.odbcMysql)
                For Each sParametro As String In lParametros
                    oCommand.Parameters.AddWithValue("@p" & CStr(oCommand.Parameters.Count), sParametro)
                Next
                siI = oCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSqlDet) & ", Err: " & ex.ToString)
                Exit Function
            End Try
        Next
        Return wTotal
    End Function
    ''' <summary>
    ''' Removes, in one DELETE, every Servicios row matching the client, competition and product
    ''' currently selected in cbCli, cbCom and cbPro. Returns the affected-row count from
    ''' ExecuteNonQuery, or 0 when the statement fails.
    ''' </summary>
    Function Servicios_Cliente_Bajas(iCli As Integer) As Short
        Dim sSqlDet As String
        Dim iLiAfec As Integer

        Servicios_Cliente_Bajas = 0

        sSqlDet = "DELETE FROM Servicios"
        ' idServicio > 0 is a base condition that lets each filter be appended with AND. A combo
        ' whose indice is exactly -1 adds no filter, so with all three at -1 every row with a
        ' positive idServicio is deleted.
        sSqlDet = sSqlDet & " WHERE idServicio > 0 "
        If cbCli.SelectedItem.indice <> -1 Then
            sSqlDet = sSqlDet & " AND idCliente = " & Trim(CStr(cbCli.SelectedItem.indice))
        End If
        If cbCom.SelectedItem.indice <> -1 Then
            sSqlDet = sSqlDet & " AND idCompe = " & Trim(CStr(cbCom.SelectedItem.indice))
        End If
        If Trim(CStr(cbPro.SelectedItem.indice)) <> -1 Then
            sSqlDet = sSqlDet & " AND idProducto = " & Trim(CStr(cbPro.SelectedItem.indice))
        End If
        Try
            iLiAfec = (New OdbcCommand(sSqlDet, Modulos_Connection_String_odbc.odbcMysql)).ExecuteNonQuery
        Catch ex As Exception
            Servicios_Cliente_Bajas = 0
            MsgBox("sql = " & Trim(sSqlDet) & ", Err: " & ex.ToString)
            Exit Function
        End Try
        Servicios_Cliente_Bajas = iLiAfec
    End Function
    ''' <summary>
    ''' Lists the XML files for a product code under Unidad_Servidor and copies each one to
    ''' c:\drasara\online\. Returns the number of files found. Codes NOT, NOD, POP, POB and PO2
    ''' return 0 without copying.
    ''' </summary>
    Function Recorrer_Directorio_Flash(sSiglas As String, iCom As Long, iEqu As Long) As Short

        Dim scrFile As String
        Dim scrFileName As String
        Dim scrPath As String
        Dim wTotal As Short

        wTotal = 0
        lstCopiar.Items.Clear()
        ' The product code picks the folder and file pattern. M06, M08 and M11 search the shared
        ' CMP folder whatever the competition. M07 searches a Noticias subfolder named after the
        ' competition padded to five digits. DCF searches the Flash folder for that competition
        ' and also needs the team padded to five digits after an underscore. Any other listed code
        ' searches the Flash folder for that competition. Example: DCF with competition 123 and
        ' team 45 gives Flash\00123\DCF_*00045*.Xml.
        Select Case sSiglas
            Case "M06", "M08", "M11"
                'Calendarios
                scrPath = Unidad_Servidor & "\Drasara\CMP\"
                scrFile = scrPath + sSiglas & "*.Xml"
            Case "M07"
                'Noticias
                scrPath = Unidad_Servidor & "\Drasara\Noticias\" & Format(iCom, "00000") & "\"
                scrFile = scrPath + sSiglas & "*.Xml"
            Case "DCF"
                scrPath = Unidad_Servidor & "\Drasara\Flash\" & Format(iCom, "00000") & "\"
                scrFile = scrPath + sSiglas & "_*" & Format(iEqu, "00000") & "*.Xml"
            Case "NOT", "NOD"
                Return wTotal
            Case "POP", "POB", "PO2"
                Return wTotal
            Case Else
                scrPath = Unidad_Servidor & "\Drasara\Flash\" & Format(iCom, "00000") & "\"
                scrFile = scrPath + sSiglas & "*.Xml"
        End Select

        ' Dir with a pattern returns the first match, and Dir() with no argument returns the next
        ' one, until it returns an empty string. The enumeration keeps hidden state, so no other
        ' Dir call may run inside this loop.
        scrFileName = Dir(scrFile, FileAttribute.Normal)

        While scrFileName <> ""
            If scrFileName <> "." And scrFileName <> ".." Then
                wTotal = wTotal + 1
                Console.WriteLine(scrFileName)
                lstCopiar.Items.Add(scrFileName)
            End If
            scrFileName = Dir()
        End While

        ' Copying starts only after the listing is complete. Because lstCopiar was cleared at the
        ' start, it holds just this call's files, each copied under the same name into the online
        ' folder.
        For wI As Integer = 0 To lstCopiar.Items.Count - 1
            FileCopy(scrPath + lstCopiar.Items(wI), "c:\drasara\online\" + lstCopiar.Items(wI))
        Next
        Return wTotal
    End Function

    ''' <summary>
    ''' Preselects in cbTipoEnvio the delivery type whose indice equals the client's indice2, and
    ''' leaves it empty when none matches. It then reloads cbDep for this client, which in turn
    ''' cascades into cbCom.
    ''' </summary>
    Private Sub cbCli_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCli.SelectedIndexChanged
        Dim siI As Short

        If cbCli.SelectedIndex < 0 Then Exit Sub

        'EN EL COMBO DE ENVIOS NOS SALE SI ES FTP O CORREO 
        cbTipoEnvio.SelectedIndex = -1
        For siI = 0 To cbTipoEnvio.Items.Count - 1
            If cbCli.SelectedItem.indice2 = cbTipoEnvio.Items(siI).indice Then
                cbTipoEnvio.SelectedIndex = siI
                Exit For
            End If
        Next

        Cargar_Servicios_Deportes_Combo(cbDep, cbCli.SelectedItem.indice)
    End Sub

    ''' <summary>
    ''' Reloads cbCom for the chosen sport, passing -1 as the client when no client is selected.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbCli.SelectedIndex < 0 Then
            Cargar_Servicios_Competiciones_Combo(cbCom, -1, cbDep.SelectedItem.indice)
        Else
            Cargar_Servicios_Competiciones_Combo(cbCom, cbCli.SelectedItem.indice, cbDep.SelectedItem.indice)
        End If

    End Sub

    ''' <summary>
    ''' A new competition resets cbProNew to the full product list, then refills cbPro. In mode 33
    ''' cbPro gets all products; otherwise it gets the products found in services for this client
    ''' (or -1), sport and competition.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged
        Cargar_Productos_Combo(cbProNew, -1, "", True)
        Select Case iProcedencia
            Case 33
                ' Clearing the product and the grid first keeps a grid built for the previous
                ' competition from feeding the mass registration.
                If cbPro.Items.Count > 0 Then
                    cbPro.Text = ""
                    cbPro.SelectedIndex = -1
                    dgvSer.DataSource = Nothing
                    dgvSer.Rows.Clear()
                End If
                '//MODULO PARA DAR DE ALTA EL SERVICIO <<GENERICO >> A LAS COMPETICIONES QUE NO LO ESTEN DADAS DE ALTA
                'TODOS LOS PRODUCTOS <<GENERICOS>>
                Cargar_Productos_Combo(cbPro, -1, "", False)
            Case Else
                If cbCli.SelectedIndex >= 0 Then
                    Cargar_Servicios_Productos_Combo(cbPro, cbCli.SelectedItem.indice, cbDep.SelectedItem.indice, cbCom.SelectedItem.indice)
                Else
                    Cargar_Servicios_Productos_Combo(cbPro, -1, cbDep.SelectedItem.indice, cbCom.SelectedItem.indice)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Reloads dgvSer for the current filters and shows its row count. It then preselects the same
    ''' product in cbProNew, so by default copies keep the source product.
    ''' </summary>
    Private Sub cbPro_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPro.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        Select Case iProcedencia
            Case 33
                'DAR DE ALTA DE LA COMPETICION EN UN SERVICIO DE TODOS LOS CLIENTES
                'SI HAY PRODUCTO Y competicion  SE CARGAN LAS COMPETICIONES DE ESE PRODUCTO Y COMPETICION
                'Si hay competicion y cliente, se cargan los productos que no tengan ese cliente y competicion
                If cbPro.SelectedIndex >= 0 Then
                    ' In mode 33 the grid is loaded only once a product is chosen.
                    Sacar_Servicios_Existentes_Competiciones()

                End If
            Case Else
                ' Outside mode 33 this also runs when cbPro has just been cleared, so the grid
                ' then reflects the remaining filters.
                Sacar_Servicios_Existentes()
        End Select
        txtTotalSer.Text = Trim(CStr(dgvSer.RowCount))
        If cbPro.SelectedIndex >= 0 Then
            For ii As Short = 0 To cbProNew.Items.Count - 1
                If cbProNew.Items(ii).indice = cbPro.SelectedItem.indice Then
                    cbProNew.SelectedIndex = ii
                    Exit For
                End If
            Next
        End If

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Builds the same four AND conditions as Servicios_Cliente_Altas and loads dgvSer through
    ''' Cargar_Servicios_DataGrid, so the grid previews the filter that a copy or a delete works on.
    ''' With no positive filter the grid is left unchanged.
    ''' </summary>
    Sub Sacar_Servicios_Existentes()
        Dim sWhere As String

        sWhere = ""
        If cbCli.SelectedIndex >= 0 AndAlso cbCli.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idCliente = " & cbCli.SelectedItem.indice.ToString
        End If
        If cbDep.SelectedIndex >= 0 AndAlso cbDep.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND COM.idDeporte = " & cbDep.SelectedItem.indice.ToString
        End If
        If cbCom.SelectedIndex >= 0 AndAlso cbCom.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idCompe = " & cbCom.SelectedItem.indice.ToString
        End If
        If cbPro.SelectedIndex >= 0 AndAlso cbPro.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idProducto = " & cbPro.SelectedItem.indice.ToString
        End If
        If sWhere = "" Then Exit Sub
        Cargar_Servicios_DataGrid(dgvSer, sWhere)

    End Sub
    ''' <summary>
    ''' Same as Sacar_Servicios_Existentes but without the product condition. The mode-33 grid is
    ''' built by Cargar_Servicios_DataGrid_Altas_Masivas, and Servicios_Cliente_Altas_Masivas then
    ''' walks it row by row.
    ''' </summary>
    Sub Sacar_Servicios_Existentes_Competiciones()
        Dim sWhere As String

        sWhere = ""
        If cbCli.SelectedIndex >= 0 AndAlso cbCli.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idCliente = " & cbCli.SelectedItem.indice.ToString
        End If
        If cbDep.SelectedIndex >= 0 AndAlso cbDep.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND COM.idDeporte = " & cbDep.SelectedItem.indice.ToString
        End If
        If cbCom.SelectedIndex >= 0 AndAlso cbCom.SelectedItem.indice > 0 Then
            sWhere = sWhere & " AND SER.idCompe = " & cbCom.SelectedItem.indice.ToString
        End If

        If sWhere = "" Then Exit Sub
        Cargar_Servicios_DataGrid_Altas_Masivas(dgvSer, sWhere)

    End Sub

    ''' <summary>
    ''' Picking a master client reloads cbCli with TIPO_CLIENTE_ENVIOS clients for that master.
    ''' </summary>
    Private Sub cbCliMaster_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCliMaster.SelectedIndexChanged
        If cbCliMaster.SelectedIndex < 0 Then Exit Sub
        Cargar_Clientes_Combo(cbCli, TIPO_CLIENTE_ENVIOS, cbCliMaster.SelectedItem.indice, False)
    End Sub

    ''' <summary>
    ''' Mirrors cbCli_SelectedIndexChanged for the destination, preselecting the destination
    ''' client's delivery type in cbTipoEnvioNew.
    ''' </summary>
    Private Sub cbCliNew_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCliNew.SelectedIndexChanged
        Dim siI As Short

        If cbCliNew.SelectedIndex < 0 Then Exit Sub

        'EN EL COMBO DE ENVIOS NOS SALE SI ES FTP O CORREO 
        cbTipoEnvioNew.SelectedIndex = -1
        For siI = 0 To cbTipoEnvioNew.Items.Count - 1
            If cbCliNew.SelectedItem.indice2 = cbTipoEnvioNew.Items(siI).indice Then
                cbTipoEnvioNew.SelectedIndex = siI
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mode 33 runs the mass registration, but only after a product is chosen; every other mode
    ''' goes to Borrar_Servicios_Existentes.
    ''' </summary>
    Private Sub btnBorrarServicios_Click(sender As Object, e As EventArgs) Handles btnBorrarServicios.Click
        Select Case iProcedencia
            Case 33
                'Dar de Alta Masivo
                If cbPro.SelectedIndex < 0 Then Exit Sub
                Grabar_Servicios_Altas_Masivas()
            Case Else
                Borrar_Servicios_Existentes()

        End Select

    End Sub
    ''' <summary>
    ''' Deletion needs a non-empty grid and a Yes answer. The DELETE itself is rebuilt from the
    ''' combo selections in Servicios_Cliente_Bajas, not from the rows shown in the grid.
    ''' </summary>
    Sub Borrar_Servicios_Existentes()
        Dim iTot As Integer
        If dgvSer.RowCount = 0 Then
            MsgBox("PUEDE HABER OCURRIDO ALGÚN ERROR. NO HA ENCONTRADO SERVICIOS ¡¡CONSULTALO!!", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        SiNo = MsgBox("SE VAN A BORRAR TODOS LOS SERVICIOS QUE APARECEN EN LA LISTA " & Chr(13) & Chr(13) & "¿ DESEAS CONTINUAR ?", MsgBoxStyle.Question + vbYesNo, "")
        If SiNo = MsgBoxResult.No Then Exit Sub
        iTot = Servicios_Cliente_Bajas(cbCli.SelectedItem.indice)
        MsgBox("PROCESO TERMINADO" & Chr(13) & Chr(13) &
               "TOTAL SERVICIOS ELIMINADOS: " & Trim(CStr(iTot)), MsgBoxStyle.Information, "")
    End Sub
    ''' <summary>
    ''' Checks client, sport, competition and product in that order before writing. The final
    ''' message labels the total with the same three-character code that is stored as
    ''' SiglasProducto.
    ''' </summary>
    Sub Grabar_Servicios_Altas_Masivas()
        Dim iTot As Integer

        If cbCli.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR EL CLIENTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN DEPORTE o [TODOS]", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN o [TODAS]", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbPro.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN PRODUCTO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        iTot = Servicios_Cliente_Altas_Masivas()
        MsgBox("PROCESO TERMINADO" & Chr(13) & Chr(13) &
               "COMPETICIONES CON SERVICIO " & Trim(Mid(CStr(cbPro.SelectedItem.nombre), 1, 3)) & ": " &
               Trim(CStr(iTot)), MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Picking a destination master client reloads cbCliNew with that master's clients, which
    ''' clears the destination client choice.
    ''' </summary>
    Private Sub cbCliMasterNew_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCliMasterNew.SelectedIndexChanged
        If cbCliMasterNew.SelectedIndex < 0 Then Exit Sub
        Cargar_Clientes_Combo(cbCliNew, TIPO_CLIENTE_ENVIOS, cbCliMasterNew.SelectedItem.indice, True)
    End Sub

    ''' <summary>
    ''' Reloads the destination competitions for the chosen destination sport.
    ''' </summary>
    Private Sub cbDepNew_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDepNew.SelectedIndexChanged
        If cbDepNew.SelectedIndex < 0 Then Exit Sub
        If cbDepNew.SelectedItem.indice = -1 Then
            Cargar_Competiciones_Combo(cbComNew, -1, 0, "Temporada", -1, "", True)
        Else
            Cargar_Competiciones_Combo(cbComNew, cbDepNew.SelectedItem.indice, 0, "Temporada", -1, "", True)
        End If
    End Sub

    Private Sub cbComNew_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbComNew.SelectedIndexChanged

    End Sub

    Private Sub btnCopiarXml_Click(sender As Object, e As EventArgs) Handles btnCopiarXml.Click
        'Copia a \OnLine\ los xml de \Flash\ de cada servicio de la lista; los que no tienen fichero van a lstFaltan
        Dim iTot As Integer = 0
        lstFaltan.Items.Clear()
        ' Each grid row passes its product code, competition and team to
        ' Recorrer_Directorio_Flash. Rows that yield no file, including codes that function skips,
        ' are listed in lstFaltan as the code followed by the competition.
        For I As Integer = 0 To dgvSer.RowCount - 1
            Dim iFicheros As Short = Recorrer_Directorio_Flash(Trim(CStr(dgvSer.Item("SiglasProducto", I).Value)), dgvSer.Item("idCompe", I).Value, dgvSer.Item("idEquipo", I).Value)
            If iFicheros = 0 Then lstFaltan.Items.Add(Trim(CStr(dgvSer.Item("SiglasProducto", I).Value)) & " " & Trim(CStr(dgvSer.Item("idCompe", I).Value)))
            iTot = iTot + iFicheros
        Next
        ' The total adds up the files found for every row, and each of those files was copied
        ' before its call returned.
        MsgBox("PROCESO TERMINADO" & Chr(13) & Chr(13) & "TOTAL FICHEROS COPIADOS: " & Trim(CStr(iTot)), MsgBoxStyle.Information, "")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Runs Servicios_Copiar_EntreCompeticiones with two fixed numbers; no selection on the
        ' form affects this call.
        Servicios_Copiar_EntreCompeticiones(30294, 30316)

    End Sub
End Class
