Imports System.Data
Imports System.Data.OleDb
Imports adodb
Module Mdl_Dataset
    'Declaracion de los datasets.

    Public DsClasificacion As New DataSet

    ''' <summary>
    ''' Añadir campos a las tablas de un dataset..
    ''' </summary>
    ''' <param name="ds1"></param>
    ''' <param name="tabla"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AnadirCamposDataSetTabla(ByVal ds1 As DataSet, ByVal tabla As DataTable) As Object
        'Community/Competicion/Equipo/Grupo/Clasificacion/Periodo/Resultado/Partido/Jornada
        Dim rc As New Object
        ' Starts as success; any exception below, such as a duplicate column name or a table
        ' already owned by a dataset, turns the result into False instead of raising. A failure
        ' part-way leaves the columns added so far on the table and the table not in the dataset.
        rc = True
        Try


            'Añadir campos a la tabla.
            tabla.Columns.Add("idCompe", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("idEquipo", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("nbEquipo", System.Type.GetType("System.String"))
            tabla.Columns.Add("CodFase", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("Jornada", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("Grupo", System.Type.GetType("System.String"))

            'Subtabla Clasificación
            tabla.Columns.Add("Puesto", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("Puntos", System.Type.GetType("System.Int32"))

            'Subtabla Periodo
            tabla.Columns.Add("PJ", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PG", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PP", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PE", System.Type.GetType("System.Int32"))           'Empates.
            tabla.Columns.Add("PJC", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PGC", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PPC", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PEC", System.Type.GetType("System.Int32"))           'Empates.
            tabla.Columns.Add("PJF", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PGF", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PPF", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PEF", System.Type.GetType("System.Int32"))           'Empates.
            tabla.Columns.Add("GF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GC", System.Type.GetType("System.Int32")) 'Importante.
            tabla.Columns.Add("GFC", System.Type.GetType("System.Int32"))    'Goles en campo propio.
            tabla.Columns.Add("GCC", System.Type.GetType("System.Int32"))   'Goles encajados en campo propio.
            tabla.Columns.Add("GFF", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GCF", System.Type.GetType("System.Int32"))

            'Tablas gestionadas por las reglas de TIE.
            tabla.Columns.Add("GTF", System.Type.GetType("System.Int32")) 'Goles totales de los equipos puntuados en el partido.
            tabla.Columns.Add("GTC", System.Type.GetType("System.Int32")) 'Goles totales de los equipos puntuados en el partido sumando los goles hechos en confrontacion directa.
            tabla.Columns.Add("GB", System.Type.GetType("System.Int32"))  'Goles de Bonificacion.
            tabla.Columns.Add("C1", System.Type.GetType("System.Int32"))  'Coeficiente del fichero de reglas.
            tabla.Columns.Add("C2", System.Type.GetType("System.Int32"))  'Coeficiente del fichero de reglas.
            tabla.Columns.Add("C3", System.Type.GetType("System.Int32"))  'Coeficiente del fichero de reglas.
            tabla.Columns.Add("VAR", System.Type.GetType("System.Int32")) 'Variable de estado.

            'Clasificacion de las ties.
            tabla.Columns.Add("PDJ", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PDG", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PDP", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PDE", System.Type.GetType("System.Int32"))           'Empates.
            tabla.Columns.Add("PuestoDi", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PCJ", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PCG", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PCE", System.Type.GetType("System.Int32"))           'Empates.
            tabla.Columns.Add("PCP", System.Type.GetType("System.Int32"))    'Importante.
            tabla.Columns.Add("PuestoCo", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PuntosCo", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PuntosC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("PuntosF", System.Type.GetType("System.Int32"))


            tabla.Columns.Add("PST", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GTF_GTC", System.Type.GetType("System.Int32"))
            tabla.Columns.Add("GF_GC", System.Type.GetType("System.Int32"))


            'Añadir tabla al dataset.
            ds1.Tables.Add(tabla)

        Catch ex As Exception
            rc = False
        End Try
        Return rc
    End Function


    ''' <summary>
    ''' Creates the standings table with the full schema if ds1 has none by that name; if one
    ''' exists, its schema is kept and only its rows are dropped.
    ''' </summary>
    Public Sub CrearTablaCLF(ByVal ds1 As DataSet, ByVal szTabla As String)
        Dim encontrado As Boolean = False
        Dim i As Int16
        Dim t As DataTable
        Dim newTable As DataTable
        'Comprobamos si existe la tabla en el dataset.
        For i = 0 To ds1.Tables.Count - 1
            If ds1.Tables(i).TableName = szTabla Then
                encontrado = True
            End If
        Next
        If encontrado = False Then
            'Crearemos la tabla:
            Try


                ' The table joins ds1 inside AnadirCamposDataSetTabla. Its False result is ignored
                ' here, so that failure is not logged.
                newTable = New DataTable(szTabla)

                'Añadir los campos al Datatable.
                Call AnadirCamposDataSetTabla(ds1, newTable)
            Catch ex As Exception
                WriteLog(ex.ToString)
            End Try
        Else
            'Si existe vaciamos los rows.
            t = ds1.Tables(szTabla)
            ' Clearing rows keeps the columns, so callers always get an empty table with the same
            ' schema.
            t.Rows.Clear()
        End If
    End Sub

    Public Sub PrepararDatasetClasificacion(ByVal ds1 As DataSet)
        '------------------------------------------------------
        'Comprobar que las tablas de Classificacion existan.
        '------------------------------------------------------
        'Tablas de clasificaciones
        Try
            Call CrearTablaCLF(ds1, "ClasificacionTmp")
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Runs only when idDebug is 1. Each call overwrites the file named after the table and
    ''' function, and any error is swallowed.
    ''' </summary>
    Public Sub WriteToFileDataTable(ByVal nbFuncion As String, ByVal ds1 As DataSet, ByVal szTable As String)
        If Datos_Param.idDebug = 1 Then
            Dim i As Int16
            Dim selRows() As DataRow
            Dim j As Int16
            Dim FileName As String
            Dim str As String
            Dim sTabla As DataTable
            Try
                'Nombre del archivo.
                FileName = DiscoLocal & "\drasara\clf\" & szTable & "_" & nbFuncion & ".txt"

                'Comprobamos que existe la carpeta.
                If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\drasara\clf") Then
                    MkDir(DiscoLocal & "\drasara\clf")
                End If
                ' File number 10 is fixed, so it must not be open elsewhere while this runs.
                FileOpen(10, FileName, OpenMode.Output)
                'Set tabla datatable.
                sTabla = ds1.Tables(szTable)
                'Escribe la cabecera.
                str = ""
                ' Every header and data line ends with a trailing tab.
                For i = 0 To sTabla.Columns.Count - 1
                    str = str & sTabla.Columns(i).ColumnName & Chr(9)
                Next
                PrintLine(10, str)
                ' An empty filter returns every row, sorted by Grupo then Puesto; the table must
                ' have both columns.
                selRows = sTabla.Select("", "Grupo, Puesto")
                'Escribe los campos de la tabla datatable.
                For i = 0 To UBound(selRows)
                    str = ""
                    For j = 0 To sTabla.Columns.Count - 1
                        If Not IsDBNull((selRows(i)(j))) Then
                            str = str & Trim(selRows(i)(j)) & Chr(9)
                        Else
                            ' Null fields are written as "-", so rows never passed through
                            ' InicializarRow show dashes.
                            str = str & "-" & Chr(9)
                        End If
                    Next
                    PrintLine(10, str)
                Next
                FileClose(10)
            Catch ex As Exception
                FileClose(10)

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sets string columns to "" and every other column to 0, which suits this table because all
    ''' its non-string columns are Int32.
    ''' </summary>
    Public Sub InicializarRow(ByVal wRow As DataRow)
        'Inicializamos el Row de la tabla.
        Dim i As Int16
        Dim tipo As Type
        For i = 0 To wRow.Table.Columns.Count - 1
            tipo = wRow.Table.Columns(i).DataType
            ' The type is matched by its full name, so only System.String columns get the empty
            ' string.
            If tipo.ToString = "System.String" Then
                wRow(i) = ""
            Else
                wRow(i) = 0
            End If
        Next
    End Sub

End Module
