' Keeps one shared in-memory DataSet holding the current match and moves it to and from the XML
' file named by Globales.NombreBasePartido. AnadirTablas builds the schema of nine tables on that
' DataSet. SalvarCopiaPartido first stamps the DatosGenerales row with a GMT timestamp and the
' test-environment flag, then writes the XML; RecuperarCopiaPartido and LoadBaseFromXml read it
' back. ComprobarSiEsDePruebas reads the saved file only to fetch that flag, then removes every
' table, so AnadirTablas must run again before the tables are used. WriteToFileDataTable dumps one
' table as tab-separated text, and InicializarRowDS gives a new row non-null defaults.
Option Explicit On

Module Mdl_DataSet
    ''' <summary>
    ''' Shared by every caller in the program; the methods below never replace the instance, they
    ''' only add, fill or clear its tables.
    ''' </summary>
    Public DsBaseDatos As DataSet = New DataSet()

    ''' <summary>
    ''' Exceptions from ActualizarFechaActualizacion cannot escape here because that method swallows
    ''' them; only a failed write reaches the message box, and the caller is never told of it.
    ''' </summary>
    Public Sub SalvarCopiaPartido()
        ' Runs before the write so the file carries the moment of this save; if DatosGenerales has
        ' no row with IdDeporte above zero, the file is written without a stamp.
        ActualizarFechaActualizacion()
        Try
            DsBaseDatos.WriteXml(Globales.NombreBasePartido)
        Catch ex As Exception
            MsgBox("NO SE HA PODIDO SALVAR COPIA DE LA BASE DE PARTIDO. Puedes continuar la documentación pero no tienes copia de seguridad. Error: " & ex.ToString(), MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when ReadXml throws; a missing or unreadable file shows a message box and
    ''' the DataSet keeps whatever rows it already had.
    ''' </summary>
    Public Function RecuperarCopiaPartido() As Boolean

        Dim bRes As Boolean = True
        Try
            ' Rows from the file are added to the tables already defined by AnadirTablas; if a
            ' table is not yet defined, ReadXml infers its schema from the file.
            DsBaseDatos.ReadXml(Globales.NombreBasePartido)
            bRes = True
        Catch ex As Exception
            bRes = False
            MsgBox("NO SE HA PODIDO RECUPERAR LA INFORMACION DEL PARTIDO. ERROR: " & ex.ToString(), MsgBoxStyle.Critical, "Atención")

        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Declared without a return type, so the result is an Object holding a Boolean. Calling it a
    ''' second time on the same DataSet fails on the first Tables.Add with a duplicate-name
    ''' exception, which lands in the Catch and returns False.
    ''' </summary>
    Public Function AnadirTablas()
        AnadirTablas = True
        Try
            ' Each table is built fully and then handed to DsBaseDatos, which then owns it; the
            ' variable is reset to Nothing only so the next table starts from a fresh instance.
            Dim wtabla As DataTable

            wtabla = New DataTable("Alineacion")
            wtabla.Columns.Add("CodLV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NIDEquipo", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NIDJugador", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Nombre", Type.GetType("System.String"))
            wtabla.Columns.Add("Pais", Type.GetType("System.String"))
            wtabla.Columns.Add("OrdenServicio", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PaisCOI", Type.GetType("System.String"))


            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing

            ' Other methods read this table through its first row with IdDeporte above zero, so
            ' that row is the one that must exist and carry a positive IdDeporte.
            wtabla = New DataTable("DatosGenerales")
            wtabla.Columns.Add("IdDeporte", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TipoCompeticion", Type.GetType("System.Int32"))
            wtabla.Columns.Add("CodCompeticion", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Competicion", Type.GetType("System.String"))
            wtabla.Columns.Add("Descripcion", Type.GetType("System.String"))
            wtabla.Columns.Add("CodFase", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Jornada", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Grupo", Type.GetType("System.String"))
            wtabla.Columns.Add("IDPAR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("EstadoPartido", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TipoPartido", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Temperatura", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TAtmosferico", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TPista", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TViento", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Servicio", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NumJugadores", Type.GetType("System.Int32"))
            wtabla.Columns.Add("SetEnJuego", Type.GetType("System.Int32"))
            wtabla.Columns.Add("HRI", Type.GetType("System.String"))
            wtabla.Columns.Add("Fecha", Type.GetType("System.String"))
            wtabla.Columns.Add("Hora", Type.GetType("System.String"))
            wtabla.Columns.Add("NumJuegos", Type.GetType("System.Int32"))
            wtabla.Columns.Add("FinR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NumSets", Type.GetType("System.Int32"))
            wtabla.Columns.Add("idUnico", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Temporada", Type.GetType("System.Int32"))
            wtabla.Columns.Add("CTVs", Type.GetType("System.String"))
            wtabla.Columns.Add("FormatoPartido", Type.GetType("System.Int32"))
            wtabla.Columns.Add("bPruebas", Type.GetType("System.Int32"))
            ' Kept as a 14-character string of digits filled by ActualizarFechaActualizacion, not
            ' as a DateTime column.
            wtabla.Columns.Add("FechaHoraUltimaActualizacion", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing

            ' Per-player statistics; EstadisticasEquipos repeats this layout but has TGIZ where
            ' this has TGVO and lists TGSV and TGOT in the other order, so column positions differ
            ' between the two tables.
            wtabla = New DataTable("Estadisticas")
            wtabla.Columns.Add("CodLV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NIDEquipo", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NIDJugador", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ID", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Estado", Type.GetType("System.Int32"))
            wtabla.Columns.Add("SER1OK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("SER1TOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("SER1POR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ACES", Type.GetType("System.Int32"))
            wtabla.Columns.Add("DOBLEF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ERRORNF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER1OK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER1TOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER1POR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER2OK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER2TOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER2POR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GOLPESG", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RESTOSGOK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RESTOSGTOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RESTOSGPOR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("BREAKOK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("BREAKTOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("BREAKPOR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSREDOK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSREDTOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSREDPOR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PUNTOSG", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSERPL", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSERLF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSERCT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSEROT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ZONAF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ZONAM", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ZONAR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGDR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGRV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGVO", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGGB", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGGD", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGRE", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGPS", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGDJ", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGCD", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGSV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RRED", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RFUE", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RGPG", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RRGA", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RREP", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RREG", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RRPE", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RACE", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RDBF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NumJuegos", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing

            wtabla = New DataTable("Equipos")
            wtabla.Columns.Add("CodLV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NIDEquipo", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Equipo", Type.GetType("System.String"))
            wtabla.Columns.Add("Pais", Type.GetType("System.String"))
            wtabla.Columns.Add("Clf", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PAP", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PCC", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PaisCOI", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing

            ' Access by column name works the same in both statistics tables, but access by index
            ' does not, because of the TGIZ/TGVO and TGSV/TGOT differences.
            wtabla = New DataTable("EstadisticasEquipos")
            wtabla.Columns.Add("CodLV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NIDEquipo", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NIDJugador", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ID", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Estado", Type.GetType("System.Int32"))
            wtabla.Columns.Add("SER1OK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("SER1TOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("SER1POR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ACES", Type.GetType("System.Int32"))
            wtabla.Columns.Add("DOBLEF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ERRORNF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER1OK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER1TOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER1POR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER2OK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER2TOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GANSER2POR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GOLPESG", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RESTOSGOK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RESTOSGTOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RESTOSGPOR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("BREAKOK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("BREAKTOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("BREAKPOR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSREDOK", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSREDTOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSREDPOR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PUNTOSG", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSERPL", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSERLF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSERCT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NSEROT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ZONAF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ZONAM", Type.GetType("System.Int32"))
            wtabla.Columns.Add("ZONAR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGDR", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGIZ", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGRV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGGB", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGGD", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGRE", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGPS", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGDJ", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGCD", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGSV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TGOT", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RRED", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RFUE", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RGPG", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RRGA", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RREP", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RREG", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RRPE", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RACE", Type.GetType("System.Int32"))
            wtabla.Columns.Add("RDBF", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NumJuegos", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing

            ' Every column is Int32, so InicializarRowDS fills a new row here with zeros.
            wtabla = New DataTable("Juegos")
            wtabla.Columns.Add("Set", Type.GetType("System.Int32"))
            wtabla.Columns.Add("JuegoSet", Type.GetType("System.Int32"))
            wtabla.Columns.Add("JuegoPartido", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NTanto", Type.GetType("System.Int32"))
            wtabla.Columns.Add("JGL", Type.GetType("System.Int32"))
            wtabla.Columns.Add("JGV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PGL", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PGV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("IDJUGSER", Type.GetType("System.Int32"))
            wtabla.Columns.Add("IDEQGAN", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TipoResultado", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TieBreak", Type.GetType("System.Int32"))
            wtabla.Columns.Add("BreakPoint", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing

            wtabla = New DataTable("Marcador")
            wtabla.Columns.Add("Set", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Local", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Visitante", Type.GetType("System.Int32"))
            wtabla.Columns.Add("JuegoLocal", Type.GetType("System.Int32"))
            wtabla.Columns.Add("JuegoVisitante", Type.GetType("System.Int32"))
            wtabla.Columns.Add("EstadoSet", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Tanto", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TDuracion", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TInicio", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TFin", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing

            wtabla = New DataTable("Pelicula")
            wtabla.Columns.Add("ID", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Borrado", Type.GetType("System.Int32"))
            wtabla.Columns.Add("CodAcc", Type.GetType("System.Int32"))
            wtabla.Columns.Add("SET", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NJ", Type.GetType("System.Int32"))
            wtabla.Columns.Add("TJ", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GL", Type.GetType("System.Int32"))
            wtabla.Columns.Add("GV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PL", Type.GetType("System.Int32"))
            wtabla.Columns.Add("PV", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NIDEq1", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NbEq1", Type.GetType("System.String"))
            wtabla.Columns.Add("NIDEq2", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NbEq2", Type.GetType("System.String"))
            wtabla.Columns.Add("NIDJug1", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NbJug1", Type.GetType("System.String"))
            wtabla.Columns.Add("NIDJug2", Type.GetType("System.Int32"))
            wtabla.Columns.Add("NbJug2", Type.GetType("System.String"))
            wtabla.Columns.Add("C1", Type.GetType("System.Int32"))
            wtabla.Columns.Add("C2", Type.GetType("System.Int32"))
            wtabla.Columns.Add("C3", Type.GetType("System.Int32"))
            wtabla.Columns.Add("C4", Type.GetType("System.Int32"))
            wtabla.Columns.Add("CxGOrigen", Type.GetType("System.Int32"))
            wtabla.Columns.Add("CyGOrigen", Type.GetType("System.Int32"))
            wtabla.Columns.Add("CxGResultado", Type.GetType("System.Int32"))
            wtabla.Columns.Add("CyGResultado", Type.GetType("System.Int32"))
            wtabla.Columns.Add("Comentario", Type.GetType("System.String"))
            wtabla.Columns.Add("NIDEqSube", Type.GetType("System.Int32"))
            wtabla.Columns.Add("C5", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing

            wtabla = New DataTable("TextosNarracion")
            ' IDTexto is a String key while IDIdioma is numeric; InicializarRowDS sets them to ""
            ' and 0 respectively.
            wtabla.Columns.Add("IDIdioma", Type.GetType("System.Int32"))
            wtabla.Columns.Add("IDTexto", Type.GetType("System.String"))
            wtabla.Columns.Add("Texto", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(wtabla)
            wtabla = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
            AnadirTablas = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the table named szTable from ds1 to
    ''' DiscoLocal\drasara\clf\&lt;szTable&gt;_&lt;nbFuncion&gt;.txt, replacing any earlier file of
    ''' that name. The table must have columns Grupo and Puesto for the sort, and no cell may be
    ''' DBNull, because CStr on DBNull throws.
    ''' </summary>
    Public Sub WriteToFileDataTable(ByVal nbFuncion As String, ByVal ds1 As DataSet, ByVal szTable As String)
        Dim i As Short, j As Short, rows() As DataRow
        Dim NbArchivo As String, Linea As String, t1 As DataTable

        ' For szTable "Equipos" and nbFuncion "Fin", the file name is Equipos_Fin.txt inside that
        ' folder.
        NbArchivo = Globales.DiscoLocal & "\drasara\clf\" & szTable & "_" & nbFuncion & ".txt"

        If Not My.Computer.FileSystem.DirectoryExists(Globales.DiscoLocal & "\drasara\clf") Then
            MkDir(Globales.DiscoLocal & "\drasara\clf")
        End If
        ' Uses the fixed file number 10, so it fails if number 10 is already open elsewhere; it is
        ' opened before the Try, so a failed open skips the Finally.
        FileOpen(10, NbArchivo, OpenMode.Output)
        Try

        t1 = ds1.Tables.Item(szTable)
        Linea = ""
        ' The header line holds the column names in table order, each followed by a tab, so every
        ' line ends in a trailing tab.
        For i = 0 To t1.Columns.Count - 1
            Linea = Linea & t1.Columns(i).ColumnName & vbTab
        Next
        PrintLine(10, Linea)
        ' An empty filter selects all rows, sorted by Grupo and then Puesto.
        rows = t1.Select("", "Grupo, Puesto")
        ' With no rows, UBound returns -1 and the loop body never runs, so the file holds only the
        ' header.
        For i = 0 To UBound(rows)
            Linea = ""
            For j = 0 To t1.Columns.Count - 1
                ' Cells are written by column index in the same order as the header, with leading
                ' and trailing spaces removed.
                Linea = Linea & Trim(CStr(rows(i)(j))) & vbTab
            Next
            PrintLine(10, Linea)
        Next
        Finally
            ' Closes file number 10 even when a row throws, so the number is free for the next
            ' call.
            FileClose(10)
        End Try
    End Sub

    ''' <summary>
    ''' Puts "" in every String column and 0 in every other column, so later reads and CStr/CInt
    ''' conversions never meet DBNull. Only the Int32 and String columns defined in AnadirTablas are
    ''' sure to accept 0.
    ''' </summary>
    Public Sub InicializarRowDS(ByVal wRow As DataRow)
        Dim i As Short, tipo As Type

        For i = 0 To wRow.Table.Columns.Count - 1
            tipo = wRow.Table.Columns(i).DataType
            ' Compares the type by its full name, so only System.String columns get the empty
            ' string.
            If tipo.ToString = "System.String" Then
                wRow.Item(i) = ""
            Else
                wRow.Item(i) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlike SalvarCopiaPartido, this neither updates the timestamp nor catches errors; a failed
    ''' write throws to the caller.
    ''' </summary>
    Public Sub writeBaseToXml()
        DsBaseDatos.WriteXml(Globales.NombreBasePartido)
    End Sub

    ''' <summary>
    ''' No error handling: a missing or malformed file throws to the caller instead of showing a
    ''' message.
    ''' </summary>
    Public Sub LoadBaseFromXml()
        DsBaseDatos.ReadXml(Globales.NombreBasePartido)
    End Sub


    ''' <summary>
    ''' Any failure, such as the DatosGenerales table not existing (Tables.Item then returns
    ''' Nothing), is swallowed, so saving goes ahead without a stamp.
    ''' </summary>
    Public Sub ActualizarFechaActualizacion()
        Try
            Dim Ahora As DateTime = My.Computer.Clock.GmtTime
            ' Builds yyyyMMddHHmmss from GMT time with zero padding: the year is padded to four
            ' digits and month 3, hour 7 and second 5 become "03", "07" and "05", giving 14 digits
            ' in all.
            Dim FechaUltActualizacion As String = String.Format("{0:0000}", Ahora.Year)
            FechaUltActualizacion = FechaUltActualizacion + String.Format("{0:00}", Ahora.Month) + String.Format("{0:00}", Ahora.Day) + String.Format("{0:00}", Ahora.Hour) + String.Format("{0:00}", Ahora.Minute) + String.Format("{0:00}", Ahora.Second)

            Dim DsRows() As DataRow
            Dim dt As DataTable = DsBaseDatos.Tables.Item("DatosGenerales")
            ' Rows whose IdDeporte is null or zero are skipped, so only a filled-in general-data
            ' row is stamped.
            Dim wFilter As String = "IdDeporte > 0"

            DsRows = dt.Select(wFilter)
            ' Only the first matching row is updated; any further matching rows keep their old
            ' values.
            If DsRows.Count > 0 Then
                DsRows(0).Item("FechaHoraUltimaActualizacion") = FechaUltActualizacion
                ' Records on every save whether the data was produced in the test environment;
                ' ComprobarSiEsDePruebas reads this value back.
                DsRows(0).Item("bPruebas") = Globales.bEntornoPruebas
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the saved bPruebas value, or 0 when no general-data row matches or reading it
    ''' throws. It leaves DsBaseDatos with no tables, so callers must rebuild the schema with
    ''' AnadirTablas before using the data.
    ''' </summary>
    Public Function ComprobarSiEsDePruebas() As Integer
        Dim bPruebas As Integer = 0

        ' LoadBaseFromXml sits outside the Try, so a missing or bad file throws from here and the
        ' tables are not cleared.
        LoadBaseFromXml()
        ' Its Boolean result is not checked; on failure it only shows its own message box and
        ' execution continues.
        RecuperarCopiaPartido()
        Try

            Dim DsRows() As DataRow
            Dim dt As DataTable = DsBaseDatos.Tables.Item("DatosGenerales")
            Dim wFilter As String = "IdDeporte > 0"

            DsRows = dt.Select(wFilter)
            If DsRows.Count > 0 Then
                ' A DBNull in bPruebas makes CInt throw, which the Catch turns into 0.
                bPruebas = CInt(DsRows(0).Item("bPruebas"))
            End If

        Catch ex As Exception
            bPruebas = 0
        End Try
        ' Runs whether or not a flag was found, dropping all tables and rows from the shared
        ' DataSet.
        DsBaseDatos.Tables.Clear()

        Return bPruebas
    End Function

End Module
