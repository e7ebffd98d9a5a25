' Copies one match from the MySQL calendar, reached through the shared ADODB connection bdMySQL,
' into the DatosGenerales table of a per-match Access database opened with DAO. It also writes the
' Arbitro table when a referee is known, then registers the match in a per-competition Partidos
' index database. RellenarDatosGeneralesMySql drives the flow. GetEntrenadorMySql and
' GetArbitroMySql each return an id and pass a name back through a ByRef string, and
' DarDeAltaPartidoEnBasePartidosMySql reads the calendar recordset that the caller still holds
' open. The code reads module state (sNbBaseParSel, lIdParSel, lCodCSel, DiscoBase, FechaHoy) and
' sets bArbitroIncluido.
Option Strict Off
Option Explicit On
Imports DAO
Imports ADODB
Imports JRO
Imports System.Data.OleDb

Partial Module Mdl_Funciones
    ''' <summary>
    ''' Looks up the calendar row for competition idCompe and match idPar, joined to its competition
    ''' and stadium. If no row matches, it only logs and closes, so bdPart is left untouched and the
    ''' index database gets no entry.
    ''' </summary>
    Public Sub RellenarDatosGeneralesMySql(ByVal bdPart As DAO.Database, ByVal idCompe As Integer, ByVal idPar As Integer)
        'Rellena datos de partido en tabla datos generales y arbitros

        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim rsPart As DAO.Recordset
        Dim rsArb As DAO.Recordset
        Dim microada As DAO.Field

        'Buscar datos del partido en Mysql
        Dim Sql As String
        Sql = "SELECT Calendario.*, Competiciones.nbCompe, Competiciones.idTipoCompe, Competiciones.idTipoEquipo, Competiciones.idCompeUnico, Competiciones.idDeporte, Competiciones.Temporada, Estadios.nbEstadio, Estadios.Capacidad FROM Calendario, Competiciones, Estadios"
        ' Trim turns the integer into text for concatenation, so 42 yields "WHERE
        ' Calendario.idCompe = 42".
        Sql = Sql & " WHERE Calendario.idCompe = " & Trim(idCompe)
        Sql = Sql & " AND idCal = " & Trim(idPar)
        Sql = Sql & " AND Calendario.idCompe = Competiciones.idCompe"
        Sql = Sql & " AND Calendario.idestadio = Estadios.idEstadio"

        ' Fields are only read from this recordset; it stays open until
        ' DarDeAltaPartidoEnBasePartidosMySql has read nbCompe, Jornada, Fecha, Grupo and the team
        ' names from it.
        rs.Open(Sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        '
        If (Not rs.EOF) Then

            'Llenamos tabla Datos Generales
            Sql = "SELECT * FROM DatosGenerales"
            ' DatosGenerales is treated as a single-row table: an existing first row is
            ' overwritten in place, otherwise one row is added.
            rsPart = bdPart.OpenRecordset(Sql, RecordsetTypeEnum.dbOpenDynaset)

            If (Not rsPart.EOF) Then
                rsPart.Edit()
            Else
                rsPart.AddNew()
            End If

            rsPart.Fields("TVs").Value = Trim(rs.Fields("idTV").Value)
            rsPart.Fields("PACOIL").Value = Mdl_Fichas.GetPACOIFromMySql(bdMySQL, rs.Fields("idLoc").Value)
            rsPart.Fields("PACOIV").Value = Mdl_Fichas.GetPACOIFromMySql(bdMySQL, rs.Fields("idVis").Value)
            rsPart.Fields("TEQU").Value = Trim(rs.Fields("idTipoEquipo").Value)

            Try
                ' Any exception from reading or assigning idDeporte, for example a missing column,
                ' falls back to 1.
                rsPart.Fields("idDeporte").Value = rs.Fields("idDeporte").Value
            Catch ex As Exception
                rsPart.Fields("idDeporte").Value = 1 'Fútbol 
            End Try

            rsPart.Fields("LEqui").Value = 1
            rsPart.Fields("VEqui").Value = 1

            rsPart.Fields("TipoCompeticion").Value = rs.Fields("idTipoCompe").Value

            rsPart.Fields("CodCompeticion").Value = idCompe
            ' The code is zero-padded to five digits, so 42 becomes "00042".
            rsPart.Fields("Competicion").Value = String.Format("{0:00000}", idCompe)

            Dim ind As Short
            ' The match is found case-insensitively, but Mid copies the original casing. For
            ' example, "D:\Data\Drasara\Partidos\P1.mdb" becomes
            ' "c:\Drasara\Partidos\P1.mdb". Paths without that folder are stored unchanged.
            ind = InStr(UCase(sNbBaseParSel), UCase("\Drasara\Partidos\"))
            If (ind > 0) Then
                rsPart.Fields("Nombre").Value = "c:" & Mid(sNbBaseParSel, ind)
            Else
                rsPart.Fields("Nombre").Value = sNbBaseParSel
            End If

            rsPart.Fields("Descripcion").Value = Trim(rs.Fields("nbCompe").Value)
            rsPart.Fields("EquipoLocal").Value = Trim(rs.Fields("nbLoc").Value)
            rsPart.Fields("CodLocal").Value = rs.Fields("idLoc").Value

            rsPart.Fields("EquipoVisitante").Value = Trim(rs.Fields("nbVis").Value)
            rsPart.Fields("CodVisitante").Value = rs.Fields("idVis").Value


            Dim sNbEntr As String
            sNbEntr = ""
            ' sNbEntr is a shared output buffer. GetEntrenadorMySql overwrites it on every path
            ' ("Desconocido" when no coach is found, "" on error), so it must be copied before the
            ' next call reuses it.
            rsPart.Fields("CodEntrenadorLocal").Value = GetEntrenadorMySql(rs.Fields("idLoc").Value, sNbEntr)
            rsPart.Fields("EntrenadorLocal").Value = sNbEntr

            rsPart.Fields("CodEntrenadorVisitante").Value = GetEntrenadorMySql(rs.Fields("idVis").Value, sNbEntr)
            rsPart.Fields("EntrenadorVisitante").Value = sNbEntr


            ' CodFase 0 stores the round in Jornada; any other phase moves it to JornadaFase. For
            ' example, CodFase 2 with Jornada 3 gives Jornada 0 and JornadaFase 3. The index
            ' database uses the same rule.
            If rs.Fields("CodFase").Value = 0 Then
                rsPart.Fields("Jornada").Value = rs.Fields("Jornada").Value
                rsPart.Fields("JornadaFase").Value = 0
            Else
                rsPart.Fields("JornadaFase").Value = rs.Fields("Jornada").Value
                rsPart.Fields("Jornada").Value = 0

            End If
            rsPart.Fields("CodFase").Value = rs.Fields("CodFase").Value

            ' A null group is stored as an empty string here, while the index database stores a
            ' single space.
            If (Not IsDBNull(rs.Fields("Grupo").Value)) Then
                rsPart.Fields("Grupo").Value = Trim(rs.Fields("Grupo").Value)
            Else
                rsPart.Fields("Grupo").Value = ""
            End If

            rsPart.Fields("Estadio").Value = Trim(rs.Fields("nbEstadio").Value)
            rsPart.Fields("CodEstadio").Value = rs.Fields("idEstadio").Value

            rsPart.Fields("Capacidad").Value = rs.Fields("Capacidad").Value

            microada = rsPart.Fields("Fecha")
            ' The source date is split by position into 4+2+2 characters joined with slashes, so
            ' "12345678" becomes "1234/56/78". Shorter text yields truncated parts.
            microada.Value = Mid(Trim(rs.Fields("Fecha").Value), 1, 4) & "/" & Mid(Trim(rs.Fields("Fecha").Value), 5, 2) & "/" & Mid(Trim(rs.Fields("Fecha").Value), 7, 2)

            rsPart.Fields("Hora").Value = Trim(rs.Fields("Hora").Value)

            ' The buffer is cleared before each referee lookup. iOrden 1 to 4 selects, in turn,
            ' the referee, the first assistant, the second assistant and the fourth official.
            sNbEntr = ""
            rsPart.Fields("IDArbitro").Value = GetArbitroMySql(idCompe, rs.Fields("idCal").Value, 1, sNbEntr)
            rsPart.Fields("Arbitro").Value = sNbEntr

            sNbEntr = ""
            rsPart.Fields("IDAsistente1").Value = GetArbitroMySql(idCompe, rs.Fields("idCal").Value, 2, sNbEntr)
            rsPart.Fields("Asistente1").Value = sNbEntr

            sNbEntr = ""
            rsPart.Fields("IDAsistente2").Value = GetArbitroMySql(idCompe, rs.Fields("idCal").Value, 3, sNbEntr)
            rsPart.Fields("Asistente2").Value = sNbEntr

            sNbEntr = ""
            rsPart.Fields("IDCuartoArbitro").Value = GetArbitroMySql(idCompe, rs.Fields("idCal").Value, 4, sNbEntr)
            rsPart.Fields("CuartoArbitro").Value = sNbEntr

            ' Both documentador slots get the fixed id -10 and a fixed name. The index database
            ' uses 99 instead.
            rsPart.Fields("NIDDocumentador1").Value = -10
            rsPart.Fields("Documentador1").Value = "PrivoTec"
            rsPart.Fields("NIDDocumentador2").Value = -10
            rsPart.Fields("Documentador2").Value = "PrivoTec"

            microada = rsPart.Fields("FechaDocumentacion")
            ' FechaHoy is cut up with the same 4+2+2 split, so it must hold eight characters in
            ' that order.
            microada.Value = Mid(FechaHoy, 1, 4) & "/" & Mid(FechaHoy, 5, 2) & "/" & Mid(FechaHoy, 7, 2)

            ' Ojo, esta no es fiable, estamos tomando el que nos pasan por parametro. Habría que ver cual es el bueno, si calcularlo  a partir de otros campos o cual
            rsPart.Fields("IDPAR").Value = lIdParSel
            ' WIDPAR comes from the calendar's own id, unlike IDPAR, which comes from module
            ' state.
            rsPart.Fields("WIDPAR").Value = rs.Fields("idCalElvitra").Value
            rsPart.Fields("CodTV").Value = rs.Fields("idTV").Value

            'Default por si no tenemos los datos de la cadena
            rsPart.Fields("Flow").Value = -1


            rsPart.Fields("LocalCorto").Value = GetNombreCorto(rs.Fields("idLoc").Value)
            rsPart.Fields("VisitanteCorto").Value = GetNombreCorto(rs.Fields("idVis").Value)

            'Nuevas preguntas sacar
            rsPart.Fields("VersionPrograma").Value = "MIX Importado Elvitra"
            rsPart.Fields("TipoPartido").Value = 1 'FUTBOL
            rsPart.Fields("idUnico").Value = rs.Fields("idCompeUnico").Value
            rsPart.Fields("idTemp").Value = rs.Fields("Temporada").Value


            ' GSDirecto is copied as the documentation level. Only the value 3 sets Narrado to 1;
            ' any other value gives 0.
            rsPart.Fields("NivelDoc").Value = rs.Fields("GSDirecto").Value

            ' Clave temporal de los Narrados
            If rs.Fields("GSDirecto").Value = 3 Then
                rsPart.Fields("Narrado").Value = 1
            Else
                rsPart.Fields("Narrado").Value = 0
            End If

            ' GetArbitroMySql returns 0 when no referee is found or on error, so only a positive
            ' id writes the Arbitro table. The value is read from the pending DatosGenerales edit
            ' buffer before Update.
            If rsPart.Fields("IDArbitro").Value > 0 Then
                Sql = "SELECT * FROM Arbitro"
                rsArb = bdPart.OpenRecordset(Sql, RecordsetTypeEnum.dbOpenDynaset)

                ' Same single-row pattern as DatosGenerales: the first existing row is reused.
                If (Not rsArb.EOF) Then
                    rsArb.Edit()
                Else
                    rsArb.AddNew()
                End If


                Dim I As Short
                ' Every column is first reset, text and memo to a single space and all others to
                ' 0, so no value from a previous referee survives in the reused row. Only the id
                ' and name are set afterwards.
                For I = 0 To (rsArb.Fields.Count - 1)
                    If rsArb.Fields(I).Type = DAO.DataTypeEnum.dbText Or rsArb.Fields(I).Type = DAO.DataTypeEnum.dbMemo Then
                        rsArb.Fields(I).Value = " "
                    Else
                        rsArb.Fields(I).Value = 0
                    End If
                Next


                rsArb.Fields("IDArbitro").Value = rsPart.Fields("IDArbitro").Value
                rsArb.Fields("Nombre").Value = Trim(rsPart.Fields("Arbitro").Value)

                rsArb.Update()
                ' Module flag telling later code whether a referee row was written. It is set on
                ' both branches.
                bArbitroIncluido = True
                rsArb.Close()
            Else
                bArbitroIncluido = False
            End If

            ' DatosGenerales is committed only after the Arbitro row, which reads from its edit
            ' buffer.
            rsPart.Update()
            rsPart.Close()
            rsPart = Nothing

            'Registrar Partido en la base de Datos Partidos 
            DarDeAltaPartidoEnBasePartidosMySql(rs, sNbBaseParSel)
            ' Closed only after registration, because DarDeAltaPartidoEnBasePartidosMySql reads
            ' fields from this open recordset.
            rs.Close()
            rs = Nothing

        Else
            ' On the missing-row path, bArbitroIncluido and the match database are not changed.
            WriteLog("Error: RellenarDatosGeneralesMySql: No existe en calendario ", 1)
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Joins the team to its coach and uses only the first row. It returns the coach id, with the
    ''' trimmed name in sNbEntr. No match gives 0 and "Desconocido". An exception is logged, the
    ''' recordset is closed if still open, and the result is 0 and "".
    ''' </summary>
    Public Function GetEntrenadorMySql(ByVal lCodEqGs As Integer, ByRef sNbEntr As String) As Integer
        Dim iCodEntr As Integer
        Dim rs As ADODB.Recordset = Nothing
        Try

            Dim Sql As String

            Sql = "SELECT  EQ.idEntrenador, ENT.idEntrenador, ENT.nbEntrenador FROM Equipos EQ, Entrenadores ENT"
            Sql = Sql & " WHERE idEquipo = " & Trim(lCodEqGs)
            Sql = Sql & " AND EQ.idEntrenador = ENT.idEntrenador"

            rs = New ADODB.Recordset
            rs.Open(Sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            '
            If (Not rs.EOF) Then
                sNbEntr = Trim(rs.Fields("nbEntrenador").Value)
                ' The join makes EQ.idEntrenador equal to ENT.idEntrenador, so whichever column
                ' the name resolves to gives the same id.
                iCodEntr = rs.Fields("idEntrenador").Value
            Else
                sNbEntr = "Desconocido"
                iCodEntr = 0
            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            WriteLog("Error, Error en GetEntrenadormysql: " & PartidoActivo & ": " & ex.ToString, 1)
            If rs IsNot Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
            sNbEntr = ""
            iCodEntr = 0
        End Try

        Return iCodEntr
    End Function
    ''' <summary>
    ''' Finds the official of the given order for one match, using only the first matching row. Both
    ''' the no-row case and an exception give 0 and an empty name; the exception is also logged.
    ''' </summary>
    Public Function GetArbitroMySql(ByVal idCompe As Integer, ByVal idCal As Integer, ByVal iOrden As Short, ByRef sNbArb As String) As Integer
        Dim iCodArb As Integer
        Try

            Dim rs As ADODB.Recordset
            Dim Sql As String

            Sql = "SELECT  COM_ARB.*, ARB.nbArbitro FROM CalendarioArbitros COM_ARB, Arbitros ARB"
            Sql = Sql & " WHERE idCompe = " & Trim(idCompe)
            Sql = Sql & " AND idCal = " & Trim(idCal)
            Sql = Sql & " AND COM_ARB.idArbitro = ARB.idArbitro"
            ' idOrden distinguishes the officials of the same match, with 1 to 4 used by the
            ' caller.
            Sql = Sql & " AND  idOrden = " & Trim(iOrden)

            rs = New ADODB.Recordset
            rs.Open(Sql, bdMySQL, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            '
            If (Not rs.EOF) Then
                sNbArb = Trim(rs.Fields("nbArbitro").Value)
                iCodArb = rs.Fields("idArbitro").Value
            Else
                sNbArb = ""
                iCodArb = 0
            End If

            rs.Close()
            rs = Nothing
        Catch ex As Exception
            WriteLog("Error, Error en GetArbitro: " & PartidoActivo & ": " & ex.ToString, 1)
            sNbArb = ""
            iCodArb = 0
        End Try

        Return iCodArb
    End Function
    Sub DarDeAltaPartidoEnBasePartidosMySql(ByVal rsCal As ADODB.Recordset, ByVal szbase As String)
        Dim nbBase As String

        ' Builds the per-competition index path with a five-digit code. For example, DiscoBase
        ' "X:" with lCodCSel 7 gives "X:\Drasara\BasesDatos\Partidos00007.Mdb".
        nbBase = DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lCodCSel) & ".Mdb"

        ' A missing index database ends the method silently, and the match is simply not
        ' registered.
        If (Not My.Computer.FileSystem.FileExists(nbBase)) Then
            Exit Sub
        End If

        'Abrimos la base de datos.
        Dim db As New DaoBase
        Dim bd As DAO.Database

        bd = db.OpenDatabase(nbBase)

        Dim ind As Short
        Dim rs As DAO.Recordset
        Dim Sql As String


        Sql = "SELECT * FROM BasesDeDatos"
        rs = bd.OpenRecordset(Sql, RecordsetTypeEnum.dbOpenDynaset)

        ' A new row is appended on every call, with no check for an existing entry for this match.
        rs.AddNew()
        rs.Fields("Descripcion").Value = Trim(rsCal.Fields("nbCompe").Value)

        If rsCal.Fields("CodFase").Value = 0 Then
            rs.Fields("Jornada").Value = rsCal.Fields("Jornada").Value
            rs.Fields("JornadaFase").Value = 0
        Else
            rs.Fields("Jornada").Value = 0
            rs.Fields("JornadaFase").Value = rsCal.Fields("Jornada").Value
        End If


        rs.Fields("CodFase").Value = rsCal.Fields("CodFase").Value
        rs.Fields("CodEliminatoria").Value = 0

        ' Same path rewrite as DatosGenerales.Nombre: the part from "\Drasara\Partidos\" onward is
        ' kept with its original casing and prefixed with "c:".
        ind = InStr(UCase(szbase), UCase("\Drasara\Partidos\"))
        If (ind > 0) Then
            rs.Fields("Nombre").Value = "c:" & Mid(szbase, ind)
        Else
            rs.Fields("Nombre").Value = szbase
        End If

        rs.Fields("Documentador1").Value = "Importado Elvitra"
        rs.Fields("Documentador2").Value = "Importado Elvitra"
        rs.Fields("NidDocumentador1").Value = 99
        rs.Fields("NidDocumentador2").Value = 99

        rs.Fields("EquipoLocal").Value = Trim(rsCal.Fields("nbLoc").Value)
        rs.Fields("EquipoVisitante").Value = Trim(rsCal.Fields("nbVis").Value)

        Dim microada As DAO.Field
        microada = rs.Fields("Fecha")
        microada.Value = Mid(Trim(rsCal.Fields("Fecha").Value), 1, 4) & "/" & Mid(Trim(rsCal.Fields("Fecha").Value), 5, 2) & "/" & Mid(Trim(rsCal.Fields("Fecha").Value), 7, 2)


        microada = rs.Fields("FechaDocumentacion")
        ' Here the documentation date comes from the local clock, zero-padded to yyyy/mm/dd, not
        ' from FechaHoy.
        microada.Value = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' A null or blank group is stored as a single space; any other value is trimmed.
        If Not IsDBNull(rsCal.Fields("Grupo").Value) Then
            If Trim(rsCal.Fields("Grupo").Value) = "" Then
                rs.Fields("Grupo").Value = " "
            Else

                rs.Fields("Grupo").Value = Trim(rsCal.Fields("Grupo").Value)
            End If
        Else
            rs.Fields("Grupo").Value = " "
        End If

        'Asumimos que nunca dará de alta de una base existente
        rs.Update()
        rs.Close()
        ' Both the recordset and the index database opened by this method are closed before
        ' returning.
        bd.Close()

    End Sub
End Module
