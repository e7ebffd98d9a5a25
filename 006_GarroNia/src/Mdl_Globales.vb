' Declares the program-wide state of the import code: numeric codes for sports, formats,
' providers, work modes and match states, drive-less folder and file names, feed request
' addresses, database connections, and a record structure for each kind of incoming data.
' Everything sits in one module, so any file of the project reads and writes these members
' unqualified, and a value left by one routine is what the next routine finds. Most records have a
' single global instance, such as strPartido, strF1, strF26 or strParSDAPI, that holds one item at
' a time and is overwritten by the next. Nothing here runs by itself except the field
' initializers, which take effect the first time the module is touched. Option Strict Off lets the
' String and numeric fields of these records be assigned to each other by implicit conversion, so
' text that is not a number fails at run time, not at compile time.
Option Strict Off
Option Explicit On
Imports oAccesoXML_MySQL.oAccesoXML_MySQL
Imports ADODB
Imports System.Web.HttpUtility
Imports System.IO

''' <summary>
''' Module members are implicitly Shared, so each field below exists once per process and is the
''' same storage for every form, class and thread that uses it.
''' </summary>
Module Mdl_Globales

    Public Const ID_CLIENTE_TENIS_IMPORTER As Integer = 0
    ''' <summary>
    ''' The four DEP_MOTOR_* codes hold the same values as DEP_DAKAR, DEP_MOT, DEP_AUT and DEP_RALLY
    ''' further down, typed Short instead of Integer; a Short widens to Integer in a comparison, so
    ''' DEP_MOTOR_F1 = DEP_AUT is True (11 = 11).
    ''' </summary>
    Public Const DEP_MOTOR_DAKAR As Short = 211
    Public Const DEP_MOTOR_MOTOSR As Short = 10
    Public Const DEP_MOTOR_F1 As Short = 11
    Public Const DEP_MOTOR_RALLYS As Short = 111

    Public Nid_Usuario As Integer
    Public Nivel_Usuario As Short
    ''' <summary>
    ''' These time fields are String, not Date, so comparing two of them with &lt; or &gt; is a text
    ''' comparison, which follows time order only when every value has the same fixed width: "09:05"
    ''' &lt; "10:00" is True, but "9:05" &lt; "10:00" is False because "9" sorts after "1".
    ''' </summary>
    Public HoraEnvioUltimoCorreoError As String
    Public FechaHoy As String
    Public TiempoAnterior As String
    Public TiempoAhora As String
    Public Const ZONA_HORARIA_EUROPA_MADRID As Integer = 146
    ''' <summary>
    ''' Numeric module fields start at 0 and Boolean ones at False when the program loads, and they
    ''' keep their last value between calls, so a count such as NProcesados goes back to 0 only
    ''' where some code assigns it.
    ''' </summary>
    Public NProcesados As Integer
    Public NGenerados As Integer
    Public NGeneradosCND As Integer
    Public BGenerarCR3 As Boolean
    Public DataBaseSite As String
    Public bGenerarQuiniela As Boolean
    Public ContadorResultados As Integer
    Public ThreadEnvios As ClassThread

#Region " consts globales "

    '--------------------
    Public Const strConexionAccess2003 = "Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info=False; Data Source=mi_base; Jet OLEDB:Database;"
    '--------------------

    '--------------------
    Public Const strConexionAccess2007 = "Provider = Microsoft.ACE.OLEDB.12.0; Persist Security Info=False; Data Source=mi_base; Jet OLEDB:Database;"
    '--------------------

    '--------------------
    ' directorios comunes
    Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "\Drasara\Config\"
    ''' <summary>
    ''' These folders begin and end with a backslash and carry no drive, so the drive goes in front
    ''' and the file name goes straight after. Example: "D:" &amp; DIRECTORIO_BASES &amp; BASE_TENIS
    ''' gives D:\Drasara\BasesDatos\mellaZa.mdb. Path.Combine treats a second argument that
    ''' starts with a backslash as rooted and drops the first part, so it cannot join these.
    ''' </summary>
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_PARTIDOS As String = "\Drasara\PARTIDOS\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    ''' <summary>
    ''' A bare file name with no folder; it becomes a full path only once a drive and one of the
    ''' directory constants are put in front of it.
    ''' </summary>
    Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"
    ''' <summary>
    ''' DIRECTORIO_FLASH, DIRECTORIO_ALMACEN_ARCHIVOS and DRASARA_FLASH further down carry the same
    ''' text but are separate constants, so editing one leaves the other two naming the old folder.
    ''' </summary>
    Public Const DIRECTORIO_ALMACEN_ARCHIVOS As String = "\Drasara\Flash\"
    '--------------------

    '--------------------
    ' masks... para los logs
    Public Const BASE_MODELO_LOG = "BaseModeloLogTenis"
    ''' <summary>
    ''' BASE_LOG and FICHERO_LOG hold the same base name with no extension, so the log database and
    ''' the log file are told apart only by what the code using them appends.
    ''' </summary>
    Public Const BASE_LOG = "GarroNiaLog"
    Public Const FICHERO_LOG = "GarroNiaLog"
    Public Const DIRECTORIO_LOG As String = "\Drasara\log\"
    '--------------------

    '--------------------
    ' directorios
    Public Const DIRECTORIO_PROCESADOS As String = "\Drasara\Tenis\Procesados\"
    ''' <summary>
    ''' DIRECTORIO_PROCESADOS lies inside this folder, so a listing of this folder that recurses
    ''' into subfolders also returns the files stored there; a flat, top-level listing does not.
    ''' </summary>
    Public Const DIRECTORIO_FICHEROS_A_IMPORTAR As String = "\Drasara\Tenis\"
    ''' <summary>
    ''' Same text as DIRECTORIO_CONFIGURACIONES_XML above and DIR_CONFIG further down; all three
    ''' name one folder.
    ''' </summary>
    Public Const DIRECTORIO_CONFIG As String = "\Drasara\Config\"
    '--------------------

    Public Const BASE_TENIS As String = "mellaZa.mdb"
    Public Const FICHERO_CONFIGURACION As String = "GSP_CNF_00112.Xml"
    '--------------------
#End Region

    Public Const DEP_AUT As Integer = 11
    Public Const DEP_MOT As Integer = 10
    Public Const DEP_RALLY As Integer = 111
    Public Const DEP_DAKAR As Integer = 211
    ''' <summary>
    ''' Within a sport the _MAS and _FEM codes differ by 100 (16 and 116, 9 and 109), so a test
    ''' against one code of a sport never matches its other variant.
    ''' </summary>
    Public Const DEP_FUT_JUV_MAS As Integer = 16
    Public Const DEP_FUT_JUV_FEM As Integer = 116
    Public Const DEP_CIC_MAS As Integer = 9
    Public Const DEP_CIC_FEM As Integer = 109

#Region " variables auxiliares "
    ' Rutas servidor online ( lectura de ficheros tv )
    Public FicheroConfiguracion As String

    Public PathArchivos As String
    ''' <summary>
    ''' String fields start as Nothing, and the &amp; operator treats Nothing as an empty string, so
    ''' a path built from a drive field before it is loaded loses its drive: Nothing &amp;
    ''' "\Drasara\Tenis\" yields "\Drasara\Tenis\", which Windows resolves against the root of the
    ''' current drive.
    ''' </summary>
    Public DiscoOnline As String
    Public sBaseInf As String
    Public FicheroAProcesar As String
    Public DiscoLocal As String

    Public Unidad_Servidor As String
    Public Unidad_Almacen As String
    Public Directorio_Almacen As String

    Public Unidad_Online As String
    Public Directorio_Online As String
#End Region

#Region " variables GLOBALES DECLARADAS "
    '-------- GLOBALES ----------

    Public MiNombre As String
    ' para el importer
    Public FicheroLogGeneral As String
    Public BaseLogGeneral As String

    ' gestion de errores
    Public MensajeError As String

    ' tipos de trabajo
    Public Const DRASARA_FLASH = "\Drasara\Flash\"

    Public idDeporteSel As Short
    Public iSexoSel As Short
    Public iCatSel As Short

    Public bdI As ADOconnection
    Public bConexionMySql As Boolean
    ''' <summary>
    ''' A separate flag from bConexionMySql, matching the separate connection pair bdADOMySqlThread
    ''' and bdMySqlThread further down; setting one flag leaves the other as it was.
    ''' </summary>
    Public bConexionMySqlThread As Boolean

#End Region

    Public szMaquina As String
    Public Nom_Usuario As String

    ''' <summary>
    ''' The TRABAJAR_EN_* pair below and MODO_TRABAJO_EN_* further down carry the same values 1 and
    ''' 2, so either pair matches the same mode; the field itself starts at 0, which equals neither.
    ''' </summary>
    Public iModoTrabajo As Short
    Public Const TRABAJAR_EN_LOCAL As Short = 1
    Public Const TRABAJAR_EN_SERVIDOR As Short = 2

    Public FicheroABTorneos As String

    Public Maquina As String
    Public user As String
    Public FechaHora As String
    Public usr As String


    ''' <summary>
    ''' A Const declared without As takes the type of its literal, so this and the other *_IMPORTER
    ''' names are String, and the unsuffixed numeric constants of this module are Integer.
    ''' </summary>
    Public Const TENIS_IMPORTER = "GARRONIA"


    Public Structure STR_OMO
        Public OMO_User As String
        Public OMO_Password As String
        Public OMO_URL As String

        Public OMO_COMPE As String
        Public OMO_PARTIDO As String
        ' estas ya son comunes
        Public OMO_IDIOMA As String
        Public OMO_EQUIPO As String
        Public OMO_TEAM_GAME As String
    End Structure

    ''' <summary>
    ''' Ids come in parallel families for the same match, competition and sides: *Elvitra fields
    ''' next to *Gs or *Garbeto fields. The 1 and 2 suffixes keep the two sides apart across ids,
    ''' names, countries, entries and draw positions.
    ''' </summary>
    Public Structure STR_PARTIDO
        Public idCmpElvitra As Integer
        Public Competicion As String
        Public idCmpGarbeto As Integer
        Public idPartidoElvitra As Integer
        Public idPartidoGS As Integer
        Public StartTime As String
        Public Estado As Short
        Public idEq1Elvitra As Integer
        Public idEq2Elvitra As Integer
        Public NbJug1 As String
        Public NbJug2 As String
        Public iCat As Short
        Public idDep As Short
        Public iDrawPosition1 As Short
        Public iDrawPosition2 As Short
        Public iRound As Short
        Public idEq1Gs As Integer
        Public idEq2Gs As Integer
        Public PaisJ1 As String
        Public PaisJ2 As String
        Public IdEntryJ1 As Integer
        Public IdEntryJ2 As Integer
        Public idWin As Integer
        Public TipoResul As String
        Public idSirviendo As String
        Public NSets As Short
    End Structure

    Public strOMO As STR_OMO
    ''' <summary>
    ''' Structures are value types: assigning strPartido to a local variable or passing it ByVal
    ''' copies every field, and changes made to the copy do not reach the global, so the shared
    ''' record changes only through strPartido.Field itself.
    ''' </summary>
    Public strPartido As STR_PARTIDO
    ''' <summary>
    ''' The two sides are numbered 0 and 2, not 0 and 1, so a loop over both with Step 1 would also
    ''' visit 1, which neither constant names.
    ''' </summary>
    Public Const INDICE_VISITANTE As Short = 2
    Public Const INDICE_LOCAL As Short = 0

    ''' <summary>
    ''' These labels are plain text; code that compares a stored label with one of them matches only
    ''' on the exact wording, so rewording a label separates new entries from those written before.
    ''' </summary>
    Public Const ACCION_ACTUALIZAR_RESULTADO = "Act. resultado"
    Public Const ACCION_PARTIDO_CASADO = "Partido casado"
    Public Const ACCION_JUGADOR_CASADO = "Jugador casado"
    Public Const ACCION_JUGADOR_ALTA = "Jugador alta"
    Public Const ACCION_EQUIPO_CASADO = "Equipo casado"

    Public Const ACCION_ARCHIVO_INICIO_PROCESO = "Inicio proceso archivo"
    Public Const ACCION_ARCHIVO_FIN_PROCESO = "Fin proceso archivo"

    Public Const ACCION_ERROR_PROCESANDO = "Error procesando archivo"
    Public Const ACCION_LOG_PASO = "Log de accion"
    Public Const ACCION_ARCHIVO_NO_PROCESADO = "No procesado"

    ''' <summary>
    ''' Result codes run 0 to 3; RESULTADO_WIN below is also 0, the same value as RESULTADO_BYE, so
    ''' a stored 0 alone does not say which of the two was meant and the reader has to know which
    ''' set the field uses.
    ''' </summary>
    Public Const RESULTADO_RETIRED As Short = 1
    Public Const RESULTADO_WALKOVER As Short = 2
    Public Const RESULTADO_DEFAULTED As Short = 3
    Public Const RESULTADO_BYE As Short = 0

    Public Const RESULTADO_WIN As Short = 0

