''' <summary>
''' Copies historical motorsport data from Access files, read through DAO, into the database reached
''' through the ADO connection bdMySQL. AbrirBaseHistorica fills the shared fields bd and
''' bdCampeonatos. The Mover routines then open the file for their sport, walk a source table row by
''' row, look up or insert matching target rows, and most of them close the file at the end.
''' Competitions come first: Cambiar_Codigo_Competicion clones a template competition for each
''' season and registers it in CompeticionesUID_Detalle, which GetidCompeTemporada and the results
''' and standings movers read to map a season to an idCompe. The calendar movers then add four
''' CalendarioPruebas events per round, whose idPrueba values the results and standings movers look
''' up, and the Arreglar routines rewrite the ##-separated key=value text kept in Noticias.
''' </summary>
Module Mdl_Migracion

    ''' <summary>
    ''' Replaced by a new Class_dao on every AbrirBaseHistorica call; in this module it is used only
    ''' to open and close the historical file.
    ''' </summary>
    Public bd As Class_dao
    ''' <summary>
    ''' The currently open historical file, shared by every DAO read here. The helpers GetIdEstadio,
    ''' GetPrimerPuestoLibreF1, GetPrimerPuestoLibreMotos and the Reordenacion routines use it
    ''' without opening it, so they work only while a caller has already run AbrirBaseHistorica.
    ''' </summary>
    Public bdCampeonatos As DAO.Database

    ''' <summary>
    ''' Runs the motos migration in a fixed order, and each step opens the historical file itself.
    ''' These steps read CompeticionesUID_Detalle and CalendarioPruebas, so the historical
    ''' competitions and calendar must already have been created before this runs.
    ''' </summary>
    Public Sub MoverHistorico()

        ' Runs before the fastest-lap step below, so a PaisCOI pair is appended only to Noticias
        ' rows that exist at this point.
        ArreglarPaisCOIenInfoCicuitos()

        ' idDeporte 10 opens the motos file, and player names are then built from the Nombre and
        ' Apellidos columns.
        MoverJugadores(10)

        ' Must precede MoverInfoAuxiliarCircuitosMotos only in the sense that both write to
        ' Noticias under different sections; neither reads what the other writes.
        MoverVueltasRapidasMotos()

        ' Each call pairs an idCompeUnico with the Modalidad value that selects its rows in the
        ' source Resultados table: 7300 with 3, 7301 with 2 and 7302 with 1. The same pairs are
        ' repeated for the standings steps below.
        MoverResultadosMotos(7300, 3)
        MoverResultadosMotos(7301, 2)
        MoverResultadosMotos(7302, 1)

        MoverInfoAuxiliarCircuitosMotos()

        ' Team standings attach to the General Marcas event of each competition's last round, so
        ' the calendar rows must exist.
        MoverClasifcacionesGeneralesFinalesEquiposMotos(7300, 3)
        MoverClasifcacionesGeneralesFinalesEquiposMotos(7301, 2)
        MoverClasifcacionesGeneralesFinalesEquiposMotos(7302, 1)

        ' Rider standings also renumber unplaced source rows first, through
        ' ReordenacionPuestos99Motos.
        MoverClasifcacionesGeneralesFinalesJugadoresMotos(7300, 3)
        MoverClasifcacionesGeneralesFinalesJugadoresMotos(7301, 2)
        MoverClasifcacionesGeneralesFinalesJugadoresMotos(7302, 1)
        ' Only seasons from 2013 on are touched here, the range that the results and standings
        ' steps exclude.
        PonerIdLocAlosQueEstanEnBaseMotos(7300)
        PonerIdLocAlosQueEstanEnBaseMotos(7301)
        PonerIdLocAlosQueEstanEnBaseMotos(7302)

    End Sub
    ''' <summary>
    ''' Picks the file by sport: idDeporte 11 opens the F1 historical file and any other value opens
    ''' the motos one, in read/write mode 2 as passed to Class_dao.OpenDatabase.
    ''' </summary>
    Public Sub AbrirBaseHistorica(ByVal idDeporte As Integer)

        Dim DB As String

        ' Any value other than 11 is treated as motos, including 10 and values that are neither.
        If idDeporte = 11 Then
            DB = "c:\Drasara\historicos\HistoricoF1.mdb"
        Else
            DB = "c:\Drasara\historicos\HistoricoMotos.mdb"

        End If

        ' A failure shows the exception text and the sub returns normally. Callers do not check
        ' for this, so they go on with whatever bdCampeonatos held before.
        Try

            ' A new Class_dao is created on each call, so repeated calls within one migration step
            ' each get their own instance.
            bd = New Class_dao

            bdCampeonatos = bd.OpenDatabase(DB, 2)

        Catch ex As Exception

            MsgBox(ex.ToString)

            Exit Sub

        End Try
    End Sub
    ''' <summary>
    ''' Makes sure every grand prix in the historical GrandesPremios table has a ConceptosDeportes
    ''' row keyed by idDeporte, idTipo and idConcepto = NidGP. idDeporte 11 uses idTipo 14, and any
    ''' other value is written as idDeporte 10 with idTipo 15. Existing concepts are not changed, so
    ''' a rerun only adds the missing ones.
    ''' </summary>
    Public Sub MoverGPremios(ByVal idDeporte As Integer)
        AbrirBaseHistorica(idDeporte)
        ' The whole source table is read; there is no season filter here.
        sql = "SELECT * FROM GrandesPremios"

        Dim reg As DAO.Recordset
        ' A dynaset lets the loop move forward through every source row.
        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        Do While Not reg.EOF

            If idDeporte = 11 Then
                ' NidGP is appended to the SQL as text, so it must be numeric for the query to
                ' parse.
                sql = "SELECT * FROM ConceptosDeportes WHERE idDeporte = 11 AND idTipo = 14 AND idConcepto =" & Trim(reg.Fields("NidGP").Value)

            Else
                sql = "SELECT * FROM ConceptosDeportes WHERE idDeporte = 10 AND idTipo = 15 AND idConcepto =" & Trim(reg.Fields("NidGP").Value)
            End If

            ' A fresh updatable recordset per source row, so AddNew can insert into the same
            ' result set that the lookup found empty.
            Dim rs As New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Only a missing concept is created; a present one keeps its name even if the source
            ' name has changed.
            If rs.EOF Then
                rs.AddNew()
                rs.Fields("idConcepto").Value = reg.Fields("NidGp").Value
                If idDeporte = 11 Then
                    rs.Fields("idTipo").Value = 14
                    rs.Fields("idDeporte").Value = 11
                Else
                    rs.Fields("idTipo").Value = 15
                    rs.Fields("idDeporte").Value = 10
                End If
                rs.Fields("nbConcepto").Value = Trim(reg.Fields("GranPremio").Value)
                rs.Update()
            End If


            ' The per-row recordset is closed before the next iteration replaces it.
            rs.Close()
            rs = Nothing
            reg.MoveNext()
        Loop

        reg.Close()
        ' Closes the historical file opened at the start of this sub.
        bd.CloseDatabase(bdCampeonatos)
    End Sub


    ''' <summary>
    ''' Creates one F1 competition per season by cloning competition 73083 through
    ''' Cambiar_Codigo_Competicion. From 1950 to 2002 the new id passed is 0, so an id is taken from
    ''' the Rangos range; from 2003 to 2012 the ids are fixed, as listed below.
    ''' </summary>
    Public Sub CrearCompeticionesF1Historicas()


        ' The loop runs for 1950 through 2002 inclusive, which is 53 calls.
        Dim Temporada As Int16 = 1950
        Do While Temporada <= 2002

            ' idCompeNueva 0 asks Cambiar_Codigo_Competicion to compute the next free id for sport
            ' 11.
            Cambiar_Codigo_Competicion(0, 73083, True, Temporada, 11)

            Temporada = Temporada + 1

        Loop

        ' Fixed ids for recent seasons; if a competition with that id already exists,
        ' Cambiar_Codigo_Competicion leaves it unchanged.
        Cambiar_Codigo_Competicion(7303, 73083, True, 2003, 11)
        Cambiar_Codigo_Competicion(7308, 73083, True, 2004, 11)
        Cambiar_Codigo_Competicion(7324, 73083, True, 2005, 11)
        Cambiar_Codigo_Competicion(7329, 73083, True, 2006, 11)
        Cambiar_Codigo_Competicion(7334, 73083, True, 2007, 11)
        Cambiar_Codigo_Competicion(7339, 73083, True, 2008, 11)
        Cambiar_Codigo_Competicion(7344, 73083, True, 2009, 11)
        Cambiar_Codigo_Competicion(7353, 73083, True, 2010, 11)
        Cambiar_Codigo_Competicion(7362, 73083, True, 2011, 11)
        Cambiar_Codigo_Competicion(73004, 73083, True, 2012, 11)


    End Sub
    ''' <summary>
    ''' Same scheme as the F1 routine but with three templates, 73084, 73085 and 73086, each cloned
    ''' once per season from 1949 to 2002. That is 54 seasons and 162 auto-numbered competitions,
    ''' followed by fixed ids for 2003 to 2012.
    ''' </summary>
    Public Sub CrearCompeticionesMotosHistoricas()


        Dim Temporada As Int16 = 1949
        Do While Temporada <= 2002

            ' All three calls draw from the same sport 10 range, so the ids interleave by season:
            ' each season takes three consecutive free ids in template order.
            Cambiar_Codigo_Competicion(0, 73084, True, Temporada, 10)
            Cambiar_Codigo_Competicion(0, 73085, True, Temporada, 10)
            Cambiar_Codigo_Competicion(0, 73086, True, Temporada, 10)
            Temporada = Temporada + 1

        Loop

        ' Each block of ten calls belongs to one template; for example, 73085 gets 7301 for 2003
        ' and 73002 for 2012.
        Cambiar_Codigo_Competicion(7300, 73084, True, 2003, 10)
        Cambiar_Codigo_Competicion(7305, 73084, True, 2004, 10)
        Cambiar_Codigo_Competicion(7321, 73084, True, 2005, 10)
        Cambiar_Codigo_Competicion(7326, 73084, True, 2006, 10)
        Cambiar_Codigo_Competicion(7331, 73084, True, 2007, 10)
        Cambiar_Codigo_Competicion(7336, 73084, True, 2008, 10)
        Cambiar_Codigo_Competicion(7341, 73084, True, 2009, 10)
        Cambiar_Codigo_Competicion(7350, 73084, True, 2010, 10)
        Cambiar_Codigo_Competicion(7359, 73084, True, 2011, 10)
        Cambiar_Codigo_Competicion(73001, 73084, True, 2012, 10)

        Cambiar_Codigo_Competicion(7301, 73085, True, 2003, 10)
        Cambiar_Codigo_Competicion(7306, 73085, True, 2004, 10)
        Cambiar_Codigo_Competicion(7322, 73085, True, 2005, 10)
        Cambiar_Codigo_Competicion(7327, 73085, True, 2006, 10)
        Cambiar_Codigo_Competicion(7332, 73085, True, 2007, 10)
        Cambiar_Codigo_Competicion(7337, 73085, True, 2008, 10)
        Cambiar_Codigo_Competicion(7342, 73085, True, 2009, 10)
        Cambiar_Codigo_Competicion(7351, 73085, True, 2010, 10)
        Cambiar_Codigo_Competicion(7360, 73085, True, 2011, 10)
        Cambiar_Codigo_Competicion(73002, 73085, True, 2012, 10)

        Cambiar_Codigo_Competicion(7302, 73086, True, 2003, 10)
        Cambiar_Codigo_Competicion(7307, 73086, True, 2004, 10)
        Cambiar_Codigo_Competicion(7323, 73086, True, 2005, 10)
        Cambiar_Codigo_Competicion(7328, 73086, True, 2006, 10)
        Cambiar_Codigo_Competicion(7333, 73086, True, 2007, 10)
        Cambiar_Codigo_Competicion(7338, 73086, True, 2008, 10)
        Cambiar_Codigo_Competicion(7343, 73086, True, 2009, 10)
        Cambiar_Codigo_Competicion(7352, 73086, True, 2010, 10)
        Cambiar_Codigo_Competicion(7361, 73086, True, 2011, 10)
        Cambiar_Codigo_Competicion(73003, 73086, True, 2012, 10)


    End Sub

    ''' <summary>
    ''' Copies the Competiciones row idCompe into a new row for one season and registers the new row
    ''' in CompeticionesUID_Detalle. It returns True whenever no exception occurs, including when
    ''' the template is missing or the new id already exists and nothing is written. It returns
    ''' False after showing an error message.
    ''' </summary>
    Public Function Cambiar_Codigo_Competicion(ByVal idCompeNueva As Integer, ByVal idCompe As Integer, ByVal bBorrarCompeElvitra As Boolean, ByVal Temporada As Integer, ByVal idDeporte As Integer) As Boolean

        Dim idCompeNuevaLocal As Integer

        ' An id of 0 means "pick one": Sacar_Maximo_id_Tabla_con_Rangos returns the next id inside
        ' the COMPETICIONES range for the sport, or -1 when none is available.
        If idCompeNueva = 0 Then

            ' The extra clause is appended after the BETWEEN range, so competitions with
            ' idTipoCompe 10 do not count toward the maximum.
            idCompeNuevaLocal = Sacar_Maximo_id_Tabla_con_Rangos("Competiciones", "idCompe", "AND idTipoCompe NOT IN(10)", "COMPETICIONES", idDeporte)

        Else
            idCompeNuevaLocal = idCompeNueva
        End If
        ' Set to False first, so any exception path below leaves the result False.
        Cambiar_Codigo_Competicion = False

        Try

            ' The shared sql string is reused here; it is overwritten again before the second
            ' recordset is opened.
            sql = "SELECT * FROM Competiciones"

            sql = sql & " WHERE idCompe = " & Trim(idCompe)

            '-- CREAR LA COMPETICION NUEVA

            Dim rsACT As New ADODB.Recordset
            rsACT.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' When the template competition does not exist, nothing is created and the function
            ' still returns True.
            If Not rsACT.EOF Then
                sql = "SELECT * FROM Competiciones"
                sql = sql & " WHERE idCompe = " & Trim(idCompeNuevaLocal)
                Dim rs As New ADODB.Recordset
                rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' An already existing target id is left untouched, so a rerun with fixed ids does
                ' not duplicate competitions.
                If rs.EOF Then

                    rs.AddNew()
                    Dim iCont As Integer = 0

                    ' Copies every field by position. Both recordsets select * from Competiciones,
                    ' so the columns line up one to one.
                    For intContador As Short = iCont To rsACT.Fields.Count - 1

                        rs.Fields(intContador).Value = rsACT.Fields(intContador).Value

                    Next intContador

                    Dim Fase As String
                    Dim nuevafase As String = ""

                    Fase = Trim(Temporada)
                    ' The new name is the template name with the text 2019 replaced by the season.
                    ' For example, a template name containing 2019 with Temporada 1987 gives the
                    ' same name with 1987, and a name without 2019 is copied unchanged.
                    nuevafase = Replace(rsACT.Fields("nbCompe").Value, "2019", Trim(Temporada))

                    ' These overrides must come after the bulk copy, because the copy loop would
                    ' otherwise put the template values back.
                    rs.Fields("idCompe").Value = idCompeNuevaLocal

                    rs.Fields("nbCompe").Value = nuevafase
                    rs.Fields("Temporada").Value = Temporada
                    rs.Fields("idSeasonElvitra").Value = Temporada
                    If bBorrarCompeElvitra Then
                        ' Every caller in this module passes True, so the cloned competitions all
                        ' get -1 here.
                        rs.Fields("idCompeElvitra").Value = -1
                    End If
                    ' Derived from the template: for example, a template idTemporada of 20 becomes
                    ' 100030.
                    rs.Fields("idTemporada").Value = rsACT.Fields("idTemporada").Value + 100010
                    ' Dates are blanked rather than copied, since the template's dates belong to
                    ' another season.
                    rs.Fields("FechaInicio").Value = ""
                    rs.Fields("FechaFin").Value = ""

                    rs.Fields("idEstado").Value = 7
                    ' Creator is recorded as the current date from Variables_Comunes.sFechaHoy
                    ' followed by --AUTO.
                    rs.Fields("usrAlta").Value = Variables_Comunes.sFechaHoy & "--AUTO"
                    rs.Fields("usrModif").Value = ""
                    rs.Fields("usrCrea").Value = ""

                    ' Called before rs.Update, using the idCompeUnico value already copied from
                    ' the template into the pending new row.
                    Call Añadir_en_Historico_Competiciones(idCompeNuevaLocal, rs.Fields("idCompeUnico").Value, Trim(rs.Fields("nbCompe").Value), Temporada)


                    rs.Update()

                End If
                rs.Close()

            End If
            rsACT.Close()

            ' Reached on every path that did not throw, whether or not a row was inserted.
            Cambiar_Codigo_Competicion = True
            Exit Function

        Catch ex As Exception

            ' The exception hash code only helps tell messages apart; the <BR> is part of the
            ' literal text shown.
            MsgBox(" ERROR AL CREAR COMPETICION[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>Competicición: " & Trim(idCompe))

            Exit Function

        End Try

    End Function
    ''' <summary>
    ''' Inserts the row linking an idCompe to its idCompeUnico and season, which GetidCompeTemporada
    ''' and the results and standings movers query later. Nothing is written when a row for this
    ''' idCompe already exists.
    ''' </summary>
    Public Sub Añadir_en_Historico_Competiciones(ByVal idCompe As Integer, ByVal idCompeUnico As Integer, ByVal nbCompe As String, ByVal Temporada As Integer)

        sql = "SELECT * FROM CompeticionesUID_Detalle"
        sql = sql & " WHERE idCompe = " & Trim(idCompe)
        Dim rs As New ADODB.Recordset
        ' Opened updatable so the same recordset can take the AddNew when the lookup is empty.
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then

            rs.AddNew()
            ' nbDescri is the id padded to at least five digits: 7303 becomes 07303, and 73083
            ' stays 73083.
            rs.Fields("nbDescri").Value = String.Format("{0:00000}", idCompe)
            rs.Fields("idCompe").Value = idCompe
            rs.Fields("nbCompe").Value = nbCompe
            rs.Fields("idCompeUnico").Value = idCompeUnico
            rs.Fields("Temporada").Value = Temporada
            rs.Update()

        End If
        rs.Close()


    End Sub
    ''' <summary>
    ''' Returns the next free id for sTabla inside the Desde..Hasta range stored in Rangos for
    ''' sTablaRangos and sport iDep. It returns -1 after a message when the range is full or the
    ''' proposed id is already taken. sWhere is appended raw after the BETWEEN condition, so it must
    ''' be empty or start with AND.
    ''' </summary>
    Public Function Sacar_Maximo_id_Tabla_con_Rangos(ByVal sTabla As String, ByVal sCampoID As String, ByVal sWhere As String, ByVal sTablaRangos As String, ByVal iDep As Int16) As Integer

        Dim iRangDesde As Integer
        Dim iRangHasta As Integer

        Dim rsR As New ADODB.Recordset
        Dim rs As New ADODB.Recordset

        ' With no Rangos row both bounds stay 0, so the search below becomes BETWEEN 0 AND 0.
        iRangDesde = 0
        iRangHasta = 0

        ' A local sql, so this function leaves the module's shared sql string as its callers set
        ' it.
        Dim sql As String

        sql = "SELECT * FROM Rangos"
        ' Embedded double quotes are doubled before the table name is wrapped in quotes.
        sql = sql & " WHERE Tabla = """ & Replace(sTablaRangos, """", """""") & """"
        sql = sql & "   AND idDeporte = " & Trim(iDep)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            iRangDesde = rs.Fields("Desde").Value
            iRangHasta = rs.Fields("Hasta").Value
        End If
        rs.Close()
        rs = Nothing

        ' The maximum is taken only inside the range, so ids outside it do not push the result up.
        sql = "SELECT MAX(" & sCampoID & ") FROM " & sTabla

        sql = sql & " WHERE " & sCampoID & " BETWEEN " & Trim(iRangDesde) & " AND " & Trim(iRangHasta)

        If sWhere <> "" Then
            sql = sql & " " & sWhere
        End If

        ' Stays -1 only if the MAX query returns no row at all.
        Dim tempMaxID As Integer = -1
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            If Not IsDBNull(rs.Fields(0).Value) Then
                tempMaxID = rs.Fields(0).Value


            Else
                ' An empty range gives Desde - 1, so the next id proposed is Desde itself; for
                ' example, Desde 5000 gives 4999 here and 5000 as the result. With Desde 0 this
                ' value is -1, and the check below then reports missing ranges.
                tempMaxID = iRangDesde - 1
            End If

        End If
        rs.Close()
        rs = Nothing

        ' Chosen by sTabla, not sTablaRangos. For competitions, the highest idCompeUnico for the
        ' sport (ignoring 10001) can raise the floor, so a new idCompe lands above every such
        ' idCompeUnico.
        Select Case UCase(sTabla)
            Case "COMPETICIONES"

                sql = "SELECT MAX(idCompeUnico) FROM CompeticionesUID"
                sql = sql & " WHERE idDeporte = " & Trim(iDep)

                sql = sql & " AND idCompeUnico <> 10001 "
                rs = New ADODB.Recordset
                rs.Open(sql, bdMySQL)
                If Not rs.EOF Then
                    If Not IsDBNull(rs.Fields(0).Value) Then
                        If rs.Fields(0).Value > tempMaxID Then
                            tempMaxID = rs.Fields(0).Value
                        End If
                    End If
                End If
                rs.Close()
                rs = Nothing


        End Select


        ' -1 here means no usable maximum was found.
        If tempMaxID = -1 Then
            MsgBox("NO EXISTEN RANGOS SUFICIENTES EN LA TABLA '" & UCase(sTabla) & "'", MsgBoxStyle.Critical, "")
            Sacar_Maximo_id_Tabla_con_Rangos = -1
            Exit Function
        End If

        ' Example: Hasta 7999 with a current maximum of 7999 proposes 8000, which is out of range,
        ' so -1 is returned.
        If tempMaxID + 1 > iRangHasta Then

            MsgBox("NO EXISTEN RANGOS SUFICIENTES EN LA TABLA '" & UCase(sTabla), MsgBoxStyle.Critical, "")
            Sacar_Maximo_id_Tabla_con_Rangos = -1
            Exit Function
        End If

        '----------
        'comprobar existencia---------------

        sql = "SELECT * FROM " & sTabla
        ' Checks the proposed id against the whole table, not just the filtered range. Because
        ' sWhere is not applied here, a row excluded by it can still block the id.
        sql = sql & " WHERE " & sCampoID & " = " & Trim(tempMaxID + 1)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        Dim itIdMax As Integer
        Dim sTexto As String
        Dim sAUX As String


        ' An existing row with the proposed id aborts with -1 rather than searching further for a
        ' gap.
        If Not rs.EOF Then


            MsgBox("RANGOS. EL MAX(ID) DE LA TABLA '" & UCase(sTabla) & "' ENTRE LOS RANGOS YA EXISTE EN LA BB.DD." & UCase(sTabla), MsgBoxStyle.Critical, "")

            Sacar_Maximo_id_Tabla_con_Rangos = -1
            rs.Close()
            rs = Nothing
            Exit Function
        End If
        rs.Close()
        rs = Nothing

        ' After the range check, tempMaxID + 1 is at most Hasta, so the result is tempMaxID + 1.
        ' When tempMaxID is Desde - 1 the result is Desde. Both give 5000 for Desde 5000 with an
        ' empty range.
        If tempMaxID >= iRangDesde And tempMaxID <= iRangHasta Then
            itIdMax = tempMaxID + 1
        ElseIf tempMaxID < iRangDesde Then
            itIdMax = iRangDesde

        ElseIf tempMaxID > iRangHasta Then

            itIdMax = tempMaxID + 1

            sTexto = "[Rangos] Rangos insuficientes"
            sAUX = " Tabla = " & sTabla & " -  Desde: " & Trim(iRangDesde) & "  Hasta: " & Trim(iRangHasta) & vbCrLf & vbCrLf
            sAUX = sAUX & " Último grabado = " & Trim(itIdMax) & vbCrLf & vbCrLf
            sAUX = sAUX & " Deporte = " & Trim(iDep) & vbCrLf & vbCrLf
            sAUX = sAUX & " ¡¡ Comprobar !!"
            MsgBox(sTexto & vbCr & vbCr & sAUX)

        End If


        Sacar_Maximo_id_Tabla_con_Rangos = itIdMax

    End Function

    ''' <summary>
    ''' Maps an idCompeUnico and season to the idCompe registered by
    ''' Añadir_en_Historico_Competiciones, or returns -1 when none is registered. It overwrites the
    ''' shared sql string, so callers must already have opened any query built in it.
    ''' </summary>
    Public Function GetidCompeTemporada(ByVal idCompeUnico As Integer, ByVal idTemporada As Integer) As Integer


        sql = "SELECT * FROM CompeticionesUID_Detalle"
        sql = sql & " WHERE idCompeUnico = " & Trim(idCompeUnico)
        sql = sql & " AND Temporada = " & Trim(idTemporada)

        ' -1 is the not-found value that the calendar movers then write as idCompe unchanged.
        GetidCompeTemporada = -1
        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        ' With several matching rows, the first one returned wins.
        If Not rs.EOF Then
            GetidCompeTemporada = rs.Fields("idCompe").Value
        End If
        rs.Close()
        rs = Nothing


    End Function
    ''' <summary>
    ''' Appends one Calendario row per historical F1 race before 2013, plus four CalendarioPruebas
    ''' events for it. Rows are read in date order, and the round number restarts at 1 whenever the
    ''' year in the first four characters of Fecha changes. For example, dates 19500513, 19500521
    ''' and 19510527 become rounds 1, 2 and 1.
    ''' </summary>
    Public Sub MoverCalendarioF1()
        AbrirBaseHistorica(11)

        ' The recordset is opened on Calendario only so that AddNew can insert through it; this
        ' sub never reads the rows it returns.
        sql = "SELECT * FROM Calendario WHERE idCompe = -1"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim TemporadaAnterior As Integer
        Dim Temporada As Integer
        Dim JornadaLocal As Integer
        Dim reg As DAO.Recordset
        TemporadaAnterior = 0
        JornadaLocal = 0
        ' Sorting by Fecha is what makes the round counter below follow calendar order within each
        ' year.
        sql = "SELECT * FROM Calendario WHERE Temporada < 2013 ORDER By Fecha"

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        Do While Not reg.EOF

            ' Taken from Fecha only to reset the round counter. The competition lookup below uses
            ' the source Temporada column instead.
            Temporada = Mid(Trim(reg.Fields("Fecha").Value), 1, 4)

            If Temporada <> TemporadaAnterior Then
                JornadaLocal = 1
                TemporadaAnterior = Temporada
            End If

            rs.AddNew()

            ' Looked up under idCompeUnico 7303; a season not registered there gives idCompe -1.
            rs.Fields("idCompe").Value = GetidCompeTemporada(7303, reg.Fields("Temporada").Value)
            rs.Fields("Fecha").Value = Trim(reg.Fields("Fecha").Value)

            ' Assumes an eight-character yyyymmdd date: 19500513 becomes 1950-05-13T00:00.
            rs.Fields("FechaUTC").Value = Mid(rs.Fields("Fecha").Value, 1, 4) & "-" & Mid(rs.Fields("Fecha").Value, 5, 2) & "-" & Mid(rs.Fields("Fecha").Value, 7, 2) & "T" & "00:00"

            rs.Fields("Hora").Value = ""

            rs.Fields("idLoc").Value = reg.Fields("NidGp").Value
            rs.Fields("nbLoc").Value = reg.Fields("GP").Value

            ' A numeric source idEstadio is kept together with the source PaisLoc. A missing or
            ' non-numeric one is resolved from GrandesPremios by NidGP, and its country from
            ' Estadios, which gives 0 and ZZZ when nothing is found.
            If Not IsDBNull(reg.Fields("idEstadio").Value) Then

                Dim sIdEstadio As String
                sIdEstadio = Trim(reg.Fields("idEstadio").Value)

                If IsNumeric(sIdEstadio) Then
                    rs.Fields("idEstadio").Value = Trim(sIdEstadio)
                    rs.Fields("PaisLoc").Value = Trim(reg.Fields("PaisLoc").Value)
                Else
                    rs.Fields("idEstadio").Value = GetIdEstadio(reg.Fields("NidGP").Value)
                    rs.Fields("PaisLoc").Value = GetPaisEstadio(rs.Fields("idEstadio").Value)
                End If

            Else
                rs.Fields("idEstadio").Value = GetIdEstadio(reg.Fields("NidGP").Value)
                rs.Fields("PaisLoc").Value = GetPaisEstadio(rs.Fields("idEstadio").Value)
            End If


            rs.Fields("Jornada").Value = JornadaLocal
            ' idCal mirrors the counted round, so both fields hold the same number for historical
            ' rows.
            rs.Fields("idCal").Value = JornadaLocal 'jornada histórica
            rs.Fields("idEstado").Value = 7

            ' The four events are added before rs.Update, using the idCompe and Fecha already set
            ' in the pending row.
            Call AnadirACalendarioPruebas(rs.Fields("idCompe").Value, JornadaLocal, rs.Fields("Fecha").Value)

            ' Incremented only after the events were created with the current round number.
            JornadaLocal = JornadaLocal + 1
            rs.Update()

            reg.MoveNext()

        Loop
        reg.Close()

        rs.Close()
        rs = Nothing

        bd.CloseDatabase(bdCampeonatos)
    End Sub
    ''' <summary>
    ''' Same as the F1 calendar mover, but for one Modalidad and one idCompeUnico. The round comes
    ''' from the source Jornada column. A race already present for the same idCompe and idLoc is not
    ''' inserted again; it is reported as a repeated grand prix.
    ''' </summary>
    Public Sub MoverCalendarioMotos(ByVal idCompeUnico As Integer, ByVal iCat As Int16)
        AbrirBaseHistorica(10)

        sql = "SELECT * FROM Calendario WHERE idCompe = -1"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim idCompe As Integer
        Dim Temporada As Integer
        Dim Jornada As Integer

        Dim reg As DAO.Recordset

        Temporada = 0
        Jornada = 0
        ' Ordering by Fecha then Jornada keeps rows of one date in round order.
        sql = "SELECT * FROM Calendario WHERE Temporada < 2013 AND Modalidad = " & Trim(iCat) & " ORDER By Fecha, Jornada"

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Do While Not reg.EOF

            ' The round is taken as stored in the source, so gaps or repeats in source rounds
            ' carry over.
            Jornada = reg.Fields("Jornada").Value

            ' A season missing from CompeticionesUID_Detalle gives idCompe -1.
            idCompe = GetidCompeTemporada(idCompeUnico, reg.Fields("Temporada").Value)

            sql = "SELECT * FROM Calendario WHERE idCompe = " & Trim(idCompe)
            sql = sql & " AND idLoc = " & Trim(reg.Fields("NidGP").Value)

            ' Each lookup reuses rs, opened updatable so AddNew can insert into the empty result.
            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF Then

                rs.AddNew()
                rs.Fields("idCompe").Value = idCompe
                rs.Fields("Fecha").Value = Trim(reg.Fields("Fecha").Value)
                ' A four-character Fecha is treated as a bare year and copied to FechaUTC
                ' unchanged; anything else is reformatted as yyyy-mm-ddT00:00.
                If Len(Trim(rs.Fields("Fecha").Value)) = 4 Then
                    rs.Fields("FechaUTC").Value = Trim(rs.Fields("Fecha").Value)
                Else

                    rs.Fields("FechaUTC").Value = Mid(rs.Fields("Fecha").Value, 1, 4) & "-" & Mid(rs.Fields("Fecha").Value, 5, 2) & "-" & Mid(rs.Fields("Fecha").Value, 7, 2) & "T" & "00:00"

                End If

                rs.Fields("Hora").Value = ""

                rs.Fields("idLoc").Value = reg.Fields("NidGp").Value
                rs.Fields("nbLoc").Value = reg.Fields("GP").Value

                If Not IsDBNull(reg.Fields("idEstadio").Value) Then

                    Dim sIdEstadio As String
                    sIdEstadio = Trim(reg.Fields("idEstadio").Value)

                    If IsNumeric(sIdEstadio) Then
                        rs.Fields("idEstadio").Value = Trim(sIdEstadio)
                        rs.Fields("PaisLoc").Value = Trim(reg.Fields("PaisLoc").Value)
                    Else
                        rs.Fields("idEstadio").Value = GetIdEstadio(reg.Fields("NidGP").Value)
                        rs.Fields("PaisLoc").Value = GetPaisEstadio(rs.Fields("idEstadio").Value)
                    End If

                Else
                    rs.Fields("idEstadio").Value = GetIdEstadio(reg.Fields("NidGP").Value)
                    rs.Fields("PaisLoc").Value = GetPaisEstadio(rs.Fields("idEstadio").Value)
                End If

                rs.Fields("Jornada").Value = Jornada
                rs.Fields("idCal").Value = Jornada 'jornada histórica
                rs.Fields("idEstado").Value = 7

                Call AnadirACalendarioPruebas(rs.Fields("idCompe").Value, Jornada, rs.Fields("Fecha").Value)

                ' This increment has no lasting effect, since Jornada is read again from the next
                ' source row.
                Jornada = Jornada + 1
                rs.Update()
            Else
                ' Duplicates are only reported; the source row is skipped and the loop continues.
                MsgBox("Gran premio repetido, Temporada: " & Trim(reg.Fields("Temporada").Value) & " Nombre = " & Trim(reg.Fields("GP").Value) & " Modalidad: " & Trim(iCat), MsgBoxStyle.Critical, "Atencion")

            End If

            reg.MoveNext()

        Loop
        reg.Close()

        rs.Close()
        rs = Nothing

        bd.CloseDatabase(bdCampeonatos)
    End Sub
    ''' <summary>
    ''' Adds the four events of a round to CalendarioPruebas: Parrilla (idPruebaUnico -5), Carrera
    ''' (-1), General Pilotos (-101) and General Marcas (-104). idPrueba numbers them in blocks of
    ''' four per round, so round 3 gets 9, 10, 11 and 12. There is no existence check, so calling it
    ''' twice for the same round adds a second set.
    ''' </summary>
    Public Sub AnadirACalendarioPruebas(ByVal idCompe As Integer, ByVal Jornada As Integer, ByVal Fecha As String)

        ' The idCompe filter is only used to get an updatable recordset for AddNew; the rows it
        ' returns are not read.
        sql = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)
        Dim rs As New ADODB.Recordset

        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs.Fields("idCompe").Value = idCompe
        rs.Fields("idCal").Value = Jornada
        ' 4 * (Jornada - 1) + k puts event k of round n at idPrueba 4n - 4 + k; round 1 uses 1 to
        ' 4.
        rs.Fields("idPrueba").Value = 4 * (Jornada - 1) + 1
        rs.Fields("nbPrueba").Value = "Parrilla"
        rs.Fields("Fecha").Value = Fecha
        rs.Fields("Hora").Value = "0000"
        rs.Fields("idEstado").Value = 7
        rs.Fields("Orden").Value = 4
        rs.Fields("abrPrueba").Value = "Parrilla"
        ' These idPruebaUnico values are what GetIdPrueba and GetIdPruebaGeneral search for when
        ' results and standings are attached.
        rs.Fields("idPruebaUnico").Value = -5
        rs.Fields("Jornada").Value = Jornada
        ' Assumes Fecha is yyyymmdd, as in the F1 calendar mover.
        rs.Fields("FechaUTC").Value = Mid(Fecha, 1, 4) & "-" & Mid(Fecha, 5, 2) & "-" & Mid(Fecha, 7, 2) & "T" & "00:00"
        rs.Update()
        rs.AddNew()
        rs.Fields("idCompe").Value = idCompe
        rs.Fields("idCal").Value = Jornada
        rs.Fields("idPrueba").Value = 4 * (Jornada - 1) + 2
        rs.Fields("nbPrueba").Value = "Carrera"
        rs.Fields("Fecha").Value = Fecha
        rs.Fields("Hora").Value = "0000"
        rs.Fields("idEstado").Value = 7
        rs.Fields("Orden").Value = 5
        rs.Fields("abrPrueba").Value = "Carrera"
        rs.Fields("idPruebaUnico").Value = -1
        rs.Fields("Jornada").Value = Jornada
        rs.Fields("FechaUTC").Value = Mid(Fecha, 1, 4) & "-" & Mid(Fecha, 5, 2) & "-" & Mid(Fecha, 7, 2) & "T" & "00:00"
        rs.Update()


        rs.AddNew()
        rs.Fields("idCompe").Value = idCompe
        rs.Fields("idCal").Value = Jornada
        rs.Fields("idPrueba").Value = 4 * (Jornada - 1) + 3
        rs.Fields("nbPrueba").Value = "General Pilotos"
        rs.Fields("Fecha").Value = Fecha
        rs.Fields("Hora").Value = "0000"
        rs.Fields("idEstado").Value = 7
        rs.Fields("Orden").Value = 100
        rs.Fields("abrPrueba").Value = "General Pilotos"
        rs.Fields("idPruebaUnico").Value = -101
        rs.Fields("Jornada").Value = Jornada
        rs.Fields("FechaUTC").Value = Mid(Fecha, 1, 4) & "-" & Mid(Fecha, 5, 2) & "-" & Mid(Fecha, 7, 2) & "T" & "00:00"
        rs.Update()

        rs.AddNew()
        rs.Fields("idCompe").Value = idCompe
        rs.Fields("idCal").Value = Jornada
        rs.Fields("idPrueba").Value = 4 * (Jornada - 1) + 4
        rs.Fields("nbPrueba").Value = "General Marcas"
        rs.Fields("Fecha").Value = Fecha
        rs.Fields("Hora").Value = "0000"
        rs.Fields("idEstado").Value = 7
        rs.Fields("Orden").Value = 101
        rs.Fields("abrPrueba").Value = "General Marcas"
        rs.Fields("idPruebaUnico").Value = -104
        rs.Fields("Jornada").Value = Jornada
        rs.Fields("FechaUTC").Value = Mid(Fecha, 1, 4) & "-" & Mid(Fecha, 5, 2) & "-" & Mid(Fecha, 7, 2) & "T" & "00:00"
        rs.Update()

        rs.Close()
        rs = Nothing


    End Sub
    ''' <summary>
    ''' For each historical team, updates the Equipos row with the same id (idEquipoGSM and the
    ''' webEquipo text), or inserts a new one when the source row has a name. webEquipo is built
    ''' from quoted key=value pieces joined with ##.
    ''' </summary>
    Public Sub MoverEquipos(ByVal idDeporte As Integer)
        AbrirBaseHistorica(idDeporte)

        sql = "SELECT * FROM Equipos"


        Dim reg As DAO.Recordset

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        Dim Webequipo As String

        Do While Not reg.EOF

            ' Matched by id only, so the idDeporte passed in does not restrict the match.
            sql = "SELECT * FROM Equipos WHERE idEquipo =" & Trim(reg.Fields("NidEquipo").Value)

            Dim rs As New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Existing teams only get idEquipoGSM and webEquipo replaced; name, sport and division
            ' keep their current values.
            If Not rs.EOF Then
                rs.Fields("idEquipoGSM").Value = reg.Fields("NidEquipoUnico").Value
                If Not IsDBNull(reg.Fields("Onservaciones").Value) Then
                    Webequipo = """" & Trim(reg.Fields("EquipoUnico").Value) & """##""Observaciones""=" & Trim(reg.Fields("Onservaciones").Value) & """"
                    rs.Fields("webEquipo").Value = Webequipo
                Else
                    Webequipo = """" & Trim(reg.Fields("EquipoUnico").Value) & """##""Observaciones""="""
                    rs.Fields("webEquipo").Value = Webequipo
                End If

                rs.Update()
            Else
                ' Source rows without an Equipo name are skipped rather than inserted.
                If Not IsDBNull(reg.Fields("Equipo").Value) Then
                    rs.AddNew()
                    rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                    rs.Fields("nbEquipo").Value = reg.Fields("Equipo").Value
                    rs.Fields("idDeporte").Value = idDeporte
                    ' Motos teams store the source Modalidad as Division; F1 teams always get 1.
                    If idDeporte = 11 Then
                        rs.Fields("Division").Value = 1
                    Else
                        rs.Fields("Division").Value = reg.Fields("Modalidad").Value
                    End If
                    rs.Fields("idTipoEquipo").Value = 1
                    rs.Fields("idEquipoGSM").Value = reg.Fields("NidEquipoUnico").Value
                    ' ZZZ is the placeholder country used throughout this module when none is
                    ' known.
                    rs.Fields("Pais").Value = "ZZZ"
                    rs.Fields("usrAlta").Value = "AUT-Movido de Historico"

                    If idDeporte = 11 Then
                        If Not IsDBNull(reg.Fields("Onservaciones").Value) Then
                            Webequipo = """EquipoUnico""=""" & Trim(reg.Fields("EquipoUnico").Value) & """"
                            rs.Fields("webEquipo").Value = Webequipo
                        Else
                            Webequipo = """EquipoUnico""=""" & Trim(reg.Fields("EquipoUnico").Value) & """##""Observaciones""="""
                            rs.Fields("webEquipo").Value = Webequipo
                        End If
                    Else


                        ' Motos teams with a Sede get a Sede/Moto text; those without fall back to
                        ' the EquipoUnico/Observaciones form.
                        If Not IsDBNull(reg.Fields("Sede").Value) Then
                            Webequipo = """Sede""=""" & Trim(reg.Fields("Sede").Value) & """##""Moto""=" & Trim(reg.Fields("Moto").Value) & """"
                            rs.Fields("webEquipo").Value = Webequipo
                        Else
                            Webequipo = """" & Trim(reg.Fields("EquipoUnico").Value) & """##""Observaciones""="""
                            rs.Fields("webEquipo").Value = Webequipo
                        End If

                    End If

                    rs.Update()
                End If
            End If

            rs.Close()
            rs = Nothing

            reg.MoveNext()


        Loop

        reg.Close()

        bd.CloseDatabase(bdCampeonatos)


    End Sub
    ''' <summary>
    ''' Inserts historical players missing from Jugadores, keeping the source NidJugador as
    ''' idJugador. Players already present are left exactly as they are.
    ''' </summary>
    Public Sub MoverJugadores(ByVal idDeporte As Integer)
        AbrirBaseHistorica(idDeporte)

        sql = "SELECT * FROM Jugadores"


        Dim reg As DAO.Recordset

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Do While Not reg.EOF

            ' Matched by id only, across all sports.
            sql = "SELECT * FROM Jugadores WHERE idJugador =" & Trim(reg.Fields("NidJugador").Value)

            Dim rs As New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If Not rs.EOF Then

            Else

                ' Rows without a Jugador value are not inserted, even for motos, where the name is
                ' built from other columns.
                If Not IsDBNull(reg.Fields("Jugador").Value) Then
                    rs.AddNew()
                    rs.Fields("idJugador").Value = reg.Fields("NidJugador").Value
                    ' F1 uses the Jugador column for both name fields; motos joins the trimmed
                    ' Nombre and Apellidos with a space.
                    If idDeporte = 11 Then
                        rs.Fields("nbJugador").Value = reg.Fields("Jugador").Value
                        rs.Fields("ncJugador").Value = reg.Fields("Jugador").Value
                    Else
                        rs.Fields("nbJugador").Value = Trim(reg.Fields("Nombre").Value) & " " & Trim(reg.Fields("Apellidos").Value)
                        rs.Fields("ncJugador").Value = Trim(reg.Fields("Nombre").Value) & " " & Trim(reg.Fields("Apellidos").Value)
                    End If

                    rs.Fields("idDeporte").Value = idDeporte
                    ' A missing birth date is stored as the text 9999.
                    If Not IsDBNull(reg.Fields("FechaNacimiento").Value) Then
                        rs.Fields("FechaNac").Value = Trim(reg.Fields("FechaNacimiento").Value)
                    Else
                        rs.Fields("FechaNac").Value = "9999"
                    End If
                    ' Every migrated player gets the same fixed team, squad and position values.
                    rs.Fields("idEquipo").Value = 9999
                    rs.Fields("idEquipoPlantilla").Value = 881
                    rs.Fields("idDemarcacion").Value = 99
                    ' The country comes from Pais for F1 and from Nacionalidad for motos, with ZZZ
                    ' when it is null.
                    If idDeporte = 11 Then
                        If Not IsDBNull(reg.Fields("Pais").Value) Then
                            rs.Fields("Pais").Value = Trim(reg.Fields("Pais").Value)
                        Else
                            rs.Fields("Pais").Value = "ZZZ"
                        End If
                    Else
                        If Not IsDBNull(reg.Fields("Nacionalidad").Value) Then
                            rs.Fields("Pais").Value = Trim(reg.Fields("Nacionalidad").Value)
                        Else
                            rs.Fields("Pais").Value = "ZZZ"
                        End If
                    End If


                    rs.Fields("usrAlta").Value = "AUT-Movido de Historico"


                    rs.Update()
                End If
            End If

            rs.Close()
            rs = Nothing

            reg.MoveNext()


        Loop

        reg.Close()

        bd.CloseDatabase(bdCampeonatos)


    End Sub

    ''' <summary>
    ''' Stores one Noticias row per F1 circuit under INFO_ADICIONAL_CIRCUITOS, with idAccion set to
    ''' the circuit id and Prioridad 100. The Noticia text packs circuit data and the lap record as
    ''' ##-separated key=value pairs. Prioridad 100 keeps F1 rows apart from the motos rows for the
    ''' same circuit id, which use 1 to 3.
    ''' </summary>
    Public Sub MoverInfoAuxiliarCircuitosF1()
        AbrirBaseHistorica(11)

        sql = "SELECT * FROM Circuitos"

        Dim reg As DAO.Recordset

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Do While Not reg.EOF

            sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(INFO_ADICIONAL_CIRCUITOS)
            sql = sql & " AND idAccion =" & Trim(reg.Fields("Nid_Estadio").Value)
            ' Existence is tested against the Prioridad 100 row only, so motos rows for the same
            ' circuit do not block it.
            sql = sql & " AND Prioridad = 100"


            Dim rs As New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rs.EOF Then

                rs.AddNew()

                rs.Fields("idSeccion").Value = INFO_ADICIONAL_CIRCUITOS
                rs.Fields("idAccion").Value = Trim(reg.Fields("Nid_Estadio").Value)

                Dim Texto As String
                Texto = """Circuito""= """ & Trim(reg.Fields("Estadio").Value) & """"
                Texto = Texto & "##""Curvas""=""" & Trim(reg.Fields("Curvas").Value) & """"
                Texto = Texto & "##""CurvasDcha""=""" & Trim(reg.Fields("CurvasDcha").Value) & """"
                Texto = Texto & "##""CurvasIzda""=""" & Trim(reg.Fields("CurvasIzda").Value) & """"
                Texto = Texto & "##""Vueltas""=""" & Trim(reg.Fields("Vueltas").Value) & """"

                Texto = Texto & "##""VelocidadMax""=""" & Trim(reg.Fields("VelocidadMax").Value) & """"


                Texto = Texto & "##""Direccion""=""" & Trim(reg.Fields("Direccion").Value) & """"
                Texto = Texto & "##""Longitud""=""" & Trim(reg.Fields("Longitud").Value) & """"

                ' Only PrimerGp and the record holder fields get an explicit empty value when
                ' null.
                If Not IsDBNull(reg.Fields("PrimerGp").Value) Then
                    Texto = Texto & "##""PrimerGp""=""" & Trim(reg.Fields("PrimerGp").Value) & """"

                Else
                    Texto = Texto & "##""PrimerGp""="""""
                End If

                Texto = Texto & "##""RecordAño""=""" & Trim(reg.Fields("RecordAño").Value) & """"
                If Not IsDBNull(reg.Fields("RecordPiloto").Value) Then
                    Texto = Texto & "##""RecordPiloto""=""" & Trim(reg.Fields("RecordPiloto").Value) & """"

                Else
                    Texto = Texto & "##""RecordPiloto""="""""
                End If
                If Not IsDBNull(reg.Fields("RecordEquipo").Value) Then
                    Texto = Texto & "##""RecordEquipo""=""" & Trim(reg.Fields("RecordEquipo").Value) & """"

                Else
                    Texto = Texto & "##""RecordEquipo""="""""
                End If
                If Not IsDBNull(reg.Fields("RecordTiempo").Value) Then
                    Texto = Texto & "##""RecordTiempo""=""" & Trim(reg.Fields("RecordTiempo").Value) & """"

                Else
                    Texto = Texto & "##""RecordTiempo""="""""
                End If

                Texto = Texto & "##""RecordNidJugador""=""" & Trim(reg.Fields("RecordNidJugador").Value) & """"
                ' The key is written as RecordNidqEquipo. ArreglarInfoAdicional2 later renames it,
                ' and ArreglarInfoCicuitosNbMal reconciles it with RecordNidEquipo.
                Texto = Texto & "##""RecordNidqEquipo""=""" & Trim(reg.Fields("RecordNidEquipo").Value) & """"


                rs.Fields("Noticia").Value = Texto
                rs.Fields("Prioridad").Value = 100
                ' Titulo and Subtitulo hold the record holder ids as plain text.
                ' ArreglarInfoCicuitosNbMal reads Titulo as a player id, and
                ' ArreglarInfoAdicional3 copies both back into the text.
                rs.Fields("Titulo").Value = Trim(reg.Fields("RecordNidJugador").Value)
                rs.Fields("Subtitulo").Value = Trim(reg.Fields("RecordNidEquipo").Value)
                rs.Update()
            End If
            rs.Close()

            rs = Nothing

            reg.MoveNext()


        Loop

        reg.Close()

        bd.CloseDatabase(bdCampeonatos)
    End Sub
    ''' <summary>
    ''' Motos version of the circuit info mover. For each circuit that has no Noticias row with a
    ''' Prioridad other than 100, it writes three rows, one per category 1 to 3, from the
    ''' RecordXxx_1 to _3 columns, storing the category as Prioridad.
    ''' </summary>
    Public Sub MoverInfoAuxiliarCircuitosMotos()
        AbrirBaseHistorica(10)

        sql = "SELECT * FROM Circuitos"

        Dim reg As DAO.Recordset

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Do While Not reg.EOF

            sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(INFO_ADICIONAL_CIRCUITOS)
            sql = sql & " AND idAccion =" & Trim(reg.Fields("Nid_Estadio").Value)
            ' Excluding Prioridad 100 ignores the F1 row, so both sports can share the same
            ' idAccion.
            sql = sql & " AND Prioridad <> 100"


            Dim rs As New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Checked once per circuit: if any category row exists, none are added, so a partly
            ' written set is not completed.
            If rs.EOF Then

                For iCat As Integer = 1 To 3

                    rs.AddNew()

                    rs.Fields("idSeccion").Value = INFO_ADICIONAL_CIRCUITOS
                    rs.Fields("idAccion").Value = Trim(reg.Fields("Nid_Estadio").Value)

                    Dim Texto As String
                    Texto = """Circuito""= """ & Trim(reg.Fields("Estadio").Value) & """"
                    Texto = Texto & "##""Curvas""=""" & Trim(reg.Fields("Curvas").Value) & """"
                    Texto = Texto & "##""CurvasDcha""=""" & Trim(reg.Fields("CurvasDcha").Value) & """"
                    Texto = Texto & "##""CurvasIzda""=""" & Trim(reg.Fields("CurvasIzda").Value) & """"
                    Texto = Texto & "##""Vueltas""=""" & Trim(reg.Fields("Vueltas").Value) & """"
                    ' Null speed, direction and length become 0 here, unlike the F1 version.
                    If IsDBNull(reg.Fields("VelocidadMax").Value) Then
                        Texto = Texto & "##""VelocidadMax""=""" & "0" & """"
                    Else
                        Texto = Texto & "##""VelocidadMax""=""" & Trim(reg.Fields("VelocidadMax").Value) & """"
                    End If


                    If IsDBNull(reg.Fields("Direccion").Value) Then
                        Texto = Texto & "##""Direccion""=""" & "0" & """"
                    Else
                        Texto = Texto & "##""Direccion""=""" & Trim(reg.Fields("Direccion").Value) & """"
                    End If


                    If IsDBNull(reg.Fields("Longitud").Value) Then
                        Texto = Texto & "##""Longitud""=""" & "0" & """"
                    Else
                        Texto = Texto & "##""Longitud""=""" & Trim(reg.Fields("Longitud").Value) & """"
                    End If

                    If Not IsDBNull(reg.Fields("PrimerGp").Value) Then
                        Texto = Texto & "##""PrimerGp""=""" & Trim(reg.Fields("PrimerGp").Value) & """"

                    Else
                        Texto = Texto & "##""PrimerGp""="""""
                    End If

                    ' Column names are built from the category; for example, iCat 2 reads
                    ' RecordAño_2, RecordPiloto_2 and RecordTiempo_2.
                    If IsDBNull(reg.Fields("RecordAño_" & Trim(iCat)).Value) Then
                        Texto = Texto & "##""RecordAño""="""""
                    Else

                        Texto = Texto & "##""RecordAño""=""" & Trim(reg.Fields("RecordAño_" & Trim(iCat)).Value) & """"
                    End If
                    If Not IsDBNull(reg.Fields("RecordPiloto_" & Trim(iCat)).Value) Then
                        Texto = Texto & "##""RecordPiloto""=""" & Trim(reg.Fields("RecordPiloto_" & Trim(iCat)).Value) & """"

                    Else
                        Texto = Texto & "##""RecordPiloto""="""""
                    End If
                    If Not IsDBNull(reg.Fields("RecordEquipo_" & Trim(iCat)).Value) Then
                        Texto = Texto & "##""RecordEquipo""=""" & Trim(reg.Fields("RecordEquipo_" & Trim(iCat)).Value) & """"

                    Else
                        Texto = Texto & "##""RecordEquipo""="""""
                    End If
                    If Not IsDBNull(reg.Fields("RecordTiempo_" & Trim(iCat)).Value) Then
                        Texto = Texto & "##""RecordTiempo""=""" & Trim(reg.Fields("RecordTiempo_" & Trim(iCat)).Value) & """"

                    Else
                        Texto = Texto & "##""RecordTiempo""="""""
                    End If

                    If IsDBNull(reg.Fields("RecordNidJugador_" & Trim(iCat)).Value) Then
                        Texto = Texto & "##""RecordNidJugador""="""""
                    Else
                        Texto = Texto & "##""RecordNidJugador""=""" & Trim(reg.Fields("RecordNidJugador_" & Trim(iCat)).Value) & """"
                    End If

                    If IsDBNull(reg.Fields("RecordNidEquipo_" & Trim(iCat)).Value) Then
                        Texto = Texto & "##""RecordNidqEquipo""="""""
                    Else
                        Texto = Texto & "##""RecordNidqEquipo""=""" & Trim(reg.Fields("RecordNidEquipo_" & Trim(iCat)).Value) & """"
                    End If


                    rs.Fields("Noticia").Value = Texto
                    ' The category number becomes Prioridad, which ArreglarInfoAdicional later
                    ' maps to idDeporte 10.
                    rs.Fields("Prioridad").Value = iCat
                    ' Titulo and Subtitulo get 0 rather than an empty value when the record holder
                    ' ids are null.
                    If IsDBNull(reg.Fields("RecordNidJugador_" & Trim(iCat)).Value) Then
                        rs.Fields("Titulo").Value = "0"
                    Else

                        rs.Fields("Titulo").Value = Trim(reg.Fields("RecordNidJugador_" & Trim(iCat)).Value)
                    End If

                    If IsDBNull(reg.Fields("RecordNidEquipo_" & Trim(iCat)).Value) Then
                        rs.Fields("Subtitulo").Value = "0"
                    Else

                        rs.Fields("Subtitulo").Value = Trim(reg.Fields("RecordNidEquipo_" & Trim(iCat)).Value)
                    End If
                    rs.Update()
                Next
            End If
            rs.Close()

            rs = Nothing

            reg.MoveNext()


        Loop

        reg.Close()

        bd.CloseDatabase(bdCampeonatos)
    End Sub

    ''' <summary>
    ''' Stores one Noticias row per historical F1 fastest lap under INFO_ADICIONAL_VUELTA_RAPIDA,
    ''' keyed by circuit (idAccion) and season (idRevision). A row already present for that pair is
    ''' kept, so a second record type for the same circuit and season is not stored.
    ''' </summary>
    Public Sub MoverVueltasRapidasF1()
        AbrirBaseHistorica(11)

        sql = "SELECT * FROM VueltaRapida"

        Dim reg As DAO.Recordset

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Do While Not reg.EOF

            sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
            sql = sql & " AND idAccion =" & Trim(reg.Fields("NidCircuito").Value)
            sql = sql & " AND idRevision =" & Trim(reg.Fields("Temporada").Value)
            Dim rs As New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rs.EOF Then

                rs.AddNew()

                rs.Fields("idSeccion").Value = INFO_ADICIONAL_VUELTA_RAPIDA
                rs.Fields("idAccion").Value = Trim(reg.Fields("NidCircuito").Value)
                rs.Fields("idRevision").Value = Trim(reg.Fields("Temporada").Value)
                rs.Fields("Titulo").Value = Trim(reg.Fields("NidJugador").Value)
                rs.Fields("Subtitulo").Value = Trim(reg.Fields("NidEquipo").Value)

                ' Prioridad 100 marks the row as F1, as in the circuit info.
                rs.Fields("Prioridad").Value = 100
                ' The lap time goes into FechaCreacion and the record type into HoraCreacion as
                ' plain text; the motos version matches on HoraCreacion to tell types apart.
                rs.Fields("FechaCreacion").Value = Trim(reg.Fields("Tiempo").Value)
                rs.Fields("HoraCreacion").Value = Trim(reg.Fields("Tipo").Value)


                Dim Texto As String
                ' The text includes a Pais pair, which is what ArreglarPaisCOIenInfoCicuitos reads
                ' to add PaisCOI.
                Texto = """Circuito=""" & Trim(reg.Fields("Circuito").Value) & """"
                Texto = Texto & "##""Jugador""=""" & Trim(reg.Fields("Jugador").Value) & """"
                Texto = Texto & "##""NidJugador""=""" & Trim(reg.Fields("NidJugador").Value) & """"
                Texto = Texto & "##""Equipo""=""" & Trim(reg.Fields("Equipo").Value) & """"
                Texto = Texto & "##""NidEquipo""=""" & Trim(reg.Fields("NidEquipo").Value) & """"
                Texto = Texto & "##""Modalidad""=""" & Trim(reg.Fields("Modalidad").Value) & """"
                Texto = Texto & "##""Tipo""=""" & Trim(reg.Fields("Tipo").Value) & """"
                Texto = Texto & "##""Tiempo""=""" & Trim(reg.Fields("Tiempo").Value) & """"
                Texto = Texto & "##""Pais""=""" & Trim(reg.Fields("Pais").Value) & """"
                Texto = Texto & "##""Temporada""=""" & Trim(reg.Fields("Temporada").Value) & """"

                rs.Fields("Noticia").Value = Texto


                rs.Update()
            End If
            rs.Close()

            rs = Nothing

            reg.MoveNext()


        Loop

        reg.Close()

        bd.CloseDatabase(bdCampeonatos)
    End Sub

    ''' <summary>
    ''' Processes categories 1 to 3 one after another. A row counts as new only if no Noticias row
    ''' matches circuit, season, category (Prioridad) and type (HoraCreacion), so several record
    ''' types per circuit and season can coexist.
    ''' </summary>
    Public Sub MoverVueltasRapidasMotos()
        AbrirBaseHistorica(10)

        For Modalidad As Int16 = 1 To 3

            sql = "SELECT * FROM VueltaRapida"
            sql = sql & " WHERE Modalidad = " & Trim(Modalidad)

            Dim reg As DAO.Recordset

            ' One source query per category, closed at the end of each pass.
            reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)


            Do While Not reg.EOF

                sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
                sql = sql & " AND idAccion =" & Trim(reg.Fields("NidCircuito").Value)
                sql = sql & " AND idRevision =" & Trim(reg.Fields("Temporada").Value)
                sql = sql & " AND Prioridad = " & Trim(Modalidad)
                ' Single quotes in Tipo are doubled so the quoted literal stays valid.
                sql = sql & " AND HoraCreacion = '" & Replace(Trim(reg.Fields("Tipo").Value), "'", "''") & "'"

                Dim rs As New ADODB.Recordset
                rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If rs.EOF Then

                    rs.AddNew()

                    rs.Fields("idSeccion").Value = INFO_ADICIONAL_VUELTA_RAPIDA
                    rs.Fields("idAccion").Value = Trim(reg.Fields("NidCircuito").Value)
                    rs.Fields("idRevision").Value = Trim(reg.Fields("Temporada").Value)
                    rs.Fields("Titulo").Value = Trim(reg.Fields("NidJugador").Value)
                    rs.Fields("Subtitulo").Value = Trim(reg.Fields("NidEquipo").Value)

                    rs.Fields("Prioridad").Value = Modalidad
                    rs.Fields("FechaCreacion").Value = Trim(reg.Fields("Tiempo").Value)
                    rs.Fields("HoraCreacion").Value = Trim(reg.Fields("Tipo").Value)

                    Dim Texto As String
                    Texto = """Circuito=""" & Trim(reg.Fields("Circuito").Value) & """"
                    Texto = Texto & "##""Jugador""=""" & Trim(reg.Fields("Jugador").Value) & """"
                    Texto = Texto & "##""NidJugador""=""" & Trim(reg.Fields("NidJugador").Value) & """"
                    Texto = Texto & "##""Equipo""=""" & Trim(reg.Fields("Equipo").Value) & """"
                    Texto = Texto & "##""NidEquipo""=""" & Trim(reg.Fields("NidEquipo").Value) & """"
                    Texto = Texto & "##""Modalidad""=""" & Trim(reg.Fields("Modalidad").Value) & """"
                    Texto = Texto & "##""Tipo""=""" & Trim(reg.Fields("Tipo").Value) & """"
                    Texto = Texto & "##""Tiempo""=""" & Trim(reg.Fields("Tiempo").Value) & """"
                    Texto = Texto & "##""Pais""=""" & Trim(reg.Fields("Pais").Value) & """"
                    Texto = Texto & "##""Temporada""=""" & Trim(reg.Fields("Temporada").Value) & """"

                    rs.Fields("Noticia").Value = Texto


                    rs.Update()
                End If
                rs.Close()

                rs = Nothing

                reg.MoveNext()


            Loop

            reg.Close()

        Next Modalidad

        bd.CloseDatabase(bdCampeonatos)
    End Sub
    ''' <summary>
    ''' For each F1 season before 2013 registered under idCompeUnico 7303, newest first, copies
    ''' every source result into ClasificacionPruebas twice: once against the round's Carrera event
    ''' (-1) and once against its Parrilla event (-5). At each new date, the event ids are looked up
    ''' and the source positions of that round are renumbered before any row is copied.
    ''' </summary>
    Public Sub MoverResultadosf1()
        AbrirBaseHistorica(11)

        Dim reg As DAO.Recordset

        ' ORDER BY Temporada DESC processes the newest season first; each season is independent of
        ' the others.
        sql = "SELECT * FROM CompeticionesUID_Detalle WHERE idCompeUnico = 7303 AND  Temporada < 2013"
        sql = sql & " ORDER BY Temporada DESC"

        Dim Temporada As Integer
        Dim idPrueba As Integer
        Dim idPruebaPrev As Integer
        Dim Jornada As Integer
        Dim idCompe As Integer


        Dim rs1 As New ADODB.Recordset
        rs1.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rs1.EOF

            Temporada = rs1.Fields("Temporada").Value
            idCompe = rs1.Fields("idCompe").Value
            ' The source is filtered by season only; rows of one season are grouped into rounds by
            ' their date below.
            sql = "SELECT * FROM Resultados WHERE Temporada =" & Trim(Temporada)
            sql = sql & " ORDER BY Fecha"

            reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Dim sFechaClf As String


            sFechaClf = ""

            Do While Not reg.EOF

                ' A change of Fecha marks a new round, so all rows of one round must share the
                ' same date text.
                If sFechaClf <> Trim(reg.Fields("Fecha").Value) Then

                    sFechaClf = Trim(reg.Fields("Fecha").Value)

                    Jornada = reg.Fields("Jornada").Value

                    ' Returns 0 when the calendar has no such event for the round, and 0 is then
                    ' written as idPrueba.
                    idPrueba = GetIdPrueba(idCompe, reg.Fields("Jornada").Value, -1)
                    idPruebaPrev = GetIdPrueba(idCompe, reg.Fields("Jornada").Value, -5)

                    ' Renumbering edits the source Resultados rows of this round in the historical
                    ' file, and needs bdCampeonatos open.
                    Call ReordenacionPuestosSinecesarioF1(Temporada, Jornada)

                End If


                ' The idPrueba = -10 filter only serves to open an updatable recordset; both
                ' AddNew calls below use it as a writer.
                sql = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe) & " AND idPrueba = -10"
                Dim rs As New ADODB.Recordset

                rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()
                rs.Fields("idCompe").Value = idCompe
                rs.Fields("idPrueba").Value = idPrueba
                rs.Fields("idClf").Value = 1
                rs.Fields("idPruebaUnico").Value = 1
                rs.Fields("Jornada").Value = reg.Fields("Jornada").Value
                rs.Fields("Puesto").Value = reg.Fields("Puesto").Value
                rs.Fields("idJugador").Value = reg.Fields("NidJugador").Value
                rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                rs.Fields("Puntos").Value = reg.Fields("Puntos").Value


                rs.Fields("Puesto").Value = reg.Fields("Puesto").Value


                rs.Fields("Abandono").Value = reg.Fields("Abandono").Value

                Dim sTiempo As String = Trim(reg.Fields("Tiempo").Value)

                ' A Tiempo containing Z holds a lap count instead of a time: the Z is removed and
                ' the rest stored in Vueltas, or 0 if it is not numeric. A ten-character value is
                ' split 3+2+2+rest, so 0013045123 gives 001 hours, 30 minutes, 45 seconds and 123.
                ' Other lengths leave all four time fields unset.
                If InStr(sTiempo, "Z", CompareMethod.Binary) > 0 Then
                    sTiempo = Replace(sTiempo, "Z", "", 1, -1, CompareMethod.Binary)
                    If IsNumeric(sTiempo) Then
                        rs.Fields("Vueltas").Value = Trim(sTiempo)
                    Else
                        rs.Fields("Vueltas").Value = 0
                    End If
                ElseIf Len(sTiempo) = 10 Then

                    rs.Fields("Tiempo_hor").Value = Trim(Mid(sTiempo, 1, 3))
                    rs.Fields("Tiempo_min").Value = Trim(Mid(sTiempo, 4, 2))
                    rs.Fields("Tiempo_seg").Value = Trim(Mid(sTiempo, 6, 2))
                    rs.Fields("Tiempo_dec").Value = Trim(Mid(sTiempo, 8))

                End If



                rs.Update()


                ' The grid row repeats the player and team, takes Puesto from PtoParrilla, and
                ' uses idPruebaUnico 5.
                rs.AddNew()

                rs.Fields("idCompe").Value = idCompe
                rs.Fields("idPrueba").Value = idPruebaPrev
                rs.Fields("idClf").Value = 1
                rs.Fields("idPruebaUnico").Value = 5
                rs.Fields("Jornada").Value = reg.Fields("Jornada").Value
                rs.Fields("Puesto").Value = reg.Fields("PtoParrilla").Value
                rs.Fields("idJugador").Value = reg.Fields("NidJugador").Value
                rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                rs.Fields("Puesto").Value = Trim(reg.Fields("PtoParrilla").Value)
                rs.Update()

                rs.Close()
                rs = Nothing


                reg.MoveNext()


            Loop

            reg.Close()

            rs1.MoveNext()

        Loop
        rs1.Close()
        rs1 = Nothing


        bd.CloseDatabase(bdCampeonatos)

    End Sub
    ''' <summary>
    ''' Motos version of the results mover for one idCompeUnico and category. Source rows are
    ''' filtered by Modalidad, rows with Puesto 99999 are left out, and a new round is detected by a
    ''' change in Jornada rather than in date.
    ''' </summary>
    Public Sub MoverResultadosMotos(ByVal idCompeUnico As Integer, ByVal iCat As Integer)
        AbrirBaseHistorica(10)

        Dim reg As DAO.Recordset

        sql = "SELECT * FROM CompeticionesUID_Detalle WHERE idCompeUnico = " & Trim(idCompeUnico) & "  AND  Temporada < 2013"
        sql = sql & " ORDER BY Temporada DESC"

        Dim Temporada As Integer
        Dim idPrueba As Integer
        Dim idPruebaPrev As Integer
        Dim Jornada As Integer
        Dim idCompe As Integer


        Dim rs1 As New ADODB.Recordset
        rs1.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rs1.EOF

            Temporada = rs1.Fields("Temporada").Value
            idCompe = rs1.Fields("idCompe").Value
            sql = "SELECT * FROM Resultados WHERE Temporada =" & Trim(Temporada)
            sql = sql & " AND Modalidad = " & Trim(iCat)
            ' Excluding 99999 here matches the same exclusion in
            ' ReordenacionPuestosSinecesarioMotos.
            sql = sql & " AND Puesto <> 99999"
            sql = sql & " ORDER BY Jornada"

            reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Dim sFechaClf As String

            ' Starting at 0 makes the first row open a round, as long as source rounds are
            ' numbered from 1.
            Jornada = 0

            Do While Not reg.EOF

                If Jornada <> reg.Fields("Jornada").Value Then

                    sFechaClf = Trim(reg.Fields("Fecha").Value)

                    Jornada = reg.Fields("Jornada").Value

                    idPrueba = GetIdPrueba(idCompe, reg.Fields("Jornada").Value, -1)
                    idPruebaPrev = GetIdPrueba(idCompe, reg.Fields("Jornada").Value, -5)

                    ' Renumbers this round's positions and grid slots for the category before any
                    ' of its rows are copied.
                    Call ReordenacionPuestosSinecesarioMotos(Temporada, Jornada, iCat)

                End If


                sql = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe) & " AND idPrueba = -10"
                Dim rs As New ADODB.Recordset

                rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()
                rs.Fields("idCompe").Value = idCompe
                rs.Fields("idPrueba").Value = idPrueba
                rs.Fields("idClf").Value = 1
                rs.Fields("idPruebaUnico").Value = 1
                rs.Fields("Jornada").Value = reg.Fields("Jornada").Value
                rs.Fields("Puesto").Value = reg.Fields("Puesto").Value
                rs.Fields("idJugador").Value = reg.Fields("NidJugador").Value
                rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                rs.Fields("Puntos").Value = reg.Fields("Puntos").Value


                rs.Fields("Puesto").Value = reg.Fields("Puesto").Value


                rs.Fields("Abandono").Value = reg.Fields("Abandono").Value
                ' A null Tiempo leaves Vueltas and all time fields unset.
                If Not IsDBNull(reg.Fields("Tiempo").Value) Then
                    Dim sTiempo As String = Trim(reg.Fields("Tiempo").Value)

                    ' Same Z and ten-character rules as in the F1 mover.
                    If InStr(sTiempo, "Z", CompareMethod.Binary) > 0 Then
                        sTiempo = Replace(sTiempo, "Z", "", 1, -1, CompareMethod.Binary)
                        If IsNumeric(sTiempo) Then
                            rs.Fields("Vueltas").Value = Trim(sTiempo)
                        Else
                            rs.Fields("Vueltas").Value = 0
                        End If
                    ElseIf Len(sTiempo) = 10 Then

                        rs.Fields("Tiempo_hor").Value = Trim(Mid(sTiempo, 1, 3))
                        rs.Fields("Tiempo_min").Value = Trim(Mid(sTiempo, 4, 2))
                        rs.Fields("Tiempo_seg").Value = Trim(Mid(sTiempo, 6, 2))
                        rs.Fields("Tiempo_dec").Value = Trim(Mid(sTiempo, 8))

                    End If
                End If



                rs.Update()


                rs.AddNew()

                rs.Fields("idCompe").Value = idCompe
                rs.Fields("idPrueba").Value = idPruebaPrev
                rs.Fields("idClf").Value = 1
                rs.Fields("idPruebaUnico").Value = 5
                rs.Fields("Jornada").Value = reg.Fields("Jornada").Value
                rs.Fields("Puesto").Value = reg.Fields("PtoParrilla").Value
                rs.Fields("idJugador").Value = reg.Fields("NidJugador").Value
                rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                rs.Fields("Puesto").Value = Trim(reg.Fields("PtoParrilla").Value)
                rs.Update()

                rs.Close()
                rs = Nothing


                reg.MoveNext()


            Loop

            reg.Close()

            rs1.MoveNext()

        Loop
        rs1.Close()
        rs1 = Nothing


        bd.CloseDatabase(bdCampeonatos)

    End Sub

    ''' <summary>
    ''' Returns the idPrueba of the event with the given idPruebaUnico in one round of a
    ''' competition, or 0 if none. It uses a local sql, so the caller's shared sql string is left
    ''' alone.
    ''' </summary>
    Public Function GetIdPrueba(ByVal idCompe As Integer, ByVal Jornada As Integer, ByVal idPruebaUnico As Integer) As Integer

        GetIdPrueba = 0

        Dim sql As String

        sql = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)
        sql = sql & " AND  Jornada =  " & Trim(Jornada)
        sql = sql & " AND  idPruebaUnico =  " & Trim(idPruebaUnico)

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            GetIdPrueba = rs.Fields("idPrueba").Value
        End If
        rs.Close()

        rs = Nothing

    End Function

    ''' <summary>
    ''' Same lookup as GetIdPrueba, with the last two arguments in the other order. The standings
    ''' movers call it with -101 or -104 and the competition's last round.
    ''' </summary>
    Public Function GetIdPruebaGeneral(ByVal idCompe As Integer, ByVal idPruebaUnico As Integer, ByVal Jornada As Integer) As Integer

        GetIdPruebaGeneral = 0

        Dim sql As String

        sql = "SELECT idPrueba  FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)
        sql = sql & " AND  Jornada =  " & Trim(Jornada)
        sql = sql & " AND  idPruebaUnico =  " & Trim(idPruebaUnico)

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            GetIdPruebaGeneral = rs.Fields("idPrueba").Value
        End If
        rs.Close()

        rs = Nothing

    End Function
    ''' <summary>
    ''' Returns the highest Jornada stored in CalendarioPruebas for the competition; the standings
    ''' movers attach final standings to that round.
    ''' </summary>
    Public Function GetUltimaJornada(ByVal idCompe As Integer, ByVal idPruebaUnico As Integer) As Integer

        GetUltimaJornada = 0

        Dim sql As String

        sql = "SELECT Max(Jornada) FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompe)

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            GetUltimaJornada = rs.Fields(0).Value
        End If
        rs.Close()

        rs = Nothing

    End Function
    ''' <summary>
    ''' Copies each F1 season's final driver standings (source rows with Orden 0) into
    ''' ClasificacionPruebas. They are attached to the General Pilotos event (-101) of the
    ''' competition's last round, with idClf 99 and idPruebaUnico 101. Rows with Puesto 99 are not
    ''' copied.
    ''' </summary>
    Public Sub MoverClasifcacionesGeneralesFinalesJugadoresF1()
        AbrirBaseHistorica(11)

        Dim reg As DAO.Recordset

        sql = "SELECT * FROM CompeticionesUID_Detalle WHERE idCompeUnico = 7303 AND  Temporada < 2013"
        sql = sql & " ORDER BY Temporada DESC"

        Dim Temporada As Integer
        Dim idPruebaGeneral As Integer

        Dim UltimaJornada As Integer
        Dim idCompe As Integer


        Dim rs1 As New ADODB.Recordset
        rs1.Open(sql, bdMySQL)

        Do While Not rs1.EOF

            Temporada = rs1.Fields("Temporada").Value
            idCompe = rs1.Fields("idCompe").Value
            ' Ordered by Puesto so rows are inserted from first place down.
            sql = "SELECT * FROM ClasificacionJugadores WHERE Temporada =" & Trim(Temporada) & " AND Orden = 0"
            sql = sql & " ORDER BY Puesto"

            reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Dim sFechaClf As String


            sFechaClf = ""

            Do While Not reg.EOF

                ' Every row in this query has the same season, so the event lookup runs once per
                ' season.
                If sFechaClf <> Trim(reg.Fields("Temporada").Value) Then

                    sFechaClf = Trim(reg.Fields("Temporada").Value)


                    UltimaJornada = GetUltimaJornada(idCompe, -101)
                    ' Returns 0 if the last round has no General Pilotos event, and 0 is then
                    ' written as idPrueba.
                    idPruebaGeneral = GetIdPruebaGeneral(idCompe, -101, UltimaJornada)


                End If

                If reg.Fields("Puesto").Value <> 99 Then



                    sql = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe) & " AND idPrueba = -10"
                    Dim rs As New ADODB.Recordset

                    rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    rs.AddNew()
                    rs.Fields("idCompe").Value = idCompe
                    rs.Fields("idPrueba").Value = idPruebaGeneral
                    rs.Fields("idClf").Value = 99
                    rs.Fields("idPruebaUnico").Value = 101
                    rs.Fields("Jornada").Value = UltimaJornada
                    rs.Fields("Puesto").Value = reg.Fields("Puesto").Value
                    rs.Fields("idJugador").Value = reg.Fields("NidJugador").Value
                    rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                    rs.Fields("Puntos").Value = reg.Fields("Puntos").Value
                    ' The source Poles count is kept in PuestosTmp.
                    rs.Fields("PuestosTmp").Value = reg.Fields("Poles").Value

                    rs.Update()

                    rs.Close()
                    rs = Nothing
                End If


                reg.MoveNext()


            Loop

            reg.Close()

            rs1.MoveNext()

        Loop
        rs1.Close()
        rs1 = Nothing


    End Sub
    ''' <summary>
    ''' Motos version of the driver standings mover for one idCompeUnico and category. Before
    ''' reading, ReordenacionPuestos99Motos renumbers unplaced rows from 101 upward. Rows with Orden
    ''' up to 1 are then copied when Puesto is neither 99 nor 0 or below, so those renumbered rows,
    ''' from 101 on, are copied too.
    ''' </summary>
    Public Sub MoverClasifcacionesGeneralesFinalesJugadoresMotos(ByVal idCompeUnico As Integer, ByVal iCat As Int16)

        AbrirBaseHistorica(10)

        Dim reg As DAO.Recordset

        sql = "SELECT * FROM CompeticionesUID_Detalle WHERE idCompeUnico = " & Trim(idCompeUnico) & "  AND  Temporada < 2013"
        sql = sql & " ORDER BY Temporada DESC"

        Dim Temporada As Integer
        Dim idPruebaGeneral As Integer

        Dim UltimaJornada As Integer
        Dim idCompe As Integer


        Dim rs1 As New ADODB.Recordset
        rs1.Open(sql, bdMySQL)

        Do While Not rs1.EOF

            Temporada = rs1.Fields("Temporada").Value
            idCompe = rs1.Fields("idCompe").Value

            ' The renumbering is not limited to iCat, and it runs again on each of the three calls
            ' per season.
            Call ReordenacionPuestos99Motos(Temporada, iCat)
            sql = "SELECT * FROM ClasificacionJugadores WHERE Temporada =" & Trim(Temporada)
            sql = sql & " AND Modalidad = " & Trim(iCat)
            sql = sql & " AND Orden <= 1"
            sql = sql & " ORDER BY Puesto"

            reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Dim sFechaClf As String


            sFechaClf = ""

            Do While Not reg.EOF

                If sFechaClf <> Trim(reg.Fields("Temporada").Value) Then

                    sFechaClf = Trim(reg.Fields("Temporada").Value)


                    UltimaJornada = GetUltimaJornada(idCompe, -101)
                    idPruebaGeneral = GetIdPruebaGeneral(idCompe, -101, UltimaJornada)

                End If

                ' Puesto 0 rows were renumbered above, so after renumbering this test drops only
                ' positions of 99 or below 0.
                If reg.Fields("Puesto").Value <> 99 And reg.Fields("Puesto").Value > 0 Then



                    sql = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe) & " AND idPrueba = -10"
                    Dim rs As New ADODB.Recordset

                    rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    rs.AddNew()
                    rs.Fields("idCompe").Value = idCompe
                    rs.Fields("idPrueba").Value = idPruebaGeneral
                    rs.Fields("idClf").Value = 99
                    rs.Fields("idPruebaUnico").Value = 101
                    rs.Fields("Jornada").Value = UltimaJornada
                    rs.Fields("Puesto").Value = reg.Fields("Puesto").Value
                    rs.Fields("idJugador").Value = reg.Fields("NidJugador").Value
                    rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                    rs.Fields("Puntos").Value = reg.Fields("Puntos").Value
                    rs.Fields("PuestosTmp").Value = reg.Fields("Poles").Value

                    rs.Update()

                    rs.Close()
                    rs = Nothing
                End If


                reg.MoveNext()


            Loop

            reg.Close()

            rs1.MoveNext()

        Loop
        rs1.Close()
        rs1 = Nothing


    End Sub
    ''' <summary>
    ''' Copies each F1 season's final team standings into ClasificacionPruebas, attached to the
    ''' General Marcas event (-104) of the competition's last round, with idClf 99 and idPruebaUnico
    ''' 104. No player is set, and rows with Puesto 99 are skipped.
    ''' </summary>
    Public Sub MoverClasifcacionesGeneralesFinalesEquiposF1()
        AbrirBaseHistorica(11)

        Dim reg As DAO.Recordset

        sql = "SELECT * FROM CompeticionesUID_Detalle WHERE idCompeUnico = 7303 AND  Temporada < 2013"
        sql = sql & " ORDER BY Temporada DESC"

        Dim Temporada As Integer
        Dim idPruebaGeneral As Integer

        Dim UltimaJornada As Integer
        Dim idCompe As Integer


        Dim rs1 As New ADODB.Recordset
        rs1.Open(sql, bdMySQL)

        Do While Not rs1.EOF

            Temporada = rs1.Fields("Temporada").Value
            idCompe = rs1.Fields("idCompe").Value
            sql = "SELECT * FROM ClasificacionEquipos WHERE Temporada = " & Trim(Temporada)
            sql = sql & " ORDER BY Puesto"

            reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Dim sFechaClf As String


            sFechaClf = ""

            Do While Not reg.EOF

                If sFechaClf <> Trim(reg.Fields("Temporada").Value) Then

                    sFechaClf = Trim(reg.Fields("Temporada").Value)


                    ' The lookup runs once per season, as every row of this query shares one
                    ' season.
                    UltimaJornada = GetUltimaJornada(idCompe, -104)
                    idPruebaGeneral = GetIdPruebaGeneral(idCompe, -104, UltimaJornada)


                End If

                If reg.Fields("Puesto").Value <> 99 Then


                    sql = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe) & " AND idPrueba = -10"
                    Dim rs As New ADODB.Recordset

                    rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    rs.AddNew()
                    rs.Fields("idCompe").Value = idCompe
                    rs.Fields("idPrueba").Value = idPruebaGeneral
                    rs.Fields("idClf").Value = 99
                    rs.Fields("idPruebaUnico").Value = 104
                    rs.Fields("Jornada").Value = UltimaJornada
                    rs.Fields("Puesto").Value = reg.Fields("Puesto").Value
                    rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                    rs.Fields("Puntos").Value = reg.Fields("Puntos").Value

                    rs.Update()

                    rs.Close()
                    rs = Nothing
                End If


                reg.MoveNext()


            Loop

            reg.Close()

            rs1.MoveNext()

        Loop
        rs1.Close()
        rs1 = Nothing

        bd.CloseDatabase(bdCampeonatos)

    End Sub
    ''' <summary>
    ''' Motos version of the team standings mover, restricted to one category through Modalidad.
    ''' Otherwise it attaches rows to the General Marcas event of the last round, as in the F1
    ''' version.
    ''' </summary>
    Public Sub MoverClasifcacionesGeneralesFinalesEquiposMotos(ByVal idCompeUnico As Integer, ByVal iCat As Int16)
        AbrirBaseHistorica(10)

        Dim reg As DAO.Recordset

        sql = "SELECT * FROM CompeticionesUID_Detalle WHERE idCompeUnico = " & Trim(idCompeUnico) & " AND  Temporada < 2013"
        sql = sql & " ORDER BY Temporada DESC"

        Dim Temporada As Integer
        Dim idPruebaGeneral As Integer

        Dim UltimaJornada As Integer
        Dim idCompe As Integer


        Dim rs1 As New ADODB.Recordset
        rs1.Open(sql, bdMySQL)

        Do While Not rs1.EOF

            Temporada = rs1.Fields("Temporada").Value
            idCompe = rs1.Fields("idCompe").Value
            sql = "SELECT * FROM ClasificacionEquipos WHERE Temporada = " & Trim(Temporada)
            sql = sql & " AND Modalidad = " & Trim(iCat)
            sql = sql & " ORDER BY Puesto"

            reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Dim sFechaClf As String


            sFechaClf = ""

            Do While Not reg.EOF

                If sFechaClf <> Trim(reg.Fields("Temporada").Value) Then

                    sFechaClf = Trim(reg.Fields("Temporada").Value)


                    UltimaJornada = GetUltimaJornada(idCompe, -104)
                    idPruebaGeneral = GetIdPruebaGeneral(idCompe, -104, UltimaJornada)


                End If

                If reg.Fields("Puesto").Value <> 99 Then


                    sql = "SELECT * FROM ClasificacionPruebas WHERE idCompe = " & Trim(idCompe) & " AND idPrueba = -10"
                    Dim rs As New ADODB.Recordset

                    rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    rs.AddNew()
                    rs.Fields("idCompe").Value = idCompe
                    rs.Fields("idPrueba").Value = idPruebaGeneral
                    rs.Fields("idClf").Value = 99
                    rs.Fields("idPruebaUnico").Value = 104
                    rs.Fields("Jornada").Value = UltimaJornada
                    rs.Fields("Puesto").Value = reg.Fields("Puesto").Value
                    rs.Fields("idEquipo").Value = reg.Fields("NidEquipo").Value
                    rs.Fields("Puntos").Value = reg.Fields("Puntos").Value

                    rs.Update()

                    rs.Close()
                    rs = Nothing
                End If


                reg.MoveNext()


            Loop

            reg.Close()

            rs1.MoveNext()

        Loop
        rs1.Close()
        rs1 = Nothing

        bd.CloseDatabase(bdCampeonatos)
    End Sub

    ''' <summary>
    ''' For F1 competitions from 2013 on, sets each Calendario row's idLoc to the historical NidGP
    ''' whose NidEstadioGs equals the row's idEstadio. Rows with no match keep their idLoc, and when
    ''' several grand prix share a stadium the first one returned wins.
    ''' </summary>
    Public Sub PonerIdLocAlosQueEstanEnBaseF1()
        AbrirBaseHistorica(11)

        Dim reg As DAO.Recordset

        ' Complements the result movers, which only handle seasons before 2013.
        sql = "SELECT * FROM CompeticionesUID_Detalle WHERE idCompeUnico = 7303 AND  Temporada >= 2013"
        sql = sql & " ORDER BY Temporada DESC"

        Dim rs1 As New ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        rs1.Open(sql, bdMySQL)

        Do While Not rs1.EOF

            sql = "SELECT * FROM Calendario WHERE idCompe = " & Trim(rs1.Fields("idCompe").Value)
            rs2 = New ADODB.Recordset
            ' Opened updatable because idLoc is written back to the current row.
            rs2.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs2.EOF

                ' idEstadio is pasted into the SQL, so a null or non-numeric value breaks this
                ' query.
                sql = "SELECT * FROM GrandesPremios WHERE NidEstadioGs = " & Trim(rs2.Fields("idEstadio").Value)
                reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

                If Not reg.EOF Then

                    rs2.Fields("idLoc").Value = reg.Fields("NidGP").Value

                    rs2.Update()
                End If
                reg.Close()
                rs2.MoveNext()
            Loop

            rs2.Close()

            rs2 = Nothing


            rs1.MoveNext()

        Loop
        rs1.Close()
        rs1 = Nothing

        bd.CloseDatabase(bdCampeonatos)

    End Sub
    ''' <summary>
    ''' Motos version for one idCompeUnico; the matching against GrandesPremios is the same as in
    ''' the F1 routine.
    ''' </summary>
    Public Sub PonerIdLocAlosQueEstanEnBaseMotos(ByVal idCompeUnico As Integer)
        AbrirBaseHistorica(10)

        Dim reg As DAO.Recordset

        sql = "SELECT * FROM CompeticionesUID_Detalle WHERE idCompeUnico = " & Trim(idCompeUnico) & " AND  Temporada >= 2013"
        sql = sql & " ORDER BY Temporada DESC"

        Dim rs1 As New ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        rs1.Open(sql, bdMySQL)

        Do While Not rs1.EOF

            sql = "SELECT * FROM Calendario WHERE idCompe = " & Trim(rs1.Fields("idCompe").Value)
            rs2 = New ADODB.Recordset
            rs2.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs2.EOF

                sql = "SELECT * FROM GrandesPremios WHERE NidEstadioGs = " & Trim(rs2.Fields("idEstadio").Value)
                reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

                If Not reg.EOF Then

                    rs2.Fields("idLoc").Value = reg.Fields("NidGP").Value

                    rs2.Update()
                End If
                reg.Close()
                rs2.MoveNext()
            Loop

            rs2.Close()

            rs2 = Nothing


            rs1.MoveNext()

        Loop
        rs1.Close()
        rs1 = Nothing

        bd.CloseDatabase(bdCampeonatos)

    End Sub

    ''' <summary>
    ''' Walks a round's results in Puesto order. Wherever the n-th row does not hold n, that row
    ''' gets the lowest position not yet used in the round, and the same pass is then done for
    ''' PtoParrilla. Example: positions 1, 2 and 4 leave the third row holding 4 while 3 is free, so
    ''' it becomes 3. It works on bdCampeonatos, so the historical file must already be open.
    ''' </summary>
    Public Sub ReordenacionPuestosSinecesarioF1(ByVal Temporada As Integer, ByVal Jornada As Integer)

        sql = "SELECT * FROM Resultados WHERE Temporada = " & Trim(Temporada) & " AND Jornada = " & Trim(Jornada)
        sql = sql & " ORDER BY Puesto"
        Dim reg As DAO.Recordset

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Dim puesto As Int16
        ' Int16 is ample, since rounds have far fewer rows than its limit.
        puesto = 0

        Do While Not reg.EOF

            puesto = puesto + 1
            If puesto <> reg.Fields("Puesto").Value Then
                reg.Edit()
                ' GetPrimerPuestoLibreF1 runs a new query for each value, so it sees the changes
                ' already saved by earlier iterations.
                reg.Fields("Puesto").Value = GetPrimerPuestoLibreF1(Temporada, Jornada, "Puesto")
                reg.Update()
            End If
            reg.MoveNext()


        Loop

        reg.Close()

        ' The second pass is independent of the first, because grid positions are kept in their
        ' own column.
        sql = "SELECT * FROM Resultados WHERE Temporada = " & Trim(Temporada) & " AND Jornada = " & Trim(Jornada)
        sql = sql & " ORDER BY PtoParrilla"

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        puesto = 0


        Do While Not reg.EOF

            puesto = puesto + 1
            If puesto <> reg.Fields("PtoParrilla").Value Then
                reg.Edit()
                reg.Fields("PtoParrilla").Value = GetPrimerPuestoLibreF1(Temporada, Jornada, "PtoParrilla")
                reg.Update()
            End If
            reg.MoveNext()


        Loop

        reg.Close()

    End Sub
    ''' <summary>
    ''' Same renumbering for one category, with extra rules. Rows with Puesto 99999 are left out,
    ''' the grid pass only looks at PtoParrilla above 0, and afterwards rows with a null, blank or 0
    ''' grid position each get a free grid number. Free numbers come from GetPrimerPuestoLibreMotos,
    ''' which starts at 4: positions 1, 2 and 5 leave the third row holding 5, which becomes 4.
    ''' </summary>
    Public Sub ReordenacionPuestosSinecesarioMotos(ByVal Temporada As Integer, ByVal Jornada As Integer, ByVal iCat As Int16)

        sql = "SELECT * FROM Resultados WHERE Temporada = " & Trim(Temporada) & " AND Jornada = " & Trim(Jornada)
        sql = sql & " AND Modalidad = " & Trim(iCat)
        sql = sql & " AND Puesto <> 99999"
        sql = sql & " ORDER BY Puesto"
        Dim reg As DAO.Recordset

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Dim puesto As Int16
        Dim anterior As Int16
        puesto = 0
        anterior = 0

        Do While Not reg.EOF

            anterior = anterior + 1
            puesto = puesto + 1
            If puesto <> reg.Fields("Puesto").Value Then
                reg.Edit()
                reg.Fields("Puesto").Value = GetPrimerPuestoLibreMotos(Temporada, Jornada, "Puesto", iCat)
                reg.Update()
            End If
            reg.MoveNext()


        Loop

        reg.Close()

        sql = "SELECT * FROM Resultados WHERE Temporada = " & Trim(Temporada) & " AND Jornada = " & Trim(Jornada)
        ' Only positive grid slots take part in the order check; unset ones are handled in the
        ' passes below.
        sql = sql & " AND Modalidad = " & Trim(iCat) & " AND PtoParrilla > 0"
        sql = sql & " ORDER BY PtoParrilla"

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        puesto = 0


        Do While Not reg.EOF

            puesto = puesto + 1
            If puesto <> reg.Fields("PtoParrilla").Value Then
                reg.Edit()
                reg.Fields("PtoParrilla").Value = GetPrimerPuestoLibreMotos(Temporada, Jornada, "PtoParrilla", iCat)
                reg.Update()
            End If
            reg.MoveNext()


        Loop

        reg.Close()


        sql = "SELECT * FROM Resultados WHERE Temporada = " & Trim(Temporada) & " AND Jornada = " & Trim(Jornada)
        sql = sql & " AND Modalidad = " & Trim(iCat)

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Do While Not reg.EOF

            ' A null grid position gets a number first. The blank check that follows then sees the
            ' newly saved value.
            If IsDBNull(reg.Fields("PtoParrilla").Value) Then
                reg.Edit()
                reg.Fields("PtoParrilla").Value = GetPrimerPuestoLibreMotos(Temporada, Jornada, "PtoParrilla", iCat)
                reg.Update()
                puesto = puesto + 1
            End If
            If Trim(reg.Fields("PtoParrilla").Value) = "" Then
                reg.Edit()
                reg.Fields("PtoParrilla").Value = GetPrimerPuestoLibreMotos(Temporada, Jornada, "PtoParrilla", iCat)
                reg.Update()
                puesto = puesto + 1
            End If

            reg.MoveNext()


        Loop

        reg.Close()

        sql = "SELECT * FROM Resultados WHERE Temporada = " & Trim(Temporada) & " AND Jornada = " & Trim(Jornada)
        ' Rows with grid 0 are handled last, so they take numbers after the null or blank ones.
        sql = sql & " AND Modalidad = " & Trim(iCat) & "  AND PtoParrilla = 0"

        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Do While Not reg.EOF

            puesto = puesto + 1
            reg.Edit()
            reg.Fields("PtoParrilla").Value = GetPrimerPuestoLibreMotos(Temporada, Jornada, "PtoParrilla", iCat)
            reg.Update()

            reg.MoveNext()


        Loop

        reg.Close()

    End Sub

    ''' <summary>
    ''' Returns the lowest number from 1 to 100 not present in Columna for the round, or 0 if every
    ''' one is taken. Columna is pasted into the SQL as a column name, so callers pass Puesto or
    ''' PtoParrilla. Example: Puesto values 1, 2, 3 and 5 give 4.
    ''' </summary>
    Public Function GetPrimerPuestoLibreF1(ByVal Temporada As Integer, ByVal Jornada As Integer, ByVal Columna As String) As Integer
        GetPrimerPuestoLibreF1 = 0
        For Puesto As UShort = 1 To 100
            ' Writes the shared sql string, which the caller's own query has already used.
            sql = "SELECT * FROM Resultados WHERE Temporada = " & Trim(Temporada)
            sql = sql & " AND Jornada = " & Trim(Jornada)
            sql = sql & " AND " & Columna & " = " & Trim(Puesto)
            Dim reg2 As DAO.Recordset
            reg2 = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If reg2.EOF Then

                GetPrimerPuestoLibreF1 = Puesto
                Exit For
            End If
            reg2.Close()

        Next


    End Function
    ''' <summary>
    ''' Same search restricted to one Modalidad, but scanning 4 to 200, so 1 to 3 are never
    ''' returned. For example, Puesto values 1 and 2 give 4, and 0 comes back only when 4 to 200 are
    ''' all taken.
    ''' </summary>
    Public Function GetPrimerPuestoLibreMotos(ByVal Temporada As Integer, ByVal Jornada As Integer, ByVal Columna As String, ByVal iCat As Int16) As Integer
        GetPrimerPuestoLibreMotos = 0
        For Puesto As UShort = 4 To 200
            sql = "SELECT * FROM Resultados WHERE Temporada = " & Trim(Temporada)
            sql = sql & " AND Jornada = " & Trim(Jornada)
            sql = sql & " AND " & Columna & " = " & Trim(Puesto)
            sql = sql & " AND Modalidad = " & Trim(iCat)
            Dim reg2 As DAO.Recordset
            reg2 = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If reg2.EOF Then

                GetPrimerPuestoLibreMotos = Puesto
                Exit For
            End If
            reg2.Close()

        Next

    End Function
    ''' <summary>
    ''' Gives every standings row of the season with Puesto 0 or above 98, and Orden up to 1, a
    ''' distinct number from 101 upward, in the order the recordset returns them. Three such rows,
    ''' for example, become 101, 102 and 103. The query has no Modalidad filter, so all categories
    ''' of the season share one sequence.
    ''' </summary>
    Public Sub ReordenacionPuestos99Motos(ByVal Temporada As Integer, ByVal iCat As Int16)
        sql = "SELECT * FROM ClasificacionJugadores " & " WHERE Temporada = " & Trim(Temporada)
        ' Rows renumbered by an earlier call are above 98, so they are picked up again and
        ' renumbered on every call.
        sql = sql & " AND (Puesto = 0 OR Puesto > 98)"
        sql = sql & " AND Orden <=1"


        Dim reg As DAO.Recordset
        reg = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Dim puesto As Int16
        puesto = 100
        Do While Not reg.EOF
            puesto = puesto + 1
            reg.Edit()
            reg.Fields("Puesto").Value = puesto
            reg.Update()
            reg.MoveNext()

        Loop

        reg.Close()

    End Sub

    ''' <summary>
    ''' Returns the NidEstadioGS of the first GrandesPremios row with this NidGP, or 0 when there is
    ''' none. It reads bdCampeonatos, so the historical file must be open, and it overwrites the
    ''' shared sql string.
    ''' </summary>
    Public Function GetIdEstadio(ByVal NidGp As Int32) As Int32
        GetIdEstadio = 0
        sql = "SELECT * FROM GrandesPremios " & " WHERE NidGP = " & Trim(NidGp)
        Dim reg2 As DAO.Recordset
        reg2 = bdCampeonatos.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not reg2.EOF Then

            GetIdEstadio = reg2.Fields("NidEstadioGS").Value
        End If
        reg2.Close()

    End Function

    ''' <summary>
    ''' Returns ZZZ for ids of 0 or less, which is what GetIdEstadio gives for an unknown grand
    ''' prix, and for stadiums not found. Otherwise it returns the trimmed Pais of the Estadios row.
    ''' </summary>
    Public Function GetPaisEstadio(ByVal idEstadio As Integer) As String

        GetPaisEstadio = "ZZZ"

        If idEstadio <= 0 Then
            GetPaisEstadio = "ZZZ"
        Else

            Dim sSql As String

            ' A local query string, so the shared sql string is not touched here.
            sSql = "SELECT Pais FROM Estadios WHERE idEstadio = " & Trim(idEstadio)

            Dim r As New ADODB.Recordset
            Call r.Open(sSql, bdMySQL)

            If Not r.EOF Then
                GetPaisEstadio = Trim(r.Fields("Pais").Value)
            End If

            Call r.Close()
            r = Nothing


        End If

    End Function


    ''' <summary>
    ''' For each Noticias row in the fastest-lap or circuit sections whose text has a non-empty Pais
    ''' value, read through GetCampoResultado, appends a PaisCOI pair mapped through Get_PaisCOI.
    ''' The pair is appended without looking for an existing PaisCOI, so each run adds another one
    ''' to such rows.
    ''' </summary>
    Public Sub ArreglarPaisCOIenInfoCicuitos()

        Dim orig As String

        ' A local sql, which Get_PaisCOI cannot overwrite while this query is open.
        Dim sql As String

        sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA) _
         & " OR idSeccion = " & Trim(Variables_Globales.INFO_ADICIONAL_CIRCUITOS)
        Dim dif As String
        Dim rs As New ADODB.Recordset


        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim NewPais As String

        Do While Not rs.EOF
            orig = Trim(rs.Fields("Noticia").Value)
            dif = Modulos_Funciones_MIRARIX.GetCampoResultado(orig, "Pais")
            ' An empty Pais leaves the row as it is.
            If dif = "" Then
            Else
                ' Unknown countries map to ZZZ.
                NewPais = Get_PaisCOI(Trim(dif))

                orig = orig & "##" & """PaisCOI""=""" & NewPais & """"
                rs.Fields("Noticia").Value = orig
                rs.Update()
            End If

            rs.MoveNext()

        Loop

        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Reconciles the RecordNidqEquipo key with RecordNidEquipo in circuit Noticias rows, then
    ''' appends the record holder's Pais and PaisCOI pairs, using Titulo as the player id.
    ''' </summary>
    Public Sub ArreglarInfoCicuitosNbMal()

        Dim orig As String
        Dim antNB As String
        Dim nvoNb As String

        Dim sql As String

        sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(Variables_Globales.INFO_ADICIONAL_CIRCUITOS)

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rs.EOF

            Dim Texto As String
            orig = Trim(rs.Fields("Noticia").Value)
            ' The match is case-sensitive and only looks at the old key spelling.
            If InStr(orig, "RecordNidqEquipo", CompareMethod.Binary) > 0 Then
                antNB = Modulos_Funciones_MIRARIX.GetCampoResultado(orig, "RecordNidqEquipo")
                nvoNb = Modulos_Funciones_MIRARIX.GetCampoResultado(orig, "RecordNidEquipo")



                ' If both values are equal, the RecordNidqEquipo pair is removed, provided it is
                ' written exactly as key="value". If only the old key has a value, that value is
                ' added as RecordNidEquipo. If the two differ and both are set, a message names
                ' them and the text is not changed.
                If antNB = nvoNb Then '--para arreglar lo de los circuitos nuevos
                    Texto = """RecordNidqEquipo""=""" & antNB & """"

                    orig = Replace(orig, Texto, "", 1, -1, CompareMethod.Binary)

                ElseIf nvoNb = "" Then
                    orig = orig & "##" & """RecordNidEquipo""=""" & antNB & """"

                ElseIf antNB <> "" Then
                    MsgBox("hay dos distintos: " & antNB & " y " & nvoNb, MsgBoxStyle.Critical)
                End If

            End If
            ' Runs for every row, whether or not the old key was found. When the player or the
            ' country is unknown, GetInfoPaisJugador returns an empty string and only ## is
            ' appended.
            antNB = GetInfoPaisJugador(rs.Fields("Titulo").Value)

            orig = orig & "##" & antNB

            rs.Fields("Noticia").Value = orig
            rs.Update()

            rs.MoveNext()

        Loop

        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Returns PaisINT for the Paises row whose Pais equals the trimmed input, or ZZZ when none
    ''' matches. Double quotes in the input are doubled inside the quoted literal.
    ''' </summary>
    Public Function Get_PaisCOI(ByVal sPais As String) As String

        Get_PaisCOI = "ZZZ"

        sql = "SELECT * FROM Paises"
        sql = sql & " WHERE Pais = """ & Replace(Trim(sPais), """", """""") & """"

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            Get_PaisCOI = Trim(rs.Fields("PaisINT").Value)

        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Sets idDeporte on Noticias rows of section 20000 and of the fastest-lap section, based on
    ''' Prioridad. 100 gives 11 and any other value gives 10, matching how the F1 and motos movers
    ''' fill Prioridad.
    ''' </summary>
    Public Sub ArreglarInfoAdicional()
        sql = " SELECT * FROM Noticias WHERE idSeccion = 20000 OR idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
        Dim rsACT As New ADODB.Recordset
        rsACT.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rsACT.EOF

            ' Every other Prioridad, including the categories 1 to 3 written by the motos movers,
            ' is treated as 10.
            If rsACT.Fields("Prioridad").Value = 100 Then
                rsACT.Fields("idDeporte").Value = 11
            Else
                rsACT.Fields("idDeporte").Value = 10
            End If

            rsACT.Update()

            rsACT.MoveNext()
        Loop

        rsACT.Close()
        rsACT = Nothing

    End Sub
    ''' <summary>
    ''' Renames every RecordNidqEquipo key in section 20000 texts to RecordNidEquipo. The replace is
    ''' case-sensitive, and a second run finds nothing left to rename.
    ''' </summary>
    Public Sub ArreglarInfoAdicional2()
        Dim Texto As String
        sql = " SELECT * FROM Noticias WHERE idSeccion = 20000"
        Dim rsACT As New ADODB.Recordset
        rsACT.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rsACT.EOF

            Texto = Trim(rsACT.Fields("Noticia").Value)
            ' Replaces every occurrence, so a text holding both keys ends up with two
            ' RecordNidEquipo pairs.
            Texto = Replace(Texto, "RecordNidqEquipo", "RecordNidEquipo", 1, -1, CompareMethod.Binary)

            rsACT.Fields("Noticia").Value = Texto

            rsACT.Update()

            rsACT.MoveNext()
        Loop

        rsACT.Close()
        rsACT = Nothing

    End Sub
    ''' <summary>
    ''' Adds the RecordNidEquipo and RecordNidJugador pairs, taken from Subtitulo and Titulo, to
    ''' section 20000 texts that lack them. A rerun adds nothing to rows already completed.
    ''' </summary>
    Public Sub ArreglarInfoAdicional3()
        Dim Texto As String
        sql = " SELECT * FROM Noticias WHERE idSeccion = 20000"
        Dim rsACT As New ADODB.Recordset
        rsACT.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rsACT.EOF

            Texto = Trim(rsACT.Fields("Noticia").Value)
            ' A case-sensitive substring test: any occurrence of the key name, anywhere in the
            ' text, counts as present.
            If InStr(Texto, "RecordNidEquipo", CompareMethod.Binary) = 0 Then
                Texto = Texto & "##" & """RecordNidEquipo""=""" & Trim(rsACT.Fields("Subtitulo").Value) & """"
            End If

            If InStr(Texto, "RecordNidJugador", CompareMethod.Binary) = 0 Then
                Texto = Texto & "##" & """RecordNidJugador""=""" & Trim(rsACT.Fields("Titulo").Value) & """"
            End If

            rsACT.Fields("Noticia").Value = Texto

            rsACT.Update()

            rsACT.MoveNext()
        Loop

        rsACT.Close()
        rsACT = Nothing

    End Sub

    ''' <summary>
    ''' Joins Jugadores to Paises on Pais and returns the player's Pais and PaisCOI as two ##-joined
    ''' key="value" pairs. It returns an empty string when the player or the country row is missing.
    ''' idJugador is pasted into the SQL as given, so it must be numeric text.
    ''' </summary>
    Public Function GetInfoPaisJugador(ByVal idJugador As String) As String

        Dim rs As New ADODB.Recordset
        sql = "SELECT  JUG.Pais, PAI.PaisINT"
        sql = sql & " FROM Jugadores JUG, Paises PAI "
        sql = sql & " WHERE JUG.idJugador = " & Trim(idJugador)
        ' An inner join, so a player whose Pais has no Paises row gives no result at all rather
        ' than a partial one.
        sql = sql & " AND JUG.Pais = PAI.Pais"

        rs.Open(sql, bdMySQL)

        GetInfoPaisJugador = ""
        If Not rs.EOF Then
            Dim InfoAdicional As String
            InfoAdicional = """Pais""=""" & Trim(rs.Fields("Pais").Value) & """"
            InfoAdicional = InfoAdicional & "##""PaisCOI""=""" & Trim(rs.Fields("PaisINT").Value) & """"

            GetInfoPaisJugador = InfoAdicional

        End If
        rs.Close()
        rs = Nothing

    End Function


End Module
