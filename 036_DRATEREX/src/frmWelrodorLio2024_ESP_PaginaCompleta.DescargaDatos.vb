' Loads standings, results, fixtures, pools, matchday figures and statistic rankings from the ODBC
' connection odbcMysql into this form's grids and text boxes. On load the form derives a season
' from sFechaGrafico and disables the data groups. The Cargar button enables them and runs
' WelrodorLio_Descargar_Datos, which calls one loader per competition and then fills the figures
' and rankings. Several later steps read text boxes that earlier steps wrote, so the call order
' matters. The shared fields idDeporteGarbeto, iProcedencia, odbcAdapter, idFase2B and idTipoClf2B
' are reassigned along the way.
Imports System.Data.Odbc
Partial Public Class frmWelrodorLio2024_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    Private Sub frmWelrodorLio2024_ESP_PaginaCompleta_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0

        AutoScroll = True

        frmPagCom2024 = Me
        ' sFechaGrafico is read as text starting yyyyMM: characters 1–4 give the year and 5–6 the
        ' month, converted implicitly to Short, so a non-numeric value throws here. Example:
        ' "20240315" gives year 2024 and month 3.
        Dim year As Short = Mid(sFechaGrafico, 1, 4)
        Dim month As Short = Mid(sFechaGrafico, 5, 2)
        Dim iSeasoRestada As Integer = year

        ' Months 1 to 7 belong to the season that started the previous year, and month 8 onward to
        ' the current one. Example: "202407…" gives season 2023 and "202408…" gives 2024.
        If month < 8 Then '  Desde JULIO
            iSeasoRestada = iSeasoRestada - 1
        End If

        ' Every loader call converts this text box with CInt, so the season loaded is whatever the
        ' box holds when Cargar is pressed, not necessarily the derived value.
        txt_idSeasonElvitra.Text = Trim(iSeasoRestada)

        Select Case iProcedencia
            Case OPC_ELRANEX_COMPLETA_MODELO1

            Case OPC_ELRANEX_COMPLETA_MODELO2

        End Select

        GroupBoxCLF2.Visible = True
        GroupBoxCLF2B.Visible = True

        ' These groups stay disabled until btn_Cargar_Click has loaded data into them.
        GroupBoxGOL.Enabled = False
        GroupBoxCIFRAS.Enabled = False
        GroupBoxEST.Enabled = False
        GroupBoxQUI.Enabled = False

    End Sub

    ''' <summary>
    ''' Enables the data groups, marks the source as model 1 and runs the full download under a wait
    ''' cursor. The buttons that work on the loaded data are enabled only after the download has
    ''' returned.
    ''' </summary>
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        GroupBoxCLF1.Enabled = True
        GroupBoxCLF2.Visible = True
        GroupBoxCLF2B.Visible = True

        GroupBoxGOL.Enabled = True
        GroupBoxCIFRAS.Enabled = True
        GroupBoxEST.Enabled = True
        GroupBoxQUI.Enabled = True

        Me.Cursor = Cursors.WaitCursor

        iProcedencia = OPC_ELRANEX_COMPLETA_MODELO1

        WelrodorLio_Descargar_Datos()

        Me.Cursor = Cursors.Default

        MsgBox("DATOS CARGADOS", vbInformation, "")

        btn_CargarGarbeto.Enabled = True
        btn_Generar_Modelo1.Enabled = True

    End Sub
    ''' <summary>
    ''' Runs the competition loaders in sequence and then builds the pools, figures and rankings
    ''' from what they left in the form. Each Me.Refresh repaints between steps so the grids appear
    ''' as they fill.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos()
        lstLog.Items.Clear()

        ' The alias array must be filled before any loader that maps idEquipoElvitra to a display
        ' name.
        Inicializar_Array_Alias_EquipoElvitra()

        idDeporteGarbeto = 1 ' FUTBOL -> ClasifcicacionGarbeto. idDeporte = 1 --> futbol

        ' Only this first call passes DgvPRO1_2. The others pass Nothing for it, and competitions
        ' 102 to 21 use 2 as the third argument instead of 1. This call also fills txt_Jor1, which
        ' the figures and rankings below read.
        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(23, CInt(txt_idSeasonElvitra.Text), 1, dgvRES1, dgvPRO1, dgvCLF1, dgvCLF1_CAB, txt_JorCLF1, txt_FasCLF1, txt_Jor1, txt_ProxJor1, lstLog, DgvPRO1_2)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(102, CInt(txt_idSeasonElvitra.Text), 2, dgvRES2, dgvPRO2, dgvCLF2, dgvCLF2_CAB, txt_JorCLF2, txt_FasCLF2, txt_Jor2, txt_ProxJor2, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(24, CInt(txt_idSeasonElvitra.Text), 2, dgvRes_FRA, dgvPRO_FRA, dgvCLF_FRA, dgvCLF_CAB_FRA, txt_JorCLF_FRA, txt_FasCLF_FRA, txt_Jor_FRA, txt_ProxJor_FRA, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(8, CInt(txt_idSeasonElvitra.Text), 2, dgvRes_ING, dgvPRO_ING, dgvCLF_ING, dgvCLF_CAB_ING, txt_JorCLF_ING, txt_FasCLF_ING, txt_Jor_ING, txt_ProxJor_ING, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(22, CInt(txt_idSeasonElvitra.Text), 2, dgvRes_ALE, dgvPRO_ALE, dgvCLF_ALE, dgvCLF_CAB_ALE, txt_JorCLF_ALE, txt_FasCLF_ALE, txt_Jor_ALE, txt_ProxJor_ALE, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(21, CInt(txt_idSeasonElvitra.Text), 2, dgvRes_ITA, dgvPRO_ITA, dgvCLF_ITA, dgvCLF_CAB_ITA, txt_JorCLF_ITA, txt_FasCLF_ITA, txt_Jor_ITA, txt_ProxJor_ITA, lstLog, Nothing)
        Me.Refresh()

        ' idDeporteGarbeto is shared state read by the loader, so it must be set before each call
        ' that needs a different sport.
        idDeporteGarbeto = 101 ' BALONCESTO  -> ClasifcicacionGarbeto. idDeporte = 101 --> Baloncesto

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(903, CInt(txt_idSeasonElvitra.Text), 3, dgvRes_LFE, dgvPRO_LFE, dgvCLF_LFE, dgvCLF_CAB_LFE, txt_JorCLF_LFE, txt_FasCLF_LFE, txt_Jor_LFE, txt_ProxJor_LFE, lstLog, Nothing)
        Me.Refresh()

        ' Restored to football so the loaders that follow, starting with the 1RFEF one, read the
        ' football value again.
        idDeporteGarbeto = 1 ' FUTBOL -> ClasifcicacionGarbeto. idDeporte = 1 --> futbol

        Me.Refresh()

        ' Fills the same dgvCLF2B1/dgvCLF2B2 grids and text boxes that
        ' WelrodorLio_Descargar_Datos_2B uses.
        WelrodorLio_Descargar_Datos_1RFEF()
        Me.Refresh()

        Reorganizar_Controles()
        Me.Refresh()

        Me.Refresh()

        WelrodorLio_Descargar_Datos_Quiniela(dgvQUI, txt_ComQui, txt_JorQui)
        WelrodorLio_Sacar_Cabeceras_Datagrid_QUI(dgvQUI)
        Me.Refresh()


        Dim sPartidos As String
        ' An empty result means no match is reported missing, and no warning is shown.
        sPartidos = ComprobarSiTodosLosPartidosEstanEnPartidosFutbol(23, CInt(txt_idSeasonElvitra.Text))
        If sPartidos <> "" Then
            MsgBox("PARA LOS SIGUIENTES PARTIDOS,  NO SE HA DESCARGADO SU DATOS DEL ARCHIVO F24: " & vbNewLine &
                   sPartidos & " Decargalos usando: PROCESOS ELVITRA --> HERRAMIENTAS DATOS ELVITRA --> IMPORTAR PARTIDOS COMPLETOS (MODELO F24)", vbCritical, "Atención")
        End If

        ' Uses the matchday that the competition 23 loader wrote into txt_Jor1, so it must run
        ' after that call.
        dgvCIFRAS.DataSource = WelrodorLio_Sacar_Cifras_Jornada(23, CInt(txt_idSeasonElvitra.Text), txt_Jor1.Text)
        WelrodorLio_Sacar_Cabeceras_Datagrid_CIFRAS(dgvCIFRAS)
        Me.Refresh()

        ' AREA DE ESTADISTICAS
        Dim lista_datos_para_ranking As List(Of lista_datos_ranking_F15) = New List(Of lista_datos_ranking_F15)

        ' Loaded once and reused by every accumulated ranking below. Only the matchday rankings
        ' query the table directly.
        lista_datos_para_ranking = WelrodorLio_Descargar_Datos_Ranking(23, CInt(txt_idSeasonElvitra.Text), lstLog)

        ' Rellenar Rankings desde la lista de la liga con datos de estados del partido
        ' Parametros: lista de datos, Tipo de Ranking (1= EQUIPO ; 2 = JUGADOR), Item del ranking (en la lista)
        WelrodorLio_Rellenar_Ranking_desde_Tabla(dgvEST_REM_EQU_JOR, 23, CInt(txt_idSeasonElvitra.Text),
                                            txt_Jor1.Text, "RematesRealizados")

        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_REM_EQU_JOR, 1, 15)

        ' Arguments are the list, protagonist type (1 team, 2 player), item index and row count.
        ' Team rankings are capped at 5 rows and player rankings at 8.
        dgvEST_REM_EQU_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_para_ranking, 1, 2, 5)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_REM_EQU_ACU, 1, 15)

        WelrodorLio_Rellenar_Ranking_desde_Tabla(dgvEST_PAR_EQU_JOR, 23, CInt(txt_idSeasonElvitra.Text),
                                            txt_Jor1.Text, "Paradas")
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_PAR_EQU_JOR, 1, 15)
        Me.Refresh()

        dgvEST_GOL_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_para_ranking, 2, 1, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_GOL_JUG_ACU, 3, 20)
        Me.Refresh()

        dgvEST_REM_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_para_ranking, 2, 2, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_REM_JUG_ACU, 2, 15)

        dgvEST_ASI_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_para_ranking, 2, 3, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_ASI_JUG_ACU, 2, 15)

        dgvEST_ASI_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_para_ranking, 2, 3, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_ASI_JUG_ACU, 2, 15)

        dgvEST_FAL_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_para_ranking, 2, 5, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_FAL_JUG_ACU, 2, 15)

        dgvEST_PAR_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_para_ranking, 2, 4, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_PAR_JUG_ACU, 2, 15)

        Me.Refresh()

        ' Runs last, after all grids are filled, using the same competition 23 and season.
        WelrodorLio_Descargar_Partidos_Jornada(23, CInt(txt_idSeasonElvitra.Text))

    End Sub


    ''' <summary>
    ''' Returns the top six rows of PartidosFutbol for one competition, season (passed as iTem) and
    ''' matchday, ranked by the column named in sCampo. The constant columns give the grid the same
    ''' column set as the list-based rankings in lista_datos_ranking_F15.
    ''' </summary>
    Sub WelrodorLio_Rellenar_Ranking_desde_Tabla(ByVal dgv As DataGridView, iCom As Integer, iTem As Integer, iJor As Short, sCampo As String)
        Dim dsDatos As New DataSet
        Dim sSQLF9 As String
        ' sCampo is a column name, so it is quoted as an identifier rather than bound as a value.
        ' Any backquote inside it is doubled: "Paradas" becomes `Paradas`, and a`b becomes `a``b`.
        Dim sCampoSQL As String = "`" & Replace(sCampo, "`", "``") & "`"

        Dim iLoop1 As Short

        sSQLF9 = "SELECT '' as EQU"
        sSQLF9 = sSQLF9 & ", " & sCampoSQL & " as TOT"
        sSQLF9 = sSQLF9 & ", 0  as idTipo"
        sSQLF9 = sSQLF9 & ", '' as nbTipo"
        sSQLF9 = sSQLF9 & ", 0  as idAccion"
        sSQLF9 = sSQLF9 & ", '' as nbAccion"
        sSQLF9 = sSQLF9 & ", '' as JUG"
        sSQLF9 = sSQLF9 & ", 0  as puesto"
        sSQLF9 = sSQLF9 & ", 0  as PEN"
        sSQLF9 = sSQLF9 & ", 0  as FAL"
        sSQLF9 = sSQLF9 & ", idEquipoElvitra"
        sSQLF9 = sSQLF9 & " FROM PartidosFutbol PAR"
        sSQLF9 = sSQLF9 & " WHERE idCompeElvitra  = " & Trim(CStr(iCom))
        sSQLF9 = sSQLF9 & "   AND idSeasonElvitra = " & Trim(CStr(iTem))
        sSQLF9 = sSQLF9 & "   AND Jornada      = " & Trim(CStr(iJor))
        sSQLF9 = sSQLF9 & " ORDER BY " & sCampoSQL & " DESC"
        ' At most six rows come back. Rows tied on the value have no further ordering.
        sSQLF9 = sSQLF9 & " LIMIT 6"

        ' Reassigns the shared odbcAdapter field, replacing whatever adapter an earlier loader
        ' left there.
        odbcAdapter = New OdbcDataAdapter(sSQLF9, odbcMysql)

        Try
            odbcAdapter.Fill(dsDatos)
            dgv.DataSource = dsDatos.Tables(0).DefaultView

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' On a query error the grid keeps its previous DataSource and the team names are not
            ' filled.
            Exit Sub

        End Try

        ' EQU comes back empty from the query and is filled here from the alias array, which must
        ' already be loaded. The grid's new-row line (the headers drop it afterwards) is left out.
        dgv.AllowUserToAddRows = False
        ' With the new-row line turned off, RowCount counts only data rows, so every index maps to
        ' a real result row.
        For iLoop1 = 0 To dgv.RowCount - 1
            dgv.Item("EQU", iLoop1).Value = Buscar_Array_Alias_EquipoElvitra(dgv.Item("idEquipoElvitra", iLoop1).Value, "")
        Next

    End Sub

    ''' <summary>
    ''' Filters the global lista_jugadores_F9 by idAccion and orders it by numero descending, then
    ''' numeroMin ascending. It then copies the first iNro entries into ranking rows numbered from
    ''' 1. Example: with iNro = 3 and five matching players, puesto runs 1, 2, 3. With iNro of 0 or
    ''' less the list is empty.
    ''' </summary>
    Function WelrodorLio_Rellenar_Ranking_Jornada(iProtagonista As Int16, iAccion As Int16, sAccion As String, iNro As Int16) As List(Of lista_datos_ranking_F15)
        Dim newobjetos = (From reslist In Variables_Globales.lista_jugadores_F9
                     Where reslist.idAccion = iAccion
                     Select reslist
                     Order By reslist.numero Descending, reslist.numeroMin)
        Dim lista_total As List(Of lista_datos_ranking_F15) = New List(Of lista_datos_ranking_F15)
        Dim iLoop1 As Int16
        iLoop1 = 0
        For Each newobjeto In newobjetos
            iLoop1 = iLoop1 + 1
            ' The counter is raised before the test, so the loop exits on entry iNro + 1 without
            ' adding it.
            If iLoop1 > iNro Then
                Exit For
            End If

            lista_total.Add(New lista_datos_ranking_F15() With {
                                            .idTipo = iProtagonista,
                                            .nbTipo = "Jugador",
                                            .idAccion = iAccion,
                                            .nbAccion = sAccion,
                                            .EQU = newobjeto.nbEquipo,
                                            .JUG = newobjeto.nbJugador,
                                            .puesto = iLoop1,
                                            .TOT = newobjeto.numero})

        Next

        Return lista_total

    End Function
    ''' <summary>
    ''' Loads standings and then results for the first two ids in sComs. The results call reads
    ''' txt_Com2b1/txt_JorCLF2b1, which the standings call writes. If the standings find no data,
    ''' those boxes keep their earlier text, and CInt fails if that text is empty.
    ''' </summary>
    Sub WelrodorLio_Descargar_Datos_2B()
        Dim sComs() = New String() {"79", "80", "81", "82", "2171"}

        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B1, txt_Com2b1, txt_JorCLF2b1, txt_Jor2B1, CStr(sComs(0)))
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B1, CInt(txt_Com2b1.Text), txt_JorCLF2b1.Text, txt_Jor2B1, CStr(sComs(0)), True, False)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B2, txt_Com2b2, txt_JorCLF2b2, txt_Jor2B2, CStr(sComs(1)))
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B2, CInt(txt_Com2b2.Text), txt_JorCLF2b2.Text, txt_Jor2B2, CStr(sComs(1)), True, False)
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Same pattern as WelrodorLio_Descargar_Datos_2B for the two 1RFEF ids, but it uses the
    ''' GARBETO results loader with the trimmed competition and matchday values.
    ''' </summary>
    Sub WelrodorLio_Descargar_Datos_1RFEF()
        Dim sComs() = New String() {"2180", "2181"}

        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B1, txt_Com2b1, txt_JorCLF2b1, txt_Jor2B1, CStr(sComs(0)))

        WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES2B1, CInt(Trim(txt_Com2b1.Text)), CInt(Trim(txt_JorCLF2b1.Text)), 0, txt_Jor2B1, True)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B2, txt_Com2b2, txt_JorCLF2b2, txt_Jor2B2, CStr(sComs(1)))

        WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES2B2, CInt(Trim(txt_Com2b2.Text)), CInt(Trim(txt_JorCLF2b2.Text)), 0, txt_Jor2B2, True)
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Resolves a unique competition id to its current standings in two queries. The first finds
    ''' the lowest phase, the competition and its classification type among active competitions. The
    ''' second finds the highest matchday within that phase. The text boxes and grid are filled only
    ''' when a phase of 0 or more and a matchday above 0 were found.
    ''' </summary>
    Sub WelrodorLio_Descargar_Datos_Clasificacion_2B(dgv As DataGridView, txtCom As TextBox, txtJorCLF As TextBox, txtJor As TextBox, sComUnico As String)
        Dim sSQL As String
        Dim dsDatos As DataSet = New DataSet
        ' Reset on every call so a competition with no data leaves idFase2B at -1, and the grid
        ' step below is skipped.
        idTipoClf2B = 0
        idFase2B = -1

        Dim DtAUX As DataTable
        Dim iJ As Integer = -1
        Dim [iF] As Integer

        sSQL = "SELECT MIN(CodFase) as CodFase, MAX(Jornada) as Jornada, CLF.idCompe as idCompe, COM.idTipoClasificacion as idTipoClasificacion"
        sSQL = sSQL & " FROM Clasificacion CLF"
        sSQL = sSQL & " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CLF.idCompe"
        ' ODBC parameters are positional, so the ? takes the single added value whatever name it
        ' is given.
        sSQL = sSQL & " WHERE COM.idCompeUnico = ?"
        sSQL = sSQL & "   AND COM.idEstado = 0"

        DtAUX = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSQL, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompeUnico", sComUnico)
            da.Fill(DtAUX)
            da.Dispose()

        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Sub

        End Try

        ' An aggregate without GROUP BY returns one row even when nothing matches, with NULL in
        ' every column, so the NULL check is what detects "no data".
        If DtAUX.Rows.Count > 0 AndAlso Not IsDBNull(DtAUX.Rows(0).Item("CodFase")) Then
            idFase2B = DtAUX.Rows(0).Item("CodFase")
            idTipoClf2B = DtAUX.Rows(0).Item("idTipoClasificacion")
            [iF] = DtAUX.Rows(0).Item("idCompe")
        End If
        DtAUX = Nothing

        ' When nothing was found, [iF] is still 0 and idFase2B is -1. This query still runs,
        ' returns NULL, and iJ stays -1, so the guard below skips the grid.
        sSQL = "SELECT MAX(Jornada) as Jornada FROM Clasificacion WHERE idCompe = " & Trim(CStr([iF])) & " AND CodFase = " & Trim(CStr(idFase2B))
        DtAUX = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSQL, odbcMysql)
            da.Fill(DtAUX)
            da.Dispose()

        Catch ex As Exception
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Sub

        End Try

        If DtAUX.Rows.Count > 0 AndAlso Not IsDBNull(DtAUX.Rows(0).Item("Jornada")) Then
            iJ = DtAUX.Rows(0).Item("Jornada")
        End If
        DtAUX = Nothing

        If idFase2B > -1 And iJ > 0 Then
            txtJor.Text = Trim(CStr(iJ))
            txtCom.Text = Trim(CStr([iF]))
            txtJorCLF.Text = Trim(iJ)

            sSQL = "SELECT Puesto as PTO"
            ' An alias row matched with idTipoItem 2 and idAlias 1 takes priority, and the team
            ' name is used when no such alias exists.
            sSQL = sSQL & ", IFNULL(ALI.nbAlias,EQU.nbEquipo) as EQU"
            sSQL = sSQL & ", NPuntos            as PUN"
            sSQL = sSQL & ", NPartidosJugados   as PJ"
            sSQL = sSQL & ", NPartidosGanados   as PG"
            sSQL = sSQL & ", NPartidosEmpatados as PE"
            sSQL = sSQL & ", NPartidosPerdidos  as PP"
            sSQL = sSQL & ", NGolesAFavor       as GF"
            sSQL = sSQL & ", NGolesEnContra     as GC"

            sSQL = sSQL & ", NPuntosCasa            as PUNC"
            sSQL = sSQL & ", NPartidosJugadosCasa   as PJC"
            sSQL = sSQL & ", NPartidosGanadosCasa   as PGC"
            sSQL = sSQL & ", NPartidosEmpatadosCasa as PEC"
            sSQL = sSQL & ", NPartidosPerdidosCasa  as PPC"
            sSQL = sSQL & ", NGolesAFavorCasa       as GFC"
            sSQL = sSQL & ", NGolesEnContraCasa     as GCC"

            sSQL = sSQL & ", NPuntosFuera            as PUNF"
            sSQL = sSQL & ", NPartidosJugadosFuera   as PJF"
            sSQL = sSQL & ", NPartidosGanadosFuera   as PGF"
            sSQL = sSQL & ", NPartidosEmpatadosFuera as PEF"
            sSQL = sSQL & ", NPartidosPerdidosFuera  as PPF"
            sSQL = sSQL & ", NGolesAFavorFuera       as GFF"
            sSQL = sSQL & ", NGolesEnContraFuera     as GCF"

            sSQL = sSQL & ", CLF.idEquipo"
            sSQL = sSQL & ", Jornada"
            sSQL = sSQL & ", CLF.Grupo as GRUPO"

            ' Mejor o Peor Racha
            sSQL = sSQL & ", '' as PCOC"

            sSQL = sSQL & " FROM Clasificacion CLF"
            sSQL = sSQL & " LEFT OUTER JOIN Equipos EQU  ON EQU.idEquipo = CLF.idEquipo"
            sSQL = sSQL & " LEFT OUTER JOIN Alias     ALI  ON ALI.idItem = CLF.idEquipo"
            sSQL = sSQL & "                               AND ALI.idTipoItem = 2"
            sSQL = sSQL & "                               AND ALI.idAlias    = " & Trim(CStr(1))

            sSQL = sSQL & " WHERE idCompe = " & Trim(CStr([iF]))
            sSQL = sSQL & "   AND Jornada = " & Trim(CStr(iJ))
            sSQL = sSQL & "   AND CodFase = " & Trim(CStr(idFase2B))

            ' Sorting by group and then position keeps each group's table together and in standing
            ' order.
            sSQL = sSQL & " ORDER BY Grupo, Puesto"

            odbcAdapter = New OdbcDataAdapter(sSQL, odbcMysql)

            Try
                odbcAdapter.Fill(dsDatos)
                ' Runs on the table before binding, so whatever it changes is what the grid shows.
                ArreglarPuntos2B(dsDatos.Tables(0))
                dgv.DataSource = dsDatos.Tables(0).DefaultView

            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub

            End Try

            ' Headers are set after binding, using the matchday just written to txtJor.
            WelrodorLio_Sacar_Cabeceras_Datagrid_CLF2B(dgv, txtJor.Text, True)

        End If

    End Sub

End Class
