<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResultados_CLF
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

    Friend WithEvents GroupBox_RES As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxCLF As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvJUG As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents chk_Abandono As System.Windows.Forms.CheckBox
    Friend WithEvents txt_Tiempo_Dec As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Tiempo_Dec As System.Windows.Forms.Label
    Friend WithEvents txt_Tiempo_Seg As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Tiempo_Seg As System.Windows.Forms.Label
    Friend WithEvents txt_Tiempo_Min As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Tiempo_Min As System.Windows.Forms.Label
    Friend WithEvents txt_Tiempo_Hor As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Tiempo_Hor As System.Windows.Forms.Label
    Friend WithEvents cbTipoRes As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cb_idMarca As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_nbEquipo As System.Windows.Forms.TextBox
    Friend WithEvents txt_ncJugador As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_Dorsal As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_Puesto As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_idPrueba As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt_idPrueba As System.Windows.Forms.TextBox
    Friend WithEvents txt_Puntos As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Puntos As System.Windows.Forms.Label
    Friend WithEvents txt_Etapa As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Etapa As System.Windows.Forms.Label
    Friend WithEvents txt_Vueltas As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Vueltas As System.Windows.Forms.Label
    Friend WithEvents txt_Jornada As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_idEquipo As System.Windows.Forms.TextBox
    Friend WithEvents txt_idJugador As System.Windows.Forms.TextBox
    Friend WithEvents txt_idClf As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnMenuLimpiar As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnBorrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnLimpiar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnGrabar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_idPruebaUnico As System.Windows.Forms.TextBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txt_Pais As System.Windows.Forms.TextBox
    Friend WithEvents txt_abrEquipo As System.Windows.Forms.TextBox
    Friend WithEvents chkNoComprobarTIEMPOS As System.Windows.Forms.CheckBox
    Friend WithEvents btnCalcular_Pilotos_Gral As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCalcular_Marcas_Gral As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCalcular_Marcas_Jornada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkOcultar As System.Windows.Forms.CheckBox
    Friend WithEvents cbCat As System.Windows.Forms.ComboBox
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents chkMitad As System.Windows.Forms.CheckBox
    Friend WithEvents btnReordenar_Puestos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnReordenar_Puntos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbEstado As System.Windows.Forms.ComboBox
    Friend WithEvents lblEstado As System.Windows.Forms.Label
    Friend WithEvents btnCambioEstado As System.Windows.Forms.Button
    Friend WithEvents txt_Torneos As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Torneos As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnTodasJOR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRefrescar As System.Windows.Forms.Button
    Friend WithEvents chkNoComprobarPUESTOS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_vRapida As System.Windows.Forms.CheckBox
    Friend WithEvents btn_Asignar_Puntos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chk_Descalificado As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Ojo As System.Windows.Forms.Label
    Friend WithEvents StatusStripLOAD As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnReasignar_Puestos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txt_idPrueba_Anterior As System.Windows.Forms.TextBox
    Friend WithEvents btnWeb As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMaxi As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_Total As System.Windows.Forms.TextBox
    Friend WithEvents lbAbandono As System.Windows.Forms.Label
    Friend WithEvents cbAbandono As System.Windows.Forms.ComboBox
    Friend WithEvents CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents CrearClasificacionVaciaJornada1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopiarClfPrbClasificacionAParrilla As ToolStripMenuItem
End Class
