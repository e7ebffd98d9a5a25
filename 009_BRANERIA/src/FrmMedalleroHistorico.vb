''' <summary>
''' A form for viewing and editing historic medal tables, kept as rows of ClasificacionPruebas with
''' idClf 10001, where Tiempo_hor, Tiempo_min and Tiempo_seg hold the gold, silver and bronze
''' counts. cbVista switches between a per-competition view (Frame5), which lists every country's
''' medals and lets one country's three counts be edited and saved, and a per-country view (Frame7),
''' which lists one country's medals across competitions of the current idCompeUnico with a totals
''' row. Both views share grid DG1, so each listing is preceded by the matching header routine. The
''' save button reads the CbOlimpiada and CbPais selections, and btnXml regenerates the competition
''' XML after a FrmTransmisor dialog.
''' </summary>
Public Class FrmMedalleroHistorico
    ''' <summary>
    ''' Guards the one-time filling of cbVista in Paint; Load sets it back to False.
    ''' </summary>
    Dim bActivate As Boolean

    ''' <summary>
    ''' Only Frame6 starts visible; the competition, grid and country frames appear once a view is
    ''' chosen in cbVista.
    ''' </summary>
    Private Sub FrmMedalleroHistorico_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        bActivate = False
        Frame5.Visible = False
        Frame6.Visible = True
        Frame4.Visible = False
        Frame7.Visible = False
    End Sub

    ''' <summary>
    ''' Paint fires on every repaint, so the flag stops the list from being cleared and rebuilt each
    ''' time. The indice values 1 and 2 are what cbVista_SelectedIndexChanged branches on.
    ''' </summary>
    Private Sub FrmMedalleroHistorico_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If bActivate = False Then
            bActivate = True
            cbVista.Items.Clear()
            cbVista.Items.Add(New ELista("Por Olimpiada", 1))
            cbVista.Items.Add(New ELista("Por Pais", 2))
        End If
    End Sub

    ''' <summary>
    ''' Picking a competition shows the grid and resets the edit area: the medal boxes and save
    ''' button stay hidden until a country is picked in CbPais.
    ''' </summary>
    Private Sub CbOlimpiada_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles CbOlimpiada.SelectedIndexChanged
        If CbOlimpiada.SelectedIndex > -1 Then
            Frame2.Visible = True
            Frame4.Visible = True
            Cargar_Paises_IDs(Nothing, CbPais, "C")
            Frame3.Visible = False
            BtnAceptar.Visible = False
            ' The five headers must be in place before ListarMedallas, which adds five cells per
            ' row in the same order.
            PonerCabeceras()
            ListarMedallas(CbOlimpiada.SelectedItem.indice)

        End If
    End Sub

    ''' <summary>
    ''' Picking a country opens the edit frame with that country's stored counts for the selected
    ''' competition.
    ''' </summary>
    Private Sub CbPais_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles CbPais.SelectedIndexChanged
        If CbPais.SelectedIndex > -1 Then
            '-----1 Carga los datos de las medallas actuales y existentes en la BBdd---------'
            Dim oro As Integer = 0
            Dim plata As Integer = 0
            Dim bronce As Integer = 0

            Frame3.Visible = True
            BtnAceptar.Visible = True

            '-----1 PASO-----------------------------------------------------------------------'
            'Si no existe la medalla, los cuadros de texto saldran vacios a 0. Si exisistera cogera los datos     actuales
            GetMedallas(CbOlimpiada.SelectedItem.indice, CbPais.SelectedItem.indice, oro, plata, bronce)

            ' Trim turns each Integer into text, so a country without a stored row shows "0" in
            ' every box.
            TxtBronce.Text = Trim(bronce)
            TxtPlata.Text = Trim(plata)
            TxtOro.Text = Trim(oro)
        End If
    End Sub

    ''' <summary>
    ''' Each box is checked in turn and the first non-numeric one stops the save, so nothing is
    ''' written unless all three pass.
    ''' </summary>
    Private Sub BtnAceptar_Click_1(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        '-----1 Actualiza las medallas---------'
        'Entonces hacemos un action Update en la base de datos para este pais y esta olimpiada'
        If IsNumeric(TxtOro.Text) = False Then
            MsgBox("El numero de medallas de oro debe ser númerico", vbCritical, "Atención")
            Exit Sub
        End If
        If IsNumeric(TxtPlata.Text) = False Then
            MsgBox("El numero de medallas de plata debe ser númerico", vbCritical, "Atención")
            Exit Sub
        End If
        If IsNumeric(TxtBronce.Text) = False Then
            MsgBox("El numero de medallas de bronce debe ser númerico", vbCritical, "Atención")
            Exit Sub
        End If

        ' The counts go through as the raw text of the boxes, keyed by the competition and country
        ' still selected in the two combos.
        ActualizarMedallas(CbOlimpiada.SelectedItem.indice, CbPais.SelectedItem.indice, TxtOro.Text, TxtPlata.Text, TxtBronce.Text)

        MsgBox("Datos actualizados", vbInformation, "Atención")

        '---------2 PASO---------------------------------------------------------------------------------'
        ' Setting -1 raises SelectedIndexChanged again, but that handler ignores -1, so the edit
        ' boxes are not refilled.
        CbPais.SelectedIndex = -1
        CbPais.Text = ""
        ' Hidden after the Text reset, which selects a country listed with a blank name and so
        ' shows them again.
        Frame3.Visible = False
        ' Clearing the selection and hiding the edit area makes the user pick a country again
        ' before the next edit.
        BtnAceptar.Visible = False

        '-----1 Listarmos las medallas de los siguientes paises------'
        ListarMedallas(CbOlimpiada.SelectedItem.indice)
    End Sub

    ''' <summary>
    ''' The XML is built only after the FrmTransmisor dialog closes, whatever way it is closed.
    ''' </summary>
    Private Sub btnXml_Click_1(sender As Object, e As EventArgs) Handles btnXml.Click
        Dim frm As FrmTransmisor
        frm = New FrmTransmisor
        frm.ShowDialog()

        ' generacion de los xml
        Cursor = Cursors.WaitCursor

        '------2 Cargar dataset del idioma---------------'
        Call CargarXMLsIdioma(0)
        ' ficheros xmls de la competicion
        Xml_Fichero_JOG(0)
        Cursor = Cursors.Default

        ' The message builds the file name from iCodCampeonato, e.g. 123 gives "Archivo JOG123.Xml
        ' generado.".
        MsgBox("Archivo JOG" & Trim(iCodCampeonato) & ".Xml generado.", vbInformation)

    End Sub

    ''' <summary>
    ''' Sets ColumnCount to 5, which also drops the sixth column left by PonerCabeceras2 when
    ''' switching back from the per-country view.
    ''' </summary>
    Sub PonerCabeceras()
        'cabeceras del grid
        DG1.ColumnCount = 5

        DG1.Columns(0).HeaderText = "idPaisIso"
        DG1.Columns(0).Width = 80
        DG1.Columns(1).HeaderText = "PAIS"
        DG1.Columns(1).Width = 270
        DG1.Columns(2).HeaderText = "ORO"
        DG1.Columns(2).Width = 95
        DG1.Columns(3).HeaderText = "PLATA"
        DG1.Columns(3).Width = 95
        DG1.Columns(4).HeaderText = "BRONCE"
        DG1.Columns(4).Width = 95
        ' With no new-row placeholder, the grid holds only the rows added in code.
        DG1.AllowUserToAddRows = False

    End Sub

    ''' <summary>
    ''' Six columns for the per-country view; the counts sit in columns 3 to 5, which the totals
    ''' loop in ListarMedallasPorPais reads by position.
    ''' </summary>
    Sub PonerCabeceras2()
        'cabeceras del grid
        DG1.ColumnCount = 6

        DG1.Columns(0).HeaderText = "idCompe"
        DG1.Columns(0).Width = 80
        DG1.Columns(1).HeaderText = "nbCompe"
        DG1.Columns(1).Width = 270
        DG1.Columns(2).HeaderText = "Año"
        DG1.Columns(2).Width = 80
        DG1.Columns(3).HeaderText = "ORO"
        DG1.Columns(3).Width = 95
        DG1.Columns(4).HeaderText = "PLATA"
        DG1.Columns(4).Width = 95
        DG1.Columns(5).HeaderText = "BRONCE"
        DG1.Columns(5).Width = 95
        ' This matters for the totals loop: a blank new row would reach CDbl with empty text.
        DG1.AllowUserToAddRows = False

    End Sub

    ''' <summary>
    ''' Rebuilds DG1 with one row per country holding medals in the given competition, joining the
    ''' country name through idEquipo = idPaisISO.
    ''' </summary>
    Sub ListarMedallas(ByVal idCompe As Integer)
        DG1.Rows.Clear()

        ' NOTA: CLASIFICACION MEDALLERO = 10001'
        Dim sqltmp As String = "SELECT CAP.idCompe, CAP.idEquipo, CAP.Tiempo_hor as NOro, CAP.Tiempo_min as NPlata, CAP.Tiempo_seg as NBronce, PAI.nbPais FROM ClasificacionPruebas CAP, Paises PAI"
        ' The ids are joined into the SQL as text; 10001 is the medal-table classification, as the
        ' note above says.
        sqltmp = sqltmp & " WHERE CAP.idClf = " & Trim(10001) & " AND CAP.idCompe = " & Trim(idCompe)
        sqltmp = sqltmp & " AND  CAP.idEquipo = PAI.idPaisISO"

        Dim dTbl As DataTable = New DataTable

        Try
            Dim dAdapt As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            dAdapt.Fill(dTbl)
            dAdapt.Dispose()
        Catch ex As Exception
            ' On a query error the SQL and the exception are shown and the grid stays empty,
            ' because it was cleared first.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        Dim row As DataGridViewRow
        Dim Cell As DataGridViewTextBoxCell

        Dim i As Integer
        ' Cells are added in the header order: country id, name, gold, silver, bronze.
        For i = 0 To dTbl.Rows.Count - 1
            row = New DataGridViewRow
            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("idEquipo"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("nbPais"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("NOro"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("NPlata"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("NBronce"))
            row.Cells.Add(Cell)

            DG1.Rows.Add(row)
        Next

        dTbl = Nothing
    End Sub

    ''' <summary>
    ''' The indice of the chosen item picks the view: 1 shows the competition selector, 2 shows the
    ''' country selector. Each branch hides the grid until a new choice is made.
    ''' </summary>
    Private Sub cbVista_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbVista.SelectedIndexChanged
        If cbVista.SelectedIndex > -1 Then
            Dim index As Object = cbVista.SelectedItem.indice
            If index = 1 Then
                Frame5.Visible = True
                Frame3.Visible = False
                Frame4.Visible = False
                BtnAceptar.Visible = False
                CargarOlimpiadas(CbOlimpiada)
                Frame7.Visible = False
                Frame4.Visible = False
            ElseIf index = 2 Then
                Frame7.Visible = True
                ' Frame7 is moved onto Frame5's position, so both views take the same place on the
                ' form.
                Frame7.Top = Frame5.Top
                Frame7.Left = Frame5.Left
                Frame5.Visible = False
                Frame4.Visible = False
                Cargar_Paises_IDs(Nothing, CbPais2, "C")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Choosing a country for the per-country view switches DG1 to six columns before filling it.
    ''' </summary>
    Private Sub CbPais2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPais2.SelectedIndexChanged
        If CbPais2.SelectedIndex > -1 Then
            Frame4.Visible = True
            BtnAceptar.Visible = True
            PonerCabeceras2()
            ListarMedallasPorPais(CbPais2.SelectedItem.indice)
        End If

    End Sub
    ''' <summary>
    ''' Lists one country's medals in competitions whose idCompeUnico equals the shared
    ''' idCompeUnico, newest season first, then adds a "Suma" row. For 9998 it then adds rows from
    ''' idCompeUnico 11028 below that total.
    ''' </summary>
    Public Sub ListarMedallasPorPais(ByVal idPaisIso As Integer)
        Dim i As Integer, sqlTmp As String
        Dim row As DataGridViewRow
        Dim Cell As DataGridViewTextBoxCell
        Dim dTbl As DataTable
        Dim graoOro As Integer
        Dim graoPla As Integer
        Dim GraoBro As Integer

        '-----1 Limpiamos el grid---------'
        graoOro = 0

        graoPla = 0

        GraoBro = 0

        ' NOTA: CLASIFICACION MEDALLERO = 10001'
        sqlTmp = "SELECT CAP.idCompe, CAP.idEquipo, CAP.Tiempo_hor as NOro, CAP.Tiempo_min as NPlata, CAP.Tiempo_seg as NBronce, COM.nbCompe, COM.idCompe, COM.Temporada FROM ClasificacionPruebas CAP, Competiciones COM"
        ' idEquipo has no table prefix here; the query joins ClasificacionPruebas with
        ' Competiciones.
        sqlTmp = sqlTmp & " WHERE CAP.idClf = " & Trim(10001) & " AND idEquipo = " & Trim(idPaisIso)

        sqlTmp = sqlTmp & " AND CAP.idCompe = COM.idCompe AND COM.idCompeUnico = " & Trim(idCompeUnico)

        sqlTmp = sqlTmp & " ORDER BY COM.Temporada DESC"


        ' The grid is cleared before the query, so a failed query leaves it empty and without a
        ' totals row.
        DG1.Rows.Clear()
        'Separado-----------------------------------------------------------------------------------------

        dTbl = New DataTable
        Try
            Dim dAdapt As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            dAdapt.Fill(dTbl)
            dAdapt.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Each row follows the PonerCabeceras2 order: competition id, name, season, gold, silver,
        ' bronze.
        For i = 0 To dTbl.Rows.Count - 1
            row = New DataGridViewRow
            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("idCompe"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("nbCompe"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("Temporada"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("NOro"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("NPlata"))
            row.Cells.Add(Cell)

            Cell = New DataGridViewTextBoxCell
            Cell.Value = Trim(dTbl.Rows(i)("NBronce"))
            row.Cells.Add(Cell)

            DG1.Rows.Add(row)
        Next
        dTbl = Nothing
        'FIN TABLA LLENA----------------------------------------------------------------------------------------'
        'SUMA TOTAL DE TODO EL MEDALLERO'

        row = New DataGridViewRow
        Cell = New DataGridViewTextBoxCell
        Cell.Value = "Suma"
        row.Cells.Add(Cell)

        Cell = New DataGridViewTextBoxCell
        Cell.Value = "SUMA DE TODAS"
        row.Cells.Add(Cell)

        Cell = New DataGridViewTextBoxCell
        ' The season column stays blank in the totals row.
        Cell.Value = ""
        row.Cells.Add(Cell)

        '----1 PASO. Sumamos todas las oros-------------------'
        For i = 0 To DG1.RowCount - 1
            graoOro = graoOro + CDbl(Trim(DG1.Item(3, i).Value))
            graoPla = graoPla + CDbl(Trim(DG1.Item(4, i).Value))
            GraoBro = GraoBro + CDbl(Trim(DG1.Item(5, i).Value))
        Next i

        Cell = New DataGridViewTextBoxCell
        Cell.Value = Trim(graoOro)
        row.Cells.Add(Cell)

        Cell = New DataGridViewTextBoxCell
        Cell.Value = Trim(graoPla)
        row.Cells.Add(Cell)

        Cell = New DataGridViewTextBoxCell
        Cell.Value = Trim(GraoBro)
        row.Cells.Add(Cell)

        ' Once this row is added, any later rows fall below the totals and are not part of them.
        DG1.Rows.Add(row)

        '------2 PASO: SOLO PARA EL MEDALLERO OLIMPICO VERANO, AÑADIR TAMBIEN LOS DE LA COMPETICION 11028 (BARCELONA 92)-----------------------'
        If idCompeUnico = 9998 Then
            '----1 Añadimos los resultados de las olimpiadas de verano de Barcelona---'
            ' NOTA: CLASIFICACION MEDALLERO = 10001'
            sqlTmp = "SELECT CAP.idCompe, CAP.idEquipo, CAP.Tiempo_hor as NOro, CAP.Tiempo_min as NPlata, CAP.Tiempo_seg as NBronce, COM.nbCompe, COM.idCompe, COM.Temporada FROM ClasificacionPruebas CAP, Competiciones COM"
            ' Same query as above, but fixed to idCompeUnico 11028 instead of the shared
            ' idCompeUnico.
            sqlTmp = sqlTmp & " WHERE CAP.idClf = " & Trim(10001) & " AND idEquipo = " & Trim(idPaisIso)
            sqlTmp = sqlTmp & " AND CAP.idCompe = COM.idCompe AND COM.idCompeUnico = 11028"
            sqlTmp = sqlTmp & " ORDER BY COM.Temporada DESC"

            dTbl = New DataTable
            Try
                Dim dAdapt As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
                dAdapt.Fill(dTbl)
                dAdapt.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                ' If this second query fails, the grid keeps the first listing and its totals row.
                Exit Sub
            End Try

            ' These rows are appended after the "Suma" row, so their medals are not in the totals.
            For i = 0 To dTbl.Rows.Count - 1
                row = New DataGridViewRow
                Cell = New DataGridViewTextBoxCell
                Cell.Value = Trim(dTbl.Rows(i)("idCompe"))
                row.Cells.Add(Cell)

                Cell = New DataGridViewTextBoxCell
                Cell.Value = Trim(dTbl.Rows(i)("nbCompe"))
                row.Cells.Add(Cell)

                Cell = New DataGridViewTextBoxCell
                Cell.Value = Trim(dTbl.Rows(i)("Temporada"))
                row.Cells.Add(Cell)

                Cell = New DataGridViewTextBoxCell
                Cell.Value = Trim(dTbl.Rows(i)("NOro"))
                row.Cells.Add(Cell)

                Cell = New DataGridViewTextBoxCell
                Cell.Value = Trim(dTbl.Rows(i)("NPlata"))
                row.Cells.Add(Cell)

                Cell = New DataGridViewTextBoxCell
                Cell.Value = Trim(dTbl.Rows(i)("NBronce"))
                row.Cells.Add(Cell)

                DG1.Rows.Add(row)
            Next
            dTbl = Nothing

        End If

    End Sub
End Class
