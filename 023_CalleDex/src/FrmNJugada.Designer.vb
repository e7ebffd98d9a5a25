' Formulario escrito para CalleDex a partir de sus llamadas (menú "Eliminar Pelicula" de FrmMain y
' FrmCiclismo, "Eliminar/Modificar Comentario" de FrmDaytona): el FrmNJugada de DalmeNex lista las
' jugadas de baloncesto y balonmano y no sirve a la tabla Pelicula de esta narración.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNJugada
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.CmdModificar = New System.Windows.Forms.Button()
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
        Me.DG1.MultiSelect = False
        Me.DG1.Location = New System.Drawing.Point(10, 10)
        Me.DG1.Name = "DG1"
        Me.DG1.Size = New System.Drawing.Size(757, 370)
        Me.DG1.TabIndex = 0
        '
        'CmdEdit
        '
        Me.CmdEdit.Enabled = False
        Me.CmdEdit.Location = New System.Drawing.Point(10, 392)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(150, 30)
        Me.CmdEdit.TabIndex = 1
        Me.CmdEdit.Text = "Eliminar"
        '
        'CmdModificar
        '
        Me.CmdModificar.Enabled = False
        Me.CmdModificar.Location = New System.Drawing.Point(170, 392)
        Me.CmdModificar.Name = "CmdModificar"
        Me.CmdModificar.Size = New System.Drawing.Size(150, 30)
        Me.CmdModificar.TabIndex = 2
        Me.CmdModificar.Text = "Modificar"
        '
        'CmdCancelar
        '
        Me.CmdCancelar.Location = New System.Drawing.Point(617, 392)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(150, 30)
        Me.CmdCancelar.TabIndex = 3
        Me.CmdCancelar.Text = "Cancelar"
        '
        'FrmNJugada
        '
        Me.ClientSize = New System.Drawing.Size(777, 432)
        Me.Controls.Add(Me.DG1)
        Me.Controls.Add(Me.CmdEdit)
        Me.Controls.Add(Me.CmdModificar)
        Me.Controls.Add(Me.CmdCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmNJugada"
        Me.Text = "Pelicula"
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents CmdModificar As System.Windows.Forms.Button
    Friend WithEvents CmdCancelar As System.Windows.Forms.Button
End Class
