Partial Class frmWelrodorLio2015_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle68 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle69 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle70 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle71 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle72 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle73 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle74 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle75 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle76 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle77 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle78 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle79 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle80 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle81 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle82 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_ESP_PaginaCompleta))
        Dim DataGridViewCellStyle83 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle84 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle85 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle86 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvRES1 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF1 = New System.Windows.Forms.DataGridView()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.dgvPRO1 = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_Jor1 = New System.Windows.Forms.TextBox()
        Me.btn_Res1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btn_Prox1 = New System.Windows.Forms.Button()
        Me.txt_ProxJor1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgvEST_FAL_JUG_JOR = New System.Windows.Forms.DataGridView()
        Me.dgvEST_REM_JUG_JOR = New System.Windows.Forms.DataGridView()
        Me.dgvEST_FAL_EQU_JOR = New System.Windows.Forms.DataGridView()
        Me.dgvEST_FAL_EQU_ACU = New System.Windows.Forms.DataGridView()
        Me.dgvEST_FAL_JUG_ACU = New System.Windows.Forms.DataGridView()
        Me.dgvEST_REM_JUG_ACU = New System.Windows.Forms.DataGridView()
        Me.dgvEST_REM_EQU_ACU = New System.Windows.Forms.DataGridView()
        Me.dgvEST_REM_EQU_JOR = New System.Windows.Forms.DataGridView()
        Me.dgvEST_PAR_EQU_ACU = New System.Windows.Forms.DataGridView()
        Me.dgvEST_PAR_JUG_ACU = New System.Windows.Forms.DataGridView()
        Me.dgvEST_PAR_EQU_JOR = New System.Windows.Forms.DataGridView()
        Me.dgvEST_PAR_JUG_JOR = New System.Windows.Forms.DataGridView()
        Me.lbl_ProxJor2 = New System.Windows.Forms.Label()
        Me.btn_Prox2 = New System.Windows.Forms.Button()
        Me.txt_ProxJor2 = New System.Windows.Forms.TextBox()
        Me.lbl_Prox2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btn_Res2 = New System.Windows.Forms.Button()
        Me.txt_Jor2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dgvPRO2 = New System.Windows.Forms.DataGridView()
        Me.dgvRES2 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF2 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF2_CAB = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCLF1 = New System.Windows.Forms.GroupBox()
        Me.txt_FasCLF1 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF1 = New System.Windows.Forms.TextBox()
        Me.dgvCLF1_CAB = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCLF2 = New System.Windows.Forms.GroupBox()
        Me.FrameLCON = New System.Windows.Forms.GroupBox()
        Me.txt_Com_CON = New System.Windows.Forms.TextBox()
        Me.txt_ProxJor_CON = New System.Windows.Forms.TextBox()
        Me.dgvPRO_CON = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_CON = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_CON = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_CON = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Jor_CON = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.dgvCLF_CON = New System.Windows.Forms.DataGridView()
        Me.dgvRES_con = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF2 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF2 = New System.Windows.Forms.TextBox()
        Me.GroupBoxRES2 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxPRO2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBoxEST = New System.Windows.Forms.GroupBox()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idSeasonElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_CargarGarbeto = New System.Windows.Forms.ToolStripButton()
        Me.btn_Generar_Modelo1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Modelo2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Modelo3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBoxCLF2B = New System.Windows.Forms.GroupBox()
        Me.txt_FasCLF2b5 = New System.Windows.Forms.TextBox()
        Me.txt_Com2b5 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF2b5 = New System.Windows.Forms.TextBox()
        Me.GroupBoxRES2b5 = New System.Windows.Forms.GroupBox()
        Me.chkFecha5 = New System.Windows.Forms.CheckBox()
        Me.dgvRES2B5 = New System.Windows.Forms.DataGridView()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txt_Jor2B5 = New System.Windows.Forms.TextBox()
        Me.btn_Res2B5 = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.dgvCLF2B5 = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF2b4 = New System.Windows.Forms.TextBox()
        Me.txt_FasCLF2b3 = New System.Windows.Forms.TextBox()
        Me.txt_FasCLF2b2 = New System.Windows.Forms.TextBox()
        Me.txt_FasCLF2b1 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF2b4 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF2b3 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF2b2 = New System.Windows.Forms.TextBox()
        Me.txt_Com2b1 = New System.Windows.Forms.TextBox()
        Me.txt_Com2b4 = New System.Windows.Forms.TextBox()
        Me.txt_Com2b3 = New System.Windows.Forms.TextBox()
        Me.txt_Com2b2 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF2b1 = New System.Windows.Forms.TextBox()
        Me.GroupBoxRES2b4 = New System.Windows.Forms.GroupBox()
        Me.chkFecha4 = New System.Windows.Forms.CheckBox()
        Me.dgvRES2B4 = New System.Windows.Forms.DataGridView()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_Jor2B4 = New System.Windows.Forms.TextBox()
        Me.btn_Res2B4 = New System.Windows.Forms.Button()
        Me.GroupBoxRES2b3 = New System.Windows.Forms.GroupBox()
        Me.chkFecha3 = New System.Windows.Forms.CheckBox()
        Me.dgvRES2B3 = New System.Windows.Forms.DataGridView()
        Me.txt_Jor2B3 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btn_Res2B3 = New System.Windows.Forms.Button()
        Me.GroupBoxRES2b2 = New System.Windows.Forms.GroupBox()
        Me.chkFecha2 = New System.Windows.Forms.CheckBox()
        Me.dgvRES2B2 = New System.Windows.Forms.DataGridView()
        Me.btn_Res2B2 = New System.Windows.Forms.Button()
        Me.txt_Jor2B2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBoxRES2b1 = New System.Windows.Forms.GroupBox()
        Me.chkFecha1 = New System.Windows.Forms.CheckBox()
        Me.dgvRES2B1 = New System.Windows.Forms.DataGridView()
        Me.label50 = New System.Windows.Forms.Label()
        Me.txt_Jor2B1 = New System.Windows.Forms.TextBox()
        Me.btn_Res2B1 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dgvCLF2B4 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF2B3 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF2B2 = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dgvCLF2B1 = New System.Windows.Forms.DataGridView()
        Me.GroupBoxGOL = New System.Windows.Forms.GroupBox()
        Me.dgvEST_GOL_JUG_ACU = New System.Windows.Forms.DataGridView()
        Me.GroupBoxQUI = New System.Windows.Forms.GroupBox()
        Me.txt_ComQui = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txt_JorQui = New System.Windows.Forms.TextBox()
        Me.dgvQUI = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCIFRAS = New System.Windows.Forms.GroupBox()
        Me.dgvCIFRAS = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCUADRO = New System.Windows.Forms.GroupBox()
        Me.FrameCh = New System.Windows.Forms.GroupBox()
        Me.FrameLEU = New System.Windows.Forms.GroupBox()
        Me.txt_Com_LEU = New System.Windows.Forms.TextBox()
        Me.txt_ProxJor_LEU = New System.Windows.Forms.TextBox()
        Me.dgvPRO_LEU = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_LEU = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_LEU = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_LEU = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txt_Jor_LEU = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.dgvCLF_LEU = New System.Windows.Forms.DataGridView()
        Me.dgvRes_LEU = New System.Windows.Forms.DataGridView()
        Me.txt_Com_CHA = New System.Windows.Forms.TextBox()
        Me.txt_ProxJor_CHA = New System.Windows.Forms.TextBox()
        Me.dgvPRO_CHA = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_CHA = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_CHA = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_CHA = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txt_Jor_CHA = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.dgvCLF_CHA = New System.Windows.Forms.DataGridView()
        Me.dgvRes_CHA = New System.Windows.Forms.DataGridView()
        Me.GroupLFemenina = New System.Windows.Forms.GroupBox()
        Me.txt_Com_LFE = New System.Windows.Forms.TextBox()
        Me.txt_ProxJor_LFE = New System.Windows.Forms.TextBox()
        Me.dgvPRO_LFE = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_LFE = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_LFE = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_LFE = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txt_Jor_LFE = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.dgvCLF_LFE = New System.Windows.Forms.DataGridView()
        Me.dgvRes_LFE = New System.Windows.Forms.DataGridView()
        Me.GroupLigaInglesa = New System.Windows.Forms.GroupBox()
        Me.txt_ProxJor_ING = New System.Windows.Forms.TextBox()
        Me.dgvPRO_ING = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_ING = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_ING = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_ING = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txt_Jor_ING = New System.Windows.Forms.TextBox()
        Me.btn_Res_ING = New System.Windows.Forms.Button()
        Me.dgvCLF_ING = New System.Windows.Forms.DataGridView()
        Me.dgvRes_ING = New System.Windows.Forms.DataGridView()
        Me.GroupLigaItaliana = New System.Windows.Forms.GroupBox()
        Me.txt_ProxJor_ITA = New System.Windows.Forms.TextBox()
        Me.dgvPRO_ITA = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_ITA = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_ITA = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_ITA = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_Jor_ITA = New System.Windows.Forms.TextBox()
        Me.btn_Res_ITA = New System.Windows.Forms.Button()
        Me.dgvCLF_ITA = New System.Windows.Forms.DataGridView()
        Me.dgvRes_ITA = New System.Windows.Forms.DataGridView()
        Me.dgvCUADRO = New System.Windows.Forms.DataGridView()
        Me.ImageListAYU = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupLigaFrancesa = New System.Windows.Forms.GroupBox()
        Me.GroupLigaAlemana = New System.Windows.Forms.GroupBox()
        Me.txt_ProxJor_ALE = New System.Windows.Forms.TextBox()
        Me.dgvPRO_ALE = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_ALE = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_ALE = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_ALE = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txt_Jor_ALE = New System.Windows.Forms.TextBox()
        Me.btn_Res_ALE = New System.Windows.Forms.Button()
        Me.dgvCLF_ALE = New System.Windows.Forms.DataGridView()
        Me.dgvRes_ALE = New System.Windows.Forms.DataGridView()
        Me.txt_ProxJor_FRA = New System.Windows.Forms.TextBox()
        Me.dgvPRO_FRA = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_FRA = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_FRA = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_FRA = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txt_Jor_FRA = New System.Windows.Forms.TextBox()
        Me.btn_Res_FRA = New System.Windows.Forms.Button()
        Me.dgvCLF_FRA = New System.Windows.Forms.DataGridView()
        Me.dgvRes_FRA = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.GroupLigaPortuguesa = New System.Windows.Forms.GroupBox()
        Me.txt_ProxJor_POR = New System.Windows.Forms.TextBox()
        Me.dgvPRO_POR = New System.Windows.Forms.DataGridView()
        Me.dgvCLF_CAB_POR = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF_POR = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF_POR = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txt_Jor_POR = New System.Windows.Forms.TextBox()
        Me.btn_Res_POR = New System.Windows.Forms.Button()
        Me.dgvCLF_POR = New System.Windows.Forms.DataGridView()
        Me.dgvRes_POR = New System.Windows.Forms.DataGridView()
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPRO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_FAL_JUG_JOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_REM_JUG_JOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_FAL_EQU_JOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_FAL_EQU_ACU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_FAL_JUG_ACU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_REM_JUG_ACU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_REM_EQU_ACU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_REM_EQU_JOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_PAR_EQU_ACU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_PAR_JUG_ACU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_PAR_EQU_JOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST_PAR_JUG_JOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPRO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRES2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2_CAB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCLF1.SuspendLayout()
        CType(Me.dgvCLF1_CAB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCLF2.SuspendLayout()
        Me.FrameLCON.SuspendLayout()
        CType(Me.dgvPRO_CON, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_CON, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CON, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRES_con, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2.SuspendLayout()
        Me.GroupBoxPRO2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBoxEST.SuspendLayout()
        Me.ToolStripGRA.SuspendLayout()
        Me.GroupBoxCLF2B.SuspendLayout()
        Me.GroupBoxRES2b5.SuspendLayout()
        CType(Me.dgvRES2B5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2B5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2b4.SuspendLayout()
        CType(Me.dgvRES2B4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2b3.SuspendLayout()
        CType(Me.dgvRES2B3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2b2.SuspendLayout()
        CType(Me.dgvRES2B2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2b1.SuspendLayout()
        CType(Me.dgvRES2B1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2B4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2B3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2B2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2B1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxGOL.SuspendLayout()
        CType(Me.dgvEST_GOL_JUG_ACU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxQUI.SuspendLayout()
        CType(Me.dgvQUI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCIFRAS.SuspendLayout()
        CType(Me.dgvCIFRAS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCUADRO.SuspendLayout()
        Me.FrameCh.SuspendLayout()
        Me.FrameLEU.SuspendLayout()
        CType(Me.dgvPRO_LEU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_LEU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_LEU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_LEU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPRO_CHA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_CHA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CHA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_CHA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLFemenina.SuspendLayout()
        CType(Me.dgvPRO_LFE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_LFE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_LFE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_LFE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLigaInglesa.SuspendLayout()
        CType(Me.dgvPRO_ING, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_ING, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_ING, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_ING, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLigaItaliana.SuspendLayout()
        CType(Me.dgvPRO_ITA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_ITA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_ITA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_ITA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCUADRO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLigaFrancesa.SuspendLayout()
        Me.GroupLigaAlemana.SuspendLayout()
        CType(Me.dgvPRO_ALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_ALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_ALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_ALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPRO_FRA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_FRA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_FRA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_FRA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupLigaPortuguesa.SuspendLayout()
        CType(Me.dgvPRO_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_CAB_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRes_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvRES1
        '
        Me.dgvRES1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES1.Location = New System.Drawing.Point(10, 27)
        Me.dgvRES1.Name = "dgvRES1"
        Me.dgvRES1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES1.Size = New System.Drawing.Size(304, 179)
        Me.dgvRES1.TabIndex = 0
        '
        'dgvCLF1
        '
        Me.dgvCLF1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF1.Enabled = False
        Me.dgvCLF1.Location = New System.Drawing.Point(344, 35)
        Me.dgvCLF1.Name = "dgvCLF1"
        Me.dgvCLF1.Size = New System.Drawing.Size(917, 387)
        Me.dgvCLF1.TabIndex = 1
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(1283, 747)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(115, 43)
        Me.lstLog.TabIndex = 3
        '
        'dgvPRO1
        '
        Me.dgvPRO1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO1.Location = New System.Drawing.Point(9, 235)
        Me.dgvPRO1.Name = "dgvPRO1"
        Me.dgvPRO1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO1.Size = New System.Drawing.Size(304, 179)
        Me.dgvPRO1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(7, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "PRIMERA DIVISIÓN"
        '
        'txt_Jor1
        '
        Me.txt_Jor1.Location = New System.Drawing.Point(241, 7)
        Me.txt_Jor1.Name = "txt_Jor1"
        Me.txt_Jor1.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor1.TabIndex = 7
        '
        'btn_Res1
        '
        Me.btn_Res1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res1.Location = New System.Drawing.Point(281, 8)
        Me.btn_Res1.Name = "btn_Res1"
        Me.btn_Res1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res1.TabIndex = 8
        Me.btn_Res1.Text = ">>"
        Me.btn_Res1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(187, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Jornada"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(186, 217)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Jornada"
        '
        'btn_Prox1
        '
        Me.btn_Prox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Prox1.Location = New System.Drawing.Point(280, 214)
        Me.btn_Prox1.Name = "btn_Prox1"
        Me.btn_Prox1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Prox1.TabIndex = 12
        Me.btn_Prox1.Text = ">>"
        Me.btn_Prox1.UseVisualStyleBackColor = True
        '
        'txt_ProxJor1
        '
        Me.txt_ProxJor1.Location = New System.Drawing.Point(240, 213)
        Me.txt_ProxJor1.Name = "txt_ProxJor1"
        Me.txt_ProxJor1.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor1.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 216)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "PRÓXIMA JORNADA"
        '
        'dgvEST_FAL_JUG_JOR
        '
        Me.dgvEST_FAL_JUG_JOR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_FAL_JUG_JOR.Location = New System.Drawing.Point(6, 31)
        Me.dgvEST_FAL_JUG_JOR.Name = "dgvEST_FAL_JUG_JOR"
        DataGridViewCellStyle68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle68.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_FAL_JUG_JOR.RowsDefaultCellStyle = DataGridViewCellStyle68
        Me.dgvEST_FAL_JUG_JOR.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_FAL_JUG_JOR.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_FAL_JUG_JOR.TabIndex = 15
        '
        'dgvEST_REM_JUG_JOR
        '
        Me.dgvEST_REM_JUG_JOR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_REM_JUG_JOR.Location = New System.Drawing.Point(6, 31)
        Me.dgvEST_REM_JUG_JOR.Name = "dgvEST_REM_JUG_JOR"
        DataGridViewCellStyle69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle69.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_REM_JUG_JOR.RowsDefaultCellStyle = DataGridViewCellStyle69
        Me.dgvEST_REM_JUG_JOR.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_REM_JUG_JOR.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_REM_JUG_JOR.TabIndex = 14
        '
        'dgvEST_FAL_EQU_JOR
        '
        Me.dgvEST_FAL_EQU_JOR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_FAL_EQU_JOR.Location = New System.Drawing.Point(6, 145)
        Me.dgvEST_FAL_EQU_JOR.Name = "dgvEST_FAL_EQU_JOR"
        DataGridViewCellStyle70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle70.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_FAL_EQU_JOR.RowsDefaultCellStyle = DataGridViewCellStyle70
        Me.dgvEST_FAL_EQU_JOR.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_FAL_EQU_JOR.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_FAL_EQU_JOR.TabIndex = 16
        '
        'dgvEST_FAL_EQU_ACU
        '
        Me.dgvEST_FAL_EQU_ACU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_FAL_EQU_ACU.Location = New System.Drawing.Point(112, 145)
        Me.dgvEST_FAL_EQU_ACU.Name = "dgvEST_FAL_EQU_ACU"
        DataGridViewCellStyle71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle71.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_FAL_EQU_ACU.RowsDefaultCellStyle = DataGridViewCellStyle71
        Me.dgvEST_FAL_EQU_ACU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_FAL_EQU_ACU.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_FAL_EQU_ACU.TabIndex = 19
        '
        'dgvEST_FAL_JUG_ACU
        '
        Me.dgvEST_FAL_JUG_ACU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_FAL_JUG_ACU.Location = New System.Drawing.Point(112, 31)
        Me.dgvEST_FAL_JUG_ACU.Name = "dgvEST_FAL_JUG_ACU"
        DataGridViewCellStyle72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle72.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_FAL_JUG_ACU.RowsDefaultCellStyle = DataGridViewCellStyle72
        Me.dgvEST_FAL_JUG_ACU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_FAL_JUG_ACU.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_FAL_JUG_ACU.TabIndex = 18
        '
        'dgvEST_REM_JUG_ACU
        '
        Me.dgvEST_REM_JUG_ACU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_REM_JUG_ACU.Location = New System.Drawing.Point(112, 31)
        Me.dgvEST_REM_JUG_ACU.Name = "dgvEST_REM_JUG_ACU"
        DataGridViewCellStyle73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle73.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_REM_JUG_ACU.RowsDefaultCellStyle = DataGridViewCellStyle73
        Me.dgvEST_REM_JUG_ACU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_REM_JUG_ACU.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_REM_JUG_ACU.TabIndex = 17
        '
        'dgvEST_REM_EQU_ACU
        '
        Me.dgvEST_REM_EQU_ACU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_REM_EQU_ACU.Location = New System.Drawing.Point(112, 145)
        Me.dgvEST_REM_EQU_ACU.Name = "dgvEST_REM_EQU_ACU"
        DataGridViewCellStyle74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle74.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_REM_EQU_ACU.RowsDefaultCellStyle = DataGridViewCellStyle74
        Me.dgvEST_REM_EQU_ACU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_REM_EQU_ACU.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_REM_EQU_ACU.TabIndex = 21
        '
        'dgvEST_REM_EQU_JOR
        '
        Me.dgvEST_REM_EQU_JOR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_REM_EQU_JOR.Location = New System.Drawing.Point(6, 145)
        Me.dgvEST_REM_EQU_JOR.Name = "dgvEST_REM_EQU_JOR"
        DataGridViewCellStyle75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle75.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_REM_EQU_JOR.RowsDefaultCellStyle = DataGridViewCellStyle75
        Me.dgvEST_REM_EQU_JOR.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_REM_EQU_JOR.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_REM_EQU_JOR.TabIndex = 20
        '
        'dgvEST_PAR_EQU_ACU
        '
        Me.dgvEST_PAR_EQU_ACU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_PAR_EQU_ACU.Location = New System.Drawing.Point(112, 145)
        Me.dgvEST_PAR_EQU_ACU.Name = "dgvEST_PAR_EQU_ACU"
        DataGridViewCellStyle76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle76.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_PAR_EQU_ACU.RowsDefaultCellStyle = DataGridViewCellStyle76
        Me.dgvEST_PAR_EQU_ACU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_PAR_EQU_ACU.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_PAR_EQU_ACU.TabIndex = 27
        '
        'dgvEST_PAR_JUG_ACU
        '
        Me.dgvEST_PAR_JUG_ACU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_PAR_JUG_ACU.Location = New System.Drawing.Point(112, 31)
        Me.dgvEST_PAR_JUG_ACU.Name = "dgvEST_PAR_JUG_ACU"
        DataGridViewCellStyle77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle77.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_PAR_JUG_ACU.RowsDefaultCellStyle = DataGridViewCellStyle77
        Me.dgvEST_PAR_JUG_ACU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_PAR_JUG_ACU.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_PAR_JUG_ACU.TabIndex = 26
        '
        'dgvEST_PAR_EQU_JOR
        '
        Me.dgvEST_PAR_EQU_JOR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_PAR_EQU_JOR.Location = New System.Drawing.Point(6, 145)
        Me.dgvEST_PAR_EQU_JOR.Name = "dgvEST_PAR_EQU_JOR"
        DataGridViewCellStyle78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle78.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_PAR_EQU_JOR.RowsDefaultCellStyle = DataGridViewCellStyle78
        Me.dgvEST_PAR_EQU_JOR.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_PAR_EQU_JOR.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_PAR_EQU_JOR.TabIndex = 25
        '
        'dgvEST_PAR_JUG_JOR
        '
        Me.dgvEST_PAR_JUG_JOR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_PAR_JUG_JOR.Location = New System.Drawing.Point(6, 31)
        Me.dgvEST_PAR_JUG_JOR.Name = "dgvEST_PAR_JUG_JOR"
        DataGridViewCellStyle79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle79.ForeColor = System.Drawing.Color.Black
        Me.dgvEST_PAR_JUG_JOR.RowsDefaultCellStyle = DataGridViewCellStyle79
        Me.dgvEST_PAR_JUG_JOR.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_PAR_JUG_JOR.Size = New System.Drawing.Size(100, 112)
        Me.dgvEST_PAR_JUG_JOR.TabIndex = 24
        '
        'lbl_ProxJor2
        '
        Me.lbl_ProxJor2.AutoSize = True
        Me.lbl_ProxJor2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ProxJor2.Location = New System.Drawing.Point(186, 17)
        Me.lbl_ProxJor2.Name = "lbl_ProxJor2"
        Me.lbl_ProxJor2.Size = New System.Drawing.Size(52, 13)
        Me.lbl_ProxJor2.TabIndex = 39
        Me.lbl_ProxJor2.Text = "Jornada"
        '
        'btn_Prox2
        '
        Me.btn_Prox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Prox2.Location = New System.Drawing.Point(280, 14)
        Me.btn_Prox2.Name = "btn_Prox2"
        Me.btn_Prox2.Size = New System.Drawing.Size(33, 18)
        Me.btn_Prox2.TabIndex = 38
        Me.btn_Prox2.Text = ">>"
        Me.btn_Prox2.UseVisualStyleBackColor = True
        '
        'txt_ProxJor2
        '
        Me.txt_ProxJor2.Location = New System.Drawing.Point(240, 13)
        Me.txt_ProxJor2.Name = "txt_ProxJor2"
        Me.txt_ProxJor2.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor2.TabIndex = 37
        '
        'lbl_Prox2
        '
        Me.lbl_Prox2.AutoSize = True
        Me.lbl_Prox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Prox2.Location = New System.Drawing.Point(6, 16)
        Me.lbl_Prox2.Name = "lbl_Prox2"
        Me.lbl_Prox2.Size = New System.Drawing.Size(125, 13)
        Me.lbl_Prox2.TabIndex = 36
        Me.lbl_Prox2.Text = "PRÓXIMA JORNADA"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(186, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 13)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "Jornada"
        '
        'btn_Res2
        '
        Me.btn_Res2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res2.Location = New System.Drawing.Point(280, 14)
        Me.btn_Res2.Name = "btn_Res2"
        Me.btn_Res2.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res2.TabIndex = 34
        Me.btn_Res2.Text = ">>"
        Me.btn_Res2.UseVisualStyleBackColor = True
        '
        'txt_Jor2
        '
        Me.txt_Jor2.Location = New System.Drawing.Point(240, 13)
        Me.txt_Jor2.Name = "txt_Jor2"
        Me.txt_Jor2.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor2.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(6, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(126, 13)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "SEGUNDA DIVISIÓN"
        '
        'dgvPRO2
        '
        Me.dgvPRO2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO2.Location = New System.Drawing.Point(9, 33)
        Me.dgvPRO2.Name = "dgvPRO2"
        Me.dgvPRO2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO2.Size = New System.Drawing.Size(304, 15)
        Me.dgvPRO2.TabIndex = 31
        '
        'dgvRES2
        '
        Me.dgvRES2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2.Location = New System.Drawing.Point(9, 36)
        Me.dgvRES2.Name = "dgvRES2"
        Me.dgvRES2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES2.Size = New System.Drawing.Size(304, 24)
        Me.dgvRES2.TabIndex = 30
        '
        'dgvCLF2
        '
        Me.dgvCLF2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2.Location = New System.Drawing.Point(344, 31)
        Me.dgvCLF2.Name = "dgvCLF2"
        Me.dgvCLF2.Size = New System.Drawing.Size(370, 41)
        Me.dgvCLF2.TabIndex = 40
        '
        'dgvCLF2_CAB
        '
        Me.dgvCLF2_CAB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2_CAB.Location = New System.Drawing.Point(344, 13)
        Me.dgvCLF2_CAB.Name = "dgvCLF2_CAB"
        Me.dgvCLF2_CAB.Size = New System.Drawing.Size(370, 21)
        Me.dgvCLF2_CAB.TabIndex = 41
        '
        'GroupBoxCLF1
        '
        Me.GroupBoxCLF1.Controls.Add(Me.txt_FasCLF1)
        Me.GroupBoxCLF1.Controls.Add(Me.txt_JorCLF1)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvCLF1_CAB)
        Me.GroupBoxCLF1.Controls.Add(Me.Label3)
        Me.GroupBoxCLF1.Controls.Add(Me.btn_Prox1)
        Me.GroupBoxCLF1.Controls.Add(Me.txt_ProxJor1)
        Me.GroupBoxCLF1.Controls.Add(Me.Label4)
        Me.GroupBoxCLF1.Controls.Add(Me.Label2)
        Me.GroupBoxCLF1.Controls.Add(Me.btn_Res1)
        Me.GroupBoxCLF1.Controls.Add(Me.txt_Jor1)
        Me.GroupBoxCLF1.Controls.Add(Me.Label1)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvPRO1)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvCLF1)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvRES1)
        Me.GroupBoxCLF1.Location = New System.Drawing.Point(5, 42)
        Me.GroupBoxCLF1.Name = "GroupBoxCLF1"
        Me.GroupBoxCLF1.Size = New System.Drawing.Size(1271, 424)
        Me.GroupBoxCLF1.TabIndex = 42
        Me.GroupBoxCLF1.TabStop = False
        '
        'txt_FasCLF1
        '
        Me.txt_FasCLF1.Location = New System.Drawing.Point(385, 8)
        Me.txt_FasCLF1.Name = "txt_FasCLF1"
        Me.txt_FasCLF1.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF1.TabIndex = 16
        Me.txt_FasCLF1.Visible = False
        '
        'txt_JorCLF1
        '
        Me.txt_JorCLF1.Location = New System.Drawing.Point(344, 7)
        Me.txt_JorCLF1.Name = "txt_JorCLF1"
        Me.txt_JorCLF1.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF1.TabIndex = 15
        Me.txt_JorCLF1.Visible = False
        '
        'dgvCLF1_CAB
        '
        Me.dgvCLF1_CAB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle80.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle80.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle80.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle80.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle80.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle80.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCLF1_CAB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle80
        Me.dgvCLF1_CAB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF1_CAB.Location = New System.Drawing.Point(344, 11)
        Me.dgvCLF1_CAB.Name = "dgvCLF1_CAB"
        DataGridViewCellStyle81.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle81.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle81.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle81.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle81.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle81.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle81.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCLF1_CAB.RowHeadersDefaultCellStyle = DataGridViewCellStyle81
        DataGridViewCellStyle82.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF1_CAB.RowsDefaultCellStyle = DataGridViewCellStyle82
        Me.dgvCLF1_CAB.Size = New System.Drawing.Size(917, 21)
        Me.dgvCLF1_CAB.TabIndex = 14
        '
        'GroupBoxCLF2
        '
        Me.GroupBoxCLF2.Controls.Add(Me.FrameLCON)
        Me.GroupBoxCLF2.Controls.Add(Me.txt_FasCLF2)
        Me.GroupBoxCLF2.Controls.Add(Me.txt_JorCLF2)
        Me.GroupBoxCLF2.Controls.Add(Me.GroupBoxRES2)
        Me.GroupBoxCLF2.Controls.Add(Me.GroupBoxPRO2)
        Me.GroupBoxCLF2.Controls.Add(Me.dgvCLF2)
        Me.GroupBoxCLF2.Controls.Add(Me.dgvCLF2_CAB)
        Me.GroupBoxCLF2.Location = New System.Drawing.Point(5, 827)
        Me.GroupBoxCLF2.Name = "GroupBoxCLF2"
        Me.GroupBoxCLF2.Size = New System.Drawing.Size(723, 84)
        Me.GroupBoxCLF2.TabIndex = 43
        Me.GroupBoxCLF2.TabStop = False
        '
        'FrameLCON
        '
        Me.FrameLCON.Controls.Add(Me.txt_Com_CON)
        Me.FrameLCON.Controls.Add(Me.txt_ProxJor_CON)
        Me.FrameLCON.Controls.Add(Me.dgvPRO_CON)
        Me.FrameLCON.Controls.Add(Me.dgvCLF_CAB_CON)
        Me.FrameLCON.Controls.Add(Me.txt_FasCLF_CON)
        Me.FrameLCON.Controls.Add(Me.txt_JorCLF_CON)
        Me.FrameLCON.Controls.Add(Me.Label5)
        Me.FrameLCON.Controls.Add(Me.txt_Jor_CON)
        Me.FrameLCON.Controls.Add(Me.Button6)
        Me.FrameLCON.Controls.Add(Me.dgvCLF_CON)
        Me.FrameLCON.Controls.Add(Me.dgvRES_con)
        Me.FrameLCON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameLCON.Location = New System.Drawing.Point(55, 80)
        Me.FrameLCON.Name = "FrameLCON"
        Me.FrameLCON.Size = New System.Drawing.Size(653, 129)
        Me.FrameLCON.TabIndex = 70
        Me.FrameLCON.TabStop = False
        Me.FrameLCON.Text = "Liga Conferencia"
        Me.FrameLCON.Visible = False
        '
        'txt_Com_CON
        '
        Me.txt_Com_CON.Location = New System.Drawing.Point(73, 15)
        Me.txt_Com_CON.Name = "txt_Com_CON"
        Me.txt_Com_CON.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com_CON.TabIndex = 67
        Me.txt_Com_CON.Visible = False
        '
        'txt_ProxJor_CON
        '
        Me.txt_ProxJor_CON.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_CON.Name = "txt_ProxJor_CON"
        Me.txt_ProxJor_CON.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_CON.TabIndex = 49
        '
        'dgvPRO_CON
        '
        Me.dgvPRO_CON.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_CON.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_CON.Name = "dgvPRO_CON"
        Me.dgvPRO_CON.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_CON.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_CON.TabIndex = 48
        '
        'dgvCLF_CAB_CON
        '
        Me.dgvCLF_CAB_CON.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_CON.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_CON.Name = "dgvCLF_CAB_CON"
        Me.dgvCLF_CAB_CON.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_CON.TabIndex = 47
        '
        'txt_FasCLF_CON
        '
        Me.txt_FasCLF_CON.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_CON.Name = "txt_FasCLF_CON"
        Me.txt_FasCLF_CON.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_CON.TabIndex = 46
        Me.txt_FasCLF_CON.Visible = False
        '
        'txt_JorCLF_CON
        '
        Me.txt_JorCLF_CON.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_CON.Name = "txt_JorCLF_CON"
        Me.txt_JorCLF_CON.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_CON.TabIndex = 45
        Me.txt_JorCLF_CON.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(131, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Jornada"
        '
        'txt_Jor_CON
        '
        Me.txt_Jor_CON.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_CON.Name = "txt_Jor_CON"
        Me.txt_Jor_CON.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_CON.TabIndex = 43
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Location = New System.Drawing.Point(230, 16)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(33, 18)
        Me.Button6.TabIndex = 42
        Me.Button6.Text = ">>"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'dgvCLF_CON
        '
        Me.dgvCLF_CON.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CON.Location = New System.Drawing.Point(280, 62)
        Me.dgvCLF_CON.Name = "dgvCLF_CON"
        Me.dgvCLF_CON.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_CON.TabIndex = 41
        '
        'dgvRES_con
        '
        Me.dgvRES_con.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES_con.Location = New System.Drawing.Point(6, 40)
        Me.dgvRES_con.Name = "dgvRES_con"
        Me.dgvRES_con.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES_con.Size = New System.Drawing.Size(257, 24)
        Me.dgvRES_con.TabIndex = 31
        '
        'txt_FasCLF2
        '
        Me.txt_FasCLF2.Location = New System.Drawing.Point(385, 8)
        Me.txt_FasCLF2.Name = "txt_FasCLF2"
        Me.txt_FasCLF2.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF2.TabIndex = 45
        Me.txt_FasCLF2.Visible = False
        '
        'txt_JorCLF2
        '
        Me.txt_JorCLF2.Location = New System.Drawing.Point(344, 8)
        Me.txt_JorCLF2.Name = "txt_JorCLF2"
        Me.txt_JorCLF2.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF2.TabIndex = 44
        Me.txt_JorCLF2.Visible = False
        '
        'GroupBoxRES2
        '
        Me.GroupBoxRES2.Controls.Add(Me.dgvRES2)
        Me.GroupBoxRES2.Controls.Add(Me.Label11)
        Me.GroupBoxRES2.Controls.Add(Me.txt_Jor2)
        Me.GroupBoxRES2.Controls.Add(Me.btn_Res2)
        Me.GroupBoxRES2.Controls.Add(Me.Label10)
        Me.GroupBoxRES2.Location = New System.Drawing.Point(7, 8)
        Me.GroupBoxRES2.Name = "GroupBoxRES2"
        Me.GroupBoxRES2.Size = New System.Drawing.Size(319, 66)
        Me.GroupBoxRES2.TabIndex = 43
        Me.GroupBoxRES2.TabStop = False
        '
        'GroupBoxPRO2
        '
        Me.GroupBoxPRO2.Controls.Add(Me.lbl_Prox2)
        Me.GroupBoxPRO2.Controls.Add(Me.dgvPRO2)
        Me.GroupBoxPRO2.Controls.Add(Me.txt_ProxJor2)
        Me.GroupBoxPRO2.Controls.Add(Me.lbl_ProxJor2)
        Me.GroupBoxPRO2.Controls.Add(Me.btn_Prox2)
        Me.GroupBoxPRO2.Location = New System.Drawing.Point(7, 80)
        Me.GroupBoxPRO2.Name = "GroupBoxPRO2"
        Me.GroupBoxPRO2.Size = New System.Drawing.Size(319, 60)
        Me.GroupBoxPRO2.TabIndex = 42
        Me.GroupBoxPRO2.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.dgvEST_REM_JUG_JOR)
        Me.GroupBox4.Controls.Add(Me.dgvEST_REM_JUG_ACU)
        Me.GroupBox4.Controls.Add(Me.dgvEST_REM_EQU_ACU)
        Me.GroupBox4.Controls.Add(Me.dgvEST_REM_EQU_JOR)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 14)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(212, 261)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "REMATES"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(109, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(69, 13)
        Me.Label19.TabIndex = 44
        Me.Label19.Text = "Acumulado"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Blue
        Me.Label20.Location = New System.Drawing.Point(7, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(52, 13)
        Me.Label20.TabIndex = 43
        Me.Label20.Text = "Jornada"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.dgvEST_PAR_JUG_JOR)
        Me.GroupBox5.Controls.Add(Me.dgvEST_PAR_EQU_JOR)
        Me.GroupBox5.Controls.Add(Me.dgvEST_PAR_JUG_ACU)
        Me.GroupBox5.Controls.Add(Me.dgvEST_PAR_EQU_ACU)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(3, 540)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(212, 262)
        Me.GroupBox5.TabIndex = 45
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "PARADAS"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(109, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 13)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "Acumulado"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(7, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "Jornada"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.dgvEST_FAL_JUG_JOR)
        Me.GroupBox6.Controls.Add(Me.dgvEST_FAL_EQU_JOR)
        Me.GroupBox6.Controls.Add(Me.dgvEST_FAL_JUG_ACU)
        Me.GroupBox6.Controls.Add(Me.dgvEST_FAL_EQU_ACU)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(3, 277)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(212, 261)
        Me.GroupBox6.TabIndex = 45
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "FALTAS"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Blue
        Me.Label17.Location = New System.Drawing.Point(109, 15)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(69, 13)
        Me.Label17.TabIndex = 42
        Me.Label17.Text = "Acumulado"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Location = New System.Drawing.Point(7, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(52, 13)
        Me.Label18.TabIndex = 41
        Me.Label18.Text = "Jornada"
        '
        'GroupBoxEST
        '
        Me.GroupBoxEST.Controls.Add(Me.GroupBox5)
        Me.GroupBoxEST.Controls.Add(Me.GroupBox6)
        Me.GroupBoxEST.Controls.Add(Me.GroupBox4)
        Me.GroupBoxEST.Location = New System.Drawing.Point(1668, 27)
        Me.GroupBoxEST.Name = "GroupBoxEST"
        Me.GroupBoxEST.Size = New System.Drawing.Size(218, 806)
        Me.GroupBoxEST.TabIndex = 46
        Me.GroupBoxEST.TabStop = False
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txt_idSeasonElvitra, Me.ToolStripSeparator1, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_CargarGarbeto, Me.btn_Generar_Modelo1, Me.ToolStripSeparator3, Me.btn_Generar_Modelo2, Me.ToolStripSeparator4, Me.btn_Generar_Modelo3, Me.ToolStripSeparator5})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(1904, 39)
        Me.ToolStripGRA.TabIndex = 47
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(83, 36)
        Me.ToolStripLabel1.Text = "id Season"
        '
        'txt_idSeasonElvitra
        '
        Me.txt_idSeasonElvitra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idSeasonElvitra.ForeColor = System.Drawing.Color.Gray
        Me.txt_idSeasonElvitra.Name = "txt_idSeasonElvitra"
        Me.txt_idSeasonElvitra.Size = New System.Drawing.Size(100, 39)
        Me.txt_idSeasonElvitra.Text = "2021"
        Me.txt_idSeasonElvitra.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'btn_Cargar
        '
        Me.btn_Cargar.AutoSize = False
        Me.btn_Cargar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Cargar.ForeColor = System.Drawing.Color.Blue
        Me.btn_Cargar.Image = CType(resources.GetObject("btn_Cargar.Image"), System.Drawing.Image)
        Me.btn_Cargar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Cargar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Cargar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Cargar.Name = "btn_Cargar"
        Me.btn_Cargar.Size = New System.Drawing.Size(150, 36)
        Me.btn_Cargar.Text = "Cargar Datos"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btn_CargarGarbeto
        '
        Me.btn_CargarGarbeto.AutoSize = False
        Me.btn_CargarGarbeto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CargarGarbeto.ForeColor = System.Drawing.Color.Blue
        Me.btn_CargarGarbeto.Image = CType(resources.GetObject("btn_CargarGarbeto.Image"), System.Drawing.Image)
        Me.btn_CargarGarbeto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CargarGarbeto.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_CargarGarbeto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_CargarGarbeto.Name = "btn_CargarGarbeto"
        Me.btn_CargarGarbeto.Size = New System.Drawing.Size(150, 36)
        Me.btn_CargarGarbeto.Text = "Re-Cargar Clf"
        '
        'btn_Generar_Modelo1
        '
        Me.btn_Generar_Modelo1.AutoSize = False
        Me.btn_Generar_Modelo1.Enabled = False
        Me.btn_Generar_Modelo1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar_Modelo1.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar_Modelo1.Image = CType(resources.GetObject("btn_Generar_Modelo1.Image"), System.Drawing.Image)
        Me.btn_Generar_Modelo1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar_Modelo1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar_Modelo1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar_Modelo1.Name = "btn_Generar_Modelo1"
        Me.btn_Generar_Modelo1.Size = New System.Drawing.Size(300, 36)
        Me.btn_Generar_Modelo1.Text = "Generar Gráficos"
        Me.btn_Generar_Modelo1.ToolTipText = "1ª, 2ª y 2ª B. GOLEADORES, QUINIELA, RECORDS Y ESTADÍSTICAS"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'btn_Generar_Modelo2
        '
        Me.btn_Generar_Modelo2.AutoSize = False
        Me.btn_Generar_Modelo2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar_Modelo2.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar_Modelo2.Image = CType(resources.GetObject("btn_Generar_Modelo2.Image"), System.Drawing.Image)
        Me.btn_Generar_Modelo2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar_Modelo2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar_Modelo2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar_Modelo2.Name = "btn_Generar_Modelo2"
        Me.btn_Generar_Modelo2.Size = New System.Drawing.Size(300, 36)
        Me.btn_Generar_Modelo2.Text = "Modelo 2"
        Me.btn_Generar_Modelo2.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        Me.ToolStripSeparator4.Visible = False
        '
        'btn_Generar_Modelo3
        '
        Me.btn_Generar_Modelo3.AutoSize = False
        Me.btn_Generar_Modelo3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar_Modelo3.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar_Modelo3.Image = CType(resources.GetObject("btn_Generar_Modelo3.Image"), System.Drawing.Image)
        Me.btn_Generar_Modelo3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar_Modelo3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar_Modelo3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar_Modelo3.Name = "btn_Generar_Modelo3"
        Me.btn_Generar_Modelo3.Size = New System.Drawing.Size(300, 36)
        Me.btn_Generar_Modelo3.Text = "Modelo 3"
        Me.btn_Generar_Modelo3.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'GroupBoxCLF2B
        '
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_FasCLF2b5)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_Com2b5)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_JorCLF2b5)
        Me.GroupBoxCLF2B.Controls.Add(Me.GroupBoxRES2b5)
        Me.GroupBoxCLF2B.Controls.Add(Me.Label30)
        Me.GroupBoxCLF2B.Controls.Add(Me.dgvCLF2B5)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_FasCLF2b4)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_FasCLF2b3)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_FasCLF2b2)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_FasCLF2b1)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_JorCLF2b4)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_JorCLF2b3)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_JorCLF2b2)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_Com2b1)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_Com2b4)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_Com2b3)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_Com2b2)
        Me.GroupBoxCLF2B.Controls.Add(Me.txt_JorCLF2b1)
        Me.GroupBoxCLF2B.Controls.Add(Me.GroupBoxRES2b4)
        Me.GroupBoxCLF2B.Controls.Add(Me.GroupBoxRES2b3)
        Me.GroupBoxCLF2B.Controls.Add(Me.GroupBoxRES2b2)
        Me.GroupBoxCLF2B.Controls.Add(Me.GroupBoxRES2b1)
        Me.GroupBoxCLF2B.Controls.Add(Me.Label16)
        Me.GroupBoxCLF2B.Controls.Add(Me.Label14)
        Me.GroupBoxCLF2B.Controls.Add(Me.Label12)
        Me.GroupBoxCLF2B.Controls.Add(Me.dgvCLF2B4)
        Me.GroupBoxCLF2B.Controls.Add(Me.dgvCLF2B3)
        Me.GroupBoxCLF2B.Controls.Add(Me.dgvCLF2B2)
        Me.GroupBoxCLF2B.Controls.Add(Me.Label6)
        Me.GroupBoxCLF2B.Controls.Add(Me.dgvCLF2B1)
        Me.GroupBoxCLF2B.Location = New System.Drawing.Point(734, 840)
        Me.GroupBoxCLF2B.Name = "GroupBoxCLF2B"
        Me.GroupBoxCLF2B.Size = New System.Drawing.Size(1152, 200)
        Me.GroupBoxCLF2B.TabIndex = 48
        Me.GroupBoxCLF2B.TabStop = False
        '
        'txt_FasCLF2b5
        '
        Me.txt_FasCLF2b5.Location = New System.Drawing.Point(1028, 17)
        Me.txt_FasCLF2b5.Name = "txt_FasCLF2b5"
        Me.txt_FasCLF2b5.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF2b5.TabIndex = 79
        Me.txt_FasCLF2b5.Visible = False
        '
        'txt_Com2b5
        '
        Me.txt_Com2b5.Location = New System.Drawing.Point(1069, 17)
        Me.txt_Com2b5.Name = "txt_Com2b5"
        Me.txt_Com2b5.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com2b5.TabIndex = 78
        Me.txt_Com2b5.Visible = False
        '
        'txt_JorCLF2b5
        '
        Me.txt_JorCLF2b5.Location = New System.Drawing.Point(1110, 17)
        Me.txt_JorCLF2b5.Name = "txt_JorCLF2b5"
        Me.txt_JorCLF2b5.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF2b5.TabIndex = 77
        Me.txt_JorCLF2b5.Visible = False
        '
        'GroupBoxRES2b5
        '
        Me.GroupBoxRES2b5.Controls.Add(Me.chkFecha5)
        Me.GroupBoxRES2b5.Controls.Add(Me.dgvRES2B5)
        Me.GroupBoxRES2b5.Controls.Add(Me.Label29)
        Me.GroupBoxRES2b5.Controls.Add(Me.txt_Jor2B5)
        Me.GroupBoxRES2b5.Controls.Add(Me.btn_Res2B5)
        Me.GroupBoxRES2b5.Location = New System.Drawing.Point(923, 69)
        Me.GroupBoxRES2b5.Name = "GroupBoxRES2b5"
        Me.GroupBoxRES2b5.Size = New System.Drawing.Size(223, 56)
        Me.GroupBoxRES2b5.TabIndex = 76
        Me.GroupBoxRES2b5.TabStop = False
        Me.GroupBoxRES2b5.Visible = False
        '
        'chkFecha5
        '
        Me.chkFecha5.AutoSize = True
        Me.chkFecha5.Location = New System.Drawing.Point(6, 12)
        Me.chkFecha5.Name = "chkFecha5"
        Me.chkFecha5.Size = New System.Drawing.Size(75, 17)
        Me.chkFecha5.TabIndex = 56
        Me.chkFecha5.Text = "Por Fecha"
        Me.chkFecha5.UseVisualStyleBackColor = True
        Me.chkFecha5.Visible = False
        '
        'dgvRES2B5
        '
        Me.dgvRES2B5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2B5.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES2B5.Name = "dgvRES2B5"
        Me.dgvRES2B5.Size = New System.Drawing.Size(210, 22)
        Me.dgvRES2B5.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(83, 13)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(52, 13)
        Me.Label29.TabIndex = 38
        Me.Label29.Text = "Jornada"
        '
        'txt_Jor2B5
        '
        Me.txt_Jor2B5.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor2B5.Name = "txt_Jor2B5"
        Me.txt_Jor2B5.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor2B5.TabIndex = 37
        '
        'btn_Res2B5
        '
        Me.btn_Res2B5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res2B5.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res2B5.Name = "btn_Res2B5"
        Me.btn_Res2B5.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res2B5.TabIndex = 54
        Me.btn_Res2B5.Text = ">>"
        Me.btn_Res2B5.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(936, 17)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(55, 13)
        Me.Label30.TabIndex = 75
        Me.Label30.Text = "2ª B G 5"
        Me.Label30.Visible = False
        '
        'dgvCLF2B5
        '
        Me.dgvCLF2B5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2B5.Location = New System.Drawing.Point(936, 39)
        Me.dgvCLF2B5.Name = "dgvCLF2B5"
        Me.dgvCLF2B5.Size = New System.Drawing.Size(210, 22)
        Me.dgvCLF2B5.TabIndex = 74
        Me.dgvCLF2B5.Visible = False
        '
        'txt_FasCLF2b4
        '
        Me.txt_FasCLF2b4.Location = New System.Drawing.Point(789, 21)
        Me.txt_FasCLF2b4.Name = "txt_FasCLF2b4"
        Me.txt_FasCLF2b4.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF2b4.TabIndex = 73
        Me.txt_FasCLF2b4.Visible = False
        '
        'txt_FasCLF2b3
        '
        Me.txt_FasCLF2b3.Location = New System.Drawing.Point(558, 19)
        Me.txt_FasCLF2b3.Name = "txt_FasCLF2b3"
        Me.txt_FasCLF2b3.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF2b3.TabIndex = 72
        Me.txt_FasCLF2b3.Visible = False
        '
        'txt_FasCLF2b2
        '
        Me.txt_FasCLF2b2.Location = New System.Drawing.Point(332, 18)
        Me.txt_FasCLF2b2.Name = "txt_FasCLF2b2"
        Me.txt_FasCLF2b2.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF2b2.TabIndex = 71
        Me.txt_FasCLF2b2.Visible = False
        '
        'txt_FasCLF2b1
        '
        Me.txt_FasCLF2b1.Location = New System.Drawing.Point(98, 19)
        Me.txt_FasCLF2b1.Name = "txt_FasCLF2b1"
        Me.txt_FasCLF2b1.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF2b1.TabIndex = 70
        Me.txt_FasCLF2b1.Visible = False
        '
        'txt_JorCLF2b4
        '
        Me.txt_JorCLF2b4.Location = New System.Drawing.Point(871, 18)
        Me.txt_JorCLF2b4.Name = "txt_JorCLF2b4"
        Me.txt_JorCLF2b4.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF2b4.TabIndex = 69
        Me.txt_JorCLF2b4.Visible = False
        '
        'txt_JorCLF2b3
        '
        Me.txt_JorCLF2b3.Location = New System.Drawing.Point(640, 19)
        Me.txt_JorCLF2b3.Name = "txt_JorCLF2b3"
        Me.txt_JorCLF2b3.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF2b3.TabIndex = 68
        Me.txt_JorCLF2b3.Visible = False
        '
        'txt_JorCLF2b2
        '
        Me.txt_JorCLF2b2.Location = New System.Drawing.Point(408, 19)
        Me.txt_JorCLF2b2.Name = "txt_JorCLF2b2"
        Me.txt_JorCLF2b2.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF2b2.TabIndex = 67
        Me.txt_JorCLF2b2.Visible = False
        '
        'txt_Com2b1
        '
        Me.txt_Com2b1.Location = New System.Drawing.Point(139, 19)
        Me.txt_Com2b1.Name = "txt_Com2b1"
        Me.txt_Com2b1.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com2b1.TabIndex = 66
        Me.txt_Com2b1.Visible = False
        '
        'txt_Com2b4
        '
        Me.txt_Com2b4.Location = New System.Drawing.Point(830, 18)
        Me.txt_Com2b4.Name = "txt_Com2b4"
        Me.txt_Com2b4.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com2b4.TabIndex = 65
        Me.txt_Com2b4.Visible = False
        '
        'txt_Com2b3
        '
        Me.txt_Com2b3.Location = New System.Drawing.Point(599, 19)
        Me.txt_Com2b3.Name = "txt_Com2b3"
        Me.txt_Com2b3.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com2b3.TabIndex = 64
        Me.txt_Com2b3.Visible = False
        '
        'txt_Com2b2
        '
        Me.txt_Com2b2.Location = New System.Drawing.Point(367, 18)
        Me.txt_Com2b2.Name = "txt_Com2b2"
        Me.txt_Com2b2.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com2b2.TabIndex = 63
        Me.txt_Com2b2.Visible = False
        '
        'txt_JorCLF2b1
        '
        Me.txt_JorCLF2b1.Location = New System.Drawing.Point(180, 19)
        Me.txt_JorCLF2b1.Name = "txt_JorCLF2b1"
        Me.txt_JorCLF2b1.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF2b1.TabIndex = 62
        Me.txt_JorCLF2b1.Visible = False
        '
        'GroupBoxRES2b4
        '
        Me.GroupBoxRES2b4.Controls.Add(Me.chkFecha4)
        Me.GroupBoxRES2b4.Controls.Add(Me.dgvRES2B4)
        Me.GroupBoxRES2b4.Controls.Add(Me.Label15)
        Me.GroupBoxRES2b4.Controls.Add(Me.txt_Jor2B4)
        Me.GroupBoxRES2b4.Controls.Add(Me.btn_Res2B4)
        Me.GroupBoxRES2b4.Location = New System.Drawing.Point(691, 72)
        Me.GroupBoxRES2b4.Name = "GroupBoxRES2b4"
        Me.GroupBoxRES2b4.Size = New System.Drawing.Size(223, 56)
        Me.GroupBoxRES2b4.TabIndex = 61
        Me.GroupBoxRES2b4.TabStop = False
        Me.GroupBoxRES2b4.Visible = False
        '
        'chkFecha4
        '
        Me.chkFecha4.AutoSize = True
        Me.chkFecha4.Location = New System.Drawing.Point(6, 10)
        Me.chkFecha4.Name = "chkFecha4"
        Me.chkFecha4.Size = New System.Drawing.Size(75, 17)
        Me.chkFecha4.TabIndex = 58
        Me.chkFecha4.Text = "Por Fecha"
        Me.chkFecha4.UseVisualStyleBackColor = True
        '
        'dgvRES2B4
        '
        Me.dgvRES2B4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2B4.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES2B4.Name = "dgvRES2B4"
        Me.dgvRES2B4.Size = New System.Drawing.Size(208, 22)
        Me.dgvRES2B4.TabIndex = 44
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(83, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 13)
        Me.Label15.TabIndex = 53
        Me.Label15.Text = "Jornada"
        '
        'txt_Jor2B4
        '
        Me.txt_Jor2B4.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor2B4.Name = "txt_Jor2B4"
        Me.txt_Jor2B4.Size = New System.Drawing.Size(33, 20)
        Me.txt_Jor2B4.TabIndex = 52
        '
        'btn_Res2B4
        '
        Me.btn_Res2B4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res2B4.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res2B4.Name = "btn_Res2B4"
        Me.btn_Res2B4.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res2B4.TabIndex = 57
        Me.btn_Res2B4.Text = ">>"
        Me.btn_Res2B4.UseVisualStyleBackColor = True
        '
        'GroupBoxRES2b3
        '
        Me.GroupBoxRES2b3.Controls.Add(Me.chkFecha3)
        Me.GroupBoxRES2b3.Controls.Add(Me.dgvRES2B3)
        Me.GroupBoxRES2b3.Controls.Add(Me.txt_Jor2B3)
        Me.GroupBoxRES2b3.Controls.Add(Me.Label13)
        Me.GroupBoxRES2b3.Controls.Add(Me.btn_Res2B3)
        Me.GroupBoxRES2b3.Location = New System.Drawing.Point(462, 72)
        Me.GroupBoxRES2b3.Name = "GroupBoxRES2b3"
        Me.GroupBoxRES2b3.Size = New System.Drawing.Size(223, 56)
        Me.GroupBoxRES2b3.TabIndex = 60
        Me.GroupBoxRES2b3.TabStop = False
        '
        'chkFecha3
        '
        Me.chkFecha3.AutoSize = True
        Me.chkFecha3.Location = New System.Drawing.Point(6, 10)
        Me.chkFecha3.Name = "chkFecha3"
        Me.chkFecha3.Size = New System.Drawing.Size(75, 17)
        Me.chkFecha3.TabIndex = 57
        Me.chkFecha3.Text = "Por Fecha"
        Me.chkFecha3.UseVisualStyleBackColor = True
        Me.chkFecha3.Visible = False
        '
        'dgvRES2B3
        '
        Me.dgvRES2B3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2B3.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES2B3.Name = "dgvRES2B3"
        Me.dgvRES2B3.Size = New System.Drawing.Size(208, 22)
        Me.dgvRES2B3.TabIndex = 43
        Me.dgvRES2B3.Visible = False
        '
        'txt_Jor2B3
        '
        Me.txt_Jor2B3.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor2B3.Name = "txt_Jor2B3"
        Me.txt_Jor2B3.Size = New System.Drawing.Size(33, 20)
        Me.txt_Jor2B3.TabIndex = 49
        Me.txt_Jor2B3.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(83, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 13)
        Me.Label13.TabIndex = 50
        Me.Label13.Text = "Jornada"
        Me.Label13.Visible = False
        '
        'btn_Res2B3
        '
        Me.btn_Res2B3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res2B3.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res2B3.Name = "btn_Res2B3"
        Me.btn_Res2B3.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res2B3.TabIndex = 56
        Me.btn_Res2B3.Text = ">>"
        Me.btn_Res2B3.UseVisualStyleBackColor = True
        Me.btn_Res2B3.Visible = False
        '
        'GroupBoxRES2b2
        '
        Me.GroupBoxRES2b2.Controls.Add(Me.chkFecha2)
        Me.GroupBoxRES2b2.Controls.Add(Me.dgvRES2B2)
        Me.GroupBoxRES2b2.Controls.Add(Me.btn_Res2B2)
        Me.GroupBoxRES2b2.Controls.Add(Me.txt_Jor2B2)
        Me.GroupBoxRES2b2.Controls.Add(Me.Label7)
        Me.GroupBoxRES2b2.Location = New System.Drawing.Point(233, 71)
        Me.GroupBoxRES2b2.Name = "GroupBoxRES2b2"
        Me.GroupBoxRES2b2.Size = New System.Drawing.Size(223, 56)
        Me.GroupBoxRES2b2.TabIndex = 59
        Me.GroupBoxRES2b2.TabStop = False
        '
        'chkFecha2
        '
        Me.chkFecha2.AutoSize = True
        Me.chkFecha2.Location = New System.Drawing.Point(6, 10)
        Me.chkFecha2.Name = "chkFecha2"
        Me.chkFecha2.Size = New System.Drawing.Size(75, 17)
        Me.chkFecha2.TabIndex = 56
        Me.chkFecha2.Text = "Por Fecha"
        Me.chkFecha2.UseVisualStyleBackColor = True
        '
        'dgvRES2B2
        '
        Me.dgvRES2B2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2B2.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES2B2.Name = "dgvRES2B2"
        Me.dgvRES2B2.Size = New System.Drawing.Size(210, 22)
        Me.dgvRES2B2.TabIndex = 42
        '
        'btn_Res2B2
        '
        Me.btn_Res2B2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res2B2.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res2B2.Name = "btn_Res2B2"
        Me.btn_Res2B2.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res2B2.TabIndex = 55
        Me.btn_Res2B2.Text = ">>"
        Me.btn_Res2B2.UseVisualStyleBackColor = True
        '
        'txt_Jor2B2
        '
        Me.txt_Jor2B2.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor2B2.Name = "txt_Jor2B2"
        Me.txt_Jor2B2.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor2B2.TabIndex = 46
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(83, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "Jornada"
        '
        'GroupBoxRES2b1
        '
        Me.GroupBoxRES2b1.Controls.Add(Me.chkFecha1)
        Me.GroupBoxRES2b1.Controls.Add(Me.dgvRES2B1)
        Me.GroupBoxRES2b1.Controls.Add(Me.label50)
        Me.GroupBoxRES2b1.Controls.Add(Me.txt_Jor2B1)
        Me.GroupBoxRES2b1.Controls.Add(Me.btn_Res2B1)
        Me.GroupBoxRES2b1.Location = New System.Drawing.Point(4, 71)
        Me.GroupBoxRES2b1.Name = "GroupBoxRES2b1"
        Me.GroupBoxRES2b1.Size = New System.Drawing.Size(223, 56)
        Me.GroupBoxRES2b1.TabIndex = 58
        Me.GroupBoxRES2b1.TabStop = False
        '
        'chkFecha1
        '
        Me.chkFecha1.AutoSize = True
        Me.chkFecha1.Location = New System.Drawing.Point(6, 11)
        Me.chkFecha1.Name = "chkFecha1"
        Me.chkFecha1.Size = New System.Drawing.Size(75, 17)
        Me.chkFecha1.TabIndex = 55
        Me.chkFecha1.Text = "Por Fecha"
        Me.chkFecha1.UseVisualStyleBackColor = True
        '
        'dgvRES2B1
        '
        Me.dgvRES2B1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2B1.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES2B1.Name = "dgvRES2B1"
        Me.dgvRES2B1.Size = New System.Drawing.Size(210, 22)
        Me.dgvRES2B1.TabIndex = 3
        '
        'label50
        '
        Me.label50.AutoSize = True
        Me.label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label50.Location = New System.Drawing.Point(83, 13)
        Me.label50.Name = "label50"
        Me.label50.Size = New System.Drawing.Size(52, 13)
        Me.label50.TabIndex = 38
        Me.label50.Text = "Jornada"
        '
        'txt_Jor2B1
        '
        Me.txt_Jor2B1.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor2B1.Name = "txt_Jor2B1"
        Me.txt_Jor2B1.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor2B1.TabIndex = 37
        '
        'btn_Res2B1
        '
        Me.btn_Res2B1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res2B1.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res2B1.Name = "btn_Res2B1"
        Me.btn_Res2B1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res2B1.TabIndex = 54
        Me.btn_Res2B1.Text = ">>"
        Me.btn_Res2B1.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(694, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(55, 13)
        Me.Label16.TabIndex = 51
        Me.Label16.Text = "2ª B G 4"
        Me.Label16.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(465, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(55, 13)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "2ª B G 3"
        Me.Label14.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(246, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(74, 13)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "1ª RFEF G2"
        '
        'dgvCLF2B4
        '
        Me.dgvCLF2B4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2B4.Location = New System.Drawing.Point(697, 41)
        Me.dgvCLF2B4.Name = "dgvCLF2B4"
        Me.dgvCLF2B4.Size = New System.Drawing.Size(208, 22)
        Me.dgvCLF2B4.TabIndex = 41
        Me.dgvCLF2B4.Visible = False
        '
        'dgvCLF2B3
        '
        Me.dgvCLF2B3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2B3.Location = New System.Drawing.Point(468, 41)
        Me.dgvCLF2B3.Name = "dgvCLF2B3"
        Me.dgvCLF2B3.Size = New System.Drawing.Size(208, 22)
        Me.dgvCLF2B3.TabIndex = 40
        Me.dgvCLF2B3.Visible = False
        '
        'dgvCLF2B2
        '
        Me.dgvCLF2B2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2B2.Location = New System.Drawing.Point(233, 41)
        Me.dgvCLF2B2.Name = "dgvCLF2B2"
        Me.dgvCLF2B2.Size = New System.Drawing.Size(210, 22)
        Me.dgvCLF2B2.TabIndex = 39
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(6, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 13)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "1ªRFEF G1"
        '
        'dgvCLF2B1
        '
        Me.dgvCLF2B1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2B1.Location = New System.Drawing.Point(6, 41)
        Me.dgvCLF2B1.Name = "dgvCLF2B1"
        Me.dgvCLF2B1.Size = New System.Drawing.Size(210, 22)
        Me.dgvCLF2B1.TabIndex = 2
        '
        'GroupBoxGOL
        '
        Me.GroupBoxGOL.Controls.Add(Me.dgvEST_GOL_JUG_ACU)
        Me.GroupBoxGOL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxGOL.Location = New System.Drawing.Point(5, 472)
        Me.GroupBoxGOL.Name = "GroupBoxGOL"
        Me.GroupBoxGOL.Size = New System.Drawing.Size(322, 175)
        Me.GroupBoxGOL.TabIndex = 49
        Me.GroupBoxGOL.TabStop = False
        Me.GroupBoxGOL.Text = "GOLEADORES"
        '
        'dgvEST_GOL_JUG_ACU
        '
        Me.dgvEST_GOL_JUG_ACU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_GOL_JUG_ACU.Location = New System.Drawing.Point(16, 19)
        Me.dgvEST_GOL_JUG_ACU.Name = "dgvEST_GOL_JUG_ACU"
        DataGridViewCellStyle83.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvEST_GOL_JUG_ACU.RowsDefaultCellStyle = DataGridViewCellStyle83
        Me.dgvEST_GOL_JUG_ACU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvEST_GOL_JUG_ACU.Size = New System.Drawing.Size(294, 145)
        Me.dgvEST_GOL_JUG_ACU.TabIndex = 31
        '
        'GroupBoxQUI
        '
        Me.GroupBoxQUI.Controls.Add(Me.txt_ComQui)
        Me.GroupBoxQUI.Controls.Add(Me.Label21)
        Me.GroupBoxQUI.Controls.Add(Me.Button1)
        Me.GroupBoxQUI.Controls.Add(Me.txt_JorQui)
        Me.GroupBoxQUI.Controls.Add(Me.dgvQUI)
        Me.GroupBoxQUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxQUI.Location = New System.Drawing.Point(1283, 256)
        Me.GroupBoxQUI.Name = "GroupBoxQUI"
        Me.GroupBoxQUI.Size = New System.Drawing.Size(379, 465)
        Me.GroupBoxQUI.TabIndex = 50
        Me.GroupBoxQUI.TabStop = False
        Me.GroupBoxQUI.Text = "QUINIELA"
        '
        'txt_ComQui
        '
        Me.txt_ComQui.Location = New System.Drawing.Point(16, 21)
        Me.txt_ComQui.Name = "txt_ComQui"
        Me.txt_ComQui.Size = New System.Drawing.Size(35, 20)
        Me.txt_ComQui.TabIndex = 35
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(248, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 13)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "Jornada"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(342, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(33, 18)
        Me.Button1.TabIndex = 33
        Me.Button1.Text = ">>"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txt_JorQui
        '
        Me.txt_JorQui.Location = New System.Drawing.Point(302, 17)
        Me.txt_JorQui.Name = "txt_JorQui"
        Me.txt_JorQui.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorQui.TabIndex = 32
        '
        'dgvQUI
        '
        Me.dgvQUI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQUI.Location = New System.Drawing.Point(16, 45)
        Me.dgvQUI.Name = "dgvQUI"
        DataGridViewCellStyle84.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvQUI.RowsDefaultCellStyle = DataGridViewCellStyle84
        Me.dgvQUI.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvQUI.Size = New System.Drawing.Size(357, 398)
        Me.dgvQUI.TabIndex = 31
        '
        'GroupBoxCIFRAS
        '
        Me.GroupBoxCIFRAS.Controls.Add(Me.dgvCIFRAS)
        Me.GroupBoxCIFRAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxCIFRAS.Location = New System.Drawing.Point(1283, 56)
        Me.GroupBoxCIFRAS.Name = "GroupBoxCIFRAS"
        Me.GroupBoxCIFRAS.Size = New System.Drawing.Size(381, 192)
        Me.GroupBoxCIFRAS.TabIndex = 51
        Me.GroupBoxCIFRAS.TabStop = False
        Me.GroupBoxCIFRAS.Text = "CIFRAS"
        '
        'dgvCIFRAS
        '
        Me.dgvCIFRAS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCIFRAS.Location = New System.Drawing.Point(16, 19)
        Me.dgvCIFRAS.Name = "dgvCIFRAS"
        DataGridViewCellStyle85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCIFRAS.RowsDefaultCellStyle = DataGridViewCellStyle85
        Me.dgvCIFRAS.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvCIFRAS.Size = New System.Drawing.Size(359, 157)
        Me.dgvCIFRAS.TabIndex = 31
        '
        'GroupBoxCUADRO
        '
        Me.GroupBoxCUADRO.Controls.Add(Me.GroupLigaPortuguesa)
        Me.GroupBoxCUADRO.Controls.Add(Me.FrameCh)
        Me.GroupBoxCUADRO.Controls.Add(Me.GroupLFemenina)
        Me.GroupBoxCUADRO.Controls.Add(Me.GroupLigaInglesa)
        Me.GroupBoxCUADRO.Controls.Add(Me.GroupLigaItaliana)
        Me.GroupBoxCUADRO.Controls.Add(Me.dgvCUADRO)
        Me.GroupBoxCUADRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxCUADRO.Location = New System.Drawing.Point(349, 472)
        Me.GroupBoxCUADRO.Name = "GroupBoxCUADRO"
        Me.GroupBoxCUADRO.Size = New System.Drawing.Size(917, 353)
        Me.GroupBoxCUADRO.TabIndex = 52
        Me.GroupBoxCUADRO.TabStop = False
        Me.GroupBoxCUADRO.Text = "CUADRO"
        '
        'FrameCh
        '
        Me.FrameCh.Controls.Add(Me.FrameLEU)
        Me.FrameCh.Controls.Add(Me.txt_Com_CHA)
        Me.FrameCh.Controls.Add(Me.txt_ProxJor_CHA)
        Me.FrameCh.Controls.Add(Me.dgvPRO_CHA)
        Me.FrameCh.Controls.Add(Me.dgvCLF_CAB_CHA)
        Me.FrameCh.Controls.Add(Me.txt_FasCLF_CHA)
        Me.FrameCh.Controls.Add(Me.txt_JorCLF_CHA)
        Me.FrameCh.Controls.Add(Me.Label27)
        Me.FrameCh.Controls.Add(Me.txt_Jor_CHA)
        Me.FrameCh.Controls.Add(Me.Button4)
        Me.FrameCh.Controls.Add(Me.dgvCLF_CHA)
        Me.FrameCh.Controls.Add(Me.dgvRes_CHA)
        Me.FrameCh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameCh.Location = New System.Drawing.Point(70, 71)
        Me.FrameCh.Name = "FrameCh"
        Me.FrameCh.Size = New System.Drawing.Size(653, 129)
        Me.FrameCh.TabIndex = 68
        Me.FrameCh.TabStop = False
        Me.FrameCh.Text = "Champions"
        Me.FrameCh.Visible = False
        '
        'FrameLEU
        '
        Me.FrameLEU.Controls.Add(Me.txt_Com_LEU)
        Me.FrameLEU.Controls.Add(Me.txt_ProxJor_LEU)
        Me.FrameLEU.Controls.Add(Me.dgvPRO_LEU)
        Me.FrameLEU.Controls.Add(Me.dgvCLF_CAB_LEU)
        Me.FrameLEU.Controls.Add(Me.txt_FasCLF_LEU)
        Me.FrameLEU.Controls.Add(Me.txt_JorCLF_LEU)
        Me.FrameLEU.Controls.Add(Me.Label28)
        Me.FrameLEU.Controls.Add(Me.txt_Jor_LEU)
        Me.FrameLEU.Controls.Add(Me.Button5)
        Me.FrameLEU.Controls.Add(Me.dgvCLF_LEU)
        Me.FrameLEU.Controls.Add(Me.dgvRes_LEU)
        Me.FrameLEU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameLEU.Location = New System.Drawing.Point(-29, 27)
        Me.FrameLEU.Name = "FrameLEU"
        Me.FrameLEU.Size = New System.Drawing.Size(653, 129)
        Me.FrameLEU.TabIndex = 69
        Me.FrameLEU.TabStop = False
        Me.FrameLEU.Text = "Liga Europa"
        Me.FrameLEU.Visible = False
        '
        'txt_Com_LEU
        '
        Me.txt_Com_LEU.Location = New System.Drawing.Point(73, 15)
        Me.txt_Com_LEU.Name = "txt_Com_LEU"
        Me.txt_Com_LEU.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com_LEU.TabIndex = 67
        Me.txt_Com_LEU.Visible = False
        '
        'txt_ProxJor_LEU
        '
        Me.txt_ProxJor_LEU.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_LEU.Name = "txt_ProxJor_LEU"
        Me.txt_ProxJor_LEU.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_LEU.TabIndex = 49
        '
        'dgvPRO_LEU
        '
        Me.dgvPRO_LEU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_LEU.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_LEU.Name = "dgvPRO_LEU"
        Me.dgvPRO_LEU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_LEU.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_LEU.TabIndex = 48
        '
        'dgvCLF_CAB_LEU
        '
        Me.dgvCLF_CAB_LEU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_LEU.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_LEU.Name = "dgvCLF_CAB_LEU"
        Me.dgvCLF_CAB_LEU.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_LEU.TabIndex = 47
        '
        'txt_FasCLF_LEU
        '
        Me.txt_FasCLF_LEU.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_LEU.Name = "txt_FasCLF_LEU"
        Me.txt_FasCLF_LEU.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_LEU.TabIndex = 46
        Me.txt_FasCLF_LEU.Visible = False
        '
        'txt_JorCLF_LEU
        '
        Me.txt_JorCLF_LEU.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_LEU.Name = "txt_JorCLF_LEU"
        Me.txt_JorCLF_LEU.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_LEU.TabIndex = 45
        Me.txt_JorCLF_LEU.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(131, 17)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(52, 13)
        Me.Label28.TabIndex = 44
        Me.Label28.Text = "Jornada"
        '
        'txt_Jor_LEU
        '
        Me.txt_Jor_LEU.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_LEU.Name = "txt_Jor_LEU"
        Me.txt_Jor_LEU.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_LEU.TabIndex = 43
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(230, 16)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(33, 18)
        Me.Button5.TabIndex = 42
        Me.Button5.Text = ">>"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'dgvCLF_LEU
        '
        Me.dgvCLF_LEU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_LEU.Location = New System.Drawing.Point(280, 62)
        Me.dgvCLF_LEU.Name = "dgvCLF_LEU"
        Me.dgvCLF_LEU.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_LEU.TabIndex = 41
        '
        'dgvRes_LEU
        '
        Me.dgvRes_LEU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_LEU.Location = New System.Drawing.Point(6, 40)
        Me.dgvRes_LEU.Name = "dgvRes_LEU"
        Me.dgvRes_LEU.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRes_LEU.Size = New System.Drawing.Size(257, 24)
        Me.dgvRes_LEU.TabIndex = 31
        '
        'txt_Com_CHA
        '
        Me.txt_Com_CHA.Location = New System.Drawing.Point(73, 15)
        Me.txt_Com_CHA.Name = "txt_Com_CHA"
        Me.txt_Com_CHA.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com_CHA.TabIndex = 67
        Me.txt_Com_CHA.Visible = False
        '
        'txt_ProxJor_CHA
        '
        Me.txt_ProxJor_CHA.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_CHA.Name = "txt_ProxJor_CHA"
        Me.txt_ProxJor_CHA.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_CHA.TabIndex = 49
        '
        'dgvPRO_CHA
        '
        Me.dgvPRO_CHA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_CHA.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_CHA.Name = "dgvPRO_CHA"
        Me.dgvPRO_CHA.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_CHA.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_CHA.TabIndex = 48
        '
        'dgvCLF_CAB_CHA
        '
        Me.dgvCLF_CAB_CHA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_CHA.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_CHA.Name = "dgvCLF_CAB_CHA"
        Me.dgvCLF_CAB_CHA.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_CHA.TabIndex = 47
        '
        'txt_FasCLF_CHA
        '
        Me.txt_FasCLF_CHA.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_CHA.Name = "txt_FasCLF_CHA"
        Me.txt_FasCLF_CHA.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_CHA.TabIndex = 46
        Me.txt_FasCLF_CHA.Visible = False
        '
        'txt_JorCLF_CHA
        '
        Me.txt_JorCLF_CHA.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_CHA.Name = "txt_JorCLF_CHA"
        Me.txt_JorCLF_CHA.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_CHA.TabIndex = 45
        Me.txt_JorCLF_CHA.Visible = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(131, 17)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(52, 13)
        Me.Label27.TabIndex = 44
        Me.Label27.Text = "Jornada"
        '
        'txt_Jor_CHA
        '
        Me.txt_Jor_CHA.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_CHA.Name = "txt_Jor_CHA"
        Me.txt_Jor_CHA.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_CHA.TabIndex = 43
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(230, 16)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(33, 18)
        Me.Button4.TabIndex = 42
        Me.Button4.Text = ">>"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'dgvCLF_CHA
        '
        Me.dgvCLF_CHA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CHA.Location = New System.Drawing.Point(280, 62)
        Me.dgvCLF_CHA.Name = "dgvCLF_CHA"
        Me.dgvCLF_CHA.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_CHA.TabIndex = 41
        '
        'dgvRes_CHA
        '
        Me.dgvRes_CHA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_CHA.Location = New System.Drawing.Point(6, 40)
        Me.dgvRes_CHA.Name = "dgvRes_CHA"
        Me.dgvRes_CHA.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRes_CHA.Size = New System.Drawing.Size(257, 24)
        Me.dgvRes_CHA.TabIndex = 31
        '
        'GroupLFemenina
        '
        Me.GroupLFemenina.Controls.Add(Me.txt_Com_LFE)
        Me.GroupLFemenina.Controls.Add(Me.txt_ProxJor_LFE)
        Me.GroupLFemenina.Controls.Add(Me.dgvPRO_LFE)
        Me.GroupLFemenina.Controls.Add(Me.dgvCLF_CAB_LFE)
        Me.GroupLFemenina.Controls.Add(Me.txt_FasCLF_LFE)
        Me.GroupLFemenina.Controls.Add(Me.txt_JorCLF_LFE)
        Me.GroupLFemenina.Controls.Add(Me.Label26)
        Me.GroupLFemenina.Controls.Add(Me.txt_Jor_LFE)
        Me.GroupLFemenina.Controls.Add(Me.Button3)
        Me.GroupLFemenina.Controls.Add(Me.dgvCLF_LFE)
        Me.GroupLFemenina.Controls.Add(Me.dgvRes_LFE)
        Me.GroupLFemenina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLFemenina.Location = New System.Drawing.Point(105, 52)
        Me.GroupLFemenina.Name = "GroupLFemenina"
        Me.GroupLFemenina.Size = New System.Drawing.Size(653, 129)
        Me.GroupLFemenina.TabIndex = 58
        Me.GroupLFemenina.TabStop = False
        Me.GroupLFemenina.Text = "Liga Femenina"
        Me.GroupLFemenina.Visible = False
        '
        'txt_Com_LFE
        '
        Me.txt_Com_LFE.Location = New System.Drawing.Point(73, 15)
        Me.txt_Com_LFE.Name = "txt_Com_LFE"
        Me.txt_Com_LFE.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com_LFE.TabIndex = 67
        Me.txt_Com_LFE.Visible = False
        '
        'txt_ProxJor_LFE
        '
        Me.txt_ProxJor_LFE.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_LFE.Name = "txt_ProxJor_LFE"
        Me.txt_ProxJor_LFE.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_LFE.TabIndex = 49
        '
        'dgvPRO_LFE
        '
        Me.dgvPRO_LFE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_LFE.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_LFE.Name = "dgvPRO_LFE"
        Me.dgvPRO_LFE.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_LFE.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_LFE.TabIndex = 48
        '
        'dgvCLF_CAB_LFE
        '
        Me.dgvCLF_CAB_LFE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_LFE.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_LFE.Name = "dgvCLF_CAB_LFE"
        Me.dgvCLF_CAB_LFE.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_LFE.TabIndex = 47
        '
        'txt_FasCLF_LFE
        '
        Me.txt_FasCLF_LFE.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_LFE.Name = "txt_FasCLF_LFE"
        Me.txt_FasCLF_LFE.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_LFE.TabIndex = 46
        Me.txt_FasCLF_LFE.Visible = False
        '
        'txt_JorCLF_LFE
        '
        Me.txt_JorCLF_LFE.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_LFE.Name = "txt_JorCLF_LFE"
        Me.txt_JorCLF_LFE.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_LFE.TabIndex = 45
        Me.txt_JorCLF_LFE.Visible = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(131, 17)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(52, 13)
        Me.Label26.TabIndex = 44
        Me.Label26.Text = "Jornada"
        '
        'txt_Jor_LFE
        '
        Me.txt_Jor_LFE.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_LFE.Name = "txt_Jor_LFE"
        Me.txt_Jor_LFE.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_LFE.TabIndex = 43
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(230, 16)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(33, 18)
        Me.Button3.TabIndex = 42
        Me.Button3.Text = ">>"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'dgvCLF_LFE
        '
        Me.dgvCLF_LFE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_LFE.Location = New System.Drawing.Point(288, 62)
        Me.dgvCLF_LFE.Name = "dgvCLF_LFE"
        Me.dgvCLF_LFE.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_LFE.TabIndex = 41
        '
        'dgvRes_LFE
        '
        Me.dgvRes_LFE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_LFE.Location = New System.Drawing.Point(6, 40)
        Me.dgvRes_LFE.Name = "dgvRes_LFE"
        Me.dgvRes_LFE.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRes_LFE.Size = New System.Drawing.Size(257, 24)
        Me.dgvRes_LFE.TabIndex = 31
        '
        'GroupLigaInglesa
        '
        Me.GroupLigaInglesa.Controls.Add(Me.txt_ProxJor_ING)
        Me.GroupLigaInglesa.Controls.Add(Me.dgvPRO_ING)
        Me.GroupLigaInglesa.Controls.Add(Me.dgvCLF_CAB_ING)
        Me.GroupLigaInglesa.Controls.Add(Me.txt_FasCLF_ING)
        Me.GroupLigaInglesa.Controls.Add(Me.txt_JorCLF_ING)
        Me.GroupLigaInglesa.Controls.Add(Me.Label25)
        Me.GroupLigaInglesa.Controls.Add(Me.txt_Jor_ING)
        Me.GroupLigaInglesa.Controls.Add(Me.btn_Res_ING)
        Me.GroupLigaInglesa.Controls.Add(Me.dgvCLF_ING)
        Me.GroupLigaInglesa.Controls.Add(Me.dgvRes_ING)
        Me.GroupLigaInglesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLigaInglesa.Location = New System.Drawing.Point(140, 35)
        Me.GroupLigaInglesa.Name = "GroupLigaInglesa"
        Me.GroupLigaInglesa.Size = New System.Drawing.Size(653, 129)
        Me.GroupLigaInglesa.TabIndex = 57
        Me.GroupLigaInglesa.TabStop = False
        Me.GroupLigaInglesa.Text = "Liga Inglesa"
        Me.GroupLigaInglesa.Visible = False
        '
        'txt_ProxJor_ING
        '
        Me.txt_ProxJor_ING.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_ING.Name = "txt_ProxJor_ING"
        Me.txt_ProxJor_ING.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_ING.TabIndex = 49
        '
        'dgvPRO_ING
        '
        Me.dgvPRO_ING.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_ING.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_ING.Name = "dgvPRO_ING"
        Me.dgvPRO_ING.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_ING.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_ING.TabIndex = 48
        '
        'dgvCLF_CAB_ING
        '
        Me.dgvCLF_CAB_ING.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_ING.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_ING.Name = "dgvCLF_CAB_ING"
        Me.dgvCLF_CAB_ING.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_ING.TabIndex = 47
        '
        'txt_FasCLF_ING
        '
        Me.txt_FasCLF_ING.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_ING.Name = "txt_FasCLF_ING"
        Me.txt_FasCLF_ING.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_ING.TabIndex = 46
        Me.txt_FasCLF_ING.Visible = False
        '
        'txt_JorCLF_ING
        '
        Me.txt_JorCLF_ING.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_ING.Name = "txt_JorCLF_ING"
        Me.txt_JorCLF_ING.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_ING.TabIndex = 45
        Me.txt_JorCLF_ING.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(131, 17)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(52, 13)
        Me.Label25.TabIndex = 44
        Me.Label25.Text = "Jornada"
        '
        'txt_Jor_ING
        '
        Me.txt_Jor_ING.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_ING.Name = "txt_Jor_ING"
        Me.txt_Jor_ING.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_ING.TabIndex = 43
        '
        'btn_Res_ING
        '
        Me.btn_Res_ING.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res_ING.Location = New System.Drawing.Point(230, 16)
        Me.btn_Res_ING.Name = "btn_Res_ING"
        Me.btn_Res_ING.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res_ING.TabIndex = 42
        Me.btn_Res_ING.Text = ">>"
        Me.btn_Res_ING.UseVisualStyleBackColor = True
        '
        'dgvCLF_ING
        '
        Me.dgvCLF_ING.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_ING.Location = New System.Drawing.Point(280, 68)
        Me.dgvCLF_ING.Name = "dgvCLF_ING"
        Me.dgvCLF_ING.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_ING.TabIndex = 41
        '
        'dgvRes_ING
        '
        Me.dgvRes_ING.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_ING.Location = New System.Drawing.Point(6, 40)
        Me.dgvRes_ING.Name = "dgvRes_ING"
        Me.dgvRes_ING.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRes_ING.Size = New System.Drawing.Size(257, 24)
        Me.dgvRes_ING.TabIndex = 31
        '
        'GroupLigaItaliana
        '
        Me.GroupLigaItaliana.Controls.Add(Me.txt_ProxJor_ITA)
        Me.GroupLigaItaliana.Controls.Add(Me.dgvPRO_ITA)
        Me.GroupLigaItaliana.Controls.Add(Me.dgvCLF_CAB_ITA)
        Me.GroupLigaItaliana.Controls.Add(Me.txt_FasCLF_ITA)
        Me.GroupLigaItaliana.Controls.Add(Me.txt_JorCLF_ITA)
        Me.GroupLigaItaliana.Controls.Add(Me.Label24)
        Me.GroupLigaItaliana.Controls.Add(Me.txt_Jor_ITA)
        Me.GroupLigaItaliana.Controls.Add(Me.btn_Res_ITA)
        Me.GroupLigaItaliana.Controls.Add(Me.dgvCLF_ITA)
        Me.GroupLigaItaliana.Controls.Add(Me.dgvRes_ITA)
        Me.GroupLigaItaliana.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLigaItaliana.Location = New System.Drawing.Point(146, 182)
        Me.GroupLigaItaliana.Name = "GroupLigaItaliana"
        Me.GroupLigaItaliana.Size = New System.Drawing.Size(653, 129)
        Me.GroupLigaItaliana.TabIndex = 56
        Me.GroupLigaItaliana.TabStop = False
        Me.GroupLigaItaliana.Text = "Liga Italiana"
        Me.GroupLigaItaliana.Visible = False
        '
        'txt_ProxJor_ITA
        '
        Me.txt_ProxJor_ITA.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_ITA.Name = "txt_ProxJor_ITA"
        Me.txt_ProxJor_ITA.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_ITA.TabIndex = 49
        '
        'dgvPRO_ITA
        '
        Me.dgvPRO_ITA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_ITA.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_ITA.Name = "dgvPRO_ITA"
        Me.dgvPRO_ITA.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_ITA.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_ITA.TabIndex = 48
        '
        'dgvCLF_CAB_ITA
        '
        Me.dgvCLF_CAB_ITA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_ITA.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_ITA.Name = "dgvCLF_CAB_ITA"
        Me.dgvCLF_CAB_ITA.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_ITA.TabIndex = 47
        '
        'txt_FasCLF_ITA
        '
        Me.txt_FasCLF_ITA.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_ITA.Name = "txt_FasCLF_ITA"
        Me.txt_FasCLF_ITA.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_ITA.TabIndex = 46
        Me.txt_FasCLF_ITA.Visible = False
        '
        'txt_JorCLF_ITA
        '
        Me.txt_JorCLF_ITA.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_ITA.Name = "txt_JorCLF_ITA"
        Me.txt_JorCLF_ITA.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_ITA.TabIndex = 45
        Me.txt_JorCLF_ITA.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(131, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(52, 13)
        Me.Label24.TabIndex = 44
        Me.Label24.Text = "Jornada"
        '
        'txt_Jor_ITA
        '
        Me.txt_Jor_ITA.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_ITA.Name = "txt_Jor_ITA"
        Me.txt_Jor_ITA.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_ITA.TabIndex = 43
        '
        'btn_Res_ITA
        '
        Me.btn_Res_ITA.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res_ITA.Location = New System.Drawing.Point(230, 16)
        Me.btn_Res_ITA.Name = "btn_Res_ITA"
        Me.btn_Res_ITA.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res_ITA.TabIndex = 42
        Me.btn_Res_ITA.Text = ">>"
        Me.btn_Res_ITA.UseVisualStyleBackColor = True
        '
        'dgvCLF_ITA
        '
        Me.dgvCLF_ITA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_ITA.Location = New System.Drawing.Point(280, 68)
        Me.dgvCLF_ITA.Name = "dgvCLF_ITA"
        Me.dgvCLF_ITA.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_ITA.TabIndex = 41
        '
        'dgvRes_ITA
        '
        Me.dgvRes_ITA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_ITA.Location = New System.Drawing.Point(6, 40)
        Me.dgvRes_ITA.Name = "dgvRes_ITA"
        Me.dgvRes_ITA.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRes_ITA.Size = New System.Drawing.Size(257, 24)
        Me.dgvRes_ITA.TabIndex = 31
        '
        'dgvCUADRO
        '
        Me.dgvCUADRO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCUADRO.Location = New System.Drawing.Point(16, 19)
        Me.dgvCUADRO.Name = "dgvCUADRO"
        DataGridViewCellStyle86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCUADRO.RowsDefaultCellStyle = DataGridViewCellStyle86
        Me.dgvCUADRO.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvCUADRO.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCUADRO.Size = New System.Drawing.Size(888, 328)
        Me.dgvCUADRO.TabIndex = 31
        '
        'ImageListAYU
        '
        Me.ImageListAYU.ImageStream = CType(resources.GetObject("ImageListAYU.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListAYU.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListAYU.Images.SetKeyName(0, "Modelo1_194x256.png")
        Me.ImageListAYU.Images.SetKeyName(1, "Modelo2_194x256.png")
        Me.ImageListAYU.Images.SetKeyName(2, "Modelo3_194x256.png")
        Me.ImageListAYU.Images.SetKeyName(3, "Modelo1.PNG")
        '
        'GroupLigaFrancesa
        '
        Me.GroupLigaFrancesa.Controls.Add(Me.GroupLigaAlemana)
        Me.GroupLigaFrancesa.Controls.Add(Me.txt_ProxJor_FRA)
        Me.GroupLigaFrancesa.Controls.Add(Me.dgvPRO_FRA)
        Me.GroupLigaFrancesa.Controls.Add(Me.dgvCLF_CAB_FRA)
        Me.GroupLigaFrancesa.Controls.Add(Me.txt_FasCLF_FRA)
        Me.GroupLigaFrancesa.Controls.Add(Me.txt_JorCLF_FRA)
        Me.GroupLigaFrancesa.Controls.Add(Me.Label22)
        Me.GroupLigaFrancesa.Controls.Add(Me.txt_Jor_FRA)
        Me.GroupLigaFrancesa.Controls.Add(Me.btn_Res_FRA)
        Me.GroupLigaFrancesa.Controls.Add(Me.dgvCLF_FRA)
        Me.GroupLigaFrancesa.Controls.Add(Me.dgvRes_FRA)
        Me.GroupLigaFrancesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLigaFrancesa.Location = New System.Drawing.Point(5, 921)
        Me.GroupLigaFrancesa.Name = "GroupLigaFrancesa"
        Me.GroupLigaFrancesa.Size = New System.Drawing.Size(653, 129)
        Me.GroupLigaFrancesa.TabIndex = 53
        Me.GroupLigaFrancesa.TabStop = False
        Me.GroupLigaFrancesa.Text = "Liga Francesa"
        Me.GroupLigaFrancesa.Visible = False
        '
        'GroupLigaAlemana
        '
        Me.GroupLigaAlemana.Controls.Add(Me.txt_ProxJor_ALE)
        Me.GroupLigaAlemana.Controls.Add(Me.dgvPRO_ALE)
        Me.GroupLigaAlemana.Controls.Add(Me.dgvCLF_CAB_ALE)
        Me.GroupLigaAlemana.Controls.Add(Me.txt_FasCLF_ALE)
        Me.GroupLigaAlemana.Controls.Add(Me.txt_JorCLF_ALE)
        Me.GroupLigaAlemana.Controls.Add(Me.Label23)
        Me.GroupLigaAlemana.Controls.Add(Me.txt_Jor_ALE)
        Me.GroupLigaAlemana.Controls.Add(Me.btn_Res_ALE)
        Me.GroupLigaAlemana.Controls.Add(Me.dgvCLF_ALE)
        Me.GroupLigaAlemana.Controls.Add(Me.dgvRes_ALE)
        Me.GroupLigaAlemana.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLigaAlemana.Location = New System.Drawing.Point(91, 2)
        Me.GroupLigaAlemana.Name = "GroupLigaAlemana"
        Me.GroupLigaAlemana.Size = New System.Drawing.Size(653, 129)
        Me.GroupLigaAlemana.TabIndex = 55
        Me.GroupLigaAlemana.TabStop = False
        Me.GroupLigaAlemana.Text = "Liga Alemana"
        Me.GroupLigaAlemana.Visible = False
        '
        'txt_ProxJor_ALE
        '
        Me.txt_ProxJor_ALE.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_ALE.Name = "txt_ProxJor_ALE"
        Me.txt_ProxJor_ALE.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_ALE.TabIndex = 49
        '
        'dgvPRO_ALE
        '
        Me.dgvPRO_ALE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_ALE.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_ALE.Name = "dgvPRO_ALE"
        Me.dgvPRO_ALE.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_ALE.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_ALE.TabIndex = 48
        '
        'dgvCLF_CAB_ALE
        '
        Me.dgvCLF_CAB_ALE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_ALE.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_ALE.Name = "dgvCLF_CAB_ALE"
        Me.dgvCLF_CAB_ALE.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_ALE.TabIndex = 47
        '
        'txt_FasCLF_ALE
        '
        Me.txt_FasCLF_ALE.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_ALE.Name = "txt_FasCLF_ALE"
        Me.txt_FasCLF_ALE.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_ALE.TabIndex = 46
        Me.txt_FasCLF_ALE.Visible = False
        '
        'txt_JorCLF_ALE
        '
        Me.txt_JorCLF_ALE.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_ALE.Name = "txt_JorCLF_ALE"
        Me.txt_JorCLF_ALE.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_ALE.TabIndex = 45
        Me.txt_JorCLF_ALE.Visible = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(131, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(52, 13)
        Me.Label23.TabIndex = 44
        Me.Label23.Text = "Jornada"
        '
        'txt_Jor_ALE
        '
        Me.txt_Jor_ALE.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_ALE.Name = "txt_Jor_ALE"
        Me.txt_Jor_ALE.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_ALE.TabIndex = 43
        '
        'btn_Res_ALE
        '
        Me.btn_Res_ALE.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res_ALE.Location = New System.Drawing.Point(230, 16)
        Me.btn_Res_ALE.Name = "btn_Res_ALE"
        Me.btn_Res_ALE.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res_ALE.TabIndex = 42
        Me.btn_Res_ALE.Text = ">>"
        Me.btn_Res_ALE.UseVisualStyleBackColor = True
        '
        'dgvCLF_ALE
        '
        Me.dgvCLF_ALE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_ALE.Location = New System.Drawing.Point(280, 68)
        Me.dgvCLF_ALE.Name = "dgvCLF_ALE"
        Me.dgvCLF_ALE.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_ALE.TabIndex = 41
        '
        'dgvRes_ALE
        '
        Me.dgvRes_ALE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_ALE.Location = New System.Drawing.Point(6, 40)
        Me.dgvRes_ALE.Name = "dgvRes_ALE"
        Me.dgvRes_ALE.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRes_ALE.Size = New System.Drawing.Size(257, 24)
        Me.dgvRes_ALE.TabIndex = 31
        '
        'txt_ProxJor_FRA
        '
        Me.txt_ProxJor_FRA.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_FRA.Name = "txt_ProxJor_FRA"
        Me.txt_ProxJor_FRA.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_FRA.TabIndex = 49
        '
        'dgvPRO_FRA
        '
        Me.dgvPRO_FRA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_FRA.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_FRA.Name = "dgvPRO_FRA"
        Me.dgvPRO_FRA.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_FRA.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_FRA.TabIndex = 48
        '
        'dgvCLF_CAB_FRA
        '
        Me.dgvCLF_CAB_FRA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_FRA.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_FRA.Name = "dgvCLF_CAB_FRA"
        Me.dgvCLF_CAB_FRA.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_FRA.TabIndex = 47
        '
        'txt_FasCLF_FRA
        '
        Me.txt_FasCLF_FRA.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_FRA.Name = "txt_FasCLF_FRA"
        Me.txt_FasCLF_FRA.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_FRA.TabIndex = 46
        Me.txt_FasCLF_FRA.Visible = False
        '
        'txt_JorCLF_FRA
        '
        Me.txt_JorCLF_FRA.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_FRA.Name = "txt_JorCLF_FRA"
        Me.txt_JorCLF_FRA.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_FRA.TabIndex = 45
        Me.txt_JorCLF_FRA.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(131, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(52, 13)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Jornada"
        '
        'txt_Jor_FRA
        '
        Me.txt_Jor_FRA.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_FRA.Name = "txt_Jor_FRA"
        Me.txt_Jor_FRA.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_FRA.TabIndex = 43
        '
        'btn_Res_FRA
        '
        Me.btn_Res_FRA.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res_FRA.Location = New System.Drawing.Point(230, 16)
        Me.btn_Res_FRA.Name = "btn_Res_FRA"
        Me.btn_Res_FRA.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res_FRA.TabIndex = 42
        Me.btn_Res_FRA.Text = ">>"
        Me.btn_Res_FRA.UseVisualStyleBackColor = True
        '
        'dgvCLF_FRA
        '
        Me.dgvCLF_FRA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_FRA.Location = New System.Drawing.Point(280, 68)
        Me.dgvCLF_FRA.Name = "dgvCLF_FRA"
        Me.dgvCLF_FRA.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_FRA.TabIndex = 41
        '
        'dgvRes_FRA
        '
        Me.dgvRes_FRA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_FRA.Location = New System.Drawing.Point(6, 40)
        Me.dgvRes_FRA.Name = "dgvRes_FRA"
        Me.dgvRes_FRA.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRes_FRA.Size = New System.Drawing.Size(257, 24)
        Me.dgvRes_FRA.TabIndex = 31
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 654)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 176)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Datos de ligas extrajeras y Femenina"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(29, 58)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(171, 51)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Ver datos que se incluiran en el gráfico"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Checked = True
        Me.ChkActPlantilla.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(1585, 12)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'GroupLigaPortuguesa
        '
        Me.GroupLigaPortuguesa.Controls.Add(Me.txt_ProxJor_POR)
        Me.GroupLigaPortuguesa.Controls.Add(Me.dgvPRO_POR)
        Me.GroupLigaPortuguesa.Controls.Add(Me.dgvCLF_CAB_POR)
        Me.GroupLigaPortuguesa.Controls.Add(Me.txt_FasCLF_POR)
        Me.GroupLigaPortuguesa.Controls.Add(Me.txt_JorCLF_POR)
        Me.GroupLigaPortuguesa.Controls.Add(Me.Label31)
        Me.GroupLigaPortuguesa.Controls.Add(Me.txt_Jor_POR)
        Me.GroupLigaPortuguesa.Controls.Add(Me.btn_Res_POR)
        Me.GroupLigaPortuguesa.Controls.Add(Me.dgvCLF_POR)
        Me.GroupLigaPortuguesa.Controls.Add(Me.dgvRes_POR)
        Me.GroupLigaPortuguesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLigaPortuguesa.Location = New System.Drawing.Point(46, 160)
        Me.GroupLigaPortuguesa.Name = "GroupLigaPortuguesa"
        Me.GroupLigaPortuguesa.Size = New System.Drawing.Size(653, 129)
        Me.GroupLigaPortuguesa.TabIndex = 58
        Me.GroupLigaPortuguesa.TabStop = False
        Me.GroupLigaPortuguesa.Text = "Liga Portuguesa"
        Me.GroupLigaPortuguesa.Visible = False
        '
        'txt_ProxJor_POR
        '
        Me.txt_ProxJor_POR.Location = New System.Drawing.Point(228, 97)
        Me.txt_ProxJor_POR.Name = "txt_ProxJor_POR"
        Me.txt_ProxJor_POR.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor_POR.TabIndex = 49
        '
        'dgvPRO_POR
        '
        Me.dgvPRO_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO_POR.Location = New System.Drawing.Point(6, 70)
        Me.dgvPRO_POR.Name = "dgvPRO_POR"
        Me.dgvPRO_POR.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPRO_POR.Size = New System.Drawing.Size(257, 21)
        Me.dgvPRO_POR.TabIndex = 48
        '
        'dgvCLF_CAB_POR
        '
        Me.dgvCLF_CAB_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_CAB_POR.Location = New System.Drawing.Point(280, 41)
        Me.dgvCLF_CAB_POR.Name = "dgvCLF_CAB_POR"
        Me.dgvCLF_CAB_POR.Size = New System.Drawing.Size(367, 21)
        Me.dgvCLF_CAB_POR.TabIndex = 47
        '
        'txt_FasCLF_POR
        '
        Me.txt_FasCLF_POR.Location = New System.Drawing.Point(332, 15)
        Me.txt_FasCLF_POR.Name = "txt_FasCLF_POR"
        Me.txt_FasCLF_POR.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF_POR.TabIndex = 46
        Me.txt_FasCLF_POR.Visible = False
        '
        'txt_JorCLF_POR
        '
        Me.txt_JorCLF_POR.Location = New System.Drawing.Point(288, 14)
        Me.txt_JorCLF_POR.Name = "txt_JorCLF_POR"
        Me.txt_JorCLF_POR.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF_POR.TabIndex = 45
        Me.txt_JorCLF_POR.Visible = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(131, 17)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(52, 13)
        Me.Label31.TabIndex = 44
        Me.Label31.Text = "Jornada"
        '
        'txt_Jor_POR
        '
        Me.txt_Jor_POR.Location = New System.Drawing.Point(189, 14)
        Me.txt_Jor_POR.Name = "txt_Jor_POR"
        Me.txt_Jor_POR.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor_POR.TabIndex = 43
        '
        'btn_Res_POR
        '
        Me.btn_Res_POR.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res_POR.Location = New System.Drawing.Point(230, 16)
        Me.btn_Res_POR.Name = "btn_Res_POR"
        Me.btn_Res_POR.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res_POR.TabIndex = 42
        Me.btn_Res_POR.Text = ">>"
        Me.btn_Res_POR.UseVisualStyleBackColor = True
        '
        'dgvCLF_POR
        '
        Me.dgvCLF_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_POR.Location = New System.Drawing.Point(280, 68)
        Me.dgvCLF_POR.Name = "dgvCLF_POR"
        Me.dgvCLF_POR.Size = New System.Drawing.Size(367, 41)
        Me.dgvCLF_POR.TabIndex = 41
        '
        'dgvRes_POR
        '
        Me.dgvRes_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRes_POR.Location = New System.Drawing.Point(6, 40)
        Me.dgvRes_POR.Name = "dgvRes_POR"
        Me.dgvRes_POR.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRes_POR.Size = New System.Drawing.Size(257, 24)
        Me.dgvRes_POR.TabIndex = 31
        '
        'frmWelrodorLio2015_ESP_PaginaCompleta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1904, 1061)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupLigaFrancesa)
        Me.Controls.Add(Me.GroupBoxCUADRO)
        Me.Controls.Add(Me.GroupBoxCIFRAS)
        Me.Controls.Add(Me.GroupBoxQUI)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.GroupBoxGOL)
        Me.Controls.Add(Me.GroupBoxCLF2B)
        Me.Controls.Add(Me.GroupBoxEST)
        Me.Controls.Add(Me.GroupBoxCLF2)
        Me.Controls.Add(Me.GroupBoxCLF1)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Name = "frmWelrodorLio2015_ESP_PaginaCompleta"
        Me.ShowInTaskbar = False
        Me.Text = "EL PAÍS. PÁGINA COMPLETA"
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPRO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_FAL_JUG_JOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_REM_JUG_JOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_FAL_EQU_JOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_FAL_EQU_ACU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_FAL_JUG_ACU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_REM_JUG_ACU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_REM_EQU_ACU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_REM_EQU_JOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_PAR_EQU_ACU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_PAR_JUG_ACU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_PAR_EQU_JOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST_PAR_JUG_JOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPRO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRES2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2_CAB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCLF1.ResumeLayout(False)
        Me.GroupBoxCLF1.PerformLayout()
        CType(Me.dgvCLF1_CAB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCLF2.ResumeLayout(False)
        Me.GroupBoxCLF2.PerformLayout()
        Me.FrameLCON.ResumeLayout(False)
        Me.FrameLCON.PerformLayout()
        CType(Me.dgvPRO_CON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_CON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CON, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRES_con, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2.ResumeLayout(False)
        Me.GroupBoxRES2.PerformLayout()
        Me.GroupBoxPRO2.ResumeLayout(False)
        Me.GroupBoxPRO2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBoxEST.ResumeLayout(False)
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.GroupBoxCLF2B.ResumeLayout(False)
        Me.GroupBoxCLF2B.PerformLayout()
        Me.GroupBoxRES2b5.ResumeLayout(False)
        Me.GroupBoxRES2b5.PerformLayout()
        CType(Me.dgvRES2B5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2B5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2b4.ResumeLayout(False)
        Me.GroupBoxRES2b4.PerformLayout()
        CType(Me.dgvRES2B4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2b3.ResumeLayout(False)
        Me.GroupBoxRES2b3.PerformLayout()
        CType(Me.dgvRES2B3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2b2.ResumeLayout(False)
        Me.GroupBoxRES2b2.PerformLayout()
        CType(Me.dgvRES2B2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2b1.ResumeLayout(False)
        Me.GroupBoxRES2b1.PerformLayout()
        CType(Me.dgvRES2B1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2B4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2B3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2B2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2B1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxGOL.ResumeLayout(False)
        CType(Me.dgvEST_GOL_JUG_ACU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxQUI.ResumeLayout(False)
        Me.GroupBoxQUI.PerformLayout()
        CType(Me.dgvQUI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCIFRAS.ResumeLayout(False)
        CType(Me.dgvCIFRAS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCUADRO.ResumeLayout(False)
        Me.FrameCh.ResumeLayout(False)
        Me.FrameCh.PerformLayout()
        Me.FrameLEU.ResumeLayout(False)
        Me.FrameLEU.PerformLayout()
        CType(Me.dgvPRO_LEU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_LEU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_LEU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_LEU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPRO_CHA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_CHA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CHA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_CHA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLFemenina.ResumeLayout(False)
        Me.GroupLFemenina.PerformLayout()
        CType(Me.dgvPRO_LFE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_LFE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_LFE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_LFE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLigaInglesa.ResumeLayout(False)
        Me.GroupLigaInglesa.PerformLayout()
        CType(Me.dgvPRO_ING, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_ING, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_ING, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_ING, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLigaItaliana.ResumeLayout(False)
        Me.GroupLigaItaliana.PerformLayout()
        CType(Me.dgvPRO_ITA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_ITA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_ITA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_ITA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCUADRO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLigaFrancesa.ResumeLayout(False)
        Me.GroupLigaFrancesa.PerformLayout()
        Me.GroupLigaAlemana.ResumeLayout(False)
        Me.GroupLigaAlemana.PerformLayout()
        CType(Me.dgvPRO_ALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_ALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_ALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_ALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPRO_FRA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_FRA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_FRA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_FRA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupLigaPortuguesa.ResumeLayout(False)
        Me.GroupLigaPortuguesa.PerformLayout()
        CType(Me.dgvPRO_POR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_CAB_POR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF_POR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRes_POR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
