<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenu))
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Btn2 = New System.Windows.Forms.Button
        Me.Btn1 = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Btn4 = New System.Windows.Forms.Button
        Me.Btn3 = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.Panel
        Me.LstIdiomas = New System.Windows.Forms.ListBox
        Me._Bandera_5 = New System.Windows.Forms.PictureBox
        Me._Bandera_4 = New System.Windows.Forms.PictureBox
        Me._Bandera_3 = New System.Windows.Forms.PictureBox
        Me._Bandera_2 = New System.Windows.Forms.PictureBox
        Me._Bandera_1 = New System.Windows.Forms.PictureBox
        Me._Bandera_0 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.BtnPruebas = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me._Bandera_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(191, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(454, 39)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Programa narración de tenis"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Btn2)
        Me.GroupBox1.Controls.Add(Me.Btn1)
        Me.GroupBox1.Location = New System.Drawing.Point(197, 124)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 170)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        '
        'Btn2
        '
        Me.Btn2.BackColor = System.Drawing.Color.Gainsboro
        Me.Btn2.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn2.ForeColor = System.Drawing.Color.Black
        Me.Btn2.Location = New System.Drawing.Point(24, 92)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(403, 46)
        Me.Btn2.TabIndex = 6
        Me.Btn2.Text = "Titulares"
        Me.Btn2.UseVisualStyleBackColor = False
        Me.Btn2.Visible = False
        '
        'Btn1
        '
        Me.Btn1.BackColor = System.Drawing.Color.Gainsboro
        Me.Btn1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn1.ForeColor = System.Drawing.Color.Black
        Me.Btn1.Location = New System.Drawing.Point(24, 30)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(403, 46)
        Me.Btn1.TabIndex = 5
        Me.Btn1.Text = "Titulares"
        Me.Btn1.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Btn4)
        Me.GroupBox2.Controls.Add(Me.Btn3)
        Me.GroupBox2.Location = New System.Drawing.Point(197, 320)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(447, 137)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        '
        'Btn4
        '
        Me.Btn4.BackColor = System.Drawing.Color.Gainsboro
        Me.Btn4.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn4.ForeColor = System.Drawing.Color.Black
        Me.Btn4.Location = New System.Drawing.Point(24, 71)
        Me.Btn4.Name = "Btn4"
        Me.Btn4.Size = New System.Drawing.Size(403, 46)
        Me.Btn4.TabIndex = 8
        Me.Btn4.Text = "Titulares"
        Me.Btn4.UseVisualStyleBackColor = False
        '
        'Btn3
        '
        Me.Btn3.BackColor = System.Drawing.Color.Gainsboro
        Me.Btn3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn3.ForeColor = System.Drawing.Color.Black
        Me.Btn3.Location = New System.Drawing.Point(24, 19)
        Me.Btn3.Name = "Btn3"
        Me.Btn3.Size = New System.Drawing.Size(403, 46)
        Me.Btn3.TabIndex = 7
        Me.Btn3.Text = "Titulares"
        Me.Btn3.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Teal
        Me.Frame1.Controls.Add(Me.LstIdiomas)
        Me.Frame1.Controls.Add(Me._Bandera_5)
        Me.Frame1.Controls.Add(Me._Bandera_4)
        Me.Frame1.Controls.Add(Me._Bandera_3)
        Me.Frame1.Controls.Add(Me._Bandera_2)
        Me.Frame1.Controls.Add(Me._Bandera_1)
        Me.Frame1.Controls.Add(Me._Bandera_0)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.ForeColor = System.Drawing.Color.White
        Me.Frame1.Location = New System.Drawing.Point(12, 103)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(129, 209)
        Me.Frame1.TabIndex = 16
        '
        'LstIdiomas
        '
        Me.LstIdiomas.BackColor = System.Drawing.Color.White
        Me.LstIdiomas.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstIdiomas.ForeColor = System.Drawing.Color.Black
        Me.LstIdiomas.Location = New System.Drawing.Point(8, 64)
        Me.LstIdiomas.Name = "LstIdiomas"
        Me.LstIdiomas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstIdiomas.Size = New System.Drawing.Size(107, 134)
        Me.LstIdiomas.TabIndex = 12
        Me.LstIdiomas.Visible = False
        '
        '_Bandera_5
        '
        Me._Bandera_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_5.Image = CType(resources.GetObject("_Bandera_5.Image"), System.Drawing.Image)
        Me._Bandera_5.Location = New System.Drawing.Point(16, 36)
        Me._Bandera_5.Name = "_Bandera_5"
        Me._Bandera_5.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_5.TabIndex = 13
        Me._Bandera_5.TabStop = False
        '
        '_Bandera_4
        '
        Me._Bandera_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_4.Image = CType(resources.GetObject("_Bandera_4.Image"), System.Drawing.Image)
        Me._Bandera_4.Location = New System.Drawing.Point(80, 16)
        Me._Bandera_4.Name = "_Bandera_4"
        Me._Bandera_4.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_4.TabIndex = 14
        Me._Bandera_4.TabStop = False
        '
        '_Bandera_3
        '
        Me._Bandera_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_3.Image = CType(resources.GetObject("_Bandera_3.Image"), System.Drawing.Image)
        Me._Bandera_3.Location = New System.Drawing.Point(48, 36)
        Me._Bandera_3.Name = "_Bandera_3"
        Me._Bandera_3.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_3.TabIndex = 15
        Me._Bandera_3.TabStop = False
        '
        '_Bandera_2
        '
        Me._Bandera_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_2.Image = CType(resources.GetObject("_Bandera_2.Image"), System.Drawing.Image)
        Me._Bandera_2.Location = New System.Drawing.Point(80, 36)
        Me._Bandera_2.Name = "_Bandera_2"
        Me._Bandera_2.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_2.TabIndex = 16
        Me._Bandera_2.TabStop = False
        '
        '_Bandera_1
        '
        Me._Bandera_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_1.Image = CType(resources.GetObject("_Bandera_1.Image"), System.Drawing.Image)
        Me._Bandera_1.Location = New System.Drawing.Point(48, 16)
        Me._Bandera_1.Name = "_Bandera_1"
        Me._Bandera_1.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_1.TabIndex = 17
        Me._Bandera_1.TabStop = False
        '
        '_Bandera_0
        '
        Me._Bandera_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_0.Image = CType(resources.GetObject("_Bandera_0.Image"), System.Drawing.Image)
        Me._Bandera_0.Location = New System.Drawing.Point(16, 16)
        Me._Bandera_0.Name = "_Bandera_0"
        Me._Bandera_0.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_0.TabIndex = 18
        Me._Bandera_0.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(51, 500)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(610, 500)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Versión 4.0"
        '
        'BtnPruebas
        '
        Me.BtnPruebas.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnPruebas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnPruebas.Location = New System.Drawing.Point(12, 424)
        Me.BtnPruebas.Name = "BtnPruebas"
        Me.BtnPruebas.Size = New System.Drawing.Size(145, 33)
        Me.BtnPruebas.TabIndex = 19
        Me.BtnPruebas.Text = "Entorno de pruebas"
        Me.BtnPruebas.UseVisualStyleBackColor = False
        '
        'FrmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Teal
        Me.ClientSize = New System.Drawing.Size(782, 527)
        Me.Controls.Add(Me.BtnPruebas)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMenu"
        Me.Text = "Form1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me._Bandera_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn4 As System.Windows.Forms.Button
    Friend WithEvents Btn3 As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.Panel
    Public WithEvents LstIdiomas As System.Windows.Forms.ListBox
    Public WithEvents _Bandera_5 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_4 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_3 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_2 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_1 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_0 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnPruebas As System.Windows.Forms.Button
End Class
