''' <summary>
''' Excel: abre el libro en xlsExcel/xlsLibro/xlsHoja, da formato a celdas y lo guarda.
''' </summary>
Module Modulos_Excel

    Public Sub Excel_Comenzar()
        xlsExcel = CreateObject("Excel.Application")
        xlsExcel.Visible = False
        xlsLibro = xlsExcel.Workbooks.Add()
        xlsHoja = xlsLibro.Sheets(1)
    End Sub

    ''' <summary>Guarda el libro en sFichero (formato Excel 97-2003) y cierra Excel.</summary>
    Public Sub Excel_Terminar(ByVal sFichero As String)
        If My.Computer.FileSystem.FileExists(sFichero) Then Kill(sFichero)
        xlsLibro.SaveAs(sFichero, xlExcel8)
        xlsLibro.Close()
        xlsExcel.Quit()
        xlsHoja = Nothing
        xlsLibro = Nothing
        xlsExcel = Nothing
    End Sub

    ''' <summary>iTamaño &lt;= 0 y sFuente "" dejan el tamaño y la fuente como están.</summary>
    Public Sub Excel_Tipo_Letra_Celdas(ByVal sCeldas As String, ByVal iTamaño As Integer, ByVal bNegrita As Boolean, ByVal iColor As Integer, ByVal sFuente As String)
        With xlsExcel.Range(sCeldas).Font
            If iTamaño > 0 Then .Size = iTamaño
            .Bold = bNegrita
            .ColorIndex = iColor
            If sFuente <> "" Then .Name = sFuente
        End With
    End Sub

    Public Sub Excel_Color_Fondo(ByVal sCeldas As String, ByVal iColor As Integer)
        With xlsExcel.Range(sCeldas).Interior
            .ColorIndex = iColor
            .Pattern = xlSolid
        End With
    End Sub

    ''' <summary>Marco exterior del rango en iColorMarco y líneas interiores en iColorInterior.</summary>
    Public Sub Excel_Poner_Marcos_Celdas(ByVal sRango As String, ByVal iColorMarco As Integer, ByVal iColorInterior As Integer)
        For Each iBorde As Integer In New Integer() {xlEdgeLeft, xlEdgeTop, xlEdgeBottom, xlEdgeRight, xlInsideVertical, xlInsideHorizontal}
            With xlsExcel.Range(sRango).Borders(iBorde)
                .LineStyle = xlContinuous
                .Weight = xlThin
                .ColorIndex = If(iBorde = xlInsideVertical Or iBorde = xlInsideHorizontal, iColorInterior, iColorMarco)
            End With
        Next
    End Sub

    Public Sub Excel_Ajustar_Tamaño_Celdas(ByVal sColumnas As String)
        xlsExcel.Columns(sColumnas).EntireColumn.AutoFit()
    End Sub

End Module
