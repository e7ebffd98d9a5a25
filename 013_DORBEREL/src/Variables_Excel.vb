''' <summary>
''' Declares late-bound Object handles for Excel and Word automation. It also defines numeric
''' constants carrying Excel's own enumeration values for colors, borders, alignment, orientation
''' and file formats. Calls made through those Object variables can pass these constants directly.
''' </summary>
Module Variables_Excel
    ' EXCEL

    Public xlsExcel, xlsLibro, xlsHoja, xlsHoja1, xlsHoja2
    ''' <summary>
    ''' Each COLOR_n constant simply carries the number n; COLOR_GRIS_O repeats the 16 of COLOR_16.
    ''' </summary>
    Public Const COLOR_1 As Integer = 1
    Public Const COLOR_2 As Integer = 2
    Public Const COLOR_15 As Integer = 15
    Public Const COLOR_16 As Integer = 16

    Public Const COLOR_23 As Integer = 23
    Public Const COLOR_32 As Integer = 32
    Public Const COLOR_41 As Integer = 41
    Public Const COLOR_34 As Integer = 34
    Public Const COLOR_37 As Integer = 37
    ''' <summary>
    ''' The trailing number is only a remark; the value used is 47.
    ''' </summary>
    Public Const COLOR_MORADO As Integer = 47 '595763
    Public Const COLOR_GRIS_O As Integer = 16
    Public Const COLOR_ROJO As Integer = 3
    Public Const COLOR_AZUL_OP_OSCURO As Integer = -4165632
    Public Const COLOR_AZUL_OP_CLARO As Integer = -1003520

    Public Const xlThemeColorLight2 As Integer = 4

    Public Const xlPortrait As Integer = 1

    Public Const xlLandscape As Integer = 2

    ''' <summary>
    ''' xlExcel8 and xls are both 56, and xlOpenXMLWorkbook and xlsx are both 51, so either name
    ''' gives the same save format.
    ''' </summary>
    Public Const xlExcel8 = 56
    Public Const xlOpenXMLWorkbook As Integer = 51

    'Tipos de ficheros
    Public Const xlsx As Int16 = 51 ' Libro de Excel 2007-2010 (*.xlsx)
    Public Const xlsm As Int16 = 52  'Libro de Excel 2007-2010 habilitados para macros (*.xlsm)
    Public Const xlsb As Int16 = 50 ' Libro de Excel binario de 2007-2010 (*.xlsb)
    Public Const xls As Int16 = 56 ' Libro de Excel 97-2003 (*.xls)

    Public Const xlToLeft = -4159

    Public Const xlDiagonalDown = 5

    Public Const xlDiagonalUp = 6

    ''' <summary>
    ''' xlNone and xlUnderlineStyleNone share -4142, while xlContinuous, xlHairline and xlSolid all
    ''' equal 1.
    ''' </summary>
    Public Const xlNone = -4142

    Public Const xlEdgeLeft = 7

    Public Const xlContinuous = 1

    Public Const xlThin = 2
    Public Const xlMedium = -4138
    Public Const xlHairline = 1

    Public Const xlEdgeTop = 8

    Public Const xlEdgeBottom = 9

    Public Const xlEdgeRight = 10

    Public Const xlInsideVertical = 11

    Public Const xlInsideHorizontal = 12

    Public Const xlSolid = 1

    Public Const xlUnderlineStyleNone = -4142

    Public Const xlThemeColorLight1 = 2

    Public Const xlThemeFontNone = 0

    Public Const xlAutomatic = -4105

    Public Const xlCenter = -4108

    Public Const xlBottom = -4107

    Public Const xlContext = -5002

    'WORD
    Public MSWord

End Module
