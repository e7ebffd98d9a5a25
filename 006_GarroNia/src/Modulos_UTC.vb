''' <summary>
''' Fills the UTC date-time and UTC offset columns of rows in the Calendario and CalendarioPruebas
''' tables, reading and editing them through ADO recordsets on the shared connection bdMySqlM.
''' Stored dates are YYYYMMDD text and times are HHMM text. PonerFechaHoraUTC and
''' CacularFechaHoraConDesplazamiento both turn them into YYYY-MM-DDThh:mm:ss text: the first
''' through the host machine's local zone, the second by applying an explicit offset string. Offsets
''' come from GetDesplazamientoUTCDeZH, which reads a zone's summer and winter rule from TimeZones
''' and uses GetFechaDomingo to find that year's change Sundays. Edited rows are written back one at
''' a time with Update.
''' </summary>
Module Modulos_UTC

    Public Sub PonerFechaUTC(ByVal idCompe As Integer, ByVal idCal As Integer)
        Dim sSql As String
        Dim nRegistros As ADODB.Recordset
        Dim nRegistrosJ As ADODB.Recordset

        Dim sFecha As String

        nRegistros = New ADODB.Recordset
        nRegistrosJ = New ADODB.Recordset

        sFecha = ""

        sSql = "SELECT * FROM Calendario"
        sSql = sSql & " WHERE idCompe   = " & Trim(idCompe)
        ' An idCal of -99 selects every calendar row of the competition; any other value narrows
        ' the query to that single row.
        If idCal <> -99 Then sSql = sSql & " AND idCal = " & Trim(idCal)

        nRegistros = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking lets fields be assigned in place and saved row
        ' by row with Update.
        nRegistros.Open(sSql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Dim iZH As Integer

        While Not nRegistros.EOF

            ' Rows whose Fecha is blank are passed over and never updated.
            If Trim(nRegistros.Fields("Fecha").Value) <> "" Then

                ' FechaUTC is converted through the host machine's zone, independently of the
                ' stadium zone used for DesUTC below.
                nRegistros.Fields("FechaUTC").Value = PonerFechaHoraUTC(nRegistros.Fields("Fecha").Value, nRegistros.Fields("Hora").Value)
                'Calcular UTC
                sFecha = ""
                ' DesUTC is only touched when a stadium is set. A stadium whose zone lookup gives
                ' -1 gets a single space, while rows without a stadium keep their stored value.
                If nRegistros.Fields("idEstadio").Value > 0 Then
                    iZH = GetZonaHorariaEstadio(nRegistros.Fields("idEstadio").Value)
                    If iZH > 0 Then
                        sFecha = GetDesplazamientoUTCDeZH(iZH, Trim(nRegistros.Fields("Fecha").Value))
                        nRegistros.Fields("DesUTC").Value = sFecha
                    Else
                        nRegistros.Fields("DesUTC").Value = " "
                    End If
                End If

                nRegistros.Update()
            End If
            nRegistros.MoveNext()
        End While

        nRegistros.Close()
        nRegistros = Nothing
    End Sub
    ''' <summary>
    ''' Expects sFecha as YYYYMMDD and sHora as HHMM. For example, "20230715" and "2030" on a host
    ''' running at UTC+2 give "2023-07-15T18:30:00".
    ''' </summary>
    Public Function PonerFechaHoraUTC(sFecha As String, sHora As String) As String

        PonerFechaHoraUTC = ""

        If Trim(sFecha) = "" Then Exit Function
        If Trim(sHora) = "" Then
            ' With no hour there is no conversion: the result is only the formatted date followed
            ' by "T".
            PonerFechaHoraUTC = Mdb_Basket_GSM.Formatear_Fechas(sFecha, "AMD", "A-M-D") & "T"
            Exit Function
        End If

        Dim dLocal As DateTime
        Dim dUtc As DateTime
        Dim sD As String
        Dim sH As String

        ' Characters 1-4, 5-6 and 7-8 of the date, and 1-2 and 3-4 of the hour, become the
        ' date-time parts.
        dLocal = New DateTime(CShort(Mid(sFecha, 1, 4)), CShort(Mid(sFecha, 5, 2)), CShort(Mid(sFecha, 7, 2)), CShort(Mid(sHora, 1, 2)), CShort(Mid(sHora, 3, 2)), 0)

        ' A DateTime of unspecified kind is treated as local time on the machine running this, not
        ' in the stadium's zone. A time inside that machine zone's spring-forward gap is
        ' converted without an error.
        dUtc = dLocal.ToUniversalTime()

        sD = String.Format("{0:0000}", dUtc.Year) & "-" & String.Format("{0:00}", dUtc.Month) & "-" & String.Format("{0:00}", dUtc.Day)
        sH = String.Format("{0:00}", dUtc.Hour) & ":" & String.Format("{0:00}", dUtc.Minute) & ":" & String.Format("{0:00}", dUtc.Second)

        PonerFechaHoraUTC = sD & "T" & sH

    End Function
    ''' <summary>
    ''' Returns the stadium's idZonaHoraria, or -1 when the stadium row is missing or its zone is
    ''' null. Callers treat only positive values as usable.
    ''' </summary>
    Public Function GetZonaHorariaEstadio(iEstadio As Integer) As Integer
        Dim sSql As String
        Dim nRegistros As ADODB.Recordset = New ADODB.Recordset

        sSql = "SELECT idZonaHoraria FROM Estadios WHERE idEstadio = " & Trim(iEstadio)
        nRegistros = New ADODB.Recordset
        nRegistros.Open(sSql, bdMySqlM)
        If Not nRegistros.EOF Then
            If Not IsDBNull(nRegistros.Fields("idZonaHoraria").Value) Then
                GetZonaHorariaEstadio = nRegistros.Fields("idZonaHoraria").Value
            Else
                GetZonaHorariaEstadio = -1
            End If
        Else
            GetZonaHorariaEstadio = -1
        End If

        nRegistros.Close()
        nRegistros = Nothing
    End Function
    ''' <summary>
    ''' Takes the offset from sDesUTC when bLeerCal is False, otherwise from the parent Calendario
    ''' row's DesUTC. Every CalendarioPruebas row of that calendar entry then receives the same
    ''' offset.
    ''' </summary>
    Public Sub PonerFechaUTC_Pruebas(idCompe As Integer, idCal As Integer, idPrueba As Integer, sDesUTC As String, bLeerCal As Boolean)
        Dim sSql As String
        Dim nRegistros As ADODB.Recordset

        Dim sDesplazamiento As String

        nRegistros = New ADODB.Recordset

        If bLeerCal = False Then
            sDesplazamiento = sDesUTC
        Else
            sSql = "SELECT DesUTC, Fecha FROM Calendario "
            sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
            sSql = sSql & "   AND idCal = " & Trim(idCal)
            nRegistros = New ADODB.Recordset
            nRegistros.Open(sSql, bdMySqlM)
            ' Stays blank when the parent row is missing or its DesUTC is null.
            sDesplazamiento = ""

            If Not nRegistros.EOF Then
                If Not IsDBNull(nRegistros.Fields("DesUTC").Value) Then sDesplazamiento = Trim(nRegistros.Fields("DesUTC").Value)
            End If

            nRegistros.Close()
            nRegistros = Nothing
        End If

        sSql = "SELECT * FROM CalendarioPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & "   AND idCal = " & Trim(idCal)
        nRegistros = New ADODB.Recordset
        nRegistros.Open(sSql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        While Not nRegistros.EOF

            If Trim(nRegistros.Fields("Fecha").Value) <> "" Then

                ' FechaUTC uses the same host-zone conversion as the calendar rows.
                nRegistros.Fields("FechaUTC").Value = PonerFechaHoraUTC(nRegistros.Fields("Fecha").Value, nRegistros.Fields("Hora").Value)

                nRegistros.Fields("DesUTC").Value = sDesplazamiento
                nRegistros.Update()
            End If
            nRegistros.MoveNext()
        End While

        nRegistros.Close()
        nRegistros = Nothing
    End Sub
    ''' <summary>
    ''' Computes FechaUTC by removing the ZONA_HORARIA_EUROPA_MADRID offset in force on each row's
    ''' date instead of using the host zone. DesUTC is still copied from the parent Calendario row.
    ''' </summary>
    Public Sub PonerFechaUTC_Pruebas_bkp(idCompe As Integer, idCal As Integer, idCalPrueba As Integer)
        Dim sSql As String
        Dim nRegistros As ADODB.Recordset = New ADODB.Recordset

        Dim sDesplazamiento As String
        Dim sDesp As String

        sSql = "SELECT DesUTC, Fecha FROM Calendario "
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & "   AND idCal = " & Trim(idCal)
        nRegistros = New ADODB.Recordset
        nRegistros.Open(sSql, bdMySqlM)

        If Not nRegistros.EOF Then
            If IsDBNull(nRegistros.Fields("DesUTC").Value) Then
                sDesplazamiento = ""
                sDesp = ""
            Else
                sDesplazamiento = Trim(nRegistros.Fields("DesUTC").Value)
            End If
        Else
            sDesplazamiento = ""
            sDesp = ""
        End If

        nRegistros.Close()
        nRegistros = Nothing


        sSql = "SELECT * FROM CalendarioPruebas"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & "   AND idCal = " & Trim(idCal)
        nRegistros = New ADODB.Recordset
        nRegistros.Open(sSql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        While Not nRegistros.EOF

            If Trim(nRegistros.Fields("Fecha").Value) <> "" Then

                sDesp = GetDesplazamientoUTCDeZH(ZONA_HORARIA_EUROPA_MADRID, Trim(nRegistros.Fields("Fecha").Value))
                ' Rows for which the zone yields no offset are left unchanged.
                If sDesp <> "" Then
                    Dim sFechaUTC As String
                    ' The offset gives local time as UTC plus the offset, so UTC is found by
                    ' applying its negation. For example, "+02:00" becomes "-02:00", turning 20:30
                    ' into 18:30.
                    sFechaUTC = CacularFechaHoraConDesplazamiento(Trim(nRegistros.Fields("Fecha").Value), Trim(nRegistros.Fields("Hora").Value), NegarDesplazamiento(sDesp))
                    nRegistros.Fields("FechaUTC").Value = sFechaUTC
                    nRegistros.Fields("DesUTC").Value = sDesplazamiento
                    nRegistros.Update()
                End If

            End If
            nRegistros.MoveNext()
        End While

        nRegistros.Close()
        nRegistros = Nothing
    End Sub

    ''' <summary>
    ''' Flips the sign of an offset string: "-3" gives "3", "+1" gives "-1", and an unsigned "2"
    ''' gives "-2".
    ''' </summary>
    Private Function NegarDesplazamiento(sDes As String) As String
        Dim sT As String
        sT = Trim(sDes)
        If Mid(sT, 1, 1) = "-" Then
            NegarDesplazamiento = Mid(sT, 2)
        ElseIf Mid(sT, 1, 1) = "+" Then
            NegarDesplazamiento = "-" & Mid(sT, 2)
        Else
            NegarDesplazamiento = "-" & sT
        End If
    End Function

    ''' <summary>
    ''' Returns the zone's summer or winter offset for a YYYYMMDD date, or "" when the date is blank
    ''' or the zone has no TimeZones row. The choice is made per day, so the change Sunday counts
    ''' entirely as summer.
    ''' </summary>
    Public Function GetDesplazamientoUTCDeZH(idZonaHoraria As Integer, FechaPartido As String) As String
        Dim sFecha As String
        Dim rsZona As ADODB.Recordset
        Dim sSql As String
        Dim dia2 As Integer
        Dim Mes1 As Integer
        Dim Mes2 As Integer
        Dim Dom1 As Integer
        Dim Dom2 As Integer
        Dim sFecha1 As String
        Dim sFecha2 As String
        Dim dia1 As Integer
        Dim sDesUTC As String
        Dim bCambioMes As Boolean

        If Trim(FechaPartido) = "" Then
            GetDesplazamientoUTCDeZH = ""
            Exit Function
        End If

        bCambioMes = False
        ' Rebuilds the date in day/month/year form for the DateDiff calls below.
        sFecha = Mid(FechaPartido, 7, 2) & "/" & Mid(FechaPartido, 5, 2) & "/" & Mid(FechaPartido, 1, 4)

        sSql = "SELECT MesVerano, MesInvierno, DomingoVerano, DomingoInvierno, UTCVerano, UTCInvierno FROM TimeZones"
        sSql = sSql & " WHERE idZona = " & Trim(idZonaHoraria)
        rsZona = New ADODB.Recordset
        rsZona.Open(sSql, bdMySqlM)

        If rsZona.EOF Then
            rsZona.Close()
            GetDesplazamientoUTCDeZH = ""
            Exit Function
        End If


        ' When the summer month comes after the winter month, the summer period wraps across the
        ' new year.
        If rsZona.Fields("MesVerano").Value > rsZona.Fields("MesInvierno").Value Then bCambioMes = True

        Mes1 = rsZona.Fields("MesVerano").Value
        Dom1 = rsZona.Fields("DomingoVerano").Value

        ' dia2 receives the year from the first four characters of the date.
        dia2 = Mid(FechaPartido, 1, 4)

        sFecha2 = GetFechaDomingo(dia2, Mes1, Dom1)

        Mes2 = rsZona.Fields("MesInvierno").Value
        Dom2 = rsZona.Fields("DomingoInvierno").Value

        sFecha1 = GetFechaDomingo(dia2, Mes2, Dom2)

        ' Day-of-year numbers counted from 1 January = 1, for the match date (dia1), the summer
        ' change (dia3) and the winter change (dia4).
        dia1 = DateDiff("d", "01/01/" & String.Format("{0:0000}", dia2), sFecha, vbSunday, vbFirstJan1) + 1
        Dim dia3 As Integer
        Dim dia4 As Integer
        dia3 = DateDiff("d", "01/01/" & String.Format("{0:0000}", dia2), sFecha2, vbSunday, vbFirstJan1) + 1
        dia4 = DateDiff("d", "01/01/" & String.Format("{0:0000}", dia2), sFecha1, vbSunday, vbFirstJan1) + 1

        If bCambioMes = False Then
            'FUNCIONA VALE
            If dia1 >= dia3 And dia1 < dia4 Then
                sDesUTC = Trim(rsZona.Fields("UTCVerano").Value)
            Else
                sDesUTC = Trim(rsZona.Fields("UTCInvierno").Value)
            End If
        Else
            ' In the wrapped case, summer runs from dia3 to the year's end and from 1 January up
            ' to the day before dia4.
            If dia1 >= dia3 Or dia1 < dia4 Then
                sDesUTC = Trim(rsZona.Fields("UTCVerano").Value)
            Else
                sDesUTC = Trim(rsZona.Fields("UTCInvierno").Value)
            End If
        End If

        rsZona.Close()

        GetDesplazamientoUTCDeZH = sDesUTC

    End Function
    ''' <summary>
    ''' Returns, as date text, a Sunday of iMes in iYear: the last one when iDom is 99, otherwise
    ''' the iDom-th. An iDom of zero or less returns the 1st of the month.
    ''' </summary>
    Public Function GetFechaDomingo(iYear, iMes, iDom) As String
        Dim i As Integer
        Dim iDiaSemana As Integer
        Dim dia5 As Integer
        Dim sFec As String

        If iDom = 99 Then
            i = 1
            ' Day 0 of the following month is the last day of iMes; the loop walks backwards until
            ' it reaches a Sunday (Weekday = 1 with vbSunday).
            sFec = DateSerial(iYear, iMes + 1, 1 - i)
            iDiaSemana = Weekday(sFec, vbSunday)
            While iDiaSemana <> 1
                i = i + 1
                sFec = DateSerial(iYear, iMes + 1, 1 - i)
                iDiaSemana = Weekday(sFec, vbSunday)
            End While

        Else
            ' Walks forward from the 1st, counting Sundays. In March 2023 the 1st is a Wednesday,
            ' so iDom = 2 stops on the 12th. If iDom exceeds the month's Sunday count, DateSerial
            ' rolls into the next month.
            i = 0
            dia5 = 0
            sFec = DateSerial(iYear, iMes, 1 + i)
            While dia5 < iDom
                iDiaSemana = Weekday(sFec, vbSunday)
                If iDiaSemana = 1 Then
                    dia5 = dia5 + 1
                End If
                i = i + 1
                ' The date is only advanced while more Sundays are needed, so sFec stays on the
                ' Sunday that completed the count.
                If dia5 < iDom Then
                    sFec = DateSerial(iYear, iMes, 1 + i)
                End If

            End While
        End If


        GetFechaDomingo = sFec

    End Function
    ''' <summary>
    ''' Shifts a YYYYMMDD date and HHMM time by an offset such as "-03:30" and returns
    ''' YYYY-MM-DDThh:mm:ss text, moving the date by at most one day.
    ''' </summary>
    Public Function CacularFechaHoraConDesplazamiento(sdate As String, sTime As String, sDes As String) As String
        Dim sFecha As String
        Dim iDias As Integer
        Dim iHora As Integer
        Dim iMin As Integer
        Dim iHorasDesp As Integer
        Dim iMinDesp As Integer
        Dim iMinT As Integer
        Dim bSignoMenos As Boolean
        Dim sTmp As String
        Dim iComa As Integer

        Dim vArrayFecha() As String

        If sTime <> "" Then
            iHora = CInt(Mid(sTime, 1, 2))
            iMin = CInt(Mid(sTime, 3, 2))
        Else
            ' A missing time is treated as noon, so only the date can shift.
            iHora = 12
            iMin = 0
        End If

        bSignoMenos = False
        ' Any minus sign anywhere in the offset makes it negative.
        If InStr(sDes, "-") <> 0 Then bSignoMenos = True

        iComa = InStr(sDes, ":")

        If iComa = 0 Then
            ' Without a colon, the whole number is taken as hours.
            iMinDesp = Math.Abs(CInt(sDes))
            iHorasDesp = 0
        Else
            sTmp = Mid(sDes, 1, iComa - 1)
            sTmp = Replace(sTmp, "-", "")
            iMinDesp = CInt(sTmp)
            iHorasDesp = CInt(Mid(sDes, iComa + 1))

        End If

        ' The part before the colon counts as hours and the part after as minutes. For example,
        ' "-03:30" gives -210 minutes, and a time of 0100 gives 60 - 210 = -150, which becomes
        ' 21:30 on the previous day.
        iMinT = iMinDesp * 60 + iHorasDesp
        If bSignoMenos Then iMinT = 0 - iMinT

        iMinT = (iHora * 60 + iMin) + iMinT

        If iMinT < 0 Then
            iDias = -1
            iMinT = 1440 + iMinT
        ElseIf iMinT >= 1440 Then
            iDias = +1
            iMinT = iMinT - 1440
        Else
            iDias = 0
        End If

        iHora = iMinT \ 60
        iMin = iMinT Mod 60

        ' DateSerial rolls the month and year when the day goes out of range, e.g. 20230101
        ' shifted by -1 gives 31 December 2022.
        sFecha = DateSerial(CInt(Mid(sdate, 1, 4)), CInt(Mid(sdate, 5, 2)), Mid(sdate, 7) + iDias)

        ' The split expects the date text in day/month/year order: index 2 is the year and index 0
        ' is the day.
        vArrayFecha = Split(sFecha, "/")

        If sTime = "" Then
            ' With no input time the output carries only the shifted date and a trailing "T".
            sTmp = String.Format("{0:0000}", CInt(vArrayFecha(2))) & "-" & String.Format("{0:00}", CInt(vArrayFecha(1))) & "-" & String.Format("{0:00}", CInt(vArrayFecha(0))) & "T"
        Else
            sTmp = String.Format("{0:0000}", CInt(vArrayFecha(2))) & "-" & String.Format("{0:00}", CInt(vArrayFecha(1))) & "-" & String.Format("{0:00}", CInt(vArrayFecha(0))) & "T" & String.Format("{0:00}", iHora) & ":" & String.Format("{0:00}", iMin) & ":00"
        End If

        CacularFechaHoraConDesplazamiento = sTmp

    End Function
    ''' <summary>
    ''' Returns the trimmed nbConcepto for the given idTipo and idConcepto, or "" when no row
    ''' matches.
    ''' </summary>
    Public Function GetNbConcepto(idTipo As Integer, idConcepto As Integer) As String
        Dim sSql As String
        Dim nRegistros As ADODB.Recordset

        GetNbConcepto = ""

        sSql = "SELECT nbConcepto FROM Conceptos WHERE idTipo = " & Trim(idTipo)
        sSql = sSql & " AND idConcepto = " & Trim(idConcepto)

        nRegistros = New ADODB.Recordset
        nRegistros.Open(sSql, bdMySqlM)
        If Not nRegistros.EOF Then
            GetNbConcepto = Trim(nRegistros.Fields("nbConcepto").Value)
        End If

        nRegistros.Close()
        nRegistros = Nothing

    End Function

End Module
