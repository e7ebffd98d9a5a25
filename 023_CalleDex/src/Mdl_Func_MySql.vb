Option Strict Off
Option Explicit On

Module Mdl_Func_MySql

    ''' <summary>
    ''' Fills Lst1 with the active competitions of one sport, sorted by name. Each item carries the
    ''' name, the id and the division, so a later selection gives the caller the idCompe that the
    ''' match and classification loaders expect.
    ''' </summary>
    Public Sub CargarCompeticionesMySql(Lst1 As ListBox, ByVal idDeporte As Integer)
        ' ------------------------------------
        'Objetivo: Cargar las competiciones existentes en la base de datos MySql
        'que hay cargadas y son del deporte elegido
        '
        'F. C.:   02/12/2015
        ' ------------------------------------
        Dim sqltmp As String
        Dim tmpdta As DataTable
        Dim i As Integer
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        ' The list is cleared before the query runs, so a failed query leaves it empty rather than
        ' showing the previous sport's competitions.
        Lst1.Items.Clear()
        sqltmp = "SELECT idCompe, nbCompe, idTipoCompe, Division FROM Competiciones"
        ' Under Option Strict Off, Trim turns the integer into its text; only rows with idEstado 0
        ' are listed.
        sqltmp = sqltmp & " WHERE idDeporte= " & Trim(idDeporte)
        sqltmp = sqltmp & " AND idEstado = 0"
        sqltmp = sqltmp & " ORDER BY nbCompe"


        tmpdta = New DataTable
        Try
            ' If the fill fails, only the log records it and the routine exits with the list still
            ' empty; the user gets no message.
            objAdapterOdbc = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            objAdapterOdbc.Fill(tmpdta)
            objAdapterOdbc.Dispose()
        Catch tmpEx As Exception
            WriteLog(", sqltmp = " & sqltmp & ". Err: " & tmpEx.ToString)
            Exit Sub
        End Try
        objAdapterOdbc = Nothing

        Try
            For i = 0 To tmpdta.Rows.Count - 1
                ' Each ELista holds the trimmed name as text, idCompe as its value and the trimmed
                ' Division as its third field; rows appear in the ORDER BY nbCompe order.
                Lst1.Items.Add(New ELista(Trim(tmpdta.Rows(i)("nbCompe")), tmpdta.Rows(i)("idCompe"), Trim(tmpdta.Rows(i)("Division"))))
            Next
            tmpdta = Nothing
        Catch tmpEx As Exception
            MsgBox("Error tratando de listar competiciones: " & tmpEx.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
        End Try

    End Sub

    ''' <summary>
    ''' Runs in two phases. It always reloads cbFecha with the distinct dates of the competition.
    ''' Then, only when szFecha is given as dd-mm-yyyy, it reloads Lst1 with that day's matches,
    ''' each carrying its idCal for RellenarDatosGPFromMySql.
    ''' </summary>
    Public Sub CargarGPFechasMySql(Lst1 As ListBox, cbFecha As ComboBox, idCompe As Integer, szFecha As String)
        'Coge los partidos de las competiciones y fechas elegidas
        'y los vas metiendo en la lista cargados de la base de datos mysql

        '=============================================================

        Dim sqltmp As String
        Dim tmpdta As DataTable
        Dim i As Integer
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter
        Dim txtpar As String, sFec As String

        'Empezamos la carga de las fechas 16/01/2016
        sqltmp = "SELECT DISTINCT Fecha FROM Calendario"
        ' Dates are read for the competition alone, so the combo lists every date in Calendario
        ' for idCompe, ascending in the stored yyyymmdd form.
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)
        sqltmp = sqltmp & " ORDER BY Fecha"

        Try
            ' Both the items and the visible text are cleared, so no date from a previous
            ' competition stays selected.
            cbFecha.Items.Clear()
            cbFecha.Text = ""

            tmpdta = New DataTable
            Try
                objAdapterOdbc = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                objAdapterOdbc.Fill(tmpdta)
                objAdapterOdbc.Dispose()
            Catch tmpEx As Exception
                WriteLog(", sqltmp = " & sqltmp & ". Err: " & tmpEx.ToString)
                ' This Exit Sub also skips the match phase, so Lst1 keeps whatever it held before
                ' the call.
                Exit Sub
            End Try
            objAdapterOdbc = Nothing

            For i = 0 To tmpdta.Rows.Count - 1
                ' Converts the stored yyyymmdd value to dd-mm-yyyy: Mid(s,7) gives the day,
                ' Mid(s,5,2) the month and Mid(s,1,4) the year, so "20160116" becomes
                ' "16-01-2016".
                sFec = Mid(Trim(tmpdta.Rows(i)("Fecha")), 7) & "-" & Mid(Trim(tmpdta.Rows(i)("Fecha")), 5, 2) & "-" & Mid(Trim(tmpdta.Rows(i)("Fecha")), 1, 4)
                ' Date items carry 0 as their id; callers use only the text.
                cbFecha.Items.Add(New ELista(sFec, 0, ""))
            Next
            tmpdta = Nothing
        Catch tmpEx As Exception
            MsgBox("Error tratando de listar los partidos de la competición seleccionada de la fecha " & szFecha & ", ERR: " & tmpEx.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
        End Try

        ' Ya tenemos las fechas en el combo de fechas
        ' Toca meter los partidos en la fecha elegida

        If szFecha <> "" Then
            ' Reverses the display form back to yyyymmdd: for "16-01-2016", Mid(,7) gives "2016",
            ' Mid(,4,2) gives "01" and Mid(,1,2) gives "16", so the result is "20160116", the form
            ' stored in Calendario.
            sFec = Mid(szFecha, 7) & Mid(szFecha, 4, 2) & Mid(szFecha, 1, 2)

            ' Lst1 is cleared only when a date is given; with an empty szFecha the previous match
            ' list stays in place.
            Lst1.Items.Clear()

            ' The stadium name comes from a different table depending on the sport: Futbol and
            ' FutSala read it from ConceptosDeportes (same sport, idTipo 11), and every other
            ' sport reads it from Estadios. Both branches alias the column as nbEstadio, so the
            ' loop below handles both.
            Select Case DeporteElegido
                Case eDeportes.Futbol, eDeportes.FutSala
                    sqltmp = "SELECT CAL.idCal, CAL.nbLOc, CDE.nbConcepto as nbEstadio FROM Calendario CAL, ConceptosDeportes CDE"
                    sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)
                    ' The "?" is a positional ODBC placeholder, filled by the single parameter
                    ' added to the adapter.
                    sqltmp = sqltmp & " AND Fecha  = ?"
                    sqltmp = sqltmp & " AND CAL.idEstadio = CDE.idConcepto"
                    sqltmp = sqltmp & " AND CDE.idDeporte = " & Trim(DeporteElegido)
                    sqltmp = sqltmp & " AND CDE.idTipo = 11"
                Case Else
                    sqltmp = "SELECT CAL.idCal, CAL.nbLOc, EST.nbEstadio FROM Calendario CAL, Estadios EST"
                    sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)
                    sqltmp = sqltmp & " AND Fecha  = ?"
                    sqltmp = sqltmp & " AND CAL.idEstadio = EST.idEstadio"
            End Select


            tmpdta = New DataTable
            Try
                objAdapterOdbc = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                ' The ODBC provider binds parameters by their order, not by name, so "@Fecha" only
                ' labels the value that replaces the one "?".
                objAdapterOdbc.SelectCommand.Parameters.AddWithValue("@Fecha", sFec)
                objAdapterOdbc.Fill(tmpdta)
                objAdapterOdbc.Dispose()
            Catch tmpEx As Exception
                WriteLog(", sqltmp = " & sqltmp & ". Err: " & tmpEx.ToString)
                Exit Sub
            End Try
            objAdapterOdbc = Nothing

            Try
                For i = 0 To tmpdta.Rows.Count - 1
                    ' The item text is "location - stadium" and its value is idCal. The column is
                    ' selected as nbLOc but read as nbLoc, which works because DataRow lookups by
                    ' column name fall back to a case-insensitive match.
                    txtpar = Trim(tmpdta.Rows(i)("nbLoc")) & " - " & Trim(tmpdta.Rows(i)("nbEstadio"))
                    Lst1.Items.Add(New ELista(txtpar, tmpdta.Rows(i)("idCal"), ""))
                Next
                tmpdta = Nothing
            Catch tmpEx As Exception
                MsgBox("Error tratando de listar los partidos de la competición seleccionada de la fecha " & szFecha & ", ERR: " & tmpEx.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Loads one Calendario row for the chosen competition and match into shared globals (location,
    ''' round, date, time, country, stadium, TV channels, unique competition id and season). Callers
    ''' check bEncontrado to know whether a row was found.
    ''' </summary>
    Public Sub RellenarDatosGPFromMySql(idCompe As Integer, idCal As Integer)

        Dim tmpdtaGP As DataTable
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter
        Dim sqltmp As String

        ' Reset before anything else, so a failed query or an empty result leaves bEncontrado
        ' False.
        bEncontrado = False
        Select Case DeporteElegido
            Case eDeportes.Futbol, eDeportes.FutSala
                ' CompeticionesUID_Detalle is joined on idCompe to bring in Temporada and
                ' idCompeunico; the stadium name again comes from ConceptosDeportes for Futbol and
                ' FutSala and from Estadios otherwise.
                sqltmp = "SELECT CAL.*, CDE.nbConcepto as nbEstadio, UDT.Temporada,UDT.idCompeunico FROM Calendario CAL, ConceptosDeportes CDE, CompeticionesUID_Detalle UDT"
                sqltmp = sqltmp & " WHERE CAL.idCompe = " & Trim(idCompe)
                ' idCal alone picks the match; the join conditions only decide which related names
                ' come with it.
                sqltmp = sqltmp & " AND idCal = " & Trim(idCal)
                sqltmp = sqltmp & " AND CAL.idEstadio = CDE.idConcepto"
                sqltmp = sqltmp & " AND CAL.idCompe = UDT.idCompe"
                sqltmp = sqltmp & " AND CDE.idDeporte = " & Trim(DeporteElegido)
                sqltmp = sqltmp & " AND CDE.idTipo = 11"
            Case Else
                sqltmp = "SELECT CAL.*, EST.nbEstadio, UDT.Temporada,UDT.idCompeunico FROM Calendario CAL, Estadios EST, CompeticionesUID_Detalle UDT"
                sqltmp = sqltmp & " WHERE CAL.idCompe = " & Trim(idCompe)
                sqltmp = sqltmp & " AND idCal = " & Trim(idCal)
                sqltmp = sqltmp & " AND CAL.idEstadio = EST.idEstadio"
                sqltmp = sqltmp & " AND CAL.idCompe = UDT.idCompe"
        End Select

        tmpdtaGP = New DataTable
        Try
            objAdapterOdbc = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            objAdapterOdbc.Fill(tmpdtaGP)
            objAdapterOdbc.Dispose()
        Catch tmpEx As Exception
            WriteLog(", sqltmp = " & sqltmp & ". Err: " & tmpEx.ToString)
            Exit Sub
        End Try
        objAdapterOdbc = Nothing

        Try
            ' Only the first row is used; if the joins return several rows for the match, the rest
            ' are ignored.
            If tmpdtaGP.Rows.Count > 0 Then
                szCarrera = Trim(tmpdtaGP.Rows(0)("nbLoc"))
                idGranPremio = Trim(tmpdtaGP.Rows(0)("idLoc"))
                ' The round is kept twice: szJornada as two-digit text (3 becomes "03") and
                ' Jornada as the raw value.
                szJornada = String.Format("{0:00}", tmpdtaGP.Rows(0)("Jornada"))
                Jornada = tmpdtaGP.Rows(0)("Jornada")
                ' Same yyyymmdd to dd-mm-yyyy conversion as in CargarGPFechasMySql, so "20160116"
                ' becomes "16-01-2016".
                szFecha = Mid(Trim(tmpdtaGP.Rows(0)("Fecha")), 7) & "-" & Mid(Trim(tmpdtaGP.Rows(0)("Fecha")), 5, 2) & "-" & Mid(Trim(tmpdtaGP.Rows(0)("Fecha")), 1, 4)
                szHora = Trim(tmpdtaGP.Rows(0)("Hora"))
                szPais = Trim(tmpdtaGP.Rows(0)("PaisLoc"))
                NidEstadio = tmpdtaGP.Rows(0)("idEstadio")
                szEstadio = Trim(tmpdtaGP.Rows(0)("nbEstadio"))
                ' Get_CTVS runs another query; it returns "0" when idTv is 0 or has no matching
                ' row, and "" when that query fails.
                CTVS = Get_CTVS(tmpdtaGP.Rows(0)("idTv"))
                idUnico = tmpdtaGP.Rows(0)("idCompeUnico")
                Temporada = tmpdtaGP.Rows(0)("Temporada")
                ' Set only after every assignment succeeded; if one throws, the globals already
                ' written keep their new values but bEncontrado stays False.
                bEncontrado = True
            End If
            tmpdtaGP = Nothing
        Catch tmpEx As Exception
            MsgBox("Error accediendo a los datos de partido en calendario: " & tmpEx.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
        End Try

    End Sub

    ''' <summary>
    ''' Maps a country code from the Paises table to its PaisINT value. "ZZZ" is returned when the
    ''' query fails, when no row matches, or when PaisINT is blank.
    ''' </summary>
    Public Function GetCodigoCOIPais(codGarbetoPais As String) As String
        ' "ZZZ" is the fallback for every failure path, including the swallowed exception below.
        Dim strPais As String = "ZZZ"
        Dim tmpdta As Data.DataTable
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter
        ' The single "?" is bound by position to the trimmed code added below.
        Dim StrConsulta As String = "SELECT PaisINT FROM Paises WHERE Pais = ?"

        tmpdta = New Data.DataTable
        Try
            objAdapterOdbc = New Odbc.OdbcDataAdapter(StrConsulta, odbcMysql)
            objAdapterOdbc.SelectCommand.Parameters.AddWithValue("@Pais", Trim(codGarbetoPais))
            objAdapterOdbc.Fill(tmpdta)
            objAdapterOdbc.Dispose()
        Catch tmpEx As Exception
            WriteLog(", sqltmp = " & StrConsulta & ". Err: " & tmpEx.ToString)
            Return strPais
        End Try
        objAdapterOdbc = Nothing

        Try
            ' Only the first matching row is read.
            If tmpdta.Rows.Count > 0 Then strPais = Trim(tmpdta.Rows(0)("PaisINT"))

            ' A blank PaisINT is treated the same as a missing row.
            If strPais = "" Then strPais = "ZZZ"

            tmpdta = Nothing
        Catch tmpEx As Exception

        End Try

        Return strPais

    End Function

    ''' <summary>
    ''' Returns the TV channel list for one idTv as text. "0" means no channel (idTv 0 or no
    ''' matching row), and "" means the query failed, so callers can tell the two cases apart.
    ''' </summary>
    Public Function Get_CTVS(idTV As Integer) As String
        ' ------------------------------------
        'Objetivo: conseguir los canales de Tv que emiten este partido
        '(Formateará los datos para este motor: 2, 36, 33)
        ' ------------------------------------
        Dim strTVS As String = ""
        Dim strCond As String
        Dim tmpdtaTv As DataTable
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        ' An idTv of 0 returns "0" without touching the database.
        If idTV = 0 Then
            Get_CTVS = "0"
            Exit Function
        End If


        ' Only rows with idClase 1 and idCategoria 1 are considered; an idTv outside them gives
        ' the same "0" as an unknown id.
        strCond = "SELECT * FROM Televisiones"
        strCond = strCond & " WHERE idClase     = 1"
        strCond = strCond & "   AND idCategoria = 1"
        strCond = strCond & "   AND idTv        = " & idTV.ToString

        tmpdtaTv = New DataTable
        Try
            objAdapterOdbc = New Odbc.OdbcDataAdapter(strCond, odbcMysql)
            objAdapterOdbc.Fill(tmpdtaTv)
            objAdapterOdbc.Dispose()
        Catch tmpEx As Exception
            WriteLog(", sqltmp = " & strCond & ". Err: " & tmpEx.ToString)
            ' An empty string, not "0", marks a failed query.
            Get_CTVS = ""
            Exit Function
        End Try
        objAdapterOdbc = Nothing

        ' The stored idsTelevisiones value loses its first and last characters: Mid(s, 2, Len - 2)
        ' keeps characters 2 to n-1, so an 11-character value yields its middle 9. When no row
        ' matches, "0" is returned, which the existing remark explains is used so that every
        ' channel gets removed.
        If tmpdtaTv.Rows.Count > 0 Then
            strTVS = Mid(Trim(tmpdtaTv.Rows(0)("idsTelevisiones")), 2, Len(tmpdtaTv.Rows(0)("idsTelevisiones")) - 2)
        Else
            ' metemos una TV que no emite para que se quite (ponemos esto ya que esta preparada
            ' para que al ir en la capa 10 se borren todas las Tv por si han quitado alguna
            strTVS = "0"
        End If

        tmpdtaTv = Nothing
        Get_CTVS = strTVS

    End Function

    ''' <summary>
    ''' Copies the tests of one match from CalendarioPruebas (only Orden below 100, in Orden order)
    ''' into DsBaseDatos "Pruebas". Tests already present get their name, date and time refreshed;
    ''' new ones are created with defaults. Row IdPrb 5 is deleted when the database lists
    ''' idPruebaUnico -12.
    ''' </summary>
    Public Sub CargarPruebasMotorMySql(idCompe As Integer, idCal As Integer)
        ' ------------------------------------
        'Objetivo: Cargar las pruebas de la sesión que hay en la base datos (de MySql)
        'idPrb = Id de la Clasificación
        ' ------------------------------------
        Dim tmpStrConsulta As String
        Dim tmpdtaPrb As DataTable, i As Integer, j As Int16
        Dim tblPruebas As DataTable
        Dim tmpDRow() As DataRow
        Dim row As DataRow
        Dim v As Int16, bHayPruebaCC As Boolean = False
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        ' tblPruebas is the shared DataSet table itself, so every change below is visible to the
        ' rest of the program at once.
        tblPruebas = DsBaseDatos.Tables("Pruebas")

        Try

            'Cargamos de SP_Pruebas las pruebas de cada partido con sus datos
            tmpStrConsulta = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe) & " AND idCal = " & Trim(idCal) & " AND Orden < 100 ORDER by Orden"

            ' A failed fill exits before the local table is touched, so Pruebas keeps its previous
            ' rows.
            tmpdtaPrb = New DataTable
            Try
                objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
                objAdapterOdbc.Fill(tmpdtaPrb)
                objAdapterOdbc.Dispose()
            Catch tmpEx As Exception
                WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
                Exit Sub
            End Try
            objAdapterOdbc = Nothing

            ' ahora a meterlo al datatable de pruebas
            For i = 0 To tmpdtaPrb.Rows.Count - 1
                'comprobamos que no este ya en la BBDD
                tmpStrConsulta = "IdPrb = " & Trim(tmpdtaPrb.Rows(i)("idPruebaUnico") * -1)
                ' The local key is the database idPruebaUnico negated, so idPruebaUnico -12 is
                ' searched as "IdPrb = 12". Negative ids in the database become positive local
                ' ids.
                tmpDRow = tblPruebas.Select(tmpStrConsulta)

                ' No local row yet means a new one is built; otherwise only the display fields are
                ' refreshed in the else branch.
                If tmpDRow.Count = 0 Then
                    'Creamos una nueva fila en la tabla
                    row = tblPruebas.NewRow
                    ' vamos a darle valores iniciales por defecto  
                    InicializarRowDS(row)
                    ' InicializarRowDS fills the defaults first, so only the fields set after it
                    ' differ from a blank row.
                    row("Orden") = tmpdtaPrb.Rows(i)("Orden")
                    ' 02/05/2017 Hay que inicializar el bHayPruebaCC
                    If tmpdtaPrb.Rows(i)("idPruebaUnico") = -12 Then bHayPruebaCC = True
                    ' IdPrb and PrbIdClf get the same negated id; for -12 both become 12.
                    row("IdPrb") = tmpdtaPrb.Rows(i)("idPruebaUnico") * -1
                    row("PrbIdClf") = tmpdtaPrb.Rows(i)("idPruebaUnico") * -1
                    row("Estado") = tmpdtaPrb.Rows(i)("idEstado")
                    ' A test with IdPrb 1 always starts with Estado 0, whatever idEstado the
                    ' database holds.
                    If row("IdPrb") = 1 Then row("Estado") = 0 'Estaban en Pruebas del Datset motor = 0
                    ' Clears the columns HRI1, HRI2, HRI3 and HF1, HF2, HF3; the loop builds each
                    ' column name from v.
                    For v = 1 To 3 ' IdPrb
                        row(String.Format("HRI{0}", Trim(v))) = ""
                        row(String.Format("HF{0}", Trim(v))) = ""
                    Next
                    row("Prueba") = Trim(tmpdtaPrb.Rows(i)("nbPrueba"))
                    '                             Validamos la Fecha
                    ' =========================================  
                    If IsDBNull(tmpdtaPrb.Rows(i)("Fecha")) = False Then
                        ' A null or blank Fecha is stored as "99999999", so any code that sorts or
                        ' compares this yyyymmdd text puts such tests after every real date.
                        If Trim(tmpdtaPrb.Rows(i)("Fecha")) <> "" Then
                            row("Fecha") = Trim(tmpdtaPrb.Rows(i)("Fecha"))
                        Else
                            row("Fecha") = "99999999"
                        End If
                    Else
                        row("Fecha") = "99999999"
                    End If

                    '                             Validamos la Hora
                    ' =========================================  
                    row("Hora") = Trim(tmpdtaPrb.Rows(i)("Hora"))
                    row("VueltasTotales") = 0
                    row("VueltaActual") = 0

                    ' The row joins the table only after all its fields are set.
                    tblPruebas.Rows.Add(row)
                Else
                    ' 02/05/2017 Hay que inicializar el bHayPruebaCC
                    If tmpdtaPrb.Rows(i)("idPruebaUnico") = -12 Then bHayPruebaCC = True
                    ' For existing rows only Prueba, Fecha and Hora are refreshed; Orden, Estado
                    ' and the ids keep their local values.
                    tmpDRow(0)("Prueba") = Trim(tmpdtaPrb.Rows(i)("nbPrueba"))
                    ' =========================================  
                    '                             Validamos la Fecha
                    ' =========================================  
                    If IsDBNull(tmpdtaPrb.Rows(i)("Fecha")) = False Then
                        If Trim(tmpdtaPrb.Rows(i)("Fecha")) <> "" Then
                            tmpDRow(0)("Fecha") = Trim(tmpdtaPrb.Rows(i)("Fecha"))
                        Else
                            tmpDRow(0)("Fecha") = "99999999"
                        End If
                    Else
                        tmpDRow(0)("Fecha") = "99999999"
                    End If


                    '                             Validamos la Hora
                    ' =========================================  
                    tmpDRow(0)("Hora") = Trim(tmpdtaPrb.Rows(i)("Hora"))

                End If
            Next

            tmpdtaPrb = Nothing

            ' The flag is set in both branches, so a -12 test in the database triggers this even
            ' when its local row already existed.
            If bHayPruebaCC = True Then
                tmpStrConsulta = "idPrb = 5"
                ' Deleting an Added row removes it at once; an unchanged row is only marked
                ' Deleted, and later Select calls skip it.
                tmpDRow = tblPruebas.Select(tmpStrConsulta)
                If tmpDRow.Count > 0 Then
                    ' borramos la tabla de la clasificación de la parrilla.
                    tmpDRow(0).Delete()
                End If
            End If
        Catch tmpEx As Exception
            MsgBox("Error accediendo a los datos de las pruebas del GP: " & tmpEx.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
        End Try
    End Sub

    ''' <summary>
    ''' Loads the players of one competition for the idPuesto given in iDem from JugadoresTemporadas
    ''' into DsBaseDatos "Pilotos", updating known players and adding new ones, then recomputes the
    ''' general classification through CargarClfGenerales.
    ''' </summary>
    Public Sub CargarPilotosDeJugadoresTemporadas(idCompe As Integer, iDem As Int16)
        ' --------------------------------------------------------------------------
        'Objetivo: Recuperar los escuderías que hay en esta sesion y prueba y
        'cargarlos en la dataset de equipos
        ' --------------------------------------------------------------------------
        Dim tmpStrConsulta As String, i As Int16
        Dim tmpDtaPilotos As DataTable, j As Int32
        Dim tblPilotos As DataTable
        Dim row As DataRow
        Dim tmpDrow() As DataRow
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        tblPilotos = DsBaseDatos.Tables("Pilotos")

        Try
            ' iDem is used only as the idPuesto filter of the query.
            j = iDem

            'Los ponemos a borrado para borrarlos los que q no hay en biwen
            tmpStrConsulta = "Borrado = 0"
            ' Every live row is marked Borrado = 1 before the query. Players the query returns are
            ' reset to 0 below, so rows still at 1 afterwards are missing from the database. If
            ' the fill fails, every row stays at 1.
            tmpDrow = tblPilotos.Select(tmpStrConsulta)
            For i = 0 To UBound(tmpDrow, 1)
                tmpDrow(i)("Borrado") = 1
            Next

            ' These are inner joins, so a player whose team has no Equipos row, or whose Pais has
            ' no Paises row, is not returned and keeps Borrado = 1.
            tmpStrConsulta = "SELECT JT.*, JUG.nbJugador, JUG.abrJugador, JUG.Pais, EQU.nbEquipo, PAI.PaisINT as PaisCoi FROM JugadoresTemporadas JT, Jugadores JUG, Equipos EQU, Paises PAI"
            tmpStrConsulta = tmpStrConsulta & " WHERE idCompe = " & Trim(idCompe)
            tmpStrConsulta = tmpStrConsulta & " AND idPuesto = " & Trim(j)
            tmpStrConsulta = tmpStrConsulta & " AND JUG.idJugador = JT.idJugador"
            tmpStrConsulta = tmpStrConsulta & " AND JT.idEquipo = EQU.idEquipo"
            tmpStrConsulta = tmpStrConsulta & " AND JUG.Pais = PAI.Pais"

            tmpDtaPilotos = New DataTable
            Try
                objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
                objAdapterOdbc.Fill(tmpDtaPilotos)
                objAdapterOdbc.Dispose()
            Catch tmpEx As Exception
                WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
                Exit Sub
            End Try
            objAdapterOdbc = Nothing

            'Metemos o actualizamos  la lista de pilotos de la sesión con prueba
            For i = 0 To tmpDtaPilotos.Rows.Count - 1
                ' vemos si esta ya en la lista la fila del piloto

                tmpStrConsulta = " NIDJugador = " & Trim(tmpDtaPilotos.Rows(i)("idJugador"))
                ' Players are matched by NIDJugador, the database idJugador; only the first match
                ' is updated.
                tmpDrow = tblPilotos.Select(tmpStrConsulta)

                ' Known players get their name, team, country, PaisINT code, surname and
                ' abbreviation refreshed; their Dorsal and race state stay as they were.
                If tmpDrow.Count > 0 Then
                    ' En nuestra lista , cogemos datos de la nueva lista y los pasamos a la lista de pilotos
                    tmpDrow(0)("Jugador") = Trim(tmpDtaPilotos.Rows(i)("nbJugador"))
                    tmpDrow(0)("NombreEquipo") = Trim(tmpDtaPilotos.Rows(i)("nbEquipo"))
                    tmpDrow(0)("CodigoEquipo") = tmpDtaPilotos.Rows(i)("idEquipo")
                    tmpDrow(0)("Pais") = Trim(tmpDtaPilotos.Rows(i)("Pais"))
                    tmpDrow(0)("PaCoi") = Trim(tmpDtaPilotos.Rows(i)("PaisCoi"))
                    ' ligamos con tabla de literales(Idm),nombre del participante
                    tmpDrow(0)("Apellido") = GetApellido(Trim(tmpDrow(0)("Jugador")))
                    ' Ponemos que no esta borrado
                    tmpDrow(0)("Borrado") = 0
                    tmpDrow(0)("Abreviatura") = Trim(tmpDtaPilotos.Rows(i)("abrJugador"))
                Else
                    ' SI NO ESTA CREAMOS UNA NUEVA LINEA EN EL DATATABLE
                    row = tblPilotos.NewRow

                    ' New rows start from InicializarRowDS defaults; the fields below override
                    ' them.
                    InicializarRowDS(row)
                    ' Ponemos resultados en iniciales para borrar el puesto 999
                    row("PtoT1") = 999
                    ' PtoT1 to PtoT3 start at 999, CodEstado at 1 and Vuelta at 0 for players seen
                    ' for the first time.
                    row("PtoT2") = 999
                    row("PtoT3") = 999
                    row("CodEstado") = 1
                    row("Vuelta") = 0
                    ' Dorsal is copied only when the row is created; ActualizarDorsalesDeMySql
                    ' refreshes it for existing rows.
                    row("Dorsal") = tmpDtaPilotos.Rows(i)("Dorsal")
                    row("NIDJugador") = tmpDtaPilotos.Rows(i)("idJugador")
                    row("Jugador") = Trim(tmpDtaPilotos.Rows(i)("nbJugador"))
                    row("NombreEquipo") = Trim(tmpDtaPilotos.Rows(i)("nbEquipo"))
                    row("CodigoEquipo") = tmpDtaPilotos.Rows(i)("idEquipo")
                    row("Pais") = Trim(tmpDtaPilotos.Rows(i)("Pais"))
                    row("PaCoi") = Trim(tmpDtaPilotos.Rows(i)("PaisCoi"))
                    ' Apellido is taken from the trimmed full name through GetApellido, in the
                    ' same way as in the update branch.
                    row("Apellido") = GetApellido(Trim(row("Jugador")))
                    row("Borrado") = 0 ' Ponemos que no esta borrado
                    row("Abreviatura") = Trim(tmpDtaPilotos.Rows(i)("abrJugador")) '08/07/2022
                    tblPilotos.Rows.Add(row)

                End If

            Next

            tmpDtaPilotos = Nothing
        Catch tmpEx As Exception
            MsgBox("Error cargando los pilotos de JugadoresTemporadas: " & tmpEx.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
        End Try

        ' Runs after a load or after a copy error, but not after a failed fill, which leaves
        ' through Exit Sub earlier.
        CargarClfGenerales()
    End Sub

    ''' <summary>
    ''' Loads the drivers of one classification (idClf 1, idPruebaUnico iTClf) for the round held in
    ''' the global IDPartido into "Pilotos", with the same mark-and-reset scheme as
    ''' CargarPilotosDeJugadoresTemporadas. It then applies the ArchivoCMP file if it exists and
    ''' recomputes the general classification. An empty result stops the routine with a message.
    ''' </summary>
    Public Sub CargarPilotosDeClasificacionMySql(idCompe As Integer, LstControl As ListBox, iTClf As Int16)
        ' --------------------------------------------------------------------------
        'Objetivo: Recuperar los participantes que corren en la carrera elegida
        'y cargarlos en la lista de corredores
        '
        'F.Creación: 20/02/2012
        '27/01/2016 Las carreras suspendidas no se añaden, puesto que la tabla hace desaparecer a los corredores
        ' --------------------------------------------------------------------------
        Dim tmpStrConsulta As String, i As Int16
        Dim tmpDtaCorredores As DataTable, j As Int32
        Dim tblCorredores As DataTable
        Dim row As DataRow
        Dim tmpDrow() As DataRow
        Dim strMsg As String
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        ' Works on the same "Pilotos" table as CargarPilotosDeJugadoresTemporadas.
        tblCorredores = DsBaseDatos.Tables("Pilotos")

        'Los ponemos a borrado para borrarlos los que q no hay en complexnet
        Dim tmpDtaClf As DataTable
        ' The marking runs outside the Try, before the query, so every early exit below leaves all
        ' rows at Borrado = 1.
        tmpStrConsulta = "Borrado = 0"
        tmpDrow = tblCorredores.Select(tmpStrConsulta)


        For i = 0 To UBound(tmpDrow, 1)
            tmpDrow(i)("Borrado") = 1
        Next

        tmpStrConsulta = "SELECT CLP.*, JUG.nbJugador, JUG.abrJugador, JUG.Pais, EQU.nbEquipo, JUT.Dorsal, PAI.PaisINT as PaisCoi FROM ClasificacionPruebas CLP, Jugadores JUG, Equipos EQU, JugadoresTemporadas JUT, Paises PAI"
        tmpStrConsulta = tmpStrConsulta & " WHERE CLP.idCompe = " & Trim(idCompe)
        ' The round comes from the global IDPartido, not from a parameter, so it must be set
        ' before the call.
        tmpStrConsulta = tmpStrConsulta & " AND Jornada = " & Trim(IDPartido)
        tmpStrConsulta = tmpStrConsulta & " AND idClf = 1"
        tmpStrConsulta = tmpStrConsulta & " AND idPruebaUnico = " & Trim(iTClf)
        tmpStrConsulta = tmpStrConsulta & " AND JUG.idJugador = CLP.idJugador"
        tmpStrConsulta = tmpStrConsulta & " AND CLP.idEquipo = EQU.idEquipo"
        ' JugadoresTemporadas is joined on competition and player only to supply Dorsal, so a
        ' driver without a season row there is left out.
        tmpStrConsulta = tmpStrConsulta & " AND JUT.idCompe = " & Trim(idCompe)
        tmpStrConsulta = tmpStrConsulta & " AND JUT.idJugador = CLP.idJugador"
        tmpStrConsulta = tmpStrConsulta & " AND JUG.Pais = PAI.Pais"

        Try

            tmpDtaClf = New DataTable
            Try
                objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
                objAdapterOdbc.Fill(tmpDtaClf)
                objAdapterOdbc.Dispose()

            Catch tmpEx As Exception
                WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
                Exit Sub
            End Try

            objAdapterOdbc = Nothing

            ' Without rows the routine shows an error and exits; ArchivoCMP and CargarClfGenerales
            ' are then skipped.
            If tmpDtaClf.Rows.Count > 0 Then

                For i = 0 To tmpDtaClf.Rows.Count - 1


                    tmpStrConsulta = " NIDJugador = " & Trim(tmpDtaClf.Rows(i)("idJugador"))
                    tmpDrow = tblCorredores.Select(tmpStrConsulta)

                    ' Existing drivers are refreshed in the same way as in
                    ' CargarPilotosDeJugadoresTemporadas; their Dorsal is not changed here.
                    If tmpDrow.Count > 0 Then
                        tmpDrow(0)("Jugador") = Trim(tmpDtaClf.Rows(i)("nbJugador"))
                        tmpDrow(0)("NombreEquipo") = Trim(tmpDtaClf.Rows(i)("nbEquipo"))
                        tmpDrow(0)("CodigoEquipo") = tmpDtaClf.Rows(i)("idEquipo")
                        tmpDrow(0)("Pais") = Trim(tmpDtaClf.Rows(i)("Pais"))
                        tmpDrow(0)("PaCoi") = Trim(tmpDtaClf.Rows(i)("PaisCoi"))
                        tmpDrow(0)("Apellido") = GetApellido(Trim(tmpDrow(0)("Jugador")))
                        tmpDrow(0)("Borrado") = 0
                        tmpDrow(0)("Abreviatura") = Trim(tmpDtaClf.Rows(i)("abrJugador"))
                    Else
                        row = tblCorredores.NewRow

                        InicializarRowDS(row)
                        row("PtoT1") = 999
                        row("PtoT2") = 999
                        row("PtoT3") = 999
                        row("CodEstado") = 1
                        row("Vuelta") = 0
                        ' New rows take Dorsal from the season row joined in the query.
                        row("Dorsal") = tmpDtaClf.Rows(i)("Dorsal")
                        row("NIDJugador") = tmpDtaClf.Rows(i)("idJugador")
                        row("Jugador") = Trim(tmpDtaClf.Rows(i)("nbJugador"))
                        row("NombreEquipo") = Trim(tmpDtaClf.Rows(i)("nbEquipo"))
                        row("CodigoEquipo") = tmpDtaClf.Rows(i)("idEquipo")
                        row("Pais") = Trim(tmpDtaClf.Rows(i)("Pais"))
                        row("PaCoi") = Trim(tmpDtaClf.Rows(i)("PaisCoi"))
                        row("Apellido") = GetApellido(Trim(row("Jugador")))
                        row("Borrado") = 0
                        row("Abreviatura") = Trim(tmpDtaClf.Rows(i)("abrJugador"))
                        tblCorredores.Rows.Add(row)
                    End If

                Next

            Else
                ' ============================================================================================ '
                strMsg = ""
                ' Only builds the log text: iTClf 5, 11 and 13 get their own wording, and any
                ' other id is written as a number.
                Select Case iTClf
                    Case 5
                        strMsg = "la clasificación de la parrilla"
                    Case 11
                        strMsg = "clasificación"
                    Case 13
                        strMsg = "clasificación sprint"
                    Case Else
                        strMsg = "de la clasificación id: " & Trim(iTClf)
                End Select
                WriteLog("CargarPilotosdeCFG: No hay pilotos en " & strMsg & ", no se pueden cargar")
                ' The user sees message 527 from MensajesMotor; the detail naming the
                ' classification goes only to the log.
                MsgBox(MensajesMotor(527), MsgBoxStyle.Critical, MensajesMotor(14))  '06/10/2017 
                Exit Sub
            End If

            tmpDtaClf = Nothing
        Catch tmpEx As Exception
            ' After an error while copying rows, the routine still goes on to the file step and
            ' CargarClfGenerales.
            MsgBox("CargarPilotosDeClasificacionMySql, err: " & tmpEx.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        'Si hay Cambios de Pneumaticos se actualizarán con este método
        If My.Computer.FileSystem.FileExists(ArchivoCMP) Then

            ' Runs after the database values are in Pilotos, so whatever ActualizarDorsalesDeCMP
            ' writes is applied on top of them.
            ActualizarDorsalesDeCMP(ArchivoCMP)

        End If

        'Recargo la Clasificacion General
        CargarClfGenerales()

    End Sub

    ''' <summary>
    ''' Refreshes Dorsal from JugadoresTemporadas for every Pilotos row with NIDJugador above 0, and
    ''' copies the same value into every Clasificacion row of that player. It runs one query per
    ''' player.
    ''' </summary>
    Public Sub ActualizarDorsalesDeMySql(idCompe As Integer)
        ' --------------------------------------------------------------------------
        'Objetivo: Actualizar los dorsales de la sesión 
        '
        '27/01/2016
        ' --------------------------------------------------------------------------
        Dim tblCorredoresClf As DataTable, tmpDrowClf() As DataRow
        Dim tblCorredores As DataTable
        Dim tmpDrow() As DataRow
        Dim tmpStrConsulta As String, i As Int16
        Dim tmpDtaDorsal As DataTable, j As Int16
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        tblCorredoresClf = DsBaseDatos.Tables("Clasificacion")
        tblCorredores = DsBaseDatos.Tables("Pilotos")
        ' Rows with NIDJugador 0 or below are skipped and never queried.
        tmpStrConsulta = "NIDJugador > 0"

        tmpDrow = tblCorredores.Select(tmpStrConsulta)
        For i = 0 To UBound(tmpDrow, 1)
            ' The query is built again for each player, keyed by competition and idJugador.
            tmpStrConsulta = "SELECT Dorsal FROM JugadoresTemporadas WHERE idCompe = " & Trim(idCompe) & " AND idJugador = " & Trim(tmpDrow(i)("NIDJugador"))
            ' Any error other than a failed fill is swallowed for that player, and the loop moves
            ' on to the next one.
            Try
                tmpDtaDorsal = New DataTable
                Try
                    objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
                    objAdapterOdbc.Fill(tmpDtaDorsal)
                    objAdapterOdbc.Dispose()
                Catch tmpEx As Exception
                    WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
                    ' A failed fill ends the whole loop; players handled before it keep their new
                    ' numbers and the rest keep their old ones.
                    Exit For
                End Try
                objAdapterOdbc = Nothing
                ' A player with no season row keeps the local Dorsal unchanged.
                If tmpDtaDorsal.Rows.Count > 0 Then

                    ' bucamos el jugador en la clasificacion de corredores y lo cambiamos
                    tmpDrow(i)("Dorsal") = tmpDtaDorsal.Rows(0)("Dorsal")

                    tmpStrConsulta = "NIDJugador = " & Trim(tmpDrow(i)("NIDJugador"))
                    ' Every Clasificacion row of the player is updated, whatever its IdPrb.
                    tmpDrowClf = tblCorredoresClf.Select(tmpStrConsulta)

                    ' Select returns an empty array when nothing matches, and UBound of that is
                    ' -1, so the loop does not run.
                    For j = 0 To UBound(tmpDrowClf, 1)
                        tmpDrowClf(j)("Dorsal") = tmpDtaDorsal.Rows(0)("Dorsal")
                    Next

                End If

                tmpDtaDorsal = Nothing
            Catch tmpEx As Exception

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the local Clasificacion rows of the current test (strPrueba) from the database
    ''' classification (idClf 1, idPruebaUnico iTClf) of round iJor. Puesto 1 gets an empty gap and
    ''' every other place a zero gap.
    ''' </summary>
    Public Sub CargarClasificacionDeParrillaMysql(idCompe As Integer, iJor As Int16, iTClf As Int16)
        ' --------------------------------------------------------------------------
        'Objetivo: Recuperar los participantes que corren en la carrera elegida
        'y cargarlos en la lista de corredores
        '
        'F.Creación: 07/12/2015
        '27/01/2016 Modificado para MySQL
        ' --------------------------------------------------------------------------
        Dim tmpStrConsulta As String, i As Int16
        Dim tmpDtaClf As DataTable, j As Int32
        Dim tblCorredoresClf As DataTable
        Dim rowClf As DataRow
        Dim tmpDrowClf() As DataRow
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        ' Writes into the shared "Clasificacion" table, the same one that
        ' ActualizarDorsalesDeMySql and CargarClasificacionGeneralFinalMysl update.
        tblCorredoresClf = DsBaseDatos.Tables("Clasificacion")

        'borramos las lineas de la clasificacion para esta prueba para que no se dupliquen
        tmpStrConsulta = "IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        ' The rows to clear are chosen by strPrueba.IdClf and strPrueba.IdSubPrb, but new rows
        ' below are written with IdSubPrb 0, so a later call clears them only when
        ' strPrueba.IdSubPrb is 0.
        tmpDrowClf = tblCorredoresClf.Select(tmpStrConsulta)

        For i = 0 To UBound(tmpDrowClf, 1)
            ' Deleting runs before the query, so a failed fill leaves this test with no rows at
            ' all.
            tmpDrowClf(i).Delete()
        Next


        'Añadimos los datos desglosados PARA PROTON (no para exc-s ni WSS)
        tmpStrConsulta = "SELECT CLP.*, JUG.nbJugador, JUG.abrJugador, JUG.Pais, EQU.nbEquipo, PAI.PaisINT as PaisCoi FROM ClasificacionPruebas CLP, Jugadores JUG, Equipos EQU, Paises PAI"
        ' The database rows are found by iJor and iTClf, while the local rows are tagged with
        ' strPrueba.IdClf, so the two ids are kept apart.
        tmpStrConsulta = tmpStrConsulta & " WHERE idCompe = " & Trim(idCompe)
        tmpStrConsulta = tmpStrConsulta & " AND Jornada = " & Trim(iJor)
        tmpStrConsulta = tmpStrConsulta & " AND idClf = 1"
        tmpStrConsulta = tmpStrConsulta & " AND  idPruebaUnico = " & Trim(iTClf)
        tmpStrConsulta = tmpStrConsulta & " AND JUG.idJugador = CLP.idJugador"
        tmpStrConsulta = tmpStrConsulta & " AND CLP.idEquipo = EQU.idEquipo"
        tmpStrConsulta = tmpStrConsulta & " AND JUG.Pais = PAI.Pais"

        tmpDtaClf = New DataTable
        Try
            objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
            objAdapterOdbc.Fill(tmpDtaClf)
            objAdapterOdbc.Dispose()
        Catch tmpEx As Exception
            WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
            Exit Sub
        End Try
        objAdapterOdbc = Nothing

        ' When the query returns nothing, the old rows are already deleted and the user only sees
        ' message 528.
        If tmpDtaClf.Rows.Count > 0 Then '05/10/2017 
            For i = 0 To tmpDtaClf.Rows.Count - 1

                ' Every database row becomes a new local row; no match against existing players is
                ' made here, which is why the delete above comes first.
                rowClf = tblCorredoresClf.NewRow
                InicializarRowDS(rowClf)

                ' Ahora a rellenar los datos
                rowClf("NIDJugador") = tmpDtaClf.Rows(i)("idJugador")
                rowClf("Jugador") = Trim(tmpDtaClf.Rows(i)("nbJugador"))
                rowClf("NombreEquipo") = Trim(tmpDtaClf.Rows(i)("nbEquipo"))
                rowClf("CodigoEquipo") = tmpDtaClf.Rows(i)("idEquipo")
                rowClf("Puesto") = tmpDtaClf.Rows(i)("Puesto")
                ' The leader gets TipoDif 1 and empty gap text. Every other place gets TipoDif 2,
                ' Diferencia "0" and "0 " followed by MensajesMotor(145).
                If rowClf("Puesto") = 1 Then
                    rowClf("TipoDif") = 1
                    rowClf("Diferencia") = ""
                    rowClf("TextoDiferencia") = ""
                Else
                    rowClf("TipoDif") = 2
                    rowClf("Diferencia") = "0"
                    rowClf("TextoDiferencia") = "0 " & MensajesMotor(145)
                End If
                rowClf("PuestoNuevo") = 0
                rowClf("Pais") = Trim(tmpDtaClf.Rows(i)("Pais"))
                rowClf("PaCoi") = Trim(tmpDtaClf.Rows(i)("PaisCoi"))
                If strPrueba.IdClf = 5 Then  '03/05/2017
                    strPrueba.IdClf = 5
                End If
                ' The local test id comes from strPrueba.IdClf, not from iTClf.
                rowClf("IdPrb") = strPrueba.IdClf
                ' IdSubPrb is always 0 for rows loaded here.
                rowClf("IdSubPrb") = 0
                rowClf("TipoNeumatico") = 0
                rowClf("VAR") = "" '06/10/2017
                rowClf("Eliminado") = ""   '06/10/2017

                ''''pasamos los datos desglosados de ocupante 0 a ocupante de piloto
                iTClf = SetColInTabla("Pilotos", "CodEstado", "NIDJugador", rowClf("NIDJugador"), "1", 2)

                ' The row is added only after SetColInTabla returns, so an exception there leaves
                ' this player out.
                tblCorredoresClf.Rows.Add(rowClf)

            Next
        Else
            MsgBox(MensajesMotor(528), MsgBoxStyle.Critical, MensajesMotor(14)) '06/10/2017
        End If

        tmpDtaClf = Nothing

    End Sub

    ''' <summary>
    ''' Applies the final database classification (idClf 1, idPruebaUnico iTClf, round iJor) to the
    ''' local Clasificacion rows with IdPrb iTClf. It first checks that the classification exists,
    ''' then sets each player's VAR, Puesto and gap text.
    ''' </summary>
    Public Sub CargarClasificacionGeneralFinalMysl(idCompe As Integer, iJor As Int16, iTClf As Int16)
        ' --------------------------------------------------------------------------
        'Objetivo: Recuperar la clasificación general final
        '
        'F. creación: 07/12/2015
        '26/01/2016 Modificado para MySQL
        ' --------------------------------------------------------------------------
        Dim tmpStrConsulta As String, i As Int16, tmpStr As String
        Dim tmpDtaClf As DataTable, j As Int32
        Dim tblCorredoresClf As DataTable
        Dim rowClf As DataRow
        Dim tmpDrowClf() As DataRow
        Dim iT1h As Int32, iT1m As Int32, iT1s As Int32, iT1c As Int32, iT2h As Int32, iT2m As Int32, iT2s As Int32, iT2c As Int32
        Dim TS1 As TimeSpan, TS2 As TimeSpan, Span As TimeSpan, tmpDif As String
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter
        Dim tmpTVuelta As Integer

        tblCorredoresClf = DsBaseDatos.Tables("Clasificacion")


        ' recuperamos el numero de registros que hay en la clasificación de finales
        ' para saber cuantos corredores corrieron la prueba ( o intentaron correr)
        tmpStrConsulta = "SELECT COUNT(idPruebaUnico) FROM ClasificacionPruebas"
        ' The COUNT query only checks that the final classification exists; the count itself is
        ' used only to test for zero.
        tmpStrConsulta = tmpStrConsulta & " WHERE idCompe = " & Trim(idCompe)
        tmpStrConsulta = tmpStrConsulta & " AND Jornada = " & Trim(iJor)
        tmpStrConsulta = tmpStrConsulta & " AND idClf =1 "
        tmpStrConsulta = tmpStrConsulta & " AND  idPruebaUnico = " & Trim(iTClf)

        tmpDtaClf = New DataTable
        Try
            objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
            objAdapterOdbc.Fill(tmpDtaClf)
            objAdapterOdbc.Dispose()
        Catch tmpEx As Exception
            WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
            Exit Sub
        End Try
        objAdapterOdbc = Nothing

        ' A NULL count or a missing row counts as zero, the same as no entries.
        If tmpDtaClf.Rows.Count > 0 Then
            If IsDBNull(tmpDtaClf.Rows(0)(0)) = False Then
                j = CShort(tmpDtaClf.Rows(0)(0))
            Else
                j = 0
            End If
        Else
            j = 0
        End If

        tmpDtaClf = Nothing

        ' With no entries the routine shows a message and exits before the local table is touched.
        If j = 0 Then
            MsgBox("No existe la clasificación de final de la prueba aun en la base de datos", MsgBoxStyle.Critical, "ATENCION")
            Exit Sub
        End If

        tmpStrConsulta = "SELECT * FROM ClasificacionPruebas"
        tmpStrConsulta = tmpStrConsulta & " WHERE idCompe = " & Trim(idCompe)
        tmpStrConsulta = tmpStrConsulta & " AND Jornada = " & Trim(iJor)
        tmpStrConsulta = tmpStrConsulta & " AND idClf = 1"
        tmpStrConsulta = tmpStrConsulta & " AND idPruebaUnico = " & Trim(iTClf)
        ' ORDER BY Puesto makes the leader come first, so the leader's time in iT1h..iT1c is set
        ' before any other place is compared with it.
        tmpStrConsulta = tmpStrConsulta & " ORDER BY Puesto"

        tmpDtaClf = New DataTable
        Try
            objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
            objAdapterOdbc.Fill(tmpDtaClf)
            objAdapterOdbc.Dispose()
        Catch tmpEx As Exception
            WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
            Exit Sub
        End Try
        objAdapterOdbc = Nothing

        For i = 0 To tmpDtaClf.Rows.Count - 1 ' ahora recorremos la clasificación de finales para actaulizar los corredores
            ' The local match uses IdPrb = iTClf, so this routine expects the local rows to carry
            ' the database idPruebaUnico as their IdPrb.
            tmpStrConsulta = "IdPrb = " & Trim(iTClf) & " AND NIDJugador = " & Trim(tmpDtaClf.Rows(i)("idJugador"))
            tmpDrowClf = tblCorredoresClf.Select(tmpStrConsulta)
            ' Players with no local row are skipped. If the leader is skipped, iT1h..iT1c stay 0
            ' and the others show their full times instead of gaps.
            If tmpDrowClf.Count > 0 Then
                Try
                    ' VAR is computed from the new place and the old local place, so it must run
                    ' before Puesto is overwritten on the next line.
                    tmpDrowClf(0)("VAR") = GetVARClf(tmpDtaClf.Rows(i)("Puesto"), tmpDrowClf(0)("Puesto"))     '09/06/2022

                    ' Metemos el Puesto final
                    tmpDrowClf(0)("Puesto") = tmpDtaClf.Rows(i)("Puesto")

                    ' The leader's text is its own time, so TipoDif 8 is used for the leader and,
                    ' below, for everyone else.
                    If tmpDrowClf(0)("Puesto") = 1 Then
                        tmpDrowClf(0)("TipoDif") = 8
                        ' The leader's time parts are kept in iT1h..iT1c for the gap calculation
                        ' of the places that follow.
                        iT1h = tmpDtaClf.Rows(i)("Tiempo_hor")
                        iT1m = tmpDtaClf.Rows(i)("Tiempo_min")
                        iT1s = tmpDtaClf.Rows(i)("Tiempo_seg")
                        iT1c = tmpDtaClf.Rows(i)("Tiempo_dec")

                        ' Formats hours:minutes:seconds.fraction with two, two, two and three
                        ' digits, so 1, 23, 45, 678 becomes "01:23:45.678".
                        tmpDif = String.Format("{0:00}:{1:00}:{2:00}.{3:000}", tmpDtaClf.Rows(i)("Tiempo_hor"), tmpDtaClf.Rows(i)("Tiempo_min"), tmpDtaClf.Rows(i)("Tiempo_seg"), tmpDtaClf.Rows(i)("Tiempo_dec"))
                        tmpDrowClf(0)("TextoDiferencia") = tmpDif
                    Else
                        ' Vueltas 0 means the driver finished on the lead lap and gets a time gap;
                        ' any other value shows the lap count in its place.
                        Select Case CShort(tmpDtaClf.Rows(i)("Vueltas")) '  de momento si un piloto no ha hecho todas las vueltas solo 
                            ' ponemos el numero de vueltas (para todos los deportes)
                            Case 0
                                iT2h = tmpDtaClf.Rows(i)("Tiempo_hor")
                                iT2m = tmpDtaClf.Rows(i)("Tiempo_min")
                                iT2s = tmpDtaClf.Rows(i)("Tiempo_seg")
                                iT2c = tmpDtaClf.Rows(i)("Tiempo_dec")

                                ' Tiempo_dec is passed as milliseconds into TimeSpan(days, hours,
                                ' minutes, seconds, milliseconds), the same unit the leader's text
                                ' shows with three digits.
                                TS1 = New TimeSpan(0, iT1h, iT1m, iT1s, iT1c)
                                TS2 = New TimeSpan(0, iT2h, iT2m, iT2s, iT2c)
                                ' Example: a leader at 1:23:45.678 and a driver at 1:24:00.100
                                ' give a span of 14.422 seconds.
                                Span = TS2.Subtract(TS1)

                                ' Whole days are folded into the hour field, so the 14.422-second
                                ' span formats as "00:00:14.422".
                                tmpStr = String.Format("{0:00}:{1:00}:{2:00}.{3:000}", Span.Days * 24 + Span.Hours, Span.Minutes, Span.Seconds, Span.Milliseconds)
                            Case 1
                                ' Exactly one lap gives the singular "1 vuelta"; two or more give
                                ' "N vueltas".
                                tmpDif = Trim(tmpDtaClf.Rows(i)("Vueltas")) & " vuelta"
                                tmpStr = tmpDif
                            Case Else
                                tmpDif = Trim(tmpDtaClf.Rows(i)("Vueltas")) & " vueltas"
                                tmpStr = tmpDif
                        End Select
                        tmpDrowClf(0)("TipoDif") = 8
                        tmpDrowClf(0)("TextoDiferencia") = tmpStr.ToString
                    End If

                    '16/02/2016  marcamos esta línea para concretar
                    tmpDrowClf(0)("Diferencia") = ""  ' ponemos vacio, ya lo meteremos con el recorrido
                    ' Diferencia is emptied and PuestoNuevo reset for every matched row, the
                    ' leader included.
                    tmpDrowClf(0)("PuestoNuevo") = 0

                Catch tmpEx As Exception
                    MsgBox(tmpEx.ToString, MsgBoxStyle.Critical, "Atención")
                    ' An error on one row stops the whole routine, so rows after it keep their
                    ' previous values.
                    Exit Sub
                End Try
            End If
        Next

        tmpDtaClf = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds DsBaseDatos "Equipos" and "Corredores" from scratch with the teams and players of
    ''' one competition's season. Each table is cleared before its own query.
    ''' </summary>
    Public Sub CargarEquiposCorredoresFromMySql(idCompe As Integer)
        ' --------------------------------------------------------------------------
        '25/01/2016
        '
        ' --------------------------------------------------------------------------
        Dim tmpStrConsulta As String, i As Integer
        Dim tmpDrowE() As DataRow, tmpDtaCorredores As DataTable, tmpDtaEquipos As DataTable, j As Int32
        Dim tblCorredores As DataTable, tblEquipos As DataTable
        Dim Rowc As DataRow, rowe As DataRow
        Dim tmpDrowC() As DataRow, tmpDrowt() As DataRow
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        tblEquipos = DsBaseDatos.Tables("Equipos")
        ' The table is emptied before the query, so a failed fill leaves it empty and also skips
        ' the players section.
        tblEquipos.Rows.Clear()

        ' These are inner joins, so teams whose Pais has no Paises row are left out.
        tmpStrConsulta = "SELECT EQT.*, EQU.abrEquipo, EQU.Pais, PAI.PaisInt as PaisCoi FROM EquiposTemporadas EQT, Equipos EQU, Paises PAI"
        tmpStrConsulta = tmpStrConsulta & " WHERE idCompe = " & Trim(idCompe)
        tmpStrConsulta = tmpStrConsulta & " AND  EQT.idEquipo = EQU.idEquipo"
        tmpStrConsulta = tmpStrConsulta & " AND  EQU.Pais = PAI.Pais"

        Try

            tmpDtaEquipos = New DataTable

            Try
                objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
                objAdapterOdbc.Fill(tmpDtaEquipos)
                objAdapterOdbc.Dispose()
            Catch tmpEx As Exception
                WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
                Exit Sub
            End Try
            objAdapterOdbc = Nothing

            For i = 0 To tmpDtaEquipos.Rows.Count - 1

                tmpStrConsulta = "CodigoEquipo = " & Trim(tmpDtaEquipos.Rows(i)("idEquipo"))
                tmpDrowE = tblEquipos.Select(tmpStrConsulta)

                ' After the clear above, a row is found here only if the query returns the same
                ' idEquipo twice; the later row then overwrites the earlier one.
                If tmpDrowE.Count = 0 Then
                    rowe = tblEquipos.NewRow
                    InicializarRowDS(rowe)

                    rowe("CodigoEquipo") = tmpDtaEquipos.Rows(i)("idEquipo")
                    rowe("Borrado") = 0
                    ' The team name comes from the season table (nbEquipoTem) and the short name
                    ' from Equipos.
                    rowe("NombreEquipo") = Trim(tmpDtaEquipos.Rows(i)("nbEquipoTem"))
                    rowe("NombreCortoEquipo") = Trim(tmpDtaEquipos.Rows(i)("abrEquipo"))
                    rowe("Pais") = Trim(tmpDtaEquipos.Rows(i)("Pais"))
                    rowe("PaisCOI") = Trim(tmpDtaEquipos.Rows(i)("PaisCoi"))
                    tblEquipos.Rows.Add(rowe)
                Else

                    tmpDrowE(0)("Borrado") = 0
                    tmpDrowE(0)("NombreEquipo") = Trim(tmpDtaEquipos.Rows(i)("nbEquipoTem"))
                    tmpDrowE(0)("NombreCortoEquipo") = Trim(tmpDtaEquipos.Rows(i)("abrEquipo"))
                    tmpDrowE(0)("Pais") = Trim(tmpDtaEquipos.Rows(i)("Pais"))
                    tmpDrowE(0)("PaisCOI") = Trim(tmpDtaEquipos.Rows(i)("PaisCoi"))
                End If
            Next

            tmpDtaEquipos = Nothing

        Catch tmpEx As Exception
            ' A copy error leaves Equipos only partly filled; the players section still runs.
            MsgBox("ERROR Cargando EQUIPOS de la base de datos central!!!  RECARGA CORREDORES o SAL DEL PROGRAMA y VUELVE A ENTRAR.", MsgBoxStyle.Critical, "Atención")
        End Try

        Try
            'Los ponemos a borrado para borrarlos los que q no hay en biwen
            tblCorredores = DsBaseDatos.Tables("Corredores")
            ' Corredores is cleared before its query, so a failed fill leaves it empty.
            tblCorredores.Rows.Clear()


            ' Players whose team or Pais has no matching row are left out by the inner joins.
            tmpStrConsulta = "SELECT JUT.*, JUG.nbJugador, JUG.AbrJugador, JUG.Pais, EQU.nbEquipo, EQU.abrEquipo, PAI.PaisINT as PaisCoi FROM JugadoresTemporadas JUT, Jugadores JUG, Equipos EQU, Paises PAI"
            tmpStrConsulta = tmpStrConsulta & " WHERE idCompe = " & Trim(idCompe)
            tmpStrConsulta = tmpStrConsulta & " AND  JUT.idJugador = JUG.idJugador"
            tmpStrConsulta = tmpStrConsulta & " AND  JUT.idEquipo = EQU.idEquipo"
            tmpStrConsulta = tmpStrConsulta & " AND  JUG.Pais = PAI.Pais"
            tmpDtaCorredores = New DataTable
            Try
                objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
                objAdapterOdbc.Fill(tmpDtaCorredores)
                objAdapterOdbc.Dispose()
            Catch tmpEx As Exception
                WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
                ' This exit only skips the rest of the players section; Equipos is already filled
                ' by then.
                Exit Sub
            End Try
            objAdapterOdbc = Nothing

            For i = 0 To tmpDtaCorredores.Rows.Count - 1

                ' Every returned row becomes a new row; duplicates are not checked here because
                ' the table was just cleared.
                Rowc = tblCorredores.NewRow
                InicializarRowDS(Rowc)

                Rowc("Borrado") = 0
                Rowc("NIDJugador") = tmpDtaCorredores.Rows(i)("idJugador")
                Rowc("Jugador") = Trim(tmpDtaCorredores.Rows(i)("nbJugador"))
                Rowc("NombreCorto") = Trim(tmpDtaCorredores.Rows(i)("abrJugador"))
                Rowc("Dorsal") = tmpDtaCorredores.Rows(i)("Dorsal")
                Rowc("Pais") = Trim(tmpDtaCorredores.Rows(i)("Pais"))
                Rowc("PaisCOI") = Trim(tmpDtaCorredores.Rows(i)("PaisCoi"))
                Rowc("CodigoEquipo") = tmpDtaCorredores.Rows(i)("idEquipo")
                Rowc("NombreEquipo") = Trim(tmpDtaCorredores.Rows(i)("nbEquipo"))
                Rowc("NomCortoEquipo") = Trim(tmpDtaCorredores.Rows(i)("abrEquipo"))
                tblCorredores.Rows.Add(Rowc)
            Next

            tmpDtaCorredores = Nothing

        Catch tmpEx As Exception
            MsgBox("ERROR Cargando CORREDORES de la base de datos central!!!  RECARGA CORREDORES o SAL DEL PROGRAMA y VUELVE A ENTRAR.", MsgBoxStyle.Critical, "Atención")
        End Try

    End Sub

    ''' <summary>
    ''' Finds the latest round in ClasificacionPruebas for the competition, takes the player in
    ''' Puesto 1 of each of four database tests in that round, and passes that player's details from
    ''' the local Corredores table to IncluirLiderEnBase.
    ''' </summary>
    Public Sub CargarLideresDeMySql(idCompe As Integer)
        ' --------------------------------------------------------------------------
        'Objetivo: Dsconocemos si se han marcado con ceros o poniendo PL-   .
        '
        '27/01/2016
        'F. última revisión: 05/06/2018
        ' --------------------------------------------------------------------------
        Dim iPrbs(3) As Int16, iPrbLdrs(3) As Int16
        Dim tmpStrConsulta As String, i As Int16
        Dim tmpDtaClf As DataTable, j As Int32
        Dim tblCorredores As DataTable, tmpDrowLdr() As DataRow, tmpDrowC() As DataRow
        Dim strPaisLdr As String, strPaisCoiLdr As String, strNomEquipo As String, iIdEquipo As Integer
        Dim strNomJdr As String, iNIDJugador As Integer, iDorsal As Integer
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter

        ' The two arrays form pairs by index: database test 101 maps to local 1, 102 to 2, 103 to
        ' 3 and 105 to 5.
        iPrbLdrs(0) = 101
        iPrbLdrs(1) = 102
        iPrbLdrs(2) = 103
        iPrbLdrs(3) = 105
        iPrbs(0) = 1
        iPrbs(1) = 2
        iPrbs(2) = 3
        iPrbs(3) = 5

        Try
            tblCorredores = DsBaseDatos.Tables("Corredores")
            ' -1 marks "no round found"; it stays -1 when the MAX is NULL or no row comes back.
            j = -1
            ' Metemos los Lideres
            tmpStrConsulta = "SELECT MAX(Jornada) FROM ClasificacionPruebas WHERE idCompe =" & Trim(idCompe)
            tmpDtaClf = New DataTable
            Try
                ' The latest round is taken across all tests of the competition, not per test, so
                ' a test with no entry in that round gives no leader.
                objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
                objAdapterOdbc.Fill(tmpDtaClf)
                objAdapterOdbc.Dispose()
            Catch tmpEx As Exception
                WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
                Exit Sub
            End Try
            If tmpDtaClf.Rows.Count > 0 Then
                If IsDBNull(tmpDtaClf.Rows(0)(0)) = False Then
                    j = tmpDtaClf.Rows(0)(0)
                End If
            Else
                j = -1
            End If

            tmpDtaClf = Nothing

            ' Without any classification rows for the competition, no leader is loaded.
            If j = -1 Then Exit Sub

            For i = 0 To 3
                tmpStrConsulta = "SELECT  idJugador FROM ClasificacionPruebas"
                tmpStrConsulta = tmpStrConsulta & " WHERE idCompe = " & Trim(idCompe)
                tmpStrConsulta = tmpStrConsulta & " AND Jornada = " & Trim(j)
                ' Unlike the other classification queries, this one has no idClf filter.
                tmpStrConsulta = tmpStrConsulta & " AND idPruebaUnico = " & Trim(iPrbLdrs(i))
                tmpStrConsulta = tmpStrConsulta & " AND Puesto = 1"

                tmpDtaClf = New DataTable
                Try
                    objAdapterOdbc = New Odbc.OdbcDataAdapter(tmpStrConsulta, odbcMysql)
                    objAdapterOdbc.Fill(tmpDtaClf)
                    objAdapterOdbc.Dispose()

                Catch tmpEx As Exception
                    WriteLog(", sqltmp = " & tmpStrConsulta & ". Err: " & tmpEx.ToString)
                    ' A failed query ends the routine; leaders loaded in earlier passes stay
                    ' loaded.
                    Exit Sub
                End Try

                ' SI encontro lider
                If tmpDtaClf.Rows.Count > 0 Then
                    tmpStrConsulta = "NIDJugador = " & Trim(tmpDtaClf.Rows(0)("idJugador"))
                    ' The leader's details come from the local Corredores table, so a leader not
                    ' loaded there by CargarEquiposCorredoresFromMySql is skipped.
                    tmpDrowC = tblCorredores.Select(tmpStrConsulta)
                    If tmpDrowC.Count > 0 Then
                        strNomJdr = Trim(tmpDrowC(0)("Jugador"))
                        strPaisLdr = Trim(tmpDrowC(0)("Pais"))
                        strPaisCoiLdr = Trim(tmpDrowC(0)("PaisCOI"))
                        strNomEquipo = Trim(tmpDrowC(0)("NombreEquipo"))  ' 22/11/2017
                        iIdEquipo = tmpDrowC(0)("CodigoEquipo") ' 22/11/2017
                        iNIDJugador = tmpDrowC(0)("NIDJugador")
                        ' Dorsal is narrowed with CShort when it is passed to IncluirLiderEnBase.
                        iDorsal = tmpDrowC(0)("Dorsal")
                        ' cargamos en el líder
                        Call IncluirLiderEnBase(iPrbs(i), iNIDJugador, strNomJdr, iIdEquipo, strNomEquipo, CShort(iDorsal), strPaisLdr, strPaisCoiLdr)
                    End If
                End If

                tmpDtaClf = Nothing
            Next
        Catch tmpEx As Exception
            MsgBox("NO SE PUEDEN CARGAR LOS LIDERES DE LA CARRERA, ERROR CON LA BASE DE DATOS CENTRAL, INTENTALO OTRA VEZ O SAL DEL PROGRAMA Y VUELVE A ENTRAR", MsgBoxStyle.Critical, "Atención")
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one comment row into Comentarios and returns its idCom as text. It returns "0" when
    ''' the insert worked but the id could not be read, and -1 (turned into "-1") when the insert
    ''' failed after its retries or another error occurred.
    ''' </summary>
    Public Function AnadirComentarioBdMysql(idCompe As Integer, idJor As Int16, idPrb As Int16, sIdm As String, sVuelta As String, sCom As String) As String
        ' --------------------------------------------------------------------------
        'Objetivo:
        'Retornar el id del comentario para meter el link de UniEvents
        '
        'F.Creación: 23/04/2015
        'F modif: 13/01/2022  Controlar error cuando no permite meter
        '                     el comentario en Central
        '         28/09/2022  coregido el formateo de  los comentarios
        '                     Apostrofos, comillas simples
        ' --------------------------------------------------------------------------
        Dim tmpDta As DataTable
        Dim sqltmp As String
        Dim Comand As Odbc.OdbcCommand
        Dim ComandInt As Int32
        Dim strEr As String = "", strUsr As String, strFecha As String
        Dim bCorrecto As Boolean = False, bOkEnMysql As Boolean = False
        Dim objAdapterOdbc As Odbc.OdbcDataAdapter
        Dim iCont As Int32

        Try
            strEr = ""
            '01/06/2017 meto al final del usr, la maquina 
            Dim ahora As DateTime = My.Computer.Clock.LocalTime
            ' Builds the local time as year-month-day, a "T", then hour:minute:second, each part
            ' zero-padded; this stamp is part of usrAlta and is used later to find the new row.
            strFecha = String.Format("{0:0000}", ahora.Year) & "-" & String.Format("{0:00}", ahora.Month) & "-" & String.Format("{0:00}", ahora.Day)
            strFecha = strFecha & "T" & String.Format("{0:00}", ahora.Hour) & ":" & String.Format("{0:00}", ahora.Minute) & ":" & String.Format("{0:00}", ahora.Second)
            ' "0" is the result for every path that does not set the id or -1, including a failed
            ' id lookup.
            AnadirComentarioBdMysql = "0"

            iCont = 0
            ' Opens the connection first when the shared flag says it is closed.
            If bConexionMySql = False Then
                bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
            End If

            ' Each failed pass reconnects and retries; the SQL text is rebuilt the same way on
            ' every pass.
            Do Until bCorrecto = True
                sqltmp = "INSERT INTO Comentarios ("
                sqltmp = sqltmp & "idCompe"
                sqltmp = sqltmp & ",idIdioma"
                sqltmp = sqltmp & ",Jornada"
                sqltmp = sqltmp & ",idPruebaUnico"
                sqltmp = sqltmp & ",Vuelta"
                sqltmp = sqltmp & ",idEstado"
                sqltmp = sqltmp & ",nbCom"
                sqltmp = sqltmp & ",usrAlta"
                sqltmp = sqltmp & ",usrModif"
                sqltmp = sqltmp & ") VALUES ("
                sqltmp = sqltmp & Trim(idCompe)
                ' The first "?" stands for idIdioma and the second, after Jornada and
                ' idPruebaUnico, for Vuelta; the two AddWithValue calls must stay in that order.
                sqltmp = sqltmp & ",?"
                sqltmp = sqltmp & "," & Trim(idJor)
                sqltmp = sqltmp & "," & Trim(idPrb)
                sqltmp = sqltmp & ",?"
                sqltmp = sqltmp & ",0"
                '26/09/2022 bug formato comentarios
                sqltmp = sqltmp & ",'" & FormatMysqlText(sCom) & "'"   '01/06/2017 a sCom le quito el " Haciendo Altas Modificaciones o Bajas, y acabado en <br> 27/09/2022
                ' usrAlta joins the time stamp, user name and machine name, so the id lookup below
                ' can find this row; usrModif is stored empty.
                sqltmp = sqltmp & ",'" & FormatMysqlText(strFecha & "-" & Nom_Usuario & "-" & szMaquina) & "'"
                sqltmp = sqltmp & ",''"
                sqltmp = sqltmp & ")"

                Try
                    Comand = New Odbc.OdbcCommand(sqltmp, odbcMysql)
                    ' These names are only labels; ODBC fills the "?" markers by order.
                    Comand.Parameters.AddWithValue("@idIdioma", Trim(Trim(sIdm)))
                    Comand.Parameters.AddWithValue("@Vuelta", Trim(sVuelta))
                    ComandInt = Comand.ExecuteNonQuery
                    Comand = Nothing
                    bCorrecto = True
                    bOkEnMysql = True

                Catch tmpEx As Exception
                    ' Any failure, whether of the connection or of the SQL, leads to a reconnect
                    ' and another attempt.
                    bConexionMySql = False
                    bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                    iCont += 1
                    ' The loop ends after the eleventh failed attempt, when iCont reaches 11.
                    If iCont > 10 Then
                        bCorrecto = True
                    End If
                End Try


            Loop

            If iCont > 10 Then
                MsgBox("Error añadiendo comentario. El Comentario se ha guardado en local pero no en la base de datos Central. Soluciona el problema, vuelve a entrar en esta máquina y no se perdera el comentario . Error: " & strEr, MsgBoxStyle.Critical, "Atención")
                ' The Integer -1 is turned into the string "-1" under Option Strict Off.
                AnadirComentarioBdMysql = -1
                Exit Function
            End If

            If bOkEnMysql = True Then

                Try
                    ' The id returned is the highest idCom stored for this competition and
                    ' jornada with the usrAlta written by this insert.
                    sqltmp = "SELECT idCom FROM Comentarios WHERE idCompe = " & Trim(idCompe) & " AND Jornada = " & Trim(idJor) & " AND usrAlta = ? ORDER BY idCom DESC"   '05/10/2023  664
                    tmpDta = New DataTable
                    Try
                        objAdapterOdbc = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                        ' The stamp has one-second resolution, so two comments inserted in the
                        ' same second from the same user and machine for the same competition and
                        ' round share it; then the newest idCom is returned.
                        objAdapterOdbc.SelectCommand.Parameters.AddWithValue("@usrAlta", strFecha & "-" & Nom_Usuario & "-" & szMaquina)
                        objAdapterOdbc.Fill(tmpDta)
                        objAdapterOdbc.Dispose()
                    Catch tmpEx As Exception
                        WriteLog(", sqltmp = " & sqltmp & ". Err: " & tmpEx.ToString)
                        ' A failed lookup returns "0", the value set earlier, even though the
                        ' insert itself worked.
                        Exit Function
                    End Try

                    If tmpDta.Rows.Count > 0 Then
                        ' Only the first row, the highest idCom, is used.
                        AnadirComentarioBdMysql = Trim(tmpDta.Rows(0)("idCom"))
                    End If
                    tmpDta = Nothing
                Catch tmpEx As Exception
                    ' Errors while reading the lookup result also return -1.
                    AnadirComentarioBdMysql = -1
                End Try
            End If
        Catch tmpEx As Exception
            AnadirComentarioBdMysql = -1
        End Try

    End Function

End Module
