' Saves and publishes the scheduled events of a competition's calendar from the form's input
' controls. The modify and add handlers both validate the inputs with CheckCamposEntrada and look
' up CalendarioPruebas rows for the current competition (iCodCampeonato). They write with an ODBC
' command whose positional ? markers are filled, in order, from the valores list. Both then reload
' the grid with Sacar_Calendario_Pruebas_Stats and clear the inputs with Limpiar_Campos(4). The
' nbPrueba column holds text made of "key"="value" pairs joined by "##": the add handler builds it
' from scratch, and the modify handler patches it pair by pair. The XML handler writes output
' files for the chosen sport and modality in each configured language.
Imports System.Data.Odbc

Partial Public Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Updates the selected calendar row (idAgendaPruebaSel) in place; it reads that row first
    ''' because the new nbPrueba text is derived from the stored one.
    ''' </summary>
    Private Sub btnModificar_Click(sender As System.Object, e As System.EventArgs) Handles btnModificar.Click
        Dim sql As String
        Dim dtTmp As DataTable
        Dim da As OdbcDataAdapter
        Dim cmd As OdbcCommand
        Dim sOpciones1, sOpciones2, SOpciones4 As String
        Dim sOpciones11, sOpciones21, SOpciones41 As String
        Dim sTmp As String
        Dim sError As String
        Dim valores As New List(Of Object)

        ' CheckCamposEntrada returns an empty string when the inputs are acceptable; any other
        ' text is shown, and nothing is read or written.
        sError = CheckCamposEntrada()
        If sError <> "" Then
            MsgBox(sError, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        sql = "SELECT * FROM CalendarioPruebas WHERE IdCompe = " & Trim(iCodCampeonato)
        sql = sql & " AND id = " & Trim(idAgendaPruebaSel)

        dtTmp = New DataTable
        Try
            da = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(dtTmp)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' With no matching row, only the error message is shown, but the grid is still reloaded
        ' and the fields cleared below.
        If dtTmp.Rows.Count > 0 Then
            ' Every ? added to sql needs exactly one valores.Add, in the same order, because ODBC
            ' binds parameters by position, not by name; literal fragments such as ChkPuntua and
            ' nbPrueba carry no marker and add no value.
            sql = "UPDATE CalendarioPruebas SET "
            sql = sql & "FechaUTC=?"
            valores.Add(Trim(Txt_Utc.Text))
            sql = sql & ",Fecha=?"
            ' Fecha is the first 10 characters of txtHora with dashes removed, and Hora is
            ' everything from character 12 on with colons removed, so "yyyy-MM-dd HH:mm" gives
            ' "yyyyMMdd" and "HHmm".
            valores.Add(Replace(Mid(txtHora.Text, 1, 10), "-", ""))
            Try
                ' The value is added before its marker, so if this line failed, the list and the
                ' SQL would stay in step, with Hora written as an empty string.
                valores.Add(Replace(Mid(txtHora.Text, 12), ":", ""))
                sql = sql & ",Hora=?"
            Catch ex As Exception
                sql = sql & ",Hora=''"
            End Try
            sql = sql & ",idEstado=?"
            valores.Add(Trim(cbEstado.SelectedItem.indice))
            sql = sql & ",abrPrueba=?"
            valores.Add(Trim(CbEstadios.SelectedItem.indice))
            sql = sql & ",DesUTC=?"
            valores.Add(Trim(CbEnf.SelectedItem.indice))

            ' The ESP box drives both the ChkPuntua column and the "Ñ" pair inside nbPrueba, so
            ' the two agree after saving.
            If chkESP.Checked Then
                sql = sql & ",ChkPuntua=1"
                sOpciones2 = """Ñ""=""1"""
            Else
                sql = sql & ",ChkPuntua=0"
                sOpciones2 = """Ñ""=""0"""
            End If
            If chkDTO.Checked Then
                sOpciones1 = """dto""=""1"""
            Else
                sOpciones1 = """dto""=""0"""
            End If

            SOpciones4 = """M""=""" & Trim(cbMedalla.SelectedItem.indice) & """"
            ' The pairs are patched one at a time: GetCampoResultado reads the stored value for a
            ' key, the old pair text is rebuilt from it, and Replace swaps it for the new pair.
            ' Replace leaves sTmp unchanged when the rebuilt text does not occur in it, and pairs
            ' such as nbPrb are kept as stored.
            sTmp = Trim(dtTmp.Rows(0)("nbPrueba"))

            sOpciones21 = Funciones.GetCampoResultado(sTmp, "Ñ")
            sOpciones21 = """Ñ""=""" & sOpciones21 & """"
            sTmp = Replace(sTmp, sOpciones21, sOpciones2)

            sOpciones11 = Funciones.GetCampoResultado(sTmp, "dto")
            sOpciones11 = """dto""=""" & sOpciones11 & """"
            sTmp = Replace(sTmp, sOpciones11, sOpciones1)

            sOpciones41 = Funciones.GetCampoResultado(sTmp, "M")
            sOpciones41 = """M""=""" & sOpciones41 & """"
            sTmp = Replace(sTmp, sOpciones41, SOpciones4)

            ' SOpciones4 and sOpciones4 are the same variable because Visual Basic names are
            ' case-insensitive, so the M pair built above is overwritten here with the idTv pair
            ' only after it has been applied.
            sOpciones4 = """idTv""=""" & Trim(CbTv.SelectedItem.indice) & """"
            sOpciones41 = Funciones.GetCampoResultado(sTmp, "idTv")
            sOpciones41 = """idTv""=""" & sOpciones41 & """"
            sTmp = Replace(sTmp, sOpciones41, sOpciones4)
            ' FormatMysqlText prepares the patched text before it is placed between single quotes
            ' in the statement.
            sql = sql & ",nbPrueba='" & FormatMysqlText(sTmp) & "'"

            ' The WHERE clause repeats the lookup keys so that only the row read above is changed.
            sql = sql & " WHERE IdCompe = " & Trim(iCodCampeonato)
            sql = sql & " AND id = " & Trim(idAgendaPruebaSel)
            Try
                cmd = New OdbcCommand(sql, odbcMysql)
                For Each valor As Object In valores
                    cmd.Parameters.AddWithValue("?", valor)
                Next
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

            MsgBox("PRUEBA ACTUALIZADA.", MsgBoxStyle.Information, "")
        Else
            MsgBox("ERROR, NO EXISTE LA PRUEBA EN CALENDARIO PRUEBAS: sqlTmp =" & sql, MsgBoxStyle.Critical, "")
        End If

        ' Errors above exit early and skip this refresh; both the updated path and the not-found
        ' path reach it.
        dtTmp = Nothing
        Sacar_Calendario_Pruebas_Stats()
        Limpiar_Campos(4)

    End Sub

    ''' <summary>
    ''' Inserts a new calendar row for the chosen sport, event, modality and phase after checking
    ''' that no row with the same keys exists for the competition.
    ''' </summary>
    Private Sub btnAñadir_Click(sender As System.Object, e As System.EventArgs) Handles btnAñadir.Click
        Dim sql As String
        Dim dtTmp As DataTable
        Dim cmd As OdbcCommand
        Dim sOpciones1, sOpciones2, SOpciones4, soptions As String
        Dim sError As String
        Dim iLength As Short
        Dim iTipo As Short
        Dim valores As New List(Of Object)

        sError = CheckCamposEntrada()
        If sError <> "" Then
            MsgBox(sError, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        ' idTipo is read from the sport's indicealfa text of "key"="value" pairs, and it decides
        ' whether Orden takes part in the duplicate check.
        soptions = cbDep.SelectedItem.indicealfa
        iTipo = Funciones.GetCampoResultado(soptions, "idTipo")

        sql = "SELECT * FROM CalendarioPruebas WHERE IdCompe = " & Trim(iCodCampeonato)
        sql = sql & " AND idCal= ?"
        valores.Add(Trim(cbDep.SelectedItem.indice))
        sql = sql & " AND idPrueba = ?"
        valores.Add(Trim(cbPru.SelectedItem.indice))
        sql = sql & " AND session_id_GSM = ?"
        valores.Add(Trim(cbMod.SelectedItem.indice))
        sql = sql & " AND Jornada = ?"
        valores.Add(Trim(cbFas.SelectedItem.indice))

        ' For sport types 1 and 3, the series is part of the key: the selected series value, or 0
        ' when the list is empty or nothing is selected. For other types, rows are matched without
        ' Orden, so a row in any series counts as a duplicate.
        If iTipo = 1 Then
            If CbSerie.Items.Count > 0 Then
                If CbSerie.SelectedIndex > -1 Then
                    sql = sql & " AND Orden = ?"
                    valores.Add(Trim(CbSerie.SelectedItem.indice))
                Else
                    sql = sql & " AND Orden = " & 0
                End If
            Else
                sql = sql & " AND Orden = " & 0
            End If
        ElseIf iTipo = 3 Then
            If CbSerie.Items.Count > 0 Then
                If CbSerie.SelectedIndex > -1 Then
                    sql = sql & " AND Orden = ?"
                    valores.Add(Trim(CbSerie.SelectedItem.indice))
                Else
                    sql = sql & " AND Orden = 0"
                End If
            Else
                sql = sql & " AND Orden = 0"
            End If
        End If

        ' The outer handler reports failures outside the two inner handlers, such as reading a
        ' value from a combo that has no selection.
        Try
            dtTmp = New DataTable
            Try
                Dim da = New OdbcDataAdapter(sql, odbcMysql)
                For Each valor As Object In valores
                    da.SelectCommand.Parameters.AddWithValue("?", valor)
                Next
                da.Fill(dtTmp)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            ' A matching row only produces a message; the refresh below still runs.
            If dtTmp.Rows.Count > 0 Then
                MsgBox("ERROR, YA EXISTE LA PRUEBA EN CALENDARIO PRUEBAS.", MsgBoxStyle.Critical, "")
            Else
                ' valores is cleared because the lookup parameters would otherwise be bound to the
                ' INSERT's markers.
                valores.Clear()
                sql = "INSERT INTO CalendarioPruebas ("
                sql = sql & "idCompe"
                sql = sql & ",idCal"
                sql = sql & ",idPrueba"
                sql = sql & ",session_id_GSM"
                sql = sql & ",Jornada"
                sql = sql & ",Orden"
                sql = sql & ",idPruebaUnico"
                sql = sql & ",DesUTC"
                sql = sql & ",FechaUTC"
                sql = sql & ",Fecha"
                sql = sql & ",Hora"
                sql = sql & ",idEstado"
                sql = sql & ",abrPrueba"
                sql = sql & ",ChkPuntua"
                sql = sql & ",nbPrueba"
                ' Values follow the column list one for one: the competition as literal text, then
                ' the four keys as parameters.
                sql = sql & ") VALUES ("
                sql = sql & Trim(iCodCampeonato)
                sql = sql & ",?"
                valores.Add(Trim(cbDep.SelectedItem.indice))
                sql = sql & ",?"
                valores.Add(Trim(cbPru.SelectedItem.indice))
                sql = sql & ",?"
                valores.Add(Trim(cbMod.SelectedItem.indice))
                sql = sql & ",?"
                valores.Add(Trim(cbFas.SelectedItem.indice))

                ' Orden is the selected series value, or literal 0 when none is selected;
                ' idPruebaUnico is always inserted as 0.
                If CbSerie.SelectedIndex > -1 Then
                    If CbSerie.Items.Count > 0 And (CbEnf.SelectedItem.indice < 3 Or CbEnf.SelectedItem.indice > 6) Then
                        sql = sql & ",?"
                        valores.Add(Trim(CbSerie.SelectedItem.indice))
                    Else
                        sql = sql & ",?"
                        valores.Add(Trim(CbSerie.SelectedItem.indice))
                    End If
                Else
                    sql = sql & "," & 0
                End If
                sql = sql & "," & 0
                soptions = cbPru.SelectedItem.indicealfa
                Funciones.GetCampoResultado(soptions, "idTipoParticipante")

                sql = sql & ",?"
                valores.Add(Trim(CbEnf.SelectedItem.indice))
                sql = sql & ",?"
                valores.Add(Trim(Txt_Utc.Text))

                ' Hora is filled only when both txtHora and txtHorPek have text. With only
                ' txtHora, Fecha is set and Hora is ''; with txtHora empty, both are ''.
                If Trim(txtHora.Text) <> "" Then
                    If Trim(txtHorPek.Text) <> "" Then
                        sql = sql & ",?"
                        valores.Add(Replace(Mid(txtHora.Text, 1, 10), "-", ""))
                        sql = sql & ",?"
                        valores.Add(Replace(Mid(txtHora.Text, 12), ":", ""))
                    Else
                        sql = sql & ",?"
                        valores.Add(Replace(Mid(txtHora.Text, 1, 10), "-", ""))
                        sql = sql & ",''"
                    End If
                Else
                    sql = sql & ",''"
                    sql = sql & ",''"
                End If

                sql = sql & ",?"
                valores.Add(Trim(cbEstado.SelectedItem.indice))
                sql = sql & ",?"
                valores.Add(Trim(CbEstadios.SelectedItem.indice))

                ' ChkPuntua and the "Ñ" pair both follow the ESP box, as in the modify handler.
                If chkESP.Checked Then
                    sql = sql & ",1"
                    sOpciones2 = """Ñ""=""1"""
                Else
                    sql = sql & ",0"
                    sOpciones2 = """Ñ""=""0"""
                End If
                If chkDTO.Checked Then
                    sOpciones1 = """dto""=""1"""
                Else
                    sOpciones1 = """dto""=""0"""
                End If

                sOpciones4 = """idTv""=""" & Trim(CbTv.SelectedItem.indice) & """"

                ' nbPrueba is built in the order dto, Ñ, idTv, bClfG, M, nbPrb, with every pair
                ' but the last ended by "##".
                soptions = sOpciones1 & "##" & sOpciones2 & "##" & sOpciones4 & "##"
                ' bClfG is "true" only when a series is selected and its indice exceeds 1000000;
                ' every other case writes "False".
                If CbSerie.Items.Count > 0 Then
                    If CbSerie.SelectedIndex > -1 Then
                        If CbSerie.SelectedItem.indice > 1000000 Then
                            soptions = soptions & """bClfG""=""true""##"
                        Else
                            soptions = soptions & """bClfG""=""False""##"
                        End If
                    Else
                        soptions = soptions & """bClfG""=""False""##"
                    End If
                Else
                    soptions = soptions & """bClfG""=""False""##"
                End If

                soptions = soptions & """M""=""" & Trim(cbMedalla.SelectedItem.INDICE) & """##"
                ' The event name is cut so the whole text stays within 100 characters: iLength is
                ' the length of the pairs before it plus 16, and the name gets 100 - iLength
                ' characters. For example, dto, Ñ, idTv="5", bClfG="False" and M="2" take 58
                ' characters, so iLength is 74 and the name keeps at most 26 characters. With the
                ' 10 characters of its own pair, the total is at most 94.
                iLength = Len(soptions) + 16
                soptions = soptions & """nbPrb""=""" & Mid(Trim(cbPru.SelectedItem.nombre), 1, 100 - iLength) & """"

                sql = sql & ",'" & FormatMysqlText(soptions) & "'"
                sql = sql & ")"

                Try
                    cmd = New OdbcCommand(sql, odbcMysql)
                    For Each valor As Object In valores
                        cmd.Parameters.AddWithValue("?", valor)
                    Next
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

            End If
            dtTmp = Nothing
            Sacar_Calendario_Pruebas_Stats()
            Limpiar_Campos(4)

        Catch ex As Exception
            MsgBox("ERROR: " & ex.ToString, MsgBoxStyle.Critical, "")
        End Try

    End Sub

    ''' <summary>
    ''' Writes output files for the selected sport and modality in each configured language once the
    ''' transmitter dialog closes.
    ''' </summary>
    Private Sub btnXml_Click(sender As System.Object, e As System.EventArgs) Handles btnXml.Click
        Dim j As Short
        Dim iTipoDependencia As Integer

        If cbDep.SelectedIndex < 0 Then
            MsgBox("HAY QUE SELECCIONAR UN DEPORTE.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        If cbMod.SelectedIndex < 0 Then
            MsgBox("HAY QUE SELECCIONAR UNA MODALIDAD.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        ' The origin flag is set before FrmTransmisor opens; ShowDialog blocks, so generation
        ' starts only after the dialog is closed.
        iProcedencia = PROCEDENCIA_TRANSMISOR
        Dim FTmp = New FrmTransmisor
        FTmp.ShowDialog()

        Try
            ' The wait cursor is reset to the default on both the success path and the error path.
            Me.Cursor = Cursors.WaitCursor

            ' The sport's idTipo picks which results file is written inside the loop.
            iTipoDependencia = Funciones.GetCampoResultado(cbDep.SelectedItem.indicealfa, "idTipo")

            ' For each configured language, the language data is loaded first so the files written
            ' in that pass use it; a failure in any language stops the loop, and the remaining
            ' languages get no files.
            For j = 0 To (nIdiomasConfigurados - 1)

                'Carga los datos del fichero jsonIdioma_ de ese idioma
                Funciones_DataSet.CargarXMLsIdioma(strIdiomas(j).idIdioma)
                ' Results files are made only for language 0, and only for sport types 1 and 3.
                ' The Veldatro file is made for every configured language.
                If strIdiomas(j).idIdioma = 0 Then
                    Select Case iTipoDependencia
                        Case 1
                            Xml_Resultados_Pruebas_Stats(strIdiomas(j).idIdioma, cbDep.SelectedItem.indice, cbMod.SelectedItem.INDICE)
                        Case 3
                            Xml_Resultados_Partidos_Stats(strIdiomas(j).idIdioma, cbDep.SelectedItem.indice, cbMod.SelectedItem.INDICE)
                    End Select
                End If
                Funciones_Xml_Veldatro.Sacar_Xml_Veldatro(strIdiomas(j).idIdioma, cbDep.SelectedItem.indice, iTipoDependencia, cbDep.SelectedItem.nombre)

            Next

            Me.Cursor = Cursors.Default
            MsgBox("Archivo generado", MsgBoxStyle.Information, "")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("ERROR: " & ex.ToString, MsgBoxStyle.Critical, "")
        End Try

    End Sub
End Class
