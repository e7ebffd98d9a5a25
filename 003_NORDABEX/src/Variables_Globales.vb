''' <summary>
''' Globales propias de NORDABEX (herramientas XML): formularios abiertos, tipo de XML, columnas de la
''' rejilla de competiciones, filas elegidas y las estructuras que se pasan entre los formularios.
''' </summary>
Module Variables_Globales

    Public iTipoXml As Short
    Public iOpcionPrograma As Short
    Public xml_imagen As Image
    Public array_dlls As String()

    Public dll_Xml_MySQL As OE_DLL_XML_MYSQL.Generar
    Public OE_DllClasificacion As GARRITOR.GARRITOR

    Public frmCompe As frmXml_Compe
    Public frmPartidos As frmXml_Compe_Partidos

    Public bActivateMain As Boolean
    Public bBuscar As Boolean
    Public bCheckCom As Boolean
    Public bCheckPar As Boolean
    Public iNroCheckCom As Short
    Public iNroCheckPar As Short

    Public iRowDep As Integer
    Public iRowCompe As Integer
    Public iRowPartido As Integer
    Public iRowClf As Integer
    Public iRowJugador_Loc As Integer
    Public iRowJugador_Vis As Integer

    Public iTipoCompe As Short
    Public iTipoFase As Short
    Public iJornadasCompe As Short
    Public sFecIniCompe As String
    Public sFecFinCompe As String
    Public sFecIni As String
    Public sFecFin As String
    Public sFechaHoy As String

    Public Maquina_Transmisor As String
    Public idSistema_Loc As Integer
    Public idSistema_Vis As Integer

    ' Columnas de la rejilla de competiciones (Cargar_Cabeceras_DataGrid_Compe crea c0..c51)
    Public COL_COM_IDCOM As Short = 0
    Public COL_COM_COM As Short = 1
    Public COL_COM_TIPCOM As Short = 2
    Public COL_COM_TIPEQU As Short = 3
    Public COL_COM_IDDEP As Short = 4
    Public COL_COM_DIVCOM As Short = 5
    Public COL_COM_TIPCLF As Short = 6
    Public COL_COM_NUMJOR As Short = 7
    Public COL_COM_FECINI As Short = 8
    Public COL_COM_FECFIN As Short = 9
    Public COL_COM_IDTIPOCLF As Short = 10

    Public Const TIPO_CLIENTE_MASTER As Short = 1
    Public Const TIPO_CLIENTE_ENVIOS As Short = 2

    ' Casilla "todas las competiciones" que frmXml_Compe inserta en su barra
    Public chkTodasTemporadas As New ToolStripCheckBox

    ' Controles que frmXml_Sistemas crea por equipo (0 local, 1 visitante) y puesto
    Public ctrl_idJugador(,) As TextBox
    Public ctrl_nbJugador(,) As TextBox
    Public btn_Aceptar(,) As Button
    Public btn_Eliminar(,) As Button

    ' Filtros del calendario
    Structure tCal
        Dim iFas As Int16
        Dim iJor As Int16
        Dim sGru As String
        Dim sFecNBA As String
        Dim sFecDesde As String
        Dim sFecHasta As String
    End Structure
    Public paramCAL As tCal

    ' Jugador elegido en frmJugadoresEQU para añadirlo a las rejillas de alineación
    Structure tJugador
        Dim idJugador As Integer
        Dim nbJugador As String
        Dim Dorsal As String
        Dim idDemarcacion As Integer
        Dim nbDemarcacion As String
        Dim idPuesto As Integer
        Dim idPosicion As Integer
        Dim idPlantilla As Integer
        Dim idEquipo As Integer
        Dim nbEquipo As String
        Dim ctrlGridTit As DataGridView
        Dim ctrlGridRes As DataGridView
    End Structure
    Public datos_JUG As tJugador

End Module
