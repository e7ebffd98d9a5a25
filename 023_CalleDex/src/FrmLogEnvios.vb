''' <summary>
''' Shows the program's send log. On first paint it loads today's GsMotor log into RichTextBox1 if
''' that file exists. Command2 swaps the text box for ListFiles, filled with every GsMotor*.log in
''' the log folder, and choosing one loads it and swaps back. bActivate, reset on Load, keeps the
''' first-paint load from repeating on later repaints.
''' </summary>
Friend Class FrmLogEnvios
    Inherits System.Windows.Forms.Form
    Dim bActivate As Boolean

    Private Sub Command1_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub

    Private Sub Command2_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles Command2.Click
        Dim fName As String

        RichTextBox1.Enabled = False
        RichTextBox1.Visible = False
        ListFiles.Visible = True
        Command2.Visible = False


        ListFiles.Items.Clear()
        ' Dir with a pattern starts the search, and each Dir() without arguments returns the next
        ' match, giving an empty string when none remain.
        fName = Dir(DiscoBase + "\drasara\log\GsMotor*.log")
        Do While fName <> ""
            ListFiles.Items.Add(New ELista(fName, 0, ""))
            fName = Dir()
        Loop

    End Sub

    Private Sub FrmLogEnvios_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load
        'Poner textos y centrar.
        Me.CenterToParent()

        bActivate = False
        RichTextBox1.Enabled = True
        RichTextBox1.Visible = True
        ListFiles.Visible = False

        Command2.Text = MensajesMotor(28)
        Command1.Text = MensajesMotor(8)

    End Sub


    Private Sub FrmLogEnvios_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not bActivate Then
            Dim szFichero As String

            bActivate = True

            ' Today's file as WriteLog names it: year 7, month 3, day 5 gives "GsMotor_0007_03_05.log".
            szFichero = DiscoBase + "\drasara\log\GsMotor_" + String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + "_" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + "_" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) + ".log"

            ' With no log for today the text box stays empty instead of failing on a missing file.
            If My.Computer.FileSystem.FileExists(szFichero) Then
                RichTextBox1.LoadFile(szFichero, RichTextBoxStreamType.PlainText)
            End If
        End If
    End Sub

    Private Sub ListFiles_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles ListFiles.SelectedIndexChanged
        ' Guards against change events fired while no item is selected.
        If ListFiles.SelectedItem Is Nothing Then Exit Sub

        ListFiles.Visible = False

        RichTextBox1.Visible = True
        RichTextBox1.Enabled = True
        ' Nombre holds only the file name returned by Dir, so the log folder is prepended again.
        RichTextBox1.LoadFile(DiscoBase + "\drasara\log\" & ListFiles.SelectedItem.Nombre, RichTextBoxStreamType.PlainText)

        Command2.Visible = True

    End Sub

End Class
