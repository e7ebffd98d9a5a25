''' <summary>
''' Lets the user pick a ranking competition and a start date, then creates a ranking calendar for
''' that year by calling MeterJornadaATP_WTA and ActualizarTemporada. This happens only after the
''' user confirms and only if no calendar rows exist yet for that competition and year. The combo
''' box is filled on the first Paint rather than on Load, guarded by bActivate. Dates travel as
''' eight-character year-month-day strings. The existence check matches Calendario rows whose Fecha
''' begins with the year.
''' </summary>
Public Class FrmCalATPWTA
    ''' <summary>
    ''' Reset to False in Load and set to True on the first Paint, so the ranking list is queried
    ''' once rather than on every repaint.
    ''' </summary>
    Dim bActivate As Boolean
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub FrmCalATPWTA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        ' Keeps the horizontal centering from CenterToParent but moves the window to the top edge.
        Me.Top = 0
        bActivate = False
    End Sub

    Private Sub FrmCalATPWTA_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If bActivate = False Then
            bActivate = True
            ' Passing -1 applies no sport filter, because the AND idDeporte clause is added only
            ' when idDeporte > 0.
            CargarCompeticionesTipoRanking(Me.cbRkg, -1)

        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Me.cbRkg.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un ranking", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim idCompe As Integer = Me.cbRkg.SelectedItem.indice

        Dim myear As Integer = Me.DateTimePicker1.Value.Year
        Dim mMonth As Integer = Me.DateTimePicker1.Value.Month
        Dim mday As Integer = Me.DateTimePicker1.Value.Day
        ' Padding makes month 3 and day 5 into "03" and "05", so the string is always the
        ' four-digit year followed by "0305".
        Dim myFecha As String = Trim(myear) & String.Format("{0:00}", mMonth) & String.Format("{0:00}", mday)
        Dim myFechaShow As String = Trim(myear) & "-" & String.Format("{0:00}", mMonth) & "-" & String.Format("{0:00}", mday)
        'Hay que ver si existe en calendario
        Dim resp = MsgBox("Se va a crear un fecha en el calendario cada 7 dias a partir de la fecha elegida: '" & myFechaShow & "'. ¿Quieres crearlas?", MsgBoxStyle.YesNo)
        If resp = MsgBoxResult.Yes Then
            ' Only the year is compared, so any existing Fecha in that year blocks creation, even
            ' with a different start date. A failed query also returns True and stops here.
            If CheckIfCalendarioRankingYaExiste(idCompe, myear) = True Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            MeterJornadaATP_WTA(idCompe, myFecha)
            ActualizarTemporada(idCompe, myear)
            Me.Cursor = Cursors.Default
            MsgBox("Fin de proceso, Calendario de Ranking creado.")
        End If
    End Sub
    ''' <summary>
    ''' Returns False only when the query succeeds with no rows. Found rows are shown to the user as
    ''' a comma-separated list before returning True.
    ''' </summary>
    Public Function CheckIfCalendarioRankingYaExiste(ByVal idCompe As Integer, ByVal iYear As Integer) As Boolean
        Dim myflag As Boolean = True
        Dim mySql As String = "SELECT Fecha " & _
                                 " FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND Fecha LIKE('" & Trim(iYear) & "%')"
        
        Dim data As New DataTable
        Try
            Dim adapter As New Odbc.OdbcDataAdapter(mySql, odbcMySQL)
            adapter.Fill(data)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return myflag
        End Try
        Dim asFechas As String = ""
        Dim i As Integer
        If data.Rows.Count > 0 Then
            For i = 0 To data.Rows.Count - 1
                If asFechas = "" Then
                    asFechas = asFechas & Trim(data.Rows(i).Item("Fecha"))
                Else
                    asFechas = asFechas & ", " & Trim(data.Rows(i).Item("Fecha"))
                End If
            Next
            MsgBox("YA EXISTE UN CALENDARIO PARA ESTE RANKING Y ESTE AÑO (" & Trim(iYear) & "). Sus Fechas son: " & Trim(asFechas), MsgBoxStyle.Critical)
            myflag = True
        Else
            myflag = False
        End If
        Return myflag
    End Function
    Public Sub CargarCompeticionesTipoRanking(ByVal cb1 As ComboBox, ByVal idDeporte As Integer)
        Dim mySql As String
        mySql = "SELECT idCompe, nbCompe " & _
                         " FROM Competiciones WHERE  idTipoCompe = " & Trim(8) & " And idEstado <> 100"
        If idDeporte > 0 Then
            mySql = mySql & " AND idDeporte = " & Trim(idDeporte)
        End If
        Dim data As New DataTable
        Try
            Dim adapter As New Odbc.OdbcDataAdapter(mySql, odbcMySQL)
            adapter.Fill(data)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try
        ' Clearing happens only after a successful query, so a failed query leaves the previous
        ' items in place.
        cb1.Items.Clear()
        cb1.Text = ""
        Dim i As Integer
        If data.Rows.Count > 0 Then
            For i = 0 To data.Rows.Count - 1
                ' Each item stores the name with idCompe; Button1_Click reads indice from the
                ' selected item as the competition id.
                cb1.Items.Add(New addLista(Trim(data.Rows(i).Item("nbCompe")), CInt(data.Rows(i).Item("idCompe")), 0))
            Next
        End If
        data = Nothing
    End Sub

End Class
