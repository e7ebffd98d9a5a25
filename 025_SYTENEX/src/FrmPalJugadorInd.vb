' Shows and edits rows of Palmares_Protagonistas_Titulos in the grid DG1, in one of two modes
' chosen by iFormatoProcedencia. With 1010 the user picks a team type and then a team, and the
' grid lists every palmarés row linked to that team. In any other mode the grid lists the rows of
' protagonist lNidSel, and a chain of combos (title, team type, team, competition, season) builds
' a new row, each selection revealing the next frame and filling the next combo. Load sets
' captions and frames, and the first Paint fills combos and grid once. BtnAdd validates, may
' delete conflicting rows, then inserts or updates and reloads the grid; double-clicking a row
' deletes it by the id kept in hidden column 5.
Imports ADODB
Public Class FrmPalJugadorInd

    ''' <summary>
    ''' Set False on Load and True on the first Paint, so the one-time loading in Paint runs once;
    ''' every later repaint exits at once.
    ''' </summary>
    Dim bActive As Boolean

    Private Sub FrmPalJugadorInd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CenterToParent()

        bActive = False
        ' Both modes keep BtnAdd hidden; it only appears once a season is chosen in
        ' CbTemp_SelectedIndexChanged.
        Select Case iFormatoProcedencia
            Case 1010
                Me.Text = "Consulta del palmares de jugadores de un equipo"
                Frame1.Visible = True
                Frame2.Visible = False
                Frame3.Visible = True
                Frame4.Visible = False
                Frame5.Visible = False
                Frame6.Visible = False
                Frame7.Visible = False
                Frame8.Visible = True
                BtnAdd.Visible = False

            Case Else
                Me.Text = "PALMARÉS INDIVIDUAL DE " & UCase(JugSel) & "     ID=" & Trim(lNidSel)
                Frame1.Text = "PALMARÉS INDIVIDUAL DE " & UCase(JugSel) & "     ID=" & Trim(lNidSel)
                Frame1.Visible = True
                Frame2.Visible = True
                Frame3.Visible = False
                Frame4.Visible = False
                Frame5.Visible = False
                Frame6.Visible = False
                Frame7.Visible = False
                Frame8.Visible = True
                BtnAdd.Visible = False

                ' Frame7 gets its caption now but stays hidden until a season is selected.
                Frame7.Text = "Extra info (info. si la necesita el titulo que se esta introduciendo. Ejemplo Max. Goleador de un equipo rellenar con número de goles, etc)"

        End Select


    End Sub
    Private Sub FrmPalJugadorInd_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActive = True Then Exit Sub

        bActive = True
        Select Case iFormatoProcedencia

            ' In mode 1010 only the team-type combo is filled; Frame3 is already visible, so the
            ' user starts the chain there.
            Case 1010
                CbTEq.Items.Add(New ELista("CLUB", 1))
                CbTEq.Items.Add(New ELista("SELECCION", 2))

            Case Else
                ' The headers must come first: ListarPalmaresIndividual adds six-cell rows that
                ' have to match the six columns set here.
                PonerCabeceraPal()
                CargarTitulosVariasCategorias(cbTit, 1, "2,3")
                ListarPalmaresIndividual(lNidSel) 'db + palmares de un jugador + cabeceras de la pantalla


        End Select

    End Sub
    ''' <summary>
    ''' Builds the six-column layout for one protagonist's palmarés; column 5 holds idPalmares and
    ''' is hidden, and DG1_CellContentDoubleClick reads that index, so the column order must not
    ''' change. Column 4 keeps the default width.
    ''' </summary>
    Sub PonerCabeceraPal()

        DG1.ColumnCount = 6
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = False
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = False

        DG1.Columns(0).HeaderText = "Titulo"
        DG1.Columns(1).HeaderText = "Equipo"
        DG1.Columns(2).HeaderText = "Competicion"
        DG1.Columns(3).HeaderText = "Temporada"
        DG1.Columns(4).HeaderText = "Extra info."
        DG1.Columns(5).HeaderText = "idPalmares."

        DG1.Columns(0).Width = 270
        DG1.Columns(1).Width = 200
        DG1.Columns(2).Width = 120
        DG1.Columns(3).Width = 75
        DG1.Columns(5).Width = 120
        DG1.Columns(5).Visible = False

    End Sub

    ''' <summary>
    ''' Every title selection clears and refills CbTEq; the Clear resets its SelectedIndex to -1,
    ''' which its own handler ignores.
    ''' </summary>
    Private Sub cbTit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTit.SelectedIndexChanged
        If cbTit.SelectedIndex >= 0 Then
            Frame3.Visible = True
            CbTEq.Items.Clear()
            CbTEq.Items.Add(New ELista("CLUB", 1))
            CbTEq.Items.Add(New ELista("SELECCION", 2))
        End If
    End Sub


    ''' <summary>
    ''' Mode 1010 fills CbEq by team type (existing note: first division only). In other modes type
    ''' indice 2 gives CbEq a single team from GetIdEquipoSeleccion and selects it at once, which
    ''' fires CbEq_SelectedIndexChanged and loads competitions without a click; any other type loads
    ''' all teams of sport 1.
    ''' </summary>
    Private Sub CbTEq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbTEq.SelectedIndexChanged
        If CbTEq.SelectedIndex >= 0 Then
            Select Case iFormatoProcedencia

                Case 1010
                    Frame4.Visible = True
                    CargarEquipos_Tipo_Division(CbEq, 1, CbTEq.SelectedItem.indice, 1) '= 1 de tipos division para mostrar solo primera division 

                Case Else

                    Frame4.Visible = True
                    If CbTEq.SelectedItem.indice = 2 Then
                        Dim sEquipo As String = ""
                        Dim lIdSel As Integer = GetIdEquipoSeleccion(lNidSel, sEquipo)
                        Frame4.Visible = True
                        CbEq.Items.Clear()
                        CbEq.Items.Add(New ELista(sEquipo, lIdSel))
                        CbEq.SelectedIndex = 0
                    Else
                        CargarEquipos_Deporte(CbEq, 1, 1)
                    End If

            End Select

        End If

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' In mode 1010 PonerCabeceraPalEq clears the rows before listing, so a new team replaces the
    ''' previous list instead of appending. Otherwise it reveals the competition frame, filtered by
    ''' the chosen team type.
    ''' </summary>
    Private Sub CbEq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbEq.SelectedIndexChanged

        If CbEq.SelectedIndex >= 0 Then
            Select Case iFormatoProcedencia
                Case 1010
                    PonerCabeceraPalEq()
                    ListarPamaresJugadoresEquipo(CbEq.SelectedItem.indice)
                Case Else
                    Frame5.Visible = True
                    CargarCompeticiones_idUnico(CbComp, 1, True, CbTEq.SelectedItem.indice)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' The WHERE clause joins four tables, so a palmarés row whose team, title or competition has
    ''' no match is not listed. For example, a row with an idCompeUnico missing from
    ''' CompeticionesUID does not appear. The grid is cleared first, then one row is added per
    ''' record, in PonerCabeceraPal's column order.
    ''' </summary>
    Sub ListarPalmaresIndividual(ByVal lIdJugador As Integer)

        Dim sSql = "SELECT PAL_PRO.*, EQ.nbEquipo, TIT.nbTitulo, COM.nbCompe FROM Palmares_Protagonistas_Titulos PAL_PRO, Equipos EQ, Palmares_Titulos TIT, CompeticionesUID COM"
        sSql = sSql & " WHERE PAL_PRO.idDeporte = 1"
        sSql = sSql & " AND PAL_PRO.idTipoProtagonista = 6" '6 es jugador
        sSql = sSql & " AND PAL_PRO.idProtagonista = " & Trim(lIdJugador)
        sSql = sSql & " AND PAL_PRO.idEquipo = EQ.idEquipo"
        sSql = sSql & " AND PAL_PRO.idTitulo = TIT.idTitulo"
        sSql = sSql & " AND PAL_PRO.idCompeUnico = COM.idCompeUnico"

        Dim rs As New ADODB.Recordset

        ' Opened with ADO's default forward-only, read-only cursor, which is enough for a single
        ' pass.
        rs.Open(sSql, bdMySQL)

        Dim MyNewRow As DataGridViewRow
        Dim MyNewCell As DataGridViewCell

        DG1.Rows.Clear()
        Do While rs.EOF = False
            MyNewRow = New DataGridViewRow

            MyNewCell = New DataGridViewTextBoxCell
            MyNewCell.Value = Trim(rs.Fields("nbTitulo").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            MyNewCell.Value = Trim(rs.Fields("nbEquipo").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            MyNewCell.Value = Trim(rs.Fields("nbCompe").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            ' The Year field fills the "Temporada" column.
            MyNewCell.Value = Trim(rs.Fields("Year").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            MyNewCell.Value = Trim(rs.Fields("ExtraInfo").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            ' idPalmares goes into hidden column 5 so a double-click can delete this record.
            MyNewCell.Value = Trim(rs.Fields("idPalmares").Value)
            MyNewRow.Cells.Add(MyNewCell)

            DG1.Rows.Add(MyNewRow)

            rs.MoveNext()

        Loop

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' After the years from CargarAnnos_Combo, an "&gt;&gt;&gt;&gt; Sin definir" item with indice
    ''' -1 is appended; if it is chosen, BtnAdd writes -1 into Year.
    ''' </summary>
    Private Sub CbComp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbComp.SelectedIndexChanged
        If CbComp.SelectedIndex > -1 Then
            Frame6.Visible = True
            CargarAnnos_Combo(CbTemp, 1900, 1, "DESC")
            CbTemp.Items.Add(New ELista(">>>> Sin definir", -1))


        End If
    End Sub

    ''' <summary>
    ''' Choosing a season is the only step that shows and enables BtnAdd.
    ''' </summary>
    Private Sub CbTemp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbTemp.SelectedIndexChanged

        If CbTemp.SelectedIndex > -1 Then
            Frame7.Visible = True
            BtnAdd.Visible = True
            BtnAdd.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Runs CheckIfAllOK, runs the conflict check for titles 1020 and 1021, then inserts or updates
    ''' the record and reloads the grid.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click

        If Not CheckIfAllOK() Then Exit Sub

        Dim sSql As String


        ' For these two titles the query looks for other protagonists with the same title and team
        ' whose extraInfo differs, in any season or competition. If another holder has extraInfo
        ' "30" and the user types "25", the query finds that holder; typing "30" finds nothing and
        ' both rows stay.
        If cbTit.SelectedItem.indice = 1020 Or cbTit.SelectedItem.indice = 1021 Then

            'consulta de saber si hay alguno con mismo titulo pero con distinto valor       

            sSql = "SELECT PPT.*, JUG.nbJugador FROM Palmares_Protagonistas_Titulos PPT, Jugadores JUG"
            sSql = sSql & " WHERE idProtagonista <> " & Trim(lNidSel)
            sSql = sSql & " AND idTipoProtagonista = " & Trim(6)
            sSql = sSql & " AND idTitulo = " & Trim(cbTit.SelectedItem.indice)

            sSql = sSql & " AND PPT.idEquipo = " & Trim(CbEq.SelectedItem.indice)
            ' Backslashes and single quotes are doubled so the text sits as a literal inside the
            ' MySQL string.
            sSql = sSql & " AND PPT.extraInfo <> '" & Replace(Replace(Trim(TxtExtra.Text), "\", "\\"), "'", "''") & "'"
            ' The join to Jugadores supplies nbJugador for the message, which names only the first
            ' matching record.
            sSql = sSql & " AND idJugador = idProtagonista"


            Dim rs As New ADODB.Recordset
            rs.Open(sSql, bdMySQL)


            If Not rs.EOF Then
                Dim result As MsgBoxResult = MsgBox("Ya existe un jugador que tiene este titulo, con distinto valor del que intentas introducir. Solo puede haber más de uno si tienen el mismo valor. ¿Quieres eliminar el que ya hay y sustituirlo por el que has seleccionado?.  Jugador: " & Trim(rs.Fields("nbJugador").Value) & ", Id: " & Trim(rs.Fields("idProtagonista").Value), MsgBoxStyle.YesNo, "Atención")

                If result = MsgBoxResult.Yes Then
                    ' On Yes, every conflicting record is deleted: each is reopened by its
                    ' idPalmares with a keyset cursor (2) and optimistic locking (3), and
                    ' Delete(1) removes the current record.
                    Do While rs.EOF = False
                        Dim rsDel As ADODB.Recordset
                        sSql = "SELECT * FROM Palmares_Protagonistas_Titulos WHERE idPalmares = " & Trim(rs.Fields("idPalmares").Value)
                        sSql = sSql & " AND idTitulo = " & Trim(cbTit.SelectedItem.indice)

                        rsDel = New ADODB.Recordset

                        rsDel.Open(sSql, bdMySQL, 2, 3)

                        If Not rsDel.EOF Then
                            rsDel.Delete(1)
                        End If
                        rsDel.Close()
                        rsDel = Nothing

                        rs.MoveNext()

                    Loop
                    rs.Close()
                    rs = Nothing
                Else
                    rs.Close()
                    rs = Nothing
                    Exit Sub

                End If

            End If

        End If

        ' Finds an existing row for the same protagonist, title, team and year; competition is not
        ' part of this match. If a row exists, only extraInfo and usrModif change, so its stored
        ' idCompeUnico stays even if CbComp now differs.
        sSql = "SELECT * FROM Palmares_Protagonistas_Titulos"
        sSql = sSql & " WHERE idProtagonista = " & Trim(lNidSel)
        sSql = sSql & " AND idTipoProtagonista = " & Trim(6)
        sSql = sSql & " AND idTitulo = " & Trim(cbTit.SelectedItem.indice)
        sSql = sSql & " AND idEquipo = " & Trim(CbEq.SelectedItem.indice)
        sSql = sSql & " AND Year = " & Trim(CbTemp.SelectedItem.indice)

        Dim rs1 As ADODB.Recordset

        rs1 = New ADODB.Recordset

        ' Keyset cursor with optimistic locking, so the recordset can be added to and updated.
        rs1.Open(sSql, bdMySQL, 2, 3)

        If rs1.EOF Then
            rs1.AddNew()

            rs1.Fields("idTipoProtagonista").Value = 6
            rs1.Fields("idProtagonista").Value = lNidSel
            rs1.Fields("idDeporte").Value = 1
            rs1.Fields("idEquipo").Value = CbEq.SelectedItem.indice
            rs1.Fields("idCompeUnico").Value = CbComp.SelectedItem.indice
            rs1.Fields("Year").Value = CbTemp.SelectedItem.indice

            rs1.Fields("idTitulo").Value = cbTit.SelectedItem.indice

        End If
        ' These two fields are written both for a new record and for an existing match.
        rs1.Fields("extraInfo").Value = Trim(TxtExtra.Text)
        rs1.Fields("usrModif").Value = UsrModif
        rs1.Update()


        rs1.Close()
        rs1 = Nothing


        ListarPalmaresIndividual(lNidSel)


    End Sub
    ''' <summary>
    ''' Checks the combos in the order the chain reveals them and stops at the first empty one with
    ''' a message. TxtExtra is not checked, so an empty extraInfo is saved as an empty string.
    ''' </summary>
    Function CheckIfAllOK() As Boolean
        CheckIfAllOK = True
        If cbTit.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un titulo", MsgBoxStyle.Critical, "Atención")
            CheckIfAllOK = False
            Exit Function
        End If
        If CbTEq.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un tipo de equipo", MsgBoxStyle.Critical, "Atención")
            CheckIfAllOK = False
            Exit Function
        End If
        If CbEq.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un Equipo", MsgBoxStyle.Critical, "Atención")
            CheckIfAllOK = False
            Exit Function
        End If

        If CbComp.SelectedIndex < 0 Then
            MsgBox("Hay que elegir una competicón", MsgBoxStyle.Critical, "Atención")
            CheckIfAllOK = False
            Exit Function
        End If
        If CbTemp.SelectedIndex < 0 Then
            MsgBox("Hay que elegir una temporada", MsgBoxStyle.Critical, "Atención")
            CheckIfAllOK = False
            Exit Function
        End If

    End Function

    Private Sub DG1_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentDoubleClick

        Dim iRowSel As Short

        ' The clicked cell's row index is used. A negative index (a header) ends the handler
        ' before anything is coloured or deleted.
        iRowSel = e.RowIndex

        If iRowSel < 0 Then
            Exit Sub
        End If

        Dim i As Short

        ' The row is painted yellow before the question; if the answer is No, the colour stays
        ' until the grid is rebuilt.
        For i = 0 To DG1.Columns.Count - 1
            DG1(i, iRowSel).Style.BackColor = System.Drawing.Color.Yellow
        Next

        Dim lIdSel As Integer


        ' The hidden idPalmares text is converted implicitly to Integer.
        lIdSel = Trim(DG1(5, iRowSel).Value)


        Dim Respuesta As MsgBoxResult = MsgBox("¿Quieres eliminar la linea de palmares seleccionada?", MsgBoxStyle.YesNo, "Atención")
        If Respuesta = MsgBoxResult.Yes Then


            Dim rs As ADODB.Recordset
            Dim sSql As String

            sSql = "SELECT * FROM Palmares_Protagonistas_Titulos WHERE idPalmares = " & Trim(lIdSel)


            rs = New ADODB.Recordset

            rs.Open(sSql, bdMySQL, 2, 3)

            If Not rs.EOF Then
                rs.Delete(1)
            End If

            rs.Close()
            rs = Nothing

            ' After a deletion the grid is rebuilt for the current mode. Mode 1010 relists the
            ' selected team without calling PonerCabeceraPalEq, since the headers are still set.
            ' Other modes redo the same steps as the first Paint.
            DG1.Rows.Clear()
            Select Case iFormatoProcedencia
                Case 1010
                    ListarPamaresJugadoresEquipo(CbEq.SelectedItem.indice)
                Case Else
                    PonerCabeceraPal()
                    CargarTitulosVariasCategorias(cbTit, 1, "2,3")
                    ListarPalmaresIndividual(lNidSel) 'db + palmares de un jugador + cabeceras de la pantalla
            End Select

        End If


    End Sub

    ''' <summary>
    ''' Six-column layout for the team view, player first; idPalmares again sits hidden in column 5.
    ''' It also clears the rows, which ListarPamaresJugadoresEquipo does not do.
    ''' </summary>
    Sub PonerCabeceraPalEq()

        DG1.ColumnCount = 6
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = False
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = False

        DG1.Columns(0).HeaderText = "Jugador"
        DG1.Columns(1).HeaderText = "Titulo"
        DG1.Columns(2).HeaderText = "Competición"
        DG1.Columns(3).HeaderText = "Año"
        DG1.Columns(4).HeaderText = "Información asociada al titulo"
        DG1.Columns(5).HeaderText = "idPalmares"

        DG1.Columns(0).Width = 200
        DG1.Columns(1).Width = 250
        DG1.Columns(2).Width = 300
        DG1.Columns(3).Width = 300
        DG1.Columns(4).Width = 300
        DG1.Columns(5).Width = 70
        DG1.Columns(5).Visible = False

        DG1.Rows.Clear()

    End Sub


    ''' <summary>
    ''' Joins only players and titles, and orders by title then protagonist, so holders of the same
    ''' title appear together. New rows are appended, so the caller must clear DG1 first.
    ''' </summary>
    Sub ListarPamaresJugadoresEquipo(ByVal idEquipo As Integer)

        Dim sSql = "SELECT PAL_TIT_PRO.*, JUG.NbJugador, PAL_TIT.nbTitulo FROM Palmares_Protagonistas_Titulos PAL_TIT_PRO, Jugadores JUG, Palmares_Titulos PAL_TIT"
        sSql = sSql & " WHERE PAL_TIT_PRO.idEquipo = " & Trim(idEquipo)
        sSql = sSql & " AND  PAL_TIT_PRO.idDeporte = 1"
        sSql = sSql & " AND  PAL_TIT_PRO.idTipoProtagonista = 6" '6 es jugador
        sSql = sSql & " AND  JUG.idJugador = PAL_TIT_PRO.idProtagonista"
        sSql = sSql & " AND  PAL_TIT.idTitulo = PAL_TIT_PRO.idTitulo"
        sSql = sSql & " ORDER BY PAL_TIT_PRO.idTitulo, PAL_TIT_PRO.idProtagonista"

        Dim rs As New ADODB.Recordset

        rs.Open(sSql, bdMySQL)

        Dim MyNewRow As DataGridViewRow
        Dim MyNewCell As DataGridViewCell

        Do While rs.EOF = False
            MyNewRow = New DataGridViewRow

            MyNewCell = New DataGridViewTextBoxCell
            MyNewCell.Value = Trim(rs.Fields("nbJugador").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            MyNewCell.Value = Trim(rs.Fields("nbTitulo").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            ' This query reads no competition name, so the "Competición" column is left empty.
            MyNewCell.Value = ""
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            MyNewCell.Value = Trim(rs.Fields("Year").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            MyNewCell.Value = Trim(rs.Fields("ExtraInfo").Value)
            MyNewRow.Cells.Add(MyNewCell)

            MyNewCell = New DataGridViewTextBoxCell
            ' Kept in hidden column 5 for deletion by double-click, as in the individual view.
            MyNewCell.Value = Trim(rs.Fields("idPalmares").Value)
            MyNewRow.Cells.Add(MyNewCell)

            DG1.Rows.Add(MyNewRow)


            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing

    End Sub

End Class
