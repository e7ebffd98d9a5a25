' Lets the user pick a competition list and a date range, shows the matching matches from the
' Calendario table in a grid, and assigns TV channels to the rows the user ticks. On first paint
' it reads command-line settings or defaults, opens the MySQL connection and fills the list combo.
' The search button validates the inputs and calls ListarPartidos, which rebuilds the grid columns
' through PonerCabeceras and then puts a tick column first. Two buttons open FrmTvs in different
' modes, recorded in iFormatoProcedencia. BtnAct then reads the resulting shared selection to
' update each ticked row before relisting.
Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms
Public Class FrmPlanificar
    ''' <summary>
    ''' Holds the range in yyyymmdd form, written by ListarPartidos; the picker handlers declare
    ''' locals of the same name, so they leave these fields untouched.
    ''' </summary>
    Dim FechaDesde As String
    Dim FechaHasta As String

    Private Sub FrmPlanificar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Fecha As String
        'me pongo en el centro de la pantalla y arriba de todo
        Me.CenterToScreen()
        Me.Top = 0
        ' Centering and then overriding Top and Left keeps the form horizontally centered on the
        ' primary screen's working area but pinned to its top edge.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        Frame1.Visible = False

        dgvPla.Visible = False
        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()

        ' Arms the one-time setup in FrmPlanificar_Paint, which clears the flag on the first
        ' paint.
        bActivateMain = True
        ' The raw command line is parsed later in the Paint handler as KEY=value pairs joined by
        ' "&".
        LineaComandos = Command()

        'poner fechas con la de hoy
        Fecha = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        Fecha = Fecha & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        Fecha = Fecha & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Year)

        txt_FechaDesde.Text = Fecha
        txt_FechaHasta.Text = Fecha

        dgvPla.Visible = False
    End Sub

    Private Sub FrmPlanificar_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paint fires many times; only the first pass after Load runs the setup.
        If Not bActivateMain Then Exit Sub

        bActivateMain = False
        iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR    'por defecto
        bMySQLAbierta = False
        Nivel_Usuario = -1


        Dim Opcion As String = ""

        Nivel_Usuario = Get_Nivel_Usuario()

        If Not Trim(LineaComandos) = "" Then
            Dim VarAux() As String = Split(LineaComandos, "&")
            Dim VarAux2() As String
            For i = 0 To UBound(VarAux)
                VarAux2 = Split(VarAux(i), "=")
                ' Keys compare case-insensitively through UCase; unknown keys are ignored.
                Select Case UCase(VarAux2(0))
                    Case "SERVIDOR"
                        Unidad_Servidor = Trim(VarAux2(1))
                    Case "MODOTRABAJO"
                        iModoTrabajo = CShort(Trim(VarAux2(1)))
                    Case "USER"
                        Nom_Usuario = Trim(VarAux2(1))
                    Case "IDUSER"
                        Nid_Usuario = Trim(VarAux2(1))
                    Case "NIVELUSER"
                        Nivel_Usuario = CShort(Trim(VarAux2(1)))
                    Case "OPCION"
                        Opcion = Trim(VarAux2(1))
                End Select
            Next i

            Abrir_BBDD_MySQL()
            Maquina = CheckIfMaquinaDefinida(Maquina)
        Else
            ' With no arguments the app runs as the Windows user, with drive c:, level 88 and user
            ' id 0.
            Nom_Usuario = Leer_Nombre_Usuario()
            Unidad_Servidor = "c:"
            Nivel_Usuario = 88
            Nid_Usuario = 0
            Abrir_BBDD_MySQL()
            Maquina = CheckIfMaquinaDefinida(Maquina)
        End If

        ' Level 99 chooses the working mode in FrmModo, after which the connection is closed and
        ' reopened and the machine checked again. In server mode an empty server drive ends the
        ' whole application through End.
        Select Case Nivel_Usuario
            Case 99
                FrmModo.ShowDialog()
                Cerrar_BBDD_MySQL()
                Abrir_BBDD_MySQL()
                Maquina = CheckIfMaquinaDefinida(Maquina)

                Select Case iModoTrabajo
                    Case MODO_TRABAJO_EN_LOCAL
                        Unidad_Servidor = "C:"
                    Case MODO_TRABAJO_EN_SERVIDOR
                        Unidad_Servidor = Sacar_Unidad_Servidor()
                        If Trim(Unidad_Servidor) = "" Then
                            End
                        End If
                End Select
        End Select

        ' Runs for every level, after the connection has been opened in either branch above.
        CargarListasCompeticiones(CbList)
    End Sub

    Private Sub CmdSelectDesde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSelectDesde.Click
        DTDesde.Visible = True
        DTDesde.Focus()
        ' Sending F4 to the focused DateTimePicker drops its calendar open, so one click both
        ' shows and opens it.
        SendKeys.Send("{F4}")
    End Sub

    ''' <summary>
    ''' Hides the picker again when the mouse is released on it.
    ''' </summary>
    Private Sub DTDesde_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DTDesde.MouseUp
        DTDesde.Visible = False
    End Sub

    Private Sub CmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBuscar.Click
        ' The panels are reset before validation, so a failed check still leaves the grid shown
        ' and the TV panel hidden.
        Frame1.Visible = True
        Frame2.Visible = False
        BtnAct.Visible = False
        dgvPla.Visible = True
        If txt_FechaDesde.Text = "" Then
            MsgBox("HAY QUE SELECCIONAR UNA FECHA DE DESDE.", vbCritical, "Atención")
            Exit Sub
        End If

        If txt_FechaHasta.Text = "" Then
            MsgBox("HAY QUE SELECCIONAR UNA FECHA DE HASTA.", vbCritical, "Atención")
            Exit Sub
        End If

        If CbList.SelectedIndex < 0 Then
            MsgBox("HAY QUE SELECCIONAR UNA LISTA DE COMPETICIONES.", vbCritical, "Atención")
            Exit Sub
        End If
        ListarPartidos()
    End Sub

    Private Sub DTDesde_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTDesde.ValueChanged
        Dim FechaDesde As String
        ' Zero-padded dd-mm-yyyy; ListarPartidos depends on these fixed positions.
        FechaDesde = String.Format("{0:00}", DTDesde.Value.Day) & "-" & String.Format("{0:00}", DTDesde.Value.Month) & "-" & String.Format("{0:0000}", DTDesde.Value.Year)
        txt_FechaDesde.Text = FechaDesde
        DTDesde.Visible = False
    End Sub

    Private Sub CmdSelectHasta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSelectHasta.Click
        DTHasta.Visible = True
        ' Hides the other picker so that only one calendar is open at a time.
        DTDesde.Visible = False
        DTHasta.Focus()
        SendKeys.Send("{F4}")
    End Sub

    Private Sub DTHasta_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DTHasta.MouseUp
        DTHasta.Visible = False
    End Sub

    Private Sub DTHasta_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTHasta.ValueChanged
        Dim FechaHasta As String
        FechaHasta = String.Format("{0:00}", DTHasta.Value.Day) & "-" & String.Format("{0:00}", DTHasta.Value.Month) & "-" & String.Format("{0:0000}", DTHasta.Value.Year)
        txt_FechaHasta.Text = FechaHasta
        DTHasta.Visible = False
    End Sub

    ''' <summary>
    ''' Fills a grid with 21 sample rows, "Prueba0" to "Prueba20", then adds a tick column at
    ''' position 0 and a combo column with Tv1 and Tv2. The tick column raises the column count to
    ''' 2, so inserting the combo at index 2 puts it last.
    ''' </summary>
    Sub RellenarDG(ByVal dg1 As DataGridView)
        Dim i As Int16
        Dim chk As New DataGridViewCheckBoxColumn
        Dim cb As New DataGridViewComboBoxColumn
        Dim dgtbc As DataGridViewTextBoxCell
        Dim dgr As DataGridViewRow


        ' Set the column count.
        dg1.ColumnCount = 1
        dg1.AllowUserToAddRows = False

        ' Add 21 rows to DataGridView.
        For i = 0 To 20
            dgr = New DataGridViewRow
            dgtbc = New DataGridViewTextBoxCell
            dgtbc.Value = "Prueba" & Trim(i)
            dgr.Cells.Add(dgtbc)
            dg1.Rows.Add(dgr)
        Next i

        ' Add a CheckBox column at the first position (0).
        chk.HeaderText = "Sel"
        chk.Width = 30
        chk.Name = "checkBoxColumn"
        dg1.Columns.Insert(0, chk)

        cb.HeaderText = "cb"
        cb.Width = 100
        cb.Items.Add("Tv1")
        cb.Items.Add("Tv2")
        dg1.Columns.Insert(2, cb)

    End Sub

    Sub CargarListasCompeticiones(ByVal cb1 As ToolStripComboBox)
        Dim Consulta As String
        Dim Rs As ADODB.Recordset

        ' Only lists of the TV-competitions type, sorted by name, are loaded. Each becomes an
        ' addLista holding the name and idLista, whose indice ListarPartidos later reads.
        Consulta = "SELECT * FROM Listas" & " WHERE idTipoLista = " & Trim(TIPO_LISTA_COMPETICIONES_CON_TV) & " ORDER BY nblista"
        Rs = New ADODB.Recordset

        Rs.Open(Consulta, bdMySQL)

        ' Cleared first so that reloading does not duplicate entries.
        cb1.Items.Clear()
        While Not Rs.EOF
            cb1.Items.Add(New addLista(Trim(Rs.Fields("nbLista").Value), CInt(Rs.Fields("idLista").Value), 0))
            Rs.MoveNext()
        End While
        Rs.Close()
        Rs = Nothing

    End Sub
    Sub PonerCabeceras()
        ' Clearing Columns also drops the tick column from the previous listing, so repeated
        ' searches don't stack tick columns.
        dgvPla.Rows.Clear()
        dgvPla.Columns.Clear()
        ' Ten columns are created, but only the first eight get headers and widths, matching the
        ' eight cells per row from ListarPartidos. Each index shifts right by one once the tick
        ' column is inserted.
        dgvPla.ColumnCount = 10
        dgvPla.AllowUserToAddRows = False
        dgvPla.Columns(0).HeaderText = "idCompe"
        dgvPla.Columns(1).HeaderText = "idCal"
        dgvPla.Columns(2).HeaderText = "Local"
        dgvPla.Columns(3).HeaderText = "Visitante"
        dgvPla.Columns(4).HeaderText = "Fecha"
        dgvPla.Columns(5).HeaderText = "Hora"
        dgvPla.Columns(6).HeaderText = "TV's"
        dgvPla.Columns(7).HeaderText = "idTvs"

        dgvPla.Columns(0).Width = 50
        dgvPla.Columns(1).Width = 50
        dgvPla.Columns(2).Width = 150
        dgvPla.Columns(3).Width = 150
        dgvPla.Columns(4).Width = 75
        dgvPla.Columns(5).Width = 55
        dgvPla.Columns(6).Width = 350
        dgvPla.Columns(7).Width = 200

        ' idCal and idTvs stay hidden but are read back by position. For example, BtnAct_Click
        ' uses column 2 as idCal once the tick column sits at 0.
        dgvPla.Columns(1).Visible = False
        dgvPla.Columns(7).Visible = False
    End Sub

    Private Sub dgvPla_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPla.CellContentClick
        Dim i As Integer
        Dim ifila As Int16

        ifila = e.RowIndex
        ' Only clicks on the tick column of a real row act; header clicks arrive with RowIndex -1.
        If ifila < 0 Or e.ColumnIndex <> 0 Then Exit Sub

        ' Toggles the tick by hand and paints the whole row yellow when marked and white when
        ' unmarked, so selections stand out.
        If dgvPla.Item(0, ifila).FormattedValue = False Then

            For i = 0 To dgvPla.Columns.Count - 1
                dgvPla.Item(i, ifila).Style.BackColor = Color.Yellow
            Next

            dgvPla.Item(0, ifila).Value = True
        Else

            For i = 0 To dgvPla.Columns.Count - 1
                dgvPla.Item(i, ifila).Style.BackColor = Color.White
            Next

            dgvPla.Item(0, ifila).Value = False
        End If

    End Sub

    Private Sub dgvPla_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvPla.DataError
        MsgBox("paso por data error")
    End Sub

    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        ' Mode 2001 tells FrmTvs, and later BtnAct_Click, how to resolve the chosen TVs; Button1
        ' uses 2000.
        iFormatoProcedencia = 2001
        Dim frmT As New FrmTvs
        frmT.ShowDialog()
        frmT = Nothing

        ' FrmTvs is modal, so ListaIdsTVsSel and ListaTVsSel already hold its result here; the
        ' update button only appears when something was chosen.
        If Not ListaIdsTVsSel = "" Then
            Frame2.Visible = True
            TxtTvs.Text = ListaTVsSel
            BtnAct.Visible = True
        Else
            Frame2.Visible = False
            BtnAct.Visible = False
        End If

    End Sub

    Private Sub BtnAct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAct.Click
        Dim i As Integer
        Dim idTv As Integer
        If ListaIdsTVsSel = "" Then Exit Sub
        ' Mode 2000 takes the id in sidTvSel. Mode 2001 uses sidTvSel if it is set, otherwise the
        ' id GetIdTVGrupo returns for the whole id list. Any other mode leaves idTv at 0.
        Select Case iFormatoProcedencia
            Case 2000
                idTv = sidTvSel
            Case 2001
                If sidTvSel <> "" Then
                    idTv = sidTvSel
                Else
                    idTv = GetIdTVGrupo(ListaIdsTVsSel)
                End If
        End Select
        'aqui habria que apuntar en el calendario, estas tvs
        For i = 0 To dgvPla.RowCount - 1
            ' With the tick column at 0, column 1 is idCompe and column 2 is idCal.
            If dgvPla.Item(0, i).FormattedValue = True Then
                'tiene la marca
                ActualizaCalendarioTV(dgvPla.Item(1, i).Value, dgvPla.Item(2, i).Value, idTv)
            End If
        Next i

        ' Relisting rebuilds the grid, showing the new TVs and clearing every tick and highlight.
        ListarPartidos()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        iFormatoProcedencia = 2000
        Dim frmT As New FrmTvs
        frmT.ShowDialog()
        frmT = Nothing

        If Not ListaIdsTVsSel = "" Then
            Frame2.Visible = True
            TxtTvs.Text = ListaTVsSel
            BtnAct.Visible = True
        Else
            Frame2.Visible = False
            BtnAct.Visible = False
        End If
    End Sub
    Sub ListarPartidos()
        Dim Consulta As String
        Dim Rs As ADODB.Recordset
        Dim Cmd As ADODB.Command
        Dim idCompes As String
        Dim sidTvs As String
        Dim sTvs As String
        Dim DZ As DataGridViewCell
        Dim chk As DataGridViewCheckBoxColumn
        Dim DR As DataGridViewRow

        ' The competition ids for the chosen list are concatenated into the IN clause, while the
        ' dates go in as parameters.
        idCompes = GetIdCompes(CbList.SelectedItem.indice)

        ' Reorders dd-mm-yyyy into yyyymmdd by position: characters 7 onward are the year, 4–5 the
        ' month and 1–2 the day. With the year first, text order matches date order.
        FechaDesde = Mid(txt_FechaDesde.Text, 7) & Mid(txt_FechaDesde.Text, 4, 2) & Mid(txt_FechaDesde.Text, 1, 2)
        FechaHasta = Mid(txt_FechaHasta.Text, 7) & Mid(txt_FechaHasta.Text, 4, 2) & Mid(txt_FechaHasta.Text, 1, 2)

        Consulta = "SELECT idCompe, idCal, nbLoc, nbVis, Fecha, Hora, idTv FROM Calendario"
        Consulta &= " WHERE idCompe IN (" & idCompes & ")"
        Consulta &= " AND Fecha >= ?"
        Consulta &= " AND Fecha <= ?"
        Consulta &= " ORDER BY idCompe, Fecha"

        Cmd = New ADODB.Command
        Cmd.ActiveConnection = bdMySQL
        Cmd.CommandText = Consulta
        ' ADODB binds "?" placeholders by position, so FechaDesde must be appended before
        ' FechaHasta.
        Cmd.Parameters.Append(Cmd.CreateParameter("FechaDesde", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, FechaDesde))
        Cmd.Parameters.Append(Cmd.CreateParameter("FechaHasta", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, FechaHasta))
        Rs = Cmd.Execute()


        PonerCabeceras()

        While Not Rs.EOF
            DR = New DataGridViewRow
            DZ = New DataGridViewTextBoxCell
            DZ.Value = Trim(Rs.Fields("idCompe").Value)
            DR.Cells.Add(DZ)

            DZ = New DataGridViewTextBoxCell
            DZ.Value = Trim(Rs.Fields("idCal").Value)
            DR.Cells.Add(DZ)

            DZ = New DataGridViewTextBoxCell
            DZ.Value = Trim(Rs.Fields("nbLoc").Value)
            DR.Cells.Add(DZ)

            DZ = New DataGridViewTextBoxCell
            DZ.Value = Trim(Rs.Fields("nbVis").Value)
            DR.Cells.Add(DZ)

            DZ = New DataGridViewTextBoxCell
            DZ.Value = Trim(Rs.Fields("Fecha").Value)
            DR.Cells.Add(DZ)

            DZ = New DataGridViewTextBoxCell
            DZ.Value = Trim(Rs.Fields("Hora").Value)
            DR.Cells.Add(DZ)

            sTvs = ""
            ' GetTvs is given the row's idTV. Its return fills the hidden id column, and sTvs,
            ' cleared for each row, fills the visible names column.
            sidTvs = GetTvs(Rs.Fields("idTV").Value, sTvs)

            DZ = New DataGridViewTextBoxCell
            DZ.Value = Trim(sTvs)
            DR.Cells.Add(DZ)

            DZ = New DataGridViewTextBoxCell
            DZ.Value = Trim(sidTvs)
            DR.Cells.Add(DZ)


            dgvPla.Rows.Add(DR)
            Rs.MoveNext()
        End While
        Rs.Close()
        Rs = Nothing
        Cmd = Nothing

        ' Added after the rows, so every row gets an unchecked tick cell at position 0 and the
        ' data columns move one place right.
        chk = New DataGridViewCheckBoxColumn
        chk.HeaderText = ""
        chk.Width = 30
        chk.Name = "checkBoxColumn"
        dgvPla.Columns.Insert(0, chk)

    End Sub


End Class
