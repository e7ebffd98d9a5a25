<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportar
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
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LbProcesando = New System.Windows.Forms.Label()
        Me.LbProcesados = New System.Windows.Forms.Label()
        Me.LbGenerados = New System.Windows.Forms.Label()
        Me.LbTransmisor = New System.Windows.Forms.Label()
        Me.LbCaptura = New System.Windows.Forms.Label()
        Me.LbUltProcesado = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LbCndProc = New System.Windows.Forms.Label()
        Me.LbServidor = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'LbProcesando
        '
        Me.LbProcesando.AutoSize = True
        Me.LbProcesando.Location = New System.Drawing.Point(77, 182)
        Me.LbProcesando.Name = "LbProcesando"
        Me.LbProcesando.Size = New System.Drawing.Size(102, 13)
        Me.LbProcesando.TabIndex = 0
        Me.LbProcesando.Text = "Procesando archivo"
        '
        'LbProcesados
        '
        Me.LbProcesados.AutoSize = True
        Me.LbProcesados.Location = New System.Drawing.Point(77, 229)
        Me.LbProcesados.Name = "LbProcesados"
        Me.LbProcesados.Size = New System.Drawing.Size(39, 13)
        Me.LbProcesados.TabIndex = 1
        Me.LbProcesados.Text = "Label1"
        '
        'LbGenerados
        '
        Me.LbGenerados.AutoSize = True
        Me.LbGenerados.Location = New System.Drawing.Point(77, 272)
        Me.LbGenerados.Name = "LbGenerados"
        Me.LbGenerados.Size = New System.Drawing.Size(39, 13)
        Me.LbGenerados.TabIndex = 2
        Me.LbGenerados.Text = "Label1"
        '
        'LbTransmisor
        '
        Me.LbTransmisor.AutoSize = True
        Me.LbTransmisor.Location = New System.Drawing.Point(77, 394)
        Me.LbTransmisor.Name = "LbTransmisor"
        Me.LbTransmisor.Size = New System.Drawing.Size(39, 13)
        Me.LbTransmisor.TabIndex = 3
        Me.LbTransmisor.Text = "Label1"
        '
        'LbCaptura
        '
        Me.LbCaptura.AutoSize = True
        Me.LbCaptura.Location = New System.Drawing.Point(77, 429)
        Me.LbCaptura.Name = "LbCaptura"
        Me.LbCaptura.Size = New System.Drawing.Size(39, 13)
        Me.LbCaptura.TabIndex = 4
        Me.LbCaptura.Text = "Label1"
        '
        'LbUltProcesado
        '
        Me.LbUltProcesado.AutoSize = True
        Me.LbUltProcesado.Location = New System.Drawing.Point(77, 308)
        Me.LbUltProcesado.Name = "LbUltProcesado"
        Me.LbUltProcesado.Size = New System.Drawing.Size(39, 13)
        Me.LbUltProcesado.TabIndex = 5
        Me.LbUltProcesado.Text = "Label1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(635, 506)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Versión: 2.91 - 2020-02-28"
        '
        'LbCndProc
        '
        Me.LbCndProc.AutoSize = True
        Me.LbCndProc.Location = New System.Drawing.Point(77, 340)
        Me.LbCndProc.Name = "LbCndProc"
        Me.LbCndProc.Size = New System.Drawing.Size(39, 13)
        Me.LbCndProc.TabIndex = 7
        Me.LbCndProc.Text = "Label1"
        '
        'LbServidor
        '
        Me.LbServidor.AutoSize = True
        Me.LbServidor.Location = New System.Drawing.Point(77, 455)
        Me.LbServidor.Name = "LbServidor"
        Me.LbServidor.Size = New System.Drawing.Size(39, 13)
        Me.LbServidor.TabIndex = 8
        Me.LbServidor.Text = "Label1"
        '
        'FrmImportar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 572)
        Me.ControlBox = False
        Me.Controls.Add(Me.LbServidor)
        Me.Controls.Add(Me.LbCndProc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LbUltProcesado)
        Me.Controls.Add(Me.LbCaptura)
        Me.Controls.Add(Me.LbTransmisor)
        Me.Controls.Add(Me.LbGenerados)
        Me.Controls.Add(Me.LbProcesados)
        Me.Controls.Add(Me.LbProcesando)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmImportar"
        Me.ShowInTaskbar = False
        Me.Text = "FrmImportar"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LbProcesando As System.Windows.Forms.Label
    Friend WithEvents LbProcesados As System.Windows.Forms.Label
    Friend WithEvents LbGenerados As System.Windows.Forms.Label
    Friend WithEvents LbTransmisor As System.Windows.Forms.Label
    Friend WithEvents LbCaptura As System.Windows.Forms.Label
    Friend WithEvents LbUltProcesado As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LbCndProc As System.Windows.Forms.Label
    Friend WithEvents LbServidor As System.Windows.Forms.Label
End Class
