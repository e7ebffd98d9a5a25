Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents MnEliminar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnSalir As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As MenuStrip
End Class
