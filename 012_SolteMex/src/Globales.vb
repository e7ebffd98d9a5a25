''' <summary>
''' Everything declared in a Module is shared: there is one copy per process, read and written by
''' every form, so a value set on one screen stays until something overwrites it.
''' </summary>
Module Globales

    Public XmlElvitra As Xml.XmlDocument
    Public XmlNL As Xml.XmlNodeList
    Public XmlNode As Xml.XmlNodeList
    Public XmlAtt As Xml.XmlAttribute
	Public bEntornoPruebas As Integer
	Public bActivate As Boolean

	Public iFormatoProcedencia As Int16


    ''' <summary>
    ''' These folder paths begin and end with a backslash, so a drive letter can go in front and a
    ''' file name behind. DIR_TMP has neither, so it does not join the same way.
    ''' </summary>
    Public Const DirGeneral As String = "\Drasara\BasesDatos\"

	''''''''''''''''''''''''''''''
	' Rutas de los directorios '
	''''''''''''''''''''''''''''''
    Public Const DIR_ONLINE As String = "\Drasara\OnLine\"
	Public Const DIR_TMP As String = "Drasara\Tmp"
Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "\Drasara\Config\"
Public Const DIRECTORIO_CARRUSEL As String = "\Drasara\Carrusel\Online\"

Public DirectorioCarrusel As String

Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"
Public Const FICHERO_CONFIGURACION As String = "GSP_CNF_00003.Xml"
Public Const FICHERO_CONFIG_GENERACION_XML As String = "DEF_00012.Xml"
Public Const FICHERO_TEXTOS As String = "GS_IDM_00026_00000.Xml"

Public Const URL_DEFECTO As String = "http://203.0.113.10/xml/"
Public Const URL_DESCARGA_DEFECTO As String = "http://203.0.113.10/xmldes/"


Public Const DirDescarga As String = "\Drasara\Descarga\"
Public Const DirDirecto As String = "\Drasara\Directo\"
Public Const FichCompeticiones As String = "TCM_09999.Xml"

Public Const NODO_CONFIGURACION As String = "Configuracion/ParametrosIni"

    ''' <summary>
    ''' The other categories add 100 and 200 to the men's code: 12 + 100 = 112 for women and 12 +
    ''' 200 = 212 for mixed.
    ''' </summary>
    Public Const DEP_TENIS_MAS As Integer = 12
    Public Const DEP_TENIS_FEM As Integer = 112
    Public Const DEP_TENIS_MIX As Integer = 212

''' <summary>
''' Codes 99 to 102 cover the disc and URL choices. The match screens use 330 to 347 and the setting
''' screens 1001 to 1007.
''' </summary>
Public Const FORMATO_CAMBIAR_DISCO As Int16 = 99
Public Const FORMATO_SEL_URLDESCARGA As Int16 = 100
Public Const FORMATO_SEL_URL_ENVIO As Int16 = 102
Public Const FORMATO_SEL_URLCONFIG As Int16 = 101

Public Const FORMATO_IDIOMA_DOC As Int16 = 1001  'Asignar formato de pantalla en idioma del documento
Public Const FORMATO_SITIO As Int16 = 1002  'Asignar formato de pantalla en cambiar de sitio
Public Const FORMATO_NIVEL As Int16 = 1003  'Asignar formato de pantalla en cambiar de nivel de usuario
Public Const FORMATO_DIR_ONLINE As Int16 = 1004  'Asignar formato de pantalla en cambiar el directorio ONLINE
Public Const FORMATO_CLASIFICACION As Int16 = 1005  'Asignar formato de pantalla con clasificación abierta
Public Const FORMATO_EDITAR As Int16 = 1006  'Asignar formato de pantalla de Editar con los datos de jugadores
Public Const FORMATO_ELIMINAR As Int16 = 1006
Public Const FORMATO_TIPO_PARTIDO As Int16 = 1007  'Asignar formato de pantalla de nuevo partido con tipo a elegir

Public Const FORMATO_PISTA As Int16 = 330  'Asignar formato de pantalla para el tipo de PISTA
Public Const FORMATO_VIENTO As Int16 = 331  'Asignar formato de pantalla para el tipo de VIENTO
Public Const FORMATO_TIEMPO As Int16 = 332  'Asignar formato de pantalla para el tipo de TIEMPO
Public Const FORMATO_TEMPERATURA As Int16 = 333  'Asignar formato de pantalla para el tipo de TEMPERATURA
Public Const FORMATO_SUSPENSION As Int16 = 334  'Asignar formato de pantalla para la suspension del partido

