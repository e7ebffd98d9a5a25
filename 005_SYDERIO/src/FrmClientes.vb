''' <summary>
''' Maintains the news-client list and registers a news service for a client, working on the
''' Noticias_Clientes, ClientesMaster, Clientes and Servicios tables through the shared bdMySQL
''' connection. Clicking BtnBuscar or BtnServicio fills the reused LstCMaster list and sets iOper,
''' and BtnAceptar then acts according to iOper. In the iCliente mode LstCMaster holds master
''' clients and one is copied into Noticias_Clientes. In the iServicio mode it holds the chosen
''' client's URLs: a new Servicios row is created, and the client's idServicios becomes the chosen
''' product code. Each write ends with ListarClientes so the list shows the new state.
''' </summary>
Public Class FrmClientes

    ''' <summary>
    ''' Starts at 0, which matches neither mode, so BtnAceptar does nothing until BtnBuscar or
    ''' BtnServicio has set it.
    ''' </summary>
    Dim iOper As Int16   'servicio cliente_master    ---  1 servicio  2 cliente master

    Dim iServicio As Int16 = 1
    Dim iCliente As Int16 = 2

    Private Sub FrmClientes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()


        Me.Text = "Añadir Cliente, dar de alta servicio de cliente"
        BtnBuscar.Text = "Añadir Cliente"
        BtnAceptar.Text = "Añadir"

        BtnAceptar.Visible = False
        ListarClientes()

        Frame2.Visible = False
        BtnServicio.Enabled = False
        LbText.Text = "Selecciona un cliente para dar su servicio de alta. Si ya tiene servicio hay que eliminarlo antes de poder dar otro de alta"

    End Sub

    Public Sub ListarClientes()

        Dim sSql As String
        Dim rON As ADODB.Recordset

        sSql = "SELECT * FROM Noticias_Clientes " & _
            "ORDER BY nbClienteMaster"
        LstClientes.Items.Clear()

        rON = New ADODB.Recordset
        rON.Open(sSql, bdMySQL)

        While Not rON.EOF
            ' A positive idServicios means a service has been registered. Code 1 is shown as NOT
            ' and 2 as NOD, matching the item values that BtnServicio puts in CbTipo; any other
            ' positive value gets a generic label.
            If rON("idServicios").Value > 0 Then
                Select Case rON("idServicios").Value
                    Case 1
                        Me.LstClientes.Items.Add(New ELista(Trim(rON("nbClienteMaster").Value) & " (Servicio definido: producto NOT)", CInt(rON("idClienteMaster").Value), ""))
                    Case 2
                        Me.LstClientes.Items.Add(New ELista(Trim(rON("nbClienteMaster").Value) & " (Servicio definido: producto NOD)", CInt(rON("idClienteMaster").Value), ""))
                    Case Else
                        Me.LstClientes.Items.Add(New ELista(Trim(rON("nbClienteMaster").Value) & " (Servicio definido)", CInt(rON("idClienteMaster").Value), ""))
                End Select
            Else
                Me.LstClientes.Items.Add(New ELista(Trim(rON("nbClienteMaster").Value), CInt(rON("idClienteMaster").Value), ""))
            End If

            rON.MoveNext()
        End While
        rON.Close()

    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        Dim sSql As String
        Dim rON As ADODB.Recordset

        Select Case iOper

            Case iCliente

                If LstCMaster.SelectedIndex < 0 Then
                    MsgBox("Hay que seleccionar un cliente master.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                ' The id comes straight from the selected item and is concatenated into the SQL
                ' text, so it must be numeric.
                sSql = "SELECT * FROM Noticias_Clientes WHERE idClienteMaster = " & _
                    Trim(LstCMaster.SelectedItem.indice)
                rON = New ADODB.Recordset
                rON.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1)

                ' Checking for an existing row stops a master client from being added twice. If it
                ' is already present, only its name is rewritten; a new row starts with
                ' idServicios 0, meaning no service.
                If rON.EOF Then
                    rON.AddNew()
                    rON.Fields("idClienteMaster").Value = Trim(LstCMaster.SelectedItem.indice)
                    rON.Fields("idServicios").Value = 0
                End If

                rON.Fields("nbClienteMaster").Value = Trim(LstCMaster.SelectedItem.nombre)
                rON.Update()
                rON.Close()

                ListarClientes()

                BtnAceptar.Text = "Añadir"

                Frame2.Visible = False
                ' Stays disabled until LstCMaster_SelectedIndexChanged sees a new selection.
                BtnAceptar.Enabled = False
                BtnServicio.Enabled = False

                BtnBuscar.Visible = True
                BtnBuscar.Enabled = True

            Case iServicio

                ' Here LstCMaster holds URLs loaded by SeleccionarURLs, not master clients.
                If LstCMaster.SelectedIndex < 0 Then
                    MsgBox("Hay que seleccionar una URL de Cliente.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                If CbTipo.SelectedIndex < 0 Then
                    MsgBox("Hay que seleccionar un tipo de servicio.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                'dar de alta servicio
                DarDeAltaServicio(LstCMaster.SelectedItem.indice, LstClientes.SelectedItem.indice, CbTipo.SelectedItem.indicealfa)

                ' LstClientes was disabled in BtnServicio_Click, so its selection is still the
                ' client that the URLs were loaded for.
                sSql = "SELECT * FROM Noticias_Clientes WHERE idClienteMaster = " & _
                    Trim(LstClientes.SelectedItem.indice)
                rON = New ADODB.Recordset
                rON.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1)

                If Not rON.EOF Then
                    ' Stores the numeric code (1 or 2) of the chosen type, which ListarClientes
                    ' later turns into the label.
                    rON.Fields("idServicios").Value = CbTipo.SelectedItem.indice
                    rON.Update()
                End If
                rON.Close()

                Frame2.Visible = False
                ListarClientes()

                BtnAceptar.Visible = False
                BtnServicio.Enabled = False
                BtnBuscar.Visible = True
                BtnBuscar.Enabled = True
                LstClientes.Enabled = True
        End Select

    End Sub

    Private Sub BtnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscar.Click

        'tirar de clientes master, no tienen servicio de noticias

        Dim sSql As String
        Dim rON As ADODB.Recordset

        ' Reuses Frame2 and LstCMaster for the master-client list; Frame3 holds CbTipo, which only
        ' the service mode needs.
        Frame2.Visible = True
        iOper = iCliente
        Frame3.Visible = False

        sSql = "SELECT idClienteMaster, nbClienteMaster FROM ClientesMaster ORDER BY nbClienteMaster"
        rON = New ADODB.Recordset
        rON.Open(sSql, bdMySQL)

        Me.LstCMaster.Items.Clear()
        While Not rON.EOF
            LstCMaster.Items.Add(New ELista(Trim(rON("nbClienteMaster").Value), CInt(rON("idClienteMaster").Value), ""))
            rON.MoveNext()
        End While
        rON.Close()

        BtnAceptar.Visible = True
        BtnBuscar.Visible = False

    End Sub

    Private Sub LstClientes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstClientes.SelectedIndexChanged

        ' The check is needed because clearing the list in ListarClientes raises this event with
        ' index -1.
        If LstClientes.SelectedIndex > -1 Then
            BtnServicio.Enabled = True
            ' While a client is selected, adding a master client is blocked; BtnAceptar_Click
            ' enables BtnBuscar again.
            BtnBuscar.Enabled = False

            LbText.Visible = False
        End If

    End Sub

    Private Sub BtnServicio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnServicio.Click

        iOper = iServicio

        Frame2.Visible = True
        Frame2.Text = "URL's del cliente, elige una para enviar"
        Frame3.Visible = True

        BtnAceptar.Text = "Alta Servicio"

        'tipos de servicio
        CbTipo.Items.Clear()

        ' The third value, NOT or NOD, is written to Servicios.SiglasProducto, and the number goes
        ' to idServicios.
        CbTipo.Items.Add(New ELista("Noticia a Noticia (producto NOT)", 1, "NOT"))
        CbTipo.Items.Add(New ELista("Noticia acumuladas del día (producto NOD)", 2, "NOD"))

        'seleccionar URL's activas
        Call SeleccionarURLs(LstClientes.SelectedItem.indice)

        ' If there are no eligible URLs, the frame is hidden and the client list stays enabled, so
        ' another client can be picked.
        If LstCMaster.Items.Count <> 0 Then
            LstClientes.Enabled = False
            BtnServicio.Enabled = False
        Else
            Frame2.Visible = False
        End If


    End Sub

    Public Sub SeleccionarURLs(ByVal lidCliente As Integer)

        'clientes master, elegir cliente master
        Dim sSql As String
        Dim rON As ADODB.Recordset

        sSql = "SELECT idCliente, nbCliente,  idTipoEnvio FROM Clientes " & _
            "WHERE idClienteMaster = " & Trim(lidCliente)

        rON = New ADODB.Recordset
        rON.Open(sSql, bdMySQL)

        Me.LstCMaster.Items.Clear()
        While Not rON.EOF
            ' Only URLs with delivery type 1, 2 or 3 are listed. The type is kept as the item's
            ' third value.
            If rON("idTipoEnvio").Value = 1 Or rON("idTipoEnvio").Value = 2 Or rON("idTipoEnvio").Value = 3 Then
                LstCMaster.Items.Add(New ELista(Trim(rON("nbCliente").Value), CInt(rON("idCliente").Value), Trim(rON("idTipoEnvio").Value)))
            End If
            rON.MoveNext()
        End While
        rON.Close()


        BtnAceptar.Visible = True
        BtnBuscar.Visible = False


    End Sub

    Public Sub DarDeAltaServicio(ByVal lidCliente As Integer, ByVal lClienteMaster As Integer, ByVal sTipoProducto As String)


        'Creacion de servicio y prioridad

        Dim iNewService As Integer
        Dim sSql As String
        Dim rON As ADODB.Recordset

        ' The new id is the highest existing idServicio plus one; for example, if the highest is
        ' 57, the new row gets 58.
        sSql = "SELECT idServicio FROM Servicios " & _
            "ORDER BY idServicio DESC"


        rON = New ADODB.Recordset
        rON.Open(sSql, bdMySQL)

        ' When Servicios is empty, iNewService keeps its default of 0.
        If Not rON.EOF Then
            iNewService = CInt(rON.Fields("idServicio").Value + 1)
        End If
        rON.Close()

        rON = New ADODB.Recordset
        ' Opens the whole Servicios table with an updatable cursor only to append one row.
        rON.Open("Servicios", bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1)
        rON.AddNew()

        rON.Fields("idServicio").Value = iNewService
        rON.Fields("idProducto").Value = NID_PRODUCTO_NOTICIAS
        rON.Fields("idCliente").Value = lidCliente
        rON.Fields("idCompe").Value = CODIGO_COMPETICION_NOTICIAS
        rON.Fields("idEquipo").Value = lClienteMaster
        rON.Fields("SiglasProducto").Value = sTipoProducto  'tipo de producto
        ' usrAlta is built as the four-digit year followed by two-digit month and day, then a
        ' hyphen, the two-digit hour and minute, and "-NOT". Because LocalTime is read separately
        ' for each part, a call near midnight can mix parts from two different moments.
        rON.Fields("usrAlta").Value = String.Format("{0:00}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        rON.Fields("usrAlta").Value = rON.Fields("usrAlta").Value + _
            "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + "-NOT"
        ' The new service always starts with priority 1, transmitter 0, not prohibited and no
        ' quarantine.
        rON.Fields("Prioridad").Value = 1
        rON.Fields("IdTransmisor").Value = 0
        rON.Fields("Prohibido").Value = 0
        rON.Fields("idCuarentena").Value = 0

        rON.Update()
        rON.Close()

    End Sub

    Public Function TieneServicio(ByVal lidCliente As Integer) As Boolean

        Dim sSql As String
        Dim rON As ADODB.Recordset
        Dim bRet As Boolean = False

        ' The query uses the client currently selected in LstClientes, not lidCliente, so a
        ' selection must exist. The result is True only when idServicios is exactly 1.
        sSql = "SELECT * FROM Noticias_Clientes WHERE idClienteMaster = " & _
            Trim(LstClientes.SelectedItem.indice)

        rON = New ADODB.Recordset
        rON.Open(sSql, bdMySQL)

        If Not rON.EOF Then
            If rON("idServicios").Value = 1 Then
                bRet = True
            End If
        End If

        rON.Close()

        Return bRet

    End Function

    Private Sub LstCMaster_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstCMaster.SelectedIndexChanged
        ' Any selection change enables BtnAceptar, including the -1 index raised when the list is
        ' cleared; BtnAceptar_Click therefore checks SelectedIndex itself.
        BtnAceptar.Enabled = True
    End Sub
End Class
