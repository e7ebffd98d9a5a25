Imports DalmeNex

<Collection("DalmeNex")>
Public Class DalmeNexTests

    <Fact>
    Public Sub Arranque_lee_configuracion_descarga_textos_y_conecta()
        Dim frm = Menu()
        Assert.Equal(3, DeporteElegido)
        Assert.Equal("Baloncesto", frm.LabelDeporte.Text)
        Assert.Equal("0", IdiomaNarracion)
        Assert.Equal("Aceptar", Mensajes(9))
        Assert.True(IO.Directory.Exists("/Drasara/partidos"), "carpetas")
        Assert.True(bMySqlConnection, "MySQL")
        Assert.Equal("Servidor MysQl: drasara", frm.Label4.Text)
        Assert.True(IO.File.Exists("/Drasara/Config/GS_IDM_00024_00009.Xml"), "descarga")
    End Sub

    <Fact>
    Public Sub Entorno_de_pruebas_quita_la_transmision_y_el_salvado_en_la_base()
        Dim frm = Menu()
        Try
            frm.BtnPruebas.PerformClick()
            Assert.Equal(100, bEntornoPruebas)
            Assert.False(bTransmisionOnLine)
            Assert.False(frm.BtnPruebas.Enabled)
        Finally
            bEntornoPruebas = 0 : frm.BtnPruebas.Enabled = True
        End Try
    End Sub

    <Fact>
    Public Sub Partido_se_elige_y_su_XML_se_copia_a_la_carpeta_de_transmision()
        Dim xml = AbrirPartido()
        Assert.Contains("<DG Desc=""Liga 015 Baloncesto"" CC=""15001""", xml)
        Assert.Contains("Est=""Pabellon 015""", xml)
        Assert.Contains("<Jugador Dorsal=""4"" NID=""1501101""", xml)
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 10000 AND idCompe = 15001 AND idAccion = 15001")))
        Assert.Equal(1, CInt(Valor("SELECT idEstado FROM Calendario WHERE idCompe = 15001 AND idCal = 15001")))
    End Sub

    <Fact>
    Public Sub Envio_remoto_deja_el_XML_en_la_cola_de_envios()
        Dim f = Narracion()
        Dim antes = CInt(Valor("SELECT COUNT(*) FROM Envios_Resultados WHERE Servicio LIKE '%POB_15001_01_01_15011_15012.Xml%'"))
        Try
            Guion(Sub() f.MnCnfMqn.PerformClick(), Elegir(Of FrmSelDir2)(Function(d) d.CbMaquinas0, "REMOTO015", Function(d) d.Command1))
            Assert.Equal("REMOTO", DirectorioOnLine)
            Guion(Sub() f.ButtomEnviar.PerformClick())
            Assert.Equal(antes + 1, CInt(Valor("SELECT COUNT(*) FROM Envios_Resultados WHERE Servicio LIKE '%POB_15001_01_01_15011_15012.Xml%'")))
            Dim id = CStr(Valor("SELECT TipoEnvio FROM Envios_Resultados WHERE Servicio LIKE '%POB_15001_01_01_15011_15012.Xml%' ORDER BY idEnvio DESC LIMIT 1"))
            Assert.Contains("<Partido>", CStr(Valor("SELECT FicheroEnviado FROM Envios_Ficheros WHERE idFicheroEnviado = '" & id & "'")))
        Finally
            Guion(Sub() f.MnCnfMqn.PerformClick(), Elegir(Of FrmSelDir2)(Function(d) d.CbMaquinas0, "DISCO015", Function(d) d.Command1))
        End Try
    End Sub

    <Fact>
    Public Sub Tweet_graba_un_comentario_libre_en_la_pelicula()
        Dim f = Narracion()
        Guion(Sub() f.MnTweet.PerformClick(), Paso(Of FrmTweet)(Sub(t)
                                                                     t.TxtTexto.Text = "Gran ambiente en el pabellon"
                                                                     t.BtnAceptar.PerformClick()
                                                                 End Sub))
        Dim fila = DsBaseDatos.Tables("Peliculas").Select("IDEvento = 20")
        Assert.Equal("Gran ambiente en el pabellon", CStr(fila.Last()("Comentario")))
    End Sub

    <Fact>
    Public Sub Estadisticas_finales_se_cargan_de_MySQL()
        Dim f = Narracion()
        Dim textos = Guion(Sub() f.MnCargarestFinales.PerformClick())
        Assert.Contains("Estadisticas cargadas", textos)
        Assert.Equal(4, CInt(DsBaseDatos.Tables("Alineacion").Select("NIDJugador = 1501101")(0)("NA")))   ' C012
        Assert.Equal(17, CInt(DsBaseDatos.Tables("Equipos").Select("CodigoEquipo = 15011")(0)("NA")))
    End Sub

    <Fact>
    Public Sub Comentarios_de_MySQL_entran_en_la_pelicula_y_se_envian()
        Dim f = Narracion()
        Sql("DELETE FROM Comentarios WHERE idCompe = 15001")
        Sql("INSERT INTO Comentarios (idCompe, idPruebaUnico, idEstado, idIdioma, nbCom) VALUES (15001, 15001, 0, '0', '105:07###Triple desde la esquina')")
        Dim id = CInt(Valor("SELECT MAX(idCom) FROM Comentarios WHERE idCompe = 15001"))
        Hasta(Function() DsBaseDatos.Tables("Peliculas").Select("JA2 = '" & id & "'").Length > 0)
        Dim fila = DsBaseDatos.Tables("Peliculas").Select("JA2 = '" & id & "'")(0)
        Assert.Equal("Triple desde la esquina", CStr(fila("Comentario")))
        Assert.Equal(5, CInt(fila("Minuto")))
    End Sub

    <Fact>
    Public Sub Recuperar_copia_lista_las_copias_del_partido()
        Dim f = Narracion()
        IO.File.Copy("/Drasara/partidos/15001/Xml_15001_01_01_15011_15012.Xml", "/Drasara/partidos/15001/Xml_15001_01_01_15011_15012_2024_01_15_20_00_00.Xml", True)
        Dim hora As String = Nothing
        Guion(Sub() f.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.PerformClick(),
              Paso(Of FrmRecuperarCopia)(Sub(r)
                                             Hasta(Function() r.ListFiles.Items.Count > 0)
                                             r.ListFiles.SelectedIndex = 0
                                             hora = r.TxtHora.Text
                                             r.BtnCancelar.PerformClick()
                                         End Sub))
        Assert.Matches("^\d{4}-\d\d-\d\dT\d\d:\d\d:\d\d$", hora)
    End Sub
End Class
