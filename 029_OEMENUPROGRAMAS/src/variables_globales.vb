Imports System.Data.OleDb
Imports System.Data.Odbc

Module variables_globales     ' MODULO DE VARIABLES GLOBALES DE ENTORNO    E22

    '1. CONFIGURACION GENERAL
    'Constantes - Nombre de directorios
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' Folder constants begin and end with a backslash, so a file name is appended directly, e.g.
    ''' DIR_CONFIG &amp; FICHERO_CONFIG gives "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml".
    ''' </summary>
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    ''' <summary>
    ''' Same path as DIR_CONFIG, so both must be changed together to stay in step.
    ''' </summary>
    Public Const DIR_CONFIGURACION As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Const FICHERO_DOC_CLASIFICACIONES As String = "TiposClasificaciones.rtf"
    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    ''' <summary>
    ''' Same path as DIR_DRASARA but a separate constant, so editing one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    ''' <summary>
    ''' Unlike the other folder constants, this has no leading or trailing backslash, so callers add
    ''' the separators.
    ''' </summary>
    Public Const DIR_TMP As String = "DRASARA\TMP"
    Public DiscoBase As String
    ''' <summary>
    ''' STR_PARAM_GENERAL is a Structure, so a copy taken into a local variable is independent;
    ''' changes must be made on paramGenerales itself.
    ''' </summary>
    Public paramGenerales As STR_PARAM_GENERAL

    Structure STR_PARAM_GENERAL
        Dim urlDescargaConfig As String
        Dim dirConfig As String
        Dim dirPgm As String
        Dim dirPlantillas As String
        Dim Prefijo_IP As String
        Dim subdirIllustratorCS4 As String
    End Structure
    Public bAdobeCCInstalado As Boolean
    'Variables temporales (sql, odbcAdapter, bMySQLAbierta --->  Del original)
    Public sql As String
    Public odbcAdapter As OdbcDataAdapter
    Public bMySQLAbierta As Boolean
    'CONFIGURACION GENERAL    FIN
    '---------------------------------------------------------------------------'

    '---------------------------------------------------------------------------'
    '2. CONFIGURACION DE BBDD
    Public clienteFTP As New Class_FTP
    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10  ' contempla las de acceso 2000/2003 que requiere el VB.... y las de Excel
    ''' <summary>
    ''' Starts at 0, which matches none of the BBDD_ constants until it is set.
    ''' </summary>
    Public iTipo_BBDD As Integer

    ' Para tipo de BBDD_ACCESS (archivos ACCDB) 
    Public Const BBDD_ACCESS_2003 As Integer = 1
    ''' <summary>
    ''' Values 1 and 2 repeat BBDD_ACCESS and BBDD_ACCESS97, so a number alone cannot tell which set
    ''' it came from.
    ''' </summary>
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_ACCESS_2007 As Integer = 5
    'CONFIGURACION DE BBDD    FIN
    '---------------------------------------------------------------------------'

    '---------------------------------------------------------------------------'
    ' 3.  CONFIGURACION DEL USUARIO
    Public iModoTrabajo As Short
    ''' <summary>
    ''' iModoTrabajo also starts at 0, which is neither mode.
    ''' </summary>
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    Public Unidad_Servidor As String

    'Variables relativas al usuario conectado
    Public Maquina As String
    Public Usuario_Win As String
    Public Nivel_Usuario As Short       ' Nivel del Usuario Windows si Win7/Win8 o Nivel asignado si XP/Vista
    Public Nid_Usuario As String    ' NOMBRE ID DEL USUARIO CONECTADO
    Public Nom_Usuario As String    ' NOMBRE REAL DEL USUARIO CONECTADO
    Public Pwd_Usuario As String    ' PWD DEL USUARIO CONECTADO
    ' Variables para la conexion a la BBDD en el Server_Mysql (DNS EXTERNO desde la LAN/CABLE)
    Public User_MySQL As String
    Public str_MySQL As String

    'Directorio de Trabajo
    Public DirApp As String
    ' 4. OTRAS VARIABLES DE PROGRAMAS
    Public Maquina_Origen_Pgm As String, Maquina_Destino_Pgm As String, Maquina_Servidor_Pgm As String
    ''' <summary>
    ''' These are fields, not constants, so they can be reassigned at run time; their values rank 1
    ''' &lt; 99 &lt; 100.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100  ' Nivel de Usuario del Administrador de Sistemas (Desarrollador)
    Public USUARIO_NIVEL_ADMIN As Integer = 99   ' Nivel de Usuario del Administrador de Contenidos (Cliente)
    Public USUARIO_NIVEL_NORMAL As Integer = 1    ' Nivel de Usuario Normal (Suscriptor)

    Public Path_Arranque_Pgm As String, LineaComandos As String
    Public RetVal As Integer
    '-----------------------------------------------------------------------------']

    '-----------------------------------------------------------------------------'
    ' 5.  CONTROL DE PROGRAMA
    Public sOrigen As String, sDestino As String, sDestinoServidor As String, sArranque As String
    Public idProceso As Integer
    Public sParamUser As String
    Public SiNo As Integer

    ' ----------------------------------------------------------------------------'

    ' 7. PARAMETROS DE FECHAS DEL SISTEMA
    Public sFechaHoy As String
    ' 8. PARAMETROS PARA EL ACCESO EN ELVITRA (limitación de la maquina pedefinida con IP)
    Public iMaquinaconVPN As Short


    '-----------------------------------------------------------------------------']
    ' 9. PARAMETROS PARA EL ENVIO DE CORREOS
    'Mensaje a Enviar.
    Public param_Correo As p_correo
    ''' <summary>
    ''' A value type like STR_PARAM_GENERAL, so set fields on param_Correo directly, not on a copy.
    ''' </summary>
    Structure p_correo
        Dim sHost As String
        Dim sCuenta As String
        Dim sUsuario As String
        Dim sPassword As String
    End Structure

    'Controla la visibilidad de los Botones del menú en ejecutable de x32 o x64, para que no de fallos
    Public bX64 As Boolean

    '-----------------------------------------------------------------------------']
    ' 10. Variable Globales para el control de los PROGRAMAS DEL MENU
    Public frmMEN_MDI As frmMenu
    ''' <summary>
    ''' The menu form fields start as Nothing until assigned, so check them before use.
    ''' </summary>
    Public frmMEN_MNTO As frmMenu_MNTO
    Public frmMEN_DTOS As frmMenu_DTOS
    Public frmMEN_RES As frmMenu_RES
    Public frmMEN_BBDD As frmMenu_BBDD
    Public frmMEN_CONSUL As frmMenu_CONSUL
    Public frmMEN_SUMA As frmMenu_SUMA
    Public frmMEN_ELVITRA As frmMenu_ELVITRA
    Public frmMEN_TOOLS As frmMenu_TOOLS
    Public frmMEN_TRANS As frmMenu_TRANS

    Public ContadorTiempo As Integer
    ' 11. Control de las DLL necesarias para el proyecto
    Public array_dlls() As String
End Module
