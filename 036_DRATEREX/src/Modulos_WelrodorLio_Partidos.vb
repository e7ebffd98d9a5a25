''' <summary>
''' Builds three EPS graphics for one match from its Access database by driving Illustrator through
''' COM: shot locations on a pitch, paired statistic bars, and a possession pie. The entry routine
''' opens the database and the DatosGenerales recordset. Each graphic routine then copies a template
''' to a local temporary folder and opens it. A detail routine adds grouped shapes and fills named
''' text frames, after which the routine saves an EPS into the graphics folder and deletes the
''' temporary copy. The routines share variables declared outside them (bdPartido, rsDatGral,
''' appRef, newGroup, newColorRGB, T_Array_Barras, sql and the file paths), so the detail routines
''' work only while the database and recordset are open and a template document is active.
''' </summary>
Module Modulos_WelrodorLio_Partidos
    ''' <summary>
    ''' Opens the match database named by the competition, phase, round and two team codes, produces
    ''' the three graphics in turn, and logs the end. If the database file is missing on the server,
    ''' a message box is shown and nothing else happens.
    ''' </summary>
    Public Sub Sacar_Grafico_WelrodorLio_Partidos(ByVal frmPar As frmPartidos, _
                                      ByVal iCom As Integer, _
                                      ByVal iJor As Short, _
                                      ByVal iFas As Short, _
                                      ByVal iLoc As Integer, _
                                      ByVal iVis As Integer, _
                                      ByVal iGra As Short)

        Dim sBD As String = String.Format("{0:00000}", iCom)
        Dim sPar As String = String.Format("{0:00000}", iCom)

        ' The match file name joins the zero-padded codes; for example iCom 12, iFas 1, iJor 5,
        ' iLoc 34 and iVis 7 give "00012_01_05_0034_0007".
        sPar += "_" + String.Format("{0:00}", iFas)
        sPar += "_" + String.Format("{0:00}", iJor)
        sPar += "_" + String.Format("{0:0000}", iLoc)
        sPar += "_" + String.Format("{0:0000}", iVis)

        ' The local temporary and match folders are prepared first, because templates are copied
        ' into the first and a database copy may be written into the second.
        Crear_Directorios("c:", DIR_ELRANEX_PLANTILLAS_TEMPORALES)
        Crear_Directorios("c:", DIR_PARTIDOS + String.Format("{0:00000}", iCom))
        If Not My.Computer.FileSystem.FileExists(Unidad_Servidor + DIR_PARTIDOS + String.Format("{0:00000}", iCom) + "\" + sPar + ".mdb") Then
            MsgBox("NO EXISTE LA BASE DE DATOS DE PARTIDO: " + vbCr + vbCr + Unidad_Servidor + DIR_PARTIDOS + String.Format("{0:00000}", iCom) + "\" + sPar + ".mdb", vbExclamation, "")
            Return
        End If

        ' When the server drive is C:, the database is opened where it is. Otherwise an .ldb file
        ' next to the database, which Access creates while a database is open, decides the path.
        ' With no lock file, the .mdb is copied to C: over any earlier local copy and that copy is
        ' opened. With a lock file, the server file is opened in place.
        Dim PathMdb As String = "c:"
        If UCase(Unidad_Servidor) <> "C:" Then
            If Not My.Computer.FileSystem.FileExists(Unidad_Servidor + DIR_PARTIDOS + String.Format("{0:00000}", iCom) + "\" + sPar + ".ldb") Then
                PathMdb = "c:"
                FileCopy(Unidad_Servidor + DIR_PARTIDOS + String.Format("{0:00000}", iCom) + "\" + sPar + ".mdb", "c:" + DIR_PARTIDOS + String.Format("{0:00000}", iCom) + "\" + sPar + ".mdb")
            Else
                PathMdb = Unidad_Servidor
            End If
        End If

        bdADO = New ADOconnection
        bdPartido = bdADO.OpenDatabase(PathMdb, DIR_PARTIDOS + String.Format("{0:00000}", iCom) + "\", sPar, 1, "")
        bdADO = Nothing

        ' rsDatGral must stay open through all three graphics, since they read team names, codes
        ' and possession times from its current row. It is closed only after they finish.
        sql = "SELECT * FROM DatosGenerales"
        rsDatGral = New ADODB.Recordset
        rsDatGral.Open(sql, bdPartido)

        Sacar_Grafico_WelrodorLio_Campo(frmPar)
        Sacar_Grafico_WelrodorLio_Estadisticas(frmPar)
        Sacar_Grafico_WelrodorLio_Posesion(frmPar)

        rsDatGral.Close()
        bdPartido.Close()

        frmPar.lstLog.Items.Add(New addLista("FIN DEL PROCESO", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

    End Sub

    ''' <summary>
    ''' Fills the shot-location template with both teams' shots as dots on one pitch: local first,
    ''' which also writes the team names, then visitor. The document is then saved as CMYK EPS with
    ''' embedded fonts in Illustrator 10 format.
    ''' </summary>
    Public Sub Sacar_Grafico_WelrodorLio_Campo(ByVal frmPar As frmPartidos)

        frmPar.lstLog.Items.Add(New addLista("Generando gráfico 'Coordenadas de Remates'", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

        sFicheroOri = Unidad_Servidor + DIR_ELRANEX_PLANTILLAS_ORIGINALES + "CS4_WelrodorLio_Plantilla_Partido_Campo_Remates.eps"
        sFicheroDes = "c:" + DIR_ELRANEX_PLANTILLAS_TEMPORALES + "CS4_WelrodorLio_Plantilla_Partido_Campo_Remates.eps"
        ' The output name uses the trimmed team names, so running the same match again writes over
        ' the earlier graphic.
        sFicheroFin = "c:" + DIR_ELRANEX_GRAFICOS + "\" & "WelrodorLio_" & Trim(rsDatGral.Fields("EquipoLocal").Value) & "_" & Trim(rsDatGral.Fields("EquipoVisitante").Value) & "_Remates.eps"

        FileCopy(sFicheroOri, sFicheroDes)

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        newLayer = appRef.ActiveDocument.Layers(1)
        newLayer.Name = "Partido"

        ' Each call adds its own "Remates" group, so the document ends with two such groups, one
        ' per team.
        Sacar_Grafico_WelrodorLio_Campo_Puntos(frmPar, rsDatGral.Fields("CodLocal").Value, "L", True)
        Sacar_Grafico_WelrodorLio_Campo_Puntos(frmPar, rsDatGral.Fields("CodVisitante").Value, "V", False)

        new_EPS_Save = New Illustrator.EPSSaveOptions()
        new_EPS_Save.CMYKPostScript = True
        new_EPS_Save.EmbedAllFonts = True
        new_EPS_Save.Compatibility = Illustrator.AiCompatibility.aiIllustrator10

        appRef.ActiveDocument.SaveAs(sFicheroFin, new_EPS_Save)
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing

        ' A failed delete of the temporary template is ignored, so the graphic already saved is
        ' still reported.
        Try
            My.Computer.FileSystem.DeleteFile(sFicheroDes)
        Catch ex As Exception

        End Try

        frmPar.lstLog.Items.Add(New addLista("Gráfico generado en .... " + sFicheroFin, 0, 0))
        frmPar.lstLog.Items.Add(New addLista("", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

    End Sub

    ''' <summary>
    ''' Draws one dot per shot of team iEqu and compares the number drawn with the team's stored
    ''' shot total. sLV picks the colour and the mirroring passed to CXY. bEquipos also writes the
    ''' team names into the text frames named EQU_L and EQU_V.
    ''' </summary>
    Public Sub Sacar_Grafico_WelrodorLio_Campo_Puntos(ByVal frmPar As frmPartidos, ByVal iEqu As Integer, ByVal sLV As String, ByVal bEquipos As Boolean)

        Dim iCX, iCY As Single
        Dim iCoorX, iCoorY As Single
        Dim iX, iY As Single
        Dim iPosX, iPosY As Single
        Dim iCont As Short
        Dim iTot As Short

        Dim rsMin As ADODB.Recordset
        Dim sNomEqu As String
        Dim ItemTexto As Object

        newGroupGral = appRef.ActiveDocument.GroupItems.Add
        newGroupGral.Name = "Remates"

        If bEquipos Then
            newGroup = newGroupGral.GroupItems.Add
            newGroup.Name = "Equipos"

            For Each ItemTexto In appRef.ActiveDocument.TextFrames
                Select Case Trim(UCase(ItemTexto.Name))
                    Case "EQU_L"
                        ItemTexto.Contents = Trim(rsDatGral.Fields("EquipoLocal").Value)

                    Case "EQU_V"
                        ItemTexto.Contents = Trim(rsDatGral.Fields("EquipoVisitante").Value)
                End Select
            Next

        End If

        ' The pitch in the template is a box 127.149 by 75.768 points whose top-left corner is at
        ' (212.186, 650.986). The data coordinates run 0 to 9900 across and 0 to 6480 down.
        iCoorX = 127.149
        iCoorY = 75.768
        iPosX = 212.186
        iPosY = 650.986

        sql = "SELECT NumRematesAFavor, NombreEquipo"
        sql += " FROM EquiposPel"
        sql += " WHERE NIDEquipo = " + Trim(iEqu)

        rsMin = New ADODB.Recordset
        rsMin.Open(sql, bdPartido)

        ' If the team has no EquiposPel row, the expected total stays 0 and the name stays empty,
        ' so any drawn shot triggers the warning below.
        iTot = 0
        sNomEqu = ""
        If Not rsMin.EOF Then
            iTot = rsMin.Fields("NumRematesAFavor").Value
            sNomEqu = rsMin.Fields("NombreEquipo").Value
        End If

        rsMin.Close()
        rsMin = Nothing

        newGroup = newGroupGral.GroupItems.Add
        newGroup.Name = "Puntos"

        sql = "SELECT * FROM Pelicula"
        sql += " WHERE idEquipo = " + Trim(iEqu)
        ' Only rows for events 2 and 3 with Borrado equal to 0 are drawn and counted here.
        sql += "   AND idEvento IN(2,3)"
        sql += "   AND Borrado = 0"

        rsMin = New ADODB.Recordset
        rsMin.Open(sql, bdPartido)

        iCont = 0
        Do While Not rsMin.EOF
            ' Shots with -1 in either coordinate are skipped and are not counted against the
            ' stored total.
            If rsMin.Fields("CX").Value = -1 Or rsMin.Fields("CY").Value = -1 Then
                GoTo Prox_Reg
            End If

            iCont += 1

            ' Direction 1 is passed in both branches, so CXY returns local coordinates unchanged
            ' and mirrors visitor ones. For example, a visitor CX of 1000 becomes 8900, flipping
            ' the visitor's shots end to end.
            If sLV = "L" Then
                iX = CXY(rsMin.Fields("CX").Value, 1, 0, 1)
                iY = CXY(rsMin.Fields("CY").Value, 1, 1, 1)
            Else
                iX = CXY(rsMin.Fields("CX").Value, 1, 0, 2)
                iY = CXY(rsMin.Fields("CY").Value, 1, 1, 2)
            End If

            ' Scales to points and inverts Y, since page Y grows upward. For example, CX 4950
            ' gives 4950 × 127.149 / 9900 = 63.57, so the dot's left edge is at 275.76. CY 6480
            ' gives a top of 650.986 − 75.768 = 575.218.
            iCX = iX * iCoorX / 9900
            iCY = iY * iCoorY / 6480

            iCX = iPosX + iCX
            iCY = iPosY - iCY

            ' A dot on or past the bottom or right edge is pulled 5 points back inside. CY 6480
            ' becomes 580.218 and CX 9900 (left edge 339.335) becomes 334.335, keeping the 2-point
            ' dot within the pitch box.
            If iCY <= iPosY - iCoorY Then
                iCY += 5
            End If

            If iCX >= iPosX + iCoorX Then
                iCX -= 5
            End If

            ' Ellipse takes top, left, width and height, so the dot is 2 by 2 points extending
            ' down and right from the computed point.
            newCirculo = newGroup.PathItems.Ellipse(iCY, iCX, 2, 2)
            newCirculo.Filled = True

            Select Case sLV
                Case "L"
                    newColorRGB.Red = 108
                    newColorRGB.Green = 152
                    newColorRGB.Blue = 163
                Case "V"
                    newColorRGB.Red = 180
                    newColorRGB.Green = 65
                    newColorRGB.Blue = 93
            End Select

            ' The same colour object carries the fill and is then reset to black for the
            ' 0.25-point outline, so the fill must be assigned before the object is changed.
            newCirculo.FillColor = newColorRGB

            newCirculo.Stroked = True
            newColorRGB.Red = 0
            newColorRGB.Green = 0
            newColorRGB.Blue = 0
            newCirculo.StrokeColor = newColorRGB
            newCirculo.StrokeWidth = 0.25

Prox_Reg:
            rsMin.MoveNext()
        Loop

        rsMin.Close()
        rsMin = Nothing

        ' A mismatch between the stored total and the dots drawn only adds a warning to the log;
        ' the graphic is still produced.
        If iTot <> iCont Then
            frmPar.lstLog.Items.Add(New addLista("ATENCIÓN !!. El total de REMATES de " + UCase(sNomEqu) + " no coincide con la suma de los parciales", 0, 99))
            frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
            frmPar.lstLog.Refresh()
        End If


    End Sub


    ''' <summary>
    ''' Draws shot dots from a caller-named table and field, matching sEquipo as text with single
    ''' quotes doubled. Each row's direction comes from its own Direccion column. With bEquipos, it
    ''' places both team names as new text at fixed positions and builds a small filled triangle
    ''' beside each in T_Array_Barras before each eps_Crear_Fondo call.
    ''' </summary>
    Public Sub Sacar_Grafico_WelrodorLio_Campo_Puntos_Antiguo(ByVal sTabla As String, ByVal sCampo As String, ByVal sEquipo As String, ByVal sLV As String, ByVal bEquipos As Boolean)

        Dim iCX, iCY As Single
        Dim iCoorX, iCoorY As Single
        Dim iX, iY As Single
        Dim iPosX, iPosY As Single

        Dim rsMin As ADODB.Recordset
        Dim nText As Illustrator.TextFrame

        newGroupGral = appRef.ActiveDocument.GroupItems.Add
        newGroupGral.Name = "Remates"

        If bEquipos Then
            newGroup = newGroupGral.GroupItems.Add
            newGroup.Name = "Equipos"

            nText = Modulos_EPS.eps_Crear_Texto(Trim(rsDatGral.Fields("EquipoLocal").Value), 6, "Helvetica-Black", 9, 0, 0)
            Modulos_EPS.eps_Color_Texto(nText, 255, 255, 0)
            Modulos_EPS.eps_Mover_Texto(nText, 280, 573)

            iPosY = 572
            iPosX = nText.Left + nText.Width + 10

            ' Four points with the last equal to the first close the triangle. It is 6 points wide
            ' and 5 high, points right, and sits 10 points right of the local name.
            ReDim T_Array_Barras(3)
            T_Array_Barras(0) = New Object() {iPosX, iPosY}
            T_Array_Barras(1) = New Object() {iPosX, iPosY - 5}
            T_Array_Barras(2) = New Object() {iPosX + 6, iPosY - 2.5}
            T_Array_Barras(3) = New Object() {iPosX, iPosY}

            Modulos_EPS.eps_Crear_Fondo(1, 108, 152, 163, 1, 0, 0, 0, 0, 0)

            nText = Modulos_EPS.eps_Crear_Texto(Trim(rsDatGral.Fields("EquipoVisitante").Value), 6, "Helvetica-Black", 9, 0, 1)
            Modulos_EPS.eps_Mover_Texto(nText, 271 - nText.Width, 573)
            Modulos_EPS.eps_Color_Texto(nText, 0, 0, 0)

            ' The visitor triangle points left and sits 10 points left of its name, which was
            ' moved so its right edge ends at 271.
            iPosX = nText.Left - 10

            ReDim T_Array_Barras(3)
            T_Array_Barras(0) = New Object() {iPosX, iPosY - 2.5}
            T_Array_Barras(1) = New Object() {iPosX + 6, iPosY - 5}
            T_Array_Barras(2) = New Object() {iPosX + 6, iPosY}
            T_Array_Barras(3) = New Object() {iPosX, iPosY - 2.5}

            Modulos_EPS.eps_Crear_Fondo(1, 180, 65, 93, 1, 0, 0, 0, 0, 0)

        End If

        iCoorX = 127.149
        iCoorY = 75.768
        iPosX = 212.186
        iPosY = 650.986

        newGroup = newGroupGral.GroupItems.Add
        newGroup.Name = "Puntos"

        sql = "SELECT * FROM " + sTabla

        sql += " WHERE " + sCampo + " = '" + Replace(sEquipo, "'", "''") + "'"

        rsMin = New ADODB.Recordset
        rsMin.Open(sql, bdPartido)

        ' Uses the same scaling and edge clamping as Sacar_Grafico_WelrodorLio_Campo_Puntos, but
        ' keeps no count of shots.
        Do While Not rsMin.EOF
            If rsMin.Fields("CoordenadaX").Value = -1 Or rsMin.Fields("CoordenadaY").Value = -1 Then
                GoTo Prox_Reg
            End If

            If sLV = "L" Then
                iX = CXY(rsMin.Fields("CoordenadaX").Value, rsMin.Fields("Direccion").Value, 0, 1)
                iY = CXY(rsMin.Fields("CoordenadaY").Value, rsMin.Fields("Direccion").Value, 1, 1)
            Else
                iX = CXY(rsMin.Fields("CoordenadaX").Value, rsMin.Fields("Direccion").Value, 0, 2)
                iY = CXY(rsMin.Fields("CoordenadaY").Value, rsMin.Fields("Direccion").Value, 1, 2)
            End If

            iCX = iX * iCoorX / 9900
            iCY = iY * iCoorY / 6480

            iCX = iPosX + iCX
            iCY = iPosY - iCY

            If iCY <= iPosY - iCoorY Then
                iCY += 5
            End If

            If iCX >= iPosX + iCoorX Then
                iCX -= 5
            End If

            newCirculo = newGroup.PathItems.Ellipse(iCY, iCX, 2, 2)
            newCirculo.Filled = True

            Select Case sLV
                Case "L"
                    newColorRGB.Red = 108
                    newColorRGB.Green = 152
                    newColorRGB.Blue = 163
                Case "V"
                    newColorRGB.Red = 180
                    newColorRGB.Green = 65
                    newColorRGB.Blue = 93
            End Select

            newCirculo.FillColor = newColorRGB

            newCirculo.Stroked = True
            newColorRGB.Red = 0
            newColorRGB.Green = 0
            newColorRGB.Blue = 0
            newCirculo.StrokeColor = newColorRGB
            newCirculo.StrokeWidth = 0.25

Prox_Reg:
            rsMin.MoveNext()
        Loop

        rsMin.Close()

    End Sub

    ''' <summary>
    ''' Follows the same template copy, open, save and delete sequence as the shot graphic, applied
    ''' to the statistics bar template.
    ''' </summary>
    Public Sub Sacar_Grafico_WelrodorLio_Estadisticas(ByVal frmPar As frmPartidos)

        frmPar.lstLog.Items.Add(New addLista("Generando gráfico 'Barras de Estadísticas'", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

        sFicheroOri = Unidad_Servidor + DIR_ELRANEX_PLANTILLAS_ORIGINALES + "CS4_WelrodorLio_Plantilla_Partido_Estadisticas_Barras.eps"
        sFicheroDes = "c:" + DIR_ELRANEX_PLANTILLAS_TEMPORALES + "CS4_WelrodorLio_Estadisticas_Partido_Barras.eps"
        sFicheroFin = "c:" + DIR_ELRANEX_GRAFICOS + "\" & "WelrodorLio_" & Trim(rsDatGral.Fields("EquipoLocal").Value) & "_" & Trim(rsDatGral.Fields("EquipoVisitante").Value) & "_Estadisticas.eps"
        FileCopy(sFicheroOri, sFicheroDes)

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        newLayer = appRef.ActiveDocument.Layers(1)
        newLayer.Name = "Partido"

        Sacar_Grafico_WelrodorLio_Estadisticas_Detalle()

        new_EPS_Save = New Illustrator.EPSSaveOptions()
        new_EPS_Save.CMYKPostScript = True
        new_EPS_Save.EmbedAllFonts = True
        new_EPS_Save.Compatibility = Illustrator.AiCompatibility.aiIllustrator10

        appRef.ActiveDocument.SaveAs(sFicheroFin, new_EPS_Save)
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing

        Try
            My.Computer.FileSystem.DeleteFile(sFicheroDes)
        Catch ex As Exception

        End Try

        frmPar.lstLog.Items.Add(New addLista("Gráfico generado en .... " + sFicheroFin, 0, 0))
        frmPar.lstLog.Items.Add(New addLista("", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

    End Sub

    ''' <summary>
    ''' Reads six counts for each team from EquiposPel and draws them as paired horizontal bars. All
    ''' bars are scaled against the largest of the twelve values, so the longest bar is 28 points.
    ''' </summary>
    Public Sub Sacar_Grafico_WelrodorLio_Estadisticas_Detalle()

        Dim i As Integer
        Dim o, iVal200, iSuma As Long
        Dim iP, iP_Base As Single
        Dim iX As Single
        Dim iX_i, iPosY As Single
        Dim iCont As Integer
        Dim iEst(2, 99) As Long

        Dim rsMin As ADODB.Recordset
        Dim nText As Illustrator.TextFrame
        Dim ItemTexto As Object

        newGroupGral = appRef.ActiveDocument.GroupItems.Add
        newGroupGral.Name = "Estadisticas"

        newGroup = newGroupGral.GroupItems.Add
        newGroup.Name = "Puntos"

        sql = "SELECT NumRematesAFavor, NumRematesPorteria, NumRematesFuera, NumFaltasEnContra, NumCornersAFavor, NumFueraJuegoEnContra "
        sql += " FROM EquiposPel"
        sql += " ORDER BY CodLV"

        rsMin = New ADODB.Recordset
        rsMin.Open(sql, bdPartido)

        ' Rows are stored from index 1 in CodLV order, so the first row read lands in iEst(1, ...)
        ' and the second in iEst(2, ...). Column i follows the order of the SELECT list.
        iCont = 0
        iVal200 = 0
        Do While Not rsMin.EOF
            iCont += 1
            For i = 0 To 5
                iEst(iCont, i) = rsMin.Fields(i).Value
                If iEst(iCont, i) > iVal200 Then
                    iVal200 = iEst(iCont, i)
                End If
            Next
            rsMin.MoveNext()
        Loop

        iP_Base = 4.5
        iX = 28

        iPosY = 582

        For Each ItemTexto In appRef.ActiveDocument.TextFrames
            Select Case Trim(UCase(ItemTexto.Name))
                Case "EQU_L"
                    ItemTexto.Contents = Trim(rsDatGral.Fields("EquipoLocal").Value)

                Case "EQU_V"
                    ItemTexto.Contents = Trim(rsDatGral.Fields("EquipoVisitante").Value)
            End Select
        Next

        ' Draws one row per statistic, 11 points apart, moving down from 582. Bar length is value
        ' × 100 / maximum, held in the Long o and so rounded to a whole percent, then multiplied
        ' by 28 / 100. For example, 7 out of a maximum of 20 gives o = 35 and a bar 9.8 points
        ' long, while the maximum itself gives 28.
        For i = 0 To 5
            iSuma = iEst(1, i) + iEst(2, i)

            'Local
            o = iEst(2, i) * 100 / iVal200
            iP = o * iX / 100
            iX_i = 302

            ' The iEst(2, i) bar grows right from x = 302 as a closed five-point rectangle 4.5
            ' points tall below iPosY. Its number is placed 2 points past the bar end and 2 points
            ' above.
            ReDim T_Array_Barras(4)
            T_Array_Barras(0) = New Object() {iX_i, iPosY}
            T_Array_Barras(1) = New Object() {iX_i + iP, iPosY}
            T_Array_Barras(2) = New Object() {iX_i + iP, iPosY - iP_Base}
            T_Array_Barras(3) = New Object() {iX_i, iPosY - iP_Base}
            T_Array_Barras(4) = New Object() {iX_i, iPosY}

            Modulos_EPS.eps_Crear_Fondo(1, 108, 152, 163, 0, 0, 0, 0, 0, 0)

            nText = Modulos_EPS.eps_Crear_Texto(Trim(CStr(iEst(2, i))), 7, "Helvetica-Black", 11, 0, 1)
            Modulos_EPS.eps_Mover_Texto(nText, Trim(iX_i + (iP + 2)), Trim(iPosY + 2))
            Modulos_EPS.eps_Color_Texto(nText, 0, 0, 0)

            'Visitante
            o = iEst(1, i) * 100 / iVal200
            iP = o * iX / 100
            iX_i = 243

            ' The iEst(1, i) bar grows left from x = 243, leaving a 59-point gap between the two
            ' bars of a row.
            ReDim T_Array_Barras(4)
            T_Array_Barras(0) = New Object() {iX_i, iPosY}
            T_Array_Barras(1) = New Object() {iX_i - iP, iPosY}
            T_Array_Barras(2) = New Object() {iX_i - iP, iPosY - iP_Base}
            T_Array_Barras(3) = New Object() {iX_i, iPosY - iP_Base}
            T_Array_Barras(4) = New Object() {iX_i, iPosY}

            Modulos_EPS.eps_Crear_Fondo(1, 180, 65, 93, 0, 0, 0, 0, 0, 0)

            nText = Modulos_EPS.eps_Crear_Texto(Trim(CStr(iEst(1, i))), 7, "Helvetica-Black", 11, 0, 3)
            ' Values above 9 are moved 10 points left of the bar tip and single digits 6 points,
            ' so the number ends near the tip.
            If iEst(1, i) > 9 Then
                Modulos_EPS.eps_Mover_Texto(nText, Trim(iX_i - (iP + 10)), Trim(iPosY + 2))
            Else
                Modulos_EPS.eps_Mover_Texto(nText, Trim(iX_i - (iP + 6)), Trim(iPosY + 2))
            End If
            Modulos_EPS.eps_Color_Texto(nText, 0, 0, 0)

            iPosY = iPosY - 11

        Next

        rsMin.Close()

    End Sub

    ''' <summary>
    ''' Follows the same template copy, open, save and delete sequence, applied to the possession
    ''' pie template.
    ''' </summary>
    Public Sub Sacar_Grafico_WelrodorLio_Posesion(ByVal frmPar As frmPartidos)

        frmPar.lstLog.Items.Add(New addLista("Generando gráfico 'Posesión'", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

        sFicheroOri = Unidad_Servidor + DIR_ELRANEX_PLANTILLAS_ORIGINALES + "CS4_WelrodorLio_Plantilla_Partido_Posesion_Tartas.eps"
        sFicheroDes = "c:" + DIR_ELRANEX_PLANTILLAS_TEMPORALES + "CS4_WelrodorLio_Plantilla_Partido_Posesion_Tartas.eps"
        sFicheroFin = "c:" + DIR_ELRANEX_GRAFICOS + "\" & "WelrodorLio_" & Trim(rsDatGral.Fields("EquipoLocal").Value) & "_" & Trim(rsDatGral.Fields("EquipoVisitante").Value) & "_Posesion.eps"

        FileCopy(sFicheroOri, sFicheroDes)

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        newLayer = appRef.ActiveDocument.Layers(1)
        newLayer.Name = "Partido"

        Sacar_Grafico_WelrodorLio_Posesion_Detalle()

        new_EPS_Save = New Illustrator.EPSSaveOptions()
        new_EPS_Save.CMYKPostScript = True
        new_EPS_Save.EmbedAllFonts = True
        new_EPS_Save.Compatibility = Illustrator.AiCompatibility.aiIllustrator10

        appRef.ActiveDocument.SaveAs(sFicheroFin, new_EPS_Save)
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing

        Try
            My.Computer.FileSystem.DeleteFile(sFicheroDes)
        Catch ex As Exception

        End Try

        frmPar.lstLog.Items.Add(New addLista("Gráfico generado en .... " + sFicheroFin, 0, 0))
        frmPar.lstLog.Items.Add(New addLista("", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

    End Sub

    ''' <summary>
    ''' Turns the three possession times in rsDatGral into whole percentages and writes them, with
    ''' the team names, into the named text frames. It then draws the pie as three stacked wedges.
    ''' </summary>
    Public Sub Sacar_Grafico_WelrodorLio_Posesion_Detalle()

        Dim iPorcPoss_L As Integer = 0
        Dim iPorcPoss_V As Integer = 0
        Dim iPorcPoss_P As Integer = 0
        Dim iP_pos_L As Integer
        Dim iP_pos_V As Integer
        Dim iP_pos_P As Integer
        Dim iTotX, iY As Single
        Dim D, i As Integer
        Dim iLocX, iLocY, iLocR As Integer
        Dim iLocV As Boolean
        Dim iVal360 As Integer
        Dim iP_Variable() As Integer
        Dim ItemTexto As Object

        iPorcPoss_L = rsDatGral.Fields("TPosesionLocal").Value
        iPorcPoss_V = rsDatGral.Fields("TPosesionVisitante").Value
        iPorcPoss_P = rsDatGral.Fields("TJuegoParado").Value

        ' Each share is converted to Integer, which rounds, and the stoppage share takes whatever
        ' brings the total to 100. For example, times of 2650, 2150 and 1200 (sum 6000) give 44.17
        ' → 44, 35.83 → 36 and 100 − 80 = 20.
        iP_pos_L = iPorcPoss_L / (iPorcPoss_L + iPorcPoss_V + iPorcPoss_P) * 100
        iP_pos_V = iPorcPoss_V / (iPorcPoss_L + iPorcPoss_V + iPorcPoss_P) * 100
        iP_pos_P = 100 - (iP_pos_L + iP_pos_V)

        For Each ItemTexto In appRef.ActiveDocument.TextFrames
            Select Case Trim(UCase(ItemTexto.Name))
                Case "EQU_L"
                    ItemTexto.Contents = Trim(rsDatGral.Fields("EquipoLocal").Value)

                Case "EQU_V"
                    ItemTexto.Contents = Trim(rsDatGral.Fields("EquipoVisitante").Value)

                Case "POR_L"
                    ItemTexto.Contents = Trim(iP_pos_L) + "%"

                Case "POR_V"
                    ItemTexto.Contents = Trim(iP_pos_V) + "%"

                Case "POR_JP"
                    ItemTexto.Contents = Trim(iP_pos_P) + "%"

            End Select
        Next

        ' Wedge sizes are in degrees: entry 0 is the whole disc, entry 1 covers visitor plus
        ' stoppage, and entry 2 covers the visitor alone. With 36% and 20%, this gives 360, 129.6
        ' + 72 = 201.6 → 202, and 129.6 → 130.
        ReDim iP_Variable(3)

        iP_Variable(0) = 360
        iP_Variable(1) = (iP_pos_V * 360 / 100) + (iP_pos_P * 360 / 100)
        iP_Variable(2) = iP_pos_V * 360 / 100

        iVal360 = 2

        iLocY = 304

        iLocX = 559

        iLocR = 24

        iLocV = False

        ' Later wedges are drawn on top. With the sizes above, the local colour shows over 360 −
        ' 202 = 158 degrees, white over 202 − 130 = 72, and the visitor colour over the first 130
        ' degrees.
        For D = 0 To iVal360

            i = 0
            iTotX = 0

            ' Each wedge is a closed outline: the centre at index 0, then one arc point per degree
            ' from 0 to the wedge size starting at index 1, then the centre again at the last
            ' index.
            ReDim T_Array_Barras(iP_Variable(D) + 2)
            For i = 0 To iP_Variable(D)

                ' The constant converts degrees to radians, and each point is rounded to one
                ' decimal. The first coordinate is iLocY plus the sine term and the second is
                ' iLocX plus the cosine term, so degree 0 lies at (304, 583), 24 points from the
                ' centre (304, 559), and the arc sweeps round from there.
                iY = Math.Round(iLocR * Math.Cos(0.017453333333333335 * i), 1)
                iTotX = Math.Round(iLocR * Math.Sin(0.017453333333333335 * i), 1)

                T_Array_Barras(i + 1) = New Object() {iLocY + iTotX, iLocX + iY}

            Next

            T_Array_Barras(0) = New Object() {iLocY, iLocX}
            T_Array_Barras(iP_Variable(D) + 2) = New Object() {iLocY, iLocX}

            ' Each wedge gets its own "Tartas" group with a "Fondos" subgroup. Colours are local
            ' for the full disc, white for the middle wedge and visitor for the smallest.
            newGroupGral = appRef.ActiveDocument.GroupItems.Add
            newGroupGral.Name = "Tartas"

            newGroup = newGroupGral.GroupItems.Add
            newGroup.Name = "Fondos"

            Select Case D
                Case 0
                    Modulos_EPS.eps_Crear_Fondo(1, 108, 152, 163, 1, 153, 153, 153, 0.5, 0)
                Case 1
                    Modulos_EPS.eps_Crear_Fondo(1, 255, 255, 255, 1, 153, 153, 153, 0.5, 0)
                Case 2
                    Modulos_EPS.eps_Crear_Fondo(1, 180, 65, 93, 1, 153, 153, 153, 0.5, 0)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Returns an empty string and does nothing else.
    ''' </summary>
    Public Function Sacar_Grafico_WelrodorLio_Posesion_Detalle_Antiguo() As String

        Return ""
    End Function

    ''' <summary>
    ''' Mirrors a coordinate according to a team's direction. TipoCoordenada 0 uses the 9900 width;
    ''' any other value uses the 6480 height. With iDirRet 1, D = 0 mirrors and D = 1 keeps C; with
    ''' any other iDirRet the two roles swap. A D other than 0 or 1 returns -1. For example,
    ''' CXY(1000, 1, 0, 2) returns 9900 − 1000 = 8900.
    ''' </summary>
    Public Function CXY(ByVal C As Integer, ByVal D As Integer, ByVal TipoCoordenada As Integer, ByVal iDirRet As Integer) As Object

        Dim iCoordenada As Integer
        Dim iRetorno As Object = -1

        If iDirRet = 1 Then
            If D = 0 Or D = 1 Then
                If TipoCoordenada = 0 Then
                    If D = 0 Then
                        iCoordenada = 9900 - C
                        iRetorno = iCoordenada
                    Else
                        iRetorno = C
                    End If
                Else
                    If D = 0 Then
                        iCoordenada = 6480 - C
                        iRetorno = iCoordenada
                    Else
                        iRetorno = C
                    End If
                End If
            Else
                Return iRetorno
            End If
        Else
            If D = 0 Or D = 1 Then
                If TipoCoordenada = 0 Then
                    If D = 1 Then
                        iCoordenada = 9900 - C
                        iRetorno = iCoordenada
                    Else
                        iRetorno = C
                    End If
                Else
                    If D = 1 Then
                        iCoordenada = 6480 - C
                        iRetorno = iCoordenada
                    Else
                        iRetorno = C
                    End If
                End If
            Else
                Return iRetorno
            End If
        End If

        Return iRetorno

    End Function

End Module
