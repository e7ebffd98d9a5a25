' Saves a race classification pasted into the grid dgv into the MySQL table ClasificacionPruebas
' through the ODBC connection Modulos_Connection_String_odbc.odbcMysql, then updates dependent
' classifications and sets idEstado to 7 in the calendar tables. The competition and jornada come
' from the selected items of cbCom and cbJor, the event from txt_idPrueba and txt_idPruebaUnico,
' and varibles_Publices.idDeporte decides the idClf value and how grid column 9 is split into
' points, time or laps. The save runs in a fixed order: delete the stored rows for the same keys,
' insert one row per grid row that has a player, call the classification routines, then mark the
' event and possibly the stage with idEstado 7. Sacar_idPrueba supplies the idPrueba of other
' events in the same jornada to that closing step, and the hex helpers turn character codes into
' text and back.
Imports System.Data.Odbc
Imports System.Text

Partial Public Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the stored classification of the current event with the grid contents. Every
    ''' failing SQL step shows the statement and error and ends the method, so later steps and the
    ''' final messages are skipped; work already done stays in the database.
    ''' </summary>
    Public Sub Grabar_Datos_Pegados_MySQL()
        Dim tipoClas As Short
        Dim idPrueba As Integer
        Dim a As Short
        Dim texto As String
        Dim parametros As New List(Of String)

        ' For sports 10 and 11, when idPruebaUnico is 1, Comprobar_Puntos_Clasificacion runs
        ' before anything is deleted. CShort throws if txt_idPruebaUnico is not numeric.
        Select Case varibles_Publices.idDeporte
            Case 10, 11
                tipoClas = CShort(txt_idPruebaUnico.Text)
                If tipoClas = 1 Then
                    Comprobar_Puntos_Clasificacion(varibles_Publices.iCompe_UNICO, CShort(txt_idPruebaUnico.Text), cbJor.SelectedItem.indice, varibles_Publices.idDeporte)
                End If
        End Select

        ' Borramos los datos anteriores
        parametros.Clear()
        texto = "DELETE FROM ClasificacionPruebas"
        ' Competition and jornada are concatenated as literals, while idPrueba and idPruebaUnico
        ' go in as "?" markers; OdbcCommand binds parameters by position, so parametros must be
        ' filled in the same order as the markers appear.
        texto = texto & " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        texto = texto & "   AND Jornada = " & Trim(cbJor.SelectedItem.indice)
        texto = texto & "   AND idPrueba = ?"
        parametros.Add(Trim(txt_idPrueba.Text))
        texto = texto & "   AND idPruebaUnico = ?"
        parametros.Add(Trim(txt_idPruebaUnico.Text))

        ' This idClf filter must match the idClf value written by the INSERT below, so the delete
        ' removes exactly the rows this save recreates: 1 for idPruebaUnico 1 to 5 and 7, 99 for 101
        ' to 105, 107 and 181. Other idPruebaUnico values for sports 9, 109 and 211 add no filter
        ' and so delete every idClf.
        Select Case varibles_Publices.idDeporte
            Case 9, 109, 211
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 1, 2, 3, 4, 5, 7
                        texto = texto & "   AND idClf = 1"
                    Case 101, 102, 103, 104, 105, 107, 181
                        texto = texto & "   AND idClf = 99"
                End Select
            Case 10, 11, 111
                texto = texto & "   AND idClf = 1"
        End Select

        ' If the delete fails, the method stops before any row is inserted.
        Try
            Dim command = New OdbcCommand(texto, Modulos_Connection_String_odbc.odbcMysql)
            For Each valor As String In parametros
                command.Parameters.AddWithValue("?", valor)
            Next
            command.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(texto) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        parametros.Clear()
        ' Built with the same keys and idClf filter as the delete; a failure here also stops the
        ' save before any insert.
        texto = "SELECT * FROM ClasificacionPruebas"
        texto = texto & " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        texto = texto & "   AND Jornada = " & Trim(cbJor.SelectedItem.indice)
        texto = texto & "   AND idPrueba = ?"
        parametros.Add(Trim(txt_idPrueba.Text))
        texto = texto & "   AND idPruebaUnico = ?"
        parametros.Add(Trim(txt_idPruebaUnico.Text))

        Select Case varibles_Publices.idDeporte
            Case 9, 109, 211
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 1, 2, 3, 4, 5, 7
                        texto = texto & "   AND idClf = 1"
                    Case 101, 102, 103, 104, 105, 107, 181
                        texto = texto & "   AND idClf = 99"
                End Select
            Case 10, 11, 111
                texto = texto & "   AND idClf = 1"
        End Select

        Try
            Dim command = New OdbcCommand(texto, Modulos_Connection_String_odbc.odbcMysql)
            For Each valor As String In parametros
                command.Parameters.AddWithValue("?", valor)
            Next
            command.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(texto) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        ' This idPrueba goes into every inserted row and into the team jornada call below, before
        ' it is overwritten by lookups.
        idPrueba = CShort(txt_idPrueba.Text)
        Dim resultado = ""
        For a = 0 To dgv.RowCount - 1
            ' Column 10 holds idJugador; rows where it is blank are not inserted and their
            ' position is collected in resultado for the closing warning.
            If Trim(Trim(dgv.Item(10, a).Value)) <> "" Then
                parametros.Clear()
                texto = "INSERT INTO ClasificacionPruebas ("
                texto = texto & "idCompe"
                texto = texto & ",idClf"
                texto = texto & ",Jornada"
                texto = texto & ",idPrueba"
                texto = texto & ",idPruebaUnico"
                texto = texto & ",Puesto"
                texto = texto & ",idJugador"
                texto = texto & ",idEquipo"
                texto = texto & ",Puntos"
                texto = texto & ",idMarca"
                texto = texto & ",Tiempo_hor"
                texto = texto & ",Tiempo_min"
                texto = texto & ",Tiempo_seg"
                texto = texto & ",Tiempo_dec"
                texto = texto & ",Vueltas"
                texto = texto & ",usrRes"
                texto = texto & ") VALUES ("
                texto = texto & Trim(cbCom.SelectedItem.indice) 'idCompe
                ' Same idClf choice as the delete filter, so reinserted rows fall inside the set
                ' that was cleared.
                Select Case varibles_Publices.idDeporte
                    Case 9, 109, 211
                        Select Case CShort(txt_idPruebaUnico.Text)
                            Case 1, 2, 3, 4, 5, 7
                                texto = texto & ",1"
                            Case 101, 102, 103, 104, 105, 107, 181
                                texto = texto & ",99"
                        End Select
                    Case 10, 11, 111
                        texto = texto & ",1"
                End Select
                texto = texto & "," & Trim(cbJor.SelectedItem.indice) 'idJornada
                texto = texto & "," & Trim(idPrueba) 'idPrueba
                texto = texto & "," & Trim(CShort(txt_idPruebaUnico.Text)) 'idPruebaUnico
                ' Puesto is read from the column whose index is typed in txtColPto; idJugador
                ' comes from column 10 and idEquipo from column 11.
                texto = texto & ",?" 'Puesto
                parametros.Add(Trim(CStr(dgv.Item(CShort(txtColPto.Text), a).Value)))
                texto = texto & ",?" 'idJugador
                parametros.Add(Trim(CStr(dgv.Item(10, a).Value)))
                texto = texto & ",?" 'idEquipo
                parametros.Add(Trim(CStr(dgv.Item(11, a).Value)))
                Select Case varibles_Publices.idDeporte
                    Case 9, 109, 211
                        Select Case CShort(txt_idPruebaUnico.Text)
                            Case 6
                            Case 106
                            ' Column 9 is read as a time by fixed positions: for "0012345" hours
                            ' are "001", minutes "23" and seconds "45"; Puntos, Tiempo_dec and
                            ' Vueltas are stored as 0 and idMarca as 2.
                            Case 1, 4, 5, 101, 104, 105 'Puntos
                                texto = texto & ",0"
                                texto = texto & "," & Trim(CStr(2)) 'idMarca
                                texto = texto & ",?" 'Tiempo_hor
                                parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 1, 3)))
                                texto = texto & ",?" 'Tiempo_min
                                parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 4, 2)))
                                texto = texto & ",?" 'Tiempo_seg
                                parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 6, 2)))
                                texto = texto & ",0" 'Tiempo_dec
                                texto = texto & ",0" 'Vueltas
                            Case 2, 3, 7, 102, 103, 107, 181
                                ' Column 9 is a score here, stored times 10: a value of 15 gives
                                ' Puntos 150, with idMarca 0 and every time field 0.
                                texto = texto & "," & Trim(CStr(CShort(dgv.Item(9, a).Value) * 10)) 'Puntos
                                texto = texto & "," & Trim(CStr(0)) 'idMarca
                                texto = texto & ",0" 'Tiempo_hor
                                texto = texto & ",0" 'Tiempo_min
                                texto = texto & ",0" 'Tiempo_seg
                                texto = texto & ",0" 'Tiempo_dec
                                texto = texto & ",0" 'Vueltas
                        End Select
                    Case 111
                        ' A value starting with "Z" carries laps in characters 8 to 10 instead of
                        ' a time: "Z000000005" stores Vueltas "005" and zero times.
                        If Mid(CStr(dgv.Item(9, a).Value), 1, 1) = "Z" Then   'la columna 9 está en trato de texto
                            Select Case CShort(txt_idPruebaUnico.Text)
                                Case 1
                                    ' Only idPruebaUnico 1 awards points in sport 111, taken from
                                    ' array_PUNTOS_PILOTO indexed by the finishing position; every
                                    ' other event stores 0.
                                    texto = texto & "," & Trim(CStr(array_PUNTOS_PILOTO(CShort(dgv.Item(CShort(txtColPto.Text), a).Value)))) 'Puntos
                                Case Else
                                    texto = texto & ",0" 'Puntos
                            End Select
                            texto = texto & "," & Trim(CStr(3)) 'idMarca
                            texto = texto & ",0" 'Tiempo_hor
                            texto = texto & ",0" 'Tiempo_min
                            texto = texto & ",0" 'Tiempo_seg
                            texto = texto & ",0" 'Tiempo_dec
                            texto = texto & ",?" 'Vueltas
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 8, 3)))
                        Else
                            Select Case CShort(txt_idPruebaUnico.Text)
                                Case 1
                                    texto = texto & "," & Trim(CStr(array_PUNTOS_PILOTO(CShort(dgv.Item(CShort(txtColPto.Text), a).Value)))) 'Puntos
                                Case Else
                                    texto = texto & ",0" 'Puntos
                            End Select
                            texto = texto & "," & Trim(CStr(3)) 'idMarca
                            texto = texto & ",?" 'Tiempo_hor
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 1, 3)))
                            texto = texto & ",?" 'Tiempo_min
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 4, 2)))
                            texto = texto & ",?" 'Tiempo_seg
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 6, 2)))
                            texto = texto & ",?" 'Tiempo_dec
                            ' Mid with no length takes the rest of the text, so "0012345678" gives
                            ' hours "001", minutes "23", seconds "45" and Tiempo_dec "678".
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 8)))
                            texto = texto & ",0" 'Vueltas
                        End If
                    ' Sports 10 and 11 split column 9 exactly as sport 111 does, but always take
                    ' Puntos from array_PUNTOS_PILOTO by position.
                    Case 10, 11
                        If Mid(CStr(dgv.Item(9, a).Value), 1, 1) = "Z" Then 'la columna 9 está en trato de texto
                            texto = texto & "," & Trim(CStr(array_PUNTOS_PILOTO(CShort(dgv.Item(CShort(txtColPto.Text), a).Value)))) 'Puntos
                            texto = texto & "," & Trim(CStr(3)) 'idMarca
                            texto = texto & ",0" 'Tiempo_hor
                            texto = texto & ",0" 'Tiempo_min
                            texto = texto & ",0" 'Tiempo_seg
                            texto = texto & ",0" 'Tiempo_dec
                            texto = texto & ",?" 'Vueltas
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 8, 3)))
                        Else
                            texto = texto & "," & Trim(CStr(array_PUNTOS_PILOTO(CShort(dgv.Item(CShort(txtColPto.Text), a).Value)))) 'Puntos
                            texto = texto & "," & Trim(CStr(3)) 'idMarca
                            texto = texto & ",?" 'Tiempo_hor
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 1, 3)))
                            texto = texto & ",?" 'Tiempo_min
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 4, 2)))
                            texto = texto & ",?" 'Tiempo_seg
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 6, 2)))
                            texto = texto & ",?" 'Tiempo_dec
                            parametros.Add(Trim(Mid(CStr(dgv.Item(9, a).Value), 8)))
                            texto = texto & ",0" 'Vueltas
                        End If
                End Select
                ' usrRes is always stored as an empty string.
                texto = texto & ",''" 'usrRes
                texto = texto & ")"
                ' An insert failure ends the method after the delete and any earlier inserts have
                ' already run, so the closing calls and messages are skipped.
                Try
                    Dim comm = New OdbcCommand(texto, Modulos_Connection_String_odbc.odbcMysql)
                    For Each valor As String In parametros
                        comm.Parameters.AddWithValue("?", valor)
                    Next
                    comm.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(texto) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Else
                ' Each skipped row adds ", " and its position, so skipping positions 4 and 9 gives
                ' ", 4, 9".
                resultado = resultado & ", " & Trim(CStr(dgv.Item(CShort(txtColPto.Text), a).Value))
            End If
            ' From the twelfth row on, the grid scrolls so row a - 5 is the first shown and the
            ' form repaints, keeping the current row on screen during long saves.
            If a > 10 Then
                dgv.FirstDisplayedScrollingRowIndex = a - 5
                Me.Refresh()
            End If
        Next

        'Cerramos Prueba - Jornada - Competición
        Select Case varibles_Publices.idDeporte
            ' For sports 9, 109 and 211 the whole stage is closed only when idPruebaUnico is 101;
            ' value 1 and the rest do nothing here.
            Case 9, 109, 211
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 1
                    Case 101
                        Call Finalizar_Etapa_MySQL(cbCom.SelectedItem.indice, cbJor.SelectedItem.indice)
                End Select
            Case 10, 11
                ' The team jornada classification must run first, because idPrueba is then
                ' replaced by the ids found for events 101 and 104; Sacar_idPrueba returns -1 when
                ' no event matches and that value is passed on unchanged.
                Call Grabar_Clasificacion_Jornada_Equipos(cbJor.SelectedItem.indice, idPrueba, CShort(txt_idPruebaUnico.Text))
                idPrueba = Sacar_idPrueba(101)
                Call Grabar_Clasificacion_General_Pilotos(cbJor.SelectedItem.indice, idPrueba, 101)
                idPrueba = Sacar_idPrueba(104)
                Call Grabar_Clasificacion_General_Equipos(cbJor.SelectedItem.indice, idPrueba, 104)
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 1
                        Call Finalizar_Etapa_MySQL(cbCom.SelectedItem.indice, cbJor.SelectedItem.indice)
                End Select
            Case 111
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 0
                    Case 1
                        idPrueba = Sacar_idPrueba(101)
                        Call Grabar_Clasificacion_General_Pilotos(cbJor.SelectedItem.indice, idPrueba, 101)
                End Select
        End Select
        ' The current event is marked closed using txt_idPrueba rather than idPrueba, which may
        ' hold a looked-up id by now; only sport 111 with idPruebaUnico 1 skips this.
        If varibles_Publices.idDeporte = 111 Then
            Select Case CShort(txt_idPruebaUnico.Text)
                Case 1
                Case Else
                    Call Finalizar_Etapa_Prueba_MySQL(cbCom.SelectedItem.indice, cbJor.SelectedItem.indice, CShort(txt_idPrueba.Text))
            End Select
        Else
            Call Finalizar_Etapa_Prueba_MySQL(cbCom.SelectedItem.indice, cbJor.SelectedItem.indice, CShort(txt_idPrueba.Text))
        End If


        MsgBox("CLASIFICACIÓN DADA DE ALTA")
        ' The success message is shown first; the warning follows only when some grid row had no
        ' player.
        If Trim(resultado) <> "" Then
            MsgBox("NO SE HAN GRABADO LOS SIGUIENTES PUESTOS: " & Chr(13) & Chr(13) & resultado, MsgBoxStyle.Exclamation, "")
        End If
    End Sub

    ''' <summary>
    ''' Looks up the idPrueba of the event with the given idPruebaUnico in the selected competition
    ''' and jornada; returns -1 when none is found or the query fails.
    ''' </summary>
    Public Function Sacar_idPrueba(ByVal idPruebaUnico As Integer) As Integer
        Sacar_idPrueba = -1
        Dim tabla As DataTable
        'buscamos el idPrueba
        Dim sqltmp As String = "SELECT * FROM CalendarioPruebas"
        sqltmp &= " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        sqltmp &= "   AND Jornada = " & Trim(cbJor.SelectedItem.indice)
        ' ABS makes both 101 and -101 stored values match an argument of 101.
        sqltmp &= "   AND ABS(idPruebaUnico) = " & Trim(idPruebaUnico)

        tabla = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, Modulos_Connection_String_odbc.odbcMysql)
            da.Fill(tabla)
            da.Dispose()
        Catch ex As Exception
            ' The return value was set to -1 beforehand, so exiting here reports no event found.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If tabla.Rows.Count > 0 Then
            ' With several matches, the idPrueba of the first row returned is used.
            Sacar_idPrueba = tabla.Rows(0)("idPrueba")
        End If
        tabla = Nothing
        Exit Function
    End Function
    ''' <summary>
    ''' Sets idEstado to 7 for every Calendario row of the competition and jornada. Errors are only
    ''' shown, so the caller carries on either way.
    ''' </summary>
    Public Sub Finalizar_Etapa_MySQL(iCom As Integer, iJor As Short)

        Dim sql = "UPDATE Calendario SET idEstado = 7"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND Jornada = " & Trim(iJor)

        Try
            Dim comm = New OdbcCommand(sql, Modulos_Connection_String_odbc.odbcMysql) : comm.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Sets idEstado to 7 for one event in CalendarioPruebas, keyed by competition, jornada and
    ''' idPrueba; errors are only shown, not passed to the caller.
    ''' </summary>
    Public Sub Finalizar_Etapa_Prueba_MySQL(iCom As Integer, iJor As Short, iPru As Integer)

        Dim sql = "UPDATE CalendarioPruebas SET idEstado = 7"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND Jornada = " & Trim(iJor)
        sql = sql & "   AND idPrueba = " & Trim(iPru)

        Try
            Dim comm = New OdbcCommand(sql, Modulos_Connection_String_odbc.odbcMysql) : comm.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the character codes of the first row's result cell, whose column index is typed in
    ''' txtColRes, and then passes the cell's first character to HexToString.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        MsgBox(StringToHex(Trim(dgv.Item(CShort(txtColRes.Text), 0).Value)))
        MsgBox(HexToString(Mid(dgv.Item(CShort(txtColRes.Text), 0).Value, 1, 1)))

    End Sub

    ''' <summary>
    ''' Builds an uppercase hex string from each character's Asc code, without padding: "Z1" gives
    ''' "5A31", but a code under 16 yields a single digit. A message box also pops up for every
    ''' character.
    ''' </summary>
    Public Function StringToHex(ByVal text As String) As String
        Dim result As String = ""
        For i As Integer = 0 To text.Length - 1
            result += Asc(text.Substring(i, 1)).ToString("x").ToUpper()
            MsgBox(Asc(text.Substring(i, 1)).ToString("x").ToUpper())
        Next
        Return result
    End Function
    Public Function HexToString(ByVal hex As String) As String
        Dim text As New StringBuilder(hex.Length \ 2)
        ' Reads two hex digits at a time and appends the character for that byte, so "5A31" gives
        ' "Z1"; an odd last digit is ignored and a one-character input gives an empty string.
        ' Convert.ToByte throws on digits that are not hex.
        For i As Integer = 0 To hex.Length - 2 Step 2
            text.Append(Chr(Convert.ToByte(hex.Substring(i, 2), 16)))
        Next
        Return text.ToString()
    End Function
End Class
