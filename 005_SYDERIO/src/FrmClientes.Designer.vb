<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmClientes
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.LbText = New System.Windows.Forms.Label()
        Me.BtnServicio = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.LstCMaster = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LstClientes = New System.Windows.Forms.ListBox()
        Me.BtnBuscar = New System.Windows.Forms.Button()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CbTipo = New System.Windows.Forms.ComboBox()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.LbText)
        Me.Frame1.Controls.Add(Me.BtnServicio)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.GroupBox1)
        Me.Frame1.Controls.Add(Me.BtnBuscar)
        Me.Frame1.Controls.Add(Me.BtnAceptar)
        Me.Frame1.Location = New System.Drawing.Point(12, 21)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(713, 486)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'LbText
        '
        Me.LbText.AutoSize = True
        Me.LbText.Location = New System.Drawing.Point(21, 412)
        Me.LbText.Name = "LbText"
        Me.LbText.Size = New System.Drawing.Size(225, 13)
        Me.LbText.TabIndex = 11
        Me.LbText.Text = "Selecciona un cliente para dar servicio de alta"
        '
        'BtnServicio
        '
        Me.BtnServicio.Location = New System.Drawing.Point(181, 443)
        Me.BtnServicio.Name = "BtnServicio"
        Me.BtnServicio.Size = New System.Drawing.Size(117, 24)
        Me.BtnServicio.TabIndex = 10
        Me.BtnServicio.Text = "Añadir servicio"
        Me.BtnServicio.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Frame3)
        Me.Frame2.Controls.Add(Me.LstCMaster)
        Me.Frame2.Location = New System.Drawing.Point(400, 19)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(263, 378)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Clientes master Northwind"
        '
        'LstCMaster
        '
        Me.LstCMaster.FormattingEnabled = True
        Me.LstCMaster.Location = New System.Drawing.Point(15, 147)
        Me.LstCMaster.Name = "LstCMaster"
        Me.LstCMaster.Size = New System.Drawing.Size(228, 225)
        Me.LstCMaster.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LstClientes)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(247, 378)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Clientes de Noticias"
        '
        'LstClientes
        '
        Me.LstClientes.FormattingEnabled = True
        Me.LstClientes.Location = New System.Drawing.Point(6, 19)
        Me.LstClientes.Name = "LstClientes"
        Me.LstClientes.Size = New System.Drawing.Size(228, 342)
        Me.LstClientes.TabIndex = 1
        '
        'BtnBuscar
        '
        Me.BtnBuscar.Location = New System.Drawing.Point(24, 443)
        Me.BtnBuscar.Name = "BtnBuscar"
        Me.BtnBuscar.Size = New System.Drawing.Size(117, 24)
        Me.BtnBuscar.TabIndex = 6
        Me.BtnBuscar.Text = "Button1"
        Me.BtnBuscar.UseVisualStyleBackColor = True
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(470, 443)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(117, 24)
        Me.BtnAceptar.TabIndex = 5
        Me.BtnAceptar.Text = "Button1"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.CbTipo)
        Me.Frame3.Location = New System.Drawing.Point(11, 49)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(246, 51)
        Me.Frame3.TabIndex = 10
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Tipo de servicio"
        '
        'CbTipo
        '
        Me.CbTipo.FormattingEnabled = True
        Me.CbTipo.Location = New System.Drawing.Point(11, 19)
        Me.CbTipo.Name = "CbTipo"
        Me.CbTipo.Size = New System.Drawing.Size(212, 21)
        Me.CbTipo.TabIndex = 0
        '
        'FrmClientes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(753, 556)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmClientes"
        Me.Text = "FrmClientes"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnBuscar As System.Windows.Forms.Button
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstClientes As System.Windows.Forms.ListBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents LstCMaster As System.Windows.Forms.ListBox
    Friend WithEvents BtnServicio As System.Windows.Forms.Button
    Friend WithEvents LbText As System.Windows.Forms.Label
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbTipo As System.Windows.Forms.ComboBox
End Class
