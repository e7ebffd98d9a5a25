<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBiografias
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBiografias))
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.CbIdioma = New System.Windows.Forms.ComboBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.cbPais = New System.Windows.Forms.ComboBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.btnBuscarPruebas = New System.Windows.Forms.Button()
        Me.TxtJug = New System.Windows.Forms.TextBox()
        Me.cbJug = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbOlimpiada = New System.Windows.Forms.ComboBox()
        Me.txtBio = New System.Windows.Forms.TextBox()
        Me.txtTitulo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame6)
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(866, 125)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.CbIdioma)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.Location = New System.Drawing.Point(12, 24)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(186, 42)
        Me.Frame6.TabIndex = 33
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Idioma"
        '
        'CbIdioma
        '
        Me.CbIdioma.FormattingEnabled = True
        Me.CbIdioma.Location = New System.Drawing.Point(6, 15)
        Me.CbIdioma.Name = "CbIdioma"
        Me.CbIdioma.Size = New System.Drawing.Size(152, 21)
        Me.CbIdioma.TabIndex = 33
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.cbPais)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.Location = New System.Drawing.Point(416, 19)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(187, 45)
        Me.Frame4.TabIndex = 30
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Seleccionar Pais"
        '
        'cbPais
        '
        Me.cbPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPais.FormattingEnabled = True
        Me.cbPais.ItemHeight = 15
        Me.cbPais.Location = New System.Drawing.Point(6, 17)
        Me.cbPais.Name = "cbPais"
        Me.cbPais.Size = New System.Drawing.Size(169, 23)
        Me.cbPais.TabIndex = 15
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.btnBuscarPruebas)
        Me.Frame3.Controls.Add(Me.TxtJug)
        Me.Frame3.Controls.Add(Me.cbJug)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.Location = New System.Drawing.Point(12, 72)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(591, 45)
        Me.Frame3.TabIndex = 29
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Seleccionar Deportista. Buscar"
        '
        'btnBuscarPruebas
        '
        Me.btnBuscarPruebas.Image = CType(resources.GetObject("btnBuscarPruebas.Image"), System.Drawing.Image)
        Me.btnBuscarPruebas.Location = New System.Drawing.Point(556, 15)
        Me.btnBuscarPruebas.Name = "btnBuscarPruebas"
        Me.btnBuscarPruebas.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscarPruebas.TabIndex = 39
        Me.btnBuscarPruebas.UseVisualStyleBackColor = True
        '
        'TxtJug
        '
        Me.TxtJug.Location = New System.Drawing.Point(430, 16)
        Me.TxtJug.Name = "TxtJug"
        Me.TxtJug.Size = New System.Drawing.Size(120, 21)
        Me.TxtJug.TabIndex = 17
        '
        'cbJug
        '
        Me.cbJug.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJug.FormattingEnabled = True
        Me.cbJug.ItemHeight = 15
        Me.cbJug.Location = New System.Drawing.Point(6, 16)
        Me.cbJug.Name = "cbJug"
        Me.cbJug.Size = New System.Drawing.Size(403, 23)
        Me.cbJug.TabIndex = 16
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cbDep)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.Location = New System.Drawing.Point(214, 19)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(187, 45)
        Me.Frame2.TabIndex = 27
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Seleccionar Deporte"
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.ItemHeight = 15
        Me.cbDep.Location = New System.Drawing.Point(6, 17)
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(169, 23)
        Me.cbDep.TabIndex = 15
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.GroupBox1)
        Me.Frame5.Controls.Add(Me.txtBio)
        Me.Frame5.Controls.Add(Me.txtTitulo)
        Me.Frame5.Controls.Add(Me.Label3)
        Me.Frame5.Controls.Add(Me.Label1)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.Location = New System.Drawing.Point(12, 133)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(866, 434)
        Me.Frame5.TabIndex = 28
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Texto de Biografia"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbOlimpiada)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(282, 54)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Incluir biografia en Olimpiada"
        '
        'cbOlimpiada
        '
        Me.cbOlimpiada.FormattingEnabled = True
        Me.cbOlimpiada.Location = New System.Drawing.Point(6, 20)
        Me.cbOlimpiada.Name = "cbOlimpiada"
        Me.cbOlimpiada.Size = New System.Drawing.Size(257, 23)
        Me.cbOlimpiada.TabIndex = 0
        '
        'txtBio
        '
        Me.txtBio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBio.Location = New System.Drawing.Point(6, 127)
        Me.txtBio.Multiline = True
        Me.txtBio.Name = "txtBio"
        Me.txtBio.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBio.Size = New System.Drawing.Size(837, 292)
        Me.txtBio.TabIndex = 5
        '
        'txtTitulo
        '
        Me.txtTitulo.Location = New System.Drawing.Point(96, 80)
        Me.txtTitulo.MaxLength = 255
        Me.txtTitulo.Name = "txtTitulo"
        Me.txtTitulo.Size = New System.Drawing.Size(747, 21)
        Me.txtTitulo.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Biografia"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Título"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(658, 573)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(203, 46)
        Me.BtnAceptar.TabIndex = 29
        Me.BtnAceptar.Text = "Button1"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(18, 573)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(203, 46)
        Me.BtnCancelar.TabIndex = 30
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'FrmBiografias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBiografias"
        Me.ShowInTaskbar = False
        Me.Text = "Biografias"
        Me.Frame1.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtJug As System.Windows.Forms.TextBox
    Friend WithEvents cbJug As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents btnBuscarPruebas As System.Windows.Forms.Button
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPais As System.Windows.Forms.ComboBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBio As System.Windows.Forms.TextBox
    Friend WithEvents txtTitulo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbOlimpiada As System.Windows.Forms.ComboBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents CbIdioma As System.Windows.Forms.ComboBox
End Class
