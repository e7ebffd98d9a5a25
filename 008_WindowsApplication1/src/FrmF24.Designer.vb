<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmF24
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChkCopyFiles = New System.Windows.Forms.CheckBox()
        Me.ChkObtenerFicheros = New System.Windows.Forms.CheckBox()
        Me.ChkEstadisticas = New System.Windows.Forms.CheckBox()
        Me.LbProc = New System.Windows.Forms.Label()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.LbCompeticion = New System.Windows.Forms.Label()
        Me.Lb2 = New System.Windows.Forms.Label()
        Me.Lb1 = New System.Windows.Forms.Label()
        Me.Cb2 = New System.Windows.Forms.ComboBox()
        Me.BtnQuitar = New System.Windows.Forms.Button()
        Me.BtnTodos = New System.Windows.Forms.Button()
        Me.Lst2 = New System.Windows.Forms.ListBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Cb1 = New System.Windows.Forms.ComboBox()
        Me.CbCompeticion = New System.Windows.Forms.ComboBox()
        Me.ChkEjecutarParser = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChkEjecutarParser)
        Me.GroupBox2.Controls.Add(Me.ChkCopyFiles)
        Me.GroupBox2.Controls.Add(Me.ChkObtenerFicheros)
        Me.GroupBox2.Controls.Add(Me.ChkEstadisticas)
        Me.GroupBox2.Controls.Add(Me.LbProc)
        Me.GroupBox2.Controls.Add(Me.BtnAceptar)
        Me.GroupBox2.Controls.Add(Me.LbCompeticion)
        Me.GroupBox2.Controls.Add(Me.Lb2)
        Me.GroupBox2.Controls.Add(Me.Lb1)
        Me.GroupBox2.Controls.Add(Me.Cb2)
        Me.GroupBox2.Controls.Add(Me.BtnQuitar)
        Me.GroupBox2.Controls.Add(Me.BtnTodos)
        Me.GroupBox2.Controls.Add(Me.Lst2)
        Me.GroupBox2.Controls.Add(Me.Lst1)
        Me.GroupBox2.Controls.Add(Me.Cb1)
        Me.GroupBox2.Controls.Add(Me.CbCompeticion)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 22)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(742, 532)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Selct competiction, round, day"
        '
        'ChkCopyFiles
        '
        Me.ChkCopyFiles.AutoSize = True
        Me.ChkCopyFiles.Location = New System.Drawing.Point(7, 509)
        Me.ChkCopyFiles.Name = "ChkCopyFiles"
        Me.ChkCopyFiles.Size = New System.Drawing.Size(148, 17)
        Me.ChkCopyFiles.TabIndex = 15
        Me.ChkCopyFiles.Text = "Generate Xls and Xml"
        Me.ChkCopyFiles.UseVisualStyleBackColor = True
        '
        'ChkObtenerFicheros
        '
        Me.ChkObtenerFicheros.AutoSize = True
        Me.ChkObtenerFicheros.Location = New System.Drawing.Point(7, 489)
        Me.ChkObtenerFicheros.Name = "ChkObtenerFicheros"
        Me.ChkObtenerFicheros.Size = New System.Drawing.Size(148, 17)
        Me.ChkObtenerFicheros.TabIndex = 14
        Me.ChkObtenerFicheros.Text = "Generate Xls and Xml"
        Me.ChkObtenerFicheros.UseVisualStyleBackColor = True
        '
        'ChkEstadisticas
        '
        Me.ChkEstadisticas.AutoSize = True
        Me.ChkEstadisticas.Location = New System.Drawing.Point(7, 469)
        Me.ChkEstadisticas.Name = "ChkEstadisticas"
        Me.ChkEstadisticas.Size = New System.Drawing.Size(108, 17)
        Me.ChkEstadisticas.TabIndex = 13
        Me.ChkEstadisticas.Text = "Stats and POL"
        Me.ChkEstadisticas.UseVisualStyleBackColor = True
        '
        'LbProc
        '
        Me.LbProc.AutoSize = True
        Me.LbProc.BackColor = System.Drawing.Color.Green
        Me.LbProc.ForeColor = System.Drawing.Color.White
        Me.LbProc.Location = New System.Drawing.Point(189, 506)
        Me.LbProc.Name = "LbProc"
        Me.LbProc.Size = New System.Drawing.Size(45, 13)
        Me.LbProc.TabIndex = 12
        Me.LbProc.Text = "Label1"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(546, 499)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(164, 27)
        Me.BtnAceptar.TabIndex = 11
        Me.BtnAceptar.Text = "Acept"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'LbCompeticion
        '
        Me.LbCompeticion.AutoSize = True
        Me.LbCompeticion.Location = New System.Drawing.Point(19, 23)
        Me.LbCompeticion.Name = "LbCompeticion"
        Me.LbCompeticion.Size = New System.Drawing.Size(34, 13)
        Me.LbCompeticion.TabIndex = 10
        Me.LbCompeticion.Text = "Fase"
        '
        'Lb2
        '
        Me.Lb2.AutoSize = True
        Me.Lb2.Location = New System.Drawing.Point(440, 23)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(34, 13)
        Me.Lb2.TabIndex = 9
        Me.Lb2.Text = "Fase"
        '
        'Lb1
        '
        Me.Lb1.AutoSize = True
        Me.Lb1.Location = New System.Drawing.Point(260, 23)
        Me.Lb1.Name = "Lb1"
        Me.Lb1.Size = New System.Drawing.Size(34, 13)
        Me.Lb1.TabIndex = 8
        Me.Lb1.Text = "Fase"
        '
        'Cb2
        '
        Me.Cb2.FormattingEnabled = True
        Me.Cb2.Location = New System.Drawing.Point(443, 39)
        Me.Cb2.Name = "Cb2"
        Me.Cb2.Size = New System.Drawing.Size(151, 21)
        Me.Cb2.TabIndex = 7
        '
        'BtnQuitar
        '
        Me.BtnQuitar.Location = New System.Drawing.Point(302, 341)
        Me.BtnQuitar.Name = "BtnQuitar"
        Me.BtnQuitar.Size = New System.Drawing.Size(87, 25)
        Me.BtnQuitar.TabIndex = 6
        Me.BtnQuitar.Text = "<-- All "
        Me.BtnQuitar.UseVisualStyleBackColor = True
        '
        'BtnTodos
        '
        Me.BtnTodos.Location = New System.Drawing.Point(302, 244)
        Me.BtnTodos.Name = "BtnTodos"
        Me.BtnTodos.Size = New System.Drawing.Size(87, 25)
        Me.BtnTodos.TabIndex = 5
        Me.BtnTodos.Text = "All -->"
        Me.BtnTodos.UseVisualStyleBackColor = True
        '
        'Lst2
        '
        Me.Lst2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst2.FormattingEnabled = True
        Me.Lst2.Location = New System.Drawing.Point(411, 82)
        Me.Lst2.Name = "Lst2"
        Me.Lst2.Size = New System.Drawing.Size(263, 381)
        Me.Lst2.TabIndex = 4
        '
        'Lst1
        '
        Me.Lst1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(7, 82)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(261, 381)
        Me.Lst1.TabIndex = 3
        '
        'Cb1
        '
        Me.Cb1.FormattingEnabled = True
        Me.Cb1.Location = New System.Drawing.Point(259, 39)
        Me.Cb1.Name = "Cb1"
        Me.Cb1.Size = New System.Drawing.Size(151, 21)
        Me.Cb1.TabIndex = 1
        '
        'CbCompeticion
        '
        Me.CbCompeticion.FormattingEnabled = True
        Me.CbCompeticion.Location = New System.Drawing.Point(22, 39)
        Me.CbCompeticion.Name = "CbCompeticion"
        Me.CbCompeticion.Size = New System.Drawing.Size(212, 21)
        Me.CbCompeticion.TabIndex = 0
        '
        'ChkEjecutarParser
        '
        Me.ChkEjecutarParser.AutoSize = True
        Me.ChkEjecutarParser.Location = New System.Drawing.Point(411, 469)
        Me.ChkEjecutarParser.Name = "ChkEjecutarParser"
        Me.ChkEjecutarParser.Size = New System.Drawing.Size(112, 17)
        Me.ChkEjecutarParser.TabIndex = 14
        Me.ChkEjecutarParser.Text = "Ejecutar parser"
        Me.ChkEjecutarParser.UseVisualStyleBackColor = True
        '
        'FrmF24
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(787, 566)
        Me.Controls.Add(Me.GroupBox2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmF24"
        Me.Text = "FrmF24"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LbCompeticion As System.Windows.Forms.Label
    Friend WithEvents Lb2 As System.Windows.Forms.Label
    Friend WithEvents Lb1 As System.Windows.Forms.Label
    Friend WithEvents Cb2 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnQuitar As System.Windows.Forms.Button
    Friend WithEvents BtnTodos As System.Windows.Forms.Button
    Friend WithEvents Lst2 As System.Windows.Forms.ListBox
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents CbCompeticion As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents LbProc As System.Windows.Forms.Label
    Friend WithEvents ChkEstadisticas As System.Windows.Forms.CheckBox
    Friend WithEvents ChkObtenerFicheros As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCopyFiles As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEjecutarParser As System.Windows.Forms.CheckBox
End Class
