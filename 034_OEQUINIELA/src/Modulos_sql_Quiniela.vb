' Reads and writes the quiniela and competition tables over the shared ODBC connection odbcMysql,
' building each SQL string by concatenation and showing any failure in a message box instead of
' raising it. The read helpers load one jornada's matches into a DataGridView, fill
' Datos_Jornada_QUI, or return a single jornada number or team name, falling back to 0, -1 or an
' empty string when nothing is found. CambiarQuiniela drives the season rollover. First,
' Cambiar_Codigo_Competicion copies the newest quiniela competition under the next id and closes
' the old one. Then Cambiar_Servicios_Competicion repoints Servicios to the new id, and
' Añadir_en_Historico_Competiciones records it in CompeticionesUID_Detalle. The history step looks
' up the row the copy inserts, so it has to run after the copy.
Imports System.Data.Odbc

Module Modulos_sql_Quiniela

    ''' <summary>
    ''' Binds the quiniela matches of one competition and jornada to dgv, ordered by Orden. The
    ''' widths, headers and styles set below find columns by the aliases in this SELECT. If an alias
    ''' is renamed here, that lookup yields no column and setting its properties fails.
    ''' </summary>
    Sub Sacar_Quiniela_Calendario_Datagrid(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iJor As Int16)

        Dim dst As New DataSet
        Dim sql As String = ""

        sql = "SELECT QUI.Orden "
        sql &= ", IFNULL(LOC.nbEquipo,'') as nbLoc"
        sql &= ", IFNULL(VIS.nbEquipo,'') as nbVis"
        sql &= ", Signo"
        sql &= ", COM.idCompe"
        sql &= ", QUI.CodFase"
        sql &= ", QUI.Jornada"
        sql &= ", QUI.idCal"
        sql &= ", QUI.idLoc"
        sql &= ", QUI.idVis"
        sql &= ", SignoP"
        sql &= ", COM.Temporada"

        sql &= ", idCompeQuiniela"
        sql &= ", idQuiniela"
        sql &= ", JornadaQuiniela"

        sql &= ", NoActualizar"
        sql &= ", nbCompe"

        sql &= ", QUI.ResLoc"
        sql &= ", QUI.ResVis"
        sql &= ", QUI.game_id"

        ' Teams with no calendar or Elvitra match get -1 here and an empty name above. The left joins
        ' keep every quiniela row either way.
        sql &= ", IFNULL(OPTALOC.idEquipoElvitra,-1) as idLocElvitra"
        sql &= ", IFNULL(OPTAVIS.idEquipoElvitra,-1) as idVisElvitra"

        sql &= " FROM Quiniela_Calendario QUI"
        sql &= " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = QUI.idCompe"
        ' Calendario is matched on both idCompe and idCal. Its idLoc and idVis, not the quiniela's
        ' own team ids, are what lead to the Equipos rows joined below.
        sql &= " LEFT OUTER JOIN Calendario    CAL ON CAL.idCompe = QUI.idCompe"
        sql &= "                                  AND CAL.idCal   = QUI.idCal"
        sql &= " LEFT OUTER JOIN Quiniela_Equipos LOC ON LOC.idEquipo = QUI.idLoc"
        sql &= " LEFT OUTER JOIN Quiniela_Equipos VIS ON VIS.idEquipo = QUI.idVis"

        sql &= " LEFT OUTER JOIN Equipos OPTALOC ON OPTALOC.idEquipo = CAL.idLoc"
        sql &= " LEFT OUTER JOIN Equipos OPTAVIS ON OPTAVIS.idEquipo = CAL.idVis"

        ' iCom and iJor are numbers, so the text becomes e.g. "WHERE idCompeQuiniela = 7 AND
        ' JornadaQuiniela = 12".
        sql &= " WHERE idCompeQuiniela = " & Trim(iCom)
        sql &= "   AND JornadaQuiniela = " & Trim(iJor)

        sql &= " ORDER BY QUI.Orden"

        ' odbcAdapter is module-level state, replaced on every call. If Fill fails, the message is
        ' shown and the method returns before any formatting, so dgv keeps whatever it showed
        ' before.
        odbcAdapter = New OdbcDataAdapter(sql, odbcMysql)
        Try
            odbcAdapter.Fill(dst)
            dgv.DataSource = dst.Tables(0).DefaultView

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' With no adding, deleting, reordering or editing, the grid only changes by being reloaded
        ' through this method.
        dgv.RowHeadersVisible = False

        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False

        dgv.ReadOnly = True

        Select Case Nivel_Usuario
            Case USUARIO_NIVEL_ADMIN
            Case Else
        End Select

        dgv.Columns.Item("Orden").Width = 50
        dgv.Columns.Item("nbLoc").Width = 160
        dgv.Columns.Item("nbVis").Width = 160

        dgv.Columns.Item("idCompe").Width = 50

        dgv.Columns.Item("Signo").Width = 50

        dgv.Columns.Item("nbLoc").HeaderText = "Local"
        dgv.Columns.Item("nbVis").HeaderText = "Visitante"

        dgv.Columns.Item("Orden").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns.Item("Orden").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns.Item("Signo").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns.Item("Signo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Leaves no row shown as selected after loading.
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Loads one jornada's row from Quiniela_Jornadas into the shared Datos_Jornada_QUI, copying
    ''' ApuestasActivas, idEstado and Fecha into iActivas, idEstado and sFecha. Only the first
    ''' returned row is used.
    ''' </summary>
    Sub Sacar_Fecha_Quiniela_Jornada(ByVal iCom As Integer, ByVal iJor As Int16)

        Dim sql As String = ""

        sql = "SELECT * FROM Quiniela_Jornadas"
        sql &= " WHERE idCompeQuiniela = " & Trim(iCom)
        sql &= "   AND JornadaQuiniela = " & Trim(iJor)
        Dim dtb As New DataTable
        Dim adapter As OdbcDataAdapter
        Try
            adapter = New OdbcDataAdapter(sql, odbcMysql)
            adapter.Fill(dtb)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        adapter = Nothing


        ' These defaults of -1, -1 and an empty date remain when no row matches, which lets
        ' callers tell a missing jornada apart.
        Datos_Jornada_QUI.iActivas = -1
        Datos_Jornada_QUI.idEstado = -1
        Datos_Jornada_QUI.sFecha = ""
        If dtb.Rows.Count > 0 Then
            Datos_Jornada_QUI.iActivas = dtb.Rows(0).Item("ApuestasActivas")
            Datos_Jornada_QUI.idEstado = dtb.Rows(0).Item("idEstado")
            Datos_Jornada_QUI.sFecha = dtb.Rows(0).Item("Fecha")
        End If
        dtb = Nothing

    End Sub


    ''' <summary>
    ''' Finds the jornada in force on date sFec. Among the competition's jornadas whose Fecha is not
    ''' after sFec, it takes the one with the highest JornadaQuiniela, returns its number and passes
    ''' its idEstado back through iEstado.
    ''' </summary>
    Function Sacar_Jornada_Quiniela_Jornada(ByVal iCom As Integer, ByVal sFec As String, ByRef iEstado As Int16) As Int16

        ' These are the values the caller gets when no jornada qualifies or the query fails.
        iEstado = -1
        Dim iJor As Int16 = 0

        Dim sql As String = ""

        sql = "SELECT * FROM Quiniela_Jornadas"
        sql &= " WHERE idCompeQuiniela = " & Trim(iCom)
        ' Example: if jornadas 1 to 5 are dated on or before sFec and 6 after, the DESC order puts
        ' 5 first and 5 is returned.
        sql &= "   AND Fecha          <= ?"
        sql &= " ORDER BY JornadaQuiniela DESC"

        Dim dtb As New DataTable
        Dim adapter As OdbcDataAdapter
        Try
            adapter = New OdbcDataAdapter(sql, odbcMysql)
            adapter.SelectCommand.Parameters.AddWithValue("?", Trim(sFec))
            adapter.Fill(dtb)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)
            Return iJor
        End Try
        adapter = Nothing

        If dtb.Rows.Count > 0 Then
            iEstado = dtb.Rows(0).Item("idEstado")
            iJor = dtb.Rows(0).Item("JornadaQuiniela")
        End If
        dtb = Nothing

        Return iJor

    End Function
    ''' <summary>
    ''' Returns the highest JornadaQuiniela of competition iCom, or 0.
    ''' </summary>
    Function Sacar_Numero_Jornadas_Quiniela(ByVal iCom As Integer) As Int16

        Dim iJor As Int16 = 0

        Dim sql As String = "SELECT MAX(JornadaQuiniela) FROM Quiniela_Jornadas"
        sql &= " WHERE idCompeQuiniela = " & Trim(iCom)

        Dim dtb As New DataTable
        Dim adapter As OdbcDataAdapter
        Try
            adapter = New OdbcDataAdapter(sql, odbcMysql)
            adapter.Fill(dtb)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)
            Return iJor
        End Try
        adapter = Nothing

        If dtb.Rows.Count > 0 Then
            ' MAX over no matching rows still returns one row, holding NULL. This test turns that
            ' case into 0 instead of a failed conversion.
            If Not IsDBNull(dtb.Rows(0).Item(0)) Then
                iJor = dtb.Rows(0).Item(0)
            End If
        End If
        dtb = Nothing

        Return iJor

    End Function
    ''' <summary>
    ''' Looks up a team's name in Quiniela_Equipos, trimmed. An unknown id or a failed query gives
    ''' an empty string.
    ''' </summary>
    Function Sacar_Nombre_Equipo_Quiniela(ByVal iEqu As Long) As String

        Dim sEqu As String = ""

        Dim sql As String = ""

        sql = "SELECT nbEquipo FROM Quiniela_Equipos"
        sql &= " WHERE idEquipo = " & Trim(iEqu)
        Dim dtb As New DataTable
        Dim adapter As OdbcDataAdapter
        Try
            adapter = New OdbcDataAdapter(sql, odbcMysql)
            adapter.Fill(dtb)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)
            Return sEqu
        End Try
        adapter = Nothing

        If dtb.Rows.Count = 0 Then
            sEqu = ""
        Else
            sEqu = Trim(dtb.Rows(0).Item("nbEquipo"))
        End If
        dtb = Nothing

        Return sEqu

    End Function

    ''' <summary>
    ''' Starts the next quiniela season. The highest idCompe with idTipoCompe 10 is taken as the old
    ''' competition and that id plus one as the new one, e.g. 10016 becomes 10017.
    ''' </summary>
    Sub CambiarQuiniela()

        Dim sql As String = "SELECT MAX(idCompe) FROM Competiciones WHERE idTipoCompe = 10"
        Dim dtb As New DataTable
        Dim adapter As OdbcDataAdapter
        Try
            adapter = New OdbcDataAdapter(sql, odbcMysql)
            adapter.Fill(dtb)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        adapter = Nothing

        Dim old_idCompeQuiniela As Int32
        Dim idCompeQuiniela As Int32
        If dtb.Rows.Count > 0 Then
            old_idCompeQuiniela = dtb.Rows(0).Item(0)
            idCompeQuiniela = old_idCompeQuiniela + 1
        End If
        dtb = Nothing

        'Primero cambiamos el CODIGO de la competición.
        If Not Cambiar_Codigo_Competicion(old_idCompeQuiniela, idCompeQuiniela, 7, True) Then
            Exit Sub
        End If

        'Después los Servicios.
        Cambiar_Servicios_Competicion(old_idCompeQuiniela, idCompeQuiniela, 0)

        'En el hitórico de competiciones
        Añadir_en_Historico_Competiciones(idCompeQuiniela, 1)

    End Sub

    ''' <summary>
    ''' Moves every Servicios row from idCompe to idCompeNew in one UPDATE. Finding no matching rows
    ''' is not treated as an error.
    ''' </summary>
    Sub Cambiar_Servicios_Competicion(ByVal idCompe As Integer, ByVal idCompeNew As Integer, ByVal iEstado As Int16)

        Try

            Dim sql As String
            sql = "UPDATE Servicios SET idCompe = " & Trim(idCompeNew)
            sql &= " WHERE idCompe = " & Trim(idCompe)

            Dim odbcCmd As OdbcCommand
            Dim nRes As Integer

            Try
                odbcCmd = New OdbcCommand(sql, odbcMysql)

                nRes = odbcCmd.ExecuteNonQuery()

                odbcCmd = Nothing

            Catch ex As Exception
                odbcCmd = Nothing
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

        Catch ex As Exception
            MsgBox(" ERROR AL CAMBIAR SERVICIOS EN MYsqltmp [" + ex.GetHashCode().ToString() + "] !!!!. " + ex.Message.ToString + "<BR>Competicición: " & Trim(idCompe))
        End Try

    End Sub

    ''' <summary>
    ''' Creates competition idCompeNew as a copy of idCompe moved forward one season, then sets the
    ''' old one's idEstado to 7 and stamps usrFin. Returns True once these steps finish, and also
    ''' when idCompe has no row, in which case nothing is written. Returns False after any failed
    ''' query.
    ''' </summary>
    Function Cambiar_Codigo_Competicion(ByVal idCompe As Integer, ByVal idCompeNew As Integer, ByVal iEstado As Int16, ByVal bBorrarCompeElvitra As Boolean) As Boolean

        ' sHora is the local time as HHmm, e.g. 9:05 gives "0905". It is joined with sFechaHoy to
        ' build the usrAlta and usrFin stamps.
        Dim sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        sHora &= String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)

        Cambiar_Codigo_Competicion = False

        Try

            Dim sql As String
            sql = "SELECT * FROM Competiciones"
            sql &= " WHERE idCompe = " & Trim(idCompe)
            Dim dtb As New DataTable
            Dim adapter As OdbcDataAdapter
            Try
                adapter = New OdbcDataAdapter(sql, odbcMysql)
                adapter.Fill(dtb)
                adapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Function
            End Try
            adapter = Nothing

            If dtb.Rows.Count > 0 Then

                'Veremos si ya existe una competición con este idCompeNew.
                sql = "SELECT * FROM Competiciones"
                sql &= " WHERE idCompe = " & Trim(idCompeNew)
                Dim dtb_2 As New DataTable
                Dim adapter_2 As OdbcDataAdapter
                Try
                    adapter_2 = New OdbcDataAdapter(sql, odbcMysql)
                    adapter_2.Fill(dtb_2)
                    adapter_2.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                    Exit Function
                End Try
                adapter_2 = Nothing

                If dtb_2.Rows.Count = 0 Then

                    ' The season strings come from the old Temporada. With 2020, sTemporadaAntOK
                    ' is "2020-21" and sTemporadaOK is "2021-22", since Mid(...,3) keeps the last
                    ' two digits.
                    Dim sTemporadaAnt As String = Trim(dtb.Rows(0).Item("Temporada"))
                    Dim sTemporada As String = Trim(dtb.Rows(0).Item("Temporada") + 1)
                    Dim sTemporadaNext As String = Trim(dtb.Rows(0).Item("Temporada") + 2)

                    Dim sTemporadaAntOK As String = sTemporadaAnt & "-" & Mid(sTemporada, 3)
                    Dim sPrimerAño As String = sTemporadaAnt

                    Dim sTemporadaOK As String = sTemporada & "-" & Mid(sTemporadaNext, 3)
                    Dim sSegundoAño As String = sTemporada

                    ' The long form is replaced first, then any remaining bare year: "Quiniela
                    ' 2020-21" becomes "Quiniela 2021-22" and "Liga 2020" becomes "Liga 2021". In
                    ' the opposite order, "2020-21" would turn into "2021-21" before the long form
                    ' could match.
                    Dim newNbCompe As String = Replace(dtb.Rows(0).Item("nbCompe"), sTemporadaAntOK, sTemporadaOK)
                    newNbCompe = Replace(newNbCompe, sPrimerAño, sSegundoAño)

                    Dim lParam As New List(Of Object)

                    ' The column list and the values both follow the column order of the SELECT *,
                    ' so every column of the old row is copied unless the Select Case below
                    ' handles it.
                    sql = "INSERT INTO Competiciones ("

                    For nC As Integer = 0 To dtb.Columns.Count - 1
                        If nC = 0 Then
                            sql &= dtb.Columns(nC).ColumnName
                        Else
                            sql &= "," & dtb.Columns(nC).ColumnName
                        End If
                    Next

                    sql &= ") VALUES ("
                    For nC As Integer = 0 To dtb.Columns.Count - 1
                        If nC > 0 Then sql &= ","

                        Select Case dtb.Columns(nC).ColumnName
                            Case "idCompe"
                                sql &= Trim(idCompeNew)
                            Case "nbCompe"
                                ' Text values go in as ? placeholders, and their values are added
                                ' to lParam in the same loop order, which is the order ODBC
                                ' positional parameters are bound in.
                                sql &= "?"
                                lParam.Add(newNbCompe)
                            Case "Temporada"
                                sql &= Trim(dtb.Rows(0).Item("Temporada") + 1)
                            Case "idSeasonElvitra"
                                sql &= Trim(dtb.Rows(0).Item("Temporada") + 1)
                            Case "idCompeElvitra"
                                ' CambiarQuiniela passes True, so the new competition is stored
                                ' with idCompeElvitra -1.
                                If bBorrarCompeElvitra Then
                                    sql &= "-1"
                                Else
                                    sql &= Trim(dtb.Rows(0).Item("idCompeElvitra") + 1)
                                End If
                            Case "idTemporada"
                                sql &= Trim(dtb.Rows(0).Item("idTemporada") + 100010)
                            Case "FechaInicio"
                                sql &= "''"
                            Case "FechaFin"
                                sql &= "''"
                            ' New competitions start at idEstado 0, the state
                            ' Añadir_en_Historico_Competiciones selects when it is called with
                            ' idCompe 0.
                            Case "idEstado"
                                sql &= "0"
                            Case "usrAlta"
                                sql &= "'" & sFechaHoy & "-" & sHora & "-AUTO'"
                            Case "usrModif"
                                sql &= "''"
                            Case "usrCrea"
                                sql &= "''"
                            Case Else
                                ' Any other column is copied unchanged. Strings go in as trimmed
                                ' parameters, and other types are written into the SQL as their
                                ' trimmed text.
                                If dtb.Columns(nC).DataType Is Type.GetType("System.String") Then
                                    sql &= "?"
                                    lParam.Add(Trim(dtb.Rows(0).Item(dtb.Columns(nC).ColumnName)))
                                Else
                                    sql &= Trim(dtb.Rows(0).Item(dtb.Columns(nC).ColumnName))
                                End If
                        End Select

                    Next

                    sql &= ")"

                    Dim odbcCmd As OdbcCommand
                    Dim nRes As Integer
                    Try
                        odbcCmd = New OdbcCommand(sql, odbcMysql)
                        For Each vParam As Object In lParam
                            odbcCmd.Parameters.AddWithValue("?", vParam)
                        Next

                        nRes = odbcCmd.ExecuteNonQuery()

                        odbcCmd = Nothing

                    Catch ex As Exception
                        odbcCmd = Nothing
                        MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                        Exit Function
                    End Try

                Else
                    ' When idCompeNew already exists, no copy is made and the user may only blank
                    ' its dates. The old competition still gets idEstado 7 below either way.
                    Dim respuesta As MsgBoxResult
                    respuesta = MsgBox("YA EXISTE UNA COMPETICIÓN CON EL ID " & Trim(dtb_2.Rows(0).Item("idCompe")) & " - " & Trim(dtb_2.Rows(0).Item("nbCompe")) & vbCr & vbCr & "¿ QUIERES PONER EN BLANCO LAS FECHAS DE INCIO Y FIN ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                    If respuesta = MsgBoxResult.Yes Then
                        sql = "UPDATE Competiciones SET FechaInicio='', FechaFin='' WHERE idCompe = " & Trim(idCompeNew)
                        Dim odbcCmd As OdbcCommand
                        Dim nRes As Integer
                        Try
                            odbcCmd = New OdbcCommand(sql, odbcMysql)

                            nRes = odbcCmd.ExecuteNonQuery()

                            odbcCmd = Nothing

                        Catch ex As Exception
                            odbcCmd = Nothing
                            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                            Exit Function
                        End Try

                    End If
                End If
                dtb_2 = Nothing

                ' Runs both after a fresh insert and when the target already existed.
                sql = "UPDATE Competiciones SET idEstado=7, usrFin='" & sFechaHoy & "-" & sHora & "-AUTO'  WHERE idCompe = " & Trim(idCompe)
                Dim odbcCommand_2 As OdbcCommand
                Dim nRes_2 As Integer
                Try
                    odbcCommand_2 = New OdbcCommand(sql, odbcMysql)

                    nRes_2 = odbcCommand_2.ExecuteNonQuery()

                    odbcCommand_2 = Nothing

                Catch ex As Exception
                    odbcCommand_2 = Nothing
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Function
                End Try

            End If
            dtb = Nothing

            Cambiar_Codigo_Competicion = True

        Catch ex As Exception
            MsgBox(" ERROR AL CREAR COMPETICION[" + ex.GetHashCode().ToString() + "] !!!!. " + ex.Message.ToString + "<BR>Competicición: " & Trim(idCompe))
        End Try

    End Function

    ''' <summary>
    ''' Adds competitions of sport iDep to CompeticionesUID_Detalle. With idCompe 0 it takes every
    ''' competition in idEstado 0 with an id over 10000. Otherwise it takes only idCompe, and only
    ''' if its idDeporte is iDep.
    ''' </summary>
    Sub Añadir_en_Historico_Competiciones(ByVal idCompe As Integer, ByVal iDep As Int16)


        Dim sql As String
        sql = "SELECT * FROM Competiciones"
        sql &= " WHERE idDeporte = " & Trim(iDep)
        If idCompe = 0 Then
            sql &= "   AND idEstado = 0"
            sql &= "   AND idCompe > 10000"
        Else
            sql &= "   AND idCompe = " & Trim(idCompe)
        End If
        Dim dtb_Competiciones As New DataTable
        Dim adapter_Competiciones As OdbcDataAdapter
        Try
            adapter_Competiciones = New OdbcDataAdapter(sql, odbcMysql)
            adapter_Competiciones.Fill(dtb_Competiciones)
            adapter_Competiciones.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        adapter_Competiciones = Nothing

        For nComp As Integer = 0 To dtb_Competiciones.Rows.Count - 1

            sql = "SELECT * FROM CompeticionesUID_Detalle"
            sql &= " WHERE idCompe = " & Trim(dtb_Competiciones.Rows(nComp).Item("idCompe"))
            Dim dtb As New DataTable
            Dim adapter As OdbcDataAdapter
            Try
                adapter = New OdbcDataAdapter(sql, odbcMysql)
                adapter.Fill(dtb)
                adapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            adapter = Nothing

            ' A competition that already has a detail row gets no INSERT.
            If dtb.Rows.Count = 0 Then
                sql = "INSERT INTO CompeticionesUID_Detalle ("
                sql &= "nbDescri"
                sql &= ",idCompe"
                sql &= ",nbCompe"
                sql &= ",idCompeUnico"
                sql &= ",Temporada"
                sql &= ") VALUES ("

                ' nbDescri is the id padded to five digits, e.g. 123 gives "00123" and 10017 stays
                ' "10017".
                sql &= "'" & String.Format("{0:00000}", dtb_Competiciones.Rows(nComp).Item("idCompe")) & "'"          'nbDescri
                sql &= "," & Trim(dtb_Competiciones.Rows(nComp).Item("idCompe"))                                        'idCompe
                ' nbCompe is the only text value here. It is put inside quotes after passing
                ' through FormatMysqlText, while the other values are written as plain numbers.
                sql &= ",'" & FormatMysqlText(Trim(dtb_Competiciones.Rows(nComp).Item("nbCompe"))) & "'"        'nbcompe
                sql &= "," & Trim(dtb_Competiciones.Rows(nComp).Item("idCompeUnico"))                                   'idCompeUnico
                sql &= "," & Trim(dtb_Competiciones.Rows(nComp).Item("Temporada"))                                      'Temporada

                sql &= ")"
            End If
            dtb = Nothing


            Dim odbcCmd As OdbcCommand
            Dim nRes As Integer
            ' A failure here ends the whole loop, so competitions after the failing one are not
            ' processed.
            Try
                odbcCmd = New OdbcCommand(sql, odbcMysql)

                nRes = odbcCmd.ExecuteNonQuery()

                odbcCmd = Nothing

            Catch ex As Exception
                odbcCmd = Nothing
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

        Next

        dtb_Competiciones = Nothing

    End Sub

    ''' <summary>
    ''' Sets competition 10015 to idEstado 7 and 10016 to idEstado 0. These are the same values
    ''' Cambiar_Codigo_Competicion gives an old competition and a newly copied one.
    ''' </summary>
    Sub parchePar2020()

        Try

            Dim sql As String
            sql = "UPDATE Competiciones SET idEstado = 7"
            sql &= " WHERE idCompe = " & Trim(10015)

            Dim odbcCmd As OdbcCommand
            Dim nRes As Integer
            Try
                odbcCmd = New OdbcCommand(sql, odbcMysql)

                nRes = odbcCmd.ExecuteNonQuery()

                odbcCmd = Nothing

            Catch ex As Exception
                odbcCmd = Nothing
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

            ' Reached only if the first update succeeded. The confirmation message appears only
            ' after both updates have run.
            sql = "UPDATE Competiciones SET idEstado = 0"
            sql &= " WHERE idCompe = " & Trim(10016)

            Try
                odbcCmd = New OdbcCommand(sql, odbcMysql)

                nRes = odbcCmd.ExecuteNonQuery()

                odbcCmd = Nothing

            Catch ex As Exception
                odbcCmd = Nothing
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try


            MsgBox("TEMPORADA DE QUINIELA CAMBIADA. ", MsgBoxStyle.Information)

        Catch ex As Exception
            MsgBox(" ERROR AL CAMBIAR TEMPORADA DE QUNIELA. ERR = " + ex.Message.ToString)
        End Try

    End Sub

End Module
