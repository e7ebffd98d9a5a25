''' <summary>
''' The statistics files of 021 (basketball and handball). PB3 / POB: a match's box score (COM, IDCAL) from
''' Estadisticas_OD_Equipos_Partidos and Estadisticas_OD_Jugadores_Partidos, every C### column as an attribute;
''' PB3 stays in the store folder, POB is sent on. RKG: the ranking tables ("super tables", DCF/OCF) the
''' competition's Servicios name, or the one of TABLA/SIGLAS/EQU, as ClasificacionesXml and
''' ClasificacionesXmlDetalle define them over the accumulated statistics.
''' </summary>
Module Mdl_Xml_Estadisticas

    Function PB3_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim iCal As Integer = Param_Int("IDCAL", -1)
        If iCal < 0 Then
            sMensaje = "FALTA EL PARÁMETRO DE PARTIDO (IDCAL) PARA " & Datos_DLL.TipoXml
            Return Codigo_Resultado.Error_Datos_Incompletos
        End If
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        Dim dtCal As DataTable = Consulta("SELECT CAL.*, IFNULL(LOC.nbEquipo,'') AS nbEquLoc, IFNULL(VIS.nbEquipo,'') AS nbEquVis FROM Calendario CAL" &
                                          " LEFT JOIN Equipos LOC ON LOC.idEquipo = CAL.idLoc LEFT JOIN Equipos VIS ON VIS.idEquipo = CAL.idVis" &
                                          " WHERE CAL.idCompe = ? AND CAL.idCal = ?", iCom, iCal)
        Dim dtEqu As DataTable = Consulta("SELECT * FROM Estadisticas_OD_Equipos_Partidos WHERE idCompe = ? AND idCal = ?", iCom, iCal)
        Dim dtJug As DataTable = Consulta("SELECT EST.*, IFNULL(JUG.nbJugador,'') AS nbJugador FROM Estadisticas_OD_Jugadores_Partidos EST" &
                                          " LEFT JOIN Jugadores JUG ON JUG.idJugador = EST.idJugador" &
                                          " WHERE EST.idCompe = ? AND EST.idCal = ? ORDER BY EST.idEquipo, EST.idJugador", iCom, iCal)
        If dtCal.Rows.Count = 0 OrElse dtJug.Rows.Count + dtEqu.Rows.Count = 0 Then
            sMensaje = "NO HAY ESTADÍSTICAS DEL PARTIDO " & iCal & " DE LA COMPETICIÓN " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim r As DataRow = dtCal.Rows(0)
        Dim sArchivo As String = Datos_DLL.TipoXml & "_" & Format(iCom, "00000") & "_" & iCal & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo)
        Escribir_Partido(f, r)
        For Each iEquipo As Integer In {Num(r, "idLoc"), Num(r, "idVis")}
            Dim eq() As DataRow = dtEqu.Select("idEquipo = " & iEquipo)
            Dim atributos As New List(Of Object) From {"ID", iEquipo, "NB", Nombre_Equipo(r, If(iEquipo = Num(r, "idLoc"), "Loc", "Vis"))}
            If eq.Length > 0 Then atributos.AddRange(Columnas_Estadisticas(eq(0)))
            f.Abrir("EQU", atributos.ToArray())
            For Each j As DataRow In dtJug.Select("idEquipo = " & iEquipo)
                Dim aj As New List(Of Object) From {"ID", Txt(j, "idJugador"), "NB", Txt(j, "nbJugador")}
                aj.AddRange(Columnas_Estadisticas(j))
                f.Elemento("JUG", aj.ToArray())
            Next
            f.Cerrar()
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje, Datos_DLL.TipoXml = "POB")
    End Function

    ''' <summary>Name/value pairs of the row's statistics columns (C followed by digits).</summary>
    Private Function Columnas_Estadisticas(ByVal r As DataRow) As List(Of Object)
        Dim lst As New List(Of Object)
        For Each c As DataColumn In r.Table.Columns
            If c.ColumnName.Length > 1 AndAlso UCase(c.ColumnName(0)) = "C" AndAlso IsNumeric(c.ColumnName.Substring(1)) Then
                lst.Add(c.ColumnName)
                lst.Add(Txt(r, c.ColumnName))
            End If
        Next
        Return lst
    End Function

    Function RKG_Generar(ByRef sMensaje As String) As Short
        Dim iCom As Integer = Datos_Param.iCom
        Dim rCompe As DataRow = Sacar_Competicion(iCom)
        If rCompe Is Nothing Then Return Sin_Competicion(sMensaje)
        Dim dtTablas As DataTable
        If Param_Int("TABLA", 0) > 0 Then
            dtTablas = New DataTable
            dtTablas.Columns.Add("siglasProducto") : dtTablas.Columns.Add("idTabla") : dtTablas.Columns.Add("idEquipo")
            dtTablas.Rows.Add(If(Param_Txt("SIGLAS") = "", "RKG", Param_Txt("SIGLAS")), Param_Int("TABLA", 0), Param_Int("EQU", 0))
        Else
            dtTablas = Consulta("SELECT DISTINCT siglasProducto, idTabla, idEquipo FROM Servicios WHERE idCompe = ? AND idTabla > 0" &
                                " ORDER BY siglasProducto, idTabla", iCom)
        End If
        If dtTablas.Rows.Count = 0 Then
            sMensaje = "NO HAY TABLAS DE RANKING PARA LA COMPETICIÓN " & iCom
            Return Codigo_Resultado.Rs_Sin_Datos
        End If
        For Each t As DataRow In dtTablas.Rows
            Dim iRes As Short = RKG_Tabla(rCompe, Txt(t, "siglasProducto"), Num(t, "idTabla"), Num(t, "idEquipo"), sMensaje)
            If iRes <> Codigo_Resultado.Resultado_Ok Then Return iRes
        Next
        Return Codigo_Resultado.Resultado_Ok
    End Function

    ''' <summary>
    ''' One table: its rows are the competition's teams (idProtagonista 1) or players (of team iEquipo when
    ''' above 0) from the accumulated statistics, ordered by OrderBy ("Columna ASC|DESC", DESC when bare) when idTipoOrden is 2 and cut
    ''' at NumeroItems when above 0; each row carries the columns of ClasificacionesXmlDetalle, grouped by SeccionXml.
    ''' </summary>
    Private Function RKG_Tabla(ByVal rCompe As DataRow, ByVal sSiglas As String, ByVal iTabla As Integer,
                               ByVal iEquipo As Integer, ByRef sMensaje As String) As Short
        Dim iCom As Integer = Num(rCompe, "idCompe")
        Dim dtTabla As DataTable = Consulta("SELECT * FROM ClasificacionesXml WHERE idTabla = ?", iTabla)
        If dtTabla.Rows.Count = 0 Then
            sMensaje = "NO EXISTE LA TABLA DE RANKING " & iTabla
            Return Codigo_Resultado.Error_Datos_Incompletos
        End If
        Dim t As DataRow = dtTabla.Rows(0)
        Dim dtCol As DataTable = Consulta("SELECT * FROM ClasificacionesXmlDetalle WHERE idTabla = ? ORDER BY chkFlow, idDetalle", iTabla)
        Dim bEquipos As Boolean = (Num(t, "idProtagonista") = 1)
        Dim dtDatos As DataTable
        If bEquipos Then
            dtDatos = Consulta("SELECT EST.*, EST.idEquipo AS idItem, IFNULL(EQU.nbEquipo,'') AS nbItem FROM Estadisticas_OD_Equipos_Acumuladas EST" &
                               " LEFT JOIN Equipos EQU ON EQU.idEquipo = EST.idEquipo WHERE EST.idCompe = ?", iCom)
        Else
            dtDatos = Consulta("SELECT EST.*, EST.idJugador AS idItem, IFNULL(JUG.nbJugador,'') AS nbItem FROM Estadisticas_OD_Jugadores_Acumuladas EST" &
                               " LEFT JOIN Jugadores JUG ON JUG.idJugador = EST.idJugador WHERE EST.idCompe = ? AND (? <= 0 OR EST.idEquipo = ?)",
                               iCom, iEquipo, iEquipo)
        End If
        Dim filas As IEnumerable(Of DataRow) = dtDatos.Rows.Cast(Of DataRow)()
        Dim sOrden() As String = (Txt(t, "OrderBy") & " DESC").Split(" "c)
        If Num(t, "idTipoOrden") = 2 AndAlso dtDatos.Columns.Contains(sOrden(0)) Then
            filas = If(UCase(sOrden(1)) = "ASC", filas.OrderBy(Function(r) Val(Txt(r, sOrden(0)))), filas.OrderByDescending(Function(r) Val(Txt(r, sOrden(0)))))
        End If
        If Num(t, "NumeroItems") > 0 Then filas = filas.Take(Num(t, "NumeroItems"))

        Dim sArchivo As String = sSiglas & "_" & Format(iCom, "00000") & "_" & Format(iTabla, "0000") &
                                 If(iEquipo > 0, "_" & iEquipo, "") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, iCom, Txt(rCompe, "nbCompe"), Num(rCompe, "idDeporte"), sArchivo, sSiglas)
        f.Abrir("Tabla", "ID", iTabla, "NB", Txt(t, "nbTabla"), "PRO", Txt(t, "idProtagonista"), "EQU", iEquipo)
        Dim iPuesto As Integer = 0
        For Each r As DataRow In filas
            iPuesto += 1
            f.Abrir("ITEM", "POS", iPuesto, "ID", Txt(r, "idItem"), "NB", Txt(r, "nbItem"), "EQU", Txt(r, "idEquipo"))
            For Each sSeccion As String In dtCol.Rows.Cast(Of DataRow)().Select(Function(c) Txt(c, "SeccionXml")).Distinct()
                Dim atributos As New List(Of Object) From {"ID", sSeccion}
                For Each c As DataRow In dtCol.Rows.Cast(Of DataRow)().Where(Function(x) Txt(x, "SeccionXml") = sSeccion)
                    If dtDatos.Columns.Contains(Txt(c, "Columna")) Then atributos.AddRange({Txt(c, "Columna"), Txt(r, Txt(c, "Columna"))})
                Next
                f.Elemento("SEC", atributos.ToArray())
            Next
            f.Cerrar()
        Next
        Return Publicar(f, sArchivo, iCom, Num(rCompe, "idDeporte"), sMensaje)
    End Function

End Module
