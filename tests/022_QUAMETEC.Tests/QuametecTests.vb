Imports QUAMETEC

<Collection("QUAMETEC")>
Public Class QuametecTests

    <Fact>
    Public Sub Tareas_lista_los_resultados_pendientes()
        Recargar()
        Dim f = Menu()
        Dim n As Integer = -1
        Dim msgs = Dialogo(Of frmResultados_TAREAS)(Sub() f.Button9.PerformClick(),
            Sub(t)
                Elegir(t.cbTipoRes.ComboBox, 6)
                t.btnBuscar.PerformClick()
                n = Fila(t.dgvPar, "idCompe", 22001)
                Assert.Contains("EVENTOS PENDIENTES", t.StatusStripCAL.Items(4).Text)
            End Sub)
        Assert.True(n >= 0, msgs)
    End Sub

    <Fact>
    Public Sub Resultados_graba_el_partido_elegido_y_saca_su_xml()
        Recargar()
        Dim f = Menu()
        Dim msgs = Dialogo(Of frmResultados_RES)(Sub() f.Button8.PerformClick(),
            Sub(r)
                r.btnFutbol.PerformClick()
                Clic(r.dgvCom, Fila(r.dgvCom, "idCompe", 22001))
                Elegir(r.cbJornadas, 1)
                Clic(r.dgvPar, Fila(r.dgvPar, "idCal", 1))
                Assert.Equal("Real Norte 22", r.txt_nbLoc.Text)
                r.txt_ResLoc.Text = "2" : r.txt_ResVis.Text = "1" : r.txt_PenLoc.Text = "0" : r.txt_PenVis.Text = "0"
                Elegir(r.cbEstado, 7)
                r.btnAceptar.PerformClick()
                ' Job 4: the XML of what was saved, at this machine's transmitter (its Online folder).
                ' The program makes the folder on the server drive of its command line (SERVIDOR).
                If IO.Directory.Exists("/Drasara/Flash/22001") Then IO.Directory.Delete("/Drasara/Flash/22001", True)
                r.btnTransmisor.PerformClick()
                Clic(r.dgvTrans, Fila(r.dgvTrans, "Maquina", Environment.MachineName.ToUpper()))
                r.btnXml.PerformClick()
            End Sub)
        Assert.True(IO.File.Exists("/Drasara/Flash/22001/CNC_22001.Xml"), msgs)
        Assert.Contains("FICHEROS GENERADOS", msgs)
        Assert.True("2-1-7" = Valor("SELECT CONCAT(ResLoc, '-', ResVis, '-', idEstado) FROM Calendario WHERE idCompe = 22001 AND idCal = 1"), msgs)
    End Sub

    <Fact>
    Public Sub Clasificacion_de_la_etapa_se_graba_con_la_general()
        Recargar()
        Dim f = Menu()
        Dim msgs = Dialogo(Of frmResultados_RES)(Sub() f.Button8.PerformClick(),
            Sub(r)
                Clic(r.dgvDep, Fila(r.dgvDep, "idConcepto", 9))
                Clic(r.dgvCom, Fila(r.dgvCom, "idCompe", 22009))
                Elegir(r.cbJornadas, 1)
                Assert.True(r.dgvPru.Visible)
                r.btnTransmisor.PerformClick()
                Clic(r.dgvTrans, Fila(r.dgvTrans, "Maquina", Environment.MachineName.ToUpper()))
                Dialogo(Of frmResultados_CLF)(Sub() Clic(r.dgvPru, 0, r.dgvPru.Columns("BotonRes").Index),
                    Sub(c)
                        ' Two riders in one go: each one accepted leaves the list, the next is picked from what stays.
                        For Each n In {"PEDALES", "RUEDAS"}
                            Clic(c.dgvJUG, Fila(c.dgvJUG, "ncJugador", n))
                            c.txt_Tiempo_Hor.Text = "4" : c.txt_Tiempo_Min.Text = "0" : c.txt_Tiempo_Seg.Text = "10"
                            c.btnAceptar.PerformClick()
                            Assert.Equal(-1, Fila(c.dgvJUG, "ncJugador", n))
                        Next
                        c.btnGrabar.PerformClick()
                    End Sub)
                ' Reopened, the stage lists only the riders not in it yet, each row on its own data.
                Dialogo(Of frmResultados_CLF)(Sub() Clic(r.dgvPru, 0, r.dgvPru.Columns("BotonRes").Index),
                    Sub(c)
                        Assert.Equal(-1, Fila(c.dgvJUG, "ncJugador", "PEDALES"))
                        Assert.Equal(-1, Fila(c.dgvJUG, "ncJugador", "RUEDAS"))
                        Assert.Equal(CType(c.dgvJUG.DataSource, DataView).Count, c.dgvJUG.Rows.Cast(Of DataGridViewRow).Count(Function(x) Not x.IsNewRow))
                        c.Close()
                    End Sub)
            End Sub)
        ' The stage (idClf 1) and, asked for, the riders' general after it (idClf 99, event 101): both finished.
        Assert.True("1:1:22109:4:0:10|99:101:22109:4:0:10" = Valor("SELECT GROUP_CONCAT(CONCAT_WS(':', idClf, idPruebaUnico, idEquipo, Tiempo_hor, Tiempo_min, Tiempo_seg) ORDER BY idClf SEPARATOR '|') FROM ClasificacionPruebas WHERE idCompe = 22009 AND idJugador = 22201"), msgs)
        Assert.Equal("22202,22201", Valor("SELECT GROUP_CONCAT(idJugador ORDER BY Puesto) FROM ClasificacionPruebas WHERE idCompe = 22009 AND idClf = 1"))
        Assert.Equal("7,7", Valor("SELECT GROUP_CONCAT(idEstado ORDER BY idPrueba) FROM CalendarioPruebas WHERE idCompe = 22009"))
    End Sub

    <Fact>
    Public Sub Tarea_abierta_graba_el_estado_de_la_opcion_elegida()
        Recargar()
        Dim f = Menu()
        Dim estado As Object = Nothing
        Dim msgs = Dialogo(Of frmResultados_TAREAS)(Sub() f.Button9.PerformClick(),
            Sub(t)
                Elegir(t.cbTipoRes.ComboBox, 6)
                Clic(t.dgvTrans, Fila(t.dgvTrans, "Maquina", Environment.MachineName.ToUpper()))
                t.btnBuscar.PerformClick()
                Dialogo(Of frmResultados_RES)(Sub() Clic(t.dgvPar, Fila(t.dgvPar, "idCompe", 22001), 1),
                    Sub(r)
                        r.opcEstado_APL.Checked = True
                        estado = r.cbEstado.SelectedItem.indice
                        r.txt_ResLoc.Text = "0" : r.txt_ResVis.Text = "0" : r.txt_PenLoc.Text = "0" : r.txt_PenVis.Text = "0"
                        r.btnAceptar.PerformClick()
                    End Sub)
                Array_Xml(1).iCom = 0 ' the list would not close with XML pending
            End Sub)
        Assert.Equal(9, CInt(estado))
        Assert.True(9 = CInt(Valor("SELECT idEstado FROM Calendario WHERE idCompe = 22001 AND idCal = 1")), msgs)
    End Sub

    <Fact>
    Public Sub Web_tenis_carga_el_ranking_del_feed_OMO_y_lo_graba()
        Recargar()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "omo22")
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "omo", "com"))
        ' The feed at the config's Configuracion/OMO URL and COM URI, served on this machine.
        IO.File.WriteAllText(IO.Path.Combine(dir, "omo", "com", "TT_CCC_SSSS.Xml"), "<abelsoninfo_feed><rankings date=""2024-01-08"">" &
            "<ranking rank=""1"" rank_change=""0"" points=""9000""><player id=""22301"" display_name=""C. Raqueta""/></ranking>" &
            "<ranking rank=""2"" rank_change=""1"" points=""8000""><player id=""22302"" display_name=""N. Reves""/></ranking></rankings></abelsoninfo_feed>")
        Dim f = Menu()
        Using srv = Process.Start(New ProcessStartInfo("python3", "-m http.server 8089 --bind 127.0.0.1 --directory " & dir) With {.UseShellExecute = False})
            Threading.Thread.Sleep(1000)
            Dim msgs = Dialogo(Of frmWEB)(Sub() f.Button5.PerformClick(),
                Sub(w)
                    Elegir(w.cbDep.ComboBox, 12)
                    Dim t = frmWEB_TEN
                    Elegir(t.cbCom, 22012)
                    Elegir(t.cbJor, 1)
                    ' What BtnCargarElvitra does for the ATP (7400) on this competition.
                    t.txt_ColNom.Text = "1" : t.txt_ColPto.Text = "0" : t.txt_ColPuntos.Text = "2" : t.txt_ColMov.Text = "3" : t.txt_ColTor.Text = "4" : t.txt_ColPais.Text = "5"
                    Assert.Equal("2024-01-08", Mdl_Tenis_OMO.BajarRankingTemporada(t.dgv, 1, 2024))
                    t.Comprobar_Datos_Entrada()
                    t.btnGrabar.PerformClick()
                End Sub)
            srv.Kill()
            Assert.True("22301,22302" = $"{Valor("SELECT GROUP_CONCAT(idJugador ORDER BY Puesto) FROM ClasificacionTenis WHERE idCompe = 22012 AND Fecha = '20240108'")}", msgs)
            Assert.True(7 = CInt(Valor("SELECT idEstado FROM Calendario WHERE idCompe = 22012 AND Jornada = 1")), msgs)
        End Using
    End Sub

    <Fact>
    Public Sub Web_carreras_pega_la_clasificacion_de_la_etapa_y_la_graba()
        Recargar()
        Dim f = Menu()
        Dim msgs = Dialogo(Of frmWEB)(Sub() f.Button5.PerformClick(),
            Sub(w)
                Dialogo(Of FrmTipoCompe)(Sub() Elegir(w.cbDep.ComboBox, 9), Sub(t) t.btnCarreras.PerformClick())
                Dim c = frmWEB_CIC
                Elegir(c.cbCom, 22009)
                Elegir(c.cbJor, 1)
                Elegir(c.cbPruUnico, 1)
                Clipboard.SetText("1" & vbTab & "2" & vbTab & "Juan Pedales" & vbTab & "4:00:00" & vbCrLf & "2" & vbTab & "1" & vbTab & "Pedro Ruedas" & vbTab & "4:00:10")
                c.btnPegar.PerformClick()
                c.btnComprobar.PerformClick()
                c.btnGrabar.PerformClick()
            End Sub)
        Assert.True("22202,22201" = Valor("SELECT GROUP_CONCAT(idJugador ORDER BY Puesto) FROM ClasificacionPruebas WHERE idCompe = 22009 AND Jornada = 1"), msgs)
    End Sub

    <Fact>
    Public Sub Web_jugador_identifica_al_corredor_y_guarda_su_nombre_web()
        Recargar()
        Dim f = Menu()
        Dim msgs = Dialogo(Of frmWEB)(Sub() f.Button5.PerformClick(),
            Sub(w)
                Dialogo(Of FrmTipoCompe)(Sub() Elegir(w.cbDep.ComboBox, 9), Sub(t) t.btnCarreras.PerformClick())
                Dim c = frmWEB_CIC
                Elegir(c.cbCom, 22009) : Elegir(c.cbJor, 1) : Elegir(c.cbPruUnico, 1)
                Clipboard.SetText("1" & vbTab & "9" & vbTab & "Ruedas Pedrito" & vbTab & "4:00:00")
                c.btnPegar.PerformClick()
                Dialogo(Of frmWEB_JUG)(Sub() Clic(c.dgv, 0, 2),
                    Sub(j)
                        j.dgvJUG.CurrentCell = j.dgvJUG.Item(0, Fila(j.dgvJUG, "idJugador", 22201))
                        Clic(j.dgvJUG, j.dgvJUG.CurrentCell.RowIndex)
                        j.btnAceptar.PerformClick()
                    End Sub)
                Assert.Equal("22201", CStr(c.dgv.Item(10, 0).Value))
            End Sub)
        Assert.True("Ruedas Pedrito" = Valor("SELECT webJugador FROM Jugadores WHERE idJugador = 22201"), msgs)
    End Sub

    <Fact>
    Public Sub Arreglos_pasa_la_general_de_la_jornada_a_puntos_de_la_jornada()
        Recargar()
        Sql("INSERT INTO ClasificacionPruebas (idCompe, idClf, Jornada, idPruebaUnico, idJugador, Puntos) VALUES (22009, 99, 1, 101, 22201, 25), (22009, 99, 2, 101, 22201, 40), (22009, 1, 2, 1, 22201, 0)")
        Dim f = Menu()
        iCompe_ACTIVA = 22009
        Dialogo(Of frmArreglos)(Sub() f.Button4.PerformClick(), Sub(a)
                                                                             a.txtJor.Text = "2"
                                                                             a.Button1.PerformClick()
                                                                         End Sub)
        Assert.Equal(15, CInt(Valor("SELECT Puntos FROM ClasificacionPruebas WHERE idCompe = 22009 AND Jornada = 2 AND idPruebaUnico = 1")))
    End Sub

    <Fact>
    Public Sub Prueba_de_pegado_llena_la_rejilla_desde_el_portapapeles()
        Dim f = Menu()
        Dim celda As Object = Nothing
        Dialogo(Of Form2)(Sub() f.Button1.PerformClick(),
            Sub(g)
                Clipboard.SetText("1" & vbTab & "Pedro Ruedas" & vbTab & "ESP")
                g.btnPegar.PerformClick()
                celda = g.dgv.Item(1, 0).Value
            End Sub)
        Assert.Equal("Pedro Ruedas", celda)
    End Sub

End Class
