<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlanificar_DOC_DOC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlanificar_DOC_DOC))
        Me.cbDoc1 = New System.Windows.Forms.ComboBox()
        Me.cbDoc2 = New System.Windows.Forms.ComboBox()
        Me.cbMan = New System.Windows.Forms.ComboBox()
        Me.cbPostC = New System.Windows.Forms.ComboBox()
        Me.cbPostL = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbFNar = New System.Windows.Forms.ComboBox()
        Me.lbl_FechaDoc = New System.Windows.Forms.Label()
        Me.txt_FechaDIFER = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'cbDoc1
        '
        Me.cbDoc1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDoc1.FormattingEnabled = True
        Me.cbDoc1.Location = New System.Drawing.Point(166, 40)
        Me.cbDoc1.Name = "cbDoc1"
        Me.cbDoc1.Size = New System.Drawing.Size(229, 23)
        Me.cbDoc1.TabIndex = 0
        '
        'cbDoc2
        '
        Me.cbDoc2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDoc2.FormattingEnabled = True
        Me.cbDoc2.Location = New System.Drawing.Point(166, 80)
        Me.cbDoc2.Name = "cbDoc2"
        Me.cbDoc2.Size = New System.Drawing.Size(229, 23)
        Me.cbDoc2.TabIndex = 1
        '
        'cbMan
        '
        Me.cbMan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMan.FormattingEnabled = True
        Me.cbMan.Location = New System.Drawing.Point(166, 119)
        Me.cbMan.Name = "cbMan"
        Me.cbMan.Size = New System.Drawing.Size(229, 23)
        Me.cbMan.TabIndex = 2
        '
        'cbPostC
        '
        Me.cbPostC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPostC.FormattingEnabled = True
        Me.cbPostC.Location = New System.Drawing.Point(166, 158)
        Me.cbPostC.Name = "cbPostC"
        Me.cbPostC.Size = New System.Drawing.Size(229, 23)
        Me.cbPostC.TabIndex = 3
        '
        'cbPostL
        '
        Me.cbPostL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPostL.FormattingEnabled = True
        Me.cbPostL.Location = New System.Drawing.Point(166, 197)
        Me.cbPostL.Name = "cbPostL"
        Me.cbPostL.Size = New System.Drawing.Size(229, 23)
        Me.cbPostL.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(92, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Analista 1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(92, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Analista 2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(99, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Manager"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(29, 166)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Post Match completo"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(56, 205)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Post Match light"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(315, 331)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(80, 25)
        Me.btnAceptar.TabIndex = 48
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(56, 244)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 13)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "Fútbol Narrado"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbFNar
        '
        Me.cbFNar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFNar.FormattingEnabled = True
        Me.cbFNar.Location = New System.Drawing.Point(166, 236)
        Me.cbFNar.Name = "cbFNar"
        Me.cbFNar.Size = New System.Drawing.Size(229, 23)
        Me.cbFNar.TabIndex = 49
        '
        'lbl_FechaDoc
        '
        Me.lbl_FechaDoc.AutoSize = True
        Me.lbl_FechaDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FechaDoc.Location = New System.Drawing.Point(163, 287)
        Me.lbl_FechaDoc.Name = "lbl_FechaDoc"
        Me.lbl_FechaDoc.Size = New System.Drawing.Size(88, 13)
        Me.lbl_FechaDoc.TabIndex = 51
        Me.lbl_FechaDoc.Text = "Fecha diferido"
        Me.lbl_FechaDoc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_FechaDoc.Visible = False
        '
        'txt_FechaDIFER
        '
        Me.txt_FechaDIFER.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FechaDIFER.ForeColor = System.Drawing.Color.Navy
        Me.txt_FechaDIFER.Location = New System.Drawing.Point(263, 283)
        Me.txt_FechaDIFER.Name = "txt_FechaDIFER"
        Me.txt_FechaDIFER.Size = New System.Drawing.Size(129, 21)
        Me.txt_FechaDIFER.TabIndex = 52
        Me.txt_FechaDIFER.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_FechaDIFER.Visible = False
        '
        'frmPlanificar_DOC_DOC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 368)
        Me.Controls.Add(Me.txt_FechaDIFER)
        Me.Controls.Add(Me.lbl_FechaDoc)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cbFNar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbPostL)
        Me.Controls.Add(Me.cbPostC)
        Me.Controls.Add(Me.cbMan)
        Me.Controls.Add(Me.cbDoc2)
        Me.Controls.Add(Me.cbDoc1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlanificar_DOC_DOC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbDoc1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbDoc2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbMan As System.Windows.Forms.ComboBox
    Friend WithEvents cbPostC As System.Windows.Forms.ComboBox
    Friend WithEvents cbPostL As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbFNar As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_FechaDoc As System.Windows.Forms.Label
    Friend WithEvents txt_FechaDIFER As System.Windows.Forms.TextBox
End Class
