<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCambioNid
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.LstJug = New System.Windows.Forms.ListBox()
        Me.CbAdd = New System.Windows.Forms.ComboBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CbAdd)
        Me.Frame1.Location = New System.Drawing.Point(12, 23)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(344, 72)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Jugadores Añadidos durante el  partido"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.LstJug)
        Me.Frame2.Location = New System.Drawing.Point(12, 101)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(313, 304)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Jugadores de plantilla (no han Jugado)"
        '
        'LstJug
        '
        Me.LstJug.FormattingEnabled = True
        Me.LstJug.Location = New System.Drawing.Point(16, 19)
        Me.LstJug.Name = "LstJug"
        Me.LstJug.Size = New System.Drawing.Size(240, 264)
        Me.LstJug.TabIndex = 0
        '
        'CbAdd
        '
        Me.CbAdd.FormattingEnabled = True
        Me.CbAdd.Location = New System.Drawing.Point(16, 28)
        Me.CbAdd.Name = "CbAdd"
        Me.CbAdd.Size = New System.Drawing.Size(282, 21)
        Me.CbAdd.TabIndex = 0
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(12, 425)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(112, 24)
        Me.BtnCancel.TabIndex = 2
        Me.BtnCancel.Text = "Cancelar"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(279, 411)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(147, 42)
        Me.BtnAceptar.TabIndex = 3
        Me.BtnAceptar.Text = "Cambiar Acciones"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'FrmCambioNid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(438, 461)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmCambioNid"
        Me.Text = "Cambiar acciones de un jugador a otro"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As GroupBox
    Friend WithEvents CbAdd As ComboBox
    Friend WithEvents Frame2 As GroupBox
    Friend WithEvents LstJug As ListBox
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnAceptar As Button
End Class
