Imports System.Data.Odbc

''' <summary>
''' The generators' reads and writes: SQL with ? parameters on odbcMysql, the caller's connection.
''' </summary>
Module Mdl_Consultas

    Public Function Consulta(ByVal sSql As String, ByVal ParamArray valores() As Object) As DataTable
        Dim dt As New DataTable
        Using cmd As New OdbcCommand(sSql, odbcMysql)
            For Each v As Object In valores
                cmd.Parameters.AddWithValue("?", If(v, DBNull.Value))
            Next
            Using da As New OdbcDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Public Function Ejecutar(ByVal sSql As String, ByVal ParamArray valores() As Object) As Integer
        Using cmd As New OdbcCommand(sSql, odbcMysql)
            For Each v As Object In valores
                cmd.Parameters.AddWithValue("?", If(v, DBNull.Value))
            Next
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>The column's value as trimmed text, "" when it is NULL or the row lacks it.</summary>
    Public Function Txt(ByVal r As DataRow, ByVal sCampo As String) As String
        If Not r.Table.Columns.Contains(sCampo) OrElse IsDBNull(r(sCampo)) Then Return ""
        Return Trim(CStr(r(sCampo)))
    End Function

    ''' <summary>The column's value as a number, 0 when it is NULL, missing or not numeric.</summary>
    Public Function Num(ByVal r As DataRow, ByVal sCampo As String) As Integer
        Dim s As String = Txt(r, sCampo)
        If IsNumeric(s) Then Return CInt(s)
        Return 0
    End Function

End Module
