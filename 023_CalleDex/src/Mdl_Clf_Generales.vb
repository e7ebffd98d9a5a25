''' <summary>
''' Builds the general driver and team standings in the shared DsBaseDatos tables and re-ranks them
''' after a race. CargarClfGenerales fills ClasificacionGeneral and ClasificacionGeneralMarcas from
''' the latest stored round of ClasificacionPruebas. It then adds zero-point rows for Pilotos
''' entries that have no stored standing. CargarPuntosPuestos loads the position-to-points tables
''' for drivers and teams. CalcularClasificacionGeneral reads the current race from Clasificacion,
''' awards points through GetPuntosPuesto and re-ranks both tables, so the two loaders must run
''' before it. Query failures are logged through WriteLog and end the routine early, leaving the
''' tables as they stood at that moment.
''' </summary>
Module Mdl_Clf_Generales

    ''' <summary>
    ''' Rebuilds both standings tables from scratch on each call, in three steps: find the last
    ''' stored round, copy that round's driver rows and derive team rows from them, then append rows
    ''' for every registered driver and team that is still missing.
    ''' </summary>
    Public Sub CargarClfGenerales()
        Try
            Dim iJor As Integer
            Dim i As Integer
            Dim sqlTmp As String
            Dim dtaAdapter As Odbc.OdbcDataAdapter
            Dim Dta As DataTable

            '//Buscamos última jornada cargada
            sqlTmp = "SELECT MAX(Jornada) FROM ClasificacionPruebas wHERE idCompe = " & Trim(CodigoCompeticion)
            sqlTmp &= " AND idPruebaUnico = 101"

            Dta = New DataTable
            Try
                ' If this lookup fails, the routine exits before the tables are cleared, so the
                ' previous standings stay in place.
                dtaAdapter = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
                dtaAdapter.Fill(Dta)
                dtaAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            dtaAdapter = Nothing

            ' MAX over no matching rows still returns one row holding NULL, so both branches give
            ' iJor = 0, and the next query then asks for round 0.
            If Dta.Rows.Count > 0 Then
                If Not IsDBNull(Dta.Rows(0).Item(0)) Then
                    iJor = Dta.Rows(0).Item(0)
                Else
                    iJor = 0
                End If
            Else
                iJor = 0
            End If
            Dta = Nothing


            '//Borramos tablas
            Dim dtaGral As DataTable
            Dim dtaGralMark As DataTable
            dtaGral = DsBaseDatos.Tables("ClasificacionGeneral")
            ' Clearing both tables here means any rows added by an earlier call or by the race
            ' calculation are discarded before reloading.
            dtaGral.Rows.Clear()
            dtaGralMark = DsBaseDatos.Tables("ClasificacionGeneralMarcas")
            dtaGralMark.Rows.Clear()

            '//Clasificación general de pilotos en esta Jornada
            sqlTmp = "SELECT CLP.idJugador, CLP.idEquipo, CLP.Puesto, CLP.Puntos, JUG.nbJugador, EQU.nbEquipo " & _
                     " FROM ClasificacionPruebas CLP, Jugadores JUG, Equipos EQU"
            sqlTmp &= " WHERE CLP.idCompe = " & Trim(CodigoCompeticion)
            sqlTmp &= " AND CLP.idPruebaUnico = 101"
            sqlTmp &= " AND CLP.Jornada = " & Trim(iJor)
            sqlTmp &= " AND CLP.idJugador = JUG.idJugador"
            sqlTmp &= " AND CLP.idEquipo = EQU.idEquipo"
            sqlTmp &= " ORDER By CLP.Puesto"


            Dim dtaRow As DataRow
            Dim sSelect As String
            Dim dtaRowSelect() As DataRow
            Dim dtaRowSelectMarcas() As DataRow
            Dim iPil As Short
            Dim idxClfJug As Short
            Dim idxClfEqu As Short

            idxClfJug = 0
            idxClfEqu = 0

            '//Guardamos clf pilotos y marcas en dta
            Dta = New DataTable
            Try
                dtaAdapter = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
                dtaAdapter.Fill(Dta)
                dtaAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            dtaAdapter = Nothing

            ' Rows come ordered by Puesto, so the first row seen for each team belongs to its
            ' best-placed driver.
            For i = 0 To Dta.Rows.Count - 1

                ' idxClfJug ends up equal to the number of driver rows added, and the appended
                ' non-scoring drivers continue numbering from it.
                idxClfJug += 1

                dtaRow = dtaGral.NewRow
                InicializarRowDS(dtaRow)
                dtaRow.Item("idJugador") = Dta.Rows(i).Item("idJugador")
                dtaRow.Item("nbJugador") = Dta.Rows(i).Item("nbJugador")
                dtaRow.Item("Puesto") = Dta.Rows(i).Item("Puesto")
                ' PuntosTotal starts equal to the stored points and PuntosCarrera at 0, so before
                ' any race is calculated the totals match the stored standing.
                dtaRow.Item("Puntos") = CInt(Dta.Rows(i).Item("Puntos"))

                dtaRow.Item("PuntosCarrera") = "0"
                dtaRow.Item("PuntosTotal") = CInt(Dta.Rows(i).Item("Puntos"))
                dtaRow.Item("Var") = "0"
                dtaRow.Item("PuestoNuevo") = 0

                dtaGral.Rows.Add(dtaRow)
                dtaRow = Nothing

                ' A team row is created only for the first driver seen from that team. The team
                ' therefore takes that driver's Puesto and Puntos rather than a sum; for example,
                ' drivers at Puesto 2 (40 points) and Puesto 5 (25 points) give a team row with
                ' Puesto 2 and Puntos 40.
                sSelect = "idEquipo = " & Trim(Dta.Rows(i).Item("idEquipo"))
                dtaRowSelectMarcas = dtaGralMark.Select(sSelect)
                If dtaRowSelectMarcas.Count = 0 Then
                    idxClfEqu += 1
                    dtaRow = dtaGralMark.NewRow
                    InicializarRowDS(dtaRow)
                    dtaRow.Item("idEquipo") = Dta.Rows(i).Item("idEquipo")
                    dtaRow.Item("nbEquipo") = Trim(Dta.Rows(i).Item("nbEquipo"))
                    dtaRow.Item("Puesto") = Dta.Rows(i).Item("Puesto")
                    dtaRow.Item("Puntos") = CInt(Dta.Rows(i).Item("Puntos"))

                    dtaRow.Item("PuntosCarrera") = "0"
                    dtaRow.Item("PuntosTotal") = CInt(Dta.Rows(i).Item("Puntos"))
                    dtaRow.Item("Var") = "0"
                    dtaRow.Item("PuestoNuevo") = 0

                    dtaGralMark.Rows.Add(dtaRow)
                    dtaRow = Nothing
                End If

            Next

            Dta = Nothing
            Dim dtaPilotos As DataTable
            dtaPilotos = DsBaseDatos.Tables("Pilotos")
            sSelect = "NIDJugador > 0 "
            dtaRowSelectMarcas = dtaPilotos.Select(sSelect)
            ' Registered drivers with NIDJugador above 0; for an empty selection UBound is -1 and
            ' the loop does not run.
            For iPil = 0 To UBound(dtaRowSelectMarcas)
                sSelect = "idJugador = " & Trim(dtaRowSelectMarcas(iPil).Item("NidJugador"))
                dtaRowSelect = dtaGral.Select(sSelect)
                If dtaRowSelect.Count = 0 Then
                    idxClfJug += 1
                    '//Cream linea para piltos no puntuables, con puestos=0
                    dtaRow = dtaGral.NewRow
                    InicializarRowDS(dtaRow)
                    dtaRow.Item("idJugador") = dtaRowSelectMarcas(iPil).Item("NidJugador")
                    dtaRow.Item("nbJugador") = Trim(dtaRowSelectMarcas(iPil).Item("Jugador"))
                    ' Non-scoring drivers are numbered after the rows already present. For
                    ' example, with 12 stored drivers, the first missing driver gets Puesto 13 and
                    ' the next gets 14, in the order Select returns them.
                    dtaRow.Item("Puesto") = idxClfJug
                    dtaRow.Item("Puntos") = "0"
                    dtaRow.Item("PuntosCarrera") = "0"
                    dtaRow.Item("PuntosTotal") = "0"
                    dtaRow.Item("Var") = "0"
                    dtaRow.Item("PuestoNuevo") = 0
                    dtaGral.Rows.Add(dtaRow)
                    dtaRow = Nothing

                    ' A team row is added here only when the newly added driver's team has no row
                    ' yet, either from stored results or from an earlier driver in this loop.
                    sSelect = "idEquipo = " & Trim(dtaRowSelectMarcas(iPil).Item("CodigoEquipo"))
                    dtaRowSelect = dtaGralMark.Select(sSelect)
                    If dtaRowSelect.Count = 0 Then
                        idxClfEqu += 1
                        dtaRow = dtaGralMark.NewRow
                        InicializarRowDS(dtaRow)
                        dtaRow.Item("idEquipo") = dtaRowSelectMarcas(iPil).Item("CodigoEquipo")
                        dtaRow.Item("nbEquipo") = Trim(dtaRowSelectMarcas(iPil).Item("NombreEquipo"))

                        Dim resp As String
                        resp = GetDatosClfMarca(CodigoCompeticion, iJor, dtaRowSelectMarcas(iPil).Item("CodigoEquipo"))

                        ' The position follows the highest one already loaded, so a team with no
                        ' stored standing is placed last.
                        Dim maxPuesto As Object = dtaGralMark.Compute("MAX(Puesto)", "")
                        ' Example: with idxClfEqu = 5 and a highest loaded Puesto of 8, the team
                        ' gets 9. On an empty team table MAX returns DBNull, so the counter is
                        ' used instead.
                        If IsDBNull(maxPuesto) Then dtaRow.Item("Puesto") = idxClfEqu Else dtaRow.Item("Puesto") = Math.Max(CInt(idxClfEqu), CInt(maxPuesto) + 1)
                        dtaRow.Item("Puntos") = "0"
                        dtaRow.Item("PuntosCarrera") = "0"
                        dtaRow.Item("PuntosTotal") = "0"
                        dtaRow.Item("Var") = "0"
                        dtaRow.Item("PuestoNuevo") = 0

                        dtaGralMark.Rows.Add(dtaRow)
                        dtaRow = Nothing

                    End If
                End If

            Next

        Catch ex As Exception
            WriteLog("CargarClfGenerales: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a text result of the form "puntos"="n"##"puesto"="n" from the driver's row for the
    ''' given round. The competition filter comes from CodigoCompeticion.
    ''' </summary>
    Public Function GetDatosClfPiloto(ByVal idCompe As Integer, ByVal iJor As Integer, ByVal idPiloto As Integer) As String

        Dim sqlTmp As String
        Dim dtaCtrlRow As DataRow
        Dim dtaAdapter As Odbc.OdbcDataAdapter
        Dim dtaCtrlEntidad As DataTable
        Dim dtaCtrlEntidadRowSelect() As DataRow
        Dim Respuesta As String = ""

        Try

            sqlTmp = "SELECT * FROM ClasificacionPruebas wHERE idCompe = " & Trim(CodigoCompeticion)
            sqlTmp &= " AND idPruebaUnico = 101"
            sqlTmp &= " AND idJugador = " & Trim(idPiloto)
            sqlTmp &= " AND Jornada = " & Trim(iJor)

            dtaCtrlEntidad = New DataTable
            Try
                dtaAdapter = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
                dtaAdapter.Fill(dtaCtrlEntidad)
                dtaAdapter.Dispose()
            Catch ex As Exception
                ' On a fill failure, Respuesta is still at its initial value, so the caller gets
                ' an empty result rather than the default pair.
                GetDatosClfPiloto = Respuesta

                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Function
            End Try
            dtaAdapter = Nothing

            ' Only the first matching row is read. With no row, or on a later error, the defaults
            ' are 0 points and puesto -1.
            If dtaCtrlEntidad.Rows.Count > 0 Then
                Respuesta = """puntos""=""" & Trim(dtaCtrlEntidad.Rows(0).Item("Puntos")) & """"
                Respuesta &= "##""puesto""=""" & Trim(dtaCtrlEntidad.Rows(0).Item("Puesto")) & """"
            Else
                Respuesta = """puntos""=""" & "0" & """"
                Respuesta &= "##""puesto""=""" & "-1" & """"
            End If
            dtaCtrlEntidad = Nothing

        Catch ex As Exception
            Respuesta = """puntos""=""" & "0" & """"
            Respuesta &= "##""puesto""=""" & "-1" & """"
        End Try

        Return Respuesta

    End Function
    ''' <summary>
    ''' Uses the same result format as GetDatosClfPiloto, but reads the idPruebaUnico 104 rows and
    ''' matches the team id against the idJugador column.
    ''' </summary>
    Public Function GetDatosClfMarca(ByVal idCompe As Integer, ByVal iJor As Integer, ByVal idEquipo As Integer) As String

        Dim sqlTmp As String
        Dim dtaCtrlRow As DataRow
        Dim dtaAdapter As Odbc.OdbcDataAdapter
        Dim dtaCtrlEntidad As DataTable
        Dim dtaCtrlEntidadRowSelect() As DataRow
        Dim Respuesta As String

        ' Preset so that the early exit after a failed fill returns this value, because Respuesta
        ' is assigned only further down.
        GetDatosClfMarca = ""

        Try
            sqlTmp = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(CodigoCompeticion)
            sqlTmp &= " AND idPruebaUnico = 104"
            sqlTmp &= " AND idJugador = " & Trim(idEquipo)
            sqlTmp &= " AND Jornada = " & Trim(iJor)

            dtaCtrlEntidad = New DataTable
            Try
                dtaAdapter = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
                dtaAdapter.Fill(dtaCtrlEntidad)
                dtaAdapter.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Function
            End Try
            dtaAdapter = Nothing

            If dtaCtrlEntidad.Rows.Count > 0 Then
                Respuesta = """puntos""=""" & Trim(dtaCtrlEntidad.Rows(0).Item("Puntos")) & """"
                Respuesta &= "##""puesto""=""" & Trim(dtaCtrlEntidad.Rows(0).Item("Puesto")) & """"
            Else
                Respuesta = """puntos""=""" & "0" & """"
                Respuesta &= "##""puesto""=""" & "-1" & """"
            End If
            dtaCtrlEntidad = Nothing

        Catch ex As Exception
            Respuesta = """puntos""=""" & "0" & """"
            Respuesta &= "##""puesto""=""" & "-1" & """"
        End Try

        Return Respuesta

    End Function

    ''' <summary>
    ''' Loads the points awarded per finishing position for competition idUnico and test 1. Type 1
    ''' rows go to TablaPuntosCarrera for drivers and type 99 rows to PuntosCarreraMarcas for teams.
    ''' If the second query fails, the driver table stays filled and the team table stays empty.
    ''' </summary>
    Public Sub CargarPuntosPuestos()

        '//Load info datatables

        Dim i As Integer

        Dim dtaPtosJug As DataTable
        Dim dtaPtosMrc As DataTable

        Dim sqlTmp As String
        Dim dtaAdapter As Odbc.OdbcDataAdapter
        Dim Dta As DataTable
        Dim dtaRow As DataRow

        dtaPtosJug = DsBaseDatos.Tables("TablaPuntosCarrera")
        ' Both tables are emptied before either query runs, so a failure leaves them empty rather
        ' than stale.
        dtaPtosJug.Rows.Clear()
        dtaPtosMrc = DsBaseDatos.Tables("PuntosCarreraMarcas")
        dtaPtosMrc.Rows.Clear()


        '//Inscritos marcados con idTipoProtagonista = 1
        '//Lista dorsales marcados
        sqlTmp = "SELECT * FROM Puntos WHERE idCompeUnico = " & Trim(idUnico)
        sqlTmp &= " AND idPruebaUnico = " & Trim(1)
        sqlTmp &= " AND idTipoProtagonista = " & Trim(1)

        Dta = New DataTable
        Try
            dtaAdapter = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            dtaAdapter.Fill(Dta)
            dtaAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        dtaAdapter = Nothing

        For i = 0 To Dta.Rows.Count - 1
            dtaRow = dtaPtosJug.NewRow
            InicializarRowDS(dtaRow)
            dtaRow.Item("Puesto") = Dta.Rows(i).Item("Puesto")
            ' Points are stored as trimmed text; GetPuntosPuesto converts them back to Integer
            ' when reading.
            dtaRow.Item("PuntosCarrera") = Trim(Dta.Rows(i).Item("Puntos"))

            dtaPtosJug.Rows.Add(dtaRow)
            dtaRow = Nothing
        Next
        Dta = Nothing

        '//Lista marcas marcados con idTipoProtagonista = 99
        sqlTmp = "SELECT * FROM Puntos WHERE idCompeUnico = " & Trim(idUnico)
        sqlTmp &= " AND idPruebaUnico = " & Trim(1)
        sqlTmp &= " AND idTipoProtagonista = " & Trim(99)

        Dta = New DataTable
        Try
            dtaAdapter = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            dtaAdapter.Fill(Dta)
            dtaAdapter.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        dtaAdapter = Nothing

        For i = 0 To Dta.Rows.Count - 1
            dtaRow = dtaPtosMrc.NewRow
            InicializarRowDS(dtaRow)
            dtaRow.Item("Puesto") = Dta.Rows(i).Item("Puesto")
            dtaRow.Item("PuntosCarrera") = Trim(Dta.Rows(i).Item("Puntos"))

            dtaPtosMrc.Rows.Add(dtaRow)
            dtaRow = Nothing
        Next
        Dta = Nothing

    End Sub
    ''' <summary>
    ''' Runs only for classification 1 with Estado above 0; otherwise the standings keep their
    ''' loaded values. Any error is logged and can leave rows partly updated.
    ''' </summary>
    Public Sub CalcularClasificacionGeneral()
        ' Both tables must already be loaded by CargarClfGenerales, and the points tables by
        ' CargarPuntosPuestos.
        If strPrueba.IdClf = 1 And strPrueba.Estado > 0 Then

            Dim strWhere As String
            Dim strOrderBy As String
            Dim iRowPilotos() As DataRow
            Dim iRowMarcas() As DataRow
            Dim i As Short
            Dim iPto As Short
            Dim iRowTable() As DataRow
            Dim iPrpb As Short
            Dim respuesta As String

            Dim DtaClf As DataTable = DsBaseDatos.Tables("Clasificacion")
            Dim dtaGral As DataTable = DsBaseDatos.Tables("ClasificacionGeneral")
            Dim dtaGralMark As DataTable = DsBaseDatos.Tables("ClasificacionGeneralMarcas")

            Try
                '//Clasificacion pilotos
                strWhere = "idJugador > 0"
                ' Race points are reset first because team points are accumulated below. Without
                ' this reset, running the calculation twice would add each race's points again.
                iRowTable = dtaGral.Select(strWhere)
                For i = 0 To UBound(iRowTable)
                    iRowTable(i).Item("PuntosCarrera") = "0"
                Next

                '//Clasificacion marcas
                strWhere = "idEquipo > 0"
                iRowTable = dtaGralMark.Select(strWhere)
                For i = 0 To UBound(iRowTable)
                    iRowTable(i).Item("PuntosCarrera") = "0"
                Next

                strWhere = ""
                strWhere = "IdPrb = " & Trim(strPrueba.IdClf)
                strWhere &= " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
                strOrderBy = "Puesto"

                ' Race results for the current classification and sub-test, processed in finishing
                ' order.
                iRowPilotos = DtaClf.Select(strWhere, strOrderBy)
                For i = 0 To UBound(iRowPilotos)
                    ' A position with no entry in the points table yields 0 points.
                    iPto = GetPuntosPuesto("TablaPuntosCarrera", iRowPilotos(i).Item("Puesto"))
                    '//Sumamos puntos en dta piloto
                    strWhere = "idJugador = " & Trim(iRowPilotos(i).Item("NidJugador"))
                    iRowTable = dtaGral.Select(strWhere)
                    If iRowTable.Count > 0 Then
                        ' For a driver, the total is set rather than added, so reruns give the
                        ' same result; for example, 40 stored points plus 25 race points gives
                        ' PuntosTotal 65.
                        iRowTable(0).Item("PuntosCarrera") = Trim(iPto)
                        ' A result whose NidJugador has no standings row is skipped here, but its
                        ' points still count for the team below.
                        iRowTable(0).Item("PuntosTotal") = iRowTable(0).Item("Puntos") + iPto
                    End If

                    '//Sumamos puntos en dta marcas
                    strWhere = "idEquipo = " & Trim(iRowPilotos(i).Item("CodigoEquipo"))
                    iRowTable = dtaGralMark.Select(strWhere)

                    If iRowTable.Count > 0 Then
                        ' A team sums the race points of all its drivers in this race; for
                        ' example, drivers scoring 25 and 18 give PuntosCarrera 43 and PuntosTotal
                        ' = Puntos + 43.
                        iRowTable(0).Item("PuntosCarrera") = iRowTable(0).Item("PuntosCarrera") + iPto
                        iRowTable(0).Item("PuntosTotal") = iRowTable(0).Item("Puntos") + iRowTable(0).Item("PuntosCarrera")
                    End If

                Next

                '//ORDENAR
                '//Calculo puestos Nuevos en dtaGral, orden x PuntosTotal
                Dim dtaRowPilotos() As DataRow
                Dim dtaRowMarcas() As DataRow
                strWhere = "idJugador > 0 "
                strOrderBy = "PuntosTotal DESC, Puesto"
                ' Ranks by the new total, and ties keep the previous order by Puesto.
                dtaRowPilotos = dtaGral.Select(strWhere, strOrderBy)
                For i = 0 To UBound(dtaRowPilotos)
                    dtaRowPilotos(i).Item("PuestoNuevo") = i + 1
                    ' A positive Var means the driver moved up; for example, going from Puesto 5
                    ' to PuestoNuevo 3 gives Var 2. Puesto itself is left unchanged.
                    dtaRowPilotos(i).Item("Var") = dtaRowPilotos(i).Item("Puesto") - dtaRowPilotos(i).Item("PuestoNuevo")
                Next
                '//Calculo puestos Nuevos en dtaGralMK, orden x PuntosTotal
                strWhere = "idEquipo > 0"
                strOrderBy = "PuntosTotal DESC, Puesto"
                dtaRowMarcas = dtaGralMark.Select(strWhere, strOrderBy)
                For i = 0 To UBound(dtaRowMarcas)
                    dtaRowMarcas(i).Item("PuestoNuevo") = i + 1
                    ' Teams use the same re-ranking and tie rule as drivers.
                    dtaRowMarcas(i).Item("Var") = dtaRowMarcas(i).Item("Puesto") - dtaRowMarcas(i).Item("PuestoNuevo")
                Next

            Catch ex As Exception
                WriteLog("CalcularClasificacionGeneral: " & ex.ToString)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Returns the points for a finishing position from the named table, using the first row whose
    ''' Puesto matches. Returns 0 when no row matches, when the table name is not found (the
    ''' resulting null access is caught), or when the stored value does not convert to Integer.
    ''' </summary>
    Public Function GetPuntosPuesto(ByVal nbTable As String, ByVal Pto As Integer) As Integer

        Try

            GetPuntosPuesto = 0

            Dim iRowTable() As DataRow
            Dim strWhere As String

            Dim dtaTmp As DataTable
            dtaTmp = DsBaseDatos.Tables(nbTable)

            strWhere = "Puesto = " & Trim(Pto)

            iRowTable = dtaTmp.Select(strWhere)
            If iRowTable.Count > 0 Then GetPuntosPuesto = iRowTable(0).Item("PuntosCarrera")

        Catch ex As Exception
            GetPuntosPuesto = 0
        End Try

    End Function

End Module
