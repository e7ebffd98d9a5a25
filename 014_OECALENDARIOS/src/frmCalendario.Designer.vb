<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalendario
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

    Friend WithEvents ToolStripCAL As ToolStrip
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents menuCbCompe As ToolStripButton
    Friend WithEvents txtIdCompe As ToolStripTextBox
    Friend WithEvents dgvCompe As DataGridView
    Friend WithEvents txtCompe As ToolStripTextBox
    Friend WithEvents menuFrmUTILID As ToolStripDropDownButton
    Friend WithEvents menuFrmCUADRO As ToolStripButton
    Friend WithEvents menuFrmBUSCAR As ToolStripButton
    Friend WithEvents menuFrmCALEND As ToolStripButton
    Friend WithEvents Button1 As Button
    Friend WithEvents Util_ComprobarCuadroTenis As ToolStripMenuItem
    Friend WithEvents menuCbDep As ToolStripButton
    Friend WithEvents dgvDep As DataGridView
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents btnXml As ToolStripButton
    Friend WithEvents menuFutbol As ToolStripButton
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents StatusStripCAL As StatusStrip
    Friend WithEvents StatusStripCAL1 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As ToolStripStatusLabel
    Friend WithEvents NuevosCalendariosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Util_DuplicarCalendario As ToolStripMenuItem
    Friend WithEvents Util_CopiarFechasDeUnCalendarioAOtro As ToolStripMenuItem
    Friend WithEvents JornadasToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Util_JornadaVuelta As ToolStripMenuItem
    Friend WithEvents Util_CambiarJornada As ToolStripMenuItem
    Friend WithEvents Util_RenumerarJornadas As ToolStripMenuItem
    Friend WithEvents Util_CambiarFechas As ToolStripMenuItem
    Friend WithEvents ActualizacionesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Util_ActualizarNombres As ToolStripMenuItem
    Friend WithEvents Util_ActualizarEstadios As ToolStripMenuItem
    Friend WithEvents Util_CrearCalendarioModelo As ToolStripMenuItem
    Friend WithEvents Util_CambiarFechasJornadasCompleta As ToolStripMenuItem
    Friend WithEvents ToolTipMDI As ToolTip
    Friend WithEvents Util_BorrarCalendario As ToolStripMenuItem
    Friend WithEvents Util_CalcularFechaUTC As ToolStripMenuItem
    Friend WithEvents Util_CalcularFechaNBA As ToolStripMenuItem
    Friend WithEvents ActualizarPaiesJugadoresTenisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Util_CambiarEquipoPorOtro As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents CambiarGSDirectoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Util_CambiarDirectoSIOPTA As ToolStripMenuItem
    Friend WithEvents Util_CambiarDirectoSIGECA As ToolStripMenuItem
    Friend WithEvents Util_CambiarDirectoNARRA As ToolStripMenuItem
    Friend WithEvents Util_CambiarDirectoSIOPTA_JOR As ToolStripMenuItem
    Friend WithEvents Util_CambiarDirectoSIGECA_JOR As ToolStripMenuItem
    Friend WithEvents Util_CambiarDirectoNARRA_JOR As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents Util_CambiarTV_CANALPLUS As ToolStripMenuItem
    Friend WithEvents Util_BorrarHoraDePartidos As ToolStripMenuItem
    Friend WithEvents TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CambiarNombreDeGrupoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CambiarJornadaEditandoFlexToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AplazarPartidosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AplazarTodosLosPartidosSinComenzarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AplazarPartidosDEunaJornadaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasarPartidosDeAplazadosASinComenzarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TodosLosDElaCompeticiónToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SoloUnaJornadaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EliminarUnaFaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem As ToolStripMenuItem
End Class