#Region " contadores "
    Public ContadorTiempo As Integer '
    Public ContadorTiempoBasket As Integer '
#End Region

    Public sGenerarCalendario As String
    Public sGenerarCalendarioDirecto As String

    ''' <summary>
    ''' Arrays declared without a bound start as Nothing; UBound or a For Each over them fails until
    ''' code has sized them with ReDim, and ReDim without Preserve discards earlier entries.
    ''' </summary>
    Public strCorreosTo() As STR_MAIL
    Public strCorreosNocheTo() As STR_MAIL ' caso nocturnos

    Public DirectorioSincronizacion As String
    ''' <summary>
    ''' Three Short codes, 1 to 3, of the same type as STR_MAIL.Tipo below; a new element's Tipo of
    ''' 0 matches none of them.
    ''' </summary>
    Public Const TIPO_MAIL_1 As Short = 1
    Public Const TIPO_MAIL_2 As Short = 2
    Public Const TIPO_MAIL_3 As Short = 3

    ''' <summary>
    ''' Like the mail lists, these start as Nothing until sized, and each STR_MAQUINAS element is
    ''' copied by value when read into a local.
    ''' </summary>
    Public strTransmisores() As STR_MAQUINAS
    Public strMaquinasReceptoras() As STR_MAQUINAS


