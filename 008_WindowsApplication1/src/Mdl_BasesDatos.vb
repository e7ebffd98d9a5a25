' Creates and maintains Jet database files through DAO: one file per match, files that map ids
' between idGs and idElvitra, and a file of team and competition pairs, all made through the
' shared engine in DAODBEngine_definst. CrearBaseDatos, CrearBaseCorrespondencias and
' CrearBaseCalendarioCorrespondencias create a file and leave it open in the shared
' Globales.bdPar, and each Crear* table method appends one fixed TableDef to the database it is
' given. CrearBaseSegunModelo and CheckBaseConModelo copy or extend a file's schema from a model
' file. The generic row helpers build Jet SQL by pasting caller text. The Elvitra connection
' methods share DBCon and bConnect with the rest of the program.
Imports System.Data.SqlClient
Imports ADODB

Module Mdl_BasesDatos
    ''' <summary>
    ''' Workspaces(0) of this one engine is used for every CreateDatabase call in the module, so
    ''' each file made here is created in the default workspace. Files opened for reading or
    ''' patching go through DaoBase instead.
    ''' </summary>
    Friend DAODBEngine_definst As New DAO.DBEngine

#Region " Crear Bases de datos que llevaran la informacion de los partido"

    ''' <summary>
    ''' Creates the match file NombreBD with ten tables and leaves it open in Globales.bdPar for the
    ''' caller to fill and close. Each Crear* call below appends one table. If one of them raises,
    ''' for example because a table name is already taken, the exception leaves this method and the
    ''' tables after it are never created, so the file is left partly built.
    ''' </summary>
    Public Sub CrearBaseDatos(ByVal NombreBD As String)
        Dim appInput As String
        Dim I, RecordCount, FilePosition As Integer
        Dim OldName, NewName As String

        Try
            ' dbLangSpanish sets the collating order that Jet uses to sort and compare text in
            ' this file. If CreateDatabase raises, for example because the file already exists,
            ' the method returns without creating any table.
            Globales.bdPar = DAODBEngine_definst.Workspaces(0).CreateDatabase(NombreBD, DAO.LanguageConstants.dbLangSpanish)
        Catch ex As Exception
            ' The assignment to Globales.bdPar never runs on this path, so the global keeps
            ' whatever database it held before the call.
            Exit Sub
        End Try

        ' Every call receives the same open database, and none of them reads a table made by
        ' another, so the calls can be reordered without changing the result.
        CrearDatosGenerales(Globales.bdPar)
        CrearEquipos(Globales.bdPar)
        CrearAlineacion(Globales.bdPar)
        CrearAcciones(Globales.bdPar)
        CrearPelicula(Globales.bdPar)
        CrearJugadasOnline(Globales.bdPar)

        ' Creación de las tablas de elvitra

        CrearEventosElvitra(Globales.bdPar)
        CrearGoles(Globales.bdPar)
        CrearCambios(Globales.bdPar)
        CrearTarjetas(Globales.bdPar)

    End Sub


    '*************************************************************
    ' *************************************************************

    Public Sub CrearDatosGenerales(ByVal bdTmp As DAO.Database)
        ' Builds DatosGenerales, the match header: competition, phase and round, teams and
        ' coaches, referees, stadium and crowd, clock and state, result, weather and a few codes.
        ' The table gets no index and no key. A table with this name already in bdTmp makes the
        ' final TableDefs.Append raise to the caller.
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        ' CreateTableDef only builds the definition in memory. None of the fields added below is
        ' stored in the file until bdTmp.TableDefs.Append runs at the end of the method.
        TDef = bdTmp.CreateTableDef("DatosGenerales")

        ' For numeric types DAO takes the width from the type and ignores the size argument. Every
        ' dbInteger field here therefore stores a 16-bit value from -32768 to 32767, and every
        ' dbLong field stores a 32-bit value, whatever number is passed.
        fld = TDef.CreateField("TipoCompeticion", DAO.DataTypeEnum.dbInteger, 4)
        ' dbUpdatableField marks the value as writable. Each field in these tables gets it, so
        ' later AddNew and Edit code can assign to any column.
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodCompeticion", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' AllowZeroLength lets Descripcion hold an empty string. Text fields that leave it off,
        ' such as EquipoLocal just below, reject "" with an error. InicializarRecordset writes a
        ' single space into those fields instead.
        fld = TDef.CreateField("Descripcion", DAO.DataTypeEnum.dbText, 100)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        ' A name longer than 64 characters makes the update raise rather than being cut, so
        ' callers must shorten team names before writing them.
        fld = TDef.CreateField("EquipoLocal", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' CodLocal and CodVisitante are 32-bit team codes. The Calendario table from
        ' CrearBaseCalendarioCorrespondencias has columns with the same names and the same type.
        fld = TDef.CreateField("CodLocal", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("EquipoVisitante", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodVisitante", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("EntrenadorLocal", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodEntrenadorLocal", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("EntrenadorVisitante", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodEntrenadorVisitante", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' IDPAR is a 32-bit dbLong even though 8 is passed, so it tops out at 2147483647.
        fld = TDef.CreateField("IDPAR", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' Jornada, CodFase and JornadaFase are 16-bit. Calendario also stores CodFase and Jornada
        ' with this type.
        fld = TDef.CreateField("Jornada", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodFase", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Grupo", DAO.DataTypeEnum.dbText, 10)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("JornadaFase", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Fecha is text, not a Jet date, so any ordering or comparison on it is a text comparison.
        ' For example, "10/05" sorts before "9/05".
        fld = TDef.CreateField("Fecha", DAO.DataTypeEnum.dbText, 24)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodEstadio", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Estadio", DAO.DataTypeEnum.dbText, 50)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        ' PorcentajeOcupacion, NumeroEspectadores and Capacidad are three independent columns.
        ' Nothing in this module derives one from the others, so the code that fills the row
        ' decides whether they agree.
        fld = TDef.CreateField("PorcentajeOcupacion", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumeroEspectadores", DAO.DataTypeEnum.dbLong, 6)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Capacidad", DAO.DataTypeEnum.dbLong, 6)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("IDArbitro", DAO.DataTypeEnum.dbLong, 6)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Arbitro", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        ' IDAsistente1 is dbLong, while IDAsistente2 and IDCuartoArbitro further down are
        ' dbInteger. An id of 40000 fits the first column but raises when written to either of the
        ' other two.
        fld = TDef.CreateField("IDAsistente1", DAO.DataTypeEnum.dbLong, 6)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Asistente", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("IDAsistente2", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Asistente2", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("IDCuartoArbitro", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CuartoArbitro", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        ' MinutoPartido, SegundoPartido and Parte store the clock as three separate numbers.
        ' Nothing combines them into a single time value here.
        fld = TDef.CreateField("MinutoPartido", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("SegundoPartido", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Parte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' EstadoPartido holds a state as text and CodEstadoPartido holds a number. Both columns
        ' exist, and this module does not keep them in step.
        fld = TDef.CreateField("EstadoPartido", DAO.DataTypeEnum.dbText, 24)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodEstadoPartido", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("TPosesionLocal", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("TPosesionVisitante", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("TJuegoParado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' TiempoTotal, the three TPosesion/TJuegoParado columns and NSec1Parte to NSec4Parte are
        ' all 16-bit, so any value written to them must stay at or below 32767.
        fld = TDef.CreateField("TiempoTotal", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NSec1Parte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NSec2Parte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NSec3Parte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NSec4Parte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Resultado is text here but dbInteger in JugadasOnline, so code that copies between the
        ' two tables has to convert.
        fld = TDef.CreateField("Resultado", DAO.DataTypeEnum.dbText, 24)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("ResultadoPenaltis", DAO.DataTypeEnum.dbText, 24)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Temperatura", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("TAtmos", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumeroSecuencia", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Fase", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NivelDoc", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Hora and HoraRealInicio hold up to 16 characters of text, not a time type.
        fld = TDef.CreateField("Hora", DAO.DataTypeEnum.dbText, 16)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("LocalCorto", DAO.DataTypeEnum.dbText, 16)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("VisitanteCorto", DAO.DataTypeEnum.dbText, 16)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("HoraRealInicio", DAO.DataTypeEnum.dbText, 16)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodTV", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idDeporte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' This is the single write for the whole definition. If the append fails, none of the
        ' fields above reaches the file.
        bdTmp.TableDefs.Append(TDef)


    End Sub


    '*************************************************************
    Public Sub CrearAlineacion(ByVal bdTmp As DAO.Database)
        ' Builds Alineacion, with a row per player: CodLV for the side, team, player identity,
        ' position, time columns and a long run of per-player counters. AnadirIdElvitraAFlow reads
        ' this table by CodLV, NIDJugador and idElvitra, so renaming those columns breaks that
        ' method.
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        TDef = bdTmp.CreateTableDef("Alineacion")

        ' AnadirIdElvitraAFlow copies this idElvitra into the flow tables, matching the rows on
        ' NIDJugador.
        fld = TDef.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 6)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("CodLV", DAO.DataTypeEnum.dbInteger, 4) ' 1= Local, 2= Visitante
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodigoEquipo", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NombreEquipo", DAO.DataTypeEnum.dbText, 100)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NIDJugador", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Dorsal", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Jugador", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Puesto", DAO.DataTypeEnum.dbText, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodPuesto", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("CodDemarcacion", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Portero is the only dbBoolean column created by CrearBaseDatos. A column with the same
        ' name in JugadasOnline is dbInteger, so code reading both tables cannot assume one type.
        ' InicializarRecordset sets this one to 0, which Jet stores as False.
        fld = TDef.CreateField("Portero", DAO.DataTypeEnum.dbBoolean, 1)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' Tiempo, TiempoEntra and TiempoSale are 32-bit, unlike the Num* counters, so they are not
        ' capped at 32767.
        fld = TDef.CreateField("Tiempo", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("TiempoEntra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("TiempoSale", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Demarcacion", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("PSis", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' The Num* and N* counters are 16-bit despite the 8 passed, so each one holds at most
        ' 32767. IncrementarColTabla updates columns like these, and when a sum goes past that
        ' range it logs the error instead of raising.
        fld = TDef.CreateField("NumGolesAFavor", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumGolesEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRemates", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesFuera", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesPoste", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesPorteria", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesOtroResultado", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumAsistencias", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumAsistenciasGol", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumFaltasEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumFaltasAFavor", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumFueraJuegoEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumBalonesRecuperados", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumBalonesPerdidos", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumTarjetasAmarillas", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumTarjetasRojas", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumIntervencionesPortero", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumParadas", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumCentrosArea", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumJugadasArea", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumPases", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumPasesOK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumDesp", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRegatesInt", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRegatesOK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRegateadoInt", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRegateadoSi", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumSFC", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumSFL", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumSV", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumSM", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPPR", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumPPROK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPPF", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPPFOK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPAB", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPABOK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumVNoRG", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NPCP", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NPCC", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NCAI", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NCAD", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NCAC", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        bdTmp.TableDefs.Append(TDef)

    End Sub

    '*************************************************************
    Public Sub CrearEquipos(ByVal bdTmp As DAO.Database)
        ' Builds Equipos, with rows told apart by CodLV and team-level counters that use the same
        ' names as the per-player ones in Alineacion, plus penalties, corners, offsides for,
        ' substitutions and possession. No idElvitra column is made here; AnadirIdElvitraAFlow
        ' appends one the first time it runs on the file.
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        TDef = bdTmp.CreateTableDef("Equipos")

        fld = TDef.CreateField("CodLV", DAO.DataTypeEnum.dbInteger, 4) ' 1= Local, 2= Visitante
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NIDEquipo", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Nombre allows 100 characters and NombreEquipo 64. Both accept an empty string.
        fld = TDef.CreateField("Nombre", DAO.DataTypeEnum.dbText, 100)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NombreEquipo", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("AliC", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' NumPosesiones and NumJugadas are team-only counters with no matching column in
        ' Alineacion.
        fld = TDef.CreateField("NumPosesiones", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumJugadas", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumGolesAFavor", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumGolesEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesAFavor", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesFuera", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesPoste", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesPorteria", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRematesOtroResultado", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumAsistencias", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumAsistenciasGol", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumPenaltyEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumPenaltyAFavor", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumFaltasEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumFaltasAFavor", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumCornersEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumCornersAFavor", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumFueraJuegoEnContra", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumFueraJuegoAFavor", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumBalonesRecuperados", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumBalonesPerdidos", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumTarjetasAmarillas", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumTarjetasRojas", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumIntervencionesPortero", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumCambios", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumParadas", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumCentrosArea", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumJugadasArea", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumPases", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumPasesOK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumDesp", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumRegatesInt", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRegatesOK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRegateadoInt", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumRegateadoSi", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' TPosesion is one 16-bit value per team row. DatosGenerales also keeps TPosesionLocal and
        ' TPosesionVisitante, and nothing in this module copies one into the other.
        fld = TDef.CreateField("TPosesion", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("C1", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("C2", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("C3", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Sis", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CEqui", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumSFC", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumSFL", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumSV", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumSM", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPPR", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NumPPROK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPPF", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPPFOK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPAB", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumPABOK", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NumVNoRG", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NPCP", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NPCC", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NCAI", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NCAD", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NCAC", DAO.DataTypeEnum.dbInteger, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        bdTmp.TableDefs.Append(TDef)
    End Sub

    '*************************************************************
    Public Sub CrearPelicula(ByVal bdTmp As DAO.Database)

        ' Builds Pelicula, rows holding a half, minute and second, team and player, pitch
        ' coordinates, three code columns and up to two auxiliary players each tagged with a side
        ' in JA1 and JA2. No index or primary key is created, so ID is a counter but not a
        ' declared key.
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field
        Dim ind As DAO.Index

        TDef = bdTmp.CreateTableDef("Pelicula")

        ' dbAutoIncrField makes ID an AutoNumber that Jet fills on insert. Adding the two flags
        ' equals combining them, because they are separate bits. InicializarRecordset skips a
        ' field named exactly ID, so it never writes this value.
        fld = TDef.CreateField("ID", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField + DAO.FieldAttributeEnum.dbFixedField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Parte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Minuto", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Segundo", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' IDJugada and IDEvento are 16-bit here, but Acciones.IDJugada is dbLong, so a value above
        ' 32767 fits only in Acciones.
        fld = TDef.CreateField("IDJugada", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("IDEvento", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Equipo", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("CE", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Jugador", DAO.DataTypeEnum.dbText, 64)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("JUG", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("IDJUG", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Importancia", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CoordenadaX", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CoordenadaY", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Codigo1", DAO.DataTypeEnum.dbInteger, 4) ' EventMsgSeq
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Codigo2", DAO.DataTypeEnum.dbInteger, 4) ' EventMsgEvent
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Codigo3", DAO.DataTypeEnum.dbInteger, 4) ' SubEvent (puede ser nulo
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("JugadorAuxiliar1", DAO.DataTypeEnum.dbText, 100) ' Cadena
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("JA1", DAO.DataTypeEnum.dbInteger, 4) ' 1= Local, 2= Visitante
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("IDJA1", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("JugadorAuxiliar2", DAO.DataTypeEnum.dbText, 100) ' Cadena
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("JA2", DAO.DataTypeEnum.dbInteger, 4) ' 1= Local, 2= Visitante
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("IDJA2", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Zona", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("CXAsist", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CYAsist", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Borrado is a number, not a Boolean. The same column in EventosElvitra, Gol, Cambios and
        ' Tarjetas also starts at 0 through InicializarRecordset.
        fld = TDef.CreateField("Borrado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("PX", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("PY", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' A memo field holds long text and is not limited by the 100 passed. Its AllowZeroLength
        ' lets InicializarRecordset set it to "".
        fld = TDef.CreateField("Comentario", DAO.DataTypeEnum.dbMemo, 100)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        bdTmp.TableDefs.Append(TDef)

    End Sub

    '*************************************************************
    Public Sub CrearJugadasOnline(ByVal bdTmp As DAO.Database)
        ' Builds JugadasOnline, with a team code, half, minute and second, ICX/ICY/IDir values,
        ' start and duration codes, first and last player, finishing team, a numeric result, and
        ' participant and action counts with EP and EC variants.
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field


        TDef = bdTmp.CreateTableDef("JugadasOnline")

        ' The same AutoNumber pattern as Pelicula.ID: Jet numbers each inserted row, and no index
        ' is built on it.
        fld = TDef.CreateField("ID", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField + DAO.FieldAttributeEnum.dbFixedField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodigoEquipo", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Parte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Minuto", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Segundo", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("ICX", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("ICY", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("IDir", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Here Portero is a 16-bit number, not a Boolean as in Alineacion.
        fld = TDef.CreateField("Portero", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodInicio", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("TiempoDuracion", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("JugadorInicial", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("JugadorFinal", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("JugadorFinalEP", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodigoEquipoFinaliza", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Resultado is a number in this table, while DatosGenerales stores a text Resultado of up
        ' to 24 characters.
        fld = TDef.CreateField("Resultado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NJugParticipan", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NJugParticipanEP", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NJugParticipanEC", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NAcciones", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NAccionesEP", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("NAccionesEC", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        bdTmp.TableDefs.Append(TDef)
    End Sub

    '*************************************************************
    Public Sub CrearAcciones(ByVal bdTmp As DAO.Database)
        ' Builds Acciones, rows carrying IDJugada, UltimaAccion and NOrden, a team code and a set
        ' of short-named numeric columns, with a second group for a pass added at the end.
        ' TieneAcciones only checks whether this table has any row.
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        TDef = bdTmp.CreateTableDef("Acciones")

        fld = TDef.CreateField("ID", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField + DAO.FieldAttributeEnum.dbFixedField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("IDJugada", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("UltimaAccion", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NOrden", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' CodEq is dbLong here. CodEqP below and CodEq in Gol, Cambios and Tarjetas are 16-bit and
        ' capped at 32767.
        fld = TDef.CreateField("CodEq", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Dor", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Acc", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Cc", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Res", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Cx", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Cy", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Dir", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Ubi", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("RDir", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Rx", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Ry", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Zp", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Fl", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("A1", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("A2", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' campos para almacenar el pase 4/3/P
        fld = TDef.CreateField("CodEqP", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CPs", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Px", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Py", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        bdTmp.TableDefs.Append(TDef)

    End Sub


    '*************************************************************
    Public Sub CrearEventosElvitra(ByVal bdTmp As DAO.Database)
        ' Builds EventosElvitra, event rows under snake_case column names (event, type, outcome,
        ' period and time, shirt, player and team ids, start and end coordinates, assist), plus
        ' the local Procesado and Borrado columns. No column is an AutoNumber, so id holds
        ' whatever the loading code writes.
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field
        Dim ind As DAO.Index

        TDef = bdTmp.CreateTableDef("EventosElvitra")

        fld = TDef.CreateField("id", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("event_id", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("event_type_id", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("outcome", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("period_id", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("period_minute", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("period_second", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("shirt_number", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' player_id, team_id and assist are 32-bit. As with every numeric field, the 8 passed has
        ' no effect.
        fld = TDef.CreateField("player_id", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("team_id", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("x", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("y", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("end_x", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("end_y", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' last_modified is text of up to 32 characters rather than a date, so sorting or comparing
        ' it works on the characters.
        fld = TDef.CreateField("last_modified", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("z", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("end_z", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("assist", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("assist_intentional", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("c1", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("c2", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("c3", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' players_caught and players_caught_shirt_number each take at most 128 characters, and a
        ' longer string raises on update.
        fld = TDef.CreateField("players_caught", DAO.DataTypeEnum.dbText, 128)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("players_caught_shirt_number", DAO.DataTypeEnum.dbText, 128)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        ' Procesado and Borrado are 16-bit numbers, and InicializarRecordset starts both at 0 on a
        ' new row.
        fld = TDef.CreateField("Procesado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Borrado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        bdTmp.TableDefs.Append(TDef)
    End Sub

    ''' <summary>
    ''' Creates a mapping file in Globales.bdPar with five tables: Entrenadores, Jugadores, Equipos,
    ''' Arbitros and Estadios. Each table pairs an idGs with an idElvitra. There is no key or index, so
    ''' duplicate pairs are accepted and every lookup scans the whole table.
    ''' </summary>
    Public Sub CrearBaseCorrespondencias(ByVal NombreBD As String)
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        ' Globales.bdPar is replaced here, as in CrearBaseDatos and
        ' CrearBaseCalendarioCorrespondencias. Whichever of the three last succeeded owns the
        ' global, and a file opened through it before can no longer be reached that way.
        Try
            Globales.bdPar = DAODBEngine_definst.Workspaces(0).CreateDatabase(NombreBD, DAO.LanguageConstants.dbLangSpanish)
        Catch ex As Exception
            ' CreateDatabase raised, so Globales.bdPar still points at its previous database and
            ' no table is made.
            Exit Sub
        End Try

        ' Create a table definition.
        TDef = Globales.bdPar.CreateTableDef("Entrenadores")


        fld = TDef.CreateField("idGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' Add the table definition to the database.
        Globales.bdPar.TableDefs.Append(TDef)

        ' Create a table definition.
        TDef = Globales.bdPar.CreateTableDef("Jugadores")

        fld = TDef.CreateField("idGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        Globales.bdPar.TableDefs.Append(TDef)


        ' Create a table definition.
        TDef = Globales.bdPar.CreateTableDef("Equipos")

        fld = TDef.CreateField("idGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        Globales.bdPar.TableDefs.Append(TDef)


        ' Create a table definition.
        TDef = Globales.bdPar.CreateTableDef("Arbitros")

        fld = TDef.CreateField("idGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        Globales.bdPar.TableDefs.Append(TDef)

        ' Create a table definition.
        TDef = Globales.bdPar.CreateTableDef("Estadios")

        fld = TDef.CreateField("idGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        Globales.bdPar.TableDefs.Append(TDef)

    End Sub

    ''' <summary>
    ''' Gives every field of the current row of rsTmp a starting value, so that rows added with
    ''' AddNew do not carry Nulls into the counters. Text and memo fields get "" or, where empty
    ''' strings are refused, a single space, and other fields get 0. rsTmp must already be in AddNew
    ''' or Edit mode, because DAO rejects field assignments otherwise. The caller still has to call
    ''' Update.
    ''' </summary>
    Public Sub InicializarRecordset(ByVal rsTmp As DAO.Recordset)
        Dim iCol As Short
        Dim sNombreCol As String

        For iCol = 0 To rsTmp.Fields.Count - 1

            If rsTmp.Fields(iCol).Type = DAO.DataTypeEnum.dbMemo Or rsTmp.Fields(iCol).Type = DAO.DataTypeEnum.dbText Then

                ' For example, on a new DatosGenerales row, Descripcion becomes "" and EquipoLocal
                ' becomes " ", because EquipoLocal was created without AllowZeroLength.
                If rsTmp.Fields(iCol).AllowZeroLength Then
                    rsTmp.Fields(iCol).Value = ""
                Else
                    rsTmp.Fields(iCol).Value = " "
                End If

            Else
                sNombreCol = rsTmp.Fields(iCol).Name

                ' The numeric branch skips the AutoNumber ID and any name starting with s_, Gen_
                ' or Aen_. For example, a field s_Total keeps Null on a new row, while Dorsal
                ' becomes 0 and the Boolean Portero becomes False. Date fields also land here and
                ' get 0.
                If rsTmp.Fields(iCol).Name <> "ID" And Mid(rsTmp.Fields(iCol).Name, 1, 2) <> "s_" And Mid(rsTmp.Fields(iCol).Name, 1, 4) <> "Gen_" And Mid(rsTmp.Fields(iCol).Name, 1, 4) <> "Aen_" Then
                    rsTmp.Fields(iCol).Value = 0
                End If
            End If
        Next iCol

    End Sub

    ''' <summary>
    ''' The table is named Gol, not Goles, and queries must use that name. Each row pairs the source
    ''' columns EventNumber, Period, PlayerRef, Time and Type with local columns for player, half,
    ''' minute, side, team and kind, plus the Borrado, Corregido and Enviado markers.
    ''' </summary>
    Public Sub CrearGoles(ByVal bdTmp As DAO.Database)
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        TDef = bdTmp.CreateTableDef("Gol")

        fld = TDef.CreateField("EventNumber", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Period is text in Gol and Tarjetas but a 16-bit number in Cambios, so code that writes
        ' one period value to all three tables must convert it.
        fld = TDef.CreateField("Period", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("PlayerRef", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Time", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Type", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        ' NidGs is text here but dbLong in Tarjetas. This field also lacks AllowZeroLength, so
        ' assigning "" raises, and InicializarRecordset puts a space in it.
        fld = TDef.CreateField("NidGs", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Dor", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Parte", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Min", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodLV", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodEq", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Tipo", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Borrado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Corregido", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Enviado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        bdTmp.TableDefs.Append(TDef)
    End Sub

    ''' <summary>
    ''' Builds Cambios with two pairs of player ids for each change, SubOff/SubOn and
    ''' GsSubOff/GsSubOn, plus period, time, side, team and the Borrado, Corregido and Actualizado
    ''' markers.
    ''' </summary>
    Public Sub CrearCambios(ByVal bdTmp As DAO.Database)
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        TDef = bdTmp.CreateTableDef("Cambios")

        fld = TDef.CreateField("EventNumber", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Period", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Time", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' The four player-id columns are 32-bit, while CodLV and CodEq are 16-bit.
        fld = TDef.CreateField("SubOff", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("SubOn", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("GsSubOff", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("GsSubOn", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodLV", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodEq", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Borrado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Corregido", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Actualizado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        bdTmp.TableDefs.Append(TDef)
    End Sub
    ''' <summary>
    ''' Builds Tarjetas with Card, CardType and Period as text, Time and Color as numbers, the
    ''' player as PlayerRef and NidGs, side, team and the same three markers as Cambios.
    ''' </summary>
    Public Sub CrearTarjetas(ByVal bdTmp As DAO.Database)
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        TDef = bdTmp.CreateTableDef("Tarjetas")

        fld = TDef.CreateField("EventNumber", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Card", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CardType", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Period", DAO.DataTypeEnum.dbText, 32)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Time", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Color", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("PlayerRef", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("NidGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodLV", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodEq", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("Borrado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Corregido", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Actualizado", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        bdTmp.TableDefs.Append(TDef)
    End Sub

    ''' <summary>
    ''' Adds a Competiciones table to the already open Globales.bdOPGS, pairing a competition name
    ''' and Season with its idGs and idElvitra. No file is created, so bdOPGS must be open before
    ''' the call. If Competiciones already exists, the final Append raises to the caller.
    ''' </summary>
    Public Sub CrearTablasCorrespondencias()
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field


        ' Create a table definition.
        TDef = Globales.bdOPGS.CreateTableDef("Competiciones")

        fld = TDef.CreateField("Competicion", DAO.DataTypeEnum.dbText, 128)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        fld.AllowZeroLength = True
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        ' Season is a 32-bit number, so a season stored as a single number fits without
        ' conversion.
        fld = TDef.CreateField("Season", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        ' Add the table definition to the database.
        Globales.bdOPGS.TableDefs.Append(TDef)

    End Sub

    ''' <summary>
    ''' Creates szBaseNueva as an empty copy of the table structure of szBaseModelo: the same table
    ''' and field names, types, sizes and attributes, but no rows and no indexes. Both files are
    ''' handled through separate DaoBase objects and closed at the end.
    ''' </summary>
    Public Sub CrearBaseSegunModelo(ByVal szBaseModelo As String, ByVal szBaseNueva As String)
        Dim DaoModelo As DaoBase
        Dim DaoNuevo As DaoBase
        Dim dbModelo As DAO.Database
        Dim dbNueva As DAO.Database
        Dim tdfModeloNueva As DAO.TableDef
        Dim fldModelo As DAO.Field
        Dim fldNueva As DAO.Field
        Dim tdfModelo As DAO.TableDef
        Dim szTable As String

        ' Comprobamos que existe la base
        If My.Computer.FileSystem.FileExists(szBaseModelo) = True Then

            ' The method acts only when the model exists and the target does not, so an existing
            ' file at szBaseNueva is left untouched and no error is raised.
            If My.Computer.FileSystem.FileExists(szBaseNueva) = False Then

                ' Creamos el objeto DaoBase para abrir la base de partidos modelo
                DaoModelo = New DaoBase()

                ' Abrimos la base de partidos con el objeto Dao
                dbModelo = DaoModelo.OpenDatabase(szBaseModelo)

                ' Creamos el objeto DaoBase para la base nueva
                DaoNuevo = New DaoBase()

                ' Creamos una base vacía
                dbNueva = DaoNuevo.CreateDatabase(szBaseNueva)

                ' Recorremos la base de datos de origen
                For Each tdfModelo In dbModelo.TableDefs

                    szTable = tdfModelo.Name

                    ' Any name containing SYS in any letter case is skipped, which leaves out
                    ' Jet's MSys system tables. MSysObjects becomes MSYSOBJECTS and is skipped,
                    ' and so would a user table named Datasys.
                    If InStr(UCase(szTable), "SYS") = 0 Then
                        ' Creamos una tabla nueva
                        tdfModeloNueva = dbNueva.CreateTableDef(tdfModelo.Name)

                        ' Le creamos los campos que tiene la tabla de origen
                        For Each fldModelo In tdfModelo.Fields()
                            fldNueva = tdfModeloNueva.CreateField(fldModelo.Name, fldModelo.Type, fldModelo.Size)

                            ' Attributes are copied as they are, so an AutoNumber field in the
                            ' model is an AutoNumber in the copy.
                            fldNueva.Attributes = fldModelo.Attributes
                            ' Text and memo fields in the copy accept empty strings whatever the
                            ' model says. DatosGenerales.EquipoLocal refuses "" in a file from
                            ' CrearBaseDatos but accepts it in a copy made here, and
                            ' InicializarRecordset then writes "" instead of " ".
                            If fldModelo.Type = DAO.DataTypeEnum.dbText Or fldModelo.Type = DAO.DataTypeEnum.dbMemo Then
                                fldNueva.AllowZeroLength = True
                            End If

                            tdfModeloNueva.Fields.Append(fldNueva)

                        Next fldModelo

                        ' The table reaches dbNueva only here, after all of its fields have been
                        ' defined in memory.
                        dbNueva.TableDefs.Append(tdfModeloNueva)
                    End If
                Next tdfModelo


                DaoNuevo.CloseDatabase(dbNueva)
                DaoNuevo = Nothing

                DaoModelo.CloseDatabase(dbModelo)
                DaoModelo = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Empties every table of bdTmp whose name does not contain SYS, one row at a time through a
    ''' dynaset, and keeps the table structure. bdTmp stays open and remains the caller's.
    ''' </summary>
    Public Sub VaciarTablasDeUnaBase(ByVal bdTmp As DAO.Database)
        Dim tdfTmp As DAO.TableDef
        Dim rsTmp As DAO.Recordset
        Dim szTable As String
        Dim stSelect As String


        For Each tdfTmp In bdTmp.TableDefs
            szTable = tdfTmp.Name
            If InStr(UCase(szTable), "SYS") = 0 Then

                tdfTmp = bdTmp.CreateTableDef(tdfTmp.Name)
                ' The table name is pasted without brackets. A name with a space or a reserved
                ' word makes OpenRecordset raise, and the error leaves the loop with the earlier
                ' tables already emptied.
                stSelect = "SELECT * FROM " & szTable

                'Open a recordset
                rsTmp = bdTmp.OpenRecordset(stSelect, DAO.RecordsetTypeEnum.dbOpenDynaset)

                'Loop through the recordset, deleting each record.
                Do While Not rsTmp.EOF
                    ' After Delete the cursor still sits on the removed row, so MoveNext is what
                    ' advances it. Without it, the next pass would Delete a row that is already
                    ' deleted, and DAO raises on that.
                    rsTmp.Delete()
                    rsTmp.MoveNext()
                Loop

                ' Close recordset.
                rsTmp.Close()

            End If
        Next

    End Sub


#End Region

    ''' <summary>
    ''' Creates a file with one Calendario table that pairs competition ids (IdCompGs,
    ''' IdCompElvitra) and match ids (idPartidoGs, idPartidoElvitra) next to each match's CodFase,
    ''' Jornada, CodLocal and CodVisitante. Like CrearBaseDatos, it leaves the new file open in
    ''' Globales.bdPar.
    ''' </summary>
    Public Sub CrearBaseCalendarioCorrespondencias(ByVal NombreBD As String)
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field

        Try
            Globales.bdPar = DAODBEngine_definst.Workspaces(0).CreateDatabase(NombreBD, DAO.LanguageConstants.dbLangSpanish)
        Catch ex As Exception
            ' Globales.bdPar keeps its earlier database here, because the assignment did not run.
            Exit Sub
        End Try


        TDef = Globales.bdPar.CreateTableDef("Calendario")

        fld = TDef.CreateField("IdCompGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("IdCompElvitra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idPartidoElvitra", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("idPartidoGs", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodFase", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("Jornada", DAO.DataTypeEnum.dbInteger, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        fld = TDef.CreateField("CodLocal", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("CodVisitante", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        Globales.bdPar.TableDefs.Append(TDef)

    End Sub

    ''' <summary>
    ''' Appends a plain listing of the tables and fields of szBaseModelo to a fixed log file, one
    ''' tab-separated line per field with a rough type word. Each run appends, so repeated runs add
    ''' to the same file. The content is text regardless of the file's extension.
    ''' </summary>
    Public Sub ListarColumnaDeUnabase(ByVal szBaseModelo As String)
        Dim DaoModelo As DaoBase
        Dim dbModelo As DAO.Database
        Dim fldModelo As DAO.Field
        Dim szTextoColumna As String
        Dim szFileNameLog As String
        Dim szTable As String
        Dim tdfModeloNueva As DAO.TableDef
        Dim tdfModelo As DAO.TableDef


        ' The path is fixed, and its folder must already exist, because FileOpen in Append mode
        ' creates the file but not missing folders.
        szFileNameLog = "c:\drasara\doc\ListadoBase.xls"

        ' Comprobamos que existe la base
        If My.Computer.FileSystem.FileExists(szBaseModelo) = True Then
            ' Creamos el objeto DaoBase para abrir la base de partidos modelo
            DaoModelo = New DaoBase()

            ' Abrimos la base de partidos con el objeto Dao
            dbModelo = DaoModelo.OpenDatabase(szBaseModelo)

            ' File number 1 is hard-coded, so no other code may hold number 1 open while this
            ' listing runs.
            FileOpen(1, szFileNameLog, OpenMode.Append)

            ' Recorremos la base de datos de origen
            For Each tdfModelo In dbModelo.TableDefs

                szTable = tdfModelo.Name
                ' The same SYS filter as CrearBaseSegunModelo, so the listing and a copied schema
                ' cover the same tables.
                If InStr(UCase(szTable), "SYS") = 0 Then

                    PrintLine(1, " ")
                    PrintLine(1, " ")
                    PrintLine(1, " ")
                    PrintLine(1, szTable)
                    PrintLine(1, " ")


                    ' Creamos una tabla nueva
                    tdfModeloNueva = dbModelo.CreateTableDef(tdfModelo.Name)


                    ' Le creamos los campos que tiene la tabla de origen
                    For Each fldModelo In tdfModelo.Fields()

                        ' A field line is the name, a tab, then Texto for text and memo, Boolean
                        ' for dbBoolean, or Númerico for every other type, dates included. For
                        ' example, Alineacion.Dorsal produces Dorsal, a tab and Númerico.
                        szTextoColumna = fldModelo.Name & Chr(9)
                        Select Case fldModelo.Type
                            Case DAO.DataTypeEnum.dbText, DAO.DataTypeEnum.dbMemo
                                szTextoColumna = szTextoColumna & "Texto"
                            Case DAO.DataTypeEnum.dbBoolean
                                szTextoColumna = szTextoColumna & "Boolean"
                            Case Else
                                szTextoColumna = szTextoColumna & "Númerico"
                        End Select

                        PrintLine(1, szTextoColumna)


                    Next fldModelo


                End If

            Next tdfModelo

            DaoModelo.CloseDatabase(dbModelo)
            DaoModelo = Nothing


        End If

        FileClose(1)

    End Sub


#Region "Reparar base de datos"
    ''' <summary>
    ''' Compacts the Jet file szBase by writing a compacted copy to a temporary file under
    ''' DiscoBase, then copying it back over szBase and deleting the temporary file. szBase must not
    ''' be open anywhere during the call, because Jet compaction needs sole access. If compaction
    ''' fails, the failure is logged and szBase is left as it was.
    ''' </summary>
    Public Sub repdatabase(ByVal szBase As String)

        ' Set up the objects 
        Dim jrNet As New JRO.JetEngine

        ' Set up the data object references.
        Dim strPassword As String    ' DataObjects
        Dim szBaseTemporal As String
        Dim szBaseFinal As String


        ' Set the variables to the required values, you can change these to suit your own apps 
        strPassword = ""

        szBaseFinal = szBase
        szBaseTemporal = DiscoBase & "\drasara\log\BaseTemporal.mdb"

        ' CompactDatabase fails when its destination already exists, so a temporary file left by
        ' an earlier run is removed first. Len of Dir's result is nonzero only when the file is
        ' found.
        If Len(Dir(szBaseTemporal, FileAttribute.Normal)) Then
            Kill(szBaseTemporal)
        End If

        Try

            ' set the text for the data connection before compacting (also used as the source copy file and used to set the replication path) 
            With jrNet
                ' Source and destination are each given as an OLE DB connection string with the
                ' same password setting, so the compacted copy keeps the password of the source.
                .CompactDatabase("Data Source=" & szBaseFinal & ";Jet OLEDB:Database Password=" & strPassword _
                    & ";", "Data Source=" & szBaseTemporal & ";Jet OLEDB:Database Password=" & strPassword _
                    & "")
            End With

            ' Errors from copying back or deleting are dropped without a log entry. If the copy
            ' failed, szBase keeps its uncompacted content, and a leftover temporary file is
            ' removed at the start of the next run.
            Try
                My.Computer.FileSystem.CopyFile(szBaseTemporal, szBaseFinal, True)

                My.Computer.FileSystem.DeleteFile(szBaseTemporal)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            WriteLog(szBase & ": No se ha podido hacer copia del partido. No se compacta", 1)
        End Try

        jrNet = Nothing

    End Sub
#End Region


#Region "Conectar/desconectar Base Elvitra"



    ''' <summary>
    ''' Reads host, database, user, password and port from the first row of ServidorMySql in bdOPGS,
    ''' trims each value, builds a MySQLDriverCS connection string and opens it into the shared
    ''' DBCon. The function returns whether it opened, and bConnect holds the same result for other
    ''' code.
    ''' </summary>
    Public Function ConnectToElvitraServer() As Boolean
        Dim DaoTmp As DaoBase
        Dim dbElvitra As DAO.Database
        Dim SQL As String
        Dim rs As DAO.Recordset

        SQL = "SELECT * FROM ServidorMySql"

        rs = bdOPGS.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rs.EOF = False Then

            ' bConnect is reset only when a settings row exists. With an empty ServidorMySql
            ' table, no connection is tried, and the function returns the bConnect value left by
            ' the previous attempt.
            bConnect = False

            DBCon = New MySQLDriverCS.MySQLConnection(New MySQLDriverCS.MySQLConnectionString( _
                Trim(rs.Fields("host").Value), Trim(rs.Fields("database").Value), Trim(rs.Fields("user").Value), _
                Trim(rs.Fields("password").Value), Trim(rs.Fields("port").Value)).AsString)
            Try

                ' A MySQLException shows its message in a box and Exit Function returns False,
                ' because the function result was never set. Other exception types are not caught
                ' here and reach the caller.
                DBCon.Open()
                bConnect = True
            Catch ex As MySQLDriverCS.MySQLException
                MsgBox(ex.Message.ToString, MsgBoxStyle.Critical)
                Exit Function
            End Try


        End If
        rs.Close()

        ConnectToElvitraServer = bConnect

    End Function


    ''' <summary>
    ''' Opens DBCon from the settings held in StrServidorBDActivo rather than from a table, and
    ''' returns True when the connection opens. A MySQLException is written to the log with host,
    ''' user, database, port and the driver's error text, with no message box, and the function
    ''' returns False.
    ''' </summary>
    Public Function AbrirBaseElvitra() As Boolean
        Dim szExcepcion As String

        bConnect = False

        DBCon = New MySQLDriverCS.MySQLConnection(New MySQLDriverCS.MySQLConnectionString( _
                    Trim(StrServidorBDActivo.host), Trim(StrServidorBDActivo.database), Trim(StrServidorBDActivo.user), _
                    Trim(StrServidorBDActivo.password), Trim(StrServidorBDActivo.port)).AsString)

        Try
            DBCon.Open()
            bConnect = True

        Catch ex As MySQLDriverCS.MySQLException
            ' The detail lines after the first are indented with two tabs so that the whole entry
            ' reads as one block in the log.
            szExcepcion = "Error Opening database connection: Host: " & Trim(StrServidorBDActivo.host) & vbNewLine
            szExcepcion = szExcepcion & Chr(9) & Chr(9) & "user: " & Trim(StrServidorBDActivo.user) & vbNewLine
            szExcepcion = szExcepcion & Chr(9) & Chr(9) & "database: " & Trim(StrServidorBDActivo.database) & vbNewLine
            szExcepcion = szExcepcion & Chr(9) & Chr(9) & "port: " & Trim(StrServidorBDActivo.port) & vbNewLine
            szExcepcion = szExcepcion & "Error des.: " & ex.ToString
            WriteLog(szExcepcion, 1)
            Exit Function
        End Try

        AbrirBaseElvitra = bConnect

    End Function

    ''' <summary>
    ''' Closes and releases DBCon. If Close raises, for example because DBCon is already Nothing,
    ''' the error is dropped and DBCon is left as it was. bBaseElvitraAbierta is cleared in every case.
    ''' </summary>
    Public Sub CerrarBaseElvitra()
        Try
            DBCon.Close()
            DBCon = Nothing
        Catch ex As Exception

        End Try

        bBaseElvitraAbierta = False


    End Sub


#End Region

#Region "Actualizar la tabla"
    ''' <summary>
    ''' Writes sValue into column sCol of every row of sTabla that matches sCond. sTabla, sCol and
    ''' sCond are pasted into the SQL, so sCond must be a complete Jet expression with its own
    ''' quoting. For example, ActualizarTabla(bd, "Equipos", "NumCambios", "3", "CodLV = 2") sets
    ''' NumCambios to 3 in the CodLV 2 rows.
    ''' </summary>
    Public Sub ActualizarTabla(ByVal bdTmp As DAO.Database, sTabla As String, sCol As String, sValue As String, sCond As String)
        Dim rs As DAO.Recordset
        Dim SQLTemp As String

        ' An empty sCond leaves out the WHERE clause, so every row of the table is updated.
        If sCond <> "" Then
            SQLTemp = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
        Else
            SQLTemp = "SELECT " & sCol & " FROM " & sTabla
        End If

        rs = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Try
        While rs.EOF = False
            rs.Edit()
            ' Only the first selected column is written, so sCol should name a single column. Text
            ' and memo columns get the trimmed string, and other types get sValue converted to
            ' Integer: "12" becomes 12, while "abc" raises. That error reaches the caller after
            ' the Finally closes rs, with earlier rows already changed.
            If rs.Fields(0).Type = DAO.DataTypeEnum.dbText Or rs.Fields(0).Type = DAO.DataTypeEnum.dbMemo Then
                rs.Fields(0).Value = Trim(sValue)
            Else
                rs.Fields(0).Value = CType(sValue, Integer)

            End If
            ' The False second argument leaves Force off, so DAO does not push the change over an
            ' edit another user made to the row since Edit.
            rs.Update(, False)
            rs.MoveNext()

        End While
        Finally
            rs.Close()
        End Try


    End Sub

#End Region


#Region "Tiene acciones"
    ''' <summary>
    ''' Returns True when the Acciones table of bdTmp has at least one row. bdTmp has no declared
    ''' type, so the calls on it are late-bound, and a file without an Acciones table makes
    ''' OpenRecordset raise to the caller.
    ''' </summary>
    Public Function TieneAcciones(ByVal bdTmp) As Boolean

        Dim SQLTemp As String
        Dim rsAcc As DAO.Recordset

        SQLTemp = "SELECT IDJugada FROM Acciones"
        rsAcc = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If rsAcc.EOF Then
            TieneAcciones = False
        Else
            TieneAcciones = True
        End If
        rsAcc.Close()

    End Function
#End Region

#Region "Incrementa el valor de un numero"
    ''' <summary>
    ''' Adds iValue to column sCol in every row of sTabla matching sCond, or in every row when sCond
    ''' is empty, and a negative iValue subtracts. A row holding 4 with iValue 1 ends at 5. An
    ''' error, such as bad SQL or a sum past the column's range, is logged and not raised, and rows
    ''' updated before it keep their new values.
    ''' </summary>
    Public Sub IncrementarColTabla(ByVal bdTmp As DAO.Database, sTabla As String, sCol As String, iValue As Integer, sCond As String)
        Dim rs As DAO.Recordset
        Dim SQLTemp As String

        Try
            If sCond <> "" Then
                SQLTemp = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
            Else
                SQLTemp = "SELECT " & sCol & " FROM " & sTabla
            End If

            rs = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While rs.EOF = False
                rs.Edit()
                ' Each row's new value is computed from what that row holds now, so two calls each
                ' adding 1 raise every matching value by 2.
                rs.Fields(0).Value = rs.Fields(0).Value + iValue
                rs.Update(, False)
                rs.MoveNext()

            End While

            rs.Close()
        Catch ex As Exception
            WriteLog("Error updating database. Err: " & ex.ToString, 1)
            If rs IsNot Nothing Then rs.Close()
        End Try

    End Sub
#End Region

#Region "Vaciar tabla"
    ''' <summary>
    ''' Deletes every row of one named table and keeps its structure, using the same
    ''' Delete-then-MoveNext loop as VaciarTablasDeUnaBase. There is no error handling, so a missing
    ''' table raises to the caller.
    ''' </summary>
    Public Sub VaciarTabla(ByVal bdTmp As DAO.Database, sTabla As String)
        Dim rs As DAO.Recordset
        Dim SQLTemp As String

        SQLTemp = "SELECT * FROM " & sTabla
        rs = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While rs.EOF = False
            rs.Delete()
            rs.MoveNext()

        End While

        rs.Close()
    End Sub
#End Region


#Region "Obtener el valor de una tabla"
    ''' <summary>
    ''' Returns the trimmed value of sCol from the first row matching sCond, as text. It returns ""
    ''' when no row matches, when the value is Null, or when an error is logged. With no ORDER BY,
    ''' which matching row comes first is up to Jet, so sCond should pick a single row. sCol is then
    ''' read by name, so it must be a plain column name.
    ''' </summary>
    Public Function GelColFromTabla(ByVal bdTmp As DAO.Database, sTabla As String, sCol As String, sCond As String) As String
        Dim rs As DAO.Recordset
        Dim SQLTemp As String

        GelColFromTabla = ""

        Try
            If sCond <> "" Then
                SQLTemp = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
            Else
                SQLTemp = "SELECT " & sCol & " FROM " & sTabla
            End If

            rs = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If rs.EOF = False Then
                ' Null is checked before Trim because converting DBNull to a string raises.
                If IsDBNull(rs.Fields(sCol).Value) = False Then
                    GelColFromTabla = Trim(rs.Fields(sCol).Value)
                Else
                    GelColFromTabla = ""
                End If
            Else
                GelColFromTabla = ""
            End If

            rs.Close()
        Catch ex As Exception
            WriteLog("Error ActualizarTabla. Err: " & ex.ToString, 1)
            If rs IsNot Nothing Then rs.Close()
        End Try

    End Function

#End Region


#Region "Añadir el Id Elvitra al FLOW"
    ''' <summary>
    ''' Opens the match base at sBasePar and stamps idElvitra ids into JugadoresFlow, EquiposFlow,
    ''' Equipos, EquipoLocal and EquipoVisitante. It can be run again safely: when idElvitra already
    ''' exists, Append raises, the Catch swallows it, and the values are simply rewritten. Each
    ''' SELECT below still requires its table to exist, because only the column creation is inside a
    ''' Try.
    ''' </summary>
    Public Sub AnadirIdElvitraAFlow(ByVal sBasePar As String, iCodLElvitra As Integer, iCodVElvitra As Integer)
        Dim bdTmp As DAO.Database
        Dim DaoTmp As DaoBase

        Dim recJug As DAO.Field
        Dim rsAlinea As DAO.Recordset
        Dim rsFlow As DAO.Recordset
        Dim SQLTemp As String
        Dim tdfTmp As DAO.TableDef

        DaoTmp = New DaoBase()
        bdTmp = DaoTmp.OpenDatabase(sBasePar)

        Try
            tdfTmp = bdTmp.TableDefs("JugadoresFlow")

            recJug = tdfTmp.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
            recJug.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
            tdfTmp.Fields.Append(recJug)
        Catch ex As Exception

        End Try

        ' Every Alineacion row of both sides is visited. If the same NIDJugador appears in two
        ' rows, both write to the flow row, and the row read last wins.
        SQLTemp = "SELECT * FROM Alineacion"
        rsAlinea = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While rsAlinea.EOF = False
            ' NIDJugador is pasted unquoted, which works because it is numeric: player 5123
            ' produces WHERE NIDJugador = 5123.
            SQLTemp = "SELECT idElvitra FROM JugadoresFlow WHERE NIDJugador = " & Trim(rsAlinea.Fields("NIDJugador").Value)
            rsFlow = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' Only the first flow row with that NIDJugador is updated. Any further rows with the
            ' same player keep their previous idElvitra.
            If rsFlow.EOF = False Then
                rsFlow.Edit()
                ' The value is copied as it is, so a Null idElvitra in Alineacion makes the flow
                ' row's idElvitra Null.
                rsFlow.Fields("idElvitra").Value = rsAlinea.Fields("idElvitra").Value
                rsFlow.Update(, False)
            End If
            rsFlow.Close()
            rsAlinea.MoveNext()
        End While

        rsAlinea.Close()

        Try
            tdfTmp = bdTmp.TableDefs("EquiposFlow")

            recJug = tdfTmp.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
            recJug.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
            tdfTmp.Fields.Append(recJug)
        Catch ex As Exception
        End Try

        ' Every EquiposFlow row is overwritten from the two arguments: CodLV 1 gets iCodLElvitra
        ' and any other CodLV gets iCodVElvitra. With iCodLElvitra 10 and iCodVElvitra 20, CodLV 1
        ' rows end at 10 and CodLV 2 rows at 20. The ORDER BY only sets the visiting order, not
        ' the values written.
        SQLTemp = "SELECT idElvitra, CodLV FROM EquiposFlow ORDER BY CodLV"
        rsFlow = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While rsFlow.EOF = False
            rsFlow.Edit()
            If rsFlow.Fields("CodLV").Value = 1 Then
                rsFlow.Fields("idElvitra").Value = iCodLElvitra
            Else
                rsFlow.Fields("idElvitra").Value = iCodVElvitra
            End If

            rsFlow.Update(, False)
            rsFlow.MoveNext()
        End While
        rsFlow.Close()

        Try
            tdfTmp = bdTmp.TableDefs("Equipos")

            recJug = tdfTmp.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
            recJug.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
            tdfTmp.Fields.Append(recJug)

        Catch ex As Exception
        End Try

        ' The same rule fills the Equipos table built by CrearEquipos. That table gets its
        ' idElvitra column from the Append just above the first time this method runs on the file.
        SQLTemp = "SELECT idElvitra, CodLV FROM Equipos ORDER BY CodLV"
        rsFlow = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While rsFlow.EOF = False
            rsFlow.Edit()
            If rsFlow.Fields("CodLV").Value = 1 Then
                rsFlow.Fields("idElvitra").Value = iCodLElvitra
            Else
                rsFlow.Fields("idElvitra").Value = iCodVElvitra
            End If
            rsFlow.Update(, False)
            rsFlow.MoveNext()
        End While
        rsFlow.Close()

        Try
            tdfTmp = bdTmp.TableDefs("EquipoLocal")

            recJug = tdfTmp.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
            recJug.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
            tdfTmp.Fields.Append(recJug)

        Catch ex As Exception
        End Try

        ' EquipoLocal is matched only against CodLV 1 rows, so the id of a CodLV 2 player is never
        ' written into EquipoLocal, even when the same NIDJugador is present there.
        SQLTemp = "SELECT * FROM Alineacion WHERE CodLV = 1"
        rsAlinea = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While rsAlinea.EOF = False
            SQLTemp = "SELECT idElvitra FROM EquipoLocal WHERE NIDJugador = " & Trim(rsAlinea.Fields("NIDJugador").Value)
            rsFlow = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If rsFlow.EOF = False Then
                rsFlow.Edit()
                rsFlow.Fields("idElvitra").Value = rsAlinea.Fields("idElvitra").Value
                rsFlow.Update(, False)
            End If
            rsFlow.Close()
            rsAlinea.MoveNext()
        End While

        rsAlinea.Close()

        Try
            tdfTmp = bdTmp.TableDefs("EquipoVisitante")

            recJug = tdfTmp.CreateField("idElvitra", DAO.DataTypeEnum.dbLong, 4)
            recJug.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
            tdfTmp.Fields.Append(recJug)

        Catch ex As Exception
        End Try

        ' This is the mirror of the local pass, for CodLV 2 rows and the EquipoVisitante table.
        SQLTemp = "SELECT * FROM Alineacion WHERE CodLV = 2"
        rsAlinea = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While rsAlinea.EOF = False
            SQLTemp = "SELECT idElvitra FROM EquipoVisitante WHERE NIDJugador = " & Trim(rsAlinea.Fields("NIDJugador").Value)
            rsFlow = bdTmp.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If rsFlow.EOF = False Then
                rsFlow.Edit()
                rsFlow.Fields("idElvitra").Value = rsAlinea.Fields("idElvitra").Value
                rsFlow.Update(, False)
            End If
            rsFlow.Close()
            rsAlinea.MoveNext()
        End While

        rsAlinea.Close()

        bdTmp.Close()

        DaoTmp = Nothing

    End Sub

#End Region

#Region "Comprobar si una base es igual que la del modelo"
    ''''''' COPIAR UNA BASE NUEVA SEGUN UN MODELO''''''''
    Public Sub CheckBaseConModelo(ByVal szBaseModelo As String, ByVal szBaseNueva As String)

        ' Brings an existing file szBaseNueva up to the structure of szBaseModelo by adding what
        ' it lacks: whole tables, and missing columns in tables both files share. Nothing is
        ' removed or altered, so a column that exists with another type or size keeps it. Names
        ' containing SYS are skipped, as in CrearBaseSegunModelo.
        Dim DaoModelo As DaoBase
        Dim DaoNuevo As DaoBase
        Dim dbModelo As DAO.Database
        Dim dbNueva As DAO.Database
        Dim existeTabla As Boolean
        Dim tdfModeloNueva As DAO.TableDef
        Dim fldModelo As DAO.Field
        Dim fldNueva As DAO.Field
        Dim tdfModelo As DAO.TableDef
        Dim tdfTmp As DAO.TableDef
        Dim existeColumna As Boolean
        Dim fldTmp As DAO.Field
        Dim recTmp As DAO.Recordset
        Dim SQLTemp As String
        Dim szTable As String


        ' Comprobamos que existe la base
        If My.Computer.FileSystem.FileExists(szBaseModelo) = True Then
            ' Unlike CrearBaseSegunModelo, this method requires the target file to exist already,
            ' and it does nothing otherwise.
            If My.Computer.FileSystem.FileExists(szBaseNueva) = True Then
                ' Creamos el objeto DaoBase para abrir la base de partidos modelo
                DaoModelo = New DaoBase()

                ' Abrimos la base de partidos con el objeto Dao
                dbModelo = DaoModelo.OpenDatabase(szBaseModelo)

                ' Abrimos la nueva base
                DaoNuevo = New DaoBase()
                dbNueva = DaoNuevo.OpenDatabase(szBaseNueva)


                ' Recorremos la base de datos de origen
                For Each tdfModelo In dbModelo.TableDefs
                    szTable = tdfModelo.Name

                    If InStr(UCase(szTable), "SYS") = 0 Then

                        ' existeTabla is reset for each model table before dbNueva's tables are
                        ' scanned for an exact name match.
                        existeTabla = False
                        'COMPROBAR SI EXISTE LA TABLA'
                        For Each tdfTmp In dbNueva.TableDefs
                            If tdfTmp.Name = tdfModelo.Name Then
                                existeTabla = True
                            End If

                        Next

                        ' A missing table is built exactly as in CrearBaseSegunModelo, with the
                        ' model's types, sizes and attributes and empty strings allowed in text
                        ' and memo fields.
                        If existeTabla = False Then
                            ' Creamos una tabla nueva
                            tdfModeloNueva = dbNueva.CreateTableDef(tdfModelo.Name)

                            ' Le creamos los campos que tiene la tabla de origen
                            For Each fldModelo In tdfModelo.Fields()
                                fldNueva = tdfModeloNueva.CreateField(fldModelo.Name, fldModelo.Type, fldModelo.Size)

                                fldNueva.Attributes = fldModelo.Attributes
                                If fldModelo.Type = DAO.DataTypeEnum.dbText Or fldModelo.Type = DAO.DataTypeEnum.dbMemo Then
                                    fldNueva.AllowZeroLength = True
                                End If

                                tdfModeloNueva.Fields.Append(fldNueva)

                            Next fldModelo

                            dbNueva.TableDefs.Append(tdfModeloNueva)

                        Else
                            'EXISTE LA TABLA

                            For Each fldModelo In tdfModelo.Fields()

                                existeColumna = False

                                ' The live definition from dbNueva is read again for each model
                                ' field before its columns are scanned.
                                tdfTmp = dbNueva.TableDefs(tdfModelo.Name)
                                For Each fldTmp In tdfTmp.Fields

                                    If fldTmp.Name = fldModelo.Name Then
                                        existeColumna = True
                                    End If

                                Next
                                ' si no existe crear la columna'
                                If existeColumna = False Then
                                    ' Creamos una Columna nueva
                                    fldNueva = tdfTmp.CreateField(fldModelo.Name, fldModelo.Type, fldModelo.Size)

                                    fldNueva.Attributes = fldModelo.Attributes
                                    If fldModelo.Type = DAO.DataTypeEnum.dbText Or fldModelo.Type = DAO.DataTypeEnum.dbMemo Then
                                        fldNueva.AllowZeroLength = True

                                    End If

                                    ' After the append, existing rows hold Null in the new column.
                                    ' The loop below writes "" into text and memo columns and 0
                                    ' into every other type, so old rows match rows started by
                                    ' InicializarRecordset. For example, a new dbBoolean column
                                    ' becomes False in every row.
                                    tdfTmp.Fields.Append(fldNueva)

                                    SQLTemp = "SELECT " & fldModelo.Name & " FROM " & tdfTmp.Name
                                    recTmp = dbNueva.OpenRecordset(SQLTemp, DAO.RecordsetTypeEnum.dbOpenDynaset)
                                    While recTmp.EOF = False
                                        recTmp.Edit()
                                        If fldModelo.Type = DAO.DataTypeEnum.dbText Or fldModelo.Type = DAO.DataTypeEnum.dbMemo Then
                                            recTmp.Fields(fldModelo.Name).Value = ""
                                        Else
                                            recTmp.Fields(fldModelo.Name).Value = 0
                                        End If
                                        recTmp.Update(, False)
                                        recTmp.MoveNext()
                                    End While
                                    recTmp.Close()

                                End If

                            Next fldModelo
                        End If

                    End If

                Next tdfModelo

                ' The target file is closed before the model, and both DaoBase references are
                ' cleared.
                DaoNuevo.CloseDatabase(dbNueva)
                DaoNuevo = Nothing

                DaoModelo.CloseDatabase(dbModelo)
                DaoModelo = Nothing

            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates NombreBD with a single Equipos table of team_id and competition_id pairs and closes
    ''' it straight away. It uses a local variable rather than Globales.bdPar, so the shared match
    ''' file is not replaced. If CreateDatabase fails, for example because the file exists, the
    ''' method returns without creating anything.
    ''' </summary>
    Public Sub atm_CrearBDEquiposCompeticiones(ByVal NombreBD As String)

        Dim bdTmp As DAO.Database


        Try
            bdTmp = DAODBEngine_definst.Workspaces(0).CreateDatabase(NombreBD, DAO.LanguageConstants.dbLangSpanish)
        Catch ex As Exception
            bdTmp = Nothing
            Exit Sub
        End Try

        CrearTablaEquipoCompeticion(bdTmp)

        bdTmp.Close()

    End Sub


    ''' <summary>
    ''' With no key, a team in three competitions takes three rows, and duplicate pairs are
    ''' accepted. This Equipos table has nothing in common with the one CrearEquipos builds, and the
    ''' two go into different files.
    ''' </summary>
    Public Sub CrearTablaEquipoCompeticion(ByVal bdTmp As DAO.Database)
        Dim TDef As DAO.TableDef
        Dim fld As DAO.Field


        TDef = bdTmp.CreateTableDef("Equipos")

        fld = TDef.CreateField("team_id", DAO.DataTypeEnum.dbLong, 4)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)


        fld = TDef.CreateField("competition_id", DAO.DataTypeEnum.dbLong, 8)
        fld.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
        TDef.Fields.Append(fld)

        bdTmp.TableDefs.Append(TDef)


    End Sub


    Public Function AbrirBaseMySqlElvitraES() As Boolean
        Dim szExcepcion As String


    End Function

    Public Function CerrarBaseMySqlElvitraES() As Boolean

    End Function
    ''' <summary>
    ''' Works like GelColFromTabla for an open ADODB.Connection: the same SQL is built from sTabla,
    ''' sCol and sCond, and the trimmed first value is returned. It returns "" when no row matches
    ''' or when an error is logged.
    ''' </summary>
    Public Function GetColFromTablaADODB(ByVal bdTmp As ADODB.Connection, sTabla As String, sCol As String, sCond As String) As String
        Dim rs As ADODB.Recordset
        Dim strQuery As String

        GetColFromTablaADODB = ""

        Try
            If sCond <> "" Then
                strQuery = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
            Else
                strQuery = "SELECT " & sCol & " FROM " & sTabla
            End If


            rs = New ADODB.Recordset
            ' Open with only a source and a connection uses ADO's default forward-only, read-only
            ' cursor, which is enough to read the first row.
            rs.Open(strQuery, bdTmp)

            If rs.EOF = False Then
                GetColFromTablaADODB = Trim(rs.Fields(sCol).Value)
            Else
                GetColFromTablaADODB = ""
            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            WriteLog("Error GetColFromTablaADODB. Err: " & ex.ToString, 1)
        End Try

    End Function

    ''' <summary>
    ''' Returns idEquipacion from EquiposTemporadas for the pair idCompe and idEquipo, taking the
    ''' first matching row, and returns 1 when there is no row or the query fails. idCompe 7 and
    ''' idEquipo 42 produce WHERE idCompe = 7 AND idEquipo = 42. The result is Int16, so an
    ''' idEquipacion above 32767 raises on conversion, is caught and also yields 1.
    ''' </summary>
    Public Function GetEquipacionesEquiposMysql(ByVal bdMySQLTmp As ADODB.Connection, idCompe As Integer, idEquipo As Integer) As Int16
        Dim rs As ADODB.Recordset
        Dim Query As String

        Try


            Query = "SELECT idEquipacion FROM EquiposTemporadas WHERE idCompe = " & Trim(idCompe) & " AND idEquipo = " & Trim(idEquipo)

            rs = New ADODB.Recordset
            rs.Open(Query, bdMySQLTmp)

            If rs.EOF = False Then
                GetEquipacionesEquiposMysql = rs.Fields("idEquipacion").Value
            Else
                GetEquipacionesEquiposMysql = 1
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            GetEquipacionesEquiposMysql = 1
            WriteLog("Error GetEquipacionesEquiposMysql. Err: " & ex.ToString, 1)
        End Try

    End Function

#End Region

End Module
