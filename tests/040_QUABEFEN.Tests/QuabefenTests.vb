' QUABEFEN (040) through its entry point Generar_Clasificacion, on an OdbcConnection as 022 and 036 pass it.
' Data: db/040_QUABEFEN.sql (competitions 40001-40003). Run from out/Pgm with MONO_IOMAP=all (C:\Drasara\X -> /Drasara/X).
Public Class QuabefenTests
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara;OPTION=3"
    Private ReadOnly bd As New OdbcConnection(CADENA)

    Public Sub New()
        Environment.CurrentDirectory = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "out", "Pgm"))
        bd.Open()
        Filas("DELETE FROM Clasificacion WHERE idCompe IN (40001, 40002)")
        Filas("DELETE FROM ClasificacionFin WHERE idCompe = 40001")
    End Sub

    ' 022's call: COM=n&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=x&CLFFIN=c; the CSF goes to c:\Drasara\Flash\.
    Private Function Generar(ByVal sParam As String, ByRef sMensaje As String) As Short
        Return New QUABEFEN.QUABEFEN().Generar_Clasificacion(bd, "c:", "c:", "\Drasara\Flash\", "c:", "", sParam, sMensaje)
    End Function

    ' The rows of the query, each as "col1:col2:...".
    Private Function Filas(ByVal sql As String) As String()
        Dim dt As New DataTable
        Using da As New OdbcDataAdapter(sql, bd)
            da.Fill(dt)
        End Using
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join(":", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub Liga_Calcula_Guarda_Y_Publica_La_Clasificacion()
        Dim sXml As String = "/Drasara/Flash/40001/CSF_40001.Xml"
        Dim sDebug As String = "/Drasara/Clf/ClasificacionTmp_ClasificacionCompleta.txt"
        File.Delete(sXml)
        File.Delete(sDebug)
        Dim s As String = ""
        Assert.Equal(0S, Generar("COM=40001&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=1&CLFFIN=0&DEBUG=1", s))
        ' Round 2 counts the unconfirmed match (idEstado 2); Cinca UD loses its sanction point.
        Assert.Equal({"40011:1:6:3:0", "40012:2:3:3:3", "40014:3:1:1:2", "40013:4:0:2:4"},
                     Filas("SELECT idEquipo, Puesto, NPuntos, NGolesAFavor, NGolesEnContra FROM Clasificacion WHERE idCompe = 40001 AND CodFase = 1 AND Jornada = 2 ORDER BY Puesto"))
        Assert.Contains("<MIRARIX>", File.ReadAllText(sXml))
        Assert.True(File.Exists("/Drasara/log/" & Format(Now, "yyyyMMdd") & "/GarriTor_32.log"))
        Assert.Equal(5, File.ReadAllLines(sDebug).Length)
    End Sub

    <Fact>
    Public Sub Repetir_La_Jornada_La_Sobrescribe_Y_Guarda_La_Variacion()
        Dim s As String = ""
        Assert.Equal(0S, Generar("COM=40001&FAS=0&JORINI=0&JORFIN=1&XML=0&CLFFIN=0", s))
        Assert.Equal(0S, Generar("COM=40001&FAS=0&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s))
        Assert.Equal(0S, Generar("COM=40001&FAS=0&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s))
        Assert.Equal({"40011:0", "40012:2", "40014:-1", "40013:-1"},
                     Filas("SELECT idEquipo, DifPuestos FROM Clasificacion WHERE idCompe = 40001 AND Jornada = 2 ORDER BY Puesto"))
    End Sub

    <Fact>
    Public Sub ClfFin_Cuenta_Solo_Lo_Confirmado_En_ClasificacionFin_Sin_Xml()
        Dim sXml As String = "/Drasara/Flash/40001/CSF_40001.Xml"
        File.Delete(sXml)
        Dim s As String = ""
        Assert.Equal(0S, Generar("COM=40001&FAS=0&JORINI=0&JORFIN=0&XML=1&CLFFIN=1", s))
        Assert.Equal({"40011:3:1", "40012:3:2", "40014:1:1", "40013:0:2"},
                     Filas("SELECT idEquipo, NPuntos, NPartidosJugados FROM ClasificacionFin WHERE idCompe = 40001 ORDER BY Puesto"))
        Assert.Empty(Filas("SELECT * FROM Clasificacion WHERE idCompe = 40001"))
        Assert.False(File.Exists(sXml))
    End Sub

    <Fact>
    Public Sub Nba_Toma_El_Puesto_De_Conferencia_Del_Feed_Stats()
        Dim feed As New Process()
        feed.StartInfo = New ProcessStartInfo("python3", "-m http.server 8093 --bind 127.0.0.1 --directory " & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stats")) With {.UseShellExecute = False}
        feed.Start()
        Try
            Threading.Thread.Sleep(1500)
            Dim s As String = ""
            Assert.Equal(0S, Generar("COM=40002&FAS=0&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s))
        Finally
            feed.Kill()
        End Try
        ' Computed: Sur Uno first of division 21; the feed puts Sur Dos first.
        Assert.Equal({"40021:1", "40022:2", "40023:2", "40024:1"},
                     Filas("SELECT idEquipo, PuestoC FROM Clasificacion WHERE idCompe = 40002 AND Jornada = 2 ORDER BY idEquipo"))
    End Sub

    <Fact>
    Public Sub Clasificacion_Del_Feed_Solo_Publica_El_Xml()
        Dim sXml As String = "/Drasara/Flash/40003/CSF_40003.Xml"
        File.Delete(sXml)
        Dim s As String = ""
        Assert.Equal(0S, Generar("COM=40003&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=1&CLFFIN=0", s))
        Assert.Contains("40012", File.ReadAllText(sXml))
        Assert.Equal({"40011:13", "40012:10"}, Filas("SELECT idEquipo, NPuntos FROM Clasificacion WHERE idCompe = 40003 ORDER BY Puesto"))
    End Sub

    <Fact>
    Public Sub Sin_Nada_Que_Calcular_O_Sin_Parametro_No_Escribe()
        Dim s As String = "sin tocar"
        Assert.Equal(-2000S, Generar("FAS=0&JORINI=0&JORFIN=0&XML=0", s))
        Assert.Equal("sin tocar", s)
        ' Phase 2 is a knockout (TFases 2): nothing to calculate.
        Assert.Equal(0S, Generar("COM=40001&FAS=2&JORINI=0&JORFIN=0&XML=1&CLFFIN=0", s))
        Assert.Empty(Filas("SELECT * FROM Clasificacion WHERE idCompe = 40001"))
    End Sub

    <Fact>
    Public Sub Tipo45_Sin_Clasificacion_Guardada_De_La_Fase_Anterior()
        ' 40045 (type 45): no standings stored for the earlier phase, so no group to take the rivals from.
        Filas("DELETE FROM Clasificacion WHERE idCompe = 40045")
        Dim s As String = ""
        Assert.Equal(0S, Generar("COM=40045&FAS=0&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s))
        Assert.Equal({"40011:1:3", "40012:2:0"}, Filas("SELECT idEquipo, Puesto, NPuntos FROM Clasificacion WHERE idCompe = 40045 ORDER BY Puesto"))
    End Sub

    <Fact>
    Public Sub Competicion_Inexistente_Devuelve_2001_Sin_Publicar_La_Anterior()
        Dim sXml As String = "/Drasara/Flash/40003/CSF_40003.Xml"
        Dim s As String = ""
        Assert.Equal(0S, Generar("COM=40003&FAS=0&JORINI=0&JORFIN=0&XML=0&CLFFIN=0", s))
        File.Delete(sXml)
        Assert.Equal(2001S, Generar("COM=40099&FAS=0&JORINI=0&JORFIN=0&XML=1&CLFFIN=0", s))
        Assert.False(File.Exists(sXml))
    End Sub
End Class
