Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Public Label3b(3) As Label
    Public LabelPuestob(3) As Label
    Public LabelVueltab(3) As Label
    Public TxtPuestb(3) As TextBox
    Public TxtVueltab(3) As TextBox
    Public Option1b(2) As RadioButton

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents CmdQuitar1 As Button
    Public WithEvents CmdCancel1 As Button
    Public WithEvents CbPuesto As ComboBox
    Public WithEvents CmdIntro As Button
    Public WithEvents _Option1_0 As RadioButton
    Public WithEvents _Option1_1 As RadioButton
    Public WithEvents Frame10 As GroupBox
    Public WithEvents MskTiempo As MaskedTextBox
    Public WithEvents Frame9 As GroupBox
    Public WithEvents CmdComentario As Button
    Public WithEvents Frame7 As GroupBox
    Public WithEvents Timer1 As Timer
    Public WithEvents _Label3_2 As Label
    Public WithEvents _Label3_1 As Label
    Public WithEvents _Label3_0 As Label
    Public WithEvents Frame6 As GroupBox
    Public WithEvents _TxtPuesto_1 As TextBox
    Public WithEvents _TxtPuesto_2 As TextBox
    Public WithEvents CmdExit As Button
    Public WithEvents CmdPasar As Button
    Public WithEvents TxtNid As TextBox
    Public WithEvents TxtPiloto As TextBox
    Public WithEvents CbTipoDif As ComboBox
    Public WithEvents _TxtPuesto_0 As TextBox
    Public WithEvents MskTTotal As MaskedTextBox
    Public WithEvents _LabelPuesto_2 As Label
    Public WithEvents _LabelPuesto_1 As Label
    Public WithEvents _LabelPuesto_0 As Label
    Public WithEvents Frame3 As GroupBox
    Public WithEvents Frame2 As GroupBox
    Public WithEvents _TxtVuelta_2 As TextBox
    Public WithEvents CmdEnviar As Button
    Public WithEvents CbCarrera As ComboBox
    Public WithEvents _TxtVuelta_0 As TextBox
    Public WithEvents _LabelVuelta_2 As Label
    Public WithEvents LabelDirecto As Label
    Public WithEvents _LabelVuelta_1 As Label
    Public WithEvents _LabelVuelta_0 As Label
    Public WithEvents FrameEstado As GroupBox
    Public WithEvents MnParrilla As ToolStripMenuItem
    Public WithEvents MnBase As ToolStripMenuItem
    Public WithEvents MnRecargar As ToolStripMenuItem
    Public WithEvents MnPilotos As ToolStripMenuItem
    Public WithEvents MnInit As ToolStripMenuItem
    Public WithEvents MnTiempo As ToolStripMenuItem
    Public WithEvents MnLog As ToolStripMenuItem
    Public WithEvents MnPrincipal As ToolStripMenuItem
    Public WithEvents MnClfParrilla As ToolStripMenuItem
    Public WithEvents MnVacio As ToolStripMenuItem
    Public WithEvents MnNombre As ToolStripMenuItem
    Public WithEvents MnAnadir As ToolStripMenuItem
    Public WithEvents MnVacio2 As ToolStripMenuItem
    Public WithEvents MnUNombre As ToolStripMenuItem
    Public WithEvents MnUApellido As ToolStripMenuItem
    Public WithEvents MnUAbr As ToolStripMenuItem
    Public WithEvents MnPilotos2 As ToolStripMenuItem
    Public WithEvents MnOnline As ToolStripMenuItem
    Public WithEvents MnDirecto As ToolStripMenuItem
    Public WithEvents MnConfiguracion As ToolStripMenuItem
End Class
