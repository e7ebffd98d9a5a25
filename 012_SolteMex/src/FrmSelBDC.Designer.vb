<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelBDC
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
        Me.LstDescripcion = New System.Windows.Forms.ListBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.CbFechas = New System.Windows.Forms.ComboBox
        Me.List1 = New System.Windows.Forms.ListBox
        Me.CmdDescargar = New System.Windows.Forms.Button
        Me.BtnSalir = New System.Windows.Forms.Button
        Me.BtnActivar = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.LstDescripcion)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(329, 369)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        '
        'LstDescripcion
        '
        Me.LstDescripcion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LstDescripcion.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstDescripcion.ForeColor = System.Drawing.Color.Blue
        Me.LstDescripcion.Location = New System.Drawing.Point(8, 24)
        Me.LstDescripcion.Name = "LstDescripcion"
        Me.LstDescripcion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstDescripcion.Size = New System.Drawing.Size(305, 316)
        Me.LstDescripcion.Sorted = True
        Me.LstDescripcion.TabIndex = 3
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.CbFechas)
        Me.Frame2.Controls.Add(Me.List1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(369, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(289, 369)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Frame2"
        Me.Frame2.Visible = False
        '
        'CbFechas
        '
        Me.CbFechas.BackColor = System.Drawing.Color.White
        Me.CbFechas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbFechas.ForeColor = System.Drawing.Color.Black
        Me.CbFechas.Location = New System.Drawing.Point(24, 24)
        Me.CbFechas.Name = "CbFechas"
        Me.CbFechas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbFechas.Size = New System.Drawing.Size(241, 21)
        Me.CbFechas.TabIndex = 6
        Me.CbFechas.Text = "Combo1"
        '
        'List1
        '
        Me.List1.BackColor = System.Drawing.Color.White
        Me.List1.Cursor = System.Windows.Forms.Cursors.Default
        Me.List1.ForeColor = System.Drawing.Color.Black
        Me.List1.Location = New System.Drawing.Point(16, 104)
        Me.List1.Name = "List1"
        Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.List1.Size = New System.Drawing.Size(265, 212)
        Me.List1.TabIndex = 5
        '
        'CmdDescargar
        '
        Me.CmdDescargar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDescargar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdDescargar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDescargar.Location = New System.Drawing.Point(37, 396)
        Me.CmdDescargar.Name = "CmdDescargar"
        Me.CmdDescargar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdDescargar.Size = New System.Drawing.Size(585, 25)
        Me.CmdDescargar.TabIndex = 10
        Me.CmdDescargar.Text = "Command1"
        Me.CmdDescargar.UseVisualStyleBackColor = False
        '
        'BtnSalir
        '
        Me.BtnSalir.BackColor = System.Drawing.SystemColors.Control
        Me.BtnSalir.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnSalir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnSalir.Location = New System.Drawing.Point(51, 443)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnSalir.Size = New System.Drawing.Size(97, 41)
        Me.BtnSalir.TabIndex = 9
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = False
        '
        'BtnActivar
        '
        Me.BtnActivar.BackColor = System.Drawing.SystemColors.Control
        Me.BtnActivar.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnActivar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnActivar.Location = New System.Drawing.Point(467, 443)
        Me.BtnActivar.Name = "BtnActivar"
        Me.BtnActivar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnActivar.Size = New System.Drawing.Size(105, 41)
        Me.BtnActivar.TabIndex = 8
        Me.BtnActivar.Text = "Aceptar"
        Me.BtnActivar.UseVisualStyleBackColor = False
        '
        'FrmSelBDC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(670, 510)
        Me.ControlBox = False
        Me.Controls.Add(Me.CmdDescargar)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.BtnActivar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSelBDC"
        Me.ShowInTaskbar = False
        Me.Text = "FrmSelBDC"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents LstDescripcion As System.Windows.Forms.ListBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents CbFechas As System.Windows.Forms.ComboBox
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents CmdDescargar As System.Windows.Forms.Button
    Public WithEvents BtnSalir As System.Windows.Forms.Button
    Public WithEvents BtnActivar As System.Windows.Forms.Button
End Class
