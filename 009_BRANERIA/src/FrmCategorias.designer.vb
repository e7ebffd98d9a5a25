<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmCategorias
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lstCat = New System.Windows.Forms.ListBox()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnAñadir = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtIdCat = New System.Windows.Forms.TextBox()
        Me.txtCat = New System.Windows.Forms.TextBox()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.opcMod9 = New System.Windows.Forms.RadioButton()
        Me.opcMod2 = New System.Windows.Forms.RadioButton()
        Me.opcMod1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstCat
        '
        Me.lstCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCat.FormattingEnabled = True
        Me.lstCat.ItemHeight = 15
        Me.lstCat.Location = New System.Drawing.Point(28, 21)
        Me.lstCat.Name = "lstCat"
        Me.lstCat.Size = New System.Drawing.Size(272, 439)
        Me.lstCat.Sorted = True
        Me.lstCat.TabIndex = 5
        '
        'btnEliminar
        '
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Location = New System.Drawing.Point(28, 511)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(118, 24)
        Me.btnEliminar.TabIndex = 8
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'btnAñadir
        '
        Me.btnAñadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadir.Location = New System.Drawing.Point(616, 511)
        Me.btnAñadir.Name = "btnAñadir"
        Me.btnAñadir.Size = New System.Drawing.Size(118, 24)
        Me.btnAñadir.TabIndex = 7
        Me.btnAñadir.Text = "Añadir"
        Me.btnAñadir.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(319, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "ID"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.opcMod9)
        Me.GroupBox1.Controls.Add(Me.opcMod2)
        Me.GroupBox1.Controls.Add(Me.opcMod1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtIdCat)
        Me.GroupBox1.Controls.Add(Me.txtCat)
        Me.GroupBox1.Location = New System.Drawing.Point(355, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(379, 197)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Descripción"
        '
        'txtIdCat
        '
        Me.txtIdCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdCat.Location = New System.Drawing.Point(304, 30)
        Me.txtIdCat.Name = "txtIdCat"
        Me.txtIdCat.Size = New System.Drawing.Size(48, 21)
        Me.txtIdCat.TabIndex = 1
        '
        'txtCat
        '
        Me.txtCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCat.Location = New System.Drawing.Point(6, 30)
        Me.txtCat.Name = "txtCat"
        Me.txtCat.Size = New System.Drawing.Size(283, 21)
        Me.txtCat.TabIndex = 0
        '
        'btnModificar
        '
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Location = New System.Drawing.Point(310, 511)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(118, 24)
        Me.btnModificar.TabIndex = 9
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'opcMod9
        '
        Me.opcMod9.AutoSize = True
        Me.opcMod9.Checked = True
        Me.opcMod9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcMod9.Location = New System.Drawing.Point(290, 85)
        Me.opcMod9.Name = "opcMod9"
        Me.opcMod9.Size = New System.Drawing.Size(40, 19)
        Me.opcMod9.TabIndex = 21
        Me.opcMod9.TabStop = True
        Me.opcMod9.Text = "fic"
        Me.opcMod9.UseVisualStyleBackColor = True
        Me.opcMod9.Visible = False
        '
        'opcMod2
        '
        Me.opcMod2.AutoSize = True
        Me.opcMod2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcMod2.Location = New System.Drawing.Point(18, 130)
        Me.opcMod2.Name = "opcMod2"
        Me.opcMod2.Size = New System.Drawing.Size(206, 19)
        Me.opcMod2.TabIndex = 20
        Me.opcMod2.TabStop = True
        Me.opcMod2.Text = "Sale en el resto de Titulares"
        Me.opcMod2.UseVisualStyleBackColor = True
        '
        'opcMod1
        '
        Me.opcMod1.AutoSize = True
        Me.opcMod1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcMod1.Location = New System.Drawing.Point(18, 94)
        Me.opcMod1.Name = "opcMod1"
        Me.opcMod1.Size = New System.Drawing.Size(215, 19)
        Me.opcMod1.TabIndex = 19
        Me.opcMod1.TabStop = True
        Me.opcMod1.Text = "Sale en lo MÁS IMPORTANTE"
        Me.opcMod1.UseVisualStyleBackColor = True
        '
        'FrmCategorias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.lstCat)
        Me.Controls.Add(Me.btnEliminar)
        Me.Controls.Add(Me.btnAñadir)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnModificar)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCategorias"
        Me.ShowInTaskbar = False
        Me.Text = "CATEGORÍAS DE TITULARES"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstCat As ListBox
    Friend WithEvents btnEliminar As Button
    Friend WithEvents btnAñadir As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtIdCat As TextBox
    Friend WithEvents txtCat As TextBox
    Friend WithEvents btnModificar As Button
    Friend WithEvents opcMod9 As RadioButton
    Friend WithEvents opcMod2 As RadioButton
    Friend WithEvents opcMod1 As RadioButton
End Class
