' Windows Forms window class, split across partial declarations, that holds the form's controls as
' fields and releases its component container on disposal. The controls include combo boxes, text
' boxes, labels, buttons, group boxes, a check box and a data grid. The constructor runs
' InitializeComponent before anything else so those fields are set before other code uses them.
' Dispose frees the components container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmResultados
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field hooks up any handler declared with a Handles clause for it at the
    ''' moment the field is assigned. Until then the field is Nothing, and reading a member through
    ''' it throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPru As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents FrameGanador As System.Windows.Forms.GroupBox
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnAñadir As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtPTO As System.Windows.Forms.TextBox
    Friend WithEvents lbPTO As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents cbFas As System.Windows.Forms.ComboBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbMod As System.Windows.Forms.ComboBox
    Friend WithEvents btnMAY As System.Windows.Forms.Button
    Friend WithEvents btnMEN As System.Windows.Forms.Button
    Friend WithEvents btnActualizar As System.Windows.Forms.Button
    Friend WithEvents BtnTodosResultados As System.Windows.Forms.Button
    Friend WithEvents cbNroFinal As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnAyuda As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents cbSubPru As System.Windows.Forms.ComboBox
    Friend WithEvents btnCopyPaste As System.Windows.Forms.Button
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CbSerie As System.Windows.Forms.ComboBox
    Friend WithEvents TxtTexto As System.Windows.Forms.TextBox
    Friend WithEvents BtnDeportista As System.Windows.Forms.Button
    Friend WithEvents FrameResultado As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPun As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtRES As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOBS As System.Windows.Forms.TextBox
    Friend WithEvents cbTipoRes As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbClfLOC As System.Windows.Forms.ComboBox
    Friend WithEvents lbLOC As System.Windows.Forms.Label
    Friend WithEvents cbLOC As System.Windows.Forms.ComboBox
    Friend WithEvents FramePerdedor As System.Windows.Forms.GroupBox
    Friend WithEvents cbClfVIS As System.Windows.Forms.ComboBox
    Friend WithEvents lbVIS As System.Windows.Forms.Label
    Friend WithEvents cbVIS As System.Windows.Forms.ComboBox
    Friend WithEvents FrameGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents BtnGeneral As System.Windows.Forms.Button
    Friend WithEvents ChkSuma As System.Windows.Forms.CheckBox

    Private bActivate As Boolean

    ''' <summary>
    ''' InitializeComponent has to be the first call here. Any setup added after it can then rely on
    ''' the control fields already holding their controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call, not for finalization, and only in
        ' that case is it safe to touch other managed objects. The null check covers the case
        ' where no non-visual component was ever registered in the container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both paths, so the base form still releases its own resources when
        ' components is Nothing or disposing is False.
        MyBase.Dispose(disposing)
    End Sub

End Class
