' Shared state and constants for the whole application, kept in one module so that forms and
' routines read and write the same values without passing them around. Catalogue ids are plain
' constants: sports, concept types, classification options, origins and language lists. The
' current championship, the selected event, grid column positions, user identity, mail settings
' and database connections are mutable public fields. Other code fills those fields and then
' relies on them. Nothing in this module assigns them beyond their initializers, so numbers read
' as zero and objects and unsized arrays read as Nothing until some caller sets them.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data.Odbc
Imports FenroTia
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports CLASES_GENERALES

''' <summary>
''' A VB Module is implicitly shared, so each field below exists once for the whole process. A value
''' written by one form is exactly what every other form reads next, and nothing resets it between
''' uses.
''' </summary>
Module Globales

    Public bX64 As Boolean

    Public streamWriter As StreamWriter

    ''' <summary>
    ''' Chr(34) supplies the double quotes inside a constant expression, so the value is &lt;?xml
    ''' version="1.0" encoding="UTF-8" standalone="yes"?&gt;. Any document written with this header
    ''' must really be encoded as UTF-8 to match it.
    ''' </summary>
    Public Const sCabeceraXml As String = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"

    Public Const CAMBIO_HORARIO As Integer = -6

    Public frmMenuActivo As Form
    Public User_MySql As String
    Public idPaisIsoCompe As Integer
    Public PaisCompe As String
    ''' <summary>
    ''' In VB.NET one As clause applies to every name in the list, so usrAlta, usrModif and usuario
    ''' are all String. The same holds for the other comma lists in this module, such as iDesdeDia,
    ''' iHastaDia and the COL_FLEX groups.
    ''' </summary>
    Public usrAlta, usrModif, usuario As String

    Public AgendaCompletaCargada As Boolean

    '********************* TIPOS DE PASSWORD ******************************
    '**********************************************************************
    Public Const PWD_ESTADISTICAS As Integer = 1
    Public Const PWD_DRASARA As Integer = 2
    Public Const PWD_HISTORICO As Integer = 3

    ''' <summary>
    ''' DIR_DRASARA, DIR_CONFIG and DIR_ONLINE start and end with a backslash, so they can go
    ''' straight after a drive letter such as "C:" and straight before a file name.
    ''' </summary>
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    ''' <summary>
    ''' Worked example: "C:" &amp; DIR_CONFIG &amp; FICHERO_CONFIG gives
    ''' "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml". No separator needs to be added at either
    ''' joint.
    ''' </summary>
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public Const FICHERO_CONFIG_OLIMPICOS As String = "IDM_OLIMPICOS_CFG.Xml"

    Public nIdiomasConfigurados As Integer

    Public sCampeonato As String
    Public iCodCampeonato As Integer

    Public sBDCampeonato As String
    Public sCodCampeonato As String

    Public sFechaDesde As String
    Public sFechaHasta As String

    Public iDiferHor As Int16

    Public sCampeonatoCorto As String

    Public idTipoMedallero As Int16

    Public idCompeUnico As Integer
    Public idTemporada As Integer

    Public sFechaHoy As String

    Public DIR_FLASH As String

    Public Const DIR_ONLINE As String = "\Drasara\OnLine\"

    ''' <summary>
    ''' Unlike DIR_CONFIG, this path has no leading backslash. It must follow a root that already
    ''' ends in one: "C:\" &amp; DIRECTORIO_CONFIGURACIONES_XML gives "C:\Drasara\Config\", whereas
    ''' prefixing "C:" would give the relative "C:Drasara\Config\".
    ''' </summary>
    Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "Drasara\Config\"

    Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"

    ''' <summary>
    ''' Pairs a numeric language id with its name. strIdiomas is declared with upper bound 10, so it
    ''' has 11 slots, indexes 0 to 10, all starting with idIdioma 0 and Idioma Nothing.
    ''' </summary>
    Public Structure S_IDIOMA

        Public idIdioma As Integer

        Public Idioma As String

    End Structure

    Public T_LETRAS() As String

    ''' <summary>
    ''' The string starts with a comma. Split on "," therefore yields 27 elements with an empty
    ''' string at index 0, so letter n of the alphabet sits at index n (A at 1, Z at 26).
    ''' </summary>
    Public sLetras As String = ",A,B,C,D,E,F,G,H,I,J,K,L,M,N,O,P,Q,R,S,T,U,V,W,X,Y,Z"

    Public iNroDias As Int16
    Public bConsultar As Boolean
    Public iDesdeDia, iHastaDia As Integer

    ''' <summary>
    ''' Index 0 is an empty placeholder, so a month number indexes directly: array_MESES(3) is
    ''' "Marzo" and array_MESES(12) is "Diciembre".
    ''' </summary>
    Public array_MESES() As String = {"", "Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", _
                                        "Septiembre", "Octubre", "Noviembre", "Diciembre"}


    ''' <summary>
    ''' Uses the same 1-based layout as array_MESES, with 0 at index 0. February is stored as 28,
    ''' and the table holds nothing that depends on the year.
    ''' </summary>
    Public array_DIASMES() As Int16 = {0, 31, 28, 31, 30, 31, 30, 31, 31, _
                                        30, 31, 30, 31}

    ''' <summary>
    ''' Display texts for the rounds of a draw. The numbered rounds count upward from the first
    ''' round, so the 256-player round is "2ª Ronda" and the 16-player round is "6ª Ronda"; from the
    ''' round of eight onward, named stages are used.
    ''' </summary>
    Public Const TEXT_FASE10 As String = "1ª Ronda"

    Public Const TEXT_256AVOS As String = "2ª Ronda"
    Public Const TEXT_128AVOS As String = "3ª Ronda"
    Public Const TEXT_64AVOS As String = "4ª Ronda"
    Public Const TEXT_32AVOS As String = "5ª Ronda"
    Public Const TEXT_16AVOS As String = "6ª Ronda"
    Public Const TEXT_OCTAVOS As String = "Octavos"
    Public Const TEXT_CUARTOS As String = "Cuartos"
    Public Const TEXT_SEMIFINALES As String = "Semifinales"
    Public Const TEXT_FINAL As String = "Final"
    Public Const TEXT_BRONCE As String = "3º-4º Puesto"
    Public Const TEXT_FASE11 As String = "Preliminar"

    ''' <summary>
    ''' An upper bound of 11 gives 12 slots, indexes 0 to 11, enough to hold one title per phase
    ''' text above. The slots start as Nothing until filled.
    ''' </summary>
    Public array_Titulos_Fases(11) As String

    Public sLinea As String

    Public iModoTrabajo As Int16

    ''' <summary>
    ''' iModoTrabajo is expected to hold one of these two values. PARAMETROS_DATABASE below mirrors
    ''' them, so the constant and the enum member convert to the same number.
    ''' </summary>
    Public Const MODO_TRABAJO_EN_LOCAL As Int16 = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Int16 = 2

    Public idTipoDeporte As Int16

    ''' <summary>
    ''' The values 1, 3, 4 and 5 are used, and 2 is not. eTipoDeporte and eDeportes below alias 1
    ''' and 3 only.
    ''' </summary>
    Public Const TIPO_DEPORTE_PRUEBAS As Int16 = 1
    Public Const TIPO_DEPORTE_PARTIDOS As Int16 = 3
    Public Const TIPO_DEPORTE_COMPE As Int16 = 4
    Public Const TIPO_DEPORTE_COMPE_RES As Int16 = 5

    Public iOpcionClf As Int16

    ''' <summary>
    ''' The options cover 0 through 11 with no repeats: 0 is OTR, 10 is REPESCA and 11 is FIN. Oro,
    ''' Plata and Bronce share their values 1 to 3 with TIPO_ORO, TIPO_PLATA and TIPO_BRONCE.
    ''' </summary>
    Public Const OPCION_CLF_ORO As Int16 = 1
    Public Const OPCION_CLF_PLATA As Int16 = 2
    Public Const OPCION_CLF_BRONCE As Int16 = 3
    Public Const OPCION_CLF_CLF As Int16 = 4
    Public Const OPCION_CLF_ELI_DNF As Int16 = 5
    Public Const OPCION_CLF_CLF_TPO As Int16 = 6
    Public Const OPCION_CLF_ELI_DNS As Int16 = 7
    Public Const OPCION_CLF_ELI_DSQ As Int16 = 8
    Public Const OPCION_CLF_ELI_NM As Int16 = 9
    Public Const OPCION_CLF_FIN As Int16 = 11
    Public Const OPCION_CLF_OTR As Int16 = 0
    Public Const OPCION_CLF_REPESCA As Int16 = 10

    Public Const ORDEN_HORA As Int16 = 1
    Public Const ORDEN_DEP_HOR As Int16 = 2
    Public Const ORDEN_DEP_PRU As Int16 = 3

    Public Unidad_Servidor As String

    Public Unidad_OnLine As String
    Public DirectorioOnLine As String

    Public iProcedencia As Int16

    ''' <summary>
    ''' Origin codes for iProcedencia run from 1 to 11. FORMATO_PEGAR_DEPORTISTAS takes 11 in the
    ''' same sequence, so it compares equal to an origin of 11.
    ''' </summary>
    Public Const PROCEDENCIA_CAL_ALT As Int16 = 1
    Public Const PROCEDENCIA_CAL_ESP As Int16 = 2
    Public Const PROCEDENCIA_CAL_DTO As Int16 = 3
    Public Const PROCEDENCIA_TITULAR As Int16 = 4

    Public Const PROCEDENCIA_AHORA As Int16 = 5
    Public Const PROCEDENCIA_RESULTADOS As Int16 = 6
    Public Const PROCEDENCIA_CAL_RES As Int16 = 7
    Public Const PROCEDENCIA_CAL_CAL As Int16 = 8
    Public Const PROCEDENCIA_PAISES As Int16 = 9
    Public Const PROCEDENCIA_TRANSMISOR As Int16 = 10
    Public Const FORMATO_PEGAR_DEPORTISTAS As Int16 = 11

    Public iProcedencia_Menu As Int16

    ''' <summary>
    ''' Menu origins sit in the 100s, held in the separate iProcedencia_Menu field.
    ''' PROCEDENCIA_BADMINTON uses 998, so neither range overlaps the 1 to 11 codes.
    ''' </summary>
    Public Const PROCEDENCIA_MENU_DEFINICION As Int16 = 101
    Public Const PROCEDENCIA_MENU_CAMPEONATO As Int16 = 102
    Public Const PROCEDENCIA_MENU_ESTADIOS As Int16 = 103

    Public Const PROCEDENCIA_BADMINTON As Int16 = 998

    ''' <summary>
    ''' These are mutable Int16 fields, not constants, so every column index starts at 0. Until some
    ''' code assigns them, every one of these names points at the first grid column.
    ''' </summary>
    Public COL_FLEXCAL_FEC, COL_FLEXCAL_HOR, COL_FLEXCAL_HORAO, COL_FLEXCAL_FECHA_UTC, _
    COL_FLEXCAL_PRU, COL_FLEXCAL_SUBPRU, COL_FLEXCAL_MOD, COL_FLEXCAL_FAS, COL_FLEXCAL_TXT, _
    COL_FLEXCAL_ESP, COL_FLEXCAL_DTO, COL_FLEXCAL_COD_DTO, COL_FLEXCAL_RES, COL_FLEXCAL_IDDEPORTE, _
    COL_FLEXCAL_DEPORTE, COL_FLEXCAL_IDCAL, COL_FLEXCAL_IDPRU, COL_FLEXCAL_IDSUBPRU, _
    COL_FLEXCAL_IDMOD, COL_FLEXCAL_IDFAS, COL_FLEXCAL_IDESP, COL_FLEXCAL_IDDTO, _
    COL_FLEXCAL_NFIN, COL_FLEXCAL_IDEST, COL_FLEXCAL_IDEVENTSSTATS, COL_FLEXCAL_IDTV, COL_FLEXCAL_TV, COL_FLEXCAL_IDCALPRU, _
      COL_FLEXCAL_IDSERIE, COL_FLEXCAL_SERIE, COL_FLEXCAL_IDESTADIO, COL_FLEXCAL_ESTADIO, _
    COL_FLEXCAL_ID_PARTICIPANTE, COL_FLEXCAL_ID_TIPO_ENFRENTAMIENTO, COL_FLEXCAL_TIPO_PARTICIPANTE, COL_FLEXCAL_IDPTO As Int16

    Public COL_FLEXTIT_FEC, COL_FLEXTIT_HOR, COL_FLEXTIT_TIT, COL_FLEXTIT_DEP, COL_FLEXTIT_CAT, COL_FLEXTIT_ESP, _
        COL_FLEXTIT_MED, COL_FLEXTIT_TIP, COL_FLEXTIT_IDM, COL_FLEXTIT_IDFEC, COL_FLEXTIT_IDTIT, COL_FLEXTIT_IDCAT, _
        COL_FLEXTIT_IDDEP, COL_FLEXTIT_IDESP, COL_FLEXTIT_IDMED, COL_FLEXTIT_IDTIP As Int16

    Public COL_FLEXRES_NSERIE, COL_FLEXRES_PUESTO, COL_FLEXRES_EQULOC, COL_FLEXRES_PAILOC, COL_FLEXRES_CLFLOC, COL_FLEXRES_RESULT, _
    COL_FLEXRES_EQUVIS, COL_FLEXRES_PAIVIS, COL_FLEXRES_CLFVIS, COL_FLEXRES_OBSERV, COL_FLEXRES_IDRESULT, COL_FLEXRES_IDCLFLOC, COL_FLEXRES_IDCLFVIS, COL_FLEXRES_PUNTOS, _
    COL_FLEXRES_IDSERIE, COL_FLEXRES_IDSUBPRU, COL_FLEXRES_ORDEN, COL_FLEXRES_TIPORES, _
    COL_FLEXRES_IDLOC, COL_FLEXRES_IDVIS, COL_FLEXRES_IDPAISLOC_ISO, COL_FLEXRES_IDPAISVIS_ISO, COL_FLEXRES_PAILOC_GARBETO, COL_FLEXRES_IDAGENDA, COL_FLEXRES_ID_MEDALLA_DET_LOC, COL_FLEXRES_ID_MEDALLA_DET_VIS As Int16

    Public COL_FLEXAGE_FEC, COL_FLEXAGE_HOR, COL_FLEXAGE_DEP, COL_FLEXAGE_MOD, _
        COL_FLEXAGE_PRU, COL_FLEXAGE_TXT, COL_FLEXAGE_FAS, COL_FLEXAGE_ESP, COL_FLEXAGE_DTO, COL_FLEXAGE_RES, COL_FLEXAGE_SUBPRU, _
        COL_FLEXAGE_IDAGE, COL_FLEXAGE_IDDTO, COL_FLEXAGE_IDRES, COL_FLEXAGE_IDESP, COL_FLEXAGE_IDDEP, COL_FLEXAGE_IDMOD, COL_FLEXAGE_IDPRU, COL_FLEXAGE_IDFAS, COL_FLEXAGE_IDFIN, _
        COL_FLEXAGE_IDCOM, COL_FLEXAGE_PTOFIN, COL_FLEXAGE_IDSUBPRU, COL_FLEXAGE_IDSERIE, COL_FLEXAGE_SERIE, _
        COL_FLEXAGE_TIPO_PARTICIPANTE, COL_FLEXAGE_TIPO_ENFRENTAMIENTO, COL_FLEXAGE_COD_DIRECTO, COL_FLEXAGE_FECHA_UTC, COL_FLEXAGE_IDEVENTSTATS, COL_FLEXAGE_IDTIPODEPORTE, COL_FLEXAGE_IDDEPORTESTATS, _
        COL_FLEXAGE_SIDDEPORTESTATS, COL_FLEXAGE_ID_ESTADO, COL_FLEXAGE_GRUPO As Int16

    ''' <summary>
    ''' iOpcionCal and iOpcionRes are both Int16. They are meant to be compared with the OPC_
    ''' constants, which run from 1 (add) to 4 (update).
    ''' </summary>
    Public iOpcionCal, iOpcionRes As Int16

    Public Const OPC_AÑADIR As Int16 = 1
    Public Const OPC_MODIFICAR As Int16 = 2
    Public Const OPC_BORRAR As Int16 = 3
    Public Const OPC_ACTUALIZAR As Int16 = 4

    ''' <summary>
    ''' The levels are public fields rather than constants, so they can be changed at run time. As
    ''' set here, they order as 1 &lt; 99 &lt; 100. Nivel_Usuario is Int16, so comparing it with
    ''' these Int32 values widens it first.
    ''' </summary>
    Public USUARIO_NIVEL_DESARROLLADOR As Int32 = 100
    Public USUARIO_NIVEL_ADMIN As Int32 = 99
    Public USUARIO_NIVEL_NORMAL As Int32 = 1

    '**************************************** RESULTADOS *****************************************************

    Public iRowActual As Integer
    ''' <summary>
    ''' iRowActual is Integer while this field is Int16. Copying a row number above 32767 into it
    ''' raises an OverflowException under VB's default overflow checking.
    ''' </summary>
    Public iRowAnterior As Int16

    Public iRowActualRES As Int16
    Public iRowAnteriorRES As Int16

    Public iRowActualDTO As Int16
    Public iRowAnteriorDTO As Int16

    '*********************************************************************************************************

    '*************** ESTO VARÍA DEPENDIENDO DE QUE CAMPEONATO NOS VAYAMOS *****************

    Public sPais_EQU As String
    Public sSiglas_EQU As String
    '**************************************************************************************

    Public bRefrescar As Boolean

    Public bActualizar As Boolean

    ''' <summary>
    ''' A two-dimensional array with no size. It is Nothing until ReDim gives it rows and columns,
    ''' so indexing it before that throws.
    ''' </summary>
    Public T_COPY_PASTE(,) As String

    ''' <summary>
    ''' The same 1 to 3 numbering as OPCION_CLF_ORO, OPCION_CLF_PLATA and OPCION_CLF_BRONCE, so a
    ''' medal type and a classification option compare directly.
    ''' </summary>
    Public Const TIPO_ORO As Int16 = 1
    Public Const TIPO_PLATA As Int16 = 2
    Public Const TIPO_BRONCE As Int16 = 3

    '****************************************************************************

    Public idDeporteSeleccionado As Integer
    Public idDeportistaSeleccionado As Integer
    Public nbDeportistaSeleccionado As String

    Public PaisSeleccionado As String

    ''' <summary>
    ''' Groups every key of the selected event in one record. idAgenda, sidDeporteStats and
    ''' idEventStats are strings, while the other ids are numbers; idDeporteStats is held both as
    ''' Int32 and, in sidDeporteStats, as a string.
    ''' </summary>
    Public Structure S_PRUEBA_SELECCIONADA

        Public idCompe As Integer

        Public idSeason As Integer

        Public idDeporte As Integer

        Public idModalidad As Integer

        Public idPrueba As Integer

        Public idAgenda As String

        Public idSubprueba As Integer

        Public idFase As Integer

        Public idSerie As Integer
        Public idTipoParticipante As Integer
        Public idTipoEnfrentamiento As Integer

        Public cbNroFinal As Int16

        Public Orden As Int16

        Public sidDeporteStats As String

        Public idDeporteStats As Int32

        Public idTipoDeporte As Int32

        Public idEventStats As String

        Public nbPartido As String
        Public idEstado As Integer
    End Structure

    ''' <summary>
    ''' S_PRUEBA_SELECCIONADA is a Structure, a value type. Assigning strPruebaSel to a local
    ''' variable copies every field, so changes made to that copy do not reach this shared
    ''' selection.
    ''' </summary>
    Public strPruebaSel As S_PRUEBA_SELECCIONADA

    ''' <summary>
    ''' Carries a subset of the fields of S_PRUEBA_SELECCIONADA with the same types. Here too
    ''' idAgenda is a String and the rest are Integer.
    ''' </summary>
    Public Structure S_EVENTO_SELECCIONADO

        Public idAgenda As String
        Public idCompe As Integer
        Public idDeporte As Integer
        Public idModalidad As Integer
        Public idPrueba As Integer
        Public idFase As Integer
        Public idSerie As Integer

        Public idTipoParticipante As Integer

        Public idTipoDeporte As Integer

    End Structure

    Public strEvento As S_EVENTO_SELECCIONADO

    Public Structure S_MODALIDAD

        Public iModalidad As Integer

        Public Modalidad As String

        Public AbrModalidad As String

    End Structure

    ''' <summary>
    ''' An upper bound of 6 gives slots 0 to 6, so MODALIDAD_MAS (1) through MODALIDAD_DBL_MIX (6)
    ''' can index it directly and slot 0 is left over.
    ''' </summary>
    Public T_MODALIDAD(6) As S_MODALIDAD

    ''' <summary>
    ''' Values 1 to 3 are the single categories (men's, women's, mixed). Values 4 to 6 are the
    ''' doubles versions in the same order, so adding 3 maps a single category to its doubles
    ''' counterpart, for example 2 to 5.
    ''' </summary>
    Public Const MODALIDAD_MAS As Integer = 1
    Public Const MODALIDAD_FEM As Integer = 2
    Public Const MODALIDAD_MIX As Integer = 3

    Public Const MODALIDAD_DBL_MAS As Integer = 4
    Public Const MODALIDAD_DBL_FEM As Integer = 5
    Public Const MODALIDAD_DBL_MIX As Integer = 6

    Public iMedallaLOC As Int16
    Public iMedallaVIS As Int16
    Public idAgenda As String
    Public iModalidad As Integer
    Public iDeporteSel As Integer
    Public iPrueba As Integer
    Public iSubPrueba As Integer
    Public iFase As Integer
    Public iNroFinal As Integer
    Public iSerie As Integer
    Public TextoPrueba As String

    '****************************** ONLINE ********************************

    Public TIPO_LOCAL As Integer = 1
    Public TIPO_VISITANTE As Integer = 2

    '*************************************************************************************

    Public Const TV_CLASE_DIRECTOS As Integer = 1
    Public Const TV_CLASE_SERVICIOS As Integer = 2

    ''' <summary>
    ''' Each TV group below restarts its numbering at 1, so the same number means different things
    ''' in different groups. Compare a value only with constants of its own group.
    ''' </summary>
    Public Const TV_TIPO_SIMPLE As Integer = 1
    Public Const TV_TIPO_COMPUESTA As Integer = 2

    Public Const TV_CATEG_MIRARIX As Integer = 1
    Public Const TV_CATEG_PROGRAMACION As Integer = 2

    Public Const TV_RETRA_DIRECTO As Integer = 1
    Public Const TV_RETRA_DIFERIDO As Integer = 2
    Public Const TV_RETRA_REDIFUSION As Integer = 3

    Public Const TV_PROGRA_MIRARIX As Integer = 1
    Public Const TV_PROGRA_MANUAL As Integer = 2

    '*************** DEPORTES ***************

    Public Const DEP_FUTBOL As Integer = 1
    Public Const DEP_BC As Integer = 3
    Public Const DEP_BM As Integer = 4
    Public Const DEP_VOLEY As Integer = 5
    Public Const DEP_HOCKEY As Integer = 7
    Public Const DEP_WPOLO As Integer = 17
    Public Const DEP_TENIS As Integer = 12
    Public Const DEP_BADMINTON As Integer = 19
    Public Const DEP_VPLAYA As Integer = 18
    Public Const DEP_BOXEO As Integer = 21
    Public Const DEP_RUGBY7 As Integer = 74
    Public Const DEP_SOFBOL As Integer = 43
    Public Const DEP_BASEBALL As Integer = 20

    Public Const DEP_ESGRIMA As Integer = 25
    Public Const DEP_JUDO As Integer = 33
    Public Const DEP_LUCHA_L As Integer = 35
    Public Const DEP_LUCHA_G As Integer = 34
    Public Const DEP_TAEKWONDO As Integer = 44
    Public Const DEP_TMESA As Integer = 45
    Public Const DEP_TIRO_A As Integer = 46
    Public Const DEP_KARATE As Integer = 78


    Public Const DEP_CIC_BMX_FREE As Integer = 80

    Public Const DEP_CIC As Integer = 9
    Public Const DEP_CIC_BMX As Integer = 22
    Public Const DEP_CIC_MON As Integer = 23
    Public Const DEP_CIC_PISTA As Integer = 24

    Public Const DEP_ATL As Integer = 13

    Public Const DEP_VELA As Integer = 49
    Public Const DEP_REMO As Integer = 41

    Public Const DEP_GIM_RIT As Integer = 27
    Public Const DEP_GIM_ART As Integer = 26
    Public Const DEP_GIM_TRA As Integer = 28

    Public Const DEP_SUF As Integer = 79

    Public Const DEP_ESC_DEP As Integer = 77

    Public Const DEP_SKB As Integer = 76

    Public Const DEP_HAL As Integer = 29

    Public Const DEP_HIP_CON As Integer = 31
    Public Const DEP_HIP_DOM As Integer = 30
    Public Const DEP_HIP_SAL As Integer = 32

    Public Const DEP_NAT As Integer = 36
    Public Const DEP_NAT_SAL As Integer = 42
    Public Const DEP_NAT_SIN As Integer = 37

    Public Const DEP_PENTA As Integer = 38

    Public Const DEP_PIRA As Integer = 39
    Public Const DEP_PIRA_AB As Integer = 40

    Public Const DEP_TIRO_O As Integer = 47

    Public Const DEP_TRIA As Integer = 48

    Public Const DEP_BC3 As Integer = 75

    ''' <summary>
    ''' Each of these five constants repeats the value of one above: SKT=SKB=76, ESD=ESC_DEP=77,
    ''' KAR=KARATE=78, SUR=SUF=79 and CIC_BFRSUR=CIC_BMX_FREE=80. Either name of a pair therefore
    ''' matches the same sport id, and a Select Case listing both names would hit the first one.
    ''' </summary>
    Public Const DEP_SKT As Integer = 76
    Public Const DEP_ESD As Integer = 77
    Public Const DEP_KAR As Integer = 78
    Public Const DEP_SUR As Integer = 79
    Public Const DEP_CIC_BFRSUR As Integer = 80

    Public Const DEP_BREAKING As Integer = 81


    '****************************************

    Public Const DIR_TMP As String = "Drasara\Tmp"

    Public Usuario_Win As String
    Public Maquina As String

    Public bActivate As Boolean

    Public bActivateMain As Boolean

    Public Nivel_Usuario As Int16
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String

    Public Const INDEX_NO_SELECCION As Int16 = 999

    '********************* NOTICIAS ************************

    Public Const ID_NOTICIAS_DEPORTE_CALENDARIO As Int16 = 3000
    ''' <summary>
    ''' These are Int16 ids, and every value up to 7004 fits below Int16's limit of 32767.
    ''' </summary>
    Public Const ID_NOTICIAS_RESULTADOS As Int16 = 5000
    Public Const ID_NOTICIAS_DIRECTOS_COMENTARIO As Int16 = 7000
    Public Const ID_NOTICIAS_TITULARES As Int16 = 7001
    Public Const ID_NOTICIAS_ULTIMA_HORA As Int16 = 7002
    Public Const ID_NOTICIAS_RECORDS As Int16 = 7004
    Public Const ID_NOTICIAS_BIOGRAFIAS As Int16 = 7003


    ''' <summary>
    ''' Pairs a type number, Int16 like the TIPO_MAIL_ constants, with an address string.
    ''' </summary>
    Public Structure STR_MAIL
        Public Tipo As Int16
        Public Add As String
    End Structure

    ''' <summary>
    ''' Both arrays have no size and are Nothing until ReDim, so a loop over them must check for
    ''' Nothing first.
    ''' </summary>
    Public strCorreosTo() As STR_MAIL
    Public strCorreosNocheTo() As STR_MAIL

    Public DirectorioSincronizacion As String

    Public Const TIPO_MAIL_1 As Int16 = 1
    Public Const TIPO_MAIL_2 As Int16 = 2
    Public Const TIPO_MAIL_3 As Int16 = 3

    '**************************************** COPY PASTE ************************************************
    Public iFormatoProcedencia As Integer

    Public Const GENERAR_TODOS_LOS_XML As Integer = 1000
    Public Const GENERAR_TODOS_LOS_XML_VELDATRO As Integer = 1001

    ''' <summary>
    ''' Sender name, account, SMTP host, login user and password for outgoing mail. They are public,
    ''' writable fields with initial values, so any code can replace them before sending.
    ''' </summary>
    Public cNombre As String = "Agencia Deportiva Ejemplo"
    Public cCuenta As String = "noticias@agencia-deportes.example"
    Public SMTP1 As String = "mail.agencia-deportes.example"
    Public cUsuario As String = "usuario.envio"
    Public cPassword As String = "<SMTP_PASSWORD>"

    '*******************************************************************************************************
    Public odbcMysqlTmp As OdbcConnection
    Public odbcAdapter As OdbcDataAdapter
    Public bdODBC As ODBCconnection

    Public PaisDeportista As String
    Public siglasPaisDeportista As String
    Public idIsoPaisDeportista As String

    ''' <summary>
    ''' These three values equal eTipoParticipante.Deportista, Pais and Equipos below, so the
    ''' constant and the enum member convert to the same number.
    ''' </summary>
    Public Const TIPO_PARTICPANTE_INDIVIDUAL As Int16 = 1
    Public Const TIPO_PARTICPANTE_PAIS As Int16 = 2
    Public Const TIPO_PARTICPANTE_GRUPO As Int16 = 3

    ''' <summary>
    ''' Holds a download URL and two directory paths in a single shared value, paramGenerales. Its
    ''' strings are Nothing until assigned.
    ''' </summary>
    Public Structure STR_PARAM_GENERAL

        Public urlDescargaConfig As String
        Public dirConfig As String
        Public dirPgm As String

    End Structure

    Public paramGenerales As STR_PARAM_GENERAL

    '********************* ESPECIAL MEDALLERO ************************************

    '**** ID PARTICIPANTE ****
    Public Const ID_CLF_PRUEBAS_MEDALLERO As Integer = 10001
    Public Const ID_CLF_PRUEBAS_MEDALLERO_DETALLE As Integer = 10002

    '*************************************************************************************

    '************************ Conceptos ***********************************************************

    Public Const ID_CONCEPTO_DEPORTES As Short = 4
    ''' <summary>
    ''' Ids of concept types in the Conceptos lists. Several enums below repeat some of them:
    ''' TipoConceptos uses 36, 53, 56 and 57, and eTipoLista uses 40 and 52.
    ''' </summary>
    Public Const ID_CONCEPTO_DEPORTES_OLIMPICOS As Short = 36
    Public Const ID_CONCEPTO_DEPORTES_PRUEBAS As Short = 37
    Public Const ID_CONCEPTO_DEPORTES_SUBPRUEBAS As Short = 38
    Public Const ID_CONCEPTO_MODALIDADES As Short = 39
    Public Const ID_CONCEPTO_TIPO_RESULTADOS As Short = 40
    Public Const ID_CONCEPTO_TITULARES_CATEGORIAS As Short = 41
    Public Const ID_CONCEPTO_CATEGORIAS_MODALIDADES As Short = 42
    Public Const ID_CONCEPTO_DEPORTES_ENFRENTAMIENTOS As Short = 43
    Public Const ID_CONCEPTO_DEPORTES_MODALIDADES As Short = 44
    Public Const ID_CONCEPTO_TIPOS_RECORDS As Short = 45
    Public Const ID_CONCEPTO_IDIOMAS_SOPORTADOS As Short = 46
    Public Const ID_CONCEPTO_SERIESGRUPOS_DEPORTES As Short = 47
    Public Const ID_CONCEPTO_FASES_OLIMPICAS As Short = 48
    Public Const ID_CONCEPTO_TIPO_PARTICIPANTE As Short = 49

    Public Const ID_CONCEPTO_TIPO_CLASIFICADOS As Short = 52

    Public Const ID_CONCEPTO_DEPORTES_PRUEBAS_STATS As Short = 53
    Public Const ID_CONCEPTO_DEPORTES_FASES_STATS As Short = 54
    Public Const ID_CONCEPTO_DEPORTES_SERIES_STATS As Short = 55
    Public Const ID_CONCEPTO_DEPORTES_NOMBRE_COMPLETO_PRUEBA_FASE_STATS As Short = 56
    Public Const ID_CONCEPTO_DEPORTES_NOMBRE_COMPLETO_PRUEBA_FASE_SERIE_STATS As Short = 57
    Public Const ID_CONCEPTO_DEPORTES_EQUIVALENCIA_FASES_GARBETO_STATS As Short = 58
    Public Const ID_CONCEPTO_DEPORTES_EQUIVALENCIA_SERIES_GARBETO_STATS As Short = 59


    Public Const ID_CONCEPTO_TIPOS_ENFRENTAMIENTOS_STATS As Short = 61

    Public Const ID_CONCEPTO_DEPORTES_TIPO_RESULTADOS As Short = 94

    '******************************************************************************************

    '********************************** IDIOMAS JJOOO ********************************************
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBPAISES_CATALAN As Short = 62

    ''' <summary>
    ''' Each group of language ids runs in a fixed order: Castellano, Italiano, Aleman, Catalan.
    ''' Within a full group the language is therefore the offset from its first id, so NBFASES
    ''' Aleman is 82 + 2 = 84. Together with 62 and with 94 above, the ids from 62 to 94 run with no
    ''' gaps or repeats.
    ''' </summary>
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBPRUEBAS_CASTELLANO As Short = 63
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBPRUEBAS_ITALIANO As Short = 64
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBPRUEBAS_ALEMAN As Short = 65
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBPRUEBAS_CATALAN As Short = 66

    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBFASES_STATS_CASTELLANO As Short = 67
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBFASES_STATS_ITALIANO As Short = 68
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBFASES_STATS_ALEMAN As Short = 69
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBFASES_STATS_CATALAN As Short = 70

    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBSERIES_CASTELLANO As Short = 71
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBSERIES_ITALIANO As Short = 72
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBSERIES_ALEMAN As Short = 73
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBSERIES_CATALAN As Short = 74

    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBDEPORTES_ITALIANO As Short = 75
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBDEPORTES_ALEMAN As Short = 76
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBDEPORTES_CATALAN As Short = 77

    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBRESULTADOS_CASTELLANO As Short = 78
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBRESULTADOS_ITALIANO As Short = 79
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBRESULTADOS_ALEMAN As Short = 80
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBRESULTADOS_CATALAN As Short = 81

    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBFASES_CASTELLANO As Short = 82
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBFASES_ITALIANO As Short = 83
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBFASES_ALEMAN As Short = 84
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBFASES_CATALAN As Short = 85

    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBCLF_CASTELLANO As Short = 86
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBCLF_ITALIANO As Short = 87
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBCLF_ALEMAN As Short = 88
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBCLF_CATALAN As Short = 89

    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBMODALIDADES_CASTELLANO As Short = 90
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBMODALIDADES_ITALIANO As Short = 91
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBMODALIDADES_ALEMAN As Short = 92
    Public Const ID_CONCEPTO_IDIOMAS_JJOO_NBMODALIDADES_CATALAN As Short = 93


    '***************************************************************************************************

    Public strIdiomas(10) As S_IDIOMA

    ' Used by FrmAgendaPruebas, FrmResultados and FrmPgmLondres (ADODB).
    Public sql As String
    Public bdMySQL As ADODB.Connection
    Public frmRES As FrmResultados
    Public iTipoParticipante As Int16

    ''' <summary>
    ''' The members take their values from the MODO_TRABAJO_ constants, so
    ''' CShort(PARAMETROS_DATABASE.MODO_TRABAJO_REMOTO) equals MODO_TRABAJO_EN_SERVIDOR (2) and can
    ''' be compared with iModoTrabajo.
    ''' </summary>
    Public Enum PARAMETROS_DATABASE As Short
        MODO_TRABAJO_LOCAL = MODO_TRABAJO_EN_LOCAL
        MODO_TRABAJO_REMOTO = MODO_TRABAJO_EN_SERVIDOR
    End Enum

    ' Conceptos.idTipo of the Stats lists.
    Public Enum TipoConceptos As Short
        ''' <summary>
        ''' 36 equals ID_CONCEPTO_DEPORTES_OLIMPICOS, and 53, 56 and 57 equal the matching
        ''' ID_CONCEPTO_DEPORTES_ Stats constants. The enum and those constants therefore select the
        ''' same lists.
        ''' </summary>
        Deportes_Modalidades_Olimpicas = 36
        Especialidades_ModalidadesStats = 53
        FasesStats = 56
        JornadasStats = 57
    End Enum

    Public Enum eTipoParticipante As Short
        Deportista = 1
        Pais = 2
        Equipos = 3
    End Enum

    ''' <summary>
    ''' Individual is 1 and Eliminaciones is 3, taken from TIPO_DEPORTE_PRUEBAS and
    ''' TIPO_DEPORTE_PARTIDOS. The values 4 and 5 have no member here.
    ''' </summary>
    Public Enum eTipoDeporte As Short
        Individual = TIPO_DEPORTE_PRUEBAS
        Eliminaciones = TIPO_DEPORTE_PARTIDOS
    End Enum

    ''' <summary>
    ''' Carreras and Equipos alias the same numbers as eTipoDeporte.Individual and Eliminaciones, so
    ''' a value of either enum converts to the same idTipoDeporte.
    ''' </summary>
    Public Enum eDeportes As Short
        Carreras = TIPO_DEPORTE_PRUEBAS
        Equipos = TIPO_DEPORTE_PARTIDOS
    End Enum

    ' Conceptos.idTipo: result types (Where_In idDeporte#idPrueba#idSubPrueba#idTipo#Tipo#Resultado) and medals.
    Public Enum eTipoLista As Short
        ''' <summary>
        ''' TiposResultado is 40 and Clasificaciones is 52, the same numbers as
        ''' ID_CONCEPTO_TIPO_RESULTADOS and ID_CONCEPTO_TIPO_CLASIFICADOS.
        ''' </summary>
        TiposResultado = 40
        Clasificaciones = 52
    End Enum

    Public Enum eTipoBaseDatos As Short
        Importar = 1
    End Enum

    Public Enum enumProcedencia As Short
        ''' <summary>
        ''' Mirarix is 4 and Telrinor is 5, from PROCEDENCIA_TITULAR and PROCEDENCIA_AHORA, so these
        ''' members compare equal to those iProcedencia codes.
        ''' </summary>
        Mirarix = PROCEDENCIA_TITULAR
        Telrinor = PROCEDENCIA_AHORA
    End Enum

End Module
