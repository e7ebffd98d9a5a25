' Links feed ids for players, teams and referees to MySQL rows read through ADODB, and keeps a
' per-match DAO Access database in step with substitutions, red cards and playing time. Lookups
' return the MySQL id when a row matches. When none matches they return a negative feed id or a
' fixed fallback, so callers can tell unmatched rows by sign or value. The Alineacion routines
' share one CodPuesto/Puesto coding: starters 1/T, players who came on 2/J, substituted starters
' 3/C and substituted players 4/K, sent-off variants 5 to 8 and 14, and bench 10/R. The flagged
' Cambios and Tarjetas routines mark each source row Actualizado or Corregido so a later call
' skips it. New feed players are read from the Player table above a threshold id and inserted by
' AnadirJugadorDeElvitraADrasara_MySQL, which mails, shows and logs its failures.
Option Strict Off
Option Explicit On

Imports System.Net
Imports System.Net.Mime
Imports DAO
Imports DAO.RecordsetTypeEnum
Imports ADODB
Imports MySQLDriverCS


Module Mdl_Jugadores

    Public Function GetIdGs_Access(ByVal bdInf As Database, ByVal lIdElvitra As Integer, ByRef sNomGs As String, ByRef CodDem As Short) As Integer

    End Function

    ''' <summary>
    ''' Finds the MySQL player whose idJugadorElvitra and idDeporte both match and fills sNomGs and
    ''' CodDem from the first row. When no row matches it logs the id and returns the negated feed
    ''' id, so 5123 gives -5123, and both ByRef arguments keep the caller's values.
    ''' </summary>
    Public Function GetIdGs(ByVal lIdElvitra As Integer, ByRef sNomGs As String, ByRef CodDem As Short) As Integer
        Dim rJug As ADODB.Recordset
        Dim lAux As Integer
        Dim sSql As String

        sSql = "SELECT * FROM Jugadores WHERE idJugadorElvitra = " & Trim(lIdElvitra)
        ' CodigoDeporte limits the match to rows of the current sport; the ids are numeric, so
        ' they are concatenated without quotes.
        sSql = sSql & " AND idDeporte = " & Trim(CodigoDeporte)

        rJug = New ADODB.Recordset
        rJug.Open(sSql, bdMySQL)

        If rJug.EOF Then
            WriteLog("Error: No existe en drasara el jugador : " & Trim(lIdElvitra), 1)

            ' A negative result is the not-found signal, so a caller cannot mistake it for a real
            ' idJugador.
            lAux = -lIdElvitra

        Else
            lAux = rJug("idJugador").Value
            sNomGs = Trim(rJug("nbJugador").Value)
            CodDem = rJug("idDemarcacion").Value

        End If
        rJug.Close()

        GetIdGs = lAux

    End Function

    Public Function GetCodigoEquipoGs_Access(ByVal bdInf As Database, ByVal lCodOp As Integer, ByRef sNomGs As String) As Integer

    End Function

    ''' <summary>
    ''' The defaults are set before the query, so an unmatched team returns -lCodOp with sNomGs "No
    ''' existe". A match returns idEquipo converted with CInt and the trimmed nbEquipo from the
    ''' first row.
    ''' </summary>
    Public Function GetCodigoEquipoGs(ByVal lCodOp As Integer, ByRef sNomGs As String) As Integer
        Dim lGs As Integer
        Dim rEq As ADODB.Recordset
        Dim sSql As String


        sNomGs = "No existe"
        lGs = -lCodOp

        sSql = "SELECT idEquipo, nbEquipo FROM Equipos "
        sSql = sSql & " WHERE(idDeporte = " & Trim(CodigoDeporte)
        sSql = sSql & " AND idEquipoElvitra = " & Trim(lCodOp)
        sSql = sSql & " )"

        rEq = New ADODB.Recordset
        rEq.Open(sSql, bdMySQL)

        If Not rEq.EOF Then
            lGs = CInt(rEq("idEquipo").Value)
            sNomGs = Trim(rEq("nbEquipo").Value)
        End If
        rEq.Close()

        GetCodigoEquipoGs = lGs

    End Function

    ''' <summary>
    ''' Maps a position word to 1 to 4 without regard to case, so "Goalkeeper" and "GOALKEEPER" both
    ''' give 1. Any other text, including an empty string, falls to 3.
    ''' </summary>
    Public Function GetCodDemarcacion(ByVal sPos As String) As Short
        Select Case UCase(sPos)

            Case "GOALKEEPER"
                GetCodDemarcacion = 1

            Case "DEFENDER"
                GetCodDemarcacion = 2

            Case "MIDFIELDER"
                GetCodDemarcacion = 3

            Case "STRIKER"
                GetCodDemarcacion = 4

            Case Else
                GetCodDemarcacion = 3 'Vamos a decir que si salio de sub es un centrocampista

        End Select


    End Function
    ''' <summary>
    ''' Only the first Alineacion row with this idElvitra changes. The codes match
    ''' ActualizarCambiosAlineacion: T 1, J 2, C 3, R 10. "E" sets only Puesto, and an unknown sPos
    ''' changes only Dorsal.
    ''' </summary>
    Public Sub ActualizarJugador(ByVal bdTmp As Database, ByVal iNidOp As Integer, ByVal iDor As Short, ByVal sPos As String)
        Dim rJugador As DAO.Recordset
        Dim sSql As String


        sSql = "SELECT Dorsal, Puesto, CodPuesto FROM Alineacion WHERE idElvitra = " & Trim(iNidOp)
        rJugador = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        If Not rJugador.EOF Then
            rJugador.Edit()
            rJugador.Fields("Dorsal").Value = iDor
            Select Case UCase(sPos)
                Case "START" 'Titular
                    rJugador.Fields("Puesto").Value = "T"
                    rJugador.Fields("CodPuesto").Value = 1

                Case "SUB" 'Sustituto
                    rJugador.Fields("Puesto").Value = "R"
                    rJugador.Fields("CodPuesto").Value = 10

                Case "C" 'Cambio
                    rJugador.Fields("Puesto").Value = "C"
                    rJugador.Fields("CodPuesto").Value = 3

                Case "J" 'Jugador
                    rJugador.Fields("Puesto").Value = "J"
                    rJugador.Fields("CodPuesto").Value = 2

                Case "E" 'Expulsado
                    rJugador.Fields("Puesto").Value = "E"

            End Select
            rJugador.Update()

        End If
        rJugador.Close()
    End Sub
    ''' <summary>
    ''' Works on both sides, CodLV 1 then 2. It numbers PSis 1, 2, 3 and so on over rows with
    ''' CodPuesto 1, 3 or 5, then gives every bench row (CodPuesto 10) -1 in all three time fields.
    ''' </summary>
    Public Sub PonerPosicionesSistemaYTiempoInicial(ByVal bdTmp As Database)
        Dim rJugador As DAO.Recordset
        Dim sSql As String
        Dim i As Integer
        Dim iEquipo As Integer

        For iEquipo = 1 To 2
            ' Rows with a lower CodDemarcacion get a lower PSis. Rows with equal CodDemarcacion
            ' are numbered in whatever order the database returns them.
            sSql = "SELECT PSis FROM Alineacion WHERE (CodPuesto = 1 OR CodPuesto = 3 OR CodPuesto = 5) AND CodLV = " & Trim(iEquipo) & " ORDER BY CodDemarcacion "
            rJugador = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            i = 1
            ' The i <= 11 guard caps the numbering at eleven, so a twelfth matching row of a side
            ' keeps its previous PSis.
            While Not rJugador.EOF And i <= 11
                rJugador.Edit()
                rJugador.Fields("PSis").Value = i
                i = i + 1
                rJugador.Update()
                rJugador.MoveNext()

            End While
            rJugador.Close()
        Next iEquipo

        ' -1 in the three time fields marks a bench player with no time on the pitch; the undo
        ' pass of ActualizarCambiosAlineacion writes the same values.
        sSql = "SELECT Tiempo, TiempoEntra, TiempoSale FROM Alineacion WHERE CodPuesto = 10"
        rJugador = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rJugador.EOF
            rJugador.Edit()
            rJugador.Fields("Tiempo").Value = -1
            rJugador.Fields("TiempoEntra").Value = -1
            rJugador.Fields("TiempoSale").Value = -1
            rJugador.Update()
            rJugador.MoveNext()

        End While
        rJugador.Close()


    End Sub
    ''' <summary>
    ''' Writes the referee into DatosGenerales of bdTmp. When the MySQL Arbitro table has a row for
    ''' the feed id, its idArbitro is copied together with the name that GetNombreArbitro reads from
    ''' Arbitros. Otherwise CasarArbitro matches by name and records the pairing in bdGsOp. Its
    ''' result, idArbitro or -idArbOp, becomes IdArbitro, and the Arbitro column is left as it was.
    ''' </summary>
    Public Sub AnadirArbitro(ByVal bdInf As Database, ByVal bdTmp As Database, ByVal bdGsOp As Database, ByVal idArbOp As Integer, ByVal szNbOp As String)
        Dim rArbOp As ADODB.Recordset
        Dim rArb As DAO.Recordset
        Dim sSql As String
        Dim idGs As Integer
        Dim sNb As String

        sSql = "SELECT * FROM Arbitro WHERE idArbitroElvitra = " & Trim(idArbOp)
        rArbOp = New ADODB.Recordset
        rArbOp.Open(sSql, bdMySQL)

        If Not rArbOp.EOF Then
            sSql = "SELECT Arbitro, IdArbitro FROM DatosGenerales"
            rArb = bdTmp.OpenRecordset(sSql, dbOpenDynaset)
            ' Edit and Update act on the current row, which is the first row returned, so only
            ' that row of DatosGenerales changes.
            rArb.Edit()


            rArb.Fields("IdArbitro").Value = rArbOp.Fields("idArbitro").Value
            rArb.Fields("Arbitro").Value = GetNombreArbitro(rArbOp.Fields("idArbitro").Value)


            rArb.Update()
            rArb.Close()


        Else
            sSql = "SELECT Arbitro, IdArbitro FROM DatosGenerales"
            rArb = bdTmp.OpenRecordset(sSql, dbOpenDynaset)
            rArb.Edit()


            rArb.Fields("IdArbitro").Value = CasarArbitro(bdGsOp, idArbOp, szNbOp, szNbOp)


            rArb.Update()
            rArb.Close()

        End If
        rArbOp.Close()


    End Sub
    Public Function GetNombreArbitro_Access(ByVal bdInf As Database, ByVal lIdArb As Integer) As String

        GetNombreArbitro_Access = ""

    End Function
    ''' <summary>
    ''' Returns the trimmed nbArbitro for the id, or an empty string when no Arbitros row has it.
    ''' </summary>
    Public Function GetNombreArbitro(ByVal lIdArb As Integer) As String

        Dim rArb As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT  nbArbitro FROM Arbitros WHERE idArbitro = " & Trim(lIdArb)

        rArb = New ADODB.Recordset
        rArb.Open(sSql, bdMySQL)

        If Not rArb.EOF Then

            GetNombreArbitro = Trim(rArb("nbArbitro").Value)

        Else
            GetNombreArbitro = ""

        End If
        rArb.Close()

    End Function

    Public Function CasarArbitro_Access(ByVal bdInf As Database, ByVal bdGsOp As Database, ByVal idArbOp As Integer, ByVal szNbOp As String, ByRef szNbGs As String) As Integer

    End Function

    ''' <summary>
    ''' Looks up the referee by exact name in MySQL and appends one row to the Arbitros table of
    ''' bdGsOp, linking idElvitra and nbElvitra to idGs. The return value and idGs are idArbitro on
    ''' a match and -idArbOp otherwise. szNbGs receives the trimmed MySQL name or the feed name.
    ''' </summary>
    Public Function CasarArbitro(ByVal bdGsOp As Database, ByVal idArbOp As Integer, ByVal szNbOp As String, ByRef szNbGs As String) As Integer

        Dim rArbGS As DAO.Recordset
        Dim rArb As ADODB.Recordset
        Dim sSql As String

        ' Backslashes and single quotes are doubled, so a name such as x'y goes inside the quoted
        ' SQL value as x''y and MySQL compares it with the literal name.
        sSql = "SELECT  nbArbitro, idArbitro FROM Arbitros WHERE nbArbitro = '" & Replace(Replace(Trim(szNbOp), "\", "\\"), "'", "''") & "'"
        rArb = New ADODB.Recordset
        rArb.Open(sSql, bdMySQL)

        sSql = "SELECT * FROM Arbitros"
        rArbGS = bdGsOp.OpenRecordset(sSql, dbOpenDynaset)
        ' AddNew runs before the branch, so each call adds a row whether or not the name matched,
        ' and repeated calls for one referee add repeated rows.
        rArbGS.AddNew()

        If Not rArb.EOF Then
            rArbGS.Fields("idGs").Value = rArb.Fields("idArbitro").Value
            rArbGS.Fields("idElvitra").Value = idArbOp
            rArbGS.Fields("nbElvitra").Value = szNbOp
            szNbGs = Trim(rArb.Fields("nbArbitro").Value)
            CasarArbitro = rArb.Fields("idArbitro").Value

        Else
            rArbGS.Fields("idGs").Value = -idArbOp
            rArbGS.Fields("idElvitra").Value = idArbOp
            rArbGS.Fields("nbElvitra").Value = szNbOp
            szNbGs = szNbOp
            CasarArbitro = -idArbOp

        End If
        ' usrAlta is sFechaHoy followed by a fixed program tag; usrModif starts empty.
        rArbGS.Fields("usrAlta").Value = sFechaHoy & "-Programa GsElvitra"
        rArbGS.Fields("usrModif").Value = ""
        rArbGS.Update()
        rArbGS.Close()
        rArb.Close()

    End Function
    Public Function GetEntrenador_Access(ByVal bdInf As Database, ByVal lCodEqGs As Integer, ByRef sNbEntr As String) As Integer

    End Function
    ''' <summary>
    ''' The LEFT OUTER JOIN with IFNULL makes a team without a coach return id 0 and an empty name.
    ''' Only an idEquipo missing from Equipos reaches the else branch, which returns 0 and
    ''' "Desconocido".
    ''' </summary>
    Public Function GetEntrenador(ByVal lCodEqGs As Integer, ByRef sNbEntr As String) As Integer
        Dim rEnt As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT IFNULL(ENT.idEntrenador,0) as idEntrenador"
        sSql = sSql & ", IFNULL(ENT.nbEntrenador,'') as nbEntrenador"
        sSql = sSql & " FROM Equipos EQU"
        sSql = sSql & " LEFT OUTER JOIN Entrenadores ENT       ON ENT.idEntrenador  = EQU.idEntrenador"
        sSql = sSql & "  WHERE idEquipo = " & Trim(lCodEqGs)
        rEnt = New ADODB.Recordset
        rEnt.Open(sSql, bdMySQL)

        If Not rEnt.EOF Then
            sNbEntr = Trim(rEnt("nbEntrenador").Value)
            GetEntrenador = CInt(rEnt("idEntrenador").Value)

        Else
            sNbEntr = "Desconocido"
            GetEntrenador = 0

        End If
        rEnt.Close()

    End Function
    Public Function GetCapacidadEstadio_Access(ByVal bdInf As Database, ByVal lIdSt As Integer) As Integer

    End Function
    ''' <summary>
    ''' Returns Capacidad converted with CInt, or 0 when no Estadios row has the id. CInt raises on
    ''' a NULL Capacidad.
    ''' </summary>
    Public Function GetCapacidadEstadio(ByVal lIdSt As Integer) As Integer
        Dim rCap As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT Capacidad FROM Estadios WHERE idEstadio = " & Trim(lIdSt)

        rCap = New ADODB.Recordset
        rCap.Open(sSql, bdMySQL)

        If Not rCap.EOF Then

            GetCapacidadEstadio = CInt(rCap("Capacidad").Value)

        Else
            GetCapacidadEstadio = 0

        End If
        rCap.Close()

    End Function
    ''' <summary>
    ''' Soft delete: every goal of side iCodLV gets Borrado = 1 and stays in the Gol table.
    ''' </summary>
    Public Sub BorrarGoles(ByVal bdTmp As Database, ByVal iCodLV As Short)
        Dim sSql As String
        Dim rGol As DAO.Recordset


        sSql = "SELECT * FROM Gol WHERE CodLV = " & Trim(iCodLV)
        rGol = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rGol.EOF
            rGol.Edit()
            rGol.Fields("Borrado").Value = 1
            rGol.Update()
            rGol.MoveNext()

        End While
        rGol.Close()

    End Sub
    ''' <summary>
    ''' Marks every substitution of the side Borrado = 1. Rows that were already applied
    ''' (Actualizado = 1) are then reverted by the first pass of ActualizarCambiosAlineacion.
    ''' </summary>
    Public Sub BorrarCambios(ByVal bdTmp As Database, ByVal iCodLV As Short)
        Dim sSql As String
        Dim rCambios As DAO.Recordset


        sSql = "SELECT Borrado FROM Cambios WHERE CodLV = " & Trim(iCodLV)
        rCambios = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rCambios.EOF
            rCambios.Edit()
            rCambios.Fields("Borrado").Value = 1
            rCambios.Update()
            rCambios.MoveNext()

        End While
        rCambios.Close()

    End Sub
    ''' <summary>
    ''' Marks every card of the side Borrado = 1. For red cards (Color = 2) already applied,
    ''' ActualizarTarjetasAlineacion then restores the player's earlier code.
    ''' </summary>
    Public Sub BorrarTarjetas(ByVal bdTmp As Database, ByVal iCodLV As Short)
        Dim sSql As String
        Dim rCambios As DAO.Recordset


        sSql = "SELECT Borrado FROM Tarjetas WHERE CodLV = " & Trim(iCodLV)
        rCambios = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rCambios.EOF
            rCambios.Edit()
            rCambios.Fields("Borrado").Value = 1
            rCambios.Update()
            rCambios.MoveNext()

        End While
        rCambios.Close()


    End Sub

    ''' <summary>
    ''' Returns the Alineacion NIDJugador for a feed id and fills iDor and sNbJug from the same row.
    ''' With no match it returns 0, sets iDor to 0 and leaves sNbJug as passed.
    ''' </summary>
    Public Function GetNIDGs(ByVal bdTmp As Database, ByVal lNidElvitra As Integer, ByRef iDor As Short, ByRef sNbJug As String) As Integer
        Dim rJug As DAO.Recordset
        Dim sSql As String

        sSql = "SELECT  NIDJugador, Dorsal, Jugador FROM Alineacion WHERE idElvitra = " & Trim(lNidElvitra)
        rJug = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        If Not rJug.EOF Then
            iDor = rJug.Fields("Dorsal").Value
            sNbJug = rJug.Fields("Jugador").Value
            ' Trim turns the value into text; with Option Strict Off that text is converted back
            ' to Integer for the return value.
            GetNIDGs = Trim(rJug.Fields("NIDJugador").Value)
        Else
            iDor = 0
            GetNIDGs = 0
        End If

        rJug.Close()
    End Function
    ''' <summary>
    ''' Turns a period name and an absolute minute iTime into a part number (0 to 4) and the minute
    ''' within that part. It uses the per-part lengths in seconds stored in DatosGenerales instead
    ''' of fixed halves. For SECONDHALF with NSegundos1Parte = 2820, 2820 \ 60 = 47, so iTime 60
    ''' gives iMin 13.
    ''' </summary>
    Public Function GetTiempoPartidoDeEstado(ByVal bdtmp As Database, Periodo As String, ByVal iTime As Short, ByRef iMin As Short, ByVal iSeg As Short) As Short
        Dim sSql As String
        Dim rParte As DAO.Recordset

        sSql = "SELECT Parte, NSegundos1Parte,  NSegundos2Parte, NSegundos3Parte, NSegundos4Parte FROM DatosGenerales"
        rParte = bdtmp.OpenRecordset(sSql, dbOpenDynaset)

        Select Case UCase(Periodo)
            Case "FULLTIME" 'Partido agregado
                GetTiempoPartidoDeEstado = rParte.Fields("Parte").Value
                ' FULLTIME, HALFTIME and SHOOTOUT keep the stored Parte and read the field whose
                ' name is built from it, so Parte 2 reads NSegundos2Parte.
                iMin = rParte.Fields("NSegundos" & Trim(rParte.Fields("Parte").Value) & "Parte").Value
            Case "FIRSTHALF"
                GetTiempoPartidoDeEstado = 1
                iMin = iTime
            Case "SECONDHALF"  'Segunda Parte
                GetTiempoPartidoDeEstado = 2
                iMin = iTime - (rParte.Fields("NSegundos1Parte").Value \ 60)
            Case "HALFTIME"  'Descanso
                GetTiempoPartidoDeEstado = rParte.Fields("Parte").Value

                iMin = rParte.Fields("NSegundos" & Trim(rParte.Fields("Parte").Value) & "Parte").Value
            Case "EXTRAFIRSTHALF"  'Prórroga
                GetTiempoPartidoDeEstado = 3
                ' Extra time subtracts the whole minutes of the earlier parts. For example, 2820 +
                ' 2880 = 5700 seconds gives 95, so iTime 100 yields minute 5 of part 3.
                iMin = iTime - ((rParte.Fields("NSegundos1Parte").Value + rParte.Fields("NSegundos2Parte").Value) \ 60)
            Case "EXTRASECONDHALF"  'Prórroga
                GetTiempoPartidoDeEstado = 4
                iMin = iTime - ((rParte.Fields("NSegundos1Parte").Value + rParte.Fields("NSegundos2Parte").Value + rParte.Fields("NSegundos3Parte").Value) \ 60)
            Case "SHOOTOUT" 'Penaltis
                GetTiempoPartidoDeEstado = rParte.Fields("Parte").Value
                iMin = rParte.Fields("NSegundos" & Trim(rParte.Fields("Parte").Value) & "Parte").Value

            Case "PREMATCH" ' Antes de empezar

                GetTiempoPartidoDeEstado = 0
                iMin = 0
            Case Else
                GetTiempoPartidoDeEstado = 0
                iMin = 0
        End Select
        rParte.Close()

        iSeg = 0
    End Function
    ''' <summary>
    ''' Does the same mapping as GetTiempoPartidoDeEstado, but takes the period from
    ''' strEstado.Period and uses fixed lengths of 45 minutes a half and 15 for each extra-time
    ''' half. HALFTIME and SHOOTOUT assign nothing, so they return 0 and leave iMin as the caller
    ''' passed it.
    ''' </summary>
    Public Function GetTiempoPartido(ByVal iTime As Short, ByRef iMin As Short, ByVal iSeg As Short) As Short

        Select Case UCase(strEstado.Period)
            Case "FULLTIME" 'Partido agregado
                ' For FULLTIME, iTime below 105 is read as the second half, so minute 80 gives
                ' part 2 at minute 35. Above 120 it is read as the second extra half. Values from
                ' 105 to 120 set neither output.
                If iTime < 105 Then
                    GetTiempoPartido = 2
                    iMin = iTime - 45


                ElseIf iTime > 120 Then
                    GetTiempoPartido = 4
                    iMin = iTime - 105

                End If
            Case "FIRSTHALF"
                GetTiempoPartido = 1
                iMin = iTime
            Case "SECONDHALF"  'Segunda Parte
                GetTiempoPartido = 2
                iMin = iTime - 45
            Case "HALFTIME"  'Descanso

            Case "EXTRAFIRSTHALF"  'Prórroga
                GetTiempoPartido = 3
                iMin = iTime - 90
            Case "EXTRASECONDHALF"  'Prórroga
                GetTiempoPartido = 4
                iMin = iTime - 105
            Case "SHOOTOUT" 'Penaltis

            Case "PREMATCH" ' Antes de empezar

                GetTiempoPartido = 0
                iMin = 0
            Case Else
                GetTiempoPartido = 0
                iMin = 0
        End Select

        iSeg = 0
    End Function
    ''' <summary>
    ''' The part number is given directly. Part 2 subtracts 45, part 3 subtracts 90 and part 4
    ''' subtracts 105, so part 3 at iTime 97 gives minute 7. Part 0 returns 0 and leaves iMin
    ''' untouched, and any other number resets iMin to 0.
    ''' </summary>
    Public Function GetTiempoPartidoPorParte(ByVal iPeriodo As Short, ByVal iTime As Short, ByRef iMin As Short, ByVal iSeg As Short) As Short

        Select Case iPeriodo
            Case 0 'Antes de empezar

            Case 1 ' Primera parte
                GetTiempoPartidoPorParte = 1
                iMin = iTime

            Case 2 ' Segunda Parte
                GetTiempoPartidoPorParte = 2
                iMin = iTime - 45

            Case 3 'Prorroga 1 Parte
                GetTiempoPartidoPorParte = 3
                iMin = iTime - 90

            Case 4 'Prorroga 2 Parte
                GetTiempoPartidoPorParte = 4
                iMin = iTime - 105

            Case Else
                GetTiempoPartidoPorParte = 0
                iMin = 0

        End Select

        iSeg = 0
    End Function
    ''' <summary>
    ''' Makes two passes over Cambios. The first reverts substitutions that were applied and later
    ''' deleted (Borrado = 1, Actualizado = 1, Corregido = 0). The second applies new ones (Borrado
    ''' = 0, Actualizado = 0). GsSubOn and GsSubOff hold Alineacion NIDJugador values. Because the
    ''' revert pass runs first, when one row is reverted and another for the same players is applied
    ''' in one call, the applied state is what remains.
    ''' </summary>
    Public Sub ActualizarCambiosAlineacion(ByVal bdTmp As Database)
        Dim rCam As DAO.Recordset
        Dim rAl As DAO.Recordset
        Dim sSql As String


        sSql = "SELECT * FROM Cambios WHERE Borrado = 1 AND Actualizado = 1 AND Corregido = 0 "
        rCam = bdTmp.OpenRecordset(sSql, dbOpenDynaset)
        While Not rCam.EOF

            'El caso del borrado es muy fácil
            'Tengo que poner al que entro a sustituto
            'En el caso de gsElvitra podría ser jugador (2) y hay que ver quien salio y volver a convertirlo en lo que fuera


            sSql = "SELECT Puesto, CodPuesto, Tiempo, TiempoEntra, TiempoSale FROM Alineacion WHERE NIDJugador = " & Trim(rCam.Fields("GsSubOn").Value)
            ' The player who came on goes back to the bench with the -1 times that
            ' PonerPosicionesSistemaYTiempoInicial gives unused substitutes.
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then 'El que sale a la banquilla
                rAl.Edit()
                rAl.Fields("CodPuesto").Value = 10
                rAl.Fields("Puesto").Value = "R"
                rAl.Fields("TiempoSale").Value = -1
                rAl.Fields("Tiempo").Value = -1
                rAl.Fields("TiempoEntra").Value = -1

                rAl.Update()
            End If
            rAl.Close()

            ' Reverses the off mapping of the second pass: 3 goes back to 1/T and 4 back to 2/J,
            ' and any other code also becomes 1/T. TiempoSale and Tiempo are reset to 0 while
            ' TiempoEntra is kept, so a player who had come on keeps his entry second.
            sSql = "SELECT Puesto, CodPuesto, TiempoSale, Tiempo FROM Alineacion WHERE NIDJugador = " & Trim(rCam.Fields("GsSubOff").Value)
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then
                rAl.Edit()

                Select Case rAl.Fields("CodPuesto").Value

                    Case 3

                        rAl.Fields("CodPuesto").Value = 1
                        rAl.Fields("Puesto").Value = "T"

                    Case 4
                        rAl.Fields("CodPuesto").Value = 2
                        rAl.Fields("Puesto").Value = "J"

                    Case Else
                        rAl.Fields("CodPuesto").Value = 1
                        rAl.Fields("Puesto").Value = "T"

                End Select
                rAl.Fields("TiempoSale").Value = 0
                rAl.Fields("Tiempo").Value = 0
                rAl.Update()
            End If
            rAl.Close()
            ' Corregido = 1 keeps this row out of the first query on later calls; Actualizado
            ' stays 1.
            rCam.Edit()
            rCam.Fields("Corregido").Value = 1
            rCam.Update()
            rCam.MoveNext()


        End While
        rCam.Close()

        sSql = "SELECT * FROM Cambios WHERE Borrado = 0 AND Actualizado = 0"
        rCam = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rCam.EOF

            sSql = "SELECT Puesto, CodPuesto, TiempoEntra, TiempoSale, Tiempo FROM Alineacion WHERE NIDJugador = " & Trim(rCam.Fields("GsSubOn").Value)
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then 'El que entro a sustituto
                rAl.Edit()
                rAl.Fields("CodPuesto").Value = 2
                rAl.Fields("Puesto").Value = "J"
                ' Cambios.Time is a minute and Alineacion stores seconds, so minute 63 becomes
                ' 3780. The exit and total are zeroed until the player goes off or
                ' ActualizarTiempoDeJuego updates them.
                rAl.Fields("TiempoEntra").Value = rCam.Fields("Time").Value * 60
                rAl.Fields("TiempoSale").Value = 0
                rAl.Fields("Tiempo").Value = 0

                rAl.Update()
            End If
            rAl.Close()


            sSql = "SELECT Puesto, CodPuesto, TiempoEntra, TiempoSale, Tiempo FROM Alineacion WHERE NIDJugador = " & Trim(rCam.Fields("GsSubOff").Value)
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then
                rAl.Edit()

                ' A starter going off becomes 3/C and a player who had come on becomes 4/K. Any
                ' other code is treated like a starter.
                Select Case rAl.Fields("CodPuesto").Value

                    Case 1

                        rAl.Fields("CodPuesto").Value = 3
                        rAl.Fields("Puesto").Value = "C"

                    Case 2
                        rAl.Fields("CodPuesto").Value = 4
                        rAl.Fields("Puesto").Value = "K"
                    Case Else
                        rAl.Fields("CodPuesto").Value = 3
                        rAl.Fields("Puesto").Value = "C"
                End Select

                rAl.Fields("TiempoSale").Value = rCam.Fields("Time").Value * 60
                ' Playing time is exit second minus entry second. A player who came on at 3780 and
                ' goes off at minute 80 (4800) gets 1020; a starter with TiempoEntra 0 gets the
                ' full 4800.
                rAl.Fields("Tiempo").Value = rAl.Fields("TiempoSale").Value - rAl.Fields("TiempoEntra").Value

                rAl.Update()
            End If
            rAl.Close()

            rCam.Edit()
            ' Actualizado = 1 lets a later BorrarCambios plus a new call of this routine revert
            ' the change through the first pass.
            rCam.Fields("Actualizado").Value = 1
            rCam.Update()
            rCam.MoveNext()


        End While
        rCam.Close()


    End Sub
    ''' <summary>
    ''' Uses the same two-pass scheme as ActualizarCambiosAlineacion, but only for red cards (Color
    ''' = 2), with the player found by Tarjetas.NidGs. The apply pass moves CodPuesto to its
    ''' sent-off code (1 to 5/E, 2 to 6/Y, 3 to 7/P, 4 to 8/Q, 10 to 14/M), and the revert pass maps
    ''' those codes back.
    ''' </summary>
    Public Sub ActualizarTarjetasAlineacion(ByVal bdTmp As Database)
        Dim rTar As DAO.Recordset
        Dim rAl As DAO.Recordset
        Dim sSql As String

        sSql = "SELECT * FROM Tarjetas WHERE Color = 2 AND  Borrado = 1 AND Actualizado = 1 AND Corregido = 0"
        rTar = bdTmp.OpenRecordset(sSql, dbOpenDynaset)
        While Not rTar.EOF
            'El caso del borrado es muy fácil
            'HAy que buscar al jugador y hay que ver quien salio y volver a convertirlo en lo que fuera

            sSql = "SELECT Puesto, CodPuesto, TiempoSale, Tiempo FROM Alineacion WHERE NIDJugador = " & Trim(rTar.Fields("NidGs").Value)
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then
                rAl.Edit()

                ' Only codes 5 and 6 reset TiempoSale and Tiempo. Codes 7, 8 and 14 restore just
                ' the code, matching the apply pass, which left their times alone. An unknown code
                ' becomes 1/T with TiempoSale 0.
                Select Case rAl.Fields("CodPuesto").Value

                    Case 5 'Aqui estaba expulsado (luego era titular)

                        rAl.Fields("CodPuesto").Value = 1
                        rAl.Fields("Puesto").Value = "T"
                        rAl.Fields("TiempoSale").Value = 0
                        rAl.Fields("Tiempo").Value = 0

                    Case 6 'Aqui estaba expulsado (luego era jugador)
                        rAl.Fields("CodPuesto").Value = 2
                        rAl.Fields("Puesto").Value = "J"
                        rAl.Fields("TiempoSale").Value = 0
                        rAl.Fields("Tiempo").Value = 0

                    Case 7 'Aqui estaba expulsado (luego era centrocampista)
                        rAl.Fields("CodPuesto").Value = 3
                        rAl.Fields("Puesto").Value = "C"

                    Case 8 'Aqui estaba expulsado (luego era delantero)
                        rAl.Fields("CodPuesto").Value = 4
                        rAl.Fields("Puesto").Value = "K"


                    Case 14 'Aqui estaba expulsado (luego era suplente)

                        rAl.Fields("CodPuesto").Value = 10
                        rAl.Fields("Puesto").Value = "R"

                    Case Else
                        rAl.Fields("CodPuesto").Value = 1
                        rAl.Fields("Puesto").Value = "T"
                        rAl.Fields("TiempoSale").Value = 0


                End Select

                rAl.Update()
            End If
            rAl.Close()

            rTar.Edit()
            rTar.Fields("Corregido").Value = 1
            rTar.Update()
            rTar.MoveNext()


        End While
        rTar.Close()
        sSql = "SELECT * FROM Tarjetas WHERE Color = 2 AND Borrado = 0 AND Actualizado = 0"
        rTar = bdTmp.OpenRecordset(sSql, dbOpenDynaset)
        While Not rTar.EOF

            sSql = "SELECT Puesto, CodPuesto, TiempoEntra, TiempoSale, Tiempo FROM Alineacion WHERE NIDJugador = " & Trim(rTar.Fields("NidGs").Value)
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then
                rAl.Edit()

                ' Only players on the pitch (1 and 2, plus unknown codes treated as 1) get an exit
                ' second and a recomputed Tiempo. Substituted players (3, 4) and bench players
                ' (10) change code but keep their recorded times.
                Select Case rAl.Fields("CodPuesto").Value

                    Case 1 'Aqui estaba titular (luego expulsado)

                        rAl.Fields("CodPuesto").Value = 5
                        rAl.Fields("Puesto").Value = "E"
                        ' The card minute times 60 gives seconds. Minute 70 gives 4200, and Tiempo
                        ' becomes 4200 minus TiempoEntra.
                        rAl.Fields("TiempoSale").Value = rTar.Fields("Time").Value * 60
                        rAl.Fields("Tiempo").Value = rAl.Fields("TiempoSale").Value - rAl.Fields("TiempoEntra").Value

                    Case 2 'Aqui estaba Jugador (luego expulsado)
                        rAl.Fields("CodPuesto").Value = 6
                        rAl.Fields("Puesto").Value = "Y"
                        rAl.Fields("TiempoSale").Value = rTar.Fields("Time").Value * 60
                        rAl.Fields("Tiempo").Value = rAl.Fields("TiempoSale").Value - rAl.Fields("TiempoEntra").Value

                    Case 3 'Aqui estaba centrocampista (luego expulsado)
                        rAl.Fields("CodPuesto").Value = 7
                        rAl.Fields("Puesto").Value = "P"

                    Case 4 'Aqui estaba delantero lateral (luego expulsado)
                        rAl.Fields("CodPuesto").Value = 8
                        rAl.Fields("Puesto").Value = "Q"

                    Case 10 'Aqui estaba Suplente (luego expulsado)

                        rAl.Fields("CodPuesto").Value = 14
                        rAl.Fields("Puesto").Value = "M"


                    Case Else
                        rAl.Fields("CodPuesto").Value = 5
                        rAl.Fields("Puesto").Value = "E"
                        rAl.Fields("TiempoSale").Value = rTar.Fields("Time").Value * 60
                        rAl.Fields("Tiempo").Value = rAl.Fields("TiempoSale").Value - rAl.Fields("TiempoEntra").Value


                End Select

                rAl.Update()
            End If
            rAl.Close()

            rTar.Edit()
            rTar.Fields("Actualizado").Value = 1
            rTar.Update()
            rTar.MoveNext()


        End While
        rTar.Close()

    End Sub
    ''' <summary>
    ''' Brings playing time up to minute iTime for every row whose CodPuesto is below 3, meaning
    ''' starters and players who came on. TiempoSale becomes iTime * 60. Starters get that as
    ''' Tiempo; players who came on get it minus TiempoEntra, so iTime 75 with entry 3780 gives 4500
    ''' - 3780 = 720.
    ''' </summary>
    Public Sub ActualizarTiempoDeJuego(ByVal bdTmp As Database, ByVal iTime As Integer)
        Dim rAl As DAO.Recordset
        Dim sSql As String


        sSql = "SELECT Tiempo, TiempoEntra, TiempoSale, CodPuesto FROM Alineacion WHERE CodPuesto < 3"
        rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rAl.EOF
            rAl.Edit()
            rAl.Fields("TiempoSale").Value = iTime * 60

            If rAl.Fields("CodPuesto").Value = 2 Then
                rAl.Fields("Tiempo").Value = (iTime * 60) - rAl.Fields("TiempoEntra").Value
            Else
                rAl.Fields("Tiempo").Value = iTime * 60
            End If
            rAl.Update()
            rAl.MoveNext()

        End While
        rAl.Close()
    End Sub

    ''' <summary>
    ''' Adds the feed team to the Equipos table of bdTmp with idGs -1 only when its idElvitra is
    ''' missing. An existing row is left untouched, including its name.
    ''' </summary>
    Public Sub CheckIfExisteEquipo(ByVal bdTmp As Database, ByVal lIdEq As Integer, ByVal sName As String)

        Dim rEquipo As DAO.Recordset
        Dim sSql As String

        sSql = "SELECT * FROM Equipos WHERE idElvitra = " & Trim(lIdEq)
        rEquipo = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        If rEquipo.EOF Then 'No existe lo añado a la tabla equipos
            rEquipo.AddNew()
            rEquipo.Fields("idElvitra").Value = lIdEq
            rEquipo.Fields("nbElvitra").Value = sName
            rEquipo.Fields("idGs").Value = -1
            rEquipo.Update()

        End If
        rEquipo.Close()


    End Sub
    ''' <summary>
    ''' Inserts or updates by idElvitra. A new row gets Razon and idGs -1, while an existing row
    ''' keeps its own values for both. Name, team, birth date, number, demarcation, height, weight
    ''' and alias are written in either case.
    ''' </summary>
    Public Sub CheckIfExisteJugador(ByVal bdtmp As Database, ByVal lTeamID As Integer, ByVal idJug As Integer, ByVal sName As String, ByVal sfecha As String, ByVal iDorsal As Short, ByVal Demarcacion As Short, ByVal sAlias As String, ByVal Altura As Short, ByVal Peso As Short)
        Dim rJugador As DAO.Recordset
        Dim sSql As String

        sSql = "SELECT * FROM Jugadores WHERE idElvitra = " & Trim(idJug)
        rJugador = bdtmp.OpenRecordset(sSql, dbOpenDynaset)


        If rJugador.EOF Then 'No existe lo añado a la tabla jugadores
            rJugador.AddNew()
            rJugador.Fields("idElvitra").Value = idJug
            rJugador.Fields("Razon").Value = -1
            rJugador.Fields("idGs").Value = -1

        Else
            rJugador.Edit()

        End If
        rJugador.Fields("nbElvitra").Value = sName
        rJugador.Fields("idEqElvitra").Value = lTeamID

        ' IsNumeric is tested first, so CInt only sees numeric text. Text that is not numeric, or
        ' that equals zero, is stored as "9999"; a value such as "19900101" is stored as given.
        If Not IsNumeric(sfecha) Then
            rJugador.Fields("FechaNacimiento").Value = "9999"
        ElseIf CInt(sfecha) = 0 Then
            rJugador.Fields("FechaNacimiento").Value = "9999"

        Else
            rJugador.Fields("FechaNacimiento").Value = sfecha
        End If

        rJugador.Fields("Dorsal").Value = iDorsal
        rJugador.Fields("Demarcacion").Value = Demarcacion
        rJugador.Fields("Altura").Value = Altura
        rJugador.Fields("Peso").Value = Peso
        rJugador.Fields("Alias").Value = sAlias
        rJugador.Update()

        rJugador.Close()

    End Sub
    ''' <summary>
    ''' Works on the Tarjeta table and finds players by Dorsal within the side CodLV rather than by
    ''' NIDJugador. No Borrado or Actualizado flags are read or written, so every red card (CodColor
    ''' = 2) is processed on each call.
    ''' </summary>
    Public Sub ActualizarTarjetasAlineacionTradicional(ByVal bdTmp As Database)
        Dim rTar As DAO.Recordset
        Dim rAl As DAO.Recordset
        Dim sSql As String

        sSql = "SELECT * FROM Tarjeta WHERE CodColor = 2 "
        rTar = bdTmp.OpenRecordset(sSql, dbOpenDynaset)
        While Not rTar.EOF

            sSql = "SELECT Puesto, CodPuesto, TiempoEntra, TiempoSale, Tiempo FROM Alineacion WHERE Dorsal = " & Trim(rTar.Fields("NumJug").Value) & " AND CodLV =" & Trim(rTar.Fields("CodLV").Value)
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then
                rAl.Edit()

                Select Case rAl.Fields("CodPuesto").Value

                    ' Codes 7, 8 and 14 already mark a sending-off and are left as they are when
                    ' the card is seen again.
                    Case 7, 8, 14 'Ya estaba expulsado

                    Case 1 'Aqui estaba titular (luego expulsado)

                        rAl.Fields("CodPuesto").Value = 5
                        rAl.Fields("Puesto").Value = "E"
                        rAl.Fields("TiempoSale").Value = rTar.Fields("Time").Value * 60
                        rAl.Fields("Tiempo").Value = rAl.Fields("TiempoSale").Value - rAl.Fields("TiempoEntra").Value

                    Case 2 'Aqui estaba Jugador (luego expulsado)
                        rAl.Fields("CodPuesto").Value = 6
                        rAl.Fields("Puesto").Value = "Y"
                        rAl.Fields("TiempoSale").Value = rTar.Fields("Time").Value * 60
                        rAl.Fields("Tiempo").Value = rAl.Fields("TiempoSale").Value - rAl.Fields("TiempoEntra").Value

                    Case 3 'Aqui estaba centrocampista (luego expulsado)
                        rAl.Fields("CodPuesto").Value = 7
                        rAl.Fields("Puesto").Value = "P"

                    Case 4 'Aqui estaba delantero lateral (luego expulsado)
                        rAl.Fields("CodPuesto").Value = 8
                        rAl.Fields("Puesto").Value = "Q"

                    Case 10 'Aqui estaba Suplente (luego expulsado)

                        rAl.Fields("CodPuesto").Value = 14
                        rAl.Fields("Puesto").Value = "M"


                    Case Else
                        rAl.Fields("CodPuesto").Value = 5
                        rAl.Fields("Puesto").Value = "E"
                        rAl.Fields("TiempoSale").Value = rTar.Fields("Time").Value * 60
                        rAl.Fields("Tiempo").Value = rAl.Fields("TiempoSale").Value - rAl.Fields("TiempoEntra").Value


                End Select

                rAl.Update()
            End If
            rAl.Close()

            rTar.MoveNext()


        End While
        rTar.Close()

    End Sub
    ''' <summary>
    ''' Applies every Cambios row on each call, finding the incoming and outgoing players by Dorsal
    ''' (NumJugEntra, NumJugSale) within the side CodLV. No flags are read or written, so the same
    ''' rows are processed again on the next call.
    ''' </summary>
    Public Sub ActualizarCambiosAlineacionTradicional(ByVal bdTmp As Database)
        Dim rCam As DAO.Recordset
        Dim rAl As DAO.Recordset
        Dim sSql As String


        sSql = "SELECT * FROM Cambios"
        rCam = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rCam.EOF
            sSql = "SELECT Puesto, CodPuesto, TiempoEntra, TiempoSale, Tiempo FROM Alineacion WHERE Dorsal = " & Trim(rCam.Fields("NumJugEntra").Value) & " AND CodLV = " & Trim(rCam.Fields("CodLV").Value)
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then
                rAl.Edit()

                rAl.Fields("CodPuesto").Value = 2
                rAl.Fields("Puesto").Value = "J"
                rAl.Fields("TiempoEntra").Value = rCam.Fields("Time").Value * 60
                rAl.Fields("TiempoSale").Value = 0
                rAl.Fields("Tiempo").Value = 0

                rAl.Update()

            End If
            rAl.Close()

            ' Rows are read with no ORDER BY. A player who comes on in one row and goes off in
            ' another only ends as 4/K, with Tiempo measured from his entry, when the entry row is
            ' read first.
            sSql = "SELECT Puesto, CodPuesto, TiempoEntra, TiempoSale, Tiempo FROM Alineacion WHERE Dorsal = " & Trim(rCam.Fields("NumJugSale").Value) & " AND CodLV = " & Trim(rCam.Fields("CodLV").Value)
            rAl = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

            If Not rAl.EOF Then
                rAl.Edit()

                Select Case rAl.Fields("CodPuesto").Value

                    Case 1
                        rAl.Fields("CodPuesto").Value = 3
                        rAl.Fields("Puesto").Value = "C"

                    Case 2
                        rAl.Fields("CodPuesto").Value = 4
                        rAl.Fields("Puesto").Value = "K"
                    Case Else
                        rAl.Fields("CodPuesto").Value = 3
                        rAl.Fields("Puesto").Value = "C"
                End Select

                rAl.Fields("TiempoSale").Value = rCam.Fields("Time").Value * 60
                rAl.Fields("Tiempo").Value = rAl.Fields("TiempoSale").Value - rAl.Fields("TiempoEntra").Value

                rAl.Update()
            End If
            rAl.Close()

            rCam.MoveNext()


        End While
        rCam.Close()


    End Sub
    ''' <summary>
    ''' Returns the Dorsal of a goalkeeper (Portero = True) of side iEqGoleado with CodPuesto below
    ''' 10 whose TiempoEntra &lt;= iTime &lt; TiempoSale. It returns the first such row when several
    ''' qualify, and -1 when none does. iTime is compared directly with the stored times, so it must
    ''' be in the same unit.
    ''' </summary>
    Public Function AdivinarPorteroEnGol(ByVal bdTmp As Database, ByVal iEqGoleado As Short, ByVal iTime As Short) As Short

        Dim sSql As String
        Dim rPo As DAO.Recordset

        'El Filtro que hace este select es: 
        'Dar el código del portero del equipo que recibe el gol
        'que no lo hubiera sido y estuviera jugando en el momento
        'que me han metido el gol


        sSql = "SELECT Dorsal FROM Alineacion WHERE CodLV = " & Trim(iEqGoleado) & " AND Portero = True AND CodPuesto < 10 AND TiempoEntra <= " & Trim(iTime) & " AND TiempoSale > " & Trim(iTime)
        rPo = bdTmp.OpenRecordset(sSql, dbOpenDynaset)

        If Not rPo.EOF Then
            AdivinarPorteroEnGol = rPo.Fields("Dorsal").Value

        Else
            AdivinarPorteroEnGol = -1
        End If
        rPo.Close()

    End Function
    ''' <summary>
    ''' Overwrites NumPorteroGoleado in every Gol row and NumPorteroReceptor in every RematePuerta
    ''' row. The value is the goalkeeper of the side returned by EquipoContrario for the row's
    ''' CodLV, taken at the row's Time, and -1 is stored when AdivinarPorteroEnGol finds none.
    ''' </summary>
    Public Sub PonerPorteroEnGoles(ByVal bdtmp As Database)

        Dim sSql As String
        Dim rGol As DAO.Recordset

        sSql = "SELECT * FROM Gol"
        rGol = bdtmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rGol.EOF
            rGol.Edit()
            rGol.Fields("NumPorteroGoleado").Value = AdivinarPorteroEnGol(bdtmp, EquipoContrario(rGol.Fields("CodLV").Value), rGol.Fields("Time").Value)
            rGol.Update()
            rGol.MoveNext()

        End While
        rGol.Close()

        sSql = "SELECT * FROM RematePuerta"
        rGol = bdtmp.OpenRecordset(sSql, dbOpenDynaset)

        While Not rGol.EOF
            rGol.Edit()
            rGol.Fields("NumPorteroReceptor").Value = AdivinarPorteroEnGol(bdtmp, EquipoContrario(rGol.Fields("CodLV").Value), rGol.Fields("Time").Value)
            rGol.Update()
            rGol.MoveNext()

        End While
        rGol.Close()


    End Sub
    ''' <summary>
    ''' Gives each Alineacion row with Dorsal -1 the lowest free number from 1 to 99 in its side.
    ''' Each row is saved before the next search, so with 1 to 11 in use two unnumbered players get
    ''' 12 and then 13.
    ''' </summary>
    Public Sub AsignarDorsalElvitraNoPuso(ByVal bdtmp As Database)

        Dim sSql As String
        Dim rCambios As DAO.Recordset
        Dim rJug As DAO.Recordset
        Dim iEquipo As Integer
        Dim iDor As Integer
        Dim i As Integer

        For iEquipo = 1 To 2

            sSql = "SELECT Dorsal FROM Alineacion WHERE CodLV = " & Trim(iEquipo) & " AND Dorsal = -1"
            rCambios = bdtmp.OpenRecordset(sSql, dbOpenDynaset)

            While Not rCambios.EOF
                ' 101 stays when the loop finds no free number. Because 101 is outside the
                ' searched range, every later unnumbered row of that side also gets 101.
                iDor = 101
                For i = 1 To 99
                    sSql = "SELECT Dorsal FROM Alineacion WHERE CodLV = " & Trim(iEquipo) & " AND Dorsal =" & Trim(i)
                    rJug = bdtmp.OpenRecordset(sSql, dbOpenDynaset)

                    If rJug.EOF Then
                        iDor = i
                        rJug.Close()
                        Exit For
                    End If
                    rJug.Close()
                Next i

                rCambios.Edit()
                rCambios.Fields("Dorsal").Value = iDor
                rCambios.Update()
                rCambios.MoveNext()

            End While
            rCambios.Close()
        Next iEquipo


    End Sub

    Public Function AnadirJugadorDeElvitraADrasara_Access(ByVal drData As IDataReader, _
                                                          ByVal iEqu As Integer, ByVal sDesdeDonde As String) As Integer

    End Function
