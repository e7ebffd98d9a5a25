<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItems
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItems))
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.lstItemsSEL = New System.Windows.Forms.CheckedListBox()
        Me.lstItems = New System.Windows.Forms.CheckedListBox()
        Me.lb_items_sel = New System.Windows.Forms.Label()
        Me.lb_items = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxDIV = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cb_Division = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxDIV.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(469, 526)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(80, 25)
        Me.btnAceptar.TabIndex = 48
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'lstItemsSEL
        '
        Me.lstItemsSEL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstItemsSEL.FormattingEnabled = True
        Me.lstItemsSEL.Location = New System.Drawing.Point(15, 26)
        Me.lstItemsSEL.Name = "lstItemsSEL"
        Me.lstItemsSEL.Size = New System.Drawing.Size(499, 100)
        Me.lstItemsSEL.TabIndex = 49
        '
        'lstItems
        '
        Me.lstItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstItems.FormattingEnabled = True
        Me.lstItems.Location = New System.Drawing.Point(15, 26)
        Me.lstItems.Name = "lstItems"
        Me.lstItems.Size = New System.Drawing.Size(499, 276)
        Me.lstItems.TabIndex = 50
        '
        'lb_items_sel
        '
        Me.lb_items_sel.AutoSize = True
        Me.lb_items_sel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_items_sel.Location = New System.Drawing.Point(12, 8)
        Me.lb_items_sel.Name = "lb_items_sel"
        Me.lb_items_sel.Size = New System.Drawing.Size(198, 15)
        Me.lb_items_sel.TabIndex = 51
        Me.lb_items_sel.Text = "Competiciones seleccionadas"
        '
        'lb_items
        '
        Me.lb_items.AutoSize = True
        Me.lb_items.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_items.Location = New System.Drawing.Point(12, 8)
        Me.lb_items.Name = "lb_items"
        Me.lb_items.Size = New System.Drawing.Size(180, 15)
        Me.lb_items.TabIndex = 52
        Me.lb_items.Text = "Competiciones disponibles"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lb_items_sel)
        Me.GroupBox1.Controls.Add(Me.lstItemsSEL)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(530, 135)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lb_items)
        Me.GroupBox2.Controls.Add(Me.lstItems)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 195)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(530, 313)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        '
        'GroupBoxDIV
        '
        Me.GroupBoxDIV.Controls.Add(Me.cb_Division)
        Me.GroupBoxDIV.Controls.Add(Me.Label1)
        Me.GroupBoxDIV.Location = New System.Drawing.Point(19, 145)
        Me.GroupBoxDIV.Name = "GroupBoxDIV"
        Me.GroupBoxDIV.Size = New System.Drawing.Size(530, 43)
        Me.GroupBoxDIV.TabIndex = 56
        Me.GroupBoxDIV.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 15)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "División"
        '
        'cb_Division
        '
        Me.cb_Division.FormattingEnabled = True
        Me.cb_Division.Location = New System.Drawing.Point(70, 15)
        Me.cb_Division.Name = "cb_Division"
        Me.cb_Division.Size = New System.Drawing.Size(221, 21)
        Me.cb_Division.TabIndex = 52
        '
        'frmItems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(567, 566)
        Me.Controls.Add(Me.GroupBoxDIV)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnAceptar)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmItems"
        Me.Text = "COMPETICIONES"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBoxDIV.ResumeLayout(False)
        Me.GroupBoxDIV.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents lstItemsSEL As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstItems As System.Windows.Forms.CheckedListBox
    Friend WithEvents lb_items_sel As System.Windows.Forms.Label
    Friend WithEvents lb_items As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxDIV As System.Windows.Forms.GroupBox
    Friend WithEvents cb_Division As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
