' Helpers that read fixture rows from a Calendario table over ADODB connections supplied by the
' caller, and turn them into values for XML attributes, match codes, score texts and date ranges.
' There is also a monitoring pass that e-mails alerts for fixtures whose results look stale or
' incomplete. Dates are kept as yyyymmdd strings, so plain string comparison follows date order.
' CalculoDeProximaJornada relies on IfDirenciaFechaMayor2 to measure the gap between the last
' finished fixture and the next pending one. When a recordset fails to open, the error goes to
' FuncionesComunes.WriteLog and the method returns an empty result or exits early.
Imports ADODB
Imports System.xml
Imports System.IO

Module Mdl_XmlCalendarios


    Private sFichero_CNF As String
    Private stmFichero As Stream
    Private swFichero As StreamWriter

    ''' <summary>
    ''' Finds the last finished fixture and the next one to play, and reports them through the ByRef
    ''' arguments. iTipoCompe picks the branch; a type outside the two listed groups leaves every
    ''' output untouched. Dates are read with Mid as year (1,4), month (5,2) and day (7,2).
    ''' sFecMenos2 receives a yyyymmdd date derived from the gap between the two fixtures, or keeps
    ''' its current value when the gap is zero or one day. If a recordset fails to open, the error
    ''' is logged and the sub returns with the outputs only partly set.
    ''' </summary>
    Public Sub CalculoDeProximaJornada(ByVal bdTmp As Connection, ByVal iTipoCompe As Int16, ByVal iDeporte As Int16, ByVal iCompe As Integer, _
         ByRef iFas As Int16, ByRef iJor As Int16, ByRef sFecMenos2 As String, ByRef iProxFas As Int16, ByRef iProxJor As Int16)

        Dim iCodigoMinimo As Int16
        Dim rs As Recordset
        Dim sFec2() As String
        Dim sFec As String
        Dim sSelect As String
        Dim sFecMay As String
        Dim iTipoFec As Int16

        ' Starts empty, so that when no finished fixture exists the later gap check and the Case 3
        ' guard see no last date.
        sFecMay = ""

        rs = New Recordset
        Select Case iTipoCompe
            Case 1, 4, 5, 7

                ' Sorting the Estado 7 rows by Fecha descending puts the most recent one first,
                ' which gives the last played round and its date.
                sSelect = "SELECT Jornada, Fecha FROM Calendario WHERE Estado = 7 ORDER BY Fecha DESC"
                Try
                    rs.Open(sSelect, bdTmp)
                    If Not rs.EOF Then
                        If Not IsDBNull(rs.Fields("Jornada").Value) Then
                            iJor = rs.Fields("Jornada").Value
                            sFecMay = Trim(rs.Fields("Fecha").Value)
                        End If
                    End If
                    ' The same Recordset object is reused for the next query, so it must be closed
                    ' before it is opened again.
                    rs.Close()
                Catch ex As Exception
                    FuncionesComunes.WriteLog("Error, CalculoProximaJornada, abriendo recordset: " & ex.ToString())
                    rs = Nothing
                    Exit Sub
                End Try


                ' Type 4 only needs the last played round; types 1, 5 and 7 go on to look for the
                ' next pending fixture.
                If iTipoCompe <> 4 Then


                    sSelect = "SELECT * FROM Calendario"
                    sSelect = sSelect & " WHERE Estado < 7 "

                    ' The first row is the earliest pending fixture; on equal dates the higher
                    ' CodFase wins, then the lower Jornada.
                    sSelect = sSelect & " ORDER BY Fecha, CodFase Desc, Jornada"

                    Try
                        rs.Open(sSelect, bdTmp)
                    Catch ex As Exception
                        FuncionesComunes.WriteLog("Error, CalculoProximaJornada, abriendo recordset: " & ex.ToString())
                        rs = Nothing
                        Exit Sub
                    End Try


                    ' When nothing is pending, iProxJor, iFas, iProxFas and sFecMenos2 keep the
                    ' values the caller passed in.
                    If rs.EOF = False Then
                        iProxJor = rs.Fields("Jornada").Value
                        ' This branch works without phases, so both phase outputs are forced to 0.
                        iFas = 0
                        iProxFas = 0
                        ' Returns 0 when the next fixture is not later than the last played one, 1
                        ' or 2 for a gap of one or two days, and 3 for a longer gap.
                        iTipoFec = IfDirenciaFechaMayor2(Trim(rs.Fields("Fecha").Value), sFecMay)
                        ' Only cases 2 and 3 write sFecMenos2. Cases 0 and 1 leave it as the
                        ' caller passed it, because this branch never resets it.
                        Select Case iTipoFec
                            Case 0
                                sFec = Trim(DateSerial(Int(Mid(sFecMay, 1, 4)), Int(Mid(sFecMay, 5, 2)), Int(Mid(sFecMay, 7, 2))))
                            Case 1
                                sFec = Trim(DateSerial(Int(Mid(sFecMay, 1, 4)), Int(Mid(sFecMay, 5, 2)), Int(Mid(sFecMay, 7, 2)) + 1))
                            Case 2
                                ' DateSerial normalises a day past the end of the month, so adding
                                ' days rolls into the next month or year. The date is turned into
                                ' text with the current culture and split on '/', which relies on
                                ' a day/month/year short date; the parts are then rejoined as
                                ' year, month, day. Example: last played on day 10 and next
                                ' fixture on day 12 of the same month gives case 2, and sFecMenos2
                                ' falls on day 12.
                                sFec = Trim(DateSerial(Int(Mid(sFecMay, 1, 4)), Int(Mid(sFecMay, 5, 2)), Int(Mid(sFecMay, 7, 2)) + 2))
                                sFec2 = Split(sFec, "/")
                                sFecMenos2 = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))

                            Case 3
                                ' An empty last date makes IfDirenciaFechaMayor2 return 3, because
                                ' no shifted date equals it. With no base date to add to, the sub
                                ' closes the recordset and stops, leaving sFecMenos2 untouched.
                                If Trim(sFecMay) = "" Then
                                    rs.Close()
                                    Exit Sub
                                End If
                                sFec = Trim(DateSerial(Int(Mid(sFecMay, 1, 4)), Int(Mid(sFecMay, 5, 2)), Int(Mid(sFecMay, 7, 2)) + 3))
                                sFec2 = Split(sFec, "/")
                                sFecMenos2 = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))
                            Case Else
                                sFec = Trim(DateSerial(Int(Mid(rs.Fields("Fecha").Value, 1, 4)), Int(Mid(rs.Fields("Fecha").Value, 5, 2)), Int(Mid(rs.Fields("Fecha").Value, 7, 2)) - 2))
                                sFec2 = Split(sFec, "/")
                                sFecMenos2 = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))

                                While sFecMenos2 <= sFecMay

                                    sFec = Trim(DateSerial(Int(Mid(sFecMenos2, 1, 4)), Int(Mid(sFecMenos2, 5, 2)), Int(Mid(sFecMenos2, 7, 2)) + 1))
                                    sFec2 = Split(sFec, "/")
                                    sFecMenos2 = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))
                                End While
                        End Select
                    End If
                    rs.Close()

                End If
            ' This branch handles competitions organised by phases and rounds within a phase
            ' (JornadaFase). For the tennis sports, every query adds idDeporte and Codigo filters
            ' so that only this competition is read; other sports read the table without those
            ' filters.
            Case 2, 3, 6, 11

                ' En las competiciones de fases y jornadas se busca el próximo partido a disputar
                Select Case iDeporte
                    Case DEP_TENIS_MAS, DEP_TENIS_FEM, DEP_TENIS_MIX

                        ' Lowest CodFase among the Estado 1 rows of this tennis competition. It is
                        ' stored in iCodigoMinimo, which stays 0 when there is no row or the value
                        ' is NULL.
                        sSelect = "SELECT MIN(CodFase) FROM Calendario "
                        sSelect = sSelect & " WHERE Estado = 1"
                        sSelect = sSelect & " AND idDeporte = " & Trim(CStr(iDeporte))
                        sSelect = sSelect & " AND Codigo    = " & Trim(CStr(iCompe))

                        Try
                            rs.Open(sSelect, bdTmp)
                        Catch ex As Exception
                            FuncionesComunes.WriteLog("Error, CalculoProximaJornada, abriendo recordset: " & ex.ToString())
                            rs = Nothing
                            Exit Sub
                        End Try

                        If rs.EOF = False Then
                            If Not IsDBNull(rs.Fields(0).Value) Then
                                iCodigoMinimo = rs.Fields(0).Value
                            End If
                        End If
                        rs.Close()
                End Select

                ' Latest finished fixture: its JornadaFase, CodFase and date become iJor, iFas and
                ' sFecMay. A NULL JornadaFase leaves all three as they were.
                sSelect = "SELECT JornadaFase, CodFase, Fecha FROM Calendario "
                sSelect = sSelect & " WHERE Estado = 7"

                Select Case iDeporte
                    Case DEP_TENIS_MAS, DEP_TENIS_FEM, DEP_TENIS_MIX
                        sSelect = sSelect & " AND idDeporte = " & Trim(CStr(iDeporte))
                        sSelect = sSelect & " AND Codigo    = " & Trim(CStr(iCompe))
                End Select

                sSelect = sSelect & " ORDER BY Fecha DESC"

                Try
                    rs.Open(sSelect, bdTmp)
                Catch ex As Exception
                    FuncionesComunes.WriteLog("Error, CalculoProximaJornada, abriendo recordset: " & ex.ToString())
                    rs = Nothing
                    Exit Sub
                End Try

                If rs.EOF = False Then
                    If Not IsDBNull(rs.Fields(0).Value) Then
                        iJor = rs.Fields(0).Value
                        iFas = rs.Fields("CodFase").Value
                        sFecMay = Trim(rs.Fields("Fecha").Value)
                    End If
                End If
                rs.Close()

                sSelect = "SELECT * FROM Calendario"
                ' The next fixture must be in Estado 0 and have both side codes above 0; rows with
                ' either side at 0 or below are skipped.
                sSelect = sSelect & " WHERE Estado = 0 AND CodigoLocal > 0 AND CodigoVisitante > 0"

                Select Case iDeporte
                    Case DEP_TENIS_MAS, DEP_TENIS_FEM, DEP_TENIS_MIX
                        sSelect = sSelect & " AND idDeporte = " & Trim(CStr(iDeporte))
                        sSelect = sSelect & " AND Codigo    = " & Trim(CStr(iCompe))
                End Select

                sSelect = sSelect & " ORDER BY Fecha, CodFase Desc, JornadaFase"

                Try
                    rs.Open(sSelect, bdTmp)
                Catch ex As Exception
                    FuncionesComunes.WriteLog("Error, CalculoProximaJornada, abriendo recordset: " & ex.ToString())
                    rs = Nothing
                    Exit Sub
                End Try

                ' Reset after the query opens, so a caller gets empty and 0 when no dated next
                ' fixture is found. The first branch does not reset these outputs.
                sFecMenos2 = ""
                iProxJor = 0
                iProxFas = 0

                If rs.EOF = False Then
                    If Trim(rs.Fields("Fecha").Value) <> "" Then
                        ' The next round comes from the JornadaEli column, while the last played
                        ' round above came from JornadaFase.
                        iProxJor = rs.Fields("JornadaEli").Value
                        iProxFas = rs.Fields("CodFase").Value
                        ' Without a last played date the gap cannot be measured, so the value 4
                        ' sends the code to Case Else, which works from the next fixture's own
                        ' date.
                        If sFecMay = "" Then
                            iTipoFec = 4
                        Else
                            iTipoFec = IfDirenciaFechaMayor2(Trim(rs.Fields("Fecha").Value), sFecMay)
                        End If
                        ' As in the first branch, cases 0 and 1 leave sFecMenos2 unchanged, which
                        ' here means empty after the reset above.
                        Select Case iTipoFec
                            Case 0
                                sFec = Trim(DateSerial(Int(Mid(sFecMay, 1, 4)), Int(Mid(sFecMay, 5, 2)), Int(Mid(sFecMay, 7, 2))))
                            Case 1
                                sFec = Trim(DateSerial(Int(Mid(sFecMay, 1, 4)), Int(Mid(sFecMay, 5, 2)), Int(Mid(sFecMay, 7, 2)) + 1))
                            Case 2
                                sFec = Trim(DateSerial(Int(Mid(sFecMay, 1, 4)), Int(Mid(sFecMay, 5, 2)), Int(Mid(sFecMay, 7, 2)) + 2))
                                sFec2 = Split(sFec, "/")
                                sFecMenos2 = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))

                            Case 3
                                sFec = Trim(DateSerial(Int(Mid(sFecMay, 1, 4)), Int(Mid(sFecMay, 5, 2)), Int(Mid(sFecMay, 7, 2)) + 3))
                                sFec2 = Split(sFec, "/")
                                sFecMenos2 = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))
                            Case Else

                                ' Starts two days before the next fixture and moves forward one
                                ' day at a time until the date is strictly later than sFecMay.
                                ' Example: a next fixture on day 12 gives a starting point of day
                                ' 10.
                                sFec = Trim(DateSerial(Int(Mid(rs.Fields("Fecha").Value, 1, 4)), Int(Mid(rs.Fields("Fecha").Value, 5, 2)), Int(Mid(rs.Fields("Fecha").Value, 7, 2)) - 2))
                                sFec2 = Split(sFec, "/")
                                sFecMenos2 = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))

                                While sFecMenos2 <= sFecMay

                                    sFec = Trim(DateSerial(Int(Mid(sFecMenos2, 1, 4)), Int(Mid(sFecMenos2, 5, 2)), Int(Mid(sFecMenos2, 7, 2)) + 1))
                                    sFec2 = Split(sFec, "/")
                                    sFecMenos2 = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))
                                End While
                        End Select

                    End If
                End If
                rs.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Builds the text ' NFAS="..." NJOR="..." NGRU="..."' for competition iCompe, ready to sit
    ''' inside an XML element. Each distinct CodFase, in descending order, adds one entry at the
    ''' same position in each comma list: the phase code, its highest JornadaFase, and its number of
    ''' distinct groups, where a single group is written as 0. Example: phase 2 with rounds up to 4
    ''' in one group and phase 1 with rounds up to 6 in three groups gives NFAS="2,1" NJOR="4,6"
    ''' NGRU="0,3". Any caught error returns the three attributes with empty values.
    ''' </summary>
    Public Function Xml_Buscar_Fases_Jornadas_De_Calendario(ByVal bdTmp As Connection, ByVal iCompe As Integer) As String

        Dim rs As Recordset
        Dim rs1 As Recordset
        ' Buscar las fases y jornadas de calendario
        Dim sSelect As String
        Dim sDigFas As String
        Dim sDigJor As String
        Dim sDigGru As String
        Dim iNumGru As Int16

        Dim sRes As String

        sRes = ""
        sDigFas = ""
        sDigJor = ""
        sDigGru = ""
        rs = New Recordset

        sSelect = "SELECT DISTINCT CodFase FROM Calendario WHERE Codigo = " & Trim(iCompe) & " ORDER BY CodFase DESC"

        Try
            rs.Open(sSelect, bdTmp)

            While rs.EOF = False

                ' The first entry is written without a leading comma; every later phase adds one,
                ' and NJOR and NGRU follow the same rule.
                If sDigFas = "" Then
                    sDigFas = Trim(rs.Fields("CodFase").Value)
                Else
                    sDigFas = sDigFas & "," & Trim(rs.Fields("CodFase").Value)
                End If

                ' Each phase gets a fresh Recordset. It serves the round query and then the group
                ' query, and is released at the end of the phase.
                rs1 = New Recordset

                sSelect = "SELECT JornadaFase FROM Calendario WHERE CodFase = " & Trim(rs.Fields("CodFase").Value)
                sSelect = sSelect & " AND Codigo = " & Trim(iCompe)
                ' Descending order puts the highest round of the phase in the first row, which is
                ' the only row read.
                sSelect = sSelect & " ORDER BY JornadaFase DESC"

                Try
                    rs1.Open(sSelect, bdTmp)

                    If rs1.EOF = False Then
                        If sDigJor = "" Then
                            sDigJor = Trim(rs1.Fields("JornadaFase").Value)
                        Else
                            sDigJor = sDigJor & "," & Trim(rs1.Fields("JornadaFase").Value)
                        End If
                    Else
                        If sDigJor = "" Then
                            sDigJor = Trim(rs1.Fields("JornadaFase").Value)
                        Else
                            sDigJor = sDigJor & "," & Trim(rs1.Fields("JornadaFase").Value)
                        End If
                    End If
                    rs1.Close()

                Catch ex As Exception
                    FuncionesComunes.WriteLog("Error, Xml_Buscar_Fases_Jornadas_De_Calendario, abriendo recordset: " & ex.ToString())
                    ' On failure the partial lists are dropped and all three attributes are
                    ' returned with empty values.
                    sRes = " NFAS=" & Chr(34) & Chr(34) & " NJOR=" & Chr(34) & Chr(34) & " NGRU=" & Chr(34) & Chr(34)
                    Return sRes
                End Try

                sSelect = "SELECT DISTINCT Grupo FROM Calendario WHERE CodFase = " & Trim(rs.Fields("CodFase").Value)
                sSelect = sSelect & " AND Codigo = " & Trim(iCompe)
                sSelect = sSelect & " ORDER BY Grupo"

                Try
                    ' A keyset cursor lets RecordCount return the number of distinct groups;
                    ' MoveLast followed by MoveFirst reaches every row before the count is taken.
                    rs1.Open(sSelect, bdTmp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                    If rs1.EOF = False Then
                        rs1.MoveLast()
                        rs1.MoveFirst()
                        iNumGru = rs1.RecordCount
                        ' A phase with one group is written as 0, the same value given to a phase
                        ' with no group rows.
                        If iNumGru = 1 Then
                            iNumGru = 0
                        End If
                        If sDigGru = "" Then
                            sDigGru = Trim(iNumGru)
                        Else
                            sDigGru = sDigGru & "," & Trim(iNumGru)
                        End If
                    Else
                        If sDigGru = "" Then
                            sDigGru = "0"
                        Else
                            sDigGru = sDigGru & ",0"
                        End If
                    End If
                    rs1.Close()
                    rs1 = Nothing
                Catch ex As Exception
                    FuncionesComunes.WriteLog("Error, Xml_Buscar_Fases_Jornadas_De_Calendario, abriendo recordset: " & ex.ToString())
                    sRes = " NFAS=" & Chr(34) & Chr(34) & " NJOR=" & Chr(34) & Chr(34) & " NGRU=" & Chr(34) & Chr(34)
                    Return sRes
                End Try

                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing

            ' Chr(34) is the double quote that wraps each attribute value.
            sRes = " NFAS=" & Chr(34) & sDigFas & Chr(34) & " NJOR=" & Chr(34) & sDigJor & Chr(34) & " NGRU=" & Chr(34) & sDigGru & Chr(34)
        Catch ex As Exception
            FuncionesComunes.WriteLog("Error, Xml_Buscar_Fases_Jornadas_De_Calendario, abriendo recordset: " & ex.ToString())
            sRes = " NFAS=" & Chr(34) & Chr(34) & " NJOR=" & Chr(34) & Chr(34) & " NGRU=" & Chr(34) & Chr(34)
        End Try

        Return sRes

    End Function

    ''' <summary>
    ''' Reports how far sFechaMayor lies after sFechaMenor, both yyyymmdd strings. It returns 0 when
    ''' sFechaMayor is not later by string comparison, 1 when it is one day later, 2 when two days
    ''' later, and 3 for any other later value. It steps sFechaMayor back one day and compares, then
    ''' steps back one more day and compares again. Example: day 12 against day 10 of the same month
    ''' returns 2, and day 12 against day 8 returns 3.
    ''' </summary>
    Public Function IfDirenciaFechaMayor2(ByVal sFechaMayor As String, ByVal sFechaMenor As String) As Int16

        Dim sFec As String
        Dim sFec2() As String

        If sFechaMayor <= sFechaMenor Then
            IfDirenciaFechaMayor2 = 0
            Exit Function
        End If

        ' Converting to text and splitting on '/' assumes a day/month/year culture, as the callers
        ' in CalculoDeProximaJornada do.
        sFec = Trim(DateSerial(Int(Mid(sFechaMayor, 1, 4)), Int(Mid(sFechaMayor, 5, 2)), Int(Mid(sFechaMayor, 7, 2)) - 1))
        sFec2 = Split(sFec, "/")
        sFec = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))

        If sFec = sFechaMenor Then
            IfDirenciaFechaMayor2 = 1
            Exit Function
        End If

        ' Parses the date already shifted by one day, which gives the date two days before
        ' sFechaMayor.
        sFec = Trim(DateSerial(Int(Mid(sFec, 1, 4)), Int(Mid(sFec, 5, 2)), Int(Mid(sFec, 7, 2)) - 1))
        sFec2 = Split(sFec, "/")
        sFec = String.Format("{0:0000}", sFec2(2)) & String.Format("{0:00}", sFec2(1)) & String.Format("{0:00}", sFec2(0))

        If sFec = sFechaMenor Then
            IfDirenciaFechaMayor2 = 2
        Else
            IfDirenciaFechaMayor2 = 3
        End If

    End Function

    ''' <summary>
    ''' Returns the dates covered by one round: 'dd.mm.yyyy - dd.mm.yyyy', or a single date when the
    ''' first and last fixtures share a day. The number of matching fixtures goes into iNroPar. The
    ''' filter depends on iTipoCompe: types 1 and 7 match Jornada, types 4 and 5 match Fecha against
    ''' Jornada written as text, and the rest match CodFase, JornadaEli and, when given, Grupo. No
    ''' match returns an empty string with iNroPar 0; an open failure is logged and also returns an
    ''' empty string.
    ''' </summary>
    Public Function Ver_Fechas_Jornada(ByVal bdTmp As Connection, ByVal Jornada As Integer, ByVal Fase As Int16, ByVal JornadaEli As String, ByVal Grupo As String, ByVal Ideporte As Int16, _
            ByVal iCompe As Integer, ByVal iTipoCompe As Int16, ByRef iNroPar As Int16) As String
        'Devuelve las fechas que abarca una jornada dada
        Dim rs As Recordset
        Dim cmd As Command
        Dim Consulta As String
        Dim FecI As String
        Dim FecF As String
        Dim Jor As Int16
        Dim sSelect As String
        iNroPar = 0

        FecI = ""
        FecF = ""
        ' CShort runs before the Try, so a non-numeric JornadaEli raises an error to the caller
        ' instead of being logged. The value is only used by the phase filter below.
        Jor = CShort(JornadaEli)

        rs = New Recordset
        cmd = New Command

        sSelect = "SELECT * FROM Calendario "
        Select Case iTipoCompe
            Case 1, 7
                sSelect = sSelect & " WHERE Jornada = " & Trim(Jornada)
            Case 4, 5
                sSelect = sSelect & " WHERE Fecha = '" & Trim(Jornada) & "'"
            Case Else
                sSelect = sSelect & " WHERE CodFase = " & Trim(Fase)
                ' JornadaEli is compared as text padded to two digits, so both '3' and '03' look
                ' for '03'.
                sSelect = sSelect & "   AND JornadaEli = '" & String.Format("{0:00}", Jor) & "'"
                If Trim(Grupo) <> "" Then
                    ' Grupo is bound through the ? placeholder to the parameter appended next,
                    ' rather than being written into the SQL text.
                    sSelect = sSelect & "   AND Grupo = ?"
                    cmd.Parameters.Append(cmd.CreateParameter("Grupo", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Trim(Grupo)), Trim(Grupo)))
                End If
        End Select

        Select Case Ideporte
            Case DEP_TENIS_MAS, DEP_TENIS_FEM, DEP_TENIS_MIX
                sSelect = sSelect & " AND idDeporte = " & Trim(Ideporte)
                sSelect = sSelect & " AND Codigo    = " & Trim(CStr(iCompe))
        End Select

        sSelect = sSelect & " ORDER BY Fecha"

        Try
            cmd.ActiveConnection = bdTmp
            cmd.CommandText = sSelect
            ' The keyset cursor lets MoveLast reach the last row and lets RecordCount return the
            ' row count.
            rs.Open(cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            ' Rows are ordered by Fecha, so the first row gives the start date and the last row
            ' the end date; each is rebuilt from yyyymmdd into dd.mm.yyyy.
            If rs.EOF = False Then
                If Trim(rs.Fields("Fecha").Value) = "" Then
                    FecI = ""
                Else
                    FecI = Mid(rs.Fields("Fecha").Value, 7, 2) & "." & Mid(rs.Fields("Fecha").Value, 5, 2) & "." & Mid(rs.Fields("Fecha").Value, 1, 4)
                End If
                rs.MoveLast()
                If Trim(rs.Fields("Fecha").Value) = "" Then
                    FecF = ""
                Else
                    FecF = Mid(rs.Fields("Fecha").Value, 7, 2) & "." & Mid(rs.Fields("Fecha").Value, 5, 2) & "." & Mid(rs.Fields("Fecha").Value, 1, 4)
                End If
                iNroPar = rs.RecordCount
            End If
            ' When no row matched, both dates are empty and therefore equal, so the result is
            ' empty.
            If FecI <> FecF Then
                Ver_Fechas_Jornada = FecI & " - " & FecF
            Else
                Ver_Fechas_Jornada = FecI
            End If
            rs.Close()
        Catch ex As Exception
            FuncionesComunes.WriteLog("Error, Ver_Fechas_Jornada, abriendo recordset: " & ex.ToString())
            Ver_Fechas_Jornada = ""
            Exit Function
        End Try


        rs = Nothing

    End Function

    ''' <summary>
    ''' Turns the set scores of the current fixture row into a score text such as '6-4;3-6;7-5',
    ''' local games first in each set, reading up to five sets. A non-zero Abandono marks a
    ''' retirement by the side opposite Clf. At the first set with no local score the retiring side
    ''' is written as 'ab' and the text ends there. Example: set 1 at 6-4, set 2 empty, Abandono 1
    ''' and Clf 'L' give '6-4;-ab'. Without a retirement an empty set is skipped and the later sets
    ''' are still read.
    ''' </summary>
    Public Function Xml_Calendario_Generar_Fichero_GANADOR_TENIS(ByVal rsTmp As Recordset) As String

        Dim iAbd As Int32
        Dim sLado As String
        Dim sRes As String
        Dim sAbd As String

        sLado = ""
        sRes = ""
        sAbd = ""

        If IsDBNull(rsTmp.Fields("Abandono").Value) Then
            iAbd = 0
        Else
            iAbd = rsTmp.Fields("Abandono").Value
        End If

        ' sAbd holds the retiring side, which is the opposite of the side in Clf.
        If iAbd <> 0 Then
            If rsTmp.Fields("Clf").Value = "L" Then
                sAbd = "V"
            Else
                sAbd = "L"
            End If
        End If

        ' With no first-set score, only a finished row (Estado 7) with a retirement produces text:
        ' '-ab' when Clf is L and 'ab-' when Clf is V. Every other case returns an empty string.
        If IsDBNull(rsTmp.Fields("ResL1").Value) = False Then

            sRes = sRes & Trim(rsTmp.Fields("ResL1").Value) & "-" & Trim(rsTmp.Fields("ResV1").Value)
            If IsDBNull(rsTmp.Fields("ResL2").Value) = False Then

                sRes = sRes & ";" & Trim(rsTmp.Fields("ResL2").Value) & "-" & Trim(rsTmp.Fields("ResV2").Value)
            Else
                If iAbd <> 0 Then
                    If Trim(sAbd) = "L" Then
                        sRes = sRes & ";ab-"
                    End If
                    If Trim(sAbd) = "V" Then
                        sRes = sRes & ";-ab"
                    End If
                    sLado = sRes
                    GoTo FIN
                End If
            End If

            If IsDBNull(rsTmp.Fields("ResL3").Value) = False Then

                sRes = sRes & ";" & Trim(rsTmp.Fields("ResL3").Value) & "-" & Trim(rsTmp.Fields("ResV3").Value)
            Else
                If iAbd <> 0 Then
                    If Trim(sAbd) = "L" Then
                        sRes = sRes & ";ab-"
                    End If
                    If Trim(sAbd) = "V" Then
                        sRes = sRes & ";-ab"
                    End If
                    sLado = sRes
                    GoTo FIN
                End If
            End If
            If IsDBNull(rsTmp.Fields("ResL4").Value) = False Then

                sRes = sRes & ";" & Trim(rsTmp.Fields("ResL4").Value) & "-" & Trim(rsTmp.Fields("ResV4").Value)
            Else
                If iAbd <> 0 Then
                    If Trim(sAbd) = "L" Then
                        sRes = sRes & ";ab-"
                    End If
                    If Trim(sAbd) = "V" Then
                        sRes = sRes & ";-ab"
                    End If
                    sLado = sRes
                    GoTo FIN
                End If
            End If
            ' In the fifth set a retirement replaces the retiring side's games with 'ab' and keeps
            ' the other side's games. For example, a local retirement ends the text with ';ab-'
            ' followed by the visitor's games.
            If IsDBNull(rsTmp.Fields("ResL5").Value) = False Then

                If iAbd = 0 Then
                    sRes = sRes & ";" & Trim(rsTmp.Fields("ResL5").Value) & "-" & Trim(rsTmp.Fields("ResV5").Value)
                Else
                    If Trim(sAbd) = "L" Then
                        sRes = sRes & ";ab-" & Trim(rsTmp.Fields("ResV5").Value)
                    End If
                    If Trim(sAbd) = "V" Then
                        sRes = sRes & ";" & Trim(rsTmp.Fields("ResL5").Value) & "-ab"
                    End If
                End If
            Else
                If iAbd <> 0 Then
                    If Trim(sAbd) = "L" Then
                        sRes = sRes & ";ab-"
                    End If
                    If Trim(sAbd) = "V" Then
                        sRes = sRes & ";-ab"
                    End If
                    sLado = sRes
                    GoTo FIN
                End If
            End If
        Else
            If rsTmp.Fields("Estado").Value = 7 Then
                If iAbd <> 0 Then
                    If rsTmp.Fields("Clf").Value = "L" Then
                        sRes = "-ab"
                    End If
                    If rsTmp.Fields("Clf").Value = "V" Then
                        sRes = "ab-"
                    End If

                End If
            End If
        End If
        ' Every path returns sRes through sLado; FIN only skips the remaining set checks.
        sLado = sRes
FIN:
        Return sLado

    End Function


    ''' <summary>
    ''' Looks up the SiglasINT code of the country whose Siglas equals the trimmed sSiglas, and
    ''' returns it trimmed. A missing row, a NULL value or a database error all return an empty
    ''' string; the error is also logged.
    ''' </summary>
    Public Function GetPaisCOI(ByVal bdTmp As Connection, ByVal sSiglas As String) As String

        Dim rs As Recordset
        Dim cmd As Command
        Dim sSelect As String
        Dim sCOI As String
        rs = New Recordset
        sSelect = "SELECT SiglasINT FROM Paises WHERE Siglas = ?"
        Try
            cmd = New Command
            cmd.ActiveConnection = bdTmp
            cmd.CommandText = sSelect
            ' The declared parameter size is kept at 1 or more, so an empty code still gets a
            ' non-zero size.
            cmd.Parameters.Append(cmd.CreateParameter("Siglas", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Trim(sSiglas))), Trim(sSiglas)))
            rs.Open(cmd)


            If rs.EOF = False Then
                If IsDBNull(rs.Fields(0).Value) = False Then
                    sCOI = Trim(rs.Fields("SiglasINT").Value)
                Else
                    sCOI = ""
                End If
            Else
                sCOI = ""
            End If

            rs.Close()
        Catch ex As Exception
            FuncionesComunes.WriteLog("GetPaisCOI, Err: " & ex.ToString())
            sCOI = ""
        End Try
        rs = Nothing
        Return sCOI
    End Function

    ''' <summary>
    ''' Builds a match identifier from the competition code and the current fixture row, with each
    ''' number zero-padded to a fixed width and the parts joined by '_'. Tennis codes end with the
    ''' fixture's IdCal; other sports end with the local and visiting side codes. The round part is
    ''' Jornada plus JornadaFase. Example for tennis with lCodC 123, CodFase 2, Jornada 0,
    ''' JornadaFase 3 and IdCal 45: POB_00123_02_03_00045. The widths are minimums, so larger values
    ''' produce a longer code.
    ''' </summary>
    Public Function GetCodigoPartido(ByVal lCodC As Long, ByVal iDep As Int16, ByVal rsTmp As Recordset) As String
        Dim sCodPar As String
        Select Case iDep
            Case DEP_TENIS_MAS, DEP_TENIS_FEM, DEP_TENIS_MIX
                sCodPar = "POB_"

                sCodPar = sCodPar & String.Format("{0:00000}", lCodC) & "_" & String.Format("{0:00}", rsTmp.Fields("CodFase").Value) & _
                "_" & String.Format("{0:00}", rsTmp.Fields("Jornada").Value + rsTmp.Fields("JornadaFase").Value) & _
                "_" & String.Format("{0:00000}", rsTmp.Fields("IdCal").Value)

            Case Else
                sCodPar = "POB_"
                sCodPar = sCodPar & String.Format("{0:00000}", lCodC) & "_" & String.Format("{0:00}", rsTmp.Fields("CodFase").Value) & _
                 "_" & String.Format("{0:00}", rsTmp.Fields("Jornada").Value + rsTmp.Fields("JornadaFase").Value) & _
                 "_" & String.Format("{0:00000}", rsTmp.Fields("CodigoLocal").Value) & "_" & _
                 String.Format("{0:00000}", rsTmp.Fields("CodigoVisitante").Value)


        End Select

        Return sCodPar
    End Function

    ''' <summary>
    ''' Reads the Where_IN text of the Conceptos row with idTipo 7 and idConcepto iCodTV and returns
    ''' it trimmed. No row, a NULL value or a database error gives an empty string.
    ''' </summary>
    Public Function Sacar_Lista_Televisiones(ByVal bdInfG As Connection, ByVal iCodTV As Long) As String

        Dim rsComun As Recordset
        Dim sQyConceptos As String
        Dim sTelevisiones As String

        rsComun = New Recordset

        sTelevisiones = ""
        sQyConceptos = "SELECT Where_IN FROM Conceptos"
        sQyConceptos = sQyConceptos & " WHERE idTipo = 7"
        sQyConceptos = sQyConceptos & "   AND idConcepto = " & Trim(iCodTV)
        Try
            rsComun.Open(sQyConceptos, bdInfG)
            If rsComun.EOF = False Then
                If IsDBNull(rsComun.Fields(0).Value) = False Then

                    sTelevisiones = Trim(rsComun.Fields(0).Value)

                End If
            End If
            rsComun.Close()

        Catch ex As Exception
            FuncionesComunes.WriteLog("Error, Sacar_Lista_Televisiones, abriendo recordset: " & ex.ToString())
            sTelevisiones = ""
            Return sTelevisiones
        End Try
        rsComun = Nothing
        Return sTelevisiones

    End Function

    ''' <summary>
    ''' Runs two monitoring passes over fixtures with idDeporte 12, 112 or 212 and sends an e-mail
    ''' for each one that needs attention. usrModifResul is expected to start with 'yyyymmdd-hhmm',
    ''' the time of the last result change, and its age in minutes against the local clock decides
    ''' the alert. The first pass warns about fixtures in play that have not been updated for more
    ''' than 20 minutes. The second warns about finished fixtures flagged with PenLoc 1 and then
    ''' clears the flag. Each pass has its own Try, so an error stops only the rest of that pass.
    ''' </summary>
    Public Sub ComprobarSiPartidosMuchoTiempoSinActualizarResultadosMySql(ByVal bdMysqlTmp As Connection)

        '   Partidos en juego (estado entre 1 y 6) cuyo resultado no se ha actualizado en más de 20 minutos
        Dim sSelect As String
        Dim sParticipantes() As String
        Dim nParti As String
        Dim sCodCal As String
        Dim sAsuEmaC As String
        Dim sLin As String
        Dim dFecRes As DateTime
        Dim dNow As DateTime
        Dim sDif As String
        Dim rsTmp As Recordset
        Dim sFecRes As String
        Dim sNbCom As String
        Dim sNbEqui As String

        sCodCal = ""
        sNbEqui = ""
        rsTmp = New Recordset

        sSelect = "SELECT COM.idCompe, nbCompe, CAL.CodFase, CAL.nbLoc AS nbLoc, CAL.nbVis AS nbVis, CAL.idCalElvitra AS idCalElvitra, CAL.idCal AS idCal, CAL.usrModifResul AS usrModifResul FROM Competiciones COM"
        sSelect = sSelect + " RIGHT OUTER JOIN Calendario CAL ON CAL.idCompe = COM.idCompe AND CAL.idEstado > 0 AND CAL.idEstado < 7"
        sSelect = sSelect + " WHERE idDeporte IN( 12, 112, 212)"

        Try
            rsTmp = New Recordset
            rsTmp.Open(sSelect, bdMysqlTmp)
            While rsTmp.EOF = False

                If IsDBNull(rsTmp.Fields("usrModifResul").Value) = False Then
                    sAsuEmaC = Trim(rsTmp.Fields("usrModifResul").Value)

                    ' Splitting on '-' puts the date in part 0 and the hhmm time in part 1; with
                    ' fewer than two parts the age cannot be computed.
                    sParticipantes = Split(sAsuEmaC, "-")
                    nParti = UBound(sParticipantes, 1)
                    If CDbl(nParti) >= 1 Then
                        sFecRes = Mid(sParticipantes(0), 1, 4) & "/" & Mid(sParticipantes(0), 5, 2) & "/" & Mid(sParticipantes(0), 7, 2) & "T" & Mid(sParticipantes(1), 1, 2) & ":" & Mid(sParticipantes(1), 3, 2)
                        dFecRes = CDate(sFecRes)
                        ' The current time is rebuilt to the minute in the same text layout, so
                        ' the difference counts whole minutes and ignores seconds.
                        sFecRes = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T"
                        sFecRes = sFecRes & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                        dNow = CDate(sFecRes)
                        ' DateDiff with "n" counts minutes. Str adds a leading space, which CInt
                        ' ignores.
                        sDif = Str(DateDiff("n", dFecRes, dNow))
                        If CInt(sDif) > 20 Then

                            sNbCom = Trim(rsTmp.Fields("nbCompe").Value)

                            sNbEqui = Trim(rsTmp.Fields("CodFase").Value) & " - " & Trim(rsTmp.Fields("nbLoc").Value) & " - " & Trim(rsTmp.Fields("nbVis").Value)
                            sCodCal = "idElvitra = " & Trim(rsTmp.Fields("idCalElvitra").Value) & ". " & sNbEqui
                            ' Appends the output of GetListFicherosRecibidos for this idCalElvitra
                            ' to the mail body.
                            sCodCal = sCodCal & GetListFicherosRecibidos(CInt(rsTmp.Fields("idCalElvitra").Value))

                            sLin = "El resultado del partido " & sNbEqui & " No se actualiza desde hace más de 20 minutos. Comprueba su estado y actualizalo. FechaUltimaAct = " & Trim(dFecRes.ToString) & vbCrLf & sCodCal

                            Enviarcorreo("", "Tenis Importer: Competición: " & Trim(sNbCom) & ", Partido " & sNbEqui, sLin, TIPO_MAIL_3)


                        End If
                    Else

                        ' When usrModifResul has no '-', the alert is sent without an age check
                        ' and without the list of received files.
                        sNbCom = Trim(rsTmp.Fields("nbCompe").Value)
                        sNbEqui = Trim(rsTmp.Fields("CodFase").Value) & " - " & Trim(rsTmp.Fields("nbLoc").Value) & " - " & Trim(rsTmp.Fields("nbVis").Value)
                        sLin = "El resultado del partido " & sNbEqui & " No se actualiza desde hace más de 20 minutos. Comprueba su estado y actualizalo. FechaUltimaAct = " & Trim(dFecRes.ToString)
                        Enviarcorreo("", "Tenis Importer: Competición: " & Trim(sNbCom) & ", Partido " & sNbEqui, sLin, TIPO_MAIL_3)


                    End If

                End If
                rsTmp.MoveNext()
            End While
            rsTmp.Close()
        Catch ex As Exception
            sAsuEmaC = ex.ToString
            FuncionesComunes.WriteLog(ex.ToString)
        End Try
        rsTmp = Nothing
        ' Partidos finalizados con el resultado pendiente de revisar
        sSelect = "SELECT COM.idCompe, nbCompe, CAL.CodFase, CAL.nbLoc AS nbLoc, CAL.nbVis AS nbVis, CAL.idCalElvitra AS idCalElvitra, CAL.idCal AS idCal, CAL.usrModifResul AS usrModifResul, CAL.PenLoc as PenLoc FROM Competiciones COM"
        sSelect = sSelect + " RIGHT OUTER JOIN Calendario CAL ON CAL.idCompe = COM.idCompe AND CAL.idEstado =7 AND CAL.PenLoc = 1"
        sSelect = sSelect + " WHERE idDeporte IN( 12, 112, 212)"

        Try
            rsTmp = New Recordset
            rsTmp.Open(sSelect, bdMysqlTmp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While rsTmp.EOF = False

                If IsDBNull(rsTmp.Fields("usrModifResul").Value) = False Then
                    sAsuEmaC = Trim(rsTmp.Fields("usrModifResul").Value)

                    sParticipantes = Split(sAsuEmaC, "-")
                    nParti = UBound(sParticipantes, 1)
                    If CDbl(nParti) >= 1 Then
                        sFecRes = Mid(sParticipantes(0), 1, 4) & "/" & Mid(sParticipantes(0), 5, 2) & "/" & Mid(sParticipantes(0), 7, 2) & "T" & Mid(sParticipantes(1), 1, 2) & ":" & Mid(sParticipantes(1), 3, 2)
                        dFecRes = CDate(sFecRes)
                        sFecRes = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T"
                        sFecRes = sFecRes & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                        dNow = CDate(sFecRes)
                        sDif = Str(DateDiff("n", dFecRes, dNow))
                        ' Rows whose last change is 5 minutes old or less stay flagged and are
                        ' checked again on a later call. After mailing, PenLoc is set to 0 for
                        ' this idCalElvitra, so the fixture drops out of this query.
                        If CInt(sDif) > 5 Then
                            sNbCom = Trim(rsTmp.Fields("nbCompe").Value)
                            sNbEqui = Trim(rsTmp.Fields("CodFase").Value) & " - " & Trim(rsTmp.Fields("nbLoc").Value) & " - " & Trim(rsTmp.Fields("nbVis").Value)
                            sCodCal = "Contesta al correo si lo has comprobado/arreglado"

                            Enviarcorreo("", "Tenis Importer: Competición: " & Trim(sNbCom) & ", Partido " & sNbEqui & ". Resultado incompleto.", "Tenis Importer: Competición: " & Trim(sNbCom) & ", Partido " & sNbEqui & ". Resultado incompleto. El partido ha finalizado pero alguno de sus sets no tiene el resultado final bien o el resultado del tie-break no esta bien." & vbCrLf & sCodCal, TIPO_MAIL_3)
                            ActualizarTablaThread(bdMysqlTmp, "Calendario", "PenLoc", "0", "idCalElvitra = " & Trim(rsTmp.Fields("idCalElvitra").Value), 2)
                        End If
                    Else
                        ' Without a usable timestamp the flag is cleared first and the alert is
                        ' sent straight away.
                        ActualizarTablaThread(bdMysqlTmp, "Calendario", "PenLoc", "0", "idCalElvitra = " & Trim(rsTmp.Fields("idCalElvitra").Value), 2)
                        sNbCom = Trim(rsTmp.Fields("nbCompe").Value)
                        sNbEqui = Trim(rsTmp.Fields("CodFase").Value) & " - " & Trim(rsTmp.Fields("nbloc").Value) & " - " & Trim(rsTmp.Fields("nbVis").Value)
                        Enviarcorreo("", "Tenis Importer: Competición: " & Trim(sNbCom) & ", Partido " & sNbEqui & ". Resultado incompleto.", "Tenis Importer: Competición: " & Trim(sNbCom) & ", Partido " & sNbEqui & ". Resultado incompleto. El partido ha finalizado pero alguno de sus sets no tiene el resultado final bien o el resultado del tie-break no esta bien." & vbCrLf & sCodCal, TIPO_MAIL_3)

                    End If

                End If
                rsTmp.MoveNext()
            End While
            rsTmp.Close()
        Catch ex As Exception
            sAsuEmaC = ex.ToString
            FuncionesComunes.WriteLog(ex.ToString)
        End Try
        rsTmp = Nothing


    End Sub

End Module
