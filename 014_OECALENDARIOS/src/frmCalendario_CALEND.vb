''' <summary>
''' Calendario de la competición activa (hijo MDI): partidos por fase, jornada, grupo o fecha NBA,
''' equipos, televisión y directo elegidos para las utilidades, y grabación de fechas y horas.
''' </summary>
Public Class frmCalendario_CALEND

    Dim bCargando As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmCalendario_CALEND_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Formulario()
    End Sub

    '****************************************************************************************************************
    'TELEVISIONES Y FORMAS DE DIRECTO
    '****************************************************************************************************************
    Public Sub Load_Formulario()
        Dim tbTv As DataTable
        cbTV.Items.Clear()
        Try
            tbTv = Leer_Tabla("SELECT idTV, nbTV FROM Televisiones WHERE idTipo = 1 ORDER BY nbTV")
        Catch ex As Exception
            MsgBox("Televisiones, Err: " & ex.Message)
            Exit Sub
        End Try
        For Each row As DataRow In tbTv.Rows
            cbTV.Items.Add(New addLista(Trim(row("nbTV")), row("idTV"), 0))
        Next
        cbDirecto.Items.Clear()
        cbDirecto.Items.Add(New addLista("NO", 0, 0))
        cbDirecto.Items.Add(New addLista("SI GARBETO", 1, 0))
        cbDirecto.Items.Add(New addLista("SI ELVITRA", 2, 0))
        cbDirecto.Items.Add(New addLista("SI GARBETO + Narración", 3, 0))
    End Sub

    Public Sub Limpiar_Campos()
        bCargando = True
        cbFases.Items.Clear()
        cbJornadas.Items.Clear()
        cbGrupos.Items.Clear()
        cbFechaNBA.Items.Clear()
        cbTV.SelectedIndex = -1
        cbDirecto.SelectedIndex = -1
        txtCodLoc.Text = ""
        dgvPartidos.DataSource = Nothing
        dgvEquipos.DataSource = Nothing
        bCargando = False
    End Sub

    '****************************************************************************************************************
    'CARGA DE LA COMPETICIÓN ACTIVA
    '****************************************************************************************************************
    Public Sub Inicializar_Carga_Formulario()
        Limpiar_Campos()
        bCargando = True
        Cargar_Combo_Calendario(cbFases, "CodFase", "")
        Cargar_Combo_Calendario(cbJornadas, "Jornada", "")
        Cargar_Combo_Calendario(cbGrupos, "Grupo", "")
        Cargar_Combo_Calendario(cbFechaNBA, "LEFT(FechaNBA,10)", " AND FechaNBA <> ''")
        'Competiciones NBA por fechas, el resto por jornadas
        If iTipoCompe = 4 Then
            If cbFechaNBA.Items.Count > 0 Then cbFechaNBA.SelectedIndex = 0
        ElseIf cbJornadas.Items.Count > 0 Then
            cbJornadas.SelectedIndex = 0
        End If
        bCargando = False
        Sacar_Partidos_Calendario(dgvPartidos, dgvEquipos, cbJornadas, cbFases, cbGrupos, cbFechaNBA, 1)
    End Sub

    Private Sub Filtros_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFases.SelectedIndexChanged, cbJornadas.SelectedIndexChanged, cbGrupos.SelectedIndexChanged, cbFechaNBA.SelectedIndexChanged
        If bCargando Then Exit Sub
        Sacar_Partidos_Calendario(dgvPartidos, dgvEquipos, cbJornadas, cbFases, cbGrupos, cbFechaNBA, 1)
    End Sub

    Private Sub btnTodos_Click(sender As Object, e As EventArgs) Handles btnTodos.Click
        bCargando = True
        cbFases.SelectedIndex = -1
        cbJornadas.SelectedIndex = -1
        cbGrupos.SelectedIndex = -1
        cbFechaNBA.SelectedIndex = -1
        bCargando = False
        Sacar_Partidos_Calendario(dgvPartidos, dgvEquipos, cbJornadas, cbFases, cbGrupos, cbFechaNBA, 1)
    End Sub

    'El equipo local del partido elegido queda en txtCodLoc para las utilidades de TV y directo
    Private Sub dgvPartidos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPartidos.CellClick
        If e.RowIndex < 0 Then Exit Sub
        txtCodLoc.Text = Trim(dgvPartidos.Item("idLoc", e.RowIndex).Value & "")
    End Sub

    '****************************************************************************************************************
    'GRABAR FECHA, HORA Y FECHA NBA DE LOS PARTIDOS MODIFICADOS EN EL GRID (Fecha AAAAMMDD, Hora HHMM)
    '****************************************************************************************************************
    Private Sub btnGrabar_Click(sender As Object, e As EventArgs) Handles btnGrabar.Click
        Dim tbPar As DataTable = TryCast(dgvPartidos.DataSource, DataTable)
        Dim iCambios As Integer = 0
        If tbPar Is Nothing Then Exit Sub
        dgvPartidos.EndEdit()
        For Each row As DataRow In tbPar.Rows
            If row.RowState = DataRowState.Modified Then
                If Trim(row("Fecha") & "") <> "" And Not (IsNumeric(row("Fecha")) And Len(Trim(row("Fecha"))) = 8) Then
                    MsgBox("FECHA INCORRECTA (AAAAMMDD): " & row("Fecha"), MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                Try
                    Ejecutar_Sql("UPDATE Calendario SET Fecha = ?, Hora = ?, FechaNBA = ? WHERE idCompe = ? AND idCal = ?",
                                 Trim(row("Fecha") & ""), Trim(row("Hora") & ""), Trim(row("FechaNBA") & ""), iCompe_ACTIVA, row("idCal"))
                Catch ex As Exception
                    MsgBox("ERROR AL GRABAR EL PARTIDO " & row("idCal") & vbCr & ex.Message, MsgBoxStyle.Critical, "")
                    Exit Sub
                End Try
                PonerFechaUTC(iCompe_ACTIVA, row("idCal"))
                iCambios = iCambios + 1
            End If
        Next
        Sacar_Partidos_Calendario(dgvPartidos, dgvEquipos, cbJornadas, cbFases, cbGrupos, cbFechaNBA, 1)
        MsgBox("PARTIDOS GRABADOS: " & iCambios, MsgBoxStyle.Information, "")
    End Sub

    Private Sub dgvPartidos_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvPartidos.DataError
        e.ThrowException = False
    End Sub

End Class
