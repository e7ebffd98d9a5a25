' Fills combo boxes and grids with sports and competitions, and reads one competition's settings
' into the shared Datos_Compe and Datos_Compe_Quiniela structures. Every query is built as a
' string and run on the shared odbcMysql connection, and the grid loaders also reuse the
' module-level odbcAdapter. Sacar_Datos_Competicion must run before the calendar grid loader,
' because that loader picks its filter from Datos_Compe.idTipoCompe. Combo items are addLista
' objects built from a text, an id and a third value, which is Temporada for competitions and 0
' elsewhere. Query failures show a message and return early.
Imports System
Imports System.Windows.Forms
Module Modulos_sql_Compe

    ''' <summary>
    ''' Adds a fixed list of two sports with ids 1 and 101 and uses no database. The combo is
    ''' emptied first, so calling this again does not duplicate entries.
    ''' </summary>
    Public Sub CargarDeportes(ByVal controlCombo As ComboBox)


        controlCombo.Items.Clear()
        controlCombo.Text = ""
        controlCombo.Items.Add(New addLista("Futbol Masculino", 1, 0))
        controlCombo.Items.Add(New addLista("Futbol Femenino", 101, 0))

    End Sub

    ''' <summary>
    ''' iDep &gt; 0 limits the list to one sport, iDep &lt; 0 lists all sports with a separator line
    ''' before each one, and iDep = 0 lists all sports without separators. iEstado and iTipoEqu use
    ''' -1 to mean no filter. When bTodas is set, a [TODAS] item with id -99 goes first and is
    ''' selected.
    ''' </summary>
    Public Sub Cargar_Competiciones_Combo(ByVal controlCombo As ComboBox, iDep As Integer, iEstado As Short, iTipoEqu As Short, _
                                          bTodas As Boolean)

        Dim sqltmp As String
        Dim idDepAct As Short = 0

        sqltmp = " SELECT idDeporte"
        sqltmp = sqltmp & ", nbCompe"
        sqltmp = sqltmp & ", idCompe"
        sqltmp = sqltmp & ", IFNULL(DEP.nbConcepto,'') as nbDeporte"
        sqltmp = sqltmp & ", Temporada"
        sqltmp = sqltmp & " FROM Competiciones COM "
        sqltmp = sqltmp & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        ' The idTipo condition sits in the join rather than the WHERE, so a competition whose
        ' sport has no type-4 concept still appears, with an empty nbDeporte.
        sqltmp = sqltmp & "                                  AND DEP.idTipo = 4"
        sqltmp = sqltmp & " WHERE idCompe > 0"
        If iDep > 0 Then
            sqltmp = sqltmp & " AND idDeporte = " & Trim(iDep)
        End If
        If Not iEstado = -1 Then
            sqltmp = sqltmp & " AND idEstado = " & Trim(iEstado)
        End If
        If Not iTipoEqu = -1 Then
            sqltmp = sqltmp & " AND idTipoEquipo = " & Trim(iTipoEqu)
        End If
        ' Sorting by idDeporte first keeps each sport's competitions together, which the separator
        ' logic below relies on.
        sqltmp = sqltmp & " ORDER BY idDeporte, nbCompe"


        Dim idx As Integer
        controlCombo.Items.Clear()
        controlCombo.Text = ""
        If bTodas Then
            controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        End If

        Dim sqlDataTable As New DataTable
        Dim sqlComm As Odbc.OdbcDataAdapter

        Try
            sqlComm = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            sqlComm.Fill(sqlDataTable)
            sqlComm.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        sqlComm = Nothing

        For idx = 0 To sqlDataTable.Rows.Count - 1
            ' idDepAct starts at 0 and holds the previous row's sport, so a separator is added
            ' whenever the sport changes. Example with iDep = -1 and rows of sports 1, 1, 101:
            ' separator -1, two competitions, separator -101, one competition. Separator ids are
            ' negated sport ids, so they cannot clash with competition ids, which the WHERE keeps
            ' above 0.
            If Not idDepAct = sqlDataTable.Rows(idx).Item("idDeporte") Then
                If iDep < 0 Then
                    controlCombo.Items.Add(New addLista("----------- " & Trim(sqlDataTable.Rows(idx).Item("nbDeporte")) & " -------------", _
                                                        -1 * sqlDataTable.Rows(idx).Item("idDeporte"), 0))
                End If
            End If
            controlCombo.Items.Add(New addLista(Trim(sqlDataTable.Rows(idx).Item("nbCompe")), sqlDataTable.Rows(idx).Item("idCompe"), _
                                                    sqlDataTable.Rows(idx).Item("Temporada")))
            idDepAct = sqlDataTable.Rows(idx).Item("idDeporte")
        Next

        sqlDataTable = Nothing

        If bTodas Then
            controlCombo.SelectedIndex = 0
        End If
        ' A lone item is selected automatically. With bTodas and no rows, that item is [TODAS],
        ' which was already selected above.
        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Unlike the combo loader, any negative iEstado means no state filter, and only iDep &gt; 0
    ''' filters by sport.
    ''' </summary>
    Public Sub Cargar_Competiciones_DataGrid(ByVal dgv As DataGridView, iDep As Short, iEstado As Short, sWhere As String)

        Dim ds As New DataSet
        Dim sqltmp As String = ""


        sqltmp = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sqltmp = sqltmp & ", idCompe"
        sqltmp = sqltmp & ", nbCompe"
        sqltmp = sqltmp & ", nbCompeOficial"
        sqltmp = sqltmp & ", Temporada"
        sqltmp = sqltmp & ", idTipoCompe"
        sqltmp = sqltmp & ", idTipoEquipo"
        sqltmp = sqltmp & ", Division"
        sqltmp = sqltmp & ", Pais"
        sqltmp = sqltmp & ", chkNacional"
        sqltmp = sqltmp & ", opcResultados"
        sqltmp = sqltmp & ", opcClasificacion"
        sqltmp = sqltmp & ", opcCarrusel"
        sqltmp = sqltmp & ", PuntosGanar"
        sqltmp = sqltmp & ", PuntosEmpatar"
        sqltmp = sqltmp & ", PuntosPerder"
        sqltmp = sqltmp & ", NTitulares"
        sqltmp = sqltmp & ", NReservas"
        sqltmp = sqltmp & ", Cambios"
        sqltmp = sqltmp & ", Njornadas"
        sqltmp = sqltmp & ", opcAgencia"
        sqltmp = sqltmp & ", PaginaWeb"
        sqltmp = sqltmp & ", idEstado"
        sqltmp = sqltmp & ", COM.idDeporte"
        sqltmp = sqltmp & ", chkOndenOctavos"
        sqltmp = sqltmp & ", chkPF5"
        sqltmp = sqltmp & ", idTipoClasificacion"
        sqltmp = sqltmp & ", idTipoPrevia"
        sqltmp = sqltmp & ", idCompeUnico"
        sqltmp = sqltmp & ", idTipoFicha"
        sqltmp = sqltmp & ", idCategoriaAgenda"
        sqltmp = sqltmp & ", FechaInicio"
        sqltmp = sqltmp & ", FechaFin"
        sqltmp = sqltmp & ", InfoAdicional"
        sqltmp = sqltmp & ", idCompeElvitra"
        sqltmp = sqltmp & ", idSeasonElvitra"
        sqltmp = sqltmp & ", idDirectosElvitra"
        sqltmp = sqltmp & ", bdPruebas"
        sqltmp = sqltmp & ", JornadaInicio"
        sqltmp = sqltmp & ", idTipoEstadio"
        sqltmp = sqltmp & ", NVersionCal"
        sqltmp = sqltmp & ", usrAlta"
        sqltmp = sqltmp & ", usrModif"
        sqltmp = sqltmp & ", usrCrea"
        sqltmp = sqltmp & " FROM Competiciones COM"
        sqltmp = sqltmp & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sqltmp = sqltmp & "                              AND DEP.idTipo     = 4"
        sqltmp = sqltmp & " WHERE idCompe > 0"

        If Not iEstado < 0 Then
            sqltmp = sqltmp & " AND idEstado = " & Trim(iEstado)
        End If
        If iDep > 0 Then
            sqltmp = sqltmp & " AND COM.idDeporte = " & Trim(iDep)
        End If
        ' depende del filtro
        If Not sWhere = "" Then
            ' sWhere is appended with no separator straight after the other conditions. The caller
            ' must therefore supply the leading space and conjunction, for example text starting
            ' with " AND ".
            sqltmp = sqltmp & sWhere
        End If
        sqltmp = sqltmp & " ORDER BY nbCompe"

        odbcAdapter = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        Select Case Nivel_Usuario
            Case Is = 99
            Case Else
        End Select

        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265

        dgv.Columns("nbDeporte").Visible = True
        ' When the grid is limited to one sport, every row shares the same nbDeporte, so that
        ' column is hidden.
        If iDep > 0 Then
            dgv.Columns("nbDeporte").Visible = False
        End If
        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Lists CompeticionesUID rows. Any non-zero iDep, including a negative one, filters by sport,
    ''' unlike the other loaders here.
    ''' </summary>
    Public Sub Cargar_CompeticionesUID_DataGrid(ByVal dgv As DataGridView, iDep As Short, sWhere As String)

        Dim ds As New DataSet
        Dim sqltmp As String = ""


        sqltmp = "SELECT idCompeUnico"
        sqltmp = sqltmp & ", nbCompe"
        sqltmp = sqltmp & ", idCompeElvitra"
        sqltmp = sqltmp & ", idDeporte"
        sqltmp = sqltmp & " FROM CompeticionesUID"
        sqltmp = sqltmp & " WHERE idCompeUnico > 0"

        If Not iDep = 0 Then
            sqltmp = sqltmp & " AND idDeporte = " & Trim(iDep)
        End If
        ' depende del filtro
        If Not Trim(sWhere) = "" Then
            sqltmp = sqltmp & " " & sWhere
        End If
        sqltmp = sqltmp & " ORDER BY nbCompe"

        odbcAdapter = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        Select Case Nivel_Usuario
            Case Is = 99
            Case Else
        End Select

        dgv.Columns("idCompeUnico").Width = 50
        dgv.Columns("nbCompe").Width = 265

        dgv.Columns("idCompeUnico").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompeUnico").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Copies the competition's row into Datos_Compe and returns True. It returns False when the
    ''' query fails or no row has this idCompe, and in both cases Datos_Compe keeps its previous
    ''' contents. Only the fields listed below are copied, not every column that SELECT * returns.
    ''' </summary>
    Public Function Sacar_Datos_Competicion(ByVal iCom As Integer) As Boolean
        Dim bLeido As Boolean = False
        Dim sqltmp As String = "SELECT * FROM Competiciones"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)

        Dim sqlDataTable As New DataTable
        Try
            Dim sqlComm As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            sqlComm.Fill(sqlDataTable)
            sqlComm.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Return bLeido
        End Try

        If sqlDataTable.Rows.Count > 0 Then

            ' Each assignment converts an Object at run time, so every column value must be
            ' convertible to the type of the matching Datos_Compe field.
            Datos_Compe.idDeporte = sqlDataTable.Rows(0).Item("idDeporte")
            Datos_Compe.idCompe = sqlDataTable.Rows(0).Item("idCompe")
            Datos_Compe.nbCompe = sqlDataTable.Rows(0).Item("nbCompe")
            Datos_Compe.nbCompeOficial = sqlDataTable.Rows(0).Item("nbCompeOficial")
            Datos_Compe.Temporada = sqlDataTable.Rows(0).Item("Temporada")
            Datos_Compe.idTipoCompe = sqlDataTable.Rows(0).Item("idTipoCompe")
            Datos_Compe.idTipoEquipo = sqlDataTable.Rows(0).Item("idTipoEquipo")
            Datos_Compe.Division = sqlDataTable.Rows(0).Item("Division")
            Datos_Compe.NJornadas = sqlDataTable.Rows(0).Item("NJornadas")
            Datos_Compe.idTipoClasificacion = sqlDataTable.Rows(0).Item("idTipoClasificacion")
            Datos_Compe.idCompeUnico = sqlDataTable.Rows(0).Item("idCompeUnico")
            Datos_Compe.idCompeElvitra = sqlDataTable.Rows(0).Item("idCompeElvitra")
            Datos_Compe.idSeasonElvitra = sqlDataTable.Rows(0).Item("idSeasonElvitra")
            Datos_Compe.idDirectosElvitra = sqlDataTable.Rows(0).Item("idDirectosElvitra")

            Datos_Compe.PuntosGanar = sqlDataTable.Rows(0).Item("PuntosGanar")
            Datos_Compe.PuntosEmpatar = sqlDataTable.Rows(0).Item("PuntosEmpatar")
            Datos_Compe.PuntosPerder = sqlDataTable.Rows(0).Item("PuntosPerder")

            bLeido = True

        End If

        sqlDataTable = Nothing

        Return bLeido

    End Function

    ''' <summary>
    ''' Performs the same copy as Sacar_Datos_Competicion, but into Datos_Compe_Quiniela. It picks
    ''' the competition by idEstado 0 and idTipoCompe 10 instead of by id, and returns False if none
    ''' matches.
    ''' </summary>
    Public Function Sacar_Datos_Competicion_Quiniela() As Boolean
        Dim bLeido As Boolean = False
        Dim sqltmp As String
        sqltmp = "SELECT * FROM Competiciones"
        sqltmp = sqltmp & " WHERE idEstado = " & Trim(0)
        sqltmp = sqltmp & "   AND idTipoCompe = " & Trim(10)

        Dim sqlDataTable As New DataTable
        Try
            Dim sqlComm As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            sqlComm.Fill(sqlDataTable)
            sqlComm.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Return bLeido
        End Try

        ' The query has no ORDER BY, so if several competitions match, the database decides which
        ' one lands in row 0 and gets copied.
        If sqlDataTable.Rows.Count > 0 Then

            Datos_Compe_Quiniela.idDeporte = sqlDataTable.Rows(0).Item("idDeporte")
            Datos_Compe_Quiniela.idCompe = sqlDataTable.Rows(0).Item("idCompe")
            Datos_Compe_Quiniela.nbCompe = sqlDataTable.Rows(0).Item("nbCompe")
            Datos_Compe_Quiniela.nbCompeOficial = sqlDataTable.Rows(0).Item("nbCompeOficial")
            Datos_Compe_Quiniela.Temporada = sqlDataTable.Rows(0).Item("Temporada")
            Datos_Compe_Quiniela.idTipoCompe = sqlDataTable.Rows(0).Item("idTipoCompe")
            Datos_Compe_Quiniela.idTipoEquipo = sqlDataTable.Rows(0).Item("idTipoEquipo")
            Datos_Compe_Quiniela.Division = sqlDataTable.Rows(0).Item("Division")
            Datos_Compe_Quiniela.NJornadas = sqlDataTable.Rows(0).Item("NJornadas")
            Datos_Compe_Quiniela.idTipoClasificacion = sqlDataTable.Rows(0).Item("idTipoClasificacion")
            Datos_Compe_Quiniela.idCompeUnico = sqlDataTable.Rows(0).Item("idCompeUnico")
            Datos_Compe_Quiniela.idCompeElvitra = sqlDataTable.Rows(0).Item("idCompeElvitra")
            Datos_Compe_Quiniela.idSeasonElvitra = sqlDataTable.Rows(0).Item("idSeasonElvitra")
            Datos_Compe_Quiniela.idDirectosElvitra = sqlDataTable.Rows(0).Item("idDirectosElvitra")

            Datos_Compe_Quiniela.PuntosGanar = sqlDataTable.Rows(0).Item("PuntosGanar")
            Datos_Compe_Quiniela.PuntosEmpatar = sqlDataTable.Rows(0).Item("PuntosEmpatar")
            Datos_Compe_Quiniela.PuntosPerder = sqlDataTable.Rows(0).Item("PuntosPerder")

            bLeido = True

        End If

        sqlDataTable = Nothing

        Return bLeido

    End Function

End Module
