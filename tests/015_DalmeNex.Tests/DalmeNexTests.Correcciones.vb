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
    Public Sub Comienzo_de_parte_abre_un_tramo_a_cada_jugador_de_los_dos_equipos()
        Narracion()
        Dim alineacion = DsBaseDatos.Tables("Alineacion"), cambios = DsBaseDatos.Tables("Cambios")
        For Each lv In {1, 2}
            Dim jugador = CInt(alineacion.Select("CodLV = " & lv & " AND CodPuesto = 1", "Dorsal DESC")(0)("NIDJugador"))
            Assert.Equal(1, cambios.Select("NIDJugador = " & jugador & " AND ParteEntra = 1").Length)
        Next
    End Sub

    <Fact>
    Public Sub Reanudar_el_reloj_con_la_parte_en_juego_sigue_en_la_misma_parte()
        Dim f = Narracion()
        Assert.True(f._CmdBasket_8.Enabled)
        Dim enJuego = Parte, estado = CodEstadoPartido
        Dim textos = Guion(Sub() f._CmdBasket_8.PerformClick())
        Assert.Equal(enJuego, Parte)
        Assert.Equal(estado, CodEstadoPartido)
        Assert.Contains(Mensajes(190) & " " & enJuego & " " & Mensajes(118), textos)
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
