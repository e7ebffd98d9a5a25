' Runs the MDI parent window of the calendar module: it loads the competitions of the current
' sport into dgvCompe, switches which child form is visible, and enables or disables toolbar and
' utility buttons. Control runs from Inicializar_Carga_Formulario, through a competition pick in
' dgvCompe (or an automatic pick when there is one row), to Iniciar_Competicion and
' Cargar_Datos_Formularios. Those copy the chosen row into Variables_Globales, where the child
' forms and the update routines read it. Picking a sport in dgvDep rewrites CodigoDeporte and runs
' the whole start-up again. Actualizar_Nombres and the Actualizar_Estadios routines rewrite team
' names and stadium ids in the Calendario table over ODBC.
Partial Public Class frmCalendario
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the window in its "no competition selected" state for the current CodigoDeporte.
    ''' Cambiar_Deporte calls it again after a sport change. It reloads the competition list and
    ''' resets every menu and utility button from the sport code. If the list has exactly one
    ''' competition, it then picks that one on its own.
    ''' </summary>
    Public Sub Inicializar_Carga_Formulario()
        '****************************************************************************************************************
        'INICIALIZAR VARIABLES
        '****************************************************************************************************************
        txtIdCompe.Text = ""
        txtCompe.Text = ""

        '****************************************************************************************************************
        'Cargamos los estados del calendario. 1 - POR JUGAR,    2 - JUGADO   3 - APLAZADO    4 -SUSPENDIDO   
        'NOTA:  Los corremos uno a dereccha porque no contemplamos el idEstado "0" solo 1,2,3 y 4, si no el valor 0 desplegaba la primera opcion del comboBox
        'y se grababa de no querelo y sin saberlo, realmente el idEstado cero ni se contempla
        Modulos.Cargar_Estados_Array()
        '****************************************************************************************************************
        'Reorganizamos Formularios
        '****************************************************************************************************************
        Reorganizar_Formularios(Variables_Globales.frmCal_CALEND, Variables_Globales.frmCal_CALEND.Name)
        '****************************************************************************************************************
        'Cargamos Competiciones en el formualario VG
        '****************************************************************************************************************
        Modulos_sql_Competiciones.Cargar_Competiciones_DataGrid(dgvCompe, Variables_Globales.CodigoDeporte, 0, "")
        Variables_Globales.iProcedencia = 1
        '****************************************************************************************************************
        'Recorremos los botones (items) del menu  
        'VOLIBOL HOMBRES ["9"]   MUJERES ["10"]    PLAYA ["11"]    PLAYAB ["111"]    H_GRUPOSIMPLE ["109"]  H_GUPOSIMPLE_BASE ["211"]
        '****************************************************************************************************************
        Select Case Variables_Globales.CodigoDeporte
            Case 9, 10, 11, 109, 111, 211
                'Recorremos el menu  
                For i = 0 To ToolStripCAL.Items.Count - 1
                    Dim nomboton As String = ToolStripCAL.Items(i).Name

                    Select Case nomboton
                        Case "menuFrmCALEND"

                        Case "menuFrmBUSCAR"

                        Case "menuFrmCUADRO"

                    End Select

                Next
        End Select
        ' The four main menus stay disabled until a competition is loaded.
        ' Cargar_Datos_Formularios turns them back on only after the date check for competition
        ' type 4 passes, so a failed check leaves them off.
        menuFrmCALEND.Enabled = False
        menuFrmBUSCAR.Enabled = False
        menuFrmCUADRO.Enabled = False
        menuFrmUTILID.Enabled = False

        Select Case Variables_Globales.CodigoDeporte
            'FUTBOL ["12"]   FUTSALA [“19”]  FUTBOL_FEM ["21"]  BALONM ["33"]    BEISBOL ["72"], RUGBY ["112"], 
            Case 12, 19, 21, 33, 72, 112

                'BALONCESTO ["119"]    BALONCESTO2 ["121"]     H_GRUPOSIMPLE_LIGAINTERNA ["133"]
            Case 119, 121, 133

                'TENIS Y PADEL MASC ["172"]   TENIS S ["212"]
            Case 172, 212

            Case 219
            Case Else
        End Select
        '****************************************************************************************************************
        'BOTÓN COMPROBAR CUADROS DE TENIS
        'CUADROS TENIS HOMBRE ["172"]     CUADROS TENIS FEM ["212"]     CUADROS DE PADEL ["272"]
        'FÚTBOL PLAYA ["19"] - FÚTBOL PLAYA_B ["119"]  - FÚTBOL PLAYA_C ["219"]
        'BEISBOL ["72"] - BEISBOL_FEM ["272"]
        '****************************************************************************************************************
        Util_ComprobarCuadroTenis.Enabled = False
        'Habilitamos el botón ToolStripCAL
        Select Case Variables_Globales.CodigoDeporte
            Case 12, 19, 21, 33, 72, 112, 119, 121, 133, 172, 212, 219, 272
                Util_ComprobarCuadroTenis.Enabled = True
        End Select
        '****************************************************************************************************************
        'BOTÓN ACTUALIZAR NOMBRES
        '****************************************************************************************************************
        Util_ActualizarNombres.Enabled = True
        Select Case Variables_Globales.CodigoDeporte
                'VOLIBOL HOMBRES ["9"]   MUJERES ["10"]    PLAYA ["11"]   VOLIBOL_PLAYA_VETERANOS ["111"]    H_GRUPOSIMPLE_VETERANOS [“211”]
            Case 9, 10, 11, 111, 211
                Util_ActualizarNombres.Enabled = False
        End Select
        '****************************************************************************************************************
        'BOTÓN JORNADAS EN VUELTA
        '****************************************************************************************************************
        Util_JornadaVuelta.Enabled = True
        Select Case Variables_Globales.CodigoDeporte
                'VOLIBOL HOMBRES ["9"]   MUJERES ["10"]    PLAYA ["11"]    FUTBOL ["12"]  FUTSALA [“19”]  FUTBOL_FEM ["21"]  BALONM ["33"]    BEISBOL ["72"]  
                'VOLIBOL_PLAYA ["111"]     RUGBY ["112"]   BALONCESTO ["119"]   BALONCESTO2 ["121"]     H_GRUPOSIMPLE_LIGAINTERNA ["133"]   TENIS MASC ["172"]  
                'H_GUPOSIMPLE_BASE ["211"]  TENIS S ["212"]   FUTBOL_PLAYAB ["219"]     CUADROS DE PADEL ["272"]
            Case 9, 10, 11, 12, 19, 21, 33, 72, 111, 112, 119, 121, 133, 172, 211, 212, 219, 272
                Util_JornadaVuelta.Enabled = False
        End Select
        'JORNADAS EN VUELTA SOLO PARA COMPETICIONES TIPO LIGA - INDIVIDUAL
        Util_CambiarJornada.Enabled = True
        Select Case Variables_Globales.CodigoDeporte
                'VOLIBOL PLAYA ["11"]     FUTBOL ["12"]  FUTSALA [“19”]  FUTBOL_FEM ["21"]  BALONM ["33"]    BEISBOL ["72"]  
                'VOLIBOL_PLAYA ["111"]   RUGBY ["112"]   BALONCESTO ["119"]   BALONCESTO2 ["121"]     H_GRUPOSIMPLE_LIGAINTERNA ["133"] JUDO [“172"]    H_GUPOSIMPLE_BASE ["212"]   FUTBOL_PLAYAB ["219"]   PDAL ["272"]
            Case 11, 12, 19, 21, 33, 72, 111, 112, 119, 121, 133, 172, 212, 219, 272
                Util_CambiarJornada.Enabled = False
        End Select
        '****************************************************************************************************************
        'BOTÓN GENERAR_CAMBIAR FECHAS
        '****************************************************************************************************************
        Util_CambiarFechas.Enabled = True
        Select Case Variables_Globales.CodigoDeporte
                'VOLIBOL HOMBRES ["9"]   MUJERES ["10"]    PLAYA ["11"]   VOLIBOL_PLAYA_VETERANOS ["111"]    H_GRUPOSIMPLE_VETERANOS [“211”]
            Case 9, 10, 11, 111, 211
                Util_CambiarFechas.Enabled = False
        End Select
        '****************************************************************************************************************
        'BOTÓN DUPLICAR DE CALENDARIO PARA MISMA COMPETICIÓN LIGA RONDA
        '****************************************************************************************************************
        Util_DuplicarCalendario.Enabled = False
        Select Case Variables_Globales.CodigoDeporte
            'MUJERES ["10"]    PLAYA ["11"]   VOLIBOL_PLAYA_VETERANOS ["111"]    H_GRUPOSIMPLE_VETERANOS [“211”]
            Case 10, 11, 111, 211

                Util_DuplicarCalendario.Enabled = True

        End Select
        '****************************************************************************************************************
        'BOTÓN COPIAR FECHAS (CALENDARIO) DE UN CALENDARIO A OTRO
        '****************************************************************************************************************
        Util_CopiarFechasDeUnCalendarioAOtro.Enabled = True
        Select Case Variables_Globales.CodigoDeporte
                'VOLIBOL HOMBRES ["9"]   PLAYA ["11"]     FUTBOL ["12"]  FUTSALA [“19”]  FUTBOL_FEM ["21"]  BALONM ["33"]    BEISBOL ["72"]  
                'VOLIBOL_PLAYA ["111"]     RUGBY ["112"]   BALONCESTO ["119"]   BALONCESTO2 ["121"]     H_GRUPOSIMPLE_LIGAINTERNA ["133"] JUDO ["172"]    H_GUPOSIMPLE_BASE ["212"]   FUTBOL_PLAYAB ["219"]   PDAL ["272"]
            Case 9, 11, 12, 19, 21, 33, 72, 111, 112, 119, 121, 133, 172, 212, 219, 272
                Util_CopiarFechasDeUnCalendarioAOtro.Enabled = False
        End Select

        Select Case Variables_Globales.Nivel_Usuario
            Case 99
            Case Else
                'NO ESTA HABILITADO NADA PARA ESTE USUARIO
        End Select
        '****************************************************************************************************************
        'Visualizamos dgvCompe y cargamos los datos en los formularios
        'Añadir que cuando sólo tenga una competición cargarla directamente.
        '****************************************************************************************************************
        dgvCompe.Visible = True
        ' With exactly one competition, row 0 is selected and loaded directly, and the grid is
        ' hidden. With zero rows the grid stays visible and empty, and nothing is loaded. With two
        ' or more, the user must click a row, which goes through dgvCompe_CellClick.
        If dgvCompe.RowCount = 1 Then
            Variables_Globales.iRowCompe = 0
            dgvCompe.Visible = False
            Iniciar_Competicion()
        End If

    End Sub


    Private Sub menuFrmCALEND1_Click(sender As Object, e As EventArgs)
        Reorganizar_Formularios(Variables_Globales.frmCal_CALEND, Variables_Globales.frmCal_CALEND.Name)
    End Sub

    ''' <summary>
    ''' Shows one MDI child and hides every other one. The match is by the Name property, so each
    ''' child form must have a distinct name. The visible child is pinned at the top-left of the
    ''' client area, and the competition grid is hidden so it does not cover the form.
    ''' </summary>
    Public Sub Reorganizar_Formularios(Formulario As Form, sNombreForm As String)
        'RECORRERMOS LOS FORMS HIJOS Y VISIBILIZAMOS EL HIJO ACTIVO
        For iform = 0 To MdiChildren.Length - 1
            ' Compares names rather than references, so a different instance with the same Name
            ' would also be made visible.
            If MdiChildren(iform).Name = Formulario.Name Then
                MdiChildren(iform).Visible = True
            Else
                MdiChildren(iform).Visible = False
            End If
        Next
        'Cargamos el formulario que toca
        Formulario.Top = 0
        Formulario.Left = 0
        dgvCompe.Visible = False
    End Sub

    '**************************************************************************************************************
    'DataGripCompeticiones
    '**************************************************************************************************************
    Private Sub menuCbCompe_Click(sender As Object, e As EventArgs) Handles menuCbCompe.Click
        'Ocultamos el dgv de deportes
        dgvDep.Visible = False
        ' Simple toggle of the competition grid. The sports grid was hidden just above, so at most
        ' one of the two selection grids shows at a time.
        If dgvCompe.Visible Then
            dgvCompe.Visible = False
        Else
            dgvCompe.Visible = True
        End If
    End Sub
    Private Sub dgvCompe_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCompe.CellClick
        ' RowIndex is -1 when the column header is clicked. Iniciar_Competicion checks for a value
        ' of zero or more before it loads anything, so header clicks only flash the wait cursor.
        Variables_Globales.iRowCompe = e.RowIndex
        Iniciar_Competicion()
    End Sub
    Private Sub dgvCompe_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCompe.CellContentClick

    End Sub

    ''' <summary>
    ''' Shared entry point for a manual row click and for the single-row auto-select. It depends on
    ''' Variables_Globales.iRowCompe having been set to the chosen row beforehand, and it wraps the
    ''' load in a wait cursor.
    ''' </summary>
    Public Sub Iniciar_Competicion()
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO WAIT
        '****************************************************************************************************************
        Me.Cursor = Cursors.WaitCursor
        ' Guards against the -1 header index from dgvCompe_CellClick. Indexing the grid with it
        ' inside Cargar_Datos_Formularios would fail.
        If Variables_Globales.iRowCompe >= 0 Then

            '****************************************************************************************************************
            'OCULTAMOS DE FORMA PROVISIONAL EL DGV DE COMPETICIONES
            '****************************************************************************************************************
            dgvCompe.Visible = False
            '****************************************************************************************************************
            'CARGAMOS LOS DATOS DE LA COMPETICIÓN
            '****************************************************************************************************************
            Cargar_Datos_Formularios()

        End If
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO DE CURSOR
        '****************************************************************************************************************
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the competition at row iRowCompe of dgvCompe into the global "active competition"
    ''' fields that the child forms and update routines read. It then checks the dates, initializes
    ''' the child forms and sets the buttons from the competition type. The order matters: the
    ''' globals must be filled before the child forms are initialized, because those forms work on
    ''' the active competition.
    ''' </summary>
    Public Sub Cargar_Datos_Formularios()
        '********************************************************************************************************************************************************
        'VOLCAMOS 
        '********************************************************************************************************************************************************
        Variables_Globales.sCompe_ACTIVA = String.Format("{0:00000}", dgvCompe.Item("idCompe", Variables_Globales.iRowCompe).Value)

        txtIdCompe.Text = dgvCompe.Item("idCompe", Variables_Globales.iRowCompe).Value
        txtCompe.Text = dgvCompe.Item("nbCompe", Variables_Globales.iRowCompe).Value
        Variables_Globales.iCompe_ACTIVA = dgvCompe.Item("idCompe", Variables_Globales.iRowCompe).Value
        Variables_Globales.sDescri_ACTIVA = dgvCompe.Item("nbCompe", Variables_Globales.iRowCompe).Value
        Variables_Globales.iCompeUnico_ACTIVA = dgvCompe.Item("idCompeUnico", Variables_Globales.iRowCompe).Value
        ' idTipoCompe drives every type-based branch below. Type 4 both requires stored dates and
        ' flips several utility buttons.
        Variables_Globales.iTipoCompe = dgvCompe.Item("idTipoCompe", Variables_Globales.iRowCompe).Value
        Variables_Globales.iTipoEquipos = dgvCompe.Item("idTipoEquipo", Variables_Globales.iRowCompe).Value
        Variables_Globales.iJornadasCompe = dgvCompe.Item("NJornadas", Variables_Globales.iRowCompe).Value
        Variables_Globales.iDivisionCompe = dgvCompe.Item("Division", Variables_Globales.iRowCompe).Value
        Variables_Globales.iTipoGestion = dgvCompe.Item("opcAgencia", Variables_Globales.iRowCompe).Value

        '********************************************************************************************************************************************************
        'ESTÁ COMPETICIÓN NO TIENE FECHAS CONFIGURADAS. DEBEMOS CONFIGURALAS
        '********************************************************************************************************************************************************
        Select Case Variables_Globales.iTipoCompe
            ' Type 4 competitions must already have both dates. If either is blank, the load stops
            ' here, before the child forms are initialized and before the menus are re-enabled.
            Case 4
                ' Or evaluates both sides, so both date cells are read even when the first one is
                ' blank. Both columns must exist in the grid.
                If Trim(dgvCompe.Item("FechaInicio", Variables_Globales.iRowCompe).Value) = "" Or
                        Trim(dgvCompe.Item("FechaFin", Variables_Globales.iRowCompe).Value) = "" Then
                    MsgBox("LA COMPETICIÓN DEBE DE TENER FECHA DE INICIO Y FIN", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
            Case Else
                ' For every other type, blank dates are filled in the grid cell itself with fixed
                ' yyyyMMdd bounds. A later read of the row then sees a full range instead of an
                ' empty string. Only the grid is changed here; nothing is written to the database
                ' in this method.
                If Trim(dgvCompe.Item("FechaInicio", Variables_Globales.iRowCompe).Value) = "" Then
                    dgvCompe.Item("FechaInicio", Variables_Globales.iRowCompe).Value = "20100101"
                End If
                If Trim(dgvCompe.Item("FechaFin", Variables_Globales.iRowCompe).Value) = "" Then
                    dgvCompe.Item("FechaFin", Variables_Globales.iRowCompe).Value = "20991231"
                End If
        End Select


        '********************************************************************************************************************************************************
        'New - VOLCAMOS LOS DATOS DEL DGC AL FORMULARIO  BUSCAR
        '********************************************************************************************************************************************************
        Variables_Globales.frmCal_CALEND.Inicializar_Carga_Formulario()

        '"09"     VOLIBOL HOMBRES
        '"10"     VOLIBOL MUJERES
        '"11 "    VOLIBOL PLAYA
        '"109"    VOLIBOL VETERANOS
        '"111"    VOLIBOL PLAYA VETERANOS
        '"211"    H_GRUPOSIMPLE_VETERANOS
        Select Case Variables_Globales.CodigoDeporte
            ' For this group of sport codes the search form is not initialized. Its menu is
            ' disabled below for the same codes, so the form cannot be reached without
            ' initialization.
            Case 9, 10, 11, 109, 111, 211
            Case Else
                ' Initialized now so the search form already holds the new competition when the
                ' user opens it. menuFrmBUSCAR_Click only shows it and does not initialize it.
                OE_CALENDARIOS.frmCalendario_BUSCAR.Inicializar_Carga_Formulario()
        End Select

        '    '****************************************************************************************************************
        '    ' HABILITAMOS EL MENU DEL TOOLSTRIP PARA LOS USUARIOS DE LA COMPETICIÓN
        '    '****************************************************************************************************************

        menuFrmCALEND.Enabled = True
        ' All four menus are enabled first, and then the sport-code list below turns three of them
        ' off again. menuFrmUTILID stays enabled for every sport.
        menuFrmBUSCAR.Enabled = True
        menuFrmCUADRO.Enabled = True
        menuFrmUTILID.Enabled = True
        '"09"     VOLIBOL HOMBRES
        '"10"     VOLIBOL MUJERES
        '"11 "    VOLIBOL PLAYA
        '"109"    VOLIBOL VETERANOS
        '"111"    VOLIBOL PLAYA VETERANOS
        '"211"    H_GRUPOSIMPLE_VETERANOS
        Select Case Variables_Globales.CodigoDeporte
            ' Same sport-code list as the search-form skip above, so the calendar, search and draw
            ' menus stay unavailable for those sports even after a competition is loaded.
            Case 9, 10, 11, 109, 111, 211
                menuFrmCALEND.Enabled = False
                menuFrmBUSCAR.Enabled = False
                menuFrmCUADRO.Enabled = False
        End Select

        '    '****************************************************************************************************************
        '    ' BOTON CAMBIAR FECHAS - METO CONDICION SOLO SI NO TIENE FECHAS NO PUEDO CONFIGURAR
        '    '****************************************************************************************************************

        Util_CambiarFechas.Enabled = True
        ' These two and the buttons below are set again on each competition load, which replaces
        ' the per-sport values from Inicializar_Carga_Formulario.
        Util_CambiarJornada.Enabled = True
        ' Only type 4 turns off the date and round-change tools. For example, a type 1 competition
        ' of sport code 9 gets Util_CambiarFechas enabled here, although start-up had disabled it
        ' for that sport.
        Select Case Variables_Globales.iTipoCompe
            Case 4 'CALENDARIO  EUROPEO ENTRE NACIONES COMPETICIÓN
                Util_CambiarFechas.Enabled = False
                Util_CambiarJornada.Enabled = False
        End Select

        '    '****************************************************************************************************************
        '    ' BOTON JORNADAS EN VUELTA
        '    '****************************************************************************************************************
        Util_JornadaVuelta.Enabled = True
        ' Type 4 disables this button, and every other type enables it. This undoes the
        ' sport-based disabling done at start-up.
        Select Case Variables_Globales.iTipoCompe
            Case 4 'CALENDARIO  EUROPEO O COMPETICIONES INTERNACIONALES
                Util_JornadaVuelta.Enabled = False
        End Select
        '    '****************************************************************************************************************
        '    ' BOTON ACTUALIZAR NOMBRES
        '    '****************************************************************************************************************
        Util_ActualizarNombres.Enabled = True
        ' Type 11 is the only type that disables the name-update button. Every other type leaves
        ' it enabled, whatever the sport code.
        Select Case Variables_Globales.iTipoCompe
            Case 11 'CALENDARIO  CTDAD POR EQUIPOS
                Util_ActualizarNombres.Enabled = False
        End Select

        '    '****************************************************************************************************************
        '    ' PERMITE RECUADRAR SIN TENER QUE CARGAR LOS FORMULARIOS
        '    '****************************************************************************************************************
        If Variables_Globales.frmCal_CALEND.Visible = False Then Reorganizar_Formularios(Variables_Globales.frmCal_CALEND, Variables_Globales.frmCal_CALEND.Name)

        '    '****************************************************************************************************************
        '    '****************************************************************************************************************
        '    ' BOTON RENUMERAR_JORNADA   Y     BOTON CALCULAR FECHAS SEGUN EL CALENDARIO
        '    '   SOLO DISPONIBLES PARA COMPETICIONES TIPO NBA
        '    '****************************************************************************************************************
        Util_RenumerarJornadas.Enabled = False
        ' These two start disabled and are enabled only for type 4, the reverse of the date and
        ' round buttons above. So for a given competition the two groups never both show as
        ' enabled.
        Util_CalcularFechaNBA.Enabled = False
        ' For example, a type 4 competition ends up with Util_CambiarFechas, Util_CambiarJornada
        ' and Util_JornadaVuelta off, and Util_RenumerarJornadas and Util_CalcularFechaNBA on.
        Select Case Variables_Globales.iTipoCompe
            Case 4
                Util_RenumerarJornadas.Enabled = True
                Util_CalcularFechaNBA.Enabled = True
        End Select
        '    '****************************************************************************************************************
        '    '****************************************************************************************************************
        '    'BOTON DUPLICAR CALENDARIO SEGUN mODELO
        '    '****************************************************************************************************************
        Util_CrearCalendarioModelo.Enabled = True

    End Sub

    ''' <summary>
    ''' Copies the current team names from Equipos into the nbLoc and nbVis columns of Calendario
    ''' for the active competition. Outside the listed sport codes it also copies the country into
    ''' PaisLoc and PaisVis. It runs two UPDATEs per team: one for the rows where the team is home
    ''' and one for the rows where it is away.
    ''' </summary>
    Public Sub Actualizar_Nombres()

        '****************************************************************************************************************
        ' Actualizar el nombre del equipo en la tabla de CALENDARIO cuando lo modificamos en el la tabla de EQUIPOS
        '****************************************************************************************************************

        If Variables_Globales.iTipoEquipos = 2 Then
            'PARA COMPETICIONES RFEF
            '*************************
            Variables_Globales.SiNo = MsgBox("SÓLO SE ACTUALIZARÁN LOS NOMBRES DE LOS EQUIPOS." & vbCr & vbCr _
                                             & "¿ DESEA CONTINUAR ?",
                                            MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")
        Else
            'PARA COMPETICICONES DE CLUBES
            '*****************************
            Variables_Globales.SiNo = MsgBox("SE VAN A ACTUALIZAR LOS NOMBRES DE EQUIPOS EN LAS TABLAS DE EQUIPOS, CALENDARIO Y CLASIFICACIÓN" & vbCr & vbCr _
                                             & "¿ DESEA ACTUALIZAR ?",
                                            MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")

        End If


        ' 7 is the value MsgBox returns for No. Because of DefaultButton2, pressing Enter also
        ' picks No and cancels.
        If Variables_Globales.SiNo = 7 Then Exit Sub

        'VISUALIZAMOS EL ICONO WAIT
        Me.Cursor = Cursors.WaitCursor

        Dim tblTmp As DataTable
        Dim sSql As String

        ' Lists the teams registered for the active competition. Because of the LEFT OUTER JOIN, a
        ' season entry with no matching Equipos row still comes back, with null idEquipo and
        ' nbEquipo.
        sSql = "SELECT nbEquipo, EQU.idEquipo, Pais"
        sSql = sSql & " FROM EquiposTemporadas TEM"
        sSql = sSql & " LEFT OUTER JOIN Equipos   EQU  ON TEM.idEquipo = EQU.idEquipo"
        sSql = sSql & " WHERE idCompe = " & Trim(Variables_Globales.iCompe_ACTIVA)
        sSql = sSql & " ORDER BY EQU.nbEquipo"

        tblTmp = New DataTable
        Dim odb_adapter As Odbc.OdbcDataAdapter
        Try
            ' The adapter opens and closes the shared ODBC connection itself if it is not already
            ' open. When the query fails, the error shows and the method returns before any UPDATE
            ' runs.
            odb_adapter = New Odbc.OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql)
            odb_adapter.Fill(tblTmp)
            odb_adapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        For iequipo As Integer = 0 To tblTmp.Rows.Count - 1
            ' Skips season entries with no matching team. Without this check, the WHERE clause
            ' below would be built with an empty id.
            If IsDBNull(tblTmp.Rows(iequipo)("idEquipo")) Then Continue For

            '***********************************************************
            ' ACTUALIZAR EQUIPO LOCAL
            '***********************************************************
            Dim sPaisLoc As String = Nothing

            ' Uses positional ODBC markers. The ODBC provider ignores the names given to
            ' AddWithValue and binds the values in the order they are added, so nbLoc must be
            ' added before PaisLoc.
            sSql = "UPDATE Calendario "
            sSql = sSql & " SET nbLoc = ?"

            Select Case Variables_Globales.CodigoDeporte
                'No en las competiciones Internacionales
                '"09"     VOLIBOL HOMBRES
                '"10"     VOLIBOL MUJERES
                '"11 "    VOLIBOL PLAYA
                '"109"    VOLIBOL VETERANOS
                '"111"    VOLIBOL PLAYA VETERANOS
                '"211"    H_GRUPOSIMPLE_VETERANOS
                Case 9, 10, 11, 109, 111, 211
                Case Else
                    ' The country marker is added to the SQL only in this branch, and sPaisLoc
                    ' stays Nothing otherwise. The check on Nothing below uses that to keep the
                    ' number of bound values equal to the number of markers.
                    sSql = sSql & ", PaisLoc = ?"
                    sPaisLoc = Trim(tblTmp.Rows(iequipo)("Pais").ToString())
            End Select

            ' idCompe and idLoc are put into the SQL text, not bound as parameters, so only the
            ' SET values go through the parameter list.
            sSql = sSql & " WHERE idCompe = " & Trim(Variables_Globales.iCompe_ACTIVA)
            sSql = sSql & "   AND idLoc   = " & Trim(tblTmp.Rows(iequipo)("idEquipo"))
            Try
                Dim odb_comd As Odbc.OdbcCommand = New Odbc.OdbcCommand(sSql, Modulos_Connection_String_odbc.odbcMysql)
                odb_comd.Parameters.AddWithValue("nbLoc", Trim(tblTmp.Rows(iequipo)("nbEquipo")))
                ' Trim turns a null country into an empty string through ToString, so outside the
                ' listed sports sPaisLoc is never Nothing. The parameter is always added there,
                ' matching the extra marker.
                If sPaisLoc IsNot Nothing Then odb_comd.Parameters.AddWithValue("PaisLoc", sPaisLoc)
                Dim contador_transacciones As Integer = odb_comd.ExecuteNonQuery()
                odb_comd = Nothing
            Catch ex As Exception
                MsgBox("ERROR AL MODIFICAR EL NOMBRE DEL EQUIPO LOCAL EN CALENDARIO MYSQL" & vbCr & vbCr _
                       & "Sql:" & sSql & vbCr & vbCr _
           & ex.Message,
           MsgBoxStyle.Critical, "")
                Me.Cursor = Cursors.Default
                ' Stops at the first failed update. The UPDATEs already run for earlier teams stay
                ' applied, because no transaction wraps them.
                Exit Sub
            End Try

            '***********************************************************
            ' ACTUALIZAR EQUIPO VISITANTE
            '***********************************************************
            Dim sPaisVis As String = Nothing

            ' Same build as the home update, with a separate sPaisVis, so the away statement has
            ' its own marker count.
            sSql = "UPDATE Calendario "
            sSql = sSql & " SET nbVis = ?"
            Select Case Variables_Globales.CodigoDeporte
                'No en las competiciones Internacionales
                '"09"     VOLIBOL HOMBRES
                '"10"     VOLIBOL MUJERES
                '"11 "    VOLIBOL PLAYA
                '"109"    VOLIBOL VETERANOS
                '"111"    VOLIBOL PLAYA VETERANOS
                '"211"    H_GRUPOSIMPLE_VETERANOS
                Case 9, 10, 11, 109, 111, 211
                Case Else
                    sSql = sSql & ", PaisVis = ?"
                    sPaisVis = Trim(tblTmp.Rows(iequipo)("Pais").ToString())
            End Select

            ' Matches on idVis, so together with the idLoc update each calendar row has both its
            ' team names rewritten when both teams are found in the season table.
            sSql = sSql & " WHERE idCompe = " & Trim(Variables_Globales.iCompe_ACTIVA)
            sSql = sSql & "   AND idVis   = " & Trim(tblTmp.Rows(iequipo)("idEquipo"))
            Try
                Dim odb_comd As Odbc.OdbcCommand = New Odbc.OdbcCommand(sSql, Modulos_Connection_String_odbc.odbcMysql)
                odb_comd.Parameters.AddWithValue("nbVis", Trim(tblTmp.Rows(iequipo)("nbEquipo")))
                If sPaisVis IsNot Nothing Then odb_comd.Parameters.AddWithValue("PaisVis", sPaisVis)
                Dim contador_transacciones As Integer = odb_comd.ExecuteNonQuery()
                odb_comd = Nothing
            Catch ex As Exception
                MsgBox("ERROR AL MODIFICAR EL NOMBRE DEL EQUIPO VISITANTE EN CALENDARIO MYSQL" & vbCr & vbCr _
                       & "Sql:" & sSql & vbCr & vbCr _
           & ex.Message,
           MsgBoxStyle.Critical, "")
                Me.Cursor = Cursors.Default
                ' Like the home branch, this exits with the earlier teams already updated, and the
                ' home update for this same team already applied.
                Exit Sub
            End Try

        Next

        tblTmp = Nothing
        'VISUALIZAMOS EL ICONO DE CURSOR
        Me.Cursor = Cursors.Default
        ' Shown only when every team went through both updates without error. The early exits
        ' above skip it.
        MsgBox("EL PROCESO HA TERMINADO", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Confirms with the user and then sets the home stadium id in Calendario for the active
    ''' competition's matches, through Actualizar_Estadios_MySQL. National-team competitions
    ''' (iTipoEquipos = 2) are refused before any prompt.
    ''' </summary>
    Public Sub Actualizar_Estadios()
        '****************************************************************************************************************
        ' Actualizar el idEstadio en la tabla de CALENDARIO SÓLO a los partidos propios
        '****************************************************************************************************************

        'SI ES SELECCIONES NACIONALES NO SE ACTUALIZA
        If Variables_Globales.iTipoEquipos = 2 Then
            ' Returns before the confirmation, so no database work runs for this team type.
            MsgBox("LAS SELECCIONES NO TIENEN DEFINIDOS ESTADIOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If


        Variables_Globales.SiNo = MsgBox("SE VAN A ACTUALIZAR LOS NOMBRES DE ESTADIOS CALENDARIO PARA LA COMPETCIÓN ELEGIGA" & vbCr & vbCr _
                       & "¿ DESEA ACTUALIZAR ?",
                       MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")
        ' 7 is MsgBoxResult.No, which is also the default button here.
        If Variables_Globales.SiNo = 7 Then Exit Sub
        'VISUALIZAMOS EL ICONO WAIT
        Me.Cursor = Cursors.WaitCursor

        '********************************************************************************************************
        'EXTRAEMOS LOS ESTADIOS DE LOS LOCALES
        '********************************************************************************************************

        Actualizar_Estadios_MySQL(Variables_Globales.iCompe_ACTIVA)

        'VISUALIZAMOS EL ICONO DE CURSOR
        Me.Cursor = Cursors.Default
        MsgBox("EL PROCESO ACTUALIZAR ESTADIOS HA TERMINADO", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' For each team in the competition that has a stadium, sets Calendario.idEstadio on the
    ''' matches where that team is the home side (idLoc). Away matches keep their value. It reports
    ''' an error in a message box and returns without a result, so Actualizar_Estadios still shows
    ''' its completion message after an error.
    ''' </summary>
    Public Sub Actualizar_Estadios_MySQL(ByVal idCompe As Integer)
        Dim tblTmp As DataTable
        Dim sSql As String

        ' The two LEFT OUTER JOINs give a null idEstadio when the team has no stadium id or the
        ' stadium row is missing. Those rows are skipped in the loop below.
        sSql = "SELECT EST.idEstadio, EQU.idEquipo"
        sSql = sSql & " FROM EquiposTemporadas TEM"
        sSql = sSql & " LEFT OUTER JOIN Equipos   EQU  ON TEM.idEquipo = EQU.idEquipo"
        ' The join to Estadios keeps only stadium ids that exist in that table. A team pointing to
        ' a stadium id with no Estadios row comes back with null and is left unchanged.
        sSql = sSql & " LEFT OUTER JOIN Estadios  EST  ON EST.idEstadio = EQU.idEstadio"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)

        tblTmp = New DataTable
        Dim odb_adapter As Odbc.OdbcDataAdapter
        Try
            odb_adapter = New Odbc.OdbcDataAdapter(sSql, Modulos_Connection_String_odbc.odbcMysql)
            odb_adapter.Fill(tblTmp)
            odb_adapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For iequipo As Integer = 0 To tblTmp.Rows.Count - 1
            ' Teams without a stadium are skipped, so their home matches keep whatever idEstadio
            ' they already had.
            If Not IsDBNull(tblTmp.Rows(iequipo)("idEstadio")) Then

                sSql = "UPDATE Calendario "
                sSql = sSql & " SET idEstadio = ?"

                ' The team filter comes from the query row, but the competition filter reads
                ' Variables_Globales.iCompe_ACTIVA, not the idCompe argument. The one caller shown
                ' passes that same global.
                sSql = sSql & " WHERE idLoc = " & Trim(tblTmp.Rows(iequipo)("idEquipo")) & " AND idCompe = " & Trim(Variables_Globales.iCompe_ACTIVA)
                Try
                    Dim odb_comd As Odbc.OdbcCommand = New Odbc.OdbcCommand(sSql, Modulos_Connection_String_odbc.odbcMysql)
                    ' Only the stadium id goes through a positional marker. Trim turns it into a
                    ' string, and the ODBC layer passes it as a string value.
                    odb_comd.Parameters.AddWithValue("idEstadio", Trim(tblTmp.Rows(iequipo)("idEstadio")))
                    Dim contador_transacciones As Integer = odb_comd.ExecuteNonQuery()
                    odb_comd = Nothing
                Catch ex As Exception
                    MsgBox("ERROR AL MODIFICAR EL NOMBRE DEL ESTADIO EN CALENDARIO MYSQL" & vbCr & vbCr _
                       & "Sql:" & sSql & vbCr & vbCr _
           & ex.Message,
           MsgBoxStyle.Critical, "")
                    ' Returns at the first failed update. Teams handled earlier keep their new
                    ' stadium, and the rest are left as they were.
                    Exit Sub
                End Try
            End If
        Next

        tblTmp = Nothing


    End Sub
    ''' <summary>
    ''' Rewrites idEstadio for every Calendario row of the active competition with one statement,
    ''' with no per-team lookup. This differs from Actualizar_Estadios_MySQL, which only touches
    ''' home matches of teams that have a stadium.
    ''' </summary>
    Public Sub Actualizar_Estadios_Tenis()
        '****************************************************************************************************************
        ' Actualizar el idEstadio en la tabla de CALENDARIO SÓLO a los partidos propios
        ' Sólo para tenis
        '****************************************************************************************************************

        Dim iA As Integer

        Variables_Globales.SiNo = MsgBox("SE VAN A ACTUALIZAR LOS NOMBRES DE ESTADIOS EN CALENDARIO" & vbCr & vbCr _
                       & "¿ DESEA CONTINUAR ?",
                       MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")

        ' The empty Yes branch means a No answer (7) simply falls through to the end without doing
        ' anything.
        If Variables_Globales.SiNo = 7 Then
        Else
            'VISUALIZAMOS EL ICONO WAIT
            Me.Cursor = Cursors.WaitCursor

            Dim sSql As String

            ' The value goes into the SQL text rather than through a parameter. The WHERE clause
            ' limits the change to the active competition only, so all of that competition's rows
            ' get the same value.
            sSql = "UPDATE Calendario "
            sSql = sSql & " SET idEstadio = " & Trim(iA)
            sSql = sSql & " WHERE idCompe = " & Trim(Variables_Globales.iCompe_ACTIVA)
            Try
                Dim odb_comd As Odbc.OdbcCommand = New Odbc.OdbcCommand(sSql, Modulos_Connection_String_odbc.odbcMysql)
                Dim contador_transacciones As Integer = odb_comd.ExecuteNonQuery()
                odb_comd = Nothing
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

            'VISUALIZAMOS EL ICONO DE CURSOR
            Me.Cursor = Cursors.Default
            MsgBox("EL PROCESO HA TERMINADO", MsgBoxStyle.Information, "")
        End If

    End Sub

    ''' <summary>
    ''' The draw form is initialized on each menu click before it is shown, so it reloads for the
    ''' competition that is active at that moment.
    ''' </summary>
    Private Sub menuFrmCUADRO_Click(sender As Object, e As EventArgs) Handles menuFrmCUADRO.Click
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO WAIT
        '****************************************************************************************************************
        Me.Cursor = Cursors.WaitCursor
        OE_CALENDARIOS.frmCalendario_CUADRO.Inicializar_Carga_Formulario()
        Reorganizar_Formularios(OE_CALENDARIOS.frmCalendario_CUADRO, OE_CALENDARIOS.frmCalendario_CUADRO.Name)
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO DE CURSOR
        '****************************************************************************************************************
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only switches the view. The calendar form was already loaded through
    ''' Inicializar_Carga_Formulario and Cargar_Datos_Formularios.
    ''' </summary>
    Private Sub menuFrmCALEND_Click(sender As Object, e As EventArgs) Handles menuFrmCALEND.Click
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO WAIT
        '****************************************************************************************************************
        Me.Cursor = Cursors.WaitCursor
        Reorganizar_Formularios(Variables_Globales.frmCal_CALEND, Variables_Globales.frmCal_CALEND.Name)
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO DE CURSOR
        '****************************************************************************************************************
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows the search form without initializing it. Cargar_Datos_Formularios initializes it on
    ''' each competition load, and this menu is disabled for the sports that skip that step.
    ''' </summary>
    Private Sub menuFrmBUSCAR_Click(sender As Object, e As EventArgs) Handles menuFrmBUSCAR.Click
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO WAIT
        '****************************************************************************************************************
        Me.Cursor = Cursors.WaitCursor
        Reorganizar_Formularios(OE_CALENDARIOS.frmCalendario_BUSCAR, OE_CALENDARIOS.frmCalendario_BUSCAR.Name)
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO DE CURSOR
        '****************************************************************************************************************
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces the default error dialog that DataGridView shows for cell data errors in the
    ''' competition grid. Row and cell error text are set only for constraint violations.
    ''' </summary>
    Private Sub dgvCompe_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvCompe.DataError
        ' The condition compares against the combined Formatting-plus-Display flag value. Any
        ' context that is not exactly that combination, including Formatting or Display on their
        ' own, goes through the checks below.
        If e.Context <> (DataGridViewDataErrorContexts.Formatting Or DataGridViewDataErrorContexts.Display) Then

            If e.Context = DataGridViewDataErrorContexts.Commit Then
                MessageBox.Show("Commit error")
            End If

            If e.Context = DataGridViewDataErrorContexts.CurrentCellChange Then
                MessageBox.Show("Cell change")
            End If

            If e.Context = DataGridViewDataErrorContexts.Parsing Then
                MessageBox.Show("parsing error")
            End If

            If e.Context = DataGridViewDataErrorContexts.LeaveControl Then
                MessageBox.Show("leave control error")
            End If

            ' For a ConstraintException, the row and cell get an error marker, and ThrowException
            ' is set to False so the grid does not raise the exception. Other exceptions keep the
            ' default ThrowException value.
            If TypeOf (e.Exception) Is ConstraintException Then
                Dim view As DataGridView = CType(sender, DataGridView)
                view.Rows(e.RowIndex).ErrorText = "an error"
                view.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "an error"
                e.ThrowException = False
            End If
        End If

    End Sub
    Private Sub Util_ComprobarCuadroTenis_Click(sender As Object, e As EventArgs) Handles Util_ComprobarCuadroTenis.Click
        Reorganizar_Formularios(OE_CALENDARIOS.frmCalendario_CUADRO, OE_CALENDARIOS.frmCalendario_CUADRO.Name)
        ' The draw form is shown first and the check runs afterwards. Unlike menuFrmCUADRO_Click,
        ' this handler does not call Inicializar_Carga_Formulario on that form before it runs.
        OE_CALENDARIOS.frmCalendario_CUADRO.Comprobar_Cuadro_Tenis(True)
    End Sub

    '***********************************************************************************
    'DEPORTES   dgvDep
    '***********************************************************************************
    Private Sub menuCbDep_Click(sender As Object, e As EventArgs) Handles menuCbDep.Click
        'Ocultamos el dgv de comepticiones
        dgvCompe.Visible = False
        ' Mirror of menuCbCompe_Click: the competition grid was hidden above, and the sports grid
        ' is toggled.
        If dgvDep.Visible Then
            dgvDep.Visible = False
        Else
            dgvDep.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Stores the clicked row globally and switches the sport. A header click gives RowIndex -1,
    ''' which the check below filters out.
    ''' </summary>
    Private Sub dgvDep_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDep.CellClick
        Variables_Globales.iRowDep = e.RowIndex
        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO WAIT
        '****************************************************************************************************************
        Me.Cursor = Cursors.WaitCursor
        If Variables_Globales.iRowDep >= 0 Then
            Cambiar_Deporte(Variables_Globales.iRowDep)
        End If

        '****************************************************************************************************************
        'VISUALIZAMOS EL ICONO DE CURSOR
        '****************************************************************************************************************
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub dgvDep_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDep.CellContentClick

    End Sub
    ''' <summary>
    ''' Switches the whole window to another sport: it sets CodigoDeporte from the clicked row,
    ''' updates the title, resets the calendar child form and runs the start-up sequence again,
    ''' which reloads the competitions and resets the buttons for the new code.
    ''' </summary>
    Public Sub Cambiar_Deporte(ByVal iRowDep As Short)
        'Ocultamos el dgv de deportes

        dgvDep.Visible = False
        ' The sport code is read from column index 1, not by name, so the column order of dgvDep
        ' must keep the code in the second column. CInt fails if that cell is not numeric.
        Variables_Globales.CodigoDeporte = CInt(dgvDep.Item(1, iRowDep).Value)
        ' Array_Deportes is indexed directly by the sport code, so it must have an entry at every
        ' code that can appear in dgvDep. For example, picking code 272 reads Array_Deportes(272).
        Me.Text = "CALENDARIO COMPETICIONES   (" & Variables_Globales.Array_Deportes(Variables_Globales.CodigoDeporte).sDes & ")"

        '***********************************************************************************************
        'VOLVEMOS A CARGAR CAMPOS
        '***********************************************************************************************
        Variables_Globales.frmCal_CALEND.Load_Formulario()
        ' Load_Formulario runs before Limpiar_Campos, and both run before
        ' Inicializar_Carga_Formulario. The calendar child is therefore reset before the new
        ' sport's competitions are loaded, and it shows no data from the old sport.
        Variables_Globales.frmCal_CALEND.Limpiar_Campos()

        'VOLVEMOS A LANZAR INICIAR
        Inicializar_Carga_Formulario()

    End Sub

    'Calculamos el espacio a dar a los formularios hijos
    Private Sub frmCalendario_MDI_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The child size is the parent size less one 3D border width on each side. For example, a
        ' 1000-pixel-wide parent with a 2-pixel border gives children 1000 - 2*2 = 996 pixels.
        ' Heights are computed the same way.
        Dim formWidth As Integer = (Me.Width - (2 * SystemInformation.Border3DSize.Width))
        Dim formHeight As Integer = (Me.Height - (2 * SystemInformation.Border3DSize.Height))

        ' Set each child form's size to the MDI form's size.
        For Each child As Form In Me.MdiChildren
            ' Resizing every child, hidden ones included, means a child shown later by
            ' Reorganizar_Formularios already fits the parent, together with its 0,0 position.
            child.Size = New Size(formWidth, formHeight)
        Next
    End Sub

End Class
