' Main menu form that prepares the application's shared state and then lets the user pick a
' special competition. Load reads the MySQL connection settings, the machine and user names and
' today's date, then arms bActivateMain. The first Paint after that does the one-time startup: it
' sets the user level, attempts the ODBC connection, picks the server drive, shows an access
' dialog when needed and builds one button per active competition. Clicking a competition button
' loads that competition's row into variables this class does not declare, builds the temporary
' and language bases, and closes the form. The remaining buttons open definition dialogs or run
' bulk export, import and copy jobs after a Yes/No confirmation.
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Data.Odbc
Public Class FrmMain
    ''' <summary>
    ''' Starts with six slots; Crear_Botones_Menu re-sizes it to match the number of competitions
    ''' found.
    ''' </summary>
    Dim btnMenu(5) As Button
    Private Sub BtnDefinir_Click(sender As Object, e As EventArgs) Handles BtnDefinir.Click
        Dim formdefinir As FrmDefinir = New FrmDefinir
        formdefinir.ShowDialog()
    End Sub


    ''' <summary>
    ''' Paint fires often, so the startup block runs only once, when the flag set at the end of Load
    ''' is still on; it runs here rather than in Load so the form is already on screen under the
    ''' dialogs.
    ''' </summary>
    Private Sub FrmMain_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If bActivateMain = True Then
            ' Cleared before any dialog opens, so repaints while FrmModo or FrmAcceso is up do not
            ' re-enter the block.
            bActivateMain = False
            Command()
            ' Comprobar modo Administrador
            iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
            Nivel_Usuario = Get_Nivel_Usuario()
            ' After this If the level is either USUARIO_NIVEL_ADMIN or 1; non-admins then go
            ' through FrmAcceso before the level is tested for 99 below.
            If Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR Then
                FrmModo.ShowDialog()
                Nivel_Usuario = USUARIO_NIVEL_ADMIN
            Else
                Nivel_Usuario = 1
            End If

            ' Uses bX64 from Load, so Load must have run first; User_MySql is later shown in
            ' Label2.
            bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySql)

            ' Mode 1 uses the local C: drive; mode 2 looks the drive up, and an empty answer ends
            ' the whole application at once.
            Select Case iModoTrabajo
                Case 1
                    Unidad_Servidor = "C:"
                Case 2
                    ' unidad servidor
                    Unidad_Servidor = Sacar_Unidad_Servidor()
                    If Trim(Unidad_Servidor) = "" Then
                        End
                    End If
            End Select
            labelDisco.Text = Unidad_Servidor

            If Nivel_Usuario <> USUARIO_NIVEL_ADMIN Then
                FrmAcceso.ShowDialog()
            End If
            ' Only level 99 gets the language export button and the sports, events and categories
            ' definition buttons.
            Select Case Nivel_Usuario
                Case 99
                    BtnEspeciales.Visible = True
                    btnDep.Enabled = True
                    btnPru.Enabled = True
                    btnCat.Enabled = True
            End Select

            ' Runs after the connection attempt because the menu queries go through odbcMysql.
            CargarModalidades()
            Crear_Botones_Menu()
            Label2.Text = "Servidor MySQL: " + User_MySql

        End If
    End Sub

    ''' <summary>
    ''' Only prepares state; the database work waits for the first Paint, which this handler arms at
    ''' its end.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        bX64 = Environment.Is64BitProcess

        LeerConfiguracionGeneral("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Maquina = Leer_Nombre_Maquina
        Usuario_Win = Leer_Nombre_Usuario()
        usuario = ""
        Nid_Usuario = 0
        ' Builds today's local date as zero-padded yyyymmdd, four digits then two and two, so
        ' month 3 and day 5 add "0305".
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        Cargar_Array_Fases()
        ' Each comma-separated item of sLetras becomes one T_LETRAS entry.
        T_LETRAS = sLetras.Split(",")

        ' Default drive; the first Paint replaces it when the work mode is 2.
        Unidad_Servidor = "C:"

        bActivateMain = True
    End Sub

    ''' <summary>
    ''' Runs two queries with the same filter: a count to size the array and stop early when there
    ''' is nothing to show, then the list sorted by FechaInicio. A failed query shows the SQL and
    ''' the error and leaves without building anything.
    ''' </summary>
    Public Sub Crear_Botones_Menu()
        '''''''''''''''''''''''''''''''''''''''''''''''''
        'Contar numero de botones y establecer tamaños 
        Dim iTam1 As Short
        Dim iTop As Integer
        Dim sSql As String
        Dim iNumComp As Short
        Dim Mydata As DataTable
        Dim I As Integer

        sSql = "SELECT COUNT(idCompe) FROM Competiciones WHERE idDeporte = 999 AND idEstado = 0 AND Division IN (1, 9)"
        Mydata = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(Mydata)
            da.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString())
            Exit Sub
        End Try
        ' A COUNT query returns one row, so the Else only covers an empty result table.
        If Mydata.Rows.Count > 0 Then
            iNumComp = Mydata.Rows(0).Item(0)
        Else
            iNumComp = 0
        End If

        Mydata = Nothing

        ' With no active competitions no panel is added and the frame stays empty.
        If iNumComp = 0 Then
            MsgBox("No hay Competiciones Especiales Activas", MsgBoxStyle.Information, "Atención")
            Exit Sub
        End If
        sSql = "SELECT nbCompe, idCompe FROM Competiciones WHERE idDeporte = 999 AND idEstado = 0 AND Division  IN (1, 9)"
        sSql = sSql & " ORDER BY FechaInicio"

        ' Gives indices 0 to iNumComp; the loop fills one slot per row of the second query,
        ' starting at 0.
        ReDim btnMenu(iNumComp)
        iTam1 = 0
        ' Each button is 60 high with a 15 gap, so tops are 35, 110, 185 and so on. In the
        ' 484-high FrameCamp six buttons fit: the sixth ends at 470 and a seventh would start at
        ' 485. A GroupBox does not scroll, so the buttons go in a scrolling panel inside its frame,
        ' below its caption; the tops are measured from the panel, so they are moved up by its top.
        Dim pnlMenu As New Panel
        pnlMenu.Bounds = Me.FrameCamp.DisplayRectangle
        pnlMenu.AutoScroll = True
        Me.FrameCamp.Controls.Add(pnlMenu)
        ' If the panel's top is 20, the first button sits at 15 inside the panel, which is 35 in
        ' frame coordinates.
        iTop = 35 - pnlMenu.Top
        Mydata = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(Mydata)
            da.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString())
            Exit Sub
        End Try
        ' iTam1 advances in step with I, so button n comes from row n.
        For I = 0 To Mydata.Rows.Count - 1
            btnMenu(iTam1) = New Button
            btnMenu(iTam1).Text = Trim(Mydata.Rows(I)("nbCompe"))
            pnlMenu.Controls.Add(btnMenu(iTam1))
            AddHandler btnMenu(iTam1).Click, AddressOf btnMenuClick
            ' The trimmed idCompe string kept in Tag is what btnMenuClick reads back to find the
            ' competition.
            btnMenu(iTam1).Tag = Trim(Mydata.Rows(I)("idCompe"))
            btnMenu(iTam1).Left = 10
            btnMenu(iTam1).Top = iTop
            btnMenu(iTam1).AutoSize = False
            btnMenu(iTam1).Width = 365
            btnMenu(iTam1).Height = 60
            btnMenu(iTam1).UseVisualStyleBackColor = True
            btnMenu(iTam1).ForeColor = Color.Black
            btnMenu(iTam1).Font = New Font("Microsoft Sans Serif", 20.0F, FontStyle.Bold, GraphicsUnit.World)
            ' Width is fixed at 365 and AutoSize is off, so long names are cut with an ellipsis
            ' instead of widening the button.
            btnMenu(iTam1).AutoEllipsis = True
            ' Each step is 60 of height plus a 15 gap, so tops advance by 75.
            iTop = iTop + btnMenu(iTam1).Height + 15
            iTam1 = iTam1 + 1
        Next

        Mydata = Nothing
    End Sub

    ''' <summary>
    ''' Loads the clicked competition into shared variables and always closes the menu afterwards.
    ''' When InfoAdicional is present it may first show a dialog, and it derives the time offset,
    ''' medal table type, country and day count; otherwise those values are zeroed or left as they
    ''' were.
    ''' </summary>
    Private Sub btnMenuClick(sender As Object, e As EventArgs)

        Try
            iCodCampeonato = CStr(CType(sender, Button).Tag)

            ' When iCodCampeonato holds a number it is padded to five digits, so 123 becomes
            ' "00123".
            sCodCampeonato = String.Format("{0:00000}", iCodCampeonato)
            Dim sSql As String
            Dim Mydata As DataTable

            sSql = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(iCodCampeonato)
            Mydata = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sSql, odbcMysql)
                da.Fill(Mydata)
                da.Dispose()

            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString())
                Exit Sub
            End Try
            Dim sTmp As String
            Dim sCad() As String
            Dim dDateEnDesde As Date
            Dim dDateEnHasta As Date
            Dim sFechaHoyTmpEn As String

            ' With no matching row the shared values stay as before, but the bases are still built
            ' and the form still closes.
            If Mydata.Rows.Count > 0 Then
                If Not IsDBNull(Mydata.Rows(0).Item("InfoAdicional")) Then
                    ' Category 3 opens FrmPruebas; any other category is tested against the
                    ' competition dates instead.
                    If Mydata.Rows(0).Item("idCategoria") = 3 Then
                        Dim Pruebas As FrmPruebas = New FrmPruebas
                        Pruebas.ShowDialog()
                    Else
                        sFechaHoyTmpEn = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year)
                        sFechaHoyTmpEn = sFechaHoyTmpEn & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month)
                        sFechaHoyTmpEn = sFechaHoyTmpEn & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
                        ' Today's GMT date as yyyymmdd is compared as text with FechaInicio and
                        ' FechaFin; this works because all three have the same fixed width, so
                        ' text order matches date order.
                        If (sFechaHoyTmpEn < Mydata.Rows(0).Item("FechaInicio")) Or (sFechaHoyTmpEn > Mydata.Rows(0).Item("FechaFin")) Then
                            ' Formulario
                            Dim EntornoReal As FrmEntornoReal = New FrmEntornoReal
                            EntornoReal.ShowDialog()
                        End If
                    End If


                    sTmp = Trim(Mydata.Rows(0).Item("InfoAdicional"))
                    ' InfoAdicional is read as '#'-separated fields: with "a#b#c", b becomes
                    ' iDiferHor and c idTipoMedallero, and the first field is not used here. Fewer
                    ' than three fields raise an error, caught by the outer Try.
                    sCad = Split(sTmp, "#")
                    sCampeonato = Trim(Mydata.Rows(0).Item("nbCompe"))
                    '  fechaDesde:
                    sFechaDesde = Mid(Mydata.Rows(0).Item("FechaInicio"), 7, 2) & "-" & Mid(Mydata.Rows(0).Item("FechaInicio"), 5, 2) & "-" &
                                        Mid(Mydata.Rows(0).Item("FechaInicio"), 1, 4)
                    ' fechaHasta:
                    sFechaHasta = Mid(Mydata.Rows(0).Item("FechaFin"), 7, 2) & "-" & Mid(Mydata.Rows(0).Item("FechaFin"), 5, 2) & "-" &
                    Mid(Mydata.Rows(0).Item("FechaFin"), 1, 4)

                    ' Reads the dd-mm-yyyy text back by position, year at 7, month at 4, day at 1,
                    ' to get real dates for the day count.
                    dDateEnDesde = DateSerial(CInt(Mid(sFechaDesde, 7, 4)), CInt(Mid(sFechaDesde, 4, 2)), CInt(Mid(sFechaDesde, 1, 2))).Date
                    dDateEnHasta = DateSerial(CInt(Mid(sFechaHasta, 7, 4)), CInt(Mid(sFechaHasta, 4, 2)), CInt(Mid(sFechaHasta, 1, 2))).Date

                    iDiferHor = sCad(1)
                    idTipoMedallero = sCad(2)
                    idCompeUnico = Trim(Mydata.Rows(0).Item("idCompeUnico"))
                    PaisCompe = Trim(Mydata.Rows(0).Item("Pais"))

                    idPaisIsoCompe = GetPais("idPaisIso", PaisCompe)
                    Dim iDif As Long
                    Try
                        iDif = DateDiff(DateInterval.Day, dDateEnDesde, dDateEnHasta, FirstDayOfWeek.Sunday)
                        ' The count includes both ends: a start on day 1 and an end on day 3 give
                        ' a difference of 2 and three days. If DateDiff fails, 30 days is used.
                        iNroDias = iDif + 1
                    Catch ex As Exception
                        iNroDias = 30
                    End Try

                    ' The short name falls back to nbCompe when nbCompeOficial is NULL.
                    If Not IsDBNull(Mydata.Rows(0).Item("nbCompeOficial")) Then
                        sCampeonatoCorto = Trim(Mydata.Rows(0).Item("nbCompeOficial"))
                    Else
                        sCampeonatoCorto = Trim(Mydata.Rows(0).Item("nbCompe"))
                    End If

                Else
                    sCampeonato = Trim(Mydata.Rows(0).Item("nbCompe"))
                    '  fechaDesde:
                    sFechaDesde = Mid(Mydata.Rows(0).Item("FechaInicio"), 7, 2) & "-" & Mid(Mydata.Rows(0).Item("FechaInicio"), 5, 2) & "-" &
                    Mid(Mydata.Rows(0).Item("FechaInicio"), 1, 4)
                    ' fechaHasta:
                    sFechaHasta = Mid(Mydata.Rows(0).Item("FechaFin"), 7, 2) & "-" & Mid(Mydata.Rows(0).Item("FechaFin"), 5, 2) & "-" &
                     Mid(Mydata.Rows(0).Item("FechaFin"), 1, 4)
                    idCompeUnico = Trim(Mydata.Rows(0).Item("idCompeUnico"))
                    iDiferHor = 0
                    iNroDias = 0
                    If Not IsDBNull(Mydata.Rows(0).Item("nbCompeOficial")) Then
                        sCampeonatoCorto = Trim(Mydata.Rows(0).Item("nbCompeOficial"))
                    Else
                        sCampeonatoCorto = Trim(Mydata.Rows(0).Item("nbCompe"))
                    End If

                End If

                ' Set in both branches, so every competition found gets its season.
                idTemporada = Mydata.Rows(0).Item("Temporada")

            End If

            Mydata = Nothing

            ' Marks the agenda as not loaded for the newly chosen competition.
            AgendaCompletaCargada = False

            ' Both bases are built after the shared values are set, even when the row was missing.
            CrearBaseTemporal()

            CrearBaseIdiomas()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        ' Outside the Try, so the menu closes after an error as well.
        Me.Close()

    End Sub

    Private Sub btnDep_Click(sender As Object, e As EventArgs) Handles btnDep.Click
        ' Set before the dialog opens so FrmDeportes sees it was reached from the definition menu.
        iProcedencia_Menu = PROCEDENCIA_MENU_DEFINICION
        Dim formDeportes As FrmDeportes = New FrmDeportes
        formDeportes.ShowDialog()
    End Sub

    Private Sub btnPru_Click(sender As Object, e As EventArgs) Handles btnPru.Click
        Dim formPruebas As FrmDeportesPruebasStats = New FrmDeportesPruebasStats
        ' Set after the form is created but before ShowDialog, so it is in place when the form
        ' loads.
        iProcedencia_Menu = PROCEDENCIA_MENU_DEFINICION
        formPruebas.ShowDialog()
    End Sub

    Private Sub btnCat_Click(sender As Object, e As EventArgs) Handles btnCat.Click
        Dim formcategorias As FrmCategorias = New FrmCategorias
        formcategorias.ShowDialog()
    End Sub

    Private Sub btnRec_Click(sender As Object, e As EventArgs) Handles btnRec.Click
        Dim formRecords As FrmRecords = New FrmRecords
        formRecords.ShowDialog()
    End Sub

    Private Sub btnMedallero_Click(sender As Object, e As EventArgs) Handles btnMedallero.Click
        Dim Biografias As FrmBiografias = New FrmBiografias
        Biografias.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only visible at level 99. After a Yes it builds the language tables and fills them for
    ''' concepts 0 to 5, always passing False.
    ''' </summary>
    Private Sub BtnEspeciales_Click_1(sender As Object, e As EventArgs) Handles BtnEspeciales.Click
        Dim sResp As Integer
        sResp = MsgBox("Se van a exportar los textos (en Castellano) de Pruebas, fases, series, deportes, Paises, etc desde la base de datos a los ficheros de texto (xml). Directorio 'c:\drasara\config\fechaHoy'. Se van a sobreescribir los archivos ¿Estas seguro?", MsgBoxStyle.YesNo)
        If sResp = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            CrearBaseIdiomas()
            Dim iConceptos As Short
            For iConceptos = 0 To 5
                LLenarTablasIdiomas(iConceptos, False)
            Next
            Me.Cursor = Cursors.Default
            MsgBox("Proceso finalizado", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor

        Me.Cursor = Cursors.Default

        Dim sResp As Integer
        sResp = MsgBox("Se van a exportar las Pruebas/Fases/Series nuevas a los ficheros de idiomas, Se van a sobreescribir los archivos ¿Estas seguro?", MsgBoxStyle.YesNo)
        ' The three copies run in order: events first, then phases, then series.
        If sResp = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            CopiarPruebasNuevasArchivosidiomas()
            CopiarFasesNuevasArchivosidiomas()
            CopiarSeriesNuevasArchivosidiomas()
            Me.Cursor = Cursors.Default
            MsgBox("Proceso finalizado", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Writes the language files back into the Conceptos table after a Yes. Each kind of text is
    ''' saved for language codes 0, 3, 5 and 8 (sports skip 0), and every call gets its own second
    ''' argument, numbered 63 to 93 in sequence.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Dim sResp As Integer
        sResp = MsgBox("El contenido de los ficheros de Idiomas situados en 'c:\drasara\config' se van a guardar en la BD, tabla Conceptos. Se machacara el actual contenido. Es algo que deberia hacerse solo despues de finalizados los Juegos Olimpicos ¿Estas seguro seguro?", MsgBoxStyle.YesNo)
        If sResp = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' The language tables the files are read into, as BtnEspeciales makes them (this runs before a championship is picked).
            CrearBaseIdiomas()

            '   ' PRUEBAS
            GuardarNbPruebas(0, 63)
            GuardarNbPruebas(3, 64)
            GuardarNbPruebas(5, 65)
            GuardarNbPruebas(8, 66)

            '   ' FASES
            GuardarNbFasesStats(0, 67)
            GuardarNbFasesStats(3, 68)
            GuardarNbFasesStats(5, 69)
            GuardarNbFasesStats(8, 70)

            '   ' SERIES
            GuardarNbSeries(0, 71)
            GuardarNbSeries(3, 72)
            GuardarNbSeries(5, 73)
            GuardarNbSeries(8, 74)
            '   ' DEPORTES
            GuardarNbDeportes(3, 75)
            GuardarNbDeportes(5, 76)
            GuardarNbDeportes(8, 77)

            '   ' RESULTADOS
            GuardarNbResultados(0, 78)
            GuardarNbResultados(3, 79)
            GuardarNbResultados(5, 80)
            GuardarNbResultados(8, 81)

            '   ' FASES
            GuardarNbFases(0, 82)
            GuardarNbFases(3, 83)
            GuardarNbFases(5, 84)
            GuardarNbFases(8, 85)
            '   ' CLASIFICACIONES
            GuardarNbClf(0, 86)
            GuardarNbClf(3, 87)
            GuardarNbClf(5, 88)
            GuardarNbClf(8, 89)
            '   ' MODALIDADES
            GuardarNbModalidades(0, 90)
            GuardarNbModalidades(3, 91)
            GuardarNbModalidades(5, 92)
            GuardarNbModalidades(8, 93)

            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Copies one fixed origin competition onto one fixed destination competition after a Yes; the
    ''' destination's current data is replaced.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim iCompeOrigen As Integer
        Dim iCompeDestino As Integer
        iCompeOrigen = 11027
        iCompeDestino = 11021

        Dim sResp As Integer
        sResp = MsgBox("Vas a realizar una copia de los datos de la competición Origen sobre los datos de la competicion destino. Se perderan los datos actuales de la competicion destino.¿Quieres continuar?", MsgBoxStyle.YesNo)
        If sResp = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            CopiaCompeticionOlimpica(iCompeOrigen, iCompeDestino)
            Me.Cursor = Cursors.Default
            MsgBox("Fin de Proceso")
        End If

    End Sub
End Class
