' Holds the program-wide state and numeric codes in one module, so every form and routine reads
' and writes the same fields and no object has to be passed between them. Constant groups give the
' codes for database kinds, sports, competition and phase types, result states and grid column
' positions, and Short or Integer fields sit beside several groups. Every field starts at its type
' default (0, False or Nothing) until some code assigns it, so a reader of a field depends on the
' setter having run first. In this file the Odbc import serves only the OdbcDataAdapter field.
Imports System.Data.Odbc

Module varibles_Publices
    Public bX64 As Boolean
    '***DLL EXCEL
    Public xlsExcel As Object, xlsLibro As Object, xlsHoja As Object, xlsHoja1 As Object, xlsHoja2 As Object
    ''' <summary>
    ''' Both fields start as Nothing, so an instance must be assigned before any member is called on
    ''' them.
    ''' </summary>
    Public OE_DllClasificacion As QUABEFEN.QUABEFEN
    Public dll_Xml_Mysql As OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

    ''' <summary>
    ''' The constant paths begin and end with a backslash and carry no drive, so a prefix goes in
    ''' front and a file name can be appended directly: "D:" &amp; DIR_DRASARA &amp; "a.mdb" gives
    ''' "D:\Drasara\BasesDatos\a.mdb".
    ''' </summary>
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    '*******************************************
    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYsqlTmp As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10
    '*******************************************
    Public Const PWD_ESTADISTICAS As Integer = 1
    Public Const PWD_DRASARA As Integer = 2
    Public Const PWD_HISTORICO As Integer = 3
    '*******************************************
    Public odbcAdapter As OdbcDataAdapter
    ''' <summary>
    ''' String fields default to Nothing, not "". In &amp; concatenation Nothing acts as an empty
    ''' string, but calling a String method such as Trim on an unassigned one throws.
    ''' </summary>
    Public Unidad_Servidor As String, Unidad_Replicas As String, Maquina_Servidor As String, Maquina_Transmisor As String 'COPIA_AUTO_DRASARA
    Public Unidad_OnLine As String, DirectorioOnline As String
    ''' <summary>
    ''' These follow the same shape as DIR_DRASARA, with a leading and a trailing backslash, and
    ''' DIRECTORIO_BASES holds the same text as DIR_DRASARA.
    ''' </summary>
    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    ''' <summary>
    ''' The value is a bare file name with no separator, so it joins straight after DIR_CONFIG,
    ''' whose trailing backslash supplies the separator.
    ''' </summary>
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Unidad_Servidor_Disco As String
    ''' <summary>
    ''' An unset iModoTrabajo is 0, which matches neither MODO_TRABAJO_EN_LOCAL (1) nor
    ''' MODO_TRABAJO_EN_SERVIDOR (2).
    ''' </summary>
    Public iModoTrabajo As Short
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    '*******************************************
    Public Usuario_Win As String, Maquina As String
    Public bActivate As Boolean, bActivateMain As Boolean
    ''' <summary>
    ''' The default value 0 is below every USUARIO_NIVEL_ value declared later (1, 99, 100).
    ''' </summary>
    Public Nivel_Usuario As Short
    Public Nid_Usuario As String
    Public Nom_Usuario As String, Pwd_Usuario As String
    Public User_Mysql As String
    '*******************************************
    Public bDeportes As Boolean
    Public sDescri_ACTIVA As String
    Public sCompe_ACTIVA As String

    Public iCompe_ACTIVA As Integer
    Public iCompe_UNICO As Integer
    ''' <summary>
    ''' tDep is a value type. Its strings start as Nothing in each array element, and copying an
    ''' element into a local variable and then changing the copy leaves the array unchanged.
    ''' </summary>
    Public Structure tDep
        Public sDes As String
        Public sSig As String
    End Structure
    ''' <summary>
    ''' A VB upper bound of 999 gives 1000 elements, indices 0 to 999, which spans every DEP_ code
    ''' in this module, DEP_MULTI (999) included.
    ''' </summary>
    Public Array_Deportes(999) As tDep
    Public idDeporte As Integer  'idFutbol
    Public idCalTV As Long
    Public sFechaHoy As String, NombreDeporte As String
    '***************DESARROLLO * TITULOS*********************
    Public T_LETRAS As Object
    '*fin********** DESARROLLO * TITULOS*********************
    '***************************************************
    'MENUS
    Public frmMenuActivo As Form
    ''' <summary>
    ''' The form codes use two ranges, 1 to 4 and 101 to 106, and all of them fit the Short field.
    ''' </summary>
    Public iProcedencia As Short
    Public Const OPC_FORM_MDI As Short = 1
    Public Const OPC_FORM_CHILD As Short = 2
    Public Const OPC_FORM_MENU As Short = 3
    Public Const OPC_FORM_EQUIPOS As Short = 4
    Public Const OPC_FORM_RESULTADO_TAREAS As Short = 101
    Public Const OPC_FORM_RESULTADOS_PARTIDOS As Short = 102
    Public Const OPC_FORM_RESULTADOS_MULTIDEP As Short = 103
    Public Const OPC_FORM_RESULTADOS_WEB As Short = 104
    Public Const OPC_FORM_RESULTADOS_PARTIDOS_TODOS As Short = 105
    Public Const OPC_FORM_RESULTADO_TAREAS_TODAS As Short = 106

    ''' <summary>
    ''' These codes, 10 and 11, are Integer constants distinct from the OPC_FORM_ codes.
    ''' </summary>
    Public Const OPC_BBDD_GRAL As Integer = 10
    Public Const OPC_BBDD_COMP As Integer = 11

    Public iProcedenciaSER As Short
    Public Const OPC_SERVICIOS_CONSULTA_SER As Short = 1
    Public Const OPC_SERVICIOS_CONSULTA_SER_CON As Short = 2

    Public iProcedenciaWEB As Short
    Public Const OPC_FORM_WEB_CIC As Short = 1
    Public Const OPC_FORM_WEB_TENIS As Short = 2
    Public Const OPC_FORM_WEB_CIC_RANKING As Short = 3

    ''' <summary>
    ''' An upper bound of 11 gives 12 slots, the same count as the TEXT_ round labels from
    ''' TEXT_PRE_PRELIMINAR through TEXT_CONSOLACION.
    ''' </summary>
    Public Array_Titulos_Fases(11) As String
    Public iTipoCambio As Short
    ''' <summary>
    ''' The codes 21 to 24 are Integer constants, but they fit the Short range of iTipoCambio, so
    ''' assigning them keeps the value.
    ''' </summary>
    Public Const TIPO_CAMBIO_FECHAS As Integer = 21
    Public Const TIPO_CAMBIO_VUELTA As Integer = 22
    Public Const TIPO_CAMBIO_DUPLICAR As Integer = 23
    Public Const TIPO_CAMBIO_JORNADA As Integer = 24
    Public iRowCambio As Short
    Public SiNo As Integer


    Public iRowCompeFas As Short, iRowDep As Short, iRowCom As Short

    ''' <summary>
    ''' These fields form one group of values under the _Davis suffix, together with iIdCalPru, all
    ''' held as module-wide state.
    ''' </summary>
    Public iFase_Davis As Short
    Public sPaisL_Davis As String, sPaisV_Davis As String, sPaisL_Davis_OK As String, sPaisV_Davis_OK As String
    Public sEquipoL_Davis As String, sEquipoV_Davis As String, iCodigoL_Davis As Integer, iCodigoV_Davis As Integer
    Public idCal_Davis As Integer, iOrden_Davis As Integer, iIdCalPru As Integer, sPais_Estadio_Davis As String
    '*********************************************************************************************Mantenimiento_Partidos
    Public iRowPartido As Short, iRowPrueba As Short, iRowCLF As Short, iRowJUG As Short, iRowProducto As Short
    Public iAge As Short, iClf As Short, iRes As Short, iCrr As Short

    '****************************
    Public bBuscar As Boolean

    ''' <summary>
    ''' 999 is also the highest index of Array_Deportes(999).
    ''' </summary>
    Public Const DEP_MULTI As Integer = 999

    ''' <summary>
    ''' The sport codes follow a fixed offset: the female variant is the base code plus 100 and the
    ''' mixed variant is the base code plus 200. For example, tennis is 12, 112 and 212, and padel
    ''' is 72, 172 and 272.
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

    ''' <summary>
    ''' This family keeps the same offsets, with 11, 111 (11 + 100) and 211 (11 + 200).
    ''' </summary>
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
    ''' <summary>
    ''' The value 15 has no +100 or +200 partner declared here.
    ''' </summary>
    Public Const DEP_BC_SRUEDAS As Integer = 15

    Public Const DEP_BM_MAS As Integer = 4
    Public Const DEP_BM_FEM As Integer = 104

    Public Const DEP_VOLEY_MAS As Integer = 5
    Public Const DEP_VOLEY_FEM As Integer = 105

    Public Const DEP_RUGBY_MAS As Integer = 6
    Public Const DEP_RUGBY_FEM As Integer = 106
    Public Const DEP_RUGBY7_MAS As Integer = 74
    Public Const DEP_RUGBY7_FEM As Integer = 174
    Public Const DEP_RUGBY_LEAGUE_MAS As Integer = 82
    Public Const DEP_RUGBY_LEAGUE_FEM As Integer = 182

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

    Public Const DEP_BOX_MAS As Integer = 21
    Public Const DEP_BOX_FEM As Integer = 121

    Public Const DEP_JUD_MAS As Integer = 33
    Public Const DEP_JUD_FEM As Integer = 133

    Public Const DEP_NAT_SALTOS_MAS As Integer = 42
    Public Const DEP_NAT_SALTOS_FEM As Integer = 142

    Public Const DEP_NAT_MAS As Integer = 36
    Public Const DEP_NAT_FEM As Integer = 136

    ''' <summary>
    ''' The competition codes run 1 to 8, then 10 and 11; 9 has no name.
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

    ''' <summary>
    ''' The phase codes are 1, 2, 3 and 6, and TIPO_FASE_PLAYOFF has the same value as TIPO_PLAYOFF.
    ''' </summary>
    Public iTipoFase As Short
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    Public Const TIPO_FASE_PLAYOFF As Integer = 6

    Public Const TIPO_NACIONAL As Integer = 1
    Public Const TIPO_INTERNACIONAL As Integer = 2

    ''' <summary>
    ''' TIPO_DOC_SUPER is 0, the same value an unassigned Integer or Short field holds.
    ''' </summary>
    Public Const TIPO_DOC_SUPER As Integer = 0
    Public Const TIPO_DOC_ANALISTA As Integer = 1
    Public Const TIPO_DOC_REDACTOR As Integer = 2
    Public Const TIPO_DOC_ANALISTA_REDACTOR As Integer = 3
    Public Const TIPO_DOC_EXTERNO As Integer = 4

    ''' <summary>
    ''' Unlike many other groups, these constants are Short, matching the iTipoEquipos field type
    ''' exactly.
    ''' </summary>
    Public iTipoEquipos As Short
    Public Const TIPO_CLUBS As Short = 1
    Public Const TIPO_SELECCIONES As Short = 2
    Public Const TIPO_JUGADORES As Short = 3

    Public Const GESTION_DRASARA As Integer = 2
    Public Const GESTION_AGENCIA As Integer = 1
    Public Const GESTION_INFOAGENCIA As Integer = 0

    'COMPE
    Public iJornadasCompe As Short
    Public iDivisionCompe As Short
    Public sFecIniCompe As String, sFecFinCompe As String, sFecPrueba As String

    Public iTipoGestion As Short
    ''' <summary>
    ''' These values mirror GESTION_DRASARA, GESTION_AGENCIA and GESTION_INFOAGENCIA (2, 1, 0), so
    ''' iTipoGestion matches either set; both sets need the same values.
    ''' </summary>
    Public Const TIPO_DRASARA As Short = 2
    Public Const TIPO_AGENCIA As Short = 1
    Public Const TIPO_INFOAGENCIA As Short = 0

    ''' <summary>
    ''' The labels run in order from the earliest round to the final, followed by TEXT_CONSOLACION,
    ''' twelve labels in all.
    ''' </summary>
    Public iNumeroFases As Short, iNumeroClasi As Short
    Public Const TEXT_PRE_PRELIMINAR As String = "Ronda Preliminar"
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
    ''' <summary>
    ''' Ida and Vuelta form a separate pair of labels from the round names above.
    ''' </summary>
    Public Const TEXT_IDA As String = "Ida"
    Public Const TEXT_VUELTA As String = "Vuelta"

    Public bExisteVuelta As Boolean

    ''' <summary>
    ''' An upper bound of 101 gives 102 slots, indices 0 to 101, which covers the ESTADO_COMPE_
    ''' codes 0, 7 and 100.
    ''' </summary>
    Public Array_Estados(101) As String
    Public Const RESULTADO_RETIRED As Short = 1
    Public Const RESULTADO_WALKOVER As Short = 2
    Public Const RESULTADO_DEFAULTED As Short = 3
    Public Const RESULTADO_BYE As Short = 0
    Public Const RESULTADO_WIN As Short = 0

    ''' <summary>
    ''' tCal is a value type, so assigning a tCal variable copies all six fields, and its strings
    ''' start as Nothing.
    ''' </summary>
    Public Structure tCal
        Public iFas As Short
        Public iJor As Short
        Public sGru As String
        Public sFecNBA As String
        Public sFecDesde As String
        Public sFecHasta As String
    End Structure
    ''' <summary>
    ''' Both arrays have an upper bound of 10, which gives 11 Short slots each.
    ''' </summary>
    Public T_FASES_CLASI(10) As Short
    Public T_FASES_CODIGO(10) As Short
    ''' <summary>
    ''' The count, 70, is above the highest column index declared in this group (COL_CAL_SORT, 40),
    ''' so every COL_CAL_ index falls inside it.
    ''' </summary>
    Public Const COL_CAL_NUM_COLUMNAS As Short = 70
    Public Const COL_CAL_JOR As Short = 0
    Public Const COL_CAL_GRU As Short = 1
    Public Const COL_CAL_LOC As Short = 2
    Public Const COL_CAL_VIS As Short = 3
    Public Const COL_CAL_FEC As Short = 4
    Public Const COL_CAL_FECDIF As Short = 5
    Public Const COL_CAL_HOR As Short = 6
    Public Const COL_CAL_DOC1 As Short = 7
    Public Const COL_CAL_DOC2 As Short = 8
    Public Const COL_CAL_MAN As Short = 9
    Public Const COL_CAL_POSTC As Short = 10
    Public Const COL_CAL_POSTL As Short = 11
    Public Const COL_CAL_FNAR As Short = 12
    Public Const COL_CAL_TV As Short = 13
    Public Const COL_CAL_FECHADOC As Short = 14
    Public Const COL_CAL_GSDTO As Short = 15
    Public Const COL_CAL_BTN As Short = 16
    ''' <summary>
    ''' The ID columns start at 21. Indices 17 to 20, 24, 25 and 34 to 38 have no name here.
    ''' </summary>
    Public Const COL_CAL_IDCAL As Short = 21
    Public Const COL_CAL_IDGRU As Short = 22
    Public Const COL_CAL_IDFAS As Short = 23
    Public Const COL_CAL_IDCOM As Short = 23
    Public Const COL_CAL_IDTV As Short = 26
    Public Const COL_CAL_IDDOC1 As Short = 27
    Public Const COL_CAL_IDDOC2 As Short = 28
    Public Const COL_CAL_IDMAN As Short = 29
    Public Const COL_CAL_IDPOSTC As Short = 30
    Public Const COL_CAL_IDPOSTL As Short = 31
    Public Const COL_CAL_IDFNAR As Short = 32
    Public Const COL_CAL_IDDEP As Short = 33
    Public Const COL_CAL_MARCA As Short = 39
    Public Const COL_CAL_SORT As Short = 40

    Public sLocalidad As String, sProvincia As String

    '''CLF
    Public Const COL_CLF_PTO As Short = 0
    Public Const COL_CLF_JUG As Short = 1
    Public Const COL_CLF_EQU As Short = 2
    Public Const COL_CLF_TPO As Short = 3
    ''' <summary>
    ''' Each points column has a companion _DIV10 column: PUN (11) with PUN_DIV10 (4), PUN_VR (22)
    ''' with PUN_VR_DIV10 (21), and CSPRINT (25) with CSPRINT_DIV10 (26).
    ''' </summary>
    Public Const COL_CLF_PUN_DIV10 As Short = 4
    Public Const COL_CLF_ETA As Short = 5
    Public Const COL_CLF_BON As Short = 6
    ''' <summary>
    ''' Columns 7 to 10 split a time into hour, minute, second and decimal parts, in addition to the
    ''' single TPO column at 3.
    ''' </summary>
    Public Const COL_CLF_TPO_HOR As Short = 7
    Public Const COL_CLF_TPO_MIN As Short = 8
    Public Const COL_CLF_TPO_SEG As Short = 9
    Public Const COL_CLF_TPO_DEC As Short = 10
    Public Const COL_CLF_PUN As Short = 11
    Public Const COL_CLF_VUE As Short = 12
    Public Const COL_CLF_ABA As Short = 13
    Public Const COL_CLF_PAIS As Short = 14
    Public Const COL_CLF_EQU_ABR As Short = 15
    Public Const COL_CLF_IDMAR As Short = 16

    Public Const COL_CLF_IDJUG As Short = 17
    Public Const COL_CLF_IDEQU As Short = 18
    Public Const COL_CLF_IDCLF As Short = 19
    Public Const COL_CLF_MARCADO As Short = 20

    Public Const COL_CLF_PUN_VR_DIV10 As Short = 21
    Public Const COL_CLF_PUN_VR As Short = 22
    Public Const COL_CLF_DES As Short = 23
    Public Const COL_CLF_PTO_TMP As Short = 24
    '******* COL_CSPRINT
    Public Const COL_CLF_CSPRINT As Short = 25
    Public Const COL_CLF_CSPRINT_DIV10 As Short = 26

    'TENIS
    Public Const COL_TENIS_PTO As Short = 0
    Public Const COL_TENIS_JUG As Short = 1
    Public Const COL_TENIS_PUN As Short = 2
    Public Const COL_TENIS_TOR As Short = 3
    Public Const COL_TENIS_DIF As Short = 4
    Public Const COL_TENIS_PTOANT As Short = 8
    Public Const COL_TENIS_IDJUG As Short = 9

    'JOR
    Public Const COL_JOR_PTO As Short = 0
    Public Const COL_JOR_JUG As Short = 1
    Public Const COL_JOR_PUN As Short = 2
    Public Const COL_JOR_TIP As Short = 3

    'PLA_RESULTADO
    Public Const COL_PLA_RES_DOC As Short = 0
    Public Const COL_PLA_RES_DEP As Short = 1
    Public Const COL_PLA_RES_NDOC As Short = 2
    Public Const COL_PLA_RES_NMAN As Short = 3
    Public Const COL_PLA_RES_NPOSTC As Short = 4
    Public Const COL_PLA_RES_NPOSTL As Short = 5
    Public Const COL_PLA_RES_NFNAR As Short = 6

    'PLA_DETALLES
    Public Const COL_PLA_DET_DOC As Short = 0
    Public Const COL_PLA_DET_DEP As Short = 1
    Public Const COL_PLA_DET_FEC As Short = 2
    Public Const COL_PLA_DET_TIP As Short = 3
    Public Const COL_PLA_DET_LOC As Short = 4
    Public Const COL_PLA_DET_VIS As Short = 5

    Public indDGV As Short
    Public indDGV_TV As Short
    Public indDGV_TV_COM As Short
    Public indDGV_TV_COM_SEL As Short
    Public iRowAlias As Short, iRowItem As Short, sFechaDesde As String, sFechaHasta As String

    '******* TENIS DOBLES
    Public bOK_Doc As Boolean
    Public idDep_Doc As Integer, idCom_Doc As Integer, idCal_Doc As Integer
    Public sFecPARTI_Doc As String, sELoc_Doc As String, sEVis_Doc As String, sFecDIFER_Doc As String
    Public iDto_Doc As Short
    ''' <summary>
    ''' paramCAL is a structure field, so reading it into a local variable gives a copy. Changes
    ''' must be written to paramCAL's own fields to be seen module-wide.
    ''' </summary>
    Public paramCAL As tCal

    ''' <summary>
    ''' The CAL_ codes are 1 to 3, and 0 means unset.
    ''' </summary>
    Public iTipoCal As Short
    Public Const CAL_DESDE As Short = 1
    Public Const CAL_HASTA As Short = 2
    Public Const CAL_DIFERIDO As Short = 3

    ''' <summary>
    ''' The form fields start as Nothing until an instance is assigned.
    ''' </summary>
    Public frmTAR As frmResultados_TAREAS
    Public frmPAR As frmResultados_RES
    Public frmCLF As frmResultados_CLF

    Public iRowTarea As Short
    Public bdgvPar_CellFormatting As Boolean

    Public formActivo As Form
    Public bCajasTexto As Boolean
    '***************************RESULTADOS_TAREAS*****************************************
    Public Const TIPO_TAREAS_PDTES As Short = 1
    Public Const TIPO_TAREAS_APLAZADOS As Short = 2
    Public Const TIPO_TAREAS_RESULTADOS As Short = 3
    Public Const TIPO_TAREAS_RESULTADOS_FECHA As Short = 4
    Public Const TIPO_TAREAS_RESULTADOS_COMPE As Short = 5
    Public Const TIPO_TAREAS_PDTES_TODOS As Short = 6
    Public Const TIPO_TAREAS_PDTES_LISTAS As Short = 7

    ''' <summary>
    ''' The states are 0, 7 and 100, and an unassigned Short also reads as 0, the same as
    ''' ESTADO_COMPE_NO_FINALIZADO.
    ''' </summary>
    Public Const ESTADO_COMPE_NO_FINALIZADO As Short = 0
    Public Const ESTADO_COMPE_SI_FINALIZADO As Short = 7
    Public Const ESTADO_COMPE_ANULADO As Short = 100

    '*************estados*******************
    Public iVictoriasLoc As Short, iVictoriasVis As Short, NRO_VICTORIAS As Short


    ''' <summary>
    ''' The score fields are String despite their i prefix, so any text can be stored in them, and
    ''' they start as Nothing.
    ''' </summary>
    Public Structure t_RES
        Public bRES As Boolean
        Public iResLoc As String
        Public iResVis As String
        Public idEstado As Short
        Public nbEstado As String
    End Structure

    ''' <summary>
    ''' The structure is held by value, so copying estr_resultado to a local variable and editing
    ''' the copy does not change this field.
    ''' </summary>
    Public estr_resultado As t_RES
    '********************************************************************************
    Public LineaComandos As String
    Public bBotonRes As Boolean, bBotonWeb As Boolean
    '**************************************************
    'Formas de deteminar los resultados
    'BASADOS EN LA PUNTUACION
    Public Const MARCA_PUNTOS As Short = 0
    Public Const MARCA_DISTANCIA As Short = 1
    Public Const MARCA_HMS As Short = 2
    Public Const MARCA_HMSD As Short = 3
    Public Const MARCA_HMSC As Short = 4
    Public Const MARCA_HMSM As Short = 5
    Public Const MARCA_PUNTOS_TENIS As Short = 7
    Public Const MARCA_SEGUNDOS As Short = 8
    Public Const MARCA_ABANDONO As Short = 9


    ''' <summary>
    ''' The TIPORES_ codes run from 0 to 4 in order.
    ''' </summary>
    Public Const TIPORES_TIEMPO As Short = 0
    Public Const TIPORES_DIFER_PRI As Short = 1
    Public Const TIPORES_MISMO_TPO As Short = 2
    Public Const TIPORES_DIFER_ANT As Short = 3
    Public Const TIPORES_VUELTAS As Short = 4

    ''' <summary>
    ''' These dynamic arrays are Nothing until a ReDim gives them a size, so reading Length or an
    ''' element before that throws.
    ''' </summary>
    Public array_PUNTOS_PILOTO() As Short
    Public array_PUNTOS_TRAMOS() As Short
    Public array_PUNTOS_VRAPIDA() As Short
    Public array_PUNTOS_CSPRING() As Short


    'CAMBIA_LISTAS *****************************************
    Public bCambiosCLF As Boolean
    Public bCambiosCOMBO As Boolean
    Public bDesdeTareas As Boolean
    Public bExisteCarreraSprint As Boolean

    ''''MOTOR
    Public ARRAY_PUNTOS_JORNADA(,) As t_motor
    Public Structure t_motor
        Public sPto As String
        Public sPun As String
    End Structure

    Public sFechaLunes As String
    Public iRowJugador As Short, iColJugador As Short, sNomJugador As String, sidWebJugador As String, sPaisJugador As String
    Public iEquJugador As Integer, sEquJugador As String
    Public iNidJugador As Integer
    Public sNomJugadorPaste As String
    ''' <summary>
    ''' Each of these form references is Nothing until assigned.
    ''' </summary>
    Public frmWEB_MDI As frmWEB
    Public frmWEB_CIC As frmWEB_CARRERAS
    Public frmWEB_TEN As frmWEB_TENIS
    Public frmWEB_CIC_RAN As FrmWEB_Ciclismo
    Public frmWEB_PASTE As frmWEB_PASTE_ESPECIAL

    ''' <summary>
    ''' The web tennis columns use indices 8 to 12.
    ''' </summary>
    Public Const COL_WEB_TENIS_JUG As Short = 8
    Public Const COL_WEB_TENIS_IDJUG As Short = 9
    Public Const COL_WEB_TENIS_PUESTO As Short = 10
    Public Const COL_WEB_TENIS_PAIS As Short = 11
    Public Const COL_WEB_TENIS_PUESTO_ANT As Short = 12

    ''' <summary>
    ''' The cycling web columns are 0 and then 7 to 15; indices 1 to 6 are unnamed.
    ''' </summary>
    Public Const COL_WEB_CIC_PUESTO As Short = 0
    Public Const COL_WEB_CIC_JUG As Short = 7
    Public Const COL_WEB_CIC_TPO_FORMAT As Short = 8
    Public Const COL_WEB_CIC_TPO As Short = 9
    Public Const COL_WEB_CIC_IDJUG As Short = 10
    Public Const COL_WEB_CIC_IDEQU As Short = 11
    Public Const COL_WEB_CIC_ABREQU As Short = 12
    Public Const COL_WEB_CIC_PAIS As Short = 13
    Public Const COL_WEB_CIC_DIFER As Short = 14
    Public Const COL_WEB_CIC_WEBJUG As Short = 15

    Public DirApp As String
    Public Maquina_Origen_Pgm As String, Maquina_Destino_Pgm As String, Path_Arranque_Pgm As String, RetVal As Integer
    Public sOrigen As String, sDestino As String, sArranque As String, idProceso As Integer

    Public iErroresWeb As Short, bSacarRes As Boolean 'AUTOMATICO
    Public bVueltaRapida As Boolean, bComprobarMarcados As Boolean
    Public bUltimaJornadaMotor As Boolean

    '*** Menus contextuales DGV 
    Public MenuStripDGV As ContextMenuStrip
    Public MenuStripTXT As ContextMenuStrip
    '*** Menus contextuales DGV 
    Public iNroLin_Pto As Short, iNroLin_Dor As Short, iNroLin_Res As Short, iNroLin_Nom As Short, iNroLin_Blanco As Short
    Public bSacarCMP As Boolean

    'CFG XML - Dll_Xml_MySql
    Public iTipoCompeticion As Short
    ''' <summary>
    ''' These are ordinary fields, not Const, so their values can be reassigned at run time. Their
    ''' starting values, 7 and 8, equal TIPO_ETAPAS and TIPO_RANKING.
    ''' </summary>
    Public TIPO_COMPETICION_CARRERAS As Short = 7
    Public TIPO_COMPETICION_RANKINGS As Short = 8

    ''' <summary>
    ''' All three arrays have an upper bound of 6, so they have seven slots each, and a loop over
    ''' one index range fits all three.
    ''' </summary>
    Public array_idDoc_partido(6) As Integer
    Public array_nbDoc_partido(6) As String
    Public array_FecDoc_partido(6) As String

    ''' <summary>
    ''' The alias binds the ANSI entry point. ByVal String arguments in a Declare are marshalled so
    ''' the function can write into them, so buffer strings must already be padded to the sizes
    ''' passed.
    ''' </summary>
    Public Declare Function GetVolumeInformation Lib "Kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Long, ByVal lpVolumeSerialNumber As Long, ByVal lpMaximumComponentLength As Long, ByVal lpFileSystemFlags As Long, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Long) As Long


    'Nivel Usuario
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public USUARIO_NIVEL_ADMIN As Integer = 99
    Public USUARIO_NIVEL_NORMAL As Integer = 1

    ''' <summary>
    ''' Each style object is created once with the module and is shared by every piece of code that
    ''' uses it.
    ''' </summary>
    Public amarillo_CellStyle As New DataGridViewCellStyle
    Public gris_CellStyle As New DataGridViewCellStyle
    Public blanco_CellStyle As New DataGridViewCellStyle
    Public rojo_CellStyle As New DataGridViewCellStyle
    Public plata_CellStyle As New DataGridViewCellStyle

    ''' <summary>
    ''' Each array has ten slots, indices 0 to 9, and every slot is Nothing until a control is
    ''' stored in it.
    ''' </summary>
    Public lbl_res(9) As Label, txt_res_L(9) As TextBox, txt_res_V(9) As TextBox

    ''' <summary>
    ''' An upper bound of 999 gives 1000 t_xml elements. Each element is a value type whose numbers
    ''' start at 0.
    ''' </summary>
    Public Array_Xml(999) As t_xml
    Public Structure t_xml
        Public iCom As Long
        Public iDep As Short
        Public iTipoCompe As Short
        Public iNro As Short
        Public iQui As Short
    End Structure
    ''' <summary>
    ''' A single instance is created with the module and shared by all code that refers to chkTodas.
    ''' </summary>
    Public chkTodas As New ToolStripCheckBox

End Module