#Region " struct mail "
    Public Structure STR_MAIL
        Public Tipo As Short
        Public Add As String
    End Structure
#End Region

#Region " struc maquinas "
    Public Structure STR_MAQUINAS
        Public id As Short
        Public Maq As String
    End Structure
#End Region

    ''' <summary>
    ''' Tennis follows the same 100 step, with 212 as a third variant of 12; 12 also equals
    ''' enumDeportes.tennis at the end of the module, though the two are separate declarations and
    ''' do not change together.
    ''' </summary>
    Public Const DEP_TENIS_MAS = 12
    Public Const DEP_TENIS_FEM = 112
    Public Const DEP_TENIS_MIX = 212


    ''' <summary>
    ''' Competition types run 1 to 8 and then 11; 9 and 10 have no constant here.
    ''' </summary>
    Public Const TIPO_LIGA = 1
    Public Const TIPO_ELIMINATORIAS = 2
    Public Const TIPO_AMISTOSOS = 3
    Public Const TIPO_NBA = 4
    Public Const TIPO_FECHAS = 5 ' Fechas
    Public Const TIPO_PLAYOFF = 6
    Public Const TIPO_ETAPAS = 7
    Public Const TIPO_ATP_WTA = 8
    Public Const TIPO_COPADAVIS = 11


