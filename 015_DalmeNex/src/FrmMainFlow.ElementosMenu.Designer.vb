Partial Class FrmMainFlow
    Inherits System.Windows.Forms.Form

    Public WithEvents MenuCDEquipoLocal As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuCDEquipoVisitante As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuCDDorsal As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEquipacionEL As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEquipacionEV As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEquipacion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEspec As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEliminarLoc As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEliminarVis As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEliminar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnChgNombreLoc As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnChgNombreVis As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnChgNombre As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnCbArbitros As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuOperacion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnIncidencias As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnSitio As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnCnfPrm As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnCnfMqn As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnPrtDfr As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnPartes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuConfiguracion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnAndJugada As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEdtJugada As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnCrrJugada As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuRotar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnSetMarcador As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnChgEstado As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnTipoPartido As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEspeciales As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
End Class
