' Edits the team honours table Palmares_Equipos for one sport, title and competition through a
' season grid and a checked team list. Picking a sport fills the title, team and competition
' combos, and once both a title and a competition are chosen, Sacar_Palmares_Equipos fills one
' grid row per season with its winning teams. Clicking a row copies its season and teams into
' txtTemp and lstEqu and stores the row in iRowPalEQU. btnAceptar and btnBorrar later rewrite that
' grid row in place instead of reloading it from the database. Accepting replaces every stored
' team for that season with the checked teams, while deleting removes only the checked ones.
Imports ADODB

Public Class FrmPalTitulos

    Private Sub FrmPalTitulos_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim I As Short


        Top = 0
        Left = 0

        ' Setting cbDep.SelectedIndex fires cbDep_SelectedIndexChanged, so the dependent combos
        ' are loaded before the grid is set up; the loop picks the entry whose indice is 1, and if
        ' none matches no sport is selected.
        Cargar_Conceptos(cbDep, 4, "nbConcepto")
        For I = 0 To cbDep.Items.Count - 1
            If cbDep.Items(I).indice = 1 Then
                cbDep.SelectedIndex = I
                Exit For
            End If
        Next I

        ' Only columns are built here; rows appear once both a title and a competition are
        ' selected.
        Sacar_Palmares_Equipos_Cabeceras(dgvPalEqu)

    End Sub

