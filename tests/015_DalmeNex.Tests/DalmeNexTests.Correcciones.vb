Imports DalmeNex

Partial Public Class DalmeNexTests

    <Fact>
    Public Sub Deshacer_un_cambio_deja_abierto_el_tramo_del_jugador_que_vuelve()
        Narracion()
        Dim alineacion = DsBaseDatos.Tables("Alineacion"), cambios = DsBaseDatos.Tables("Cambios")
        Dim sale = CInt(alineacion.Select("CodLV = 1 AND CodPuesto = 1")(0)("NIDJugador"))
        Dim entra = CInt(alineacion.Select("CodLV = 1 AND CodPuesto = 10")(0)("NIDJugador"))
        Dim abiertos = "Borrado = 0 AND Clave = 1 AND NIDJugador = " & sale
        Dim antes = cambios.Select(abiertos).Length
        Assert.True(antes > 0)
        ActualizarCambio(sale, 10, 32001)
        ActualizarCambio(entra, 1, 32001)
        Dim jugada = DsBaseDatos.Tables("Peliculas").NewRow()
        jugada("NIDJg") = sale : jugada("NIDJA1") = entra
        jugada("Parte") = Parte : jugada("Minuto") = TParte \ 60 : jugada("Segundo") = TParte Mod 60
        DeshacerCambio(jugada, 32001)
        Assert.Equal(antes, cambios.Select(abiertos).Length)
    End Sub

    <Fact>
    Public Sub Configuracion_aplica_el_idioma_del_fichero()
        Dim antes = {CInt(Idioma), TipoEnvio, TipoNarracion, GarbetoFormat, ElvitraFormat}, narracion = IdiomaNarracion
        Dim cnf = IO.Path.Combine(IO.Path.GetTempPath(), "GSP_CNF_idioma.Xml")
        IO.File.WriteAllText(cnf, IO.File.ReadAllText(IO.Path.Combine(Config, "GSP_CNF_00001.Xml")).Replace("<IDIOMA>0</IDIOMA>", "<IDIOMA>1</IDIOMA>"))
        Try
            CogerParametrosConfiguracion(cnf)
            Assert.Equal(1S, Idioma)
        Finally
            Idioma = antes(0) : TipoEnvio = antes(1) : TipoNarracion = antes(2) : GarbetoFormat = antes(3) : ElvitraFormat = antes(4)
            IdiomaNarracion = narracion
            IO.File.Delete(cnf)
        End Try
    End Sub
End Class
