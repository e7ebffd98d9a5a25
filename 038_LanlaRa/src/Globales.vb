' Holds the process-wide state and fixed values for a match-import program. It keeps open database
' handles (DAO, ADO and MySQL), folder and file names, code numbers for error-mail levels, trace
' levels, work modes, database kinds, form modes and match events, and record structures for the
' current match, its teams, plays and per-team tallies. Every member is Public in a Module, so any
' code in the project reads and writes them directly with no locking; whatever fills a value such
' as strF24 or StrEquipos must run before the code that reads it. Fixed-size arrays are declared
' by upper bound, so StrEquipos(2) has three slots, 0 to 2. Option Strict Off allows implicit
' narrowing conversions and late binding throughout the module.
Option Strict Off
Option Explicit On
Imports MySQLDriverCS
Module Globales
    Public bEnviarCorreo As Boolean
    ''' <summary>
    ''' The nine DaoBase handles and the four DAO.Database handles below are reference fields, so
    ''' each one is Nothing until some code assigns it.
    ''' </summary>
    Public bd As DaoBase
    Public bd1 As DaoBase
    Public bd2 As DaoBase
    Public bd3 As DaoBase
    Public bd4 As DaoBase
    Public bdI As DaoBase
    Public bdG As DaoBase
    Public bdX As DaoBase
    Public bdIm As DaoBase
    Public bdPar As DAO.Database
    Public bdOPGS As DAO.Database
    Public bdOPGSCal As DAO.Database
    Public bdImport As DAO.Database
    Public FicheroLogPartido As String
    ''' <summary>
    ''' These three codes are the values of NivelEnvioErrores's Short type, but the module does not
    ''' limit that variable to 1, 2 or 3, and a value of 0 matches none of them.
    ''' </summary>
    Public Const ENVIO_ERRORES_NINGUNO As Short = 1
    Public Const ENVIO_ERRORES_TODOS As Short = 2
    Public Const ENVIO_ERRORES_GRAVES As Short = 3
    Public NivelEnvioErrores As Short
    Public sFechaHoy As String
    Public DirectorioSel As String
    ''' <summary>
    ''' Doubled quotes inside a VB string literal yield single quote characters, so the stored text
    ''' is --database="dbpath" --feed="xmlpath" with the words dbpath and xmlpath appearing
    ''' literally.
    ''' </summary>
    Public Const COMMAND_LINE_BY_DEFAULT As String = "--database=""dbpath"" --feed=""xmlpath"""
    Public F24URL As String
    Public ProgramParser As String
    Public CommandLineModel As String
    Public WebServer As String
    ''' <summary>
    ''' Holds only a path that starts with a slash and has no scheme or host, so it cannot be used
    ''' as a full address on its own.
    ''' </summary>
    Public Const URLLogRecepciones As String = "/feeds/post/logf24.php"
    Public URLRecepciones As String
    Public DiscoBases As String
    Public TraceLevel As Short
    ''' <summary>
    ''' TRACE_ERROR (1) and TRACE_LOG (2) share TraceLevel's Short type; a TraceLevel of 0 equals
    ''' neither.
    ''' </summary>
    Public Const TRACE_ERROR As Short = 1
    Public Const TRACE_LOG As Short = 2
    Public Temporada As String
    Public PartidoActivo As String
    Public Maquina As String
    Public Usuario_Win As String
    Public Nid_Usuario As Integer ' código del usuario
    Public Nivel_Usuario As Integer 
    Public sOpcion As String
    ''' <summary>
    ''' These have the same values, 1 and 2, as MODO_TRABAJO_EN_LOCAL and MODO_TRABAJO_EN_SERVIDOR
    ''' further down, so either pair compares equal against iModoTrabajo; editing one pair leaves
    ''' the other unchanged.
    ''' </summary>
    Public Const TRABAJAR_EN_LOCAL As Short = 1
    Public Const TRABAJAR_EN_SERVIDOR As Short = 2
    Public iModoTrabajo As Short
    Public Const BASE_PARTIDO_FICHA_ELVITRA As String = "BaseModeloPartidoFichaElvitra.mdb"
    Public Const BASE_PARTIDO_INTEGRACION As String = "BaseModeloPartidoIntegracion_V6.mdb"
    ''' <summary>
    ''' The folder constants start with a backslash and carry no drive, so a full path needs a drive
    ''' or root put in front. Those ending in a backslash take a file name directly; for example,
    ''' DRASARA_BASES &amp; DRASARA_MDB gives \Drasara\BasesDatos\Drasara.mdb.
    ''' </summary>
    Public Const DRASARA_PARTIDOS As String = "\Drasara\Partidos\"
    Public Const DRASARA_BASES As String = "\Drasara\BasesDatos\"
    Public Const DRASARA_MDB As String = "Drasara.mdb"
    Public Const FichConfiguracion As String = "OPT_IMP_00001.Xml"
    Public Const DIRECTORIO_LOG As String = "\Drasara\log\"
    Public Const DIRECTORIO_CONFIGURACIONES_XML As String = "\Drasara\Config\"
    Public Const FICHERO_XML_CLAVES As String = "CFG_CLV.Xml"
    ''' <summary>
    ''' Same folder as DRASARA_BASES plus a file name, written out in full rather than built from
    ''' it.
    ''' </summary>
    Public Const BASE_GS_ELVITRA As String = "\Drasara\BasesDatos\GsElvitra.mdb"
    Public Const DIRECTORIO_PROCESADOS As String = "\Drasara\Elvitra\Procesados\F24\"
    Public Const DIRECTORIO_NO_PROCESADOS As String = "\Drasara\Elvitra\NoProcesados\F24\"
    Public Const DIRECTORIO_F24 As String = "\Drasara\F24\"
    Public Const DIRECTORIO_PARTIDOS1D As String = "\Partidos1D\"
    Public Const BASE_MODELO_PARTIDO_FICHA As String = "GS_PARTIDO_MODELO_FICHA.mdb"
    ''' <summary>
    ''' Unlike PATH_FICHAS_PROCESADAS and most folder constants here, this one has no trailing
    ''' backslash, so joining a file name to it needs a separator added.
    ''' </summary>
    Public Const PATH_FICHAS As String = "\Drasara\Elvitra\Fichas"
    Public Const PATH_FICHAS_PROCESADAS As String = "\Drasara\Elvitra\Fichas\procesados\"
    ''' <summary>
    ''' Holds one team's values. Fields declared with Dim inside a Structure are Public, and the
    ''' String fields stay Nothing until assigned.
    ''' </summary>
    Structure STR_EQUIPOS
        Dim nidGs As Integer
        Dim sNom As String
        Dim sLV As String
        Dim Sis As Short
        Dim kit As Short
        Dim nidOp As Integer
        Dim Posesion As Integer
        Dim Jugadas As Integer
        Dim Posesiones As Integer
        Dim NG As Short
        Dim NGLP As Short
        Dim SisElvitra As Short
    End Structure
    ''' <summary>
    ''' Three slots, indexes 0 to 2, each a copy of the structure; assigning an element to a local
    ''' variable copies it, so changes to the local do not reach the array.
    ''' </summary>
    Public StrEquipos(2) As STR_EQUIPOS
    Public BaseImportaciones As String
    Public DiscoServidor As String
    Public MaquinaExportar As String
    Public MaquinaImportar As String
    Public MaquinaImportarMIX As String
    Public DiscoExportar As String
    Public FicheroLogSeleccionado As String
    Public DirectorioNoProcesados As String
    Public DirectorioXML As String
    Public DirectorioXMLMix As String
    Public DirectorioOnline As String
    Public Const PARTIDOS_NO_DIRECTO As Short = 0
    Public Const PARTIDOS_DIRECTO As Short = 1
    Public Const PARTIDOS_TODOS As Short = 99
    ''' <summary>
    ''' This is a String kept separately from sFechaHoy, so writing one does not update the other.
    ''' </summary>
    Public FechaHoy As String
    Public DiasAdicionales As Short
    ''' <summary>
    ''' These are the two values for STR_PARTIDOS_IMPORTANDOSE.estadoImportacion; a fresh element
    ''' holds 0, which matches neither of them.
    ''' </summary>
    Public Const ESTADO_IMPORTANDOSE As Short = 1
    Public Const ESTADO_NO_IMPORTANDOSE As Short = 2
    Public NumPartidosImportandose As Short
    Structure STR_PARTIDOS_IMPORTANDOSE
        Dim idpartido As Integer
        Dim estadoImportacion As Short
    End Structure
    ''' <summary>
    ''' Declared with no bounds, so the array is Nothing until a ReDim. NumPartidosImportandose is a
    ''' separate counter and is not tied to the array's length.
    ''' </summary>
    Public sPartidosImportandose() As STR_PARTIDOS_IMPORTANDOSE
    ''' <summary>
    ''' The form-mode codes fall in separate ranges (1001–1002, 3001–3002, 5000–5005) and do not
    ''' overlap; 1001 and 1002 are Integer constants but still fit in a Short such as
    ''' iFormatoEstado.
    ''' </summary>
    Public Const FORMATO_MODIFICANDO As Integer = 1001
    Public Const FORMATO_ANADIENDO As Integer = 1002
    Public Const FORMATO_CAMBIAR_ESTADO_PARTIDO As Short = 5000
    Public Const FORMATO_CAMBIAR_ESTADO_IMPORTACION As Short = 5001
    Public Const FORMATO_CAMBIAR_TIPO_IMPORTACION As Short = 5002
    Public Const FORMATO_CAMBIAR_SEVICIOS As Short = 5003
    Public Const FORMATO_MOVER_PARTIDO As Short = 5004
    Public Const FORMATO_ACTUALIZAR_EQUIPACIONES As Short = 5005
    Public iFormatoEstado As Short
    Public iFormatoProcedencia As Integer
    Public FicheroLogGeneral As String
    Public FicheroLogNoProcesados As String
    Public DirectorioF24 As String
    ''' <summary>
    ''' This and MODELO_MIX are wildcard patterns: the * matches any run of characters, so F24*.xml
    ''' matches any name that starts with F24 and ends in .xml.
    ''' </summary>
    Public Const MODELO_F24 As String = "F24*.xml"
    Public DirectorioPartidos1D As String
    Public Const MODELO_MIX As String = "POL_*.mdb"
    Public MensajeError As String
    Public CommandLine As String
    Public MaquinaSel As String
    Public EstadoPartido As Short
    Public ElvitraState As Short
    Public ElvitraStateQualifier As Short
    Public ElvitraAttendance As Int32
    ''' <summary>
    ''' These are MySQLConnection objects from the imported MySQLDriverCS namespace. bConnect and
    ''' strCon are separate fields, and nothing in this module keeps them in step with these
    ''' connections.
    ''' </summary>
    Public DBCon As MySQLConnection
    Public DBCon2 As MySQLConnection
    Public strCon As String
    Public bConnect As Boolean
    ''' <summary>
    ''' Holds the settings for one database server. port is a Short, so it can hold values up to
    ''' 32767; a larger port number would overflow on assignment.
    ''' </summary>
    Structure STR_SERVIDOR_BD

        Dim idServidor As Integer
        Dim host As String
        Dim user As String
        Dim password As String
        Dim database As String
        Dim port As Short
    End Structure
    Public StrServidorBDActivo As STR_SERVIDOR_BD
    ''' <summary>
    ''' This flag, like bBaseMySqlOPTAES_Abierta, is separate from any connection object, so its
    ''' value reflects only what code last assigned to it.
    ''' </summary>
    Public bBaseElvitraAbierta As Boolean
    Public NErrores As Short
    Public Const FORMATO_ANADIR_SERVIDOR As Short = 3001
    Public Const FORMATO_MODIFICAR_SERVIDOR As Short = 3002
    Public Const cCuenta As String = "Import Service<import@mail.example>"
    Public Const SMTP1 As String = "mail.sender.example"
    Public Const cUsuario As String = "import.user"
    Public Const cPassword As String = "<password>"
    ''' <summary>
    ''' Holds one action within a play, with every field a Short. sJugada below has no bounds and
    ''' stays Nothing until a ReDim sizes it.
    ''' </summary>
    Structure T_ACCION_EN_JUGADA
        Dim iCodEq As Short
        Dim iDor As Short
        Dim iAcc As Short
        Dim iCc As Short
        Dim iRes As Short
        Dim iCX As Short
        Dim iCY As Short
        Dim iDir As Short
        Dim iUbi As Short
        Dim iZp As Short
        Dim iFl As Short
        Dim iRd As Short
        Dim iRx As Short
        Dim iRy As Short
        Dim iA1 As Short
        Dim iA2 As Short
        Dim iPs As Short
        Dim iPx As Short
        Dim iPy As Short
    End Structure

    Public sJugada() As T_ACCION_EN_JUGADA

    ''' <summary>
    ''' The event, origin and start codes in this area reuse numbers from other groups; for example
    ''' 1 is EV_PASE_N, INI_BANDA, ID_EVENTO_PENALTY and EV_INICIO_PARTE_1, and 18 is both EV_REMATE
    ''' and ID_EVENTO_IMAGENES. A value therefore has meaning only together with the group it is
    ''' compared against.
    ''' </summary>
    Public Const EV_REMATE As Integer = 18
    Public Const EV_GOL_PP As Integer = 64
    Public Const ORI_COLECTIVA As Short = 1
    Public Const ORI_INDIVIDUAL As Short = 2
    ''' <summary>
    ''' ORI_BPARADO is 0, which is also the default of an unset Short, so an origin field that was
    ''' never written reads as equal to ORI_BPARADO.
    ''' </summary>
    Public Const ORI_BPARADO As Short = 0
    Public Const ORI_PENALTY As Short = 3
    Public Const ORI_RECHACE As Short = 4
    Public Const ORI_PROPIA_PUERTA As Short = 5
    Public Const ORI_OTIPO As Short = 6
    Public Const ORI_FDIRECTA As Short = 7
    Public Const ORI_RFALTA As Short = 8
    Public Const ORI_CDIRECTO As Short = 9
    Public Const ORI_RCORNER As Short = 10
    Public Const ORI_FBANDA As Short = 11
    Public Const ORI_SPORTERIA As Short = 12
    Public Const ORI_RECHACE_POSTE As Short = 13
    ''' <summary>
    ''' The start codes run from 1 to 9, so a Short field still at its default of 0 matches none of
    ''' them.
    ''' </summary>
    Public Const INI_BANDA As Short = 1
    Public Const INI_FONDO As Short = 2
    Public Const INI_CORNER As Short = 3
    Public Const INI_INF As Short = 4
    Public Const INI_RECUP As Short = 5
    Public Const INI_PENALTY As Short = 6
    Public Const INI_PPORT As Short = 7
    Public Const INI_CENTRO As Short = 8
    Public Const INI_OTRO As Short = 9
    Public Const EV_PASE_N As Short = 1
    Public Const EV_PASE_DD As Short = 2
    Public Const EV_PASE_AB As Short = 3
    Public Const EV_PASE_P As Short = 4
    Public Const EV_PASE_BC As Short = 5
    Public Const EV_PASE_CO As Short = 6
    Public Const EV_PASE_PM As Short = 7
    Public Const EV_PASE_PR As Short = 8
    Public Const EV_PASE_A As Short = 9
    Public Const EV_PASE_POS As Short = 10
    Public Const CONST_ACCION_TIPO_IND As Short = 12
    Public Const EV_REGATE As Short = 13
    Public Const EV_INTERNADA As Short = 14
    Public Const EV_DESMARQUE As Short = 15
    Public Const EV_CBALON As Short = 16
    Public Const EV_JAREA As Short = 17
    Public Const CONST_ACCION_TIPO_SAQUE As Integer = 20
    Public Const DORSAL_POSTE As Integer = 999
    Public Const CONST_ACCION_TIPO_CORTE As Short = 30
    Public Const EV_CORTE As Short = 31
    Public Const EV_DESPEJE As Short = 32
    Public Const EV_DBPALOS As Short = 33
    Public Const EV_PORT_PAR As Short = 34
    Public Const EV_PORT_DESP As Short = 35
    Public Const EV_PORT_BLC As Short = 36
    Public Const EV_DESPMANO As Short = 37
    Public Const EV_PORT_INTV As Short = 38
    ''' <summary>
    ''' This has the same value as EV_CORTE (31), so a test against either constant matches the same
    ''' events.
    ''' </summary>
    Public Const EV_CORTE_DEFECTO As Short = 31
    Public Const SERVICIOS_FINALIZADO As Short = 1
    Public Const SERVICIOS_ALIVE As Short = 2
    Public idPartidoSel As Integer
    Public idCompSel As Integer
    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2
    ''' <summary>
    ''' The database-kind codes are 1 to 5 and then 10, so the values 6 to 9 match no kind.
    ''' </summary>
    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    Public Const BBDD_ACCESS_ODBC As Integer = 10
    ''' <summary>
    ''' Same text as DRASARA_BASES; changing one does not change the other.
    ''' </summary>
    Public Const DIRECTORIO_BASES As String = "\Drasara\BasesDatos\"
    Public bdADO As ADOconnection
    ''' <summary>
    ''' bBaseMySqlOPTAES_Abierta on the next line is a separate Boolean, and nothing in this module
    ''' ties it to the state of this connection.
    ''' </summary>
    Public bdMySQL_OPTAES As ADODB.Connection
    Public bBaseMySqlOPTAES_Abierta As Boolean
    ''' <summary>
    ''' Same text as DIRECTORIO_CONFIGURACIONES_XML; the two are independent constants.
    ''' </summary>
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    ''' <summary>
    ''' One record for the match being imported. It keeps each Elvitra id beside a separate
    ''' unsuffixed id, such as idLocElvitra and idLoc.
    ''' </summary>
    Structure T_STR_F24
        Dim idParElvitra As Integer
        Dim idCompeElvitra As Integer
        Dim nbCompeElvitra As String
        Dim idSeason As Integer
        Dim nbLocElvitra As String
        Dim nbVisElvitra As String
        Dim nbLoc As String
        Dim nbVis As String
        Dim idLocElvitra As Integer
        Dim idVisElvitra As Integer
        ''' <summary>
        ''' This field and elvitraAttendance share their names, apart from case, with the
        ''' module-level PartidoActivo and ElvitraAttendance, but they are separate storage inside
        ''' strF24.
        ''' </summary>
        Dim PartidoActivo As String
        Dim sResultado As String
        Dim idCompe As Integer
        Dim idPar As Integer
        Dim idLoc As Integer
        Dim idVis As Integer
        ''' <summary>
        ''' Compared with TIPO_IMPORTACION_ELVITRA (1) or TIPO_IMPORTACION_MIX (2); a fresh record
        ''' holds 0, which matches neither.
        ''' </summary>
        Dim TipoImportacion As Short
        Dim BaseCompe As String
        Dim nbBasePar As String
        Dim nbFicheroPar As String
        Dim elvitraAttendance As Integer
        Dim Servicios As String
        Dim ServiciosFin As String
        Dim codFase As Short
        Dim iJornada As Short
    End Structure
    Public strF24 As T_STR_F24

    ''' <summary>
    ''' Holds one play. strJugada is a single module-wide instance, so any field not overwritten for
    ''' a new play keeps the value from the previous one.
    ''' </summary>
    Structure T_STR_JUGADA
        Dim imp As Short
        Dim parte As Short
        Dim min As Short
        Dim sec As Short
        Dim Ev As Short
        Dim c1 As Short
        Dim c2 As Short
        Dim c3 As Short
        Dim c5 As Short
        Dim idEvElvitra As String
        Dim idEvElvitra2 As String
        Dim idJg As Integer
        Dim dJG As Short
        Dim JG As String
        Dim idEq As Integer
        Dim Eq As String
        Dim cx As Integer
        Dim cy As Integer
        Dim cxa As Integer
        Dim cya As Integer
        Dim idJA1 As Integer
        Dim JA1 As String
        Dim dJA1 As Short
        Dim idJA2 As Integer
        Dim JA2 As String
        Dim dJA2 As Short
        Dim px As Integer
        Dim py As Integer
        Dim zp As Short
        Dim idJA1Elvitra As Integer
        Dim idJA2Elvitra As Integer
        Dim idJgElvitra As Integer
    End Structure
    Public strJugada As T_STR_JUGADA
    Structure T_STR_EST_AS
        'estadisticas agrupadas por goles, tarjetas, faltas
        Dim Goles_1_F As Short
        Dim Goles_2_F As Short
        Dim Goles_Est_F As Short
        Dim Goles_Est_C As Short
        Dim Goles_FD_F As Short
        Dim Goles_FD_C As Short
        Dim Penaltis_F As Short
        Dim Penaltis_M As Short
        Dim Penaltis_C As Short
        Dim Penaltis_E As Short
        Dim TAmarillas_R As Short
        Dim TRojas_R As Short
        Dim TAmarillas_P As Short
        Dim TRojas_P As Short
        Dim Goles_H_F As Short
        Dim Goles_H_C As Short
        Dim Goles_1_C As Short
        Dim Goles_2_C As Short
        Dim Remates As Short
        Dim Paradas As Short
        Dim FaltasCometidas As Short
    End Structure
    ''' <summary>
    ''' Three slots, indexes 0 to 2. Every counter is a Short, so each tally is limited to 32767.
    ''' </summary>
    Public strGrafico(2) As T_STR_EST_AS

    'tipos de impotación
    Public TIPO_IMPORTACION_MIX As Short = 2
    ''' <summary>
    ''' Unlike the Const values around it, this and TIPO_IMPORTACION_MIX above are ordinary Public
    ''' fields with initial values, so any code can reassign them at run time.
    ''' </summary>
    Public TIPO_IMPORTACION_ELVITRA As Short = 1

    ''' <summary>
    ''' Holds the current match clock as parte, minuto and segundo, along with start flags bInit1 to
    ''' bInit5 and end flags bFin1 to bFin4 plus bFinP. strTiempoF24 below is its single shared
    ''' instance.
    ''' </summary>
    Public Structure T_STR_TIEMPO_F24
        Dim parte As Short
        Dim minuto As Short
        Dim segundo As Short
        'dejo estas variables por si se necesitan
        Dim idEstado As Short
        Dim bInit1 As Boolean
        Dim bInit2 As Boolean
        Dim bInit3 As Boolean
        Dim bInit4 As Boolean
        Dim bInit5 As Boolean
        Dim bFin1 As Boolean
        Dim bFin2 As Boolean
        Dim bFin3 As Boolean
        Dim bFin4 As Boolean
        Dim bFinP As Boolean
        Dim TimeStamp As String
    End Structure
    ''' <summary>
    ''' Holds values for one time slice. sPosesion5 at the end of the module is its single shared
    ''' instance.
    ''' </summary>
    Public Structure T_STR_TIEMPO_5M
        Dim parte As Short
        Dim minuto As Short
        Dim iMinIni As Short
        Dim iSecIni As Short
        Dim TPL As Integer
        Dim TPV As Integer
        Dim TPP As Integer
        Dim CL As Integer
        Dim CV As Integer
        Dim CLD As Integer
        Dim CVD As Integer
        Dim CM As Integer
    End Structure
    Public strTiempoF24 As T_STR_TIEMPO_F24
    ''' <summary>
    ''' Holds five Integers, indexed 0 to 4.
    ''' </summary>
    Public Tiempopartes(4) As Integer
    Public bdImportADO As ADODB.Connection
    Public bdPartidoADO As ADODB.Connection


    'IMPORTANCIA EVENTOS
    Public Const PELICULA_IMPORTANCIA_MEDIA As Short = 2
    ''' <summary>
    ''' The importance levels are ordered BAJA 1 &lt; MEDIA 2 &lt; ALTA 3, so a plain numeric
    ''' comparison ranks them.
    ''' </summary>
    Public Const PELICULA_IMPORTANCIA_BAJA As Short = 1
    Public Const PELICULA_IMPORTANCIA_ALTA As Short = 3

    'FIN IMPORTANCIA EVENTOS


    'Eventos con importancia
    Public Const ID_EVENTO_PENALTY As Short = 1
    Public Const ID_EVENTO_GOL As Short = 2
    Public Const ID_EVENTO_TIRO_PUERTA As Short = 3
    Public Const ID_EVENTO_TARJETA As Short = 4
    Public Const ID_EVENTO_CAMBIO As Short = 5
    Public Const ID_EVENTO_FALTA As Short = 6
    Public Const ID_EVENTO_FUERA_JUEGO As Short = 7
    Public Const ID_EVENTO_CORNER As Short = 8
    Public Const ID_EVENTO_FUERA_BANDA As Short = 9
    Public Const ID_EVENTO_INTERVENCION_PORTERO As Short = 10
    Public Const ID_EVENTO_PERDIDA_BALON As Short = 11
    Public Const ID_EVENTO_BALON_AREA As Short = 12
    Public Const ID_EVENTO_DESPEJE As Short = 13
    Public Const ID_EVENTO_REGATE As Short = 14
    Public Const ID_EVENTO_PASE As Short = 15
    Public Const ID_EVENTO_ATR As Short = 16
    Public Const ID_EVENTO_ESPECIAL As Short = 17
    Public Const ID_EVENTO_IMAGENES As Short = 18
    Public Const ID_EVENTO_ENTREVISTA As Short = 19
    Public Const ID_EVENTO_CRONICA As Short = 20
    Public Const ID_EVENTO_FUERA_FONDO As Short = 21
    Public Const ID_EVENTO_LANZAMIENTOS_PENALTY As Integer = 30
    Public Const ID_EVENTO_ASISTENCIA As Integer = 31
    Public Const ID_EVENTO_JUGADA_AREA As Short = 32
    Public Const ID_EVENTO_INICIO_FIN As Integer = 33
    'Inicio finales de periodo
    Public Const EV_INICIO_PARTE_1 As Short = 1
    Public Const EV_FIN_PARTE_1 As Integer = 2
    Public Const EV_INICIO_PARTE_2 As Short = 3
    Public Const EV_FIN_PARTE_2 As Integer = 4
    Public Const EV_FIN_PARTIDO As Short = 5
    Public Const EV_INICIO_PARTE_3 As Short = 6
    Public Const EV_FIN_PARTE_3 As Integer = 7
    Public Const EV_INICIO_PARTE_4 As Short = 8
    Public Const EV_FIN_PARTE_4 As Integer = 9
    Public Const EV_INICIO_PARTE_5 As Short = 10
    Public Const EV_FIN_PARTE_5 As Integer = 11
    Public Const EV_SUSPENDE_PARTIDO As Short = 12
    Public Const EV_REANUDA_PARTIDO As Integer = 13

    ''' <summary>
    ''' A Boolean field that starts False until code sets it.
    ''' </summary>
    Public bExisteTablaTextos As Boolean
    Public sPosesion5 As T_STR_TIEMPO_5M
End Module
