' Partial module of shared helpers that work on DAO match databases and the global sJugada action
' array. One routine resets the single DatosGenerales record, and another copies the latest
' Tarjeta row with a new colour and cause. GetOrigenRemate walks backwards through sJugada to
' classify where a shot came from; it calls GetOrigenJugada, which reads the start code and
' goalkeeper from JugadasFlow and returns the goalkeeper through a ByRef argument. The remaining
' helpers build a "POL_" database path, append to a log file and fill the phase-title array.
Partial Module Mdl_Funciones

    ''' <summary>
    ''' Edits only the first row the query returns. An empty DatosGenerales table leaves the
    ''' database untouched, and the recordset is still closed.
    ''' </summary>
    Public Sub ActualizarDatosGeneralesDeFicha(ByVal bdPartido As DAO.Database)
        Dim sSql As String
        Dim rs As DAO.Recordset
        sSql = "SELECT * FROM DatosGenerales"
        rs = bdPartido.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rs.EOF Then
            rs.Edit()
            rs.Fields("LSis").Value = 21
            rs.Fields("VSis").Value = 21
            rs.Fields("Flow").Value = 0
            rs.Fields("TipoPartido").Value = 0
            rs.Fields("VersionPrograma").Value = "Versión CRR (Elvitra)"
            ' The third and fourth parts get 900 seconds only when strEstado.Time is above 105.
            ' For example, Time 120 gives 2760/2760/900/900, while Time 105 or 90 gives
            ' 2760/2760/0/0.
            If strEstado.Time > 105 Then
                rs.Fields("NSegundos1Parte").Value = 2760
                rs.Fields("NSegundos2Parte").Value = 2760
                rs.Fields("NSegundos3Parte").Value = 900
                rs.Fields("NSegundos4Parte").Value = 900
            Else
                rs.Fields("NSegundos1Parte").Value = 2760
                rs.Fields("NSegundos2Parte").Value = 2760
                rs.Fields("NSegundos3Parte").Value = 0
                rs.Fields("NSegundos4Parte").Value = 0
            End If
            rs.Fields("TJuegoParado").Value = 0
            rs.Fields("TPosesionLocal").Value = 0
            rs.Fields("TPosesionVisitante").Value = 0
            rs.Fields("NPosesionesLocal").Value = 0
            rs.Fields("NPosesionesVisitante").Value = 0
            rs.Fields("NJugadasLocal").Value = 0
            rs.Fields("NJugadasVisitante").Value = 0
            rs.Update()
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Adds one Tarjeta row that copies the identifying fields of the row with the highest ID.
    ''' CodColor and CodCausa are replaced by the arguments. When the table is empty, nothing is
    ''' added.
    ''' </summary>
    Public Sub DuplicarDatosTarjeta(ByVal bdTmp As DAO.Database, ByVal iCodColor As Short, ByVal iReason As Short)
        Dim sSql As String
        Dim rs As DAO.Recordset
        Dim rtarj As DAO.Recordset
        Dim i As Short

        sSql = "SELECT * FROM Tarjeta ORDER BY ID Desc"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rs.EOF Then
            sSql = "SELECT * FROM Tarjeta"
            rtarj = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            rtarj.AddNew()

            ' Starts at index 1, so field 0 is never written here. Every other column is preset to
            ' "" for text and memo fields and to 0 for all other types, so no column stays unset
            ' before the chosen fields are copied over.
            For i = 1 To rtarj.Fields.Count - 1
                If rtarj.Fields(i).Type = DAO.DataTypeEnum.dbText Or rtarj.Fields(i).Type = DAO.DataTypeEnum.dbMemo Then
                    rtarj.Fields(i).Value = ""
                Else
                    rtarj.Fields(i).Value = 0
                End If
            Next

            ' rs sits on the highest-ID row because the first query sorts by ID descending.
            rtarj.Fields("Time").Value = rs.Fields("Time").Value
            rtarj.Fields("IDParte").Value = rs.Fields("IDParte").Value
            rtarj.Fields("MinutoPartido").Value = rs.Fields("MinutoPartido").Value
            rtarj.Fields("SegundoPartido").Value = rs.Fields("SegundoPartido").Value
            rtarj.Fields("CodLV").Value = rs.Fields("CodLV").Value
            rtarj.Fields("Equipo").Value = rs.Fields("Equipo").Value
            rtarj.Fields("NumJug").Value = rs.Fields("NumJug").Value
            rtarj.Fields("CodColor").Value = iCodColor
            rtarj.Fields("CodReceptorTarjeta").Value = rs.Fields("CodReceptorTarjeta").Value
            rtarj.Fields("CodCausa").Value = iReason
            rtarj.Update()
            rtarj.Close()

        End If

        rs.Close()

    End Sub

    ''' <summary>
    ''' Puts "POL_" in front of the file-name part only. For example, "C:\datos\p1.mdb" becomes
    ''' "C:\datos\POL_p1.mdb", and "p1.mdb" becomes "POL_p1.mdb".
    ''' </summary>
    Public Function GetBasePOlName(ByVal sNbBasePartido As String) As String
        Dim Iend As Short

        Iend = InStrRev(sNbBasePartido, "\")
        ' InStrRev returns 0 when there is no backslash, and If treats 0 as False.
        If Iend Then
            GetBasePOlName = Mid$(sNbBasePartido, 1, Iend) & "POL_" & Mid$(sNbBasePartido, Iend + 1)
        Else
            GetBasePOlName = "POL_" & sNbBasePartido
        End If

    End Function

    ''' <summary>
    ''' Returns the A1 code for action iNAccion and also stores it in sJugada(iNAccion).iA1. The
    ''' team of sJugada(0) is the reference team. The code is chosen from iRes, from team changes,
    ''' from the JugadasFlow start code and from iAcc/iDor of up to three earlier actions.
    ''' </summary>
    Public Function GetOrigenRemate(ByVal bdTmp As DAO.Database, ByVal iNAccion As Short, ByVal idJug As Short) As Short
        Dim A1 As Short
        Dim iPortero As Short
        Dim iCodEqLocal As Short
        iCodEqLocal = sJugada(0).iCodEq
        ' When iRes is 64, the result is 5 if the team matches sJugada(0) and 4 otherwise, with no
        ' database lookup.
        If sJugada(iNAccion).iRes = 64 Then
            If sJugada(iNAccion).iCodEq = iCodEqLocal Then
                A1 = 5
                sJugada(iNAccion).iA1 = A1
            Else
                A1 = 4
                sJugada(iNAccion).iA1 = A1
            End If
        Else
            '5-->Final contrario AS
            '4-->Final propio AS
            '3-->Reinicio Local
            '2-->Jugada Normal
            '1-->Recuperacion
            '6-->Despeje el Portero
            '7-->Tiro Libre Lateral Real
            '8-->Despeje Fondo (A5)
            '9-->Despeje Fondo (A6)
            '10-->ReinicioVisit
            '11-->Entrada de Banda
            If sJugada(iNAccion).iCodEq <> iCodEqLocal Then
                ' For any other iRes, an action by a team other than sJugada(0)'s gives 5 without
                ' a lookup.
                A1 = 5
                sJugada(iNAccion).iA1 = 5
            Else
                A1 = 2
                Dim IAUX As Short
                ' Also fills iPortero by reference, which the iAcc 13 test further down compares
                ' against iCc.
                IAUX = GetOrigenJugada(bdTmp, idJug, iPortero)
                ' For the first action, A1 depends only on the start code: 6 gives 3, 4 gives 7, 3
                ' gives 9, 2 or 7 gives 12, and anything else gives 6. That includes the 11
                ' returned when no JugadasFlow row exists.
                If iNAccion = 0 Then
                    Select Case IAUX
                        Case 6
                            A1 = 3
                        Case 4
                            A1 = 7
                        Case 3
                            A1 = 9
                        Case 2, 7
                            A1 = 12
                        Case Else
                            A1 = 6
                    End Select
                Else
                    ' Any change of team from the previous action gives 4, whatever the start code
                    ' is.
                    If sJugada(iNAccion - 1).iCodEq <> sJugada(iNAccion).iCodEq Then
                        A1 = 4
                    Else
                        ' The second action uses a different map: 3 gives 10 and 1 gives 11. A
                        ' start code of 4 becomes 8 when the previous iAcc is 9 or 18. A start
                        ' code of 5 gives 1 for a different iDor and 2 for the same one, and the
                        ' default is 1.
                        If iNAccion = 1 Then
                            Select Case IAUX
                                Case 6
                                    A1 = 3
                                Case 4
                                    If sJugada(iNAccion - 1).iAcc = 9 Or sJugada(iNAccion - 1).iAcc = 18 Then
                                        A1 = 8
                                    Else
                                        A1 = 7
                                    End If
                                Case 3
                                    A1 = 10
                                Case 2, 7
                                    A1 = 12
                                Case 1
                                    A1 = 11
                                Case 5
                                    If sJugada(iNAccion).iDor <> sJugada(iNAccion - 1).iDor Then
                                        A1 = 1
                                    Else
                                        A1 = 2
                                    End If
                                Case Else
                                    A1 = 1
                            End Select
                        Else
                            ' From the third action on, indices iNAccion-1 and iNAccion-2 exist. A
                            ' different iDor from the previous action gives 1, or 13 when the
                            ' previous iDor is 999.
                            If sJugada(iNAccion - 1).iDor <> sJugada(iNAccion).iDor Then
                                If sJugada(iNAccion - 1).iDor = 999 Then
                                    A1 = 13
                                Else
                                    A1 = 1
                                End If
                            Else
                                ' When the previous iAcc is 15 or 16, the result is 1 if the
                                ' action two back has iAcc below 12 or between 21 and 29.
                                ' Otherwise the result is 4, because values below 12 were already
                                ' taken by the first test.
                                If sJugada(iNAccion - 1).iAcc = 16 Or sJugada(iNAccion - 1).iAcc = 15 Then
                                    If sJugada(iNAccion - 2).iAcc < 12 Or (sJugada(iNAccion - 2).iAcc > 20 And sJugada(iNAccion - 2).iAcc < 30) Then
                                        A1 = 1
                                    Else
                                        If sJugada(iNAccion - 2).iAcc < 12 Then
                                            A1 = 2
                                        Else
                                            A1 = 4
                                        End If
                                    End If
                                Else
                                    ' 2 is the default. It becomes 1 below when an earlier action
                                    ' has iAcc below 12 and an iDor different from the previous
                                    ' action's.
                                    A1 = 2
                                    If sJugada(iNAccion - 1).iAcc = 17 Or sJugada(iNAccion - 1).iAcc = 14 Then
                                        If sJugada(iNAccion - 2).iAcc < 12 And Not (sJugada(iNAccion - 1).iDor = sJugada(iNAccion - 2).iDor) Then
                                            A1 = 1
                                        End If
                                    Else
                                        ' AndAlso skips the goalkeeper comparison when the
                                        ' previous iAcc is not 13.
                                        If sJugada(iNAccion - 1).iAcc = 13 AndAlso (sJugada(iNAccion - 1).iCc = iPortero) Then
                                            If sJugada(iNAccion - 2).iAcc < 12 And Not (sJugada(iNAccion - 1).iDor = sJugada(iNAccion - 2).iDor) Then
                                                A1 = 1
                                            Else
                                                If sJugada(iNAccion - 2).iAcc = 17 Or sJugada(iNAccion - 2).iAcc = 14 Then
                                                    ' Guards the iNAccion-3 index, which needs at least
                                                    ' four actions.
                                                    If iNAccion >= 3 Then
                                                        If sJugada(iNAccion - 3).iAcc < 12 And Not (sJugada(iNAccion - 1).iDor = sJugada(iNAccion - 3).iDor) Then
                                                            A1 = 1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            End If

                        End If

                    End If

                End If


            End If

        End If

        ' Writes A1 back on every path, including the iRes 64 paths that had already stored it.
        sJugada(iNAccion).iA1 = A1
        GetOrigenRemate = A1
    End Function

    ''' <summary>
    ''' Returns the CodInicio of the JugadasFlow row whose ID is iJug, and sets iPortero from that
    ''' row. When no row matches, it returns 11 and sets iPortero to 0.
    ''' </summary>
    Public Function GetOrigenJugada(ByVal bdtmp As DAO.Database, ByVal iJug As Short, ByRef iPortero As Short) As Short
        Dim rs As DAO.Recordset
        Dim sSql As String

        sSql = "SELECT CodInicio, Portero FROM JugadasFlow WHERE ID = " & Trim(iJug)
        rs = bdtmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rs.EOF Then
            GetOrigenJugada = rs.Fields("CodInicio").Value
            iPortero = rs.Fields("Portero").Value
        Else
            GetOrigenJugada = 11
            iPortero = 0
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Appends one timestamped line per call. The file name ends in lCodCSel padded to five digits,
    ''' so 42 gives "_00042.log". The log directory is created first if it is missing, and file
    ''' number 10 is opened and closed within the call.
    ''' </summary>
    Public Sub WriteLog_Plantillas(ByVal Texto As String)
        Dim Ahora
        Dim strFileName As String
        Ahora = TimeOfDay
        strFileName = DiscoBase & "\drasara\log\PrivoTec_plantillas_" & String.Format("{0:00000}", lCodCSel) & ".log"
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then
            MkDir(DiscoBase & "\drasara\log")
        End If
        FileOpen(10, strFileName, OpenMode.Append)
        PrintLine(10, sFechaHoy & " - " & Trim(Ahora) & " - " & Maquina & " ... " & Texto)
        FileClose(10)
    End Sub
    ''' <summary>
    ''' Indexes run in reverse order: 1 is the final, 4 is the round of sixteen, 10 is the first
    ''' round, and 0 is left empty.
    ''' </summary>
    Public Sub Cargar_Titulos_Fases()
        Array_Titulos_Fases(10) = "1ª Ronda"
        Array_Titulos_Fases(9) = "2ª Ronda"
        Array_Titulos_Fases(8) = "3ª Ronda"
        Array_Titulos_Fases(7) = "4ª Ronda"
        Array_Titulos_Fases(6) = "5ª Ronda"
        Array_Titulos_Fases(5) = "6ª Ronda"
        Array_Titulos_Fases(4) = "Octavos"
        Array_Titulos_Fases(3) = "Cuartos"
        Array_Titulos_Fases(2) = "Semifinales"
        Array_Titulos_Fases(1) = "Final"
        Array_Titulos_Fases(0) = ""
    End Sub
End Module
