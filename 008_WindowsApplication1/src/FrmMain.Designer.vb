<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.BtnCasarEstadios = New System.Windows.Forms.Button()
        Me.btnActPlantillasEquipo = New System.Windows.Forms.Button()
        Me.BtnJug = New System.Windows.Forms.Button()
        Me.btnActPlantillas = New System.Windows.Forms.Button()
        Me.BtnCasarMn = New System.Windows.Forms.Button()
        Me.BtnCalandarios = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.BtnBajar = New System.Windows.Forms.Button()
        Me.btnImportarCal = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.BtnFichas = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.BtnActJugadores = New System.Windows.Forms.Button()
        Me.BrowseFoldersButton = New System.Windows.Forms.Button()
        Me.BtnListadoExcel = New System.Windows.Forms.Button()
        Me.BtnMover = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.BtnAlias = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.BtnCasarEstadios)
        Me.Frame1.Controls.Add(Me.btnActPlantillasEquipo)
        Me.Frame1.Controls.Add(Me.BtnJug)
        Me.Frame1.Controls.Add(Me.btnActPlantillas)
        Me.Frame1.Controls.Add(Me.BtnCasarMn)
        Me.Frame1.Controls.Add(Me.BtnCalandarios)
        Me.Frame1.Location = New System.Drawing.Point(12, 23)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(385, 291)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        '
        'BtnCasarEstadios
        '
        Me.BtnCasarEstadios.Location = New System.Drawing.Point(18, 239)
        Me.BtnCasarEstadios.Name = "BtnCasarEstadios"
        Me.BtnCasarEstadios.Size = New System.Drawing.Size(345, 42)
        Me.BtnCasarEstadios.TabIndex = 7
        Me.BtnCasarEstadios.Text = "Casar estadios PrivoTec"
        Me.BtnCasarEstadios.UseVisualStyleBackColor = True
        Me.BtnCasarEstadios.Visible = False
        '
        'btnActPlantillasEquipo
        '
        Me.btnActPlantillasEquipo.Location = New System.Drawing.Point(18, 193)
        Me.btnActPlantillasEquipo.Name = "btnActPlantillasEquipo"
        Me.btnActPlantillasEquipo.Size = New System.Drawing.Size(345, 42)
        Me.btnActPlantillasEquipo.TabIndex = 6
        Me.btnActPlantillasEquipo.Text = "Actualizar  Plantillas de uno o varios EQUIPOS desde Elvitra"
        Me.btnActPlantillasEquipo.UseVisualStyleBackColor = True
        '
        'BtnJug
        '
        Me.BtnJug.Location = New System.Drawing.Point(18, 101)
        Me.BtnJug.Name = "BtnJug"
        Me.BtnJug.Size = New System.Drawing.Size(345, 42)
        Me.BtnJug.TabIndex = 5
        Me.BtnJug.Text = "Actualizar Jugadores de la base de Elvitra"
        Me.BtnJug.UseVisualStyleBackColor = True
        Me.BtnJug.Visible = False
        '
        'btnActPlantillas
        '
        Me.btnActPlantillas.Location = New System.Drawing.Point(18, 147)
        Me.btnActPlantillas.Name = "btnActPlantillas"
        Me.btnActPlantillas.Size = New System.Drawing.Size(345, 42)
        Me.btnActPlantillas.TabIndex = 4
        Me.btnActPlantillas.Text = "Actualizar  Plantillas de una COMPETICIÓN completa desde Elvitra"
        Me.btnActPlantillas.UseVisualStyleBackColor = True
        '
        'BtnCasarMn
        '
        Me.BtnCasarMn.Location = New System.Drawing.Point(18, 55)
        Me.BtnCasarMn.Name = "BtnCasarMn"
        Me.BtnCasarMn.Size = New System.Drawing.Size(345, 42)
        Me.BtnCasarMn.TabIndex = 3
        Me.BtnCasarMn.Text = "Casar Calendarios de Elvitra manualmente"
        Me.BtnCasarMn.UseVisualStyleBackColor = True
        '
        'BtnCalandarios
        '
        Me.BtnCalandarios.Location = New System.Drawing.Point(18, 9)
        Me.BtnCalandarios.Name = "BtnCalandarios"
        Me.BtnCalandarios.Size = New System.Drawing.Size(345, 42)
        Me.BtnCalandarios.TabIndex = 1
        Me.BtnCalandarios.Text = "Casar Calendarios de Elvitra"
        Me.BtnCalandarios.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Button5)
        Me.Frame2.Controls.Add(Me.Button3)
        Me.Frame2.Controls.Add(Me.BtnBajar)
        Me.Frame2.Controls.Add(Me.btnImportarCal)
        Me.Frame2.Controls.Add(Me.Button2)
        Me.Frame2.Controls.Add(Me.BtnFichas)
        Me.Frame2.Location = New System.Drawing.Point(403, 23)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(385, 291)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(21, 151)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(345, 42)
        Me.Button5.TabIndex = 7
        Me.Button5.Text = "Descargar Datos Gráfico de AS"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(21, 195)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(345, 42)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Obtener ficheros excel de codigos para widgets"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'BtnBajar
        '
        Me.BtnBajar.Location = New System.Drawing.Point(21, 239)
        Me.BtnBajar.Name = "BtnBajar"
        Me.BtnBajar.Size = New System.Drawing.Size(345, 42)
        Me.BtnBajar.TabIndex = 4
        Me.BtnBajar.Text = "Bajarse archivos Xml de Elvitra"
        Me.BtnBajar.UseVisualStyleBackColor = True
        '
        'btnImportarCal
        '
        Me.btnImportarCal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImportarCal.Location = New System.Drawing.Point(21, 63)
        Me.btnImportarCal.Name = "btnImportarCal"
        Me.btnImportarCal.Size = New System.Drawing.Size(345, 42)
        Me.btnImportarCal.TabIndex = 3
        Me.btnImportarCal.Text = "Importar Calendarios"
        Me.btnImportarCal.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(21, 107)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(345, 42)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Importar partidos completos (Modelo F24)"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'BtnFichas
        '
        Me.BtnFichas.Location = New System.Drawing.Point(21, 19)
        Me.BtnFichas.Name = "BtnFichas"
        Me.BtnFichas.Size = New System.Drawing.Size(345, 42)
        Me.BtnFichas.TabIndex = 1
        Me.BtnFichas.Text = "Importar fichas de partidos dese archivos de Elvitra (F07)"
        Me.BtnFichas.UseVisualStyleBackColor = True
        Me.BtnFichas.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(10, 67)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(345, 42)
        Me.Button4.TabIndex = 6
        Me.Button4.Text = "Obtener Previas y POP de partidos(usa F31)"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.BtnActJugadores)
        Me.Frame3.Controls.Add(Me.BrowseFoldersButton)
        Me.Frame3.Controls.Add(Me.BtnListadoExcel)
        Me.Frame3.Controls.Add(Me.BtnMover)
        Me.Frame3.Location = New System.Drawing.Point(12, 333)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(385, 206)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        '
        'BtnActJugadores
        '
        Me.BtnActJugadores.Location = New System.Drawing.Point(18, 158)
        Me.BtnActJugadores.Name = "BtnActJugadores"
        Me.BtnActJugadores.Size = New System.Drawing.Size(345, 42)
        Me.BtnActJugadores.TabIndex = 5
        Me.BtnActJugadores.Text = "Actualizar  Todos los Jugadores de la base de Elvitra"
        Me.BtnActJugadores.UseVisualStyleBackColor = True
        Me.BtnActJugadores.Visible = False
        '
        'BrowseFoldersButton
        '
        Me.BrowseFoldersButton.Location = New System.Drawing.Point(18, 115)
        Me.BrowseFoldersButton.Name = "BrowseFoldersButton"
        Me.BrowseFoldersButton.Size = New System.Drawing.Size(345, 42)
        Me.BrowseFoldersButton.TabIndex = 4
        Me.BrowseFoldersButton.Text = "Eliminar los no existentes en Elvitra"
        Me.BrowseFoldersButton.UseVisualStyleBackColor = True
        Me.BrowseFoldersButton.Visible = False
        '
        'BtnListadoExcel
        '
        Me.BtnListadoExcel.Location = New System.Drawing.Point(20, 67)
        Me.BtnListadoExcel.Name = "BtnListadoExcel"
        Me.BtnListadoExcel.Size = New System.Drawing.Size(345, 42)
        Me.BtnListadoExcel.TabIndex = 3
        Me.BtnListadoExcel.Text = "Listado Excel de códigos de partido"
        Me.BtnListadoExcel.UseVisualStyleBackColor = True
        Me.BtnListadoExcel.Visible = False
        '
        'BtnMover
        '
        Me.BtnMover.Location = New System.Drawing.Point(20, 19)
        Me.BtnMover.Name = "BtnMover"
        Me.BtnMover.Size = New System.Drawing.Size(345, 42)
        Me.BtnMover.TabIndex = 2
        Me.BtnMover.Text = "Cambiar partidos de competicion"
        Me.BtnMover.UseVisualStyleBackColor = True
        Me.BtnMover.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.BtnAlias)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(414, 333)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(374, 206)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Herramientas de depuracion"
        '
        'Button6
        '
        Me.Button6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button6.Location = New System.Drawing.Point(10, 158)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(345, 42)
        Me.Button6.TabIndex = 7
        Me.Button6.Text = "Plantillas NBA (Stats)"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'BtnAlias
        '
        Me.BtnAlias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnAlias.Location = New System.Drawing.Point(10, 110)
        Me.BtnAlias.Name = "BtnAlias"
        Me.BtnAlias.Size = New System.Drawing.Size(345, 42)
        Me.BtnAlias.TabIndex = 4
        Me.BtnAlias.Text = "Rellenar alias Ingles y castellano"
        Me.BtnAlias.UseVisualStyleBackColor = True
        Me.BtnAlias.Visible = False
        '
        'Button1
        '
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(10, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(345, 42)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Crear una Base de Datos Vacia de un partido"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(683, 544)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "versión 2020-02-22"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Teal
        Me.ClientSize = New System.Drawing.Size(791, 566)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMain"
        Me.Text = "Importar datos de ELVITRA"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnCalandarios As System.Windows.Forms.Button
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnFichas As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnMover As System.Windows.Forms.Button
    Friend WithEvents BtnListadoExcel As System.Windows.Forms.Button
    Friend WithEvents BrowseFoldersButton As System.Windows.Forms.Button
    Friend WithEvents BtnCasarMn As System.Windows.Forms.Button
    Friend WithEvents btnActPlantillas As System.Windows.Forms.Button
    Friend WithEvents BtnActJugadores As System.Windows.Forms.Button
    Friend WithEvents BtnJug As System.Windows.Forms.Button
    Friend WithEvents btnActPlantillasEquipo As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnAlias As System.Windows.Forms.Button
    Friend WithEvents BtnCasarEstadios As System.Windows.Forms.Button
    Friend WithEvents btnImportarCal As System.Windows.Forms.Button
    Friend WithEvents BtnBajar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button

End Class
