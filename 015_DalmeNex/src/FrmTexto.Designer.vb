<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTexto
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
  Me.GB1 = New System.Windows.Forms.GroupBox()
  Me.TxtTexto = New System.Windows.Forms.TextBox()
  Me.LstVisitante = New System.Windows.Forms.ListBox()
  Me.LstLocal = New System.Windows.Forms.ListBox()
  Me.BtnCancel = New System.Windows.Forms.Button()
  Me.BtnAceptar = New System.Windows.Forms.Button()
  Me.GB2 = New System.Windows.Forms.GroupBox()
  Me.CbJugadores = New System.Windows.Forms.ComboBox()
  Me.GB1.SuspendLayout()
  Me.GB2.SuspendLayout()
  Me.SuspendLayout()
  '
  'GB1
  '
  Me.GB1.Controls.Add(Me.TxtTexto)
  Me.GB1.Controls.Add(Me.LstVisitante)
  Me.GB1.Controls.Add(Me.LstLocal)
  Me.GB1.Location = New System.Drawing.Point(12, 120)
  Me.GB1.Name = "GB1"
  Me.GB1.Size = New System.Drawing.Size(692, 339)
  Me.GB1.TabIndex = 0
  Me.GB1.TabStop = False
  Me.GB1.Text = "GroupBox1"
  '
  'TxtTexto
  '
  Me.TxtTexto.BackColor = System.Drawing.Color.White
  Me.TxtTexto.Location = New System.Drawing.Point(169, 19)
  Me.TxtTexto.Multiline = True
  Me.TxtTexto.Name = "TxtTexto"
  Me.TxtTexto.Size = New System.Drawing.Size(334, 314)
  Me.TxtTexto.TabIndex = 2
  '
  'LstVisitante
  '
  Me.LstVisitante.BackColor = System.Drawing.Color.White
  Me.LstVisitante.FormattingEnabled = True
  Me.LstVisitante.Location = New System.Drawing.Point(518, 19)
  Me.LstVisitante.Name = "LstVisitante"
  Me.LstVisitante.Size = New System.Drawing.Size(168, 290)
  Me.LstVisitante.TabIndex = 1
  '
  'LstLocal
  '
  Me.LstLocal.BackColor = System.Drawing.Color.White
  Me.LstLocal.FormattingEnabled = True
  Me.LstLocal.Location = New System.Drawing.Point(6, 19)
  Me.LstLocal.Name = "LstLocal"
  Me.LstLocal.Size = New System.Drawing.Size(157, 290)
  Me.LstLocal.TabIndex = 0
  '
  'BtnCancel
  '
  Me.BtnCancel.Location = New System.Drawing.Point(58, 477)
  Me.BtnCancel.Name = "BtnCancel"
  Me.BtnCancel.Size = New System.Drawing.Size(121, 25)
  Me.BtnCancel.TabIndex = 1
  Me.BtnCancel.Text = "Button1"
  Me.BtnCancel.UseVisualStyleBackColor = True
  '
  'BtnAceptar
  '
  Me.BtnAceptar.Location = New System.Drawing.Point(496, 478)
  Me.BtnAceptar.Name = "BtnAceptar"
  Me.BtnAceptar.Size = New System.Drawing.Size(109, 24)
  Me.BtnAceptar.TabIndex = 2
  Me.BtnAceptar.Text = "BtnAceptar"
  Me.BtnAceptar.UseVisualStyleBackColor = True
  '
  'GB2
  '
  Me.GB2.Controls.Add(Me.CbJugadores)
  Me.GB2.Location = New System.Drawing.Point(17, 15)
  Me.GB2.Name = "GB2"
  Me.GB2.Size = New System.Drawing.Size(685, 99)
  Me.GB2.TabIndex = 3
  Me.GB2.TabStop = False
  Me.GB2.Text = "GroupBox2"
  '
  'CbJugadores
  '
  Me.CbJugadores.BackColor = System.Drawing.Color.White
  Me.CbJugadores.FormattingEnabled = True
  Me.CbJugadores.Location = New System.Drawing.Point(329, 34)
  Me.CbJugadores.Name = "CbJugadores"
  Me.CbJugadores.Size = New System.Drawing.Size(189, 21)
  Me.CbJugadores.TabIndex = 0
  '
  'FrmTexto
  '
  Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
  Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
  Me.ClientSize = New System.Drawing.Size(714, 514)
  Me.ControlBox = False
  Me.Controls.Add(Me.GB2)
  Me.Controls.Add(Me.BtnAceptar)
  Me.Controls.Add(Me.BtnCancel)
  Me.Controls.Add(Me.GB1)
  Me.MaximizeBox = False
  Me.MinimizeBox = False
  Me.Name = "FrmTexto"
  Me.Text = "FrmTexto"
  Me.GB1.ResumeLayout(False)
  Me.GB1.PerformLayout()
  Me.GB2.ResumeLayout(False)
  Me.ResumeLayout(False)

End Sub

  Friend WithEvents GB1 As System.Windows.Forms.GroupBox
  Friend WithEvents TxtTexto As System.Windows.Forms.TextBox
  Friend WithEvents LstVisitante As System.Windows.Forms.ListBox
  Friend WithEvents LstLocal As System.Windows.Forms.ListBox
  Friend WithEvents BtnCancel As Button
  Friend WithEvents BtnAceptar As Button
  Friend WithEvents GB2 As GroupBox
  Friend WithEvents CbJugadores As ComboBox
End Class
