' Writes the DIASCOMPETICION block of the XML through the module's shared streamWriter and formats
' event times as UTC text. IncluirDiasCompeticion reads the module state sFechaDesde and iNroDias,
' builds one DIA element per day and asks GetDeportesDia for that day's sports. GetFechaUtcEvento
' reads a stored UTC time from CalendarioPruebas through the odbcMysql connection. GetFechaUTC
' converts a local time string to UTC.
Imports System.Data.Odbc
Partial Module Funciones_Xml

    ''' <summary>
    ''' streamWriter must already be open. sFechaDesde is read by position as day (chars 1-2), month
    ''' (4-5) and year (7-10).
    ''' </summary>
    Public Sub IncluirDiasCompeticion(ByVal idIdioma As Integer)
        Dim sTitulo As String
        Dim dtFechaCorta As DateTime
        Dim C As Short
        Dim sMesDia As String
        Dim Deportes As String

        sLinea = "<DIASCOMPETICION>"
        streamWriter.WriteLine(sLinea)

        For C = 0 To iNroDias - 1
            sTitulo = "<DIA ID =" + Chr(34)
            ' DateSerial carries an overflowing day into the next month, so day 30 of a 30-day
            ' month with C = 2 becomes day 2 of the following month.
            dtFechaCorta = DateSerial(CInt(Mid$(sFechaDesde, 7, 4)), CInt(Mid$(sFechaDesde, 4, 2)), CInt(Mid$(sFechaDesde, 1, 2)) + C).Date

            Dim iDia As Short = dtFechaCorta.Day
            Dim iMes As Short = dtFechaCorta.Month
            Dim iYear As Short = dtFechaCorta.Year

            sMesDia = (String.Format("{0:00}", iMes) + "-") & (String.Format("{0:00}", iDia))

            ' IDs are 1-based, so the first day is ID="1".
            sTitulo = sTitulo & Trim(C + 1) & Chr(34)
            sTitulo = sTitulo & " MESDIA=" & Chr(34) & sMesDia & Chr(34)

            sTitulo = sTitulo + " FECHA=" + Chr(34) & (String.Format("{0:0000}", iYear) + "-") & (String.Format("{0:00}", iMes) + "-") & (String.Format("{0:00}", iDia)) & Chr(34)
            ' Cleared each day so no previous day's value reaches the DEPORTES attribute.
            Deportes = ""
            ' The date is passed as yyyymmdd, for example 20240105.
            sTitulo = sTitulo & " IDDEPORTES=" & Chr(34) & GetDeportesDia(String.Format("{0:0000}", iYear) + String.Format("{0:00}", iMes) + String.Format("{0:00}", iDia), idIdioma, Deportes) & Chr(34)
            sTitulo = sTitulo & " DEPORTES=" & Chr(34) & Deportes & Chr(34)

            sTitulo = sTitulo & "></DIA>"
            streamWriter.WriteLine(sTitulo)

        Next
        sLinea = "</DIASCOMPETICION>"
        streamWriter.WriteLine(sLinea)

    End Sub

    Public Function GetFechaUtcEvento(ByVal idCompe As Integer,
                          ByVal idDeporte As Short,
                          ByVal idPrueba As Integer,
                          ByVal idSubPrueba As Integer,
                          ByVal idModalidad As Short,
                          ByVal iCodFase As Integer,
                          ByVal idSerie As Integer,
                          ByVal idAgenda As Long) As String
        Dim sFechaUtc As String = ""
        Dim dt As DataTable
        Dim sql As String = "SELECT FechaUTC, nbPrueba FROM CalendarioPruebas"

        ' The row is selected by idAgenda alone.
        sql = sql & " WHERE id = " & Trim(idAgenda)

        Try

            dt = New DataTable
            Try
                Dim cmd = New OdbcDataAdapter(sql, odbcMysql)
                cmd.Fill(dt)
                cmd.Dispose()

            Catch ex As Exception
                ' If the query fails, the message is shown and an empty string is returned.
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Return sFechaUtc
            End Try

            ' With no rows the result stays empty. With several rows, only the first is used.
            If dt.Rows.Count > 0 Then
                sFechaUtc = dt.Rows(0).Item("FechaUTC")
                sFechaUtc = Trim(sFechaUtc)
            End If
            dt = Nothing

            Return sFechaUtc

        Catch ex As Exception
            MsgBox(ex.ToString)
            GetFechaUtcEvento = ""
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Output has the form yyyy-MM-ddTHH:mm:ss with no zone suffix. In a UTC+2 zone, a 10:30:00
    ''' input gives 08:30:00.
    ''' </summary>
    Public Function GetFechaUTC(ByVal szTime As String) As String

        Dim sTmp As String
        Dim iYear As Short
        Dim iMonth As Short
        Dim iDay As Short
        Dim iHour As Short
        Dim iMinute As Short
        Dim iSecond As Short

        ' CDate parses with the current culture. Text it cannot parse throws here, and the
        ' exception is not caught in this function.
        Dim dtTime As DateTime = CDate(szTime)
        iYear = dtTime.ToUniversalTime.Year
        iMonth = dtTime.ToUniversalTime.Month
        iDay = dtTime.ToUniversalTime.Day
        iHour = dtTime.ToUniversalTime.Hour
        iMinute = dtTime.ToUniversalTime.Minute
        iSecond = dtTime.ToUniversalTime.Second

        sTmp = String.Format("{0:0000}", iYear) + "-" & String.Format("{0:00}", iMonth) + "-" & String.Format("{0:00}", iDay)
        sTmp = sTmp + "T" + String.Format("{0:00}", iHour) & ":" & String.Format("{0:00}", iMinute) & ":" & String.Format("{0:00}", iSecond)

        GetFechaUTC = sTmp

    End Function

End Module
