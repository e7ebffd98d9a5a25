Partial Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultados_CLF))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox_RES = New System.Windows.Forms.GroupBox()
        Me.lbAbandono = New System.Windows.Forms.Label()
        Me.cbAbandono = New System.Windows.Forms.ComboBox()
        Me.chk_Descalificado = New System.Windows.Forms.CheckBox()
        Me.chk_vRapida = New System.Windows.Forms.CheckBox()
        Me.txt_Torneos = New System.Windows.Forms.TextBox()
        Me.lbl_Torneos = New System.Windows.Forms.Label()
        Me.txt_abrEquipo = New System.Windows.Forms.TextBox()
        Me.txt_Pais = New System.Windows.Forms.TextBox()
        Me.txt_idEquipo = New System.Windows.Forms.TextBox()
        Me.txt_idJugador = New System.Windows.Forms.TextBox()
        Me.txt_Etapa = New System.Windows.Forms.TextBox()
        Me.lbl_Etapa = New System.Windows.Forms.Label()
        Me.txt_Vueltas = New System.Windows.Forms.TextBox()
        Me.lbl_Vueltas = New System.Windows.Forms.Label()
        Me.txt_Puntos = New System.Windows.Forms.TextBox()
        Me.lbl_Puntos = New System.Windows.Forms.Label()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.chk_Abandono = New System.Windows.Forms.CheckBox()
        Me.txt_Tiempo_Dec = New System.Windows.Forms.TextBox()
        Me.lbl_Tiempo_Dec = New System.Windows.Forms.Label()
        Me.txt_Tiempo_Seg = New System.Windows.Forms.TextBox()
        Me.lbl_Tiempo_Seg = New System.Windows.Forms.Label()
        Me.txt_Tiempo_Min = New System.Windows.Forms.TextBox()
        Me.lbl_Tiempo_Min = New System.Windows.Forms.Label()
        Me.txt_Tiempo_Hor = New System.Windows.Forms.TextBox()
        Me.lbl_Tiempo_Hor = New System.Windows.Forms.Label()
        Me.cbTipoRes = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cb_idMarca = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_nbEquipo = New System.Windows.Forms.TextBox()
        Me.txt_ncJugador = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Dorsal = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Puesto = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxCLF = New System.Windows.Forms.GroupBox()
        Me.btnMaxi = New System.Windows.Forms.Button()
        Me.chkNoComprobarPUESTOS = New System.Windows.Forms.CheckBox()
        Me.chkMitad = New System.Windows.Forms.CheckBox()
        Me.chkNoComprobarTIEMPOS = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnMenuLimpiar = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnLimpiar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReordenar_Puestos = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReordenar_Puntos = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReasignar_Puestos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCalcular_Pilotos_Gral = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCalcular_Marcas_Gral = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCalcular_Marcas_Jornada = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTodasJOR = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBorrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Asignar_Puntos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopiarClfPrbClasificacionAParrilla = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.CrearClasificacionVaciaJornada1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnWeb = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnGrabar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_Total = New System.Windows.Forms.TextBox()
        Me.btnRefrescar = New System.Windows.Forms.Button()
        Me.chkOcultar = New System.Windows.Forms.CheckBox()
        Me.cbCat = New System.Windows.Forms.ComboBox()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.dgvJUG = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_idPrueba_Anterior = New System.Windows.Forms.TextBox()
        Me.cbEstado = New System.Windows.Forms.ComboBox()
        Me.lblEstado = New System.Windows.Forms.Label()
        Me.btnCambioEstado = New System.Windows.Forms.Button()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_idPruebaUnico = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_idClf = New System.Windows.Forms.TextBox()
        Me.txt_Jornada = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_idPrueba = New System.Windows.Forms.TextBox()
        Me.cb_idPrueba = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripLOAD = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_Ojo = New System.Windows.Forms.Label()
        Me.GroupBox_RES.SuspendLayout()
        Me.GroupBoxCLF.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvJUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_RES
        '
        Me.GroupBox_RES.Controls.Add(Me.lbAbandono)
        Me.GroupBox_RES.Controls.Add(Me.cbAbandono)
        Me.GroupBox_RES.Controls.Add(Me.chk_Descalificado)
        Me.GroupBox_RES.Controls.Add(Me.chk_vRapida)
        Me.GroupBox_RES.Controls.Add(Me.txt_Torneos)
        Me.GroupBox_RES.Controls.Add(Me.lbl_Torneos)
        Me.GroupBox_RES.Controls.Add(Me.txt_abrEquipo)
        Me.GroupBox_RES.Controls.Add(Me.txt_Pais)
        Me.GroupBox_RES.Controls.Add(Me.txt_idEquipo)
        Me.GroupBox_RES.Controls.Add(Me.txt_idJugador)
        Me.GroupBox_RES.Controls.Add(Me.txt_Etapa)
        Me.GroupBox_RES.Controls.Add(Me.lbl_Etapa)
        Me.GroupBox_RES.Controls.Add(Me.txt_Vueltas)
        Me.GroupBox_RES.Controls.Add(Me.lbl_Vueltas)
        Me.GroupBox_RES.Controls.Add(Me.txt_Puntos)
        Me.GroupBox_RES.Controls.Add(Me.lbl_Puntos)
        Me.GroupBox_RES.Controls.Add(Me.btnCancelar)
        Me.GroupBox_RES.Controls.Add(Me.btnModificar)
        Me.GroupBox_RES.Controls.Add(Me.btnEliminar)
        Me.GroupBox_RES.Controls.Add(Me.btnAceptar)
        Me.GroupBox_RES.Controls.Add(Me.chk_Abandono)
        Me.GroupBox_RES.Controls.Add(Me.txt_Tiempo_Dec)
        Me.GroupBox_RES.Controls.Add(Me.lbl_Tiempo_Dec)
        Me.GroupBox_RES.Controls.Add(Me.txt_Tiempo_Seg)
        Me.GroupBox_RES.Controls.Add(Me.lbl_Tiempo_Seg)
        Me.GroupBox_RES.Controls.Add(Me.txt_Tiempo_Min)
        Me.GroupBox_RES.Controls.Add(Me.lbl_Tiempo_Min)
        Me.GroupBox_RES.Controls.Add(Me.txt_Tiempo_Hor)
        Me.GroupBox_RES.Controls.Add(Me.lbl_Tiempo_Hor)
        Me.GroupBox_RES.Controls.Add(Me.cbTipoRes)
        Me.GroupBox_RES.Controls.Add(Me.Label7)
        Me.GroupBox_RES.Controls.Add(Me.cb_idMarca)
        Me.GroupBox_RES.Controls.Add(Me.Label6)
        Me.GroupBox_RES.Controls.Add(Me.txt_nbEquipo)
        Me.GroupBox_RES.Controls.Add(Me.txt_ncJugador)
        Me.GroupBox_RES.Controls.Add(Me.Label4)
        Me.GroupBox_RES.Controls.Add(Me.Label3)
        Me.GroupBox_RES.Controls.Add(Me.txt_Dorsal)
        Me.GroupBox_RES.Controls.Add(Me.Label2)
        Me.GroupBox_RES.Controls.Add(Me.txt_Puesto)
        Me.GroupBox_RES.Controls.Add(Me.Label1)
        Me.GroupBox_RES.Location = New System.Drawing.Point(5, 71)
        Me.GroupBox_RES.Name = "GroupBox_RES"
        Me.GroupBox_RES.Size = New System.Drawing.Size(899, 171)
        Me.GroupBox_RES.TabIndex = 0
        Me.GroupBox_RES.TabStop = False
        '
        'lbAbandono
        '
        Me.lbAbandono.AutoSize = True
        Me.lbAbandono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAbandono.ForeColor = System.Drawing.Color.Gray
        Me.lbAbandono.Location = New System.Drawing.Point(617, 63)
        Me.lbAbandono.Name = "lbAbandono"
        Me.lbAbandono.Size = New System.Drawing.Size(64, 13)
        Me.lbAbandono.TabIndex = 69
        Me.lbAbandono.Text = "Abandono"
        '
        'cbAbandono
        '
        Me.cbAbandono.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAbandono.FormattingEnabled = True
        Me.cbAbandono.Location = New System.Drawing.Point(616, 79)
        Me.cbAbandono.Name = "cbAbandono"
        Me.cbAbandono.Size = New System.Drawing.Size(171, 23)
        Me.cbAbandono.TabIndex = 68
        '
        'chk_Descalificado
        '
        Me.chk_Descalificado.AutoSize = True
        Me.chk_Descalificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Descalificado.ForeColor = System.Drawing.Color.Gray
        Me.chk_Descalificado.Location = New System.Drawing.Point(418, 112)
        Me.chk_Descalificado.Name = "chk_Descalificado"
        Me.chk_Descalificado.Size = New System.Drawing.Size(103, 17)
        Me.chk_Descalificado.TabIndex = 67
        Me.chk_Descalificado.Text = "Descalificado"
        Me.chk_Descalificado.UseVisualStyleBackColor = True
        Me.chk_Descalificado.Visible = False
        '
        'chk_vRapida
        '
        Me.chk_vRapida.AutoSize = True
        Me.chk_vRapida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_vRapida.ForeColor = System.Drawing.Color.Gray
        Me.chk_vRapida.Location = New System.Drawing.Point(791, 63)
        Me.chk_vRapida.Name = "chk_vRapida"
        Me.chk_vRapida.Size = New System.Drawing.Size(106, 17)
        Me.chk_vRapida.TabIndex = 66
        Me.chk_vRapida.Text = "Vuelta Rápida"
        Me.chk_vRapida.UseVisualStyleBackColor = True
        '
        'txt_Torneos
        '
        Me.txt_Torneos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Torneos.Location = New System.Drawing.Point(714, 108)
        Me.txt_Torneos.MaxLength = 3
        Me.txt_Torneos.Name = "txt_Torneos"
        Me.txt_Torneos.Size = New System.Drawing.Size(47, 21)
        Me.txt_Torneos.TabIndex = 64
        Me.txt_Torneos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_Torneos.Visible = False
        '
        'lbl_Torneos
        '
        Me.lbl_Torneos.AutoSize = True
        Me.lbl_Torneos.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Torneos.Location = New System.Drawing.Point(716, 93)
        Me.lbl_Torneos.Name = "lbl_Torneos"
        Me.lbl_Torneos.Size = New System.Drawing.Size(45, 12)
        Me.lbl_Torneos.TabIndex = 65
        Me.lbl_Torneos.Text = "Torneos"
        Me.lbl_Torneos.Visible = False
        '
        'txt_abrEquipo
        '
        Me.txt_abrEquipo.Enabled = False
        Me.txt_abrEquipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_abrEquipo.Location = New System.Drawing.Point(316, 106)
        Me.txt_abrEquipo.Name = "txt_abrEquipo"
        Me.txt_abrEquipo.Size = New System.Drawing.Size(80, 20)
        Me.txt_abrEquipo.TabIndex = 14
        Me.txt_abrEquipo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Pais
        '
        Me.txt_Pais.Enabled = False
        Me.txt_Pais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Pais.Location = New System.Drawing.Point(316, 54)
        Me.txt_Pais.Name = "txt_Pais"
        Me.txt_Pais.Size = New System.Drawing.Size(80, 20)
        Me.txt_Pais.TabIndex = 12
        Me.txt_Pais.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_idEquipo
        '
        Me.txt_idEquipo.Enabled = False
        Me.txt_idEquipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idEquipo.Location = New System.Drawing.Point(316, 80)
        Me.txt_idEquipo.Name = "txt_idEquipo"
        Me.txt_idEquipo.Size = New System.Drawing.Size(80, 20)
        Me.txt_idEquipo.TabIndex = 13
        Me.txt_idEquipo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_idJugador
        '
        Me.txt_idJugador.Enabled = False
        Me.txt_idJugador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idJugador.Location = New System.Drawing.Point(316, 32)
        Me.txt_idJugador.Name = "txt_idJugador"
        Me.txt_idJugador.Size = New System.Drawing.Size(80, 20)
        Me.txt_idJugador.TabIndex = 11
        Me.txt_idJugador.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Etapa
        '
        Me.txt_Etapa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Etapa.Location = New System.Drawing.Point(826, 108)
        Me.txt_Etapa.MaxLength = 3
        Me.txt_Etapa.Name = "txt_Etapa"
        Me.txt_Etapa.Size = New System.Drawing.Size(47, 21)
        Me.txt_Etapa.TabIndex = 7
        Me.txt_Etapa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_Etapa.Visible = False
        '
        'lbl_Etapa
        '
        Me.lbl_Etapa.AutoSize = True
        Me.lbl_Etapa.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Etapa.Location = New System.Drawing.Point(828, 93)
        Me.lbl_Etapa.Name = "lbl_Etapa"
        Me.lbl_Etapa.Size = New System.Drawing.Size(34, 12)
        Me.lbl_Etapa.TabIndex = 63
        Me.lbl_Etapa.Text = "Etapa"
        Me.lbl_Etapa.Visible = False
        '
        'txt_Vueltas
        '
        Me.txt_Vueltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Vueltas.Location = New System.Drawing.Point(770, 108)
        Me.txt_Vueltas.MaxLength = 3
        Me.txt_Vueltas.Name = "txt_Vueltas"
        Me.txt_Vueltas.Size = New System.Drawing.Size(47, 21)
        Me.txt_Vueltas.TabIndex = 6
        Me.txt_Vueltas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_Vueltas.Visible = False
        '
        'lbl_Vueltas
        '
        Me.lbl_Vueltas.AutoSize = True
        Me.lbl_Vueltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Vueltas.Location = New System.Drawing.Point(772, 93)
        Me.lbl_Vueltas.Name = "lbl_Vueltas"
        Me.lbl_Vueltas.Size = New System.Drawing.Size(44, 12)
        Me.lbl_Vueltas.TabIndex = 61
        Me.lbl_Vueltas.Text = "Vueltas"
        Me.lbl_Vueltas.Visible = False
        '
        'txt_Puntos
        '
        Me.txt_Puntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Puntos.Location = New System.Drawing.Point(826, 32)
        Me.txt_Puntos.MaxLength = 8
        Me.txt_Puntos.Name = "txt_Puntos"
        Me.txt_Puntos.Size = New System.Drawing.Size(47, 21)
        Me.txt_Puntos.TabIndex = 5
        Me.txt_Puntos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_Puntos.Visible = False
        '
        'lbl_Puntos
        '
        Me.lbl_Puntos.AutoSize = True
        Me.lbl_Puntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Puntos.Location = New System.Drawing.Point(828, 15)
        Me.lbl_Puntos.Name = "lbl_Puntos"
        Me.lbl_Puntos.Size = New System.Drawing.Size(40, 12)
        Me.lbl_Puntos.TabIndex = 59
        Me.lbl_Puntos.Text = "Puntos"
        Me.lbl_Puntos.Visible = False
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancelar.Location = New System.Drawing.Point(670, 135)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(80, 25)
        Me.btnCancelar.TabIndex = 18
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(544, 135)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(80, 25)
        Me.btnModificar.TabIndex = 19
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Image = CType(resources.GetObject("btnEliminar.Image"), System.Drawing.Image)
        Me.btnEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminar.Location = New System.Drawing.Point(418, 135)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(80, 25)
        Me.btnEliminar.TabIndex = 20
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(796, 135)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(80, 25)
        Me.btnAceptar.TabIndex = 17
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'chk_Abandono
        '
        Me.chk_Abandono.AutoSize = True
        Me.chk_Abandono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Abandono.ForeColor = System.Drawing.Color.Gray
        Me.chk_Abandono.Location = New System.Drawing.Point(541, 109)
        Me.chk_Abandono.Name = "chk_Abandono"
        Me.chk_Abandono.Size = New System.Drawing.Size(83, 17)
        Me.chk_Abandono.TabIndex = 22
        Me.chk_Abandono.Text = "Abandono"
        Me.chk_Abandono.UseVisualStyleBackColor = True
        Me.chk_Abandono.Visible = False
        '
        'txt_Tiempo_Dec
        '
        Me.txt_Tiempo_Dec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Tiempo_Dec.Location = New System.Drawing.Point(774, 32)
        Me.txt_Tiempo_Dec.Name = "txt_Tiempo_Dec"
        Me.txt_Tiempo_Dec.Size = New System.Drawing.Size(47, 21)
        Me.txt_Tiempo_Dec.TabIndex = 4
        Me.txt_Tiempo_Dec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_Tiempo_Dec.Visible = False
        '
        'lbl_Tiempo_Dec
        '
        Me.lbl_Tiempo_Dec.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Tiempo_Dec.Location = New System.Drawing.Point(770, 15)
        Me.lbl_Tiempo_Dec.Name = "lbl_Tiempo_Dec"
        Me.lbl_Tiempo_Dec.Size = New System.Drawing.Size(57, 12)
        Me.lbl_Tiempo_Dec.TabIndex = 20
        Me.lbl_Tiempo_Dec.Text = "Milesimas"
        Me.lbl_Tiempo_Dec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Tiempo_Dec.Visible = False
        '
        'txt_Tiempo_Seg
        '
        Me.txt_Tiempo_Seg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Tiempo_Seg.Location = New System.Drawing.Point(722, 32)
        Me.txt_Tiempo_Seg.MaxLength = 2
        Me.txt_Tiempo_Seg.Name = "txt_Tiempo_Seg"
        Me.txt_Tiempo_Seg.Size = New System.Drawing.Size(47, 21)
        Me.txt_Tiempo_Seg.TabIndex = 3
        Me.txt_Tiempo_Seg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Tiempo_Seg
        '
        Me.lbl_Tiempo_Seg.AutoSize = True
        Me.lbl_Tiempo_Seg.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Tiempo_Seg.Location = New System.Drawing.Point(716, 15)
        Me.lbl_Tiempo_Seg.Name = "lbl_Tiempo_Seg"
        Me.lbl_Tiempo_Seg.Size = New System.Drawing.Size(54, 12)
        Me.lbl_Tiempo_Seg.TabIndex = 18
        Me.lbl_Tiempo_Seg.Text = "Segundos"
        '
        'txt_Tiempo_Min
        '
        Me.txt_Tiempo_Min.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Tiempo_Min.Location = New System.Drawing.Point(670, 32)
        Me.txt_Tiempo_Min.MaxLength = 2
        Me.txt_Tiempo_Min.Name = "txt_Tiempo_Min"
        Me.txt_Tiempo_Min.Size = New System.Drawing.Size(47, 21)
        Me.txt_Tiempo_Min.TabIndex = 2
        Me.txt_Tiempo_Min.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Tiempo_Min
        '
        Me.lbl_Tiempo_Min.AutoSize = True
        Me.lbl_Tiempo_Min.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Tiempo_Min.Location = New System.Drawing.Point(668, 15)
        Me.lbl_Tiempo_Min.Name = "lbl_Tiempo_Min"
        Me.lbl_Tiempo_Min.Size = New System.Drawing.Size(46, 12)
        Me.lbl_Tiempo_Min.TabIndex = 16
        Me.lbl_Tiempo_Min.Text = "Minutos"
        '
        'txt_Tiempo_Hor
        '
        Me.txt_Tiempo_Hor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Tiempo_Hor.Location = New System.Drawing.Point(616, 32)
        Me.txt_Tiempo_Hor.MaxLength = 3
        Me.txt_Tiempo_Hor.Name = "txt_Tiempo_Hor"
        Me.txt_Tiempo_Hor.Size = New System.Drawing.Size(47, 21)
        Me.txt_Tiempo_Hor.TabIndex = 1
        Me.txt_Tiempo_Hor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Tiempo_Hor
        '
        Me.lbl_Tiempo_Hor.AutoSize = True
        Me.lbl_Tiempo_Hor.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Tiempo_Hor.Location = New System.Drawing.Point(618, 15)
        Me.lbl_Tiempo_Hor.Name = "lbl_Tiempo_Hor"
        Me.lbl_Tiempo_Hor.Size = New System.Drawing.Size(35, 12)
        Me.lbl_Tiempo_Hor.TabIndex = 14
        Me.lbl_Tiempo_Hor.Text = "Horas"
        '
        'cbTipoRes
        '
        Me.cbTipoRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTipoRes.FormattingEnabled = True
        Me.cbTipoRes.Location = New System.Drawing.Point(418, 80)
        Me.cbTipoRes.Name = "cbTipoRes"
        Me.cbTipoRes.Size = New System.Drawing.Size(171, 23)
        Me.cbTipoRes.TabIndex = 16
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(415, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Resultado"
        '
        'cb_idMarca
        '
        Me.cb_idMarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idMarca.FormattingEnabled = True
        Me.cb_idMarca.Location = New System.Drawing.Point(418, 32)
        Me.cb_idMarca.Name = "cb_idMarca"
        Me.cb_idMarca.Size = New System.Drawing.Size(171, 23)
        Me.cb_idMarca.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(415, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Marca"
        '
        'txt_nbEquipo
        '
        Me.txt_nbEquipo.Enabled = False
        Me.txt_nbEquipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbEquipo.Location = New System.Drawing.Point(69, 80)
        Me.txt_nbEquipo.Name = "txt_nbEquipo"
        Me.txt_nbEquipo.Size = New System.Drawing.Size(236, 21)
        Me.txt_nbEquipo.TabIndex = 10
        '
        'txt_ncJugador
        '
        Me.txt_ncJugador.Enabled = False
        Me.txt_ncJugador.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ncJugador.Location = New System.Drawing.Point(69, 32)
        Me.txt_ncJugador.Name = "txt_ncJugador"
        Me.txt_ncJugador.Size = New System.Drawing.Size(236, 21)
        Me.txt_ncJugador.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(70, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Equipo"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(70, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Jugador"
        '
        'txt_Dorsal
        '
        Me.txt_Dorsal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Dorsal.Location = New System.Drawing.Point(7, 80)
        Me.txt_Dorsal.Name = "txt_Dorsal"
        Me.txt_Dorsal.Size = New System.Drawing.Size(47, 21)
        Me.txt_Dorsal.TabIndex = 0
        Me.txt_Dorsal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(6, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Dorsal"
        '
        'txt_Puesto
        '
        Me.txt_Puesto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Puesto.Location = New System.Drawing.Point(7, 32)
        Me.txt_Puesto.Name = "txt_Puesto"
        Me.txt_Puesto.Size = New System.Drawing.Size(47, 21)
        Me.txt_Puesto.TabIndex = 8
        Me.txt_Puesto.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(9, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Puesto"
        '
        'GroupBoxCLF
        '
        Me.GroupBoxCLF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxCLF.Controls.Add(Me.btnMaxi)
        Me.GroupBoxCLF.Controls.Add(Me.chkNoComprobarPUESTOS)
        Me.GroupBoxCLF.Controls.Add(Me.chkMitad)
        Me.GroupBoxCLF.Controls.Add(Me.chkNoComprobarTIEMPOS)
        Me.GroupBoxCLF.Controls.Add(Me.ToolStrip1)
        Me.GroupBoxCLF.Controls.Add(Me.dgvCLF)
        Me.GroupBoxCLF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxCLF.Location = New System.Drawing.Point(10, 244)
        Me.GroupBoxCLF.Name = "GroupBoxCLF"
        Me.GroupBoxCLF.Size = New System.Drawing.Size(442, 477)
        Me.GroupBoxCLF.TabIndex = 1
        Me.GroupBoxCLF.TabStop = False
        Me.GroupBoxCLF.Text = "Clasifiación"
        '
        'btnMaxi
        '
        Me.btnMaxi.Image = CType(resources.GetObject("btnMaxi.Image"), System.Drawing.Image)
        Me.btnMaxi.Location = New System.Drawing.Point(7, 43)
        Me.btnMaxi.Name = "btnMaxi"
        Me.btnMaxi.Size = New System.Drawing.Size(20, 20)
        Me.btnMaxi.TabIndex = 45
        Me.btnMaxi.TabStop = False
        Me.btnMaxi.UseVisualStyleBackColor = True
        '
        'chkNoComprobarPUESTOS
        '
        Me.chkNoComprobarPUESTOS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkNoComprobarPUESTOS.AutoSize = True
        Me.chkNoComprobarPUESTOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoComprobarPUESTOS.Location = New System.Drawing.Point(6, 450)
        Me.chkNoComprobarPUESTOS.Name = "chkNoComprobarPUESTOS"
        Me.chkNoComprobarPUESTOS.Size = New System.Drawing.Size(207, 16)
        Me.chkNoComprobarPUESTOS.TabIndex = 44
        Me.chkNoComprobarPUESTOS.Text = "NO comprobar el orden de PUESTOS"
        Me.chkNoComprobarPUESTOS.UseVisualStyleBackColor = True
        '
        'chkMitad
        '
        Me.chkMitad.AutoSize = True
        Me.chkMitad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMitad.Location = New System.Drawing.Point(158, 47)
        Me.chkMitad.Name = "chkMitad"
        Me.chkMitad.Size = New System.Drawing.Size(282, 17)
        Me.chkMitad.TabIndex = 43
        Me.chkMitad.Text = "Asignar la MITAD de los puntos para General"
        Me.chkMitad.UseVisualStyleBackColor = True
        Me.chkMitad.Visible = False
        '
        'chkNoComprobarTIEMPOS
        '
        Me.chkNoComprobarTIEMPOS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkNoComprobarTIEMPOS.AutoSize = True
        Me.chkNoComprobarTIEMPOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoComprobarTIEMPOS.Location = New System.Drawing.Point(231, 450)
        Me.chkNoComprobarTIEMPOS.Name = "chkNoComprobarTIEMPOS"
        Me.chkNoComprobarTIEMPOS.Size = New System.Drawing.Size(206, 16)
        Me.chkNoComprobarTIEMPOS.TabIndex = 42
        Me.chkNoComprobarTIEMPOS.Text = "NO comprobar el orden de TIEMPOS"
        Me.chkNoComprobarTIEMPOS.UseVisualStyleBackColor = True
        Me.chkNoComprobarTIEMPOS.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMenuLimpiar, Me.ToolStripSeparator1, Me.btnWeb, Me.ToolStripSeparator2, Me.btnGrabar, Me.ToolStripSeparator9})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(436, 25)
        Me.ToolStrip1.TabIndex = 41
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnMenuLimpiar
        '
        Me.btnMenuLimpiar.AutoSize = False
        Me.btnMenuLimpiar.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuLimpiar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnLimpiar, Me.ToolStripSeparator3, Me.btnReordenar_Puestos, Me.btnReordenar_Puntos, Me.btnReasignar_Puestos, Me.ToolStripSeparator4, Me.btnCalcular_Pilotos_Gral, Me.btnCalcular_Marcas_Gral, Me.btnCalcular_Marcas_Jornada, Me.ToolStripSeparator5, Me.btnTodasJOR, Me.ToolStripSeparator6, Me.btnBorrar, Me.ToolStripSeparator7, Me.btn_Asignar_Puntos, Me.ToolStripSeparator8, Me.CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem, Me.CopiarClfPrbClasificacionAParrilla, Me.ToolStripSeparator10, Me.CrearClasificacionVaciaJornada1ToolStripMenuItem})
        Me.btnMenuLimpiar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenuLimpiar.ForeColor = System.Drawing.Color.Black
        Me.btnMenuLimpiar.Image = CType(resources.GetObject("btnMenuLimpiar.Image"), System.Drawing.Image)
        Me.btnMenuLimpiar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenuLimpiar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMenuLimpiar.Name = "btnMenuLimpiar"
        Me.btnMenuLimpiar.Size = New System.Drawing.Size(120, 22)
        Me.btnMenuLimpiar.Text = "Utilidades"
        Me.btnMenuLimpiar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnLimpiar
        '
        Me.btnLimpiar.Image = CType(resources.GetObject("btnLimpiar.Image"), System.Drawing.Image)
        Me.btnLimpiar.Name = "btnLimpiar"
        Me.btnLimpiar.Size = New System.Drawing.Size(320, 22)
        Me.btnLimpiar.Text = "Limpiar Clasificación"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(317, 6)
        '
        'btnReordenar_Puestos
        '
        Me.btnReordenar_Puestos.Image = CType(resources.GetObject("btnReordenar_Puestos.Image"), System.Drawing.Image)
        Me.btnReordenar_Puestos.Name = "btnReordenar_Puestos"
        Me.btnReordenar_Puestos.Size = New System.Drawing.Size(320, 22)
        Me.btnReordenar_Puestos.Text = "Reordenar por Puesto"
        '
        'btnReordenar_Puntos
        '
        Me.btnReordenar_Puntos.Image = CType(resources.GetObject("btnReordenar_Puntos.Image"), System.Drawing.Image)
        Me.btnReordenar_Puntos.Name = "btnReordenar_Puntos"
        Me.btnReordenar_Puntos.Size = New System.Drawing.Size(320, 22)
        Me.btnReordenar_Puntos.Text = "Reordenar por Puntos"
        '
        'btnReasignar_Puestos
        '
        Me.btnReasignar_Puestos.Name = "btnReasignar_Puestos"
        Me.btnReasignar_Puestos.Size = New System.Drawing.Size(320, 22)
        Me.btnReasignar_Puestos.Text = "Reasignar Puestos de la lista actual"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(317, 6)
        '
        'btnCalcular_Pilotos_Gral
        '
        Me.btnCalcular_Pilotos_Gral.Image = CType(resources.GetObject("btnCalcular_Pilotos_Gral.Image"), System.Drawing.Image)
        Me.btnCalcular_Pilotos_Gral.Name = "btnCalcular_Pilotos_Gral"
        Me.btnCalcular_Pilotos_Gral.Size = New System.Drawing.Size(320, 22)
        Me.btnCalcular_Pilotos_Gral.Text = "Calcular General Pilotos"
        '
        'btnCalcular_Marcas_Gral
        '
        Me.btnCalcular_Marcas_Gral.Image = CType(resources.GetObject("btnCalcular_Marcas_Gral.Image"), System.Drawing.Image)
        Me.btnCalcular_Marcas_Gral.Name = "btnCalcular_Marcas_Gral"
        Me.btnCalcular_Marcas_Gral.Size = New System.Drawing.Size(320, 22)
        Me.btnCalcular_Marcas_Gral.Text = "Calcular General Marcas"
        '
        'btnCalcular_Marcas_Jornada
        '
        Me.btnCalcular_Marcas_Jornada.Image = CType(resources.GetObject("btnCalcular_Marcas_Jornada.Image"), System.Drawing.Image)
        Me.btnCalcular_Marcas_Jornada.Name = "btnCalcular_Marcas_Jornada"
        Me.btnCalcular_Marcas_Jornada.Size = New System.Drawing.Size(320, 22)
        Me.btnCalcular_Marcas_Jornada.Text = "Calcular Puntos Equipo Jornada"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(317, 6)
        '
        'btnTodasJOR
        '
        Me.btnTodasJOR.Name = "btnTodasJOR"
        Me.btnTodasJOR.Size = New System.Drawing.Size(320, 22)
        Me.btnTodasJOR.Text = "Mostrar clasificación de todas las Jornadas"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(317, 6)
        '
        'btnBorrar
        '
        Me.btnBorrar.Image = CType(resources.GetObject("btnBorrar.Image"), System.Drawing.Image)
        Me.btnBorrar.Name = "btnBorrar"
        Me.btnBorrar.Size = New System.Drawing.Size(320, 22)
        Me.btnBorrar.Text = "Borrar Prueba de la Base de Datos"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(317, 6)
        '
        'btn_Asignar_Puntos
        '
        Me.btn_Asignar_Puntos.Name = "btn_Asignar_Puntos"
        Me.btn_Asignar_Puntos.Size = New System.Drawing.Size(320, 22)
        Me.btn_Asignar_Puntos.Text = "Asignar puntos a la Carrera"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(317, 6)
        '
        'CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem
        '
        Me.CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem.Name = "CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem"
        Me.CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem.Text = "Copiar Clasificación Carrera al sprint a Parrilla"
        '
        'CopiarClfPrbClasificacionAParrilla
        '
        Me.CopiarClfPrbClasificacionAParrilla.Name = "CopiarClfPrbClasificacionAParrilla"
        Me.CopiarClfPrbClasificacionAParrilla.Size = New System.Drawing.Size(320, 22)
        Me.CopiarClfPrbClasificacionAParrilla.Text = "Copiar  clf de prb de Clasificación a Parrilla"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(317, 6)
        '
        'CrearClasificacionVaciaJornada1ToolStripMenuItem
        '
        Me.CrearClasificacionVaciaJornada1ToolStripMenuItem.Name = "CrearClasificacionVaciaJornada1ToolStripMenuItem"
        Me.CrearClasificacionVaciaJornada1ToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.CrearClasificacionVaciaJornada1ToolStripMenuItem.Text = "Crear Clasificacion Vacia Jornada 1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Padding = New System.Windows.Forms.Padding(0, 0, 100, 0)
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnWeb
        '
        Me.btnWeb.AutoSize = False
        Me.btnWeb.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWeb.Image = CType(resources.GetObject("btnWeb.Image"), System.Drawing.Image)
        Me.btnWeb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWeb.Name = "btnWeb"
        Me.btnWeb.Size = New System.Drawing.Size(120, 22)
        Me.btnWeb.Text = "Cargar de WEB"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnGrabar
        '
        Me.btnGrabar.BackColor = System.Drawing.Color.LightSkyBlue
        Me.btnGrabar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabar.ForeColor = System.Drawing.Color.Black
        Me.btnGrabar.Image = CType(resources.GetObject("btnGrabar.Image"), System.Drawing.Image)
        Me.btnGrabar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGrabar.Name = "btnGrabar"
        Me.btnGrabar.Size = New System.Drawing.Size(152, 22)
        Me.btnGrabar.Text = "Actualizar Clasificación"
        Me.btnGrabar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'dgvCLF
        '
        Me.dgvCLF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvCLF.BackgroundColor = System.Drawing.Color.White
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(7, 66)
        Me.dgvCLF.Name = "dgvCLF"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCLF.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCLF.Size = New System.Drawing.Size(429, 384)
        Me.dgvCLF.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.txt_Total)
        Me.GroupBox3.Controls.Add(Me.btnRefrescar)
        Me.GroupBox3.Controls.Add(Me.chkOcultar)
        Me.GroupBox3.Controls.Add(Me.cbCat)
        Me.GroupBox3.Controls.Add(Me.txtBuscar)
        Me.GroupBox3.Controls.Add(Me.dgvJUG)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(462, 244)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(442, 477)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Deportistas"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(13, 461)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 12)
        Me.Label11.TabIndex = 66
        Me.Label11.Text = "Total"
        '
        'txt_Total
        '
        Me.txt_Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Total.Location = New System.Drawing.Point(49, 455)
        Me.txt_Total.MaxLength = 3
        Me.txt_Total.Name = "txt_Total"
        Me.txt_Total.Size = New System.Drawing.Size(47, 21)
        Me.txt_Total.TabIndex = 65
        Me.txt_Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnRefrescar
        '
        Me.btnRefrescar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefrescar.Image = CType(resources.GetObject("btnRefrescar.Image"), System.Drawing.Image)
        Me.btnRefrescar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRefrescar.Location = New System.Drawing.Point(345, 17)
        Me.btnRefrescar.Name = "btnRefrescar"
        Me.btnRefrescar.Size = New System.Drawing.Size(89, 25)
        Me.btnRefrescar.TabIndex = 44
        Me.btnRefrescar.Text = "Refrescar"
        Me.btnRefrescar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRefrescar.UseVisualStyleBackColor = True
        '
        'chkOcultar
        '
        Me.chkOcultar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkOcultar.AutoSize = True
        Me.chkOcultar.Checked = True
        Me.chkOcultar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOcultar.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOcultar.Location = New System.Drawing.Point(272, 455)
        Me.chkOcultar.Name = "chkOcultar"
        Me.chkOcultar.Size = New System.Drawing.Size(164, 16)
        Me.chkOcultar.TabIndex = 43
        Me.chkOcultar.Text = "Ocultar Pilotos introducidos"
        Me.chkOcultar.UseVisualStyleBackColor = True
        '
        'cbCat
        '
        Me.cbCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCat.FormattingEnabled = True
        Me.cbCat.Location = New System.Drawing.Point(200, 21)
        Me.cbCat.Name = "cbCat"
        Me.cbCat.Size = New System.Drawing.Size(139, 23)
        Me.cbCat.TabIndex = 12
        Me.cbCat.Visible = False
        '
        'txtBuscar
        '
        Me.txtBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBuscar.Location = New System.Drawing.Point(13, 21)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(183, 21)
        Me.txtBuscar.TabIndex = 8
        '
        'dgvJUG
        '
        Me.dgvJUG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvJUG.BackgroundColor = System.Drawing.Color.White
        Me.dgvJUG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJUG.Location = New System.Drawing.Point(13, 47)
        Me.dgvJUG.Name = "dgvJUG"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvJUG.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvJUG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvJUG.Size = New System.Drawing.Size(423, 403)
        Me.dgvJUG.TabIndex = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_idPrueba_Anterior)
        Me.GroupBox4.Controls.Add(Me.cbEstado)
        Me.GroupBox4.Controls.Add(Me.lblEstado)
        Me.GroupBox4.Controls.Add(Me.btnCambioEstado)
        Me.GroupBox4.Controls.Add(Me.btnXml)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.txt_idPruebaUnico)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.txt_idClf)
        Me.GroupBox4.Controls.Add(Me.txt_Jornada)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txt_idPrueba)
        Me.GroupBox4.Controls.Add(Me.cb_idPrueba)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Location = New System.Drawing.Point(4, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(905, 55)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        '
        'txt_idPrueba_Anterior
        '
        Me.txt_idPrueba_Anterior.Enabled = False
        Me.txt_idPrueba_Anterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idPrueba_Anterior.Location = New System.Drawing.Point(775, 5)
        Me.txt_idPrueba_Anterior.Name = "txt_idPrueba_Anterior"
        Me.txt_idPrueba_Anterior.Size = New System.Drawing.Size(52, 21)
        Me.txt_idPrueba_Anterior.TabIndex = 60
        Me.txt_idPrueba_Anterior.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_idPrueba_Anterior.Visible = False
        '
        'cbEstado
        '
        Me.cbEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEstado.FormattingEnabled = True
        Me.cbEstado.Location = New System.Drawing.Point(473, 27)
        Me.cbEstado.Name = "cbEstado"
        Me.cbEstado.Size = New System.Drawing.Size(184, 23)
        Me.cbEstado.TabIndex = 59
        '
        'lblEstado
        '
        Me.lblEstado.AutoSize = True
        Me.lblEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstado.ForeColor = System.Drawing.Color.Gray
        Me.lblEstado.Location = New System.Drawing.Point(476, 11)
        Me.lblEstado.Name = "lblEstado"
        Me.lblEstado.Size = New System.Drawing.Size(40, 12)
        Me.lblEstado.TabIndex = 58
        Me.lblEstado.Text = "Estado"
        '
        'btnCambioEstado
        '
        Me.btnCambioEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCambioEstado.Image = CType(resources.GetObject("btnCambioEstado.Image"), System.Drawing.Image)
        Me.btnCambioEstado.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCambioEstado.Location = New System.Drawing.Point(661, 24)
        Me.btnCambioEstado.Name = "btnCambioEstado"
        Me.btnCambioEstado.Size = New System.Drawing.Size(122, 25)
        Me.btnCambioEstado.TabIndex = 57
        Me.btnCambioEstado.Text = "Cambiar Estado"
        Me.btnCambioEstado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCambioEstado.UseVisualStyleBackColor = True
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.Location = New System.Drawing.Point(814, 22)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(78, 25)
        Me.btnXml.TabIndex = 56
        Me.btnXml.Text = "CSF"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(317, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 12)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "idUnico"
        '
        'txt_idPruebaUnico
        '
        Me.txt_idPruebaUnico.Enabled = False
        Me.txt_idPruebaUnico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idPruebaUnico.Location = New System.Drawing.Point(314, 28)
        Me.txt_idPruebaUnico.Name = "txt_idPruebaUnico"
        Me.txt_idPruebaUnico.Size = New System.Drawing.Size(52, 21)
        Me.txt_idPruebaUnico.TabIndex = 18
        Me.txt_idPruebaUnico.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(379, 11)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "idClf"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(261, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 12)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "idPrueba"
        '
        'txt_idClf
        '
        Me.txt_idClf.Enabled = False
        Me.txt_idClf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idClf.Location = New System.Drawing.Point(367, 28)
        Me.txt_idClf.Name = "txt_idClf"
        Me.txt_idClf.Size = New System.Drawing.Size(52, 21)
        Me.txt_idClf.TabIndex = 15
        Me.txt_idClf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Jornada
        '
        Me.txt_Jornada.Enabled = False
        Me.txt_Jornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Jornada.Location = New System.Drawing.Point(420, 28)
        Me.txt_Jornada.Name = "txt_Jornada"
        Me.txt_Jornada.Size = New System.Drawing.Size(52, 21)
        Me.txt_Jornada.TabIndex = 14
        Me.txt_Jornada.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Gray
        Me.Label8.Location = New System.Drawing.Point(422, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 12)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Jornada"
        '
        'txt_idPrueba
        '
        Me.txt_idPrueba.Enabled = False
        Me.txt_idPrueba.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idPrueba.Location = New System.Drawing.Point(261, 28)
        Me.txt_idPrueba.Name = "txt_idPrueba"
        Me.txt_idPrueba.Size = New System.Drawing.Size(52, 21)
        Me.txt_idPrueba.TabIndex = 12
        Me.txt_idPrueba.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cb_idPrueba
        '
        Me.cb_idPrueba.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idPrueba.FormattingEnabled = True
        Me.cb_idPrueba.Location = New System.Drawing.Point(6, 26)
        Me.cb_idPrueba.Name = "cb_idPrueba"
        Me.cb_idPrueba.Size = New System.Drawing.Size(254, 23)
        Me.cb_idPrueba.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(8, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 12)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Prueba"
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripLOAD, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 725)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 23)
        Me.StatusStripCAL.TabIndex = 71
        Me.StatusStripCAL.Text = "StatusStrip1"
        '
        'StatusStripCAL1
        '
        Me.StatusStripCAL1.AutoSize = False
        Me.StatusStripCAL1.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.StatusStripCAL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL1.Image = CType(resources.GetObject("StatusStripCAL1.Image"), System.Drawing.Image)
        Me.StatusStripCAL1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL1.Name = "StatusStripCAL1"
        Me.StatusStripCAL1.Size = New System.Drawing.Size(120, 18)
        Me.StatusStripCAL1.Text = "Servidor MySQL"
        Me.StatusStripCAL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL1_TEXT
        '
        Me.StatusStripCAL1_TEXT.AutoSize = False
        Me.StatusStripCAL1_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1_TEXT.Name = "StatusStripCAL1_TEXT"
        Me.StatusStripCAL1_TEXT.Size = New System.Drawing.Size(110, 18)
        Me.StatusStripCAL1_TEXT.Text = "SERVER_MYSQL"
        Me.StatusStripCAL1_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2
        '
        Me.StatusStripCAL2.AutoSize = False
        Me.StatusStripCAL2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusStripCAL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL2.Image = CType(resources.GetObject("StatusStripCAL2.Image"), System.Drawing.Image)
        Me.StatusStripCAL2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL2.Name = "StatusStripCAL2"
        Me.StatusStripCAL2.Size = New System.Drawing.Size(110, 18)
        Me.StatusStripCAL2.Text = "Servidor GARBETO"
        Me.StatusStripCAL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2_TEXT
        '
        Me.StatusStripCAL2_TEXT.AutoSize = False
        Me.StatusStripCAL2_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2_TEXT.Name = "StatusStripCAL2_TEXT"
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(120, 18)
        Me.StatusStripCAL2_TEXT.Text = "\\fileserver.example\discod"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripLOAD
        '
        Me.StatusStripLOAD.AutoSize = False
        Me.StatusStripLOAD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StatusStripLOAD.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusStripLOAD.Name = "StatusStripLOAD"
        Me.StatusStripLOAD.Size = New System.Drawing.Size(300, 18)
        Me.StatusStripLOAD.Text = "ToolStripStatusLabel1"
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(110, 18)
        Me.StatusStripCAL4.Text = "versión 2023-05-27"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Ojo
        '
        Me.lbl_Ojo.AutoSize = True
        Me.lbl_Ojo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Ojo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbl_Ojo.Location = New System.Drawing.Point(8, 61)
        Me.lbl_Ojo.Name = "lbl_Ojo"
        Me.lbl_Ojo.Size = New System.Drawing.Size(279, 13)
        Me.lbl_Ojo.TabIndex = 72
        Me.lbl_Ojo.Text = "¡¡ OJO !!  ESTA PRUEBA NO SE DISPUTA HOY"
        '
        'frmResultados_CLF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 748)
        Me.Controls.Add(Me.lbl_Ojo)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBoxCLF)
        Me.Controls.Add(Me.GroupBox_RES)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResultados_CLF"
        Me.ShowInTaskbar = False
        Me.Text = "frmResultados_OD"
        Me.GroupBox_RES.ResumeLayout(False)
        Me.GroupBox_RES.PerformLayout()
        Me.GroupBoxCLF.ResumeLayout(False)
        Me.GroupBoxCLF.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.dgvJUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
