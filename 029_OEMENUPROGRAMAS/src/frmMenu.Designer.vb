<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnl_Botones = New System.Windows.Forms.Panel()
        Me.pnl_Submenu = New System.Windows.Forms.Panel()
        Me.lbl_Titulo = New System.Windows.Forms.Label()
        Me.btn_MNTO = New System.Windows.Forms.Button()
        Me.btn_DTOS = New System.Windows.Forms.Button()
        Me.btn_RES = New System.Windows.Forms.Button()
        Me.btn_BBDD = New System.Windows.Forms.Button()
        Me.btn_CONSUL = New System.Windows.Forms.Button()
        Me.btn_SUMA = New System.Windows.Forms.Button()
        Me.btn_ELVITRA = New System.Windows.Forms.Button()
        Me.btn_TOOLS = New System.Windows.Forms.Button()
        Me.chkCopiar = New System.Windows.Forms.CheckBox()
        Me.lbl_Correos = New System.Windows.Forms.Label()
        Me.lbl_Usuario = New System.Windows.Forms.Label()
        Me.TimerCorreos = New System.Windows.Forms.Timer(Me.components)
        Me.pnl_Botones.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_Botones
        '
        Me.pnl_Botones.BackColor = System.Drawing.Color.SteelBlue
        Me.pnl_Botones.Controls.Add(Me.lbl_Titulo)
        Me.pnl_Botones.Controls.Add(Me.btn_MNTO)
        Me.pnl_Botones.Controls.Add(Me.btn_DTOS)
        Me.pnl_Botones.Controls.Add(Me.btn_RES)
        Me.pnl_Botones.Controls.Add(Me.btn_BBDD)
        Me.pnl_Botones.Controls.Add(Me.btn_CONSUL)
        Me.pnl_Botones.Controls.Add(Me.btn_SUMA)
        Me.pnl_Botones.Controls.Add(Me.btn_ELVITRA)
        Me.pnl_Botones.Controls.Add(Me.btn_TOOLS)
        Me.pnl_Botones.Controls.Add(Me.chkCopiar)
        Me.pnl_Botones.Controls.Add(Me.lbl_Correos)
        Me.pnl_Botones.Controls.Add(Me.lbl_Usuario)
        Me.pnl_Botones.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Botones.Name = "pnl_Botones"
        Me.pnl_Botones.Size = New System.Drawing.Size(385, 750)
        Me.pnl_Botones.TabIndex = 0
        '
        'pnl_Submenu
        '
        Me.pnl_Submenu.Location = New System.Drawing.Point(385, 0)
        Me.pnl_Submenu.Name = "pnl_Submenu"
        Me.pnl_Submenu.Size = New System.Drawing.Size(525, 750)
        Me.pnl_Submenu.TabIndex = 1
        '
        'lbl_Titulo
        '
        Me.lbl_Titulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Titulo.ForeColor = System.Drawing.Color.White
        Me.lbl_Titulo.Location = New System.Drawing.Point(20, 12)
        Me.lbl_Titulo.Name = "lbl_Titulo"
        Me.lbl_Titulo.Size = New System.Drawing.Size(345, 30)
        Me.lbl_Titulo.Text = "MENÚ DE PROGRAMAS"
        Me.lbl_Titulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_MNTO
        '
        Me.btn_MNTO.Location = New System.Drawing.Point(40, 60)
        Me.btn_MNTO.Name = "btn_MNTO"
        Me.btn_MNTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO.Size = New System.Drawing.Size(305, 50)
        Me.btn_MNTO.TabIndex = 2
        Me.btn_MNTO.UseVisualStyleBackColor = True
        Me.btn_MNTO.Text = "MANTENIMIENTO"
        '
        'btn_DTOS
        '
        Me.btn_DTOS.Location = New System.Drawing.Point(40, 125)
        Me.btn_DTOS.Name = "btn_DTOS"
        Me.btn_DTOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DTOS.ForeColor = System.Drawing.Color.Gray
        Me.btn_DTOS.Size = New System.Drawing.Size(305, 50)
        Me.btn_DTOS.TabIndex = 3
        Me.btn_DTOS.UseVisualStyleBackColor = True
        Me.btn_DTOS.Text = "DATOS"
        '
        'btn_RES
        '
        Me.btn_RES.Location = New System.Drawing.Point(40, 190)
        Me.btn_RES.Name = "btn_RES"
        Me.btn_RES.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES.Size = New System.Drawing.Size(305, 50)
        Me.btn_RES.TabIndex = 4
        Me.btn_RES.UseVisualStyleBackColor = True
        Me.btn_RES.Text = "RESULTADOS"
        '
        'btn_BBDD
        '
        Me.btn_BBDD.Location = New System.Drawing.Point(40, 255)
        Me.btn_BBDD.Name = "btn_BBDD"
        Me.btn_BBDD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_BBDD.ForeColor = System.Drawing.Color.Gray
        Me.btn_BBDD.Size = New System.Drawing.Size(305, 50)
        Me.btn_BBDD.TabIndex = 5
        Me.btn_BBDD.UseVisualStyleBackColor = True
        Me.btn_BBDD.Text = "BASES DE DATOS"
        '
        'btn_CONSUL
        '
        Me.btn_CONSUL.Location = New System.Drawing.Point(40, 320)
        Me.btn_CONSUL.Name = "btn_CONSUL"
        Me.btn_CONSUL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CONSUL.ForeColor = System.Drawing.Color.Gray
        Me.btn_CONSUL.Size = New System.Drawing.Size(305, 50)
        Me.btn_CONSUL.TabIndex = 6
        Me.btn_CONSUL.UseVisualStyleBackColor = True
        Me.btn_CONSUL.Text = "CONSULTAS"
        '
        'btn_SUMA
        '
        Me.btn_SUMA.Location = New System.Drawing.Point(40, 385)
        Me.btn_SUMA.Name = "btn_SUMA"
        Me.btn_SUMA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SUMA.ForeColor = System.Drawing.Color.Gray
        Me.btn_SUMA.Size = New System.Drawing.Size(305, 50)
        Me.btn_SUMA.TabIndex = 7
        Me.btn_SUMA.UseVisualStyleBackColor = True
        Me.btn_SUMA.Text = "INFORMES Y GRÁFICOS"
        '
        'btn_ELVITRA
        '
        Me.btn_ELVITRA.Location = New System.Drawing.Point(40, 450)
        Me.btn_ELVITRA.Name = "btn_ELVITRA"
        Me.btn_ELVITRA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ELVITRA.ForeColor = System.Drawing.Color.Gray
        Me.btn_ELVITRA.Size = New System.Drawing.Size(305, 50)
        Me.btn_ELVITRA.TabIndex = 8
        Me.btn_ELVITRA.UseVisualStyleBackColor = True
        Me.btn_ELVITRA.Text = "ELVITRA"
        '
        'btn_TOOLS
        '
        Me.btn_TOOLS.Location = New System.Drawing.Point(40, 515)
        Me.btn_TOOLS.Name = "btn_TOOLS"
        Me.btn_TOOLS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_TOOLS.ForeColor = System.Drawing.Color.Gray
        Me.btn_TOOLS.Size = New System.Drawing.Size(305, 50)
        Me.btn_TOOLS.TabIndex = 9
        Me.btn_TOOLS.UseVisualStyleBackColor = True
        Me.btn_TOOLS.Text = "HERRAMIENTAS"
        '
        'chkCopiar
        '
        Me.chkCopiar.AutoSize = True
        Me.chkCopiar.ForeColor = System.Drawing.Color.White
        Me.chkCopiar.Location = New System.Drawing.Point(40, 595)
        Me.chkCopiar.Name = "chkCopiar"
        Me.chkCopiar.TabIndex = 20
        Me.chkCopiar.Text = "Copiar la última versión antes de arrancar"
        '
        'lbl_Correos
        '
        Me.lbl_Correos.AutoSize = True
        Me.lbl_Correos.ForeColor = System.Drawing.Color.White
        Me.lbl_Correos.Location = New System.Drawing.Point(40, 640)
        Me.lbl_Correos.Name = "lbl_Correos"
        Me.lbl_Correos.Text = ""
        '
        'lbl_Usuario
        '
        Me.lbl_Usuario.AutoSize = True
        Me.lbl_Usuario.ForeColor = System.Drawing.Color.White
        Me.lbl_Usuario.Location = New System.Drawing.Point(40, 715)
        Me.lbl_Usuario.Name = "lbl_Usuario"
        Me.lbl_Usuario.Text = ""
        '
        'TimerCorreos
        '
        Me.TimerCorreos.Interval = 1000
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(910, 750)
        Me.Controls.Add(Me.pnl_Submenu)
        Me.Controls.Add(Me.pnl_Botones)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MENÚ DE PROGRAMAS"
        Me.pnl_Botones.ResumeLayout(False)
        Me.pnl_Botones.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnl_Botones As System.Windows.Forms.Panel
    Friend WithEvents pnl_Submenu As System.Windows.Forms.Panel
    Friend WithEvents lbl_Titulo As System.Windows.Forms.Label
    Friend WithEvents btn_MNTO As System.Windows.Forms.Button
    Friend WithEvents btn_DTOS As System.Windows.Forms.Button
    Friend WithEvents btn_RES As System.Windows.Forms.Button
    Friend WithEvents btn_BBDD As System.Windows.Forms.Button
    Friend WithEvents btn_CONSUL As System.Windows.Forms.Button
    Friend WithEvents btn_SUMA As System.Windows.Forms.Button
    Friend WithEvents btn_ELVITRA As System.Windows.Forms.Button
    Friend WithEvents btn_TOOLS As System.Windows.Forms.Button
    Friend WithEvents chkCopiar As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Correos As System.Windows.Forms.Label
    Friend WithEvents lbl_Usuario As System.Windows.Forms.Label
    Friend WithEvents TimerCorreos As System.Windows.Forms.Timer
End Class
