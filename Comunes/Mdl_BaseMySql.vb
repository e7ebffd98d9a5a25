''' <summary>
''' AbrirBaseMySql / CerrarBaseMySql para las partes que los llaman y no los tienen (012): la conexión ADODB
''' bdMySql, abierta con ADOconnection (tipo 4, rallalin_allsports) y marcada en bConexionMySql, que es
''' lo que miran los que llaman antes de consultar. Globales de la parte: bdADOMySql, bdMySql, bConexionMySql.
''' </summary>
Module Mdl_BaseMySql

    Public Sub AbrirBaseMySql()
        ' Se cierra la anterior; el error de cerrar una que nunca se abrió no importa.
        CerrarBaseMySql()
        Try
            bdADOMySql = New ADOconnection
            bdMySql = bdADOMySql.OpenDatabase("", "", "rallalin_allsports", 4)
            bConexionMySql = Not IsNothing(bdMySql) AndAlso bdMySql.State = ADODB.ObjectStateEnum.adStateOpen
        Catch ex As Exception
            bConexionMySql = False
        End Try
    End Sub

    Public Sub CerrarBaseMySql()
        Try
            bdMySql.Close()
        Catch ex As Exception
        End Try
        bConexionMySql = False
    End Sub

End Module
