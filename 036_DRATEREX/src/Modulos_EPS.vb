Module Modulos_EPS

    ''' <summary>
    ''' Builds a text frame inside newGroup. sLetra is looked up by name in appRef.TextFonts, so it
    ''' must match a font name Illustrator knows.
    ''' </summary>
    Public Function eps_Crear_Texto(ByVal sTexto As String, ByVal iSize As Single, ByVal sLetra As String, ByVal iLeading As Single, ByVal iTracking As Integer, ByVal iAlign As Integer) As Illustrator.TextFrame

        textArt = newGroup.TextFrames.Add
        ' Trim removes leading and trailing spaces so they do not become part of the frame.
        textArt.Contents = Trim(sTexto)                                        'Sirve para crear una variable, no existe el objeto todavia
        textArt.TextRange.CharacterAttributes.Size = iSize                     'Modificar tamaño de letra
        ' Automatic leading is switched off first so the explicit Leading below takes effect.
        textArt.TextRange.CharacterAttributes.AutoLeading = False
        textArt.TextRange.CharacterAttributes.Leading = iLeading               'Modificar interlineado
        textArt.TextRange.CharacterAttributes.Tracking = iTracking
        textArt.TextRange.CharacterAttributes.TextFont = appRef.TextFonts.Item(sLetra)
        Dim textFrameRange As Illustrator.TextRange = textArt.TextRange

        ' Illustrator collections are indexed from 1, not 0.
        For i As Short = 1 To textArt.TextRange.Paragraphs.Count 'Modificar texto justificado
            textArt.Paragraphs.Item(i).ParagraphAttributes.Justification = iAlign
        Next

        Return textArt

    End Function

    ''' <summary>
    ''' The exception is swallowed, so a colour Illustrator rejects leaves the text with its
    ''' previous colour and no error reaches the caller.
    ''' </summary>
    Public Sub eps_Color_Texto(text_art As Illustrator.TextFrame, ByVal fColorR As Integer, ByVal fColorG As Integer, ByVal fColorB As Integer)
        'Modificar el color de la letra
        Try
            newColorRGB.Red = fColorR
            newColorRGB.Green = fColorG
            newColorRGB.Blue = fColorB
            text_art.TextRange.CharacterAttributes.FillColor = newColorRGB

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Errors are swallowed, so the caller is never told whether the colour was applied.
    ''' </summary>
    Public Sub eps_Color_Fondo(ByVal fondo As Illustrator.PathItem, ByVal fColorR As Integer, ByVal fColorG As Integer, ByVal fColorB As Integer)
        'Modificar el color_Fondo
        Try
            newColorRGB.Red = fColorR
            newColorRGB.Green = fColorG
            newColorRGB.Blue = fColorB
            fondo.FillColor = newColorRGB

        Catch ex As Exception

        End Try


    End Sub

    Public Sub eps_Mover_Texto(ByVal text_art As Illustrator.TextFrame, ByVal iX As Integer, ByVal iY As Integer)

        'Mover el texto a las coordenadas del dibujo
        text_art.Position = New Object() {iX, iY}

    End Sub

    ''' <summary>
    ''' Draws a box in newGroup. iFill and iStroke switch fill and outline on only when they equal
    ''' 1. T_Array_Barras must already hold the corner coordinates before this is called.
    ''' </summary>
    Public Sub eps_Crear_Fondo(ByVal iFill As Integer, ByVal fColorR As Integer, ByVal fColorG As Integer, ByVal fColorB As Integer, ByVal iStroke As Single, ByVal sColorR As Integer, ByVal sColorG As Integer, ByVal sColorB As Integer, ByVal iWidth As Single, ByVal iOpaco As Integer)

        Try 'Cuando el strock esta marcado para las cajas o cuadros
            newPath = newGroup.PathItems.Add()                 'Llamada para el uso de la caja -Cuadro- correspondiente

            If iFill = 1 Then                                  'Relleno un 1 = Relleno de -CUADRO- cualquier otro valor es sin-Relleno
                newPath.Filled = True
                newColorRGB.Red = fColorR                      'Modificar el rgb
                newColorRGB.Green = fColorG
                newColorRGB.Blue = fColorB
                newPath.FillColor = newColorRGB                       'Asignacion del color RGB
            Else
                newPath.Filled = False
            End If

            'Caraceristicas del Stroke (del fondo CUADRO)

            If iStroke = 1 Then                  'Fondo con contorno o sin contorno
                newPath.Stroked = True
                newColorRGB.Red = sColorR         'Color de stroke
                newColorRGB.Green = sColorG
                newColorRGB.Blue = sColorB
                newPath.StrokeColor = newColorRGB
                newPath.StrokeWidth = iWidth                 'Grosor de Stroke
            Else
                newPath.Stroked = False
            End If

            ' 0 means no opacity given and becomes fully opaque, so a box is never created
            ' invisible. Any other value is used as a percentage, for example 40 gives 40%
            ' opacity.
            If iOpaco = 0 Then                   'Opacidad y coordenadas
                newPath.Opacity = 100
            Else                                             'Modificar transparencia
                newPath.Opacity = iOpaco
            End If

            'Coordenadas del Fondo...
            newPath.SetEntirePath(T_Array_Barras)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Any Extenion value not listed below saves nothing and raises no error.
    ''' </summary>
    Public Sub WelrodorLio_Grabar_Grafico(ByVal Extenion As String, ByVal Fichero As String)

        Select Case Extenion

            Case "AI"
                appRef.ActiveDocument.SaveAs(Fichero)

            Case "EPS_10"
                new_EPS_Save = New Illustrator.EPSSaveOptions 'EPS_10, Fuentes incluidas, ...
                ' The EPS is written as CMYK with all fonts embedded, so it does not depend on the
                ' fonts installed where it is opened.
                new_EPS_Save.CMYKPostScript = True
                new_EPS_Save.EmbedAllFonts = True
                new_EPS_Save.Compatibility = Illustrator.AiCompatibility.aiIllustrator10
                appRef.ActiveDocument.SaveAs(Fichero, new_EPS_Save)

            ' A plain "EPS" is saved the same way as "EPS_CS4" (Illustrator 14 compatibility).
            Case "EPS_CS4", "EPS"
                new_EPS_Save = New Illustrator.EPSSaveOptions 'EPS_CS4, Fuentes incluidas, ...
                new_EPS_Save.CMYKPostScript = True
                new_EPS_Save.EmbedAllFonts = True
                new_EPS_Save.Compatibility = Illustrator.AiCompatibility.aiIllustrator14
                appRef.ActiveDocument.SaveAs(Fichero, new_EPS_Save)

            Case "PDF"
                new_PDF_Save = New Illustrator.PDFSaveOptions
                new_PDF_Save.ColorCompression = Illustrator.AiCompressionQuality.aiJPEGHigh
                ' Acrobat 4 compatibility corresponds to PDF 1.3.
                new_PDF_Save.Compatibility = Illustrator.AiPDFCompatibility.aiAcrobat4
                appRef.ActiveDocument.SaveAs(Fichero, new_PDF_Save)

        End Select

    End Sub

End Module
