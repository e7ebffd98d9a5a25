' Holds the process-wide state and fixed codes shared by the tennis live-results program: folder
' paths, database and sport codes, competition and round types, working mode, logged-in user data,
' grid column indices, cell styles, and arrays of structures that carry competitions and states
' between forms. No procedure bodies are declared here; the members are fields, constants,
' structures and one external function declaration that other code reads and writes directly.
' Module fields exist once per process, so an assignment made by one form is what every later
' reader of that name sees. Arrays declared without bounds are Nothing until some code ReDims
' them, while arrays with a bound exist from start-up with default-valued elements.
Imports OE_DLL_XML_MYSQL.Generar
Imports System.Data.OleDb

''' <summary>
''' Members of a Module are implicitly Shared and reachable by bare name from any file in the
''' project, so renaming or retyping one here changes every user at once.
''' </summary>
Module varibles_Publices

    '-----------------------
    ' Clases XML 
    '-----------------------
    Public OE_DLL_XML_MYSQL As OE_DLL_XML_MYSQL.Generar
    'Directorio online
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    ''' <summary>
    ''' DirectorioOnline is a variable, unlike the path constants around it, so its value comes from
    ''' whatever code assigns it at run time.
    ''' </summary>
    Public DirectorioOnline As String

    'Directorios
    Public Const DIRECTORIO_ONLINE As String = "\Drasara\Online\"
    ''' <summary>
    ''' Same path as DIR_DRASARA. Each path starts and ends with a backslash, so a drive goes
    ''' before it and a file name right after: DIR_CONFIG &amp; FICHERO_CONFIG gives
    ''' \Drasara\Config\CFG_MYSQL_CONNECTION.Xml.
    ''' </summary>
    Public Const DIRECTORIO_INFO As String = "\Drasara\BasesDatos\"
    Public Const DIRECTORIO_FLASH As String = "\Drasara\Flash\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    '--------------------------
    '--------------------------

    '------------------
    'Variables generales
    '------------------
    Public sql As String

    '---------------------
    ' Tipos de bases de datos
    '---------------------
    Public Const BBDD_ACCESS As Integer = 1
    ''' <summary>
    ''' Database type codes run 1 to 4 and then jump to 10 for Access over ODBC, so code comparing
    ''' against them needs the exact constant rather than a range test.
    ''' </summary>
    Public Const BBDD_ACCESS97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_ODBC As Integer = 10
    '--------------------------
    Public Const PWD_ESTADISTICAS As Integer = 1
    ''' <summary>
    ''' The password kinds reuse the values 1 to 3 that the database types also use, so a bare
    ''' number only makes sense alongside the variable it was stored in.
    ''' </summary>
    Public Const PWD_DRASARA As Integer = 2
    Public Const PWD_HISTORICO As Integer = 3

    '----------------------------
    'Conexiones con la Base de Datos (MULTIACCESO).
    '----------------------------
    Public bdADO As ADOconnection
    ''' <summary>
    ''' bMySQLAbierta is a separate Boolean beside the connection; it changes only where code
    ''' assigns it, never by itself when the connection's own state changes.
    ''' </summary>
    Public bdMySQL As ADODB.Connection
    Public bMySQLAbierta As Boolean
    '--------------
    Public odbcAdapter As System.Data.Odbc.OdbcDataAdapter
    '--------------------------

    '-----------------------
    'Variables con las unidades de trabajo
    '-----------------------
    Public Unidad_Servidor As String
    Public Unidad_Online As String
    Public Unidad_Carrusel As String
    Public Unidad_Replicas As String
    Public Maquina_Servidor As String
    Public Maquina_Replicas As String
    Public Unidad_Servidor_Disco As String
    '------------------------------
    'Variables para controlar el modo de trabajo
    '------------------------------
    Public iModoTrabajo As Short
    ''' <summary>
    ''' iModoTrabajo starts at 0, which matches neither mode until some code sets it to 1 or 2.
    ''' </summary>
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    '----------------------------------------------------
    'Datos del usuario logado y Deporte Activo
    '----------------------------------------------------
    Public Usuario_Win As String
    Public DirApp As String
    ''' <summary>
    ''' Three String fields are declared on this one line; each starts as Nothing.
    ''' </summary>
    Public Maquina_Origen_Pgm As String, Maquina_Destino_Pgm As String, Path_Arranque_Pgm As String
    ''' <summary>
    ''' Declared as a field with an initialiser rather than Const, so this level of 100 can be
    ''' reassigned at run time and compared with Nivel_Usuario.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public Maquina As String
    Public bActivate As Boolean
    Public bActivateMain As Boolean
    Public bDeportes As Boolean
    Public sDescri_ACTIVA As String
    Public sCompe_ACTIVA As String
    Public iCompe_ACTIVA As Integer
    Public Nivel_Usuario As Short
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String
    '----------------------------------------------------
    '----------------------------------------------------

    '--------------------------
    'Variable DSN 
    '--------------------------
    Public User_MySQL As String


    '-----------------------
    'Fecha del sistema
    '-----------------------
    Public sFechaHoy As String
    Public sFechaCarrusel As String
    '-----------------
    'Idioma y tipo de letra por defecto.
    '-----------------
    Public CodigoDeporte As Short
    ''' <summary>
    ''' No As clause is given, so T_LETRAS is typed Object and can hold a value of any type.
    ''' </summary>
    Public T_LETRAS

    '--------------------------
    'Tipo de Formularios aAbrir Form Padre o Formpadre
    '--------------------------
    Public frmMenuActivo As Form
    ''' <summary>
    ''' The form-opening options are 1 and 2; the database options just below start at 10, so the
    ''' two sets cannot be confused by value.
    ''' </summary>
    Public Const OPC_FORM_MDI As Short = 1
    Public Const OPC_FORM_CHILD As Short = 2
    Public iProcedencia As Short
    Public Const OPC_BBDD_GRAL As Integer = 10
    Public Const OPC_BBDD_COMP As Integer = 11

    Public iTipoCambio As Short
    ''' <summary>
    ''' These change kinds are Integer constants but iTipoCambio is Short; values 21 to 24 fit in a
    ''' Short, so assigning them loses nothing.
    ''' </summary>
    Public Const TIPO_CAMBIO_FECHAS As Integer = 21
    Public Const TIPO_CAMBIO_VUELTA As Integer = 22
    Public Const TIPO_CAMBIO_DUPLICAR As Integer = 23
    Public Const TIPO_CAMBIO_JORNADA As Integer = 24

    Public iRowCambio As Short
    Public iRowTrans As Short
    Public iRowCompe As Short
    Public iRowDireto As Short
    Public SiNo As Integer

    '-------------
    'Otras Variables
    '-------------
    Public iFase_Davis As Short
    ''' <summary>
    ''' Davis-phase data is kept as L/V pairs of country, team and code, one set per side of the
    ''' tie.
    ''' </summary>
    Public sPaisL_Davis As String
    Public sPaisV_Davis As String
    Public sEquipoL_Davis As String
    Public sEquipoV_Davis As String
    Public iCodigoL_Davis As Integer
    Public iCodigoV_Davis As Integer
    Public idCal_Davis As Integer
    Public iOrden_Davis As Integer

    Public iIdCalPru As Integer
    '--------------------
    '--------------------
    Public iAge As Short
    Public iClf As Short
    Public iRes As Short
    Public iCrr As Short
    'Codigos de Deportes
    Public Const DEP_MULTI As Integer = 999
    ''' <summary>
    ''' Each _FEM code is its _MAS code plus 100, for example football 1 and 101 or ice hockey 50
    ''' and 150, so code Mod 100 gives back the base sport.
    ''' </summary>
    Public Const DEP_FUT_MAS As Integer = 1
    Public Const DEP_FUT_FEM As Integer = 101
    ''' <summary>
    ''' Tennis and table tennis add a mixed code at plus 200: tennis is 12, 112 and 212, table
    ''' tennis 45, 145 and 245; rally 111 and Dakar 211 follow the same steps from motor racing 11.
    ''' </summary>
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
    Public Const DEP_AUT As Integer = 11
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


    'Tipo de competiciones
    Public iTipoCompe As Short
    ''' <summary>
    ''' Competition types run 1 to 8, skip 9, and continue with 10 and 11, the last being the Davis
    ''' Cup type that the Davis fields above belong to.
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


    'Tipo de Equipos
    Public iTipoEquipos As Short
    ''' <summary>
    ''' These are Short, matching iTipoEquipos, so no conversion occurs when one is assigned.
    ''' </summary>
    Public Const TIPO_CLUBS As Short = 1
    Public Const TIPO_SELECCIONES As Short = 2
    '------------------------
    Public iTipoGestion As Short
    ''' <summary>
    ''' TIPO_INFOAGENCIA is 0, the default of a Short, so an iTipoGestion that is never assigned
    ''' reads as that type.
    ''' </summary>
    Public Const TIPO_DRASARA As Short = 2
    Public Const TIPO_AGENCIA As Short = 1
    Public Const TIPO_INFOAGENCIA As Short = 0
    '---------------------

    '---------------
    'Para El control de la Notificacion.
    '---------------

    Public iNumeroFases As Short
    Public iNumeroClasi As Short

    '-----------------
    'Tipos de Partidos
    '-----------------
    Public Const TEXT_PRELIMINAR As String = "1ª Ronda"
    ''' <summary>
    ''' The first six round labels are numbered rounds and the rest are named stages, in order from
    ''' earliest to final; Ida and Vuelta name the two legs of a tie.
    ''' </summary>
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

    '-----------------
    ' Fecha y zona horaria
    '------------------
    Public sLocalidad As String
    Public sProvincia As String
    Public Const ZONA_HORARIA_EUROPA_MADRID As Integer = 146
    '-------------
    ' Variables de proceso
    '-------------
    Public indDGV As Short
    ''' <summary>
    ''' The indDGV fields are Short, which caps any stored index at 32767.
    ''' </summary>
    Public indDGV_TV As Short
    Public indDGV_TV_COM As Short
    Public indDGV_TV_COM_SEL As Short

    Public frmcarrusel_tenis As frmCarrusel_TENIS
    Public Array_Estados_Deporte() As tEst
    Public Structure tEst
        Dim iId As Integer
        Dim sDes As String
    End Structure

    Public bBBDD_Unica_Tenis As Boolean = False

    ''' <summary>
    ''' The Declare binds the ANSI export of Kernel32, so String arguments are marshalled as ANSI
    ''' text; the String buffers must already have enough length before the call for the function to
    ''' write names into them.
    ''' </summary>
    Public Declare Function GetVolumeInformation Lib "Kernel32" _
            Alias "GetVolumeInformationA" ( _
            ByVal lpRootPathName As String, _
            ByVal lpVolumeNameBuffer As String, _
            ByVal nVolumeNameSize As Long, _
            ByVal lpVolumeSerialNumber As Long, _
            ByVal lpMaximumComponentLength As Long, _
            ByVal lpFileSystemFlags As Long, _
            ByVal lpFileSystemNameBuffer As String, _
            ByVal nFileSystemNameSize As Long) As Long
    '-----------------
    ' Variables grid
    '-----------------

    'tipo de columna
    Public Const DGV_CELDA_TIPO_TEXTO As Short = 1
    Public Const DGV_CELDA_TIPO_COMBO As Short = 2
    Public Const DGV_CELDA_TIPO_BOTON As Short = 3
    Public Const DGV_CELDA_TIPO_CHECK As Short = 4

    'Grid de datos directo TENIS
    Public Const COL_CRR_TENIS_DTO_EST As Short = 0
    Public Const COL_CRR_TENIS_DTO_EQU As Short = 1
    Public Const COL_CRR_TENIS_DTO_SER As Short = 2
    Public Const COL_CRR_TENIS_DTO_RES As Short = 3
    ''' <summary>
    ''' Each set column pairs with its tie-break column six places later: SET1 is 4 and TB1 is 10,
    ''' SET3 is 6 and TB3 is 12.
    ''' </summary>
    Public Const COL_CRR_TENIS_DTO_SET1 As Short = 4
    Public Const COL_CRR_TENIS_DTO_SET2 As Short = 5
    Public Const COL_CRR_TENIS_DTO_SET3 As Short = 6
    Public Const COL_CRR_TENIS_DTO_SET4 As Short = 7
    Public Const COL_CRR_TENIS_DTO_SET5 As Short = 8
    Public Const COL_CRR_TENIS_DTO_PAIS As Short = 9
    Public Const COL_CRR_TENIS_DTO_TB1 As Short = 10
    Public Const COL_CRR_TENIS_DTO_TB2 As Short = 11
    Public Const COL_CRR_TENIS_DTO_TB3 As Short = 12
    Public Const COL_CRR_TENIS_DTO_TB4 As Short = 13
    Public Const COL_CRR_TENIS_DTO_TB5 As Short = 14
    Public Const COL_CRR_TENIS_DTO_IDCOM As Short = 15
    Public Const COL_CRR_TENIS_DTO_IDCAL As Short = 16
    Public Const COL_CRR_TENIS_DTO_IDEST As Short = 17
    Public Const COL_CRR_TENIS_DTO_GS_DTO As Short = 18

    'autorizacion
    Public Const COL_CRR_TENIS_DTO_RES_ANT As Short = 19
    ''' <summary>
    ''' These columns continue the numbering after GS_DTO at 18, so the live-data grid uses indices
    ''' 0 through 22, 23 columns in all.
    ''' </summary>
    Public Const COL_CRR_TENIS_DTO_ABAN As Short = 20
    Public Const COL_CRR_TENIS_DTO_GANA As Short = 21
    Public Const COL_CRR_TENIS_DTO_ACTUALIZA_ACCESS As Short = 22

    'colores
    Public amarillo_CellStyle As New DataGridViewCellStyle
    ''' <summary>
    ''' Each style is created once when the module initialises, so every reference to one of these
    ''' names reaches the same style object.
    ''' </summary>
    Public gris_CellStyle As New DataGridViewCellStyle
    Public blanco_CellStyle As New DataGridViewCellStyle
    Public rojo_CellStyle As New DataGridViewCellStyle
    Public plata_CellStyle As New DataGridViewCellStyle


    'Grid de competiciones
    Public Const COL_CRR_TENIS_LIN_CHK As Short = 0
    Public Const COL_CRR_TENIS_LIN_EST As Short = 1
    Public Const COL_CRR_TENIS_LIN_LOC As Short = 2
    Public Const COL_CRR_TENIS_LIN_VIS As Short = 3
    Public Const COL_CRR_TENIS_LIN_MARCA As Short = 4
    ''' <summary>
    ''' Named columns are 0 to 4 and then 10 to 13; the ids and competition type sit after the
    ''' visible columns.
    ''' </summary>
    Public Const COL_CRR_TENIS_LIN_IDCOM As Short = 10
    Public Const COL_CRR_TENIS_LIN_IDCAL As Short = 11
    Public Const COL_CRR_TENIS_LIN_IDDAVIS As Short = 12
    Public Const COL_CRR_TENIS_LIN_TIPOCOM As Short = 13

    'combo de competiciones
    Public Const COL_CRR_TENIS_COM_IDCOM As Short = 0
    ''' <summary>
    ''' The competition combo keeps id, description and type at 0, 1 and 2, the same three values
    ''' that the competition grid keeps at 10, 11 and 13.
    ''' </summary>
    Public Const COL_CRR_TENIS_COM_DES As Short = 1
    Public Const COL_CRR_TENIS_COM_TIPOCOM As Short = 2

    Public iJor As Short
    Public iFas As Short

    Public iActualizar_Access As Short
    ''' <summary>
    ''' iActualizar_Access takes one of these three values, covering Access only, both databases, or
    ''' MySQL only; its default of 0 matches none of them.
    ''' </summary>
    Public Const ACTUALIZA_ACCESS As Short = 1
    Public Const ACTUALIZA_ACCESS_MYSQL As Short = 2
    Public Const ACTUALIZA_MYSQL As Short = 3

    '--------------------------------------------------------------
    ' Nuevo automatismo
    '--------------------------------------------------------------
    Public bCheckCom As Boolean
    Public bCheckAuto As Boolean
    ''' <summary>
    ''' Fields declared with Dim inside a Structure are Public, so any code can set them directly;
    ''' bSel starts False for each new element.
    ''' </summary>
    Public Structure t_array
        Dim iCom As Integer
        Dim iJor As Short
        Dim iFas As Short
        Dim iClf As Short
        Dim bSel As Boolean
    End Structure
    ''' <summary>
    ''' Array_Compe has no bound, so it is Nothing until ReDim gives it elements; reading it before
    ''' that raises a null reference error.
    ''' </summary>
    Public Array_Compe() As t_array
    '--------------------------------------------------------------
    '--------------------------------------------------------------

    '-----------------------
    ' Carga del XML con las competiciones del calendario.
    '-----------------------
    Public Structure t_xml
        ''' <summary>
        ''' Array_Xml below is declared with upper bound 999, giving 1000 elements numbered 0 to
        ''' 999, each starting with zero numbers and bDto False.
        ''' </summary>
        Dim iCom As Integer
        Dim iJor As Short
        Dim iFas As Short
        Dim bDto As Boolean
        Dim iCal As Short
        Dim iCrr As Short
        Dim iClf As Short
    End Structure

    Public Array_Xml(999) As t_xml

    Public Array_Xml_Tenis(999) As t_xml_Tenis
    ''' <summary>
    ''' Each tennis entry pairs a competition id with a state id; like Array_Xml, the array has 1000
    ''' slots indexed 0 to 999.
    ''' </summary>
    Public Structure t_xml_Tenis
        Dim iCom As Integer
        Dim iEst As Short
    End Structure

    '--------------
    Public Array_Titulos_Fases(10) As String
    ''' <summary>
    ''' All three phase arrays have upper bound 10, so each holds 11 entries numbered 0 to 10.
    ''' </summary>
    Public T_FASES_CLASI(10) As Short
    Public T_FASES_CODIGO(10) As Short

    Public Structure tDep
        Dim sDes As String
        Dim sSig As String
    End Structure

    ''' <summary>
    ''' With indices 0 to 999, every DEP_ code above can index this array directly, including
    ''' DEP_MULTI at 999, the last slot.
    ''' </summary>
    Public Array_Deportes(999) As tDep

    ''' <summary>
    ''' Upper bound 101 gives 102 state descriptions, indices 0 to 101, each Nothing until filled.
    ''' </summary>
    Public Array_Estados(101) As String

    ''' <summary>
    ''' LineaComandos is a String field, so it holds whatever text code assigns to it and is Nothing
    ''' until then.
    ''' </summary>
    Public LineaComandos As String

End Module
