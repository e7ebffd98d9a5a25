<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCalendario_CALEND
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbFases As Label
    Friend WithEvents cbFases As ComboBox
    Friend WithEvents cbJornadas As ComboBox
    Friend WithEvents cbGrupos As ComboBox
    Friend WithEvents cbFechaNBA As ComboBox
    Friend WithEvents btnTodos As Button
    Friend WithEvents lbTV As Label
    Friend WithEvents cbTV As ComboBox
    Friend WithEvents cbDirecto As ComboBox
    Friend WithEvents lbCodLoc As Label
    Friend WithEvents txtCodLoc As TextBox
    Friend WithEvents btnGrabar As Button
    Friend WithEvents dgvPartidos As DataGridView
    Friend WithEvents dgvEquipos As DataGridView

    Private Sub InitializeComponent()
        Me.lbFases = New Label() With {.Text = "Fase / Jornada / Grupo / Fecha NBA", .Location = New Point(4, 8), .AutoSize = True}
        Me.cbFases = New ComboBox() With {.Name = "cbFases", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(200, 4), .Width = 130}
        Me.cbJornadas = New ComboBox() With {.Name = "cbJornadas", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(335, 4), .Width = 100}
        Me.cbGrupos = New ComboBox() With {.Name = "cbGrupos", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(440, 4), .Width = 70}
        Me.cbFechaNBA = New ComboBox() With {.Name = "cbFechaNBA", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(515, 4), .Width = 100}
        Me.btnTodos = New Button() With {.Name = "btnTodos", .Text = "Todos", .Location = New Point(620, 3), .Width = 60}
        Me.lbTV = New Label() With {.Text = "TV / Directo", .Location = New Point(4, 36), .AutoSize = True}
        Me.cbTV = New ComboBox() With {.Name = "cbTV", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(200, 32), .Width = 180}
        Me.cbDirecto = New ComboBox() With {.Name = "cbDirecto", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(385, 32), .Width = 180}
        Me.lbCodLoc = New Label() With {.Text = "Local", .Location = New Point(575, 36), .AutoSize = True}
        Me.txtCodLoc = New TextBox() With {.Name = "txtCodLoc", .Location = New Point(620, 32), .Width = 60}
        Me.btnGrabar = New Button() With {.Name = "btnGrabar", .Text = "Grabar cambios", .Location = New Point(690, 31), .Width = 110}
        Me.dgvPartidos = New DataGridView() With {.Name = "dgvPartidos", .Location = New Point(4, 62), .Size = New Size(640, 560),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .BackgroundColor = Color.White,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Me.dgvEquipos = New DataGridView() With {.Name = "dgvEquipos", .Location = New Point(650, 62), .Size = New Size(250, 560),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right, .BackgroundColor = Color.White}
        Me.Controls.AddRange(New Control() {Me.lbFases, Me.cbFases, Me.cbJornadas, Me.cbGrupos, Me.cbFechaNBA, Me.btnTodos, Me.lbTV,
                             Me.cbTV, Me.cbDirecto, Me.lbCodLoc, Me.txtCodLoc, Me.btnGrabar, Me.dgvPartidos, Me.dgvEquipos})
        Me.ClientSize = New Size(904, 626)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Name = "frmCalendario_CALEND"
        Me.Text = "CALENDARIO"
    End Sub

End Class
