' Converts dates between compact and separated text layouts and between local time and UTC
' "yyyy-MM-ddTHH:mm:ss" strings, and fills list or combo controls from the Conceptos and Paises
' tables through the module-level odbcMysql connection. PonerFechaHoraUTC turns a yyyyMMdd date
' plus an HHmm time into a UTC string, and FechaLocalFromUTC parses that shape back into a local
' yyyyMMdd date and HHmm time. PonerFechaHoraUTC uses Formatear_Fechas when no time is given. Both
' loaders clear the chosen control, fill a DataTable and add one EListaIntChar per row, with sTipo
' "L" or "C" picking which control is touched.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Linq
Imports System.Console
Partial Module Funciones

    ''' <summary>
    ''' An empty date gives "". A date with no time is only reformatted, with no UTC shift, and a
    ''' trailing "T" is added. An 8-character yyyyMMdd date becomes the 11-character "yyyy-MM-ddT",
    ''' which FechaLocalFromUTC later recognises as date-only.
    ''' </summary>
    Public Function PonerFechaHoraUTC(ByVal sFecha As String, ByVal sHora As String) As String
        Dim sSalida As String = ""
        If Trim(sFecha) <> "" Then
            If Trim(sHora) = "" Then
                sSalida = Formatear_Fechas(sFecha, "AMD", "A-M-D") & "T"
            Else
                ' The new Date has Unspecified kind, so ConvertTimeToUtc treats it as local
                ' machine time. sHora is read as HHmm and seconds are fixed at 0. Non-numeric or
                ' short input makes CShort throw, and nothing here catches it.
                Dim loUtcDateTime As Date = TimeZoneInfo.ConvertTimeToUtc(New Date(CShort(Mid(sFecha, 1, 4)), CShort(Mid(sFecha, 5, 2)), CShort(Mid(sFecha, 7, 2)), CShort(Mid(sHora, 1, 2)), CShort(Mid(sHora, 3, 2)), 0))
                ' Each part is zero-padded explicitly, so the output does not depend on culture
                ' date settings.
                Dim dia As String = String.Format("{0:0000}", loUtcDateTime.Year) & "-" & String.Format("{0:00}", loUtcDateTime.Month) & "-" & String.Format("{0:00}", loUtcDateTime.Day)
                Dim hor As String = String.Format("{0:00}", loUtcDateTime.Hour) & ":" & String.Format("{0:00}", loUtcDateTime.Minute) & ":" & String.Format("{0:00}", loUtcDateTime.Second)
                sSalida = dia & "T" & hor
            End If
        End If
        PonerFechaHoraUTC = sSalida
    End Function

    ' sFecha = longitud 8, sFormatOrigen = uno de estos: AMD/DMA/A/M/D/D/M/A/A.M.D/D.M.A/A-M-D/D-M-A, 
    ' sFormatDestino = uno de estos:      ‘AMD’, ‘A-M-D’,  ‘D-M-A’,  ‘DMA’,  ‘A/M/D‘, ‘D/M/A’, ‘A.M.D’, ‘D.M.A’
    Public Function Formatear_Fechas(sFechaOrigen As String, ByVal sFormatOrigen As String, ByVal sFormatDestino As String) As String


        Dim sAno As String = ""
        Dim sMes As String = ""
        Dim sDia As String = ""
        Dim sFecha As String
        Dim sFormat As String
        Dim sSalida As String = ""
        ' Any unrecognised source format leaves the three parts empty, so the result is only
        ' separators, or "" for the compact destinations.
        If sFechaOrigen = "" Then
            Formatear_Fechas = ""
            Exit Function
        End If
        sFecha = sFechaOrigen
        ' Turning "/" and "." into "-" in both the date and the format lets one Split branch serve
        ' every separated layout. For example, "D/M/A" and "D.M.A" both become "D-M-A".
        sFecha = Replace(sFecha, "/", "-")
        sFecha = Replace(sFecha, ".", "-")
        sFormat = sFormatOrigen
        sFormat = Replace(sFormat, "/", "-")
        sFormat = Replace(sFormat, ".", "-")
        Select Case sFormat
            Case "AMD"
                sAno = Mid(sFecha, 1, 4)
                sMes = Mid(sFecha, 5, 2)
                sDia = Mid(sFecha, 7, 2)
            Case "DMA"
                sAno = Mid(sFecha, 5, 4)
                sMes = Mid(sFecha, 3, 2)
                sDia = Mid(sFecha, 1, 2)
            Case "A-M-D"
                Dim sArray() As String
                ' Parts are taken by position after the split: year first and day third. The date
                ' needs at least three dash-separated parts.
                sArray = Split(sFecha, "-")
                sDia = String.Format("{0:00}", sArray(2))
                sMes = String.Format("{0:00}", sArray(1))
                sAno = String.Format("{0:0000}", sArray(0))
            Case "D-M-A"
                Dim sArray() As String
                sArray = Split(sFecha, "-")
                sDia = String.Format("{0:00}", sArray(0))
                sMes = String.Format("{0:00}", sArray(1))
                sAno = String.Format("{0:0000}", sArray(2))
            Case Else

        End Select
        ' The first Select builds a dash-separated string in the destination order. An unknown
        ' destination leaves "".
        Select Case sFormatDestino
            Case "AMD", "A-M-D", "A/M/D", "A.M.D"
                sSalida = sAno & "-" & sMes & "-" & sDia
            Case "DMA", "D-M-A", "D/M/A", "D.M.A"
                sSalida = sDia & "-" & sMes & "-" & sAno
            Case Else
        End Select
        ' The second Select swaps each dash for the destination separator, or removes it for the
        ' compact forms.
        Select Case sFormatDestino
            Case "AMD", "DMA"
                sSalida = Replace(sSalida, "-", "")
            Case "A/M/D", "D/M/A"
                sSalida = Replace(sSalida, "-", "/")
            Case "A.M.D", "D.M.A"
                sSalida = Replace(sSalida, "-", ".")
            Case Else
        End Select
        Formatear_Fechas = sSalida

    End Function


    ''' <summary>
    ''' Loads the concepts of one idTipo, ordered by idConcepto. sTipo is matched
    ''' case-insensitively. Values other than "L" or "C" still run the query but add nothing. On a
    ''' query failure, a message box shows the SQL and the error, and the method exits with the
    ''' control already cleared.
    ''' </summary>
    Public Sub Cargar_Conceptos(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal idTipo As Integer, ByVal sTipo As String)
        Dim tablatmp As New DataTable
        Dim sql As String
        Dim j As Integer
        Dim adtmp As OdbcDataAdapter

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
            Case Else
                'nada
        End Select
        ' Trim converts the integer to text so it can be joined into the SQL.
        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(idTipo)
        sql = sql & " ORDER BY idConcepto"
        With tablatmp
            Try
                adtmp = New OdbcDataAdapter(sql, odbcMysql)
                adtmp.Fill(tablatmp)
                adtmp.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For j = 0 To .Rows.Count - 1
                Select Case UCase(sTipo)
                    Case "L"
                        ' Each item carries the trimmed name, the raw id and the trimmed
                        ' abbreviation.
                        controlLista.Items.Add(New EListaIntChar(Trim(.Rows(j)("nbConcepto")), .Rows(j)("idConcepto"), Trim(.Rows(j)("abrConcepto"))))
                    Case "C"
                        controlCombo.Items.Add(New EListaIntChar(Trim(.Rows(j)("nbConcepto")), .Rows(j)("idConcepto"), Trim(.Rows(j)("abrConcepto"))))
                    Case Else
                End Select

            Next
        End With
        tablatmp = Nothing
        Select Case UCase(sTipo)
            Case "L"
                ' The selection and text are cleared so that nothing is preselected after the
                ' reload.
                controlLista.SelectedIndex = -1
                controlLista.Text = ""
            Case "C"
                controlCombo.SelectedIndex = -1
                controlCombo.Text = ""
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Follows the same pattern over Paises, ordered by nbPais, using idPaisISO as the id and
    ''' PaisINT as the third value. Unlike Cargar_Conceptos, it leaves the selection as it is after
    ''' filling.
    ''' </summary>
    Public Sub Cargar_Paises_Como_Competidor(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        Dim tablatmp As DataTable
        Dim sql As String
        Dim j As Integer
        Dim adtmp As OdbcDataAdapter

        sql = "SELECT * FROM Paises "
        sql = sql & " ORDER BY nbPais"
        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
            Case Else

        End Select
        tablatmp = New DataTable
        Try
            adtmp = New OdbcDataAdapter(sql, odbcMysql)
            adtmp.Fill(tablatmp)
            adtmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        With tablatmp
            For j = 0 To .Rows.Count - 1
                Select Case UCase(sTipo)
                    Case "L"
                        controlLista.Items.Add(New EListaIntChar(Trim(.Rows(j)("nbPais")), .Rows(j)("idPaisISO"), Trim(.Rows(j)("PaisINT"))))
                    Case "C"
                        controlCombo.Items.Add(New EListaIntChar(Trim(.Rows(j)("nbPais")), .Rows(j)("idPaisISO"), Trim(.Rows(j)("PaisINT"))))
                    Case Else
                End Select
            Next
        End With
        tablatmp = Nothing
    End Sub

    ' strung = documento de longitud N sin #, numOrden = rodos números a partir del 1
    Public Function GetParamDeUnstringPorOrden(sParam As String, ByVal iNumOrden As Int16) As String
        Dim sArray() As String
        ' Split is zero-based, so order 0 returns the first field. For "a#b#c", order 2 gives "c"
        ' and order 3 gives "".
        sArray = Split(sParam, "#")
        If iNumOrden > UBound(sArray) Then
            GetParamDeUnstringPorOrden = ""
        Else
            GetParamDeUnstringPorOrden = sArray(iNumOrden)
        End If
    End Function

    'sHora es un String -> luego lo pasamos con &
    Public Function FechaLocalFromUTC(ByVal FechaHoraUTC As String, ByRef sHora As String) As String
        Try
            If FechaHoraUTC = "" Then
                FechaLocalFromUTC = ""
                sHora = ""
                Exit Function
            End If
            ' A length of 10, or 11 with the trailing "T" from PonerFechaHoraUTC, is treated as
            ' date-only. The digits are lifted from fixed positions with no time-zone conversion,
            ' and sHora is emptied.
            If Len(FechaHoraUTC) = 11 Or Len(FechaHoraUTC) = 10 Then
                'es una fecha sin hora
                FechaLocalFromUTC = Mid(FechaHoraUTC, 1, 4) & Mid(FechaHoraUTC, 6, 2) & Mid(FechaHoraUTC, 9, 2)
                sHora = ""
            Else
                Dim utcdatetime As DateTime
                Dim strConvertedTime As DateTime
                ' INDICAR LOS DATOS DE FECHA Y HORA
                Try
                    ' The positions assume "yyyy-MM-ddTHH:mm:ss". Utc kind makes ToLocalTime apply
                    ' the machine's zone. The date is returned as yyyyMMdd, the time goes back
                    ' through ByRef sHora as HHmm, and the seconds are dropped.
                    utcdatetime = New DateTime(CInt(Mid(FechaHoraUTC, 1, 4)), CInt(Mid(FechaHoraUTC, 6, 2)), CInt(Mid(FechaHoraUTC, 9, 2)), CInt(Mid(FechaHoraUTC, 12, 2)), CInt(Mid(FechaHoraUTC, 15, 2)), CInt(Mid(FechaHoraUTC, 18, 2)), DateTimeKind.Utc)
                    strConvertedTime = utcdatetime.ToLocalTime()
                    FechaLocalFromUTC = String.Format("{0:0000}", strConvertedTime.Year) & String.Format("{0:00}", strConvertedTime.Month) & String.Format("{0:00}", strConvertedTime.Day)
                    sHora = String.Format("{0:00}", strConvertedTime.Hour) & String.Format("{0:00}", strConvertedTime.Minute)
                Catch ex As Exception
                    ' If parsing fails, dashes, "TBC" and then "T" are removed and the time
                    ' becomes "0000". "TBC" must be removed before "T", or "BC" would be left
                    ' behind. For example, a 13-character "yyyy-MM-ddTBC" fails at CInt("BC") and
                    ' yields yyyyMMdd.
                    FechaLocalFromUTC = Replace(FechaHoraUTC, "-", "")
                    FechaLocalFromUTC = Replace(FechaLocalFromUTC, "TBC", "")
                    FechaLocalFromUTC = Replace(FechaLocalFromUTC, "T", "")
                    sHora = "0000"
                End Try

            End If
        Catch ex As Exception
            ' This applies the same fallback to anything else thrown in the outer block.
            FechaLocalFromUTC = Replace(FechaHoraUTC, "-", "")
            FechaLocalFromUTC = Replace(FechaLocalFromUTC, "TBC", "")
            FechaLocalFromUTC = Replace(FechaLocalFromUTC, "T", "")
            sHora = "0000"
        End Try
    End Function


End Module
