''' <summary>
''' The files of one match that 003 (NORDABEX) asks for from its match list. POP (COM, IDCAL, DIRECTO): the line-ups
''' as 003's editors leave them (JugadoresTemporadas idPuesto 1 starters, 10 substitutes; EquiposTemporadas kit and
''' system; Equipaciones colours; SistemasPosiciones the box on the pitch), in the Partido layout of the live POP
''' (038), POP_CCCCC_FF_JJ_LLLLL_VVVVV.Xml. PRF: the preview of the match IDCAL, of round JOR, or (only COM) of the
''' next round to play: each match with its referees and both teams' latest standings.
''' </summary>
Module Mdl_Xml_Partido

    Private Const SQL_PARTIDO As String =
        "SELECT CAL.*, IFNULL(LOC.nbEquipo,'') AS nbEquLoc, IFNULL(VIS.nbEquipo,'') AS nbEquVis FROM Calendario CAL" &
        " LEFT JOIN Equipos LOC ON LOC.idEquipo = CAL.idLoc LEFT JOIN Equipos VIS ON VIS.idEquipo = CAL.idVis WHERE CAL.idCompe = ?"

    Function POP_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim iCal As Integer = Param_Int("IDCAL", -1)
        If iCal < 0 Then
            sMensaje = "FALTA EL PARÁMETRO DE PARTIDO (IDCAL) PARA POP"
            Return Codigo_Resultado.Error_Datos_Incompletos
        End If
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        Dim dt As DataTable = Consulta(SQL_PARTIDO & " AND CAL.idCal = ?", iCom, iCal)
        If dt.Rows.Count = 0 Then
            sMensaje = "NO EXISTE EL PARTIDO " & iCal & " DE LA COMPETICIÓN " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If
        Dim r As DataRow = dt.Rows(0)
        ' DIRECTO 1 ("NO sacar POP si el Directo es 'SI ELVITRA'"): a match narrated live (GSDirecto) gets its POP from the live feed.
        If Param_Int("DIRECTO", 99) = 1 AndAlso Num(r, "GSDirecto") <> 0 Then
            sMensaje = "EL PARTIDO " & iCal & " SE NARRA EN DIRECTO: NO SE GENERA EL POP"
            Return Codigo_Resultado.Rs_Sin_Datos
        End If
        Dim dtLoc As DataTable = Alineacion(iCom, Num(r, "idLoc")), dtVis As DataTable = Alineacion(iCom, Num(r, "idVis"))
        If dtLoc.Rows.Count = 0 OrElse dtVis.Rows.Count = 0 Then
            sMensaje = "FALTA LA ALINEACIÓN DE " & If(dtLoc.Rows.Count = 0, Nombre_Equipo(r, "Loc"), Nombre_Equipo(r, "Vis"))
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = "POP_" & Format(iCom, "00000") & "_" & Format(Num(r, "CodFase"), "00") & "_" & Format(Num(r, "Jornada"), "00") &
                                 "_" & Format(Num(r, "idLoc"), "00000") & "_" & Format(Num(r, "idVis"), "00000") & ".Xml"
        Dim f As New Fichero_Xml("Partido")
        f.Elemento("DG", "ID", Format(iCom, "00000"), "DES", Txt(rCompe, "nbCompe"), "TIP", "POP", "DEP", Num(rCompe, "idDeporte"),
                   "FN", sArchivo, "FG", sArchivo, "IDCAL", iCal, "EL", Nombre_Equipo(r, "Loc"), "CL", Format(Num(r, "idLoc"), "0000"),
                   "EV", Nombre_Equipo(r, "Vis"), "CV", Format(Num(r, "idVis"), "0000"), "Jn", Txt(r, "Jornada"),
                   "Fa", Format(Num(r, "CodFase"), "00"), "Gr", Txt(r, "Grupo"), "FEC", Txt(r, "Fecha"), "HOR", Txt(r, "Hora"))
        Escribir_Equipo_POP(f, "EquipoLocal", iCom, Num(r, "idLoc"), Nombre_Equipo(r, "Loc"), dtLoc)
        Escribir_Equipo_POP(f, "EquipoVisitante", iCom, Num(r, "idVis"), Nombre_Equipo(r, "Vis"), dtVis)
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

    ''' <summary>The team's starters (idPuesto 1) and substitutes (10), with the box of its system each one stands on.</summary>
    Private Function Alineacion(ByVal iCom As Integer, ByVal iEquipo As Integer) As DataTable
        Return Consulta("SELECT JT.idJugador, JT.Dorsal, JT.idPuesto, IFNULL(JUG.nbJugador,'') AS nbJugador, IFNULL(SP.idPosicionCampo,'') AS idPosicionCampo" &
                        " FROM JugadoresTemporadas JT LEFT JOIN Jugadores JUG ON JUG.idJugador = JT.idJugador" &
                        " LEFT JOIN EquiposTemporadas ET ON ET.idCompe = JT.idCompe AND ET.idEquipo = JT.idEquipo" &
                        " LEFT JOIN SistemasPosiciones SP ON SP.idSistema = ET.idSistema AND SP.idPosicion = JT.idPosicion AND JT.idPuesto = 1" &
                        " WHERE JT.idCompe = ? AND JT.idEquipo = ? AND JT.idPuesto IN (1, 10)" &
                        " ORDER BY JT.idPuesto, JT.idPosicion, CAST(JT.Dorsal AS UNSIGNED)", iCom, iEquipo)
    End Function

    ''' <summary>The team with its system (ST, NST) and the colours of its chosen kit (EC1-EC3, one per garment), then its players.</summary>
    Private Sub Escribir_Equipo_POP(ByVal f As Fichero_Xml, ByVal sNodo As String, ByVal iCom As Integer, ByVal iEquipo As Integer,
                                    ByVal sNombre As String, ByVal dtJug As DataTable)
        Dim dtEqu As DataTable = Consulta("SELECT ET.idEquipacion, IFNULL(SJ.nbSistema,'') AS nbSistema, IFNULL(SJ.idSistemaElvitra,'') AS idSistemaElvitra" &
                                          " FROM EquiposTemporadas ET LEFT JOIN SistemasJuego SJ ON SJ.idSistema = ET.idSistema" &
                                          " WHERE ET.idCompe = ? AND ET.idEquipo = ?", iCom, iEquipo)
        Dim e As DataRow = If(dtEqu.Rows.Count > 0, dtEqu.Rows(0), dtEqu.NewRow())
        Dim colores() As String = {"", "", ""}
        For Each c As DataRow In Consulta("SELECT idPrenda, codColorHtml FROM Equipaciones WHERE idEquipo = ? AND idEquipacion = ?",
                                          iEquipo, Num(e, "idEquipacion")).Rows
            If Num(c, "idPrenda") >= 1 AndAlso Num(c, "idPrenda") <= 3 Then colores(Num(c, "idPrenda") - 1) = Txt(c, "codColorHtml")
        Next
        f.Abrir(sNodo, "Nb", sNombre, "CE", Format(iEquipo, "0000"), "ST", Txt(e, "idSistemaElvitra"), "NST", Txt(e, "nbSistema"),
                "UF", Txt(e, "idEquipacion"), "EC1", colores(0), "EC2", colores(1), "EC3", colores(2))
        For Each j As DataRow In dtJug.Rows
            f.Elemento("Jugador", "Dorsal", Txt(j, "Dorsal"), "NID", Txt(j, "idJugador"), "Nb", Txt(j, "nbJugador"),
                       "TIT", If(Num(j, "idPuesto") = 1, 1, 0), "PS", Txt(j, "idPosicionCampo"))
        Next
        f.Cerrar()
    End Sub

    Function PRF_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        Dim iCal As Integer = Param_Int("IDCAL", 0), iFas As Integer = Param_Int("FAS", 0), iJor As Integer = Param_Int("JOR", 0)
        If iCal <= 0 AndAlso iJor <= 0 Then
            Dim dtJ As DataTable = Consulta("SELECT CodFase, Jornada FROM Calendario WHERE idCompe = ? AND idEstado = 0 ORDER BY CodFase, Jornada LIMIT 1", iCom)
            If dtJ.Rows.Count > 0 Then iFas = Num(dtJ.Rows(0), "CodFase") : iJor = Num(dtJ.Rows(0), "Jornada")
        End If
        Dim dt As DataTable = Nothing
        If iCal > 0 OrElse iJor > 0 Then
            dt = Consulta(SQL_PARTIDO & " AND (? <= 0 OR CAL.idCal = ?) AND (? > 0 OR ((? <= 0 OR CAL.CodFase = ?) AND CAL.Jornada = ?))" &
                          " ORDER BY CAL.Fecha, CAL.Hora, CAL.idCal", iCom, iCal, iCal, iCal, iFas, iFas, iJor)
        End If
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            sMensaje = "NO HAY PARTIDOS PARA LA PREVIA DE LA COMPETICIÓN " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = "PRF_" & Format(iCom, "00000") & "_" & If(iCal > 0, CStr(iCal), Format(iJor, "00")) & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("Previa", "TEM", Txt(rCompe, "Temporada"), "JOR", Txt(dt.Rows(0), "Jornada"))
        For Each r As DataRow In dt.Rows
            Escribir_Partido(f, r)
            For Each a As DataRow In Consulta("SELECT CA.idOrden, CA.idArbitro, IFNULL(ARB.nbArbitro,'') AS nbArbitro FROM CalendarioArbitros CA" &
                                              " LEFT JOIN Arbitros ARB ON ARB.idArbitro = CA.idArbitro WHERE CA.idCompe = ? AND CA.idCal = ?" &
                                              " ORDER BY CA.idOrden", iCom, Num(r, "idCal")).Rows
                f.Elemento("ARB", "ORD", Txt(a, "idOrden"), "ID", Txt(a, "idArbitro"), "NB", Txt(a, "nbArbitro"))
            Next
            For Each sLado As String In {"Loc", "Vis"}
                Dim dtClf As DataTable = Consulta("SELECT * FROM Clasificacion WHERE idCompe = ? AND idEquipo = ? ORDER BY CodFase DESC, Jornada DESC LIMIT 1",
                                                  iCom, Num(r, "id" & sLado))
                Dim c As DataRow = If(dtClf.Rows.Count > 0, dtClf.Rows(0), dtClf.NewRow())
                f.Elemento("EQU", "ID", Txt(r, "id" & sLado), "NB", Nombre_Equipo(r, sLado), "PUE", Txt(c, "Puesto"), "PTS", Txt(c, "NPuntos"),
                           "PJ", Txt(c, "NPartidosJugados"), "PG", Txt(c, "NPartidosGanados"), "PE", Txt(c, "NPartidosEmpatados"),
                           "PP", Txt(c, "NPartidosPerdidos"))
            Next
            f.Cerrar()
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

End Module
