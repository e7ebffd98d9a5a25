' Shows and edits match data held in the shared DsBaseDatos dataset through the DG1 grid, in a
' mode chosen by the global iFormatoProcedencia and the sport code DeporteElegido. In mode 3, the
' first activation lists the ten newest Peliculas rows. Clicking a row highlights it and enables
' CmdEdit, which, after confirmation, marks that play deleted with EliminarPelicula and reverses
' the statistics and scores it had added. In mode 33, the non-deleted Alineacion rows of team
' EquipoAModificar go into an editable grid, with one column layout for sport codes 3/103 and
' another for 4/104. CmdVer checks every editable cell, then writes the values back by column
' position and recomputes team totals. Load resets the per-instance state that Activated relies
' on, and the grid is filled only on the first activation.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Imports System
Imports System.Data.OleDb

Friend Class FrmNJugada
	Inherits System.Windows.Forms.Form
	
	Dim EqSeleccionado As Short
	Dim ParteSeleccionada As Short
	Dim RevisarJugadas As Short
    ''' <summary>
    ''' Index of the DG1 row currently painted yellow in mode 3, or -1 when none has been picked
    ''' yet; CmdEdit reads the play ID from this row.
    ''' </summary>
    Dim OldRowSel As Short
    ''' <summary>
    ''' Guards Activated so the grid is filled only once; Activated fires every time the form
    ''' regains focus, and refilling would discard unsaved edits in the grid.
    ''' </summary>
    Dim bActivate As Boolean
    Dim connString As String
    Dim idbConn As IDbConnection = Nothing
    Dim idbAdapter As IDbDataAdapter = Nothing
    Dim dbAdapter As Common.DbDataAdapter = Nothing
    Dim iReader As IDataReader = Nothing
    Dim ds As DataSet = New DataSet()
    Dim sql As String
    ''' <summary>
    ''' Fixed position and size of DG1, applied both by Load in mode 33 and by PonerCabeceras2, so
    ''' both layouts place the grid the same way.
    ''' </summary>
    Const DG_WIDTH As Short = 757
    Const DG_HEIGHT As Short = 370
    Const DG_LEFT As Short = 10
    Const DG_TOP As Short = 10
	
	Private Sub CmdCancelar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancelar.Click
		Close()
	End Sub
	
	''' <summary>
	''' Reachable only after a row click has set OldRowSel, because Load disables CmdEdit and only
	''' the mode-3 click handler enables it.
	''' </summary>
	Private Sub CmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdEdit.Click
		Dim sqrltext As Object
		Dim lIdPelicula As Integer
		' Column 0 holds the Peliculas ID, since PonerCabeceras2 titles it "ID" and ListarJugadas
		' fills it from the "ID" field.
		lIdPelicula = CInt(Trim(DG1.Item(0, OldRowSel).Value))
		sqrltext = MsgBox(Mensajes(257), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Mensajes(14))
		If sqrltext = MsgBoxResult.No Then Exit Sub
		' The form closes after the deletion, so the list is rebuilt (without the deleted row) the
		' next time the form opens.
		EliminarPelicula((lIdPelicula))
		Close()
	End Sub
	
	Private Sub CmdVer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdVer.Click
        ' Mode 33 saves the edited grid; every other mode uses this button to reload the full play
        ' list, since ListarJugadas(0) has no row limit.
        Select Case iFormatoProcedencia
            Case 33
                Select Case DeporteElegido
                    Case 3, 103
                        ' Nothing is written unless every editable cell passes validation, so a
                        ' half-saved grid cannot occur.
                        If (ComprobarSiDG1Numerico()) Then
                            ' Order matters here: the player rows must be written first, because
                            ' ActualizarTaponesEnEquipos rebuilds the team totals by summing those
                            ' same Alineacion rows.
                            Call SalvarDatosDG1()
                            Call ActualizarPuntosRebotes()
                            Call ActualizarTaponesEnEquipos(EquipoAModificar)
                            MsgBox(Mensajes(591), MsgBoxStyle.Information, Mensajes(14))
                            Close()
                        Else
                            MsgBox(Mensajes(590), MsgBoxStyle.Critical, Mensajes(14))
                        End If
                    Case 4, 104
                        ' For this sport code, a failed check shows no message, and the form stays
                        ' open for correction.
                        If (ComprobarSiDG1Numerico()) Then
                            Call SalvarDatosDG1BM()
                            Call SalvarDatosGridBalonmano()
                            MsgBox(Mensajes(591), MsgBoxStyle.Information, Mensajes(14))
                            Close()
                        End If
                End Select
            Case Else
                ListarJugadas(0)
        End Select
	End Sub
	
	Private Sub DG1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick
		' Only mode 3 tracks a selected row; mode 600 and all other modes ignore clicks.
		Select Case iFormatoProcedencia
            Case 3
                Dim oldrowselTemp As Short
                oldrowselTemp = CShort(DG1.CurrentRow.Index)

                ' The row highlighted before is reset to white, so at most one row is yellow. The
                ' -1 test skips this on the first click.
                If OldRowSel > -1 Then DG1.Rows.Item(OldRowSel).DefaultCellStyle.BackColor = System.Drawing.Color.White
                DG1.Rows.Item(oldrowselTemp).DefaultCellStyle.BackColor = System.Drawing.Color.Yellow

                OldRowSel = oldrowselTemp
                CmdEdit.Enabled = True
            Case 600
        End Select
	End Sub
	
    Private Sub FrmNJugada_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Load sets bActivate to False, so this block runs on the first activation of each new
        ' form instance.
        If bActivate = False Then
            bActivate = True
            Select Case iFormatoProcedencia
                Case 600
                Case 3
                    Me.Text = Mensajes(40)
                    ' The limit of 10 shows only the ten newest plays, because ListarJugadas sorts
                    ' in descending order.
                    ListarJugadas(10)
                Case 33
                    Select Case DeporteElegido
                        Case 3, 103
                            ListarEstadisticasJugadoresBaloncesto2(EquipoAModificar)
                        Case 4, 104
                            ListarBalonmano(EquipoAModificar)
                    End Select
            End Select

        End If

    End Sub
	
    Private Sub FrmNJugada_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' OldRowSel and bActivate are reset here, before the first Activated event reads them.
        CenterToParent()
        OldRowSel = -1
        bActivate = False
        Select Case iFormatoProcedencia
            Case 33

                DataGrid1.Visible = False
                ' EquipoAModificar is used 1-based here: team 1 reads strEquipos(0).
                Me.Text = Mensajes(588) & " - " & strEquipos(EquipoAModificar - 1).Nombre
                CmdEdit.Visible = False
                CmdCancelar.Text = Mensajes(42)
                CmdVer.Text = Mensajes(589)
                DG1.Visible = True
                DG1.Width = DG_WIDTH
                DG1.Height = DG_HEIGHT
                DG1.Left = DG_LEFT
                DG1.Top = DG_TOP
            Case Else
                DataGrid1.Visible = False
                CmdVer.Text = Mensajes(41)
                EqSeleccionado = 0
                ParteSeleccionada = 0
                RevisarJugadas = 0
                CmdEdit.Text = Mensajes(40)
                ' Stays disabled until a row is clicked, so CmdEdit never reads an unset
                ' OldRowSel.
                CmdEdit.Enabled = False
                CmdCancelar.Text = Mensajes(42)
                OldRowSel = -1
        End Select

    End Sub

    ''' <summary>
    ''' Builds the ten-column layout used by ListarJugadas. The column order must match that
    ''' method's Columnas array, which fills cells by position.
    ''' </summary>
    Public Sub PonerCabeceras2()
        DG1.Width = DG_WIDTH
        DG1.Height = DG_HEIGHT
        DG1.Left = DG_LEFT
        DG1.Top = DG_TOP

        DG1.ColumnCount = 10

        DG1.Columns(0).HeaderText = "ID"
        Dim i As Short

        ' Headers for columns 1 to 9 come from Mensajes(51) to Mensajes(59); column 0 keeps the
        ' literal "ID".
        For i = 1 To DG1.ColumnCount - 1
            DG1.Columns(i).HeaderText = Mensajes(50 + i)
        Next

        DG1.Columns(0).Width = 40
        DG1.Columns(1).Width = 40
        DG1.Columns(2).Width = 40
        DG1.Columns(3).Width = 40
        DG1.Columns(4).Width = 80
        DG1.Columns(5).Width = 100
        DG1.Columns(6).Width = 100
        DG1.Columns(7).Width = 50
        DG1.Columns(8).Width = 100
        DG1.Columns(9).Width = 200
        DG1.AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' Finds the Peliculas row with the given ID, undoes its effect on statistics, scores and
    ''' lineups according to its event code, and then sets Borrado to 1. The row stays in the table,
    ''' but listings that filter on Borrado = 0 no longer show it.
    ''' </summary>
    Public Sub EliminarPelicula(ByVal lIdPelicula As Integer)
        Dim sSelect As String
        Dim iEv As Short
        Dim iErr As Short
        Dim lID As Integer
        Dim tc As DataTable
        Dim oReg As DataRow()

        tc = DsBaseDatos.Tables("Peliculas")

        ' Trim turns the integer into text, so ID 42 gives the filter "ID = 42".
        sSelect = "ID = " + Trim(lIdPelicula)
        oReg = tc.Select(sSelect)
        If oReg.Count > 0 Then
            Select Case (DeporteElegido)
                Case 3, 103
                    RestarEstadisticas(oReg(0))

                    ' For event 1, the play is also removed from the score evolution and the
                    ' baskets list. Mode 3 recomputes the current result through ObtenerResultado,
                    ' and other modes rebuild the whole evolution.
                    If (oReg(0).Item("IDEvento") = 1) Then
                        EliminarDeEvolucionMarcador(oReg(0).Item("ID"))
                        EliminarDeCanastas(oReg(0).Item("ID"))
                        If (iFormatoProcedencia <> 3) Then
                            RehacerEvolucionMarcador()
                        Else
                            iErr = ObtenerResultado(Parte, sEquipos(0).NPuntos, sEquipos(1).NPuntos, sEquipos(0).NPuntosCuarto, sEquipos(1).NPuntosCuarto, iEv)
                        End If
                    End If

                    ' For event 7, DeshacerCambio is undone first, and then both team lists on
                    ' FrmMainFlow are redrawn so they show the restored players.
                    If (oReg(0).Item("IDEvento") = 7) Then
                        DeshacerCambio((oReg(0)), lIdPelicula)
                        FuncJugadores.VisualizarJugadores(FrmMainFlow.ListLocal, 1, 10)
                        FuncJugadores.VisualizarJugadores(FrmMainFlow.ListVisitante, 2, 10)
                    End If

                    oReg(0)("Borrado") = 1

                Case Else

                    ' The stored play is copied into the shared sJugada structure because
                    ' BM_GrabarEstadistica(-1) and DeshacerCambio work from it. Zona is filled
                    ' from C3, the same value as C3.
                    lID = oReg(0).Item("ID")

                    sJugada.Hch = oReg(0).Item("IDEvento")
                    sJugada.C1 = oReg(0).Item("C1")
                    sJugada.C2 = oReg(0).Item("C2")
                    sJugada.C3 = oReg(0).Item("C3")
                    sJugada.C4 = oReg(0).Item("C4")
                    sJugada.C5 = oReg(0).Item("C5")
                    sJugada.Zona = oReg(0).Item("C3")

                    sJugada.Jg = oReg(0).Item("Jg")
                    sJugada.JA1 = oReg(0).Item("JA1")
                    sJugada.JA2 = oReg(0).Item("JA2")
                    sJugada.NIDJg = oReg(0).Item("NIDJg")
                    sJugada.NIDJA1 = oReg(0).Item("NIDJA1")
                    sJugada.NIDJA2 = oReg(0).Item("NIDJA2")
                    sJugada.CodEq = oReg(0).Item("CodEq")
                    sJugada.CodEqA1 = oReg(0).Item("CodEqA1")
                    sJugada.CodEqA2 = oReg(0).Item("CodEqA2")
                    sJugada.Eq = oReg(0).Item("Eq")
                    sJugada.EqA1 = oReg(0).Item("EqA1")
                    sJugada.EqA2 = oReg(0).Item("EqA2")

                    ' iEqSel becomes 1 when the play's team code matches the first team's iNidEq,
                    ' and 2 in every other case.
                    If (sJugada.CodEq = sEquipos(0).iNidEq) Then
                        sJugada.iEqSel = 1
                    Else
                        sJugada.iEqSel = 2
                    End If

                    ' Event codes not listed below undo nothing and are only marked deleted at the
                    ' end.
                    Select Case (sJugada.Hch)
                        Case 2, 5, 7, 9
                            BM_GrabarEstadistica(-1)
                        ' Each goal here counts one point, so the match total drops by exactly 1,
                        ' and the current-period total too when the goal was scored in it.
                        Case 1
                            BM_GrabarEstadistica(-1)
                            If (sJugada.CodEq = sEquipos(0).iNidEq) Then
                                sEquipos(0).NPuntos = sEquipos(0).NPuntos - 1
                                ' The period total is lowered only when the goal's Parte equals
                                ' the current Parte. A goal from an earlier period lowers only the
                                ' match total.
                                If (oReg(0).Item("Parte") = Parte) Then sEquipos(0).NPuntosCuarto = sEquipos(0).NPuntosCuarto - 1
                            Else
                                sEquipos(1).NPuntos = sEquipos(1).NPuntos - 1
                                If (oReg(0).Item("Parte") = Parte) Then sEquipos(1).NPuntosCuarto = sEquipos(1).NPuntosCuarto - 1
                            End If
                            EliminarDeEvolucionMarcador(lID)
                            If (iFormatoProcedencia <> 3) Then
                                RehacerEvolucionMarcador()
                            End If

                        ' Only plays with C1 = 1 are undone. C2 picks which lineup column
                        ' SetColInTabla resets: C2 = 2 uses "J" plus C3 (for example, C3 = 2 gives
                        ' "J2"), while 3 and 4 use J4 and J5.
                        Case 3

                            If (sJugada.C1 = 1) Then
                                Select Case sJugada.C2
                                    Case 2
                                        SetColInTabla("Alineacion", "J" & Trim(sJugada.C3), "NIDJugador", sJugada.NIDJg, 0, 2)
                                    Case 3
                                        SetColInTabla("Alineacion", "J4", "NIDJugador", sJugada.NIDJg, 0, 2)
                                    Case 4
                                        SetColInTabla("Alineacion", "J5", "NIDJugador", sJugada.NIDJg, 0, 2)
                                End Select
                                BM_GrabarEstadistica(-1)
                            End If

                        ' Only the team's nGolesP counter is lowered here; no statistics call is
                        ' made for this event.
                        Case 15
                            If (sJugada.CodEq = sEquipos(0).iNidEq) Then
                                sEquipos(0).nGolesP = sEquipos(0).nGolesP - 1
                            Else
                                sEquipos(1).nGolesP = sEquipos(1).nGolesP - 1
                            End If

                        Case 4
                            DeshacerCambio(oReg(0), lIdPelicula)
                            FuncJugadores.VisualizarJugadores(FrmMainFlow.ListLocal, 1, 10)
                            FuncJugadores.VisualizarJugadores(FrmMainFlow.ListVisitante, 2, 10)
                    End Select
                    oReg(0)("Borrado") = 1
            End Select
        Else
            ' When no row has that ID, nothing is changed and only this message is shown.
            MsgBox("No existe El ID de pelicula que se quiere borrar!!!!", vbCritical, "ATENCION")
        End If

    End Sub

    Public Sub ListarEstadisticasJugadoresBaloncesto2(ByVal iEqAct As Short)
        ListarBasket2(iEqAct)
    End Sub

    ''' <summary>
    ''' Scans every DataGrid1 cell from column iStartCol onward. Column 3 must be a valid m:ss time
    ''' and every other column must be numeric. The scan goes through the whole grid even after a
    ''' failure, and an empty grid returns True.
    ''' </summary>
    Public Function ComprobarSiGridNumerico(ByVal iStartCol As Integer) As Boolean
        Dim bCorrecto As Boolean = True
        Dim i, j As Integer

        For j = 0 To DataGrid1.Rows.Count - 1
            For i = iStartCol To DataGrid1.ColumnCount - 1
                If i = 3 Then
                    If Not TiempoCorrecto(Trim(DataGrid1(i, j).Value)) Then bCorrecto = False
                Else
                    If Not IsNumeric(DataGrid1(i, j).Value) Then bCorrecto = False
                End If
            Next
        Next
        ComprobarSiGridNumerico = bCorrecto
    End Function

    ''' <summary>
    ''' Copies DataGrid1 columns 3 to 18 into the Alineacion row whose NIDJugador is in column 0,
    ''' matching the grid and NombColumns by position. Grid rows with no matching player are
    ''' skipped, and CShort raises an exception on a non-numeric cell.
    ''' </summary>
    Public Sub SalvarDatosGrid()
        Dim i, j As Integer
        Dim sSelect As String
        Dim NombColumns(18) As String
        Dim tc As DataTable
        Dim oReg As DataRow()
        NombColumns = {"NIDJugador", "Dorsal", "Jugador", "TJ", "NFC", "NC1", "NC2", "NC3", "NL1", "NL2", "NL3", "NA", "NRD", "NRO", "NTA", "NTR", "NFR", "NBP", "NBR"}

        tc = DsBaseDatos.Tables("Alineacion")

        For i = 0 To DataGrid1.Rows.Count - 1
            sSelect = "NIDJugador = " + Trim(DataGrid1.Item(0, i).Value)
            oReg = tc.Select(sSelect)
            If oReg.Count > 0 Then
                For j = 3 To UBound(NombColumns)
                    If (NombColumns(j) = "TJ") Then
                        oReg(0).Item(NombColumns(j)) = CShort(DataGrid1.Item(j, i).Value)
                    Else
                        oReg(0).Item(NombColumns(j)) = CShort(DataGrid1.Item(j, i).Value)
                    End If
                Next
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Rebuilds ten totals on the Equipos row for team iCodLV. It first zeroes them, then adds each
    ''' Alineacion row with the same CodLV; for example, players with NTA 1, 0 and 2 give a team NTA
    ''' of 3. Deleted lineup rows are summed as well, because the filter uses CodLV only.
    ''' </summary>
    Public Sub ActualizarTaponesEnEquipos(ByVal iCodLV As Short)
        Dim Condicion As String
        Dim Columnas(9) As String
        Columnas = {"NTA", "NTR", "NR", "NRO", "NRD", "NA", "NBP", "NBR", "NFC", "NFR"}

        Try
            Dim i As Short
            Dim oReg, oReg2 As DataRow()
            Dim tEq, tAlin As DataTable

            tEq = DsBaseDatos.Tables("Equipos")
            tAlin = DsBaseDatos.Tables("Alineacion")

            Condicion = "CodLV = " + Trim(CStr(iCodLV))
            oReg = tEq.Select(Condicion)

            ' If no team row matches, oReg(0) raises an exception, which the empty Catch absorbs,
            ' so no totals change.
            oReg(0).Item("NTA") = 0
            oReg(0).Item("NTR") = 0
            oReg(0).Item("NA") = 0
            oReg(0).Item("NR") = 0
            oReg(0).Item("NRO") = 0
            oReg(0).Item("NRD") = 0
            oReg(0).Item("NBP") = 0
            oReg(0).Item("NBR") = 0
            oReg(0).Item("NFC") = 0
            oReg(0).Item("NFR") = 0

            Condicion = "CodLV = " + Trim(CStr(iCodLV))
            oReg2 = tAlin.Select(Condicion)

            For i = 0 To UBound(oReg2)
                oReg(0).Item("NTA") += oReg2(i).Item("NTA")
                oReg(0).Item("NTR") += oReg2(i).Item("NTR")
                oReg(0).Item("NA") += oReg2(i).Item("NA")
                oReg(0).Item("NR") += oReg2(i).Item("NR")
                oReg(0).Item("NRO") += oReg2(i).Item("NRO")
                oReg(0).Item("NRD") += oReg2(i).Item("NRD")
                oReg(0).Item("NBP") += oReg2(i).Item("NBP")
                oReg(0).Item("NBR") += oReg2(i).Item("NBR")
                oReg(0).Item("NFC") += oReg2(i).Item("NFC")
                oReg(0).Item("NFR") += oReg2(i).Item("NFR")
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds one 14-cell row per non-deleted lineup player of team iEqAct, sorted by Dorsal, and
    ''' formats the DataGrid1 columns; headers come from Mensajes(615) onward.
    ''' </summary>
    Private Sub ListarEstadisticasJugadoresBalonmano(ByVal iEqAct As Short)
        Dim i, j, Reg_i As Integer
        Dim Select_i_Str As String
        Dim Order_Str As String
        Dim lin As DataGridViewRow
        Dim campo As DataGridViewCell
        Dim NombColumns(13) As String
        Dim tc As DataTable
        Dim oReg As DataRow()

        NombColumns = {"NIDJugador", "Dorsal", "Jugador", "C1", "C10", "C3", "C12", "C2", "C11", "C23", "C19", "C58", "C64", "C20"}

        tc = DsBaseDatos.Tables("Alineacion")

        DataGrid1.ColumnCount = UBound(NombColumns) + 1
        DataGrid1.AllowUserToAddRows = False
        DataGrid1.AllowUserToDeleteRows = False
        DataGrid1.AutoResizeColumns()

        Select_i_Str = "Borrado = 0 AND CodLV = " + Trim(CStr(iEqAct))
        Order_Str = "Dorsal"
        oReg = tc.Select(Select_i_Str, Order_Str)

        For Reg_i = 0 To UBound(oReg)
            lin = New DataGridViewRow
            For j = 0 To UBound(NombColumns)
                campo = New DataGridViewTextBoxCell
                campo.Value = Trim(oReg(Reg_i).Item(NombColumns(j)))
                lin.Cells.Add(campo)
            Next

            DG1.Rows.Add(lin)
        Next
        ' Ancho 0: .NET lo lleva a MinimumWidth y Mono lo rechaza; se pone ese mínimo.
        DataGrid1.Columns(0).Width = DataGrid1.Columns(0).MinimumWidth
        DataGrid1.Columns(1).Width = 30
        DataGrid1.Columns(2).Width = 110
        For i = 3 To DataGrid1.ColumnCount - 1
            DataGrid1.Columns(i).Width = 43
        Next

        ' Freezing the ID, Dorsal and Jugador columns keeps them in view while the statistics
        ' columns scroll sideways.
        DataGrid1.Columns(0).Frozen = True
        DataGrid1.Columns(1).Frozen = True
        DataGrid1.Columns(2).Frozen = True

        For i = 0 To DataGrid1.ColumnCount - 1
            DataGrid1.Columns(i).HeaderText = Mensajes(615 + i)
        Next
    End Sub

    ''' <summary>
    ''' Writes DataGrid1 columns 3 to 13 into Alineacion by position, using the same 14-name order
    ''' as ListarEstadisticasJugadoresBalonmano. CShort raises an exception on a non-numeric or
    ''' out-of-range cell.
    ''' </summary>
    Public Sub SalvarDatosGridBalonmano()
        Dim i, j As Integer
        Dim sSelect As String
        Dim NombColumns(13) As String
        Dim tc As DataTable
        Dim oReg As DataRow()
        Dim SCod As String

        NombColumns = {"NIDJugador", "Dorsal", "Jugador", "C1", "C10", "C3", "C12", "C2", "C11", "C23", "C19", "C58", "C64", "C20"}

        tc = DsBaseDatos.Tables("Alineacion")

        For i = 0 To DataGrid1.Rows.Count - 1
            sSelect = "NIDJugador = " + Trim(DataGrid1.Item(0, i).Value)
            oReg = tc.Select(sSelect)
            If oReg.Count > 0 Then
                For j = 3 To UBound(NombColumns)
                    SCod = CStr(CShort(DataGrid1.Item(j, i).Value))
                    oReg(0).Item(NombColumns(j)) = CShort(DataGrid1.Item(j, i).Value)
                Next
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Accepts text of the form minutes:seconds, where both parts are numeric and seconds are at
    ''' most 59. For example, "12:34" passes; "12:60", "1234" (no colon) and ":30" (empty minutes)
    ''' fail. Minutes have no upper limit.
    ''' </summary>
    Public Function TiempoCorrecto(ByVal sMinSeg As String) As Boolean
        Dim iPunto As Short
        Dim sMin As String
        Dim sSeg As String
        Dim Respuesta As Boolean = True
        iPunto = InStr(sMinSeg, ":")
        If iPunto = 0 Then
            Respuesta = False
        Else
            sMin = Mid(sMinSeg, 1, iPunto - 1)
            If Not IsNumeric(sMin) Then
                Respuesta = False
            Else
                sSeg = Mid(sMinSeg, iPunto + 1)
                If Not IsNumeric(sSeg) Then
                    Respuesta = False
                Else
                    If CInt(sSeg) > 59 Then Respuesta = False
                End If
            End If
        End If
        Return Respuesta
    End Function
	
    ''' <summary>
    ''' Converts "m:ss" to seconds; for example, "12:34" gives 12*60+34 = 754. It expects text that
    ''' TiempoCorrecto accepted, because with no colon Mid would get a length of -1. Totals above
    ''' 32767 seconds (past 546 minutes) do not fit the Short result.
    ''' </summary>
    Public Function GetSegundos(ByVal sMinSeg As String) As Short
        Dim iPunto As Short
        Dim sMin As String
        Dim sSeg As String

        iPunto = InStr(sMinSeg, ":")

        sMin = Mid(sMinSeg, 1, iPunto - 1)
        sSeg = Mid(sMinSeg, iPunto + 1)

        Return CShort(sMin) * 60 + CShort(sSeg)
    End Function
	
    ''' <summary>
    ''' Fills DG1 with the non-deleted lineup rows of team iEqAct, sorted by Dorsal. The cells are
    ''' added in exactly the order of NombColumns in SalvarDatosDG1, because saving maps columns
    ''' back by position.
    ''' </summary>
    Private Sub ListarBasket2(ByVal iEqAct As Short)
        Dim i As Short
        Dim filtro As String
        Dim order As String
        Dim lin As DataGridViewRow
        Dim campo As DataGridViewCell
        Dim tc As DataTable
        Dim oReg As DataRow()

        tc = DsBaseDatos.Tables("Alineacion")
        ' The rows are cleared before PonerCabecerasBasket resets ColumnCount, so no old rows are
        ' left with the wrong shape.
        DG1.Rows.Clear()

        PonerCabecerasBasket()

        filtro = "Borrado = 0 AND CodLV = " + Trim(CStr(iEqAct))
        order = "Dorsal"
        oReg = tc.Select(filtro, order)

        For i = 0 To UBound(oReg)
            lin = New DataGridViewRow
            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NIDJugador"))
            lin.Cells.Add(campo)
            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("Dorsal"))
            lin.Cells.Add(campo)
            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("Jugador"))
            lin.Cells.Add(campo)
            campo = New DataGridViewTextBoxCell
            ' TJ is stored in seconds and shown as m:ss; for example, 754 gives 754\60 = 12 and
            ' 754 Mod 60 = 34, so the cell shows "12:34". GetSegundos reverses this when saving.
            campo.Value = Trim(oReg(i)("TJ") \ 60) & ":" & String.Format("{0:00}", oReg(i)("TJ") Mod 60)
            lin.Cells.Add(campo)
            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NFC"))
            lin.Cells.Add(campo)
            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NC1"))
            lin.Cells.Add(campo)
            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NC2"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NC3"))
            lin.Cells.Add(campo)


            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NL1"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NL2"))
            lin.Cells.Add(campo)


            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NL3"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NA"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NRD"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NRO"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NTA"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NTR"))

            lin.Cells.Add(campo)
            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NFR"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NBP"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NBR"))
            lin.Cells.Add(campo)

            DG1.Rows.Add(lin)
        Next
    End Sub


    ''' <summary>
    ''' Sets up 19 columns. Column 0 holds the hidden player key used by SalvarDatosDG1. Dorsal and
    ''' Jugador are read-only and frozen, so only columns 3 to 18 can be edited, which is the range
    ''' ComprobarSiDG1Numerico checks.
    ''' </summary>
    Public Sub PonerCabecerasBasket()
        DG1.ColumnCount = 19

        DG1.Columns(0).HeaderText = "ID Jugador"

        DG1.Columns(0).Visible = False
        DG1.Columns(0).Width = DG1.Columns(0).MinimumWidth

        DG1.Columns(1).HeaderText = "Dor."
        DG1.Columns(1).ReadOnly = True
        DG1.Columns(1).Frozen = True

        DG1.Columns(1).Width = 30

        DG1.Columns(2).HeaderText = "Jugador"
        DG1.Columns(2).Frozen = True
        DG1.Columns(2).ReadOnly = True
        DG1.Columns(2).Width = 135

        DG1.Columns(3).HeaderText = "TJ(mm:ss)"
        DG1.Columns(3).ToolTipText = "Tiemp jugado (mm:ss)"
        DG1.Columns(3).Width = 55

        DG1.Columns(4).HeaderText = "NFC"
        DG1.Columns(4).ToolTipText = "Faltas personales cometidas"
        DG1.Columns(4).Width = 35

        DG1.Columns(5).HeaderText = "NC1"
        DG1.Columns(5).ToolTipText = "Tiros Libes encestados"
        DG1.Columns(5).Width = 35

        DG1.Columns(6).HeaderText = "NC2"
        DG1.Columns(6).ToolTipText = "Lanzamientos de dos encestados"
        DG1.Columns(6).Width = 35

        DG1.Columns(7).HeaderText = "NC3"
        DG1.Columns(7).ToolTipText = "Lanzamientos de tres encestados"
        DG1.Columns(7).Width = 35

        DG1.Columns(8).HeaderText = "NL1"
        DG1.Columns(8).ToolTipText = "Lanzamientos de Tiros Libres"
        DG1.Columns(8).Width = 35

        DG1.Columns(9).HeaderText = "NL2"
        DG1.Columns(9).ToolTipText = "Lanzamientos de de dos"
        DG1.Columns(9).Width = 35

        DG1.Columns(10).HeaderText = "NL3"
        DG1.Columns(10).ToolTipText = "Lanzamientos de Tres"
        DG1.Columns(10).Width = 35

        DG1.Columns(11).HeaderText = "NA"
        DG1.Columns(11).ToolTipText = "Aistencias"
        DG1.Columns(11).Width = 35

        DG1.Columns(12).HeaderText = "NRD"
        DG1.Columns(12).ToolTipText = "Rebotes defensivos capturados"
        DG1.Columns(12).Width = 35

        DG1.Columns(13).HeaderText = "NRO"
        DG1.Columns(13).ToolTipText = "Rebotes ofensivos capturados"
        DG1.Columns(13).Width = 35

        DG1.Columns(14).HeaderText = "NTA"
        DG1.Columns(14).ToolTipText = "Tapones puestos a contrarios"
        DG1.Columns(14).Width = 35

        DG1.Columns(15).HeaderText = "NTR"
        DG1.Columns(15).ToolTipText = "Tapones recibidos de contrarios"
        DG1.Columns(15).Width = 35

        DG1.Columns(16).HeaderText = "NFR"
        DG1.Columns(16).ToolTipText = "Faltas personales recibidas"
        DG1.Columns(16).Width = 35

        DG1.Columns(17).HeaderText = "NBP"
        DG1.Columns(17).ToolTipText = "Balones perdidos"
        DG1.Columns(17).Width = 35

        DG1.Columns(18).HeaderText = "NBR"
        DG1.Columns(18).ToolTipText = "Balones recuperados/robados"
        DG1.Columns(18).Width = 35

        DG1.AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' Validates DG1 from column 3 on, skipping key, dorsal and name. For sport codes 3 and 103,
    ''' column 3 must pass TiempoCorrecto and the rest must pass CabeEnShort; for any other code,
    ''' every column uses CabeEnShort. All cells are checked, and an empty grid returns True.
    ''' </summary>
    Public Function ComprobarSiDG1Numerico() As Boolean
        Dim bCorrecto As Boolean = True
        Dim i, j As Integer

        For j = 0 To DG1.Rows.Count - 1
            For i = 3 To DG1.ColumnCount - 1
                If DeporteElegido = 3 Or DeporteElegido = 103 Then
                    If i = 3 Then
                        If Not TiempoCorrecto(Trim(DG1(i, j).Value)) Then bCorrecto = False
                    Else
                        If Not CabeEnShort(DG1(i, j).Value) Then bCorrecto = False
                    End If
                Else
                    If Not CabeEnShort(DG1(i, j).Value) Then bCorrecto = False
                End If
            Next
        Next
        ComprobarSiDG1Numerico = bCorrecto
    End Function


    ''' <summary>
    ''' Saves each DG1 row into the Alineacion row with the same NIDJugador, matched by column
    ''' position. TJ is converted from m:ss with GetSegundos and the rest with CShort, so this
    ''' relies on ComprobarSiDG1Numerico having passed first.
    ''' </summary>
    Public Sub SalvarDatosDG1()
        Dim i, j As Integer
        Dim sSelect As String
        Dim NombColumns(18) As String
        Dim tc As DataTable
        Dim oReg As DataRow()

        NombColumns = {"NIDJugador", "Dorsal", "Jugador", "TJ", "NFC", "NC1", "NC2", "NC3", "NL1", "NL2", "NL3", "NA", "NRD", "NRO", "NTA", "NTR", "NFR", "NBP", "NBR"}

        tc = DsBaseDatos.Tables("Alineacion")

        For i = 0 To DG1.Rows.Count - 1
            sSelect = "NIDJugador = " + Trim(DG1.Item(0, i).Value)
            oReg = tc.Select(sSelect)
            If oReg.Count > 0 Then
                For j = 3 To UBound(NombColumns)
                    If (NombColumns(j) = "TJ") Then
                        oReg(0).Item(NombColumns(j)) = GetSegundos(Trim(DG1.Item(j, i).Value))
                    Else
                        oReg(0).Item(NombColumns(j)) = CShort(DG1.Item(j, i).Value)
                    End If
                Next
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Sets up 14 columns with the same fixed first three columns as the other sport's layout. The
    ''' order of columns 3 to 13 matches ListarBalonmano and the NombColumns of SalvarDatosDG1BM.
    ''' </summary>
    Public Sub PonerCabecerasBalonmano()
        DG1.ColumnCount = 14
        DG1.Columns(0).HeaderText = "ID Jugador"
        DG1.Columns(0).Visible = False
        DG1.Columns(0).Width = DG1.Columns(0).MinimumWidth

        DG1.Columns(1).HeaderText = "Dor."
        DG1.Columns(1).ReadOnly = True
        DG1.Columns(1).Frozen = True
        DG1.Columns(1).Width = 30

        DG1.Columns(2).HeaderText = "Jugador"
        DG1.Columns(2).Frozen = True
        DG1.Columns(2).ReadOnly = True
        DG1.Columns(2).Width = 135

        DG1.Columns(3).HeaderText = "GM"
        DG1.Columns(3).ToolTipText = "Goles marcados"
        DG1.Columns(3).Width = 50

        DG1.Columns(4).HeaderText = "Lz"
        DG1.Columns(4).ToolTipText = "Lanzamientos realizados"
        DG1.Columns(4).Width = 50

        DG1.Columns(5).HeaderText = "GPe"
        DG1.Columns(5).ToolTipText = "Goles de penalti "
        DG1.Columns(5).Width = 50

        DG1.Columns(6).HeaderText = "Lz7"
        DG1.Columns(6).ToolTipText = "Lanzamientos de penalti"
        DG1.Columns(6).Width = 50

        DG1.Columns(7).HeaderText = "Ge"
        DG1.Columns(7).ToolTipText = "Goles encajados"
        DG1.Columns(7).Width = 50

        DG1.Columns(8).HeaderText = "LzR"
        DG1.Columns(8).ToolTipText = "Lanzamientos recibidos"
        DG1.Columns(8).Width = 50

        DG1.Columns(9).HeaderText = "Pa"
        DG1.Columns(9).ToolTipText = "Paradas"
        DG1.Columns(9).Width = 50

        DG1.Columns(10).HeaderText = "Pa7"
        DG1.Columns(10).ToolTipText = "Penaltis parados"
        DG1.Columns(10).Width = 50

        DG1.Columns(11).HeaderText = "Ge7"
        DG1.Columns(11).ToolTipText = "Goles encajados de penalti "
        DG1.Columns(11).Width = 50

        DG1.Columns(12).HeaderText = "Lz7R"
        DG1.Columns(12).ToolTipText = "Lanzamientos  recibidos de penalti "
        DG1.Columns(12).Width = 50

        DG1.Columns(13).HeaderText = "Ex"
        DG1.Columns(13).ToolTipText = "Exclusiones"
        DG1.Columns(13).Width = 50

        DG1.AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' Fills DG1 with non-deleted lineup rows of team iEqAct, sorted by Dorsal. Cells are added in
    ''' the C-field order that SalvarDatosDG1BM uses to save by position.
    ''' </summary>
    Private Sub ListarBalonmano(ByVal iEqAct As Short)
        Dim i As Short
        Dim filtro As String
        Dim order As String
        Dim lin As DataGridViewRow
        Dim campo As DataGridViewCell
        Dim tc As DataTable
        Dim oReg As DataRow()

        tc = DsBaseDatos.Tables("Alineacion")
        DG1.Rows.Clear()
        PonerCabecerasBalonmano()

        filtro = "Borrado = 0 AND CodLV = " + Trim(CStr(iEqAct))
        order = "Dorsal"
        oReg = tc.Select(filtro, order)

        For i = 0 To UBound(oReg)
            lin = New DataGridViewRow
            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("NIDJugador"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("Dorsal"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("Jugador"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C1"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C10"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C3"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C12"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C2"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C11"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C23"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C19"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C58"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C64"))
            lin.Cells.Add(campo)

            campo = New DataGridViewTextBoxCell
            campo.Value = Trim(oReg(i)("C20"))
            lin.Cells.Add(campo)

            DG1.Rows.Add(lin)
        Next
    End Sub

    ''' <summary>
    ''' Saves DG1 into Alineacion by column position. Each cell has its own Try, so a cell that
    ''' fails CShort keeps its old stored value while the remaining cells and rows are still
    ''' written.
    ''' </summary>
    Public Sub SalvarDatosDG1BM()
        Dim i, j As Integer
        Dim sSelect As String
        Dim NombColumns(13) As String
        Dim tc As DataTable
        Dim oReg As DataRow()

        NombColumns = {"NIDJugador", "Dorsal", "Jugador", "C1", "C10", "C3", "C12", "C2", "C11", "C23", "C19", "C58", "C64", "C20"}
        tc = DsBaseDatos.Tables("Alineacion")

        For i = 0 To DG1.Rows.Count - 1
            sSelect = "NIDJugador = " + Trim(DG1.Item(0, i).Value)
            oReg = tc.Select(sSelect)
            If oReg.Count > 0 Then
                For j = 3 To UBound(NombColumns)
                    Try
                        oReg(0).Item(NombColumns(j)) = CShort(DG1.Item(j, i).Value)
                    Catch ex As Exception

                    End Try
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists non-deleted Peliculas rows, newest first: by Parte, Minuto and Segundo in descending
    ''' order, with ID breaking ties. A positive nReg caps the count; with 25 rows and nReg = 10,
    ''' the flag is set after the tenth row and the next pass leaves. An nReg of 0 lists everything.
    ''' </summary>
    Private Sub ListarJugadas(ByVal nReg As Short)
        Dim NumReg As Shortcut
        Dim i, j As Short
        Dim Condicion As String
        Dim Ordenacion As String
        Dim Columnas(9) As String
        Dim tc As DataTable
        Dim oReg As DataRow()
        Dim lin As DataGridViewRow
        Dim campo As DataGridViewCell
        Dim bStop As Boolean


        Columnas = {"ID", "Parte", "Minuto", "Segundo", "IDEvento", "Eq", "Jg", "C1", "JA1", "Comentario"}

        DG1.Rows.Clear()
        tc = DsBaseDatos.Tables("Peliculas")
        Condicion = "Borrado = 0"

        Ordenacion = "Parte DESC, Minuto DESC, Segundo DESC, ID DESC"
        PonerCabeceras2()

        NumReg = 0
        bStop = False

        oReg = tc.Select(Condicion, Ordenacion)

        For i = 0 To UBound(oReg)
            If (bStop) Then Exit Sub
            lin = New DataGridViewRow
            j = 0
            Do
                campo = New DataGridViewTextBoxCell
                ' A null field is shown as an empty cell, so a missing value never reaches the
                ' event lookup below.
                If IsDBNull(oReg(i).Item(Columnas(j))) Then
                    campo.Value = ""
                Else
                    Select Case DeporteElegido
                        Case 3, 103
                            ' Column 4 holds the event code. The text "20" is shown as "Tweet",
                            ' and other codes are offset into Mensajes; for example, code 7 with
                            ' sport 3 shows Mensajes(382).
                            If j = 4 Then
                                If Trim(oReg(i).Item(Columnas(j))) = "20" Then
                                    campo.Value = "Tweet"
                                Else
                                    campo.Value = Mensajes(375 + oReg(i).Item(Columnas(j)))
                                End If
                            Else
                                campo.Value = Trim(oReg(i).Item(Columnas(j)))
                            End If
                        Case 4, 104
                            If j = 4 Then
                                If Trim(oReg(i).Item(Columnas(j))) = "20" Then
                                    campo.Value = "Tweet"
                                Else
                                    campo.Value = Mensajes(522 + oReg(i).Item(Columnas(j)))
                                End If
                            Else
                                campo.Value = Trim(oReg(i).Item(Columnas(j)))
                            End If
                        Case Else
                            If j = 4 Then
                                If Trim(oReg(i).Item(Columnas(j))) = "20" Then
                                    campo.Value = "Tweet"
                                Else
                                    ' For other sports, codes above 100 all share
                                    ' MensajesDeportes(85), and lower codes map to
                                    ' MensajesDeportes(84 + code).
                                    If CShort(oReg(i).Item(Columnas(j))) > 100 Then
                                        campo.Value = MensajesDeportes(85)
                                    Else
                                        campo.Value = MensajesDeportes(84 + oReg(i).Item(Columnas(j)))
                                    End If
                                End If
                            Else
                                campo.Value = Trim(oReg(i).Item(Columnas(j)))
                            End If
                    End Select
                End If
                lin.Cells.Add(campo)
                j += 1
            Loop While j <= 9
            DG1.Rows.Add(lin)
            NumReg = NumReg + 1

            If nReg <> 0 Then
                If NumReg >= nReg Then
                    bStop = True
                End If
            End If
        Next


    End Sub

End Class
