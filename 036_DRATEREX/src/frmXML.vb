''' <summary>
''' Downloads a chosen data feed, parses it into a list and shows it in the dgvDATOS grid. The user
''' can then write the grid's rows to database tables or push its columns into named text frames of
''' the active document. Each combo box item has an indice2 code that picks the feed and its parser,
''' and an indice number that tells the two MR4 entries apart. Changing the selection refills the id
''' text boxes with defaults for the code's first letter. btnComenzar_Click must fill the grid
''' before the save buttons, Sacar_Equipos_Garbeto or AS_Grafico_Clasificaciones run, because all of
''' them read its rows and named columns.
''' </summary>
Public Class frmXml
    Private Sub frmXml_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Opens the form at the same top-left corner as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        cb_Xml.Items.Clear()
        ' Each item holds its display text, an integer read back as indice, and a feed code read
        ' back as indice2.
        cb_Xml.Items.Add(New addListaIntChar("F1  - Calendario", 0, "F1"))
        cb_Xml.Items.Add(New addListaIntChar("F3  - Clasificación", 0, "F3"))
        cb_Xml.Items.Add(New addListaIntChar("F9  - Partido", 0, "F9"))
        cb_Xml.Items.Add(New addListaIntChar("F15 - Rankings", 0, "F15"))
        cb_Xml.Items.Add(New addListaIntChar("F30 - Estadísticas", 0, "F30"))
        cb_Xml.Items.Add(New addListaIntChar("MR1 - Carrera Motor", 0, "MR1-L-NT"))
        cb_Xml.Items.Add(New addListaIntChar("MR6 - Calendario Motor", 0, "MR6"))
        cb_Xml.Items.Add(New addListaIntChar("MR4 - Clasificación Pilotos Motor", 0, "MR4"))
        ' Shares the MR4 code with the previous item; only the 99 in indice sends
        ' btnComenzar_Click down the path that also downloads MR6 and combines the races.
        cb_Xml.Items.Add(New addListaIntChar("MR4 - Clasificación Pilotos Motor Completa", 99, "MR4"))
        cb_Xml.Items.Add(New addListaIntChar("MR5 - Clasificación Equipos Motor", 0, "MR5"))
        ' Selecting index 5 ("MR1 - Carrera Motor") raises SelectedIndexChanged, so the id boxes
        ' start at 1, 0 and 2015 and the two save buttons become visible.
        cb_Xml.SelectedIndex = 5
    End Sub
    Private Sub btnComenzar_Click(sender As System.Object, e As System.EventArgs) Handles btnComenzar.Click
        Dim bGrafico As Boolean
        Dim sOpcion, sXml As String
        Dim iIndice As Integer

        ' The feed code, for example "MR1-L-NT" or "F3", goes to the download call; the Select
        ' below reads indice2 again rather than this variable.
        sOpcion = cb_Xml.SelectedItem.indice2

        ' Starts a fresh shared F9 player list before each run, so earlier runs leave nothing
        ' behind in it.
        lista_jugadores_F9 = New List(Of lista_datos_F9_Stat)

        lstLog.Items.Clear()
        ' The three id text boxes are converted with CType, so an empty or non-numeric box raises
        ' an InvalidCastException before any download starts.
        sXml = OMO_Descargar_Fichero(lstLog, sOpcion, _
                                     CType(txt_idCompeElvitra.Text, Integer), _
                                     CType(txt_idSeasonElvitra.Text, Integer), _
                                     CType(txt_idgameElvitra.Text, Integer), 0, True)

        ' Unbinds the grid first, so a failed or empty download leaves it blank instead of showing
        ' the previous feed.
        dgvDATOS.DataSource = Nothing
        If Trim(sXml) = "" Then Exit Sub
        Select Case cb_Xml.SelectedItem.indice2
            Case "F1"
                dgvDATOS.DataSource = Leer_Xml_F1(CType(txt_idCompeElvitra.Text, Integer), _
                                                  CType(txt_idSeasonElvitra.Text, Integer), _
                                                  sXml, 1)
            Case "F3"
                dgvDATOS.DataSource = Leer_Xml_F3(CType(txt_idCompeElvitra.Text, Integer), _
                                                  CType(txt_idSeasonElvitra.Text, Integer), _
                                                  sXml, 0, 1)
                Sacar_Cabeceras_Datagrid_F3(dgvDATOS, dgvCAB)
            Case "F9"
                dgvDATOS.DataSource = Leer_Xml_F9(CType(txt_idCompeElvitra.Text, Integer), _
                                                  CType(txt_idSeasonElvitra.Text, Integer), _
                                                  iIndice, sXml)
            Case "F15"
                ' The F15 reader's return value is not used; the grid is built afterwards from the
                ' shared lists lista_Equipos_F15 and lista_Jugadores_F15.
                Leer_Xml_F15(CType(txt_idCompeElvitra.Text, Integer), _
                             CType(txt_idSeasonElvitra.Text, Integer), _
                                                  sXml)
                dgvDATOS.DataSource = Reorganizar_Lista_F15(lista_Equipos_F15, lista_Jugadores_F15, 0, 0, 6)
                Sacar_Cabeceras_Datagrid_F15(dgvDATOS, dgvCAB)
            Case "MR1-L-NT"
                dgvDATOS.DataSource = Leer_Xml_MR1(CType(txt_idCompeElvitra.Text, Integer), _
                                                   CType(txt_idSeasonElvitra.Text, Integer), _
                                                   sXml)
            Case "MR4"
                Dim listaME4 As New List(Of lista_datos_MR4)
                Dim listaME6 As List(Of lista_datos_MR6)

                listaME4 = Leer_Xml_MR4(CType(txt_idCompeElvitra.Text, Integer), _
                                        CType(txt_idSeasonElvitra.Text, Integer), _
                                        sXml)
                ' Both MR4 items run the same parse above; only the full variant (indice 99) goes
                ' on to the extra MR6 download.
                Select Case cb_Xml.SelectedItem.indice
                    Case 0
                        dgvDATOS.DataSource = listaME4
                    Case 99
                        ' Downloads the MR6 feed for the same competition and season, then passes
                        ' the MR4 and MR6 lists to Descargar_Carreras_MR1, which supplies the
                        ' grid's data.
                        sXml = OMO_Descargar_Fichero(lstLog, "MR6", CType(txt_idCompeElvitra.Text, Integer), _
                                                     CType(txt_idSeasonElvitra.Text, Integer), _
                                                     iIndice, 0, False)
                        listaME6 = New List(Of lista_datos_MR6)
                        listaME6 = Leer_Xml_MR6(CType(txt_idCompeElvitra.Text, Integer), _
                                                CType(txt_idSeasonElvitra.Text, Integer), _
                                                    sXml)
                        dgvDATOS.DataSource = Descargar_Carreras_MR1(lstLog, CType(txt_idCompeElvitra.Text, Integer), _
                                                                     CType(txt_idSeasonElvitra.Text, Integer), _
                                                                     listaME4, listaME6)
                End Select


            Case "MR5"
                dgvDATOS.DataSource = Leer_Xml_MR5(CType(txt_idCompeElvitra.Text, Integer), _
                                                   CType(txt_idSeasonElvitra.Text, Integer), _
                                                   sXml)
            Case "MR6"
                dgvDATOS.DataSource = Leer_Xml_MR6(CType(txt_idCompeElvitra.Text, Integer), _
                                                   CType(txt_idSeasonElvitra.Text, Integer), _
                                                   sXml)
                Sacar_Cabeceras_Datagrid_Motor(dgvDATOS, dgvCAB)
        End Select
        Rellenar_lstLog(lstLog, "Cargando datos en pantalla ... ", 0, False, True)
        Rellenar_lstLog(lstLog, "Comprobando datos ... ", 0, False, True)

        If bGrafico Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' Clearing the current cell leaves no row selected or highlighted after the reload.
        dgvDATOS.CurrentCell = Nothing
    End Sub
    Private Sub btn_Generar_Click(sender As Object, e As System.EventArgs) Handles btn_Generar.Click
        'Llamar al formulario
        frmArreglos.ShowDialog()
    End Sub
    ''' <summary>
    ''' Stores the start and end times as zero-padded "HH:mm:ss" text; for example, 9 h 5 min 7 s
    ''' gives "09:05:07". If file preparation returns False, the method exits before the graphic is
    ''' built and sHoraFin is left unchanged.
    ''' </summary>
    Public Sub Comenzar_Grafico()
        sHoraIni = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        sHoraIni = sHoraIni & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        sHoraIni = sHoraIni & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        If Not AS_Preparar_Ficheros_Clasificacion(True, 1) Then Exit Sub
        AS_Grafico_Clasificaciones()
        sHoraFin = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        sHoraFin = sHoraFin & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        sHoraFin = sHoraFin & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
    End Sub
    Public Sub AS_Grafico_Clasificaciones()
        ' ReDim sets the upper bound, not the length, so T_GRA gets ColumnCount + 1 slots. The
        ' last slot keeps an empty sBuscar and is skipped by the Trim check below.
        ReDim T_GRA(dgvDATOS.ColumnCount)

        For c As Integer = 0 To dgvDATOS.ColumnCount - 1
            ' Each slot pairs a column name with the column's values joined by carriage returns; a
            ' "pos" column holding 1 and 2 gives "1" & vbCr & "2" & vbCr.
            T_GRA(c).sBuscar = dgvDATOS.Columns.Item(c).Name
            T_GRA(c).sCambio = ""
            For d As Short = 0 To dgvDATOS.RowCount - 1
                T_GRA(c).sCambio = T_GRA(c).sCambio & Trim(dgvDATOS.Item(c, d).Value) & vbCr
            Next d
        Next


        Dim Envoltura As Object
        For i As Short = 0 To UBound(T_GRA)
            If Trim(T_GRA(i).sBuscar) <> "" Then
                ' Names are compared trimmed and upper-cased, so "POS " matches a frame named
                ' "pos". Only the first matching frame is filled, because of Exit For.
                For Each Envoltura In appRef.ActiveDocument.TextFrames
                    If Trim(UCase(Envoltura.Name)) = Trim(UCase(T_GRA(i).sBuscar)) Then
                        Envoltura.Contents = T_GRA(i).sCambio
                        Exit For
                    End If
                Next Envoltura
            End If
        Next i


    End Sub

    Private Sub cb_Xml_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb_Xml.SelectedIndexChanged
        ' Only the first letter of the feed code picks the defaults, so every "F…" code gets
        ' 23/775029/2014 and every "MR…" code gets 1/0/2015.
        Select Case Mid(cb_Xml.SelectedItem.indice2, 1, 1)
            Case "F"
                txt_idCompeElvitra.Text = "23"
                txt_idgameElvitra.Text = "775029"
                txt_idSeasonElvitra.Text = "2014"
            Case "M"
                txt_idCompeElvitra.Text = "1"
                txt_idgameElvitra.Text = "0"
                txt_idSeasonElvitra.Text = "2015"
        End Select
        btn_GrabarEquipos.Visible = False
        btn_GrabarAlias.Visible = False
        ' The two save buttons stay hidden for every code except "MR1-L-NT".
        Select Case cb_Xml.SelectedItem.indice2
            Case "MR1-L-NT"
                btn_GrabarEquipos.Visible = True
                btn_GrabarAlias.Visible = True
        End Select
    End Sub
    Private Sub dgvDATOS_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDATOS.CellContentClick

    End Sub
    Private Sub dgvDATOS_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvDATOS.ColumnHeaderMouseClick
        ' Always sorts ascending, so clicking the same header again does not reverse the order.
        Me.dgvDATOS.Sort(Me.dgvDATOS.Columns(Me.dgvDATOS.Columns(e.ColumnIndex).Name), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub btn_GrabarEquipos_Click(sender As System.Object, e As System.EventArgs) Handles btn_GrabarEquipos.Click
        Dim iDeporte As Short
        Dim iFila As Short
        Dim rsClasificacion As ADODB.Recordset

        ' Competition 1 maps to sport 11 and competitions 3, 4 and 5 map to sport 10; any other
        ' text leaves iDeporte at 0.
        Select Case txt_idCompeElvitra.Text
            Case "1"
                iDeporte = 11
            Case "3", "4", "5"
                iDeporte = 10
        End Select

        For iFila = 0 To dgvDATOS.RowCount - 1
            sql = "SELECT * FROM EquiposElvitra"
            sql = sql & " WHERE idDeporte = " & Trim(CType(iDeporte, String))
            ' The "tid" cell is trimmed and converted with CLng, so a blank or non-numeric id
            ' raises an error and stops the loop at that row.
            sql = sql & "   AND idEquipoElvitra = " & CStr(CLng(Trim(dgvDATOS.Item("tid", iFila).Value)))
            rsClasificacion = New ADODB.Recordset
            rsClasificacion.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' A team is inserted only when no row exists for that sport and id; existing names are
            ' never overwritten, so running the button twice adds nothing new.
            If rsClasificacion.EOF Then
                rsClasificacion.AddNew()
                rsClasificacion("idDeporte").Value = iDeporte
                rsClasificacion("idEquipoElvitra").Value = Trim(dgvDATOS.Item("tid", iFila).Value)
                rsClasificacion("nbEquipoElvitra").Value = Trim(dgvDATOS.Item("team", iFila).Value)
                rsClasificacion.Update()
            End If
            ' Each row gets its own recordset, which is closed before the next query reuses the
            ' shared sql string.
            rsClasificacion.Close()
            rsClasificacion = Nothing
        Next iFila
        MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")
    End Sub
    Private Sub btn_GrabarAlias_Click(sender As System.Object, e As System.EventArgs) Handles btn_GrabarAlias.Click
        Dim iDeporte As Short
        Dim iFila As Short
        Dim rsAlias As ADODB.Recordset

        Select Case txt_idCompeElvitra.Text
            Case "1"
                iDeporte = 11
            Case "3", "4", "5"
                iDeporte = 10
        End Select

        For iFila = 0 To dgvDATOS.RowCount - 1
            sql = "SELECT * FROM Alias"
            ' Aliases are stored with item type 8 and alias number 1; only the team id from "tid"
            ' changes from row to row.
            sql = sql & " WHERE idTipoItem = 8"
            sql = sql & "   AND idItem = " & CStr(CLng(Trim(dgvDATOS.Item("tid", iFila).Value)))
            sql = sql & "   AND idAlias = 1"
            rsAlias = New ADODB.Recordset
            rsAlias.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' As with teams, an alias is inserted only when missing, and its name comes from the
            ' grid's "equipo" column.
            If rsAlias.EOF Then
                rsAlias.AddNew()
                rsAlias("idTipoItem").Value = 8
                rsAlias("idItem").Value = Trim(dgvDATOS.Item("tid", iFila).Value)
                rsAlias("idAlias").Value = 1
                rsAlias("nbAlias").Value = Trim(dgvDATOS.Item("equipo", iFila).Value)
                rsAlias.Update()
            End If
            rsAlias.Close()
            rsAlias = Nothing
        Next iFila
        MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")
    End Sub

    Private Sub btn_EquiposGarbeto_Click(sender As System.Object, e As System.EventArgs) Handles btn_EquiposGarbeto.Click
        Sacar_Equipos_Garbeto(1)
    End Sub
    ''' <summary>
    ''' For each grid row, looks up the team that finished in that row's "pos" place in the chosen
    ''' GARBETO competition, with idClf and idPruebaUnico both fixed at 1. The name goes into the
    ''' "Equipo" column. iTipo 2 adds the driver, as "Team (Driver)". The button passes 1, so only
    ''' the team is shown.
    ''' </summary>
    Public Sub Sacar_Equipos_Garbeto(ByVal iTipo As Short)
        Dim iFila As Short
        Dim rsClasificacion As ADODB.Recordset
        Dim idGarbeto As Integer

        ' Competition ids other than 1, 3, 4 and 5 leave idGarbeto at 0.
        Select Case txt_idCompeElvitra.Text
            Case "1"
                idGarbeto = 73035
            Case "3"
                idGarbeto = 73032
            Case "4"
                idGarbeto = 73033
            Case "5"
                idGarbeto = 73034
        End Select

        For iFila = 0 To dgvDATOS.RowCount - 1
            sql = "SELECT nbEquipo, nbJugador"
            sql = sql & " FROM ClasificacionPruebas CLF"
            sql = sql & " LEFT OUTER JOIN  Equipos  EQU  ON EQU.idEquipo = CLF.idEquipo"
            sql = sql & " LEFT OUTER JOIN  Jugadores JUG  ON JUG.idJugador = CLF.idJugador"
            sql = sql & " WHERE CLF.idCompe = " & Trim(CType(idGarbeto, String))
            sql = sql & "   AND CLF.idClf = 1"
            sql = sql & "   AND CLF.idPruebaUnico = 1"
            ' Matches on finishing position, so the grid's "pos" value must be numeric; for
            ' example, row pos 3 looks up Puesto = 3 in the selected competition.
            sql = sql & "   AND CLF.Puesto = " & CStr(CLng(Trim(dgvDATOS.Item("pos", iFila).Value)))
            rsClasificacion = New ADODB.Recordset
            rsClasificacion.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The cell is cleared before the lookup, so a position with no result ends up blank
            ' instead of keeping an earlier value.
            dgvDATOS.Item("Equipo", iFila).Value = ""
            If Not rsClasificacion.EOF Then
                dgvDATOS.Item("Equipo", iFila).Value = rsClasificacion.Fields("nbEquipo").Value
                Select Case iTipo
                    Case 2
                        dgvDATOS.Item("Equipo", iFila).Value = Trim(dgvDATOS.Item("Equipo", iFila).Value) + " (" + _
                                                               rsClasificacion.Fields("nbJugador").Value + ")"
                End Select
            End If
            rsClasificacion.Close()
            rsClasificacion = Nothing
        Next iFila
        MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")
    End Sub
End Class
