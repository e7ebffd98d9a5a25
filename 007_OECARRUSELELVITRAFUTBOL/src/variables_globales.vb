Imports System.Xml
Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.Win32

Module variables_globales


    '*********************************************************************************************************************** 
    '**********************************************  DECLARACION DE VARIABLES ENTERAS **************************************
    'Booleanas 
    Public bPrimeraD As Boolean
    Public bActualizarRojas As Boolean
    Public bNoActualizarFinalizados As Boolean = True     'frmCarrusel.chkNoActualizar: los partidos finalizados (7) no se actualizan

    'Formulario de menu activo
    Public frmMenuActivo As Form

    'XML
    Public OE_DLL_XML_MYSQL As OE_DLL_XML_MYSQL.Generar
    Public GARRITOR As GARRITOR.GARRITOR
    '***********************************************************************************************************************

    '*********************************************************************************************************************** 
    '**********************************************  DECLARACION DE VARIABLES STRING ***************************************

    'Cadena de conexion de la BBDD
    '-----------------------------------------------------------------------------------------------------------------------
    Public strCon As String

    '-----------------------------------------------------------------------------------------------------------------------
    'variable auxiliar que contiene la sentencia sql
    Public sql As String
    Public LineaComandos As String
    '***********************************************************************************************************************


    '*********************************************************************************************************************** 
    'Tipo de BBDD de conexión
    '-----------------------------------------------------------------------------------------------------------------------
    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10

    '-----------------------------------------------------------------------------------------------------------------------
    'Tipos de contraseña para el acceso de usuarios
    Public Const PWD_ESTADISTICAS As Integer = 1
    Public Const PWD_DRASARA As Integer = 2
    Public Const PWD_HISTORICO As Integer = 3

    '***********************************************************************************************************************

    '*********************************************************************************************************************** 
    '************************************  DECLARACION DE VARIABLES CLASES ODBC ********************************************

    ''' <summary>
    ''' bdODBC and odbcMySQL are those of Modulos_Connection_String_odbc. odbcMySQL and odbcAdapter
    ''' start as Nothing and must be created before use. bMySQLAbierta is
    ''' False until it is set.
    ''' </summary>
    Public odbcAdapter As ODBC.ODBCDataAdapter = Nothing
    Public bMySQLAbierta As Boolean

    'Accedemos a la BBDD general de Drasara
    Public bdADO As ADOconnection

    'Accedemos a la BBDD MySQL
    Public bdMySQL As ADODB.Connection

    ''' <summary>
    ''' These recordsets start as Nothing until opened.
    ''' </summary>
    Public rsInfoCal As ADODB.Recordset
    Public rsCrr As ADODB.Recordset
    Public rsCentros As ADODB.Recordset

    '************************************************************************************************************************

    '************************************************************************************************************************
    '************************************************ Carpetas ***************************************************************
    'Directorio donde se encuentran los ficheros de Drasara
    Public Const DIR_INF As String = "\Drasara\"

    'Directorio del servidor en red de Infofutbo
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"

    'Directorio del servidor en red de Drasara para F50
    Public Const DIR_F50 As String = "\Drasara\F50\"
    'Directorio del servidor en red de Drasara para F26
    Public Const DIR_F26 As String = "\Drasara\F26\"
    'Directorio del servidor en red de Drasara para el volver a generra los XML Jugadores y Goleadores de los partidos
    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"

    'Directorio del servidor en red donde se almacenan los XML del Carrusel
    Public DIR_CRR_FEED As String
    ''' <summary>
    ''' The folder constants start and end with a backslash, so a prefix joined in front should not
    ''' end in one. Joined after "X:", DIR_CRR_F50 gives "X:\Drasara\Carrusel\F50\", ready for a
    ''' file name.
    ''' </summary>
    Public Const DIR_CRR_F50 As String = "\Drasara\Carrusel\F50\"
    Public Const DIR_CRR_F26 As String = "\Drasara\Carrusel\F26\"

    'Directorio donde se alojan los LOG del Carrusel
    Public Const DIR_CRR_LOG As String = "\Drasara\Carrusel\Log\"

    'Directorio donde se alojan los F50 de configuración
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    ''' <summary>
    ''' No trailing backslash, unlike the other folders, so a file name joined to it needs its own
    ''' leading separator.
    ''' </summary>
    Public Const DIR_CARRUSEL_CRR As String = "\Drasara\Carrusel"

    'Datos de acceso al servidor MySQL
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Const sTablaCarrusel As String = "Carrusel"

    'Unidades de disco donde se encuentran los ficheros XML y su BBDD
    Public Unidad_Servidor As String            'Conexiones a las BBDD
    Public Unidad_OnLine As String              'Directorio para volver generar los XML de Goleadores y Jugadores
    Public DirectorioOnline As String           'Directorio para volver generar los XML de Goleadores y Jugadores
    Public Unidad_Carrusel As String            'Directorio para los XML de los carruseles
    Public Unidad_BBDD_Carrusel As String       'Directorio para las BBDD de los carruseles
    Public Unidad_XmlOrigen As String           'Directorio de procedencia de los XML que se tratan
    Public Unidad_Carrusel_Feeds As String      'Nombre del feed que se utiliza para el Carrusel

    ''' <summary>
    ''' A Short defaults to 0, which matches neither code below, so this holds no valid mode until
    ''' it is assigned.
    ''' </summary>
    Public iModoTrabajo As Short
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    '************************************************************************************************************************

    'Procedencia de los datos: 
    '		1.Partido: Si partimos de un partido hay que devolver la competicion, 'id' del partido y calendario
    '		2.Jornada: Si partimos de una jornada no damos 'id' de partido y si damos calendario y competicion
    Public iProcedencia As Short
    ''' <summary>
    ''' iProcedencia above starts at 0, which is neither OPC_PARTIDO nor OPC_JORNADA.
    ''' </summary>
    Public Const OPC_PARTIDO As Short = 1
    Public Const OPC_JORNADA As Short = 2

    'Estados del partido
    '		1.Partido: Para el proceso por partido
    '		2.Masivo: Para el proseso Masivo
    Public iProcedenciaEstado As Short
    ''' <summary>
    ''' iProcedenciaEstado above also starts at 0, outside these two options.
    ''' </summary>
    Public Const OPC_ESTADO_PARTIDO As Short = 1
    Public Const OPC_ESTADO_MASIVO As Short = 2

    Public iLineaCompe As Integer
    Public iLineaParti As Integer
    Public iLineaGol As Integer

    '********************************************************************************************************************** 
    Public Usuario_Win As String
    Public Maquina As String
    Public DirApp As String
    Public Maquina_Origen_Pgm As String, Maquina_Destino_Pgm As String, Path_Arranque_Pgm As String
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100

    Public bActivate As Boolean
    Public bActivateMain As Boolean

    Public Nivel_Usuario As Short
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String

    Public bConnect As Boolean
    Public User_MySQL As String

    Public sFechaHoy As String
    Public sFechaCarrusel As String
    Public sFechaCarruselMasUno As String
    Public sFechaCarruselMenosDos As String
    Public sFechaCarruselMenosTres As String
    Public sHoraActual As String

    Public iEstadoNuevo As Short
    Public sEstadoHora As String
    Public sHoraCambio As String
    '***********************************************************************************************************************

    'Clase utilizada para tratar los partidos del proceso masivo
    Public Structure str_Cal
        Public idCompe As Integer
        Public idCompeElvitra As Integer
        Public idCompeUnico As Integer
        Public idCal As Integer       ' ID interno del Calendario
        Public idCalElvitra As Integer   ' ID esto es lo mismo que el id_Calendario en procedencia ELVITRA
        Public idEstado As Short
        Public idLoc As Integer
        Public idVis As Integer
        Public ResLoc As Short
        Public ResVis As Short
        Public PenLoc As Short
        Public PenVis As Short
        Public codFase As Short
        Public Jornada As Short
        Public nbLoc As String
        Public nbVis As String
        Public TFases As Short
        Public Fecha As String
        Public Hora As String
    End Structure
    ''' <summary>
    ''' Upper bound 50 gives 51 slots, indexes 0 to 50. Writing index 51 raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public datos_Partido(50) As str_Cal

    '***********************************************************************************************************************
    'Proceso que se ejecuta en la aplicacion
    Public OPC_CARRUSEL_ACTUALIZAR As Short = 1
    Public OPC_CARRUSEL_CHEQUEAR As Short = 2

    'Control de los XML que procesan los carruseles y que se tienen en cuenta o no de cara a los GS
    Public Const RET_XML_OK As Short = 0
    Public Const RET_XML_DESCARTAR As Short = 5
    Public Const RET_XML_ERROR As Short = 9
    Public Const RET_XML_NOBORRAR As Short = 99
    Public Const RET_XML_NOPROCESAR As Short = 10

    ''' <summary>
    ''' Starts at 0, matching neither OPC_CARRUSEL_ACTUALIZAR (1) nor OPC_CARRUSEL_CHEQUEAR (2).
    ''' </summary>
    Public iOpcionCarrusel As Short

    'Parametros y prefijos
    Public T_PARAM() As String
    ''' <summary>
    ''' T_PREFIX and T_PARAM above are declared without bounds, so both are Nothing until sized.
    ''' </summary>
    Public T_PREFIX() As String

    'Almacenar los mails que debe recibir loa aviso si hay incidencias
    Public param_Correo As p_correo
    Public Structure p_correo
        Public sHost As String
        Public sCuenta As String
        Public sUsuario As String
        Public sPassword As String
    End Structure
    '***********************************************************************************************************************

    Public estr_Actualizar As t_actualizar
    Public Structure t_actualizar
        Public bRes As Boolean
        Public bEst As Boolean
        Public bGol As Boolean
    End Structure
    ''' <summary>
    ''' All three start at -1 rather than the default 0, so code reading them before they are
    ''' assigned sees -1.
    ''' </summary>
    Public Intervalo As Integer = -1
    Public IntervaloComprobar As Integer = -1
    Public IntervaloCarrusel As Integer = -1

    Public Structure t_xml
        Public iCom As Integer
        Public bCnf As Boolean
        Public bCrr As Boolean
        Public bCrf As Boolean
        Public bClf As Boolean
        Public bDcg As Boolean
        Public iCal As Short
        Public iCrr As Short
        Public iClf As Short
        Public iDcg As Short
        Public iQui As Short
    End Structure
    ''' <summary>
    ''' Upper bound 999 gives 1000 slots, indexes 0 to 999. Elements are the structures themselves,
    ''' so Array_Xml(i).bCrr = True changes the slot in place.
    ''' </summary>
    Public Array_Xml(999) As t_xml

    ''' <summary>
    ''' Event action codes are 1 to 7, 30 and 999.
    ''' </summary>
    Public Const ACCION_GOL As Integer = 1
    Public Const ACCION_TARJETA_ROJA As Integer = 2
    Public Const ACCION_GOL_PP As Integer = 3
    Public Const ACCION_GOL_PENALTY As Integer = 4
    Public Const ACCION_CAMBIO_SALE As Integer = 5
    Public Const ACCION_CAMBIO_ENTRA As Integer = 6
    Public Const ACCION_TARJETA_AMARILLA As Integer = 7
    Public Const ACCION_GOL_TANDA_PENALTIS As Integer = 30
    Public Const ACCION_DELETE As Integer = 999

    ''' <summary>
    ''' The 1001 to 1005 codes sit above every event action code, so the two sets never collide. A
    ''' new code in either set must stay inside its own range.
    ''' </summary>
    Public Const ACCION_ESTADO As Integer = 1001
    Public Const ACCION_GOLEADOR As Integer = 1002
    Public Const ACCION_MINUTOGOL As Integer = 1003
    Public Const ACCION_QUINIELA As Integer = 1004
    Public Const ACCION_TARJETA As Integer = 1005

    '---------------------------------------------------------------------
    '- Control de los tres posibles procedencias del XML:
    '  - Booleana buscar los jugadores y contar las rojas
    '---------------------------------------------------------------------
    Public Const IDENTIFICADOR_ELVITRA As Short = 0
    ''' <summary>
    ''' The four codes 101 to 104 are kept apart from the ELVITRA value 0.
    ''' </summary>
    Public Const IDENTIFICADOR_GARBETO_ALTA As Short = 101
    Public Const IDENTIFICADOR_GARBETO_BAJA As Short = 102
    Public Const IDENTIFICADOR_GARBETO_MOD_ALTA As Short = 103
    Public Const IDENTIFICADOR_GARBETO_MOD_BAJA As Short = 104

    ''' <summary>
    ''' Starts at 0, a value none of the FORMATO codes (3001 to 3101) use.
    ''' </summary>
    Public iFormatoProcedencia As Short
    Public Const FORMATO_COMPLETOS As Short = 3012
    Public Const FORMATO_ANADIR_SERVIDOR As Short = 3001
    Public Const FORMATO_MODIFICAR_SERVIDOR As Short = 3002
    Public Const FORMATO_CALENDARIOS As Short = 3010
    Public Const FORMATO_FICHAS As Short = 3011
    Public Const FORMATO_CALENDARIOS_MANUAL As Short = 3013
    Public Const FORMATO_PLANTILLAS As Short = 3100
    Public Const FORMATO_PLANTILLAS_EQUIPO As Short = 3101
    Public Const FORMATO_TRANSMISOR As Short = 3014
    Public Const FORMATO_XMLORIGEN As Short = 3015
    Public Const FORMATO_FECHA As Short = 3016
    Public Const FORMATO_TIEMPO As Short = 3017
    Public Const FORMATO_CORREO As Short = 3018
    ''' <summary>
    ''' Negative, so it can never equal a real list or grid index, which start at 0.
    ''' </summary>
    Public Const INDEX_NO_SELECCION As Integer = -99999

    Public Maquina_Transmisor As String

    '----------------------------------------------------------------
    'Datos del XML ORIGEN que se va a leer
    '----------------------------------------------------------------
    Public Maquina_XmlOrigen As String
    ''' <summary>
    ''' Holds TIPO_XML_UTF8 or TIPO_XML_ANSI. Its default of 0 is neither.
    ''' </summary>
    Public iTipo_XmlOrigen As Integer

    Public Const TIPO_XML_UTF8 As Short = 1
    Public Const TIPO_XML_ANSI As Short = 2

    Public sFeed_XmlOrigen As String

    '----------------------------------------------------------------
    'Fin
    '----------------------------------------------------------------

    'Control del proceso del XML Partido para enviar a los maquetadores el mensaje de fin de partido
    Public Const TIPO_CORREO_PARFIN_GOL As Short = 1
    Public Const TIPO_CORREO_PARFIN_DEL As Short = 2
    Public Const TIPO_CORREO_PAR_CONFICTO As Short = 3
    Public Const TIPO_CORREO_IDPAR_SINCASAR As Short = 4
    Public Const TIPO_CORREO_IDEVEN_DEL_NOEXISTE As Short = 5
    Public Const TIPO_CORREO_IDEQU_SINCASAR As Short = 6
    Public Const TIPO_CORREO_IDEVEN_GOL_BORRADO As Short = 7
    Public Const TIPO_CORREO_IDEVEN_GOL_BORRADO_GS As Short = 8
    Public Const TIPO_CORREO_RES_ERROR As Short = 9

    'Tipos de envio de correos para los carruseles 26
    Public Const TIPO_CORREO_F26_ERROR_GRABAR_CRR As Short = 101
    Public Const TIPO_CORREO_F26_ERROR_GRABAR_CAL As Short = 102
    Public Const TIPO_CORREO_F26_ERROR_GRABAR_EST As Short = 103

    ''' <summary>
    ''' 105 is unused and the declaration order is not numeric. All F26 codes are 101 and up, clear
    ''' of the match-process codes 1 to 9 above.
    ''' </summary>
    Public Const TIPO_CORREO_F26_IDEQU_SINCASAR As Short = 106
    Public Const TIPO_CORREO_F26_ERROR_ESTADO As Short = 104
    Public Const TIPO_CORREO_F26_ERROR_RESULTADO As Short = 107
    Public Const TIPO_CORREO_F26_ERROR_RESULTADO_FIN As Short = 108
    Public Const TIPO_CORREO_F26_ERROR_ESTADO_LIVE As Short = 109

    'Mensajes para el envio de los correos
    Public estr_Correo(999) As t_correo
    ''' <summary>
    ''' The estr_Correo array above has 1000 slots, indexes 0 to 999. Each pairs a message body with
    ''' its subject.
    ''' </summary>
    Public Structure t_correo
        Public sMensaje As String
        Public sAsunto As String
    End Structure

    'Estrcutura para guardar los valors de los estados de los goleadores si
    'se encuentran Masivo (principio del partido 1 y final 99)
    'y con la opcion de Partido (0 principio y 99 final)
    Public estr_GoleadoresGS As t_goleadores
    Public estr_GoleadoresOP As t_goleadores
    ''' <summary>
    ''' tGol is Nothing until ReDim sizes it. Assigning one t_goleadores to another copies the
    ''' scores and state, but only the reference to tGol. estr_GoleadoresGS and estr_GoleadoresOP
    ''' would then share one player array until one of them is ReDimmed.
    ''' </summary>
    Public Structure t_goleadores
        Public iResL As Short
        Public iResV As Short
        Public iEst As Short
        Public iGol As Short
        Public tGol() As t_Jugadores
    End Structure
    Public Structure t_Jugadores
        Public iPar As Short
        Public iMin As Short
        Public iSeg As Short
        Public iTip As Short
        Public iAcc As Short
        Public iEqu As Integer
        Public iJug As Integer
        Public sEqu As String
        Public sJug As String
    End Structure

    ''' <summary>
    ''' Like Array_Compe, Array_Compe_Config and estr_mail, this is Nothing until ReDim. Reading
    ''' Length before then throws NullReferenceException.
    ''' </summary>
    Public estr_Apache() As t_apache
    Public Structure t_apache
        Public sDes As String
        Public sMaq As String
        Public iMaq As Short
        Public iPpal As Short
        Public bSel As Boolean
    End Structure
    Public Array_Compe() As t_array
    Public Array_Compe_Config() As t_array
    Public Structure t_array
        Public iCom As Integer
        Public iComElvitra As Integer
        Public iUnico As Integer
        Public iJor As Short
        Public iFas As Short
        Public sFec As String
        Public iClf As Short
        Public bSel As Boolean
    End Structure

    ' Variables para el estado del partido	'
    '********************************************************************************************************************** 
    Public estr_xmlOrigen As t_xmlOrigen

    'Estructuras para controlar los datos de los partidos.
    Public Structure t_xmlOrigen
        Public idGame As Integer
        Public sScoreGol As String
        Public idEvent As Integer
        Public idDeletion As Integer
        Public sLast_modified As String
        Public idRelated As Integer
        Public idPeriod As Short
        Public sQualifier As String
        Public sTime As String
        Public sType As String
        Public idTeam As Integer
        Public idTeamGS As Integer
        Public sTeamGS As String
        Public idPlayer As Integer
        Public sFirst_name As String
        Public sLast_name As String
        Public iScore_Home As Short
        Public iScore_Away As Short
        ''' <summary>
        ''' Penalty scores are Strings while iScore_Home and iScore_Away are Short, so the penalty
        ''' values must be converted before arithmetic or a numeric comparison.
        ''' </summary>
        Public iPenaltyScore_Home As String
        Public iPenaltyScore_Away As String
        Public sExtra_time As String
        Public sTimeStamp As String
    End Structure

    '**********************************************************************************************************************

    '**********************************************************************************************************************
    '--Descripcion de la estructura de los nombres de los XMLORIGEN. Campos del nombre del fichero
    '******************************************************************************************************************************************
    Public estr_xmlName As t_xmlName
    '******************************************************************************************************************************************
    Public Structure t_xmlName
        Public sFecha As String
        Public sHora As String
        Public idCompe As Integer
        Public idSeason As String
        Public idGame As Integer
        Public idEvent As Integer
        Public sType As String
        Public sFichero As String
    End Structure

    ''' <summary>
    ''' All three start as Nothing, so each must be loaded before its nodes are read.
    ''' </summary>
    Public xmlFIC As XmlDocument = Nothing
    Public xmlMAQ As XmlNodeList = Nothing
    Public xmlMAIL As XmlNodeList = Nothing

    Public Structure t_mail
        Public sNom As String
        Public sMail As String
        Public iNom As Short
        Public bSel As Boolean
    End Structure
    Public estr_mail() As t_mail

    Public bMail As Boolean

    Public indF26 As Short
    Public indF26Gol As Short
    Public indF26Pen As Short
    Public indF26Card As Short

    'Controlamos si se ha sacado algun F50 como consecuencia de alguna actualizacion
    'para antes de salir preguntemos si se envian los archivos al servidor
    Public bSacarXml As Boolean

    'Equipo que ha recibido o marcado el gol
    Public sPaisEquipoGol As String

    'Dependiendo del tipo de actualizacion que se deba hacer
    '1.- Actualizar los datos en Access (BBDD en local)
    '2.- Actualizar los datos en Access y MySQL (BBDD en local y servidor)
    '3.- Actualizar los datos en MySQL (BBDD en Servidor)
    Public iActualizar_Access As Short
    ''' <summary>
    ''' iActualizar_Access above starts at 0, outside the 1 to 3 range listed.
    ''' </summary>
    Public Const ACTUALIZA_ACCESS As Short = 1
    Public Const ACTUALIZA_ACCESS_MYSQL As Short = 2
    Public Const ACTUALIZA_MYSQL As Short = 3

    Public CodigoDeporte As Short

    ''' <summary>
    ''' iTipoFase is Short while its codes are Integer. Comparisons widen the Short, so 1, 2, 3 and
    ''' 6 match. No code is defined for 4 or 5.
    ''' </summary>
    Public iTipoFase As Short
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    Public Const TIPO_FASE_PLAYOFF As Integer = 6

    'Si el usuario indica procesar partidos de un solo dia o todos los partidos a partir del dia seleccionado
    Public iFechasPartidos As Short
    ''' <summary>
    ''' iFechasPartidos above defaults to 0, which is neither option.
    ''' </summary>
    Public Const FECHAS_UN_DIA As Integer = 1
    Public Const FECHAS_MAS_DIAS As Integer = 2
    Public Enum FECHAS_PARTIDOS As Short
        FECHA = FECHAS_UN_DIA
        FECHA_FECHA_MAS_UNO = FECHAS_MAS_DIAS
    End Enum

    'Procedencia de frmGoles (iProcedencia), de frmEstado (iProcedenciaEstado) y de frmConfiguracion (iFormatoProcedencia)
    Public Enum PROCEDENCIA As Short
        PARTI = OPC_PARTIDO
        COMPE = OPC_JORNADA
    End Enum
    Public Const COD_PANTALLA_CARRUSEL_GRID_PARTIDOS As Short = PROCEDENCIA.PARTI
    Public Const COD_PANTALLA_CARRUSEL_GRID_JORNADA As Short = PROCEDENCIA.COMPE
    Public Enum PROCEDENCIA_ESTADO As Short
        PARTIDOS = OPC_ESTADO_PARTIDO
        CARRUSEL_MANUAL = OPC_ESTADO_MASIVO
    End Enum
    Public Enum FORMATO_PROCEDENCIA As Short
        MODIFICACION_TRANSMISOR = FORMATO_TRANSMISOR
        MODIFICACION_FECHA = FORMATO_FECHA
    End Enum

    'Acciones del Carrusel que se graban y se marcan (Marcar_Ficheros_Xml) desde frmGoles
    Public Const COD_ACCION_GOL_NORMAL As Integer = ACCION_GOL
    Public Const COD_ACCION_TARJETA_ROJA As Integer = ACCION_TARJETA_ROJA
    Public Const COD_ACCION_GOL_PROPIA_PUERTA As Integer = ACCION_GOL_PP
    Public Const COD_ACCION_GOL_PENALTY As Integer = ACCION_GOL_PENALTY
    Public Const COD_ACCION_GOL_TANDA_PENALTIES As Integer = ACCION_GOL_TANDA_PENALTIS
    Public Const COD_ACCION_ELIMINAR_ACCION_GOL As Integer = ACCION_DELETE     'cambia el resultado: carrusel, calendario, clasificación, goleadores
    Public Const COD_ACCION_ELIMINAR_ACCION_ROJA As Integer = 1005             'quitar tarjetas: sólo carrusel
    Public Const COD_ACCION_BORRADO_NO_MARCA_RESULTADO As Integer = 2          'quitar goles sin tocar el resultado: sólo carrusel

    'Tipo de equipo de la competición (Competiciones.idTipoEquipo)
    Public Const ID_TIPO_EQUI_COMP As Short = 1
    Public Const ID_TIPO_EQUI_SELC As Short = 2

    'Sacar_Xml_Carrusel_MySQL no ha sacado ningún XML
    Public Const NO_XML As Short = -1

    Public sParametrosLog As String

    Public frmCRR As frmCarrusel   'Variable Global que hace referencia al Formulario donde se va a insertar el MDI child
    Public frmCHK As frmChequear

    '****************************************'
    '		Variables operadores				'
    '****************************************'

    Public array_EST_GS(100) As String
    ''' <summary>
    ''' Upper bound 50 gives 51 slots. Each slot's game_teams is Nothing until ReDim sizes it, so
    ''' reading a team before that throws NullReferenceException.
    ''' </summary>
    Public estr_F26(50) As t_F26

    'Codigo de estados para F26

    Public array_EST(14) As String

    Public Structure t_F26
        'Datos de cabecera
        Public file_name As String
        Public compe_id As Integer
        Public game_id As Integer
        Public game_period As String
        ''' <summary>
        ''' Fields ending in GS sit beside a feed field of the same stem, often with a different
        ''' type, String beside Short. Each member of such a pair is filled separately.
        ''' </summary>
        Public game_periodGS As String
        Public game_status As String
        Public game_statusGS As Short

        Public game_teams() As t_F26_Teams
    End Structure

    Public Structure t_F26_Teams
        Public team_id As Integer
        Public team_idGS As Integer
        Public team_name As String
        Public team_score As Short
        Public team_scoreGS As Short
        Public team_pen_score As Short
        Public team_pen_scoreGS As Short
        Public team_total As Short
        Public team_red_card As Short
        Public team_red_cardGS As Short
        Public team_total_red As Short

        ''' <summary>
        ''' team_goal, team_pen_goal and team_cards each start as Nothing for every team and need
        ''' their own ReDim before use.
        ''' </summary>
        Public team_goal() As t_F26_Goal
        Public team_pen_goal() As t_F26_Goal
        Public team_cards() As t_F26_Card
    End Structure

    Public Structure t_F26_Card
        Public card_timestamp As String
        Public card_period As String
        Public card_periodGS As Short
        Public card_time As Short
        Public card_timeGS As Short
        Public card_type As String
        Public card_typeGS As Short
        Public card_player_id As Integer
        Public card_player_name As String
    End Structure

    Public Structure t_F26_Goal
        Public goal_timestamp As String
        Public goal_period As String
        Public goal_periodGS As Short
        Public goal_time As Short
        Public goal_timeGS As Short
        Public goal_type As String
        Public goal_typeGS As Short
        Public goal_player_id As Integer
        Public goal_player_name As String
    End Structure

    'Numero de colores para todos los datagrid para diferenciar las lineas
    'Se pueden preguntar por una de ellas si se va a mostrarla
    Public amarillo_CellStyle As New DataGridViewCellStyle()
    ''' <summary>
    ''' Each style is a single instance created when the module is first used, shared by every grid
    ''' cell that is given it.
    ''' </summary>
    Public gris_CellStyle As New DataGridViewCellStyle()
    Public blanco_CellStyle As New DataGridViewCellStyle()
    Public rojo_CellStyle As New DataGridViewCellStyle()
    Public plata_CellStyle As New DataGridViewCellStyle()

    '********************************************************************************************
    '-----------------------------------------------------------------------------------------------' 
    '		Columnas Datagrid Partidos														      ' 
    '******************************************************************************************** 
    Public COL_PAR_NUM_COLUMNAS = 40
    ''' <summary>
    ''' Each column index must be unique and below COL_PAR_NUM_COLUMNAS. These are variables rather
    ''' than constants, so any code can move a column by reassigning one, and every reader then
    ''' follows the new value.
    ''' </summary>
    Public COL_PAR_ACT As Short = 0
    Public COL_PAR_CAMRES As Short = 1
    Public COL_PAR_CAMEST As Short = 2
    Public COL_PAR_HOR As Short = 3
    Public COL_PAR_LOC As Short = 4
    Public COL_PAR_VIS As Short = 5
    Public COL_PAR_RES As Short = 6
    Public COL_PAR_EST As Short = 7
    Public COL_PAR_BTNEST As Short = 8

    Public COL_PAR_IDCAL As Short = 10
    Public COL_PAR_IDCALOP As Short = 11
    Public COL_PAR_IDCOMPE As Short = 12
    Public COL_PAR_IDCOMPEOP As Short = 13
    Public COL_PAR_IDSEASON As Short = 14

    Public COL_PAR_FEC As Short = 15
    Public COL_PAR_JOR As Short = 16
    Public COL_PAR_CODFAS As Short = 17
    Public COL_PAR_IDLOC As Short = 18
    Public COL_PAR_IDVIS As Short = 19
    Public COL_PAR_IDLOCOP As Short = 20
    Public COL_PAR_IDVISOP As Short = 21
    Public COL_PAR_IDEST As Short = 22
    Public COL_PAR_RESL As Short = 23
    Public COL_PAR_RESV As Short = 24
    Public COL_PAR_PENL As Short = 25
    Public COL_PAR_PENV As Short = 26

    Public COL_PAR_TIPOFASE As Short = 27
    Public COL_PAR_ROJASL As Short = 28
    Public COL_PAR_ROJASV As Short = 29

    Public COL_PAR_IDUNICO As Short = 30
    Public COL_PAR_IDTIPOEQU As Short = 31
    Public COL_PAR_FECHOR As Short = 32

    'Columnas Datagrid	CompeticionesF50		 ' 
    Public COL_COM_NUM_COLUMNAS = 20
    ''' <summary>
    ''' Indexes 0 to 14 are all taken, with DESCOMPE (2) declared before IDCOMPE (3). All stay below
    ''' the 20 columns set above.
    ''' </summary>
    Public COL_COM_ACT As Short = 0
    Public COL_COM_BTNPAR As Short = 1
    Public COL_COM_IDCOMPE As Short = 3
    Public COL_COM_DESCOMPE As Short = 2
    Public COL_COM_JOR As Short = 4
    Public COL_COM_FAS As Short = 5
    Public COL_COM_IDCOMPEOP As Short = 6
    Public COL_COM_IDSEASON As Short = 7
    Public COL_COM_CLF As Short = 8
    Public COL_COM_LSTEQU As Short = 9  'para almacenar el filtro por temporada
    Public COL_COM_NROPAR As Short = 10
    Public COL_COM_NROFIN As Short = 11

    Public COL_COM_TIPOFAS As Short = 12
    Public COL_COM_IDUNICO As Short = 13
    Public COL_COM_IDTIPOEQU As Short = 14

    'Columnas Datagrid  Goleadores Partidos F50Jor		 ' 

    Public COL_GOL_JOR_NUM_COLUMNAS = 20
    ''' <summary>
    ''' Indexes 0 to 6 stay under the 20 above.
    ''' </summary>
    Public COL_GOL_JOR_TIP As Short = 0
    Public COL_GOL_JOR_LOC As Short = 1
    Public COL_GOL_JOR_RES As Short = 2
    Public COL_GOL_JOR_VIS As Short = 3
    Public COL_GOL_JOR_EST As Short = 4

    Public COL_GOL_JOR_IDEQU As Short = 5
    Public COL_GOL_JOR_IDJUG As Short = 6

    'Columnas Datagrid  Goleadores Partidos F50Par		 ' 

    Public COL_GOL_PAR_NUM_COLUMNAS = 20
    ''' <summary>
    ''' Indexes 0 to 18 are each used once, under the 20 above, leaving 19 as the only free index.
    ''' </summary>
    Public COL_GOL_PAR_BTNMOD As Short = 0
    Public COL_GOL_PAR_TIP As Short = 1
    Public COL_GOL_PAR_ACC As Short = 2

    Public COL_GOL_PAR_LOC As Short = 3
    Public COL_GOL_PAR_RES As Short = 4
    Public COL_GOL_PAR_VIS As Short = 5
    Public COL_GOL_PAR_EST As Short = 6
    Public COL_GOL_PAR_BTNDEL As Short = 7

    Public COL_GOL_PAR_IDEQU As Short = 8
    Public COL_GOL_PAR_IDJUG As Short = 9
    Public COL_GOL_PAR_IDLOC As Short = 10
    Public COL_GOL_PAR_IDVIS As Short = 11
    Public COL_GOL_PAR_IDCAL As Short = 12
    Public COL_GOL_PAR_IDCRR As Short = 13
    Public COL_GOL_PAR_IDGOL As Short = 14

    Public COL_GOL_PAR_PAR As Short = 15
    Public COL_GOL_PAR_MIN As Short = 16
    Public COL_GOL_PAR_NOMJUG As Short = 17
    Public COL_GOL_PAR_IDEST As Short = 18

    '********************************************************************************************
    '   						 Lista de globales para el tratamiento del carrusel  		   ' 
    '******************************************************************************************** 
    Public lista_de_alertas As New List(Of lista_alertas)


End Module
