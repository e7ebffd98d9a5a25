<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Me.btn_Facturacion = New System.Windows.Forms.Button()
        Me.btn_PagosCobros = New System.Windows.Forms.Button()
        Me.btn_Planificacion = New System.Windows.Forms.Button()
        Me.btn_Colaboradores = New System.Windows.Forms.Button()
        Me.btn_Clientes = New System.Windows.Forms.Button()
        Me.btn_Excluir = New System.Windows.Forms.Button()
        Me.btn_Salir = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusStrip_MYSQL = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_SERVIDOR = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_Facturacion
        '
        Me.btn_Facturacion.Location = New System.Drawing.Point(20, 20)
        Me.btn_Facturacion.Name = "btn_Facturacion"
        Me.btn_Facturacion.Size = New System.Drawing.Size(260, 38)
        Me.btn_Facturacion.TabIndex = 0
        Me.btn_Facturacion.Text = "FACTURACIÓN"
        Me.btn_Facturacion.UseVisualStyleBackColor = True
        '
        'btn_PagosCobros
        '
        Me.btn_PagosCobros.Location = New System.Drawing.Point(20, 65)
        Me.btn_PagosCobros.Name = "btn_PagosCobros"
        Me.btn_PagosCobros.Size = New System.Drawing.Size(260, 38)
        Me.btn_PagosCobros.TabIndex = 1
        Me.btn_PagosCobros.Text = "PAGOS Y COBROS"
        Me.btn_PagosCobros.UseVisualStyleBackColor = True
        '
        'btn_Planificacion
        '
        Me.btn_Planificacion.Location = New System.Drawing.Point(20, 110)
        Me.btn_Planificacion.Name = "btn_Planificacion"
        Me.btn_Planificacion.Size = New System.Drawing.Size(260, 38)
        Me.btn_Planificacion.TabIndex = 2
        Me.btn_Planificacion.Text = "PLANIFICACIÓN"
        Me.btn_Planificacion.UseVisualStyleBackColor = True
        '
        'btn_Colaboradores
        '
        Me.btn_Colaboradores.Location = New System.Drawing.Point(20, 155)
        Me.btn_Colaboradores.Name = "btn_Colaboradores"
        Me.btn_Colaboradores.Size = New System.Drawing.Size(260, 38)
        Me.btn_Colaboradores.TabIndex = 3
        Me.btn_Colaboradores.Text = "COLABORADORES"
        Me.btn_Colaboradores.UseVisualStyleBackColor = True
        '
        'btn_Clientes
        '
        Me.btn_Clientes.Location = New System.Drawing.Point(20, 200)
        Me.btn_Clientes.Name = "btn_Clientes"
        Me.btn_Clientes.Size = New System.Drawing.Size(260, 38)
        Me.btn_Clientes.TabIndex = 4
        Me.btn_Clientes.Text = "CLIENTES Y TARIFAS"
        Me.btn_Clientes.UseVisualStyleBackColor = True
        '
        'btn_Excluir
        '
        Me.btn_Excluir.Location = New System.Drawing.Point(20, 245)
        Me.btn_Excluir.Name = "btn_Excluir"
        Me.btn_Excluir.Size = New System.Drawing.Size(260, 38)
        Me.btn_Excluir.TabIndex = 5
        Me.btn_Excluir.Text = "EXCLUIR PARTIDOS"
        Me.btn_Excluir.UseVisualStyleBackColor = True
        '
        'btn_Salir
        '
        Me.btn_Salir.Location = New System.Drawing.Point(20, 290)
        Me.btn_Salir.Name = "btn_Salir"
        Me.btn_Salir.Size = New System.Drawing.Size(260, 38)
        Me.btn_Salir.TabIndex = 6
        Me.btn_Salir.Text = "SALIR"
        Me.btn_Salir.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStrip_MYSQL, Me.StatusStrip_SERVIDOR})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'StatusStrip_MYSQL
        '
        Me.StatusStrip_MYSQL.Name = "StatusStrip_MYSQL"
        '
        'StatusStrip_SERVIDOR
        '
        Me.StatusStrip_SERVIDOR.Name = "StatusStrip_SERVIDOR"
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 365)
        Me.Controls.Add(Me.btn_Facturacion)
        Me.Controls.Add(Me.btn_PagosCobros)
        Me.Controls.Add(Me.btn_Planificacion)
        Me.Controls.Add(Me.btn_Colaboradores)
        Me.Controls.Add(Me.btn_Clientes)
        Me.Controls.Add(Me.btn_Excluir)
        Me.Controls.Add(Me.btn_Salir)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AGENCIA"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_Facturacion As System.Windows.Forms.Button
    Friend WithEvents btn_PagosCobros As System.Windows.Forms.Button
    Friend WithEvents btn_Planificacion As System.Windows.Forms.Button
    Friend WithEvents btn_Colaboradores As System.Windows.Forms.Button
    Friend WithEvents btn_Clientes As System.Windows.Forms.Button
    Friend WithEvents btn_Excluir As System.Windows.Forms.Button
    Friend WithEvents btn_Salir As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStrip_MYSQL As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_SERVIDOR As System.Windows.Forms.ToolStripStatusLabel
End Class
