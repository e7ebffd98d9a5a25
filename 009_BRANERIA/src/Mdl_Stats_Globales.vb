''' <summary>
''' Holds the shared settings, request templates and record layouts for pulling Olympic data as XML
''' from a remote stats API. Everything sits in a VB module, so each public variable is one
''' project-wide copy that any code reads and overwrites. Download-type codes and the provider and
''' sport constants sit beside the mutable selectors they can be compared with. Request URLs are
''' kept as templates whose upper-case tokens (DEPORTE, GENDER, IDPRUEBA, FASE, SERIE, SSS,
''' ACUMULADO, STATSKEY, CRIPTOSECRET, VAR_DECODE) are literal text until replaced. The structures
''' carry one competition, access settings, one event, one result row and one discipline mapping at
''' a time.
''' </summary>
Module Mdl_Stats_Globales

    Public Const CONSTANTE_SERIES_CLASIFICACION As Integer = 1000000

    Public Proveedor As Short
    Public Const PROVEEDOR_STATS As Short = 100
    Public Const ID_CONCEPTO_DEPORTE_STATS As Short = 50

    Public StatsAccess As STR_STATS_ACCESS
    Public strSTATS As STR_COMPE_STATS

    ''' <summary>
    ''' The six TIPO_ constants below form the contiguous range 1000 to 1005; TIPO_CASAR_PRUEBAS
    ''' sits inside it although its name lacks DESCARGA.
    ''' </summary>
    Public TipoDescarga As Integer
    Public Const TIPO_DESCARGA_DECODES As Integer = 1000
    Public Const TIPO_DESCARGA_SCHEDULE As Integer = 1001
    Public Const TIPO_DESCARGA_EVENTOS As Integer = 1002
    Public Const TIPO_DESCARGA_RESULTADOS_DEPORTES As Integer = 1003
    Public Const TIPO_CASAR_PRUEBAS As Integer = 1004
    Public Const TIPO_DESCARGA_RESULTADOS_DEPORTE_PRUEBA As Integer = 1005

    ''' <summary>
    ''' These are structures, so they are value types: copying one into a local and editing the copy
    ''' leaves the global unchanged. strStatsResult and strStatsResult2 are two independent result
    ''' slots.
    ''' </summary>
    Public strStatsPrueba As S_PRUEBA
    Public strStatsDG As S_STATS_DG
    Public strStatsResult As S_RESULT
    Public strStatsResult2 As S_RESULT


    Public url_decodes As String = "http://api.stats.com/v1/decode/oly/smr_oly/VAR_DECODE/?season=SSS&accept=xml&api_key=STATSKEY&sig=CRIPTOSECRET"
    Public url_schedule As String = "http://api.stats.com/v1/stats/oly/smr_oly/DEPORTE/schedule/?accept=xml&season=SSS&api_key=STATSKEY&sig=CRIPTOSECRET"
    Public url_result As String = "http://api.stats.com/v1/stats/oly/smr_oly/DEPORTE/events/?accept=xml&gender=GENDER&olympicEventId=IDPRUEBA&season=SSS&cumulativeResults=ACUMULADO&api_key=STATSKEY&sig=CRIPTOSECRET"
    ''' <summary>
    ''' Fourteen list names, written in the same form as the path segment that VAR_DECODE occupies
    ''' in url_decodes.
    ''' </summary>
    Public stasts_decodes() As String = {"disciplines", "genders", "medals", "eventRounds", "eventStatuses", "eventUnitTypes", "eventTypes", "phases", "phaseTypes", "olympicEvents", "olympicVenues", "resultMetrics", "seasonStructure", "units"}

    ''' <summary>
    ''' Filters by event, phase and unit, the narrowest of the three event templates.
    ''' </summary>
    Public url_result_Serie As String = "http://api.stats.com/v1/stats/oly/smr_oly/DEPORTE/events/?accept=xml&gender=GENDER&olympicEventId=IDPRUEBA&phaseId=FASE&unitId=SERIE&season=SSS&cumulativeResults=ACUMULADO&api_key=STATSKEY&sig=CRIPTOSECRET"
    ''' <summary>
    ''' Same as url_result_Serie without unitId; url_result also drops phaseId.
    ''' </summary>
    Public url_result_Fase As String = "http://api.stats.com/v1/stats/oly/smr_oly/DEPORTE/events/?accept=xml&gender=GENDER&olympicEventId=IDPRUEBA&phaseId=FASE&season=SSS&cumulativeResults=ACUMULADO&api_key=STATSKEY&sig=CRIPTOSECRET"


    ''' <summary>
    ''' In a VB Structure, Dim fields are Public, so every field here is reachable from any code
    ''' that holds a value.
    ''' </summary>
    Public Structure STR_COMPE_STATS
        Dim idDeporte As Short
        Dim idCompeSTATS As String
        Dim idSeasonSTATS As String
        Dim idCompe As Integer
        Dim idTipoCompe As Short
        Dim nbDeporte As String
        Dim CodFase As Short
    End Structure

    Public Structure STR_STATS_ACCESS
        Dim url As String
        Dim key As String
        Dim secret As String
    End Structure

    ''' <summary>
    ''' Most flags here, such as hasPhaseResults and isMedal, are Strings, while bClfGeneral and
    ''' bMedallas are Boolean. In a new value the strings are Nothing, the Booleans False and the
    ''' numbers 0.
    ''' </summary>
    Public Structure S_PRUEBA
        Public FechaUtc As String
        Public idEvent As String
        Public olympicEventId As String
        Public olympicEventDescription As String
        Public hasPhaseResults As String
        Public hasCumulativeResults As String
        Public phaseId As String
        Public phaseName As String
        Public eventRoundId As String
        Public eventRoundName As String
        Public estadoId As String
        Public gender As String
        Public estadio As String
        Public estadioId As String
        Public idEstadioGarbeto As String
        Public idAgenda As String
        Public isMedal As String

        Public bClfGeneral As Boolean
        Public numeroEventos As Integer
        Public idTipoParticipante As Short
        Public idTipoEnfrentamiento As Short

        Public pairName As String
        Public idFaseClfGeneral As Integer

        Public bMedallas As Boolean
        Public idEventType As String
        Public iMedalla As String

    End Structure


    ''' <summary>
    ''' rank, result and isWinner are kept as text. idPlayerGarbeto and idPaisISO are Integers and
    ''' start at 0.
    ''' </summary>
    Public Structure S_RESULT
        Public idPlayerStats As String
        Public nbPlayerStats As String
        Public idPaisStats As String
        Public result As String
        Public metric As String
        Public rank As String
        Public startOrder As String
        Public isWinner As String

        Public idPlayerGarbeto As Integer
        Public idPaisISO As Integer
        Public nbPaisStats As String
        Public idClasificadoLoc As String
        Public ClasificadoLoc As String
        Public idClasificadoVis As String
        Public ClasificadoVis As String

        Public lineScore As String
        Public idMedallaEnTbl As String

    End Structure

    ''' <summary>
    ''' Every field is a String except idTipoParticipante, which is a Short.
    ''' </summary>
    Public Structure S_STATS_DG
        Dim disciplineId As String
        Dim disciplineAbr As String
        Dim idDeporteOlimpico As String
        Dim idDeporteGarbeto As String
        Dim idCompe As String
        Dim idSeason As String
        Dim idPrueba As String
        Dim idGender As String
        Dim idTipoParticipante As Short
        Dim idEventType As String
    End Structure

End Module
