<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNJugada
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.CmdVer = New System.Windows.Forms.Button()
        Me.CmdCancelar = New System.Windows.Forms.Button()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.ReadOnly = True
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG1.Location = New System.Drawing.Point(10, 10)
        Me.DG1.Name = "DG1"
        Me.DG1.Size = New System.Drawing.Size(660, 360)
        Me.DG1.TabIndex = 0
        '
        'CmdEdit
        '
        Me.CmdEdit.Location = New System.Drawing.Point(10, 380)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(150, 29)
        Me.CmdEdit.TabIndex = 1
        Me.CmdEdit.Text = "Eliminar jugada"
        '
        'CmdVer
        '
        Me.CmdVer.Location = New System.Drawing.Point(265, 380)
        Me.CmdVer.Name = "CmdVer"
        Me.CmdVer.Size = New System.Drawing.Size(150, 29)
        Me.CmdVer.TabIndex = 2
        Me.CmdVer.Text = "Ver todas"
        '
        'CmdCancelar
        '
        Me.CmdCancelar.Location = New System.Drawing.Point(520, 380)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(150, 29)
        Me.CmdCancelar.TabIndex = 3
        Me.CmdCancelar.Text = "Cancelar"
        '
        'FrmNJugada
        '
        Me.ClientSize = New System.Drawing.Size(680, 420)
        Me.Controls.Add(Me.DG1)
        Me.Controls.Add(Me.CmdEdit)
        Me.Controls.Add(Me.CmdVer)
        Me.Controls.Add(Me.CmdCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmNJugada"
        Me.Text = "Eliminar jugada"
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents CmdVer As System.Windows.Forms.Button
    Friend WithEvents CmdCancelar As System.Windows.Forms.Button
End Class
