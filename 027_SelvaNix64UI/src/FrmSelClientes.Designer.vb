<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelClientes
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Cb1 = New System.Windows.Forms.ComboBox()
        Me.Lst1 = New System.Windows.Forms.CheckedListBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Cb1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb1.Location = New System.Drawing.Point(12, 12)
        Me.Cb1.Name = "Cb1"
        Me.Cb1.Size = New System.Drawing.Size(360, 21)
        Me.Lst1.CheckOnClick = True
        Me.Lst1.Location = New System.Drawing.Point(12, 42)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(360, 304)
        Me.BtnAceptar.Location = New System.Drawing.Point(297, 356)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.BtnAceptar.Text = "Aceptar"
        Me.ClientSize = New System.Drawing.Size(384, 391)
        Me.Controls.Add(Me.Cb1)
        Me.Controls.Add(Me.Lst1)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Name = "FrmSelClientes"
        Me.Text = "Selección de Clientes"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents Lst1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
End Class