#Region " BASKET importer (errores http requests) "
    Public Const BASKET_IMPORTER = "OE_BASKET_IMPORTER"

    ''' <summary>
    ''' The single basketball record instance; its type STR_PARTIDO_BASKET is declared further down
    ''' and, like every structure here, copies on assignment.
    ''' </summary>
    Public strParBasket As STR_PARTIDO_BASKET
    Public Const BASE_IMPORTACIONES_BASKET = "BaseImportacionesBasket"
    Public Const BASE_MODELO_IMPORTACIONES_BASKET = "BaseModeloImportacionesBasket"

    Public bdB As ADOconnection ' esta cogerá la baseImportaciones
    Public bdImp As ADODB.Connection 'asignada a una conexion sin puntero
    ''' <summary>
    ''' A plain ADODB.Connection reference, Nothing until code assigns an open connection to it;
    ''' bdImp above has the same type but is a separate field.
    ''' </summary>
    Public bdPartido As ADODB.Connection

    Public Const BASE_MODELO_PARTIDO_BASKET = "Base_Modelo_Partido_Basket"

    ''' <summary>
    ''' Read as seconds, these give 12-minute NBA and 10-minute FIBA periods and 5-minute overtimes
    ''' for both, with the foul limits 6 and 5 below.
    ''' </summary>
    Public Const TIEMPO_PARTE_NBA As Short = 720
    Public Const TIEMPO_PRORROGA_NBA As Short = 300
    Public Const TIEMPO_PARTE_FIBA As Short = 600
    Public Const TIEMPO_PRORROGA_FIBA As Short = 300

    Public Const FALTAS_PERSONALES_FIBA As Short = 5
    Public Const FALTAS_PERSONALES_NBA As Short = 6

    Public TiempoTotalParte As Short
    Public TiempoTotalProrroga As Short
    Public FaltasPersonales As Short
    Public TipoFIBA_NBA As Short

    Public ArchivoXmlBasket As String
    Public FicheroXmlBasket As String
    Public bCoordenadas As Boolean
    Public FicheroLogGeneralBasket As String

    Public PathArchivosBasket As String
    Public Const DIRECTORIO_FICHEROS_BASKET_A_IMPORTAR As String = "\Drasara\Baloncesto\"
    Public Const DIRECTORIO_PROCESADOS_BASKET As String = "\Drasara\Baloncesto\Procesados\"
    Public bGenerarClf As Boolean
    Public TimeUltimoProcesado As String
    Public bFicheroConfiguracionActualizado As Boolean ' control que el dia cambia y tenemos q cargar el fichero xml de nuevo todos los dias una vez cambiado el dia
    '----------

    Public Const BBDD_ACCESS_2003 As Integer = 1
    ''' <summary>
    ''' Database kind codes are 1 to 5 and 10; 6 to 9 have no name here.
    ''' </summary>
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    Public Const BBDD_ACCESS_ODBC As Integer = 10

#End Region

    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

#Region " conexiones MYSQL HECHAS SIN LLAMAR AL DRIVER ODBC "

#Region " conexion principal mysql "
    ''' <summary>
    ''' FICHERO_CONFIG further down holds the same file name; DIRECTORIO_CONFIG or DIR_CONFIG give
    ''' its folder, and the drive goes in front as with the other folders.
    ''' </summary>
    Public Const FICHERO_CONFIG_MYSQL As String = "CFG_MYSQL_CONNECTION.Xml"
#End Region

    Public bdADOMySql As ADOconnection
    ''' <summary>
    ''' bdADOMySql and bdMySqlM form the main pair; the thread pair below mirrors them with its own
    ''' objects, so opening or closing one pair leaves the other untouched.
    ''' </summary>
    Public bdMySqlM As ADODB.Connection

    Public bdADOMySqlThread As ADOconnection
    Public bdMySqlThread As ADODB.Connection


#End Region

    ''' <summary>
    ''' All four import folders here, and DIRECTORIO_FICHEROS_F1_F3_A_IMPORTAR further down, name
    ''' the same folder, so a listing of any of them returns files of every kind, which then have to
    ''' be told apart by file name or content; only the processed folders are split by kind into
    ''' F13, F4, F26, F1 and F3.
    ''' </summary>
    Public Const DIRECTORIO_FICHEROS_F13_A_IMPORTAR As String = "\Drasara\Elvitra\recibidos\"
    Public Const DIRECTORIO_FICHEROS_F4_A_IMPORTAR As String = "\Drasara\Elvitra\recibidos\"
    Public Const DIRECTORIO_FICHEROS_F1_A_IMPORTAR As String = "\Drasara\Elvitra\recibidos\"
    Public Const DIRECTORIO_FICHEROS_F26_A_IMPORTAR As String = "\Drasara\Elvitra\recibidos\"
    Public Const DIRECTORIO_PROCESADOS_F13 As String = "\Drasara\Elvitra\Procesados\F13\"
    Public Const DIRECTORIO_PROCESADOS_F4 As String = "\Drasara\Elvitra\Procesados\F4\"
    Public Const DIRECTORIO_PROCESADOS_F26 As String = "\Drasara\Elvitra\Procesados\F26\"

    Public FicheroLogGeneralMensajes As String
    Public PathArchivosMensajes As String
    Public PathArchivosMensajesF4 As String 'fichero f4


#Region " importer mensajes "

    Public Const MENSAJES_IMPORTER = "OE_MENSAJES_IMPORTER"

    Public Const TIPO_ITEM_COMPETICION_CODIGO_UNICO As Short = 5
    Public Const TIPO_ITEM_ALIAS_EQUIPO As Short = 2 ' alias de equipo
    Public Const ALIAS_ID_QUAVIZO_EQUIPOS As Short = 62 ' id del alis de gestiosport para quavizo
    Public Const ALIAS_ID_QUAVIZO As Short = 1 ' id del alis de gestiosport para quavizo


    Public bdIC As ADOconnection
    Public bdInfCal As ADODB.Connection
    ' PARTIDO DE F13
    Public Structure STR_PARTIDO_F13
        ''' <summary>
        ''' The F13 match record: ids are Integer, scores Short (up to 32767), and dates, language
        ''' and names are kept as text.
        ''' </summary>
        Public idCmpElvitra As Integer
        Public idSeasonElvitra As Integer
        Public CompeticionElvitra As String
        Public idPartidoElvitra As Integer
        Public Estado As Short
        Public idEq1Elvitra As Integer
        Public idEq2Elvitra As Integer
        Public FicheroF13 As String '--- path completo del archivo a procesar --> esto es para el log, lo q se manda como parametro
        Public home_score As Short
        Public away_score As Short
        Public idLang As String
        Public game_date As String
        Public competition_om As String
        Public home_team_short As String
        Public away_team_short As String
    End Structure

    Public strPartidoF13 As STR_PARTIDO_F13
    ' MENSAJE F13
    Public Structure STR_MENSAJE_F13
        ''' <summary>
        ''' id is Long, the 64-bit type, wider than the Integer ids of the match records, so
        ''' assigning it to an Integer field raises OverflowException once it passes 2147483647.
        ''' </summary>
        Public id As Long
        Public type As String

        Public comment As String
        Public time As String
        Public period As Short
        Public minute As Short
        Public second As Short
        Public last_modified As String ' este es el que se manda a flash
        Public message_type As Short
    End Structure
    Public strMensajeF13 As STR_MENSAJE_F13

#End Region


#Region " CALENDARIO DE COPAS "
    Public Structure STR_COMPETICION
        Public idCompeElvitra As Integer
        Public idCompe As Integer
        Public Competition_om As String
        Public idSeason As Integer

    End Structure
    Public strCalendarioCompe As STR_COMPETICION

    ''' <summary>
    ''' Each side carries both a short text name and a numeric id, and fecha and hora are separate
    ''' strings rather than one date.
    ''' </summary>
    Public Structure STR_PARTIDO_CALENDARIO
        Public home_team_short As String
        Public away_team_short As String
        Public home_team_gs_id As Integer
        Public away_team_gs_id As Integer
        Public fecha As String
        Public hora As String
        Public idCal As Integer
    End Structure
    Public strPartidoCalendario As STR_PARTIDO_CALENDARIO

#End Region


    ''' <summary>
    ''' Settings for one delivery target; strUrlEnvio below is its single global instance, so only
    ''' one target is held at a time.
    ''' </summary>
    Public Structure STR_CLIENTE_ENVIO
        Public url As String
        Public user As String
        Public password As String
        Public cliente As String


    End Structure
    Public strUrlEnvio As STR_CLIENTE_ENVIO


#Region " variables para quavizo "

    ''' <summary>
    ''' Message type codes 1 to 3, Short like the message_type field of STR_MENSAJE_F13.
    ''' </summary>
    Public Const QUAVIZO_MENSAJE_TYPE_CALENDARIO As Short = 1
    Public Const QUAVIZO_MENSAJE_TYPE_EVENTO_PARTIDO As Short = 2
    Public Const QUAVIZO_MENSAJE_TYPE_TRIVIA As Short = 3

    Public bEnviadoCalendarioQuaviZo As Boolean

    Public Const QUAVIZO_TRIVIA_ALERT_ALIAS As Short = 60 ' donde se esta guardando el id de la trivia
    ''' <summary>
    ''' Two encoding choices, 1 and 2; 0, the default of a Short, matches neither.
    ''' </summary>
    Public Const MENSAJE_CODIFICADO_UTF8 As Short = 1 ' codificado en utf8 (url)
    Public Const MENSAJE_CODIFICADO_ASCII As Short = 2 ' codificado en ascii (tal cual)

    Public FicheroLogGeneralFutbol As String

    Public Structure STR_FUTBOL_CLF
        Public CodFase As Short '--- esto siempre será 1 que corresponde a la fase la 1
        Public Jornada As Short
        Public idCompeElvitra As Integer
        Public idSeasonElvitra As Integer
        Public idCompe As Integer
        Public Competition As String 'BAL 
        Public Competicion As String 'BALONCESTO FEM
        Public Temporada As Integer '09/10
        Public idTipoCompe As Short
    End Structure
    ''' <summary>
    ''' The colon joins two declarations on one line; 10000 is the jornada value that the comment on
    ''' bEnviarCalendarioClfNBA further down describes as arriving in the classification file.
    ''' </summary>
    Public strClf As STR_FUTBOL_CLF : Public Const TIPO_CLASIFICACION_CARGA_DE_ELVITRA As Short = 10000

#End Region

    Public Const BASE_MODELO_COMPETICION As String = "BaseModeloDeCompeticion"
    Public Const DIRECTORIO_FICHEROS_F1_F3_A_IMPORTAR As String = "\Drasara\Elvitra\recibidos\"
    ''' <summary>
    ''' The processed folders differ per format, while the input folder above is shared with F4, F13
    ''' and F26.
    ''' </summary>
    Public Const DIRECTORIO_PROCESADOS_F1 As String = "\Drasara\Elvitra\Procesados\F1\"
    Public Const DIRECTORIO_PROCESADOS_F3 As String = "\Drasara\Elvitra\Procesados\F3\"

    Public Structure STR_PARTIDO_F1_F3
        Public FicheroF1_F3 As String
        ''' <summary>
        ''' VB ignores case in names, so idCmpElviTra is reached as idCmpElvitra, like the field
        ''' in the other records.
        ''' </summary>
        Public idCmpElviTra As Integer
        ''' <summary>
        ''' The record holds only the file path and two competition ids, idCmpElviTra and idCompe,
        ''' side by side.
        ''' </summary>
        Public idCompe As Integer
    End Structure
    Public strPartidoF1_F3 As STR_PARTIDO_F1_F3

    Public usrFutbol As String
    Public Const FUTBOL_IMPORTER As String = "OE_FUTBOL_IMPORTER"
    Public TextoCorreo As String


#Region " Pantallas"
    ''' <summary>
    ''' The widest football record: it repeats all nine competition fields of STR_FUTBOL_CLF and
    ''' adds the match, score, penalty and date fields of one fixture. Jornada and matchday are
    ''' separate fields, so code filling one does not fill the other.
    ''' </summary>
    Public Structure STR_FUTBOL_F1
        Public TipoFixture As Short
        Public CodFase As Short '--- esto siempre será 1 que corresponde a la fase la 1
        Public Jornada As Short
        Public idCompeElvitra As Integer
        Public idSeasonElvitra As Integer
        Public idCompe As Integer
        Public Competition As String 'BAL 
        Public Competicion As String 'BALONCESTO FEM
        Public Temporada As Integer '09/10
        Public idTipoCompe As Short

        Public game_id As Integer
        Public detail_id As Short
        Public szFecha As String
        Public szHora As String
        Public szFecaUtc As String
        ''' <summary>
        ''' Scores and penalty scores are Short here, up to 32767; the same values are Integer or
        ''' String in STR_FUTBOL_F26.
        ''' </summary>
        Public home_score As Short
        Public away_score As Short
        Public home_penalty_score As Short
        Public away_penalty_score As Short
        Public away_team_id As Integer
        Public home_team_id As Integer
        Public away_team As String
        Public home_team As String
        Public estado As Short
        Public sdate As String
        Public tz As String
        Public round_number As Short
        Public round_type As String
        Public matchday As Short '--- este es el campo de jornada
        Public idLoc As Integer
        Public idVis As Integer
        Public Loc As String
        Public Vis As String
        Public idPartidoGs As Integer
        Public Clf As String 'Clf que nos mandan en el F5 para saber si actualizamos o no la p codigo iniciales del equipo local 
        Public iEstadoPrevio As Short
        Public Venue As String
    End Structure
    Public strF1 As STR_FUTBOL_F1

