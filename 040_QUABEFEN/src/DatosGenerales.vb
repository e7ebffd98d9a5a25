Imports System.Data.Odbc

''' <summary>
''' Estado compartido de una ejecución (el Variables_Globales de GARRITOR sobre ODBC). Generar_Clasificacion
''' lo sobrescribe en cada llamada.
''' </summary>
Module DatosGenerales

    Public Structure tDll
        Dim Unidad_Servidor As String
        Dim Unidad_Almacen As String
        Dim Unidad_OnLine As String
        Dim Directorio_Almacen As String
        Dim Directorio_OnLine As String
        Dim array_PARAM() As String
    End Structure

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

    ' CLFFIN=1: solo cuentan los partidos confirmados (idEstado 7) y se escribe ClasificacionFin.
    Public Enum ePartidoFinalizado As Short
        Confirmado = 1
    End Enum

    ' Lado del equipo en PuntosProrrogas: 1 local, otro valor visitante.
    Public Enum eTipoResultado As Short
        Local = 1
        Visitante = 2
    End Enum

    ' Deportes de voleibol (idDeporte) cuyo nbEquipo no se toca al ordenar: voleibol, vóley playa y voleibol femenino.
    Public Enum eVolley As Short
        Volley = 5
        VolleyPlaya = 18
        VolleySala = 105
    End Enum

    Public Datos_DLL As tDll
    Public Datos_Param As tParam
    Public strClf As tCLASIFICACION
    Public strCompe As tCompe

    Public StatsAccess As STR_STATS_ACCESS

    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"

    Public DiscoLocal As String
    Public FicheroLogGeneral As String
    Public MensajeError As String, MsgErrorParte1 As String
    Public Fecha As String

    Public odbcMySQL As OdbcConnection
    Public odbcAdapter As OdbcDataAdapter

    Public version As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()

End Module
