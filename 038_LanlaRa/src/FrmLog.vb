''' <summary>
''' Ver Ficheros de log (FrmPartidos, MnVerFichLog): lista los ficheros de <DiscoBases>\Drasara\log\ y
''' muestra el que se elige (FicheroLogSeleccionado).
''' </summary>
Public Class FrmLog
    Inherits System.Windows.Forms.Form

    Friend WithEvents LstFicheros As New ListBox
    Friend WithEvents TxtLog As New TextBox

    Public Sub New()
        Text = "Ficheros de log"
        Size = New Size(900, 600)
        LstFicheros.Dock = DockStyle.Left
        LstFicheros.Width = 300
        TxtLog.Multiline = True
        TxtLog.ReadOnly = True
        TxtLog.ScrollBars = ScrollBars.Both
        TxtLog.Dock = DockStyle.Fill
        Controls.Add(TxtLog)
        Controls.Add(LstFicheros)
    End Sub

    Private Sub FrmLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sDir As String = DiscoBases & DIRECTORIO_LOG

        If My.Computer.FileSystem.DirectoryExists(sDir) Then
            For Each sFile As String In My.Computer.FileSystem.GetFiles(sDir, FileIO.SearchOption.SearchTopLevelOnly, "*.log")
                LstFicheros.Items.Add(System.IO.Path.GetFileName(sFile))
            Next
        End If
    End Sub

    Private Sub LstFicheros_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstFicheros.SelectedIndexChanged
        FicheroLogSeleccionado = DiscoBases & DIRECTORIO_LOG & LstFicheros.SelectedItem
        TxtLog.Text = My.Computer.FileSystem.ReadAllText(FicheroLogSeleccionado)
    End Sub

End Class
