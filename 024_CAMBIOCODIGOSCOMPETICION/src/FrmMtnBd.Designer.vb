<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMtnBd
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
        Me.Btn_Restore = New System.Windows.Forms.Button()
        Me.BtnCopia = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CbDep = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkUltClf = New System.Windows.Forms.CheckBox()
        Me.ChkClf = New System.Windows.Forms.CheckBox()
        Me.ChkBrrCal = New System.Windows.Forms.CheckBox()
        Me.BtnEjecutar = New System.Windows.Forms.Button()
        Me.Frame12 = New System.Windows.Forms.GroupBox()
        Me.Lst2 = New System.Windows.Forms.CheckedListBox()
        Me.Frame11 = New System.Windows.Forms.GroupBox()
        Me.CbCompeU = New System.Windows.Forms.ComboBox()
        Me.Frame13 = New System.Windows.Forms.GroupBox()
        Me.BtnRecuperar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.BtnCopiaGrupos = New System.Windows.Forms.Button()
        Me.Frame15 = New System.Windows.Forms.GroupBox()
        Me.TxtTemporada = New System.Windows.Forms.TextBox()
        Me.BtnBorrarClfs = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame12.SuspendLayout()
        Me.Frame11.SuspendLayout()
        Me.Frame13.SuspendLayout()
        Me.Frame15.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_Restore
        '
        Me.Btn_Restore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Restore.ForeColor = System.Drawing.Color.Red
        Me.Btn_Restore.Location = New System.Drawing.Point(190, 12)
        Me.Btn_Restore.Name = "Btn_Restore"
        Me.Btn_Restore.Size = New System.Drawing.Size(158, 36)
        Me.Btn_Restore.TabIndex = 3
        Me.Btn_Restore.Text = "Recuperar un calendario"
        Me.Btn_Restore.UseVisualStyleBackColor = True
        '
        'BtnCopia
        '
        Me.BtnCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCopia.Location = New System.Drawing.Point(12, 12)
        Me.BtnCopia.Name = "BtnCopia"
        Me.BtnCopia.Size = New System.Drawing.Size(172, 36)
        Me.BtnCopia.TabIndex = 2
        Me.BtnCopia.Text = "Hacer Copia de calendarios"
        Me.BtnCopia.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CbDep)
        Me.Frame1.Location = New System.Drawing.Point(43, 69)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(325, 50)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "ElegirDeporte"
        '
        'CbDep
        '
        Me.CbDep.FormattingEnabled = True
        Me.CbDep.Location = New System.Drawing.Point(19, 19)
        Me.CbDep.Name = "CbDep"
        Me.CbDep.Size = New System.Drawing.Size(261, 21)
        Me.CbDep.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(43, 537)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(144, 28)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Salir"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.ChkUltClf)
        Me.Frame3.Controls.Add(Me.ChkClf)
        Me.Frame3.Controls.Add(Me.ChkBrrCal)
        Me.Frame3.Location = New System.Drawing.Point(401, 136)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(292, 134)
        Me.Frame3.TabIndex = 7
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Ademas de copiar  calendario:"
        '
        'ChkUltClf
        '
        Me.ChkUltClf.AutoSize = True
        Me.ChkUltClf.Location = New System.Drawing.Point(15, 101)
        Me.ChkUltClf.Name = "ChkUltClf"
        Me.ChkUltClf.Size = New System.Drawing.Size(142, 17)
        Me.ChkUltClf.TabIndex = 2
        Me.ChkUltClf.Text = "Dejar última clasificación"
        Me.ChkUltClf.UseVisualStyleBackColor = True
        '
        'ChkClf
        '
        Me.ChkClf.AutoSize = True
        Me.ChkClf.Location = New System.Drawing.Point(15, 66)
        Me.ChkClf.Name = "ChkClf"
        Me.ChkClf.Size = New System.Drawing.Size(176, 17)
        Me.ChkClf.TabIndex = 1
        Me.ChkClf.Text = "Copiar y Eliminar Clasificaciones"
        Me.ChkClf.UseVisualStyleBackColor = True
        '
        'ChkBrrCal
        '
        Me.ChkBrrCal.AutoSize = True
        Me.ChkBrrCal.Location = New System.Drawing.Point(15, 31)
        Me.ChkBrrCal.Name = "ChkBrrCal"
        Me.ChkBrrCal.Size = New System.Drawing.Size(115, 17)
        Me.ChkBrrCal.TabIndex = 0
        Me.ChkBrrCal.Text = "Eliminar Calendario"
        Me.ChkBrrCal.UseVisualStyleBackColor = True
        '
        'BtnEjecutar
        '
        Me.BtnEjecutar.Location = New System.Drawing.Point(524, 509)
        Me.BtnEjecutar.Name = "BtnEjecutar"
        Me.BtnEjecutar.Size = New System.Drawing.Size(197, 42)
        Me.BtnEjecutar.TabIndex = 8
        Me.BtnEjecutar.Text = "Ejecutar"
        Me.BtnEjecutar.UseVisualStyleBackColor = True
        '
        'Frame12
        '
        Me.Frame12.Controls.Add(Me.Lst2)
        Me.Frame12.Location = New System.Drawing.Point(43, 136)
        Me.Frame12.Name = "Frame12"
        Me.Frame12.Size = New System.Drawing.Size(325, 383)
        Me.Frame12.TabIndex = 9
        Me.Frame12.TabStop = False
        Me.Frame12.Text = "Competiciones-Temporadas ya finalizadas"
        '
        'Lst2
        '
        Me.Lst2.CheckOnClick = True
        Me.Lst2.FormattingEnabled = True
        Me.Lst2.Location = New System.Drawing.Point(6, 19)
        Me.Lst2.Name = "Lst2"
        Me.Lst2.Size = New System.Drawing.Size(310, 349)
        Me.Lst2.TabIndex = 0
        '
        'Frame11
        '
        Me.Frame11.Controls.Add(Me.CbCompeU)
        Me.Frame11.Location = New System.Drawing.Point(396, 69)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.Size = New System.Drawing.Size(325, 50)
        Me.Frame11.TabIndex = 10
        Me.Frame11.TabStop = False
        Me.Frame11.Text = "Elegir Competicion Única"
        '
        'CbCompeU
        '
        Me.CbCompeU.FormattingEnabled = True
        Me.CbCompeU.Location = New System.Drawing.Point(19, 19)
        Me.CbCompeU.Name = "CbCompeU"
        Me.CbCompeU.Size = New System.Drawing.Size(261, 21)
        Me.CbCompeU.TabIndex = 0
        '
        'Frame13
        '
        Me.Frame13.Controls.Add(Me.BtnRecuperar)
        Me.Frame13.Controls.Add(Me.Label2)
        Me.Frame13.Location = New System.Drawing.Point(404, 290)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.Size = New System.Drawing.Size(445, 213)
        Me.Frame13.TabIndex = 11
        Me.Frame13.TabStop = False
        Me.Frame13.Text = "Ficheros a recuperar"
        '
        'BtnRecuperar
        '
        Me.BtnRecuperar.Location = New System.Drawing.Point(69, 125)
        Me.BtnRecuperar.Name = "BtnRecuperar"
        Me.BtnRecuperar.Size = New System.Drawing.Size(236, 33)
        Me.BtnRecuperar.TabIndex = 1
        Me.BtnRecuperar.Text = "Recuperar archivo"
        Me.BtnRecuperar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Label1"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'BtnCopiaGrupos
        '
        Me.BtnCopiaGrupos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCopiaGrupos.Location = New System.Drawing.Point(354, 12)
        Me.BtnCopiaGrupos.Name = "BtnCopiaGrupos"
        Me.BtnCopiaGrupos.Size = New System.Drawing.Size(300, 36)
        Me.BtnCopiaGrupos.TabIndex = 12
        Me.BtnCopiaGrupos.Text = "Hacer Copia de calendarios por Grupos (Deporte)"
        Me.BtnCopiaGrupos.UseVisualStyleBackColor = True
        '
        'Frame15
        '
        Me.Frame15.Controls.Add(Me.TxtTemporada)
        Me.Frame15.Location = New System.Drawing.Point(699, 142)
        Me.Frame15.Name = "Frame15"
        Me.Frame15.Size = New System.Drawing.Size(149, 51)
        Me.Frame15.TabIndex = 13
        Me.Frame15.TabStop = False
        Me.Frame15.Text = "Temporada menor que"
        '
        'TxtTemporada
        '
        Me.TxtTemporada.Location = New System.Drawing.Point(38, 22)
        Me.TxtTemporada.Name = "TxtTemporada"
        Me.TxtTemporada.Size = New System.Drawing.Size(105, 20)
        Me.TxtTemporada.TabIndex = 0
        '
        'BtnBorrarClfs
        '
        Me.BtnBorrarClfs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBorrarClfs.Location = New System.Drawing.Point(660, 12)
        Me.BtnBorrarClfs.Name = "BtnBorrarClfs"
        Me.BtnBorrarClfs.Size = New System.Drawing.Size(197, 36)
        Me.BtnBorrarClfs.TabIndex = 14
        Me.BtnBorrarClfs.Text = "Borrar Clf menos Ult. Jornada"
        Me.BtnBorrarClfs.UseVisualStyleBackColor = True
        '
        'FrmMtnBd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 588)
        Me.Controls.Add(Me.BtnBorrarClfs)
        Me.Controls.Add(Me.Frame15)
        Me.Controls.Add(Me.BtnCopiaGrupos)
        Me.Controls.Add(Me.Frame13)
        Me.Controls.Add(Me.Frame11)
        Me.Controls.Add(Me.Frame12)
        Me.Controls.Add(Me.BtnEjecutar)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Btn_Restore)
        Me.Controls.Add(Me.BtnCopia)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMtnBd"
        Me.Text = "Tareas de administracion Base de Datos (solo expertos)"
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame12.ResumeLayout(False)
        Me.Frame11.ResumeLayout(False)
        Me.Frame13.ResumeLayout(False)
        Me.Frame13.PerformLayout()
        Me.Frame15.ResumeLayout(False)
        Me.Frame15.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_Restore As System.Windows.Forms.Button
    Friend WithEvents BtnCopia As System.Windows.Forms.Button
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents CbDep As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkClf As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBrrCal As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEjecutar As System.Windows.Forms.Button
    Friend WithEvents ChkUltClf As System.Windows.Forms.CheckBox
    Friend WithEvents Frame12 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Frame11 As System.Windows.Forms.GroupBox
    Friend WithEvents CbCompeU As System.Windows.Forms.ComboBox
    Friend WithEvents Frame13 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BtnRecuperar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnCopiaGrupos As System.Windows.Forms.Button
    Friend WithEvents Frame15 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtTemporada As System.Windows.Forms.TextBox
    Friend WithEvents BtnBorrarClfs As System.Windows.Forms.Button
End Class
