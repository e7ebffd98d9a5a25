' Lets the user choose a date, shows it as long text built from T_DIAS and T_MESES, and passes the
' choice on through the shared variables bFecha, sFechaGrafico, sFechaGraficoExt, bDomingo and
' chkCalcularClf. Load clears bFecha and shows today, the picker refreshes the text and variables,
' and Accept sets bFecha before closing.
Imports GARRITOR
Public Class frmFecha

    Private Sub frmFecha_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing without Accept leaves bFecha False, so End terminates the whole application.
        If bFecha = False Then
            End
        End If


    End Sub

    Private Sub frmFecha_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim iCont As Int16
        Dim iDia As Int16
        Dim iMes As Int16
        Dim iYear As Int16

        Me.CenterToParent()

        bFecha = False

        iDia = My.Computer.Clock.LocalTime.Day
        iMes = My.Computer.Clock.LocalTime.Month
        iYear = My.Computer.Clock.LocalTime.Year
        ' With Monday as first day, Weekday returns 1 for Monday through 7 for Sunday, which
        ' indexes T_DIAS.
        iCont = Microsoft.VisualBasic.Weekday(My.Computer.Clock.LocalTime, FirstDayOfWeek.Monday)

        lbFecha.Text = T_DIAS((iCont)) + ", " + Trim(CStr(iDia)) + " de " + T_MESES(iMes) + " de " + Trim(CStr(iYear))

        ' On load only the long text is set; sFechaGrafico changes only when the picker value
        ' changes.
        sFechaGraficoExt = lbFecha.Text

    End Sub

    Private Sub btn_aceptar_Click(sender As Object, e As EventArgs) Handles btn_aceptar.Click
        bFecha = True
        chkCalcularClf = chkClf.Checked
        Me.Close()
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Dim iCont As Int16
        Dim iDia As Int16
        Dim iMes As Int16
        Dim iYear As Int16

        iMes = DateTimePicker1.Value.Date.Month()
        iYear = DateTimePicker1.Value.Date.Year()
        iDia = DateTimePicker1.Value.Date.Day()
        iCont = Microsoft.VisualBasic.Weekday(New Date(iYear, iMes, iDia), FirstDayOfWeek.Monday)
        ' Under Monday-first numbering, 7 is Sunday.
        If (iCont = 7) Then
            bDomingo = True
        Else
            bDomingo = False
        End If

        lbFecha.Text = T_DIAS((iCont)) + ", " + Trim(CStr(iDia)) + " de " + T_MESES(iMes) + " de " + Trim(CStr(iYear))
        ' Year, month and day are zero-padded to 4, 2 and 2 digits, giving yyyyMMdd.
        sFechaGrafico = String.Format("{0:0000}", iYear) + String.Format("{0:00}", iMes) + String.Format("{0:00}", iDia)
        sFechaGraficoExt = lbFecha.Text
    End Sub
End Class
