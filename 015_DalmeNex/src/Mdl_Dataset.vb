' Keeps one match record in memory as the module-wide DataSet DsBaseDatos and moves it to and from
' the XML file named by NombreBasePartido. AnadirTablas builds the empty typed schema, ten tables
' from Alineacion and DatosGenerales to TextosXml, and InicializarRowDS fills a new row with empty
' strings and zeros. SalvarCopiaPartido first stamps the general-data row with the GMT time and
' test flag through ActualizarFechaActualizacion, then writes every table; RecuperarCopiaPartido
' and LoadBaseFromXml read the file back. Because every method works on the same shared DataSet,
' order matters: the schema has to exist before reading for columns to keep their Int32 types, and
' ComprobarSiEsDePruebas reads the file and then removes every table. WriteToFileDataTable dumps
' one table of any DataSet as tab-separated text.
Imports System
Imports System.Data
Imports System.Math
Imports System.Data.OleDb
Imports System.Data.SqlClient
Module Mdl_Dataset

    ''' <summary>
    ''' Shared by every method here: created empty when the module is first used, it gets its tables
    ''' from AnadirTablas or from ReadXml, and loses all of them when ComprobarSiEsDePruebas calls
    ''' Tables.Clear. Whatever it holds at the moment of a save is exactly what SalvarCopiaPartido
    ''' writes to the file.
    ''' </summary>
    Public DsBaseDatos As New DataSet
    ''' <summary>
    ''' Saves the whole in-memory match to the XML file named by NombreBasePartido. A failure is
    ''' reported to the user in a message box and not passed on, so the caller cannot tell whether
    ''' the copy was written; the next call simply tries again, and WriteXml with a file name
    ''' replaces any earlier file.
    ''' </summary>
    Public Sub SalvarCopiaPartido()
        Dim sEstado As Short
        Dim sConteo As Short
        Dim szMsgBox As Short
        'Finalmente, a partir de la version 2006 debe reincluirse este procediiento
        ActualizarFechaActualizacion()

        ' ActualizarFechaActualizacion runs before this Try so that its GMT stamp and test flag
        ' are already in the DatosGenerales row when the file is written; it swallows its own
        ' errors, so a missing table or row never stops the save.
        Try

            ' This overload writes data only, with no inline schema, so on reading back the column
            ' types come from the tables already in the DataSet. Every table and row present is
            ' written, including rows whose Borrado field is set, because nothing here filters on
            ' it.
            DsBaseDatos.WriteXml(NombreBasePartido)

        Catch ex As Exception
            ' ex.ToString puts the exception type, message and stack trace into the box, so the
            ' user sees the underlying cause while the program carries on without a copy.
            MsgBox("NO SE HA PODIDO SALVAR COPIA DE LA BASE DE PARTIDO. Puedes continuar la documentación pero no tienes copia de seguridad. Error: " & ex.ToString, vbCritical, "Atención")
        End Try

    End Sub
    ''' <summary>
    ''' Loads the saved XML file into DsBaseDatos and returns True when ReadXml completes, False
    ''' when it throws, after showing the error. ReadXml adds the rows it reads to what the DataSet
    ''' already holds; with no primary key on any table, reading the same file twice leaves each row
    ''' twice, so the DataSet must be empty or freshly built first. After AnadirTablas the values go
    ''' into typed Int32 columns; on an empty DataSet the tables and columns are inferred from the
    ''' file and hold strings.
    ''' </summary>
    Public Function RecuperarCopiaPartido() As Boolean

        Dim bDevolver As Boolean
        bDevolver = True

        Try

            ' A missing file, a locked file or text that is not well-formed XML throws here and is
            ' handled by the Catch below.
            DsBaseDatos.ReadXml(NombreBasePartido)
            bDevolver = True
        Catch ex As Exception
            bDevolver = False
            MsgBox("NO SE HA PODIDO RECUPERAR LA INFORMACION DEL PARTIDO. ERROR: " & ex.ToString, vbCritical, "Atención")
        End Try
        ' The flag starts True and only the Catch clears it, so any completed ReadXml counts as
        ' success, even when the file held no rows at all.
        Return bDevolver

    End Function
    ''' <summary>
    ''' Builds the empty schema of the match record: ten DataTables with fixed column names and
    ''' types, added one after another to DsBaseDatos. Columns allow DBNull and have no default
    ''' values, so new rows stay empty until InicializarRowDS fills them. Tables.Add throws when a
    ''' table of the same name exists, so a second call without clearing the DataSet fails at
    ''' Alineacion, shows the error and returns False; a failure part-way leaves the tables added
    ''' before it in place.
    ''' </summary>
    Public Function AnadirTablas() As Boolean
        Dim wTable As DataTable
        Dim bDevolver As Boolean
        bDevolver = True

        Try

            ' Columns added in this order become the element names in the XML written by
            ' SalvarCopiaPartido, so renaming one leaves files saved earlier unable to fill it,
            ' and changing its type changes how the stored text is converted when read.
            wTable = New DataTable("Alineacion")
            wTable.Columns.Add("ID", Type.GetType("System.Int32"))                                             'Código
            wTable.Columns.Add("CodigoEquipo", Type.GetType("System.Int32"))
            wTable.Columns.Add("NombreEquipo", Type.GetType("System.String"))
            wTable.Columns.Add("NIDJugador", Type.GetType("System.Int32"))
            'Esta tabla contiene el código del jugador UNICO segun la contabilizacion de lis licencias..
            wTable.Columns.Add("Dorsal", Type.GetType("System.Int32"))
            wTable.Columns.Add("Jugador", Type.GetType("System.String"))
            wTable.Columns.Add("CodPuesto", Type.GetType("System.Int32"))                                         'Posición que ocupa
            '1 portero
            '2 Defensa
            '3 volante
            '4 delantero
            'Código de demarcacion
            wTable.Columns.Add("CodDemarcacion", Type.GetType("System.Int32"))
            wTable.Columns.Add("CodLV", Type.GetType("System.Int32"))                                           '1: Local
            '2.Visitante
            'Indicador de mínuto y parte en que entra o sale
            wTable.Columns.Add("ParteEntra", Type.GetType("System.Int32"))
            wTable.Columns.Add("TiempoEntra", Type.GetType("System.Int32"))
            wTable.Columns.Add("TiempoSale", Type.GetType("System.Int32"))
            'indicador de si es titular
            wTable.Columns.Add("CINI", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("TJ", Type.GetType("System.Int32"))
            '
            'Contadores estadísticos de jugada
            wTable.Columns.Add("NFC", Type.GetType("System.Int32"))                                           'Nº Faltas Cometidas
            wTable.Columns.Add("NFR", Type.GetType("System.Int32"))                                           'Nº Faltas Recibidas
            wTable.Columns.Add("NP", Type.GetType("System.Int32"))                                            'Nº Paradas
            '
            wTable.Columns.Add("NC1", Type.GetType("System.Int32"))                                           'Nº Corners en 1ª Parte
            wTable.Columns.Add("NC2", Type.GetType("System.Int32"))                                           'Nº Corners en 2ª Parte
            wTable.Columns.Add("NC3", Type.GetType("System.Int32"))                                           'Nº Corners en Prórroga
            '
            wTable.Columns.Add("NL1", Type.GetType("System.Int32"))                                           'Nº Libres Directos en 1ª Parte
            wTable.Columns.Add("NL2", Type.GetType("System.Int32"))                                           'Nº Libres Directos en 2ª Parte 
            wTable.Columns.Add("NL3", Type.GetType("System.Int32"))                                           'Nº Libres Directos en Prórroga
            '
            wTable.Columns.Add("NA", Type.GetType("System.Int32"))                                            'Nº Aciertos
            wTable.Columns.Add("NR", Type.GetType("System.Int32"))                                            'Nº Rechaces
            wTable.Columns.Add("NRO", Type.GetType("System.Int32"))                                           'Nº Recuperaciones Ofensivas
            wTable.Columns.Add("NRD", Type.GetType("System.Int32"))                                           'Nº Recuperaciones Defensivas
            wTable.Columns.Add("NTA", Type.GetType("System.Int32"))                                           'Nº Tapones de Aire
            wTable.Columns.Add("NTR", Type.GetType("System.Int32"))                                           'Nº Tapones recibidos
            wTable.Columns.Add("NBR", Type.GetType("System.Int32"))                                           'Nº Balones robados
            wTable.Columns.Add("NBP", Type.GetType("System.Int32"))                                           'Nº Balones perdidos
            '
            wTable.Columns.Add("C1", Type.GetType("System.Int32"))
            ' C1 to C98 form a numbered block of Int32 counters; only some carry a note, and this
            ' module never reads or writes any of them by name, touching them only through
            ' InicializarRowDS, which sets each to 0.
            wTable.Columns.Add("C2", Type.GetType("System.Int32"))
            wTable.Columns.Add("C3", Type.GetType("System.Int32"))
            wTable.Columns.Add("C4", Type.GetType("System.Int32"))
            wTable.Columns.Add("C5", Type.GetType("System.Int32"))
            wTable.Columns.Add("C6", Type.GetType("System.Int32"))
            wTable.Columns.Add("C7", Type.GetType("System.Int32"))
            wTable.Columns.Add("C8", Type.GetType("System.Int32"))
            wTable.Columns.Add("C9", Type.GetType("System.Int32"))
            wTable.Columns.Add("C10", Type.GetType("System.Int32"))
            wTable.Columns.Add("C11", Type.GetType("System.Int32"))
            wTable.Columns.Add("C12", Type.GetType("System.Int32")) 'C12 = Codigo total Parte
            wTable.Columns.Add("C13", Type.GetType("System.Int32")) 'C13 = Codigo total Parte
            wTable.Columns.Add("C14", Type.GetType("System.Int32")) 'C14 = Codigo total Parte

            wTable.Columns.Add("C15", Type.GetType("System.Int32")) 'C15 = Codigo de jugadas a 0 de la Parte
            wTable.Columns.Add("C16", Type.GetType("System.Int32")) 'C1C = SuBporteria
            wTable.Columns.Add("C17", Type.GetType("System.Int32")) 'C17 = Primeros Obstaculos
            wTable.Columns.Add("C18", Type.GetType("System.Int32")) 'C18 = Segundos Obstaculos
            wTable.Columns.Add("C19", Type.GetType("System.Int32")) 'C19 = Resto
            wTable.Columns.Add("C20", Type.GetType("System.Int32")) 'C20 = Portero Adversario
            wTable.Columns.Add("C21", Type.GetType("System.Int32")) 'C21 = Interior Area Adversario
            wTable.Columns.Add("C22", Type.GetType("System.Int32")) 'C22 = Exterior Area
            wTable.Columns.Add("C23", Type.GetType("System.Int32")) 'C23 = Propi Porteria
            wTable.Columns.Add("C24", Type.GetType("System.Int32"))
            wTable.Columns.Add("C25", Type.GetType("System.Int32"))

            wTable.Columns.Add("C26", Type.GetType("System.Int32"))
            wTable.Columns.Add("C27", Type.GetType("System.Int32"))
            wTable.Columns.Add("C28", Type.GetType("System.Int32"))

            wTable.Columns.Add("C29", Type.GetType("System.Int32"))
            wTable.Columns.Add("C30", Type.GetType("System.Int32"))
            wTable.Columns.Add("C31", Type.GetType("System.Int32"))

            wTable.Columns.Add("C32", Type.GetType("System.Int32"))
            wTable.Columns.Add("C33", Type.GetType("System.Int32"))
            wTable.Columns.Add("C34", Type.GetType("System.Int32"))

            wTable.Columns.Add("C35", Type.GetType("System.Int32"))
            wTable.Columns.Add("C36", Type.GetType("System.Int32"))
            wTable.Columns.Add("C37", Type.GetType("System.Int32"))

            wTable.Columns.Add("C38", Type.GetType("System.Int32"))
            wTable.Columns.Add("C39", Type.GetType("System.Int32"))

            wTable.Columns.Add("C40", Type.GetType("System.Int32"))
            wTable.Columns.Add("C41", Type.GetType("System.Int32"))
            wTable.Columns.Add("C42", Type.GetType("System.Int32"))

            wTable.Columns.Add("C43", Type.GetType("System.Int32"))
            wTable.Columns.Add("C44", Type.GetType("System.Int32"))
            wTable.Columns.Add("C45", Type.GetType("System.Int32"))

            wTable.Columns.Add("C46", Type.GetType("System.Int32"))
            wTable.Columns.Add("C47", Type.GetType("System.Int32"))
            wTable.Columns.Add("C48", Type.GetType("System.Int32"))

            wTable.Columns.Add("C49", Type.GetType("System.Int32"))
            wTable.Columns.Add("C50", Type.GetType("System.Int32"))
            wTable.Columns.Add("C51", Type.GetType("System.Int32"))

            wTable.Columns.Add("C52", Type.GetType("System.Int32"))
            wTable.Columns.Add("C53", Type.GetType("System.Int32"))
            wTable.Columns.Add("C54", Type.GetType("System.Int32"))

            wTable.Columns.Add("C55", Type.GetType("System.Int32"))
            wTable.Columns.Add("C56", Type.GetType("System.Int32"))
            wTable.Columns.Add("C57", Type.GetType("System.Int32"))

            wTable.Columns.Add("C58", Type.GetType("System.Int32"))
            wTable.Columns.Add("C59", Type.GetType("System.Int32"))
            wTable.Columns.Add("C60", Type.GetType("System.Int32"))

            wTable.Columns.Add("C61", Type.GetType("System.Int32"))
            wTable.Columns.Add("C62", Type.GetType("System.Int32"))
            wTable.Columns.Add("C63", Type.GetType("System.Int32"))

            wTable.Columns.Add("C64", Type.GetType("System.Int32"))
            wTable.Columns.Add("C65", Type.GetType("System.Int32"))
            wTable.Columns.Add("C66", Type.GetType("System.Int32"))

            wTable.Columns.Add("C67", Type.GetType("System.Int32"))
            wTable.Columns.Add("C68", Type.GetType("System.Int32"))
            wTable.Columns.Add("C69", Type.GetType("System.Int32"))

            wTable.Columns.Add("C70", Type.GetType("System.Int32"))
            wTable.Columns.Add("C71", Type.GetType("System.Int32"))
            wTable.Columns.Add("C72", Type.GetType("System.Int32"))

            wTable.Columns.Add("C73", Type.GetType("System.Int32"))
            wTable.Columns.Add("C74", Type.GetType("System.Int32"))
            wTable.Columns.Add("C75", Type.GetType("System.Int32"))

            wTable.Columns.Add("C76", Type.GetType("System.Int32"))
            wTable.Columns.Add("C77", Type.GetType("System.Int32"))
            wTable.Columns.Add("C78", Type.GetType("System.Int32"))

            wTable.Columns.Add("C79", Type.GetType("System.Int32"))
            wTable.Columns.Add("C80", Type.GetType("System.Int32"))
            wTable.Columns.Add("C81", Type.GetType("System.Int32"))

            wTable.Columns.Add("C82", Type.GetType("System.Int32"))
            wTable.Columns.Add("C83", Type.GetType("System.Int32"))
            wTable.Columns.Add("C84", Type.GetType("System.Int32"))

            wTable.Columns.Add("C85", Type.GetType("System.Int32"))
            wTable.Columns.Add("C86", Type.GetType("System.Int32"))
            wTable.Columns.Add("C87", Type.GetType("System.Int32"))
            wTable.Columns.Add("C88", Type.GetType("System.Int32"))

            wTable.Columns.Add("C89", Type.GetType("System.Int32"))
            wTable.Columns.Add("C90", Type.GetType("System.Int32"))
            wTable.Columns.Add("C91", Type.GetType("System.Int32"))

            wTable.Columns.Add("C92", Type.GetType("System.Int32"))
            wTable.Columns.Add("C93", Type.GetType("System.Int32"))
            wTable.Columns.Add("C94", Type.GetType("System.Int32"))

            wTable.Columns.Add("C95", Type.GetType("System.Int32"))
            wTable.Columns.Add("C96", Type.GetType("System.Int32"))
            wTable.Columns.Add("C97", Type.GetType("System.Int32"))

            wTable.Columns.Add("C98", Type.GetType("System.Int32"))
            ' J1 to J5 are further Int32 slots after the counter block; like the counters they
            ' begin at 0 once InicializarRowDS has run on the row.
            wTable.Columns.Add("J1", Type.GetType("System.Int32"))
            wTable.Columns.Add("J2", Type.GetType("System.Int32"))
            wTable.Columns.Add("J3", Type.GetType("System.Int32"))
            wTable.Columns.Add("J4", Type.GetType("System.Int32"))
            wTable.Columns.Add("J5", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("Borrado", Type.GetType("System.Int32"))                                          'Borrado lógico
            '
            DsBaseDatos.Tables.Add(wTable)
            ' The table now belongs to the DataSet; clearing the local reference only lets the
            ' variable be reused for the next table and does not remove or dispose anything.
            wTable = Nothing
            '---------------------------------------------------------------------------------------------
            '---------------------------------------------------------------------------------------------
            wTable = New DataTable("DatosGenerales")
            '
            '
            '-----------------------------------------------------
            wTable.Columns.Add("TipoCompeticion", Type.GetType("System.Int32"))                          'Código del tipo de competición
            '
            wTable.Columns.Add("CodCompeticion", Type.GetType("System.Int32"))              'Parámetro genérico
            wTable.Columns.Add("Competicion", Type.GetType("System.String"))              'Parámetro genérico
            wTable.Columns.Add("Nombre", Type.GetType("System.String"))                                         'Nombre del partido
            wTable.Columns.Add("Descripcion", Type.GetType("System.String"))                                    'Descripción del partido

            wTable.Columns.Add("EquipoLocal", Type.GetType("System.String"))                                    'Equipo Local
            wTable.Columns.Add("CodLocal", Type.GetType("System.Int32"))                                        'Equipo Local
            '
            wTable.Columns.Add("EntrenadorLocal", Type.GetType("System.String"))                                'Entrenador Local
            wTable.Columns.Add("CodEntrenadorLocal", Type.GetType("System.Int32"))                              'Entrenador Local

            wTable.Columns.Add("EquipoVisitante", Type.GetType("System.String"))                                'Equipo Visitante
            wTable.Columns.Add("CodVisitante", Type.GetType("System.Int32"))                                    'Equipo Visitante
            '
            wTable.Columns.Add("EntrenadorVisitante", Type.GetType("System.String"))                            'Entrenador Visitante
            wTable.Columns.Add("CodEntrenadorVisitante", Type.GetType("System.Int32"))                          'Entrenador Visitante

            '
            wTable.Columns.Add("IDPAR", Type.GetType("System.Int32"))                                           'Identificador interno del partido

            ' Jornada matters beyond its meaning: ActualizarFechaActualizacion and
            ' ComprobarSiEsDePruebas find the general-data row with the filter Jornada > -1, so a
            ' row whose Jornada is DBNull or negative is never stamped or read. InicializarRowDS
            ' sets it to 0, which passes the filter.
            wTable.Columns.Add("Jornada", Type.GetType("System.Int32"))                                         'Jornada de La Liga
            wTable.Columns.Add("CodFase", Type.GetType("System.Int32"))                                         'Código de la Fase
            '1 FASE DE LIGA
            '2 CUARTOS DE FINAL
            '3 SEMIFINAL
            '4 FINAL
            wTable.Columns.Add("Grupo", Type.GetType("System.String"))                                          'Grupo
            wTable.Columns.Add("JornadaFase", Type.GetType("System.Int32"))                                     'Jornada de Otras fases numerica
            '
            wTable.Columns.Add("Fecha", Type.GetType("System.String"))                                          'Fecha del partido
            wTable.Columns.Add("CodEstadio", Type.GetType("System.Int32"))                                      'Código del estadio
            wTable.Columns.Add("Estadio", Type.GetType("System.String"))                                       'Nombre del estadio

            ' PorcentajeOcupacion, NumeroEspectadores and Capacidad are stored independently as
            ' Int32; nothing here computes one from the others, so a percentage kept here is a
            ' whole number.
            wTable.Columns.Add("PorcentajeOcupacion", Type.GetType("System.Int32"))
            wTable.Columns.Add("NumeroEspectadores", Type.GetType("System.Int32"))
            wTable.Columns.Add("Capacidad", Type.GetType("System.Int32"))


            wTable.Columns.Add("IDArbitro1", Type.GetType("System.Int32"))                                      'Ident. Arbitro
            wTable.Columns.Add("Arbitro1", Type.GetType("System.String"))                                       'Arbitro
            '
            wTable.Columns.Add("IDArbitro2", Type.GetType("System.Int32"))                                      'Ident. Arbitro
            wTable.Columns.Add("Arbitro2", Type.GetType("System.String"))                                       'Arbitro
            '
            wTable.Columns.Add("IDArbitro3", Type.GetType("System.Int32"))                                      'Ident. Arbitro
            wTable.Columns.Add("Arbitro3", Type.GetType("System.String"))                                       'Arbitro
            '
            wTable.Columns.Add("IDArbitro4", Type.GetType("System.Int32"))                                      'Ident. Arbitro
            wTable.Columns.Add("Arbitro4", Type.GetType("System.String"))                                       'Arbitro
            '
            wTable.Columns.Add("NIDDocumentador1", Type.GetType("System.Int32"))
            wTable.Columns.Add("Documentador1", Type.GetType("System.String"))
            '
            wTable.Columns.Add("FechaDocumentacion", Type.GetType("System.String"))
            '
            wTable.Columns.Add("NSegundosTotales", Type.GetType("System.Int32"))                    'Duración de la parte, prórroga, hasta de penaltys
            'esto es lo que dura el vídeo que vamos a ver...
            wTable.Columns.Add("MinutoPartido", Type.GetType("System.Int32"))                                      'Minuto del partido
            wTable.Columns.Add("SegundoPartido", Type.GetType("System.Int32"))                                      'Segundo del partido

            wTable.Columns.Add("Parte", Type.GetType("System.Int32"))                                            'Parte del partido PRIMERA y Segunda....
            wTable.Columns.Add("CodEstadoPartido", Type.GetType("System.Int32"))                 'Estado del partido en la parte (1) Inicio Parte (2) Final Parte
            wTable.Columns.Add("TPosesionLocal", Type.GetType("System.Int32"))                     'Tiempo de posesión local
            wTable.Columns.Add("TPosesionVisitante", Type.GetType("System.Int32"))                  'Tiempo de posesión visitante
            wTable.Columns.Add("NJugadasLocal", Type.GetType("System.Int32"))                       'Número de jugadas local
            wTable.Columns.Add("NJugadasVisitante", Type.GetType("System.Int32"))                   'Número de jugadas visitante

            wTable.Columns.Add("VersionPrograma", Type.GetType("System.String"))
            wTable.Columns.Add("NErrores", Type.GetType("System.Int32"))                    'Numero de errores
            wTable.Columns.Add("NRarezas", Type.GetType("System.Int32"))

            wTable.Columns.Add("TipoPartido", Type.GetType("System.Int32"))
            wTable.Columns.Add("UltimaJugada", Type.GetType("System.Int32"))

            wTable.Columns.Add("D0", Type.GetType("System.Int32"))                           'Diferencia D0

            wTable.Columns.Add("PL", Type.GetType("System.Int32"))                           'Posesion local ultima parte
            wTable.Columns.Add("PV", Type.GetType("System.Int32"))                           'Posesion visitante ultima parte
            wTable.Columns.Add("PLC", Type.GetType("System.Int32"))                           'Posesion local ultima parte del ultimo set
            wTable.Columns.Add("PVC", Type.GetType("System.Int32"))                           'Posesion visitante ultima parte de ultimo set

            wTable.Columns.Add("EstadisticasCompletas", Type.GetType("System.Int32"))                           'Estadisticas
            wTable.Columns.Add("LSis", Type.GetType("System.Int32"))                           'Estadisticas
            wTable.Columns.Add("VSis", Type.GetType("System.Int32"))                           'Estadisticas

            wTable.Columns.Add("LEqui", Type.GetType("System.Int32"))                           'Estadisticas
            wTable.Columns.Add("VEqui", Type.GetType("System.Int32"))                           'Estadisticas

            wTable.Columns.Add("LC1", Type.GetType("System.Int32"))                           'Estadisticas
            wTable.Columns.Add("LC2", Type.GetType("System.Int32"))                           'Estadisticas
            wTable.Columns.Add("LC3", Type.GetType("System.Int32"))                           'Estadisticas

            wTable.Columns.Add("VC1", Type.GetType("System.Int32"))                           'Estadisticas
            wTable.Columns.Add("VC2", Type.GetType("System.Int32"))                           'Estadisticas
            wTable.Columns.Add("VC3", Type.GetType("System.Int32"))                           'Estadisticas

            wTable.Columns.Add("PENL", Type.GetType("System.Int32"))
            wTable.Columns.Add("PENV", Type.GetType("System.Int32"))
            wTable.Columns.Add("Hora", Type.GetType("System.String"))
            wTable.Columns.Add("CorL", Type.GetType("System.String"))
            wTable.Columns.Add("CorV", Type.GetType("System.String"))

            'Final Año 2002 --------------------------------------------------------------
            '-----------------------------------------------------------------------------
            wTable.Columns.Add("TEQ", Type.GetType("System.Int32"))                           'Flag de si hay descripción de uniformes
            wTable.Columns.Add("CON8", Type.GetType("System.Int32"))
            'Final Año 2002 --------------------------------------------------------------
            'Final Año 2002 --------------------------------------------------------------

            wTable.Columns.Add("P1", Type.GetType("System.Int32"))                           'Descripcion textual Primera parte
            wTable.Columns.Add("P2", Type.GetType("System.Int32"))
            wTable.Columns.Add("P3", Type.GetType("System.Int32"))

            wTable.Columns.Add("TipoNarracion", Type.GetType("System.Int32"))
            wTable.Columns.Add("HRI", Type.GetType("System.String"))

            wTable.Columns.Add("HRIOffset", Type.GetType("System.String"))

            wTable.Columns.Add("CTVS", Type.GetType("System.String"))


            wTable.Columns.Add("IDUNICO", Type.GetType("System.Int32"))


            '
            wTable.Columns.Add("TEMP", Type.GetType("System.Int32"))
            'Datos de récord personal entrenador
            wTable.Columns.Add("PACOIL", Type.GetType("System.String"))
            wTable.Columns.Add("PACOIV", Type.GetType("System.String"))
            '
            'Flag Datos de partido de pruebas
            '
            wTable.Columns.Add("bPruebas", Type.GetType("System.Int32"))
            ' bPruebas and FechaHoraUltimaActualizacion are the two fields written by
            ' ActualizarFechaActualizacion on every save. The stamp is kept as a String of 14
            ' zero-padded digits, so comparing two stamps as text gives the same order as
            ' comparing the times.
            wTable.Columns.Add("FechaHoraUltimaActualizacion", Type.GetType("System.String"))
            '
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '---------------------------------------------------------------------------------------------
            '---------------------------------------------------------------------------------------------
            wTable = New DataTable("Cambios")
            ' Cambios pairs an entry and an exit, each with its own part and time, for one
            ' NidJugador, while Alineacion stores an entry part but no exit part.
            wTable.Columns.Add("ID", Type.GetType("System.Int32"))
            wTable.Columns.Add("IDPelicula", Type.GetType("System.Int32"))
            wTable.Columns.Add("NidJugador", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("ParteEntra", Type.GetType("System.Int32"))
            wTable.Columns.Add("TiempoEntra", Type.GetType("System.Int32"))
            wTable.Columns.Add("ParteSale", Type.GetType("System.Int32"))
            wTable.Columns.Add("TiempoSale", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("NSgJugados", Type.GetType("System.Int32"))
            wTable.Columns.Add("Clave", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("Borrado", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '---------------------------------------------------------------------------------------------
            wTable = New DataTable("Canastas")
            ' IDPelicula here, as in Cambios and EvolucionMarcador, is a plain Int32: no
            ' DataRelation or constraint ties it to Peliculas.ID, so the DataSet does not check
            ' that a matching row exists or keep the two in step when rows are removed.
            wTable.Columns.Add("ID", Type.GetType("System.Int32"))
            wTable.Columns.Add("Hch", Type.GetType("System.Int32"))
            wTable.Columns.Add("IDPelicula", Type.GetType("System.Int32"))
            wTable.Columns.Add("NIDJugador", Type.GetType("System.Int32"))

            wTable.Columns.Add("CodigoEquipo", Type.GetType("System.Int32"))

            wTable.Columns.Add("CX", Type.GetType("System.Int32"))
            wTable.Columns.Add("CY", Type.GetType("System.Int32"))
            wTable.Columns.Add("TC", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("Parte", Type.GetType("System.Int32"))
            wTable.Columns.Add("Minuto", Type.GetType("System.Int32"))
            wTable.Columns.Add("Segundo", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("Borrado", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '---------------------------------------------------------------------------------------------
            wTable = New DataTable("Equipos")
            ' Equipos repeats most of the per-player counters of Alineacion at team level, adds
            ' NTM and NCB, and keeps its own numbered block C1 to C98 whose notes differ from
            ' those in Alineacion, so the same C name does not carry the same meaning in both
            ' tables.
            wTable.Columns.Add("ID", Type.GetType("System.Int32"))
            '
            'Esta tabla indica los goles para cada equipo ahcia atrás por partes...

            wTable.Columns.Add("CodigoEquipo", Type.GetType("System.Int32"))
            wTable.Columns.Add("CodLV", Type.GetType("System.Int32"))
            wTable.Columns.Add("NombreEquipo", Type.GetType("System.String"))
            'Contadores estadísticos de jugada
            wTable.Columns.Add("NFC", Type.GetType("System.Int32")) 'Nº Faltas Cometidas
            wTable.Columns.Add("NFR", Type.GetType("System.Int32")) 'Nº Faltas Recibidas
            wTable.Columns.Add("NP", Type.GetType("System.Int32")) 'Nº Paradas
            wTable.Columns.Add("NC1", Type.GetType("System.Int32")) 'Nº Corners en 1ª Parte
            wTable.Columns.Add("NC2", Type.GetType("System.Int32")) 'Nº Corners en 2ª Parte
            wTable.Columns.Add("NC3", Type.GetType("System.Int32")) 'Nº Corners en Prórroga
            wTable.Columns.Add("NL1", Type.GetType("System.Int32")) 'Nº Libres Directos en 1ª Parte
            wTable.Columns.Add("NL2", Type.GetType("System.Int32")) 'Nº Libres Directos en 2ª Parte 
            wTable.Columns.Add("NL3", Type.GetType("System.Int32")) 'Nº Libres Directos en Prórroga
            wTable.Columns.Add("NR", Type.GetType("System.Int32")) 'Nº Rechaces
            wTable.Columns.Add("NA", Type.GetType("System.Int32")) 'Nº Aciertos
            wTable.Columns.Add("NRO", Type.GetType("System.Int32")) 'Nº Recuperaciones Ofensivas
            wTable.Columns.Add("NRD", Type.GetType("System.Int32")) 'Nº Recuperaciones Defensivas
            wTable.Columns.Add("NTA", Type.GetType("System.Int32")) 'Nº Tapones de Aire
            wTable.Columns.Add("NTR", Type.GetType("System.Int32")) 'Nº Tapones recibidos
            wTable.Columns.Add("NBR", Type.GetType("System.Int32")) 'Nº Balones robados
            wTable.Columns.Add("NBP", Type.GetType("System.Int32")) 'Nº Balones perdidos
            wTable.Columns.Add("NTM", Type.GetType("System.Int32")) 'Nº Tiempos Muertos solicitados
            wTable.Columns.Add("NCB", Type.GetType("System.Int32")) 'Nº Cambios
            '
            wTable.Columns.Add("C1", Type.GetType("System.Int32"))
            wTable.Columns.Add("C2", Type.GetType("System.Int32"))
            wTable.Columns.Add("C3", Type.GetType("System.Int32"))
            wTable.Columns.Add("C4", Type.GetType("System.Int32"))
            wTable.Columns.Add("C5", Type.GetType("System.Int32"))
            wTable.Columns.Add("C6", Type.GetType("System.Int32"))
            wTable.Columns.Add("C7", Type.GetType("System.Int32"))
            wTable.Columns.Add("C8", Type.GetType("System.Int32"))
            wTable.Columns.Add("C9", Type.GetType("System.Int32"))
            wTable.Columns.Add("C10", Type.GetType("System.Int32"))
            wTable.Columns.Add("C11", Type.GetType("System.Int32")) 'C11 canastas en primera parte
            wTable.Columns.Add("C12", Type.GetType("System.Int32")) 'C12 canastas en segunda parte
            wTable.Columns.Add("C13", Type.GetType("System.Int32")) 'C13 canastas en primera parte de la prórroga
            wTable.Columns.Add("C14", Type.GetType("System.Int32")) 'C14 faltas primera parte
            wTable.Columns.Add("C15", Type.GetType("System.Int32")) 'C15 faltas segunda parte
            wTable.Columns.Add("C16", Type.GetType("System.Int32")) 'C16 Tiempos muertos solicitados

            wTable.Columns.Add("C17", Type.GetType("System.Int32")) 'C17 Goles a 0
            wTable.Columns.Add("C18", Type.GetType("System.Int32")) 'C18 Muy cerca
            wTable.Columns.Add("C19", Type.GetType("System.Int32")) 'C19 cerca
            wTable.Columns.Add("C20", Type.GetType("System.Int32")) 'C20 Media distancia

            wTable.Columns.Add("C21", Type.GetType("System.Int32")) 'c21 Larga distancias
            wTable.Columns.Add("C22", Type.GetType("System.Int32")) 'C22 Corners
            wTable.Columns.Add("C23", Type.GetType("System.Int32"))
            wTable.Columns.Add("C24", Type.GetType("System.Int32"))
            wTable.Columns.Add("C25", Type.GetType("System.Int32"))
            wTable.Columns.Add("C26", Type.GetType("System.Int32"))
            wTable.Columns.Add("C27", Type.GetType("System.Int32"))
            wTable.Columns.Add("C28", Type.GetType("System.Int32"))
            wTable.Columns.Add("C29", Type.GetType("System.Int32"))
            wTable.Columns.Add("C30", Type.GetType("System.Int32"))

            wTable.Columns.Add("C31", Type.GetType("System.Int32")) 'C31 Codigo total Parte
            wTable.Columns.Add("C32", Type.GetType("System.Int32")) 'C32 Codigo total Parte
            wTable.Columns.Add("C33", Type.GetType("System.Int32")) 'C33 Codigo total Parte
            wTable.Columns.Add("C34", Type.GetType("System.Int32")) 'C34 Numero de faltas
            wTable.Columns.Add("C35", Type.GetType("System.Int32"))
            wTable.Columns.Add("C36", Type.GetType("System.Int32"))
            wTable.Columns.Add("C37", Type.GetType("System.Int32"))
            wTable.Columns.Add("C38", Type.GetType("System.Int32"))
            wTable.Columns.Add("C39", Type.GetType("System.Int32"))
            wTable.Columns.Add("C40", Type.GetType("System.Int32"))

            wTable.Columns.Add("C41", Type.GetType("System.Int32"))
            wTable.Columns.Add("C42", Type.GetType("System.Int32"))
            wTable.Columns.Add("C43", Type.GetType("System.Int32"))
            wTable.Columns.Add("C44", Type.GetType("System.Int32"))
            wTable.Columns.Add("C45", Type.GetType("System.Int32"))
            wTable.Columns.Add("C46", Type.GetType("System.Int32"))
            wTable.Columns.Add("C47", Type.GetType("System.Int32"))
            wTable.Columns.Add("C48", Type.GetType("System.Int32"))
            wTable.Columns.Add("C49", Type.GetType("System.Int32"))
            wTable.Columns.Add("C50", Type.GetType("System.Int32"))

            wTable.Columns.Add("C51", Type.GetType("System.Int32"))
            wTable.Columns.Add("C52", Type.GetType("System.Int32"))
            wTable.Columns.Add("C53", Type.GetType("System.Int32"))
            wTable.Columns.Add("C54", Type.GetType("System.Int32"))
            wTable.Columns.Add("C55", Type.GetType("System.Int32"))
            wTable.Columns.Add("C56", Type.GetType("System.Int32"))
            wTable.Columns.Add("C57", Type.GetType("System.Int32"))
            wTable.Columns.Add("C58", Type.GetType("System.Int32"))
            wTable.Columns.Add("C59", Type.GetType("System.Int32"))
            wTable.Columns.Add("C60", Type.GetType("System.Int32"))

            wTable.Columns.Add("C61", Type.GetType("System.Int32"))
            wTable.Columns.Add("C62", Type.GetType("System.Int32"))
            wTable.Columns.Add("C63", Type.GetType("System.Int32"))
            wTable.Columns.Add("C64", Type.GetType("System.Int32"))
            wTable.Columns.Add("C65", Type.GetType("System.Int32"))
            wTable.Columns.Add("C66", Type.GetType("System.Int32"))
            wTable.Columns.Add("C67", Type.GetType("System.Int32"))
            wTable.Columns.Add("C68", Type.GetType("System.Int32"))
            wTable.Columns.Add("C69", Type.GetType("System.Int32"))
            wTable.Columns.Add("C70", Type.GetType("System.Int32"))
            wTable.Columns.Add("C71", Type.GetType("System.Int32"))
            wTable.Columns.Add("C72", Type.GetType("System.Int32"))
            wTable.Columns.Add("C73", Type.GetType("System.Int32"))
            wTable.Columns.Add("C74", Type.GetType("System.Int32"))
            wTable.Columns.Add("C75", Type.GetType("System.Int32"))
            wTable.Columns.Add("C76", Type.GetType("System.Int32"))
            wTable.Columns.Add("C77", Type.GetType("System.Int32"))
            wTable.Columns.Add("C78", Type.GetType("System.Int32"))
            wTable.Columns.Add("C79", Type.GetType("System.Int32"))
            wTable.Columns.Add("C80", Type.GetType("System.Int32"))
            wTable.Columns.Add("C81", Type.GetType("System.Int32"))
            wTable.Columns.Add("C82", Type.GetType("System.Int32"))
            wTable.Columns.Add("C83", Type.GetType("System.Int32"))
            wTable.Columns.Add("C84", Type.GetType("System.Int32"))
            wTable.Columns.Add("C85", Type.GetType("System.Int32"))
            wTable.Columns.Add("C86", Type.GetType("System.Int32"))
            wTable.Columns.Add("C87", Type.GetType("System.Int32"))
            wTable.Columns.Add("C88", Type.GetType("System.Int32"))
            wTable.Columns.Add("C89", Type.GetType("System.Int32"))
            wTable.Columns.Add("C90", Type.GetType("System.Int32"))
            wTable.Columns.Add("C91", Type.GetType("System.Int32"))
            wTable.Columns.Add("C92", Type.GetType("System.Int32"))
            wTable.Columns.Add("C93", Type.GetType("System.Int32"))
            wTable.Columns.Add("C94", Type.GetType("System.Int32"))
            wTable.Columns.Add("C95", Type.GetType("System.Int32"))
            wTable.Columns.Add("C96", Type.GetType("System.Int32"))
            wTable.Columns.Add("C97", Type.GetType("System.Int32"))
            wTable.Columns.Add("C98", Type.GetType("System.Int32"))

            wTable.Columns.Add("EC1", Type.GetType("System.String"))
            wTable.Columns.Add("EC2", Type.GetType("System.String"))
            wTable.Columns.Add("EC3", Type.GetType("System.String"))
            wTable.Columns.Add("UF", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '---------------------------------------------------------------------------------------------
            wTable = New DataTable("EvolucionMarcador")
            ' Each row holds a pair of scores ML and MV with a second pair MLC and MVC, timed by
            ' Parte, Minuto and Segundo and also by MinutoAbsoluto; none of these is derived here,
            ' so keeping MinutoAbsoluto consistent with the other three is up to whoever writes
            ' the row.
            wTable.Columns.Add("ID", Type.GetType("System.Int32"))
            wTable.Columns.Add("IDPelicula", Type.GetType("System.Int32"))
            wTable.Columns.Add("Parte", Type.GetType("System.Int32"))
            wTable.Columns.Add("Minuto", Type.GetType("System.Int32"))
            wTable.Columns.Add("Segundo", Type.GetType("System.Int32"))
            wTable.Columns.Add("ML", Type.GetType("System.Int32"))
            wTable.Columns.Add("MV", Type.GetType("System.Int32"))
            wTable.Columns.Add("MLC", Type.GetType("System.Int32"))
            wTable.Columns.Add("MVC", Type.GetType("System.Int32"))
            wTable.Columns.Add("Borrado", Type.GetType("System.Int32"))
            wTable.Columns.Add("MinutoAbsoluto", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '-----------------------------------------------------------------------------------------------
            'Nueva tabla de frase (2.016)
            'La uso para recoger frases del sistema, entre otras como las del GOL called importante,
            'nulo, contragolpe y jugadas individuales lineales.
            '---------------------------------------------------------------------------------------------
            wTable = New DataTable("Frases")
            ' Frases, like Sets and TextosXml, has no Borrado column, so these tables have no
            ' logical-delete flag for InicializarRowDS to clear.
            wTable.Columns.Add("ID", Type.GetType("System.Int32"))
            wTable.Columns.Add("IDM", Type.GetType("System.Int32")) 'a que mundo pertenece la frase del sistema
            wTable.Columns.Add("TIPO", Type.GetType("System.Int32"))
            wTable.Columns.Add("DESTIPO", Type.GetType("System.String"))
            wTable.Columns.Add("FRASE", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '-----------------------------------------------------------------------------------------------
            wTable = New DataTable("Peliculas")
            ' Peliculas rows carry a time, an acting player and team (Jg, NIDJg, Eq, CodEq), up to
            ' two further players with their teams in the A1 and A2 columns, coordinates and a
            ' free-text Comentario. UTC and UTCOffset are plain strings, so the DataSet does no
            ' time-zone conversion on them.
            wTable.Columns.Add("ID", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("Parte", Type.GetType("System.Int32"))
            wTable.Columns.Add("Minuto", Type.GetType("System.Int32"))
            wTable.Columns.Add("Segundo", Type.GetType("System.Int32"))
            '
            'NUEVO EN DATAWAREHOUSES
            '
            wTable.Columns.Add("PL", Type.GetType("System.Int32"))
            wTable.Columns.Add("PV", Type.GetType("System.Int32"))
            '
            wTable.Columns.Add("IDEvento", Type.GetType("System.Int32"))
            'Puede ser Tiros, Faltas, Bloqueos, Rebotes
            '
            'Fin Nuevo Warehouse
            '
            '
            wTable.Columns.Add("Eq", Type.GetType("System.String"))
            wTable.Columns.Add("CodEq", Type.GetType("System.Int32"))
            wTable.Columns.Add("Jg", Type.GetType("System.String"))
            wTable.Columns.Add("NIDJg", Type.GetType("System.Int32"))
            'Contadores estadísticos de jugada
            wTable.Columns.Add("C1", Type.GetType("System.Int32"))
            wTable.Columns.Add("C2", Type.GetType("System.Int32"))
            wTable.Columns.Add("C3", Type.GetType("System.Int32"))
            wTable.Columns.Add("C4", Type.GetType("System.Int32"))
            wTable.Columns.Add("C5", Type.GetType("System.Int32"))
            'Contadores estadísticos de jugada
            wTable.Columns.Add("JA1", Type.GetType("System.String"))
            wTable.Columns.Add("NIDJA1", Type.GetType("System.Int32"))
            wTable.Columns.Add("EqA1", Type.GetType("System.String"))
            wTable.Columns.Add("CodEqA1", Type.GetType("System.Int32"))
            wTable.Columns.Add("JA2", Type.GetType("System.String"))
            wTable.Columns.Add("NIDJA2", Type.GetType("System.Int32"))
            wTable.Columns.Add("EqA2", Type.GetType("System.String"))
            wTable.Columns.Add("CodEqA2", Type.GetType("System.Int32"))
            wTable.Columns.Add("CX", Type.GetType("System.Int32"))
            wTable.Columns.Add("CY", Type.GetType("System.Int32"))
            wTable.Columns.Add("NCX", Type.GetType("System.Int32"))
            wTable.Columns.Add("NCY", Type.GetType("System.Int32"))
            wTable.Columns.Add("PX", Type.GetType("System.Int32"))
            wTable.Columns.Add("PY", Type.GetType("System.Int32"))
            wTable.Columns.Add("PZ", Type.GetType("System.Int32"))
            wTable.Columns.Add("Borrado", Type.GetType("System.Int32"))
            wTable.Columns.Add("Comentario", Type.GetType("System.String"))
            wTable.Columns.Add("UTC", Type.GetType("System.String"))
            wTable.Columns.Add("UTCOffset", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '---------------------------------------------------------------------------------------------
            'Tabla INCLUIDA EN EL AÑO 2016 PARA RECOGER LOS SETS en los que se divide el partido
            '
            wTable = New DataTable("Sets")
            '
            'Número de identificacion del SET, del 1 en adelante
            wTable.Columns.Add("Set", Type.GetType("System.Int32"))
            'Marcador local
            wTable.Columns.Add("ML", Type.GetType("System.Int32"))
            'Marcador visitante
            wTable.Columns.Add("MV", Type.GetType("System.Int32"))
            'Estado del set. 0 no acabado aún, en juego. 1 terminado.
            'Un set estará activo cuando encuentre sólo un registro con estado 0, el de final del partido
            wTable.Columns.Add("Estado", Type.GetType("System.Int32"))
            ' Set is not a key and no constraint is declared, so duplicate set numbers are
            ' accepted, and the rule that only one set stays at Estado 0 is kept only by the code
            ' that adds and closes sets.
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '---------------------------------------------------------------------------------------------
            'Nueva tabla en 2009 para recoger los textos del xml
            'La uso en la versión 1.06 de 2019 para recoger un informe de auditoria de JornadasXml
            wTable = New DataTable("TextosXml")
            ' Every TextosXml column, ID included, is a String, so InicializarRowDS turns a new
            ' row into empty text throughout and no column here ever receives 0.
            wTable.Columns.Add("Seccion", Type.GetType("System.String"))
            wTable.Columns.Add("Seccion2", Type.GetType("System.String"))
            wTable.Columns.Add("Item", Type.GetType("System.String"))
            wTable.Columns.Add("ID", Type.GetType("System.String"))
            wTable.Columns.Add("ABR", Type.GetType("System.String"))
            wTable.Columns.Add("DES", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(wTable)
            wTable = Nothing
            '---------------------------------------------------------------------------------------------

        Catch ex As Exception

            'Errámenos en la creación de la estructura
            MsgBox(ex.ToString)

            ' Any failure above ends up here after the message box; the result turns False, yet
            ' the tables already added stay in DsBaseDatos, so a retry without clearing hits the
            ' duplicate-name error at the first of them.
            bDevolver = False
        End Try

        Return bDevolver

    End Function
    ''' <summary>
    ''' Writes table szTable of ds1 as tab-separated text to
    ''' DiscoLocal\drasara\clf\szTable_nbFuncion.txt: a header of column names, then one line per
    ''' row. Output mode replaces an earlier dump with the same two names, and nbFuncion only tells
    ''' the file names apart. Rows are sorted by Grupo and then Puesto, so the table must have both
    ''' columns, or Select throws and the exception reaches the caller after the file is closed.
    ''' </summary>
    Public Sub WriteToFileDataTable(ByVal nbFuncion As String, ByVal ds1 As DataSet, ByVal szTable As String)
        Dim wTable As DataTable
        Dim szLinea As String
        Dim i As Short
        Dim y As Short
        Dim NombreFichero As String


        ' DiscoLocal is the prefix of the path; with DiscoLocal set to C: and a call for table
        ' Alineacion with nbFuncion X, the dump goes to C:\drasara\clf\Alineacion_X.txt.
        NombreFichero = DiscoLocal & "\drasara\clf\" & szTable & "_" & nbFuncion & ".txt"

        ' The folder check comes before FileOpen because opening a file for output inside a folder
        ' that does not exist throws.
        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\drasara\clf") Then MkDir(DiscoLocal & "\drasara\clf")

        ' File number 10 is fixed, so if that number is already open elsewhere in the program
        ' FileOpen throws. The open sits outside the Try, so a failed open is not followed by
        ' FileClose and its exception goes straight to the caller.
        FileOpen(10, NombreFichero, OpenMode.Output)
        Try


        ' A table name not present in ds1 yields Nothing, and the Columns access below then
        ' throws; the Finally still closes the file, which is left empty.
        wTable = ds1.Tables(szTable)

        szLinea = ""

        ' i and y are Short, so these loops handle at most 32767 columns or rows before the
        ' counter overflows and throws.
        For i = 0 To wTable.Columns.Count - 1 Step 1

            szLinea = szLinea & wTable.Columns(i).ColumnName & vbTab

        Next i

        ' The header ends with a trailing tab, as every data line does, so each line splits into
        ' one field more than the table has columns, the last one empty.
        PrintLine(10, szLinea)

        Dim wRows() As DataRow

        ' An empty filter picks every row that is not in the Deleted state, rows marked Borrado
        ' included, and the sort string orders them ascending by Grupo and then by Puesto.
        wRows = wTable.Select("", "Grupo, Puesto")

        ' With no rows the array is empty, UBound returns -1 and the loop is skipped, leaving a
        ' file that holds only the header line.
        For i = 0 To UBound(wRows) Step 1


            szLinea = ""

            For y = 0 To wTable.Columns.Count - 1 Step 1
                ' Trim converts each cell to String; a DBNull cell fails that conversion and
                ' aborts the dump, while rows prepared by InicializarRowDS hold no DBNull and
                ' convert without that error.
                szLinea = szLinea & Trim(wRows(i).Item(y)) & vbTab
            Next y
            PrintLine(10, szLinea)
        Next i
        '
        '
        Finally
            ' Runs after success and after any exception raised once the file is open, so file
            ' number 10 is free again for the next call.
            FileClose(10)
        End Try
    End Sub
    ''' <summary>
    ''' Puts a neutral value in every column of wRow: empty text for String columns and 0 for every
    ''' other type, which the DataRow converts to the column type. In the schema from AnadirTablas
    ''' every column is String or Int32, so a new Alineacion row ends with NombreEquipo and Jugador
    ''' empty and every counter, flag and Borrado at 0. The row is only filled, not added; the
    ''' caller still has to add it to its table.
    ''' </summary>
    Public Sub InicializarRowDS(ByVal wRow As DataRow)

        Dim i As Short
        Dim wCampo As String
        Dim wType As System.Type

        ' The column list comes from the row's own Table, so the same method serves every table in
        ' the DataSet, whatever its columns.
        For i = 0 To wRow.Table.Columns.Count - 1 Step 1

            wType = wRow.Table.Columns(i).DataType
            ' Type.ToString gives the full name, such as System.String or System.Int32, which is
            ' the form the comparison below matches; every other type falls to the branch that
            ' assigns 0, so only types that accept the integer 0 work here.
            wCampo = wType.ToString

            If wCampo = "System.String" Then
                wRow.Item(i) = ""
            Else
                wRow.Item(i) = 0
            End If

        Next


    End Sub
    Public Sub writeBaseToXml()
    End Sub
    ''' <summary>
    ''' Reads the same file as RecuperarCopiaPartido but with no Try and no message, so a missing or
    ''' unreadable file throws to the caller, and there is no result to test. Rows are added to what
    ''' DsBaseDatos already holds, and column types come only from tables built before the call.
    ''' </summary>
    Public Sub LoadBaseFromXml()

        DsBaseDatos.ReadXml((NombreBasePartido))

    End Sub
    ''' <summary>
    ''' Stamps the general-data row with the current GMT time and with the flag held in
    ''' bEntornoPruebas, just before each save. Every error, such as a missing DatosGenerales table,
    ''' is caught and dropped without notice, so the save that calls it goes on with the old values
    ''' in place.
    ''' </summary>
    Public Sub ActualizarFechaActualizacion()
        Try

            Dim szFecha As String
            ' GmtTime is the current time in UTC, so the stamp is the same whatever time zone the
            ' machine is set to.
            Dim Ahora As DateTime = My.Computer.Clock.GmtTime
            ' The six parts are zero-padded and joined with no separators into 14 digits, the year
            ' on four and the rest on two each; month 3 is written 03, and a time of 9:05:03 ends
            ' the stamp with 090503.
            szFecha = String.Format("{0:0000}", Ahora.Year())
            szFecha = szFecha & String.Format("{0:00}", Ahora.Month())
            szFecha = szFecha & String.Format("{0:00}", Ahora.Day())
            szFecha = szFecha & String.Format("{0:00}", Ahora.Hour())
            szFecha = szFecha & String.Format("{0:00}", Ahora.Minute())
            szFecha = szFecha & String.Format("{0:00}", Ahora.Second())
            '
            Dim wTable As DataTable
            Dim szFiltro As String
            ' A missing table yields Nothing here, and the Select below then raises a
            ' NullReferenceException, which the empty Catch absorbs.
            wTable = DsBaseDatos.Tables("DatosGenerales")
            ' Picks rows whose Jornada is 0 or more; a DBNull Jornada fails the comparison, so the
            ' row is found only once Jornada has a value, such as the 0 set by InicializarRowDS.
            szFiltro = "Jornada > -1"
            Dim wRows() As DataRow
            wRows = wTable.Select(szFiltro)
            ' Only the first match is stamped; if several general-data rows pass the filter, the
            ' others keep their old values. With no match nothing changes and no error is raised.
            If wRows.Count > 0 Then
                wRows(0).Item("FechaHoraUltimaActualizacion") = szFecha
                wRows(0).Item("bPruebas") = bEntornoPruebas
            End If

        Catch ex As Exception


        End Try
    End Sub
    ''' <summary>
    ''' Returns the bPruebas value stored in the saved match file, or 0 when it cannot be read. It
    ''' reads the file into DsBaseDatos and then removes every table, so anything the DataSet held,
    ''' unsaved changes included, is lost, and AnadirTablas has to run again before the typed tables
    ''' are used. If tables were already loaded, the file's rows are added to them and the first
    ''' match may be an in-memory row instead of the file's.
    ''' </summary>
    Public Function ComprobarSiEsDePruebas() As Integer
        Dim bDevolver As Integer
        '
        bDevolver = 0
        '
        Call RecuperarCopiaPartido()

        '
        Try

            ' The result of RecuperarCopiaPartido above is ignored; after a failed read its
            ' message has been shown, and the lookup here finds no table or no row, so the result
            ' stays 0.
            Dim wTable As DataTable
            Dim szFiltro As String
            wTable = DsBaseDatos.Tables("DatosGenerales")
            szFiltro = "Jornada > -1"
            Dim wRows() As DataRow
            ' Same filter as ActualizarFechaActualizacion, so the row read here is the one a save
            ' stamps.
            wRows = wTable.Select(szFiltro)
            If wRows.Count > 0 Then
                ' Item returns an Object that is converted to Integer on assignment: an Int32 from
                ' the typed schema and a numeric string from an inferred schema both convert,
                ' while DBNull throws and sends control to the Catch, giving 0.
                bDevolver = wRows(0).Item("bPruebas")
            End If


        Catch ex As Exception
            bDevolver = 0
        End Try

        'Linea que habrá que incluirse en todos los modelos en las funciones "CargarLicencia"...
        DsBaseDatos.Tables.Clear()


        ' The tables are already gone at this point, so the caller gets only this integer, which
        ' is whatever bPruebas held and not limited to 0 or 1.
        Return bDevolver
    End Function

End Module
