<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPalJugadorInd
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnAdd = New System.Windows.Forms.Button()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.TxtExtra = New System.Windows.Forms.TextBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.CbTemp = New System.Windows.Forms.ComboBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.CbComp = New System.Windows.Forms.ComboBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.CbEq = New System.Windows.Forms.ComboBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CbTEq = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cbTit = New System.Windows.Forms.ComboBox()
        Me.Frame1.SuspendLayout()
        Me.Frame8.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.BtnCancel)
        Me.Frame1.Controls.Add(Me.Frame8)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.BtnAdd)
        Me.Frame1.Controls.Add(Me.Frame7)
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Location = New System.Drawing.Point(17, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(881, 673)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Palmares jugador"
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(28, 272)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(140, 33)
        Me.BtnCancel.TabIndex = 15
        Me.BtnCancel.Text = "Salir"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.DG1)
        Me.Frame8.Location = New System.Drawing.Point(6, 311)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(869, 319)
        Me.Frame8.TabIndex = 14
        Me.Frame8.TabStop = False
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(857, 294)
        Me.DG1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 633)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Dbl click en titulo para eliminar"
        '
        'BtnAdd
        '
        Me.BtnAdd.Location = New System.Drawing.Point(706, 272)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(140, 33)
        Me.BtnAdd.TabIndex = 12
        Me.BtnAdd.Text = "Añadir a palmares"
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.TxtExtra)
        Me.Frame7.Location = New System.Drawing.Point(31, 186)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(815, 73)
        Me.Frame7.TabIndex = 11
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Extra info (info. si la necesita el titulo que se esta introduciendo. Ejemplo Max." & _
            " Goleadord eun equipo)"
        '
        'TxtExtra
        '
        Me.TxtExtra.Location = New System.Drawing.Point(20, 27)
        Me.TxtExtra.Name = "TxtExtra"
        Me.TxtExtra.Size = New System.Drawing.Size(770, 20)
        Me.TxtExtra.TabIndex = 0
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.CbTemp)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.Location = New System.Drawing.Point(342, 104)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(173, 47)
        Me.Frame6.TabIndex = 10
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Elije temporada"
        '
        'CbTemp
        '
        Me.CbTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbTemp.FormattingEnabled = True
        Me.CbTemp.Location = New System.Drawing.Point(6, 18)
        Me.CbTemp.MaxDropDownItems = 40
        Me.CbTemp.Name = "CbTemp"
        Me.CbTemp.Size = New System.Drawing.Size(157, 23)
        Me.CbTemp.TabIndex = 0
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.CbComp)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.Location = New System.Drawing.Point(22, 104)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(298, 47)
        Me.Frame5.TabIndex = 9
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Elije competición"
        '
        'CbComp
        '
        Me.CbComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbComp.FormattingEnabled = True
        Me.CbComp.Location = New System.Drawing.Point(6, 18)
        Me.CbComp.MaxDropDownItems = 40
        Me.CbComp.Name = "CbComp"
        Me.CbComp.Size = New System.Drawing.Size(285, 23)
        Me.CbComp.TabIndex = 0
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.CbEq)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.Location = New System.Drawing.Point(532, 33)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(231, 47)
        Me.Frame4.TabIndex = 8
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Elije equipo"
        '
        'CbEq
        '
        Me.CbEq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbEq.FormattingEnabled = True
        Me.CbEq.Location = New System.Drawing.Point(6, 18)
        Me.CbEq.MaxDropDownItems = 40
        Me.CbEq.Name = "CbEq"
        Me.CbEq.Size = New System.Drawing.Size(211, 23)
        Me.CbEq.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.CbTEq)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.Location = New System.Drawing.Point(342, 33)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(173, 47)
        Me.Frame3.TabIndex = 7
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Elije tipo de Equipo"
        '
        'CbTEq
        '
        Me.CbTEq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbTEq.FormattingEnabled = True
        Me.CbTEq.Location = New System.Drawing.Point(6, 18)
        Me.CbTEq.MaxDropDownItems = 40
        Me.CbTEq.Name = "CbTEq"
        Me.CbTEq.Size = New System.Drawing.Size(157, 23)
        Me.CbTEq.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cbTit)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.Location = New System.Drawing.Point(22, 33)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(298, 47)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Elije titulo"
        '
        'cbTit
        '
        Me.cbTit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTit.FormattingEnabled = True
        Me.cbTit.Location = New System.Drawing.Point(6, 18)
        Me.cbTit.MaxDropDownItems = 40
        Me.cbTit.Name = "cbTit"
        Me.cbTit.Size = New System.Drawing.Size(285, 23)
        Me.cbTit.TabIndex = 0
        '
        'FrmPalJugadorInd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmPalJugadorInd"
        Me.ShowInTaskbar = False
        Me.Text = "FrmPalJugadorInd"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame8.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtExtra As System.Windows.Forms.TextBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents CbTemp As System.Windows.Forms.ComboBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents CbComp As System.Windows.Forms.ComboBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents CbEq As System.Windows.Forms.ComboBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbTEq As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTit As System.Windows.Forms.ComboBox
    Friend WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

End Class
