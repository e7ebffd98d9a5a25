' Module with one routine that takes a competition id and has an empty body.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Module Funciones_BBDD

    Public Sub MeterCompeticionesDrasara(ByVal idCompe As Integer)

    End Sub


End Module
