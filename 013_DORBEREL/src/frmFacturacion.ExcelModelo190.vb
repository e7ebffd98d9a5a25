Partial Public Class frmFacturacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Excel de la facturación resumida (201, 206, 205 y 190): las columnas visibles con cabecera,
    ''' en el orden en que se ven; cabeceras en la fila 3 y datos desde la 4, desde la fila 1 de la
    ''' rejilla como en Excel_Facturacion_Servicios. En 205 el mes va en la fila 2 sobre sus columnas.
    ''' </summary>
    Public Sub Excel_Facturacion_Colaboradores_Resumen(ByVal FicheroExcel As String)
        Dim ccs As Integer
        Dim aColumnas As New List(Of Integer)
        Dim iUltima As String

        For Each oCol As DataGridViewColumn In dgvFac.Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex)
            If oCol.Visible And Trim(oCol.HeaderText) <> "" Then aColumnas.Add(oCol.Index)
        Next
        iUltima = T_LETRAS(aColumnas.Count)

        Call Excel_Comenzar()

        If cbTiposFAC.SelectedItem.indice = 205 Then
            For iMes As Integer = 1 To UBound(Array_Facturacion_Meses)
                Dim iPos As Integer = aColumnas.IndexOf(11 + (iMes - 1) * 4)
                If iPos >= 0 Then xlsExcel.Cells(2, iPos + 1) = UCase(T_MESES(Array_Facturacion_Meses(iMes)))
            Next
        End If

        ccs = 3
        For x1 As Integer = 0 To aColumnas.Count - 1
            xlsExcel.Range(T_LETRAS(x1 + 1) + Trim(ccs)).Select()
            xlsExcel.ActiveCell.FormulaR1C1 = Trim(dgvFac.Columns(aColumnas(x1)).HeaderText)
        Next
        Call Excel_Tipo_Letra_Celdas("A3:" + iUltima + "3", -1, True, xlAutomatic, "")
        Call Excel_Color_Fondo("A3:" + iUltima + "3", COLOR_15)

        For x2 As Integer = 1 To dgvFac.RowCount - 1
            ccs = ccs + 1
            For x1 As Integer = 0 To aColumnas.Count - 1
                xlsExcel.Range(T_LETRAS(x1 + 1) + Trim(ccs)).Select()
                xlsExcel.ActiveCell.FormulaR1C1 = Trim(dgvFac.Item(aColumnas(x1), x2).Value)
            Next
        Next
        Call Excel_Poner_Marcos_Celdas("A3:" + iUltima + Trim(ccs), COLOR_23, COLOR_34)
        Call Excel_Ajustar_Tamaño_Celdas("A:" + iUltima)

        xlsExcel.Cells(1, 1) = "Lumaro - FACTURACIÓN DE COLABORADORES - " + UCase(cbTiposFAC.Text)
        Call Excel_Tipo_Letra_Celdas("A1", 12, True, xlAutomatic, "")

        Call Excel_Terminar(FicheroExcel)
    End Sub

    ''' <summary>
    ''' Fichero del modelo 190 (IRPF) con lo que muestra la búsqueda 190: una línea por perceptor con
    ''' NIF; apellidos y nombre; provincia (las dos primeras cifras del C.P.); base; retención. Sin
    ''' acentos y en mayúsculas. Las filas sin NIF (las que avisa Chequear_Valores_Modelo_190) no van.
    ''' </summary>
    Private Sub btn_modelo190_Click(sender As Object, e As EventArgs) Handles btn_modelo190.Click
        Dim sRutaFich As String
        Dim sLineas As New List(Of String)
        Dim sNombre As String

        sRutaFich = "c:\Drasara\Doc\AGE_Modelo190_" & txt_FechaDesde.Text
        If txt_FechaDesde.Text <> txt_FechaHasta.Text Then sRutaFich = sRutaFich & "_" & txt_FechaHasta.Text
        sRutaFich = sRutaFich & ".txt"

        For i As Integer = 1 To dgvFac.RowCount - 1
            If Trim(dgvFac.Item(30, i).Value) <> "" Then
                sNombre = Trim(Trim(dgvFac.Item(32, i).Value) & " " & Trim(dgvFac.Item(33, i).Value)) & " " & Trim(dgvFac.Item(31, i).Value)
                sLineas.Add(UCase(Facturacion_Colaboradores_IRPF_Modelo190_Sin_Acentos( _
                            Trim(dgvFac.Item(30, i).Value) & ";" & Trim(sNombre) & ";" & Mid(Trim(dgvFac.Item(14, i).Value), 1, 2) & ";" & _
                            Trim(dgvFac.Item(7, i).Value) & ";" & Trim(dgvFac.Item(8, i).Value))))
            End If
        Next
        System.IO.File.WriteAllLines(sRutaFich, sLineas)

        MsgBox("FICHERO GENERADO" & vbCr & vbCr & sRutaFich & vbCr & vbCr & "Perceptores: " & Trim(sLineas.Count), MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Otro tipo de facturación: la rejilla ya no es la del tipo elegido, se desactivan los botones
    ''' hasta la próxima búsqueda (como al cambiar de clientes a colaboradores).
    ''' </summary>
    Private Sub cbTiposFAC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTiposFAC.SelectedIndexChanged
        btn_Excel.Enabled = False
        btn_Cartas.Enabled = False
        btn_modelo190.Enabled = False
    End Sub

End Class
