<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.LbMsg = New System.Windows.Forms.Label()
        Me.MnSelDirCorrreo = New System.Windows.Forms.MenuStrip()
        Me.ComenzarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPararSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.PararLasTransmisionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnConfiguracion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSelClientes = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeleccionarEMailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Vession20ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MnSelDirCorrreo.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'LbMsg
        '
        Me.LbMsg.AutoSize = True
        Me.LbMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbMsg.Location = New System.Drawing.Point(296, 318)
        Me.LbMsg.Name = "LbMsg"
        Me.LbMsg.Size = New System.Drawing.Size(333, 18)
        Me.LbMsg.TabIndex = 4
        Me.LbMsg.Text = "Espere por favor, eliminando archivos antiguos...."
        '
        'MnSelDirCorrreo
        '
        Me.MnSelDirCorrreo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ComenzarToolStripMenuItem, Me.MnPararSalir, Me.MnConfiguracion, Me.MnSelClientes, Me.SeleccionarEMailsToolStripMenuItem, Me.Vession20ToolStripMenuItem})
        Me.MnSelDirCorrreo.Location = New System.Drawing.Point(0, 0)
        Me.MnSelDirCorrreo.Name = "MnSelDirCorrreo"
        Me.MnSelDirCorrreo.Size = New System.Drawing.Size(1055, 24)
        Me.MnSelDirCorrreo.TabIndex = 3
        Me.MnSelDirCorrreo.Text = "Seleccionar e-mails"
        '
        'ComenzarToolStripMenuItem
        '
        Me.ComenzarToolStripMenuItem.Name = "ComenzarToolStripMenuItem"
        Me.ComenzarToolStripMenuItem.Size = New System.Drawing.Size(73, 20)
        Me.ComenzarToolStripMenuItem.Text = "Comenzar"
        '
        'MnPararSalir
        '
        Me.MnPararSalir.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PararLasTransmisionesToolStripMenuItem, Me.SalirToolStripMenuItem})
        Me.MnPararSalir.Name = "MnPararSalir"
        Me.MnPararSalir.Size = New System.Drawing.Size(76, 20)
        Me.MnPararSalir.Text = "Parar -Salir"
        '
        'PararLasTransmisionesToolStripMenuItem
        '
        Me.PararLasTransmisionesToolStripMenuItem.Name = "PararLasTransmisionesToolStripMenuItem"
        Me.PararLasTransmisionesToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.PararLasTransmisionesToolStripMenuItem.Text = "Parar las transmisiones"
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.SalirToolStripMenuItem.Text = "Salir"
        '
        'MnConfiguracion
        '
        Me.MnConfiguracion.Name = "MnConfiguracion"
        Me.MnConfiguracion.Size = New System.Drawing.Size(95, 20)
        Me.MnConfiguracion.Text = "Configuracion"
        '
        'MnSelClientes
        '
        Me.MnSelClientes.Name = "MnSelClientes"
        Me.MnSelClientes.Size = New System.Drawing.Size(124, 20)
        Me.MnSelClientes.Text = "Seleccionar Clientes"
        '
        'SeleccionarEMailsToolStripMenuItem
        '
        Me.SeleccionarEMailsToolStripMenuItem.Name = "SeleccionarEMailsToolStripMenuItem"
        Me.SeleccionarEMailsToolStripMenuItem.Size = New System.Drawing.Size(121, 20)
        Me.SeleccionarEMailsToolStripMenuItem.Text = "Seleccionar E-Mails"
        '
        'Vession20ToolStripMenuItem
        '
        Me.Vession20ToolStripMenuItem.Name = "Vession20ToolStripMenuItem"
        Me.Vession20ToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
        Me.Vession20ToolStripMenuItem.Text = "Version 2.0"
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(1055, 22)
        Me.StatusStripCAL.TabIndex = 74
        Me.StatusStripCAL.Text = "StatusStrip1"
        '
        'StatusStripCAL1
        '
        Me.StatusStripCAL1.AutoSize = False
        Me.StatusStripCAL1.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.StatusStripCAL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL1.Image = CType(resources.GetObject("StatusStripCAL1.Image"), System.Drawing.Image)
        Me.StatusStripCAL1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL1.Name = "StatusStripCAL1"
        Me.StatusStripCAL1.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL1.Text = "Servidor MySQL"
        Me.StatusStripCAL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL1_TEXT
        '
        Me.StatusStripCAL1_TEXT.AutoSize = False
        Me.StatusStripCAL1_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1_TEXT.Name = "StatusStripCAL1_TEXT"
        Me.StatusStripCAL1_TEXT.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL1_TEXT.Text = "SERVER_MYSQL"
        Me.StatusStripCAL1_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2
        '
        Me.StatusStripCAL2.AutoSize = False
        Me.StatusStripCAL2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusStripCAL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL2.Image = CType(resources.GetObject("StatusStripCAL2.Image"), System.Drawing.Image)
        Me.StatusStripCAL2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL2.Name = "StatusStripCAL2"
        Me.StatusStripCAL2.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL2.Text = "Servidor GARBETO"
        Me.StatusStripCAL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2_TEXT
        '
        Me.StatusStripCAL2_TEXT.AutoSize = False
        Me.StatusStripCAL2_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2_TEXT.Name = "StatusStripCAL2_TEXT"
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(400, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(100, 17)
        Me.StatusStripCAL4.Text = "versión 2023.04.10"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1055, 726)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.LbMsg)
        Me.Controls.Add(Me.MnSelDirCorrreo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.Text = "Transmisor(x64)"
        Me.MnSelDirCorrreo.ResumeLayout(False)
        Me.MnSelDirCorrreo.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LbMsg As Label
    Friend WithEvents MnSelDirCorrreo As MenuStrip
    Friend WithEvents ComenzarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MnPararSalir As ToolStripMenuItem
    Friend WithEvents PararLasTransmisionesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SalirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MnConfiguracion As ToolStripMenuItem
    Friend WithEvents MnSelClientes As ToolStripMenuItem
    Friend WithEvents SeleccionarEMailsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Vession20ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStripCAL As StatusStrip
    Friend WithEvents StatusStripCAL1 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As ToolStripStatusLabel
End Class
