' Holds the module-level state every classification run shares: request drives and raw parameters,
' parsed parameters, the current phase's settings and competition, connections, paths and message
' buffers. Generar_Clasificacion fills Datos_DLL, Datos_Param, bdMySQL and the paths first, and
' later reads strClf, strCompe and MensajeError. A value here therefore persists across calls
' until it is overwritten. The module also defines folder names, database kind codes, sport codes
' and classification type codes.
Imports GARRITOR.ADOconnection
Imports ADODB
Imports System.Xml

Module Variables_Globales


    ''' <summary>
    ''' Copied verbatim from the entry point's arguments; array_PARAM keeps the raw tokens, still in
    ''' "KEY=value" form.
    ''' </summary>
    Public Structure tDll
        Dim Unidad_Servidor As String
        Dim Unidad_Almacen As String
        Dim Unidad_OnLine As String
        Dim Directorio_Almacen As String
        Dim Directorio_OnLine As String
        Dim array_PARAM() As String
    End Structure

    ''' <summary>
    ''' The parsed request. The final feed needs iXml equal to 1 and iClfFin equal to 0, and an
    ''' iXmlUnico of 0 leaves XMLCODUNICO out of the feed parameters.
    ''' </summary>
    Public Structure tParam
        Dim idCompe As Integer
        Dim iCodFase As Short
        Dim iJorIni As Short
        Dim iJorFin As Short
        Dim iXml As Short
        Dim iClfFin As Short
        Dim iXmlUnico As Integer
        Dim idDebug As Short
    End Structure

    ''' <summary>
    ''' Settings of the phase being calculated. iTipoClf selects the type-specific step,
    ''' bCargarElvitra switches the run to a feed-only refresh, and iCodFase, iJorIni and iJorFin
    ''' bound the general calculations.
    ''' </summary>
    Public Structure tCLASIFICACION
        Dim iCodFase As Short
        Dim iJorIni As Short
        Dim iJorFin As Short
        Dim iTipoClf As Short
        Dim iTipoFase As Short
        Dim pGanar As Short
        Dim pEmpatar As Short
        Dim pPerder As Short
        Dim bManual As Boolean
        Dim bCargarElvitra As Boolean
        Dim bSegundaVuelta As Boolean
        Dim bJornadaFinal As Boolean
        Dim nJornadas As Short
        Dim TipoFase As Short
    End Structure

    ''' <summary>
    ''' idCompe, not the raw COM value, goes into the feed parameters, and an idCompeUnico of 6202
    ''' triggers the extra stats load.
    ''' </summary>
    Public Structure tCompe
        Dim idDeporte As Short
        Dim idCompe As Integer
        Dim nbCompe As String
        Dim nbCompeOficial As String
        Dim Temporada As Short
        Dim idTipoCompe As Short
        Dim idTipoEquipo As Short
        Dim Division As Short
        Dim NJornadas As Short
        Dim idCompeUnico As Integer
        Dim idCompeElvitra As Integer
        Dim idSeasonElvitra As Integer
    End Structure

    Structure STR_STATS_ACCESS
        Dim url As String
        Dim key As String
        Dim secret As String
    End Structure


    Public Datos_DLL As tDll
    Public Datos_Param As tParam
    Public strClf As tCLASIFICACION
    Public strCompe As tCompe

    Public StatsAccess As STR_STATS_ACCESS


    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const DIR_LOG As String = "\Drasara\log\"
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    ''' <summary>
    ''' Joined with DiscoLocal and then BASE_CLF, this gives "c:\Drasara\Clf\Clasificaciones.mdb".
    ''' </summary>
    Public Const DIR_DRASARA_CLF = "\Drasara\Clf\"
    Public Const NB_BASE_CLF = "Clasificaciones"
    Public Const BASE_CLF = "Clasificaciones.mdb"

    Public BaseClasificacion As String, DiscoLocal As String

    Public FicheroLogGeneral As String
    Public MensajeError As String, MsgErrorParte1 As String

    Public bdADO As ADOconnection
    Public bdMySQL As ADODB.Connection
    Public szMensaje As String, bdClf As ADODB.Connection


    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2


    Public iTipo_BBDD As Integer, iModoTrabajo As Short

    Public Const BBDD_ACCESS_2003 = 1
    Public Const BBDD_ACCESS_97 = 2
    Public Const BBDD_SQLSERVER = 3
    Public Const BBDD_MYSQL = 4
    Public Const BBDD_ACCESS_2007 = 5
    Public Const BBDD_ACCESS_2016 = 6

    Public Const DEP_FUTBOL_MAS As Short = 1
    Public Const DEP_FUTBOL_FEM As Short = 101
    Public Const DEP_FUTSALA_MAS As Short = 2
    Public Const DEP_FUTSALA_FEM As Short = 102
    Public Const DEP_BC_MAS As Short = 3
    Public Const DEP_BC_FEM As Short = 103
    Public Const DEP_BM_MAS As Short = 4
    Public Const DEP_BM_FEM As Short = 104
    Public Const DEP_TENIS_MAS As Short = 12
    Public Const DEP_TENIS_FEM As Short = 112
    Public Const DEP_TENIS_MIX As Short = 212
    Public Const DEP_ATL_MAS As Short = 13
    Public Const DEP_ATL_FEM As Short = 113
    Public Const DEP_AUT As Short = 11
    Public Const DEP_RALLY As Short = 111
    Public Const DEP_DAKAR As Short = 211
    Public Const DEP_MOT As Short = 10
    Public Const DEP_CIC_MAS As Short = 9
    Public Const DEP_CIC_FEM As Short = 109
    Public Const DEP_VOL_MAS As Short = 5
    Public Const DEP_VOL_FEM As Short = 105
    Public Const DEP_VOP_MAS As Short = 18
    Public Const DEP_VOP_FEM As Short = 118

    ' Deportes cuyo nbEquipo se deja como está al ordenar (OrdenarPorOrdenAlfabetico).
    Public Enum Deporte As Short
        ''' <summary>
        ''' Only the men's codes are members, so values such as 102, 103 and 105 match no member.
        ''' </summary>
        Futsal = DEP_FUTSALA_MAS
        BSK = DEP_BC_MAS
        Voleibol = DEP_VOL_MAS
    End Enum


    ''' <summary>
    ''' Named codes cover only some iTipoClf values; Generar_Clasificacion compares iTipoClf against
    ''' the literals 1 to 38 instead.
    ''' </summary>
    Public Const TIPO_LIGA As Short = 1
    Public Const TIPO_ELIMINATORIAS As Short = 2
    Public Const TIPO_AMISTOSOS As Short = 3
    Public Const TIPO_NBA As Short = 4
    Public Const TIPO_FECHAS As Short = 5
    Public Const TIPO_PLAYOFF As Short = 6
    Public Const TIPO_ETAPAS As Short = 7
    Public Const TIPO_ATP_WTA As Short = 8
    Public Const TIPO_COPADAVIS As Short = 11

    Public Const TIPO_FASE_LIGA As Short = 3

    Public streamWriter As IO.StreamWriter
    Public Maquina As String, Unidad_Servidor As String, Fecha As String
    ''' <summary>
    ''' An XML declaration (UTF-8, standalone=yes) meant to start a written document.
    ''' </summary>
    Public Const sCabeceraXml = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
End Module
