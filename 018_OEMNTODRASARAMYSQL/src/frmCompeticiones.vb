''' <summary>
''' An MDI container for competition screens that creates five child forms (maintenance, generate,
''' history, classification and points), makes itself their parent and then keeps only one of them
''' visible at a time through Reorganizar_Formularios. The sport grid dgvDep drives the shared
''' state. Cambiar_Deporte copies the chosen row into CodigoDeporte and NombreDeporte, tells the
''' child forms to reload, and enables the titles or points menu according to the code. Toolbar
''' buttons and menu items switch the visible child and pass their own name so that button is
''' disabled. The utility items open a modal form after setting iProcedencia, and one item reopens a
''' competition through ODBC.
''' </summary>
Public Class frmCompeticiones

    Private Sub frmCompeticiones_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    Private Sub frmCompeticiones_MDI_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Opens the window over the main menu form.
        Top = frmMenu.Top
        Left = frmMenu.Left
        ' The children must exist before Cambiar_Deporte runs further down, because it calls
        ' Cambiar_de_Deporte on them.
        frmCom_MNTO = New frmCompeticiones_MNTO
        frmCom_GEN = New frmCompeticiones_GENERAR
        frmCom_HIS = New frmCompeticiones_HIS
        frmCom_CLF = New frmCompeticiones_CLASI
        frmCom_PUN = New frmCompeticiones_PUNTOS

        Me.IsMdiContainer = True
        frmCom_MNTO.MdiParent = Me
        frmCom_HIS.MdiParent = Me
        frmCom_GEN.MdiParent = Me
        frmCom_CLF.MdiParent = Me
        frmCom_PUN.MdiParent = Me

        ' Every child is shown once here, and Reorganizar_Formularios then hides all of them
        ' except the maintenance form.
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Show()
        Next

        bBuscar = False
        Call Reorganizar_Formularios(frmCom_MNTO, "menuFrmMNTO")
        Call Inicializar_Carga_Formulario()

        'Preparamos el datagrid para cambios manuales por el cliente
        Call Cargar_Deportes_DataGrid(Me.dgvDep, "", True)

        'Seleccionamos el deporte como el seleccionado en Menus
        For i As Int16 = 0 To Me.dgvDep.RowCount - 1
            ' Column 1 holds the sport code and column 0 its name. If no row matches the code
            ' already in CodigoDeporte, no sport switch happens and the children are not
            ' refreshed.
            If Me.dgvDep.Item(1, i).Value = CodigoDeporte Then
                'Nos posicionamos en el deporte seleccionado
                Call Cambiar_Deporte(i)
                Exit For
            End If
        Next

        'Pasamos el deporte a los labels
        If NombreDeporte <> "" Then Me.txtDep.Text = NombreDeporte

    End Sub

    ''' <summary>
    ''' Matches the child by Name rather than by reference. All toolstrip items are enabled and then
    ''' the one named sNombreBoton is disabled, so the button for the current screen cannot be
    ''' pressed again. The caption changes only for the three names listed, so the classification
    ''' and points forms keep whatever title was there before.
    ''' </summary>
    Public Sub Reorganizar_Formularios(Formulario As Form, sNombreBoton As String)

        'Todos los formularios los ocultamos.
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Visible = False
        Next

        'Mostramos el similar
        For i = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(i).Name = Formulario.Name Then
                Me.MdiChildren(i).Visible = True
                Exit For
            End If
        Next

        'Cargamos el cursor
        Me.Cursor = Cursors.WaitCursor

        For i = 0 To Me.ToolStripCOM.Items.Count - 1
            Me.ToolStripCOM.Items(i).Enabled = True
            If Me.ToolStripCOM.Items(i).Name = sNombreBoton Then
                Me.ToolStripCOM.Items(i).Enabled = False

            End If
        Next

        'Cambiamos el título del formulario
        Select Case Formulario.Name
            Case "frmCompeticiones_MNTO"
                Me.Text = "MANTENIMIENTO COMPETICIONES"
            Case "frmCompeticiones_HIS"
                Me.Text = "HISTÓRICO COMPETICIONES"
            Case "frmCompeticiones_GENERAR"
                Me.Text = "GENERAR COMPETICIONES"
        End Select

        'Ponemos el formulario arriba a la izquierda.
        Formulario.Top = 0
        Formulario.Left = 0

        'Desactivamos el cursor de carga
        Me.Cursor = Cursors.Default

    End Sub

    Public Sub Inicializar_Carga_Formulario()

    End Sub

    Private Sub menuFrmMNTO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFrmMNTO.Click

        'Ocultando el resto de formularios abiertos
        Call Reorganizar_Formularios(frmCom_MNTO, CType(sender, ToolStripButton).Name)      'Pantalla , Boton

    End Sub

    Private Sub ToomenuFrmGENERAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFrmGENERAR.Click

        'Ocultando el resto de formularios abiertos
        Dim sBoton As String = CType(sender, ToolStripButton).Name

        ' These codes are a subset of the no-classification list in Cambiar_Deporte, which also
        ' holds 9, 109 and 211. For those three codes the generate screen still opens.
        Select Case CodigoDeporte

            Case 12, 19, 21, 33, 42, 72,
                112, 119, 121, 133, 136, 142, 172,
                212, 219, 272
                MsgBox("EN ESTE DEPORTE NO HACE FALTA GENERAR LA COMPETICIÓN", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "")

            Case Else
                'Llamada al método
                Call Reorganizar_Formularios(frmCom_GEN, sBoton)

        End Select

    End Sub

    Private Sub menuFrmHIS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFrmHIS.Click

        'Ocultando el resto de formularios abiertos
        Call Reorganizar_Formularios(frmCom_HIS, CType(sender, ToolStripButton).Name)

    End Sub

    Private Sub menuCbDep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuCbDep.Click

        'Gestionamos la visibilidad del dgv
        If dgvDep.Visible Then
            dgvDep.Visible = False
        Else
            dgvDep.Visible = True
        End If

    End Sub
    Private Sub dgvDep_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDep.CellClick
        'Si selecciona esta cabecera mostramos todas las competiciones
        iRowDep = e.RowIndex

        'Cargamos el cursor
        Me.Cursor = Cursors.WaitCursor

        If iRowDep >= 0 Then Cambiar_Deporte(iRowDep)

        'Cargamos el cursor
        Me.Cursor = Cursors.Default

    End Sub
    Private Sub dgvDep_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDep.CellContentClick

    End Sub
    ''' <summary>
    ''' Both optional menus are disabled first, and the Select re-enables at most one of them. For
    ''' example, code 10 enables Puntos and refreshes frmCom_PUN, code 9 leaves both disabled, and
    ''' code 5 falls into Case Else, enabling Titulos and refreshing frmCom_CLF. The points and
    ''' classification forms are refreshed only when their menu is enabled, while maintenance,
    ''' generate and history are refreshed for every sport.
    ''' </summary>
    Public Sub Cambiar_Deporte(iRowDep As Int16)

        'Ocultamos el dgv
        dgvDep.Visible = False
        CodigoDeporte = Me.dgvDep.Item(1, iRowDep).Value
        NombreDeporte = Me.dgvDep.Item(0, iRowDep).Value
        Me.txtDep.Text = NombreDeporte

        'Traemos el deporte a competiciones
        Call frmCom_MNTO.Cambiar_de_Deporte()
        Call frmCom_GEN.Cambiar_de_Deporte()
        Call frmCom_HIS.Cambiar_de_Deporte()

        Me.mnuFrmTitulos.Enabled = False
        Me.menuFrmPuntos.Enabled = False

        Select Case CodigoDeporte

            Case 10, 11, 111 'Deportes con clasificación por motor
                menuFrmPuntos.Enabled = True
                Call frmCom_PUN.Cambiar_de_Deporte()

            Case 9, 12, 19, 21, 33, 42, 72,
                109,
                112, 119, 121, 133, 136, 142, 172,
                211, 212, 219, 272
                'Estos deportes o no tienen clasificación  o únicamente los motores

            Case Else 'Resto de competiciones por puntos
                Me.mnuFrmTitulos.Enabled = True
                Call frmCom_CLF.Cambiar_de_Deporte()
        End Select


    End Sub

    Private Sub menuCbFutbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuCbFutbol.Click

        'Deseleccionamos las filas seleccionadas
        dgvDep.ClearSelection()

        ' Looks for the row whose code is 1, switches to it, highlights it and scrolls it into
        ' view. If no row has code 1, the only effect is the cleared selection.
        For i As Int16 = 0 To dgvDep.RowCount - 1
            If dgvDep.Item(1, i).Value = 1 Then
                Call Cambiar_Deporte(i)
                'Pintamos nuestro elemento
                dgvDep.Rows(i).Selected = True
                dgvDep.FirstDisplayedScrollingRowIndex = i 'Scroll hasta la fila i
                Exit For
            End If
        Next

    End Sub

    Private Sub Util_Asignar_Fechas_Click(sender As Object, e As EventArgs) Handles Util_Asignar_Fechas.Click

        ' frmCompeticiones_UTIL is opened with 10 for the dates entry. The idCompeElvitra entry uses
        ' 11.
        iProcedencia = 10
        ' iProcedencia is set before construction so the utility form can read which entry opened
        ' it. A new instance is made each time, ShowDialog blocks until it closes, and the
        ' reference is then released.
        frmCom_UTL = New frmCompeticiones_UTIL
        frmCom_UTL.ShowDialog()
        frmCom_UTL = Nothing

    End Sub

    Private Sub Util_idCompeElvitra_Click(sender As Object, e As EventArgs) Handles Util_idCompeElvitra.Click

        ' Same sequence as the dates entry, but with origin 11.
        iProcedencia = 11
        frmCom_UTL = New frmCompeticiones_UTIL
        frmCom_UTL.ShowDialog()
        frmCom_UTL = Nothing

    End Sub

    Private Sub mnuFrmTitulos_Click(sender As Object, e As EventArgs) Handles mnuFrmTitulos.Click

        'Llamada al método, Pantalla , Boton
        Call Reorganizar_Formularios(frmCom_CLF, CType(sender, ToolStripMenuItem).Name)

    End Sub

    Private Sub menuFrmPuntos_Click(sender As Object, e As EventArgs) Handles menuFrmPuntos.Click

        'Llamada al método, Pantalla , Boton
        Call Reorganizar_Formularios(frmCom_PUN, CType(sender, ToolStripMenuItem).Name)

    End Sub

    Private Sub MnListarCompeticionesSDAPI_Click(sender As Object, e As EventArgs) Handles MnListarCompeticionesSDAPI.Click

        Dim FormATerminales As New FrmCompeticionesLista
        FormATerminales.ShowDialog()

    End Sub

    Private Sub MnAbrirCompeticion_Click(sender As Object, e As EventArgs) Handles MnAbrirCompeticion.Click

        Dim sCodCompe As String

        ' Cancelling the InputBox returns an empty string, which fails IsNumeric and shows the
        ' numeric error.
        sCodCompe = InputBox("Introduce el  código de competición que quieres abrir", "Abrir Competición")

        If IsNumeric(sCodCompe) Then

            Dim sSQL As String
            Dim Comando As Odbc.OdbcCommand
            ' ODBC binds parameters by position to the ? placeholder, so the name "@idCompe" does
            ' not matter, only the order. Setting idEstado to 0 is what the success message below
            ' reports as an opened competition.
            sSQL = "UPDATE Competiciones SET idEstado = 0 WHERE idCompe = ?"
            Try
                Comando = New Odbc.OdbcCommand(sSQL, odbcMysql)
                Comando.Parameters.AddWithValue("@idCompe", Trim(sCodCompe))
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ' On failure the SQL text and the exception are shown, and the routine returns
                ' without the success message.
                MsgBox("sql = " & Trim(sSQL) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

            MsgBox("Competición abierta. Cuando finalices los procesos NO SE TE OLVIDE CERRARLA DE NUEVO.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)

        Else
            MsgBox("EL CODIGO DE COMPETICION DEBE SER NUMERICO!", MsgBoxStyle.Critical)
            Exit Sub
        End If

    End Sub

End Class
