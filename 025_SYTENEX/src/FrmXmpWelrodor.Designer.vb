<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmXmpWelrodor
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Lst1 = New System.Windows.Forms.CheckedListBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.ChkListas = New System.Windows.Forms.CheckBox()
        Me.ChkFchJg = New System.Windows.Forms.CheckBox()
        Me.ChkFchEq = New System.Windows.Forms.CheckBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkEst = New System.Windows.Forms.CheckBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.CbTransmisor = New System.Windows.Forms.ComboBox()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.TxtLog = New System.Windows.Forms.RichTextBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.LbFecha = New System.Windows.Forms.Label()
        Me.RbFechaEq = New System.Windows.Forms.RadioButton()
        Me.RbFechaSel = New System.Windows.Forms.RadioButton()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.ChkB1 = New System.Windows.Forms.CheckBox()
        Me.DT1 = New System.Windows.Forms.DateTimePicker()
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.ChkLst2 = New System.Windows.Forms.CheckedListBox()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame9.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Lst1)
        Me.Frame1.Location = New System.Drawing.Point(31, 38)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(226, 257)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Elige competiciones"
        '
        'Lst1
        '
        Me.Lst1.CheckOnClick = True
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(12, 19)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(201, 229)
        Me.Lst1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.ChkListas)
        Me.Frame2.Controls.Add(Me.ChkFchJg)
        Me.Frame2.Controls.Add(Me.ChkFchEq)
        Me.Frame2.Location = New System.Drawing.Point(329, 101)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(359, 118)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Elegir tipo de archivos"
        '
        'ChkListas
        '
        Me.ChkListas.AutoSize = True
        Me.ChkListas.Location = New System.Drawing.Point(34, 95)
        Me.ChkListas.Name = "ChkListas"
        Me.ChkListas.Size = New System.Drawing.Size(135, 17)
        Me.ChkListas.TabIndex = 2
        Me.ChkListas.Text = "Listas (Diario Uno y Diario Dos)"
        Me.ChkListas.UseVisualStyleBackColor = True
        '
        'ChkFchJg
        '
        Me.ChkFchJg.AutoSize = True
        Me.ChkFchJg.Location = New System.Drawing.Point(34, 63)
        Me.ChkFchJg.Name = "ChkFchJg"
        Me.ChkFchJg.Size = New System.Drawing.Size(121, 17)
        Me.ChkFchJg.TabIndex = 1
        Me.ChkFchJg.Text = "Fichas de jugadores"
        Me.ChkFchJg.UseVisualStyleBackColor = True
        '
        'ChkFchEq
        '
        Me.ChkFchEq.AutoSize = True
        Me.ChkFchEq.Location = New System.Drawing.Point(34, 30)
        Me.ChkFchEq.Name = "ChkFchEq"
        Me.ChkFchEq.Size = New System.Drawing.Size(112, 17)
        Me.ChkFchEq.TabIndex = 0
        Me.ChkFchEq.Text = "Fichas de equipos"
        Me.ChkFchEq.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.ChkEst)
        Me.Frame3.Location = New System.Drawing.Point(329, 232)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(359, 54)
        Me.Frame3.TabIndex = 2
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Actualizacion previa de datos desde estadisticas"
        '
        'ChkEst
        '
        Me.ChkEst.AutoSize = True
        Me.ChkEst.Location = New System.Drawing.Point(29, 19)
        Me.ChkEst.Name = "ChkEst"
        Me.ChkEst.Size = New System.Drawing.Size(146, 17)
        Me.ChkEst.TabIndex = 2
        Me.ChkEst.Text = "No actualizar estadisticas"
        Me.ChkEst.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.CbTransmisor)
        Me.Frame4.Location = New System.Drawing.Point(329, 301)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(359, 80)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Seleccino máquina donde esta el transmisor"
        '
        'CbTransmisor
        '
        Me.CbTransmisor.FormattingEnabled = True
        Me.CbTransmisor.Location = New System.Drawing.Point(26, 30)
        Me.CbTransmisor.Name = "CbTransmisor"
        Me.CbTransmisor.Size = New System.Drawing.Size(271, 21)
        Me.CbTransmisor.TabIndex = 0
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.Color.Coral
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.ForeColor = System.Drawing.Color.White
        Me.btnXml.Location = New System.Drawing.Point(470, 584)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(208, 38)
        Me.btnXml.TabIndex = 10
        Me.btnXml.Text = "Generar XML"
        Me.btnXml.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.TxtLog)
        Me.Frame5.Location = New System.Drawing.Point(68, 387)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(809, 191)
        Me.Frame5.TabIndex = 11
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Log del proceso"
        '
        'TxtLog
        '
        Me.TxtLog.Location = New System.Drawing.Point(6, 19)
        Me.TxtLog.Name = "TxtLog"
        Me.TxtLog.Size = New System.Drawing.Size(787, 150)
        Me.TxtLog.TabIndex = 0
        Me.TxtLog.Text = ""
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.TextBox1)
        Me.Frame6.Controls.Add(Me.LbFecha)
        Me.Frame6.Controls.Add(Me.RbFechaEq)
        Me.Frame6.Controls.Add(Me.RbFechaSel)
        Me.Frame6.Location = New System.Drawing.Point(68, 586)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(373, 99)
        Me.Frame6.TabIndex = 12
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Datos de listado (fecha vacia, los no comprobados nunca)"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(287, 23)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(78, 20)
        Me.TextBox1.TabIndex = 3
        '
        'LbFecha
        '
        Me.LbFecha.AutoSize = True
        Me.LbFecha.Location = New System.Drawing.Point(20, 23)
        Me.LbFecha.Name = "LbFecha"
        Me.LbFecha.Size = New System.Drawing.Size(267, 13)
        Me.LbFecha.TabIndex = 2
        Me.LbFecha.Text = "Fecha de comprobación (aaaammdd) más antigua que:"
        '
        'RbFechaEq
        '
        Me.RbFechaEq.AutoSize = True
        Me.RbFechaEq.Location = New System.Drawing.Point(23, 76)
        Me.RbFechaEq.Name = "RbFechaEq"
        Me.RbFechaEq.Size = New System.Drawing.Size(161, 17)
        Me.RbFechaEq.TabIndex = 1
        Me.RbFechaEq.TabStop = True
        Me.RbFechaEq.Text = "Actualización historial equipo"
        Me.RbFechaEq.UseVisualStyleBackColor = True
        '
        'RbFechaSel
        '
        Me.RbFechaSel.AutoSize = True
        Me.RbFechaSel.Location = New System.Drawing.Point(23, 53)
        Me.RbFechaSel.Name = "RbFechaSel"
        Me.RbFechaSel.Size = New System.Drawing.Size(174, 17)
        Me.RbFechaSel.TabIndex = 0
        Me.RbFechaSel.TabStop = True
        Me.RbFechaSel.Text = "Actualización historial selección"
        Me.RbFechaSel.UseVisualStyleBackColor = True
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.ChkB1)
        Me.Frame7.Controls.Add(Me.DT1)
        Me.Frame7.Location = New System.Drawing.Point(291, 12)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(472, 71)
        Me.Frame7.TabIndex = 13
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Generar fichas solo de equipos y jugadores que hayan jugado en la fecha seleccion" & _
    "ada"
        '
        'ChkB1
        '
        Me.ChkB1.AutoSize = True
        Me.ChkB1.Location = New System.Drawing.Point(17, 25)
        Me.ChkB1.Name = "ChkB1"
        Me.ChkB1.Size = New System.Drawing.Size(107, 17)
        Me.ChkB1.TabIndex = 1
        Me.ChkB1.Text = "Todas las fechas"
        Me.ChkB1.UseVisualStyleBackColor = True
        '
        'DT1
        '
        Me.DT1.Location = New System.Drawing.Point(216, 26)
        Me.DT1.Name = "DT1"
        Me.DT1.Size = New System.Drawing.Size(234, 20)
        Me.DT1.TabIndex = 0
        '
        'Frame9
        '
        Me.Frame9.Controls.Add(Me.ChkLst2)
        Me.Frame9.Location = New System.Drawing.Point(651, 89)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(226, 257)
        Me.Frame9.TabIndex = 14
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "Elige equipos"
        Me.Frame9.Visible = False
        '
        'ChkLst2
        '
        Me.ChkLst2.CheckOnClick = True
        Me.ChkLst2.FormattingEnabled = True
        Me.ChkLst2.Location = New System.Drawing.Point(12, 19)
        Me.ChkLst2.Name = "ChkLst2"
        Me.ChkLst2.Size = New System.Drawing.Size(201, 229)
        Me.ChkLst2.TabIndex = 0
        '
        'FrmXmpWelrodor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame9)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.btnXml)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmXmpWelrodor"
        Me.Text = "FrmXmpWelrodor"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.Frame9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkFchJg As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFchEq As System.Windows.Forms.CheckBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkEst As System.Windows.Forms.CheckBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents CbTransmisor As System.Windows.Forms.ComboBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtLog As System.Windows.Forms.RichTextBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LbFecha As System.Windows.Forms.Label
    Friend WithEvents RbFechaEq As System.Windows.Forms.RadioButton
    Friend WithEvents RbFechaSel As System.Windows.Forms.RadioButton
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkB1 As System.Windows.Forms.CheckBox
    Friend WithEvents DT1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents ChkListas As System.Windows.Forms.CheckBox
    Friend WithEvents Frame9 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLst2 As System.Windows.Forms.CheckedListBox
End Class
