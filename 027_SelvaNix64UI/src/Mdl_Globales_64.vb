Imports System.Data.Odbc
''' <summary>
''' Globals of the 64-bit ODBC transmitter that 030's Mdl_Globales (linked) does not hold.
''' </summary>
Module Mdl_Globales_64

    Public Version As String = "2023.04.10"

    Public bX64 As Boolean
    Public bModoRestringido As Boolean
    Public User_MySQL As String
    Public TiempoBucle As Integer

    ' Segunda conexion, la de los hilos de envio
    Public odbcMySqlTH As Odbc.OdbcConnection

    'Tipos de envio (Clientes.idTipoEnvio)
    Public Const tipoFTP_Only As Short = 1
    Public Const tipoHTTP_post_rare As Short = 2
    Public Const tipoFTP_sFTP As Short = 4
    Public Const tipoHTTP_Evtetia As Short = 5
    Public Const tipoHTTP_Welrodor As Short = 6
    Public Const tipoHTTP_Marca As Short = 7

    ' Estado de cada servicio para un cliente (idEstadoTrs), los mismos numeros que SERVICIO_*
    Public Const ESTADO_TRS_A_ENVIAR As Short = SERVICIO_PENDIENTE_TRANSMITIR
    Public Const ESTADO_TRS_RETRASADO_POR_ERROR As Short = SERVICIO_RETRASADO_POR_ERROR
    Public Const ESTADO_TRS_FIN_REINTENTOS As Short = SERVICIO_FINALIZADO_POR_REINTENTOS
    ' Estado del cliente mientras su hilo transmite
    Public Const ESTADO_TRS_ENVIANDO As Short = ESTADO_TRS_TRANSMITIENDO

    ' Dias de archivos que se dejan al limpiar cada directorio
    Public Enum TiposDirectorio As Short
        Transmitir = 0
        TransmitirLog = DIAS_DE_PERMANENCIA_DE_LOGS_Y_ARCHIVOS
    End Enum

    ' Equivalencia de siglas Garbeto / Elvitra (Conceptos idTipo 7)
    Public Structure STR_GARBETO_ELVITRA
        Dim nbGarbeto As String
        Dim nbElvitra As String
    End Structure
    Public arrStrGarbetoElvitra() As STR_GARBETO_ELVITRA
    Public CodigCilismoElvitra As Integer

End Module
