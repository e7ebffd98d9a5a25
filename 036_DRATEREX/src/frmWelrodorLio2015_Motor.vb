Imports DRATEREX.Modulos_EPS
Imports DRATEREX.Modulos_Funciones_MIRARIX
Imports DRATEREX.Modulos_WelrodorLio_2015
Imports DRATEREX.Modulos_WelrodorLio_2015_Datagrid
Imports DRATEREX.Modulos_Omo
Imports DRATEREX.Modulos_Xml_Motor
Imports DRATEREX.Variables_Globales
Imports DRATEREX.Variables_Comunes


Public Class frmWelrodorLio2015_Motor
    Dim sPilotosNoCasados As String

    Private Sub frmWelrodorLio2015_Motor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' The first four characters of sFechaGrafico are the year, because the date is held as
        ' year-month-day. The implicit conversion to Short fails on a non-numeric year.
        Dim iAñoTemporada As Short = Mid(sFechaGrafico, 1, 4)
        txt_idSeasonElvitra.Text = Trim(iAñoTemporada)
        'Parametros para cargar los deportes
        cbDep.Items.Clear()
        ' indice is the sport code (11 or 10) used by the layout, the headers and the generation
        ' step. indice2 is the comma list of competition ids that WelrodorLio_Motor_Descargar_Datos
        ' downloads.
        cbDep.Items.Add(New addListaIntChar("Fórmula 1", 11, "1"))
        cbDep.Items.Add(New addListaIntChar("Motociclismo", 10, "3,4,5"))

        dgvRES3.ScrollBars = ScrollBars.Both

        ' The initial layout is motorcycling even though no sport is selected yet.
        Reorganizar_Controles(10)

        Button1.Visible = False
    End Sub

    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        'Cargar la classif individual
        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' CodigoDeporte must be set before the download, because the header routines and the
        ' header painting read it.
        CodigoDeporte = cbDep.SelectedItem.indice
        Me.Cursor = Cursors.WaitCursor

        ' The season text becomes iTem through implicit conversion, so a non-numeric value fails
        ' here.
        WelrodorLio_Motor_Descargar_Datos(cbDep.SelectedItem.indice2, txt_idSeasonElvitra.Text)

        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")
    End Sub


    'Descargar los datos necesarios 
    ' Las competiciones del deporte las carga según el comboBox
    Public Sub WelrodorLio_Motor_Descargar_Datos(ByVal sCom As String, ByVal iTem As Integer)
        ' This downloads the calendar, results, team standings and championship for each
        ' competition in sCom. All grids are emptied first, so a failed download leaves them empty
        ' instead of stale.
        Dim sFichero As String
        Dim lista_MR6 = New List(Of lista_datos_MR6)
        Dim Competiciones() As String = Split(sCom, ",")

        'Descargar y leer el calendario de estas competiciones
        '=====================================================
        dgvRES1.DataSource = Nothing
        dgvRES2.DataSource = Nothing
        dgvRES3.DataSource = Nothing
        dgvCLF1.DataSource = Nothing
        dgvCLF2.DataSource = Nothing
        dgvCLF3.DataSource = Nothing

        ' The calendar is read from the first competition only. If it fails, lista_MR6 stays
        ' empty, and the counters and txt_GP_Actual are not updated.
        sFichero = OMO_Descargar_Fichero(lstLog, "MR6", Competiciones(0), txt_idSeasonElvitra.Text, 0, 0, False)
        If Trim(sFichero) = "" Then
            MsgBox("NO SE HA PODIDO DESCARGAR EL CALENDARIO (MR6) DE LA COMPETICIÓN " & Trim(Competiciones(0)), MsgBoxStyle.Critical, "")
        Else
            lista_MR6 = Leer_Xml_MR6(Competiciones(0), txt_idSeasonElvitra.Text, sFichero)

            'Mirar si las pruebas han finalizado y sacar el último GP
            '========================================================
            WelrodorLio_Motor_Rellenar_Ultimo_GP(lista_MR6)
        End If

        Me.Refresh()

        'Descargar la primera clasificacion de las competiciones cargadas en el combobox con los deportes
        '================================================================================================
        For i As Integer = 0 To Competiciones.Length - 1
            sFichero = OMO_Descargar_Fichero(lstLog, "MR1-L-NT", Competiciones(i), iTem, 0, 0, True)
            If Trim(sFichero) = "" Then
                MsgBox("NO SE HA PODIDO DESCARGAR LOS RESULTADOS (MR1-L-NT) DE LA COMPETICIÓN " & Trim(Competiciones(i)), MsgBoxStyle.Critical, "")
            Else
                ' Competition ids are matched as numbers. Ids 1 and 3 both go to dgvRES1, 4 to
                ' dgvRES2 and 5 to dgvRES3, and other ids are ignored.
                Select Case Competiciones(i)
                    Case 1   'Fórmula 1. CLASIFICACIÓN FINAL
                        dgvRES1.DataSource = Leer_Xml_MR1(Competiciones(i), iTem, sFichero)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES1)
                        'Arreglar tiempos
                        ArreglarTiempos(dgvRES1, "completo")
                    Case 3   'Moto GP
                        dgvRES1.DataSource = Leer_Xml_MR1(Competiciones(i), iTem, sFichero)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES1)
                        'Arreglar tiempos
                        ArreglarTiempos(dgvRES1, "completo")
                    Case 4   'Moto 2
                        dgvRES2.DataSource = Leer_Xml_MR1(Competiciones(i), iTem, sFichero)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES2)
                        'Arreglar tiempos
                        ArreglarTiempos(dgvRES2, "completo")
                    Case 5   'Moto 3
                        dgvRES3.DataSource = Leer_Xml_MR1(Competiciones(i), iTem, sFichero)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES3)
                        'Arreglar tiempos
                        ArreglarTiempos(dgvRES3, "completo")
                End Select
            End If

            Me.Refresh()
            'Descargar la clasificacion general de equipos
            '=============================================
            If Competiciones(i) = 1 Then
                ' Team standings exist only for competition 1 and take dgvRES2, the CONSTRUCTORES
                ' box in the Formula 1 layout.
                sFichero = OMO_Descargar_Fichero(lstLog, "MR5", Competiciones(i), iTem, 0, 0, True)
                If Trim(sFichero) = "" Then
                    MsgBox("NO SE HA PODIDO DESCARGAR LA CLASIFICACIÓN DE EQUIPOS (MR5) DE LA COMPETICIÓN " & Trim(Competiciones(i)), MsgBoxStyle.Critical, "")
                Else
                    dgvRES2.DataSource = Leer_Xml_MR5(Competiciones(i), iTem, sFichero)
                    WelrodorLio_Sacar_Cabeceras_Datagrid_MR5(dgvRES2)
                    Me.Refresh()
                End If
            End If


            'Descargar la clasificacion 2 de las competiciones cargadas en el combobox con los deportes
            '============================================================================================
            'Centramos la cabera para que este alineado con la tabla con la lista del calendario
            dgvCLF1.ColumnHeadersHeight = dgvCLF2.ColumnHeadersHeight

            sFichero = OMO_Descargar_Fichero(lstLog, "MR4", Competiciones(i), iTem, 0, 0, True)
            If Trim(sFichero) = "" Then
                MsgBox("NO SE HA PODIDO DESCARGAR LA CLASIFICACIÓN DE EQUIPOS (MR4) DE LA COMPETICIÓN " & Trim(Competiciones(i)), MsgBoxStyle.Critical, "")
            Else
                Select Case Competiciones(i)
                    Case 1   'Fórmula 1 MR4
                        ' Leftover columns from an earlier load are dropped before the
                        ' race-by-race standings are bound.
                        If dgvCLF1.ColumnCount > 0 Then
                            dgvCLF1.Columns.Clear()
                        End If
                        Dim lista_MR4 = New List(Of lista_datos_MR4)
                        lista_MR4 = Leer_Xml_MR4(Competiciones(i), iTem, sFichero)
                        dgvCLF1.DataSource = Descargar_Carreras_MR1(lstLog, Competiciones(i), txt_idSeasonElvitra.Text, lista_MR4, lista_MR6)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4_F1(dgvCLF1)
                        'Meter la columna de GP ajustando con la anchura de la columna
                        GroupBoxCLF1.Width = dgvCLF1.Width + 30
                        dgvCAL.Width = dgvCLF1.Width
                    Case 3   'Moto GP MR4
                        If dgvCLF1.ColumnCount > 0 Then
                            dgvCLF1.Columns.Clear()
                        End If
                        dgvCLF1.DataSource = Leer_Xml_MR4(Competiciones(i), iTem, sFichero)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF1)
                    Case 4   'Moto 2 MR4
                        dgvCLF2.DataSource = Leer_Xml_MR4(Competiciones(i), iTem, sFichero)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF2)
                    Case 5   'Moto 3 MR4
                        dgvCLF3.DataSource = Leer_Xml_MR4(Competiciones(i), iTem, sFichero)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF3)
                End Select

            End If
            Me.Refresh()

            'Pónemos los datos de las pruebas desputadas
            '===========================================
            If Competiciones(i) = 1 Then
                ' The downloaded file only serves as a success check. The calendar headers are
                ' filled from the lista_MR6 read before the loop.
                sFichero = OMO_Descargar_Fichero(lstLog, "MR6", Competiciones(i), iTem, 0, 0, True)
                If Trim(sFichero) = "" Then
                    MsgBox("NO SE HA PODIDO DESCARGAR EL CALENDARIO (MR6) DE LA COMPETICIÓN " & Trim(Competiciones(i)), MsgBoxStyle.Critical, "")
                Else
                    WelrodorLio_Motor_Rellenar_Calendario(dgvCAL, lista_MR6, dgvCLF1)
                    Me.Refresh()
                End If
            End If


        Next

        'Poner otros datos en el gráfico
        Select Case CodigoDeporte
            ' Motorcycling has no extra-data box, so only Formula 1 fills it.
            Case 10
            Case 11
                WelrodorLio_Motor_Rellenar_Otros_Datos(lista_MR6)
        End Select

    End Sub

    Public Sub WelrodorLio_Motor_Rellenar_Ultimo_GP(ByVal lista_MR6 As List(Of lista_datos_MR6))
        Dim listaCol As IOrderedEnumerable(Of lista_datos_MR6) = From listCAL In lista_MR6
                                                                 Where listCAL.prueba = "RACE"
                                                                 Select listCAL
                                                                Order By listCAL.gpno

        txt_GP_Actual.Text = ""
        iTotalJornadas = 0
        iTotalJornadasFin = 0

        For Each obj_MR6 In listaCol
            iTotalJornadas = iTotalJornadas + 1
            ' Formatear_Fechas turns "D.M.A" into year-month-day, so the plain string comparison
            ' with sFechaGrafico follows date order. Races dated on or before the graphic date
            ' count as finished. Because the list is ordered by gpno, txt_GP_Actual ends with the
            ' last finished GP. For example, with 19 races and 5 dated up to the graphic date,
            ' iTotalJornadas = 19, iTotalJornadasFin = 5, and txt_GP_Actual holds the fifth GP.
            If Formatear_Fechas(obj_MR6.fecha, "D.M.A", "AMD") <= sFechaGrafico Then
                iTotalJornadasFin = iTotalJornadasFin + 1
                txt_GP_Actual.Text = obj_MR6.granpremio
            End If
        Next


    End Sub

    'Ponemos la fecha de las carreras en el calendario
    Public Sub WelrodorLio_Motor_Rellenar_Calendario(ByVal dgv As DataGridView, ByVal lista_MR6 As List(Of lista_datos_MR6), ByVal dgvCLF As DataGridView)
        'Sacar la cabecera del dgvCAL
        ' y poner las fechas de las carrearas desputadas
        '===============================================
        WelrodorLio_Sacar_Cabeceras_Datagrid_MR6_F1(dgv, dgvCLF)

        'Poner fecha en calendario
        Dim listaCol As IOrderedEnumerable(Of lista_datos_MR6) = From listCAL In lista_MR6
                                                                 Where listCAL.prueba = "RACE"
                                                                 Select listCAL
                                                                Order By listCAL.gpno


        ' Race headers in dgvCLF are set to the GP name for every race, finished or not. The
        ' 100-pixel header height set after the loop leaves room for the vertical text painted in
        ' dgvCLF1_CellPainting.
        For Each obj_MR6 In listaCol
            If Formatear_Fechas(obj_MR6.fecha, "D.M.A", "AMD") <= sFechaGrafico Then
                Try
                    ' Finished races get a blank calendar header, and upcoming ones get "day de
                    ' month". CShort drops the leading zero, so "07" becomes "7", and the month
                    ' text comes from T_MESES by the two digits at position 4. The empty Catch
                    ' skips races that have no J column.
                    dgv.Columns("J" & Trim(obj_MR6.gpno)).HeaderText = ""
                Catch ex As Exception
                End Try
            Else
                Try
                    dgv.Columns("J" & Trim(obj_MR6.gpno)).HeaderText = Trim(CShort(Mid(obj_MR6.fecha, 1, 2))) + " de " + LCase(T_MESES(Mid(obj_MR6.fecha, 4, 2)))
                Catch ex As Exception
                End Try
            End If
            'Poner las fechas de las carreras del CLF_LST_GP
            Try
                dgvCLF.Columns("J" & Trim(obj_MR6.gpno)).HeaderText = obj_MR6.granpremio
            Catch ex As Exception

            End Try
        Next

        'Ajustar la anchura de las columnas
        dgvCLF.ColumnHeadersHeight = 100
        'Borrar selecciones en el dgv
        dgv.ClearSelection()

    End Sub

    'Lee toda la info de otros datos
    Public Sub WelrodorLio_Motor_Rellenar_Otros_Datos(ByVal lista_MR6 As List(Of lista_datos_MR6))
        'Sacar el tamaño del circuito y la velocidad media
        '----------------------------------------------------
        Dim iDist As Int32, decMedia As Decimal
        Dim sKMCircuito As String
        Dim sKMCarrera As String
        Dim iTotalVueltas As Int32

        Dim iSegundos As Integer
        Try
            ' The winner's time in row 0 of "completo" has already had its commas turned into
            ' colons by ArreglarTiempos. An empty grid or an unreadable time falls back to 1
            ' second, not 0.
            iSegundos = Calcular_Tiempo_Segundos(dgvRES1.Rows(0).Cells("completo").Value())
        Catch ex As Exception
            iSegundos = 1
        End Try

        sKMCircuito = "0"
        sKMCarrera = "0"
        iTotalVueltas = 0

        ' This picks only the race whose gpno equals iTotalJornadasFin, which is the last finished
        ' race when races are numbered 1 to n. It must run after WelrodorLio_Motor_Rellenar_Ultimo_GP
        ' has set that counter. If nothing matches, the distances stay "0" and the laps 0.
        Dim listaCol As IOrderedEnumerable(Of lista_datos_MR6) = From listCAL In lista_MR6
                                                                 Where listCAL.prueba = "RACE" And listCAL.gpno = iTotalJornadasFin
                                                                 Select listCAL
                                                                    Order By listCAL.gpno

        For Each obj_MR6 In listaCol
            ' Stripping "KM" and the dot turns a value such as "5.412KM" into 5412, read as
            ' metres. This holds only when the feed gives exactly three decimals; "5.4KM" would
            ' become 54.
            sKMCircuito = Replace(obj_MR6.track_length, "KM", "")
            sKMCircuito = Replace(sKMCircuito, ".", "")

            sKMCarrera = Replace(obj_MR6.race_distance, "KM", "")
            sKMCarrera = Replace(sKMCarrera, ".", "")

            iTotalVueltas = Trim(obj_MR6.laps)
        Next

        If Not iSegundos = 0 Then
            'Sacar la velocidad a partir; distancia recorrida y el tiempo de carrera
            If Not (sKMCircuito = "0" Or iTotalVueltas = 0) Then
                iDist = CInt(sKMCircuito) * iTotalVueltas
                ' The distance is in metres and the time in seconds, so m/s times 3.6 gives km/h.
                ' For example, 5412 m × 57 laps = 308484 m over 5700 s gives 54.12 m/s, which is
                ' 194.8 km/h.
                decMedia = iDist / iSegundos * 3.6
                ' Only speeds above 150 km/h are written. Otherwise txt_VEL_Media keeps whatever
                ' it held, for the editor to type in.
                If decMedia > 150 Then
                    txt_VEL_Media.Text = String.Format("{0:0.0}", decMedia)
                End If
            ElseIf Not sKMCarrera = "0" Then
                iDist = sKMCarrera
                decMedia = iDist / iSegundos * 3.6

                If decMedia > 150 Then
                    txt_VEL_Media.Text = String.Format("{0:0.0}", decMedia)
                End If
            End If
        End If

        'Saca los nombre de los pilotos que han hecho vuelta rápida
        '------------------------------------------------------------
        cbPilotos.Items.Clear()

        ' Every driver in the results grid is offered, in grid order. cbPilotos has Sorted set, so
        ' the list shows alphabetically. Clearing first keeps a reload from adding duplicates.
        For Res As Int16 = 0 To dgvRES1.RowCount - 1
            cbPilotos.Items.Add(New addLista(dgvRES1.Item("driver", Res).Value(), 0, 0))
        Next

        Dim sCircuito As String

        'Poner datos de la proxima carrera
        Dim listaColMar As IOrderedEnumerable(Of lista_datos_MR6) = From listCAL In lista_MR6
                                                                    Where listCAL.prueba = "RACE"
                                                                    Select listCAL
                                                                Order By listCAL.gpno

        For Each obj_MR6 In listaColMar
            If Formatear_Fechas(obj_MR6.fecha, "D.M.A", "AMD") > sFechaGrafico Then
                ' The first race dated after the graphic date is the next GP, and Exit Sub stops
                ' at it. If there is none, the date and circuit boxes keep their previous text.
                ' Unlike the calendar, this month text is not lowercased.
                txt_GP_Fecha.Text = Trim(CShort(Mid(obj_MR6.fecha, 1, 2))) + " de " + T_MESES(Mid(obj_MR6.fecha, 4, 2))
                txt_GP_Circuito.Text = obj_MR6.racetrack
                sCircuito = obj_MR6.racetrack
                ' Four circuit names are replaced by their Spanish spelling. Any other name is
                ' kept as the feed gives it.
                Select Case sCircuito
                    Case "Monte Carlo"
                        txt_GP_Circuito.Text = "Montecarlo"
                    Case "Bahrain"
                        txt_GP_Circuito.Text = "Bahréin"
                    Case "Shanghai"
                        txt_GP_Circuito.Text = "Shanghái"
                    Case "Singapore"
                        txt_GP_Circuito.Text = "Singapur"
                End Select

                Exit Sub
            End If
        Next

    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' Driver-name updates from Garbeto are offered only for motorcycling.
        If cbDep.SelectedItem.indice = 10 Then
            Button1.Visible = True
        Else
            Button1.Visible = False
        End If

        ' Changing sport rebuilds the layout, which empties every grid, so data loaded for the
        ' other sport is lost.
        Reorganizar_Controles(cbDep.SelectedItem.indice)
        CodigoDeporte = cbDep.SelectedItem.indice


    End Sub

    'Repartir las tablas dependiendo del deporte
    Public Sub Reorganizar_Controles(ByVal iDep As Short)
        ' All grids, including dgvCAL, are unbound first so that no data survives a layout change.
        dgvRES1.DataSource = Nothing
        dgvRES2.DataSource = Nothing
        dgvRES3.DataSource = Nothing
        dgvCLF1.DataSource = Nothing
        dgvCLF2.DataSource = Nothing
        dgvCLF3.DataSource = Nothing

        dgvCAL.DataSource = Nothing

        Select Case iDep
            Case 10 'Moto Gp
                GroupBoxRES1.Text = "moto GP"
                GroupBoxRES2.Text = "moto 2"
                GroupBoxRES3.Text = "moto 3"
                GroupBoxRES3.Visible = True
                ' dgvRES3 is designed only a few pixels high. Matching it to RES2 makes the third
                ' result grid usable.
                GroupBoxRES3.Height = GroupBoxRES2.Height
                dgvRES3.Height = dgvRES2.Height
                dgvRES3.Top = dgvRES2.Top
                GroupBoxOTROS.Visible = False
                GroupBoxCLF1.Visible = True
                GroupBoxCLF2.Visible = True
                GroupBoxCLF3.Visible = True
                GroupBoxCLF1.Width = GroupBoxCLF2.Width
                dgvCLF1.Width = dgvCLF2.Width
                dgvCLF1.Height = dgvCLF2.Height
                dgvCAL.Visible = False
            Case 11  'Formula 1
                GroupBoxRES1.Text = "CLASIFICACIÓN"
                GroupBoxRES2.Text = "CONSTRUCTORES"
                GroupBoxRES3.Visible = False
                ' OTROS DATOS takes the slot of the hidden third column, aligned with the results.
                GroupBoxOTROS.Top = GroupBoxRES2.Top
                GroupBoxOTROS.Height = GroupBoxRES2.Height
                GroupBoxOTROS.Visible = True
                GroupBoxCLF1.Visible = True
                GroupBoxCLF2.Visible = False
                GroupBoxCLF3.Visible = False
                ' The standings box spans from its left edge to the right edge of CLF3. With the
                ' designer positions, that is 654 + 315 = 969 wide, which leaves 939 for dgvCLF1
                ' and dgvCAL.
                GroupBoxCLF1.Width = GroupBoxCLF3.Left + GroupBoxCLF3.Width
                dgvCLF1.Width = GroupBoxCLF1.Width - 30
                dgvCAL.Width = dgvCLF1.Width
                dgvCAL.Visible = True

        End Select
    End Sub


    Private Sub dgvCLF1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCLF1.CellContentClick

    End Sub


    'Sobreescribimos el texto de las cabeceras poniendo un texto vertical en lugar de horizonta
    'Ocurre al pintar las cabeceras de la tabla
    Private Sub dgvCLF1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvCLF1.CellPainting
        ' Vertical race headers exist only in the Formula 1 layout.
        If Not CodigoDeporte = 11 Then
            Exit Sub
        End If
        ' Header cells from column J1 onward are drawn rotated. Translating to the bottom-left
        ' corner and rotating by 270 makes the text run upward, and e.Handled stops the default
        ' header text from being drawn over it. Nothing is drawn rotated while no column
        ' named J1 exists.
        If e.RowIndex = -1 AndAlso dgvCLF1.Columns("J1") IsNot Nothing AndAlso e.ColumnIndex >= dgvCLF1.Columns("J1").Index Then
            e.PaintBackground(e.CellBounds, True)
            e.Graphics.TranslateTransform(e.CellBounds.Left, e.CellBounds.Bottom)
            e.Graphics.RotateTransform(270)
            e.Graphics.DrawString(e.FormattedValue.ToString, e.CellStyle.Font, Brushes.Black, 5, 5)
            e.Graphics.ResetTransform()
            e.Handled = True
        End If
    End Sub


    Private Sub dgvCAL_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCAL.CellContentClick
        ' Clicking a calendar cell only shows its value.
        MsgBox(dgvCAL.Item(e.ColumnIndex, e.RowIndex).Value())
    End Sub

    ''' <summary>
    ''' Motorcycling produces four graphics (models 1 and 2, each in green and blue). Formula 1
    ''' produces eight: models 3 and 4 fill with iModelo 3, and the SinEquipos variants fill with
    ''' iModelo 5. Only the templates differ.
    ''' </summary>
    Private Sub btn_Generar_Modelo1_Click(sender As Object, e As EventArgs) Handles btn_Generar_Modelo1.Click
        Select Case CodigoDeporte
            Case 10
                '1 Verde
                WelrodorLio_Motor_Preparar_Grafico(1, "WelrodorLio_Plantilla_Motor_Motociclismo_Modelo_1_Verde", "WelrodorLio_Motor_Motociclismo_Modelo_1_Verde", ChkActPlantilla.Checked)
                '2 Verde
                WelrodorLio_Motor_Preparar_Grafico(2, "WelrodorLio_Plantilla_Motor_Motociclismo_Modelo_2_Verde", "WelrodorLio_Motor_Motociclismo_Modelo_2_Verde", ChkActPlantilla.Checked)

                '1 Azul
                WelrodorLio_Motor_Preparar_Grafico(1, "WelrodorLio_Plantilla_Motor_Motociclismo_Modelo_1_Azul", "WelrodorLio_Motor_Motociclismo_Modelo_1_Azul", ChkActPlantilla.Checked)
                '2 Azul
                WelrodorLio_Motor_Preparar_Grafico(2, "WelrodorLio_Plantilla_Motor_Motociclismo_Modelo_2_Azul", "WelrodorLio_Motor_Motociclismo_Modelo_2_Azul", ChkActPlantilla.Checked)

            Case 11
                ' Validation stops at the first empty field, but the editor may still go on and
                ' generate with missing texts.
                If Comprobar_Datos_Entrada() = False Then
                    SiNo = MsgBox("¿ DESEAS CONTINUAR Y COMPLETAR LOS DATOS EN EL GRÁFICO ? ", MsgBoxStyle.YesNo + vbQuestion, "")
                    If SiNo = vbNo Then
                        Exit Sub
                    End If
                End If
                ' Spanish drivers ranked below 10th are copied into the last places of the top 10,
                ' so they appear in the listing. On the results grid, only drivers with status ON
                ' TRACK or IN PIT are moved. This changes the grid data itself before any graphic
                ' is filled.
                MoverPilotosEspañolesAPosicionesAListar(dgvRES1, "nat", "Status", 10)
                MoverPilotosEspañolesAPosicionesAListar(dgvCLF1, "pais", "", 10)

                '3 Verde
                WelrodorLio_Motor_Preparar_Grafico(3, "WelrodorLio_Plantilla_Motor_Formula1_Modelo_3_Verde", "WelrodorLio_Motor_Formula1_Modelo_3_Verde", ChkActPlantilla.Checked)
                '3 Azul
                WelrodorLio_Motor_Preparar_Grafico(3, "WelrodorLio_Plantilla_Motor_Formula1_Modelo_3_Azul", "WelrodorLio_Motor_Formula1_Modelo_3_Azul", ChkActPlantilla.Checked)
                '4 Verde
                WelrodorLio_Motor_Preparar_Grafico(3, "WelrodorLio_Plantilla_Motor_Formula1_Modelo_4_Verde", "WelrodorLio_Motor_Formula1_Modelo_4_Verde", ChkActPlantilla.Checked)
                '4 Azul
                WelrodorLio_Motor_Preparar_Grafico(3, "WelrodorLio_Plantilla_Motor_Formula1_Modelo_4_Azul", "WelrodorLio_Motor_Formula1_Modelo_4_Azul", ChkActPlantilla.Checked)

                '3 Verde
                WelrodorLio_Motor_Preparar_Grafico(5, "WelrodorLio_Plantilla_Motor_Formula1_Modelo_3_Verde_SinEquipos", "WelrodorLio_Motor_Formula1_Modelo_3_Verde_SinEquipos", ChkActPlantilla.Checked)
                '3 Azul
                WelrodorLio_Motor_Preparar_Grafico(5, "WelrodorLio_Plantilla_Motor_Formula1_Modelo_3_Azul_SinEquipos", "WelrodorLio_Motor_Formula1_Modelo_3_Azul_SinEquipos", ChkActPlantilla.Checked)
                '4 Verde
                WelrodorLio_Motor_Preparar_Grafico(5, "WelrodorLio_Plantilla_Motor_Formula1_Modelo_4_Verde_SinEquipos", "WelrodorLio_Motor_Formula1_Modelo_4_Verde_SinEquipos", ChkActPlantilla.Checked)
                '4 Azul
                WelrodorLio_Motor_Preparar_Grafico(5, "WelrodorLio_Plantilla_Motor_Formula1_Modelo_4_Azul_SinEquipos", "WelrodorLio_Motor_Formula1_Modelo_4_Azul_SinEquipos", ChkActPlantilla.Checked)

        End Select

        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Motor", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Each graphic starts Illustrator, copies the template, fills it, and saves twice: to
    ''' sFicheroDes and to sFicheroFin with ".ai". When WelrodorLio_Preparar_Ficheros returns False,
    ''' only this graphic is skipped. sFicheroDes and sFicheroFin must refer to this graphic's files
    ''' by the time the fill runs.
    ''' </summary>
    Public Sub WelrodorLio_Motor_Preparar_Grafico(ByVal iModelo As Int16, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Arrancar_Illustrator()
        'Guardar la plantilla en el fichero destino
        If WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Motor", bActPlantilla) = False Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        WelrodorLio_Motor_Rellenar_Grafico(iModelo)

        'Guardar todos los cambios
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        ' Closing the document and releasing both references lets the next call reopen from a
        ' fresh Illustrator object.
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' This returns True only when all ten editor fields hold text. Only the first empty field is
    ''' reported.
    ''' </summary>
    Function Comprobar_Datos_Entrada() As Boolean
        Comprobar_Datos_Entrada = False

        If Trim(txt_VEL_Media.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR LA VELOCIDAD MEDIA DE LA CARRERA", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_VR_Tiempo.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TIEMPO DE LA VUELTA RÁPIDA", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(cbPilotos.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL PILOTO QUE REALIZA LA VUELTA RÁPIDA", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_GP_Fecha.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR LA FECHA DEL PRÓXIMO GRAN PREMIO", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_GP_Circuito.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL CIRCUITO DEL PRÓXIMO GRAN PREMIO", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_OD_Titulo1.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TÍTULO DEL PRIMER TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_OD_Texto1.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL PRIMER TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_OD_Titulo2.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TÍTULO DEL SEGUNDO TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_OD_Texto2.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL SEGUNDO TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_OD_Titulo3.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TÍTULO DEL TERCER TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        ElseIf Trim(txt_OD_Texto3.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TERCER TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        Return True
    End Function


    'Preparar los datos para rellenar el gráfico
    Public Sub WelrodorLio_Motor_Rellenar_Grafico(ByVal iModelo As Int16)
        'Abrimos el documento a editar
        '===========================
        appRef = CreateObject("Illustrator.Application")
        ' The copy in sFicheroDes is opened, never the template itself.
        documentRef = appRef.Open(sFicheroDes)


        'PONER EL TÍTULO DEL GRAN PREMIO
        '================================
        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_GP_Actual.Text, "TITULO_GP")

        Select Case CodigoDeporte
            Case 11 'Formula 1

                'PONER LAS CLASIFICACIONES
                '---------------------------
                Select Case iModelo
                    'MODELO 1: CLASIFICACION F1 CON EQUIPO Y TIEMPO
                    Case 1, 2
                        ' The first 15 result rows go into one frame per column. Rows 15 onward
                        ' are joined on one line in RES_ABANDONOS.
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Tabla(dgvRES1, 0, 14, True, New String() {"pos", "driver", "equipo", "completo"}, New String() {"RES_POS", "RES_DRIVER", "RES_EQUIPO", "RES_COMPLETO"})
                        'Abandonos
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Tabla(dgvRES1, 15, 99, False, New String() {"pos", "driver", "equipo"}, New String() {"RES_ABANDONOS"})

                        'PONER LAS CLASIFICACIONES DE LOS EQUIPOS
                        '------------------------------------------
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Tabla(dgvRES2, 0, 99, True, New String() {"pos", "equipo", "points"}, New String() {"CLF_EQU_POS", "CLF_EQU_EQUIPO", "CLF_EQU_POINTS"})

                        'PONER LA CLASIFICACION DEL MUNDIAL
                        '-----------------------------------
                        'Tenemos que hacer una clasificación por cada jornada
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF1, "CLF_", 0, 11, True)
                        'Pone el calendario con las fechas de las carreras
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Calendario(dgvCAL, "CLF_LST_FECHA")
                        'Pone el calendario con las carreras
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Calendario(dgvCLF1, "CLF_LST_GP")

                        'PONER OTROS DATOS
                        '--------------------
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_GP_Fecha.Text, "CAL_FECHA")
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_GP_Circuito.Text, "CAL_CIRCUITO")
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_VEL_Media.Text, "RES_VEL_MEDIA")
                        If Not cbPilotos.SelectedIndex < 0 Then
                            WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(cbPilotos.SelectedItem.nombre, "VR_PILOTO")
                        End If
                        If Not Trim(txt_VR_Tiempo.Text) = "" Then
                            WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_VR_Tiempo.Text, "VR_TIEMPO")
                        End If


                        Select Case iModelo
                            Case 1
                                If Not Trim(txt_OD_Titulo1.Text) = "" Then WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Titulo1.Text, "OTRO_DATO_TITULO1")
                                If Not Trim(txt_OD_Texto1.Text) = "" Then WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Texto1.Text, "OTRO_DATO_TEXTO1")

                                If Not Trim(txt_OD_Titulo2.Text) = "" Then WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Titulo2.Text, "OTRO_DATO_TITULO2")
                                If Not Trim(txt_OD_Texto2.Text) = "" Then WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Texto2.Text, "OTRO_DATO_TEXTO2")

                                If Not Trim(txt_OD_Titulo3.Text) = "" Then WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Titulo3.Text, "OTRO_DATO_TITULO3")
                                If Not Trim(txt_OD_Texto3.Text) = "" Then WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Texto3.Text, "OTRO_DATO_TEXTO3")

                        End Select

                        'Dependiendo de la fila hay que leerla entera
                        WelrodorLio_Cambia_Tamaño_Fondos_Motor("CLF_LST_GP", "CLF_LIN", "CLF_LIN_FIJA", 1, 12)

                        'Eliminar los fondos que no se han utilizado en Constructores
                        PrivoTor_Quitar_Fondos("CLF_EQU_FONDO", dgvRES2.RowCount + 1, 11)


                    Case 3, 4
                        'PONER LAS CLASIFICACIONES DEL MOTO GP
                        '--------------------------------------
                        'Tenemos que hacer una clasificación por cada jornada
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES1, "RES1_", 0, 9, True)
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES2, "CONST_", 0, 9, True)
                        'PONER LA CLASIFICACION DEL MUNDIAL
                        '-----------------------------------
                        'Tenemos que hacer una clasificación por cada jornada
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF1, "CLF_", 0, 9, True)

                    Case 5
                        'PONER LAS SOLO LAS CLASIFICACIONES DEL MOTO GP
                        '---------------------------------------------
                        'Tenemos que hacer una clasificación por cada jornada
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES1, "RES1_", 0, 9, True)
                        'PONER LA CLASIFICACION DEL MUNDIAL
                        '-----------------------------------
                        'Tenemos que hacer una clasificación por cada jornada
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF1, "CLF_", 0, 9, True)
                End Select

            Case 10 'Moto Gp

                'PONER LAS CLASIFICACIONES DEL MOTO GP
                '--------------------------------------
                'Tenemos que hacer una clasificación por cada jornada
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES1, "RES1_", 0, 4, True)
                ' Motorcycling graphics show the top five of each class, in both results and
                ' standings.
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF1, "CLF1_", 0, 4, True)

                'PONER LAS CLASIFICACIONES DEL MOTO 2
                '-------------------------------------
                'Tenemos que hacer una clasificación por cada jornada
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES2, "RES2_", 0, 4, True)
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF2, "CLF2_", 0, 4, True)

                'PONER LAS CLASIFICACIONES DEL MOTO 3
                '-------------------------------------
                'Tenemos que hacer una clasificación por cada jornada
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES3, "RES3_", 0, 4, True)
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF3, "CLF3_", 0, 4, True)


        End Select

    End Sub


    'Rellena el rango de filas indicadas escribiendolo vertical u horizontalmente
    'en el texto indicado por parametros
    '===========================================================================
    Public Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Tabla(ByVal dgv As DataGridView, ByVal iRowInico As Int16, ByVal iRowFinal As Int16, ByVal bVertical As Boolean, ByVal lstColumnDataGrid As String(), ByVal lstTextFrames As Array)
        Dim bFound As Boolean = True

        'Comprobar si el rowFinal es menor que la cantidad de datos de que disponemos
        If iRowFinal > dgv.RowCount - 1 Then iRowFinal = dgv.RowCount - 1

        Dim sTexto As String
        Dim i As Int16, j As Int16
        Select Case bVertical
            Case bFound
                ' Vertical mode writes each grid column to its own text frame, one row per line
                ' separated by Chr(13). lstTextFrames needs an entry for every column listed;
                ' horizontal mode uses only the first.
                For colDG As Int16 = 0 To UBound(lstColumnDataGrid)
                    sTexto = ""
                    For i = iRowInico To iRowFinal
                        sTexto = sTexto & Trim(dgv.Item(lstColumnDataGrid(colDG), i).Value) & Chr(13)
                    Next

                    appRef.ActiveDocument.TextFrames(lstTextFrames(colDG)).Contents = sTexto

                Next
            Case Else
                'Añade los datos horizonalmente
                sTexto = ""
                For i = iRowInico To iRowFinal           'por cada fila en el Range
                    For j = 0 To UBound(lstColumnDataGrid)            'por cada columna (Añadimos las cabeceras)
                        ' Horizontal mode joins every value with two spaces and adds no row
                        ' separator, so all rows end up on one line.
                        sTexto = sTexto & Trim(dgv.Item(lstColumnDataGrid(j), i).Value) & "  "
                    Next
                Next

                'Poner texto en los frames de texto
                appRef.ActiveDocument.TextFrames(lstTextFrames(0)).Contents = sTexto


        End Select

    End Sub

    '-----------------------------------------------------
    'Poner los datos del dgv en el documento
    '-----------------------------------------------------
    Public Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid(ByVal dgv As DataGridView, ByVal sPrefijo As String, ByVal iRowInico As Int16, ByVal iRowFinal As Int16, ByVal bVertical As Boolean)
        Dim bFound As Boolean = True

        'Comprobar si el rowFinal es menor que la cantidad de datos de que disponemos
        If iRowFinal > dgv.RowCount - 1 Then iRowFinal = dgv.RowCount - 1

        For i As Integer = 0 To dgv.ColumnCount - 1
            Try
                Dim sTexto As String = ""
                ' The row range is inclusive, so 0 to 9 writes ten rows and 0 to 4 writes five.
                ' With bVertical False, nothing is appended and matching frames are emptied.
                For j As Integer = iRowInico To iRowFinal
                    Select Case bVertical
                        Case bFound
                            sTexto = sTexto & Trim(dgv(i, j).Value) & Chr(13)
                    End Select
                Next
                Try
                    ' The frame name is the prefix plus the column name in upper case, so "CLF_"
                    ' with column "pos" targets "CLF_POS". Columns with no matching frame are
                    ' skipped silently.
                    Dim sCol As String = Trim(UCase(sPrefijo & dgv.Columns(i).Name))
                    appRef.ActiveDocument.TextFrames(sCol).Contents = sTexto
                Catch ex As Exception
                End Try
            Catch ex As Exception
                MsgBox("WelrodorLio_Motor_Rellenar_Grafico_DataGrid, Error:" & ex.ToString)
            End Try
        Next


    End Sub

    Public Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid_old(ByVal dgv As DataGridView, ByVal sPrefijo As String, ByVal iRowInico As Int16, ByVal iRowFinal As Int16, ByVal bVertical As Boolean)
        Dim bFound As Boolean = True

        'Comprobar si el rowFinal es menor que la cantidad de datos de que disponemos
        If iRowFinal > dgv.RowCount - 1 Then iRowFinal = dgv.RowCount - 1

        For i As Int16 = 0 To dgv.ColumnCount - 1
            Dim sTexto As String
            For Each obj In appRef.ActiveDocument.TextFrames
                Try
                    Dim iTextFrames As Integer = appRef.ActiveDocument.TextFrames.Count
                    If Trim(UCase(obj.Name)) = Trim(UCase(sPrefijo & dgv.Columns(i).Name)) Then
                        sTexto = ""
                        For j As Int16 = iRowInico To iRowFinal
                            Select Case bVertical
                                Case bFound
                                    sTexto = sTexto & Trim(dgv(i, j).Value) & Chr(13)
                            End Select
                        Next
                        obj.Contents = sTexto
                        Exit For
                    End If
                Catch ex As Exception
                    MsgBox("WelrodorLio_Motor_Rellenar_Grafico_DataGrid, Error:" & ex.ToString)
                End Try
            Next
        Next


    End Sub


    'Llena los textos y viñetas de los calendarios
    '----------------------------------------------
    Public Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Calendario(ByVal dgv As DataGridView, ByVal sBuscar As String)
        Dim sTexto As String = ""

        For i As Int16 = 1 To iTotalJornadas
            ' A blank header is written as a single space so that sTexto is no longer empty.
            ' Without it, a finished first race would leave sTexto as "", the next line would get
            ' no separator, and the lines would drift out of step with CLF_LST_GP. Columns J1 to
            ' J<iTotalJornadas> must exist in dgv, because there is no Try here.
            If Not sTexto = "" Then sTexto = sTexto & Chr(13)
            If Trim(dgv.Columns("J" & Trim(i)).HeaderText) = "" Then
                sTexto = sTexto & " "
            Else
                sTexto = sTexto & Trim(dgv.Columns("J" & Trim(i)).HeaderText)
            End If
        Next
        appRef.ActiveDocument.TextFrames(sBuscar).Contents = sTexto
    End Sub

    'Llena los textos .
    '----------------------------------------------
    Public Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(ByVal sCambio As String, ByVal sBuscar As String)
        ' A missing text frame is ignored, so templates may leave out any of these fields.
        Try
            appRef.ActiveDocument.TextFrames(sBuscar).Contents = sCambio
        Catch ex As Exception

        End Try

    End Sub


    'Para el caso del calendario donde todos los conectores y cargadores son de la misma longitud.
    '============================================================================================
    Public Sub WelrodorLio_Cambia_Tamaño_Fondos_Motor(ByVal sTextoAncho As String, ByVal sFondoCambiar As String, ByVal sLineaFija As String, ByVal indiceInico As Int16, ByVal indiceFinal As Int16)
        Dim tamActLin As Decimal, tamFijLin As Decimal

        Try
            'Tamaño del texto (Carreras)
            tamActLin = appRef.ActiveDocument.TextFrames(sTextoAncho).TextRange.CharacterAttributes.Leading
            tamFijLin = appRef.ActiveDocument.PathItems(sLineaFija).Width
            'Tamaño final = (Tamaño fijo + (sep linea actual * num carreras)
            For i As Int16 = indiceInico To indiceFinal
                ' Each background becomes the fixed line width plus one text leading per finished
                ' race. With a fixed width of 120, a leading of 10 and 5 finished races, CLF_LIN1
                ' to CLF_LIN12 all become 170 wide. The first failing item lands in the empty
                ' Catch, so the remaining items keep their old width.
                appRef.ActiveDocument.PathItems(sFondoCambiar & Trim(i)).Width = tamFijLin + (tamActLin * iTotalJornadasFin)
            Next
        Catch ex As Exception
        End Try


    End Sub

    'Pone los pilotos Españoles en la clasificación entre los 10 primeros
    Public Function GetFilasPilotosEsp(ByVal dg1 As DataGridView, ByVal nbColPais As String, ByVal nFilasAListar As Short, ByVal colStatus As String) As String
        Dim sCadena As String = ""

        For i As Int16 = nFilasAListar To dg1.Rows.Count - 1

            If Not colStatus = "" Then
                ' Row indices are collected from nFilasAListar onward only, as a comma list such
                ' as "12,15". The result is empty when there are none.
                If Trim(dg1.Rows(i).Cells(nbColPais).Value()) = "ESP" And (Trim(dg1.Rows(i).Cells(colStatus).Value()) = "ON TRACK" Or Trim(dg1.Rows(i).Cells("status").Value()) = "IN PIT") Then
                    If sCadena = "" Then
                        sCadena = Trim(i)
                    Else
                        sCadena = sCadena & "," & Trim(i)
                    End If
                End If
            Else
                If Trim(dg1.Rows(i).Cells(nbColPais).Value()) = "ESP" Then
                    If sCadena = "" Then
                        sCadena = Trim(i)
                    Else
                        sCadena = sCadena & "," & Trim(i)
                    End If
                End If
            End If
        Next

        Return sCadena
    End Function

    'Movemos el piloto español a las posiciones disponibles para poder mostrarlo en un listado independiente
    Public Sub MoverPilotosEspañolesAPosicionesAListar(ByVal dg1 As DataGridView, ByVal nbColPais As String, ByVal statusCol As String, ByVal nFilasAListar As Int16)
        Dim lstPosEsp() As String, sCadena As String

        sCadena = GetFilasPilotosEsp(dg1, nbColPais, nFilasAListar, statusCol)
        'Pasar los datos de los pilotos español para ponerlos en las ultimas filas con los datos de la cabecera del listado 
        If Not sCadena = "" Then
            lstPosEsp = Split(sCadena, ",")

            Dim iDestino As Int16
            Dim iRecuento As Int16

            iRecuento = UBound(lstPosEsp) + 1

            For i As Int16 = 0 To UBound(lstPosEsp)
                ' Destinations fill the bottom of the top nFilasAListar rows in source order. For
                ' example, Spanish drivers at rows 12 and 15 with 10 rows listed give iRecuento 2,
                ' so row 12 is copied to 8 and row 15 to 9.
                iDestino = nFilasAListar - iRecuento + i
                MoverFilaDG(dg1, lstPosEsp(i), iDestino)
            Next
        End If

    End Sub

    'Mueve una fila de iOri a iDest
    Public Sub MoverFilaDG(ByVal dg1 As DataGridView, ByVal iOri As Int16, ByVal iDest As Int16)
        For I As Int16 = 0 To dg1.Columns.Count - 1
            ' The destination row is overwritten and the source row stays as it is, so the driver
            ' who held the destination drops out of the listed rows.
            dg1.Item(I, iDest).Value = dg1.Item(I, iOri).Value
        Next
    End Sub

    'Cambio la coma por los puntos 1,03 -> 1:03
    Public Sub ArreglarTiempos(ByVal dgvR As DataGridView, ByVal col As String)
        ' Every comma in the column is replaced, so "1,03" becomes "1:03".
        For i As Int16 = 0 To dgvR.Rows.Count - 1
            dgvR.Item(col, i).Value = Replace(dgvR.Item(col, i).Value, ",", ":")
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        If CodigoDeporte = 10 Then
            Try
                ' All six grids are updated three times over. Any exception ends the remaining
                ' updates without a message.
                For i As Short = 1 To 3
                    sPilotosNoCasados = ""
                    ActualizarNbPilotoFromGarbeto(dgvRES1, CodigoDeporte)
                    ActualizarNbPilotoFromGarbeto(dgvRES2, CodigoDeporte)
                    ActualizarNbPilotoFromGarbeto(dgvRES3, CodigoDeporte)

                    ActualizarNbPilotoFromGarbeto(dgvCLF1, CodigoDeporte)
                    ActualizarNbPilotoFromGarbeto(dgvCLF2, CodigoDeporte)
                    ActualizarNbPilotoFromGarbeto(dgvCLF3, CodigoDeporte)
                Next
            Catch ex As Exception

            End Try
            If sPilotosNoCasados <> "" Then MsgBox(sPilotosNoCasados, MsgBoxStyle.Exclamation, "")
        End If

        Me.Cursor = Cursors.Default
        MsgBox("Fin del proceso.", MsgBoxStyle.Information)

    End Sub


    Public Sub ActualizarNbPilotoFromGarbeto(ByVal dgv1 As DataGridView, ByVal idDeporte As Int32)
        Try
            Dim sNoCasados As String = ""

            For i As Short = 0 To dgv1.RowCount - 1
                Dim iDidx As Int32
                Dim sNb As String
                Dim sNbNew As String
                Dim sError As String = ""

                ' Each row needs a numeric "didx" and a "piloto" column. A failure ends the update
                ' of that grid, and the rows already renamed stay renamed.
                iDidx = Trim(dgv1("didx", i).Value)
                sNb = Trim(dgv1("piloto", i).Value)
                sNbNew = Modulos_ClfValleren.Get_nbPiloto_From_Garbeto(idDeporte, iDidx, sNb, sError)

                dgv1("piloto", i).Value = sNbNew
                If Not sError = "" Then
                    sNoCasados = sNoCasados & sError & vbCrLf
                End If
            Next

            If Not sNoCasados = "" Then
                sNoCasados = "Los siguientes pilotos no estan casados en la Base de datos Garbeto:" & vbCrLf & sNoCasados
                sPilotosNoCasados = sPilotosNoCasados & sNoCasados
            End If


        Catch ex As Exception

        End Try

    End Sub


    Private Sub Btn_Cargar_Garbeto_Click(sender As Object, e As EventArgs) Handles Btn_Cargar_Garbeto.Click
        'Cargar la classif individual
        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        CodigoDeporte = cbDep.SelectedItem.indice
        Me.Cursor = Cursors.WaitCursor

        ' Competitions come from GetCompeticionesDeporte for the sport and season, not from the
        ' combo list.
        Dim sCom As String = Modulos_Xml_Motor.GetCompeticionesDeporte(cbDep.SelectedItem.indice, Trim(txt_idSeasonElvitra.Text))

        CodigoDeporte = cbDep.SelectedItem.indice

        WelrodorLio_Motor_Descargar_Datos_Garbeto(sCom)

        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")

    End Sub


    'Descargar datos de la BD del GARBETO
    '===========================================================================================
    Public Sub WelrodorLio_Motor_Descargar_Datos_Garbeto(ByVal sCom As String)

        Dim lista_MR6 = New List(Of lista_datos_MR6)
        Dim Competiciones() As String = Split(sCom, ",")

        'Descargar y leer el calendario de estas competiciones
        '=====================================================
        dgvRES1.DataSource = Nothing
        dgvRES2.DataSource = Nothing
        dgvRES3.DataSource = Nothing
        dgvCLF1.DataSource = Nothing
        dgvCLF2.DataSource = Nothing
        dgvCLF3.DataSource = Nothing

        lista_MR6 = Modulos_Xml_Motor.Leer_Xml_MR6_Garbeto(Competiciones(0))

        ' This form does not recalculate iTotalJornadasFin on this path. The check reads whatever
        ' the global holds after Leer_Xml_MR6_Garbeto. Zero stops the load before any grid is
        ' filled.
        If iTotalJornadasFin = 0 Then
            MsgBox("NO HAY JORNADAS FINALIZADAS. NO SE SACAN DATOS", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' This reads index iTotalJornadasFin - 1, so finished race n must sit at position n - 1 of
        ' lista_MR6. With 5 finished races this is lista_MR6(4).
        txt_GP_Actual.Text = lista_MR6(iTotalJornadasFin - 1).granpremio
        Me.Refresh()

        'Descargar la primera clasificacion de las competiciones cargadas en el combobox con los deportes
        '================================================================================================
        For i As Int16 = 0 To Competiciones.Length - 1
            If CodigoDeporte = 11 Then
                dgvRES1.DataSource = Leer_Xml_MR1_Garbeto(Competiciones(i), iTotalJornadasFin)
                WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES1)

                dgvRES2.DataSource = Leer_Xml_MR5_Garbeto(Competiciones(i))
                WelrodorLio_Sacar_Cabeceras_Datagrid_MR5(dgvRES2)
            Else
                ' In motorcycling, the position in Competiciones decides the grid: 0 goes to
                ' RES1/CLF1, 1 to RES2/CLF2, 2 to RES3/CLF3. So the order returned by
                ' GetCompeticionesDeporte matters, not the ids.
                Select Case i
                    Case 0   'Moto GP. CLASIFICACIÓN FINAL
                        dgvRES1.DataSource = Leer_Xml_MR1_Garbeto(Competiciones(i), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES1)
                    Case 1   'Moto 2
                        dgvRES2.DataSource = Leer_Xml_MR1_Garbeto(Competiciones(i), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES2)
                    Case 2   'Moto 3
                        dgvRES3.DataSource = Leer_Xml_MR1_Garbeto(Competiciones(i), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES3)
                End Select
            End If

            Me.Refresh()
            ' dgvCLF1 takes the header height of dgvCLF2 before it is rebound.
            dgvCLF1.ColumnHeadersHeight = dgvCLF2.ColumnHeadersHeight

            If CodigoDeporte = 11 Then
                If dgvCLF1.ColumnCount > 0 Then
                    dgvCLF1.Columns.Clear()
                End If
                Dim lista_MR4 = New List(Of lista_datos_MR4)
                lista_MR4 = Leer_Xml_MR4_Garbeto(Competiciones(i), iTotalJornadasFin)
                dgvCLF1.DataSource = Descargar_Carreras_MR1_Garbeto(lstLog, Competiciones(i), lista_MR4, lista_MR6)
                WelrodorLio_Sacar_Cabeceras_Datagrid_MR4_F1(dgvCLF1)
                GroupBoxCLF1.Width = dgvCLF1.Width + 30
                dgvCAL.Width = dgvCLF1.Width

                WelrodorLio_Motor_Rellenar_Calendario_Garbeto(dgvCAL, lista_MR6, dgvCLF1)
            Else
                Select Case i
                    Case 0   'Moto GP MR4
                        If dgvCLF1.ColumnCount > 0 Then
                            dgvCLF1.Columns.Clear()
                        End If
                        dgvCLF1.DataSource = Leer_Xml_MR4_Garbeto(Competiciones(i), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF1)
                    Case 1   'Moto 2 MR4
                        dgvCLF2.DataSource = Leer_Xml_MR4_Garbeto(Competiciones(i), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF2)
                    Case 2   'Moto 3 MR4
                        dgvCLF3.DataSource = Leer_Xml_MR4_Garbeto(Competiciones(i), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF3)
                End Select

            End If
            Me.Refresh()
        Next

    End Sub

    'Llena las columnas del calendario del GP que ira en la tabla de puntos después de cada prueba
    '=============================================================================================
    Public Sub WelrodorLio_Motor_Rellenar_Calendario_Garbeto(ByVal dgv As DataGridView, ByVal lista_MR6 As List(Of lista_datos_MR6), ByVal dgvCLF As DataGridView)
        'Sacar la cabecera del dgvCAL
        ' y poner las fechas de las carrearas desputadas
        '===============================================
        WelrodorLio_Sacar_Cabeceras_Datagrid_MR6_F1(dgv, dgvCLF)

        'Poner fecha en calendario
        Dim listaCol As IOrderedEnumerable(Of lista_datos_MR6) = From listCAL In lista_MR6
                                                                 Where listCAL.prueba = "RACE"
                                                                 Select listCAL
                                                                    Order By listCAL.gpno

        For Each obj_MR6 In listaCol
            ' Unlike the feed version, fecha is compared with sFechaGrafico as stored, with no
            ' Formatear_Fechas conversion: Calendario keeps it year-first (yyyymmdd).
            If obj_MR6.fecha <= sFechaGrafico Then
                Try
                    dgv.Columns("J" & Trim(obj_MR6.gpno)).HeaderText = ""
                Catch ex As Exception
                End Try
            Else
                Try
                    dgv.Columns("J" & Trim(obj_MR6.gpno)).HeaderText = Trim(CShort(Mid(obj_MR6.fecha, 7, 2))) + " de " + LCase(T_MESES(Mid(obj_MR6.fecha, 5, 2)))
                Catch ex As Exception
                End Try
            End If
            'Poner las fechas de las carreras del CLF_LST_GP
            Try
                dgvCLF.Columns("J" & Trim(obj_MR6.gpno)).HeaderText = obj_MR6.granpremio
            Catch ex As Exception
            End Try
        Next

        'Ajustar la anchura de las columnas
        dgvCLF.ColumnHeadersHeight = 100
        'Borrar selecciones en el dgv
        dgv.ClearSelection()

    End Sub

End Class
