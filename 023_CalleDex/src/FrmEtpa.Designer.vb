<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEtpa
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Btn2 = New System.Windows.Forms.Button()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Txt2 = New System.Windows.Forms.TextBox()
        Me.Txt1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cb1 = New System.Windows.Forms.ComboBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.BtnModif = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.DG1)
        Me.Frame1.Location = New System.Drawing.Point(28, 31)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(554, 396)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.BtnModif)
        Me.Frame2.Controls.Add(Me.Btn2)
        Me.Frame2.Controls.Add(Me.Btn1)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Controls.Add(Me.Txt2)
        Me.Frame2.Controls.Add(Me.Txt1)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Controls.Add(Me.Cb1)
        Me.Frame2.Location = New System.Drawing.Point(6, 11)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(542, 162)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        '
        'Btn2
        '
        Me.Btn2.Location = New System.Drawing.Point(31, 124)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(110, 20)
        Me.Btn2.TabIndex = 12
        Me.Btn2.Text = "Salir"
        Me.Btn2.UseVisualStyleBackColor = True
        '
        'Btn1
        '
        Me.Btn1.Location = New System.Drawing.Point(397, 124)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(110, 20)
        Me.Btn1.TabIndex = 11
        Me.Btn1.Text = "Añadir"
        Me.Btn1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Descripción de la clasificación"
        '
        'Txt2
        '
        Me.Txt2.Location = New System.Drawing.Point(8, 98)
        Me.Txt2.Name = "Txt2"
        Me.Txt2.Size = New System.Drawing.Size(526, 20)
        Me.Txt2.TabIndex = 9
        '
        'Txt1
        '
        Me.Txt1.Location = New System.Drawing.Point(355, 38)
        Me.Txt1.Name = "Txt1"
        Me.Txt1.Size = New System.Drawing.Size(43, 20)
        Me.Txt1.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(293, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "KMs"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Tipo"
        '
        'Cb1
        '
        Me.Cb1.FormattingEnabled = True
        Me.Cb1.Location = New System.Drawing.Point(70, 38)
        Me.Cb1.Name = "Cb1"
        Me.Cb1.Size = New System.Drawing.Size(164, 21)
        Me.Cb1.TabIndex = 5
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 179)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(534, 200)
        Me.DG1.TabIndex = 8
        '
        'BtnModif
        '
        Me.BtnModif.Location = New System.Drawing.Point(211, 124)
        Me.BtnModif.Name = "BtnModif"
        Me.BtnModif.Size = New System.Drawing.Size(110, 20)
        Me.BtnModif.TabIndex = 13
        Me.BtnModif.Text = "Modificar"
        Me.BtnModif.UseVisualStyleBackColor = True
        Me.BtnModif.Visible = False
        '
        'FrmEtpa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 560)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmEtpa"
        Me.Text = "FrmEtpa"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Txt2 As System.Windows.Forms.TextBox
    Friend WithEvents Txt1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnModif As System.Windows.Forms.Button
End Class
