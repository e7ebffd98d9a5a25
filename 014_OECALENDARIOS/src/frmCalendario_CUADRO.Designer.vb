<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCalendario_CUADRO
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvCuadro As DataGridView
    Friend WithEvents lstErrores As ListBox

    Private Sub InitializeComponent()
        Me.dgvCuadro = New DataGridView() With {.Name = "dgvCuadro", .Location = New Point(4, 4), .Size = New Size(600, 618),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .BackgroundColor = Color.White,
            .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}
        Me.lstErrores = New ListBox() With {.Name = "lstErrores", .Location = New Point(610, 4), .Size = New Size(290, 618),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right}
        Me.Controls.AddRange(New Control() {Me.dgvCuadro, Me.lstErrores})
        Me.ClientSize = New Size(904, 626)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmCalendario_CUADRO"
        Me.Text = "CUADRO"
    End Sub

End Class
