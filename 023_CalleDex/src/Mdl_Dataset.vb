' Holds the race's single in-memory DataSet and the routines that shape it, save it, load it and
' query it. One of the two table-building functions defines the schema, either motor racing or
' cycling. RecuperarCopiaPartido then fills it from the XML file named by NombreBasePartido, and
' other code edits the rows: InicializarRowDS gives new rows non-null defaults, and the Guardar*
' subs set lap counts in Pruebas. SalvarCopiaPartido first stamps the DatosGenerales row with a
' GMT timestamp and then writes everything back to the same file. ComprobarSiEsDePruebas loads the
' file only to read the test flag and then empties the DataSet, so the schema has to be built
' again afterwards. WriteToFileDataTable writes one table out as tab-separated text, and Option
' Strict Off is what lets the implicit Object-to-Integer and Integer-to-String conversions below
' compile.
Option Strict Off
Option Explicit On


Module Mdl_Dataset

    ''' <summary>
    ''' Single DataSet used by every routine here and, being Public in a Module, by the rest of the
    ''' program. It starts with no tables. Its schema comes from AnadirTablasMotor or
    ''' AnadirTablasCiclismo, or otherwise from whatever ReadXml infers from the file, and
    ''' ComprobarSiEsDePruebas removes all tables again.
    ''' </summary>
    Public DsBaseDatos As DataSet = New DataSet() ' Dataset donde estará toda la informacion

    ''' <summary>
    ''' Saves the whole DataSet to disk. The timestamp is set first so that the saved file records
    ''' the moment of this save in DatosGenerales.
    ''' </summary>
    Public Sub SalvarCopiaPartido()

        ' Guardar Fecha de la actualización
        ActualizarFechaActualizacion()

        Try
            ' WriteXml without a write mode saves row data only, with no schema, and replaces the
            ' file each time. A failure is reported but not rethrown, so the caller keeps working
            ' on the in-memory data and may have no copy on disk.
            DsBaseDatos.WriteXml(NombreBasePartido)
        Catch ex As Exception
            MsgBox("NO SE HA PODIDO SALVAR COPIA D ELA BASE DE PARTIDO. Puedes continuar la documentación pero no tienes copia de seguridad. Error: " + ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the saved race file into DsBaseDatos and returns True on success, or False after
    ''' showing the error. Call it after a table-building function so that the existing columns,
    ''' with their Int32 types, receive the values. On an empty DataSet, ReadXml infers the tables
    ''' from the file instead, and inferred columns are strings.
    ''' </summary>
    Public Function RecuperarCopiaPartido() As Boolean
        RecuperarCopiaPartido = True

        Try
            ' ReadXml appends rows to those already present. No table here defines a primary key,
            ' so loading twice without clearing leaves every row duplicated.
            DsBaseDatos.ReadXml(NombreBasePartido)
            RecuperarCopiaPartido = True
        Catch ex As Exception
            RecuperarCopiaPartido = False
            MsgBox("NO SE HA PODIDO RECUPERAR LA INFORMACION DEL PARTIDO. ERROR: " + ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

    End Function

    ''' <summary>
    ''' Defines the motor-racing schema on DsBaseDatos and returns True, or False if any Add fails.
    ''' Column names double as the XML element names in the saved file, so after a rename, values
    ''' from older files no longer land in that column. This DatosGenerales is the one that has the
    ''' FechaHoraUltimaActualizacion and bPruebas columns that the routines further down stamp and
    ''' read.
    ''' </summary>
    Public Function AnadirTablasMotor() As Boolean
        ' Carga Tablas para posteriormente crear base
        AnadirTablasMotor = True

        Try

            Dim Tabla As DataTable

            ' tabla-1 Clasificacione
            Tabla = New DataTable("Clasificacion")

            ' Type.GetType with the full type name resolves the core Int32 and String types, the
            ' same as GetType(Integer) and GetType(String). Every column in both schemas uses one
            ' of these two types, and InicializarRowDS relies on that.
            Tabla.Columns.Add("NIDJugador", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Jugador", Type.GetType("System.String"))
            Tabla.Columns.Add("Puesto", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoDif", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Diferencia", Type.GetType("System.String"))
            Tabla.Columns.Add("TextoDiferencia", Type.GetType("System.String"))
            Tabla.Columns.Add("PuestoNuevo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodigoEquipo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NombreEquipo", Type.GetType("System.String"))
            Tabla.Columns.Add("PaCoi", Type.GetType("System.String"))
            Tabla.Columns.Add("Pais", Type.GetType("System.String"))
            Tabla.Columns.Add("NEntradasBoxes", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdPrb", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdSubPrb", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TotalMilesimas", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TotalTiempo", Type.GetType("System.String"))
            Tabla.Columns.Add("Dorsal", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoNeumatico", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Var", Type.GetType("System.String"))
            Tabla.Columns.Add("Eliminado", Type.GetType("System.String"))


            ' Table names must be unique within the DataSet. Calling this function twice, or after
            ' AnadirTablasCiclismo (which also creates Clasificacion, DatosGenerales and
            ' Pelicula), makes Tables.Add throw at the first clashing name.
            DsBaseDatos.Tables.Add(Tabla)


            ' tabla-2 PILOTOS 
            Tabla = New DataTable("Pilotos")

            Tabla.Columns.Add("ID", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("CodigoEquipo", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("NombreEquipo", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NIDJugador", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Jugador", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("Vuelta", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodEstado", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Pais", Type.GetType("System.String"))
            Tabla.Columns.Add("PtoT1", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PtoT2", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PtoT3", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Apellido", Type.GetType("System.String"))
            Tabla.Columns.Add("Abreviatura", Type.GetType("System.String"))
            Tabla.Columns.Add("Dorsal", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NEntradasBoxes", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PaCoi", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)

            ' tabla-3 Datos Generales
            Tabla = New DataTable("DatosGenerales")

            ' IdDeporte is present in both DatosGenerales definitions, so it can be read whichever
            ' schema was built.
            Tabla.Columns.Add("IdDeporte", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoCompeticion", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodCompeticion", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Competicion", Type.GetType("System.String"))
            Tabla.Columns.Add("Nombre", Type.GetType("System.String"))
            Tabla.Columns.Add("Descripcion", Type.GetType("System.String"))
            Tabla.Columns.Add("NombreCarrera", Type.GetType("System.String"))
            Tabla.Columns.Add("CodCarrera", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Jornada", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodEstadio", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Estadio", Type.GetType("System.String"))
            Tabla.Columns.Add("PorcentajeOcupacion", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NumeroEspectadores", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Capacidad", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NIDDocumentador1", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Documentador1", Type.GetType("System.String"))
            Tabla.Columns.Add("Fecha", Type.GetType("System.String"))
            Tabla.Columns.Add("FechaDocumentacion", Type.GetType("System.String"))
            Tabla.Columns.Add("VersionPrograma", Type.GetType("System.String"))
            Tabla.Columns.Add("TAtmos", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Temperatura", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoPartido", Type.GetType("System.Int32"))
            Tabla.Columns.Add("UltimaJugada", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Hora", Type.GetType("System.String"))
            Tabla.Columns.Add("NVueltas", Type.GetType("System.Int32"))
            Tabla.Columns.Add("VActual", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodEstCircuito", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodigoIdioma", Type.GetType("System.String"))
            Tabla.Columns.Add("HRI", Type.GetType("System.String"))
            Tabla.Columns.Add("FinR", Type.GetType("System.Int32"))
            Tabla.Columns.Add("INC", Type.GetType("System.Int32"))
            Tabla.Columns.Add("idUnico", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Temporada", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CTVS", Type.GetType("System.String"))
            ' bPruebas receives bEntornoPruebas on each save, and ComprobarSiEsDePruebas reads it
            ' back.
            Tabla.Columns.Add("bPruebas", Type.GetType("System.Int32"))
            ' Holds the 14-digit GMT stamp that ActualizarFechaActualizacion writes on every save.
            Tabla.Columns.Add("FechaHoraUltimaActualizacion", Type.GetType("System.String"))
            Tabla.Columns.Add("idGranPremio", Type.GetType("System.String"))
            Tabla.Columns.Add("IDPAR", Type.GetType("System.Int32")) ' la carrera (IDPartido), que busca FrmEspectadores
            DsBaseDatos.Tables.Add(Tabla)

            ' ClfDaytona repeats most of the Clasificacion columns. In place of NIDJugador,
            ' Jugador, NombreEquipo and TextoDiferencia it has IdClf, nbEquipo, HoraClf and a
            ' single Pilotos text column.
            Tabla = New DataTable("ClfDaytona")

            Tabla.Columns.Add("IdClf", Type.GetType("System.Int32"))

            Tabla.Columns.Add("nbEquipo", Type.GetType("System.String"))
            Tabla.Columns.Add("Puesto", Type.GetType("System.Int32")) ' Puesto 
            Tabla.Columns.Add("TipoDif", Type.GetType("System.Int32")) 'Flechas arriba o abajo
            Tabla.Columns.Add("Diferencia", Type.GetType("System.String"))
            Tabla.Columns.Add("HoraClf", Type.GetType("System.String"))
            Tabla.Columns.Add("PuestoNuevo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodigoEquipo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Pilotos", Type.GetType("System.String"))
            Tabla.Columns.Add("PaCoi", Type.GetType("System.String"))
            Tabla.Columns.Add("Pais", Type.GetType("System.String"))
            Tabla.Columns.Add("NEntradasBoxes", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdPrb", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdSubPrb", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TotalMilesimas", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TotalTiempo", Type.GetType("System.String"))
            Tabla.Columns.Add("Dorsal", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoNeumatico", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Var", Type.GetType("System.String"))
            Tabla.Columns.Add("Eliminado", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)


            Tabla = New DataTable("Evolucion")

            Tabla.Columns.Add("NVuelta", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NIDJugador", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Jugador", Type.GetType("System.String"))
            Tabla.Columns.Add("Puesto", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoDif", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Diferencia", Type.GetType("System.String"))
            Tabla.Columns.Add("TextoDiferencia", Type.GetType("System.String"))
            Tabla.Columns.Add("CodigoEquipo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NombreEquipo", Type.GetType("System.String"))
            Tabla.Columns.Add("NEntradasBoxes", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdPrb", Type.GetType("System.Int32"))

            DsBaseDatos.Tables.Add(Tabla)

            Tabla = New DataTable("FrasesMenu")
            Tabla.Columns.Add("ID", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdDeporte", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdMenu", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdEvento", Type.GetType("System.Int32"))
            Tabla.Columns.Add("C1", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Texto", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)

            ' tabla-4 PELICULA 
            Tabla = New DataTable("Pelicula")

            ' Pelicula is built with exactly the same columns in AnadirTablasCiclismo, so code
            ' that reads or writes it works under either schema.
            Tabla.Columns.Add("ID", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Vuelta", Type.GetType("System.Int32"))
            Tabla.Columns.Add("VueltasFaltan", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IDEvento", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Eq", Type.GetType("System.String"))
            Tabla.Columns.Add("CodEq", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Jg", Type.GetType("System.String"))
            Tabla.Columns.Add("NIDJg", Type.GetType("System.Int32"))
            Tabla.Columns.Add("C1", Type.GetType("System.Int32"))
            Tabla.Columns.Add("C2", Type.GetType("System.Int32"))
            Tabla.Columns.Add("C3", Type.GetType("System.Int32"))
            Tabla.Columns.Add("C4", Type.GetType("System.Int32"))
            Tabla.Columns.Add("C5", Type.GetType("System.Int32"))
            Tabla.Columns.Add("JA1", Type.GetType("System.String"))
            Tabla.Columns.Add("NIDJA1", Type.GetType("System.Int32"))
            Tabla.Columns.Add("EqA1", Type.GetType("System.String"))
            Tabla.Columns.Add("CodEqA1", Type.GetType("System.Int32"))
            Tabla.Columns.Add("JA2", Type.GetType("System.String"))
            Tabla.Columns.Add("NIDJA2", Type.GetType("System.Int32"))
            Tabla.Columns.Add("EqA2", Type.GetType("System.String"))
            Tabla.Columns.Add("CodEqA2", Type.GetType("System.Int32"))
            Tabla.Columns.Add("JA3", Type.GetType("System.String"))
            Tabla.Columns.Add("NIDJA3", Type.GetType("System.Int32"))
            Tabla.Columns.Add("EqA3", Type.GetType("System.String"))
            Tabla.Columns.Add("CodEqA3", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Comentario", Type.GetType("System.String"))
            Tabla.Columns.Add("CodigoIdioma", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IdPrueba", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32"))
            Tabla.Columns.Add("idMySql", Type.GetType("System.Int32"))
            Tabla.Columns.Add("UTC", Type.GetType("System.String"))
            Tabla.Columns.Add("UTCOffset", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)

            ' tabla-5 PRUEBAS
            Tabla = New DataTable("Pruebas")

            ' Pruebas exists only in the motor schema. GuardarVueltasTotales and
            ' GuardarVueltaActual look rows up here by PrbIdClf, and GetIdPruebaClasificacion
            ' looks them up by IdPrb.
            Tabla.Columns.Add("IdPrb", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Orden", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Prueba", Type.GetType("System.String"))
            Tabla.Columns.Add("Estado", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Fecha", Type.GetType("System.String"))
            Tabla.Columns.Add("Hora", Type.GetType("System.String"))
            Tabla.Columns.Add("PrbIdClf", Type.GetType("System.Int32"))
            Tabla.Columns.Add("HRI1", Type.GetType("System.String"))
            Tabla.Columns.Add("HF1", Type.GetType("System.String"))
            Tabla.Columns.Add("HRI2", Type.GetType("System.String"))
            Tabla.Columns.Add("HF2", Type.GetType("System.String"))
            Tabla.Columns.Add("HRI3", Type.GetType("System.String"))
            Tabla.Columns.Add("HF3", Type.GetType("System.String"))
            Tabla.Columns.Add("VueltaActual", Type.GetType("System.Int32"))
            Tabla.Columns.Add("VueltasTotales", Type.GetType("System.Int32"))


            DsBaseDatos.Tables.Add(Tabla)

            Tabla = New DataTable("TextosNarracion")

            Tabla.Columns.Add("IDIdioma", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IDTexto", Type.GetType("System.String"))
            Tabla.Columns.Add("Texto", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)

            ' Tabla Clasificacion General de carrera
            Tabla = New DataTable("ClasificacionGeneral")

            Tabla.Columns.Add("idJugador", Type.GetType("System.Int32"))
            Tabla.Columns.Add("nbJugador", Type.GetType("System.String"))
            Tabla.Columns.Add("Puesto", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Puntos", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PuntosCarrera", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PuntosTotal", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Var", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PuestoNuevo", Type.GetType("System.Int32"))

            DsBaseDatos.Tables.Add(Tabla)

            Tabla = New DataTable("ClasificacionGeneralMarcas")

            Tabla.Columns.Add("idEquipo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("nbEquipo", Type.GetType("System.String"))
            Tabla.Columns.Add("Puesto", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Puntos", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PuntosCarrera", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PuntosTotal", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Var", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PuestoNuevo", Type.GetType("System.Int32"))

            DsBaseDatos.Tables.Add(Tabla)

            Tabla = New DataTable("TablaPuntosCarrera")

            ' PuntosCarrera is a String column here and in PuntosCarreraMarcas, unlike the Int32
            ' PuntosCarrera in the general classification tables, so its values need converting
            ' before any arithmetic.
            Tabla.Columns.Add("Puesto", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PuntosCarrera", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)

            Tabla = New DataTable("PuntosCarreraMarcas")

            Tabla.Columns.Add("Puesto", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PuntosCarrera", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)


        Catch ex As Exception

            ' Errors while building the tables are shown to the operator and the function returns False.
            MsgBox(ex.ToString)
            ' Tables added before the failing one stay in DsBaseDatos, so a False result can leave
            ' a partial schema behind.
            AnadirTablasMotor = False
        End Try

    End Function

    ''' <summary>
    ''' Defines the cycling schema, with the same contract as AnadirTablasMotor: True when every
    ''' table is added, False after showing the exception. Its DatosGenerales has NKm and KmActual
    ''' instead of lap counts and has neither FechaHoraUltimaActualizacion nor bPruebas, and this
    ''' schema has no Pruebas table at all.
    ''' </summary>
    Public Function AnadirTablasCiclismo() As Boolean
        ' CARGA TABLAS PARA POSTERIORMENTE CREAR BASE
        AnadirTablasCiclismo = True

        Try

            Dim Tabla As DataTable

            ' Tabla-1 Clasificacione 
            Tabla = New DataTable("Clasificacion")

            Tabla.Columns.Add("IdClf", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NIDJugador", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Nombre", Type.GetType("System.String"))
            Tabla.Columns.Add("Puesto", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoDif", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Diferencia", Type.GetType("System.String"))
            Tabla.Columns.Add("TextoDiferencia", Type.GetType("System.String"))
            Tabla.Columns.Add("PuestoNuevo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodigoEquipo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NombreEquipo", Type.GetType("System.String"))
            Tabla.Columns.Add("Pais", Type.GetType("System.String"))
            Tabla.Columns.Add("IdSubPrb", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TotalMilesimas", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TotalTiempo", Type.GetType("System.String"))
            Tabla.Columns.Add("Dorsal", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32")) ' Borrado 
            Tabla.Columns.Add("IdOri", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PaisCOI", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)

            ' Tabla-3 Datos Generales
            Tabla = New DataTable("DatosGenerales")

            Tabla.Columns.Add("IdDeporte", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoCompeticion", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodCompeticion", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Competicion", Type.GetType("System.String"))
            Tabla.Columns.Add("Nombre", Type.GetType("System.String"))
            Tabla.Columns.Add("Descripcion", Type.GetType("System.String"))
            Tabla.Columns.Add("NombreCarrera", Type.GetType("System.String"))
            Tabla.Columns.Add("CodCarrera", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Jornada", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NIDDocumentador1", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Documentador1", Type.GetType("System.String"))
            Tabla.Columns.Add("Fecha", Type.GetType("System.String"))
            Tabla.Columns.Add("FechaDocumentacion", Type.GetType("System.String"))
            Tabla.Columns.Add("VersionPrograma", Type.GetType("System.String"))
            Tabla.Columns.Add("TAtmos", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Temperatura", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoPartido", Type.GetType("System.Int32"))
            Tabla.Columns.Add("UltimaJugada", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Hora", Type.GetType("System.String"))
            Tabla.Columns.Add("NKm", Type.GetType("System.Int32"))
            Tabla.Columns.Add("KmActual", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodEstCircuito", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CodigoIdioma", Type.GetType("System.String"))
            Tabla.Columns.Add("HRI", Type.GetType("System.String"))
            Tabla.Columns.Add("TipoCarrera", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TipoEquipo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("FinR", Type.GetType("System.Int32"))
            Tabla.Columns.Add("idUnico", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Temporada", Type.GetType("System.Int32"))
            Tabla.Columns.Add("CTVS", Type.GetType("System.String"))
            Tabla.Columns.Add("idPerfil", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(Tabla)

            ' tabla-11 Corredores
            Tabla = New DataTable("Corredores")

            ' Corredores shares ID, CodigoEquipo, NombreEquipo, NIDJugador, Jugador, Borrado,
            ' Apellido, Abreviatura, Dorsal and Pais with the motor Pilotos table. It has no lap
            ' or timing columns, and it names its country-code column PaisCOI where Pilotos uses
            ' PaCoi.
            Tabla.Columns.Add("ID", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("CodigoEquipo", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("NombreEquipo", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NomCortoEquipo", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NIDJugador", Type.GetType("System.Int32")) ' Numerico      
            Tabla.Columns.Add("Jugador", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NombreCorto", Type.GetType("System.String"))
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Apellido", Type.GetType("System.String"))
            Tabla.Columns.Add("Abreviatura", Type.GetType("System.String"))
            Tabla.Columns.Add("Dorsal", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Pais", Type.GetType("System.String"))
            Tabla.Columns.Add("PaisCOI", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(Tabla)

            Tabla = New DataTable("Itos")

            Tabla.Columns.Add("ID", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Tipo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Descripcion", Type.GetType("System.String"))
            Tabla.Columns.Add("Km", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Categoria", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Altitud", Type.GetType("System.Int32"))
            DsBaseDatos.Tables.Add(Tabla)

            ' tabla-10 Lideres
            Tabla = New DataTable("Lideres")

            Tabla.Columns.Add("IDCLF", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NID", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NB", Type.GetType("System.String"))
            Tabla.Columns.Add("CodigoEquipo", Type.GetType("System.Int32"))
            Tabla.Columns.Add("NombreEquipo", Type.GetType("System.String"))
            Tabla.Columns.Add("NombreCortoEquipo", Type.GetType("System.String"))
            Tabla.Columns.Add("Pais", Type.GetType("System.String"))
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Dorsal", Type.GetType("System.Int32"))
            Tabla.Columns.Add("PaisCOI", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)

            ' tabla-11  PELICULA 
            Tabla = New DataTable("Pelicula")

            Tabla.Columns.Add("ID", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Vuelta", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("VueltasFaltan", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("IDEvento", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Eq", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("CodEq", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Jg", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NIDJg", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("C1", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("C2", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("C3", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("C4", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("C5", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("JA1", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NIDJA1", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("EqA1", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("CodEqA1", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("JA2", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NIDJA2", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("EqA2", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("CodEqA2", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("JA3", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NIDJA3", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("EqA3", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("CodEqA3", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Comentario", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("CodigoIdioma", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("IdPrueba", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("idMySql", Type.GetType("System.Int32"))
            Tabla.Columns.Add("UTC", Type.GetType("System.String"))
            Tabla.Columns.Add("UTCOffset", Type.GetType("System.String"))

            DsBaseDatos.Tables.Add(Tabla)


            ' Tabla Situacion
            Tabla = New DataTable("Situacion")
            ' Situacion and Grupos are linked only by the shared IDSituacion value. No
            ' DataRelation is defined, so finding the groups of a situation means filtering Grupos
            ' on that value.
            Tabla.Columns.Add("IDSituacion", Type.GetType("System.Int32"))
            Tabla.Columns.Add("KM", Type.GetType("System.Int32"))
            Tabla.Columns.Add("TC", Type.GetType("System.String")) ' Hora
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32")) ' Numerico
            DsBaseDatos.Tables.Add(Tabla)

            ' tabla Componentes grupos
            Tabla = New DataTable("Grupos")
            Tabla.Columns.Add("IDSituacion", Type.GetType("System.Int32"))
            Tabla.Columns.Add("IDGrupo", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("NCrr", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Diff", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("Lider", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("PPrincipal", Type.GetType("System.Int32")) ' Numerico
            ' Componentes and the other Componentes* columns are plain strings, so a group's
            ' members are packed into text rather than stored as separate rows.
            Tabla.Columns.Add("Componentes", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("ComponentesEq", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("ComponentesPa", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("ComponentesNid", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("ComponentesDo", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("ComponentesPaCOI", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("Lider2", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Lider3", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Lider5", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("Lider7", Type.GetType("System.Int32")) ' Numerico
            DsBaseDatos.Tables.Add(Tabla)

            ' tabla Equipos
            Tabla = New DataTable("Equipos")
            Tabla.Columns.Add("CodigoEquipo", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("NombreEquipo", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("NombreCortoEquipo", Type.GetType("System.String")) ' String
            Tabla.Columns.Add("Pais", Type.GetType("System.String"))
            Tabla.Columns.Add("Borrado", Type.GetType("System.Int32"))
            Tabla.Columns.Add("Dorsal", Type.GetType("System.Int32")) ' Numerico
            Tabla.Columns.Add("PaisCOI", Type.GetType("System.String")) ' String
            DsBaseDatos.Tables.Add(Tabla)


        Catch ex As Exception

            ' As in AnadirTablasMotor, tables added before the failure remain in the DataSet.
            MsgBox(ex.ToString)
            AnadirTablasCiclismo = False
        End Try

    End Function

    ''' <summary>
    ''' Writes one table of ds1 to a tab-separated text file under DiscoLocal\drasara\clf, creating
    ''' that folder when it is missing. For example, szTable "Grupos" with nbFuncion "Fin" gives
    ''' Grupos_Fin.txt in that folder. OpenMode.Output replaces any earlier file of the same name.
    ''' </summary>
    Public Sub WriteToFileDataTable(ByVal nbFuncion As String, ByVal ds1 As DataSet, ByVal szTable As String)

        ' graba informacion de los datatables
        Dim vTable As DataTable

        Dim IRows As Short
        Dim ICols As Short
        Dim sbLg As String
        Dim nbArchivo As String

        nbArchivo = DiscoLocal + "\drasara\clf\" + szTable + "_" + nbFuncion + ".txt"

        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal + "\drasara\clf") Then
            MkDir(DiscoLocal + "\drasara\clf")
        End If

        ' File number 10 is fixed, so this must not run while another FileOpen holds number 10.
        ' The open happens before the Try, so if it fails there is nothing to close and the error
        ' goes straight to the caller.
        FileOpen(10, nbArchivo, OpenMode.Output)
        Try

        ' Tables(szTable) returns Nothing for an unknown name, and the next step then throws.
        ' There is no Catch, so any error reaches the caller after the Finally block has closed
        ' the file.
        vTable = ds1.Tables(szTable)

        ' carga cabeceras
        sbLg = ""
        For ICols = 0 To (vTable.Columns.Count - 1)
            sbLg = sbLg + vTable.Columns(ICols).ColumnName + vbTab
        Next
        ' The header line is every column name followed by a tab, including the last one; data
        ' lines use the same layout.
        PrintLine(10, sbLg)

        ' Rows are sorted by Grupo and then Puesto, so the table must have both columns or Select
        ' throws. The empty filter keeps every row.
        Dim sSortedRows() As DataRow = vTable.Select("", "Grupo, Puesto")

        ' UBound of an empty array is -1, so with no rows the loop is skipped and the file holds
        ' only the header. IRows is a Short, so more than 32767 rows overflow it.
        For IRows = 0 To UBound(sSortedRows)

            sbLg = ""

            For ICols = 0 To (vTable.Columns.Count - 1)
                ' Each value goes through Trim, which under Option Strict Off turns numbers into
                ' text; for example, an Int32 7 is written as "7".
                sbLg = sbLg + Trim(sSortedRows(IRows).Item(ICols)) + vbTab
            Next

            PrintLine(10, sbLg)

        Next

        Finally
        ' Cerrar archivo
        FileClose(10)
        End Try

    End Sub

    ''' <summary>
    ''' Gives every column of wRow a non-null starting value: "" for String columns and 0 for all
    ''' others, so later reads that convert the value don't meet DBNull. It works on a detached row
    ''' from NewRow as well as on one already added to a table. For example, a new Pruebas row ends
    ''' up with IdPrb 0, Prueba "" and VueltasTotales 0.
    ''' </summary>
    Public Sub InicializarRowDS(ByVal wRow As DataRow)
        Dim icolumn As Short
        Dim tipo As Type

        For icolumn = 0 To wRow.Table.Columns.Count - 1

            tipo = wRow.Table.Columns(icolumn).DataType

            ' The comparison uses the full type name, so only System.String takes the empty-string
            ' branch; with the schemas built here, the other branch only ever meets Int32 columns.
            Select Case tipo.ToString


                Case "System.String"

                    wRow.Item(icolumn) = ""

                Case Else

                    wRow.Item(icolumn) = 0

            End Select

        Next
    End Sub

    Public Sub writeBaseToXml()
        Exit Sub
    End Sub

    Public Sub LoadBaseFromXml()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes the current GMT time as yyyyMMddHHmmss into the DatosGenerales row, and writes
    ''' bEntornoPruebas into bPruebas. Each part is zero-padded, so month 3 gives "03" and second 7
    ''' gives "07". The result is always 14 digits, and stamps can be compared correctly as plain
    ''' strings.
    ''' </summary>
    Public Sub ActualizarFechaActualizacion()

        Try

            Dim selectedRows() As DataRow

            Dim fecha As String

            ' GmtTime is UTC, so the stamp does not shift with the machine's time zone or daylight
            ' saving.
            Dim ahora As DateTime = My.Computer.Clock.GmtTime
            fecha = String.Format("{0:0000}", ahora.Year)
            fecha = fecha + String.Format("{0:00}", ahora.Month)
            fecha = fecha + String.Format("{0:00}", ahora.Day)
            fecha = fecha + String.Format("{0:00}", ahora.Hour)
            fecha = fecha + String.Format("{0:00}", ahora.Minute)
            fecha = fecha + String.Format("{0:00}", ahora.Second)

            Dim table As DataTable = DsBaseDatos.Tables("DatosGenerales")
            ' Jornada > -1 is the filter used to find the race-wide row. Only the first match is
            ' updated, and when no row matches nothing is written.
            Dim expresion As String = "Jornada > -1"

            selectedRows = table.Select(expresion)

            If selectedRows.Count > 0 Then

                ' A schema without these columns, such as the cycling one, makes this assignment
                ' throw. The empty Catch drops the error, so the save still goes ahead without a
                ' stamp or flag.
                selectedRows(0).Item("FechaHoraUltimaActualizacion") = fecha

                selectedRows(0).Item("bPruebas") = bEntornoPruebas

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reports the bPruebas flag stored in the saved race file. It loads the file through
    ''' RecuperarCopiaPartido, which shows its own message on failure, then reads the first
    ''' DatosGenerales row with Jornada &gt; -1, then removes every table from DsBaseDatos. It
    ''' returns 0 when the file can't be read, the table or row is missing, or the value can't be
    ''' converted. Because of the clear, any data in memory is discarded, and the schema must be
    ''' built again before the real load.
    ''' </summary>
    Public Function ComprobarSiEsDePruebas() As Integer

        Dim bEsDePruebas As Integer = 0
        ' Lee Archivo inicial de la base
        RecuperarCopiaPartido()

        Try

            Dim selectedRows() As DataRow
            Dim Table As DataTable = DsBaseDatos.Tables("DatosGenerales")
            Dim expresion As String = "Jornada > -1"

            selectedRows = Table.Select(expresion)

            If selectedRows.Count > 0 Then
                ' Under Option Strict Off the Object value converts implicitly to Integer, and a
                ' DBNull here throws into the Catch, which gives 0. If the file was read into an
                ' empty DataSet, the inferred column is text, and a stored "1" still converts to
                ' 1.
                bEsDePruebas = selectedRows(0).Item("bPruebas")
            End If

        Catch ex As Exception
            bEsDePruebas = 0
        End Try


        Try
            ' Tables.Clear removes the tables themselves, not just their rows, so DsBaseDatos is
            ' left with no schema.
            DsBaseDatos.Tables.Clear()
        Catch ex As Exception

        End Try

        ComprobarSiEsDePruebas = bEsDePruebas
    End Function


    ''' <summary>
    ''' Sets VueltasTotales on the Pruebas row whose PrbIdClf, not IdPrb, equals idPrb. For example,
    ''' idPrb 11 builds the filter "PrbIdClf = 11". Only the first matching row changes, and no
    ''' match changes nothing. Any error, such as a missing Pruebas table, is shown in a message box
    ''' rather than thrown.
    ''' </summary>
    Public Sub GuardarVueltasTotales(ByVal idPrb As Int32, ByVal VueltasTotales As Int32)

        Try

            Dim selectedRows() As DataRow

            Dim Table As DataTable = DsBaseDatos.Tables("Pruebas")
            ' Trim turns the Int32 into its digits as text so it can be placed in the filter
            ' expression.
            Dim expresion As String = "PrbIdClf = " + Trim(idPrb)


            selectedRows = Table.Select(expresion)

            If selectedRows.Count > 0 Then

                selectedRows(0).Item("VueltasTotales") = VueltasTotales

            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same PrbIdClf lookup as GuardarVueltasTotales but writes VueltaActual. The change
    ''' stays in memory until SalvarCopiaPartido writes the file.
    ''' </summary>
    Public Sub GuardarVueltaActual(ByVal idPrb As Int32, ByVal VueltaActual As Int32)

        Try

            Dim selectedRows() As DataRow

            Dim Table As DataTable = DsBaseDatos.Tables("Pruebas")
            Dim expresion As String = "PrbIdClf = " + Trim(idPrb)


            selectedRows = Table.Select(expresion)

            If selectedRows.Count > 0 Then

                selectedRows(0).Item("VueltaActual") = VueltaActual

            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns 11 when Pruebas has a row with IdPrb 11, and 5 otherwise. The default is set first
    ''' so that a missing table, which makes the lookup throw into the empty Catch, also yields 5.
    ''' The result depends only on whether that row exists, not on any of its values.
    ''' </summary>
    Public Function GetIdPruebaClasificacion() As Integer
        ' Devuelve el idPrb de la Clasificación de la prueba Individual
        GetIdPruebaClasificacion = 5

        Try
            Dim selectedRows() As DataRow
            Dim Table As DataTable = DsBaseDatos.Tables("Pruebas")
            Dim expresion As String = "IdPrb = 11"

            selectedRows = Table.Select(expresion)

            If selectedRows.Count > 0 Then
                ' Comprobar a qué corresponde Prueba Final
                GetIdPruebaClasificacion = 11
            End If


        Catch ex As Exception

        End Try


    End Function

End Module
