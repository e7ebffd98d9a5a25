<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEquipaciones
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LbRaya = New System.Windows.Forms.Label()
        Me.LbCamiseta = New System.Windows.Forms.Label()
        Me.CbEquipaciones = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LbPantalon = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.RbEqL = New System.Windows.Forms.RadioButton()
        Me.RbEqV = New System.Windows.Forms.RadioButton()
        Me.BtnCam = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.BtnCam)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Controls.Add(Me.LbRaya)
        Me.Frame2.Controls.Add(Me.LbCamiseta)
        Me.Frame2.Controls.Add(Me.CbEquipaciones)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Controls.Add(Me.LbPantalon)
        Me.Frame2.Location = New System.Drawing.Point(245, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(291, 279)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Equipación"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(191, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Raya"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(191, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Camiseta"
        '
        'LbRaya
        '
        Me.LbRaya.BackColor = System.Drawing.Color.Red
        Me.LbRaya.Location = New System.Drawing.Point(191, 166)
        Me.LbRaya.Name = "LbRaya"
        Me.LbRaya.Size = New System.Drawing.Size(63, 39)
        Me.LbRaya.TabIndex = 5
        '
        'LbCamiseta
        '
        Me.LbCamiseta.BackColor = System.Drawing.Color.Red
        Me.LbCamiseta.Location = New System.Drawing.Point(191, 101)
        Me.LbCamiseta.Name = "LbCamiseta"
        Me.LbCamiseta.Size = New System.Drawing.Size(63, 39)
        Me.LbCamiseta.TabIndex = 4
        '
        'CbEquipaciones
        '
        Me.CbEquipaciones.FormattingEnabled = True
        Me.CbEquipaciones.Location = New System.Drawing.Point(20, 86)
        Me.CbEquipaciones.Name = "CbEquipaciones"
        Me.CbEquipaciones.Size = New System.Drawing.Size(113, 21)
        Me.CbEquipaciones.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(191, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Pantalón"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Selecciona equipacion"
        '
        'LbPantalon
        '
        Me.LbPantalon.BackColor = System.Drawing.Color.Red
        Me.LbPantalon.Location = New System.Drawing.Point(191, 35)
        Me.LbPantalon.Name = "LbPantalon"
        Me.LbPantalon.Size = New System.Drawing.Size(63, 39)
        Me.LbPantalon.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.RbEqV)
        Me.Frame1.Controls.Add(Me.RbEqL)
        Me.Frame1.Location = New System.Drawing.Point(21, 28)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(207, 164)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona equipo"
        '
        'RbEqL
        '
        Me.RbEqL.AutoSize = True
        Me.RbEqL.Location = New System.Drawing.Point(29, 38)
        Me.RbEqL.Name = "RbEqL"
        Me.RbEqL.Size = New System.Drawing.Size(90, 17)
        Me.RbEqL.TabIndex = 0
        Me.RbEqL.TabStop = True
        Me.RbEqL.Text = "RadioButton1"
        Me.RbEqL.UseVisualStyleBackColor = True
        '
        'RbEqV
        '
        Me.RbEqV.AutoSize = True
        Me.RbEqV.Location = New System.Drawing.Point(29, 85)
        Me.RbEqV.Name = "RbEqV"
        Me.RbEqV.Size = New System.Drawing.Size(90, 17)
        Me.RbEqV.TabIndex = 1
        Me.RbEqV.TabStop = True
        Me.RbEqV.Text = "RadioButton2"
        Me.RbEqV.UseVisualStyleBackColor = True
        '
        'BtnCam
        '
        Me.BtnCam.Location = New System.Drawing.Point(93, 244)
        Me.BtnCam.Name = "BtnCam"
        Me.BtnCam.Size = New System.Drawing.Size(161, 29)
        Me.BtnCam.TabIndex = 8
        Me.BtnCam.Text = "Cambiar Equipacion"
        Me.BtnCam.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(35, 343)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(105, 24)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Salir"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FrmEquipaciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 393)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Name = "FrmEquipaciones"
        Me.Text = "FrmEquipaciones"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LbRaya As System.Windows.Forms.Label
    Friend WithEvents LbCamiseta As System.Windows.Forms.Label
    Friend WithEvents CbEquipaciones As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LbPantalon As System.Windows.Forms.Label
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnCam As System.Windows.Forms.Button
    Friend WithEvents RbEqV As System.Windows.Forms.RadioButton
    Friend WithEvents RbEqL As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
