''' <summary>
''' Browses a player's career history and adds, edits or deletes its entries. The user picks a
''' competition and then a team, or searches by player ID, Elvitra ID or name, to fill the player
''' grid DG2. Clicking a player row stores its IDs in the shared lNidSel variables, loads the
''' editing combos and lists that player's career records in DG1. Clicking a DG1 row loads that
''' record into the combos and switches OpeSel to modify mode. BtnAñadir then saves either a new
''' record under a fresh ID or the selected one, clears the combos and relists DG1, while OldSelRow
''' and OldTrayecSel remember each grid's highlighted row so it can be repainted white on the next
''' click.
''' </summary>
Public Class FrmHis
    ''' <summary>
    ''' Index of the DG2 row painted yellow, or -1 for none. Each path that refills DG2 resets it to
    ''' -1 first, because DG2_CellMouseClick repaints that row without checking that it still
    ''' exists.
    ''' </summary>
    Private OldSelRow As Short
    ''' <summary>
    ''' Index of the highlighted DG1 row, or -1. Unlike OldSelRow it is not reset when DG1 is
    ''' relisted after a save or delete, which is why DG1_CellMouseClick checks it against the row
    ''' count.
    ''' </summary>
    Private OldTrayecSel As Short

    ''' <summary>
    ''' idTrayectoria of the career record that BtnAñadir and BtnEliminar act on. It is set from
    ''' column 12 when a DG1 row is clicked, or from GetNewIDHis when a new record is saved in add
    ''' mode.
    ''' </summary>
    Private idTrSel As Integer

    ''' <summary>
    ''' Edit mode, OPE_ANADIR or OPE_MODIFICAR. It decides whether BtnAñadir fetches a new ID, and
    ''' it is set back to OPE_ANADIR after every save, delete or cancel.
    ''' </summary>
    Private OpeSel As Short
    Public Const OPE_ANADIR As Short = 1
    Public Const OPE_MODIFICAR As Short = 2


    ''' <summary>
    ''' Puts the form at the top-left corner and hides the team combo and all frames, so the user
    ''' must go from competition to team to player before anything else shows.
    ''' </summary>
    Private Sub FrmHis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        Label2.Visible = False
        CbEq.Visible = False

        CargarCompeticiones_Temporadas(CbComp, 1)

        Frame2.Visible = False
        Frame3.Visible = False
        Frame4.Visible = False
        Frame5.Visible = False


        OldSelRow = -1
        OldTrayecSel = -1
        ' 1 is OPE_ANADIR, so the form starts in add mode.
        OpeSel = 1

    End Sub

    ''' <summary>
    ''' Reloads the team combo for the chosen competition, clears the three search boxes and hides
    ''' the player grid until a team is picked. The negative-index check shows a message instead of
    ''' reading SelectedItem when nothing is selected.
    ''' </summary>
    Private Sub CbComp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbComp.SelectedIndexChanged

        If CbComp.SelectedIndex < 0 Then
            MsgBox("Tienes que elegir una competición.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        CbEq.Visible = True
        Label2.Visible = True

        CargarEquipos(CbEq, CInt(CbComp.SelectedItem.indice))

        TxtNidJ.Text = ""
        TxtIdElvitra.Text = ""
        TxtNB.Text = ""

        Frame2.Visible = False

    End Sub

    ''' <summary>
    ''' Fills DG2 with the chosen team's players. PonerCabeceras2 runs before the loader so DG2
    ''' already has its titled columns.
    ''' </summary>
    Private Sub CbEq_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CbEq.SelectedIndexChanged

        If CbEq.SelectedIndex < 0 Then
            MsgBox("Tienes que elegir un equipo.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        Frame2.Visible = True


        ' The old highlight index is dropped because the grid is about to be refilled and that row
        ' may no longer exist.
        OldSelRow = -1


        PonerCabeceras2()

        CargarJugadoresEquipoDG(DG2, CInt(CbEq.SelectedItem.indice), -1, -1, "", 1)

    End Sub
    ''' <summary>
    ''' Sets DG2 to six columns and titles the first four: alias, full name, player ID and Elvitra
    ''' ID. Every search handler adds cells in this order, and DG2_CellMouseClick reads the name
    ''' from column 1 and the ID from column 2.
    ''' </summary>
    Public Sub PonerCabeceras2()

        DG2.ColumnCount = 6

        DG2.Columns(0).HeaderText = "Alias"
        DG2.Columns(0).Width = 150

        DG2.Columns(1).HeaderText = "Nombre Completo"
        DG2.Columns(1).Width = 350

        DG2.Columns(2).HeaderText = "ID MiraRix"
        DG2.Columns(2).Width = 75

        DG2.Columns(3).HeaderText = "ID Elvitra"
        DG2.Columns(3).Width = 75

        ' Hides the blank new-row line, so a click always lands on a real player row.
        DG2.AllowUserToAddRows = False

    End Sub

    ''' <summary>
    ''' Looks up one player by the typed ID and shows it as the only row in DG2. Non-numeric input
    ''' gives a message. If GetNByIDsJugador returns an empty name, a "no player" message appears
    ''' and the grid is left as it was. The other two search boxes are cleared so only this search's
    ''' input stays visible.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click

        Dim oRowC As DataGridViewRow
        Dim oCelda As DataGridViewCell

        If IsNumeric(TxtNidJ.Text) Then
            ' Hides the career and edit frames, since they belong to whichever player was selected
            ' before.
            Frame3.Visible = False
            Frame4.Visible = False

            TxtNB.Text = ""
            TxtIdElvitra.Text = ""

            ' IsNumeric also accepts text such as 12.6, which CInt rounds to 13, so the search
            ' then uses ID 13.
            lNidSel = CInt(TxtNidJ.Text)
            ' The Elvitra ID is zeroed so a value left from an earlier selection isn't passed to the
            ' lookup with the typed ID.
            lNidSelElvitra = 0
            JugSel = GetNByIDsJugador(lNidSel, lNidSelElvitra, lNidSelGSM)
            If JugSel = "" Then
                MsgBox("No existe jugador con el ID tecleado", MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End If

            Frame2.Visible = True

            OldSelRow = -1

            PonerCabeceras2()
            DG2.Rows.Clear()
            ' Builds the single row by hand in PonerCabeceras2's column order. Column 2 shows
            ' whatever lNidSel holds after the lookup.
            oRowC = New DataGridViewRow

            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(JugSelAlias)
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(JugSel)
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(CStr(lNidSel))
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(CStr(lNidSelElvitra))
            oRowC.Cells.Add(oCelda)

            DG2.Rows.Add(oRowC)

        Else
            MsgBox("El Id del jugador debe ser númerico", MsgBoxStyle.Critical, "Atención")
            Exit Sub

        End If


    End Sub


    ''' <summary>
    ''' Works like btnBuscar_Click but searches by Elvitra ID. Here lNidSel is zeroed instead, so
    ''' the lookup is driven by lNidSelElvitra, and the other two search boxes are cleared.
    ''' </summary>
    Private Sub BtnBuscar3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscar3.Click

        Dim oRowC As DataGridViewRow
        Dim oCelda As DataGridViewCell

        If IsNumeric(TxtIdElvitra.Text) Then
            Frame3.Visible = False
            Frame4.Visible = False

            TxtNB.Text = ""
            TxtNidJ.Text = ""

            lNidSelElvitra = CInt(TxtIdElvitra.Text)
            lNidSel = 0
            JugSel = GetNByIDsJugador(lNidSel, lNidSelElvitra, lNidSelGSM)
            If JugSel = "" Then
                MsgBox("No existe jugador con el ID tecleado", MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End If

            Frame2.Visible = True

            PonerCabeceras2()

            OldSelRow = -1
            DG2.Rows.Clear()
            oRowC = New DataGridViewRow

            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(JugSelAlias)
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(JugSel)
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            ' DG2_CellMouseClick later reads the player ID from this cell, so the value lNidSel
            ' holds after the lookup is the one a click will use.
            oCelda.Value = Trim(CStr(lNidSel))
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(CStr(lNidSelElvitra))
            oRowC.Cells.Add(oCelda)

            DG2.Rows.Add(oRowC)

        Else
            MsgBox("El Id del jugador debe ser númerico", MsgBoxStyle.Critical, "Atención")
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Lists every player whose full name or alias contains the typed text. Blank or all-space
    ''' input does nothing and shows no message.
    ''' </summary>
    Private Sub btnBuscar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar2.Click
        Dim oRowC As DataGridViewRow
        Dim oCelda As DataGridViewCell


        Dim sSql As String

        Dim rs As ADODB.Recordset


        If Trim(TxtNB.Text) <> "" Then
            Frame3.Visible = False
            Frame4.Visible = False

            TxtIdElvitra.Text = ""
            TxtNidJ.Text = ""

            ' Backslashes and single quotes are doubled so the text can sit inside a quoted MySQL
            ' literal; for example, O'Neil becomes O''Neil. The % and _ characters are left as
            ' typed, so they still act as LIKE wildcards. The trimmed copy is matched against
            ' ncJugador and the untrimmed one against nbJugador.
            Dim sBuscaTrim As String = Replace(Replace(Trim(TxtNB.Text), "\", "\\"), "'", "''")
            Dim sBusca As String = Replace(Replace(TxtNB.Text, "\", "\\"), "'", "''")

            sSql = "SELECT idJugador, idJugadorElvitra, nbJugador, ncJugador FROM Jugadores " & _
                    "WHERE ncJugador LIKE '%" & sBuscaTrim & "%' OR nbJugador LIKE '%" & sBusca & "%'"

            rs = New ADODB.Recordset
            ' Opens on the shared bdMySQL connection with ADO's default forward-only, read-only
            ' cursor, which is enough for the single pass below.
            rs.Open(sSql, bdMySQL)

            PonerCabeceras2()

            DG2.Rows.Clear()

            OldSelRow = -1
            Frame2.Visible = True


            Do While Not rs.EOF

                oRowC = New DataGridViewRow


                oCelda = New DataGridViewTextBoxCell
                ' nbJugador goes under the Alias header and ncJugador under Nombre Completo,
                ' matching PonerCabeceras2.
                oCelda.Value = Trim(rs("nbJugador").Value)
                oRowC.Cells.Add(oCelda)


                oCelda = New DataGridViewTextBoxCell
                oCelda.Value = Trim(rs("ncJugador").Value)
                oRowC.Cells.Add(oCelda)

                oCelda = New DataGridViewTextBoxCell
                oCelda.Value = Trim(rs("idJugador").Value)
                oRowC.Cells.Add(oCelda)


                oCelda = New DataGridViewTextBoxCell
                oCelda.Value = Trim(rs("idJugadorElvitra").Value)
                oRowC.Cells.Add(oCelda)

                DG2.Rows.Add(oRowC)

                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing

        End If


    End Sub

    ''' <summary>
    ''' Column order must match the cells that ListarTrayectoriaJugador adds row by row. Columns 11
    ''' to 13 carry ids at width 5 (the least a column takes: Windows raises a smaller width to it, Mono refuses it), and DG1_CellMouseClick reads idTrayectoria from column 12.
    ''' </summary>
    Public Sub PonerCabecerasTrayectoria()

        Dim iCol As Short

        ' Fourteen columns, matching the fourteen cells that each ListarTrayectoriaJugador row
        ' adds.
        DG1.ColumnCount = 14

        iCol = 0
        DG1.Columns(0).HeaderText = "Año"
        DG1.Columns(0).Width = 40
        iCol = iCol + 1

        DG1.Columns(1).HeaderText = "T.Equipo"
        DG1.Columns(1).Width = 60
        iCol = iCol + 1

        DG1.Columns(2).HeaderText = "Pais"
        DG1.Columns(2).Width = 90
        iCol = iCol + 1

        DG1.Columns(3).HeaderText = "Equipo"
        DG1.Columns(3).Width = 130
        iCol = iCol + 1

        DG1.Columns(4).HeaderText = "División"
        DG1.Columns(4).Width = 70
        iCol = iCol + 1

        DG1.Columns(5).HeaderText = "Competición"
        DG1.Columns(5).Width = 90
        iCol = iCol + 1

        DG1.Columns(6).HeaderText = "N.P.J."
        DG1.Columns(6).Width = 60
        iCol = iCol + 1

        DG1.Columns(7).HeaderText = "N.G.M"
        DG1.Columns(7).Width = 60
        iCol = iCol + 1

        DG1.Columns(8).HeaderText = "N.G.E"
        DG1.Columns(8).Width = 60
        iCol = iCol + 1

        DG1.Columns(9).HeaderText = "N.T.A"
        DG1.Columns(9).Width = 60
        iCol = iCol + 1


        DG1.Columns(10).HeaderText = "N.T.R"
        DG1.Columns(10).Width = 60
        iCol = iCol + 1


        DG1.Columns(11).HeaderText = "NidJ"
        DG1.Columns(11).Width = 5
        iCol = iCol + 1

        DG1.Columns(12).HeaderText = "idTrayectoria"
        DG1.Columns(12).Width = 5
        iCol = iCol + 1

        DG1.Columns(13).HeaderText = "SiglasPais"
        DG1.Columns(13).Width = 5


        DG1.AllowUserToAddRows = False

    End Sub
    ''' <summary>
    ''' Fills DG1 with one row per career record of player lNid, newest year first. Only the year,
    ''' the team name, the five statistics and the two IDs are filled. The team type, country,
    ''' division, competition and country-code cells are added empty.
    ''' </summary>
    Public Sub ListarTrayectoriaJugador(ByVal lNid As Integer)
        Dim rt As ADODB.Recordset
        Dim oRowC As DataGridViewRow
        Dim oCelda As DataGridViewCell
        Dim sSql As String


        sSql = "SELECT idTrayectoria"
        sSql = sSql & ", idProtagonista"
        sSql = sSql & ", idTipoProtagonista"
        sSql = sSql & ", Year"
        sSql = sSql & ", JUG.idEquipo"
        sSql = sSql & ", ExtraInfo"
        sSql = sSql & ", idProtagonistaElvitra"
        sSql = sSql & ", JUG.idEquipoElvitra"
        sSql = sSql & ", idCompeUnico"
        sSql = sSql & ", idCompeElvitra"
        sSql = sSql & ", IFNULL(EQU.nbEquipo,'') as nbEquipo"
        sSql = sSql & ", PartidosJugados"
        sSql = sSql & ", GolesMarcados"
        sSql = sSql & ", GolesEncajados"
        sSql = sSql & ", TarjetasAmarillas"
        sSql = sSql & ", TarjetasRojas"
        sSql = sSql & " FROM Palmares_Trayectoria JUG"

        ' The LEFT join with IFNULL keeps records whose idEquipo matches no team in Equipos. They
        ' are listed with an empty team name instead of being dropped.
        sSql = sSql & " LEFT OUTER JOIN Equipos  EQU ON JUG.idEquipo = EQU.idEquipo"

        ' Both filters are written into the SQL as plain numbers: the fixed type 6 and the player
        ' ID lNid.
        sSql = sSql & " WHERE IdTipoProtagonista = " & Trim(CStr(6))
        sSql = sSql & "   AND idProtagonista = " & Trim(CStr(lNid))
        sSql = sSql & " ORDER BY Year DESC"

        rt = New ADODB.Recordset
        rt.Open(sSql, bdMySQL)

        ' Old rows are removed before the loop, so an empty result leaves DG1 empty.
        DG1.Rows.Clear()

        Do While Not rt.EOF

            oRowC = New DataGridViewRow

            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(rt("year").Value)
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = ""
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = ""
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(rt("nbEquipo").Value)
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = ""
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = ""
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            ' A negative count is shown as "Desconocido". For example, PartidosJugados -1 shows
            ' "Desconocido", while 0 shows "0". The same rule applies to the four statistics
            ' below.
            If rt("PartidosJugados").Value < 0 Then
                oCelda.Value = "Desconocido"
            Else
                oCelda.Value = Trim(rt("PartidosJugados").Value)
            End If
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            If rt("GolesMarcados").Value < 0 Then
                oCelda.Value = "Desconocido"
            Else
                oCelda.Value = Trim(rt("GolesMarcados").Value)
            End If
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            If rt("GolesEncajados").Value < 0 Then
                oCelda.Value = "Desconocido"
            Else
                oCelda.Value = Trim(rt("GolesEncajados").Value)
            End If
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            If rt("TarjetasAmarillas").Value < 0 Then
                oCelda.Value = "Desconocido"
            Else
                oCelda.Value = Trim(rt("TarjetasAmarillas").Value)
            End If
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            If rt("TarjetasRojas").Value < 0 Then
                oCelda.Value = "Desconocido"
            Else
                oCelda.Value = Trim(rt("TarjetasRojas").Value)
            End If
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = Trim(rt("idProtagonista").Value)
            oRowC.Cells.Add(oCelda)


            oCelda = New DataGridViewTextBoxCell
            ' DG1_CellMouseClick reads this idTrayectoria back from column 12 to load and edit the
            ' record.
            oCelda.Value = Trim(rt("idTrayectoria").Value)
            oRowC.Cells.Add(oCelda)

            oCelda = New DataGridViewTextBoxCell
            oCelda.Value = ""
            oRowC.Cells.Add(oCelda)

            DG1.Rows.Add(oRowC)

            rt.MoveNext()

        Loop

        rt.Close()


    End Sub

    ''' <summary>
    ''' Clears the text and selection of all eleven edit combos and leaves their item lists loaded.
    ''' Setting SelectedIndex to -1 fires the CbTEq and CbPaisT handlers, which exit at once on a
    ''' negative index, so clearing does not reload the dependent lists.
    ''' </summary>
    Public Sub LimpiarDatosTreyectoria()

        CbYearT.Text = ""
        CbYearT.SelectedIndex = -1

        CbTEq.Text = ""
        CbTEq.SelectedIndex = -1

        CbPaisT.Text = ""
        CbPaisT.SelectedIndex = -1

        ' For CbEqT the Text reset matters, because a team that was typed rather than picked lives
        ' only in Text.
        CbEqT.Text = ""
        CbEqT.SelectedIndex = -1

        CbTComp.Text = ""
        CbTComp.SelectedIndex = -1

        CbDivision.Text = ""
        CbDivision.SelectedIndex = -1

        CbNPJ.Text = ""
        CbNPJ.SelectedIndex = -1

        CbNGM.Text = ""
        CbNGM.SelectedIndex = -1

        CbNGE.Text = ""
        CbNGE.SelectedIndex = -1

        CbNTA.Text = ""
        CbNTA.SelectedIndex = -1

        CbNTR.Text = ""
        CbNTR.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Loads one Trayectoria record into the edit combos by matching each stored value against the
    ''' items' keys. If the ID is not found, nothing changes. If a value matches no item, that combo
    ''' keeps its earlier selection. The loops don't stop at a match, so the last matching item
    ''' wins.
    ''' </summary>
    Public Sub GetDatosidTrayectoria(ByVal lidTrSel As Integer)
        Dim sSql As String
        Dim rs As ADODB.Recordset

        Dim i As Short

        sSql = "SELECT * FROM Trayectoria WHERE idTrayectoria = " & Trim(CStr(lidTrSel))

        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        If Not rs.EOF Then

            ' Year, team type and country are set first. Selecting team type and country fires the
            ' handlers that reload the team, competition and division lists, and the later loops
            ' must match against those fresh lists.
            For i = 0 To CbYearT.Items.Count - 1
                If CbYearT.Items.Item(i).indice = rs("year").Value Then
                    CbYearT.SelectedIndex = i
                End If
            Next

            For i = 0 To CbTEq.Items.Count - 1
                If CbTEq.Items.Item(i).indice = rs("idTipoEquipo").Value Then
                    CbTEq.SelectedIndex = i
                End If
            Next

            For i = 0 To CbPaisT.Items.Count - 1
                ' The country is matched on the trimmed text key indicealfa, while the other
                ' combos compare the numeric indice.
                If CbPaisT.Items.Item(i).indicealfa = Trim(rs("pais").Value) Then
                    CbPaisT.SelectedIndex = i
                End If
            Next

            ' A zero or negative idEquipo marks a team that was typed rather than picked.
            ' BtnAñadir stores -1 with the typed name in Equipo, and this branch puts that name
            ' back as free text. For example, idEquipo -1 with Equipo "Club X" shows "Club X" with
            ' no item selected.
            If rs("idEquipo").Value <= 0 Then

                CbEqT.SelectedIndex = -1
                CbEqT.Text = Trim(rs("Equipo").Value)
            Else
                For i = 0 To CbEqT.Items.Count - 1
                    If CbEqT.Items.Item(i).indice = rs("idEquipo").Value Then
                        CbEqT.SelectedIndex = i
                    End If
                Next
            End If

            For i = 0 To CbTComp.Items.Count - 1
                If CbTComp.Items.Item(i).indice = rs("TipoCompeticion").Value Then
                    CbTComp.SelectedIndex = i
                End If
            Next

            For i = 0 To CbDivision.Items.Count - 1
                If CbDivision.Items.Item(i).indice = rs("Division").Value Then
                    CbDivision.SelectedIndex = i
                End If
            Next

            For i = 0 To CbNPJ.Items.Count - 1
                If CbNPJ.Items.Item(i).indice = rs("NPJ").Value Then
                    CbNPJ.SelectedIndex = i
                End If
            Next

            For i = 0 To CbNGM.Items.Count - 1
                ' NGF feeds CbNGM and NGC feeds CbNGE, the same pairing that BtnAñadir writes.
                If CbNGM.Items.Item(i).indice = rs("NGF").Value Then
                    CbNGM.SelectedIndex = i
                End If
            Next

            For i = 0 To CbNGE.Items.Count - 1
                If CbNGE.Items.Item(i).indice = rs("NGC").Value Then
                    CbNGE.SelectedIndex = i
                End If
            Next

            For i = 0 To CbNTA.Items.Count - 1
                If CbNTA.Items.Item(i).indice = rs("NTA").Value Then
                    CbNTA.SelectedIndex = i
                End If
            Next

            For i = 0 To CbNTR.Items.Count - 1
                If CbNTR.Items.Item(i).indice = rs("NTR").Value Then
                    CbNTR.SelectedIndex = i
                End If
            Next

        End If

        rs.Close()
        rs = Nothing


    End Sub

    ''' <summary>
    ''' Abandons any edit by clearing the combos and returning to add mode. The next save therefore
    ''' creates a new record, even though idTrSel still holds the old ID.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancelar.Click

        LimpiarDatosTreyectoria()

        OpeSel = OPE_ANADIR
        BtnAñadir.Text = "Añadir"
        BtnEliminar.Visible = False


    End Sub

    ''' <summary>
    ''' After confirmation, deletes record idTrSel, clears the combos, relists the current player's
    ''' career and returns to add mode. Answering No leaves everything as it was. BtnEliminar is
    ''' made visible only in DG1_CellMouseClick, which also sets idTrSel from the clicked row.
    ''' </summary>
    Private Sub BtnEliminar_Click(sender As System.Object, e As System.EventArgs) Handles BtnEliminar.Click

        Dim iResp As Microsoft.VisualBasic.MsgBoxResult

        iResp = MsgBox("Vas a eliminar del historial los datos selecionados. ¿Estas seguro?", MsgBoxStyle.YesNo, "Atención")
        If iResp = MsgBoxResult.Yes Then

            EliminarTrayectoria(idTrSel)
            LimpiarDatosTreyectoria()

            ListarTrayectoriaJugador(lNidSel)

            OpeSel = OPE_ANADIR
            BtnAñadir.Text = "Añadir"
            BtnEliminar.Visible = False

        Else
            Exit Sub

        End If


    End Sub

    ''' <summary>
    ''' The team and competition lists depend on both country and team type. This handler and
    ''' CbTEq's each reload them only when the other combo also has a selection, so picking the two
    ''' in either order ends with the lists loaded. A negative index, as after
    ''' LimpiarDatosTreyectoria, returns at once.
    ''' </summary>
    Private Sub CbPaisT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbPaisT.SelectedIndexChanged

        If CbPaisT.SelectedIndex < 0 Then
            Exit Sub
        End If

        If CbTEq.SelectedIndex > -1 Then

            Dim SiglasPais As String

            SiglasPais = CbPaisT.SelectedItem.indicealfa
            SiglasPais = Trim(CbTEq.SelectedItem.indice)
            ' Reloading replaces the team, competition-type and division lists, so any earlier
            ' choice in them has to be made again.
            CargarEquiposPaisTipoEq(CbEqT, CbPaisT.SelectedItem.indicealfa, CbTEq.SelectedItem.indice, 1, False, 0)

            CargarTCompeticion(CbTComp, CbTEq.SelectedItem.indice)
            CargarDivisiones(CbDivision)

        End If

    End Sub

    ''' <summary>
    ''' Mirror of CbPaisT_SelectedIndexChanged for the team-type combo, with the same both-selected
    ''' rule.
    ''' </summary>
    Private Sub CbTEq_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbTEq.SelectedIndexChanged

        If CbTEq.SelectedIndex < 0 Then
            Exit Sub
        End If

        If CbPaisT.SelectedIndex > -1 Then
            CargarEquiposPaisTipoEq(CbEqT, CbPaisT.SelectedItem.indicealfa, CbTEq.SelectedItem.indice, 1, False, 0)
            CargarTCompeticion(CbTComp, CbTEq.SelectedItem.indice)
            CargarDivisiones(CbDivision)
        End If

    End Sub

    ''' <summary>
    ''' Saves the edit combos into Trayectoria. In add mode it first takes a new ID from
    ''' GetNewIDHis, so the SELECT finds no row and AddNew creates one with its ID, player ID and
    ''' Elvitra ID. In modify mode the SELECT finds the record chosen in DG1, its key fields stay as
    ''' they are, and only the remaining columns are overwritten.
    ''' </summary>
    Private Sub BtnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAñadir.Click
        Dim rsTr As ADODB.Recordset
        Dim sSqlTr As String

        If CheckIfCamposRellenos() = True Then
            rsTr = New ADODB.Recordset


            If OpeSel = OPE_ANADIR Then
                idTrSel = GetNewIDHis()
            End If

            sSqlTr = "SELECT * FROM Trayectoria WHERE idTrayectoria = " & Trim(CStr(idTrSel))

            rsTr = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking lets the recordset accept AddNew and
            ' Update. The default read-only open would refuse them.
            rsTr.Open(sSqlTr, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rsTr.EOF = True Then
                rsTr.AddNew()
                rsTr("idTrayectoria").Value = idTrSel
                rsTr("idProtagonista").Value = lNidSel

                rsTr("idElvitra").Value = lNidSelElvitra

            End If

            rsTr("idTipoEquipo").Value = CbTEq.SelectedItem.indice
            rsTr("year").Value = CbYearT.SelectedItem.indice
            rsTr("pais").Value = Trim(CbPaisT.SelectedItem.indicealfa)

            ' A team that was typed rather than picked is stored as -1 for both team IDs, together
            ' with the typed name. GetDatosidTrayectoria relies on idEquipo <= 0 to show it back
            ' as text.
            If CbEqT.SelectedIndex < 0 Then
                rsTr("idEquipo").Value = -1
                rsTr("idEqElvitra").Value = -1
                rsTr("Equipo").Value = Trim(CbEqT.Text)
            Else
                rsTr("idEquipo").Value = CbEqT.SelectedItem.indice
                ' The team item's alphanumeric key is converted to a number for the Elvitra team
                ' ID, so it must hold digits.
                rsTr("idEqElvitra").Value = CInt(CbEqT.SelectedItem.indicealfa)
                rsTr("Equipo").Value = Trim(CbEqT.SelectedItem.nombre)

            End If

            rsTr("Division").Value = CbDivision.SelectedItem.indice
            rsTr("TipoCompeticion").Value = CbTComp.SelectedItem.indice
            ' Both competition IDs are written as -1, on insert and on update alike.
            rsTr("idCompGs").Value = -1
            rsTr("idCompElvitra").Value = -1
            rsTr("usrModif").Value = UsrModif
            rsTr("NPJ").Value = CbNPJ.SelectedItem.indice
            rsTr("NGF").Value = CbNGM.SelectedItem.indice
            rsTr("NGC").Value = CbNGE.SelectedItem.indice
            rsTr("NTA").Value = CbNTA.SelectedItem.indice
            rsTr("NTR").Value = CbNTR.SelectedItem.indice
            ' Update writes the new or changed row. Afterwards the form returns to add mode and
            ' DG1 is relisted so the saved record shows.
            rsTr.Update()
            rsTr.Close()
            rsTr = Nothing

            OpeSel = OPE_ANADIR
            BtnAñadir.Text = "Añadir"
            BtnEliminar.Visible = False
            LimpiarDatosTreyectoria()
            ListarTrayectoriaJugador(lNidSel)

        Else
            MsgBox("Hay que rellenar todos los campos", MsgBoxStyle.Critical, "Atención")
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when every edit combo has a selection, except the team combo, which may
    ''' carry typed text instead. For example, no team selected with text "Club X" passes, while no
    ''' team selected with text "  " fails. Every check runs even after one has failed.
    ''' </summary>
    Public Function CheckIfCamposRellenos() As Boolean
        CheckIfCamposRellenos = True

        If CbYearT.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False
        End If

        If CbTEq.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False
        End If

        If CbPaisT.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False
        End If

        If CbEqT.SelectedIndex < 0 AndAlso Trim(Trim(CbEqT.Text)) = "" Then
            CheckIfCamposRellenos = False
        End If

        If CbTComp.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False

        End If

        If CbDivision.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False

        End If

        If CbNPJ.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False

        End If

        If CbNGM.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False

        End If

        If CbNGE.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False

        End If

        If CbNTA.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False

        End If

        If CbNTR.SelectedIndex < 0 Then
            CheckIfCamposRellenos = False

        End If


    End Function


    ''' <summary>
    ''' Highlights the clicked career row, loads its record into the combos and switches to modify
    ''' mode, so BtnAñadir overwrites that record and BtnEliminar can delete it. Header clicks,
    ''' which have row index -1, are ignored.
    ''' </summary>
    Private Sub DG1_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG1.CellMouseClick

        Dim iSelect As Short
        Dim i As Short


        If e.RowIndex < 0 Then Exit Sub
        iSelect = e.RowIndex

        ' The upper bound is needed because DG1 may have been relisted with fewer rows since
        ' OldTrayecSel was set, for example after a delete, and painting a missing row would
        ' throw.
        If OldTrayecSel > -1 AndAlso OldTrayecSel < DG1.Rows.Count Then

            For i = 0 To DG1.Columns.Count - 1
                DG1.Item(i, OldTrayecSel).Style.BackColor = Color.White
            Next
        End If

        OldTrayecSel = iSelect

        For i = 0 To DG1.Columns.Count - 1
            DG1.Item(i, iSelect).Style.BackColor = Color.Yellow
        Next

        ' Reads idTrayectoria from the narrow column 12, where ListarTrayectoriaJugador wrote the
        ' database ID.
        idTrSel = CInt(Trim(DG1.Item(12, iSelect).Value))

        GetDatosidTrayectoria(idTrSel)

        Frame5.Visible = True
        Frame4.Visible = True

        Frame3.Text = "Trayecoria de " & Trim(JugSel)

        OpeSel = OPE_MODIFICAR

        BtnAñadir.Text = "Modificar"
        BtnEliminar.Visible = True

    End Sub
    ''' <summary>
    ''' Selects a player: highlights the row, stores its ID, shows the career frames, loads the
    ''' year, team-type, country and number combos, clears the edit fields and lists the player's
    ''' career in DG1. It resets OldTrayecSel and returns to add mode because DG1's rows now belong
    ''' to another player.
    ''' </summary>
    Private Sub DG2_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG2.CellMouseClick
        Dim iSelect As Short
        Dim i As Short


        If e.RowIndex < 0 Then Exit Sub
        iSelect = e.RowIndex

        If OldSelRow > -1 Then

            For i = 0 To DG2.Columns.Count - 1
                DG2.Item(i, OldSelRow).Style.BackColor = Color.White
            Next
        End If

        OldSelRow = iSelect

        For i = 0 To DG2.Columns.Count - 1
            DG2.Item(i, iSelect).Style.BackColor = Color.Yellow
        Next

        ' Column 2 holds the player ID. The Elvitra ID is zeroed so the lookup uses only this ID.
        lNidSel = CInt(Trim(DG2.Item(2, iSelect).Value))
        lNidSelElvitra = 0

        ' The returned name is replaced on the next line by the grid's column 1 text, so the frame
        ' caption always shows the name as listed in DG2.
        JugSel = GetNByIDsJugador(lNidSel, lNidSelElvitra, lNidSelGSM)

        JugSel = Trim(DG2.Item(1, iSelect).Value)

        Frame3.Visible = True
        Frame5.Visible = True
        Frame3.Text = "Trayecoria de " & Trim(JugSel)

        BtnAnadir.Enabled = False

        CargarAnnos_Combo(CbYearT, 1960, 1, "ASC")

        CargarTEquipos(CbTEq)
        CargarPaises(CbPaisT)

        ' Headers are set before ListarTrayectoriaJugador runs, so its fourteen cells per row fit
        ' the fourteen columns.
        PonerCabecerasTrayectoria()

        OldTrayecSel = -1

        OpeSel = OPE_ANADIR

        ' Clearing runs after the year, team-type and country lists are reloaded, so no selection
        ' from the previous player carries into add mode.
        LimpiarDatosTreyectoria()

        ListarTrayectoriaJugador(lNidSel)


        CargarNumeros(CbNPJ, True)
        CargarNumeros(CbNGM, True)
        CargarNumeros(CbNGE, True)
        CargarNumeros(CbNTA, True)
        CargarNumeros(CbNTR, True)


    End Sub


    Private Sub DG2_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellContentClick

    End Sub
End Class
