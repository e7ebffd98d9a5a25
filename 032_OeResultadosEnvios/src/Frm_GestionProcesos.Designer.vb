<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_GestionProcesos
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Cb1 = New System.Windows.Forms.ComboBox()
        Me.Frame10 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtMaq = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Cb10 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cb11 = New System.Windows.Forms.ComboBox()
        Me.Frame11 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtPgmAct = New System.Windows.Forms.TextBox()
        Me.TxtLineaC = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.TxtValor = New System.Windows.Forms.TextBox()
        Me.Cb13 = New System.Windows.Forms.ComboBox()
        Me.DGV1 = New System.Windows.Forms.DataGridView()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame10.SuspendLayout()
        Me.Frame11.SuspendLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Frame1)
        Me.Frame2.Location = New System.Drawing.Point(3, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(365, 245)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Cosultar parametros/ordenes existentes"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Cb1)
        Me.Frame1.Location = New System.Drawing.Point(16, 19)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(340, 76)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Elige tipo de proceso"
        '
        'Cb1
        '
        Me.Cb1.FormattingEnabled = True
        Me.Cb1.Location = New System.Drawing.Point(20, 29)
        Me.Cb1.Name = "Cb1"
        Me.Cb1.Size = New System.Drawing.Size(294, 21)
        Me.Cb1.TabIndex = 0
        '
        'Frame10
        '
        Me.Frame10.Controls.Add(Me.Label6)
        Me.Frame10.Controls.Add(Me.txtMaq)
        Me.Frame10.Controls.Add(Me.Label4)
        Me.Frame10.Controls.Add(Me.Cb10)
        Me.Frame10.Controls.Add(Me.Label3)
        Me.Frame10.Controls.Add(Me.cb11)
        Me.Frame10.Controls.Add(Me.Frame11)
        Me.Frame10.Location = New System.Drawing.Point(391, 12)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.Size = New System.Drawing.Size(961, 306)
        Me.Frame10.TabIndex = 2
        Me.Frame10.TabStop = False
        Me.Frame10.Text = "Dar de alta parametros/ordenes"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(139, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Tipo parametro/nb Máquina"
        '
        'txtMaq
        '
        Me.txtMaq.Location = New System.Drawing.Point(9, 98)
        Me.txtMaq.Name = "txtMaq"
        Me.txtMaq.Size = New System.Drawing.Size(289, 20)
        Me.txtMaq.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Proceso"
        '
        'Cb10
        '
        Me.Cb10.FormattingEnabled = True
        Me.Cb10.Location = New System.Drawing.Point(9, 42)
        Me.Cb10.Name = "Cb10"
        Me.Cb10.Size = New System.Drawing.Size(289, 21)
        Me.Cb10.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(402, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Tipo de parametro/orden"
        '
        'cb11
        '
        Me.cb11.FormattingEnabled = True
        Me.cb11.Location = New System.Drawing.Point(396, 42)
        Me.cb11.Name = "cb11"
        Me.cb11.Size = New System.Drawing.Size(277, 21)
        Me.cb11.TabIndex = 4
        '
        'Frame11
        '
        Me.Frame11.Controls.Add(Me.Label8)
        Me.Frame11.Controls.Add(Me.Label7)
        Me.Frame11.Controls.Add(Me.TxtPgmAct)
        Me.Frame11.Controls.Add(Me.TxtLineaC)
        Me.Frame11.Controls.Add(Me.Label1)
        Me.Frame11.Controls.Add(Me.Label2)
        Me.Frame11.Controls.Add(Me.BtnAceptar)
        Me.Frame11.Controls.Add(Me.TxtValor)
        Me.Frame11.Controls.Add(Me.Cb13)
        Me.Frame11.Location = New System.Drawing.Point(9, 137)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.Size = New System.Drawing.Size(811, 163)
        Me.Frame11.TabIndex = 3
        Me.Frame11.TabStop = False
        Me.Frame11.Text = "Parametros"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(380, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Linea de comandos"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(380, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(216, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Ficheros a actualizar antes arrancar proceso"
        '
        'TxtPgmAct
        '
        Me.TxtPgmAct.Location = New System.Drawing.Point(383, 82)
        Me.TxtPgmAct.Name = "TxtPgmAct"
        Me.TxtPgmAct.Size = New System.Drawing.Size(408, 20)
        Me.TxtPgmAct.TabIndex = 7
        '
        'TxtLineaC
        '
        Me.TxtLineaC.Location = New System.Drawing.Point(383, 39)
        Me.TxtLineaC.Name = "TxtLineaC"
        Me.TxtLineaC.Size = New System.Drawing.Size(408, 20)
        Me.TxtLineaC.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(17, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(334, 19)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "-"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Valor"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(549, 124)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(242, 39)
        Me.BtnAceptar.TabIndex = 3
        Me.BtnAceptar.Text = "Actualizar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'TxtValor
        '
        Me.TxtValor.Location = New System.Drawing.Point(20, 82)
        Me.TxtValor.Name = "TxtValor"
        Me.TxtValor.Size = New System.Drawing.Size(294, 20)
        Me.TxtValor.TabIndex = 2
        '
        'Cb13
        '
        Me.Cb13.FormattingEnabled = True
        Me.Cb13.Location = New System.Drawing.Point(20, 38)
        Me.Cb13.Name = "Cb13"
        Me.Cb13.Size = New System.Drawing.Size(294, 21)
        Me.Cb13.TabIndex = 1
        '
        'DGV1
        '
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV1.Location = New System.Drawing.Point(3, 324)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.Size = New System.Drawing.Size(1349, 424)
        Me.DGV1.TabIndex = 4
        '
        'Frm_GestionProcesos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1380, 760)
        Me.ControlBox = False
        Me.Controls.Add(Me.DGV1)
        Me.Controls.Add(Me.Frame10)
        Me.Controls.Add(Me.Frame2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_GestionProcesos"
        Me.Text = "Frm_GestionProcesos"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame10.ResumeLayout(False)
        Me.Frame10.PerformLayout()
        Me.Frame11.ResumeLayout(False)
        Me.Frame11.PerformLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Cb10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb11 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents TxtValor As System.Windows.Forms.TextBox
    Friend WithEvents Cb13 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMaq As System.Windows.Forms.TextBox
    Friend WithEvents DGV1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtPgmAct As System.Windows.Forms.TextBox
    Friend WithEvents TxtLineaC As System.Windows.Forms.TextBox
End Class
