' Edits an existing championship row in the Competiciones table through the shared odbcMysql
' connection. Picking an entry in lstCamp reads the row, fills the text boxes and converts the
' stored dates for display. It also splits InfoAdicional on '#' to fill the medal counter and the
' medallero box, and loads the sports already assigned. btnPoner and btnQuitar move sports between
' the available list lstDep and the chosen list lstDepSel. btnModificar validates the inputs,
' re-reads the row to confirm it still exists, rebuilds InfoAdicional, writes the UPDATE and then
' clears the form.
Imports System.Data.Odbc

Public Class FrmDefinir

    Private Sub FrmDefinir_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Limpiar_Campos()
        ' Fields are cleared first, and Limpiar_Campos also refills lstDep, so the available
        ' sports are loaded before any championship is chosen.
        Cargar_Campeonatos(lstCamp, Nothing, "L", "")
    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        Dim sqlCad As String
        Dim rsTmp As DataTable
        Dim n As Int16
        Dim strCadena As String
        Dim strCadenaInfoAdicional As String
        Dim dTmp() As String

        ' txtIdCamp is only filled by choosing an entry in lstCamp and is emptied again after each
        ' save, so a blank value means no championship is loaded.
        If Trim(txtIdCamp.Text) = "" Then
            MsgBox("DEBE ELEGIR UN CAMPEONATO", vbExclamation, "")
            Exit Sub
        End If
        If Comprobar_Datos_Entrada() = False Then Exit Sub

        Try
            'Compruebo que no haya sido borrado por otro usuario
            sqlCad = "SELECT * FROM Competiciones"
            ' ODBC binds '?' placeholders by position, so the "@idCompe" name given to
            ' AddWithValue does not affect binding.
            sqlCad = sqlCad & " WHERE idCompe = ?"

            rsTmp = New DataTable
            Try
                Dim adapter As OdbcDataAdapter
                adapter = New OdbcDataAdapter(sqlCad, odbcMysql)
                adapter.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(txtIdCamp.Text))
                adapter.Fill(rsTmp)
                adapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqlCad & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            If rsTmp.Rows.Count > 0 Then
                ' Depende del rowscount
                strCadena = ""
                ' Joins the indice of each chosen sport with commas: items with indices 3, 7 and
                ' 12 give "3,7,12", and an empty list gives "".
                For n = 0 To lstDepSel.Items.Count - 1
                    If Trim(strCadena) <> "" Then strCadena = strCadena & ","
                    strCadena = strCadena & Trim(lstDepSel.Items(n).indice)
                Next n

                ' ''''''''''''''''''''''''''''''''''''''''''
                strCadenaInfoAdicional = strCadena & "#" & Trim(NumericUpDownH.Value) & "#"
                ' A blank medallero is stored as "0" so that the third '#' field is never empty,
                ' for example "3,7#2#0".
                If Trim(TxtMedallero.Text) = "" Then
                    strCadenaInfoAdicional = strCadenaInfoAdicional & "0"
                Else
                    strCadenaInfoAdicional = strCadenaInfoAdicional & Trim(TxtMedallero.Text)
                End If
                ' The fourth '#' field of the stored value is carried over unchanged. With stored
                ' "1,2#1#5#X" and new data "3,7#2#0", the result is "3,7#2#0#X". If the stored
                ' value has fewer than four fields, the index error is caught and nothing is
                ' appended.
                If Not IsDBNull(rsTmp.Rows(0).Item("InfoAdicional")) Then
                    dTmp = Split(Trim(rsTmp.Rows(0).Item("InfoAdicional")), "#")
                    Try
                        strCadenaInfoAdicional = strCadenaInfoAdicional & "#" & dTmp(3)
                    Catch ex As Exception
                        strCadenaInfoAdicional = strCadenaInfoAdicional
                    End Try
                Else
                    strCadenaInfoAdicional = strCadenaInfoAdicional
                End If

                ' ''''''''''''''''''''''''''''''''''''''''''
                sqlCad = "UPDATE Competiciones SET "
                sqlCad = sqlCad & "nbCompe='" & FormatMysqlText(Trim(txtCamp.Text)) & "'"
                sqlCad = sqlCad & ",nbCompeOficial='" & FormatMysqlText(Trim(txtCampCorta.Text)) & "'"
                ' The validated dd-mm-yyyy text is rearranged by character position: year from
                ' positions 7–10, month from 4–5 and day from 1–2. This gives the yyyymmdd form
                ' that lstCamp_SelectedIndexChanged reads back.
                sqlCad = sqlCad & ",FechaInicio='" & Mid(txtFecIni.Text, 7, 4) & Mid(txtFecIni.Text, 4, 2) & Mid(txtFecIni.Text, 1, 2) & "'"
                sqlCad = sqlCad & ",FechaFin='" & Mid(txtFecFin.Text, 7, 4) & Mid(txtFecFin.Text, 4, 2) & Mid(txtFecFin.Text, 1, 2) & "'"
                sqlCad = sqlCad & ",InfoAdicional='" & FormatMysqlText(strCadenaInfoAdicional) & "'"
                ' The modification stamp is sFechaHoy, then the zero-padded local hour and minute,
                ' then the user id and the machine, joined by '-'. For example, 9:05 becomes
                ' "0905".
                sqlCad = sqlCad & ",usrModif='" & sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Nid_Usuario & "-" & Maquina & "'"
                ' Only the id is bound as a parameter; the text values are passed through
                ' FormatMysqlText and placed directly in the SQL string.
                sqlCad = sqlCad & " WHERE idCompe = ?"
                Try
                    Dim cmd As OdbcCommand
                    cmd = New OdbcCommand(sqlCad, odbcMysql)
                    cmd.Parameters.AddWithValue("@idCompe", Trim(txtIdCamp.Text))
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqlCad) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

            Else
                ' A missing row reports an error and returns without clearing, so the entered
                ' values stay on screen.
                MsgBox("EL CAMPEONATO NO EXISTE", vbExclamation, "")
                Exit Sub
            End If
            rsTmp = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        ' Every failure path above exits early, so the form is only cleared after a successful
        ' update.
        Limpiar_Campos()

        MsgBox("CAMPEONATO MODIFICADO", vbInformation, "")

    End Sub

    ''' <summary>
    ''' Besides emptying every edit box, this reloads lstDep, so any sports moved into lstDepSel go
    ''' back to the available list.
    ''' </summary>
    Sub Limpiar_Campos()
        txtCamp.Text = ""
        txtIdCamp.Text = ""
        txtFecIni.Text = ""
        txtFecFin.Text = ""
        txtCampCorta.Text = ""
        TxtMedallero.Text = ""
        txtIdCampUnico.Text = ""
        lstDepSel.Items.Clear()
        NumericUpDownH.Value = 0
        Cargar_Deportes_De_Conceptos(lstDep, Nothing, "L", "")
    End Sub

    ''' <summary>
    ''' Returns False at the first failed check, after that check has shown its message. Both dates
    ''' must satisfy Fecha_Correcta as 10-character day-month-year text separated by '-'.
    ''' </summary>
    Function Comprobar_Datos_Entrada() As Boolean
        Comprobar_Datos_Entrada = False
        If Trim(txtCamp.Text) = "" Then
            MsgBox("LA DESCRIPCIÓN DEL CAMPEONATO NO PUEDE DEJARSE EN BLANCO", vbExclamation, "")
            Exit Function
        End If
        If Fecha_Correcta("FECHA DE INICIO", Me.txtFecIni.Text, "DMA", 10, "-", True) = False Then Exit Function
        If Fecha_Correcta("FECHA DE FIN", Me.txtFecFin.Text, "DMA", 10, "-", True) = False Then Exit Function
        Return True
    End Function

    Private Sub lstCamp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstCamp.SelectedIndexChanged
        Dim sqlCad As String
        Dim rsTmp As DataTable
        Dim dTmp() As String
        Dim iMedalla As Integer

        ' Guards against the event firing with no selection (index -1).
        If lstCamp.SelectedIndex < 0 Then Exit Sub
        ' Clearing first empties lstDepSel and refills lstDep, so sports from a previously shown
        ' championship are not mixed in.
        Limpiar_Campos()

        ' Obtener Datos Almacenados para este Campeonato
        '
        sqlCad = "SELECT * FROM Competiciones"
        sqlCad = sqlCad & " WHERE idCompe = ?"

        rsTmp = New DataTable
        Try
            Dim adapter As OdbcDataAdapter
            adapter = New OdbcDataAdapter(sqlCad, odbcMysql)
            adapter.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(lstCamp.SelectedItem.indice))
            adapter.Fill(rsTmp)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlCad & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If rsTmp.Rows.Count > 0 Then
            txtCamp.Text = Trim(rsTmp.Rows(0).Item("nbCompe"))
            txtCampCorta.Text = Trim(rsTmp.Rows(0).Item("nbCompeOficial"))
            txtIdCamp.Text = Trim(rsTmp.Rows(0).Item("idCompe"))
            txtIdCampUnico.Text = Trim(rsTmp.Rows(0).Item("idCompeUnico"))
            ' The stored value is read by position as yyyymmdd and shown as dd-mm-yyyy, the same
            ' format that Comprobar_Datos_Entrada checks.
            txtFecIni.Text = Mid(rsTmp.Rows(0).Item("FechaInicio"), 7, 2) & "-" & Mid(rsTmp.Rows(0).Item("FechaInicio"), 5, 2) & "-" & Mid(rsTmp.Rows(0).Item("FechaInicio"), 1, 4)
            txtFecFin.Text = Mid(rsTmp.Rows(0).Item("FechaFin"), 7, 2) & "-" & Mid(rsTmp.Rows(0).Item("FechaFin"), 5, 2) & "-" & Mid(rsTmp.Rows(0).Item("FechaFin"), 1, 4)
            If rsTmp.Rows(0).Item("idEstado") = 7 Then ' INACTIVO
                chkVisible.Checked = False
            Else
                chkVisible.Checked = True
            End If

            If Not IsDBNull(rsTmp.Rows(0).Item("InfoAdicional")) Then
                ' Miramos si el dato va separado por '#':
                dTmp = Split(Trim(rsTmp.Rows(0).Item("InfoAdicional")), "#")
                Try
                    ' Field 1 is the value that btnModificar writes from NumericUpDownH. If it is
                    ' missing or not numeric, the conversion fails and the counter falls back to
                    ' 0.
                    iMedalla = dTmp(1)
                Catch ex As Exception
                    iMedalla = 0
                End Try
            Else
                ' Split of an empty string gives a single empty element, so the dTmp(2) lookup
                ' below fails and the medallero shows "0".
                dTmp = Split("", "#")
                iMedalla = 0
            End If

            ' Medallero:
            ' ''''''''''
            NumericUpDownH.Value = iMedalla

            ' Cargarmos las opciones de Medallero
            ' From infoAdicional Med(2):
            '
            Try
                TxtMedallero.Text = dTmp(2) ' InfoAdicional Mde(2)
            Catch ex As Exception
                TxtMedallero.Text = "0"
            End Try

            ' Cargamos los deportes:
            '
            Cargar_Deportes_Olimpiada(lstDepSel, Nothing, "L", CInt(lstCamp.SelectedItem.indice), "")

        End If
        rsTmp = Nothing

    End Sub

    Private Sub btnPoner_Click(sender As Object, e As EventArgs) Handles btnPoner.Click
        If lstDep.SelectedIndex < 0 Then Exit Sub

        ' The selected item is copied as a new ELista with a trimmed name and the same indice, and
        ' then removed from the source list. SelectedIndex is read before RemoveAt, so the right
        ' item is removed.
        lstDepSel.Items.Add(New ELista(Trim(lstDep.Items(lstDep.SelectedIndex).nombre), lstDep.Items(lstDep.SelectedIndex).indice))

        ' Quitar un Deporte:
        lstDep.Items.RemoveAt(lstDep.SelectedIndex)

    End Sub

    Private Sub btnQuitar_Click(sender As Object, e As EventArgs) Handles btnQuitar.Click
        If lstDepSel.SelectedIndex < 0 Then Exit Sub

        ' This is the reverse of btnPoner: the chosen sport is returned to the available list and
        ' then removed from lstDepSel.
        lstDep.Items.Add(New ELista(Trim(lstDepSel.Items(lstDepSel.SelectedIndex).nombre), lstDepSel.Items(lstDepSel.SelectedIndex).indice))

        ' Quitarlo de la Lista:
        lstDepSel.Items.RemoveAt(lstDepSel.SelectedIndex)

    End Sub

    Private Sub btnAñadir_Click(sender As Object, e As EventArgs) Handles btnAñadir.Click

    End Sub
End Class
