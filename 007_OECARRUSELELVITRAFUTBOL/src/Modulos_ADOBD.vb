''' <summary>
''' Supplies per-type defaults for ADO fields and closes recordsets. Two functions branch on the
''' same Field.Type cases. One returns a placeholder value and the other says whether that type
''' counts as numeric. Their case lists must agree, so that a True from the check goes with an
''' integer 0 default. The third routine takes a recordset by reference, ends any edit, closes it
''' and clears the caller's variable. No state is shared, so the functions can be called in any
''' order.
''' </summary>
Module Modulos_ADOBD

    ''' <summary>
    ''' Returns an untyped placeholder value for a field of the given ADO type. Numeric, binary,
    ''' array and variant types get 0. Text types get a single space rather than an empty string.
    ''' </summary>
    Public Function Inicializar_Valores_ADODB(ByVal myField As ADODB.Field)

        ' Only Field.Type is read, and the field's value and size play no part, so a short varchar
        ' and a long memo column get the same default. With no As clause the function returns
        ' Object. Callers therefore receive an Integer, a String or DBNull depending on the branch
        ' and must not assume one type.
        Select Case myField.Type
            Case ADODB.DataTypeEnum.adArray
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adBigInt
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adBinary
                Inicializar_Valores_ADODB = 0
            Case ADODB.DataTypeEnum.adBoolean
                Inicializar_Valores_ADODB = 0
                '-- Texto -
            Case ADODB.DataTypeEnum.adBSTR
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adChar
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adWChar
                Inicializar_Valores_ADODB = " "
            Case ADODB.DataTypeEnum.adCurrency
                Inicializar_Valores_ADODB = 0
                '-- FECHAS -
            Case ADODB.DataTypeEnum.adDate
                ' The date and time types get strings, not Date values, and each uses its own
                ' layout. adDate has slashes with the year last, adDBDate has eight digits year
                ' first, adDBTime has hours and minutes only, and adDBTimeStamp has the year first
                ' plus a time. Code receiving these must handle each layout.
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
                ' adGUID is treated as text, so it gets a space here and esNumerico_ADODB returns
                ' False for it.
                Inicializar_Valores_ADODB = " "
            ' This is the only case returning the string "0" instead of a number; esNumerico_ADODB
            ' reports it as not numeric.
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
            ' Types not listed, such as adChapter or adFileTime, get DBNull.
            Case Else
                Inicializar_Valores_ADODB = System.DBNull.Value
        End Select

    End Function

    ''' <summary>
    ''' Returns True exactly for the types that Inicializar_Valores_ADODB maps to integer 0,
    ''' including binary, array, IUnknown and variant. When a type is added, keep both functions in
    ''' step.
    ''' </summary>
    Public Function esNumerico_ADODB(ByVal myField As ADODB.Field) As Boolean

        ' Each case gives the same answer Inicializar_Valores_ADODB implies. For example,
        ' adBoolean yields True here and integer 0 there, while adDate yields False here and a
        ' date string there. Unknown types fall to False, which matches their DBNull default being
        ' non-numeric.
        Select Case myField.Type
            Case ADODB.DataTypeEnum.adArray
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adBigInt
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adBinary
                esNumerico_ADODB = True
            Case ADODB.DataTypeEnum.adBoolean
                esNumerico_ADODB = True
                '-- Texto -
            Case ADODB.DataTypeEnum.adBSTR
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adChar
                esNumerico_ADODB = False
            Case ADODB.DataTypeEnum.adCurrency
                esNumerico_ADODB = True
                '-- FECHAS -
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
                ' adEmpty and adError count as numeric, consistent with their default of 0 above.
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
            ' adWChar has no case here and falls to False, matching its text default.
            Case Else
                esNumerico_ADODB = False
        End Select

    End Function

    ''' <summary>
    ''' Cancels any pending edit, closes the recordset when it is still open and lets it go. Used
    ''' on error paths: a failure to close is ignored.
    ''' </summary>
    Public Sub Cerrar_Recordset(ByRef rs As ADODB.Recordset)
        ' The Try wraps CancelUpdate as well as Close, so an exception from either is swallowed
        ' and control still reaches the release at the end.
        Try
            ' AndAlso short-circuits, so State is never read on a Nothing reference. A recordset
            ' that is already closed skips both steps and is only released.
            If rs IsNot Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                ' A pending AddNew or edit is discarded, not saved. ADO raises an error when Close
                ' is called during an edit, so the edit must end first.
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End If
        Catch
        End Try
        ' This runs outside the Try, whether or not closing failed. Because rs is ByRef, the
        ' caller's own variable becomes Nothing, so calling this again on it does nothing.
        rs = Nothing
    End Sub
End Module
