<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTipoNeumatico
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
        Me.CbTN = New System.Windows.Forms.ComboBox()
        Me.Lst1 = New System.Windows.Forms.CheckedListBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.BtnSel = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.BtnSel)
        Me.Frame1.Controls.Add(Me.Lst1)
        Me.Frame1.Controls.Add(Me.CbTN)
        Me.Frame1.Location = New System.Drawing.Point(12, 26)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(589, 468)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona tipo de neumatico y pilotos que lo llevan"
        '
        'CbTN
        '
        Me.CbTN.FormattingEnabled = True
        Me.CbTN.Location = New System.Drawing.Point(6, 193)
        Me.CbTN.Name = "CbTN"
        Me.CbTN.Size = New System.Drawing.Size(211, 21)
        Me.CbTN.TabIndex = 0
        '
        'Lst1
        '
        Me.Lst1.CheckOnClick = True
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(297, 31)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(270, 424)
        Me.Lst1.TabIndex = 1
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(431, 519)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(199, 35)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Button1"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(12, 519)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(199, 35)
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Button1"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'BtnSel
        '
        Me.BtnSel.Location = New System.Drawing.Point(32, 417)
        Me.BtnSel.Name = "BtnSel"
        Me.BtnSel.Size = New System.Drawing.Size(201, 28)
        Me.BtnSel.TabIndex = 2
        Me.BtnSel.Text = "BtnSel"
        Me.BtnSel.UseVisualStyleBackColor = True
        '
        'FrmTipoNeumatico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 566)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTipoNeumatico"
        Me.Text = "FrmTipoNeumatico"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CbTN As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents BtnSel As System.Windows.Forms.Button
End Class
