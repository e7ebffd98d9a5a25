<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBajarSDAPI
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
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.LstPar = New System.Windows.Forms.CheckedListBox()
        Me.CbFases = New System.Windows.Forms.ComboBox()
        Me.BtnSel = New System.Windows.Forms.Button()
        Me.FrameJ = New System.Windows.Forms.GroupBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.LstTipos = New System.Windows.Forms.CheckedListBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.BtnCompe = New System.Windows.Forms.Button()
        Me.TxtIdElvitra = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CbTemp = New System.Windows.Forms.ComboBox()
        Me.CbTipoAr = New System.Windows.Forms.ComboBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.FrameJ.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(614, 532)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(150, 26)
        Me.BtnAceptar.TabIndex = 10
        Me.BtnAceptar.Text = "Aceptar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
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
        Me.LstPar.Location = New System.Drawing.Point(23, 113)
        Me.LstPar.Name = "LstPar"
        Me.LstPar.Size = New System.Drawing.Size(315, 289)
        Me.LstPar.TabIndex = 0
        '
        'CbFases
        '
        Me.CbFases.FormattingEnabled = True
        Me.CbFases.Location = New System.Drawing.Point(6, 17)
        Me.CbFases.Name = "CbFases"
        Me.CbFases.Size = New System.Drawing.Size(247, 21)
        Me.CbFases.TabIndex = 1
        '
        'BtnSel
        '
        Me.BtnSel.Location = New System.Drawing.Point(66, 408)
        Me.BtnSel.Name = "BtnSel"
        Me.BtnSel.Size = New System.Drawing.Size(210, 19)
        Me.BtnSel.TabIndex = 4
        Me.BtnSel.Text = "Seleccionar todos"
        Me.BtnSel.UseVisualStyleBackColor = True
        '
        'FrameJ
        '
        Me.FrameJ.Controls.Add(Me.CbFases)
        Me.FrameJ.Location = New System.Drawing.Point(23, 10)
        Me.FrameJ.Name = "FrameJ"
        Me.FrameJ.Size = New System.Drawing.Size(334, 44)
        Me.FrameJ.TabIndex = 3
        Me.FrameJ.TabStop = False
        Me.FrameJ.Text = "Seleccionar fecha"
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.BtnSel)
        Me.Frame4.Controls.Add(Me.FrameJ)
        Me.Frame4.Controls.Add(Me.DateTimePicker1)
        Me.Frame4.Controls.Add(Me.LstPar)
        Me.Frame4.Location = New System.Drawing.Point(401, 86)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(363, 440)
        Me.Frame4.TabIndex = 9
        Me.Frame4.TabStop = False
        '
        'LstTipos
        '
        Me.LstTipos.CheckOnClick = True
        Me.LstTipos.FormattingEnabled = True
        Me.LstTipos.Location = New System.Drawing.Point(9, 19)
        Me.LstTipos.Name = "LstTipos"
        Me.LstTipos.Size = New System.Drawing.Size(296, 184)
        Me.LstTipos.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.LstTipos)
        Me.Frame3.Location = New System.Drawing.Point(26, 345)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(330, 216)
        Me.Frame3.TabIndex = 8
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Elige tipos de archivos"
        '
        'BtnCompe
        '
        Me.BtnCompe.Location = New System.Drawing.Point(280, 241)
        Me.BtnCompe.Name = "BtnCompe"
        Me.BtnCompe.Size = New System.Drawing.Size(36, 20)
        Me.BtnCompe.TabIndex = 3
        Me.BtnCompe.Text = ">>>"
        Me.BtnCompe.UseVisualStyleBackColor = True
        '
        'TxtIdElvitra
        '
        Me.TxtIdElvitra.Location = New System.Drawing.Point(220, 242)
        Me.TxtIdElvitra.Name = "TxtIdElvitra"
        Me.TxtIdElvitra.Size = New System.Drawing.Size(54, 20)
        Me.TxtIdElvitra.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 245)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Si no esta en la lista escribe el codigo elvitra"
        '
        'Lst1
        '
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(6, 15)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(298, 212)
        Me.Lst1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.BtnCompe)
        Me.Frame2.Controls.Add(Me.TxtIdElvitra)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Controls.Add(Me.Lst1)
        Me.Frame2.Location = New System.Drawing.Point(26, 66)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(330, 273)
        Me.Frame2.TabIndex = 7
        Me.Frame2.TabStop = False
        '
        'CbTemp
        '
        Me.CbTemp.FormattingEnabled = True
        Me.CbTemp.Location = New System.Drawing.Point(290, 18)
        Me.CbTemp.Name = "CbTemp"
        Me.CbTemp.Size = New System.Drawing.Size(123, 21)
        Me.CbTemp.TabIndex = 1
        Me.CbTemp.Visible = False
        '
        'CbTipoAr
        '
        Me.CbTipoAr.FormattingEnabled = True
        Me.CbTipoAr.Location = New System.Drawing.Point(20, 19)
        Me.CbTipoAr.Name = "CbTipoAr"
        Me.CbTipoAr.Size = New System.Drawing.Size(264, 21)
        Me.CbTipoAr.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CbTemp)
        Me.Frame1.Controls.Add(Me.CbTipoAr)
        Me.Frame1.Location = New System.Drawing.Point(26, 6)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(426, 54)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Tipo de feed"
        '
        'frmBajarSDAPI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(791, 566)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBajarSDAPI"
        Me.Text = "Bajar feeds de SDAPI"
        Me.FrameJ.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LstPar As System.Windows.Forms.CheckedListBox
    Friend WithEvents CbFases As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSel As System.Windows.Forms.Button
    Friend WithEvents FrameJ As System.Windows.Forms.GroupBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents LstTipos As System.Windows.Forms.CheckedListBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnCompe As System.Windows.Forms.Button
    Friend WithEvents TxtIdElvitra As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents CbTemp As System.Windows.Forms.ComboBox
    Friend WithEvents CbTipoAr As System.Windows.Forms.ComboBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
End Class
