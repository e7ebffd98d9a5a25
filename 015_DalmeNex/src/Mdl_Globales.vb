''' <summary>
''' Holds the program-wide state and code tables that the other forms share, plus a few small
''' helpers. Because every member is Public in a Module, there is exactly one copy of each field,
''' and any code can read it or overwrite it. Most of the numeric constants are plain Short or
''' Integer codes, and several groups reuse the same values, so a value only means something next to
''' the variable it is compared with. The helpers do three things: copy the user or computer name
''' into a caller's fixed-size string buffer the way the Win32 calls do, append lines to a daily log
''' under DiscoBase, and pick a drive letter from the machine name.
''' </summary>
Module Mdl_Globales

    ''' <summary>
    ''' Declare without an Ansi or Unicode modifier marshals lpBuffer as an ANSI string, and the
    ''' runtime binds to the kernel32 export named in Alias, not to one called GetUniversalName;
    ''' nSize is passed ByRef so the callee can write a length back.
    ''' </summary>
    Declare Function GetUniversalName Lib "kernel32" Alias "wGetUniversalName" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    ' GetComputerName y GetUserName de kernel32/advapi32, que aquí no existen: dejan el nombre del equipo o
    ' del usuario en lpBuffer terminado en Chr(0) y devuelven 1 (0 si no cabe en nSize), como las de Windows.
    Public Function GetComputerName(ByRef lpBuffer As String, ByRef nSize As Integer) As Integer
        Return NombreEnBuffer(Environment.MachineName, lpBuffer, nSize)
    End Function
    ''' <summary>
    ''' Same path as GetComputerName but with Environment.UserName, which is the account name
    ''' without a domain prefix; Leer_Nombre_Usuario is the caller that unpacks the buffer
    ''' afterwards.
    ''' </summary>
    Public Function GetUserName(ByRef lpBuffer As String, ByRef nSize As Integer) As Integer
        Return NombreEnBuffer(Environment.UserName, lpBuffer, nSize)
    End Function
    ''' <summary>
    ''' Copies sNombre into the start of lpBuffer, puts a NUL right after it, and keeps the rest of
    ''' the old buffer. Example: a 60-character buffer, nSize 60 and the name "ana" give "ana", then
    ''' Chr(0), then characters 5 to 60 of the old buffer, so the total is still 60. nSize becomes 3
    ''' and the function returns 1.
    ''' </summary>
    Private Function NombreEnBuffer(ByVal sNombre As String, ByRef lpBuffer As String, ByRef nSize As Integer) As Integer
        ' The name must be strictly shorter than nSize so the terminator fits. A name of exactly
        ' nSize characters fails, and on failure both lpBuffer and nSize are left unchanged.
        If Len(sNombre) >= nSize Then Return 0
        ' Mid from position Len+2 skips the bytes now covered by the name and the NUL. If lpBuffer
        ' was shorter than that, Mid returns an empty string and the buffer simply grows to fit
        ' the name and terminator.
        lpBuffer = sNombre & vbNullChar & Mid(lpBuffer, Len(sNombre) + 2)
        ' The length written back counts only the name's characters, not the NUL.
        nSize = Len(sNombre)
        Return 1
    End Function
    '
    Public Const DIR_CONFIG = "\Drasara\Config\"
    ''' <summary>
    ''' Same file name as FICHERO_CONFIG_MYSQL further down.
    ''' </summary>
    Public Const FICHERO_CONFIG = "CFG_MYSQL_CONNECTION.Xml"
    Public Const FICHERO_CONFIG_GENERACION_XML = "DEF_00003.Xml"
    '
    Public bX64 As Boolean
    ''' <summary>
    ''' These are fields, not constants, so code can reassign them at run time. Their starting
    ''' values rank normal (1) below admin (99) below developer (100), which lets them be compared
    ''' against Nivel_Usuario.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public USUARIO_NIVEL_ADMIN As Integer = 99
    Public USUARIO_NIVEL_NORMAL As Integer = 1
    Public User_Mysql As String
    '
    Public XmlElvitra As System.Xml.XmlDocument
    Public XmlNL As System.Xml.XmlNodeList
    Public XmlNode As System.Xml.XmlNode
    Public XmlAtt As System.Xml.XmlAttribute
    ''' <summary>
    ''' One writer for the whole program; whoever opens it also has to close it, since nothing in
    ''' this module disposes of it.
    ''' </summary>
    Public streamWriter As System.IO.StreamWriter
    Public Nivel_Usuario As Integer

    ''' <summary>
    ''' The two names differ only by one zero in the numeric part, so check which one a caller means
    ''' before changing either.
    ''' </summary>
    Public Const NOMBRE_FICHERO_CONFIGURACION = "GSP_CNF_00001.Xml"
    Public Const NOMBRE_FICHERO_CONFIGURACION2 = "GSP_CNF_0001.Xml"
    ''' <summary>
    ''' A slash-separated element path, root Configuracion then child ParametrosIni, in the form
    ''' XmlNode.SelectNodes and SelectSingleNode accept.
    ''' </summary>
    Public Const NODO_CONFIGURACION = "Configuracion/ParametrosIni"
    '
    Public urlDescargaConfig As String
    Public urlDescargaPartidos As String
    Public bDescargaHecha As Boolean
    Public FicheroTemporal As String
    '
    Public FicheroTextos As String
    Public FicheroConfiguracion As String
    ''' <summary>
    ''' The old and new text file names differ in how many digits their numeric groups have; the
    ''' same pattern appears in FICHERO_TEXTOS_DEPORTES and its _OLD twin.
    ''' </summary>
    Public Const FICHERO_TEXTOS_OLD = "GS_IDM_0024_0000.Xml"
    Public Const FICHERO_TEXTOS = "GS_IDM_00024_00000.Xml"
    Public FicheroCmp As String
    '-----------------------------------------------------------------------------------------------------------------------------------
    '   CONSTANTES PARA LA SOLO COMENTARIOS Y COMPLETA
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Const TIPO_NARRACION_SOLO_COMENTARIOS = 1
    Public Const TIPO_NARRACION_COMPLETA = 0
    '
    Public ElvitraFormat As Short
    Public GarbetoFormat As Short
    Public Nid_Usuario As String
    Public Nom_Usuario As String

    Public Const TIEMPO_ENVIO_COMETARIOS_MYSQL As Short = 5
    Public ContadorTiempoEnvioComentarios As Integer
    Public UltimoIdMysql As Integer
    '
    Public Structure STR_URLS
        Dim Id As Integer
        Dim Nombre As String
        Dim url As String
        Dim User As String
        Dim Password As String
    End Structure
    '
    Public strURLs() As STR_URLS
    Public UrlActiva As Integer
    Public UrlDescarga As String
    '
    Public strURLsEnvio() As STR_URLS
    Public UrlActivaEnvio As Integer
    Public UrlEnvio As String

    Public strURLsConfig() As STR_URLS
    Public UrlActivaConfig As Integer
    Public UrlConfig As String
    '
    Public szHttpResult As String
    '
    Public Mensaje As String
    ''' <summary>
    ''' LOG_ERR (2) is higher than LOG_INFO (1), so a single NivelTrace value can be compared
    ''' against either level.
    ''' </summary>
    Public NivelTrace As Short
    Public Const LOG_ERR As Short = 2
    Public Const LOG_INFO As Short = 1
    '
    Public Const INDEX_NO_SELECCION = -99999
    '---------------------------------------------------------------------------------------------------------
    '               VARIABLES QUE FIJAN EL IDIOMA Y EL DEPORTE ELEGIDO
    '----------------------------------------------------------------------------------------------------------
    Public sIdiomaElegido As String
    Public sDeporteElegido As String
    Public DeporteElegido As Short
    '
    Public bEntornoPruebas As Integer
    Public bTransmitir As Boolean
    Public bTransmitiendo As Boolean
    Public TimeoutEnvio As Integer
    ''' <summary>
    ''' TIPO_REMOTO is 1 and TIPO_COPIA is 2, so the default value 0 matches neither.
    ''' </summary>
    Public TipoEnvio As Short
    Public Const TIPO_REMOTO As Short = 1
    Public Const TIPO_COPIA As Short = 2
    '
    Public IdiomaNarracion As String
    '
    Public Const FORMATO_CMP = 500
    Public Const FORMATO_DATOS = 501
    '
    Public Const DEP_FUT_MAS As Short = 1
    Public Const DEP_TENIS_MAS As Short = 12
    Public Const DEP_TENIS_FEM As Short = 112
    Public Const DEP_TENIS_MIX As Short = 212
    Public Const DEP_ATL_MAS As Short = 13
    Public Const DEP_ATL_FEM As Short = 113
    Public Const DEP_AUT As Short = 11
    Public Const DEP_RALLY As Short = 111
    Public Const DEP_MOT As Short = 10
    Public Const DEP_CIC_MAS As Short = 9
    Public Const DEP_CIC_FEM As Short = 109
    Public Const DEP_FS_MAS As Short = 2
    Public Const DEP_FS_FEM As Short = 102
    Public Const DEP_BC_MAS As Short = 3
    Public Const DEP_BC_FEM As Short = 103
    Public Const DEP_BM_MAS As Short = 4
    Public Const DEP_BM_FEM As Short = 104
    Public Const DEP_VOL_MAS As Short = 5
    Public Const DEP_VOL_FEM As Short = 105
    Public Const DEP_RUG_MAS As Short = 6
    Public Const DEP_RUG_FEM As Short = 106
    Public Const DEP_HOH_MAS As Short = 7
    Public Const DEP_HOH_FEM As Short = 107
    Public Const DEP_HOP_MAS As Short = 8
    Public Const DEP_HOP_FEM As Short = 108
    Public Const DEP_WAP_MAS As Short = 17
    Public Const DEP_WAP_FEM As Short = 117
    Public Const DEP_VOP_MAS As Short = 18
    Public Const DEP_VOP_FEM As Short = 118
    Public Const DEP_FPL_FEM As Short = 173
    Public Const DEP_FPL_MAS As Short = 73
    '
    Public szMaquina As String
    Public DiscoBase As String
    '
    Public TextosInicio(9) As String
    Public Idioma As Short
    ''' <summary>
    ''' Unsized until ReDim, like MensajesDeportes.
    ''' </summary>
    Public Mensajes() As String
    ''' <summary>
    ''' Also a drive-less path that starts with a backslash, like the other Drasara folder
    ''' constants.
    ''' </summary>
    Public Const DRASARA_BASES_DATOS = "\Drasara\BasesDatos\"
    '
    Public Arb(4) As String
    Public CA(4) As Integer
    '-------------------------------------------------------------------------------------------------------------------------------------------
    '    CONTROL DEL TERMINADOR      ESTAS LINEAS SOLO SE ACTIVARAN CUANDO SE CONSIDERE QUE EL TERMINADOR SE NOS VAYA HA LA M.....
    '-------------------------------------------------------------------------------------------------------------------------------------------
    Public bActivate As Boolean 'Controlará el terminador
    '-------------------------------------------------------------
    Public Const FORMATO_JUGADORES_JUGANDO As Short = 22
    Public Const FORMATO_CINCO_INICIAL As Short = 20
    Public Const FORMATO_CINCO_INI_PARTE As Short = 21
    Public Const FORMATO_CORREGIR_ESTADISTICAS As Short = 33
    '
    Public TiempoPosesion As Integer
    Public TiempoInicial As Integer
    Public TiempoRestante As Integer
    Public TiempoUltimaActualizacion As Short
    '
    Public lNidJug1 As Integer
    Public sNbJug1 As String
    Public lNidJug2 As Integer
    Public sNbJug2 As String
    Public lCodEq1 As Integer
    Public lCodEq2 As Integer
    Public sNbEq1 As String
    Public sNbEq2 As String
    Public iEventoPendiente As Short
    Public iEquipoPendiente As Short
    Public lNidJugadorPendiente As Integer
    Public lNidJugadorSel As Integer
    '
    Public Structure STR_ENVIOS
        Dim NEnviosOK As Short
        Dim NEnviosMal As Short
        Dim HoraUltimo As String
        Dim HoraUltimoMal As String
    End Structure
    '
    Public sEnvios As STR_ENVIOS
    '
    Public Structure STR_FICHERO_ENVIAR
        Dim Archivo As String
        Dim Estado As Short
    End Structure
    ''' <summary>
    ''' LIBRE is 0, the default for a Short field, so an entry just created by ReDim of
    ''' strTransmisiones already counts as free.
    ''' </summary>
    Public Const ESTADO_ENVIO_LIBRE As Short = 0
    Public Const ESTADO_ENVIO_PENDIENTE As Short = 1
    Public Const ESTADO_ENVIO_ENVIANDOSE As Short = 2
    Public Const ESTADO_ENVIO_RETRASADO As Short = 3
    Public IndiceEnvio As Short 'MAXIMO DE ARCHIVOS QUE SE PRODUCEN EN EL EVENTO
    Public NumeroFicherosAEnviar As Short 'Contiene el número de ficheros diferentes que se tienen que enviar hasta que no se halla transmitidos todos en envío no continua
    ''' <summary>
    ''' Unsized until ReDim; each element pairs a path with its sending state.
    ''' </summary>
    Public strTransmisiones() As STR_FICHERO_ENVIAR
    Public ArchivoCarrusel As String
    Public NombreArchivoCarrusel As String
    Public ArchivoXml As String
    Public NombreArchivoXml As String
    Public ArchivoXmlComentarios As String
    Public NombreArchivoXmlComentarios As String
    '
    Public ArchivoXmlElvitra As String
    Public NombreArchivoXmlElvitra As String
    Public ArchivoXmlComentariosElvitra As String
    Public NombreArchivoXmlComentariosElvitra As String
    '
    Public DirectorioOnLine As String
    Public DirectorioCarrusel As String
    Public DirectorioExportar As String
    '
    Public Parte As Short
    Public TParte As Short
    ''' <summary>
    ''' Long (64-bit) counters; the Short time fields below hold at most 32767.
    ''' </summary>
    Public NSgInicioJugada As Long
    Public NSgInicioTrs As Long
    Public JuegoParado As Boolean
    Public TPosesion As Short
    Public NumeroMaximoFaltas As Short


    ''' <summary>
    ''' 22 and 23 are also FORMATO_JUGADORES_JUGANDO and FORMATO_CANASTA_2's neighbours' range in
    ''' the lineup group, so context decides the meaning.
    ''' </summary>
    Public Const EV_SUSPENDE_PARTIDO As Short = 22
    Public Const EV_REANUDA_PARTIDO As Short = 23
    '
    Public EquipoAModificar As Short
    '-------------------------------------------------------------------------------------------------------
    '   VARIABLES PARA LA TELEDETECCIÓN DE "SUSTITUYE CADA CARRUSEL"
    '-------------------------------------------------------------------------------------------------------
    Public bCarrusel As Boolean
    '-------------------------------------------------------------------------------------------------------
    '   CONSTANTES PARA EL ACCESO A LOS FORMATOS
    '-------------------------------------------------------------------------------------------------------
    ' PARA FORMS después de 200
    Public Const FORMATO_CANASTA As Short = 201
    Public Const FORMATO_INFRACCION As Short = 202
    Public Const FORMATO_FALTA As Short = 203
    Public Const FORMATO_LZ As Short = 205
    Public Const FORMATO_FUERA As Short = 207
    Public Const FORMATO_ROBO As Short = 208
    Public Const FORMATO_TAGOTADO As Short = 209
    Public Const FORMATO_TMUERTO As Short = 210
    Public Const FORMATO_FIN_PARTE As Short = 211
    Public Const FORMATO_CAM_POS As Short = 212
    Public Const FORMATO_FALTA_BANQ As Short = 213
    Public Const FORMATO_INICIO_PARTE As Short = 214

    ''' <summary>
    ''' Shot codes 401 to 403 run in the order two, three, one.
    ''' </summary>
    Public Const FORMATO_CANASTA_2 As Short = 401
    Public Const FORMATO_CANASTA_3 As Short = 402
    Public Const FORMATO_CANASTA_1 As Short = 403
    Public Const FORMATO_CORREGIR_CI As Short = 404
    Public Const FORMATO_REVISAR_FALTAS As Short = 600
    Public Const FORMATO_TIEMPOS As Short = 601
    Public Const FORMATO_COMENTARIO As Short = 602
    '
    Public Const NUMERO_TIPO_CANASTA As Short = 3
    Public Const NUMERO_CAUSAS_FUERA As Short = 4
    Public Const NUMERO_CAUSAS_CANASTA2 As Short = 8
    Public Const NUMERO_ORIGEN_CANASTA2 As Short = 3
    Public Const NUMERO_RESULTADOS_LZ As Short = 6
    Public Const NUMERO_CAUSAS_CANASTA3 As Short = 3
    Public Const NUMERO_TIPO_REBOTE As Short = 2
    Public Const NUMERO_TIPO_ATAQUE As Short = 2
    Public Const NUMERO_CAUSAS_INFRACCION As Short = 9
    Public Const NUMERO_CAUSAS_PERSONAL As Short = 10
    Public Const NUMERO_CAUSAS_ROBO As Short = 2
    Public Const NUMERO_PERSONAS_BANQ As Short = 3
    Public Const NUMERO_ORDEN_TIRO_LIBRE As Short = 4
    '
    Public Const COD_ENTRA As Short = 1
    Public Const COD_SALE As Short = 2
    Public Const COD_ANULAR As Short = 10
    '
    Public TiempoParte As Short
    Public TiempoProrroga As Short
    '--------------------------------------
    Public Const TIEMPO_PARTE As Short = 600
    Public Const TIEMPO_PRORROGA As Short = 300
    '--------------------------------------
    Public Const TIEMPO_PARTE_BM As Short = 1800
    Public Const TIEMPO_PRORROGA_BM As Short = 600
    Public NumeroPartes As Short
    Public ActivadoPrimeraVez As Boolean
    Public IDUNICO As Integer
    Public TEMP As Integer
    '
    Public Competicion As String
    Public TipoCompeticion As Short
    Public CodigoCompeticion As Integer
    ''' <summary>
    ''' League types 1, 2, 3 and 6; 4 and 5 are not defined here.
    ''' </summary>
    Public Const TIPO_LIGA As Short = 1
    Public Const TIPO_ELIMINATORIAS As Short = 2
    Public Const TIPO_AMISTOSOS As Short = 3
    Public Const TIPO_PLAYOFF As Short = 6
    Public CapacidadEstadio As Integer
    Public D1 As String
    Public D2 As String
    Public CD1 As Integer
    Public CD2 As Integer
    Public Estadio As String
    Public NidEstadio As Integer
    Public gJornada As Short
    Public gJornadaFase As Short
    Public gCodFase As Short
    Public gFase As String
    Public gGrupo As String
    Public FechaDia As String
    Public IDPartidoCalendario As Integer
    Public FechaPartido As String
    Public HoraPartido As String
    Public TEQ As Short
    Public CON8 As Short
    Public CTVS As String
    ''' <summary>
    ''' Long, whereas IDPartidoCalendario is Integer, so copying one into the other narrows the
    ''' value.
    ''' </summary>
    Public IDPartido As Long
    Public bEncontrado As Boolean
    '
    Public paramGenerales As STR_PARAM_GENERAL
    ''' <summary>
    ''' VB allows paramGenerales above to be declared before this structure, because type
    ''' declarations in a module are resolved independently of their position.
    ''' </summary>
    Public Structure STR_PARAM_GENERAL
        Dim urlDescargaConfig As String
        Dim dirConfig As String
        Dim dirPgm As String
    End Structure
    '
    Public NumeroJugadoresPorEquipo As Short
    Public NumeroSuplentesEquipo As Short
    ''' <summary>
    ''' Basketball and futsal both use 5. NUM_JUGADORES_INDEFINIDO is 0, which is also the default
    ''' of NumeroJugadoresPorEquipo.
    ''' </summary>
    Public Const NUM_JUGADORES_BALONCESTO As Short = 5
    Public Const NUM_JUGADORES_BALONMANO As Short = 7
    Public Const NUM_JUGADORES_FUTBOLSALA As Short = 5
    Public Const NUM_JUGADORES_INDEFINIDO As Short = 0
    '
    Public Const DIRECCION_DERECHA As Short = 1
    Public Const DIRECCION_IZQUIERDA As Short = 0
    ''' <summary>
    ''' An upper bound of 2 gives three slots (0 to 2), enough for both iLocal/iVisitante and
    ''' EQUIPO_LOCAL/EQUIPO_VISITANTE numbering.
    ''' </summary>
    Public Direccion(2) As Short
    Public TCampos(2) As Short
    '
    Public NombreBasePartido As String
    Public NombrePartido As String
    Public FicheroPartido As String
    Public NIDJugadoresNuevos As Integer
    Public TipoPartido As Short
    Public bTransmisionOnLine As Boolean
    Public NombreBD As String
    Public EquipoPosesionAnterior As Short
    ''' <summary>
    ''' The name gives 180 in seconds; TDesdeEnvio is the Short counter that sits next to it.
    ''' </summary>
    Public Const N_SEGUNDOS_ENVIO As Short = 180
    Public TDesdeEnvio As Short
    Public Const NUMERO_CAUSAS_SUPENSION As Short = 12
    Public Const NUMERO_INCIDENCIAS As Short = 11
    '
    Public TTotal As Short
    Public TJugada As Short
    Public NSgOtroDia As Long
    Public NSgDetenido As Long
    Public NSgDetencion As Long
    Public NSgInicio As Long
    Public NSgActual As Long
    Public NSgAnterior As Long
    Public PosesionActiva As Short
    Public CodEstadoPartido As Short
    Public bTimeRunning As Boolean
    Public bDetenido As Boolean
    Public bProrroga As Boolean
    Public bCancelar As Boolean
    Public bPenaltis As Boolean
    Public iJugadorLesionado As Short
    Public iEquipoLesionado As Short
    Public CodigoPartidoCuandoSuspension As Short
    Public TipoNarracion As Short
    '
    Public Const NO_DIRECCION As Short = 33
    '
    Public PartidoComenzado As Boolean
    '
    Public Const ESTADO_SIN_COMENZAR As Short = 0
    Public Const ESTADO_1_CUARTO As Short = 1
    Public Const ESTADO_DESCANSO As Short = 2
    Public Const ESTADO_2_CUARTO As Short = 3
    Public Const ESTADO_3_CUARTO As Short = 4
    Public Const ESTADO_4_CUARTO As Short = 5
    Public Const ESTADO_L_PENALTYS As Short = 6
    Public Const ESTADO_FINALIZADO As Short = 7
    Public Const ESTADO_SUSPENDIDO As Short = 8
    Public Const ESTADO_DETENIDO As Short = 9
    ''' <summary>
    ''' Overtime states follow ESTADO_n_PRRG = 9 + n; for example, the third overtime is 9 + 3 = 12.
    ''' </summary>
    Public Const ESTADO_1_PRRG As Short = 10
    Public Const ESTADO_2_PRRG As Short = 11
    Public Const ESTADO_3_PRRG As Short = 12
    Public Const ESTADO_4_PRRG As Short = 13
    Public Const ESTADO_5_PRRG As Short = 14
    Public Const ESTADO_6_PRRG As Short = 15
    Public Const ESTADO_7_PRRG As Short = 16
    Public Const ESTADO_8_PRRG As Short = 17
    '
    Public Const TIPO_PARTIDO_COMPLETO As Short = 5
    Public Const TIPO_PARTIDO_FLOW As Short = 2
    Public Const TIPO_PARTIDO_INFORESUMEN As Short = 3
    ''' <summary>
    ''' Player status codes step by 10. COD_PND_CAMBIO 20 has the same value as LISTA_JUGANDO, so it
    ''' matters which one a variable is meant to hold.
    ''' </summary>
    Public Const COD_TITULAR As Short = 1
    Public Const COD_RESERVA As Short = 10
    Public Const COD_PND_CAMBIO As Short = 20
    Public Const COD_DESCALIFICADO As Short = 30
    ''' <summary>
    ''' List selectors 20 to 28 and then 30; 29 is not defined.
    ''' </summary>
    Public Const LISTA_JUGANDO As Short = 20
    Public Const LISTA_SUSTITUYENTES As Short = 21
    Public Const LISTA_SUSTITUIDOS As Short = 22
    Public Const LISTA_EXPULSADOS As Short = 23
    Public Const LISTA_LESIONADOS As Short = 24
    Public Const LISTA_RESERVAS As Short = 25
    Public Const LISTA_TODOS_NO_JUGADO As Short = 26
    Public Const LISTA_TODOS As Short = 27
    Public Const LISTA_JUGANDO_Y_JUGADO As Short = 28
    Public Const LISTA_BALONMANO As Short = 30
    '
    Public Const EV_CAMBIO_SALE As Short = 1
    Public Const EV_CAMBIO_ENTRA As Short = 2
    Public Const EV_CORRIGE_CAMBIO_ENTRO As Short = 3
    Public Const EV_CORRIGE_CAMBIO_SALIO As Short = 4
    Public Const EV_CORRIGE_ALINEACION_ENTRA As Short = 5
    Public Const EV_CORRIGE_ALINEACION_SALE As Short = 6
    Public Const EV_EXPULSION As Short = 7
    Public Const EV_CORRIGE_EXPULSION As Short = 8
    '---------------------------------------------------------------------------
    '           CONTROL DE LOS FORMATOS 
    '---------------------------------------------------------------------------
    Public Const FORMATO_CAMBIAR_FUNCION As Short = 100
    Public Const FORMATO_CAMBIAR_DORSAL As Short = 110
    Public Const FORMATO_ELIMINAR_JUGADOR As Short = 120
    Public Const FORMATO_CAMBIAR_DEMARCACION As Short = 130
    Public Const FORMATO_CAMBIAR_NOMBRES As Short = 140
    Public Const FORMATO_CAMBIAR_PUESTO As Short = 150
    Public Const FORMATO_ANADIR_JUGADOR As Short = 160
    Public Const FORMATO_JUGADOR_PORTERO As Short = 170
    Public Const FORMATO_PRORROGA As Short = 180
    Public Const FORMATO_SUSPENSION As Short = 190
    Public Const FORMATO_INCIDENCIAS As Short = 191
    Public Const FORMATO_LESION_JUGADOR As Short = 192
    Public Const FORMATO_ELIMINAR_LPENALTY As Short = 193
    Public Const FORMATO_ELEGIR_CAMPO As Short = 194
    Public Const FORMATO_FUNC_ESPECIAL As Short = 195
    Public Const FORMATO_PONER_MARCADOR As Short = 196
    Public Const FORMATO_CAMBIO_DIRECCION As Short = 197
    Public Const FORMATO_CAMBIO_ESTADO As Short = 198
    Public Const FORMATO_PUNTO_INICIO As Short = 199
    Public Const SELECCIONAR_INICIO As Short = 200
    '-------------------------------------------
    Public Const FRM_ALINEACION_CH_FUNC As Short = 101
    Public Const FRM_ALINEACION_ELIMINAR As Short = 102
    Public Const FRM_ALINEACION_AÑADIR As Short = 104
    '--------------------------------------------
    Public Const FORMATO_TIPO_PARTIDO As Short = 200
    Public Const FORMATO_MENSAJE As Short = 201
    Public Const FORMATO_ROTAR As Short = 202
    Public Const FORMATO_INDUMENTARIA As Short = 203
    Public Const FORMATO_SISTEMA As Short = 204
    Public Const FORMATO_SITIO As Short = 205
    Public Const FORMATO_URL As Short = 206
    Public Const FORMATO_URL_DESCARGAS As Short = 208
    Public Const FORMATO_ARBITRO As Short = 207
    Public Const FORMATO_TIPO_NARRACION As Short = 209
    ''' <summary>
    ''' 1000 fits in Short and clashes with no other FORMATO_* code here.
    ''' </summary>
    Public Const FORMATO_ELEGIR_DEPORTE As Short = 1000
    Public Const FORMATO_ELEGIR_IDIOMA_NARRACION As Short = 210
    '
    ' Códigos de iFormatoProcedencia de los menús de FrmMainFlow: los mismos que abren esos diálogos
    ' en FrmDeportes (160 añadir jugador, 120 eliminar) y los FORMATO_* de arriba.
    Public Const F_MNANADIRJUGADOR As Short = 160
    Public Const F_MNELIMINARJUGADOR As Short = 120
    Public Const F_MNCAMISETAS As Short = FORMATO_INDUMENTARIA
    Public Const F_MNCAMBIOARBITRO As Short = FORMATO_ARBITRO
    ''' <summary>
    ''' 140 and 150 equal FORMATO_CAMBIAR_NOMBRES and FORMATO_CAMBIAR_PUESTO. Only 215 is a value no
    ''' other constant in this module uses.
    ''' </summary>
    Public Const F_MNJUGPORJUG As Short = 140
    Public Const F_MNJUGRESERVA As Short = 150
    Public Const F_MNANDJUGADA_ANDOPCIONAL As Short = 215
    '
    ' Equipos en sEquipos() y Direccion(): 0 local, 1 visitante; sentido de ataque.
    Public Const iLocal As Short = 0
    Public Const iVisitante As Short = 1
    ''' <summary>
    ''' Aliases, so they stay equal to DIRECCION_IZQUIERDA (0) and DIRECCION_DERECHA (1).
    ''' </summary>
    Public Const IZQDCHA As Short = DIRECCION_IZQUIERDA
    Public Const DCHAIZQ As Short = DIRECCION_DERECHA
    '
    ' Jugadas de las teclas de función (RellenarTeclaFuncion): Hch y las opciones C1..C4 de FrmDatos2,
    ' cada una el número de su botón (1, 2, ...); NADA deja el nivel sin marcar.
    Public Const PASE As Short = 21
    Public Const INTENTO As Short = 22
    Public Const FALTA As Short = 23
    Public Const BALON As Short = 24
    Public Const GOLCONTRA As Short = 25
    Public Const SUSTITUCION As Short = 26
    Public Const ARBITRO As Short = 27
    Public Const NADA As Short = 0
    Public Const PRECISO As Short = 1
    Public Const IMPRECISO As Short = 2
    ''' <summary>
    ''' NOPRECISO, IMPRECISO, PASADOR and CORTO are all 2; NOPASADOR and PARADO are 3; FALLO, FUERA
    ''' and INI are 4; POSTE and FALTASACADALINEA are 5. Only the level being filled tells them
    ''' apart.
    ''' </summary>
    Public Const NOPRECISO As Short = 2
    Public Const PASADOR As Short = 2
    Public Const NOPASADOR As Short = 3
    Public Const PARADO As Short = 3
    Public Const CORTO As Short = 2
    Public Const FALLO As Short = 4
    Public Const FUERA As Short = 4
    Public Const POSTE As Short = 5
    Public Const INI As Short = 4
    Public Const FALTASACADALINEA As Short = 5
    Public Const OTROSALIDA As Short = 6
    Public Const ATRAPADO As Short = 7
    '
    Public Enum eDeporte As Short
        Deportes_Baloncesto = 3
        Deportes_Balonmano = 4
        Deportes_BaloncestoNBA = 103
        Deportes_BalonmanoNBA = 104
    End Enum
    ' iFormatoProcedencia de FrmCampoBaloncesto: 194 sitúa los equipos en el campo (PrepararInicio).
    Public Enum eFormato As Short
        Deportes_Adriano = 194
        SacarEquivalenciaGoles = 195
        SacarEquivalenciaTirosLibres = 199
    End Enum
    ' FormatoGrafico: 3015 la portería en 3 x 3 zonas, 3016 el campo.
    Public Enum eFormatoGrafico As Short
        Deportes_RegleteBalonMano_Alt_4Lineas = 3015
    End Enum
    '
    Public DirPuesto As String
    '
    Public Structure STR_EQUIPOS
        Dim lCodEq As Integer
        Dim Nombre As String
        Dim NG As Short
        Dim NGLP As Short
        Dim CorN As String
    End Structure
    '
    Public Structure T_EQUIPOS
        Dim iNidEq As Integer
        Dim Equipo As String
        Dim NPuntos As Short
        Dim NPuntosCuarto As Short
        Dim nGolesP As Short
        Dim Direccion As Short
    End Structure
    '
    Public Structure STR_ARBITROS
        Dim lNid As Integer
        Dim sNombre As String
    End Structure
    '
    Public strEquipos(2) As STR_EQUIPOS
    Public sEquipos(2) As T_EQUIPOS
    '
    Public DirectorioDePartidos As String

    Public DirectorioADO As String

    ''' <summary>
    ''' Upper bound 6, so seven referee entries, indices 0 to 6.
    ''' </summary>
    Public strArbitros(6) As STR_ARBITROS

    ''' <summary>
    ''' Same value as FORMATO_FIN_PARTE.
    ''' </summary>
    Public Const FORMATO_URL_CONFIG As Short = 211
    Public NombreBase As String
    Public Porteros(2) As Short
    Public errorBD As Boolean
    Public ExisteBD As Boolean
    '
    Public NSgJugadosAnteriormente As Long
    '
    Public FormatoGrafico As Short
    Public iFormatoProcedencia As Short
    '
    Public Const CAMBIO_DORSAL_EQUIPO_LOCAL As Short = 0
    Public Const CAMBIO_DORSAL_EQUIPO_VISITANTE As Short = 1
    '
    Public Const CAMBIO_RESERVAS_EQUIPO_LOCAL As Short = 0
    Public Const CAMBIO_RESERVAS_EQUIPO_VISITANTE As Short = 1
    '
    Public Const FORMATO_ALINEACION As Short = 0
    Public Const FORMATO_DOCUMENTAR_LOCAL As Short = 1
    Public Const FORMATO_DOCUMENTAR_VISITANTE As Short = 2
    '
    Public Const FORMATO_REVISAR As Short = 1
    Public Const FORMATO_EDITAR As Short = 2
    Public Const FORMATO_ANADIR As Short = 4
    Public Const FORMATO_ELIMINAR As Short = 3
    Public Const FORMATO_DESHACER_CAMBIO As Short = 6
    Public Const FORMATO_CAMBIO As Short = 7
    '
    Public Const EQUIPO_LOCAL As Short = 1
    Public Const EQUIPO_VISITANTE As Short = 2
    '
    Public iEquipoActivo As Short
    Public iEquipoPosesion As Short
    Public Estado As Short
    Public iInfraccion As Short
    Public bEditando As Boolean
    Public bAnadiendo As Boolean
    '
    Public Const CONST_RESULTADO As Short = 50
    ''' <summary>
    ''' 33 is also NO_DIRECCION and FORMATO_CORREGIR_ESTADISTICAS.
    ''' </summary>
    Public Const ID_EVENTO_INICIO_FIN As Short = 33
    Public Const ID_SUSPENSION_DEFINITIVA As Short = 1
    Public Const ID_SUSPENSION_TEMPORAL As Short = 2
    Public Const ID_INCIDENTES_PUBLICO As Short = 3
    Public Const ID_INCIDENTES_CAMBIO_ARBITRO As Short = 4
    Public Const ID_INCIDENTES_TANGANA As Short = 5
    Public Const EV_INICIO_PARTE As Short = 1
    Public Const EV_FIN_PARTE As Short = 2
    Public Const EV_FIN_PARTIDO As Short = 3
    Public Const EV_INICIO_SPENALTIS As Short = 4
    Public Const EV_FIN_SPENALTIS As Short = 5
    '
    Public Const NMAX_COLUMNAS_COMUNES As Short = 98
    Public Const NMAX_COLUMNAS_SOLO_EQUIPOS As Short = 0
    Public Const NMAX_COLUMNAS_SOLO_JUGADORES As Short = 5
    '
    Public Structure T_JUGADA
        Dim iEqSel As Short
        Dim Hch As Short 'TIPO DE JUGADA
        Dim Jg As String 'NOMBRE DEL JUGADOR ACTIVO
        Dim NIDJg As Integer 'NID DEL JUGADOR ACTIVO
        Dim Eq As String 'NOMBRE DEL EQUIPO 
        Dim CodEq As Integer 'CODIGO DEL EQUIPO ACTIVO
        Dim C1 As Short 'RESULTADO DEL EQUIPO LOCAL
        Dim C2 As Short 'RESULTADO DEL EQUIPO VISITANTE
        Dim C3 As Short 'PUNTOS DEL EQUIPO LOCAL EN EL CUARTO
        Dim C4 As Short 'PUNTOS DEL EQUIPO VISITANTE EN EL CUARTO.Tb el resutlado en P óPL
        Dim C5 As Short 'CUARTO EN DONDE HA SUCEDIDO EL EVENTO
        Dim CX As Short 'TIPO DE TIRO: 1 CORTO,2LARGO,3 TL
        Dim CY As Short 'SI ESTA O NO PRESIONADO
        Dim Direccion As Short 'DIRECCION DEL EQUIPO 1 --> IZQUIERDA  2 --> DERECHA
        Dim JA1 As String 'JUGADOR INVOLUCRADO EN LA JUGADA 1
        Dim NIDJA1 As Integer 'NIDJUGADOR INVOLUCRADO EN LA JUGADA1
        Dim EqA1 As String 'EQUIPO DEL JUGADOR INVOLUCRADO EN LA ACCION 1
        Dim CodEqA1 As Integer 'CODIGO DEL EQUIPO DE LA ACCION 1
        Dim JA2 As String 'JUGADOR INVOLUCRADO EN LA JUGADA 2
        Dim NIDJA2 As Integer 'NIDJUGADOR INVOLUCRADO EN LA JUGADA2
        Dim EqA2 As String 'EQUIPO DEL JUGADOR INVOLUACRADO EN LA ACCION 2
        Dim CodEqA2 As Integer 'CODIGO DEL EQUIPO DE LA ACCION 2
        Dim bNoPelicula As Boolean 'SI ESTA O NO PULSADO EL NO PELICULA
        Dim Comentario As String 'CONTIENE EL COMENTARIO DE LA JUGADA
        Dim nCX As Short 'CONTIENE EL Nº DE OTRO TIPO DE TIRO
        Dim nCY As Short 'CONTIENE EL Nº DE OTRA ACCIÓN PARA EL TIPO DE TIRO ATAQUE
        Dim Zona As Short 'ZONA DEL TIRO
        Dim PX As Short
        Dim PY As Short
        Dim PZ As Short

        Dim UTC As String
        Dim Offset As String
    End Structure
    '
    Public sJugada As T_JUGADA
    '
    Public sJugada2 As T_JUGADA
    '
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '*********     CONSTANTES PUESTAS PARA EL DESARROLLO DEL MODULO DE BALONMANO
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '
    Public Const FORMATO_BM_GOL As Short = 3001
    Public Const FORMATO_BM_LZ As Short = 3002
    Public Const FORMATO_BM_SANCION As Short = 3003
    Public Const FORMATO_BM_CAMBIO As Short = 3004
    Public Const FORMATO_BM_COMENTARIO As Short = 3005
    Public Const FORMATO_BM_INICIO As Short = 3006
    Public Const FORMATO_BM_PER_REC As Short = 3007
    Public Const FORMATO_BM_TMUERTO As Short = 3008
    Public Const FORMATO_BM_APASIVO As Short = 3009
    Public Const FORMATO_BM_MPARCIAL As Short = 3010
    Public Const FORMATO_BM_PENALTY As Short = 3011
    Public Const FORMATO_BM_FIN As Short = 3012
    Public Const FORMATO_BM_INCIDENCIA As Short = 3013
    Public Const FORMATO_BM_TDEFENSA As Short = 3014
    Public Const FORMATO_BALONMANO_PORTERIA As Short = 3015
    Public Const FORMATO_BALONMANO_CAMPO As Short = 3016
    Public Const FORMATO_REVISAR_EXCLUSIONES As Short = 3017
    Public Const FORMATO_BM_LZPENALTIS As Short = 3018
    Public Const FORMATO_REVISAR_GOLES As Short = 3019
    '
    Public Const HCH_BM_GOL As Short = 1
    Public Const HCH_BM_LZ As Short = 2
    Public Const HCH_BM_SAN As Short = 3
    Public Const HCH_BM_CAM As Short = 4
    Public Const HCH_BM_PEN As Short = 5
    Public Const HCH_BM_PER As Short = 7
    Public Const HCH_BM_TM As Short = 8
    Public Const HCH_BM_APV As Short = 9
    Public Const HCH_BM_MPA As Short = 10
    Public Const HCH_BM_COM As Short = 11
    Public Const HCH_BM_TDE As Short = 14
    Public Const HCH_BM_LZPENALTIS As Short = 15

    Public Const HCH_TWEET As Short = 20
    '
    Public Const BM_NUM_TIPO_JUGADA As Short = 8
    Public Const BM_NUM_TIPO_LZ As Short = 9
    Public Const BM_NUM_TIPO_RESULTADOS As Short = 4
    Public Const BM_NUM_TIPO_PROTAGONISTA As Short = 3
    Public Const BM_NUM_TIPO_SANCION As Short = 4
    Public Const BM_NUM_TIPO_PERDIDA As Short = 8
    Public Const BM_NUM_TIPO_TDEF As Short = 7
    Public Const BM_NUM_TIPO_RESULTADOS_PENALTIS As Short = 4
    Public Const BM_NUM_TIPO_PAS As Short = 2
    '
    '------------------------------------------------------------------------------------------------------------------------
    '   DEFINICION DE LA JUGADA PREDEFINIDA
    '------------------------------------------------------------------------------------------------------------------------
    Public Structure J_PREDEFINIDA
        Dim bD As Boolean 'Determina que existe actualmente la jugada predefinida.
        Dim Hch As Short 'Tipo de hecho(gol,sanción,cambio,etc...)
        Dim C1 As Short 'CONTIENE EL TIPO PRINCIPAL(TIROS,OCASIONES, GOLES,FALTAS,AMARILLAS,ROJAS,CORNERS....)
        Dim C2 As Short 'CONTIENE UN DETALLE MAS PREDEFINIDO(CONTRAATAQUE,JUGADA ESTUDIADA, AÉREO, DE CABEZA,LARGO,CORTO....)
        Dim C3 As Short 'CONTIENE DEL DETALLE MAS PREDEFINIDO CAMBIO(LESION,AGOTADO,ESTRATEGICO) TARJETA(AGRESION,PROTESTAS,SIMULACION,ETC....)
        Dim C4 As Short 'CONTIENE EL ORIGEN (PUT,BARRERA,BANDA,CORTA,X,LARGA,ITRF,TL...) TB TIPO SIMPLE EN INCIDENCIAS 
        Dim C5 As Short 'INDICA EN QUE CUARTO O PARTE
    End Structure

    Public sBMDef As J_PREDEFINIDA
    '
    '********************************************************************************************************************************************************
    '********************************************************************************************************************************************************
    '   TEXTOS DE LOS DEPORTES
    '********************************************************************************************************************************************************
    '********************************************************************************************************************************************************
    Public MensajesDeportes() As String
    Public Const FICHERO_TEXTOS_DEPORTES = "GS_IDM_00024_00009.Xml"
    Public Const FICHERO_TEXTOS_DEPORTES_OLD = "GS_IDM_0024_0009.Xml"
    '
    '********************************************************************************************************************************************************
    '********************************************************************************************************************************************************
    '   VARIABLES PARA LA TRANSMISIÓN DEL MODULO DE OTROS DEPORTES
    '********************************************************************************************************************************************************
    '********************************************************************************************************************************************************
    Public D_Parte As Short
    Public D_ML As Short
    Public D_MV As Short
    Public D_MLP As Short
    Public D_MVP As Short
    Public TipoMarcador As Short
    ''' <summary>
    ''' Goals 1, points 2 and sets 3; TipoMarcador starts at 0, which is none of them.
    ''' </summary>
    Public Const MARCADOR_GOLES As Short = 1
    Public Const MARCADOR_PUNTOS As Short = 2
    Public Const MARCADOR_SETS As Short = 3
    '
    '------------------------------------------------------------------------------------------------------
    '---------- Indica que el deporte elegido no es ni FutbolSala y tiene portero (El FS tb utiliza este campo (control Documentare supplmentario) 
    Public OtrDepPortero As Boolean
    '
    Public Const TIEMPO_PARTE_WAP = 480
    Public Const TIEMPO_PRORROGA_WAP = 180
    Public Const NUM_PARTES_WAP = 4

    Public Const TIEMPO_PARTE_RUG = 2400
    Public Const TIEMPO_PRORROGA_RUG = 600
    Public Const NUM_PARTES_RUG = 2

    Public Const TIEMPO_PARTE_FS = 1200
    Public Const TIEMPO_PRORROGA_FS = 300
    Public Const NUM_PARTES_FS = 2

    Public Const TIEMPO_PARTE_FPL = 720
    Public Const TIEMPO_PRORROGA_FPL = 180
    Public Const NUM_PARTES_FPL = 3

    Public Const TIEMPO_PARTE_HOP = 1500
    Public Const TIEMPO_PRORROGA_HOP = 300
    Public Const NUM_PARTES_HOP = 2

    Public Const TIEMPO_PARTE_HOH = 2100
    Public Const TIEMPO_PRORROGA_HOH = 300
    Public Const NUM_PARTES_HOH = 2

    ''' <summary>
    ''' Sets use a part time of 0 and ten parts.
    ''' </summary>
    Public Const TIEMPO_PARTE_SET = 0
    Public Const TIEMPO_PRORROGA_SET = 300
    Public Const NUM_PARTES_SET = 10
    '
    Public Const FORMATO_OTRDEP_COMENTARIO = 1001
    Public Const FORMATO_OTRDEP_GOL = 1002
    '
    Public Const HCH_OTRDEP_COM As Short = 11
    Public Const HCH_OTRDEP_GOL As Short = 111
    Public TiempoOtrosDeportes As Integer
    Public bTransmitirOtrDep As Boolean
    Public bTransmitiendoOtrDep As Boolean

    '-------------------------------------------------------------------------------------
    '               DIRECTORIO Y NOMBRES DE LOS FICHEROS
    '-------------------------------------------------------------------------------------
    Public Const DirConfiguracion = "\Drasara\Config\"
    Public Const DirDescarga = "\Drasara\Descarga\"
    Public Const DirDirecto = "\Drasara\Directo\"
    ''' <summary>
    ''' Unlike the other folders it has no leading backslash, so joining it to a drive needs a
    ''' separator added.
    ''' </summary>
    Public Const DIR_TMP = "Drasara\Tmp"
    Public Const FichCompeticiones = "TCM_09999.Xml"
    Public Const FichClaves = "CFG_CLV.Xml"
    ''' <summary>
    ''' Ends in a slash so a file name can be appended directly.
    ''' </summary>
    Public Const URL_DESCARGA_DEFECTO = "http://203.0.113.10/xmldes/"

    '
    ' --------------------------------------------------
    '   VARIABLES PARA LA PARTE DE FUTBOL
    '   ----------------------------------------------------------------------------------------------------------------------------------
    '       DEFINICION DE ESTRUCTURAS Y CONSTANTES PARA EL FUTBOL
    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Const FPL_NUM_EVENTOS As Short = 6
    Public Const FPL_NUM_TIPOS_ORI_GOL As Short = 5
    Public Const FPL_NUM_TIPOS_ORI_REMATE As Short = 5
    Public Const FPL_NUM_TIPOS_FALTA As Short = 4
    Public Const FPL_NUM_TIPOS_PENALTY As Short = 4
    Public Const FPL_NUM_TIPOS_TARJETA As Short = 3
    Public Const FPL_NUM_CAUSAS_TARJETA As Short = 3
    Public Const FPL_NUM_PARTES_CUERPO As Short = 4
    Public Const FPL_NUM_TIPOS_REMATE As Short = 8
    Public Const FPL_NUM_ZONAS_REMATE As Short = 6
    Public Const FPL_NUM_RESULTADOS_REMATE As Short = 12
    '
    Public Structure EV_FPL
        Dim idEvento As Short
        Dim idEqP As Integer
        Dim idEqC As Integer
        Dim EqP As String
        Dim EqC As String
        Dim idJgP As Integer
        Dim idJgC As Integer
        Dim JgP As String
        Dim JgC As String
        Dim C1 As Short
        Dim C2 As Short
        Dim C3 As Short
        Dim C4 As Short
        Dim C5 As Short
    End Structure

    Public strFpl As EV_FPL
    '
    '   variables de configuración del módulo
    '
    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    Public Const BBDD_ACCESS_ODBC As Integer = 10 'Para tratar las bd del comité
    Public iModoTrabajo As Short
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    Public Const FICHERO_CONFIG_MYSQL = "CFG_MYSQL_CONNECTION.Xml"
    Public Unidad_Servidor As String
    Public Maquina As String
    Public DataBaseSite As String
    Public DiscoLocal As String

     
    '*** DATOS PARA LA GENERACION DE PAM
    '--------------------------------------
    'directorio: configuraciones PAM .Xml --> Buscar en directorio de Instalaciòn 
    Public Const DIRECTORIO_CONFIGURACIONES_XML = "\Drasara\Config\"
    Public Const NOMBRE_BASE_MODELO_PARTIDO = "BaseModeloOtrosDeportes.Mdb"
    '
    Public Const ID_NOTICIA_PARTIDO_DIRECTO = 10000
    Public idTransmisor As Integer
    '
    Sub WriteLog(Texto As String)
        Dim Fecha As String
        Dim NombreFichero As String
        ' Untyped, so it holds an Object boxing the Date that TimeOfDay returns.
        Dim Tiempo
        '
        Fecha = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & Format(My.Computer.Clock.LocalTime.Day, "00")
        Tiempo = TimeOfDay
        ' Writes "c:" into the shared DiscoBase, so every later reader of DiscoBase sees that
        ' fallback too.
        If DiscoBase = "" Then DiscoBase = "c:"
        NombreFichero = (DiscoBase & "\drasara\log\GS_OTR_" & Fecha & ".log")
        ' The folder check and MkDir are outside the Try, so an error creating the folder reaches
        ' the caller.
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then
            MkDir(DiscoBase & "\drasara\log")
        End If
        '
        Try
            ' Uses fixed file number 1, opened and closed within the call. Any exception from
            ' opening, printing or closing is caught and dropped, so a logging failure does not
            ' reach the caller.
            FileOpen(1, NombreFichero, OpenMode.Append)
            PrintLine(1, " ")
            ' Trim converts the time to a string in the current culture's format before the text
            ' is appended.
            PrintLine(1, Trim(Tiempo) + ": " + Texto)
            FileClose(1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills a 60-character buffer through GetUserName and returns the part before the first NUL.
    ''' With the name "ana", InStr finds Chr(0) at 4 and Left returns 3 characters. A name of 60 or
    ''' more characters makes GetUserName return 0, and the result is "".
    ''' </summary>
    Function Leer_Nombre_Usuario() As String
        Dim k As String
        Dim kk As Integer
        ' Any 60-character text serves here; only its length matters, because NombreEnBuffer
        ' overwrites the start and keeps the rest.
        k = "123456789012345678901234567890123456789012345678901234567890"
        kk = 60
        If GetUserName(k, kk) > 0 Then
            Leer_Nombre_Usuario = Left(k, InStr(k, Chr(0)) - 1)
        Else
            Leer_Nombre_Usuario = ""
        End If
    End Function


    ''' <summary>
    ''' Returns "d:" when the machine name contains SERVER in any letter case and "c:" otherwise.
    ''' For example, a machine named app-server01 becomes APP-SERVER01 after UCase, InStr finds a
    ''' match, and the result is "d:".
    ''' </summary>
    Function AdivinaDiscoLocal() As String
        Dim sMaq As String
        sMaq = My.Computer.Name
        If InStr(UCase(sMaq), "SERVER") <> 0 Then
            AdivinaDiscoLocal = "d:"
        Else
            AdivinaDiscoLocal = "c:"
        End If
    End Function

End Module
