<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLst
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
        Me.Frm1 = New System.Windows.Forms.GroupBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkOrden = New System.Windows.Forms.CheckBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.ChkSoloEstadisticas = New System.Windows.Forms.CheckBox()
        Me.BtnSel = New System.Windows.Forms.Button()
        Me.FrameJ = New System.Windows.Forms.GroupBox()
        Me.CbFases = New System.Windows.Forms.ComboBox()
        Me.CbJornada = New System.Windows.Forms.ComboBox()
        Me.LbDirectos = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.LstPar = New System.Windows.Forms.CheckedListBox()
        Me.LbProcesando = New System.Windows.Forms.Label()
        Me.Frm1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.FrameJ.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frm1
        '
        Me.Frm1.Controls.Add(Me.cbDep)
        Me.Frm1.Controls.Add(Me.Label1)
        Me.Frm1.Controls.Add(Me.chkOrden)
        Me.Frm1.Controls.Add(Me.Lst1)
        Me.Frm1.Location = New System.Drawing.Point(12, 12)
        Me.Frm1.Name = "Frm1"
        Me.Frm1.Size = New System.Drawing.Size(394, 496)
        Me.Frm1.TabIndex = 0
        Me.Frm1.TabStop = False
        '
        'cbDep
        '
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(78, 18)
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(264, 21)
        Me.cbDep.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(20, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Deporte"
        '
        'chkOrden
        '
        Me.chkOrden.AutoSize = True
        Me.chkOrden.Location = New System.Drawing.Point(15, 463)
        Me.chkOrden.Name = "chkOrden"
        Me.chkOrden.Size = New System.Drawing.Size(194, 17)
        Me.chkOrden.TabIndex = 1
        Me.chkOrden.Text = "Ordenar por Código de Competición"
        Me.chkOrden.UseVisualStyleBackColor = True
        '
        'Lst1
        '
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(15, 76)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(360, 381)
        Me.Lst1.TabIndex = 0
        '
        'Btn1
        '
        Me.Btn1.Location = New System.Drawing.Point(255, 527)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(178, 27)
        Me.Btn1.TabIndex = 1
        Me.Btn1.Text = "Casar calendario de Elvitra"
        Me.Btn1.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.ChkSoloEstadisticas)
        Me.Frame2.Controls.Add(Me.BtnSel)
        Me.Frame2.Controls.Add(Me.FrameJ)
        Me.Frame2.Controls.Add(Me.LbDirectos)
        Me.Frame2.Controls.Add(Me.DateTimePicker1)
        Me.Frame2.Controls.Add(Me.LstPar)
        Me.Frame2.Location = New System.Drawing.Point(412, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(363, 496)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'ChkSoloEstadisticas
        '
        Me.ChkSoloEstadisticas.AutoSize = True
        Me.ChkSoloEstadisticas.Location = New System.Drawing.Point(34, 417)
        Me.ChkSoloEstadisticas.Name = "ChkSoloEstadisticas"
        Me.ChkSoloEstadisticas.Size = New System.Drawing.Size(303, 17)
        Me.ChkSoloEstadisticas.TabIndex = 5
        Me.ChkSoloEstadisticas.Text = "Conservar las modificaiones de jugadas hechas con AlmeZa"
        Me.ChkSoloEstadisticas.UseVisualStyleBackColor = True
        '
        'BtnSel
        '
        Me.BtnSel.Location = New System.Drawing.Point(70, 441)
        Me.BtnSel.Name = "BtnSel"
        Me.BtnSel.Size = New System.Drawing.Size(210, 19)
        Me.BtnSel.TabIndex = 4
        Me.BtnSel.Text = "Seleccionar todos"
        Me.BtnSel.UseVisualStyleBackColor = True
        '
        'FrameJ
        '
        Me.FrameJ.Controls.Add(Me.CbFases)
        Me.FrameJ.Controls.Add(Me.CbJornada)
        Me.FrameJ.Location = New System.Drawing.Point(23, 10)
        Me.FrameJ.Name = "FrameJ"
        Me.FrameJ.Size = New System.Drawing.Size(334, 44)
        Me.FrameJ.TabIndex = 3
        Me.FrameJ.TabStop = False
        '
        'CbFases
        '
        Me.CbFases.FormattingEnabled = True
        Me.CbFases.Location = New System.Drawing.Point(6, 17)
        Me.CbFases.Name = "CbFases"
        Me.CbFases.Size = New System.Drawing.Size(164, 21)
        Me.CbFases.TabIndex = 1
        '
        'CbJornada
        '
        Me.CbJornada.FormattingEnabled = True
        Me.CbJornada.Location = New System.Drawing.Point(200, 17)
        Me.CbJornada.Name = "CbJornada"
        Me.CbJornada.Size = New System.Drawing.Size(115, 21)
        Me.CbJornada.TabIndex = 0
        '
        'LbDirectos
        '
        Me.LbDirectos.AutoSize = True
        Me.LbDirectos.Location = New System.Drawing.Point(6, 463)
        Me.LbDirectos.Name = "LbDirectos"
        Me.LbDirectos.Size = New System.Drawing.Size(39, 13)
        Me.LbDirectos.TabIndex = 2
        Me.LbDirectos.Text = "Label1"
        Me.LbDirectos.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(23, 72)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(311, 20)
        Me.DateTimePicker1.TabIndex = 1
        '
        'LstPar
        '
        Me.LstPar.CheckOnClick = True
        Me.LstPar.FormattingEnabled = True
        Me.LstPar.Location = New System.Drawing.Point(9, 111)
        Me.LstPar.Name = "LstPar"
        Me.LstPar.Size = New System.Drawing.Size(345, 289)
        Me.LstPar.TabIndex = 0
        '
        'LbProcesando
        '
        Me.LbProcesando.AutoSize = True
        Me.LbProcesando.Location = New System.Drawing.Point(418, 511)
        Me.LbProcesando.Name = "LbProcesando"
        Me.LbProcesando.Size = New System.Drawing.Size(39, 13)
        Me.LbProcesando.TabIndex = 3
        Me.LbProcesando.Text = "Label1"
        Me.LbProcesando.Visible = False
        '
        'FrmLst
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(791, 566)
        Me.Controls.Add(Me.LbProcesando)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Btn1)
        Me.Controls.Add(Me.Frm1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLst"
        Me.ShowInTaskbar = False
        Me.Text = "FrmLst"
        Me.Frm1.ResumeLayout(False)
        Me.Frm1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.FrameJ.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Frm1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents LstPar As System.Windows.Forms.CheckedListBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LbDirectos As System.Windows.Forms.Label
    Friend WithEvents FrameJ As System.Windows.Forms.GroupBox
    Friend WithEvents CbFases As System.Windows.Forms.ComboBox
    Friend WithEvents CbJornada As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSel As System.Windows.Forms.Button
    Friend WithEvents LbProcesando As System.Windows.Forms.Label
    Friend WithEvents ChkSoloEstadisticas As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrden As System.Windows.Forms.CheckBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
