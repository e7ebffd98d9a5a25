Imports System.Data.Odbc

''' <summary>
''' Shared state for the whole program. Each field keeps its type's default (Nothing, 0 or False)
''' until some code assigns it.
''' </summary>
Module Variables_Globales

    '--------------------------------------------------
    '- Generador de Archivos XML
    '--------------------------------------------------
    Public bX64 As Boolean
    Public GeneradorXml_Mysql As OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64


    '-----------------------------------------------------
    '-  ACCESO An los CFG de CONEXION An MYSQL
    '-----------------------------------------------------
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' Paths begin and end with a backslash so they fit between a drive and a file name. "c:" &amp;
    ''' DIR_CONFIG &amp; FICHERO_CONFIG gives "c:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml".
    ''' </summary>
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"

    '-----------------------------------------------------
    '-  RUTAS POR DEFECTO
    '-----------------------------------------------------
    Public Const DIRECTORIO_ONLINE = "\Drasara\Online\"                  '-- Bases de datos 
    ''' <summary>
    ''' Holds the same text as DIR_DRASARA, but changing one does not change the other.
    ''' </summary>
    Public Const DIRECTORIO_BASES = "\Drasara\BasesDatos\"  '-- BASES DE DATOS
    Public Const DIRECTORIO_FLASH = "\Drasara\Flash\"                    '-- FLASH'S

    '-----------------------------------------------------
    '-  Definiciones de las conexiones ODBC
    '-----------------------------------------------------
    Public bdODBC As ODBCconnection
    Public odbcAccess As OdbcConnection
    Public odbcAdapter As OdbcDataAdapter
    ''' <summary>
    ''' Database type codes. The values are not consecutive (4, then 10), so don't treat them as a
    ''' range.
    ''' </summary>
    Public Const BBDD_ACCESS As Integer = 1                         'BASE DE DATOS ACCESS
    Public Const BBDD_ACCESS97 As Integer = 2                       'BASE DE DATOS ACCESS 97
    Public Const BBDD_SQLSERVER As Integer = 3                      'BASE DE DATOS SQL SERVER
    Public Const BBDD_MYSQL As Integer = 4                       'BASE DE DATOS SQL MYSQL
    Public Const BBDD_ACCESS_ODBC As Integer = 10                   'BASE DE DATOS ACCESS VIA ODBC


    '-----------------------------------------------------
    '-  Modo de trabajo (En local o en red)
    '-    En Red  --> Se programan trigger, etc
    '-      En Local --> No se programa ni trigger ni nada parecido
    '-----------------------------------------------------
    Public iModoTrabajo As Short
    ''' <summary>
    ''' iModoTrabajo starts at 0, which matches neither mode until it is set.
    ''' </summary>
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    '-----------------------------------------------------
    '-----------------------------------------------------
    '-  Manejo de los formularios (Id's + Ventana Mdi
    '-----------------------------------------------------
    '-----------------------------------------------------
    '-----------------------------------------------------
    '-  Manejo de los formularios (Id's + Ventana Mdi
    '-----------------------------------------------------
    Public frmMenuActivo As Form
    Public frmQUI_MDI As frmQuiniela
    Public frmQUI_CAL As frmQuiniela_CAL
    Public frmQUI_REC As frmQuiniela_REC

    '----------------------------------------------
    '--- Constantes de Deporte
    '----------------------------------------------
    Public CodigoDeporte As Int16
    Public Const DEP_FUT_MAS As Integer = 1


    '-----------------------------------------------------
    '-  Información del usuario
    '-----------------------------------------------------
    Public Unidad_Servidor As String        '-- Directorio para todas las unidades 
    Public Unidad_OnLine As String
    Public DirectorioOnline As String
    Public Usuario_Win As String
    ''' <summary>
    ''' Compared upper-cased with the names in Maquinas to mark the local machine in the transmitter
    ''' lists.
    ''' </summary>
    Public Maquina As String               'Maquina LOCAL
    Public bActivate As Boolean            'Bandera para controlar cuando la ventana recibe el focus
    Public bActivateMain As Boolean        'Bandera para controlar cuando la ventana recibe el focus

    '-----------------------------------------------------
    '-  Configuracion de la maquina LOCAL
    '       Si bDeportes = True --> Se sacan las imágenes de Softbol y Baloncesto, etc
    '-----------------------------------------------------
    Public bDeportes As Boolean
    Public Maquina_Servidor As String         'Maquina a la que se conecta

    '---------------------------------------------
    '-- Configuración del usuario
    '---------------------------------------------
    Public Nivel_Usuario As Int16
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String
    Public User_Mysql As String

    Public sDescri_ACTIVA As String
    Public sCompe_ACTIVA As String
    Public iCompe_ACTIVA As Integer
    Public sFechaHoy As String


    '-----------------------------------------------------
    '-  Info competicion desplegable
    '-----------------------------------------------------
    Public Structure tCompe
        Public idDeporte As Int16           '-- idDeporte   
        Public idCompe As Int32            '-- idCompe    
        Public nbCompe As String            '-- nbCompe   
        Public nbCompeOficial As String     '-- Nombre oficial    
        Public Temporada As Int16           '-- Temporada 
        Public idTipoCompe As Int16    '-- 1=Liga, 2=Eliminatorias, 3=Amistosos   
        Public idTipoEquipo As Int16  '-- 1=Conjunto,2=Individual, 3=Mixto 
        Public Division As Int16           '--       Division       
        Public NJornadas As Int16           '--   N de jornadas   
        Public idTipoClasificacion As Int16
        '-----------------------------------------------------
        '-- idCompeUnico --> Identificador único de la Competición
        '-----------------------------------------------------
        Public idCompeUnico As Int32
        '-----------------------------------------------
        '-- División Popular --> Campos del Feed ELVITRA
        '-----------------------------------------------
        Public idCompeElvitra As Int32
        Public idSeasonElvitra As Int32
        Public idDirectosElvitra As Int32

        '-----------------------------------------------
        '-- Quiniela
        '-----------------------------------------------
        Public PuntosGanar As Int16
        Public PuntosEmpatar As Int16
        Public PuntosPerder As Int16
    End Structure
    '------------------------------------------------------
    '-- Constantes de situación de la competición
    '------------------------------------------------------
    Public Const ESTADO_COMPE_NO_FINALIZADO As Int16 = 0  '-- La competición no ha finalizado. Se usa para esconder las compes
    ''' <summary>
    ''' tCompe is a structure, so assigning Datos_Compe to another variable copies it. Changes made
    ''' to the copy do not reach the shared value.
    ''' </summary>
    Public Datos_Compe As tCompe
    Public Datos_Compe_Quiniela As tCompe
    ''' <summary>
    ''' tQuiniela is also a structure and is copied on assignment in the same way.
    ''' </summary>
    Public Datos_Jornada_QUI As tQuiniela

    '-----------------------------------------------------
    '-  Constantes de competiciones y enfrentamientos
    '- La constante se repite por seguridad en varios módulos
    '-----------------------------------------------------
    Public Const TIPO_LIGA As Int16 = 1
    Public Const TIPO_ELIMINATORIAS As Int16 = 2
    Public Const TIPO_AMISTOSOS As Int16 = 3
    Public Const TIPO_NBA As Int16 = 4
    Public Const TIPO_FECHAS As Int16 = 5
    Public Const TIPO_PLAYOFF As Int16 = 6
    Public Const TIPO_ETAPAS As Int16 = 7
    Public Const TIPO_ATP_WTA As Int16 = 8
    Public Const TIPO_QUINIELA As Int16 = 10
    Public Const TIPO_COPADAVIS As Int16 = 11

    Public Structure tQuiniela
        Public idJor As Int16
        Public sFecha As String
        Public idEstado As Int16
        Public iActivas As Int16
    End Structure

    ''' <summary>
    ''' These three levels fit in Nivel_Usuario, which is Int16.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Int32 = 100
    Public USUARIO_NIVEL_ADMIN As Int32 = 99
    Public USUARIO_NIVEL_NORMAL As Int32 = 1

    '-- Indica la fila del grid activa
    Public iRowQUI As Int16
    ''' <summary>
    ''' Int16 limits a stored row index to 32767.
    ''' </summary>
    Public iRowCAL As Int16

    Public DirApp As String

    ''' <summary>
    ''' The number is the upper bound, so the array has 12 slots, with indices 0 to 11.
    ''' </summary>
    Public Array_Titulos_Fases(11) As String

    ''' <summary>
    ''' A single As clause covers all four names, so each one is a String.
    ''' </summary>
    Public Maquina_Origen_Pgm, Maquina_Destino_Pgm, Path_Arranque_Pgm, LineaComandos As String

End Module
