' Reads a competition's standings from the ClasificacionFin table over the shared odbcMysql
' connection and turns each row into a lista_datos_F3 entry. It also maps between internal ids and
' the Elvitra ids kept in Equipos, Competiciones and Jugadores. Both standings readers call
' Calcular_Clasificacion_MySQL first and then read rows ordered by group and position.
' Leer_ClfGarbeto switches each team to its Elvitra id, adds alias and extra data through
' GetIdTempElvitra and Leer_Clasificacion_Resto, and may add ULT4. Leer_ClfCompeticionesGarbeto
' keeps internal ids and fills the shared datos_Equipos_garbeto array. The id lookups return -1
' when nothing matches and show the SQL and error in a message box when a query fails.
Imports System.Data.Odbc

Module Modulos_ClfValleren

    ''' <summary>
    ''' Builds the standings list for idCompe with one entry per ClasificacionFin row, in
    ''' group-then-position order. In each entry, idEqu is the team's Elvitra id from GetIdEqElvitra
    ''' and EQU is the alias for client idClienteAlias. It returns Nothing if the query fails and an
    ''' empty list if no rows match. indF1 is only passed on to the ULT4 calculation.
    ''' </summary>
    Public Function Leer_ClfGarbeto(ByVal idCompe As Integer, Optional ByVal indF1 As Short = 1, Optional ByVal idClienteAlias As Short = 1) As List(Of lista_datos_F3)

        Dim lista_Partidos As New List(Of lista_datos_F3)
        ' One scratch record is filled per row and then copied field by field into a new list
        ' entry, so the list entries never share this object.
        Dim datos_Clasi As New lista_datos_F3

        ' Called before the read with the same competition id and 0, so the query below sees
        ' ClasificacionFin as it stands after this call.
        Call Calcular_Clasificacion_MySQL(idCompe, 0)

        ' Stays Nothing if the query fails and the function exits early; callers must tell this
        ' apart from an empty list.
        Leer_ClfGarbeto = Nothing

        ' idCompe is an Integer, so Trim turns it into its digit text for the SQL; for example, 57
        ' becomes "57".
        Dim sSql As String = "SELECT * FROM ClasificacionFin WHERE idCompe = " & Trim(idCompe)
        ' Ordering by Grupo then Puesto fixes the order in which callers and the ULT4 loop walk
        ' the list.
        sSql = sSql & " ORDER BY Grupo, Puesto"
        Dim tbl As DataTable = New DataTable
        Try
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            ' Shows the failing SQL and the full exception in a modal message box before returning
            ' Nothing.
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        For rs As Integer = 0 To tbl.Rows.Count - 1
            ' Jornada and CodFase are stored without Trim; iJor is later passed to the ULT4
            ' calculation.
            datos_Clasi.GRUPO = Trim(tbl.Rows(rs)("Grupo"))
            datos_Clasi.iJor = tbl.Rows(rs)("Jornada")
            datos_Clasi.iFas = tbl.Rows(rs)("CodFase")

            ' Away (Fuera), home (Casa) and overall counts come straight from the row; Trim turns
            ' each column value into text before it is stored.
            datos_Clasi.GCF = Trim(tbl.Rows(rs)("NGolesEnContraFuera"))
            datos_Clasi.GFF = Trim(tbl.Rows(rs)("NGolesAFavorFuera"))
            datos_Clasi.PUNF = Trim(tbl.Rows(rs)("NPuntosFuera"))
            datos_Clasi.PJF = Trim(tbl.Rows(rs)("NPartidosJugadosFuera"))
            datos_Clasi.PGF = Trim(tbl.Rows(rs)("NPartidosGanadosFuera"))
            datos_Clasi.PEF = Trim(tbl.Rows(rs)("NPartidosEmpatadosFuera"))
            datos_Clasi.PPF = Trim(tbl.Rows(rs)("NPartidosPerdidosFuera"))


            datos_Clasi.GCC = Trim(tbl.Rows(rs)("NGolesEnContraCasa"))
            datos_Clasi.GFC = Trim(tbl.Rows(rs)("NGolesAFavorCasa"))
            datos_Clasi.PUNC = Trim(tbl.Rows(rs)("NPuntosCasa"))
            datos_Clasi.PJC = Trim(tbl.Rows(rs)("NPartidosJugadosCasa"))
            datos_Clasi.PGC = Trim(tbl.Rows(rs)("NPartidosGanadosCasa"))
            datos_Clasi.PEC = Trim(tbl.Rows(rs)("NPartidosEmpatadosCasa"))
            datos_Clasi.PPC = Trim(tbl.Rows(rs)("NPartidosPerdidosCasa"))

            datos_Clasi.GC = Trim(tbl.Rows(rs)("NGolesEnContra"))
            datos_Clasi.GF = Trim(tbl.Rows(rs)("NGolesAFavor"))
            datos_Clasi.PUN = Trim(tbl.Rows(rs)("NPuntos"))
            datos_Clasi.PTO = Trim(tbl.Rows(rs)("Puesto"))
            datos_Clasi.PJ = Trim(tbl.Rows(rs)("NPartidosJugados"))
            datos_Clasi.PG = Trim(tbl.Rows(rs)("NPartidosGanados"))
            datos_Clasi.PE = Trim(tbl.Rows(rs)("NPartidosEmpatados"))
            datos_Clasi.PP = Trim(tbl.Rows(rs)("NPartidosPerdidos"))
            ' Replaces the internal team id with its Elvitra id. A team missing from Equipos gives
            ' -1, and that -1 then goes into the alias and extra-data lookups below.
            datos_Clasi.idEqu = Trim(GetIdEqElvitra(tbl.Rows(rs)("idEquipo")))

            Dim sMensaje As String = ""
            ' Alias lookup by Elvitra team id, sport idDeporteGarbeto and client idClienteAlias.
            datos_Clasi.EQU = Sacar_Alias_Equipo_con_idElvitra(datos_Clasi.idEqu, "", idClienteAlias, idDeporteGarbeto, sMensaje)

            ' GetIdTempElvitra writes the Elvitra season id back through its ByRef argument. After
            ' the call, sIdioma holds that season id as text: "0" before the call, or "-1" if the
            ' competition is missing or the query fails. That value is what reaches
            ' Leer_Clasificacion_Resto.
            Dim sIdioma As String
            sIdioma = 0
            Dim idCompeElvitra As String = GetIdTempElvitra(idCompe, sIdioma)
            ' Receives datos_Clasi after its ClasificacionFin fields are set. The fields copied
            ' below that this loop never assigns (GF_TOT through PJ_F24, and nbCompe) take
            ' whatever values datos_Clasi holds after this call.
            Call Leer_Clasificacion_Resto(idCompeElvitra, sIdioma, datos_Clasi.idEqu, datos_Clasi)

            ' Shared flag, set for each row read; with zero rows it keeps its earlier value.
            bXmlElvitraCargado = True

            ' DIF is the goal difference, so GF 30 and GC 18 give DIF 12. Every other field is
            ' copied as it stands from datos_Clasi.
            lista_Partidos.Add(New lista_datos_F3 With {.PTO = datos_Clasi.PTO,
                                                         .idEqu = datos_Clasi.idEqu,
                                                         .EQU = datos_Clasi.EQU,
                                                         .PUN = datos_Clasi.PUN,
                                                         .PJ = datos_Clasi.PJ,
                                                         .PG = datos_Clasi.PG,
                                                         .PE = datos_Clasi.PE,
                                                         .PP = datos_Clasi.PP,
                                                         .GF = datos_Clasi.GF,
                                                         .GC = datos_Clasi.GC,
                                                         .DIF = datos_Clasi.GF - datos_Clasi.GC,
                                                         .PUNC = datos_Clasi.PUNC,
                                                         .PJC = datos_Clasi.PJC,
                                                         .PGC = datos_Clasi.PGC,
                                                         .PEC = datos_Clasi.PEC,
                                                         .PPC = datos_Clasi.PPC,
                                                         .GFC = datos_Clasi.GFC,
                                                         .GCC = datos_Clasi.GCC,
                                                         .PUNF = datos_Clasi.PUNF,
                                                         .PJF = datos_Clasi.PJF,
                                                         .PGF = datos_Clasi.PGF,
                                                         .PEF = datos_Clasi.PEF,
                                                         .PPF = datos_Clasi.PPF,
                                                         .GFF = datos_Clasi.GFF,
                                                         .GCF = datos_Clasi.GCF,
                                                         .GF_TOT = datos_Clasi.GF_TOT,
                                                         .GF_1P = datos_Clasi.GF_1P,
                                                         .GF_2P = datos_Clasi.GF_2P,
                                                         .GF_CAB = datos_Clasi.GF_CAB,
                                                         .GF_FAL = datos_Clasi.GF_FAL,
                                                         .GF_EST = datos_Clasi.GF_EST,
                                                         .GC_TOT = datos_Clasi.GC_TOT,
                                                         .GC_1P = datos_Clasi.GC_1P,
                                                         .GC_2P = datos_Clasi.GC_2P,
                                                         .GC_CAB = datos_Clasi.GC_CAB,
                                                         .GC_FAL = datos_Clasi.GC_FAL,
                                                         .GC_EST = datos_Clasi.GC_EST,
                                                         .PF_LAN = datos_Clasi.PF_LAN,
                                                         .PF_MAR = datos_Clasi.PF_MAR,
                                                         .PC_LAN = datos_Clasi.PC_LAN,
                                                         .PC_MAR = datos_Clasi.PC_MAR,
                                                         .TA_EQU = datos_Clasi.TA_EQU,
                                                         .TA_RIV = datos_Clasi.TA_RIV,
                                                         .TR_EQU = datos_Clasi.TR_EQU,
                                                         .TR_RIV = datos_Clasi.TR_RIV,
                                                         .PJ_F24 = datos_Clasi.PJ_F24,
                                                         .GRUPO = datos_Clasi.GRUPO,
                                                         .iJor = datos_Clasi.iJor,
                                                         .iFas = datos_Clasi.iFas,
                                                         .nbCompe = datos_Clasi.nbCompe})
        Next
        tbl = Nothing

        ' iProcedencia is shared state. For any value other than the three listed options, the
        ' entries keep ULT4 unset.
        Select Case iProcedencia
            Case OPC_ELRANEX_COMPLETA_MODELO1, OPC_ELRANEX_COMPLETA_MODELO2, OPC_ELRANEX_COMPLETA_MODELO3
                For p As Short = 0 To lista_Partidos.Count - 1
                    ' Runs only after the full list is built. Each team's value uses its Elvitra
                    ' id, the Jornada read from its own row, and indF1.
                    lista_Partidos(p).ULT4 = Sacar_Puntos_Ultimos_Cuatro_Partidos(lista_Partidos(p).idEqu, lista_Partidos(p).iJor, indF1)
                Next p
        End Select

        Leer_ClfGarbeto = lista_Partidos

    End Function

    ''' <summary>
    ''' Maps an internal team id to idEquipoElvitra in Equipos. Returns -1 when no row matches or
    ''' when the query fails, and in the failure case also shows the SQL and error in a message box.
    ''' </summary>
    Public Function GetIdEqElvitra(ByVal idEquipo As Integer) As Integer
        GetIdEqElvitra = -1
        Dim sSql As String = "SELECT idEquipoElvitra FROM Equipos WHERE idEquipo = " & Trim(idEquipo)
        Dim tbl As DataTable = New DataTable
        Try
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        ' If several rows match, only the first is used.
        If tbl.Rows.Count > 0 Then
            GetIdEqElvitra = tbl.Rows(0)("idEquipoElvitra")
        End If
        tbl = Nothing
    End Function

    ''' <summary>
    ''' Returns the provider competition id and writes the provider season id to idTemElvitra. Both are
    ''' -1 when the competition is not found or the query fails.
    ''' </summary>
    Public Function GetIdTempElvitra(ByVal idCompe As Integer, ByRef idTemElvitra As Integer) As Integer
        GetIdTempElvitra = -1
        idTemElvitra = -1
        ' Both ids are read from the same Competiciones row, so a returned pair always comes from
        ' one competition record.
        Dim sSql As String = "SELECT idCompeElvitra, idSeasonElvitra FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        Dim tbl As DataTable = New DataTable
        Try
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If tbl.Rows.Count > 0 Then
            GetIdTempElvitra = tbl.Rows(0)("idCompeElvitra")
            idTemElvitra = tbl.Rows(0)("idSeasonElvitra")
        End If
        tbl = Nothing
    End Function
    ''' <summary>
    ''' Reverse of GetIdTempElvitra: needs both the provider competition id and the season id. Returns
    ''' -1 when no row matches or the query fails.
    ''' </summary>
    Public Function GetIdCompeGarbeto(ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer) As Integer
        GetIdCompeGarbeto = -1
        ' Both columns must match, so one Elvitra competition id can map to a different idCompe
        ' per season; for example, (8, 2) and (8, 3) select separate rows.
        Dim sSql As String = "SELECT idCompe FROM Competiciones WHERE idCompeElvitra = " & Trim(idCompeElvitra) & " AND idSeasonElvitra = " & Trim(idSeasonElvitra)
        Dim tbl As DataTable = New DataTable
        Try
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        ' With several matches, only the first row's idCompe is returned.
        If tbl.Rows.Count > 0 Then
            GetIdCompeGarbeto = tbl.Rows(0)("idCompe")
        End If
        tbl = Nothing
    End Function

    ''' <summary>
    ''' Same table read as Leer_ClfGarbeto, but idEqu keeps the internal team id. This version also
    ''' fills the shared datos_Equipos_garbeto array and never computes ULT4.
    ''' </summary>
    Public Function Leer_ClfCompeticionesGarbeto(ByVal idCompe As Integer, ByVal idClienteAlias As Short) As List(Of lista_datos_F3)

        Dim lista_Partidos As New List(Of lista_datos_F3)
        Dim datos_Clasi As New lista_datos_F3

        ' Same pre-step as in Leer_ClfGarbeto, so both readers see ClasificacionFin as it stands
        ' after this call.
        Call Calcular_Clasificacion_MySQL(idCompe, 0)

        ' Returned as is if either query fails. A failure of the count query also leaves
        ' datos_Equipos_garbeto as it was, because the ReDim has not run yet.
        Leer_ClfCompeticionesGarbeto = Nothing

        ' The count sizes datos_Equipos_garbeto before the rows are read.
        Dim sSql As String = "SELECT COUNT(*) FROM ClasificacionFin WHERE idCompe = " & Trim(idCompe)
        Dim tbl As DataTable = New DataTable
        Try
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        Dim xNumEquipos As Short
        If tbl.Rows.Count > 0 Then
            ' COUNT(*) comes back as the single column of the first row and is narrowed to Short.
            xNumEquipos = tbl.Rows(0)(0)
        Else
            xNumEquipos = 0
        End If
        tbl = Nothing
        ' ReDim takes an upper bound and drops the old contents. With 20 teams the array gets
        ' indices 0 to 20, the loop fills 0 to 19, and index 20 keeps default values. With no
        ' teams the array has one empty slot.
        ReDim datos_Equipos_garbeto(xNumEquipos)

        sSql = "SELECT * FROM ClasificacionFin WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & " ORDER BY Grupo, Puesto"
        tbl = New DataTable
        Try
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        ' AUX is the next free slot in datos_Equipos_garbeto. It advances once per row, in step
        ' with the list entries, so slot k describes list entry k.
        Dim AUX As Short = 0
        For rs As Integer = 0 To tbl.Rows.Count - 1
            datos_Clasi.GRUPO = Trim(tbl.Rows(rs)("Grupo"))
            datos_Clasi.iJor = tbl.Rows(rs)("Jornada")
            datos_Clasi.iFas = tbl.Rows(rs)("CodFase")

            datos_Clasi.GCF = Trim(tbl.Rows(rs)("NGolesEnContraFuera"))
            datos_Clasi.GFF = Trim(tbl.Rows(rs)("NGolesAFavorFuera"))
            datos_Clasi.PUNF = Trim(tbl.Rows(rs)("NPuntosFuera"))
            datos_Clasi.PJF = Trim(tbl.Rows(rs)("NPartidosJugadosFuera"))
            datos_Clasi.PGF = Trim(tbl.Rows(rs)("NPartidosGanadosFuera"))
            datos_Clasi.PEF = Trim(tbl.Rows(rs)("NPartidosEmpatadosFuera"))
            datos_Clasi.PPF = Trim(tbl.Rows(rs)("NPartidosPerdidosFuera"))

            datos_Clasi.GCC = Trim(tbl.Rows(rs)("NGolesEnContraCasa"))
            datos_Clasi.GFC = Trim(tbl.Rows(rs)("NGolesAFavorCasa"))
            datos_Clasi.PUNC = Trim(tbl.Rows(rs)("NPuntosCasa"))
            datos_Clasi.PJC = Trim(tbl.Rows(rs)("NPartidosJugadosCasa"))
            datos_Clasi.PGC = Trim(tbl.Rows(rs)("NPartidosGanadosCasa"))
            datos_Clasi.PEC = Trim(tbl.Rows(rs)("NPartidosEmpatadosCasa"))
            datos_Clasi.PPC = Trim(tbl.Rows(rs)("NPartidosPerdidosCasa"))

            datos_Clasi.GC = Trim(tbl.Rows(rs)("NGolesEnContra"))
            datos_Clasi.GF = Trim(tbl.Rows(rs)("NGolesAFavor"))
            datos_Clasi.PUN = Trim(tbl.Rows(rs)("NPuntos"))
            datos_Clasi.PTO = Trim(tbl.Rows(rs)("Puesto"))
            datos_Clasi.PJ = Trim(tbl.Rows(rs)("NPartidosJugados"))
            datos_Clasi.PG = Trim(tbl.Rows(rs)("NPartidosGanados"))
            datos_Clasi.PE = Trim(tbl.Rows(rs)("NPartidosEmpatados"))
            datos_Clasi.PP = Trim(tbl.Rows(rs)("NPartidosPerdidos"))
            ' Unlike Leer_ClfGarbeto, idEqu keeps the internal team id here.
            datos_Clasi.idEqu = Trim(tbl.Rows(rs)("idEquipo"))

            ' The alias is looked up by internal team id, unlike the provider-id lookup in
            ' Leer_ClfGarbeto.
            Dim AliEqu As Variables_Globales.strEqu
            AliEqu = Sacar_Alias_Equipo(idClienteAlias, datos_Clasi.idEqu)
            datos_Clasi.EQU = AliEqu.nbAli
            ' DataRow column lookup falls back to a case-insensitive match, so "idequipo" reads
            ' the same idEquipo column as above.
            datos_Equipos_garbeto(AUX).idEquipo = tbl.Rows(rs)("idequipo")
            ' nbAlias and nbEquipo both receive the alias name, and Pais comes from the same alias
            ' record.
            datos_Equipos_garbeto(AUX).nbAlias = AliEqu.nbAli
            datos_Equipos_garbeto(AUX).nbEquipo = AliEqu.nbAli
            datos_Equipos_garbeto(AUX).Pais = AliEqu.Pais
            AUX += 1

            ' Shared flag, set for each row as in Leer_ClfGarbeto.
            bXmlElvitraCargado = True

            ' Nothing in this loop assigns GF_TOT through PJ_F24 or nbCompe, so those fields are
            ' copied from datos_Clasi as they stand; DIF is GF minus GC as before.
            lista_Partidos.Add(New lista_datos_F3 With {.PTO = datos_Clasi.PTO,
                                                         .idEqu = datos_Clasi.idEqu,
                                                         .EQU = datos_Clasi.EQU,
                                                         .PUN = datos_Clasi.PUN,
                                                         .PJ = datos_Clasi.PJ,
                                                         .PG = datos_Clasi.PG,
                                                         .PE = datos_Clasi.PE,
                                                         .PP = datos_Clasi.PP,
                                                         .GF = datos_Clasi.GF,
                                                         .GC = datos_Clasi.GC,
                                                         .DIF = datos_Clasi.GF - datos_Clasi.GC,
                                                         .PUNC = datos_Clasi.PUNC,
                                                         .PJC = datos_Clasi.PJC,
                                                         .PGC = datos_Clasi.PGC,
                                                         .PEC = datos_Clasi.PEC,
                                                         .PPC = datos_Clasi.PPC,
                                                         .GFC = datos_Clasi.GFC,
                                                         .GCC = datos_Clasi.GCC,
                                                         .PUNF = datos_Clasi.PUNF,
                                                         .PJF = datos_Clasi.PJF,
                                                         .PGF = datos_Clasi.PGF,
                                                         .PEF = datos_Clasi.PEF,
                                                         .PPF = datos_Clasi.PPF,
                                                         .GFF = datos_Clasi.GFF,
                                                         .GCF = datos_Clasi.GCF,
                                                         .GF_TOT = datos_Clasi.GF_TOT,
                                                         .GF_1P = datos_Clasi.GF_1P,
                                                         .GF_2P = datos_Clasi.GF_2P,
                                                         .GF_CAB = datos_Clasi.GF_CAB,
                                                         .GF_FAL = datos_Clasi.GF_FAL,
                                                         .GF_EST = datos_Clasi.GF_EST,
                                                         .GC_TOT = datos_Clasi.GC_TOT,
                                                         .GC_1P = datos_Clasi.GC_1P,
                                                         .GC_2P = datos_Clasi.GC_2P,
                                                         .GC_CAB = datos_Clasi.GC_CAB,
                                                         .GC_FAL = datos_Clasi.GC_FAL,
                                                         .GC_EST = datos_Clasi.GC_EST,
                                                         .PF_LAN = datos_Clasi.PF_LAN,
                                                         .PF_MAR = datos_Clasi.PF_MAR,
                                                         .PC_LAN = datos_Clasi.PC_LAN,
                                                         .PC_MAR = datos_Clasi.PC_MAR,
                                                         .TA_EQU = datos_Clasi.TA_EQU,
                                                         .TA_RIV = datos_Clasi.TA_RIV,
                                                         .TR_EQU = datos_Clasi.TR_EQU,
                                                         .TR_RIV = datos_Clasi.TR_RIV,
                                                         .PJ_F24 = datos_Clasi.PJ_F24,
                                                         .GRUPO = datos_Clasi.GRUPO,
                                                         .iJor = datos_Clasi.iJor,
                                                         .iFas = datos_Clasi.iFas,
                                                         .nbCompe = datos_Clasi.nbCompe})
        Next
        tbl = Nothing
        Leer_ClfCompeticionesGarbeto = lista_Partidos

    End Function

    ''' <summary>
    ''' Returns a display name for an Elvitra player id within sport idDeporte. On a match it is the
    ''' Jugadores name with the first word cut to an initial and a dot; otherwise, or on any
    ''' failure, it is nbPilotoElvitra unchanged. sMensaje is empty on success and on query failure,
    ''' and describes the lookup when no row matches.
    ''' </summary>
    Public Function Get_nbPiloto_From_Garbeto(ByVal idDeporte As Integer, ByVal idPilotoElvitra As Integer, ByVal nbPilotoElvitra As String, ByRef sMensaje As String) As String
        Get_nbPiloto_From_Garbeto = nbPilotoElvitra
        sMensaje = ""

        ' Both the sport and the Elvitra player id must match.
        Dim sSql As String = "SELECT nbJugador FROM Jugadores WHERE idDeporte = " & Trim(idDeporte)
        sSql = sSql & " AND idJugadorElvitra = " & Trim(idPilotoElvitra)
        ' Any error after the query is swallowed, and the result stays nbPilotoElvitra.
        Try
            Dim tbl As DataTable = New DataTable
            Try
                Dim da As OdbcDataAdapter = New OdbcDataAdapter(sSql, odbcMysql)
                da.Fill(tbl)
                da.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
                ' Leaves the result as nbPilotoElvitra and sMensaje empty.
                Exit Function
            End Try
            If tbl.Rows.Count > 0 Then
                ' Only the first matching row's name is used.
                Dim nbJugador As String = Trim(tbl.Rows(0)("nbJugador"))
                ' Splits on single spaces. For example, "Aaa Bbb Ccc" gives three words: the first
                ' becomes "A." and the rest are appended with one space each, giving "A. Bbb Ccc".
                ' A one-word name such as "Xyz" gives "X.".
                Dim nbJug() As String = Split(nbJugador, " ")
                nbJugador = Mid(nbJug(0), 1, 1) & "."
                ' UBound is the last word index, so the loop body does not run for a one-word
                ' name.
                For k As Int16 = 1 To UBound(nbJug)
                    nbJugador = nbJugador & " " & nbJug(k)
                Next
                Get_nbPiloto_From_Garbeto = nbJugador

            Else
                ' The result stays nbPilotoElvitra, and the message records the name and Elvitra
                ' id that were not found.
                sMensaje = "nbPiloto = " & nbPilotoElvitra & ", idElvitra = " & Trim(idPilotoElvitra)
            End If
            tbl = Nothing
        Catch ex As Exception

        End Try

    End Function

End Module
