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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_As = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio = New System.Windows.Forms.Button()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btn_Xml = New System.Windows.Forms.Button()
        Me.btn_Varios = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio2015 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.StatusStripCAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Mistral", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(17, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(877, 67)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "G R Á F I C O S"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_As
        '
        Me.btn_As.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_As.ForeColor = System.Drawing.Color.Gray
        Me.btn_As.Image = CType(resources.GetObject("btn_As.Image"), System.Drawing.Image)
        Me.btn_As.Location = New System.Drawing.Point(280, 94)
        Me.btn_As.Name = "btn_As"
        Me.btn_As.Size = New System.Drawing.Size(415, 91)
        Me.btn_As.TabIndex = 89
        Me.btn_As.UseVisualStyleBackColor = True
        '
        'btn_WelrodorLio
        '
        Me.btn_WelrodorLio.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio.Image = CType(resources.GetObject("btn_WelrodorLio.Image"), System.Drawing.Image)
        Me.btn_WelrodorLio.Location = New System.Drawing.Point(280, 328)
        Me.btn_WelrodorLio.Name = "btn_WelrodorLio"
        Me.btn_WelrodorLio.Size = New System.Drawing.Size(415, 91)
        Me.btn_WelrodorLio.TabIndex = 88
        Me.btn_WelrodorLio.UseVisualStyleBackColor = False
        Me.btn_WelrodorLio.Visible = False
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 90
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
        Me.StatusStripCAL4.Text = "V: 2024.02.01"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_Xml
        '
        Me.btn_Xml.Font = New System.Drawing.Font("Wide Latin", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Xml.ForeColor = System.Drawing.Color.OrangeRed
        Me.btn_Xml.Location = New System.Drawing.Point(12, 495)
        Me.btn_Xml.Name = "btn_Xml"
        Me.btn_Xml.Size = New System.Drawing.Size(191, 61)
        Me.btn_Xml.TabIndex = 91
        Me.btn_Xml.Text = "X M L"
        Me.btn_Xml.UseVisualStyleBackColor = True
        Me.btn_Xml.Visible = False
        '
        'btn_Varios
        '
        Me.btn_Varios.Font = New System.Drawing.Font("Wide Latin", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Varios.ForeColor = System.Drawing.Color.Gray
        Me.btn_Varios.Location = New System.Drawing.Point(12, 577)
        Me.btn_Varios.Name = "btn_Varios"
        Me.btn_Varios.Size = New System.Drawing.Size(202, 61)
        Me.btn_Varios.TabIndex = 92
        Me.btn_Varios.Text = "VARIOS"
        Me.btn_Varios.UseVisualStyleBackColor = True
        Me.btn_Varios.Visible = False
        '
        'btn_WelrodorLio2015
        '
        Me.btn_WelrodorLio2015.Font = New System.Drawing.Font("Wide Latin", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio2015.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio2015.Image = CType(resources.GetObject("btn_WelrodorLio2015.Image"), System.Drawing.Image)
        Me.btn_WelrodorLio2015.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio2015.Location = New System.Drawing.Point(280, 211)
        Me.btn_WelrodorLio2015.Name = "btn_WelrodorLio2015"
        Me.btn_WelrodorLio2015.Size = New System.Drawing.Size(415, 91)
        Me.btn_WelrodorLio2015.TabIndex = 93
        Me.btn_WelrodorLio2015.Text = "2015"
        Me.btn_WelrodorLio2015.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btn_WelrodorLio2015.UseVisualStyleBackColor = True
        Me.btn_WelrodorLio2015.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Wide Latin", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Maroon
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(280, 454)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(415, 91)
        Me.Button1.TabIndex = 94
        Me.Button1.Text = "2024"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btn_WelrodorLio2015)
        Me.Controls.Add(Me.btn_Varios)
        Me.Controls.Add(Me.btn_Xml)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.btn_As)
        Me.Controls.Add(Me.btn_WelrodorLio)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenu"
        Me.Text = "G R Á F I C O S   I L L U S T R A T O R"
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_As As System.Windows.Forms.Button
    Friend WithEvents btn_WelrodorLio As System.Windows.Forms.Button
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btn_Xml As System.Windows.Forms.Button
    Friend WithEvents btn_Varios As System.Windows.Forms.Button
    Friend WithEvents btn_WelrodorLio2015 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
