<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.labelDisco = New System.Windows.Forms.Label()
        Me.btnAcumuladasBC = New System.Windows.Forms.Button()
        Me.btnPartidoBC = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnPartidoBM = New System.Windows.Forms.Button()
        Me.btnAcumuladasBM = New System.Windows.Forms.Button()
        Me.PicFlechaArriba = New System.Windows.Forms.PictureBox()
        Me.PicFlechaAbajo = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnConfig = New System.Windows.Forms.Button()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PicFlechaArriba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFlechaAbajo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'labelDisco
        '
        Me.labelDisco.AutoSize = True
        Me.labelDisco.Location = New System.Drawing.Point(12, 704)
        Me.labelDisco.Name = "labelDisco"
        Me.labelDisco.Size = New System.Drawing.Size(39, 13)
        Me.labelDisco.TabIndex = 0
        Me.labelDisco.Text = "Label1"
        '
        'btnAcumuladasBC
        '
        Me.btnAcumuladasBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAcumuladasBC.ForeColor = System.Drawing.Color.Black
        Me.btnAcumuladasBC.Location = New System.Drawing.Point(28, 210)
        Me.btnAcumuladasBC.Name = "btnAcumuladasBC"
        Me.btnAcumuladasBC.Size = New System.Drawing.Size(402, 60)
        Me.btnAcumuladasBC.TabIndex = 2
        Me.btnAcumuladasBC.Text = "Estadísticas ACUMULADAS"
        Me.btnAcumuladasBC.UseVisualStyleBackColor = True
        '
        'btnPartidoBC
        '
        Me.btnPartidoBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPartidoBC.ForeColor = System.Drawing.Color.Black
        Me.btnPartidoBC.Location = New System.Drawing.Point(28, 51)
        Me.btnPartidoBC.Name = "btnPartidoBC"
        Me.btnPartidoBC.Size = New System.Drawing.Size(402, 60)
        Me.btnPartidoBC.TabIndex = 6
        Me.btnPartidoBC.Text = "Estadísticas de PARTIDO"
        Me.btnPartidoBC.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(989, 46)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Estadísticas de Partido y Acumuladas de Baloncesto y Balonmano"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnPartidoBC)
        Me.GroupBox1.Controls.Add(Me.btnAcumuladasBC)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(31, 125)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 367)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "B A L O N C E S T O"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnPartidoBM)
        Me.GroupBox2.Controls.Add(Me.btnAcumuladasBM)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(514, 125)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(460, 367)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "B A L O N M A N O"
        '
        'btnPartidoBM
        '
        Me.btnPartidoBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPartidoBM.ForeColor = System.Drawing.Color.Black
        Me.btnPartidoBM.Location = New System.Drawing.Point(26, 51)
        Me.btnPartidoBM.Name = "btnPartidoBM"
        Me.btnPartidoBM.Size = New System.Drawing.Size(402, 60)
        Me.btnPartidoBM.TabIndex = 8
        Me.btnPartidoBM.Text = "Estadísticas de PARTIDO"
        Me.btnPartidoBM.UseVisualStyleBackColor = True
        '
        'btnAcumuladasBM
        '
        Me.btnAcumuladasBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAcumuladasBM.ForeColor = System.Drawing.Color.Black
        Me.btnAcumuladasBM.Location = New System.Drawing.Point(26, 210)
        Me.btnAcumuladasBM.Name = "btnAcumuladasBM"
        Me.btnAcumuladasBM.Size = New System.Drawing.Size(402, 60)
        Me.btnAcumuladasBM.TabIndex = 7
        Me.btnAcumuladasBM.Text = "Estadísticas ACUMULADAS"
        Me.btnAcumuladasBM.UseVisualStyleBackColor = True
        '
        'PicFlechaArriba
        '
        Me.PicFlechaArriba.Image = CType(resources.GetObject("PicFlechaArriba.Image"), System.Drawing.Image)
        Me.PicFlechaArriba.Location = New System.Drawing.Point(916, 543)
        Me.PicFlechaArriba.Name = "PicFlechaArriba"
        Me.PicFlechaArriba.Size = New System.Drawing.Size(26, 22)
        Me.PicFlechaArriba.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicFlechaArriba.TabIndex = 11
        Me.PicFlechaArriba.TabStop = False
        Me.PicFlechaArriba.Visible = False
        '
        'PicFlechaAbajo
        '
        Me.PicFlechaAbajo.Image = CType(resources.GetObject("PicFlechaAbajo.Image"), System.Drawing.Image)
        Me.PicFlechaAbajo.Location = New System.Drawing.Point(948, 543)
        Me.PicFlechaAbajo.Name = "PicFlechaAbajo"
        Me.PicFlechaAbajo.Size = New System.Drawing.Size(26, 22)
        Me.PicFlechaAbajo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicFlechaAbajo.TabIndex = 10
        Me.PicFlechaAbajo.TabStop = False
        Me.PicFlechaAbajo.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(874, 704)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "versión 2023.09.25"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnConfig)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(296, 523)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(460, 150)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        '
        'btnConfig
        '
        Me.btnConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfig.ForeColor = System.Drawing.Color.Black
        Me.btnConfig.Location = New System.Drawing.Point(28, 51)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(402, 60)
        Me.btnConfig.TabIndex = 6
        Me.btnConfig.Text = "Configuración Columnas WEB"
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "btn_eliminar")
        Me.ImageList2.Images.SetKeyName(1, "btn_buscar")
        Me.ImageList2.Images.SetKeyName(2, "btn_paste")
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1009, 726)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PicFlechaArriba)
        Me.Controls.Add(Me.PicFlechaAbajo)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.labelDisco)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMenu"
        Me.Text = "Estadísticas de Partido y Acumuladas"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PicFlechaArriba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFlechaAbajo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labelDisco As System.Windows.Forms.Label
    Friend WithEvents btnAcumuladasBC As System.Windows.Forms.Button
    Friend WithEvents btnPartidoBC As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPartidoBM As System.Windows.Forms.Button
    Friend WithEvents btnAcumuladasBM As System.Windows.Forms.Button
    Friend WithEvents PicFlechaArriba As System.Windows.Forms.PictureBox
    Friend WithEvents PicFlechaAbajo As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnConfig As System.Windows.Forms.Button
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
End Class
