<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCasarMotor
    Inherits System.Windows.Forms.Form

    'Form reemplaza al método Dispose para limpiar la lista de componentes.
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
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Cb1 = New System.Windows.Forms.ComboBox()
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.Frame10 = New System.Windows.Forms.GroupBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.DGV2 = New System.Windows.Forms.DataGridView()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.CbidSDAPI = New System.Windows.Forms.ComboBox()
        Me.TxtUserSDAPI = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame9.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame10.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.Button4)
        Me.Frame4.Controls.Add(Me.Frame1)
        Me.Frame4.Location = New System.Drawing.Point(12, 3)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(350, 111)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "SDAPI"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(60, 77)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(200, 23)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "Ver Xml de deporte"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Cb1)
        Me.Frame1.Location = New System.Drawing.Point(12, 19)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(331, 52)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Elegir deporte"
        '
        'Cb1
        '
        Me.Cb1.FormattingEnabled = True
        Me.Cb1.Location = New System.Drawing.Point(18, 19)
        Me.Cb1.Name = "Cb1"
        Me.Cb1.Size = New System.Drawing.Size(292, 21)
        Me.Cb1.TabIndex = 0
        '
        'Frame9
        '
        Me.Frame9.Controls.Add(Me.DG1)
        Me.Frame9.Location = New System.Drawing.Point(12, 120)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(498, 411)
        Me.Frame9.TabIndex = 5
        Me.Frame9.TabStop = False
        Me.Frame9.Text = " "
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(485, 386)
        Me.DG1.TabIndex = 0
        '
        'BtnSalir
        '
        Me.BtnSalir.Location = New System.Drawing.Point(821, 537)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(107, 23)
        Me.BtnSalir.TabIndex = 6
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = True
        '
        'Frame10
        '
        Me.Frame10.Controls.Add(Me.Button1)
        Me.Frame10.Controls.Add(Me.Button5)
        Me.Frame10.Controls.Add(Me.DGV2)
        Me.Frame10.Location = New System.Drawing.Point(516, 121)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.Size = New System.Drawing.Size(202, 404)
        Me.Frame10.TabIndex = 6
        Me.Frame10.TabStop = False
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(6, 352)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(180, 22)
        Me.Button5.TabIndex = 1
        Me.Button5.Text = "Salvar rondas en Base"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'DGV2
        '
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV2.Location = New System.Drawing.Point(6, 19)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.RowHeadersVisible = False
        Me.DGV2.Size = New System.Drawing.Size(190, 327)
        Me.DGV2.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 537)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(167, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Sacar rondas de compe SDAPI"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(346, 537)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(157, 23)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "Ver Xml competicion"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(185, 537)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(157, 23)
        Me.Button6.TabIndex = 10
        Me.Button6.Text = "Sacar equipos competición"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.CbidSDAPI)
        Me.Frame7.Controls.Add(Me.TxtUserSDAPI)
        Me.Frame7.Location = New System.Drawing.Point(400, 12)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(373, 91)
        Me.Frame7.TabIndex = 11
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Usuario SDAPI"
        '
        'CbidSDAPI
        '
        Me.CbidSDAPI.FormattingEnabled = True
        Me.CbidSDAPI.Location = New System.Drawing.Point(27, 64)
        Me.CbidSDAPI.Name = "CbidSDAPI"
        Me.CbidSDAPI.Size = New System.Drawing.Size(328, 21)
        Me.CbidSDAPI.TabIndex = 1
        '
        'TxtUserSDAPI
        '
        Me.TxtUserSDAPI.Location = New System.Drawing.Point(27, 31)
        Me.TxtUserSDAPI.Name = "TxtUserSDAPI"
        Me.TxtUserSDAPI.Size = New System.Drawing.Size(332, 20)
        Me.TxtUserSDAPI.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 376)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(180, 22)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Casar Equipos"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FrmCasarMotor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 572)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Frame10)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.Frame9)
        Me.Controls.Add(Me.Frame4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmCasarMotor"
        Me.Text = "FrmCasarMotor"
        Me.Frame4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame9.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame10.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame9 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnSalir As System.Windows.Forms.Button
    Friend WithEvents Frame10 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV2 As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtUserSDAPI As System.Windows.Forms.TextBox
    Friend WithEvents CbidSDAPI As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
