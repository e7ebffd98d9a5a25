''' <summary>
''' CRF: the live carousel of a competition (CRR_NNNNN.Xml, as the callers' messages name it): its matches of
''' phase FAS / round JOR when given (above 0), else of the day FEC (yyyymmdd, today when absent), each with
''' its Carrusel events (goals, cards, state changes) not deleted. CR3: the same for the matches of every
''' competition on that day (CR3_NNNNN.Xml, NNNNN the COM the caller passes, 9995).
''' DCG: the competition's scorers (the "pichichi" 007 asks for), DCG_NNNNN.Xml.
''' </summary>
Module Mdl_Xml_Carrusel

    Function CRF_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim bTodas As Boolean = (Datos_DLL.TipoXml = "CR3")
        Dim sDescripcion As String = "Carrusel"
        Dim iDeporte As Integer = 0
        If Not bTodas Then
            Dim rCompe As DataRow = Sacar_Competicion(iCom)
            If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
            sDescripcion = Txt(rCompe, "nbCompe")
            iDeporte = Num(rCompe, "idDeporte")
        End If

        Dim iFas As Integer = Param_Int("FAS", 0), iJor As Integer = Param_Int("JOR", 0)
        Dim sFecha As String = Param_Txt("FEC")
        If sFecha = "" Then sFecha = Format(Now, "yyyyMMdd")
        Dim bPorFecha As Integer = If(bTodas OrElse (iFas <= 0 AndAlso iJor <= 0), 1, 0)
        Dim dt As DataTable = Consulta("SELECT CAL.*, IFNULL(LOC.nbEquipo,'') AS nbEquLoc, IFNULL(VIS.nbEquipo,'') AS nbEquVis FROM Calendario CAL" &
                                       " LEFT JOIN Equipos LOC ON LOC.idEquipo = CAL.idLoc LEFT JOIN Equipos VIS ON VIS.idEquipo = CAL.idVis" &
                                       " WHERE (? = 1 OR CAL.idCompe = ?) AND (? <= 0 OR CAL.CodFase = ?) AND (? <= 0 OR CAL.Jornada = ?)" &
                                       " AND (? = 0 OR CAL.Fecha = ?)" &
                                       " ORDER BY CAL.idCompe, CAL.Fecha, CAL.Hora, CAL.idCal",
                                       If(bTodas, 1, 0), iCom, iFas, iFas, iJor, iJor, bPorFecha, sFecha)
        If dt.Rows.Count = 0 Then
            sMensaje = "NO HAY PARTIDOS PARA EL CARRUSEL " & Datos_DLL.TipoXml & " DE " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = If(bTodas, "CR3_", "CRR_") & Format(iCom, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, sDescripcion, iDeporte, sArchivo)
        f.Abrir("Carrusel", "FEC", If(bPorFecha = 1, sFecha, ""))
        For Each r As DataRow In dt.Rows
            Escribir_Partido(f, r)
            Dim dtAcc As DataTable = Consulta("SELECT * FROM Carrusel WHERE idCompe = ? AND idCal = ? AND IFNULL(idDeleted, 0) = 0" &
                                              " ORDER BY Parte, Minuto, Segundo, idCarrusel", Num(r, "idCompe"), Num(r, "idCal"))
            For Each a As DataRow In dtAcc.Rows
                f.Elemento("ACC", "ID", Txt(a, "idAccion"), "PAR", Txt(a, "Parte"), "MIN", Txt(a, "Minuto"),
                           "SEG", Txt(a, "Segundo"), "EQU", Txt(a, "idEquipo"), "JUG", Txt(a, "idJugador"),
                           "NB", Txt(a, "nbJugador"), "DOR", Txt(a, "Dorsal"), "GL", Txt(a, "iGolesLoc"), "GV", Txt(a, "iGolesVis"))
            Next
            f.Cerrar()
        Next
        Return Publicar(f, sArchivo, iCom, iDeporte, sMensaje)
    End Function

    ''' <summary>
    ''' The goals of the competition's Carrusel not deleted, by player: idAccion 1 (goal) and 4 (penalty) count, 3 (own
    ''' goal) does not, as 007 marks them; most goals first, players level on goals share the place.
    ''' </summary>
    Function DCG_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        Dim dt As DataTable = Consulta("SELECT CRR.idJugador, CRR.idEquipo, COALESCE(MAX(JUG.nbJugador), MAX(CRR.nbJugador), '') AS nbJugador," &
                                       " IFNULL(MAX(EQU.nbEquipo),'') AS nbEquipo, COUNT(*) AS Goles, SUM(CRR.idAccion = 4) AS Penaltis" &
                                       " FROM Carrusel CRR LEFT JOIN Jugadores JUG ON JUG.idJugador = CRR.idJugador" &
                                       " LEFT JOIN Equipos EQU ON EQU.idEquipo = CRR.idEquipo" &
                                       " WHERE CRR.idCompe = ? AND CRR.idAccion IN (1, 4) AND IFNULL(CRR.idDeleted, 0) = 0" &
                                       " GROUP BY CRR.idJugador, CRR.idEquipo ORDER BY Goles DESC, nbJugador", iCom)
        If dt.Rows.Count = 0 Then
            sMensaje = "NO HAY GOLES EN EL CARRUSEL DE LA COMPETICIÓN " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = "DCG_" & Format(iCom, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("Goleadores", "TEM", Txt(rCompe, "Temporada"))
        Dim iPuesto As Integer = 0, iGolesAnt As Integer = -1
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim r As DataRow = dt.Rows(i)
            If Num(r, "Goles") <> iGolesAnt Then iPuesto = i + 1
            iGolesAnt = Num(r, "Goles")
            f.Elemento("JUG", "PUE", iPuesto, "ID", Txt(r, "idJugador"), "NB", Txt(r, "nbJugador"), "EQU", Txt(r, "idEquipo"),
                       "NBE", Txt(r, "nbEquipo"), "GOL", Txt(r, "Goles"), "PEN", Txt(r, "Penaltis"))
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

End Module
