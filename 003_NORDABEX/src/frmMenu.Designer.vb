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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btn_CNC_CSF = New System.Windows.Forms.Button()
        Me.btn_POP_PRF = New System.Windows.Forms.Button()
        Me.btn_CMP = New System.Windows.Forms.Button()
        Me.btn_DCO = New System.Windows.Forms.Button()
        Me.btn_CHECK_CSF = New System.Windows.Forms.Button()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btn_TCM = New System.Windows.Forms.Button()
        Me.btn_ALI = New System.Windows.Forms.Button()
        Me.btn_CRF = New System.Windows.Forms.Button()
        Me.btn_DCG = New System.Windows.Forms.Button()
        Me.btn_PF1 = New System.Windows.Forms.Button()
        Me.btn_RKG = New System.Windows.Forms.Button()
        Me.btn_QUI = New System.Windows.Forms.Button()
        Me.btn_TTV = New System.Windows.Forms.Button()
        Me.btn_PTV = New System.Windows.Forms.Button()
        Me.PictureBox_VPN = New System.Windows.Forms.PictureBox()
        Me.PictureBox_XML = New System.Windows.Forms.PictureBox()
        Me.btn_CCO = New System.Windows.Forms.Button()
        Me.Btn_XAN = New System.Windows.Forms.Button()
        Me.StatusStripCAL.SuspendLayout()
        CType(Me.PictureBox_VPN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_XML, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "hoja_CORREO_gris_50x24.png")
        Me.ImageList1.Images.SetKeyName(1, "hoja_FTP_gris_50x24.png")
        Me.ImageList1.Images.SetKeyName(2, "hoja_HTTP_gris_50x24.png")
        '
        'btn_CNC_CSF
        '
        Me.btn_CNC_CSF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CNC_CSF.ForeColor = System.Drawing.Color.Gray
        Me.btn_CNC_CSF.Image = CType(resources.GetObject("btn_CNC_CSF.Image"), System.Drawing.Image)
        Me.btn_CNC_CSF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CNC_CSF.Location = New System.Drawing.Point(48, 20)
        Me.btn_CNC_CSF.Name = "btn_CNC_CSF"
        Me.btn_CNC_CSF.Size = New System.Drawing.Size(350, 62)
        Me.btn_CNC_CSF.TabIndex = 34
        Me.btn_CNC_CSF.Text = "CALENDARIO Y CLASIFICACIONES"
        Me.btn_CNC_CSF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_CNC_CSF.UseVisualStyleBackColor = True
        '
        'btn_POP_PRF
        '
        Me.btn_POP_PRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_POP_PRF.ForeColor = System.Drawing.Color.Gray
        Me.btn_POP_PRF.Image = CType(resources.GetObject("btn_POP_PRF.Image"), System.Drawing.Image)
        Me.btn_POP_PRF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_POP_PRF.Location = New System.Drawing.Point(48, 100)
        Me.btn_POP_PRF.Name = "btn_POP_PRF"
        Me.btn_POP_PRF.Size = New System.Drawing.Size(350, 62)
        Me.btn_POP_PRF.TabIndex = 35
        Me.btn_POP_PRF.Text = "PREVIAS PARTIDOS EN DIRECTO"
        Me.btn_POP_PRF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_POP_PRF.UseVisualStyleBackColor = True
        '
        'btn_CMP
        '
        Me.btn_CMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CMP.ForeColor = System.Drawing.Color.Gray
        Me.btn_CMP.Image = CType(resources.GetObject("btn_CMP.Image"), System.Drawing.Image)
        Me.btn_CMP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CMP.Location = New System.Drawing.Point(537, 110)
        Me.btn_CMP.Name = "btn_CMP"
        Me.btn_CMP.Size = New System.Drawing.Size(350, 62)
        Me.btn_CMP.TabIndex = 36
        Me.btn_CMP.Text = "DATOS DE COMPETICIÓN"
        Me.btn_CMP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_CMP.UseVisualStyleBackColor = True
        '
        'btn_DCO
        '
        Me.btn_DCO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DCO.ForeColor = System.Drawing.Color.Gray
        Me.btn_DCO.Image = CType(resources.GetObject("btn_DCO.Image"), System.Drawing.Image)
        Me.btn_DCO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_DCO.Location = New System.Drawing.Point(537, 460)
        Me.btn_DCO.Name = "btn_DCO"
        Me.btn_DCO.Size = New System.Drawing.Size(350, 62)
        Me.btn_DCO.TabIndex = 37
        Me.btn_DCO.Text = "RANKING TENIS, CICLISMO"
        Me.btn_DCO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_DCO.UseVisualStyleBackColor = True
        '
        'btn_CHECK_CSF
        '
        Me.btn_CHECK_CSF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CHECK_CSF.ForeColor = System.Drawing.Color.Gray
        Me.btn_CHECK_CSF.Image = CType(resources.GetObject("btn_CHECK_CSF.Image"), System.Drawing.Image)
        Me.btn_CHECK_CSF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CHECK_CSF.Location = New System.Drawing.Point(537, 20)
        Me.btn_CHECK_CSF.Name = "btn_CHECK_CSF"
        Me.btn_CHECK_CSF.Size = New System.Drawing.Size(350, 62)
        Me.btn_CHECK_CSF.TabIndex = 38
        Me.btn_CHECK_CSF.Text = "CHEQUEAR CLASIFICACIONES"
        Me.btn_CHECK_CSF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_CHECK_CSF.UseVisualStyleBackColor = True
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 73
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
        Me.StatusStripCAL4.Text = "versión 2016.06.30"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_TCM
        '
        Me.btn_TCM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_TCM.ForeColor = System.Drawing.Color.Gray
        Me.btn_TCM.Image = CType(resources.GetObject("btn_TCM.Image"), System.Drawing.Image)
        Me.btn_TCM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_TCM.Location = New System.Drawing.Point(537, 200)
        Me.btn_TCM.Name = "btn_TCM"
        Me.btn_TCM.Size = New System.Drawing.Size(350, 62)
        Me.btn_TCM.TabIndex = 74
        Me.btn_TCM.Text = "TODAS LAS COMPETICIONES"
        Me.btn_TCM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_TCM.UseVisualStyleBackColor = True
        '
        'btn_ALI
        '
        Me.btn_ALI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ALI.ForeColor = System.Drawing.Color.Gray
        Me.btn_ALI.Image = CType(resources.GetObject("btn_ALI.Image"), System.Drawing.Image)
        Me.btn_ALI.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_ALI.Location = New System.Drawing.Point(48, 264)
        Me.btn_ALI.Name = "btn_ALI"
        Me.btn_ALI.Size = New System.Drawing.Size(350, 62)
        Me.btn_ALI.TabIndex = 75
        Me.btn_ALI.Text = "ALIAS DE EQUIPO / COMPETICIÓN "
        Me.btn_ALI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_ALI.UseVisualStyleBackColor = True
        '
        'btn_CRF
        '
        Me.btn_CRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CRF.ForeColor = System.Drawing.Color.Gray
        Me.btn_CRF.Image = CType(resources.GetObject("btn_CRF.Image"), System.Drawing.Image)
        Me.btn_CRF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CRF.Location = New System.Drawing.Point(48, 181)
        Me.btn_CRF.Name = "btn_CRF"
        Me.btn_CRF.Size = New System.Drawing.Size(350, 62)
        Me.btn_CRF.TabIndex = 76
        Me.btn_CRF.Text = "CARRUSEL"
        Me.btn_CRF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_CRF.UseVisualStyleBackColor = True
        '
        'btn_DCG
        '
        Me.btn_DCG.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DCG.ForeColor = System.Drawing.Color.Gray
        Me.btn_DCG.Image = CType(resources.GetObject("btn_DCG.Image"), System.Drawing.Image)
        Me.btn_DCG.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_DCG.Location = New System.Drawing.Point(537, 290)
        Me.btn_DCG.Name = "btn_DCG"
        Me.btn_DCG.Size = New System.Drawing.Size(350, 62)
        Me.btn_DCG.TabIndex = 77
        Me.btn_DCG.Text = "PICHICHI EN DIRECTO"
        Me.btn_DCG.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_DCG.UseVisualStyleBackColor = True
        '
        'btn_PF1
        '
        Me.btn_PF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_PF1.ForeColor = System.Drawing.Color.Gray
        Me.btn_PF1.Image = CType(resources.GetObject("btn_PF1.Image"), System.Drawing.Image)
        Me.btn_PF1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_PF1.Location = New System.Drawing.Point(48, 346)
        Me.btn_PF1.Name = "btn_PF1"
        Me.btn_PF1.Size = New System.Drawing.Size(350, 62)
        Me.btn_PF1.TabIndex = 78
        Me.btn_PF1.Text = "PARTIDOS FINALIZADOS"
        Me.btn_PF1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_PF1.UseVisualStyleBackColor = True
        Me.btn_PF1.Visible = False
        '
        'btn_RKG
        '
        Me.btn_RKG.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RKG.ForeColor = System.Drawing.Color.Gray
        Me.btn_RKG.Image = CType(resources.GetObject("btn_RKG.Image"), System.Drawing.Image)
        Me.btn_RKG.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RKG.Location = New System.Drawing.Point(537, 380)
        Me.btn_RKG.Name = "btn_RKG"
        Me.btn_RKG.Size = New System.Drawing.Size(350, 62)
        Me.btn_RKG.TabIndex = 79
        Me.btn_RKG.Text = "RANKING Y ESTADÍSTICAS"
        Me.btn_RKG.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_RKG.UseVisualStyleBackColor = True
        '
        'btn_QUI
        '
        Me.btn_QUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_QUI.ForeColor = System.Drawing.Color.Gray
        Me.btn_QUI.Image = CType(resources.GetObject("btn_QUI.Image"), System.Drawing.Image)
        Me.btn_QUI.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_QUI.Location = New System.Drawing.Point(48, 427)
        Me.btn_QUI.Name = "btn_QUI"
        Me.btn_QUI.Size = New System.Drawing.Size(350, 62)
        Me.btn_QUI.TabIndex = 80
        Me.btn_QUI.Text = "QUINIELA"
        Me.btn_QUI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_QUI.UseVisualStyleBackColor = True
        '
        'btn_TTV
        '
        Me.btn_TTV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_TTV.ForeColor = System.Drawing.Color.Gray
        Me.btn_TTV.Image = CType(resources.GetObject("btn_TTV.Image"), System.Drawing.Image)
        Me.btn_TTV.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_TTV.Location = New System.Drawing.Point(537, 545)
        Me.btn_TTV.Name = "btn_TTV"
        Me.btn_TTV.Size = New System.Drawing.Size(350, 62)
        Me.btn_TTV.TabIndex = 81
        Me.btn_TTV.Text = "PAÍSES, TELEVISIONES Y ZONAS"
        Me.btn_TTV.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_TTV.UseVisualStyleBackColor = True
        '
        'btn_PTV
        '
        Me.btn_PTV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_PTV.ForeColor = System.Drawing.Color.Gray
        Me.btn_PTV.Image = CType(resources.GetObject("btn_PTV.Image"), System.Drawing.Image)
        Me.btn_PTV.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_PTV.Location = New System.Drawing.Point(48, 508)
        Me.btn_PTV.Name = "btn_PTV"
        Me.btn_PTV.Size = New System.Drawing.Size(350, 62)
        Me.btn_PTV.TabIndex = 82
        Me.btn_PTV.Text = "PROGRAMACIÓN TELEVISIÓN"
        Me.btn_PTV.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_PTV.UseVisualStyleBackColor = True
        '
        'PictureBox_VPN
        '
        Me.PictureBox_VPN.Image = CType(resources.GetObject("PictureBox_VPN.Image"), System.Drawing.Image)
        Me.PictureBox_VPN.Location = New System.Drawing.Point(12, 682)
        Me.PictureBox_VPN.Name = "PictureBox_VPN"
        Me.PictureBox_VPN.Size = New System.Drawing.Size(35, 19)
        Me.PictureBox_VPN.TabIndex = 83
        Me.PictureBox_VPN.TabStop = False
        Me.PictureBox_VPN.Visible = False
        '
        'PictureBox_XML
        '
        Me.PictureBox_XML.Image = CType(resources.GetObject("PictureBox_XML.Image"), System.Drawing.Image)
        Me.PictureBox_XML.Location = New System.Drawing.Point(67, 682)
        Me.PictureBox_XML.Name = "PictureBox_XML"
        Me.PictureBox_XML.Size = New System.Drawing.Size(35, 19)
        Me.PictureBox_XML.TabIndex = 84
        Me.PictureBox_XML.TabStop = False
        Me.PictureBox_XML.Visible = False
        '
        'btn_CCO
        '
        Me.btn_CCO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CCO.ForeColor = System.Drawing.Color.Gray
        Me.btn_CCO.Image = CType(resources.GetObject("btn_CCO.Image"), System.Drawing.Image)
        Me.btn_CCO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CCO.Location = New System.Drawing.Point(537, 627)
        Me.btn_CCO.Name = "btn_CCO"
        Me.btn_CCO.Size = New System.Drawing.Size(350, 62)
        Me.btn_CCO.TabIndex = 85
        Me.btn_CCO.Text = "Listas de Competiciones (CCO)"
        Me.btn_CCO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_CCO.UseVisualStyleBackColor = True
        '
        'Btn_XAN
        '
        Me.Btn_XAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_XAN.ForeColor = System.Drawing.Color.Gray
        Me.Btn_XAN.Image = CType(resources.GetObject("Btn_XAN.Image"), System.Drawing.Image)
        Me.Btn_XAN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_XAN.Location = New System.Drawing.Point(48, 594)
        Me.Btn_XAN.Name = "Btn_XAN"
        Me.Btn_XAN.Size = New System.Drawing.Size(350, 62)
        Me.Btn_XAN.TabIndex = 86
        Me.Btn_XAN.Text = "XML Temporadas Anteriores"
        Me.Btn_XAN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_XAN.UseVisualStyleBackColor = True
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Btn_XAN)
        Me.Controls.Add(Me.btn_CCO)
        Me.Controls.Add(Me.PictureBox_XML)
        Me.Controls.Add(Me.PictureBox_VPN)
        Me.Controls.Add(Me.btn_PTV)
        Me.Controls.Add(Me.btn_TTV)
        Me.Controls.Add(Me.btn_QUI)
        Me.Controls.Add(Me.btn_RKG)
        Me.Controls.Add(Me.btn_PF1)
        Me.Controls.Add(Me.btn_DCG)
        Me.Controls.Add(Me.btn_CRF)
        Me.Controls.Add(Me.btn_ALI)
        Me.Controls.Add(Me.btn_TCM)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.btn_CHECK_CSF)
        Me.Controls.Add(Me.btn_DCO)
        Me.Controls.Add(Me.btn_CMP)
        Me.Controls.Add(Me.btn_POP_PRF)
        Me.Controls.Add(Me.btn_CNC_CSF)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenu"
        Me.Text = "X M L"
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        CType(Me.PictureBox_VPN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_XML, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btn_CNC_CSF As System.Windows.Forms.Button
    Friend WithEvents btn_POP_PRF As System.Windows.Forms.Button
    Friend WithEvents btn_CMP As System.Windows.Forms.Button
    Friend WithEvents btn_DCO As System.Windows.Forms.Button
    Friend WithEvents btn_CHECK_CSF As System.Windows.Forms.Button
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btn_TCM As System.Windows.Forms.Button
    Friend WithEvents btn_ALI As System.Windows.Forms.Button
    Friend WithEvents btn_CRF As System.Windows.Forms.Button
    Friend WithEvents btn_DCG As System.Windows.Forms.Button
    Friend WithEvents btn_PF1 As System.Windows.Forms.Button
    Friend WithEvents btn_RKG As System.Windows.Forms.Button
    Friend WithEvents btn_QUI As System.Windows.Forms.Button
    Friend WithEvents btn_TTV As System.Windows.Forms.Button
    Friend WithEvents btn_PTV As System.Windows.Forms.Button
    Friend WithEvents PictureBox_VPN As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_XML As System.Windows.Forms.PictureBox
    Friend WithEvents btn_CCO As System.Windows.Forms.Button
    Friend WithEvents Btn_XAN As System.Windows.Forms.Button

End Class
