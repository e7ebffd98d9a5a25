' Keeps the program's shared in-memory tables. One calendar DataSet (DsBaseDatos) holds the
' CalendarioTmp table that CrearBaseTemporal defines, and the two Agenda routines save and restore
' it through the path in CalendarioTemporalOlimpicos. Fourteen language DataSets each hold one
' lookup table, and CrearBaseIdiomas must run before anything else touches them, because every
' other routine fetches those tables by name. They are filled either from per-language XML files
' by CargarXMLsIdioma or from the Conceptos and Paises queries on odbcMysql by
' LLenarTablasIdiomas, and the Get functions then turn ids into display text with
' DataTable.Select, returning "" when nothing matches. The Copiar and ParaTraducciones routines
' and CheckIds add new database concepts to the per-language files, write translation sheets and
' normalise stored ids.
Option Strict Off
Imports System.Data.Odbc
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Data.SqlClient

Module Funciones_DataSet

    ''' <summary>
    ''' Holds the CalendarioTmp table once CrearBaseTemporal has run. SalvarCopiaAgenda writes this
    ''' whole DataSet to one XML file and RecuperarCopiaAgenda reads it back, so any other table
    ''' added to it is saved and restored as well.
    ''' </summary>
    Public DsBaseDatos As New DataSet
    ''' <summary>
    ''' Each language DataSet below holds a single table named after the field without the DsBase
    ''' prefix; for example, DsBaseIdiomasPaises holds IdiomasPaises. The lookups fetch the table by
    ''' that name, and ReadXml adds rows to what is already there, so loads must clear the table
    ''' first and files must carry the same table name.
    ''' </summary>
    Public DsBaseIdiomasDeportes As New DataSet
    Public DsBaseIdiomasPruebas As New DataSet
    Public DsBaseIdiomasPaises As New DataSet
    Public DsBaseIdiomasSubPruebas As New DataSet
    Public DsBaseIdiomasModalidades As New DataSet
    Public DsBaseIdiomasFases As New DataSet
    Public DsBaseIdiomasSeries As New DataSet
    Public DsBaseIdiomasClasificados As New DataSet
    Public DsBaseIdiomasPruebasStats As New DataSet
    Public DsBaseIdiomasFasesStats As New DataSet
    Public DsBaseIdiomasSeriesStats As New DataSet
    Public DsBaseIdiomasClf As New DataSet
    Public DsBaseIdiomasRes As New DataSet
    Public DsBaseIdiomasSeriesClf As New DataSet

    ''' <summary>
    ''' Private reference copies of the language 00 phase and series files. Only
    ''' CopiarFasesNuevasArchivosidiomas and CopiarSeriesNuevasArchivosidiomas fill them, and only
    ''' the two GetTraduccion functions read them. No table is created for them in advance, so
    ''' ReadXml infers their columns from the file.
    ''' </summary>
    Private DsBaseIdioma_Fases As New DataSet
    Private DsBaseIdioma_Series As New DataSet

    ''' <summary>
    ''' Path of the calendar backup file. It is declared without As, so under Option Strict Off it
    ''' is an Object. Both Agenda routines pass it straight to WriteXml or ReadXml, so it must hold
    ''' a file path before either is called.
    ''' </summary>
    Public CalendarioTemporalOlimpicos       '### 050318

    ''' <summary>
    ''' Writes every table of DsBaseDatos to the backup path, rows only, with no inline schema. A
    ''' failure is reported in a message box and swallowed, so the caller carries on without knowing
    ''' whether the copy exists.
    ''' </summary>
    Public Sub SalvarCopiaAgenda()
        Try
            DsBaseDatos.WriteXml(CalendarioTemporalOlimpicos)
        Catch ex As Exception
            MsgBox("NO SE HA PODIDO SALVAR COPIA D ELA BASE DE PARTIDO. Puedes continuar la documentación pero no tienes copia de seguridad. Error: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when ReadXml throws and True otherwise. ReadXml adds the file's rows to
    ''' the tables already in DsBaseDatos, and CalendarioTmp has no primary key, so rows already
    ''' loaded stay and the file's rows follow them. Run CrearBaseTemporal first so the columns keep
    ''' their String and Int32 types instead of types inferred from the file.
    ''' </summary>
    Public Function RecuperarCopiaAgenda() As Boolean
        RecuperarCopiaAgenda = True
        Try
            DsBaseDatos.ReadXml(CalendarioTemporalOlimpicos)
            RecuperarCopiaAgenda = True
        Catch ex As Exception
            RecuperarCopiaAgenda = False
            MsgBox("NO SE HA PODIDO RECUPERAR LA INFORMACION DE LA AGENDA COMPLETA. ERROR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

    End Function

    ''' <summary>
    ''' The IdiomasPaises table serves as the marker because CrearTablasIdiomasXMl adds it first.
    ''' Calling that routine again would add tables whose names already exist, which throws and ends
    ''' in its error message box.
    ''' </summary>
    Public Sub CrearBaseIdiomas()

        ' Once a session: Button3, BtnEspeciales and the championship's pick all ask for them.
        If DsBaseIdiomasPaises.Tables.Contains("IdiomasPaises") Then Exit Sub
        CrearTablasIdiomasXMl()  'ESTE METODO FUNCIONARA SIEMPRE Y CUANDO ESTEN CREADAS LAS TABLAS EN LA BASE DE DATOS TRAS LA EJECUCION DEL FICHERO OLIMPICOS_IDIOMAS_TABLAS.sql
        Exit Sub
    End Sub

    ''' <summary>
    ''' Defines the empty CalendarioTmp table and adds it to DsBaseDatos, with no rows, no primary
    ''' key and no unique constraint. Every column is String or Int32, which InicializarRowDS relies
    ''' on to give each field of a new row "" or 0. A second call fails on the duplicate table name
    ''' and only shows the message.
    ''' </summary>
    Public Sub CrearBaseTemporal()
        Try
            'Creamos la base temporal con las siguientes tablas
            Dim DtCalendario As New DataTable("CalendarioTmp")
            'A) TABLAS SIN RELACIÓN CON WEB
            DtCalendario.Columns.Add("Maquina", Type.GetType("System.String"))        '### Maquina que cargó la fila
            ' The table has no key on this column, so it accepts duplicate values, and Select
            ' returns every row that matches.
            DtCalendario.Columns.Add("IdAgenda", Type.GetType("System.String"))       '### Identificador ÚNICO DE AGENDA
            DtCalendario.Columns.Add("idDeporte", Type.GetType("System.Int32"))       '### Es el  "SPORTCODE" en el XML de OVR (Sportcode="36")
            'Sportcode="124"
            DtCalendario.Columns.Add("Deporte", Type.GetType("System.String"))       '### Nombre del deporte (Vendrá en nuestro XML de programación:Sport name="Swimming" NAME=Natacion
            DtCalendario.Columns.Add("idPrueba", Type.GetType("System.Int32")) '### Será el concepto de Gsm
            DtCalendario.Columns.Add("Prueba", Type.GetType("System.String")) '### Nombre de la prueba
            DtCalendario.Columns.Add("idSubPrueba", Type.GetType("System.Int32")) '### Será el concepto Gsm que se utilizará para las subpruebas
            DtCalendario.Columns.Add("SubPrueba", Type.GetType("System.String")) '### Nombre de la prueba
            DtCalendario.Columns.Add("idModalidad", Type.GetType("System.Int32")) '### Modalidad
            ' Date and time are kept as text, so comparisons, sorting and Select filters on Fecha
            ' and Hora work on the characters, not on time values.
            DtCalendario.Columns.Add("Fecha", Type.GetType("System.String")) '### FECHA MANDANTE
            '### Fecha el momento de RUN en la que el partido es visible para su documentación. (KickOff)
            DtCalendario.Columns.Add("Hora", Type.GetType("System.String")) '### Hora de comienzo del partido (KickOff)
            DtCalendario.Columns.Add("CodCompe", Type.GetType("System.Int32")) '### Código de la competición ("")
            DtCalendario.Columns.Add("CodFase", Type.GetType("System.Int32")) '### Codigo de la fase  ("")
            DtCalendario.Columns.Add("NroFinal", Type.GetType("System.Int32")) '### Final a la que pertenece el partido
            DtCalendario.Columns.Add("PuestoFinal", Type.GetType("System.Int32")) '### Puesto de la final
            DtCalendario.Columns.Add("Español", Type.GetType("System.Int32")) '### Nos indica si el partido es nacional de alguno de los
            ' 4 idiomas
            '### Máximo podremos tener el mismo partido en dos idiomas ya que un tercer equipo no sería nacional a priori. TBN.
            '### Idioma nacional 1=Español,2=Portugues, 3=Italiano, 4= Frances
            DtCalendario.Columns.Add("FechaUTC", Type.GetType("System.String")) '### Es el START de OVR
            DtCalendario.Columns.Add("TextoEvento", Type.GetType("System.String"))  '### TEXT_TVGM / PL_TIME_Format
            DtCalendario.Columns.Add("Directo", Type.GetType("System.Int32")) '### 1- emision 2- Grabado
            DtCalendario.Columns.Add("UltimoDia", Type.GetType("System.Int32")) '###
            DtCalendario.Columns.Add("Estado", Type.GetType("System.Int32")) '###
            DtCalendario.Columns.Add("FicheroDirecto", Type.GetType("System.String")) '### Si está en directo indicaremos el nombre del fichero CML.
            'Si está grabado indicamos el mismo fichero
            DtCalendario.Columns.Add("idTV", Type.GetType("System.Int32")) '### Identificador de la televisión que emite el acontecimiento
            'TVGM1_Name="EBU01"
            DtCalendario.Columns.Add("TV", Type.GetType("System.String")) '### Nombre de la televisión que emite.
            'TVGM_Name="Eurosport"
            DtCalendario.Columns.Add("idEstadio", Type.GetType("System.Int32"))     '###
            DtCalendario.Columns.Add("Estadio", Type.GetType("System.String"))     '###
            DtCalendario.Columns.Add("PaisCOIL", Type.GetType("System.String")) '### Pais del Host 1
            DtCalendario.Columns.Add("PaisCOIV", Type.GetType("System.String")) '### Pais del Host 2
            DtCalendario.Columns.Add("idSerie", Type.GetType("System.Int32")) '### Serie (Serie concept)
            DtCalendario.Columns.Add("Serie", Type.GetType("System.String")) '### Nombre de la serie
            DtCalendario.Columns.Add("idTipoParticipante", Type.GetType("System.Int32")) '### TIPO PARTICIPANTE (EN LA TABLA VAN LAS FASES)
            '('HISTORICO_RES" CONCEPT)
            DtCalendario.Columns.Add("idTipoEnfrentamiento", Type.GetType("System.Int32")) '### RESULTS_TYPE
            'IdTipoParticipante is replaced by fase (under discussion)
            DtCalendario.Columns.Add("idEstado", Type.GetType("System.Int32")) '### PARTIDO_ESTADO_IDE (GARBETO)
            DtCalendario.Columns.Add("idPaisIsoLoc", Type.GetType("System.Int32")) '### Country ISO code for Competitor1
            DtCalendario.Columns.Add("idPaisIsoVis", Type.GetType("System.Int32")) '### Country ISO code for Competitor2
            DtCalendario.Columns.Add("idLoc", Type.GetType("System.Int32")) '### Identifier for Competitor1
            DtCalendario.Columns.Add("idVis", Type.GetType("System.Int32")) '### Identifier for Competitor2
            DtCalendario.Columns.Add("Fase", Type.GetType("System.String")) '### Añadido



            'B) TABLAS CON RELACION WEB
            '   ID's de los conceptos de NUESTRO SISTEMA
            DtCalendario.Columns.Add("idEventoStats", Type.GetType("System.String")) '###
            ' The web-related ids mix types: idEventoStats, sidDeporteStats and sidEventoStats are
            ' String, while idDeporteStats and idTipoDeporte are Int32. InicializarRowDS therefore
            ' starts the first group at "" and the second at 0.
            DtCalendario.Columns.Add("sidDeporteStats", Type.GetType("System.String")) '###
            DtCalendario.Columns.Add("idDeporteStats", Type.GetType("System.Int32")) '###
            DtCalendario.Columns.Add("idTipoDeporte", Type.GetType("System.Int32")) '###
            DtCalendario.Columns.Add("sidEventoStats", Type.GetType("System.String")) '###
            DtCalendario.Columns.Add("nbModalidad", Type.GetType("System.String")) '###
            DtCalendario.Columns.Add("nbSerie", Type.GetType("System.String")) '###'
            DtCalendario.Columns.Add("Grupo", Type.GetType("System.String")) '###'

            DtCalendario.Columns.Add("idPTO", Type.GetType("System.String")) '###'


            ' Once the table is added, its name CalendarioTmp becomes the element name in the
            ' backup XML, and that name is what lets RecuperarCopiaAgenda put the rows back into
            ' this table.
            DsBaseDatos.Tables.Add(DtCalendario)
            ' Only the local reference is dropped; the DataSet still holds the table.
            DtCalendario = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the fourteen lookup tables, one per language DataSet, with typed columns and no rows
    ''' or keys. Because the Int32 columns exist before any ReadXml, loaded values keep their
    ''' numeric type, and the Get functions can filter with unquoted numbers such as "idFase =5".
    ''' All the tables are built inside one Try, so an exception stops every table after it from
    ''' being created and is reported only by a message box.
    ''' </summary>
    Public Sub CrearTablasIdiomasXMl()

        Try
            'banderita 
            Dim DtIdioma As New DataTable("IdiomasPaises")

            ' idPaisIso is the key for both country lookups. nbPais holds the name in the loaded
            ' language, nbPaisENG holds the international name, and the last three columns hold
            ' country codes.
            DtIdioma.Columns.Add("idPaisIso", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbPais", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbPaisENG", Type.GetType("System.String"))
            DtIdioma.Columns.Add("PaisGarbeto", Type.GetType("System.String"))
            DtIdioma.Columns.Add("PaisCoi", Type.GetType("System.String"))
            DtIdioma.Columns.Add("PaisIso", Type.GetType("System.String"))

            DsBaseIdiomasPaises.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'deporte
            DtIdioma = New DataTable("IdiomasDeportes")
            DtIdioma.Columns.Add("idDeporte", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbDeporte", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbDeporteING", Type.GetType("System.String"))

            DsBaseIdiomasDeportes.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'prueba
            DtIdioma = New DataTable("IdiomasPruebas")
            ' GetNbPruebaIdioma reads this table with idPrueba and idDeporte together.
            ' LLenarTablasIdiomas does not fill it, and CargarXMLsIdioma clears it without reading
            ' a file for it.
            DtIdioma.Columns.Add("idPrueba", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idDeporte", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbPrueba", Type.GetType("System.String"))

            DsBaseIdiomasPruebas.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'sub prueba
            DtIdioma = New DataTable("IdiomasSubPruebas")
            ' GetNbSubPruebaIdioma matches idSubPrueba, idPrueba and idDeporte together. None of
            ' the load routines here reads rows into this table, and CargarXMLsIdioma does not
            ' clear it.
            DtIdioma.Columns.Add("idSubPrueba", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idPrueba", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idDeporte", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbSubPrueba", Type.GetType("System.String"))

            DsBaseIdiomasSubPruebas.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'modalidad
            DtIdioma = New DataTable("IdiomasModalidades")
            ' abrModalidad is filled from abrConcepto for every language, so GetabrModalidadIdioma
            ' returns the same abbreviation whatever language is loaded, while nbModalidad changes
            ' with the language.
            DtIdioma.Columns.Add("idModalidad", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbModalidad", Type.GetType("System.String"))
            DtIdioma.Columns.Add("abrModalidad", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbModalidadENG", Type.GetType("System.String"))

            DsBaseIdiomasModalidades.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'Fase
            DtIdioma = New DataTable("IdiomasFases")
            ' GetNbFaseIdioma reads nbFase through idFase alone. GetNbFaseIdiomaStats falls back
            ' to this table with idFase 100.
            DtIdioma.Columns.Add("idFase", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbFase", Type.GetType("System.String"))
            DtIdioma.Columns.Add("abrFase", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbFaseING", Type.GetType("System.String"))

            DsBaseIdiomasFases.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'Series
            DtIdioma = New DataTable("IdiomasSeries")

            ' Only idSerie and nbSerie exist here, and GetNbSerieIdioma reads nbSerie by idSerie.
            ' LLenarTablasIdiomas empties this table, and CargarXMLsIdioma neither clears it nor
            ' reads a file for it.
            DtIdioma.Columns.Add("idSerie", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbSerie", Type.GetType("System.String"))

            DsBaseIdiomasSeries.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'Clasificados
            DtIdioma = New DataTable("IdiomasClasificados")
            ' GetNbClasificadoIdioma reads nbClf and GetabrClasificadoIdioma reads abrClf, both
            ' keyed by idClf. LLenarTablasIdiomas fills abrClf from abrConcepto for every
            ' language.
            DtIdioma.Columns.Add("idClf", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbClf", Type.GetType("System.String"))
            DtIdioma.Columns.Add("abrClf", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbClfING", Type.GetType("System.String"))

            DsBaseIdiomasClasificados.Tables.Add(DtIdioma)
            DtIdioma = Nothing


            'Prueba para STATS
            DtIdioma = New DataTable("IdiomasPruebasStats")
            ' The stats tables carry idDeporte and idPrueba beside their own id.
            ' GetNbPruebaIdiomaStats filters on idPrueba alone, so when two sports share an
            ' idPrueba, the first row loaded is the one returned.
            DtIdioma.Columns.Add("nbPrueba", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbPruebaING", Type.GetType("System.String"))
            DtIdioma.Columns.Add("idDeporte", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idPrueba", Type.GetType("System.Int32"))
            DsBaseIdiomasPruebasStats.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'Fases para STATS
            DtIdioma = New DataTable("IdiomasFasesStats")

            ' nbFaseAbr is the text GetNbFaseIdiomaStats returns. nbFaseINGFull holds a
            ' description of the phase, and idSeason is a String tag that LLenarTablasIdiomas
            ' chooses from Where_In.
            DtIdioma.Columns.Add("nbFase", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbFaseAbr", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbFaseING", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbFaseINGFull", Type.GetType("System.String"))
            DtIdioma.Columns.Add("idDeporte", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idPrueba", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idFase", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idSeason", Type.GetType("System.String"))

            DsBaseIdiomasFasesStats.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'Series para STATS
            DtIdioma = New DataTable("IdiomasSeriesStats")

            ' GetNbSerieIdiomaStats returns nbSerieAbr, found by idSerie alone. idFase here comes
            ' from HistoricoRes in LLenarTablasIdiomas and from idTipoParticipante in
            ' SeriesParaTraducciones.
            DtIdioma.Columns.Add("nbSerie", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbSerieING", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbSerieAbr", Type.GetType("System.String"))
            DtIdioma.Columns.Add("idDeporte", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idPrueba", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idFase", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("idSerie", Type.GetType("System.Int32"))


            DsBaseIdiomasSeriesStats.Tables.Add(DtIdioma)
            DtIdioma = Nothing


            'clasificados
            DtIdioma = New DataTable("IdiomasClf")
            ' Has the same columns as IdiomasClasificados but is filled only from the per-language
            ' CLF file by CargarXMLsIdioma; GetNbClfIdioma reads it.
            DtIdioma.Columns.Add("idClf", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbClf", Type.GetType("System.String"))
            DtIdioma.Columns.Add("abrClf", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbClfING", Type.GetType("System.String"))

            DsBaseIdiomasClf.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'resultados
            DtIdioma = New DataTable("IdiomasRes")

            ' GetNbResIdioma keys this table on idDeporte plus idRes, so the same idRes can carry
            ' a different text for each sport. Only the RES file read by CargarXMLsIdioma fills
            ' it.
            DtIdioma.Columns.Add("idDeporte", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbDeporte", Type.GetType("System.String"))
            DtIdioma.Columns.Add("idRes", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbRes", Type.GetType("System.String"))
            DtIdioma.Columns.Add("abrRes", Type.GetType("System.String"))
            DtIdioma.Columns.Add("nbResING", Type.GetType("System.String"))

            DsBaseIdiomasRes.Tables.Add(DtIdioma)
            DtIdioma = Nothing

            'series clf
            DtIdioma = New DataTable("IdiomasSeriesClf")
            ' Holds one row per language, keyed by idIdioma rather than by an item id.
            ' GetNbSerieIdiomaStats takes the row for the requested language as the text for high
            ' series ids that have no entry of their own.
            DtIdioma.Columns.Add("idIdioma", Type.GetType("System.Int32"))
            DtIdioma.Columns.Add("nbClf", Type.GetType("System.String"))

            DsBaseIdiomasSeriesClf.Tables.Add(DtIdioma)
            DtIdioma = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    '###############################################################################################
    ' Inicializar fila de Dataset
    '
    '###############################################################################################
    Public Sub InicializarRowDS(ByVal wRow As DataRow)
        Dim i As Int16

        ' Sets every field of the row to a neutral value instead of DBNull: String columns get ""
        ' and every other type gets 0. For a fresh CalendarioTmp row this means Maquina = "" and
        ' idDeporte = 0, so later readers of the row do not meet DBNull.
        For i = 0 To wRow.Table.Columns.Count - 1
            ' DataType.ToString gives the full type name, so the match is on text such as
            ' "System.String"; "System.Int32" falls through to Case Else.
            Select Case wRow.Table.Columns(i).DataType.ToString
                Case "System.String"
                    wRow.Item(i) = ""
                Case Else
                    wRow.Item(i) = 0
            End Select

        Next
    End Sub
    '###############################################################################################
    ' Obtencion del nombre delranex segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbPaisIdioma(ByVal idIdioma As Integer, ByVal idPaisISO As Integer) As String
        ' Returns the country name in whichever language was last loaded into DsBaseIdiomasPaises,
        ' passed through ANSI_To_UTF8, or "" when the id is not present. If the table was never
        ' created, Tables returns Nothing and Select throws; the error appears in a message box
        ' and "" is returned.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbPaisIdioma = ""


        Try
            tableSelectCmd = DsBaseIdiomasPaises.Tables("IdiomasPaises")
            ' Trim turns the Integer into text, so idPaisISO 10 gives the filter "idPaisIso =10",
            ' which is compared numerically against the Int32 column.
            selectCmd = "idPaisIso =" & Trim(idPaisISO)

            foundRows = tableSelectCmd.Select(selectCmd)
            ' Only the first match is used, so if a merge left two rows with the same id, the
            ' earlier row answers.
            If foundRows.Count > 0 Then
                GetNbPaisIdioma = ANSI_To_UTF8(foundRows(0).Item("nbPais"))
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function
    '###############################################################################################
    ' Obtencion de las siglas delranex segun su idioma y son compartidas
    ' por el resto de los idiomas
    '###############################################################################################
    Public Function GetGrupoSiglasPaisUsingIsoTablaIdiomas(ByVal idPaisISO As Integer, ByRef siglasPaisCoi As String, ByRef siglasPaisIso As String) As String

        ' Returns the PaisGarbeto code and fills siglasPaisCoi and siglasPaisIso.
        ' LLenarTablasIdiomas writes these three columns the same way for every language, so the
        ' result does not depend on which language file is loaded. On a missing id or any error,
        ' all three stay "" and no message is shown.
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetGrupoSiglasPaisUsingIsoTablaIdiomas = ""

        siglasPaisCoi = ""
        siglasPaisIso = ""

        Try
            tableSelectCmd = DsBaseIdiomasPaises.Tables("IdiomasPaises")
            selectCmd = "idPaisIso =" & Trim(idPaisISO)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetGrupoSiglasPaisUsingIsoTablaIdiomas = foundRows(0).Item("PaisGarbeto")
                siglasPaisCoi = foundRows(0).Item("PaisCoi")
                siglasPaisIso = foundRows(0).Item("PaisIso")
            End If

        Catch ex As Exception

        End Try

    End Function

    '###############################################################################################
    ' Obtencion del nombre del deporte segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbDeporteIdioma(ByVal idIdioma As Integer, ByVal idDeporte As Integer) As String
        ' Follows the same lookup pattern as GetNbPaisIdioma, on IdiomasDeportes by idDeporte, but
        ' returns the stored text without ANSI_To_UTF8. From the database, language 0 stores
        ' nbConcepto here and every other language stores the English nbConceptoING, unless a
        ' loaded language file already held the id.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbDeporteIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasDeportes.Tables("IdiomasDeportes")
            selectCmd = "idDeporte =" & Trim(idDeporte)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetNbDeporteIdioma = foundRows(0).Item("nbDeporte")
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function
    '###############################################################################################
    ' Obtencion del nombre de la prueba segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbPruebaIdioma(ByVal idIdioma As Integer, ByVal idPrueba As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer) As String
        ' Looks up IdiomasPruebas by idPrueba and idDeporte together. Both branches of the Select
        ' Case build the same filter, so idPrueba 0 behaves like any other key: idPrueba 5 with
        ' idDeporte 3 gives "idPrueba =5 AND idDeporte = 3". The stored nbPrueba is returned
        ' without ANSI_To_UTF8.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbPruebaIdioma = ""

        Try
            Select Case idPrueba
                Case 0

                    tableSelectCmd = DsBaseIdiomasPruebas.Tables("IdiomasPruebas")
                    selectCmd = "idPrueba =" & Trim(idPrueba) & " AND idDeporte = " & Trim(idDeporte)
                    foundRows = tableSelectCmd.Select(selectCmd)
                    If foundRows.Count > 0 Then
                        GetNbPruebaIdioma = foundRows(0).Item("nbPrueba")
                    End If

                Case Else

                    tableSelectCmd = DsBaseIdiomasPruebas.Tables("IdiomasPruebas")
                    selectCmd = "idPrueba =" & Trim(idPrueba) & " AND idDeporte = " & Trim(idDeporte)

                    foundRows = tableSelectCmd.Select(selectCmd)
                    If foundRows.Count > 0 Then
                        GetNbPruebaIdioma = foundRows(0).Item("nbPrueba")
                    End If


            End Select


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Exit Function

    End Function

    ''' <summary>
    ''' Looks up IdiomasPruebasStats by idPrueba alone and returns nbPrueba through ANSI_To_UTF8.
    ''' For rows added by CopiarPruebasNuevasArchivosidiomas, nbPrueba holds abrConcepto, so for
    ''' those rows the result is the abbreviation.
    ''' </summary>
    Public Function GetNbPruebaIdiomaStats(ByVal idIdioma As Integer, ByVal idPrueba As Integer) As String
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbPruebaIdiomaStats = ""

        Try
            tableSelectCmd = DsBaseIdiomasPruebasStats.Tables("IdiomasPruebasStats")
            selectCmd = "idPrueba =" & Trim(idPrueba)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetNbPruebaIdiomaStats = ANSI_To_UTF8(foundRows(0).Item("nbPrueba"))
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Exit Function

    End Function
    '###############################################################################################
    ' Obtencion del nombre de la subprueba segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbSubPruebaIdioma(ByVal idIdioma As Integer, ByVal idSubPrueba As Integer, ByVal idPrueba As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer) As String
        ' Matches idSubPrueba, idPrueba and idDeporte together. The idPrueba = 0 branch and the
        ' other branch run the same filter on the same table, so ids 4, 0 and 3 give "idSubPrueba
        ' =4 AND idPrueba =0 AND idDeporte = 3" in either branch.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbSubPruebaIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasSubPruebas.Tables("IdiomasSubPruebas")

            If idPrueba = 0 Then

                tableSelectCmd = DsBaseIdiomasSubPruebas.Tables("IdiomasSubPruebas")
                selectCmd = "idSubPrueba =" & Trim(idSubPrueba) & " AND idPrueba =" & Trim(idPrueba) & " AND idDeporte = " & Trim(idDeporte)
                foundRows = tableSelectCmd.Select(selectCmd)

                If foundRows.Count > 0 Then
                    GetNbSubPruebaIdioma = foundRows(0).Item("nbSubPrueba")
                End If

            Else

                selectCmd = "idSubPrueba =" & Trim(idSubPrueba) & " AND idPrueba =" & Trim(idPrueba) & " AND idDeporte = " & Trim(idDeporte)
                foundRows = tableSelectCmd.Select(selectCmd)
                If foundRows.Count > 0 Then
                    GetNbSubPruebaIdioma = foundRows(0).Item("nbSubPrueba")
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function
    '###############################################################################################
    ' Obtencion del nombre de la modalidad segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbModalidadIdioma(ByVal idIdioma As Integer, ByVal idModalidad As Integer) As String
        ' Returns nbModalidad for idModalidad from the loaded language, without conversion. When
        ' the table came from the database, this is nbConcepto for language 0 and nbConceptoING
        ' for every other language.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbModalidadIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasModalidades.Tables("IdiomasModalidades")
            selectCmd = "idModalidad =" & Trim(idModalidad)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetNbModalidadIdioma = foundRows(0).Item("nbModalidad")
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        Exit Function

    End Function
    ''' <summary>
    ''' Returns abrModalidad, which LLenarTablasIdiomas fills from abrConcepto for every language.
    ''' The result therefore does not follow the language setting unless a language file holds a
    ''' different value.
    ''' </summary>
    Public Function GetabrModalidadIdioma(ByVal idIdioma As Integer, ByVal idModalidad As Integer) As String
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetabrModalidadIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasModalidades.Tables("IdiomasModalidades")
            selectCmd = "idModalidad =" & Trim(idModalidad)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetabrModalidadIdioma = foundRows(0).Item("abrModalidad")
            End If


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function
    '###############################################################################################
    ' Obtencion del nombre de la serie segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbSerieIdioma(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idSerie As Integer) As String
        ' Looks up IdiomasSeries by idSerie alone; idDeporte plays no part in the filter.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbSerieIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasSeries.Tables("IdiomasSeries")
            selectCmd = "idSerie =" & Trim(idSerie)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetNbSerieIdioma = foundRows(0).Item("nbSerie")
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function
    ''' <summary>
    ''' Returns the series abbreviation in two steps. First it looks up nbSerieAbr by idSerie in
    ''' IdiomasSeriesStats, trimmed and passed through ANSI_To_UTF8. When no row has that id and the
    ''' id is above 1000000, it returns the single per-language text from IdiomasSeriesClf instead.
    ''' </summary>
    Public Function GetNbSerieIdiomaStats(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idSerie As Integer) As String
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()
        GetNbSerieIdiomaStats = ""

        Try
            tableSelectCmd = DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats")

            selectCmd = "idSerie =" & Trim(idSerie)
            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then

                ' A null nbSerieAbr makes Trim throw. This inner Try turns that into "", so the
                ' outer handler shows no message box.
                Try
                    GetNbSerieIdiomaStats = ANSI_To_UTF8(Trim(foundRows(0).Item("nbSerieAbr")))
                Catch ex As Exception
                    GetNbSerieIdiomaStats = ""
                End Try
            Else

                'Tabla series simple
                If idSerie > 1000000 Then

                    ' Worked case: idSerie 1000005 with idIdioma 2 and no stats row builds
                    ' "idIdioma =2" and returns that language's nbClf; idSerie 1000000 or less
                    ' with no stats row returns "". Item("nbclf") finds the nbClf column because
                    ' column names are matched without regard to case.
                    tableSelectCmd = DsBaseIdiomasSeriesClf.Tables("IdiomasSeriesClf")
                    selectCmd = "idIdioma =" & Trim(idIdioma)

                    foundRows = tableSelectCmd.Select(selectCmd)
                    If foundRows.Count > 0 Then
                        GetNbSerieIdiomaStats = ANSI_To_UTF8(Trim(foundRows(0).Item("nbclf")))
                    End If

                End If

            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function
    '###############################################################################################
    ' Obtencion del nombre de la competicion segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbCompeIdioma(ByVal idIdioma As Integer, ByVal idCompe As Integer) As String
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbCompeIdioma = ""

        Try
            ' Reads a table named IdiomasCompeticiones from the series stats DataSet, matches
            ' idCompe against its idSerie column and returns nbComper. Any exception, including
            ' one raised when that table is not in the DataSet, is shown in a message box and ""
            ' is returned.
            tableSelectCmd = DsBaseIdiomasSeriesStats.Tables("IdiomasCompeticiones")
            selectCmd = "idSerie =" & Trim(idCompe)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetNbCompeIdioma = foundRows(0).Item("nbComper")
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function
    '###############################################################################################
    ' Obtencion del nombre de la fase segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbFaseIdioma(ByVal idIdioma As Integer, ByVal idFase As Integer) As String
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbFaseIdioma = ""

        Try
            ' Returns nbFase from IdiomasFases by idFase, trimmed and passed through ANSI_To_UTF8.
            ' GetnbPartidoIdioma uses it for events without two countries, and
            ' GetNbFaseIdiomaStats calls it with idFase 100 as its fallback.
            tableSelectCmd = DsBaseIdiomasFases.Tables("IdiomasFases")
            selectCmd = "idFase =" & Trim(idFase)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetNbFaseIdioma = ANSI_To_UTF8(Trim(foundRows(0).Item("nbFase")))
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function
    ''' <summary>
    ''' Returns the phase abbreviation nbFaseAbr for idFase from IdiomasFasesStats, or "" when the
    ''' stored value is null. When no row has that id, it uses the text for idFase 100 from
    ''' IdiomasFases, but only when idTipo is 8. For example, idFase 999 with no row gives that
    ''' fallback text for idTipo 8 and "" for idTipo 3. As in
    ''' GetGrupoSiglasPaisUsingIsoTablaIdiomas, an outer exception is swallowed without a message.
    ''' </summary>
    Public Function GetNbFaseIdiomaStats(ByVal idIdioma As Integer, ByVal idFase As Integer, ByVal idTipo As Integer) As String
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbFaseIdiomaStats = ""

        Try
            tableSelectCmd = DsBaseIdiomasFasesStats.Tables("IdiomasFasesStats")
            selectCmd = "idFase =" & Trim(idFase)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                Try
                    GetNbFaseIdiomaStats = ANSI_To_UTF8(Trim(foundRows(0).Item("nbFaseAbr")))
                Catch ex As Exception
                    GetNbFaseIdiomaStats = ""
                End Try
            Else

                If idTipo = 8 Then
                    GetNbFaseIdiomaStats = GetNbFaseIdioma(idIdioma, 100)
                End If

            End If

        Catch ex As Exception

        End Try

        Exit Function

    End Function
    '###############################################################################################
    ' Obtencion del nombre del clasificado segun su idioma.
    '
    '###############################################################################################
    Public Function GetNbClasificadoIdioma(ByVal idIdioma As Integer, ByVal idClf As Integer) As String
        ' Returns nbClf from IdiomasClasificados for idClf. When filled from the database,
        ' language 0 stores nbConcepto here and the other languages store nbConceptoING.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetNbClasificadoIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasClasificados.Tables("IdiomasClasificados")
            selectCmd = "idClf =" & Trim(idClf)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetNbClasificadoIdioma = foundRows(0).Item("nbClf")
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function
    Public Function GetabrClasificadoIdioma(ByVal idIdioma As Integer, ByVal idClf As Integer) As String
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        ' Starting at Nothing keeps the variable defined inside the Catch block, which writes it
        ' to a file even when the exception came before the table was fetched.
        Dim tableSelectCmd As DataTable = Nothing

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        GetabrClasificadoIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasClasificados.Tables("IdiomasClasificados")
            selectCmd = "idClf = " & Trim(idClf)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetabrClasificadoIdioma = foundRows(0).Item("abrClf")
            End If

        Catch ex As Exception
            ' After the message, the table is dumped to clfmal.xml so its contents can be
            ' inspected. If tableSelectCmd is Nothing or the folder does not exist, WriteXml
            ' throws, the inner Catch discards that error, and the caller still receives "".
            MsgBox(ex.ToString)
            Try
                tableSelectCmd.WriteXml("c:\drasara\clfmal.xml")
            Catch exWrite As Exception
            End Try
        End Try
    End Function
    '###############################################################################################
    ' Llenado de las tablas temporales con los registros a copiar
    '
    '###############################################################################################
    Public Sub LLenarTablasIdiomas(ByVal idIdioma As Integer, ByVal bSoloNuevo As Boolean)

        'regimen sql
        Dim tableSelectCmd As DataTable

        Dim iii As Integer
        Dim selectCmd As String
        Dim tableInsertCmd As DataTable
        Dim adaptadorOdbc As OdbcDataAdapter
        Dim insertNewWrow As DataRow


        ' Empties nine of the language tables before refilling them; IdiomasPruebas,
        ' IdiomasSubPruebas, IdiomasClf, IdiomasRes and IdiomasSeriesClf are left as they are.
        ' Every database loop below adds rows, so clearing first is what stops a second call from
        ' doubling the contents. The tables must already exist: Rows on a missing table throws,
        ' and nothing here catches it.
        DsBaseIdiomasDeportes.Tables("IdiomasDeportes").Rows.Clear()
        DsBaseIdiomasPaises.Tables("IdiomasPaises").Rows.Clear()
        DsBaseIdiomasModalidades.Tables("IdiomasModalidades").Rows.Clear()
        DsBaseIdiomasSeries.Tables("IdiomasSeries").Rows.Clear()
        DsBaseIdiomasFases.Tables("IdiomasFases").Rows.Clear()
        DsBaseIdiomasClasificados.Tables("IdiomasClasificados").Rows.Clear()
        DsBaseIdiomasPruebasStats.Tables("IdiomasPruebasStats").Rows.Clear()
        DsBaseIdiomasFasesStats.Tables("IdiomasFasesStats").Rows.Clear()
        DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats").Rows.Clear()


        ' With bSoloNuevo, the language files are loaded first, and each database loop then adds
        ' only ids the files do not already contain, so file translations take precedence and new
        ' concepts are appended. Without it, the tables hold database rows only. CargarXMLsIdioma
        ' has no Try, so a missing language file ends this routine with an exception before any
        ' query runs.
        If bSoloNuevo = True Then
            CargarXMLsIdioma(idIdioma)

        End If

        'IdiomasDeporte
        'regimen sql
        tableInsertCmd = DsBaseIdiomasDeportes.Tables("IdiomasDeportes")


        'Conceptos
        selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(36)
        ' Sport rows come from the Conceptos rows of idTipo 36, with idConcepto becoming
        ' idDeporte. Each query gets a new DataTable so results stay separate, and Fill opens and
        ' closes the connection itself when it is closed.
        tableSelectCmd = New DataTable

        Try
            adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            ' A failed query shows the SQL and the error, then leaves the routine. Tables already
            ' filled keep their rows, later tables keep only what the language files put there
            ' (nothing when bSoloNuevo is False), and no XML files are written.
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        For iii = 0 To tableSelectCmd.Rows.Count - 1
            ' Language 0 takes the local name nbConcepto, and any other idIdioma gets the English
            ' nbConceptoING in both name columns. With idIdioma 3, for example, nbDeporte and
            ' nbDeporteING end up with the same English text.
            Select Case idIdioma
                Case 0
                    ' Duplicate check for the merge: a filter such as "idDeporte =12" runs against
                    ' the rows already loaded from the file, and the database row is skipped when
                    ' it finds one.
                    If bSoloNuevo = True Then
                        selectCmd = "idDeporte =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbDeporte") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                            insertNewWrow("nbDeporteING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else
                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbDeporte") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                        insertNewWrow("nbDeporteING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        tableInsertCmd.Rows.Add(insertNewWrow)
                    End If

                Case Else
                    If bSoloNuevo = True Then
                        selectCmd = "idDeporte =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))

                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbDeporte") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("nbDeporteING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else
                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbDeporte") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("nbDeporteING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        tableInsertCmd.Rows.Add(insertNewWrow)
                    End If

            End Select

        Next
        tableSelectCmd = Nothing

        'Paises
        tableInsertCmd = DsBaseIdiomasPaises.Tables("IdiomasPaises")

        ' All countries are copied. Only the name column depends on idIdioma, through the Select
        ' Case below; the English name and the three code columns do not.
        selectCmd = "SELECT * FROM Paises"
        tableSelectCmd = New DataTable
        Try
            adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        For iii = 0 To tableSelectCmd.Rows.Count - 1

            If bSoloNuevo = True Then
                selectCmd = "idPaisIso =" & Trim(tableSelectCmd.Rows(iii).Item("idPaisISO"))
                If tableInsertCmd.Select(selectCmd).Count = 0 Then
                    insertNewWrow = tableInsertCmd.NewRow()
                    insertNewWrow("idPaisIso") = tableSelectCmd.Rows(iii).Item("idPaisISO")
                    insertNewWrow("nbPaisENG") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisINT"))
                    insertNewWrow("PaisGarbeto") = Trim(tableSelectCmd.Rows(iii).Item("Pais"))
                    insertNewWrow("PaisCoi") = Trim(tableSelectCmd.Rows(iii).Item("PaisINT"))
                    insertNewWrow("PaisIso") = Trim(tableSelectCmd.Rows(iii).Item("AlfaIso3"))


                    ' Chooses the source column for nbPais: 0 gives nbPais, 1 nbPaisINT, 2
                    ' nbPaisPOR, 3 nbPaisITA, 4 nbPaisFRA and 5 nbPaisALM. Any other idIdioma
                    ' matches no case, so nbPais stays DBNull for every country in that language.
                    Select Case idIdioma
                        Case 0
                            insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPais"))
                        Case 1
                            insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisINT"))
                        Case 2
                            insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisPOR"))
                        Case 3
                            insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisITA"))
                        Case 4
                            insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisFRA"))
                        Case 5
                            insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisALM"))

                    End Select

                    tableInsertCmd.Rows.Add(insertNewWrow)
                End If
            Else
                insertNewWrow = tableInsertCmd.NewRow()
                insertNewWrow("idPaisIso") = tableSelectCmd.Rows(iii).Item("idPaisISO")
                insertNewWrow("nbPaisENG") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisINT"))
                insertNewWrow("PaisGarbeto") = Trim(tableSelectCmd.Rows(iii).Item("Pais"))
                insertNewWrow("PaisCoi") = Trim(tableSelectCmd.Rows(iii).Item("PaisINT"))
                insertNewWrow("PaisIso") = Trim(tableSelectCmd.Rows(iii).Item("AlfaIso3"))

                Select Case idIdioma
                    Case 0
                        insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPais"))
                    Case 1
                        insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisINT"))
                    Case 2
                        insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisPOR"))
                    Case 3
                        insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisITA"))
                    Case 4
                        insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisFRA"))
                    Case 5
                        insertNewWrow("nbPais") = Trim(tableSelectCmd.Rows(iii).Item("nbPaisALM"))

                End Select

                tableInsertCmd.Rows.Add(insertNewWrow)
            End If
        Next
        tableSelectCmd = Nothing


        'Modalidad (Conceptos)
        tableInsertCmd = DsBaseIdiomasModalidades.Tables("IdiomasModalidades")

        ' Modality rows come from idTipo 39 and follow the same language rule as the sports, while
        ' abrModalidad always takes abrConcepto.
        selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(39)
        tableSelectCmd = New DataTable
        Try
            adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        For iii = 0 To tableSelectCmd.Rows.Count - 1
            Select Case idIdioma
                Case 0
                    If bSoloNuevo = True Then
                        selectCmd = "idModalidad =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idModalidad") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbModalidad") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                            insertNewWrow("abrModalidad") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                            insertNewWrow("nbModalidadENG") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else
                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idModalidad") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbModalidad") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                        insertNewWrow("abrModalidad") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                        insertNewWrow("nbModalidadENG") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        tableInsertCmd.Rows.Add(insertNewWrow)
                    End If

                Case Else
                    If bSoloNuevo = True Then
                        selectCmd = "idModalidad =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idModalidad") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbModalidad") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("abrModalidad") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                            insertNewWrow("nbModalidadENG") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If

                    Else

                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idModalidad") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbModalidad") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("abrModalidad") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                        insertNewWrow("nbModalidadENG") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        tableInsertCmd.Rows.Add(insertNewWrow)

                    End If

            End Select


        Next
        tableSelectCmd = Nothing


        'Fases (Conceptos)
        tableInsertCmd = DsBaseIdiomasFases.Tables("IdiomasFases")

        ' Phase rows come from idTipo 48. This loop runs the duplicate check once with Continue
        ' For instead of inside each language branch. The two branches differ only in which name
        ' goes into nbFase, and neither sets abrFase.
        selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(48)
        tableSelectCmd = New DataTable
        Try
            adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        For iii = 0 To tableSelectCmd.Rows.Count - 1
            If bSoloNuevo = True AndAlso tableInsertCmd.Select("idFase =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))).Count > 0 Then Continue For
            Select Case idIdioma
                Case 0
                    insertNewWrow = tableInsertCmd.NewRow()
                    insertNewWrow("idFase") = tableSelectCmd.Rows(iii).Item("idConcepto")
                    insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                    insertNewWrow("nbFaseING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                Case Else
                    insertNewWrow = tableInsertCmd.NewRow()
                    insertNewWrow("idFase") = tableSelectCmd.Rows(iii).Item("idConcepto")
                    insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                    insertNewWrow("nbFaseING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
            End Select
            tableInsertCmd.Rows.Add(insertNewWrow)
        Next
        tableSelectCmd = Nothing


        'Clasificados
        tableInsertCmd = DsBaseIdiomasClasificados.Tables("IdiomasClasificados")

        ' Classified rows come from idTipo 52. The filter "idClf=", written without a space,
        ' behaves the same as the spaced filters elsewhere.
        selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(52)
        tableSelectCmd = New DataTable
        Try
            adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        For iii = 0 To tableSelectCmd.Rows.Count - 1
            Select Case idIdioma
                Case 0
                    If bSoloNuevo = True Then
                        selectCmd = "idClf=" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idClf") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbClf") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                            insertNewWrow("abrClf") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))

                            insertNewWrow("nbClfING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else

                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idClf") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbClf") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                        insertNewWrow("abrClf") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                        insertNewWrow("nbClfING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        tableInsertCmd.Rows.Add(insertNewWrow)

                    End If


                Case Else
                    If bSoloNuevo = True Then
                        selectCmd = "idClf=" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idClf") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbClf") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("abrClf") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                            insertNewWrow("nbClfING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else

                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idClf") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbClf") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("abrClf") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                        insertNewWrow("nbClfING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        tableInsertCmd.Rows.Add(insertNewWrow)
                    End If


            End Select
        Next
        tableSelectCmd = Nothing


        'PruebasStats (Conceptos)
        tableInsertCmd = DsBaseIdiomasPruebasStats.Tables("IdiomasPruebasStats")

        ' Event stats rows come from idTipo 53. idDeporte is taken from idConceptoElvitra, not
        ' from the sport rows loaded above.
        selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(53)
        tableSelectCmd = New DataTable
        Try
            adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        For iii = 0 To tableSelectCmd.Rows.Count - 1
            Select Case idIdioma
                Case 0
                    If bSoloNuevo = True Then
                        selectCmd = "idPrueba=" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idPrueba") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbPrueba") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                            insertNewWrow("nbPruebaING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else
                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idPrueba") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbPrueba") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                        insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra") 'Será el sport code del OVR
                        insertNewWrow("nbPruebaING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        tableInsertCmd.Rows.Add(insertNewWrow)
                    End If

                Case Else
                    If bSoloNuevo = True Then
                        selectCmd = "idPrueba=" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idPrueba") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbPrueba") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra") 'Será el sport code del OVR
                            insertNewWrow("nbPruebaING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else

                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idPrueba") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbPrueba") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                        insertNewWrow("nbPruebaING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        tableInsertCmd.Rows.Add(insertNewWrow)
                    End If

            End Select


        Next
        tableSelectCmd = Nothing


        'FaseStats (Conceptos)
        tableInsertCmd = DsBaseIdiomasFasesStats.Tables("IdiomasFasesStats")

        ' Phase stats rows come from idTipo 56, limited by the two conditions appended below:
        ' HistoricoRes must be 3, and Where_In must contain the tag in the LIKE pattern.
        selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(56)

        selectCmd &= " AND HistoricoRes = 3" 'FASES DESDE LONDRES
        selectCmd &= " AND Where_In LIKE '%#2020-%'" 'Solo fases 2020 #2012-9#

        tableSelectCmd = New DataTable
        Try
            adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        For iii = 0 To tableSelectCmd.Rows.Count - 1
            Select Case idIdioma
                Case 0
                    If bSoloNuevo = True Then
                        selectCmd = "idFase =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idFase") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                            ' CInt on nbConceptoGsm throws for a null or non-numeric value. This
                            ' loop has no Try, so such a row ends the routine with an exception,
                            ' leaving the later tables unfilled and no files written.
                            insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
                            insertNewWrow("nbFaseING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("nbFaseINGFull") = Trim(tableSelectCmd.Rows(iii).Item("descripcion"))
                            ' idSeason gets the newer season string when the trimmed Where_In is
                            ' exactly "N" or "X", and the older one otherwise.
                            If Trim(tableSelectCmd.Rows(iii).Item("Where_In")) = "N" Or Trim(tableSelectCmd.Rows(iii).Item("Where_In")) = "X" Then
                                insertNewWrow("idSeason") = "2020"
                            Else
                                insertNewWrow("idSeason") = "2016"
                            End If

                            ' Abbreviation fallback for new rows in language 0: a null abrConcepto
                            ' gives nbConceptoING, a blank one gives nbConcepto, and otherwise
                            ' abrConcepto itself is used. The branch without bSoloNuevo below
                            ' copies abrConcepto directly, without these checks.
                            If IsDBNull(tableSelectCmd.Rows(iii).Item("abrConcepto")) Then
                                insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            Else
                                If Trim(tableSelectCmd.Rows(iii).Item("abrConcepto")) = "" Then
                                    insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                                Else
                                    insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                                End If
                            End If
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If

                    Else

                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idFase") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                        insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                        insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
                        insertNewWrow("nbFaseING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                        insertNewWrow("nbFaseINGFull") = Trim(tableSelectCmd.Rows(iii).Item("descripcion"))
                        If Trim(tableSelectCmd.Rows(iii).Item("Where_In")) = "N" Or Trim(tableSelectCmd.Rows(iii).Item("Where_In")) = "X" Then
                            insertNewWrow("idSeason") = "2020"
                        Else
                            insertNewWrow("idSeason") = "2016"
                        End If

                        tableInsertCmd.Rows.Add(insertNewWrow)
                    End If

                ' For other languages, nbFase and nbFaseAbr both take nbConceptoING, so
                ' GetNbFaseIdiomaStats returns the English name until a language file supplies a
                ' translation.
                Case Else
                    If bSoloNuevo = True Then
                        selectCmd = "idFase =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idFase") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                            insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
                            insertNewWrow("nbFaseING") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                            insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("nbFaseINGFull") = Trim(tableSelectCmd.Rows(iii).Item("descripcion"))
                            If Trim(tableSelectCmd.Rows(iii).Item("Where_In")) = "N" Or Trim(tableSelectCmd.Rows(iii).Item("Where_In")) = "X" Then
                                insertNewWrow("idSeason") = "2020"
                            Else
                                insertNewWrow("idSeason") = "2016"
                            End If
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If

                    Else

                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idFase") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                        insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
                        insertNewWrow("nbFaseING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("nbFaseINGFull") = Trim(tableSelectCmd.Rows(iii).Item("descripcion"))
                        If Trim(tableSelectCmd.Rows(iii).Item("Where_In")) = "N" Or Trim(tableSelectCmd.Rows(iii).Item("Where_In")) = "X" Then
                            insertNewWrow("idSeason") = "2020"
                        Else
                            insertNewWrow("idSeason") = "2016"
                        End If
                        tableInsertCmd.Rows.Add(insertNewWrow)

                    End If

            End Select


        Next
        tableSelectCmd = Nothing


        'SeriesStats (Conceptos)
        tableInsertCmd = DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats")

        ' Series stats rows come from idTipo 57 with the same Where_In tag filter. idPrueba comes
        ' from nbConceptoGsm and idFase from HistoricoRes, both through CInt, so a non-numeric
        ' value in either ends the routine.
        selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(57)
        selectCmd &= " AND Where_In LIKE '%#2020-%'" 'Solo fases 2020

        tableSelectCmd = New DataTable
        Try
            adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        For iii = 0 To tableSelectCmd.Rows.Count - 1

            Select Case idIdioma
                Case 0
                    If bSoloNuevo = True Then
                        selectCmd = "idSerie =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idSerie") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                            insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
                            insertNewWrow("idFase") = CInt(Trim(tableSelectCmd.Rows(iii).Item("HistoricoRes")))

                            insertNewWrow("nbSerieING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto").ToString)

                            ' A null or blank abbreviation leaves nbSerieAbr as "", which
                            ' GetNbSerieIdiomaStats returns as it is; only a real value is kept,
                            ' trimmed.
                            If IsDBNull(tableSelectCmd.Rows(iii).Item("abrConcepto")) Then
                                insertNewWrow("nbSerieAbr") = ""
                            Else
                                If Trim(tableSelectCmd.Rows(iii).Item("abrConcepto")) = "" Then
                                    insertNewWrow("nbSerieAbr") = ""
                                Else
                                    insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                                End If
                            End If

                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else
                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idSerie") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
                        insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                        insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
                        insertNewWrow("idFase") = CInt(Trim(tableSelectCmd.Rows(iii).Item("HistoricoRes")))

                        insertNewWrow("nbSerieING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto").ToString)

                        If IsDBNull(tableSelectCmd.Rows(iii).Item("abrConcepto")) Then
                            insertNewWrow("nbSerieAbr") = ""
                        Else
                            If Trim(tableSelectCmd.Rows(iii).Item("abrConcepto")) = "" Then
                                insertNewWrow("nbSerieAbr") = ""
                            Else
                                insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))
                            End If
                        End If

                        tableInsertCmd.Rows.Add(insertNewWrow)
                    End If

                Case Else
                    If bSoloNuevo = True Then
                        selectCmd = "idSerie =" & Trim(tableSelectCmd.Rows(iii).Item("idConcepto"))
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idSerie") = tableSelectCmd.Rows(iii).Item("idConcepto")
                            insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                            insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
                            insertNewWrow("idFase") = CInt(Trim(tableSelectCmd.Rows(iii).Item("HistoricoRes")))
                            insertNewWrow("nbSerieING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                            ' For other languages, the abbreviation comes from the descripcion
                            ' column rather than from abrConcepto.
                            insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(iii).Item("descripcion"))
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Else

                        insertNewWrow = tableInsertCmd.NewRow()
                        insertNewWrow("idSerie") = tableSelectCmd.Rows(iii).Item("idConcepto")
                        insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
                        insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
                        insertNewWrow("idFase") = CInt(Trim(tableSelectCmd.Rows(iii).Item("HistoricoRes")))
                        insertNewWrow("nbSerieING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
                        insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(iii).Item("descripcion"))
                        tableInsertCmd.Rows.Add(insertNewWrow)

                    End If

            End Select
        Next
        tableSelectCmd = Nothing


        'Guardamos archivos idioma para ayudar 
        Dim sCarpeta As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        ' Output goes under the local c:\drasara\config. CargarXMLsIdioma reads from
        ' Unidad_Servidor's Config folder with no date folder, so the files written here are not
        ' the ones the next bSoloNuevo run loads.
        Dim sUnidad As String = "c:\drasara\config\" & sCarpeta


        ' The dated folder is made before the writes because WriteXml does not create missing
        ' folders. sCarpeta is eight digits: the year, then the month and day, each zero-padded to
        ' two digits.
        CrearDirectoriosNecesarios(sUnidad)
        sUnidad = sUnidad & "\"

        ' Writes eight files named with the two-digit language id; idIdioma 2, for example, gives
        ' IDM_OLIMPICOS_DEPORTES_02.Xml. The CLF, RES and SERIECLF files that CargarXMLsIdioma
        ' also reads are not produced here.
        DsBaseIdiomasDeportes.WriteXml(sUnidad & "IDM_OLIMPICOS_DEPORTES_" & String.Format("{0:00}", idIdioma) & ".Xml")
        DsBaseIdiomasPaises.WriteXml(sUnidad & "IDM_OLIMPICOS_PAISES_" & String.Format("{0:00}", idIdioma) & ".Xml")
        DsBaseIdiomasModalidades.WriteXml(sUnidad & "IDM_OLIMPICOS_MODALIDADES_" & String.Format("{0:00}", idIdioma) & ".Xml")
        DsBaseIdiomasFases.WriteXml(sUnidad & "IDM_OLIMPICOS_FASES_" & String.Format("{0:00}", idIdioma) & ".Xml")
        DsBaseIdiomasClasificados.WriteXml(sUnidad & "IDM_OLIMPICOS_CLASIFICADOS_" & String.Format("{0:00}", idIdioma) & ".Xml")
        DsBaseIdiomasPruebasStats.WriteXml(sUnidad & "IDM_OLIMPICOS_PRUEBAS_STATS_" & String.Format("{0:00}", idIdioma) & ".Xml")
        DsBaseIdiomasFasesStats.WriteXml(sUnidad & "IDM_OLIMPICOS_FASES_STATS_" & String.Format("{0:00}", idIdioma) & ".Xml")
        DsBaseIdiomasSeriesStats.WriteXml(sUnidad & "IDM_OLIMPICOS_SERIES_STATS_" & String.Format("{0:00}", idIdioma) & ".Xml")

    End Sub
    '###############################################################################################
    ' Carga de los xmls asociados al idioma seleccionado
    '
    '###############################################################################################
    Public Sub CargarXMLsIdioma(ByVal idIdioma As Integer)
        Dim sUnidadConfig As String
        Dim sFichero As String

        ' Empties every table in twelve of the language DataSets while keeping their columns.
        ' ReadXml adds rows rather than replacing them, so without this a second language load
        ' would sit behind the first, and lookups, which take the first match, would keep
        ' returning the old language. IdiomasSubPruebas and IdiomasSeries are not cleared here.
        For i16 As Int16 = 0 To DsBaseIdiomasPaises.Tables.Count - 1
            DsBaseIdiomasPaises.Tables(i16).Clear()
        Next
        For i16 As Int16 = 0 To DsBaseIdiomasDeportes.Tables.Count - 1
            DsBaseIdiomasDeportes.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasPruebas.Tables.Count - 1
            DsBaseIdiomasPruebas.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasModalidades.Tables.Count - 1
            DsBaseIdiomasModalidades.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasFases.Tables.Count - 1
            DsBaseIdiomasFases.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasSeriesStats.Tables.Count - 1
            DsBaseIdiomasSeriesStats.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasFasesStats.Tables.Count - 1
            DsBaseIdiomasFasesStats.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasPruebasStats.Tables.Count - 1
            DsBaseIdiomasPruebasStats.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasClf.Tables.Count - 1
            DsBaseIdiomasClf.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasRes.Tables.Count - 1
            DsBaseIdiomasRes.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasSeriesClf.Tables.Count - 1
            DsBaseIdiomasSeriesClf.Tables(i16).Clear()
        Next

        For i16 As Int16 = 0 To DsBaseIdiomasClasificados.Tables.Count - 1
            DsBaseIdiomasClasificados.Tables(i16).Clear()
        Next

        ' Files are read from Unidad_Servidor's Drasara\Config folder, with idIdioma padded to
        ' two digits. For example, idIdioma 3 reads IDM_OLIMPICOS_PAISES_03.Xml.
        sUnidadConfig = Unidad_Servidor & "\Drasara\Config\"


        ' Eleven files are read in a fixed order with no Try. A missing or unreadable file throws
        ' out of this routine, and the DataSets after it in the order stay empty.
        sFichero = "IDM_OLIMPICOS_DEPORTES_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasDeportes.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_PAISES_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasPaises.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_MODALIDADES_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasModalidades.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_FASES_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasFases.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_PRUEBAS_STATS_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasPruebasStats.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_FASES_STATS_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasFasesStats.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_SERIES_STATS_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasSeriesStats.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_CLF_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasClf.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_RES_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasRes.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_SERIECLF_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasSeriesClf.ReadXml(sUnidadConfig & sFichero)

        sFichero = "IDM_OLIMPICOS_CLASIFICADOS_" & String.Format("{0:00}", idIdioma) & ".Xml"
        DsBaseIdiomasClasificados.ReadXml(sUnidadConfig & sFichero)


    End Sub

    '###############################################################################################
    ' Funcion que obtiene la nomenclatura abreviada del clasificado
    '
    '###############################################################################################
    Public Function GetnbPartidoIdioma(ByVal idIdioma As Integer, ByVal idDeporteOlimpico As Integer, ByVal idPaisIsoLoc As Integer, ByVal idPaisIsoVis As Integer, ByVal idFase As String, ByVal sPartidoOriginal As String) As String

        ' Chooses the event title. When both country ids are above zero, sports 12 and 19 keep
        ' sPartidoOriginal, and every other sport gets the two localized country names joined by "
        ' - ". Otherwise the title is the phase name for idFase, which CInt must be able to parse;
        ' a non-numeric idFase throws to the caller. Countries 10 and 20 in sport 5 give "name10 -
        ' name20", and a country id not found leaves its side empty.
        If idPaisIsoLoc > 0 And idPaisIsoVis > 0 Then

            GetnbPartidoIdioma = sPartidoOriginal

            ' The empty cases leave the result as sPartidoOriginal, which was set just above.
            Select Case idDeporteOlimpico
                Case 12
                Case 19
                Case Else
                    GetnbPartidoIdioma = GetNbPaisIdioma(idIdioma, idPaisIsoLoc) & " - " & GetNbPaisIdioma(idIdioma, idPaisIsoVis)

            End Select

        Else
            GetnbPartidoIdioma = GetNbFaseIdioma(idIdioma, CInt(idFase))
        End If

    End Function

    '###############################################################################################
    ' GETNBRESIDIOMA
    ' ATENCION NO SE USA AQUI
    '###############################################################################################
    Public Function GetNbResIdioma(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idRes As Integer) As String
        ' Matches idDeporte and idRes together in IdiomasRes, so ids 5 and 2 build "idDeporte = 5
        ' AND idRes =2". The table is filled only from the RES file read by CargarXMLsIdioma.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()
        GetNbResIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasRes.Tables("IdiomasRes")
            selectCmd = "idDeporte = " & Trim(idDeporte) & " AND idRes =" & Trim(idRes)

            foundRows = tableSelectCmd.Select(selectCmd)

            If foundRows.Count > 0 Then
                GetNbResIdioma = foundRows(0).Item("nbRes")
            End If


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function
    '###############################################################################################
    ' GETNBSERIECLFIDIOMA
    '
    '###############################################################################################
    Public Function GetNbClfIdioma(ByVal idIdioma As Integer, ByVal idClf As Integer) As String
        ' Returns nbClf from IdiomasClf by idClf. Unlike IdiomasClasificados, this table comes
        ' only from the CLF language file, never from the database.
        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()
        GetNbClfIdioma = ""

        Try
            tableSelectCmd = DsBaseIdiomasClf.Tables("IdiomasClf")
            selectCmd = "idClf =" & Trim(idClf)

            foundRows = tableSelectCmd.Select(selectCmd)
            If foundRows.Count > 0 Then
                GetNbClfIdioma = foundRows(0).Item("nbClf")
            End If


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Exit Function

    End Function

    '###############################################################################################
    ' GETNBCOMPEIDIOMA
    '
    '###############################################################################################
    Public Function GetNbIdiomaCompeticionDrasara(ByVal idIdioma As Integer, ByVal idCompe As Integer, ByVal nbCompe As String) As String
        ' Returns nbCompe unchanged; idIdioma and idCompe have no effect on the result.
        Return nbCompe

    End Function

    ''' <summary>
    ''' Replaces the in-memory series stats with every Conceptos row of idTipo 1001 and writes them
    ''' to a fixed file under C:\DRASARA\DOC. The clear drops any loaded language, so later
    ''' GetNbSerieIdiomaStats calls answer from these rows until a language is loaded again.
    ''' </summary>
    Public Sub SeriesParaTraducciones()
        'Limpiamos la tabla
        DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats").Rows.Clear()

        Dim tableInsertCmd = DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats")

        'Cargamos todas las series
        'Conceptos
        Dim selectCmd = "SELECT * FROM Conceptos WHERE idTipo = 1001 "
        Dim tableSelectCmd = New DataTable

        Try
            Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        'Hacemos una pasada para todas las series y las ponemos el xml
        Dim insertNewWrow As DataRow
        For iii = 0 To tableSelectCmd.Rows.Count - 1

            insertNewWrow = tableInsertCmd.NewRow()

            insertNewWrow("idSerie") = tableSelectCmd.Rows(iii).Item("idConcepto")
            insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(iii).Item("nbConcepto"))
            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
            ' CInt on nbConceptoGsm and Trim on the three text fields throw on nulls. The loop has
            ' no Try, so such a row leaves the table partly filled and no file written.
            insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
            ' idFase is taken from idTipoParticipante here, while LLenarTablasIdiomas fills it
            ' from HistoricoRes.
            insertNewWrow("idFase") = tableSelectCmd.Rows(iii).Item("idTipoParticipante")

            insertNewWrow("nbSerieING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
            insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(iii).Item("abrConcepto"))


            tableInsertCmd.Rows.Add(insertNewWrow)

        Next
        tableSelectCmd = Nothing

        Dim sUnidad As String = "C:\DRASARA\DOC\"
        DsBaseIdiomasSeriesStats.WriteXml(sUnidad & "IDM_OLIMPICOS_SERIES_STATS_TRADUCCIONES_01.Xml")

    End Sub


    ''' <summary>
    ''' Replaces the in-memory phase stats with one row per distinct combination of the selected
    ''' idTipo 1001 columns and writes them to a fixed file. Clearing first drops any loaded
    ''' language, so GetNbFaseIdiomaStats answers from these English rows until a language is loaded
    ''' again.
    ''' </summary>
    Public Sub FasesParaTraducciones()

        'Limpiamos la tabla
        DsBaseIdiomasFasesStats.Tables("IdiomasFasesStats").Rows.Clear()

        Dim tableInsertCmd = DsBaseIdiomasFasesStats.Tables("IdiomasFasesStats")

        ' DISTINCT over these six columns collapses concepts that share all of them into one row,
        ' and each resulting row costs one extra query in GetNbFaseFull. The query returns a
        ' column named nbConceptoGSM, and Item("nbConceptoGsm") still finds it because column
        ' lookup ignores case.
        Dim selectCmd = "SELECT DISTINCT idTipoParticipante,  idConceptoElvitra,nbConcepto, nbConceptoING, abrConceptoElvitra, nbConceptoGSM FROM Conceptos WHERE idTipo = 1001 "
        Dim tableSelectCmd = New DataTable

        Try
            Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        Dim insertNewWrow As DataRow
        For iii = 0 To tableSelectCmd.Rows.Count - 1

            insertNewWrow = tableInsertCmd.NewRow()

            insertNewWrow("idFase") = tableSelectCmd.Rows(iii).Item("idTipoParticipante")
            insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING")) 'Las guardo en Ingles, por que serán las traducciones 
            insertNewWrow("idDeporte") = tableSelectCmd.Rows(iii).Item("idConceptoElvitra")
            insertNewWrow("idPrueba") = CInt(Trim(tableSelectCmd.Rows(iii).Item("nbConceptoGsm")))
            insertNewWrow("nbFaseING") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))
            insertNewWrow("nbFaseINGFull") = GetNbFaseFull(tableSelectCmd.Rows(iii).Item("idTipoParticipante"))
            insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(iii).Item("nbConceptoING"))

            tableInsertCmd.Rows.Add(insertNewWrow)
        Next

        tableSelectCmd = Nothing

        Dim sUnidad As String = "C:\DRASARA\DOC\"
        DsBaseIdiomasFasesStats.WriteXml(sUnidad & "IDM_OLIMPICOS_FASES_STATS_TRADUCCIONES_01.Xml")

    End Sub

    ''' <summary>
    ''' Runs one query for the Descripcion of the idTipo 56 concept whose idConcepto equals
    ''' idFaseStats; 7, for example, gives "... AND idConcepto = 7". It returns the first row's
    ''' text, "" when no row matches, and "" after a message box when the query fails.
    ''' </summary>
    Public Function GetNbFaseFull(ByVal idFaseStats As Integer) As String
        Dim tableSelectCmd As DataTable
        Dim selectCmd As String
        GetNbFaseFull = ""

        selectCmd = "SELECT Descripcion FROM  Conceptos WHERE idTipo = 56  AND idConcepto = " & Trim(idFaseStats)

        tableSelectCmd = New DataTable

        Try
            Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Function
        End Try

        If tableSelectCmd.Rows.Count > 0 Then
            selectCmd = tableSelectCmd.Rows(0).Item("Descripcion")
            Return selectCmd
        End If
        tableSelectCmd = Nothing

    End Function

    ''' <summary>
    ''' Adds phases found in the database to every language's FASES_STATS file. The idConcepto
    ''' values of the idTipo 46 concepts serve as language numbers. For each number whose file
    ''' exists in the config folder, the file is loaded, missing phases are appended and the result
    ''' is written under today's dated folder. Language 0 takes nbConcepto and language 1 takes
    ''' nbConceptoING; other languages reuse a translation found through the master file.
    ''' </summary>
    Public Sub CopiarFasesNuevasArchivosidiomas()

        'Carga un archivo de idiomas y le copia las fases nuevas
        Dim sUnidad As String = "c:\Drasara\Config\IDM_OLIMPICOS_FASES_STATS_00.Xml"
        ' The language 00 file is the master for GetTraduccionFaseStatsIdioma. It is read without
        ' a Try, so a missing file throws here. DsBaseIdioma_Fases is never cleared, so a repeated
        ' call appends the same rows again, and the first match stays the same.
        DsBaseIdioma_Fases.ReadXml(sUnidad)

        Dim selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(46)
        selectCmd &= " ORDER BY idConcepto"

        Dim tableSelectCmd2 = New DataTable()

        Try
            Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd2)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        'Bucle por los archivos que tenemos 
        'Buscamos si tienen esa fase, en caso de que no exista la creamos 
        'Es necesario tener todas las fases nuevas en el concepto principal

        For iii = 0 To tableSelectCmd2.Rows.Count - 1

            ' Clearing the whole DataSet empties its tables but keeps their columns, so each
            ' language file is read into a clean table.
            DsBaseIdiomasFasesStats.Clear()
            ' idConcepto 3, for example, maps to IDM_OLIMPICOS_FASES_STATS_03.Xml. Concepts
            ' without a matching file are skipped without any message.
            sUnidad = "c:\Drasara\Config\IDM_OLIMPICOS_FASES_STATS_" & String.Format("{0:00}", tableSelectCmd2.Rows(iii).Item("idConcepto")) & ".Xml"
            If My.Computer.FileSystem.FileExists(sUnidad) Then

                DsBaseIdiomasFasesStats.ReadXml(sUnidad)


                'Conceptos
                selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(56)
                ' The same phase query runs once per language file. It takes idTipo 56 rows whose
                ' Where_In contains the tag or is empty, whose nbConcepto is not empty and whose
                ' English name does not contain Ceremony, ordered by nbConcepto.
                selectCmd &= " And (Where_In Like '%#2020-%' Or Where_In ='')"
                selectCmd &= " AND nbConcepto <> '' And  nbConceptoING Not LIKE '%Ceremony%'"
                selectCmd &= " ORDER BY nbConcepto"

                Dim tableInsertCmd = DsBaseIdiomasFasesStats.Tables("IdiomasFasesStats")
                Dim tableSelectCmd = New DataTable()

                Try
                    Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
                    adaptadorOdbc.Fill(tableSelectCmd)
                    adaptadorOdbc.Dispose()

                Catch exsqlserver As Exception
                    MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
                    Exit Sub
                End Try

                Dim insertNewWrow As DataRow
                For ii = 0 To tableSelectCmd.Rows.Count - 1
                    Try
                        ' A phase counts as present when both idFase and idDeporte match. The
                        ' values are quoted, and the Int32 columns convert the quoted text for
                        ' comparison. Any exception for one concept is written with WriteLog, and
                        ' that concept is skipped.
                        selectCmd = "idFase='" & Trim(tableSelectCmd.Rows(ii).Item("idConcepto")) & "' AND idDeporte = '" & Trim(Trim(tableSelectCmd.Rows(ii).Item("idConceptoElvitra"))) & "'"
                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idFase") = Trim(tableSelectCmd.Rows(ii).Item("idConcepto"))
                            insertNewWrow("idDeporte") = Trim(tableSelectCmd.Rows(ii).Item("idConceptoElvitra"))
                            ' CInt rejects a non-numeric nbConceptoGsm, which sends that concept
                            ' to the per-row Catch. Trim then stores the number as text, which the
                            ' Int32 column converts back.
                            insertNewWrow("idPrueba") = Trim(CInt(Trim(tableSelectCmd.Rows(ii).Item("nbConceptoGsm")))) 'Numerico
                            insertNewWrow("nbFaseING") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                            insertNewWrow("nbFaseINGFull") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))

                            Select Case tableSelectCmd2.Rows(iii).Item("idConcepto")
                                Case 0
                                    insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(ii).Item("nbConcepto"))
                                    insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(ii).Item("nbConcepto"))

                                Case 1
                                    insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                    insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                Case Else

                                    'En los demás casos buscamos en las traducciones, por lo menos el codigo numerico
                                    Dim idFaseTra As String = GetTraduccionFaseStatsIdioma(Trim(tableSelectCmd.Rows(ii).Item("nbConcepto")))
                                    ' "-1" means the nbConcepto text matched no nbFaseAbr in the
                                    ' master file, so the English name is used for both fields.
                                    If idFaseTra = "-1" Then
                                        insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                        insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))

                                    Else
                                        'Ponemos la traduccion por defecto, la que esta traducida 
                                        selectCmd = "idFase = '" & Trim(idFaseTra) & "'"
                                        ' The id found in the master selects a row of the current
                                        ' language file, and that row's nbFaseAbr becomes both the
                                        ' abbreviation and the name. The filter uses idFase alone,
                                        ' so the first row with that id is used whatever its
                                        ' sport. If the current file lacks that id, the English
                                        ' name is used.
                                        Dim foundRowsTrad As System.Data.DataRow()
                                        foundRowsTrad = tableInsertCmd.Select(selectCmd)
                                        If foundRowsTrad.Count > 0 Then
                                            insertNewWrow("nbFaseAbr") = Trim(foundRowsTrad(0).Item("nbFaseAbr"))
                                            insertNewWrow("nbFase") = Trim(foundRowsTrad(0).Item("nbFaseAbr"))
                                        Else
                                            insertNewWrow("nbFaseAbr") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                            insertNewWrow("nbFase") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                        End If

                                    End If

                            End Select
                            ' idSeason is stored empty for every row added here.
                            insertNewWrow("idSeason") = ""
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Catch ex As Exception
                        WriteLog(ex.ToString)
                    End Try
                Next

                'Creamos el archivo en 
                sUnidad = "c:\Drasara\Config\"
                Dim sCarpeta As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                sUnidad = sUnidad & "\" & sCarpeta

                CrearDirectoriosNecesarios(sUnidad)

                ' The file keeps the source's name but is written into today's folder. The source
                ' in c:\Drasara\Config stays unchanged, and that is the file the next run
                ' reads.
                sUnidad = sUnidad & "\IDM_OLIMPICOS_FASES_STATS_" & String.Format("{0:00}", tableSelectCmd2.Rows(iii).Item("idConcepto")) & ".Xml"
                DsBaseIdiomasFasesStats.WriteXml(sUnidad)

            End If

        Next
    End Sub
    Public Function GetTraduccionFaseStatsIdioma(ByVal nbFaseCastellano As String) As String

        'Busca si existe el concepto en el archivo maestro de fases, en ese caso nos da su codigo
        'Esto sirve para calcular que codigo de concepto poner a la nueva fase traducida como codigo.No para su traduccion
        GetTraduccionFaseStatsIdioma = "-1"

        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        'Cargamos las fases 
        tableSelectCmd = DsBaseIdioma_Fases.Tables("IdiomasFasesStats")
        ' Depends on CopiarFasesNuevasArchivosidiomas having read the master file into
        ' DsBaseIdioma_Fases. Otherwise the table is Nothing, Select throws, and in that caller
        ' the exception lands in the per-row Catch. The name passes through FormatMysqlText and is
        ' compared, quoted, with nbFaseAbr; the first match's idFase comes back trimmed as text.
        selectCmd = "nbFaseAbr='" & FormatMysqlText(nbFaseCastellano) & "'"

        foundRows = tableSelectCmd.Select(selectCmd)

        If foundRows.Count > 0 Then
            GetTraduccionFaseStatsIdioma = Trim(foundRows(0).Item("idFase"))
        End If

        Exit Function

    End Function
    ''' <summary>
    ''' Adds events found in the database to each language's PRUEBAS_STATS file. It uses the
    ''' idConcepto values of the idTipo 46 concepts as language numbers and skips numbers that have
    ''' no file. New rows get abrConcepto as nbPrueba for every language, with no translation
    ''' lookup, and each result goes to today's dated folder.
    ''' </summary>
    Public Sub CopiarPruebasNuevasArchivosidiomas()

        'Carga un archivo de idiomas y le copia la pruebas nuevas
        Dim sUnidad As String = "c:\Drasara\Config\IDM_OLIMPICOS_PRUEBAS_STATS_00.Xml"
        DsBaseIdiomasPruebas.ReadXml(sUnidad)


        Dim selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(46)
        selectCmd &= " ORDER BY idConcepto"

        Dim tableSelectCmd2 = New DataTable()

        Try
            Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd2)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        'Bucle por los archivos que tenemos
        'Buscamos si tienen esa prueba, en caso de que no exista la creamos 
        'Es necesario tener todas las fases nuevas en el concepto principal

        For iii = 0 To tableSelectCmd2.Rows.Count - 1

            ' Clearing keeps the typed columns, so each language file loads into a clean
            ' IdiomasPruebasStats.
            DsBaseIdiomasPruebasStats.Clear()
            sUnidad = "c:\Drasara\Config\IDM_OLIMPICOS_PRUEBAS_STATS_" & String.Format("{0:00}", tableSelectCmd2.Rows(iii).Item("idConcepto")) & ".Xml"

            If My.Computer.FileSystem.FileExists(sUnidad) Then

                DsBaseIdiomasPruebasStats.ReadXml(sUnidad)

                'Conceptos
                selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(53)
                selectCmd &= " AND (Where_In LIKE '%#2020-%' Or Where_In ='')"
                selectCmd &= " AND nbConcepto <> '' And  nbConceptoING Not LIKE '%Ceremony%'"
                selectCmd &= " ORDER BY nbConcepto"

                Dim tableInsertCmd = DsBaseIdiomasPruebasStats.Tables("IdiomasPruebasStats")
                Dim tableSelectCmd = New DataTable()

                Try
                    Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
                    adaptadorOdbc.Fill(tableSelectCmd)
                    adaptadorOdbc.Dispose()

                Catch exsqlserver As Exception
                    MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
                    Exit Sub
                End Try

                Dim insertNewWrow As DataRow
                For ii = 0 To tableSelectCmd.Rows.Count - 1
                    Try
                        ' An event counts as present when idPrueba and idDeporte both match. A
                        ' failure on one concept, such as a null abrConcepto reaching Trim, is
                        ' logged with WriteLog, and that concept is skipped.
                        selectCmd = "idPrueba='" & Trim(tableSelectCmd.Rows(ii).Item("idConcepto")) & "' AND idDeporte = '" & Trim(Trim(tableSelectCmd.Rows(ii).Item("idConceptoElvitra"))) & "'"

                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idDeporte") = Trim(tableSelectCmd.Rows(ii).Item("idConceptoElvitra")) 'Será el sport code del OVR
                            insertNewWrow("idPrueba") = Trim(tableSelectCmd.Rows(ii).Item("idConcepto"))
                            insertNewWrow("nbPruebaING") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                            insertNewWrow("nbPrueba") = Trim(tableSelectCmd.Rows(ii).Item("abrConcepto"))

                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Catch ex As Exception
                        WriteLog(ex.ToString)
                    End Try
                Next

                'Creamos el archivo en 
                sUnidad = "c:\Drasara\Config\"
                Dim sCarpeta As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                sUnidad = sUnidad & "\" & sCarpeta
                ' As in the phase routine, output goes to a folder named for today under the
                ' config folder and keeps the source file's name, so the language file that was
                ' read is not overwritten.
                CrearDirectoriosNecesarios(sUnidad)
                sUnidad = sUnidad & "\IDM_OLIMPICOS_PRUEBAS_STATS_" & String.Format("{0:00}", tableSelectCmd2.Rows(iii).Item("idConcepto")) & ".Xml"
                DsBaseIdiomasPruebasStats.WriteXml(sUnidad)

            End If

        Next

        tableSelectCmd2 = Nothing

    End Sub
    ''' <summary>
    ''' Does for SERIES_STATS what CopiarFasesNuevasArchivosidiomas does for phases. Language
    ''' numbers come from the idTipo 46 concepts, each existing language file gets the missing
    ''' idTipo 57 series appended, and the result is written to today's dated folder. Translations
    ''' for languages other than 0 and 1 are borrowed through the master file loaded into
    ''' DsBaseIdioma_Series.
    ''' </summary>
    Public Sub CopiarSeriesNuevasArchivosidiomas()

        Dim sUnidad As String = "c:\Drasara\Config\IDM_OLIMPICOS_SERIES_STATS_00.Xml"
        ' Read without a Try and never cleared, like the phase master;
        ' GetTraduccionSeriesStatsIdioma needs it loaded.
        DsBaseIdioma_Series.ReadXml(sUnidad)

        Dim selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(46)
        selectCmd &= " ORDER BY idConcepto"

        Dim tableSelectCmd2 = New DataTable()

        Try
            Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
            adaptadorOdbc.Fill(tableSelectCmd2)
            adaptadorOdbc.Dispose()

        Catch exsqlserver As Exception
            MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
            Exit Sub
        End Try

        'Bucle por los archivos que tenemos
        'Buscamos si tienen esa fase, en caso de que no exista la creamos 
        'Es necesario tener todas las fases nuevas en el concepto principal

        For iii = 0 To tableSelectCmd2.Rows.Count - 1

            DsBaseIdiomasSeriesStats.Clear()
            sUnidad = "c:\Drasara\Config\IDM_OLIMPICOS_SERIES_STATS_" & String.Format("{0:00}", tableSelectCmd2.Rows(iii).Item("idConcepto")) & ".Xml"

            If My.Computer.FileSystem.FileExists(sUnidad) Then

                DsBaseIdiomasSeriesStats.ReadXml(sUnidad)

                'Conceptos
                selectCmd = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(57)
                selectCmd &= " AND (Where_In LIKE '%#2020-%' Or Where_In ='')"
                selectCmd &= " AND nbConcepto <> '' And  nbConceptoING Not LIKE '%Ceremony%'"
                selectCmd &= " ORDER BY nbConcepto"

                Dim tableInsertCmd = DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats")
                Dim tableSelectCmd = New DataTable()

                Try
                    Dim adaptadorOdbc = New OdbcDataAdapter(selectCmd, odbcMysql)
                    adaptadorOdbc.Fill(tableSelectCmd)
                    adaptadorOdbc.Dispose()

                Catch exsqlserver As Exception
                    MsgBox(", sqltmp = " & selectCmd & ". Err: " & exsqlserver.ToString)
                    Exit Sub
                End Try

                Dim insertNewWrow As DataRow
                For ii = 0 To tableSelectCmd.Rows.Count - 1
                    Try
                        ' A series counts as present when idSerie and idDeporte both match the
                        ' quoted values.
                        selectCmd = "idSerie='" & Trim(tableSelectCmd.Rows(ii).Item("idConcepto")) & "' AND idDeporte = '" & Trim(Trim(tableSelectCmd.Rows(ii).Item("idConceptoElvitra"))) & "'"

                        If tableInsertCmd.Select(selectCmd).Count = 0 Then
                            insertNewWrow = tableInsertCmd.NewRow()
                            insertNewWrow("idSerie") = Trim(tableSelectCmd.Rows(ii).Item("idConcepto"))
                            insertNewWrow("idDeporte") = Trim(tableSelectCmd.Rows(ii).Item("idConceptoElvitra"))
                            ' idPrueba and idFase are stored as trimmed text without CInt. On the
                            ' Int32 columns built by CrearTablasIdiomasXMl, a non-numeric value
                            ' fails during conversion, and the per-row Catch logs it and skips the
                            ' series.
                            insertNewWrow("idPrueba") = Trim(Trim(tableSelectCmd.Rows(ii).Item("nbConceptoGsm")))
                            insertNewWrow("idFase") = Trim(Trim(tableSelectCmd.Rows(ii).Item("HistoricoRes")))
                            insertNewWrow("nbSerieING") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))


                            ' Language 0 copies nbConcepto and language 1 copies nbConceptoING.
                            ' For the others, a match in the master by nbConcepto gives an idSerie
                            ' whose nbSerieAbr in the current file is reused, with the English
                            ' name as the fallback.
                            Select Case tableSelectCmd2.Rows(iii).Item("idConcepto")
                                Case 0
                                    insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(ii).Item("nbConcepto"))
                                    insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(ii).Item("nbConcepto"))
                                Case 1
                                    insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                    insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                Case Else
                                    'En los demás casos buscamos en las traducciones, por lo menos el codigo numerico
                                    Dim idSerieTra As String = GetTraduccionSeriesStatsIdioma(Trim(tableSelectCmd.Rows(ii).Item("nbConcepto")))
                                    If idSerieTra = "-1" Then
                                        insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                        insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                    Else

                                        'Ponemos la traduccion por defecto, la que esta traducida 
                                        selectCmd = "idSerie = '" & Trim(idSerieTra) & "'"
                                        ' The lookup is by idSerie alone, so the first row with
                                        ' that id is taken regardless of sport.
                                        Dim foundRowsTrad As System.Data.DataRow()
                                        foundRowsTrad = tableInsertCmd.Select(selectCmd)
                                        If foundRowsTrad.Count > 0 Then
                                            insertNewWrow("nbSerieAbr") = Trim(foundRowsTrad(0).Item("nbSerieAbr"))
                                            insertNewWrow("nbSerie") = Trim(foundRowsTrad(0).Item("nbSerieAbr"))
                                        Else
                                            insertNewWrow("nbSerieAbr") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                            insertNewWrow("nbSerie") = Trim(tableSelectCmd.Rows(ii).Item("nbConceptoING"))
                                        End If

                                    End If
                            End Select
                            tableInsertCmd.Rows.Add(insertNewWrow)
                        End If
                    Catch ex As Exception
                        WriteLog(ex.ToString)
                    End Try
                Next

                'Creamos el archivo en 
                sUnidad = "c:\Drasara\Config\"
                Dim sCarpeta As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                sUnidad = sUnidad & "\" & sCarpeta

                CrearDirectoriosNecesarios(sUnidad)

                sUnidad = sUnidad & "\IDM_OLIMPICOS_SERIES_STATS_" & String.Format("{0:00}", tableSelectCmd2.Rows(iii).Item("idConcepto")) & ".Xml"
                DsBaseIdiomasSeriesStats.WriteXml(sUnidad)

            End If

        Next


    End Sub
    Public Function GetTraduccionSeriesStatsIdioma(ByVal nbSerieCastellano As String) As String

        'Busca si existe el concepto en el archivo maestro de series, en ese caso nos da su codigo
        'Esto sirve para calcular que codigo de concepto poner a la nueva serie traducida como codigo.No para su traduccion
        GetTraduccionSeriesStatsIdioma = "-1"

        Dim soloUnRegistro As Boolean = False
        Dim matchRow As System.Data.DataRow
        Dim tableSelectCmd As DataTable

        Dim selectCmd As String
        Dim foundRows As System.Data.DataRow()

        'Cargamos las series 
        tableSelectCmd = DsBaseIdioma_Series.Tables("IdiomasSeriesStats")
        ' Needs DsBaseIdioma_Series loaded by CopiarSeriesNuevasArchivosidiomas; without it the
        ' table is Nothing, and Select throws into that caller's per-row Catch. The match is on
        ' the master's nbSerieAbr, not nbSerie, and the first row's idSerie is returned trimmed.
        selectCmd = "nbSerieAbr='" & FormatMysqlText(nbSerieCastellano) & "'"

        foundRows = tableSelectCmd.Select(selectCmd)

        If foundRows.Count > 0 Then
            GetTraduccionSeriesStatsIdioma = Trim(foundRows(0).Item("idSerie"))
        End If

        Exit Function

    End Function


    ''' <summary>
    ''' Normalises the SERIES_STATS files for languages 00 to 05 and 08, in place under
    ''' c:\Drasara\Config. Each file must exist: ReadXml throws with no Try, and the remaining
    ''' languages are not processed. Afterwards DsBaseIdiomasSeriesStats holds language 08, not
    ''' whatever was loaded before.
    ''' </summary>
    Public Function CheckIds() As String
        Dim dRow As DataRow()
        Dim Selectcmd As String

        Dim iii As Integer
        Dim jjj As Integer

        Dim sRutaXml As String
        For Each iii In New Integer() {0, 1, 2, 3, 4, 5, 8}

            sRutaXml = "c:\Drasara\Config\IDM_OLIMPICOS_SERIES_STATS_" & String.Format("{0:00}", iii) & ".Xml"
            ' Clearing before each ReadXml keeps one language's rows from being written into the
            ' next language's file.
            DsBaseIdiomasSeriesStats.Clear()
            DsBaseIdiomasSeriesStats.ReadXml(sRutaXml)

            Dim tableSelectCmd As DataTable = DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats")

            ' Rows whose nbSerie is empty or null are excluded, since a null never satisfies <>.
            ' Those rows are neither checked nor changed, but they are still written back.
            Selectcmd = "nbSerie <> ''"

            dRow = tableSelectCmd.Select(Selectcmd)

            For jjj = 0 To dRow.Count - 1
                ' A non-numeric idSerie is only reported, with one message box per row, and is
                ' left as it is.
                If Not IsNumeric(dRow(jjj).Item("idSerie")) Then
                    MsgBox("Error no numerico idSerie = " & Trim(dRow(jjj).Item("idSerie")), MsgBoxStyle.Critical)
                End If
                ' A non-numeric idFase or idPrueba is replaced with 0. With the typed Int32
                ' columns, the only non-numeric value is DBNull, so in practice a null idFase
                ' becomes 0; if the schema was inferred from the file instead, text such as "x"
                ' also becomes "0".
                If Not IsNumeric(dRow(jjj).Item("idFase")) Then
                    dRow(jjj).Item("idFase") = "0"
                End If
                If Not IsNumeric(dRow(jjj).Item("idPrueba")) Then
                    dRow(jjj).Item("idPrueba") = "0"
                End If

            Next
            CheckIds = 0


            ' The file is written even when no row changed, so every file in the list is
            ' rewritten.
            DsBaseIdiomasSeriesStats.WriteXml(sRutaXml)

        Next

        ' The result is the string "0" on every completed run. An exception from ReadXml or
        ' WriteXml leaves the function before this line.
        CheckIds = 0
    End Function

End Module
