''' <summary>
''' Holds the program-wide state and constants of the historical motorsport module. These include
''' the origin-format and modality codes, the menu option numbers, the column indexes and cell
''' structure of a points array, the current season and sport, a player's running totals and the
''' information-type codes. Everything is Public at module level, so a value set in one place, such
''' as iTemporada or idDeporte, is seen by every caller.
''' </summary>
Module Variables_Globales

    ''' <summary>
    ''' Each element of ARRAY_PUNTOS_JORNADA is one of these, holding two string fields.
    ''' </summary>
    Structure t_motor
        Dim sPto As String
        Dim sPun As String
    End Structure

    Public FormatoProcedencia As Integer
    Public Const FORMATO_PROCEDENCIA_COMPETICIONES As Integer = 100
    Public Const FORMATO_PROCEDENCIA_CIRCUITOS As Integer = 0
    Public Const FORMATO_PROCEDENCIA_PILOTOS As Integer = 200
    Public Const FORMATO_PROCEDENCIA_EQUIPO As Integer = 201

    Public Const MODALIDAD_FORMULA1_F1 As Integer = 100
    Public Const MODALIDAD_MOTOCICLISMO_MOTOGP As Integer = 1
    Public Const MODALIDAD_MOTOCICLISMO_MOTO2 As Integer = 2
    Public Const MODALIDAD_MOTOCICLISMO_MOTO3 As Integer = 3

    Public sBBDD_HIS As String, PREFIX_TABLA_HIS As String, bHisAbierta As Boolean
    Public rsHis As ADODB.Recordset, rsCom As ADODB.Recordset
    Public iRowItem As Short, iOpcionMenu As Short

    Public Const OPC_MENU_VRAPIDA As Short = 1
    Public Const OPC_MENU_RECORD As Short = 2
    Public Const OPC_MENU_POLE_RAPIDA As Short = 3
    Public Const OPC_MENU_VELOCIDAD As Short = 4

    ''' <summary>
    ''' This array is declared without bounds, so it must be ReDim'd before any element is used.
    ''' </summary>
    Public ARRAY_PUNTOS_JORNADA(,) As t_motor
    Public Const COL_JOR_PTO As Short = 0
    Public Const COL_JOR_JUG As Short = 1
    Public Const COL_JOR_PUN As Short = 2
    Public Const COL_JOR_TIP As Short = 3

    Public iTemporada As Short
    Public idDeporte As Short

    Public Structure strJug
        Public NVIC As Short
        Public NPOD As Short
        Public NPOL As Short
        ''' <summary>
        ''' NPUN is Decimal so that point totals can hold fractions, while the other counters are
        ''' Short counts.
        ''' </summary>
        Public NPUN As Decimal
        Public NGP As Short
    End Structure

    Public datos_jug As strJug
    ''' <summary>
    ''' These are Public variables rather than constants, so any module can reassign them.
    ''' </summary>
    Public INFO_ADICIONAL_CIRCUITOS As Integer = 20000
    Public INFO_ADICIONAL_VUELTA_RAPIDA As Integer = 20001

    ' Deportes del histórico (idConcepto de Conceptos): F1 (competición 7303) y motociclismo (7300-7302).
    Public Const C_F1 As Integer = DEP_AUT
    ''' <summary>
    ''' These four names are aliases for two values. C_F1 and DEPORTE_AUTOMOVILISMO both equal
    ''' DEP_AUT, and C_MOTO and DEPORTE_MOTOCICLISMO both equal DEP_MOT.
    ''' </summary>
    Public Const C_MOTO As Integer = DEP_MOT
    Public Const DEPORTE_AUTOMOVILISMO As Integer = DEP_AUT
    Public Const DEPORTE_MOTOCICLISMO As Integer = DEP_MOT

    ' Tipos de información de FrmPilotos: los códigos de CargarTipoInfo.
    Public Enum varInfoAdi
        ''' <summary>
        ''' The members pair with the combo entries by value only. Their names do not follow the
        ''' captions, for example 2 is Poles in the combo.
        ''' </summary>
        INFO_NUMEROVICTORIAS = 1
        INFO_NUMEROVICTORIAS_PRUEBAMASIVA = 2
        INFO_NUMEROPODIUMS = 3
        INFO_NUMEROPUNOS = 4
        INFO_TOTAL = 5
        INFO_INVICTO = 10
        INFO_VUELTAS_MAS_RAPIDAS = 11
        INFO_RECORTE_CLASIFICACION = 13
        INFO_VUELTAS_MAS_RAPIDAS_CLASIFICACION = 14
    End Enum


End Module
