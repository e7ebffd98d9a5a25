<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCroCompe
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cb1 = New System.Windows.Forms.ComboBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.BtnSel = New System.Windows.Forms.Button()
        Me.ChkListCompe = New System.Windows.Forms.CheckedListBox()
        Me.btnGenerar = New System.Windows.Forms.Button()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(278, 86)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona Competicion"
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
        Me.Frame5.Controls.Add(Me.ChkListCompe)
        Me.Frame5.Location = New System.Drawing.Point(12, 104)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(326, 364)
        Me.Frame5.TabIndex = 3
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Competiciones"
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
        'ChkListCompe
        '
        Me.ChkListCompe.CheckOnClick = True
        Me.ChkListCompe.FormattingEnabled = True
        Me.ChkListCompe.Location = New System.Drawing.Point(6, 19)
        Me.ChkListCompe.Name = "ChkListCompe"
        Me.ChkListCompe.Size = New System.Drawing.Size(308, 304)
        Me.ChkListCompe.TabIndex = 0
        '
        'btnGenerar
        '
        Me.btnGenerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenerar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGenerar.Location = New System.Drawing.Point(595, 687)
        Me.btnGenerar.Name = "btnGenerar"
        Me.btnGenerar.Size = New System.Drawing.Size(296, 34)
        Me.btnGenerar.TabIndex = 51
        Me.btnGenerar.Text = "Generar Xls de Clasificación y Resultados"
        Me.btnGenerar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGenerar.UseVisualStyleBackColor = True
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.lstLog)
        Me.Frame6.Location = New System.Drawing.Point(11, 474)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(891, 196)
        Me.Frame6.TabIndex = 92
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
        'FrmCroCompe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.btnGenerar)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmCroCompe"
        Me.Text = "FrmCroCompe"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSel As System.Windows.Forms.Button
    Friend WithEvents ChkListCompe As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnGenerar As System.Windows.Forms.Button
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
End Class
