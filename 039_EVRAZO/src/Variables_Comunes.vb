''' <summary>
''' Holds program-wide state and code tables as public module members, with no methods: database
''' connection objects and database kind codes, server and user details, folder fragments, sport
''' codes, competition and phase type codes, round labels and competition state codes. Members of a
''' Module are shared and reachable by name from anywhere in the project, so each value here is one
''' process-wide copy, and an assignment made by any caller is seen by every other. Array_Deportes
''' and Array_Estados are sized so that the numeric codes declared beside them fit directly as
''' indices.
''' </summary>
Module Variables_Comunes

    ''' <summary>
    ''' A single shared string, so code that builds a statement here and runs it later must not let
    ''' another routine overwrite it in between.
    ''' </summary>
    Public sql As String
    '
    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC = 10
    ''' <summary>
    ''' These connection objects are single shared instances, so opening, closing or replacing one
    ''' from any routine changes it for every other routine that uses it.
    ''' </summary>
    Public bdADO As ADOconnection
    Public bdMySQL As ADODB.Connection
    Public bMySQLAbierta As Boolean
    ' bdODBC y odbcMySQL son los de Modulos_Connection_String_odbc.
    '
    Public odbcAdapter As System.Data.Odbc.OdbcDataAdapter
    '
    Public Unidad_Servidor As String
    Public Maquina_Servidor As String
    Public Maquina_Transmisor As String
    Public DirectorioOnline As String
    ''' <summary>
    ''' Each folder constant starts and ends with a backslash, so a file name can be appended
    ''' directly, e.g. DIR_CONFIG &amp; FICHERO_CONFIG gives
    ''' "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml".
    ''' </summary>
    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' Same value as DIR_DRASARA, so paths built from either constant are identical.
    ''' </summary>
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_CMP = "\Drasara\CMP\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    ''' <summary>
    ''' Expected to hold MODO_TRABAJO_EN_LOCAL (1) or MODO_TRABAJO_EN_SERVIDOR (2). Its default
    ''' before assignment is 0, which matches neither.
    ''' </summary>
    Public iModoTrabajo As Int16
    Public Const MODO_TRABAJO_EN_LOCAL As Int16 = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Int16 = 2
    Public Usuario_Win As String
    Public Maquina As String
    Public bActivate As Boolean
    Public bActivateMain As Boolean
    Public Nivel_Usuario As Int16
    ''' <summary>
    ''' Declared as a field rather than a Const, so its value 100 can be reassigned at run time.
    ''' Comparing it with the Int16 Nivel_Usuario widens the level to Integer.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String
    Public User_MySQL As String
    Public SiNo As Integer
    Public DirApp As String
    Public Maquina_Origen_Pgm As String
    Public Maquina_Destino_Pgm As String
    Public Path_Arranque_Pgm As String
    Public RetVal As Integer
    Public sOrigen As String
    Public sDestino As String
    Public sArranque As String
    Public idProceso As Integer
    '
    '-----
    '
    Public Const DEP_MULTI As Integer = 999
    ''' <summary>
    ''' Sport codes follow one scheme: the women's code is the men's code plus 100 and the mixed
    ''' code is the men's code plus 200, e.g. tennis 12, 112 and 212. DEP_MULTI (999) is the largest
    ''' code and still fits in Array_Deportes.
    ''' </summary>
    Public Const DEP_FUT_MAS As Integer = 1
    Public Const DEP_FUT_FEM As Integer = 101
    Public Const DEP_TENIS_MAS As Integer = 12
    Public Const DEP_TENIS_FEM As Integer = 112
    Public Const DEP_TENIS_MIX As Integer = 212
    Public Const DEP_TENISMESA_MAS As Integer = 45
    Public Const DEP_TENISMESA_FEM As Integer = 145
    Public Const DEP_TENISMESA_MIX As Integer = 245
    Public Const DEP_BAD_MAS As Integer = 19
    Public Const DEP_BAD_FEM As Integer = 119
    Public Const DEP_BAD_MIX As Integer = 219
    Public Const DEP_GOLF_MAS As Integer = 14
    Public Const DEP_GOLF_FEM As Integer = 114
    Public Const DEP_ATL_MAS As Integer = 13
    Public Const DEP_ATL_FEM As Integer = 113
    Public Const DEP_AUT As Integer = 11
    ''' <summary>
    ''' DEP_RALLY and DEP_DAKAR reuse the +100 and +200 offsets on DEP_AUT (11), even though they
    ''' are not women's or mixed variants.
    ''' </summary>
    Public Const DEP_RALLY As Integer = 111
    Public Const DEP_DAKAR As Integer = 211
    Public Const DEP_FUT_JUV_MAS As Integer = 16
    Public Const DEP_FUT_JUV_FEM As Integer = 116
    Public Const DEP_MOT As Integer = 10
    Public Const DEP_CIC_MAS As Integer = 9
    Public Const DEP_CIC_FEM As Integer = 109
    Public Const DEP_FS_MAS As Integer = 2
    Public Const DEP_FS_FEM As Integer = 102
    Public Const DEP_BC_MAS As Integer = 3
    Public Const DEP_BC_FEM As Integer = 103
    ''' <summary>
    ''' Code 15 has no +100 or +200 counterpart.
    ''' </summary>
    Public Const DEP_BC_SRUEDAS As Integer = 15
    Public Const DEP_BM_MAS As Integer = 4
    Public Const DEP_BM_FEM As Integer = 104
    Public Const DEP_VOLEY_MAS As Integer = 5
    Public Const DEP_VOLEY_FEM As Integer = 105
    Public Const DEP_RUGBY_MAS As Integer = 6
    Public Const DEP_RUGBY_FEM As Integer = 106
    Public Const DEP_HOCKEYH_MAS As Integer = 7
    Public Const DEP_HOCKEYH_FEM As Integer = 107
    Public Const DEP_HOCKEYP_MAS As Integer = 8
    Public Const DEP_HOCKEYP_FEM As Integer = 108
    Public Const DEP_WPOLO_MAS As Integer = 17
    Public Const DEP_WPOLO_FEM As Integer = 117
    Public Const DEP_PLAYA_MAS As Integer = 18
    Public Const DEP_PLAYA_FEM As Integer = 118
    Public Const DEP_BEISBOL_MAS As Integer = 20
    Public Const DEP_BEISBOL_FEM As Integer = 120
    Public Const DEP_SOFTBOL_MAS As Integer = 43
    Public Const DEP_SOFTBOL_FEM As Integer = 143
    Public Const DEP_HHIELO_MAS As Integer = 50
    Public Const DEP_HHIELO_FEM As Integer = 150
    Public Const DEP_FA_MAS As Integer = 51
    Public Const DEP_FA_FEM As Integer = 151
    Public Const DEP_PADEL_MAS As Integer = 72
    Public Const DEP_PADEL_FEM As Integer = 172
    Public Const DEP_PADEL_MIX As Integer = 272
    Public Const DEP_FUT_PLAYA_MAS As Integer = 73
    Public Const DEP_FUT_PLAYA_FEM As Integer = 173
    '
    '-----
    ' Tipo de las Competiciones
    '      - 1:Liga
    '      - 2:Eliminatorias
    '      - 3:Amistosos
    '      - 4:NBA
    '      - 5:Fechas
    '      - 6:Playoff
    '      - 7:Etapas
    '      - 8:Ranking
    '      - 10:Quiniela
    '      - 11:Copa Davis
    '-----
    Public iTipoCompe As Int16
    ''' <summary>
    ''' Code 9 is not used, so a loop over 1 to 11 meets a value with no constant.
    ''' </summary>
    Public Const TIPO_LIGA As Integer = 1
    Public Const TIPO_ELIMINATORIAS As Integer = 2
    Public Const TIPO_AMISTOSOS As Integer = 3
    Public Const TIPO_NBA = 4
    Public Const TIPO_FECHAS = 5
    Public Const TIPO_PLAYOFF As Integer = 6
    Public Const TIPO_ETAPAS As Integer = 7
    Public Const TIPO_RANKING As Integer = 8
    Public Const TIPO_QUINIELA As Integer = 10
    Public Const TIPO_COPADAVIS As Integer = 11
    '
    '-----
    ' Tipo de las Fases
    '      - 1:Eliminatorias-1 partido
    '      - 2:Eliminatorias-2 partidos
    '      - 3:Liga
    '      - 6:Playoff
    '-----
    Public iTipoFase As Int16
    ''' <summary>
    ''' Phase codes are a separate numbering from the competition codes: phase league is 3 while
    ''' TIPO_LIGA is 1, and only playoff shares the value 6. Compare iTipoFase only with TIPO_FASE_
    ''' constants.
    ''' </summary>
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    Public Const TIPO_FASE_PLAYOFF As Integer = 6
    Public iNumeroFases As Int16
    Public iNumeroClasi As Int16
    ''' <summary>
    ''' One entry per sport, holding two strings and indexed by the sport code.
    ''' </summary>
    Public Structure tDep
        Public sDes As String
        Public sSig As String
    End Structure
    ''' <summary>
    ''' Upper bound 999 gives indices 0 to 999, covering every DEP_ code including DEP_MULTI.
    ''' </summary>
    Public Array_Deportes(999) As tDep
    '
    Public Array_Titulos_Fases(10) As String
    ''' <summary>
    ''' From the first round to sixteenths, the labels are numbered rounds rather than bracket
    ''' sizes, e.g. TEXT_256AVOS is "2ª Ronda". From TEXT_OCTAVOS on, they are named stages.
    ''' </summary>
    Public Const TEXT_PRELIMINAR As String = "1ª Ronda"
    Public Const TEXT_256AVOS As String = "2ª Ronda"
    Public Const TEXT_128AVOS As String = "3ª Ronda"
    Public Const TEXT_SESENTAICUATROAVOS As String = "4ª Ronda"
    Public Const TEXT_TREINTAIDOSAVOS As String = "5ª Ronda"
    Public Const TEXT_DIECISEISAVOS As String = "6ª Ronda"
    Public Const TEXT_OCTAVOS As String = "Octavos"
    Public Const TEXT_CUARTOS As String = "Cuartos"
    Public Const TEXT_SEMIFINALES As String = "Semifinales"
    Public Const TEXT_FINAL As String = "Final"
    Public Const TEXT_CONSOLACION As String = "Consolacion"
    Public Const TEXT_IDA As String = "Ida"
    Public Const TEXT_VUELTA As String = "Vuelta"
    '
    ' ESTADOS COMPETICION
    ' ---------------------------------------
    Public LineaComandos As String
    Public sFechaHoy As String
    ''' <summary>
    ''' Bounds 0 to 101 cover the state codes 0, 7 and 100 as direct indices.
    ''' </summary>
    Public Array_Estados(101) As String
    Public CodigoDeporte As Int16
    Public NombreDeporte As String
    Public T_LETRAS As Object
    '
    Public Const ESTADO_COMPE_NO_FINALIZADO As Int16 = 0
    ''' <summary>
    ''' These state codes are not consecutive, so code must test for the exact values 0, 7 and 100
    ''' rather than a range.
    ''' </summary>
    Public Const ESTADO_COMPE_SI_FINALIZADO As Int16 = 7
    Public Const ESTADO_COMPE_ANULADO As Int16 = 100
    '
    '-----------------------------------------------------------
    '
    Public frmMenuActivo As Form
    '
End Module
