<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXml_Equipaciones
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXml_Equipaciones))
        Me.GroupBox_Vis = New System.Windows.Forms.GroupBox
        Me.GroupBox_Loc = New System.Windows.Forms.GroupBox
        Me.picModelo = New System.Windows.Forms.PictureBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnAceptar = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.txt_idEquipaciones_Loc = New System.Windows.Forms.TextBox
        Me.txt_idEquipaciones_Vis = New System.Windows.Forms.TextBox
        Me.GroupBox_Vis.SuspendLayout()
        Me.GroupBox_Loc.SuspendLayout()
        CType(Me.picModelo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_Vis
        '
        Me.GroupBox_Vis.Controls.Add(Me.txt_idEquipaciones_Vis)
        Me.GroupBox_Vis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Vis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox_Vis.Location = New System.Drawing.Point(462, 31)
        Me.GroupBox_Vis.Name = "GroupBox_Vis"
        Me.GroupBox_Vis.Size = New System.Drawing.Size(440, 601)
        Me.GroupBox_Vis.TabIndex = 5
        Me.GroupBox_Vis.TabStop = False
        Me.GroupBox_Vis.Text = "VISITANTE"
        '
        'GroupBox_Loc
        '
        Me.GroupBox_Loc.Controls.Add(Me.txt_idEquipaciones_Loc)
        Me.GroupBox_Loc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Loc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox_Loc.Location = New System.Drawing.Point(12, 31)
        Me.GroupBox_Loc.Name = "GroupBox_Loc"
        Me.GroupBox_Loc.Size = New System.Drawing.Size(440, 601)
        Me.GroupBox_Loc.TabIndex = 4
        Me.GroupBox_Loc.TabStop = False
        Me.GroupBox_Loc.Text = "LOCAL"
        '
        'picModelo
        '
        Me.picModelo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picModelo.Image = CType(resources.GetObject("picModelo.Image"), System.Drawing.Image)
        Me.picModelo.Location = New System.Drawing.Point(887, 1)
        Me.picModelo.Name = "picModelo"
        Me.picModelo.Size = New System.Drawing.Size(27, 31)
        Me.picModelo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picModelo.TabIndex = 24
        Me.picModelo.TabStop = False
        Me.picModelo.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnAceptar)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 677)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(892, 42)
        Me.GroupBox3.TabIndex = 85
        Me.GroupBox3.TabStop = False
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(769, 10)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(114, 29)
        Me.btnAceptar.TabIndex = 47
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'txt_idEquipaciones_Loc
        '
        Me.txt_idEquipaciones_Loc.Location = New System.Drawing.Point(6, 574)
        Me.txt_idEquipaciones_Loc.Name = "txt_idEquipaciones_Loc"
        Me.txt_idEquipaciones_Loc.Size = New System.Drawing.Size(40, 21)
        Me.txt_idEquipaciones_Loc.TabIndex = 5
        Me.txt_idEquipaciones_Loc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_idEquipaciones_Loc.Visible = False
        '
        'txt_idEquipaciones_Vis
        '
        Me.txt_idEquipaciones_Vis.Location = New System.Drawing.Point(6, 574)
        Me.txt_idEquipaciones_Vis.Name = "txt_idEquipaciones_Vis"
        Me.txt_idEquipaciones_Vis.Size = New System.Drawing.Size(40, 21)
        Me.txt_idEquipaciones_Vis.TabIndex = 5
        Me.txt_idEquipaciones_Vis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_idEquipaciones_Vis.Visible = False
        '
        'frmXml_Equipaciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.picModelo)
        Me.Controls.Add(Me.GroupBox_Vis)
        Me.Controls.Add(Me.GroupBox_Loc)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXml_Equipaciones"
        Me.ShowInTaskbar = False
        Me.Text = "frmXml_Equipaciones"
        Me.GroupBox_Vis.ResumeLayout(False)
        Me.GroupBox_Vis.PerformLayout()
        Me.GroupBox_Loc.ResumeLayout(False)
        Me.GroupBox_Loc.PerformLayout()
        CType(Me.picModelo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox_Vis As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_Loc As System.Windows.Forms.GroupBox
    Friend WithEvents picModelo As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents txt_idEquipaciones_Loc As System.Windows.Forms.TextBox
    Friend WithEvents txt_idEquipaciones_Vis As System.Windows.Forms.TextBox
End Class
