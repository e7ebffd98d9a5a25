' Declares a Windows Forms window whose fields are the controls laid out on it: data grids for
' results, standings, upcoming rounds and statistics, text boxes for round and phase numbers,
' buttons, labels and a log list. Each control field is declared WithEvents, so any method of the
' class can attach to its events with a Handles clause. The two integer fields at the end hold
' state that lasts between event handlers for as long as the form instance lives.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmWelrodorLio2024_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend access lets other code in the same assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents dgvRES1 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCLF1 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' A ListBox keeps its Items in the order they are added.
    ''' </summary>
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents dgvPRO1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Text box contents are strings, so any numeric use of a round number needs parsing first.
    ''' </summary>
    Friend WithEvents txt_Jor1 As System.Windows.Forms.TextBox
    Friend WithEvents btn_Res1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_Prox1 As System.Windows.Forms.Button
    Friend WithEvents txt_ProxJor1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' These grids and the eleven that follow share one naming pattern: ASI, REM or PAR, then JUG
    ''' or EQU, then JOR or ACU. Each of the twelve combinations has its own grid, so filling code
    ''' must address the matching field by name.
    ''' </summary>
    Friend WithEvents dgvEST_ASI_JUG_JOR As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_REM_JUG_JOR As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_ASI_EQU_JOR As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_ASI_EQU_ACU As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_ASI_JUG_ACU As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_REM_JUG_ACU As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_REM_EQU_ACU As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_REM_EQU_JOR As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_PAR_EQU_ACU As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_PAR_JUG_ACU As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_PAR_EQU_JOR As System.Windows.Forms.DataGridView
    Friend WithEvents dgvEST_PAR_JUG_JOR As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' A GroupBox is a container, and controls placed inside it move and hide with it.
    ''' </summary>
    Friend WithEvents GroupBoxCLF1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxEST As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxGOL As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Only the JUG ACU combination is declared for GOL.
    ''' </summary>
    Friend WithEvents dgvEST_GOL_JUG_ACU As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxQUI As System.Windows.Forms.GroupBox
    Friend WithEvents dgvQUI As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxCIFRAS As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCIFRAS As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' This header grid is separate from dgvCLF1.
    ''' </summary>
    Friend WithEvents dgvCLF1_CAB As System.Windows.Forms.DataGridView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_JorQui As System.Windows.Forms.TextBox
    Friend WithEvents txt_ComQui As System.Windows.Forms.TextBox
    Friend WithEvents txt_JorCLF1 As System.Windows.Forms.TextBox
    Friend WithEvents ImageListAYU As System.Windows.Forms.ImageList
    Friend WithEvents txt_FasCLF1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The GroupLigaFrancesa fields mirror the first set of result, standings, header and upcoming
    ''' grids, round and phase boxes and results button, but have no counterpart to btn_Prox1.
    ''' </summary>
    Friend WithEvents GroupLigaFrancesa As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF_CAB_FRA As System.Windows.Forms.DataGridView
    Friend WithEvents txt_FasCLF_FRA As System.Windows.Forms.TextBox
    Friend WithEvents txt_JorCLF_FRA As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txt_Jor_FRA As System.Windows.Forms.TextBox
    Friend WithEvents btn_Res_FRA As System.Windows.Forms.Button
    Friend WithEvents dgvCLF_FRA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRes_FRA As System.Windows.Forms.DataGridView
    Friend WithEvents dgvPRO_FRA As System.Windows.Forms.DataGridView
    Friend WithEvents txt_ProxJor_FRA As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The GroupLigaAlemana fields include an upcoming grid, a header grid, round and phase boxes
    ''' and a results button, but no CLF or Res grid.
    ''' </summary>
    Friend WithEvents GroupLigaAlemana As System.Windows.Forms.GroupBox
    Friend WithEvents txt_ProxJor_ALE As System.Windows.Forms.TextBox
    Friend WithEvents dgvPRO_ALE As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCLF_CAB_ALE As System.Windows.Forms.DataGridView
    Friend WithEvents txt_FasCLF_ALE As System.Windows.Forms.TextBox
    Friend WithEvents txt_JorCLF_ALE As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txt_Jor_ALE As System.Windows.Forms.TextBox
    Friend WithEvents btn_Res_ALE As System.Windows.Forms.Button
    ''' <summary>
    ''' The short type name DataGridView compiles only because System.Windows.Forms is imported.
    ''' </summary>
    Friend WithEvents dgvCLF2B2 As DataGridView
    Friend WithEvents Label6 As Label
    Friend WithEvents dgvCLF2B1 As DataGridView

    ''' <summary>
    ''' At class level Dim declares a Private field, which holds 0 until it is assigned.
    ''' </summary>
    Dim idTipoClf2B As Integer
    ''' <summary>
    ''' This field is also Private and starts at 0.
    ''' </summary>
    Dim idFase2B As Integer
End Class
