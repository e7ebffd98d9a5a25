<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents btnPegar As System.Windows.Forms.Button
    Friend WithEvents txtColPto As System.Windows.Forms.TextBox
    Friend WithEvents lbPTO As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbLOC As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtColRes As System.Windows.Forms.TextBox
    Friend WithEvents txtColDor As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnComprobar As System.Windows.Forms.Button
    Friend WithEvents btnGrabar As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbJor As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents cbTpo As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPruUnico As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_Jornada As System.Windows.Forms.TextBox
    Friend WithEvents txt_idPruebaUnico As System.Windows.Forms.TextBox
    Friend WithEvents txt_idPrueba As System.Windows.Forms.TextBox
    Friend WithEvents txtColNom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgv_AUX As System.Windows.Forms.DataGridView
    Friend WithEvents chk_Quitar As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnNumerar As System.Windows.Forms.Button
    Friend WithEvents btnPegarEspecial As System.Windows.Forms.Button
    Friend WithEvents btnSignoMas As System.Windows.Forms.Button
    Friend WithEvents ChkUsarDorsal As System.Windows.Forms.CheckBox
    Friend WithEvents BtnUCI As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