#Region "  struc F26 "
    ''' <summary>
    ''' Carries competition and match ids plus the state fields idEstado and iEstadoPrevio; the
    ''' state is Integer here but Short (estado) in the F1 record.
    ''' </summary>
    Public Structure STR_FUTBOL_F26


        Public idCompeElvitra As Integer
        Public idSeasonElvitra As Integer
        Public idCompe As Integer
        Public Competition As String 'BAL 
        Public Competicion As String 'BALONCESTO FEM
        Public Temporada As Integer '09/10
        Public game_id As Integer
        Public away_team_id As Integer
        Public away_penalty_score As Integer
        ''' <summary>
        ''' Scores mix types: the away_* scores are Integer and the home_* ones String. With Option
        ''' Strict Off a value moves between them by implicit conversion; text that is not a number
        ''' throws InvalidCastException on its way into the Integer side, while Nothing becomes 0.
        ''' </summary>
        Public away_score As Integer
        Public home_team_id As Integer
        Public home_score As String
        Public home_penalty_score As String

        Public idPartidoGs As Integer
        Public idEstado As Integer
        Public iEstadoPrevio As Short
        Public CodFase As Short
        Public Jornada As Short
        Public Vis As String
        Public Loc As String
        Public idLoc As Integer
        Public idVis As Integer
        Public Clf As String 'Clf que nos mandan en el F26 para saber si actualizamos o no la
        Public sDate As String
        Public game_period As String
        Public match_status As String
    End Structure
#End Region


    ' importer elvitra
#Region " estructura F4 "
    ''' <summary>
    ''' One F4 fixture: competition ids, the match id, both teams by id and by name, the date as
    ''' text and an alias per side.
    ''' </summary>
    Public Structure STR_FUTBOL_F4
        ' PARTE ELVITRA
        Public idCompeElvitra As Integer
        Public idSeasonElvitra As Integer
        Public idCompe As Integer
        Public Competition As String 
        Public Competicion As String
        Public Temporada As Integer
        Public game_id As Integer ' id del partido, equivale a idPartidoGs
        Public away_team_id As Integer
        Public home_team_id As Integer
        Public away_team As String
        Public home_team As String
        Public game_date As String
        Public home_f4_alias As String
        Public away_f4_alias As String
    End Structure
#End Region
#End Region

   
    '///////////////////////////////////////////////
    Public Const RESULTADOS_DESDE_ELVITRA As Short = 4

    Public bExisteInfCal As Boolean
    Public bExisteBaseComp As Boolean

    ''' <summary>
    ''' A second ADODB.Connection apart from bdInfCal above; the two are distinct fields, so opening
    ''' one leaves the other as it was.
    ''' </summary>
    Public bdInfCalendario As ADODB.Connection

    Public bdXC As ADOconnection ' igual q el IC(?) mismo puntero a la baseDeCompeticionAccess
    Public bdXI As ADOconnection ' importaciones de infutbol fútbol

    Public strF4 As STR_FUTBOL_F4
    Public PathArchivosFutbol As String


    Public PathArchivosF26 As String

    ' fútbol
    Public strF26 As STR_FUTBOL_F26

    ' NBA
    Public strNBA As STR_GSM_NBA
    ''' <summary>
    ''' Single instances of the three GSM-typed records declared further down; each holds one
    ''' competition or match at a time.
    ''' </summary>
    Public strParNBA As STR_PAR_GSM_NBA
    Public strCompeGSM_Garbeto As STR_PAR_GSM_COMPE
    ' controles para que tmb envie la calendarios de los partidos de la NBA(si viene la jornada = a 10.000 como en el fichero clasification.xml de elvitra))
    Public bEnviarCalendarioClfNBA As Boolean '------> sabre que clasificacion de la nba hay que enviar
    Public bEnviarCalendarioClfMLB As Boolean '------> sabre que clasificacion de la mlb hay que enviar
    Public bEnviarCalendarioClfNHL As Boolean '------> sabre que clasificacion de la nhl hay que enviar

    ''' <summary>
    ''' The general flag next to the three per-league ones above; all four start False.
    ''' </summary>
    Public bEnviarCalendarioClf As Boolean

    Public Const PROGRAM_NAME As String = "Importer de Resultados "
    ''' <summary>
    ''' Codes 3 and 20 equal enumDeportes.basket and enumDeportes.baseball, while 50 and 51 have no
    ''' counterpart in that enum.
    ''' </summary>
    Public Const GSM_DEP_FAM As Short = 51
    Public Const GSM_DEP_HHM As Short = 50
    Public Const GSM_DEP_BEM As Short = 20
    Public Const GSM_DEP_BCM As Short = 3


    '----- TIPO LOS ficheros generados rally, y clasificaciones
    Public FormatoProcedencia As Short
    ''' <summary>
    ''' Codes grouped by hundreds, 1000/1001 and 1200/1201, well within Short's 32767; the SDAPI
    ''' formats further down start at 2050.
    ''' </summary>
    Public Const FORMATO_CASAR_MOTOR As Short = 1000
    Public Const FORMATO_CASAR_BASKET As Short = 1001
    Public Const FORMATO_TENIS_DESCARGAR_TORNEO As Short = 1200
    Public Const FORMATO_TENIS_CASAR_TORNEOS As Short = 1201

    Public Const DIRECTORIO_PROCESADOS_PERFORM As String = "\Drasara\PERFORM\Procesados\Resultados\"

#Region " contadores "
    Public ContadorTiempoCalendario As Integer '
    Public ContadorTiempoResultados As Integer '
    Public ContadorTiempoCalendariosClasificaciones As Integer '
#End Region

    ' 23-04-2012
    Public bPedido8H As Boolean ' me dice si ya se han mandado los partidos de las 8 de clasf o/n
    Public bPedido20H As Boolean ' me dice si ya se han mandado los partidos de las 21 de clasf o/n 

    ' globales
    Public Const URL_COMPETICIONES_MOTOR As String = "http://api.core.garvalor.com/motorsports/get_seasons?&authorized=yes&username=API_USERNAME&authkey=API_AUTHKEY"

    ' carrera por competicion
    Public Const URL_PRUEBAS_DAKAR As String = "http://api.core.garvalor.com/motorsports/get_sessions?type=session&id=SSS&detailed=yes&username=API_USERNAME&authkey=API_AUTHKEY"

    ' etapas dentro de una competicion
    Public Const URL_ETAPAS_DAKAR As String = "http://api.core.garvalor.com/motorsports/get_sessions?type=season&id=SSS&detailed=yes&username=API_USERNAME&authkey=API_AUTHKEY"


    Public UltimoFicheroDescargado As String


