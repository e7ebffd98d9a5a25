Partial Class FrmMainFlow
    Inherits System.Windows.Forms.Form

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

    Public WithEvents _Label3_2 As System.Windows.Forms.Label
    Public WithEvents _Label3_1 As System.Windows.Forms.Label
    Public WithEvents _Label3_0 As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents _CmdFaltas_1 As System.Windows.Forms.Button
    Public WithEvents _CmdFaltas_0 As System.Windows.Forms.Button
    Public WithEvents CmdEliminar As System.Windows.Forms.Button
    Public WithEvents ButtomEnviar As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_15 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_13 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_14 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_12 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_11 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_6 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_10 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_5 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_4 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_7 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_8 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_2 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_0 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_3 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_1 As System.Windows.Forms.Button
    Public WithEvents _CmdBasket_9 As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents _LabelMarcador_1 As System.Windows.Forms.Label
    Public WithEvents _LabelMarcador_0 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents TxtParte As System.Windows.Forms.TextBox
    Public WithEvents _LabelT_1 As System.Windows.Forms.Label
    Public WithEvents _Label4_1 As System.Windows.Forms.Label
    Public WithEvents _Label4_0 As System.Windows.Forms.Label
    Public WithEvents _LabelT_0 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents TextEquipoPosesion As System.Windows.Forms.Label
    Public WithEvents FrameEquipoPosesion As System.Windows.Forms.GroupBox
    Public WithEvents TimerGeneral As System.Windows.Forms.Timer
    Public WithEvents ListVisitante As System.Windows.Forms.ListBox
    Public WithEvents ListLocal As System.Windows.Forms.ListBox
    Public WithEvents _LabelBanquillo_0 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents LabelOnline As System.Windows.Forms.Label
    Public WithEvents LabelEstado As System.Windows.Forms.Label
    Public WithEvents LabelPosibles As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents LabelVisitante As System.Windows.Forms.Label
    Public WithEvents LabelLocal As System.Windows.Forms.Label
    Public WithEvents MenuComenzar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuDetener As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnSuspender As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuFin As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuFuncion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuAlineacion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnAnadirJugadorLoc As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnAnadirJugadorVis As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnAnadirJugador As System.Windows.Forms.ToolStripMenuItem
End Class
