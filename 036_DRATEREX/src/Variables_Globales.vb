''' <summary>
''' Gathers the shared state of the graphics side of the program: client and alias codes, template
''' and output folders, column layouts for table rows, per-competition, per-match and per-team
''' working arrays, parsed lists, ADODB connections, an FTP client and form references. As Module
''' members they are shared by every form and routine, so one routine fills an array or list and
''' another reads it later, and nothing here enforces that order. Arrays declared with bounds exist
''' with default entries once the module is initialised, while unsized arrays, the Lists and the
''' connections stay Nothing until other code creates them.
''' </summary>
Module Variables_Globales

    Public bX64 As Integer

    Structure STR_OMO
        Dim OMO_User As String
        Dim OMO_Password As String
        Dim OMO_URL As String
        Dim OMO_COMPE As String
        Dim OMO_PARTIDO As String
        Dim OMO_IDIOMA As String
        Dim OMO_EQUIPO As String
        Dim OMO_TEAM_GAME As String
    End Structure

    ''' <summary>
    ''' STR_OMO is a Structure, so strOMO holds its eight strings inline and each starts as Nothing.
    ''' </summary>
    Public strOMO As STR_OMO

    Structure STR_PARAM_GENERAL
        Dim urlDescargaConfig As String
        Dim dirConfig As String
        Dim dirPgm As String
        Dim dirPlantillas As String
    End Structure

    Public paramGenerales As STR_PARAM_GENERAL

    ' Cliente
    Public iProcedencia As Int16

    Public Unidad_Partido As String

    Public sFicheroOri As String
    Public sFicheroDes As String
    Public sFicheroFin As String
    Public sFicheroAI As String
    Public sFicheroTXT As String
    Public sWhereCompe As String
    Public sLstCompe As String
    ''' <summary>
    ''' Declared without bounds, these arrays are Nothing until sized with ReDim or assigned, so
    ''' indexing them or reading Length before that fails.
    ''' </summary>
    Public T_COMPE() As String
    Public T_idCOMPE() As String
    Public T_nbCOMPE() As String

    Public sFechaGrafico As String
    Public sFechaGraficoExt As String
    Public chkCalcularClf As Boolean

    Structure strCom
        Dim idCompe As Int32
        Dim idUnico As Int32
        Dim nbCompe As String
        Dim idEstado As Int16
        Dim Jornada As Int16
        Dim JornadaClf As Int16
        Dim NJornadas As Int16
    End Structure

    Public datos_compe() As strCom

    Public iNroPartidos As Int16

    Structure strEqu
        Dim nbAli As String
        Dim abrEqu As String
        Dim Pais As String
        Dim bGalicia As Boolean
    End Structure

    Public increY As Single

    Structure tPlantillaGRA
        Dim sBuscar As String
        Dim sCambio As String
        Dim sColumn As String
    End Structure

    Public T_GRA() As tPlantillaGRA
    Public T_GRA_RES() As tPlantillaGRA
    Public T_GRA_CLF() As tPlantillaGRA
    Public T_GRA_PROX() As tPlantillaGRA
    Public T_GRA_TXT() As tPlantillaGRA

    ''' <summary>
    ''' No As clause, so each of these is an Object that can be given an array later; element access
    ''' through them is resolved at run time.
    ''' </summary>
    Public T_DIAS
    Public T_DIAS_ABR
    Public T_DIAS_ABR_CAT
    Public T_MESES
    Public T_MESES_ABR
    Public T_MESES_ABR_CAT
    Public t_NUM_FEM

    Public iW As Int16
    Public iH As Int16

    ' PLANTILLA ORIGINAL AS.
    Public T_DATOS() As String
    Public T_DATOS_CLF() As String
    Public T_DATOS_RES() As String
    Public T_DATOS_PROX() As String
    Public T_DATOS_CAL_ACT() As String
    Public T_DATOS_CAL_SIG() As String
    Public bFecha As Boolean
    Public bParada As Boolean
    Public bClf As Boolean
    Public bRkg As Boolean
    Public bRec As Boolean
    Public indClf As Int16
    Public indRkg As Int16
    Public indRec As Int16

    Public sHoraIni As String
    Public sHoraFin As String

    Public Penaltis_TF As Int16
    Public Penaltis_TC As Int16
    Public Penaltis_MF As Int16
    Public Penaltis_MC As Int16


    ''' <summary>
    ''' Form references that stay Nothing until an instance is assigned; each is a single reference
    ''' shared by all code.
    ''' </summary>
    Public frmPagCom2015 As frmWelrodorLio2015_ESP_PaginaCompleta
    Public frmPagCom2024 As frmWelrodorLio2024_ESP_PaginaCompleta
    Public frmWelrodorLioESP As frmWelrodorLio_ESP
    Public frmAsESP As frmAs_ESP

    ' Para los gráficos de Catalunya****************************
    Public bCheckPar As Boolean
    Public T_Array_Barras() As Object
    Public xIni As Single
    Public yIni As Single
    Public iXGra As Single
    Public iAnchoTexto As Single
    Public iAltoTexto As Single
    Public iMaxWidth As Single
    Public iMaxHeight As Single
    Public xIncre As Single
    Public yIncre As Single

    ''' <summary>
    ''' ID_ALIAS_TVS and ID_ALIAS_ELRANEX2 both equal 16, one Integer and one Int16, so a lookup by
    ''' alias id cannot tell them apart.
    ''' </summary>
    Public Const ID_ALIAS_TVS As Integer = 16
    Public Const ID_ALIAS_ELRANEX As Int16 = 1
    Public Const ID_ALIAS_ELRANEX2 As Int16 = 16
    Public Const ID_ALIAS_AS As Int16 = 56
    Public Const ID_ALIAS_AS2 As Int16 = 70

    ''' <summary>
    ''' GRAFICO_TIPO_ and GRAFICO_RECORD_ both use 1 to 3, so a value alone does not say which set
    ''' it belongs to; the reader must know which is meant.
    ''' </summary>
    Public Const GRAFICO_TIPO_CUADRO As Int16 = 1
    Public Const GRAFICO_TIPO_CLF As Int16 = 2
    Public Const GRAFICO_TIPO_RES As Int16 = 3

    Public Const GRAFICO_RECORD_JOR As Int16 = 1
    Public Const GRAFICO_RECORD_EQU As Int16 = 2
    Public Const GRAFICO_RECORD_JUG As Int16 = 3

    ''' <summary>
    ''' Bounds of 3 give four entries, 0 to 3; array_partidos has the same size, and
    ''' array_bErrorBorrar has three, 0 to 2.
    ''' </summary>
    Public T_COORD_X(3) As Int16
    Public T_WIDTH(3) As Int16
    ''' <summary>
    ''' The Decimal increments carry the same numbers as the Int16 widths wPAR (70) and wHOR (21);
    ''' mixed arithmetic converts, so iX 30 plus increX_PAR gives 100 as a Single.
    ''' </summary>
    Public iX As Single = 30
    Public iY As Single = 552
    Public increX_PAR As Decimal = 70
    Public increX_HOR As Decimal = 21
    Public wPAR As Int16 = 70
    Public wHOR As Int16 = 21
    Public wTV As Int16 = 43
    Public array_bErrorBorrar(2) As Boolean
    Public array_partidos(3) As Int16

    ' ********************************************************** AS *********************************************************************************
    '
    ' ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 
    ' ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 ELRANEX_2024 
    Public Const PAG_COMPLETA_2024_MOD_1 As Int32 = 1
    Public Const PAG_COMPLETA_2024_MOD_2 As Int32 = 2
    Public Const PAG_COMPLETA_2024_MOD_3 As Int32 = 3
    Public Const PAG_COMPLETA_2024_MOD_4 As Int32 = 4
    Public Const PAG_COMPLETA_2024_MOD_5 As Int32 = 5

    Public iTotalJornadas As Int16
    Public iTotalJornadasFin As Int16

    Public bDomingo As Boolean
    Public bBuscar As Boolean
    Public bXmlElvitraCargado As Boolean
    Public idDeporteGarbeto As Int16
    Public iModeloGraficoPaginaCompletaElegido As Int32
    Public nbPlantillaPaginaCompletaElegido As String

    ' Opciones de gráficos
    Public OPC_LIGAS_ESPAÑOLAS_CON_2B As Int16 = 1
    Public OPC_LIGAS_ESPAÑOLAS_SIN_2B As Int16 = 2
    Public OPC_LIGAS_EXTRANJERAS_HOR As Int16 = 3
    Public OPC_LIGA_DIVISION_1 As Int16 = 4
    Public OPC_LIGA_DIVISION_1y2 As Int16 = 5
    Public OPC_LIGAS_EXTRANJERAS_VER As Int16 = 6
    Public OPC_LIGA_DIVISION_2 As Int16 = 7
    Public OPC_ELRANEX_COMPLETA As Int16 = 100
    Public OPC_ELRANEX_COMPLETA_MODELO1 As Int16 = 101
    Public OPC_ELRANEX_COMPLETA_MODELO2 As Int16 = 102
    Public OPC_ELRANEX_COMPLETA_MODELO3 As Int16 = 103
    Public OPC_ELRANEX_BC_CLASIFI As Int16 = 301
    Public OPC_ELRANEX_BC_PARTIDO As Int16 = 302

    Structure str_user_omo
        Dim sUrl As String
        Dim sUsr As String
        Dim sPwd As String
    End Structure

    Public param_user_omo As str_user_omo

    Structure str_URL_omo
        Dim sTipo As String
        Dim sUrl As String
    End Structure

    Public param_url_omo() As str_URL_omo

    ' Columnas del Array_Partidos para generar el grafico.
    Public Const COL_AS_POS As Int16 = 0
    Public Const COL_AS_NBEQU As Int16 = 1
    Public Const COL_AS_PUN As Int16 = 2
    Public Const COL_AS_PJ As Int16 = 3
    Public Const COL_AS_PG As Int16 = 4
    Public Const COL_AS_PE As Int16 = 5
    Public Const COL_AS_PP As Int16 = 6
    Public Const COL_AS_GF As Int16 = 7
    Public Const COL_AS_GC As Int16 = 8
    Public Const COL_AS_DIF As Int16 = 9
    Public Const COL_AS_PUNC As Int16 = 10
    Public Const COL_AS_PJC As Int16 = 11
    Public Const COL_AS_PGC As Int16 = 12
    Public Const COL_AS_PEC As Int16 = 13
    Public Const COL_AS_PPC As Int16 = 14
    Public Const COL_AS_GFC As Int16 = 15
    Public Const COL_AS_GCC As Int16 = 16
    Public Const COL_AS_PUNF As Int16 = 17
    Public Const COL_AS_PJF As Int16 = 18
    Public Const COL_AS_PGF As Int16 = 19
    Public Const COL_AS_PEF As Int16 = 20
    Public Const COL_AS_PPF As Int16 = 21
    Public Const COL_AS_GFF As Int16 = 22
    Public Const COL_AS_GCF As Int16 = 23
    ''' <summary>
    ''' The GC_ breakdown mirrors the GF_ one six places later, e.g. COL_AS_GF_CAB 27 and
    ''' COL_AS_GC_CAB 33; each SEPARA column precedes a pair.
    ''' </summary>
    Public Const COL_AS_GF_TOT As Int16 = 24
    Public Const COL_AS_GF_1P As Int16 = 25
    Public Const COL_AS_GF_2P As Int16 = 26
    Public Const COL_AS_GF_CAB As Int16 = 27
    Public Const COL_AS_GF_FAL As Int16 = 28
    Public Const COL_AS_GF_EST As Int16 = 29
    Public Const COL_AS_GC_TOT As Int16 = 30
    Public Const COL_AS_GC_1P As Int16 = 31
    Public Const COL_AS_GC_2P As Int16 = 32
    Public Const COL_AS_GC_CAB As Int16 = 33
    Public Const COL_AS_GC_FAL As Int16 = 34
    Public Const COL_AS_GC_EST As Int16 = 35
    Public Const COL_AS_SEPARA1 As Int16 = 36
    Public Const COL_AS_PF_LAN As Int16 = 37
    Public Const COL_AS_PF_MAR As Int16 = 38
    Public Const COL_AS_SEPARA2 As Int16 = 39
    Public Const COL_AS_PC_LAN As Int16 = 40
    Public Const COL_AS_PC_MAR As Int16 = 41
    Public Const COL_AS_SEPARA3 As Int16 = 42
    Public Const COL_AS_TA_EQU As Int16 = 43
    Public Const COL_AS_TA_RIV As Int16 = 44
    Public Const COL_AS_SEPARA4 As Int16 = 45
    Public Const COL_AS_TR_EQU As Int16 = 46
    Public Const COL_AS_TR_RIV As Int16 = 47

    Public Const COL_AS_PJ_F24 As Int16 = 49
    Public Const COL_AS_IDEQU As Int16 = 50

    ''' <summary>
    ''' Relative folder paths that begin with a backslash and name no drive, so used alone they
    ''' resolve from the root of the current drive; as fields rather than constants they can be
    ''' redirected at run time.
    ''' </summary>
    Public DIR_ELRANEX_PLANTILLAS_ORIGINALES As String = "\Drasara\Graficos\Plantillas\Illustrator\WelrodorLioCS4\Futbol\"
    Public DIR_ELRANEX_PLANTILLAS_TEMPORALES As String = "\Drasara\Graficos\WelrodorLioCS4\Futbol\Temporales\"
    Public DIR_ELRANEX_GRAFICOS As String = "\Drasara\Graficos\WelrodorLioCS4\Futbol\"
    Public DIR_ELRANEX_PLANTILLAS_ORIGINALES_2015 As String = "\Drasara\Graficos\Plantillas\Illustrator\WelrodorLioCS4_2015\"
    ''' <summary>
    ''' The "?" segment cannot stay in a real Windows path, since "?" is not allowed in file names,
    ''' so this path works only once that segment is replaced; the 2024 temporary folder has the
    ''' same form.
    ''' </summary>
    Public DIR_ELRANEX_PLANTILLAS_TEMPORALES_2015 As String = "\Drasara\Graficos\WelrodorLioCS4_2015\?\Temporales\"
    Public DIR_ELRANEX_GRAFICOS_2015 As String = "\Drasara\Graficos\WelrodorLioCS4_2015\"
    Public DIR_ELRANEX_PLANTILLAS_ORIGINALES_2024 As String = "\Drasara\Graficos\Plantillas\Illustrator\WelrodorLio_2024\"
    Public DIR_ELRANEX_PLANTILLAS_TEMPORALES_2024 As String = "\Drasara\Graficos\WelrodorLio_2024\?\Temporales\"
    Public DIR_ELRANEX_GRAFICOS_2024 As String = "\Drasara\Graficos\WelrodorLio_2024\"
    Public DIR_AS_PLANTILLAS_ORIGINALES As String = "\Drasara\Graficos\Plantillas\Illustrator\AsCS4\Futbol\"
    ''' <summary>
    ''' DIR_AS_PLANTILLAS_TEMPORALES and DIR_AS_TEMPORALES hold the same text, so they name one
    ''' folder unless one of them is reassigned.
    ''' </summary>
    Public DIR_AS_PLANTILLAS_TEMPORALES As String = "\Drasara\Graficos\AsCS4\Futbol\Temporales\"
    Public DIR_AS_TEMPORALES As String = "\Drasara\Graficos\AsCS4\Futbol\Temporales\"
    Public DIR_AS_GRAFICOS_AI As String = "\Drasara\Graficos\AsCS4\Futbol\ai\"
    Public DIR_AS_GRAFICOS As String = "\Drasara\Graficos\AsCS4\Futbol\"
    Public DIR_GRAFICOS_TEMPORALES_XML As String = "\Drasara\Graficos\Xml\Temporales\"
    Public DIR_BASESDATOS As String = "\Drasara\BasesDatos\"
    Public DIR_ESTADISTICAS As String = "\Drasara\Estadisticas\"
    Public DIR_PARTIDOS As String = "\Drasara\Partidos\"

    ' Valores para los campos de la tabla de Competiciones
    Public COL_COM_IDCOM As Int16 = 0
    Public COL_COM_COM As Int16 = 1
    Public COL_COM_TIPCOM As Int16 = 2
    Public COL_COM_TIPEQU As Int16 = 3
    Public COL_COM_IDDEP As Int16 = 4
    Public COL_COM_DIVCOM As Int16 = 5
    Public COL_COM_TIPCLF As Int16 = 6
    Public COL_COM_NUMJOR As Int16 = 7
    Public COL_COM_FECINI As Int16 = 8
    Public COL_COM_FECFIN As Int16 = 9
    Public COL_COM_IDTIPOCLF As Int16 = 9

    ' Array con las fechas de las jornadas de una compe
    Public Structure tFechas
        Dim sFecha As String
        Dim iDifer As Int16
        Dim iNroPar As Int16
    End Structure

    Public array_fechas(9) As tFechas

    Public Structure tPartidos
        Dim sRes As String
        Dim iEst As Int16
        Dim sFec As String
        Dim sMes As String
        Dim sDia As String
    End Structure

    ''' <summary>
    ''' 100 by 100 structures, both indexes 0 to 99, allocated with the module; a slot never filled
    ''' has Nothing strings and iEst 0.
    ''' </summary>
    Public datos_partidos(99, 99) As tPartidos

    Public Structure tEquipos
        Dim idEqu As Int32
        Dim nbEqu As String
        Dim nbAli As String
        Dim sRes As String
        Dim sMes As String
        Dim sDia As String
    End Structure

    ''' <summary>
    ''' 100 team slots, 0 to 99, each with idEqu 0 until filled.
    ''' </summary>
    Public datos_equipos(99) As tEquipos

    ' Parámetros que se reciben del cliente.
    Public iProcedenciaCliente As Int16
    ''' <summary>
    ''' Client codes are separate from alias ids. CLIENTE_ELRANEX and ID_ALIAS_ELRANEX are both 1
    ''' but are different codes.
    ''' </summary>
    Public Const CLIENTE_ELRANEX As Int16 = 1
    Public Const CLIENTE_AS As Int16 = 2

    ' Parametros para los tipos de Gráficos de ELRANEX.
    Public Const TIPO_GRAFICO_PAGINA_COMPLETA As Int16 = 1

    ''' <summary>
    ''' Created once when the module is initialised, so the whole program shares this single
    ''' Class_FTP instance.
    ''' </summary>
    Public clienteFTP As New Class_FTP

    ' Base de Datos con las equivalencias de los equipos en Optas y Garbeto
    Public DsBaseTarjetas As New DataSet

    ' Array con los datos de las competiciones en ELVITRA.  
    Public datos_Equipos_elvitra() As str_equipo
    Public datos_Equipos_garbeto() As str_equipo
    Public datos_Jugadores_elvitra() As str_jugador

    ''' <summary>
    ''' 1000 entries, 0 to 999, created with the module; the other str_equipo arrays above are
    ''' unsized until assigned.
    ''' </summary>
    Public array_Alias_EquipoElvitra(999) As str_equipo

    ''' <summary>
    ''' The Lists are only declared, so each is Nothing until created with New; lista_Xml_F1 is an
    ''' array of seven List references, 0 to 6, each Nothing at first.
    ''' </summary>
    Public lista_Equipos_F15 As List(Of lista_datos_F15)
    Public lista_Jugadores_F15 As List(Of lista_datos_F15)
    Public lista_jugadores_F9 As List(Of lista_datos_F9_Stat)
    Public lista_Xml_F3 As List(Of lista_datos_F3)
    Public lista_Xml_F1(6) As List(Of lista_datos_F1)
    Public lista_Xml_Ranking As List(Of lista_datos_ranking_F15)

    Public lista_jugadores_F9_Gra As List(Of lista_datos_F9_Jug_Graf)
    Public lista_Equipos_F9_Gra As List(Of lista_datos_F9_Eq_Graf)

    Public sUltimoDirectorio As String

    ' Conexiones ADODB del código antiguo: MySQL, y las .mdb de estadísticas, partidos y récords.
    Public bdMySQL As ADODB.Connection
    Public bdADO As ADOconnection
    Public bdEst As ADODB.Connection
    Public bdPartido As ADODB.Connection
    Public bdRecords As ADODB.Connection
    Public rsDatGral As ADODB.Recordset

    ' KPIs *****************************************************
    Public Enum Images As Integer
        CARPETA
        FICHERO
    End Enum

    ' Para las acciones
    Public Const RKG_TIPO_EQU As Int16 = 1
    Public Const RKG_TIPO_JUG As Int16 = 2

    Public Const RKG_ACC_GOL As Int16 = 1
    Public Const RKG_ACC_REM As Int16 = 2
    Public Const RKG_ACC_ASI As Int16 = 3
    Public Const RKG_ACC_PAR As Int16 = 4
    Public Const RKG_ACC_FAL As Int16 = 5

    ''' <summary>
    ''' Value-type team record; elements of the str_equipo arrays are copied on assignment, so edits
    ''' must be written back to the array slot.
    ''' </summary>
    Public Structure str_equipo
        Dim idEquipo As Integer
        Dim nbEquipo As String
        Dim nbAlias As String
        Dim Pais As String
    End Structure

    Public Structure str_jugador
        Dim idJugador As Integer
        Dim nbNombre As String
        Dim nbApellido As String
        Dim nbJugador As String
        Dim Posicion As String
    End Structure

End Module
