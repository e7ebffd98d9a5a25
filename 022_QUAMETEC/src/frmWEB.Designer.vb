<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWEB
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWEB))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripCAL = New System.Windows.Forms.ToolStrip()
        Me.cbDep = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblTrans = New System.Windows.Forms.ToolStripLabel()
        Me.txtTransmisor = New System.Windows.Forms.ToolStripTextBox()
        Me.btnTrans = New System.Windows.Forms.ToolStripButton()
        Me.btnXml = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ActualizacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_GenerarDrasaraCalendario = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_ActualizarNombres = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_ActualizarEstadios = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CalcularFechaUTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.JornadasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarFechasJornadasCompleta = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarFechas = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_JornadaVuelta = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarJornada = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_RenumerarJornadas = New System.Windows.Forms.ToolStripMenuItem()
        Me.NuevosCalendariosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CrearCalendarioModelo = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_DuplicarCalendario = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CopiarFechasDeUnCalendarioAOtro = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarDirectoSIOPTA = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_GenerarCalendarioAPartirDeDrasaraCalendario = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_BorrarCalendario = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CopiarCalendarioMySQL_a_Access = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_ComprobarCuadroTenis = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvTrans = New System.Windows.Forms.DataGridView()
        Me.ToolStripCAL.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripCAL
        '
        Me.ToolStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbDep, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.lblTrans, Me.txtTransmisor, Me.btnTrans, Me.btnXml, Me.ToolStripButton1})
        Me.ToolStripCAL.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripCAL.Name = "ToolStripCAL"
        Me.ToolStripCAL.Size = New System.Drawing.Size(914, 25)
        Me.ToolStripCAL.TabIndex = 2
        Me.ToolStripCAL.Text = "ToolStrip1"
        '
        'cbDep
        '
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(200, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'lblTrans
        '
        Me.lblTrans.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrans.Name = "lblTrans"
        Me.lblTrans.Size = New System.Drawing.Size(67, 22)
        Me.lblTrans.Text = "Transmisor"
        '
        'txtTransmisor
        '
        Me.txtTransmisor.Name = "txtTransmisor"
        Me.txtTransmisor.Size = New System.Drawing.Size(200, 25)
        '
        'btnTrans
        '
        Me.btnTrans.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTrans.Image = CType(resources.GetObject("btnTrans.Image"), System.Drawing.Image)
        Me.btnTrans.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTrans.Name = "btnTrans"
        Me.btnTrans.Size = New System.Drawing.Size(23, 22)
        Me.btnTrans.Text = "ToolStripButton1"
        '
        'btnXml
        '
        Me.btnXml.AutoSize = False
        Me.btnXml.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnXml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(120, 22)
        Me.btnXml.Text = "Generar"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'ActualizacionesToolStripMenuItem
        '
        Me.ActualizacionesToolStripMenuItem.Name = "ActualizacionesToolStripMenuItem"
        Me.ActualizacionesToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ActualizacionesToolStripMenuItem.Text = "Actualizaciones"
        '
        'Util_GenerarDrasaraCalendario
        '
        Me.Util_GenerarDrasaraCalendario.Name = "Util_GenerarDrasaraCalendario"
        Me.Util_GenerarDrasaraCalendario.Size = New System.Drawing.Size(278, 22)
        Me.Util_GenerarDrasaraCalendario.Text = "Generar DrasaraCalendario"
        '
        'Util_ActualizarNombres
        '
        Me.Util_ActualizarNombres.Name = "Util_ActualizarNombres"
        Me.Util_ActualizarNombres.Size = New System.Drawing.Size(278, 22)
        Me.Util_ActualizarNombres.Text = "Actualizar Nombres de Equipos"
        '
        'Util_ActualizarEstadios
        '
        Me.Util_ActualizarEstadios.Name = "Util_ActualizarEstadios"
        Me.Util_ActualizarEstadios.Size = New System.Drawing.Size(278, 22)
        Me.Util_ActualizarEstadios.Text = "Actualizar Nombres de Estadios"
        '
        'Util_CalcularFechaUTC
        '
        Me.Util_CalcularFechaUTC.Name = "Util_CalcularFechaUTC"
        Me.Util_CalcularFechaUTC.Size = New System.Drawing.Size(278, 22)
        Me.Util_CalcularFechaUTC.Text = "Calcular Fecha UTC"
        '
        'JornadasToolStripMenuItem
        '
        Me.JornadasToolStripMenuItem.Name = "JornadasToolStripMenuItem"
        Me.JornadasToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.JornadasToolStripMenuItem.Text = "Jornadas / Fechas"
        '
        'Util_CambiarFechasJornadasCompleta
        '
        Me.Util_CambiarFechasJornadasCompleta.Name = "Util_CambiarFechasJornadasCompleta"
        Me.Util_CambiarFechasJornadasCompleta.Size = New System.Drawing.Size(323, 22)
        Me.Util_CambiarFechasJornadasCompleta.Text = "Cambiar Fechas a Jornadas completas"
        '
        'Util_CambiarFechas
        '
        Me.Util_CambiarFechas.Name = "Util_CambiarFechas"
        Me.Util_CambiarFechas.Size = New System.Drawing.Size(323, 22)
        Me.Util_CambiarFechas.Text = "Cambiar Fechas y Horas"
        '
        'Util_JornadaVuelta
        '
        Me.Util_JornadaVuelta.Name = "Util_JornadaVuelta"
        Me.Util_JornadaVuelta.Size = New System.Drawing.Size(323, 22)
        Me.Util_JornadaVuelta.Text = "Crear Jornada de vuelta"
        '
        'Util_CambiarJornada
        '
        Me.Util_CambiarJornada.Name = "Util_CambiarJornada"
        Me.Util_CambiarJornada.Size = New System.Drawing.Size(323, 22)
        Me.Util_CambiarJornada.Text = "Cambiar Jornada"
        '
        'Util_RenumerarJornadas
        '
        Me.Util_RenumerarJornadas.Name = "Util_RenumerarJornadas"
        Me.Util_RenumerarJornadas.Size = New System.Drawing.Size(323, 22)
        Me.Util_RenumerarJornadas.Text = "Renumerar Jornadas (una por fecha)"
        '
        'NuevosCalendariosToolStripMenuItem
        '
        Me.NuevosCalendariosToolStripMenuItem.Name = "NuevosCalendariosToolStripMenuItem"
        Me.NuevosCalendariosToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.NuevosCalendariosToolStripMenuItem.Text = "Calendarios nuevos"
        '
        'Util_CrearCalendarioModelo
        '
        Me.Util_CrearCalendarioModelo.Name = "Util_CrearCalendarioModelo"
        Me.Util_CrearCalendarioModelo.Size = New System.Drawing.Size(487, 22)
        Me.Util_CrearCalendarioModelo.Text = "Crear Calendario a partir de un modelo"
        '
        'Util_DuplicarCalendario
        '
        Me.Util_DuplicarCalendario.Name = "Util_DuplicarCalendario"
        Me.Util_DuplicarCalendario.Size = New System.Drawing.Size(487, 22)
        Me.Util_DuplicarCalendario.Text = "Copiar Calendario de una Competición a otra"
        '
        'Util_CopiarFechasDeUnCalendarioAOtro
        '
        Me.Util_CopiarFechasDeUnCalendarioAOtro.Name = "Util_CopiarFechasDeUnCalendarioAOtro"
        Me.Util_CopiarFechasDeUnCalendarioAOtro.Size = New System.Drawing.Size(487, 22)
        Me.Util_CopiarFechasDeUnCalendarioAOtro.Text = "Copiar Fechas de un calendario a otro"
        '
        'Util_CambiarDirectoSIOPTA
        '
        Me.Util_CambiarDirectoSIOPTA.Name = "Util_CambiarDirectoSIOPTA"
        Me.Util_CambiarDirectoSIOPTA.Size = New System.Drawing.Size(487, 22)
        Me.Util_CambiarDirectoSIOPTA.Text = "Cambiar todos los partidos 'sin comenzar' a directo 'SI ELVITRA'"
        '
        'Util_GenerarCalendarioAPartirDeDrasaraCalendario
        '
        Me.Util_GenerarCalendarioAPartirDeDrasaraCalendario.Name = "Util_GenerarCalendarioAPartirDeDrasaraCalendario"
        Me.Util_GenerarCalendarioAPartirDeDrasaraCalendario.Size = New System.Drawing.Size(487, 22)
        Me.Util_GenerarCalendarioAPartirDeDrasaraCalendario.Text = "Generar Calendario a partir de DrasaraCalendario"
        '
        'Util_BorrarCalendario
        '
        Me.Util_BorrarCalendario.Name = "Util_BorrarCalendario"
        Me.Util_BorrarCalendario.Size = New System.Drawing.Size(487, 22)
        Me.Util_BorrarCalendario.Text = "Borrar Calendario completo de una Competición (sin resultados)"
        '
        'Util_CopiarCalendarioMySQL_a_Access
        '
        Me.Util_CopiarCalendarioMySQL_a_Access.Name = "Util_CopiarCalendarioMySQL_a_Access"
        Me.Util_CopiarCalendarioMySQL_a_Access.Size = New System.Drawing.Size(487, 22)
        Me.Util_CopiarCalendarioMySQL_a_Access.Text = "Copiar Calendario MysqlTmp a Access"
        '
        'Util_ComprobarCuadroTenis
        '
        Me.Util_ComprobarCuadroTenis.Name = "Util_ComprobarCuadroTenis"
        Me.Util_ComprobarCuadroTenis.Size = New System.Drawing.Size(266, 22)
        Me.Util_ComprobarCuadroTenis.Text = "Comprobar Cuadros de TENIS"
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 726)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 29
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
        Me.StatusStripCAL1.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL1.Text = "Servidor MySQL"
        Me.StatusStripCAL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL1_TEXT
        '
        Me.StatusStripCAL1_TEXT.AutoSize = False
        Me.StatusStripCAL1_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1_TEXT.Name = "StatusStripCAL1_TEXT"
        Me.StatusStripCAL1_TEXT.Size = New System.Drawing.Size(110, 17)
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
        Me.StatusStripCAL2.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL2.Text = "Servidor GARBETO"
        Me.StatusStripCAL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2_TEXT
        '
        Me.StatusStripCAL2_TEXT.AutoSize = False
        Me.StatusStripCAL2_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2_TEXT.Name = "StatusStripCAL2_TEXT"
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(420, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL4.Text = "versión 2023-05-27"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvTrans
        '
        Me.dgvTrans.BackgroundColor = System.Drawing.Color.White
        Me.dgvTrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrans.Location = New System.Drawing.Point(287, 28)
        Me.dgvTrans.Name = "dgvTrans"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvTrans.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrans.Size = New System.Drawing.Size(226, 637)
        Me.dgvTrans.TabIndex = 34
        Me.dgvTrans.Visible = False
        '
        'frmWEB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 748)
        Me.Controls.Add(Me.dgvTrans)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.ToolStripCAL)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWEB"
        Me.ShowInTaskbar = False
        Me.Text = "RESULTADOS DESDE WEB"
        Me.ToolStripCAL.ResumeLayout(False)
        Me.ToolStripCAL.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripCAL As System.Windows.Forms.ToolStrip
    Friend WithEvents cbDep As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ActualizacionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_GenerarDrasaraCalendario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_ActualizarNombres As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_ActualizarEstadios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_CalcularFechaUTC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JornadasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_CambiarFechasJornadasCompleta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_CambiarFechas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_JornadaVuelta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_CambiarJornada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_RenumerarJornadas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NuevosCalendariosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_CrearCalendarioModelo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_DuplicarCalendario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_CopiarFechasDeUnCalendarioAOtro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_CambiarDirectoSIOPTA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_GenerarCalendarioAPartirDeDrasaraCalendario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_BorrarCalendario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_CopiarCalendarioMySQL_a_Access As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Util_ComprobarCuadroTenis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblTrans As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtTransmisor As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnTrans As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgvTrans As System.Windows.Forms.DataGridView
    Friend WithEvents btnXml As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton

End Class
