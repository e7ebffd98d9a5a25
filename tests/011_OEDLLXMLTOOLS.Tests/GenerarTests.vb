' 011 OE_DLL_XML_TOOLS through its entry Generar.Generar_Xml (as 025 FrmXmpWelrodor calls it) against MariaDB:
' rows 11001-11999 of db/011_OEDLLXMLTOOLS.sql in, the XML files out. Run from out/Pgm as run.sh does.
Public Class GenerarTests
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara;OPTION=3"
    Private Const BASE As String = "/tmp/oe011"
    Private ReadOnly con As New ADODB.Connection

    Public Sub New()
        con.Open(CADENA)
        If Directory.Exists(BASE) Then Directory.Delete(BASE, True)
        Directory.CreateDirectory(BASE & "/OnLine")
    End Sub

    Private Function Generar(ByVal sTipo As String, ByVal sParam As String, ByRef sMensaje As String) As Short
        Return New OE_DLL_XML_TOOLS.Generar().Generar_Xml(con, sTipo, "", BASE, "\Flash\", BASE, "\OnLine\", sParam, sMensaje)
    End Function

    <Fact>
    Public Sub FCE_Ficha_De_Equipo()
        Dim s As String = ""
        Assert.Equal(0S, Generar("FCE", "COM=11001&EQUIPOS=11001", s))
        Dim x = XDocument.Load(BASE & "/Flash/09999/FICHAS_EQUIPOS/11001/FCE_09999_11001.Xml").Root.Element("ficha_equipo")
        Assert.Equal("Tools Fútbol Club", x.Element("datos_entidad").@nombre_completo)
        ' The next match names its competition through GetIdCompeUnico / GetNbCompeUnico.
        Assert.Equal("Liga TOOLS", x.Element("proximospartidos").Element("partido").@competicion_nombre)
        Assert.Equal({"11002", "11001"}, x.Element("plantilla").Elements("jugador").Select(Function(j) j.@id).ToArray())
        Assert.True(File.Exists(BASE & "/OnLine/FCE_09999_11001.Xml"))
    End Sub

    <Fact>
    Public Sub FCJ_Fichas_De_Jugadores()
        Dim s As String = ""
        Assert.Equal(0S, Generar("FCJ", "COM=11001&EQUIPOS=11001", s))
        Dim x = XDocument.Load(BASE & "/Flash/09999/FICHAS_JUGADORES/11001/FCJ_09999_11001.Xml").Root
        Dim pepe = x.Descendants("ficha_jugador").Single(Function(j) j.@id = "11001")
        Assert.Equal("José Pérez", pepe.Element("datos_personales").@nombre_completo)
        Assert.Equal("30", pepe.Element("trayectoria").Element("temporada").Element("equipo").@partidos)
    End Sub

    <Fact>
    Public Sub FCL_Lista_De_Jugadores()
        Dim s As String = ""
        Assert.Equal(0S, Generar("FCL", "COM=9998&idLista=11001", s))
        Dim x = XDocument.Load(BASE & "/Flash/09999/FICHAS_JUGADORES/Listas/FCL_09998_11001.Xml").Root
        Assert.Equal({"11001"}, x.Descendants("ficha_jugador").Select(Function(j) j.@id).ToArray())
    End Sub

    <Fact>
    Public Sub FCP_Pilotos()
        Dim s As String = ""
        Assert.Equal(0S, Generar("FCP", "COM=11002", s))
        ' Statistics from HistoricoF1 (stubs/ADODB: MariaDB historicof1), its Jet "COUNT (x)" included.
        Dim est = XDocument.Load(BASE & "/Flash/11002/FCP_11002.Xml").Root.Descendants("est").ToDictionary(Function(e) e.@name, Function(e) e.@Value)
        Assert.Equal("2", est("grandes premios disputados"))
        Assert.Equal("1", est("victorias"))
    End Sub

    ' Own rows 8530001 (competition, order rows item types 1 and 2 with different Orden) for the cases below.
    Private Sub ConFilas(ByVal sPrueba As Action, ByVal ParamArray sFilas() As String)
        Const BORRAR As String = "DELETE FROM Competiciones WHERE idCompe = 8530001;DELETE FROM CompeticionesUID WHERE idCompeUnico = 8530001;DELETE FROM Palmares_Orden WHERE idCompeUnico = 8530001;DELETE FROM Palmares_Equipos WHERE idCompeUnico = 8530001;DELETE FROM Palmares_Jugadores WHERE idCompeUnico = 8530001;DELETE FROM Palmares_Estadisticas_Equipos WHERE idCompeUnico = 8530001"
        Try
            For Each q In Split(BORRAR, ";").Concat({"INSERT INTO CompeticionesUID (idCompeUnico, nbCompe, abrCompeUnico, idDeporte) VALUES (8530001, 'Copa 853', 'C853', 1)",
                                                   "INSERT INTO Palmares_Orden (idCompeUnico, idTipoItem, Orden) VALUES (8530001, 1, 5), (8530001, 2, 3)"}).Concat(sFilas)
                con.Execute(q)
            Next
            sPrueba()
        Finally
            For Each q In Split(BORRAR, ";")
                con.Execute(q)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub FCE_Equipo_Sin_Entrenador_Abre_Datos_Entidad()
        Dim s As String = ""
        Assert.Equal(0S, Generar("FCE", "COM=11001&EQUIPOS=11002", s))
        Assert.NotNull(XDocument.Load(BASE & "/Flash/09999/FICHAS_EQUIPOS/11001/FCE_09999_11002.Xml").Root.Element("ficha_equipo").Element("datos_entidad"))
    End Sub

    <Fact>
    Public Sub FCE_Palmares_Lista_Cada_Competicion_Una_Vez()
        ConFilas(Sub()
                Dim s As String = ""
                Assert.Equal(0S, Generar("FCE", "COM=11001&EQUIPOS=11001", s))
                Dim x = XDocument.Load(BASE & "/Flash/09999/FICHAS_EQUIPOS/11001/FCE_09999_11001.Xml").Root.Element("ficha_equipo").Element("palmares")
                Assert.Single(x.Elements("competicion").Where(Function(c) c.@idcompeticion = "8530001"))
            End Sub, "INSERT INTO Palmares_Equipos (idEquipo, idCompeUnico, Year, idTitulo, idDeporte) VALUES (11001, 8530001, 2024, 11001, 1)")
    End Sub

    <Fact>
    Public Sub FCL_Temporada_Con_Dato_De_Equipo_Vacio()
        ' The team's goals for 2024 are missing (-1): the season is still written whole.
        ConFilas(Sub()
                Dim s As String = ""
                Assert.Equal(0S, Generar("FCL", "COM=9998&idLista=11001", s))
                Dim t = XDocument.Load(BASE & "/Flash/09999/FICHAS_JUGADORES/Listas/FCL_09998_11001.Xml").Root.Descendants("temporada").Single(Function(e) e.@id = "2024")
                Assert.Equal({"8530001", "0"}, t.Descendants("competicion").Select(Function(c) c.@id).ToArray())
            End Sub, "INSERT INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idTipoEquipo, idCompeUnico, idCompeElvitra) VALUES (8530001, 'Copa 853', 1, 2024, 1, 8530001, 1)",
                "INSERT INTO Palmares_Jugadores (idTipoProtagonista, idProtagonista, idEquipo, Year, idCompeUnico, Pais, NPJ, NGF) VALUES (6, 11001, 11001, 2024, 8530001, 'ESP', 2, 1)",
                "INSERT INTO Palmares_Estadisticas_Equipos (idEquipo, Year, idCompeUnico, NPJ, NGF) VALUES (11001, 2024, 8530001, 3, -1)")
    End Sub

    <Fact>
    Public Sub FCP_Palmares_Temporada_Con_Id()
        Dim s As String = ""
        Assert.Equal(0S, Generar("FCP", "COM=11002", s))
        Assert.Equal("2025", XDocument.Load(BASE & "/Flash/11002/FCP_11002.Xml").Root.Descendants("palmares").Descendants("temporada").Single().@id)
    End Sub

    <Fact>
    Public Sub Sin_COM_O_Con_Tipo_Desconocido_No_Genera()
        Dim s As String = ""
        Assert.Equal(-2000S, Generar("FCE", "EQUIPOS=11001", s))
        Assert.Equal(-2000S, Generar("XYZ", "COM=11001", s))
        Assert.Contains("XYZ", s)
    End Sub

    <Fact>
    Public Sub DET_F30_Importa_Las_Estadisticas_Del_Feed()
        Dim s As String = ""
        Dim ado As New ADODB.Connection
        ado.Open(CADENA)
        ado.Execute("DELETE FROM Palmares_Jugadores WHERE idProtagonista = 11001 AND Year = 2026 AND idCompeUnico = 11001")
        ado.Execute("DELETE FROM Palmares_Estadisticas_Equipos WHERE idEquipo = 11001 AND Year = 2026 AND idCompeUnico = 11001")
        Dim raiz As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
        Dim web = Process.Start(New ProcessStartInfo("python3", "-m http.server 8125 --bind 127.0.0.1 --directory " & Path.Combine(raiz, "config", "011_F30")) With {.UseShellExecute = False, .RedirectStandardError = True})
        Try
            Threading.Thread.Sleep(1000)
            Assert.Equal(0S, New OE_DLL_XML_TOOLS.Generar().Generar_Xml(ado, "DET", "c:", BASE, "\Flash\", BASE, "", "COM=11001&EQUIPOS=11001", s))
        Finally
            web.Kill()
        End Try
        Dim rs = ado.Execute("SELECT NPJ, NGF, NMJ, NTA FROM Palmares_Jugadores WHERE idProtagonista = 11001 AND Year = 2026 AND idCompeUnico = 11001")
        Assert.Equal("1 2 90 1", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value, rs.Fields(2).Value, rs.Fields(3).Value))
        rs = ado.Execute("SELECT NPJ, NGF, NTA FROM Palmares_Estadisticas_Equipos WHERE idEquipo = 11001 AND Year = 2026 AND idCompeUnico = 11001")
        Assert.Equal("1 2 3", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value, rs.Fields(2).Value))
        Assert.True(File.Exists("c:\Drasara\elvitra\Xml\11001\F30\seasonstats-11001-2026-11001.xml"))
    End Sub
End Class
