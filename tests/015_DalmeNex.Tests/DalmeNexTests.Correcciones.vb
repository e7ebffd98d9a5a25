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
End Class
