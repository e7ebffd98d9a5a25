''' <summary>
''' Holds the program-wide state and named codes that other code reads and writes directly:
''' connection objects, drive and machine names for the server, replica and online locations, the
''' work mode, the current sport and competition type, and the user level. Every field is public and
''' mutable, and only the constants and the three user-level fields get values here. The directory
''' constants are paths relative to a drive, not full paths. In most sport families the female code
''' is the male code plus 100, and the mixed code is plus 200: tennis, for example, is 12, 112 and
''' 212.
''' </summary>
Module Variables_Globales
    Public bX64 As Boolean

    Public Nivel_Usuario As Integer

    'Directorios dentro de \Drasara\BasesDatos\
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' Unlike the other directory constants, this one has no trailing backslash, so a file name
    ''' joined to it needs a separator added.
    ''' </summary>
    Public Const DIR_DRASARA_TMP As String = "\Drasara\Tmp"
    Public Const DIR_HISTORICOS As String = "\Drasara\Historicos\"
    Public Const DIR_DRASARA_ACAMBIAR As String = "\Drasara\BasesDatos_ACambiar\"
    Public bMySQLAbierta As Boolean

    Public bdODBC As ODBCconnection
    Public odbcAdapter As Odbc.OdbcDataAdapter

    Public FicheroLogGeneral As String

    Public sql As String

    'Unidad del servidor (en local y en red)
    Public Unidad_Servidor As String
    'Unidad de Replicas (en local y en red) --> en Local coinciden Unidad_Servidor y Unidad_Replicas
    Public Unidad_Replicas As String
    'Maquina en la que esta el servidor
    Public Maquina_Servidor As String
    Public Maquina_Replicas As String

    'Maquina en la que esta Online
    Public Unidad_OnLine As String
    Public DirectorioOnline As String

    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    ''' <summary>
    ''' Same path as DIR_DRASARA.
    ''' </summary>
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"

    'Unidad del Servidor en Disco
    Public Unidad_Servidor_Disco As String

    ''' <summary>
    ''' Holds MODO_TRABAJO_EN_LOCAL (1) or MODO_TRABAJO_EN_SERVIDOR (2). Both the field and the
    ''' constants are Int16, so no conversion is needed.
    ''' </summary>
    Public iModoTrabajo As Int16
    Public Const MODO_TRABAJO_EN_LOCAL As Int16 = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Int16 = 2

    Public iTipoEquipos As Int16
    Public Const TIPO_CLUBS As Int16 = 1
    Public Const TIPO_SELECCIONES As Int16 = 2
    Public Const TIPO_JUGADORES As Int16 = 3

    ''' <summary>
    ''' The database codes are not contiguous (1 to 4, then 10), so a range check or an array index
    ''' built on them would be wrong.
    ''' </summary>
    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10

    Public bActivateMain As Boolean

    Public User_MySQL As String
    Public Maquina As String
    Public Usuario_Win As String

    Public SiNo As Integer

    Public sFechaHoy As String
    Public sHoraHoy As String

    ''' <summary>
    ''' A Visual Basic bound gives the upper index, so this array holds 111 elements, numbered 0 to
    ''' 110.
    ''' </summary>
    Public T_LETRAS_NUM(110) As String
    ''' <summary>
    ''' With no As clause, this field's type is Object.
    ''' </summary>
    Public T_LETRAS

    ''' <summary>
    ''' This field is Int16 while the DEP_ constants are Int32. Comparisons widen without loss, and
    ''' every code shown, up to 999, fits in Int16 on assignment.
    ''' </summary>
    Public CodigoDeporte As Int16
    Public Const DEP_MULTI As Int32 = 999
    Public Const DEP_FUT_MAS As Int32 = 1
    Public Const DEP_FUT_FEM As Int32 = 101
    Public Const DEP_TENIS_MAS As Int32 = 12
    Public Const DEP_TENIS_FEM As Int32 = 112
    Public Const DEP_TENIS_MIX As Int32 = 212
    Public Const DEP_TENISMESA_MAS As Int32 = 45
    Public Const DEP_TENISMESA_FEM As Int32 = 145
    Public Const DEP_TENISMESA_MIX As Int32 = 245
    Public Const DEP_BAD_MAS As Int32 = 19
    Public Const DEP_BAD_FEM As Int32 = 119
    Public Const DEP_BAD_MIX As Int32 = 219
    Public Const DEP_GOLF_MAS As Int32 = 14
    Public Const DEP_GOLF_FEM As Int32 = 114
    Public Const DEP_ATL_MAS As Int32 = 13
    Public Const DEP_ATL_FEM As Int32 = 113
    ''' <summary>
    ''' Motor sport breaks the plus-100 pattern: 11, 111 and 211 are three separate sports, not
    ''' gender variants.
    ''' </summary>
    Public Const DEP_AUT As Int32 = 11
    Public Const DEP_RALLY As Int32 = 111
    Public Const DEP_DAKAR As Int32 = 211
    Public Const DEP_FUT_JUV_MAS As Int32 = 16
    Public Const DEP_FUT_JUV_FEM As Int32 = 116
    Public Const DEP_MOT As Int32 = 10
    Public Const DEP_CIC_MAS As Int32 = 9
    Public Const DEP_CIC_FEM As Int32 = 109
    Public Const DEP_FS_MAS As Int32 = 2
    Public Const DEP_FS_FEM As Int32 = 102
    Public Const DEP_BC_MAS As Int32 = 3
    Public Const DEP_BC_FEM As Int32 = 103
    Public Const DEP_BC_SRUEDAS As Int32 = 15
    Public Const DEP_BM_MAS As Int32 = 4
    Public Const DEP_BM_FEM As Int32 = 104
    Public Const DEP_VOLEY_MAS As Int32 = 5
    Public Const DEP_VOLEY_FEM As Int32 = 105
    Public Const DEP_RUGBY_MAS As Int32 = 6
    Public Const DEP_RUGBY_FEM As Int32 = 106
    Public Const DEP_HOCKEYH_MAS As Int32 = 7
    Public Const DEP_HOCKEYH_FEM As Int32 = 107
    Public Const DEP_HOCKEYP_MAS As Int32 = 8
    Public Const DEP_HOCKEYP_FEM As Int32 = 108
    Public Const DEP_WPOLO_MAS As Int32 = 17
    Public Const DEP_WPOLO_FEM As Int32 = 117
    Public Const DEP_PLAYA_MAS As Int32 = 18
    Public Const DEP_PLAYA_FEM As Int32 = 118
    Public Const DEP_BEISBOL_MAS As Int32 = 20
    Public Const DEP_BEISBOL_FEM As Int32 = 120
    Public Const DEP_SOFTBOL_MAS As Int32 = 43
    Public Const DEP_SOFTBOL_FEM As Int32 = 143
    Public Const DEP_HHIELO_MAS As Int32 = 50
    Public Const DEP_HHIELO_FEM As Int32 = 150
    Public Const DEP_FA_MAS As Int32 = 51
    Public Const DEP_FA_FEM As Int32 = 151
    Public Const DEP_PADEL_MAS As Int32 = 72
    Public Const DEP_PADEL_FEM As Int32 = 172
    Public Const DEP_PADEL_MIX As Int32 = 272
    Public Const DEP_FUT_PLAYA_MAS As Int32 = 73
    Public Const DEP_FUT_PLAYA_FEM As Int32 = 173

    ''' <summary>
    ''' This field is Int16 while the TIPO_ codes are Int32. The codes skip 9, so they cannot be
    ''' treated as a continuous range.
    ''' </summary>
    Public iTipoCompe As Int16
    Public Const TIPO_LIGA As Int32 = 1
    Public Const TIPO_ELIMINATORIAS As Int32 = 2
    Public Const TIPO_AMISTOSOS As Int32 = 3
    Public Const TIPO_NBA As Int32 = 4
    Public Const TIPO_FECHAS As Int32 = 5
    Public Const TIPO_PLAYOFF As Int32 = 6
    Public Const TIPO_ETAPAS As Int32 = 7
    Public Const TIPO_RANKING As Int32 = 8
    Public Const TIPO_QUINIELA As Int32 = 10
    Public Const TIPO_COPADAVIS As Int32 = 11

    ''' <summary>
    ''' The phase codes reuse values from the competition-type set: 1, 2 and 6 appear in both, and
    ''' TIPO_FASE_PLAYOFF equals TIPO_PLAYOFF. A stored number alone does not tell which set it
    ''' belongs to.
    ''' </summary>
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Int32 = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Int32 = 2
    Public Const TIPO_FASE_LIGA As Int32 = 3
    Public Const TIPO_FASE_PLAYOFF As Int32 = 6

    Public sHistorico As String

    ''' <summary>
    ''' These levels are fields, not Const, so any code can change them at run time. Their order
    ''' (100 above 99 above 1) lets a check on Nivel_Usuario be written as a greater-or-equal
    ''' comparison.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public USUARIO_NIVEL_ADMIN As Integer = 99
    Public USUARIO_NIVEL_NORMAL As Integer = 1

    ''' <summary>
    ''' Holds OPC_CAMBIO_LISTAS (1) or OPC_CAMBIO_ACAMBIAR (2).
    ''' </summary>
    Public iProcedencia As Int16
    Public Const OPC_CAMBIO_LISTAS As Int16 = 1
    Public Const OPC_CAMBIO_ACAMBIAR As Int16 = 2
    '10/09/20
    Public NewNbCompe As String
    Public newOpcresultados As Int32 ' '0 --> Boton, 1--> Ficha_Enfr ya abierta
End Module
