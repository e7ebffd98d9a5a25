Module varibles_Publices
    'Para saber si tengo BBDD ACCESS
    Public bX64 As Boolean
    Public User_MySQL As String

    ''' <summary>
    ''' Sentinel far below any row index. It is outside the Short range (-32768 to 32767), so it
    ''' fits only Integer fields, not the Short row fields below.
    ''' </summary>
    Public Const INDEX_NO_SELECCION As Integer = -99999

    ''' <summary>
    ''' Each export in Modulos_Xml creates it at the start and sets it back to Nothing at the end,
    ''' so outside those calls it is Nothing.
    ''' </summary>
    Public OE_DLL_XML_MYSQL As OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
    Public sqlTmp As String

    Public Const PWD_ESTADISTICAS As Integer = 1
    Public Const PWD_DRASARA As Integer = 2
    Public Const PWD_HISTORICO As Integer = 3

    'Para controlar las conexiones mediante ODBC y su correspondiente adaptardor, para Access
    Public bdODBC As ODBCconnection 'ado de definicion de conexion a Mysql
    Public odbcAdapter As Odbc.OdbcDataAdapter

    'Paths de configuracion de la aplicacion    
    Public Unidad_Servidor As String
    Public Unidad_Replicas As String
    Public Maquina_Servidor As String
    Public Maquina_Replicas As String
    Public Maquina_Transmisor As String
    Public Unidad_OnLine As String
    Public Unidad_Carrusel As String
    ''' <summary>
    ''' The exports pass this variable as the online directory, not the constant DIRECTORIO_ONLINE.
    ''' </summary>
    Public DirectorioOnline As String

    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    Public Const DIRECTORIO_INFO As String = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' The exports in Modulos_Xml write "\Drasara\Flash\" as a literal, so changing this constant
    ''' does not move their output.
    ''' </summary>
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Unidad_Servidor_Disco As String
    ''' <summary>
    ''' Starts at 0, which matches neither MODO_TRABAJO_ value until assigned.
    ''' </summary>
    Public iModoTrabajo As Short

    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    Public Usuario_Win As String
    Public Maquina As String

    'Variables para activacion de temporada, equipos y competicion para estadisticas
    Public bActivate As Boolean
    Public bActivateMain As Boolean                     'Para controlar que no entro dos veces
    Public bDeportes As Boolean
    Public sDescri_ACTIVA As String      'Descri compe_ACTIVA
    Public sCompe_ACTIVA As String      'Descri compe_ACTIVA
    Public iCompe_ACTIVA As Integer     'Codigo compe_ACTIVA
    Public iJor As Short                'Jornada_ACTIVA
    Public iFas As Short                'Fase_ACTIVA

    Public idCalTV As Long          'Para transmisiones por TV

    'Gestion de usuarios
    Public Nivel_Usuario As Short
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String

    'Fecha del sistema
    Public sFechaHoy As String

    'CODIGO DE LOS DEPORTES
    Public CodigoDeporte As Short

    'COLOR DE LETRAS DE LOS GRIDS
    Public T_LETRAS As Object

    'Formulario activo para carrusel
    Public frmMenuActivo As Windows.Forms.Form

    'Fecha por defecto que incia el carrusel
    Public sFechaCarrusel As String

    'Procedencia de las consultas, si de carrusel o de  la gestion ded resultados
    Public iProcedencia As Short
    Public Const OPC_FORM_MDI As Short = 1
    Public Const OPC_FORM_CHILD As Short = 2

    Public Const OPC_BBDD_GRAL As Integer = 10
    Public Const OPC_BBDD_COMP As Integer = 11
    Public Const OPC_SERVICIOS_CLI_MASTER As Integer = 21
    Public Const OPC_SERVICIOS_CLI_ENVIOS As Integer = 22
    Public Const OPC_SERVICIOS_SER As Integer = 23

    'Para las ventanas de estadisticas
    '----------------------------------------------------------------------------------------------
    'Para saber que tipo de cambio traer en el evento roy click de ventana de cambios
    Public iTipoCambio As Short

    ''' <summary>
    ''' Values 21 to 23 repeat the numbers of OPC_SERVICIOS_, so compare a field only with its own
    ''' set.
    ''' </summary>
    Public Const TIPO_CAMBIO_FECHAS As Integer = 21
    Public Const TIPO_CAMBIO_VUELTA As Integer = 22
    Public Const TIPO_CAMBIO_DUPLICAR As Integer = 23
    Public Const TIPO_CAMBIO_JORNADA As Integer = 24

    Public iTipoEstadisticas As Short
    Public Const TIPO_EST_PARTIDO As Integer = 2
    Public Const TIPO_EST_GENERAL As Integer = 1

    'Cargar datos del grid
    Public iRowCambio As Short

    'Para preguntar si cerrar sesion o no
    Public SiNo As Integer

    'Fila del DGV de competiciones
    Public iRowCompe As Short

    'Para gridView de departamento
    Public iRowDep As Short

    'Fila del DGV de TV
    Public iRowTrans As Short

    'Datos de la ventana davis.
    Public iFase_Davis As Short
    Public sPaisL_Davis As String
    Public sPaisV_Davis As String
    Public sPaisL_Davis_OK As String
    Public sPaisV_Davis_OK As String
    Public sEquipoL_Davis As String
    Public sEquipoV_Davis As String
    Public iCodigoL_Davis As Integer
    Public iCodigoV_Davis As Integer
    Public idCal_Davis As Integer
    Public iOrden_Davis As Integer
    Public iIdCalPru As Integer
    Public sPais_Estadio_Davis As String

    'Para las ventanas de estadisticas
    Public iRowPartido As Short

    'Para la ventana de resultados
    Public iAge As Short
    Public iClf As Short
    Public iRes As Short

    'Para los carruseles sacar los programas a salir
    Public iCrr As Short

    'VARIABLES GENERICAS DE COMPETICIONES
    Public Const DEP_MULTI As Integer = 999 'Para marcar las tablas que no son ni Futbol, ni Tenis
    ''' <summary>
    ''' Written 01 but is the integer 1.
    ''' </summary>
    Public Const DEP_FUT_MAS As Integer = 01 'Seran las filas de Futbol en dicha tabla
    Public Const DEP_FUT_FEM As Integer = 101 'Seran las filas de Futbol en dicha tabla
    Public Const DEP_TENIS_MAS As Integer = 12 'Seran las filas de Tenis en dicha tabla
    Public Const DEP_TENIS_FEM As Integer = 112 'Seran las filas de Tenis en dicha tabla
    Public Const DEP_TENIS_MIX As Integer = 212 'Seran las filas de Tenis en dicha tabla
    Public Const DEP_TENISMESA_MAS As Integer = 45 'Seran las filas de Tenis en dicha tabla
    Public Const DEP_TENISMESA_FEM As Integer = 145 'Seran las filas de Tenis en dicha tabla
    Public Const DEP_TENISMESA_MIX As Integer = 245 'Seran las filas de Tenis en dicha tabla
    Public Const DEP_GOLF_MAS As Integer = 14 'Seran las filas de Golf en dicha tabla
    Public Const DEP_GOLF_FEM As Integer = 114 'Seran las filas de Golf en dicha tabla
    Public Const DEP_ATL_MAS As Integer = 13 'Seran las filas de Atletismo en dicha tabla
    Public Const DEP_ATL_FEM As Integer = 113 'Seran las filas de Atletismo en dicha tabla
    Public Const DEP_AUT As Integer = 11 'Seran las filas de Automovilismo en dicha tabla
    Public Const DEP_RALLY As Integer = 111 'Seran las filas de Automovilismo en dicha tabla
    Public Const DEP_DAKAR As Integer = 211 'Seran las filas de Automovilismo en dicha tabla
    Public CONST DEP_FUT_JUV_MAS As Integer =  16 'Seran las filas de Futbol en dicha tabla
    Public CONST DEP_FUT_JUV_FEM As Integer = 116 'Seran las filas de Futbol en dicha tabla
    Public Const DEP_MOT As Integer = 10
    Public Const DEP_CIC_MAS As Integer = 9
    Public Const DEP_CIC_FEM As Integer = 109
    Public Const DEP_FS_MAS As Integer = 2
    Public Const DEP_FS_FEM As Integer = 102
    Public Const DEP_BC_MAS As Integer = 3
    Public Const DEP_BC_FEM As Integer = 103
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

    'Tipos de competcione 1Liga, 2-Eliminatorias,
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

    'Fases en las eliminatorias
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    ''' <summary>
    ''' Same value as TIPO_PLAYOFF.
    ''' </summary>
    Public Const TIPO_FASE_PLAYOFF As Integer = 6

    'Clubs / selecciones
    Public iTipoEquipos As Short
    Public Const TIPO_CLUBS As Short = 1
    Public Const TIPO_SELECCIONES As Short = 2

    'Numero de jornadas y divisiones
    Public iJornadasCompe As Short
    Public iDivisionCompe As Short

    Public sFecIniCompe As String
    Public sFecFinCompe As String

    'Numero de partidos jugados
    Public NumeroPartidosJugados As Integer

    'PARA LA GESTION
    '***************
    'Para indicar si agencia o drasara
    Public iTipoGestion As Short
    Public Const TIPO_DRASARA As Short = 2
    Public Const TIPO_AGENCIA As Short = 1
    Public Const TIPO_INFOAGENCIA As Short = 0

    Public iNumeroFases As Short
    Public iNumeroClasi As Short

    'Textos predefinidos en la BBDD para Cuartos, Octavos, consolacion.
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

    Public bExisteVuelta As Boolean

    'Deportes
    Public Array_Deportes(999) As tDep

    'Hay que recogerlos de la tabla de estados
    Public Array_Estados_Deporte() As tEst

    Structure tDep
        Dim sDes As String
        Dim sSig As String
    End Structure

    Structure tEst
        Dim iId As Integer
        Dim sDes As String
    End Structure

    'Titulso de cada fase de competiciones.
    Public Array_Titulos_Fases(10) As String
    Public T_FASES_CLASI(10) As Short
    Public T_FASES_CODIGO(10) As Short

    'Para los resultados de equipos en una competicion
    Public Const RESULTADO_RETIRED As Short = 1
    Public Const RESULTADO_WALKOVER As Short = 2
    Public Const RESULTADO_DEFAULTED As Short = 3
    ''' <summary>
    ''' RESULTADO_BYE and RESULTADO_WIN share the value 0, so a test of the value cannot tell them
    ''' apart.
    ''' </summary>
    Public Const RESULTADO_BYE As Short = 0
    Public Const RESULTADO_WIN As Short = 0

    'TABLA EQUIPOS
    '*************

    Public Const COL_EQU_NOM As Short = 0
    Public Const COL_EQU_COD As Short = 1
    Public Const COL_EQU_PAI As Short = 2

    'CALENDARIO
    '**********
    'Columnas para la matriz de Claendario
    Public Const COL_CAL_NUM_COLUMNAS As Short = 70
    Public Const COL_CAL_JOR As Short = 0
    Public Const COL_CAL_GRU As Short = 1
    Public Const COL_CAL_LOC As Short = 2
    Public Const COL_CAL_VIS As Short = 3
    Public Const COL_CAL_PRU As Short = 4
    Public Const COL_CAL_FEC As Short = 5
    Public Const COL_CAL_HOR As Short = 6
    Public Const COL_CAL_TV As Short = 7
    Public Const COL_CAL_CAM As Short = 8
    Public Const COL_CAL_ARB As Short = 9
    Public Const COL_CAL_DTO As Short = 10
    Public Const COL_CAL_EST As Short = 11
    Public Const COL_CAL_GOLES As Short = 12
    Public Const COL_CAL_ARB1 As Short = 13
    Public Const COL_CAL_ARB2 As Short = 14
    Public Const COL_CAL_ARB3 As Short = 15
    Public Const COL_CAL_PAISL As Short = 16
    Public Const COL_CAL_PAISV As Short = 17
    Public Const COL_CAL_PTO As Short = 18
    Public Const COL_CAL_ENV As Short = 19
    Public Const COL_CAL_ORD As Short = 20
    Public Const COL_CAL_IDCAL As Short = 21
    Public Const COL_CAL_IDLOC As Short = 22
    Public Const COL_CAL_IDVIS As Short = 23
    Public Const COL_CAL_IDLOC2 As Short = 24
    Public Const COL_CAL_IDVIS2 As Short = 25
    Public Const COL_CAL_IDTV As Short = 26
    Public Const COL_CAL_IDCAM As Short = 27
    Public Const COL_CAL_IDARB As Short = 28
    Public Const COL_CAL_IDARB1 As Short = 29
    Public Const COL_CAL_IDARB2 As Short = 30
    Public Const COL_CAL_IDARB3 As Short = 31
    Public Const COL_CAL_IDGRU As Short = 32
    Public Const COL_CAL_IDFAS As Short = 33
    Public Const COL_CAL_IDPOP As Short = 34
    Public Const COL_CAL_IDDTO As Short = 35
    Public Const COL_CAL_IDCALOP As Short = 36
    Public Const COL_CAL_NOMPAR As Short = 37
    Public Const COL_CAL_IDCALORI As Short = 38
    Public Const COL_CAL_IDCALPRU As Short = 39
    Public Const COL_CAL_FEC_OLD As Short = 40
    Public Const COL_CAL_HOR_OLD As Short = 41
    Public Const COL_CAL_MARCA As Short = 42

    Public Const COL_CAL_LOC1 As Short = 43
    Public Const COL_CAL_VIS1 As Short = 44
    Public Const COL_CAL_LOC2 As Short = 45
    Public Const COL_CAL_VIS2 As Short = 46

    Public Const COL_CAL_PAISL1 As Short = 47
    Public Const COL_CAL_PAISV1 As Short = 48
    Public Const COL_CAL_PAISL2 As Short = 49
    Public Const COL_CAL_PAISV2 As Short = 50

    Public Const COL_CAL_IDEST As Short = 51

    Public Const COL_CAL_RESL1 As Short = 52
    Public Const COL_CAL_RESV1 As Short = 53

    'PARA BUSQUEDAS
    '**************
    'Busqueda en el calendario
    Public Const COL_CAL_BUS_FAS As Short = 0
    Public Const COL_CAL_BUS_GRU As Short = 1
    Public Const COL_CAL_BUS_JOR As Short = 2
    Public Const COL_CAL_BUS_LOC As Short = 3
    Public Const COL_CAL_BUS_VIS As Short = 4
    Public Const COL_CAL_BUS_FEC As Short = 5
    Public Const COL_CAL_BUS_RES As Short = 6
    Public Const COL_CAL_BUS_ORD As Short = 7
    Public Const COL_CAL_BUS_EST As Short = 8

    'Nombre donde quieren mandar el correo
    Public sLocalidad As String
    Public sProvincia As String
    Public Const ZONA_HORARIA_EUROPA_MADRID = 146

    'Para los click sobre datagrid y sacar su indice
    Public indDGV As Short
    Public indDGV_TV As Short
    Public indDGV_TV_COM As Short
    Public indDGV_TV_COM_SEL As Short


    '**********************************************************
    'PARA SACAR FECHAS EN FORMATO DATE O VARCHAR EN LA BBDD
    Public FechaIni As String
    Public FechaFin As String

    Public FormatoPro As Short
    Public Const FORMATO_FECHA_INI As Short = 1
    Public Const FORMATO_FECHA_FIN As Short = 2

    'Columnas de las tablas
    'tColumnas
    '**********************************************************
    Structure tColumnas
        Dim NombreCampo As String
        Dim Descripcion As String
        Dim DescripcionCorta As String
        Dim ReferenciaGrabar As Short
        Dim Visible As Short
        Dim TipoCampo As Short
        Dim Orden As Short
        Dim ColumnaGRID As Short
        Dim ColumnaAncho As Short
        Dim idTipoJugador As Short
        Dim SumarUno As Short
        Dim CalcularTotal As Short
    End Structure
    ''' <summary>
    ''' Two-dimensional and unsized: Nothing until a ReDim sets both bounds.
    ''' </summary>
    Public t_Columnas_Config(,) As tColumnas

    Structure tColumnasWEB
        Dim NombreCampo As String
        Dim Descripcion As String
        Dim DescripcionCorta As String
        Dim ColumnaGRID As String
        Dim ColumnaGRID_WEB As Short
        Dim ColumnaAncho As Short
        Dim TipoDatos As Short 'Combo o texto, en este ultimo caso donde coger el texto
        Dim Separador As String
        Dim idTipoJugador As Short
    End Structure
    'Para paste desde web AUTOS, pony, postobon, de Todo....
    Public t_Columnas_WEB(,) As tColumnasWEB

    Structure pColumnasWEB
        Dim bTotales As Boolean
        Dim bDesplazar As Boolean
        Dim bDatosEqu As Boolean 'Los 4 primeros datos son de un equipo o dos equipos, no son jugadores
        Dim iDesplazarNro As Short
        Dim iDesplazarDesdeCol As Short
        Dim iDesplazarHastaCol As Short
    End Structure
    ''' <summary>
    ''' Unsized, so it is Nothing until ReDim.
    ''' </summary>
    Public sParam_WEB() As pColumnasWEB

    'Para tratar partidos
    Structure tPartido
        Dim iCom As Integer
        Dim idCal As Integer
        Dim sLoc As String
        Dim sVis As String
        Dim iLoc As Integer
        Dim iVis As Integer
        Dim iJor As Short
        Dim iFas As Short
        Dim iTipEqu As Short
        Dim bLoc As Boolean
        Dim bVis As Boolean
        Dim iDto As Short
    End Structure
    Public str_Partido As tPartido

    'For paste data from web
    Public bConfig_Paste As Boolean
    Public iNroCols As Short
    Public iNroColsJug As Short
    Public iNroColsPor As Short
    Public iTipoEquipo As Short '0 - Jugador. 1 - Portero.
    Public iRowJugador As Short
    Public iColJugador As Short
    Public sNomJugador As String
    Public iEquJugador As Integer
    Public sEquJugador As String
    Public iNidJugador As Integer

    Public frmEST_CFG As frmConfig
    Public frmEST_BC As frmEstadisticas_BC
    Public frmEST_BM As frmEstadisticas_BM

    'Para saber si se esta subiendo datos de un equipo forzosamente
    Public Const TIPO_JUGADOR As Short = 0
    Public Const TIPO_PORTERO As Short = 1

    Public Const DATOS_TIPO_EQUIPO As Short = 1
    Public Const DATOS_TIPO_JUGADOR As Short = 2
    ''' <summary>
    ''' 3 equals DATOS_TIPO_EQUIPO Or DATOS_TIPO_JUGADOR. The -1 below lies outside all three.
    ''' </summary>
    Public Const DATOS_TIPO_EQUIPO_JUGADOR As Short = 3
    Public Const DATOS_TIPO_NO_GRABAR As Short = -1

    Public LineaComandos As String

    Public Const COL_CFG_COL_W As Short = 0
    Public Const COL_CFG_DESCRI_W As Short = 1
    Public Const COL_CFG_DESCRI As Short = 2
    Public Const COL_CFG_DES_TIP_DATO As Short = 3
    Public Const COL_CFG_DES_BBDD1 As Short = 4
    Public Const COL_CFG_SEPARADOR As Short = 5
    Public Const COL_CFG_DES_BBDD2 As Short = 6
    Public Const COL_CFG_ANCHO_COL As Short = 7
    ''' <summary>
    ''' Indexes 8 and 9 have no constant; numbering resumes at 10.
    ''' </summary>
    Public Const COL_CFG_COL_BBDD As Short = 10
    Public Const COL_CFG_COL_BBDD1 As Short = 11
    Public Const COL_CFG_COL_BBDD2 As Short = 12
    Public Const COL_CFG_ID_TIP_DATO As Short = 13
    Public Const COL_CFG_ID_CONFIG As Short = 14
    Public Const COL_CFG_ORDER As Short = 15

    'PARA SABER QUE INDEX COGER SI VIENE SIN NADA DEL CALENDARIO
    Public iRowConfig As Short

    'Tipos de celdas del DVG
    'DGV
    Public Const DGV_CELDA_TIPO_TEXTO As Short = 1
    Public Const DGV_CELDA_TIPO_COMBO As Short = 2
    Public Const DGV_CELDA_TIPO_BOTON As Short = 3
    Public Const DGV_CELDA_TIPO_CHECK As Short = 4

    'Columnas de la configuracion de datos web
    Public Array_Estados(101) As String
    Public str_Columna_Config(99) As tConfig
    Structure tConfig
        Dim iCol As Short
        Dim iCell As Integer
        Dim sCampo As String
    End Structure

    'Para pasar los titulos de las columnas al campo descricion de las tablas
    Public nbDescriCol As String
    Public MenuStripDGV As ContextMenuStrip
    Public MenuStripTXT As ContextMenuStrip

    'Para buscar Calendario de librerias
    Public bBuscarCal As Boolean

    Public Declare Function GetVolumeInformation Lib "Kernel32" Alias _
