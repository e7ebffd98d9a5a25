<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMedalleroHistorico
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.TxtBronce = New System.Windows.Forms.TextBox()
        Me.TxtPlata = New System.Windows.Forms.TextBox()
        Me.TxtOro = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CbPais = New System.Windows.Forms.ComboBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CbOlimpiada = New System.Windows.Forms.ComboBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.cbVista = New System.Windows.Forms.ComboBox()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.CbPais2 = New System.Windows.Forms.ComboBox()
        Me.Frame4.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.DG1)
        Me.Frame4.Location = New System.Drawing.Point(25, 313)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(746, 284)
        Me.Frame4.TabIndex = 40
        Me.Frame4.TabStop = False
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(702, 244)
        Me.DG1.TabIndex = 0
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.btnXml)
        Me.Frame5.Controls.Add(Me.Frame3)
        Me.Frame5.Controls.Add(Me.Frame2)
        Me.Frame5.Controls.Add(Me.Frame1)
        Me.Frame5.Controls.Add(Me.BtnAceptar)
        Me.Frame5.Location = New System.Drawing.Point(25, 78)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(746, 229)
        Me.Frame5.TabIndex = 41
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Vista por Olimpiada"
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.Color.Coral
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.ForeColor = System.Drawing.Color.White
        Me.btnXml.Location = New System.Drawing.Point(20, 193)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(141, 23)
        Me.btnXml.TabIndex = 40
        Me.btnXml.Text = "XML (archivo JOG)"
        Me.btnXml.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.TxtBronce)
        Me.Frame3.Controls.Add(Me.TxtPlata)
        Me.Frame3.Controls.Add(Me.TxtOro)
        Me.Frame3.Controls.Add(Me.Label3)
        Me.Frame3.Controls.Add(Me.Label2)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Location = New System.Drawing.Point(392, 19)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(271, 157)
        Me.Frame3.TabIndex = 8
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Medallas ganadas por "
        '
        'TxtBronce
        '
        Me.TxtBronce.Location = New System.Drawing.Point(89, 117)
        Me.TxtBronce.Name = "TxtBronce"
        Me.TxtBronce.Size = New System.Drawing.Size(43, 20)
        Me.TxtBronce.TabIndex = 5
        '
        'TxtPlata
        '
        Me.TxtPlata.Location = New System.Drawing.Point(89, 79)
        Me.TxtPlata.Name = "TxtPlata"
        Me.TxtPlata.Size = New System.Drawing.Size(43, 20)
        Me.TxtPlata.TabIndex = 4
        '
        'TxtOro
        '
        Me.TxtOro.Location = New System.Drawing.Point(89, 41)
        Me.TxtOro.Name = "TxtOro"
        Me.TxtOro.Size = New System.Drawing.Size(43, 20)
        Me.TxtOro.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Plata"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Bronce"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Oro"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.CbPais)
        Me.Frame2.Location = New System.Drawing.Point(20, 88)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(282, 56)
        Me.Frame2.TabIndex = 7
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Selecciona Pais"
        '
        'CbPais
        '
        Me.CbPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbPais.FormattingEnabled = True
        Me.CbPais.Location = New System.Drawing.Point(18, 19)
        Me.CbPais.Name = "CbPais"
        Me.CbPais.Size = New System.Drawing.Size(251, 24)
        Me.CbPais.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CbOlimpiada)
        Me.Frame1.Location = New System.Drawing.Point(16, 19)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(286, 63)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona Olimpiada"
        '
        'CbOlimpiada
        '
        Me.CbOlimpiada.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbOlimpiada.FormattingEnabled = True
        Me.CbOlimpiada.Location = New System.Drawing.Point(18, 19)
        Me.CbOlimpiada.Name = "CbOlimpiada"
        Me.CbOlimpiada.Size = New System.Drawing.Size(251, 24)
        Me.CbOlimpiada.TabIndex = 1
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(452, 182)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(211, 34)
        Me.BtnAceptar.TabIndex = 5
        Me.BtnAceptar.Text = "Actualizar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.cbVista)
        Me.Frame6.Location = New System.Drawing.Point(25, 12)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(354, 60)
        Me.Frame6.TabIndex = 42
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Elegir vista"
        '
        'cbVista
        '
        Me.cbVista.FormattingEnabled = True
        Me.cbVista.Location = New System.Drawing.Point(16, 19)
        Me.cbVista.Name = "cbVista"
        Me.cbVista.Size = New System.Drawing.Size(308, 21)
        Me.cbVista.TabIndex = 0
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.CbPais2)
        Me.Frame7.Location = New System.Drawing.Point(491, 12)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(354, 60)
        Me.Frame7.TabIndex = 43
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Elegir pais"
        '
        'CbPais2
        '
        Me.CbPais2.FormattingEnabled = True
        Me.CbPais2.Location = New System.Drawing.Point(16, 19)
        Me.CbPais2.Name = "CbPais2"
        Me.CbPais2.Size = New System.Drawing.Size(308, 21)
        Me.CbPais2.TabIndex = 0
        '
        'FrmMedalleroHistorico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMedalleroHistorico"
        Me.Text = "Medallero Historico"
        Me.Frame4.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtBronce As System.Windows.Forms.TextBox
    Friend WithEvents TxtPlata As System.Windows.Forms.TextBox
    Friend WithEvents TxtOro As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents CbPais As System.Windows.Forms.ComboBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents CbOlimpiada As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents cbVista As System.Windows.Forms.ComboBox
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents CbPais2 As System.Windows.Forms.ComboBox
End Class
