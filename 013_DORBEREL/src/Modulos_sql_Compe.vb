''' <summary>
''' Loads competition data from the database into Windows Forms controls: one ComboBox filler and
''' four read-only DataGridView fillers covering competitions, unique competitions, all-season
''' history and classification bands. Each routine builds its query as text in the shared sql
''' variable, adding an optional filter only when its argument passes a sentinel test. Rows are read
''' through an ADODB recordset on bdMySQL, through an ODBC adapter on odbcMySQL, or, for the history
''' grid, through a connection opened for that call alone. The grid routines then lock the grid
''' against edits and set widths, colours and alignment by column name, so those names must match
''' the aliases in each SELECT list. A failed fill shows the error and returns before any formatting
''' runs.
''' </summary>
Module Modulos_sql_Compe
    ''' <summary>
    ''' Fills the combo with competitions ordered by sport, then name. iDep &gt; 0 restricts the
    ''' list to one sport, iDep &lt; 0 lists all sports with a separator row before each sport's
    ''' block, and iDep = 0 lists all sports without separators. An iEstado or iTipoEqu of -1 means
    ''' no filter. sCampoIndice2 is inserted into the SELECT list and also read back by that name as
    ''' each item's third value, so it must name a column returned by this query.
    ''' </summary>
    Public Sub Cargar_Competiciones_Combo(ByVal controlCombo As ComboBox, ByVal iDep As Integer, ByVal iEstado As Int16, ByVal sCampoIndice2 As String, ByVal iTipoEqu As Int16, ByVal bTodas As Boolean)
        Dim iDeporte As Int16, oRs As ADODB.Recordset
        ' Starts at 0, so the first row with a non-zero idDeporte counts as a new sport; rows with
        ' idDeporte 0 at the start get no separator.
        iDeporte = 0
        controlCombo.Items.Clear()
        sql = " SELECT idDeporte"
        sql = sql & ", nbCompe"
        sql = sql & ", idCompe"
        ' The left join plus IFNULL gives an empty sport name instead of NULL when no concept
        ' matches, so the separator text always receives a string.
        sql = sql & ", IFNULL(DEP.nbConcepto,'') as nbDeporte"
        sql = sql & ", Temporada"
        sql = sql & ", " & sCampoIndice2
        sql = sql & " FROM Competiciones COM "
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                                  AND DEP.idTipo = 4"
        sql = sql & " WHERE idCompe > 0"
        If iDep > 0 Then
            sql = sql & " AND idDeporte = " & Trim(iDep)
        End If
        If iEstado <> -1 Then
            sql = sql & " AND idEstado = " & Trim(iEstado)
        End If
        If iTipoEqu <> -1 Then
            sql = sql & " AND idTipoEquipo = " & Trim(iTipoEqu)
        End If
        ' Ordering by idDeporte first keeps each sport's competitions together, which the
        ' separator logic depends on; a separator is emitted each time the sport changes from one
        ' row to the next.
        sql = sql & " ORDER BY idDeporte, nbCompe"
        oRs = New ADODB.Recordset
        oRs.Open(sql, bdMySQL)
        controlCombo.Items.Clear()
        controlCombo.Text = ""
        'Para poder si lo deseamos seleccionar TODAS las competiciones
        If bTodas = True Then controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        Do While oRs.EOF = False
            ' A separator is added only on a change of sport and only when iDep < 0. Its id is the
            ' negated sport id (sport 3 gives -3), while real competitions always have positive
            ' ids because of the idCompe > 0 filter, and [TODAS] uses -99.
            If iDeporte <> oRs.Fields("idDeporte").Value Then
                If iDep < 0 Then
                    controlCombo.Items.Add(New addLista("----------- " & Trim(oRs.Fields("nbDeporte").Value) & " -------------", -1 * oRs.Fields("idDeporte").Value, 0))
                End If
            End If
            ' Each item carries the trimmed competition name, idCompe and the row's sCampoIndice2
            ' value.
            controlCombo.Items.Add(New addLista(Trim(oRs.Fields("nbCompe").Value), oRs.Fields("idCompe").Value, oRs.Fields(sCampoIndice2).Value))
            ' Updated after every row, so the next row is compared with the sport of the row
            ' before it.
            iDeporte = oRs.Fields("idDeporte").Value
            oRs.MoveNext()
        Loop
        ' With bTodas, the [TODAS] entry at index 0 becomes the selection.
        If bTodas Then controlCombo.SelectedIndex = 0
        oRs.Close()
        oRs = Nothing
        ' Auto-selects only when exactly one item exists. With bTodas false and iDep >= 0, a lone
        ' competition is picked. With iDep < 0, that competition comes with its separator, giving
        ' 2 items and no selection. With bTodas true and no rows, [TODAS] is the single item.
        If controlCombo.Items.Count = 1 Then controlCombo.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Binds the full Competiciones row set to the grid, filtered by state when iEstado &gt;= 0, by
    ''' sport when iDep &gt; 0, and by an optional raw fragment. sWhere is appended with no
    ''' separating space, so callers must start it with a space and a connective, e.g. " AND
    ''' idTipoEquipo = 1".
    ''' </summary>
    Public Sub Cargar_Competiciones_DataGrid(ByVal dgv As DataGridView, ByVal iDep As Int16, ByVal iEstado As Int16, ByVal sWhere As String)
        '--- vamos a crear la tabla que queremos visualizar en el dataGrid
        Dim dataSet_ As System.Data.DataSet
        Dim exp As Exception

        dataSet_ = New System.Data.DataSet
        sql = ""
        sql = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sql = sql & ", idCompe"
        sql = sql & ", nbCompe"
        sql = sql & ", nbCompeOficial"
        sql = sql & ", Temporada"
        sql = sql & ", idTipoCompe"
        sql = sql & ", idTipoEquipo"
        sql = sql & ", Division"
        sql = sql & ", Pais"
        sql = sql & ", chkNacional"
        sql = sql & ", opcResultados"
        sql = sql & ", opcClasificacion"
        sql = sql & ", opcCarrusel"
        sql = sql & ", PuntosGanar"
        sql = sql & ", PuntosEmpatar"
        sql = sql & ", PuntosPerder"
        sql = sql & ", NTitulares"
        sql = sql & ", NReservas"
        sql = sql & ", Cambios"
        sql = sql & ", Njornadas"
        sql = sql & ", opcAgencia"
        sql = sql & ", PaginaWeb"
        sql = sql & ", idEstado"
        sql = sql & ", COM.idDeporte"
        sql = sql & ", chkOndenOctavos"
        sql = sql & ", chkPF5"
        sql = sql & ", idTipoClasificacion"
        sql = sql & ", idTipoPrevia"
        sql = sql & ", idCompeUnico"
        sql = sql & ", idTipoFicha"
        sql = sql & ", idCategoriaAgenda"
        sql = sql & ", FechaInicio"
        sql = sql & ", FechaFin"
        sql = sql & ", InfoAdicional"
        sql = sql & ", idCompeElvitra"
        sql = sql & ", idSeasonElvitra"
        sql = sql & ", idDirectosElvitra"
        sql = sql & ", bdPruebas"
        sql = sql & ", JornadaInicio"
        sql = sql & ", idTipoEstadio"
        sql = sql & ", NVersionCal"
        sql = sql & ", usrAlta"
        sql = sql & ", usrModif"
        sql = sql & ", usrCrea"
        sql = sql & " FROM Competiciones COM"
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                              AND DEP.idTipo     = 4"
        sql = sql & " WHERE idCompe > 0"
        ' Only competitions whose opcAgencia is 0 or 1 are listed.
        sql = sql & "   AND opcAgencia IN(" & 1 & "," & 0 & ")"
        ' Unlike the combo, where only -1 disables the state filter, here any negative iEstado
        ' disables it.
        If iEstado >= 0 Then
            sql = sql & " AND idEstado = " & Trim(CInt(iEstado))
        End If
        If iDep > 0 Then
            sql = sql & " AND COM.idDeporte = " & Trim(CInt(iDep))
        End If
        If sWhere <> "" Then
            '--- si quieren filtrar por algún otro campo lo añadiríamos en esta varible que llega como parámetro
            sql = sql & sWhere
        End If
        sql = sql & " ORDER BY nbCompe"
        '--- creamos el adaptador con la SQL formada a partir del Where que nos llega como parámetro -----------------
        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)
        Try
            ' Utilizamos el Fill del adaptador para rellenar el DataSet. 
            odbcAdapter.Fill(dataSet_)
            ' Una vez hecho esto, asociamos al dataGrid el DataSet relleno en el paso anterio.
            dgv.DataSource = dataSet_.Tables(0).DefaultView
        Catch exp
            ' On failure the grid keeps whatever DataSource it already had, and none of the column
            ' formatting below runs.
            MessageBox.Show(exp.Message)
            Exit Sub
        End Try

        '---para evitar que el usuario pueda insetar nuevas filas directamente en el propio dataGrid
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        Select Case Nivel_Usuario

            Case Is = 99     '--- Administrador

            Case Else


        End Select

        '---formateo del datagrid------------------------------------------------------------------------------------
        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265
        ' Visibility is reset to True first because the same grid may be reloaded with a different
        ' iDep. The sport column is hidden only when one sport is shown, since every row would
        ' then carry the same value.
        dgv.Columns("nbDeporte").Visible = True
        If iDep > 0 Then dgv.Columns("nbDeporte").Visible = False
        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        '----------------------------------------------------------------------------------------------------------

        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Lists unique competitions from CompeticionesUID, optionally for one sport. Here sWhere gets
    ''' a leading space added, but it still has to supply its own AND.
    ''' </summary>
    Public Sub Cargar_CompeticionesUID_DataGrid(ByVal dgv As DataGridView, ByVal iDep As Int16, ByVal sWhere As String)
        '--- vamos a crear la tabla que queremos visualizar en el dataGrid
        Dim dataSet_ As System.Data.DataSet
        Dim exp As Exception
        dataSet_ = New System.Data.DataSet
        sql = ""
        sql = "SELECT idCompeUnico"
        sql = sql & ", nbCompe"
        sql = sql & ", idCompeElvitra"
        sql = sql & ", idDeporte"
        sql = sql & " FROM CompeticionesUID"
        sql = sql & " WHERE idCompeUnico > 0"
        If iDep > 0 Then
            sql = sql & " AND idDeporte = " & Trim(CInt(iDep))
        End If
        If Trim(sWhere) <> "" Then
            '--- si quieren filtrar por algún otro campo lo añadiríamos en esta varible que llega como parámetro
            sql = sql & " " & sWhere
        End If
        sql = sql & " ORDER BY nbCompe"
        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)
        Try
            odbcAdapter.Fill(dataSet_)
            dgv.DataSource = dataSet_.Tables(0).DefaultView
        Catch exp
            MessageBox.Show(exp.Message)
            Exit Sub
        End Try
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        Select Case Nivel_Usuario

            Case Is = 99     '--- Administrador

            Case Else


        End Select

        '---formateo del datagrid------------------------------------------------------------------------------------

        dgv.Columns("idCompeUnico").Width = 50
        dgv.Columns("nbCompe").Width = 265
        dgv.Columns("idCompeUnico").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompeUnico").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        '----------------------------------------------------------------------------------------------------------
        dgv.ClearSelection()

    End Sub
    ''' <summary>
    ''' Reads season history from Competiciones_Todas in a separate database. sidUnico is a
    ''' comma-separated id list placed inside IN (...): "12,15" gives idUnico IN (12,15), and a
    ''' blank value means no id filter. Rows come newest season first.
    ''' </summary>
    Public Sub Cargar_Competiciones_HIS_DataGrid(ByVal dgv As DataGridView, ByVal iDep As Int16, ByVal sidUnico As String, ByVal sWhere As String)


        '--- vamos a crear la tabla que queremos visualizar en el dataGrid
        Dim dataSet_ As System.Data.DataSet
        Dim exp As Exception
        Dim sConn As String


        dataSet_ = New System.Data.DataSet
        sql = "SELECT Temporada "
        sql = sql & ", Codigo"
        sql = sql & ", Descripcion"
        sql = sql & ", idUnico"
        sql = sql & ", idDeporte"
        sql = sql & " FROM Competiciones_Todas"
        ' Temporada IS NOT NULL serves as the base condition, so every later filter can begin with
        ' AND.
        sql = sql & " WHERE Temporada IS NOT NULL"
        If Trim(sidUnico) <> "" Then
            sql = sql & " AND idUnico IN (" & Trim(sidUnico) & ")"
        End If
        If iDep > 0 Then
            sql = sql & " AND idDeporte = " & Trim(CInt(iDep))
        End If
        If Trim(sWhere) <> "" Then
            '--- si quieren filtrar por algún otro campo lo añadiríamos en esta varible que llega como parámetro
            sql = sql & " " & sWhere
        End If
        sql = sql & " ORDER BY Temporada DESC, Codigo, Descripcion"

        ' The connection string comes from Sacar_String_Conexion, using Unidad_Servidor, a folder
        ' path and the name Drasara_Temporadas. The connection lives only within this call, unlike
        ' the shared connection used by the other grids.
        sConn = Sacar_String_Conexion(Unidad_Servidor, "\Drasara\BasesDatos\", "Drasara_Temporadas", 10, "")
        Dim connection As New Data.Odbc.OdbcConnection(sConn)
        Dim command As New Odbc.OdbcDataAdapter(sql, connection)

        Try
            connection.Open()
            ' The DataSet keeps its rows after the connection closes, so the grid stays populated.
            command.Fill(dataSet_)
            dgv.DataSource = dataSet_.Tables(0).DefaultView

            connection.Close()
            connection = Nothing
        Catch exp
            ' Also closed on error, so the per-call connection does not stay open when Open or
            ' Fill fails.
            connection.Close()
            MessageBox.Show(exp.Message)
            Exit Sub
        End Try

        '---para evitar que el usuario pueda insetar nuevas filas directamente en el propio dataGrid
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        Select Case Nivel_Usuario

            Case Is = 99     '--- Administrador

            Case Else


        End Select

        '---formateo del datagrid------------------------------------------------------------------------------------

        dgv.Columns("Temporada").Width = 100
        dgv.Columns("Descripcion").Width = 330
        dgv.Columns("Temporada").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("Temporada").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("Codigo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Lists classification bands, from DesdePuesto to HastaPuesto, per competition, phase and
    ''' group. Band and phase names come from Conceptos types 29 and 22. sWhere gets a leading space
    ''' but must supply its own AND.
    ''' </summary>
    Public Sub Cargar_Competiciones_CLF_DataGrid(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal sWhere As String)

        '--- vamos a crear la tabla que queremos visualizar en el dataGrid
        Dim dataSet_ As System.Data.DataSet
        Dim exp As Exception

        dataSet_ = New System.Data.DataSet
        sql = ""
        sql = "SELECT  idCompe"
        sql = sql & ", IFNULL(DES.nbConcepto,'') as nbClasi"
        sql = sql & ", DesdePuesto"
        sql = sql & ", HastaPuesto"
        sql = sql & ", IFNULL(FAS.nbConcepto,'') as nbFase"
        sql = sql & ", Grupo"
        sql = sql & ", nbCompe"
        sql = sql & ", CodFase"
        sql = sql & ", CLF.idCompeUnico"
        sql = sql & ", idClasi"
        sql = sql & ", idAuto"
        sql = sql & " FROM CompeticionesCLF CLF"
        ' The join uses idCompeUnico, so a unique competition matched by several Competiciones
        ' rows yields one grid row per match.
        sql = sql & " LEFT OUTER JOIN Competiciones COM ON COM.idCompeUnico = CLF.idCompeUnico"
        sql = sql & " LEFT OUTER JOIN Conceptos DES ON DES.idConcepto = CLF.idClasi"
        sql = sql & "                              AND DES.idTipo     = 29"
        sql = sql & " LEFT OUTER JOIN Conceptos FAS ON FAS.idConcepto = CLF.CodFase"
        sql = sql & "                              AND FAS.idTipo     = 22"
        sql = sql & " WHERE CLF.idCompeUnico > 0 "
        ' The state test is fixed at 0 here instead of coming from an argument.
        sql = sql & "   AND idEstado = " & Trim(CInt(0))

        If sWhere <> "" Then
            '--- si quieren filtrar por algún otro campo lo añadiríamos en esta varible que llega como parámetro
            sql = sql & " " & sWhere
        End If
        ' Within each competition, phases sort by descending code, then by group, then by starting
        ' position.
        sql = sql & " ORDER BY idCompe, CodFase DESC, Grupo, DesdePuesto"
        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)
        Try
            ' Utilizamos el Fill del adaptador para rellenar el DataSet. 
            odbcAdapter.Fill(dataSet_)
            ' Una vez hecho esto, asociamos al dataGrid el DataSet relleno en el paso anterio.
            dgv.DataSource = dataSet_.Tables(0).DefaultView
        Catch exp
            MessageBox.Show(exp.Message)
            Exit Sub
        End Try

        '---para evitar que el usuario pueda insetar nuevas filas directamente en el propio dataGrid
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        Select Case Nivel_Usuario

            Case Is = 99     '--- Administrador

            Case Else


        End Select

        '---formateo del datagrid------------------------------------------------------------------------------------

        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265
        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("DesdePuesto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("HastaPuesto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        '----------------------------------------------------------------------------------------------------------

        dgv.ClearSelection()


    End Sub


End Module
