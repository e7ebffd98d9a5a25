Imports SolteMex

Public Class SolteMexTests

    Private Shared ReadOnly Maquina As String = Environment.MachineName.ToUpper()
    Private Shared ConexionAlArrancar As Boolean

    ''' <summary>El menú arrancado como lo arranca el programa (Load y el primer Paint).</summary>
    Private Shared Function Menu() As FrmMenu
        Dim frm = SolteMex.My.MyProject.Forms.FrmMenu
        If Not frm.Visible Then
            Preparar()
            Guion(Sub()
                      frm.Show()
                      Esperar(60)
                  End Sub)
            ConexionAlArrancar = Globales.bConexionMySql
            PararHttp()
        End If
        Return frm
    End Function

    ''' <summary>Contesta cada FrmTipoPartido del partido: individual, la primera opción de cada lista, Aceptar.</summary>
    Private Shared Sub Contestar(f As FrmTipoPartido)
        If Globales.iFormatoProcedencia = Globales.FORMATO_TIPO_PARTIDO Then f.OptionSitio_1.Checked = True
        If f.CbMaquinas.Items.Count > 0 Then f.CbMaquinas.SelectedIndex = 0
        If f.CmdAceptar.Visible Then f.CmdAceptar.PerformClick() Else f.Close()
    End Sub

    <Fact>
    Public Sub Arranque_LeeConfiguracionTextosDescargaYAbreMySql()
        Dim frm = Menu()
        Assert.Equal(2, Globales.TipoEnvio)
        Assert.Equal("0", Globales.IdiomaDoc)
        Assert.Equal("Seleccionar partido", frm.Btn1.Text)
        Assert.True(ConexionAlArrancar, "MySql")
        Assert.Equal(2, Globales.iModoTrabajo)
        Assert.True(IO.File.Exists("/Drasara/Config/GS_TEXTOS_TENIS_1.Xml"), "descarga")   ' traído del servidor HTTP
        Assert.True(IO.Directory.Exists("/Drasara/partidos"), "partidos")
        Assert.True(IO.File.Exists("/Drasara/log/SolteMex_" & Now.ToString("yyyy_MM_dd") & ".log"), "log")
    End Sub

    <Fact>
    Public Sub Idioma_CambiaLosTextosYLoGuardaEnLaConfiguracion()
        Dim frm = Menu()
        Try
            Pulsar(frm._Bandera_1)
            Marcar(frm.LstIdiomas, "English")
            Assert.Equal("Select match", frm.Btn1.Text)
            Assert.Contains("<Idioma>1</Idioma>", IO.File.ReadAllText("/Drasara/Config/GSP_CNF_00003.Xml"))
        Finally
            frm.LstIdiomas.Items.Clear()
            Mdl_Comunes.CargarIdiomas(frm.LstIdiomas)
            Marcar(frm.LstIdiomas, "Castellano")
        End Try
        Assert.Contains("<Idioma>0</Idioma>", IO.File.ReadAllText("/Drasara/Config/GSP_CNF_00003.Xml"))
    End Sub

    <Fact>
    Public Sub DiscoDeTrabajo_ElDeLaMaquinaElegida()
        Dim frm = Menu()
        Globales.DiscoBase = "x:"
        ' El primer Paint oculta GroupBox2 (Btn2-4): se llama a su Click.
        Dim msgs = Guion(Sub() Pulsar(frm.Btn2),
              Paso(Of FrmSelDir)(Sub(f)
                                     Marcar(f.CbMaquinas0, Maquina)
                                     f.CmdAceptar.PerformClick()
                                 End Sub))
        Assert.True("c:" = Globales.DiscoBase, msgs)
        Assert.Equal("Disco de trabajo: c:", frm.Label2.Text)
    End Sub

    <Fact>
    Public Sub EntornoDePruebas_SinEnvioEnDirecto()
        Dim frm = Menu()
        frm.BtnPruebas.PerformClick()
        Try
            Assert.Equal(100, Globales.bEntornoPruebas)
            Assert.False(Globales.bTransmisionOnLine)
            Assert.False(frm.BtnPruebas.Enabled)
        Finally
            Globales.bEntornoPruebas = 0
            frm.BtnPruebas.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Btn3 y Btn4: la URL activa se elige entre las de GSP_CNF_00003.Xml; Btn4 trae entonces la configuración del
    ''' Flash del servidor (en modo URL, TipoEnvio 1, no copia nada).
    ''' </summary>
    <Fact>
    Public Sub Urls_EligenLaActivaYBtn4ActualizaLaConfiguracion()
        Dim frm = Menu()
        Dim cfg = "/Drasara/Config/GSP_CNF_00003.Xml"
        Dim elegir = Paso(Of FrmSelDir)(Sub(f)
                                            Marcar(f.CbMaquinas, If(f.CbMaquinas.Items.Count = 2, "Pruebas", "Local"))
                                            f.CmdAceptar.PerformClick()
                                        End Sub)
        Guion(Sub() Pulsar(frm.Btn3), elegir)
        Assert.Equal(2, Globales.UrlActivaDescarga)
        Assert.Equal("http://127.0.0.1:8089/drasara/Flash", Globales.strURLsDescarga(Globales.UrlActivaDescarga - 1).url)
        IO.Directory.CreateDirectory("/Drasara/Flash")
        IO.File.WriteAllText("/Drasara/Flash/GSP_CNF_00003.Xml", IO.File.ReadAllText(cfg) & "<!-- Flash -->")
        Try
            Globales.TipoEnvio = 1
            Assert.Equal("", Guion(Sub() Pulsar(frm.Btn4), elegir))
            Assert.DoesNotContain("Flash -->", IO.File.ReadAllText(cfg))
            Globales.TipoEnvio = 2
            Guion(Sub() Pulsar(frm.Btn4), elegir)
            Assert.Contains("Flash -->", IO.File.ReadAllText(cfg))
        Finally
            Globales.TipoEnvio = 2
            IO.File.Delete("/Drasara/Flash/GSP_CNF_00003.Xml")
            IO.File.Copy(IO.Path.Combine(Www, "garbeto", "config", "GSP_CNF_00003.Xml"), cfg, True)
        End Try
    End Sub

    ''' <summary>
    ''' Un partido de punta a punta desde el menú: se elige, transmisor y carrusel, se prepara e inicia, cuatro saques
    ''' directos (un juego) y se elimina la última jugada. Devuelve las jugadas vivas antes y después de eliminar.
    ''' </summary>
    Private Shared Function Jugar(frm As FrmMenu, partido As String, transmisor As String, ByRef msgs As String) As Integer()
        Dim antes, despues As Integer
        Dim pasoTipo = Paso(Of FrmTipoPartido)(AddressOf Contestar)
        Dim pasoDatos = Paso(Of FrmDatos)(Sub(f)
                                              Esperar(10)                  ' las opciones llegan con el primer Paint
                                              Opcion(f, "1 - Plano").Checked = True
                                              Opcion(f, "1 - Saque directo").Checked = True
                                              f.CmdAceptar.PerformClick()
                                          End Sub)
        Dim pasoCampo = Paso(Of FrmCampo)(Sub(f)
                                              For Each p In {New Drawing.Point(150, 150), New Drawing.Point(80, 150), New Drawing.Point(150, 350), New Drawing.Point(80, 350)}
                                                  If Not f.Visible Then Exit For
                                                  Clic(f.Picture2, p.X, p.Y)
                                              Next
                                          End Sub)
        msgs = Guion(Sub() frm.Btn1.PerformClick(),
              Paso(Of FrmSelBDC)(Sub(f)
                                     Marcar(f.LstDescripcion, "Open Tenis 012")
                                     Marcar(f.CbFechas, Now.ToString("dd-MM-yyyy"))
                                     Marcar(f.List1, partido)
                                     f.BtnActivar.PerformClick()
                                 End Sub),
              Paso(Of FrmSelDir)(Sub(f)
                                     Marcar(f.CbMaquinas0, transmisor)
                                     Marcar(f.CbMaquinas, transmisor)
                                     f.CmdAceptar.PerformClick()
                                 End Sub),
              pasoTipo, pasoTipo, pasoTipo, pasoTipo, pasoTipo,
              Paso(Of FrmSelDir)(Sub(f)
                                     Esperar(10)
                                     f.CmdAceptar.PerformClick()
                                     f.CmdAceptar.PerformClick()
                                 End Sub),
              Paso(Of FrmPartido)(Sub(f)
                                      Esperar(10)
                                      f.MnInicio.PerformClick()
                                      f.CmdInit.PerformClick()
                                      For i = 1 To 4
                                          f.Btn1.PerformClick()
                                      Next
                                      antes = DsBaseDatos.Tables("Pelicula").Select("Borrado = 0").Length
                                      f.MnEliminarJg.PerformClick()
                                      despues = DsBaseDatos.Tables("Pelicula").Select("Borrado = 0").Length
                                      f.Close()
                                  End Sub),
              pasoTipo, pasoTipo, pasoTipo,
              pasoDatos, pasoCampo, pasoDatos, pasoCampo, pasoDatos, pasoCampo, pasoDatos, pasoCampo,
              Paso(Of FrmNJugada)(Sub(f)
                                      GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                          Invoke(f.DG1, {New DataGridViewCellEventArgs(0, 0)})
                                      f.CmdEdit.PerformClick()
                                  End Sub))
        Return {antes, despues}
    End Function

    ''' <summary>
    ''' Nadal - Federer con este equipo de transmisor: los XML (copia, POB, carrusel) quedan en disco y en la carpeta
    ''' online, la jugada eliminada va en AEs, al salir el partido queda en Noticias y después se regeneran los POB.
    ''' </summary>
    <Fact>
    Public Sub Partido_PuntoXmlCarruselNoticiasYPobs()
        Dim frm = Menu()
        Sql("DELETE FROM Noticias WHERE idSeccion = 10000 AND idCompe = 12801")
        If IO.Directory.Exists("/Drasara/partidos/12801") Then IO.Directory.Delete("/Drasara/partidos/12801", True)
        For Each f In IO.Directory.GetFiles("/Drasara/Carrusel/OnLine", "CRR_12801*") : IO.File.Delete(f) : Next
        Dim pob = "/Drasara/partidos/12801/POB_12801_01_01_00001.Xml"
        Dim msgs As String = ""
        Dim n = Jugar(frm, "Nadal - Federer", Maquina, msgs)
        Dim antes = n(0), despues = n(1)
        Assert.True(antes > 0, msgs)
        Assert.Equal(antes - 1, despues)
        Dim xml = IO.File.ReadAllText(pob)
        Assert.Contains("<Partido", xml)
        Assert.Contains("Nadal", xml)
        Assert.Contains("<Ae ID=", xml)                     ' la jugada eliminada
        Assert.True(IO.File.Exists("/Drasara/partidos/12801/Xml_12801_01_01_00001.Xml"))
        Assert.True(IO.File.Exists("/Drasara/online/POB_12801_01_01_00001.Xml"))
        Assert.NotEmpty(IO.Directory.GetFiles("/Drasara/Carrusel/OnLine", "CRR_12801*"))

        ' El mismo partido con el transmisor y el carrusel REMOTO (FrmSelDir 1004, como MnOnline): el POB se encola
        ' en Envios_* y el carrusel actualiza Calendario.
        Dim envios = CLng(Valor("SELECT COUNT(*) FROM Envios_Resultados WHERE idCliente = 1000 AND Servicio LIKE '%""idC""=""12801""%'"))
        Sql("UPDATE Calendario SET idEstado = 0, ResL1 = 0, ResV1 = 0 WHERE idCompe = 12801 AND idCal = 1")
        Globales.iFormatoProcedencia = Globales.FORMATO_DIR_ONLINE
        msgs = Guion(Sub() Call New FrmSelDir().ShowDialog(),
                     Paso(Of FrmSelDir)(Sub(f)
                                            Marcar(f.CbMaquinas0, "REMOTO012")
                                            Marcar(f.CbMaquinas, "REMOTO012")
                                            f.CmdAceptar.PerformClick()
                                        End Sub))
        Funciones_Xml.GenerarArhivosXml()
        Funciones_Xml.GenerarCarrusel()
        Assert.True(CLng(Valor("SELECT COUNT(*) FROM Envios_Resultados WHERE idCliente = 1000 AND Servicio LIKE '%""idC""=""12801""%'")) > envios, msgs)
        Assert.True(1L = CLng(Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 12801 AND idCal = 1 AND idEstado = 1 AND ResL1 + ResV1 = 1")))

        ' Salir: MnSalir guarda el partido en Noticias (y acaba con End, que aquí no se llama).
        Mdl_Envios.SalvaPartidoEnLaBase()
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 10000 AND idCompe = 12801 AND idAccion = 1 AND Noticia LIKE '%Nadal%'")))

        ' Generar todos los POB de la competición desde lo guardado en Noticias.
        IO.File.Delete(pob)
        msgs = Guion(Sub() frm.Btn1.PerformClick(),
              Paso(Of FrmSelBDC)(Sub(f)
                                     Marcar(f.LstDescripcion, "Open Tenis 012")
                                     f.CmdDescargar.PerformClick()
                                     f.Close()
                                 End Sub),
              Paso(Of FrmSelDir)(Sub(f)
                                     Marcar(f.CbMaquinas0, Maquina)
                                     Marcar(f.CbMaquinas, Maquina)
                                     f.CmdAceptar.PerformClick()
                                 End Sub))
        Assert.True(IO.File.Exists(pob), msgs)
    End Sub

    ''' <summary>Un partido guardado se reanuda (CargarDatosIniciales) con los puntos del juego en curso del visitante.</summary>
    <Fact>
    Public Sub Reanudar_ConservaLosPuntosDelVisitante()
        Menu()
        Dim ds = DsBaseDatos
        Try
            DsBaseDatos = New DataSet()
            AnadirTablas()
            Globales.DeporteElegido = 12
            Globales.strEquipos(0).Nombre = "Nadal" : Globales.strEquipos(1).Nombre = "Federer"
            FuncionesBasesDatos.IncluirDatos()
            DsBaseDatos.Tables("Marcador").Select("Set = 1")(0)("JuegoVisitante") = 30
            FuncionesTenis.CargarDatosIniciales()
            Assert.Equal(30, Globales.strMarcador(0).JuegoVisitante)
        Finally
            DsBaseDatos = ds
        End Try
    End Sub

    ''' <summary>En FrmDatos, cambiar el resultado del punto de "2 - Error fuera" a "3 - Golpe ganador" se toma.</summary>
    <Fact>
    Public Sub Punto_CambiarElResultadoSeToma()
        Menu()
        Globales.TipoPartido = 1
        Globales.strServicio.iCodLV = 1
        Dim rTanto As Integer
        Dim msgs = Guion(Sub() Call New FrmDatos().ShowDialog(),
                         Paso(Of FrmDatos)(Sub(f)
                                               Esperar(10)
                                               f.OptionEquipo_0.Checked = True
                                               Opcion(f, "2 - Error fuera").Checked = True
                                               Opcion(f, "3 - Golpe ganador").Checked = True
                                               rTanto = Globales.strEvento.RTanto
                                               f.Close()
                                           End Sub))
        Assert.True(4 = rTanto, msgs)
    End Sub

    ''' <summary>Orden de saque de dobles con un jugador elegido dos veces: el cuarto orden queda repetido y no se acepta.</summary>
    <Fact>
    Public Sub OrdenDeSaque_RepetidoNoSeAcepta()
        Menu()
        Dim ds = DsBaseDatos
        Try
            DsBaseDatos = New DataSet()
            AnadirTablas()
            Globales.DeporteElegido = 12
            Globales.strEquipos(0).Nombre = "Nadal#López" : Globales.strEquipos(0).lCodEq = 1
            Globales.strEquipos(1).Nombre = "Federer#Wawrinka" : Globales.strEquipos(1).lCodEq = 2
            FuncionesBasesDatos.IncluirDatos()
            Globales.iFormatoProcedencia = Globales.FORMATO_SERVICIO
            Dim msgs = Guion(Sub() Call New FrmTipoPartido().ShowDialog(),
                             Paso(Of FrmTipoPartido)(Sub(f)
                                                         For Each n In {"Nadal", "Nadal", "López", "Federer", "Wawrinka"}
                                                             f.CbMaquinas.SelectedIndex = f.CbMaquinas.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString().EndsWith(" - " & n))
                                                         Next
                                                         f.CmdCancelar.PerformClick()
                                                         If f.Visible Then f.Close()
                                                     End Sub))
            Assert.Contains("Defina antes el orden de saque", msgs)
        Finally
            DsBaseDatos = ds
        End Try
    End Sub

End Class
