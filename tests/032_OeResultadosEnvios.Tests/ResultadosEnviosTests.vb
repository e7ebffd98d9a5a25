Imports Oe_Resultados_Envios

''' <summary>Un test por cada trabajo del programa (shared/jobs/026 y 032), por sus menús, sobre las filas de db/032.</summary>
Public Class ResultadosEnviosTests

    <Fact>
    Public Sub Arranque_abre_MySQL_con_la_cadena_del_fichero_de_configuracion()
        Dim frm = Principal()
        Assert.Equal(ConnectionState.Open, odbcMysql.State)
        Assert.Equal("drasara", frm.StatusStripCAL.Items(1).Text)
        Assert.Equal(2, iModoTrabajo)
    End Sub

    <Fact>
    Public Sub Resumen_de_envios_cuenta_por_servicio_y_pinta_en_rojo_el_error_posterior_al_ultimo_OK()
        Responder(Sub() Principal().ResumenDeEnviosToolStripMenuItem.PerformClick())
        Dim res = Ventana(Of FrmRes)()
        Dim liga = Fila(res.DG1, 2, "Liga032.Xml"), copa = Fila(res.DG1, 2, "Copa032.Xml")
        Assert.Equal({"PC-ENVIOS-032", "Diario Envios 032", "1", "1"},
                     {res.DG1(0, liga).Value, res.DG1(1, liga).Value, CStr(res.DG1(5, liga).Value), CStr(res.DG1(6, liga).Value)})
        Assert.Equal(Color.Red, res.DG1(0, liga).Style.BackColor)
        Assert.NotEqual(Color.Red, res.DG1(0, copa).Style.BackColor)
    End Sub

    <Fact>
    Public Sub Resumen_de_un_servicio_con_solo_errores_da_la_hora_de_inicio_del_primer_error()
        Sql("INSERT IGNORE INTO Envios_Envios (idEnvio, idCliente, idServicio, Servicio, HoraEnvio, Resultado, TipoEnvio, Respuesta, Maquina, idFicheroEnviado, idCompe, siglasProducto)" &
            " VALUES (91001, 32001, 91001, 'Errores032.Xml', '2026-03-02T09:00:05', 1, 1, '550', 'PC-ENVIOS-032', '91001', 32001, 'R32')")
        Try
            Responder(Sub() Principal().ResumenDeEnviosToolStripMenuItem.PerformClick())
            Dim res = Ventana(Of FrmRes)()
            Assert.Equal("2026-03-02T09:00:05", res.DG1(3, Fila(res.DG1, 2, "Errores032.Xml")).Value)
        Finally
            Sql("DELETE FROM Envios_Envios WHERE idEnvio = 91001")
        End Try
    End Sub

    <Fact>
    Public Sub Detalle_extrae_el_fichero_enviado_y_salva_todos_sin_salir_de_la_carpeta()
        Sql("INSERT IGNORE INTO Envios_Envios (idEnvio, idCliente, idServicio, Servicio, HoraEnvio, Resultado, TipoEnvio, Respuesta, Maquina, idFicheroEnviado, idCompe, siglasProducto)" &
            " VALUES (32009, 32001, 32009, '..\\Fuera032.Xml', '2026-03-02T12:00:00', 0, 1, '', 'PC-ENVIOS-032', '32009', 32001, 'R32')")
        Sql("INSERT IGNORE INTO Envios_Ficheros VALUES ('32009', '<fuera/>')")
        Try
            Responder(Sub() Principal().DetalleDeResultadosToolStripMenuItem.PerformClick())
            Dim res = Ventana(Of FrmRes)()
            IO.File.Delete("c:\drasara\Tmp\Liga032.Xml")
            Responder(Sub() Pulsar(res.DG1, "OnCellDoubleClick", Fila(res.DG1, 10, "32001"), 2))
            Assert.Equal("<Liga id=""32001""><Partido>Local 1 - 0 Visitante</Partido></Liga>", IO.File.ReadAllText("c:\drasara\Tmp\Liga032.Xml"))

            Dim dia = "c:\drasara\doc\" & Now.ToString("yyyyMMdd") & "\"
            Dim msg = Responder(Sub() res.Btn2.PerformClick())
            Assert.Contains("Archivos salvados en: c:\drasara\doc\", msg)
            Assert.Contains("Local 2 - 0", IO.File.ReadAllText(dia & "Liga032_32002.Xml"))
            Assert.True(IO.File.Exists(dia & "Copa032_32003.Xml"))
            Assert.False(IO.File.Exists("c:\drasara\doc\Fuera032_32009.Xml"))
        Finally
            Sql("DELETE FROM Envios_Envios WHERE idEnvio = 32009")
        End Try
    End Sub

    <Fact>
    Public Sub Salvar_todos_sigue_aunque_un_envio_no_tenga_su_fichero_guardado()
        Sql("INSERT IGNORE INTO Envios_Envios (idEnvio, idCliente, idServicio, Servicio, HoraEnvio, Resultado, TipoEnvio, Respuesta, Maquina, idFicheroEnviado, idCompe, siglasProducto)" &
            " VALUES (91002, 32001, 91002, 'SinFichero032.Xml', '2026-03-02T09:30:00', 0, 1, '', 'PC-ENVIOS-032', '91002', 32001, 'R32')")
        Try
            Responder(Sub() Principal().DetalleDeResultadosToolStripMenuItem.PerformClick())
            Assert.Contains("Archivos salvados en: c:\drasara\doc\", Responder(Sub() Ventana(Of FrmRes)().Btn2.PerformClick()))
        Finally
            Sql("DELETE FROM Envios_Envios WHERE idEnvio = 91002")
        End Try
    End Sub

    <Fact>
    Public Sub Borrada_la_ultima_fila_marcada_el_clic_marca_la_fila_pulsada()
        Responder(Sub() Principal().DetalleDeResultadosToolStripMenuItem.PerformClick())
        Dim res = Ventana(Of FrmRes)()
        Dim clic = Sub(f As Integer)
                       res.DG1.CurrentCell = res.DG1(0, f)
                       GetType(DataGridView).GetMethod("OnCellMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                           Invoke(res.DG1, {New DataGridViewCellMouseEventArgs(0, f, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
                   End Sub
        clic(res.DG1.RowCount - 1)
        res.DG1.Rows.RemoveAt(res.DG1.RowCount - 1)
        Assert.Equal("", Responder(Sub() clic(0)))
        Assert.Equal(Color.Yellow, res.DG1(0, 0).Style.BackColor)
    End Sub

    <Fact>
    Public Sub Listado_del_resumen_va_a_un_fichero_separado_por_tabuladores()
        Responder(Sub() Principal().ResumenDeEnviosToolStripMenuItem.PerformClick())
        Dim msg = Responder(Sub() Ventana(Of FrmRes)().BtnLst.PerformClick())
        Dim nombre = msg.Substring(msg.IndexOf("ResumenResultadoEmvios_")).Split(".xls")(0) & ".xls"
        Dim lineas = IO.File.ReadAllLines("c:\drasara\doc\" & nombre)
        Assert.Contains(vbTab & "Cliente" & vbTab & "Servicio" & vbTab & "H.Inicio" & vbTab, lineas(0))
        Assert.Contains(lineas, Function(l) l.StartsWith("PC-ENVIOS-032" & vbTab & "Diario Envios 032" & vbTab & "Liga032.Xml" & vbTab))
    End Sub

    <Fact>
    Public Sub Transmisores_activos_solo_los_de_los_ultimos_15_minutos_y_todos_con_el_boton()
        Sql("INSERT INTO Seguridad (FinCopia, InicioCopia) VALUES ('TRS-PC032-VIVO', '" & AhoraUtc() & "')")
        Try
            Principal().TransmisoresActivosToolStripMenuItem.PerformClick()
            Dim app = Ventana(Of FrmApp)()
            Assert.NotEqual(-1, Fila(app.DG1, 0, "PC032-VIVO"))
            Assert.Equal(-1, Fila(app.DG1, 0, "PC-ENVIOS-032"))
            app.Btn1.PerformClick()
            Assert.NotEqual(-1, Fila(app.DG1, 0, "PC-ENVIOS-032"))
        Finally
            Sql("DELETE FROM Seguridad WHERE FinCopia = 'TRS-PC032-VIVO'")
        End Try
    End Sub

    <Fact>
    Public Sub Transmisor_callado_desde_la_hora_en_punto_de_hace_15_minutos_no_sale_activo()
        Sql("INSERT INTO Seguridad (FinCopia, InicioCopia) VALUES ('TRS-PC032-VIEJO', '" & DateTime.UtcNow.AddMinutes(-15).ToString("yyyy-MM-ddTHH:00:00") & "')")
        Try
            Principal().TransmisoresActivosToolStripMenuItem.PerformClick()
            Assert.Equal(-1, Fila(Ventana(Of FrmApp)().DG1, 0, "PC032-VIEJO"))
        Finally
            Sql("DELETE FROM Seguridad WHERE FinCopia = 'TRS-PC032-VIEJO'")
        End Try
    End Sub

    <Fact>
    Public Sub Doble_clic_en_un_transmisor_deja_la_orden_de_pararlo()
        Sql("INSERT INTO Seguridad (FinCopia, InicioCopia) VALUES ('TRS-PC032-PARA', '" & AhoraUtc() & "')")
        Try
            Principal().TransmisoresActivosToolStripMenuItem.PerformClick()
            Dim app = Ventana(Of FrmApp)()
            Dim msg = Responder(Sub() Pulsar(app.DG1, "OnCellDoubleClick", Fila(app.DG1, 0, "PC032-PARA")))
            Assert.Contains("PC032-PARA", msg)
            Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM Seguridad WHERE FinCopia = 'PARAR-TRS-PC032-PARA'")))
        Finally
            Sql("DELETE FROM Seguridad WHERE FinCopia LIKE '%TRS-PC032-PARA'")
        End Try
    End Sub

    <Fact>
    Public Sub Resultados_por_actualizador_entre_dos_fechas()
        Principal().MLPToolStripMenuItem.PerformClick()
        Dim app = Ventana(Of FrmApp)()
        app.TxtDesde.Text = "20320302" : app.TxtHasta.Text = "20320302"
        Responder(Sub() app.Btn1.PerformClick())
        Dim total = Function(nombre As String) app.DG1(1, Fila(app.DG1, 0, nombre)).Value
        Assert.Equal({"3", "1", "1"}, {total("Total Resultados"), total("Actualizados Automaticamente SDAPI"), total("Actualizados Automaticamente Gsm")})
    End Sub

    <Fact>
    Public Sub Ordenes_a_una_maquina_remota_quedan_en_ServidorMySql_y_en_Seguridad()
        Sql("INSERT INTO Seguridad (FinCopia, InicioCopia) VALUES ('PRS-PC032-ARR', '" & AhoraUtc() & "')")
        Try
            Principal().ArrancarUnTransmisorToolStripMenuItem.PerformClick()
            Dim arr = Ventana(Of Frm_Arr)()
            arr.cbMaquinas.SelectedIndex = arr.cbMaquinas.Items.Cast(Of ELista)().ToList().FindIndex(Function(x) x.indicealfa = "PC032-ARR")
            Assert.Contains("15 minutos", Responder(Sub() arr.BtnAceptar.PerformClick()))
            Assert.Equal("SelvaNix_32.exe", Valor("SELECT `option` FROM ServidorMySql WHERE `host` = 'PC032-ARR' AND `password` = 'PROCESS_STARTER_ORDER_START' AND `user` = 'ARRANCAR_PROGRAMA'"))

            Principal().TraerLogsDeUnaMaquinaToolStripMenuItem.PerformClick()
            arr = Ventana(Of Frm_Arr)()
            arr.cbMaquinas.SelectedIndex = 0
            Responder(Sub() arr.BtnAceptar.PerformClick())
            Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM Seguridad WHERE FinCopia = 'LOG##PC032-ARR'")))
        Finally
            Sql("DELETE FROM Seguridad WHERE FinCopia LIKE '%PC032-ARR'")
            Sql("DELETE FROM ServidorMySql WHERE `host` = 'PC032-ARR'")
        End Try
    End Sub

    <Fact>
    Public Sub Gestion_de_procesos_anade_y_borra_parametros_del_transmisor()
        Principal().GestiónDeProcesosRemotosToolStripMenuItem.PerformClick()
        Dim ges = Ventana(Of Frm_GestionProcesos)()
        Try
            ges.Cb10.SelectedIndex = 2         ' Transmisor (SELVANIX_64)
            ges.cb11.SelectedIndex = 0         ' GENERICO O MAQUINA
            ges.Cb13.SelectedIndex = 1         ' NIVEL_TRACE
            ges.txtMaq.Text = "PC032-GES"
            Assert.Contains("HAY QUE DAR UN VALOR AL PARAMETRO.", Responder(Sub() ges.BtnAceptar.PerformClick()))
            ges.TxtValor.Text = "2"
            ges.BtnAceptar.PerformClick()
            Dim id = Valor("SELECT idServidor FROM ServidorMySql WHERE `host` = 'PC032-GES' AND `password` = 'SELVANIX_64' AND `user` = 'NIVEL_TRACE' AND `option` = '2'")
            Dim f = Fila(ges.DGV1, 0, CStr(id))
            Assert.NotEqual(-1, f)
            Responder(Sub() Pulsar(ges.DGV1, "OnCellClick", f))
            Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM ServidorMySql WHERE `host` = 'PC032-GES'")))
        Finally
            ges.Close()
            Sql("DELETE FROM ServidorMySql WHERE `host` = 'PC032-GES'")
        End Try
    End Sub

    <Fact>
    Public Sub Gestion_de_procesos_borra_un_parametro_del_proceso_elegido_solo_arriba()
        Sql("INSERT IGNORE INTO ServidorMySql (idServidor, `host`, `password`, `user`, `option`) VALUES (91003, 'PC032-GES2', 'SELVANIX_64', 'NIVEL_TRACE', '1')")
        Principal().GestiónDeProcesosRemotosToolStripMenuItem.PerformClick()
        Dim ges = Ventana(Of Frm_GestionProcesos)()
        Try
            ges.Cb1.SelectedIndex = 2          ' Transmisor (SELVANIX_64)
            Responder(Sub() Pulsar(ges.DGV1, "OnCellClick", Fila(ges.DGV1, 0, "91003")))
            Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM ServidorMySql WHERE idServidor = 91003")))
            Assert.Equal(-1, Fila(ges.DGV1, 0, "91003"))
        Finally
            ges.Close()
            Sql("DELETE FROM ServidorMySql WHERE idServidor = 91003")
        End Try
    End Sub

    <Fact>
    Public Sub Arrancar_el_transmisor_en_mi_maquina_lo_descarga_del_servidor_de_la_configuracion()
        Principal()
        Dim web = IO.Path.Combine(IO.Path.GetTempPath(), "web032")
        IO.Directory.CreateDirectory(web & "/garbeto/pgm")
        IO.File.Copy(IO.Path.Combine(Raiz, "out", "Pgm", "SelvaNix_64.exe"), web & "/garbeto/pgm/SelvaNix_64.exe", True)
        IO.File.WriteAllText(web & "/garbeto/pgm/Renci.SshNet.dll", "dll 032")
        If IO.File.Exists("c:\fenrotia\pgm\Renci.SshNet.dll") Then IO.File.Delete("c:\fenrotia\pgm\Renci.SshNet.dll")
        ' El servidor de descargas es el de la configuración (URLConfiguraciones/url); el test lo sirve en un puerto suyo
        Assert.Equal("http://localhost:8089/garbeto/pgm", strParam.url_descarga & "/" & strParam.dir_pgm_origen)
        strParam.url_descarga = "http://localhost:8832"
        Using http = Servidor(web)
            Try
                bX64 = True
                Assert.DoesNotContain("Error Arrancado", Responder(Sub() Principal().ArrancaUnTransmisorToolStripMenuItem.PerformClick()))
                Assert.Equal("dll 032", IO.File.ReadAllText("c:\fenrotia\pgm\Renci.SshNet.dll"))
                Assert.Equal(IO.File.ReadAllBytes(web & "/garbeto/pgm/SelvaNix_64.exe"), IO.File.ReadAllBytes("c:\fenrotia\pgm\SelvaNix_64.exe"))
                Assert.Equal("c:\fenrotia\pgm\SelvaNix_64.exe", misProcesos(2).StartInfo.FileName)
                ' El transmisor arrancado allí (con lo que setup deja en c:\fenrotia\pgm) sigue vivo y muestra su ventana
                Dim x = XOpenDisplay(IntPtr.Zero), visto = False, fin = Now.AddSeconds(30)
                Do Until visto OrElse misProcesos(2).HasExited OrElse Now > fin
                    Threading.Thread.Sleep(300)
                    visto = Ventana_X(x, XDefaultRootWindow(x), "Transmisor(x64)")
                Loop
                Assert.True(visto)
                Assert.False(misProcesos(2).HasExited)
            Finally
                http.Kill()
                Try
                    If Not misProcesos(2).HasExited Then misProcesos(2).Kill()
                Catch
                End Try
            End Try
        End Using
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (nombre As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (d As IntPtr) As IntPtr
    Private Declare Function XFetchName Lib "libX11.so.6" (d As IntPtr, w As IntPtr, ByRef nombre As IntPtr) As Integer
    Private Declare Function XQueryTree Lib "libX11.so.6" (d As IntPtr, w As IntPtr, ByRef raiz As IntPtr, ByRef padre As IntPtr, ByRef hijos As IntPtr, ByRef n As Integer) As Integer

    ''' <summary>Si la pantalla X d muestra, en w o bajo ella, una ventana titulada titulo (de cualquier proceso).</summary>
    Private Function Ventana_X(d As IntPtr, w As IntPtr, titulo As String) As Boolean
        Dim nombre, raiz, padre, hijos As IntPtr, n As Integer
        If XFetchName(d, w, nombre) <> 0 AndAlso Runtime.InteropServices.Marshal.PtrToStringAnsi(nombre) = titulo Then Return True
        XQueryTree(d, w, raiz, padre, hijos, n)
        Return Enumerable.Range(0, n).Any(Function(i) Ventana_X(d, Runtime.InteropServices.Marshal.ReadIntPtr(hijos, i * IntPtr.Size), titulo))
    End Function

    ''' <summary>python3 -m http.server en el puerto 8832, cuando quede libre.</summary>
    Private Function Servidor(web As String) As Process
        For i = 1 To 20
            Dim p = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m http.server 8832 --bind 127.0.0.1 --directory " & web) With {.UseShellExecute = False})
            If Not p.WaitForExit(1500) Then Return p
            Threading.Thread.Sleep(1000)
        Next
        Throw New InvalidOperationException("puerto 8832 ocupado")
    End Function

    <Fact>
    Public Sub Descargar_correos_los_escribe_en_el_log_y_los_borra()
        Principal()
        Sql("INSERT IGNORE INTO Noticias (idNoticia, idSeccion, Noticia) VALUES (32001, 50000, 'pop3####resultados@localhost####Resultado: Local 1 - 0 Visitante')")
        Dim msg = Responder(Sub() Principal().DescargarCorreosToolStripMenuItem.PerformClick())
        Dim nombre = msg.Substring(msg.IndexOf("Importar_Resultados_CorreosDescargados_")).Split(".txt")(0) & ".txt"
        Assert.Contains("Resultado: Local 1 - 0 Visitante", IO.File.ReadAllText("c:\drasara\log\" & nombre))
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 50000")))
    End Sub
End Class
