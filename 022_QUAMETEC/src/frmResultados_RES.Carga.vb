' Sets up a results-entry form and saves what the user enters. On load it positions itself over
' frmMenu or frmTAR depending on iProcedencia, sizes and stacks its grids, resets the pending
' result in estr_resultado, fills the sports and transmitter grids, and works out Unidad_OnLine
' and DirectorioOnline. For iProcedencia 101 or 106 it calls Inicializar_Formulario_Tareas, which
' copies row iRowTarea of frmTAR.dgvPar into the form and the shared competition variables.
' btnAceptar_Click then validates the input and saves it as a match or a test according to
' iTipoCompe and txt_idPrueba.
Partial Public Class frmResultados_RES
    Inherits System.Windows.Forms.Form

    Private Sub frmResultados_RES_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        bActivated = False
        Dim sMaquina As String
        Select Case iProcedencia
            Case 102, 105
                Me.Top = frmMenu.Top
                Me.Left = frmMenu.Left
                ' The handler and the Insert run on every load, so chkTodas ends up at position 5
                ' of ToolStripCOM; the strip must already hold at least five items or Insert
                ' throws.
                AddHandler chkTodas.CheckedChanged, AddressOf ChkTodas_CheckedChanged
                chkTodas.ToolTipText = "Sacar sólo las competiciones finalizadas"
                ToolStripCOM.Items.Insert(5, chkTodas)
            Case 101, 106
                Me.Top = frmTAR.Top
                Me.Left = frmTAR.Left
        End Select

        bCajasTexto = False

        ' Only direct children of GroupBox_RES are scanned, so a TextBox inside a nested container
        ' gets no select-contents handlers.
        For Each Busqueda As Object In GroupBox_RES.Controls
            If TypeOf Busqueda Is TextBox Then
                AddHandler CType(Busqueda, TextBox).GotFocus, AddressOf Resultados_Seleccionar_Contenido_Caja_de_Textos
                AddHandler CType(Busqueda, TextBox).Click, AddressOf Resultados_Seleccionar_Contenido_Caja_de_Textos
            End If
        Next

        ' Every grid shares one height that fills the form below the tool strip, e.g. 600 - 25 -
        ' 35 = 540.
        dgvTrans.Height = Me.Height - ToolStripCOM.Height - 35

        dgvCom.Height = dgvTrans.Height

        dgvDep.Height = dgvTrans.Height

        dgvCom.BringToFront()
        dgvDep.BringToFront()
        dgvTrans.BringToFront()
        GroupBox_ESTADO_OPC.Top = GroupBox_ESTADO_CB.Top
        GroupBox_ESTADO_CB.Visible = False
        GroupBox_ESTADO_OPC.Visible = False

        ' Clears any result left from a previous use of the form, so nothing stale is saved by
        ' mistake.
        estr_resultado.bRES = False
        estr_resultado.iResLoc = ""
        estr_resultado.iResVis = ""
        estr_resultado.idEstado = -1
        estr_resultado.nbEstado = ""

        opcEstado_FIN.Checked = False
        opcEstado_SUS.Checked = False
        opcEstado_APL.Checked = False

        txt_idCal.Visible = False
        txt_idDeporte.Visible = False
        txt_idTipoCompe.Visible = False
        txt_idPrueba.Visible = False
        txt_idCompeUnico.Visible = False

        Cargar_Deportes_DataGrid(Me.dgvDep, "", False)
        Sacar_Maquinas_Transmisor(dgvTrans)

        ' With VB string comparison an empty Unidad_OnLine also equals Nothing, so "" takes the
        ' Else branch as if no unit were set.
        If Unidad_OnLine <> Nothing Then '---  El puesto al que estoy llamando ya es On-Line ( Lo que he llamando es el transmisor )
            For j As Int16 = 0 To dgvTrans.RowCount - 1
                If UCase(dgvTrans("Maquina", j).Value) = UCase(Maquina_Transmisor) Then
                    ' When the chosen machine's transmitter is the local "C:" drive of a different
                    ' computer, the loop ends before assigning anything, so Unidad_OnLine keeps
                    ' its earlier value.
                    If ((UCase(dgvTrans("nbTransmisor", j).Value) = "C:") And (Trim(dgvTrans("Maquina", j).Value) <> UCase(Maquina))) Then

                        MsgBox("La máquina " & Maquina_Transmisor & " NO Puede ser elegida como transmisor en esta máquina. Elige otra",
                               MsgBoxStyle.Critical, "Atención")
                        Exit For

                    End If
                    txtMaquinaTrans.Text = dgvTrans("Maquina", j).Value
                    Unidad_OnLine = dgvTrans("nbTransmisor", j).Value
                    Exit For
                End If
            Next

            If InStr(UCase(Unidad_OnLine), "REMOTO") > 0 Or DirectorioOnline = "REMOTO" Then
                DirectorioOnline = "REMOTO"
                ' In remote mode the unit becomes a two-digit-or-less number from the clock, e.g.
                ' millisecond 437 gives "37".
                Unidad_OnLine = Trim((My.Computer.Clock.LocalTime.Millisecond) Mod 100)
            Else
                DirectorioOnline = "\Drasara\Online\"
                sMaquina = My.Computer.Name
                ' A unit that names this computer is replaced by the local drive "c:".
                If InStr(UCase(Unidad_OnLine), UCase(sMaquina)) > 0 Then
                    Unidad_OnLine = "c:"
                End If
            End If
        Else '--- Entro en el puesto solo y debo de ver si soy transmisor
            Select Case Nivel_Usuario
                Case 99 'Programador
                    ' Only user level 99 searches for its own machine here; at other levels
                    ' Unidad_OnLine stays unset before the test below.
                    For j As Int16 = 0 To dgvTrans.RowCount - 1
                        If UCase(dgvTrans("Maquina", j).Value) = UCase(Maquina) Then
                            txtMaquinaTrans.Text = dgvTrans("Maquina", j).Value
                            Unidad_OnLine = dgvTrans("nbTransmisor", j).Value
                            Exit For
                        End If
                    Next
            End Select

            If InStr(UCase(Unidad_OnLine), "REMOTO") > 0 Then '--- NO soy el transmisor
                DirectorioOnline = "REMOTO"
                Unidad_OnLine = Trim((My.Computer.Clock.LocalTime.Millisecond) Mod 100)
            Else '--- SI soy el transmisor
                DirectorioOnline = "\Drasara\Online\"
                sMaquina = My.Computer.Name
                If InStr(UCase(Unidad_OnLine), UCase(sMaquina)) > 0 Then
                    Unidad_OnLine = "c:"
                End If
            End If
        End If

        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_Mysql
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = varibles_Publices.Unidad_Servidor
        ' A server unit of "C:" means the server is this machine, so the status bar shows "Local".
        If UCase(Unidad_Servidor) = "C:" Then StatusStripCAL.Items(3).Text = "Local"

        cbAbandono.Items.Clear()
        ' Index 0 is a placeholder with id 0; ids 1 to 4 are the real abandonment kinds.
        cbAbandono.Items.Add(New addLista("[Tipo abandono]", 0, 0))
        cbAbandono.Items.Add(New addLista("Abandono", 1, 0))
        cbAbandono.Items.Add(New addLista("No presentado", 2, 0))
        cbAbandono.Items.Add(New addLista("Descalificado", 3, 0))
        cbAbandono.Items.Add(New addLista("K.O.", 4, 0))
        cbAbandono.SelectedIndex = 0

        Select Case iProcedencia
            Case 102, 105
                GroupBox_ESTADO_CB.Visible = True
            Case 101, 106
                GroupBox_ESTADO_OPC.Visible = True

                ' Needs iRowTarea to point to a valid row of frmTAR.dgvPar; it may close this form
                ' during load.
                Inicializar_Formulario_Tareas()

        End Select

        ' Makes dgvPru end at the same bottom edge as dgvPar, e.g. dgvPar top 100 height 400 and
        ' dgvPru top 150 give 350.
        dgvPru.Height = dgvPar.Height - (dgvPru.Top - dgvPar.Top)
        dgvPru.Visible = False

        Ver_Maquinas_Arranque_de_Programas()

    End Sub

    ''' <summary>
    ''' Reads one calendar row of frmTAR.dgvPar into the form and the shared competition variables,
    ''' then selects the matching match row in dgvPar.
    ''' </summary>
    Sub Inicializar_Formulario_Tareas()

        txt_nbDeporte.Text = Trim(frmTAR.dgvPar("nbDeporte", iRowTarea).Value)
        txt_idCompe.Text = Trim(frmTAR.dgvPar("idCompe", iRowTarea).Value)
        txt_nbCompe.Text = Trim(frmTAR.dgvPar("nbCompe", iRowTarea).Value)
        txt_idCompeUnico.Text = Trim(frmTAR.dgvPar("idCompeUnico", iRowTarea).Value)
        txt_idCal.Text = Trim(frmTAR.dgvPar("idCal", iRowTarea).Value)
        txt_idDeporte.Text = Trim(frmTAR.dgvPar("idDeporte", iRowTarea).Value)
        txt_idTipoCompe.Text = Trim(frmTAR.dgvPar("idTipoCompe", iRowTarea).Value)

        ' CInt and CShort throw if the cells hold non-numeric text.
        iCompe_ACTIVA = CInt(txt_idCompe.Text)
        iTipoCompe = CShort(txt_idTipoCompe.Text)
        iTipoEquipos = Trim(frmTAR.dgvPar("idTipoEquipo", iRowTarea).Value)
        iCompe_UNICO = Trim(frmTAR.dgvPar("idCompeUnico", iRowTarea).Value)
        iJornadasCompe = Trim(frmTAR.dgvPar("NJornadas", iRowTarea).Value)
        iDivisionCompe = Trim(frmTAR.dgvPar("Division", iRowTarea).Value)
        iTipoGestion = Trim(frmTAR.dgvPar("opcAgencia", iRowTarea).Value)

        sFecIniCompe = Trim(frmTAR.dgvPar("FechaInicio", iRowTarea).Value)
        sFecFinCompe = Trim(frmTAR.dgvPar("FechaFin", iRowTarea).Value)
        idDeporte = Trim(frmTAR.dgvPar("idDeporte", iRowTarea).Value)

        Dim iJorCal As Int16 = frmTAR.dgvPar("Jornada", iRowTarea).Value
        Dim iFasCal As Int16 = frmTAR.dgvPar("codFase", iRowTarea).Value
        Dim sNbJornada As String = Trim(frmTAR.dgvPar("FechaNBA", iRowTarea).Value)
        sFecPrueba = Trim(frmTAR.dgvPar("FechaEvento", iRowTarea).Value) ' Fecha de la prueba

        ' The toolbar and jornada/fase box are locked because the competition is fixed by the task
        ' row.
        ToolStripCOM.Enabled = False
        GroupBox_JOR_FAS.Enabled = False

        Select Case iTipoCompe
            ' Types 7 and 8 are handled by another modal form, after which this form closes
            ' without loading matches.
            Case 7
                frmCLF = New frmResultados_CLF() : frmCLF.ShowDialog() : frmCLF.Dispose() : frmCLF = Nothing
                Me.Close() : Exit Sub
            Case 8
                frmWEB_MDI = New frmWEB() : frmWEB_MDI.ShowDialog() : frmWEB_MDI.Dispose() : frmWEB_MDI = Nothing
                Me.Close() : Exit Sub
        End Select

        bBuscar = False '--- No buscar partidos en la tabla
        Inicializar_Controles(frmTAR.dgvPar, iRowTarea)
        Asignar_Combos_Jornadas_Fases_Grupos(txt_idTipoCompe.Text, iJorCal, iFasCal, "", sNbJornada)
        ' The flag is restored just before Sacar_Datos_Partido, so the match load runs once after
        ' the combos already hold their final jornada and fase.
        bBuscar = True '--- Buscar partidos en la tabla
        Sacar_Datos_Partido()
        For i As Int16 = 0 To dgvPar.RowCount - 1
            ' Selects the first row whose idCal matches the task's calendar id; if none matches,
            ' no row is selected.
            If dgvPar("idCal", i).Value = txt_idCal.Text Then
                dgvPar.Rows(i).Selected = True
                Exit For
            End If
        Next

    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        ' On failed validation nothing is saved and the fields keep their contents so the user can
        ' correct them.
        If Chequear_Datos_Entrada() = False Then Exit Sub

        Select Case iTipoCompe
            Case 7
                Select Case txt_idPrueba.Text
                    ' Under type 7 a prueba id of "0" means the entry is stored as a match rather
                    ' than a test.
                    Case "0"
                        Grabar_Datos_Partido()
                    Case Else
                        Grabar_Datos_Prueba()
                End Select
            Case Else
                Grabar_Datos_Partido()
        End Select

        ' Fields are cleared only after a save path has run.
        Limpiar_Campos_Resultados()

    End Sub

End Class
