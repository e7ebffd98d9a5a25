' Lets a user pick a sport and a competition, then view and save the per-group statistics settings
' kept in Fichas_OD_Config, all through the shared ODBC connection
' Modulos_Connection_String_odbc.odbcMysql. Choosing a sport fills both competition combos and
' enables the "_11"/"_21" groups only for sports 4 and 104. Choosing a competition copies its keys
' into text boxes and calls Mostrar_Configuracion, which reads or creates one row per
' (idTipoEstadisticas, idTipoJugador) pair and loads it into the matching group of four controls.
' In each control suffix, the first digit is idTipoEstadisticas and the second is idTipoJugador.
' btnActualizar validates every active group with Chequear_Campos_Entrada before
' Grabar_Configuracion updates or inserts those same rows, and btnAñadirCOM registers a new
' competition in Fichas_OD_Compe.
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class frmConfig
    ''' <summary>
    ''' Fills every combo with fixed items; the SI/NO combos carry 1 and 0 as their first number,
    ''' which the rest of the form compares through the late-bound indice member.
    ''' </summary>
    Private Sub frmConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim x As Integer
        Me.Top = 0
        ' The form is pinned to the top of the screen and centred horizontally; the division
        ' yields a Double that is converted on assignment, e.g. working width 1920 and form width
        ' 1000 give 460.
        x = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        Me.Left = x

        cb_idDeporte.Items.Clear()
        ' The code later compares indice against 4 and 104, the second arguments given to the two
        ' Balonmano entries, so those two entries are the ones that turn on the second-row groups.
        cb_idDeporte.Items.Add(New addLista("Baloncesto masculino", 3, 3))
        cb_idDeporte.Items.Add(New addLista("Balonmano masculino", 4, 4))
        cb_idDeporte.Items.Add(New addLista("Baloncesto femenino", 103, 3))
        cb_idDeporte.Items.Add(New addLista("Balonmano femenino", 104, 4))

        ' Each of the twelve SI/NO combos gets the same two items in the same order, so index 0 is
        ' SI and index 1 is NO everywhere.
        cb_DatosEquipo_10.Items.Clear()
        cb_DatosEquipo_10.Items.Add(New addLista("SI", 1, 0))
        cb_DatosEquipo_10.Items.Add(New addLista("NO", 0, 0))

        cb_TotalesUltimaFila_10.Items.Clear()
        cb_TotalesUltimaFila_10.Items.Add(New addLista("SI", 1, 0))
        cb_TotalesUltimaFila_10.Items.Add(New addLista("NO", 0, 0))

        cb_DesplazarUltimaFila_10.Items.Clear()
        cb_DesplazarUltimaFila_10.Items.Add(New addLista("SI", 1, 0))
        cb_DesplazarUltimaFila_10.Items.Add(New addLista("NO", 0, 0))

        cb_DatosEquipo_20.Items.Clear()
        cb_DatosEquipo_20.Items.Add(New addLista("SI", 1, 0))
        cb_DatosEquipo_20.Items.Add(New addLista("NO", 0, 0))

        cb_TotalesUltimaFila_20.Items.Clear()
        cb_TotalesUltimaFila_20.Items.Add(New addLista("SI", 1, 0))
        cb_TotalesUltimaFila_20.Items.Add(New addLista("NO", 0, 0))

        cb_DesplazarUltimaFila_20.Items.Clear()
        cb_DesplazarUltimaFila_20.Items.Add(New addLista("SI", 1, 0))
        cb_DesplazarUltimaFila_20.Items.Add(New addLista("NO", 0, 0))

        cb_DatosEquipo_11.Items.Clear()
        cb_DatosEquipo_11.Items.Add(New addLista("SI", 1, 0))
        cb_DatosEquipo_11.Items.Add(New addLista("NO", 0, 0))

        cb_TotalesUltimaFila_11.Items.Clear()
        cb_TotalesUltimaFila_11.Items.Add(New addLista("SI", 1, 0))
        cb_TotalesUltimaFila_11.Items.Add(New addLista("NO", 0, 0))

        cb_DesplazarUltimaFila_11.Items.Clear()
        cb_DesplazarUltimaFila_11.Items.Add(New addLista("SI", 1, 0))
        cb_DesplazarUltimaFila_11.Items.Add(New addLista("NO", 0, 0))

        cb_DatosEquipo_21.Items.Clear()
        cb_DatosEquipo_21.Items.Add(New addLista("SI", 1, 0))
        cb_DatosEquipo_21.Items.Add(New addLista("NO", 0, 0))

        cb_TotalesUltimaFila_21.Items.Clear()
        cb_TotalesUltimaFila_21.Items.Add(New addLista("SI", 1, 0))
        cb_TotalesUltimaFila_21.Items.Add(New addLista("NO", 0, 0))

        cb_DesplazarUltimaFila_21.Items.Clear()
        cb_DesplazarUltimaFila_21.Items.Add(New addLista("SI", 1, 0))
        cb_DesplazarUltimaFila_21.Items.Add(New addLista("NO", 0, 0))


    End Sub

    ''' <summary>
    ''' Changing the sport resets the competition state before reloading, so no key from the
    ''' previous sport stays in txt_idCompeWeb or leaves GroupBoxCOM enabled.
    ''' </summary>
    Private Sub cb_idDeporte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idDeporte.SelectedIndexChanged


        ' Setting SelectedIndex to -1 raises cbCom_SelectedIndexChanged, which returns at once
        ' because the index is negative.
        cb_idCompeWeb.SelectedIndex = -1
        cb_idCompeWeb.Text = ""

        txt_idCompeWeb.Text = ""
        GroupBoxCOM.Enabled = False

        ' Clearing the sport selection stops here, leaving both competition combos with their
        ' previous items.
        If cb_idDeporte.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' Both competition combos are reloaded for the chosen sport's indice; no competition is
        ' selected afterwards, so the configuration controls are not refreshed until the user
        ' picks one.
        Cargar_Competiciones_Config_Combo(cb_idCompeWeb, cb_idDeporte.SelectedItem.indice, True)
        Cargar_CompeticionesUID_Combo(cb_Unico, cb_idDeporte.SelectedItem.indice)
        ' Only sports 4 and 104 enable GroupBox_11 and GroupBox_21; Mostrar_Configuracion and
        ' Grabar_Configuracion read GroupBox_21.Enabled to decide whether idTipoJugador 1 is
        ' handled, so this must run before a competition is chosen.
        Select Case cb_idDeporte.SelectedItem.indice
            Case 4, 104
                GroupBox_11.Enabled = True
                GroupBox_21.Enabled = True
            Case Else
                GroupBox_11.Enabled = False
                GroupBox_21.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Loads the configuration of the picked competition, or, for the entry whose indice is -1,
    ''' opens GroupBoxCOM so a new competition can be added.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idCompeWeb.SelectedIndexChanged
        If cb_idCompeWeb.SelectedIndex < 0 Then
            Exit Sub
        End If

        txt_idCompeWeb.Text = ""

        ' An item with indice -1 does not stand for a real competition; the add panel is enabled
        ' and nothing is loaded.
        If cb_idCompeWeb.SelectedItem.indice = -1 Then
            MsgBox("Elija la Competición y pulse AÑADIR", MsgBoxStyle.Information, "")
            GroupBoxCOM.Enabled = True
            Exit Sub
        End If

        GroupBoxCOM.Enabled = False
        ' indice and indice2 are copied before Mostrar_Configuracion runs, because that routine
        ' and Grabar_Configuracion key every query on txt_idColumnasWeb.
        txt_idCompeWeb.Text = Trim(cb_idCompeWeb.SelectedItem.indice)
        txt_idColumnasWeb.Text = Trim(cb_idCompeWeb.SelectedItem.indice2)
        Mostrar_Configuracion()
    End Sub

    ''' <summary>
    ''' Registers the competition typed in txt_idCompeUnico by inserting it into Fichas_OD_Compe,
    ''' then reloads the combo and selects the new entry so its configuration rows are read or
    ''' created.
    ''' </summary>
    Private Sub btnAñadirCOM_Click(sender As Object, e As EventArgs) Handles btnAñadirCOM.Click
        Dim sqlDEL As String
        Dim nreg As Integer

        If Trim(txt_idCompeUnico.Text) = "" Then
            MsgBox("Debe introducir el idUnico de la Competición", MsgBoxStyle.Information, "")
            Exit Sub
        End If
        ' IsNumeric accepts forms such as "-5" or " 12 ", so only non-numeric text is rejected
        ' here.
        If Not IsNumeric(txt_idCompeUnico.Text) Then
            MsgBox("El idUnico de la Competición debe de ser un valor numérico", MsgBoxStyle.Information, "")
            Exit Sub
        End If

        ' The duplicate test compares trimmed strings, so "007" and "7" are treated as different
        ' competitions.
        For i = 0 To cb_idCompeWeb.Items.Count - 1
            If Trim(cb_idCompeWeb.Items(i).indice) = Trim(txt_idCompeUnico.Text) Then
                MsgBox("ESTA COMPETICIÓN YA ESTÁ DADA DE ALTA", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
        Next


        ' The value returned by Sacar_Maximo_id_Tabla is written unchanged into idColumnasWeb of
        ' the new row.
        nreg = Sacar_Maximo_id_Tabla(Modulos_Connection_String_odbc.odbcMysql, "Fichas_OD_Compe", "idColumnasWeb")
        ' nreg is concatenated into the SQL text, while idCompeUnico goes through the ODBC "?"
        ' placeholder, which binds by position; the parameter name is only a label.
        sqlDEL = "INSERT INTO Fichas_OD_Compe (idCompeUnico, idColumnasWeb) VALUES (?," & Trim(nreg) & ")"
        Try
            Dim miComando As New OdbcCommand(sqlDEL, Modulos_Connection_String_odbc.odbcMysql)
            miComando.Parameters.AddWithValue("@idCompeUnico", Trim(txt_idCompeUnico.Text))
            miComando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlDEL) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        MsgBox("COMPETICIÓN DADA DE ALTA", MsgBoxStyle.Information, "")

        ' After reloading, selecting the new entry raises cbCom_SelectedIndexChanged, which calls
        ' Mostrar_Configuracion and so inserts empty Fichas_OD_Config rows for the new
        ' competition.
        Cargar_Competiciones_Config_Combo(cb_idCompeWeb, cb_idDeporte.SelectedItem.indice, True)
        For i = 0 To cb_idCompeWeb.Items.Count - 1
            If Trim(cb_idCompeWeb.Items(i).indice) = Trim(txt_idCompeUnico.Text) Then
                cb_idCompeWeb.SelectedIndex = i
                Exit For
            End If
        Next
        ' Resetting cb_Unico raises its handler, which returns at once on index -1, so the text
        ' box cleared next stays empty.
        cb_Unico.SelectedIndex = -1
        cb_Unico.Text = ""
        txt_idCompeUnico.Text = ""
        GroupBoxCOM.Enabled = False

    End Sub

    Private Sub cb_TotalesUltimaFila_20_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_TotalesUltimaFila_20.SelectedIndexChanged

        Activar_Desactivar_ControlesTotalesUltimaFila(20)

    End Sub

    Private Sub cb_TotalesUltimaFila_10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_TotalesUltimaFila_10.SelectedIndexChanged

        Activar_Desactivar_ControlesTotalesUltimaFila(10)

    End Sub

    Private Sub cb_TotalesUltimaFila_21_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_TotalesUltimaFila_21.SelectedIndexChanged

        Activar_Desactivar_ControlesTotalesUltimaFila(21)

    End Sub

    Private Sub cb_TotalesUltimaFila_11_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_TotalesUltimaFila_11.SelectedIndexChanged
        Activar_Desactivar_ControlesTotalesUltimaFila(11)

    End Sub

    ''' <summary>
    ''' For the group named by iControl (10, 11, 20 or 21), it disables and clears the two
    ''' "desplazar" inputs, then re-enables them only when that group's totals combo holds the item
    ''' whose indice is 1 (SI). Any other value leaves nothing to do.
    ''' </summary>
    Sub Activar_Desactivar_ControlesTotalesUltimaFila(ByVal iControl As Int16)

        Select Case iControl


            ' Clearing comes first, so switching totals from SI to NO also wipes the shift values;
            ' Grabar_Configuracion then skips them on UPDATE or writes 0 on INSERT.
            Case 20
                lb_DesplazarUltimaFila_20.Enabled = False
                lb_DesplazarNumeroVeces_20.Enabled = False
                cb_DesplazarUltimaFila_20.Enabled = False
                txt_DesplazarNumeroVeces_20.Enabled = False

                ' This reset also runs when Mostrar_Campos_Configuracion sets a totals combo,
                ' which is why that routine sets the totals combo before the shift controls.
                cb_DesplazarUltimaFila_20.SelectedIndex = -1
                cb_DesplazarUltimaFila_20.Text = ""
                txt_DesplazarNumeroVeces_20.Text = ""

                If cb_TotalesUltimaFila_20.SelectedIndex < 0 Then
                    Exit Sub
                End If

                ' Only SI (indice 1) enables the shift inputs; NO (0) keeps them disabled and
                ' empty.
                If cb_TotalesUltimaFila_20.SelectedItem.indice <> 1 Then
                    Exit Sub
                End If

                lb_DesplazarUltimaFila_20.Enabled = True
                lb_DesplazarNumeroVeces_20.Enabled = True
                cb_DesplazarUltimaFila_20.Enabled = True
                txt_DesplazarNumeroVeces_20.Enabled = True

            Case 10


                lb_DesplazarUltimaFila_10.Enabled = False
                lb_DesplazarNumeroVeces_10.Enabled = False
                cb_DesplazarUltimaFila_10.Enabled = False
                txt_DesplazarNumeroVeces_10.Enabled = False

                cb_DesplazarUltimaFila_10.SelectedIndex = -1
                cb_DesplazarUltimaFila_10.Text = ""
                txt_DesplazarNumeroVeces_10.Text = ""

                If cb_TotalesUltimaFila_10.SelectedIndex < 0 Then
                    Exit Sub
                End If

                If cb_TotalesUltimaFila_10.SelectedItem.indice <> 1 Then
                    Exit Sub
                End If

                lb_DesplazarUltimaFila_10.Enabled = True
                lb_DesplazarNumeroVeces_10.Enabled = True
                cb_DesplazarUltimaFila_10.Enabled = True
                txt_DesplazarNumeroVeces_10.Enabled = True

            Case 21
                lb_DesplazarUltimaFila_21.Enabled = False
                lb_DesplazarNumeroVeces_21.Enabled = False
                cb_DesplazarUltimaFila_21.Enabled = False
                txt_DesplazarNumeroVeces_21.Enabled = False

                cb_DesplazarUltimaFila_21.SelectedIndex = -1
                cb_DesplazarUltimaFila_21.Text = ""
                txt_DesplazarNumeroVeces_21.Text = ""

                If cb_TotalesUltimaFila_21.SelectedIndex < 0 Then
                    Exit Sub
                End If

                If cb_TotalesUltimaFila_21.SelectedItem.indice <> 1 Then
                    Exit Sub
                End If

                lb_DesplazarUltimaFila_21.Enabled = True
                lb_DesplazarNumeroVeces_21.Enabled = True
                cb_DesplazarUltimaFila_21.Enabled = True
                txt_DesplazarNumeroVeces_21.Enabled = True

            Case 11
                lb_DesplazarUltimaFila_11.Enabled = False
                lb_DesplazarNumeroVeces_11.Enabled = False
                cb_DesplazarUltimaFila_11.Enabled = False
                txt_DesplazarNumeroVeces_11.Enabled = False

                cb_DesplazarUltimaFila_11.SelectedIndex = -1
                cb_DesplazarUltimaFila_11.Text = ""
                txt_DesplazarNumeroVeces_11.Text = ""

                If cb_TotalesUltimaFila_11.SelectedIndex < 0 Then
                    Exit Sub
                End If

                If cb_TotalesUltimaFila_11.SelectedItem.indice <> 1 Then
                    Exit Sub
                End If

                lb_DesplazarUltimaFila_11.Enabled = True
                lb_DesplazarNumeroVeces_11.Enabled = True
                cb_DesplazarUltimaFila_11.Enabled = True
                txt_DesplazarNumeroVeces_11.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' Requires a sport and a competition, validates groups 20 and 10 always and groups 21 and 11
    ''' only for sports 4 and 104, then saves. The first invalid group stops the whole save.
    ''' </summary>
    Private Sub btnActualizar_Click(sender As Object, e As EventArgs) Handles btnActualizar.Click

        If cb_idDeporte.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cb_idCompeWeb.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If


        ' Chequear_Campos_Entrada shows its own message and marks the faulty control in red, so
        ' this handler just returns.
        If Chequear_Campos_Entrada(cb_DatosEquipo_20, cb_TotalesUltimaFila_20, cb_DesplazarUltimaFila_20, txt_DesplazarNumeroVeces_20) = False Then
            Exit Sub
        End If



        If Chequear_Campos_Entrada(cb_DatosEquipo_10, cb_TotalesUltimaFila_10, cb_DesplazarUltimaFila_10, txt_DesplazarNumeroVeces_10) = False Then
            Exit Sub
        End If

        ' This mirrors the sport test in cb_idDeporte_SelectedIndexChanged; the second-row groups
        ' are validated only when they are enabled.
        Select Case cb_idDeporte.SelectedItem.indice
            Case 4, 104


                If Chequear_Campos_Entrada(cb_DatosEquipo_21, cb_TotalesUltimaFila_21, cb_DesplazarUltimaFila_21, txt_DesplazarNumeroVeces_21) = False Then
                    Exit Sub
                End If

                If Chequear_Campos_Entrada(cb_DatosEquipo_11, cb_TotalesUltimaFila_11, cb_DesplazarUltimaFila_11, txt_DesplazarNumeroVeces_11) = False Then
                    Exit Sub
                End If
        End Select

        ' Grabar_Configuracion reports its own SQL errors and exits, but this confirmation is
        ' still shown after it returns.
        Grabar_Configuracion()

        MsgBox("Configuración Grabada", MsgBoxStyle.Information, Nothing)

    End Sub

    ''' <summary>
    ''' frmConfig_Columnas is shown modally only after a sport and a competition are chosen; nothing
    ''' from this form is passed to it here.
    ''' </summary>
    Private Sub btnColumnas_Click(sender As Object, e As EventArgs) Handles btnColumnas.Click


        If cb_idDeporte.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cb_idCompeWeb.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Dim wFrm As New frmConfig_Columnas
        wFrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Copies the indice of the picked entry into txt_idCompeUnico, the field btnAñadirCOM reads.
    ''' </summary>
    Private Sub cb_Unico_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Unico.SelectedIndexChanged
        If cb_Unico.SelectedIndex < 0 Then
            Exit Sub
        End If

        txt_idCompeUnico.Text = Trim(cb_Unico.SelectedItem.indice)
    End Sub

    ''' <summary>
    ''' Validates one settings group and returns True only when the team combo and the totals combo
    ''' are chosen and, if totals is SI, the shift combo is chosen and the count is numeric.
    ''' </summary>
    Function Chequear_Campos_Entrada(ByVal cbEqu As ComboBox, _
                                     ByVal cbTot As ComboBox, _
                                     ByVal cbMov As ComboBox, _
                                     ByVal txtNro As TextBox) As Boolean

        Chequear_Campos_Entrada = False

        ' All four controls are reset to normal colours first, so a red mark from an earlier
        ' failed check goes away once that field passes.
        cbEqu.BackColor = Color.White
        cbEqu.ForeColor = Color.Black

        cbTot.BackColor = Color.White
        cbTot.ForeColor = Color.Black

        cbMov.BackColor = Color.White
        cbMov.ForeColor = Color.Black

        txtNro.BackColor = Color.White
        txtNro.ForeColor = Color.Black

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBE DE INDICAR SI LA LISTA DE JUGADORES LLEVA DATOS DE EQUIPO ", MsgBoxStyle.Exclamation, "")
            cbEqu.BackColor = Color.Red
            cbEqu.ForeColor = Color.White
            cbEqu.Focus()
            Exit Function
        End If

        If cbTot.SelectedIndex < 0 Then
            MsgBox("DEBE DE INDICAR SI LA ÚLTIMA FICHA LLEVA TOTALES DE EQUIPO ", MsgBoxStyle.Exclamation, "")
            cbTot.BackColor = Color.Red
            cbTot.ForeColor = Color.White
            cbTot.Focus()
            Exit Function
        End If

        ' The shift combo and the count are only required when totals is SI (indice 1); with NO
        ' they may stay empty.
        If cbTot.SelectedItem.indice = 1 Then

            If cbMov.SelectedIndex < 0 Then
                MsgBox("DEBE DE INDICAR SI SE TIENEN QUE DESPLAZAR LAS COLUMNAS DE LA ÚLTIMA FICHA", MsgBoxStyle.Exclamation, "")
                cbMov.Focus()
                cbMov.BackColor = Color.Red
                cbMov.ForeColor = Color.White
                Exit Function
            End If


            If Trim(txtNro.Text) = "" Then
                MsgBox("DEBE DE INDICAR EL NÚMERO DE DESPLAZAMIENTOS DE LAS COLUMNAS DE LA ÚLTIMA FICHA", MsgBoxStyle.Exclamation, "")
                txtNro.BackColor = Color.Red
                txtNro.ForeColor = Color.White
                txtNro.Focus()
                Exit Function
            End If

            ' IsNumeric lets through values such as "-1" or decimals, so any numeric text is
            ' accepted as the shift count.
            If Not IsNumeric(txtNro.Text) Then
                MsgBox("EL NÚMERO DE DESPLAZAMIENTOS DE LAS COLUMNAS DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                txtNro.BackColor = Color.Red
                txtNro.ForeColor = Color.White
                txtNro.Focus()
                Exit Function
            End If

        End If

        ' This is reached only after every applicable check passes; each failure path exits early
        ' while the result is still False.
        Chequear_Campos_Entrada = True

    End Function
    ''' <summary>
    ''' Loads the Fichas_OD_Config row for each (idTipoEstadisticas i, idTipoJugador j) pair of the
    ''' current idColumnasWEB into the controls with suffix i and j. A missing row is inserted with
    ''' only its key columns.
    ''' </summary>
    Sub Mostrar_Configuracion()

        Dim sql As String
        Dim tbl As DataTable

        Dim Hasta As Integer = 0

        ' Hasta follows the state that cb_idDeporte_SelectedIndexChanged set: 0 handles only
        ' idTipoJugador 0, and 1 also handles the "_11" and "_21" groups.
        If GroupBox_21.Enabled = True Then Hasta = 1

        ' The nesting gives the pairs (1,0), (1,1), (2,0), (2,1), which map to the suffixes 10,
        ' 11, 20 and 21.
        For i = 1 To 2

            For j = 0 To Hasta
                sql = "SELECT * FROM Fichas_OD_Config"
                sql = sql & " WHERE idColumnasWEB = ?"
                ' i and j are loop integers, so they are placed directly in the text; only the key
                ' taken from the text box is bound as a parameter.
                sql = sql & "   AND idTipoEstadisticas = " & Trim(i)
                sql = sql & "   AND idTipoJugador = " & Trim(j)


                tbl = New DataTable

                Try
                    Dim miData As New OdbcDataAdapter(sql, Modulos_Connection_String_odbc.odbcMysql)
                    miData.SelectCommand.Parameters.AddWithValue("@idColumnasWEB", Trim(txt_idColumnasWeb.Text))
                    miData.Fill(tbl)
                    miData.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' Only the first row is used when several match. When none exists, the controls of
                ' that group are left as they are, and the new row is created in the Else branch.
                If tbl.Rows.Count > 0 Then
                    Select Case i
                        Case 1
                            Select Case j
                                Case 0
                                    Mostrar_Campos_Configuracion(tbl.Rows(0), cb_DatosEquipo_10, cb_TotalesUltimaFila_10, cb_DesplazarUltimaFila_10, txt_DesplazarNumeroVeces_10)
                                Case 1
                                    Mostrar_Campos_Configuracion(tbl.Rows(0), cb_DatosEquipo_11, cb_TotalesUltimaFila_11, cb_DesplazarUltimaFila_11, txt_DesplazarNumeroVeces_11)
                            End Select

                        Case 2
                            Select Case j
                                Case 0
                                    Mostrar_Campos_Configuracion(tbl.Rows(0), cb_DatosEquipo_20, cb_TotalesUltimaFila_20, cb_DesplazarUltimaFila_20, txt_DesplazarNumeroVeces_20)
                                Case 1
                                    Mostrar_Campos_Configuracion(tbl.Rows(0), cb_DatosEquipo_21, cb_TotalesUltimaFila_21, cb_DesplazarUltimaFila_21, txt_DesplazarNumeroVeces_21)
                            End Select

                    End Select

                Else

                    ' The new row gets only the three key columns, so Grabar_Configuracion later
                    ' finds it and takes the UPDATE path for this pair.
                    sql = "INSERT INTO  Fichas_OD_Config ("
                    sql = sql & "idColumnasWEB"
                    sql = sql & ",idTipoEstadisticas"
                    sql = sql & ",idTipoJugador"
                    sql = sql & ") VALUES ("
                    sql = sql & "?"
                    sql = sql & "," & Trim(i)
                    sql = sql & "," & Trim(j)
                    sql = sql & ")"

                    Try
                        Dim miComando As New OdbcCommand(sql, Modulos_Connection_String_odbc.odbcMysql)
                        miComando.Parameters.AddWithValue("@idColumnasWEB", Trim(txt_idColumnasWeb.Text))
                        miComando.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                End If

                tbl = Nothing

            Next

        Next

    End Sub
    ''' <summary>
    ''' Selects in each combo the item whose indice equals the matching column of wRow, leaving the
    ''' combo empty when no item matches, and copies DesplazarNumeroVeces as trimmed text.
    ''' </summary>
    Sub Mostrar_Campos_Configuracion(ByVal wRow As DataRow, _
                                     ByVal cbEqu As ComboBox, _
                                     ByVal cbTot As ComboBox, _
                                     ByVal cbMov As ComboBox, _
                                     ByVal txtNro As TextBox)

        cbEqu.SelectedIndex = -1
        cbEqu.Text = ""
        For i = 0 To cbEqu.Items.Count - 1
            ' The comparison is late-bound between indice and the column value, so a stored 1
            ' selects SI and a 0 selects NO.
            If cbEqu.Items(i).indice = wRow.Item("DatosEquipo") Then
                cbEqu.SelectedIndex = i
                Exit For
            End If
        Next

        ' The totals combo is set before the shift combo and the count, because its
        ' SelectedIndexChanged handler clears those two; the reverse order would wipe the loaded
        ' values.
        cbTot.SelectedIndex = -1
        cbTot.Text = ""
        For i = 0 To cbTot.Items.Count - 1
            If cbTot.Items(i).indice = wRow.Item("TotalesUltimaFila") Then
                cbTot.SelectedIndex = i
                Exit For
            End If
        Next

        cbMov.SelectedIndex = -1
        cbMov.Text = ""
        For i = 0 To cbMov.Items.Count - 1
            If cbMov.Items(i).indice = wRow.Item("DesplazarUltimaFila") Then
                cbMov.SelectedIndex = i
                Exit For
            End If
        Next

        ' The count is copied even when totals is NO, and in that case the text box stays
        ' disabled.
        txtNro.Text = Trim(wRow.Item("DesplazarNumeroVeces"))

    End Sub

    ''' <summary>
    ''' For every (i, j) pair handled by Mostrar_Configuracion, it updates the existing row or
    ''' inserts a new one from the matching group of controls, executing one statement per pair.
    ''' </summary>
    Sub Grabar_Configuracion()

        Dim sql As String
        Dim tbl As DataTable
        Dim valores As List(Of String)

        Dim Hasta As Integer = 0

        ' The same Hasta rule as in Mostrar_Configuracion applies, so rows for idTipoJugador 1 are
        ' written only for sports whose "_11"/"_21" groups are enabled.
        If GroupBox_21.Enabled = True Then Hasta = 1

        For i = 1 To 2

            For j = 0 To Hasta
                sql = "SELECT * FROM Fichas_OD_Config"
                sql = sql & " WHERE idColumnasWEB = ?"
                sql = sql & "   AND idTipoEstadisticas = " & Trim(i)
                sql = sql & "   AND idTipoJugador = " & Trim(j)


                tbl = New DataTable

                Try
                    Dim miData As New OdbcDataAdapter(sql, Modulos_Connection_String_odbc.odbcMysql)
                    miData.SelectCommand.Parameters.AddWithValue("@idColumnasWEB", Trim(txt_idColumnasWeb.Text))
                    miData.Fill(tbl)
                    miData.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' valores holds the bound values in the order their "?" marks appear in the SQL
                ' text, because ODBC parameters bind by position.
                valores = New List(Of String)

                If tbl.Rows.Count > 0 Then
                    ' SET always starts with idColumnasWEB=? (the unchanged key), so there is at
                    ' least one assignment and later fields can each start with a comma.
                    sql = "UPDATE  Fichas_OD_Config SET "
                    sql = sql & "idColumnasWEB=?"
                    valores.Add(Trim(txt_idColumnasWeb.Text))

                    Select Case i
                        Case 1
                            Select Case j
                                Case 0
                                    ' Each SET clause is added only when its control has a value,
                                    ' so an unselected combo or an empty count leaves that column
                                    ' unchanged in the database.
                                    If cb_DatosEquipo_10.SelectedIndex >= 0 Then sql = sql & ",DatosEquipo=" & Trim(cb_DatosEquipo_10.SelectedItem.indice)
                                    If cb_TotalesUltimaFila_10.SelectedIndex >= 0 Then sql = sql & ",TotalesUltimaFila=" & Trim(cb_TotalesUltimaFila_10.SelectedItem.indice)
                                    If cb_DesplazarUltimaFila_10.SelectedIndex >= 0 Then sql = sql & ",DesplazarUltimaFila=" & Trim(cb_DesplazarUltimaFila_10.SelectedItem.indice)
                                    ' For example, group 10 with SI, SI, NO and "2" gives SET
                                    ' idColumnasWEB=?,DatosEquipo=1,TotalesUltimaFila=1,DesplazarUltimaFila=0,DesplazarNumeroVeces=?
                                    ' WHERE idColumnasWEB = ? ..., with valores = key, "2", key.
                                    If Trim(txt_DesplazarNumeroVeces_10.Text) <> "" Then
                                        sql = sql & ",DesplazarNumeroVeces=?"
                                        valores.Add(Trim(txt_DesplazarNumeroVeces_10.Text))
                                    End If
                                Case 1
                                    If cb_DatosEquipo_11.SelectedIndex >= 0 Then sql = sql & ",DatosEquipo=" & Trim(cb_DatosEquipo_11.SelectedItem.indice)
                                    If cb_TotalesUltimaFila_11.SelectedIndex >= 0 Then sql = sql & ",TotalesUltimaFila=" & Trim(cb_TotalesUltimaFila_11.SelectedItem.indice)
                                    If cb_DesplazarUltimaFila_11.SelectedIndex >= 0 Then sql = sql & ",DesplazarUltimaFila=" & Trim(cb_DesplazarUltimaFila_11.SelectedItem.indice)
                                    If Trim(txt_DesplazarNumeroVeces_11.Text) <> "" Then
                                        sql = sql & ",DesplazarNumeroVeces=?"
                                        valores.Add(Trim(txt_DesplazarNumeroVeces_11.Text))
                                    End If
                            End Select

                        Case 2
                            Select Case j
                                Case 0
                                    If cb_DatosEquipo_20.SelectedIndex >= 0 Then sql = sql & ",DatosEquipo=" & Trim(cb_DatosEquipo_20.SelectedItem.indice)
                                    If cb_TotalesUltimaFila_20.SelectedIndex >= 0 Then sql = sql & ",TotalesUltimaFila=" & Trim(cb_TotalesUltimaFila_20.SelectedItem.indice)
                                    If cb_DesplazarUltimaFila_20.SelectedIndex >= 0 Then sql = sql & ",DesplazarUltimaFila=" & Trim(cb_DesplazarUltimaFila_20.SelectedItem.indice)
                                    If Trim(txt_DesplazarNumeroVeces_20.Text) <> "" Then
                                        sql = sql & ",DesplazarNumeroVeces=?"
                                        valores.Add(Trim(txt_DesplazarNumeroVeces_20.Text))
                                    End If
                                Case 1
                                    If cb_DatosEquipo_21.SelectedIndex >= 0 Then sql = sql & ",DatosEquipo=" & Trim(cb_DatosEquipo_21.SelectedItem.indice)
                                    If cb_TotalesUltimaFila_21.SelectedIndex >= 0 Then sql = sql & ",TotalesUltimaFila=" & Trim(cb_TotalesUltimaFila_21.SelectedItem.indice)
                                    If cb_DesplazarUltimaFila_21.SelectedIndex >= 0 Then sql = sql & ",DesplazarUltimaFila=" & Trim(cb_DesplazarUltimaFila_21.SelectedItem.indice)
                                    If Trim(txt_DesplazarNumeroVeces_21.Text) <> "" Then
                                        sql = sql & ",DesplazarNumeroVeces=?"
                                        valores.Add(Trim(txt_DesplazarNumeroVeces_21.Text))
                                    End If
                            End Select
                    End Select

                    ' The WHERE key is added to valores last, matching its position after every
                    ' "?" in the SET list.
                    sql = sql & " WHERE idColumnasWEB = ?"
                    valores.Add(Trim(txt_idColumnasWeb.Text))
                    sql = sql & "   AND idTipoEstadisticas = " & Trim(i)
                    sql = sql & "   AND idTipoJugador = " & Trim(j)

                Else
                    ' The column list fixes the order of the VALUES below; each group must append
                    ' exactly four values after i and j in this same order.
                    sql = "INSERT INTO  Fichas_OD_Config ("
                    sql = sql & "idColumnasWEB"
                    sql = sql & ",idTipoEstadisticas"
                    sql = sql & ",idTipoJugador"
                    sql = sql & ",DatosEquipo"
                    sql = sql & ",TotalesUltimaFila"
                    sql = sql & ",DesplazarUltimaFila"
                    sql = sql & ",DesplazarNumeroVeces"
                    sql = sql & ") VALUES ("
                    sql = sql & "?"
                    valores.Add(Trim(txt_idColumnasWeb.Text))
                    sql = sql & "," & Trim(i)
                    sql = sql & "," & Trim(j)
                    Select Case i
                        Case 1
                            Select Case j
                                Case 0
                                    ' Unlike the UPDATE path, the INSERT fills every column,
                                    ' writing 0 for any unselected combo or empty count.
                                    If cb_DatosEquipo_10.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_DatosEquipo_10.SelectedItem.indice) Else sql = sql & ",0"
                                    If cb_TotalesUltimaFila_10.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_TotalesUltimaFila_10.SelectedItem.indice) Else sql = sql & ",0"
                                    If cb_DesplazarUltimaFila_10.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_DesplazarUltimaFila_10.SelectedItem.indice) Else sql = sql & ",0"
                                    If Trim(txt_DesplazarNumeroVeces_10.Text) <> "" Then
                                        sql = sql & ",?"
                                        valores.Add(Trim(txt_DesplazarNumeroVeces_10.Text))
                                    Else
                                        sql = sql & ",0"
                                    End If
                                Case 1
                                    If cb_DatosEquipo_11.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_DatosEquipo_11.SelectedItem.indice) Else sql = sql & ",0"
                                    If cb_TotalesUltimaFila_11.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_TotalesUltimaFila_11.SelectedItem.indice) Else sql = sql & ",0"
                                    If cb_DesplazarUltimaFila_11.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_DesplazarUltimaFila_11.SelectedItem.indice) Else sql = sql & ",0"
                                    If Trim(txt_DesplazarNumeroVeces_11.Text) <> "" Then
                                        sql = sql & ",?"
                                        valores.Add(Trim(txt_DesplazarNumeroVeces_11.Text))
                                    Else
                                        sql = sql & ",0"
                                    End If
                            End Select

                        Case 2
                            Select Case j
                                Case 0
                                    If cb_DatosEquipo_20.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_DatosEquipo_20.SelectedItem.indice) Else sql = sql & ",0"
                                    If cb_TotalesUltimaFila_20.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_TotalesUltimaFila_20.SelectedItem.indice) Else sql = sql & ",0"
                                    If cb_DesplazarUltimaFila_20.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_DesplazarUltimaFila_20.SelectedItem.indice) Else sql = sql & ",0"
                                    If Trim(txt_DesplazarNumeroVeces_20.Text) <> "" Then
                                        sql = sql & ",?"
                                        valores.Add(Trim(txt_DesplazarNumeroVeces_20.Text))
                                    Else
                                        sql = sql & ",0"
                                    End If
                                Case 1
                                    If cb_DatosEquipo_21.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_DatosEquipo_21.SelectedItem.indice) Else sql = sql & ",0"
                                    If cb_TotalesUltimaFila_21.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_TotalesUltimaFila_21.SelectedItem.indice) Else sql = sql & ",0"
                                    If cb_DesplazarUltimaFila_21.SelectedIndex >= 0 Then sql = sql & "," & Trim(cb_DesplazarUltimaFila_21.SelectedItem.indice) Else sql = sql & ",0"
                                    If Trim(txt_DesplazarNumeroVeces_21.Text) <> "" Then
                                        sql = sql & ",?"
                                        valores.Add(Trim(txt_DesplazarNumeroVeces_21.Text))
                                    Else
                                        sql = sql & ",0"
                                    End If
                            End Select
                    End Select
                    sql = sql & ")"
                End If

                tbl = Nothing

                ' Parameters are added as strings in valores order; the names "@p0", "@p1"... only
                ' label them, since binding follows the "?" positions.
                Try
                    Dim miComando As New OdbcCommand(sql, Modulos_Connection_String_odbc.odbcMysql)
                    For Each valor As String In valores
                        ' Parameters.Count is read before each Add, so the labels run 0, 1, 2 in
                        ' insertion order.
                        miComando.Parameters.AddWithValue("@p" & miComando.Parameters.Count, valor)
                    Next
                    miComando.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

            Next

        Next

    End Sub
End Class
