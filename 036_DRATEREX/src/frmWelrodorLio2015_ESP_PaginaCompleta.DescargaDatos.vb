' Fills the competition page's grids and text boxes with standings, results, upcoming fixtures,
' pools and ranking statistics. WelrodorLio_Descargar_Datos drives the whole run: it loads the
' team alias array, downloads each league through one shared routine, fetches the next round for
' three competitions through the GARBETO module, then loads the two-group block, the pools grid, a
' check for matches missing detail, per-round figures and the ranking grids. idDeporteGarbeto is
' form-wide state set to 101 only around the Liga Fronteras call. Ranking grids take their rows
' from two sources: a query on PartidosFutbol for one round, and an accumulated list built once
' and filtered separately for each grid.
Imports System.Data.SqlClient
Imports System.Math
Partial Public Class frmWelrodorLio2015_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every download reads the season from txt_idSeasonElvitra. The figures and ranking steps near
    ''' the end read txt_Jor1.Text, and that box is first handed to the competition-23 download.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos()

        ' Clears the log so it holds only this run's messages, since lstLog is passed into each
        ' league download.
        lstLog.Items.Clear()

        ' Must run before any ranking fill, because WelrodorLio_Rellenar_Ranking_desde_Tabla resolves
        ' team names through Buscar_Array_Alias_EquipoElvitra.
        Inicializar_Array_Alias_EquipoElvitra()

        ' idDeporteGarbeto is shared state read by the downloads. It stays 1 except around the Liga
        ' Fronteras call.
        idDeporteGarbeto = 1

        ' The first number selects the competition. The third argument is 1 here, 2 for the other
        ' leagues and 3 for Liga Fronteras, and is passed through unchanged.
        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(23, txt_idSeasonElvitra.Text, 1, dgvRES1, dgvPRO1, dgvCLF1, dgvCLF1_CAB, txt_JorCLF1, txt_FasCLF1, txt_Jor1, txt_ProxJor1, lstLog, Nothing)
        ' Repaints the form after each league, so grids appear as they are filled rather than all
        ' at the end.
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(102, txt_idSeasonElvitra.Text, 2, dgvRES2, dgvPRO2, dgvCLF2, dgvCLF2_CAB, txt_JorCLF2, txt_FasCLF2, txt_Jor2, txt_ProxJor2, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(24, txt_idSeasonElvitra.Text, 2, dgvRes_FRA, dgvPRO_FRA, dgvCLF_FRA, dgvCLF_CAB_FRA, txt_JorCLF_FRA, txt_FasCLF_FRA, txt_Jor_FRA, txt_ProxJor_FRA, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(8, txt_idSeasonElvitra.Text, 2, dgvRes_ING, dgvPRO_ING, dgvCLF_ING, dgvCLF_CAB_ING, txt_JorCLF_ING, txt_FasCLF_ING, txt_Jor_ING, txt_ProxJor_ING, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(22, txt_idSeasonElvitra.Text, 2, dgvRes_ALE, dgvPRO_ALE, dgvCLF_ALE, dgvCLF_CAB_ALE, txt_JorCLF_ALE, txt_FasCLF_ALE, txt_Jor_ALE, txt_ProxJor_ALE, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(21, txt_idSeasonElvitra.Text, 2, dgvRes_ITA, dgvPRO_ITA, dgvCLF_ITA, dgvCLF_CAB_ITA, txt_JorCLF_ITA, txt_FasCLF_ITA, txt_Jor_ITA, txt_ProxJor_ITA, lstLog, Nothing)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(99, txt_idSeasonElvitra.Text, 2, dgvRes_POR, dgvPRO_POR, dgvCLF_POR, dgvCLF_CAB_POR, txt_JorCLF_POR, txt_FasCLF_POR, txt_Jor_POR, txt_ProxJor_POR, lstLog, Nothing)
        Me.Refresh()

        'Descargar proxima jornada de Challenge FIFA
        Dim iLiga As Int16
        Dim iJorActual As Int16
        Dim iFasActual As Int16
        Dim iCompeGarbeto As Int32

        ' GetIdCompeGarbeto turns a local code and the season into the GARBETO competition id.
        ' iFasActual starts at 0, is passed to both calls and is reused across all three blocks
        ' without being reset.
        iCompeGarbeto = GetIdCompeGarbeto(5, txt_idSeasonElvitra.Text)
        iJorActual = GARBETO_Calendario_GetUltimaFaseJornadaJugadas(iCompeGarbeto, iFasActual)
        ' Requests the round after the last one played. For example, if the last played round is
        ' 12, round 13 is downloaded.
        WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgvPRO_CHA, iCompeGarbeto, iJorActual + 1, iFasActual, "", txt_ProxJor_CHA, True)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvPRO_CHA, True, 18)

        'Descargar proxima jornada de Challenge LEU
        iCompeGarbeto = GetIdCompeGarbeto(6, txt_idSeasonElvitra.Text)
        iJorActual = GARBETO_Calendario_GetUltimaFaseJornadaJugadas(iCompeGarbeto, iFasActual)
        WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgvPRO_LEU, iCompeGarbeto, iJorActual + 1, iFasActual, "", txt_ProxJor_LEU, True)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvPRO_LEU, True, 18)

        'Descargar proxima jornada de Challenge LIA
        iCompeGarbeto = GetIdCompeGarbeto(1125, txt_idSeasonElvitra.Text)
        iJorActual = GARBETO_Calendario_GetUltimaFaseJornadaJugadas(iCompeGarbeto, iFasActual)
        WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgvPRO_CON, iCompeGarbeto, iJorActual + 1, iFasActual, "", txt_ProxJor_CON, True)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvPRO_CON, True, 18)

        ' The league downloads read idDeporteGarbeto, so it is switched here and set back to 1
        ' right after, leaving every later call on 1.
        idDeporteGarbeto = 101
        'Liga Fronteras Europeas
        WelrodorLio_Descargar_Datos_Clasificacion_Calendario(903, txt_idSeasonElvitra.Text, 3, dgvRes_LFE, dgvPRO_LFE, dgvCLF_LFE, dgvCLF_CAB_LFE, txt_JorCLF_LFE, txt_FasCLF_LFE, txt_Jor_LFE, txt_ProxJor_LFE, lstLog, Nothing)
        Me.Refresh()

        idDeporteGarbeto = 1

        Me.Refresh()

        WelrodorLio_Descargar_Datos_1RFEF()

        Me.Refresh()

        ' Runs only after every league grid and the two-group block have loaded.
        Reorganizar_Controles()

        Me.Refresh()

        WelrodorLio_Rellenar_Cuadro(1)

        Me.Refresh()

        WelrodorLio_Descargar_Datos_Quiniela(dgvQUI, txt_ComQui, txt_JorQui)
        WelrodorLio_Sacar_Cabeceras_Datagrid_QUI(dgvQUI)

        Me.Refresh()

        Dim sResultado As String
        ' An empty string means no match was reported. Otherwise the message box lists the matches
        ' and blocks until it is dismissed, after which the rest of the run continues.
        sResultado = ComprobarSiTodosLosPartidosEstanEnPartidosFutbol(23, txt_idSeasonElvitra.Text)
        If sResultado <> "" Then
            MsgBox("PARA LOS SIGUIENTES PARTIDOS, " & " NO SE HA DESCARGADO SU DATOS DEL ARCHIVO F24: " & Chr(13) & Chr(10) & sResultado & " Decargalos usando: PROCESOS ELVITRA --> HERRAMIENTAS DATOS ELVITRA --> IMPORTAR PARTIDOS COMPLETOS (MODELO F24)", MsgBoxStyle.Critical, "Atención")
        End If

        ' Per-round figures for competition 23, using the round text in txt_Jor1.
        dgvCIFRAS.DataSource = WelrodorLio_Sacar_Cifras_Jornada(23, txt_idSeasonElvitra.Text, txt_Jor1.Text)
        WelrodorLio_Sacar_Cabeceras_Datagrid_CIFRAS(dgvCIFRAS)
        Me.Refresh()

        Dim lista_datos_Ranking_F15 As List(Of lista_datos_ranking_F15) = New List(Of lista_datos_ranking_F15)
        ' The list is downloaded once and then filtered for each accumulated grid. Team grids pass
        ' 1 and 5, player grids pass 2 and 8, and the middle number varies by statistic.
        lista_datos_Ranking_F15 = WelrodorLio_Descargar_Datos_Ranking(23, txt_idSeasonElvitra.Text, lstLog)
        '   15A --> REMATES

        WelrodorLio_Rellenar_Ranking_desde_Tabla(dgvEST_REM_EQU_JOR, 23, txt_idSeasonElvitra.Text, txt_Jor1.Text, "RematesRealizados")
        ' Header arguments follow the grid kind: team grids use 1 and 15, the goals grid uses 3
        ' and 20, and the other player grids use 2 and 15.
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_REM_EQU_JOR, 1, 15)
        dgvEST_REM_EQU_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_Ranking_F15, 1, 2, 5)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_REM_EQU_ACU, 1, 15)

        '   15B --> FALTAS - ASISTENCIAS

        WelrodorLio_Rellenar_Ranking_desde_Tabla(dgvEST_FAL_EQU_JOR, 23, txt_idSeasonElvitra.Text, txt_Jor1.Text, "Asistencias")
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_FAL_EQU_JOR, 1, 15)
        dgvEST_FAL_EQU_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_Ranking_F15, 1, 3, 5)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_FAL_EQU_ACU, 1, 15)

        '   15B --> FALTAS - PARADAS

        WelrodorLio_Rellenar_Ranking_desde_Tabla(dgvEST_PAR_EQU_JOR, 23, txt_idSeasonElvitra.Text, txt_Jor1.Text, "Paradas")
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_PAR_EQU_JOR, 1, 15)
        dgvEST_PAR_EQU_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_Ranking_F15, 1, 4, 5)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_PAR_EQU_ACU, 1, 15)

        Me.Refresh()

        '   16  --> GOLEADOR

        dgvEST_GOL_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_Ranking_F15, 2, 1, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_GOL_JUG_ACU, 3, 20)
        Me.Refresh()

        '   17 --> n1 REMATE

        dgvEST_REM_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_Ranking_F15, 2, 2, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_REM_JUG_ACU, 2, 15)

        '   18 --> n1 FALTAS

        dgvEST_FAL_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_Ranking_F15, 2, 3, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_FAL_JUG_ACU, 2, 15)

        ' This replaces the DataSource set just above, so dgvEST_FAL_JUG_ACU ends up showing the
        ' list filtered with 2, 5 and 8.
        dgvEST_FAL_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_Ranking_F15, 2, 5, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_FAL_JUG_ACU, 2, 15)

        '   19 --> n1 PARADAS

        dgvEST_PAR_JUG_ACU.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(lista_datos_Ranking_F15, 2, 4, 8)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvEST_PAR_JUG_ACU, 2, 15)

        Me.Refresh()

        ' Last step of the run, for competition 23 and the season.
        WelrodorLio_Descargar_Partidos_Jornada(23, txt_idSeasonElvitra.Text)

    End Sub

    ''' <summary>
    ''' Shows up to six PartidosFutbol rows for one competition, season and round, ordered by the
    ''' given column from highest down. The team name is filled in after binding, from the alias
    ''' array.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Ranking_desde_Tabla(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iTem As Integer, ByVal iJor As Int16, ByVal sCampo As String)

        Dim ds12 As DataSet
        Dim s As Integer

        Dim sConsulta As String

        Dim iLiga As Int16

        ds12 = New DataSet

        ' sCampo is concatenated into the query as a column name, so only letters, digits and
        ' underscores are accepted. Anything else, or Nothing, leaves the grid untouched.
        If sCampo Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(sCampo, "^[A-Za-z0-9_]+$") Then
            Exit Sub
        End If

        ' Constant placeholder columns give the result the same column names as the fields set on
        ' lista_datos_ranking_F15 items, plus PEN and FAL, so both kinds of ranking grid share one
        ' column layout.
        sConsulta = "SELECT '' as EQU"
        sConsulta = sConsulta & ", " & sCampo & " as TOT"
        ' Mientras no rellenamos la asistencia dejaremos este campo así 
        ' y sustituiremos el campo pases-asistencia por faltas.
        sConsulta = sConsulta & ", 0  as idTipo"
        sConsulta = sConsulta & ", '' as nbTipo"
        sConsulta = sConsulta & ", 0  as idAccion"
        sConsulta = sConsulta & ", '' as nbAccion"
        sConsulta = sConsulta & ", '' as JUG"
        sConsulta = sConsulta & ", 0  as puesto"
        sConsulta = sConsulta & ", 0  as PEN"
        sConsulta = sConsulta & ", 0  as FAL"
        ' Kept so the EQU placeholder can be resolved to a team name after loading.
        sConsulta = sConsulta & ", idEquipoElvitra"
        sConsulta = sConsulta & " FROM PartidosFutbol PAR"
        ' The three filters are integers converted to text and concatenated into the query
        ' directly.
        sConsulta = sConsulta & " WHERE idCompeElvitra  = " & Trim(iCom)
        sConsulta = sConsulta & "   AND idSeasonElvitra = " & Trim(iTem)
        sConsulta = sConsulta & "   AND Jornada      = " & Trim(iJor)
        sConsulta = sConsulta & " ORDER BY " & sCampo & " DESC"
        ' LIMIT is MySQL syntax and caps the result at six rows. Ties in sCampo come back in
        ' whatever order the database returns.
        sConsulta = sConsulta & " LIMIT 6"

        ' odbcAdapter is a form-level field and is replaced on each call.
        odbcAdapter = New Odbc.OdbcDataAdapter(sConsulta, odbcMysql)

        Try
            odbcAdapter.Fill(ds12)

            dgv.DataSource = ds12.Tables(0).DefaultView

        Catch ex As Exception
            ' On failure the grid keeps its previous contents and the team-name loop is skipped.
            MessageBox.Show(ex.Message)
            Exit Sub

        End Try

        ' The grid's new-row line (the headers drop it afterwards) is left out, as in the 2024 page.
        dgv.AllowUserToAddRows = False
        For s = 0 To dgv.RowCount - 1

            ' Writing to a bound cell updates the EQU column of the underlying row, turning each
            ' row's team id into its alias.
            dgv.Item("EQU", s).Value = Buscar_Array_Alias_EquipoElvitra(dgv.Item("idEquipoElvitra", s).Value, "")

        Next

    End Sub

    ''' <summary>
    ''' Ranks the entries of lista_jugadores_F9 that have the given action by numero from highest
    ''' down, breaking ties by lower numeroMin first. It keeps the first iNro entries and numbers
    ''' puesto from 1. For example, with iNro 3 and five matching entries, three items come back
    ''' with puesto 1, 2 and 3. With iNro 0 the list comes back empty.
    ''' </summary>
    Public Function WelrodorLio_Rellenar_Ranking_Jornada(ByVal iProtagonista As Int16, ByVal iAccion As Int16 _
                                                  , ByVal sAccion As String _
                                                  , ByVal iNro As Int16) As List(Of lista_datos_ranking_F15)

        Dim equipo As List(Of lista_datos_ranking_F15) = New List(Of lista_datos_ranking_F15)

        Dim r1 As Int16
        Dim r As Int16

        r = 0

        '
        '   ordenar por minuto
        '   expulsar los jugadores que son del otro equipo
        '   quedarme los primeros tres
        '   poner los nombres bien

        Dim items = (From reslist In lista_jugadores_F9 Where reslist.idAccion = iAccion _
                                                   Select reslist Order By reslist.numero Descending, reslist.numeroMin Ascending)

        For Each c As lista_datos_F9_Stat In items

            r = r + 1
            ' r is incremented before the test, so the loop leaves once iNro items have been
            ' added.
            If r > iNro Then
                Exit For

            Else

                ' nbTipo is always "Jugador", while idTipo takes whatever iProtagonista was
                ' passed.
                equipo.Add(New lista_datos_ranking_F15 With {.idTipo = iProtagonista, .nbTipo = "Jugador", .idAccion = iAccion, .nbAccion = sAccion, .EQU = c.nbEquipo, .JUG = c.nbJugador, .puesto = r, .TOT = c.numero})

            End If

        Next

        Return equipo

    End Function

    ''' <summary>
    ''' Loads five groups. For each one the standings are loaded first, then the results. The
    ''' results call reads the competition and round text after the standings call has been given
    ''' those same boxes, so anything that call writes there is what the results use.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos_2B()


        Dim iNroSidra As Object

        ' The group ids are strings in an Object-typed array, so each index is resolved by late
        ' binding.
        iNroSidra = {"79", "80", "81", "82", "2171"}

        '
        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B1, txt_Com2b1, txt_JorCLF2b1, txt_Jor2B1, iNroSidra(0))
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B1, txt_Com2b1.Text, txt_JorCLF2b1.Text, txt_Jor2B1, iNroSidra(0), True, False)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B2, txt_Com2b2, txt_JorCLF2b2, txt_Jor2B2, iNroSidra(1))
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B2, txt_Com2b2.Text, txt_JorCLF2b2.Text, txt_Jor2B2, iNroSidra(1), True, False)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B3, txt_Com2b3, txt_JorCLF2b3, txt_Jor2B3, iNroSidra(2))
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B3, txt_Com2b3.Text, txt_JorCLF2b3.Text, txt_Jor2B3, iNroSidra(2), True, False)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B4, txt_Com2b4, txt_JorCLF2b4, txt_Jor2B4, iNroSidra(3))
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B4, txt_Com2b4.Text, txt_JorCLF2b4.Text, txt_Jor2B4, iNroSidra(3), True, False)
        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B5, txt_Com2b5, txt_JorCLF2b5, txt_Jor2B5, iNroSidra(4))
        WelrodorLio_Descargar_Datos_Resultados_2B(dgvRES2B5, txt_Com2b5.Text, txt_JorCLF2b5.Text, txt_Jor2B5, iNroSidra(4), True, False)

    End Sub

    ''' <summary>
    ''' Reuses the first two 2B grid sets for two groups. Results come from the GARBETO module with
    ''' phase 0.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos_1RFEF()


        Dim iNroSidra As Object

        ' Two group ids, loaded into the first two 2B grid sets.
        iNroSidra = {"2180", "2181"}

        '
        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B1, txt_Com2b1, txt_JorCLF2b1, txt_Jor2B1, iNroSidra(0))
        ' CInt throws if the box is empty or not numeric. With no Try here, that stops the rest of
        ' WelrodorLio_Descargar_Datos.
        Modulos_WelrodorLio_2015_GARBETO.WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES2B1, CInt(Trim(txt_Com2b1.Text)), CInt(Trim(txt_JorCLF2b1.Text)), 0, txt_Jor2B1, True)
        Me.Refresh()

        ' The second group mirrors the first, using the second id and grid set, CInt conversion of
        ' the same boxes and phase 0.
        WelrodorLio_Descargar_Datos_Clasificacion_2B(dgvCLF2B2, txt_Com2b2, txt_JorCLF2b2, txt_Jor2B2, iNroSidra(1))
        Modulos_WelrodorLio_2015_GARBETO.WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES2B2, CInt(Trim(txt_Com2b2.Text)), CInt(Trim(txt_JorCLF2b2.Text)), 0, txt_Jor2B2, True)
        Me.Refresh()

    End Sub


End Class
