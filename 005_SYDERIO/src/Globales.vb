' Holds the program-wide state that every form and module shares: base folder paths, database
' connections and recordsets, the logged-in user, numeric codes for database type, work mode,
' section, record origin, sports and news-grid columns, and Spanish labels for tournament rounds.
' Each Public field of the Module exists once for the whole process, so a value one routine sets
' is what every other routine reads next. Nothing here opens a connection or fills a drive prefix;
' those fields stay Nothing or empty until other code assigns them. The crónica module reads
' bdMySQL, sql and Unidad_Servidor, and drives the Excel paging fields below.
Option Strict Off
Option Explicit On

Module Globales

    '
    ' Variables para escritura de log en disco
    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    ''' <summary>
    ''' DIR_DRASARA and DIRECTORIO_BASES hold the same folder. Editing one does not change the
    ''' other.
    ''' </summary>
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_CMP As String = "\Drasara\CMP\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    ''' <summary>
    ''' Each is a single shared reference, so opening a new writer into one of these fields replaces
    ''' the previous writer for every caller.
    ''' </summary>
    Public stream As IO.Stream
    Public streamWriter As IO.StreamWriter
    Public streamWriterLog As IO.StreamWriter
    ''' <summary>
    ''' Marks "nothing selected"; being negative, it can never match a real list index.
    ''' </summary>
    Public Const INDEX_NO_SELECCION As Integer = -9999
    Public Const CAMBIO_HORARIO As Integer = -6
    '
    ' PARA TRABAJAR CON LOS DATOS DE LOS CENTROS
    Public sql As String
    Public bdCentros As ADODB.Connection
    Public rsCentros As ADODB.Recordset
    Public bdADO As ADOconnection        ' Conexion a BBDD en ODBC
    ''' <summary>
    ''' Every query in the crónica module runs on this connection, through Recordset.Open or
    ''' Command.ActiveConnection, so it must be open before any of those routines is called.
    ''' </summary>
    Public bdMySQL As ADODB.Connection
    Public rsNot As ADODB.Recordset
    Public rsSec As ADODB.Recordset
    '
    '
    Public sFechaHoy As String
    '
    ' VARIABLES PARA EL FLOW-PLAYER
    Public Const DIR_ONLINE As String = "\Drasara\OnLine\"
    Public Const DIR_FLASH As String = "\Drasara\Flash\09999\"
    Public Const DIR_NOTICIAS As String = "\Drasara\Noticias\"
    Public Const DRASARA_CENTROS As String = "\Drasara\BasesDatos\DrasaraCentros.Mdb"
    Public Const DRASARA_GENERAL As String = "\Drasara\BasesDatos\DrasaraGeneral.Mdb"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"

    '
    Public iTipo_BBDD As Integer
    ''' <summary>
    ''' These are the codes for iTipo_BBDD. They do not follow release order: Access 97 is 2, Access
    ''' 2003 is 1 and Access 2007 is 5. Test them by equality, not by range.
    ''' </summary>
    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    ''' <summary>
    ''' Declared without bounds, so it needs a ReDim before any element is used.
    ''' </summary>
    Public strIdiomas() As STR_IDIOMAS
    Public iDesdeDia As Integer
    Public iHastaDia As Integer
    Public sLinea As String
    Public Const DEP_TENIS As Integer = 12

    Public Usuario_Win As String
    Public Maquina As String
    Public bActivate As Boolean
    Public Nivel_Usuario As Short
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String

    Public Structure STR_IDIOMAS
        Dim idIdioma As Short
        Dim Idioma As String
    End Structure
    '
    Public array_MESES() As String = {"", "Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}
    ''' <summary>
    ''' The round labels run from the earliest round to the final. The six numbered rounds are named
    ''' by position, so TEXT_256AVOS prints as "2ª Ronda" rather than by bracket size.
    ''' </summary>
    Public Const TEXT_PRELIMINAR As String = "1ª Ronda"
    Public Const TEXT_256AVOS As String = "2ª Ronda"
    Public Const TEXT_128AVOS As String = "3ª Ronda"
    Public Const TEXT_64AVOS As String = "4ª Ronda"
    Public Const TEXT_32AVOS As String = "5ª Ronda"
    Public Const TEXT_16AVOS As String = "6ª Ronda"
    Public Const TEXT_OCTAVOS As String = "Octavos"
    Public Const TEXT_CUARTOS As String = "Cuartos"
    Public Const TEXT_SEMIFINALES As String = "Semifinales"
    Public Const TEXT_FINAL As String = "Final"
    Public Const TEXT_BRONCE As String = "3º-4º Puesto"

    Public iModoTrabajo As Short
    Public User_MySQL As String
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    Public iTipoSeccion As Short
    Public Const TIPO_SECCION_DEPORTES As Short = 1
    Public Const TIPO_SECCION_DIVERSION As Short = 2
    Public Const TIPO_SECCION_APUESTAS As Short = 3

    Public iProcedencia As Short
    Public Const PROCEDENCIA_ALTA As Short = 1
    Public Const PROCEDENCIA_MODIF As Short = 2
    Public Const PROCEDENCIA_CONSULTA As Short = 3
    Public Const PROCEDENCIA_BORRAR As Short = 4

    ''' <summary>
    ''' The protagonist-type codes are not contiguous: PAIS is 6 and OTROS is 99. The crónica export
    ''' reads Noticias rows with TipoProtagonista 10, a value none of these constants holds.
    ''' </summary>
    Public Const TIPO_PROTA_COMPE As Short = 1
    Public Const TIPO_PROTA_PARTI As Short = 2
    Public Const TIPO_PROTA_EQUIP As Short = 3
    Public Const TIPO_PROTA_JUGAD As Short = 4
    Public Const TIPO_PROTA_APUES As Short = 5
    Public Const TIPO_PROTA_OTROS As Short = 99
    Public Const TIPO_PROTA_PAIS As Short = 6

    Public T_LETRAS() As String
    Public Unidad_Servidor As String
    Public Unidad_OnLine As String


    ''' <summary>
    ''' A women's code is the men's code of the same sport plus 100 (1 to 101, 12 to 112). A third
    ''' variant adds 200, as with DEP_TENIS_MIX 212, and DEP_DAKAR 211 next to DEP_AUT 11.
    ''' </summary>
    Public Const DEP_FUT_MAS As Integer = 1
    Public Const DEP_FUT_FEM As Integer = 101
    Public Const DEP_FS_MAS As Integer = 2
    Public Const DEP_FS_FEM As Integer = 102
    Public Const DEP_BC_MAS As Integer = 3
    Public Const DEP_BC_FEM As Integer = 103
    Public Const DEP_BM_MAS As Integer = 4
    Public Const DEP_BM_FEM As Integer = 104
    Public Const DEP_VOLEY_MAS As Integer = 5
    Public Const DEP_VOLEY_FEM As Integer = 105
    Public Const DEP_RUGBY_MAS As Integer = 6
    Public Const DEP_RUGBY_FEM As Integer = 106
    Public Const DEP_HOCKEYH_MAS As Integer = 7
    Public Const DEP_HOCKEYH_FEM As Integer = 107
    Public Const DEP_HOCKEYP_MAS As Integer = 8
    Public Const DEP_HOCKEYP_FEM As Integer = 108
    Public Const DEP_WPOLO_MAS As Integer = 17
    Public Const DEP_WPOLO_FEM As Integer = 117
    Public Const DEP_PLAYA_MAS As Integer = 18
    Public Const DEP_PLAYA_FEM As Integer = 118
    Public Const DEP_TENIS_MAS As Integer = 12
    Public Const DEP_TENIS_FEM As Integer = 112
    Public Const DEP_TENIS_MIX As Integer = 212
    Public Const DEP_ATL_MAS As Integer = 13
    Public Const DEP_ATL_FEM As Integer = 113
    Public Const DEP_AUT As Integer = 11
    Public Const DEP_RALLY As Integer = 111
    Public Const DEP_DAKAR As Integer = 211
    Public Const DEP_MOT As Integer = 10
    Public Const DEP_CIC_MAS As Integer = 9
    Public Const DEP_CIC_FEM As Integer = 109


    ''' <summary>
    ''' Column indexes of the news grid. The visible columns run from 0 to 7, while the two id
    ''' columns sit apart at 30 and 31.
    ''' </summary>
    Public Const COL_FLEXNOT_FECH As Short = 0
    Public Const COL_FLEXNOT_TITU As Short = 1
    Public Const COL_FLEXNOT_SUBT As Short = 2
    Public Const COL_FLEXNOT_SECC As Short = 3
    Public Const COL_FLEXNOT_DEPO As Short = 4
    Public Const COL_FLEXNOT_FREV As Short = 5
    Public Const COL_FLEXNOT_IDIDM As Short = 6
    Public Const COL_FLEXNOT_NOT As Short = 7
    Public Const COL_FLEXNOT_IDNOT As Short = 30
    Public Const COL_FLEXNOT_IDACC As Short = 31

    Public T_LINEA() As String
    Public idNoticia As Integer

    Public Structure sNoticia
        Dim idNot As Integer
        Dim idSec As Integer
        Dim idDep As Integer
        Dim idCom As Integer
        Dim tProt As Integer
        Dim Titu As String
        Dim Subt As String
        Dim Noti As String
        Dim idIdm As Short
    End Structure

    Public strNoticia As sNoticia
    Public iOpcionCal As Short
    Public iOpcionRes As Short
    Public Const OPC_AÑADIR As Short = 1
    Public Const OPC_MODIFICAR As Short = 2
    Public Const OPC_BORRAR As Short = 3
    Public Const OPC_ACTUALIZAR As Short = 4

    ' Para la Consulta de Impresión del Calendario
    Public iRowActual As Short
    Public iRowAnterior As Short
    Public iRowActualRES As Short
    Public iRowAnteriorRES As Short
    Public iRowActualDTO As Short
    Public iRowAnteriorDTO As Short
    Public sPais_EQU As String
    Public sSiglas_EQU As String

    Public Const FORMATO_CONSULTA_ONMOBILE As Short = 5001
    Public Const FORMATO_CONSULTA_NOTICIAS As Short = 5002
    Public Const FORMATO_CRONICAS_GUARDAR As Short = 5004

    '   Formatos para almacenamiento
    Public iFormatoProcedencia As Short
    ' Para Excel
    Public Const FORMATO_CRONICAS_XLS As Short = 5005
    ''' <summary>
    ''' Generar_Excel_Cronica sets this, and it is repeated at the top of every page of the crónica
    ''' workbook.
    ''' </summary>
    Public xlsTituloHoja As String
    Public NombreLibro As String
    Public xlsHoja As Integer
    Public xlsRango As String
    ''' <summary>
    ''' The next row Excel_Linea_Cronica writes to. It advances by one per line, blank lines
    ''' included.
    ''' </summary>
    Public xlsLinea As Integer
    Public xlsLineaTot As Integer
    ''' <summary>
    ''' Page number of the workbook being written; 0 means no header has been written yet.
    ''' </summary>
    Public xlsPagina As Integer
    ''' <summary>
    ''' Row offset of the current page, equal to (xlsPagina - 1) * LINEA_SALTO_EXCEL; page 3 gives
    ''' 118.
    ''' </summary>
    Public iLinea1 As Integer
    Public iLinea2 As Integer

    ''' <summary>
    ''' Text starts on row 7 of each page because rows 1, 3 and 5 hold the title, the match and the
    ''' page number.
    ''' </summary>
    Public Const LINEA_INICIO_EXCEL As Integer = 7
    ''' <summary>
    ''' Rows per page. Page n spans rows (n-1)*59+1 to n*59, so page 2 has its header on rows 60, 62
    ''' and 64 and its text on rows 66 to 118.
    ''' </summary>
    Public Const LINEA_SALTO_EXCEL As Integer = 59

    ''' <summary>
    ''' These are declared as variables rather than constants, so any code can reassign them.
    ''' </summary>
    Public TIPO_LOCAL As Integer = 1
    Public TIPO_VISITANTE As Integer = 2

    Public NID_PRODUCTO_NOTICIAS As Short = 97
    Public CODIGO_COMPETICION_NOTICIAS As Short = 9999

    ''' <summary>
    ''' Twelve slots, 0 to 11.
    ''' </summary>
    Public array_Titulos_Fases(11) As String

End Module
