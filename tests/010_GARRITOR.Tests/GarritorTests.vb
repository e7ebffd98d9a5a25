' GARRITOR_32 (010) through its one entry, Generar_Clasificacion, on an ADODB connection as 006 and 003 pass it.
' Data: db/010_GARRITOR.sql (91001 league, 91002 NBA, 91003 feed-loaded). Needs ./run.sh setup; runs in out/Pgm
' as the callers do (c: -> /). The STATS feed is stats/ served by python3 -m http.server on the config's port 8093.
Public Class GarritorTests
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara;OPTION=3"
    Private Const ALMACEN As String = "/tmp/g010_almacen"
    Private ReadOnly bd As New ADODB.Connection

    Public Sub New()
        Environment.CurrentDirectory = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "out", "Pgm"))
        bd.Open(CADENA)
        bd.Execute("DELETE FROM Clasificacion WHERE idCompe IN (91001, 91002)")
        bd.Execute("DELETE FROM ClasificacionFin WHERE idCompe = 91001")
        If Directory.Exists(ALMACEN) Then Directory.Delete(ALMACEN, True)
        Directory.CreateDirectory(ALMACEN & "/Drasara/Online")
    End Sub

    Private Function Generar(ByVal sParam As String, Optional ByRef sMensaje As String = "", Optional ByVal sAlmacen As String = "") As Short
        Return New GARRITOR.GARRITOR().Generar_Clasificacion(bd, "c:", sAlmacen, "\Drasara\Flash\", ALMACEN, "\Drasara\Online\", sParam, sMensaje)
    End Function

    Private Function Filas(ByVal sql As String) As String()
        Dim rs As ADODB.Recordset = bd.Execute(sql)
        Dim l As New List(Of String)
        Do While Not rs.EOF
            l.Add(String.Join(":", Enumerable.Range(0, rs.Fields.Count).Select(Function(i) CStr(rs.Fields(i).Value))))
            rs.MoveNext()
        Loop
        rs.Close()
        Return l.ToArray()
    End Function

    Private Function Csf(ByVal iCom As Integer) As XElement
        Dim f As String = ALMACEN & "/Drasara/Flash/" & iCom & "/CSF_" & iCom & ".Xml"
        Return If(File.Exists(f), XDocument.Load(f).Root, Nothing)
    End Function

    ' Jobs 1-3: points 3/1/0 from Competiciones, the sanction off Puesto 4, positions and the move from round 1.
    <Fact>
    Public Sub Liga_Calcula_Y_Guarda_La_Jornada_Con_Su_Variacion()
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=1&XMLCODUNICO=0&XML=0&CLFFIN=0"))
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=2&XMLCODUNICO=0&XML=0&CLFFIN=0"))
        Assert.Equal({"91011:1:6:2:3:0:0", "91012:2:3:1:3:3:2", "91014:3:1:1:1:2:-1", "91013:4:0:1:2:4:-1"},
                     Filas("SELECT idEquipo, Puesto, NPuntos, NPartidosGanados + NPartidosEmpatados, NGolesAFavor, NGolesEnContra, DifPuestos " &
                           "FROM Clasificacion WHERE idCompe = 91001 AND CodFase = 1 AND Jornada = 2 ORDER BY Puesto"))
        Assert.Equal(8, Filas("SELECT idEquipo FROM Clasificacion WHERE idCompe = 91001").Length)
    End Sub

    ' Without JORFIN the last round with matches counts, in-play ones too (marked in idEstado); CLFFIN=1 takes only
    ' finished matches and rewrites ClasificacionFin.
    <Fact>
    Public Sub Partidos_En_Juego_Cuentan_Salvo_En_La_Clasificacion_Final()
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=0&CLFFIN=0"))
        Assert.Equal({"91011:1:6:0", "91012:2:6:1", "91014:3:1:1", "91013:4:0:0"},
                     Filas("SELECT idEquipo, Puesto, NPuntos, idEstado FROM Clasificacion WHERE idCompe = 91001 AND Jornada = 3 ORDER BY Puesto"))
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=1&CLFFIN=1", , ALMACEN))
        Assert.Equal({"91011:1:2:6", "91012:2:2:3", "91014:3:2:1", "91013:4:2:0"},
                     Filas("SELECT idEquipo, Puesto, Jornada, NPuntos FROM ClasificacionFin WHERE idCompe = 91001 ORDER BY Puesto"))
        Assert.Null(Csf(91001))
    End Sub

    ' JORINI=1 without JORFIN (the callers' "rounds 1 to n" with n 0) takes the last round with matches too.
    <Fact>
    Public Sub JorIni_Sin_JorFin_Calcula_La_Ultima_Jornada()
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=1&JORFIN=0&XMLCODUNICO=0&XML=0&CLFFIN=0"))
        Assert.Equal(4, Filas("SELECT idEquipo FROM Clasificacion WHERE idCompe = 91001 AND Jornada = 3").Length)
    End Sub

    ' Job 4: NBA conference and division ranks from the STATS feed (teams by idEquipoElvitra) and the copy of the feed kept.
    <Fact>
    Public Sub NBA_Toma_Los_Puestos_De_Conferencia_Y_Division_Del_Feed_STATS()
        Dim hoy As String = Format(Now, "yyyyMMdd")
        Using srv As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server 8093 --bind 127.0.0.1 --directory " &
                                                Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stats")) With {.UseShellExecute = False, .RedirectStandardError = True})
            Threading.Thread.Sleep(1500)
            Try
                Assert.Equal(0S, Generar("COM=91002&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=0&CLFFIN=0"))
            Finally
                srv.Kill()
            End Try
        End Using
        Assert.Equal({"91021:11:1:1", "91022:11:2:2", "91023:21:2:2", "91024:21:1:1"},
                     Filas("SELECT idEquipo, Grupo, Puesto, PuestoC FROM Clasificacion WHERE idCompe = 91002 AND Jornada = 2 ORDER BY idEquipo"))
        Assert.Contains(Directory.GetFiles(".").Concat(Directory.GetFiles("/Drasara/stats/Clasificaciones/nba")),
                        Function(f) f.Contains("nba\file_Compes_basketball_nba_" & hoy) OrElse f.Contains("nba/file_Compes_basketball_nba_" & hoy))
    End Sub

    ' Jobs 4 and 7: with the feed down the standings are still saved and the error goes to the day's log.
    <Fact>
    Public Sub NBA_Sin_Feed_Guarda_Y_Anota_En_El_Log()
        Dim sLog As String = "c:\Drasara\log\Oe_Clasificaciones_" & Format(Now, "yyyy_MM_dd") & ".log"
        Dim antes As Integer = If(File.Exists(sLog), File.ReadAllLines(sLog).Length, 0)
        Assert.Equal(0S, Generar("COM=91002&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=0&CLFFIN=0"))
        Assert.Equal(4, Filas("SELECT idEquipo FROM Clasificacion WHERE idCompe = 91002 AND PuestoC > 0").Length)
        Assert.Contains(File.ReadAllLines(sLog).Skip(antes), Function(l) l.Contains("Error, CargarClasificacionStats_NBA"))
    End Sub

    ' Job 4 with no NBA game finished yet (all in play): the ranks go to round 0 and the standings are still saved.
    <Fact>
    Public Sub NBA_Sin_Partidos_Terminados_Guarda_La_Clasificacion()
        bd.Execute("UPDATE Calendario SET idEstado = 3 WHERE idCompe = 91002")
        Try
            Assert.Equal(0S, Generar("COM=91002&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=0&CLFFIN=0"))
        Finally
            bd.Execute("UPDATE Calendario SET idEstado = 7 WHERE idCompe = 91002")
        End Try
        Assert.Equal(4, Filas("SELECT idEquipo FROM Clasificacion WHERE idCompe = 91002 AND Jornada = 2").Length)
    End Sub

    ' Job 5: the CSF file of the new standings, only with XML=1 and a store drive; the copy to OnLine.
    <Fact>
    Public Sub Xml_CSF_Con_La_Clasificacion_Calculada()
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=2&XMLCODUNICO=0&XML=0&CLFFIN=0", , ALMACEN))
        Assert.Null(Csf(91001))
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=2&XMLCODUNICO=0&XML=1&CLFFIN=0"))
        Assert.Null(Csf(91001))
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=2&XMLCODUNICO=0&XML=1&CLFFIN=0", , ALMACEN))
        Dim clf = Csf(91001).Descendants("CLF").Single()
        Assert.Equal("2", clf.@JOR)
        Assert.Equal({"Alba CF", "Bravo FC", "Duero CD", "Cierzo UD"}, clf.Elements("EQU").Select(Function(e) e.@NB).ToArray())
        Assert.True(File.Exists(ALMACEN & "/Drasara/Online/CSF_91001.Xml"))
    End Sub

    ' Job 5, the other two ways: a feed-loaded competition (type >= 10000) and a phase that is no league are only
    ' published, nothing is computed; the generator's error comes back in sMensaje (as code only on the first way).
    <Fact>
    Public Sub Xml_CSF_Sin_Calculo()
        Dim s As String = ""
        Assert.Equal(0S, Generar("COM=91003&FAS=0&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s, ALMACEN))
        Assert.Equal({"Alba CF", "Bravo FC"}, Csf(91003).Descendants("EQU").Select(Function(e) e.@NB).ToArray())
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=2&XML=0&CLFFIN=0"))
        Assert.Equal(0S, Generar("COM=91001&FAS=2&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s, ALMACEN))
        Assert.Equal(4, Filas("SELECT idEquipo FROM Clasificacion WHERE idCompe = 91001").Length)
        Assert.Equal("2", Csf(91001).Descendants("CLF").Single().@JOR)
        Assert.NotEqual(0S, Generar("COM=91003&FAS=0&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s, "/proc/g010"))
        Assert.Contains("CSF_91003", s)
        s = ""
        Assert.Equal(0S, Generar("COM=91001&FAS=2&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s, "/proc/g010"))
        Assert.Contains("CSF_91001", s)
    End Sub

    ' Job 6 and the parameter rule: DEBUG=1 dumps the ranked table; a missing COM/FAS/JORINI/JORFIN is -2000.
    <Fact>
    Public Sub Volcado_De_Depuracion_Y_Parametros_Que_Faltan()
        ' c:\drasara\clf\ClasificacionTmp_ClasificacionCompleta.txt, linked there by config/literal-paths.txt.
        Dim sVolcado As String = "/Drasara/Clf/ClasificacionTmp_ClasificacionCompleta.txt"
        If File.Exists(sVolcado) Then File.Delete(sVolcado)
        Assert.Equal(0S, Generar("COM=91001&FAS=0&JORINI=0&JORFIN=2&XML=0&CLFFIN=0&DEBUG=1"))
        Dim lineas As String() = File.ReadAllLines(sVolcado)
        Assert.StartsWith("idCompe" & vbTab & "idEquipo" & vbTab & "nbEquipo", lineas(0))
        Assert.StartsWith("91001" & vbTab & "91011" & vbTab & "Alba CF", lineas(1))
        Assert.Equal(-2000S, Generar("COM=91001&FAS=0&JORINI=0&XML=0"))
    End Sub
End Class
