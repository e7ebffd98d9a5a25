<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlan_MDI
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_FechaDesde = New System.Windows.Forms.TextBox()
        Me.txt_FechaHasta = New System.Windows.Forms.TextBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.btnConfirmar = New System.Windows.Forms.Button()
        Me.dgvPla = New System.Windows.Forms.DataGridView()
        CType(Me.dgvPla, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Desde (DD-MM-AAAA)"
        '
        'txt_FechaDesde
        '
        Me.txt_FechaDesde.Location = New System.Drawing.Point(140, 12)
        Me.txt_FechaDesde.MaxLength = 10
        Me.txt_FechaDesde.Name = "txt_FechaDesde"
        Me.txt_FechaDesde.Size = New System.Drawing.Size(90, 20)
        Me.txt_FechaDesde.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(245, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Hasta"
        '
        'txt_FechaHasta
        '
        Me.txt_FechaHasta.Location = New System.Drawing.Point(290, 12)
        Me.txt_FechaHasta.MaxLength = 10
        Me.txt_FechaHasta.Name = "txt_FechaHasta"
        Me.txt_FechaHasta.Size = New System.Drawing.Size(90, 20)
        Me.txt_FechaHasta.TabIndex = 1
        '
        'btnBuscar
        '
        Me.btnBuscar.Location = New System.Drawing.Point(400, 9)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(110, 26)
        Me.btnBuscar.TabIndex = 2
        Me.btnBuscar.Text = "BUSCAR"
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'btnConfirmar
        '
        Me.btnConfirmar.Location = New System.Drawing.Point(520, 9)
        Me.btnConfirmar.Name = "btnConfirmar"
        Me.btnConfirmar.Size = New System.Drawing.Size(200, 26)
        Me.btnConfirmar.TabIndex = 3
        Me.btnConfirmar.Text = "CONFIRMAR SERVICIO"
        Me.btnConfirmar.UseVisualStyleBackColor = True
        '
        'dgvPla
        '
        Me.dgvPla.AllowUserToAddRows = False
        Me.dgvPla.AllowUserToDeleteRows = False
        Me.dgvPla.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPla.Location = New System.Drawing.Point(12, 45)
        Me.dgvPla.MultiSelect = False
        Me.dgvPla.Name = "dgvPla"
        Me.dgvPla.ReadOnly = True
        Me.dgvPla.RowHeadersVisible = False
        Me.dgvPla.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPla.Size = New System.Drawing.Size(1160, 600)
        Me.dgvPla.TabIndex = 4
        '
        'frmPlan_MDI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 657)
        Me.Controls.Add(Me.dgvPla)
        Me.Controls.Add(Me.btnConfirmar)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.txt_FechaHasta)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_FechaDesde)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmPlan_MDI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PLANIFICACIÓN DE SERVICIOS"
        CType(Me.dgvPla, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_FechaDesde As System.Windows.Forms.TextBox
    Friend WithEvents txt_FechaHasta As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents btnConfirmar As System.Windows.Forms.Button
    Friend WithEvents dgvPla As System.Windows.Forms.DataGridView
End Class
