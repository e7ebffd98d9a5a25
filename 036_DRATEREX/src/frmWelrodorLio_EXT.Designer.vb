<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio_EXT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio_EXT))
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.btn_Generar = New System.Windows.Forms.Button()
        Me.GroupBoxLIGAS = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lstLigas = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lstDespues = New System.Windows.Forms.CheckedListBox()
        Me.lstAhora = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_POR = New System.Windows.Forms.TextBox()
        Me.txt_FRA = New System.Windows.Forms.TextBox()
        Me.txt_ALE = New System.Windows.Forms.TextBox()
        Me.txt_ITA = New System.Windows.Forms.TextBox()
        Me.txt_ING = New System.Windows.Forms.TextBox()
        Me.cb_POR_sig = New System.Windows.Forms.ComboBox()
        Me.CB_POR = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cb_FRA_sig = New System.Windows.Forms.ComboBox()
        Me.cb_FRA = New System.Windows.Forms.ComboBox()
        Me.cb_ALE_sig = New System.Windows.Forms.ComboBox()
        Me.cb_ALE = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cb_ITA_sig = New System.Windows.Forms.ComboBox()
        Me.cb_ITA = New System.Windows.Forms.ComboBox()
        Me.cb_ING_sig = New System.Windows.Forms.ComboBox()
        Me.cb_ING = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_Plantilla = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL3_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cbTipoGrafico = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBoxLIGAS.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lstLog)
        Me.GroupBox5.Location = New System.Drawing.Point(17, 312)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(673, 386)
        Me.GroupBox5.TabIndex = 85
        Me.GroupBox5.TabStop = False
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(12, 14)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(650, 368)
        Me.lstLog.TabIndex = 0
        '
        'btn_Generar
        '
        Me.btn_Generar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar.Image = CType(resources.GetObject("btn_Generar.Image"), System.Drawing.Image)
        Me.btn_Generar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar.Location = New System.Drawing.Point(749, 664)
        Me.btn_Generar.Name = "btn_Generar"
        Me.btn_Generar.Size = New System.Drawing.Size(153, 34)
        Me.btn_Generar.TabIndex = 84
        Me.btn_Generar.Text = "Generar Gráfico"
        Me.btn_Generar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_Generar.UseVisualStyleBackColor = True
        '
        'GroupBoxLIGAS
        '
        Me.GroupBoxLIGAS.Controls.Add(Me.Label10)
        Me.GroupBoxLIGAS.Controls.Add(Me.lstLigas)
        Me.GroupBoxLIGAS.Location = New System.Drawing.Point(18, 54)
        Me.GroupBoxLIGAS.Name = "GroupBoxLIGAS"
        Me.GroupBoxLIGAS.Size = New System.Drawing.Size(215, 204)
        Me.GroupBoxLIGAS.TabIndex = 86
        Me.GroupBoxLIGAS.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(99, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Gráficos a emitir"
        '
        'lstLigas
        '
        Me.lstLigas.CheckOnClick = True
        Me.lstLigas.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLigas.FormattingEnabled = True
        Me.lstLigas.Location = New System.Drawing.Point(17, 40)
        Me.lstLigas.Name = "lstLigas"
        Me.lstLigas.Size = New System.Drawing.Size(181, 156)
        Me.lstLigas.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.lstDespues)
        Me.GroupBox3.Controls.Add(Me.lstAhora)
        Me.GroupBox3.Location = New System.Drawing.Point(525, 54)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(377, 204)
        Me.GroupBox3.TabIndex = 88
        Me.GroupBox3.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(193, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Gráficos emitidos"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Sacar ahora"
        '
        'lstDespues
        '
        Me.lstDespues.CheckOnClick = True
        Me.lstDespues.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDespues.FormattingEnabled = True
        Me.lstDespues.Location = New System.Drawing.Point(196, 44)
        Me.lstDespues.Name = "lstDespues"
        Me.lstDespues.Size = New System.Drawing.Size(181, 156)
        Me.lstDespues.TabIndex = 2
        '
        'lstAhora
        '
        Me.lstAhora.CheckOnClick = True
        Me.lstAhora.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAhora.FormattingEnabled = True
        Me.lstAhora.Location = New System.Drawing.Point(6, 44)
        Me.lstAhora.Name = "lstAhora"
        Me.lstAhora.Size = New System.Drawing.Size(181, 156)
        Me.lstAhora.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txt_POR)
        Me.GroupBox2.Controls.Add(Me.txt_FRA)
        Me.GroupBox2.Controls.Add(Me.txt_ALE)
        Me.GroupBox2.Controls.Add(Me.txt_ITA)
        Me.GroupBox2.Controls.Add(Me.txt_ING)
        Me.GroupBox2.Controls.Add(Me.cb_POR_sig)
        Me.GroupBox2.Controls.Add(Me.CB_POR)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.cb_FRA_sig)
        Me.GroupBox2.Controls.Add(Me.cb_FRA)
        Me.GroupBox2.Controls.Add(Me.cb_ALE_sig)
        Me.GroupBox2.Controls.Add(Me.cb_ALE)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.cb_ITA_sig)
        Me.GroupBox2.Controls.Add(Me.cb_ITA)
        Me.GroupBox2.Controls.Add(Me.cb_ING_sig)
        Me.GroupBox2.Controls.Add(Me.cb_ING)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(239, 54)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 204)
        Me.GroupBox2.TabIndex = 89
        Me.GroupBox2.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(227, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Última"
        '
        'txt_POR
        '
        Me.txt_POR.Enabled = False
        Me.txt_POR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_POR.Location = New System.Drawing.Point(230, 155)
        Me.txt_POR.Name = "txt_POR"
        Me.txt_POR.Size = New System.Drawing.Size(38, 20)
        Me.txt_POR.TabIndex = 22
        Me.txt_POR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_FRA
        '
        Me.txt_FRA.Enabled = False
        Me.txt_FRA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FRA.Location = New System.Drawing.Point(230, 128)
        Me.txt_FRA.Name = "txt_FRA"
        Me.txt_FRA.Size = New System.Drawing.Size(38, 20)
        Me.txt_FRA.TabIndex = 21
        Me.txt_FRA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ALE
        '
        Me.txt_ALE.Enabled = False
        Me.txt_ALE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ALE.Location = New System.Drawing.Point(230, 101)
        Me.txt_ALE.Name = "txt_ALE"
        Me.txt_ALE.Size = New System.Drawing.Size(38, 20)
        Me.txt_ALE.TabIndex = 20
        Me.txt_ALE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ITA
        '
        Me.txt_ITA.Enabled = False
        Me.txt_ITA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ITA.Location = New System.Drawing.Point(230, 74)
        Me.txt_ITA.Name = "txt_ITA"
        Me.txt_ITA.Size = New System.Drawing.Size(38, 20)
        Me.txt_ITA.TabIndex = 19
        Me.txt_ITA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ING
        '
        Me.txt_ING.Enabled = False
        Me.txt_ING.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ING.Location = New System.Drawing.Point(230, 47)
        Me.txt_ING.Name = "txt_ING"
        Me.txt_ING.Size = New System.Drawing.Size(38, 20)
        Me.txt_ING.TabIndex = 18
        Me.txt_ING.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cb_POR_sig
        '
        Me.cb_POR_sig.FormattingEnabled = True
        Me.cb_POR_sig.Location = New System.Drawing.Point(162, 154)
        Me.cb_POR_sig.Name = "cb_POR_sig"
        Me.cb_POR_sig.Size = New System.Drawing.Size(58, 21)
        Me.cb_POR_sig.TabIndex = 17
        '
        'CB_POR
        '
        Me.CB_POR.FormattingEnabled = True
        Me.CB_POR.Location = New System.Drawing.Point(94, 154)
        Me.CB_POR.Name = "CB_POR"
        Me.CB_POR.Size = New System.Drawing.Size(58, 21)
        Me.CB_POR.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(14, 155)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 15)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Portugal"
        '
        'cb_FRA_sig
        '
        Me.cb_FRA_sig.FormattingEnabled = True
        Me.cb_FRA_sig.Location = New System.Drawing.Point(162, 127)
        Me.cb_FRA_sig.Name = "cb_FRA_sig"
        Me.cb_FRA_sig.Size = New System.Drawing.Size(58, 21)
        Me.cb_FRA_sig.TabIndex = 13
        '
        'cb_FRA
        '
        Me.cb_FRA.FormattingEnabled = True
        Me.cb_FRA.Location = New System.Drawing.Point(94, 127)
        Me.cb_FRA.Name = "cb_FRA"
        Me.cb_FRA.Size = New System.Drawing.Size(58, 21)
        Me.cb_FRA.TabIndex = 12
        '
        'cb_ALE_sig
        '
        Me.cb_ALE_sig.FormattingEnabled = True
        Me.cb_ALE_sig.Location = New System.Drawing.Point(162, 100)
        Me.cb_ALE_sig.Name = "cb_ALE_sig"
        Me.cb_ALE_sig.Size = New System.Drawing.Size(58, 21)
        Me.cb_ALE_sig.TabIndex = 11
        '
        'cb_ALE
        '
        Me.cb_ALE.FormattingEnabled = True
        Me.cb_ALE.Location = New System.Drawing.Point(94, 100)
        Me.cb_ALE.Name = "cb_ALE"
        Me.cb_ALE.Size = New System.Drawing.Size(58, 21)
        Me.cb_ALE.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 15)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Francia"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(14, 101)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 15)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Alemania"
        '
        'cb_ITA_sig
        '
        Me.cb_ITA_sig.FormattingEnabled = True
        Me.cb_ITA_sig.Location = New System.Drawing.Point(162, 73)
        Me.cb_ITA_sig.Name = "cb_ITA_sig"
        Me.cb_ITA_sig.Size = New System.Drawing.Size(58, 21)
        Me.cb_ITA_sig.TabIndex = 7
        '
        'cb_ITA
        '
        Me.cb_ITA.FormattingEnabled = True
        Me.cb_ITA.Location = New System.Drawing.Point(94, 73)
        Me.cb_ITA.Name = "cb_ITA"
        Me.cb_ITA.Size = New System.Drawing.Size(58, 21)
        Me.cb_ITA.TabIndex = 6
        '
        'cb_ING_sig
        '
        Me.cb_ING_sig.FormattingEnabled = True
        Me.cb_ING_sig.Location = New System.Drawing.Point(162, 46)
        Me.cb_ING_sig.Name = "cb_ING_sig"
        Me.cb_ING_sig.Size = New System.Drawing.Size(58, 21)
        Me.cb_ING_sig.TabIndex = 5
        '
        'cb_ING
        '
        Me.cb_ING.FormattingEnabled = True
        Me.cb_ING.Location = New System.Drawing.Point(94, 46)
        Me.cb_ING.Name = "cb_ING"
        Me.cb_ING.Size = New System.Drawing.Size(58, 21)
        Me.cb_ING.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(159, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Siguiente"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(95, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Actual"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Italia"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Inglaterra"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_Plantilla)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Location = New System.Drawing.Point(18, 264)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(885, 50)
        Me.GroupBox4.TabIndex = 90
        Me.GroupBox4.TabStop = False
        '
        'txt_Plantilla
        '
        Me.txt_Plantilla.Location = New System.Drawing.Point(74, 16)
        Me.txt_Plantilla.Name = "txt_Plantilla"
        Me.txt_Plantilla.Size = New System.Drawing.Size(804, 20)
        Me.txt_Plantilla.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(9, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 15)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Plantilla"
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL3, Me.StatusStripCAL3_TEXT})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 91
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(150, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL3
        '
        Me.StatusStripCAL3.AutoSize = False
        Me.StatusStripCAL3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL3.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL3.Image = CType(resources.GetObject("StatusStripCAL3.Image"), System.Drawing.Image)
        Me.StatusStripCAL3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL3.Name = "StatusStripCAL3"
        Me.StatusStripCAL3.Size = New System.Drawing.Size(100, 17)
        Me.StatusStripCAL3.Text = "Fecha Gráfico"
        Me.StatusStripCAL3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL3_TEXT
        '
        Me.StatusStripCAL3_TEXT.AutoSize = False
        Me.StatusStripCAL3_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL3_TEXT.Name = "StatusStripCAL3_TEXT"
        Me.StatusStripCAL3_TEXT.Size = New System.Drawing.Size(300, 17)
        Me.StatusStripCAL3_TEXT.Text = "99/99/9999"
        Me.StatusStripCAL3_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.cbTipoGrafico)
        Me.GroupBox6.Location = New System.Drawing.Point(20, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(498, 48)
        Me.GroupBox6.TabIndex = 92
        Me.GroupBox6.TabStop = False
        '
        'cbTipoGrafico
        '
        Me.cbTipoGrafico.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTipoGrafico.FormattingEnabled = True
        Me.cbTipoGrafico.Location = New System.Drawing.Point(113, 17)
        Me.cbTipoGrafico.Name = "cbTipoGrafico"
        Me.cbTipoGrafico.Size = New System.Drawing.Size(213, 26)
        Me.cbTipoGrafico.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(6, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Tipo de Gráfico"
        '
        'frmWelrodorLio_EXT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBoxLIGAS)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.btn_Generar)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelrodorLio_EXT"
        Me.ShowInTaskbar = False
        Me.Text = "GRÁFICO ELRANEX LIGAS EXTRANJERAS"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBoxLIGAS.ResumeLayout(False)
        Me.GroupBoxLIGAS.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_Generar As System.Windows.Forms.Button
    Friend WithEvents GroupBoxLIGAS As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLigas As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_POR_sig As System.Windows.Forms.ComboBox
    Friend WithEvents CB_POR As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cb_FRA_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_FRA As System.Windows.Forms.ComboBox
    Friend WithEvents cb_ALE_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_ALE As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cb_ITA_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_ITA As System.Windows.Forms.ComboBox
    Friend WithEvents cb_ING_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_ING As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lstDespues As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstAhora As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Plantilla As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_POR As System.Windows.Forms.TextBox
    Friend WithEvents txt_FRA As System.Windows.Forms.TextBox
    Friend WithEvents txt_ALE As System.Windows.Forms.TextBox
    Friend WithEvents txt_ITA As System.Windows.Forms.TextBox
    Friend WithEvents txt_ING As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL3_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cbTipoGrafico As System.Windows.Forms.ComboBox
End Class
