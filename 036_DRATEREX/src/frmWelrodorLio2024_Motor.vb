' Loads one motor-sport season (Formula 1, or three motorcycle classes) into result, standings and
' calendar grids, then writes those grids into a graphic template through the
' "Illustrator.Application" automation object. Either btn_Cargar_Click, which fetches the MR6,
' MR1-L-NT, MR5 and MR4 files, or Btn_Cargar_Garbeto_Click, which reads the Garbeto lists, fills
' the grids. Both set shared globals such as CodigoDeporte, iTotalJornadas and iTotalJornadasFin.
' btn_Generar_Modelo1_Click reads those grids and globals to fill the template, saves it, closes
' the document and quits the application. Loading must therefore come before generating, and
' WelrodorLio_Motor_Rellenar_Ultimo_GP must run before anything that reads the round counters.
Imports System.Reflection
Public Class frmWelrodorLio2024_Motor
    ''' <summary>
    ''' Collects the unmatched-rider messages built by ActualizarNbPilotoFromGarbeto across all
    ''' grids; Button1_Click empties it before each pass and shows it at the end.
    ''' </summary>
    Dim sPilotosNoCasados As String

    ''' <summary>
    ''' Places the form over frmMenu, derives the season and fills the sport combo, then lays out
    ''' the motorcycle view before any sport is chosen.
    ''' </summary>
    Private Sub frmWelrodorLio2024_Motor_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        Dim idSeason As Short
        ' The season is the first four characters of sFechaGrafico, so that global must start with
        ' a numeric year, or the conversion to Short throws.
        idSeason = Mid(sFechaGrafico, 1, 4)
        txt_idSeasonElvitra.Text = Trim(idSeason)
        cbDep.Items.Clear()
        ' Items are later read through .indice, which becomes CodigoDeporte (11 and 10 in the
        ' Select blocks below), and .indice2, the comma-separated code list that
        ' WelrodorLio_Motor_Descargar_Datos splits: "3,4,5" gives three passes.
        cbDep.Items.Add(New addListaIntChar("Fórmula 1", 11, "1"))
        cbDep.Items.Add(New addListaIntChar("Motociclismo", 10, "3,4,5"))
        dgvRES3.ScrollBars = System.Windows.Forms.ScrollBars.Both
        ' Shows the three-class motorcycle layout until cbDep_SelectedIndexChanged picks another
        ' one.
        Reorganizar_Controles(10)
        ' Button1 starts hidden, and cbDep_SelectedIndexChanged only hides it again for sports
        ' other than 10.
        Button1.Visible = False

    End Sub

    ''' <summary>
    ''' Checks for a chosen sport, records its code and runs the feed download for the season typed
    ''' in txt_idSeasonElvitra.
    ''' </summary>
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        ' CodigoDeporte must be set before the download, because the header helpers and the final
        ' Select in WelrodorLio_Motor_Descargar_Datos read it.
        CodigoDeporte = cbDep.SelectedItem.indice
        Me.Cursor = Cursors.WaitCursor

        ' CInt throws if the season box is blank or not numeric, and the cursor then stays as the
        ' wait cursor.
        WelrodorLio_Motor_Descargar_Datos(cbDep.SelectedItem.indice2, CInt(txt_idSeasonElvitra.Text))

        Me.Cursor = Cursors.Default
        ' Shown even when some downloads failed; each failed download has already shown its own
        ' critical message.
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Fills every grid for one season. sCom holds the competition codes and iTem the season. The
    ''' calendar is read once for the first code. Each code then fills its results, standings and,
    ''' for code "1", constructors and calendar headers. For sport 11 only, the extra data panel is
    ''' filled at the end.
    ''' </summary>
    Sub WelrodorLio_Motor_Descargar_Datos(sCom As String, iTem As Integer)
        Dim sCodigoCompeticion As String
        Dim lista_MR6 As New List(Of lista_datos_MR6)
        Dim lista_MR4 As List(Of lista_datos_MR4)
        Dim arrSplit() As String

        ' "1" gives one pass and "3,4,5" gives three, with arrSplit(0) = "3" used for the
        ' calendar.
        arrSplit = Split(sCom, ",")

        ' Unbinding every grid first means a grid whose download fails is left empty rather than
        ' showing data from the previous load.
        dgvRES1.DataSource = Nothing
        dgvRES2.DataSource = Nothing
        dgvRES3.DataSource = Nothing

        dgvCLF1.DataSource = Nothing
        dgvCLF2.DataSource = Nothing
        dgvCLF3.DataSource = Nothing

        'DESCARGAMOS CALENDARIO
        sCodigoCompeticion = OMO_Descargar_Fichero(lstLog, "MR6", arrSplit(0), txt_idSeasonElvitra.Text, 0, 0, False)
        ' A blank code from OMO_Descargar_Fichero counts as failure. lista_MR6 then stays empty
        ' and WelrodorLio_Motor_Rellenar_Ultimo_GP is skipped, so iTotalJornadas and
        ' iTotalJornadasFin keep whatever values they held before.
        If Trim(sCodigoCompeticion) = "" Then
            MsgBox("NO SE HA PODIDO DESCARGAR EL CALENDARIO (MR6) DE LA COMPETICIÓN " & Trim(arrSplit(0)), MsgBoxStyle.Critical, "")
        Else
            lista_MR6 = Leer_Xml_MR6(arrSplit(0), txt_idSeasonElvitra.Text, sCodigoCompeticion)
            ' Sets iTotalJornadas, iTotalJornadasFin and txt_GP_Actual, which later calendar,
            ' speed and template code read.
            WelrodorLio_Motor_Rellenar_Ultimo_GP(lista_MR6)
        End If
        Me.Refresh()
        ' Each code makes its own MR1-L-NT, MR4 and, for code "1", MR5 and MR6 requests; a failure
        ' in one request shows a message and the loop moves on.
        For x As Integer = 0 To arrSplit.Length - 1
            'DESCARGAMOS LOS RESULTADOS
            sCodigoCompeticion = OMO_Descargar_Fichero(lstLog, "MR1-L-NT", arrSplit(x), iTem, 0, 0, True)
            If Trim(sCodigoCompeticion) = "" Then
                MsgBox("NO SE HA PODIDO DESCARGAR LOS RESULTADOS (MR1-L-NT) DE LA COMPETICIÓN " & Trim(arrSplit(x)), MsgBoxStyle.Critical, "")
            Else
                ' Codes map to grids by value: "1" and "3" fill dgvRES1, "4" fills dgvRES2, "5"
                ' fills dgvRES3. A code outside these leaves the grids unbound.
                Select Case arrSplit(x)
                    Case "1"
                        dgvRES1.DataSource = Leer_Xml_MR1(arrSplit(x), iTem, sCodigoCompeticion)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES1)
                        ' Converts the commas in the "completo" times to colons; see
                        ' ArreglarTiempos.
                        ArreglarTiempos(dgvRES1, "completo")
                    Case "3"
                        dgvRES1.DataSource = Leer_Xml_MR1(arrSplit(x), iTem, sCodigoCompeticion)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES1)
                        ArreglarTiempos(dgvRES1, "completo")
                    Case "4"
                        dgvRES2.DataSource = Leer_Xml_MR1(arrSplit(x), iTem, sCodigoCompeticion)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES2)
                        ArreglarTiempos(dgvRES2, "completo")
                    Case "5"
                        dgvRES3.DataSource = Leer_Xml_MR1(arrSplit(x), iTem, sCodigoCompeticion)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES3)
                        ArreglarTiempos(dgvRES3, "completo")
                End Select
            End If
            Me.Refresh()
            ' Only code "1" has a constructors file. Its table goes into dgvRES2, the box that
            ' Reorganizar_Controles labels "CONSTRUCTORES" for sport 11.
            If arrSplit(x) = "1" Then
                sCodigoCompeticion = OMO_Descargar_Fichero(lstLog, "MR5", arrSplit(x), iTem, 0, 0, True)
                If Trim(sCodigoCompeticion) = "" Then
                    MsgBox("NO SE HA PODIDO DESCARGAR LA CLASIFICACIÓN DE EQUIPOS (MR5) DE LA COMPETICIÓN " & Trim(arrSplit(x)), MsgBoxStyle.Critical, "")
                Else
                    dgvRES2.DataSource = Leer_Xml_MR5(arrSplit(x), iTem, sCodigoCompeticion)
                    WelrodorLio_Sacar_Cabeceras_Datagrid_MR5(dgvRES2)
                    Me.Refresh()
                End If
            End If
            ' Resets dgvCLF1's header height from dgvCLF2 on every pass. For code "1",
            ' WelrodorLio_Motor_Rellenar_Calendario later sets it to 100.
            dgvCLF1.ColumnHeadersHeight = dgvCLF2.ColumnHeadersHeight
            'DESCARGAMOS LAS CLasificaciones
            sCodigoCompeticion = OMO_Descargar_Fichero(lstLog, "MR4", arrSplit(x), iTem, 0, 0, True)
            If Trim(sCodigoCompeticion) = "" Then
                MsgBox("NO SE HA PODIDO DESCARGAR LA CLASIFICACIÓN DE EQUIPOS (MR4) DE LA COMPETICIÓN " & Trim(arrSplit(x)), MsgBoxStyle.Critical, "")
            Else
                Select Case arrSplit(x)
                    Case "1"
                        ' Drops any columns still on dgvCLF1 from an earlier load before the new
                        ' source is bound.
                        If dgvCLF1.ColumnCount > 0 Then
                            dgvCLF1.Columns.Clear()
                        End If

                        lista_MR4 = New List(Of lista_datos_MR4)
                        ' The MR4 standings and the season calendar lista_MR6 go to
                        ' Descargar_Carreras_MR1, whose result is bound to dgvCLF1 and given its
                        ' headers by WelrodorLio_Sacar_Cabeceras_Datagrid_MR4_F1.
                        lista_MR4 = Leer_Xml_MR4(arrSplit(x), iTem, sCodigoCompeticion)
                        dgvCLF1.DataSource = Descargar_Carreras_MR1(lstLog, arrSplit(x), txt_idSeasonElvitra.Text, lista_MR4, lista_MR6)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4_F1(dgvCLF1)
                        ' The group box is kept 30 wider than the grid, the same margin
                        ' Reorganizar_Controles uses, and the calendar grid dgvCAL is kept the
                        ' same width as the grid.
                        GroupBoxCLF1.Width = dgvCLF1.Width + 30
                        dgvCAL.Width = dgvCLF1.Width
                    Case "3"
                        If dgvCLF1.ColumnCount > 0 Then
                            dgvCLF1.Columns.Clear()
                        End If
                        ' Code "3" shares dgvCLF1 with code "1", so the column clearing is
                        ' repeated here.
                        dgvCLF1.DataSource = Leer_Xml_MR4(arrSplit(x), iTem, sCodigoCompeticion)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF1)
                    Case "4"
                        dgvCLF2.DataSource = Leer_Xml_MR4(arrSplit(x), iTem, sCodigoCompeticion)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF2)
                    Case "5"
                        dgvCLF3.DataSource = Leer_Xml_MR4(arrSplit(x), iTem, sCodigoCompeticion)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF3)

                End Select
            End If

            Me.Refresh()

            ' This second MR6 request is only checked for a blank code. The calendar itself is
            ' filled from lista_MR6, which was read from the first request before the loop.
            If arrSplit(x) = "1" Then
                'DESCARGAMOS CALENDARIOS      
                sCodigoCompeticion = OMO_Descargar_Fichero(lstLog, "MR6", arrSplit(x), iTem, 0, 0, True)
                If Trim(sCodigoCompeticion) = "" Then
                    MsgBox("NO SE HA PODIDO DESCARGAR EL CALENDARIO (MR6) DE LA COMPETICIÓN " & Trim(arrSplit(x)), MsgBoxStyle.Critical, "")
                Else
                    ' Turns dgvCAL's headers into upcoming race dates and dgvCLF1's round headers
                    ' into GP names.
                    WelrodorLio_Motor_Rellenar_Calendario(dgvCAL, lista_MR6, dgvCLF1)
                    Me.Refresh()
                End If
            End If
        Next
        ' Only sport 11 fills the speed, rider and next-GP panel; sport 10 has an empty branch.
        Select Case CodigoDeporte
            Case 10 'Motos GP
            Case 11 'Fórmula 1
                WelrodorLio_Motor_Rellenar_Otros_Datos(lista_MR6)
        End Select

    End Sub

    ''' <summary>
    ''' Walks the RACE rows in gpno order. iTotalJornadas counts every race, iTotalJornadasFin
    ''' counts those dated on or before sFechaGrafico, and txt_GP_Actual keeps the GP name of the
    ''' last counted row. For example, three races of which the first two are past give 3, 2 and the
    ''' name of gpno 2.
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Ultimo_GP(lista_MR6 As List(Of lista_datos_MR6))
        Dim lista_Ordenada = From listCAL In lista_MR6
                               Where listCAL.prueba = "RACE"
                               Select listCAL
                               Order By listCAL.gpno
        txt_GP_Actual.Text = ""
        iTotalJornadas = 0
        iTotalJornadasFin = 0
        For Each oRow In lista_Ordenada
            iTotalJornadas = iTotalJornadas + 1
            ' The date is reformatted from "D.M.A" to "AMD" and compared as a string with
            ' sFechaGrafico, so both must share the same year-first layout for the ordering to
            ' hold.
            If Modulos_Funciones_MIRARIX.Formatear_Fechas(oRow.fecha, "D.M.A", "AMD") <= sFechaGrafico Then

                iTotalJornadasFin = iTotalJornadasFin + 1
                txt_GP_Actual.Text = oRow.granpremio
            End If
        Next

    End Sub

    ''' <summary>
    ''' Labels the round columns J1, J2, … of both grids for code "1". Past rounds get a blank date
    ''' header in dgv, upcoming rounds get "day de month", and every round's column in dgvCLF gets
    ''' its GP name.
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Calendario(dgv As DataGridView, lista_MR6 As List(Of lista_datos_MR6), dgvCLF As DataGridView)

        ' Runs before the loop, which looks up J columns by name; any column it cannot find is
        ' skipped by the empty Catch blocks.
        WelrodorLio_Sacar_Cabeceras_Datagrid_MR6_F1(dgv, dgvCLF)

        Dim lista_Ordenada = From listCAL In lista_MR6
                               Where listCAL.prueba = "RACE"
                               Select listCAL
                               Order By listCAL.gpno

        For Each oRow In lista_Ordenada
            ' Past rounds are blanked so that only upcoming dates appear in the calendar row.
            If Modulos_Funciones_MIRARIX.Formatear_Fechas(oRow.fecha, "D.M.A", "AMD") <= sFechaGrafico Then
                Try
                    dgv.Columns("J" & Trim(oRow.gpno)).HeaderText = ""
                Catch ex As Exception

                End Try
            Else
                Try
                    ' A fecha of "05.03.2024" gives Mid 1,2 = "05" → 5 and Mid 4,2 = "03", so the
                    ' header reads "5 de " plus the lowercased T_MESES("03") entry.
                    dgv.Columns("J" & Trim(oRow.gpno)).HeaderText = Trim(CShort(Mid(oRow.fecha, 1, 2))) & " de " & LCase(T_MESES(Mid(oRow.fecha, 4, 2)))
                Catch ex As Exception

                End Try
            End If
            Try
                dgvCLF.Columns("J" & Trim(oRow.gpno)).HeaderText = oRow.granpremio
            Catch ex As Exception

            End Try
        Next
        ' The tall header gives room for the GP names that dgvCLF1_CellPainting draws rotated.
        dgvCLF.ColumnHeadersHeight = 100
        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Fills the sport 11 panel. It derives the average speed from the winner's time and the race
    ''' length, lists the classified drivers for the fastest-lap picker, and takes the date and
    ''' circuit of the next race after sFechaGrafico. It relies on iTotalJornadasFin having been set
    ''' by WelrodorLio_Motor_Rellenar_Ultimo_GP.
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Otros_Datos(lista_MR6 As List(Of lista_datos_MR6))

        Dim iKMCircuito As Integer
        Dim iVMedia As Decimal
        Dim sDistanciaCarrera As String
        Dim sTrackLength As String
        Dim iLaps As Integer

        Dim lista_Ordenada As IOrderedEnumerable(Of lista_datos_MR6)

        Dim iTiempo As Integer

        Try
            ' Reads the winner's time from row 0 of dgvRES1's "completo" column; an empty grid or
            ' an unreadable value falls back to 1.
            iTiempo = Calcular_Tiempo_Segundos(dgvRES1("completo", 0).Value)
        Catch ex As Exception
            iTiempo = 1
        End Try

        sDistanciaCarrera = "0"
        sTrackLength = "0"
        iLaps = 0

        ' Picks the race whose gpno equals the count of finished rounds, which assumes gpno runs
        ' 1, 2, 3… without gaps. When nothing matches, the lengths stay "0" and no speed is
        ' written.
        lista_Ordenada = From listCAL In lista_MR6
                               Where listCAL.prueba = "RACE" And listCAL.gpno = iTotalJornadasFin
                               Select listCAL
                               Order By listCAL.gpno


        ' "KM" and the dot are stripped, so "5.412KM" becomes "5412". If several rows match, the
        ' last one wins.
        For Each oRow In lista_Ordenada
            sTrackLength = Replace(oRow.track_length, "KM", "")
            sTrackLength = Replace(sTrackLength, ".", "")
            sDistanciaCarrera = Replace(oRow.race_distance, "KM", "")
            sDistanciaCarrera = Replace(sDistanciaCarrera, ".", "")
            iLaps = Trim(oRow.laps)
        Next


        ' Track length times laps is used first, then race distance, and a length left at "0"
        ' disables its branch.
        If iTiempo <> 0 Then
            ' Track length times laps is preferred. The race distance is used when the track
            ' length is "0" or laps are 0.
            If sTrackLength <> "0" AndAlso iLaps <> 0 Then
                ' For example, "5412" and 57 laps give 308484; with a time of 5400 this is 308484
                ' / 5400 * 3.6 ≈ 205.66, written as "205.7".
                iKMCircuito = CInt(sTrackLength) * iLaps
                iVMedia = CDec(iKMCircuito / iTiempo * 3.6)
                ' Results of 150 or less leave txt_VEL_Media unchanged, so it keeps whatever it
                ' held before.
                If iVMedia > 150 Then
                    txt_VEL_Media.Text = String.Format("{0:0.0}", iVMedia)
                End If
            ElseIf sDistanciaCarrera <> "0" Then
                iKMCircuito = CInt(sDistanciaCarrera)
                iVMedia = CDec(iKMCircuito / iTiempo * 3.6)
                If iVMedia > 150 Then
                    txt_VEL_Media.Text = String.Format("{0:0.0}", iVMedia)
                End If
            End If
        End If

        ' Each driver in dgvRES1 becomes an addLista item; WelrodorLio_Motor_Rellenar_Grafico
        ' later reads the chosen item's nombre into VR_PILOTO.
        cbPilotos.Items.Clear()
        For t As Short = 0 To dgvRES1.RowCount - 1
            cbPilotos.Items.Add(New addLista(dgvRES1("driver", t).Value, 0, 0))
        Next

        lista_Ordenada = From listCAL In lista_MR6
                               Where listCAL.prueba = "RACE"
                               Select listCAL
                               Order By listCAL.gpno

        ' Takes the first race in gpno order dated after sFechaGrafico. If every race is past, the
        ' date and circuit boxes keep their earlier text.
        For Each oRow In lista_Ordenada
            If Modulos_Funciones_MIRARIX.Formatear_Fechas(oRow.fecha, "D.M.A", "AMD") > sFechaGrafico Then
                txt_GP_Fecha.Text = Trim(CShort(Mid(oRow.fecha, 1, 2))) & " de " & LCase(T_MESES(Mid(oRow.fecha, 4, 2)))
                txt_GP_Circuito.Text = oRow.racetrack

                ' Four circuit names are replaced by their Spanish spellings; any other racetrack
                ' is shown as it comes.
                Select Case oRow.racetrack
                    Case "Monte Carlo"
                        txt_GP_Circuito.Text = "Montecarlo"
                    Case "Bahrain"
                        txt_GP_Circuito.Text = "Bahréin"
                    Case "Shanghai"
                        txt_GP_Circuito.Text = "Shanghái"
                    Case "Singapore"
                        txt_GP_Circuito.Text = "Singapur"
                End Select
                Exit For

            End If
        Next

    End Sub

    ''' <summary>
    ''' Ignores the cleared state, hides Button1 for sports other than 10, and applies the chosen
    ''' layout and sport code at once, before any data is loaded.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex < 0 Then Exit Sub
        If cbDep.SelectedItem.indice <> 10 Then
            Button1.Visible = False
        End If
        Reorganizar_Controles(cbDep.SelectedItem.indice)
        CodigoDeporte = cbDep.SelectedItem.indice
    End Sub

    ''' <summary>
    ''' Unbinds all seven grids and rearranges the group boxes for sport 10 or 11; any other code
    ''' only clears the grids.
    ''' </summary>
    Sub Reorganizar_Controles(ByVal iDep As Short)

        dgvRES1.DataSource = Nothing
        dgvRES2.DataSource = Nothing
        dgvRES3.DataSource = Nothing
        dgvCLF1.DataSource = Nothing
        dgvCLF2.DataSource = Nothing
        dgvCLF3.DataSource = Nothing
        dgvCAL.DataSource = Nothing

        Select Case iDep

            ' The three classes each get a results and a standings box; the third results box
            ' copies the second one's height and top so the two line up.
            Case 10 ' Motos GP
                GroupBoxRES1.Text = "moto GP"
                GroupBoxRES2.Text = "moto 2"
                GroupBoxRES3.Text = "moto 3"

                GroupBoxRES3.Visible = True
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
            ' F1 uses a single wide standings box plus the calendar grid, and puts GroupBoxOTROS
            ' at the same top and height as the constructors box.
            Case 11
                GroupBoxRES1.Text = "CLASIFICACIÓN"
                GroupBoxRES2.Text = "CONSTRUCTORES"
                GroupBoxRES3.Visible = False
                GroupBoxOTROS.Top = GroupBoxRES2.Top
                GroupBoxOTROS.Height = GroupBoxRES2.Height
                GroupBoxOTROS.Visible = True

                GroupBoxCLF1.Visible = True
                GroupBoxCLF2.Visible = False
                GroupBoxCLF3.Visible = False
                ' The box reaches the right edge of GroupBoxCLF3, so it covers the space of the
                ' three hidden boxes, and the grid stays 30 narrower.
                GroupBoxCLF1.Width = GroupBoxCLF3.Left + GroupBoxCLF3.Width
                dgvCLF1.Width = GroupBoxCLF1.Width - 30
                dgvCAL.Width = dgvCLF1.Width
                dgvCAL.Visible = True


        End Select
    End Sub


    Private Sub dgvCLF1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCLF1.CellContentClick

    End Sub

    Private Sub dgvCLF1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvCLF1.CellPainting
        ' Rotated painting applies only to F1 header cells from column J1 rightwards. A grid
        ' with no J1 column is painted normally.
        If CodigoDeporte = 11 AndAlso e.RowIndex = -1 AndAlso dgvCLF1.Columns.Contains("J1") AndAlso e.ColumnIndex >= dgvCLF1.Columns("J1").Index Then
            e.PaintBackground(e.CellBounds, True)
            ' The origin moves to the cell's bottom-left corner and is turned 270 degrees, so the
            ' text runs upward from the bottom edge. The offset (5,5) is in rotated coordinates,
            ' and ResetTransform keeps the turn from affecting other cells.
            e.Graphics.TranslateTransform(e.CellBounds.Left, e.CellBounds.Bottom)
            e.Graphics.RotateTransform(270)
            e.Graphics.DrawString(e.FormattedValue.ToString(), e.CellStyle.Font, Brushes.Black, 5, 5)
            e.Graphics.ResetTransform()
            ' Handled stops the grid from painting the header a second time in its normal
            ' orientation.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the clicked cell's value in a message box.
    ''' </summary>
    Private Sub dgvCAL_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCAL.CellContentClick
        MsgBox(dgvCAL.Item(e.ColumnIndex, e.RowIndex).Value)

    End Sub

    ''' <summary>
    ''' Opens the model chooser, builds the output name from the chosen template, and fills the
    ''' template from the grids for sport 10 or 11. It then saves it as AI, AI, PDF and EPS, closes
    ''' the document and quits the automation application.
    ''' </summary>
    Private Sub btn_Generar_Modelo1_Click(sender As Object, e As EventArgs) Handles btn_Generar_Modelo1.Click

        Dim sDescDisc As Object = ""
        ' idDeporteGarbeto is set before the dialog opens. The chosen model and template are read
        ' afterwards from iModeloGraficoPaginaCompletaElegido and
        ' nbPlantillaPaginaCompletaElegido.
        idDeporteGarbeto = CodigoDeporte
        ' The dialog is modal; its choice comes back only through the globals
        ' iModeloGraficoPaginaCompletaElegido and nbPlantillaPaginaCompletaElegido.
        Dim oForm = New Frm_EligeModelo
        oForm.ShowDialog()

        Select Case CodigoDeporte
            Case 10 ' Motos
                Select Case iModeloGraficoPaginaCompletaElegido
                    Case 1
                        ' A template named "Plantilla_7300" becomes "7300" and then "Moto_GP". A
                        ' model number outside 1, 2, 3, 10 and 100 leaves sDescDisc as "".
                        sDescDisc = Replace(nbPlantillaPaginaCompletaElegido, "Plantilla_", "")
                        sDescDisc = Replace(sDescDisc, "7300", "Moto_GP")
                    Case 2
                        sDescDisc = Replace(nbPlantillaPaginaCompletaElegido, "Plantilla_", "")
                        sDescDisc = Replace(sDescDisc, "7300", "Moto_2")
                    Case 3
                        sDescDisc = Replace(nbPlantillaPaginaCompletaElegido, "Plantilla_", "")
                        sDescDisc = Replace(sDescDisc, "7300", "Moto 3")
                    Case 10
                        sDescDisc = Replace(nbPlantillaPaginaCompletaElegido, "Plantilla_", "")
                        sDescDisc = Replace(sDescDisc, "7300", "Moto_GP_Moto2")
                    Case 100
                        sDescDisc = Replace(nbPlantillaPaginaCompletaElegido, "Plantilla_", "")
                        sDescDisc = Replace(sDescDisc, "7300", "Moto_GP_Moto2_Moto3")
                End Select

                ' A False result jumps to Salir, skipping the filling, the saves, the closing and
                ' the final message.
                If WelrodorLio_Preparar_Ficheros_2024(nbPlantillaPaginaCompletaElegido, sDescDisc, "Motor", ChkActPlantilla.Checked) = False Then GoTo Salir
                WelrodorLio_Motor_2024_Rellenar_Grafico_Motos(iModeloGraficoPaginaCompletaElegido, 3, 0, "MarcinAntiqueBNarrow-Bold")
                ' The working file sFicheroDes is saved first, then the final name sFicheroFin
                ' with each of its three extensions.
                WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
                WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
                WelrodorLio_Grabar_Grafico("PDF", sFicheroFin & ".pdf")
                WelrodorLio_Grabar_Grafico("EPS", sFicheroFin & ".eps")

                ' The document is closed without a save option, after all four saves, and the
                ' application is quit, so the next generation must create the object again.
                appRef.ActiveDocument.Close(Missing.Value)
                documentRef = Nothing
                appRef.Quit()
                appRef = Nothing

            Case 11 ' Fórmula 1
                sDescDisc = Replace(nbPlantillaPaginaCompletaElegido, "Plantilla_", "")
                ' The F1 template's "7303" is replaced by "Formula_1" in the output name.
                sDescDisc = Replace(sDescDisc, "7303", "Formula_1")

                If WelrodorLio_Preparar_Ficheros_2024(nbPlantillaPaginaCompletaElegido, sDescDisc, "Motor", ChkActPlantilla.Checked) = False Then GoTo Salir

                ' Passes 7303 as the competition block whose "GRF_COM_7303/…" layer paths are
                ' filled, together with the results, standings and constructors grids.
                WelrodorLio_Motor_2024_Rellenar_Grafico(iModeloGraficoPaginaCompletaElegido, dgvRES1, dgvCLF1, dgvRES2, 7303, 3, 0, "MarcinAntiqueBNarrow-Bold")
                WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
                WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
                WelrodorLio_Grabar_Grafico("PDF", sFicheroFin & ".pdf")
                WelrodorLio_Grabar_Grafico("EPS", sFicheroFin & ".eps")

                appRef.ActiveDocument.Close(Missing.Value)
                documentRef = Nothing
                appRef.Quit()
                appRef = Nothing
        End Select

        ' The message joins "C:" with the output folder and the "Motor" subfolder.
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2024 & "Motor", MsgBoxStyle.Information, "")
Salir:
    End Sub

    ''' <summary>
    ''' Starts the application and prepares the template files. If that succeeds, it fills the
    ''' template with WelrodorLio_Motor_Rellenar_Grafico, saves two AI copies, closes the document
    ''' and drops both references.
    ''' </summary>
    Sub WelrodorLio_Motor_Preparar_Grafico(iModelo As Short, sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)
        Arrancar_Illustrator()

        If WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Motor", bActPlantilla) = False Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' WelrodorLio_Motor_Rellenar_Grafico creates its own application object and opens
        ' sFicheroDes, so the prepared file must already be in place.
        WelrodorLio_Motor_Rellenar_Grafico(iModelo)
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        appRef.ActiveDocument.Close(Missing.Value)
        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns True only when each of the eleven fields below is non-blank after trimming; the
    ''' first blank one shows its message and ends the check.
    ''' </summary>
    Function Comprobar_Datos_Entrada() As Boolean
        Comprobar_Datos_Entrada = False

        If Trim(txt_VEL_Media.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR LA VELOCIDAD MEDIA DE LA CARRERA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_VR_Tiempo.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TIEMPO DE LA VUELTA RÁPIDA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(cbPilotos.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL PILOTO QUE REALIZA LA VUELTA RÁPIDA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_GP_Fecha.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR LA FECHA DEL PRÓXIMO GRAN PREMIO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_GP_Circuito.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL CIRCUITO DEL PRÓXIMO GRAN PREMIO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_OD_Titulo1.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TÍTULO DEL PRIMER TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_OD_Texto1.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL PRIMER TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_OD_Titulo2.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TÍTULO DEL SEGUNDO TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_OD_Texto2.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL SEGUNDO TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_OD_Titulo3.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TÍTULO DEL TERCER TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        If Trim(txt_OD_Texto3.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL TERCER TITULAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        Comprobar_Datos_Entrada = True
    End Function

    ''' <summary>
    ''' Opens sFicheroDes in a new application object and fills text frames by name from the grids
    ''' and text boxes. Sport 10 fills six frame groups, and sport 11 chooses its frames by model.
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Grafico(iModelo As Short)
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        '
        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_GP_Actual.Text, "TITULO_GP")
        ' The GP name goes to TITULO_GP before the sport branch, so every model gets it.
        Select Case CodigoDeporte
            Case 10 'Motos
                ' Each motorcycle grid contributes its first five rows, rows 0 to 4, to frames
                ' named with its prefix plus the column name.
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES1, "RES1_", 0, 4, True)
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF1, "CLF1_", 0, 4, True)
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES2, "RES2_", 0, 4, True)
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF2, "CLF2_", 0, 4, True)
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES3, "RES3_", 0, 4, True)
                WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF3, "CLF3_", 0, 4, True)
            Case 11 ' Fórmula 1
                Select Case iModelo
                    Case 1, 2
                        ' Rows 0–14 of four columns each become one line-per-row frame, for
                        ' example "pos" into RES_POS.
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Tabla(dgvRES1, 0, 14, True, {"pos", "driver", "equipo", "completo"}, {"RES_POS", "RES_DRIVER", "RES_EQUIPO", "RES_COMPLETO"})
                        ' Rows from 15 on are written as one running text into RES_ABANDONOS; with
                        ' 15 rows or fewer the frame is set to an empty string.
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Tabla(dgvRES1, 15, 99, False, {"pos", "driver", "equipo"}, {"RES_ABANDONOS"})
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Tabla(dgvRES2, 0, 99, True, {"pos", "equipo", "points"}, {"CLF_EQU_POS", "CLF_EQU_EQUIPO", "CLF_EQU_POINTS"})
                        ' Standings rows 0 to 11 go to frames named "CLF_" plus each column name.
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF1, "CLF_", 0, 11, True)


                        ' The date headers and the GP-name headers of the round columns become two
                        ' line-per-round lists.
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Calendario(dgvCAL, "CLF_LST_FECHA")
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Calendario(dgvCLF1, "CLF_LST_GP")

                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_GP_Fecha.Text, "CAL_FECHA")
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_GP_Circuito.Text, "CAL_CIRCUITO")
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_VEL_Media.Text, "RES_VEL_MEDIA")
                        ' The fastest-lap driver is written only when one is selected, and the
                        ' fastest-lap time only when its box is not blank.
                        If cbPilotos.SelectedIndex >= 0 Then
                            WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(cbPilotos.SelectedItem.nombre, "VR_PILOTO")
                        End If

                        If Trim(txt_VR_Tiempo.Text) <> "" Then
                            WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_VR_Tiempo.Text, "VR_TIEMPO")
                        End If
                        ' Only model 1 carries the three title and text pairs; a blank box leaves
                        ' the template's own text in place.
                        Select Case iModelo
                            Case 1
                                If Trim(txt_OD_Titulo1.Text) <> "" Then
                                    WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Titulo1.Text, "OTRO_DATO_TITULO1")
                                End If
                                If Trim(txt_OD_Texto1.Text) <> "" Then
                                    WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Texto1.Text, "OTRO_DATO_TEXTO1")
                                End If

                                If Trim(txt_OD_Titulo2.Text) <> "" Then
                                    WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Titulo2.Text, "OTRO_DATO_TITULO2")
                                End If
                                If Trim(txt_OD_Texto2.Text) <> "" Then
                                    WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Texto2.Text, "OTRO_DATO_TEXTO2")
                                End If

                                If Trim(txt_OD_Titulo3.Text) <> "" Then
                                    WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Titulo3.Text, "OTRO_DATO_TITULO3")
                                End If
                                If Trim(txt_OD_Texto3.Text) <> "" Then
                                    WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(txt_OD_Texto3.Text, "OTRO_DATO_TEXTO3")
                                End If
                        End Select

                        ' Widens CLF_LIN1 to CLF_LIN12 to match the number of finished rounds; see
                        ' WelrodorLio_Cambia_Tamaño_Fondos_Motor.
                        WelrodorLio_Cambia_Tamaño_Fondos_Motor("CLF_LST_GP", "CLF_LIN", "CLF_LIN_FIJA", 1, 12)
                        PrivoTor_Quitar_Fondos("CLF_EQU_FONDO", dgvRES2.RowCount + 1, 11)

                    Case 3, 4
                        ' Models 3 and 4 use the first ten rows of results, constructors and
                        ' standings; model 5 leaves out the constructors.
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES1, "RES1_", 0, 9, True)
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES2, "CONST_", 0, 9, True)
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF1, "CLF_", 0, 9, True)
                    Case 5
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvRES1, "RES1_", 0, 9, True)
                        WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgvCLF1, "CLF_", 0, 9, True)
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Writes chosen grid columns into named text frames. When vertical, column c becomes a
    ''' line-per-row text in frame lstTextFrames(c), so that list needs at least as many names as
    ''' there are columns. When horizontal, every value of every row, each followed by two spaces,
    ''' is joined into frame lstTextFrames(0).
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Tabla(dgv As DataGridView, iRowInico As Short, iRowFinal As Short, bVertical As Boolean, lstColumnDataGrid As Object, lstTextFrames As Array)

        ' Clamps the end row to the last row, so 99 means "to the end". With no rows it becomes -1
        ' and both loops are skipped.
        If iRowFinal > dgv.RowCount - 1 Then iRowFinal = dgv.RowCount - 1
        Dim sDataGrid As String
        Select Case bVertical
            Case True
                For c As Short = 0 To UBound(lstColumnDataGrid)
                    sDataGrid = ""
                    For f As Short = iRowInico To iRowFinal
                        sDataGrid = sDataGrid & Trim(dgv.Item(lstColumnDataGrid(c), f).Value) & vbCr
                    Next
                    appRef.ActiveDocument.TextFrames(lstTextFrames(c)).Contents = sDataGrid
                Next

            Case False
                sDataGrid = ""
                ' Rows are not separated, so a row's last value and the next row's first value are
                ' divided only by the two-space gap.
                For f As Short = iRowInico To iRowFinal
                    For c As Short = 0 To UBound(lstColumnDataGrid)
                        sDataGrid = sDataGrid & Trim(dgv.Item(lstColumnDataGrid(c), f).Value) & "  "
                    Next
                Next
                appRef.ActiveDocument.TextFrames(lstTextFrames(0)).Contents = sDataGrid

        End Select

    End Sub

    ''' <summary>
    ''' For each column, joins rows iRowInico to iRowFinal with vbCr and writes the result to the
    ''' frame named by the upper-cased prefix plus the column name: "RES1_" with column "pos" gives
    ''' "RES1_POS".
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid(dgv As DataGridView, sPrefijo As String, iRowInico As Short, iRowFinal As Short, bVertical As Boolean)

        If iRowFinal > dgv.RowCount - 1 Then iRowFinal = dgv.RowCount - 1
        Dim sDataGrid As String
        Dim sTextFrame As String

        For x As Integer = 0 To dgv.ColumnCount - 1
            Try
                sDataGrid = ""
                For f As Integer = iRowInico To iRowFinal
                    ' Only the vertical case appends anything, so with bVertical False each
                    ' matching frame is set to an empty string.
                    Select Case bVertical
                        Case True
                            sDataGrid = sDataGrid & Trim(dgv(x, f).Value) & vbCr
                    End Select
                Next
                Try
                    ' Columns with no matching frame are skipped silently by the inner Catch.
                    sTextFrame = Trim(UCase(sPrefijo & dgv.Columns(x).Name))
                    appRef.ActiveDocument.TextFrames(sTextFrame).Contents = sDataGrid
                Catch ex As Exception

                End Try
            Catch ex As Exception
                MsgBox("WelrodorLio_Motor_Rellenar_Grafico_DataGrid, Error:" & ex.ToString)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Same filling as WelrodorLio_Motor_Rellenar_Grafico_DataGrid, but it finds each frame by
    ''' scanning all text frames and comparing names without regard to case, stopping at the first
    ''' match.
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid_old(dgv As DataGridView, sPrefijo As String, iRowInico As Short, iRowFinal As Short, bVertical As Boolean)

        If iRowFinal > dgv.RowCount - 1 Then iRowFinal = dgv.RowCount - 1
        Dim sDataGrid As String
        Dim i As Integer

        For x As Short = 0 To dgv.ColumnCount - 1
            For Each objSh In appRef.ActiveDocument.TextFrames
                Try
                    i = appRef.ActiveDocument.TextFrames.Count
                    If Trim(UCase(objSh.Name)) = Trim(UCase(sPrefijo & dgv.Columns(x).Name)) Then
                        sDataGrid = ""
                        For f As Short = iRowInico To iRowFinal
                            Select Case bVertical
                                Case True
                                    sDataGrid = sDataGrid & Trim(dgv(x, f).Value) & vbCr
                            End Select
                        Next

                        objSh.Contents = sDataGrid
                        Exit For
                    End If


                Catch ex As Exception
                    MsgBox("WelrodorLio_Motor_Rellenar_Grafico_DataGrid, Error:" & ex.ToString)
                End Try
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds one line per round from J1 to J{iTotalJornadas} and writes it to frame sBuscar. Every
    ''' one of those J columns must exist in dgv, since nothing here catches a missing one.
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Calendario(dgv As DataGridView, sBuscar As String)

        Dim sDataGrid As String = ""

        For x As Short = 1 To iTotalJornadas
            If sDataGrid <> "" Then
                sDataGrid = sDataGrid & vbCr
            End If
            ' A blank header is written as a single space so that each round still takes one line
            ' and stays aligned with the other lists.
            If Trim(dgv.Columns("J" & Trim(x)).HeaderText) = "" Then
                sDataGrid = sDataGrid & " "
            Else
                sDataGrid = sDataGrid & Trim(dgv.Columns("J" & Trim(x)).HeaderText)
            End If
        Next

        appRef.ActiveDocument.TextFrames(sBuscar).Contents = sDataGrid
    End Sub

    ''' <summary>
    ''' Sets frame sBuscar's contents; a frame the template lacks is ignored.
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Grafico_DataGrid_Textos(sCambio As String, sBuscar As String)
        Try
            appRef.ActiveDocument.TextFrames(sBuscar).Contents = sCambio
            Exit Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each background path from sFondoCambiar plus indiceInico up to sFondoCambiar plus
    ''' indiceFinal gets the fixed line's width plus one calendar row height (the leading of frame
    ''' sTextoAncho) per finished round. Any failure ends the resizing silently, which can leave
    ''' some paths resized and others not.
    ''' </summary>
    Sub WelrodorLio_Cambia_Tamaño_Fondos_Motor(sTextoAncho As String, sFondoCambiar As String, sLineaFija As String, indiceInico As Short, indiceFinal As Short)

        Dim iAnchoJornada As Decimal
        Dim iAnchoFijo As Decimal

        Try
            iAnchoJornada = appRef.ActiveDocument.TextFrames(sTextoAncho).TextRange.CharacterAttributes.Leading
            iAnchoFijo = appRef.ActiveDocument.PathItems(sLineaFija).Width


            For f As Short = indiceInico To indiceFinal
                ' For example, leading 12, a fixed width of 100 and 5 finished rounds give 100 +
                ' 12 * 5 = 160.
                appRef.ActiveDocument.PathItems(sFondoCambiar & Trim(f)).Width = iAnchoFijo + (iAnchoJornada * iTotalJornadasFin)
            Next

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns the row indexes, from nFilasAListar to the last row, whose country column is "ESP",
    ''' as a comma-separated string such as "12,15". When colStatus is given, a row also needs "ON
    ''' TRACK" in that column or "IN PIT" in the column named "status". No match returns "".
    ''' </summary>
    Function GetFilasPilotosEsp(dg1 As DataGridView, nbColPais As String, nFilasAListar As Short, colStatus As String) As String

        Dim lista As String = ""

        For i As Short = nFilasAListar To (dg1.Rows.Count - 1)
            If colStatus <> "" Then
                If Trim(dg1.Rows(i).Cells(nbColPais).Value) = "ESP" And (Trim(dg1.Rows(i).Cells(colStatus).Value) = "ON TRACK" Or Trim(dg1.Rows(i).Cells("status").Value) = "IN PIT") Then
                    If lista = "" Then
                        lista = Trim(i)
                    Else
                        lista = lista & "," & Trim(i)
                    End If
                End If
            Else

                If Trim(dg1.Rows(i).Cells(nbColPais).Value) = "ESP" Then
                    If lista = "" Then
                        lista = Trim(i)
                    Else
                        lista = lista & "," & Trim(i)
                    End If
                End If

            End If
        Next i
        GetFilasPilotosEsp = lista
    End Function

    ''' <summary>
    ''' Copies the Spanish riders found beyond the listed rows into the last listed slots, keeping
    ''' their order.
    ''' </summary>
    Sub MoverPilotosEspañolesAPosicionesAListar(dg1 As DataGridView, nbColPais As String, statusCol As String, nFilasAListar As Short)
        Dim arrSplit() As String
        Dim EspFilas As String

        Dim nFilasOcupar As Short

        EspFilas = GetFilasPilotosEsp(dg1, nbColPais, nFilasAListar, statusCol)

        If EspFilas = "" Then
            Exit Sub
        End If

        arrSplit = Split(EspFilas, ",")
        nFilasOcupar = UBound(arrSplit) + 1

        For t As Short = 0 To UBound(arrSplit)
            ' With nFilasAListar = 10 and "12,15", two slots are needed: row 12 is copied to row 8
            ' and row 15 to row 9, overwriting what those rows held.
            MoverFilaDG(dg1, arrSplit(t), (nFilasAListar - nFilasOcupar) + t)
        Next t

    End Sub

    ''' <summary>
    ''' Copies each cell value of row iOri over row iDest; row iOri itself is left as it was.
    ''' </summary>
    Sub MoverFilaDG(dg1 As DataGridView, iOri As Short, iDest As Short)
        For i As Short = 0 To dg1.Columns.Count - 1
            dg1(i, iDest).Value = dg1(i, iOri).Value
        Next
    End Sub

    ''' <summary>
    ''' Replaces every comma with a colon in column col, so "1,32,15.123" becomes "1:32:15.123".
    ''' Rows whose value is empty are also rewritten.
    ''' </summary>
    Sub ArreglarTiempos(dgvR As DataGridView, col As String)

        For x As Short = 0 To dgvR.Rows.Count - 1

            dgvR(col, x).Value = Replace(dgvR(col, x).Value, ",", ":")
        Next

    End Sub

    ''' <summary>
    ''' For sport 10 only, replaces the rider names in all six grids through Garbeto and then
    ''' reports the riders it could not match.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.Cursor = Cursors.WaitCursor
        If CodigoDeporte = 10 Then
            Try
                ' The same six grids are processed on each of the three passes, and the message is
                ' emptied at the start of each pass, so only the last completed pass is reported.
                ' An exception stops the remaining passes.
                For iModelo As Short = 1 To 3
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

    ''' <summary>
    ''' Each row needs the columns "didx" and "piloto". The piloto value is replaced by
    ''' Get_nbPiloto_From_Garbeto's result, and each name it returns in nbGarbeto is added to the
    ''' unmatched list.
    ''' </summary>
    Sub ActualizarNbPilotoFromGarbeto(dgv1 As DataGridView, idDeporte As Integer)


        Try
            Dim i As Short
            Dim idGarbeto As Integer
            Dim nbElvitra As String
            Dim nbGarbeto As String
            Dim sMenError As String = ""

            For i = 0 To dgv1.RowCount - 1
                nbGarbeto = ""
                ' Converting a blank or non-numeric didx throws, which ends this grid at that row
                ' with the earlier rows already updated and adds nothing to sPilotosNoCasados.
                idGarbeto = Trim(dgv1("didx", i).Value)
                nbElvitra = Trim(dgv1.Item("piloto", i).Value)
                ' The call fills nbGarbeto with the name of a rider that was not matched.
                dgv1.Item("piloto", i).Value = Get_nbPiloto_From_Garbeto(idDeporte, idGarbeto, nbElvitra, nbGarbeto)
                If nbGarbeto <> "" Then
                    sMenError = sMenError & nbGarbeto & vbCrLf
                End If

            Next

            ' Unmatched names from this grid are appended under their own heading, so several
            ' grids give several headed blocks.
            If sMenError <> "" Then
                sMenError = "Los siguientes pilotos no estan casados en la Base de datos Garbeto:" & vbCrLf & sMenError
                sPilotosNoCasados = sPilotosNoCasados & sMenError
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Like btn_Cargar_Click, but the competition codes come from GetCompeticionesDeporte for the
    ''' chosen sport and season, and the data comes from the Garbeto readers.
    ''' </summary>
    Private Sub Btn_Cargar_Garbeto_Click(sender As Object, e As EventArgs) Handles Btn_Cargar_Garbeto.Click
        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        CodigoDeporte = cbDep.SelectedItem.indice
        Me.Cursor = Cursors.WaitCursor


        Dim sCodComps As String = GetCompeticionesDeporte(cbDep.SelectedItem.indice, Trim(txt_idSeasonElvitra.Text))
        CodigoDeporte = cbDep.SelectedItem.indice

        WelrodorLio_Motor_Descargar_Datos_Garbeto(sCodComps)

        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Garbeto version of the season load. Sport 11 handles each code as F1, filling results,
    ''' constructors, standings and calendar headers. Other sports fill the first three codes by
    ''' position into grids 1, 2 and 3, and a fourth code or later changes no grid.
    ''' </summary>
    Sub WelrodorLio_Motor_Descargar_Datos_Garbeto(sCom As String)
        Dim lista_MR6 As New List(Of lista_datos_MR6)
        Dim arrSplit() As String
        arrSplit = Split(sCom, ",")

        dgvRES1.DataSource = Nothing
        dgvRES2.DataSource = Nothing
        dgvRES3.DataSource = Nothing

        dgvCLF1.DataSource = Nothing
        dgvCLF2.DataSource = Nothing
        dgvCLF3.DataSource = Nothing

        ' The calendar is read from the first code only; the rounds are then indexed by
        ' iTotalJornadasFin.
        lista_MR6 = Leer_Xml_MR6_Garbeto(arrSplit(0))

        ' iTotalJornadasFin is checked right after reading the calendar; zero finished rounds
        ' stops the load with all grids left empty.
        If iTotalJornadasFin = 0 Then
            MsgBox("NO HAY JORNADAS FINALIZADAS. NO SE SACAN DATOS", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Treats entry iTotalJornadasFin - 1 as the latest finished round: with 4 finished it
        ' reads lista_MR6(3). A count larger than the list throws.
        txt_GP_Actual.Text = lista_MR6(iTotalJornadasFin - 1).granpremio
        TextBox1.Text = lista_MR6(iTotalJornadasFin - 1).racetrack
        Me.Refresh()
        For x As Short = 0 To arrSplit.Length - 1
            ' The round number passed to the readers is iTotalJornadasFin, not a season, so
            ' results and standings are those after that round.
            If CodigoDeporte = 11 Then
                dgvRES1.DataSource = Leer_Xml_MR1_Garbeto(arrSplit(x), iTotalJornadasFin)
                WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES1)
                dgvRES2.DataSource = Leer_Xml_MR5_Garbeto(arrSplit(x))
                WelrodorLio_Sacar_Cabeceras_Datagrid_MR5(dgvRES2)
            Else
                Select Case x
                    Case 0
                        dgvRES1.DataSource = Leer_Xml_MR1_Garbeto(arrSplit(x), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES1)
                    Case 1
                        dgvRES2.DataSource = Leer_Xml_MR1_Garbeto(arrSplit(x), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES2)
                    Case 2
                        dgvRES3.DataSource = Leer_Xml_MR1_Garbeto(arrSplit(x), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(CodigoDeporte, dgvRES3)
                End Select
            End If
            Me.Refresh()


            ' As in the feed load, dgvCLF1 takes dgvCLF2's header height; the F1 calendar step
            ' then sets it to 100.
            dgvCLF1.ColumnHeadersHeight = dgvCLF2.ColumnHeadersHeight

            If CodigoDeporte = 11 Then
                If dgvCLF1.ColumnCount > 0 Then
                    dgvCLF1.Columns.Clear()
                End If

                Dim lista_MR4 As New List(Of lista_datos_MR4)
                lista_MR4 = Leer_Xml_MR4_Garbeto(arrSplit(x), iTotalJornadasFin)
                ' Standings and calendar are combined into dgvCLF1 as in the feed path, then the
                ' box and dgvCAL are widened to match it.
                dgvCLF1.DataSource = Descargar_Carreras_MR1_Garbeto(lstLog, arrSplit(x), lista_MR4, lista_MR6)
                WelrodorLio_Sacar_Cabeceras_Datagrid_MR4_F1(dgvCLF1)
                GroupBoxCLF1.Width = dgvCLF1.Width + 30
                dgvCAL.Width = dgvCLF1.Width

                'DESCARGAMOS CALENDARIOS      

                WelrodorLio_Motor_Rellenar_Calendario_Garbeto(dgvCAL, lista_MR6, dgvCLF1)
            Else
                Select Case x
                    Case 0
                        If dgvCLF1.ColumnCount > 0 Then
                            dgvCLF1.Columns.Clear()
                        End If
                        dgvCLF1.DataSource = Leer_Xml_MR4_Garbeto(arrSplit(x), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF1)
                    Case 1
                        dgvCLF2.DataSource = Leer_Xml_MR4_Garbeto(arrSplit(x), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF2)
                    Case 2
                        dgvCLF3.DataSource = Leer_Xml_MR4_Garbeto(arrSplit(x), iTotalJornadasFin)
                        WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(CodigoDeporte, dgvCLF3)
                End Select
            End If
            Me.Refresh()

        Next

    End Sub


    ''' <summary>
    ''' Same labelling as WelrodorLio_Motor_Rellenar_Calendario, except that fecha is compared with
    ''' sFechaGrafico as stored, without reformatting, so both must share the same year-first
    ''' layout.
    ''' </summary>
    Sub WelrodorLio_Motor_Rellenar_Calendario_Garbeto(dgv As DataGridView, lista_MR6 As List(Of lista_datos_MR6), dgvCLF As DataGridView)

        WelrodorLio_Sacar_Cabeceras_Datagrid_MR6_F1(dgv, dgvCLF)

        Dim lista_Ordenada = From listCAL In lista_MR6
                               Where listCAL.prueba = "RACE"
                               Select listCAL
                               Order By listCAL.gpno

        For Each oRow In lista_Ordenada
            If oRow.fecha <= sFechaGrafico Then
                Try
                    dgv.Columns("J" & Trim(oRow.gpno)).HeaderText = ""
                Catch ex As Exception

                End Try
            Else
                Try
                    ' Garbeto's dates are year-month-day ("20210502" gives "2 de mayo"), unlike the feed's day.month.year.
                    dgv.Columns("J" & Trim(oRow.gpno)).HeaderText = Trim(CShort(Mid(oRow.fecha, 7, 2))) & " de " & LCase(T_MESES(Mid(oRow.fecha, 5, 2)))
                Catch ex As Exception

                End Try
            End If
            Try
                dgvCLF.Columns("J" & Trim(oRow.gpno)).HeaderText = oRow.granpremio
            Catch ex As Exception

            End Try
        Next
        ' Tall header for the rotated GP names, as in the feed version.
        dgvCLF.ColumnHeadersHeight = 100
        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Opens sFicheroDes in a new application object and fills the header of block GRF_COM_ plus
    ''' idCompeUnico. For 7303 the paths are "GRF_COM_7303/CABECERA/CAB_GPNAME" and
    ''' "…/CAB_CIRCUITO". It then hands the grids to WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera.
    ''' </summary>
    Sub WelrodorLio_Motor_2024_Rellenar_Grafico(iModelo As Integer, dgvRes As DataGridView, dgvClf As DataGridView, dgvRes2 As DataGridView, idCompeUnico As Integer, iLimiteSupNegrita As Integer, iLimiteInfNegrita As Integer, sFont As String)

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        RellenarTextItem("GRF_COM_" & Trim(idCompeUnico) & "/CABECERA/CAB_GPNAME", "GP " & Trim(txt_GP_Actual.Text))
        ' TextBox1 is filled by WelrodorLio_Motor_Descargar_Datos_Garbeto with the latest finished
        ' round's racetrack, so the circuit line depends on a Garbeto load.
        RellenarTextItem("GRF_COM_" & Trim(idCompeUnico) & "/CABECERA/CAB_CIRCUITO", "Circuito " & Trim(TextBox1.Text))
        WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(iModelo, idCompeUnico, dgvRes, dgvClf, dgvRes2, iLimiteSupNegrita, iLimiteSupNegrita, sFont)
    End Sub

    ''' <summary>
    ''' Models 1 to 3 fill block 7300 from a single class's results and standings. Model 10 fills
    ''' blocks 7300 and 7301 from the first two classes, and model 100 fills 7300, 7301 and 7302
    ''' from all three. An unlisted model opens the document and fills nothing.
    ''' </summary>
    Sub WelrodorLio_Motor_2024_Rellenar_Grafico_Motos(iModelo As Integer, iLimiteSupNegrita As Integer, iLimiteInfNegrita As Integer, sFont As String)

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        Select Case iModelo
            Case 1
                ' Single-class models put the GP name and circuit in one header line and set the
                ' class title.
                RellenarTextItem("GRF_COM_7300/CABECERA/CAB_GPNAME", "GP " & Trim(txt_GP_Actual.Text) & ". " & Trim(TextBox1.Text))
                RellenarTextItem("GRF_COM_7300/CABECERA/GRF_TITULO", "Moto GP")
                WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(1, 7300, dgvRES1, dgvCLF1, Nothing, iLimiteSupNegrita, iLimiteSupNegrita, sFont)
            Case 2
                RellenarTextItem("GRF_COM_7300/CABECERA/CAB_GPNAME", "GP " & Trim(txt_GP_Actual.Text) & ". " & Trim(TextBox1.Text))
                RellenarTextItem("GRF_COM_7300/CABECERA/GRF_TITULO", "Moto2")
                WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(1, 7300, dgvRES2, dgvCLF2, Nothing, iLimiteSupNegrita, iLimiteSupNegrita, sFont)
            Case 3
                RellenarTextItem("GRF_COM_7300/CABECERA/CAB_GPNAME", "GP " & Trim(txt_GP_Actual.Text) & ". " & Trim(TextBox1.Text))
                RellenarTextItem("GRF_COM_7300/CABECERA/GRF_TITULO", "Moto3")
                WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(1, 7300, dgvRES3, dgvCLF3, Nothing, iLimiteSupNegrita, iLimiteSupNegrita, sFont)
            Case 10
                RellenarTextItem("GRF_COM_7300/CABECERA/CAB_GPNAME", "Gran Premio de " & Trim(txt_GP_Actual.Text))
                RellenarTextItem("GRF_COM_7300/CABECERA/CAB_CIRCUITO", "Circuito " & Trim(TextBox1.Text))
                PonerLayerActiva("GRF_COM_7300/CABECERA")
                ' activeLayer is read after PonerLayerActiva is called with the header layer.
                ' CAB_CIRCUITO is placed one unit right of CAB_GPNAME's right edge: a left of 20
                ' and a width of 150 give 171.
                activeLayer.PageItems.Item("CAB_CIRCUITO").left = activeLayer.PageItems.Item("CAB_GPNAME").left + activeLayer.PageItems.Item("CAB_GPNAME").Width + 1
                WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(1, 7300, dgvRES1, dgvCLF1, Nothing, iLimiteSupNegrita, iLimiteSupNegrita, sFont)
                WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(1, 7301, dgvRES2, dgvCLF2, Nothing, iLimiteSupNegrita, iLimiteSupNegrita, sFont)
            ' Same header as model 10, followed by a third block, 7302, for the third class.
            Case 100
                RellenarTextItem("GRF_COM_7300/CABECERA/CAB_GPNAME", "Gran Premio de " & Trim(txt_GP_Actual.Text))
                RellenarTextItem("GRF_COM_7300/CABECERA/CAB_CIRCUITO", "Circuito " & Trim(TextBox1.Text))
                PonerLayerActiva("GRF_COM_7300/CABECERA")
                activeLayer.PageItems.Item("CAB_CIRCUITO").left = activeLayer.PageItems.Item("CAB_GPNAME").left + activeLayer.PageItems.Item("CAB_GPNAME").Width + 1
                WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(1, 7300, dgvRES1, dgvCLF1, Nothing, iLimiteSupNegrita, iLimiteSupNegrita, sFont)
                WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(1, 7301, dgvRES2, dgvCLF2, Nothing, iLimiteSupNegrita, iLimiteSupNegrita, sFont)
                WelrodorLio_Rellenar_Grafico_Motor_Clf_Carrera(1, 7302, dgvRES3, dgvCLF3, Nothing, iLimiteSupNegrita, iLimiteSupNegrita, sFont)

        End Select
    End Sub


End Class
