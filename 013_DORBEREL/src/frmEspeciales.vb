''' <summary>
''' A form for creating, editing or deleting a special service record in Agencia_Planificacion,
''' optionally creating or filling a Calendario match for it. The shared flag iOpcion_Especiales
''' selects the mode: 1 enables only Aceptar, and 2 loads the row at iRowPla of frmPlan_MDI.dgvPla
''' and enables Modificar and Eliminar. Combo and grid events copy ids and names into hidden text
''' boxes, and the save routines read those boxes rather than the combos. A negative txt_idCal marks
''' a free calendar slot chosen through btnAlta, which Aceptar then writes back to Calendario. Every
''' closing action sets bRefresPlanificar so the caller can reload its grid.
''' </summary>
Public Class frmEspeciales

    Private Sub frmEspeciales_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form opens at the same top-left corner as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' All combos are filled before the mode switch, because Mostar_Datos_Especial in mode 2
        ' looks for its values among these items.
        Call Cargar_Conceptos_Combo(True, cbDep, 4, "nbConcepto", "", "-1")
        Cargar_Clientes_Combo(cbCli, False, " AND idEstado = 0")
        Call Cargar_Productos_Combo(cbPro, -1, False, "")
        Call Cargar_Tablas_Combo(cb_Pro, "Provincias", "Provincia", "idProvincia", "Provincia", -1, "Pais='ESP'", True)

        ' The match group stays locked until btnAlta finds a free calendar slot.
        GroupBoxPAR.Enabled = False

        Select Case iOpcion_Especiales
            Case 1
                btnAceptar.Enabled = True
                btnModificar.Enabled = False
                btnEliminar.Enabled = False
            Case 2
                btnAceptar.Enabled = False
                btnModificar.Enabled = True
                btnEliminar.Enabled = True

                Call Mostar_Datos_Especial()
        End Select
    End Sub

    ''' <summary>
    ''' A sport selection stores its id and reloads the competition combo for that sport. The reload
    ''' clears any previous competition choice, so a sport must be chosen before its competition.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged, ComboBox1.SelectedIndexChanged
        If cbDep.SelectedIndex < 0 Then Exit Sub

        txt_idDep.Text = Trim(cbDep.SelectedItem.indice)

        Cargar_Competiciones_Combo(cbCom, cbDep.SelectedItem.indice, 0, "idCompeUnico", -1, False)
    End Sub

    ''' <summary>
    ''' The calendar grid is loaded for the chosen competition, and txt_Fecha.Text is passed along
    ''' with it. Mode 2 therefore fills the date before the competition is selected.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCom.SelectedIndexChanged, ComboBox2.SelectedIndexChanged
        If cbCom.SelectedIndex < 0 Then Exit Sub

        txt_idCom.Text = Trim(cbCom.SelectedItem.indice)

        Sacar_Calendario_Competicion(dgvCal, cbCom.SelectedItem.indice, txt_Fecha.Text)

        '------------------------------------------------------------------------------------------------------
        btnAlta.Enabled = False

        ' btnAlta is disabled first and then enabled only when the mode is 1 and the competition's
        ' indice2 equals 1278. Any other mode or value leaves it off.
        Select Case iOpcion_Especiales
            Case 1
                '--- Solo podrán dar hata en competiciones abiertas a introduccion de calendario
                Select Case cbCom.SelectedItem.indice2
                    Case 1278
                        btnAlta.Enabled = True
                End Select
        End Select
    End Sub

    Private Sub cbCli_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCli.SelectedIndexChanged
        If cbCli.SelectedIndex < 0 Then Exit Sub

        txt_idCli.Text = Trim(cbCli.SelectedItem.indice)

        Call Comprobar_Precios()
    End Sub

    Private Sub cbPro_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPro.SelectedIndexChanged
        If cbPro.SelectedIndex < 0 Then Exit Sub

        txt_idTipoPro.Text = Trim(cbPro.SelectedItem.indice)
        txt_SiglasPro.Text = Trim(cbPro.SelectedItem.indice2)
    End Sub

    ''' <summary>
    ''' Clicking a calendar row copies its teams, ids, round, phase and town into the form. Header
    ''' clicks (RowIndex -1) are ignored.
    ''' </summary>
    Private Sub dgvCal_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCal.CellClick, DataGridView1.CellClick
        If e.RowIndex < 0 Then Exit Sub

        txt_nbLoc.Text = dgvCal.Item("nbLoc", e.RowIndex).Value
        txt_nbVis.Text = dgvCal.Item("nbVis", e.RowIndex).Value

        txt_idLoc.Text = dgvCal.Item("idLoc", e.RowIndex).Value
        txt_idVis.Text = dgvCal.Item("idVis", e.RowIndex).Value
        txt_idCal.Text = dgvCal.Item("idCal", e.RowIndex).Value

        txt_Jornada.Text = dgvCal.Item("Jornada", e.RowIndex).Value
        txt_codFase.Text = dgvCal.Item("codFase", e.RowIndex).Value

        txt_Loc.Text = dgvCal.Item("Localidad", e.RowIndex).Value

        ' The province is matched by name, ignoring case. If no name matches, the previous
        ' selection stays.
        For iPos As Short = 0 To cb_Pro.Items.Count - 1
            If UCase(cb_Pro.Items(iPos).nombre) = UCase(dgvCal.Item("Provincia", e.RowIndex).Value) Then
                cb_Pro.SelectedIndex = iPos
                Exit For
            End If
        Next

        ' Date and hour are copied only when empty, so values the user already typed survive a row
        ' click.
        If Trim(txt_Fecha.Text) = "" Then
            txt_Fecha.Text = dgvCal.Item("Fecha", e.RowIndex).Value
        End If

        If Trim(txt_Hora.Text) = "" Then
            txt_Hora.Text = dgvCal.Item("Hora", e.RowIndex).Value
        End If
    End Sub

    Private Sub dgvCal_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCal.CellContentClick, DataGridView1.CellContentClick

    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' Validation runs first, then the planning row is saved. The calendar is written only
        ' afterwards, and only for a negative idCal on a competition whose indice2 is 1278.
        If Chequear_Datos_Entrada() = False Then Exit Sub

        Call Grabar_Servicio_Especial()

        If Trim(txt_idCal.Text) <> "" Then
            ' A negative idCal comes from Sacar_Maximo_idCal, which negates the slot id. For
            ' example, slot 15 becomes "-15", so this branch runs.
            If CInt(txt_idCal.Text) < 0 Then
                '--- Alta de nuevo en el calendario
                Select Case cbCom.SelectedItem.indice2
                    Case 1278
                        Call Actualizar_Calendario_Especiales()
                End Select
            End If
        End If

        MsgBox("SERVICIO ESPECIAL GRABADO", MsgBoxStyle.Information, "")
        bRefresPlanificar = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the match teams, date and hour into Calendario for the selected competition. It
    ''' either updates the slot whose id is the absolute value of txt_idCal or appends a new row.
    ''' </summary>
    Public Sub Actualizar_Calendario_Especiales()
        Dim rsCal As New ADODB.Recordset
        Dim idCal As Integer

        ' Assigning the text to an Integer converts it implicitly. A "-15" becomes -15, and
        ' Math.Abs below turns it back into 15.
        idCal = Trim(txt_idCal.Text)

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(CLng(cbCom.SelectedItem.indice))
        sql = sql & "   AND idCal = " & Trim(Math.Abs(idCal))

        rsCal.Open(sql, bdMySQLWriter, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' When no slot matches, a new row is added with an id from
        ' Sacar_Maximo_id_Tabla_Calendario. Its team ids are derived from that id: for id 20,
        ' idLoc is -20 and idVis is -21.
        If rsCal.EOF Then
            idCal = Sacar_Maximo_id_Tabla_Calendario(cbCom.SelectedItem.indice, "Calendario", "idCal")

            rsCal.AddNew()

            rsCal("idCompe").Value = cbCom.SelectedItem.indice

            rsCal("idCal").Value = idCal

            rsCal("idLoc").Value = idCal * -1
            rsCal("idVis").Value = (idCal + 1) * -1
        End If

        rsCal("nbLoc").Value = txt_nbLoc.Text
        rsCal("nbVis").Value = txt_nbVis.Text

        ' Every row written here, new or existing, gets idEstado 7.
        rsCal("idEstado").Value = 7

        ' The D-M-A text of the form is stored in AMD order.
        rsCal("Fecha").Value = Formatear_Fechas(txt_Fecha.Text, "D-M-A", "AMD")

        ' An empty hour leaves the stored Hora unchanged.
        If Trim(txt_Hora.Text) <> "" Then
            rsCal("Hora").Value = Trim(txt_Hora.Text)
        End If

        rsCal.Update()
        rsCal.Close()
        rsCal = Nothing
    End Sub
    ''' <summary>
    ''' The telephone price box is enabled only when the chosen client has at least one
    ''' Agencia_Servicios row with PrecioTel above zero. Otherwise it and its label are disabled.
    ''' </summary>
    Public Sub Comprobar_Precios()
        Dim rsSer As New ADODB.Recordset

        sql = "SELECT * FROM Agencia_Servicios"
        sql = sql & " WHERE idCliente = " & Trim(CLng(cbCli.SelectedItem.indice))
        sql = sql & "   AND PrecioTel > 0"

        rsSer.Open(sql, bdMySQL)

        If rsSer.EOF Then
            lbl_PrecioTel.Enabled = False
            txt_PrecioTel.Enabled = False
        Else
            lbl_PrecioTel.Enabled = True
            txt_PrecioTel.Enabled = True
        End If

        rsSer.Close()
        rsSer = Nothing
    End Sub
    ''' <summary>
    ''' Each check stops at the first failure, shows a message and focuses the offending control.
    ''' True is returned only after every check passes.
    ''' </summary>
    Public Function Chequear_Datos_Entrada() As Boolean
        Chequear_Datos_Entrada = False

        ' Date validation and its message are handled by Fecha_Correcta, with the date expected as
        ' day-month-year, 10 characters, separated by "-".
        If Fecha_Correcta(False, "FECHA", txt_Fecha.Text, "DMA", 10, "-", True) = False Then
            txt_Fecha.Focus()

            Exit Function
        End If

        ' The hour is optional. When given, it must be exactly four characters and numeric, so
        ' "930" and "9:30" are both rejected.
        If Trim(txt_Hora.Text) <> "" Then
            If Len(txt_Hora.Text) <> 4 Then
                MsgBox("LA HORA DEBE SER EN FORMATO HHMM")
                txt_Hora.Focus()

                Exit Function
            Else
                If IsNumeric(txt_Hora.Text) = False Then
                    MsgBox("LA HORA DEBE SER EN FORMATO HHMM")
                    txt_Hora.Focus()

                    Exit Function
                End If
            End If
        End If

        If cbCli.SelectedIndex < 0 Then
            MsgBox("DEBE INTRODUCIR EL CLIENTE", MsgBoxStyle.Exclamation, "")
            cbCli.Focus()

            Exit Function
        End If

        If cbPro.SelectedIndex < 0 Then
            MsgBox("DEBE INTRODUCIR EL PRODUCTO", MsgBoxStyle.Exclamation, "")
            cbPro.Focus()

            Exit Function
        End If

        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE INTRODUCIR LA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            cbCom.Focus()

            Exit Function
        End If

        If Trim(txt_nbLoc.Text) = "" Then
            MsgBox("DEBE INTRODUCIR EL EQUIPO LOCAL", MsgBoxStyle.Exclamation, "")
            txt_nbLoc.Focus()

            Exit Function
        End If

        If Trim(txt_nbVis.Text) = "" Then
            MsgBox("DEBE INTRODUCIR EL EQUIPO VISITANTE", MsgBoxStyle.Exclamation, "")
            txt_nbVis.Focus()

            Exit Function
        End If

        ' At most one of the two prices may be filled. Each filled price must be numeric.
        If Trim(txt_Precio.Text) <> "" And Trim(txt_PrecioTel.Text) <> "" Then
            MsgBox("DEBE INTRODUCIR UN SOLO PRECIO", MsgBoxStyle.Exclamation, "")
            txt_Precio.Focus()

            Exit Function
        End If

        If Trim(txt_Precio.Text) <> "" Then
            If IsNumeric(txt_Precio.Text) = False Then
                MsgBox("EL PRECIO DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                txt_Precio.Focus()

                Exit Function
            End If
        End If

        If Trim(txt_PrecioTel.Text) <> "" Then
            If IsNumeric(txt_PrecioTel.Text) = False Then
                MsgBox("EL PRECIO DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                txt_PrecioTel.Focus()

                Exit Function
            End If
        End If

        ' When both prices are empty, the user must confirm. No is the default button, so pressing
        ' Enter keeps the dialog from saving.
        If Trim(txt_Precio.Text) = "" And Trim(txt_PrecioTel.Text) = "" Then
            SiNo = MsgBox("NO HA INTRODUCIDO EL PRECIO DEL SERVICIO" & vbCr & vbCr & _
                 "¿ DESEA CONTINUAR ?", MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.DefaultButton2, "")
            If SiNo = vbNo Then
                txt_Precio.Focus()

                Exit Function
            End If
        End If

        Chequear_Datos_Entrada = True
    End Function
    ''' <summary>
    ''' Inserts or updates one Agencia_Planificacion row from the hidden id boxes and visible
    ''' fields. The row is marked as special (idEspecial 1) and stamped with the user who saved it.
    ''' </summary>
    Public Sub Grabar_Servicio_Especial()
        Dim rsPla As New ADODB.Recordset
        Dim sUsr_Alta As String

        Dim idPla As Integer = 0

        ' In mode 1 idPla is 0. When no row has idPlanificacion 0, the query returns EOF and a new
        ' row is added. Mode 2 takes the id from the planning grid row iRowPla.
        Select Case iOpcion_Especiales
            Case 1
                idPla = 0

            Case 2
                '--- Modificar un registro
                idPla = Trim(frmPlan_MDI.dgvPla.Item("idPlanificacion", iRowPla).Value)

        End Select

        sql = "SELECT * FROM Agencia_Planificacion"
        sql = sql & " WHERE idPlanificacion = " & Trim(idPla)

        rsPla.Open(sql, bdMySQLWriter, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rsPla.EOF Then
            ' chkCobrar is set only on insert, so an edit keeps its earlier value.
            rsPla.AddNew()
            rsPla("chkCobrar").Value = 1
        End If

        rsPla("idCompe").Value = Trim(txt_idCom.Text)
        rsPla("idCliente").Value = Trim(txt_idCli.Text)
        rsPla("SiglasProducto").Value = Trim(txt_SiglasPro.Text)
        rsPla("idTipoProducto").Value = Trim(txt_idTipoPro.Text)

        ' Collaborator, editor and state are reset to 0 on every save, edits included.
        rsPla("IdColaborador").Value = 0
        rsPla("idRedactor").Value = 0

        ' The absolute value is stored, so a negative slot marker like "-15" is saved as 15. CInt
        ' requires txt_idCal to hold a number.
        rsPla("idCal").Value = Trim(Math.Abs(CInt(txt_idCal.Text)))
        rsPla("Jornada").Value = Trim(txt_Jornada.Text)
        rsPla("codFase").Value = Trim(txt_codFase.Text)

        rsPla("idLoc").Value = Trim(txt_idLoc.Text)
        rsPla("idVis").Value = Trim(txt_idVis.Text)
        rsPla("Fecha").Value = Formatear_Fechas(Trim(txt_Fecha.Text), "D-M-A", "AMD")
        rsPla("Hora").Value = Trim(txt_Hora.Text)

        rsPla("idEstado").Value = 0
        rsPla("idEspecial").Value = 1

        rsPla("Partido").Value = Trim(txt_nbLoc.Text) & " - " & Trim(txt_nbVis.Text)

        ' Precio is always 0. The client price goes to PrecioCli, with idTipoPrecioCli 1 for the
        ' normal price and 2 for the telephone price. Mostar_Datos_Especial reads these codes
        ' back.
        rsPla("Precio").Value = 0

        rsPla("nbLoc").Value = Trim(txt_nbLoc.Text)
        rsPla("nbVis").Value = Trim(txt_nbVis.Text)

        If Trim(txt_Precio.Text) <> "" Then
            rsPla("PrecioCli").Value = Trim(txt_Precio.Text)
            rsPla("idTipoPrecioCli").Value = 1
        Else
            ' With both prices empty, PrecioCli and idTipoPrecioCli are left untouched, which on
            ' an edit keeps the old values.
            If Trim(txt_PrecioTel.Text) <> "" Then
                rsPla("PrecioCli").Value = Trim(txt_PrecioTel.Text)
                rsPla("idTipoPrecioCli").Value = 2
            End If
        End If

        ' FechaPago takes the first six characters of the AMD-ordered Fecha just assigned.
        rsPla("FechaPago").Value = Mid(rsPla("Fecha").Value, 1, 6)
        rsPla("idDeporte").Value = Trim(txt_idDep.Text)

        ' Town and province are written only when present, so blanks never erase stored values.
        If Trim(txt_Loc.Text) <> "" Then rsPla("Localidad").Value = txt_Loc.Text
        If cb_Pro.SelectedIndex >= 0 Then
            rsPla("Provincia").Value = cb_Pro.SelectedItem.nombre
        End If

        '--- Grabar los datos del usuario
        sUsr_Alta = Mid(sFechaHoy & "-" & _
                        String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & _
                        String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & _
                        Trim(Nid_Usuario) & "-" & Trim(Maquina), 1, 50)
        ' The stamp is sFechaHoy, a dash, the zero-padded hour and minute (9:05 gives "0905"), a
        ' dash, the user id, a dash and the machine name. It is cut to 50 characters.
        rsPla("usrAlta").Value = sUsr_Alta

        rsPla.Update()
        rsPla.Close()
        rsPla = Nothing
    End Sub
    ''' <summary>
    ''' Fills the form from the planning grid row iRowPla for mode 2. Each combo is selected by
    ''' matching its items against the row's ids.
    ''' </summary>
    Public Sub Mostar_Datos_Especial()
        '--- Fecha y hora
        txt_Fecha.Text = Trim(frmPlan_MDI.dgvPla.Item("Dia", iRowPla).Value)
        txt_Hora.Text = Trim(frmPlan_MDI.dgvPla.Item("Hora", iRowPla).Value)

        '--- Cliente
        For iPos As Short = 0 To cbCli.Items.Count - 1
            ' Selecting the client fires cbCli_SelectedIndexChanged, which runs Comprobar_Precios
            ' for this client.
            If Trim(cbCli.Items(iPos).indice) = Trim(frmPlan_MDI.dgvPla.Item("idCliente", iRowPla).Value) Then
                cbCli.SelectedIndex = iPos
                Exit For
            End If
        Next

        '--- Producto
        For iPos As Short = 0 To cbPro.Items.Count - 1
            ' Products are matched on indice2, which holds the product initials rather than the
            ' id.
            If Trim(cbPro.Items(iPos).indice2) = Trim(frmPlan_MDI.dgvPla.Item("siglasProducto", iRowPla).Value) Then
                cbPro.SelectedIndex = iPos
                Exit For
            End If
        Next

        '--- Localizar deporte
        Dim idDep As Short = -1
        For iPos As Short = 0 To cbDep.Items.Count - 1
            If Trim(cbDep.Items(iPos).indice) = Trim(frmPlan_MDI.dgvPla.Item("idDeporte", iRowPla).Value) Then
                ' Selecting the sport fires cbDep_SelectedIndexChanged, which reloads cbCom. This
                ' must happen before the competition search below.
                cbDep.SelectedIndex = iPos
                idDep = cbDep.SelectedItem.indice
                Exit For
            End If
        Next

        '--- Competición
        For iPos As Short = 0 To cbCom.Items.Count - 1
            If Trim(cbCom.Items(iPos).indice) = Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value) Then
                cbCom.SelectedIndex = iPos
                Exit For
            End If
        Next

        '--- En el caso de que no lo haya locaizado ----------------
        If cbCom.SelectedIndex < 0 Then
            ' When the competition is not among those first loaded, the combo is reloaded for the
            ' same sport with other filter arguments and searched again. If idDep stayed -1, that
            ' sport value is passed.
            Cargar_Competiciones_Combo(cbCom, idDep, -1, "Temporada", -1, False)

            '--- Competición
            For iPos As Short = 0 To cbCom.Items.Count - 1
                If Trim(cbCom.Items(iPos).indice) = Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value) Then
                    cbCom.SelectedIndex = iPos
                    Exit For
                End If
            Next
        End If

        '--- Partido
        txt_nbLoc.Text = Trim(frmPlan_MDI.dgvPla.Item("nbLoc", iRowPla).Value)
        txt_nbVis.Text = Trim(frmPlan_MDI.dgvPla.Item("nbVis", iRowPla).Value)
        ' These ids are copied as stored, so a saved row never carries a negative idCal and
        ' Aceptar's calendar branch does not apply.
        txt_idCal.Text = Trim(frmPlan_MDI.dgvPla.Item("idCal", iRowPla).Value)
        txt_idLoc.Text = Trim(frmPlan_MDI.dgvPla.Item("idLoc", iRowPla).Value)
        txt_idVis.Text = Trim(frmPlan_MDI.dgvPla.Item("idVis", iRowPla).Value)
        txt_Jornada.Text = Trim(frmPlan_MDI.dgvPla.Item("Jornada", iRowPla).Value)
        txt_codFase.Text = Trim(frmPlan_MDI.dgvPla.Item("codFase", iRowPla).Value)

        '--- Precio y Localidad
        txt_Precio.Text = ""
        txt_PrecioTel.Text = ""
        Select Case CShort(frmPlan_MDI.dgvPla.Item("idTipoPrecioCli", iRowPla).Value)
            Case 1
                txt_Precio.Text = Trim(frmPlan_MDI.dgvPla.Item("PrecioCli", iRowPla).Value)
            Case 2
                txt_PrecioTel.Text = Trim(frmPlan_MDI.dgvPla.Item("PrecioCli", iRowPla).Value)
        End Select
        txt_Loc.Text = frmPlan_MDI.dgvPla.Item("Localidad", iRowPla).Value

        '--- Localizar provincia
        For iPos As Short = 0 To cb_Pro.Items.Count - 1
            ' The province is matched by name, ignoring case, as in the calendar click.
            If UCase(cb_Pro.Items(iPos).nombre) = UCase(frmPlan_MDI.dgvPla.Item("Provincia", iRowPla).Value) Then
                cb_Pro.SelectedIndex = iPos
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same validation and save as Aceptar, but with no calendar write.
    ''' </summary>
    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click
        If Chequear_Datos_Entrada() = False Then Exit Sub

        '--- Grabar datos
        Call Grabar_Servicio_Especial()

        MsgBox("SERVICIO ESPECIAL MODIFICADO", MsgBoxStyle.Information, "")
        bRefresPlanificar = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Changes only date and hour through Planificacion_Modificar_Fecha_Hora and keeps the form
    ''' open. The date is required, the hour is optional and checked by Hora_Correcta, and a
    ''' competition is required.
    ''' </summary>
    Private Sub btnModificarCAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificarCAL.Click
        '--- control de errores
        If Trim(txt_Fecha.Text) = "" Then
            MsgBox("DEBE DE INTRODUCIR LA FECHA DL PARTIDO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Fecha_Correcta(False, "FECHA DEL PARTIDO", txt_Fecha.Text, "DMA", 10, "-", True) = False Then
            Exit Sub
        End If

        If Trim(txt_Hora.Text) <> "" Then
            If Hora_Correcta(txt_Hora.Text) = False Then
                Exit Sub
            End If
        End If

        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE INTRODUCIR LA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Call Planificacion_Modificar_Fecha_Hora(txt_Fecha.Text, txt_Hora.Text, txt_idCom.Text, txt_idCal.Text, cbCom.SelectedItem.indice2)

        '--- Actualizar el datagridview
        frmPlan_MDI.dgvPla.Refresh()
        MsgBox("FECHA / HORA MODIFICADAS", MsgBoxStyle.Information, "")
    End Sub
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        ' Deletion requires confirmation, with No as the default. The row removed is the one at
        ' iRowPla in the planning grid, not a value typed on this form.
        SiNo = MsgBox("SE VA A ELIMINAR ESTE SERVICIO ESPECIAL" & vbCr & vbCr & _
                      "¿ ESTÁS SEGURO ?", MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.DefaultButton2, "")
        If SiNo = vbNo Then Exit Sub

        sql = "DELETE FROM Agencia_Planificacion"
        ' CLng makes the grid value numeric before it is concatenated into the DELETE.
        sql = sql & " WHERE idPlanificacion = " & Trim(CLng(frmPlan_MDI.dgvPla.Item("idPlanificacion", iRowPla).Value))

        bdMySQLWriter.Execute(sql)

        MsgBox("SERVICIO ESPECIAL ELIMINADO", MsgBoxStyle.Information, "")
        bRefresPlanificar = True
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub btnCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCal.Click
        ' Toggles the month calendar and places it below the date group, aligned with txt_Fecha.
        If MonthCalendar1.Visible = True Then
            MonthCalendar1.Visible = False
        Else
            MonthCalendar1.Visible = True
            MonthCalendar1.Top = GroupBoxFEC.Top + GroupBoxFEC.Height
            MonthCalendar1.Left = GroupBoxFEC.Left + txt_Fecha.Left

            MonthCalendar1.BringToFront()
        End If
    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged

    End Sub

    Private Sub MonthCalendar1_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        txt_Fecha.Text = Replace(FormatDateTime(MonthCalendar1.SelectionStart, DateFormat.ShortDate), "/", "-")
        ' The final text comes from Formatear_Fechas, which converts the first ten characters of
        ' the selected date's string form from D/M/A to D-M-A.
        txt_Fecha.Text = Formatear_Fechas(Mid(MonthCalendar1.SelectionStart, 1, 10), "D/M/A", "D-M-A")
        MonthCalendar1.Visible = False
    End Sub

    Private Sub btnAlta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlta.Click
        ' The group is unlocked here, but Sacar_Maximo_idCal locks it again and reopens it only
        ' when a free slot exists.
        GroupBoxPAR.Enabled = True

        Sacar_Maximo_idCal(txt_idCom.Text)
    End Sub
    ''' <summary>
    ''' Finds the lowest-idCal Calendario row of the competition with idEstado 0 and an empty Fecha.
    ''' It loads that row's ids, round and phase into the form so the user can type the team names.
    ''' </summary>
    Public Sub Sacar_Maximo_idCal(ByVal iCom As Integer)
        Dim iIdCal As Integer
        Dim rsCal As New ADODB.Recordset
        Dim sql As String

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND idEstado = 0 "
        sql = sql & "   AND Fecha = ''"
        sql = sql & " ORDER BY idCal"
        iIdCal = 1

        rsCal.Open(sql, bdMySQL)

        ' Locking first means that with no free slot the match group stays disabled and the fields
        ' keep their previous values.
        GroupBoxPAR.Enabled = False

        If rsCal.EOF = False Then
            txt_nbLoc.Text = ""
            txt_nbVis.Text = ""
            txt_idLoc.Text = Trim(rsCal.Fields("idLoc").Value)
            txt_idVis.Text = Trim(rsCal.Fields("idVis").Value)
            ' The slot id is stored negated, such as 15 as "-15", so Aceptar knows to write the
            ' match back into Calendario.
            txt_idCal.Text = Trim(rsCal.Fields("idCal").Value * -1)

            txt_Jornada.Text = Trim(rsCal.Fields("Jornada").Value)
            txt_codFase.Text = Trim(rsCal.Fields("codFase").Value)

            GroupBoxPAR.Enabled = True
        End If
        rsCal.Close()
        rsCal = Nothing
    End Sub


End Class
