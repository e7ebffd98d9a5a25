' Keeps the match tables of a DAO database in step with game events: each routine opens a dynaset
' recordset, edits the rows it selects and closes the recordset before returning. Player rows in
' Alineacion are found by Dorsal plus CodLV, and only the first match is read or changed. The
' update routines write times, position codes and card tallies into those rows, and
' GetPuestoJugador reads the position code back. ActualizarTiempo turns a clock reading within one
' part into seconds from the start of the match, using the part lengths stored in DatosGenerales.
' RellenarJugadasFlow and ArreglarMinutoParte rework whole tables, the latter turning absolute
' minutes into minutes within the part.
Partial Module MdlEventos

    ''' <summary>
    ''' Converts the minute and second inside part iParte into seconds from the start of the match
    ''' and stores that in column szCol of the player's Alineacion row. It then recomputes Tiempo as
    ''' TiempoSale minus TiempoEntra. szCol is used as a field name as is, so it must name one of
    ''' the three selected columns.
    ''' </summary>
    Public Sub ActualizarTiempo(ByVal bdTmp As DAO.Database, ByVal szCol As String, ByVal iParte As Short, ByVal iMinuto As Short, ByVal iSeg As Short, ByVal iDor As Short, ByVal iCodLv As Short)
        Dim rsTmp As DAO.Recordset
        Dim szSql As String
        Dim iTiempo As Short

        ' Stays 0 if DatosGenerales has no row, and so does the end-of-match time, so the player's
        ' columns are then written as 0.
        iTiempo = 0

        szSql = "SELECT NSegundosTotales, DuracionPartido," & _
                " NSegundos1Parte, NSegundos2Parte, NSegundos3Parte, NSegundos4Parte" & _
                " FROM DatosGenerales"

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        Dim iTiempoFinPartido As Short

        ' Only the first DatosGenerales row is read. Each later part adds the lengths of all
        ' earlier parts: for part 3, minute 4, second 10, with earlier parts of 2700 seconds each,
        ' the result is 2700 + 2700 + 240 + 10 = 5650.
        If rsTmp.EOF = False Then
            Select Case iParte
                Case 1
                    iTiempo = (iMinuto * 60) + iSeg

                Case 2
                    iTiempo = (rsTmp.Fields("NSegundos1Parte").Value + (iMinuto * 60)) + iSeg

                Case 3
                    iTiempo = ((rsTmp.Fields("NSegundos1Parte").Value + rsTmp.Fields("NSegundos2Parte").Value) + (iMinuto * 60)) + iSeg

                Case 4
                    iTiempo = (((rsTmp.Fields("NSegundos1Parte").Value + _
                                 rsTmp.Fields("NSegundos2Parte").Value) + _
                                 rsTmp.Fields("NSegundos3Parte").Value) + _
                                 (iMinuto * 60)) + _
                                 iSeg
                ' A part outside 1 to 4 ignores the clock and yields the full match length, which
                ' is the sum of all four parts.
                Case Else

                    iTiempo = rsTmp.Fields("NSegundos1Parte").Value + _
                                 rsTmp.Fields("NSegundos2Parte").Value + _
                                 rsTmp.Fields("NSegundos3Parte").Value + _
                                 rsTmp.Fields("NSegundos4Parte").Value

            End Select
            ' End-of-match time, which becomes the exit time of a player whose entry time is being
            ' set.
            iTiempoFinPartido = rsTmp.Fields("NSegundos1Parte").Value + rsTmp.Fields("NSegundos2Parte").Value + _
                                     rsTmp.Fields("NSegundos3Parte").Value + rsTmp.Fields("NSegundos4Parte").Value
        End If

        rsTmp.Close()

        ' Dorsal and CodLV are numbers, so they go into the SQL without quotes.
        szSql = "SELECT TiempoEntra, TiempoSale, Tiempo FROM Alineacion WHERE Dorsal = " & Trim$(iDor) & " AND CodLV = " & Trim$(iCodLv)

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsTmp.EOF = False Then
            rsTmp.Edit()
            rsTmp.Fields(szCol).Value = iTiempo
            ' Setting the entry time also resets the exit time to the end of the match. Setting
            ' TiempoSale leaves TiempoEntra as it is. Example: a player entering at 3030 in a
            ' 5400-second match gets Tiempo 2370.
            If szCol = "TiempoEntra" Then
                rsTmp.Fields("TiempoSale").Value = iTiempoFinPartido
            End If
            ' Computed after the assignments above, so it reflects the new value whichever column
            ' szCol named.
            rsTmp.Fields("Tiempo").Value = rsTmp.Fields("TiempoSale").Value - rsTmp.Fields("TiempoEntra").Value

            rsTmp.Update()
        End If

        rsTmp.Close()

    End Sub

    ''' <summary>
    ''' Rewrites CodPuesto and its one-letter Puesto label for operation codes 1, 2 and 3. Select
    ''' Case has no fall-through, so every empty Case leaves the position unchanged. Any other
    ''' operation or code also changes nothing, though the row still goes through Edit and Update.
    ''' </summary>
    Public Sub ActualizarPuesto(ByVal bdTmp As DAO.Database, ByVal CodOperacion As Short, ByVal iDor As Short, _
                                    ByVal iCodLV As Short)
        Dim rsTmp As DAO.Recordset
        Dim szSql As String
        szSql = "SELECT CodPuesto, Puesto FROM Alineacion WHERE Dorsal = " & Trim$(iDor) & " AND CodLV = " & Trim$(iCodLV)
        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsTmp.EOF = False Then
            rsTmp.Edit()
            Select Case CodOperacion
                Case 1 'Retroceso
                    ' Only codes 1 and 2 move here: 1 becomes 3 with label "C", and 2 becomes 4
                    ' with label "K".
                    Select Case rsTmp.Fields("CodPuesto").Value
                        Case 1
                            rsTmp.Fields("CodPuesto").Value = 3 'C
                            rsTmp.Fields("Puesto").Value = "C"
                        Case 2
                            rsTmp.Fields("CodPuesto").Value = 4 'K
                            rsTmp.Fields("Puesto").Value = "K"

                        Case 3
                        Case 4
                        Case 5
                        Case 6
                        Case 7
                        Case 8
                        Case 9
                        Case 10
                        Case 11
                        Case 14
                        Case Else

                    End Select
                Case 2 'Adelanto
                    ' Only code 10 moves, to code 2 with label "J". The stacked empty cases above
                    ' it do not share its body.
                    Select Case rsTmp.Fields("CodPuesto").Value
                        Case 1
                        Case 2
                        Case 3
                        Case 4
                        Case 5
                        Case 6
                        Case 7
                        Case 8
                        Case 9
                        Case 10
                            rsTmp.Fields("CodPuesto").Value = 2
                            rsTmp.Fields("Puesto").Value = "J"
                        Case 11
                        Case 14
                    End Select

                Case 3 'Lateral
                    ' Codes 1 to 4 map to 5 to 8, labelled E, Y, P and Q, and code 10 maps to 14,
                    ' labelled M. The empty cases 5 to 9 leave their codes as they are.
                    Select Case rsTmp.Fields("CodPuesto").Value
                        Case 1
                            rsTmp.Fields("CodPuesto").Value = 5 'E
                            rsTmp.Fields("Puesto").Value = "E"

                        Case 2
                            rsTmp.Fields("CodPuesto").Value = 6
                            rsTmp.Fields("Puesto").Value = "Y"

                        Case 3
                            rsTmp.Fields("CodPuesto").Value = 7
                            rsTmp.Fields("Puesto").Value = "P"

                        Case 4
                            rsTmp.Fields("CodPuesto").Value = 8
                            rsTmp.Fields("Puesto").Value = "Q"

                        Case 5
                        Case 6
                        Case 7
                        Case 8
                        Case 9
                        Case 10
                            rsTmp.Fields("CodPuesto").Value = 14
                            rsTmp.Fields("Puesto").Value = "M"

                        Case 11
                        Case 14
                    End Select
            End Select
            rsTmp.Update()
        End If

        rsTmp.Close()

    End Sub

    ''' <summary>
    ''' Keeps one Tarjeta number per player: code 1 adds 1 and code 2 adds 10, so two code-1 cards
    ''' and one code-2 card read as 12. Code 3 and any other code match no Case, yet the row is
    ''' still edited and saved unchanged.
    ''' </summary>
    Public Sub ActualizarTarjetaEnAlineacion(ByVal bdTmp As DAO.Database, ByVal iCodColor As Short, _
                                ByVal iDor As Short, ByVal iCodlv As Short)
        Dim rsTmp As DAO.Recordset

        Dim szSql As String
        szSql = "SELECT Tarjeta FROM Alineacion WHERE Dorsal = " & Trim$(iDor) & " AND CodLV = " & Trim$(iCodlv)

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsTmp.EOF = False Then
            rsTmp.Edit()
            '1- Amarilla, 2- Roja, 3- Rojo Temporal
            Select Case iCodColor
                Case 1
                    rsTmp.Fields("Tarjeta").Value = rsTmp.Fields("Tarjeta").Value + 1
                Case 2
                    rsTmp.Fields("Tarjeta").Value = rsTmp.Fields("Tarjeta").Value + 10
            End Select
            rsTmp.Update()
        End If
        rsTmp.Close()

    End Sub

    ''' <summary>
    ''' Returns the player's CodPuesto, or 11 when no Alineacion row matches. Callers therefore
    ''' can't tell a missing player from one whose stored code is 11.
    ''' </summary>
    Public Function GetPuestoJugador(ByVal bdTmp As DAO.Database, ByVal iDor As Short, ByVal iCodLV As Short) As Short
        Dim rsTmp As DAO.Recordset
        Dim szSql As String

        szSql = "SELECT CodPuesto FROM Alineacion WHERE Dorsal = " & Trim$(iDor) & " AND CodLV = " & Trim$(iCodLV)

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsTmp.EOF = False Then
            GetPuestoJugador = rsTmp.Fields("CodPuesto").Value
        Else
            'Lo mandamos al banquillo
            GetPuestoJugador = 11
        End If
        rsTmp.Close()

    End Function

    Public Sub RellenarJugadasFlow(ByVal bdTmp As DAO.Database)
        Dim rsTmp, rs As DAO.Recordset
        Dim szSql As String

        ' Only actions flagged UltimaAccion = 1 are visited, and each one sets the count for its
        ' play.
        szSql = "SELECT NOrden, IDJugada FROM Acciones WHERE UltimaAccion = 1"
        rs = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        While rs.EOF = False
            szSql = "SELECT NAcciones FROM JugadasFlow WHERE ID = " & Trim$(rs.Fields("IDJugada").Value)

            rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            If rsTmp.EOF = False Then
                rsTmp.Edit()
                ' NAcciones becomes the flagged action's NOrden plus one, so NOrden 6 gives 7. If
                ' two flagged actions share an IDJugada, the one read last wins.
                rsTmp.Fields("NAcciones").Value = rs.Fields("NOrden").Value + 1
                rsTmp.Update()
            Else
                ' A missing play is logged and skipped rather than inserted, so the loop carries
                ' on.
                Call Mdl_Funciones.WriteLog("No existe en Jugadas Flow la jugada: " & Trim$(rs.Fields("IDJugada").Value), 1)
            End If

            ' Closed on every pass because a new inner recordset is opened for each action.
            rsTmp.Close()
            rs.MoveNext()
        End While
        rs.Close()


    End Sub

    ''' <summary>
    ''' Overwrites only TiempoSale with a second count the caller has already computed. Unlike
    ''' ActualizarTiempo, it leaves Tiempo at its old value.
    ''' </summary>
    Public Sub ActualizarTiempoEnAlineacion(ByVal bdTmp As DAO.Database, ByVal iDor As Short, ByVal iCodlv As Short, ByVal iTiempo As Short)
        Dim rsTmp As DAO.Recordset

        Dim szSql As String
        szSql = "SELECT TiempoSale FROM Alineacion WHERE Dorsal = " & Trim$(iDor) & " AND CodLV = " & Trim$(iCodlv)

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsTmp.EOF = False Then
            rsTmp.Edit()
            rsTmp.Fields("TiempoSale").Value = iTiempo
            rsTmp.Update()
        End If
        rsTmp.Close()
    End Sub


    ''' <summary>
    ''' Rewrites absolute minutes as minutes within the part in four tables by subtracting fixed
    ''' offsets: 45 for part 2, 90 for part 3 and 105 for part 4. For example, minute 97 in part 3
    ''' becomes 7. Seconds are left alone, and the offsets do not come from DatosGenerales. Each
    ''' call subtracts again, so it must run only once per data set.
    ''' </summary>
    Public Sub ArreglarMinutoParte(ByVal bdTmp As DAO.Database)
        Dim rsTmp As DAO.Recordset
        Dim szSql As String

        ' Part 1 rows are filtered out. Parts above 4 are selected but keep their minute.
        szSql = "SELECT Minuto, Segundo, Parte FROM JugadasFlow WHERE Parte > 1"

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        While rsTmp.EOF = False
            rsTmp.Edit()
            Select Case rsTmp.Fields("Parte").Value
                Case 2
                    rsTmp.Fields("Minuto").Value = rsTmp.Fields("Minuto").Value - 45
                Case 3
                    rsTmp.Fields("Minuto").Value = rsTmp.Fields("Minuto").Value - 90
                Case 4
                    rsTmp.Fields("Minuto").Value = rsTmp.Fields("Minuto").Value - 105
            End Select
            rsTmp.Update()
            rsTmp.MoveNext()
        End While
        rsTmp.Close()

        ' Same adjustment for Cambios, keyed on IDParte and MinutoPartido.
        szSql = "SELECT MinutoPartido, SegundoPartido, IDParte FROM Cambios WHERE IDParte > 1"

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        While rsTmp.EOF = False
            rsTmp.Edit()
            Select Case rsTmp.Fields("IDParte").Value
                Case 2
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 45
                Case 3
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 90
                Case 4
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 105
            End Select
            rsTmp.Update()
            rsTmp.MoveNext()
        End While
        rsTmp.Close()

        ' Same adjustment for Tarjeta rows.
        szSql = "SELECT MinutoPartido, SegundoPartido, IDParte FROM Tarjeta WHERE IDParte > 1"

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        While rsTmp.EOF = False
            rsTmp.Edit()
            Select Case rsTmp.Fields("IDParte").Value
                Case 2
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 45
                Case 3
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 90
                Case 4
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 105
            End Select
            rsTmp.Update()
            rsTmp.MoveNext()
        End While
        rsTmp.Close()

        ' Same adjustment for EventoEspecial rows.
        szSql = "SELECT MinutoPartido, SegundoPartido, IDParte FROM EventoEspecial WHERE IDParte > 1"

        rsTmp = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        While rsTmp.EOF = False
            rsTmp.Edit()
            Select Case rsTmp.Fields("IDParte").Value
                Case 2
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 45
                Case 3
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 90
                Case 4
                    rsTmp.Fields("MinutoPartido").Value = rsTmp.Fields("MinutoPartido").Value - 105
            End Select
            rsTmp.Update()
            rsTmp.MoveNext()
        End While
        rsTmp.Close()
    End Sub

End Module
