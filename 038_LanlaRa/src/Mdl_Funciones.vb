''' <summary>
''' Shared helpers for importing a match. They create the folder tree and write timestamped logs.
''' They look up teams, kits, coaches, referees, systems and services in Access bases through DAO
''' and in a catalogue through ADODB. They read match state through a MySQLDriverCS connection. Many
''' routines receive an open DAO.Database for the per-match working base and rewrite tables such as
''' Acciones, JugadasFlow, Alineacion and Equipos in place. CheckAcciones validates that base,
''' deleting moves through BorrarJugada and then calling ArreglarDireccionAcciones and
''' GetOrigenRemate. State is shared through module-level values such as DiscoBases, TraceLevel,
''' PartidoActivo, bdImport and ElvitraState, and all three log writers use VB file number 1.
''' </summary>
Module Mdl_Funciones

    ''' <summary>
    ''' Builds the working folder tree under DiscoBases\Drasara, and an export tree under
    ''' DiscoExportar when that is set. Each folder is created only when missing, so the routine can
    ''' run at every start without touching existing content. My.Computer.FileSystem.CreateDirectory
    ''' also creates any missing parent folders, so the outcome does not depend on the order of the
    ''' checks; the order only mirrors the hierarchy. No errors are caught here, so a path that
    ''' cannot be created, such as one on an unavailable drive, raises to the caller.
    ''' </summary>
    Sub CrearDirectorios()

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Log") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Log")
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Elvitra") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Elvitra")
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Elvitra\Procesados") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Elvitra\Procesados")
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Elvitra\Procesados\F24") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Elvitra\Procesados\F24")
        End If

        ' The dated folders under Procesados\F24 and NoProcesados\F24 take the FechaHoy value as
        ' their name, so each new value of FechaHoy needs another call to get its own pair of
        ' folders; earlier dated folders stay where they are.
        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Elvitra\Procesados\F24\" & FechaHoy) Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Elvitra\Procesados\F24\" & FechaHoy)
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Elvitra\NoProcesados") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Elvitra\NoProcesados")
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Elvitra\NoProcesados\F24") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Elvitra\NoProcesados\F24")
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Elvitra\NoProcesados\F24\" & FechaHoy) Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Elvitra\NoProcesados\F24\" & FechaHoy)
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\PartidosXml") Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\PartidosXml")
        End If


        If Not My.Computer.FileSystem.DirectoryExists((DiscoBases & "\Drasara\PartidosXml\F24")) Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\PartidosXml\F24")
        End If

        If Not My.Computer.FileSystem.DirectoryExists((DiscoBases & "\Drasara\PartidosXml\Mix")) Then
            My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\PartidosXml\Mix")
        End If

        ' The export tree is optional: when DiscoExportar is empty no folder is made under it.
        ' When it is set, Drasara is created before Drasara\Exportados, and both checks are
        ' repeated on every call.
        If DiscoExportar <> "" Then
            If Not My.Computer.FileSystem.DirectoryExists((DiscoExportar & "\Drasara")) Then
                My.Computer.FileSystem.CreateDirectory(DiscoExportar & "\Drasara")
            End If
            If Not My.Computer.FileSystem.DirectoryExists((DiscoExportar & "\Drasara\Exportados")) Then
                My.Computer.FileSystem.CreateDirectory(DiscoExportar & "\Drasara\Exportados")
            End If

        End If


    End Sub


    ''' <summary>
    ''' Appends one line, prefixed with the time of day, to the file named by FicheroLogGeneral.
    ''' iCat acts as a filter only when TraceLevel is 0: then category 1 lines are written and every
    ''' other category is dropped; at any other TraceLevel every call writes. Failures of any kind,
    ''' including a locked file or file number 1 already in use, are swallowed, so logging can never
    ''' abort the import but a message can be lost without trace.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String, ByVal iCat As Short)

        Dim fecha
        ' With TraceLevel 0 the line also carries PartidoActivo between the time and the text,
        ' while the Case Else branch writes the text without it. For example, at TraceLevel 0 a
        ' call with iCat 2 writes nothing, and one with iCat 1 writes time, match name and text.
        Select Case TraceLevel
            Case 0
                If iCat = 1 Then
                    Try
                        fecha = TimeOfDay

                        If Not My.Computer.FileSystem.DirectoryExists((DiscoBases & "\drasara\log")) Then
                            MkDir(DiscoBases & "\drasara\log")
                        End If
                        ' Uses the fixed VB file number 1 in Append mode, which creates the file
                        ' when it is missing. FileClose straight after the single line frees the
                        ' number again for WriteLogPartido and WriteLogNoProcesados, which use the
                        ' same number.
                        FileOpen(1, FicheroLogGeneral, OpenMode.Append)
                        PrintLine(1, Trim(fecha) & ": " & PartidoActivo & ": " & Texto)
                        FileClose(1)

                    Catch ex As Exception

                    End Try
                End If
            ' At any TraceLevel other than 0 the category is ignored, so even category 2 warnings
            ' reach the general log.
            Case Else
                Try
                    fecha = TimeOfDay

                    If Not My.Computer.FileSystem.DirectoryExists((DiscoBases & "\drasara\log")) Then
                        MkDir(DiscoBases & "\drasara\log")
                    End If
                    FileOpen(1, FicheroLogGeneral, OpenMode.Append)
                    PrintLine(1, Trim(fecha) & ": " & Texto)
                    FileClose(1)

                Catch ex As Exception

                End Try
        End Select

    End Sub

    ''' <summary>
    ''' Appends a time-stamped line to FicheroLogNoProcesados regardless of TraceLevel, with no
    ''' category filtering and without the match name. It shares file number 1 with the other
    ''' writers and swallows every error, so a failed write leaves no sign.
    ''' </summary>
    Public Sub WriteLogNoProcesados(ByVal Texto As String)

        Dim fecha
        Try
            fecha = TimeOfDay

            If Not My.Computer.FileSystem.DirectoryExists((DiscoBases & "\drasara\log")) Then
                MkDir(DiscoBases & "\drasara\log")
            End If
            FileOpen(1, FicheroLogNoProcesados, OpenMode.Append)
            PrintLine(1, Trim(fecha) & ": " & Texto)
            FileClose(1)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the colour rows of one kit, for team lCodEq and kit number iCEquipacion, and splits
    ''' them by garment code. CodPrenda 1 gives the return value, 2 goes to lEp and 3 to lEr, and
    ''' any other code is ignored. All three outputs start at 0, so a garment without a row stays 0,
    ''' and when two rows share a code the last one read wins. There is no Try, so a query error
    ''' reaches the caller with lEp and lEr possibly half filled.
    ''' </summary>
    Public Function GetColoresEquipacion(ByVal bdTmp As DAO.Database, ByVal lCodEq As Integer, ByVal iCEquipacion As Short, ByRef lEp As Integer, ByRef lEr As Integer) As Integer

        'Devuelve el equipo de la camiseta
        '==================================================
        Dim Rs As DAO.Recordset
        Dim sql As String
        Dim sCodPrenda As String
        Dim lCodCamiseta As Integer


        lCodCamiseta = 0
        lEp = 0
        lEr = 0


        sql = "SELECT CodColor, CodPrenda FROM Equipaciones WHERE NidEquipo = " & Trim(lCodEq) & " AND IdEquipacion = " & Trim(iCEquipacion)
        Rs = bdTmp.OpenRecordset(sql)
        While Not Rs.EOF
            ' Trim returns a string while the Case values are numbers, so VB converts the text to
            ' a number for each comparison; text that is not numeric raises a conversion error
            ' instead of falling through to no Case.
            sCodPrenda = Trim(Rs.Fields("CodPrenda").Value)
            Select Case sCodPrenda
                Case 1
                    lCodCamiseta = Rs.Fields("CodColor").Value
                Case 2
                    lEp = Rs.Fields("CodColor").Value
                Case 3
                    lEr = Rs.Fields("CodColor").Value

            End Select
            Rs.MoveNext()


        End While
        Rs.Close()
        Return lCodCamiseta


    End Function

    ''' <summary>
    ''' Looks up the kit number stored for a team as the Equipacion parameter in
    ''' EquiposConfiguracion. It falls back to 1 both when no row exists and when anything fails,
    ''' and only the first matching row counts. Errors go to the match log FicheroLog with category
    ''' 1, so they show even at TraceLevel 0, and are not passed on to the caller.
    ''' </summary>
    Public Function GetEquipacionFromGS(ByVal FicheroLog As String, ByVal bdTmp As DAO.Database, ByVal lCodEq As Integer) As Integer

        'Devuelve el equipo de la camiseta
        '==================================================
        Dim Rs As DAO.Recordset
        Dim sql As String
        Dim iCodCamiseta As Integer

        Try
            sql = "SELECT Valor FROM EquiposConfiguracion WHERE CodEquipo = " & Trim(lCodEq) & " AND Parametro ='Equipacion'"
            Rs = bdTmp.OpenRecordset(sql)
            If Not Rs.EOF Then
                iCodCamiseta = Rs.Fields("Valor").Value

            Else
                iCodCamiseta = 1
            End If
            Rs.Close()
            Return iCodCamiseta

        Catch ex As Exception
            WriteLogPartido(FicheroLog, "Error: GetEquipacionFromGS, " & ex.ToString, 1)
            Return 1
        End Try


    End Function


    ''' <summary>
    ''' Registers a match in the competition base Partidos#####.Mdb under DiscoBases, inserting a
    ''' BasesDeDatos row or updating the one that already matches. The five-digit name comes from
    ''' lIdCom, so competition 42 opens Partidos00042.Mdb. rsCal must be positioned on the calendar
    ''' row and expose CodFase, Jornada, nbLoc, nbVis, nbCompe, Fecha and Grupo. Nothing is caught,
    ''' so a missing file or field raises to the caller.
    ''' </summary>
    Public Sub DarDeAltaPartidoEnBasePartidosMySql(ByVal lIdCom As Integer, ByVal rsCal As ADODB.Recordset, ByVal szbase As String)
        Dim sql As String
        Dim Rs As DAO.Recordset

        Dim bdComp As DAO.Database
        Dim DaoComp As DaoBase
        Dim sNbBase As String

        sNbBase = DiscoBases & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lIdCom) & ".Mdb"
        DaoComp = New DaoBase
        bdComp = DaoComp.OpenDatabase(sNbBase)

        ' The lookup key is phase, round and both team names. When CodFase is 0 the calendar round
        ' is matched against Jornada, otherwise against JornadaFase, the same split used below
        ' when the row is written, so a second call finds the row the first one wrote. Apostrophes
        ' in team names are doubled so the Access SQL text stays valid.
        If rsCal.Fields("CodFase").Value = 0 Then
            sql = "SELECT * FROM BasesDeDatos WHERE CodFase = " & Trim(rsCal.Fields("CodFase").Value) & " AND Jornada = " & Trim(rsCal.Fields("Jornada").Value) & " AND EquipoLocal = '" & Replace(Trim(rsCal.Fields("nbLoc").Value), "'", "''") & "' AND EquipoVisitante ='" & Replace(Trim(rsCal.Fields("nbVis").Value), "'", "''") & "'"
        Else
            sql = "SELECT * FROM BasesDeDatos WHERE CodFase = " & Trim(rsCal.Fields("CodFase").Value) & " AND JornadaFase = " & Trim(rsCal.Fields("Jornada").Value) & " AND EquipoLocal = '" & Replace(Trim(rsCal.Fields("nbLoc").Value), "'", "''") & "' AND EquipoVisitante ='" & Replace(Trim(rsCal.Fields("nbVis").Value), "'", "''") & "'"
        End If

        ' An empty result means the match is new and gets AddNew; otherwise only the first
        ' matching row is edited, and every field below overwrites what it held.
        Rs = bdComp.OpenRecordset(sql)
        If Rs.EOF Then
            Rs.AddNew()
        Else
            Rs.Edit()
        End If

        Rs.Fields("Descripcion").Value = Trim(rsCal.Fields("nbCompe").Value)

        If rsCal.Fields("CodFase").Value = 0 Then
            Rs.Fields("Jornada").Value = rsCal.Fields("Jornada").Value
            Rs.Fields("JornadaFase").Value = 0
        Else
            Rs.Fields("Jornada").Value = 0
            Rs.Fields("JornadaFase").Value = rsCal.Fields("Jornada").Value
        End If

        Rs.Fields("CodFase").Value = rsCal.Fields("CodFase").Value
        Rs.Fields("CodEliminatoria").Value = 0
        Rs.Fields("Nombre").Value = szbase
        Rs.Fields("Documentador1").Value = "Importado Elvitra"
        Rs.Fields("Documentador2").Value = "Importado Elvitra"
        ' Imported matches always use documenter ID 99 with the text "Importado Elvitra".
        Rs.Fields("NidDocumentador1").Value = 99
        Rs.Fields("NidDocumentador2").Value = 99
        Rs.Fields("EquipoLocal").Value = Trim(rsCal.Fields("nbLoc").Value)
        Rs.Fields("EquipoVisitante").Value = Trim(rsCal.Fields("nbVis").Value)
        ' Fecha is read as compact text and rebuilt with Mid: characters 1-4, 5-6 and 7-8 become
        ' YYYY/MM/DD. The text must therefore hold at least eight characters in that order;
        ' shorter text gives short or empty parts rather than an error.
        Rs.Fields("Fecha").Value = Mid(Trim(rsCal.Fields("Fecha").Value), 1, 4) & "/" & Mid(Trim(rsCal.Fields("Fecha").Value), 5, 2) & "/" & Mid(Trim(rsCal.Fields("Fecha").Value), 7, 2)
        ' FechaDocumentacion is the local date of the import in the same YYYY/MM/DD layout, zero
        ' padded by the format strings, so month 3 is written as 03.
        Rs.Fields("FechaDocumentacion").Value = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        ' Grupo is stored as a single space when the calendar value is null or blank, so this path
        ' never writes an empty string or null to that column. Other values are stored trimmed.
        If Not IsDBNull(rsCal.Fields("Grupo").Value) Then
            If Trim(rsCal.Fields("Grupo").Value) = "" Then
                Rs.Fields("Grupo").Value = " "
            Else
                Rs.Fields("Grupo").Value = Trim(rsCal.Fields("Grupo").Value)
            End If
        Else
            Rs.Fields("Grupo").Value = " "
        End If


        'Guardar el partido localizado
        Rs.Update()
        Rs.Close()
        DaoComp.CloseDatabase(bdComp)
        DaoComp = Nothing

    End Sub
    ''' <summary>
    ''' Appends exactly two rows to Equipos, CodLV 1 for the home side and CodLV 2 for the visitors.
    ''' Team ids and names come from the first DatosGenerales row, and the ids passed in are stored
    ''' as idElvitra. Each new row is first passed to InicializarRecordset before its fields are
    ''' set. Existing rows are not removed, so calling this twice on the same base leaves four rows.
    ''' Any error is logged with category 1 and not passed on.
    ''' </summary>
    Sub InicializarTablaEquipos(ByVal bdTmp As DAO.Database, ByVal idLocalElvitra As Integer, ByVal idVisitanteElvitra As Integer)


        Try
            Dim Rs As DAO.Recordset
            Dim sql As String
            Dim Rs1 As DAO.Recordset
            Dim iVez As Integer

            sql = "SELECT * FROM Equipos"
            Rs = bdTmp.OpenRecordset(sql)

            sql = "SELECT * FROM DatosGenerales"
            Rs1 = bdTmp.OpenRecordset(sql)

            If Not Rs1.EOF Then

            End If

            '*******************************
            'Inicializar la tabla de equipos
            '*******************************
            For iVez = 0 To 1  ' 0-> Local, 1->Visitante
                Rs.AddNew()
                InicializarRecordset(Rs)
                Rs.Fields("CodLV").Value = iVez + 1
                If iVez = 0 Then
                    Rs.Fields("Nombre").Value = "Local"
                    ' When DatosGenerales is empty this read throws after AddNew but before
                    ' Update, so the pending row is discarded and only the log records the
                    ' failure.
                    Rs.Fields("NIDEquipo").Value = Rs1.Fields("CodLocal").Value
                    Rs.Fields("NombreEquipo").Value = Trim(Rs1.Fields("EquipoLocal").Value)
                    Rs.Fields("idElvitra").Value = idLocalElvitra
                Else
                    Rs.Fields("Nombre").Value = "Visitante"
                    Rs.Fields("NIDEquipo").Value = Rs1.Fields("CodVisitante").Value
                    Rs.Fields("NombreEquipo").Value = Trim(Rs1.Fields("EquipoVisitante").Value)
                    Rs.Fields("idElvitra").Value = idVisitanteElvitra
                End If
                Rs.Fields("AliC").Value = 2 'Campograma sin terminar (Posible que termine a través de la acumulacion de datos)
                Rs.Update()
            Next


            Rs1.Close()
            Rs.Close()

        Catch ex As Exception

            WriteLog("Error, InicializarTablaEquipos: " & PartidoActivo & ": " & ex.ToString, 1)

        End Try


    End Sub

    ''' <summary>
    ''' Returns the trimmed NombreCorto of team lCodEq from the working base, or an empty string
    ''' when the team is missing. On an error it also returns an empty string, but logs with
    ''' category 1 and sends a mail through EnviarcorreoElvitraEs, so callers cannot tell a missing
    ''' team from a failed query by the result alone.
    ''' </summary>
    Function GetNombreCorto(ByVal bdTmp As DAO.Database, ByVal lCodEq As Integer) As String
        Dim Rs As DAO.Recordset
        Dim sql As String

        Try
            GetNombreCorto = ""
            sql = "SELECT NombreCorto FROM Equipos WHERE Codigo = " & Trim(lCodEq)
            Rs = bdTmp.OpenRecordset(sql)
            If Not Rs.EOF Then
                GetNombreCorto = Trim(Rs.Fields("NombreCorto").Value)
            End If
            Rs.Close()

        Catch ex As Exception
            WriteLog("Error, GetNombreCorto: " & PartidoActivo & ": " & ex.ToString, 1)
            'Enviar correo de error.
            GetNombreCorto = ""
            EnviarcorreoElvitraEs("", "ERROR Importando partido: " & PartidoActivo, "Error en GetNombreCorto = "" " & vbCrLf & ex.ToString)
        End Try


    End Function

    ''' <summary>
    ''' Reads TipoCompeticion from the first row of Descripcion. The result is 0 for an empty table
    ''' and also after an error, which is logged with category 1 and mailed.
    ''' </summary>
    Function GetTipoCompeticion(ByVal bdTmp As DAO.Database) As Short


        Dim Rs As DAO.Recordset
        Dim sql As String


        sql = "SELECT TipoCompeticion FROM Descripcion"
        Try
            Rs = bdTmp.OpenRecordset(sql)
            GetTipoCompeticion = 0
            If Not Rs.EOF Then
                GetTipoCompeticion = Rs.Fields("TipoCompeticion").Value
            End If
            Rs.Close()

        Catch ex As Exception
            WriteLog("Error, Error en GetTipoCompeticion: " & PartidoActivo & ": " & ex.ToString, 1)
            GetTipoCompeticion = 0
            EnviarcorreoElvitraEs("", "ERROR Importando partido: " & PartidoActivo, "Error en GetTipoCompeticion " & vbCrLf & ex.ToString)
        End Try



    End Function

    ''' <summary>
    ''' Returns the coach id of team lCodEqGs and passes the coach name out through sNbEntr. A
    ''' missing team gives 0 with the name "Desconocido". An error gives 0 with an empty name plus a
    ''' log line and a mail, so the name is the only way to tell the two cases apart.
    ''' </summary>
    Function GetEntrenador(ByVal bdComp As DAO.Database, ByVal lCodEqGs As Integer, ByRef sNbEntr As String) As Integer
        'OBTIENE EL NID DEL ENTRENADOR DE UN EQUIPO
        '==========================================

        Dim Rs As DAO.Recordset
        Dim sql As String

        Try
            sql = "SELECT  Nid_Entrenador, Entrenador FROM Equipos WHERE Codigo = " & Trim(lCodEqGs)
            Rs = bdComp.OpenRecordset(sql)
            If Not Rs.EOF Then
                sNbEntr = Trim(Rs.Fields("Entrenador").Value)
                GetEntrenador = Rs.Fields("Nid_Entrenador").Value
            Else
                sNbEntr = "Desconocido"
                GetEntrenador = 0
            End If
            Rs.Close()

        Catch ex As Exception
            WriteLog("Error, Error en GetEntrenador: " & PartidoActivo & ": " & ex.ToString, 1)
            sNbEntr = ""
            GetEntrenador = 0
            EnviarcorreoElvitraEs("", "ERROR Importando partido: " & PartidoActivo, "Error en GetEntrenador" & vbCrLf & ". No se puede obtener el entrenador de algún equipo. Se generan los XMl pero hay problemas en alguna base de datos (c:\drasara\basesdatos\drasara.mdb. Err: " & ex.ToString)

        End Try

    End Function

    ''' <summary>
    ''' Returns the Capacidad of stadium lIdSt, or 0 when the stadium is missing or the query fails.
    ''' Failures are logged with category 1 and mailed, so 0 alone does not say which case happened.
    ''' </summary>
    Function GetCapacidadEstadio(ByVal bdComp As DAO.Database, ByVal lIdSt As Integer) As Integer
        'OBTIEBE LA CAPACIDAD DEL ESTADIO
        '=================================
        Dim Rs As DAO.Recordset
        Dim sql As String

        Try
            sql = "SELECT Capacidad FROM Estadios WHERE Nid_Estadio = " & Trim(lIdSt)
            Rs = bdComp.OpenRecordset(sql)
            If Not Rs.EOF Then
                GetCapacidadEstadio = Rs.Fields("Capacidad").Value
            Else
                GetCapacidadEstadio = 0
            End If
            Rs.Close()

        Catch ex As Exception
            WriteLog("Error, Error en GetCapacidadEstadio: " & PartidoActivo & ": " & ex.ToString, 1)
            GetCapacidadEstadio = 0
            'Enviar Correo con el error
            EnviarcorreoElvitraEs("", "ERROR Importando partido: " & PartidoActivo, "GetCapacidadEstadio" & vbCrLf & ex.ToString)

        End Try


    End Function

    ''' <summary>
    ''' Runs a fixed series of checks and repairs over the working base and returns the code kept in
    ''' Result. Result starts at 0, and an incomplete or empty lineup sets it to 2. A deleted move
    ''' raises it to 1 only while it is below 2, so it never lowers a 2 or 3. A move that cannot be
    ''' deleted, an invalid CodEq or a negative TiempoDuracion sets it to 3. With no problem found
    ''' the function returns 0. Every problem is logged through WriteLogPartido and appended to
    ''' ErrorString, which is cleared first.
    ''' </summary>
    Function CheckAcciones(ByVal bdTmp As DAO.Database, ByRef ErrorString As String, ByVal FicheroLog As String) As Short

        'Devuelve un 0 si se eliminan acciones y se ha comido la jugada.
        '1 Si se eliminan acciones pero se ha mantenido la jugada
        '2 No se ha comido ninguna Acción
        '3 No se ha comido ninguna Acción, pero se produce algún error que afecta a la precisión del partido.
        '__________________________________________________________________________________
        Dim sql As String
        Dim Rs As DAO.Recordset
        Dim Rs1 As DAO.Recordset
        Dim sMensajeError As String
        Dim sDireccion As String
        Dim Zp As Short
        Dim Cc As Short
        Dim iCodEqLanz As Short
        Dim iCodEqRecep As Short

        Dim iTAcciones As Short
        Dim sNombreTab As String
        Dim iNorden As Short
        Dim iMotivoRemate As Short
        Dim iLV As Short
        Dim iDor As Short
        Dim iCopia As Short

        Dim lId As Integer
        Dim iIDir As Short

        Dim iCodResultado As Short
        Dim sCodigo1 As String
        Dim iPos As Short

        Dim iIDJugada As Short
        Dim Result As Short

        Dim sAnswer As String
        Dim iA1 As Short
        Dim ErrorACorregir As Short
        Dim iCadena As Short


        ErrorString = ""
        Result = 0

        ' An empty Acciones table only produces a category 2 warning; it changes neither Result
        ' nor ErrorString.
        sql = "SELECT Dor, IDJugada, ID FROM Acciones"
        Rs = bdTmp.OpenRecordset(sql)
        If Rs.EOF Then
            WriteLogPartido(FicheroLog, "Warning: CheckAcciones, Acciones Table empty", 2)
        End If
        Rs.Close()


        '************************************
        'Chequear que los equipos están todos
        sql = "SELECT  * FROM Alineacion WHERE CodLV = 1"
        Rs = bdTmp.OpenRecordset(sql)
        If Rs.EOF = False Then
            ' A DAO recordset only reports its full RecordCount after MoveLast, so the cursor goes
            ' to the end before the count is compared with 11. For example, 10 home players give a
            ' count of 10, which logs the lineup as incomplete and sets Result to 2.
            Rs.MoveLast()
            If Rs.RecordCount < 11 Then
                WriteLogPartido(FicheroLog, "CheckAcciones, Local Team lineup not complete", 1)
                ErrorString &= "CheckAcciones, Local Team lineup not complete" & vbCrLf
                Result = 2
            End If
        Else
            WriteLogPartido(FicheroLog, "CheckAcciones, Local Team lineup empty", 1)
            ErrorString &= "CheckAcciones, Home team lineup empty" & vbCrLf
            Result = 2
        End If
        Rs.Close()

        ' The away lineup gets the same check with CodLV 2. Both checks only set Result to 2, so
        ' two incomplete lineups return the same code as one.
        sql = "SELECT  * FROM Alineacion WHERE CodLV = 2"
        Rs = bdTmp.OpenRecordset(sql)
        If Rs.EOF = False Then
            Rs.MoveLast()
            If Rs.RecordCount < 11 Then
                WriteLogPartido(FicheroLog, "CheckAcciones, Away Team lineup not complete", 1)
                ErrorString &= "CheckAcciones, Away Team lineup not complete" & vbCrLf
                Result = 2
            End If
        Else
            WriteLogPartido(FicheroLog, "CheckAcciones, Away Team lineup empty", 1)
            ErrorString &= "CheckAcciones, Away team lineup empty" & vbCrLf
            Result = 2
        End If
        Rs.Close()
        '*******************************
        'Comprobar dorsales duplicados
        '******************************
        Dim szMensaje As String

        ' Duplicate shirt numbers are looked for per side: GROUP BY Dorsal gives one row per
        ' number, with its count in Fields(1). Each number used more than once triggers a second
        ' query listing the players involved, and one mail per number and side. These findings are
        ' only mailed; they change neither Result nor ErrorString.
        For iCodEqLanz = 1 To 2
            sql = "SELECT Dorsal, count(*) FROM Alineacion WHERE CodLV = " & Trim(iCodEqLanz) & " GROUP BY Dorsal"
            Rs = bdTmp.OpenRecordset(sql)
            While Not Rs.EOF
                If Rs.Fields(1).Value > 1 Then
                    sql = "SELECT Jugador, Dorsal, NombreEquipo, NIDJugador, idElvitra FROM Alineacion WHERE Dorsal = " & Trim(Rs.Fields("Dorsal").Value) & " AND CodLV = " & Trim(iCodEqLanz)
                    Rs1 = bdTmp.OpenRecordset(sql)
                    szMensaje = "Dorsal duplicado:"
                    While Not Rs1.EOF
                        szMensaje &= vbCrLf
                        szMensaje &= "Dorsal: " & Trim(Rs1.Fields("Dorsal").Value) & " Equipo: " & Trim(Rs1.Fields("NombreEquipo").Value) & ", IDElvitra: " & Trim(Rs1.Fields("idElvitra").Value)
                        Rs1.MoveNext()
                    End While
                    Rs1.Close()
                    szMensaje &= vbCrLf
                    szMensaje &= "Corrigelo porque puede estar dando lugar a una mala identificación de jugadores."
                    EnviarcorreoElvitraEs("", "Error importando partidos, Dorsal duplicado. " & PartidoActivo, szMensaje)
                End If
                Rs.MoveNext()

            End While
            Rs.Close()
        Next

        ' An empty JugadasFlow table is only a warning, like an empty Acciones table.
        sql = "SELECT  * FROM JugadasFlow"
        Rs = bdTmp.OpenRecordset(sql)
        If Rs.EOF Then
            WriteLogPartido(FicheroLog, "Warning: CheckAcciones, JugadasFlow Table empty", 2)
        End If
        Rs.Close()


        '************************************************************************
        ' Comprobar que todos los dorsales de acciones están correctos
        '************************************************************************

        sql = "SELECT Dor, IDJugada, ID FROM Acciones WHERE Dor < 1"
        ' Actions with a shirt number below 1 cause their whole move to be deleted. The snapshot
        ' is a fixed copy of the selected rows, so deleting Acciones rows through BorrarJugada
        ' while walking it does not disturb this cursor. When several bad actions share a move,
        ' later calls find nothing left to delete and still report success.
        Rs = bdTmp.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenSnapshot)


        While Not Rs.EOF
            WriteLogPartido(FicheroLog, "ERROR: CheckAcciones, Back Number no valid, IDJugada = " & Trim(Rs.Fields("IDJugada").Value) & ", ID: " & Trim(Rs.Fields("ID").Value) & ", Dor: " & Trim(Trim(Rs.Fields("Dor").Value)), 1)
            ErrorString &= "ERROR: CheckAcciones, Back Number no valid, IDJugada = " & Trim(Rs.Fields("IDJugada").Value) & ", ID: " & Trim(Rs.Fields("ID").Value) & ", Dor: " & Trim(Trim(Rs.Fields("Dor").Value)) & vbCrLf

            ' IDJugada and Dor are copied into locals before the delete so the log line after it
            ' can still name them.
            iIDJugada = Rs.Fields("IDJugada").Value
            iDor = Rs.Fields("Dor").Value

            ' BorrarJugada refuses moves whose JugadasFlow Resultado is 57 or 64 and returns False
            ' on any error. Either case forces Result to 3, since the bad action then stays in the
            ' base.
            If BorrarJugada(FicheroLog, bdTmp, Rs.Fields("IDjugada").Value) Then
                WriteLogPartido(FicheroLog, "Info.: CheckAcciones, The move (ID: " & Trim(iIDJugada) & ") has been deleted because it has an invalid Back Number (Dor = " & Trim(iDor) & ")", 1)
                If Result < 2 Then Result = 1
            Else
                Result = 3
            End If

            Rs.MoveNext()
        End While
        Rs.Close()

        '************************************************************************
        ' Comprobar que todos los códigos de equipo de acciones están correctos
        '************************************************************************

        sql = "SELECT CodEq, IDJugada, ID FROM Acciones WHERE CodEq < 1 OR CodEq > 2"
        ' Team codes outside 1 and 2 are only reported; the rows are kept and Result becomes 3.
        Rs = bdTmp.OpenRecordset(sql)


        While Not Rs.EOF
            WriteLogPartido(FicheroLog, "CheckAcciones, Back Team id, CodEq no valid, IDJugada = " & Trim(Rs.Fields("IDjugada").Value) & ", ID: " & Trim(Rs.Fields("ID").Value) & ", Dor: " & Trim(Trim(Rs.Fields("CodEq").Value)), 1)
            ErrorString &= "CheckAcciones, Team id, CodEq no valid, IDJugada = " & Trim(Rs.Fields("IDjugada").Value) & ", ID: " & Trim(Rs.Fields("ID").Value) & ", Dor: " & Trim(Trim(Rs.Fields("CodEq").Value)) & vbCrLf
            Result = 3
            Rs.MoveNext()
        End While
        Rs.Close()
        '**********************************************
        'Chequear la duracion de la jugada (Tiempo de duracion positivo
        '*********************************************
        sql = "SELECT ID, TiempoDuracion, NAcciones FROM JugadasFlow WHERE TiempoDuracion < 0"
        ' A negative TiempoDuracion in JugadasFlow is reported and sets Result to 3, but the value
        ' is left as it is, so sums of TiempoDuracion such as those in ActualizaNJugadasPosesiones
        ' still include it.
        Rs = bdTmp.OpenRecordset(sql)


        While Not Rs.EOF
            WriteLogPartido(FicheroLog, "Error, JugadasFlow:TiempoDuracion < 0, ID = " & Trim(Rs.Fields("ID").Value) & ", TiempoDuracion: " & Trim(Rs.Fields("TiempoDuracion").Value) & ", NAcciones: " & Trim(Trim(Rs.Fields("NAcciones").Value)), 1)
            ErrorString &= "Error, JugadasFlow:TiempoDuracion < 0, ID = " & Trim(Rs.Fields("ID").Value) & ", TiempoDuracion: " & Trim(Rs.Fields("TiempoDuracion").Value) & ", NAcciones: " & Trim(Rs.Fields("NAcciones").Value) & vbCrLf
            Result = 3
            Rs.MoveNext()
        End While
        Rs.Close()
        '*********************************************
        'Chequear que no hay primeras acciones incorrectas
        '*************************************************

        sql = "SELECT * FROM Acciones WHERE NOrden = 0 AND (A1 = 1 OR A1= 8 OR A1 = 10 OR A1 = 11 OR A1 = 12)"
        ' A move whose first action, the one with NOrden 0, has A1 equal to 1, 8, 10, 11 or 12 is
        ' handled like one with a bad shirt number. The full action row is logged, and the move is
        ' removed through BorrarJugada with the same effect on Result.
        Rs = bdTmp.OpenRecordset(sql)

        While Not Rs.EOF
            sAnswer = "Error, Acciones: Impossible move, A1 field incompatible with NOrden = 0, first action in the move." & vbCrLf
            sAnswer &= "           ID =       " & Trim(Rs.Fields("ID").Value) & vbCrLf
            sAnswer &= "           IDJugada = " & Trim(Rs.Fields("IDJugada").Value) & vbCrLf
            sAnswer &= "           NOrden =   " & Trim(Rs.Fields("NOrden").Value) & vbCrLf
            sAnswer &= "           CodEq =    " & Trim(Rs.Fields("CodEq").Value) & vbCrLf
            sAnswer &= "           Dor =      " & Trim(Rs.Fields("Dor").Value) & vbCrLf
            sAnswer &= "           Acc =      " & Trim(Rs.Fields("Acc").Value) & vbCrLf
            sAnswer &= "           Res =      " & Trim(Rs.Fields("Res").Value) & vbCrLf
            sAnswer &= "           Zp =       " & Trim(Rs.Fields("Zp").Value) & vbCrLf
            sAnswer &= "           A1 =       " & Trim(Rs.Fields("A1").Value) & vbCrLf

            WriteLogPartido(FicheroLog, sAnswer, 1)
            ErrorString &= sAnswer

            CheckAcciones = 0

            iIDJugada = Rs.Fields("IDJugada").Value
            iDor = Rs.Fields("Dor").Value

            If BorrarJugada(FicheroLog, bdTmp, Rs.Fields("IDjugada").Value) Then
                WriteLogPartido(FicheroLog, "Info.: CheckAcciones, The move (ID: " & Trim(iIDJugada) & ") has been deleted because it has an invalid Back Number (Dor = " & Trim(iDor) & ")", 1)
                If Result < 2 Then Result = 1
            Else
                Result = 3
            End If

            Rs.MoveNext()
        End While
        Rs.Close()

        '*********************************************************
        'Chequear que no hay Zp a -1 en tiros a puerta
        '*********************************************************

        sql = "SELECT * FROM Acciones WHERE Acc = 18 AND  Res = 51"
        ' Every action with Acc 18 and Res 51 gets Zp set to 0, whatever it held before. The
        ' message is built after the change, so the logged Zp already shows 0 rather than the
        ' original. These repairs are logged with category 2, so they are dropped at TraceLevel 0,
        ' and they do not change Result.
        Rs = bdTmp.OpenRecordset(sql)


        While Not Rs.EOF
            Rs.Edit()
            Rs.Fields("Zp").Value = 0
            sAnswer = "Warning. Shot modifyed, set to 0, Zp incorrect." & vbCrLf
            sAnswer &= "           ID =       " & Trim(Rs.Fields("ID").Value) & vbCrLf
            sAnswer &= "           IDJugada = " & Trim(Rs.Fields("IDJugada").Value) & vbCrLf
            sAnswer &= "           NOrden =   " & Trim(Rs.Fields("NOrden").Value) & vbCrLf
            sAnswer &= "           CodEq =    " & Trim(Rs.Fields("CodEq").Value) & vbCrLf
            sAnswer &= "           Dor =      " & Trim(Rs.Fields("Dor").Value) & vbCrLf
            sAnswer &= "           Acc =      " & Trim(Rs.Fields("Acc").Value) & vbCrLf
            sAnswer &= "           Res =      " & Trim(Rs.Fields("Res").Value) & vbCrLf
            sAnswer &= "           Zp =       " & Trim(Rs.Fields("Zp").Value) & vbCrLf
            sAnswer &= "           A1 =       " & Trim(Rs.Fields("A1").Value) & vbCrLf
            WriteLogPartido(FicheroLog, sAnswer, 2)

            Rs.Update()
            Rs.MoveNext()
        End While
        Rs.Close()

        ' Actions with Acc 18, Res 53 or 54 and a negative Zp get Zp 14. As above, the logged Zp
        ' is the value after the change, and the repair leaves Result alone.
        sql = "SELECT * FROM Acciones WHERE Acc = 18 AND ZP < 0 AND (Res = 53 or Res = 54)"
        Rs = bdTmp.OpenRecordset(sql)


        While Not Rs.EOF
            Rs.Edit()
            Rs.Fields("Zp").Value = 14
            sAnswer = "Warning. Shot modifyed, Zp = -1 incorrect, changed to 14" & vbCrLf
            sAnswer &= "           ID =       " & Trim(Rs.Fields("ID").Value) & vbCrLf
            sAnswer &= "           IDJugada = " & Trim(Rs.Fields("IDJugada").Value) & vbCrLf
            sAnswer &= "           NOrden =   " & Trim(Rs.Fields("NOrden").Value) & vbCrLf
            sAnswer &= "           CodEq =    " & Trim(Rs.Fields("CodEq").Value) & vbCrLf
            sAnswer &= "           Dor =      " & Trim(Rs.Fields("Dor").Value) & vbCrLf
            sAnswer &= "           Acc =      " & Trim(Rs.Fields("Acc").Value) & vbCrLf
            sAnswer &= "           Res =      " & Trim(Rs.Fields("Res").Value) & vbCrLf
            sAnswer &= "           Zp =       " & Trim(Rs.Fields("Zp").Value) & vbCrLf
            sAnswer &= "           A1 =       " & Trim(Rs.Fields("A1").Value) & vbCrLf
            WriteLogPartido(FicheroLog, sAnswer, 2)

            Rs.Update()
            Rs.MoveNext()
        End While
        Rs.Close()


        '**********************************************
        ' CHEQUEAR  QUE EL RY DEL REMATE COINCIDE CON EL CY
        ' EN CASO DE POSTE QUE PUEDE SER UN REMATE Y UN PASE
        '**********************************************

        sql = "SELECT Cy, Ry FROM Acciones WHERE Res = 60 or Res = 61 OR Res = 62 or Res = 63"
        ' For every action whose Res is 60, 61, 62 or 63, Ry is overwritten with Cy. This happens
        ' unconditionally, without logging and without touching Result.
        Rs = bdTmp.OpenRecordset(sql)
        While Not Rs.EOF
            Rs.Edit()
            Rs.Fields("Ry").Value = Rs.Fields("Cy").Value
            Rs.Update()
            Rs.MoveNext()
        End While
        Rs.Close()


        ' The return value is fixed here. The steps after it change data but cannot change the
        ' code returned, and an error in the shot-origin pass below reaches the caller, because
        ' this function has no Try.
        CheckAcciones = Result

        ' Directions are fixed only now, after invalid moves have been deleted, so removed moves
        ' are not visited. This also runs before the shot-origin pass, which therefore reads rows
        ' that already carry the new RDir values.
        Call ArreglarDireccionAcciones(bdTmp)


        '************************************************************************
        ' Comprobar que los origenes del remate siguen estando bien
        '************************************************************************
        Dim iDir As Short

        ' Recomputes A1 for every action with Acc 18 whose A1 is not 3. For each one, all actions
        ' of its move are loaded in NOrden order into sJugada, which is declared outside this
        ' procedure and is therefore shared state. GetOrigenRemate then supplies the new A1 from
        ' the shot's NOrden and IDJugada.
        sql = "SELECT * FROM Acciones WHERE Acc = " & Trim(18) & " AND A1 <> 3"
        Rs = bdTmp.OpenRecordset(sql)
        While Not Rs.EOF
            sql = "SELECT * FROM Acciones WHERE IDJugada = " & Trim(Rs.Fields("IDJugada").Value) & " ORDER BY NOrden"
            Rs1 = bdTmp.OpenRecordset(sql)
            If Not Rs1.EOF Then
                ' MoveLast makes RecordCount exact so the array can be sized, and MoveFirst
                ' returns to the start for copying. A move with five actions gives indices 0 to 4,
                ' each index matching the position in NOrden order.
                Rs1.MoveLast()

                ReDim sJugada(0 To Rs1.RecordCount - 1)
                Rs1.MoveFirst()
                iCadena = 0
                While Not Rs1.EOF
                    sJugada(iCadena).iA1 = Rs1.Fields("A1").Value
                    sJugada(iCadena).iA2 = Rs1.Fields("A2").Value

                    sJugada(iCadena).iAcc = Rs1.Fields("Acc").Value
                    sJugada(iCadena).iCc = Rs1.Fields("Cc").Value

                    sJugada(iCadena).iCodEq = Rs1.Fields("CodEq").Value
                    sJugada(iCadena).iCX = Rs1.Fields("CX").Value
                    sJugada(iCadena).iCY = Rs1.Fields("CY").Value
                    sJugada(iCadena).iDir = Rs1.Fields("Dir").Value
                    sJugada(iCadena).iDor = Rs1.Fields("Dor").Value
                    sJugada(iCadena).iFl = Rs1.Fields("Fl").Value
                    sJugada(iCadena).iPx = Rs1.Fields("Px").Value
                    sJugada(iCadena).iPy = Rs1.Fields("Py").Value
                    sJugada(iCadena).iRd = Rs1.Fields("RDir").Value
                    sJugada(iCadena).iRes = Rs1.Fields("Res").Value
                    sJugada(iCadena).iRx = Rs1.Fields("Rx").Value
                    sJugada(iCadena).iRy = Rs1.Fields("Ry").Value
                    sJugada(iCadena).iUbi = Rs1.Fields("Ubi").Value
                    sJugada(iCadena).iZp = Rs1.Fields("Zp").Value
                    iCadena += 1
                    Rs1.MoveNext()
                End While
                ' The shot row is edited only after GetOrigenRemate returns, so during that call
                ' both the base and sJugada still hold the shot's previous A1.
                iMotivoRemate = GetOrigenRemate(bdTmp, Rs.Fields("NOrden").Value, Rs.Fields("IDJugada").Value)
                Rs.Edit()
                Rs.Fields("A1").Value = iMotivoRemate
                Rs.Update()
                ' ReDim without Preserve resets sJugada to a single empty element, so nothing from
                ' this move is left for the next one.
                ReDim sJugada(0)
            End If
            Rs1.Close()
            Rs.MoveNext()

        End While
        Rs.Close()


    End Function

    ''' <summary>
    ''' Writes one line to the match log FicheroLog and the same event to FicheroLogGeneral. At
    ''' TraceLevel 0 only category 1 is written, and both files get the same text without the match
    ''' name. At any other level every category is written, and the general copy gains
    ''' PartidoActivo. Both files go through file number 1, opened and closed for each line, so the
    ''' number is free again afterwards.
    ''' </summary>
    Sub WriteLogPartido(ByVal FicheroLog As String, ByVal Texto As String, ByVal iCat As Short)

        Dim fecha
        Select Case TraceLevel
            Case 0
                If iCat = 1 Then
                    Try
                        fecha = TimeOfDay

                        If Not My.Computer.FileSystem.DirectoryExists((DiscoBases & "\drasara\log")) Then
                            MkDir(DiscoBases & "\drasara\log")
                        End If

                        FileOpen(1, FicheroLog, OpenMode.Append)
                        PrintLine(1, Trim(fecha) & ": " & Texto)
                        FileClose(1)

                        FileOpen(1, FicheroLogGeneral, OpenMode.Append)
                        PrintLine(1, Trim(fecha) & ": " & Texto)
                        FileClose(1)
                    Catch ex As Exception

                    End Try
                End If
            Case Else
                fecha = TimeOfDay

                ' In this branch the folder check sits outside any Try, so a failure creating it
                ' reaches the caller, unlike the TraceLevel 0 branch where everything is caught.
                If Not My.Computer.FileSystem.DirectoryExists((DiscoBases & "\drasara\log")) Then
                    MkDir(DiscoBases & "\drasara\log")
                End If

                ' A failed write to the match log ends the routine, so the general log misses that
                ' line as well; a failure on the general log alone is ignored.
                Try
                    FileOpen(1, FicheroLog, OpenMode.Append)
                    PrintLine(1, Trim(fecha) & ": " & Texto)
                    FileClose(1)
                Catch ex As Exception
                    Exit Sub
                End Try

                '*****************************
                'Escribimos también en el general con el nombre del partido
                Try
                    FileOpen(1, FicheroLogGeneral, OpenMode.Append)
                    PrintLine(1, Trim(fecha) & ": " & PartidoActivo & ": " & Texto)
                    FileClose(1)
                Catch ex As Exception

                End Try
        End Select


    End Sub

    ''' <summary>
    ''' Turns the minute stored for periods 2 to 4 into a minute counted from the start of that
    ''' period by subtracting fixed offsets: 45 for period 2, 90 for period 3 and 105 for period 4.
    ''' For example, minute 67 in period 2 becomes 22, and minute 97 in period 3 becomes 7. The same
    ''' rule is applied to JugadasFlow, Cambios, Tarjeta and EventoEspecial. Seconds are left alone.
    ''' Running the routine twice subtracts the offset twice, so it must run once per base.
    ''' </summary>
    Sub ArreglarMinutoParte(ByVal bdTmp As DAO.Database)
        '********************************************
        ' Función para arreglar el tema del minuto, 
        ' resta a minutos la duración de las partes
        ' anteriores.
        '*******************************************

        Dim sql As String
        Dim Rs As DAO.Recordset

        sql = "SELECT Minuto, Segundo, Parte FROM JugadasFlow WHERE Parte > 1"
        Rs = bdTmp.OpenRecordset(sql)

        While Not Rs.EOF
            Rs.Edit()
            ' A period above 4 matches no Case; the row is still passed through Edit and Update
            ' and is written back unchanged.
            Select Case Rs.Fields("Parte").Value
                Case 2
                    Rs.Fields("Minuto").Value = Rs.Fields("Minuto").Value - 45
                Case 3
                    Rs.Fields("Minuto").Value = Rs.Fields("Minuto").Value - 90
                Case 4
                    Rs.Fields("Minuto").Value = Rs.Fields("Minuto").Value - 105
            End Select
            Rs.Update()
            Rs.MoveNext()
        End While
        Rs.Close()

        sql = "SELECT MinutoPartido, SegundoPartido, IDParte FROM Cambios WHERE IDParte > 1"
        Rs = bdTmp.OpenRecordset(sql)

        While Not Rs.EOF
            Rs.Edit()
            Select Case Rs.Fields("IDParte").Value
                Case 2
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 45
                Case 3
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 90
                Case 4
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 105
            End Select
            Rs.Update()
            Rs.MoveNext()
        End While
        Rs.Close()

        sql = "SELECT MinutoPartido, SegundoPartido, IDParte FROM Tarjeta WHERE IDParte > 1"
        Rs = bdTmp.OpenRecordset(sql)

        While Not Rs.EOF
            Rs.Edit()
            Select Case Rs.Fields("IDParte").Value
                Case 2
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 45
                Case 3
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 90
                Case 4
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 105
            End Select
            Rs.Update()
            Rs.MoveNext()
        End While
        Rs.Close()

        sql = "SELECT MinutoPartido, SegundoPartido, IDParte FROM EventoEspecial WHERE IDParte > 1"
        Rs = bdTmp.OpenRecordset(sql)

        While Not Rs.EOF
            Rs.Edit()
            Select Case Rs.Fields("IDParte").Value
                Case 2
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 45
                Case 3
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 90
                Case 4
                    Rs.Fields("MinutoPartido").Value = Rs.Fields("MinutoPartido").Value - 105
            End Select
            Rs.Update()
            Rs.MoveNext()
        End While
        Rs.Close()

    End Sub
    ''' <summary>
    ''' Changes the position of one player, found by shirt number iDor and side iCodLV in
    ''' Alineacion, according to CodOperacion. Each operation maps a few CodPuesto values to a new
    ''' code and a letter in Puesto. Every other code, and any CodOperacion other than 1, 2 or 3,
    ''' leaves the row as it was, although Edit and Update still run. A player who is not in the
    ''' lineup is skipped without a message, and with duplicate shirt numbers only the first
    ''' matching row changes.
    ''' </summary>
    Sub ActualizarPuesto(ByVal bdTmp As DAO.Database, ByVal CodOperacion As Short, ByVal iDor As Short, ByVal iCodLV As Short)

        '***********************************************
        'Operaciones
        'Cambia defensa (C) a Central (3), JOKERS
        'Medio (J) a Extremo (2), JOKERS
        'Cambia extremo (E) a Central -> Si existe ya un central construido
        '                             -> Lateral derecho si no existe otro lateral derecho constuido aún
        '                             -> Lateral izquierdo si no existe otro lateral izquierdo constuido aún
        ' Cambia extremo (Y) a Lateral relflejando el original construido aún
        'Cambia Central a Jocker
        'Cambia Jocker a central o lateral relflejando el original construido aún y además añade un central...
        '***************************************************

        Dim sql As String
        Dim Rs As DAO.Recordset

        sql = "SELECT CodPuesto, Puesto FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodLV)
        Rs = bdTmp.OpenRecordset(sql)

        If Not Rs.EOF Then
            Rs.Edit()

            Select Case CodOperacion

                ' Operation 1 turns code 1 into 3 with letter C, and code 2 into 4 with letter K.
                ' The empty Cases keep the other listed codes unchanged, because VB never falls
                ' through to the next Case.
                Case 1

                    Select Case Rs.Fields("CodPuesto").Value

                        Case 1
                            Rs.Fields("CodPuesto").Value = 3
                            Rs.Fields("Puesto").Value = "C"
                        Case 2
                            Rs.Fields("CodPuesto").Value = 4
                            Rs.Fields("Puesto").Value = "K"
                        Case 3
                        Case 4
                        Case 5
                        Case 6
                        Case 7
                        Case 8
                        Case 9
                        Case 10
                        Case 11
                        Case 14

                    End Select
                ' Operation 2 changes only code 10, which becomes 2 with letter J. Codes 1 to 9,
                ' 11 and 14 hit empty Cases and stay as they are.
                Case 2
                    Select Case Rs.Fields("CodPuesto").Value

                        Case 1
                        Case 2
                        Case 3
                        Case 4
                        Case 5
                        Case 6
                        Case 7
                        Case 8
                        Case 9
                        Case 10
                            Rs.Fields("CodPuesto").Value = 2
                            Rs.Fields("Puesto").Value = "J"
                        Case 11
                        Case 14

                    End Select

                Case 3

                    ' Changes made: 1 to 5 "E", 2 to 6 "Y", 3 to 7 "P", 4 to 8 "Q", and 10 to 14
                    ' "M". Codes 5 to 9, 11 and 14 match empty cases and stay as they are, since
                    ' VB does not fall through.
                    Select Case Rs.Fields("CodPuesto").Value

                        Case 1
                            Rs.Fields("CodPuesto").Value = 5
                            Rs.Fields("Puesto").Value = "E"
                        Case 2
                            Rs.Fields("CodPuesto").Value = 6
                            Rs.Fields("Puesto").Value = "Y"
                        Case 3
                            Rs.Fields("CodPuesto").Value = 7
                            Rs.Fields("Puesto").Value = "P"
                        Case 4
                            Rs.Fields("CodPuesto").Value = 8
                            Rs.Fields("Puesto").Value = "Q"
                        Case 5
                        Case 6
                        Case 7
                        Case 8
                        Case 9
                        Case 10
                            Rs.Fields("CodPuesto").Value = 14
                            Rs.Fields("Puesto").Value = "M"
                        Case 11
                        Case 14

                    End Select

            End Select

            Rs.Update()
        End If
        Rs.Close()


    End Sub

    ''' <summary>
    ''' Adds a card to the player with shirt iDor on side iCodlv as a weighted count in Tarjeta:
    ''' colour 1 adds 1 and colour 2 adds 10. For example, two cards of colour 1 followed by one of
    ''' colour 2 leave Tarjeta at 12. The units digit thus counts colour 1 and the tens count colour
    ''' 2, as long as fewer than ten of colour 1 are given. Any other colour, or a player who is not
    ''' found, leaves the table unchanged.
    ''' </summary>
    Sub ActualizarTarjetaEnAlineacion(ByVal bdTmp As DAO.Database, ByVal iCodColor As Short, ByVal iDor As Short, ByVal iCodlv As Short)
        '*******************************************************
        'Esta función actualiza la fila de la tabla Alineacion
        'añade la tarjeta recibida al jugador correspondiente
        '*********************************************************

        Dim sql As String
        Dim Rs As DAO.Recordset

        sql = "SELECT Tarjeta FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodlv)
        Rs = bdTmp.OpenRecordset(sql)

        If Not Rs.EOF Then
            Rs.Edit()

            Select Case iCodColor

                Case 1
                    'Amarilla
                    Rs.Fields("Tarjeta").Value = Rs.Fields("Tarjeta").Value + 1
                Case 2
                    'Roja
                    Rs.Fields("Tarjeta").Value = Rs.Fields("Tarjeta").Value + 10

            End Select

            Rs.Update()
        End If
        Rs.Close()

    End Sub
    ''' <summary>
    ''' Looks up CodPuesto by shirt and side. Only the first matching row counts, which matters when
    ''' a side has duplicated shirt numbers, the case CheckAcciones mails about.
    ''' </summary>
    Function GetPuestoJugador(ByVal bdTmp As DAO.Database, ByVal iDor As Short, ByVal iCodLV As Short) As Short
        'Devuelve el puesto del jugador a partir de la tabla alineacion
        'Si no lo encuentra devuelve medio =11
        '*********************************************************
        Dim sql As String
        Dim Rs As DAO.Recordset

        sql = "SELECT CodPuesto FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodLV)
        Rs = bdTmp.OpenRecordset(sql)

        If Not Rs.EOF Then
            GetPuestoJugador = Rs.Fields("CodPuesto").Value

        Else
            GetPuestoJugador = 11
        End If
        Rs.Close()


    End Function

    ''' <summary>
    ''' Sets NAcciones of each move from its action flagged UltimaAccion = 1. NOrden is zero based,
    ''' so the count is NOrden + 1: a last action with NOrden 4 gives NAcciones 5. Moves without a
    ''' flagged action keep their old value, and if a move has two flagged actions the one read last
    ''' wins. A flagged action whose move is missing from JugadasFlow is only logged.
    ''' </summary>
    Sub RellenarJugadasFlow(ByVal bdTmp As DAO.Database)
        '****************************************
        'Esta función actualiza el número de acciones
        'de cada jugada de la tabla JugadasFlow
        'Si falta algún dato debería desaparecer y hacer que el
        'error se manifieste.
        '***********************************************
        Dim Rs As DAO.Recordset
        Dim Rs1 As DAO.Recordset
        Dim sql As String

        sql = "SELECT NOrden, IDJugada FROM Acciones WHERE UltimaAccion = 1"
        Rs1 = bdTmp.OpenRecordset(sql)

        While Not Rs1.EOF
            sql = "SELECT NAcciones FROM JugadasFlow WHERE ID = " & Trim(Rs1.Fields("IDJugada").Value)
            Rs = bdTmp.OpenRecordset(sql)
            If Not Rs.EOF Then
                Rs.Edit()
                Rs.Fields("NAcciones").Value = Rs1.Fields("NOrden").Value + 1
                Rs.Update()
            Else
                WriteLog("No existe en Jugadas Flow la jugada: " & Trim(Rs1.Fields("IDJugada").Value), 1)
            End If
            Rs.Close()
            Rs1.MoveNext()
        End While

        Rs1.Close()

    End Sub


    ''' <summary>
    ''' Writes iTiempo into TiempoSale of one player and nothing else. Unlike ActualizarTiempo it
    ''' does not recompute Tiempo, so Tiempo keeps its earlier value until another routine updates
    ''' it.
    ''' </summary>
    Sub ActualizarTiempoEnAlineacion(ByVal bdTmp As DAO.Database, ByVal iDor As Short, ByVal iCodlv As Short, ByVal iTiempo As Short)
        '*******************************************************
        'Esta función actualiza la fila de la tabla Alineacion
        'Sólo se pretende que funcione para el jugador que sale del partido en
        'segunda parte.
        '********************************************************
        Dim sql As String
        Dim Rs As DAO.Recordset

        sql = "SELECT TiempoSale FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodlv)
        Rs = bdTmp.OpenRecordset(sql)

        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("TiempoSale").Value = iTiempo
            Rs.Update()
        End If
        Rs.Close()

    End Sub
    ''' <summary>
    ''' Stores a time, counted in seconds from kick-off across all periods, in the Alineacion column
    ''' named by szCol, then recomputes Tiempo as TiempoSale minus TiempoEntra for that player.
    ''' Period lengths come from NSegundos1Parte to NSegundos4Parte in DatosGenerales. iMinuto and
    ''' iSeg are added on top of the earlier periods, so they must be counted from the start of
    ''' iParte.
    ''' </summary>
    Sub ActualizarTiempo(ByVal bdTmp As DAO.Database, ByVal szCol As String, ByVal iParte As Short, ByVal iMinuto As Short, ByVal iSeg As Short, ByVal iDor As Short, ByVal iCodLv As Short)
        '*********************************************
        'Actualiza la tabla alineación en la columna que interese
        ' ininterrumpidamente.
        '********************************************
        Dim sql As String
        Dim Rs As DAO.Recordset
        Dim iSegundos As Short = 0
        Dim iAcumulados As Short

        sql = "SELECT NSegundosTotales, DuracionPartido, NSegundos1Parte, NSegundos2Parte, NSegundos3Parte, NSegundos4Parte FROM DatosGenerales"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Select Case iParte
                Case 1
                    iSegundos = iMinuto * 60 + iSeg
                ' For example, period 2 with NSegundos1Parte 2760, minute 10 and second 30 gives
                ' 2760 + 600 + 30 = 3390 seconds.
                Case 2
                    iSegundos = Rs.Fields("NSegundos1Parte").Value + (iMinuto * 60) + iSeg
                Case 3
                    iSegundos = Rs.Fields("NSegundos1Parte").Value + Rs.Fields("NSegundos2Parte").Value + (iMinuto * 60) + iSeg
                Case 4
                    iSegundos = Rs.Fields("NSegundos1Parte").Value + Rs.Fields("NSegundos2Parte").Value + Rs.Fields("NSegundos3Parte").Value + (iMinuto * 60) + iSeg
                ' A period outside 1 to 4 ignores minute and second and gives the sum of all four
                ' periods, which is the end of the match.
                Case Else
                    iSegundos = Rs.Fields("NSegundos1Parte").Value + Rs.Fields("NSegundos2Parte").Value + Rs.Fields("NSegundos3Parte").Value + Rs.Fields("NSegundos4Parte").Value
            End Select

            ' iAcumulados is that same full sum. If DatosGenerales is empty, both values stay 0.
            ' The results are held in Short, so totals above 32767 seconds raise an overflow.
            iAcumulados = Rs.Fields("NSegundos1Parte").Value + Rs.Fields("NSegundos2Parte").Value + Rs.Fields("NSegundos3Parte").Value + Rs.Fields("NSegundos4Parte").Value
        End If
        Rs.Close()


        sql = "SELECT TiempoEntra, TiempoSale, Tiempo FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodLv)
        Rs = bdTmp.OpenRecordset(sql)

        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields(szCol).Value = iSegundos
            ' Setting TiempoEntra also resets TiempoSale to the end of the match, so a player who
            ' comes on counts as playing to the end. The order of calls therefore matters: for a
            ' player who both comes on and leaves, TiempoEntra must be written before TiempoSale,
            ' or the exit time is overwritten.
            If szCol = "TiempoEntra" Then
                Rs.Fields("TiempoSale").Value = iAcumulados
            End If
            ' For a player entering at 3390 seconds in a match of 5700 seconds, Tiempo becomes
            ' 5700 - 3390 = 2310. A player missing from Alineacion is skipped.
            Rs.Fields("Tiempo").Value = Rs.Fields("TiempoSale").Value - Rs.Fields("TiempoEntra").Value
            Rs.Update()
        End If
        Rs.Close()


    End Sub

    ''' <summary>
    ''' Returns the trimmed Jugador name for NIDJugador lNidGs, or a single space when the player is
    ''' not found. There is no Try, so query errors reach the caller.
    ''' </summary>
    Function GetAliasFromDrasara(ByVal bdInfTmp As DAO.Database, ByVal lNidGs As Integer) As String
        'Devuelve el nombre del jugador de la base de GS, si es que existe
        '*****************************************************************
        Dim Rs As DAO.Recordset
        Dim sql As String
        sql = "SELECT Jugador FROM Jugadores WHERE NIDJugador = " & Trim(lNidGs)
        Rs = bdInfTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            GetAliasFromDrasara = Trim(Rs.Fields("Jugador").Value)
        Else
            GetAliasFromDrasara = " "
        End If
        Rs.Close()

    End Function

    ''' <summary>
    ''' For each film event that can carry text, checks whether a matching entry exists in
    ''' TextosNarracion of TextosMarcador.Mdb. Each event without one gets a category 2 warning
    ''' listing its fields. The routine only reports and changes neither base. When the reference
    ''' base is missing, or any error occurs during the check, the same category 2 message about the
    ''' missing base is logged and the check stops.
    ''' </summary>
    Sub CheckIfPeliculaTieneTextos(ByVal szBasePel As String, ByVal FicheroLog As String)
        '*****************************************
        'Chequea si la película de la base de datos
        'tiene textos en TextosMarcador.
        'Si no existe la base modelo de textos, no chequea
        '*******************************************
        Dim bdInfTmp As DAO.Database
        Dim bdInfTmp2 As DAO.Database
        Dim bdPel As DAO.Database
        Dim bdPel2 As DAO.Database
        Dim sql As String
        Dim Rs As DAO.Recordset
        Dim Rs1 As DAO.Recordset
        Dim IDTexto As String

        If My.Computer.FileSystem.FileExists(DiscoBases & "\drasara\basesdatos\TextosMarcador.Mdb") Then
            Try
                Dim DaoInfPel2 As New DaoBase
                bdPel2 = DaoInfPel2.OpenDatabase(DiscoBases & "\drasara\basesdatos\TextosMarcador.Mdb")
                Dim DaoInfPel As New DaoBase
                bdPel = DaoInfPel.OpenDatabase(szBasePel)
                '*******************************************************************************
                ' Filtramos las acciones que pueden llevar texto para que se abra menos rapido
                '*******************************************************************************

                sql = "SELECT * FROM Pelicula WHERE (IDEvento < 8) OR"
                ' The filter keeps IDEvento values below 8, equal to 12 or 17, or from 30 to 32;
                ' events of any other type are never checked.
                sql &= "(IDEvento = 12) OR (IDEvento = 17) OR (IDEvento >= 30 AND IDEvento < 33)"
                Rs = bdPel.OpenRecordset(sql)

                While Not Rs.EOF
                    ' The key is ten characters: IDEvento and Codigo1 to Codigo3, each padded to
                    ' two digits, followed by a two-digit zone group chosen below. For example,
                    ' IDEvento 3, codes 12, 0 and 5 with Zona 9 give 0312000502. A value above 99
                    ' prints three digits and shifts the key, so it will not be found.
                    IDTexto = String.Format("{0:00}", Rs.Fields("IDEvento").Value)
                    IDTexto &= String.Format("{0:00}", Rs.Fields("Codigo1").Value)
                    IDTexto &= String.Format("{0:00}", Rs.Fields("Codigo2").Value)
                    IDTexto &= String.Format("{0:00}", Rs.Fields("Codigo3").Value)
                    ' Zones 7, 8, 12 and 13 share group 01, zones 9 to 11 group 02, zones 14 and
                    ' 16 group 03, zone 15 group 04, and any other zone falls into 00.
                    Select Case Rs.Fields("Zona").Value
                        Case 7, 8, 12, 13
                            IDTexto &= "01"
                        Case 9, 10, 11
                            IDTexto &= "02"
                        Case 14, 16
                            IDTexto &= "03"
                        Case 15
                            IDTexto &= "04"
                        Case Else
                            IDTexto &= "00"
                    End Select
                    sql = "SELECT * FROM TextosNarracion WHERE IDTexto = '" & Trim(IDTexto) & "'"



                    ' The lookup runs in TextosMarcador.Mdb, not in the film base. Once the key is
                    ' no longer needed, IDTexto is reused to hold the warning text.
                    Rs1 = bdPel2.OpenRecordset(sql)
                    If Rs1.EOF Then
                        IDTexto = "Warning: it doesn't exist description for: " & vbCrLf
                        IDTexto &= "           ID =       " & Trim(Rs.Fields("ID").Value) & vbCrLf
                        IDTexto &= "           IDJugada = " & Trim(Rs.Fields("IDJugada").Value) & vbCrLf
                        IDTexto &= "           Parte =    " & Trim(Rs.Fields("Parte").Value) & vbCrLf
                        IDTexto &= "           Minuto =   " & Trim(Rs.Fields("Minuto").Value) & vbCrLf
                        IDTexto &= "           Segundo =  " & Trim(Rs.Fields("Segundo").Value) & vbCrLf
                        IDTexto &= "           IDEvento = " & Trim(Rs.Fields("IDEvento").Value) & vbCrLf
                        IDTexto &= "           Codigo1 =  " & Trim(Rs.Fields("Codigo1").Value) & vbCrLf
                        IDTexto &= "           Codigo2 =  " & Trim(Rs.Fields("Codigo2").Value) & vbCrLf
                        IDTexto &= "           Codigo3 =  " & Trim(Rs.Fields("Codigo3").Value) & vbCrLf
                        IDTexto &= "           Zona =     " & Trim(Rs.Fields("Zona").Value) & vbCrLf

                        WriteLogPartido(FicheroLog, IDTexto, 2)
                    End If
                    Rs1.Close()
                    Rs.MoveNext()
                End While
                Rs.Close()
                DaoInfPel.CloseDatabase(bdPel)
                DaoInfPel = Nothing
                DaoInfPel2.CloseDatabase(bdPel2)
                DaoInfPel2 = Nothing

            Catch ex As Exception
                ' On failure both bases are closed inside a nested Try, since either may not have
                ' been opened yet; errors from closing are ignored.
                Try
                    bdPel2.Close()
                    bdPel.Close()
                Catch
                End Try
                WriteLogPartido(FicheroLog, "No existe la base :" & DiscoBases & "\drasara\basesdatos\TextosMarcador.Mdb. No se pueden comprobar los textos.", 2)
            End Try
        Else
            WriteLogPartido(FicheroLog, "No existe la base :" & DiscoBases & "\drasara\basesdatos\TextosMarcador.Mdb. No se pueden comprobar los textos.", 2)
        End If


    End Sub
    ''' <summary>
    ''' Counts the shoot-out kicks with IDResultado 1 for each side and stores each count in
    ''' NumGolesLanzaPenaltys of that side's Equipos row. It returns the two counts as home-away
    ''' text: four such kicks for CodLV 1 and three for CodLV 2 give "4-3". A side without such
    ''' kicks counts 0, and a missing Equipos row simply skips the store.
    ''' </summary>
    Function GetResultadosFromLPenaltis(ByVal bdTmp As DAO.Database) As String
        '***********************************************
        ' Función que devuelve el resultado de los lanzamientos
        ' de penalty a partir de la tabla lanzamientosPenaltys
        ' Pone el dato también en Equipos para que coincida 
        ' con el nivel 3
        '************************************************

        Dim sql As String
        Dim Rs As DAO.Recordset
        Dim iGolesLocal As Short
        Dim iGolesVisitante As Short

        sql = "SELECT * FROM LanzamientosPenalty WHERE CodLV = 1 AND IDResultado = 1"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            ' MoveLast is needed before RecordCount because a DAO recordset only counts the rows
            ' visited so far.
            Rs.MoveLast()
            iGolesLocal = Rs.RecordCount
        Else
            iGolesLocal = 0
        End If

        Rs.Close()


        sql = "SELECT NumGolesLanzaPenaltys FROM Equipos WHERE CodLV = 1"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("NumGolesLanzaPenaltys").Value = iGolesLocal
            Rs.Update()
        End If
        Rs.Close()

        sql = "SELECT CodLV FROM LanzamientosPenalty WHERE CodLV = 2 AND IDResultado = 1"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.MoveLast()
            iGolesVisitante = Rs.RecordCount
        Else
            iGolesVisitante = 0
        End If
        Rs.Close()

        sql = "SELECT NumGolesLanzaPenaltys FROM Equipos WHERE CodLV = 2"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("NumGolesLanzaPenaltys").Value = iGolesVisitante
            Rs.Update()
        End If
        Rs.Close()


        GetResultadosFromLPenaltis = Trim(iGolesLocal) & "-" & Trim(iGolesVisitante)

    End Function

    ''' <summary>
    ''' Derives the score from JugadasFlow and stores it in NumGolesAFavor. A side's total is its
    ''' own moves with Resultado 57 plus the opponent's moves with Resultado 64. For example, if
    ''' home has two 57 moves and away has one 57 and one 64 move, home gets 2 + 1 = 3, away gets 1
    ''' + 0 = 1, and the function returns "3-1". The visitor's row is written after the return text
    ''' is set, which does not alter that text.
    ''' </summary>
    Function GetResultadosFromJugadasFlow(ByVal bdTmp As DAO.Database) As String
        '***********************************************
        ' Saca el resultado a partir de la tabla JugadasFlow
        ' Actualiza NumGolesAFavor de Equipos para que sea
        ' correcto para el nivel 3
        '**************************************************
        Dim sql As String
        Dim Rs As DAO.Recordset
        Dim iGolesLocal As Short
        Dim iGolesVisitante As Short

        'Resultado local
        sql = "SELECT Resultado FROM JugadasFlow WHERE CodigoEquipo = 1 AND Resultado = 57"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.MoveLast()
            iGolesLocal = Rs.RecordCount
        Else
            iGolesLocal = 0
        End If
        Rs.Close()

        ' Moves of side 2 with Resultado 64 are added to the home total; further down, side 1's 64
        ' moves are added to the away total in the same way.
        sql = "SELECT Resultado FROM JugadasFlow WHERE CodigoEquipo = 2 AND Resultado = 64"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.MoveLast()
            iGolesLocal = iGolesLocal + Rs.RecordCount
        End If
        Rs.Close()


        sql = "SELECT NumGolesAFavor FROM Equipos WHERE CodLV = 1"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("NumGolesAFavor").Value = iGolesLocal
            Rs.Update()
        End If
        Rs.Close()

        sql = "SELECT Resultado FROM JugadasFlow WHERE CodigoEquipo = 2 AND Resultado = 57"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.MoveLast()
            iGolesVisitante = Rs.RecordCount
        Else
            iGolesVisitante = 0
        End If
        Rs.Close()

        sql = "SELECT Resultado FROM JugadasFlow WHERE CodigoEquipo = 1 AND Resultado = 64"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.MoveLast()
            iGolesVisitante = iGolesVisitante + Rs.RecordCount
        End If
        Rs.Close()

        GetResultadosFromJugadasFlow = Trim(iGolesLocal) & "-" & Trim(iGolesVisitante)

        sql = "SELECT NumGolesAFavor FROM Equipos WHERE CodLV = 2"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("NumGolesAFavor").Value = iGolesVisitante
            Rs.Update()
        End If
        Rs.Close()
        '***************************************************
    End Function

    ''' <summary>
    ''' Walks JugadasFlow in ID order and derives, per side, the number of moves, the number of
    ''' possessions and the summed TiempoDuracion, then stores them in Equipos and DatosGenerales. A
    ''' possession starts whenever a move's team differs from the team of the move before it.
    ''' CodigoEquipo 1 is the home side, and any other value is counted as away.
    ''' </summary>
    Sub ActualizaNJugadasPosesiones(ByVal bdTmp As DAO.Database)
        '********************************************
        ' función para actualizar el nJugadas Posesines anteriores
        ' Con esto la del JS e HT queda completa.
        '******************************************

        Dim sql As String
        Dim Rs As DAO.Recordset
        Dim iPosesiones1 As Short
        Dim iPosesiones2 As Short


        Dim TPoseL As Short = 0
        Dim TPoseV As Short = 0

        Dim iJugadas1 As Short
        Dim iJugadas2 As Short
        Dim iPos1 As Short
        Dim iPos2 As Short
        Dim iIDJugada As Short
        Dim iJContL As Short
        Dim iJContV As Short
        Dim PosJugadaAnterior As Short

        'Valores a cero
        iPosesiones1 = 0
        iPosesiones2 = 0
        iJugadas1 = 0
        iJugadas2 = 0

        sql = "SELECT TiempoDuracion, CodigoEquipo FROM JugadasFlow ORDER BY ID"
        Rs = bdTmp.OpenRecordset(sql)

        While Not Rs.EOF
            If Rs.Fields("CodigoEquipo").Value = 1 Then
                ' Durations accumulate in Short, so totals above 32767 raise an overflow.
                TPoseL = TPoseL + Rs.Fields("TiempoDuracion").Value
                iJugadas1 = iJugadas1 + 1
                ' PosJugadaAnterior starts at 0, so the first move always opens a possession. For
                ' the team sequence 1, 1, 2, 1, the home side gets 3 moves and 2 possessions, and
                ' the away side 1 move and 1 possession.
                If PosJugadaAnterior <> Rs.Fields("CodigoEquipo").Value Then iPosesiones1 = iPosesiones1 + 1
            Else
                TPoseV = TPoseV + Rs.Fields("TiempoDuracion").Value
                iJugadas2 = iJugadas2 + 1
                If PosJugadaAnterior <> Rs.Fields("CodigoEquipo").Value Then iPosesiones2 = iPosesiones2 + 1
            End If
            PosJugadaAnterior = Rs.Fields("CodigoEquipo").Value
            Rs.MoveNext()

        End While

        Rs.Close()

        sql = "SELECT NumJugadas, NumPosesiones, AliC FROM Equipos WHERE CodLV = 1"
        Rs = bdTmp.OpenRecordset(sql)

        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("NumJugadas").Value = iJugadas1
            Rs.Fields("NumPosesiones").Value = iPosesiones1
            ' AliC is set to 2 only when EstadoPartido is positive; otherwise its stored value is
            ' kept.
            If EstadoPartido > 0 Then Rs.Fields("AliC").Value = 2
            Rs.Update()
        End If
        Rs.Close()


        sql = "SELECT NumJugadas, NumPosesiones, AliC FROM Equipos WHERE CodLV = 2"
        Rs = bdTmp.OpenRecordset(sql)

        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("NumJugadas").Value = iJugadas2
            Rs.Fields("NumPosesiones").Value = iPosesiones2
            If EstadoPartido > 0 Then Rs.Fields("AliC").Value = 2
            Rs.Update()
        End If
        Rs.Close()


        sql = "SELECT DuracionPartido, TPosesionLocal, TPosesionVisitante, TJuegoParado FROM DatosGenerales"
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("TPosesionLocal").Value = TPoseL
            Rs.Fields("TPosesionVisitante").Value = TPoseV
            ' TJuegoParado is what remains of DuracionPartido after both possession times, for
            ' example 5700 - 2600 - 2400 = 700. It is negative when the move durations add up to
            ' more than the match length.
            Rs.Fields("TJuegoParado").Value = Rs.Fields("DuracionPartido").Value - TPoseL - TPoseV
            Rs.Update()
        End If
        Rs.Close()

    End Sub

    ''' <summary>
    ''' Translates an IDElvitra system code into the ID of SistemasJuego, taking the first matching
    ''' row. There is no Try, so a query error reaches the caller.
    ''' </summary>
    Function GetGSSistema(ByVal bdTmp As DAO.Database, ByVal idSisElvitra As Short) As Short
        '************************************************
        ' devuelve el sistema GS desde Elvitra
        '************************************************
        Dim sql As String
        Dim Rs As DAO.Recordset


        sql = "SELECT ID FROM SistemasJuego WHERE IDElvitra = " & Trim(idSisElvitra)
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            GetGSSistema = Rs.Fields("ID").Value
        Else
            ' Without a matching Elvitra system, system 22 is used. GetGSPosicion falls back the same
            ' way and then returns position 0 when there is no mapping.
            GetGSSistema = 22
        End If
        Rs.Close()


    End Function

    ''' <summary>
    ''' Two-step lookup. The system code is first translated as in GetGSSistema, with the same
    ''' fallback to 22. The pair of that ID and idPosElvitra is then looked up in SistemasPosiciones
    ''' to give PSis, and a missing position gives 0.
    ''' </summary>
    Function GetGSPosicion(ByVal bdTmp As DAO.Database, ByVal idSisElvitra As Short, ByVal idPosElvitra As Short) As Short
        '************************************************
        ' función que devuelve la posicion GS
        ' a partir de la posición Elvitra
        '************************************************
        Dim sql As String
        Dim Rs As DAO.Recordset
        Dim iSistema As Short

        sql = "SELECT ID FROM SistemasJuego WHERE IDElvitra = " & Trim(idSisElvitra)
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            iSistema = Rs.Fields("ID").Value
        Else
            iSistema = 22
        End If
        Rs.Close()

        sql = "SELECT PSis FROM SistemasPosiciones WHERE IDSistema = " & Trim(iSistema) & " AND PSisElvitra = " & Trim(idPosElvitra)
        Rs = bdTmp.OpenRecordset(sql)

        If Not Rs.EOF Then
            GetGSPosicion = Rs.Fields("PSis").Value
        Else
            GetGSPosicion = 0
        End If
        Rs.Close()

    End Function

    ''' <summary>
    ''' Collects the distinct SiglasProducto of competition lCodC's services that apply to this
    ''' match, limited to Tipo 2 or 3. Rows with Nid_Equipo 0 apply to every match of the
    ''' competition; others apply only when they name the home or away team. Each acronym is trimmed
    ''' and followed by a comma, so two services give text like "POP,PF5," and none gives an empty
    ''' string.
    ''' </summary>
    Function GetTiposServiciosPartidoFromDB(ByVal bdServicios As DAO.Database, ByVal lCodC As Long, ByVal lCodL As Long, ByVal lCodV As Long) As String
        '****************************************
        'GetTiposServiciosPartidoFromDB
        '********************************************
        Dim Rs As DAO.Recordset
        Dim SqlA As String
        Dim SqlB As String
        Dim sServ As String
        Dim sServicios As String

        sServicios = ""
        GetTiposServiciosPartidoFromDB = ""
        SqlB = "SELECT DISTINCT SiglasProducto FROM Servicios WHERE Nid_Competicion = " & Trim(lCodC) & " AND (Nid_Equipo = 0 OR Nid_Equipo = " & Trim(lCodL) & " OR Nid_Equipo = " & Trim(lCodV) & ") AND (Tipo = 2 OR Tipo = 3)"

        Rs = bdServicios.OpenRecordset(SqlB)

        While Not Rs.EOF
            sServ = Rs.Fields(0).Value
            sServicios = sServicios & Trim(sServ) & ","
            Rs.MoveNext()
        End While
        Rs.Close()

        GetTiposServiciosPartidoFromDB = sServicios

    End Function

    ''' <summary>
    ''' Copies generated files from szDirOriGen to szDirDestino, overwriting files of the same name.
    ''' Paths are joined by plain concatenation, so both directories must already end with a
    ''' separator. The result is an empty string on success, or a message for a failed copy; each
    ''' failure replaces the previous message, so only the last one is returned. An empty
    ''' destination stops at once with its own message.
    ''' </summary>
    Function CopiarArchivos(ByVal sFicheroPOL As String, ByVal sFicheroPOP As String, ByVal sFicheroPOC As String, ByVal szDirOriGen As String, ByVal szDirDestino As String) As String


        '****************************************
        ' Copia los ficheros generados a sus destinos
        '********************************************
        Dim szFicherosPOC() As String
        Dim i As Integer

        Dim sError As String
        sError = ""

        If szDirDestino = "" Then
            CopiarArchivos = "Error: No hay directorio Online al que copiar"
            Return "Error: No hay directorio Online al que copiar"
        End If

        '*************************
        'Copiamos los ficheros POP
        '**************************
        If sFicheroPOP <> "" Then
            Try
                My.Computer.FileSystem.CopyFile(szDirOriGen & sFicheroPOP, szDirDestino & sFicheroPOP, True)
            Catch ex As Exception
                sError = "Error copiando " & szDirOriGen & sFicheroPOP & " a " & szDirDestino & sFicheroPOP & ". Err: " & ex.ToString & vbCrLf
            End Try
        End If

        '*************************
        'Copiamos los ficheros POL
        '**************************
        If sFicheroPOL <> "" Then
            Try
                My.Computer.FileSystem.CopyFile(szDirOriGen & sFicheroPOL, szDirDestino & sFicheroPOL, True)
            Catch ex As Exception
                sError = "Error copiando " & szDirOriGen & sFicheroPOL & " a " & szDirDestino & sFicheroPOL & ". Err: " & ex.ToString & vbCrLf
            End Try
        End If

        If sFicheroPOC <> "" Then
            '*****************************************************
            'Copiamos PC es una cadea de 5 que contienen los diferentes ficheros
            'si el partido tiene copias
            szFicherosPOC = Split(sFicheroPOC, ",")

            ' sFicheroPOC holds a comma-separated list of names. Each entry is used exactly as
            ' split, without trimming, and a failure on one entry does not stop the others.
            For i = 0 To UBound(szFicherosPOC)
                Try
                    My.Computer.FileSystem.CopyFile(szDirOriGen & szFicherosPOC(i), szDirDestino & szFicherosPOC(i), True)
                Catch ex As Exception
                    sError = "Error copiando " & szDirOriGen & szFicherosPOC(i) & " a " & szDirDestino & szFicherosPOC(i) & ". Err: " & ex.ToString & vbCrLf
                End Try
            Next i
        End If

        CopiarArchivos = sError

    End Function


    ''' <summary>
    ''' Reads TipoImportacion of the competition whose idGs is lCodComp from Drasara.mdb under
    ''' DiscoBases. No Try is used, so a missing base or table raises to the caller.
    ''' </summary>
    Function GetTipoImportacion(ByVal lCodComp As Integer) As Short
        '************************************
        ' Función que devuelve el tipo de importación
        ' La información es la que hay en drasara
        '****************************************
        Dim bdDrasara As DaoBase = New DaoBase
        Dim bd As DAO.Database = bdDrasara.OpenDatabase(DiscoBases & "\Drasara\BasesDatos\Drasara.mdb")
        Dim sql As String
        Dim Rs As DAO.Recordset

        ' Opens and closes Drasara.mdb on every call. A competition that is not found gives
        ' type 0.
        sql = "SELECT TipoImportacion FROM Competiciones WHERE idGs = " & Trim(lCodComp)
        Rs = bd.OpenRecordset(sql)
        If Not Rs.EOF Then
            GetTipoImportacion = Rs.Fields("TipoImportacion").Value
        Else
            GetTipoImportacion = 0
        End If
        Rs.Close()

        bdDrasara.CloseDatabase(bd)
        bdDrasara = Nothing

    End Function

    ''' <summary>
    ''' Returns 0 on success and 1 when defaults had to be used. The data itself is left in
    ''' ElvitraState, ElvitraStateQualifier, ElvitraAttendance and StrEquipos.
    ''' </summary>
    Public Function GetStateFromElvitraBase(ByVal idElvitraMatch As Integer, ByVal FicheroLog As String) As Short
        '*************************************
        ' Devuelve el estado y el calificador
        ' se utiliza este para 
        ' 1.-Disltinguir prematch de MatchOfficial jugadas de la 0 a la 3
        ' 2.-Sabar los ids de los kits locales y visitantes
        ' 3.-Saber la asistencia que ha tenido el partido, se supone que el de pago (no el real)
        '****************************************************
        Dim i As MySQLDriverCS.MySQLCommand
        Dim Reader As System.Data.IDataReader
        Dim j As MySQLDriverCS.MySQLCommand

        Dim sLog As String

        Dim iResultado As Short

        ' Reads one Game row by id through DBCon and fills ElvitraState, ElvitraStateQualifier,
        ' ElvitraAttendance and, per side, nidOp and kit in StrEquipos. Each kit is resolved with
        ' a second query on TeamKit that must match both the kit id and the team id; a null kit id
        ' or null kittype_id gives kit 1. If no Game row exists, the loop body never runs: the
        ' result stays 0, and the shared values keep whatever an earlier call left.
        i = New MySQLDriverCS.MySQLCommand

        'Comprobamos si la base de datos está abierta
        If Not bBaseElvitraAbierta Then
            ' The connection is opened lazily and kept open across calls through bBaseElvitraAbierta.
            bBaseElvitraAbierta = AbrirBaseElvitra()
        End If

        'La Base está abierta1 sacamos los datos
        If bBaseElvitraAbierta Then
            i.Connection = DBCon
            i.CommandText = "SELECT home_team, away_team, game_state_id, game_state_qual_id, attendance, home_teamkit_id, away_teamkit_id FROM Game WHERE id = " & Trim(idElvitraMatch)
            i.CommandType = CommandType.Text

            Try
                Reader = i.ExecuteReader()
                While Reader.Read
                    ElvitraState = Reader.Item("game_state_id")
                    sLog = "Info.: game_state_id = " & Trim(ElvitraState)
                    ElvitraStateQualifier = Reader.Item("game_state_qual_id")
                    sLog &= ", game_state_qual_id = " & Trim(ElvitraStateQualifier)
                    '**************************************
                    ' ponemos también la asistencia
                    '***************************************
                    ElvitraAttendance = Reader.Item("attendance")
                    sLog &= ", attendance = " & Trim(ElvitraAttendance)

                    '********************************
                    'Obtenemos los nombres cortos Elvitra.
                    '*******************************
                    j = New MySQLDriverCS.MySQLCommand()
                    j.Connection = DBCon
                    StrEquipos(0).nidOp = Reader.Item("home_team")
                    StrEquipos(1).nidOp = Reader.Item("away_team")

                    '*********************************************
                    ' Comprobamos que los strings está informados
                    '*********************************************
                    If Not IsDBNull(Reader.Item("home_teamkit_id")) Then
                        ' The kit query runs on the same DBCon while the Game reader is still
                        ' open. If it returns no row, StrEquipos(0).kit keeps its previous value
                        ' instead of falling back to 1; the away kit below behaves the same way.
                        sLog &= ", home_teamkit_id =" & Trim(Reader.Item("home_teamkit_id"))
                        Dim Reader2 As IDataReader

                        j.CommandText = "SELECT kittype_id FROM TeamKit WHERE id = " & Trim(Reader.Item("home_teamkit_id")) & " AND team_id = " & Trim(Reader.Item("home_team"))
                        j.CommandType = CommandType.Text
                        Reader2 = j.ExecuteReader()
                        While Reader2.Read
                            If Not IsDBNull(Reader2.Item("kittype_id")) Then
                                StrEquipos(0).kit = Reader2.Item("kittype_id")
                                sLog &= ", home:kittype_id = " & Trim(StrEquipos(0).kit)
                            Else
                                StrEquipos(0).kit = 1
                                sLog &= ", home: kittype_id = Null"
                            End If
                        End While
                        Reader2.Close()
                        Reader2 = Nothing
                    Else
                        StrEquipos(0).kit = 1
                        sLog &= ", home_teamkit_id = Null"
                    End If
                    j = Nothing

                    If Not IsDBNull(Reader.Item("away_teamkit_id")) Then

                        sLog &= ", away_teamkit_id =" & Trim(Reader.Item("away_teamkit_id"))
                        Dim Reader2 As IDataReader
                        Dim d As MySQLDriverCS.MySQLCommand
                        d = New MySQLDriverCS.MySQLCommand
                        d.Connection = DBCon

                        d.CommandText = "SELECT kittype_id FROM TeamKit WHERE id = " & Trim(Reader.Item("away_teamkit_id")) & " AND team_id = " & Trim(Reader.Item("away_team"))
                        d.CommandType = CommandType.Text
                        Reader2 = d.ExecuteReader()
                        While Reader2.Read
                            If Not IsDBNull(Reader2.Item("kittype_id")) Then
                                StrEquipos(1).kit = Reader2.Item("kittype_id")
                                sLog &= ",away:kittype_id = " & Trim(StrEquipos(1).kit)
                            Else
                                StrEquipos(1).kit = 1
                                sLog &= ", away:kittype_id = Null"
                            End If
                        End While
                        Reader2.Close()
                        Reader2 = Nothing
                        d = Nothing
                    Else
                        StrEquipos(1).kit = 1
                        sLog &= ", away_teamkit_id = Null"
                    End If
                    ' The collected values go to the match log with category 2, so they are not
                    ' written at TraceLevel 0.
                    WriteLogPartido(FicheroLog, sLog, 2)

                    iResultado = 0
                End While
                Reader.Close()
                Reader = Nothing
            Catch ex As Exception

                ' On any failure the shared values are reset to the same defaults as for a closed
                ' connection. The connection is then closed and bBaseElvitraAbierta cleared, so
                ' the next call opens it again.
                ElvitraState = -1
                ElvitraStateQualifier = -1
                StrEquipos(0).kit = 1
                StrEquipos(1).kit = 1
                ElvitraAttendance = 0

                WriteLogPartido(FicheroLog, "Error reading: game_state_id, game_state_qual_id, attendance, home_teamkit_id, away_teamkit_id FROM Game WHERE id = " & Trim(idElvitraMatch) & ". Err: " & ex.ToString, 1)
                iResultado = 1
                CerrarBaseElvitra()
                bBaseElvitraAbierta = False
            End Try
        Else

            WriteLogPartido(FicheroLog, "Error the connection with the Elvitra database is not open. All values got defual values, kit Id's, attendace and state", 1)
            StrEquipos(0).kit = 1
            StrEquipos(1).kit = 1
            ElvitraAttendance = 0
            ElvitraState = -1
            ElvitraStateQualifier = -1
            iResultado = 1
        End If
        GetStateFromElvitraBase = iResultado

    End Function

    ''' <summary>
    ''' Returns the state to use for the match by mapping ElvitraState to a fixed state and
    ''' comparing it with iCodEstado read from F24. F24 states listed in an inner Select are
    ''' accepted, some silently and some with a category 2 warning. Any other value keeps the F24
    ''' state, logs an error with category 1 and increments NErrores. For example, ElvitraState 6
    ''' with iCodEstado 1 returns 3 with a warning, while iCodEstado 7 returns 7 and counts an
    ''' error. No return type is declared, so the value comes back as Object.
    ''' </summary>
    Public Function AdivinaEstado(ByVal FicheroLog As String, ByVal iCodEstado As Short)
        '***********************************************
        ' Función para rellenar el estado con los datos
        ' leidos en el XMl si se puede deducir unívocamente
        ' esto es así por ejemplo en prematch, match...
        '***********************************************
        Dim sResultado
        ' States without a Case (for example 2 or 3) are returned as the raw ElvitraState value.
        sResultado = ElvitraState
        Select Case ElvitraState
            ' ElvitraState -1 means the Elvitra base could not be read, so the state from F24 is kept.
            Case -1
                sResultado = iCodEstado
            Case 1
                sResultado = 0
                ' An F24 state behind the Elvitra state only logs a warning. One outside the listed
                ' values also keeps the F24 state and adds to NErrores.
                If iCodEstado <> 0 Then
                    WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 1, prematch, match state in F24 = " & Trim(iCodEstado), 1)
                    NErrores += 1
                End If

            ' ElvitraState 4 maps to 1. F24 state 1 passes silently, 0 is logged as a warning but
            ' still replaced by 1, and a value such as 3 is kept and counted in NErrores.
            Case 4
                sResultado = 1
                Select Case iCodEstado
                    Case 0
                        WriteLogPartido(FicheroLog, "Warning, State incoherent: ElvitraBase State = 4, First half, match state in F24 = " & Trim(iCodEstado), 2)
                    Case 1
                    Case Else
                        sResultado = iCodEstado
                        WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 4, First half, match state in F24 = " & Trim(iCodEstado), 1)
                        NErrores += 1
                End Select
            Case 5
                sResultado = 2
                Select Case iCodEstado
                    Case 0
                        WriteLogPartido(FicheroLog, "Warning, State incoherent: ElvitraBase State = 5, Half time, match state in F24 = " & Trim(iCodEstado), 2)
                    Case 1
                    Case 2
                    Case Else
                        sResultado = iCodEstado
                        WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 5, First half, match state in F24 = " & Trim(iCodEstado), 1)
                        NErrores += 1
                End Select
            Case 6
                sResultado = 3
                Select Case iCodEstado
                    Case 0, 1, 2
                        WriteLogPartido(FicheroLog, "Warning, State incoherent: ElvitraBase State = 6, First half, match state in F24 = " & Trim(iCodEstado), 2)
                    Case 3
                    Case Else
                        sResultado = iCodEstado
                        WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 6, second half, match state in F24 = " & Trim(iCodEstado), 1)
                        NErrores += 1
                End Select
            Case 7
                sResultado = 2
                Select Case iCodEstado
                    Case 0, 1
                        WriteLogPartido(FicheroLog, "Warning, State incoherent: ElvitraBase State = 7, First half, match state in F24 = " & Trim(iCodEstado), 2)
                    Case 2
                    Case 3
                    Case Else
                        sResultado = iCodEstado
                        WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 7, second half, match state in F24 = " & Trim(iCodEstado), 1)
                        NErrores += 1
                End Select
            Case 8
                sResultado = 4
                Select Case iCodEstado
                    Case 0, 1, 2, 3
                        WriteLogPartido(FicheroLog, "Warning, State incoherent: ElvitraBase State = 8, First half extra time, match state in F24 = " & Trim(iCodEstado), 2)
                    Case 4
                    Case Else
                        sResultado = iCodEstado
                        WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 8, second half, match state in F24 = " & Trim(iCodEstado), 1)
                        NErrores += 1
                End Select
            ' For ElvitraState 9 the mapped state is 2. F24 states 2 and 4 pass silently, 0, 1 and
            ' 3 give a warning, and anything else keeps the F24 value and counts as an error.
            Case 9
                sResultado = 2
                Select Case iCodEstado

                    Case 0, 1, 3
                        WriteLogPartido(FicheroLog, "Warning, State incoherent: ElvitraBase State = 9, half extra time, match state in F24 = " & Trim(iCodEstado), 2)
                    Case 2, 4
                    Case Else
                        sResultado = iCodEstado
                        WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 9,  half time, match state in F24 = " & Trim(iCodEstado), 1)
                        NErrores += 1
                End Select
            Case 10
                sResultado = 5
                Select Case iCodEstado
                    Case 0, 1, 2, 3, 4
                        WriteLogPartido(FicheroLog, "Warning, State incoherent: ElvitraBase State = 10, second half extra time, match state in F24 = " & Trim(iCodEstado), 2)
                    Case 5
                    Case Else
                        sResultado = iCodEstado
                        WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 10,  second half time, match state in F24 = " & Trim(iCodEstado), 1)
                        NErrores += 1
                End Select
            Case 11
                sResultado = 7
                Select Case iCodEstado

                    Case 0, 1, 2, 4
                        WriteLogPartido(FicheroLog, "Warning, State incoherent: ElvitraBase State = 11, second half extra time, match state in F24 = " & Trim(iCodEstado), 2)
                    Case 3, 5, 7
                    Case Else
                        sResultado = iCodEstado
                        WriteLogPartido(FicheroLog, "Error, State incoherent: ElvitraBase State = 11,  second half time, match state in F24 = " & Trim(iCodEstado), 1)
                        NErrores += 1
                End Select

            ' ElvitraState 12, 13 and 14 map straight to 6, 7 and 8 with no comparison and no
            ' logging, whatever the F24 state is.
            Case 12
                sResultado = 6
            Case 13
                sResultado = 7
            Case 14
                sResultado = 8
        End Select
        Return sResultado
    End Function

    ''' <summary>
    ''' The goal check runs first and returns False before any change. Every Acciones row of the
    ''' move is then deleted, and only after that the JugadasFlow row. A move missing from
    ''' JugadasFlow skips the goal check and still has its actions deleted. The result is True even
    ''' when nothing was deleted. After an error it is False, and rows deleted before the error stay
    ''' deleted.
    ''' </summary>
    Function BorrarJugada(ByVal FicheroLog As String, ByVal bdTmp As DAO.Database, ByVal idJugada As Integer) As Boolean
        '******************************************
        ' Función para borrar la jugada que se le pasa
        ' Retorna true si se ha borrado y false si no se
        ' puede borrar porque acaba en gol.
        '*********************************************
        Dim sql As String
        Dim Rs As DAO.Recordset

        '*******************************
        ' Comprobamos si la jugada acaba
        ' en gol por lo que no se debe
        ' de borrar
        '*******************************
        sql = "SELECT Resultado FROM JugadasFlow WHERE ID = " & Trim(idJugada)
        Rs = bdTmp.OpenRecordset(sql)
        If Not Rs.EOF Then
            If Rs.Fields("Resultado").Value = 57 Or Rs.Fields("Resultado").Value = 64 Then
                WriteLogPartido(FicheroLog, "Error, BorrarJugada, It is not possiible to delete the move (ID = " & Trim(idJugada) & ") beacuse it ends in goal (Resultado = " & Trim(Rs.Fields("Resultado").Value) & ")", 1)
                Rs.Close()
                Return False
            End If
        End If
        Rs.Close()


        Try
            sql = "SELECT * FROM Acciones WHERE IDJugada = " & Trim(idJugada)
            Rs = bdTmp.OpenRecordset(sql)
            While Not Rs.EOF
                Rs.Delete()
                Rs.MoveNext()
            End While
            Rs.Close()

            sql = "SELECT * FROM JugadasFlow WHERE ID = " & Trim(idJugada)
            Rs = bdTmp.OpenRecordset(sql)
            If Not Rs.EOF Then
                Rs.Delete()
            End If
            Rs.Close()

            Return True
        Catch ex As Exception
            WriteLogPartido(FicheroLog, "Error, BorrarJugada, Des: " & ex.ToString, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlike AdivinaEstado it never logs and never touches NErrores; it only fills or overrides
    ''' the stored state from ElvitraState.
    ''' </summary>
    Public Function AdivinaEstadoConLoLeidoDelXMl(ByVal FicheroLog As String, ByVal iGsCodEstado As Short)
        '***********************************************
        ' Función que adivina el estado cuando el estado
        ' registrado en GS es -1
        '*****************************************
        Dim sResultado
        ' Fills the state only when the stored one is negative. For ElvitraState 11 it replaces 0 or
        ' 2, for 12 it also replaces 0, and for 14 it always gives 8.
        sResultado = iGsCodEstado
        ' Example: ElvitraState 6 with a stored -1 gives 3, while a stored 2 is returned
        ' unchanged. ElvitraState -1 and 1 both give 0 for a negative stored state. Like
        ' AdivinaEstado, the value comes back as Object.
        Select Case ElvitraState
            Case -1
                If iGsCodEstado < 0 Then
                    sResultado = 0
                End If
            Case 1
                If iGsCodEstado < 0 Then
                    sResultado = 0
                End If
            Case 4
                If iGsCodEstado < 0 Then
                    sResultado = 1
                End If
            Case 5
                If iGsCodEstado < 0 Then
                    sResultado = 2
                End If
            Case 6
                If iGsCodEstado < 0 Then
                    sResultado = 3
                End If

            Case 7
                If iGsCodEstado < 0 Then
                    sResultado = 2
                End If
            Case 8
                If iGsCodEstado < 0 Then
                    sResultado = 4
                End If

            Case 9
                If iGsCodEstado < 0 Then
                    sResultado = 2
                End If
            Case 10
                If iGsCodEstado < 0 Then
                    sResultado = 5
                End If
            Case 11
                Select Case iGsCodEstado
                    Case 0
                        sResultado = 7
                    Case 2
                        sResultado = 7
                    Case Else
                End Select

            Case 12
                If iGsCodEstado <= 0 Then
                    sResultado = 6
                End If
            Case 13
                If iGsCodEstado < 0 Then
                    sResultado = 7
                End If
            Case 14
                sResultado = 8
        End Select
        Return sResultado
    End Function
    ''' <summary>
    ''' Picks from ServiciosTotales the acronyms that belong to a service group, in a fixed order,
    ''' and returns them as "A, B, " with a trailing comma and space. Group 2 takes POP, PO1 and POC
    ''' when present, PF9 only for TV codes 25, 29 or above 100, and PO2 only for 12, 2, 28 or above
    ''' 100. Group 1 takes PF5, and PF8 under the same TV rule as PF9. Any other group gives an
    ''' empty string.
    ''' </summary>
    Function GetServiciosPorTipo(ByVal iTipoSer As Short, ByVal ServiciosTotales As String, ByVal lCodTV As Integer) As String
        '************************************
        ' Devuelve los servicios de GS separados por comas a partir del string
        ' que se le pasa con los totales.
        '***********************************************************
        'SERVICIOS ON LINE  tipo 2
        'SERVICIOS DIFERIDOS  tipo 1

        Dim sServicios As String
        Dim iTipoTv As Short
        Dim bTieneEr As Boolean


        sServicios = ""



        Select Case iTipoSer
            Case 2
                ' InStr returns the position of the acronym or 0, and a non-zero position counts
                ' as True. The match is on plain substrings, so an acronym is found anywhere in
                ' the text, with or without separators. Example: "POP,PO2," with lCodTV 12 and
                ' group 2 gives "POP, PO2, ".
                If InStr(ServiciosTotales, "POP") Then
                    sServicios = sServicios & "POP, "
                End If
                If InStr(ServiciosTotales, "PO1") Then
                    sServicios = sServicios & "PO1, "
                End If
                If InStr(ServiciosTotales, "POC") Then
                    sServicios = sServicios & "POC, "
                End If

                If lCodTV = 25 Or lCodTV = 29 Or lCodTV > 100 Then
                    If InStr(ServiciosTotales, "PF9") Then
                        sServicios = sServicios & "PF9, "
                    End If
                End If

                If lCodTV = 12 Or lCodTV = 2 Or lCodTV = 28 Or lCodTV > 100 Then
                    If InStr(ServiciosTotales, "PO2") Then
                        sServicios = sServicios & "PO2, "
                    End If
                End If

            Case 1
                If InStr(ServiciosTotales, "PF5") Then
                    sServicios = sServicios & "PF5, "
                End If
                If lCodTV = 25 Or lCodTV = 29 Or lCodTV > 100 Then
                    If InStr(ServiciosTotales, "PF8") Then
                        sServicios = sServicios & "PF8, "
                    End If
                End If
        End Select
        GetServiciosPorTipo = sServicios

    End Function
    ''' <summary>
    ''' Same grouping as GetServiciosPorTipo, with three differences. POP also needs iGsDirecto 1,
    ''' and PO3 joins group 2. PO2 and PF8 are decided by the Televisiones table of bdTmp instead of
    ''' fixed TV codes. PF9 is taken whenever it is listed, whatever the TV code.
    ''' </summary>
    Function GetServiciosPorTipo2(ByVal bdTmp As DAO.Database, ByVal iTipoSer As Short, ByVal ServiciosTotales As String, ByVal lCodTV As Integer, ByVal iGsDirecto As Short) As String
        '************************************
        ' Devuelve los servicios de GS separados por comas a partir del string
        ' que se le pasa con los totales.
        '***********************************************************
        'SERVICIOS ON LINE  tipo 2
        'SERVICIOS DIFERIDOS  tipo 1

        Dim sServicios As String
        Dim iTipoTv As Short
        Dim bTieneEr As Boolean

        Dim Rs As DAO.Recordset
        Dim sql As String

        sServicios = ""

        Select Case iTipoSer
            Case 2
                If InStr(ServiciosTotales, "POP") <> 0 And iGsDirecto = 1 Then
                    sServicios = sServicios & "POP, "
                End If

                If InStr(ServiciosTotales, "PO1") Then
                    sServicios = sServicios & "PO1, "
                End If

                If InStr(ServiciosTotales, "POC") Then
                    sServicios = sServicios & "POC, "
                End If

                If InStr(ServiciosTotales, "PO3") Then
                    sServicios = sServicios & "PO3, "
                End If

                'Solo operan con resumen si operan con partido completo
                sql = "SELECT Servicios FROM Televisiones  WHERE idClase = 1 AND idTV = " & Trim(lCodTV) & " AND Servicios LIKE '*,PO2,*'"
                ' PO2 is added when a Televisiones row with idClase 1 for this TV contains ,PO2,
                ' in Servicios; this check ignores ServiciosTotales. The Access LIKE wildcard *
                ' needs commas on both sides of the acronym in the stored text, so a value that
                ' starts with PO2 and has no leading comma is not matched.
                Rs = bdTmp.OpenRecordset(sql)
                If Not Rs.EOF Then
                    sServicios = sServicios & "PO2, "
                End If
                Rs.Close()
                If InStr(ServiciosTotales, "PF9") Then
                    sServicios = sServicios & "PF9, "
                End If
            Case 1
                If InStr(ServiciosTotales, "PF5") Then
                    sServicios = sServicios & "PF5, "
                End If
                'Solo operan con resumen si operan con partido completo
                sql = "SELECT Servicios FROM Televisiones  WHERE idClase = 1 AND idTV = " & Trim(lCodTV) & " AND Servicios LIKE '*,PF8,*'"
                ' PF8 follows the same Televisiones rule, looking for ,PF8, in Servicios.
                Rs = bdTmp.OpenRecordset(sql)
                If Not Rs.EOF Then
                    sServicios = sServicios & "PF8, "
                End If
                Rs.Close()

        End Select
        GetServiciosPorTipo2 = sServicios

    End Function

    ''' <summary>
    ''' Fills the combo with the matches in bdImport's Partidos whose FechaImportacion equals
    ''' FechaHoy, ordered by competition and match name. The combo is cleared first, so it only ever
    ''' shows that set. Each item is an ELista built from the trimmed Partido, the idCompeticion and
    ''' the trimmed idPartido.
    ''' </summary>
    Sub CargarPartidosEnCombo(ByVal cb As ComboBox)
        'Carga los partidos del día en el combo que se le pasa

        Dim Rs As DAO.Recordset
        Dim sql As String


        sql = "SELECT * FROM Partidos WHERE FechaImportacion = '" & Replace(FechaHoy, "'", "''") & "' ORDER BY IdCompeticion, Partido"
        Rs = bdImport.OpenRecordset(sql)

        cb.Text = ""
        cb.Items.Clear()

        While Not Rs.EOF

            cb.Items.Add(New ELista(Trim(Rs.Fields("Partido").Value), Rs.Fields("idCompeticion").Value, Trim(Rs.Fields("idPartido").Value)))
            Rs.MoveNext()
        End While
        Rs.Close()

    End Sub

    ''' <summary>
    ''' Returns the trimmed Servicios text of one match in bdImport's Partidos, keyed by competition
    ''' and match id, or an empty string when there is no row. ActualizarServicios writes the same
    ''' column of the same row.
    ''' </summary>
    Function GetServicios(ByVal lidC As Integer, ByVal lIdPar As Integer) As String
        'Devuelve el string de servicios de la base Import.mdb
        '============================================
        Dim Rs As DAO.Recordset
        Dim sql As String


        sql = "SELECT Servicios FROM Partidos WHERE idCompeticion = " & Trim(lidC) & " AND idPartido = " & Trim(lIdPar)


        Rs = bdImport.OpenRecordset(sql)
        If Not Rs.EOF Then
            GetServicios = Trim(Rs.Fields("Servicios").Value)
        Else
            GetServicios = ""
        End If
        Rs.Close()

    End Function

    ''' <summary>
    ''' Overwrites Servicios for an existing match row. When the row does not exist, nothing is
    ''' inserted and no message is given.
    ''' </summary>
    Sub ActualizarServicios(ByVal lidC As Integer, ByVal lIdPar As Integer, ByVal sServicios As String)
        'Actualiza el string de servicios de la base Import.mdb
        '============================================
        Dim Rs As DAO.Recordset
        Dim sql As String


        sql = "SELECT Servicios FROM Partidos WHERE idCompeticion = " & Trim(lidC) & " AND idPartido = " & Trim(lIdPar)


        Rs = bdImport.OpenRecordset(sql)
        If Not Rs.EOF Then
            Rs.Edit()
            Rs.Fields("Servicios").Value = sServicios
            Rs.Update()
        End If
        Rs.Close()

    End Sub

    ''' <summary>
    ''' Adds a BasesDeDatos row for match idPart to the competition base under szDisDest, filling it
    ''' from the calendar joined with the competition name. Unlike
    ''' DarDeAltaPartidoEnBasePartidosMySql it never looks for an existing row, so each call appends
    ''' a new one. A missing competition base shows a message box and returns False. Otherwise the
    ''' result is True, and errors such as a calendar entry that does not exist raise to the caller.
    ''' </summary>
    Function DarDeAltaPartidoEnBasePartidosMaquinaAMover(ByVal szDisDest As String, ByVal lIdCom As Integer, ByVal idPart As Integer, ByVal szbase As String) As Boolean

        Dim sRutaMaq As String
        Dim bRutaMaq As Boolean

        Dim sql As String
        Dim Rs, Rs1 As DAO.Recordset
        Dim bdComp As DAO.Database
        Dim DaoComp As DaoBase
        Dim sNbBase As String
        Dim sCadena As String
        Dim rsCal As ADODB.Recordset


        DarDeAltaPartidoEnBasePartidosMaquinaAMover = True
        sNbBase = szDisDest & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lIdCom) & ".Mdb"

        ' *****************************************************
        ' Si la base de datos no existe se avisa y no se continúa
        ' *****************************************************
        If Not My.Computer.FileSystem.FileExists(sNbBase) Then
            MsgBox("No existe " & sNbBase & ", creala antes de mover partido", MsgBoxStyle.Critical, "Atención")
            Return False
        End If
        DaoComp = New DaoBase
        bdComp = DaoComp.OpenDatabase(sNbBase)
        sql = "SELECT * FROM BasesDeDatos"
        Rs = bdComp.OpenRecordset(sql)

        '*************************
        'Añadimos un registro que falta
        '*************************
        Rs.AddNew()

        ' Calendario and Competiciones are joined by filtering both on lIdCom, and idCal selects
        ' the match. The ADODB recordset is opened on bdMySQL_OPTAES, which must already be open.
        sql = "SELECT Calendario.*, Competiciones.nbCompe FROM Calendario, Competiciones WHERE Calendario.idCompe = " & Trim(lIdCom) & " AND idCal = " & Trim(idPart)
        sql &= " AND Competiciones.idCompe = " & Trim(lIdCom)

        rsCal = New ADODB.Recordset
        rsCal.Open(sql, bdMySQL_OPTAES)

        Rs.Fields("Descripcion").Value = Trim(rsCal.Fields("nbCompe").Value)

        If rsCal.Fields("CodFase").Value = 0 Then
            Rs.Fields("Jornada").Value = rsCal.Fields("Jornada").Value
            Rs.Fields("JornadaFase").Value = 0
        Else
            Rs.Fields("Jornada").Value = 0
            Rs.Fields("JornadaFase").Value = rsCal.Fields("Jornada").Value
        End If

        Rs.Fields("CodFase").Value = rsCal.Fields("CodFase").Value
        Rs.Fields("CodEliminatoria").Value = 0
        Rs.Fields("Nombre").Value = szbase
        Rs.Fields("Documentador1").Value = "Importado Elvitra"
        Rs.Fields("Documentador2").Value = "Importado Elvitra"
        Rs.Fields("NidDocumentador1").Value = 99
        Rs.Fields("NidDocumentador2").Value = 99
        Rs.Fields("EquipoLocal").Value = Trim(rsCal.Fields("nbLoc").Value)
        Rs.Fields("EquipoVisitante").Value = Trim(rsCal.Fields("NbVis").Value)
        Rs.Fields("Fecha").Value = Mid(Trim(rsCal.Fields("Fecha").Value), 1, 4) & "/" & Mid(Trim(rsCal.Fields("Fecha").Value), 5, 2) & "/" & Mid(Trim(rsCal.Fields("Fecha").Value), 7, 2)
        Rs.Fields("FechaDocumentacion").Value = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        If Not IsDBNull(rsCal.Fields("Grupo").Value) Then
            If Trim(rsCal.Fields("Grupo").Value) = "" Then
                Rs.Fields("Grupo").Value = " "
            Else
                Rs.Fields("Grupo").Value = Trim(rsCal.Fields("Grupo").Value)
            End If
        Else
            Rs.Fields("Grupo").Value = " "
        End If


        'Guardar el partido localizado
        Rs.Update()
        Rs.Close()
        rsCal.Close()
        rsCal = Nothing
        'Cerrar la base de datos.
        bdComp.Close()
        DaoComp = Nothing

    End Function
    ''' <summary>
    ''' Runs ArreglarDireccion for every move in JugadasFlow with its CodigoEquipo and IDir. The
    ''' whole loop sits in one Try with an empty Catch, so the first error stops the pass for the
    ''' remaining moves without any message. The move ID is held in a Short, so an ID above 32767
    ''' raises an overflow and ends the pass the same way.
    ''' </summary>
    Public Sub ArreglarDireccionAcciones(ByVal bdTmp As DAO.Database)
        Try
            Dim sql As String
            Dim Rs As DAO.Recordset
            Dim sDireccion As String
            Dim iCodLv As Short
            Dim iDir As Short
            Dim iCopia As Short
            Dim idJugada As Short


            '**********************************************************
            'Meterle a las jugadas la direccion original, que es la de la 
            'el estado
            '**********************************************************
            sql = "SELECT CodigoEquipo, IDir, ID FROM JugadasFlow"
            Rs = bdTmp.OpenRecordset(sql)
            While Not Rs.EOF
                'Encontramos el equipo
                iDir = Rs.Fields("iDir").Value
                iCodLv = Rs.Fields("CodigoEquipo").Value
                idJugada = Rs.Fields("ID").Value
                Call ArreglarDireccion(bdTmp, idJugada, iCodLv, iDir)
                Rs.MoveNext()
            End While
            Rs.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets RDir on the last action of move idJugada, depending on Res and on whether the action's
    ''' CodEq equals the move's team iCodLv. Res 53, 55, 60 and 61 keep iDir for the move's own team
    ''' and take the opposite for the other team, and Res 62 and 63 do the reverse. Res 58 always
    ''' takes the opposite and also copies Cx and Cy into Rx and Ry. Errors are swallowed, leaving
    ''' the remaining groups of that move unchanged.
    ''' </summary>
    Public Sub ArreglarDireccion(ByVal bdTmp As DAO.Database, ByVal idJugada As Short, ByVal iCodLv As Short, ByVal iDir As Short)
        Try
            Dim sql As String
            Dim Rs As DAO.Recordset
            Dim sDireccion As String
            Dim iCopia As Short



            '***************************************************
            'Cambiar las acciones, para que todas las direcciones
            'que tengan el última acción en las 4 de la sanción
            'vengan relfejados en la dirección correspondiente.
            'También debemos de tener en cuenta para estas fuera
            'de juego y la recepcion de los centros.
            '***************************************************

            sql = "SELECT * FROM Acciones WHERE UltimaAccion = 1 AND (Res = 53 OR Res = 55) AND IDJugada = " & Trim(idJugada)
            Rs = bdTmp.OpenRecordset(sql)
            While Not Rs.EOF
                Rs.Edit()
                ' Example: in a move by team 1 with IDir 1, a last action with Res 53 by CodEq 2
                ' gets RDir 0, and the same action by CodEq 1 gets RDir 1.
                If Rs.Fields("CodEq").Value = iCodLv Then
                    Rs.Fields("RDir").Value = iDir
                Else
                    Rs.Fields("RDir").Value = DireccionOpuesta(iDir)
                End If
                Rs.Update()
                Rs.MoveNext()
            End While
            Rs.Close()

            sql = "SELECT * FROM Acciones WHERE UltimaAccion = 1 AND Res = 58 AND IDJugada = " & Trim(idJugada)
            Rs = bdTmp.OpenRecordset(sql)
            '***************************************************************************************
            ' Si llega un centro atrás en la última acción forzamos el rx, ry con el cx, cy de la acción anterior
            '******************************************************************************************
            While Not Rs.EOF
                Rs.Edit()
                Rs.Fields("RDir").Value = DireccionOpuesta(iDir)
                Rs.Fields("Rx").Value = Rs.Fields("Cx").Value
                Rs.Fields("Ry").Value = Rs.Fields("Cy").Value
                Rs.Update()
                Rs.MoveNext()
            End While
            Rs.Close()

            sql = "SELECT * FROM Acciones WHERE UltimaAccion = 1 AND (Res = 60 OR Res = 61) AND IDJugada = " & Trim(idJugada)
            Rs = bdTmp.OpenRecordset(sql)
            While Not Rs.EOF
                Rs.Edit()
                If Rs.Fields("CodEq").Value = iCodLv Then
                    Rs.Fields("RDir").Value = iDir
                Else
                    Rs.Fields("RDir").Value = DireccionOpuesta(iDir)
                End If
                Rs.Update()
                Rs.MoveNext()
            End While
            Rs.Close()

            sql = "SELECT * FROM Acciones WHERE UltimaAccion = 1 AND (Res = 62 OR Res = 63) AND IDJugada = " & Trim(idJugada)
            Rs = bdTmp.OpenRecordset(sql)
            While Not Rs.EOF
                Rs.Edit()
                If Rs.Fields("CodEq").Value = iCodLv Then
                    Rs.Fields("RDir").Value = DireccionOpuesta(iDir)
                Else
                    Rs.Fields("RDir").Value = iDir
                End If
                Rs.Update()
                Rs.MoveNext()
            End While
            Rs.Close()

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns 0 for 1 and 1 for every other value: 0 maps to 1, and so do values such as 2 or -1.
    ''' </summary>
    Function DireccionOpuesta(ByVal iDir As Short) As Short
        If iDir = 1 Then
            DireccionOpuesta = 0
        Else
            DireccionOpuesta = 1
        End If
    End Function

    ''' <summary>
    ''' Refreshes the two local model bases from the server copies under DiscoServidor, overwriting
    ''' the local files. It does nothing when iModoTrabajo is 1. Each copy is tried on its own, so a
    ''' failure shows a message box and the second copy is still attempted.
    ''' </summary>
    Sub CopiarBaseModeloIntegracion()
        'Sincroniza las últimas jugadas con este fichero.
        '************************************************
        If iModoTrabajo = 1 Then Exit Sub

        Dim sNbBase As String
        Dim bRutaMaq As Boolean
        Dim sRutaMaq As String
        Dim bBaseIntegracion As Boolean
        Dim iRes As MsgBoxResult

        sRutaMaq = DiscoServidor & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb"

        sNbBase = DiscoBases & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb"
        Try
            My.Computer.FileSystem.CopyFile(sRutaMaq, sNbBase, (True))
        Catch ex As Exception
            MsgBox("No se ha podido actualizar la Base modelo BaseModeloPartidoIntegracion_V6.mdb Si no ha habdio cambios recientes puedes continuar. Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        'Sincroniza la base modelo de competicion
        sRutaMaq = DiscoServidor & "\Drasara\BasesDatos\BaseModeloDeCompeticion.Mdb"
        sNbBase = DiscoBases & "\Drasara\BasesDatos\BaseModeloDeCompeticion.Mdb"
        Try
            My.Computer.FileSystem.CopyFile(sRutaMaq, sNbBase, (True))
        Catch ex As Exception
            MsgBox("No se ha podido actualizar la Base modelo BaseModeloDeCompeticion.Mdb Si no ha habdio cambios recientes puedes continuar. Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try


    End Sub


    ''' <summary>
    ''' Deletes the top-level files of sDirectorioABorrar whose last write date is earlier than
    ''' today minus iDiasADejar days; subfolders are not searched. Dates are compared as
    ''' eight-character YYYYMMDD text, and because that text is fixed width its order matches date
    ''' order. With iDiasADejar 7, a file written seven days ago has a date equal to the limit and
    ''' is kept, while one written eight days ago is deleted.
    ''' </summary>
    Sub BorrarRecorriendoDirectorios(ByVal sDirectorioABorrar As String, ByVal iDiasADejar As Short)

        Dim sFile As String

        Dim iExiste As Integer
        Dim iAnio As String
        Dim iMes As String
        Dim iDia As String
        Dim fecha As String
        Dim sFechaMinima As String

        Dim MyFolderBrowser As New FolderBrowserDialog


        ' ####################################################################
        ' Recorre los ficheros y los borra
        ' ####################################################################
        Try
            ' DateSerial accepts a day of zero or below and rolls back into earlier months, so
            ' subtracting more days than the current day of the month still yields a valid date.
            sFechaMinima = DateSerial(Year(Today), Month(Today), DateAndTime.Day(Today) - iDiasADejar)
            sFechaMinima = String.Format("{0:0000}", Year(sFechaMinima)) & String.Format("{0:00}", Month(sFechaMinima)) & String.Format("{0:00}", DateAndTime.Day(sFechaMinima))
            For Each sFile In My.Computer.FileSystem.GetFiles(sDirectorioABorrar, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                fecha = My.Computer.FileSystem.GetFileInfo(sFile).LastWriteTime
                iAnio = String.Format("{0:0000}", Year(fecha))
                iMes = String.Format("{0:00}", Month(fecha))
                iDia = String.Format("{0:00}", DateAndTime.Day(fecha))
                fecha = iAnio & iMes & iDia
                ' ######################################################################################
                ' Si son más antiguos de hoy - iDiasADejar dias los borramos.
                ' ####################################################################################
                If fecha < sFechaMinima Then
                    ' A file that cannot be deleted, for example one in use, is skipped silently
                    ' and the loop goes on. Only errors outside this inner Try, such as an
                    ' unreadable folder, are logged.
                    Try
                        My.Computer.FileSystem.DeleteFile(sFile)
                    Catch
                    End Try
                Else
                    iExiste = iExiste + 1
                End If
            Next sFile

        Catch ex As Exception
            WriteLog(ex.ToString, 1)
        End Try
    End Sub


    ''' <summary>
    ''' Fills szServiciosOn with the group 2 services and szServiciosFIN with the group 1 services
    ''' of a match. Both come from GetServiciosPorTipo2MySql, applied to the acronym list from
    ''' GetTiposServiciosPartidoFromDBMySql. The function's own result is always an empty string, so
    ''' callers read the ByRef arguments. On an error the outputs keep whatever was assigned before
    ''' it, and the error is logged with category 1.
    ''' </summary>
    Function GetServiciosPartido2MySql(ByVal lCodComp As Integer, ByVal lCodL As Integer, ByVal lCodV As Integer, ByVal lCodTV As Integer, ByRef szServiciosOn As String, ByRef szServiciosFIN As String, ByVal iGsDirecto As Short) As String
        'Obtiene el tipo de servicio de un partido a partir de la base DrasaRa.
        '***************************************************************************

        Dim sServicios As String
        Dim sCodGs As String

        GetServiciosPartido2MySql = ""

        Try

            sServicios = GetTiposServiciosPartidoFromDBMySql(bdMySQL_OPTAES, lCodComp, lCodL, lCodV)
            szServiciosOn = GetServiciosPorTipo2MySql(bdMySQL_OPTAES, 2, sServicios, lCodTV, iGsDirecto)
            szServiciosFIN = GetServiciosPorTipo2MySql(bdMySQL_OPTAES, 1, sServicios, lCodTV, iGsDirecto)

        Catch ex As Exception
            WriteLog("Error, GetServiciosPartido2MySql: " & PartidoActivo & ": " & ex.ToString, 1)


        End Try

    End Function

    ''' <summary>
    ''' ADODB counterpart of GetServiciosPorTipo2, querying the connection bdTmp. It differs in two
    ''' ways: POP is accepted with iGsDirecto 1 or 3, and EP1 is added to group 1 when listed.
    ''' </summary>
    Function GetServiciosPorTipo2MySql(ByVal bdTmp As ADODB.Connection, ByVal iTipoSer As Short, ByVal ServiciosTotales As String, ByVal lCodTV As Integer, ByVal iGsDirecto As Short) As String
        '************************************
        ' Devuelve los servicios de GS separados por comas a partir del string
        ' que se le pasa con los totales.
        '***********************************************************
        'SERVICIOS ON LINE  tipo 2
        'SERVICIOS DIFERIDOS  tipo 1

        Dim sServicios As String
        Dim iTipoTv As Short
        Dim bTieneEr As Boolean

        Dim Rs As ADODB.Recordset
        Dim sql As String

        sServicios = ""

        Select Case iTipoSer
            Case 2
                If InStr(ServiciosTotales, "POP") <> 0 And (iGsDirecto = 1 Or iGsDirecto = 3) Then
                    sServicios = sServicios & "POP, "
                End If

                If InStr(ServiciosTotales, "PO1") Then
                    sServicios = sServicios & "PO1, "
                End If

                If InStr(ServiciosTotales, "POC") Then
                    sServicios = sServicios & "POC, "
                End If

                If InStr(ServiciosTotales, "PO3") Then
                    sServicios = sServicios & "PO3, "
                End If


                'Solo operan con resumen si operan con partido completo
                sql = "SELECT Servicios FROM Televisiones  WHERE idClase = 1 AND idTV = " & Trim(lCodTV) & " AND Servicios LIKE '*,PO2,*'"
                ' A recordset is created for each query and released straight after checking EOF,
                ' since only the presence of a row matters.
                Rs = New ADODB.Recordset
                Rs.Open(sql, bdTmp)
                If Not Rs.EOF Then
                    sServicios = sServicios & "PO2, "
                End If
                Rs.Close()
                Rs = Nothing

                If InStr(ServiciosTotales, "PF9") Then
                    sServicios = sServicios & "PF9, "
                End If
            Case 1
                If InStr(ServiciosTotales, "PF5") Then
                    sServicios = sServicios & "PF5, "
                End If
                If InStr(ServiciosTotales, "EP1") Then
                    sServicios = sServicios & "EP1, "
                End If

                'Solo operan con resumen si operan con partido completo
                sql = "SELECT Servicios FROM Televisiones  WHERE idClase = 1 AND idTV = " & Trim(lCodTV) & " AND Servicios LIKE '*,PF8,*'"
                Rs = New ADODB.Recordset
                Rs.Open(sql, bdTmp)
                If Not Rs.EOF Then
                    sServicios = sServicios & "PF8, "
                End If
                Rs.Close()
                Rs = Nothing


        End Select
        GetServiciosPorTipo2MySql = sServicios

    End Function
    ''' <summary>
    ''' Returns the coach id and name of team lCodEqGs by joining Equipos with Entrenadores on
    ''' idEntrenador. Missing teams and errors follow GetEntrenador. A missing team gives
    ''' "Desconocido" and 0. An error gives an empty name and 0, plus a log line and a mail.
    ''' </summary>
    Function GetEntrenadorMySql(ByVal lCodEqGs As Integer, ByRef sNbEntr As String) As Integer
        'OBTIENE EL NID DEL ENTRENADOR DE UN EQUIPO
        '==========================================

        Dim Rs As ADODB.Recordset
        Dim sql As String

        Try
            sql = "SELECT  EQ.idEntrenador, ENT.idEntrenador, ENT.nbEntrenador FROM Equipos EQ, Entrenadores ENT"
            sql &= " WHERE idEquipo = " & Trim(lCodEqGs)
            sql &= " AND EQ.idEntrenador = ENT.idEntrenador"

            Rs = New ADODB.Recordset
            Rs.Open(sql, bdMySQL_OPTAES)
            If Not Rs.EOF Then
                sNbEntr = Trim(Rs.Fields("nbEntrenador").Value)
                GetEntrenadorMySql = Rs.Fields("idEntrenador").Value
            Else
                sNbEntr = "Desconocido"
                GetEntrenadorMySql = 0
            End If
            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLog("Error, Error en GetEntrenadormysql: " & PartidoActivo & ": " & ex.ToString, 1)
            sNbEntr = ""
            GetEntrenadorMySql = 0
            EnviarcorreoElvitraEs("", "ERROR Importando partido: " & PartidoActivo, "Error en GetEntrenadorMySql" & vbCrLf & ". No se puede obtener el entrenador de algún equipo. Se generan los XMl pero hay problemas en alguna base de datos (c:\drasara\basesdatos\drasara.mdb. Err: " & ex.ToString)

        End Try

    End Function

    ''' <summary>
    ''' Returns the id and name of the referee with order iOrden for calendar entry idCal of
    ''' competition idCompe, joining CalendarioArbitros with Arbitros. No match gives 0 and an empty
    ''' name. An error gives the same values and a category 1 log line, with no mail.
    ''' </summary>
    Function GetArbitroMySql(ByVal idCompe As Integer, ByVal idCal As Integer, ByVal iOrden As Short, ByRef sNbArb As String) As Integer
        Dim Rs As ADODB.Recordset
        Dim sql As String

        Try
            sql = "SELECT  COM_ARB.*, ARB.nbArbitro FROM CalendarioArbitros COM_ARB, Arbitros ARB"
            sql &= " WHERE idCompe = " & Trim(idCompe)
            sql &= " AND idCal = " & Trim(idCal)
            sql &= " AND COM_ARB.idArbitro = ARB.idArbitro"
            sql &= " AND  idOrden = " & Trim(iOrden)

            Rs = New ADODB.Recordset
            Rs.Open(sql, bdMySQL_OPTAES)
            If Not Rs.EOF Then
                sNbArb = Trim(Rs.Fields("nbArbitro").Value)
                GetArbitroMySql = Rs.Fields("idArbitro").Value

            Else
                sNbArb = ""
                GetArbitroMySql = 0
            End If

            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLog("Error, Error en GetArbitro: " & PartidoActivo & ": " & ex.ToString, 1)
            sNbArb = ""
            GetArbitroMySql = 0
        End Try


    End Function
    ''' <summary>
    ''' Returns the trimmed abrEquipo of team lCodEq, or an empty string when the team is missing.
    ''' An error also gives an empty string, plus a log line and a mail.
    ''' </summary>
    Function GetNombreCortoMysql(ByVal lCodEq As Integer) As String
        Dim Rs As ADODB.Recordset
        Dim sql As String

        Try
            GetNombreCortoMysql = ""
            sql = "SELECT abrEquipo FROM Equipos WHERE idEquipo = " & Trim(lCodEq)

            Rs = New ADODB.Recordset
            Rs.Open(sql, bdMySQL_OPTAES)
            If Not Rs.EOF Then
                GetNombreCortoMysql = Trim(Rs.Fields("abrEquipo").Value)
            End If
            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLog("Error, GetNombreCorto: " & PartidoActivo & ": " & ex.ToString, 1)
            'Enviar correo de error.
            GetNombreCortoMysql = ""
            EnviarcorreoElvitraEs("", "ERROR Importando partido: " & PartidoActivo, "Error en GetNombreCortoMySql = "" " & vbCrLf & ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Counterpart of GetGSSistema on bdMySQL_OPTAES, reading idSistema by idSistemaElvitra with
    ''' the same fallback to 22. It has no Try, so a query error reaches the caller.
    ''' </summary>
    Function GetGSSistemaMySql(ByVal idSisElvitra As Short) As Short
        '************************************************
        ' devuelve el sistema GS desde Elvitra
        '************************************************
        Dim sql As String
        Dim Rs As ADODB.Recordset


        sql = "SELECT idSistema FROM SistemasJuego WHERE idSistemaElvitra = " & Trim(idSisElvitra)

        Rs = New ADODB.Recordset
        Rs.Open(sql, (bdMySQL_OPTAES))

        If Not Rs.EOF Then
            GetGSSistemaMySql = Rs.Fields("idSistema").Value
        Else
            GetGSSistemaMySql = 22
        End If
        Rs.Close()


    End Function

    ''' <summary>
    ''' Looks up idPosicion directly by the pair of system and position codes in SistemasPosiciones,
    ''' without first translating the system the way GetGSPosicion does. No match gives 0. An error
    ''' also gives 0, after being logged to FicheroLogPartido and mailed.
    ''' </summary>
    Function GetGSPosicionMySql(ByVal idSisElvitra As Short, ByVal idPosElvitra As Short) As Short
        '************************************************
        ' función que devuelve la posicion GS
        ' a partir de la posición Elvitra
        '************************************************

        Try

            Dim Rs As ADODB.Recordset

            Dim sql As String

            '***********************************************
            'Sacamos la posición. Utilizamos la base MySQL
            '***********************************************

            sql = "SELECT idPosicion FROM SistemasPosiciones WHERE idSistemaElvitra = " & Trim(idSisElvitra) & " AND idPosicionElvitra = " & Trim(idPosElvitra)
            Rs = New ADODB.Recordset
            Rs.Open(sql, bdMySQL_OPTAES)
            If Not Rs.EOF Then
                GetGSPosicionMySql = Rs.Fields("idPosicion").Value
            Else

                GetGSPosicionMySql = 0
            End If

            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error  GetGSPosicionMySql Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error:  GetGSPosicionMySql: " & ex.ToString)

            GetGSPosicionMySql = 0


        End Try

    End Function
    ''' <summary>
    ''' Same lookup, keyed by the translated system id idSistema instead. On an error it also clears
    ''' bBaseMySqlOPTAES_Abierta, marking the catalogue connection as not open.
    ''' </summary>
    Function GetGSPosicionMySql2(ByVal idSisGs As Short, ByVal idPosElvitra As Short) As Short
        '************************************************
        ' función que devuelve la posicion GS
        ' a partir de la posición Elvitra
        '************************************************

        Try
            Dim Rs As ADODB.Recordset

            '***********************************************
            'Sacamos la posición. Utilizamos la base MySQL
            '***********************************************
            Dim sql As String

            sql = "SELECT idPosicion FROM SistemasPosiciones WHERE idSistema = " & Trim(idSisGs) & " AND idPosicionElvitra = " & Trim(idPosElvitra)
            Rs = New ADODB.Recordset
            Rs.Open(sql, bdMySQL_OPTAES)
            If Not Rs.EOF Then
                GetGSPosicionMySql2 = Rs.Fields("idPosicion").Value
            Else
                GetGSPosicionMySql2 = 0
            End If

            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            bBaseMySqlOPTAES_Abierta = False
            WriteLogPartido(FicheroLogPartido, "Error  GetGSPosicionMySql2 Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error:  GetGSPosicionMySql2: " & ex.ToString)
            GetGSPosicionMySql2 = 0

        End Try

    End Function
    ''' <summary>
    ''' ADODB counterpart of GetColoresEquipacion using idPrenda, where codes 1, 2 and 3 fill the
    ''' return value, lEp and lEr. Errors are swallowed: values read before the failure are kept,
    ''' the rest stay 0, and bBaseMySqlOPTAES_Abierta is cleared.
    ''' </summary>
    Function GetColoresEquipacionMySql(ByVal lCodEq As Integer, ByVal iCEquipacion As Short, ByRef lEp As Integer, ByRef lEr As Integer) As Integer
        'Devuelve el equipo de la camiseta
        '==================================================
        Dim Rs As ADODB.Recordset
        Dim sql As String
        Dim sCodPrenda As String
        Dim lCodCamiseta As Integer
        Dim SiOPTAES As ADODB.Connection


        lCodCamiseta = 0
        lEp = 0
        lEr = 0


        Try
            sql = "SELECT CodColor, idPrenda FROM Equipaciones WHERE idEquipo = " & Trim(lCodEq) & " AND idEquipacion = " & Trim(iCEquipacion)
            Rs = New ADODB.Recordset
            Rs.Open(sql, bdMySQL_OPTAES)
            While Not Rs.EOF
                sCodPrenda = Trim(Rs.Fields("idPrenda").Value)
                Select Case sCodPrenda
                    Case 1
                        lCodCamiseta = Rs.Fields("CodColor").Value
                    Case 2
                        lEp = Rs.Fields("CodColor").Value
                    Case 3
                        lEr = Rs.Fields("CodColor").Value

                End Select
                Rs.MoveNext()
            End While
            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            bBaseMySqlOPTAES_Abierta = False
        End Try


        Return lCodCamiseta


    End Function

    ''' <summary>
    ''' ADODB counterpart of GetTiposServiciosPartidoFromDB. It joins Servicios with Productos so
    ''' the type filter can use idTipoProducto 2 or 3. DISTINCT applies to the pair of acronym and
    ''' product id, so one acronym tied to two products appears twice in the comma-terminated
    ''' result.
    ''' </summary>
    Function GetTiposServiciosPartidoFromDBMySql(ByVal bdServicios As ADODB.Connection, ByVal lCodC As Long, ByVal lCodL As Long, ByVal lCodV As Long) As String
        '****************************************
        'GetTiposServiciosPartidoFromDB
        '********************************************
        Dim Rs As ADODB.Recordset
        Dim SqlA As String
        Dim SqlB As String
        Dim sServ As String
        Dim sServicios As String
        Dim Sql As String


        sServicios = ""
        GetTiposServiciosPartidoFromDBMySql = ""

        SqlB = "SELECT DISTINCT Servicios.siglasProducto, Productos.idProducto FROM Servicios, Productos"

        SqlB &= " WHERE idCompe = " & Trim(lCodC) & " AND (idEquipo = 0 OR idEquipo = " & Trim(lCodL) & " OR idEquipo = " & Trim(lCodV) & ")"
        SqlB &= " AND Productos.idProducto = Servicios.idProducto"
        SqlB &= "  AND (idTipoProducto = 2 OR idTipoProducto = 3)"

        Rs = New ADODB.Recordset
        Rs.Open(SqlB, bdMySQL_OPTAES)

        While Not Rs.EOF
            sServ = Rs.Fields(0).Value
            sServicios = sServicios & Trim(sServ) & ","
            Rs.MoveNext()
        End While
        Rs.Close()
        Rs = Nothing

        GetTiposServiciosPartidoFromDBMySql = sServicios

    End Function

    ''' <summary>
    ''' Marks a calendar entry as exported by setting GsFicha to 1 in the local competition base
    ''' szBaseC. A missing file, a missing IdCal or any error changes nothing and produces no log or
    ''' message.
    ''' </summary>
    Sub ActualizarAtributoFichaEnCalendario(ByVal szBaseC As String, ByVal lIdCal As Integer)
        '********************************************************
        'ACTUALIZA LA TABLA CALENDARIO DE LA BASE LOCAL, RELLENA EL ATRIBUTO DE GsFicha
        ' A TRUE PORQUE EL PARTIDO SE HA EXPORTADO AL SERVIDOR
        '**************************************************************
        Dim sql As String
        Dim Rs As DAO.Recordset
        Dim bdComp As DAO.Database
        Dim DaoComp As DaoBase

        If My.Computer.FileSystem.FileExists(szBaseC) Then
            Try
                DaoComp = New DaoBase
                bdComp = DaoComp.OpenDatabase(szBaseC)
                sql = "SELECT GsFicha FROM Calendario  WHERE IdCal = " & Trim(lIdCal)
                Rs = bdComp.OpenRecordset(sql)
                If Not Rs.EOF Then
                    Rs.Edit()
                    Rs.Fields("GsFicha").Value = 1
                    Rs.Update()

                End If
                Rs.Close()
                DaoComp.CloseDatabase(bdComp)
                DaoComp = Nothing
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Sets GsFicha to 1 on the calendar row whose IdCalElvitra matches. A missing row and any
    ''' error are reported only by mail. The dynamic cursor with optimistic locking lets ADODB write
    ''' the change back through Update; the default read-only cursor could not.
    ''' </summary>
    Sub ActualizarAtributoFichaEnCalendarioConIdElvitra(ByVal lIdCalElvitra As Integer)
        '********************************************************
        'ACTUALIZA LA TABLA CALENDARIO DE LA BASE LOCAL, RELLENA EL ATRIBUTO DE GsFicha
        ' A TRUE PORQUE EL PARTIDO SE HA EXPORTADO AL SERVIDOR
        '**************************************************************
        Dim sql As String
        Dim Rs As ADODB.Recordset

        Try
            sql = "SELECT * FROM Calendario WHERE IdCalElvitra = " & Trim(lIdCalElvitra)
            Rs = New ADODB.Recordset
            Rs.Open(sql, bdMySQL_OPTAES, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If Not Rs.EOF Then
                Rs.Fields("GsFicha").Value = 1
                Rs.Update()
            Else
                EnviarcorreoElvitraEs("", "Error " & strF24.PartidoActivo, "Error: ActualizarAtributoFichaEnCalendarioConIdElvitra:  No existe el partido con idElvitra = " & Trim(lIdCalElvitra) & ", sql: " & sql)
            End If
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception

            EnviarcorreoElvitraEs("", "Error " & strF24.PartidoActivo, "Error: ActualizarAtributoFichaEnCalendarioConIdElvitra: " & ex.ToString)
            Exit Sub

        End Try


    End Sub

    ''' <summary>
    ''' Registers the match of base szBasePartido in the competition base on the export disk, taking
    ''' every value from the match's own DatosGenerales. The competition base is found by
    ''' CodCompeticion padded to five digits, so 7 gives Partidos00007.Mdb. Unlike
    ''' DarDeAltaPartidoEnBasePartidosMySql it only inserts: an existing row with the same phase,
    ''' round and team names is left untouched. A missing competition base is skipped silently, and
    ''' other errors are mailed.
    ''' </summary>
    Sub DarDeAltaPartidoEnBasePartidosDelServidor(ByVal sDiscoExportar As String, ByVal szBasePartido As String)
        '**********************************************************
        ' Arreglado para crear la base del partido en la ruta de Exportar. 2002-09-23
        '*************************************************************
        Dim sql As String
        Dim Rs, Rs1 As DAO.Recordset
        Dim bdComp As DAO.Database
        Dim bdBasePartido As DAO.Database

        Dim DaoBase1 As DaoBase
        Dim DaoBase2 As DaoBase

        Dim sNdbase As String

        Try
            DaoBase1 = New DaoBase
            bdBasePartido = DaoBase1.OpenDatabase(szBasePartido)

            sql = "SELECT * FROM  DatosGenerales"
            Rs1 = bdBasePartido.OpenRecordset(sql)

            If Not Rs1.EOF Then
                sNdbase = sDiscoExportar & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Rs1.Fields("CodCompeticion").Value) & ".Mdb"
                If My.Computer.FileSystem.FileExists(sNdbase) Then
                    If Rs1.Fields("CodFase").Value = 0 Then
                        sql = "SELECT * FROM BasesDeDatos WHERE CodFase = " & Trim(Rs1.Fields("CodFase").Value) & " AND Jornada = " & Trim(Rs1.Fields("Jornada").Value) & " AND EquipoLocal = '" & Replace(Trim(Rs1.Fields("EquipoLocal").Value), "'", "''") & "' AND EquipoVisitante ='" & Replace(Trim(Rs1.Fields("EquipoVisitante").Value), "'", "''") & "'"
                    Else
                        sql = "SELECT * FROM BasesDeDatos WHERE CodFase = " & Trim(Rs1.Fields("CodFase").Value) & " AND JornadaFase = " & Trim(Rs1.Fields("JornadaFase").Value) & " AND EquipoLocal = '" & Replace(Trim(Rs1.Fields("EquipoLocal").Value), "'", "''") & "' AND EquipoVisitante ='" & Replace(Trim(Rs1.Fields("EquipoVisitante").Value), "'", "''") & "'"
                    End If

                    DaoBase2 = New DaoBase
                    bdComp = DaoBase2.OpenDatabase(sNdbase)
                    Rs = bdComp.OpenRecordset(sql)
                    If Rs.EOF Then
                        Rs.AddNew()

                        Rs.Fields("Descripcion").Value = Trim(Rs1.Fields("Descripcion").Value)

                        If Rs1.Fields("CodFase").Value = 0 Then
                            Rs.Fields("Jornada").Value = Rs1.Fields("Jornada").Value
                            Rs.Fields("JornadaFase").Value = 0
                        Else
                            Rs.Fields("Jornada").Value = 0
                            Rs.Fields("JornadaFase").Value = Rs1.Fields("JornadaFase").Value
                        End If
                        Rs.Fields("CodFase").Value = Rs1.Fields("CodFase").Value
                        Rs.Fields("CodEliminatoria").Value = 0
                        Rs.Fields("Nombre").Value = Trim(Rs1.Fields("Nombre").Value)
                        Rs.Fields("Documentador1").Value = "Importado Elvitra"
                        Rs.Fields("Documentador2").Value = "Importado Elvitra"
                        Rs.Fields("NidDocumentador1").Value = 99
                        Rs.Fields("NidDocumentador2").Value = 99
                        Rs.Fields("EquipoLocal").Value = Trim(Rs1.Fields("EquipoLocal").Value)
                        Rs.Fields("EquipoVisitante").Value = Trim(Rs1.Fields("EquipoVisitante").Value)
                        ' Fecha and FechaDocumentacion are copied as stored in the match base,
                        ' without the YYYY/MM/DD rebuilding used when the row comes from the
                        ' calendar.
                        Rs.Fields("Fecha").Value = Trim(Rs1.Fields("Fecha").Value)
                        Rs.Fields("FechaDocumentacion").Value = Trim(Rs1.Fields("FechaDocumentacion").Value)
                        If Not IsDBNull(Rs1.Fields("Grupo").Value) Then
                            If Trim(Rs1.Fields("Grupo").Value) = "" Then
                                Rs.Fields("Grupo").Value = " "
                            Else
                                Rs.Fields("Grupo").Value = Trim(Rs1.Fields("Grupo").Value)
                            End If
                        Else
                            Rs.Fields("Grupo").Value = " "
                        End If


                        'Guardar el partido localizado
                        Rs.Update()
                    End If
                    Rs.Close()
                    bdComp.Close()
                    DaoBase2 = Nothing

                End If


            End If
            Rs1.Close()
            bdBasePartido.Close()
            DaoBase1 = Nothing


        Catch ex As Exception
            EnviarcorreoElvitraEs("", "Error exportando partido al Servidor " & strF24.PartidoActivo, "Error: DarDeAltaPartidoEnBasePartidosDelServidor: " & ex.ToString)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Deletes every row of the table named in Tabla, one at a time through the recordset, with the
    ''' name placed into the SQL as given. Errors are swallowed, so a failure part way leaves the
    ''' rows already deleted gone and the rest in place.
    ''' </summary>
    Public Sub VaciarTablaDao(ByVal bdTmp As DAO.Database, ByVal Tabla As String)

        'Esta función sirve para borrar todos los registros de una tabla DAO.
        Try
            Dim sql As String
            Dim Rs As DAO.Recordset

            sql = "SELECT * FROM " & Tabla
            Rs = bdTmp.OpenRecordset(sql)
            While Not Rs.EOF
                Rs.Delete()
                Rs.MoveNext()
            End While
            Rs.Close()

        Catch ex As Exception

        End Try

    End Sub

End Module
