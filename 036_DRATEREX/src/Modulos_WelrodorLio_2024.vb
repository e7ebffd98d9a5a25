' Fills the layers of an open Illustrator document with match results, upcoming fixtures and
' league tables read from DataGridView rows, and prepares the template file the graphic is built
' from. Layers are addressed by slash-separated paths such as GRF_COM_<id>/RESULTADOS.
' PonerLayerActiva, RellenarTextItem and RemoveItem walk such a path from a top-level layer down
' through its sublayers using BuscaLayerEnActiveLayer, which moves the shared activeLayer one
' level at a time. Because nearly every routine reads or reassigns activeLayer, a direct
' TextFrames or PageItems call writes into whatever layer was made active last, so
' PonerLayerActiva must run first. Multi-row columns go into one text frame each, with rows
' separated by carriage returns, and the bolding helpers then restyle chosen lines or words of
' those frames.
Imports Illustrator

Module Modulos_WelrodorLio_2024
    ''' <summary>
    ''' Writes the home and away team lists into single frames, then fills each match slot N with
    ''' either its kick-off text or its two scores and removes the parts that do not apply. Each
    ''' call goes through RellenarTextItem or RemoveItem, so the layer path is walked again from the
    ''' top for every item.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_Resultados_2024(dgv As DataGridView, idCompeElvitra As Integer)
        Dim i As Int16
        Dim sLocalesTodos As String = ""
        Dim sVisitantesTodos As String = ""
        ' Every name, including the last one, is followed by Chr(13), so both lists end with a
        ' trailing carriage return.
        For i = 0 To dgv.RowCount - 1
            sLocalesTodos = sLocalesTodos + dgv.Item("EQUL", i).Value + Chr(13)
            sVisitantesTodos = sVisitantesTodos + dgv.Item("EQUV", i).Value + Chr(13)
        Next
        ' Trim on the integer id turns it into text, so id 7 gives the path
        ' GRF_COM_7/RESULTADOS/RES_EQUL.
        RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_EQUL", sLocalesTodos)
        RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_EQUV", sVisitantesTodos)
        Dim bEsPrel As Boolean
        ' The counter runs from 1 because the template items are numbered from 1, while the grid
        ' row read is i - 1; grid row 2 therefore fills slot RES_FEC_3 or RES_RESL_3.
        For i = 1 To dgv.RowCount
            ' A match counts as not yet played when ESTADO, compared in upper case, is "PREMATCH"
            ' or "0"; any other value, empty included, is treated as played.
            bEsPrel = UCase(dgv.Item("ESTADO", i - 1).Value) = "PREMATCH" Or UCase(dgv.Item("ESTADO", i - 1).Value) = "0"
            ' For an unplayed match only the date frame survives: the separator line and both
            ' score frames for that slot are deleted from the document.
            If bEsPrel Then
                RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_FEC/RES_FEC_" + Trim(i), Trim(dgv.Item("DIAHORAABR", i - 1).Value))
                RemoveItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_LINEA/RES_LINEA_" + Trim(i))
                RemoveItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RESL/RES_RESL_" + Trim(i))
                RemoveItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RESV/RES_RESV_" + Trim(i))
            Else
                ' For a played match the scores are written and the date frame is deleted, so each
                ' slot keeps either the date or the scores, never both.
                RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RESL/RES_RESL_" + Trim(i), Trim(dgv.Item("RESL", i - 1).Value))
                RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RESV/RES_RESV_" + Trim(i), Trim(dgv.Item("RESV", i - 1).Value))
                RemoveItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_FEC/RES_FEC_" + Trim(i))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same as the single-column version, except the team names are split across two frames: grid
    ''' rows 0 to 4 go to the ...1 frames and rows 5 onward to the ...6 frames, matching 1-based
    ''' rows 1–5 and 6 onward.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_Resultados_2024_DobleColumna(dgv As DataGridView, idCompeElvitra As Integer)
        Dim i As Int16
        Dim sLocalesTodos As String = ""
        Dim sVisitantesTodos As String = ""
        ' The fixed range 0 to 4 reads five rows whatever the grid holds, so the grid needs at
        ' least five rows before this method is called.
        For i = 0 To 4
            sLocalesTodos = sLocalesTodos + dgv.Item("EQUL", i).Value + Chr(13)
            sVisitantesTodos = sVisitantesTodos + dgv.Item("EQUV", i).Value + Chr(13)
        Next
        RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_EQUL1", sLocalesTodos)
        RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_EQUV1", sVisitantesTodos)
        sLocalesTodos = ""
        sVisitantesTodos = ""
        ' When the grid has exactly five rows this loop does not run, and the ...6 frames are set
        ' to empty text.
        For i = 5 To dgv.Rows.Count - 1
            sLocalesTodos = sLocalesTodos + dgv.Item("EQUL", i).Value + Chr(13)
            sVisitantesTodos = sVisitantesTodos + dgv.Item("EQUV", i).Value + Chr(13)
        Next
        RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_EQUL6", sLocalesTodos)
        RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_EQUV6", sVisitantesTodos)
        Dim bEsPrel As Boolean
        ' Per-slot date and score handling is the same as above, with slot numbers continuing past
        ' 5 rather than restarting in the second column.
        For i = 1 To dgv.Rows.Count
            bEsPrel = UCase(dgv.Item("ESTADO", i - 1).Value) = "PREMATCH" Or UCase(dgv.Item("ESTADO", i - 1).Value) = "0"
            If bEsPrel Then
                RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_FEC/RES_FEC_" + Trim(i), Trim(dgv.Item("DIAHORAABR", i - 1).Value))
                RemoveItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_LINEA/RES_LINEA_" + Trim(i))
                RemoveItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RESL/RES_RESL_" + Trim(i))
                RemoveItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RESV/RES_RESV_" + Trim(i))
            Else
                RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RESL/RES_RESL_" + Trim(i), Trim(dgv.Item("RESL", i - 1).Value))
                RellenarTextItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RESV/RES_RESV_" + Trim(i), Trim(dgv.Item("RESV", i - 1).Value))
                RemoveItem("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_FEC/RES_FEC_" + Trim(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks up to five recent-form boxes per table row on the CLASIFICACION/ULT layer. Each box j
    ''' of row i is made of items SIM_V_i_j, SIM_E_i_j, SIM_D_i_j and a frame MAR_S_i_j; the result
    ''' letter decides which symbol stays and how the frame is filled.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_Clasificacion_Res_5ult_2024(dgv As DataGridView, idCompeElvitra As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim sResUlt As String()
        Dim ColorVerde As CMYKColor
        ColorVerde = New CMYKColor
        Dim ColorAzul As CMYKColor
        ColorAzul = New CMYKColor
        ' The three fills are fixed CMYK values built once per call and reused for every box that
        ' gets the same letter.
        ColorVerde.Cyan = 27.34
        ColorVerde.Magenta = 20.7
        ColorVerde.Yellow = 20.31
        ColorVerde.Black = 0
        ColorAzul.Cyan = 58.98
        ColorAzul.Magenta = 0.39
        ColorAzul.Yellow = 100
        ColorAzul.Black = 0
        Dim ColorRojo As CMYKColor
        ColorRojo = New CMYKColor
        ColorRojo.Cyan = 14.84
        ColorRojo.Magenta = 98.05
        ColorRojo.Yellow = 92.19
        ColorRojo.Black = 5.08
        ' The SIM_ and MAR_S_ items are looked up by name on activeLayer, so this layer switch has
        ' to come before the loop.
        PonerLayerActiva("GRF_COM_" + Trim(idCompeElvitra) + "/CLASIFICACION/ULT")
        For i = 0 To dgv.Rows.Count - 1
            ' ULT5RES is a comma-separated list of result letters, for example "V,E,D"; the number
            ' of tokens decides how many boxes in that row are touched, and boxes past the last
            ' token are left unchanged.
            sResUlt = Split(Trim(dgv.Item("ULT5RES", i).Value), ",")
            For j = 0 To UBound(sResUlt)
                ' Row index i and token index j are both shifted by one to form the item names, so
                ' the second token of grid row 0 acts on SIM_x_1_2 and MAR_S_1_2. A "V" keeps
                ' SIM_V and fills with ColorAzul, "E" keeps SIM_E with ColorVerde, and "D" keeps
                ' SIM_D with ColorRojo.
                Select Case sResUlt(j)
                    Case "V"
                        activeLayer.PageItems.Item("SIM_D_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                        activeLayer.PageItems.Item("SIM_E_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                        activeLayer.PageItems.Item("MAR_S_" + Trim(i + 1) + "_" + Trim(j + 1)).fillcolor = ColorAzul
                    Case "E"
                        activeLayer.PageItems.Item("SIM_V_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                        activeLayer.PageItems.Item("SIM_D_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                        activeLayer.PageItems.Item("MAR_S_" + Trim(i + 1) + "_" + Trim(j + 1)).fillcolor = ColorVerde
                    Case "D"
                        activeLayer.PageItems.Item("SIM_V_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                        activeLayer.PageItems.Item("SIM_E_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                        activeLayer.PageItems.Item("MAR_S_" + Trim(i + 1) + "_" + Trim(j + 1)).fillcolor = ColorRojo
                    ' Any other token, empty text included, deletes the D and E symbols and the
                    ' MAR_S frame itself, leaving only SIM_V in that box.
                    Case Else
                        activeLayer.PageItems.Item("SIM_D_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                        activeLayer.PageItems.Item("SIM_E_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                        activeLayer.PageItems.Item("MAR_S_" + Trim(i + 1) + "_" + Trim(j + 1)).delete()
                End Select
            Next
        Next


    End Sub

    ''' <summary>
    ''' Writes a league table into the CLF_ frames of CLASIFICACION: one frame per column, each
    ''' holding one row per line in grid order. With bExtensa it also writes the home-only (...C)
    ''' and away-only (...F) columns. It then sets the bold font on the top rows and, when
    ''' iLimiteInfNegrita is positive, on the rows from that position to the end.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgv As DataGridView, idCompeElvitra As Integer, bExtensa As Boolean, iLimiteSupNegrita As Integer, iLimiteInfNegrita As Integer)
        Dim i As Integer

        Dim sPTOTCL As String = ""
        Dim sEqu As String = ""
        Dim sPUTCL As String = ""
        Dim sPJTCL As String = ""
        Dim sPGTCL As String = ""
        Dim sPPTCL As String = ""
        Dim sPETCL As String = ""
        Dim sGFTCL As String = ""
        Dim sGCTCL As String = ""

        ' Each column string gets Chr(13) only before a value that is not the first, so there is
        ' no trailing line break; with an empty grid every frame receives an empty string.
        For i = 0 To dgv.RowCount - 1
            If sPTOTCL <> "" Then
                sPTOTCL = sPTOTCL + Chr(13)
            End If
            sPTOTCL = sPTOTCL + Trim(dgv.Item("PTO", i).Value)
            If sEqu <> "" Then
                sEqu = sEqu + Chr(13)
            End If
            sEqu = sEqu + Trim(dgv.Item("EQU", i).Value)
            If sPUTCL <> "" Then
                sPUTCL = sPUTCL + Chr(13)
            End If
            ' The grid column PUN is written to the frame CLF_PU, so grid column and frame names
            ' differ here.
            sPUTCL = sPUTCL + Trim(dgv.Item("PUN", i).Value)
            If sPJTCL <> "" Then
                sPJTCL = sPJTCL + Chr(13)
            End If
            sPJTCL = sPJTCL + Trim(dgv.Item("PJ", i).Value)
            If sPGTCL <> "" Then
                sPGTCL = sPGTCL + Chr(13)
            End If
            sPGTCL = sPGTCL + Trim(dgv.Item("PG", i).Value)
            If sPETCL <> "" Then
                sPETCL = sPETCL + Chr(13)
            End If
            sPETCL = sPETCL + Trim(dgv.Item("PE", i).Value)
            If sPPTCL <> "" Then
                sPPTCL = sPPTCL + Chr(13)
            End If
            sPPTCL = sPPTCL + Trim(dgv.Item("PP", i).Value)
            If sGFTCL <> "" Then
                sGFTCL = sGFTCL + Chr(13)
            End If
            sGFTCL = sGFTCL + Trim(dgv.Item("GF", i).Value)
            If sGCTCL <> "" Then
                sGCTCL = sGCTCL + Chr(13)
            End If
            sGCTCL = sGCTCL + Trim(dgv.Item("GC", i).Value)
        Next
        ' The direct TextFrames writes below and the bolding helpers at the end all act on
        ' activeLayer, so this layer must stay active until the method ends.
        PonerLayerActiva("GRF_COM_" + Trim(idCompeElvitra) + "/CLASIFICACION") '24/07/2023
        activeLayer.TextFrames("CLF_PTO").Contents = sPTOTCL  '24/07/2023
        activeLayer.TextFrames("CLF_EQU").Contents = sEqu
        activeLayer.TextFrames("CLF_PU").Contents = sPUTCL '24/07/2023
        activeLayer.TextFrames("CLF_PJ").Contents = sPJTCL  '24/07/2023
        activeLayer.TextFrames("CLF_PG").Contents = sPGTCL  '24/07/2023
        activeLayer.TextFrames("CLF_PP").Contents = sPPTCL  '24/07/2023
        activeLayer.TextFrames("CLF_PE").Contents = sPETCL  '24/07/2023
        activeLayer.TextFrames("CLF_GF").Contents = sGFTCL  '24/07/2023
        activeLayer.TextFrames("CLF_GC").Contents = sGCTCL  '24/07/2023

        'orden casa
        If bExtensa = True Then
            ' Home-only figures are read from the grid columns ending in C; the same string
            ' variables are reused, so they are reset first, otherwise the new text would be
            ' appended to the totals just written.
            sPJTCL = ""
            sPGTCL = ""
            sPETCL = ""
            sPPTCL = ""
            sGFTCL = ""
            sGCTCL = ""
            For i = 0 To dgv.RowCount - 1
                If sPJTCL <> "" Then
                    sPJTCL = sPJTCL + Chr(13)
                End If
                sPJTCL = sPJTCL + Trim(dgv.Item("PJC", i).Value)
                If sPGTCL <> "" Then
                    sPGTCL = sPGTCL + Chr(13)
                End If
                sPGTCL = sPGTCL + Trim(dgv.Item("PGC", i).Value)
                If sPETCL <> "" Then
                    sPETCL = sPETCL + Chr(13)
                End If
                sPETCL = sPETCL + Trim(dgv.Item("PEC", i).Value)
                If sPPTCL <> "" Then
                    sPPTCL = sPPTCL + Chr(13)
                End If
                sPPTCL = sPPTCL + Trim(dgv.Item("PPC", i).Value)
                If sGFTCL <> "" Then
                    sGFTCL = sGFTCL + Chr(13)
                End If
                sGFTCL = sGFTCL + Trim(dgv.Item("GFC", i).Value)
                If sGCTCL <> "" Then
                    sGCTCL = sGCTCL + Chr(13)
                End If
                sGCTCL = sGCTCL + Trim(dgv.Item("GCC", i).Value)
            Next

            ' The frame names use the same C suffix as the grid columns they are read from.
            activeLayer.TextFrames("CLF_PJC").Contents = sPJTCL  '24/07/2023
            activeLayer.TextFrames("CLF_PGC").Contents = sPGTCL  '24/07/2023
            activeLayer.TextFrames("CLF_PPC").Contents = sPPTCL  '24/07/2023
            activeLayer.TextFrames("CLF_PEC").Contents = sPETCL  '24/07/2023
            activeLayer.TextFrames("CLF_GFC").Contents = sGFTCL  '24/07/2023
            activeLayer.TextFrames("CLF_GCC").Contents = sGCTCL  '24/07/2023

            'orden fuera
            sPJTCL = ""
            ' The away-only pass repeats the home pass with the F columns and F frames; the reset
            ' above matters for the same reason.
            sPGTCL = ""
            sPETCL = ""
            sPPTCL = ""
            sGFTCL = ""
            sGCTCL = ""
            For i = 0 To dgv.RowCount - 1
                If sPJTCL <> "" Then
                    sPJTCL = sPJTCL + Chr(13)
                End If
                sPJTCL = sPJTCL + Trim(dgv.Item("PJF", i).Value)
                If sPGTCL <> "" Then
                    sPGTCL = sPGTCL + Chr(13)
                End If
                sPGTCL = sPGTCL + Trim(dgv.Item("PGF", i).Value)
                If sPETCL <> "" Then
                    sPETCL = sPETCL + Chr(13)
                End If
                sPETCL = sPETCL + Trim(dgv.Item("PEF", i).Value)
                If sPPTCL <> "" Then
                    sPPTCL = sPPTCL + Chr(13)
                End If
                sPPTCL = sPPTCL + Trim(dgv.Item("PPF", i).Value)
                If sGFTCL <> "" Then
                    sGFTCL = sGFTCL + Chr(13)
                End If
                sGFTCL = sGFTCL + Trim(dgv.Item("GFF", i).Value)
                If sGCTCL <> "" Then
                    sGCTCL = sGCTCL + Chr(13)
                End If
                sGCTCL = sGCTCL + Trim(dgv.Item("GCF", i).Value)
            Next
            activeLayer.TextFrames("CLF_PJF").Contents = sPJTCL  '24/07/2023
            activeLayer.TextFrames("CLF_PGF").Contents = sPGTCL  '24/07/2023
            activeLayer.TextFrames("CLF_PPF").Contents = sPPTCL  '24/07/2023
            activeLayer.TextFrames("CLF_PEF").Contents = sPETCL  '24/07/2023
            activeLayer.TextFrames("CLF_GFF").Contents = sGFTCL  '24/07/2023
            activeLayer.TextFrames("CLF_GCF").Contents = sGCTCL  '24/07/2023
        End If


        Call WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PTO", 1, iLimiteSupNegrita, "MarcinAntiqueBNarrow-Bold")
        Call WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PU", 1, iLimiteSupNegrita, "MarcinAntiqueBNarrow-Bold")
        Call WelrodorLio_Lineas_en_Negrita("CLF_EQU", 1, iLimiteSupNegrita, "MarcinAntiqueBNarrow-Bold")

        ' The lower block runs from line iLimiteInfNegrita to the row count; passing 0 or a
        ' negative value skips it, and the helpers cap the end at what the frame actually holds.
        If iLimiteInfNegrita > 0 Then
            Call WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PTO", iLimiteInfNegrita, dgv.Rows.Count, "MarcinAntiqueBNarrow-Bold")
            Call WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PU", iLimiteInfNegrita, dgv.Rows.Count, "MarcinAntiqueBNarrow-Bold")
            Call WelrodorLio_Lineas_en_Negrita("CLF_EQU", iLimiteInfNegrita, dgv.Rows.Count, "MarcinAntiqueBNarrow-Bold")
        End If


    End Sub

    ''' <summary>
    ''' Basketball variant of the table writer: it fills a different set of columns into the CLF_
    ''' frames of CLASIFICACION and bolds the top and bottom blocks with the font name passed in,
    ''' instead of a fixed one.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_Clasificacion_2024_Baloncesto(dgv As DataGridView, idCompeUnico As Integer, iLimiteSup As Integer, iLimiteInf As Integer, sFont As String)
        Dim i As Integer

        Dim sPJ As String = ""
        Dim sPERD As String = ""
        Dim sTTPP As String = ""
        Dim sDIF As String = ""
        Dim sPORC As String = ""
        Dim sPuntos As String
        Dim sEqu As String

        sPuntos = ""
        sEqu = ""
        For i = 0 To dgv.RowCount - 1
            If sPJ <> "" Then
                sPJ = sPJ + Chr(13)
            End If
            sPJ = sPJ + Trim(dgv.Item("PJ", i).Value)
            If sPERD <> "" Then
                sPERD = sPERD + Chr(13)
            End If
            ' The PG column is collected in sPERD and written to CLF_PG, and PORCENTAJE is written
            ' to CLF_PU; the variable names do not follow the frame they end up in.
            sPERD = sPERD + Trim(dgv.Item("PG", i).Value)
            If sTTPP <> "" Then
                sTTPP = sTTPP + Chr(13)
            End If
            sTTPP = sTTPP + Trim(dgv.Item("PP", i).Value)
            If sPORC <> "" Then
                sPORC = sPORC + Chr(13)
            End If
            sPORC = sPORC + Trim(dgv.Item("PORCENTAJE", i).Value)
            If sDIF <> "" Then
                sDIF = sDIF + Chr(13)
            End If
            sDIF = sDIF + Trim(dgv.Item("DIF", i).Value)

            If sPuntos <> "" Then
                sPuntos = sPuntos + Chr(13)
            End If
            sPuntos = sPuntos + Trim(dgv.Item("PTO", i).Value)
            If sEqu <> "" Then
                sEqu = sEqu + Chr(13)
            End If
            sEqu = sEqu + Trim(dgv.Item("EQU", i).Value)

        Next
        ' Every frame write and bolding call below depends on this layer being active.
        PonerLayerActiva("GRF_COM_" + Trim(idCompeUnico) + "/CLASIFICACION")
        activeLayer.TextFrames("CLF_PJ").Contents = sPJ
        activeLayer.TextFrames("CLF_PG").Contents = sPERD
        activeLayer.TextFrames("CLF_PP").Contents = sTTPP
        activeLayer.TextFrames("CLF_DF").Contents = sDIF
        activeLayer.TextFrames("CLF_PTO").Contents = sPuntos
        activeLayer.TextFrames("CLF_PU").Contents = sPORC
        activeLayer.TextFrames("CLF_EQU").Contents = sEqu

        WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PTO", 1, iLimiteSup, sFont)
        WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PU", 1, iLimiteSup, sFont)
        WelrodorLio_Lineas_en_Negrita("CLF_EQU", 1, iLimiteSup, sFont)

        If iLimiteInf > 0 Then
            WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PTO", iLimiteInf, dgv.Rows.Count, sFont)
            WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas("CLF_PU", iLimiteInf, dgv.Rows.Count, sFont)
            WelrodorLio_Lineas_en_Negrita("CLF_EQU", iLimiteInf, dgv.Rows.Count, sFont)
        End If
    End Sub

    ''' <summary>
    ''' Deletes one page item given a path "toplayer/sublayer/.../item". The last segment is the
    ''' item name and the segment before it is the layer that must contain it. If the path cannot be
    ''' walked, nothing is deleted and activeLayer is left wherever the walk stopped.
    ''' </summary>
    Public Sub RemoveItem(fullItemName As String)
        '21/12/2021
        Dim aItemName() As String
        Dim x, y As Int32
        Dim indiceItem As Int32
        Dim salirWhile As Boolean
        Dim encontradoLayers As Boolean
        Dim indice As Int32
        Dim numSubLayers As Int32

        ' A four-part path such as GRF_COM_7/RESULTADOS/RES_FEC/RES_FEC_3 gives UBound 3, so the
        ' target layer is segment 2 (RES_FEC) and the item is segment 3.
        aItemName = Split(fullItemName, "/")
        y = UBound(aItemName)
        ' Only top-level layers are compared with the first segment; Illustrator collections are
        ' indexed from 1.
        For x = 1 To appRef.ActiveDocument.Layers.Count
            If appRef.ActiveDocument.Layers.Item(x).Name = aItemName(0) Then
                activeLayer = appRef.ActiveDocument.Layers.Item(x)
                salirWhile = False
                encontradoLayers = False
                indice = 0
                numSubLayers = activeLayer.Layers.Count
                ' The walk checks whether the current layer is the item's parent at the right
                ' depth; if not, it steps one segment deeper via BuscaLayerEnActiveLayer. In the
                ' example the layer goes GRF_COM_7 (depth 0), then RESULTADOS (1), then RES_FEC
                ' (2), which matches segment 2 at depth 2 and ends the walk. For a two-part path
                ' the top layer itself matches at depth 0.
                While salirWhile = False
                    If activeLayer.Name = aItemName(UBound(aItemName) - 1) And indice = UBound(aItemName) - 1 Then
                        salirWhile = True
                        encontradoLayers = True
                    Else
                        If indice >= UBound(aItemName) Then
                            salirWhile = True
                        Else
                            indice = indice + 1
                            If BuscaLayerEnActiveLayer(aItemName(indice)) = False Then
                                salirWhile = True
                            End If
                        End If
                    End If

                End While

                ' Only the first page item whose name equals the last segment is deleted, and Exit
                ' For stops the scan because deleting shifts the indexes of the items after it.
                If encontradoLayers = True Then
                    Try
                        ' An exception during the scan or the delete is shown in a message box and
                        ' not passed on, so callers carry on with the next item.
                        For indiceItem = 1 To activeLayer.PageItems.Count
                            If activeLayer.PageItems.Item(indiceItem).name = aItemName(UBound(aItemName)) Then
                                activeLayer.PageItems.Item(indiceItem).delete()
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try


                    ' Once the path is resolved, the loop over top-level layers stops, so a later
                    ' top-level layer with the same name is never searched.
                    Exit For
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Moves activeLayer down to its direct sublayer with the given name and reports whether that
    ''' worked; callers use the result to stop their path walk.
    ''' </summary>
    Public Function BuscaLayerEnActiveLayer(subLayerName As String) As Boolean
        Try
            ' activeLayer is replaced only when the lookup succeeds. On failure it keeps the
            ' parent layer, and the exception text is shown to the user before False is returned.
            activeLayer = activeLayer.Layers.Item(subLayerName)
            BuscaLayerEnActiveLayer = True
        Catch ex As Exception
            BuscaLayerEnActiveLayer = False
            MsgBox(ex.ToString)
        End Try


    End Function
    ''' <summary>
    ''' Sets the text of one text frame given a path "toplayer/sublayer/.../frame", resolving the
    ''' layers exactly as RemoveItem does. After the call, activeLayer is left on the frame's parent
    ''' layer.
    ''' </summary>
    Public Sub RellenarTextItem(fullItemName As String, sContent As String)
        Dim aItemName() As String
        Dim indice, x As Int32
        aItemName = Split(fullItemName, "/")
        indice = UBound(aItemName)
        Dim salirWhile As Boolean
        Dim encontradoLayers As Boolean
        Dim numSubLayers As Int32
        Dim indiceLayer As Int32
        For x = 1 To appRef.ActiveDocument.Layers.Count
            If appRef.ActiveDocument.Layers.Item(x).Name = aItemName(0) Then
                activeLayer = appRef.ActiveDocument.Layers.Item(x)
                salirWhile = False
                encontradoLayers = False
                indiceLayer = 0
                numSubLayers = activeLayer.Layers.Count
                While salirWhile = False
                    ' The parent layer must be reached at depth UBound - 1; a layer with the right
                    ' name at another depth does not count, so the walk continues until the depth
                    ' check passes or the segments run out.
                    If activeLayer.Name = aItemName(UBound(aItemName) - 1) And indiceLayer = UBound(aItemName) - 1 Then
                        salirWhile = True
                        encontradoLayers = True
                    Else
                        If indiceLayer >= UBound(aItemName) Then
                            salirWhile = True
                        Else
                            indiceLayer = indiceLayer + 1
                            If BuscaLayerEnActiveLayer(aItemName(indiceLayer)) = False Then
                                salirWhile = True
                            End If
                        End If
                    End If

                End While

                If encontradoLayers = True Then
                    Try
                        ' The frame is looked up by name on the resolved layer; a missing name
                        ' raises an exception, which is reported in a message box, and the content
                        ' is not written.
                        activeLayer.TextFrames(aItemName(UBound(aItemName))).Contents = sContent
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                    Exit For
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Makes sure a working copy of the sport's template exists on C: and returns whether the copy
    ''' succeeded. sFicheroOri, sFicheroFin and sFicheroDes are not declared here, so the paths
    ''' built in this function remain set after it returns.
    ''' </summary>
    Public Function WelrodorLio_Preparar_Ficheros_2024(sFicPlantilla As String, sFicFinal As String, sDeporte As String, bActPlantilla As Boolean) As Boolean

        Dim sSubDir As String = sDeporte + "\"
        ' The temporary directory template contains a "?" that is replaced by the sport name,
        ' giving a separate temporary folder for each sport.
        Dim sSubDirTmp As String = Replace(DIR_ELRANEX_PLANTILLAS_TEMPORALES_2024, "?", sDeporte)
        WelrodorLio_Preparar_Ficheros_2024 = False

        'preparamos los directorios temporales si no existen
        Call Crear_Directorios("c:", sSubDirTmp)
        ' The source template is expected at server drive + originals folder + sport subfolder +
        ' template name + ".ai".
        sFicheroOri = Unidad_Servidor + DIR_ELRANEX_PLANTILLAS_ORIGINALES_2024 + sSubDir + sFicPlantilla + ".ai"

        sFicheroFin = "C:" + DIR_ELRANEX_GRAFICOS_2024 + sSubDir + sFicFinal
        sFicheroDes = "C:" + sSubDirTmp + sFicPlantilla + ".ai"

        ' When a template refresh is requested, a failed download only shows a warning and the
        ' function carries on with whatever file is already at the source path.
        If bActPlantilla = True Then
            'actualizamos solo si se ha pedido actualizar plantilla
            If DescargarPlantillaGrafico(sFicheroOri) = False Then
                'lanzar mensaje comentando este archivo y que no se encuentra o que no ha podido descargarlo
                MsgBox("NO SE HA PODIDO DESCARGAR LA PLANTILLA DE INTERNET  PARA ESTE GRÁFICO  Y NO SE HA ACTUALIZADO" & Chr(13) + Chr(13) & sFicheroOri, MsgBoxStyle.Critical, "")
            End If
        Else
            ' Without a refresh request, a download is tried only when the template is missing; if
            ' that fails there is nothing to copy, so the function returns False right away.
            If My.Computer.FileSystem.FileExists(sFicheroOri) = False Then
                'comprobamos si exixte la plantilla porque no nos interesa actualizarla (no quieren perder personalización en la memereña por ejemplo)
                If DescargarPlantillaGrafico(sFicheroOri) = False Then
                    'lanzar mensaje comentando este archivo y que no se encuentra o que no ha podido descargarlo
                    MsgBox("NO ENCUENTRA LA PLANTILLA PARA ESTE GRÁFICO  Y NO SE HA PODIDO DESCARGAR DE INTERNET" & Chr(13) + Chr(13) & sFicheroOri, MsgBoxStyle.Critical, "")
                    Return False
                End If
            End If

        End If
        ' From here on the result depends only on the copy, which replaces the temporary copy with
        ' the current template every time, even when nothing was downloaded.
        WelrodorLio_Preparar_Ficheros_2024 = True
        'una vez actualizada la plantilla, siempre se hace una copia al directorio donde se realiza el trabajo temporal
        Try
            ' A copy failure, for example from a missing source or a locked destination, is
            ' reported and turns the result into False.
            FileCopy(sFicheroOri, sFicheroDes)
            Return True
        Catch exdfcs As Exception
            MsgBox("No se ha podido copiar el archivo " + sFicheroOri + " a " + sFicheroDes + ". Err: " + exdfcs.ToString, MsgBoxStyle.Critical, "Atención")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes the layer at a slash-separated path the active one, descending one sublayer per
    ''' segment. Unlike the item helpers, the last segment is itself a layer, so "PAG_COMPLETA_1"
    ''' stops on the top layer and "GRF_COM_7/RESULTADOS" ends on its sublayer.
    ''' </summary>
    Public Sub PonerLayerActiva(fullLayerName As String)
        '21/07/2022
        Dim aLayerName() As String
        Dim x, y As Int32
        aLayerName = Split(fullLayerName, "/")
        y = UBound(aLayerName)
        Dim salirWhile As Boolean
        Dim indiceLayer As Int32
        Dim numSubLayers As Int32

        ' The loop has no Exit For, so if several top-level layers share the first name, the last
        ' one walked decides where activeLayer ends; if none matches, activeLayer keeps its
        ' previous value.
        For x = 1 To appRef.ActiveDocument.Layers.Count
            If appRef.ActiveDocument.Layers.Item(x).Name = aLayerName(0) Then
                activeLayer = appRef.ActiveDocument.Layers.Item(x)
                salirWhile = False
                indiceLayer = 0
                numSubLayers = activeLayer.Layers.Count
                While salirWhile = False
                    ' A sublayer that cannot be found ends the walk early, leaving activeLayer on
                    ' the deepest layer reached and showing the error from
                    ' BuscaLayerEnActiveLayer.
                    If activeLayer.Name = aLayerName(UBound(aLayerName)) And indiceLayer = UBound(aLayerName) Then
                        salirWhile = True

                    Else
                        If indiceLayer >= UBound(aLayerName) Then
                            salirWhile = True
                        Else
                            indiceLayer = indiceLayer + 1
                            If BuscaLayerEnActiveLayer(aLayerName(indiceLayer)) = False Then
                                salirWhile = True
                            End If
                        End If
                    End If

                End While

            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes one grid column into numbered frames of the current activeLayer: row i goes to the
    ''' frame named prefixItem followed by i + 1, so the caller must have made the right layer
    ''' active first.
    ''' </summary>
    Public Sub RellenarColumnaLayerActiva(dgv1 As DataGridView, nbCol As String, prefixItem As String)
        Dim numSubLayers As Int32
        Dim sNombreLayerCapturarTexto As String
        Dim i As Integer
        sNombreLayerCapturarTexto = activeLayer.Name
        numSubLayers = activeLayer.TextFrames.Count
        For i = 0 To dgv1.Rows.Count - 1
            Dim sContents As String = dgv1.Item(nbCol, i).Value
            Dim sRes As String = prefixItem & Trim(i)
            Try
                ' Each row is written on its own, so a missing frame is reported and the remaining
                ' rows are still filled.
                activeLayer.TextFrames(prefixItem + Trim(i + 1)).Contents = dgv1.Item(nbCol, i).Value
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Fills the results column of the RESULTADOS layer. With bProxJornada it also writes the
    ''' next-round fixtures from dgvPro. It then fills the score and date slots in the RES_RES
    ''' sublayer, treating matches not yet started but dated today like played ones, so their score
    ''' frames are kept. sHoy holds the local date as a four-digit year, two-digit month and
    ''' two-digit day joined by hyphens.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgv As DataGridView, idCompeElvitra As Integer, dgvPro As DataGridView, bProxJornada As Boolean)
        Dim i As Int16
        Dim sLocalesTodos As String = ""
        Dim sVisitantesTodos As String = ""
        Dim sFechaTodos As String
        '16/03/2023 mirar si es de hoy para situar la "t" a la derecha del partido jugado en lugar de la fecha
        Dim sHoy As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        PonerLayerActiva("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS")

        ' The fixture lists use the same join as the table writer: Chr(13) only between rows, so
        ' an empty dgvPro clears the three PRO_ frames.
        If bProxJornada = True Then
            'Próxima jornada
            sLocalesTodos = ""
            sVisitantesTodos = ""
            sFechaTodos = ""

            For i = 0 To dgvPro.RowCount - 1
                If sLocalesTodos <> "" Then
                    sLocalesTodos = sLocalesTodos + Chr(13)
                End If
                sLocalesTodos = sLocalesTodos + dgvPro.Item("EQUL", i).Value
                If sVisitantesTodos <> "" Then
                    sVisitantesTodos = sVisitantesTodos + Chr(13)
                End If
                sVisitantesTodos = sVisitantesTodos + dgvPro.Item("EQUV", i).Value
                If sFechaTodos <> "" Then
                    sFechaTodos = sFechaTodos + Chr(13)
                End If
                sFechaTodos = sFechaTodos + dgvPro.Item("DIAHORAABR", i).Value
            Next
            activeLayer.TextFrames("PRO_EQUL").Contents = sLocalesTodos
            activeLayer.TextFrames("PRO_EQUV").Contents = sVisitantesTodos
            activeLayer.TextFrames("PRO_FEC").Contents = sFechaTodos

        End If

        'Aquí rellena resultados
        sLocalesTodos = ""
        sVisitantesTodos = ""

        ' Team names are written untrimmed, unlike the scores and dates below.
        For i = 0 To dgv.RowCount - 1
            If sLocalesTodos <> "" Then
                sLocalesTodos = sLocalesTodos + Chr(13)
            End If
            sLocalesTodos = sLocalesTodos + dgv.Item("EQUL", i).Value
            If sVisitantesTodos <> "" Then
                sVisitantesTodos = sVisitantesTodos + Chr(13)
            End If
            sVisitantesTodos = sVisitantesTodos + dgv.Item("EQUV", i).Value
        Next
        activeLayer.TextFrames("RES_EQUL").Contents = sLocalesTodos
        activeLayer.TextFrames("RES_EQUV").Contents = sVisitantesTodos

        ' The numbered RES_RESL_, RES_RESV_, RES_FEC_ and RES_LINEA_ items live in the RES_RES
        ' sublayer, so the layer is switched only after the team frames of RESULTADOS have been
        ' written.
        PonerLayerActiva("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS/RES_RES")
        For i = 1 To dgv.RowCount
            If UCase(dgv.Item("ESTADO", i - 1).Value) = "PREMATCH" Or UCase(dgv.Item("ESTADO", i - 1).Value) = "0" Then
                ' Only the first ten characters of FECHA are compared with sHoy, so FECHA must
                ' begin with a date in the same hyphenated form for a match to count as today's.
                If sHoy = Mid(dgv.Item("FECHA", i - 1).Value, 1, 10) Then
                    activeLayer.TextFrames("RES_RESL_" + Trim(i)).Contents = Trim(dgv.Item("RESL", i - 1).Value)
                    activeLayer.TextFrames("RES_RESV_" + Trim(i)).Contents = Trim(dgv.Item("RESV", i - 1).Value)
                    activeLayer.PageItems("RES_FEC_" + Trim(i)).delete
                Else
                    activeLayer.TextFrames("RES_FEC_" + Trim(i)).Contents = Trim(dgv.Item("DIAHORAABR", i - 1).Value)
                    activeLayer.PageItems("RES_LINEA_" + Trim(i)).delete
                    activeLayer.PageItems("RES_RESL_" + Trim(i)).delete
                    activeLayer.PageItems("RES_RESV_" + Trim(i)).delete
                End If
            Else
                ' Played matches keep their scores and lose the date frame, as in the today case
                ' above.
                activeLayer.TextFrames("RES_RESL_" + Trim(i)).Contents = Trim(dgv.Item("RESL", i - 1).Value)
                activeLayer.TextFrames("RES_RESV_" + Trim(i)).Contents = Trim(dgv.Item("RESV", i - 1).Value)
                activeLayer.PageItems("RES_FEC_" + Trim(i)).delete
            End If

        Next
    End Sub

    ''' <summary>
    ''' Writes the fixture lists into the PRO2_ frames of RESULTADOS, one row per line, with Chr(13)
    ''' only between rows. The method does not touch the result slots.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_ColumnaProximospartidos_2024(dgvPro As DataGridView, idCompeElvitra As Integer)
        Dim i As Int16
        Dim sLocalesTodos As String = ""
        Dim sVisitantesTodos As String = ""
        PonerLayerActiva("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS")
        sLocalesTodos = ""
        sVisitantesTodos = ""
        Dim sFechaTodos As String = ""
        For i = 0 To dgvPro.RowCount - 1
            If sLocalesTodos <> "" Then
                sLocalesTodos = sLocalesTodos + Chr(13)
            End If
            sLocalesTodos = sLocalesTodos + dgvPro.Item("EQUL", i).Value
            If sVisitantesTodos <> "" Then
                sVisitantesTodos = sVisitantesTodos + Chr(13)
            End If
            sVisitantesTodos = sVisitantesTodos + dgvPro.Item("EQUV", i).Value
            If sFechaTodos <> "" Then
                sFechaTodos = sFechaTodos + Chr(13)
            End If
            sFechaTodos = sFechaTodos + dgvPro.Item("DIAHORAABR", i).Value
        Next
        activeLayer.TextFrames("PRO2_EQUL").Contents = sLocalesTodos
        activeLayer.TextFrames("PRO2_EQUV").Contents = sVisitantesTodos
        activeLayer.TextFrames("PRO2_FEC").Contents = sFechaTodos

    End Sub
    ''' <summary>
    ''' Splits results across two columns like the earlier double-column method. Here the scores are
    ''' joined into the RES_RESL and RES_RESV frames instead of per-match slots, so nothing is
    ''' deleted and no date is shown.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024_DobleColumna(dgv As DataGridView, idCompeElvitra As Integer)
        Dim sLocalesTodos As String = ""
        Dim sVisitantesTodos As String = ""

        PonerLayerActiva("GRF_COM_" + Trim(idCompeElvitra) + "/RESULTADOS")

        Dim i As Int16
        Dim sResLTodos As String = ""
        Dim sResVTodos As String = ""

        ' Rows 0 to 4 are always read, so the grid needs at least five rows.
        For i = 0 To 4
            If sLocalesTodos <> "" Then
                sLocalesTodos = sLocalesTodos + Chr(13)
            End If
            sLocalesTodos = sLocalesTodos + dgv.Item("EQUL", i).Value
            If sVisitantesTodos <> "" Then
                sVisitantesTodos = sVisitantesTodos + Chr(13)
            End If
            sVisitantesTodos = sVisitantesTodos + dgv.Item("EQUV", i).Value
            If sResLTodos <> "" Then
                sResLTodos = sResLTodos + Chr(13)
            End If
            sResLTodos = sResLTodos + Trim(dgv.Item("RESL", i).Value)
            If sResVTodos <> "" Then
                sResVTodos = sResVTodos + Chr(13)
            End If
            sResVTodos = sResVTodos + Trim(dgv.Item("RESV", i).Value)

        Next
        activeLayer.TextFrames("RES_EQUL1").Contents = sLocalesTodos
        activeLayer.TextFrames("RES_EQUV1").Contents = sVisitantesTodos
        activeLayer.TextFrames("RES_RESL1").Contents = sResLTodos
        activeLayer.TextFrames("RES_RESV1").Contents = sResVTodos

        sResLTodos = ""
        sResVTodos = ""

        sLocalesTodos = ""
        sVisitantesTodos = ""
        ' Rows from index 5 onward fill the ...6 frames; with exactly five rows these frames are
        ' set to empty text.
        For i = 5 To dgv.RowCount - 1
            If sLocalesTodos <> "" Then
                sLocalesTodos = sLocalesTodos + Chr(13)
            End If
            sLocalesTodos = sLocalesTodos + dgv.Item("EQUL", i).Value
            If sVisitantesTodos <> "" Then
                sVisitantesTodos = sVisitantesTodos + Chr(13)
            End If
            sVisitantesTodos = sVisitantesTodos + dgv.Item("EQUV", i).Value
            If sResLTodos <> "" Then
                sResLTodos = sResLTodos + Chr(13)
            End If
            sResLTodos = sResLTodos + Trim(dgv.Item("RESL", i).Value)
            If sResVTodos <> "" Then
                sResVTodos = sResVTodos + Chr(13)
            End If
            sResVTodos = sResVTodos + Trim(dgv.Item("RESV", i).Value)
        Next
        activeLayer.TextFrames("RES_EQUL6").Contents = sLocalesTodos
        activeLayer.TextFrames("RES_EQUV6").Contents = sVisitantesTodos
        activeLayer.TextFrames("RES_RESL6").Contents = sResLTodos
        activeLayer.TextFrames("RES_RESV6").Contents = sResVTodos
    End Sub

    ''' <summary>
    ''' Fixed test routine: it lists the text frame names of GRF_DATOS_JOR/DATOS in a message box,
    ''' then applies hard-coded fills and symbols to MAR_E and the QUINIELA sublayers. No grid data
    ''' is used, so each run gives the same result.
    ''' </summary>
    Public Sub Probar_Quiniela()
        PonerLayerActiva("GRF_DATOS_JOR/DATOS")
        Dim ivariable As Integer
        Dim sNbTFs As String = ""
        ' Each name is preceded by vbCrLf, so the list in the message box starts with an empty
        ' line.
        For ivariable = 1 To activeLayer.TextFrames.Count
            sNbTFs = sNbTFs & vbCrLf & activeLayer.TextFrames.Item(ivariable).Name
        Next
        MsgBox(sNbTFs, MsgBoxStyle.Critical)

        PonerLayerActiva("PAG_COMPLETA_1")
        ' newColorCMYK is a single shared object that is changed and reassigned several times, so
        ' only the last assignment before each read decides MAR_E's colour; the fill ends as C 75,
        ' M 0, Y 100, K 0.
        newColorCMYK.Cyan = 27.34
        newColorCMYK.Magenta = 20.7
        newColorCMYK.Yellow = 20.31
        newColorCMYK.Black = 0
        activeLayer.PageItems.Item("MAR_E").fillcolor = newColorCMYK

        newColorCMYK.Cyan = 58.98
        newColorCMYK.Magenta = 0.39
        newColorCMYK.Yellow = 100
        newColorCMYK.Black = 0
        activeLayer.PageItems.Item("MAR_E").fillcolor = newColorCMYK


        newColorCMYK.Cyan = 14.84
        newColorCMYK.Magenta = 98.05
        newColorCMYK.Yellow = 92.19
        newColorCMYK.Black = 5.08
        activeLayer.PageItems.Item("MAR_E").fillcolor = newColorCMYK

        newColorCMYK.Cyan = 0
        newColorCMYK.Magenta = 0
        newColorCMYK.Yellow = 0
        newColorCMYK.Black = 0
        activeLayer.PageItems.Item("MAR_E").fillcolor = newColorCMYK

        PonerLayerActiva("PAG_COMPLETA_1")
        ' Within this test sequence, MAR_E's fill switches to an RGB colour and then back to CMYK,
        ' and the stroke keeps the RGB value.
        newColorRGB.Red = 255
        newColorRGB.Green = 204
        newColorRGB.Blue = 37
        activeLayer.PageItems.Item("MAR_E").fillcolor = newColorRGB

        newColorCMYK.Cyan = 75
        newColorCMYK.Magenta = 0
        newColorCMYK.Yellow = 100
        newColorCMYK.Black = 0
        activeLayer.PageItems.Item("MAR_E").fillcolor = newColorCMYK

        activeLayer.PageItems.Item("MAR_E").strokeColor = newColorRGB
        activeLayer.TextFrames("SI_1_1").Contents = "1"

        ' In each QUINIELA/SIM_NEGROS_ sublayer the symbol text is set on some slots, and the
        ' matching DSI_ or RN_ items are deleted, by hard-coded slot numbers.
        PonerLayerActiva("QUINIELA/SIM_NEGROS_1")
        activeLayer.TextFrames("SI_1_1").Contents = "1"
        activeLayer.PageItems("DSI_1_1").Delete()
        activeLayer.PageItems("SI_1_2").delete()
        activeLayer.PageItems("RN_1_2").delete()
        activeLayer.PageItems("SI_1_3").delete()
        activeLayer.PageItems("RN_1_3").delete()
        activeLayer.PageItems("SI_1_4").delete()
        activeLayer.PageItems("RN_1_4").delete()
        activeLayer.TextFrames("SI_1_5").Contents = "1"
        activeLayer.PageItems("DSI_1_5").Delete()
        activeLayer.PageItems("RN_1_5").delete()

        PonerLayerActiva("QUINIELA/SIM_NEGROS_X")
        activeLayer.TextFrames("SI_X_2").Contents = "X"
        activeLayer.PageItems("DSI_X_2").delete()
        activeLayer.PageItems("RN_X_2").delete()
        activeLayer.PageItems("RN_X_3").delete()
        activeLayer.PageItems("RN_X_5").delete()
        activeLayer.TextFrames("SI_X_4").Contents = "X"

        PonerLayerActiva("QUINIELA/SIM_NEGROS_2")
        activeLayer.TextFrames("SI_2_3").Contents = "2"
        activeLayer.PageItems("RN_2_3").delete()
        activeLayer.PageItems("DSI_2_3").delete()
        activeLayer.PageItems("RN_2_2").delete()
        activeLayer.PageItems("RN_2_4").delete()
        activeLayer.PageItems("RN_2_6").delete()
        activeLayer.TextFrames("SI_2_5").Contents = "2"

    End Sub

    ''' <summary>
    ''' Bolds several names inside one text frame; each name in the list is handled by
    ''' WelrodorLio_Palabras_en_Negrita_2024.
    ''' </summary>
    Public Sub PonerEnNegritaVariasLineasTexto(ConjuntoNombres As String, sTextFrames As String, sFont As String)
        'poner en negrita varios nombres en las líneas de texto del layer
        Dim i As Int16
        ' Names are separated by "###", so "A B###C" gives two searches, "A B" and "C"; an empty
        ' input still gives one empty search term.
        Dim aTextos As String() = Split(ConjuntoNombres, "###")
        For i = 0 To UBound(aTextos)
            WelrodorLio_Palabras_en_Negrita_2024(sTextFrames, aTextos(i), sFont)
        Next
    End Sub

    ''' <summary>
    ''' Sets the given font on every place in the frame where the whole phrase appears as
    ''' consecutive words. The phrase is compared word by word after trimming, and a partial match
    ''' changes nothing.
    ''' </summary>
    Public Sub WelrodorLio_Palabras_en_Negrita_2024(sTextFrames As String, sPalabra As String, sFont As String)
        Dim i, indice, indiceDest, indiceDestino, indicePal As Short
        Dim s As String
        ' Dots become spaces and double spaces are collapsed before splitting on spaces, so "J.
        ' Smith" becomes "J Smith" and then the two words "J" and "Smith".
        Dim sFrase() As String = Split(Replace(Replace(sPalabra, ".", " "), "  ", " "))
        Dim bOK As Boolean

        Try
            Dim oWords As Words = activeLayer.TextFrames(sTextFrames).TextRange.Words
            indiceDestino = -1
            ' Illustrator word indexes start at 1. The scan does not stop at the first match, so
            ' every occurrence in the frame is restyled.
            For i = 1 To oWords.Count
                s = oWords.Item(i).Contents
                If Trim(oWords.Item(i).Contents) = sFrase(0) Then
                    indiceDestino = i
                    If indiceDestino > 0 Then
                        If sFrase.Length = 1 Then
                            oWords.Item(indiceDestino).CharacterAttributes.TextFont = appRef.TextFonts(sFont)
                        Else
                            ' For a two-word phrase found at word 4, words 4 and 5 are checked; a
                            ' match too close to the end to fit the whole phrase is skipped.
                            indiceDest = indiceDestino + (sFrase.Length - 1)
                            If indiceDest <= oWords.Count Then
                                bOK = True
                                indicePal = -1
                                For indice = indiceDestino To indiceDest
                                    indicePal = indicePal + 1
                                    If Trim(oWords.Item(indice).Contents) <> sFrase(indicePal) Then
                                        bOK = False
                                        Exit For
                                    End If
                                Next
                                ' The font is applied only after all words have been checked, so a
                                ' partly matching run is never left half bold.
                                If bOK = True Then
                                    indicePal = -1
                                    For indice = indiceDestino To indiceDest
                                        oWords.Item(indice).CharacterAttributes.TextFont = appRef.TextFonts(sFont)
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("ERROR en 'WelrodorLio_Palabras_en_Negrita_2024', ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    ''' <summary>
    ''' Sets the font on every word of lines iLineaIni to iLineaFin of a frame, clamping the end to
    ''' the line count and the start to at least 1. If the start ends up past the end, nothing is
    ''' changed.
    ''' </summary>
    Public Sub WelrodorLio_Lineas_en_Negrita(sTextFrames As String, iLineaIni As Integer, iLineaFin As Integer, sFont As String)
        Dim iLineaInicio, iLineaFinal, indiceItera, indicePal As Short

        Try
            Dim oLines As Lines = activeLayer.TextFrames(sTextFrames).TextRange.Lines
            If oLines.Count < iLineaFin Then
                iLineaFinal = oLines.Count
            Else
                iLineaFinal = iLineaFin
            End If
            If iLineaIni < 1 Then
                iLineaInicio = 1
            Else
                iLineaInicio = iLineaIni
            End If

            ' The font is set word by word; lines with no words are left as they are.
            For indiceItera = iLineaInicio To iLineaFinal
                For indicePal = 1 To oLines.Item(indiceItera).Words.Count
                    oLines.Item(indiceItera).Words.Item(indicePal).CharacterAttributes.TextFont = appRef.TextFonts(sFont)
                Next
            Next
        Catch ex As Exception
            MsgBox("ERROR en 'WelrodorLio_Palabras_en_Negrita_2024', ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    ''' <summary>
    ''' Sets the font on words iIni to iFin of a frame. Callers use it as a line range on frames
    ''' where each row holds one numeric value.
    ''' </summary>
    Public Sub WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas(sTextFrames As String, iIni As Integer, iFin As Integer, sFont As String)
        Dim iNHasta, iNDesde As Short
        Dim indiceItera As Short
        Try
            Dim oWords As Words = activeLayer.TextFrames(sTextFrames).TextRange.Words
            ' Only the end is capped at the word count; the start is used as given, so callers
            ' pass 1 or a positive lower limit.
            If iFin > oWords.Count Then
                iNHasta = oWords.Count
            Else
                iNHasta = iFin
            End If
            iNDesde = iIni
            ' If iIni is greater than the capped end, for example a lower block starting past the
            ' last row, the loop does not run.
            For indiceItera = iNDesde To iNHasta
                oWords.Item(indiceItera).CharacterAttributes.TextFont = appRef.TextFonts(sFont)
            Next
        Catch ex As Exception
            MsgBox("ERROR en 'WelrodorLio_Palabras_en_Negrita_VariasLineasNumericas', ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
End Module
