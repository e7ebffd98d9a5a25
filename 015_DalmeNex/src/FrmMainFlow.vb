' Declares the form's designer-managed controls (a tooltip, a group box, menu items, separators
' and six status-strip labels), references to one instance each of a court form, a data form and a
' times form, and label and button arrays. Fields marked WithEvents let methods in other parts of
' this partial class handle their events through Handles clauses. Assigning a new control to such
' a field moves those handlers onto the new control.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FrmMainFlow
    Inherits System.Windows.Forms.Form

    'Required by Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to this tooltip's events; being
    ''' Public, any code in the assembly can set tips through it.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Frame10 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnPenaltis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCrrEsta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCrrEstaEqL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCrrEstaEqV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnChgIdm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCargarEst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnCargarestFinales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TS1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TS2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TS3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TS4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TS5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TS6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RecargarJugadoresPlantillaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnPlantillaEqL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnPlantillaEqV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CambiarJugadorAñadidoPorUnoRealToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCambiaJgEqL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCambiaJgEqv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTweet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' A Boolean field starts as False, so any code testing it sees False until something sets it.
    ''' </summary>
    Private bActivate As Boolean
    '
    ' Esta variable de clase llamada FrmCampo va a usarse
    ' para gestionar la instancia de  ese formulario
    '
    Private FrmCampoTmp As FrmCampoBaloncesto
    '
    ' Esta variable de clase llamada FrmDatos va a usarse
    ' para gestionar la instancia de  ese formulario
    '
    Private FrmDatosTmp As FrmDatos2
    '
    ' Esta variable de clase llamada FrmTiempo va a usarse
    ' para gestionar la instancia de  ese formulario
    '
    Private FrmTiempoTmp As FrmTiempos2

    ''' <summary>
    ''' Arrays declared without bounds are Nothing until created, so indexing them before assignment
    ''' throws a NullReferenceException.
    ''' </summary>
    Private Label3b() As Label
    Private Label4b() As Label
    ''' <summary>
    ''' Public, unlike the two arrays above, so other code in the assembly can read and replace
    ''' these arrays directly.
    ''' </summary>
    Public LabelMarcadorb() As Label
    Public CmdBasketB() As Button
End Class
