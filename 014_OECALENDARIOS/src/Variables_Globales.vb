Module Variables_Globales

    '****************************************************************************************************************
    ' VARIABLES GLOBALES DEL CALENDARIO DE COMPETICIONES
    '****************************************************************************************************************
    Public LineaComandos As String
    Public bActivateMain As Boolean                     'Para controlar que no entro dos veces
    Public bX64 As Boolean
    Public Maquina As String
    Public Usuario_Win As String
    Public Nid_Usuario As String
    Public Nom_Usuario As String
    Public Nivel_Usuario As Integer
    Public User_MySQL As String
    Public iModoTrabajo As Short
    Public Unidad_Servidor As String
    Public Unidad_OnLine As String
    Public DirectorioOnline As String = "\drasara\OnLine\"
    Public sFechaHoy As String
    Public T_LETRAS As Object
    Public SiNo As Integer
    Public frmMenuActivo As Form
    Public sql As String
    Public FicheroLogGeneral As String = "c:\Drasara\Log\OE_CALENDARIOS.log"

    'Formulario principal bajo el nombre con que lo leen los formularios comunes (FrmTransmisor)
    Public ReadOnly Property frmMenu As Form
        Get
            Return frmMenuActivo
        End Get
    End Property

    'Arranque de programas (Modulos_Funciones_MIRARIX)
    Public DirApp As String
    Public Path_Arranque_Pgm As String
    Public Maquina_Origen_Pgm As String
    Public Maquina_Destino_Pgm As String

    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public USUARIO_NIVEL_ADMIN As Integer = 99

    'GENERADOR DE XML
    Public GeneradorXml_MySQL As OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

    'DEPORTE Y COMPETICIÓN ACTIVA
    Public CodigoDeporte As Integer
    Public NombreDeporte As String
    Public iRowDep As Short
    Public iRowCompe As Integer
    Public iCompe_ACTIVA As Integer
    Public sCompe_ACTIVA As String
    Public sDescri_ACTIVA As String
    Public iCompeUnico_ACTIVA As Integer
    Public iTipoCompe As Short                          '4 NBA  11 COPA DAVIS
    Public iTipoEquipos As Short                        '1 CLUBES 2 SELECCIONES
    Public iJornadasCompe As Short
    Public iDivisionCompe As Short
    Public iTipoGestion As Short
    Public iProcedencia As Short

    'CAMBIOS EN EL CALENDARIO: 21 FECHAS  22 VUELTA  23 DUPLICAR  24 JORNADA  25 JORNADA EDITANDO
    Public iTipoCambio As Short
    '51 FECHAS DE UNA JORNADA COMPLETA  53 COPIAR FECHAS DE OTRO CALENDARIO
    Public iProcedencia_CAL As Short

    Structure tDep
        Dim sDes As String
        Dim sSig As String
    End Structure
    Public Array_Deportes(999) As tDep

    'Estados del partido (idEstado) y títulos de las fases (CodFase)
    Public Array_Estados() As String
    Public Array_Titulos_Fases(10) As String

    'FORMULARIOS
    Public frmCal_CALEND As frmCalendario_CALEND
    Public frmCal_JORNADA As frmCalendario_FECHAS_JORNADA
    Public frmCal_MODELO As frmCalendario_MODELOS
    Public frmCal_CANBIO As frmCalendario_CAMBIO_EQU

    'Sólo competiciones finalizadas (barra de herramientas)
    Public chkTodas As New ToolStripCheckBox

End Module
