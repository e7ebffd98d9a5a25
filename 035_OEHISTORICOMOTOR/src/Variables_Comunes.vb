' Module-wide shared state for the whole program: connection objects for ADO, MySQL and ODBC,
' configuration paths, the working mode, session and user details, and fixed code tables for
' sports, competition types, phases, round labels, states and database kinds. Every public field
' is global, so any caller can read or overwrite it, and a value set in one place is seen
' everywhere.
Option Explicit On


Module Variables_Comunes

    ''' <summary>
    ''' One slot of Array_Deportes, holding two strings per sport code.
    ''' </summary>
    Structure tDep
        Dim sDes As String
        Dim sSig As String
    End Structure

    ''' <summary>
    ''' One buffer shared by every query builder, which each overwrite it. Run a built query before
    ''' calling another builder.
    ''' </summary>
    Public sql As String
    Public bdADO As ADOconnection

    'MySQL
    Public bdMySQL As ADODB.Connection
    ''' <summary>
    ''' As a module Boolean this starts False and stays so until other code sets it, independently
    ''' of bdMySQL.
    ''' </summary>
    Public bMySQLAbierta As Boolean

    'ODBC
    ' bdODBC y odbcMySQL son los de Modulos_Connection_String_odbc.
    Public odbcAdapter As System.Data.Odbc.OdbcDataAdapter
    Public odbcACCESS As System.Data.Odbc.OdbcConnection
    ''' <summary>
    ''' Both server fields start as Nothing until assigned, so building paths from them before they
    ''' are set yields an empty prefix.
    ''' </summary>
    Public Unidad_Servidor As String, Maquina_Servidor As String
    Public DirectorioOnline As String

    ''' <summary>
    ''' These paths begin and end with a backslash. For example, DIR_CONFIG &amp; FICHERO_CONFIG
    ''' gives "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml".
    ''' </summary>
    Public Const DIR_DRASARA_HISTORICO As String = "\Drasara\Historicos\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    ''' <summary>
    ''' Holds MODO_TRABAJO_EN_LOCAL or MODO_TRABAJO_EN_SERVIDOR.
    ''' </summary>
    Public iModoTrabajo As Short
    ''' <summary>
    ''' iModoTrabajo starts at 0, which matches neither mode until it is assigned 1 or 2.
    ''' </summary>
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    Public Usuario_Win As String, Maquina As String
    Public bActivate As Boolean, bActivateMain As Boolean
    Public Nivel_Usuario As Short, Nid_Usuario As String, Nom_Usuario As String, Pwd_Usuario As String

    Public User_MySQL As String, str_MySQL As String, SiNo As Integer
    Public DirApp As String

    Public Maquina_Origen_Pgm As String, Maquina_Destino_Pgm As String, Path_Arranque_Pgm As String
    Public RetVal As Integer, sOrigen As String, sDestino As String, sArranque As String, idProceso As Integer

    ''' <summary>
    ''' The highest sport code, equal to the top index of Array_Deportes, so it needs no offset when
    ''' used as an index.
    ''' </summary>
    Public Const DEP_MULTI = 999

    ''' <summary>
    ''' Women's codes mostly add 100 to the men's code and mixed codes add 200. For example, tennis
    ''' is 12, 112 and 212, and motor, rally and Dakar are 11, 111 and 211.
    ''' </summary>
    Public Const DEP_FUT_MAS = 1
    Public Const DEP_FUT_FEM = 101
    Public Const DEP_TENIS_MAS = 12
    Public Const DEP_TENIS_FEM = 112
    Public Const DEP_TENIS_MIX = 212
    Public Const DEP_TENISMESA_MAS = 45
    Public Const DEP_TENISMESA_FEM = 145
    Public Const DEP_TENISMESA_MIX = 245
    Public Const DEP_BAD_MAS = 19
    Public Const DEP_BAD_FEM = 119
    Public Const DEP_BAD_MIX = 219
    Public Const DEP_GOLF_MAS = 14
    Public Const DEP_GOLF_FEM = 114
    Public Const DEP_ATL_MAS = 13
    Public Const DEP_ATL_FEM = 113
    ''' <summary>
    ''' These three codes keep the +100 and +200 steps, but the three variants are different events
    ''' rather than women's and mixed forms.
    ''' </summary>
    Public Const DEP_AUT = 11
    Public Const DEP_RALLY = 111
    Public Const DEP_DAKAR = 211
    Public Const DEP_FUT_JUV_MAS = 16
    Public Const DEP_FUT_JUV_FEM = 116
    ''' <summary>
    ''' Some codes have no +100 partner, for example DEP_MOT 10 and DEP_BC_SRUEDAS 15.
    ''' </summary>
    Public Const DEP_MOT = 10
    Public Const DEP_CIC_MAS = 9
    Public Const DEP_CIC_FEM = 109
    Public Const DEP_FS_MAS = 2
    Public Const DEP_FS_FEM = 102
    Public Const DEP_BC_MAS = 3
    Public Const DEP_BC_FEM = 103
    Public Const DEP_BC_SRUEDAS = 15
    Public Const DEP_BM_MAS = 4
    Public Const DEP_BM_FEM = 104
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

    ''' <summary>
    ''' Bounds 0..999 give 1000 slots, so any sport code up to DEP_MULTI (999) can be used directly
    ''' as the index.
    ''' </summary>
    Public Array_Deportes(999) As tDep

    ''' <summary>
    ''' The values skip 9, going from TIPO_RANKING 8 straight to TIPO_QUINIELA 10. A Short compared
    ''' with these Integer constants widens to Integer, so the equality still holds.
    ''' </summary>
    Public iTipoCompe As Short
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

    Public iTipoFase As Short
    ''' <summary>
    ''' TIPO_FASE_PLAYOFF shares the value 6 with TIPO_PLAYOFF, even though the two belong to
    ''' different lists.
    ''' </summary>
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    Public Const TIPO_FASE_PLAYOFF As Integer = 6

    ''' <summary>
    ''' Both counts start at 0 until set.
    ''' </summary>
    Public iNumeroFases As Short
    Public iNumeroClasi As Short

    ''' <summary>
    ''' Indices run 0..10, which is eleven entries.
    ''' </summary>
    Public Array_Titulos_Fases(10) As String

    ''' <summary>
    ''' From TEXT_PRELIMINAR to TEXT_CONSOLACION there are eleven labels, the same as the slot count
    ''' of Array_Titulos_Fases. The first six are numbered rounds, 1ª to 6ª, not fraction names.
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
    ''' <summary>
    ''' A Short holds every sport code, since the largest is 999, and so can index Array_Deportes
    ''' directly.
    ''' </summary>
    Public CodigoDeporte As Short
    Public NombreDeporte As String

    ''' <summary>
    ''' Indices run 0..101, so ESTADO_COMPE_ANULADO (100) fits as a direct index.
    ''' </summary>
    Public Array_Estados(101) As String
    ''' <summary>
    ''' The states are sparse, 0, 7 and 100, which is why Array_Estados needs at least 101 slots.
    ''' </summary>
    Public Const ESTADO_COMPE_NO_FINALIZADO As Short = 0
    Public Const ESTADO_COMPE_SI_FINALIZADO As Short = 7
    Public Const ESTADO_COMPE_ANULADO As Short = 100


    ''' <summary>
    ''' The kinds run 1 to 4, then jump to 10 for ODBC access.
    ''' </summary>
    Public Const BBDD_ACCESS = 1
    Public Const BBDD_ACCESS97 = 2
    Public Const BBDD_SQLSERVER = 3
    Public Const BBDD_MYSQL = 4
    Public Const BBDD_ACCESS_ODBC = 10
    ''' <summary>
    ''' Declared without As, so its type is Object.
    ''' </summary>
    Public T_LETRAS

End Module
