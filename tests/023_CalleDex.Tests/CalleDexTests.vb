Imports CalleDex

''' <summary>
''' Los trabajos de CalleDex desde su arranque (FrmMenu) hasta lo que escriben: la copia de la carrera, los XML en
''' el directorio online, la copia en Noticias, los comentarios bajados en Comentarios.
''' </summary>
<TestCaseOrderer("CalleDex.Tests.Orden", "023_CalleDex.Tests")>
Public Class CalleDexTests

    ''' <summary>El menú arrancado como lo arranca el programa, con el deporte Automovilismo elegido.</summary>
    Private Shared Function Menu() As FrmMenu
        Dim frm = CalleDex.My.MyProject.Forms.FrmMenu
        If Not frm.Visible Then
            Preparar()
            Guion(Sub()
                      frm.Show()
                      Esperar(40)
                  End Sub, Paso(Of FrmSelDir2)(Sub(f)
                                                  Marcar(f._CbMaquinas_0, "Automovilismo")
                                                  f.Command1.PerformClick()
                                              End Sub))
        End If
        Return frm
    End Function

    Private Shared Function Transmisor(nombre As String) As KeyValuePair(Of Type, Action(Of Form))
        Return Paso(Of FrmSelDir2)(Sub(f)
                                      Marcar(f._CbMaquinas_0, nombre)
                                      f.Command1.PerformClick()
                                  End Sub)
    End Function

    ''' <summary>Btn_Compe: elige competición, fecha y carrera; pasos da lo que se hace en las ventanas que siguen.</summary>
    Private Shared Function Carrera(compe As String, fecha As String, ParamArray pasos() As KeyValuePair(Of Type, Action(Of Form))) As String
        Dim frm = Menu()
        ' Cada carrera se narra en una sesión del programa (sus menús Salir acaban con End): empieza sin tablas.
        ' (bActivate no se toca: FrmMain.Load lo pone a False y FrmMenu.Paint, visible aquí, lo comparte.)
        DsBaseDatos.Tables.Clear()
        Dim todos As New List(Of KeyValuePair(Of Type, Action(Of Form)))
        todos.Add(Paso(Of FrmSelBDC)(Sub(f)
                                         Marcar(f.LstDescripcion, compe)
                                         Marcar(f.CbFechas, fecha)
                                         f.List1.SelectedIndex = 0
                                         f.BtnActivar.PerformClick()
                                     End Sub))
        todos.AddRange(pasos)
        Return Guion(Sub() frm.Btn_Compe.PerformClick(), todos.ToArray())
    End Function

    ''' <summary>Cierra la ventana de la carrera como la cierra Salir, sin el End que acaba el programa.</summary>
    Private Shared Sub Terminar(f As Form)
        If ThreadComentarios IsNot Nothing Then ThreadComentarios.Stopt()
        ThreadComentarios = Nothing
        f.Close()
    End Sub

    Private Shared Sub Limpiar(idCompe As Integer)
        For Each d In {Drasara("Partidos/" & idCompe), Drasara("Online"), Drasara("Comentarios")}
            For Each f In IO.Directory.GetFiles(d, If(d.EndsWith(CStr(idCompe)), "*", "*_" & idCompe & "_*"))
                IO.File.Delete(f)
            Next
        Next
        Sql("DELETE FROM Noticias WHERE idSeccion = 10000 AND idCompe = " & idCompe)
        Sql("DELETE FROM Comentarios WHERE idCompe = " & idCompe & " AND usrModif <> ''")
    End Sub

    <Fact>
    Public Sub Arranque_LeeConfiguracionTextosYAbreMySql()
        Dim frm = Menu()
        Assert.Equal(11, DeporteElegido)
        Assert.Equal(2, TipoEnvio)
        Assert.Equal(2, TipoNarracion)
        Assert.Equal("0", IdiomaDoc)
        Assert.Equal("Aceptar", MensajesMotor(9))
        Assert.True(bConexionMySql)
        Assert.True(IO.Directory.Exists("/Drasara/Directo"))
        Assert.Equal("Automovilismo", frm.LabelDeporte.Text)
    End Sub

    <Fact>
    Public Sub Arranque_BajaLaConfiguracionPorHttpYSoloSiEsXmlBienFormado()
        Menu()
        Dim cfg = IO.Path.GetTempFileName()
        IO.File.WriteAllText(cfg, "<Configuracion><URLConfiguraciones><url>" & URL & "</url></URLConfiguraciones></Configuracion>")
        Try
            LeerConfiguracionGeneral(cfg)
            IO.File.Delete("/Drasara/Config/GS_IDM_00025_00009.Xml")
            ActualizarArchivoConfiguracionFromWebServer("GS_IDM_00025_00009.Xml")
            Assert.True(IO.File.Exists("/Drasara/Config/GS_IDM_00025_00009.Xml"))
            ' Lo que el servidor no tiene deja el fichero local como estaba.
            ActualizarArchivoConfiguracionFromWebServer("GSP_CNF_99999.Xml")
            Assert.False(IO.File.Exists("/Drasara/Config/GSP_CNF_99999.Xml"))
        Finally
            IO.File.Delete(cfg)
        End Try
    End Sub

    <Fact>
    Public Sub BotonPruebas_PasaAlEntornoDePruebasYBtnDiscoCambiaElDiscoDeTrabajo()
        Dim frm = Menu()
        Dim antes = bEntornoPruebas, disco = DiscoServer
        Try
            frm.BtnPruebas.PerformClick()
            Assert.Equal(100, bEntornoPruebas)
            Assert.True(frm.BtnDisco.Visible)
            ' BtnDisco: FrmSelDir2 (99) lista Maquinas; la elegida da su DiscoDat como disco de trabajo.
            Guion(Sub() frm.BtnDisco.PerformClick(), Transmisor("REMOTO23"))
            Assert.Equal("REMOTO", DiscoServer)
            Assert.Equal("Entorno de pruebas, disco de trabajo: REMOTO", frm.Label2.Text)
        Finally
            bEntornoPruebas = antes : DiscoServer = disco
            frm.BtnPruebas.Enabled = True
        End Try
    End Sub

    <Fact>
    Public Sub CarreraF1_GuardaLaCarreraEnviaLosXmlYGuardaLosComentariosBajados()
        Limpiar(23001)
        Carrera("Formula 1 023", "10-03-2024",
                Transmisor("TRANSMISOR23"),
                Paso(Of FrmTipoPartido)(Sub(f)
                                            Marcar(f.CbMaquinas, "Carrera")
                                            f.CmdAceptar.PerformClick()
                                        End Sub),
                Paso(Of FrmMain)(Sub(f)
                                     ' Paint prepara la carrera (con sus diálogos) y arranca el hilo de comentarios, que
                                     ' baja el fichero; se espera con un reloj para no quedar dentro de esos diálogos.
                                     Dim n = 0
                                     Dim reloj As New Timer With {.Interval = 50}
                                     AddHandler reloj.Tick, Sub()
                                                                n += 1
                                                                If (f.Timer1.Enabled AndAlso Fichero("Comentarios/comentarios_idm_0_23001_3.Xml") IsNot Nothing) Or n > 600 Then
                                                                    reloj.Stop()
                                                                    f.CmdEnviar.PerformClick()
                                                                    f.Timer1.Enabled = False
                                                                    Terminar(f)
                                                                End If
                                                            End Sub
                                     reloj.Start()
                                 End Sub))
        Assert.Contains("<NombreCarrera>GP 023</NombreCarrera>", Leer("Partidos/23001/Xml_23001_00_03_23001.Xml"))
        Assert.NotNull(Fichero("Online/POB_23001_03.Xml"))
        Assert.Contains("Comentario descargado de la redaccion", Leer("Online/PC1_23001_03.Xml"))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 10000 AND idCompe = 23001 AND idAccion = 23001")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Comentarios WHERE idCompe = 23001 AND usrModif = '2300101'")))
    End Sub
    <Fact>
    Public Sub Indycar_GuardaElComentarioYLoDejaEnLaColaDeEnvioRemoto()
        Limpiar(23003)
        ' La clave de cada envío acaba en el id de la máquina transmisora (REMOTO23 = 23002).
        Sql("DELETE FROM Envios_Ficheros WHERE idFicheroEnviado LIKE '%23002'")
        Sql("DELETE FROM Envios_Resultados WHERE TipoEnvio LIKE '%23002'")
        Dim msgs = Carrera("Indycar 023", "10-03-2024",
                Transmisor("REMOTO23"),
                Paso(Of FrmTipoPartido)(Sub(f)
                                            Marcar(f.CbMaquinas, "Carrera")
                                            f.CmdAceptar.PerformClick()
                                        End Sub),
                Paso(Of FrmDaytona)(Sub(f)
                                        Esperar(20)
                                        f.TxtComentario.Text = "Salida en Indy 023"
                                        f.BtnSalvar.PerformClick()
                                        f.TimerDaytona.Interval = 50   ' el envío va en la vuelta 15 del reloj de la carrera
                                        f.CmdEnviar.PerformClick()
                                        Dim n = 0
                                        Do Until sEnvios.NEnviosOK > 0 Or n > 200
                                            Esperar(1) : n += 1
                                        Loop
                                        f.TimerDaytona.Enabled = False
                                        Terminar(f)
                                    End Sub))
        Assert.Contains("Salida en Indy 023", Leer("Partidos/23003/Xml_23003_00_02_23003.Xml"))
        Assert.True(CInt(Valor("SELECT COUNT(*) FROM Envios_Resultados WHERE TipoEnvio LIKE '%23002'")) > 0, msgs)
        Assert.True(CInt(Valor("SELECT COUNT(*) FROM Envios_Ficheros WHERE idFicheroEnviado LIKE '%23002' AND FicheroEnviado LIKE '%Salida en Indy 023%'")) > 0)
    End Sub

    ''' <summary>La etapa de Vuelta 023 de esa fecha narrada en FrmCiclismo: en su pantalla se hace enLaEtapa y se cierra.</summary>
    Private Shared Sub Etapa(fecha As String, enLaEtapa As Action(Of FrmCiclismo))
        Limpiar(23002)
        Menu()
        DeporteElegido = DEP_CICLISMO_MAS   ' el deporte que se elige al arrancar
        Try
            Carrera("Vuelta 023", fecha,
                    Transmisor("TRANSMISOR23"),
                    Paso(Of FrmTipoPartido)(Sub(f)
                                                f._OptionSitio_2.Checked = True
                                                f._OptionSitio_1.Checked = True
                                                f.CmdAceptar.PerformClick()
                                            End Sub),
                    Paso(Of FrmCiclismo)(Sub(f)
                                             Esperar(40)
                                             enLaEtapa(f)
                                             f.Timer1.Enabled = False
                                             Terminar(f)
                                         End Sub))
        Finally
            DeporteElegido = DEP_MOTOR_F1
        End Try
    End Sub

    <Fact>
    Public Sub Ciclismo_NarraLaEtapaYLaEnviaAlDirectorioOnline()
        Dim textos As List(Of String) = Nothing, equipos As List(Of String) = Nothing
        Etapa("10-03-2024", Sub(f)
                                textos = Textos_Ventana(f)
                                equipos = f.LstEquipos.Items.Cast(Of Object).Select(Function(x) x.ToString()).ToList()
                                f.G2_Enviar.PerformClick()
                            End Sub)
        Assert.Equal(1, iTipoCarrera)
        Assert.Equal(50, NKMs)
        Assert.NotEmpty(IO.Directory.GetFiles(Drasara("Online"), "*_23002*"))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 10000 AND idCompe = 23002")))
        ' Los equipos llevan su nombre de la temporada (EquiposTemporadas.nbEquipoTem); los textos, los de GS_IDM_00025.
        Assert.Contains("E23A - Equipo ciclista 023 A", equipos)
        Assert.Contains("Comentarios", textos)   ' MnComentario, como en su diseño
        Assert.DoesNotContain(textos, Function(t) Text.RegularExpressions.Regex.IsMatch(t, "Texto \d"))
    End Sub

    <Fact>
    Public Sub Ciclismo_EtapaSinComentariosDeLaRedaccionSigueEnMarcha()
        ' La redacción no tiene fichero de la etapa 6 (responde 404): el hilo de comentarios lo deja y sigue con su vuelta.
        Dim vivo = False
        Etapa("11-03-2024", Sub(f)
                                Dim hilo = CType(GetType(ClassThread).GetField("workerThread", Reflection.BindingFlags.Instance Or
                                                 Reflection.BindingFlags.NonPublic).GetValue(ThreadComentarios), Threading.Thread)
                                Dim n = 0
                                Do Until n > 200 OrElse Not hilo.IsAlive OrElse (hilo.ThreadState And Threading.ThreadState.WaitSleepJoin) <> 0
                                    Esperar(1) : n += 1   ' hasta que, bajada la primera vez, espere la siguiente (o acabe)
                                Loop
                                vivo = hilo.IsAlive
                            End Sub)
        Assert.True(vivo)
        Assert.Null(Fichero("Comentarios/comentarios_idm_0_23002_6.Xml"))
    End Sub

    <Fact>
    Public Sub GenerarTodosLosXml_RehaceLosDeLasCarrerasGuardadasEnNoticias()
        ' Lo primero tras el arranque (Orden), sin carrera abierta: las carreras que se rehacen son las salvadas en db/023.
        Dim frm = Menu()
        IO.File.Delete(Drasara("Online") & "/POB_23001_03.Xml")
        IO.File.Delete(Drasara("Online") & "/POB_23001_04.Xml")
        Dim ahora = Date.UtcNow.AddSeconds(-1).ToString("yyyy-MM-ddTHH:mm:ss")   ' como SalvaPartidoEnLaBase fecha la copia
        Dim msgs = Guion(Sub() frm.Btn_Compe.PerformClick(),
                         Paso(Of FrmSelBDC)(Sub(f)
                                                Marcar(f.LstDescripcion, "Formula 1 023")
                                                f.CmdDescargar.PerformClick()
                                                f.Close()
                                            End Sub),
                         Transmisor("TRANSMISOR23"))
        Assert.True(Fichero("Online/POB_23001_03.Xml") IsNot Nothing, msgs)
        Assert.NotNull(Fichero("Online/POB_23001_04.Xml"))
        ' Cada carrera vuelve a Noticias con su propia clave (idAccion = su idCal) y su propio contenido.
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 10000 AND idCompe = 23001 AND idAccion NOT IN (23001, 23005)")))
        For Each c In {New With {.idCal = 23001, .nombre = "GP 023"}, New With {.idCal = 23005, .nombre = "GP 023 B"}}
            Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 10000 AND idCompe = 23001 AND idAccion = ? AND idRevision = 2 AND FechaCreacion >= ?", c.idCal, ahora)))
            Assert.Contains("<NombreCarrera>" & c.nombre & "</NombreCarrera>",
                            CStr(Valor("SELECT Noticia FROM Noticias WHERE idSeccion = 10000 AND idCompe = 23001 AND idAccion = ?", c.idCal)))
        Next
    End Sub

    <Fact>
    Public Sub EliminarDePelicula_MarcaBorradoYModificarDevuelveElId()
        Menu()
        DsBaseDatos.Tables.Clear()
        AnadirTablasMotor()
        Dim t = DsBaseDatos.Tables("Pelicula")
        For Each id In {1, 2}
            Dim r = t.NewRow()
            r("ID") = id : r("Vuelta") = id : r("IDEvento") = 6 : r("Borrado") = 0 : r("Comentario") = "Hecho " & id
            t.Rows.Add(r)
        Next
        Dim frm As New FrmNJugada
        Guion(Sub()
                  frm.Show()
                  Esperar(10)
                  Assert.Equal(2, frm.DG1.Rows.Count)
                  frm.DG1.CurrentCell = frm.DG1.Rows(1).Cells(0)   ' el hecho 1 (la lista va del último al primero)
                  frm.CmdEdit.PerformClick()
                  Esperar(10)
              End Sub)
        Assert.Equal(1, t.Rows(0)("Borrado"))
        Assert.Equal(0, t.Rows(1)("Borrado"))

        iFormatoProcedencia = FORMATO_EDITAR
        frm = New FrmNJugada
        frm.Show()
        Esperar(10)
        Assert.Equal(1, frm.DG1.Rows.Count)
        frm.DG1.CurrentCell = frm.DG1.Rows(0).Cells(0)
        frm.CmdModificar.PerformClick()
        iFormatoProcedencia = 0
        Assert.Equal(2, IdEditado)
    End Sub

    <Fact>
    Public Sub RecuperarCopia_ListaLasCopiasAntiguasDeLaCarrera()
        Menu()
        CodigoCompeticion = 23001
        DiscoBase = "c:"
        NbArchivoPartido = "Xml_23001_00_03_23001.Xml"
        NombrePartido = Replace(Replace(NbArchivoPartido, ".Xml", ""), "Xml_", "POB_")
        ' La lista sale de "\drasara\partidos\".
        Dim copia = "Xml_23001_00_03_23001_2024_03_10_16_00_00.Xml"
        IO.File.WriteAllText(IO.Path.Combine(Drasara("partidos/23001"), copia), "<NewDataSet />")
        Dim frm As New FrmRecuperarCopia
        frm.Show()
        Esperar(20)
        Assert.Contains(copia, frm.ListFiles.Items.Cast(Of Object).Select(Function(x) x.ToString()))
        frm.Close()
    End Sub
    <Fact>
    Public Sub Espectadores_GuardaOcupacionYDeducenLaCapacidad()
        Menu()
        DsBaseDatos.Tables.Clear()
        AnadirTablasMotor()
        IDPartido = 23001
        RellenarDatosGPFromMySql(23001, IDPartido)   ' lo que hace Activar antes de crear la carrera
        InsertarDatosGenerales()
        CapacidadEstadio = 0
        Dim frm As New FrmEspectadores
        Dim msgs = Guion(Sub()
                             frm.Show()
                             Esperar(10)
                             frm.CbPorcentaje.SelectedItem = "40"   ' sin capacidad conocida: aviso y el número se escribe
                             Esperar(10)
                             frm.MaskEdNumero.Text = "12000"
                             frm.CmdAceptar.PerformClick()
                         End Sub)
        Dim fila = DsBaseDatos.Tables("DatosGenerales").Rows(0)
        Assert.Equal(40, fila("PorcentajeOcupacion"))
        Assert.Equal(12000, fila("NumeroEspectadores"))
        Assert.Equal(30000, fila("Capacidad"))
        Assert.NotEmpty(msgs)
    End Sub
End Class

''' <summary>Orden de los tests: "Generar todos los XML" el primero (justo tras el arranque), los demás por nombre.</summary>
Public Class Orden
    Implements Xunit.Sdk.ITestCaseOrderer
    Public Function OrderTestCases(Of T As Xunit.Abstractions.ITestCase)(casos As IEnumerable(Of T)) As IEnumerable(Of T) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return casos.OrderBy(Function(c) If(c.TestMethod.Method.Name.StartsWith("GenerarTodosLosXml"), 0, 1)).ThenBy(Function(c) c.TestMethod.Method.Name)
    End Function
End Class
