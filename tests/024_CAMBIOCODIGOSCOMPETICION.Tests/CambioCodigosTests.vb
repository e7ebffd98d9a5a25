Imports CAMBIO_CODIGOS_COMPETICION

Public Class CambioCodigosTests

    <Fact>
    Public Sub CargaLasCompeticionesDeLaTemporadaConElEstadoDeSuCalendario()
        Dim frm = Principal()
        Cargar(frm, 0)
        Assert.Equal("1", frm.dgvCom.Item("idEstadoCal", Fila(frm, 94001)).Value)        'terminada
        Assert.Equal("-7000", frm.dgvCom.Item("idEstadoCal", Fila(frm, 94002)).Value)    'partidos sin terminar (rojo)
        Assert.Equal("-9000", frm.dgvCom.Item("idEstadoCal", Fila(frm, 94003)).Value)    'sin calendario (azul)
        Assert.Equal("100", frm.dgvCom.Item("idEstado", Fila(frm, 94004)).Value)         'anulada (verde)
        Assert.Equal(-1, Fila(frm, 94005))                                               'los rankings no se cambian
        Assert.Equal("94009", frm.txt_idCompe.Text)                                       'siguiente libre del rango
        'Todas marca sólo las terminadas
        Responder(Sub() frm.chkTodas.Checked = True)
        Assert.True(frm.dgvCom.Item("chkCompe", Fila(frm, 94001)).Value)
        Assert.False(frm.dgvCom.Item("chkCompe", Fila(frm, 94002)).Value)
    End Sub

    <Fact>
    Public Sub SinTemporadaFiltraPorLaFechaDeCreacionPropuestaPorElDeporte()
        Dim frm = Principal()
        Cargar(frm, 0, -1)
        Assert.Equal("01-01-2025", frm.txt_Fecha.Text)          'el último usrAlta del deporte
        Assert.NotEqual(-1, Fila(frm, 94008))
        Assert.Equal(-1, Fila(frm, 94006))                      'creada el 20250101, no antes
    End Sub

    <Fact>
    Public Sub CambiaElCodigoDeUnaCompeticionALaTemporadaSiguiente()
        Dim frm = Principal()
        Cargar(frm, 0)
        Marcar(frm, 94001)
        Dim textos = Responder(Sub() frm.btnCambiar.PerformClick())
        Assert.Contains(textos, Function(t) t.Contains("FIN"))
        Assert.Equal(94009, frm.ListBox1.Items(0).indice)
        Assert.Equal("Liga 2025-26", Valor("SELECT nbCompe FROM Competiciones WHERE idCompe = 94009 AND Temporada = 2025 AND idEstado = 0 AND idSeasonElvitra = 2025 AND idTemporada = 202520260 AND FechaInicio = ''"))
        Assert.StartsWith(Format(Now, "yyyyMMdd") & "-", Valor("SELECT usrAlta FROM Competiciones WHERE idCompe = 94009"))
        Assert.Equal(7, Valor("SELECT idEstado FROM Competiciones WHERE idCompe = 94001"))
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM CompeticionesFases WHERE idCompe = 94009 AND CodFase = 3 AND NJornadas = 38"))
        Assert.Equal(94009, Valor("SELECT idCompe FROM Servicios WHERE idServicio = 94901"))
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Listas_Items WHERE idItem = 94009"))
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Alias WHERE idItem = 94009"))
        Assert.Equal("94009", Valor("SELECT nbDescri FROM CompeticionesUID_Detalle WHERE idCompe = 94009 AND nbCompe = 'Liga 2025-26' AND Temporada = 2025"))
        Assert.Equal("sd-5", Valor("SELECT idCompeSDAPI FROM Garbeto_Gsm WHERE idCompe = 94009 AND nbCompeSDAPI = 'Liga 2025-26' AND stageSDAPI = ''"))
    End Sub

    <Fact>
    Public Sub ElFinDelRangoDetieneElCambio()
        Dim frm = Principal()
        Cargar(frm, 0)
        frm.txt_idCompe.Text = "94099"                           'el último del rango 94000-94099
        Marcar(frm, 94001, 94003)
        Dim textos = Responder(Sub() frm.btnCambiar.PerformClick())
        Assert.Contains(textos, Function(t) t.Contains("rango mas alto"))
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Competiciones WHERE idCompe = 94099"))
        Assert.Equal(0, Valor("SELECT idEstado FROM Competiciones WHERE idCompe = 94003"))
    End Sub

    <Fact>
    Public Sub UnCodigoYaUsadoNoSeCambiaYSeListaComoError()
        Dim frm = Principal()
        Cargar(frm, 0)
        Responder(Sub() frm.btnCambiar.PerformClick())          'sin primer id no hace nada
        Assert.Equal(0, frm.ListBox1.Items.Count + frm.ListBox2.Items.Count)
        frm.txt_idCompe.Text = "94002"
        Marcar(frm, 94001)
        Responder(Sub() frm.btnCambiar.PerformClick())
        Assert.Equal("94002-Liga 2024-25", frm.ListBox2.Items(0).nombre)
        Assert.Equal(0, Valor("SELECT idEstado FROM Competiciones WHERE idCompe = 94001"))
        Assert.Equal(94001, Valor("SELECT idCompe FROM Servicios WHERE idServicio = 94901"))
    End Sub

    <Fact>
    Public Sub AnulaLasCompeticionesMarcadas()
        Dim frm = Principal()
        Cargar(frm, 2)
        Assert.True(frm.btnAnular.Enabled)
        Marcar(frm, 94003)
        Responder(Sub() frm.btnAnular.PerformClick())
        Assert.Equal(100, Valor("SELECT idEstado FROM Competiciones WHERE idCompe = 94003"))
        Assert.Equal(0, Valor("SELECT idEstado FROM Competiciones WHERE idCompe = 94001"))
    End Sub

    <Fact>
    Public Sub ListaLosPartidosSinTerminarDeUnaCompeticionEnRojo()
        Dim frm = Principal()
        Cargar(frm, 0)
        Dim textos = Responder(Sub() GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                   Invoke(frm.dgvCom, {New DataGridViewCellEventArgs(frm.dgvCom.Columns("nbCompe").Index, Fila(frm, 94002))}))
        Assert.Contains(textos, Function(t) t.Contains("SIN FINALIZAR  1  DE  2"))
        frm.ListBox2.SelectedIndex = 0
        Assert.Equal("01-02  Deportivo - Atlético  (estado = 2)", frm.txt_Partido.Text)
    End Sub

    <Fact>
    Public Sub CopiaYBorraElCalendarioDeUnaCompeticionTerminadaYLoRecupera()
        Principal()
        Dim fichero = "c:\Drasara\CopiasBD\094\Copia_Calendario_94007_Tem-2023.sql"    'el nombre que da el programa, desde out/Pgm
        If IO.File.Exists(fichero) Then IO.File.Delete(fichero)
        Dim frm As New FrmMtnBd
        frm.Show()
        frm.BtnCopia.PerformClick()
        frm.CbDep.SelectedItem = frm.CbDep.Items.Cast(Of addLista)().First(Function(d) d.Indice = 94)
        frm.CbCompeU.SelectedIndex = 0                          '00940 - PRUEBAS
        frm.Lst2.SelectedIndex = 0                              'Liga 2023-24, terminada y con calendario
        frm.Lst2.SetItemChecked(0, True)
        frm.ChkBrrCal.Checked = True
        frm.ChkClf.Checked = True
        Responder(Sub() frm.BtnEjecutar.PerformClick())
        Assert.Contains("insert into `Calendario`", IO.File.ReadAllText(fichero))
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 94007"))
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Clasificacion WHERE idCompe = 94007"))
        Assert.Contains("insert into `Clasificacion`", IO.File.ReadAllText(Replace(fichero, "Calendario", "Clasificacion")))
        'Recuperar: el diálogo de abrir fichero elige la copia
        Responder(Sub() frm.Btn_Restore.PerformClick(), Sub(f) f.Close())
        frm.OpenFileDialog1.FileName = fichero
        GetType(FileDialog).GetMethod("OnFileOk", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(frm.OpenFileDialog1, {New ComponentModel.CancelEventArgs()})
        Dim textos = Responder(Sub() frm.BtnRecuperar.PerformClick())
        Assert.Contains(textos, Function(t) t.Contains("Recuperados 4 registros"))     'cuenta también las 2 líneas de cabecera
        Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 94007 AND idEstado = 7"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub LaCopiaPorGruposGuardaLaUltimaClasificacionYVuelveAMostrarLaCopiaSuelta()
        Principal()
        Dim frm As New FrmMtnBd
        frm.Show()
        frm.BtnCopiaGrupos.PerformClick()
        frm.CbDep.SelectedItem = frm.CbDep.Items.Cast(Of addLista)().First(Function(d) d.Indice = 94)
        frm.TxtTemporada.Text = "2023"
        Responder(Sub() frm.BtnEjecutar.PerformClick())
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 94007"))
        'la fase y la jornada que se guardan se leen del calendario antes de borrarlo
        Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Clasificacion WHERE idCompe = 94007 AND CodFase = 3"))
        Assert.True(frm.BtnCopia.Visible)
        frm.Close()
    End Sub

    <Fact>
    Public Sub DuplicarUnaCompeticionCopiaTodosSusPartidosYPruebas()
        Principal()
        Try
            Sql("INSERT INTO Calendario (idCompe, idCal, Jornada, nbLoc) VALUES (9920001, 1, 1, 'Atlético'), (9920001, 2, 2, 'Betis')")
            Sql("INSERT INTO CalendarioPruebas (idCompe, idCal, Jornada, nbPrueba) VALUES (9920001, 1, 1, 'Etapa 1'), (9920001, 2, 2, 'Etapa 2')")
            Modulos_sql.DuplicarUnaCompe(9920001, 9920002)
            Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 9920002 AND nbLoc IN ('Atlético', 'Betis')"))
            Assert.Equal(2L, Valor("SELECT COUNT(*) FROM CalendarioPruebas WHERE idCompe = 9920002 AND nbPrueba IN ('Etapa 1', 'Etapa 2')"))
        Finally
            Sql("DELETE FROM Calendario WHERE idCompe IN (9920001, 9920002)")
            Sql("DELETE FROM CalendarioPruebas WHERE idCompe IN (9920001, 9920002)")
        End Try
    End Sub

    <Fact>
    Public Sub CreaElCuadroDeEliminatoriasDeUnaCompeticion()
        Principal()
        Dim frm As New frmCuadros
        frm.Show()
        frm.cbDep.SelectedItem = frm.cbDep.Items.Cast(Of addLista)().First(Function(d) d.Indice = 94)
        frm.lstCom.SetItemChecked(frm.lstCom.Items.Cast(Of addLista)().ToList().FindIndex(Function(c) c.Indice = 94006), True)
        Responder(Sub() frm.Button1.PerformClick())
        Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 94006 AND CodFase = 2 AND nbLoc LIKE 'S0%' AND idLoc < 0"))
        Assert.Equal("F01", Valor("SELECT nbLoc FROM Calendario WHERE idCompe = 94006 AND CodFase = 1 AND idCal = 3 AND nbVis = 'F02'"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CreaElCalendarioSemanalDeUnRankingHastaFinDeAno()
        Principal()
        Dim frm As New FrmCalATPWTA
        frm.Show()
        Pintar(frm)
        frm.cbRkg.SelectedItem = frm.cbRkg.Items.Cast(Of addLista)().First(Function(c) c.Indice = 94005)
        frm.DateTimePicker1.Value = New Date(2025, 11, 3)
        Responder(Sub() frm.Button1.PerformClick())
        Assert.Equal(9L, Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 94005 AND Fecha LIKE '2025%' AND nbLoc = 'Ranking'"))
        Assert.Equal(10, Valor("SELECT MAX(Jornada) FROM Calendario WHERE idCompe = 94005 AND Fecha = '20251229'"))
        Assert.Equal(202520250, Valor("SELECT idTemporada FROM Competiciones WHERE idCompe = 94005 AND Temporada = 2025"))
        'Un año que ya tiene fechas no se vuelve a crear
        Dim textos = Responder(Sub() frm.Button1.PerformClick())
        Assert.Contains(textos, Function(t) t.Contains("YA EXISTE UN CALENDARIO"))
        Assert.Equal(9L, Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 94005 AND Fecha LIKE '2025%'"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CambiaLaPasswordOmoEnUnaCopiaDeLaConfiguracionYLaSubePorFtp()
        Principal()
        Dim raizFtp = IO.Path.Combine(IO.Path.GetTempPath(), "ftp024")
        IO.Directory.CreateDirectory(IO.Path.Combine(raizFtp, "Html", "garbeto", "config"))
        Dim subido = IO.Path.Combine(raizFtp, "Html", "garbeto", "config", "CFG_MYSQL_CONNECTION.Xml")
        If IO.File.Exists(subido) Then IO.File.Delete(subido)
        Dim ftp As Process
        Do                                                      'el puerto 2121 de la configuración puede estar en uso por otro test
            ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -p 2121 -u drasara -P drasara -w -d " & raizFtp) With {.UseShellExecute = False, .RedirectStandardError = True})
            Threading.Thread.Sleep(1500)
        Loop While ftp.HasExited
        Using ftp
            Try
                Dim frm As New FrmOMO
                frm.Show()
                Pintar(frm)
                Assert.Equal("omo", frm.txtPassAct.Text)
                frm.TxtPassNew.Text = "nueva24"
                Responder(Sub() frm.Button2.PerformClick())
                Assert.True(frm.RT_message.Visible)
                frm.Close()
            Finally
                ftp.Kill()
            End Try
        End Using
        Assert.Contains("PWD=""nueva24""", IO.File.ReadAllText(subido))
        Assert.Contains("PWD=""omo""", IO.File.ReadAllText("/Drasara/Config/CFG_MYSQL_CONNECTION.Xml"))
    End Sub

End Class
