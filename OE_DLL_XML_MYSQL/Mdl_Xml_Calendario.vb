''' <summary>
''' CAL: the competition's calendar (file CNC_NNNNN.Xml, as the callers' grids and messages name it), from
''' Calendario with the teams' names from Equipos; FAS and JOR (when above 0) narrow it to a phase and round.
''' CND: the quick calendar 006 queues after each results pass (CND_NNNNN.Xml): without JOR, only the round in play.
''' ALI: the aliases (Alias) of the competition and of its teams (ALI_NNNNN.Xml).
''' </summary>
Module Mdl_Xml_Calendario

    Function CAL_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)

        Dim sSql As String = "SELECT CAL.*, IFNULL(LOC.nbEquipo,'') AS nbEquLoc, IFNULL(VIS.nbEquipo,'') AS nbEquVis FROM Calendario CAL" &
                             " LEFT JOIN Equipos LOC ON LOC.idEquipo = CAL.idLoc LEFT JOIN Equipos VIS ON VIS.idEquipo = CAL.idVis" &
                             " WHERE CAL.idCompe = ? AND (? <= 0 OR CAL.CodFase = ?) AND (? <= 0 OR CAL.Jornada = ?)" &
                             " ORDER BY CAL.CodFase, CAL.Jornada, CAL.Fecha, CAL.Hora, CAL.idCal"
        Dim iFas As Integer = Param_Int("FAS", 0), iJor As Integer = Param_Int("JOR", 0)
        If Datos_DLL.TipoXml = "CND" AndAlso iJor <= 0 Then Jornada_En_Juego(iCom, iFas, iJor)
        Dim dt As DataTable = Consulta(sSql, iCom, iFas, iFas, iJor, iJor)
        If dt.Rows.Count = 0 Then
            sMensaje = "NO HAY PARTIDOS EN EL CALENDARIO DE LA COMPETICIÓN " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = If(Datos_DLL.TipoXml = "CND", "CND_", "CNC_") & Format(iCom, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("Calendario", "TEM", Txt(rCompe, "Temporada"))
        For Each r As DataRow In dt.Rows
            Escribir_Partido(f, r)
            f.Cerrar()
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

    ''' <summary>The round in play: the last one with a match started or played (idEstado above 0), else the first.</summary>
    Sub Jornada_En_Juego(ByVal iCom As Integer, ByRef iFas As Integer, ByRef iJor As Integer)
        Dim dt As DataTable = Consulta("SELECT CodFase, Jornada FROM Calendario WHERE idCompe = ? AND idEstado > 0" &
                                       " ORDER BY CodFase DESC, Jornada DESC LIMIT 1", iCom)
        If dt.Rows.Count = 0 Then dt = Consulta("SELECT CodFase, Jornada FROM Calendario WHERE idCompe = ? ORDER BY CodFase, Jornada LIMIT 1", iCom)
        If dt.Rows.Count = 0 Then Exit Sub
        iFas = Num(dt.Rows(0), "CodFase")
        iJor = Num(dt.Rows(0), "Jornada")
    End Sub

    ''' <summary>Opens the PAR element of a Calendario row (with nbEquLoc/nbEquVis from Equipos); the caller closes it.</summary>
    Sub Escribir_Partido(ByVal f As Fichero_Xml, ByVal r As DataRow)
        f.Abrir("PAR", "ID", Txt(r, "idCal"), "COM", Txt(r, "idCompe"), "FAS", Txt(r, "CodFase"), "JOR", Txt(r, "Jornada"),
                "GRU", Txt(r, "Grupo"), "FEC", Txt(r, "Fecha"), "HOR", Txt(r, "Hora"),
                "IDL", Txt(r, "idLoc"), "NBL", Nombre_Equipo(r, "Loc"), "IDV", Txt(r, "idVis"), "NBV", Nombre_Equipo(r, "Vis"),
                "RL", Txt(r, "ResLoc"), "RV", Txt(r, "ResVis"), "EST", Txt(r, "idEstado"), "MIN", Txt(r, "Minuto"))
    End Sub

    ''' <summary>The team's name in Equipos (nbEquLoc/nbEquVis), else the one the row holds itself (nbLoc/nbVis).</summary>
    Function Nombre_Equipo(ByVal r As DataRow, ByVal sLado As String) As String
        If Txt(r, "nbEqu" & sLado) <> "" Then Return Txt(r, "nbEqu" & sLado)
        Return Txt(r, "nb" & sLado)
    End Function

    Function ALI_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)

        ' Alias: idTipoItem 1 = competition (idItem = idCompe), 2 = team (idItem = idEquipo); idAlias the kind of alias.
        Dim dt As DataTable = Consulta("SELECT idTipoItem, idItem, idAlias, nbAlias FROM Alias" &
                                       " WHERE (idTipoItem = 1 AND idItem = ?) OR (idTipoItem = 2 AND idItem IN" &
                                       " (SELECT idLoc FROM Calendario WHERE idCompe = ? UNION SELECT idVis FROM Calendario WHERE idCompe = ?))" &
                                       " ORDER BY idTipoItem, idItem, idAlias", iCom, iCom, iCom)
        If dt.Rows.Count = 0 Then
            sMensaje = "NO HAY ALIAS DE LOS EQUIPOS DE LA COMPETICIÓN " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = "ALI_" & Format(iCom, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("Alias")
        For Each r As DataRow In dt.Rows
            f.Elemento("ALI", "TIP", Txt(r, "idTipoItem"), "ID", Txt(r, "idItem"), "TA", Txt(r, "idAlias"), "NB", Txt(r, "nbAlias"))
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

    Function Sin_Competicion(ByRef sMensaje As String) As Short
        sMensaje = "NO EXISTE LA COMPETICIÓN " & Datos_Param.iCom & " (" & Datos_DLL.TipoXml & ")"
        Return Codigo_Resultado.Error_Datos_Incompletos
    End Function

End Module
