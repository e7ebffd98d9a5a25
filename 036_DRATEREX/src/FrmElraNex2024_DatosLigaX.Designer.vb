<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmElraNex2024_DatosLigaX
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
        Me.FrameAle = New System.Windows.Forms.GroupBox()
        Me.dgvPRO_ALE = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_ALE = New System.Windows.Forms.DataGridView()
        Me.dgvRes_ALE = New System.Windows.Forms.DataGridView()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.Frame_FRA = New System.Windows.Forms.GroupBox()
        Me.dgvPro_FRA = New System.Windows.Forms.DataGridView()
        Me.dgvClf_FRA = New System.Windows.Forms.DataGridView()
        Me.dgvRes_FRA = New System.Windows.Forms.DataGridView()
        Me.FrameITA = New System.Windows.Forms.GroupBox()
        Me.dgvPro_ITA = New System.Windows.Forms.DataGridView()
        Me.dgvClf_ITA = New System.Windows.Forms.DataGridView()
        Me.dgvRes_ITA = New System.Windows.Forms.DataGridView()
        Me.FrameING = New System.Windows.Forms.GroupBox()
        Me.dgvPro_ING = New System.Windows.Forms.DataGridView()
        Me.dgvClf_ING = New System.Windows.Forms.DataGridView()
        Me.dgvRes_ING = New System.Windows.Forms.DataGridView()
        Me.Frame_LFE = New System.Windows.Forms.GroupBox()
        Me.dgvPro_LFE = New System.Windows.Forms.DataGridView()
        Me.dgvClf_LFE = New System.Windows.Forms.DataGridView()
        Me.dgvRes_LFE = New System.Windows.Forms.DataGridView()
        Me.FrameCH = New System.Windows.Forms.GroupBox()
        Me.dgvPro_CHA = New System.Windows.Forms.DataGridView()
        Me.dgvClf_CHA = New System.Windows.Forms.DataGridView()
        Me.dgvRes_CHA = New System.Windows.Forms.DataGridView()
        Me.FrameLEU = New System.Windows.Forms.GroupBox()
        Me.dgvPro_LEU = New System.Windows.Forms.DataGridView()
        Me.dgvClf_LEU = New System.Windows.Forms.DataGridView()
        Me.dgvRes_LEU = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvPro_CON = New System.Windows.Forms.DataGridView()
        Me.dgvClf_CON = New System.Windows.Forms.DataGridView()
        Me.dgvRes_CON = New System.Windows.Forms.DataGridView()
        Me.FramePOR = New System.Windows.Forms.GroupBox()
        Me.dgvPro_POR = New System.Windows.Forms.DataGridView()
        Me.dgvClf_POR = New System.Windows.Forms.DataGridView()
        Me.dgvRes_POR = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.FrameAle.SuspendLayout()
        CType(Me.dgvPRO_ALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_ALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_ALE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame_FRA.SuspendLayout()
        CType(Me.dgvPro_FRA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClf_FRA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_FRA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameITA.SuspendLayout()
        CType(Me.dgvPro_ITA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClf_ITA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_ITA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameING.SuspendLayout()
        CType(Me.dgvPro_ING, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClf_ING, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_ING, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame_LFE.SuspendLayout()
        CType(Me.dgvPro_LFE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClf_LFE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_LFE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameCH.SuspendLayout()
        CType(Me.dgvPro_CHA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClf_CHA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_CHA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameLEU.SuspendLayout()
        CType(Me.dgvPro_LEU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClf_LEU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_LEU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvPro_CON, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClf_CON, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_CON, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FramePOR.SuspendLayout()
        CType(Me.dgvPro_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvClf_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'FrameAle
        Me.FrameAle.Controls.Add(Me.dgvPRO_ALE)
        Me.FrameAle.Controls.Add(Me.dgvCLF_ALE)
        Me.FrameAle.Controls.Add(Me.dgvRes_ALE)
        Me.FrameAle.Location = New System.Drawing.Point(12, -1)
        Me.FrameAle.Name = "FrameAle"
        Me.FrameAle.Size = New System.Drawing.Size(456, 772)
        Me.FrameAle.TabIndex = 0
        Me.FrameAle.TabStop = False
        Me.FrameAle.Text = "Liga Alemana"
        'dgvPRO_ALE
        Me.dgvPRO_ALE.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPRO_ALE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_ALE.Location = New System.Drawing.Point(232, 19)
        Me.dgvPRO_ALE.Name = "dgvPRO_ALE"
        Me.dgvPRO_ALE.RowHeadersVisible = False
        Me.dgvPRO_ALE.Size = New System.Drawing.Size(220, 267)
        Me.dgvPRO_ALE.TabIndex = 52
        'dgvCLF_ALE
        Me.dgvCLF_ALE.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvCLF_ALE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_ALE.Location = New System.Drawing.Point(6, 292)
        Me.dgvCLF_ALE.Name = "dgvCLF_ALE"
        Me.dgvCLF_ALE.RowHeadersVisible = False
        Me.dgvCLF_ALE.Size = New System.Drawing.Size(446, 467)
        Me.dgvCLF_ALE.TabIndex = 50
        'dgvRes_ALE
        Me.dgvRes_ALE.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_ALE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_ALE.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_ALE.Name = "dgvRes_ALE"
        Me.dgvRes_ALE.RowHeadersVisible = False
        Me.dgvRes_ALE.Size = New System.Drawing.Size(220, 267)
        Me.dgvRes_ALE.TabIndex = 49
        'BtnSalir
        Me.BtnSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSalir.Location = New System.Drawing.Point(1864, 1025)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(43, 25)
        Me.BtnSalir.TabIndex = 1
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = True
        'Frame_FRA
        Me.Frame_FRA.Controls.Add(Me.dgvPro_FRA)
        Me.Frame_FRA.Controls.Add(Me.dgvClf_FRA)
        Me.Frame_FRA.Controls.Add(Me.dgvRes_FRA)
        Me.Frame_FRA.Location = New System.Drawing.Point(474, -1)
        Me.Frame_FRA.Name = "Frame_FRA"
        Me.Frame_FRA.Size = New System.Drawing.Size(460, 772)
        Me.Frame_FRA.TabIndex = 2
        Me.Frame_FRA.TabStop = False
        Me.Frame_FRA.Text = "Liga Francesa"
        'dgvPro_FRA
        Me.dgvPro_FRA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPro_FRA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPro_FRA.Location = New System.Drawing.Point(232, 19)
        Me.dgvPro_FRA.Name = "dgvPro_FRA"
        Me.dgvPro_FRA.RowHeadersVisible = False
        Me.dgvPro_FRA.Size = New System.Drawing.Size(220, 267)
        Me.dgvPro_FRA.TabIndex = 52
        'dgvClf_FRA
        Me.dgvClf_FRA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvClf_FRA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf_FRA.Location = New System.Drawing.Point(6, 292)
        Me.dgvClf_FRA.Name = "dgvClf_FRA"
        Me.dgvClf_FRA.RowHeadersVisible = False
        Me.dgvClf_FRA.Size = New System.Drawing.Size(446, 467)
        Me.dgvClf_FRA.TabIndex = 50
        'dgvRes_FRA
        Me.dgvRes_FRA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_FRA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_FRA.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_FRA.Name = "dgvRes_FRA"
        Me.dgvRes_FRA.RowHeadersVisible = False
        Me.dgvRes_FRA.Size = New System.Drawing.Size(220, 267)
        Me.dgvRes_FRA.TabIndex = 49
        'FrameITA
        Me.FrameITA.Controls.Add(Me.dgvPro_ITA)
        Me.FrameITA.Controls.Add(Me.dgvClf_ITA)
        Me.FrameITA.Controls.Add(Me.dgvRes_ITA)
        Me.FrameITA.Location = New System.Drawing.Point(1406, -1)
        Me.FrameITA.Name = "FrameITA"
        Me.FrameITA.Size = New System.Drawing.Size(460, 772)
        Me.FrameITA.TabIndex = 3
        Me.FrameITA.TabStop = False
        Me.FrameITA.Text = "Liga Italiana"
        'dgvPro_ITA
        Me.dgvPro_ITA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPro_ITA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPro_ITA.Location = New System.Drawing.Point(232, 19)
        Me.dgvPro_ITA.Name = "dgvPro_ITA"
        Me.dgvPro_ITA.RowHeadersVisible = False
        Me.dgvPro_ITA.Size = New System.Drawing.Size(220, 267)
        Me.dgvPro_ITA.TabIndex = 52
        'dgvClf_ITA
        Me.dgvClf_ITA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvClf_ITA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf_ITA.Location = New System.Drawing.Point(6, 292)
        Me.dgvClf_ITA.Name = "dgvClf_ITA"
        Me.dgvClf_ITA.RowHeadersVisible = False
        Me.dgvClf_ITA.Size = New System.Drawing.Size(446, 467)
        Me.dgvClf_ITA.TabIndex = 50
        'dgvRes_ITA
        Me.dgvRes_ITA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_ITA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_ITA.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_ITA.Name = "dgvRes_ITA"
        Me.dgvRes_ITA.RowHeadersVisible = False
        Me.dgvRes_ITA.Size = New System.Drawing.Size(220, 267)
        Me.dgvRes_ITA.TabIndex = 49
        'FrameING
        Me.FrameING.Controls.Add(Me.dgvPro_ING)
        Me.FrameING.Controls.Add(Me.dgvClf_ING)
        Me.FrameING.Controls.Add(Me.dgvRes_ING)
        Me.FrameING.Location = New System.Drawing.Point(940, -1)
        Me.FrameING.Name = "FrameING"
        Me.FrameING.Size = New System.Drawing.Size(460, 772)
        Me.FrameING.TabIndex = 4
        Me.FrameING.TabStop = False
        Me.FrameING.Text = "Liga Inglesa"
        'dgvPro_ING
        Me.dgvPro_ING.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPro_ING.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPro_ING.Location = New System.Drawing.Point(232, 19)
        Me.dgvPro_ING.Name = "dgvPro_ING"
        Me.dgvPro_ING.RowHeadersVisible = False
        Me.dgvPro_ING.Size = New System.Drawing.Size(220, 267)
        Me.dgvPro_ING.TabIndex = 52
        'dgvClf_ING
        Me.dgvClf_ING.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvClf_ING.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf_ING.Location = New System.Drawing.Point(6, 292)
        Me.dgvClf_ING.Name = "dgvClf_ING"
        Me.dgvClf_ING.RowHeadersVisible = False
        Me.dgvClf_ING.Size = New System.Drawing.Size(446, 467)
        Me.dgvClf_ING.TabIndex = 50
        'dgvRes_ING
        Me.dgvRes_ING.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_ING.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_ING.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_ING.Name = "dgvRes_ING"
        Me.dgvRes_ING.RowHeadersVisible = False
        Me.dgvRes_ING.Size = New System.Drawing.Size(220, 267)
        Me.dgvRes_ING.TabIndex = 49
        'Frame_LFE
        Me.Frame_LFE.Controls.Add(Me.dgvPro_LFE)
        Me.Frame_LFE.Controls.Add(Me.dgvClf_LFE)
        Me.Frame_LFE.Controls.Add(Me.dgvRes_LFE)
        Me.Frame_LFE.Location = New System.Drawing.Point(12, 777)
        Me.Frame_LFE.Name = "Frame_LFE"
        Me.Frame_LFE.Size = New System.Drawing.Size(456, 273)
        Me.Frame_LFE.TabIndex = 5
        Me.Frame_LFE.TabStop = False
        Me.Frame_LFE.Text = "Liga Femenina"
        'dgvPro_LFE
        Me.dgvPro_LFE.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPro_LFE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPro_LFE.Location = New System.Drawing.Point(230, 19)
        Me.dgvPro_LFE.Name = "dgvPro_LFE"
        Me.dgvPro_LFE.RowHeadersVisible = False
        Me.dgvPro_LFE.Size = New System.Drawing.Size(220, 112)
        Me.dgvPro_LFE.TabIndex = 52
        'dgvClf_LFE
        Me.dgvClf_LFE.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvClf_LFE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf_LFE.Location = New System.Drawing.Point(6, 137)
        Me.dgvClf_LFE.Name = "dgvClf_LFE"
        Me.dgvClf_LFE.RowHeadersVisible = False
        Me.dgvClf_LFE.Size = New System.Drawing.Size(444, 130)
        Me.dgvClf_LFE.TabIndex = 51
        'dgvRes_LFE
        Me.dgvRes_LFE.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_LFE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_LFE.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_LFE.Name = "dgvRes_LFE"
        Me.dgvRes_LFE.RowHeadersVisible = False
        Me.dgvRes_LFE.Size = New System.Drawing.Size(220, 112)
        Me.dgvRes_LFE.TabIndex = 50
        'FrameCH
        Me.FrameCH.Controls.Add(Me.dgvPro_CHA)
        Me.FrameCH.Controls.Add(Me.dgvClf_CHA)
        Me.FrameCH.Controls.Add(Me.dgvRes_CHA)
        Me.FrameCH.Location = New System.Drawing.Point(474, 777)
        Me.FrameCH.Name = "FrameCH"
        Me.FrameCH.Size = New System.Drawing.Size(456, 273)
        Me.FrameCH.TabIndex = 53
        Me.FrameCH.TabStop = False
        Me.FrameCH.Text = "Champions"
        'dgvPro_CHA
        Me.dgvPro_CHA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPro_CHA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPro_CHA.Location = New System.Drawing.Point(230, 19)
        Me.dgvPro_CHA.Name = "dgvPro_CHA"
        Me.dgvPro_CHA.RowHeadersVisible = False
        Me.dgvPro_CHA.Size = New System.Drawing.Size(220, 112)
        Me.dgvPro_CHA.TabIndex = 52
        'dgvClf_CHA
        Me.dgvClf_CHA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvClf_CHA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf_CHA.Location = New System.Drawing.Point(6, 137)
        Me.dgvClf_CHA.Name = "dgvClf_CHA"
        Me.dgvClf_CHA.RowHeadersVisible = False
        Me.dgvClf_CHA.Size = New System.Drawing.Size(444, 130)
        Me.dgvClf_CHA.TabIndex = 51
        'dgvRes_CHA
        Me.dgvRes_CHA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_CHA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_CHA.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_CHA.Name = "dgvRes_CHA"
        Me.dgvRes_CHA.RowHeadersVisible = False
        Me.dgvRes_CHA.Size = New System.Drawing.Size(220, 112)
        Me.dgvRes_CHA.TabIndex = 50
        'FrameLEU
        Me.FrameLEU.Controls.Add(Me.dgvPro_LEU)
        Me.FrameLEU.Controls.Add(Me.dgvClf_LEU)
        Me.FrameLEU.Controls.Add(Me.dgvRes_LEU)
        Me.FrameLEU.Location = New System.Drawing.Point(940, 777)
        Me.FrameLEU.Name = "FrameLEU"
        Me.FrameLEU.Size = New System.Drawing.Size(456, 273)
        Me.FrameLEU.TabIndex = 54
        Me.FrameLEU.TabStop = False
        Me.FrameLEU.Text = "Liga Europa"
        'dgvPro_LEU
        Me.dgvPro_LEU.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPro_LEU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPro_LEU.Location = New System.Drawing.Point(230, 19)
        Me.dgvPro_LEU.Name = "dgvPro_LEU"
        Me.dgvPro_LEU.RowHeadersVisible = False
        Me.dgvPro_LEU.Size = New System.Drawing.Size(220, 112)
        Me.dgvPro_LEU.TabIndex = 52
        'dgvClf_LEU
        Me.dgvClf_LEU.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvClf_LEU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf_LEU.Location = New System.Drawing.Point(6, 137)
        Me.dgvClf_LEU.Name = "dgvClf_LEU"
        Me.dgvClf_LEU.RowHeadersVisible = False
        Me.dgvClf_LEU.Size = New System.Drawing.Size(444, 130)
        Me.dgvClf_LEU.TabIndex = 51
        'dgvRes_LEU
        Me.dgvRes_LEU.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_LEU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_LEU.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_LEU.Name = "dgvRes_LEU"
        Me.dgvRes_LEU.RowHeadersVisible = False
        Me.dgvRes_LEU.Size = New System.Drawing.Size(220, 112)
        Me.dgvRes_LEU.TabIndex = 50
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.dgvPro_CON)
        Me.GroupBox1.Controls.Add(Me.dgvClf_CON)
        Me.GroupBox1.Controls.Add(Me.dgvRes_CON)
        Me.GroupBox1.Location = New System.Drawing.Point(1399, 777)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(459, 273)
        Me.GroupBox1.TabIndex = 55
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Liga Conferencia"
        'dgvPro_CON
        Me.dgvPro_CON.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPro_CON.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPro_CON.Location = New System.Drawing.Point(230, 19)
        Me.dgvPro_CON.Name = "dgvPro_CON"
        Me.dgvPro_CON.RowHeadersVisible = False
        Me.dgvPro_CON.Size = New System.Drawing.Size(220, 112)
        Me.dgvPro_CON.TabIndex = 52
        'dgvClf_CON
        Me.dgvClf_CON.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvClf_CON.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf_CON.Location = New System.Drawing.Point(6, 137)
        Me.dgvClf_CON.Name = "dgvClf_CON"
        Me.dgvClf_CON.RowHeadersVisible = False
        Me.dgvClf_CON.Size = New System.Drawing.Size(444, 130)
        Me.dgvClf_CON.TabIndex = 51
        'dgvRes_CON
        Me.dgvRes_CON.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_CON.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_CON.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_CON.Name = "dgvRes_CON"
        Me.dgvRes_CON.RowHeadersVisible = False
        Me.dgvRes_CON.Size = New System.Drawing.Size(220, 112)
        Me.dgvRes_CON.TabIndex = 50
        'FramePOR
        Me.FramePOR.Controls.Add(Me.dgvPro_POR)
        Me.FramePOR.Controls.Add(Me.dgvClf_POR)
        Me.FramePOR.Controls.Add(Me.dgvRes_POR)
        Me.FramePOR.Location = New System.Drawing.Point(1405, 113)
        Me.FramePOR.Name = "FramePOR"
        Me.FramePOR.Size = New System.Drawing.Size(460, 772)
        Me.FramePOR.TabIndex = 53
        Me.FramePOR.TabStop = False
        Me.FramePOR.Text = "Liga Portuguesa"
        'dgvPro_POR
        Me.dgvPro_POR.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvPro_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPro_POR.Location = New System.Drawing.Point(232, 19)
        Me.dgvPro_POR.Name = "dgvPro_POR"
        Me.dgvPro_POR.RowHeadersVisible = False
        Me.dgvPro_POR.Size = New System.Drawing.Size(220, 267)
        Me.dgvPro_POR.TabIndex = 52
        'dgvClf_POR
        Me.dgvClf_POR.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvClf_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf_POR.Location = New System.Drawing.Point(6, 292)
        Me.dgvClf_POR.Name = "dgvClf_POR"
        Me.dgvClf_POR.RowHeadersVisible = False
        Me.dgvClf_POR.Size = New System.Drawing.Size(446, 467)
        Me.dgvClf_POR.TabIndex = 50
        'dgvRes_POR
        Me.dgvRes_POR.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRes_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_POR.Location = New System.Drawing.Point(6, 19)
        Me.dgvRes_POR.Name = "dgvRes_POR"
        Me.dgvRes_POR.RowHeadersVisible = False
        Me.dgvRes_POR.Size = New System.Drawing.Size(220, 267)
        Me.dgvRes_POR.TabIndex = 49
        'Button1
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(1871, 873)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(43, 63)
        Me.Button1.TabIndex = 56
        Me.Button1.Text = "Ver Portugal"
        Me.Button1.UseVisualStyleBackColor = True
        'FrmElraNex2024_DatosLigaX
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1919, 1061)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.FramePOR)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FrameLEU)
        Me.Controls.Add(Me.FrameCH)
        Me.Controls.Add(Me.Frame_LFE)
        Me.Controls.Add(Me.FrameING)
        Me.Controls.Add(Me.FrameITA)
        Me.Controls.Add(Me.Frame_FRA)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.FrameAle)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmElraNex2024_DatosLigaX"
        Me.FrameAle.ResumeLayout(False)
        CType(Me.dgvPRO_ALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_ALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_ALE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame_FRA.ResumeLayout(False)
        CType(Me.dgvPro_FRA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClf_FRA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_FRA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameITA.ResumeLayout(False)
        CType(Me.dgvPro_ITA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClf_ITA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_ITA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameING.ResumeLayout(False)
        CType(Me.dgvPro_ING, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClf_ING, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_ING, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame_LFE.ResumeLayout(False)
        CType(Me.dgvPro_LFE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClf_LFE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_LFE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameCH.ResumeLayout(False)
        CType(Me.dgvPro_CHA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClf_CHA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_CHA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameLEU.ResumeLayout(False)
        CType(Me.dgvPro_LEU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClf_LEU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_LEU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvPro_CON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClf_CON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_CON, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FramePOR.ResumeLayout(False)
        CType(Me.dgvPro_POR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvClf_POR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_POR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FrameAle As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSalir As System.Windows.Forms.Button
    Friend WithEvents dgvPRO_ALE As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCLF_ALE As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_ALE As System.Windows.Forms.DataGridView
    Friend WithEvents Frame_FRA As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPro_FRA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvClf_FRA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_FRA As System.Windows.Forms.DataGridView
    Friend WithEvents FrameITA As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPro_ITA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvClf_ITA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_ITA As System.Windows.Forms.DataGridView
    Friend WithEvents FrameING As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPro_ING As System.Windows.Forms.DataGridView
    Friend WithEvents dgvClf_ING As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_ING As System.Windows.Forms.DataGridView
    Friend WithEvents Frame_LFE As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPro_LFE As System.Windows.Forms.DataGridView
    Friend WithEvents dgvClf_LFE As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_LFE As System.Windows.Forms.DataGridView
    Friend WithEvents FrameCH As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPro_CHA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvClf_CHA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_CHA As System.Windows.Forms.DataGridView
    Friend WithEvents FrameLEU As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPro_LEU As System.Windows.Forms.DataGridView
    Friend WithEvents dgvClf_LEU As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_LEU As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPro_CON As System.Windows.Forms.DataGridView
    Friend WithEvents dgvClf_CON As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_CON As System.Windows.Forms.DataGridView
    Friend WithEvents FramePOR As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPro_POR As System.Windows.Forms.DataGridView
    Friend WithEvents dgvClf_POR As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_POR As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