"GetVolumeInformationA" (ByVal lpRootPathName As String, _
ByVal lpVolumeNameBuffer As String, _
ByVal nVolumeNameSize As Long, _
ByVal lpVolumeSerialNumber As Long, _
ByVal lpMaximumComponentLength As Long, _
ByVal lpFileSystemFlags As Long, _
ByVal lpFileSystemNameBuffer As String, _
ByVal nFileSystemNameSize As Long) As Long

    ''' <summary>
    ''' These are fields, not constants, so they can be reassigned at run time. Developer 100 ranks
    ''' above admin 99, which ranks above normal 1, and all fit the Short of Nivel_Usuario.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public USUARIO_NIVEL_ADMIN As Integer = 99
    Public USUARIO_NIVEL_NORMAL As Integer = 1

    ''' <summary>
    ''' Each style is a single object created with the module and shared by every place that uses
    ''' the field.
    ''' </summary>
    Public amarillo_CellStyle As New DataGridViewCellStyle()
    Public gris_CellStyle As New DataGridViewCellStyle()
    Public blanco_CellStyle As New DataGridViewCellStyle()
    Public rojo_CellStyle As New DataGridViewCellStyle()
    Public plata_CellStyle As New DataGridViewCellStyle()
    Public al As New ArrayList

End Module
