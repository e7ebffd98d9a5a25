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
    'Se puede modificar utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.MnSelDirCorrreo = New System.Windows.Forms.MenuStrip()
        Me.ComenzarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPararSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.PararLasTransmisionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnConfiguracion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSelClientes = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeleccionarEMailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LbMsg = New System.Windows.Forms.Label()
        Me.MnSelDirCorrreo.SuspendLayout()
        Me.SuspendLayout()
        '
        'MnSelDirCorrreo
        '
        Me.MnSelDirCorrreo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ComenzarToolStripMenuItem, Me.MnPararSalir, Me.MnConfiguracion, Me.MnSelClientes, Me.SeleccionarEMailsToolStripMenuItem})
        Me.MnSelDirCorrreo.Location = New System.Drawing.Point(0, 0)
        Me.MnSelDirCorrreo.Name = "MnSelDirCorrreo"
        Me.MnSelDirCorrreo.Size = New System.Drawing.Size(1055, 24)
        Me.MnSelDirCorrreo.TabIndex = 0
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
        'LbMsg
        '
        Me.LbMsg.AutoSize = True
        Me.LbMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbMsg.Location = New System.Drawing.Point(333, 219)
        Me.LbMsg.Name = "LbMsg"
        Me.LbMsg.Size = New System.Drawing.Size(333, 18)
        Me.LbMsg.TabIndex = 2
        Me.LbMsg.Text = "Espere por favor, eliminando archivos antiguos...."
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1055, 726)
        Me.Controls.Add(Me.LbMsg)
        Me.Controls.Add(Me.MnSelDirCorrreo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MnSelDirCorrreo
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.Text = "Transmisor"
        Me.MnSelDirCorrreo.ResumeLayout(False)
        Me.MnSelDirCorrreo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MnSelDirCorrreo As System.Windows.Forms.MenuStrip
    Friend WithEvents ComenzarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnPararSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PararLasTransmisionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnConfiguracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSelClientes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeleccionarEMailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LbMsg As System.Windows.Forms.Label

End Class
