' Holds the process-wide state that the modules share: connection objects and their status flags,
' working paths and file names, timing counters and intervals, array sizes, the in-memory service,
' client and transmission tables, and the status, trace and send-type codes. It contains only
' declarations and initializers, no procedures. Module fields are Shared, so one copy exists for
' the whole process. The remote-send module, for example, reads bdMySQL, Maquina, DiscoBase and
' FicheroLog, fills strArchivoEncontrado, and changes elements of arrServicios and
' arrTransmisiones in place.
Imports ADODB
Imports System.Net.Sockets
Imports System.Xml
Imports System.Threading

Module Mdl_Globales

	Public Unidad_Servidor As String

    Public iFormatoProcedencia As Short

    ''' <summary>
    ''' Set to False by the remote-send routines whenever a database command or a file write fails.
    ''' </summary>
    Public bConexionMySql As Boolean
    Public bConexionMySqlTH As Boolean

    Public bPararTransmisiones As Boolean
    ''' <summary>
    ''' Holds one of the MODO_TRABAJO_* values below, 1 or 2.
    ''' </summary>
    Public iModoTrabajo As Short
    Public iModoEjecucion As Short ' Indica si se ejecuta como servicio o como proceso windows
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    '''-------------------------------------------------------------
    ''' BUSQUEDA DEL XML DE CONFIGURACION
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    ''' <summary>
    ''' DIR_CONFIG and DIRECTORIO_CONFIGURACIONES_XML hold the same relative path, which starts and
    ''' ends with a backslash and has no drive.
    ''' </summary>
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"
    Public bSoloClientesConPendientes As Boolean

    ' DIRECTORIO DE CONFIGURACION DE FICHEROS EN XML
    Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "\Drasara\Config\"


    Public Const FICHEROCONFIGURACION_CORREOS As String = "CFG_CARRUSEL_ELVITRA.Xml"


    Public bModoAntiguoTHData As Boolean
    '''-------------------------------------------------------------
    ' VARIABLES DE IDENTIFICACION DEL USUARIO
    Public Maquina As String
    ''' <summary>
    ''' Maquina, just above, is the claim marker that the remote-send module writes into
    ''' Envios_Resultados.HoraUltimoBien, cut to its first 20 characters.
    ''' </summary>
    Public idMaquina As Integer
    Public LineaComandos As String
    Public MaquinaOnline As String
    Public Usuario_Win As String
    Public Nom_Usuario As String
    Public Nid_Usuario As String
    Public Nivel_Usuario As Integer
    Public UsrModif As String
    Public sFechaHoy As String

	Public bdADO As ADOconnection
    Public bdADOTH As ADOconnection

    ''' <summary>
    ''' Connection used by every command in the remote-send module, so it must be open before
    ''' BuscarArchivosRemotos or GetArchivoAEnviar runs. bdMySQLTH, bdADO and bdADOTH are separate
    ''' fields.
    ''' </summary>
    Public bdMySQL As ADODB.Connection
    Public bdMySQLTH As ADODB.Connection

    ' RUTAS
    Public Const DIRECTORIO_LOG As String = "\Drasara\Log\"
    '''-------------------------------------------------------------
    'CONSTANTES DEL TIPO DE BBDD
    Public Const BBDD_ACCESS_2003 As Integer = 1
    ''' <summary>
    ''' These database-type codes are not contiguous: ODBC access is 10, and no code here uses 6 to
    ''' 9.
    ''' </summary>
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5

    Public Const BBDD_ACCESS_ODBC As Integer = 10


    Public DirectorioOnLineElvitra As String
    Public DirectorioOnLineGs As String
    Public DirectorioOnLineDescriptores As String
    Public DirectorioTransmitir As String
    Public MaquinaDondeCogerArchivos As String
    ''' <summary>
    ''' The DEFAULT_DIRECTORIO_* paths below are relative and start with a backslash, so they can
    ''' follow a drive such as this one: "c:" and "\Drasara\Transmitir\" give
    ''' "c:\Drasara\Transmitir\".
    ''' </summary>
    Public Const DEFAULT_MAQUINA_DONDE_COGER_ARCHIVOS As String = "c:"
    Public Const DEFAULT_DIRECTORIO_ONLINE_ELVITRA As String = "\Drasara\Elvitra\Online\"
    Public Const DEFAULT_DIRECTORIO_ONLINE_GS As String = "\Drasara\Online\"
    Public Const DEFAULT_DIRECTORIO_ONLINE_DESCRIPTORES As String = "\Drasara\Transmitir\Desc\"
    Public Const DEFAULT_DIRECTORIO_FICHEROS_A_TRANSMITIR As String = "\Drasara\Transmitir\"
    ''' <summary>
    ''' Unlike the other directory defaults, this one has no trailing backslash, so a name appended
    ''' to it needs its own separator.
    ''' </summary>
    Public Const DEFAULT_DIRECTORIO_THREAD_TRS As String = "\Drasara\Transmitir\THR"

    Public Const DIAS_DE_PERMANENCIA_DE_LOGS_Y_ARCHIVOS As Short = 15  ' Cambio de 5 a 15 llamada de 14/04/2006

    ''' <summary>
    ''' Drive or root prefix for remote-send files: joined with "\Drasara\Transmitir\" and the
    ''' service name, it forms the path that GetArchivoAEnviar writes.
    ''' </summary>
    Public DiscoBase As String
    Public DiscoConfiguracion As String
    Public DirectorioLog As String
    ''' <summary>
    ''' Log file path passed to every WriteLog call in the remote-send module.
    ''' </summary>
    Public FicheroLog As String
    Public Const NOMBRE_FICHEROLOG As String = "SelvaNix.log"

    Public TraceLevel As Short
    Public Const TRACE_BASIC As Short = 0
    Public Const TRACE_EXTENDED As Short = 1

    Public ContadorBusquedas As Integer
    Public ContadorBusquedasEnvioRemotos As Integer
    Public ContadorCambioDia As Integer
    Public IntervaloBusquedaEnviosRemotos As Integer
    Public Const INTERVALO_BUSQUEDAS As Short = 2
    ''' <summary>
    ''' Evaluates to 600.
    ''' </summary>
    Public Const INTERVALO_COMPROBAR_SI_CAMBIO_DIA As Short = 10 * 60
    ''' <summary>
    ''' Evaluates to 180; it is a writable field, not a constant, so its value can be changed at run
    ''' time.
    ''' </summary>
    Public INTERVALO_LENTO_BUSQUEDA_TRANSMISIONES_REMOTAS As Short = 3 * 60
    ''' <summary>
    ''' Equals DIAS_DE_PERMANENCIA_DE_LOGS_Y_ARCHIVOS, which is 15.
    ''' </summary>
    Public Const TIEMPO_ANTIGUEDAD_ARCHIVOS_TRANSMITIR As Integer = DIAS_DE_PERMANENCIA_DE_LOGS_Y_ARCHIVOS
    Public Const TIEMPO_ESPERA_ANTES_REINTENTO As Integer = 60
    ''' <summary>
    ''' Evaluates to 1800.
    ''' </summary>
    Public Const TIEMPO_ENTRE_CORREOS_DE_ERROR As Integer = 30 * 60

    Public Const NUMERO_INICIAL_CLIENTES As Short = 150
    Public Const NUMERO_INICIAL_SERVICIOS As Short = 150
    Public NumeroServiciosActivos As Integer
    Public NumeroClientesActivos As Integer
    Public NumeroClientesConArchivosPendientes As Integer

    ''' <summary>
    ''' Size of the client dimension in use: AnadirAColasTransmisionLosRemotos walks client slots 0
    ''' to NumeroMaximoClientes - 1 of arrTransmisiones.
    ''' </summary>
    Public NumeroMaximoClientes As Integer
    Public NumeroMaximoServicios As Integer
    Public Const INCREMENTO_EN_ARRAYS As Short = 10

    '---------------------------------------------------------------------------------------------------------
    ' ESTRUCTURA DE LOS ARCHIVOS EN LAS DIFERENTES CARPETAS
    '---------------------------------------------------------------------------------------------------------
    Public strArchivoEncontrado As STR_SERVICIO
    ''' <summary>
    ''' strArchivoEncontrado, just above, is one shared scratch record. BuscarArchivosRemotos
    ''' refills it for each row, and AnadirAColasTransmisionLosRemotos reads ClaveArchivo from it,
    ''' so a row must be fully handled before the next one overwrites it.
    ''' </summary>
    Public arrServicios() As STR_SERVICIO
    Public arrClientes() As STR_CLIENTE

    ''' <summary>
    ''' The first index is the client slot and the second is the service index, the same index used
    ''' for arrServicios.
    ''' </summary>
    Public arrTransmisiones(,) As STR__CLIENTES_SERVICIOS

    '---------------------------------------------------------------------------------------------------------
    ' VARIABLES PARA MANTENIMIENTO DE CLIENTES
    '----------------------------------------------------------------------------------------------------------
    ' Objeto de la clase de Acceso a datos

    Public bdCli As ADODB.Connection
    Public adoCli As ADOconnection

    Public Const SERVICIO_TRANSMITIDO As Short = 0      ' Servicio transmitido
    Public Const SERVICIO_PENDIENTE_TRANSMITIR As Short = 1     ' Servicio pendiente de transmitir
    Public Const SERVICIO_RETRASADO_POR_ERROR As Short = 2      ' Servicio retrasado por un error no recuperable
    Public Const SERVICIO_FINALIZADO_POR_REINTENTOS As Short = 3
    ''' <summary>
    ''' Default value of 10 for NumMaxReintentos.
    ''' </summary>
    Public Const DEFAULT_NUM_MAX_REINTENTOS As Short = 10
    Public NumMaxReintentos As Short

    Public Const ESTADO_TRS_TRANSMITIENDO As Short = 2
    ' Estados de los transmisores: ver modulo transmisores
    Public arrayEstados() As String = {"Vacio", "Conectando", "Conectando 2", "Libre", "Transmitiendo", "Cerrando", "Cerrado"}
    ''' <summary>
    ''' arrayEstados, above, maps a code to a display name by position, from 0 "Vacio" to 6
    ''' "Cerrado"; a code outside 0 to 6 throws IndexOutOfRangeException when used as an index.
    ''' </summary>
    Public ESTADO_TRS_LIBRE As Short = 1

    '---------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------
    'LOG ARCHVOS VBS
    '---------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------
    Public Const TIPO_TRACE_ERROR As Short = 0
    ''' <summary>
    ''' Passed as the last argument of WriteLog; the remote-send module logs only with
    ''' TIPO_TRACE_ERROR.
    ''' </summary>
    Public Const TIPO_TRACE_INFO As Short = 1


    'EMAIL
    '=======================================================================
    ' Variables globless y constantesreferente al uso del email
    '-----------------------------------------

    ''Lista de los clientes a los que se envian los correos
    Public strCorreosTo() As STR_MAIL
    ''' <summary>
    ''' Two separate recipient lists of STR_MAIL entries, each entry holding a TIPO_MAIL_* code and
    ''' an address.
    ''' </summary>
    Public strCorreosNocheTo() As STR_MAIL

    Public DirectorioSincronizacion As String

    ''Tipo direccion de correo 1
    Public Const TIPO_MAIL_1 As Short = 1
    'Tipo direccion de correo 2
    Public Const TIPO_MAIL_2 As Short = 2
    'Tipo direccion de correo3
    Public Const TIPO_MAIL_3 As Short = 3

    '---------------------------------------------------------------------------
    'Tipos de envio de archivos
    '---------------------------------------------------------------------------
    Public Const TIPO_ENVIO_FTP As Short = 1
    Public Const TIPO_ENVIO_HTTP As Short = 2
    Public Const TIPO_ENVIO_EMAIL As Short = 3
    Public Const TIPO_ENVIO_SFTP As Short = 4
    Public Const TIPO_ENVIO_HTTP_EVTETIA As Short = 5
    Public Const TIPO_ENVIO_HTTP_WELRODOR As Short = 6

    Public Const boundary As String = "AaB03x"
    Public Const boundary2 As String = "BbC04y"

    Public ListaClientesSeleccionados As String
    Public ListaDireccionesCorreo As String

    '=======================================================================
    ' Variables o tablas de datos
    '-----------------------------------------

    Public Const PROGRAM_NAME As String = "SelvaNix"

    'Structs para el envio por ftp o http
    '---------------------------------------------
    Public Structure DATOS_FTP
        Dim FtpAdd As String
        Dim User As String
        Dim Pwd As String
        Dim Directorio As String
        ''' <summary>
        ''' Port is stored as text, not as a number.
        ''' </summary>
        Dim Port As String
        Dim FtpPassive As Short
        Dim TLS As Short
        Dim iKey As Short
    End Structure
    Public Structure DATOS_HTTP
        Dim Url As String
        Dim User As String
        Dim Pwd As String
    End Structure

    Public Structure STR_ARCHIVO_ENCONTRADO
        ''' <summary>
        ''' Holds a subset of the STR_SERVICIO fields; strArchivoEncontrado is declared as
        ''' STR_SERVICIO, not as this structure.
        ''' </summary>
        Dim Archivo As String
        Dim nbServicio As String
        Dim SiglasServicio As String
        Dim idCompe As Integer
        Dim idLoc As Integer
        Dim idVis As Integer
        Dim idTabla As Integer
    End Structure

    Public Structure STR_CLIENTE
        Dim idCliente As Integer
        Dim Cliente As String
        Dim Estado As Short
        Dim DirectorioTransmision As String
        Dim idTipoProtocolo As Short
        Dim NivelTrace As Short
        Dim bEmailError As Boolean
        Dim EmailErrorAdd As String
        ''' <summary>
        ''' Structures are value types, so assigning an arrClientes element copies these fields, but
        ''' Thread is a class reference, so the copy points at the same object. Each client also
        ''' carries both an FtpData block and an HttpData block.
        ''' </summary>
        Dim Thread As ClassThread
        Dim FtpData As DATOS_FTP
        Dim HttpData As DATOS_HTTP
    End Structure

    Public Structure STR_IDCLIENTE
        Dim indice As Short
        Dim idCliente As Integer
    End Structure

    Public Structure STR_MAIL
        Dim Tipo As Short
        Dim Add As String
    End Structure

    '--------------------------------------------
    'INFORMACION SOBRE EL ARCHIVO
    '--------------------------------------------

    Public Structure STR_SERVICIO
        ''' <summary>
        ''' For remote sends, Archivo and ArchivoCopia are set to the same path under
        ''' DiscoBase\Drasara\Transmitir.
        ''' </summary>
        Dim Archivo As String
        Dim ArchivoCopia As String
        Dim nbServicio As String
        Dim SiglasServicio As String
        ''' <summary>
        ''' Filled from the SSH key of the Servicio code, with PO2 and PO3 rewritten to POP;
        ''' SiglasServicio comes from SS unchanged.
        ''' </summary>
        Dim SiglasServicioEnHeader As String
        ''' <summary>
        ''' For remote sends, idCompe comes from key idC, idTemp from idS, idCompeUnico from idU,
        ''' idDep from idD (as Short), idLoc from idL, idTabla from idT and idVis from idV.
        ''' </summary>
        Dim idCompe As Integer
        Dim idLoc As Integer
        Dim idVis As Integer
        Dim idTabla As Integer
        Dim idCompeUnico As Integer    ' =idRad
        Dim idTemp As Integer        ' =idCompe
        Dim idDep As Short
        ' Datos de coincidencia de carrusel definitivos
        Dim FG As String
        ''' <summary>
        ''' FG and FN come, trimmed, from the FG and FN keys of the Servicio code.
        ''' </summary>
        Dim FN As String
        ''' <summary>
        ''' Id of the file in Envios_Ficheros, taken from the TipoEnvio column;
        ''' AnadirAColasTransmisionLosRemotos copies it into arrServicios.
        ''' </summary>
        Dim ClaveArchivo As String
        ''' <summary>
        ''' For remote sends, filled from the VG field, and ValdeMatchDay from VD.
        ''' </summary>
        Dim ValdeGameId As String
        Dim ValdeMatchDay As String
    End Structure

    '--------------------------------------------------------------
    ' ARRAY DE TRANSMISIONES DE CADA CLIENTE
    '--------------------------------------------------------------
    Public Structure STR__CLIENTES_SERVICIOS
        ''' <summary>
        ''' A value above 0 marks the slot as in use; AnadirAColasTransmisionLosRemotos skips slots
        ''' at 0 or below.
        ''' </summary>
        Dim idServicio As Integer
        Dim idProducto As Integer
        ''' <summary>
        ''' Set to True when a remote send requeues the service for this client.
        ''' </summary>
        Dim bActualizado As Boolean
        ''' <summary>
        ''' Status of this client-service pair, a SERVICIO_* code; a remote send changes 0 to 1 and
        ''' leaves any other value as it is.
        ''' </summary>
        Dim idEstadoTrs As Short
        Dim nReintentos As Short
        Dim SegundosDesdeUltimoIntento As Integer

    End Structure

    '=======================================================================
    ' Tipo del correo a enviar
    '-----------------------------------------


    Public cNombre As String = "Garbeto Sport (ELVITRA ESPAÑA)"
    ''' <summary>
    ''' Writable fields holding 1000 and 1001, not constants.
    ''' </summary>
    Public FORMATO_SEL_CLIENTES As Short = 1000
    Public FORMATO_SEL_CORREOS As Short = 1001

    '-----------------------------------------
    ' Estructura párámetros correo
    '-----------------------------------------

    Public Structure p_correo
        Dim sHost As String
        Dim sCuenta As String
        Dim sUsuario As String
        Dim sPassword As String

    End Structure


    ''' <summary>
    ''' Single shared instance of the mail server settings; its string fields are Nothing until they
    ''' are assigned.
    ''' </summary>
    Public param_Correo As p_correo

End Module
