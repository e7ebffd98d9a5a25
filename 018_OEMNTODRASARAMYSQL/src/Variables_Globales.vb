Module Variables_Globales

    '*************** USUARIO / MAQUINA *********************
    Public Const USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public Const USUARIO_NIVEL_ADMIN As Integer = 99
    Public Nivel_Usuario As Short
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Usuario_Win As String
    Public Maquina As String
    Public User_MySQL As String
    Public bX64 As Boolean
    Public iModoTrabajo As Short
    Public LineaComandos As String

    '*************** UNIDADES / ARRANQUE DE PROGRAMAS *********************
    Public Unidad_Servidor As String
    Public DirApp As String
    Public Path_Arranque_Pgm As String
    Public Maquina_Origen_Pgm As String
    Public Maquina_Destino_Pgm As String

    '*************** DEPORTES *********************
    Public Structure tDep
        Public sDes As String
        Public sSig As String
    End Structure
    Public Array_Deportes(999) As tDep
    Public Array_Titulos_Fases(10) As String
    Public CodigoDeporte As Short
    Public NombreDeporte As String

    '*************** CLIENTES (Cargar_Clientes_Combo) *********************
    Public Const TIPO_CLIENTE_MASTER As Short = 1
    Public Const TIPO_CLIENTE_ENVIOS As Short = 2

    '*************** CONTROL DE FORMULARIOS *********************
    Public bActivateMain As Boolean
    Public bBuscar As Boolean
    Public bAlta_Compe As Boolean
    Public iProcedencia As Short
    Public iRowDep As Short
    Public iRowItem As Integer
    Public indDGV_TV As Integer
    Public indDGV_TV_COM As Integer = -1
    Public indDGV_TV_COM_SEL As Integer = -1
    Public SiNo As Integer
    Public sFechaHoy As String
    Public T_LETRAS As Object
    Public sTextoAyuda As String
    Public odbcAdapter As Odbc.OdbcDataAdapter
    Public frmMenuActivo As Form

    '*************** FORMULARIOS ABIERTOS DESDE EL MENU *********************
    Public frmTeles_MDI As frmTelevisiones
    Public frmCom_MDI As frmCompeticiones
    Public frmServi_MDI As frmServicios
    Public frmEqu_MDI As frmEquipos
    Public frmEST_MDI As frmEstadios
    Public frmALI As frmAlias
    Public frmPre_MNTO As frmPresidentes
    Public frmEnt_MNTO As frmEntrenadores
    Public frmDoc_MNTO As frmDocumentadores
    Public frmArb_MDI As frmArbitros
    Public frmJug_MDI As frmJugadores
    Public frmLST As frmListas
    Public frmTEM As frmTemporadas

    '*************** HIJOS DEL MDI DE COMPETICIONES *********************
    Public frmCom_MNTO As frmCompeticiones_MNTO
    Public frmCom_GEN As frmCompeticiones_GENERAR
    Public frmCom_HIS As frmCompeticiones_HIS
    Public frmCom_CLF As frmCompeticiones_CLASI
    Public frmCom_PUN As frmCompeticiones_PUNTOS
    Public frmCom_UTL As frmCompeticiones_UTIL

End Module
