<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfiguracion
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
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.MtnModif = New System.Windows.Forms.Button()
        Me.BtnAddSrv = New System.Windows.Forms.Button()
        Me.CbServidores = New System.Windows.Forms.ComboBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas1 = New System.Windows.Forms.ComboBox()
        Me.Frame8.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.MtnModif)
        Me.Frame8.Controls.Add(Me.BtnAddSrv)
        Me.Frame8.Controls.Add(Me.CbServidores)
        Me.Frame8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame8.Location = New System.Drawing.Point(47, 40)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(455, 123)
        Me.Frame8.TabIndex = 14
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Servidor de Base de Datos Elvitra"
        '
        'MtnModif
        '
        Me.MtnModif.Location = New System.Drawing.Point(6, 92)
        Me.MtnModif.Name = "MtnModif"
        Me.MtnModif.Size = New System.Drawing.Size(163, 21)
        Me.MtnModif.TabIndex = 5
        Me.MtnModif.Text = "Ver datos detallados"
        Me.MtnModif.UseVisualStyleBackColor = True
        '
        'BtnAddSrv
        '
        Me.BtnAddSrv.Location = New System.Drawing.Point(286, 92)
        Me.BtnAddSrv.Name = "BtnAddSrv"
        Me.BtnAddSrv.Size = New System.Drawing.Size(163, 21)
        Me.BtnAddSrv.TabIndex = 4
        Me.BtnAddSrv.Text = "Añadir nuevo servidor"
        Me.BtnAddSrv.UseVisualStyleBackColor = True
        '
        'CbServidores
        '
        Me.CbServidores.BackColor = System.Drawing.Color.White
        Me.CbServidores.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbServidores.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbServidores.ForeColor = System.Drawing.Color.Black
        Me.CbServidores.Location = New System.Drawing.Point(42, 38)
        Me.CbServidores.Name = "CbServidores"
        Me.CbServidores.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbServidores.Size = New System.Drawing.Size(324, 21)
        Me.CbServidores.TabIndex = 3
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(545, 486)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(156, 36)
        Me.BtnAceptar.TabIndex = 15
        Me.BtnAceptar.Text = "Aceptar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.CbMaquinas1)
        Me.Frame2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame2.Location = New System.Drawing.Point(47, 223)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(455, 88)
        Me.Frame2.TabIndex = 16
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Máquina donde esta el transmisor"
        '
        'CbMaquinas1
        '
        Me.CbMaquinas1.BackColor = System.Drawing.Color.White
        Me.CbMaquinas1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas1.ForeColor = System.Drawing.Color.Black
        Me.CbMaquinas1.Location = New System.Drawing.Point(42, 38)
        Me.CbMaquinas1.Name = "CbMaquinas1"
        Me.CbMaquinas1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas1.Size = New System.Drawing.Size(324, 21)
        Me.CbMaquinas1.TabIndex = 3
        '
        'FrmConfiguracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 534)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame8)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConfiguracion"
        Me.Text = "FrmConfiguracion"
        Me.Frame8.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents MtnModif As System.Windows.Forms.Button
    Friend WithEvents BtnAddSrv As System.Windows.Forms.Button
    Public WithEvents CbServidores As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas1 As System.Windows.Forms.ComboBox
End Class
