<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenuPrincipal
    Inherits System.Windows.Forms.Form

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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MnImportar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnDetener = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCasar = New System.Windows.Forms.ToolStripMenuItem()
        Me.CasarTorneosDeTenisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CasarCompeticionesDeMotorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CasarCompeticionesDeEquiposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TenisActualizarResultados = New System.Windows.Forms.ToolStripMenuItem()
        Me.TenisDescargarPartidosDeUnTorneo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CargarResultadosSDAPIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarCalendarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarResultadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CargarClasificacionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SDAPIVerCompeticionesCasadas = New System.Windows.Forms.ToolStripMenuItem()
        Me.SDAPIVerCompeticionesPorDeporte = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListarCompeticionesPorDeporteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClasificacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerCompeticionesCasadasToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarCalendarioToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarResultadosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompeticionesElvitraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarCalendarioToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarResultadosToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PruebaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnImportar, Me.MnDetener, Me.MnCasar, Me.CargarResultadosSDAPIToolStripMenuItem, Me.ToolStripMenuItem1, Me.CompeticionesElvitraToolStripMenuItem, Me.PruebaToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(974, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MnImportar
        '
        Me.MnImportar.Name = "MnImportar"
        Me.MnImportar.Size = New System.Drawing.Size(164, 20)
        Me.MnImportar.Text = "Importar Automaticamente"
        '
        'MnDetener
        '
        Me.MnDetener.Name = "MnDetener"
        Me.MnDetener.Size = New System.Drawing.Size(128, 20)
        Me.MnDetener.Text = "Detener Importación"
        '
        'MnCasar
        '
        Me.MnCasar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CasarTorneosDeTenisToolStripMenuItem, Me.CasarCompeticionesDeMotorToolStripMenuItem, Me.CasarCompeticionesDeEquiposToolStripMenuItem, Me.TenisActualizarResultados, Me.TenisDescargarPartidosDeUnTorneo})
        Me.MnCasar.Name = "MnCasar"
        Me.MnCasar.Size = New System.Drawing.Size(45, 20)
        Me.MnCasar.Text = "Tenis"
        '
        'CasarTorneosDeTenisToolStripMenuItem
        '
        Me.CasarTorneosDeTenisToolStripMenuItem.Name = "CasarTorneosDeTenisToolStripMenuItem"
        Me.CasarTorneosDeTenisToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.CasarTorneosDeTenisToolStripMenuItem.Text = "Casar Torneos de Tenis"
        '
        'CasarCompeticionesDeMotorToolStripMenuItem
        '
        Me.CasarCompeticionesDeMotorToolStripMenuItem.Name = "CasarCompeticionesDeMotorToolStripMenuItem"
        Me.CasarCompeticionesDeMotorToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.CasarCompeticionesDeMotorToolStripMenuItem.Text = "Casar Competiciones de Motor"
        Me.CasarCompeticionesDeMotorToolStripMenuItem.Visible = False
        '
        'CasarCompeticionesDeEquiposToolStripMenuItem
        '
        Me.CasarCompeticionesDeEquiposToolStripMenuItem.Name = "CasarCompeticionesDeEquiposToolStripMenuItem"
        Me.CasarCompeticionesDeEquiposToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.CasarCompeticionesDeEquiposToolStripMenuItem.Text = "Casar Competiciones de Equipos"
        Me.CasarCompeticionesDeEquiposToolStripMenuItem.Visible = False
        '
        'TenisActualizarResultados
        '
        Me.TenisActualizarResultados.Name = "TenisActualizarResultados"
        Me.TenisActualizarResultados.Size = New System.Drawing.Size(247, 22)
        Me.TenisActualizarResultados.Text = "Actualizar resultados"
        '
        'TenisDescargarPartidosDeUnTorneo
        '
        Me.TenisDescargarPartidosDeUnTorneo.Name = "TenisDescargarPartidosDeUnTorneo"
        Me.TenisDescargarPartidosDeUnTorneo.Size = New System.Drawing.Size(247, 22)
        Me.TenisDescargarPartidosDeUnTorneo.Text = "Descargar partidos de un torneo"
        '
        'CargarResultadosSDAPIToolStripMenuItem
        '
        Me.CargarResultadosSDAPIToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActualizarCalendarioToolStripMenuItem, Me.ActualizarResultadosToolStripMenuItem, Me.CargarClasificacionToolStripMenuItem, Me.SDAPIVerCompeticionesCasadas, Me.SDAPIVerCompeticionesPorDeporte})
        Me.CargarResultadosSDAPIToolStripMenuItem.Name = "CargarResultadosSDAPIToolStripMenuItem"
        Me.CargarResultadosSDAPIToolStripMenuItem.Size = New System.Drawing.Size(113, 20)
        Me.CargarResultadosSDAPIToolStripMenuItem.Text = "SDAPI (ElvitraCore)"
        '
        'ActualizarCalendarioToolStripMenuItem
        '
        Me.ActualizarCalendarioToolStripMenuItem.Name = "ActualizarCalendarioToolStripMenuItem"
        Me.ActualizarCalendarioToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.ActualizarCalendarioToolStripMenuItem.Text = "Actualizar Calendario"
        '
        'ActualizarResultadosToolStripMenuItem
        '
        Me.ActualizarResultadosToolStripMenuItem.Name = "ActualizarResultadosToolStripMenuItem"
        Me.ActualizarResultadosToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.ActualizarResultadosToolStripMenuItem.Text = "Actualizar Resultados"
        '
        'CargarClasificacionToolStripMenuItem
        '
        Me.CargarClasificacionToolStripMenuItem.Name = "CargarClasificacionToolStripMenuItem"
        Me.CargarClasificacionToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.CargarClasificacionToolStripMenuItem.Text = "Cargar Clasificacion"
        '
        'SDAPIVerCompeticionesCasadas
        '
        Me.SDAPIVerCompeticionesCasadas.Name = "SDAPIVerCompeticionesCasadas"
        Me.SDAPIVerCompeticionesCasadas.Size = New System.Drawing.Size(239, 22)
        Me.SDAPIVerCompeticionesCasadas.Text = "Ver Competiciones Casadas"
        '
        'SDAPIVerCompeticionesPorDeporte
        '
        Me.SDAPIVerCompeticionesPorDeporte.Name = "SDAPIVerCompeticionesPorDeporte"
        Me.SDAPIVerCompeticionesPorDeporte.Size = New System.Drawing.Size(239, 22)
        Me.SDAPIVerCompeticionesPorDeporte.Text = "Ver Competiciones por Deporte"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListarCompeticionesPorDeporteToolStripMenuItem1, Me.ClasificacionesToolStripMenuItem, Me.VerCompeticionesCasadasToolStripMenuItem1, Me.ActualizarCalendarioToolStripMenuItem1, Me.ActualizarResultadosToolStripMenuItem1})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(49, 20)
        Me.ToolStripMenuItem1.Text = "STATS"
        '
        'ListarCompeticionesPorDeporteToolStripMenuItem1
        '
        Me.ListarCompeticionesPorDeporteToolStripMenuItem1.Name = "ListarCompeticionesPorDeporteToolStripMenuItem1"
        Me.ListarCompeticionesPorDeporteToolStripMenuItem1.Size = New System.Drawing.Size(250, 22)
        Me.ListarCompeticionesPorDeporteToolStripMenuItem1.Text = "Listar Competiciones por deporte"
        '
        'ClasificacionesToolStripMenuItem
        '
        Me.ClasificacionesToolStripMenuItem.Name = "ClasificacionesToolStripMenuItem"
        Me.ClasificacionesToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.ClasificacionesToolStripMenuItem.Text = "Clasificaciones"
        '
        'VerCompeticionesCasadasToolStripMenuItem1
        '
        Me.VerCompeticionesCasadasToolStripMenuItem1.Name = "VerCompeticionesCasadasToolStripMenuItem1"
        Me.VerCompeticionesCasadasToolStripMenuItem1.Size = New System.Drawing.Size(250, 22)
        Me.VerCompeticionesCasadasToolStripMenuItem1.Text = "Ver Competiciones casadas"
        '
        'ActualizarCalendarioToolStripMenuItem1
        '
        Me.ActualizarCalendarioToolStripMenuItem1.Name = "ActualizarCalendarioToolStripMenuItem1"
        Me.ActualizarCalendarioToolStripMenuItem1.Size = New System.Drawing.Size(250, 22)
        Me.ActualizarCalendarioToolStripMenuItem1.Text = "Actualizar Calendario"
        '
        'ActualizarResultadosToolStripMenuItem1
        '
        Me.ActualizarResultadosToolStripMenuItem1.Name = "ActualizarResultadosToolStripMenuItem1"
        Me.ActualizarResultadosToolStripMenuItem1.Size = New System.Drawing.Size(250, 22)
        Me.ActualizarResultadosToolStripMenuItem1.Text = "Actualizar Resultados"
        '
        'CompeticionesElvitraToolStripMenuItem
        '
        Me.CompeticionesElvitraToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActualizarCalendarioToolStripMenuItem2, Me.ActualizarResultadosToolStripMenuItem2})
        Me.CompeticionesElvitraToolStripMenuItem.Name = "CompeticionesElvitraToolStripMenuItem"
        Me.CompeticionesElvitraToolStripMenuItem.Size = New System.Drawing.Size(128, 20)
        Me.CompeticionesElvitraToolStripMenuItem.Text = "Competiciones Elvitra"
        '
        'ActualizarCalendarioToolStripMenuItem2
        '
        Me.ActualizarCalendarioToolStripMenuItem2.Name = "ActualizarCalendarioToolStripMenuItem2"
        Me.ActualizarCalendarioToolStripMenuItem2.Size = New System.Drawing.Size(186, 22)
        Me.ActualizarCalendarioToolStripMenuItem2.Text = "Actualizar Calendario"
        '
        'ActualizarResultadosToolStripMenuItem2
        '
        Me.ActualizarResultadosToolStripMenuItem2.Name = "ActualizarResultadosToolStripMenuItem2"
        Me.ActualizarResultadosToolStripMenuItem2.Size = New System.Drawing.Size(186, 22)
        Me.ActualizarResultadosToolStripMenuItem2.Text = "Actualizar Resultados"
        '
        'PruebaToolStripMenuItem
        '
        Me.PruebaToolStripMenuItem.Name = "PruebaToolStripMenuItem"
        Me.PruebaToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.PruebaToolStripMenuItem.Text = "Prueba"
        Me.PruebaToolStripMenuItem.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(304, 234)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'FrmMenuPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(974, 602)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "FrmMenuPrincipal"
        Me.Text = "Importador de resultados "
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnCasar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnImportar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CasarTorneosDeTenisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CasarCompeticionesDeMotorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CasarCompeticionesDeEquiposToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnDetener As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PruebaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CargarResultadosSDAPIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarCalendarioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarResultadosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CargarClasificacionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListarCompeticionesPorDeporteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClasificacionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerCompeticionesCasadasToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarCalendarioToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarResultadosToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompeticionesElvitraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarCalendarioToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarResultadosToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SDAPIVerCompeticionesCasadas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SDAPIVerCompeticionesPorDeporte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TenisActualizarResultados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TenisDescargarPartidosDeUnTorneo As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
