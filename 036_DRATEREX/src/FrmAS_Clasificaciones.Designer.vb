<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAS_Clasificaciones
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAS_Clasificaciones))
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cb1 = New System.Windows.Forms.ComboBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.BtnSel = New System.Windows.Forms.Button()
        Me.ChkListCom = New System.Windows.Forms.CheckedListBox()
        Me.btnGenerar = New System.Windows.Forms.Button()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.dgvRES = New System.Windows.Forms.DataGridView()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame7.SuspendLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(291, 79)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona Partido"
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
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.lstLog)
        Me.Frame6.Location = New System.Drawing.Point(12, 518)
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
        Me.lstLog.Location = New System.Drawing.Point(12, 19)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(869, 169)
        Me.lstLog.TabIndex = 0
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.BtnSel)
        Me.Frame5.Controls.Add(Me.ChkListCom)
        Me.Frame5.Location = New System.Drawing.Point(12, 97)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(326, 415)
        Me.Frame5.TabIndex = 93
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Partidos"
        '
        'BtnSel
        '
        Me.BtnSel.Location = New System.Drawing.Point(68, 388)
        Me.BtnSel.Name = "BtnSel"
        Me.BtnSel.Size = New System.Drawing.Size(209, 21)
        Me.BtnSel.TabIndex = 1
        Me.BtnSel.Text = "Seleccionar todos"
        Me.BtnSel.UseVisualStyleBackColor = True
        '
        'ChkListCom
        '
        Me.ChkListCom.CheckOnClick = True
        Me.ChkListCom.FormattingEnabled = True
        Me.ChkListCom.Location = New System.Drawing.Point(6, 19)
        Me.ChkListCom.Name = "ChkListCom"
        Me.ChkListCom.Size = New System.Drawing.Size(308, 364)
        Me.ChkListCom.TabIndex = 0
        '
        'btnGenerar
        '
        Me.btnGenerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenerar.Image = CType(resources.GetObject("btnGenerar.Image"), System.Drawing.Image)
        Me.btnGenerar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGenerar.Location = New System.Drawing.Point(630, 485)
        Me.btnGenerar.Name = "btnGenerar"
        Me.btnGenerar.Size = New System.Drawing.Size(263, 34)
        Me.btnGenerar.TabIndex = 51
        Me.btnGenerar.Text = "Generar Gráficos de Calsificaciones"
        Me.btnGenerar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGenerar.UseVisualStyleBackColor = True
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.dgvRES)
        Me.Frame7.Controls.Add(Me.dgvCLF)
        Me.Frame7.Location = New System.Drawing.Point(478, 12)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(415, 467)
        Me.Frame7.TabIndex = 94
        Me.Frame7.TabStop = False
        '
        'dgvRES
        '
        Me.dgvRES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES.Location = New System.Drawing.Point(7, 272)
        Me.dgvRES.Name = "dgvRES"
        Me.dgvRES.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES.Size = New System.Drawing.Size(395, 189)
        Me.dgvRES.TabIndex = 42
        '
        'dgvCLF
        '
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(7, 19)
        Me.dgvCLF.Name = "dgvCLF"
        Me.dgvCLF.Size = New System.Drawing.Size(395, 247)
        Me.dgvCLF.TabIndex = 39
        '
        'FrmAS_Clasificaciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.btnGenerar)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmAS_Clasificaciones"
        Me.Text = "Generar gráficos de clasificaciones AS"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSel As System.Windows.Forms.Button
    Friend WithEvents ChkListCom As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnGenerar As System.Windows.Forms.Button
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRES As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCLF As System.Windows.Forms.DataGridView
End Class