#Region "Motor"
    ''' <summary>
    ''' One record type serves two globals, strPrueba and strPruebaMotor; they are independent
    ''' copies, so filling one leaves the other unchanged.
    ''' </summary>
    Public Structure STR_PRUEBA_MOTOR
        Public nbCompe As String
        Public idCompe As Integer
        Public idPruebaUnico As Integer
        Public idCal As Integer
        Public idPrueba As Integer
        Public nbPrueba As String
        Public idCompeUnicoGsm As Integer
        Public idSeasonGsm As Integer
        Public idGpGsm As Integer
        Public idDep As Integer
        Public Mensaje As String
        Public season_id As Integer
        Public Jornada As Integer
        Public idClf As Integer
    End Structure
    Public strPrueba As STR_PRUEBA_MOTOR
    Public strPruebaMotor As STR_PRUEBA_MOTOR
#End Region

    Public szMensaje As String

    ''' <summary>
    ''' The time is split into four strings for hours, minutes, seconds and tenths; comparing times
    ''' as numbers means converting each part, since as text "9" sorts after "10".
    ''' </summary>
    Public Structure STR_DATOS_PUESTO
        Public Puesto As Integer
        Public idJugador As Integer
        Public idJugadorGsm As Integer
        Public idEquipo As Integer
        Public idEquipoGsm As Integer
        Public nbEquipoGsm As String
        Public nbJugadorGsm As String
        Public nombreGsm As String
        Public apellidoGsm As String
        Public Tiempo_hor As String '-- este contendrá las horas
        Public Tiempo_min As String '-- este contendrá los minutos
        Public Tiempo_sec As String '-- este contendrá los segundos
        Public Tiempo_dec As String '-- este contendrá los decimas
        Public Puntos As Integer

    End Structure
    Public strPuesto As STR_DATOS_PUESTO

#Region " SDAPI "
    ''' <summary>
    ''' These three request templates differ only in path (tournamentcalendar, match, standings) and
    ''' query; being constants, they change only here, unlike Servidor_SDAPI below, which is a
    ''' variable.
    ''' </summary>
    Public Const URL_SDAPI_DEPORTE As String = "http://api.performfeeds.com/SPORT/tournamentcalendar/USUARIO?_rt=b"
    Public Const URL_SDAPI As String = "http://api.performfeeds.com/SPORT/match/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml&live=yes"
    Public Const URL_SDAPI_CLF As String = "http://api.performfeeds.com/SPORT/standings/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml"
    Public Const USER_SDAPI As String = "SDAPI_OUTLET_KEY"
    Public Const USER_SDAPI_AS As String = "SDAPI_OUTLET_KEY_AS"
    Public Usuario_SDAPI As String
    ' Servidor de los feeds SDAPI: Configuracion/SDAPI/@URL (SDAPI_Configuracion)
    Public Servidor_SDAPI As String = "http://api.performfeeds.com"

    Public Const DIR_CONFIG = "\Drasara\Config\"
    ''' <summary>
    ''' Same text as FICHERO_CONFIG_MYSQL, just as DIR_CONFIG above holds the same folder as
    ''' DIRECTORIO_CONFIG.
    ''' </summary>
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"

    ' relacionado con los formatos generados del proveedor
    Public Const SDAPI_TIPO_ACTUALIZACION_CALENDARIO As Short = 1
    Public Const SDAPI_TIPO_ACTUALIZACION_RESULTADOS As Short = 2

    Public iformatoProcedencia As Short
    ''' <summary>
    ''' The 2050s codes are Short like FormatoProcedencia and iformatoProcedencia, so either
    ''' variable can hold them.
    ''' </summary>
    Public Const FORMATO_SAPI_ACTUALIZAR_CALENDARIO As Short = 2050
    Public Const FORMATO_SAPI_ACTUALIZAR_RESULTADOS As Short = 2051
    Public Const FORMATO_SAPI_ACTUALIZAR_CLF As Short = 2052

    ''' <summary>
    ''' Same values as ELVITRA_TIPO_ACTUALIZACION_CALENDARIO and
    ''' ELVITRA_TIPO_ACTUALIZACION_RESULTADOS. They stay clear of the 1000s and 2050s format codes,
    ''' so one variable can hold either kind without a clash.
    ''' </summary>
    Public Const FORMATO_ELVITRA_ACTUALIZAR_CALENDARIO As Short = 1
    Public Const FORMATO_ELVITRA_ACTUALIZAR_RESULTADOS As Short = 10

    Public strParSDAPI As STR_PAR_SDAPI
    Public strSDAPI As STR_COMPE_SDAPI
    Public SDAPI_CompeticionesCambiadas As String
    Public SDAPI_PartidosNoCasados As String
    Public SDAPI_CompeticionesPartidosAnadidos As String
    ''' <summary>
    ''' The current selection is kept as text for competition and sport and as Integer for the
    ''' season; idCompeSDAPIsel matches the String type of STR_COMPE_SDAPI.idCompeSDAPI.
    ''' </summary>
    Public idCompeSDAPIsel As String
    Public sdeporteSDAPIsel As String
    Public nbCompeSDAPIsel As String
    Public idTemporadaSel As Integer
    ''' <summary>
    ''' Origin codes start at 1, so a default 0 matches neither.
    ''' </summary>
    Public Const FROM_EQU_TEM As Integer = 1
    Public Const FROM_EQUIPOS As Integer = 2

    Public Proveedor As Short
    ''' <summary>
    ''' Proveedor starts at 0, which none of the three provider codes uses.
    ''' </summary>
    Public Const PROVEEDOR_STATS As Short = 100
    Public Const PROVEEDOR_SDAPI As Short = 101
    Public Const PROVEEDOR_ELVITRA As Short = 102
    ''' <summary>
    ''' Equals the type number 50 named in the comment on enumDeportes.
    ''' </summary>
    Public Const ID_CONCEPTO_DEPORTE_STATS As Short = 50

    ''' <summary>
    ''' The SDAPI competition and season ids are String while the local idCompe is Integer, so any
    ''' comparison between them goes through conversion.
    ''' </summary>
    Public Structure STR_COMPE_SDAPI
        Public idDeporte As Short ' id del deporte
        Public idCompeSDAPI As String
        Public idSeasonSDAPI As String
        Public seasonSDAPI As String
        Public idCompe As Integer
        Public compeSDAPI As String
        Public compeOE As String
        Public round_id As Integer
        Public round As String
        Public bPlayoff As Boolean
        Public nVictorias As Short
        Public CodFase As Short
        ' varios
        Public idTipoCompe As Short
        Public nbDeporte As String
        Public Area As String

    End Structure

    ''' <summary>
    ''' Almost every field is String, ids and scores included, while idPartidoGs, idEstado, idLoc
    ''' and idVis are numbers; adding two score strings with + concatenates them, so "2" + "1" gives
    ''' "21" instead of 3.
    ''' </summary>
    Public Structure STR_PAR_SDAPI
        Public game_id As String ' id del partido
        Public away_team As String
        Public home_team As String
        Public away_team_id As String
        Public away_score As String
        Public home_team_id As String
        Public home_score As String

        Public idPartidoGs As Integer
        Public idEstado As Integer
        Public iEstadoPrevio As Short
        Public CodFase As Short
        Public Jornada As Short
        Public Vis As String
        Public Loc As String
        Public idLoc As Integer
        Public idVis As Integer
        Public dateUTC As String
        Public paisL As String
        Public paisV As String
        Public nbLoc As String
        Public nbVis As String

        '------- Campos adicionales
        Public status As String

        '----- sumatmorio de sets
        Public p1s_A As String
        Public p2s_A As String
        Public p3s_A As String
        Public p4s_A As String
        Public p5s_A As String
        Public eps_A As String

        ''' <summary>
        ''' The _B fields pair one for one with the _A fields above, p1s through p5s and eps; ps and
        ''' fs below keep the same pairing.
        ''' </summary>
        Public p1s_B As String
        Public p2s_B As String
        Public p3s_B As String
        Public p4s_B As String
        Public p5s_B As String
        Public eps_B As String

        Public ps_A As String
        Public ps_B As String

        Public fs_A As String
        Public fs_B As String
        Public away_penalty_score As String
        Public Clf As String 'Clf que nos mandan en el F13 para saber si actualizamos o no la p codigo iniciales del equipo local 
        Public home_penalty_score As String

        ' específicos para competiciones no deportivas
        Public week As Short ' jornada del torneo
        Public series As String ' para saber que serie de la jornada del torneo
        Public stage As String
        Public stage_id As String
        Public nGrupos As Short

    End Structure


