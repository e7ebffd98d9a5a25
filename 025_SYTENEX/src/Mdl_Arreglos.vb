''' <summary>
''' One-off repair routines that rewrite rows of two palmares tables in place through ADODB
''' recordsets on the shared connection bdMySQL. The first merges competition 134's 2012 player rows
''' into the same players' 2011 rows and then relabels any leftover 2012 rows as 2011. The second
''' folds Palmares_Actualizaciones rows of protagonist type 1 into type 6, keeping one row per
''' protagonist. Both follow the same pattern: an optimistic-locked driving recordset, and for each
''' of its rows a second recordset keyed on idProtagonista, with Update and Delete written straight
''' to the database.
''' </summary>
Module Mdl_Arreglos

    Public Sub ArreglarClfMudial()
        Dim Columna As Short
        Dim SQL As String
        Dim rstInfo As ADODB.Recordset
        Dim rstInfo2 As ADODB.Recordset
        SQL = "SELECT * FROM Palmares_Jugadores WHERE idCompeUnico = 134 AND Year = 2011"

        rstInfo = New ADODB.Recordset
        rstInfo.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' Each 2011 row looks up at most one 2012 row for the same protagonist; only the first
        ' match is used.
        Do While Not rstInfo.EOF
            SQL = "SELECT * FROM Palmares_Jugadores WHERE idCompeUnico = 134 AND Year = 2012 AND idProtagonista =" & CLng(rstInfo.Fields("idProtagonista").Value)
            rstInfo2 = New ADODB.Recordset
            rstInfo2.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rstInfo2.EOF = False Then
                ' Columns from index 13 onward are summed pairwise, so both recordsets must expose
                ' the same column order; -1 acts as a marker that absorbs the sum, e.g. 3 and 2
                ' give 5, but 3 and -1 give -1.
                For Columna = 13 To rstInfo.Fields.Count - 1

                    SQL = rstInfo.Fields(Columna).Name
                    SQL = rstInfo2.Fields(Columna).Name
                    If rstInfo.Fields(Columna).Value <> -1 And rstInfo2.Fields(Columna).Value <> -1 Then
                        rstInfo.Fields(Columna).Value = rstInfo.Fields(Columna).Value + rstInfo2.Fields(Columna).Value
                    Else
                        rstInfo.Fields(Columna).Value = -1
                    End If
                Next

                rstInfo.Update()
                ' Deleting the merged 2012 row keeps it out of the relabelling pass below, so its
                ' figures are not counted twice.
                rstInfo2.Delete()
            End If
            rstInfo2.Close()
            rstInfo2 = Nothing
            rstInfo.MoveNext()
        Loop

        rstInfo.Close()
        rstInfo = Nothing


        ' Only 2012 rows without a 2011 counterpart remain here; they are moved to 2011 unchanged.
        SQL = "SELECT * FROM Palmares_Jugadores WHERE idCompeUnico = 134 AND Year = 2012"
        rstInfo2 = New ADODB.Recordset
        rstInfo2.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rstInfo2.EOF
            rstInfo2.Fields("Year").Value = 2011
            rstInfo2.Update()
            rstInfo2.MoveNext()
        Loop

        rstInfo2.Close()
        rstInfo2 = Nothing

    End Sub
    Public Sub ArreglarFechaAct()
        Dim rstInfo As ADODB.Recordset
        Dim rstInfo2 As ADODB.Recordset
        Dim SQL As String

        SQL = "SELECT * FROM Palmares_Actualizaciones WHERE idTipoProtagonista = 1 AND FechaActualizacionPalmares <> ''"

        rstInfo2 = New ADODB.Recordset
        rstInfo2.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rstInfo2.EOF
            SQL = "SELECT * FROM Palmares_Actualizaciones WHERE idTipoProtagonista = 6 AND idProtagonista = " & CLng(rstInfo2.Fields("idProtagonista").Value)

            rstInfo = New ADODB.Recordset
            rstInfo.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rstInfo.EOF = False Then
                ' Trim yields strings, so this is a text comparison; the type-1 row wins only when
                ' its stored date sorts after the type-6 one.
                If Trim(rstInfo2.Fields("FechaActualizacionPalmares").Value) > Trim(rstInfo.Fields("FechaActualizacionPalmares").Value) Then
                    ' The older type-6 row is removed and the type-1 row is retyped to take its
                    ' place.
                    rstInfo.Delete()
                    rstInfo2.Fields("idTipoProtagonista").Value = 6
                    rstInfo2.Update()
                Else
                    ' On a tie or an older date, the type-1 row is dropped and the existing type-6
                    ' row is kept.
                    rstInfo2.Delete()
                End If
            Else
                ' With no type-6 row for this protagonist, the type-1 row is simply retyped.
                rstInfo2.Fields("idTipoProtagonista").Value = 6
                rstInfo2.Update()
            End If
            rstInfo.Close()
            rstInfo = Nothing
            rstInfo2.MoveNext()
        Loop
        rstInfo2.Close()
        rstInfo2 = Nothing

        ' Second pass, same rule on FechaActualizacionSeleccion; rows already retyped in the first
        ' pass no longer match type 1 here.
        SQL = "SELECT * FROM Palmares_Actualizaciones WHERE idTipoProtagonista = 1 AND FechaActualizacionSeleccion <> ''"

        rstInfo2 = New ADODB.Recordset
        rstInfo2.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rstInfo2.EOF
            SQL = "SELECT * FROM Palmares_Actualizaciones WHERE idTipoProtagonista = 6 AND idProtagonista = " & CLng(rstInfo2.Fields("idProtagonista").Value)

            rstInfo = New ADODB.Recordset
            rstInfo.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rstInfo.EOF = False Then
                If Trim(rstInfo2.Fields("FechaActualizacionSeleccion").Value) > Trim(rstInfo.Fields("FechaActualizacionSeleccion").Value) Then
                    rstInfo.Delete()
                    rstInfo2.Fields("idTipoProtagonista").Value = 6
                    rstInfo2.Update()
                Else
                    rstInfo2.Delete()
                End If
            Else
                rstInfo2.Fields("idTipoProtagonista").Value = 6
                rstInfo2.Update()
            End If
            rstInfo.Close()
            rstInfo = Nothing
            rstInfo2.MoveNext()
        Loop
        rstInfo2.Close()
        rstInfo2 = Nothing

    End Sub
End Module
