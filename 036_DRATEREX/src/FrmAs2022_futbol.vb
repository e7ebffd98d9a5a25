' Loads a football season's data into this form's grids and text boxes, and then fills an
' Illustrator template from them. The Cargar button runs everything in order: the downloaded F3
' file, a check that all matches are present, the standings XML, the calendar, the current and
' next pools, the cross-results grid, the scorers ranking, the text about card suspensions, and
' the goal extremes per round. Each step can stop the load early, and the generate button is only
' enabled once the whole chain has finished. Generating the graphic reads the form controls back
' rather than the source data, so manual edits to the pool names and the card text reach the
' drawing. Two length checks warn about text that may overflow the template: pool team names over
' Max_Len_Name and card text over MAX_LEN_TEXTO_TARJETAS.
Imports System.Data.Odbc
Public Class FrmAs2022_futbol
    ''' <summary>
    ''' Limit in characters for the suspension text; CheckLenTxtAmarillas compares the untrimmed
    ''' Text.Length, so 251 characters warn and 250 do not.
    ''' </summary>
    Public Const MAX_LEN_TEXTO_TARJETAS As Integer = 250
    ''' <summary>
    ''' Trimmed length above which a pool team name is painted red. With 12, an 11-character name
    ''' passes and a 13-character name is flagged.
    ''' </summary>
    Public Max_Len_Name As Integer = 12
    Private Sub FrmAs2022_futbol_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim iAno As Integer
        Dim NivelUsu As Short
        CenterToScreen()
        Me.Top = frmMenu.Top
        NivelUsu = Nivel_Usuario
        lstLog.DrawMode = DrawMode.OwnerDrawFixed
        ' The season starts in July, so January to June belong to the season that began the
        ' previous year: March 2023 gives 2022, September 2023 gives 2023.
        iAno = My.Computer.Clock.LocalTime.Year
        If My.Computer.Clock.LocalTime.Month < 7 Then
            iAno = iAno - 1
        End If
        txt_idSeasonElvitra.Text = Trim(iAno)
        ' Any other iProcedencia value leaves LabelCompe as it is.
        Select Case iProcedencia
            Case OPC_LIGA_DIVISION_1
                LabelCompe.Text = "23"
            Case OPC_LIGA_DIVISION_2
                LabelCompe.Text = "102"
        End Select
        ' The button stays disabled until btn_Cargar_Click reaches its end; every early exit there
        ' leaves it off, so a graphic is never built from a partial load.
        btn_Generar_Modelo1.Enabled = False

    End Sub

    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        ' -----------------------------------------------------
        ' True clasificacion
        ' -----------------------------------------------------
        Dim Sql As String = "F3"

        Dim strFicheroDescargado As String
        Dim FicheroSql As String
        Me.Cursor = Cursors.WaitCursor
        lstLog.Items.Clear()
        ' -----------------------------------------------------
        ' DESCARGO FICHERO CLASIFICACION NUEVO XML DESDE ELVITRA
        ' -----------------------------------------------------
        strFicheroDescargado = Modulos_Omo.OMO_Descargar_Fichero(lstLog, Sql, txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, 0, 0, True)
        dgvCLF.DataSource = Nothing
        ' An empty path means the download failed, so nothing further is read and the standings
        ' grid stays cleared.
        If Trim(strFicheroDescargado) = "" Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' Returns a text listing matches that lack their F24 data, or an empty string when all are
        ' present; any missing match stops the load.
        FicheroSql = ComprobarSiTodosLosPartidosEstanEnPartidosFutbol(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text)
        If FicheroSql <> "" Then
            ' The cursor is reset before the modal message, since the sub exits right after it.
            Me.Cursor = Cursors.Default
            MsgBox("PARA LOS SIGUIENTES PARTIDOS NO SE HA DESCARGADO SU DATOS DEL F24: " & vbCrLf &
                       FicheroSql &
                       " Decargalos usando PROCESOS ELVITRA --> HERRAMIENTAS DATOS ELVITRA --> IMPORTAR PARTIDOS COMPLETOS (MODELO F24)",
                       MsgBoxStyle.Critical,
                       "Atención")
            Exit Sub
        End If
        ' ---------------------------------------------------------------------------
        ' OK LECTURA OK DE FICHEROS. MIRAMOS EL XML
        ' ---------------------------------------------------------------------------

        Rellenar_lstLog(lstLog, "Leyendo xml ... " & strFicheroDescargado, 0, False, True)
        dgvCLF.DataSource = Leer_Xml_F3(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, strFicheroDescargado, 0, 56)
        Sacar_Cabeceras_Datagrid_F3(dgvCLF, dgvCAB)
        ' -----------------------------------------------------
        ' Descargo Calendario y Resultados de Primera y Segunda Division
        ' -----------------------------------------------------
        AS_Descargar_Datos_Calendario(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, 1, dgvRES1, dgvPRO1, txt_Jor1, txt_ProxJor1, lstLog)
        Me.Refresh()

        ' -----------------------------------------------------
        ' Quiniela : Inicializo quiniela con jornada y competicion
        ' -----------------------------------------------------
        ' Descargo detalle de la quiniela de esa jornada y competicion  
        ' -----------------------------------------------------
        AS_Descargar_Datos_Quiniela(dgvQUI, txt_ComQui, txt_JorQui)
        If Trim(txt_JorQui.Text) = "" Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        WelrodorLio_Sacar_Cabeceras_Datagrid_QUI_AS(dgvQUI)

        Dim iJor As Integer
        ' The second pool grid shows the round after the one just loaded: round 14 here loads
        ' round 15 into DGVQUI_PRO.
        iJor = CInt(Trim(txt_JorQui.Text)) + 1
        As_Descargar_Datos_Quiniela_Detalle(DGVQUI_PRO, txt_ComQui.Text, iJor)
        WelrodorLio_Sacar_Cabeceras_Datagrid_QUI_AS(DGVQUI_PRO)

        ' -----------------------------------------------------
        ' Rellenar cuadros
        ' -----------------------------------------------------
        WelrodorLio_Rellenar_Cuadro(1)

        ' --------------------------------------------
        ' Rellenar estadisticas de GOLEADORES
        ' --------------------------------------------
        Me.Refresh()
        Dim List_Rank_F15 As New List(Of lista_datos_ranking_F15_AS)
        List_Rank_F15 = WelrodorLio_Descargar_Datos_Ranking_AS(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, lstLog)
        dgvEST_GOL_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista_AS(List_Rank_F15, 2, 1, 120)
        OrdenarRankingConCaracteresAS(dgvEST_GOL_JUG_ACU)

        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_GOL_JUG_ACU, 3, 20)
        '--------------------------------------------
        'SACAR TARJETAS DE LA JORNADA QUE NO JUGARAN
        '--------------------------------------------
        ObtenerTarjetasJornada(dgvRES1, txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, lstLog)
        ' Runs after the calendar and the scorer ranking are loaded because it reads dgvRES1 and
        ' dgvEST_GOL_JUG_ACU.
        ObtenerDatosF30(dgvRES1, dgvEST_GOL_JUG_ACU, txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, lstLog)
        TxtAmarillas.Text = GetTextoTarjetas()
        Me.Refresh()

        '---------------------------------------------
        'Sacar min y max goles y jornadas
        '----------------------------------------------
        Dim jornadamax As String
        Dim golesmax As String
        Dim jornadamin As String
        Dim golesmin As String
        Dim golesjornada As String
        ' Initialised to empty so the text boxes receive empty strings rather than Nothing if the
        ' call below leaves any of them unset.
        jornadamax = ""
        golesmax = ""
        jornadamin = ""
        golesmin = ""
        golesjornada = ""

        As_SacarGolesJornada_Max_Min(Trim(txt_idCompeElvitra.Text), txt_idSeasonElvitra.Text, Trim(txt_Jor1.Text),
                            golesjornada, jornadamax, golesmax, jornadamin, golesmin)
        TxtGolesJ.Text = golesjornada
        TxtMaxJ.Text = jornadamax
        TxtMinJ.Text = jornadamin
        txtMaxGoles.Text = golesmax
        TxtMinGoles.Text = golesmin
        TxtMaxJ.Text = jornadamax

        ' Both checks run here so their warnings and cell colours appear straight after loading;
        ' their results only matter later, at generation time.
        CheckLenTxtAmarillas()
        chkNBLenQuiniela()

        Me.Cursor = Cursors.Default
        btn_Generar_Modelo1.Enabled = True
        MsgBox("Fin")

    End Sub

    Public Sub AS_Descargar_Datos_Quiniela(dgv As DataGridView, txt_Com As TextBox, txtJor As TextBox)
        Dim sqlTmp As String
        Dim daTmp As OdbcDataAdapter

        ' An aggregate with no GROUP BY always returns one row, so no match gives a NULL Jornada
        ' rather than zero rows; the Else branch below handles that case.
        sqlTmp = "SELECT MAX(JornadaQuiniela) as Jornada, COM.idCompe as idCompe"
        sqlTmp = sqlTmp & " FROM Quiniela_Calendario QUI"
        sqlTmp = sqlTmp & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = QUI.idCompeQuiniela"
        sqlTmp = sqlTmp & " WHERE COM.idCompeUnico = 10001"
        sqlTmp = sqlTmp & "   AND COM.idEstado = 0"
        sqlTmp = sqlTmp & "   AND QUI.idEstado = 7"

        Dim dt As New DataTable
        Try
            daTmp = New OdbcDataAdapter(sqlTmp, odbcMysql)
            daTmp.Fill(dt)
            daTmp.Dispose()
        Catch ex As Exception
            ' On a query error the text boxes keep whatever they held; the caller then stops only
            ' if txt_JorQui is blank.
            MsgBox("sqltmp = " & sqlTmp & ". " & "Err: " & ex.ToString)
            Exit Sub
        End Try

        If dt.Rows.Count > 0 Then
            If IsDBNull(dt.Rows(0)("Jornada")) = False Then
                txtJor.Text = Trim(dt.Rows(0)("Jornada"))
                txt_Com.Text = Trim(dt.Rows(0)("idCompe"))
                As_Descargar_Datos_Quiniela_Detalle(dgv, dt.Rows(0)("idCompe"), dt.Rows(0)("Jornada"))
            Else
                ' When no pool round matches the filters, the fallback is round 1 of competition
                ' 10018.
                txtJor.Text = "1"
                txt_Com.Text = "10018"
                As_Descargar_Datos_Quiniela_Detalle(dgv, txt_Com.Text, CInt(txtJor.Text))

            End If

        End If
        dt = Nothing
    End Sub
    Public Sub As_Descargar_Datos_Quiniela_Detalle(dgv As DataGridView, iCom As Integer, iJor As Short)
        Dim sqlquiniela As String
        Dim datasetTmp As New DataSet
        sqlquiniela = "SELECT QUI.Orden as ORDEN"
        ' LOC1/VIS1 join the same rows as LOC/VIS so the names come out both as separate
        ' nbEqL/nbEqV columns and joined as PARTIDO. IFNULL turns a missing team into an empty
        ' string, so a pair with neither team gives "-".
        sqlquiniela = sqlquiniela & ", IFNULL(LOC1.nbEquipo, '') As nbEqL, IFNULL(VIS1.nbEquipo, '') As nbEqV"

        sqlquiniela = sqlquiniela & ", Signo, CONCAT(IFNULL(LOC.nbEquipo, ''), '-', IFNULL(VIS.nbEquipo,'')) as PARTIDO"

        sqlquiniela = sqlquiniela & " FROM Quiniela_Calendario QUI"
        sqlquiniela = sqlquiniela & " LEFT OUTER JOIN Quiniela_Equipos LOC ON LOC.idEquipo = QUI.idLoc"
        sqlquiniela = sqlquiniela & " LEFT OUTER JOIN Quiniela_Equipos VIS ON VIS.idEquipo = QUI.idVis"

        sqlquiniela = sqlquiniela & " LEFT OUTER JOIN Quiniela_Equipos LOC1 ON LOC1.idEquipo = QUI.idLoc"
        sqlquiniela = sqlquiniela & " LEFT OUTER JOIN Quiniela_Equipos VIS1 ON VIS1.idEquipo = QUI.idVis"

        ' The WHERE values are concatenated directly into the SQL; iCom and iJor are numeric
        ' parameters, so callers that pass strings have them converted first.
        sqlquiniela = sqlquiniela & " WHERE idCompeQuiniela = " & Trim(iCom)
        sqlquiniela = sqlquiniela & "   AND JornadaQuiniela = " & Trim(iJor)
        sqlquiniela = sqlquiniela & " ORDER BY QUI.Orden"

        ' Uses the shared odbcAdapter, not a local one; on failure only the message is shown and
        ' the grid keeps its previous DataSource.
        odbcAdapter = New OdbcDataAdapter(sqlquiniela, odbcMysql)
        Try
            odbcAdapter.Fill(datasetTmp)
            dgv.DataSource = datasetTmp.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Funcion para rellenar el cuadro de puntuaciones
    ''' </summary>
    ''' <param name="indF1"></param>
    Public Sub WelrodorLio_Rellenar_Cuadro(indF1 As Short)
        ' Builds a team-by-team grid: row k and column k+1 belong to the k-th distinct home team
        ' sorted by name; columns 0 and 1 hold the number and the name.
        Dim resultado As Object
        Dim iCol As Short
        Dim sCol As Short

        Dim i As Short
        Dim iLoc As Integer
        Dim iVis As Integer

        sCol = 0
        iCol = 0
        ' Teams come only from the home side of the list, and Distinct works on the name/id pair,
        ' so one id with two spellings becomes two rows. The query is deferred and runs again on
        ' each For Each, including the inner loop.
        Dim reslist2 = From reslist As lista_datos_F1 In lista_Xml_F1(indF1)
                       Select reslist.EQUL, reslist.idLoc
                       Order By EQUL
                       Distinct


        '--------------------------------------------

        Sacar_Cabeceras_Datagrid_CUADRO(dgvCUADRO)
        ' Sacar_Cabeceras_Datagrid_CUADRO must have created at least team count + 2 columns, or
        ' the header and cell indexing below throws.
        dgvCUADRO.Rows.Clear()
        For Each tm_Loc In reslist2
            sCol += 1
            dgvCUADRO.Columns(sCol + 1).HeaderText = "(" & String.Format("{0:00}", sCol) & ")"

            iLoc = tm_Loc.idLoc
            Dim EQUL As String = tm_Loc.EQUL

            dgvCUADRO.Rows.Add()


            dgvCUADRO(0, dgvCUADRO.RowCount - 1).Value = "(" & String.Format("{0:00}", sCol) & ") "
            dgvCUADRO(1, dgvCUADRO.RowCount - 1).Value = tm_Loc.EQUL
            iCol = 1
            ' Columns use the same ordered team list as rows, so cell (row i, column j+1) is team
            ' i at home against team j.
            For Each tm_vis In reslist2
                iVis = tm_vis.idLoc
                Dim EQUV As String = tm_vis.EQUL
                iCol += 1
                ' DATOS de LA PRIMERA COMPETICION (!= A 6 PORQUE LA SEGUNDA NO SE PUEDE USAR PARA CRUZAR DATOS)

                '-------------------------------------
                resultado = From reslist3 As lista_datos_F1 In lista_Xml_F1(1)
                            Where reslist3.idLoc = iLoc And reslist3.idVis = iVis
                            Select reslist3
                '-------------------------------------
                For Each wl4 In resultado
                    ' ENTRARÁ SI ENCUENTRA COINCIDENCIA
                    If Trim(wl4.RESL) = "-" And Trim(wl4.RESV) = "-" Then
                        ' "-" on both sides marks a match with no result yet, so its date is shown
                        ' instead; a played 2–1 shows "2-1".
                        dgvCUADRO(iCol, dgvCUADRO.RowCount - 1).Value = wl4.DIAMES
                        Dim sFecha As String = wl4.FECHA
                    Else
                        dgvCUADRO(iCol, dgvCUADRO.RowCount - 1).Value = Trim(wl4.RESL) & "-" & Trim(wl4.RESV)
                    End If
                Next

            Next
        Next
        For i = 0 To dgvCUADRO.RowCount - 1
            dgvCUADRO.Rows(i).Height = 15

            ' Row i's own team is in column i+2, so this greys the diagonal where a team would
            ' meet itself.
            dgvCUADRO.Item(i + 2, i).Style.BackColor = Color.Gray
        Next

        dgvCUADRO.ClearSelection()


    End Sub
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_QUI_AS(dgv As DataGridView)
        Dim i As Int16

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        ' Left editable so team names can be shortened by hand; the CellBeginEdit/CellEndEdit
        ' handlers recolour the edited cells.
        dgv.ReadOnly = False

        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 50
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next i

        ' Needs the Signo, PARTIDO, nbEqL and nbEqV columns from
        ' As_Descargar_Datos_Quiniela_Detalle; a grid without them throws here.
        dgv.Columns("Signo").HeaderText = "Signo"
        dgv.Columns("PARTIDO").Width = 150
        dgv.Columns("PARTIDO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgv.Columns("nbEqL").Width = 150
        dgv.Columns("nbEqV").Width = 150

        dgv.ClearSelection()

    End Sub


    Private Sub btn_Generar_Modelo1_Click(sender As Object, e As EventArgs) Handles btn_Generar_Modelo1.Click
        Dim ok As Boolean
        Dim iResp As Integer
        ' True means a name is too long. chkNBLenQuiniela has already shown its own warning, so
        ' this question only asks whether to go on anyway.
        ok = chkNBLenQuiniela()
        If ok = True Then
            iResp = MsgBox("En la quiniela actual o de la próxima jornada hay nombres demasiado largos. ¿Quieres continuar con la generación del gráfico?", MsgBoxStyle.YesNo, "Atencion")
            If iResp = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' The check box decides whether AS_Preparar_Ficheros also refreshes the template.
        AS_Futbol_Preparar_Grafico(1, "AS_Plantilla_Futbol_Grafico_1", "AS_Futbol_Grafico_1", ChkActPlantilla.Checked)

        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Futbol", MsgBoxStyle.Information, "")

    End Sub
    Public Sub AS_Futbol_Preparar_Grafico(iModelo As Short, sFicPlantilla As String, sFicFinal As String, bActPlantilla As Boolean)
        Arrancar_Illustrator()
        Dim sRet As Object
        ' En Funciones_MIRARIX
        sRet = AS_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)
        ' When preparing the files fails, the sub stops before the cursor changes and before any
        ' document is opened.
        If sRet = False Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        AS_Futbol_Rellenar_Grafico()
        ' Saves under the shared sFicheroDes, opened by AS_Futbol_Rellenar_Grafico, and then as
        ' sFicheroFin with .ai added, before the active document is closed and the COM references
        ' are dropped.
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default
    End Sub


    Public Sub AS_Futbol_Rellenar_Grafico()
        Dim sNomTxt As Array
        Dim sNomCamDat As Array
        Dim sJornada As String
        Dim sFecha As String

        sJornada = Trim(txt_ProxJor1.Text)
        ' Reads the first row of dgvPRO1, so the next-round grid must hold at least one row.
        sFecha = dgvPRO1.Item("DIAMES", 0).Value

        'Sacamos la aplicación de illustrator

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)

        'PRIMERA DIVISION -------> dgvCLF
        sNomCamDat = New String() {"EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC", "DIF", "PUNC", "PJC", "PGC", "PEC", "PPC", "GFC", "GCC", "PUNF", "PJF", "PGF", "PEF", "PPF", "GFF", "GCF", "GF_TOT", "GF_1P", "GF_2P", "GF_CAB", "GF_FAL", "GF_EST", "GC_TOT", "GC_1P", "GC_2P", "GC_CAB", "GC_FAL", "GC_EST", "PF_LAN", "PF_MAR", "PC_LAN", "PC_MAR", "TA_EQU", "TA_RIV", "TR_EQU", "TR_RIV"}
        ' Paired by position with sNomCamDat (same length): each grid column fills the Illustrator
        ' text item at the same index, e.g. "PUN" goes to "PTOS", "DIF" to "DF" and "EQU" to
        ' "CLF_EQUIPOS".
        sNomTxt = New String() {"CLF_EQUIPOS", "PTOS", "PJ", "PG", "PE", "PP", "GF", "GC", "DF", "PUNC", "PJC", "PGC", "PEC", "PPC", "GFC", "GCC", "PUNF", "PJF", "PGF", "PEF", "PPF", "GFF", "GCF", "GF_TOT", "GF_1P", "GF_2P", "GF_CAB", "GF_FAL", "GF_EST", "GC_TOT", "GC_1P", "GC_2P", "GC_CAB", "GC_FAL", "GC_EST", "PF_LAN", "PF_MAR", "PC_LAN", "PC_MAR", "TA_EQU", "TA_RIV", "TR_EQU", "TR_RIV"}

        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF, 0, 99, True, "", "", sNomCamDat, sNomTxt)

        'Rellenamos la siguiente jornada
        As_Rellenar_Siguiente_Jornada_Textos(dgvPRO1, sJornada, sFecha)
        ' RELLENAMOS LA QUINIELA
        AS_Rellenar_Quiniela(dgvQUI, DGVQUI_PRO)
        ' RELLENAMOS EL CUADRO
        AS_Rellenar_Cuadro(dgvCUADRO)

        ' Rellenamos los datos del grafico
        Dim sTexto1 = Trim(TxtGolesJ.Text)
        ' Values come from the text boxes, not from recalculation, so any manual edit made after
        ' loading is what the graphic shows.
        WelrodorLio_Rellenar_Grafico_Textos(sTexto1, "GOLES_JORNADA")
        Dim sTexto2 = Trim(txtMaxGoles.Text)
        WelrodorLio_Rellenar_Grafico_Textos(sTexto2, "MAX_GOLES")
        Dim sTexto3 = Trim(TxtMinGoles.Text)
        WelrodorLio_Rellenar_Grafico_Textos(sTexto3, "MIN_GOLES")
        Dim sTexto4 = Trim(TxtMaxJ.Text)
        WelrodorLio_Rellenar_Grafico_Textos(sTexto4, "MAX_JORNADA")
        Dim sTexto5 = Trim(TxtMinJ.Text)
        WelrodorLio_Rellenar_Grafico_Textos(sTexto5, "MIN_JORNADA")


        Dim sTexto6 = Trim(TxtAmarillas.Text)
        WelrodorLio_Rellenar_Grafico_Textos(sTexto6, "TEXTO_SE_PIERDEN")
        ' Bolding runs after the text is written because it searches the filled TEXTO_SE_PIERDEN
        ' item for the words "Amarilla" and "Roja".
        WelrodorLio_Palabras_en_Negrita("TEXTO_SE_PIERDEN", "Amarilla", "NewsGothicStd-Bold")
        WelrodorLio_Palabras_en_Negrita("TEXTO_SE_PIERDEN", "Roja", "NewsGothicStd-Bold")
        'Rellenamos los del ranking
        ' ---------------------------------------------------------------------------------------------------------------------------
        ' - RELLENAR GOLEADORES
        ' ---------------------------------------------------------------------------------------------------------------------------

        AS_RellenarGoleadores(dgvEST_GOL_JUG_ACU)

    End Sub
    Private Sub TxtAmarillas_LostFocus(sender As Object, e As EventArgs) Handles TxtAmarillas.LostFocus
        CheckLenTxtAmarillas()
    End Sub
    ''' <summary>
    ''' Returns True when the text is too long (the opposite of a pass flag), after first resetting
    ''' the box to white so an earlier warning clears once the text is shortened.
    ''' </summary>
    Public Function CheckLenTxtAmarillas() As Boolean
        Dim ilen As Integer
        Dim ok As Boolean
        TxtAmarillas.BackColor = Color.White
        ok = False
        ilen = TxtAmarillas.Text.Length
        ilen = Len(Trim(TxtAmarillas.Text))
        ' ilen is worked out above but not used here; the test uses the raw length, so trailing
        ' spaces count.
        If TxtAmarillas.Text.Length > MAX_LEN_TEXTO_TARJETAS Then
            ok = True
            TxtAmarillas.BackColor = Color.Yellow
            MsgBox("El texto  de ' Se pierden la próxima jornada es muy largo'. Es posible que desborde en el gráfico, intenta de acortarlo antes de crear el gráfico", MsgBoxStyle.Exclamation, "ATENCION")
        End If
        Return (ok)
    End Function
    ''' <summary>
    ''' Returns True if any pool team name in either grid is too long; it also shows the warning
    ''' once and paints those cells red.
    ''' </summary>
    Private Function chkNBLenQuiniela() As Boolean
        Dim ok As Boolean
        Dim bMirar As Boolean
        Dim i As Short
        bMirar = False
        ok = False

        ' The first passes clear earlier marks in both grids, so only names that are still too
        ' long stay red after the check.
        For i = 0 To dgvQUI.RowCount - 1
            dgvQUI("nbEqL", i).Style.BackColor = Color.White
            dgvQUI("nbEqV", i).Style.BackColor = Color.White
        Next
        For i = 0 To DGVQUI_PRO.RowCount - 1
            DGVQUI_PRO("nbEqL", i).Style.BackColor = Color.White
            DGVQUI_PRO("nbEqV", i).Style.BackColor = Color.White
        Next

        For i = 0 To dgvQUI.RowCount - 1
            ' Names are trimmed before measuring, so padding spaces never cause a warning; DBNull
            ' cells are skipped.
            If Not IsDBNull(dgvQUI("nbEqL", i).Value) AndAlso Len(Trim(dgvQUI("nbEqL", i).Value)) > Max_Len_Name Then
                bMirar = True
                dgvQUI("nbEqL", i).Style.BackColor = Color.Red
                ok = True
            End If
            If Not IsDBNull(dgvQUI("nbEqV", i).Value) AndAlso Len(Trim(dgvQUI("nbEqV", i).Value)) > Max_Len_Name Then
                bMirar = True
                dgvQUI("nbEqV", i).Style.BackColor = Color.Red
                ok = True
            End If
        Next

        For i = 0 To DGVQUI_PRO.RowCount - 1
            If Not IsDBNull(DGVQUI_PRO("nbEqL", i).Value) AndAlso Len(Trim(DGVQUI_PRO("nbEqL", i).Value)) > Max_Len_Name Then
                bMirar = True
                DGVQUI_PRO("nbEqL", i).Style.BackColor = Color.Red
                ok = True
            End If
            If Not IsDBNull(DGVQUI_PRO("nbEqV", i).Value) AndAlso Len(Trim(DGVQUI_PRO("nbEqV", i).Value)) > Max_Len_Name Then
                bMirar = True
                DGVQUI_PRO("nbEqV", i).Style.BackColor = Color.Red
                ok = True
            End If
        Next
        If bMirar = True Then
            MsgBox("En la quiniela de la  jornada o de la próxima jornada hay nombres de equipo demasiado largos (en Rojo). Modificalos antes de generar el gráfico.", MsgBoxStyle.Exclamation, "Atención")
        End If
        Return (ok)
    End Function

    Private Sub DGVQUI_PRO_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGVQUI_PRO.CellBeginEdit
        ' Clears the red mark while editing; CellEndEdit decides again once the value is
        ' committed.
        DGVQUI_PRO.CurrentCell.Style.BackColor = Color.White
    End Sub

    Private Sub DGVQUI_PRO_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGVQUI_PRO.CellEndEdit
        ' An empty cell, null or blank, stays white.
        If Not IsDBNull(DGVQUI_PRO.CurrentCell.Value) AndAlso Len(Trim(DGVQUI_PRO.CurrentCell.Value)) > Max_Len_Name Then
            DGVQUI_PRO.CurrentCell.Style.BackColor = Color.Red
        End If
    End Sub

    Private Sub dgvQUI_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvQUI.CellBeginEdit
        dgvQUI.CurrentCell.Style.BackColor = Color.White
    End Sub

    Private Sub dgvQUI_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvQUI.CellEndEdit
        ' Same rule as DGVQUI_PRO: a committed value longer than Max_Len_Name after trimming turns
        ' red.
        If Not IsDBNull(dgvQUI.CurrentCell.Value) AndAlso Len(Trim(dgvQUI.CurrentCell.Value)) > Max_Len_Name Then
            dgvQUI.CurrentCell.Style.BackColor = Color.Red
        End If

    End Sub
End Class
