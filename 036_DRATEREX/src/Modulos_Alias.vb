''' <summary>
''' Maps team and competition ids to display names, either from an in-memory table of 1000 entries
''' or from the Alias, Equipos, Competiciones and EquiposElvitra tables over the shared ODBC
''' connection odbcMysql. The in-memory table must be cleared by
''' Inicializar_Array_Alias_EquipoElvitra before Rellenar_Array_Alias_EquipoElvitra adds to it and
''' Buscar_Array_Alias_EquipoElvitra reads it. The database lookups start from a fallback value and
''' replace it only when a matching row is found. On a query error they show a message box and
''' return that starting value. Sacar_Alias_Equipo_con_idElvitra turns an idEquipoElvitra into a
''' local idEquipo before calling Sacar_Alias_Equipo, and Sacar_Alias_Equipo_Motor registers unknown
''' ids through DarAltaEnEquipElvitra.
''' </summary>
Module Modulos_Alias

    ''' <summary>
    ''' Marks all 1000 slots (0 to 999) as free by setting idEquipo to -1. Rellenar treats only -1
    ''' as free, so slots still at their default value of 0 are never filled until this runs.
    ''' </summary>
    Public Sub Inicializar_Array_Alias_EquipoElvitra()
        '++
        Dim i As Int16
        '++
        For i = 0 To 999
            array_Alias_EquipoElvitra(i).idEquipo = -1
            array_Alias_EquipoElvitra(i).nbEquipo = ""
            array_Alias_EquipoElvitra(i).nbAlias = ""
        Next

    End Sub
    Public Sub Rellenar_Array_Alias_EquipoElvitra(ByVal iEquElvitra As Integer, ByVal nbEquElvitra As String, ByVal nbAli As String)
        '++
        Dim i As Int16
        '++
        For i = 0 To 999
            ' Stores the entry in the first free slot. Duplicates are not checked, so a repeated
            ' id takes another slot. Once all 1000 slots are used, the entry is dropped without
            ' notice.
            If array_Alias_EquipoElvitra(i).idEquipo = -1 Then
                array_Alias_EquipoElvitra(i).idEquipo = iEquElvitra
                array_Alias_EquipoElvitra(i).nbEquipo = nbEquElvitra
                array_Alias_EquipoElvitra(i).nbAlias = nbAli
                Exit For
            End If
        Next

    End Sub
    Public Function Buscar_Array_Alias_EquipoElvitra(ByVal iEquElvitra As Integer, ByVal nbEquElvitra As String) As String
        '++
        Dim nbAlias As String = ""
        Dim i As Int16
        '++
        For i = 0 To 999
            ' Matches on the id alone and stops at the first hit, so with duplicate ids the
            ' earliest stored alias wins. A miss returns an empty string.
            If array_Alias_EquipoElvitra(i).idEquipo = iEquElvitra Then
                nbAlias = array_Alias_EquipoElvitra(i).nbAlias
                Exit For
            End If
        Next
        '++
        Buscar_Array_Alias_EquipoElvitra = nbAlias

    End Function
    Public Function Sacar_Alias_Equipo(ByVal idAlias As Integer, ByVal iEqu As Integer) As strEqu
        '++
        Dim sqlTmp As String
        Dim dtAlias As DataTable
        Dim strEquTmp As strEqu
        '++
        strEquTmp.abrEqu = ""
        strEquTmp.bGalicia = False
        strEquTmp.nbAli = ""
        strEquTmp.Pais = ""
        '++
        sqlTmp = "SELECT  IFNULL(nbAlias,nbEquipo) as nbAlias"
        sqlTmp = sqlTmp & ", Pais"
        sqlTmp = sqlTmp & ", abrEquipo"
        sqlTmp = sqlTmp & ", Provincia"
        sqlTmp = sqlTmp & " FROM Equipos EQU"
        ' The LEFT OUTER JOIN keeps the team row even when it has no alias for this idAlias, and
        ' IFNULL then returns nbEquipo. For example, team 57 with no alias row gives nbAli equal
        ' to its own nbEquipo.
        sqlTmp = sqlTmp & " LEFT OUTER JOIN Alias ALI  ON ALI.idItem = EQU.idEquipo"
        sqlTmp = sqlTmp & "                           AND idAlias = " & Trim(idAlias)
        sqlTmp = sqlTmp & "                           AND idTipoItem = 2"
        sqlTmp = sqlTmp & " WHERE idEquipo = " & Trim(iEqu)
        '++
        dtAlias = New DataTable
        '++
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dtAlias)
            da.Dispose()
        Catch ex As Exception
            ' On failure the struct is returned with its empty defaults and bGalicia False.
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            GoTo FIN
        End Try
        '--
        If dtAlias.Rows.Count > 0 Then
            strEquTmp.abrEqu = dtAlias.Rows(0)("abrEquipo").ToString()
            strEquTmp.nbAli = dtAlias.Rows(0)("nbAlias").ToString()
            strEquTmp.Pais = dtAlias.Rows(0)("Pais").ToString()
            ' Only the first row is read, and bGalicia is set only when the trimmed, upper-cased
            ' Provincia equals one of these four names.
            Select Case Trim(UCase(dtAlias.Rows(0)("Provincia").ToString()))
                Case "A CORUÑA", "LUGO", "OURENSE", "PONTEVEDRA"
                    strEquTmp.bGalicia = True
            End Select
        End If
        dtAlias = Nothing

FIN:
        Sacar_Alias_Equipo = strEquTmp

    End Function
    Public Function Sacar_Alias_Equipo_con_idElvitra(ByVal iEqu As Integer, ByVal nbEquOri As String, ByVal idAlias As Integer, ByVal idDeporte As Int16, ByRef sPais As String) As String
        '++
        Dim sqlTmp As String
        Dim dtAlias As DataTable
        Dim strEquTmp As strEqu
        '++
        sqlTmp = "SELECT * FROM Equipos"
        ' Translates the idEquipoElvitra plus sport into the local idEquipo, then reuses
        ' Sacar_Alias_Equipo for the name and country.
        sqlTmp = sqlTmp & " WHERE idEquipoElvitra = " & Trim(iEqu)
        sqlTmp = sqlTmp & " AND idDeporte = " & Trim(idDeporte)
        '++
        Sacar_Alias_Equipo_con_idElvitra = nbEquOri
        '++
        dtAlias = New DataTable
        '++
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dtAlias)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            GoTo FIN
        End Try
        '--
        If dtAlias.Rows.Count > 0 Then
            strEquTmp = Sacar_Alias_Equipo(idAlias, dtAlias.Rows(0)("idEquipo"))
            sPais = strEquTmp.Pais
            ' If the inner lookup fails, nbAli is empty, so an empty string is returned here
            ' rather than nbEquOri.
            Sacar_Alias_Equipo_con_idElvitra = Trim(strEquTmp.nbAli)
        End If
        dtAlias = Nothing

FIN:


    End Function
    ''' <summary>
    ''' Type 8 alias rows are keyed directly by the feed id. On a miss, the team is registered in
    ''' EquiposElvitra under sport 10.
    ''' </summary>
    Public Function Sacar_Alias_Equipo_Motor(ByVal iEqu As Integer, ByVal nbEquOri As String, ByVal idAlias As Integer, ByVal idDeporte As Int16) As String
        '++
        Dim sqlTmp As String
        Dim dtAlias As DataTable
        '++
        Sacar_Alias_Equipo_Motor = nbEquOri
        '++
        sqlTmp = "SELECT  IFNULL(nbAlias, ?) as nbAlias"
        sqlTmp = sqlTmp & " FROM Alias"
        sqlTmp = sqlTmp & " WHERE idTipoItem = 8"
        sqlTmp = sqlTmp & "   AND idItem = " & Trim(iEqu)
        sqlTmp = sqlTmp & "   AND idAlias = " & Trim(idAlias)
        '++
        dtAlias = New DataTable
        '++
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@nbEquOri", If(nbEquOri, ""))
            da.Fill(dtAlias)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            GoTo FIN
        End Try
        '--
        If dtAlias.Rows.Count > 0 Then
            ' Only the absence of any row counts as a miss. A row with a NULL alias returns the
            ' original name and does not trigger registration.
            Sacar_Alias_Equipo_Motor = dtAlias.Rows(0)("nbAlias")
        Else
            Call DarAltaEnEquipElvitra(iEqu, nbEquOri, 10)
        End If
        dtAlias = Nothing

FIN:

    End Function
    ''' <summary>
    ''' No As clause is given, so the return type is Object; the value assigned is always a string,
    ''' empty when nothing is found or a query fails.
    ''' </summary>
    Public Function Sacar_Alias_Competicion_con_idElvitra(ByVal iCompeElvitra As Integer)
        '++
        Dim nbCompe As Object
        '++
        Dim sqlTmp As String
        Dim dtCompe As DataTable
        '++
        nbCompe = ""
        '++
        sqlTmp = "SELECT COM.idCompe, COM.nbCompe, ALI.nbAlias FROM Competiciones COM, Alias ALI"
        sqlTmp = sqlTmp & " WHERE idCompeElvitra = " & Trim(iCompeElvitra)
        sqlTmp = sqlTmp & " AND idCompe = idItem"
        sqlTmp = sqlTmp & " AND idTipoItem = 1"
        sqlTmp = sqlTmp & " AND idAlias = 1"
        sqlTmp = sqlTmp & " AND idEstado = 0"
        '++
        dtCompe = New DataTable
        '++
        '--Error al rellenar el adaptador
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dtCompe)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            GoTo FIN
        End Try
        '++
        If dtCompe.Rows.Count > 0 AndAlso Not IsDBNull(dtCompe.Rows(0)("nbAlias")) Then
            nbCompe = Trim(dtCompe.Rows(0)("nbAlias"))
            dtCompe = Nothing
            GoTo FIN
        End If
        dtCompe = Nothing
        '++
        sqlTmp = "SELECT nbCompe FROM Competiciones"
        sqlTmp = sqlTmp & " WHERE idCompeElvitra = " & Trim(iCompeElvitra)
        sqlTmp = sqlTmp & " AND idEstado = 0"
        '++
        dtCompe = New DataTable
        '++
        '--Error al rellenar el adaptador
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dtCompe)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            GoTo FIN
        End Try
        '++
        If dtCompe.Rows.Count > 0 Then
            nbCompe = Trim(dtCompe.Rows(0)("nbCompe"))
        End If
        dtCompe = Nothing

FIN:

        Sacar_Alias_Competicion_con_idElvitra = nbCompe

    End Function
    Public Sub DarAltaEnEquipElvitra(ByVal idEquipoElvitra As Integer, ByVal nbEquipoElvitra As String, ByVal idDeporte As Int16)
        '++
        Dim sqlTmp As String
        Dim dtAlias As DataTable
        '++
        sqlTmp = "SELECT * FROM EquiposElvitra WHERE idEquipoElvitra = " & Trim(idEquipoElvitra)
        sqlTmp = sqlTmp & " AND idDeporte = " & Trim(idDeporte)
        '++
        dtAlias = New DataTable
        '++
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dtAlias)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        '--
        If dtAlias.Rows.Count = 0 Then
            sqlTmp = "INSERT INTO EquiposElvitra ("
            sqlTmp = sqlTmp & "idEquipoElvitra"
            sqlTmp = sqlTmp & ",nbEquipoElvitra"
            sqlTmp = sqlTmp & ",idDeporte"
            sqlTmp = sqlTmp & ") VALUES ("
            sqlTmp = sqlTmp & Trim(idEquipoElvitra)
            ' The name goes in as a bound parameter, with Nothing sent as an empty string. The ids
            ' are integers and are concatenated into the text.
            sqlTmp = sqlTmp & ",?"
            sqlTmp = sqlTmp & "," & Trim(idDeporte)
            sqlTmp = sqlTmp & ")"
            Try
                ' Unlike the adapter's Fill, ExecuteNonQuery does not open the connection, so
                ' odbcMysql must already be open here. The Using block disposes the command even
                ' when it throws.
                Using mCommand As Odbc.OdbcCommand = New Odbc.OdbcCommand(sqlTmp, odbcMysql)
                    mCommand.Parameters.AddWithValue("@nbEquipoElvitra", If(nbEquipoElvitra, ""))
                    mCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                MsgBox("sql = " & sqlTmp & "Err= " & ex.ToString)
            End Try
        End If
        dtAlias = Nothing


    End Sub

    Public Function Sacar_Alias_Competicion(ByVal idCompe As Integer, ByVal nbCompeOri As String, ByVal idAlias As Integer) As String
        '++
        Dim sqlTmp As String
        Dim dtAlias As DataTable
        '++
        Sacar_Alias_Competicion = nbCompeOri
        '++
        sqlTmp = "SELECT  IFNULL(nbAlias, ?) as nbAlias"
        sqlTmp = sqlTmp & " FROM Alias"
        sqlTmp = sqlTmp & " WHERE idTipoItem = 1"
        sqlTmp = sqlTmp & "   AND idItem = " & Trim(idCompe)
        sqlTmp = sqlTmp & "   AND idAlias = " & Trim(idAlias)
        '++
        dtAlias = New DataTable
        '++
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@nbCompeOri", If(nbCompeOri, ""))
            da.Fill(dtAlias)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            GoTo FIN
        End Try
        '--
        If dtAlias.Rows.Count > 0 Then
            Sacar_Alias_Competicion = dtAlias.Rows(0)("nbAlias")
        End If
        dtAlias = Nothing

FIN:

    End Function
    Public Function GetAliasEquipo(ByVal idEquipo As Integer, ByVal nbDefaultName As String, ByVal idAlias As Int16)
        '++
        Dim nbEquipoTmp As Object
        '++
        Dim sqlTmp As String
        Dim dtAlias As DataTable
        '++
        nbEquipoTmp = nbDefaultName
        '++
        sqlTmp = "SELECT nbAlias FROM Alias"
        sqlTmp = sqlTmp & " WHERE idTipoItem = 2"
        sqlTmp = sqlTmp & " AND idItem = " & Trim(idEquipo)
        sqlTmp = sqlTmp & " AND idAlias = " & Trim(idAlias)
        '++
        dtAlias = New DataTable
        '++
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dtAlias)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            GoTo FIN
        End Try
        '--
        If dtAlias.Rows.Count > 0 AndAlso Not IsDBNull(dtAlias.Rows(0)("nbAlias")) Then
            nbEquipoTmp = Trim(dtAlias.Rows(0)("nbAlias"))
        End If
        dtAlias = Nothing
FIN:
        GetAliasEquipo = nbEquipoTmp

    End Function

End Module
