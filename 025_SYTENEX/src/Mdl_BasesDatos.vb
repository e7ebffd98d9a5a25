' Provides ADO recordset helpers. Each field's ADO data type is mapped to a placeholder value, or
' to a numeric or non-numeric flag. InicializarRegistro uses that mapping to fill the current row
' of a recordset. ActualizarTabla writes one value into a single column across the rows picked by
' a condition, through the shared connection Mdl_Globales.bdMySQL. Neither routine throws to its
' caller: each failure is written with Mdl_Comunes.WriteLog and the routine stops, so work done
' before the failure stays in place. With Option Strict Off, the Object return values and the
' late-bound comparisons here compile without casts.
Option Strict Off
Option Explicit On

Imports OE_DLL_XML_TOOLS

Module Mdl_BasesDatos

    ''funcion que inicializa los Valores de un registro de ADODB para que no produzca error
    ''los valores 0,0001 o 0,00001 si se interpretan como 0, da errores
    Function Inicializar_Valores_ADODB(ByVal myField As ADODB.Field) As Object

        ' Text types get a single space rather than an empty string, and numeric, binary and
        ' object types get 0. IDispatch gets the text "0". A field of type adVarWChar, for
        ' example, returns " " and one of type adInteger returns 0.
        Select Case myField.Type
            Case ADODB.DataTypeEnum.adArray
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adBigInt
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adBinary
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adBoolean
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adBSTR
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adChar
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adWChar
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adCurrency
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adDate
                ' The date defaults are returned as strings in a different layout per type, not as
                ' Date values. Any conversion happens only when the caller assigns them to
                ' Field.Value.
                Inicializar_Valores_ADODB = "01/01/1900"
            Case ADODB.DataTypeEnum.adDBDate
                Inicializar_Valores_ADODB = "19000101"
            Case ADODB.DataTypeEnum.adDBTime
                Inicializar_Valores_ADODB = "00:00"
            Case ADODB.DataTypeEnum.adDBTimeStamp
                Inicializar_Valores_ADODB = "1900/01/01 00:00"
            Case ADODB.DataTypeEnum.adDecimal
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adDouble
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adEmpty
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adError
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adGUID
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adIDispatch
                Inicializar_Valores_ADODB = "0"
            Case ADODB.DataTypeEnum.adInteger
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adIUnknown
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adLongVarBinary
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adLongVarChar
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adLongVarWChar
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adNumeric
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adSingle
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adSmallInt
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adTinyInt
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adUnsignedBigInt
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adUnsignedInt
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adUnsignedSmallInt
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adUnsignedTinyInt
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adUserDefined
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adVarBinary
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adVarChar
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adVarWChar
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adVariant
                Inicializar_Valores_ADODB = 0
            ' Any type not listed, such as adWChar's absent siblings like adChapter, returns
            ' DBNull.Value instead of a placeholder.
            Case Else
                Inicializar_Valores_ADODB = DBNull.Value
                'el resto de tipos no se inicializar porque no se cual es su equivalente en c++
        End Select

    End Function

    ''' <summary>
    ''' Returns True for exactly the types that Inicializar_Valores_ADODB fills with the number 0,
    ''' including binary, array, variant and IUnknown. Text, date, GUID and IDispatch types return
    ''' False, as does every unlisted type.
    ''' </summary>
    Function esNumerico_ADODB(ByVal myField As ADODB.Field) As Boolean

        Select Case myField.Type
            Case ADODB.DataTypeEnum.adArray
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adBigInt
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adBinary
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adBoolean
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adBSTR
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adChar
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adCurrency
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adDate
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adDBDate
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adDBTime
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adDBTimeStamp
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adDecimal
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adDouble
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adEmpty
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adError
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adGUID
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adIDispatch
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adInteger
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adIUnknown
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adLongVarBinary
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adLongVarChar
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adLongVarWChar
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adNumeric
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adSingle
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adSmallInt
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adTinyInt
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adUnsignedBigInt
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adUnsignedInt
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adUnsignedSmallInt
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adUnsignedTinyInt
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adUserDefined
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adVarBinary
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adVarChar
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adVariant
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adVarWChar
                esNumerico_ADODB = False
            Case Else
                esNumerico_ADODB = False
        End Select

    End Function

    ''' <summary>
    ''' Fills each field of the recordset's current row with its type placeholder. It never calls
    ''' Update, so nothing reaches the database until the caller updates the row.
    ''' </summary>
    Public Sub InicializarRegistro(ByVal rsTmp As ADODB.Recordset)
        Dim i As Short

        Try

            For i = 0 To rsTmp.Fields.Count() - 1
                ' Autoincrement columns are skipped because the database assigns them. An error on
                ' any field, such as one raised while reading this dynamic property, ends the loop
                ' at that field. Fields before it keep their new values.
                If (rsTmp.Fields(i).Properties("IsAutoIncrement").Value = False) Then
                    rsTmp.Fields(i).Value = Mdl_BasesDatos.Inicializar_Valores_ADODB(rsTmp.Fields(i))
                End If
            Next i

        Catch EX As Exception
            ' EX.ToString puts the exception type, message and stack trace into the log line.
            Mdl_Comunes.WriteLog("Error, InicializarRegistro, err: " & EX.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Writes sValue into column sCol of every row of sTabla that meets sCond, or of every row when
    ''' sCond is empty. iType 1 stores the trimmed text. Any other iType stores CInt(sValue), so
    ''' "12" becomes 12 and text that is not a number throws. Any exception is written to the log
    ''' and ends the routine, and rows already saved stay changed.
    ''' </summary>
    Public Sub ActualizarTabla(ByVal sTabla As String, ByVal sCol As String, ByVal sValue As String, ByVal sCond As String, ByVal iType As Short)
        Dim rs As ADODB.Recordset = Nothing
        Try
            Dim sql As String
            ' Only Fields(0) is written, so sCol should name one column. sCond is pasted in as raw
            ' WHERE text. For example, ("T", "Col", "5", "id=3", 2) gives "SELECT Col FROM T WHERE
            ' id=3", and each matching row gets 5.
            sql = "SELECT " & sCol & " FROM " & sTabla
            If sCond <> "" Then sql = sql & " WHERE " & sCond

            rs = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking makes the rows editable, so each one can be
            ' changed and saved through this recordset.
            rs.Open(sql, Mdl_Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' When no rows match, the loop body never runs and nothing is converted. A non-numeric
            ' sValue then raises no error.
            While rs.EOF = False
                If iType = 1 Then
                    rs.Fields(0).Value = Trim(sValue)
                Else
                    ' The conversion runs inside the loop, so bad text fails on the first row
                    ' before any row is saved. CInt rounds halves to even, so "12.5" gives 12 and
                    ' "13.5" gives 14.
                    rs.Fields(0).Value = CInt(sValue)
                End If

                ' Each row is saved before moving on, so a failure partway leaves the earlier rows
                ' changed.
                rs.Update()
                rs.MoveNext()
            End While

            rs.Close()

            rs = Nothing
        Catch ex As Exception
            Mdl_Comunes.WriteLog("Error, ActualizarTabla, err: " & ex.ToString)
            ' rs is checked for Nothing and for an open state, because the failure may come before
            ' New or during Open. In either case there is nothing to close.
            If rs IsNot Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        End Try

    End Sub

End Module
