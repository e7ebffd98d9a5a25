<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCargarPartidos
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
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CbFase = New System.Windows.Forms.ComboBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.cbJor = New System.Windows.Forms.ComboBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.LstPartidos = New System.Windows.Forms.CheckedListBox()
        Me.BtcSalir = New System.Windows.Forms.Button()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.GroupBox8)
        Me.Frame1.Location = New System.Drawing.Point(29, 28)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(652, 85)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona Competición - Equipo"
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.CbFase)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.Location = New System.Drawing.Point(288, 19)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(148, 47)
        Me.Frame3.TabIndex = 13
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Fase"
        '
        'CbFase
        '
        Me.CbFase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbFase.FormattingEnabled = True
        Me.CbFase.Location = New System.Drawing.Point(6, 18)
        Me.CbFase.MaxDropDownItems = 40
        Me.CbFase.Name = "CbFase"
        Me.CbFase.Size = New System.Drawing.Size(122, 23)
        Me.CbFase.TabIndex = 0
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.cbJor)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.Location = New System.Drawing.Point(505, 19)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(112, 47)
        Me.Frame5.TabIndex = 12
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Jornada"
        '
        'cbJor
        '
        Me.cbJor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJor.FormattingEnabled = True
        Me.cbJor.Location = New System.Drawing.Point(6, 18)
        Me.cbJor.MaxDropDownItems = 40
        Me.cbJor.Name = "cbJor"
        Me.cbJor.Size = New System.Drawing.Size(78, 23)
        Me.cbJor.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cbCom)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(15, 19)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(243, 47)
        Me.GroupBox8.TabIndex = 11
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Competición"
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(6, 18)
        Me.cbCom.MaxDropDownItems = 40
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(228, 23)
        Me.cbCom.TabIndex = 0
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.LstPartidos)
        Me.Frame4.Location = New System.Drawing.Point(29, 141)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(398, 457)
        Me.Frame4.TabIndex = 6
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Partidos"
        '
        'LstPartidos
        '
        Me.LstPartidos.CheckOnClick = True
        Me.LstPartidos.FormattingEnabled = True
        Me.LstPartidos.Location = New System.Drawing.Point(16, 19)
        Me.LstPartidos.Name = "LstPartidos"
        Me.LstPartidos.Size = New System.Drawing.Size(371, 424)
        Me.LstPartidos.TabIndex = 0
        '
        'BtcSalir
        '
        Me.BtcSalir.Location = New System.Drawing.Point(29, 616)
        Me.BtcSalir.Name = "BtcSalir"
        Me.BtcSalir.Size = New System.Drawing.Size(113, 28)
        Me.BtcSalir.TabIndex = 7
        Me.BtcSalir.Text = "Salir"
        Me.BtcSalir.UseVisualStyleBackColor = True
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(687, 605)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(151, 28)
        Me.BtnAceptar.TabIndex = 8
        Me.BtnAceptar.Text = "Procesar partidos"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'FrmCargarPartidos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 656)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.BtcSalir)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmCargarPartidos"
        Me.Text = "FrmCargarPartidos"
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbFase As System.Windows.Forms.ComboBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents cbJor As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents LstPartidos As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtcSalir As System.Windows.Forms.Button
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
End Class
