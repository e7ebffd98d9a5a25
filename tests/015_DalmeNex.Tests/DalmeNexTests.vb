Imports DalmeNex

<Collection("DalmeNex"), TestCaseOrderer("DalmeNex.Tests.Orden", "015_DalmeNex.Tests")>
Public Class DalmeNexTests

    <Fact>
    Public Sub Arranque_lee_configuracion_descarga_textos_y_conecta()
        Dim frm = Menu()
        Assert.Equal(3, DeporteElegido)
        Assert.Equal("Baloncesto", frm.LabelDeporte.Text)
        Assert.Equal("0", IdiomaNarracion)
        Assert.Equal("Aceptar", Mensajes(9))
        Assert.True(IO.Directory.Exists("c:\drasara\partidos"), "carpetas")
        Assert.True(bMySqlConnection, "MySQL")
        Assert.Equal("Servidor MysQl: drasara", frm.Label4.Text)
        Assert.True(IO.File.Exists("/Drasara/Config/GS_IDM_00024_00009.Xml"), "descarga")
    End Sub

    <Fact>
    Public Sub Entorno_de_pruebas_quita_la_transmision_y_el_salvado_en_la_base()
        Dim frm = Menu()
        Dim transmision = bTransmisionOnLine
        Try
            frm.BtnPruebas.PerformClick()
            Assert.Equal(100, bEntornoPruebas)
            Assert.False(bTransmisionOnLine)
            Assert.False(frm.BtnPruebas.Enabled)
        Finally
            bEntornoPruebas = 0 : frm.BtnPruebas.Enabled = True : bTransmisionOnLine = transmision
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
    Public Sub Tweet_graba_un_comentario_libre_en_la_pelicula_y_el_envio_lo_salva_en_la_base()
        Dim f = Narracion()
        Dim texto = "Gran ambiente en el pabellon" & String.Concat(Enumerable.Repeat(", la grada canta", 4000))
        Guion(Sub() f.MnTweet.PerformClick(), Paso(Of FrmTweet)(Sub(t)
                                                                     t.TxtTexto.Text = texto
                                                                     t.BtnAceptar.PerformClick()
                                                                 End Sub))
        Dim fila = DsBaseDatos.Tables("Peliculas").Select("IDEvento = 20")
        Assert.Equal(texto, CStr(fila.Last()("Comentario")))
        ' El envío salva el partido entero en Noticias, también cuando pasa de los 64 KB de un TEXT.
        Guion(Sub() f.ButtomEnviar.PerformClick())
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 10000 AND idCompe = 15001 AND idAccion = 15001 AND LENGTH(Noticia) > 65535 AND Noticia LIKE '%Gran ambiente en el pabellon%'")))
    End Sub

    <Fact>
    Public Sub Narracion_muestra_los_textos_de_GS_IDM()
        Dim textos = Textos_Ventana(Narracion())
        Assert.Contains("Suspender", textos)   ' MnSuspender, como en su diseño
        Assert.DoesNotContain(textos, Function(t) Text.RegularExpressions.Regex.IsMatch(t, "Texto \d"))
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
        Dim dir = "c:\drasara\partidos\15001\"
        IO.File.Copy(dir & "Xml_15001_01_01_15011_15012.Xml", dir & "Xml_15001_01_01_15011_15012_2024_01_15_20_00_00.Xml", True)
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

    <Fact>
    Public Sub Disco_de_trabajo_se_elige_entre_las_maquinas_y_crea_sus_carpetas()
        Dim frm = Menu()
        ' El botón está oculto en el diseño (Visible = False): se pulsa con su evento Click.
        Dim pulsar As Action = Sub() GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.CmdSelDisco, {EventArgs.Empty})
        If IO.Directory.Exists("/Drasara/D015/drasara/basesdatos") Then IO.Directory.Delete("/Drasara/D015/drasara/basesdatos")
        Try
            Guion(pulsar, Elegir(Of FrmSelDir2)(Function(d) d.CbMaquinas0, "DISCO015", Function(d) d.Command1))
            Assert.Equal("c:\Drasara\D015", DiscoBase)
            Assert.Equal(DiscoBase, frm.Label4.Text)
            Assert.True(IO.Directory.Exists("/Drasara/D015/drasara/basesdatos"))
        Finally
            Guion(pulsar, Elegir(Of FrmSelDir2)(Function(d) d.CbMaquinas0, 0, Function(d) d.Command1))   ' No selección: c:
        End Try
        Assert.Equal("c:", DiscoBase)
    End Sub

    <Fact>
    Public Sub Jugador_anadido_se_cambia_por_uno_real_de_la_plantilla()
        Dim f = Narracion()
        Guion(Sub() f.MnAnadirJugadorLoc.PerformClick(), Paso(Of FrmJugador2)(Sub(j)
                                                                                   j.TxtDorsal.Text = "31"
                                                                                   j.TxtNombre.Text = "Nuevo 015"
                                                                                   j.CbDemarcacion.SelectedIndex = 0
                                                                                   j.BtnAceptar.PerformClick()
                                                                                   j.BtnSalir.PerformClick()
                                                                               End Sub))
        Dim alineacion = DsBaseDatos.Tables("Alineacion")
        Dim nuevo = CInt(alineacion.Select("Jugador = 'Nuevo 015'")(0)("NIDJugador"))
        Assert.True(nuevo < 0)
        Guion(Sub() f.MnCambiaJgEqL.PerformClick(), Paso(Of FrmCambioNid)(Sub(c)
                                                                               c.CbAdd.SelectedIndex = c.CbAdd.FindStringExact("31 Nuevo 015")
                                                                               c.LstJug.SelectedIndex = c.LstJug.FindStringExact("10 Jugador 11-7")
                                                                               c.BtnAceptar.PerformClick()
                                                                           End Sub))
        Assert.Empty(alineacion.Select("NIDJugador = " & nuevo))
        Dim real = alineacion.Select("NIDJugador = 1501107").Single()
        Assert.Equal("Jugador 11-7", CStr(real("Jugador")))
        Assert.Equal(31, CInt(real("Dorsal")))
    End Sub

    <Fact>
    Public Sub Otros_deportes_se_narran_en_su_pantalla_y_el_XML_se_copia_a_transmision()
        Dim frm = Menu("Futbol sala")
        Sql("DELETE FROM Noticias WHERE idSeccion = 10000 AND idCompe = 15002")
        Vaciar("c:\drasara\partidos\15002")
        Dim online = "/Drasara/D015/drasara/online/POB_15002_01_01_15011_15012.Xml"
        If IO.File.Exists(online) Then IO.File.Delete(online)
        Guion(Sub() frm.CmdSelCompe.PerformClick(),
              Paso(Of FrmSelBDC)(Sub(s)
                                     s.LstDescripcion.SelectedIndex = s.LstDescripcion.FindStringExact("Liga 015 Futbol Sala")
                                     s.CbFechas.SelectedIndex = s.CbFechas.FindStringExact("15-01-2024")
                                     s.List1.SelectedIndex = 0
                                     s.BtnActivar.PerformClick()
                                     s.BtnSalir.PerformClick()
                                 End Sub),
              Paso(Of FrmDeportes)(Sub(d)
                                       Activar(d)
                                       d.MnInicioParte.PerformClick()
                                       d.BtnComentario.PerformClick()
                                       d.Timer1.Enabled = False
                                       d.DialogResult = DialogResult.OK   ' Salir acaba con End
                                   End Sub),
              Elegir(Of FrmSelDir2)(Function(d) d.CbMaquinas0, "DISCO015", Function(d) d.Command1),
              Titulares(),
              Paso(Of FrmTexto)(Sub(t)
                                    t.TxtTexto.Text = "Gol de fútbol sala"
                                    t.BtnAceptar.PerformClick()
                                End Sub))
        Assert.True(IO.File.Exists(online), "POB " & DirectorioOnLine & "/" & bTransmisionOnLine & "/" & TipoNarracion & "/" & ArchivoXml & "/" & TipoEnvio & "/" & GarbetoFormat & "/" & bTransmitiendo & "/" & CodEstadoPartido)
        Dim xml = IO.File.ReadAllText(online)
        Assert.Contains("Liga 015 Futbol Sala", xml)
        Assert.Contains("Gol de fútbol sala", xml)
    End Sub
End Class

''' <summary>
''' Orden de los tests: por nombre, y el de otros deportes el último (otra sesión del programa, tras la de
''' baloncesto que los demás comparten).
''' </summary>
Public Class Orden
    Implements Xunit.Sdk.ITestCaseOrderer
    Public Function OrderTestCases(Of T As Xunit.Abstractions.ITestCase)(casos As IEnumerable(Of T)) As IEnumerable(Of T) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return casos.OrderBy(Function(c) If(c.TestMethod.Method.Name.StartsWith("Otros_deportes"), 1, 0)).ThenBy(Function(c) c.TestMethod.Method.Name)
    End Function
End Class
