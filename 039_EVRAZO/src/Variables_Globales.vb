''' <summary>
''' Holds open form references, grid column positions and the context of the current match.
''' </summary>
Module Variables_Globales
    '
    Public frmPla_MDI As frmPlanificar
    ''' <summary>
    ''' Both this field and frmPla_CAL_FEC have type frmPlanificar_DOC_CAL_FEC; each holds its own
    ''' instance.
    ''' </summary>
    Public frmPla_CAL_PAR As frmPlanificar_DOC_CAL_FEC
    Public frmPla_CAL_FEC As frmPlanificar_DOC_CAL_FEC
    Public frmPla_PLA As frmPlanificar_DOC_PLA
    Public frmPla_DOC As frmPlanificar_DOC_DOC
    '
    '--------
    ' Calendarios
    '--------
    Public iTipoCal As Int16
    Public Const CAL_DESDE As Int16 = 1
    Public Const CAL_HASTA As Int16 = 2
    Public Const CAL_DIFERIDO As Int16 = 3
    '
    Public Const COL_CAL_NUM_COLUMNAS As Int16 = 70
    Public Const COL_CAL_JOR As Int16 = 0
    Public Const COL_CAL_GRU As Int16 = 1
    Public Const COL_CAL_LOC As Int16 = 2
    Public Const COL_CAL_VIS As Int16 = 3
    Public Const COL_CAL_FEC As Int16 = 4
    Public Const COL_CAL_FECDIF As Int16 = 5
    Public Const COL_CAL_HOR As Int16 = 6
    ''' <summary>
    ''' Each staff column's hidden id column is 20 positions to the right: DOC1 7 pairs with 27, and
    ''' FNAR 12 pairs with 32. TV breaks the pattern, with 13 paired with 26.
    ''' </summary>
    Public Const COL_CAL_DOC1 As Int16 = 7
    Public Const COL_CAL_DOC2 As Int16 = 8
    Public Const COL_CAL_MAN As Int16 = 9
    Public Const COL_CAL_POSTC As Int16 = 10
    Public Const COL_CAL_POSTL As Int16 = 11
    Public Const COL_CAL_FNAR As Int16 = 12
    Public Const COL_CAL_TV As Int16 = 13
    Public Const COL_CAL_FECHADOC As Int16 = 14
    Public Const COL_CAL_GSDTO As Int16 = 15
    Public Const COL_CAL_BTN As Int16 = 16
    ''' <summary>
    ''' Id columns start at 21, after the visible block that ends with the button column at 16.
    ''' </summary>
    Public Const COL_CAL_IDCAL As Int16 = 21
    Public Const COL_CAL_IDGRU As Int16 = 22
    Public Const COL_CAL_IDFAS As Int16 = 23
    Public Const COL_CAL_IDCOM As Int16 = 24
    Public Const COL_CAL_FICPOP As Int16 = 25
    Public Const COL_CAL_IDTV As Int16 = 26
    Public Const COL_CAL_IDDOC1 As Int16 = 27
    Public Const COL_CAL_IDDOC2 As Int16 = 28
    Public Const COL_CAL_IDMAN As Int16 = 29
    Public Const COL_CAL_IDPOSTC As Int16 = 30
    Public Const COL_CAL_IDPOSTL As Int16 = 31
    Public Const COL_CAL_IDFNAR As Int16 = 32
    ''' <summary>
    ''' IDDEP at 33 has no visible counterpart among columns 7 to 16.
    ''' </summary>
    Public Const COL_CAL_IDDEP As Int16 = 33
    ''' <summary>
    ''' MARCA, SORT and IDCALOPTA sit together at 39 to 41, after an unnamed gap from 34 to 38.
    ''' </summary>
    Public Const COL_CAL_MARCA As Int16 = 39
    Public Const COL_CAL_SORT As Int16 = 40
    Public Const COL_CAL_IDCALOPTA As Int16 = 41
    '
    Public Const COL_PLA_DET_DOC As Int16 = 0
    Public Const COL_PLA_DET_DEP As Int16 = 1
    Public Const COL_PLA_DET_FEC As Int16 = 2
    Public Const COL_PLA_DET_TIP As Int16 = 3
    Public Const COL_PLA_DET_LOC As Int16 = 4
    Public Const COL_PLA_DET_VIS As Int16 = 5
    '
    Public Const COL_PLA_RES_DOC As Int16 = 0
    Public Const COL_PLA_RES_DEP As Int16 = 1
    Public Const COL_PLA_RES_NDOC As Int16 = 2
    Public Const COL_PLA_RES_NMAN As Int16 = 3
    Public Const COL_PLA_RES_NPOSTC As Int16 = 4
    Public Const COL_PLA_RES_NPOSTL As Int16 = 5
    Public Const COL_PLA_RES_NFNAR As Int16 = 6
    '
    '--------
    ' Datos
    '--------
    Public iCompe_ACTIVA As Integer
    ''' <summary>
    ''' These fields are module-level, so any form can read or replace the values last set by
    ''' another.
    ''' </summary>
    Public sDescri_ACTIVA As String
    Public sCompe_ACTIVA As String
    Public iCompe_UNICO As Integer
    Public idDeporte As Integer
    Public idDep_Doc As Integer
    Public idCom_Doc As Integer
    Public idCal_Doc As Integer
    Public iDto_Doc As Int16
    Public bOK_Doc As Boolean
    '
    Structure tCal
        Dim iFas As Int16
        Dim iJor As Int16
        Dim sGru As String
        Dim sFecNBA As String
        Dim sFecDesde As String
        Dim sFecHasta As String
    End Structure
    Public paramCAL As tCal
    '
    Public Const TIPO_NACIONAL As Integer = 1
    Public Const TIPO_INTERNACIONAL As Integer = 2
    '
    Public Const TIPO_DOC_SUPER As Integer = 0
    Public Const TIPO_DOC_ANALISTA As Integer = 1
    Public Const TIPO_DOC_REDACTOR As Integer = 2
    Public Const TIPO_DOC_ANALISTA_REDACTOR As Integer = 3
    Public Const TIPO_DOC_EXTERNO As Integer = 4
    Public iTipoEquipos As Int16
    Public Const TIPO_CLUBS As Int16 = 1
    Public Const TIPO_SELECCIONES As Int16 = 2
    Public Const TIPO_JUGADORES As Int16 = 3
    '
    Public Const GESTION_DRASARA As Integer = 2
    Public Const GESTION_AGENCIA As Integer = 1
    Public Const GESTION_INFOAGENCIA As Integer = 0
    Public iJornadasCompe As Int16
    Public iDivisionCompe As Int16
    Public sFecIniCompe As String
    Public sFecFinCompe As String
    Public sFecPrueba As String
    '
    Public iTipoGestion As Int16
    Public Const TIPO_DRASARA As Int16 = 2
    Public Const TIPO_AGENCIA As Int16 = 1
    Public Const TIPO_INFOAGENCIA As Int16 = 0
    Public iRowPartido As Int16
    Public sFecPARTI_Doc As String
    Public sELoc_Doc As String
    Public sEVis_Doc As String
    Public sFecDIFER_Doc As String
    Public sFechaDesde As String
    Public sFechaHasta As String
    ''' <summary>
    ''' Shared recordset that Cargar_Documentadores_Combo replaces and closes, so it cannot hold
    ''' data across that call.
    ''' </summary>
    Public rsInfo As ADODB.Recordset
    Public bBuscar As Boolean
    Public iProcedencia As Int16
    ''' <summary>
    ''' Values 1 to 3 declared next to iProcedencia.
    ''' </summary>
    Public Const TIPO_TAREAS_PARTIDOS As Int16 = 1
    Public Const TIPO_TAREAS_ANALISTAS As Int16 = 2
    Public Const TIPO_TAREAS_FECHAS As Int16 = 3
    '
    ' TV
    '-----------------------
    Public Const TV_CLASE_DIRECTOS As Integer = 1
    Public Const TV_CLASE_SERVICIOS As Integer = 2
    '
    Public Const TV_TIPO_SIMPLE As Integer = 1
    Public Const TV_TIPO_COMPUESTA As Integer = 2
    '
    Public Const TV_CATEG_MIRARIX As Integer = 1
    Public Const TV_CATEG_PROGRAMACION As Integer = 2
    '
    ' DOCUMENTADORES PARTIDO
    '-----------------------
    Public array_idDoc_partido(6) As Integer
    Public array_nbDoc_partido(6) As String
    Public array_FecDoc_partido(6) As String
    '
End Module
