''' <summary>
''' CSF: the competition's standings (CSF_NNNNN.Xml) from Clasificacion, as QUABEFEN/GARRITOR leave them: for each
''' phase and group the latest round, or the phase FAS and round JOR when given (above 0). XMLCODUNICO (above 0)
''' names the file and its DG with that code instead of the competition's. For the race sports (cycling, motor:
''' DEPORTES_PRUEBAS) the standings are the stored ones of ClasificacionPruebas (CSF_Pruebas).
''' CMP: the end-of-season standings that QUABEFEN/GARRITOR leave in ClasificacionFin (CLFFIN=1), CMP_NNNNN.Xml.
''' CMJ: after CMP, the end-of-season drivers' / riders' standings of the race sports (003 asks it for 10 and 11):
''' the last round stored in ClasificacionPruebas, CMJ_NNNNN.Xml.
''' DCO: the rankings of the type-8 competitions, DCO_NNNNN.Xml: ClasificacionTenis (tennis) or, for cycling,
''' ClasificacionPruebas; round JOR, or the latest when 0.
''' </summary>
Module Mdl_Xml_Clasificacion

    ''' <summary>The sports whose standings come from the races (ClasificacionPruebas), as 022 and 003 tell them apart.</summary>
    Private ReadOnly DEPORTES_PRUEBAS As Integer() = {9, 10, 11, 109, 111, 211}

    Function CSF_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        If DEPORTES_PRUEBAS.Contains(Num(rCompe, "idDeporte")) Then Return Pruebas_Generar(rCompe, "CSF", sMensaje)
        Return Clasificacion_Generar(rCompe, "Clasificacion", sMensaje)
    End Function

    Function CMP_Generar(ByRef sMensaje As String) As Short
        Dim rCompe As DataRow = Sacar_Competicion(Datos_Param.iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        Return Clasificacion_Generar(rCompe, "ClasificacionFin", sMensaje)
    End Function

    Function CMJ_Generar(ByRef sMensaje As String) As Short
        Dim rCompe As DataRow = Sacar_Competicion(Datos_Param.iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        Return Pruebas_Generar(rCompe, "CMJ", sMensaje)
    End Function

    Private Function Clasificacion_Generar(ByVal rCompe As DataRow, ByVal sTabla As String, ByRef sMensaje As String) As Short
        Dim iCom As Integer = Num(rCompe, "idCompe")
        Dim iFas As Integer = Param_Int("FAS", 0), iJor As Integer = Param_Int("JOR", 0)
        Dim dt As DataTable = Consulta("SELECT CLF.*, IFNULL(EQU.nbEquipo,'') AS nbEquipo FROM " & sTabla & " CLF" &
                                       " LEFT JOIN Equipos EQU ON EQU.idEquipo = CLF.idEquipo" &
                                       " WHERE CLF.idCompe = ? AND (? <= 0 OR CLF.CodFase = ?) AND (? <= 0 OR CLF.Jornada = ?)" &
                                       " ORDER BY CLF.CodFase, CLF.Grupo, CLF.Jornada DESC, CLF.Puesto",
                                       iCom, iFas, iFas, iJor, iJor)
        If dt.Rows.Count = 0 Then Return Sin_Clasificacion(iCom, sMensaje)

        Dim iCodigo As Integer = Param_Int("XMLCODUNICO", 0)
        If iCodigo <= 0 Then iCodigo = iCom
        Dim sArchivo As String = Datos_DLL.TipoXml & "_" & Format(iCodigo, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCodigo, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("Clasificaciones", "TEM", Txt(rCompe, "Temporada"))
        ' Rows come by phase and group with the latest round first: only that round of each group is written.
        Dim sGrupo As String = Nothing
        Dim iJorGrupo As Integer
        For Each r As DataRow In dt.Rows
            Dim sClave As String = Txt(r, "CodFase") & "|" & Txt(r, "Grupo")
            If sClave <> sGrupo Then
                If sGrupo IsNot Nothing Then f.Cerrar()
                sGrupo = sClave
                iJorGrupo = Num(r, "Jornada")
                f.Abrir("CLF", "FAS", Txt(r, "CodFase"), "JOR", iJorGrupo, "GRU", Txt(r, "Grupo"))
            End If
            If Num(r, "Jornada") = iJorGrupo Then
                f.Elemento("EQU", "PUE", Txt(r, "Puesto"), "ID", Txt(r, "idEquipo"), "NB", Txt(r, "nbEquipo"),
                           "PTS", Txt(r, "NPuntos"), "PJ", Txt(r, "NPartidosJugados"), "PG", Txt(r, "NPartidosGanados"),
                           "PE", Txt(r, "NPartidosEmpatados"), "PP", Txt(r, "NPartidosPerdidos"),
                           "GF", Txt(r, "NGolesAFavor"), "GC", Txt(r, "NGolesEnContra"), "VAR", Txt(r, "DifPuestos"))
            End If
        Next
        Return Publicar(f, sArchivo, iCodigo, Num(rCompe, "idDeporte"), sMensaje)
    End Function

    Function DCO_Generar(ByRef sMensaje As String) As Short
        Dim rCompe As DataRow = Sacar_Competicion(Datos_Param.iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        If DEPORTES_PRUEBAS.Contains(Num(rCompe, "idDeporte")) Then Return Pruebas_Generar(rCompe, "DCO", sMensaje)
        Dim iCom As Integer = Num(rCompe, "idCompe")
        Dim dt As DataTable = Consulta("SELECT CLF.*, IFNULL(JUG.nbJugador,'') AS nbJugador FROM ClasificacionTenis CLF" &
                                       " LEFT JOIN Jugadores JUG ON JUG.idJugador = CLF.idJugador WHERE CLF.idCompe = ?" &
                                       " AND CLF.Jornada = IF(? > 0, ?, (SELECT MAX(Jornada) FROM ClasificacionTenis WHERE idCompe = ?))" &
                                       " ORDER BY CLF.Puesto", iCom, Param_Int("JOR", 0), Param_Int("JOR", 0), iCom)
        If dt.Rows.Count = 0 Then Return Sin_Clasificacion(iCom, sMensaje)
        Dim sArchivo As String = "DCO_" & Format(iCom, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("Clasificaciones", "TEM", Txt(rCompe, "Temporada"))
        f.Abrir("CLF", "JOR", Txt(dt.Rows(0), "Jornada"), "FEC", Txt(dt.Rows(0), "Fecha"))
        For Each r As DataRow In dt.Rows
            f.Elemento("JUG", "PUE", Txt(r, "Puesto"), "ID", Txt(r, "idJugador"), "NB", Txt(r, "nbJugador"),
                       "PTS", Txt(r, "Puntos"), "DIF", Txt(r, "Diferencia"), "TOR", Txt(r, "Torneos"))
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

    ''' <summary>
    ''' The race standings of round JOR (the latest stored when 0): one CLF per kind of classification (idClf:
    ''' stage, general, teams ...), riders or drivers with their team and points.
    ''' </summary>
    Private Function Pruebas_Generar(ByVal rCompe As DataRow, ByVal sSiglas As String, ByRef sMensaje As String) As Short
        Dim iCom As Integer = Num(rCompe, "idCompe")
        Dim dt As DataTable = Consulta("SELECT CLF.*, IFNULL(JUG.nbJugador,'') AS nbJugador, IFNULL(EQU.nbEquipo,'') AS nbEquipo" &
                                       " FROM ClasificacionPruebas CLF LEFT JOIN Jugadores JUG ON JUG.idJugador = CLF.idJugador" &
                                       " LEFT JOIN Equipos EQU ON EQU.idEquipo = CLF.idEquipo WHERE CLF.idCompe = ?" &
                                       " AND CLF.Jornada = IF(? > 0, ?, (SELECT MAX(Jornada) FROM ClasificacionPruebas WHERE idCompe = ?))" &
                                       " ORDER BY CLF.idClf, CLF.Puesto", iCom, Param_Int("JOR", 0), Param_Int("JOR", 0), iCom)
        If dt.Rows.Count = 0 Then Return Sin_Clasificacion(iCom, sMensaje)
        Dim sArchivo As String = sSiglas & "_" & Format(iCom, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("Clasificaciones", "TEM", Txt(rCompe, "Temporada"))
        Dim sClf As String = Nothing
        For Each r As DataRow In dt.Rows
            If Txt(r, "idClf") <> sClf Then
                If sClf IsNot Nothing Then f.Cerrar()
                sClf = Txt(r, "idClf")
                f.Abrir("CLF", "JOR", Txt(r, "Jornada"), "TIPO", sClf, "PRU", Txt(r, "idPrueba"))
            End If
            f.Elemento("PIL", "PUE", Txt(r, "Puesto"), "ID", Txt(r, "idJugador"), "NB", Txt(r, "nbJugador"),
                       "EQU", Txt(r, "idEquipo"), "NBE", Txt(r, "nbEquipo"), "PTS", Txt(r, "Puntos"))
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

    Private Function Sin_Clasificacion(ByVal iCom As Integer, ByRef sMensaje As String) As Short
        sMensaje = "NO HAY CLASIFICACIÓN DE LA COMPETICIÓN " & iCom
        Return Codigo_Resultado.Rs_Sin_Datos
    End Function

End Module
