''' <summary>
''' Lets the user pick a competition, then a season year, then a team, and edit that team's season
''' statistics row in Palmares_Estadisticas_Equipos. Each combo's change handler clears the controls
''' below it and stores the chosen ids in form fields, so the choices must be made in that order
''' before saving. SacarEstEquipo lists each known statistic column as a grid row of field name,
''' label and value, showing -1 as blank. BtnActualizar_Click validates the grid with CheckDatosDG,
''' then writes it back into the same row, creating the row if absent and storing blanks as -1.
''' </summary>
Public Class FrmEstEquipos

    'Declaración de Varibales internas
    Dim idCompUnicoSel As Integer
    ''' <summary>
    ''' The indicealfa ids of the selected competition and team (see also idEquipoElvitraSel); they
    ''' are written only when a new statistics row is created.
    ''' </summary>
    Dim idCompeElvitraSel As Integer
    ''' <summary>
    ''' The selected season year, used as the Year filter when reading and saving.
    ''' </summary>
    Dim idTempSel As Integer
    ''' <summary>
    ''' Competition-season id, used only to load the team list; the statistics queries filter on
    ''' idCompUnicoSel and Year instead.
    ''' </summary>
    Dim idCompeSel As Integer
    Dim idEquipoSel As Integer
    Dim idEquipoElvitraSel As Integer

    ''' <summary>
    ''' Only the competition combo is filled at load; the buttons stay hidden until a team is
    ''' chosen.
    ''' </summary>
    Private Sub FrmEstEquipos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        Me.BtnActualizar.Visible = False
        Me.BtnCancelar.Visible = False


        CargarCompeticiones_idUnico(cbCom, 1, False, 2)
    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCom.SelectedIndexChanged
        ' Clearing or resetting the combo can raise this event with no selection; the guard
        ' ignores that case.
        If Me.cbCom.SelectedIndex < 0 Then Exit Sub
        Me.CbTemp.Items.Clear()
        Me.cbEq.Items.Clear()
        Me.BtnActualizar.Visible = False
        Me.BtnCancelar.Visible = False
        ' Dependent controls are reset so a grid from the previous competition cannot be saved
        ' against the new one.
        Me.DG1.Rows.Clear()

        CargarAnnos_Combo(Me.CbTemp, 1990, 1, "DESC")
        ' SelectedItem is late bound; the combo items must expose indice and indicealfa members.
        Me.idCompUnicoSel = Me.cbCom.SelectedItem.indice
        Me.idCompeElvitraSel = Me.cbCom.SelectedItem.indicealfa
    End Sub


    Private Sub CbTemp_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CbTemp.SelectedIndexChanged
        ' Same guard as cbCom: an empty selection is ignored.
        If Me.CbTemp.SelectedIndex < 0 Then Exit Sub
        Me.cbEq.Items.Clear()
        Me.Frame4.Visible = False
        Me.DG1.Rows.Clear()

        Me.idTempSel = Me.CbTemp.SelectedItem.indice


        ' Resolves the competition-season id from the unique competition id and the year; it feeds
        ' CargarEquipos only.
        idCompeSel = GetIdCompeUsandoUnico(bdMySQL, idCompUnicoSel, idTempSel)

        CargarEquipos(cbEq, idCompeSel)
    End Sub

    ''' <summary>
    ''' Builds three columns: hidden column 0 holds the database field name used as the key on save,
    ''' column 1 is the read-only label, and column 2 is the editable value. Runs on every team
    ''' selection before the grid is filled.
    ''' </summary>
    Public Sub PonerCabeceraDGEst()
        Me.DG1.ColumnCount = 3
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToOrderColumns = False
        Me.DG1.ReadOnly = False

        Me.DG1.Columns(0).HeaderText = "Clave"
        Me.DG1.Columns(1).HeaderText = "Concepto"
        Me.DG1.Columns(2).HeaderText = "Valor (blanco si desconocido)"

        Me.DG1.Columns(0).Width = 50
        Me.DG1.Columns(0).Visible = False
        Me.DG1.Columns(1).Width = 250
        Me.DG1.Columns(2).Width = 250

        Me.DG1.Columns(1).ReadOnly = True

    End Sub

    Private Sub cbEq_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbEq.SelectedIndexChanged
        If Me.cbEq.SelectedIndex > -1 Then
            Me.BtnActualizar.Visible = True
            Me.BtnActualizar.Enabled = True
            Frame4.Visible = True

            PonerCabeceraDGEst()
            ' Stored for BtnActualizar_Click, which builds its query and new-row keys from these
            ' fields.
            Me.idEquipoSel = Me.cbEq.SelectedItem.INDICE
            Me.idEquipoElvitraSel = Me.cbEq.SelectedItem.INDICEalfa
            SacarEstEquipo(Me.DG1, idCompUnicoSel, idTempSel, Me.cbEq.SelectedItem.INDICE)

        End If
    End Sub

    ''' <summary>
    ''' Clears the grid, opens the row matching competition, year and team, and builds one grid row
    ''' per mapped statistic column.
    ''' </summary>
    Public Sub SacarEstEquipo(ByVal Dg As DataGridView, ByVal idCompeUnico As Integer, ByVal idTemp As Integer, ByVal idEquipo As Integer)
        Dim NuevaTablaLw As DataGridViewCell
        Dim NuevaFilaLw As DataGridViewRow
        Dim i As Short
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim CadCab As String

        sql = "SELECT * FROM Palmares_Estadisticas_Equipos"
        sql = sql & " WHERE idCompeUnico = " & Trim(idCompeUnico)
        sql = sql & " AND Year = " & Trim(idTemp)
        sql = sql & " AND idEquipo = " & Trim(idEquipo)
        Dg.Rows.Clear()

        rs = New ADODB.Recordset

        rs.Open(sql, bdMySQL)

        ' Loops over the recordset's fields, not its records. The field list comes from SELECT *
        ' even when no row matches, so the grid lists every mapped column in both cases.
        For i = 0 To rs.Fields.Count - 1
            CadCab = ""

            ' Only field names listed here become grid rows. Ids, Year, usrModif and any other
            ' unmatched column leave CadCab empty and are skipped, so a new statistic column needs
            ' a case here to be editable.
            Select Case rs.Fields(i).Name
                Case "PNT"
                    CadCab = "Puntos"

                Case "NPJ"
                    CadCab = "Partidos jugados"
                Case "NPG"
                    CadCab = "Partidos ganados"
                Case "NPE"
                    CadCab = "Partidos empatados"
                Case "NPP"
                    CadCab = "Partidos perdidos"

                Case "NPJC"
                    CadCab = "Partidos jugados casa"
                Case "NPJF"
                    CadCab = "Partidos jugados fuera"

                Case "NPGC"
                    CadCab = "Partidos ganados casa"
                Case "NGJF"
                    CadCab = "Partidos ganados fuera"

                Case "NPEC"
                    CadCab = "Partidos empatados casa"
                Case "NPEF"
                    CadCab = "Partidos empatados fuera"

                Case "NPPC"
                    CadCab = "Partidos perdidos casa"
                Case "NPPF"
                    CadCab = "Partidos perdidos  fuera"

                Case "NGF"
                    CadCab = "Goles a favor"
                Case "NGC"
                    CadCab = "Goles en contra"

                Case "NGFC"
                    CadCab = "Goles a favor en casa"
                Case "NGFF"
                    CadCab = "Goles a favor fuera"

                Case "NGCC"
                    CadCab = "Goles en contra en casa"
                Case "NGCF"
                    CadCab = "Goles en contra fuera"

                Case "NGFP"
                    CadCab = "Goles a favor de penalty"
                Case "NGCP"
                    CadCab = "Goles en contra de penalty"

                Case "NGPP"
                    CadCab = "Goles en contra en propia puerta"

                Case "NGTI"
                    CadCab = "Goles marcados por los titulares"
                Case "NGSU"
                    CadCab = "Goles marcados por los suplentes"

                Case "NTR"
                    CadCab = "Tarjetas rojas"
                Case "NTRC"
                    CadCab = "Tarjetas rojas casa"
                Case "NTRF"
                    CadCab = "Tarjetas rojas fuera"
                Case "NTA"
                    CadCab = "Tarjetas amarillas"
                Case "NTAC"
                    CadCab = "Tarjetas amarillas casa"
                Case "NTAF"
                    CadCab = "Tarjetas amarillas fuera"

                Case "NAG"
                    CadCab = "Asistencias de Gol"

                Case "NC"
                    CadCab = "Cambios"

                Case "NJU"
                    CadCab = "Jugadores usados"

                Case "NFF"
                    CadCab = "Faltas recibidas"
                Case "NFC"
                    CadCab = "Faltas cometidas"
                Case "NFFC"
                    CadCab = "Faltas recibidas en casa"
                Case "NFFF"
                    CadCab = "Faltas recibidas fuera"

                Case "NFCC"
                    CadCab = "Faltas cometidas en casa"
                Case "NFCF"
                    CadCab = "Faltas cometidas fuera"

                Case "NPF"
                    CadCab = "Penalties recibidos"
                Case "NPC"
                    CadCab = "Penalties cometidos"

                Case "NPFC"
                    CadCab = "Penalties recibidos en casa"
                Case "NPFF"
                    CadCab = "Penalties recibidos fuera"

                Case "NPCC"
                    CadCab = "Penalties cometidos en casa"
                Case "NPCF"
                    CadCab = "Penalties cometidos fuera"

                Case "NRT"
                    CadCab = "Remates"
                Case "NRP"
                    CadCab = "Remates porteria"
                Case "NPA"
                    CadCab = "Paradas"
                Case "NTP"
                    CadCab = "Pases"
                Case "NPB"
                    CadCab = "Pases Buenos"
                Case "NDE"
                    CadCab = "Despejes "
                Case "NIN"
                    CadCab = "Intercepciones"

            End Select


            If CadCab <> "" Then
                NuevaFilaLw = New DataGridViewRow

                NuevaTablaLw = New DataGridViewTextBoxCell
                ' The field name goes into the hidden key column so the save can address rs.Fields
                ' by name.
                NuevaTablaLw.Value = Trim(rs.Fields(i).Name)
                NuevaFilaLw.Cells.Add(NuevaTablaLw)


                NuevaTablaLw = New DataGridViewTextBoxCell
                NuevaTablaLw.Value = Trim(CadCab)
                NuevaFilaLw.Cells.Add(NuevaTablaLw)


                NuevaTablaLw = New DataGridViewTextBoxCell
                ' On EOF no row exists yet, so every value is shown blank.
                If Not rs.EOF Then
                    ' -1 is the stored marker for an unknown value and is shown as blank. For
                    ' example, NPJ = -1 displays empty, while NPJ = 12 displays "12".
                    If CInt(Trim(rs.Fields(i).Value)) = -1 Then
                        NuevaTablaLw.Value = ""
                    Else
                        NuevaTablaLw.Value = Trim(rs.Fields(i).Value)
                    End If
                Else
                    NuevaTablaLw.Value = ""
                End If
                NuevaFilaLw.Cells.Add(NuevaTablaLw)


                Dg.Rows.Add(NuevaFilaLw)
            End If


        Next

        rs.Close()
        rs = Nothing


    End Sub

    ''' <summary>
    ''' Blank cells are allowed and mean unknown; non-blank cells must be numeric and not negative.
    ''' Checking continues after a failure, so each bad row gets its own message, and the result is
    ''' False if any row failed. For example, "-3" reports negative and "abc" reports not numeric.
    ''' </summary>
    Public Function CheckDatosDG() As Boolean
        Dim i As Short
        Dim bRes As Boolean = True

        For i = 0 To DG1.RowCount - 1
            If Trim(DG1.Rows(i).Cells(2).Value) <> "" Then
                If IsNumeric(Trim(DG1.Rows(i).Cells(2).Value)) Then
                    If CInt(Trim(DG1.Rows(i).Cells(2).Value)) < 0 Then
                        MsgBox("El valor de " & Trim(DG1.Rows(i).Cells(1).Value) & " es negativo", vbCritical, "Atención")
                        bRes = False
                    End If
                Else
                    MsgBox("El valor de " & Trim(DG1.Rows(i).Cells(1).Value) & " no es númerico", vbCritical, "Atención")
                    bRes = False
                End If
            End If
        Next

        Return bRes
    End Function

    Private Sub BtnActualizar_Click(sender As System.Object, e As System.EventArgs) Handles BtnActualizar.Click
        Dim i As Short
        Dim rs As ADODB.Recordset = Nothing
        Dim sql As String

        Try
            If CheckDatosDG() Then
                sql = "SELECT * FROM Palmares_Estadisticas_Equipos"
                sql = sql & " WHERE idCompeUnico = " & Trim(idCompUnicoSel)
                sql = sql & " AND Year = " & Trim(idTempSel)
                sql = sql & " AND idEquipo = " & Trim(idEquipoSel)

                rs = New ADODB.Recordset
                ' A dynamic cursor with optimistic locking allows the row to be edited or appended
                ' and then written with Update.
                rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' EOF means the team has no statistics for this season yet, so a new record is
                ' added.
                If rs.EOF Then
                    rs.AddNew()

                    ' The key fields are assigned after InicializarRegistro, so they hold the
                    ' current selections.
                    InicializarRegistro(rs)

                    rs.Fields("idEquipo").Value = idEquipoSel
                    rs.Fields("idEquipoElvitra").Value = idEquipoElvitraSel
                    rs.Fields("idCompeUnico").Value = Me.idCompUnicoSel
                    rs.Fields("idCompeElvitra").Value = Me.idCompeElvitraSel
                    rs.Fields("Year").Value = Me.idTempSel

                End If

                ' Each grid row is mapped back to its field through hidden column 0. A blank value
                ' stores -1, mirroring the display rule in SacarEstEquipo.
                For i = 0 To DG1.RowCount - 1
                    If Trim(DG1.Rows(i).Cells(2).Value) = "" Then
                        rs.Fields(Trim(DG1.Rows(i).Cells(0).Value)).Value = -1 ' Campo no informado
                    Else
                        rs.Fields(Trim(DG1.Rows(i).Cells(0).Value)).Value = CInt(Trim(DG1.Rows(i).Cells(2).Value))
                    End If


                Next

                ' Stamps the record in the form "user-YYYY-MM-DD-T time-of-day", with month and
                ' day zero-padded to two digits.
                With rs.Fields("usrModif") : .Value = Nid_Usuario & "-" & String.Format("{0:0000}", Date.Today.Year) & "-" & String.Format("{0:00}", Date.Today.Month) & "-" & String.Format("{0:00}", Date.Today.Day) & "-T " & TimeOfDay.TimeOfDay.ToString : End With

                rs.Update()
                rs.Close()
                rs = Nothing

                ' After a save the team selection is cleared and the button disabled, so the same
                ' grid cannot be resubmitted. Setting SelectedIndex to -1 raises
                ' cbEq_SelectedIndexChanged, but its index check skips all work.
                Frame4.Visible = False

                cbEq.SelectedIndex = -1
                cbEq.Text = ""

                BtnActualizar.Enabled = False
            Else
                ' Validation already showed its messages, so nothing is written.
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Error actualizando estadisticas de equipo. ERR: " & ex.ToString(), vbCritical, "Atención")
            ' If the recordset is still open, any pending edit or new record is cancelled before
            ' closing, so no half-written change stays pending.
            If rs IsNot Nothing AndAlso (rs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End If
        End Try
    End Sub
End Class
