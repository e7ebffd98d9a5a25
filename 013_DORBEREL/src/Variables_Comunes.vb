' Holds the state shared across the program. This covers the sql text, the ADODB connection
' handles and the ODBC adapter, drive-relative path constants, and user and machine details. It
' also covers the numeric codes for sports, competition types, phases and states. Nothing here
' runs: every field keeps whatever its last writer stored. For example, sql is overwritten by each
' query routine in the Modulos_sql modules.
Imports ADODB
Imports System.IO.File
Imports System.Data.Odbc

Module Variables_Comunes
    ''' <summary>
    ''' Each query routine shown overwrites this before opening its recordset or adapter, so its
    ''' text only holds meaning right after that routine builds it.
    ''' </summary>
    Public sql As String

    ''' <summary>
    ''' Database kind codes run from 1 to 4, then jump to 10 for Access through ODBC.
    ''' </summary>
    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10

    Public bdADO As ADOconnection
    Public bdMySQL As Connection
    Public bdMySQLWriter As Connection
    Public bMySQLAbierta As Boolean

    ' bdODBC and odbcMySQL are declared in Modulos_Connection_String_odbc. odbcMySQL feeds the
    ' OdbcDataAdapter grid fills, while bdMySQL serves the ADODB recordsets. Both must be open
    ' before those routines run.

    Public odbcAdapter As OdbcDataAdapter

    Public Unidad_Servidor As String
    Public Maquina_Servidor As String
    Public Maquina_Transmisor As String
    Public Unidad_Cronicas As String
    Public DirectorioOnline As String
    ''' <summary>
    ''' These paths start with a backslash so they can be appended to a drive. For example "c:"
    ''' &amp; DIRECTORIO_BASES gives "c:\Drasara\BasesDatos\". DIR_DRASARA and
    ''' DIRECTORIO_BASES hold the same value.
    ''' </summary>
    Public Const DIRECTORIO_ONLINE = "\Drasara\Online\"
    Public Const DIR_DRASARA = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_BASES = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_CMP = "\Drasara\CMP\"
    Public Const DIRECTORIO_FLASH = "\Drasara\Flash\"
    Public Const DIR_CONFIG = "\Drasara\Config\"
    Public Const FICHERO_CONFIG = "CFG_MYSQL_CONNECTION.Xml"
    ''' <summary>
    ''' Two working-mode values, 1 and 2, are declared beside iModoTrabajo with the same Short type.
    ''' </summary>
    Public iModoTrabajo As Short
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    Public Usuario_Win As String
    Public Maquina As String

    Public bActivate As Boolean
    Public bActivateMain As Boolean

    Public Nivel_Usuario As Short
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

    ''' <summary>
    ''' 999 is also the upper bound of Array_Deportes, so DEP_MULTI can index that array like any
    ''' single sport code.
    ''' </summary>
    Public Const DEP_MULTI As Integer = 999  'cuando varios deportes

    'MAS
    Public Const DEP_FUT_MAS As Integer = 1
    Public Const DEP_TENIS_MAS As Integer = 12
    Public Const DEP_TENISMESA_MAS As Integer = 45
    Public Const DEP_BAD_MAS As Integer = 19
    Public Const DEP_GOLF_MAS As Integer = 14
    Public Const DEP_ATL_MAS As Integer = 13
    Public Const DEP_AUT As Integer = 11
    ''' <summary>
    ''' DEP_RALLY 111 and DEP_DAKAR 211 are DEP_AUT 11 plus 100 and plus 200, so those offsets alone
    ''' do not mark a women's or mixed code.
    ''' </summary>
    Public Const DEP_RALLY As Integer = 111
    Public Const DEP_DAKAR As Integer = 211
    Public Const DEP_FUT_JUV_MAS As Integer = 16
    Public Const DEP_MOT As Integer = 10
    Public Const DEP_CIC_MAS As Integer = 9
    Public Const DEP_FS_MAS As Integer = 2
    Public Const DEP_BC_MAS As Integer = 3
    Public Const DEP_BC_SRUEDAS As Integer = 15
    Public Const DEP_BM_MAS As Integer = 4
    Public Const DEP_VOLEY_MAS As Integer = 5
    Public Const DEP_RUGBY_MAS As Integer = 6
    Public Const DEP_HOCKEYH_MAS As Integer = 7
    Public Const DEP_HOCKEYP_MAS As Integer = 8
    Public Const DEP_WPOLO_MAS As Integer = 17
    Public Const DEP_PLAYA_MAS As Integer = 18
    Public Const DEP_BEISBOL_MAS As Integer = 20
    Public Const DEP_SOFTBOL_MAS As Integer = 43
    Public Const DEP_HHIELO_MAS As Integer = 50
    Public Const DEP_FA_MAS As Integer = 51
    Public Const DEP_PADEL_MAS As Integer = 72

    Public Const DEP_FUT_PLAYA_MAS As Integer = 73

    '------------------------------------------------------------------------------------------------

    'FEMENINO
    Public Const DEP_FUT_FEM As Integer = 101
    ''' <summary>
    ''' Each women's code is the men's code plus 100. For example, DEP_TENIS_MAS 12 becomes
    ''' DEP_TENIS_FEM 112, and DEP_FUT_PLAYA_MAS 73 becomes DEP_FUT_PLAYA_FEM 173.
    ''' </summary>
    Public Const DEP_TENIS_FEM As Integer = 112
    Public Const DEP_TENISMESA_FEM As Integer = 145
    Public Const DEP_BAD_FEM As Integer = 119
    Public Const DEP_GOLF_FEM As Integer = 114
    Public Const DEP_ATL_FEM As Integer = 113
    Public Const DEP_FUT_JUV_FEM As Integer = 116
    Public Const DEP_CIC_FEM As Integer = 109
    Public Const DEP_FS_FEM As Integer = 102
    Public Const DEP_BC_FEM As Integer = 103
    Public Const DEP_BM_FEM As Integer = 104
    Public Const DEP_VOLEY_FEM As Integer = 105
    Public Const DEP_RUGBY_FEM As Integer = 106
    Public Const DEP_HOCKEYH_FEM As Integer = 107
    Public Const DEP_HOCKEYP_FEM As Integer = 108
    Public Const DEP_WPOLO_FEM As Integer = 117
    Public Const DEP_PLAYA_FEM As Integer = 118
    Public Const DEP_BEISBOL_FEM As Integer = 120
    Public Const DEP_SOFTBOL_FEM As Integer = 143
    Public Const DEP_HHIELO_FEM As Integer = 150
    Public Const DEP_FA_FEM As Integer = 151
    Public Const DEP_PADEL_FEM As Integer = 172

    Public Const DEP_FUT_PLAYA_FEM As Integer = 173

    '-------------------------------------------------------------------------------------------------
    'MIXTO

    Public Const DEP_TENIS_MIX As Integer = 212
    ''' <summary>
    ''' Mixed codes add 200 to the men's code, so DEP_TENISMESA_MAS 45 gives 245 here.
    ''' </summary>
    Public Const DEP_TENISMESA_MIX As Integer = 245
    Public Const DEP_BAD_MIX As Integer = 219
    Public Const DEP_PADEL_MIX As Integer = 272
    '----------------------------------------------------------------------------------------------------



    'Tipo de Competiciones
    Public iTipoCompe As Short
    ''' <summary>
    ''' No type 9 is defined; the list jumps from TIPO_RANKING 8 to TIPO_QUINIELA 10.
    ''' </summary>
    Public Const TIPO_LIGA As Integer = 1
    Public Const TIPO_ELIMINATORIAS As Integer = 2
    Public Const TIPO_AMISTOSOS As Integer = 3
    Public Const TIPO_NBA As Integer = 4
    Public Const TIPO_FECHAS As Integer = 5
    Public Const TIPO_PLAYOFF As Integer = 6
    Public Const TIPO_ETAPAS As Integer = 7
    Public Const TIPO_RANKING As Integer = 8
    Public Const TIPO_QUINIELA As Integer = 10
    Public Const TIPO_COPADAVIS As Integer = 11

    'Tipo de Fases de las Competiciones
    Public iTipoFase As Short
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    ''' <summary>
    ''' TIPO_FASE_PLAYOFF shares the value 6 with TIPO_PLAYOFF, and phase values 4 and 5 are not
    ''' named.
    ''' </summary>
    Public Const TIPO_FASE_PLAYOFF As Integer = 6

    Public iNumeroFases As Short

    Public iNumeroClasi As Short

    ''' <summary>
    ''' The text is a round ordinal, not the bracket size in the constant name. TEXT_256AVOS shows
    ''' "2ª Ronda" and TEXT_DIECISEISAVOS shows "6ª Ronda".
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

    Public LineaComandos As String

    Public sFechaHoy As String
    Public CodigoDeporte As Short
    Public NombreDeporte As String

    ''' <summary>
    ''' One entry per sport with two strings, stored in Array_Deportes.
    ''' </summary>
    Structure tDep
        Dim sDes As String
        Dim sSig As String
    End Structure
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 1000 entries indexed 0 to 999. That is enough
    ''' for every DEP_ code above, the largest being DEP_MULTI.
    ''' </summary>
    Public Array_Deportes(999) As tDep

    ''' <summary>
    ''' Indexes run from 0 to 10, giving eleven titles.
    ''' </summary>
    Public Array_Titulos_Fases(10) As String

    ''' <summary>
    ''' Declared without As, so both are Object and take whatever value is assigned.
    ''' </summary>
    Public T_LETRAS
    Public T_MESES

    ''' <summary>
    ''' Indexes run from 0 to 101, so ESTADO_COMPE_ANULADO 100 can index this array directly.
    ''' </summary>
    Public Array_Estados(101) As String

    ''' <summary>
    ''' Competition states use 0, 7 and 100; the values between them are not named here.
    ''' </summary>
    Public Const ESTADO_COMPE_NO_FINALIZADO As Short = 0
    Public Const ESTADO_COMPE_SI_FINALIZADO As Short = 7
    Public Const ESTADO_COMPE_ANULADO As Short = 100

End Module