#End Region

#Region "Tennis perform"

    ''' <summary>
    ''' url, key and secret for the STATS access; StatsAccess is its single instance.
    ''' </summary>
    Public Structure STR_STATS_ACCESS
        Public url As String
        Public key As String
        Public secret As String
    End Structure
    Public StatsAccess As STR_STATS_ACCESS
    Public strSTATS As STR_COMPE_STATS

    ''' <summary>
    ''' Integer twins of FORMATO_ELVITRA_ACTUALIZAR_CALENDARIO and
    ''' FORMATO_ELVITRA_ACTUALIZAR_RESULTADOS, which are Short; a comparison between them widens the
    ''' Short and matches.
    ''' </summary>
    Public Const ELVITRA_TIPO_ACTUALIZACION_RESULTADOS As Integer = 10
    Public Const ELVITRA_TIPO_ACTUALIZACION_CALENDARIO As Integer = 1

    ''' <summary>
    ''' As in STR_COMPE_SDAPI, the external ids are String and the local idCompe Integer.
    ''' </summary>
    Public Structure STR_COMPE_STATS
        Public idDeporte As Short ' id del deporte
        Public idCompeSTATS As String
        Public idSeasonSTATS As String
        Public idCompe As Integer
        ' varios
        Public idTipoCompe As Short
        Public nbDeporte As String
        Public CodFase As Short
    End Structure

    ''' <summary>
    ''' These mail settings are variables with initial values, not constants, so code can replace
    ''' them at run time.
    ''' </summary>
    Public cNombre As String = "Centro de Datos (Ejemplo)"
    Public cCuenta As String = "envios@correo.example"


    Public SMTP1 As String = "mail.envios.example"

    Public cUsuario As String = "SMTP_USER"
    Public cPassword As String = "SMTP_PASSWORD"

    ''' <summary>
    ''' Bounds are inclusive, so this is a 3 by 10 grid of Short (indexes 0–2 and 0–9), every cell 0
    ''' at start; the member STR_PARTIDO_BASKET.ResultadoCuartos shares the name but is a String and
    ''' a separate value.
    ''' </summary>
    Public ResultadoCuartos(2, 9) As Short

    Public Structure STR_JUGADOR
        Public NbCElvitra As String
        Public NbElviTra As String
        Public ApllElvitra As String
        Public NidElvitra As Integer

        Public NidGs As Integer
        Public NbGs As String
        Public Pais As String
    End Structure
    ''' <summary>
    ''' The bound is the last index, so strJugador has five elements, 0 to 4, and each is a whole
    ''' STR_JUGADOR copied by value when read into a local.
    ''' </summary>
    Public strJugador(4) As STR_JUGADOR

    Public Structure STR_SET
        Public sEntryWin As String
        Public M1 As String
        Public TB1 As String
        Public M2 As String
        Public TB2 As String
        Public Estado As Short
    End Structure
    ''' <summary>
    ''' Likewise six elements, 0 to 5; index 5 is valid and index 6 raises IndexOutOfRangeException.
    ''' </summary>
    Public strSets(5) As STR_SET
#End Region

#Region "Basketball perform( Basketball importer)"

    ''' <summary>
    ''' One record gathers a whole basketball game: ids under both naming families, teams, points,
    ''' state in three forms, timing, venue and file fields.
    ''' </summary>
    Public Structure STR_PARTIDO_BASKET
        Public idCmpElvitra As Integer
        Public idSeasonElvitra As Integer
        Public Competicion As String
        Public CompeticionElvitra As String

        Public idCmpGarbeto As Integer
        Public idPartidoElvitra As Integer
        Public idPartidoGS As Integer
        Public Estado As Short 
        Public idEq1Elvitra As Integer
        Public idEq2Elvitra As Integer
        Public idDep As Short

        Public idEq1Gs As Integer
        Public idEq2Gs As Integer
        Public Equipo1 As String
        Public Equipo2 As String

        Public Puntos1 As Integer
        Public Puntos2 As Integer
        Public EstadoElvitra As String
        ''' <summary>
        ''' Estado and CodEstado are Short and EstadoElvitra a String; they are separate fields, so
        ''' setting one leaves the others as they were.
        ''' </summary>
        Public CodEstado As Short
        Public bGenClf As Boolean
        Public bGenCnc As Boolean
        Public ResultadoCuartos As String
        Public Jornada As Short
        Public CodFase As Short
        Public Base As String
        Public Partido As String
        Public nbBasePartido As String
        Public TimeReamaining As String '09:21
        Public TiempoCuarto As String
        Public Ending As String '-- FINAL
        Public Parte As String
        Public FicheroLog As String
        Public NBC1 As String
        Public NBC2 As String
        Public TipoComp As Short
        Public TipoEquipo As Short
        Public Estadio As String
        Public idEstadio As Integer
        Public Capacidad As Integer
        Public Attendace As Integer
        Public Grupo As String
        Public Fecha As String
        Public Hora As String
        Public CON8 As Short
        Public FicheroBB9 As String

    End Structure

    ' gsm
    ' COMPETICION
    Public Structure STR_PAR_GSM_COMPE
        ''' <summary>
        ''' Ids are Integer here, unlike the String ids of the SDAPI and STATS records, and the
        ''' names are kept in the nb* fields.
        ''' </summary>
        Public idDeporte As Short ' id del deporte
        Public idCompeGsm As Integer
        Public idSeasonGsm As Integer
        Public idRoundGsm As Integer

        Public idCompe As Integer
        Public CodFase As Short

        ' varios
        Public nbCompeGarbeto As String
        Public nbCompeGsm As String
        Public nbSeasonGsm As String
        Public nbRoundGsm As String
        Public nbDeporteGsm As String

        Public idTipoCompe As Short

    End Structure

    ''' <summary>
    ''' Competition state with a playoff flag and the win count nVictorias as Short.
    ''' </summary>
    Public Structure STR_GSM_NBA
        Public idCompeGsm As Integer
        Public idSeasonGsm As Integer
        Public seasonGsm As String
        Public idCompe As Integer
        Public compeGsm As String
        Public compeOE As String
        Public round_id As Integer
        Public round As String
        Public bPlayoff As Boolean
        Public nVictorias As Short
    End Structure


    ' PARTIDO
    Public Structure STR_PAR_GSM_NBA
        Public game_id As Integer ' id del partido
        Public away_team As String
        Public home_team As String
        Public away_team_id As Integer
        ''' <summary>
        ''' away_score is Integer and home_score String, as in STR_FUTBOL_F26, so the same
        ''' implicit-conversion rules apply when the two meet.
        ''' </summary>
        Public away_score As Integer
        Public home_team_id As Integer
        Public home_score As String
        Public idPartidoGs As Integer
        Public idEstado As Integer
        Public iEstadoPrevio As Short
        Public CodFase As Short
        Public Jornada As Short
        Public Vis As String
        Public Loc As String
        Public idLoc As Integer
        Public idVis As Integer
        Public dateUTC As String
        Public paisL As String
        Public paisV As String
        Public nbLoc As String
        Public nbVis As String

        '------- Campos adicionales
        Public status As String

        '----- por parte
        Public p1s_A As String
        ''' <summary>
        ''' Per-period fields run p1s to p4s plus eps for each side, one period fewer than
        ''' STR_PAR_SDAPI.
        ''' </summary>
        Public p2s_A As String
        Public p3s_A As String
        Public p4s_A As String
        Public eps_A As String

        Public p1s_B As String
        Public p2s_B As String
        Public p3s_B As String
        Public p4s_B As String
        Public eps_B As String

        Public ps_A As String
        Public ps_B As String

        Public fs_A As String
        Public fs_B As String
        Public away_penalty_score As Integer
        Public Clf As String 'Clf que nos mandan en el F13 para saber si actualizamos o no la p codigo iniciales del equipo local 
        Public home_penalty_score As String

    End Structure

