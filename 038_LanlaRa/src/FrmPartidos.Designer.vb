<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPartidos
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
        Me.components = New System.ComponentModel.Container()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.LbProcesando = New System.Windows.Forms.Label()
        Me.LbBusqueda = New System.Windows.Forms.Label()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnALista = New System.Windows.Forms.Button()
        Me.Lst1 = New System.Windows.Forms.CheckedListBox()
        Me.BtnAnadir = New System.Windows.Forms.Button()
        Me.BtnModificar = New System.Windows.Forms.Button()
        Me.BtnComenzar = New System.Windows.Forms.Button()
        Me.BtnDetener = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MnOrdenar = New System.Windows.Forms.MenuStrip()
        Me.MnConfiguración = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerFicherosDeLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnVerFichLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnArcRecibidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnTipoImportacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEstado = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnServicios = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoverPartidoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarJugadoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarEquipacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LbBase = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.BtnEstado = New System.Windows.Forms.Button()
        Me.CbEstados = New System.Windows.Forms.ComboBox()
        Me.BtnAGsMix = New System.Windows.Forms.Button()
        Me.LbCnf = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.MnOrdenar.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.LbProcesando)
        Me.Frame1.Controls.Add(Me.LbBusqueda)
        Me.Frame1.Controls.Add(Me.DG1)
        Me.Frame1.Location = New System.Drawing.Point(12, 46)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(876, 529)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'LbProcesando
        '
        Me.LbProcesando.AutoSize = True
        Me.LbProcesando.Location = New System.Drawing.Point(335, 501)
        Me.LbProcesando.Name = "LbProcesando"
        Me.LbProcesando.Size = New System.Drawing.Size(77, 13)
        Me.LbProcesando.TabIndex = 2
        Me.LbProcesando.Text = "Actualizando..."
        '
        'LbBusqueda
        '
        Me.LbBusqueda.AutoSize = True
        Me.LbBusqueda.Location = New System.Drawing.Point(6, 453)
        Me.LbBusqueda.Name = "LbBusqueda"
        Me.LbBusqueda.Size = New System.Drawing.Size(0, 13)
        Me.LbBusqueda.TabIndex = 1
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(9, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(856, 470)
        Me.DG1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.BtnCancel)
        Me.Frame2.Controls.Add(Me.BtnALista)
        Me.Frame2.Controls.Add(Me.Lst1)
        Me.Frame2.Location = New System.Drawing.Point(27, 27)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(276, 442)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Visible = False
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(23, 413)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(63, 20)
        Me.BtnCancel.TabIndex = 2
        Me.BtnCancel.Text = "Cancelar"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnALista
        '
        Me.BtnALista.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.BtnALista.Location = New System.Drawing.Point(114, 413)
        Me.BtnALista.Name = "BtnALista"
        Me.BtnALista.Size = New System.Drawing.Size(140, 23)
        Me.BtnALista.TabIndex = 1
        Me.BtnALista.Text = "Añadir los seleccionados"
        Me.BtnALista.UseVisualStyleBackColor = True
        '
        'Lst1
        '
        Me.Lst1.CheckOnClick = True
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(22, 19)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(232, 379)
        Me.Lst1.TabIndex = 0
        '
        'BtnAnadir
        '
        Me.BtnAnadir.Location = New System.Drawing.Point(26, 595)
        Me.BtnAnadir.Name = "BtnAnadir"
        Me.BtnAnadir.Size = New System.Drawing.Size(163, 24)
        Me.BtnAnadir.TabIndex = 2
        Me.BtnAnadir.Text = "Añadir P. T. importacion elvitra"
        Me.BtnAnadir.UseVisualStyleBackColor = True
        '
        'BtnModificar
        '
        Me.BtnModificar.Location = New System.Drawing.Point(195, 596)
        Me.BtnModificar.Name = "BtnModificar"
        Me.BtnModificar.Size = New System.Drawing.Size(144, 24)
        Me.BtnModificar.TabIndex = 3
        Me.BtnModificar.Text = "Modificar"
        Me.BtnModificar.UseVisualStyleBackColor = True
        '
        'BtnComenzar
        '
        Me.BtnComenzar.Location = New System.Drawing.Point(525, 596)
        Me.BtnComenzar.Name = "BtnComenzar"
        Me.BtnComenzar.Size = New System.Drawing.Size(125, 23)
        Me.BtnComenzar.TabIndex = 4
        Me.BtnComenzar.Text = "Comenzar a Importar"
        Me.BtnComenzar.UseVisualStyleBackColor = True
        '
        'BtnDetener
        '
        Me.BtnDetener.Location = New System.Drawing.Point(656, 596)
        Me.BtnDetener.Name = "BtnDetener"
        Me.BtnDetener.Size = New System.Drawing.Size(131, 23)
        Me.BtnDetener.TabIndex = 5
        Me.BtnDetener.Text = "Detener importación"
        Me.BtnDetener.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'MnOrdenar
        '
        Me.MnOrdenar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnConfiguración, Me.VerFicherosDeLogToolStripMenuItem, Me.MnTipoImportacion, Me.MnEstado, Me.MnServicios, Me.MoverPartidoToolStripMenuItem, Me.ActualizacionesToolStripMenuItem})
        Me.MnOrdenar.Location = New System.Drawing.Point(0, 0)
        Me.MnOrdenar.Name = "MnOrdenar"
        Me.MnOrdenar.Size = New System.Drawing.Size(897, 24)
        Me.MnOrdenar.TabIndex = 6
        Me.MnOrdenar.Text = "Ordenar lista por.."
        '
        'MnConfiguración
        '
        Me.MnConfiguración.Name = "MnConfiguración"
        Me.MnConfiguración.Size = New System.Drawing.Size(95, 20)
        Me.MnConfiguración.Text = "Configuración"
        '
        'VerFicherosDeLogToolStripMenuItem
        '
        Me.VerFicherosDeLogToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnVerFichLog, Me.MnArcRecibidos})
        Me.VerFicherosDeLogToolStripMenuItem.Name = "VerFicherosDeLogToolStripMenuItem"
        Me.VerFicherosDeLogToolStripMenuItem.Size = New System.Drawing.Size(145, 20)
        Me.VerFicherosDeLogToolStripMenuItem.Text = "Ver log/recepciones F24"
        '
        'MnVerFichLog
        '
        Me.MnVerFichLog.Name = "MnVerFichLog"
        Me.MnVerFichLog.Size = New System.Drawing.Size(189, 22)
        Me.MnVerFichLog.Text = "Ver Ficheros de log"
        '
        'MnArcRecibidos
        '
        Me.MnArcRecibidos.Name = "MnArcRecibidos"
        Me.MnArcRecibidos.Size = New System.Drawing.Size(189, 22)
        Me.MnArcRecibidos.Text = "Ver archivos recibidos"
        '
        'MnTipoImportacion
        '
        Me.MnTipoImportacion.Name = "MnTipoImportacion"
        Me.MnTipoImportacion.Size = New System.Drawing.Size(145, 20)
        Me.MnTipoImportacion.Text = "Cambiar T. Importacion"
        '
        'MnEstado
        '
        Me.MnEstado.Name = "MnEstado"
        Me.MnEstado.Size = New System.Drawing.Size(138, 20)
        Me.MnEstado.Text = "Modif. estado partidos"
        '
        'MnServicios
        '
        Me.MnServicios.Name = "MnServicios"
        Me.MnServicios.Size = New System.Drawing.Size(144, 20)
        Me.MnServicios.Text = "Modif. Servicios partido"
        '
        'MoverPartidoToolStripMenuItem
        '
        Me.MoverPartidoToolStripMenuItem.Name = "MoverPartidoToolStripMenuItem"
        Me.MoverPartidoToolStripMenuItem.Size = New System.Drawing.Size(94, 20)
        Me.MoverPartidoToolStripMenuItem.Text = "Mover partido"
        '
        'ActualizacionesToolStripMenuItem
        '
        Me.ActualizacionesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActualizarJugadoresToolStripMenuItem, Me.ActualizarEquipacionesToolStripMenuItem})
        Me.ActualizacionesToolStripMenuItem.Name = "ActualizacionesToolStripMenuItem"
        Me.ActualizacionesToolStripMenuItem.Size = New System.Drawing.Size(101, 20)
        Me.ActualizacionesToolStripMenuItem.Text = "Actualizaciones"
        '
        'ActualizarJugadoresToolStripMenuItem
        '
        Me.ActualizarJugadoresToolStripMenuItem.Name = "ActualizarJugadoresToolStripMenuItem"
        Me.ActualizarJugadoresToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ActualizarJugadoresToolStripMenuItem.Text = "Actualizar Jugadores"
        '
        'ActualizarEquipacionesToolStripMenuItem
        '
        Me.ActualizarEquipacionesToolStripMenuItem.Name = "ActualizarEquipacionesToolStripMenuItem"
        Me.ActualizarEquipacionesToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ActualizarEquipacionesToolStripMenuItem.Text = "Actualizar equipaciones"
        '
        'LbBase
        '
        Me.LbBase.AutoSize = True
        Me.LbBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbBase.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbBase.Location = New System.Drawing.Point(482, 27)
        Me.LbBase.Name = "LbBase"
        Me.LbBase.Size = New System.Drawing.Size(45, 13)
        Me.LbBase.TabIndex = 7
        Me.LbBase.Text = "Label1"
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.BtnEstado)
        Me.Frame3.Controls.Add(Me.CbEstados)
        Me.Frame3.Location = New System.Drawing.Point(323, 27)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(326, 241)
        Me.Frame3.TabIndex = 8
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Selecciona estado de partidos seleccionados"
        '
        'BtnEstado
        '
        Me.BtnEstado.Location = New System.Drawing.Point(78, 187)
        Me.BtnEstado.Name = "BtnEstado"
        Me.BtnEstado.Size = New System.Drawing.Size(163, 27)
        Me.BtnEstado.TabIndex = 1
        Me.BtnEstado.Text = "Cambiar estado"
        Me.BtnEstado.UseVisualStyleBackColor = True
        '
        'CbEstados
        '
        Me.CbEstados.FormattingEnabled = True
        Me.CbEstados.Location = New System.Drawing.Point(40, 96)
        Me.CbEstados.Name = "CbEstados"
        Me.CbEstados.Size = New System.Drawing.Size(224, 21)
        Me.CbEstados.TabIndex = 0
        '
        'BtnAGsMix
        '
        Me.BtnAGsMix.Location = New System.Drawing.Point(356, 596)
        Me.BtnAGsMix.Name = "BtnAGsMix"
        Me.BtnAGsMix.Size = New System.Drawing.Size(163, 24)
        Me.BtnAGsMix.TabIndex = 9
        Me.BtnAGsMix.Text = "Añadir P. T. importacion GsMix"
        Me.BtnAGsMix.UseVisualStyleBackColor = True
        '
        'LbCnf
        '
        Me.LbCnf.AutoSize = True
        Me.LbCnf.ForeColor = System.Drawing.Color.Green
        Me.LbCnf.Location = New System.Drawing.Point(24, 640)
        Me.LbCnf.Name = "LbCnf"
        Me.LbCnf.Size = New System.Drawing.Size(35, 13)
        Me.LbCnf.TabIndex = 10
        Me.LbCnf.Text = "LbCnf"
        '
        'FrmPartidos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(897, 662)
        Me.Controls.Add(Me.LbCnf)
        Me.Controls.Add(Me.BtnAGsMix)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.LbBase)
        Me.Controls.Add(Me.BtnDetener)
        Me.Controls.Add(Me.BtnComenzar)
        Me.Controls.Add(Me.BtnModificar)
        Me.Controls.Add(Me.BtnAnadir)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.MnOrdenar)
        Me.MainMenuStrip = Me.MnOrdenar
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPartidos"
        Me.ShowInTaskbar = False
        Me.Text = "FrmPartidos"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.MnOrdenar.ResumeLayout(False)
        Me.MnOrdenar.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtnAnadir As System.Windows.Forms.Button
    Friend WithEvents BtnALista As System.Windows.Forms.Button
    Friend WithEvents BtnModificar As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnComenzar As System.Windows.Forms.Button
    Friend WithEvents BtnDetener As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LbBusqueda As System.Windows.Forms.Label
    Friend WithEvents LbProcesando As System.Windows.Forms.Label
    Friend WithEvents MnOrdenar As System.Windows.Forms.MenuStrip
    Friend WithEvents MnConfiguración As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerFicherosDeLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LbBase As System.Windows.Forms.Label
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbEstados As System.Windows.Forms.ComboBox
    Friend WithEvents BtnEstado As System.Windows.Forms.Button
    Friend WithEvents MnEstado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnServicios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTipoImportacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnAGsMix As System.Windows.Forms.Button
    Friend WithEvents MoverPartidoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnVerFichLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnArcRecibidos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizacionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarJugadoresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarEquipacionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LbCnf As System.Windows.Forms.Label
End Class
