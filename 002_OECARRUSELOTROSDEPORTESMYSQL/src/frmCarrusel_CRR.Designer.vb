<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarrusel_CRR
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvPartidos = New System.Windows.Forms.DataGridView()
        Me.lstCRR = New System.Windows.Forms.ListBox()
        Me.lstLog_AUTO = New System.Windows.Forms.ListBox()
        CType(Me.dgvPartidos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvPartidos
        '
        Me.dgvPartidos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPartidos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPartidos.Location = New System.Drawing.Point(6, 6)
        Me.dgvPartidos.Name = "dgvPartidos"
        Me.dgvPartidos.Size = New System.Drawing.Size(1172, 470)
        Me.dgvPartidos.TabIndex = 0
        '
        'lstCRR
        '
        Me.lstCRR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstCRR.FormattingEnabled = True
        Me.lstCRR.Location = New System.Drawing.Point(6, 484)
        Me.lstCRR.Name = "lstCRR"
        Me.lstCRR.Size = New System.Drawing.Size(300, 173)
        Me.lstCRR.TabIndex = 1
        '
        'lstLog_AUTO
        '
        Me.lstLog_AUTO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstLog_AUTO.FormattingEnabled = True
        Me.lstLog_AUTO.Location = New System.Drawing.Point(312, 484)
        Me.lstLog_AUTO.Name = "lstLog_AUTO"
        Me.lstLog_AUTO.Size = New System.Drawing.Size(866, 173)
        Me.lstLog_AUTO.TabIndex = 2
        '
        'frmCarrusel_CRR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 664)
        Me.Controls.Add(Me.lstLog_AUTO)
        Me.Controls.Add(Me.lstCRR)
        Me.Controls.Add(Me.dgvPartidos)
        Me.Name = "frmCarrusel_CRR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CARRUSEL. PARTIDOS"
        CType(Me.dgvPartidos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvPartidos As DataGridView
    Friend WithEvents lstCRR As ListBox
    Friend WithEvents lstLog_AUTO As ListBox
End Class