#End Region

#Region " urls para los comando de llamadas a oe_basketball"
    ''' <summary>
    ''' Unlike the Const addresses above, these are Public variables with initial values, so code
    ''' can change them at run time and a later read gets the new value.
    ''' </summary>
    Public URL_CALENDARIO As String = "http://api.globalsportsmedia.com/basketball/get_matches?id=933&type=season&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_RESULTADOS_DIA As String = "http://api.globalsportsmedia.com/basketball/get_matches_live?now_playing=no&statistics=yes&detailed=yes&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_RESULTADOS_DIRECTO As String = "http://api.globalsportsmedia.com/basketball/get_matches_live?detailed=yes&now_playing=yes&statistics=yes&username=API_USERNAME&authkey=API_AUTHKEY"

    Public URL_COMPETICIONES_BASKET As String = "http://api.globalsportsmedia.com/basketball/get_seasons?&authorized=yes&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_ROUNDS_BASKET As String = "http://api.core.garvalor.com/basketball/get_rounds?season_id=SSS&username=API_USERNAME&authkey=API_AUTHKEY"

#Region " urls para los comando de llamadas a oe_mlb"
    ''' <summary>
    ''' Baseball and hockey below repeat the three-address shape of basketball: season calendar,
    ''' results of the day and live results.
    ''' </summary>
    Public URL_MLB_CALENDARIO As String = "http://api.globalsportsmedia.com/baseball/get_matches?id=161&type=season&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_MLB_RESULTADOS_DIA As String = "http://api.globalsportsmedia.com/baseball/get_matches_live?now_playing=no&statistics=yes&detailed=yes&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_MLB_RESULTADOS_DIRECTO As String = "http://api.globalsportsmedia.com/baseball/get_matches_live?detailed=yes&now_playing=yes&statistics=yes&username=API_USERNAME&authkey=API_AUTHKEY"
#End Region

#End Region

#Region " urls para los comando de llamadas a oe_nhl"
    Public URL_NHL_CALENDARIO As String = "http://api.globalsportsmedia.com/hockey/get_matches?id=2150&type=season&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_NHL_RESULTADOS_DIA As String = "http://api.globalsportsmedia.com/hockey/get_matches_live?now_playing=no&statistics=yes&detailed=yes&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_NHL_RESULTADOS_DIRECTO As String = "http://api.globalsportsmedia.com/hockey/get_matches_live?detailed=yes&now_playing=yes&statistics=yes&username=API_USERNAME&authkey=API_AUTHKEY"
#End Region

#Region " url para oe_nfl --> nfl no existe en running gsm"
    ''' <summary>
    ''' This sport has only a calendar address; no day or live variants are declared.
    ''' </summary>
    Public URL_NFL_CALENDARIO As String = "http://api.core.garvalor.com/americanfootball/get_matches?id=92&type=season&username=API_USERNAME&authkey=API_AUTHKEY"
#End Region


    ''' <summary>
    ''' The three share one path shape and differ only in the method name: get_seasons, get_matches
    ''' and get_rounds.
    ''' </summary>
    Public URL_COMPETICIONES As String = "http://api.core.garvalor.com/DEPORTE_GSM/get_seasons?&authorized=yes&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_PARTIDOS As String = "http://api.core.garvalor.com/DEPORTE_GSM/get_matches?id=SEASON_GSM&type=season&username=API_USERNAME&authkey=API_AUTHKEY"
    Public URL_ROUNDS As String = "http://api.core.garvalor.com/DEPORTE_GSM/get_rounds?season_id=SEASON_GSM&username=API_USERNAME&authkey=API_AUTHKEY"

    Public bEnviadoCalendarioOnMobile As Boolean

    ' Estados de Calendario.idEstado: 0 por jugar, 7 finalizado (los "< 7" de las consultas)
    Public Enum DBEstadoCalendario As Short
        PorJugar = 0
        ''' <summary>
        ''' Only 0 and 7 are named, so values 1 to 6 have no name in this enum; with Option Strict
        ''' Off an Integer idEstado compares with these Short members without a cast.
        ''' </summary>
        Finalizado = 7
    End Enum

    ' Partido cancelado: el mismo idEstado 100 (CANCELLED) que pone la carga SDAPI
    Public Enum EstadoQuiniela As Short
        ''' <summary>
        ''' With Option Strict Off an idEstado of 100 compares equal to this member directly.
        ''' </summary>
        CanceladoUEFA = 100
    End Enum

    ' idDeporte de Garbeto (Conceptos tipo 50) de los deportes de STATS
    Public Enum enumDeportes As Short
        ''' <summary>
        ''' football 1 has no counterpart among the DEP_* or GSM_DEP_* codes.
        ''' </summary>
        football = 1
        basket = 3
        tennis = 12
        baseball = 20
    End Enum

    ' Competiciones.opcResultados: 4 = resultados por ELVITRA (F1/F26), como comprueba CheckIFCompeticionActualizable
    Public Enum enumFutModosTrabajoDatos As Short
        ''' <summary>
        ''' The enum has one member, yet converting any other opcResultados value to it is still
        ''' legal and simply matches no name.
        ''' </summary>
        MFTD_ELVITRA = 4
    End Enum

End Module
