<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNarracion
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtCompe = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtJornada = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtPrueba = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtVuelta = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtIdioma = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CbMaquinas = New System.Windows.Forms.ComboBox()
        Me.LblDirectorio = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtEquipo = New System.Windows.Forms.TextBox()
        Me.BtnPlantilla = New System.Windows.Forms.Button()
        Me.LstPlantilla = New System.Windows.Forms.ListBox()
        Me.TxtComentario = New System.Windows.Forms.TextBox()
        Me.BtnAnadir = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtIdCom = New System.Windows.Forms.TextBox()
        Me.BtnModificar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Competición"
        Me.TxtCompe.Location = New System.Drawing.Point(95, 12)
        Me.TxtCompe.Size = New System.Drawing.Size(70, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(175, 15)
        Me.Label2.Size = New System.Drawing.Size(55, 20)
        Me.Label2.Text = "Jornada"
        Me.TxtJornada.Location = New System.Drawing.Point(230, 12)
        Me.TxtJornada.Size = New System.Drawing.Size(50, 20)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(290, 15)
        Me.Label3.Size = New System.Drawing.Size(50, 20)
        Me.Label3.Text = "Prueba"
        Me.TxtPrueba.Location = New System.Drawing.Point(340, 12)
        Me.TxtPrueba.Size = New System.Drawing.Size(50, 20)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(400, 15)
        Me.Label4.Size = New System.Drawing.Size(65, 20)
        Me.Label4.Text = "Vuelta/Km"
        Me.TxtVuelta.Location = New System.Drawing.Point(465, 12)
        Me.TxtVuelta.Size = New System.Drawing.Size(50, 20)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(525, 15)
        Me.Label5.Size = New System.Drawing.Size(45, 20)
        Me.Label5.Text = "Idioma"
        Me.TxtIdioma.Location = New System.Drawing.Point(570, 12)
        Me.TxtIdioma.Size = New System.Drawing.Size(40, 20)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 48)
        Me.Label6.Size = New System.Drawing.Size(80, 20)
        Me.Label6.Text = "Transmisor"
        Me.CbMaquinas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas.Location = New System.Drawing.Point(95, 45)
        Me.CbMaquinas.Size = New System.Drawing.Size(185, 21)
        Me.LblDirectorio.Location = New System.Drawing.Point(290, 48)
        Me.LblDirectorio.Size = New System.Drawing.Size(320, 20)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 81)
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.Text = "Equipo"
        Me.TxtEquipo.Location = New System.Drawing.Point(95, 78)
        Me.TxtEquipo.Size = New System.Drawing.Size(70, 20)
        Me.BtnPlantilla.Location = New System.Drawing.Point(175, 76)
        Me.BtnPlantilla.Size = New System.Drawing.Size(105, 24)
        Me.BtnPlantilla.Text = "Plantilla"
        Me.LstPlantilla.Location = New System.Drawing.Point(12, 108)
        Me.LstPlantilla.Size = New System.Drawing.Size(268, 199)
        '
        'TxtComentario
        '
        Me.TxtComentario.Location = New System.Drawing.Point(290, 78)
        Me.TxtComentario.Multiline = True
        Me.TxtComentario.Size = New System.Drawing.Size(320, 160)
        Me.BtnAnadir.Location = New System.Drawing.Point(290, 246)
        Me.BtnAnadir.Size = New System.Drawing.Size(100, 24)
        Me.BtnAnadir.Text = "Añadir"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(290, 284)
        Me.Label8.Size = New System.Drawing.Size(85, 20)
        Me.Label8.Text = "Comentario nº"
        Me.TxtIdCom.Location = New System.Drawing.Point(375, 281)
        Me.TxtIdCom.Size = New System.Drawing.Size(60, 20)
        Me.BtnModificar.Location = New System.Drawing.Point(445, 279)
        Me.BtnModificar.Size = New System.Drawing.Size(165, 24)
        Me.BtnModificar.Text = "Modificar / borrar"
        '
        'FrmNarracion
        '
        Me.ClientSize = New System.Drawing.Size(624, 318)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TxtCompe, Me.Label2, Me.TxtJornada, Me.Label3, Me.TxtPrueba,
            Me.Label4, Me.TxtVuelta, Me.Label5, Me.TxtIdioma, Me.Label6, Me.CbMaquinas, Me.LblDirectorio, Me.Label7, Me.TxtEquipo,
            Me.BtnPlantilla, Me.LstPlantilla, Me.TxtComentario, Me.BtnAnadir, Me.Label8, Me.TxtIdCom, Me.BtnModificar})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Narraciones"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtCompe As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtJornada As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtPrueba As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtVuelta As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtIdioma As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CbMaquinas As System.Windows.Forms.ComboBox
    Friend WithEvents LblDirectorio As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtEquipo As System.Windows.Forms.TextBox
    Friend WithEvents BtnPlantilla As System.Windows.Forms.Button
    Friend WithEvents LstPlantilla As System.Windows.Forms.ListBox
    Friend WithEvents TxtComentario As System.Windows.Forms.TextBox
    Friend WithEvents BtnAnadir As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtIdCom As System.Windows.Forms.TextBox
    Friend WithEvents BtnModificar As System.Windows.Forms.Button
End Class
