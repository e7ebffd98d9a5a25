''' <summary>
''' The football pools of the quiniela competition COM (Competiciones of type 10): QUC its calendar
''' (QUC_NNNNN.Xml: every round of Quiniela_Jornadas with its matches), QUJ one round JOR with its takings and
''' prizes (QUJ_NNNNN_JJ.Xml), and ACTUALIZA_QUI, which writes each match's result and sign from Calendario.
''' COM=0 (003, 007) is the quiniela in force: the type-10 competition with idEstado 0, as 006 and 034 find it.
''' </summary>
Module Mdl_Xml_Quiniela

    Private Const SQL_PARTIDOS As String =
        "SELECT QUI.*, IFNULL(LOC.nbEquipo,'') AS nbEquLoc, IFNULL(VIS.nbEquipo,'') AS nbEquVis FROM Quiniela_Calendario QUI" &
        " LEFT JOIN Quiniela_Equipos LOC ON LOC.idEquipo = QUI.idLoc LEFT JOIN Quiniela_Equipos VIS ON VIS.idEquipo = QUI.idVis" &
        " WHERE QUI.idCompeQuiniela = ? AND (? <= 0 OR QUI.JornadaQuiniela = ?) ORDER BY QUI.JornadaQuiniela, QUI.Orden"

    Function QUC_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Quiniela_Activa(Datos_Param.iCom)
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        Dim dtJor As DataTable = Consulta("SELECT * FROM Quiniela_Jornadas WHERE idCompeQuiniela = ? ORDER BY JornadaQuiniela", iCom)
        Dim dtPar As DataTable = Consulta(SQL_PARTIDOS, iCom, 0, 0)
        If dtJor.Rows.Count = 0 Then
            sMensaje = "NO HAY JORNADAS DE LA QUINIELA " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = "QUC_" & Format(iCom, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("Quiniela", "TEM", Txt(rCompe, "Temporada"))
        For Each j As DataRow In dtJor.Rows
            f.Abrir("JOR", "NUM", Txt(j, "JornadaQuiniela"), "FEC", Txt(j, "Fecha"), "EST", Txt(j, "idEstado"))
            For Each r As DataRow In dtPar.Select("JornadaQuiniela = " & Num(j, "JornadaQuiniela"), "Orden")
                Escribir_Partido_Quiniela(f, r)
            Next
            f.Cerrar()
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

    Function QUJ_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Quiniela_Activa(Datos_Param.iCom)
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        ' JOR=0: the round in play, as 034 finds it: the last one dated today or before, else the first.
        Dim iJor As Integer = Param_Int("JOR", 0)
        If iJor <= 0 Then
            Dim dtJ As DataTable = Consulta("SELECT JornadaQuiniela FROM Quiniela_Jornadas WHERE idCompeQuiniela = ? AND Fecha <= ?" &
                                            " ORDER BY JornadaQuiniela DESC LIMIT 1", iCom, Format(Now, "yyyyMMdd"))
            If dtJ.Rows.Count = 0 Then dtJ = Consulta("SELECT MIN(JornadaQuiniela) AS JornadaQuiniela FROM Quiniela_Jornadas WHERE idCompeQuiniela = ?", iCom)
            iJor = Num(dtJ.Rows(0), "JornadaQuiniela")
        End If
        If iJor <= 0 Then
            sMensaje = "NO HAY JORNADAS DE LA QUINIELA " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If
        Dim dtPar As DataTable = Consulta(SQL_PARTIDOS, iCom, iJor, iJor)
        If dtPar.Rows.Count = 0 Then
            sMensaje = "NO HAY PARTIDOS EN LA JORNADA " & iJor & " DE LA QUINIELA " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If
        Dim dtJor As DataTable = Consulta("SELECT * FROM Quiniela_Jornadas WHERE idCompeQuiniela = ? AND JornadaQuiniela = ?", iCom, iJor)
        Dim j As DataRow = If(dtJor.Rows.Count > 0, dtJor.Rows(0), dtJor.NewRow())

        Dim sArchivo As String = "QUJ_" & Format(iCom, "00000") & "_" & Format(iJor, "00") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        f.Abrir("JOR", "NUM", iJor, "FEC", Txt(j, "Fecha"), "EST", Txt(j, "idEstado"), "REC", Txt(j, "Recaudacion"),
                "PRE", Txt(j, "Premios"), "BOTE", Txt(j, "Bote"))
        For Each r As DataRow In dtPar.Rows
            Escribir_Partido_Quiniela(f, r)
        Next
        f.Abrir("Premios")
        For Each p As DataRow In Consulta("SELECT * FROM Quiniela_Cantidades WHERE idCompeQuiniela = ? AND JornadaQuiniela = ?" &
                                          " ORDER BY idAciertos DESC", iCom, iJor).Rows
            f.Elemento("PREMIO", "ACI", Txt(p, "idAciertos"), "CAN", Txt(p, "Cantidad"), "ACE", Txt(p, "Acertantes"))
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

    ''' <summary>iCom, or for 0 the quiniela in force (0 when there is none).</summary>
    Private Function Quiniela_Activa(ByVal iCom As Integer) As Integer
        If iCom > 0 Then Return iCom
        Dim dt As DataTable = Consulta("SELECT idCompe FROM Competiciones WHERE idTipoCompe = 10 AND idEstado = 0")
        If dt.Rows.Count = 0 Then Return 0
        Return Num(dt.Rows(0), "idCompe")
    End Function

    Private Sub Escribir_Partido_Quiniela(ByVal f As Fichero_Xml, ByVal r As DataRow)
        f.Elemento("PAR", "ORD", Txt(r, "Orden"), "COM", Txt(r, "idCompe"), "IDCAL", Txt(r, "idCal"),
                   "IDL", Txt(r, "idLoc"), "NBL", Nombre_Equipo(r, "Loc"), "IDV", Txt(r, "idVis"), "NBV", Nombre_Equipo(r, "Vis"),
                   "RL", Txt(r, "ResLoc"), "RV", Txt(r, "ResVis"), "SIG", Txt(r, "Signo"), "EST", Txt(r, "idEstado"))
    End Sub

    ''' <summary>
    ''' For the matches of round JOR (every round when JOR is 0) not marked NoActualizar, copies the result of
    ''' its finished Calendario match (idEstado 7) with its sign: 1, X or 2, and for the 15th (pleno al 15) each
    ''' side's goals as 0, 1, 2 or M. A round whose matches all have their sign gets idEstado 7. Returns 0 when no
    ''' sign is missing, else how many are (the callers show that count).
    ''' </summary>
    Function ACTUALIZA_QUI(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Quiniela_Activa(Datos_Param.iCom)
        Dim iJor As Integer = Param_Int("JOR", 0)
        Dim dt As DataTable = Consulta("SELECT QUI.idQuiniela, QUI.JornadaQuiniela, QUI.Orden, QUI.Signo, QUI.NoActualizar," &
                                       " CAL.ResLoc AS CalLoc, CAL.ResVis AS CalVis, CAL.idEstado AS CalEstado FROM Quiniela_Calendario QUI" &
                                       " LEFT JOIN Calendario CAL ON CAL.idCompe = QUI.idCompe AND CAL.idCal = QUI.idCal" &
                                       " WHERE QUI.idCompeQuiniela = ? AND (? <= 0 OR QUI.JornadaQuiniela = ?)", iCom, iJor, iJor)
        If dt.Rows.Count = 0 Then
            sMensaje = "NO HAY PARTIDOS DE QUINIELA PARA ACTUALIZAR (" & iCom & ", JORNADA " & iJor & ")"
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim iFaltan As Integer = 0
        Dim jornadas As New List(Of Integer)
        For Each r As DataRow In dt.Rows
            If Not jornadas.Contains(Num(r, "JornadaQuiniela")) Then jornadas.Add(Num(r, "JornadaQuiniela"))
            If Num(r, "NoActualizar") = 0 AndAlso Num(r, "CalEstado") = 7 Then
                Dim iLoc As Integer = Num(r, "CalLoc"), iVis As Integer = Num(r, "CalVis")
                Dim sSigno As String
                If Num(r, "Orden") = 15 Then
                    sSigno = Goles_Pleno(iLoc) & "-" & Goles_Pleno(iVis)
                Else
                    sSigno = If(iLoc > iVis, "1", If(iLoc < iVis, "2", "X"))
                End If
                Ejecutar("UPDATE Quiniela_Calendario SET ResLoc = ?, ResVis = ?, Signo = ?, SignoP = ?, idEstado = 7 WHERE idQuiniela = ?",
                         iLoc, iVis, sSigno, sSigno, Num(r, "idQuiniela"))
            ElseIf Txt(r, "Signo") = "" Then
                iFaltan += 1
            End If
        Next
        For Each iJorQ As Integer In jornadas
            Ejecutar("UPDATE Quiniela_Jornadas SET idEstado = 7 WHERE idCompeQuiniela = ? AND JornadaQuiniela = ?" &
                     " AND NOT EXISTS (SELECT 1 FROM Quiniela_Calendario WHERE idCompeQuiniela = ? AND JornadaQuiniela = ? AND IFNULL(Signo,'') = '')",
                     iCom, iJorQ, iCom, iJorQ)
        Next
        sMensaje = If(iFaltan = 0, "QUINIELA ACTUALIZADA", "FALTAN POR ACTUALIZAR " & iFaltan & " SIGNOS")
        Return CShort(iFaltan)
    End Function

    Private Function Goles_Pleno(ByVal iGoles As Integer) As String
        Return If(iGoles >= 3, "M", CStr(iGoles))
    End Function

End Module
