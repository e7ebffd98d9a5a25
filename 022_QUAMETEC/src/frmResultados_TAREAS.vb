' Lists sports calendar events that still need results, lets the user filter them, and sends the
' competitions the user finished to XML generation for a chosen transmitter. Loading fills the
' mode combo, the sport grid and the transmitter grid. btnBuscar clears Array_Xml and calls
' Sacar_Tareas, which joins the query builders with UNION ALL and binds the result to dgvPar. The
' finalize routines update the database and record each touched competition once in Array_Xml.
' btnXml walks that array to generate files and then clears it. While Array_Xml(1) holds a
' competition, the form will not close and will not run a new search.
Imports QUAMETEC.Modulos_Funciones_MIRARIX
Imports QUAMETEC.Modulos_Xml
Imports QUAMETEC.Modulos_sql_Servidores

Public Class frmResultados_TAREAS
#Region " EVENTOS DEL FORMULARIO"
    ''' <summary>
    ''' Slot 1 is always the first slot the finalize routines fill, so a nonzero iCom there means
    ''' finished results have not been exported yet. Cancelling keeps the form open until btnXml
    ''' empties the array.
    ''' </summary>
    Private Sub frmResultados_TAREAS_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Array_Xml(1).iCom <> 0 Then
            MsgBox("SE HAN INTRODUCIDO RESULTADOS" + vbCr +
                   vbCr + "¡¡ DEBE ELEGIR UN TRANSMISOR Y GENERAR LOS FICHEROS XML PARA ENVIARLOS !!", MsgBoxStyle.Exclamation, "")
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' The order of steps matters here. The combo items must exist before SelectedIndex is set, and
    ''' dgvTrans must be filled before the transmitter is preselected.
    ''' </summary>
    Private Sub frmResultados_TAREAS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim iFilas As Integer, iCont As Integer

        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' 10/06/2021 - INICIO  
        ' Servidor 01
        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_Mysql

        ' Servidor 02 - Servidor Garbeto
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor
        ' UCase makes the test case-insensitive, so "c:" also shows "Local" instead of the drive
        ' letter.
        If UCase(Unidad_Servidor) = "C:" Then StatusStripCAL.Items(3).Text = "Local"
        ' 10/06/2021 - FIN

        ''''''' Limpiamos Array de Xml
        iFilas = UBound(Array_Xml)
        ' The walk starts at 1, and every loop over Array_Xml in this form does the same, so slot
        ' 0 is never used. iNro is not cleared here. The finalize routines reset it to 1 whenever
        ' they reuse an empty slot, so old counts never carry over.
        For iCont = 1 To iFilas
            Array_Xml(iCont).iCom = 0
            Array_Xml(iCont).iDep = 0
            Array_Xml(iCont).iTipoCompe = 0
        Next

        dgvCom.BringToFront()
        dgvDep.BringToFront()
        ' sFechaHoy is in AMD form, while the text box holds D-M-A. Fecha_Tareas_Sql converts it
        ' back to AMD whenever a query needs the date.
        txtFechaTareas.Text = Formatear_Fechas(sFechaHoy, "AMD", "D-M-A")

        ''''''''''''''''''''''''''
        ToolStripCOM.Visible = False
        ''''''''''''''''''''''''''
        cbTipoRes.Items.Clear()
        ' The query builders read the second argument back as SelectedItem.indice, which picks the
        ' query mode. They read the third as indice2, which is a list id. 0 means no specific
        ' list.
        cbTipoRes.Items.Add(New addLista("Resultados Pendientes (sin listas)", 1, 0)) 'INDICE=1 - TODAS LAS COMPETICIONES SIN LISTAS
        cbTipoRes.Items.Add(New addLista("Resultados Pendientes (Todos)", 6, 0)) '        INDICE=6 - TODAS LAS COMPETICIONES
        cbTipoRes.Items.Add(New addLista("Aplazados / Suspendidos", 2, 0))
        cbTipoRes.Items.Add(New addLista("Resultados Pendientes Listas (Todas)", 7, 0))
        ' The list entries land after the four fixed entries and before any entries added for
        ' level 99. Each one is mode 7, carrying its own idLista.
        Call Sacar_Listas_Competiciones() '  LA QUE HAY EN BASE DE DATOS   INDICE=7 - TODAS LISTAS CON RESULTADOS
        '
        Select Case Nivel_Usuario
            ' Only Nivel_Usuario 99 gets modes 3, 4 and 5 and the ToolStripCOM toolbar. Other
            ' users never reach those query branches.
            Case 99
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ''''''''' OPCIONES SIN TRANSMISIONES AUTOMÁTICAS '''''
                ''''''''' (SOLO PARA USUARIOS DE OE_GESTION)'''''''''''
                ''''''''' INDICE=3 - HASTA LA FECHA CON EQUIPOS(Resultados Pendientes y CON TRANSMISION AUTOMÁTICA)
                ''''''''' INDICE=4 - ÚNICAMENTE LA FECHA SELECCIONADA (CON TRANSMISION AUTOMÁTICA)
                ''''''''' INDICE=5 - TODAS LAS COMPETICIONES (CON Y SIN TRANSMISION AUTOMÁTICA) 
                cbTipoRes.Items.Add(New addLista("Todos los Resultados <= Fecha", 3, 0))
                cbTipoRes.Items.Add(New addLista("Todos los Resultados =  Fecha", 4, 0))
                cbTipoRes.Items.Add(New addLista("Todos los Resultados", 5, 0))
                ''''''''''''''''''''''''''
                ToolStripCOM.Visible = True
                ''''''''''''''''''''''''''
        End Select
        ' Index 0 is the first fixed entry, so every user starts in mode 1.
        cbTipoRes.SelectedIndex = 0
        ''''''''''''''''''''''''''
        Cargar_Deportes_DataGrid(dgvDep, "", False)
        ''''''''''''''''''''''''''''''''''''''''''
        Sacar_Maquinas_Transmisor(dgvTrans)
        '''''''''''''''''''''''''
        For iCont = 0 To dgvTrans.RowCount - 1
            ' This preselects the transmitter whose nbTransmisor equals the current Unidad_OnLine.
            ' If no row matches, txtMaquinaTrans stays empty, and btnXml refuses to run until a
            ' transmitter is clicked.
            If dgvTrans("nbTransmisor", iCont).Value = Unidad_OnLine Then
                txtMaquinaTrans.Text = dgvTrans("Maquina", iCont).Value
                Maquina_Transmisor = dgvTrans("Maquina", iCont).Value
                ''''''''''''''''''''''
                Exit For
            End If
        Next
    End Sub
#End Region
#Region " FUNCIONES"
    ''' <summary>
    ''' Reads every list with idTipoLista 2, ordered by name, and appends one mode 7 combo entry per
    ''' list. If the query fails, the SQL and the error are shown, and the combo keeps only the
    ''' entries already added.
    ''' </summary>
    Sub Sacar_Listas_Competiciones()
        Dim DT1 As DataTable
        Dim SqlTmp As String

        '''''''''''''''''''''''' COMPETICIONES UNICAS (COPA)
        SqlTmp = "SELECT * FROM Listas"
        SqlTmp += " WHERE idTipoLista = 2"
        SqlTmp += " ORDER BY nbLista"
        '
        DT1 = New DataTable
        Try
            Dim da1 As New Odbc.OdbcDataAdapter(SqlTmp, odbcMysql)
            da1.Fill(DT1)
            da1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & SqlTmp & ". Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
        '
        For i = 0 To DT1.Rows.Count - 1
            ' The list name is embedded in the entry text, and idLista becomes indice2.
            ' Sacar_Competiciones_Listas uses that indice2 to restrict to this one list.
            cbTipoRes.Items.Add(New addLista("Resultados Pendientes Listas (" + DT1.Rows(i)("nbLista") + ")", 7, DT1.Rows(i)("idLista"))) ' LISTAS A MARCAR
        Next
        DT1 = Nothing
    End Sub
    ''' <summary>
    ''' Fills the given grid with every pending row for the selected mode, date, sport, competition
    ''' and list. It then sets the grid's fixed layout.
    ''' </summary>
    Sub Sacar_Tareas(ByVal dgv As DataGridView)
        Dim Ds As New DataSet

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''' USAMOS UNION ALL PARA UNIR POR ESO LAS POSICIONES
        '''''''''''' DEBEN IGUALARSE CON LOS CAMPOS QUE METAMOS
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim sWhereListas As String
        Dim sqlCalCom As String
        Dim sqlQui As String

        '''''' SACAMOS LAS LISTAS
        sWhereListas = Sacar_Competiciones_Listas()

        '''''''''''''''''''''''''''''''''''''''''''''''
        ''' COMPETICIONES SIN PRUEBAS
        ''' ABIERTAS O SUSPENDIDAS / APLAZADAS
        '''''''''''''''''''''''''''''''''''''''''''''''
        sqlCalCom = ""
        ' Every builder receives the same sWhereListas. An empty string means no list filter is
        ' applied in any half.
        sqlCalCom = Sacar_Query_SIN_Pruebas(sWhereListas, False)
        '
        ''' COMPETICIONES SIN PRUEBAS
        ''' FINALIZADOS HOY (TRANSMITIMOS SOLO COSAS DE HOY SIN PRUEBAS)
        sqlCalCom = sqlCalCom & " UNION ALL "
        ' The two calls split the calendar at the selected date: bHoy False takes the days before
        ' it and bHoy True takes that day itself. For modes 4 and 5, only the bHoy True call
        ' returns rows.
        sqlCalCom = sqlCalCom & Sacar_Query_SIN_Pruebas(sWhereListas, True)
        '''''''''''''''''''''''''''''''''''''''''''''''
        ''' COMPETICIONES CON PRUEBAS
        ''' ABIERTAS O SUSPENDIDAS / APLAZADAS
        ''' NO APARECERÁN EN TAREAS
        '''''''''''''''''''''''''''''''''''''''''''''''
        sqlCalCom = sqlCalCom & " UNION ALL "
        ' This half takes its rows from CalendarioPruebas, one per prueba, joined to the calendar
        ' match. Its date rule covers up to the selected date in one call, so it is not split.
        sqlCalCom = sqlCalCom & Sacar_Query_CON_Pruebas(sWhereListas)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' QUINIELAS SOLO CALENDARIO DE TODA LA TEMPORADA
        ''' (QUEDA FUERA DE LAS COMPETICIONES NORMALES)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        sqlQui = Sacar_Query_Quiniela(sWhereListas)
        ' Sacar_Query_Quiniela returns "" when the chosen sport or competition rules it out. The
        ' UNION ALL is only appended when there is a query to follow it, otherwise the statement
        ' would end in a bare UNION ALL.
        If sqlQui <> "" Then
            sqlCalCom = sqlCalCom & " UNION ALL "
            sqlCalCom = sqlCalCom & sqlQui
        End If

        ' The ORDER BY applies to the whole union and uses the column names of the first SELECT.
        ' FechaEvento is the raw AMD text, so sorting it as a string gives date order.
        sqlCalCom = sqlCalCom & " ORDER BY FechaEvento, Hora, idCompe"

        ''''''''''''''''''''''
        odbcAdapter = New Odbc.OdbcDataAdapter(sqlCalCom, odbcMysql)
        ''''''''''''''''''''''
        Try
            ''''''''''''''''''''''
            odbcAdapter.Fill(Ds)
            ''''''''''''''''''''''
            dgv.DataSource = Ds.Tables(0).DefaultView
            ''''''''''''''''''''''
        Catch ex As Exception
            'v 10.13
            MessageBox.Show(ex.Message)
            ' On failure the grid keeps its previous DataSource, and the layout code below is
            ' skipped.
            Exit Sub
        End Try
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        dgv.RowHeadersVisible = False
        ' The grid is only for display and selection. Results are entered through the dialog that
        ' CellClick opens.
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        dgv.Columns("Día").Width = 80
        ' These lookups use the column aliases written in the query builders. Renaming an alias in
        ' any builder makes the matching lookup fail with an exception.
        dgv.Columns("Hora").Width = 50
        dgv.Columns("nbLoc").Width = 170
        dgv.Columns("nbVis").Width = 170
        dgv.Columns("nbCompe").Width = 200
        dgv.Columns("abrDeporte").Width = 80
        dgv.Columns("ResLoc").Width = 50
        dgv.Columns("ResVis").Width = 50
        dgv.Columns("ResLoc").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("ResVis").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Only the header text changes. Code elsewhere still refers to these columns as nbLoc and
        ' nbVis.
        dgv.Columns("nbLoc").HeaderText = "Local"
        dgv.Columns("nbVis").HeaderText = "Visitante"
        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        dgv.ClearSelection()
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        For i As Int16 = 0 To dgv.Rows.Count - 1
            ' Rows whose opcResultados is 4, 5, 6 or 7 get fixed labels in both result cells
            ' instead of the query's scores. Any other value leaves the cells as the query
            ' returned them.
            If dgvPar("opcResultados", i).Value = 4 Then dgvPar("ResLoc", i).Value = "Desde" : dgvPar("ResVis", i).Value = "Elvitra"   ' modificación microsegundos
            If dgvPar("opcResultados", i).Value = 5 Then dgvPar("ResLoc", i).Value = "Elvitra" : dgvPar("ResVis", i).Value = "Core"    ' FIN modificación microsegundos
            If dgvPar("opcResultados", i).Value = 6 Then dgvPar("ResLoc", i).Value = "Desde" : dgvPar("ResVis", i).Value = "Stats"  ' inicio modificación temporal
            If dgvPar("opcResultados", i).Value = 7 Then dgvPar("ResLoc", i).Value = "Elvitra" : dgvPar("ResVis", i).Value = "Core(GSM)" ' FIN modificación temporal
        Next

    End Sub
    ''' <summary>
    ''' Returns the idItem values of the selected lists as a comma-separated string for SQL IN
    ''' clauses. Mode 1 takes items of every type 2 list. Mode 7 takes the items of list indice2, or
    ''' of every list when indice2 is 0.
    ''' </summary>
    Function Sacar_Competiciones_Listas() As String
        Dim sSalida As String
        Dim DT1 As DataTable
        Dim SqlTmp As String

        sSalida = ""
        ''''''''''''''''''''''''''''''
        SqlTmp = "SELECT idItem"
        SqlTmp += " FROM Listas LIS"
        SqlTmp += " INNER JOIN Listas_Items ITE ON LIS.idLista     = ITE.idLista "
        SqlTmp += "                                  AND LIS.idTipoLista = 2"
        ''''''''''''''' LISTAS ESPECÍFICAS
        Select Case cbTipoRes.SelectedItem.indice
            Case 1
            Case 7
                If cbTipoRes.SelectedItem.indice2 <> 0 Then
                    SqlTmp += " WHERE ITE.idLista = " & Trim(cbTipoRes.SelectedItem.indice2)
                End If
            Case Else
                Exit Function
        End Select
        ''''''''''''''''''''''''''''''
        SqlTmp += " ORDER BY idItem"
        ''''''''''''''''''''''''''''''"

        sSalida = ""
        DT1 = New DataTable
        Try
            Dim da1 As New Odbc.OdbcDataAdapter(SqlTmp, odbcMysql)
            da1.Fill(DT1)
            da1.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & SqlTmp & ". Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            ' A failed query also returns without a value, so no list filter is applied.
            Exit Function
        End Try
        For i = 0 To DT1.Rows.Count - 1
            ' The comma goes only between items. For example, items 12, 40 and 57 give "12,40,57",
            ' and no items give an empty string.
            If Trim(sSalida) <> "" Then sSalida += ","
            sSalida += Trim(DT1.Rows(i)("idItem"))
        Next
        DT1 = Nothing

        '''''' SALIDA
        Sacar_Competiciones_Listas = sSalida

    End Function
    ''' <summary>
    ''' Builds the SELECT for calendar matches of competitions with bdPruebas 0. bHoy selects which
    ''' side of the chosen date is covered. The column list must stay in the same order as the other
    ''' builders, because the union pairs columns by position.
    ''' </summary>
    Function Sacar_Query_SIN_Pruebas(ByVal sWhereListas As String, ByVal bHoy As Boolean) As String
        Dim sqlCal As String
        Dim bSinEstadoGarbeto As Boolean


        bSinEstadoGarbeto = True
        '''' Primero el finalizado de un resultado
        sqlCal = ""
        ' Fecha is stored as eight AMD characters. The substrings rebuild it as DD-MM-YYYY for
        ' display, while FechaEvento keeps the raw form for sorting and comparison.
        sqlCal = "SELECT CONCAT(SUBSTRING(CAL.Fecha,7,2) ,'-', SUBSTRING(CAL.Fecha,5,2), '-' , SUBSTRING(CAL.Fecha,1,4)) AS Día"
        sqlCal += ", CAL.Hora as Hora"
        ' A nonzero idLoc2 means a second local side. Both names are shown joined by " # ". The
        ' visitor column below follows the same rule with idVis2.
        sqlCal += ", CASE idLoc2 "
        sqlCal += "    WHEN 0 THEN nbLoc"
        sqlCal += "    ELSE    CONCAT( nbLoc , ' # ' , nbLoc2)"
        sqlCal += "  END as nbLoc"
        sqlCal += ", CASE idVis2 "
        sqlCal += "    WHEN 0 THEN nbVis"
        sqlCal += "    ELSE    CONCAT( nbVis , ' # ' , nbVis2)"
        sqlCal += "  END as nbVis"
        sqlCal += ", CASE CAL.idEstado " ' Oculto el resultado porque no esta marcado como finalizado
        sqlCal += "    WHEN 0 THEN ''"
        sqlCal += "    ELSE   resLoc"
        sqlCal += "  END as ResLoc"
        sqlCal += ", CASE CAL.idEstado " ' Oculto el resultado porque no esta marcado como finalizado
        sqlCal += "    WHEN 0 THEN ''"
        sqlCal += "    ELSE   resVis"
        sqlCal += "  END as ResVis"
        sqlCal += ", nbCompe"
        sqlCal += ", DEP.abrConcepto as abrDeporte"
        sqlCal += ", EST.nbConcepto as Estado"
        sqlCal += ", CAL.Jornada"
        sqlCal += ", IFNULL(FAS.nbConcepto,'') as Fase"
        sqlCal += ", CAL.codFase"
        sqlCal += ", CAL.idEstado as idEstado"
        sqlCal += ", CAL.idCompe"
        sqlCal += ", CAL.idCal"
        sqlCal += ", COM.idDeporte"
        sqlCal += ", idCategoriaAgenda"
        sqlCal += ", idTipoCompe"        ' 2022 - 48H
        sqlCal += ", FechaNBA"           ' 2022 - 48H
        ' Calendar rows have no prueba, so idPrueba is the constant '0'. This keeps the column
        ' present for the union.
        sqlCal += ",  '0' as idPrueba"
        sqlCal += ", CAL.Fecha as FechaEvento"
        sqlCal += ", DEP.nbConcepto as nbDeporte"
        sqlCal += ", COM.NJornadas"
        sqlCal += ", COM.opcAgencia"
        sqlCal += ", COM.FechaInicio"
        sqlCal += ", COM.FechaFin"
        sqlCal += ", COM.Division"
        sqlCal += ", COM.idTipoEquipo "
        sqlCal += ", COM.idCompeUnico "
        sqlCal += ", COM.opcResultados "
        sqlCal += " FROM Calendario CAL"
        sqlCal += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        sqlCal += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        sqlCal += "                              AND DEP.idTipo      = 4"
        sqlCal += " LEFT OUTER JOIN Conceptos FAS ON FAS.idConcepto = CAL.codFase "
        sqlCal += "                              AND FAS.idTipo      = 22"
        sqlCal += " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        sqlCal += "                                      AND  EST.idConcepto = CAL.idEstado "
        sqlCal += "                                      AND  EST.idTipo      = 8"
        sqlCal += " WHERE CAL.idCompe > 0"
        'TIPO D RESULTADO
        ' CASO 1 - PTES RESULTADOS (CASO NORMAL)
        ' CASO 2 - SUSPENDIDO,APLAZADOS
        Select Case cbTipoRes.SelectedItem.indice
            ' Mode 5 has no date limit, and mode 4 pins both calls to the same day. The bHoy False
            ' call is emptied with 1 = 0 so that UNION ALL does not list every row twice.
            Case 5
                If Not bHoy Then sqlCal += "   AND 1 = 0"
            Case 4 ' POR FECHA DE HOY
                sqlCal += "   AND CAL.Fecha  = '" & Fecha_Tareas_Sql() & "'"
                If Not bHoy Then sqlCal += "   AND 1 = 0"
            ' In the other modes the two calls together cover every day up to and including the
            ' selected date, with no overlap.
            Case Else
                Select Case bHoy
                    Case True
                        sqlCal += "   AND CAL.Fecha = '" & Fecha_Tareas_Sql() & "'"
                    Case False
                        sqlCal += "   AND CAL.Fecha < '" & Fecha_Tareas_Sql() & "'"
                End Select
        End Select
        ' Rows with an empty Fecha are left out of every mode.
        sqlCal += "   AND CAL.Fecha <> ''"
        sqlCal += "   AND idLoc >= 0 AND idVis >= 0"
        sqlCal += "   AND COM.bdPruebas = 0"
        sqlCal += "   AND COM.opcResultados <> 0"
        sqlCal += "   AND COM.idEstado = " & Trim(0)

        ' In modes 1, 6 and 7, matches on the selected day appear only while idEstado is 0.
        ' Earlier matches appear in any state except 7, 8, 9 and 100, and 7 is the state the
        ' finalize routines write. Mode 2 shows only states 8 and 9. Modes 3, 4 and 5 have no
        ' state filter.
        Select Case cbTipoRes.SelectedItem.indice
            Case 1, 6, 7  'CASOS SIN SUSPENDIDOS APLAZADO
                Select Case bHoy
                    Case True
                        sqlCal += " AND CAL.idEstado = 0"
                    Case False
                        sqlCal += " AND CAL.idEstado NOT IN(7,8,9,100)"
                    Case Else
                End Select
            Case 2
                sqlCal += " AND CAL.idEstado IN (8,9)"
        End Select


        ''''''''''''''''''''''''''''''''''''''''''''''''
        If Trim(txt_nbDeporte.Text) <> "" Then
            ' txt_nbDeporte only signals that a sport was chosen. The id comes from row iRowDep,
            ' the last row clicked in dgvDep.
            sqlCal += " AND COM.idDeporte = " & Trim(dgvDep("idConcepto", iRowDep).Value)
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''
        ''' POR COMPETICION
        ''''''''''''''''''''''''''''''''''''''''''''''''
        If Trim(txt_idCompe.Text) <> "" Then
            ' The id comes from row iRowCom, the last row picked in dgvCom. Choosing a single
            ' competition overrides the list filter entirely.
            sqlCal += " AND CAL.idCompe = " & Trim(dgvCom("idCompe", iRowCom).Value)
        Else
            '''''''''''''''''''''''''''''''''''''''''''''''
            ''' LISTA DE COMPETICIONES PARADAS OE_GESTION
            '''''''''''''''''''''''''''''''''''''''''''''''
            If Trim(sWhereListas) <> "" Then
                Select Case cbTipoRes.SelectedItem.indice
                    Case 1
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        ''' PARA MOSTRAR CUANDO currentCell ESTE VACÍO
                        ''' SACA TODAS MENOS LAS QUE TENGO EN LISTAS
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        sqlCal += " AND CAL.idCompe NOT IN( " & sWhereListas & ")"
                    Case 7
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        ''' POR  LISTA PARADAS MEDIANTE OE_GESTION
                        ''' (QUEDAN FUERA LAS NORMALES)'''''''''''''''
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        sqlCal += " AND CAL.idCompe IN( " & sWhereListas & ")"
                End Select
            End If
        End If

        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '''' QUEDAN FUERA LAS QUINIELAS
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        sqlCal += " AND COM.idDeporte NOT IN(" & Trim(11) & "," & Trim(10) & "," & Trim(111) & ")"

        Sacar_Query_SIN_Pruebas = sqlCal

    End Function
    ''' <summary>
    ''' Builds the prueba half: one row per CalendarioPruebas row. The prueba name is shown in
    ''' parentheses in the visitor column, the result cells are always blank, and the state comes
    ''' from the prueba rather than the match. The column order mirrors Sacar_Query_SIN_Pruebas.
    ''' </summary>
    Function Sacar_Query_CON_Pruebas(ByVal sWhereListas As String) As String
        Dim sqlCal As String

        '''' Primero el finalizado de un resultado
        sqlCal = ""
        sqlCal = "SELECT CONCAT(SUBSTRING(PRU.Fecha,7,2) ,'-', SUBSTRING(PRU.Fecha,5,2), '-' , SUBSTRING(PRU.Fecha,1,4)) AS Día"
        sqlCal += ", PRU.Hora as Hora"
        sqlCal += ", nbLoc"
        sqlCal += ",  CONCAT('(', nbPrueba,')') as nbVis"
        sqlCal += ", '' as ResLoc"
        sqlCal += ", '' as ResVis"
        sqlCal += ", nbCompe"
        sqlCal += ", DEP.abrConcepto as abrDeporte"
        sqlCal += ", EST.nbConcepto as Estado"
        sqlCal += ", CAL.Jornada"
        sqlCal += ", IFNULL(FAS.nbConcepto,'') as Fase"
        sqlCal += ", CAL.codFase"
        sqlCal += ", PRU.idEstado as idEstado"
        sqlCal += ", CAL.idCompe"
        sqlCal += ", CAL.idCal"
        sqlCal += ", COM.idDeporte"
        sqlCal += ", idCategoriaAgenda"
        sqlCal += ", idTipoCompe" '2022 - 48H
        sqlCal += ", FechaNBA"    '2022 - 48H
        sqlCal += ",  IFNULL(idPrueba,0) as idPrueba"
        sqlCal += ", PRU.Fecha as FechaEvento"
        sqlCal += ", DEP.nbConcepto as nbDeporte"
        sqlCal += ", COM.NJornadas"
        sqlCal += ", COM.opcAgencia"
        sqlCal += ", COM.FechaInicio"
        sqlCal += ", COM.FechaFin"
        sqlCal += ", COM.Division"
        sqlCal += ", COM.idTipoEquipo "
        sqlCal += ", COM.idCompeUnico "
        sqlCal += ", COM.opcResultados "
        sqlCal += " FROM Calendario CAL"
        sqlCal += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        sqlCal += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        sqlCal += "                              AND DEP.idTipo      = 4"
        sqlCal += " LEFT OUTER JOIN Conceptos FAS ON FAS.idConcepto = CAL.codFase "
        sqlCal += "                              AND FAS.idTipo      = 22"
        sqlCal += " LEFT OUTER JOIN CalendarioPruebas PRU ON PRU.idCompe = CAL.idCompe"
        sqlCal += "                                      AND PRU.idCal   = CAL.idCal "
        sqlCal += " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        sqlCal += "                                      AND  EST.idConcepto = PRU.idEstado "
        sqlCal += "                                      AND  EST.idTipo      = 8"
        sqlCal += " WHERE CAL.idCompe > 0"
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''' TIPO DE RESULTADOS (PRUEBAS SE MIRA POR PAR EN VEZ DE POR CAL)
        '''' CASO 1 - PTES RESULTADOS (CASO NORMAL)
        '' '' CASO 2 - SUSPENDIDO,APLAZADOS
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If cbTipoRes.SelectedItem.indice <> 4 Then
            sqlCal += "   AND  PRU.Fecha <= '" & Fecha_Tareas_Sql() & "'"
        Else
            sqlCal += "   AND  PRU.Fecha  = '" & Fecha_Tareas_Sql() & "'"
        End If
        sqlCal += "   AND PRU.Fecha <> ''"
        sqlCal += "   AND idLoc >= 0 AND idVis >= 0"
        sqlCal += "   AND COM.bdPruebas = 0"
        sqlCal += "   AND COM.opcResultados <> 0"
        sqlCal += "   AND COM.idEstado = " & Trim(0)
        ' The state filter is applied per prueba. Modes 1, 6 and 7 show state 0 only, mode 2 shows
        ' states 8 and 9, and the other modes show every state.
        Select Case cbTipoRes.SelectedItem.indice
            Case 1, 6, 7 ' CASOS SIN SUSPENDIDOS APLAZADO
                sqlCal += " AND PRU.idEstado = 0"
            Case 2
                sqlCal += " AND PRU.idEstado IN (8,9)"
        End Select
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Trim(txt_nbDeporte.Text) <> "" Then
            sqlCal += " AND COM.idDeporte = " & Trim(dgvDep("idConcepto", iRowDep).Value)
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' POR COMPETICION
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Trim(txt_idCompe.Text) <> "" Then
            sqlCal += " AND CAL.idCompe = " & Trim(dgvCom("idCompe", iRowCom).Value)
        Else
            '''''''''''''''''''''''''''''''''''''''''''''''
            ''' LISTA DE COMPETICIONES PARADAS OE_GESTION
            '''''''''''''''''''''''''''''''''''''''''''''''
            If Trim(sWhereListas) <> "" Then
                Select Case cbTipoRes.SelectedItem.indice
                    Case 1
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        ''' PARA MOSTRAR CUANDO currentCell ESTE VACÍO
                        ''' SACA TODAS MENOS LAS QUE TENGO EN LISTAS
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        sqlCal += " AND CAL.idCompe NOT IN( " & sWhereListas & ")"
                    Case 7
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        ''' POR  LISTA PARADAS MEDIANTE OE_GESTION
                        ''' (QUEDAN FUERA LAS NORMALES)'''''''''''''''
                        '''''''''''''''''''''''''''''''''''''''''''''''
                        sqlCal += " AND CAL.idCompe IN( " & sWhereListas & ")"
                End Select
            End If
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '''' QUEDAN FUERA LAS QUINIELAS
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        sqlCal += " AND COM.idDeporte IN(" & Trim(11) & "," & Trim(10) & "," & Trim(111) & ")"

        Sacar_Query_CON_Pruebas = sqlCal

    End Function
    ''' <summary>
    ''' Builds the quiniela half, or returns "" when a chosen sport is not id "1" or a chosen
    ''' competition differs from Sacar_Id_Quinela(). Constant columns fill the shared union layout.
    ''' idCategoriaAgenda '1000' makes RowPostPaint paint these rows blue.
    ''' </summary>
    Function Sacar_Query_Quiniela(ByVal sWhereListas As String) As String
        Dim sqlCal As String

        If Trim(txt_nbDeporte.Text) <> "" Then
            If Trim(dgvDep("idConcepto", iRowDep).Value) <> "1" Then Sacar_Query_Quiniela = "" : Exit Function
            If Trim(txt_idCompe.Text) <> "" Then
                ' The competition check sits inside the sport check, so it runs only when a sport
                ' is also chosen.
                If Trim(txt_idCompe.Text) <> Trim(Sacar_Id_Quinela()) Then Sacar_Query_Quiniela = "" : Exit Function
            End If
        End If

        '''' Primero el finalizado de un resultado
        sqlCal = ""
        sqlCal = "SELECT CONCAT(SUBSTRING(CAL.Fecha,7,2) ,'-', SUBSTRING(CAL.Fecha,5,2), '-' , SUBSTRING(CAL.Fecha,1,4)) AS Día"
        sqlCal += ", CAL.Hora as Hora"
        sqlCal += ", nbLoc "
        sqlCal += ", nbVis "  ' SIGNO X , SIGNO 1, SIGNO 2
        ' Signo is shown only once the quiniela row's own idEstado is nonzero. Otherwise the cell
        ' stays blank.
        sqlCal += ", CASE QUI.idEstado " ' Oculto el resultado porque no esta marcado como finalizado
        sqlCal += "    WHEN 0 THEN ''"
        sqlCal += "    ELSE   Signo"
        sqlCal += "  END as ResLoc"
        sqlCal += ", '' as ResVis"
        sqlCal += ", 'QUINIELA' as nbCompe"
        sqlCal += ", 'FU M' as abrDeporte"
        sqlCal += ", EST.nbConcepto as Estado"
        sqlCal += ", CAL.Jornada"
        sqlCal += ", IFNULL(FAS.nbConcepto,'') as Fase"
        sqlCal += ", CAL.codFase"
        sqlCal += ", CAL.idEstado as idEstado"
        sqlCal += ", CAL.idCompe"
        sqlCal += ", CAL.idCal"
        sqlCal += ", '1' as idDeporte"
        sqlCal += ", '1000' as idCategoriaAgenda"
        ' When no Competiciones row matches, idTipoCompe falls back to 10 and NJornadas to 0.
        sqlCal += ", IFNULL(COM.idTipoCompe," & Trim(10) & ") as idTipoCompe" '2022 - 48H
        sqlCal += ", '' as FechaNBA"    '2022 - 48H
        sqlCal += ",  '0' as idPrueba"
        sqlCal += ", CAL.Fecha as FechaEvento"
        sqlCal += ", 'Fútbol Masculino' as nbDeporte"
        sqlCal += ", IFNULL(COM.NJornadas,0) as NJornadas" '                         ' 2022-48H
        sqlCal += ", '0' as opcAgencia"
        sqlCal += ", '' as FechaInicio"
        sqlCal += ", '' as FechaFin"  ' quiza no sea necesario
        sqlCal += ", '1' as Division"
        sqlCal += ", '0' as idTipoEquipo "                '                              ' 2022 - ADAPTACION 48H
        sqlCal += ", COM.idCompeUnico "
        sqlCal += ", '0' as opcResultados"
        sqlCal += " FROM Quiniela_Calendario QUI"
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        sqlCal += " LEFT OUTER JOIN Calendario CAL ON CAL.idCompe = QUI.idCompe"
        sqlCal += "                               AND CAL.idCal   = QUI.idCal"
        sqlCal += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = QUI.idCompe"
        sqlCal += " LEFT OUTER JOIN Conceptos FAS ON FAS.idConcepto = CAL.codFase "
        sqlCal += "                              AND FAS.idTipo      = 22"
        sqlCal += " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        sqlCal += "                                      AND  EST.idConcepto = CAL.idEstado "
        sqlCal += "                                      AND  EST.idTipo      = 8"
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        sqlCal += " WHERE CAL.idCompe > 0"

        ' Mode 5 has no date limit, mode 4 takes the exact day, and every other mode takes all
        ' days up to the selected one. Whatever the mode, only calendar rows in state 0 are
        ' returned.
        Select Case cbTipoRes.SelectedItem.indice
            Case 5
            Case 4 ' POR FECHA DE HOY
                sqlCal += "   AND CAL.Fecha  = '" & Fecha_Tareas_Sql() & "'"
            Case Else
                sqlCal += "   AND CAL.Fecha <= '" & Fecha_Tareas_Sql() & "'"

        End Select
        sqlCal += "   AND CAL.Fecha <> ''"
        sqlCal += " AND CAL.idEstado = 0"
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Sacar_Query_Quiniela = sqlCal
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    End Function
    ''' <summary>
    ''' Converts the D-M-A text box value to the AMD form stored in Fecha. It doubles backslashes
    ''' and single quotes so the value can sit inside a quoted SQL literal.
    ''' </summary>
    Private Function Fecha_Tareas_Sql() As String
        Fecha_Tareas_Sql = Replace(Replace(Formatear_Fechas(txtFechaTareas.Text, "D-M-A", "AMD"), "\", "\\"), "'", "''")
    End Function
    Private Sub dgvPar_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPar.CellClick
        Dim iColm As Integer


        ' iRowTarea stays set after this handler ends. btnXml also reads it for its test export.
        iRowTarea = e.RowIndex
        iColm = e.ColumnIndex
        If iRowTarea < 0 Then Exit Sub


        ' SiNo is preset to 6, the numeric value of MsgBoxResult.Yes, before either branch runs.
        SiNo = 6

        ''''''''''''''''''''''''''''
        If Trim(dgvPar.Columns(iColm).HeaderText) = "nbCompe" Then
            ''''''''''''''''
            Call IrApaginaWeb(Trim(dgvPar("idCompe", iRowTarea).Value))
            ''''''''''''''''
            Exit Sub
        End If
        ''''''''''''''''''''''''''''

        ''''''''''''''''''''''
        formActivo = Me
        ' formActivo is set to this form before the dialog opens. A form shown with ShowDialog is
        ' hidden rather than disposed when it closes, so it is disposed here and the shared
        ' reference is cleared.
        frmPAR = New frmResultados_RES
        frmPAR.ShowDialog()
        frmPAR.Dispose()
        frmPAR = Nothing
        ''''''''''''''''''''''
    End Sub
    Private Sub dgvPar_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPar.CellContentClick

    End Sub
    ''' <summary>
    ''' Paints each row on every repaint. The comparison is between fixed-width AMD strings, so
    ''' string order equals date order. Past rows not in state 7 get a red day cell.
    ''' </summary>
    Private Sub dgvPar_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles dgvPar.RowPostPaint
        If sFechaHoy > dgvPar("FechaEvento", e.RowIndex).Value Then
            If dgvPar("idEstado", e.RowIndex).Value <> 7 Then ' Seleccionado idEstado = 7
                dgvPar("Día", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#FF0000")
                dgvPar("Día", e.RowIndex).Style.ForeColor = System.Drawing.Color.White
            End If
        End If
        '''''''''''''''''''''''''''''''''''
        Select Case CShort(dgvPar("idCategoriaAgenda", e.RowIndex).Value)
            Case 1 To 4
                dgvPar("ResLoc", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#FF0000")
                dgvPar("ResLoc", e.RowIndex).Style.ForeColor = System.Drawing.Color.White
                dgvPar("ResVis", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#FF0000")
                dgvPar("ResVis", e.RowIndex).Style.ForeColor = System.Drawing.Color.White
            Case 5 To 8
                dgvPar("ResLoc", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#FEFDB4")
                dgvPar("ResLoc", e.RowIndex).Style.ForeColor = System.Drawing.Color.Black
                dgvPar("ResVis", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#FEFDB4")
                dgvPar("ResVis", e.RowIndex).Style.ForeColor = System.Drawing.Color.Black
            Case 9 To 10
                dgvPar("ResLoc", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#C4FFC4")
                dgvPar("ResLoc", e.RowIndex).Style.ForeColor = System.Drawing.Color.Black
                dgvPar("ResVis", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#C4FFC4")
                dgvPar("ResVis", e.RowIndex).Style.ForeColor = System.Drawing.Color.Black
            Case -99 ' TENIS
                dgvPar("ResLoc", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#666666")
                dgvPar("ResLoc", e.RowIndex).Style.ForeColor = System.Drawing.Color.White
                dgvPar("ResVis", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#666666")
                dgvPar("ResVis", e.RowIndex).Style.ForeColor = System.Drawing.Color.White
            Case 1000 '''''' QUINIELA
                dgvPar("ResLoc", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#0000FF")
                dgvPar("ResLoc", e.RowIndex).Style.ForeColor = System.Drawing.Color.White
                dgvPar("ResVis", e.RowIndex).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("#0000FF")
                dgvPar("ResVis", e.RowIndex).Style.ForeColor = System.Drawing.Color.White
            Case Else
                dgvPar("ResLoc", e.RowIndex).Style.BackColor = System.Drawing.Color.White
                dgvPar("ResLoc", e.RowIndex).Style.ForeColor = System.Drawing.Color.Black
                dgvPar("ResVis", e.RowIndex).Style.BackColor = System.Drawing.Color.White
                dgvPar("ResVis", e.RowIndex).Style.ForeColor = System.Drawing.Color.Black
        End Select
        '''''''''''''''''''''''''''''''''''
    End Sub
    ''' <summary>
    ''' Marks the calendar match on grid row iRow as state 7, mirrors that in the grid, and records
    ''' its competition in Array_Xml. ODBC binds the ? placeholders by position, so the parameters
    ''' must be added in WHERE order, and their names are ignored.
    ''' </summary>
    Sub Calendario_Finalizar_Etapa(ByVal iRow As Int16)
        Dim sqlCal As String
        Dim cmd As Odbc.OdbcCommand
        Dim i As Int16, iFilas As Int16


        sqlCal = "UPDATE Calendario"
        sqlCal += " SET idEstado = 7"
        sqlCal += " WHERE idCompe = ?"
        sqlCal += "   AND idCal   = ?"
        Try
            cmd = New Odbc.OdbcCommand(sqlCal, odbcMysql)
            cmd.Parameters.AddWithValue("@idCompe", Trim(dgvPar("idCompe", iRow).Value))
            cmd.Parameters.AddWithValue("@idCal", Trim(dgvPar("idCal", iRow).Value))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlCal) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            ' If the update fails, neither the grid nor Array_Xml changes, so the competition is
            ' not queued for export.
            Exit Sub
        End Try
        dgvPar("idEstado", iRow).Value = "7"
        dgvPar("Estado", iRow).Value = "Finalizado"


        ' Array_Xml is filled from slot 1 without gaps. The first match increments that
        ' competition's iNro, and otherwise the first empty slot is claimed. For example,
        ' finishing two matches of competition 30 and then one of 45 leaves slot 1 = 30 with iNro
        ' 2, and slot 2 = 45 with iNro 1. If every slot holds another competition, nothing is
        ' recorded.
        iFilas = UBound(Array_Xml)
        For i = 1 To iFilas
            Select Case True
                Case Array_Xml(i).iCom = CInt(dgvPar("idCompe", iRow).Value)
                    Array_Xml(i).iNro = Array_Xml(i).iNro + 1
                    Exit For
                Case Array_Xml(i).iCom = 0
                    Array_Xml(i).iCom = CInt(dgvPar("idCompe", iRow).Value)
                    Array_Xml(i).iDep = CInt(dgvPar("idDeporte", iRow).Value)
                    Array_Xml(i).iTipoCompe = CInt(dgvPar("idTipoCompe", iRow).Value)
                    Array_Xml(i).iNro = 1
                    Exit For
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Same as Calendario_Finalizar_Etapa, but for one prueba row. A third ? placeholder binds
    ''' idPrueba, so the three parameters must be added in this order.
    ''' </summary>
    Sub Calendario_Finalizar_Prueba(ByVal iRow As Int16)
        Dim sqlCal As String
        Dim cmd As Odbc.OdbcCommand
        Dim i As Int16, iFilas As Int16


        sqlCal = "UPDATE CalendarioPruebas"
        sqlCal += " SET idEstado = 7"
        sqlCal += " WHERE idCompe = ?"
        sqlCal += "   AND idCal   = ?"
        sqlCal += "   AND idPrueba= ?"
        Try
            cmd = New Odbc.OdbcCommand(sqlCal, odbcMysql)
            cmd.Parameters.AddWithValue("@idCompe", Trim(dgvPar("idCompe", iRow).Value))
            cmd.Parameters.AddWithValue("@idCal", Trim(dgvPar("idCal", iRow).Value))
            cmd.Parameters.AddWithValue("@idPrueba", Trim(dgvPar("idPrueba", iRow).Value))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlCal) & ", Err: " & ex.ToString, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
        dgvPar("idEstado", iRow).Value = "7"
        dgvPar("Estado", iRow).Value = "Finalizado"


        ' A competition takes only one slot, however many of its pruebas are finished, so btnXml
        ' generates its files once.
        iFilas = UBound(Array_Xml)
        For i = 1 To iFilas
            Select Case True
                Case Array_Xml(i).iCom = CInt(dgvPar("idCompe", iRow).Value)
                    Array_Xml(i).iNro = Array_Xml(i).iNro + 1
                    Exit For
                Case Array_Xml(i).iCom = 0
                    Array_Xml(i).iCom = CInt(dgvPar("idCompe", iRow).Value)
                    Array_Xml(i).iDep = CInt(dgvPar("idDeporte", iRow).Value)
                    Array_Xml(i).iTipoCompe = CInt(dgvPar("idTipoCompe", iRow).Value)
                    Array_Xml(i).iNro = 1
                    Exit For
            End Select
        Next

    End Sub
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateChanged
    End Sub
    ''' <summary>
    ''' Copies the picked date into the text box in D-M-A form, which Fecha_Tareas_Sql reads, and
    ''' then hides the calendar.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        txtFechaTareas.Text = Formatear_Fechas(MonthCalendar1.SelectionStart, "D/M/A", "D-M-A")
        MonthCalendar1.Visible = False
    End Sub
    ''' <summary>
    ''' Toggles the sport picker and always hides the competition picker, so the two overlapping
    ''' grids are never shown together.
    ''' </summary>
    Private Sub btnDep_Click(sender As Object, e As EventArgs) Handles btnDep.Click
        dgvCom.Visible = False
        If dgvDep.Visible = False Then
            dgvDep.Visible = True
        Else
            dgvDep.Visible = False
        End If
    End Sub
    Private Sub btnCompe_Click(sender As Object, e As EventArgs) Handles btnCompe.Click
        dgvDep.Visible = False
        If dgvCom.Visible = False Then
            dgvCom.Visible = True
        Else
            dgvCom.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Stores iRowDep for the query builders and reloads dgvCom with that sport's competitions. It
    ''' clears the chosen competition so one from another sport cannot stay selected.
    ''' </summary>
    Private Sub dgvDep_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDep.CellClick
        iRowDep = e.RowIndex
        If iRowDep < 0 Then Exit Sub
        ''''''''''''''''''''''''''
        txt_nbDeporte.Text = dgvDep("nbConcepto", iRowDep).Value
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        Me.Cursor = Cursors.WaitCursor
        Call Cargar_Competiciones_DataGrid(dgvCom, dgvDep("idConcepto", iRowDep).Value, 0, "")
        txt_idCompe.Text = ""
        txt_nbCompe.Text = ""
        Me.Cursor = Cursors.Default
        dgvDep.Visible = False
    End Sub
    Private Sub dgvDep_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDep.CellContentClick

    End Sub
    ''' <summary>
    ''' Unlike the sport grid, this fires only when a cell's content is clicked. It stores iRowCom,
    ''' which the query builders read whenever txt_idCompe is not empty.
    ''' </summary>
    Private Sub dgvCom_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCom.CellContentClick
        iRowCom = e.RowIndex
        If iRowCom < 0 Then Exit Sub
        txt_idCompe.Text = dgvCom("idCompe", iRowCom).Value
        txt_nbCompe.Text = dgvCom("nbCompe", iRowCom).Value
        dgvCom.Visible = False
    End Sub
    ''' <summary>
    ''' Refreshes the pending list, and the status bar shows the number of rows found.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Dim iFilas As Integer, iCont As Integer

        If cbTipoRes.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR EL TIPO DE TAREAS QUE QUIERES MOSTRAR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        '''''''' SOLO BORRAMOS CUANDO NO HEMOS GENERADO XMLS
        If Array_Xml(1).iCom <> 0 Then
            MsgBox("SE HAN INTRODUCIDO RESULTADOS" + vbCr +
                   vbCr + "¡¡ DEBE ELEGIR UN TRANSMISOR Y GENERAR LOS FICHEROS XML PARA ENVIARLOS !!", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        '''''''''''''''''''
        Me.Cursor = Cursors.WaitCursor
        '''''''''''''''''''
        ''''''''''''' LIMPIAMOS ARRAY DE XML
        iFilas = UBound(Array_Xml)
        For iCont = 1 To iFilas
            Array_Xml(iCont).iCom = 0
            Array_Xml(iCont).iDep = 0
            Array_Xml(iCont).iTipoCompe = 0
        Next
        Call Sacar_Tareas(dgvPar)
        ' The grid disallows user-added rows, so RowCount equals the number of data rows. If the
        ' query failed, the count is the previous grid's.
        StatusStripCAL.Items(4).Text = Trim(dgvPar.RowCount) + " EVENTOS PENDIENTES"
        '''''''''''''''''''
        Me.Cursor = Cursors.Default
        '''''''''''''''''''
    End Sub
    ''' <summary>
    ''' BringToFront puts the calendar above the grids it overlaps.
    ''' </summary>
    Private Sub menubtnFec_Click(sender As Object, e As EventArgs) Handles menubtnFec.Click
        If MonthCalendar1.Visible = False Then
            MonthCalendar1.Visible = True
            MonthCalendar1.BringToFront()
        Else
            MonthCalendar1.Visible = False
        End If
    End Sub
    Private Sub menuCbTrans_Click(sender As Object, e As EventArgs) Handles menuCbTrans.Click
        If dgvTrans.Visible = False Then
            dgvTrans.Visible = True
        Else
            dgvTrans.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Picks the transmitter that btnXml will use. A row with nbTransmisor "C:" is rejected unless
    ''' its Maquina equals this machine's Maquina upper-cased, so a local drive belonging to another
    ''' machine cannot be chosen.
    ''' </summary>
    Private Sub dgvTrans_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTrans.CellClick
        Dim sCompName As String

        ''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''' TRANSMISOR ELEGIDO ''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        If e.RowIndex < 0 Then Exit Sub
        If UCase(dgvTrans("nbTransmisor", e.RowIndex).Value) = "C:" And Trim(dgvTrans("Maquina", e.RowIndex).Value) <> UCase(Maquina) Then
            MsgBox("La máquina " & dgvTrans("Maquina", e.RowIndex).Value & " NO Puede ser elegida como transmisor en esta máquina. Elige otra", MsgBoxStyle.Critical, "Atención")
        Else
            dgvTrans.Visible = False
            txtMaquinaTrans.Text = dgvTrans("Maquina", e.RowIndex).Value
            ''''''''''''''''''''
            If InStr(UCase(Unidad_OnLine), "REMOTO") > 0 Then
                DirectorioOnline = "REMOTO"
                Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
            Else
                ' Otherwise output goes to a fixed online folder path. Unidad_OnLine is turned
                ' into "c:" when it contains this computer's name.
                DirectorioOnline = "\Drasara\Online\"
                sCompName = My.Computer.Name
                If InStr(UCase(Unidad_OnLine), UCase(sCompName)) > 0 Then
                    Unidad_OnLine = "c:"
                End If
            End If
        End If
        ' This also runs after a rejected pick, and then it just copies the unchanged text box.
        Maquina_Transmisor = txtMaquinaTrans.Text

    End Sub
    ''' <summary>
    ''' Generates the XML files for every recorded competition. It requires a chosen transmitter, a
    ''' set DirectorioOnline and a running transmitter.
    ''' </summary>
    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        If Trim(txtMaquinaTrans.Text) = "" Or DirectorioOnline = "" Then
            MsgBox("DEBE DE ELEGIR UN TRASMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Comprobar_Transmisor_Arrancado() = False Then
            MsgBox("DEBES DE ARRANCAR EL TRANSMISOR ANTES DE GENERAR LOS XML", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        If Array_Xml(1).iCom = 0 Then
            ''''''''''''''''''''''''''''
            Select Case Nivel_Usuario
                ' When nothing is recorded, level 99 users may export the competition on row
                ' iRowTarea, the row last clicked in dgvPar, as a test. The array is not touched.
                Case 99 ' OE_Gestión
                    SiNo = MsgBox("NO SE HA ENCONTRADO NINGUNA COMPETICIÓN PARA TRANSMITIR" + vbCr + _
                                  vbCr + "¿ DESEAS SACAR EL XML DE LA PRIMERA COMPETICIÓN PARA PROBAR ? ", _
                                    MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
                    If SiNo = MsgBoxResult.Yes Then
                        Call Sacar_Xml_Calendario_Clasifiacion(dgvPar("idCompe", iRowTarea).Value, dgvPar("idDeporte", iRowTarea).Value, dgvPar("idTipoCompe", iRowTarea).Value)
                        MsgBox("XML GENERADO", MsgBoxStyle.Information, "")
                        Exit Sub
                    End If
                Case Else
                    MsgBox("NO SE HA ENCONTRADO NINGUNA COMPETICIÓN PARA TRANSMITIR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
            End Select
            ''''''''''''''''''''''''''''
        Else
            '''''''''''''''''''
            Me.Cursor = Cursors.WaitCursor
            '''''''''''''''''''
            Dim i As Int32
            Dim iNumElems As Int32

            iNumElems = UBound(Array_Xml)
            For i = 1 To iNumElems
                ' Slots are filled without gaps, so the first empty slot marks the end of the
                ' recorded competitions.
                If Array_Xml(i).iCom = 0 Then Exit For

                Call Sacar_Xml_Calendario_Clasifiacion(Array_Xml(i).iCom, Array_Xml(i).iDep, Array_Xml(i).iTipoCompe)
            Next
            '''''''''''''''''''
            Me.Cursor = Cursors.Default
            '''''''''''''''''''
            If UCase(DirectorioOnline) = "REMOTO" Then
                MsgBox("FICHEROS GENERADOS EN: 'FUERA OFICINA'", MsgBoxStyle.Information, "")
            Else
                MsgBox("FICHEROS GENERADOS EN: " + vbCr + vbCr + UCase(Unidad_OnLine), MsgBoxStyle.Information, "")
            End If
            ''''''''''''''''''''''''''''
            Dim iFilas As Integer, iCont As Integer
            ' Emptying the array is what lets the form close again and lets btnBuscar run. iNro is
            ' left as is and reset when a slot is reused.
            iFilas = UBound(Array_Xml)
            For iCont = 1 To iFilas
                Array_Xml(iCont).iCom = 0
                Array_Xml(iCont).iDep = 0
                Array_Xml(iCont).iTipoCompe = 0
            Next
            ''''''''''''''''''''''''''''
        End If
    End Sub
#End Region
End Class
