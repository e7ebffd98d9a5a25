''' <summary>
''' Holds the program-wide state and code tables that the rest of the project reads and writes
''' directly. This covers folder path fragments, the MySQL config file name, database connections,
''' the current user and active competition, and integer codes for database kinds, work modes,
''' sports, competition and phase types, and grid columns. As module members, everything is shared
''' and reachable without qualification, so any form or routine sees the latest value another one
''' assigned. Nothing here fills itself in: other code must assign the connections, drive roots and
''' active selections before they are read. Integer codes only mean something against constants of
''' their own group, since values such as 6 and 10 recur across groups.
''' </summary>
Module varibles_Publices


    Public OE_DLL_XML_MYSQL As OE_DLL_XML_MYSQL.Generar
    Public OE_DllClasificacion As GARRITOR.GARRITOR

    ''' <summary>
    ''' Each path fragment begins and ends with a backslash. It can therefore sit between a root and
    ''' a file name without adding separators.
    ''' </summary>
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' This variable is separate from the DIRECTORIO_ONLINE constant below and stays Nothing until
    ''' some code assigns it.
    ''' </summary>
    Public DirectorioOnline As String
    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    ''' <summary>
    ''' Same folder as DIR_DRASARA.
    ''' </summary>
    Public Const DIRECTORIO_INFO As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    ''' <summary>
    ''' Joined with DIR_CONFIG it gives "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml".
    ''' </summary>
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Const DIR_CARRUSEL_ONLINE As String = "\Drasara\Carrusel\OnLine\"
    Public Const DIR_CARRUSEL_LOG As String = "\Drasara\Carrusel\Log\"
    ''' <summary>
    ''' One shared query string for the whole program, so any routine that builds a statement here
    ''' overwrites whatever another routine left in it.
    ''' </summary>
    Public sql As String


    ''' <summary>
    ''' Database kind codes 1 to 4 plus 10. The value 10 is also OPC_BBDD_GRAL, so a number alone
    ''' does not tell which group it came from.
    ''' </summary>
    Public Const BBDD_ACCESS As Integer = 1
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10

    ''' <summary>
    ''' Password selector codes 1 to 3.
    ''' </summary>
    Public Const PWD_ESTADISTICAS As Integer = 1
    Public Const PWD_DRASARA As Integer = 2
    Public Const PWD_HISTORICO As Integer = 3

    Public bdADO As ADOconnection
    Public bdMySQL As ADODB.Connection          'Conexión a las bases MySQL
    Public bMySQLAbierta As Boolean             'Control si la base se ha abierto
    Public odbcAdapter As System.Data.Odbc.OdbcDataAdapter

    Public Unidad_Servidor As String        'Donde está el Servidor
    Public Unidad_Online As String          'Donde está el Online
    Public Unidad_Carrusel As String        'Donde está el Carrusel
    Public Maquina_Servidor As String       'Nombre de la Máquina servidor
    Public Unidad_FicherosCRR As String     'Donde copiar los ficheros para el carrusel
    Public Unidad_Servidor_Disco As String      'Unidad del servidor
    ''' <summary>
    ''' Holds MODO_TRABAJO_EN_LOCAL or MODO_TRABAJO_EN_SERVIDOR once set. Until then it reads 0,
    ''' which matches neither.
    ''' </summary>
    Public iModoTrabajo As Short        'Si es Local o Servidor
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    Public Usuario_Win As String
    Public DirApp As String
    Public Maquina_Origen_Pgm As String, Maquina_Destino_Pgm As String, Path_Arranque_Pgm As String
    ''' <summary>
    ''' This is a variable starting at 100 rather than a constant, so code can change the threshold
    ''' at run time.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public Maquina As String
    Public bActivate As Boolean
    Public bActivateMain As Boolean

    Public bDeportes As Boolean

    Public sDescri_ACTIVA As String     'competicion activa
    Public sCompe_ACTIVA As String      'codigo competicion
    Public iCompe_ACTIVA As Integer

    Public Nivel_Usuario As Short
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String
    Public User_MySQL As String
    'Para el Carrusel
    Public sFechaHoy As String
    Public sFechaCarrusel As String
    Public CodigoDeporte As Short
    ''' <summary>
    ''' Declared As Object, so member calls on it are late bound and checked only at run time.
    ''' </summary>
    Public T_LETRAS As Object
    Public frmMenuActivo As Form

    Public iProcedencia As Short
    Public Const OPC_FORM_MDI As Short = 1
    Public Const OPC_FORM_CHILD As Short = 2


    Public Const OPC_BBDD_GRAL As Integer = 10
    Public Const OPC_BBDD_COMP As Integer = 11


    ''' <summary>
    ''' The field is Short while the TIPO_CAMBIO codes are Integer. Comparisons widen the field, so
    ''' values 21 to 24 compare correctly.
    ''' </summary>
    Public iTipoCambio As Short
    Public Const TIPO_CAMBIO_FECHAS As Integer = 21
    Public Const TIPO_CAMBIO_VUELTA As Integer = 22
    Public Const TIPO_CAMBIO_DUPLICAR As Integer = 23
    Public Const TIPO_CAMBIO_JORNADA As Integer = 24

    Public iRowCambio As Short
    Public iRowTrans As Short
    Public iRowCompe As Short
    Public iRowDireto As Short
    Public SiNo As Integer

    Public Declare Function GetVolumeInformation Lib "Kernel32" Alias _
        "GetVolumeInformationA" (ByVal lpRootPathName As String, _
        ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Long, ByVal _
        lpVolumeSerialNumber As Long, ByVal lpMaximumComponentLength As Long, ByVal _
        lpFileSystemFlags As Long, ByVal lpFileSystemNameBuffer As String, ByVal _
        nFileSystemNameSize As Long) As Long

    Public iFase_Davis As Short
    Public sPaisL_Davis As String
    Public sPaisV_Davis As String
    Public sEquipoL_Davis As String
    Public sEquipoV_Davis As String
    Public iCodigoL_Davis As Integer
    Public iCodigoV_Davis As Integer
    Public idCal_Davis As Integer
    Public iOrden_Davis As Integer

    Public iIdCalPru As Integer

    '---- Campos de la clasificación
    Public iAge As Short
    Public iClf As Short
    Public iRes As Short
    Public iCrr As Short

    '*** Deportes
    Public Const DEP_MULTI As Integer = 999
    ''' <summary>
    ''' Sport codes follow a pattern: the women's code is the men's code plus 100 and the mixed code
    ''' is plus 200. For example, tennis is 12, 112 and 212, and table tennis is 45, 145 and 245.
    ''' </summary>
    Public Const DEP_FUT_MAS As Integer = 1
    Public Const DEP_FUT_FEM As Integer = 101

    Public Const DEP_TENIS_MAS As Integer = 12
    Public Const DEP_TENIS_FEM As Integer = 112

    Public Const DEP_TENIS_MIX As Integer = 212

    Public Const DEP_TENISMESA_MAS As Integer = 45
    Public Const DEP_TENISMESA_FEM As Integer = 145

    Public Const DEP_TENISMESA_MIX As Integer = 245


    Public Const DEP_GOLF_MAS As Integer = 14
    Public Const DEP_GOLF_FEM As Integer = 114

    Public Const DEP_ATL_MAS As Integer = 13
    Public Const DEP_ATL_FEM As Integer = 113

    ''' <summary>
    ''' The base 11 follows the same offsets, with 111 for DEP_RALLY and 211 for DEP_DAKAR.
    ''' </summary>
    Public Const DEP_AUT As Integer = 11

    'RALLY
    Public Const DEP_RALLY As Integer = 111
    Public Const DEP_DAKAR As Integer = 211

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


    ''' <summary>
    ''' Competition type codes run 1 to 8, then 10 and 11, with 9 unused.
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
    Public Const TIPO_FASE_ELIMINATORIAS_1P As Integer = 1
    Public Const TIPO_FASE_ELIMINATORIAS_2P As Integer = 2
    Public Const TIPO_FASE_LIGA As Integer = 3
    ''' <summary>
    ''' Phase codes are 1, 2, 3 and 6. The value 6 equals TIPO_PLAYOFF in the competition type
    ''' group.
    ''' </summary>
    Public Const TIPO_FASE_PLAYOFF As Integer = 6

    Public iTipoEquipos As Short
    Public Const TIPO_CLUBS As Short = 1
    Public Const TIPO_SELECCIONES As Short = 2


    Public iTipoGestion As Short
    ''' <summary>
    ''' TIPO_INFOAGENCIA is 0, the default of a Short, so an iTipoGestion that was never assigned
    ''' already reads as that value.
    ''' </summary>
    Public Const TIPO_DRASARA As Short = 2
    Public Const TIPO_AGENCIA As Short = 1
    Public Const TIPO_INFOAGENCIA As Short = 0

    Public iNumeroFases As Short
    Public iNumeroClasi As Short

    ''' <summary>
    ''' Literal display text for knockout rounds. The six earliest rounds are numbered 1ª to 6ª
    ''' Ronda, and the later ones have names.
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

    Public bExisteVuelta As Boolean


    ''' <summary>
    ''' A bound of 10 gives 11 slots, indexed 0 to 10.
    ''' </summary>
    Public T_FASES_CLASI(10) As Short
    Public T_FASES_CODIGO(10) As Short

    Public sLocalidad As String
    Public sProvincia As String

    Public Structure tDep
        Dim sDes As String
        Dim sSig As String
    End Structure
    ''' <summary>
    ''' Indices run 0 to 999, so every DEP_ code, including DEP_MULTI at 999, can index it directly.
    ''' For example, Array_Deportes(DEP_TENIS_FEM) is slot 112.
    ''' </summary>
    Public Array_Deportes(999) As tDep

    ''' <summary>
    ''' A bound of 11 gives 12 slots, indexed 0 to 11.
    ''' </summary>
    Public Array_Titulos_Fases(11) As String

    '________________________________________________________________________________________________________________
    Public Structure tEst
        Dim iId As Integer
        Dim sDes As String
    End Structure
    ''' <summary>
    ''' Slots 0 to 101 hold plain strings. Array_Estados_Deporte instead pairs an id with text
    ''' through tEst.
    ''' </summary>
    Public Array_Estados(101) As String

    Public Const ZONA_HORARIA_EUROPA_MADRID As Integer = 146

    '.............................................................................
    ' CONTROL PARA DATAGRIDW
    '.............................................................................
    Public indDGV          As Short
    Public indDGV_TV       As Short
    Public indDGV_TV_COM   As Short
    Public indDGV_TV_COM_SEL As Short

    Public frmCRR_BC As frmCarrusel
    Public frmCRR_BC_CRR As frmCarrusel_CRR

    ''' <summary>
    ''' Declared without a size, so it is Nothing until some code ReDims it.
    ''' </summary>
    Public Array_Estados_Deporte() As tEst

    Public Const DGV_CELDA_TIPO_TEXTO As Short = 1
    Public Const DGV_CELDA_TIPO_COMBO As Short = 2
    Public Const DGV_CELDA_TIPO_BOTON As Short = 3
    Public Const DGV_CELDA_TIPO_CHECK As Short = 4

    ''' <summary>
    ''' The column count is 70, well above the highest named column index of 22.
    ''' </summary>
    Public Const COL_CRR_BC_NUM_COLUMNAS As Short = 70

    ''' <summary>
    ''' Both COL_CRR_BC_FEC and COL_CRR_BC_IDCOMPE name index 0, so they address the same grid
    ''' column.
    ''' </summary>
    Public Const COL_CRR_BC_FEC     As Short = 0
    Public Const COL_CRR_BC_IDCOMPE  As Short = 0
    Public Const COL_CRR_BC_HOR     As Short = 1
    Public Const COL_CRR_BC_EQU     As Short = 2
    Public Const COL_CRR_BC_EST     As Short = 3
    Public Const COL_CRR_BC_MIN     As Short = 4
    Public Const COL_CRR_BC_RES     As Short = 5
    ''' <summary>
    ''' Result columns RES1 to RES8 are consecutive, so RESn is 5 + n. For example, RES4 is 9.
    ''' </summary>
    Public Const COL_CRR_BC_RES1    As Short = 6
    Public Const COL_CRR_BC_RES2    As Short = 7
    Public Const COL_CRR_BC_RES3    As Short = 8
    Public Const COL_CRR_BC_RES4    As Short = 9
    Public Const COL_CRR_BC_RES5    As Short = 10
    Public Const COL_CRR_BC_RES6    As Short = 11
    Public Const COL_CRR_BC_RES7    As Short = 12
    Public Const COL_CRR_BC_RES8    As Short = 13
    Public Const COL_CRR_BC_PEN     As Short = 14
    Public Const COL_CRR_BC_IDEST As Short = 15
    Public Const COL_CRR_BC_IDCAL As Short = 16
    Public Const COL_CRR_BC_RESANT As Short = 17
    Public Const COL_CRR_BC_GS_DTO As Short = 18
    Public Const COL_CRR_BC_FAS As Short = 19
    Public Const COL_CRR_BC_JOR As Short = 20
    Public Const COL_CRR_BC_IDTIPOFAS As Short = 21
    Public Const COL_CRR_BC_NVICTORIAS As Short = 22


    Public iJor As Short
    Public iFas As Short

    '///////////////////////////////////////////////////////////////////////////
    '/////////// VERSIONADO
    '//////////////////////////////////////////////////////////////////////////
    Public iActualizar_Access As Short
    Public Const ACTUALIZA_ACCESS As Short = 1
    Public Const ACTUALIZA_ACCESS_MYSQL As Short = 2
    Public Const ACTUALIZA_MYSQL As Short = 3

    Public bCheckCom As Boolean
    Public bCheckAuto As Boolean

    ''' <summary>
    ''' A dynamic array of t_array, Nothing until ReDimmed. VB allows the structure to be declared
    ''' after this line.
    ''' </summary>
    Public Array_Compe() As t_array

    Public Structure t_array
        Dim iCom As Integer
        Dim iJor As Short
        Dim iFas As Short
        Dim iClf As Short
        Dim bSel As Boolean
    End Structure

    Public LineaComandos As String
    Public bSoloDirectos As Boolean
    Public bchkAuto As Boolean
    Public bchkCom As Boolean

    ''' <summary>
    ''' A single structure value, not a reference, so every copy taken from it is independent.
    ''' </summary>
    Public CRR_BC As tLin_Registro_BC
    ''' <summary>
    ''' Each array has 1000 preallocated slots, 0 to 999. Because t_xml is a structure, reading an
    ''' element into a variable copies it, and changes to the copy do not reach the array.
    ''' </summary>
    Public Array_Xml(999) As t_xml
    Public Array_Xml_Auto(999) As t_xml
    Public sUsuario As String
    Public iVictoriasLoc As Short
    Public iVictoriasVis As Short

    Public Structure t_xml
        Dim iCom As Integer
        Dim iJor As Short
        Dim iFas As Short
        Dim bDto As Boolean
        Dim iCal As Short
        Dim iCrr As Short
        Dim iClf As Short
    End Structure

    ''' <summary>
    ''' One record holds a sport, a type, a competition and calendar id, a status, and the period,
    ''' minute and second. It also holds home and away values in two pairs, iResLoc/iResVis and
    ''' iCtoLoc/iCtoVis.
    ''' </summary>
    Public Structure tLin_Registro_BC
        Dim iDep As Short
        Dim iTipo As Short
        Dim iCompe As Integer
        Dim idCal As Integer
        Dim iEstado As Short
        Dim iParte As Short
        Dim iMinuto As Short
        Dim iSegundo As Short
        Dim iResLoc As Short
        Dim iResVis As Short
        Dim iCtoLoc As Short
        Dim iCtoVis As Short
    End Structure

    Public NRO_VICTORIAS As Short
    Public idDeporte As Short

    ''' <summary>
    ''' Explicitly starts False.
    ''' </summary>
    Public bBBDD_Unica_Tenis As Boolean = False
    ''' <summary>
    ''' One instance of each style is created when the module is first touched and is shared by all
    ''' code that reads these fields.
    ''' </summary>
    Public amarillo_CellStyle As New DataGridViewCellStyle
    Public gris_CellStyle As New DataGridViewCellStyle
    Public blanco_CellStyle As New DataGridViewCellStyle
    Public rojo_CellStyle As New DataGridViewCellStyle
    Public plata_CellStyle As New DataGridViewCellStyle

End Module
