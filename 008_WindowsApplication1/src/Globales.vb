' Holds the program-wide constants, shared state and record structures that the rest of the
' application reads and writes. This covers fixed folder and file names, request and file-name
' templates with uppercase tokens to replace, column indices, and event, action and origin codes.
' Because these are Module members, each public field exists once per process, so whatever value
' one routine stores is what every later routine sees. Nothing here assigns the selection,
' connection or structure fields, so object and string fields hold Nothing and numeric ones 0
' until other code stores a value. The imports bring DAO, ADO, ADOX, JRO and a MySQL driver into
' scope, which is why handles of several database kinds sit side by side.
Imports DAO
Imports ADODB
Imports System
Imports System.Xml
Imports MySQLDriverCS
Imports Microsoft.Win32
Imports JRO
Imports ADOX



Module Globales


    ''' <summary>
    ''' These are bare file names with no folder. BASE_PARTIDO_INTEGRACION and
    ''' BASE_PARTIDO_INTEGRACION_V6 hold the same text, so either name opens the same file, and
    ''' changing only one of them makes them diverge.
    ''' </summary>
    Public Const BASE_PARTIDO_FICHA_ELVITRA As String = "BaseModeloPartidoFichaElvitra.mdb"
    Public Const BASE_PARTIDO_INTEGRACION As String = "BaseModeloPartidoIntegracion_V6.mdb"
    Public Const BASE_PARTIDO_INTEGRACION_V6 As String = "BaseModeloPartidoIntegracion_V6.mdb"

    ''' <summary>
    ''' A path that begins with a backslash carries no drive, so Windows resolves it from the root
    ''' of the current drive unless a prefix is joined in front. Several constants repeat one folder
    ''' under different names (DRASARA_BASES, DIRECTORIO_BASES and DIR_DRASARA;
    ''' DIRECTORIO_CONFIGURACIONES_XML and DIR_CONFIG), so moving a folder means changing every one
    ''' of them.
    ''' </summary>
    Public Const DRASARA_PARTIDOS As String = "\Drasara\Partidos\"
    Public Const DRASARA_BASES As String = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' These are bare file names, while DRASARA_GENERAL further down already includes its folder.
    ''' Joining DRASARA_BASES with DRASARA_GENERAL_MDB gives \Drasara\BasesDatos\DrasaraGeneral.mdb,
    ''' which differs from DRASARA_GENERAL only in the case of the extension, and Windows file names
    ''' ignore case.
    ''' </summary>
    Public Const DRASARA_MDB As String = "Drasara.mdb"
    Public Const DRASARA_GENERAL_MDB As String = "DrasaraGeneral.mdb"
    ''' <summary>
    ''' This is a file name with no folder. Joining DIRECTORIO_CONFIGURACIONES_XML with it gives
    ''' \Drasara\Config\OPT_CNF_00001.Xml.
    ''' </summary>
    Public Const FichConfiguracion = "OPT_CNF_00001.Xml"
    Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "\Drasara\Config\"
    Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"

    ''' <summary>
    ''' Unlike DRASARA_MDB, these hold folder and file together. Appending one to DRASARA_BASES
    ''' would repeat \Drasara\BasesDatos in the result.
    ''' </summary>
    Public Const BASE_PRIVOTEC As String = "\Drasara\BasesDatos\PrivoTec.mdb"
    Public Const BASE_PRIVOTEC_CALENDARIOS As String = "\Drasara\BasesDatos\PrivoTecCalendarios.mdb"
    ''' <summary>
    ''' Each folder here ends in a backslash, so a file name can be appended directly. For example,
    ''' DIRECTORIO_ELVITRA_PROCESADOS_F24 &amp; "a.xml" gives \Drasara\Elvitra\Procesados\F24\a.xml.
    ''' </summary>
    Public Const DIRECTORIO_ELVITRA_PROCESADOS As String = "\Drasara\Elvitra\Procesados\"
    Public Const DIRECTORIO_ELVITRA_PROCESADOS_F24 As String = "\Drasara\Elvitra\Procesados\F24\"
    Public Const DIRECTORIO_ELVITRA_PROCESADOS_F31 As String = "\Drasara\Elvitra\Procesados\F31\"
    Public Const BASE_MODELO_PARTIDO_FICHA = "GS_PARTIDO_MODELO_FICHA.mdb"


    ''' <summary>
    ''' PATH_FICHAS has no trailing backslash, unlike PATH_FICHAS_PROCESADAS. Appending "a.xml" to
    ''' it gives \Drasara\Elvitra\Fichasa.xml, so a separator has to be added first.
    ''' </summary>
    Public Const PATH_FICHAS As String = "\Drasara\Elvitra\Fichas"
    Public Const PATH_FICHAS_PROCESADAS As String = "\Drasara\Elvitra\Fichas\procesados\"

    Public DiscoBase As String
    ''' <summary>
    ''' Each DAO handle here is one shared slot. Storing a new recordset in rsCom replaces the
    ''' reference that any other routine still reading the old one holds.
    ''' </summary>
    Public rsInfo As DAO.Recordset
    Public DirectorioOnline As String
    Public bdCom As Database
    Public rsCom As DAO.Recordset
    ''' <summary>
    ''' These fields start as Nothing. A routine that uses one before another routine has stored a
    ''' DaoBase in it gets a null reference error.
    ''' </summary>
    Public bd As DaoBase
    Public bd1 As DaoBase
    Public bd2 As DaoBase
    Public bd3 As DaoBase
    Public bd4 As DaoBase
    Public bdI As DaoBase
    Public bdG As DaoBase

    Public bdPar As Database
    Public bdCentros As Database
    Public bdOPGS As Database
    Public bdOPGSCal As Database
    Public sFechaHoy As String

    ''' <summary>
    ''' Doubled quotes inside a VB string become literal quotes, so the text is
    ''' --database="{dbpath}" --feed="{xmlpath}". The quotes keep each path one argument even when
    ''' it contains spaces, once the braced tokens are replaced.
    ''' </summary>
    Public Const COMMAND_LINE_BY_DEFAULT As String = "--database=""{dbpath}"" --feed=""{xmlpath}"""
    Public F24URL As String
    Public ProgramParser As String
    Public CommandLineModel As String
    ''' <summary>
    ''' bEjecutarParser starts False, so any check on it stays off until some routine sets it.
    ''' </summary>
    Public bEjecutarParser As Boolean
    ''' <summary>
    ''' TraceLevel starts at 0, below both TRACE_ERROR (1) and TRACE_LOG (2). A test such as
    ''' TraceLevel &gt;= TRACE_ERROR is therefore false until a level is stored.
    ''' </summary>
    Public TraceLevel As Short
    Public Const TRACE_ERROR As Short = 1
    Public Const TRACE_LOG As Short = 2

    'Modo de trabajo
    Public iModoTrabajo As Short
    ''' <summary>
    ''' These have the same values as MODO_TRABAJO_EN_LOCAL and MODO_TRABAJO_EN_SERVIDOR (1 and 2),
    ''' so iModoTrabajo compares equally with either pair. Its initial 0 matches neither mode.
    ''' </summary>
    Public Const TRABAJAR_EN_LOCAL As Short = 1
    Public Const TRABAJAR_EN_SERVIDOR As Short = 2
    Public Usuario_Win As String
    Public Maquina As String
    Public MaquinaSel As String
    Public Nid_Usuario As Integer
    Public Nivel_Usuario As Integer
    Public DirectorioSel As String
    Public DirectorioImportar As String

    Public iFormatoProcedencia As Short
    ''' <summary>
    ''' These occupy 2001 to 2003, apart from the 3001 to 3141 range of the later FORMATO_
    ''' constants. No two FORMATO_ values coincide, so one Short can carry any of them
    ''' unambiguously.
    ''' </summary>
    Public Const FORMATO_IMPORTAR_PLANTILLAS As Short = 2001
    Public Const FORMATO_IMPORTAR_CALENDARIOS As Short = 2002
    Public Const FORMATO_IMPORTAR_EVENTOS As Short = 2003


    Public bdCalGsOp As Database
    ''' <summary>
    ''' Each of these selection fields holds a single value for the whole process. Two routines that
    ''' set them in turn overwrite each other's choice.
    ''' </summary>
    Public iCodFSel As Short
    Public iJorSel As Short
    Public lCodLSel As Integer
    Public lCodVSel As Integer
    Public lCodCSel As Integer
    Public lIdParSel As Integer
    Public iTemporadaSel As Integer
    Public lIdParElvitraSel As Integer
    Public lIdCElvitraSel As Integer
    Public sCompeticionSel As String
    Public sPartidoSel As String
    Public bdCompeticion As Database

    Public sNbXmlElvitra As String
    Public sNbBaseParSel As String
    Public StringError As String

    Public iTipoCompeticion As Short
    Public ElvitraState As Short
    Public ElvitraStateQualifier As Short
    Public ElvitraAttendance As Integer

    ''' <summary>
    ''' STR_ESTADO is a Structure, so strEstado is stored by value. Assigning it to a local copies
    ''' all six members, and changes to that copy do not reach strEstado.
    ''' </summary>
    Public strEstado As STR_ESTADO
    Public DirDirecto As String
    ''' <summary>
    ''' An array declared with NUM_MAX_PARTIDOS as its upper bound gets 51 elements, indices 0 to
    ''' 50.
    ''' </summary>
    Public Const NUM_MAX_PARTIDOS As Short = 50
    Public IndicePartidoActivo As Short

    Public CodCompeticionOrigen As Integer
    Public CodCompeticionDestino As Integer
    Public PathWebServer As String

    Public DBCon As MySQLConnection
    Public strCon As String
    ''' <summary>
    ''' bConnect starts False, and nothing here ties it to DBCon. It reflects the connection only as
    ''' far as other code keeps it updated.
    ''' </summary>
    Public bConnect As Boolean

    Public StrServidorBDActivo As STR_SERVIDOR_BD
    Public bBaseElvitraAbierta As Boolean

    Public NErrores As Short
    ''' <summary>
    ''' FechaHoy and sFechaHoy are separate strings. Setting one leaves the other unchanged.
    ''' </summary>
    Public FechaHoy As String

    Public Const FORMATO_ANADIR_SERVIDOR As Short = 3001
    Public Const FORMATO_MODIFICAR_SERVIDOR As Short = 3002
    Public Const FORMATO_CALENDARIOS As Short = 3010
    Public Const FORMATO_FICHAS As Short = 3011
    Public Const FORMATO_COMPLETOS As Short = 3012
    Public Const FORMATO_CALENDARIOS_MANUAL As Short = 3013

    Public Const FORMATO_PLANTILLAS As Short = 3100
    Public Const FORMATO_PLANTILLAS_EQUIPO As Short = 3101
    Public Const FORMATO_IMPORTAR_CALENDARIO_ELVITRA As Short = 3120

    Public Const FORMATO_PREVIAS As Short = 3130

    Public Const FORMATO_POP_PO3 As Short = 3140

    Public Const FORMATO_F24_GRAFICO As Short = 3141

    ''' <summary>
    ''' Members declared with Dim inside a Structure are public. Any routine can write Parte, Min or
    ''' Seg directly, and nothing here keeps Seg within 0 to 59.
    ''' </summary>
    Public Structure STR_ESTADO
        Dim Parte As Short
        Dim Min As Short
        Dim Seg As Short
        Dim Estado As Short
        Dim Time As Short
        Dim Period As String
    End Structure
    ''' <summary>
    ''' port is a Short, whose range ends at 32767. Assigning a port number such as 33060 raises an
    ''' overflow instead of storing it.
    ''' </summary>
    Public Structure STR_SERVIDOR_BD
        Dim idServidor As Integer
        Dim host As String
        Dim user As String
        Dim password As String
        Dim database As String
        Dim port As Short
    End Structure
    Public Structure STR_OMO
        Dim OMO_User As String
        Dim OMO_Password As String
        Dim OMO_URL As String
        Dim OMO_COMPE As String
        Dim OMO_PARTIDO As String
        Dim OMO_IDIOMA As String
        Dim OMO_EQUIPO As String
        Dim OMO_TEAM_GAME As String
    End Structure
    Public F07URL As String
    ''' <summary>
    ''' The template carries tokens such as CCC after competition=, SSSS after season_id= and TT
    ''' after feed_type=. The request is only meaningful once each token is replaced, because a
    ''' token left in place reaches the server as literal text.
    ''' </summary>
    Public Const ElvitraURLCompeticion = "http://omo.akamai.elvitra.net/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
    Public Const ElvitraURLPartido = "http://omo.akamai.elvitra.net/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
    Public Const ElvitraURLPartidoF27 = "http://omo.akamai.elvitra.net/team_game.php?game_id=GGG&feed_type=TT&team_id=EE&user=OMO_USER&psw=OMO_PASSWORD"

    ''' <summary>
    ''' These two templates fix feed_type in the text instead of using TT, so they need only GGG, LL
    ''' and the user tokens replaced.
    ''' </summary>
    Public Const ElvitraURLPartidoComentario = "http://omo.akamai.elvitra.net/?game_id=GGG&feed_type=F13&language=LL&user=OMO_USER&psw=OMO_PASSWORD"
    Public Const ElvitraURLPartidoComentarioM = "http://omo.akamai.elvitra.net/?game_id=GGG&feed_type=F13m&language=LL&user=OMO_USER&psw=OMO_PASSWORD"

    ''' <summary>
    ''' This template needs SSSS, EE, CCC and TT replaced, the largest set of tokens among these
    ''' URLs.
    ''' </summary>
    Public Const ElvitraURLEquipo = "http://omo.akamai.elvitra.net/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
    ''' <summary>
    ''' Identical to ElvitraURLPartido, so both names give the same request for the same replacements.
    ''' </summary>
    Public Const ElvitraURLPrevia = "http://omo.akamai.elvitra.net/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"

    ''' <summary>
    ''' These use the same CCC and SSSS tokens as the URL templates. Replacing CCC with 8 and SSSS
    ''' with 17 turns F1_NAME into srml-8-17-results.xml.
    ''' </summary>
    Public Const F1_NAME As String = "srml-CCC-SSSS-results.xml"
    Public Const F1A_NAME As String = "f1a-srml-CCC-SSSS-results.xml"
    Public Const F3_NAME As String = "srml-CCC-SSSS-standings.xml"
    Public Const F15_NAME As String = "srml-CCC-SSSS-rankings.xml"
    ''' <summary>
    ''' F26_NAME uses FFFF and HH instead of SSSS. Code that replaces only CCC and SSSS leaves those
    ''' two tokens in the file name.
    ''' </summary>
    Public Const F26_NAME As String = "football_results-CCC-FFFF-HH.xml"
    Public Const F34_NAME_GOALS As String = "sstz_tp_30_SSSS_CCC_goals_0.xml"
    Public Const F34_NAME_ASSIST As String = "sstz_tp_30_SSSS_CCC_assist_0.xml"
    Public Const F34_NAME_GOALS_ASSIST As String = "sstz_tp_30_SSSS_CCC_goal+goal_assist_0.xml"
    Public Const F34_NAME_YELOW_CARD As String = "sstz_tp_30_SSSS_CCC_yelow_card_0.xml"
    Public Const F34_NAME_RED_CARD As String = "sstz_tp_30_SSSS_CCC_red_card_0.xml"
    Public Const F36_NAME As String = "srml-CCC-SSSS-seasonstandings.xml"
    Public Const F40_NAME As String = "srml-CCC-SSSS-squads.xml"
    Public Const F42_NAME As String = "f42-CCC-SSSS-results.xml"
    Public Const F37_NAME As String = "f37-CCC-SSSS-officials.xml"
    Public Const F45_NAME As String = "f45-CCC-SSSS-venues.xml"
    ''' <summary>
    ''' F70, F71 and F73 to F76 include GGG and so name one file per game. F72 and F30 carry EE in
    ''' its place.
    ''' </summary>
    Public Const F70_NAME As String = "f70-CCC-SSSS-GGG-expectedgoals.xml"
    Public Const F30_NAME As String = "seasonstats-CCC-SSSS-EE.xml"
    Public Const F71_NAME As String = "f71-CCC-SSSS-GGG-defcoverage.xml"
    Public Const F72_NAME As String = "f72-CCC-SSSS-EE-expectedgoals.xml"
    Public Const F73_NAME As String = "f73-CCC-SSSS-GGG-possesions.xml"
    Public Const F74_NAME As String = "f74-CCC-SSSS-GGG-possesionchains.xml"
    Public Const F75_NAME As String = "f75-CCC-SSSS-GGG-possesions.xml"
    Public Const F76_NAME As String = "f76-CCC-SSSS-GGG-livematchprobability.xml"

    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    ''' <summary>
    ''' BBDD_ACCESS_ODBC is 10, outside the 1 to 6 run of the other BBDD_ codes. iTipo_BBDD starts
    ''' at 0, which matches none of them.
    ''' </summary>
    Public Const BBDD_ACCESS_ODBC As Integer = 10
    Public iTipo_BBDD As Integer
    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    Public Const BBDD_MYSQL_SOCCERANALYSIS As Integer = 6

    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"

    ''' <summary>
    ''' These are zero-based positions 0 to 5. Code that indexes with COL_PLA_EQU_LISTA_COMPE needs
    ''' at least six columns.
    ''' </summary>
    Public Const COL_PLA_EQU_EQU_OP As Short = 0
    Public Const COL_PLA_EQU_IDEQU_OP As Short = 1
    Public Const COL_PLA_EQU_EQU_GS As Short = 2
    Public Const COL_PLA_EQU_IDEQU_GS As Short = 3
    Public Const COL_PLA_EQU_MARCA As Short = 4
    Public Const COL_PLA_EQU_LISTA_COMPE As Short = 5

    ''' <summary>
    ''' These are zero-based positions 0 to 14 with no gaps. Code that indexes with
    ''' COL_PLA_JUG_LISTA_COMPE needs at least fifteen columns.
    ''' </summary>
    Public Const COL_PLA_JUG_EQU As Short = 0
    Public Const COL_PLA_JUG_JUG As Short = 1
    Public Const COL_PLA_JUG_IDJUG_OP As Short = 2
    Public Const COL_PLA_JUG_IDJUG_GS As Short = 3
    Public Const COL_PLA_JUG_IDEQU_OP As Short = 4
    Public Const COL_PLA_JUG_IDEQU_GS As Short = 5
    Public Const COL_PLA_JUG_DOR_OP As Short = 6
    Public Const COL_PLA_JUG_DOR_GS As Short = 7
    Public Const COL_PLA_JUG_ALT As Short = 8
    Public Const COL_PLA_JUG_PES As Short = 9
    Public Const COL_PLA_JUG_ORDEN As Short = 10
    Public Const COL_PLA_JUG_FECHA_NAC As Short = 11
    Public Const COL_PLA_JUG_DEMARCACION As Short = 12
    Public Const COL_PLA_JUG_ALI As Short = 13
    Public Const COL_PLA_JUG_LISTA_COMPE As Short = 14

    Public DirectorioXML As String
    Public bdADO As ADOconnection
    Public bdS As ADOconnection
    Public bdMySQL As ADODB.Connection
    Public bdSoccerAnalysis As ADODB.Connection
    Public Const ID_ITEM_ALIAS_CIUDADES As Short = 4
    Public Const ID_ALIAS_BRASILENO As Short = 53
    Public Const ID_ALIAS_INGLES As Short = 54
    Public Const ID_ALIAS_ESPANOL As Short = 55
    Public strOMO As STR_OMO
    ''' <summary>
    ''' These flags start False until set.
    ''' </summary>
    Public bCalcularEstadisticas As Boolean
    Public bObtenerFicheros As Boolean
    Public bCopiarFicheros As Boolean
    Public FicheroLogPartido As String
    Public MensajeError As String
    Public NombrePartidoActivo As String
    Public iTipoCompe As Short
    Public iTipoFase As Short
    Public iTipoEquipo As Short
    ''' <summary>
    ''' The TIPO_ codes are Integer while iTipoCompe is Short. Comparing them widens the Short, so
    ''' equality tests work. No constant uses 9.
    ''' </summary>
    Public Const TIPO_LIGA As Integer = 1
    Public Const TIPO_ELIMINATORIAS As Integer = 2
    Public Const TIPO_AMISTOSOS As Integer = 3
    Public Const TIPO_NBA As Integer = 4
    Public Const TIPO_FECHAS As Integer = 5
    Public Const TIPO_PLAYOFF As Integer = 6
    Public Const TIPO_ETAPAS As Integer = 7
    Public Const TIPO_RANKING As Integer = 8
    Public Const TIPO_QUINIELA As Integer = 10
    Public Const TIPO_COPADAVIS As Integer = 11

    ''' <summary>
    ''' Phase codes overlap competition codes only in part. TIPO_FASE_PLAYOFF equals TIPO_PLAYOFF
    ''' (6), but TIPO_FASE_LIGA is 3 while TIPO_LIGA is 1, so a phase value tested against TIPO_
    ''' constants gives wrong matches.
    ''' </summary>
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    Public Const TIPO_FASE_PLAYOFF As Integer = 6

    ''' <summary>
    ''' An upper bound of 10 gives eleven elements, indices 0 to 10, each Nothing until filled.
    ''' </summary>
    Public Array_Titulos_Fases(10) As String

    ''' <summary>
    ''' These labels contain the non-ASCII character ª. The source file's encoding must be kept when
    ''' editing, or the stored text changes.
    ''' </summary>
    Public Const TEXT_PRELIMINAR As String = "1ª Ronda"
    Public Const TEXT_256AVOS As String = "2ª Ronda"
    Public Const TEXT_128AVOS As String = "3ª Ronda"
    Public Const TEXT_SESENTAICUATROAVOS As String = "4ª Ronda"
    Public Const TEXT_TREINTAIDOSAVOS As String = "5ª Ronda"
    Public Const TEXT_DIECISEISAVOS As String = "6ª Ronda"

    Public Const TEXT_OCTAVOS As String = "Octavos"
    Public Const TEXT_CUARTOS As String = "Cuartos"
    Public Const TEXT_SEMIFINALES As String = "Semifinales"
    Public Const TEXT_FINAL As String = "Final"
    Public Const TEXT_CONSOLACION As String = "Consolacion"

    Public Const TEXT_IDA As String = "Ida"
    Public Const TEXT_VUELTA As String = "Vuelta"

    ''' <summary>
    ''' These are zero-based positions. No constant uses 10, so COL_CAL_game_system_id is 11 and
    ''' COL_CAL_codfase at 25 requires twenty-six columns.
    ''' </summary>
    Public Const COL_CAL_matchday As Integer = 0
    Public Const COL_CAL_game_date As Integer = 1
    Public Const COL_CAL_home_team_name As Integer = 2
    Public Const COL_CAL_home_score As Integer = 3
    Public Const COL_CAL_away_score As Integer = 4
    Public Const COL_CAL_away_team_name As Integer = 5
    Public Const COL_CAL_game_state_name As Integer = 6
    Public Const COL_CAL_home_team_id As Integer = 7
    Public Const COL_CAL_away_team_id As Integer = 8
    Public Const COL_CAL_game_id As Integer = 9
    Public Const COL_CAL_game_system_id As Integer = 11
    Public Const COL_CAL_nom_equipo_loc As Integer = 12
    Public Const COL_CAL_nom_equipo_vis As Integer = 13
    Public Const COL_CAL_nid_equipo_loc As Integer = 14
    Public Const COL_CAL_nid_equipo_vis As Integer = 15
    Public Const COL_CAL_nom_estadio As Integer = 16
    Public Const COL_CAL_nid_estadio As Integer = 17
    Public Const COL_CAL_pais_equipo_loc As Integer = 18
    Public Const COL_CAL_pais_equipo_vis As Integer = 19
    Public Const COL_CAL_game_state_id As Integer = 20
    Public Const COL_CAL_fecha As Integer = 21
    Public Const COL_CAL_hora As Integer = 22
    Public Const COL_CAL_game_round As Integer = 23
    Public Const COL_CAL_game_group_id As Integer = 24
    Public Const COL_CAL_codfase As Integer = 25

    Public CodigoDeporte As Short

    '-------------------------------------------------------------------------------------------------
    'ESTRUCTURAS PARA ANEXAR PARTIDOS
    Public Structure STR_PARTIDOS_ACTIVOS
        ''' <summary>
        ''' Each entry pairs a DAO Database with a DaoBase. Because this is a Structure,
        ''' strPartidosActivos(i).sBase = x writes into the array element itself, while copying an
        ''' element to a local and changing that local leaves the array untouched.
        ''' </summary>
        Dim idParElvitra As Integer
        Dim bdpar As Database
        Dim bdP As DaoBase
        Dim sBase As String
        Dim sPartido As String
        Dim Directo As Boolean
    End Structure
    ''' <summary>
    ''' IndicePartidoActivo starts at 0, so before it is set it points at the first of these 51
    ''' entries.
    ''' </summary>
    Public strPartidosActivos(NUM_MAX_PARTIDOS) As STR_PARTIDOS_ACTIVOS
    Public idCompSel As Integer
    Public CompSel As String
    Public idFaseSel As Integer
    Public idJorSel As Integer

    '-------------------------------------------------------------------------------------------------
    Public Structure STR_EQ_ACTIVO
        ''' <summary>
        ''' STR_EQ_ACTIVO shares most fields with STR_EQUIPOS_POP but is a distinct type with extra
        ''' goal fields. Moving data between the two has to be done field by field.
        ''' </summary>
        Dim nidGs As Integer
        Dim nidOp As Integer
        Dim sNom As String
        Dim iCodLV As Short
        Dim Goles As Short
        Dim GolesPenaltis As Short
        Dim sLV As String
        Dim Sis As Short
        Dim kit As Short
        Dim Posesion As Integer
        Dim Jugadas As Integer
        Dim Posesiones As Integer
        Dim NG As Short
        Dim NGLP As Short
        Dim SisElvitra As Short
    End Structure
    Public Structure STR_EQUIPOS_CHECK
        Dim nidGs As Integer
        Dim sNom As String
        Dim sLV As String
        Dim iLV As Short
        Dim nidElvitra As Integer
    End Structure
    ''' <summary>
    ''' An upper bound of 2 gives three elements, 0 to 2. A routine that fills only two of them
    ''' leaves the third at default values.
    ''' </summary>
    Public strEquiposCheck(2) As STR_EQUIPOS_CHECK


    ''' <summary>
    ''' strEquipos also has three elements, and each holds its values directly rather than by
    ''' reference.
    ''' </summary>
    Public strEquipos(2) As STR_EQ_ACTIVO
    Public bdMySQL_OPTAES As ADODB.Connection
    '--------------------------------------------------------------------------------------------------
    Public bdT As DaoBase

    '-------------------------------------------------------------------------------------------------
    'ESTRUCTURAS PARA ANALISIS ESTADÍSTICO Y DE PLANTILLAS.
    '-------------------------------------------------------------------------------------------------
    Public Structure STR_EQUIPOS_POP
        Dim nidGs As Integer
        Dim sNom As String
        Dim sLV As String
        Dim Sis As Short
        Dim kit As Short
        Dim nidOp As Integer
        Dim Posesion As Integer
        Dim Jugadas As Integer
        Dim Posesiones As Integer
        Dim NG As Short 'Numero maximo calculado de goles
        Dim NGLP As Short 'Numero maximo calculado de goles hecho de ambos equipos para poder sacar en la parrilla de poisciones los tiempos principales
        Dim SisElvitra As Short 'Sistema de juego calculado por Soccer
    End Structure
    '-------------------------------------------------------------------------------------------------
    Public StrEquiposPOP(2) As STR_EQUIPOS_POP
    Public szBaseCompeticion As String
    ''' <summary>
    ''' This query string is shared by every routine. Text built here and then read after calling
    ''' another routine that also sets sql is that other routine's text.
    ''' </summary>
    Public sql As String

    Public Const cCuenta As String = "Servicio de avisos (Programa PrivoTec, Herramientas datos ELVITRA)<avisos@correo.example>"
    Public Const SMTP1 As String = "smtp.correo.example"
    Public Const cUsuario As String = "<smtp-user>"
    Public Const cPassword As String = "<smtp-password>"

    Public Const DIR_CONFIG = "\Drasara\Config\"
    Public Const DIR_ONLINE = "\Drasara\OnLine\"
    Public Const DIR_FLASH = "\Drasara\Flash\09999\"
    Public Const DIR_NOTICIAS = "\Drasara\Noticias\"
    ''' <summary>
    ''' These two hold folder and file together, unlike the bare names DRASARA_MDB and
    ''' DRASARA_GENERAL_MDB above.
    ''' </summary>
    Public Const DRASARA_CENTROS = "\Drasara\BasesDatos\DrasaraCentros.Mdb"
    Public Const DRASARA_GENERAL = "\Drasara\BasesDatos\DrasaraGeneral.Mdb"
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    Public Const DIR_DRASARA_ELVITRA As String = "\Drasara\Elvitra\"
    Public Const FICHERO_CONFIG = "CFG_MYSQL_CONNECTION.Xml"

    ''' <summary>
    ''' These working records are single shared values. Parsing a second match into strF24
    ''' overwrites the first match's fields.
    ''' </summary>
    Public strF24 As T_STR_F24
    Public strJugada As T_STR_JUGADA
    Public strTiempoF24 As T_STR_TIEMPO_F24
    Public bdImportADO As ADODB.Connection
    Public bdPartidoADO As ADODB.Connection
    Public SoloActualizarEstadisticas As Boolean
    Public PartidoActivo As String
    ''' <summary>
    ''' Unlike the constants around them, these are fields, so any code can reassign the levels.
    ''' </summary>
    Public NIVEL_FICHA As Short = 2
    Public NIVEL_COMPLETA As Short = 1
    Public iCompeUnico As Integer
    Public idTemporada As Integer
    Public bExisteTablaTextos As Boolean
    ''' <summary>
    ''' Parts 1 and 2 use 2n-1 to start and 2n to end part n (1, 2, 3, 4), and EV_FIN_PARTIDO takes
    ''' 5. Parts 3 to 5 use 2n and 2n+1, so part 4 starts at 8 and ends at 9. No single formula
    ''' covers all parts.
    ''' </summary>
    Public Const EV_INICIO_PARTE_1 As Short = 1
    Public Const EV_FIN_PARTE_1 As Integer = 2
    Public Const EV_INICIO_PARTE_2 As Short = 3
    Public Const EV_FIN_PARTE_2 As Integer = 4
    Public Const EV_FIN_PARTIDO As Short = 5
    Public Const EV_INICIO_PARTE_3 As Short = 6
    Public Const EV_FIN_PARTE_3 As Integer = 7
    Public Const EV_INICIO_PARTE_4 As Short = 8
    Public Const EV_FIN_PARTE_4 As Integer = 9
    Public Const EV_INICIO_PARTE_5 As Short = 10
    Public Const EV_FIN_PARTE_5 As Integer = 11
    Public Const EV_SUSPENDE_PARTIDO As Short = 12
    Public Const EV_REANUDA_PARTIDO As Integer = 13
    ''' <summary>
    ''' EstadoPartido starts at 0, which matches no EV_ code.
    ''' </summary>
    Public EstadoPartido As Short

    ''' <summary>
    ''' Importance rises with value, BAJA 1, MEDIA 2, ALTA 3, so numeric comparisons order it even
    ''' though the declarations are not in that order.
    ''' </summary>
    Public Const PELICULA_IMPORTANCIA_MEDIA As Short = 2
    Public Const PELICULA_IMPORTANCIA_BAJA As Short = 1
    Public Const PELICULA_IMPORTANCIA_ALTA As Short = 3
    ''' <summary>
    ''' Codes 1 to 21 are contiguous, then 30 to 33 follow. Nothing uses 22 to 29.
    ''' </summary>
    Public Const ID_EVENTO_PENALTY As Short = 1
    Public Const ID_EVENTO_GOL As Short = 2
    Public Const ID_EVENTO_TIRO_PUERTA As Short = 3
    Public Const ID_EVENTO_TARJETA As Short = 4
    Public Const ID_EVENTO_CAMBIO As Short = 5
    Public Const ID_EVENTO_FALTA As Short = 6
    Public Const ID_EVENTO_FUERA_JUEGO As Short = 7
    Public Const ID_EVENTO_CORNER As Short = 8
    Public Const ID_EVENTO_FUERA_BANDA As Short = 9
    Public Const ID_EVENTO_INTERVENCION_PORTERO As Short = 10
    Public Const ID_EVENTO_PERDIDA_BALON As Short = 11
    Public Const ID_EVENTO_BALON_AREA As Short = 12
    Public Const ID_EVENTO_DESPEJE As Short = 13
    Public Const ID_EVENTO_REGATE As Short = 14
    Public Const ID_EVENTO_PASE As Short = 15
    Public Const ID_EVENTO_ATR As Short = 16
    Public Const ID_EVENTO_ESPECIAL As Short = 17
    Public Const ID_EVENTO_IMAGENES As Short = 18
    Public Const ID_EVENTO_ENTREVISTA As Short = 19
    Public Const ID_EVENTO_CRONICA As Short = 20
    Public Const ID_EVENTO_FUERA_FONDO As Short = 21
    Public Const ID_EVENTO_LANZAMIENTOS_PENALTY As Integer = 30
    Public Const ID_EVENTO_ASISTENCIA As Integer = 31
    Public Const ID_EVENTO_JUGADA_AREA As Short = 32
    Public Const ID_EVENTO_INICIO_FIN As Integer = 33
    Public sPosesion5 As T_STR_TIEMPO_5M
    Public idTransmisor As Integer
    Public OMO_USER As String = "<omo-user>"
    Public OMO_PASSWORD As String = "<omo-password>"
    ''' <summary>
    ''' An upper bound of 4 gives five Integer slots, 0 to 4, all starting at 0.
    ''' </summary>
    Public Tiempopartes(4) As Integer
    ''' <summary>
    ''' An upper bound of 99 gives one hundred Integer slots, 0 to 99, all starting at 0.
    ''' </summary>
    Public array_generar_compe(99) As Integer
    Public strGrafico2 As T_STR_DAT_AS

    ''' <summary>
    ''' This structure holds three Integer ids, each 0 until set.
    ''' </summary>
    Public Structure T_STR_DAT_AS
        Dim idCompeElvitra As Integer
        Dim idSeasonElvitra As Integer
        Dim idCalElvitra As Integer
    End Structure

    ''' <summary>
    ''' Every counter here is a Short. strGrafico, declared with upper bound 2, holds three such
    ''' records.
    ''' </summary>
    Public Structure T_STR_EST_AS
        Dim Goles_1_F As Short
        Dim Goles_2_F As Short
        Dim Goles_Est_F As Short
        Dim Goles_Est_C As Short
        Dim Goles_FD_F As Short
        Dim Goles_FD_C As Short
        Dim Penaltis_F As Short
        Dim Penaltis_M As Short
        Dim Penaltis_C As Short
        Dim Penaltis_E As Short
        Dim TAmarillas_R As Short
        Dim TRojas_R As Short
        Dim TAmarillas_P As Short
        Dim TRojas_P As Short
        Dim Goles_H_F As Short
        Dim Goles_H_C As Short
        Dim Goles_1_C As Short
        Dim Goles_2_C As Short
        Dim Remates As Short
        Dim FaltasCometidas As Short
        Dim Paradas As Short
    End Structure
    Public strGrafico(2) As T_STR_EST_AS
    Structure T_STR_TIEMPO_5M
        Dim parte As Short
        Dim minuto As Short
        Dim iMinIni As Short
        Dim iSecIni As Short
        Dim TPL As Integer
        Dim TPV As Integer
        Dim TPP As Integer
        Dim CL As Integer
        Dim CV As Integer
        Dim CLD As Integer
        Dim CVD As Integer
        Dim CM As Integer
    End Structure

    ''' <summary>
    ''' There are five start flags but four numbered end flags plus bFinP. All start False, so an
    ''' unset record reads as nothing started.
    ''' </summary>
    Public Structure T_STR_TIEMPO_F24
        Dim parte As Short
        Dim minuto As Short
        Dim segundo As Short
        Dim idEstado As Short
        Dim bInit1 As Boolean
        Dim bInit2 As Boolean
        Dim bInit3 As Boolean
        Dim bInit4 As Boolean
        Dim bInit5 As Boolean
        Dim bFin1 As Boolean
        Dim bFin2 As Boolean
        Dim bFin3 As Boolean
        Dim bFin4 As Boolean
        Dim bFinP As Boolean
        Dim timestamp As String
    End Structure

    ''' <summary>
    ''' The member PartidoActivo is separate from the module field of the same name.
    ''' strF24.PartidoActivo and PartidoActivo can hold different text.
    ''' </summary>
    Public Structure T_STR_F24
        Dim idParElvitra As Integer
        Dim idCompeElvitra As Integer
        Dim nbCompeElvitra As String
        Dim idSeason As Integer
        Dim nbLocElvitra As String
        Dim nbVisElvitra As String
        Dim nbLoc As String
        Dim nbVis As String
        Dim idLocElvitra As Integer
        Dim idVisElvitra As Integer
        Dim PartidoActivo As String
        Dim sResultado As String
        Dim idCompe As Integer
        Dim idPar As Integer
        Dim idLoc As Integer
        Dim idVis As Integer
        Dim TipoImportacion As Short
        Dim BaseCompe As String
        Dim nbBasePar As String
        Dim nbFicheroPar As String
        Dim elvitraAttendance As Integer
        Dim Servicios As String
        Dim ServiciosFin As String
        Dim codFase As Short
        Dim iJornada As Short
    End Structure

    ''' <summary>
    ''' The structure carries both internal ids (idJg, idJA1, idJA2) and their counterparts with the
    ''' Elvitra suffix. Filling one does not fill the other.
    ''' </summary>
    Public Structure T_STR_JUGADA
        Dim imp As Short
        Dim parte As Short
        Dim min As Short
        Dim sec As Short

        Dim Ev As Short
        Dim c1 As Short
        Dim c2 As Short
        Dim c3 As Short
        Dim c5 As Short

        Dim idEvElvitra As String
        Dim idEvElvitra2 As String

        Dim idJg As Integer
        Dim dJG As Short
        Dim JG As String

        Dim idEq As Integer
        Dim Eq As String


        Dim cx As Integer
        Dim cy As Integer
        Dim cxa As Integer
        Dim cya As Integer

        Dim idJA1 As Integer
        Dim JA1 As String
        Dim dJA1 As Short

        Dim idJA2 As Integer
        Dim JA2 As String
        Dim dJA2 As Short

        Dim px As Integer
        Dim py As Integer

        Dim zp As Short
        Dim idJA1Elvitra As Integer
        Dim idJA2Elvitra As Integer
        Dim idJgElvitra As Integer
    End Structure

    ''' <summary>
    ''' Every member is a Short, so each value must lie within -32768 to 32767.
    ''' </summary>
    Public Structure T_ACCION_EN_JUGADA
        Dim iCodEq As Short
        Dim iDor As Short
        Dim iAcc As Short
        Dim iCc As Short
        Dim iRes As Short
        Dim iCX As Short
        Dim iCY As Short
        Dim iDir As Short
        Dim iUbi As Short
        Dim iZp As Short
        Dim iFl As Short
        Dim iRd As Short
        Dim iRx As Short
        Dim iRy As Short
        Dim iA1 As Short
        Dim iA2 As Short
        Dim iPs As Short
        Dim iPx As Short
        Dim iPy As Short
    End Structure

    ''' <summary>
    ''' No bounds are given, so sJugada is Nothing until a ReDim. Calling UBound or indexing before
    ''' then raises an error.
    ''' </summary>
    Public sJugada() As T_ACCION_EN_JUGADA

    ''' <summary>
    ''' The action codes fall in bands: pass codes 1 to 10, individual ones 13 to 18 after
    ''' CONST_ACCION_TIPO_IND (12), and cut codes 31 to 38 after CONST_ACCION_TIPO_CORTE (30).
    ''' </summary>
    Public Const EV_PASE_N As Short = 1
    Public Const EV_PASE_DD As Short = 2
    Public Const EV_PASE_AB As Short = 3
    Public Const EV_PASE_P As Short = 4
    Public Const EV_PASE_BC As Short = 5
    Public Const EV_PASE_CO As Short = 6
    Public Const EV_PASE_PM As Short = 7
    Public Const EV_PASE_PR As Short = 8
    Public Const EV_PASE_A As Short = 9
    Public Const EV_PASE_POS As Short = 10

    Public Const CONST_ACCION_TIPO_IND As Short = 12
    Public Const EV_REGATE As Short = 13
    Public Const EV_INTERNADA As Short = 14
    Public Const EV_DESMARQUE As Short = 15
    Public Const EV_CBALON As Short = 16
    Public Const EV_JAREA As Short = 17
    Public Const EV_REMATE As Integer = 18

    'TIPO SAQUES
    Public Const CONST_ACCION_TIPO_SAQUE As Integer = 20
    ''' <summary>
    ''' The value 999 fits the Short iDor field of T_ACCION_EN_JUGADA, where it can be stored as a
    ''' dorsal.
    ''' </summary>
    Public Const DORSAL_POSTE As Integer = 999
    '-------------------------------------------------------------------------------------------------
    'TIPO CORTES
    Public Const CONST_ACCION_TIPO_CORTE As Short = 30
    Public Const EV_CORTE As Short = 31
    Public Const EV_DESPEJE As Short = 32
    Public Const EV_DBPALOS As Short = 33
    Public Const EV_PORT_PAR As Short = 34
    Public Const EV_PORT_DESP As Short = 35
    Public Const EV_PORT_BLC As Short = 36
    Public Const EV_DESPMANO As Short = 37
    Public Const EV_PORT_INTV As Short = 38
    ''' <summary>
    ''' EV_CORTE_DEFECTO equals EV_CORTE (31), so a test for one also matches the other.
    ''' </summary>
    Public Const EV_CORTE_DEFECTO As Short = 31
    '-------------------------------------------------------------------------------------------------
    'ORIGENES DE GOLES/REMATES
    Public Const EV_GOL_PP As Integer = 64
    Public Const ORI_COLECTIVA As Short = 1
    Public Const ORI_INDIVIDUAL As Short = 2
    ''' <summary>
    ''' ORI_BPARADO is 0, the default of a Short. An origin field that was never set reads as this
    ''' value.
    ''' </summary>
    Public Const ORI_BPARADO As Short = 0
    Public Const ORI_PENALTY As Short = 3

    Public Const ORI_RECHACE As Short = 4
    Public Const ORI_PROPIA_PUERTA As Short = 5
    Public Const ORI_OTIPO As Short = 6
    Public Const ORI_FDIRECTA As Short = 7
    Public Const ORI_RFALTA As Short = 8
    Public Const ORI_CDIRECTO As Short = 9
    Public Const ORI_RCORNER As Short = 10
    Public Const ORI_FBANDA As Short = 11
    Public Const ORI_SPORTERIA As Short = 12
    Public Const ORI_RECHACE_POSTE As Short = 13

    'INICIOS
    Public Const INI_BANDA As Short = 1
    ''' <summary>
    ''' These codes run 1 to 9, so an unset Short, which is 0, matches none of them.
    ''' </summary>
    Public Const INI_FONDO As Short = 2
    Public Const INI_CORNER As Short = 3
    Public Const INI_INF As Short = 4
    Public Const INI_RECUP As Short = 5
    Public Const INI_PENALTY As Short = 6
    Public Const INI_PPORT As Short = 7
    Public Const INI_CENTRO As Short = 8
    Public Const INI_OTRO As Short = 9
    '-------------------------------------------------------------------------------------------------
End Module
