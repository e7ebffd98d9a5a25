<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTransmitir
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
        Me.components = New System.ComponentModel.Container()
        Me.LbErr = New System.Windows.Forms.Label()
        Me.LbEstado = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.ChkCli = New System.Windows.Forms.CheckBox()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LbReintentos = New System.Windows.Forms.Label()
        Me.LbMaquina = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LbErr
        '
        Me.LbErr.AutoSize = True
        Me.LbErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbErr.ForeColor = System.Drawing.Color.Red
        Me.LbErr.Location = New System.Drawing.Point(394, 48)
        Me.LbErr.Name = "LbErr"
        Me.LbErr.Size = New System.Drawing.Size(55, 16)
        Me.LbErr.TabIndex = 8
        Me.LbErr.Text = "Label1"
        '
        'LbEstado
        '
        Me.LbEstado.AutoSize = True
        Me.LbEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbEstado.ForeColor = System.Drawing.Color.Red
        Me.LbEstado.Location = New System.Drawing.Point(26, 48)
        Me.LbEstado.Name = "LbEstado"
        Me.LbEstado.Size = New System.Drawing.Size(55, 16)
        Me.LbEstado.TabIndex = 7
        Me.LbEstado.Text = "Label1"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.ChkCli)
        Me.Frame2.Controls.Add(Me.DG2)
        Me.Frame2.Location = New System.Drawing.Point(500, 81)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(461, 583)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Clientes activos"
        '
        'ChkCli
        '
        Me.ChkCli.AutoSize = True
        Me.ChkCli.Location = New System.Drawing.Point(146, 19)
        Me.ChkCli.Name = "ChkCli"
        Me.ChkCli.Size = New System.Drawing.Size(229, 17)
        Me.ChkCli.TabIndex = 1
        Me.ChkCli.Text = "Solo Clientes con transmisiones pendientes"
        Me.ChkCli.UseVisualStyleBackColor = True
        '
        'DG2
        '
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Location = New System.Drawing.Point(15, 47)
        Me.DG2.Name = "DG2"
        Me.DG2.RowHeadersVisible = False
        Me.DG2.Size = New System.Drawing.Size(440, 517)
        Me.DG2.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.DG1)
        Me.Frame1.Location = New System.Drawing.Point(23, 81)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(461, 583)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Servicios pendientes de transmitir"
        '
        'DG1
        '
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(440, 545)
        Me.DG1.TabIndex = 0
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'LbReintentos
        '
        Me.LbReintentos.AutoSize = True
        Me.LbReintentos.ForeColor = System.Drawing.Color.Green
        Me.LbReintentos.Location = New System.Drawing.Point(26, 675)
        Me.LbReintentos.Name = "LbReintentos"
        Me.LbReintentos.Size = New System.Drawing.Size(39, 13)
        Me.LbReintentos.TabIndex = 9
        Me.LbReintentos.Text = "Label1"
        '
        'LbMaquina
        '
        Me.LbMaquina.AutoSize = True
        Me.LbMaquina.ForeColor = System.Drawing.Color.Green
        Me.LbMaquina.Location = New System.Drawing.Point(410, 675)
        Me.LbMaquina.Name = "LbMaquina"
        Me.LbMaquina.Size = New System.Drawing.Size(39, 13)
        Me.LbMaquina.TabIndex = 10
        Me.LbMaquina.Text = "Label1"
        '
        'FrmTransmitir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1047, 697)
        Me.ControlBox = False
        Me.Controls.Add(Me.LbMaquina)
        Me.Controls.Add(Me.LbReintentos)
        Me.Controls.Add(Me.LbErr)
        Me.Controls.Add(Me.LbEstado)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTransmitir"
        Me.Text = "FrmTransmitir"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LbErr As Label
    Friend WithEvents LbEstado As Label
    Friend WithEvents Frame2 As GroupBox
    Friend WithEvents ChkCli As CheckBox
    Friend WithEvents DG2 As DataGridView
    Friend WithEvents Frame1 As GroupBox
    Friend WithEvents DG1 As DataGridView
    Friend WithEvents Timer1 As Timer
    Friend WithEvents LbReintentos As Label
    Friend WithEvents LbMaquina As Label
End Class
