<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPartidoCro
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
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CbCompe = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cb1 = New System.Windows.Forms.ComboBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.BtnSel = New System.Windows.Forms.Button()
        Me.ChkListPar = New System.Windows.Forms.CheckedListBox()
        Me.btnGenerar = New System.Windows.Forms.Button()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.Frame1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(816, 86)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona Partido"
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.DateTimePicker1)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.Location = New System.Drawing.Point(515, 15)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(292, 61)
        Me.Frame4.TabIndex = 26
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Selecciona Partido"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(6, 20)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(280, 21)
        Me.DateTimePicker1.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.CbCompe)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.Location = New System.Drawing.Point(266, 15)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(241, 45)
        Me.Frame3.TabIndex = 25
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Selecciona Competición"
        '
        'CbCompe
        '
        Me.CbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbCompe.FormattingEnabled = True
        Me.CbCompe.ItemHeight = 15
        Me.CbCompe.Location = New System.Drawing.Point(6, 17)
        Me.CbCompe.Name = "CbCompe"
        Me.CbCompe.Size = New System.Drawing.Size(228, 23)
        Me.CbCompe.TabIndex = 15
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cb1)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.Location = New System.Drawing.Point(6, 15)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(254, 45)
        Me.Frame2.TabIndex = 24
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Selecciona Grupo de Competiciones"
        '
        'cb1
        '
        Me.cb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb1.FormattingEnabled = True
        Me.cb1.ItemHeight = 15
        Me.cb1.Location = New System.Drawing.Point(6, 17)
        Me.cb1.Name = "cb1"
        Me.cb1.Size = New System.Drawing.Size(242, 23)
        Me.cb1.TabIndex = 15
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.BtnSel)
        Me.Frame5.Controls.Add(Me.ChkListPar)
        Me.Frame5.Location = New System.Drawing.Point(12, 104)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(326, 364)
        Me.Frame5.TabIndex = 2
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Partidos"
        '
        'BtnSel
        '
        Me.BtnSel.Location = New System.Drawing.Point(75, 337)
        Me.BtnSel.Name = "BtnSel"
        Me.BtnSel.Size = New System.Drawing.Size(209, 21)
        Me.BtnSel.TabIndex = 1
        Me.BtnSel.Text = "Seleccionar todos"
        Me.BtnSel.UseVisualStyleBackColor = True
        '
        'ChkListPar
        '
        Me.ChkListPar.CheckOnClick = True
        Me.ChkListPar.FormattingEnabled = True
        Me.ChkListPar.Location = New System.Drawing.Point(6, 19)
        Me.ChkListPar.Name = "ChkListPar"
        Me.ChkListPar.Size = New System.Drawing.Size(308, 304)
        Me.ChkListPar.TabIndex = 0
        '
        'btnGenerar
        '
        Me.btnGenerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenerar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGenerar.Location = New System.Drawing.Point(675, 680)
        Me.btnGenerar.Name = "btnGenerar"
        Me.btnGenerar.Size = New System.Drawing.Size(208, 34)
        Me.btnGenerar.TabIndex = 50
        Me.btnGenerar.Text = "Generar Excel Cronica Partido"
        Me.btnGenerar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGenerar.UseVisualStyleBackColor = True
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.lstLog)
        Me.Frame6.Location = New System.Drawing.Point(18, 478)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(891, 196)
        Me.Frame6.TabIndex = 91
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Incidencias"
        '
        'lstLog
        '
        Me.lstLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.ItemHeight = 15
        Me.lstLog.Location = New System.Drawing.Point(11, 19)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(869, 169)
        Me.lstLog.TabIndex = 0
        '
        'FrmPartidoCro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.btnGenerar)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmPartidoCro"
        Me.Text = "Grafico Cronica de partido"
        Me.Frame1.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbCompe As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkListPar As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnGenerar As System.Windows.Forms.Button
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents BtnSel As System.Windows.Forms.Button
End Class
