Imports System.Data.Odbc
Imports System.Xml

''' <summary>
''' Lo que los formularios de gráficos llaman y no estaba en sus ficheros: arranque de Illustrator,
''' configuración general y descarga de plantillas, las jornadas elegidas en los formularios antiguos
''' y unas consultas de competiciones. Escrito a partir de sus llamadas.
''' </summary>
Module Modulos_Generales_Graficos

    ' ********************************************************************************************
    ' Illustrator: se arranca (o se engancha al que ya corre) en appRef antes de cada gráfico.
    Public Sub Arrancar_Illustrator()
        Try
            appRef = CreateObject("Illustrator.Application")
        Catch ex As Exception
            MsgBox("NO SE HA PODIDO ARRANCAR ILLUSTRATOR" & vbCr & vbCr & ex.Message, MsgBoxStyle.Critical, "")
        End Try
    End Sub

    Public Sub Arrancar_Illustrator_CS4()
        Arrancar_Illustrator()
    End Sub

    ' ********************************************************************************************
    ' Configuración general (URLConfiguraciones de CFG_MYSQL_CONNECTION.Xml) en paramGenerales.
    Public Sub LeerConfiguracionGeneral(cnfFile As String)
        Dim objRoot As New XmlDocument
        objRoot.XmlResolver = Nothing
        Try
            objRoot.Load(cnfFile)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & cnfFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        paramGenerales.urlDescargaConfig = Leer_Nodo(objRoot, "url", paramGenerales.urlDescargaConfig)
        paramGenerales.dirConfig = Leer_Nodo(objRoot, "dir-config", paramGenerales.dirConfig)
        paramGenerales.dirPgm = Leer_Nodo(objRoot, "dir-programas", paramGenerales.dirPgm)
        paramGenerales.dirPlantillas = Leer_Nodo(objRoot, "dir-plantillas", paramGenerales.dirPlantillas)
    End Sub

    Private Function Leer_Nodo(objRoot As XmlDocument, sNodo As String, sValor As String) As String
        Dim nZinf As XmlNode = objRoot.SelectSingleNode("Configuracion/URLConfiguraciones/" & sNodo)
        If nZinf IsNot Nothing Then Return nZinf.InnerText
        Return sValor
    End Function

    ''' <summary>
    ''' Trae la plantilla del servidor de descargas a sFicheroOri: la parte de la ruta que sigue a
    ''' "\Plantillas\" cuelga de urlDescargaConfig/dirPlantillas. False si no hay URL o falla.
    ''' </summary>
    Public Function DescargarPlantillaGrafico(sFicheroOri As String) As Boolean
        Dim iPos As Integer = InStr(1, sFicheroOri, "\Plantillas\", CompareMethod.Text)
        If Trim(paramGenerales.urlDescargaConfig) = "" Or iPos = 0 Then Return False

        Dim szURL As String = paramGenerales.urlDescargaConfig & "/" & paramGenerales.dirPlantillas & "/" &
                              Replace(Mid(sFicheroOri, iPos + Len("\Plantillas\")), "\", "/")
        Try
            System.IO.Directory.CreateDirectory(Left(sFicheroOri, InStrRev(sFicheroOri, "\")))
            My.Computer.Network.DownloadFile(szURL, sFicheroOri, "", "", False, 30000, True)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ' ********************************************************************************************
    ' Estados de partido (ConceptosDeportes idTipo 8) en Array_Estados: los comunes (deporte 0) y
    ' encima los del deporte.
    Public Sub Cargar_Estados_Array(ByVal iDep As Short)
        Dim dt As New DataTable
        Dim sSql As String = "SELECT idConcepto, nbConcepto FROM ConceptosDeportes WHERE idTipo = 8 AND idDeporte IN (0, ?) ORDER BY idDeporte"
        For i As Short = 0 To UBound(Array_Estados)
            Array_Estados(i) = ""
        Next
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("idDeporte", iDep)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For Each row As DataRow In dt.Rows
            If row("idConcepto") >= 0 And row("idConcepto") <= UBound(Array_Estados) Then
                Array_Estados(row("idConcepto")) = Trim(row("nbConcepto") & "")
            End If
        Next
    End Sub

    ''' <summary>Los Conceptos de idTipo en el combo de una barra de herramientas.</summary>
    Public Sub Cargar_Conceptos_Combo_ToolStrip(ByVal controlCombo As ToolStripComboBox, idTipo As Integer, sOrden As String,
                                                ByVal sAddLista As String, ByVal iAddLista As String)
        Cargar_Conceptos_Combo(controlCombo.ComboBox, idTipo, sOrden, sAddLista, iAddLista)
    End Sub

    ' ********************************************************************************************
    ' Datos adicionales de un elemento de combo: "campo=valor" unidos por "&".
    Public Function GetCampoString(ByVal sParametros As String, ByVal sCampo As String) As String
        For Each sPar As String In Split(sParametros & "", "&")
            Dim iPos As Integer = InStr(sPar, "=")
            If iPos > 0 AndAlso Left(sPar, iPos - 1) = sCampo Then Return Mid(sPar, iPos + 1)
        Next
        Return ""
    End Function

    Public Function ActualizaStringConParametroValor(ByVal sParametros As String, ByVal sCampo As String, ByVal sValor As String) As String
        Dim lista As New List(Of String)
        For Each sPar As String In Split(sParametros & "", "&")
            If sPar <> "" AndAlso Not sPar.StartsWith(sCampo & "=") Then lista.Add(sPar)
        Next
        lista.Add(sCampo & "=" & Replace(sValor, "&", " "))
        Return String.Join("&", lista)
    End Function

    ' ********************************************************************************************
    ' Competiciones de Garbeto por su código Elvitra.
    ''' <summary>Deporte Garbeto de la competición Elvitra (la última temporada); -1 si no está.</summary>
    Public Function GetDeporteGarbetoDeCompeticion(ByVal idCompeElvitra As Integer) As Integer
        Dim dt As DataTable = Consulta_Competicion("SELECT idDeporte FROM Competiciones WHERE idCompeElvitra = ? ORDER BY idSeasonElvitra DESC", idCompeElvitra)
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return -1
        Return dt.Rows(0)(0)
    End Function

    ''' <summary>Última temporada Elvitra de la competición; "" si no está.</summary>
    Public Function Sacar_Temporada_Elvitra(ByVal idCompeElvitra As Integer) As String
        Dim dt As DataTable = Consulta_Competicion("SELECT MAX(idSeasonElvitra) FROM Competiciones WHERE idCompeElvitra = ?", idCompeElvitra)
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
        Return Trim(dt.Rows(0)(0))
    End Function

    ''' <summary>Primera y última jornada de la fase en el Calendario de la competición.</summary>
    Public Sub Calendario_Comprobar_Jornada_Ini_Fin_2B(ByVal iCom As Integer, ByVal CodFase As Short, ByRef iJorIni As Short, ByRef iJorFin As Short)
        iJorIni = 0
        iJorFin = 0
        Dim dt As DataTable = Consulta_Competicion("SELECT MIN(Jornada), MAX(Jornada) FROM Calendario WHERE idCompe = ? AND CodFase = " & Trim(CodFase), iCom)
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Exit Sub
        iJorIni = dt.Rows(0)(0)
        iJorFin = dt.Rows(0)(1)
    End Sub

    Private Function Consulta_Competicion(ByVal sSql As String, ByVal iCodigo As Integer) As DataTable
        Dim dt As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("codigo", iCodigo)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return Nothing
        End Try
        Return dt
    End Function

    ' ********************************************************************************************
    ' Jornadas elegidas en los combos de los formularios antiguos (los que rellenan
    ' Seleccionar_Jornadas_Españolas / _Extranjeras): la de resultados y la siguiente.
    Public Function Sacar_Jornada(ByVal frmGrafico As frmWelrodorLio_ESP, ByVal iComUnico As Integer) As Short
        Return Jornada_Combo(Combo_Jornada_ESP(frmGrafico, iComUnico, False))
    End Function

    Public Function Sacar_Jornada_Siguiente(ByVal frmGrafico As frmWelrodorLio_ESP, ByVal iComUnico As Integer) As Short
        Return Jornada_Combo(Combo_Jornada_ESP(frmGrafico, iComUnico, True))
    End Function

    Public Function Sacar_Jornada_Extranjeras(ByVal frmGrafico As frmWelrodorLio_EXT, ByVal iComUnico As Integer) As Short
        Return Jornada_Combo(Combo_Jornada_EXT(frmGrafico, iComUnico, False))
    End Function

    Public Function Sacar_Jornada_Extranjeras_Siguiente(ByVal frmGrafico As frmWelrodorLio_EXT, ByVal iComUnico As Integer) As Short
        Return Jornada_Combo(Combo_Jornada_EXT(frmGrafico, iComUnico, True))
    End Function

    Private Function Combo_Jornada_ESP(ByVal f As frmWelrodorLio_ESP, ByVal iComUnico As Integer, ByVal bSiguiente As Boolean) As ComboBox
        Select Case iComUnico
            Case 199 : Return If(bSiguiente, f.cb_1d_sig, f.cb_1d)
            Case 200 : Return If(bSiguiente, f.cb_2d_sig, f.cb_2d)
            Case 79 : Return If(bSiguiente, f.cb_2b1_sig, f.cb_2b1)
            Case 80 : Return If(bSiguiente, f.cb_2b2_sig, f.cb_2b2)
            Case 81 : Return If(bSiguiente, f.cb_2b3_sig, f.cb_2b3)
            Case 82 : Return If(bSiguiente, f.cb_2b4_sig, f.cb_2b4)
        End Select
        Return Nothing
    End Function

    Private Function Combo_Jornada_EXT(ByVal f As frmWelrodorLio_EXT, ByVal iComUnico As Integer, ByVal bSiguiente As Boolean) As ComboBox
        Select Case iComUnico
            Case 213 : Return If(bSiguiente, f.cb_ING_sig, f.cb_ING)
            Case 201 : Return If(bSiguiente, f.cb_ITA_sig, f.cb_ITA)
            Case 197 : Return If(bSiguiente, f.cb_ALE_sig, f.cb_ALE)
            Case 198 : Return If(bSiguiente, f.cb_FRA_sig, f.cb_FRA)
            Case 202 : Return If(bSiguiente, f.cb_POR_sig, f.CB_POR)
        End Select
        Return Nothing
    End Function

    Private Function Jornada_Combo(ByVal cb As ComboBox) As Short
        If cb Is Nothing OrElse cb.SelectedIndex < 0 Then Return 0
        Return cb.SelectedItem.indice
    End Function

    ''' <summary>
    ''' Clasificación de la competición en el gráfico abierto (formulario antiguo de ligas
    ''' españolas), como WelrodorLio_Grafico_Extranjeras_Clasificacion: se recalcula, se lee
    ''' ClasificacionFin de la jornada de clasificación y cada columna va a su marco CLF_xxx.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Clasificacion(ByVal frmGrafico As frmWelrodorLio_ESP, ByVal iCom As Integer, ByVal iComUnico As Integer)
        Dim aCampos() As String = {"Puesto", "nbAlias", "NPartidosJugados", "NPartidosGanados", "NPartidosEmpatados", "NPartidosPerdidos", "NGolesAFavor", "NGolesEnContra", "NPuntos"}
        Dim aMarcos() As String = {"CLF_PTO", "CLF_EQU", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC", "CLF_PUN"}
        Dim dt As New DataTable

        Calcular_Clasificacion_MySQL(iCom, 0)
        Dim sSql As String = "SELECT Puesto, IFNULL(nbAlias, nbEquipo) as nbAlias, NPartidosJugados, NPartidosGanados, NPartidosEmpatados"
        sSql = sSql & ", NPartidosPerdidos, NGolesAFavor, NGolesEnContra, NPuntos FROM ClasificacionFin CLF"
        sSql = sSql & " LEFT OUTER JOIN Equipos EQU ON EQU.idEquipo = CLF.idEquipo"
        sSql = sSql & " LEFT OUTER JOIN Alias ALI ON ALI.idAlias = 1 AND ALI.idTipoItem = 2 AND ALI.idItem = CLF.idEquipo"
        sSql = sSql & " WHERE idCompe = ? AND Jornada = ? ORDER BY Puesto"
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("idCompe", iCom)
            da.SelectCommand.Parameters.AddWithValue("Jornada", datos_compe(iComUnico).JornadaClf)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        frmGrafico.lstLog.Items.Add(New addLista("Generando ... Clasificación " & datos_compe(iComUnico).nbCompe, 0, 0))
        For k As Integer = 0 To UBound(aCampos)
            Dim sTexto As String = ""
            For Each row As DataRow In dt.Rows
                sTexto = sTexto & Trim(row(aCampos(k)) & "") & Chr(13)
            Next
            Try
                appRef.ActiveDocument.TextFrames(aMarcos(k)).Contents = sTexto
            Catch ex As Exception
            End Try
        Next
    End Sub

End Module

''' <summary>
''' La importación del F24 de un partido para los gráficos AS es de GSElvitra (008, "datos de
''' gráfico", Mdl_GraficosAs.ImportarF24ParaGraficoAs), que guarda sus cifras en la base de datos;
''' aquí sólo se avisa del partido que falta.
''' </summary>
Module mdl_ImportarF24
    Public Sub ImportarF24ParaGraficoAs(ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer, ByVal idGameElvitra As Long)
        MsgBox("EL PARTIDO " & Trim(idGameElvitra) & " (COMPETICIÓN " & Trim(idCompeElvitra) & ", TEMPORADA " & Trim(idSeasonElvitra) & ") NO ESTÁ EN PartidosFutbol." & vbCr & vbCr &
               "IMPÓRTALO DESDE GSElvitra (DATOS DE GRÁFICO).", MsgBoxStyle.Exclamation, "")
    End Sub
End Module
