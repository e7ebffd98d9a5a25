<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.MnTrs = New System.Windows.Forms.MenuStrip()
        Me.ResumenDeEnviosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetalleDeResultadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlDeProcesosEnServidorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmisoresActivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImporterDeResultadosActivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GneradorXmlImporterDeTenisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControladoresDeProcesosActivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenusActivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrancarUnImporterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrancarUnImporterDeTenisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrancarUnTransmisorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DescargarCorreosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraerLogsDeUnaMaquinaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarFicheroDeConfiguracionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GestiónDeProcesosRemotosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SevidoresConProcessStarterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrancaUnImporterDeResultadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrancaUnTransmisorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LRMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MLPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnTrsActivos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramDeImportarActivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramasDeIMporterResultadosDeTenisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MnTrs.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'MnTrs
        '
        Me.MnTrs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResumenDeEnviosToolStripMenuItem, Me.DetalleDeResultadosToolStripMenuItem, Me.ControlDeProcesosEnServidorToolStripMenuItem, Me.MPToolStripMenuItem, Me.ToolStripMenuItem1, Me.LRMToolStripMenuItem, Me.MnTrsActivos, Me.ProgramDeImportarActivosToolStripMenuItem, Me.ProgramasDeIMporterResultadosDeTenisToolStripMenuItem})
        Me.MnTrs.Location = New System.Drawing.Point(0, 0)
        Me.MnTrs.Name = "MnTrs"
        Me.MnTrs.Size = New System.Drawing.Size(1384, 24)
        Me.MnTrs.TabIndex = 1
        Me.MnTrs.Text = "Transmisores Activos"
        '
        'ResumenDeEnviosToolStripMenuItem
        '
        Me.ResumenDeEnviosToolStripMenuItem.Name = "ResumenDeEnviosToolStripMenuItem"
        Me.ResumenDeEnviosToolStripMenuItem.Size = New System.Drawing.Size(121, 20)
        Me.ResumenDeEnviosToolStripMenuItem.Text = "Resumen de Envios"
        '
        'DetalleDeResultadosToolStripMenuItem
        '
        Me.DetalleDeResultadosToolStripMenuItem.Name = "DetalleDeResultadosToolStripMenuItem"
        Me.DetalleDeResultadosToolStripMenuItem.Size = New System.Drawing.Size(131, 20)
        Me.DetalleDeResultadosToolStripMenuItem.Text = "Detalle de Resultados"
        '
        'ControlDeProcesosEnServidorToolStripMenuItem
        '
        Me.ControlDeProcesosEnServidorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransmisoresActivosToolStripMenuItem, Me.ImporterDeResultadosActivosToolStripMenuItem, Me.GneradorXmlImporterDeTenisToolStripMenuItem, Me.ControladoresDeProcesosActivosToolStripMenuItem})
        Me.ControlDeProcesosEnServidorToolStripMenuItem.Name = "ControlDeProcesosEnServidorToolStripMenuItem"
        Me.ControlDeProcesosEnServidorToolStripMenuItem.Size = New System.Drawing.Size(175, 20)
        Me.ControlDeProcesosEnServidorToolStripMenuItem.Text = "Control de Procesos Remotos"
        '
        'TransmisoresActivosToolStripMenuItem
        '
        Me.TransmisoresActivosToolStripMenuItem.Name = "TransmisoresActivosToolStripMenuItem"
        Me.TransmisoresActivosToolStripMenuItem.Size = New System.Drawing.Size(335, 22)
        Me.TransmisoresActivosToolStripMenuItem.Text = "Transmisores Activos"
        '
        'ImporterDeResultadosActivosToolStripMenuItem
        '
        Me.ImporterDeResultadosActivosToolStripMenuItem.Name = "ImporterDeResultadosActivosToolStripMenuItem"
        Me.ImporterDeResultadosActivosToolStripMenuItem.Size = New System.Drawing.Size(335, 22)
        Me.ImporterDeResultadosActivosToolStripMenuItem.Text = "Importer de Resultados Activos"
        '
        'GneradorXmlImporterDeTenisToolStripMenuItem
        '
        Me.GneradorXmlImporterDeTenisToolStripMenuItem.Name = "GneradorXmlImporterDeTenisToolStripMenuItem"
        Me.GneradorXmlImporterDeTenisToolStripMenuItem.Size = New System.Drawing.Size(335, 22)
        Me.GneradorXmlImporterDeTenisToolStripMenuItem.Text = "Generador Xml/Importer de Tenis Activos"
        '
        'ControladoresDeProcesosActivosToolStripMenuItem
        '
        Me.ControladoresDeProcesosActivosToolStripMenuItem.Name = "ControladoresDeProcesosActivosToolStripMenuItem"
        Me.ControladoresDeProcesosActivosToolStripMenuItem.Size = New System.Drawing.Size(335, 22)
        Me.ControladoresDeProcesosActivosToolStripMenuItem.Text = "Máquinas con Controladores de Procesos Activos"
        '
        'MPToolStripMenuItem
        '
        Me.MPToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenusActivosToolStripMenuItem, Me.ArrancarUnImporterToolStripMenuItem, Me.ArrancarUnImporterDeTenisToolStripMenuItem, Me.ArrancarUnTransmisorToolStripMenuItem, Me.DescargarCorreosToolStripMenuItem, Me.TraerLogsDeUnaMaquinaToolStripMenuItem, Me.ActualizarFicheroDeConfiguracionToolStripMenuItem, Me.GestiónDeProcesosRemotosToolStripMenuItem, Me.SevidoresConProcessStarterToolStripMenuItem})
        Me.MPToolStripMenuItem.Name = "MPToolStripMenuItem"
        Me.MPToolStripMenuItem.Size = New System.Drawing.Size(193, 20)
        Me.MPToolStripMenuItem.Text = "Ordenes para Máquinas Remotas"
        '
        'MenusActivosToolStripMenuItem
        '
        Me.MenusActivosToolStripMenuItem.Name = "MenusActivosToolStripMenuItem"
        Me.MenusActivosToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.MenusActivosToolStripMenuItem.Text = "Menus activos"
        Me.MenusActivosToolStripMenuItem.Visible = False
        '
        'ArrancarUnImporterToolStripMenuItem
        '
        Me.ArrancarUnImporterToolStripMenuItem.Name = "ArrancarUnImporterToolStripMenuItem"
        Me.ArrancarUnImporterToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ArrancarUnImporterToolStripMenuItem.Text = "Arrancar un Importer de Resultados"
        '
        'ArrancarUnImporterDeTenisToolStripMenuItem
        '
        Me.ArrancarUnImporterDeTenisToolStripMenuItem.Name = "ArrancarUnImporterDeTenisToolStripMenuItem"
        Me.ArrancarUnImporterDeTenisToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ArrancarUnImporterDeTenisToolStripMenuItem.Text = "Arrancar un Importer de Tenis"
        '
        'ArrancarUnTransmisorToolStripMenuItem
        '
        Me.ArrancarUnTransmisorToolStripMenuItem.Name = "ArrancarUnTransmisorToolStripMenuItem"
        Me.ArrancarUnTransmisorToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ArrancarUnTransmisorToolStripMenuItem.Text = "Arrancar un transmisor"
        '
        'DescargarCorreosToolStripMenuItem
        '
        Me.DescargarCorreosToolStripMenuItem.Name = "DescargarCorreosToolStripMenuItem"
        Me.DescargarCorreosToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.DescargarCorreosToolStripMenuItem.Text = "Descargar correos"
        Me.DescargarCorreosToolStripMenuItem.Visible = False
        '
        'TraerLogsDeUnaMaquinaToolStripMenuItem
        '
        Me.TraerLogsDeUnaMaquinaToolStripMenuItem.Name = "TraerLogsDeUnaMaquinaToolStripMenuItem"
        Me.TraerLogsDeUnaMaquinaToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.TraerLogsDeUnaMaquinaToolStripMenuItem.Text = "Traer logs de una maquina"
        '
        'ActualizarFicheroDeConfiguracionToolStripMenuItem
        '
        Me.ActualizarFicheroDeConfiguracionToolStripMenuItem.Name = "ActualizarFicheroDeConfiguracionToolStripMenuItem"
        Me.ActualizarFicheroDeConfiguracionToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ActualizarFicheroDeConfiguracionToolStripMenuItem.Text = "Actualizar  Fichero de Configuracion"
        '
        'GestiónDeProcesosRemotosToolStripMenuItem
        '
        Me.GestiónDeProcesosRemotosToolStripMenuItem.Name = "GestiónDeProcesosRemotosToolStripMenuItem"
        Me.GestiónDeProcesosRemotosToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.GestiónDeProcesosRemotosToolStripMenuItem.Text = "Gestión de procesos Remotos"
        '
        'SevidoresConProcessStarterToolStripMenuItem
        '
        Me.SevidoresConProcessStarterToolStripMenuItem.Name = "SevidoresConProcessStarterToolStripMenuItem"
        Me.SevidoresConProcessStarterToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.SevidoresConProcessStarterToolStripMenuItem.Text = "Sevidores con Process_Starter"
        Me.SevidoresConProcessStarterToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArrancaUnImporterDeResultadosToolStripMenuItem, Me.ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem, Me.ArrancaUnTransmisorToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(99, 20)
        Me.ToolStripMenuItem1.Text = "En mi Máquina"
        '
        'ArrancaUnImporterDeResultadosToolStripMenuItem
        '
        Me.ArrancaUnImporterDeResultadosToolStripMenuItem.Name = "ArrancaUnImporterDeResultadosToolStripMenuItem"
        Me.ArrancaUnImporterDeResultadosToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ArrancaUnImporterDeResultadosToolStripMenuItem.Text = "Arranca un Importer de resultados"
        '
        'ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem
        '
        Me.ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem.Name = "ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem"
        Me.ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem.Text = "Arranca un Generador XML/Importer de Tenis"
        '
        'ArrancaUnTransmisorToolStripMenuItem
        '
        Me.ArrancaUnTransmisorToolStripMenuItem.Name = "ArrancaUnTransmisorToolStripMenuItem"
        Me.ArrancaUnTransmisorToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ArrancaUnTransmisorToolStripMenuItem.Text = "Arranca unTransmisor"
        '
        'LRMToolStripMenuItem
        '
        Me.LRMToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MLPToolStripMenuItem})
        Me.LRMToolStripMenuItem.Name = "LRMToolStripMenuItem"
        Me.LRMToolStripMenuItem.Size = New System.Drawing.Size(144, 20)
        Me.LRMToolStripMenuItem.Text = "Listado para Operations"
        '
        'MLPToolStripMenuItem
        '
        Me.MLPToolStripMenuItem.Name = "MLPToolStripMenuItem"
        Me.MLPToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.MLPToolStripMenuItem.Text = "MLP"
        '
        'MnTrsActivos
        '
        Me.MnTrsActivos.Name = "MnTrsActivos"
        Me.MnTrsActivos.Size = New System.Drawing.Size(129, 20)
        Me.MnTrsActivos.Text = "Transmisores Activos"
        Me.MnTrsActivos.Visible = False
        '
        'ProgramDeImportarActivosToolStripMenuItem
        '
        Me.ProgramDeImportarActivosToolStripMenuItem.Name = "ProgramDeImportarActivosToolStripMenuItem"
        Me.ProgramDeImportarActivosToolStripMenuItem.Size = New System.Drawing.Size(201, 20)
        Me.ProgramDeImportarActivosToolStripMenuItem.Text = "Programas de Importar Resultados"
        Me.ProgramDeImportarActivosToolStripMenuItem.Visible = False
        '
        'ProgramasDeIMporterResultadosDeTenisToolStripMenuItem
        '
        Me.ProgramasDeIMporterResultadosDeTenisToolStripMenuItem.Name = "ProgramasDeIMporterResultadosDeTenisToolStripMenuItem"
        Me.ProgramasDeIMporterResultadosDeTenisToolStripMenuItem.Size = New System.Drawing.Size(254, 20)
        Me.ProgramasDeIMporterResultadosDeTenisToolStripMenuItem.Text = "Generador Xml/Importar Resultados de Tenis"
        Me.ProgramasDeIMporterResultadosDeTenisToolStripMenuItem.Visible = False
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 771)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(1384, 22)
        Me.StatusStripCAL.TabIndex = 74
        Me.StatusStripCAL.Text = "StatusStrip1"
        '
        'StatusStripCAL1
        '
        Me.StatusStripCAL1.AutoSize = False
        Me.StatusStripCAL1.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.StatusStripCAL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL1.Image = CType(resources.GetObject("StatusStripCAL1.Image"), System.Drawing.Image)
        Me.StatusStripCAL1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL1.Name = "StatusStripCAL1"
        Me.StatusStripCAL1.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL1.Text = "Servidor MySQL"
        Me.StatusStripCAL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL1_TEXT
        '
        Me.StatusStripCAL1_TEXT.AutoSize = False
        Me.StatusStripCAL1_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1_TEXT.Name = "StatusStripCAL1_TEXT"
        Me.StatusStripCAL1_TEXT.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL1_TEXT.Text = "SERVER_MYSQL"
        Me.StatusStripCAL1_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2
        '
        Me.StatusStripCAL2.AutoSize = False
        Me.StatusStripCAL2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusStripCAL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL2.Image = CType(resources.GetObject("StatusStripCAL2.Image"), System.Drawing.Image)
        Me.StatusStripCAL2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL2.Name = "StatusStripCAL2"
        Me.StatusStripCAL2.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL2.Text = "Servidor GARBETO"
        Me.StatusStripCAL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2_TEXT
        '
        Me.StatusStripCAL2_TEXT.AutoSize = False
        Me.StatusStripCAL2_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2_TEXT.Name = "StatusStripCAL2_TEXT"
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(400, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(100, 17)
        Me.StatusStripCAL4.Text = "versión 2023.04.10"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1384, 793)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.MnTrs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.Text = "Resultados de Envios"
        Me.MnTrs.ResumeLayout(False)
        Me.MnTrs.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MnTrs As System.Windows.Forms.MenuStrip
    Friend WithEvents ResumenDeEnviosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetalleDeResultadosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTrsActivos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramDeImportarActivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LRMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenusActivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrancarUnImporterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrancarUnTransmisorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DescargarCorreosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GestiónDeProcesosRemotosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramasDeIMporterResultadosDeTenisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrancarUnImporterDeTenisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraerLogsDeUnaMaquinaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SevidoresConProcessStarterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarFicheroDeConfiguracionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrancaUnImporterDeResultadosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrancaUnImporterDeTenisYGeneradorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlDeProcesosEnServidorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmisoresActivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImporterDeResultadosActivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GneradorXmlImporterDeTenisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControladoresDeProcesosActivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrancaUnTransmisorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MLPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel

End Class
