Imports OE_CARRUSEL_TENIS_MYSQL.Modulos_sql_Servidores
Imports OE_CARRUSEL_TENIS_MYSQL.Modulos_Funciones_MIRARIX
Imports OE_CARRUSEL_TENIS_MYSQL.varibles_Publices

Public Class frmCarrusel_TENIS
    Private Sub frmCarrusel_TENIS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If bActivateMain = False Then Exit Sub 'hay que salir
        bActivateMain = False 'bandera de activado este formulario

        iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
        bMySQLAbierta = False
        Nivel_Usuario = -1 'significa que no ha sido inicializado

        Dim sNetBios As String

        Dim sOpcion As String = ""
        If Trim(LineaComandos) <> "" Then
            'hay que buscar parametros servidor
            Dim Parametros() As String = Split(LineaComandos, "&")
            For i As Integer = 0 To UBound(Parametros)
                Dim Ordenes() As String = Split(Parametros(i), "=")
                Select Case UCase(Ordenes(0))
                    Case "SERVIDOR"
                        Unidad_Servidor = Trim(Ordenes(1))
                    Case "MODOTRABAJO"
                        iModoTrabajo = CType(Trim(Ordenes(1)), Short)
                    Case "IDUSER"
                        Nid_Usuario = Trim(Ordenes(1))
                    Case "NIVELUSER"
                        Nivel_Usuario = CType(Trim(Ordenes(1)), Short)
                    Case "OPCION"
                        sOpcion = Trim(Ordenes(1))
                End Select

            Next i
            'si no hay que averiguarlo hay que pedirlo
            Abrir_BBDD_MySQL() 'hay que abrirla

        Else
            'se supone que es pruebas en local
            Unidad_Servidor = "c:"
            Nid_Usuario = 0
            Nom_Usuario = Leer_Nombre_Usuario()


            Abrir_BBDD_MySQL() 'hay que abrirla

        End If

        If Nivel_Usuario = -1 Then
            'ES QUE NO HA DEFINIDO EL USUARIO
            Nivel_Usuario = Get_Nivel_Usuario()
            If Nivel_Usuario = 99 Then
                'quiere decir que no hay usuarios definidos
                FrmModo.ShowDialog() 'modos de trabajo

            Else

                'le hacemos poner usuario o creamos uno
                Nivel_Usuario = 1
                Abrir_BBDD_MySQL() 'hay que abriel
                FrmAcceso.ShowDialog() 'esta identificandose
                'me dieron el nivel
                Select Case Nivel_Usuario
                    Case 99
                        FrmModo.ShowDialog() 'modos de trabajo
                End Select
                'ya me identifique, puedo necesitar servidor
                If iModoTrabajo <> MODO_TRABAJO_EN_SERVIDOR Then Cerrar_BBDD_MySQL() 'ya no necesito la BBDD



            End If

            'esto es, por defecto esta abierta acceso
            Abrir_BBDD_MySQL() 'hay que abrirla


            Select Case iModoTrabajo
                Case MODO_TRABAJO_EN_LOCAL
                    Unidad_Servidor = "C:"
                Case MODO_TRABAJO_EN_SERVIDOR
                    'preguntar donde esta el servidor
                    Unidad_Servidor = Sacar_Unidad_Servidor()
                    If Trim(Unidad_Servidor) = "" Then
                        End
                    End If
            End Select


        End If 'si no ha definiado usuario

        'aqui ya sabe usuario

        'conexión ODBC (estados del partido, máquinas transmisor)
        Abrir_BBDD_MySQL_ODBC("W", Environment.Is64BitProcess, User_MySQL)


        IsMdiContainer = True

        'primero es eliminar todos los formularios activos
        For i As Integer = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Dispose() 'los cierro todos
        Next i

        'y vamos cargando todos

        frmCarrusel_TENIS_SEG.MdiParent = Me
        frmCarrusel_TENIS_CRR.MdiParent = Me
        frmCarrusel_TENIS_DTO.MdiParent = Me

        Unidad_Online = ""
        'mostramos los formularios invisibles
        For i As Integer = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Show()
        Next i

        sNetBios = My.Computer.Name
        Sacar_Maquinas_Transmisor(Me.dgvTrans)

        'sacamos los datos del transmisor
        If Nivel_Usuario = 99 Then
            For i As Short = 0 To dgvTrans.RowCount - 1


                If UCase(dgvTrans.Item("Maquina", i).Value) = UCase(Maquina) Then
                    iRowTrans = i
                    Me.txtTransmisor.Text = dgvTrans.Item("Maquina", iRowTrans).Value
                    Unidad_Online = dgvTrans.Item("nbTransmisor", iRowTrans).Value

                    If InStr(UCase(Unidad_Online), UCase(sNetBios)) > 0 Then
                        'vienen de mi i..p
                        Unidad_Online = "c:"


                    End If
                    DirectorioOnline = If(InStr(UCase(Unidad_Online), "REMOTO") > 0, "REMOTO", "\Drasara\Online\")
                    Unidad_Carrusel = Unidad_Online
                    Exit For

                End If

            Next i 'extraigo el transmisor

        End If



        'aqui tendriamos el proyecto en pantalla y sabiendo trasmisor
        'esnecial el nivel de Seguimiento para jugar
        frmCarrusel_TENIS_SEG.Comenzar_Seguimiento()
        'ahora comienza el carrusel
        frmCarrusel_TENIS_CRR.Comenzar_Carrusel()

        'gestion del directo lo teclean ellos
        Me.Text = "TENIS. CARRUSEL DE PARTIDOS"
        Reorganizar_Formularios(frmCarrusel_TENIS_CRR, "btnCarrusel")
        btnDirecto.Enabled = False

    End Sub


    Private Sub frmCarrusel_MDI_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Top = 0
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2 'lo centramos

        'sacamos la fecha de hoy 
        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()


        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        sFechaCarrusel = sFechaHoy
        Me.txtFecha.Text = Mid(sFechaCarrusel, 7, 2) & "-" & Mid(sFechaCarrusel, 5, 2) & "-" & Mid(sFechaCarrusel, 1, 4)

        bActivateMain = True 'ya puede carrusel activar el primer formulario
        LineaComandos = Command()

    End Sub

    Private Sub btnSeguimiento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeguimiento.Click

        Dim nbBoton As String = CType(sender, ToolStripButton).Name
        Me.Text = "TENIS. SEGUIMIENTO DE PARTIDOS"
        Reorganizar_Formularios(frmCarrusel_TENIS_SEG, nbBoton)
        If frmCarrusel_TENIS_DTO.dgvDto.RowCount = 0 Then
            btnDirecto.Enabled = False

        End If


    End Sub

    Private Sub btnCarrusel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCarrusel.Click

        Dim nbBoton As String = CType(sender, ToolStripButton).Name
        Me.Text = "TENIS. CARRUSEL DE PARTIDOS"
        Reorganizar_Formularios(frmCarrusel_TENIS_CRR, nbBoton)
        If frmCarrusel_TENIS_DTO.dgvDto.RowCount = 0 Then
            btnDirecto.Enabled = False

        End If

    End Sub

    Private Sub btnDirecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDirecto.Click
        Dim nbBoton As String = CType(sender, ToolStripButton).Name
        Me.Text = "TENIS. DIRECTO"
        Reorganizar_Formularios(frmCarrusel_TENIS_DTO, nbBoton)
    End Sub
    Public Sub Reorganizar_Formularios(ByVal Formulario As Form, ByVal sNombreBoton As String)
        'repasamos cuales son visibles 

        For i As Integer = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(i).Name = Formulario.Name Then
                Me.MdiChildren(i).Visible = True

            Else
                Me.MdiChildren(i).Visible = False
            End If
        Next i
        'ponemos los botones adeacuados
        For i As Integer = 0 To ToolStripCRR.Items.Count - 1
            ToolStripCRR.Items.Item(i).Enabled = True
            If ToolStripCRR.Items.Item(i).Name = sNombreBoton Then
                ToolStripCRR.Items.Item(i).Enabled = False
            End If

        Next i
        Formulario.Top = 0
        Formulario.Left = 0

    End Sub

    Private Sub BtnFecha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFecha.Click
        If MonthCalendar1.Visible Then
            MonthCalendar1.Visible = False
        Else
            MonthCalendar1.Visible = True
            MonthCalendar1.BringToFront()

        End If
    End Sub

    Private Sub MonthCalendar1_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        Me.txtFecha.Text = Me.MonthCalendar1.SelectionStart.ToString("dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        sFechaCarrusel = Mid(txtFecha.Text, 7, 4) & Mid(txtFecha.Text, 4, 2) & Mid(txtFecha.Text, 1, 2)
        MonthCalendar1.Visible = False

        Me.Cursor = Cursors.WaitCursor
        frmCarrusel_TENIS_SEG.Comenzar_Seguimiento()
        frmCarrusel_TENIS_CRR.Comenzar_Carrusel()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged

    End Sub

    Private Sub btnTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrans.Click
        If dgvTrans.Visible Then
            dgvTrans.Visible = False
        Else
            dgvTrans.Visible = True
        End If
    End Sub

    Private Sub dgvTrans_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrans.CellClick
        iRowTrans = e.RowIndex
        If iRowTrans >= 0 Then
            dgvTrans.Visible = False
            Unidad_Online = dgvTrans.Item("nbTransmisor", iRowTrans).Value
            Me.txtTransmisor.Text = dgvTrans.Item("Maquina", iRowTrans).Value
            If InStr(UCase(Unidad_Online), "REMOTO") > 0 Then
                DirectorioOnline = "REMOTO"
                Unidad_Online = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100) 'generamos la unidad
            Else
                DirectorioOnline = "\Drasara\Online\"
            End If

            Unidad_Carrusel = Unidad_Online

        End If
    End Sub

    Private Sub dgvTrans_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrans.CellContentClick

    End Sub


End Class