#Region "ahora cachis"

    Public Function ExisteEnInfofoutbol_Access(ByVal bdInf As Database, ByVal idElvitra As Integer) As Boolean

    End Function

#End Region

    ''' <summary>
    ''' True when any MySQL player of the current sport has this feed id, false otherwise.
    ''' </summary>
    Public Function Existe_Jugador_MySQL(ByVal idElvitra As Integer) As Boolean
        Dim rJug As ADODB.Recordset
        Dim sSql As String


        sSql = "SELECT idJugadorElvitra FROM Jugadores "

        sSql = sSql & " WHERE idDeporte = " & Trim(CodigoDeporte)
        sSql = sSql & " AND idJugadorElvitra = " & Trim(idElvitra)

        rJug = New ADODB.Recordset
        rJug.Open(sSql, bdMySQL)

        If rJug.EOF Then
            Existe_Jugador_MySQL = False
        Else
            Existe_Jugador_MySQL = True
        End If
        rJug.Close()

    End Function
    ''' <summary>
    ''' Reads the player's current Team_Player row from the feed over DBCon and returns position_id,
    ''' with NULL or values above 4 becoming 3. A NULL or 0 jersey_num gives iDor 99. team_id is
    ''' resolved through GetIdEqGs. When there is no row or any exception occurs, the outputs are 3,
    ''' "Desconocido", 881 and 99. Only the first returned row is used.
    ''' </summary>
    Public Function GetDemarcacionElvitra(ByVal idPlayer As Integer, ByRef iDor As Short, ByRef idGsTeam As Integer, ByRef sNomEq As String) As Short
        Dim sSql As String
        Dim DRdata As System.Data.IDataReader
        Dim DBCmd As New MySQLCommand
        Dim szCmd As String
        Dim sAux As String

        GetDemarcacionElvitra = 3

        With DBCmd
            .Connection = DBCon
            sSql = "SELECT position_id, team_id, jersey_num FROM Team_Player WHERE player_id = " & Trim(idPlayer)
            ' A leave_date of all zeros counts as still at the club, as does any leave_date after
            ' NOW().
            sSql = sSql & " and (leave_date = '0000-00-00 00:00:00' OR leave_date > NOW())"

            .CommandText = sSql
            .CommandType = CommandType.Text
        End With

        Try
            DRdata = DBCmd.ExecuteReader
            If DRdata.Read Then
                If Not IsDBNull(DRdata.Item("position_id")) Then
                    GetDemarcacionElvitra = DRdata.Item("position_id")

                    ' Values above 4 fall back to 3; 0 and negative values are returned unchanged.
                    If GetDemarcacionElvitra > 4 Then
                        GetDemarcacionElvitra = 3
                    End If
                Else
                    GetDemarcacionElvitra = 3
                End If
                If Not IsDBNull(DRdata.Item("jersey_num")) Then
                    If DRdata.Item("jersey_num") = 0 Then
                        iDor = 99
                    Else
                        iDor = DRdata.Item("jersey_num")
                    End If

                Else
                    iDor = 99
                End If
                sAux = ""
                ' GetIdEqGs has its own defaults of 881 and "Desconocido" for unknown teams and
                ' for teams with another idTipoEquipo.
                idGsTeam = GetIdEqGs(DRdata.Item("team_id"), sAux)
                sNomEq = sAux

            Else
                GetDemarcacionElvitra = 3
                sNomEq = "Desconocido"
                idGsTeam = 881
                iDor = 99


            End If
            DRdata.Close()

        Catch err As Exception
            ' DRdata is still Nothing when ExecuteReader itself throws, hence the check before
            ' closing.
            If DRdata IsNot Nothing AndAlso Not DRdata.IsClosed Then DRdata.Close()
            GetDemarcacionElvitra = 3
            sNomEq = "Desconocido"
            idGsTeam = 881
            iDor = 99
        End Try


    End Function
    ''' <summary>
    ''' Maps a feed affiliation id to the Pais code of the first matching Paises row, or returns
    ''' "ZZZ" when none matches.
    ''' </summary>
    Public Function GetPaisDeElvitra(ByVal affilition As Short) As String
        Dim sSql As String
        Dim rPais As ADODB.Recordset


        GetPaisDeElvitra = "ZZZ"

        sSql = "SELECT Pais FROM Paises WHERE idPaisElvitra_Affiliation = " & Trim(affilition)
        rPais = New ADODB.Recordset
        rPais.Open(sSql, bdMySQL)


        If Not rPais.EOF Then
            GetPaisDeElvitra = Trim(rPais.Fields("Pais").Value)

        Else
            GetPaisDeElvitra = "ZZZ"
        End If
        rPais.Close()
        rPais = Nothing

    End Function
    ''' <summary>
    ''' Matches the feed country name exactly against nbPaisINT, with backslashes and quotes doubled
    ''' as in CasarArbitro. It returns "ZZZ" when no row matches.
    ''' </summary>
    Public Function GetPaisDeElvitraUsingElvitraName(ByVal sElvitraName As String) As String
        Dim sSql As String
        Dim rPais As ADODB.Recordset

        ' The exact match would fail on either accent variant, so both spellings go straight to a
        ' fixed code without querying.
        If sElvitraName = "Cóte d'Ivoire" Or sElvitraName = "Côte d'Ivoire" Then
            GetPaisDeElvitraUsingElvitraName = "CML"
            Exit Function
        End If

        GetPaisDeElvitraUsingElvitraName = "ZZZ"

        sSql = "SELECT Pais FROM Paises WHERE nbPaisINT = '" & Replace(Replace(sElvitraName, "\", "\\"), "'", "''") & "'"
        rPais = New ADODB.Recordset
        rPais.Open(sSql, bdMySQL)


        If Not rPais.EOF Then
            GetPaisDeElvitraUsingElvitraName = Trim(rPais.Fields("Pais").Value)

        Else
            GetPaisDeElvitraUsingElvitraName = "ZZZ"
        End If
        rPais.Close()
        rPais = Nothing


    End Function
    ''' <summary>
    ''' Returns the MySQL idEquipo and trimmed nbEquipo only when the first matching team of the
    ''' current sport has idTipoEquipo = 1. No match or any other type keeps the defaults 881 and
    ''' "Desconocido".
    ''' </summary>
    Public Function GetIdEqGs(ByVal idElvitraTeam As Integer, ByRef sNomEq As String) As Integer
        Dim sSql As String
        Dim rEq As ADODB.Recordset


        GetIdEqGs = 881
        sNomEq = "Desconocido"

        sSql = "SELECT idEquipo, nbEquipo, idTipoEquipo FROM Equipos "
        sSql = sSql & " WHERE idEquipoElvitra = " & Trim(idElvitraTeam)
        sSql = sSql & "   AND idDeporte = " & Trim(CodigoDeporte)

        rEq = New ADODB.Recordset
        rEq.Open(sSql, bdMySQL)


        If Not rEq.EOF Then
            If rEq.Fields("idTipoEquipo").Value = 1 Then
                GetIdEqGs = CInt(rEq.Fields("idEquipo").Value)
                sNomEq = Trim(rEq.Fields("nbEquipo").Value)

            End If

        End If
        rEq.Close()
        rEq = Nothing


    End Function

    ''' <summary>
    ''' Imports feed players whose id is above a threshold: iMax when it is nonzero, otherwise the
    ''' highest idJugador below 1000000 for sport 1. The add routine stores small feed ids with
    ''' 1000000 added, so the filter skips those and the maximum is the largest feed id stored as
    ''' is.
    ''' </summary>
    Public Sub TraerLosNuevosJugadoresElvitra(ByVal iMax As Integer, ByVal sDesdeDonde As String)
        Dim DBCmd As New MySQLCommand
        Dim szCmd As String
        Dim DRData As IDataReader
        Dim iOpPlayer As Integer
        Dim rUltimoId As ADODB.Recordset
        Dim sSql As String
        Dim iUltimoId As Integer

        iUltimoId = iMax

        Try
            If iUltimoId = 0 Then
                ' Sport 1 is written literally here, while the other queries use CodigoDeporte.
                sSql = "SELECT MAX(idJugador) FROM Jugadores WHERE idDeporte = 1 AND idJugador < 1000000"
                rUltimoId = New ADODB.Recordset
                rUltimoId.Open(sSql, bdMySQL)

                If Not rUltimoId.EOF Then
                    ' MAX with no GROUP BY returns one row even when nothing matches. A NULL
                    ' maximum then fails the Integer assignment, which sends control to the Catch
                    ' and sets 130000.
                    iUltimoId = rUltimoId.Fields(0).Value
                Else
                    iUltimoId = 130000
                    'Probamos la 164000 que fue la última que dimos de alta manualmente
                    iUltimoId = 164000

                End If
                rUltimoId.Close()
                rUltimoId = Nothing

            End If

        Catch ex As Exception
            WriteLog("Error no se ha podido obtener el ultimo idJugador dado de alta. Error: " & ex.ToString & ".  Se asume por defecto 130000.", 1)
            iUltimoId = 130000


        End Try



        With DBCmd
            .Connection = DBCon
            .CommandText = "SELECT id, CONCAT('F', birth_date), player_known_name, player_first_name, player_last_name, height, weight, preferred_foot, affiliation_id, city FROM Player WHERE id > " & Trim(iUltimoId) & " ORDER BY id"

            .CommandType = CommandType.Text
        End With

        Try


            ' An exception on any row ends the whole import and is logged once; rows added before
            ' it stay in MySQL.
            DRData = DBCmd.ExecuteReader

            While DRData.Read
                ' Rows whose first and last names are both NULL are skipped, and so are feed ids
                ' already present for the current sport.
                If Not IsDBNull(DRData.Item("player_first_name")) Or Not IsDBNull(DRData.Item("player_last_name")) Then
                    iOpPlayer = DRData.Item("id")

                    If Not Existe_Jugador_MySQL(iOpPlayer) Then
                        AnadirJugadorDeElvitraADrasara_MySQL(DRData, 0, sDesdeDonde)


                    End If
                End If

            End While
            DRData.Close()
            DRData = Nothing

        Catch err As Exception
            WriteLog("Error al traer los nuevos jugadores de ELVITRA. Error: " & err.ToString, 1)

        End Try
    End Sub
    ''' <summary>
    ''' Probes game numbers 1 to 9999 for an Access file named BEnnnnn.mdb in a folder of the same
    ''' name under the Estadisticas path, so game 42 is BE00042\BE00042.mdb. Missing files are
    ''' skipped rather than ending the scan. The search stops at the first file whose Jugadores
    ''' table has the player.
    ''' </summary>
    Public Function ComprobarSiJugadorEnEstadisticas(ByVal lNidJ As Integer) As Boolean
        Dim bEstaEnUnaDeLaBase As Boolean = False
        Dim iGame As Short
        Dim sBase As String

        For iGame = 1 To 9999
            sBase = DiscoBase & "\Drasara\Estadisticas\BE" & String.Format("{0:00000}", iGame) & "\BE" & String.Format("{0:00000}", iGame) & ".mdb"
            If My.Computer.FileSystem.FileExists(sBase) Then
                bEstaEnUnaDeLaBase = CheckIfEsta(sBase, lNidJ)
            End If
            If bEstaEnUnaDeLaBase Then
                Exit For
            End If
        Next iGame

        ComprobarSiJugadorEnEstadisticas = bEstaEnUnaDeLaBase

    End Function

    ''' <summary>
    ''' Opens the given Access file through DaoBase, tests Jugadores for the NidJugador, and closes
    ''' both the recordset and the database before returning.
    ''' </summary>
    Public Function CheckIfEsta(ByVal szBase As String, ByVal lNidJ As Integer) As Boolean
        Dim bEsta As Boolean
        Dim bd As Database
        Dim sSql As String
        Dim rJu As DAO.Recordset

        Dim oJug As New DaoBase()

        'Abrimos la base enviada por parámetro.
        bd = oJug.OpenDatabase(szBase)

        sSql = "SELECT * FROM Jugadores WHERE NidJugador = " & Trim(lNidJ)
        rJu = bd.OpenRecordset(sSql, dbOpenDynaset)

        If Not rJu.EOF Then
            bEsta = True
        Else
            bEsta = False
        End If

        rJu.Close()
        bd.Close()

        oJug = Nothing

        CheckIfEsta = bEsta

    End Function
    Public Sub ListarLosEliminadosEnElvitraYConEstadisticasenGS()


    End Sub
    ''' <summary>
    ''' Sends an HTML mail with a fixed sender and fixed recipients. With bCopia set, the sender
    ''' address is copied in. Otherwise the current user's address from Sacar_email_Documentador is
    ''' copied when it is not blank. Send errors are shown and logged, not rethrown.
    ''' </summary>
    Public Sub Enviarcorreo(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String, ByVal bCopia As Boolean)
        Dim Msg As New System.Net.Mail.MailMessage()
        Dim SmtpMail As System.Net.Mail.SmtpClient
        Dim Archivo As System.Net.Mail.Attachment
        Dim szEmailDoc As String
        Dim sCuerpo As String

        Msg.From = New Net.Mail.MailAddress("Servicio Deportivo (Programa GsElvitra, Herramientas datos ELVITRA)<avisos@example.com>")
        Msg.To.Add("usuario1@example.com")
        Msg.To.Add("usuario2@example.com")

        If bCopia Then
            Msg.CC.Add("avisos@example.com")

        Else


            szEmailDoc = Sacar_email_Documentador()
            If Trim(szEmailDoc) <> "" Then
                Msg.CC.Add(szEmailDoc)
            End If
        End If

        ' The body is HTML, so <BR> breaks the line before the fixed request for a reply.
        sCuerpo = sTexto & "<BR> <BR>"
        sCuerpo = sCuerpo & "Por favor, responder a este correo diciendo lo que habéis hecho"


        Msg.Subject = sTema
        Msg.Body = sCuerpo
        Msg.IsBodyHtml = True
        ' A blank szArchivo sends no attachment; any other value must be a readable file path, or
        ' the Attachment constructor raises.
        If Trim(szArchivo) <> "" Then
            Archivo = New System.Net.Mail.Attachment(szArchivo)
            Msg.Attachments.Add(Archivo)
        End If
        Msg.Priority = Net.Mail.MailPriority.Normal

        ' Servidor (SMTP con STARTTLS) y usuario de ParametrosMail3 de la configuración.
        Dim xmlCfg As New Xml.XmlDocument
        ' The config file is read on every call. The load and node lookups sit outside the Try, so
        ' a missing file or node raises to the caller.
        xmlCfg.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Dim nodoCorreo As Xml.XmlNode = xmlCfg.SelectSingleNode("Configuracion/ParametrosMail3")
        SmtpMail = New System.Net.Mail.SmtpClient(nodoCorreo.SelectSingleNode("SmtpAdd").InnerText) With {.EnableSsl = True}
        SmtpMail.Credentials = New NetworkCredential(nodoCorreo.SelectSingleNode("Usuario").InnerText, nodoCorreo.SelectSingleNode("Password").InnerText)

        Try
            SmtpMail.Send(Msg)


        Catch ex As Exception
            MsgBox(ex.ToString)
            WriteLog("Error sending mail about an error. " & sTema & " " & ex.ToString, 2)

        End Try
        ' Disposing the message also disposes its attachments, which releases the attached file.
        Msg.Dispose()

    End Sub
    ''' <summary>
    ''' Returns the trimmed eMail of the Documentadores row whose idDoc is Nid_Usuario, or an empty
    ''' string when there is no row or the address is blank.
    ''' </summary>
    Public Function Sacar_email_Documentador() As String
        Dim RsAux As ADODB.Recordset
        Dim sMail As String


        sMail = ""

        sql = "SELECT * FROM Documentadores"
        sql = sql & " WHERE idDoc = " & Trim(Nid_Usuario)

        RsAux = New ADODB.Recordset
        RsAux.Open(sql, bdMySQL)
        If Not RsAux.EOF Then
            If Trim(RsAux.Fields("eMail").Value) <> "" Then
                sMail = Trim(RsAux.Fields("eMail").Value)
            End If
        End If

        RsAux.Close()
        RsAux = Nothing


        Sacar_email_Documentador = sMail

    End Function

    Public Sub LimpiarTodosLosJugadoresElvitra(ByVal sDesdeDonde As String)

    End Sub
    Public Sub BorrarLosEliminadoDeElvitraYNoUsados()

    End Sub
    Public Sub ComprobarLosBorradosEnElvitra()

    End Sub
    ''' <summary>
    ''' A feed Player row read over DBCon (id, CONCAT('F', birth_date), player_known_name, player_first_name,
    ''' player_last_name, height, weight, preferred_foot, affiliation_id and, when selected, city) is put into the
    ''' columns of the F40 squad row and added by the DataRow version below.
    ''' </summary>
    Public Function AnadirJugadorDeElvitraADrasara_MySQL(ByVal drData As IDataReader, ByVal iEqu As Integer, ByVal sDesdeDonde As String) As Integer
        Dim tJug As New DataTable
        Dim rRow As DataRow
        Dim iDor As Short
        Dim idGsTeam As Integer
        Dim sNomEq As String = ""
        Dim i As Integer

        For Each sCol As String In New String() {"idJugElvitra", "sName", "Apell", "sAlias", "Fecha", "Alt", "Peso", "Demar", "Pais", "Ciudad"}
            tJug.Columns.Add(sCol)
        Next
        rRow = tJug.NewRow
        rRow("idJugElvitra") = drData.Item("id")
        ' Prefixing "" makes a NULL column read as empty text instead of raising.
        rRow("sName") = "" & drData.Item("player_first_name")
        rRow("Apell") = "" & drData.Item("player_last_name")
        rRow("sAlias") = "" & drData.Item("player_known_name")
        ' Column 1 is CONCAT('F', birth_date). Skipping the F and taking ten characters leaves the
        ' date part, so F1990-05-17 gives 1990-05-17. A NULL birth date gives an empty string.
        rRow("Fecha") = Mid("" & drData.Item(1), 2, 10)
        rRow("Alt") = Val("" & drData.Item("height"))
        rRow("Peso") = Val("" & drData.Item("weight"))
        ' GetDemarcacionElvitra also fills iDor, idGsTeam and sNomEq, and none of these is passed
        ' on to the DataRow version.
        rRow("Demar") = GetDemarcacionElvitra(drData.Item("id"), iDor, idGsTeam, sNomEq)
        rRow("Pais") = GetPaisDeElvitra(Val("" & drData.Item("affiliation_id")))
        rRow("Ciudad") = ""
        ' city is copied only when the reader has such a column, so readers that do not select it
        ' still work.
        For i = 0 To drData.FieldCount - 1
            If drData.GetName(i) = "city" Then rRow("Ciudad") = "" & drData.Item(i)
        Next

        AnadirJugadorDeElvitraADrasara_MySQL = AnadirJugadorDeElvitraADrasara_MySQL(rRow, iEqu, sDesdeDonde)
    End Function
    ''' <summary>
    ''' Creates or updates the MySQL Jugadores row for the mapped id and returns that id even when
    ''' the row already existed. On an exception raised after the id is assigned, the caller still
    ''' gets the id. If the Open itself fails, the result is 0.
    ''' </summary>
    Public Function AnadirJugadorDeElvitraADrasara_MySQL(ByVal rRow As DataRow, ByVal iEqu As Integer, ByVal sDesdeDonde As String) As Integer
        Dim LId As Integer
        Dim bAnadido As Boolean
        Dim idJug As Integer
        Dim lNewId As Integer
        Dim sSql As String
        Dim sl As String
        Dim sError As String
        Dim iDefault As Integer

#Region "PONGO LAS VARIABLE DE RECORD SET"
        Dim myValor As Integer
        Dim rJug As ADODB.Recordset
#End Region

        idJug = rRow.Item("idJugElvitra")

        ' Feed ids up to 36076 are stored as idJugador feed id + 1000000, and larger ones
        ' unchanged. So 36000 becomes 1036000 and 40000 stays 40000. The < 1000000 filter in
        ' TraerLosNuevosJugadoresElvitra depends on this split.
        If rRow.Item("idJugElvitra") > 36076 Then
            lNewId = rRow.Item("idJugElvitra")

        Else
            lNewId = rRow.Item("idJugElvitra") + 1000000

        End If

        Try
            sSql = "SELECT * FROM Jugadores WHERE idJugador = " & Trim(lNewId)
            rJug = New ADODB.Recordset
            ' adOpenDynamic with adLockOptimistic gives an updatable cursor, which AddNew and
            ' Update need; the lookups open with the defaults and only read.
            rJug.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            ' Only a new row gets idDeporte and idJugador. An existing row keeps both and has
            ' every other listed field overwritten.
            If rJug.EOF Then
                rJug.AddNew()
                rJug.Fields("idDeporte").Value = CodigoDeporte
                rJug.Fields("idJugador").Value = lNewId

            End If

            AnadirJugadorDeElvitraADrasara_MySQL = lNewId

            rJug.Fields("ncJugador").Value = Trim(rRow.Item("sName")) & " " & Trim(rRow.Item("Apell"))
            rJug.Fields("nbJugador").Value = Trim(rRow.Item("sAlias"))
            rJug.Fields("idJugadorElvitra").Value = rRow.Item("idJugElvitra")
            ' Removing the dashes turns 1990-05-17 into 19900517.
            rJug.Fields("FechaNac").Value = Replace(rRow.Item("Fecha"), "-", "")
            rJug.Fields("Altura").Value = Trim(rRow.Item("Alt"))
            rJug.Fields("Peso").Value = Trim(rRow.Item("Peso"))
            rJug.Fields("idDemarcacion").Value = Trim(rRow.Item("Demar"))
            rJug.Fields("idConcepto5").Value = 0
            rJug.Fields("idConcepto6").Value = 0
            rJug.Fields("idEquipoSeleccion").Value = 0
            rJug.Fields("DorsalSeleccion").Value = 0
            rJug.Fields("PaisNac").Value = Trim(rRow.Item("Pais"))
            rJug.Fields("Pais").Value = Trim(rRow.Item("Pais"))
            rJug.Fields("LocalidadNac").Value = Trim(rRow.Item("Ciudad"))
            If iEqu > 0 Then
                rJug.Fields("idEquipo").Value = iEqu
                rJug.Fields("idEquipoPlantilla").Value = iEqu
            Else
                rJug.Fields("idEquipo").Value = iDefault
                rJug.Fields("idEquipoPlantilla").Value = iDefault
            End If

            rJug.Fields("idEquipo").Value = iDefault
            rJug.Fields("Dorsal").Value = myValor
            rJug.Fields("InternacionalNro").Value = 0
            rJug.Fields("InternacionalDebut").Value = ""
            rJug.Fields("idJugadorWeb").Value = -1
            rJug.Fields("Comunitario").Value = 0
            rJug.Fields("Ficha").Value = 0
            rJug.Fields("Rescision").Value = 0
            rJug.Fields("FinContrato").Value = 0

            ' The usrAlta stamp is local yyyyMMdd-HHmmss, then -gsELVITRA-, the machine name and
            ' the user id.
            sl = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & _
            String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & _
            "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            sl = sl & "-gsELVITRA-" & Maquina & "-" & Trim(Nid_Usuario)

            rJug.Fields("usrAlta").Value = sl
            rJug.Fields("usrModif").Value = " "
            rJug.Fields("usrBaja").Value = " "

            rJug.Fields("ProvinciaNacING").Value = ""


            rJug.Update()
            rJug.Close()
            rJug = Nothing

        Catch ex As Exception
            ' The text uses <br> because Enviarcorreo sends the body as HTML.
            sError = "PASO 100. Error al dar de alta un Jugador de ELVITRA en MySQL. id=" & Trim(rRow.Item("idJugElvitra")) & "<br> <br>"
            sError = sError & " ERROR[" & ex.GetHashCode.ToString & "] " & ex.Message.ToString & "<br>"
            sError = sError & Maquina & "-" & Trim(Nid_Usuario)
            Enviarcorreo("", "[gsElvitra.exe] Error al grabar jugador", sError, False)
            MsgBox(sError, MsgBoxStyle.Critical, "")
            WriteLog("ActualizarJugadorEnMySql, Error: " & ex.ToString, 1)

        End Try

    End Function

End Module
