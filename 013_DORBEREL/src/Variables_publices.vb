''' <summary>
''' Variables públicas de la agencia: datos de colaboradores, servicios y facturación, filas
''' elegidas en las rejillas, rangos de fechas y las ventanas abiertas que otras ventanas leen.
''' </summary>
Module Variables_publices

    Public Const USUARIO_NIVEL_DESARROLLADOR As Short = 99

    ''' <summary>
    ''' Datos de un colaborador (Sacar_Colaborador) y de su línea de facturación.
    ''' </summary>
    Structure tColaborador
        Dim idColab As Integer
        Dim nbColab As String
        Dim Nombre As String
        Dim Apellido1 As String
        Dim Apellido2 As String
        Dim idPago As Integer
        Dim Movil As String
        Dim Cuenta As String
        Dim IBAN As String
        Dim BIC_SWIFT As String
        Dim Direccion As String
        Dim Localidad As String
        Dim Provincia As String
        Dim CP As String
        Dim Fijo As Integer
        Dim NIF As String
        Dim NoPagar As Boolean
        Dim SiPagar As Boolean
    End Structure

    ''' <summary>
    ''' Importes de un colaborador: totales del periodo y, por mes, desde el índice 1.
    ''' </summary>
    Structure tFacturacion
        Dim ImporteColab As Decimal
        Dim ImporteKms As Decimal
        Dim ImporteIRPF As Decimal
        Dim Kms_Mes() As Decimal
        Dim ImporteKms_Mes() As Decimal
        Dim ImporteColab_Mes() As Decimal
        Dim ImporteIRPF_Mes() As Decimal
    End Structure

    Structure tServicio
        Dim idPlani As Integer
        Dim Km As String
        Dim Importekm As Decimal
        Dim chkPagarKm As Integer
        Dim FechaPago As String
        Dim chkPagar As Integer
        Dim idPago As Integer
        Dim PrecioColab As Decimal
        Dim Observaciones As String
        Dim chkCobrar As Integer
        Dim TipoPrecioCli As Integer
        Dim PrecioCli As Decimal
    End Structure

    Structure tTotales
        Dim iTotalBase As Decimal
        Dim iTotalIRPF As Decimal
        Dim iTotalGastos As Decimal
        Dim iTotalPagar As Decimal
        Dim iTotalNoPagar As Integer
        Dim iTotalColab As Integer
    End Structure

    Public datos_Colaborador As tColaborador
    Public datos_Servicio As tServicio
    Public datos_Totales As tTotales
    Public datos_Facturacion_GRAL() As tColaborador
    ''' <summary>(idColaborador, chkPagar)</summary>
    Public datos_Facturacion_FAC(,) As tFacturacion
    Public datos_Facturacion_FAC_2013() As tFacturacion

    Public Array_Facturacion_Meses() As Short
    Public Array_Facturacion_Años() As Short

    Public iTotalBase As Decimal
    Public iTotalIRPF As Decimal
    Public iTotalGastos As Decimal
    Public iTotalPagar As Decimal
    Public iTotalNoPagar As Integer
    Public T_iTotalBase() As Decimal
    Public T_iTotalIRPF() As Decimal
    Public T_iTotalGastos() As Decimal
    Public T_iTotalPagar() As Decimal
    Public porcen_IRPF As Decimal

    'Filas elegidas en las rejillas
    Public iRowPla As Integer
    Public iRowItem As Integer
    Public iRowDet As Integer
    Public iRowCal As Integer
    Public iRowSer As Integer
    Public iRowExc As Integer
    Public iRowCol As Integer

    'Rangos de fechas: F facturación (MM-AAAA), FAC facturación (AAAAMMDD), I e INC pagos y cobros
    Public sDesdeF As String = ""
    Public sHastaF As String = ""
    Public sDesdeFAC As String = ""
    Public sHastaFAC As String = ""
    Public sDesdeI As String = ""
    Public sHastaI As String = ""
    Public sDesdeINC As String = ""
    Public sHastaINC As String = ""
    Public sFechaDesde As String = ""
    Public sFechaHasta As String = ""

    ''' <summary>4 colaboradores, 5 clientes</summary>
    Public iOpcion_Facturacion As Integer
    ''' <summary>1 alta, 2 modificar</summary>
    Public iOpcion_Especiales As Short
    ''' <summary>1 un colaborador (frmCOL), 2 facturación (frmFAC), 3 todos (dgvTmp)</summary>
    Public iProcedenciaCARTAS As Short
    Public bRefresPlanificar As Boolean

    'Ventanas abiertas que leen otras ventanas
    Public frmFAC As frmFacturacion
    Public frmCOL As frmColaboradores
    Public frmESP As frmEspeciales
    Public frmPlan_COL As FrmPlanificar_Colaboradores
    Public dgvTmp As DataGridView

End Module
