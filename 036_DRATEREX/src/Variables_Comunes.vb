''' <summary>
''' Holds the process-wide settings, codes and lookup tables that the rest of the program shares:
''' database kinds, folder paths, working mode, login details, sport and competition codes, round
''' labels and mail settings. A Module's members are shared and reachable from any code in the
''' project without qualification, so every form and routine reads and writes the same single copy.
''' Apart from the constants and the fixed-size arrays, nothing here gets a value, so strings start
''' as Nothing and numbers as zero until other code assigns them.
''' </summary>
Module Variables_Comunes

    Public sql As String

    ' BBDD Antiguas
    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10
    Public Const BBDD_ACCESS_CREATE As Integer = 100

    ' Desarrollador ID
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100

    Public odbcAdapter As System.Data.Odbc.OdbcDataAdapter
    Public odbcAdapter_A As System.Data.Odbc.OdbcDataAdapter
    Public bdODBC As ODBCconnection
    Public bdODBC_A As ODBCconnection
    Public odbcMySQL_A As System.Data.Odbc.OdbcConnection

    ' Unidades de trabajo
    Public Unidad_Servidor As String
    Public Maquina_Servidor As String
    Public Maquina_Transmisor As String
    Public Unidad_OnLine As String
    Public DirectorioOnline As String
    ''' <summary>
    ''' These folder constants begin with a backslash and name no drive, so used alone they resolve
    ''' against the root of the current drive; a drive or server prefix is needed to reach another
    ''' place.
    ''' </summary>
    Public Const DIRECTORIO_ONLINE = "\Drasara\Online\"
    Public Const DIR_DRASARA = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' This has the same text as DIR_DRASARA, so either gives the same folder.
    ''' </summary>
    Public Const DIRECTORIO_BASES = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_CMP = "\Drasara\CMP\"
    Public Const DIRECTORIO_FLASH = "\Drasara\Flash\"
    Public Const DIR_CONFIG = "\Drasara\Config\"
    ''' <summary>
    ''' Joined with DIR_CONFIG this gives "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml".
    ''' </summary>
    Public Const FICHERO_CONFIG = "CFG_MYSQL_CONNECTION.Xml"
    ''' <summary>
    ''' Starts at 0, which matches neither MODO_TRABAJO_EN_LOCAL (1) nor MODO_TRABAJO_EN_SERVIDOR
    ''' (2), so until it is assigned a test against either constant is false.
    ''' </summary>
    Public iModoTrabajo As Int16
    Public Const MODO_TRABAJO_EN_LOCAL As Int16 = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Int16 = 2

    ' Login
    Public Usuario_Win As String
    Public Maquina As String
    Public bActivate As Boolean
    Public bActivateMain As Boolean
    Public Nivel_Usuario As Int16
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String

    ' Usuario y Password de acceso a MySQL.
    Public User_MySQL As String
    Public str_MySQL As String

    Public SiNo As Integer

    Public DirApp As String

    Public Maquina_Origen_Pgm As String
    Public Maquina_Destino_Pgm As String
    Public Path_Arranque_Pgm As String
    Public RetVal As Integer
    Public sOrigen As String
    Public sDestino As String
    Public sArranque As String

    ''' <summary>
    ''' Each slot of Array_Deportes holds one of these string pairs; as a Structure it is copied on
    ''' assignment, so changing a copy leaves the array entry unchanged.
    ''' </summary>
    Structure tDep
        Dim sDes As String
        Dim sSig As String
    End Structure

    ' ***************************** CODIGOS DE DEPORTES PARA GENERAR DEMANDAS ************************************************
    Public Const DEP_MULTI As Integer = 999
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
    ' ***************************** CODIGOS DE DEPORTES PARA GENERAR DEMANDAS ************************************************

    ' Competiciones
    Public iTipoCompe As Int16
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

    ' Fases
    Public iTipoFase As Int16
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    Public Const TIPO_FASE_PLAYOFF As Integer = 6

    Public iNumeroFases As Int16
    Public iNumeroClasi As Int16

    ' Fases Fin de Competición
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

    ' Participación de competiciones
    Public Const TEXT_IDA As String = "Ida"
    Public Const TEXT_VUELTA As String = "Vuelta"

    ''' <summary>
    ''' Bounds of 999 give 1000 entries, 0 to 999, which reach every DEP_ code up to DEP_MULTI;
    ''' Array_Estados has 102 slots, 0 to 101, covering the ESTADO_COMPE_ values 0, 7 and 100.
    ''' </summary>
    Public Array_Deportes(999) As tDep
    Public Array_Estados(101) As String

    ' Array con los títulos de las fases más corrientes
    Public Array_Titulos_Fases(10) As String

    ' Para realizar la llamada a PARTIDOS, ESTADISTICAS, ...
    Public CodigoDeporte As Int16                  ' Este código se debe recibir por parámetro desde fuera del programa
    Public NombreDeporte As String                 ' Este nombre se puede recibir por parámetro desde fuera del programa
    Public LineaComandos As String
    Public sFechaHoy As String
    Public sHoraGRA As String

    Public idProceso As Integer

    ''' <summary>
    ''' With no As clause and no initial value this field is typed Object, so it can later hold an
    ''' array or any other value, and member access on it is resolved at run time.
    ''' </summary>
    Public T_LETRAS


    ' ESTADOS DE LAS COMPETICIONES.
    Public Const ESTADO_COMPE_NO_FINALIZADO As Int16 = 0  ' La competicion todavia no ha finalizado.
    Public Const ESTADO_COMPE_SI_FINALIZADO As Int16 = 7  ' La competicion finalizo.
    Public Const ESTADO_COMPE_ANULADO As Int16 = 100   ' La competicion esta anulada.

    ''' <summary>
    ''' Mail settings kept as one Structure; param_Correo holds its fields inline, so assigning it
    ''' to another variable copies all five strings instead of sharing them.
    ''' </summary>
    Structure p_correo
        Dim sNombre As String
        Dim sHost As String
        Dim sCuenta As String
        Dim sUsuario As String
        Dim sPassword As String
    End Structure

    Public param_Correo As p_correo

End Module