Public Const FORMATO_CORREGIR_MARCADOR As Int16 = 335
Public Const FORMATO_SERVICIO As Int16 = 336  'Asignar formato de pantalla para elección de servicio
Public Const FORMATO_TANTO As Int16 = 337  'Asignar formato de pantalla para elección del que gana el tanto
Public Const FORMATO_SAQUE As Int16 = 338  'Asignar formato de pantalla para equipo y jugador que saca
Public Const FORMATO_SAQUE_Y_TANTO As Int16 = 339  'Asignar formato de pantalla para elección del que saca y del que gana el tanto
Public Const FORMATO_TANTO_GOLPEO As Int16 = 340  'Asignar formato de pantalla para los datos de golpes de un tanto ganado sacando o no
Public Const FORMATO_TANTO_BOTE As Int16 = 341  'Asignar formato de pantalla para tanto en golpear la pelota antes de haberla botado (siempre por defecto)
Public Const FORMATO_GANADOR As Int16 = 342  'Asignar formato de pantalla para pedir el ganador del partido
Public Const FORMATO_CAMBIO_ESTADO As Int16 = 343  'Asignar formato de pantalla para cambiar de estado del partido
Public Const FORMATO_CNOMBRE As Int16 = 344  'Asignar formato de pantalla para recordar que hay un partido procesado
Public Const FORMATO_XML_GENERADOS As Int16 = 345  'Asignar formato de pantalla para cambiar los xml generados
Public Const FORMATO_NSETS As Int16 = 346  'Asignar formato de pantalla para cuertificar el número de SETS a jugar
Public Const FORMATO_TANTOS_TIEBREAK As Int16 = 347  'Asignar formato de pantalla para saber el número de tantos que se juegan el tiebreak (épocas viejunas)

    Public Const FICHERO_IDIOMAS As String = "GS_TEXTOS_TENIS"
    ''' <summary>
    ''' Zero until set. FORMATO_NSETS is the screen that confirms the number of sets.
    ''' </summary>
    Public NumeroSets As Int16

    Public TraceLevel As Int16

    Public DiscoBase As String
    Public CodigoFase As Int16
    Public Jornada As Int16
    Public Grupo As String

    '''''''''''''''''''''''''''''''''
    ' Ficheros de configuración   '
    '''''''''''''''''''''''''''''''''
    Public bDescargaHecha As Boolean

    Public FicheroLog As String
    Public FicheroConfiguracion As String

    Public NombreBasePartido As String

    Public IDPartido As Int32
    Public CodigoCompeticion As Int32
    Public szDescripcionCompeticion As String
    Public TipoCompeticion As Int32
    Public TipoPartido As Int16

    Public FicheroPartido As String

    Public Mensajes() As String
    Public FicheroTemporal As String
    Public NombreArchivoXml As String
    Public NombreArchivoXmlElvitra As String
    Public NombreNarracionXml As String
    Public ArchivoXml As String   'Archvo XML global que utilizará la aplicación
    Public ArchivoXmlElvitra As String
    Public ArchivoXmlComentarios As String
    Public NumeroArchivosTransmitir As Int16

    Public DirectorioOnline As String
    Public DirectorioExportar As String

    Public bEncontrado As Boolean

    Public NidEstadio As Integer
    Public Estadio As String

    Public HoraPartido As String
    Public NombrePartido As String

    Public bTransmisionOnLine As Boolean
    Public DirectorioDePartidos As String
    Public DeporteElegido As Int16


    Public szMaquina As String
    Public idTransmisor As String
    Public FechaPartido As String

    Public bDetenido As Boolean
    Public bSuspendido As Boolean

    Public bYaExistia As Boolean
    Public NombreArchivoCarrusel As String
    Public ArchivoCarrusel As String

Public Nom_Usuario As String

    Public ModoEnvio As Int16


    Public bdADOAccess As ADOconnection

    Public bdPartidoADO As ADODB.Connection

    Public Nivel_Usuario As Integer

    Public DirectorioADO As String
    Public NombreBDADO As String

    ''' <summary>
    ''' The two match formats defined below are 1 and 2. Zero, the starting value, is neither.
    ''' </summary>
    Public FormatoPartido As Int16
    Public Const FORMATO_PARTIDO_TRADICIONAL As Int16 = 1
    Public Const FORMATO_PARTIDO_FAST4 As Int16 = 2

    ''' <summary>
    ''' In VB the bound is the last index, not the count, so this holds six entries, indices 0 to 5.
    ''' </summary>
    Public strMarcador(5) As STR_MARCADOR

    Public Competicion As String
    Public idUnico As Integer
    Public Temporada As Integer

    Public CTVS As String

''' <summary>
''' Bound 2 gives three entries, indices 0 to 2. NCopias below has the same shape.
''' </summary>
Public strEquipos(2) As STR_EQUIPOS
Public NCopias(2) As Int16

    ' Parámetros generales
    Public paramGenerales As STR_PARAM_GENERAL

	Public strURLsEnvio() As STR_URLS
	Public UrlActivaEnvio As Integer
	Public UrlEnvio As String

	Public strURLsDescarga() As STR_URLS
	Public UrlActivaDescarga As Int16
	Public UrlDescarga As String


	Public UrlActivaConfig As Integer
	Public UrlConfig As String

	Public strURLsConfig() As STR_URLS

	Public szHttpResult As String

	Public Const TIPO_REMOTO As Int16 = 1
	Public Const TIPO_COPIA As Int16 = 2
	Public TipoEnvio As Int16

	Public Const FORMATO_DATOS As Int16 = 102
	Public Const FORMATO_SEL_URL As Int16 = 210

	Public Const LOG_ERR As Int16 = 2
	Public Const LOG_INFO As Int16 = 1
	Public bTransmitir As Boolean
	Public bTransmitiendo As Boolean
