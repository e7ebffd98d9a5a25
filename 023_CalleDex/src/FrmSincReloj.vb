''' <summary>
''' Lets the user confirm or edit a race start timestamp and turns it into a seconds-of-day value.
''' On load, the compact FechaHoraInicio string is reshaped into the aaaa-mm-ddThh:mm:ss text shown
''' in MskText. Accepting parses that text back by fixed character positions, checks it, stores the
''' time in the shared TiempoCarrera and closes the form. Cancel closes without touching
''' TiempoCarrera.
''' </summary>
Public Class FrmSincReloj
    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Me.CenterToParent()

        Dim sAño As String
        Dim sMes As String
        Dim sDia As String
        Dim sHora As String
        Dim sMinutos As String
        Dim sSegundos As String

        Dim iHora As Integer
        Dim iMinutos As Integer
        Dim iSegundos As Integer

        ' Positions are 1-based and skip the separators of aaaa-mm-ddThh:mm:ss: year 1-4, month
        ' 6-7, day 9-10, hour 12-13, minute 15-16, second 18-19.
        sAño = Mid(Me.MskText.Text, 1, 4)
        sMes = Mid(Me.MskText.Text, 6, 2)
        sDia = Mid(Me.MskText.Text, 9, 2)

        sHora = Mid(Me.MskText.Text, 12, 2)
        sMinutos = Mid(Me.MskText.Text, 15, 2)
        sSegundos = Mid(Me.MskText.Text, 18, 2)

        If Not IsNumeric(sAño) Or Not IsNumeric(sMes) Or Not IsNumeric(sDia) _
            Or Not IsNumeric(sHora) Or Not IsNumeric(sMinutos) Or Not IsNumeric(sSegundos) Then
            MsgBox("Error en la tiempo tecleado, debe ser de la forma aaaa-mm-ddThh:mm:ss", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        ' Only upper bounds are checked, and the date fields are checked but do not enter the
        ' stored result.
        If CInt(sDia) > 31 Or CInt(sMes) > 12 Or CInt(sHora) > 23 Or CInt(sMinutos) > 59 Or CInt(sSegundos) > 59 Then
            MsgBox("ERROR. El tiempo tecelado no es correcto.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        iHora = CInt(sHora)
        iMinutos = CInt(sMinutos)
        iSegundos = CInt(sSegundos)

        ' Seconds since midnight, e.g. 10:30:15 gives 10*3600 + 30*60 + 15 = 37815.
        TiempoCarrera = iHora * 3600 + iMinutos * 60 + iSegundos

        Me.Close()

    End Sub

    Private Sub FrmSincReloj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        Dim sAño As String
        Dim sMes As String
        Dim sDia As String
        Dim sHora As String
        Dim sMinutos As String
        Dim sSegundos As String

        Dim iHora As Integer
        Dim iMinutos As Integer
        Dim iSegundos As Integer

        Dim sTiempo As String

        ' FechaHoraInicio is read as digits with no separators: year 1-4, month 5-6, day 7-8, hour
        ' 9-10, minute 11-12, second 13-14.
        sAño = Mid(FechaHoraInicio, 1, 4)
        sMes = Mid(FechaHoraInicio, 5, 2)
        sDia = Mid(FechaHoraInicio, 7, 2)

        Dim sFecha As String
        sFecha = sAño + "-" + sMes + "-" + sDia

        sHora = Mid(FechaHoraInicio, 9, 2)
        sMinutos = Mid(FechaHoraInicio, 11, 2)
        sSegundos = Mid(FechaHoraInicio, 13, 2)

        ' Builds the same layout that BtnAceptar_Click parses, so accepting the text unchanged
        ' stores the time part of FechaHoraInicio.
        sFecha = sFecha + "T" + sHora + ":" + sMinutos + ":" + sSegundos


        sTiempo = String.Format("{0:00}", iHora) + ":" + String.Format("{0:00}", iMinutos) + ":" + String.Format("{0:00}", iSegundos)
        MskText.Text = sFecha

    End Sub
End Class
