' OE_DLL_XML_TV_PROGRAMAS_MYSQL.Generar against MariaDB (rows 4001-4003 of db/004_OEDLLXMLTVPROGRAMASMYSQL.sql).
Public Class GenerarTvTests
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara;OPTION=3"
    Private Const BASE As String = "/tmp/oe_dll_xml_tv_tests"
    Private ReadOnly ado As New ADODB.Connection
    Private ReadOnly gen As New OE_DLL_XML_TV_PROGRAMAS_MYSQL.Generar
    Private s As String = ""

    Public Sub New()
        If Directory.Exists(BASE) Then Directory.Delete(BASE, True)
        Directory.CreateDirectory(BASE & "/OnLine")
        ado.Open(CADENA)
    End Sub

    Private Function Leer(f As String) As XElement
        Return XDocument.Load(BASE & "/" & f).Root
    End Function

    <Fact>
    Public Sub TTV_Escribe_Los_Canales_Y_Lo_Copia_OnLine()
        Assert.Equal(0S, gen.Generar_Xml(ado, "TTV", "", BASE, "\Flash\", BASE, "\OnLine\", "COM=9999", s))
        Dim teles = Leer("Flash/09999/TTV_09999.Xml").Element("Teles").Elements("TELE")
        Assert.Equal("4001,4002", teles.Single(Function(t) t.@ID = "4003").@CTVS)
        Assert.Equal("", teles.Single(Function(t) t.@ID = "4001").@CTVS)
        Assert.True(File.Exists(BASE & "/OnLine/TTV_09999.Xml"))
    End Sub

    <Fact>
    Public Sub TTV_Tematica_Sin_Canales_Y_Nombre_Con_Ampersand()
        Using con As New OdbcConnection(CADENA)
            con.Open()
            Dim cmd As New OdbcCommand("INSERT INTO Televisiones (idTV, nbTV, abrTV, idTipo, idClase, idsTelevisiones) VALUES (4004, ?, 'T&4', 2, 1, NULL)", con)
            cmd.Parameters.AddWithValue("?", "Cine & Deporte 004")
            cmd.ExecuteNonQuery()
            ' Closes the MsgBox that a failed generation opens, so a failure returns -3000 instead of waiting.
            Dim tmr As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub() Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
            tmr.Start()
            Try
                Assert.Equal(0S, gen.Generar_Xml(ado, "TTV", "", BASE, "\Flash\", BASE, "\OnLine\", "COM=9999", s))
                Dim tele = Leer("Flash/09999/TTV_09999.Xml").Element("Teles").Elements("TELE").Single(Function(t) t.@ID = "4004")
                Assert.Equal({"Cine & Deporte 004", "T&4", ""}, {tele.@NB, tele.@NC, tele.@CTVS})
            Finally
                tmr.Stop()
                Call New OdbcCommand("DELETE FROM Televisiones WHERE idTV = 4004", con).ExecuteNonQuery()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PTV_Del_Rango_De_Fechas_Queda_En_La_Cola_Remota()
        Dim antes As Integer = Contar()
        Assert.Equal(0S, gen.Generar_Xml(ado, "PTV", "", BASE, "\Flash\", "", "REMOTO", "COM=9999&FECHAINI=20260301&FECHAFIN=20260302", s))
        Assert.Equal("FICHEROS GENERADOS Y GUARDADOS EN LA BASE DE DATOS PARA SU ENVIO", s)
        Dim dias = Leer("Flash/09999/PTV_09999.Xml").Element("Programas").Elements("Dia").ToArray()
        Assert.Equal({"01-03-2026", "02-03-2026"}, dias.Select(Function(d) d.@FCH).ToArray())
        Dim pgm = dias(0).Elements("PGM").Single(Function(p) p.@ID = "4001")
        Assert.Equal("21:00", pgm.@HO)
        Assert.Equal("4001", pgm.@IDTV)
        Assert.Equal(antes + 1, Contar())
    End Sub

    <Fact>
    Public Sub Parametros_Que_Faltan_Y_Copia_Fallida()
        Assert.Equal(-2000S, gen.Generar_Xml(ado, "PTV", "", BASE, "\Flash\", BASE, "\OnLine\", "COM=9999&FECHAINI=20260301", s))
        Assert.Contains("FECHAFIN", s)
        Assert.Equal(-2000S, gen.Generar_Xml(ado, "TTV", "", BASE, "\Flash\", BASE, "\OnLine\", "FECHAINI=20260301", s))
        Assert.Equal(-2003S, gen.Generar_Xml(ado, "TTV", "", BASE, "\Flash\", BASE, "\NoExiste\", "COM=9999", s))
        Assert.True(File.Exists(BASE & "/Flash/09999/TTV_09999.Xml"))
    End Sub

    Private Function Contar() As Integer
        Using con As New OdbcConnection(CADENA)
            con.Open()
            Return CInt(New OdbcCommand("SELECT COUNT(*) FROM Envios_Resultados WHERE Servicio LIKE '%PTV_09999.Xml%'", con).ExecuteScalar())
        End Using
    End Function
End Class
