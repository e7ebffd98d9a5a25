''' <summary>
''' Each routine resizes one shared string array (T_DATOS_RES, T_DATOS_CLF or T_DATOS_PROX) to upper
''' bound iNro, so it holds iNro + 1 elements, and fills every slot with an empty string. ReDim
''' without Preserve discards the previous contents.
''' </summary>
Module Modulos

    Public Sub ReDim_T_DATOS_RES(ByVal iNro As Integer)
        '++
        Dim i As Integer
        '++
        ReDim T_DATOS_RES(iNro)
        '++
        For i = 0 To UBound(T_DATOS_RES)
            T_DATOS_RES(i) = ""
        Next i

    End Sub
    Public Sub ReDim_T_DATOS_CLF(ByVal iNro As Integer)
        '++
        Dim i As Integer
        '++
        ReDim T_DATOS_CLF(iNro)
        '++
        For i = 0 To UBound(T_DATOS_CLF)
            T_DATOS_CLF(i) = ""
        Next i

    End Sub
    Public Sub ReDim_T_DATOS_PROX(ByVal iNro As Integer)
        '++
        Dim i As Integer
        '++
        ReDim T_DATOS_PROX(iNro)
        '++
        For i = 0 To UBound(T_DATOS_PROX)
            T_DATOS_PROX(i) = ""
        Next i

    End Sub

End Module