#Region "CONTROLES"


    Private Sub cbDep_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbDep.SelectedIndexChanged

        ' All three dependent combos are reloaded from the chosen sport's indice, so a title, team
        ' or competition from another sport cannot stay selected.
        CargarTitulos(cbTit, cbDep.SelectedItem.indice, 1)
        CargarEquiposPaisTipoEq(cbEqu, "", 0, cbDep.SelectedItem.indice, False, 0)
        CargarCompeticiones_idUnico(cbCom, cbDep.SelectedItem.indice, False, 0)

    End Sub
    Private Sub cbTit_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbTit.SelectedIndexChanged

        ' The grid query needs both a title and a competition; cbCom_SelectedIndexChanged makes
        ' the mirror check, so whichever of the two is chosen last triggers the load.
        If cbCom.SelectedIndex >= 0 Then
            Sacar_Palmares_Equipos()
        End If
    End Sub
    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAceptar.Click
        Dim rs As Recordset
        Dim I As Short
        Dim frmEC As FrmElegirCompe
        Dim idPlantilla As Integer

        ' A team counts as chosen either through cbEqu or through at least one checked entry in
        ' lstEqu; sport, title, competition and season are all required.
        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbEqu.SelectedIndex < 0 Then
            Dim bEquipoMarcado As Boolean = False
            For I = 0 To lstEqu.Items.Count - 1
                If lstEqu.GetItemChecked(I) = True Then
                    bEquipoMarcado = True
                    Exit For
                End If
            Next
            If bEquipoMarcado = False Then
                MsgBox("DEBE DE ELEGIR ALGÚN EQUIPO", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
        End If
        If cbTit.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN TÍTULO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If Trim(txtTemp.Text) = "" Then
            MsgBox("DEBE DE ELEGIR UNA TEMPORADA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        'Insertar los titulos
        sql = "SELECT * FROM Palmares_Equipos"
        sql = sql & " WHERE idDeporte = " & cbDep.SelectedItem.indice.ToString
        sql = sql & "   AND idTitulo  = " & cbTit.SelectedItem.indice.ToString
        sql = sql & "   AND idCompeUnico  = " & cbCom.SelectedItem.indice.ToString
        ' txtTemp holds a grid season label of the form start-end, so Mid takes its first four
        ' characters as the start year stored in Year.
        sql = sql & "   AND Year  = " & CInt(Mid(txtTemp.Text, 1, 4)).ToString
        rs = New Recordset
        rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' Every team's row for this sport, title, competition and year is deleted, so the insert
        ' below replaces the whole season instead of merging with it; teams left unchecked are
        ' dropped this way.
        While rs.EOF = False
            rs.Delete()
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        rs = New Recordset
        ' Reopening the same query, now with no rows, gives an updatable recordset on
        ' Palmares_Equipos for AddNew.
        rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        For I = 0 To lstEqu.Items.Count - 1
            If lstEqu.GetItemChecked(I) = True Then
                ' One row is inserted per checked entry; if the same team appears twice in lstEqu
                ' it is inserted twice.
                rs.AddNew()
                rs.Fields("idDeporte").Value = cbDep.SelectedItem.indice
                rs.Fields("idEquipo").Value = lstEqu.Items(I).indice
                rs.Fields("idTitulo").Value = cbTit.SelectedItem.indice
                rs.Fields("idCompeUnico").Value = CInt(cbCom.SelectedItem.indice)
                ' Every inserted row takes idEquipoElvitra from the combo entry of the list item
                ' being inserted.
                rs.Fields("idEquipoElvitra").Value = IdElvitraDeEquipo(CInt(lstEqu.Items(I).indice))
                ' Year is written from the same four characters used in the delete filter, so a
                ' later accept for this season finds and replaces these rows.
                rs.Fields("Year").Value = Mid(txtTemp.Text, 1, 4)
                rs.Fields("ExtraInfo").Value = ""
                rs.Fields("UsrModif").Value = ""
                rs.Update()
            End If
        Next
        rs.Close()
        rs = Nothing

        ' With several winners and no team in the combo there is no single squad to mark.
        If cbEqu.SelectedIndex >= 0 Then
            'Buscamos en qué competicion se juega 
            idPlantilla = CheckIfPlantillaPuedeSerDefinida(CInt(cbCom.SelectedItem.indice), Mid(txtTemp.Text, 1, 4), CInt(cbEqu.SelectedItem.indice))
            ' With a nonzero idPlantilla the title goes to the squad only if
            ' CheckIfExistePlantilla confirms it; otherwise the user is only warned and the
            ' Palmares_Equipos rows written above stay.
            If idPlantilla <> 0 Then
                If CheckIfExistePlantilla(idPlantilla, CInt(cbEqu.SelectedItem.indice)) = True Then
                    PonerTituloPlantillaEquipo(CInt(cbCom.SelectedItem.indice), Mid(txtTemp.Text, 1, 4), CInt(cbEqu.SelectedItem.indice), CShort(cbTit.SelectedItem.indice))
                Else
                    MsgBox("ATENCIÓN, EL EQUIPO SELECCIONADO NO TIENE PLANTILLA DEFINIDA. SI QUIERES AÑADIR TITULO A LOS JUGADORES, DEFINELA, ELIMINA EL TITULO QUE HAS INTRODUCIDO E INTRODUCELO DE NUEVO.", MsgBoxStyle.Critical, "Atención")
                End If
            Else
                'Caso de añadir un equipo que no juega en las competiciones del palmares
                idEquipoSel = cbEqu.SelectedItem.indice
                ' idEquipoSel and idTemporadaSel are set before the modal FrmElegirCompe opens,
                ' and idCompeSel is read after it closes; a value of zero skips the squad update.
                idTemporadaSel = Mid(txtTemp.Text, 1, 4)
                frmEC = New FrmElegirCompe
                frmEC.ShowDialog()
                frmEC = Nothing
                If idCompeSel <> 0 Then
                    PonerTituloPlantillaEquipoDeOtraCompe(idCompeSel, CInt(cbCom.SelectedItem.indice), Mid(txtTemp.Text, 1, 4), CInt(cbEqu.SelectedItem.indice), CShort(cbTit.SelectedItem.indice))
                End If
            End If
        End If

        ' The clicked grid row is rebuilt from the checked entries rather than requeried; names
        ' and ids are joined with a bare comma, which dgvPalEqu_CellClick still splits correctly
        ' because it trims each piece. For checked A (3) and B (8) the cells become "A,B" and
        ' "3,8".
        dgvPalEqu.Item(1, iRowPalEQU).Value = ""
        dgvPalEqu.Item(2, iRowPalEQU).Value = ""
        For I = 0 To lstEqu.Items.Count - 1
            If lstEqu.GetItemChecked(I) = True Then
                If Trim(dgvPalEqu.Item(1, iRowPalEQU).Value) <> "" Then
                    dgvPalEqu.Item(1, iRowPalEQU).Value = dgvPalEqu.Item(1, iRowPalEQU).Value + ","
                End If
                If Trim(dgvPalEqu.Item(2, iRowPalEQU).Value) <> "" Then
                    dgvPalEqu.Item(2, iRowPalEQU).Value = dgvPalEqu.Item(2, iRowPalEQU).Value + ","
                End If
                dgvPalEqu.Item(1, iRowPalEQU).Value = dgvPalEqu.Item(1, iRowPalEQU).Value + lstEqu.Items(I).nombre
                dgvPalEqu.Item(2, iRowPalEQU).Value = dgvPalEqu.Item(2, iRowPalEQU).Value + Trim(lstEqu.Items(I).indice)
            End If
        Next

        MsgBox("TÍTULO ACTUALIZADO", MsgBoxStyle.Information, "")

        ' Clearing cbEqu fires its handler, which exits at index -1, so nothing is added to lstEqu
        ' before it is emptied.
        cbEqu.SelectedIndex = -1
        txtTemp.Text = ""
        btnAceptar.Enabled = False
        btnBorrar.Enabled = False
        lstEqu.Items.Clear()

    End Sub
    ''' <summary>
    ''' Finds the cbEqu entry whose indice equals idEquipo and returns its indicealfa as an integer,
    ''' or 0 when no entry matches. Example: idEquipo 7 against an entry with indice 7 and
    ''' indicealfa "12" returns 12.
    ''' </summary>
    Private Function IdElvitraDeEquipo(ByVal idEquipo As Integer) As Integer
        Dim J As Integer
        For J = 0 To cbEqu.Items.Count - 1
            If CInt(cbEqu.Items(J).indice) = idEquipo Then
                Return CInt(cbEqu.Items(J).indicealfa)
            End If
        Next
        Return 0
    End Function
    Private Sub btnXml_Click(ByVal sender As Object, ByVal e As EventArgs)


    End Sub


#End Region

#Region "SACAR PALMARES"

    ''' <summary>
    ''' Existing columns are removed first, then 31 text columns are added (ReDim Col(30) gives
    ''' indices 0 to 30), of which only the first three get headers: season, team names and team
    ''' ids.
    ''' </summary>
    Sub Sacar_Palmares_Equipos_Cabeceras(ByVal dataGrid As DataGridView)
        Dim I As Short
        Dim Col() As DataGridViewColumn

        Const NUMCOL As Short = 30

        ReDim Col(NUMCOL)
        If dataGrid.ColumnCount > 0 Then
            For I = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(I))
            Next I
        End If

        ' The grid is display-only; rows change only through Sacar_Palmares_Equipos and the two
        ' button handlers.
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        For I = 0 To UBound(Col)
            Col(I) = New DataGridViewTextBoxColumn
            Col(I).Name = "c" & Trim(I)
            Col(I).Width = 100
        Next I

        dataGrid.Columns.AddRange(Col)

        dataGrid.Columns.Item(0).HeaderText = "Temporada"
        dataGrid.Columns.Item(1).HeaderText = "Equipos"
        dataGrid.Columns.Item(2).HeaderText = "idEquipo"

        dataGrid.Columns.Item(0).Width = 200
        dataGrid.Columns.Item(1).Width = 500
        dataGrid.Columns.Item(2).Width = 100

        dataGrid.Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        dataGrid.Columns.Item(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

    End Sub
    Sub Sacar_Palmares_Equipos()
        Dim Total As Integer
        Dim Posicion As Integer
        Dim Pintado As Integer
        Dim Year As Short
        Dim I As Short
        Dim rs As Recordset

        dgvPalEqu.Rows.Clear()

        ' One row per season from the clock's current year down to 1860, newest first, so the row
        ' index equals the current year minus Year; a record three years before the current year
        ' lands in row 3. Each label reads Year, a hyphen, then Year + 1.
        For Year = My.Computer.Clock.LocalTime.Year To 1860 Step -1
            dgvPalEqu.Rows.Add()
            dgvPalEqu.Item(0, dgvPalEqu.RowCount - 1).Value = Trim(Year) & "-" & Trim(Year + 1)
        Next
        sql = "SELECT Palmares_Equipos.idEquipo, nbEquipo, Year "
        sql = sql & " FROM Palmares_Equipos, Palmares_Titulos, Equipos"
        sql = sql & " WHERE Palmares_Equipos.idDeporte =  Palmares_Titulos.idDeporte"
        sql = sql & "   AND Palmares_Equipos.idTitulo  =  Palmares_Titulos.idTitulo"
        sql = sql & "   AND Palmares_Equipos.idEquipo  =  Equipos.idEquipo"
        sql = sql & "   AND Palmares_Equipos.idDeporte = " & cbDep.SelectedItem.indice.ToString
        sql = sql & "   AND Palmares_Equipos.idTitulo  = " & cbTit.SelectedItem.indice.ToString
        sql = sql & "   AND Palmares_Equipos.idCompeUnico  = " & Trim(cbCom.SelectedItem.Indice)
        ' Ordering by Year and then nbEquipo keeps the co-winners of a season in name order within
        ' their row.
        sql = sql & " ORDER BY Year, nbEquipo"

        rs = New Recordset
        rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        Total = 0
        Pintado = 0
        While Not rs.EOF

            Posicion = My.Computer.Clock.LocalTime.Year - rs.Fields("Year").Value

            ' A further team in an already filled season is appended with ", " separators, and the
            ' whole row is painted red to mark a shared title.
            If Trim(dgvPalEqu.Item(1, Posicion).Value) <> "" Then
                dgvPalEqu.Item(1, Posicion).Value = dgvPalEqu.Item(1, Posicion).Value + ", " + rs.Fields("nbEquipo").Value
                dgvPalEqu.Item(2, Posicion).Value = Trim(dgvPalEqu.Item(2, Posicion).Value) & ", " & Trim(rs.Fields("idEquipo").Value)

                For I = 0 To dgvPalEqu.ColumnCount - 1
                    dgvPalEqu.Item(I, Posicion).Style.ForeColor = Color.Red

                Next I
            Else
                dgvPalEqu.Item(1, Posicion).Value = rs.Fields("nbEquipo").Value
                dgvPalEqu.Item(2, Posicion).Value = Trim(rs.Fields("idEquipo").Value)

            End If
            rs.MoveNext()
        End While
        rs.Close()

    End Sub
#End Region

    Private Sub dgvPalEqu_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvPalEqu.CellClick
        Dim vEqui() As String
        Dim vIdEqui() As String
        Dim I As Short

        ' The row is kept for btnAceptar_Click and btnBorrar_Click, which rewrite it; header
        ' clicks give a negative index and stop here before the buttons are enabled.
        iRowPalEQU = e.RowIndex
        If iRowPalEQU < 0 Then Exit Sub

        txtTemp.Text = dgvPalEqu.Item(0, iRowPalEQU).Value
        ' The id list is wrapped in commas, so a row holding 3 and 8 gives ",3, 8,".
        txt_lst_idEquipos.Text = "," + dgvPalEqu.Item(2, iRowPalEQU).Value + ","

        cbEqu.SelectedIndex = -1
        ' Only a one-team row selects its team in cbEqu; that fires cbEqu_SelectedIndexChanged,
        ' which adds the team to lstEqu, but the list is cleared just after and rebuilt from the
        ' row, so no extra entry remains.
        If InStr(dgvPalEqu.Item(2, iRowPalEQU).Value, ",") = 0 Then
            For I = 0 To cbEqu.Items.Count - 1
                If cbEqu.Items(I).indice = dgvPalEqu.Item(2, iRowPalEQU).Value Then
                    cbEqu.SelectedIndex = I
                    Exit For
                End If
            Next
        End If
        ' Names and ids are split in parallel, so the i-th name pairs with the i-th id; Trim
        ' removes the space left by the ", " separators that Sacar_Palmares_Equipos writes.
        vEqui = Split(dgvPalEqu.Item(1, iRowPalEQU).Value, ",")
        vIdEqui = Split(dgvPalEqu.Item(2, iRowPalEQU).Value, ",")

        lstEqu.Items.Clear()
        ' An empty row leaves lstEqu empty; otherwise every team of the row starts checked, so
        ' accepting unchanged rewrites the same teams.
        If Trim(dgvPalEqu.Item(1, iRowPalEQU).Value) <> "" Then
            For I = 0 To vEqui.Length - 1
                lstEqu.Items.Add(New ELista(Trim(vEqui(I)), CInt(vIdEqui(I)), ""))
            Next I

            For I = 0 To vEqui.Length - 1
                lstEqu.SetItemChecked(I, True)
            Next I

        End If

        btnAceptar.Enabled = True
        btnBorrar.Enabled = True

    End Sub
    Private Sub dgvPalEqu_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvPalEqu.CellContentClick


    End Sub
    Private Sub btnBorrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBorrar.Click
        Dim rs As Recordset
        Dim I As Short
        Dim L2 As Short
        Dim Res As Integer

        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbEqu.SelectedIndex < 0 Then
            Dim bEquipoMarcado As Boolean = False
            For I = 0 To lstEqu.Items.Count - 1
                If lstEqu.GetItemChecked(I) = True Then
                    bEquipoMarcado = True
                    Exit For
                End If
            Next
            If bEquipoMarcado = False Then
                MsgBox("DEBE DE ELEGIR ALGÚN EQUIPO", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
        End If
        If cbTit.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN TÍTULO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If Trim(txtTemp.Text) = "" Then
            MsgBox("DEBE DE ELEGIR UNA TEMPORADA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Nothing is deleted unless the user answers Yes.
        Res = MsgBox("SE VAN ELIMINAR LOS TITULOS DE LOS EQUIPOS MARCADOS" & vbCr & vbCr & "¿ DESEA ELIMINARLOS ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")
        If Res = MsgBoxResult.No Then Exit Sub

        'Eliminar los registros de la base de datos
        For L2 = 0 To lstEqu.Items.Count - 1
            If lstEqu.GetItemChecked(L2) = True Then
                sql = "SELECT * FROM Palmares_Equipos"
                sql = sql & " WHERE idDeporte = " & cbDep.SelectedItem.indice.ToString
                sql = sql & "   AND idTitulo  = " & cbTit.SelectedItem.indice.ToString
                sql = sql & "   AND idCompeUnico  = " & cbCom.SelectedItem.indice.ToString
                sql = sql & "   AND idEquipo  = " & lstEqu.Items(L2).indice.ToString
                sql = sql & "   AND Year  = " & CInt(Mid(txtTemp.Text, 1, 4)).ToString

                rs = New Recordset
                rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    rs.Delete()
                End If
                rs.Close()
                rs = Nothing
            End If
        Next

        cbEqu.SelectedIndex = -1
        txtTemp.Text = ""
        btnAceptar.Enabled = False
        btnBorrar.Enabled = False

        ' The row is rebuilt from the unchecked entries, which are the teams still stored; with A
        ' (3) checked and B (8) unchecked the cells become "B" and "8". lstEqu is cleared only
        ' after this because the rebuild reads it.
        dgvPalEqu.Item(1, iRowPalEQU).Value = ""
        dgvPalEqu.Item(2, iRowPalEQU).Value = ""
        For I = 0 To lstEqu.Items.Count - 1
            If lstEqu.GetItemChecked(I) = False Then
                If Trim(dgvPalEqu.Item(1, iRowPalEQU).Value) <> "" Then
                    dgvPalEqu.Item(1, iRowPalEQU).Value = dgvPalEqu.Item(1, iRowPalEQU).Value + ","
                End If
                If Trim(dgvPalEqu.Item(2, iRowPalEQU).Value) <> "" Then
                    dgvPalEqu.Item(2, iRowPalEQU).Value = dgvPalEqu.Item(2, iRowPalEQU).Value + ","
                End If
                dgvPalEqu.Item(1, iRowPalEQU).Value = dgvPalEqu.Item(1, iRowPalEQU).Value + lstEqu.Items(I).nombre
                dgvPalEqu.Item(2, iRowPalEQU).Value = dgvPalEqu.Item(2, iRowPalEQU).Value + Trim(lstEqu.Items(I).indice)
            End If
        Next

        lstEqu.Items.Clear()
        MsgBox("TÍTULO / EQUIPO ELIMINADO ", MsgBoxStyle.Information, "")
    End Sub
    Private Sub cbCom_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCom.SelectedIndexChanged
        If cbTit.SelectedIndex >= 0 Then
            Sacar_Palmares_Equipos()
        End If
    End Sub
    Private Sub cbEqu_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbEqu.SelectedIndexChanged
        ' Each team picked in cbEqu is appended to lstEqu already checked; the -1 guard covers the
        ' resets made by the button handlers and by dgvPalEqu_CellClick.
        If cbEqu.SelectedIndex < 0 Then Exit Sub
        lstEqu.Items.Add(New ELista(Trim(cbEqu.SelectedItem.nombre), cbEqu.SelectedItem.indice, ""))
        lstEqu.SetItemChecked(lstEqu.Items.Count - 1, True)

    End Sub

End Class
