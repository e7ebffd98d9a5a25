Imports DRATEREX.Modulos_WelrodorLio_2024
Module Modulos_WelrodorLio2024_Motor
    ''' <summary>
    ''' The race grid and the overall grid must each hold at least ten rows, because both loops read
    ''' rows 0 to 9 without checking. The team grid dgvR2 is read only when iModelo is 2, and it may
    ''' be shorter.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(ByVal iModelo As Integer, _
                                                        ByVal idCompe As Integer, _
                                                        ByVal dgvR As DataGridView, _
                                                        ByVal dgvC As DataGridView, _
                                                        ByVal dgvR2 As DataGridView, _
                                                        ByVal iLimiteSup As Integer, _
                                                        ByVal iLimiteInf As Integer, _
                                                        ByVal sFont As String)

        Dim sPosAcumulado As String = ""
        Dim sEquAcumulado As String = ""
        Dim sJugAcumulado As String = ""
        Dim sTpoAcumulado As String = ""
        Dim sPtoAcumulado As String = ""
        Dim idx As Int16 = 0

        ' Each pass adds one cell per column and puts vbCr in front of it once the string is no
        ' longer empty, so grid row i becomes line i+1 of every frame.
        Do
            If sPosAcumulado <> "" Then sPosAcumulado &= vbCr
            sPosAcumulado += dgvR.Rows(idx).Cells("pos").Value

            If sEquAcumulado <> "" Then sEquAcumulado &= vbCr
            sEquAcumulado += dgvR.Rows(idx).Cells("driver").Value

            If sJugAcumulado <> "" Then sJugAcumulado &= vbCr
            sJugAcumulado += dgvR.Rows(idx).Cells("equipo").Value

            If sTpoAcumulado <> "" Then sTpoAcumulado &= vbCr
            sTpoAcumulado += dgvR.Rows(idx).Cells("time").Value

            If sPtoAcumulado <> "" Then sPtoAcumulado &= vbCr
            sPtoAcumulado += dgvR.Rows(idx).Cells("points").Value
            idx += 1
        Loop Until idx > 9

        ' For example, idCompe 7 gives the layer path "GRF_COM_7/CLF_CARRERA".
        PonerLayerActiva("GRF_COM_" & Trim(CStr(idCompe)) & "/CLF_CARRERA")

        activeLayer.TextFrames("CLF_PTO").Contents = sPosAcumulado
        ' The driver column goes to CLF_JUG and the equipo column goes to CLF_EQU, even though the
        ' variable names suggest the opposite.
        activeLayer.TextFrames("CLF_JUG").Contents = sEquAcumulado
        activeLayer.TextFrames("CLF_EQU").Contents = sJugAcumulado
        activeLayer.TextFrames("CLF_TPO").Contents = sTpoAcumulado
        activeLayer.TextFrames("CLF_PUN").Contents = sPtoAcumulado

        ' Every frame uses the same line range, so the bolded rows line up across the columns.
        WelrodorLio_Lineas_en_Negrita("CLF_PTO", 1, iLimiteSup, sFont)
        WelrodorLio_Lineas_en_Negrita("CLF_JUG", 1, iLimiteSup, sFont)
        WelrodorLio_Lineas_en_Negrita("CLF_EQU", 1, iLimiteSup, sFont)
        WelrodorLio_Lineas_en_Negrita("CLF_TPO", 1, iLimiteSup, sFont)
        WelrodorLio_Lineas_en_Negrita("CLF_PUN", 1, iLimiteSup, sFont)

        ' The strings are cleared before the overall grid reuses them. That classification has no
        ' time column, so CLF_TPO is left untouched on that layer.
        sPosAcumulado = ""
        sJugAcumulado = ""
        sEquAcumulado = ""
        sTpoAcumulado = ""
        sPtoAcumulado = ""
        idx = 0

        Do
            If sPosAcumulado <> "" Then sPosAcumulado &= vbCr
            sPosAcumulado += dgvC.Rows(idx).Cells("pos").Value

            If sEquAcumulado <> "" Then sEquAcumulado &= vbCr
            sEquAcumulado += dgvC.Rows(idx).Cells("driver").Value

            If sJugAcumulado <> "" Then sJugAcumulado &= vbCr
            sJugAcumulado += dgvC.Rows(idx).Cells("equipo").Value

            If sPtoAcumulado <> "" Then sPtoAcumulado &= vbCr
            sPtoAcumulado += dgvC.Rows(idx).Cells("points").Value
            idx += 1
        Loop Until idx > 9

        PonerLayerActiva("GRF_COM_" & Trim(CStr(idCompe)) & "/CLF_GENERAL")

        activeLayer.TextFrames("CLF_PTO").Contents = sPosAcumulado
        activeLayer.TextFrames("CLF_JUG").Contents = sEquAcumulado
        activeLayer.TextFrames("CLF_EQU").Contents = sJugAcumulado
        activeLayer.TextFrames("CLF_PUN").Contents = sPtoAcumulado

        WelrodorLio_Lineas_en_Negrita("CLF_PTO", 1, iLimiteSup, sFont)
        WelrodorLio_Lineas_en_Negrita("CLF_JUG", 1, iLimiteSup, sFont)
        WelrodorLio_Lineas_en_Negrita("CLF_EQU", 1, iLimiteSup, sFont)
        WelrodorLio_Lineas_en_Negrita("CLF_PUN", 1, iLimiteSup, sFont)

        ' Only model 2 fills a third layer, CLF_GENERAL_ESC, with team standings.
        If iModelo = 2 Then

            Dim iLimiteR2 As Int16 = 9
            ' The limit is clamped to the rows that exist. With 6 rows the loop runs 0 to 5; with
            ' 0 rows the limit is -1, the loop never runs, and the frames receive empty strings.
            If dgvR2.Rows.Count < 10 Then
                iLimiteR2 = dgvR2.Rows.Count - 1
            End If

            sPosAcumulado = ""
            sEquAcumulado = ""
            sPtoAcumulado = ""

            For idx = 0 To iLimiteR2
                If sPosAcumulado <> "" Then sPosAcumulado &= vbCr
                sPosAcumulado += dgvR2.Rows(idx).Cells("pos").Value

                If sEquAcumulado <> "" Then sEquAcumulado &= vbCr
                sEquAcumulado += dgvR2.Rows(idx).Cells("equipo").Value

                If sPtoAcumulado <> "" Then sPtoAcumulado &= vbCr
                sPtoAcumulado += dgvR2.Rows(idx).Cells("points").Value
            Next


            PonerLayerActiva("GRF_COM_" & Trim(CStr(idCompe)) & "/CLF_GENERAL_ESC")

            activeLayer.TextFrames("CLF_PTO").Contents = sPosAcumulado
            activeLayer.TextFrames("CLF_EQU").Contents = sEquAcumulado
            activeLayer.TextFrames("CLF_PUN").Contents = sPtoAcumulado

            WelrodorLio_Lineas_en_Negrita("CLF_PTO", 1, iLimiteSup, sFont)
            WelrodorLio_Lineas_en_Negrita("CLF_EQU", 1, iLimiteSup, sFont)
            WelrodorLio_Lineas_en_Negrita("CLF_PUN", 1, iLimiteSup, sFont)
        End If

    End Sub

    Function CalculoDiferenciaTiempos(ByVal iH1 As Integer, _
                               ByVal iM1 As Integer, _
                               ByVal iS1 As Integer, _
                               ByVal iD1 As Integer, _
                               ByVal iH2 As Integer, _
                               ByVal iM2 As Integer, _
                               ByVal iS2 As Integer, _
                               ByVal iD2 As Integer, _
                               ByVal nVueltas As Integer) As String

        Dim sDiferencia As String

        ' A nonzero lap count means the driver was lapped, so laps are shown and the clock values
        ' are ignored.
        If nVueltas = 0 Then

            '--- Calculo Diferencias tiempo, como longs
            Dim RTotMilli_Tpo1 As Long = iH1 * 3600 * 1000 + iM1 * 60 * 1000 + iS1 * 1000 + iD1
            ' Both times are converted to milliseconds, with iD taken as milliseconds, and the
            ' first is subtracted from the second. For example, 1:02:03.450 and 1:02:05.100 give
            ' 3723450 and 3725100, so the gap is 1650.
            Dim RTotMilli_Tpo2 As Long = iH2 * 3600 * 1000 + iM2 * 60 * 1000 + iS2 * 1000 + iD2 - RTotMilli_Tpo1

            Dim sSegundos1 As String = Trim(CStr(RTotMilli_Tpo2 \ 1000))
            ' The "000" format pads the remainder, so 1650 gives "1" and "650", and 50 ms would
            ' give "050". The result here is "+1.650s".
            Dim sMilesimas1 As String = Trim(Format(RTotMilli_Tpo2 Mod 1000, "000"))

            sDiferencia = "+" & Trim(sSegundos1) & "." & Trim(sMilesimas1) & "s"
        Else
            ' For example, 2 laps gives "+2 vueltas".
            sDiferencia = "+" & Trim(CStr(nVueltas)) & " " & Trim("vueltas")
        End If

        CalculoDiferenciaTiempos = sDiferencia

    End Function

    Function GetPuntosPilotoJornada(ByVal idCompe As Integer, _
                                    ByVal idPiloto As Integer, _
                                    ByVal Jornada As Integer) As String

        Dim sqlTmp As String = "SELECT SUM(Puntos), SUM(PuntosVR) FROM ClasificacionPruebas"
        sqlTmp += " WHERE idcompe = " & Trim(CStr(idCompe))
        sqlTmp += "   AND idJugador  = " & Trim(CStr(idPiloto))
        sqlTmp += "   AND Jornada = " & Trim(CStr(Jornada))
        ' This excludes every prueba numbered 100 or above, not only prueba 100.
        sqlTmp += "   AND idPruebaUnico       < 100"  '  La prueba 100 no es puntuable

        Dim dt As New DataTable
        Dim Puntos As Integer

        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            ' If the query fails, the SQL and the error are shown and "0" is returned.
            Return ("0")
        End Try

        ' SUM yields NULL when no rows match, which becomes 0 here. Only the first column, Puntos,
        ' is used.
        Puntos = If(IsDBNull(dt.Rows(0)(0)), 0, CInt(dt.Rows(0)(0)))
        ' Points are stored in tenths and shown with a comma decimal. For example, 125 becomes
        ' "12,5", and 120 becomes "12" with no decimal part.
        Dim sFinal As String = Trim(CStr(Puntos \ 10))

        If Puntos Mod 10 > 0 Then
            sFinal &= "," & Trim(CStr(Puntos Mod 10))
        End If


        '--- Cerramos el dataset ---
        dt = Nothing

        Return (sFinal)

    End Function
End Module
