Imports SYDERIO

Public Class SyderioTests

    <Fact>
    Public Sub Consulta_lista_las_noticias_del_deporte_y_la_fecha()
        Dim titulos As New List(Of String)
        Responder(Of frmConsulta)(Sub() Menu().btnNoticias.PerformClick(),
            Sub(f)
                Elegir(f.cbDeportes, "Deporte 005")
                Elegir(f.cbFec, "15-01-2024")
                f.btnBuscar.PerformClick()
                For i = 0 To f.dgvNOT.RowCount - 1
                    titulos.Add(CStr(f.dgvNOT.Item(COL_FLEXNOT_TITU, i).Value))
                Next
            End Sub)
        Assert.Equal({"Noticia de prueba 005"}, titulos)
    End Sub

    <Fact>
    Public Sub Consulta_Onmobile_lista_los_mensajes_enviados_del_dia()
        Dim celdas As New List(Of String)
        Responder(Of frmConsulta)(Sub() Menu().btnOnmobile.PerformClick(),
            Sub(f)
                f.DTP1.Value = New Date(2024, 1, 15)
                Elegir(f.cbIdm, "Enviados")
                Elegir(f.cbFec, "ARGENTINA")
                f.btnBuscar.PerformClick()
                For Each r As DataGridViewRow In f.dgvNOT.Rows
                    For Each c As DataGridViewCell In r.Cells
                        celdas.Add(CStr(c.Value))
                    Next
                Next
            End Sub)
        Assert.Contains("Gol en el partido 005", celdas)
    End Sub

    <Fact>
    Public Sub Alta_graba_la_noticia_sus_protagonistas_y_clientes_y_escribe_sus_xml()
        Borrar("Alta 005")
        Dim textos = Responder(Of frmNoticias)(Sub() Menu().btnAlta.PerformClick(),
            Sub(f)
                Dim tr = Abierta(Of FrmTransmisor)()
                Elegir(tr.cbTra, "c:")
                tr.btnAceptar.PerformClick()
                Elegir(f.cbSecciones, "Deportes")
                Elegir(f.cbDeportes, "Deporte 005")
                Elegir(f.cbCompe, "Liga 005")
                Elegir(f.cbIdm, "Español")
                Elegir(f.cbTipoProta, "Competicion")
                f.txtTitulo.Text = "Alta 005"
                f.txtNoticia.Text = "Cuerpo de la noticia 005"
                For i = 0 To f.ChkLstClientes.Items.Count - 1
                    If f.ChkLstClientes.Items(i).ToString().StartsWith("Cliente NO") Then f.ChkLstClientes.SetItemChecked(i, True)
                Next
                f.btnAceptar.PerformClick()
            End Sub)
        Assert.Contains("NOTICIA DADA DE ALTA", textos)
        Assert.Equal("c:", Unidad_OnLine)
        Dim id = CInt(Valor("SELECT idNoticia FROM Noticias WHERE Titulo = 'Alta 005' AND idAccion = 1 AND FechaCreacion = '" & Format(Now, "yyyyMMdd") & "'"))
        Assert.Equal("Liga 005", Valor("SELECT nbProtagonista FROM Noticias_Protagonistas WHERE idNoticia = " & id & " AND idProtagonista = 5001"))
        Assert.Equal(2L, CLng(Valor("SELECT COUNT(*) FROM Noticias_ClientesNoticias WHERE idNoticia = " & id)))
        Dim xml = Fichero("Noticias", "NOT_09999_" & Format(Now, "dd_MM_yyyy") & "_" & Format(id, "00000") & ".Xml")
        Assert.Contains("<headline><![CDATA[Alta 005]]></headline>", IO.File.ReadAllText(xml))
        Assert.NotNull(Fichero("OnLine", "NOT_09999_" & Format(Now, "dd_MM") & "_05001_*.Xml"))
        Borrar("Alta 005")
    End Sub

    <Fact>
    Public Sub Baja_de_la_noticia_abierta_desde_la_consulta_la_marca_eliminada()
        Responder(Of frmConsulta)(Sub() Menu().btnNoticias.PerformClick(),
            Sub(f)
                Elegir(f.cbDeportes, "Deporte 005")
                Elegir(f.cbFec, "15-01-2024")
                f.btnBuscar.PerformClick()
                Responder(Of frmNoticias)(Sub() Clic(f.dgvNOT, 0, COL_FLEXNOT_TITU), Sub(n) n.btnEliminar.PerformClick())
            End Sub)
        Assert.Equal(2, CInt(Valor("SELECT idAccion FROM Noticias WHERE idNoticia = 5001")))
        Assert.StartsWith(sFechaHoy & "-", CStr(Valor("SELECT usrBaja FROM Noticias WHERE idNoticia = 5001")))
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM Noticias_ClientesNoticias WHERE idNoticia = 5001")))
    End Sub

    <Fact>
    Public Sub Clientes_da_de_alta_el_cliente_y_su_servicio_de_noticias()
        Sql("DELETE FROM Noticias_Clientes WHERE idClienteMaster = 5003")
        Sql("DELETE FROM Servicios WHERE idCliente = 5003")
        Responder(Of FrmClientes)(Sub() Menu().btnClientes.PerformClick(),
            Sub(f)
                f.BtnBuscar.PerformClick()
                Elegir(f.LstCMaster, "Cliente nuevo 005")
                f.BtnAceptar.PerformClick()
                Elegir(f.LstClientes, "Cliente nuevo 005")
                f.BtnServicio.PerformClick()
                Elegir(f.CbTipo, "producto NOT")
                Elegir(f.LstCMaster, "URL ftp nuevo 005")
                f.BtnAceptar.PerformClick()
                ' The list is rebuilt with no client selected: add-service waits for one, add-client is back.
                f.BtnServicio.PerformClick()
                Assert.True(f.BtnBuscar.Visible AndAlso f.BtnBuscar.Enabled)
            End Sub)
        Assert.Equal(1, CInt(Valor("SELECT idServicios FROM Noticias_Clientes WHERE idClienteMaster = 5003")))
        Assert.Equal("NOT 97 5003", CStr(Valor("SELECT CONCAT(siglasProducto, ' ', idProducto, ' ', idEquipo) FROM Servicios WHERE idCliente = 5003")))
        Sql("DELETE FROM Servicios WHERE idCliente = 5003")
        Sql("DELETE FROM Noticias_Clientes WHERE idClienteMaster = 5003")
    End Sub

    <Fact>
    Public Sub Cronica_guarda_el_xml_del_partido_y_su_fila_en_noticias()
        Const CRONICA As String = "FROM Noticias WHERE TipoProtagonista = 10 AND idCompe = 5001 AND idAccion = 5001"
        Sql("DELETE " & CRONICA)
        Responder(Of FrmCronica)(Sub() Menu().btnCronica.PerformClick(), Sub(f) Partido_Cronica(f).CmdAceptar.PerformClick())
        Assert.Equal("20240115", CStr(Valor("SELECT FechaCreacion " & CRONICA)))
        ' c:\drasara\Cronicas\Xml\ is /Drasara/Cronicas/Xml in the letter case the shim made it.
        Dim xml = IO.Directory.GetFiles("/Drasara", CStr(Valor("SELECT Subtitulo " & CRONICA)), IO.SearchOption.AllDirectories).Single()
        Assert.Contains("Locales 005", IO.File.ReadAllText(xml))
        Assert.Contains("Locales 005", CStr(Valor("SELECT Noticia " & CRONICA)))
        ' Reopened three times (its _tmp copy written again over a longer one): the saved report fills the editor.
        Dim titulo = ""
        For Each nuevo In {"Crónica reabierta, la primera y más larga", "Crónica reabierta", ""}
            Responder(Of FrmCronica)(Sub() Menu().btnCronica.PerformClick(),
                Sub(f)
                    Assert.Equal(titulo, Partido_Cronica(f).TxtTitulo.Text)
                    f.TxtTitulo.Text = nuevo
                    f.CmdAceptar.PerformClick()
                End Sub)
            titulo = nuevo
        Next
        Sql("DELETE " & CRONICA)
    End Sub

    ' The report's creation time is the picker's hour, minute and second as digits: 09:05:30 is "090530".
    <Fact>
    Public Sub Cronica_guarda_la_hora_de_creacion_como_hhmmss()
        Const CRONICA As String = "FROM Noticias WHERE TipoProtagonista = 10 AND idCompe = 5001 AND idAccion = 5001"
        Sql("DELETE " & CRONICA)
        Responder(Of FrmCronica)(Sub() Menu().btnCronica.PerformClick(),
            Sub(f)
                Elegir(f.cb1, "Lista cronicas 005")
                Elegir(f.CbCompe, "Liga 005")
                f.DateTimePicker1.Value = New Date(2024, 1, 15, 9, 5, 30)
                Elegir(f.cbPar, "Locales 005 - Visitantes 005")
                f.CmdAceptar.PerformClick()
            End Sub)
        Assert.Equal("090530", CStr(Valor("SELECT HoraCreacion " & CRONICA)))
        Sql("DELETE " & CRONICA)
    End Sub

    ''' <summary>In FrmCronica: the list, competition and day of db/005's matches, and the match partido (its report read in).</summary>
    Private Function Partido_Cronica(f As FrmCronica, Optional partido As String = "Locales 005 - Visitantes 005") As FrmCronica
        Elegir(f.cb1, "Lista cronicas 005")
        Elegir(f.CbCompe, "Liga 005")
        f.DateTimePicker1.Value = New Date(2024, 1, 15)
        Elegir(f.cbPar, partido)
        Return f
    End Function

    ''' <summary>The report's line-up editor: the line-up text read into the grids, checked, and its new players kept in the team's squad file.</summary>
    <Fact>
    Public Sub Alineacion_de_la_cronica_da_de_alta_los_jugadores_nuevos_en_la_plantilla()
        For Each x In IO.Directory.GetFiles("/Drasara", "plantilla_0501?.Xml", IO.SearchOption.AllDirectories)
            IO.File.Delete(x)
        Next
        Responder(Of FrmCronica)(Sub() Menu().btnCronica.PerformClick(),
            Sub(f)
                Partido_Cronica(f)
                f.TxtEqL.Text = "1.Portero Uno, 5.Defensa Dos (Suplente Tres, min. 60)"
                f.TxtEqV.Text = "Visitante Uno"
                Responder(Of FrmAlineacionCronica)(Sub() f.CmdAdd.PerformClick(),
                    Sub(a)
                        a.Button1.PerformClick()
                        Assert.Equal("Suplente Tres|60", a.dgvEql.Item(0, 2).Value & "|" & a.dgvEql.Item(2, 2).Value)
                        a.Button2.PerformClick()
                        a.BtnSalvar.PerformClick()
                    End Sub)
            End Sub)
        Assert.Equal("Defensa Dos", strAlineacionL(1).nbJugador)
        Dim jug = Xml.Linq.XElement.Load(IO.Directory.GetFiles("/Drasara", "plantilla_05011.Xml", IO.SearchOption.AllDirectories).Single()).Elements("Jugador").Last()
        Assert.Equal("3|Suplente Tres", jug.Attribute("idJugador").Value & "|" & jug.Element("nbJugador").Value)
    End Sub

    ''' <summary>
    ''' The line-up editor: a minute right after "m." keeps all its digits; a squad player found by his short name is not
    ''' added again at saving; a name changed after the check goes to the squad as typed.
    ''' </summary>
    <Fact>
    Public Sub Alineacion_guarda_el_minuto_y_los_nombres_cambiados_tras_la_comprobacion()
        For Each x In IO.Directory.GetFiles("/Drasara", "plantilla_0501?.Xml", IO.SearchOption.AllDirectories)
            IO.File.Delete(x)
        Next
        Responder(Of FrmCronica)(Sub() Menu().btnCronica.PerformClick(),
            Sub(f)
                Partido_Cronica(f)
                DarDeAltaXMlPlantillaEquipo(5011, "Pepe", "Pepe Gomez")
                f.TxtEqL.Text = "Pepe (Suplente Tres,m.75)"
                f.TxtEqV.Text = "Visitante Uno"
                Responder(Of FrmAlineacionCronica)(Sub() f.CmdAdd.PerformClick(),
                    Sub(a)
                        a.Button1.PerformClick()
                        a.Button2.PerformClick()
                        a.dgvEql.Item(0, 1).Value = "Suplente Cuatro"
                        a.BtnSalvar.PerformClick()
                    End Sub)
            End Sub)
        Assert.Equal("Pepe Gomez|75|Suplente Cuatro|75", String.Join("|", strAlineacionL(0).nbJugador, strAlineacionL(0).MinES, strAlineacionL(1).nbJugador, strAlineacionL(1).MinES))
        Dim plantilla = Xml.Linq.XElement.Load(IO.Directory.GetFiles("/Drasara", "plantilla_05011.Xml", IO.SearchOption.AllDirectories).Single())
        Assert.Equal({"1|Pepe Gomez|Pepe", "2|Suplente Cuatro|Suplente Cuatro"},
                     plantilla.Elements("Jugador").Select(Function(j) j.Attribute("idJugador").Value & "|" & j.Element("nbJugador").Value & "|" & j.Element("ncJugador").Value))
    End Sub

    ''' <summary>A news item on a team whose name holds an ampersand: its XML file is well-formed and gives the name back.</summary>
    <Fact>
    Public Sub Alta_de_un_equipo_con_ampersand_escribe_un_xml_valido()
        Borrar("Alta 005 equipo")
        Sql("INSERT IGNORE INTO `05001`.Equipos (Codigo, Nombre) VALUES (5003, 'Atletico & Cia 005')")
        Responder(Of frmNoticias)(Sub() Menu().btnAlta.PerformClick(),
            Sub(f)
                Dim tr = Abierta(Of FrmTransmisor)()
                Elegir(tr.cbTra, "c:")
                tr.btnAceptar.PerformClick()
                Elegir(f.cbSecciones, "Deportes")
                Elegir(f.cbDeportes, "Deporte 005")
                Elegir(f.cbCompe, "Liga 005")
                Elegir(f.cbIdm, "Español")
                Elegir(f.cbTipoProta, "Equipos")
                For i = 0 To f.lstProta.Items.Count - 1
                    If f.lstProta.Items(i).ToString() = "Atletico & Cia 005" Then f.lstProta.SetItemChecked(i, True)
                Next
                f.txtTitulo.Text = "Alta 005 equipo"
                For i = 0 To f.ChkLstClientes.Items.Count - 1
                    If f.ChkLstClientes.Items(i).ToString().StartsWith("Cliente NO") Then f.ChkLstClientes.SetItemChecked(i, True)
                Next
                f.btnAceptar.PerformClick()
            End Sub)
        Sql("DELETE FROM `05001`.Equipos WHERE Codigo = 5003")
        Dim id = CInt(Valor("SELECT idNoticia FROM Noticias WHERE Titulo = 'Alta 005 equipo'"))
        Dim fich = Fichero("Noticias", "NOT_09999_" & Format(Now, "dd_MM_yyyy") & "_" & Format(id, "00000") & ".Xml")
        Borrar("Alta 005 equipo")
        Assert.Equal("Atletico & Cia 005", Xml.Linq.XElement.Load(fich).Descendants("Protagonista").Single().Attribute("DES").Value)
    End Sub

    ''' <summary>Saving an edited news item whose row is gone meanwhile: the message, and nothing written.</summary>
    <Fact>
    Public Sub Modificar_una_noticia_que_ya_no_esta_lo_avisa()
        ' Either window's answerer may take the message box.
        Dim textos = ""
        textos &= Responder(Of frmConsulta)(Sub() Menu().btnNoticias.PerformClick(),
            Sub(f)
                Elegir(f.cbDeportes, "Deporte 005")
                Elegir(f.cbFec, "15-01-2024")
                f.btnBuscar.PerformClick()
                textos &= Responder(Of frmNoticias)(Sub() Clic(f.dgvNOT, 0, COL_FLEXNOT_TITU),
                    Sub(n)
                        Sql("DELETE FROM Noticias WHERE idNoticia = 5001")
                        n.btnAceptar.PerformClick()
                    End Sub)
            End Sub)
        Cargar_Sql("db", "005_SYDERIO.sql")
        Assert.Equal("ERROR. No encuentra la Noticia con id: 5001", textos.Trim())
    End Sub

    ''' <summary>
    ''' The reports of two matches saved through FrmCronica: "Generar Excel Cronica Partido" writes a book for each ticked
    ''' match with its report (a new page every LINEA_SALTO_EXCEL lines); per competition, a match with no report is
    ''' logged and skipped.
    ''' </summary>
    <Fact>
    Public Sub Generar_Excel_de_las_cronicas_de_los_partidos_marcados_y_de_la_competicion()
        Const CRONICAS As String = "FROM Noticias WHERE TipoProtagonista = 10 AND idCompe = 5001 AND idAccion IN (5001, 5002)"
        Const LIBRO_A As String = "CRP_05001_00_01_05011_05012.xls", LIBRO_B As String = "CRP_05001_00_01_05013_05014.xls"
        Sql("DELETE " & CRONICAS)
        For Each x In IO.Directory.GetFiles("/Drasara", "CRP_05001_*.xls", IO.SearchOption.AllDirectories) : IO.File.Delete(x) : Next
        Responder(Of FrmCronica)(Sub() Menu().btnCronica.PerformClick(),
            Sub(f)
                For Each p In {"Locales 005 - Visitantes 005", "Atletico 005 - Deportivo 005"}
                    Partido_Cronica(f, p)
                    f.TxtTitulo.Text = "Crónica de " & p
                    f.TxtEqL.Text = "Portero" : f.TxtEqV.Text = "Portero"
                    f.TxtCronica.Text = String.Join(vbCrLf, Enumerable.Range(1, If(p.StartsWith("Locales"), 60, 1)).Select(Function(n) "Párrafo " & n & " de " & p))
                    f.CmdAceptar.PerformClick()
                Next
            End Sub)
        Dim log = ""
        Responder(Of FrmPartidoCro)(Sub() Menu().btnPartidoCro.PerformClick(),
            Sub(f)
                Elegir(f.cb1, "Lista cronicas 005")
                Elegir(f.CbCompe, "Liga 005")
                f.DateTimePicker1.Value = New Date(2024, 1, 15)
                f.BtnSel.PerformClick()
                f.btnGenerar.PerformClick()
                log = String.Join("|", f.lstLog.Items.Cast(Of Object))
            End Sub)
        Assert.Contains("|c:\Drasara\Cronicas\" & LIBRO_A & "|", log)
        Assert.Contains("|c:\Drasara\Cronicas\" & LIBRO_B & "|", log)
        Dim a = Filas(LIBRO_A), b = Filas(LIBRO_B)
        Assert.Equal("Crónica de Locales 005 - Visitantes 005", a(LINEA_INICIO_EXCEL))
        Assert.Contains("Párrafo 60 de Locales 005 - Visitantes 005", a.Values)
        Assert.Equal(a(1), a(LINEA_SALTO_EXCEL + 1))
        Assert.Equal("Crónica de Atletico 005 - Deportivo 005", b(LINEA_INICIO_EXCEL))
        Assert.Contains("Párrafo 1 de Atletico 005 - Deportivo 005", b.Values)
        Assert.DoesNotContain(b.Values, Function(v) v.Contains("Locales 005 - Visitantes 005"))

        Sql("DELETE " & CRONICAS & " AND idAccion = 5002")
        For Each x In IO.Directory.GetFiles("/Drasara", "CRP_05001_*.xls", IO.SearchOption.AllDirectories) : IO.File.Delete(x) : Next
        Responder(Of FrmCroCompe)(Sub() Menu().btnCroCompe.PerformClick(),
            Sub(f)
                Elegir(f.cb1, "Lista cronicas 005")
                f.BtnSel.PerformClick()
                f.btnGenerar.PerformClick()
                log = String.Join("|", f.lstLog.Items.Cast(Of Object))
            End Sub)
        Assert.Equal("INICIO DEL PROCESO|INICIO de : 05001 - Liga 005|Sin crónica grabada : Atletico 005 - Deportivo 005|" &
                     "c:\Drasara\Cronicas\" & LIBRO_A & "|FIN de : 05001 - Liga 005|FIN DEL PROCESO", log)
        Assert.Contains("Párrafo 60 de Locales 005 - Visitantes 005", Filas(LIBRO_A).Values)
        Assert.Empty(IO.Directory.GetFiles("/Drasara", LIBRO_B, IO.SearchOption.AllDirectories))
        Sql("DELETE " & CRONICAS)
    End Sub

    ''' <summary>The texts of the first sheet of a book under /Drasara (the stand-in's XML spreadsheet), by row.</summary>
    Private Function Filas(libro As String) As Dictionary(Of Integer, String)
        Dim ss As Xml.Linq.XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        Return Xml.Linq.XElement.Load(IO.Directory.GetFiles("/Drasara", libro, IO.SearchOption.AllDirectories).Single()).Descendants(ss + "Row").
            ToDictionary(Function(r) CInt(r.Attribute(ss + "Index").Value), Function(r) r.Value)
    End Function

    ''' <summary>The news the tests add (by its title) with its protagonists and clients.</summary>
    Private Sub Borrar(titulo As String)
        For Each t In {"Noticias_ClientesNoticias", "Noticias_Protagonistas"}
            Sql("DELETE FROM " & t & " WHERE idNoticia IN (SELECT idNoticia FROM Noticias WHERE Titulo = '" & titulo & "')")
        Next
        Sql("DELETE FROM Noticias WHERE Titulo = '" & titulo & "'")
    End Sub

End Class
