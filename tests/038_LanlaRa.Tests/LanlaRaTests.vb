Imports System.Data.Odbc
Imports LanlaRa

''' <summary>
''' The jobs of LanlaRa.exe, each run inside the importer the start opens (FrmMain -> FrmPartidos, whose first Paint
''' runs FrmConfiguracion), on the rows of db/038 (IMPORTER038, feed server 3801, match 38001/1 of today).
''' </summary>
Public Class LanlaRaTests
    Private Shared ReadOnly Raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;UID=drasara;PWD=drasara"
    ''' <summary>What the InputBoxes are given.</summary>
    Private Shared Entrada As String

    Private Shared Function Valor(texto As String) As Object
        Using cn As New OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reloads db/038 without the import list, starts the program, answers its configuration dialog (this
    ''' machine for all roles, server 3801, no GsMix) and message boxes, runs paso on the importer's window
    ''' once its start-up is done, then closes it.
    ''' </summary>
    Private Shared Sub Importador(paso As Action(Of FrmPartidos))
        Valor("DELETE FROM baseimportacionesf24.Partidos")
        Valor("DELETE FROM optaesp_allsports.Jugadores WHERE idJugador = 38002")
        Using p = Process.Start(New ProcessStartInfo("sh", "-c ""mariadb < '" & IO.Path.Combine(Raiz, "db", "038_LanlaRa.sql") & "'""") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
        Dim hecho = False
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If TypeOf f Is FrmConfiguracion AndAlso f.Visible Then
                        Dim c = DirectCast(f, FrmConfiguracion)
                        For Each cb In {c.CbMaquinas1, c.CbMaquinas2, c.CbMaquinas3}
                            cb.SelectedIndex = cb.Items.Cast(Of Object).ToList().FindIndex(Function(it) it.nombre = "IMPORTER038")
                        Next
                        c.CbServidores.SelectedIndex = c.CbServidores.Items.Cast(Of Object).ToList().FindIndex(Function(it) it.indice = 3801)
                        c.CbMaquinas4.SelectedIndex = 0
                        c.BtnAceptar.PerformClick()
                    ElseIf TypeOf f Is FrmPartidos AndAlso f.Visible AndAlso Not hecho AndAlso DirectCast(f, FrmPartidos).LbCnf.Text.StartsWith("Configuraci") AndAlso f.Cursor Is Cursors.Default Then
                        hecho = True
                        Try
                            paso(DirectCast(f, FrmPartidos))
                        Finally
                            f.Close()
                        End Try
                    End If
                Next
            End Sub
        ' Message boxes are answered Yes (InputBoxes, Entrada) by a timer of their own, which also ticks while paso waits on one.
        Dim tmrMsg As New Timer With {.Interval = 200}
        AddHandler tmrMsg.Tick, Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                        If f.GetType().Name.Contains("MessageBox") Then
                                            f.DialogResult = DialogResult.Yes
                                        ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Any() Then
                                            ' Visual Basic's InputBox on Mono is a Form with a text box.
                                            f.Controls.OfType(Of TextBox)().First().Text = Entrada
                                            f.DialogResult = DialogResult.OK
                                        End If
                                    Next
                                End Sub
        tmrMsg.Start()
        tmr.Start()
        Try
            Dim frm As New FrmMain
            frm.Show()
            For i = 1 To 100
                If hecho Then Exit For
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
        Finally
            tmr.Stop()
            tmrMsg.Stop()
            LanlaRa.My.MyProject.Forms.FrmPartidos = Nothing
        End Try
        Assert.True(hecho)
    End Sub

    ''' <summary>Start-up: today's live matches go into the import list with their services, new feed players into Jugadores.</summary>
    <Fact>
    Public Sub Arranque_incluye_los_partidos_del_dia_y_los_jugadores_nuevos()
        Dim filas = 0
        Importador(Sub(f) filas = f.DG1.Rows.Count)
        Assert.Equal("01_01-Local 038 - Visitante 038", Valor("SELECT Partido FROM baseimportacionesf24.Partidos WHERE IdCompeticion = 38001 AND IdPartido = 1"))
        Assert.Equal("POP, |PF5, |1|2", Valor("SELECT CONCAT(Servicios, '|', ServiciosFin, '|', EstadoImportacion, '|', idEquipacionVis) FROM baseimportacionesf24.Partidos"))
        Assert.True(filas >= 1)
        Assert.Equal("Nuevo|38001|8|E38|2", Valor("SELECT CONCAT(nbJugador, '|', idEquipo, '|', Dorsal, '|', PaisNac, '|', idDemarcacion) FROM optaesp_allsports.Jugadores WHERE idJugador = 38002"))
    End Sub

    ''' <summary>Actualizar jugadores (menu): a feed player above the highest known id is added again.</summary>
    <Fact>
    Public Sub Actualizar_jugadores_anade_los_nuevos_del_feed()
        Importador(Sub(f)
                       Valor("DELETE FROM optaesp_allsports.Jugadores WHERE idJugador = 38002")
                       f.ActualizarJugadoresToolStripMenuItem.PerformClick()
                   End Sub)
        Assert.Equal("Juan Nuevo Perez", Valor("SELECT ncJugador FROM optaesp_allsports.Jugadores WHERE idJugador = 38002"))
    End Sub

    ''' <summary>Anadir (1002): a calendar match not in the list is offered ticked and Anadir partidos puts it back.</summary>
    <Fact>
    Public Sub Anadir_pone_en_la_lista_el_partido_del_calendario()
        Dim ofrecidos = 0
        Importador(Sub(f)
                       Valor("DELETE FROM baseimportacionesf24.Partidos")
                       f.BtnAnadir.PerformClick()
                       ofrecidos = f.Lst1.CheckedItems.Count
                       f.BtnALista.PerformClick()
                   End Sub)
        Assert.Equal(2, ofrecidos)
        Assert.Equal(1, CInt(Valor("SELECT EstadoImportacion FROM baseimportacionesf24.Partidos WHERE IdCompeticion = 38001 AND IdPartido = 1")))
    End Sub

    ''' <summary>Modificar estado importacion (1001): an unticked match stops importing (2).</summary>
    <Fact>
    Public Sub Modificar_para_el_partido_desmarcado()
        Importador(Sub(f)
                       f.BtnModificar.PerformClick()
                       f.Lst1.SetItemChecked(0, False)
                       f.BtnALista.PerformClick()
                   End Sub)
        Assert.Equal(2, CInt(Valor("SELECT EstadoImportacion FROM baseimportacionesf24.Partidos WHERE IdCompeticion = 38001 AND IdPartido = 1")))
    End Sub

    ''' <summary>Cambiar tipo de importacion (5002): the ticked match takes the chosen type (GsMix, 2).</summary>
    <Fact>
    Public Sub Cambiar_tipo_de_importacion_del_partido()
        Importador(Sub(f)
                       f.MnTipoImportacion.PerformClick()
                       f.Lst1.SetItemChecked(0, True)
                       f.CbEstados.SelectedIndex = 1
                       f.BtnEstado.PerformClick()
                   End Sub)
        Assert.Equal(2, CInt(Valor("SELECT TipoImportacion FROM baseimportacionesf24.Partidos WHERE IdCompeticion = 38001 AND IdPartido = 1")))
    End Sub

    ''' <summary>Removes match 38001/1's databases and files (its POL base, its copies on GSMIX038) and the archived F24.</summary>
    Private Shared Sub Borrar_Partido()
        Valor("DROP DATABASE IF EXISTS `38001_01_01_38001_38002`")
        Valor("DROP DATABASE IF EXISTS `pol_38001_01_01_38001_38002`")
        For Each f In IO.Directory.GetFiles("/Drasara", "*38001_01_01_38001_38002*", IO.SearchOption.AllDirectories).Concat(
                      IO.Directory.GetFiles("/Drasara", "*_F24_38501.Xml", IO.SearchOption.AllDirectories))
            IO.File.Delete(f)
        Next
    End Sub

    ''' <summary>Puts the F24 of match 1 in the F24 folder (its goal at minute sMinGol, with the event sAnadir before the
    ''' end of the match), presses Comenzar until its pass is done, then Detener.</summary>
    Private Shared Sub Importar_F24(f As FrmPartidos, Optional sMinGol As String = "10", Optional sAnadir As String = "")
        IO.Directory.CreateDirectory("/Drasara/F24")
        IO.File.Copy(IO.Path.Combine(Raiz, "config", "038_LanlaRa", "F24_38501.Xml"), "/Drasara/F24/F24_38501.Xml", True)
        IO.File.WriteAllText("/Drasara/F24/F24_38501.Xml", IO.File.ReadAllText("/Drasara/F24/F24_38501.Xml").Replace("min=""10""", "min=""" & sMinGol & """"))
        If sAnadir <> "" Then IO.File.WriteAllText("/Drasara/F24/F24_38501.Xml", IO.File.ReadAllText("/Drasara/F24/F24_38501.Xml").Replace("  <Event id=""12""", sAnadir & "  <Event id=""12"""))
        f.BtnComenzar.PerformClick()
        For i = 1 To 1200
            If Not IO.File.Exists("/Drasara/F24/F24_38501.Xml") AndAlso f.Timer1.Enabled Then Exit For
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        f.BtnDetener.PerformClick()
    End Sub

    ''' <summary>Comenzar: the F24 file of a finished match is archived and imported into its match database, where
    ''' 037 (run by the importer) writes the moves; the live POP and final PF5 XML reach Online; the list row ends imported.</summary>
    <Fact>
    Public Sub Comenzar_importa_el_F24_del_partido()
        Borrar_Partido()
        Importador(AddressOf Importar_F24)
        Assert.Equal("2|7|1 - 0", Valor("SELECT CONCAT(EstadoImportacion, '|', Estado, '|', Resultado) FROM baseimportacionesf24.Partidos WHERE IdCompeticion = 38001 AND IdPartido = 1"))
        Assert.Single(IO.Directory.GetFiles("/Drasara", "*_F24_38501.Xml", IO.SearchOption.AllDirectories))
        Assert.Equal("2 22", Valor("SELECT CONCAT((SELECT COUNT(*) FROM `38001_01_01_38001_38002`.JugadasFlow), ' ', (SELECT COUNT(*) FROM `38001_01_01_38001_38002`.Alineacion))"))
        For Each sXml In {"POP", "PF5"}
            Dim sRuta = IO.Path.Combine("/Drasara/Online", sXml & "_38001_01_01_38001_38002.Xml")
            Assert.Contains("EP=""7"" GL=""1"" GV=""0""", IO.File.ReadAllText(sRuta))
        Next
    End Sub

    ''' <summary>Comenzar with the goal at minute 45 of the first part (its added time): the PF5 puts it at 45, as any later
    ''' minute of that part.</summary>
    <Fact>
    Public Sub Gol_del_minuto_45_de_la_primera_parte_va_al_45()
        Borrar_Partido()
        Importador(Sub(f) Importar_F24(f, "45"))
        Assert.Contains("PA=""1"" MI=""45""", IO.File.ReadAllText("/Drasara/Online/PF5_38001_01_01_38001_38002.Xml"))
    End Sub

    ''' <summary>The seconds from kick-off to an instant of the first part: minute 30 second 15 is 1815.</summary>
    <Fact>
    Public Sub Segundos_transcurridos_en_la_primera_parte()
        Assert.Equal(1815, CalculoSegundosTranscurridos(1, 30, 15))
    End Sub

    ''' <summary>Population of a finished match's (7) base whose away side lines up ten: CheckAcciones' 2 is returned, not 0,
    ''' so the importer does not take the base as good.</summary>
    <Fact>
    Public Sub Alineacion_incompleta_de_partido_acabado_no_se_da_por_buena()
        Dim iRes As Short = -1
        Borrar_Partido()
        Importador(Sub(f)
                       Importar_F24(f)
                       Valor("DELETE FROM `38001_01_01_38001_38002`.Alineacion WHERE CodLV = 2 AND Dorsal = 11")
                       iRes = CompletarAlinecionDatosGeneralesMySql(DiscoBases & "\Drasara\Partidos\38001\38001_01_01_38001_38002.Mdb", "", 7, FicheroLogPartido, "", "")
                   End Sub)
        Assert.Equal(2, iRes)
    End Sub

    ''' <summary>A red card (move 3) to a player who came on (CodPuesto 2) gives him 6 "Y", as the film's own red card does.</summary>
    <Fact>
    Public Sub Expulsado_que_entro_de_suplente_queda_en_el_puesto_6()
        Borrar_Partido()
        Importador(Sub(f)
                       Importar_F24(f)
                       Valor("UPDATE `38001_01_01_38001_38002`.Alineacion SET CodPuesto = 2, Puesto = 'J' WHERE CodLV = 1 AND Dorsal = 11")
                       Dim oDao As New DaoBase
                       Dim bd = oDao.OpenDatabase(DiscoBases & "\Drasara\Partidos\38001\38001_01_01_38001_38002.Mdb")
                       ActualizarPuesto(bd, 3, 11, 1)
                       oDao.CloseDatabase(bd)
                   End Sub)
        Assert.Equal("6-Y", Valor("SELECT CONCAT(CodPuesto, '-', Puesto) FROM `38001_01_01_38001_38002`.Alineacion WHERE CodLV = 1 AND Dorsal = 11"))
    End Sub

    ''' <summary>Comenzar: a player who retires hurt (type 20) goes into the film with his own shirt number.</summary>
    <Fact>
    Public Sub Comenzar_filma_al_jugador_retirado_con_su_dorsal()
        Borrar_Partido()
        Try
            Importador(Sub(f)
                           Valor("INSERT INTO optaesp_allsports.Jugadores (idJugador, nbJugador, idDeporte, idJugadorElvitra) VALUES (38206, 'Jugador 6', 1, 38206)")
                           Importar_F24(f, sAnadir:="<Event id=""14"" event_id=""14"" type_id=""20"" period_id=""2"" min=""70"" sec=""0"" team_id=""3811"" outcome=""1"" player_id=""38206"" timestamp=""2024-05-01T20:25:00"" last_modified=""2024-05-01T20:25:00""/>")
                       End Sub)
        Finally
            Valor("DELETE FROM optaesp_allsports.Jugadores WHERE idJugador = 38206")
        End Try
        Assert.Equal(6, CInt(Valor("SELECT dorJG FROM `38001_01_01_38001_38002`.Pelicula WHERE idEvElvitra = '14'")))
    End Sub

    ''' <summary>Modif. Servicios partido (5003): of two matches with the same services, each takes the ones given to it.</summary>
    <Fact>
    Public Sub Servicios_van_al_partido_elegido()
        Importador(Sub(f)
                       For Each sPar In {"2POP,PF5,EST", "1PO2,PF5"}
                           f.MnServicios.PerformClick()
                           Entrada = sPar.Substring(1)
                           f.CbEstados.SelectedIndex = f.CbEstados.Items.Cast(Of Object).ToList().FindIndex(Function(it) it.indicealfa = sPar.Substring(0, 1))
                       Next
                   End Sub)
        Assert.Equal("1:PO2,PF5|2:POP,PF5,EST", Valor("SELECT GROUP_CONCAT(IdPartido, ':', Servicios ORDER BY IdPartido SEPARATOR '|') FROM baseimportacionesf24.Partidos"))
    End Sub

    ''' <summary>Mover partido (5004): an imported GsMix match's last good base and its POL base go to GSMIX038's disk,
    ''' whose competition base registers the match.</summary>
    <Fact>
    Public Sub Mover_partido_lo_lleva_a_la_otra_maquina()
        Borrar_Partido()
        Importador(Sub(f)
                       f.MnTipoImportacion.PerformClick()
                       f.Lst1.SetItemChecked(0, True)
                       f.CbEstados.SelectedIndex = 1
                       f.BtnEstado.PerformClick()
                       Importar_F24(f)
                       Valor("DELETE FROM partidos38001.BasesDeDatos")
                       f.MoverPartidoToolStripMenuItem.PerformClick()
                       f.Lst1.SetItemChecked(0, True)
                       f.CbEstados.SelectedIndex = f.CbEstados.Items.Cast(Of Object).ToList().FindIndex(Function(it) it.nombre = "GSMIX038")
                       f.BtnEstado.PerformClick()
                   End Sub)
        For Each sBase In {"", "POL_"}
            Assert.True(IO.File.Exists("/Drasara/D038/Drasara/Partidos/38001/" & sBase & "38001_01_01_38001_38002.Mdb"), sBase)
        Next
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM partidos38001.BasesDeDatos WHERE Nombre = 'c:\\Drasara\\Partidos\\38001_01_01_38001_38002.Mdb'")))
    End Sub
End Class
