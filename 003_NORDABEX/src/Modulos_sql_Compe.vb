' Fills WinForms combo boxes and grids with competitions, unique competitions, seasons, rounds and
' phases read from MySQL. Each routine writes its query into the shared sql variable (or a local
' sSql) and runs it one of two ways: through an ADODB Recordset on bdMySQL, walked row by row into
' addLista or addListaIntChar items, or through the shared odbcAdapter on odbcMySQL, filled into a
' DataSet and bound to a DataGridView. Every loader clears or replaces the target control's
' contents, so calling one twice simply reloads it. Grid loaders then make the grid read-only and
' hide columns by position unless Nivel_Usuario is 99.
Imports System.Data.Odbc
Imports ADODB

Module Modulos_sql_Compe

    ''' <summary>
    ''' Lists competitions ordered by sport and then name. iDep &gt; 0 restricts to one sport, and
    ''' iEstado or iTipoEqu equal to -1 means no filter on that column. Sport header items appear
    ''' only when iDep is negative; iDep = 0 gives every sport without headers. bTodas puts a
    ''' "[TODAS]" item with value -99 first.
    ''' </summary>
    Sub Cargar_Competiciones_Combo(ByVal controlCombo As ComboBox, _
                                   ByVal iDep As Integer, _
                                   ByVal iEstado As Short, _
                                   ByVal iTipoEqu As Short, _
                                   bTodas As Boolean)


        Dim iDeportePrevio As Short = 0
        Dim bPrimero As Boolean = True

        controlCombo.Items.Clear()

        '//.........Cargamos las Competiciones
        sql = " SELECT idDeporte"
        sql += ", nbCompe"
        sql += ", idCompe"
        ' IFNULL gives '' when the LEFT JOIN finds no type-4 Conceptos row, so the header text
        ' built from nbDeporte is never Null.
        sql += ", IFNULL(DEP.nbConcepto,'') as nbDeporte"
        sql += ", Temporada"
        sql += " FROM Competiciones COM "
        sql += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql += "                                  AND DEP.idTipo = 4"
        ' This always-true base condition lets each optional filter below start with AND.
        sql += " WHERE idCompe > 0"
        If iDep > 0 Then sql += " AND idDeporte = " & Trim(iDep)
        If iEstado <> -1 Then sql += " AND idEstado = " & Trim(iEstado)
        If iTipoEqu <> -1 Then sql += " AND idTipoEquipo = " & Trim(iTipoEqu)
        sql += " ORDER BY idDeporte, nbCompe"


        Dim R As New ADODB.Recordset
        Call R.Open(sql, bdMySQL)

        controlCombo.Items.Clear()

        If bTodas = True Then
            '//......Cargamos todas las opciones del combo
            controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        End If

        While Not R.EOF
            ' The query is ordered by idDeporte first, so each sport's competitions arrive
            ' together and its header is added once. bPrimero starts as True, so the first
            ' sport always counts as a change.
            If bPrimero OrElse iDeportePrevio <> R!idDeporte Then
                '//........Añadimos Deporte
                If iDep < 0 Then
                    ' A header's value is the negated sport id, for example sport 7 gives -7.
                    ' Because the query keeps only idCompe > 0, a negative value always marks a
                    ' header rather than a competition.
                    controlCombo.Items.Add(New addLista("----------- " & Trim(R!nbDeporte) & " -------------", -1 * R!idDeporte, 0))
                End If
            End If

            ' The competition's value is idCompe, and Temporada is passed as the item's third
            ' argument.
            controlCombo.Items.Add(New addLista(Trim(R!nbCompe), R!idCompe, R!Temporada))
            ' Remembering the sport of the row just added is what makes the header test fire only
            ' on the first row of each sport.
            iDeportePrevio = R!idDeporte
            bPrimero = False
            R.MoveNext()
        End While

        ' [TODAS] was added before any row, so index 0 is that item. The single-item check further
        ' down counts headers and [TODAS] as well. With bTodas and no rows, the lone item is
        ' [TODAS], already selected. With iDep < 0 and one competition there are two items, so
        ' nothing is auto-selected.
        If bTodas = True Then _
           controlCombo.SelectedIndex = 0

        R.Close()
        R = Nothing

        '//........Si sólo hay una competición, la seleccionamos
        If controlCombo.Items.Count = 1 Then _
           controlCombo.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Binds every matching Competiciones row to the grid. A negative iEstado means any state, and
    ''' iDep &gt; 0 filters to one sport and also hides the sport column because every row would
    ''' show the same value. sWhere is appended after a space, so it must begin with a connector
    ''' such as AND.
    ''' </summary>
    Sub Cargar_Competiciones_DataGrid(ByVal dgv As DataGridView, _
                                      ByVal iDep As Short, _
                                      ByVal iEstado As Short, _
                                      ByVal sWhere As String)

        Dim DS As DataSet = New DataSet
        Dim a As Short


        sql = ""

        '//....Cargamos la Competición que nos han pasado
        sql = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sql += ", idCompe"
        sql += ", nbCompe"
        sql += ", nbCompeOficial"
        sql += ", Temporada"
        sql += ", idTipoCompe"
        sql += ", idTipoEquipo"
        sql += ", Division"
        sql += ", Pais"
        sql += ", chkNacional"
        sql += ", opcResultados"
        sql += ", opcClasificacion"
        sql += ", opcCarrusel"
        sql += ", PuntosGanar"
        sql += ", PuntosEmpatar"
        sql += ", PuntosPerder"
        sql += ", NTitulares"
        sql += ", NReservas"
        sql += ", Cambios"
        sql += ", Njornadas"
        sql += ", opcAgencia"
        sql += ", PaginaWeb"
        sql += ", idEstado"
        ' Qualified with COM because this column is also the join key to Conceptos.
        sql += ", COM.idDeporte"
        sql += ", chkOndenOctavos"
        sql += ", chkPF5"
        sql += ", idTipoClasificacion"
        sql += ", idTipoPrevia"
        sql += ", idCompeUnico"
        sql += ", idTipoFicha"
        sql += ", idCategoriaAgenda"
        sql += ", FechaInicio"
        sql += ", FechaFin"
        sql += ", InfoAdicional"
        sql += ", idCompeElvitra"
        sql += ", idSeasonElvitra"
        sql += ", idDirectosElvitra"
        sql += ", bdPruebas"
        sql += ", JornadaInicio"
        sql += ", NVersionCal"
        sql += ", usrAlta"
        sql += ", usrModif"
        sql += ", usrCrea"
        sql += " FROM Competiciones COM"
        sql += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql += "                              AND DEP.idTipo     = 4"
        sql += " WHERE idCompe > 0"
        If iEstado >= 0 Then _
           sql += " AND idEstado = " & Trim(iEstado)
        If iDep > 0 Then _
           sql += " AND COM.idDeporte = " & Trim(iDep)
        If sWhere <> "" Then _
           sql += " " & sWhere
        sql += " ORDER BY nbCompe"

        ' odbcAdapter is shared and replaced on every call. If Fill throws, the message is shown
        ' and the routine returns before DataSource is set, so the grid keeps whatever it showed
        ' before.
        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        Try
            odbcAdapter.Fill(DS)
            dgv.DataSource = DS.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        '//...... Si no somos administradores del proyecto ocultamos las columnas de fechas creación/modificación
        Select Case Nivel_Usuario
            ' Level 99 leaves all columns visible. Any other level hides column 0 and columns 3
            ' onward, leaving idCompe and nbCompe; nbDeporte is shown again a few lines below.
            Case 99

            Case Else
                '//........Ocultamos columnas
                dgv.Columns(0).Visible = False
                ' Indexes follow the SELECT order, so moving a field in the query changes which
                ' columns non-99 users see.
                For a = 3 To dgv.ColumnCount - 1
                    dgv.Columns(a).Visible = False
                Next
        End Select

        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265

        ' Column 0 was hidden for non-99 users above, so it is re-shown here. A single-sport
        ' filter then hides it for every user, level 99 included.
        dgv.Columns("nbDeporte").Visible = True
        If iDep > 0 Then dgv.Columns("nbDeporte").Visible = False

        ' Width and colour are set by name, so they apply even when a column is hidden.
        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        '//....Evitamos que se seleccione por defecto
        If dgv.RowCount > 0 Then _
           dgv.Item(0, 0).Selected = False

    End Sub

    ''' <summary>
    ''' Same query and grid setup as Cargar_Competiciones_DataGrid, but rows are grouped by sport
    ''' before being sorted by name. Here sWhere is appended with no separating space, so it must
    ''' start with one, as in " AND ...".
    ''' </summary>
    Sub Cargar_Competiciones_DataGrid_Deportes(ByVal dgv As DataGridView, _
                                               ByVal iDep As Short, _
                                               ByVal iEstado As Short, _
                                               ByVal sWhere As String)

        Dim DS As DataSet = New DataSet
        Dim a As Short


        sql = ""

        '//....Cargamos la Competición que nos han pasado
        sql = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sql += ", idCompe"
        sql += ", nbCompe"
        sql += ", nbCompeOficial"
        sql += ", Temporada"
        sql += ", idTipoCompe"
        sql += ", idTipoEquipo"
        sql += ", Division"
        sql += ", Pais"
        sql += ", chkNacional"
        sql += ", opcResultados"
        sql += ", opcClasificacion"
        sql += ", opcCarrusel"
        sql += ", PuntosGanar"
        sql += ", PuntosEmpatar"
        sql += ", PuntosPerder"
        sql += ", NTitulares"
        sql += ", NReservas"
        sql += ", Cambios"
        sql += ", Njornadas"
        sql += ", opcAgencia"
        sql += ", PaginaWeb"
        sql += ", idEstado"
        sql += ", COM.idDeporte"
        sql += ", chkOndenOctavos"
        sql += ", chkPF5"
        sql += ", idTipoClasificacion"
        sql += ", idTipoPrevia"
        sql += ", idCompeUnico"
        sql += ", idTipoFicha"
        sql += ", idCategoriaAgenda"
        sql += ", FechaInicio"
        sql += ", FechaFin"
        sql += ", InfoAdicional"
        sql += ", idCompeElvitra"
        sql += ", idSeasonElvitra"
        sql += ", idDirectosElvitra"
        sql += ", bdPruebas"
        sql += ", JornadaInicio"
        sql += ", NVersionCal"
        sql += ", usrAlta"
        sql += ", usrModif"
        sql += ", usrCrea"
        sql += " FROM Competiciones COM"
        sql += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql += "                              AND DEP.idTipo     = 4"
        sql += " WHERE idCompe > 0"
        If iEstado >= 0 Then sql += " AND idEstado = " & Trim(iEstado)
        If iDep > 0 Then _
           sql += " AND COM.idDeporte = " & Trim(iDep)
        If sWhere <> "" Then sql += sWhere
        ' Sorting by sport first keeps each sport's competitions together, which the visible
        ' nbDeporte column makes readable.
        sql += " ORDER BY COM.idDeporte, nbCompe"

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        Try
            odbcAdapter.Fill(DS)
            dgv.DataSource = DS.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        '//...... Si no somos administradores del proyecto ocultamos las columnas de fechas creación/modificación
        Select Case Nivel_Usuario
            ' Same column rule as the grid above: everyone except level 99 sees only the sport
            ' abbreviation, idCompe and nbCompe.
            Case 99

            Case Else
                '//........Ocultamos columnas
                dgv.Columns(0).Visible = False
                For a = 3 To dgv.ColumnCount - 1
                    dgv.Columns(a).Visible = False
                Next
        End Select

        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265

        dgv.Columns("nbDeporte").Visible = True
        If iDep > 0 Then dgv.Columns("nbDeporte").Visible = False

        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        '//....Evitamos que se seleccione por defecto
        If dgv.RowCount > 0 Then _
           dgv.Item(0, 0).Selected = False

    End Sub

    ''' <summary>
    ''' Loads unique competitions into a grid. For non-administrators only nbCompe and idCompeElvitra
    ''' stay visible, because column 0 here is idCompeUnico.
    ''' </summary>
    Sub Cargar_CompeticionesUID_DataGrid(ByVal dgv As DataGridView, _
                                         ByVal iDep As Short, _
                                         ByVal sWhere As String)

        Dim DS As DataSet = New DataSet
        Dim a As Short


        sql = ""

        '//....Cargamos la Competición que nos han pasado
        sql = "SELECT idCompeUnico"
        sql += ", nbCompe"
        sql += ", idCompeElvitra"
        sql += ", idDeporte"
        sql += " FROM CompeticionesUID"
        sql += " WHERE idCompeUnico > 0"
        If iDep > 0 Then _
           sql += " AND idDeporte = " & Trim(iDep)
        ' Trim lets a blank or whitespace-only sWhere be skipped. A non-blank one is appended
        ' without a space, so it must supply its own leading space.
        If Trim(sWhere) <> "" Then _
           sql += sWhere
        sql += " ORDER BY nbCompe"

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        Try
            odbcAdapter.Fill(DS)
            dgv.DataSource = DS.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        '//...... Si no somos administradores del proyecto ocultamos las columnas de fechas creación/modificación
        Select Case Nivel_Usuario
            Case 99

            Case Else
                '//........Ocultamos columnas
                dgv.Columns(0).Visible = False
                ' With four selected columns, this loop hides only idDeporte at index 3.
                For a = 3 To dgv.ColumnCount - 1
                    dgv.Columns(a).Visible = False
                Next
        End Select

        ' idCompeUnico is styled here even though non-99 users have it hidden, so the styling
        ' shows only at level 99.
        dgv.Columns("idCompeUnico").Width = 50
        dgv.Columns("nbCompe").Width = 265

        dgv.Columns("idCompeUnico").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompeUnico").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        '//....Evitamos que se seleccione por defecto
        If dgv.RowCount > 0 Then _
           dgv.Item(0, 0).Selected = False

    End Sub

    ''' <summary>
    ''' Returns TFases from the first CompeticionesFases row matching the competition and phase
    ''' code. 0 is returned both when no row exists and when the stored value is 0.
    ''' </summary>
    Function Sacar_Tipo_Fase_Eliminatoria(ByVal iCom As Long, _
                                          ByVal iFas As Integer) As Short

        Dim R As ADODB.Recordset

        sql = "SELECT * FROM CompeticionesFases "
        sql += " WHERE idCompe = " & Trim(iCom)
        sql += "   AND CodFase = " & Trim(iFas)
        R = New ADODB.Recordset
        Call R.Open(sql, bdMySQL)

        If Not R.EOF Then
            Sacar_Tipo_Fase_Eliminatoria = R!TFases
        Else
            Sacar_Tipo_Fase_Eliminatoria = 0
        End If

        R.Close()
        R = Nothing

    End Function

    ''' <summary>
    ''' Same query as Cargar_CompeticionesUID_DataGrid, but each row becomes a combo item showing
    ''' nbCompe with value idCompeUnico and 0 as the third argument. sWhere needs its own leading
    ''' space. No rows leaves the combo empty.
    ''' </summary>
    Sub Cargar_CompeticionesUID_Combo(ByVal cb1 As ComboBox, _
                                      ByVal iDep As Short, _
                                      ByVal sWhere As String)

        Dim R As ADODB.Recordset


        sql = ""

        '//....Cargamos la Competición que nos han pasado
        sql = "SELECT idCompeUnico"
        sql += ", nbCompe"
        sql += ", idCompeElvitra"
        sql += ", idDeporte"
        sql += " FROM CompeticionesUID"
        sql += " WHERE idCompeUnico > 0"
        If iDep > 0 Then sql += " AND idDeporte = " & Trim(iDep)
        If Trim(sWhere) <> "" Then sql += sWhere
        sql += " ORDER BY nbCompe"

        R = New ADODB.Recordset
        Call R.Open(sql, bdMySQL)

        cb1.Items.Clear()

        While Not R.EOF
            cb1.Items.Add(New addLista(Trim(R!nbCompe), R!idCompeUnico, 0))
            R.MoveNext()
        End While
        R.Close()
        R = Nothing

    End Sub

    ''' <summary>
    ''' Lists the seasons recorded for one unique competition, ordered by Temporada. Each item shows
    ''' the season, holds idCompe as its value, and also carries a packed string of quoted
    ''' name="value" pairs.
    ''' </summary>
    Sub Cargar_Temporadas_Combo(ByVal cb1 As ComboBox, _
                                ByVal idCompeUnico As Integer)

        Dim R As ADODB.Recordset
        Dim sListaValue As String


        sql = ""

        '//....Cargamos la Competición que nos han pasado
        sql = "SELECT * FROM CompeticionesUID_Detalle"
        sql += " WHERE idCompeUnico = " & Trim(idCompeUnico)
        sql += " ORDER BY Temporada"

        R = New ADODB.Recordset
        Call R.Open(sql, bdMySQL)

        cb1.Items.Clear()

        While Not R.EOF
            ' Pairs are joined with no separator. Values Liga, 1, X and 55 give
            ' "nbCompe"="Liga""idTipoCompe"="1""Temporada"="X""idCompe"="55".
            sListaValue = """nbCompe""=" & """" & Trim(R!nbCompe) & """"
            sListaValue = sListaValue & """idTipoCompe""=" & """" & Trim(R!idTipoCompe) & """"
            sListaValue = sListaValue & """Temporada""=" & """" & Trim(R!Temporada) & """"
            sListaValue = sListaValue & """idCompe""=" & """" & Trim(R!idCompe) & """"
            cb1.Items.Add(New addListaIntChar(Trim(R!Temporada), R!idCompe, sListaValue))
            R.MoveNext()
        End While
        R.Close()
        R = Nothing

    End Sub

    ''' <summary>
    ''' Reads seasons from Competiciones itself rather than the detail table, so only competitions
    ''' linked to this idCompeUnico appear.
    ''' </summary>
    Sub Cargar_TemporadasCompeticiones_Combo(ByVal cb1 As ComboBox, _
                                             ByVal idCompeUnico As Integer)


        Dim R As ADODB.Recordset
        Dim sListaValue As String


        sql = ""

        '//....Cargamos la Competición que nos han pasado
        sql = "SELECT nbCompe, idCompe, idTipoCompe, Temporada FROM Competiciones"
        sql += " WHERE idCompeUnico = " & Trim(idCompeUnico)
        sql += " ORDER BY Temporada"

        R = New ADODB.Recordset
        Call R.Open(sql, bdMySQL)

        cb1.Items.Clear()

        While Not R.EOF
            sListaValue = """nbCompe""=" & """" & Trim(R!nbCompe) & """"
            sListaValue = sListaValue & """idTipoCompe""=" & """" & Trim(R!idTipoCompe) & """"
            sListaValue = sListaValue & """Temporada""=" & """" & Trim(R!Temporada) & """"
            sListaValue = sListaValue & """idCompe""=" & """" & Trim(R!idCompe) & """"
            ' Text is "season - name", the value is idCompe, and idTipoCompe goes in the third
            ' argument, so callers can read the competition type from the selected item.
            cb1.Items.Add(New addLista(Trim(R!Temporada) & " - " & Trim(R!nbCompe), R!idCompe, R!idTipoCompe))
            R.MoveNext()
        End While
        R.Close()
        R = Nothing

    End Sub


    ''' <summary>
    ''' Lists each round that has standings for one competition and phase. DISTINCT removes the
    ''' repeats from having one standings row per team, and each item uses the round number as both
    ''' text and value.
    ''' </summary>
    Sub CargarJornadasCsfCompe(ByVal cb1 As ComboBox, _
                               ByVal idCompe As Integer, _
                               ByVal idFase As Integer)

        Dim R As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT DISTINCT (Jornada) FROM Clasificacion WHERE idCompe = " & Trim(idCompe) & " AND CodFase = " & Trim(idFase)
        sSql += " ORDER BY Jornada"

        R = New ADODB.Recordset
        Call R.Open(sSql, bdMySQL)

        cb1.Items.Clear()

        While Not R.EOF
            cb1.Items.Add(New addLista(Trim(R!Jornada), R!Jornada, 0))
            R.MoveNext()
        End While
        R.Close()
        R = Nothing

    End Sub

    ''' <summary>
    ''' Same as CargarJornadasCsfCompe but reads ClasificacionPruebas and filters only by
    ''' competition, because this query has no phase condition.
    ''' </summary>
    Sub CargarJornadasCsfPruebas(ByVal cb1 As ComboBox, _
                                 ByVal idCompe As Integer)

        Dim R As ADODB.Recordset
        Dim sSql As String

        sSql = "SELECT DISTINCT (Jornada) FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe)
        sSql += " ORDER BY Jornada"

        R = New ADODB.Recordset
        Call R.Open(sSql, bdMySQL)

        cb1.Items.Clear()

        While Not R.EOF
            cb1.Items.Add(New addLista(Trim(R!Jornada), R!Jornada, 0))
            R.MoveNext()
        End While
        R.Close()
        R = Nothing

    End Sub


    ''' <summary>
    ''' Lists the phases that have standings for a competition. Each item is named from the type-22
    ''' Conceptos row whose id equals the phase code, and its value is that code.
    ''' </summary>
    Sub CargarFasesCsfCompe(ByVal cb1 As ComboBox, _
                            ByVal idCompe As Integer)

        Dim R As ADODB.Recordset
        Dim sSql As String

        ' The comma join acts as an inner join, so a phase code with no matching type-22 concept
        ' is left out of the list.
        sSql = "SELECT DISTINCT (CLF.CodFase), CON.nbConcepto FROM Clasificacion CLF, Conceptos CON WHERE CLF.idCompe = " & Trim(idCompe)
        sSql += " AND CON.idTipo = 22"
        sSql += " AND CON.idConcepto = CLF.CodFase"
        ' Descending order puts the highest phase code first in the combo.
        sSql += " ORDER BY CodFase DESC"

        R = New ADODB.Recordset
        Call R.Open(sSql, bdMySQL)

        cb1.Items.Clear()

        While Not R.EOF
            cb1.Items.Add(New addLista(Trim(R!nbConcepto), R!CodFase, 0))
            R.MoveNext()
        End While
        R.Close()
        R = Nothing

    End Sub

End Module
