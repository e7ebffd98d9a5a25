<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompeticiones_AYUDA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompeticiones_AYUDA))
        Me.RichTextBox = New System.Windows.Forms.RichTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cb_idTipoClasificacion = New System.Windows.Forms.ComboBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btn_Negrita = New System.Windows.Forms.Button()
        Me.btn_Italica = New System.Windows.Forms.Button()
        Me.btn_Subrayado = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'RichTextBox
        '
        Me.RichTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox.Location = New System.Drawing.Point(6, 46)
        Me.RichTextBox.Name = "RichTextBox"
        Me.RichTextBox.Size = New System.Drawing.Size(902, 632)
        Me.RichTextBox.TabIndex = 0
        Me.RichTextBox.Text = ""
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(3, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(108, 13)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Tipo Clasificación"
        '
        'cb_idTipoClasificacion
        '
        Me.cb_idTipoClasificacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idTipoClasificacion.FormattingEnabled = True
        Me.cb_idTipoClasificacion.Location = New System.Drawing.Point(117, 13)
        Me.cb_idTipoClasificacion.Name = "cb_idTipoClasificacion"
        Me.cb_idTipoClasificacion.Size = New System.Drawing.Size(251, 23)
        Me.cb_idTipoClasificacion.TabIndex = 27
        '
        'btnAceptar
        '
        Me.btnAceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.ForeColor = System.Drawing.Color.Gray
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(708, 689)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(200, 25)
        Me.btnAceptar.TabIndex = 29
        Me.btnAceptar.TabStop = False
        Me.btnAceptar.Text = "Actualizar Documentación"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btn_Negrita
        '
        Me.btn_Negrita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Negrita.Location = New System.Drawing.Point(822, 18)
        Me.btn_Negrita.Name = "btn_Negrita"
        Me.btn_Negrita.Size = New System.Drawing.Size(23, 23)
        Me.btn_Negrita.TabIndex = 30
        Me.btn_Negrita.Text = "N"
        Me.ToolTip1.SetToolTip(Me.btn_Negrita, "Negrita")
        Me.btn_Negrita.UseVisualStyleBackColor = True
        Me.btn_Negrita.Visible = False
        '
        'btn_Italica
        '
        Me.btn_Italica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Italica.Location = New System.Drawing.Point(851, 18)
        Me.btn_Italica.Name = "btn_Italica"
        Me.btn_Italica.Size = New System.Drawing.Size(23, 23)
        Me.btn_Italica.TabIndex = 31
        Me.btn_Italica.Text = "K"
        Me.ToolTip1.SetToolTip(Me.btn_Italica, "Itálica")
        Me.btn_Italica.UseVisualStyleBackColor = True
        Me.btn_Italica.Visible = False
        '
        'btn_Subrayado
        '
        Me.btn_Subrayado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Subrayado.Location = New System.Drawing.Point(881, 18)
        Me.btn_Subrayado.Name = "btn_Subrayado"
        Me.btn_Subrayado.Size = New System.Drawing.Size(23, 23)
        Me.btn_Subrayado.TabIndex = 32
        Me.btn_Subrayado.Text = "S"
        Me.ToolTip1.SetToolTip(Me.btn_Subrayado, "Subrayado")
        Me.btn_Subrayado.UseVisualStyleBackColor = True
        Me.btn_Subrayado.Visible = False
        '
        'frmCompeticiones_AYUDA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.btn_Subrayado)
        Me.Controls.Add(Me.btn_Italica)
        Me.Controls.Add(Me.btn_Negrita)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cb_idTipoClasificacion)
        Me.Controls.Add(Me.RichTextBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCompeticiones_AYUDA"
        Me.ShowInTaskbar = False
        Me.Text = "TIPOS DE CLASIFICACIÓN"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cb_idTipoClasificacion As System.Windows.Forms.ComboBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btn_Negrita As System.Windows.Forms.Button
    Friend WithEvents btn_Italica As System.Windows.Forms.Button
    Friend WithEvents btn_Subrayado As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
