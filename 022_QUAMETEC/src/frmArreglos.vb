' Recalculates points for the active competition using the number typed in txtJor, or opens Excel
' through late binding, reads a hyperlink address and shuts Excel down again.
Imports System.Data.SqlClient
Imports OE_DLL_XML_MYSQL_64
Public Class frmArreglos

    Private Sub frmArreglos_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' CInt throws when txtJor does not hold a number, so the calculation runs only with a
        ' valid integer.
        CalcularPuntosJornadaAPartirClfGeneral(iCompe_ACTIVA, CInt(txtJor.Text))
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        xlsExcel = CreateObject("Excel.Application")
        ' Cleared before Try, so Finally closes only a workbook that Add really returned.
        xlsLibro = Nothing
        Try
            xlsLibro = xlsExcel.Workbooks.Add()
            xlsHoja = xlsLibro.Worksheets(1)
            Dim direccion As Object = xlsExcel.Selection.Hyperlinks(1).Address
        Finally
            ' False discards the workbook without saving.
            If xlsLibro IsNot Nothing Then xlsLibro.Close(False)
            xlsExcel.Quit()
            ' The COM reference is released and the shared fields are cleared so no later code
            ' reuses a dead Excel instance.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(xlsExcel)
            xlsHoja = Nothing
            xlsLibro = Nothing
            xlsExcel = Nothing
        End Try
    End Sub
End Class
