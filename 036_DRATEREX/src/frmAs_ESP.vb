' Drives one standings graphic: downloads a standings file, loads it into dgvCLF, cross-checks it
' against other imported match data, then writes a tab-separated text file and can fill and save a
' graphic document from the grid. btnComenzar_Click loads and validates the data.
' btn_Generar_Click re-validates it, calls AS_Generar_txt and, if chkPDF is ticked,
' Comenzar_Grafico and the save calls, then opens frmFTP. The load and generate steps share
' module-level state: iProcedencia selects the division, sFicheroTXT, sHoraIni and sHoraFin carry
' file names and times, and T_GRA and T_GRA_TXT map grid columns to output fields. A text-file
' failure is passed back through bTxtFallido.
Imports System.Data.Odbc
Imports QUABEFEN
Imports System.Drawing.Image
Public Class frmAs_ESP

    ''' <summary>
    ''' Set by AS_Generar_txt when the equivalence query fails. btn_Generar_Click clears it before
    ''' the call and stops if it is set, so no graphic is made without its text file.
    ''' </summary>
    Private bTxtFallido As Boolean

    Private Sub frmAs_ESP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Opens the form at the menu form's position.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' Only the developer level shows Button1; for every other level it keeps its design-time
        ' visibility.
        Select Case Nivel_Usuario
            Case USUARIO_NIVEL_DESARROLLADOR
                Button1.Visible = True
        End Select

        ' Owner drawing lets lstLog_DrawItem colour each log line by its code.
        lstLog.DrawMode = DrawMode.OwnerDrawFixed

        Dim i As Integer
        ' The season is named by the year it starts in, and it starts in month 7. In months 1 to 6
        ' of year Y the field shows Y-1; from month 7 on it shows Y.
        i = My.Computer.Clock.LocalTime.Year
        If My.Computer.Clock.LocalTime.Month < 7 Then
            i = i - 1
        End If

        txt_idSeasonElvitra.Text = Trim(i)

        ' Any other iProcedencia leaves the competition box as designed.
        Select Case iProcedencia
            Case OPC_LIGA_DIVISION_1
                txt_idCompeElvitra.Text = "23"
            Case OPC_LIGA_DIVISION_2
                txt_idCompeElvitra.Text = "102"
        End Select


    End Sub

    Private Sub btnComenzar_Click(sender As Object, e As EventArgs) Handles btnComenzar.Click
        Dim continuar As Boolean = True
        Dim bHayErrores As Boolean
        Dim sFileXml As String
        Dim checkSeguir As String
        Dim sFtp As String = "F3"

        ' Clears the log, so each run shows only its own messages.
        lstLog.Items.Clear()

        ' An empty return means nothing was downloaded. The grid is still cleared below and left
        ' empty, which makes btn_Generar_Click refuse to run.
        sFileXml = OMO_Descargar_Fichero(lstLog, sFtp, txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, 0, 0, True)


        dgvCLF.DataSource = Nothing

        If Trim(sFileXml) <> "" Then
            Rellenar_lstLog(lstLog, "Leyendo xml ... " + sFileXml, 0, False, True)

            dgvCLF.DataSource = Leer_Xml_F3(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, sFileXml, 0, 56)
            ' Fills dgvCAB with headers for dgvCLF. dgvCLF_Scroll keeps the two grids aligned.
            Sacar_Cabeceras_Datagrid_F3(dgvCLF, dgvCAB)
            Rellenar_lstLog(lstLog, "Cargando datos en pantalla ... ", 0, False, True)
            Rellenar_lstLog(lstLog, "Comprobando datos ... ", 0, False, True)

            ' A non-empty result lists matches that have no imported detail data. The run stops
            ' before the data checks, because they compare against that data.
            checkSeguir = ComprobarSiTodosLosPartidosEstanEnPartidosFutbol(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text)

            If checkSeguir <> "" Then
                MsgBox("PARA LOS SIGUIENTES PARTIDOS NO SE HA DESCARGADO SU DATOS DEL F24: " + vbCrLf + checkSeguir + " Decargalos usando PROCESOS ELVITRA --> HERRAMIENTAS DATOS ELVITRA --> IMPORTAR PARTIDOS COMPLETOS (MODELO F24)", MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End If

            bHayErrores = Comprobar_Datos_Clasificacion()

            If bHayErrores = True Then
                If bHayErrores = continuar Then
                    Rellenar_lstLog(lstLog, "Datos comprobados con errores... ", 88, False, True)
                End If
            Else
                Rellenar_lstLog(lstLog, "Datos comprobados sin errores... ", 0, False, True)
            End If

            ' Maximizing the window shows more of the grid, so the cells coloured by the checks
            ' can be found.
            If bHayErrores = True Then
                Me.WindowState = FormWindowState.Maximized
            End If
        End If

    End Sub

   ''' <summary>
   ''' Checks every grid row against six rules and colours both cells of each failed pair. Each kind
   ''' of failure is logged once, however many rows fail. Returns True if any row failed any rule.
   ''' Example: GF_TOT 30 with GF_1P 12 and GF_2P 15 gives 30 against 27, so GF_1P and GF_2P turn
   ''' green-yellow and the green message is logged.
   ''' </summary>
   Public Function Comprobar_Datos_Clasificacion() As Boolean
        Dim errores As Boolean = False

        Dim bPJ As Boolean = False
        Dim bGF As Boolean = False
        Dim bGC As Boolean = False
        Dim bGF_1P As Boolean = False
        Dim bPF_PC_Lan As Boolean = False
        Dim bPF_PC As Boolean = False

        ' On an empty grid the loop does not run and the result is False.
        For j As Int16 = 0 To dgvCLF.RowCount - 1
            If dgvCLF("PJ", j).Value <> dgvCLF("PJ_F24", j).Value Then
                dgvCLF("PJ", j).Style.BackColor = Color.Orange
                dgvCLF("PJ_F24", j).Style.BackColor = Color.Orange
                bPJ = True
                errores = True
            End If
            If dgvCLF("GF", j).Value <> dgvCLF("GF_TOT", j).Value Then
                dgvCLF("GF", j).Style.BackColor = Color.Yellow
                dgvCLF("GF_TOT", j).Style.BackColor = Color.Yellow
                bGF = True
                errores = True
            End If
            If dgvCLF("GC", j).Value <> dgvCLF("GC_TOT", j).Value Then
                dgvCLF("GC", j).Style.BackColor = Color.Salmon
                dgvCLF("GC_TOT", j).Style.BackColor = Color.Salmon
                bGC = True
                errores = True
            End If
            If dgvCLF("GF_TOT", j).Value <> dgvCLF("GF_1P", j).Value + dgvCLF("GF_2P", j).Value Then
                dgvCLF("GF_1P", j).Style.BackColor = Color.GreenYellow
                dgvCLF("GF_2P", j).Style.BackColor = Color.GreenYellow
                bGF_1P = True
                errores = True
            End If
            ' Scored penalties (MAR) may not exceed penalties taken (LAN). Equal values pass.
            If dgvCLF("PF_LAN", j).Value < dgvCLF("PF_MAR", j).Value Then
                dgvCLF("PF_LAN", j).Style.BackColor = Color.PowderBlue
                dgvCLF("PF_MAR", j).Style.BackColor = Color.PowderBlue
                bPF_PC_Lan = True
                errores = True
            End If
            If dgvCLF("PC_LAN", j).Value < dgvCLF("PC_MAR", j).Value Then
                dgvCLF("PC_LAN", j).Style.BackColor = Color.Violet
                dgvCLF("PC_MAR", j).Style.BackColor = Color.Violet
                bPF_PC = True
                errores = True
            End If

        Next

        If bPJ = True Then
            ' Code 88 is the one that lstLog_DrawItem draws in bold red.
            Rellenar_lstLog(lstLog, "[color NARANJA] No coinciden los Partidos Jugados de la Clasificación con los de los Partidos en directo (F24) / Fichas de 2ª (F7) importados ... ", 88, False, True)
        End If
        If bGF = True Then
            Rellenar_lstLog(lstLog, "[color AMARILLO] No coinciden los GOLES MARCADOS de la Clasificación con los de los Partidos en directo (F24) / Fichas de 2ª (F7) importados ... ", 88, False, True)
        End If
        If bGC = True Then
            Rellenar_lstLog(lstLog, "[color SALMÓN] No coinciden los GOLES ENCAJADOS de la Clasificación con los de los Partidos en directo (F24) o Fichas de 2ª (F7) importados ... ", 88, False, True)
        End If
        If bGF_1P = True Then
            Rellenar_lstLog(lstLog, "[color VERDE] No coinciden los GOLES MARCADOS TOTALES con la suma de Goles PRIMERA Y SEGUNDA PARTE  ... ", 88, False, True)
        End If
        If bPF_PC_Lan = True Then
            Rellenar_lstLog(lstLog, "[color AZUL] Los PENALTIS MARCADOS son mayores que los PENALTIS LANZADOS  ... ", 88, False, True)
        End If
        If bPF_PC = True Then
            Rellenar_lstLog(lstLog, "[color VIOLETA] Los PENALTIS ENCAJADOS son mayores que los PENALTIS LANZADOS  ... ", 88, False, True)
        End If

        ' Clears the selection so the highlight does not hide the colours of the first cell.
        dgvCLF.ClearSelection()

        Comprobar_Datos_Clasificacion = errores

    End Function

    Private Sub dgvCLF_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCLF.CellContentClick

    End Sub

    ''' <summary>
    ''' dgvCAB is a separate header grid, so it must be given the same horizontal offset by hand to
    ''' stay above its columns.
    ''' </summary>
    Private Sub dgvCLF_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvCLF.Scroll
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then dgvCAB.HorizontalScrollingOffset = e.NewValue
    End Sub

    Private Sub btn_Generar_Click(sender As Object, e As EventArgs) Handles btn_Generar.Click
        Dim continuar As Boolean = True
        Dim iVersion As Int16
        Dim i As Int16
        Dim sFtpS As Object
        Dim bHayErrores As Boolean


        ' An empty grid means no standings were loaded by btnComenzar_Click.
        If dgvCLF.RowCount = 0 Then
            MsgBox("NO HAY NINGUNA CLASIFICACIÓN QUE GENERAR", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        ' Runs the checks again, because the grid may have been edited since it was loaded.
        bHayErrores = Comprobar_Datos_Clasificacion()

        If bHayErrores = True Then
            ' Yes goes on despite the errors. No maximizes the window so the coloured cells can be
            ' examined, then stops.
            SiNo = MsgBox("SE HAN DETECTADO ERRORES EN LOS DATOS" & vbCr & vbCr & "¿ DESEAS SACAR EL GRÁFICO CON ESTOS ERRORES ? ", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")

            Select Case SiNo
                Case MsgBoxResult.Yes

                Case MsgBoxResult.No
                    Me.WindowState = FormWindowState.Maximized
                    Exit Sub
            End Select
        End If

        Me.Cursor = Cursors.WaitCursor

        lstLog.Items.Add(New addLista("Generando ficheo txt  ... ", 0, 0))

        Select Case iProcedencia
            Case OPC_LIGA_DIVISION_1
                ' The name starts with the round number iJor from the first row, padded to two
                ' digits; for example iJor 7 gives "07_CLASIFICACION_EQUIPOS_PRIMERA.txt".
                sFicheroTXT = "C:" + DIR_AS_GRAFICOS + String.Format("{0:00}", dgvCLF("iJor", 0).Value) + "_CLASIFICACION_EQUIPOS_PRIMERA.txt"
            Case OPC_LIGA_DIVISION_2
                sFicheroTXT = "C:" + DIR_AS_GRAFICOS + String.Format("{0:00}", dgvCLF("iJor", 0).Value) + "_CLASIFICACION_EQUIPOS_SEGUNDA.txt"
        End Select

        bTxtFallido = False
        AS_Generar_txt(sFicheroTXT)
        If bTxtFallido Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        sFtpS = "FICHERO TXT GENERADO" + vbCr + vbCr + sFicheroTXT

        ' Without chkPDF only the text file is written, and the message names it.
        If chkPDF.Checked = continuar Then

            Arrancar_Illustrator()

            ' Both divisions use one version, so the loop runs once.
            Select Case iProcedencia
                Case OPC_LIGA_DIVISION_1
                    iVersion = 1
                Case OPC_LIGA_DIVISION_2
                    iVersion = 1
            End Select
            For i = 1 To iVersion
                lstLog.Items.Add(New addLista("Generando gráfico  ... ", 0, 0))
                Comenzar_Grafico(i)

                ' Saves three files: an AI document to sFicheroDes, an AI copy whose name carries
                ' the end time without colons (14:05:09 becomes 140509), and a PDF.
                WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
                WelrodorLio_Grabar_Grafico("AI", sFicheroAI + "_" + Replace(sHoraFin, ":", "") + ".ai")
                WelrodorLio_Grabar_Grafico("PDF", sFicheroFin + ".pdf")

                ' The document is closed and both references are dropped after each version, so
                ' the next run starts from a new instance.
                appRef.ActiveDocument.Close()

                documentRef = Nothing
                appRef = Nothing

                lstLog.Items.Add(New addLista("", 0, 0))
                lstLog.Items.Add(New addLista("GENERADO en  ... " + sFicheroAI + "_" + Replace(sHoraFin, ":", "") + ".ai", 0, 99))
                lstLog.Items.Add(New addLista("GENERADO en  ... " + sFicheroFin + ".pdf", 0, 99))
                lstLog.Items.Add(New addLista("GENERADO en  ... " + sFicheroFin + ".txt", 0, 99))
                lstLog.Items.Add(New addLista("", 0, 0))
                ' Scrolls the log so its newest lines are in view.
                lstLog.TopIndex = lstLog.Items.Count - 1
                Me.Refresh()

            Next
            sFtpS = "GRÁFICO GENERADO" + vbCr + vbCr + sFicheroFin + ".pdf"


        End If

        Me.Cursor = Cursors.Default

        MsgBox(sFtpS, MsgBoxStyle.Information, "")

        ' frmFTP opens after every generation, whether or not a graphic was made.
        Dim formFtp As New frmFTP
        formFtp.ShowDialog()

    End Sub

    ''' <summary>
    ''' Stamps the start and end times as HH:mm:ss around filling the graphic. If the file
    ''' preparation fails it exits early, and sHoraFin keeps its previous value, which the caller
    ''' still uses in a file name.
    ''' </summary>
    Sub Comenzar_Grafico(ByVal iVersion As Int16)

        sHoraIni = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + ":"
        sHoraIni = sHoraIni + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + ":"
        sHoraIni = sHoraIni + String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        If AS_Preparar_Ficheros_Clasificacion(True, iVersion) = False Then
            Exit Sub
        End If

        AS_Grafico_Clasificaciones()

        sHoraFin = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + ":"
        sHoraFin = sHoraFin + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + ":"
        sHoraFin = sHoraFin + String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

    End Sub

    ''' <summary>
    ''' Builds one entry per grid column, named after the column, whose text is that column's values
    ''' in row order, each ending in vbCr. Three rows of 1, 2 and 3 give "1\r2\r3\r". Each entry is
    ''' written into the first text frame whose name matches, ignoring case and spaces. T_GRA_TXT is
    ''' then shrunk to the names that matched.
    ''' </summary>
    Public Sub AS_Grafico_Clasificaciones()

        ' ReDim to ColumnCount makes one more slot than there are columns. The extra slot stays
        ' blank and is skipped by the blank-name test below.
        ReDim T_GRA(dgvCLF.ColumnCount)
        ReDim T_GRA_TXT(dgvCLF.ColumnCount)

        For i As Integer = 0 To dgvCLF.ColumnCount - 1
            T_GRA(i).sBuscar = dgvCLF.Columns.Item(i).Name
            T_GRA(i).sCambio = ""
            For j As Int16 = 0 To dgvCLF.RowCount - 1
                T_GRA(i).sCambio = T_GRA(i).sCambio + Trim(dgvCLF.Item(i, j).Value) + vbCr
            Next
        Next

        Dim n As Int16 = -1

        For i As Int16 = 0 To UBound(T_GRA)
            If Trim(T_GRA(i).sBuscar) <> "" Then
                For Each textFrame In appRef.ActiveDocument.TextFrames

                    If Trim(UCase(textFrame.Name)) = Trim(UCase(T_GRA(i).sBuscar)) Then
                        textFrame.Contents = T_GRA(i).sCambio
                        n += 1
                        T_GRA_TXT(n).sBuscar = T_GRA(i).sBuscar
                        Exit For
                    End If


                Next
            End If
        Next

        ' If nothing matched, n is still -1 and this leaves an empty array.
        ReDim Preserve T_GRA_TXT(n)

    End Sub

    ''' <summary>
    ''' Reads from Graficos_Equivalencias which grid columns go into the text file and in what order
    ''' (idColumnDataGrid). It then writes one line per grid row: each of those column values,
    ''' trimmed and followed by a tab. Each nbColumnGrafico must be the name of a dgvCLF column,
    ''' because it is used to index the grid.
    ''' </summary>
    Sub AS_Generar_txt(ByVal sFichero As String)
        Dim n As Int16

        Dim sColumn As String

        ReDim T_GRA_TXT(dgvCLF.ColumnCount)

        n = -1

        Dim sSql As String
        sSql = "SELECT * FROM Graficos_Equivalencias"
        sSql = sSql + " WHERE idGrafico = " + Trim(2)
        sSql = sSql + "   AND idPlantilla = " + Trim(iProcedencia)
        ' The grid name is wrapped in double quotes as a string literal. The graphic id 2 matches
        ' the one that Button2_Click uses to save and search equivalences.
        sSql = sSql + "   AND nbDataGrid = " + Chr(34) + Trim(dgvCLF.Name) + Chr(34)
        sSql = sSql + "   AND idEstado = 1"
        sSql = sSql + " ORDER BY idColumnDataGrid"

        Dim datosOdbc As New DataTable
        Dim x As Integer

        Try
            Dim sqlOdbc As OdbcDataAdapter
            sqlOdbc = New OdbcDataAdapter(sSql, odbcMysql)
            sqlOdbc.Fill(datosOdbc)
            sqlOdbc.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " + sSql + ". Err: " + ex.ToString)
            ' Tells btn_Generar_Click to stop. The text file is not opened on this path.
            bTxtFallido = True
            Exit Sub
        End Try

        For x = 0 To datosOdbc.Rows.Count - 1
            n = n + 1
            T_GRA_TXT(n).sBuscar = datosOdbc.Rows(x)("nbColumnGrafico")
        Next

        datosOdbc = Nothing

        ReDim Preserve T_GRA_TXT(n)

        ' File number 10 is held only between this FileOpen and FileClose. Output mode overwrites
        ' an existing file.
        FileOpen(10, sFichero, OpenMode.Output)

        For j As Int16 = 0 To dgvCLF.RowCount - 1
            sColumn = ""
            For i As Int16 = 0 To UBound(T_GRA_TXT)

                If Trim(T_GRA_TXT(i).sBuscar) <> "" Then
                    sColumn = sColumn + Trim(dgvCLF.Item(T_GRA_TXT(i).sBuscar, j).Value) + Chr(9)
                End If

            Next

            PrintLine(10, sColumn)

        Next

        FileClose(10)

    End Sub

    Sub Inicializar_T_GRA()

        ReDim T_GRA(50)
        For i As Integer = 0 To 50
            T_GRA(i).sCambio = ""
            T_GRA(i).sBuscar = ""
        Next

    End Sub

    ''' <summary>
    ''' Log items are read late-bound. Code 99 draws bold blue, code 88 bold red, and any other code
    ''' plain black.
    ''' </summary>
    Private Sub lstLog_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstLog.DrawItem

        ' Index is -1 when the list has no item to draw.
        If e.Index < 0 Then
            Exit Sub
        End If

        Select Case lstLog.Items.Item(e.Index).indice2
            Case 99
                Using f As New Font(e.Font, FontStyle.Bold), b As New SolidBrush(Color.Blue)
                    e.Graphics.DrawString(lstLog.Items.Item(e.Index).ToString,
                                          f, b,
                                          e.Bounds)
                End Using

            Case 88
                Using f As New Font(e.Font, FontStyle.Bold), b As New SolidBrush(Color.Red)
                    e.Graphics.DrawString(lstLog.Items.Item(e.Index).ToString,
                                          f, b,
                                          e.Bounds)
                End Using
            Case Else

                Using b As New SolidBrush(Color.Black)
                    e.Graphics.DrawString(lstLog.Items.Item(e.Index).ToString,
                                          e.Font, b,
                                          e.Bounds)
                End Using

        End Select


    End Sub

    ''' <summary>
    ''' Lists finished matches from the downloaded fixtures file that have no row in PartidosFutbol,
    ''' then reports how many are missing out of how many are finished.
    ''' </summary>
    Private Sub btnPartidos_Click(sender As Object, e As EventArgs) Handles btnPartidos.Click

        Dim sql As String
        Dim listaF1 As New List(Of lista_datos_F1)

        Dim dtPtd As DataTable

        Me.Cursor = Cursors.WaitCursor

        lstLog.Items.Clear()

        Dim sFileXml As String

        sFileXml = OMO_Descargar_Fichero(lstLog, "F1", txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, 0, 0, True)

        Dim listaF As List(Of lista_datos_F1) = Leer_Xml_F1(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, sFileXml, 1)

        Dim n As Int16 = 0
        Dim p As Int16 = 0

        ' Only matches whose ESTADO is "FullTime" are counted, so games still to be played are
        ' never reported as missing.
        Dim results = From reslist In listaF
                      Where reslist.ESTADO = "FullTime"
                      Select reslist

        For Each lista As Object In results
            p += 1

            sql = "SELECT * FROM PartidosFutbol"
            ' ODBC binds "?" markers by position, so the three parameters must be added in this
            ' order; their names are ignored.
            sql = sql + " WHERE idCompeElvitra = ?"
            sql = sql + "   AND idSeasonElvitra = ?"
            sql = sql + "   AND idCalElvitra = ?"

            dtPtd = New DataTable

            Try
                Dim sqlOdbc As OdbcDataAdapter
                sqlOdbc = New OdbcDataAdapter(sql, odbcMysql)
                sqlOdbc.SelectCommand.Parameters.AddWithValue("@idCompeElvitra", Trim(txt_idCompeElvitra.Text))
                sqlOdbc.SelectCommand.Parameters.AddWithValue("@idSeasonElvitra", Trim(txt_idSeasonElvitra.Text))
                sqlOdbc.SelectCommand.Parameters.AddWithValue("@idCalElvitra", Trim(lista.idPartido))
                sqlOdbc.Fill(dtPtd)
                sqlOdbc.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " + sql + ". Err: " + ex.ToString)
                Me.Cursor = Cursors.Default
                ' The first query error ends the whole check, and no totals are shown.
                Exit Sub
            End Try

            If dtPtd.Rows.Count = 0 Then
                n += 1
                Rellenar_lstLog(lstLog, "Falta Partido " + lista.EQUL + " - " + lista.EQUV, 0, False, True)
            End If

            dtPtd = Nothing

        Next

        Me.Cursor = Cursors.Default

        MsgBox("PROCESO TERMINADO. FALTAN " + Trim(n) + " de " + Trim(p))

    End Sub

    ''' <summary>
    ''' Reachable only by developers, as set up in the load handler. It sets a fixed text-file name
    ''' and opens frmFTP without generating anything.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Select Case iProcedencia
            Case OPC_LIGA_DIVISION_1
                sFicheroTXT = "C:" + DIR_AS_GRAFICOS + "32_CLASIFICACION_EQUIPOS_PRIMERA.txt"
            Case OPC_LIGA_DIVISION_2
                sFicheroTXT = "C:" + DIR_AS_GRAFICOS + "34_CLASIFICACION_EQUIPOS_SEGUNDA.txt"
        End Select
        Dim formFtp As New frmFTP
        formFtp.ShowDialog()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Saves and then reloads the column equivalences for graphic 2 and this division. These
        ' are the rows that AS_Generar_txt reads.
        Grabar_Tabla_Graficos_Equivalencias(2, iProcedencia, dgvCLF, "", False)
        Buscar_Tabla_Graficos_Equivalencias(2, iProcedencia, dgvCLF)
        MsgBox("Busqueda realizada")
    End Sub
End Class
