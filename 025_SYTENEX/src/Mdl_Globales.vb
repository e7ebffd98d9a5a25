' Holds the program-wide state in one module: database connections, the session's user and
' machine, the current selections, folder and file-name patterns, remote query templates and the
' records that carry statistics and match data. Every member is Public in a Module, so all code in
' the project shares one copy, and a value one routine sets is the value the next one reads. The
' shown code assigns none of the connection or selection fields, so they keep their defaults
' (Nothing or 0) until assigned. With Option Strict Off, wider values assigned to the Short fields
' compile and narrow at run time.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module Mdl_Globales
    Public Const AÑO_INICIO As Short = 1960


    ''' <summary>
    ''' bdMySQL, bdPal, bdInfGen and bdInfTEM are declared as ADODB.Connection, while bdADO, bdI,
    ''' bdP and bdG use ADOconnection. Each starts as Nothing, so using a member before assignment
    ''' raises a NullReferenceException.
    ''' </summary>
    Public bdADO As ADOconnection
    Public bdMySQL As ADODB.Connection
    Public Const TIPO_LISTA_PALMARES As Short = 3

    ''' <summary>
    ''' Folder constants here begin and end with a backslash and carry no drive, so a drive or root
    ''' goes in front and a file name can be appended directly.
    ''' </summary>
    Public Const DIR_PARTIDOS As String = "\Drasara\Partidos\"


    ''' <summary>
    ''' Holds the same text as DIRECTORIO_CONFIGURACIONES_XML, so paths built from either match only
    ''' while both are edited together.
    ''' </summary>
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Unidad_Servidor As String
    Public iModoTrabajo As Short
    ''' <summary>
    ''' These values, 1 and 2, equal TRABAJAR_EN_LOCAL and TRABAJAR_EN_SERVIDOR, so testing
    ''' iModoTrabajo against either pair gives the same result.
    ''' </summary>
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2



    Public Maquina As String
    Public LineaComandos As String
    Public MaquinaOnline As String
    Public Usuario_Win As String 'Usuario logeado en el Windows.
    Public Nom_Usuario As String 'Usuario logeado en la aplicacion.
    Public Nid_Usuario As String
    Public Nivel_Usuario As Integer
    ''' <summary>
    ''' The values are not contiguous: 1 to 5, then 10, so a range check of 1 to 5 would reject
    ''' BBDD_ACCESS_ODBC.
    ''' </summary>
    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    Public Const BBDD_ACCESS_ODBC As Integer = 10
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"
    Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "\Drasara\Config\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"

    Public Const DIRECTORIO_ONLINE As String = "\Drasara\OnLine\"
    Public DiscoBase As String
    Public FicheroLogGeneral As String

    Public Const TRABAJAR_EN_LOCAL As Short = 1
    Public Const TRABAJAR_EN_SERVIDOR As Short = 2

    Public CodigoCompeticion As Integer
    Public sFechaHoy As String
    Public bdPal As ADODB.Connection
    Public bdInfGen As ADODB.Connection
    Public bdInfTEM As ADODB.Connection
    Public bdI As ADOconnection
    Public bdP As ADOconnection
    Public bdG As ADOconnection
    ''' <summary>
    ''' A single query string shared by the whole program, so a routine that builds a query here
    ''' overwrites whatever another routine left in it.
    ''' </summary>
    Public sql As String
	
    Public Const TIPO_PROTA_JUGADOR As Short = 6
    Public lNidSel As Integer 'Nid seleccionado: Jugador, Arbitro, estadio, entrenador, futbolista de la historia,delantera,partido
    Public lNidSelElvitra As Integer 'Nid seleccionado en la base de datos de la elvitra
    Public lNidSelGSM As Integer
    Public JugSel As String
    Public JugSelAlias As String
    Public UsrModif As String

    Public idCompeSel As Integer
    Public idEquipoSel As Integer
    Public idTemporadaSel As Integer

    ''' <summary>
    ''' Column indices 0 to 6 with no gaps, so a grid using all of them needs seven columns.
    ''' </summary>
    Public Const COL_EQU_EQU As Short = 0
    Public Const COL_EQU_TIT As Short = 1
    Public Const COL_EQU_TOT As Short = 2
    Public Const COL_EQU_YEAR As Short = 3
    Public Const COL_EQU_IDEQU As Short = 4
    Public Const COL_EQU_IDTIT As Short = 5
    Public Const COL_EQU_IDCOM As Short = 6
	
    Public Const COL_TIT_YEAR As Short = 0
    Public Const COL_TIT_EQU As Short = 1
    Public Const COL_TIT_IDEQU As Short = 2

    Public idDeporte As Short
    Public idEquipo As Short
    Public iOpc_Xml As Short 'Option de palmares o jugador de la historia
    Public iDep_Xml As Short 'Deporte del xml
    Public iCom_Xml As Integer 'Competicion del xml
    Public sEqu_Xml As String 'Equipo del xml
    Public YearComp As Short

    Public iOpcionPalmares As Short
    Public Const OPC_PAL_TITULOS As Short = 1
    Public Const OPC_PAL_TRAYECTORIA As Short = 2
    Public Const OPC_PAL_TRAYECTORIA_DET As Short = 3

    Public iTipoEquipos As Short
    Public Const TIPO_CLUBS As Short = 1
    Public Const TIPO_SELECCIONES As Short = 2


    Public idProtagonista As Integer
    Public idProtagonistaOP As Integer
    Public nbProtagonista As String
    Public ncProtagonista As String
    ''' <summary>
    ''' Together with the block below, these indices cover 0 to 19 once each, so the grid needs
    ''' twenty columns. TITU at 2 sits between EQU at 1 and COM at 3 despite the declaration order.
    ''' </summary>
    Public Const COL_JUG_TIT_TEMP As Short = 0
    Public Const COL_JUG_TIT_TITU As Short = 2

    Public Const COL_JUG_TIT_EQU As Short = 1
    Public Const COL_JUG_TIT_COM As Short = 3
    Public Const COL_JUG_TIT_PJ As Short = 4
    Public Const COL_JUG_TIT_GF As Short = 5
    Public Const COL_JUG_TIT_GC As Short = 6
    Public Const COL_JUG_TIT_TA As Short = 7
    Public Const COL_JUG_TIT_TR As Short = 8
    Public Const COL_JUG_TIT_MJ As Short = 9
    Public Const COL_JUG_TIT_MT As Short = 10
    Public Const COL_JUG_TIT_MS As Short = 11
    Public Const COL_JUG_TIT_AG As Short = 12
    Public Const COL_JUG_TIT_IDPAL As Short = 13
    Public Const COL_JUG_TIT_IDTIT As Short = 14
    Public Const COL_JUG_TIT_IDEQU As Short = 15
    Public Const COL_JUG_TIT_IDCOM As Short = 16
    Public Const COL_JUG_TIT_IDEQU_OP As Short = 17
    Public Const COL_JUG_TIT_IDCOM_OP As Short = 18

    Public Const COL_JUG_TIT_YEAR As Short = 19

    Public iRowPalEQU As Short
    Public iRowPalJUG As Short

    Public bLineaPar As Boolean

    Public iTemporadaAnterior As Short
    Public SiNo As Integer
    ''' <summary>
    ''' Values 0 to 2 are distinct, so one Short can select which of the three matches is meant.
    ''' </summary>
    Public Const PARTIDO_DEBUT As Short = 0
    Public Const PARTIDO_ULTIMO As Short = 1
    Public Const PARTIDO_PENULTIMO As Short = 2
    Public JugadorSel As String 'Jugadro seleccionado del repeater 
    Public idJugadorSel As Integer 'Jugadro seleccionado del repeater de la busqueda URL
    Public idSeleccionSel As String 'Selcción seleccionado en Opt-Ranking5

    ''' <summary>
    ''' Both values are negative and differ from each other, so neither can be mistaken for the
    ''' other.
    ''' </summary>
    Public Const ID_COMPETICION_GENERICO As Integer = -2
    Public Const ID_TEMPORADA_GENERICO As Integer = -1
    Public iFormatoProcedencia As Short
    ''' <summary>
    ''' Format codes run from 1000 to 1011 without gaps and fit in the Short iFormatoProcedencia;
    ''' INDEX_NO_SELECCION, at 999, lies outside that range.
    ''' </summary>
    Public Const FORMATO_ANADIR_ESTADISTICA As Short = 1000
    Public Const FORMATO_ANADIR_FECHA As Short = 1001
    Public Const FORMATO_XML_WELRODOR As Short = 1002
    Public Const FORMATO_LISTADOS As Short = 1003
    Public Const FORMATO_XML_WELRODOR_F1 As Short = 1004
    Public Const FORMATO_XML_LISTAS As Short = 1005
    Public Const FORMATO_CARGA_GSM_COMPETICIONES As Short = 1006
    Public Const FORMATO_CARGA_GSM_EQUIPOS As Short = 1007
    Public Const FORMATO_PARTIDOS_SELECCION_AUTOMATICOS As Short = 1008
    Public Const FORMATO_PARTIDOS_SELECCION_MANUAL As Short = 1009
    Public Const FOMATO_CONSULTA_PALMARES_EQUIPO As Short = 1010
    Public Const FOMATO_PALMARES_JUGADOR As Short = 1011
    Public Const INDEX_NO_SELECCION As Short = 999
    Public DirectorioOnline As String
    Public UnidadOnline As String

    'URLs ELVITRA online
    Public ElvitraURLCompeticion As String = "http://omo.akamai.elvitra.net/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
    ''' <summary>
    ''' Templates mark their variable parts with upper-case tokens such as CCC, SSSS, GGG, EE and
    ''' TT. The text OMO_USER and OMO_PASSWORD inside them matches the names of the two fields
    ''' below.
    ''' </summary>
    Public ElvitraURLPartido As String = "http://omo.akamai.elvitra.net/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
    Public ElvitraURLEquipo As String = "http://omo.akamai.elvitra.net/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"

    Public OMO_USER As String = "YOUR_OMO_USER"
    Public OMO_PASSWORD As String = "YOUR_OMO_PASSWORD"
    ''' <summary>
    ''' A value type: assigning strOMO to another variable copies all eight strings, so later
    ''' changes to the copy leave strOMO as it was.
    ''' </summary>
    Public Structure STR_OMO
        Public OMO_User As String
        Public OMO_Password As String
        Public OMO_URL As String
        Public OMO_COMPE As String
        Public OMO_PARTIDO As String
        Public OMO_IDIOMA As String
        Public OMO_EQUIPO As String
        Public OMO_TEAM_GAME As String
    End Structure
    Public strOMO As STR_OMO

    ''' <summary>
    ''' File-name templates reuse the URL tokens CCC, SSSS, GGG and EE, and add FFFF and HH in
    ''' F26_NAME.
    ''' </summary>
    Public Const F1_NAME As String = "srml-CCC-SSSS-results.xml"
    Public Const F1A_NAME As String = "f1a-srml-CCC-SSSS-results.xml"
    Public Const F3_NAME As String = "srml-CCC-SSSS-standings.xml"
    Public Const F9_NAME As String = "srml-CCC-SSSS-fGGG-matchresults.xml"
    Public Const F15_NAME As String = "srml-CCC-SSSS-rankings.xml"
    Public Const F26_NAME As String = "football_results-CCC-FFFF-HH.xml"
    Public Const F36_NAME As String = "srml-CCC-SSSS-seasonstandings.xml"
    Public Const F40_NAME As String = "srml-CCC-SSSS-squads.xml"
    Public Const F42_NAME As String = "f42-CCC-SSSS-results.xml"
    Public Const F30_NAME As String = "seasonstats-CCC-SSSS-EE.xml"

    ''' <summary>
    ''' Most counters are Short, with a maximum of 32767. For example, adding 1 to an NPJ of 32767
    ''' raises an OverflowException under default integer checks, whereas NTP, NPB, NDE and NIN are
    ''' Integer.
    ''' </summary>
    Public Structure T_ESTADISTICAS_EQ
        Public NPJ As Short
        Public NGF As Short
        Public NGC As Short
        Public NTA As Short
        Public NTR As Short
        Public NAG As Short
        Public NRT As Short
        Public NRP As Short
        Public NTP As Integer
        Public NPB As Integer
        Public NDE As Integer
        Public NIN As Integer
        Public NPA As Short
        Public NFC As Short
        Public NFR As Short
        Public NPC As Short
        Public NPR As Short
    End Structure
    ''' <summary>
    ''' Declared above its structure; Visual Basic resolves module-level types regardless of order.
    ''' </summary>
    Public strEst As T_ESTADISTICAS_JG

    Public strEstEq As T_ESTADISTICAS_EQ
    ''' <summary>
    ''' Has every T_ESTADISTICAS_EQ field with the same type, plus NMJ, NMT, NMS, NPT, NVC and NVE.
    ''' Shared fields therefore copy between the two without conversion.
    ''' </summary>
    Public Structure T_ESTADISTICAS_JG

        Public NPJ As Short
        Public NMJ As Short
        Public NMT As Integer
        Public NMS As Integer
        Public NGF As Short
        Public NGC As Short
        Public NTA As Short
        Public NTR As Short
        Public NAG As Short
        Public NPT As Short
        Public NVC As Short
        Public NVE As Short
        Public NRT As Short
        Public NRP As Short
        Public NTP As Integer
        Public NPB As Integer
        Public NDE As Integer
        Public NIN As Integer
        Public NPA As Short
        Public NFC As Short
        Public NFR As Short

        Public NPC As Short

        Public NPR As Short
    End Structure

    ''' <summary>
    ''' Tokens CCC, TTT and JJJ mark the variable ids, and the user and key appear inline in each
    ''' template rather than coming from fields.
    ''' </summary>
    Public GSM_URL_EQUIPOS_COMPETICION As String = "http://api.core.garvalor.com/soccer/get_teams?id=CCC&type=season&username=YOUR_GSM_USER&authkey=YOUR_GSM_AUTHKEY"
    Public GSM_URL_JUGADORES_CAREER As String = "http://api.core.garvalor.com/soccer/get_career?id=TTT&type=team&active=yes&range=all&username=YOUR_GSM_USER&authkey=YOUR_GSM_AUTHKEY"
    Public GSM_URL_PLANTILLAS As String = "http://api.core.garvalor.com/soccer/get_squads?type=season&id=CCC&username=YOUR_GSM_USER&authkey=YOUR_GSM_AUTHKEY"
    Public GSM_URL_HISTORIAL_JUGADOR As String = "http://api.core.garvalor.com/soccer/get_career?id=JJJ&type=player&detailed=yes&username=YOUR_GSM_USER&authkey=YOUR_GSM_AUTHKEY"

    ''' <summary>
    ''' All fields are strings, so arithmetic needs a conversion: CInt("12") gives 12, while
    ''' non-numeric or empty text raises an InvalidCastException.
    ''' </summary>
    Public Structure T_ESTADISTICAS_GSM_JG
        Public minutes_played As String
        Public subs_on_bench As String
        Public substitute_out As String
        Public substitute_in As String
        Public red_cards As String
        Public second_yellow_cards As String
        Public yellow_cards As String
        Public appearances As String
        Public penalty_goals As String
        Public assists As String
        Public goals As String
    End Structure
    Public strGSMEstJg As T_ESTADISTICAS_GSM_JG

    ''' <summary>
    ''' Codes 2200 to 2206 form a contiguous block, distinct from the format codes above.
    ''' </summary>
    Public Const UTI_EQUIPOS_SIN_ENTRENADOR As Integer = 2200
    Public Const UTI_EQUIPOS_SIN_PRESIDENTE As Integer = 2201
    Public Const UTI_JUGADORES_SIN_TRAYECTORIA As Integer = 2202
    Public Const UTI_EQUIPOS_COMPETICION As Integer = 2203
    Public Const UTI_NUM_JUGADORES As Integer = 2204
    Public Const UTI_JUGADORES_INT As Integer = 2205
    Public Const UTI_JUGADORES_INT_F40 As Integer = 2206

    ''' <summary>
    ''' fecha is text, so comparing two dates compares characters unless they are parsed first;
    ''' PenLoc and PenVis default to 0 when left unset.
    ''' </summary>
    Public Structure T_PARTIDO_F9
        Public idcal As Integer
        Public idLoc As Integer
        Public idVis As Integer
        Public ResLoc As Integer
        Public ResVis As Integer
        Public PenLoc As Integer
        Public PenVis As Integer
        Public idCalElvitra As Integer
        Public fecha As String
        Public nbLoc As String
        Public nbVis As String
    End Structure
    Public strPartidoF9 As T_PARTIDO_F9

End Module
