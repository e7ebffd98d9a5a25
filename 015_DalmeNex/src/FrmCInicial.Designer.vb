<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCInicial
#Region "Código generado por el Diseñador de Windows Forms "
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub
    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CmdCancel As System.Windows.Forms.Button
    Public WithEvents CmdAceptar As System.Windows.Forms.Button
    Public WithEvents _TxtContador_1 As System.Windows.Forms.TextBox
    Public WithEvents _TxtContador_0 As System.Windows.Forms.TextBox
    Public WithEvents _ListJugadores_1 As System.Windows.Forms.ListBox
    Public WithEvents _ListJugadores_0 As System.Windows.Forms.ListBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdAceptar = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me._TxtContador_1 = New System.Windows.Forms.TextBox()
        Me._TxtContador_0 = New System.Windows.Forms.TextBox()
        Me._ListJugadores_1 = New System.Windows.Forms.ListBox()
        Me._ListJugadores_0 = New System.Windows.Forms.ListBox()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel.Location = New System.Drawing.Point(32, 464)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel.Size = New System.Drawing.Size(105, 33)
        Me.CmdCancel.TabIndex = 4
        Me.CmdCancel.Text = "Command1"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'CmdAceptar
        '
        Me.CmdAceptar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAceptar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAceptar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAceptar.Location = New System.Drawing.Point(464, 464)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAceptar.Size = New System.Drawing.Size(105, 33)
        Me.CmdAceptar.TabIndex = 3
        Me.CmdAceptar.Text = "Command1"
        Me.CmdAceptar.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me._TxtContador_1)
        Me.Frame1.Controls.Add(Me._TxtContador_0)
        Me.Frame1.Controls.Add(Me._ListJugadores_1)
        Me.Frame1.Controls.Add(Me._ListJugadores_0)
        Me.Frame1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Frame1.Location = New System.Drawing.Point(24, 24)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(545, 417)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        '
        '_TxtContador_1
        '
        Me._TxtContador_1.AcceptsReturn = True
        Me._TxtContador_1.BackColor = System.Drawing.Color.White
        Me._TxtContador_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtContador_1.Enabled = False
        Me._TxtContador_1.ForeColor = System.Drawing.Color.Red
        Me._TxtContador_1.Location = New System.Drawing.Point(288, 232)
        Me._TxtContador_1.MaxLength = 0
        Me._TxtContador_1.Name = "_TxtContador_1"
        Me._TxtContador_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtContador_1.Size = New System.Drawing.Size(25, 20)
        Me._TxtContador_1.TabIndex = 6
        '
        '_TxtContador_0
        '
        Me._TxtContador_0.AcceptsReturn = True
        Me._TxtContador_0.BackColor = System.Drawing.Color.White
        Me._TxtContador_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtContador_0.Enabled = False
        Me._TxtContador_0.ForeColor = System.Drawing.Color.Blue
        Me._TxtContador_0.Location = New System.Drawing.Point(232, 232)
        Me._TxtContador_0.MaxLength = 0
        Me._TxtContador_0.Name = "_TxtContador_0"
        Me._TxtContador_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtContador_0.Size = New System.Drawing.Size(25, 20)
        Me._TxtContador_0.TabIndex = 5
        '
        '_ListJugadores_1
        '
        Me._ListJugadores_1.BackColor = System.Drawing.Color.White
        Me._ListJugadores_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._ListJugadores_1.ForeColor = System.Drawing.Color.Red
        Me._ListJugadores_1.Location = New System.Drawing.Point(320, 32)
        Me._ListJugadores_1.Name = "_ListJugadores_1"
        Me._ListJugadores_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ListJugadores_1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me._ListJugadores_1.Size = New System.Drawing.Size(209, 329)
        Me._ListJugadores_1.TabIndex = 2
        '
        '_ListJugadores_0
        '
        Me._ListJugadores_0.BackColor = System.Drawing.Color.White
        Me._ListJugadores_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._ListJugadores_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._ListJugadores_0.Location = New System.Drawing.Point(16, 32)
        Me._ListJugadores_0.Name = "_ListJugadores_0"
        Me._ListJugadores_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ListJugadores_0.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me._ListJugadores_0.Size = New System.Drawing.Size(209, 329)
        Me._ListJugadores_0.TabIndex = 1
        '
        'FrmCInicial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(636, 514)
        Me.ControlBox = False
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdAceptar)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCInicial"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Form1"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
