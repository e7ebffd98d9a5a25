<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmXml_Antiguos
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
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Frame7 = New System.Windows.Forms.GroupBox
        Me.cbX2 = New System.Windows.Forms.ComboBox
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.cbX = New System.Windows.Forms.ComboBox
        Me.Btn_Aceptar = New System.Windows.Forms.Button
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.cbPro = New System.Windows.Forms.ComboBox
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.cbTemp = New System.Windows.Forms.ComboBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.CbCompe = New System.Windows.Forms.ComboBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.CbDep = New System.Windows.Forms.ComboBox
        Me.Frame1.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame7)
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Controls.Add(Me.Btn_Aceptar)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(890, 221)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.cbX2)
        Me.Frame7.Location = New System.Drawing.Point(602, 87)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(263, 56)
        Me.Frame7.TabIndex = 6
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Seleciona Producto"
        '
        'cbX2
        '
        Me.cbX2.FormattingEnabled = True
        Me.cbX2.Location = New System.Drawing.Point(6, 19)
        Me.cbX2.Name = "cbX2"
        Me.cbX2.Size = New System.Drawing.Size(238, 21)
        Me.cbX2.TabIndex = 2
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.cbX)
        Me.Frame6.Location = New System.Drawing.Point(314, 87)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(263, 56)
        Me.Frame6.TabIndex = 5
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Seleciona Producto"
        '
        'cbX
        '
        Me.cbX.FormattingEnabled = True
        Me.cbX.Location = New System.Drawing.Point(6, 19)
        Me.cbX.Name = "cbX"
        Me.cbX.Size = New System.Drawing.Size(238, 21)
        Me.cbX.TabIndex = 2
        '
        'Btn_Aceptar
        '
        Me.Btn_Aceptar.Location = New System.Drawing.Point(724, 173)
        Me.Btn_Aceptar.Name = "Btn_Aceptar"
        Me.Btn_Aceptar.Size = New System.Drawing.Size(129, 31)
        Me.Btn_Aceptar.TabIndex = 4
        Me.Btn_Aceptar.Text = "Aceptar"
        Me.Btn_Aceptar.UseVisualStyleBackColor = True
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.cbPro)
        Me.Frame5.Location = New System.Drawing.Point(12, 87)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(263, 56)
        Me.Frame5.TabIndex = 3
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Seleciona Producto"
        '
        'cbPro
        '
        Me.cbPro.FormattingEnabled = True
        Me.cbPro.Location = New System.Drawing.Point(6, 19)
        Me.cbPro.Name = "cbPro"
        Me.cbPro.Size = New System.Drawing.Size(238, 21)
        Me.cbPro.TabIndex = 2
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.cbTemp)
        Me.Frame4.Location = New System.Drawing.Point(623, 19)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(261, 52)
        Me.Frame4.TabIndex = 2
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Selecciona Temporada"
        '
        'cbTemp
        '
        Me.cbTemp.FormattingEnabled = True
        Me.cbTemp.Location = New System.Drawing.Point(4, 19)
        Me.cbTemp.Name = "cbTemp"
        Me.cbTemp.Size = New System.Drawing.Size(238, 21)
        Me.cbTemp.TabIndex = 1
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.CbCompe)
        Me.Frame3.Location = New System.Drawing.Point(315, 19)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(293, 52)
        Me.Frame3.TabIndex = 1
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Selecciona Competición"
        '
        'CbCompe
        '
        Me.CbCompe.FormattingEnabled = True
        Me.CbCompe.Location = New System.Drawing.Point(4, 19)
        Me.CbCompe.Name = "CbCompe"
        Me.CbCompe.Size = New System.Drawing.Size(284, 21)
        Me.CbCompe.TabIndex = 1
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.CbDep)
        Me.Frame2.Location = New System.Drawing.Point(6, 19)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(303, 52)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Selecciona Deporte"
        '
        'CbDep
        '
        Me.CbDep.FormattingEnabled = True
        Me.CbDep.Location = New System.Drawing.Point(6, 19)
        Me.CbDep.Name = "CbDep"
        Me.CbDep.Size = New System.Drawing.Size(284, 21)
        Me.CbDep.TabIndex = 0
        '
        'FrmXml_Antiguos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmXml_Antiguos"
        Me.Text = "Generar Xml Antiguos"
        Me.Frame1.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents CbDep As System.Windows.Forms.ComboBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTemp As System.Windows.Forms.ComboBox
    Friend WithEvents CbCompe As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_Aceptar As System.Windows.Forms.Button
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPro As System.Windows.Forms.ComboBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents cbX As System.Windows.Forms.ComboBox
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents cbX2 As System.Windows.Forms.ComboBox
End Class
