<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXml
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXml))
        Me.btnXml = New System.Windows.Forms.Button()
        Me.chkCSF = New System.Windows.Forms.CheckBox()
        Me.chkPRF = New System.Windows.Forms.CheckBox()
        Me.blbEstado = New System.Windows.Forms.Label()
        Me.chkCNC = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.Location = New System.Drawing.Point(227, 225)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(119, 25)
        Me.btnXml.TabIndex = 57
        Me.btnXml.Text = "CSF y PRF"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'chkCSF
        '
        Me.chkCSF.AutoSize = True
        Me.chkCSF.Checked = True
        Me.chkCSF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCSF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCSF.Location = New System.Drawing.Point(105, 22)
        Me.chkCSF.Name = "chkCSF"
        Me.chkCSF.Size = New System.Drawing.Size(152, 19)
        Me.chkCSF.TabIndex = 58
        Me.chkCSF.Text = "Ficheros CSF y CGF"
        Me.chkCSF.UseVisualStyleBackColor = True
        '
        'chkPRF
        '
        Me.chkPRF.AutoSize = True
        Me.chkPRF.Checked = True
        Me.chkPRF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPRF.Location = New System.Drawing.Point(105, 103)
        Me.chkPRF.Name = "chkPRF"
        Me.chkPRF.Size = New System.Drawing.Size(105, 19)
        Me.chkPRF.TabIndex = 59
        Me.chkPRF.Text = "Fichero PRF"
        Me.chkPRF.UseVisualStyleBackColor = True
        '
        'blbEstado
        '
        Me.blbEstado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.blbEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.blbEstado.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.blbEstado.Location = New System.Drawing.Point(97, 161)
        Me.blbEstado.Name = "blbEstado"
        Me.blbEstado.Size = New System.Drawing.Size(178, 19)
        Me.blbEstado.TabIndex = 75
        Me.blbEstado.Text = "generando"
        Me.blbEstado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.blbEstado.Visible = False
        '
        'chkCNC
        '
        Me.chkCNC.AutoSize = True
        Me.chkCNC.Checked = True
        Me.chkCNC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCNC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCNC.Location = New System.Drawing.Point(105, 63)
        Me.chkCNC.Name = "chkCNC"
        Me.chkCNC.Size = New System.Drawing.Size(106, 19)
        Me.chkCNC.TabIndex = 76
        Me.chkCNC.Text = "Fichero CNC"
        Me.chkCNC.UseVisualStyleBackColor = True
        '
        'frmXml
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 262)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkCNC)
        Me.Controls.Add(Me.blbEstado)
        Me.Controls.Add(Me.chkPRF)
        Me.Controls.Add(Me.chkCSF)
        Me.Controls.Add(Me.btnXml)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXml"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GENERAR XML"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnXml As Button
    Friend WithEvents chkCSF As CheckBox
    Friend WithEvents chkPRF As CheckBox
    Friend WithEvents blbEstado As Label
    Friend WithEvents chkCNC As CheckBox
End Class
