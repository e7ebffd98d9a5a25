<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCompeVeldatrovb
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
        Me.btnBM = New System.Windows.Forms.Button()
        Me.btnTODOS = New System.Windows.Forms.Button()
        Me.btnBC = New System.Windows.Forms.Button()
        Me.btnBad = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ChkResto = New System.Windows.Forms.CheckBox()
        Me.ChkWelrodor = New System.Windows.Forms.CheckBox()
        Me.ChkCompes = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ChkLst1 = New System.Windows.Forms.CheckedListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.TxtLog = New System.Windows.Forms.RichTextBox()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.btnBM)
        Me.Frame1.Controls.Add(Me.btnTODOS)
        Me.Frame1.Controls.Add(Me.btnBC)
        Me.Frame1.Controls.Add(Me.btnBad)
        Me.Frame1.Location = New System.Drawing.Point(416, 28)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(378, 209)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        '
        'btnBM
        '
        Me.btnBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBM.Location = New System.Drawing.Point(6, 105)
        Me.btnBM.Name = "btnBM"
        Me.btnBM.Size = New System.Drawing.Size(339, 37)
        Me.btnBM.TabIndex = 19
        Me.btnBM.Text = "Agenda"
        Me.btnBM.UseVisualStyleBackColor = True
        '
        'btnTODOS
        '
        Me.btnTODOS.BackColor = System.Drawing.Color.SteelBlue
        Me.btnTODOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTODOS.ForeColor = System.Drawing.Color.White
        Me.btnTODOS.Location = New System.Drawing.Point(6, 148)
        Me.btnTODOS.Name = "btnTODOS"
        Me.btnTODOS.Size = New System.Drawing.Size(339, 37)
        Me.btnTODOS.TabIndex = 18
        Me.btnTODOS.Text = "Todos los xml"
        Me.btnTODOS.UseVisualStyleBackColor = False
        '
        'btnBC
        '
        Me.btnBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBC.Location = New System.Drawing.Point(6, 62)
        Me.btnBC.Name = "btnBC"
        Me.btnBC.Size = New System.Drawing.Size(339, 37)
        Me.btnBC.TabIndex = 12
        Me.btnBC.Text = "Calendario Deportes"
        Me.btnBC.UseVisualStyleBackColor = True
        '
        'btnBad
        '
        Me.btnBad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBad.Location = New System.Drawing.Point(6, 19)
        Me.btnBad.Name = "btnBad"
        Me.btnBad.Size = New System.Drawing.Size(339, 37)
        Me.btnBad.TabIndex = 11
        Me.btnBad.Text = "Medallero"
        Me.btnBad.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.ChkCompes)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.ChkLst1)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(398, 572)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lista de deportes Olimpicos"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ChkResto)
        Me.GroupBox3.Controls.Add(Me.ChkWelrodor)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 427)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(371, 103)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Formatos de Fichero XML a generar"
        '
        'ChkResto
        '
        Me.ChkResto.AutoSize = True
        Me.ChkResto.Location = New System.Drawing.Point(20, 64)
        Me.ChkResto.Name = "ChkResto"
        Me.ChkResto.Size = New System.Drawing.Size(170, 17)
        Me.ChkResto.TabIndex = 16
        Me.ChkResto.Text = "Generar XML's Formato Tipo 1"
        Me.ChkResto.UseVisualStyleBackColor = True
        '
        'ChkWelrodor
        '
        Me.ChkWelrodor.AutoSize = True
        Me.ChkWelrodor.Location = New System.Drawing.Point(20, 30)
        Me.ChkWelrodor.Name = "ChkWelrodor"
        Me.ChkWelrodor.Size = New System.Drawing.Size(168, 17)
        Me.ChkWelrodor.TabIndex = 15
        Me.ChkWelrodor.Text = "Generar XML's Fornato Tipo 2"
        Me.ChkWelrodor.UseVisualStyleBackColor = True
        '
        'ChkCompes
        '
        Me.ChkCompes.AutoSize = True
        Me.ChkCompes.Location = New System.Drawing.Point(16, 404)
        Me.ChkCompes.Name = "ChkCompes"
        Me.ChkCompes.Size = New System.Drawing.Size(253, 17)
        Me.ChkCompes.TabIndex = 14
        Me.ChkCompes.Text = "Mostrar solo deportes con resultados importados"
        Me.ChkCompes.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(6, 536)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(155, 30)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Seleccionar todos"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'ChkLst1
        '
        Me.ChkLst1.CheckOnClick = True
        Me.ChkLst1.FormattingEnabled = True
        Me.ChkLst1.Location = New System.Drawing.Point(16, 19)
        Me.ChkLst1.Name = "ChkLst1"
        Me.ChkLst1.Size = New System.Drawing.Size(371, 379)
        Me.ChkLst1.Sorted = True
        Me.ChkLst1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(232, 536)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(155, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Generar XML's"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(48, 52)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(8, 8)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.TxtLog)
        Me.Frame3.Controls.Add(Me.GroupBox2)
        Me.Frame3.Location = New System.Drawing.Point(416, 290)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(378, 291)
        Me.Frame3.TabIndex = 14
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Log del proceso"
        '
        'TxtLog
        '
        Me.TxtLog.Location = New System.Drawing.Point(6, 19)
        Me.TxtLog.Name = "TxtLog"
        Me.TxtLog.Size = New System.Drawing.Size(366, 259)
        Me.TxtLog.TabIndex = 14
        Me.TxtLog.Text = ""
        '
        'FrmCompeVeldatrovb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCompeVeldatrovb"
        Me.ShowInTaskbar = False
        Me.Text = "XML Competiciones Veldatro"
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBM As System.Windows.Forms.Button
    Friend WithEvents btnTODOS As System.Windows.Forms.Button
    Friend WithEvents btnBC As System.Windows.Forms.Button
    Friend WithEvents btnBad As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLst1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ChkCompes As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkResto As System.Windows.Forms.CheckBox
    Friend WithEvents ChkWelrodor As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtLog As System.Windows.Forms.RichTextBox
End Class
