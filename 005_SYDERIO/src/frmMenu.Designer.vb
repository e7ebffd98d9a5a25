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
        Me.btnNoticias = New System.Windows.Forms.Button
        Me.btnAlta = New System.Windows.Forms.Button
        Me.btnOnmobile = New System.Windows.Forms.Button
        Me.btnClientes = New System.Windows.Forms.Button
        Me.btnCronica = New System.Windows.Forms.Button
        Me.btnCroCompe = New System.Windows.Forms.Button
        Me.btnPartidoCro = New System.Windows.Forms.Button
        Me.btnSalir = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnNoticias
        '
        Me.btnNoticias.Location = New System.Drawing.Point(12, 12)
        Me.btnNoticias.Name = "btnNoticias"
        Me.btnNoticias.Size = New System.Drawing.Size(260, 30)
        Me.btnNoticias.TabIndex = 0
        Me.btnNoticias.Text = "Consulta de noticias"
        Me.btnNoticias.UseVisualStyleBackColor = True
        '
        'btnAlta
        '
        Me.btnAlta.Location = New System.Drawing.Point(12, 48)
        Me.btnAlta.Name = "btnAlta"
        Me.btnAlta.Size = New System.Drawing.Size(260, 30)
        Me.btnAlta.TabIndex = 1
        Me.btnAlta.Text = "Alta de noticia"
        Me.btnAlta.UseVisualStyleBackColor = True
        '
        'btnOnmobile
        '
        Me.btnOnmobile.Location = New System.Drawing.Point(12, 84)
        Me.btnOnmobile.Name = "btnOnmobile"
        Me.btnOnmobile.Size = New System.Drawing.Size(260, 30)
        Me.btnOnmobile.TabIndex = 2
        Me.btnOnmobile.Text = "Mensajes Onmobile"
        Me.btnOnmobile.UseVisualStyleBackColor = True
        '
        'btnClientes
        '
        Me.btnClientes.Location = New System.Drawing.Point(12, 120)
        Me.btnClientes.Name = "btnClientes"
        Me.btnClientes.Size = New System.Drawing.Size(260, 30)
        Me.btnClientes.TabIndex = 3
        Me.btnClientes.Text = "Clientes de noticias"
        Me.btnClientes.UseVisualStyleBackColor = True
        '
        'btnCronica
        '
        Me.btnCronica.Location = New System.Drawing.Point(12, 156)
        Me.btnCronica.Name = "btnCronica"
        Me.btnCronica.Size = New System.Drawing.Size(260, 30)
        Me.btnCronica.TabIndex = 4
        Me.btnCronica.Text = "Crónicas"
        Me.btnCronica.UseVisualStyleBackColor = True
        '
        'btnCroCompe
        '
        Me.btnCroCompe.Location = New System.Drawing.Point(12, 192)
        Me.btnCroCompe.Name = "btnCroCompe"
        Me.btnCroCompe.Size = New System.Drawing.Size(260, 30)
        Me.btnCroCompe.TabIndex = 5
        Me.btnCroCompe.Text = "Crónicas por competición"
        Me.btnCroCompe.UseVisualStyleBackColor = True
        '
        'btnPartidoCro
        '
        Me.btnPartidoCro.Location = New System.Drawing.Point(12, 228)
        Me.btnPartidoCro.Name = "btnPartidoCro"
        Me.btnPartidoCro.Size = New System.Drawing.Size(260, 30)
        Me.btnPartidoCro.TabIndex = 6
        Me.btnPartidoCro.Text = "Crónicas por partido"
        Me.btnPartidoCro.UseVisualStyleBackColor = True
        '
        'btnSalir
        '
        Me.btnSalir.Location = New System.Drawing.Point(12, 264)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(260, 30)
        Me.btnSalir.TabIndex = 7
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 306)
        Me.Controls.Add(Me.btnNoticias)
        Me.Controls.Add(Me.btnAlta)
        Me.Controls.Add(Me.btnOnmobile)
        Me.Controls.Add(Me.btnClientes)
        Me.Controls.Add(Me.btnCronica)
        Me.Controls.Add(Me.btnCroCompe)
        Me.Controls.Add(Me.btnPartidoCro)
        Me.Controls.Add(Me.btnSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SYDERIO - Noticias y Crónicas"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnNoticias As System.Windows.Forms.Button
    Friend WithEvents btnAlta As System.Windows.Forms.Button
    Friend WithEvents btnOnmobile As System.Windows.Forms.Button
    Friend WithEvents btnClientes As System.Windows.Forms.Button
    Friend WithEvents btnCronica As System.Windows.Forms.Button
    Friend WithEvents btnCroCompe As System.Windows.Forms.Button
    Friend WithEvents btnPartidoCro As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button
End Class
