<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmClfDaytona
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
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CbClf = New System.Windows.Forms.ComboBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CmdPasar = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TxtPuesto = New System.Windows.Forms.TextBox()
        Me.TxtDif = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxtCarrera = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.GroupBox5.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(31, 582)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(117, 23)
        Me.BtnCancelar.TabIndex = 4
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(486, 580)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(159, 25)
        Me.BtnAceptar.TabIndex = 5
        Me.BtnAceptar.Text = "Salvar clasificación"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CbClf)
        Me.GroupBox5.Location = New System.Drawing.Point(18, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(322, 44)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Elegir una clasificacion "
        '
        'CbClf
        '
        Me.CbClf.FormattingEnabled = True
        Me.CbClf.Location = New System.Drawing.Point(13, 17)
        Me.CbClf.Name = "CbClf"
        Me.CbClf.Size = New System.Drawing.Size(292, 21)
        Me.CbClf.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CmdPasar)
        Me.Frame1.Controls.Add(Me.GroupBox4)
        Me.Frame1.Controls.Add(Me.GroupBox3)
        Me.Frame1.Controls.Add(Me.GroupBox2)
        Me.Frame1.Controls.Add(Me.GroupBox1)
        Me.Frame1.Location = New System.Drawing.Point(12, 62)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(869, 504)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox6"
        '
        'CmdPasar
        '
        Me.CmdPasar.Location = New System.Drawing.Point(355, 254)
        Me.CmdPasar.Name = "CmdPasar"
        Me.CmdPasar.Size = New System.Drawing.Size(164, 29)
        Me.CmdPasar.TabIndex = 11
        Me.CmdPasar.Text = "Pasar -->"
        Me.CmdPasar.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DG1)
        Me.GroupBox4.Location = New System.Drawing.Point(542, 29)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(312, 469)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Clasificación"
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(301, 438)
        Me.DG1.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TxtPuesto)
        Me.GroupBox3.Controls.Add(Me.TxtDif)
        Me.GroupBox3.Location = New System.Drawing.Point(355, 138)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(181, 100)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Puesto y Diferencia con el 1º"
        '
        'TxtPuesto
        '
        Me.TxtPuesto.Location = New System.Drawing.Point(10, 19)
        Me.TxtPuesto.Name = "TxtPuesto"
        Me.TxtPuesto.Size = New System.Drawing.Size(52, 20)
        Me.TxtPuesto.TabIndex = 1
        '
        'TxtDif
        '
        Me.TxtDif.Location = New System.Drawing.Point(10, 65)
        Me.TxtDif.Name = "TxtDif"
        Me.TxtDif.Size = New System.Drawing.Size(137, 20)
        Me.TxtDif.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TxtCarrera)
        Me.GroupBox2.Location = New System.Drawing.Point(338, 29)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(181, 63)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tiempo de carrera (hh:mm:ss)"
        '
        'TxtCarrera
        '
        Me.TxtCarrera.Location = New System.Drawing.Point(20, 19)
        Me.TxtCarrera.Name = "TxtCarrera"
        Me.TxtCarrera.Size = New System.Drawing.Size(137, 20)
        Me.TxtCarrera.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Lst1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 467)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selecciona Equipo"
        '
        'Lst1
        '
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(6, 19)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(306, 433)
        Me.Lst1.TabIndex = 0
        '
        'FrmClfDaytona
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(893, 617)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Name = "FrmClfDaytona"
        Me.Text = "FrmClfDaytona"
        Me.GroupBox5.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CbClf As System.Windows.Forms.ComboBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdPasar As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtPuesto As System.Windows.Forms.TextBox
    Friend WithEvents TxtDif As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtCarrera As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
End Class
