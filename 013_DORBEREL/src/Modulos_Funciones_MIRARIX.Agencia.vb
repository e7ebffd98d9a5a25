''' <summary>
''' Resto de Modulos_Funciones_MIRARIX que usa la agencia: limpiar formularios, siguiente idCal de
''' una competición y las comprobaciones bancarias (CCC, IBAN, BIC).
''' </summary>
Partial Module Modulos_Funciones_MIRARIX

    ''' <summary>
    ''' Vacía las cajas de texto del formulario, a cualquier profundidad. Los combos y la barra de
    ''' herramientas (fechas de búsqueda) se quedan: los formularios los leen después
    ''' (frmPagosCobros, frmColaboradores).
    ''' </summary>
    Public Sub Limpiar_Campos_Formulario(ByVal ctlPadre As Control)
        For Each ctl As Control In ctlPadre.Controls
            If TypeOf ctl Is TextBox Then ctl.Text = ""
            If ctl.HasChildren And Not TypeOf ctl Is ToolStrip Then Limpiar_Campos_Formulario(ctl)
        Next
    End Sub

    ''' <summary>MAX(sCampoID) + 1 de la competición iCom en sTabla; 1 si aún no tiene filas.</summary>
    Public Function Sacar_Maximo_id_Tabla_Calendario(ByVal iCom As Integer, ByVal sTabla As String, ByVal sCampoID As String) As Integer
        Dim oTabla As New DataTable
        Dim oAdapter As New Odbc.OdbcDataAdapter("SELECT MAX(" & sCampoID & ") FROM " & sTabla & " WHERE idCompe = ?", odbcMySQL)
        oAdapter.SelectCommand.Parameters.AddWithValue("idCompe", iCom)
        oAdapter.Fill(oTabla)
        If oTabla.Rows.Count = 0 OrElse IsDBNull(oTabla.Rows(0).Item(0)) Then Return 1
        Return CInt(oTabla.Rows(0).Item(0)) + 1
    End Function

    ''' <summary>
    ''' Dígito de control de 10 cifras de una cuenta (CCC): "00" + banco + oficina da el primero y
    ''' el número de cuenta el segundo. Pesos 1 2 4 8 5 10 9 7 3 6; 11 - resto, 10 = 1 y 11 = 0.
    ''' </summary>
    Public Function Validar_CCC(ByVal sNumero As String) As String
        Dim aPesos() As Integer = {1, 2, 4, 8, 5, 10, 9, 7, 3, 6}
        Dim iSuma As Integer = 0
        For i As Integer = 0 To 9
            iSuma += CInt(Mid(sNumero, i + 1, 1)) * aPesos(i)
        Next
        Dim iDigito As Integer = 11 - (iSuma Mod 11)
        If iDigito = 11 Then iDigito = 0
        If iDigito = 10 Then iDigito = 1
        Return Trim(CStr(iDigito))
    End Function

    ''' <summary>
    ''' IBAN español de la cuenta "BBBB-OOOO-DD-NNNNNNNNNN": ES + dígitos de control (98 - resto
    ''' módulo 97 de la cuenta seguida de ES00 en cifras, 142800) + cuenta. bPapel lo da en
    ''' grupos de 4 separados por un espacio.
    ''' </summary>
    Public Function calcular_IBAN(ByVal sCuenta As String, ByVal bPapel As Boolean) As String
        Dim sCCC As String = Replace(Replace(sCuenta, "-", ""), " ", "")
        Dim iResto As Integer = 0
        For Each cDigito As Char In sCCC & "142800"
            iResto = (iResto * 10 + CInt(CStr(cDigito))) Mod 97
        Next
        Dim sIBAN As String = "ES" & String.Format("{0:00}", 98 - iResto) & sCCC
        If Not bPapel Then Return sIBAN
        Dim sPapel As String = ""
        For i As Integer = 1 To Len(sIBAN) Step 4
            sPapel = sPapel & " " & Mid(sIBAN, i, 4)
        Next
        Return Trim(sPapel)
    End Function

    ''' <summary>BIC de las entidades más comunes por su código de banco; "" si no se conoce.</summary>
    Public Function calcular_BIC(ByVal sBanco As String) As String
        Select Case sBanco
            Case "0049" : Return "BSCHESMMXXX"
            Case "0182" : Return "BBVAESMMXXX"
            Case "2100" : Return "CAIXESBBXXX"
            Case "0081" : Return "BSABESBBXXX"
            Case "0128" : Return "BKBKESMMXXX"
            Case "0075" : Return "POPUESMMXXX"
            Case "2038" : Return "CAHMESMMXXX"
            Case "0030" : Return "ESPCESMMXXX"
            Case "0019" : Return "DEUTESBBXXX"
            Case "1465" : Return "INGDESMMXXX"
            Case "0073" : Return "OPENESMMXXX"
            Case "2095" : Return "BASKES2BXXX"
            Case "2080" : Return "CAGLESMMVIG"
            Case "3058" : Return "CCRIES2AXXX"
            Case Else : Return ""
        End Select
    End Function

End Module
