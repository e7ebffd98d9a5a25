Option Explicit On
Imports System.IO
Imports ADODB

Module Variables_Globales
    'e0MM Cabecera XML
    Public Const sCabeceraXml As String = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"

    ''' <summary>
    ''' This is a single shared writer, so only one export can write through it at a time.
    ''' </summary>
    Public streamWriter As System.IO.StreamWriter

    Public Maquina As String
    Public Unidad_Servidor As String
    ''' <summary>
    ''' These paths begin and end with a backslash, so they are meant to be joined by plain
    ''' concatenation. Path.Combine treats a leading backslash as rooted and would drop the part
    ''' before it.
    ''' </summary>
    Public Const DIR_CONFIG As String = "\Drasara\Config\"
    Public Const DIR_DRASARA As String = "\Drasara\BasesDatos\"
    Public Const FICHERO_CONFIG As String = "CFG_MYSQL_CONNECTION.Xml"
    Public bdADO As ADOconnection
    Public bdMySQL As ADODB.Connection

    ''' <summary>
    ''' In VB.NET every name in this Dim gets the type at the end, so both are ADODB.Connection.
    ''' </summary>
    Public bdInfo, bdInfoDep As ADODB.Connection

    ''' <summary>
    ''' All three are String, and they are shared by every caller in the process.
    ''' </summary>
    Public sql, sLinea, sLinea2 As String
    Public iModoTrabajo As Short

    Public Const MODO_TRABAJO_EN_LOCAL As Short = 1
    Public Const MODO_TRABAJO_EN_SERVIDOR As Short = 2

    Public iTipo_BBDD As Integer

    Public Const BBDD_ACCESS_2003 As Integer = 1
    Public Const BBDD_ACCESS_97 As Integer = 2
    Public Const BBDD_SQLSERVER As Integer = 3
    Public Const BBDD_MYSQL As Integer = 4
    Public Const BBDD_ACCESS_2007 As Integer = 5
    ' DEPORTES
    Public Const DEP_FUTBOL_MAS As Short = 1
    Public Const DEP_FUTBOL_FEM As Short = 101
    Public Const DEP_FUTSALA_MAS As Short = 2
    Public Const DEP_FUTSALA_FEM As Short = 102
    Public Const DEP_BC_MAS As Short = 3
    Public Const DEP_BC_FEM As Short = 103
    Public Const DEP_BM_MAS As Short = 4
    Public Const DEP_BM_FEM As Short = 104
    Public Const DEP_TENIS_MAS As Short = 12
    Public Const DEP_TENIS_FEM As Short = 112
    Public Const DEP_TENIS_MIX As Short = 212

    Public Const DEP_ATL_MAS As Short = 13
    Public Const DEP_ATL_FEM As Short = 113
    Public Const DEP_AUT As Short = 11
    Public Const DEP_RALLY As Short = 111
    Public Const DEP_DAKAR As Short = 211
    Public Const DEP_MOT As Short = 10
    Public Const DEP_CIC_MAS As Short = 9
    Public Const DEP_CIC_FEM As Short = 109
    Public Const DEP_VOL_MAS As Short = 5
    Public Const DEP_VOL_FEM As Short = 105
    Public Const DEP_VOP_MAS As Short = 18
    Public Const DEP_VOP_FEM As Short = 118

    ' TIPO COMPETICION
    Public Const TIPO_LIGA As Short = 1
    Public Const TIPO_ELIMINATORIAS As Short = 2
    Public Const TIPO_AMISTOSOS As Short = 3
    Public Const TIPO_NBA As Short = 4
    Public Const TIPO_FECHAS As Short = 5
    Public Const TIPO_PLAYOFF As Short = 6
    Public Const TIPO_ETAPAS As Short = 7
    Public Const TIPO_ATP_WTA As Short = 8

    Public Const TIPO_COPADAVIS As Short = 11

    '---------------------------------------------------------------------------------------
    ' Datos Tablas SQL_INICIO de la DLL Desde la que se llama
    '--------------------------------------------------------------------------------------
    Structure tDll
        Dim TipoXml As String
        Dim Unidad_Servidor, Unidad_Almacen As String
        Dim Unidad_OnLine As String
        Dim Directorio_Almacen As String
        Dim Directorio_OnLine As String
        ''' <summary>
        ''' This stays Nothing until it is assigned, so check it before indexing.
        ''' </summary>
        Dim array_PARAM As String()

    End Structure
    Public Datos_DLL As tDll
    '---------------------------------------------------------------------------------------
    'Datos de Parametros Leidos
    '--------------------------------------------------------------------------------------
    Structure tParam
        Dim iCom As Integer
        Dim sFecIni, sFecFin As String
        Dim idCal As Integer
    End Structure
    Public Datos_Param As tParam
    '---------------------------------------------------------------------------------------
    'Datos de la Competiciones
    '--------------------------------------------------------------------------------------
    Structure tCompe
        Dim idDeporte As Short
        Dim idCompe As Integer
        Dim nbCompe As String
        Dim nbCompeOficial As String
        Dim Temporada As Short 'año temporada
        Dim idTipoCompe As Short
        Dim idTipoEquipo As Short
        Dim Division As Short
        Dim NJornadas As Short
        Dim idTipoClasificacion As Short ' 1 Clasificacion de Liga/ Arboreo en las eliminatorias
        Dim idCompeUnico As Integer
        ' 2019
        Dim idCompeElvitra As Integer
        Dim idSeasonElvitra As Integer
        Dim idDirectosElvitra As Integer
    End Structure
    Public Datos_Compe As tCompe

    Structure tEqu
        Dim nbEquipo As String
        Dim abrEquipo As String
        Dim Pais As String

    End Structure
    Public Datos_Equipo As tEqu

    ''' <summary>
    ''' The Ini and Fin lists are parallel comma-separated lists, so the tag at position n in one
    ''' closes the tag at position n in the other. The opening tags without '&gt;' also match
    ''' elements that carry attributes.
    ''' </summary>
    Public Const sNodos_TPA_Ini As String = "<MIRARIX>,<DG,<Paises,<PAIS,<Teles,<TELE,<CatAgencia,<CAT,<TimeZones,<TZ"
    Public Const sNodos_TPA_Fin As String = "</MIRARIX>,</DG,</Paises,</PAIS,</Teles,</TELE,</CatAgencia,</CAT,</TimeZones,</TZ"
    Public Const sNodos_TTV_Ini As String = "<MIRARIX>,<DG,<Teles,<TELE"
    Public Const sNodos_TTV_Fin As String = "</MIRARIX>,</DG,</Teles,</TELE"


    '------------------------------------------------------------------------
    ' Ficheros y Carpetas Locales para el Logueo de incidencias
    '------------------------------------------------------------------------
    Public Const DIRECTORIO_LOG As String = "\DRASARA\LOG\"
    Public FicheroLog As String

    Public Const TIPO_PROTA_JUGADOR As Short = 6
    Public Const TIPO_CLUBS As Short = 1
    Public Const TIPO_SELECCIONES As Short = 2
    '-------------------------------------------------------------------------
    ' Nombre Campos y descripcion el Documento HTML
    '-------------------------------------------------------------------------
    Structure tColumnas
        Dim NombreCampo As String
        Dim Descripcion As String
    End Structure

    ''' <summary>
    ''' Both arrays are Nothing until they are sized with ReDim.
    ''' </summary>
    Public t_Columnas_Equipos() As tColumnas
    Public t_Columnas_Jugadores() As tColumnas
    '---------------------------------------------------------------------------
    ' Estadisticas del Partido o las Generales
    '---------------------------------------------------------------------------
    Public iTipoEstadisticas As Short
    Public Const TIPO_EST_PARTIDO As Integer = 2
    Public Const TIPO_EST_GENERAL As Integer = 1
    ''' <summary>
    ''' The statistics records are structures, so assigning one to another copies every field.
    ''' </summary>
    Public strEstJg As T_ESTADISTICAS_JG
    Public strEst As T_ESTADISTICAS_JG
    Public strEstEq As T_ESTADISTICAS_EQ
    'F40
    ' STRUCT Generica de Datos por EQUipo
    '------------------------------------
    Structure T_ESTADISTICAS_EQ
        ''' <summary>
        ''' Short counters overflow above 32767. Checked VB.NET arithmetic then raises an
        ''' OverflowException.
        ''' </summary>
        Dim NPJ As Short 'Parrtidos jugados
        Dim NGF As Short 'Goles a favor
        Dim NGC As Short 'Goles en Contra
        Dim NTA As Short 'Tarejetas Amarillas
        Dim NTR As Short 'Tarjetas Rojas
        Dim NAG As Short 'Partidos Aplazados
        Dim NRT As Short 'Partidos a Favor
        Dim NRP As Short ' Partidos Perdidos
        Dim NTP As Integer 'TIempo Juego Jugador
        Dim NPB As Integer ' Primera Parte
        Dim NDE As Integer  ' Descanso
        Dim NIN As Integer  'SEGUNDA PARTE
        Dim NPA As Short ' Penaltis fallados
        Dim NFC As Short 'Faltas Cometidas
        Dim NFR As Short 'Faltas Recibidas
        Dim NPC As Short 'Partidos conseguidos
        Dim NPR As Short 'Partidos Perdidos
    End Structure

    ' STRUCT Generica de Datos por jugador y por Portero
    '----------------------------------------------------
    Structure T_ESTADISTICAS_JG
        Dim NPJ As Short 'Parrtidos jugados
        Dim NMJ As Short 'Partidos Jugados
        Dim NMT As Integer 'Minutos Jugados
        Dim NMS As Integer 'Minutos en que el equipo jugador hubiese jugado 
        Dim NGF As Short 'Goles a favor
        Dim NGC As Short 'Goles en Contra
        Dim NTA As Short 'Tarejetas Amarillas
        Dim NTR As Short 'Tarjetas Rojas
        Dim NAG As Short 'Partidos Aplazados
        Dim NPT As Short 'Penaltis Recibidos?
        Dim NVC As Short 'Veces Capitan
        Dim NVE As Short 'Veces Capitan
        Dim NRT As Short 'Partidos a Favor
        Dim NRP As Short ' Partidos Perdidos
        Dim NTP As Integer 'TIempo Juego Jugador
        Dim NPB As Integer ' Primera Parte
        Dim NDE As Integer  ' Descanso
        Dim NIN As Integer  'SEGUNDA PARTE
        Dim NPA As Short ' Penaltis fallados
        Dim NFC As Short 'Faltas Cometidas
        Dim NFR As Short 'Faltas Recibidas
        Dim NPC As Short 'Partidos conseguidos
        Dim NPR As Short 'Partidos Perdidos
    End Structure

    '-------------------------------------------------------------------
    ' Jugadores y xEquipos
    ' Constantes para las siguientes operaciones.
    '       F 10,20,40 ELVITRA OMO (Standar local)
    '-------------------------------------------------------------------
    Public Const OMO_USER As String = "YOUR_OMO_USER"
    Public Const OMO_PASSWORD As String = "YOUR_OMO_PASSWORD"
    ''' <summary>
    ''' The tokens SSSS, EE, CCC, TT, OMO_USER and OMO_PASSWORD are literal text inside the string,
    ''' not the constants above, so every one must be replaced before the request is made.
    ''' </summary>
    Public ElvitraURLEquipo As String = "http://omo.akamai.elvitra.net/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"

    ''' <summary>
    ''' The concatenation is folded at compile time; CCC, SSSS and EE are placeholders the caller
    ''' must replace, in the same way as in the feed address.
    ''' </summary>
    Public Const F30_NAME As String = "seasonstats" & "-CCC-SSSS-EE.xml"


End Module
