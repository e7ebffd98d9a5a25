''' <summary>
''' Arranque del carrusel (frmMenu): la línea de comandos del menú, la configuración que leen frmCarrusel y
''' frmChequear (máquinas, intervalos, fechas, feed) y las competiciones del carrusel automático.
''' </summary>
Module Modulos_Configuracion

    Public Const INTERVALO_SEGUNDOS As Integer = 60       'Intervalo e IntervaloComprobar al arrancar (frmConfiguracion los cambia)
    Public Const DEPORTE_FUTBOL As Short = 1

    '****************************************************************************************************
    'SERVIDOR=..&MODOTRABAJO=..&IDUSER=..&NIVELUSER=..[&DEPORTE=..] como lo pasa el menú. Sin línea: el
    'servidor en c: y el modo servidor.
    '****************************************************************************************************
    Public Sub Leer_Linea_Comandos(ByVal sLinea As String)
        Dim sCampo() As String

        LineaComandos = Trim(sLinea)
        Unidad_Servidor = "c:"
        iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
        CodigoDeporte = DEPORTE_FUTBOL

        For Each sParametro As String In Split(LineaComandos, "&")
            sCampo = Split(sParametro, "=", 2)
            If UBound(sCampo) < 1 Then Continue For
            Select Case UCase(Trim(sCampo(0)))
                Case "SERVIDOR" : Unidad_Servidor = Trim(sCampo(1))
                Case "MODOTRABAJO" : iModoTrabajo = Trim(sCampo(1))
                Case "IDUSER" : Nid_Usuario = Trim(sCampo(1))
                Case "NIVELUSER" : Nivel_Usuario = Trim(sCampo(1))
                Case "DEPORTE" : CodigoDeporte = Trim(sCampo(1))
            End Select
        Next
    End Sub

    '****************************************************************************************************
    'Con la BB.DD. abierta: esta máquina como transmisor y como origen de los F26, el feed F26, las fechas
    'del carrusel (hoy), el usuario/URL del feed (OMO), los estados del partido y las competiciones.
    '****************************************************************************************************
    Public Sub Cargar_Configuracion()
        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()

        sFeed_XmlOrigen = "F26"
        DIR_CRR_FEED = DIR_CRR_F26
        Unidad_Carrusel_Feeds = Unidad_Servidor
        Intervalo = INTERVALO_SEGUNDOS
        IntervaloComprobar = INTERVALO_SEGUNDOS
        iFechasPartidos = FECHAS_PARTIDOS.FECHA_FECHA_MAS_UNO
        bActualizarRojas = True

        Poner_Transmisor(Maquina, Unidad_Servidor)
        Poner_XmlOrigen(Maquina, Unidad_Servidor)
        Poner_Fecha_Carrusel(Format(Now, "yyyyMMdd"))

        OMO_Sacar_Configuracion()
        Cargar_Estados_Partido()
        Cargar_Competiciones_Carrusel()
    End Sub

    'El transmisor recoge los XML de Unidad_OnLine & DirectorioOnline; REMOTO: a la cola de envíos
    Public Sub Poner_Transmisor(ByVal sMaquina As String, ByVal sDisco As String)
        Maquina_Transmisor = UCase(Trim(sMaquina))
        If InStr(UCase(sDisco), "REMOTO") > 0 Then
            DirectorioOnline = "REMOTO"
            Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
        Else
            Unidad_OnLine = Disco_Maquina(sMaquina, sDisco)
            DirectorioOnline = DIRECTORIO_ONLINE
        End If
    End Sub

    'Máquina donde se reciben (y se bajan) los F26: Unidad_XmlOrigen\Drasara\F26
    Public Sub Poner_XmlOrigen(ByVal sMaquina As String, ByVal sDisco As String)
        Maquina_XmlOrigen = UCase(Trim(sMaquina))
        Unidad_XmlOrigen = Disco_Maquina(sMaquina, sDisco)
    End Sub

    'El disco de esta máquina es c:
    Private Function Disco_Maquina(ByVal sMaquina As String, ByVal sDisco As String) As String
        If UCase(Trim(sMaquina)) = UCase(Maquina) OrElse InStr(UCase(sDisco), UCase(Maquina)) > 0 Then Return "c:"
        Return Trim(sDisco)
    End Function

    'sFecha yyyyMMdd: el día del carrusel y el siguiente (partidos antes de la 01:00)
    Public Sub Poner_Fecha_Carrusel(ByVal sFecha As String)
        sFechaCarrusel = sFecha
        sFechaHoy = Format(Now, "yyyyMMdd")
        sFechaCarruselMasUno = Sumar_Restar_a_la_Fecha(sFecha, 1)
        sFechaCarruselMenosDos = Sumar_Restar_a_la_Fecha(sFecha, -2)
        sFechaCarruselMenosTres = Sumar_Restar_a_la_Fecha(sFecha, -3)
    End Sub

    'array_EST_GS(idEstado): los estados del partido (ConceptosDeportes idTipo 8) del deporte y los comunes
    Public Sub Cargar_Estados_Partido()
        Dim rs As ADODB.Recordset

        rs = New ADODB.Recordset
        rs.Open(Comando_Deporte("SELECT idConcepto, nbConcepto FROM ConceptosDeportes WHERE idTipo = 8 AND idDeporte IN (0, ?) ORDER BY idDeporte"), bdMySQL)
        Do Until rs.EOF
            If rs.Fields("idConcepto").Value >= 0 And rs.Fields("idConcepto").Value <= UBound(array_EST_GS) Then
                array_EST_GS(rs.Fields("idConcepto").Value) = Trim(rs.Fields("nbConcepto").Value)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    '****************************************************************************************************
    'Array_Compe_Config: las competiciones del deporte que siguen el carrusel de Elvitra (las mismas que
    'BajarF26Elvitra baja). Sin ninguna queda una vacía (iCom = 0).
    '****************************************************************************************************
    Public Sub Cargar_Competiciones_Carrusel()
        Dim rs As ADODB.Recordset
        Dim i As Integer = 0

        rs = New ADODB.Recordset
        rs.Open(Comando_Deporte("SELECT idCompe, idCompeElvitra, idCompeUnico FROM Competiciones WHERE opcCarrusel = -1 AND idEstado = 0 AND idCompeElvitra > 0 AND idDeporte = ? ORDER BY idCompe"), bdMySQL)

        ReDim Array_Compe_Config(Math.Max(rs.RecordCount - 1, 0))
        Do Until rs.EOF
            Array_Compe_Config(i).iCom = rs.Fields("idCompe").Value
            Array_Compe_Config(i).iComElvitra = rs.Fields("idCompeElvitra").Value
            Array_Compe_Config(i).iUnico = rs.Fields("idCompeUnico").Value
            Array_Compe_Config(i).iFas = -1
            Array_Compe_Config(i).iJor = -1
            Array_Compe_Config(i).sFec = sFechaCarrusel
            Array_Compe_Config(i).iClf = 1
            Array_Compe_Config(i).bSel = True
            i = i + 1
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Function Comando_Deporte(ByVal sSql As String) As ADODB.Command
        Dim cmd As New ADODB.Command

        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = sSql
        cmd.Parameters.Append(cmd.CreateParameter("idDeporte", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, CodigoDeporte))
        Return cmd
    End Function

End Module
