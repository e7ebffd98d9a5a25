' Shares one Illustrator automation session and the working objects for building EPS, PDF and AI
' files: the application, current document and layer, paths, groups, text frames, colours and save
' options. Because appRef is declared As New, the Illustrator Application COM object is created
' when the module is first initialised, and all code then draws through that one instance and
' these shared references.
Imports Illustrator

Module Variables_Globales_EPS

    ' Variables para generar EPS
    Public documentRef As Illustrator.Document
    Public activeLayer As Illustrator.Layer
    Public appRef As New Illustrator.Application
    Public tx As Illustrator.AiZOrderMethod
    Public newPath As Illustrator.PathItem
    Public newLayer As Illustrator.Layer
    Public newColorRGB As New Illustrator.RGBColor
    Public ColorCMYK_Fill_LOC As New Illustrator.CMYKColor
    Public ColorCMYK_Stroke_LOC As New Illustrator.CMYKColor
    Public ColorCMYK_Fill_VIS As New Illustrator.CMYKColor
    Public ColorCMYK_Stroke_VIS As New Illustrator.CMYKColor
    Public newColorCMYK As New Illustrator.CMYKColor
    ''' <summary>
    ''' Unlike the PDF and AI save options, this is not created with New, so it stays Nothing until
    ''' assigned.
    ''' </summary>
    Public new_EPS_Save As Illustrator.EPSSaveOptions
    Public new_PDF_Save As New Illustrator.PDFSaveOptions
    Public new_AI_Save As New Illustrator.IllustratorSaveOptions
    Public newCirculo As Illustrator.PathItem

    Public newGroup As Illustrator.GroupItem
    Public newGroupFON As Illustrator.GroupItem
    Public newGroupGral As Illustrator.GroupItem

    ' Variables de elementos de AI
    Public textArt As Illustrator.TextFrame
    Public charStyle As Illustrator.CharacterStyle
    Public bTextFace As Boolean

    ' Fuentes con las que se trabaja.
    Public Const FONT_HELVET_COND_BOLD As String = "Helvetica-Condensed-Bold"
    Public Const FONT_HELVET_COND_BLACK = "Helvetica-Condensed-Black"
    Public Const FONT_HELVET_COND = "Helvetica-Condensed"
    Public Const FONT_HELVET_OBLI = "Helvetica-Oblique"
    Public Const FONT_HELVET_BOLD = "Helvetica-Bold"
    Public Const FONT_HELVET_NEUE_BOLD As String = "HelveticaNeue-Bold"
    Public Const FONT_HELVET_BLACK = "Helvetica-Black"
    Public Const FONT_HELVET As String = "Helvetica"
    Public Const FONT_MARCIN_ANTIQUE_B_NARROW_BOLD As String = "MarcinAntiqueBNarrow-Bold"
    Public Const FONT_BENTON_SANS_BOLD As String = "BentonSansCond-Bold"
    Public Const FONT_NEWS_GOTHIC_STD_BOLD As String = "NewsGothicStd-Bold"
    Public Const FONT_ROBOTO_LIGHT As String = "Roboto-Light"
    Public Const FONT_BASIC_FORMS As String = "Dingbats-BasicForms"

End Module
