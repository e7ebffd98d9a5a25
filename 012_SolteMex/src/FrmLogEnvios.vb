''' <summary>
''' Lets the user pick a SolteMex*.log file from the drasara\log folder under DiscoBase and read it
''' as plain text. One flag, bActivateLog, decides which view shows: the file list or the text box
''' with a back button. Load clears it, and while it is false each repaint switches to the list and
''' fills the list if it is empty. Choosing a file sets the flag and loads that file.
''' </summary>
Public Class FrmLogEnvios

    ''' <summary>
    ''' Only Load clears this, so once a file has been opened, repaints stop forcing the list view.
    ''' </summary>
    Dim bActivateLog As Boolean

    Private Sub FrmLogEnvios_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivateLog = False Then
            RichTextBox1.Enabled = False
            RichTextBox1.Visible = False
            List1.Visible = True
            Btn1.Visible = False

            Dim sFile As String
            ' The count check stops repeated Paint events from adding the files again.
            If List1.Items.Count = 0 Then
                sFile = Dir(DiscoBase & "\drasara\log\SolteMex*.log", FileAttribute.Normal)
                ' Dir with a pattern returns the first match, and Dir() returns the next one; an
                ' empty string ends the loop.
                Do Until sFile = ""
                    List1.Items.Add(New ELista(sFile, 0, "0"))
                    sFile = Dir()
                Loop
            End If

        End If

    End Sub

    Private Sub FrmLogEnvios_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()
        Me.Text = Mensajes(295)
        Btn1.Text = Mensajes(294)

        RichTextBox1.Enabled = True
        RichTextBox1.Visible = True
        List1.Visible = False
        bActivateLog = False

    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        Dim CFecha As String

        CFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        bActivateLog = True
        List1.Visible = False
        RichTextBox1.Visible = True
        RichTextBox1.Enabled = True

        ' The file name is read from the selected ELista item and joined to the same folder that
        ' Dir searched.
        RichTextBox1.LoadFile(DiscoBase & "\drasara\log\" + List1.SelectedItem.nombre, RichTextBoxStreamType.PlainText)
        Btn1.Visible = True
    End Sub

    ' Volver: del log abierto a la lista de logs.
    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        RichTextBox1.Visible = False
        RichTextBox1.Enabled = False
        List1.Visible = True
        Btn1.Visible = False
    End Sub

End Class
