<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmListas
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.BtnAnadirLista = New System.Windows.Forms.Button()
        Me.TxtLista = New System.Windows.Forms.TextBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Lst2 = New System.Windows.Forms.ListBox()
        Me.CbComp = New System.Windows.Forms.ComboBox()
        Me.BtnComp = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.Lst1)
        Me.Frame1.Location = New System.Drawing.Point(39, 68)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(327, 489)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Clientes con lista en palmares"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.BtnAnadirLista)
        Me.Frame2.Controls.Add(Me.TxtLista)
        Me.Frame2.Location = New System.Drawing.Point(18, 374)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(292, 99)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Crear lista-cliente"
        '
        'BtnAnadirLista
        '
        Me.BtnAnadirLista.Location = New System.Drawing.Point(30, 68)
        Me.BtnAnadirLista.Name = "BtnAnadirLista"
        Me.BtnAnadirLista.Size = New System.Drawing.Size(185, 25)
        Me.BtnAnadirLista.TabIndex = 3
        Me.BtnAnadirLista.Text = "Añadir Lista"
        Me.BtnAnadirLista.UseVisualStyleBackColor = True
        '
        'TxtLista
        '
        Me.TxtLista.Location = New System.Drawing.Point(6, 19)
        Me.TxtLista.Name = "TxtLista"
        Me.TxtLista.Size = New System.Drawing.Size(280, 20)
        Me.TxtLista.TabIndex = 2
        '
        'Lst1
        '
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(18, 19)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(292, 316)
        Me.Lst1.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.BtnComp)
        Me.Frame3.Controls.Add(Me.CbComp)
        Me.Frame3.Controls.Add(Me.Lst2)
        Me.Frame3.Location = New System.Drawing.Point(404, 69)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(334, 488)
        Me.Frame3.TabIndex = 1
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Competiciones de la lista"
        '
        'Lst2
        '
        Me.Lst2.FormattingEnabled = True
        Me.Lst2.Location = New System.Drawing.Point(21, 19)
        Me.Lst2.Name = "Lst2"
        Me.Lst2.Size = New System.Drawing.Size(292, 316)
        Me.Lst2.TabIndex = 1
        '
        'CbComp
        '
        Me.CbComp.FormattingEnabled = True
        Me.CbComp.Location = New System.Drawing.Point(21, 392)
        Me.CbComp.Name = "CbComp"
        Me.CbComp.Size = New System.Drawing.Size(292, 21)
        Me.CbComp.TabIndex = 2
        '
        'BtnComp
        '
        Me.BtnComp.Location = New System.Drawing.Point(67, 441)
        Me.BtnComp.Name = "BtnComp"
        Me.BtnComp.Size = New System.Drawing.Size(185, 25)
        Me.BtnComp.TabIndex = 4
        Me.BtnComp.Text = "Añadir Competición"
        Me.BtnComp.UseVisualStyleBackColor = True
        '
        'FrmListas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmListas"
        Me.Text = "FrmListas"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAnadirLista As System.Windows.Forms.Button
    Friend WithEvents TxtLista As System.Windows.Forms.TextBox
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnComp As System.Windows.Forms.Button
    Friend WithEvents CbComp As System.Windows.Forms.ComboBox
    Friend WithEvents Lst2 As System.Windows.Forms.ListBox
End Class
