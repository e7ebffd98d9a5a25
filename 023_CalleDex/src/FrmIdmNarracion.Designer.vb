<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmIdmNarracion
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
        Me.LstIdm = New System.Windows.Forms.ListBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.BtnAnadir = New System.Windows.Forms.Button()
        Me.CbIdiomas = New System.Windows.Forms.ComboBox()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.LstIdm)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(153, 191)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Idiomas para los que se genera archivo"
        '
        'LstIdm
        '
        Me.LstIdm.FormattingEnabled = True
        Me.LstIdm.Location = New System.Drawing.Point(6, 32)
        Me.LstIdm.Name = "LstIdm"
        Me.LstIdm.Size = New System.Drawing.Size(141, 147)
        Me.LstIdm.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.BtnAnadir)
        Me.Frame2.Controls.Add(Me.CbIdiomas)
        Me.Frame2.Location = New System.Drawing.Point(238, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(158, 161)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Añadir un idioma para que se genere su archivo"
        '
        'BtnAnadir
        '
        Me.BtnAnadir.Location = New System.Drawing.Point(23, 106)
        Me.BtnAnadir.Name = "BtnAnadir"
        Me.BtnAnadir.Size = New System.Drawing.Size(103, 24)
        Me.BtnAnadir.TabIndex = 1
        Me.BtnAnadir.Text = "Añadir"
        Me.BtnAnadir.UseVisualStyleBackColor = True
        '
        'CbIdiomas
        '
        Me.CbIdiomas.FormattingEnabled = True
        Me.CbIdiomas.Location = New System.Drawing.Point(6, 41)
        Me.CbIdiomas.Name = "CbIdiomas"
        Me.CbIdiomas.Size = New System.Drawing.Size(141, 21)
        Me.CbIdiomas.TabIndex = 0
        '
        'BtnSalir
        '
        Me.BtnSalir.Location = New System.Drawing.Point(261, 262)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(103, 24)
        Me.BtnSalir.TabIndex = 2
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = True
        '
        'FrmIdmNarracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 319)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmIdmNarracion"
        Me.Text = "Idiomas para los cuales se esta genrando archivo de directo"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstIdm As System.Windows.Forms.ListBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAnadir As System.Windows.Forms.Button
    Friend WithEvents CbIdiomas As System.Windows.Forms.ComboBox
    Friend WithEvents BtnSalir As System.Windows.Forms.Button
End Class
