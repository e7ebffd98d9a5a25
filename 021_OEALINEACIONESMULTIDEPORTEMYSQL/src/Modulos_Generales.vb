''' <summary>
''' Fills the shared phase-title array and looks up the next free id of a table over ODBC.
''' Cargar_Titulos_Fases must run before Array_Titulos_Fases is read. Its index counts back from the
''' final, so 1 is the final, 4 is octavos and 10 is the first round, with 0 left blank. Both id
''' functions run SELECT MAX on the given column and return one more; they differ only when the
''' table is empty.
''' </summary>
Module Modulos_Generales

    Public Sub Cargar_Titulos_Fases()

        Array_Titulos_Fases(10) = "1ª Ronda"
        Array_Titulos_Fases(9) = "2ª Ronda"
        Array_Titulos_Fases(8) = "3ª Ronda"
        Array_Titulos_Fases(7) = "4ª Ronda"
        Array_Titulos_Fases(6) = "5ª Ronda"
        Array_Titulos_Fases(5) = "6ª Ronda"
        Array_Titulos_Fases(4) = "Octavos"
        Array_Titulos_Fases(3) = "Cuartos"
        Array_Titulos_Fases(2) = "Semifinales"
        Array_Titulos_Fases(1) = "Final"
        Array_Titulos_Fases(0) = ""

    End Sub

    Public Function Sacar_Maximo_id_Tabla(ByVal odbcMysql As Odbc.OdbcConnection, _
                                          ByVal sTabla As String, _
                                          ByVal sCampoID As String) As Integer

        Dim iMax As Integer = 1

        Dim oDtRdo As DataTable
        Dim sSql As String
        Dim ITmp As Integer = 1

        ' Table and column names are pasted straight into the SQL text.
        sSql = "SELECT MAX(" + sCampoID + ") FROM " + sTabla

        oDtRdo = New DataTable
        Try
            Dim oDataAdapter = New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            oDataAdapter.Fill(oDtRdo)
            oDataAdapter.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return iMax
        End Try

        If oDtRdo.Rows.Count > 0 Then
            ' MAX over an empty table still returns one row holding DBNull, so this check leaves
            ' ITmp at 1; a maximum of 41 gives 42.
            If Not IsDBNull(oDtRdo.Rows(0).Item(0)) Then
                ITmp = oDtRdo.Rows(0).Item(0) + 1
            End If
        End If
        oDtRdo = Nothing

        Return ITmp

    End Function

    Public Function Sacar_Maximo_id_Tabla_Calendario(ByVal odbcMysql As Odbc.OdbcConnection, _
                                           ByVal sTabla As String, _
                                           ByVal sCampoID As String) As Integer

        Dim iMax As Integer = 1

        Dim oDtRdo As DataTable
        Dim sSql As String
        ' ITmp has no initial value, so an empty table returns 0 here, while a failed query still
        ' returns 1 through iMax.
        Dim ITmp As Integer

        sSql = "SELECT MAX(" + sCampoID + ") FROM " + sTabla

        oDtRdo = New DataTable
        Try
            Dim oDataAdapter = New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            oDataAdapter.Fill(oDtRdo)
            oDataAdapter.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return iMax
        End Try

        If oDtRdo.Rows.Count > 0 Then
            If Not IsDBNull(oDtRdo.Rows(0).Item(0)) Then
                ITmp = oDtRdo.Rows(0).Item(0) + 1
            End If
        End If
        oDtRdo = Nothing

        Return ITmp

    End Function


End Module
