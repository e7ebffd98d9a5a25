''' <summary>
''' Lets the user browse a competition's calendar and copy a chosen match into frmQuiniela's fields.
''' Load fills the sport combo, and the first Paint selects the first sport, which starts a chain:
''' the sport change loads competitions. The competition change fills the shared Datos_Compe and
''' sets up the phase and round combos by competition type, then Cargar_Combos_Jornadas_Fases_Grupos
''' fills them. Phase and round changes load dgvCAL through Sacar_Calendario_Datagrid, and a row
''' click validates the two teams and writes the match into frmQuiniela. btnGameID separately copies
''' team ids from Equipos into Quiniela_Equipos.
''' </summary>
Public Class frmQuiniela_CAL

    ''' <summary>
    ''' Marks whether the one-time first-sport selection in the Paint handler has already run; Load
    ''' resets it to False.
    ''' </summary>
    Private bActivate As Boolean

    Private Sub frmQuiniela_CAL_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        ' Reset here so the next Paint after loading selects the first sport.
        bActivate = False

        '' CARGAR LOS DEPORTES
        Modulos_sql_Compe.CargarDeportes(CbDep)

    End Sub

    ''' <summary>
    ''' Paint fires on every repaint, so the flag limits the selection to the first one. Setting
    ''' SelectedIndex raises CbDep_SelectedIndexChanged, which starts the cascade of loads. CbDep
    ''' must hold at least one item by then.
    ''' </summary>
    Private Sub frmQuiniela_CAL_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        'Se ejecutar unicamente una vez, al mostrar el formulario
        If bActivate = False Then
            ' Set before changing the selection so any repaint during the cascade skips this
            ' block.
            bActivate = True

            CbDep.SelectedIndex = 0

        End If
    End Sub

    ''' <summary>
    ''' Passes the selected sport's indice (read late-bound from the item) with the fixed arguments
    ''' 0, -1 and False.
    ''' </summary>
    Private Sub CbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbDep.SelectedIndexChanged
        '' Cargar combo con las competiciones de ese Deporte
        Modulos_sql_Compe.Cargar_Competiciones_Combo(Me.cbCom, CbDep.SelectedItem.indice, 0, -1, False)

    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged
        ' Clearing the selection, as Limpiar_Campos does, raises this event with no item, so it
        ' returns early.
        If cbCom.SelectedIndex < 0 Then Exit Sub

        txt_idCompe.Text = cbCom.SelectedItem.indice

        ' Fills the shared Datos_Compe, which the Select below and
        ' Cargar_Combos_Jornadas_Fases_Grupos read. It must run before both.
        Modulos_sql_Compe.Sacar_Datos_Competicion(cbCom.SelectedItem.indice)

        ' Empties both combos so items from the previous competition do not remain when the new
        ' type loads them again.
        cbFas.Items.Clear()
        cbJor.Items.Clear()

        cbFas.Text = ""
        cbJor.Text = ""

        ' Types 1, 2, 6 and 11 use a phase and round pair. Types 4 and 5 list dates in cbFas, with
        ' Label4 renamed to match.
        Select Case Datos_Compe.idTipoCompe

            '' LIGA O TORNEOS A UNA SOLA VUELTA
            Case 1, 2, 6, 11

                '' FASE
                Me.Label4.Text = "Fase"

                '' ACTIVAR LOS COMBOS DE FASES Y JORNADAS
                Me.cbFas.Enabled = True
                ' For type 1, Cargar_Combos_Jornadas_Fases_Grupos disables cbFas again right after
                ' this.
                Me.cbJor.Enabled = True

            Case 4, 5

                '' FECHAS
                Me.Label4.Text = "Fecha"

                '' ACTIVAR EL COMBO DE FASES
                Me.cbFas.Enabled = True

                '' DESACTIVAR EL COMBO DE JORNADAS
                Me.cbJor.Enabled = False

            ' Any other type stops before loading, so both combos stay empty and dgvCAL keeps its
            ' previous contents.
            Case Else
                MsgBox("TIPO DE COMPETICIÓN NO CONTEMPLADA", MsgBoxStyle.Exclamation, "")
                Exit Sub
        End Select

        '' CARGAR LOS COMBOS DE JORANDAS, FASES Y GRUPOS, SEGUN EL TIPO DE COMPETICIÓN
        Cargar_Combos_Jornadas_Fases_Grupos(Me.cbJor, Me.cbFas)

    End Sub

    ''' <summary>
    ''' Fills the combos according to Datos_Compe.idTipoCompe. Type 1 lists rounds 1..NJornadas.
    ''' Types 4 and 5 list the distinct dates of calendar rows with idEstado 0. Types 2, 6 and 11
    ''' work in two stages: with no phase selected it loads the phases, otherwise it loads the
    ''' rounds of the selected phase. The competition change calls it first, then the phase change
    ''' calls it.
    ''' </summary>
    Public Sub Cargar_Combos_Jornadas_Fases_Grupos(cbJor As ComboBox, cbFas As ComboBox)

        Dim sql As String
        Dim My_Table As DataTable
        Dim My_Adapter As Odbc.OdbcDataAdapter
        Dim jj As Integer
        Dim j As Integer


        ' INICIALIZAMOS EL ARRAY PUEDE DAR PROBLEMAS
        Dim aCalendarios(110) As String ' MATRIZ DE DATOS-->NumJor,idLoc,idVis

        '' CARGAR EL COMBO DE JORNADAS
        Select Case Datos_Compe.idTipoCompe

            '' LIGA
            Case 1

                '' ACTIVAR EL COMBO DE JORNADAS
                cbJor.Enabled = True

                '' DESACTIVAR EL COMOB DE FASES
                cbFas.Enabled = False

                j = 1

                '' Cargar Jornadas
                cbJor.Items.Clear()
                ' With NJornadas = 38, this adds items "1" through "38", each with indice equal to
                ' its number.
                For i As Int16 = j To Datos_Compe.NJornadas
                    cbJor.Items.Add(New addLista(Trim(CStr(i)), i, 0))
                Next

            Case 4, 5

                '' Cargar las fechas
                cbFas.Items.Clear()

                ' ODBC binds "?" placeholders by position, so the parameter name given to
                ' AddWithValue does not matter, only the order of the calls.
                sql = "SELECT DISTINCT (Fecha) FROM  Calendario"
                sql = sql & " WHERE idCompe = ?"
                ' Only dates with at least one calendar row whose idEstado is 0 are listed.
                sql = sql & " AND idEstado = 0"
                sql = sql & " ORDER BY Fecha"

                My_Table = New DataTable
                Try
                    My_Adapter = New Odbc.OdbcDataAdapter(sql, odbcMysql)
                    My_Adapter.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(CStr(Datos_Compe.idCompe)))
                    My_Adapter.Fill(My_Table)
                    My_Adapter.Dispose()
                Catch ex As Exception
                    ' On failure it shows the SQL and the exception and returns, leaving cbFas
                    ' empty.
                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                    Exit Sub
                End Try
                My_Adapter = Nothing

                For jj = 0 To My_Table.Rows.Count - 1

                    ' The date string is both the display text and the third argument, and the
                    ' numeric index is 0. The grid loads in the handlers read these values back.
                    cbFas.Items.Add(New addListaIntChar(Trim(CStr(My_Table.Rows(jj).Item("Fecha"))), 0, Trim(CStr(My_Table.Rows(jj).Item("Fecha")))))

                Next

                My_Table = Nothing

            Case 2, 6, 11

                '' ACTIVAR EL COMBO DE JORNADAS
                cbJor.Enabled = True

                '' ACTIVAR EL COMOB DE FASES
                cbFas.Enabled = True

                '' Cargar Jornadas y fases
                If cbFas.SelectedIndex < 0 Then

                    '' Cargar Jornadas
                    cbFas.Items.Clear()

                    sql = "SELECT * FROM  CompeticionesFases"
                    sql = sql & " WHERE idCompe = ?"
                    ' Descending order puts the highest CodFase first in the combo.
                    sql = sql & " ORDER BY CodFase DESC"

                    My_Table = New DataTable
                    Try
                        My_Adapter = New Odbc.OdbcDataAdapter(sql, odbcMysql)
                        My_Adapter.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(CStr(Datos_Compe.idCompe)))
                        My_Adapter.Fill(My_Table)
                        My_Adapter.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    My_Adapter = Nothing

                    For jj = 0 To My_Table.Rows.Count - 1

                        ' The display text comes from Array_Titulos_Fases indexed by CodFase. The
                        ' item keeps CodFase as its index and TFases as its third value.
                        cbFas.Items.Add(New addLista(Trim(Array_Titulos_Fases(My_Table.Rows(jj).Item("CodFase"))), My_Table.Rows(jj).Item("CodFase"), My_Table.Rows(jj).Item("TFases")))

                    Next

                    My_Table = Nothing

                Else


                    '' CARGAR LAS JORNADAS DE LAS FASES

                    '' ESCRIBIR EN EL SELECT LA FASE CORRESPONDIENTE QUE ESTÁ A CERO
                    '' LA TABLA Calendario
                    sql = "SELECT * FROM    CompeticionesFases"
                    sql = sql & " WHERE idCompe = ?"
                    sql = sql & "   AND CodFase = ?"

                    My_Table = New DataTable
                    Try
                        My_Adapter = New Odbc.OdbcDataAdapter(sql, odbcMysql)
                        My_Adapter.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(CStr(Datos_Compe.idCompe)))
                        ' CodFase is read from the indice stored when the phase items were added.
                        ' It is added second to match the second placeholder.
                        My_Adapter.SelectCommand.Parameters.AddWithValue("@CodFase", Trim(CStr(cbFas.Items(cbFas.SelectedIndex).indice)))
                        My_Adapter.Fill(My_Table)
                        My_Adapter.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    My_Adapter = Nothing
                    ' If the phase row is not found, cbJor keeps whatever items it already had.
                    If My_Table.Rows.Count > 0 Then

                        cbJor.Items.Clear()
                        ' Clears the selection so no round from the previous phase stays selected.
                        cbJor.SelectedIndex = -1

                        ' Round items run from 1 to the phase's NJornadas. For example, 4 gives
                        ' "1".."4".
                        For i As Int16 = 1 To My_Table.Rows(0).Item("NJornadas")
                            cbJor.Items.Add(New addLista(Trim(CStr(i)), i, 0))
                        Next

                    End If

                    My_Table = Nothing

                End If

        End Select

    End Sub

    ''' <summary>
    ''' For date types, picking a date loads the grid at once. For other types, picking a phase
    ''' reloads the round combo for that phase.
    ''' </summary>
    Private Sub cbFas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFas.SelectedIndexChanged

        Select Case Datos_Compe.idTipoCompe

            Case 4, 5

                If cbFas.SelectedIndex < 0 Then Exit Sub
                ' Passes the date item's numeric index (0), round 0 and the item's Indice2 value.
                Call Modulos_sql_Calendario.Sacar_Calendario_Datagrid(Me.dgvCAL, Datos_Compe.idCompe, Me.cbFas.SelectedItem.indice, 0, Me.cbFas.SelectedItem.Indice2)


            Case Else

                Cargar_Combos_Jornadas_Fases_Grupos(Me.cbJor, Me.cbFas)

        End Select
    End Sub


    Private Sub cbJor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbJor.SelectedIndexChanged
        ' Clearing cbJor raises this event with no selection, so it returns early.
        If cbJor.SelectedIndex < 0 Then Exit Sub
        ' With no phase selected, as in type 1 leagues, the grid loads by round alone with phase 0
        ' and an empty string.
        If cbFas.SelectedIndex < 0 Then

            Call Modulos_sql_Calendario.Sacar_Calendario_Datagrid(Me.dgvCAL, Datos_Compe.idCompe, 0, Me.cbJor.SelectedItem.indice, "")

        Else
            Select Case Datos_Compe.idTipoCompe

                Case 4, 5

                    ' Date types also pass the date item's indicealfa value as the last argument.
                    Call Modulos_sql_Calendario.Sacar_Calendario_Datagrid(Me.dgvCAL, Datos_Compe.idCompe, Me.cbFas.SelectedItem.indice, Me.cbJor.SelectedItem.indice, Me.cbFas.SelectedItem.indicealfa)

                Case Else


                    Call Modulos_sql_Calendario.Sacar_Calendario_Datagrid(Me.dgvCAL, Datos_Compe.idCompe, Me.cbFas.SelectedItem.indice, Me.cbJor.SelectedItem.indice, "")

            End Select
        End If




    End Sub

    ''' <summary>
    ''' Shows nothing for header clicks and refuses matches where either team lacks an Elvitra id.
    ''' Otherwise it copies names, ids, phase, round and, for finished results, the 1/X/2 sign into
    ''' frmQuiniela. iRowCAL is shared state kept outside this method.
    ''' </summary>
    Private Sub dgvCAL_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCAL.CellClick

        iRowCAL = e.RowIndex
        ' Clicking the column header gives RowIndex -1.
        If iRowCAL < 0 Then Exit Sub

        ' Blank, "0" and "-1" all count as "no Elvitra id". Message style 16 shows the critical
        ' icon.
        If Trim(dgvCAL.Item("idLocElvitra", iRowCAL).Value) = "" Or Trim(dgvCAL.Item("idLocElvitra", iRowCAL).Value) = "0" Or Trim(dgvCAL.Item("idLocElvitra", iRowCAL).Value) = "-1" Then
            MsgBox("El equipo: -- " & Trim(dgvCAL.Item("nbLoc", iRowCAL).Value) & " -- NO TIENE ID DE EQUIPO ELVITRA. Antes de introducir este partido en el calendario de Quiniela debes casar este equipo con su  idElvitra", 16, "Atención")
            Exit Sub
        End If

        If Trim(dgvCAL.Item("idVisElvitra", iRowCAL).Value) = "" Or Trim(dgvCAL.Item("idVisElvitra", iRowCAL).Value) = "0" Or Trim(dgvCAL.Item("idVisElvitra", iRowCAL).Value) = "-1" Then
            MsgBox("El equipo: -- " & Trim(dgvCAL.Item("nbVis", iRowCAL).Value) & " -- NO TIENE ID DE EQUIPO ELVITRA. Antes de introducir este partido en el calendario de Quiniela debes casar este equipo con su  idElvitra", 16, "Atención")
            Exit Sub
        End If

        ' Clears the order field so each newly picked match starts with no position.
        frmQuiniela.cb_Orden.SelectedIndex = -1
        frmQuiniela.cb_Orden.Text = ""

        ' Uses the nbLocQUI name when present and falls back to nbLoc when it is blank.
        frmQuiniela.txt_nbLoc.Text = dgvCAL.Item("nbLocQUI", iRowCAL).Value
        '' SI NO TIENE AÑADIDO EL NUMBRE LARGO EN EL CAL
        If Trim(dgvCAL.Item("nbLocQUI", iRowCAL).Value) = "" Then
            frmQuiniela.txt_nbLoc.Text = dgvCAL.Item("nbLoc", iRowCAL).Value
        End If
        frmQuiniela.txt_idLoc.Text = dgvCAL.Item("idLoc", iRowCAL).Value
        frmQuiniela.txt_idLocElvitra.Text = dgvCAL.Item("idLocElvitra", iRowCAL).Value

        frmQuiniela.txt_nbVis.Text = dgvCAL.Item("nbVisQUI", iRowCAL).Value
        '' SI NO TIENE AÑADIDO EL NUMBRE LARGO EN EL CAL
        If Trim(dgvCAL.Item("nbVisQUI", iRowCAL).Value) = "" Then
            frmQuiniela.txt_nbVis.Text = dgvCAL.Item("nbVis", iRowCAL).Value
        End If
        frmQuiniela.txt_idVis.Text = dgvCAL.Item("idVis", iRowCAL).Value
        frmQuiniela.txt_idVisElvitra.Text = dgvCAL.Item("idVisElvitra", iRowCAL).Value

        frmQuiniela.txt_nbCompe.Text = cbCom.SelectedItem.nombre
        frmQuiniela.txt_idCompe.Text = cbCom.SelectedItem.indice
        frmQuiniela.txt_idCal.Text = dgvCAL.Item("idCal", iRowCAL).Value

        ' The grid's game_id goes to the Elvitra calendar id field.
        frmQuiniela.txt_idCalElvitra.Text = dgvCAL.Item("game_id", iRowCAL).Value

        frmQuiniela.txt_CodFas.Text = dgvCAL.Item("CodFase", iRowCAL).Value
        frmQuiniela.txt_Jornada.Text = dgvCAL.Item("Jornada", iRowCAL).Value

        frmQuiniela.cb_Signo.SelectedIndex = -1
        frmQuiniela.cb_Signo.Text = ""
        ' A single space matches no sign item unless a result sets it, so cb_Signo stays
        ' unselected.
        Dim sSigno As String = " "

        '' CARGAR EL SIGNO SI YA TIENE RESULTADOS
        Select Case dgvCAL.Item("idEstado", iRowCAL).Value
            ' Only idEstado 7 derives a sign, and exactly one comparison holds. For example, 2-1
            ' gives "1", 1-1 gives "X" and 0-3 gives "2".
            Case 7

                If CShort(dgvCAL.Item("ResLoc", iRowCAL).Value) > CShort(dgvCAL.Item("ResVis", iRowCAL).Value) Then sSigno = "1"
                If CShort(dgvCAL.Item("ResLoc", iRowCAL).Value) = CShort(dgvCAL.Item("ResVis", iRowCAL).Value) Then sSigno = "X"
                If CShort(dgvCAL.Item("ResLoc", iRowCAL).Value) < CShort(dgvCAL.Item("ResVis", iRowCAL).Value) Then sSigno = "2"

        End Select
        '' SELECCIONAR EL SIGNO
        For i As Int16 = 0 To frmQuiniela.cb_Signo.Items.Count - 1

            ' Selects the first item whose indice equals the sign. With no match, the selection
            ' stays at -1.
            If frmQuiniela.cb_Signo.Items.Item(i).indice = sSigno Then

                frmQuiniela.cb_Signo.SelectedIndex = i
                Exit For

            End If

        Next

    End Sub

    ''' <summary>
    ''' Resets competition, phase and round selections and unbinds the grid. The cbCom change this
    ''' raises returns at its no-selection guard.
    ''' </summary>
    Public Sub Limpiar_Campos()

        Me.cbCom.SelectedIndex = -1
        Me.cbCom.Text = ""
        Me.txt_idCompe.Text = ""
        Me.cbFas.SelectedIndex = -1
        Me.cbFas.Text = ""
        Me.cbJor.SelectedIndex = -1
        Me.cbJor.Text = ""
        Me.dgvCAL.DataSource = Nothing
        Me.dgvCAL.Refresh()

    End Sub


    ''' <summary>
    ''' For each row in Quiniela_Equipos, copies idEquipoElvitra from Equipos into team_id. The work
    ''' stops at the first error, and updates already run are kept.
    ''' </summary>
    Private Sub btnGameID_Click(sender As Object, e As EventArgs) Handles btnGameID.Click

        Dim sql As String
        Dim My_Table2 As DataTable
        Dim My_Table3 As DataTable
        Dim My_Adapter As Odbc.OdbcDataAdapter
        Dim jj As Integer
        Dim iRet As Integer
        Dim My_Command As Odbc.OdbcCommand

        sql = "SELECT * FROM  Quiniela_Equipos"

        My_Table2 = New DataTable
        Try
            My_Adapter = New Odbc.OdbcDataAdapter(sql, odbcMysql)
            My_Adapter.Fill(My_Table2)
            My_Adapter.Dispose()
        Catch ex As Exception
            If My_Adapter IsNot Nothing Then My_Adapter.Dispose()
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        My_Adapter = Nothing

        ' Runs one Equipos lookup per Quiniela_Equipos row.
        For jj = 0 To My_Table2.Rows.Count - 1

            '' OBTENER EL E.O.
            sql = "SELECT idEquipoElvitra FROM Equipos"
            sql = sql & " WHERE idEquipo = ?"

            My_Table3 = New DataTable
            Try
                My_Adapter = New Odbc.OdbcDataAdapter(sql, odbcMysql)
                My_Adapter.SelectCommand.Parameters.AddWithValue("@idEquipo", Trim(CStr(My_Table2.Rows(jj).Item("idEquipo"))))
                My_Adapter.Fill(My_Table3)
                My_Adapter.Dispose()
            Catch ex As Exception
                If My_Adapter IsNot Nothing Then My_Adapter.Dispose()
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            ' Teams missing from Equipos are skipped without any message.
            If My_Table3.Rows.Count > 0 Then

                sql = "UPDATE  Quiniela_Equipos SET team_id=?"
                sql = sql & " WHERE idEquipo = ?"
                Try
                    My_Command = New Odbc.OdbcCommand(sql, odbcMysql)
                    My_Command.Parameters.AddWithValue("@team_id", Trim(CStr(My_Table3.Rows(0).Item("idEquipoElvitra"))))
                    My_Command.Parameters.AddWithValue("@idEquipo", Trim(CStr(My_Table2.Rows(jj).Item("idEquipo"))))
                    ' Updates every Quiniela_Equipos row with this idEquipo. The affected count in
                    ' iRet is not checked.
                    iRet = My_Command.ExecuteNonQuery()

                    My_Command.Dispose()
                    My_Command = Nothing

                Catch ex As Exception

                    If My_Command IsNot Nothing Then My_Command.Dispose()
                    My_Command = Nothing

                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            My_Table3 = Nothing


        Next

        My_Table2 = Nothing


        ' Reached only when every row has been processed without an exception.
        MsgBox("PROCESO TERMINADO")

    End Sub
End Class
