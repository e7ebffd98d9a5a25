''' <summary>
''' Shared state for the whole program: database handles and type codes, folder path constants, the
''' identity of the user and machine, and the fields through which forms pass results to each other.
''' FrmTvs reads iFormatoProcedencia, which must be set to FORMATO_TVS_GRUPOS or
''' FORMATO_TVS_INDIVIDUALES beforehand, and leaves its choice in ListaTVsSel, ListaIdsTVsSel and
''' sidTvSel.
''' </summary>
Module Globales
    Public LineaComandos As String


    Public Const TIPO_LISTA_COMPETICIONES_CON_TV As Short = 5


    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    Public Const DIR_DRASARA_FLASH As String = "\Drasara\Flash\"
    Public Const DIR_DRASARA_ONLINE As String = "\Drasara\Online\"

    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10

    Public Const PWD_ESTADISTICAS As Integer = 1
    Public Const PWD_DRASARA As Integer = 2
    Public Const PWD_HISTORICO As Integer = 3

    Public bdADO As ADOconnection

    ''' <summary>
    ''' Every query in FrmTvs and Mdl_Funciones runs on this connection, so it must be open before
    ''' any of them is called.
    ''' </summary>
    Public bdMySQL As ADODB.Connection
    Public bMySQLAbierta As Boolean
    Public User_MySQL As String

    Public odbcAdapter As System.Data.Odbc.OdbcDataAdapter

    Public Unidad_Servidor As String
    Public Unidad_Replicas As String

    Public Maquina_Servidor As String
    Public Maquina_Replicas As String

    Public Unidad_OnLine As String
    Public DirectorioOnline As String

    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"

    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"

    Public Unidad_Servidor_Disco As String
    ''' <summary>
    ''' The routines in FrmTvs and Mdl_Funciones each declare their own local sql, which shadows
    ''' this one.
    ''' </summary>
    Public sql As String

    Public iModoTrabajo As Short 'modo de trabajo en la aplicacion
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    Public Usuario_Win As String    'obtiene usuario Windows
    Public Maquina As String        'nombre de la maquina
    Public DirApp As String

    'direcciones en protocolo UNC IP
    Public Maquina_Origen_Pgm As String
    Public Maquina_Destino_Pgm As String

    Public Path_Arranque_Pgm As String

    Public Nivel_Usuario As Short       '0=Administrador, 1=Usuario
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public CodigoDeporte As Int16
    Public Nid_Usuario As String        'nid del usuario
    Public Nom_Usuario As String        'nombre del usuario
    Public Pwd_Usuario As String        'Password del usuario

    Public bActivateMain As Boolean     'dejar o no activada la ventana MDI principal tras invocar apps hijas
    Public sOpcion As String

    ''' <summary>
    ''' Holds the chosen channel names comma-joined, or for a group the group name followed by its
    ''' member names; it is empty after Cancel.
    ''' </summary>
    Public ListaTVsSel As String
    Public ListaIdsTVsSel As String
    ''' <summary>
    ''' Holds one channel or group idTV as text, or is empty when no channel or several channels
    ''' were chosen.
    ''' </summary>
    Public sidTvSel As String

    Public iFormatoProcedencia As Short

    Public Const FORMATO_TVS_GRUPOS As Short = 2000
    Public Const FORMATO_TVS_INDIVIDUALES As Short = 2001

End Module
