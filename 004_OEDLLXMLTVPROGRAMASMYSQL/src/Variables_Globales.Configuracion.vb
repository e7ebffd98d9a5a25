' Holds the shared settings for this module: config and database folder paths, the config file
' name, and numeric codes for work mode, database type and password kind. It also declares two
' structures, tDll for drives, folders and a parameter list and tParam for a numeric value plus
' start and end date strings, with one module-level instance of each.
Imports System.IO
Partial Module Variables_Globales
    Public Const sCabeceraXml As String = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
    Public streamWriter As StreamWriter
    ''' <summary>
    ''' Both folder constants begin and end with a backslash, so a drive or root goes in front and a
    ''' file name such as FICHERO_CONFIG goes after.
    ''' </summary>
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    'Identificar que máquina estoy
    Public Maquina As String
    ''' <summary>
    ''' Declared as Short to match the MODO_TRABAJO constants below.
    ''' </summary>
    Public iModoTrabajo As Short
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    ''' <summary>
    ''' The codes do not follow release order (97 is 2, 2007 is 5), so test them for equality, not
    ''' with ranges.
    ''' </summary>
    Public iTipo_BBDD As Integer
    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    Public Const PWD_ESTADISTICAS As Integer = 1
    Public Const PWD_DRASARA As Integer = 2
    Public Const PWD_HISTORICO As Integer = 3
    ' Definición de la estructura (Intercambiar información)
    Structure tDll
        Dim TipoXml As String
        Dim Unidad_Servidor As String
        Dim Unidad_Almacen As String
        Dim Unidad_OnLine As String
        Dim Directorio_Almacen As String
        Dim Directorio_OnLine As String
        Dim array_PARAM As String()
    End Structure
    Structure tParam
        Dim iCom As Integer
        Dim sFecIni As String
        Dim sFecFin As String
    End Structure
    ''' <summary>
    ''' Structures are value types, so assigning Datos_DLL copies its fields, but the copy still
    ''' shares the same array_PARAM array.
    ''' </summary>
    Public Datos_DLL As tDll
    Public Datos_Param As tParam
    Public Unidad_Servidor As String
    '======================================================================================================
    '======================================================================================================
End Module
