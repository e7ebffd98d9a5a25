' Fills named text frames in the active Illustrator document from DataGridView data: matchday
' player rankings with their summary figures, and the quiniela with its sign marks, plus a utility
' that renames and relocates the quiniela sign items. Every writer chooses a layer with
' PonerLayerActiva and then reads or changes items through the module-level activeLayer, so which
' layer is active decides where each write lands. Items are always found by name, built from a
' prefix, a sign and a 1-based row number, so the Illustrator template must use exactly those
' names.
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports Illustrator
Imports QUABEFEN

Module Modulos_WelrodorLio_2024_Futbol

    ''' <summary>
    ''' Has an empty body, so a call changes neither the grid nor the document.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Resultados_Liga(dgv_RES As DataGridView, idCompe As Integer)


    End Sub

    ''' <summary>
    ''' Fills the goals, assists, PAR and optional FAL rankings, then the summary frames, from
    ''' dgvCifras rows 0, 1, 3 and 4; iNroJugadores sets how many lines each ranking gets and
    ''' iNroJugadoresNegrita how many of the top lines are bolded.
    ''' </summary>
    Public Sub WelrodorLio_RellenarDatosJornada(dgv_GOL_JUG_ACU As DataGridView, dgv_ASI_JUG_ACU As DataGridView, dgv_PAR_JUG_ACU As DataGridView, dgv_FAL_JUG_ACU As DataGridView, dgvCifras As DataGridView, iNroJugadores As Integer, iNroJugadoresNegrita As Integer, iModelo As Integer)
        ' Prepara los datos de la jornada en los 4 ranking. 

        ' Pone layer activa
        PonerLayerActiva("GRF_DATOS_JOR/DATOS")

        ' The layer must be chosen first, because RellenarRankigDesdeDG writes to whatever
        ' activeLayer currently is and sets no layer itself.
        RellenarRankigDesdeDG(dgv_GOL_JUG_ACU, "GOL", iNroJugadores, iNroJugadoresNegrita, iModelo)
        RellenarRankigDesdeDG(dgv_ASI_JUG_ACU, "ASI", iNroJugadores, iNroJugadoresNegrita, iModelo)
        RellenarRankigDesdeDG(dgv_PAR_JUG_ACU, "PAR", iNroJugadores, iNroJugadoresNegrita, iModelo)

        ' Passing Nothing for the FAL grid leaves the FAL frames untouched, while the other three
        ' rankings are always filled.
        If Not IsNothing(dgv_FAL_JUG_ACU) Then
            RellenarRankigDesdeDG(dgv_FAL_JUG_ACU, "FAL", iNroJugadores, iNroJugadoresNegrita, iModelo)
        End If

        'Cifras
        'filas		        TOTAL	MAX_JOR	MIN_JOR	MAX_TOTAL	MIN_TOTAL

        activeLayer.TextFrames("JOR_GOLES").Contents = Trim(dgvCifras.Item("TOTAL", 0).Value)
        ' MAX_JOR and MIN_JOR values get a J prefix, so a cell holding 12 shows as J12, while the
        ' TOTAL and MAX_TOTAL values are shown as they are.
        activeLayer.TextFrames("GOLES_MAX_JOR").Contents = "J" & Trim(dgvCifras.Item("MAX_JOR", 0).Value)
        activeLayer.TextFrames("GOLES_MIN_JOR").Contents = "J" & Trim(dgvCifras.Item("MIN_JOR", 0).Value)
        activeLayer.TextFrames("GOLES_MAX_NUM").Contents = Trim(dgvCifras.Item("MAX_TOTAL", 0).Value)
        ' The MIN_TOTAL value goes to an X_ frame rather than a *_MIN_NUM frame; the same pattern
        ' repeats for each block below.
        activeLayer.TextFrames("X_GO").Contents = Trim(dgvCifras.Item("MIN_TOTAL", 0).Value)

        'Remates
        activeLayer.TextFrames("JOR_REMATES").Contents = Trim(dgvCifras.Item("TOTAL", 1).Value)
        activeLayer.TextFrames("REMATES_MAX_JOR").Contents = "J" & Trim(dgvCifras.Item("MAX_JOR", 1).Value)
        activeLayer.TextFrames("REMATES_MIN_JOR").Contents = "J" & Trim(dgvCifras.Item("MIN_JOR", 1).Value)
        activeLayer.TextFrames("REMATES_MAX_NUM").Contents = Trim(dgvCifras.Item("MAX_TOTAL", 1).Value)
        activeLayer.TextFrames("X_RE").Contents = Trim(dgvCifras.Item("MIN_TOTAL", 1).Value)

        '# TAMARILLAS:
        activeLayer.TextFrames("JOR_TAMARILLAS").Contents = Trim(dgvCifras.Item("TOTAL", 3).Value)
        ' Jumps from row 1 to row 3, so row 2 of dgvCifras is not shown by this method.
        activeLayer.TextFrames("TAMARILLAS_MAX_JOR").Contents = "J" & Trim(dgvCifras.Item("MAX_JOR", 3).Value)
        activeLayer.TextFrames("TAMARILLAS_MIN_JOR").Contents = "J" & Trim(dgvCifras.Item("MIN_JOR", 3).Value)
        activeLayer.TextFrames("TAMARILLAS_MAX_NUM").Contents = Trim(dgvCifras.Item("MAX_TOTAL", 3).Value)
        activeLayer.TextFrames("X_TA").Contents = Trim(dgvCifras.Item("MIN_TOTAL", 3).Value)

        '# TROJAS:
        activeLayer.TextFrames("JOR_TROJAS").Contents = Trim(dgvCifras.Item("TOTAL", 4).Value)
        activeLayer.TextFrames("TROJAS_MAX_JOR").Contents = "J" & Trim(dgvCifras.Item("MAX_JOR", 4).Value)
        activeLayer.TextFrames("TROJAS_MIN_JOR").Contents = "J" & Trim(dgvCifras.Item("MIN_JOR", 4).Value)
        activeLayer.TextFrames("TROJAS_MAX_NUM").Contents = Trim(dgvCifras.Item("MAX_TOTAL", 4).Value)
        activeLayer.TextFrames("X_TR").Contents = Trim(dgvCifras.Item("MIN_TOTAL", 4).Value)

    End Sub


    ''' <summary>
    ''' Writes one ranking into the frames sCon_PTO, sCon_JUG, sCon_NUM and sCon_PRO, with one line
    ''' per player taken from the grid columns JUG, TOT and PRO_PJ, then bolds the first
    ''' iNroPtosEnNegrita lines.
    ''' </summary>
    Public Sub RellenarRankigDesdeDG(ByVal dgv1 As DataGridView, ByVal sCon As String, ByVal iNroJug As Integer, ByVal iNroPtosEnNegrita As Integer, ByVal iModelo As Integer)

        Dim sPTOS As String = ""
        Dim sJUG As String = ""
        Dim sNUM As String = ""
        Dim sPRO As String = ""

        Try
            ' Reads rows 0 to iNroJug-1 by index. If the grid has fewer rows, the first missing
            ' row throws and the Catch writes what was gathered; for example, iNroJug = 10 with 7
            ' rows gives 7 lines.
            For x As Integer = 0 To iNroJug - 1

                ' Chr(13) is added only before the second and later entries, so the frame gets
                ' separate lines with no trailing empty one.
                If sPTOS <> "" Then sPTOS &= Chr(13)
                ' Position numbers come from the loop counter, not the grid, so they are always 1,
                ' 2, 3… in row order.
                sPTOS &= Trim(x + 1)

                If sJUG <> "" Then sJUG &= Chr(13)
                sJUG &= Trim(dgv1.Item("JUG", x).Value)

                If sNUM <> "" Then sNUM &= Chr(13)
                sNUM &= Trim(dgv1.Item("TOT", x).Value)

                If sPRO <> "" Then sPRO &= Chr(13)
                sPRO &= Trim(dgv1.Item("PRO_PJ", x).Value)

            Next

            activeLayer.TextFrames(sCon & "_PTO").Contents = sPTOS
            activeLayer.TextFrames(sCon & "_JUG").Contents = sJUG
            activeLayer.TextFrames(sCon & "_NUM").Contents = sNUM
            ' With iModelo 5 the PRO frame is never read or written, and it is not bolded below.
            If iModelo <> 5 Then activeLayer.TextFrames(sCon & "_PRO").Contents = sPRO
        Catch ex As Exception
            activeLayer.TextFrames(sCon & "_PTO").Contents = sPTOS
            activeLayer.TextFrames(sCon & "_JUG").Contents = sJUG
            activeLayer.TextFrames(sCon & "_NUM").Contents = sNUM
            If iModelo <> 5 Then activeLayer.TextFrames(sCon & "_PRO").Contents = sPRO
        End Try

        ' The bolding runs outside the Try, after the frames hold their text; the count and font
        ' name are the same for all four frames.
        WelrodorLio_Lineas_en_Negrita(sCon & "_JUG", 1, iNroPtosEnNegrita, "MarcinAntiqueBNarrow-Bold")
        WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas(sCon & "_PTO", 1, iNroPtosEnNegrita, "MarcinAntiqueBNarrow-Bold")
        WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas(sCon & "_NUM", 1, iNroPtosEnNegrita, "MarcinAntiqueBNarrow-Bold")
        If iModelo <> 5 Then WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas(sCon & "_PRO", 1, iNroPtosEnNegrita, "MarcinAntiqueBNarrow-Bold")

    End Sub

    ''' <summary>
    ''' Lists match numbers and fixtures on the QUINIELA layer, then sets each sign cell on
    ''' QUINIELA/SIM_NEGROS by keeping or deleting the SI_, DSI_ and RN_ items named sign_row.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Quiniela_2024(dgv1 As DataGridView)
        'LA QUINIELA VUELVE A ESTAR COMO ANTES NO PONER LO DEL RECUADRO ROJO. COLOCAR TODOS LOS SIGNOS.

        ' Pone layer activa
        PonerLayerActiva("QUINIELA")

        Dim fila As Short

        Dim sPTOS As String = ""
        Dim sQUI As String = ""

        ' Each grid row becomes one line in QUI_PTO and QUI_EQU, with rows joined by Chr(13).
        For fila = 0 To dgv1.Rows.Count - 1
            If sPTOS <> "" Then sPTOS &= Chr(13)
            sPTOS &= Trim(dgv1.Item("ORDEN", fila).Value)

            If sQUI <> "" Then sQUI &= Chr(13)
            sQUI &= Trim(dgv1.Item("PARTIDO", fila).Value)
        Next

        activeLayer.TextFrames("QUI_PTO").Contents = sPTOS
        activeLayer.TextFrames("QUI_EQU").Contents = sQUI

        ' The sign items live on a sublayer, so the layer is switched before any of them is looked
        ' up.
        PonerLayerActiva("QUINIELA/SIM_NEGROS")

        For fila = 0 To dgv1.Rows.Count - 1


            ' Row index 14, the fifteenth match, is handled separately. A non-empty SIGNO1 cell is
            ' copied as written instead of a fixed "1", and an empty one removes all three items
            ' for that cell.
            If fila = 14 Then
                If Trim(dgv1.Item("SIGNO1", fila).Value) <> "" Then
                    activeLayer.TextFrames("SI_1_" & Trim(fila + 1)).Contents = Trim(dgv1.Item("SIGNO1", fila).Value)
                    activeLayer.PageItems("DSI_1_" & Trim(fila + 1)).Delete()
                Else
                    activeLayer.PageItems("DSI_1_" & Trim(fila + 1)).Delete()
                    activeLayer.PageItems("SI_1_" & Trim(fila + 1)).Delete()
                    activeLayer.PageItems("RN_1_" & Trim(fila + 1)).Delete()
                End If
            Else
                ' For other rows, a marked cell keeps SI_ with "1" and RN_, and deletes DSI_. An
                ' unmarked cell puts "1" in DSI_ and deletes SI_ and RN_, so exactly one of SI_ or
                ' DSI_ remains.
                If Trim(dgv1.Item("SIGNO1", fila).Value) <> "" Then
                    activeLayer.TextFrames("SI_1_" & Trim(fila + 1)).Contents = "1"
                    activeLayer.PageItems("DSI_1_" & Trim(fila + 1)).Delete()
                Else
                    activeLayer.TextFrames("DSI_1_" & Trim(fila + 1)).Contents = "1"
                    activeLayer.PageItems("SI_1_" & Trim(fila + 1)).Delete()
                    activeLayer.PageItems("RN_1_" & Trim(fila + 1)).Delete()
                End If
            End If
        Next
        ' Because items are deleted, every loop expects a fresh template in which all three items
        ' still exist for each row; rerunning on the same document would look up names already
        ' removed.
        For fila = 0 To dgv1.Rows.Count - 1


            If fila = 14 Then
                ' For the fifteenth match the X cell always shows "-" in SI_X_15 and deletes
                ' DSI_X_15, whatever SIGNOX holds; RN_X_15 is kept.
                activeLayer.TextFrames("SI_X_" & Trim(fila + 1)).Contents = "-"
                activeLayer.PageItems("DSI_X_" & Trim(fila + 1)).Delete()
            Else
                ' Example: fila 3 with SIGNOX "X" sets SI_X_4 to "X", deletes DSI_X_4 and keeps
                ' RN_X_4.
                If Trim(dgv1.Item("SIGNOX", fila).Value) <> "" Then
                    activeLayer.TextFrames("SI_X_" & Trim(fila + 1)).Contents = "X"
                    activeLayer.PageItems("DSI_X_" & Trim(fila + 1)).Delete()
                Else
                    activeLayer.TextFrames("DSI_X_" & Trim(fila + 1)).Contents = "X"
                    activeLayer.PageItems("SI_X_" & Trim(fila + 1)).Delete()
                    activeLayer.PageItems("RN_X_" & Trim(fila + 1)).Delete()
                End If
            End If
        Next
        ' The 2 column follows the same rules as the 1 column, including the special handling of
        ' row index 14.
        For fila = 0 To dgv1.Rows.Count - 1


            If fila = 14 Then
                If Trim(dgv1.Item("SIGNO2", fila).Value) <> "" Then
                    activeLayer.TextFrames("SI_2_" & Trim(fila + 1)).Contents = Trim(dgv1.Item("SIGNO2", fila).Value)
                    activeLayer.PageItems("DSI_2_" & Trim(fila + 1)).Delete()
                Else
                    activeLayer.PageItems("DSI_2_" & Trim(fila + 1)).Delete()
                    activeLayer.PageItems("SI_2_" & Trim(fila + 1)).Delete()
                    activeLayer.PageItems("RN_2_" & Trim(fila + 1)).Delete()
                End If
            Else
                If Trim(dgv1.Item("SIGNO2", fila).Value) <> "" Then
                    activeLayer.TextFrames("SI_2_" & Trim(fila + 1)).Contents = "2"
                    activeLayer.PageItems("DSI_2_" & Trim(fila + 1)).Delete()
                Else
                    activeLayer.TextFrames("DSI_2_" & Trim(fila + 1)).Contents = "2"
                    activeLayer.PageItems("SI_2_" & Trim(fila + 1)).Delete()
                    activeLayer.PageItems("RN_2_" & Trim(fila + 1)).Delete()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Swaps item names on QUINIELA/SIM_NEGROS from SI_row_sign to the SI_sign_row form that
    ''' WelrodorLio_Rellenar_Quiniela_2024 looks up, for rows 1 to 15 and signs 1, X and 2. It then
    ''' renames the row-1 items on each sublayer SIM_NEGROS1 to SIM_NEGROS15 and moves them to the
    ''' PRB layer.
    ''' </summary>
    Public Sub Renombrar_layers()
        Dim sLayer As String
        Dim i, j As Short
        Dim SogRef As Illustrator.Layer
        ' The PRB layer is looked up once and used as the destination of every move below; if it
        ' is missing, the method fails before renaming anything.
        SogRef = appRef.ActiveDocument.Layers.Item("PRB")
        sLayer = "QUINIELA/SIM_NEGROS"
        PonerLayerActiva(sLayer)
        'renombre 15
        For i = 1 To 15
            activeLayer.PageItems("SI_" & Trim(i) & "_1").Name = "SI_1_" & Trim(i)
            activeLayer.PageItems("DSI_" & Trim(i) & "_1").Name = "DSI_1_" & Trim(i)
            activeLayer.PageItems("RN_" & Trim(i) & "_1").Name = "RN_1_" & Trim(i)
            ' Only the SI_ and DSI_ items are brought to the front, so they sit above the RN_ item
            ' of the same cell.
            activeLayer.PageItems("SI_1_" & Trim(i)).zOrder(Illustrator.AiZOrderMethod.aiBringToFront)
            activeLayer.PageItems("DSI_1_" & Trim(i)).zOrder(Illustrator.AiZOrderMethod.aiBringToFront)
        Next
        For i = 1 To 15
            activeLayer.PageItems("SI_" & Trim(i) & "_X").Name = "SI_X_" & Trim(i)
            activeLayer.PageItems("DSI_" & Trim(i) & "_X").Name = "DSI_X_" & Trim(i)
            activeLayer.PageItems("RN_" & Trim(i) & "_X").Name = "RN_X_" & Trim(i)
            activeLayer.PageItems("SI_X_" & Trim(i)).zOrder(Illustrator.AiZOrderMethod.aiBringToFront)
            activeLayer.PageItems("DSI_X_" & Trim(i)).zOrder(Illustrator.AiZOrderMethod.aiBringToFront)
        Next
        For i = 1 To 15
            activeLayer.PageItems("SI_" & Trim(i) & "_2").Name = "SI_2_" & Trim(i)
            activeLayer.PageItems("DSI_" & Trim(i) & "_2").Name = "DSI_2_" & Trim(i)
            activeLayer.PageItems("RN_" & Trim(i) & "_2").Name = "RN_2_" & Trim(i)
            activeLayer.PageItems("SI_2_" & Trim(i)).zOrder(Illustrator.AiZOrderMethod.aiBringToFront)
            activeLayer.PageItems("DSI_2_" & Trim(i)).zOrder(Illustrator.AiZOrderMethod.aiBringToFront)
        Next

        ' Each sublayer holds items named for row 1, and they get the number of the sublayer they
        ' come from; for example, on SIM_NEGROS7, DSI_1_X becomes DSI_7_X.
        For i = 1 To 15
            sLayer = "QUINIELA/SIM_NEGROS" & Trim(i)
            For j = 1 To 3
                PonerLayerActiva(sLayer)
                Select Case j
                    Case 1
                        activeLayer.PageItems("DSI_1_1").Name = "DSI_" & Trim(i) & "_1"
                        ' After the rename the item can only be found under its new name, which is
                        ' why the lookup is repeated before the move.
                        activeLayer.PageItems("DSI_" & Trim(i) & "_1").move(SogRef, 1)
                        activeLayer.PageItems("SI_1_1").Name = "SI_" & Trim(i) & "_1"
                        activeLayer.PageItems("SI_" & Trim(i) & "_1").move(SogRef, 1)
                        activeLayer.PageItems("RN_1_1").Name = "RN_" & Trim(i) & "_1"
                        activeLayer.PageItems("RN_" & Trim(i) & "_1").move(SogRef, 1)
                    Case 2
                        activeLayer.PageItems("DSI_1_X").Name = "DSI_" & Trim(i) & "_X"
                        activeLayer.PageItems("DSI_" & Trim(i) & "_X").move(SogRef, 1)
                        activeLayer.PageItems("SI_1_X").Name = "SI_" & Trim(i) & "_X"
                        activeLayer.PageItems("SI_" & Trim(i) & "_X").move(SogRef, 1)
                        activeLayer.PageItems("RN_1_X").Name = "RN_" & Trim(i) & "_X"
                        activeLayer.PageItems("RN_" & Trim(i) & "_X").move(SogRef, 1)
                    Case 3
                        activeLayer.PageItems("DSI_1_2").Name = "DSI_" & Trim(i) & "_2"
                        activeLayer.PageItems("DSI_" & Trim(i) & "_2").move(SogRef, 1)
                        activeLayer.PageItems("SI_1_2").Name = "SI_" & Trim(i) & "_2"
                        activeLayer.PageItems("SI_" & Trim(i) & "_2").move(SogRef, 1)
                        activeLayer.PageItems("RN_1_2").Name = "RN_" & Trim(i) & "_2"
                        activeLayer.PageItems("RN_" & Trim(i) & "_2").move(SogRef, 1)
                End Select
            Next
        Next
    End Sub


End Module
