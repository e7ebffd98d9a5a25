' Designer-side part of a results form: it declares the grids, group boxes, text boxes, buttons
' and status label, and builds them through InitializeComponent in the constructor. Dispose
' releases the component container before the base form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmResultados_RES
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these fields, and assigning a new
    ''' control moves those handlers to it.
    ''' </summary>
    Friend WithEvents dgvTrans As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_PARTIDO As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPar As System.Windows.Forms.DataGridView
    Friend WithEvents txt_idPrueba As System.Windows.Forms.TextBox
    Friend WithEvents txt_idCompeUnico As System.Windows.Forms.TextBox
    Friend WithEvents dgvPru As System.Windows.Forms.DataGridView
    Friend WithEvents btnIrWEB As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents BtnAceptar2 As System.Windows.Forms.Button

    Dim bActivated As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only during explicit disposal, and only when it exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, base disposal still runs if releasing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
