' Holds the program's shared state in one place: directory and file-name constants, numeric codes
' for formats, events, states and sports, and public variables that any part of the program can
' read or write by bare name. ResetAccion returns the single shared action record sJugada to an
' empty state, using -1 for numeric codes, empty strings for text and the current IdiomaDoc as its
' language. IdiomaDoc therefore has to be set before calling it. Two read-only properties and
' three enums give other names to values that are already defined here, so both names always show
' the same data.
Option Explicit On
Imports System.IO

''' <summary>
''' A VB Module's members are shared and visible by unqualified name across the project, so each
''' Public variable below is one process-wide value. The module itself does no locking around any of
''' them.
''' </summary>
Module Mdl_Globales
    Public bX64 As Boolean

    Public User_MySQL As String
    'Constantes
    Public Const DIR_CONFIG = "\Drasara\Config\"
    Public Const DIR_COMENTARIOS = "\Drasara\Comentarios\"
    ''' <summary>
    ''' FICHERO_CONFIG_MYSQL holds the same file name, so changing one without the other makes them
    ''' refer to different files.
    ''' </summary>
    Public Const FICHERO_CONFIG = "CFG_MYSQL_CONNECTION.Xml"
    Public bCopiarTambienAOnline As Boolean
    Public Nivel_Usuario As Integer

    Public QSel As Short

    ''' <summary>
    ''' This is declared as Integer even though its prefix suggests a flag, so it holds any number
    ''' and is not limited to True or False.
    ''' </summary>
    Public bEntornoPruebas As Integer

    Public EstadoInterno As Short
    Public XmlFichero As Xml.XmlDocument
    Public XmlJugadores As Xml.XmlNodeList
    Public XmlPilotos As Xml.XmlNodeList
    Public XmlConfig As Xml.XmlNodeList

    ''' <summary>
    ''' -99999 is negative, so it can never collide with a real zero-based array or list index.
    ''' </summary>
    Public Const INDEX_NO_SELECCION = -99999

    Public paramGenerales As STR_PARAM_GENERAL
    ''' <summary>
    ''' This is the only StreamWriter held at module level, so every user of it writes through one
    ''' shared writer.
    ''' </summary>
    Public streamWriter As StreamWriter

    ''' <summary>
    ''' Returns whatever My.User reports. In a Windows Forms application this is normally the
    ''' current Windows identity, usually with a domain prefix.
    ''' </summary>
    Public Function Leer_Nombre_Usuario() As String
        Return My.User.Name
    End Function
    ''' <summary>
    ''' My.Computer.Name gives the local machine's name as the operating system reports it.
    ''' </summary>
    Public Function Leer_Nombre_Maquina() As String
        Return My.Computer.Name
    End Function

    ''' <summary>
    ''' Clears the shared sJugada in place, because a Structure field of a module is modified
    ''' directly and not through a copy. Vuelta is not touched, so the lap number of the previous
    ''' action survives a reset.
    ''' </summary>
    Public Sub ResetAccion()
        ' -1 marks "unset". It matches none of the HCH_* event codes (1 to 20), so after a reset
        ' Hch equals -1 and no event branch keyed on those constants would match.
        sJugada.C1 = -1
        sJugada.C2 = -1
        sJugada.C3 = -1
        sJugada.C4 = -1
        sJugada.C5 = -1
        sJugada.CodEq = -1
        sJugada.CodEqA1 = -1
        sJugada.CodEqA2 = -1
        sJugada.CodEqA3 = -1
        sJugada.Hch = -1
        sJugada.NIDJA1 = -1
        sJugada.NIDJA2 = -1
        sJugada.NIDJA3 = -1
        sJugada.NIDJg = -1
        sJugada.Jg = ""
        sJugada.JA1 = ""
        sJugada.JA2 = ""
        sJugada.JA3 = ""
        sJugada.Eq = ""
        sJugada.EqA1 = ""
        sJugada.EqA2 = ""
        sJugada.EqA3 = ""
        sJugada.Coment = ""
        ' The string is copied at reset time. If IdiomaDoc changes later, sJugada keeps the old
        ' language until the next ResetAccion.
        sJugada.idIdioma = IdiomaDoc
    End Sub

    Public FrmMainObj As FrmMain
    Public Const FICHERO_IDIOMAS = "GS_TEXTOS_MOTOR"
    ''' <summary>
    ''' An array declared without bounds is Nothing until it is sized with ReDim, so indexing it
    ''' earlier throws NullReferenceException. The same applies to strIdiomasGeomobile,
    ''' strIdiomasNarracion, strIdiomasDescarga, MensajesMotor and MensajesCiclismo.
    ''' </summary>
    Public strURLsDescarga() As STR_URLS


    Public UrlDescarga As String
    Public NumeroSitiosDescarga As Integer

    Public strIdiomasGeomobile() As STR_IDIOMAS
    Public NIdiomasGeoMobile As Short

    ''' <summary>
    ''' These are ordinary fields and not Const, so they can be reassigned at run time. Their order
    ''' (100 &gt; 99 &gt; 1) lets a single &gt;= test against Nivel_Usuario accept a level together
    ''' with every level above it.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100, USUARIO_NIVEL_ADMIN As Integer = 99, USUARIO_NIVEL_NORMAL As Integer = 1
    Public szHttpResult As String

    ''' <summary>
    ''' In VB.NET the As clause applies to every name in the list, so all three are Integer. The
    ''' same holds for the paired declarations of strings below.
    ''' </summary>
    Public Vueltas, VueltasFaltan, VueltaActual As Integer

    Public FicheroTextos As String
    Public FicheroConfiguracion As String

    Public Const FICHERO_TEXTOS = "GS_IDM_00025_00000.Xml"
    Public Const FICHERO_TEXTOS_CICLISMO = "GS_IDM_00025_00009.Xml"
    Public Const FichClaves = "CFG_CLV.Xml"
    Public Const DIRECTORIO_CONFIGURACIONES_XML = "\Drasara\Config\"
    ''' <summary>
    ''' Unlike the other directory constants, this one has no leading or trailing backslash, so
    ''' joining it to a root or a file name needs explicit separators, for example Path.Combine.
    ''' </summary>
    Public Const DIR_TMP As String = "DRASARA\TMP"
    Public Const FichConfiguracion = "GSP_CNF_00002.Xml"
    Public Const DirConfiguracion = "\Drasara\Config\"
    Public Const DirDescarga = "\Drasara\Descarga\"
    Public Const DirDirecto = "\Drasara\Directo\"
    Public Const DIRECTORIO_LOG = "\Drasara\log\"
    Public Const FichCompeticiones = "TCM_09999.Xml"
    ''' <summary>
    ''' TraceLevel starts at 0, the default value for numeric fields, which equals TRACE_BASIC until
    ''' it is set otherwise.
    ''' </summary>
    Public Const TRACE_BASIC As Short = 0, TRACE_EXTENDED As Short = 1
    Public TraceLevel As Short
    Public sDeporteElegido As String
    Public DeporteElegido As Short
    Public TCom As Short
    Public FicheroPartido As String
    Public szJornada As String
    Public Jornada As String
    Public IDPartido As Integer
    Public CodigoCompeticion As Integer
    Public idUnico As Integer
    Public Temporada As Short
    Public Partido As String
    Public szDescripcionCompeticion As String
    Public IdEditado As Integer
    Public Categoria As Short
    ''' <summary>
    ''' DEP_CICLISMO_FEM is DEP_CICLISMO_MAS plus 100 (9 + 100 = 109). DEP_MOTOR_MOTOS also serves
    ''' as the value of TipoDeporte.mrcMX.
    ''' </summary>
    Public Const DEP_MOTOR_F1 As Short = 11, DEP_MOTOR_MOTOS As Short = 10, DEP_CICLISMO_MAS As Short = 9, DEP_CICLISMO_FEM As Short = 109

    Public Const FORMATO_EDITAR As Short = 1001

    Public szMaquina As String
    Public Idioma As Short

    Public MensajesMotor() As String
    Public MensajesCiclismo() As String

    Public DiscoBase As String
    Public DiscoLocal As String
    Public DiscoServer As String

    Public Const DirGeneral = "\Drasara\BasesDatos\"

    Public Nid_Usuario As Integer
    Public Nom_Usuario As String
    Public bActivate As Boolean
    Public iFormatoProcedencia As Short
    Public bSqlServer As Boolean
    Public NombreServidorSql As String

    Public MiBuffer As String
    Public Const TAG_EVOLUCION As Short = 5
    Public Const CLF_PARRILLA As Short = -5

    Public NombreBasePartido, NbArchivoPartido As String
    Public CategoriaMotos As Short
    Public NIDPilotoNuevo As Integer
    Public CodEstadoCarrera As Short

    Public TDesdeEnvio As Integer

    Public NombreArchivoXml As String
    Public NombreArchivoXmlComentarios As String
    Public ArchivoXml As String
    Public ArchivoM10Xml As String
    Public NombreArchivoM10Xml As String

    Public ArchivoM09Xml As String
    Public NombreArchivoM09Xml As String


    Public ArchivoXmlComentarios As String
    Public NumeroArchivosTransmitir As Short
    Public DirectorioOnline As String
    Public DiscoOnline As String
    Public DirectorioExportar As String
    Public bTransmisionOnLine As Boolean
    Public TipoDiff As Short
    Public bEncontrado As Boolean
    Public bYaExistia As Boolean

    Public ArchivoCGF, ArchivoCMP As String

    Public NumeroPilotos As Short

    Public IdiomaDoc As String
    Public sIdiomaDoc As String
    Public TipoNarracion As Short
    ''' <summary>
    ''' TipoNarracion is a Short while these constants are Integer. Comparisons widen without loss,
    ''' and the default value of 0 matches neither constant.
    ''' </summary>
    Public Const TIPO_NARRACION_SOLO_COMENTARIOS As Integer = 1, TIPO_NARRACION_COMPLETA As Integer = 2
    '--------------------------------
    'TIPOS DE FORMATOS
    Public Const FORMATO_NIVEL As Short = 600
    Public Const FORMATO_IDIOMA_DOC As Short = 601
    ''' <summary>
    ''' NUM_TIPOS_NEUMATICO and NUMERO_PILOTOS_PARRILLA sit among the 600-range format codes but are
    ''' counts, not format identifiers.
    ''' </summary>
    Public Const NUM_TIPOS_NEUMATICO As Short = 10
    Public Const FORMATO_IDIOMA_FUN As Short = 602
    Public Const NUMERO_PILOTOS_PARRILLA As Short = 10
    Public Const FORMATO_SEL_URL_ENVIO As Short = 603
    Public Const FORMATO_SEL_DEPORTE As Short = 604
    Public Const FORMATO_SEL_URL_CONFIG As Short = 605
    'ESTADO_CICLISTAS
    Public Const ESTADO_SIN_COMENZAR As Short = 0,
    ESTADO_CORRIENDO As Short = 1,
    ESTADO_DESCALIFICADO As Short = 2,
    ESTADO_RETIRADO As Short = 3,
    ESTADO_RETIRADO_AVERIA As Short = 4,
    ESTADO_RETIRADO_CAIDA As Short = 5,
    ESTADO_RETIRADO_SALIDA_PISTA As Short = 6,
    ESTADO_SIN_SALIR As Short = 7,
    ESTADO_NO_PARTICIPA As Short = 8

    ''' <summary>
    ''' 200 and 201 are also the values of FORMATO_ONLINE and FORMATO_INICIAL, so a variable holding
    ''' one of these numbers cannot tell on its own which set it came from.
    ''' </summary>
    Public Const LISTA_PILOTOS As Short = 200, LISTA_CLF As Short = 201



    ''' <summary>
    ''' The numbers do not follow the race's order of stages. For example, a test such as &lt;
    ''' ESTADO_FINALIZADA (7) takes in ESTADO_NEUTRALIZADA (2) but leaves out ESTADO_SUSPENDIDA (8).
    ''' The values 0 and 1 repeat ESTADO_SIN_COMENZAR and ESTADO_CORRIENDO above.
    ''' </summary>
    Public Const ESTADO_SINCOMENZAR As Short = 0, _
                 ESTADO_CORRIENDOSE As Short = 1, _
                 ESTADO_NEUTRALIZADA As Short = 2, _
                 ESTADO_SUSPENDIDA As Short = 8, _
                 ESTADO_FINALIZADA As Short = 7, _
                 ESTADO_INTERRUMPIDADOC As Short = 10

    Public Const NUMERO_ESTADOS_CIRCUITO As Short = 3 'el siguiente al ultimo

    'fin de la carrera
    Public Const NUM_CAMBIOS_TIEMPO As Short = 11  'Sin tocar
    Public Const NUM_CAMBIOS_SUELO As Short = 10   'Sin tocar
    Public Const NUM_TIPOS_SALIDA As Short = 7
    Public Const NUM_INCIDENCIAS_CARRERA As Short = 14
    Public Const NUM_INCIDENCIAS_PILOTOS As Short = 9
    Public Const NUM_INCIDENCIAS_PILOTOS2 As Short = 22
    Public Const NUM_BANDERAS As Short = 8
    Public NumParticipantes As Short

    Public sJugada As T_JUGADA
    Public TipoNombre As Short
    Public Const TIPO_NOMBRE_COMPLETO As Short = 1, TIPO_APELLIDO As Short = 2, TIPO_ABREVIATURA As Short = 3

    ''' <summary>
    ''' Codes 1 to 14 are contiguous and then jump to 20. HCH_SITUACION_ETAPA and
    ''' HCH_CLASIFICACION_ETAPA further down reuse 13 and 14, so the code that reads Hch must know
    ''' which set applies.
    ''' </summary>
    Public Const HCH_ABANDONO As Short = 1,
                 HCH_ENTRA_BOXES As Short = 2,
                 HCH_ADELANTAMIENTO As Short = 3, _
                 HCH_SALIDA_PISTA As Short = 4, _
                 HCH_CAIDA_MASIVA As Short = 5, _
                 HCH_COMENTARIO As Short = 6, _
                 HCH_VUELTA_RAPIDA As Short = 7, _
                 HCH_CAMBIO_TIEMPO As Short = 8, _
                 HCH_CAMBIO_SUELO As Short = 9, _
                 HCH_SALIDA As Short = 10,
                 HCH_INCIDENCIA_CARRERA As Short = 11, _
                 HCH_INCIDENCIA_PILOTOS As Short = 12, _
                 HCH_INCIDENCIA_PILOTO2 As Short = 13, _
                 HCH_BANDERAS As Short = 14, _
                 HCH_TWITTER As Short = 20

    Public Const FORMATO_ONLINE As Short = 200
    Public Const FORMATO_INICIAL As Short = 201
    Public Const FORMATO_MODIFICAR_DATOS As Short = 202
    Public Const FORMATO_HECHO As Short = 300

    Public Const FORMATO_DATOS As Short = 102
    Public Const FORMATO_SEL_URL As Short = 210
    Public Const FORMATO_SEL_DISCO As Short = 99
    Public Const FORMATO_SITIO As Short = 305
    Public Const FORMATO_URL As Short = 306
    Public Const FORMATO_SEL_PRBI As Short = 307
    Public Const FORMATO_SEL_PRB As Short = 308
    Public Const FORMATO_CAMBIO_NOMBRE As Short = 309

    Public strPrueba As STR_PRB

    ''' <summary>
    ''' TipoEnvio starts at 0, which matches neither TIPO_REMOTO nor TIPO_COPIA until it is
    ''' assigned.
    ''' </summary>
    Public Const TIPO_REMOTO As Short = 1, TIPO_COPIA As Short = 2
    Public TipoEnvio As Short

    Public FechaPartido As String
    Public urlDescargaConfig, urlDescargaPartidos As String


    Public bDescargaHecha As Boolean
    Public FicheroTemporal As String
    Public DirectorioXml As String

    Public szHora As String
    Public szFecha As String
    Public szPais As String

    Public NidEstadio As String
    Public szEstadio As String
    Public szCarrera As String
    Public idGranPremio As String

    Public CTVS As String

    Public Const LOG_ERR As Short = 2, LOG_INFO As Short = 1


    Public bTransmitir As Boolean
    Public bTransmitiendo As Boolean

    ''' <summary>
    ''' NEnviosOK and NEnviosMal are Short. With VB's default overflow checking, incrementing either
    ''' past 32767 raises OverflowException. Updating sEnvios.Campo changes the module field
    ''' directly, but copying sEnvios into a local variable produces an independent copy.
    ''' </summary>
    Structure STR_ENVIOS
        Public NEnviosOK As Short
        Public NEnviosMal As Short
        Public HoraUltimo As String
        Public HoraUltimoMal As String
        Public NumeroEnviosMySql As Integer
    End Structure
    Public sEnvios As STR_ENVIOS
    Public NSgInicioTrs As Single
    Public TimeoutEnvio As Integer
    Public FrmTextC As FrmCiclismo


    Public NKMs As Short
    Public NCrrContraReloj As Short

    Public KmActual As Short
    '-----------------------
    'FIN DE LA DEFINICIÓN DE LAS TABLAS
    '------------------------------+

    Public NbCarrera As String 'estamos ciclismo

    '---------------------------------------
    'Definición de las estructuras utilizadas en ciclismo
    '--------------------------------------
    Public Const NUMERO_ESTADOS_CICLISMO As Short = 4       'por ahora, otro es cambiante.
    Public Const TIPO_CLASIFICACION_METAV As Short = 1
    Public Const TIPO_CLASIFICACION_SPRING As Short = 2
    Public Const TIPO_CLASIFICACION_PUERTO As Short = 3
    Public Const TIPO_CLASIFICACION_PUNTOI As Short = 4
    Public Const TIPO_CLASIFICACION_META As Short = 5
    Public Const TIPO_CLASIFICACION_GENERAL As Short = 6
    Public Const TIPO_CLASIFICACION_ETAPA_PROVISIONAL As Short = 7
    ''' <summary>
    ''' These values are the same as HCH_INCIDENCIA_PILOTO2 (13) and HCH_BANDERAS (14).
    ''' </summary>
    Public Const HCH_SITUACION_ETAPA As Short = 13
    Public Const HCH_CLASIFICACION_ETAPA As Short = 14
    Public bNombreCorto As Boolean
    ''' <summary>
    ''' Each name here has its own As clause, so all three are Short.
    ''' </summary>
    Public iClfElegida As Short, iClfOri As Short, iTipoClfElegida As Short
    Public sClfElegida As String
    Public KmClfContrareloj As Short
    Public lIdSituacion As Integer
    Public lIdSituacionAnterior As Integer
    Public NumeroDePilotos As Integer
    Public iTipoCarrera As Short
    Public iTipoEquipo As Short
    Public Const FORMATO_ANADIR_CLASIFICACION As Short = 203
    Public Const FORMATO_ANADIR_TIPO_CLASIFICACION As Short = 204
    Public Const FORMATO_SITUACION_CARRERA As Short = 205
    Public Const FORMATO_COMENTARIO As Short = 206
    Public Const FORMATO_TWITTER As Short = 207

    Public Const FORMATO_TIPO_CARRERA_CICLISMO As Short = 301
    Public Const FORMATO_TIPO_EQUIPO_CICLISMO As Short = 302
    Public Const FORMATO_SITUACION_NUEVA As Short = 303
    Public Const FORMATO_SITUACION_COPIA As Short = 304

    Public Const TIPO_CARRERA_NORMAL As Short = 1, TIPO_CARRERA_CONTRARELOJ As Short = 2


    ''' <summary>
    ''' TIPO_CARRERA_INDIVIDUAL is 0, the default of an unassigned Short, so iTipoEquipo reads as
    ''' individual until it is set. TIPO_CARRERA_EQUIPOS has the same value, 2, as
    ''' TIPO_CARRERA_CONTRARELOJ.
    ''' </summary>
    Public Const TIPO_CARRERA_EQUIPOS As Short = 2, TIPO_CARRERA_INDIVIDUAL As Short = 0

    Public iG3_Top As Short, iG3_Left As Short

    ''' <summary>
    ''' TIPO_BANDERA_VERDE is 0, so an unassigned Short compares equal to it.
    ''' </summary>
    Public Const TIPO_BANDERA_VERDE As Short = 0,
         TIPO_VUELTA_RECONOCIMIENTO As Short = 1,
         TIPO_EN_PARRILLA As Short = 2,
         TIPO_ACCIDENTE As Short = 3,
         TIPO_SCAR_ENTRA As Short = 4,
         TIPO_BANDERA_AMARILLA As Short = 5,
         TIPO_BANDERA_ROJA As Short = 6,
         TIPO_BANDERA_NEGRA As Short = 7,
         TIPO_RESBALADIZA As Short = 8,
         TIPO_OTROS As Short = 9


    Public Const GEOMOBILE_MOTOGP_NUM_PILOTOS As Short = 17
    Public Const GEOMOBILE_MOTOM2_NUM_PILOTOS As Short = 38
    Public Const GEOMOBILE_MOTO125_NUM_PILOTOS As Short = 35
    Public Const GEOMOBILE_F1_NUM_PILOTOS As Short = 24

    Public Const GEOMOBILE_MOTOGP_NUM_COMENTARIOS As Short = 20
    Public Const GEOMOBILE_MOTOM2_NUM_COMENTARIOS As Short = 20
    Public Const GEOMOBILE_MOTO125_NUM_COMENTARIOS As Short = 20
    Public Const GEOMOBILE_F1_NUM_COMENTARIOS As Short = 20

    Public GeomobileNumComentarios As Short
    Public GeomobileNumPilotos As Short

    Public bGenerarClf As Boolean
    Public bGenerarPelicula As Boolean
    Public Contador As Short

    Public Const NUMERO_CICLOS As Short = 15


    ''' <summary>
    ''' With no As clause, these constants take the type of their literals (Integer). The values are
    ''' not contiguous (1, 5, 11, 12, 13), so a range test over them would also take in unused
    ''' numbers.
    ''' </summary>
    Public Const PRB_CLASIFICACION = 5, _
               PRB_CARRERA = 1, _
               PRB_CARRERA_SPRINT = 12, _
               PRB_CLASIFICACION_B = 11, _
               PRB_CLASIFICACION_SPRING = 13
    'Estructuras para el control de los idiomas
    Public NumeroIdiomas As Short
    Public NumeroIdiomasConfiguracion As Short
    Structure STR_IDIOMAS_NARRACION
        Public sidIdioma As String
        Public ArchivoXml As String
        Public ArchivoXmlFG As String
        Public Fichero As String
        Public iTipo As Short
    End Structure
    Public strIdiomasNarracion() As STR_IDIOMAS_NARRACION
    Structure STR_IDIOMAS_DESCARGA
        Public sidIdioma As String
        Public iTipo As Short
    End Structure
    Public strIdiomasDescarga() As STR_IDIOMAS_DESCARGA
    Public bDescargarComentarios As Boolean

    '-------------------------------------------------------
    'Parámetros para determinar los tipos de BDD a utilizar.
    Public Const BBDD_ACCESS_2003 = 1,
                 BBDD_ACCESS_97 = 2,
                 BBDD_SQLSERVER = 3,
                 BBDD_MYSQL = 4,
                 BBDD_ACCESS_2007 = 5,
                 BBDD_ACCESS_ODBC = 10
    ''' <summary>
    ''' The default of 0 matches neither MODO_TRABAJO_EN_LOCAL (1) nor MODO_TRABAJO_EN_SERVIDOR (2),
    ''' so an unset mode fails both equality tests.
    ''' </summary>
    Public iModoTrabajo As Short

    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    Public Const FICHERO_CONFIG_MYSQL As String = "CFG_MYSQL_CONNECTION.Xml"

    Public Unidad_Servidor As String
    Public Maquina As String
    Public DataBaseSite As String
    Public bConexionMySql As Boolean
    Public UltimoIdMysql As Integer
    Public ContadorTiempoEnvioComentarios As Integer
    Public Const TIEMPO_ENVIO_COMENTARIOS_MYSQL As Short = 5
    Public DirectorioADO As String

    Public Const ID_NOTICIA_PARTIDO_DIRECTO = 10000

    Public idTransmisor As Integer


    Public ThreadComentarios As ClassThread
    Public TiempoCarrera As Integer
    Public TiempoInicioCarrera As Integer
    Public HoraInicio As String
    Public FormatoCarrera As Short

    ''' <summary>
    ''' Unlike the other FORMATO_ values, this is a field and not a Const, so it can be reassigned
    ''' and cannot be used where a constant expression is required, such as a Case label evaluated
    ''' at compile time.
    ''' </summary>
    Public FORMATO_DAYTONA As Short = 10001

    Public FechaHoraInicio As String

    Structure STR_IDIOMAS
        Public Id As Short
        Public Descipcion As String
        Public NombreArchivoM10Xml As String
    End Structure

    Structure STR_PARAM_GENERAL
        Public urlDescargaConfig As String
        Public dirConfig As String
        Public dirPgm As String
    End Structure

    Structure STR_PRB
        Public IdPrb As Short
        Public Prueba As String
        Public IdClf As Short
        Public IdSubPrb As Short
        Public Estado As Short
        Public VueltasTotales As Short
        Public VueltaActual As Short
    End Structure

    Structure STR_URLS
        Public Id As Integer
        Public Nombre As String
        Public url As String
        Public User As String
        Public Password As String
    End Structure

    ''' <summary>
    ''' An action has one main participant (Jg, NIDJg, Eq, CodEq), up to three extra participants
    ''' with the same four fields each, five numeric slots C1 to C5, a lap, a text and a language.
    ''' ResetAccion clears every field except Vuelta.
    ''' </summary>
    Structure T_JUGADA
        Public Hch As Short
        Public Jg As String
        Public NIDJg As Integer
        Public Eq As String
        Public CodEq As Integer
        Public C1 As Short
        Public C2 As Short
        Public C3 As Short
        Public C4 As Short
        Public C5 As Short
        Public JA1 As String
        Public NIDJA1 As Integer
        Public EqA1 As String
        Public CodEqA1 As Integer
        Public JA2 As String
        Public NIDJA2 As Integer
        Public EqA2 As String
        Public CodEqA2 As Integer
        Public JA3 As String
        Public NIDJA3 As Integer
        Public EqA3 As String
        Public CodEqA3 As Integer
        Public Vuelta As Integer
        Public Coment As String
        Public idIdioma As String
    End Structure

    ' Lo que leen las piezas enlazadas de DalmeNex (FrmEspectadores, FrmRecuperarCopia, Mdl_Envios).
    ''' <summary>Textos de los formularios de DalmeNex: aquí son los de MensajesMotor.</summary>
    Public ReadOnly Property Mensajes As String()
        Get
            ' Arrays are reference types, so this returns the same array object as MensajesMotor.
            ' Elements written through it change MensajesMotor, and it is Nothing until
            ' MensajesMotor is assigned.
            Return MensajesMotor
        End Get
    End Property
    ''' <summary>Estado de la carrera con el nombre que usan los formularios de DalmeNex.</summary>
    Public ReadOnly Property CodEstadoPartido As Short
        Get
            ' The field is read on every access, so this always shows the current race state.
            ' Because the property is read-only, changes must be made through CodEstadoCarrera.
            Return CodEstadoCarrera
        End Get
    End Property
    Public CapacidadEstadio As Integer
    ''' <summary>Nombre "POB_..." de la carrera: con POB cambiado por Xml y ".Xml" da NbArchivoPartido.</summary>
    Public NombrePartido As String

    ''' <summary>
    ''' Futbol (1) and FutSala (2) do not overlap any DEP_ sport code (9, 10, 11, 109).
    ''' </summary>
    Public Enum eDeportes As Short
        Futbol = 1
        FutSala = 2
    End Enum

    ''' <summary>
    ''' mrcMX takes DEP_MOTOR_MOTOS, so CShort(TipoDeporte.mrcMX) is 10 and compares directly with
    ''' DeporteElegido.
    ''' </summary>
    Public Enum TipoDeporte As Short
        mrcMX = DEP_MOTOR_MOTOS
    End Enum

    ''' <summary>
    ''' Nesting the enum gives it the qualified name Estados.EstadoPrueba. Inicial is 0, the same
    ''' value as ESTADO_SINCOMENZAR.
    ''' </summary>
    Public Class Estados
        Public Enum EstadoPrueba As Short
            Inicial = ESTADO_SINCOMENZAR
        End Enum
    End Class
End Module
