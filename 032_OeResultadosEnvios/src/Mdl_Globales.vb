''' <summary>
''' Holds state shared by the program's modules. It covers configuration paths and file names, the
''' Windows user and machine identity, user level values, the machine, product, client and
''' competition selections with the date range and error-only flag of a search, and a running
''' summary of sent and failed items. Because these are Public module fields, every module sees the
''' same values for the life of the process. Only the constants and the level fields have values set
''' here.
''' </summary>
Module Mdl_Globales

    Public Structure STR_PARAM_GENERAL
        Dim urlDescargaConfig As String
        Dim dirConfig As String
        Dim dirPgm As String
        Dim dirPlantillas As String
        Dim Prefijo_IP As String
    End Structure
    Public paramGenerales As STR_PARAM_GENERAL

    'Parametros para el server
    Public Structure Server_Process_Param
        Dim dir_config As String
        Dim dir_pgm_origen As String
        Dim url_descarga As String
        Dim modo_trabajo As String
        Dim dir_pgm_destino As String
        Dim e_mail As String
    End Structure
    Public strParam As Server_Process_Param



    Public bX64 As Boolean
    Public User_MySQL As String
    Public Unidad_Servidor As String

    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    Public iModoTrabajo As Short


    Public Const DIR_CONFIG As String = "\Drasara\Config\"

    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"
    Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "\Drasara\Config\"
    Public Const FICHEROCONFIGURACION_CORREOS As String = "CFG_CARRUSEL_ELVITRA.Xml"

    ''' <summary>
    ''' Unlike the other folder constants, this one has no leading backslash, so it must follow a
    ''' base that already ends in "\".
    ''' </summary>
    Public Const DIR_TMP As String = "DRASARA\TMP"

    'Datos de usuario del win del PC / servidor
    Public Maquina As String
    Public LineaComandos As String
    Public MaquinaOnline As String
    Public Usuario_Win As String
    Public Nom_Usuario As String
    Public Nid_Usuario As String
    Public Nivel_Usuario As Integer
    ''' <summary>
    ''' These levels are Public fields, not constants, so code can change them at run time.
    ''' Get_Nivel_Usuario returns this developer value or 0.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public USUARIO_NIVEL_ADMIN As Integer = 99
    Public USUARIO_NIVEL_NORMAL As Integer = 1

    'para saber que usuario modifica o da de alta una question o un predictor
    'en el campo UsrModif
    Public UsrModif As String
    Public sFechaHoy As String


    Public Const DIRECTORIO_LOG As String = "\Drasara\Log\"


    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    Public Const BBDD_ACCESS_ODBC As Integer = 10

  
    ''' <summary>
    ''' Log path used by CargarMaquinasChkLst. If it is still Nothing when an error is logged,
    ''' WriteLog fails silently and the line is lost.
    ''' </summary>
    Public FicheroLog As String

    Public MaquinasSel As String
    Public ProductosSel As String
    Public ClientesSel As String
    Public CompeticionesSel As String

    Public FechaDesde As String
    Public HoraDesde As String
    Public FechaHasta As String
    Public HoraHasta As String
    Public bSoloErrores As Boolean

    Public bBusquedaCancelada As Boolean


    Public strResumenResultado As T_RESUMEN_RESULTADOS

    Public Structure T_RESUMEN_RESULTADOS
        ''' <summary>
        ''' The counters are Short, so they cannot go above 32767.
        ''' </summary>
        Dim NOk As Short
        Dim NErr As Short
        Dim HoraUltOK As String
        Dim HoraUltErr As String
        Dim HoraIni As String
        Dim HoraFin As String
        Dim FechaEnvio As String
    End Structure

    Public iFormatoProcedencia As Short
    Public Const FORMATO_RESULTADOS_RESUMEN As Short = 1000
    Public Const FORMATO_RESULTADOS_DETALLE As Short = 1001
    Public Const FORMATO_APP_TRS As Short = 1002
    Public Const FORMATO_APP_IMP As Short = 1003
    Public Const FORMATO_LRM As Short = 1004
    Public Const FORMATO_APP_MENU As Short = 1005
    Public Const FORMATO_ARR_IMP As Short = 1010
    Public Const FORMATO_ARR_TRS As Short = 1011
    Public Const FORMATO_ARR_TENIS As Short = 1012
    Public Const FORMATO_APP_TENIS As Short = 1013
    Public Const FORMATO_TRAER_LOGS As Short = 1014
    Public Const FORMATO_START_PROCESS As Short = 1015
    Public Const FORMATO_ACT_CONFIGURACION As Short = 1016


End Module
