' Menu handlers on the calendar form run bulk maintenance over the Calendario table through the
' shared ODBC connection odbcMysql. Most follow one pattern: confirm with the user, read the
' affected rows into a DataTable with an OdbcDataAdapter, then send one UPDATE per row, stopping
' at the first failure after showing the SQL and the exception text. The scope comes from shared
' state: iCompe_ACTIVA picks the competition, CodigoDeporte the sport, and the frmCal_CALEND combo
' boxes the phase, round and TV. The direct/TV routine also appends a log line and reloads the
' match grids, and GetNbEquipoDeporte is a separate lookup that builds a team label.
Imports System.Data.Odbc
Imports System.Math
Imports OE_DLL_XML_MYSQL_64.OE_XML_MYSQL

Partial Public Class frmCalendario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills FechaNBA for every match of the active competition. Each row's Fecha, Hora and Jornada
    ''' go to Sacar_Jornada_NBA_USA, which returns its result through Nb_FechaNBA, and only a
    ''' non-empty result is written back.
    ''' </summary>
    Private Sub Util_CalcularFechaNBA_Click(sender As Object, e As EventArgs) Handles Util_CalcularFechaNBA.Click

        SiNo = MsgBox("SE VA A CALCULAR FECHA USA N.Y. (EDT) DE TODO EL CALENDARIO" & vbCr & vbCr &
                      "PUEDE QUE TARDE UNOS MINUTOS" & vbCr & vbCr &
                      "¿ DESEA HACER EL CÁLCULO ?", vbQuestion + vbYesNo + vbDefaultButton2, "")

        ' vbDefaultButton2 makes No the default button, so pressing Enter cancels.
        If SiNo = vbNo Then
            Exit Sub
        End If

        Dim sqlTmp As String
        Dim tbTmp As DataTable

        Me.Cursor = Cursors.WaitCursor

        sqlTmp = "SELECT idCal, Jornada, Fecha, Hora FROM Calendario"

        ' No idEstado filter is applied here, so matches already started or finished are
        ' recalculated too.
        sqlTmp = sqlTmp & " WHERE idCompe   = " & Trim(iCompe_ACTIVA)

        Dim iReg As Integer
        Dim Nb_FechaNBA As String
        Dim NbHora As String
        ' Both counters are Short, so they can hold up to 32767.
        Dim ContReg As Short
        Dim ContRegActu As Short

        ContReg = 0
        ContRegActu = 0

        tbTmp = New DataTable
        Try                       'ABRO
            Dim da As New OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(tbTmp)

            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)

            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        For iReg = 0 To tbTmp.Rows.Count - 1

            ContRegActu = ContRegActu + 1

            ' Reset on each row so a row for which the helper leaves the value untouched does not
            ' reuse the previous row's date.
            Nb_FechaNBA = ""

            Sacar_Jornada_NBA_USA(tbTmp.Rows(iReg).Item("Fecha").ToString, tbTmp.Rows(iReg).Item("Hora").ToString, tbTmp.Rows(iReg).Item("Jornada"), Nb_FechaNBA)

            ' An empty result counts the row in ContRegActu but not in ContReg. For example, 42
            ' rows with 2 empty results end as "ACTUALIZADOS 40 de 42".
            If Nb_FechaNBA <> "" Then

                ContReg = ContReg + 1

                ' OdbcCommand binds positional ? markers in the order the parameters are added, so
                ' the name "@FechaNBA" plays no part in the binding.
                sqlTmp = "UPDATE Calendario SET FechaNBA=?"

                sqlTmp = sqlTmp & " WHERE idCompe   = " & Trim(iCompe_ACTIVA) & " AND idCal = " & Trim(tbTmp.Rows(iReg).Item("idCal"))

                Try                       'any, MENOS SELECT
                    Dim Comand = New OdbcCommand(sqlTmp, odbcMysql)
                    Comand.Parameters.AddWithValue("@FechaNBA", Nb_FechaNBA)
                    Comand.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)

                    ' The loop stops at the first failed update, and rows already written keep
                    ' their new value because no transaction wraps the loop.
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try

            End If
        Next iReg

        tbTmp = Nothing

        Me.Cursor = Cursors.Default

        MsgBox("PROCESO TERMINADO. ACTUALIZADOS " & Trim(ContReg) & " de " & Trim(ContRegActu), vbInformation)

    End Sub

    ''' <summary>
    ''' The whole calculation is delegated to PonerFechaUTC with the active competition and -99.
    ''' That routine decides what -99 selects.
    ''' </summary>
    Private Sub CalcularFechaUTCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Util_CalcularFechaUTC.Click

        SiNo = MsgBox("SE VA A CALCULAR LA FECHA Y HORA UTC DE TODO EL CALENDARIO" & vbCr & vbCr &
                      "PUEDE QUE TARDE UNOS MINUTOS" & vbCr & vbCr &
                      "¿ DESEA HACER EL CÁLCULO ?", vbQuestion + vbYesNo + vbDefaultButton2, "")

        If SiNo = vbNo Then
            Exit Sub
        End If

        Dim iReg As Integer
        Dim Nb_FechaNBA As String
        Dim NbHora As String
        Dim ContReg As Short

        Call PonerFechaUTC(iCompe_ACTIVA, -99)

        MsgBox("PROCESO TERMINADO.")

    End Sub

    ''' <summary>
    ''' Only the sport codes listed below pass. Any other CodigoDeporte gets a warning and nothing
    ''' is read or changed.
    ''' </summary>
    Private Sub ActualizarPaiesJugadoresTenisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActualizarPaiesJugadoresTenisToolStripMenuItem.Click

        Select Case CodigoDeporte

            ' These sport codes pass the gate, and the update scans the competitions of tennis
            ' (12, 112) and of the chosen sport.
            Case 12, 19, 21, 33, 72, 112, 119, 121, 133, 172, 212, 219, 272
                Call Actualizar_Paises_Tenis()

            Case Else
                MsgBox("OPCIÓN SÓLO PARA COMPETICIONES DE TENIS, PADEL, BADMINTON", vbExclamation, "")
        End Select

    End Sub

    ''' <summary>
    ''' Fills missing player countries in two passes, home (idLoc/PaisLoc) and then away
    ''' (idVis/PaisVis). Each pass collects the distinct player ids whose country is empty or 'ZZZ',
    ''' reads Jugadores.Pais for each id and writes it back. An id with no Jugadores row is left as
    ''' it was. Any query error exits the routine, which also skips the away pass.
    ''' </summary>
    Sub Actualizar_Paises_Tenis()

        Dim sql As String
        Dim TbTmp As DataTable
        Dim Reg As Integer

        sql = "SELECT DISTINCT idLoc"

        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Competiciones  COM  ON COM.idCompe = CAL.idCompe"

        ' Scans every competition with idDeporte 12, 112 or the chosen sport and idEstado 0, not
        ' only the active one.
        sql = sql & " WHERE PaisLoc IN('ZZZ', '')"
        ' The single ? is bound to CodigoDeporte. When CodigoDeporte is itself 12 or 112, the list
        ' just repeats a value.
        sql = sql & "   AND COM.idDeporte IN(12,112,?)"
        sql = sql & "   AND COM.idEstado=0"
        ' Rows whose player id is zero or negative are left out, so no lookup is made for them.
        sql = sql & "   AND idLoc > 0"

        TbTmp = New DataTable
        Try                          'B.2
            Dim da As New OdbcDataAdapter(sql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idDeporte", CodigoDeporte)
            da.Fill(TbTmp)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)

            Exit Sub
        End Try

        For Reg = 0 To TbTmp.Rows.Count - 1

            sql = "SELECT Pais FROM Jugadores "
            ' One lookup query runs per distinct player id, so the cost grows with the number of
            ' players that have no country.
            sql = sql & " WHERE idJugador = " & Trim(TbTmp.Rows(Reg).Item("idLoc"))
            Dim TbTmp_2 As New DataTable
            Try                          'B.2
                Dim da_2 As New OdbcDataAdapter(sql, odbcMysql)
                da_2.Fill(TbTmp_2)
                da_2.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)

                Exit Sub
            End Try

            ' Only the first Jugadores row is used, trimmed. With no row the Calendario rows keep
            ' their empty or 'ZZZ' value and come back on the next run.
            If TbTmp_2.Rows.Count > 0 Then

                sql = "UPDATE Calendario"
                sql = sql & " SET PaisLoc = ?"
                ' Filters on the player and on an empty or ZZZ country, so rows with this idLoc,
                ' in any competition, get the country only when they had none.
                sql = sql & " WHERE idLoc = " & Trim(TbTmp.Rows(Reg).Item("idLoc")) & " AND PaisLoc IN('ZZZ', '')"

                Try                       'any, MENOS SELECT
                    Dim ComandUp = New OdbcCommand(sql, odbcMysql)
                    ComandUp.Parameters.AddWithValue("@PaisLoc", Trim(TbTmp_2.Rows(0).Item("Pais")))
                    ComandUp.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)

                    Exit Sub
                End Try
            End If

            TbTmp_2 = Nothing

        Next

        TbTmp = Nothing

        ' Second pass, the mirror of the first for the away player. TbTmp is rebuilt for it.
        sql = "SELECT DISTINCT idVis"

        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Competiciones  COM  ON COM.idCompe = CAL.idCompe"

        sql = sql & " WHERE PaisVis IN('','ZZZ','')"
        sql = sql & "   AND COM.idDeporte IN(12,112,?)"
        sql = sql & "   AND COM.idEstado = 0"
        sql = sql & "   AND idVis > 0"

        TbTmp = New DataTable
        Try                          'B.2
            Dim da As New OdbcDataAdapter(sql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idDeporte", CodigoDeporte)
            da.Fill(TbTmp)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)

            Exit Sub
        End Try

        For Reg = 0 To TbTmp.Rows.Count - 1

            sql = "SELECT Pais FROM Jugadores "
            sql = sql & " WHERE idJugador = " & Trim(TbTmp.Rows(Reg).Item("idVis"))

            Dim TbTmp_2 As New DataTable
            Try                          'B.2
                Dim da_2 As New OdbcDataAdapter(sql, odbcMysql)
                da_2.Fill(TbTmp_2)
                da_2.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)

                Exit Sub
            End Try

            If TbTmp_2.Rows.Count > 0 Then

                sql = "UPDATE Calendario"
                sql = sql & " SET PaisVis = ?"
                ' The same guard as the home update: only away entries that still have no country
                ' are overwritten.
                sql = sql & " WHERE idVis = " & Trim(TbTmp.Rows(Reg).Item("idVis")) & " AND PaisVis IN('ZZZ', '')"

                Try                       'any, MENOS SELECT
                    Dim ComandUp = New OdbcCommand(sql, odbcMysql)
                    ComandUp.Parameters.AddWithValue("@PaisVis", Trim(TbTmp_2.Rows(0).Item("Pais")))
                    ComandUp.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)

                    Exit Sub
                End Try
            End If

            TbTmp_2 = Nothing

        Next

        TbTmp = Nothing

        MsgBox("FIN DEL PROCESO")

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the replacement dialog closes, and then the shared reference is
    ''' cleared so the next click builds a new form.
    ''' </summary>
    Private Sub Util_CambiarEquipoPorOtro_Click(sender As Object, e As EventArgs) Handles Util_CambiarEquipoPorOtro.Click

        frmCal_CANBIO = New frmCalendario_CAMBIO_EQU
        frmCal_CANBIO.ShowDialog()

        frmCal_CANBIO = Nothing

    End Sub

    ''' <summary>
    ''' This handler and the five below all call Calendario_Actualizar_GSDirecto_TV with idTipo 1,
    ''' which ignores idTV, so -1 is passed for it. The third argument picks GSDirecto code 1, 2 or
    ''' 3, and the _JOR variants pass True to limit the change to the selected round.
    ''' </summary>
    Private Sub Util_CambiarDirectoSIOPTA_Click(sender As Object, e As EventArgs) Handles Util_CambiarDirectoSIOPTA.Click
        Call Calendario_Actualizar_GSDirecto_TV(1, -1, 2)
    End Sub

    Private Sub Util_CambiarDirectoNARRA_Click(sender As Object, e As EventArgs) Handles Util_CambiarDirectoNARRA.Click
        Call Calendario_Actualizar_GSDirecto_TV(1, -1, 3)
    End Sub

    Private Sub Util_CambiarDirectoSIGECA_Click(sender As Object, e As EventArgs) Handles Util_CambiarDirectoSIGECA.Click
        Call Calendario_Actualizar_GSDirecto_TV(1, -1, 1)
    End Sub

    Private Sub Util_CambiarDirectoSIOPTA_JOR_Click(sender As Object, e As EventArgs) Handles Util_CambiarDirectoSIOPTA_JOR.Click
        Call Calendario_Actualizar_GSDirecto_TV(1, -1, 2, True)
    End Sub

    Private Sub Util_CambiarDirectoSIGECA_JOR_Click(sender As Object, e As EventArgs) Handles Util_CambiarDirectoSIGECA_JOR.Click
        Call Calendario_Actualizar_GSDirecto_TV(1, -1, 1, True)
    End Sub

    Private Sub Util_CambiarDirectoNARRA_JOR_Click(sender As Object, e As EventArgs) Handles Util_CambiarDirectoNARRA_JOR.Click
        Call Calendario_Actualizar_GSDirecto_TV(1, -1, 3, True)
    End Sub

    ''' <summary>
    ''' In mode 1 it sets GSDirecto = iGSDirecto on every match with idEstado 0 of the active
    ''' competition. In mode 2 it sets idTV only on matches whose idTV is null or not positive. With
    ''' bJornada it keeps only the selected round, and also the selected phase when one is chosen.
    ''' An iGSDirecto other than 1 to 3 leaves NbDirecto empty in the prompt and the log.
    ''' </summary>
    Sub Calendario_Actualizar_GSDirecto_TV(ByVal idTipo As Short, ByVal idTV As Integer, ByVal iGSDirecto As Short, Optional bJornada As Boolean = False)

        Dim NbDirecto As String = ""

        Select Case iGSDirecto
            Case 2
                NbDirecto = "SI ELVITRA"
            Case 1
                NbDirecto = "SI GARBETO"
            Case 3
                NbDirecto = "SI GARBETO + Narración"
        End Select


        ' The round check runs before the confirmation, so the user is not asked to confirm a
        ' change that cannot be scoped.
        If bJornada And frmCal_CALEND.cbJornadas.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA JORANDA", vbExclamation, "")
            Exit Sub

        End If


        Select Case idTipo

            Case 1
                SiNo = MsgBox("SE VAN A MODIFICAR TODOS LOS PARTIDOS (SIN COMENZAR) A DIRECTO = " & NbDirecto & vbCr & vbCr &
                              "¿ DESEA CONTINUAR ?", vbQuestion + vbYesNo + vbDefaultButton2, "")

            Case 2
                ' nombre is read late-bound from the selected TV item. The TV handler makes sure
                ' an item is selected before it calls.
                SiNo = MsgBox("SE VAN A MODIFICAR TODAS LOS PARTIDOS (SIN COMENZAR) A TV = " + frmCal_CALEND.cbTV.SelectedItem.nombre + vbCr + vbCr +
                              "¿ DESEA CONTINUAR ?", vbQuestion + vbYesNo + vbDefaultButton2, "")

        End Select


        If SiNo = vbNo Then Exit Sub

        Dim sql As String
        Dim TbTmp As DataTable
        Dim iReg As Integer

        Dim PonerGSDirecto = False


        Me.Cursor = Cursors.WaitCursor

        sql = "SELECT idCal, Jornada, GsDirecto, idTV  FROM Calendario"

        sql = sql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sql = sql & "   AND idEstado = 0"

        ' The phase filter is optional and the round filter is required, which the check before
        ' the prompt guarantees.
        If bJornada Then

            If frmCal_CALEND.cbFases.SelectedIndex >= 0 Then
                sql = sql & " AND codFase = " & Trim(frmCal_CALEND.cbFases.SelectedItem.indice)
            End If

            sql = sql & " AND Jornada = " & Trim(frmCal_CALEND.cbJornadas.SelectedItem.indice)

        End If

        TbTmp = New DataTable
        Try                       'ABRO
            Dim da As New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(TbTmp)

            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)

            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        For iReg = 0 To TbTmp.Rows.Count - 1

            sql = "UPDATE Calendario SET "

            ' Each UPDATE first writes the row's own Jornada back so the SET list is never empty.
            ' A row that already has idTV 5 in mode 2 therefore becomes "UPDATE Calendario SET
            ' Jornada =3 WHERE ...", which changes nothing.
            sql = sql & "Jornada =" & Trim(TbTmp.Rows(iReg).Item("Jornada"))

            PonerGSDirecto = True

            Select Case idTipo

                Case 1

                    If IsDBNull(TbTmp.Rows(iReg).Item("GSDirecto")) Then
                        'no hacemos nada
                    End If

                    If PonerGSDirecto Then

                        sql = sql & ",GSDirecto =" & Trim(iGSDirecto)
                    End If

                Case 2
                    ' AndAlso keeps the > 0 comparison from running on a DBNull value. Rows that
                    ' already have a positive TV keep it.
                    If Not IsDBNull(TbTmp.Rows(iReg).Item("idTV")) AndAlso TbTmp.Rows(iReg).Item("idTV") > 0 Then
                        PonerGSDirecto = False
                    End If
                    If PonerGSDirecto Then
                        sql = sql & ",idTV =" & Trim(idTV)
                    End If

            End Select

            sql = sql & " WHERE idCompe = " & Trim(iCompe_ACTIVA) & " AND idCal = " & Trim(TbTmp.Rows(iReg).Item("idCal"))

            Try : Dim Comand = New OdbcCommand(sql, odbcMysql)
                Comand.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)

                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

        Next iReg

        ' The log stamp is an eight-digit zero-padded year-month-day and a six-digit
        ' hour-minute-second, joined by "-".
        Dim hora, fecha As String

        hora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        fecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ' File number 10 is opened in append mode under Unidad_Servidor. The line is reached only
        ' when every update succeeded, because each error exits earlier. It is written in mode 2
        ' too, with the NbDirecto text empty.
        FileOpen(10, Unidad_Servidor & "\Drasara\Log\DrasaraCalendario.log", OpenMode.Append)
        PrintLine(10, fecha & "-" & hora & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina) & "-" & "DIRECTO=" & NbDirecto & "-" & Trim(sCompe_ACTIVA))
        FileClose(10)


        'VUELVO A SACAR LOS PARTIDOS

        Sacar_Partidos_Calendario(frmCal_CALEND.dgvPartidos, frmCal_CALEND.dgvEquipos, frmCal_CALEND.cbJornadas, frmCal_CALEND.cbFases, frmCal_CALEND.cbGrupos, frmCal_CALEND.cbFechaNBA, 1)

        ' The wait cursor stays on until Sacar_Partidos_Calendario has reloaded the grids and
        ' combo boxes with the new values.
        Me.Cursor = Cursors.Default

        MsgBox("PROCESO TERMINADO", vbInformation, "")
    End Sub

    ''' <summary>
    ''' Checking SelectedIndex first keeps SelectedItem from being Nothing when indice is read. True
    ''' limits the change to the selected round, so a round must also be chosen or the routine
    ''' stops.
    ''' </summary>
    Private Sub Util_CambiarTV_CANALPLUS_Click(sender As Object, e As EventArgs) Handles Util_CambiarTV_CANALPLUS.Click

        If frmCal_CALEND.cbTV.SelectedIndex < 0 Then

            MsgBox("Hay que seleccionar una televisión", vbCritical, "Atención")
            Exit Sub

        End If

        Call Calendario_Actualizar_GSDirecto_TV(2, frmCal_CALEND.cbTV.SelectedItem.indice, -1, True)

    End Sub

    Private Sub Util_BorrarHoraDePartidos_Click(sender As Object, e As EventArgs) Handles Util_BorrarHoraDePartidos.Click

        Dim Texto As String

        Texto = " ¿QUIERES BORRAR LAS HORAS DE TODOS LOS PARTIDO, SIN COMENZAR, DE LA COMPETICION  <<< " & txtCompe.Text & " >>>?"

        If MsgBox(Texto, MsgBoxStyle.YesNo, "Atención") = MsgBoxResult.Yes Then

            Me.Cursor = Cursors.WaitCursor

            ' Passing 0 as idEquipo clears the hours of every unstarted match instead of one
            ' team's matches.
            Call CambiarHoraTodosPartidosSinComenzar(0)

            Me.Cursor = Cursors.Default

            MsgBox("PROCESO TERMINADO", vbInformation, "")

        End If

    End Sub

    ''' <summary>
    ''' Clears Hora and cuts FechaUTC down to its date part for matches with idEstado 0 of the
    ''' active competition. A positive idEquipo limits this to matches where that team plays at home
    ''' or away.
    ''' </summary>
    Sub CambiarHoraTodosPartidosSinComenzar(ByVal idEquipo As Integer)

        ' cambia la hora a "" de todos los partidos de la competicion.
        ' Si idEquipo > 0, de uno solo

        Dim sql As String
        Dim TbTmp As DataTable
        Dim w_sTmp As String
        Dim iReg As Integer
        Dim w_iTmp As Short

        sql = "SELECT idCal, FechaUTC FROM Calendario"

        sql = sql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sql = sql & "   AND idEstado = 0"

        If idEquipo > 0 Then
            sql = sql & " AND (idLoc = " & Trim(idEquipo) & " OR idVis = " & Trim(idEquipo) & ")"
        End If

        TbTmp = New DataTable
        Try                       'ABRO
            Dim da As New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(TbTmp)

            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)

            Exit Sub
        End Try

        For iReg = 0 To TbTmp.Rows.Count - 1

            sql = "UPDATE Calendario SET "

            sql = sql & "Hora=''"

            If Not IsDBNull(TbTmp.Rows(iReg).Item("FechaUTC")) Then

                w_sTmp = Trim(TbTmp.Rows(iReg).Item("FechaUTC"))

                ' InStr returns the 1-based position of the first "T", or 0. For a value "aaaTbbb"
                ' the position is 4, and Mid(...,1,3) keeps "aaa". A value with no T is written
                ' back trimmed, and a value that starts with T becomes "".
                w_iTmp = InStr(w_sTmp, "T")
                If w_iTmp <> 0 Then
                    w_sTmp = Mid(w_sTmp, 1, w_iTmp - 1)
                End If
            Else
                ' A null FechaUTC is written back as an empty string, so after this routine the
                ' column is never null for the rows it touched.
                w_sTmp = ""

            End If

            sql = sql & ",FechaUTC=?"

            sql = sql & " WHERE idCompe = " & Trim(iCompe_ACTIVA) & " AND idCal = " & Trim(TbTmp.Rows(iReg).Item("idCal"))

            Try : Dim Comand = New OdbcCommand(sql, odbcMysql)
                Comand.Parameters.AddWithValue("@FechaUTC", w_sTmp)
                Comand.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)

                Exit Sub
            End Try

        Next iReg

        TbTmp = Nothing

    End Sub

    ''' <summary>
    ''' Returns "name(concept)" for a team id. For example, team name "X" with concept "Y" gives
    ''' "X(Y)". The result is "" when the query fails and a fixed message when no row matches.
    ''' </summary>
    Function GetNbEquipoDeporte(ByVal idEquipo As Integer) As String

        Dim sql As String
        Dim tbTmp As DataTable

        GetNbEquipoDeporte = ""

        sql = "SELECT EQU.nbEquipo, CON.nbConcepto FROM Equipos EQU, Conceptos CON"
        sql = sql & " WHERE EQU.idEquipo = " & Trim(idEquipo)
        ' Because of the inner join, a team whose idDeporte has no Conceptos row of type 4 returns
        ' no row and gets the same "NO EXISTE" message as an unknown id.
        sql = sql & " AND CON.idTipo = 4 AND CON.idConcepto = EQU.idDeporte"

        tbTmp = New DataTable
        Try 'fdWrite, tbTmp
            Dim da As New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(tbTmp)

            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)

            Exit Function
        End Try

        If tbTmp.Rows.Count > 0 Then
            GetNbEquipoDeporte = Trim(tbTmp.Rows(0).Item("nbEquipo")) & "(" & Trim(tbTmp.Rows(0).Item("nbConcepto")) & ")"
        Else
            GetNbEquipoDeporte = "NO EXISTE EL ID TECLEADO"
        End If

        tbTmp = Nothing

    End Function

End Class
