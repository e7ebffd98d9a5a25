''' <summary>
''' Globales del editor que no están en Variables_Comunes (036, enlazado).
''' </summary>
Module Variables_Globales

    ' Proceso de 64 bits (Abrir_BBDD_MySQL_ODBC)
    Public bX64 As Boolean

    Public sqltmp As String

    ' Generador de los XML de rankings (frmXml)
    Public OE_DLL_XML_MYSQL As OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

    ' Columna de chequeo de tablas en frmXml creada y número de tablas marcadas
    Public bCheckCom As Boolean
    Public iNroCheckCom As Integer

    ' frmItems: 1 = Competiciones, 2 = Equipos
    Public iProcedencia As Short

    Public USUARIO_NIVEL_ADMIN As Integer = 99

End Module
