' Decides knockout results on the results form and carries them through the draw, reading and
' writing competition tables over the shared odbcMysql connection, with most queries filtered by
' the competition id typed in txt_idCompe. Sacar_Tipo_Fase_Eliminatoria loads a phase's settings
' and stores the required win count in NRO_VICTORIAS, which Comprobar_Victorias_PlayOff then
' reads, so it must run first for the same phase. Comprobar_Victorias_PlayOff tallies a play-off
' series into the form fields iVictoriasLoc and iVictoriasVis. Grabar_Datos_Partido_Equipos_Davis
' rolls individual rubbers up into their tie's row, and Pasar_Ganador_a_Siguiente_Ronda copies a
' decided winner into the next round's slot. Across them, rows in state 7 are tallied, state 0 is
' counted as pending, and state 100 is written for series matches that are no longer needed.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc

Partial Public Class frmResultados_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns "L" or "V" once one side of the pairing has NRO_VICTORIAS wins in this phase,
    ''' otherwise "?". The count includes the result passed in plus every earlier played match
    ''' between the two teams. On a decision, it also closes off the pairing's later unplayed
    ''' matches.
    ''' </summary>
    Public Function Comprobar_Victorias_PlayOff(iFas As Short, iJor As Short, idLoc As Integer, idVis As Integer,
                                                iResLoc As Short, iResVis As Short) As String

        Dim sSql As String
        Dim Da As OdbcDataAdapter
        Dim Rs As DataTable
        Dim i As Integer
        Dim sClf As String
        Dim iResL, iResV As Integer

        ' "?" is also what the caller gets if the lookup of earlier matches fails, because the
        ' function exits before any tally is made.
        Comprobar_Victorias_PlayOff = "?"

        ' The tally starts from the match being saved, whose result is not yet read from the
        ' table. A draw here counts for neither side.
        iVictoriasLoc = 0
        iVictoriasVis = 0

        Select Case iResLoc
            Case Is > iResVis
                iVictoriasLoc = iVictoriasLoc + 1
            Case Is < iResVis
                iVictoriasVis = iVictoriasVis + 1
        End Select

        ' Only matches with a lower Jornada are read, so the current match is not counted twice.
        ' Both home/away orientations are included because the teams swap venue within a series.
        sSql = "SELECT * FROM Calendario "
        sSql = sSql & "  WHERE idCompe  = ?"
        sSql = sSql & "    AND CodFase  = " & Trim(CStr(iFas))
        sSql = sSql & "    AND Jornada  < " & Trim(CStr(iJor))
        sSql = sSql & "    AND idEstado = 7"
        sSql = sSql & "    AND ((idLoc = " & Trim(idLoc) & " AND idVis = " & Trim(idVis) & ")"
        sSql = sSql & "      OR (idLoc = " & Trim(idVis) & " AND idvis = " & Trim(idLoc) & "))"

        Rs = New DataTable
        Try
            Da = New OdbcDataAdapter(sSql, odbcMysql)
            ' ODBC uses positional markers, so the single ? in the text is bound to the
            ' competition id whatever name is given here.
            Da.SelectCommand.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        With Rs
            For i = 0 To Rs.Rows.Count - 1
                ' Penalty goals are added to the score, so a drawn match decided on penalties
                ' gives a winner, e.g. 1+4 against 1+3.
                iResL = Rs.Rows(i)("resLoc") + Rs.Rows(i)("PenLoc")
                iResV = Rs.Rows(i)("resVis") + Rs.Rows(i)("PenVis")
                ' Rows are mapped back to the caller's home/away sides. In either orientation, a
                ' level total counts as a win for that row's visiting team.
                If Rs.Rows(i)("idLoc") = idLoc Then
                    If iResL > iResV Then
                        iVictoriasLoc = iVictoriasLoc + 1
                    Else
                        iVictoriasVis = iVictoriasVis + 1
                    End If
                Else
                    If iResL > iResV Then
                        iVictoriasVis = iVictoriasVis + 1
                    Else
                        iVictoriasLoc = iVictoriasLoc + 1
                    End If
                End If
            Next
        End With
        Rs = Nothing

        sClf = "?"

        ' The "V" test runs second, so it wins if both sides reach the target. Example:
        ' NRO_VICTORIAS=3, the current match 2-1 and two earlier home wins for idLoc give 3 and
        ' return "L".
        If iVictoriasLoc >= NRO_VICTORIAS Then sClf = "L"
        If iVictoriasVis >= NRO_VICTORIAS Then sClf = "V"

        Comprobar_Victorias_PlayOff = sClf

        If sClf = "L" OrElse sClf = "V" Then

            ' Later matches of the pairing still in state 0 are set to 100.
            ' Grabar_Datos_Partido_Equipos_Davis counts that state as played, but it awards no
            ' win.
            sSql = "UPDATE Calendario SET idEstado=100"
            sSql = sSql & "  WHERE idCompe  = ?"
            sSql = sSql & "    AND CodFase  = " & Trim(CStr(iFas))
            sSql = sSql & "    AND Jornada  > " & Trim(CStr(iJor))
            sSql = sSql & "    AND idEstado = 0"
            sSql = sSql & "    AND ((idLoc = " & Trim(idLoc) & " AND idVis = " & Trim(idVis) & ")"
            sSql = sSql & "      OR (idLoc = " & Trim(idVis) & " AND idvis = " & Trim(idLoc) & "))"

            Dim gComando As OdbcCommand
            Try
                gComando = New OdbcCommand(sSql, odbcMysql)
                gComando.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
                gComando.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            End Try

        End If

    End Function

    ''' <summary>
    ''' Recomputes the tie row in CalendarioDavis from all its rubbers in Calendario. The rubber in
    ''' txt_idCal leads to the tie through idCalDavis, and the tie's score, state and winner are
    ''' then rewritten. Three reads run in order, and a failure or a missing row at any step exits
    ''' before anything is written.
    ''' </summary>
    Public Sub Grabar_Datos_Partido_Equipos_Davis()

        Dim gComando As OdbcCommand
        Dim nr As Integer
        Dim sSql As String
        Dim Da As OdbcDataAdapter
        Dim Rs As DataTable
        Dim i, iVicL, iVicV As Integer
        Dim lIdCalDavis As Long
        Dim sPaisLoc, sPaisVis As String
        Dim swL As Boolean
        Dim iCont, iContJugados, iContPdtes As Integer

        sSql = "SELECT * FROM Calendario"
        sSql = sSql & " WHERE idCompe = ?"
        sSql = sSql & "   AND idCal   = ?"

        Rs = New DataTable
        Try
            Da = New OdbcDataAdapter(sSql, odbcMysql)
            Da.SelectCommand.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            Da.SelectCommand.Parameters.AddWithValue("idCal", Trim(txt_idCal.Text))
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If Rs.Rows.Count = 0 Then
            MsgBox("ERROR. No encuentra el partido en 'Calendario' con idCal=" & Trim(txt_idCal.Text) &
                   " idCompe=" & Trim(txt_idCompe.Text), MsgBoxStyle.Exclamation, "")
            Rs = Nothing
            Exit Sub
        End If
        With Rs
            ' idCalDavis links the individual rubber to its tie row in CalendarioDavis.
            lIdCalDavis = Rs.Rows(0)("idCalDavis")
            sPaisLoc = Rs.Rows(0)("PaisLoc")
        End With
        Rs = Nothing

        ' ============
        sSql = "SELECT * FROM CalendarioDavis"
        sSql = sSql & " WHERE idCompe = ?"
        ' The tie is looked up by its own idCal, which is the rubber's idCalDavis.
        sSql = sSql & "   AND idCal   = " & Trim(CStr(lIdCalDavis))

        Rs = New DataTable
        Try
            Da = New OdbcDataAdapter(sSql, odbcMysql)
            Da.SelectCommand.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If Rs.Rows.Count = 0 Then
            MsgBox("ERROR. No encuentra el partido en 'CalendarioDavis' con idCal=" & Trim(CStr(lIdCalDavis)) &
                   " idCompe=" & Trim(txt_idCompe.Text), MsgBoxStyle.Exclamation, "")
            Rs = Nothing
            Exit Sub
        End If

        With Rs
            ' The tie's home country is held in sPaisVis and compared with the saved rubber's home
            ' country to see whether rubbers are oriented the same way as the tie.
            sPaisVis = Rs.Rows(0)("PaisLoc")
        End With
        Rs = Nothing

        ' ============ 
        sSql = "SELECT * FROM Calendario"
        sSql = sSql & " WHERE idCompe    = ?"
        ' Every rubber of the tie is read, whatever its state, so the counters below cover the
        ' whole tie.
        sSql = sSql & "   AND idCalDavis = " & Trim(CStr(lIdCalDavis))

        Rs = New DataTable
        Try
            Da = New OdbcDataAdapter(sSql, odbcMysql)
            Da.SelectCommand.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        iVicL = 0
        iVicV = 0
        swL = True
        iCont = 0
        iContJugados = 0
        iContPdtes = 0
        With Rs
            For i = 0 To Rs.Rows.Count - 1

                iCont = iCont + 1
                Select Case Rs.Rows(i)("idEstado")
                    Case 7
                        iContJugados = iContJugados + 1
                        ' Orientation is judged once, from the rubber in txt_idCal, and applied to
                        ' every rubber of the tie. In the Else branch, a rubber's "L" counts for
                        ' the tie's visitor and its "V" for the tie's home side.
                        If sPaisLoc = sPaisVis Then
                            ' ========================
                            Select Case Rs.Rows(i)("Clf")
                                Case "L"
                                    iVicL = iVicL + 1
                                Case "V"
                                    iVicV = iVicV + 1
                                ' With no Clf set, the scores decide. A level score goes to the
                                ' tie's visitor here and to the tie's home side in the mirrored
                                ' branch.
                                Case Else
                                    If Rs.Rows(i)("ResLoc") > Rs.Rows(i)("ResVis") Then
                                        iVicL = iVicL + 1
                                    Else
                                        iVicV = iVicV + 1
                                    End If
                            End Select
                            ' ========================
                        Else
                            Select Case Rs.Rows(i)("Clf")
                                Case "V"
                                    iVicL = iVicL + 1
                                Case "L"
                                    iVicV = iVicV + 1
                                Case Else
                                    If Rs.Rows(i)("ResLoc") > Rs.Rows(i)("ResVis") Then
                                        iVicV = iVicV + 1
                                    Else
                                        iVicL = iVicL + 1
                                    End If
                            End Select
                        End If
                    Case 0
                        iContPdtes = iContPdtes + 1
                    ' State 100 counts toward completion but not toward either side's wins. Any
                    ' other state is counted only in iCont, which keeps the tie in state 1.
                    Case 100
                        iContJugados = iContJugados + 1
                End Select
            Next
        End With
        Rs = Nothing

        sSql = "UPDATE CalendarioDavis SET "
        sSql = sSql & "ResLoc=" & Trim(CStr(iVicL))
        sSql = sSql & ",ResVis=" & Trim(CStr(iVicV))
        ' Example: 5 rubbers, with 3 played at 2-1 and 2 pending, give ResLoc=2, ResVis=1,
        ' idEstado=1. With no rubber rows, 0 = 0 takes the first branch: state 7 with no Clf. An
        ' equal finished score also leaves Clf unset.
        If iCont = iContJugados Then
            sSql = sSql & ",idEstado=7"
            If iVicL > iVicV Then
                sSql = sSql & ",Clf='L'"
            End If
            If iVicL < iVicV Then
                sSql = sSql & ",Clf='V'"
            End If

        ElseIf iCont = iContPdtes Then
            sSql = sSql & ",idEstado=0"
        Else
            sSql = sSql & ",idEstado=1"
        End If
        sSql = sSql & " WHERE idCompe = ?"
        sSql = sSql & "   AND idCal   = " & Trim(CStr(lIdCalDavis))
        Try
            gComando = New OdbcCommand(sSql, odbcMysql)
            gComando.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            nr = gComando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        ' nr = 0 means the UPDATE matched no tie row, which is reported but not treated as an
        ' exception.
        If nr = 0 Then
            MsgBox("ERROR. No encuentra el partido en 'CalendarioDavis' con idCal=" & Trim(CStr(lIdCalDavis)) &
                   " idCompe=" & Trim(txt_idCompe.Text), MsgBoxStyle.Exclamation, "")
        End If

    End Sub

    ''' <summary>
    ''' Copies the winner of match idCal in table sTabla into its bracket slot in the next phase.
    ''' The winner's main id, name and country fields and the corresponding "2" fields are written
    ''' to the home or visitor side of the target match.
    ''' </summary>
    Public Sub Pasar_Ganador_a_Siguiente_Ronda(idCal As Long, sTabla As String)

        Dim gComando As OdbcCommand
        Dim nr As Integer
        Dim sSql As String
        Dim Da As OdbcDataAdapter
        Dim Rs As DataTable
        Dim iFas, iFasNext As Integer
        Dim lIdLoc, lIdLoc2, lOrden, lOrdenNext As Long
        Dim sNbLoc, sPaisLoc, sNbLoc2, sPaisLoc2 As String
        Dim sTLN As String

        sSql = "SELECT * FROM " & sTabla
        sSql = sSql & " WHERE idCompe = ?"
        sSql = sSql & " AND idCal    = " & Trim(CStr(idCal))


        Rs = New DataTable
        Try
            Da = New OdbcDataAdapter(sSql, odbcMysql)
            Da.SelectCommand.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If Rs.Rows.Count = 0 Then
            Rs = Nothing
            Exit Sub
        End If

        ' Clf picks the side to copy. Any other value, including a match not yet decided, leaves
        ' silently with nothing written.
        Select Case Rs.Rows(0)("Clf")
            Case "L"
                lIdLoc = Rs.Rows(0)("idLoc")
                sNbLoc = Rs.Rows(0)("nbLoc")
                sPaisLoc = Rs.Rows(0)("PaisLoc")
                lIdLoc2 = Rs.Rows(0)("idLoc2")
                sNbLoc2 = Rs.Rows(0)("nbLoc2")
                sPaisLoc2 = Rs.Rows(0)("PaisLoc2")
            Case "V"
                lIdLoc = Rs.Rows(0)("idVis")
                sNbLoc = Rs.Rows(0)("nbVis")
                sPaisLoc = Rs.Rows(0)("PaisVis")
                lIdLoc2 = Rs.Rows(0)("idVis2")
                sNbLoc2 = Rs.Rows(0)("nbVis2")
                sPaisLoc2 = Rs.Rows(0)("PaisVis2")
            Case Else
                Rs = Nothing
                Exit Sub
        End Select
        lOrden = Rs.Rows(0)("orden")
        iFas = Rs.Rows(0)("CodFase")
        Rs = Nothing

        '=========================================================
        sSql = "SELECT * FROM CompeticionesFases "
        sSql = sSql & " WHERE idCompe = ?"
        ' The next round is the phase with the nearest lower CodFase, found by sorting descending
        ' and taking the first row. If no such phase exists, the method returns without writing.
        sSql = sSql & "   AND CodFase         < " & Trim(CStr(iFas))
        sSql = sSql & " ORDER BY CodFase DESC"

        Rs = New DataTable
        Try
            Da = New OdbcDataAdapter(sSql, odbcMysql)
            Da.SelectCommand.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If Rs.Rows.Count = 0 Then
            Rs = Nothing
            Exit Sub
        End If

        iFasNext = Rs.Rows(0)("CodFase")
        Rs = Nothing

        ' =========================================
        lOrdenNext = lOrden \ 2
        ' Matches 2k-1 and 2k feed match k. Example: orden 5 gives 5\2=2, which is odd, so 3 and
        ' the home slot; orden 6 gives 3 and the visitor slot.
        sTLN = "V"
        If (lOrden Mod 2) <> 0 Then
            lOrdenNext = lOrdenNext + 1
            sTLN = "L"
        End If

        ' Parameters are added in the same order as the ? markers in the text, with idCompe last.
        ' ODBC binds by position, so reordering either breaks the mapping.
        gComando = New OdbcCommand()
        sSql = "UPDATE " & sTabla & " SET "
        Select Case sTLN
            Case "L"
                sSql = sSql & "idLoc=" & Trim(CStr(lIdLoc))
                sSql = sSql & ",nbLoc=?"
                gComando.Parameters.AddWithValue("nbLoc", Trim(sNbLoc))
                sSql = sSql & ",PaisLoc=?"
                gComando.Parameters.AddWithValue("PaisLoc", Trim(sPaisLoc))
                sSql = sSql & ",idLoc2=" & Trim(CStr(lIdLoc2))
                sSql = sSql & ",nbLoc2=?"
                gComando.Parameters.AddWithValue("nbLoc2", Trim(sNbLoc2))
                sSql = sSql & ",PaisLoc2=?"
                gComando.Parameters.AddWithValue("PaisLoc2", Trim(sPaisLoc2))
            Case "V"
                sSql = sSql & "idVis=" & Trim(CStr(lIdLoc))
                sSql = sSql & ",nbVis=?"
                gComando.Parameters.AddWithValue("nbVis", Trim(sNbLoc))
                sSql = sSql & ",PaisVis=?"
                gComando.Parameters.AddWithValue("PaisVis", Trim(sPaisLoc))
                sSql = sSql & ",idVis2=" & Trim(CStr(lIdLoc2))
                sSql = sSql & ",nbVis2=?"
                gComando.Parameters.AddWithValue("nbVis2", sNbLoc2)
                sSql = sSql & ",PaisVis2=?"
                gComando.Parameters.AddWithValue("PaisVis2", sPaisLoc2)
        End Select
        sSql = sSql & " WHERE idCompe = ?"
        gComando.Parameters.AddWithValue("idCompe", Trim(txt_idCompe.Text))
        sSql = sSql & "   AND Orden   = " & Trim(CStr(lOrdenNext))
        sSql = sSql & "   AND CodFase = " & Trim(CStr(iFasNext))
        Try
            gComando.CommandText = sSql
            gComando.Connection = odbcMysql
            nr = gComando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        ' nr = 0 means no match in the next phase has that Orden, so the winner was not placed.
        If nr = 0 Then
            MsgBox("ERROR. No encuentra el partido en 'CalendarioDavis' con idCal=" & Trim(CStr(idCal)) &
                   " idCompe=" & Trim(txt_idCompe.Text), MsgBoxStyle.Exclamation, "")
        End If

    End Sub

    ''' <summary>
    ''' Returns TFases for the given phase and, as a side effect, sets the form-level NRO_VICTORIAS
    ''' read by Comprobar_Victorias_PlayOff. Unlike the other methods, it takes the competition id
    ''' as an argument.
    ''' </summary>
    Public Function Sacar_Tipo_Fase_Eliminatoria(iCom As Long, iFas As Integer) As Short

        Dim sSql As String
        Dim Da As OdbcDataAdapter
        Dim Rs As DataTable
        Dim TFases As Short

        Sacar_Tipo_Fase_Eliminatoria = 0
        sSql = "SELECT * FROM CompeticionesFases "
        sSql = sSql & " WHERE idCompe = " & Trim(CStr(iCom))
        sSql = sSql & "   AND CodFase = " & Trim(CStr(iFas))

        Rs = New DataTable
        Try
            Da = New OdbcDataAdapter(sSql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            ' On a failed query, the function returns 0 and NRO_VICTORIAS keeps whatever value it
            ' had before.
            GoTo salir
        End Try

        If Rs.Rows.Count > 0 Then
            TFases = Rs.Rows(0)("TFases")
            ' If the phase row is missing, both values become 0.
            NRO_VICTORIAS = Rs.Rows(0)("NVictorias")
        Else
            TFases = 0
            NRO_VICTORIAS = 0
        End If

        Rs = Nothing

salir:

        Sacar_Tipo_Fase_Eliminatoria = TFases

    End Function
End Class
