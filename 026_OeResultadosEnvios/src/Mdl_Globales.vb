Module Mdl_Globales
    Public Unidad_Servidor As String ' Nombre fisico de la unidad que posee Mirror (w:, x:, y:, z:) en la maquina local
    ''' <summary>
    ''' Holds one of the MODO_TRABAJO constants below.
    ''' </summary>
    Public iModoTrabajo As Short

    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    ' Configuracion
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"


    '-----------------------INI FID-1810-------------------------- 
    'Declaramos las costantes void para el fichero de configción de los correos 
    Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "\Drasara\Config\"
    ''' <summary>
    ''' This is the same folder as DIR_CONFIG. Only the file name differs.
    ''' </summary>
    Public Const FICHEROCONFIGURACION_CORREOS As String = "CFG_CARRUSEL_ELVITRA.Xml"
    '-----------------------FIN FID-1810--------------------------

    ' Parametros extraidos de la linea de comandos
    Public Maquina As String
    Public LineaComandos As String


    ' Varaiables de control de usuario
    Public MaquinaOnline As String
    Public Usuario_Win As String
    Public Nom_Usuario As String
    Public Nid_Usuario As String
    Public Nivel_Usuario As Integer
    Public UsrModif As String
    Public sFechaHoy As String

    'Variables de control de las conexiones a las bases de datos
    Public bdMySQL As ADODB.Connection
    Public bdADO As ADOconnection ' Variable para establecer la conexion con la BBDD en local o en servidor. Y si es Access o Sql Server.

    ' Control de ficheros de errores
    Public Const DIRECTORIO_LOG As String = "\Drasara\Log\"
    Public FicheroLog As String


    ' Tipos de base de datos
    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    Public Const BBDD_ACCESS_ODBC As Integer = 10  ' Si accedemos a la BBDD Access en local por ODBC

    Public MaquinasSel As String
    Public ProductosSel As String
    Public ClientesSel As String
    Public CompeticionesSel As String

    Public FechaDesde As String
    Public HoraDesde As String
    Public FechaHasta As String
    Public HoraHasta As String

    Public bSoloErrores As Boolean

    'creamos esta varaible publica para saber si hemos ejecutado la cancelaciíon de la 
    'búsqueda o no
    Public bBusquedaCancelada As Boolean

    'Tipo de listados
    Public iFormatoProcedencia As Short
    ''' <summary>
    ''' These are the listing format codes held in iFormatoProcedencia. They start at 1000.
    ''' </summary>
    Public Const FORMATO_RESULTADOS_RESUMEN As Short = 1000
    Public Const FORMATO_RESULTADOS_DETALLE As Short = 1001
    Public Const FORMATO_APP_TRS As Short = 1002
    Public Const FORMATO_APP_IMP As Short = 1003


    'Definimos la estructura que nos servir˘ para
    'sacar la informacioon de resultados en el listObjetos
    'e incluso para los resultados de incrustaciones en el proceso de MAX y PAL

    Public Structure T_RESUMEN_RESULTADOS
        ''' <summary>
        ''' The counters are Short, so a count above 32767 overflows.
        ''' </summary>
        Dim NOk As Short
        Dim NErr As Short
        Dim HoraUltOK As String
        Dim HoraUltErr As String
        Dim HoraIni As String
        Dim HoraFin As String
        Dim FechaEnvio As String
    End Structure


    ''' <summary>
    ''' This is a single shared instance, so only one summary is held at a time.
    ''' </summary>
    Public strResumenResultado As T_RESUMEN_RESULTADOS


End Module
