<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompeticiones_UTIL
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbCompe = New System.Windows.Forms.ComboBox()
        Me.lblFechaIni = New System.Windows.Forms.Label()
        Me.txtFechaIni = New System.Windows.Forms.TextBox()
        Me.lblFechaFin = New System.Windows.Forms.Label()
        Me.txtFechaFin = New System.Windows.Forms.TextBox()
        Me.lblIdElvitra = New System.Windows.Forms.Label()
        Me.txtIdElvitra = New System.Windows.Forms.TextBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Competición"
        Me.Label1.Name = "Label1"
        '
        'cbCompe
        '
        Me.cbCompe.Location = New System.Drawing.Point(110, 12)
        Me.cbCompe.Size = New System.Drawing.Size(390, 21)
        Me.cbCompe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCompe.Name = "cbCompe"
        '
        'lblFechaIni
        '
        Me.lblFechaIni.Location = New System.Drawing.Point(12, 50)
        Me.lblFechaIni.Size = New System.Drawing.Size(150, 20)
        Me.lblFechaIni.Text = "Fecha inicio (aaaammdd)"
        Me.lblFechaIni.Name = "lblFechaIni"
        '
        'txtFechaIni
        '
        Me.txtFechaIni.Location = New System.Drawing.Point(170, 47)
        Me.txtFechaIni.Size = New System.Drawing.Size(100, 20)
        Me.txtFechaIni.Name = "txtFechaIni"
        '
        'lblFechaFin
        '
        Me.lblFechaFin.Location = New System.Drawing.Point(12, 80)
        Me.lblFechaFin.Size = New System.Drawing.Size(150, 20)
        Me.lblFechaFin.Text = "Fecha fin (aaaammdd)"
        Me.lblFechaFin.Name = "lblFechaFin"
        '
        'txtFechaFin
        '
        Me.txtFechaFin.Location = New System.Drawing.Point(170, 77)
        Me.txtFechaFin.Size = New System.Drawing.Size(100, 20)
        Me.txtFechaFin.Name = "txtFechaFin"
        '
        'lblIdElvitra
        '
        Me.lblIdElvitra.Location = New System.Drawing.Point(12, 50)
        Me.lblIdElvitra.Size = New System.Drawing.Size(150, 20)
        Me.lblIdElvitra.Text = "idCompeElvitra"
        Me.lblIdElvitra.Name = "lblIdElvitra"
        '
        'txtIdElvitra
        '
        Me.txtIdElvitra.Location = New System.Drawing.Point(170, 47)
        Me.txtIdElvitra.Size = New System.Drawing.Size(100, 20)
        Me.txtIdElvitra.Name = "txtIdElvitra"
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(300, 125)
        Me.btnAceptar.Size = New System.Drawing.Size(95, 30)
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.Name = "btnAceptar"
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(405, 125)
        Me.btnCancelar.Size = New System.Drawing.Size(95, 30)
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.Name = "btnCancelar"
        '
        'frmCompeticiones_UTIL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 170)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbCompe)
        Me.Controls.Add(Me.lblFechaIni)
        Me.Controls.Add(Me.txtFechaIni)
        Me.Controls.Add(Me.lblFechaFin)
        Me.Controls.Add(Me.txtFechaFin)
        Me.Controls.Add(Me.lblIdElvitra)
        Me.Controls.Add(Me.txtIdElvitra)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnCancelar)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Name = "frmCompeticiones_UTIL"
        Me.Text = "UTILIDADES COMPETICIONES"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbCompe As System.Windows.Forms.ComboBox
    Friend WithEvents lblFechaIni As System.Windows.Forms.Label
    Friend WithEvents txtFechaIni As System.Windows.Forms.TextBox
    Friend WithEvents lblFechaFin As System.Windows.Forms.Label
    Friend WithEvents txtFechaFin As System.Windows.Forms.TextBox
    Friend WithEvents lblIdElvitra As System.Windows.Forms.Label
    Friend WithEvents txtIdElvitra As System.Windows.Forms.TextBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
End Class