Public sEnvios As STR_ENVIOS
Public NSgInicioTrs As Single
Public TimeoutEnvio As Integer


    Public Idioma As Int16
    Public IdiomaDoc As String
    Public sIdiomaDoc As String


    Public TipoNarracion As Int16
    Public Const TIPO_NARRACION_SOLO_COMENTARIOS As Int32 = 1
    Public Const TIPO_NARRACION_COMPLETA As Int32 = 2
    Public GarbetoFormat As Int16
    Public ElvitraFormat As Int16
    Public PredefinedPhrases As Int16
    ''' <summary>
    ''' Marks that nothing is chosen. It lies far below zero, so it never equals a real index.
    ''' </summary>
    Public Const INDEX_NO_SELECCION As Integer = -99999

    ''' <summary>
    ''' Nothing until sized. Each entry's Estado takes one of the ESTADO_ENVIO_ values.
    ''' </summary>
    Public strTransmisiones() As STR_FICHERO_ENVIAR

    ''' <summary>
    ''' Values for STR_FICHERO_ENVIAR.Estado. Zero is what a fresh entry holds, so LIBRE must stay 0
    ''' for unused slots to read as free.
    ''' </summary>
    Public Const ESTADO_ENVIO_LIBRE As Int16 = 0
    Public Const ESTADO_ENVIO_PENDIENTE As Int16 = 1
    Public Const ESTADO_ENVIO_ENVIANDOSE As Int16 = 2
    Public Const ESTADO_ENVIO_RETRASADO As Int16 = 3

    Public IndiceEnvio As Int16
    Public NumeroFicherosAEnviar As Int16

    Public strServicio As STR_SERVICIO

    Public Const DIRECCION_DERECHA As Int32 = 1
    Public Const DIRECCION_IZQUIERDA As Int32 = 2

    Public strEvento As STR_EVENTO


    Public EstadoPartido As Int16
    Public EstadoAntesSuspension As Int16
    Public TipoJuego As Int16
    Public CurrentSet As Int16
    Public OrdenServicio As Integer
    Public TInicioPartido As Integer
    Public TInicioSet As Integer
    Public NumJuegos As Int16

    Public Const NUM_TIPOS_PISTA As Int16 = 3
    Public Const NUM_TIPOS_VIENTO As Int16 = 4
    Public Const NUM_TIPOS_TIEMPO As Int16 = 4
    Public Const NUM_TIPOS_SUSPENSION As Int16 = 3
    Public Const NUM_TIPOS_SERVICIO As Int16 = 4
    ''' <summary>
    ''' One per RES_SER_ code, and those run 1 to 8 with no gaps. A new service result needs both a
    ''' new code and a larger count.
    ''' </summary>
    Public Const NUM_RESULTADOS_SERVICIO As Int16 = 8
    Public Const NUM_RESULTADOS_TANTO As Int16 = 5
    Public Const NUM_TIPOS_GOLPE As Int16 = 10

    Public Const NUM_ZONAS As Int16 = 3
    Public Const NUM_ERR_NOFORZADOS As Int16 = 2

    ''' <summary>
    ''' Service results have their own numbering. The RES_ values below reuse the same numbers with
    ''' other meanings, for example 1 is an ace here but net there, so a code only makes sense
    ''' together with the set it came from.
    ''' </summary>
    Public Const RES_SER_ACE As Int16 = 1
    Public Const RES_SER_LED As Int16 = 2
    Public Const RES_SER_RED As Int16 = 3
    Public Const RES_SER_FUERA As Int16 = 4
    Public Const RES_SER_FPIE As Int16 = 5
    Public Const RES_SER_ERESTO As Int16 = 6
    Public Const RES_SER_RCONTRARIO As Int16 = 7
    Public Const RES_SER_RGANADOR As Int16 = 8
    Public Const GOLPE_SERVICIO As Int16 = 11

    Public Const RES_RED As Int16 = 1
    Public Const RES_FUERA As Int16 = 2
    Public Const RES_GOLPE_GANADOR As Int16 = 3
    Public Const RES_ERROR_FORZADO As Int16 = 10
    Public Const RES_RED_GANA As Int16 = 4
    Public Const RES_REPETIR As Int16 = 5
    Public Const RES_RESTO_PERDEDOR As Int16 = 6
    Public Const RES_RESTO_GANADOR As Int16 = 7
    Public Const RES_SERVICIO_GANADOR As Int16 = 8
    Public Const RES_DOBLE_FALTA As Int16 = 9
    Public Const RES_OTRO As Int16 = 10

    Public DatosActivos As Int16
    Public Const DATOS_EQUIPOS As Int16 = 1
    Public Const DATOS_PARTIDO As Int16 = 2
    Public Const DATOS_JUGADORES_LOCAL As Int16 = 3
    Public Const DATOS_JUGADORES_VISITANTE As Int16 = 4

    ''' <summary>
    ''' Holds the tiebreak length in use. FORMATO_TANTOS_TIEBREAK is the screen that asks for it.
    ''' </summary>
    Public NumTantosTiebreak As Int16
    ''' <summary>
    ''' Points a standard tiebreak is played to. The super tiebreak below is played to 10.
    ''' </summary>
    Public Const NUM_TANTOS_TIEBREAK As Int16 = 7
    Public Const NUM_TANTOS_SUPER_TIEBREAK As Int16 = 10

    Public OrdenServicioTieBreak As Int16
    Public Const NUM_EVENTOS As Int16 = 7
    Public Const EVENTO_TANTO As Int16 = 1
    Public Const EVENTO_TANTO_SAQUE As Int16 = 2
    Public Const EVENTO_SAQUE As Int16 = 3
    Public Const EVENTO_INCIDEDNCIA As Int16 = 4
    Public Const EVENTO_COMENTARIO As Int16 = 5
    Public Const EVENTO_INICIOFIN As Int16 = 6
    Public Const EVENTO_TWITTER As Int16 = 20

    Public Const X_SERVICIO As Int16 = 329
    Public Const Y_SERVICIO As Int16 = 1950




    '# Traducciones al idioma seleccionado, para las pantallas
    Public strIdiomasGeomobile() As STR_IDIOMAS
    Public NIdiomasGeoMobile As Int16

    ' Para el Control Electrónico
    Public idPeliculaSel As Integer
    Public TextoComentario As String

	' Constantes que definen las fuentes de datos
	Public Const BBDD_ACCESS_2003 As Integer = 1 ' Access 2000/2003
	Public Const BBDD_ACCESS_97 As Integer = 2	 ' Access 97
	Public Const BBDD_SQLSERVER As Integer = 3	 ' SQL-Server
	Public Const BBDD_MYSQL As Integer = 4		 ' MySql
	Public Const BBDD_ACCESS_2007 As Integer = 5 ' Access 2007
	Public Const BBDD_ACCESS_ODBC As Integer = 10 ' Access ODBC

	Public iModoTrabajo As Int16
	Public Const MODO_TRABAJO_EN_LOCAL As Int16 = 1
	Public Const MODO_TRABAJO_EN_SERVIDOR As Int16 = 2

	Public Const FICHERO_CONFIG_MYSQL As String = "CFG_MYSQL_CONNECTION.Xml"
	Public bdADOMySql As ADOconnection
	Public bdMySql As ADODB.Connection
	Public Unidad_Servidor As String

	Public Maquina As String
    Public DataBaseSite As String
    Public bConexionMySql As Boolean

	Public DiscoLocal As String
	Public DiscoServer As String

	Public streamWriter As System.IO.StreamWriter

    Public Const ID_NOTICIA_PARTIDO_DIRECTO As Integer = 10000

    ' Estructuras 
    Public Structure STR_MARCADOR
        Dim Local As Integer
        Dim Visitante As Integer
        Dim JuegoLocal As Integer
        Dim JuegoVisitante As Integer
        Dim EstadoSet As Integer
        Dim TInicio As Integer
        Dim TJugado As Integer
        Dim TDuracion As Integer
        Dim NTanto As Integer
        Dim TBreakLocal As Integer
        Dim TBreakVisitante As Integer
    End Structure

    Public Structure STR_JUGADORES
        Dim Nombre As String
        Dim NidJug As Integer
    End Structure


    Public Structure STR_EQUIPOS
        Dim lCodEq As Integer
        Dim Nombre As String
        ''' <summary>
        ''' Array and String fields of a structure start as Nothing, so sJugadores must be sized
        ''' with ReDim on every new STR_EQUIPOS value before an element is read or written.
        ''' </summary>
        Dim sJugadores() As STR_JUGADORES
        Dim Direccion As Integer
        Dim NG As Integer
        Dim NGLP As Integer
        Dim Pais As String
        Dim PaisCOI As String
    End Structure

	Public Structure STR_SERVICIO
		Dim iCodLV As Integer   'Codigo de servicio ON/OFF
		Dim NidEq As Integer		'dEquipo del que sirve
		Dim NidJug As Integer	'Jugador que sirve
		Dim NbJug As String		'Nombre del jugador que sirve
	End Structure

    ''' <summary>
    ''' One record per point or event, with the server, winner and loser each held as an id and a
    ''' name, plus coordinates and result codes.
    ''' </summary>
    Public Structure STR_EVENTO
        Dim iEv As Int16
        Dim NidEqSirve As Integer
        Dim NbEqSirve As String
        Dim NidJugSirve As Integer
        Dim NbJugSirve As String
        Dim NServicio As Int16
        Dim TServicio As Int16
        Dim CxServicio As Int16
        Dim CyServicio As Int16
        Dim NidEqGana As Integer
        Dim NbEqGana As String
        Dim NidJugGana As Integer
        Dim NbJugGana As String
        Dim Zona As Int16
        Dim TGolpe As Int16
        Dim RTanto As Int16
        Dim CxGOrigen As Int16
        Dim CyGOrigen As Int16
        Dim CxGResultado As Int16
        Dim CyGResultado As Int16
        Dim NidEqPierde As Integer
        Dim NbEqPierde As String
        Dim NidJugPierde As Integer
        Dim NbJugPierde As String
        ''' <summary>
        ''' Starts as Nothing like any array field and needs a ReDim before use. Copying the
        ''' structure copies only this reference, so the copy and the original then share one array.
        ''' </summary>
        Dim ResServicio() As Int16
        Dim NidEqSube As Integer
        Dim Comentario As String
        Dim ResOri As Integer
        Dim C5 As Int16
    End Structure

	Public Structure STR_URLS
		Dim Id As Integer
		Dim Nombre As String
		Dim url As String
		Dim User As String		'Usuario de la url
		Dim Password As String	'Contraseña para la url
	End Structure

    Public Structure STR_ENVIOS
        ''' <summary>
        ''' Int16 counters top out at 32767.
        ''' </summary>
        Dim NEnviosOK As Int16	  'Enviadas correctamente
        Dim NEnviosMal As Int16	  'No enviados
        Dim HoraUltimo As String	'Hora del último envio
        Dim HoraUltimoMal As String 'Hora del último envio
    End Structure


Public Structure STR_FICHERO_ENVIAR
    Dim Archivo As String
    ''' <summary>
    ''' A new entry has Estado 0, which is ESTADO_ENVIO_LIBRE, because an Int16 field starts at
    ''' zero.
    ''' </summary>
    Dim Estado As Int16
End Structure

    Public Structure STR_IDIOMAS
        Dim Id As Int16
        Dim Descipcion As String
        Dim NombreArchivoM10Xml As String
    End Structure

Public Structure STR_PARAM_GENERAL
    Dim urlDescargaConfig As String
    Dim dirConfig As String
    Dim dirPgm As String
End Structure

End Module
