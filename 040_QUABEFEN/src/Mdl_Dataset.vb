' Builds an in-memory standings table inside a DataSet, dumps it to a tab-separated text file for
' debugging, and gives new rows default values. PrepararDatasetClasificacion calls CrearTablaCLF
' with the fixed name "ClasificacionTmp". That call either creates the table through
' AnadirCamposDataSetTabla or empties the existing one, so callers start from an empty table with
' a fixed column set. WriteToFileDataTable writes only when Datos_Param.idDebug is 1.
' InicializarRow fills each column of a row with a non-null default before values are set.
Imports System.Data.OleDb
Imports OE_DLL_XML_MYSQL_64

Module Mdl_Dataset
    ''' <summary>
    ''' Module-wide DataSet; the procedures below take a DataSet parameter and do not use this field
    ''' themselves.
    ''' </summary>
    Public DsClasificacion As New DataSet

    ''' <summary>
    ''' Adds the fixed standings columns to tabla and only then attaches it to ds1, returning True,
    ''' or False if any step throws. Columns added before a failure stay on tabla.
    ''' </summary>
    Public Function AnadirCamposDataSetTabla(ds1 As DataSet, tabla As DataTable) As Object
        Dim wOk As Object
        wOk = True
        Try
            ' Column order sets the column order of the debug dump and the order in which
            ' InicializarRow walks the columns, since both go by index.
            tabla.Columns.Add("idCompe", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("idEquipo", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("nbEquipo", System.Type.GetType("System.String"))
            tabla.Columns.Add("CodFase", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("Jornada", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("Grupo", System.Type.GetType("System.String"))
            tabla.Columns.Add("Puesto", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("Puntos", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PJ", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PG", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PP", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PE", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PJC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PGC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PPC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PEC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PJF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PGF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PPF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PEF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GFC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GCC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GFF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GCF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GTF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GTC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GB", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("C1", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("C2", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("C3", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("VAR", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PDJ", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PDG", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PDP", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PDE", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PuestoDi", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PCJ", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PCG", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PCE", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PCP", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PuestoCo", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PuntosCo", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PuntosC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PuntosF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PST", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GTF_GTC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GF_GC", System.Type.GetType("System.Int32"))
            ' Done last so ds1 only receives the table once every column exists; a table name
            ' already present in ds1 makes this throw and the function return False.
            ds1.Tables.Add(tabla)

        Catch ex As Exception
            wOk = False
        End Try
        Return wOk

    End Function
    
    ''' <summary>
    ''' Leaves ds1 holding a table named szTabla with no rows, creating it if no table of that name
    ''' exists.
    ''' </summary>
    Public Sub CrearTablaCLF(ds1 As DataSet, szTabla As String)

        Dim i As Int16
        Dim wTablaExist As Boolean

        wTablaExist = False
        ' Linear scan over every table by name; wTablaExist stays True once any match is found.
        For i = 0 To ds1.Tables.Count - 1
            If ds1.Tables(i).TableName = szTabla Then
                wTablaExist = True
            End If
        Next

        If wTablaExist = False Then

            Try
                Dim tablaClasificacion As DataTable
                tablaClasificacion = New DataTable(szTabla)
                ' The Boolean result is ignored, so a failure inside AnadirCamposDataSetTabla is
                ' neither logged nor reported here.
                AnadirCamposDataSetTabla(ds1, tablaClasificacion)
            Catch ex As Exception
                WriteLog(ex.ToString)
            End Try
        Else
            ' An existing table keeps its columns; only its rows are removed, so rows from an
            ' earlier calculation are not mixed into the new one.
            ds1.Tables(szTabla).Rows.Clear()
        End If
    End Sub

    Public Sub PrepararDatasetClasificacion(ds1 As DataSet)
        Try
            CrearTablaCLF(ds1, "ClasificacionTmp")
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Dumps table szTable as text: a header of column names, then one line per row, with every
    ''' value followed by a tab.
    ''' </summary>
    Public Sub WriteToFileDataTable(nbFuncion As String, ds1 As DataSet, szTable As String)

        If Datos_Param.idDebug = 1 Then
            Try
                Dim tMatriz As DataTable
                Dim r As Int16
                Dim c As Int16
                Dim szEstructura As String
                Dim szLinea As String

                ' For example, table "ClasificacionTmp" and function "Calcular" give
                ' DiscoLocal\drasara\clf\ClasificacionTmp_Calcular.txt.
                szEstructura = DiscoLocal & "\drasara\clf\" & szTable & "_" & nbFuncion & ".txt"

                ' The folder is created on first use so that FileOpen does not fail on a missing
                ' path.
                If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\drasara\clf") Then
                    MkDir(DiscoLocal & "\drasara\clf")
                End If

                ' File number 10 is fixed; the Catch also closes it so a failure mid-write does
                ' not leave the handle open for the next call.
                FileOpen(10, szEstructura, OpenMode.Output)
                tMatriz = ds1.Tables(szTable)

                szLinea = ""
                For c = 0 To tMatriz.Columns.Count - 1
                    szLinea = szLinea & tMatriz.Columns(c).ColumnName & vbTab
                Next
                PrintLine(10, szLinea)

                Dim rRows() As DataRow
                ' An empty filter selects every row, sorted by Grupo then Puesto, e.g. Grupo "A"
                ' Puesto 2 comes before Grupo "B" Puesto 1. A table without those columns makes
                ' this throw into the Catch.
                rRows = tMatriz.Select("", "Grupo, Puesto")
                For r = 0 To UBound(rRows)
                    szLinea = ""
                    For c = 0 To tMatriz.Columns.Count - 1
                        ' Null cells print as "-" so every line keeps one field per column; other
                        ' values are converted to trimmed text.
                        If Not IsDBNull(rRows(r)(c)) Then
                            szLinea = szLinea & Trim(rRows(r)(c)) & vbTab
                        Else
                            szLinea = szLinea & "-" & vbTab
                        End If
                    Next
                    PrintLine(10, szLinea)
                Next
                FileClose(10)
            Catch ex As Exception
                FileClose(10)

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Sets each column of wRow to "" when its type is System.String and to 0 otherwise, so
    ''' counters such as Puntos or GF can be added to without hitting DBNull.
    ''' </summary>
    Public Sub InicializarRow(wRow As DataRow)

        Dim c As Int16
        For c = 0 To wRow.Table.Columns.Count - 1
            If wRow.Table.Columns(c).DataType.ToString = "System.String" Then
                wRow(c) = ""
            Else
                wRow(c) = 0
            End If

        Next
    End Sub

End Module
