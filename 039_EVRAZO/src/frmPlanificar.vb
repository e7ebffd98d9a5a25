Public Class frmPlanificar

    Private Sub frmPlanificar_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim sOpcion As String
        Dim words() As String
        Dim words2() As String
        Dim nIndice As Integer
        Dim sParametro As String

        If bActivateMain = False Then
            Exit Sub
        End If
        bActivateMain = False

        ' Indica si va a ser Pruebas (1) o Real (2)
        iModoTrabajo = 2

        ' Indica si Espero estoy trabajando con la BBDD MySql - mirarix
        bMySQLAbierta = False
        Nivel_Usuario = -1

        sOpcion = ""

        ' Leemos el parametro de la linea de comandos 
        Nivel_Usuario = Get_Nivel_Usuario()
        If Trim(LineaComandos) <> "" Then
            words = Split(LineaComandos, "&")
            For nIndice = 1 To UBound(words)
                words2 = Split(words(nIndice), "=")
                sParametro = UCase(words2(0))
                Select Case sParametro
                    Case "SERVIDOR"
                        Unidad_Servidor = Trim(words2(1))
                    Case "MODOTRABAJO"
                        iModoTrabajo = Trim(words2(1))
                    Case "IDUSER"
                        Nid_Usuario = Trim(words2(1))
                    Case "NIVELUSER"
                        Nivel_Usuario = Trim(words2(1))
                    Case "OPCION"
                        sOpcion = Trim(words2(1))
                End Select
            Next
            Abrir_BBDD_MySQL()
        End If
        Select Case Nivel_Usuario
            Case 99
                ' HAY QUE ELEGIR EL MODO DE TRABAJO: 1 -> PRUEBAS O REAL (ESTO SOLO LO PUEDE TOCAR EL NIVEL 99
                FrmModo.ShowDialog()
                If Trim(LineaComandos) <> "" Then
                    If iModoTrabajo <> 2 Then
                        Cerrar_BBDD_MySQL()
                    End If
                End If
                Abrir_BBDD_MySQL()

                Select Case iModoTrabajo
                    Case 1
                        Unidad_Servidor = "C:"
                    Case 2
                        Unidad_Servidor = Sacar_Unidad_Servidor()
                        ' AQUI NO TIENE QUE SER NULO
                        If Trim(Unidad_Servidor) = "" Then
                            End
                        End If
                End Select
            Case Else
                ' LOS DEMAS LO TIENE QUE OFRECER EL PROPIO PROGRAMA.
                ' EN EL PROPIO MENU O EN LAS OPCIONES SI ES NECESARIO. (REVISAR SON PARAMETROS QUE SE PUEDEN CAMBIAR ONLINE SIN NECTESIDAD DE PARAR EL PROGRAMA)
        End Select

        ' Deportes
        CodigoDeporte = 1
        NombreDeporte = "Fútbol Masculino"

        ' OBLIGA A HABER CADA PESTAÑA.
        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor

        ' Va a haber un CREADOR UNICO POR FORMULARIO
        ' Cargamos toda la información de los deportes
        Cargar_Deportes_Array()

        frmPla_CAL_PAR = New frmPlanificar_DOC_CAL_FEC
        frmPla_CAL_PAR.Name = "frmPlanificar_DOC_CAL_PAR"
        frmPla_CAL_FEC = New frmPlanificar_DOC_CAL_FEC
        frmPla_PLA = New frmPlanificar_DOC_PLA

        Me.IsMdiContainer = True

        frmPla_CAL_PAR.MdiParent = Me
        frmPla_PLA.MdiParent = Me
        frmPla_CAL_FEC.MdiParent = Me

        Dim iFormulario As Integer

        For iFormulario = 0 To Me.MdiChildren.Length - 1
            ' CUANDO LOS CARGA SE PUEDEN VER TODOS MOMENTANEAMENTE
            Me.MdiChildren(iFormulario).Show()
        Next iFormulario


        Call Reorganizar_Formularios(frmPla_CAL_FEC, "btnPlanificarAnalistas")

        Call Inicializar_Carga_Formulario()

        ' Opcion QUE LE INDICA AL PROGRAMA QUE DE HACER ENTRE HACER LA PLANIFICACION DE ANALISTAS O PARTIDOS.
        ' 1->PLANIFICAR PARTIDOS
        ' 2->PLANIFICAR ANALISTAS
        Select Case iProcedencia
            Case 2
                ' SE INICIA LA PLANIFICACION DE ANALISTAS POR INTERFAZ EN EL INICIO DEL PROGRAMA

            Case 1
                ' SE INICIA EL PROGRAMA DESDE INTERFAZ EN EL INICIO DEL PROGRAMA
                btnPlanificarAnalistas.Visible = False
                btnPlanificación.Visible = False
        End Select
     End Sub

    Private Sub frmPlanificar_DOC_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' ESTE FORMULARIO SE CARGA A NIVEL PAR... (TRABAJO CALENDARIO) PERO UNA VEZ GUARDADA LA PLANIFICACION VIENE AQUI
        ' ANTES DE SALIR VEMOS SI EN ESE CALENDARIO HAY ALGUIN CONS INFORMACION PARA PER... (NO SE HA GRABADO)
        Dim i As Int16
        Dim iRespuesta As Int16

        For i = 0 To frmPla_CAL_FEC.dgvCal.RowCount - 1
            If frmPla_CAL_FEC.dgvCal.Item(COL_CAL_MARCA, i).Value = "X" Then
                iRespuesta = MsgBox("SE HAN ENCONTRADO PARTIDOS QUE NO SE HA GRABADO LA PLANIFICACIÓN" & vbCr & vbCr & "¿ DESEAS SALIR DEL PROGRAMA ?", vbQuestion + vbYesNo + vbDefaultButton2)
                If iRespuesta = vbNo Then
                    ' CANCELAMOS LA SALIDA DEL PROGRAMA
                    e.Cancel = True
                    Exit Sub
                End If
                Exit For
            End If
        Next
        ' No hay partidos a planificar o se quieren salir sin grabar en planificación
        Cerrar_BBDD_MySQL()
        End
    End Sub


    Private Sub frmPlanificar_DOC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        Me.Top = 0
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        ' Variable global que almacena el formulario de este
        frmMenuActivo = Me
        frmPla_MDI = Me
        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()
        Cargar_Titulos_Fases()

        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' Variables Comunes del Proyecto de otros métodos.
        T_LETRAS = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        bActivateMain = True

        ' Es la primera vez que se carga

        LineaComandos = Command()
    End Sub
    Sub Reorganizar_Formularios(ByVal Formulario As Form, ByVal sNombreBoton As String)

        ' Cursor en reloj de arena
        Dim iFormulario As Integer
        Dim iBoton As Integer

        For iFormulario = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(iFormulario).Visible = False
        Next iFormulario

        For iFormulario = 0 To Me.MdiChildren.Length - 1
            If Me.MdiChildren(iFormulario).Name = Formulario.Name Then
                Me.MdiChildren(iFormulario).Visible = True
                Exit For
            End If
        Next iFormulario

        Me.Cursor = Cursors.WaitCursor

        ' Seleccionado el boton en el menu.
        For iBoton = 0 To ToolStripPLA.Items.Count - 1
            ' Habilitamos el boton que llamo al formulario para poder recargarlo en otro momento distinto al del primer lanzamiento.
            ToolStripPLA.Items(iBoton).Enabled = True
            If ToolStripPLA.Items(iBoton).Name = sNombreBoton Then
                ToolStripPLA.Items(iBoton).Enabled = False
            End If
        Next
        Select Case Formulario.Name
            Case "frmPlanificar_DOC_CAL_PAR"
                Me.Text = "PLANIFICAR PARTIDOS"
            Case "frmPlanificar_DOC_CAL_FEC"
                Me.Text = "PLANIFICAR ANALISTAS"
            Case "frmPlanificar_DOC_PLA"
                Me.Text = "PLANIFICACIÓN"
        End Select

        Formulario.Top = 0
        Formulario.Left = 0

        ' Cursor en modo normal
        Me.Cursor = Cursors.Default
    End Sub
    Sub Inicializar_Carga_Formulario()
        ' Intimilización de Variables generales de la pestaña
    End Sub
    Private Sub btnDocumentadores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sNombreBoton As String
        sNombreBoton = CType(sender, ToolStripButton).Name
        MsgBox("PARA DAR DE ALTA / MODIFICAR DOCUMETADORES DEBE HACERLO POR EL MANTENIMIENTO", MsgBoxStyle.Information, "")


    End Sub

    Private Sub btnPlanificación_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlanificación.Click
        Dim sNombreBoton As String
        sNombreBoton = CType(sender, ToolStripButton).Name
        Reorganizar_Formularios(frmPla_PLA, sNombreBoton)

    End Sub

    Private Sub btnPlanificarAnalistas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlanificarAnalistas.Click
        Dim sNombreBoton As String
        sNombreBoton = CType(sender, ToolStripButton).Name
        iProcedencia = 2
        Reorganizar_Formularios(frmPla_CAL_FEC, sNombreBoton)
        frmPla_CAL_FEC.Inicializar_Formulario()

    End Sub

    Private Sub btnPlanificarPartidos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlanificarPartidos.Click

        Dim sNombreBoton As String
        sNombreBoton = CType(sender, ToolStripButton).Name
        iProcedencia = 1
        ' POR SU DISEÑO USA LOS MISMO FORMULARIOS  QUE LA PESTAÑA DE PlanificarAnalistas. SON EL PAR Y EL FEC
        Reorganizar_Formularios(frmPla_CAL_PAR, sNombreBoton)
        frmPla_CAL_PAR.Inicializar_Formulario()
    End Sub

End Class
