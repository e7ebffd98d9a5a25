<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmJugadorSeleccion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmJugadorSeleccion))
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtJug = New System.Windows.Forms.TextBox()
        Me.BtnBuscarJ = New System.Windows.Forms.Button()
        Me.TxtId = New System.Windows.Forms.TextBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.cbJugador = New System.Windows.Forms.ComboBox()
        Me.CbEquipo = New System.Windows.Forms.ComboBox()
        Me.CbPais = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.BtnChk = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DG3 = New System.Windows.Forms.DataGridView()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.BtnCmd1 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CbEquipo2 = New System.Windows.Forms.ComboBox()
        Me.CbCompe = New System.Windows.Forms.ComboBox()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.GroupBox2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.TxtJug)
        Me.Frame1.Controls.Add(Me.BtnBuscarJ)
        Me.Frame1.Controls.Add(Me.TxtId)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(886, 118)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Seleccionar Juagdor"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(551, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 92
        Me.Label1.Text = "ID Jug"
        '
        'TxtJug
        '
        Me.TxtJug.Location = New System.Drawing.Point(671, 38)
        Me.TxtJug.Name = "TxtJug"
        Me.TxtJug.Size = New System.Drawing.Size(208, 20)
        Me.TxtJug.TabIndex = 91
        '
        'BtnBuscarJ
        '
        Me.BtnBuscarJ.Image = CType(resources.GetObject("BtnBuscarJ.Image"), System.Drawing.Image)
        Me.BtnBuscarJ.Location = New System.Drawing.Point(642, 37)
        Me.BtnBuscarJ.Name = "BtnBuscarJ"
        Me.BtnBuscarJ.Size = New System.Drawing.Size(23, 23)
        Me.BtnBuscarJ.TabIndex = 90
        Me.BtnBuscarJ.UseVisualStyleBackColor = True
        '
        'TxtId
        '
        Me.TxtId.Location = New System.Drawing.Point(554, 39)
        Me.TxtId.Name = "TxtId"
        Me.TxtId.Size = New System.Drawing.Size(87, 20)
        Me.TxtId.TabIndex = 89
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.cbJugador)
        Me.Frame5.Controls.Add(Me.CbEquipo)
        Me.Frame5.Controls.Add(Me.CbPais)
        Me.Frame5.Location = New System.Drawing.Point(17, 19)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(528, 51)
        Me.Frame5.TabIndex = 5
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Para busqueda jugadores: Selecciona Pais-Equipo"
        '
        'cbJugador
        '
        Me.cbJugador.FormattingEnabled = True
        Me.cbJugador.Location = New System.Drawing.Point(300, 19)
        Me.cbJugador.Name = "cbJugador"
        Me.cbJugador.Size = New System.Drawing.Size(220, 21)
        Me.cbJugador.TabIndex = 2
        '
        'CbEquipo
        '
        Me.CbEquipo.FormattingEnabled = True
        Me.CbEquipo.Location = New System.Drawing.Point(138, 20)
        Me.CbEquipo.Name = "CbEquipo"
        Me.CbEquipo.Size = New System.Drawing.Size(156, 21)
        Me.CbEquipo.TabIndex = 1
        '
        'CbPais
        '
        Me.CbPais.FormattingEnabled = True
        Me.CbPais.Location = New System.Drawing.Point(6, 20)
        Me.CbPais.Name = "CbPais"
        Me.CbPais.Size = New System.Drawing.Size(126, 21)
        Me.CbPais.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.BtnChk)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Controls.Add(Me.DG1)
        Me.Frame2.Location = New System.Drawing.Point(12, 128)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(886, 135)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Resumen"
        '
        'BtnChk
        '
        Me.BtnChk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BtnChk.Location = New System.Drawing.Point(487, 98)
        Me.BtnChk.Name = "BtnChk"
        Me.BtnChk.Size = New System.Drawing.Size(392, 29)
        Me.BtnChk.TabIndex = 2
        Me.BtnChk.Text = "Actualizar fecha de datos OK"
        Me.BtnChk.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(20, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(255, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Datos comprobados a fecha de: "
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(873, 61)
        Me.DG1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DG3)
        Me.GroupBox1.Controls.Add(Me.DG2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 301)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(886, 381)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'DG3
        '
        Me.DG3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG3.Location = New System.Drawing.Point(466, 19)
        Me.DG3.Name = "DG3"
        Me.DG3.RowHeadersVisible = False
        Me.DG3.Size = New System.Drawing.Size(413, 358)
        Me.DG3.TabIndex = 2
        '
        'DG2
        '
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Location = New System.Drawing.Point(7, 19)
        Me.DG2.Name = "DG2"
        Me.DG2.RowHeadersVisible = False
        Me.DG2.Size = New System.Drawing.Size(451, 358)
        Me.DG2.TabIndex = 1
        '
        'BtnCmd1
        '
        Me.BtnCmd1.Location = New System.Drawing.Point(18, 273)
        Me.BtnCmd1.Name = "BtnCmd1"
        Me.BtnCmd1.Size = New System.Drawing.Size(321, 22)
        Me.BtnCmd1.TabIndex = 8
        Me.BtnCmd1.Text = "Añadir/modificar estadisticas"
        Me.BtnCmd1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(571, 273)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(321, 22)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Añadir fecha partido "
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CbEquipo2)
        Me.GroupBox2.Controls.Add(Me.CbCompe)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 67)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(528, 51)
        Me.GroupBox2.TabIndex = 93
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Para busqueda jugadores: Competición - Equipo"
        '
        'CbEquipo2
        '
        Me.CbEquipo2.FormattingEnabled = True
        Me.CbEquipo2.Location = New System.Drawing.Point(285, 19)
        Me.CbEquipo2.Name = "CbEquipo2"
        Me.CbEquipo2.Size = New System.Drawing.Size(156, 21)
        Me.CbEquipo2.TabIndex = 1
        '
        'CbCompe
        '
        Me.CbCompe.FormattingEnabled = True
        Me.CbCompe.Location = New System.Drawing.Point(6, 20)
        Me.CbCompe.Name = "CbCompe"
        Me.CbCompe.Size = New System.Drawing.Size(272, 21)
        Me.CbCompe.TabIndex = 0
        '
        'FrmJugadorSeleccion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnCmd1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmJugadorSeleccion"
        Me.ShowInTaskbar = False
        Me.Text = "FrmJugadorSeleccion"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DG3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents CbEquipo As System.Windows.Forms.ComboBox
    Friend WithEvents CbPais As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents TxtJug As System.Windows.Forms.TextBox
    Friend WithEvents BtnBuscarJ As System.Windows.Forms.Button
    Friend WithEvents TxtId As System.Windows.Forms.TextBox
    Friend WithEvents cbJugador As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnCmd1 As System.Windows.Forms.Button
    Friend WithEvents DG3 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnChk As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CbEquipo2 As System.Windows.Forms.ComboBox
    Friend WithEvents CbCompe As System.Windows.Forms.ComboBox
End Class
