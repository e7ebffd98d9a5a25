' A Windows form of buttons that drive Illustrator through COM automation and act on whatever
' document is active there. The buttons share appRef, newLayer, newGroup, newColorRGB and the
' coordinate and point variables, which the form reads and writes without declaring them itself.
' Load starts Illustrator before any button is used, while Button5 and Button6 first take their
' own reference with CreateObject. Layer and frame names such as FIJOS, DATOS, GRUPO_ and RES_JUG
' must already exist in the document, because the code looks them up by name.
Imports Illustrator
Imports QUABEFEN
Public Class frmVariosEps

    Private Sub frmVariosEps_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0
        ' CenterToParent runs last, so its placement replaces the zero Top and Left set just
        ' above.
        Me.CenterToParent()
        ' The utilities work on the document open in Illustrator; appRef is released after each graphic.
        Arrancar_Illustrator()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim tipo As Int16

        ' Every click adds another CLASIFICACION layer; nothing checks for one from an earlier
        ' click.
        newLayer = appRef.ActiveDocument.Layers.Add

        newLayer.Name = "CLASIFICACION"

        newGroupGral = newLayer.GroupItems.Add
        newGroupGral.Name = UCase("CLF_Fondos")
        newGroup = newGroupGral.GroupItems.Add
        newGroup.Name = UCase("CLF_Fondos1")

        ' Rows step 11 points downward, and the step runs before the first row, so row 1 sits at y
        ' 34.688 and row 22 at 45.688 - 22 * 11 = -196.312.
        xIni = 268
        yIni = 45.688
        xIncre = 237
        yIncre = 11

        For tipo = 1 To 22

            yIni = yIni - yIncre

            ' The point array is rebuilt for each row, with the second point xIncre to the right,
            ' at x 505.
            ReDim T_Array_Barras(2)

            T_Array_Barras(0) = {xIni, yIni}
            T_Array_Barras(1) = {xIni + xIncre, yIni}
            T_Array_Barras(2) = {xIni, yIni}

            ' Every row passes the same arguments, so only the shared point array differs between
            ' the 22 calls.
            eps_Crear_Fondo(0, 0, 0, 0, 1, 255, 0, 0, 0.5, 0)

        Next

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        MsgBox("LAYERS = " & Trim(appRef.ActiveDocument.Layers.Count))
        MsgBox("GRUPOS = " & Trim(appRef.ActiveDocument.GroupItems.Count))

        ' The lookup goes two levels deep by name, to the FONDOS sublayer inside DATOS CUADRO.
        newLayer = appRef.ActiveDocument.Layers("DATOS CUADRO").Layers("FONDOS")

        With newLayer

            If appRef.ActiveDocument.GroupItems.Count > 0 Then

                For Each capa In .Layers

                Next

            End If

            ' The new group is added straight into that FONDOS layer and ends up named
            ' CLF_FONDOS1.
            newGroup = newLayer.GroupItems.Add
            newGroup.Name = UCase("CLF_Fondos1")

        End With

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click


        Dim parbafos() As String

        Dim q As Int16
        Dim linea As String
        Dim Texto As String

        For Each itemTextos In appRef.ActiveDocument.TextFrames

            ' Names are trimmed and upper-cased before the comparison, so a frame named "res_jug "
            ' also matches.
            linea = Trim(UCase(itemTextos.name))

            If linea = "RES_JUG" Then

                For Each myword In itemTextos.TextRange.Words

                Next

            End If

        Next

        For Each item In appRef.ActiveDocument.TextFrames

            linea = Trim(UCase(item.name))

            If linea = "RES_JUG" Then

                Texto = item.Contents

                ' Chr(13) is a carriage return, so text holding N returns splits into N + 1
                ' pieces; "a" & Chr(13) & "b" gives 2.
                parbafos = Split(Texto, Chr(13))

                MsgBox("numero " & Trim(parbafos.Length))

                For q = 0 To parbafos.Length

                Next

            End If


        Next

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        For Each textFrame As TextFrame In appRef.ActiveDocument.TextFrames

            ' Each text frame gets the RGB values 255, 0, 0.
            eps_Color_Texto(textFrame, 255, 0, 0)

        Next

        ' newColorRGB is shared state; the same object is then assigned as the fill of every path
        ' item.
        newColorRGB.Red = 255
        newColorRGB.Green = 0
        newColorRGB.Blue = 0

        For Each item In appRef.ActiveDocument.PathItems

            With item

                ' Every path is also left selected in the document.
                item.selected = True
                item.fillcolor = newColorRGB

            End With

        Next

    End Sub

    ''' <summary>
    ''' Builds an old and a new RGBColor from the six components, then walks the document's text
    ''' frames.
    ''' </summary>
    Sub WelrodorLio_Cambiar_Colores_Textos(old_RGB_Red As Integer, _
                                    old_RGB_Green As Integer, _
                                    old_RGB_Blue As Integer, _
                                    new_RGB_Red As Integer, _
                                    new_RGB_Green As Integer, _
                                    new_RGB_Blue As Integer)

        Dim newColorRGBold As RGBColor
        Dim newColorRGBnew As RGBColor

        newColorRGBold = New RGBColor
        newColorRGBnew = New RGBColor

        newColorRGBold.Red = old_RGB_Red
        newColorRGBold.Green = old_RGB_Green
        newColorRGBold.Blue = old_RGB_Blue

        newColorRGBnew.Red = new_RGB_Red
        newColorRGBnew.Green = new_RGB_Green
        newColorRGBnew.Blue = new_RGB_Blue

        For Each item In appRef.ActiveDocument.TextFrames

        Next

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click


        Dim x As Int16
        Dim i As Int16
        Dim cc As Int16
        Dim z As Int16
        Dim FF As Int16
        Dim r As Int16
        Dim nombre_grupo As String
        Dim longitud As Int16

        ' Takes a fresh application reference, so this button does not depend on the one made at
        ' Load.
        appRef = CreateObject("Illustrator.Application")


        MsgBox("LAYERS = " & Trim(appRef.ActiveDocument.Layers.Count))

        For i = 1 To appRef.ActiveDocument.Layers.Count

            newLayer = appRef.ActiveDocument.Layers(i)

            For x = 1 To newLayer.Layers.Count

                ' For a sublayer named "GRUPO_A", nombre_grupo becomes "A".
                nombre_grupo = Trim(Replace(newLayer.Layers(x).Name, "GRUPO_", ""))

                For cc = 1 To newLayer.Layers(x).Layers.Count

                    ' InStr gives a 1-based position and is case-sensitive here; for "FONDOS
                    ' copia" it returns 8, and the name keeps its first 7 characters, "FONDOS "
                    ' with its space.
                    longitud = InStr(newLayer.Layers(x).Layers(cc).Name, "copia")

                    If longitud > 0 Then

                        newLayer.Layers(x).Layers(cc).Name = Mid(newLayer.Layers(x).Layers(cc).Name, 1, longitud - 1)

                    End If

                    With newLayer.Layers(x).Layers(cc)

                        For z = 1 To .TextFrames.Count

                            If InStr(.TextFrames(z).Name, "_H_") > 0 Then

                                ' With nombre_grupo "A", a frame named "PTS_H_1" becomes
                                ' "PTS_A_1".
                                .TextFrames(z).Name = Replace(.TextFrames(z).Name, "_H_", "_" & nombre_grupo & "_")

                            End If

                        Next

                    End With

                    '' si hay grupos 

                    For FF = 1 To newLayer.Layers(x).Layers(cc).Layers.Count

                        ' This is the same "copia" cut, applied one nesting level deeper.
                        longitud = InStr(newLayer.Layers(x).Layers(cc).Layers(FF).Name, "copia")

                        If longitud > 0 Then

                            newLayer.Layers(x).Layers(cc).Layers(FF).Name = Mid(newLayer.Layers(x).Layers(cc).Layers(FF).Name, 1, longitud - 1)

                        End If

                        For r = 1 To newLayer.Layers(x).Layers(cc).Layers(FF).Layers.Count

                        Next


                    Next


                Next


            Next


        Next


    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click

        Dim Top_path As Decimal

        Dim g As Decimal

        Dim iGrupo As Int16
        Dim iFondos As Int16
        Dim iTFrames As Int16
        ' This local newLayer hides the shared variable, so other buttons never see the layers
        ' chosen here.
        Dim newLayer As Layer

        appRef = CreateObject("Illustrator.Application")


        ' Only the fourth letter in T_LETRAS is processed.
        For iGrupo = 4 To 4

            newLayer = appRef.ActiveDocument.Layers("FIJOS").Layers("GRUPO_" & Trim(T_LETRAS(iGrupo))).Layers("FONDOS")

            ' Paths are walked from the last index down. With a Top of 100 read from path 4, path
            ' 3 goes to 94 and path 1 to 82, one step of 6 points per index.
            For iFondos = newLayer.PathItems.Count To 1 Step -1

                With newLayer.PathItems(iFondos)

                    ' A height of 5.17 inside 6-point steps leaves a gap of 0.83 between bars.
                    .Height = 5.17

                    If iFondos = 4 Then

                        Top_path = .Top

                    Else

                        g = Top_path - ((4 - iFondos) * 6)

                        .Top = g

                    End If

                End With

            Next

            ' The layer is reused to point at the matching CLASIFICACION layer under DATOS.
            newLayer = appRef.ActiveDocument.Layers("DATOS").Layers("GRUPO_" & Trim(T_LETRAS(iGrupo))).Layers("CLASIFICACION")

            For iTFrames = newLayer.TextFrames.Count To 1 Step -1

            Next

        Next


        ' The message shows that the loop reached the end without a COM error.
        MsgBox("FIN")

    End Sub

End Class
