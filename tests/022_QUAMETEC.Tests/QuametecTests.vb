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
                IO.Directory.CreateDirectory("/Drasara/Flash/22001")
                IO.File.Delete("/Drasara/Flash/22001/CNC_22001.Xml")
                r.btnTransmisor.PerformClick()
                Clic(r.dgvTrans, Fila(r.dgvTrans, "Maquina", Environment.MachineName.ToUpper()))
                r.btnXml.PerformClick()
            End Sub)
        Assert.True(IO.File.Exists("/Drasara/Flash/22001/CNC_22001.Xml"), msgs)
        Assert.Contains("FICHEROS GENERADOS", msgs)
        Assert.True("2-1-7" = Valor("SELECT CONCAT(ResLoc, '-', ResVis, '-', idEstado) FROM Calendario WHERE idCompe = 22001 AND idCal = 1"), msgs)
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

End Class
