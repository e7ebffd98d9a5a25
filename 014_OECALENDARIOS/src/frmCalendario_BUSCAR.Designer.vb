<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCalendario_BUSCAR
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbBuscar As Label
    Friend WithEvents txtBuscar As TextBox
    Friend WithEvents btnBuscar As Button
    Friend WithEvents dgvBuscar As DataGridView

    Private Sub InitializeComponent()
        Me.lbBuscar = New Label() With {.Text = "Equipo", .Location = New Point(4, 8), .AutoSize = True}
        Me.txtBuscar = New TextBox() With {.Name = "txtBuscar", .Location = New Point(60, 4), .Width = 220}
        Me.btnBuscar = New Button() With {.Name = "btnBuscar", .Text = "Buscar", .Location = New Point(290, 3), .Width = 80}
        Me.dgvBuscar = New DataGridView() With {.Name = "dgvBuscar", .Location = New Point(4, 32), .Size = New Size(896, 590),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .BackgroundColor = Color.White,
            .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Me.Controls.AddRange(New Control() {Me.lbBuscar, Me.txtBuscar, Me.btnBuscar, Me.dgvBuscar})
        Me.AcceptButton = Me.btnBuscar
        Me.ClientSize = New Size(904, 626)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmCalendario_BUSCAR"
        Me.Text = "BUSCAR PARTIDOS"
    End Sub

End Class
