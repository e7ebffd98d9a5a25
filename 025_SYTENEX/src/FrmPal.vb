''' <summary>
''' Lets the user find a player in DG2 by team, internal id, Elvitra id or name, then view, add and
''' delete that player's rows in Palmares_Jugadores through DG1. The player chosen in DG2 is carried
''' in variables declared outside this form (lNidSel, lNidSelElvitra, lNidSelGSM, idProtagonista,
''' JugSel). DG2_CellMouseClick fills them, and the listing, add, delete, completion and GSM
''' handlers read them, so a DG2 row should be clicked before those run. All listing and insert
''' queries here use idTipoProtagonista 6. OldSelRow ties the completion mark back to the clicked
''' DG2 row.
''' </summary>
Public Class FrmPal
    ''' <summary>
    ''' Index of the DG2 row last clicked, or -1 when none. It is reset whenever DG2 is reloaded
    ''' from a team change, so btnCompleto_Click never writes into a row of a different list.
    ''' </summary>
    Dim OldSelRow As Int16
    Private Sub FrmPal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        Label2.Visible = False
        CbEq.Visible = False
        'CARGAR COMBO COMPETICION
        CargarCompeticiones_Temporadas(CbComp, 1)
        ' Picks the competition whose indice is 841. Setting SelectedIndex raises
        ' CbComp_SelectedIndexChanged, which loads the teams. If no item matches, nothing is
        ' selected and the team combo stays hidden.
        For x As Int16 = 0 To CbComp.Items.Count - 1
            If CbComp.Items(x).indice = 841 Then
                CbComp.SelectedIndex = x
                Exit For
            End If
        Next
        ' DG2 gets its columns once here, before any search fills it. DG1's columns are set later,
        ' each time a player row is clicked.
        PonerCabeceras2()
        Call CargarPaises(CbPais)
        Call CargarTitulos(CbTit, 1, 0)
        Call CargarAnnos_Combo(CbAnno, 1960, 1, "ASC")

        Frame3.Visible = False
        Frame4.Visible = False
        OldSelRow = -1
    End Sub

    Private Sub CbComp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbComp.SelectedIndexChanged
        ' SelectedIndex is -1 when the combo is cleared, and that change also raises this event,
        ' so the message can appear without a user pick.
        If CbComp.SelectedIndex < 0 Then
            MsgBox("Tienes que elegir una competición.", MsgBoxStyle.Critical, "Atención")
        Else
            CbEq.Visible = True
            Label2.Visible = True

            'CARGAR COMBO EQUIPOS
            idCompeSel = CbComp.SelectedItem.indice
            CargarEquipos(CbEq, CbComp.SelectedItem.indice)
        End If
       
    End Sub

    Private Sub CbEq_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbEq.SelectedIndexChanged
        If CbEq.SelectedIndex < 0 Then
            MsgBox("Tienes que elegir un equipo.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        Frame2.Visible = True
        ' DG2 is about to be replaced by the team's players, so the remembered row index would
        ' point at the wrong player.
        OldSelRow = -1
        TxtIdGSM.Text = ""
        ' The -1 and empty-name arguments are the same placeholders the search buttons pass for
        ' filters they do not use; here only the team id and its indicealfa are supplied.
        CargarJugadoresEquipoDG(DG2, CbEq.SelectedItem.indice, -1, -1, "", CbEq.SelectedItem.indicealfa)
    End Sub

    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        Dim x As Int16
        ' A double-click on the column header arrives with RowIndex -1.
        If e.RowIndex < 0 Then Exit Sub
        x = e.RowIndex

        Dim Rs As ADODB.Recordset
        Dim sQ As String
        '***********************************************************BORRA TITULO PREMIO en tabla jugadores
        Dim R As MsgBoxResult
        R = MsgBox("¿Quieres borrar la fila seleccionada?", MsgBoxStyle.YesNo, "Atención¡")
        If R = MsgBoxResult.Yes Then
            Rs = New ADODB.Recordset
            ' The filter uses the values the grid shows (column 7 type, 5 title, 6 team, 0 year),
            ' not idPalmares. If a player has the same title with the same team twice in one year,
            ' only the first row returned is deleted.
            sQ = "SELECT * FROM Palmares_Jugadores WHERE" _
                & " idTipoProtagonista = " & Trim(Val(DG1.Item(7, x).Value))
            sQ = sQ & " AND Year = " & Trim(Val(DG1.Item(0, x).Value))
            ' The player comes from lNidSel, the player selected in DG2, not from a value in the
            ' clicked DG1 row.
            sQ = sQ & " AND idProtagonista = " & Trim(lNidSel)
            sQ = sQ & " AND idTitulo = " & Trim(Val(DG1.Item(5, x).Value))
            sQ = sQ & " AND idEquipo = " & Trim(Val(DG1.Item(6, x).Value))
            Rs.Open(sQ, bdMySQL, 2, 3) 'lockoptimistic y modificable
            If Not Rs.EOF Then
                ' An argument of 1 is adAffectCurrent, so only the record under the cursor is
                ' deleted.
                Rs.Delete(1)
            End If
            Rs.close()
            Rs = Nothing
            ' The grid row is removed even when no record matched the filter, so DG1 can differ
            ' from the table until the next listing.
            DG1.Rows.RemoveAt(x)
        End If
    End Sub

    ''' <summary>
    ''' Defines DG1's eight columns in the order ListarPalmaresJugador adds cells.
    ''' DG1_CellDoubleClick reads columns 0, 5, 6 and 7 back to build its delete filter, so any
    ''' reorder must change all three methods together.
    ''' </summary>
    Sub PonerCabeceras()
        DG1.ColumnCount = 8
        DG1.Columns(0).HeaderText = "Año"
        DG1.Columns(0).Width = 75
        DG1.Columns(1).HeaderText = "Titulo"
        DG1.Columns(1).Width = 250
        DG1.Columns(2).HeaderText = "Pais"
        DG1.Columns(2).Width = 150
        DG1.Columns(3).HeaderText = "Equipo"
        DG1.Columns(3).Width = 150
        DG1.Columns(4).HeaderText = "Detalles"
        DG1.Columns(4).Width = 250
        DG1.Columns(5).HeaderText = "IdTitulo"
        DG1.Columns(5).Width = 70
        DG1.Columns(6).HeaderText = "IdEquipo"
        DG1.Columns(6).Width = 70
        DG1.Columns(6).HeaderText = "IdEquipo"
        DG1.Columns(6).Width = 70
        DG1.Columns(7).HeaderText = "IdTipoProta"
        DG1.Columns(7).Width = 70
        DG1.AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' The query filters on lNidSel and type 6, not on its parameters. The LEFT JOIN keeps rows
    ''' whose idEquipo matches no team, such as the 0 that BtnAnadir writes for a typed team, and
    ''' IFNULL then gives an empty team name. Rows come newest year first, then by descending title
    ''' id.
    ''' </summary>
    Sub ListarPalmaresJugador(ByVal lNid As Integer, iTipoProta As Int16)
        Dim dc As DataGridViewCell
        Dim dr As DataGridViewRow

        ' Open the recordset.
        Dim Rs As ADODB.Recordset
        Dim Sq As String
        Sq = "SELECT idPalmares"
        Sq = Sq & ", idProtagonista"
        Sq = Sq & ", idTipoProtagonista"
        Sq = Sq & ", idTitulo"
        Sq = Sq & ", Year"
        Sq = Sq & ", JUG.Pais"
        Sq = Sq & ", JUG.idEquipo"
        Sq = Sq & ", ExtraInfo"
        Sq = Sq & ", idProtagonistaElvitra"
        Sq = Sq & ", JUG.idEquipoElvitra"
        Sq = Sq & ", idCompeUnico"
        Sq = Sq & ", idCompeElvitra"
        Sq = Sq & ", IFNULL(EQU.nbEquipo,'') as nbEquipo"
        Sq = Sq & " FROM Palmares_Jugadores JUG"
        Sq = Sq & " LEFT OUTER JOIN Equipos  EQU ON JUG.idEquipo = EQU.idEquipo"


        Sq = Sq & " WHERE IdTipoProtagonista = " & Trim(6)
        Sq = Sq & "   AND idProtagonista = " & Trim(lNidSel)

        Sq = Sq & " ORDER BY Year DESC, idTitulo DESC"

        Rs = New ADODB.Recordset
        Rs.Open(Sq, bdMySQL)
        ' Clearing before the loop lets the method be called again after an add without
        ' duplicating rows.
        DG1.Rows.Clear()
        Do While Not Rs.EOF
            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell

            'YEAR
            dc.Value = (Trim(Rs.Fields("Year").Value))
            dr.Cells.Add(dc)

            'TITULO
            dc = New DataGridViewTextBoxCell

            ' Column 1 shows the title text from GetTitulo, while column 5 keeps the raw idTitulo
            ' for deletion.
            dc.Value = (GetTitulo(Rs.Fields("idTitulo").Value))
            dr.Cells.Add(dc)


            'PAIS
            dc = New DataGridViewTextBoxCell
            dc.Value = (Trim(Rs.Fields("Pais").Value))
            dr.Cells.Add(dc)

            'NB EQUIPO
            dc = New DataGridViewTextBoxCell

            dc.Value = (Trim(Rs.Fields("nbEquipo").Value))
            dr.Cells.Add(dc)

            'EXTRA INFO
            dc = New DataGridViewTextBoxCell
            ' Concatenating "" turns a Null ExtraInfo into an empty string before Trim.
            dc.Value = (Trim(Rs.Fields("ExtraInfo").Value & ""))
            dr.Cells.Add(dc)



            dc = New DataGridViewTextBoxCell
            ' These last three cells are the hidden ids (title, team, protagonist type) that
            ' DG1_CellDoubleClick matches on.
            dc.Value = (Trim(Rs.Fields("idTitulo").Value))
            dr.Cells.Add(dc)

            dc = New DataGridViewTextBoxCell
            dc.Value = (Trim(Rs.Fields("idEquipo").Value))
            dr.Cells.Add(dc)

            dc = New DataGridViewTextBoxCell
            dc.Value = (Trim(Rs.Fields("idTipoProtagonista").Value))
            dr.Cells.Add(dc)

            DG1.Rows.Add(dr)

            Rs.MoveNext()
        Loop
        Rs.Close()
    End Sub

    ''' <summary>
    ''' Year, country, title and team text are checked in that order, and the first one missing
    ''' stops the insert with its own message.
    ''' </summary>
    Private Sub BtnAnadir_Click(sender As Object, e As EventArgs) Handles BtnAnadir.Click
        If CbAnno.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un año", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If CbPais.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un pais en el que jugaba", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If CbTit.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un titulo/premio", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        
        ' CbEq2 is checked by text, so a team name typed by hand that is not in the list passes
        ' this test.
        If Trim(CbEq2.Text) = "" Then
            MsgBox("Hay que seleccionar un equipo y si no existe en la lista hay que tecelearlo", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        Dim rsCambio As ADODB.Recordset
        Dim sCambio As String

        rsCambio = New ADODB.Recordset
        ' The whole table is opened only to get an updatable recordset for AddNew. With optimistic
        ' locking (3), the row is written when Update runs.
        sCambio = "SELECT * FROM Palmares_Jugadores"

        rsCambio.Open(sCambio, bdMySQL, 2, 3)
        rsCambio.AddNew()
        rsCambio.Fields("idProtagonista").Value = lNidSel
        rsCambio.Fields("idProtagonistaElvitra").Value = lNidSelElvitra
        ' Type 6 matches the WHERE clause of ListarPalmaresJugador, so the new row shows up in the
        ' refreshed list.
        rsCambio.Fields("idTipoProtagonista").Value = CShort(6)
        rsCambio.Fields("idTitulo").Value = CbTit.SelectedItem.indice
        rsCambio.Fields("Year").Value = CbAnno.SelectedItem.indice
        rsCambio.Fields("Pais").Value = CbPais.SelectedItem.indicealfa
        ' A typed team has no list item, so both team ids are stored as 0 and the typed text
        ' itself is not saved. The listing then shows an empty team name through its LEFT JOIN.
        If CbEq2.SelectedIndex < 0 Then
            rsCambio.Fields("idEquipo").Value = 0
            rsCambio.Fields("idEquipoElvitra").Value = 0
        Else
            rsCambio.Fields("idEquipo").Value = CbEq2.SelectedItem.indice
            ' CInt raises an exception if the item's indicealfa is not numeric.
            rsCambio.Fields("idEquipoElvitra").Value = CInt(CbEq2.SelectedItem.indicealfa)
        End If
        rsCambio.Fields("ExtraInfo").Value = Trim(TxtExtra.Text)
        ' The modification stamp is sFechaHoy, a hyphen, then Maquina.
        UsrModif = sFechaHoy + "-" + Maquina
        rsCambio.Fields("idCompeUnico").Value = -1
        rsCambio.Fields("idCompeElvitra").Value = -1
        rsCambio.Fields("usrModif").Value = UsrModif

       

        rsCambio.Update()
        rsCambio.Close()
        ' LimpiarCampos disables BtnAnadir, so another insert needs year, title and country to be
        ' chosen again.
        LimpiarCampos()
        Call ListarPalmaresJugador(lNidSel, 6)
    End Sub
    ''' <summary>
    ''' Clears the entry controls. Each SelectedIndex = -1 raises that combo's handler. CbAnno is
    ''' cleared before CbPais so that, when CbPais's handler runs, the year test fails and
    ''' CbPais.SelectedItem, now Nothing, is never read.
    ''' </summary>
    Sub LimpiarCampos()
        
        CbAnno.Text = ""
        CbAnno.SelectedIndex = -1
        CbEq2.Text = ""
        CbEq2.SelectedIndex = -1
        CbTit.Text = ""
        CbTit.SelectedIndex = -1
        CbPais.Text = ""
        CbPais.SelectedIndex = -1
        TxtExtra.Text = ""
        BtnAnadir.Enabled = False

    End Sub

    Private Sub CbAnno_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbAnno.SelectedIndexChanged
        ' This test is repeated in the title and country handlers. The button is enabled only once
        ' all three are chosen, none of these handlers disables it again, and the team is checked
        ' only in BtnAnadir.
        If CbAnno.SelectedIndex >= 0 And CbTit.SelectedIndex >= 0 And CbPais.SelectedIndex >= 0 Then
            BtnAnadir.Enabled = True
        End If
    End Sub
    Private Sub CbTit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbTit.SelectedIndexChanged
        If CbAnno.SelectedIndex >= 0 And CbTit.SelectedIndex >= 0 And CbPais.SelectedIndex >= 0 Then
            BtnAnadir.Enabled = True
        End If
    End Sub
    Private Sub CbPais_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPais.SelectedIndexChanged
        If CbAnno.SelectedIndex >= 0 And CbTit.SelectedIndex >= 0 And CbPais.SelectedIndex >= 0 Then
            BtnAnadir.Enabled = True
        End If
        ' CbEq2 is reloaded for the new country only when a year is already chosen. Choosing the
        ' country before the year leaves CbEq2 as it was until the country changes again.
        If CbAnno.SelectedIndex >= 0 Then
            CargarEquiposPaisTipoEq(CbEq2, CbPais.SelectedItem.indicealfa, 0, 1, False, 0)
        End If
        
    End Sub
    
    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click

        If IsNumeric(TxtNidJ.Text) Then
            Frame3.Visible = False
            Frame4.Visible = False
            TxtNB.Text = ""
            TxtIdElvitra.Text = ""
            ' IsNumeric has passed, so the implicit conversion to lNidSel succeeds. Listing and
            ' inserts use this id even before a DG2 row is clicked.
            lNidSel = TxtNidJ.Text
            TxtIdGSM.Text = ""

            'CARGAR DATAGRID JUGADORES CON DETERMINADO PALMARES        
            CargarJugadoresEquipoDG(DG2, -1, lNidSel, -1, "", 0)
        Else
            MsgBox("El Id del jugador debe ser númerico", MsgBoxStyle.Critical, "Atención")
        End If
       
    End Sub


    Private Sub BtnBuscar3_Click(sender As Object, e As EventArgs) Handles BtnBuscar3.Click
        If IsNumeric(TxtIdElvitra.Text) Then
            Frame3.Visible = False
            Frame4.Visible = False
            TxtNB.Text = ""
            TxtNidJ.Text = ""
            ' Only lNidSelElvitra changes here, and lNidSel keeps its previous value.
            lNidSelElvitra = TxtIdElvitra.Text

            TxtIdGSM.Text = ""

            'CARGAR DATAGRID JUGADORES CON DETERMINADO PALMARES        
            CargarJugadoresEquipoDG(DG2, -1, -1, lNidSelElvitra, "", 0)
        Else
            MsgBox("El Id del jugador debe ser númerico", MsgBoxStyle.Critical, "Atención")
        End If
    End Sub

    ''' <summary>
    ''' DG2 layout. DG2_CellMouseClick reads columns 0 to 3 and 5, and btnCompleto_Click writes the
    ''' completion date into column 5.
    ''' </summary>
    Sub PonerCabeceras2()
        DG2.ColumnCount = 6
        DG2.Columns(0).HeaderText = "Alias"
        DG2.Columns(0).Width = 150
        DG2.Columns(1).HeaderText = "Nombre Completo"
        DG2.Columns(1).Width = 350
        DG2.Columns(2).HeaderText = "ID MiraRix"
        DG2.Columns(2).Width = 75
        DG2.Columns(3).HeaderText = "ID Elvitra"
        DG2.Columns(3).Width = 75


        DG2.Columns(4).HeaderText = "ID Gsm"
        DG2.Columns(4).Width = 75
        DG2.Columns(5).HeaderText = "Completado"
        DG2.Columns(5).Width = 75

        DG2.AllowUserToAddRows = False
    End Sub

    Private Sub btnBuscar2_Click(sender As Object, e As EventArgs) Handles btnBuscar2.Click
        ' An empty or blank name does nothing and shows no message.
        If Trim(TxtNB.Text) <> "" Then
            Frame3.Visible = False
            Frame4.Visible = False
            TxtIdElvitra.Text = ""
            TxtNidJ.Text = ""
            TxtIdGSM.Text = ""

            'CARGAR DATAGRID JUGADORES CON DETERMINADO PALMARES        
            CargarJugadoresEquipoDG(DG2, -1, -1, -1, Trim(TxtNB.Text), 0)
        End If
    End Sub
    Private Sub DG2_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DG2.CellMouseClick

        Dim x As Int16
        ' The row comes from CurrentRow, not e.RowIndex, so a header click acts on whichever row
        ' is current.
        If DG2.CurrentRow Is Nothing Then Exit Sub
        x = DG2.CurrentRow.Index
        If x < 0 Then Exit Sub

        OldSelRow = x

        ' Column 2 holds the internal ID, column 3 the Elvitra ID and column 0 the alias, matching
        ' PonerCabeceras2.
        lNidSel = Trim(DG2.Item(2, x).Value)

        JugSel = Trim(DG2.Item(1, x).Value)

        ' Both ids are reset to 0 before being handed to GetNByIDsJugador, whose result replaces
        ' the JugSel set just above.
        lNidSelElvitra = 0
        lNidSelGSM = 0

        TxtIdGSM.Text = ""


        JugSel = GetNByIDsJugador(lNidSel, lNidSelElvitra, lNidSelGSM)
        idProtagonista = lNidSel
        nbProtagonista = Trim(DG2.Item(0, x).Value)

        idProtagonistaOP = Trim(DG2.Item(3, x).Value)

        ncProtagonista = Trim(DG2.Item(1, x).Value)

        ' An empty column 5 means no completion date is stored, so the box is shown unchecked.
        If Trim(DG2.Item(5, x).Value) = "" Then
            chkCompleto.Checked = False
        Else
            chkCompleto.Checked = True
        End If
        GroupBox2.Text = ncProtagonista
        ' Puts back the eight-column layout that ListarPalmaresJugador fills, since DG1's columns
        ' can be replaced elsewhere.
        PonerCabeceras()
        Call ListarPalmaresJugador(lNidSel, 6)
        LblFecha.Text = "Datos comprobados a fecha de: " + GetFechaActualizacion(6, idProtagonista, "FechaActualizacionPalmares")

    End Sub


    ''' <summary>
    ''' Builds the same query and rows as ListarPalmaresJugador, filtered on lNidSel and type 6, but
    ''' first swaps DG1's columns for the set from ListarPalmaresJugador_Temporadas_Cabeceras. Cells
    ''' still go in by position, so the first three land under Temporada, Equipos and idEquipo.
    ''' </summary>
    Sub ListarPalmaresJugador_Temporadas(ByVal lNid As Integer, iTipoProta As Int16)
        Dim dc As DataGridViewCell
        Dim dr As DataGridViewRow

        ListarPalmaresJugador_Temporadas_Cabeceras(DG1)
        ' Open the recordset.
        Dim Rs As ADODB.Recordset
        Dim Sq As String
        Sq = "SELECT idPalmares"
        Sq = Sq & ", idProtagonista"
        Sq = Sq & ", idTipoProtagonista"
        Sq = Sq & ", idTitulo"
        Sq = Sq & ", Year"
        Sq = Sq & ", JUG.Pais"
        Sq = Sq & ", JUG.idEquipo"
        Sq = Sq & ", ExtraInfo"
        Sq = Sq & ", idProtagonistaElvitra"
        Sq = Sq & ", JUG.idEquipoElvitra"
        Sq = Sq & ", idCompeUnico"
        Sq = Sq & ", idCompeElvitra"
        Sq = Sq & ", IFNULL(EQU.nbEquipo,'') as nbEquipo"
        Sq = Sq & " FROM Palmares_Jugadores JUG"
        Sq = Sq & " LEFT OUTER JOIN Equipos  EQU ON JUG.idEquipo = EQU.idEquipo"


        Sq = Sq & " WHERE IdTipoProtagonista = " & Trim(6)
        Sq = Sq & "   AND idProtagonista = " & Trim(lNidSel)

        Sq = Sq & " ORDER BY Year DESC, idTitulo DESC"

        Rs = New ADODB.Recordset
        Rs.Open(Sq, bdMySQL)
        DG1.Rows.Clear()
        Do While Not Rs.EOF
            dr = New DataGridViewRow
            dc = New DataGridViewTextBoxCell

            'YEAR
            dc.Value = (Trim(Rs.Fields("Year").Value))
            dr.Cells.Add(dc)

            'TITULO
            dc = New DataGridViewTextBoxCell

            dc.Value = (GetTitulo(Rs.Fields("idTitulo").Value))
            dr.Cells.Add(dc)


            'PAIS
            dc = New DataGridViewTextBoxCell
            dc.Value = (Trim(Rs.Fields("Pais").Value))
            dr.Cells.Add(dc)

            'NB EQUIPO
            dc = New DataGridViewTextBoxCell

            dc.Value = (Trim(Rs.Fields("nbEquipo").Value))
            dr.Cells.Add(dc)

            'EXTRA INFO
            dc = New DataGridViewTextBoxCell
            dc.Value = (Trim(Rs.Fields("ExtraInfo").Value))
            dr.Cells.Add(dc)



            dc = New DataGridViewTextBoxCell
            dc.Value = (Trim(Rs.Fields("idTitulo").Value))
            dr.Cells.Add(dc)

            dc = New DataGridViewTextBoxCell
            dc.Value = (Trim(Rs.Fields("idEquipo").Value))
            dr.Cells.Add(dc)

            dc = New DataGridViewTextBoxCell
            dc.Value = (Trim(Rs.Fields("idTipoProtagonista").Value))
            dr.Cells.Add(dc)

            DG1.Rows.Add(dr)

            Rs.MoveNext()
        Loop
        Rs.Close()
    End Sub

    ''' <summary>
    ''' Removes the grid's existing columns by name, then adds 31 read-only text columns:
    ''' columns(30) has upper bound 30, giving indices 0 to 30, named c0 to c30, each 100 wide. Only
    ''' the first three get headers and custom widths.
    ''' </summary>
    Sub ListarPalmaresJugador_Temporadas_Cabeceras(ByVal dataGrid As DataGridView)
        ' Add the columns to the DataGridView. 
        Dim i, x As Int16
        Dim columns(30) As DataGridViewColumn
        If dataGrid.ColumnCount > 0 Then
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(i))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        ' UBound(columns) is 30, so this loop runs 31 times, once per array slot, and AddRange
        ' then needs no Nothing entries.
        For x = 0 To UBound(columns)
            columns(x) = New System.Windows.Forms.DataGridViewTextBoxColumn()
            columns(x).Name = "c" & Trim(x)
            columns(x).Width = 100
        Next
        dataGrid.Columns.AddRange(columns)
        'END ADD COLUMNS
        dataGrid.Columns.Item(0).HeaderText = "Temporada"
        dataGrid.Columns.Item(1).HeaderText = "Equipos"
        dataGrid.Columns.Item(2).HeaderText = "idEquipo"
        dataGrid.Columns.Item(0).Width = 200
        dataGrid.Columns.Item(1).Width = 500
        dataGrid.Columns.Item(2).Width = 100

        dataGrid.Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        dataGrid.Columns.Item(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

    End Sub

    Private Sub btnCompleto_Click(sender As Object, e As EventArgs) Handles btnCompleto.Click
        Dim sFecha As String

        If chkCompleto.CheckState = CheckState.Checked Then
            ' Builds the date as yyyyMMdd from the local clock. {0:0000} pads the year to four
            ' digits and {0:00} pads month and day, so month 3 gives "03".
            sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
            sFecha = sFecha & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
            sFecha = sFecha & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        Else
            sFecha = ""
        End If

        ' When the box is unchecked, an empty string is stored, which clears the completion mark.
        Call SetFechaActualizacion(6, idProtagonista, "FechaActualizacionPalmares", sFecha)

        ' Writes the mark into the clicked DG2 row so the grid reflects it without a reload. This
        ' is skipped when no row has been clicked since the last reload.
        If OldSelRow >= 0 Then DG2.Item(5, OldSelRow).Value = sFecha
        If sFecha <> "" Then
            ' The label shows the date read back through GetFechaActualizacion rather than sFecha
            ' itself.
            LblFecha.Text = "Datos comprobados a fecha de: " + GetFechaActualizacion(6, idProtagonista, "FechaActualizacionPalmares")
        Else
            LblFecha.Text = ""

        End If

    End Sub

    Private Sub btnPalmares_Click(sender As Object, e As EventArgs) Handles btnPalmares.Click
        Dim f As Form
        ' idProtagonista is set only by clicking a DG2 row, so this requires a selected player.
        If idProtagonista > 0 Then
            ' The completion warning does not stop the dialog; FrmPalJugadores still opens.
            If chkCompleto.Checked = True Then

                MsgBox("EL PALMARÉS DE ESTE JUGADOR ESTÁ COMPLETO", MsgBoxStyle.Exclamation, "")

            End If
            f = New FrmPalJugadores
            ' ShowDialog is modal, so this handler waits until the dialog closes.
            f.ShowDialog()
            f = Nothing
        Else
            MsgBox("Hay que seleccionar un protagonista", MsgBoxStyle.Critical, "Atención")
        End If

    End Sub

    Private Sub btnPalmaresI_Click(sender As Object, e As EventArgs) Handles btnPalmaresI.Click
        Dim f As Form
        'titulos individuales

        f = New FrmPalJugadorInd
        ' The assignment comes after New but before ShowDialog, and the dialog's Load runs at
        ' ShowDialog, so Load already sees 1011. Unlike btnPalmares_Click, no selected player is
        ' required here.
        iFormatoProcedencia = 1011
        f.ShowDialog()
        f = Nothing
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The typed GSM id is used only when the selected player has a negative lNidSelGSM and the
        ' text is numeric.
        If lNidSelGSM < 0 AndAlso IsNumeric(TxtIdGSM.Text) Then
            lNidSelGSM = TxtIdGSM.Text
        End If
        If lNidSelGSM < 0 Then
            MsgBox("Este jugador no tiene id de GSM. Si quieres cargar su trayectoria casalo o teclea su id en el campo apropiado de este formulario y quedará casado", MsgBoxStyle.Critical, "ATENCIÖN")
        Else
            Me.Cursor = Cursors.WaitCursor
            ' The GSM load is skipped when the player's palmarés is marked complete. The cursor is
            ' restored on both branches before the message box.
            If CheckIfPalmaresCompleto(6, lNidSel) = False Then
                ' The player is linked to the GSM id first, and only then is the history loaded
                ' with that same pair of ids.
                CasarJugadorConIdGsm(lNidSel, lNidSelGSM)
                Gsm_Cargar_Historial_Jugador(lNidSelGSM, lNidSel)
                Me.Cursor = Cursors.Default
                MsgBox("Trayectoria de " & JugSel & " cargada de GSM", MsgBoxStyle.Information, "atención")

            Else
                Me.Cursor = Cursors.Default
                MsgBox("La trayectoria de " & JugSel & " NO SE CARGARA DE GSM PORQUE SU PALMARES ESTA MARCADO COMO COMPLETO", MsgBoxStyle.Critical, "Atención")
            End If
           

        End If


    End Sub
End Class
