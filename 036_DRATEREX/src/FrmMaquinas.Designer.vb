<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMaquinas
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
        Me.CbMaq = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CbDis = New System.Windows.Forms.ComboBox()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CbMaq)
        Me.Frame1.Location = New System.Drawing.Point(32, 32)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(409, 112)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Elegir la máquina donde estan las plantillas de los gráficos"
        '
        'CbMaq
        '
        Me.CbMaq.FormattingEnabled = True
        Me.CbMaq.Location = New System.Drawing.Point(17, 46)
        Me.CbMaq.Name = "CbMaq"
        Me.CbMaq.Size = New System.Drawing.Size(333, 21)
        Me.CbMaq.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.CbDis)
        Me.Frame2.Location = New System.Drawing.Point(32, 174)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(409, 112)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Elegir disco dentro de la máquina elegida"
        Me.Frame2.Visible = False
        '
        'CbDis
        '
        Me.CbDis.FormattingEnabled = True
        Me.CbDis.Location = New System.Drawing.Point(17, 46)
        Me.CbDis.Name = "CbDis"
        Me.CbDis.Size = New System.Drawing.Size(333, 21)
        Me.CbDis.TabIndex = 0
        '
        'Btn1
        '
        Me.Btn1.Location = New System.Drawing.Point(344, 387)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(192, 55)
        Me.Btn1.TabIndex = 2
        Me.Btn1.Text = "Aceptar"
        Me.Btn1.UseVisualStyleBackColor = True
        '
        'FrmMaquinas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(570, 495)
        Me.ControlBox = False
        Me.Controls.Add(Me.Btn1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmMaquinas"
        Me.Text = "Elegir máquina donde estan las plantillas de los gráficos"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Frame1 As GroupBox
    Friend WithEvents CbMaq As ComboBox
    Friend WithEvents Frame2 As GroupBox
    Friend WithEvents CbDis As ComboBox
    Friend WithEvents Btn1 As Button
End Class
