<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfig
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas = New System.Windows.Forms.ComboBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CbTrans = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CbMaquinas)
        Me.Frame1.Location = New System.Drawing.Point(72, 55)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(363, 68)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona máquina donde están los archivos"
        '
        'CbMaquinas
        '
        Me.CbMaquinas.FormattingEnabled = True
        Me.CbMaquinas.Location = New System.Drawing.Point(26, 29)
        Me.CbMaquinas.Name = "CbMaquinas"
        Me.CbMaquinas.Size = New System.Drawing.Size(294, 21)
        Me.CbMaquinas.TabIndex = 0
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(456, 378)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(139, 33)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Controls.Add(Me.CbTrans)
        Me.Frame2.Location = New System.Drawing.Point(77, 174)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(383, 120)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Selecciona la máquina donde esta el transmisor"
        '
        'CbTrans
        '
        Me.CbTrans.FormattingEnabled = True
        Me.CbTrans.Location = New System.Drawing.Point(35, 31)
        Me.CbTrans.Name = "CbTrans"
        Me.CbTrans.Size = New System.Drawing.Size(294, 21)
        Me.CbTrans.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(376, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "SI va a trabajar en modo desatendido elige como transmisor 'FUERA OFICINA'"
        '
        'FrmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(678, 486)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmConfig"
        Me.Text = "FrmConfig"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents CbMaquinas As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents CbTrans As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
