<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTexto2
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
        Me.LstEquipos = New System.Windows.Forms.ListBox()
        Me.LstPilotos = New System.Windows.Forms.ListBox()
        Me.TxtTexto = New System.Windows.Forms.TextBox()
        Me._Cmd1_0 = New System.Windows.Forms.Button()
        Me._Cmd1_1 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.LstEquipos)
        Me.Frame1.Controls.Add(Me.LstPilotos)
        Me.Frame1.Controls.Add(Me.TxtTexto)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame1.Location = New System.Drawing.Point(12, 3)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(761, 513)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        '
        'LstEquipos
        '
        Me.LstEquipos.BackColor = System.Drawing.SystemColors.Window
        Me.LstEquipos.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstEquipos.ForeColor = System.Drawing.Color.Blue
        Me.LstEquipos.Location = New System.Drawing.Point(592, 16)
        Me.LstEquipos.Name = "LstEquipos"
        Me.LstEquipos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstEquipos.Size = New System.Drawing.Size(161, 212)
        Me.LstEquipos.TabIndex = 4
        '
        'LstPilotos
        '
        Me.LstPilotos.BackColor = System.Drawing.SystemColors.Window
        Me.LstPilotos.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstPilotos.ForeColor = System.Drawing.SystemColors.Highlight
        Me.LstPilotos.Location = New System.Drawing.Point(8, 16)
        Me.LstPilotos.Name = "LstPilotos"
        Me.LstPilotos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstPilotos.Size = New System.Drawing.Size(161, 485)
        Me.LstPilotos.TabIndex = 3
        Me.LstPilotos.Visible = False
        '
        'TxtTexto
        '
        Me.TxtTexto.AcceptsReturn = True
        Me.TxtTexto.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTexto.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTexto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTexto.Location = New System.Drawing.Point(184, 248)
        Me.TxtTexto.MaxLength = 0
        Me.TxtTexto.Multiline = True
        Me.TxtTexto.Name = "TxtTexto"
        Me.TxtTexto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTexto.Size = New System.Drawing.Size(569, 249)
        Me.TxtTexto.TabIndex = 2
        Me.TxtTexto.Text = "Text1"
        '
        '_Cmd1_0
        '
        Me._Cmd1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Cmd1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Cmd1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Cmd1_0.Location = New System.Drawing.Point(658, 522)
        Me._Cmd1_0.Name = "_Cmd1_0"
        Me._Cmd1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Cmd1_0.Size = New System.Drawing.Size(97, 33)
        Me._Cmd1_0.TabIndex = 6
        Me._Cmd1_0.Text = "Aceptar"
        Me._Cmd1_0.UseVisualStyleBackColor = False
        '
        '_Cmd1_1
        '
        Me._Cmd1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Cmd1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Cmd1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Cmd1_1.Location = New System.Drawing.Point(37, 522)
        Me._Cmd1_1.Name = "_Cmd1_1"
        Me._Cmd1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Cmd1_1.Size = New System.Drawing.Size(97, 33)
        Me._Cmd1_1.TabIndex = 7
        Me._Cmd1_1.Text = "Salir"
        Me._Cmd1_1.UseVisualStyleBackColor = False
        '
        'FrmTexto2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 560)
        Me.ControlBox = False
        Me.Controls.Add(Me._Cmd1_1)
        Me.Controls.Add(Me._Cmd1_0)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmTexto2"
        Me.Text = "FrmTexto2"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents LstEquipos As System.Windows.Forms.ListBox
    Public WithEvents LstPilotos As System.Windows.Forms.ListBox
    Public WithEvents TxtTexto As System.Windows.Forms.TextBox
    Public WithEvents _Cmd1_0 As System.Windows.Forms.Button
    Public WithEvents _Cmd1_1 As System.Windows.Forms.Button
End Class
