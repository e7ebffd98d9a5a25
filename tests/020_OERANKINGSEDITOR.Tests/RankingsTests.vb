Imports OE_RANKINGS_EDITOR

''' <summary>The editor's jobs (define a table, pick competitions/teams, generate the RKG XML) from frmEditor as the start opens it.</summary>
<Collection("020")>
Public Class RankingsTests

    ''' <summary>Fills a new table: name, format, protagonist and the catalogue columns given (by Columna).</summary>
    Private Shared Sub Nueva(frm As frmEditor, nombre As String, formato As String, protagonista As Integer, ParamArray columnas() As String)
        frm.txt_nbTabla.Text = nombre
        Elegir(frm.cb_siglasProducto, formato, True)
        Elegir(frm.cb_idProtagonista, protagonista)
        For Each c In columnas
            Clic(frm.dgvCampos, 2, Fila(frm.dgvCampos, "c3", c))
        Next
    End Sub

    Private Shared Function Detalle(nombre As String) As String
        Return Convert.ToString(Valor("SELECT GROUP_CONCAT(CONCAT(idDetalle, ':', Columna, ':', SeccionXml) ORDER BY idDetalle) FROM ClasificacionesXmlDetalle" &
                          " WHERE idTabla = (SELECT idTabla FROM ClasificacionesXml WHERE nbTabla = '" & nombre & "')"))
    End Function

    <Fact>
    Public Sub Alta_Modificacion_y_Baja_de_una_tabla()
        Dim frm = Recargar()
        Nueva(frm, "TEST 20 GOLES", "DCF", 2, "C001")
        Assert.Equal(2, frm.dgvCampos.RowCount)          ' the rest of football's players catalogue
        frm.btnAceptar.PerformClick()
        Assert.Equal("DCF|2|0|1", Valor("SELECT CONCAT_WS('|', siglasProducto, idProtagonista, idTipoOrden, idDeporte) FROM ClasificacionesXml WHERE nbTabla = 'TEST 20 GOLES'"))
        Assert.Equal("1:C001:GOL", Detalle("TEST 20 GOLES"))

        ' Read back, one column added and the first one taken out: the kept one is renumbered after the last
        Clic(frm.dgvTablas, 0, Fila(frm.dgvTablas, "nbTabla", "TEST 20 GOLES"))
        Assert.Equal("DCF", frm.cb_siglasProducto.SelectedItem.indice2)
        Assert.Equal(1, frm.dgvCamposSEL.RowCount)
        Assert.Equal(2, frm.dgvCampos.RowCount)
        Clic(frm.dgvCampos, 2, Fila(frm.dgvCampos, "c3", "C020"))
        Clic(frm.dgvCamposSEL, 2, Fila(frm.dgvCamposSEL, "c3", "C001"))
        frm.btnModificar.PerformClick()
        Assert.Equal("2:C020:TAR", Detalle("TEST 20 GOLES"))

        ' Eliminar (level 99): the table and its columns go
        Clic(frm.dgvTablas, 0, Fila(frm.dgvTablas, "nbTabla", "TEST 20 GOLES"))
        Assert.True(frm.btnEliminar.Enabled)
        frm.btnEliminar.PerformClick()
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM ClasificacionesXml WHERE nbTabla = 'TEST 20 GOLES'")))
        Assert.Equal("", Detalle("TEST 20 GOLES"))
        Assert.Contains(Mensajes, Function(m) m.Contains("ELIMINADA"))
    End Sub

    <Fact>
    Public Sub Competiciones_y_equipos_elegidos_en_frmItems()
        Dim frm = Recargar()
        Nueva(frm, "TEST 20 TEMPORADA", "DCF", 9, "C001")
        EnDialogo(Of frmItems)(Sub() frm.btnCompe.PerformClick(),
                               Sub(f)
                                   Marcar(f.lstItems, 20002)
                                   Marcar(f.lstItems, 20001)
                                   f.btnAceptar.PerformClick()
                               End Sub)
        Assert.Equal("20002,20001", frm.txt_idCompeUnicoLista.Text)
        EnDialogo(Of frmItems)(Sub() frm.btnEquipos.PerformClick(),
                               Sub(f)
                                   Elegir(f.cb_Division, 20001)
                                   Assert.Equal(2, f.lstItems.Items.Count)
                                   Marcar(f.lstItems, 20002)
                                   f.btnAceptar.PerformClick()
                               End Sub)
        Assert.Equal("20002", frm.txt_idEquipoLista.Text)
        frm.btnAceptar.PerformClick()
        Assert.Equal("9|20002,20001|20002", Valor("SELECT CONCAT_WS('|', idProtagonista, idCompeUnicoLista, idEquipoLista) FROM ClasificacionesXml WHERE nbTabla = 'TEST 20 TEMPORADA'"))

        ' Reopened with that list, the chosen ones are ticked on the right and left out on the left
        Clic(frm.dgvTablas, 0, Fila(frm.dgvTablas, "nbTabla", "TEST 20 TEMPORADA"))
        EnDialogo(Of frmItems)(Sub() frm.btnCompe.PerformClick(),
                               Sub(f)
                                   Assert.Equal(2, f.lstItemsSEL.CheckedItems.Count)
                                   Assert.DoesNotContain(f.lstItems.Items.Cast(Of Object), Function(i) i.indice2 = 20001)
                               End Sub)
    End Sub

    <Fact>
    Public Sub Lo_que_falta_no_se_graba()
        Dim frm = Recargar()
        ' Players of all the season's competitions need a competition
        Nueva(frm, "TEST 20 SIN COMPE", "DCF", 9, "C001")
        frm.btnAceptar.PerformClick()
        ' Ordered by a column (DCFX) needs the column
        frm.btnCancelar.PerformClick()
        Nueva(frm, "TEST 20 SIN ORDEN", "DCFX", 10, "C001")
        Elegir(frm.cb_idTipoOrden, 2)
        frm.btnAceptar.PerformClick()
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM ClasificacionesXml WHERE nbTabla LIKE 'TEST 20 SIN %'")))
        Assert.Contains(Mensajes, Function(m) m.Contains("ALGUNA COMPETICI"))
        Assert.Contains(Mensajes, Function(m) m.Contains("EL ORDEN DE LOS DATOS"))

        ' With the column it is saved, "Columna DESC" as OrderBy
        Elegir(frm.cb_OrderBy, "C001 DESC", True)
        frm.btnAceptar.PerformClick()
        Assert.Equal("DCFX|2|C001 DESC", Valor("SELECT CONCAT_WS('|', siglasProducto, idTipoOrden, OrderBy) FROM ClasificacionesXml WHERE nbTabla = 'TEST 20 SIN ORDEN'"))
    End Sub

    <Fact>
    Public Sub Genera_el_XML_de_rankings_de_la_competicion()
        Dim frm = Recargar()
        For Each s In {"/Drasara/Flash/20001/DCF_20001_20001.Xml", "/Drasara/Online/DCF_20001_20001.Xml"}
            If IO.File.Exists(s) Then IO.File.Delete(s)
        Next
        EnDialogo(Of frmXml)(Sub() frm.btnXml.PerformClick(),
                             Sub(f)
                                 ' Without a transmitter nothing is generated
                                 f.Button1.PerformClick()
                                 Assert.Contains(Mensajes, Function(m) m.Contains("DONDE ESTÉ EL TRANSMISOR"))
                                 Clic(f.dgvCom, 0, Fila(f.dgvCom, "idCompe", 20001))
                                 Assert.Equal("20001", f.txt_idCmpe.Text)
                                 Assert.Equal(True, f.dgvTablas.Item("chkCom", Fila(f.dgvTablas, "idTabla", 20001)).Value)
                                 Elegir(f.cbTrans, 20001)
                                 f.Button1.PerformClick()
                                 Assert.Equal("DCF", f.dgvXml.Item(0, f.dgvXml.RowCount - 1).Value)
                                 Assert.NotNull(f.dgvXml.Item(4, f.dgvXml.RowCount - 1).Value)
                             End Sub)
        Assert.Equal("c:", Unidad_OnLine)
        Assert.True(IO.File.Exists("/Drasara/Flash/20001/DCF_20001_20001.Xml"))
        Dim xml = IO.File.ReadAllText("/Drasara/Online/DCF_20001_20001.Xml")
        Assert.Contains("DELANTERO DOS", xml)
        Assert.Contains(Mensajes, Function(m) m.Contains("FICHEROS GENERADOS EN  c:\Drasara\Online\"))
    End Sub

    ''' <summary>The columns shown follow what is picked: none left from football on a sport without catalogue, and a saved column with no catalogue row reads back.</summary>
    <Fact>
    Public Sub Columnas_de_lo_que_se_elige()
        Dim frm = Recargar()
        Nueva(frm, "TEST 20 ORDEN", "DCFX", 2)
        Assert.Equal(6, frm.cb_OrderBy.Items.Count)
        Elegir(frm.cb_idDeporte, 3)
        Nueva(frm, "TEST 20 ORDEN", "DCFX", 2)
        Assert.Equal(0, frm.dgvCampos.RowCount)
        Assert.Equal(0, frm.cb_OrderBy.Items.Count)

        Sql("INSERT INTO ClasificacionesXml (idTabla, nbTabla, siglasProducto, NumeroItems, idProtagonista, idTipoOrden, OrderBy, idDeporte) VALUES (20901, 'TEST 20 SIN CATALOGO', 'DCF', 0, 2, 0, '', 1)")
        Sql("INSERT INTO ClasificacionesXmlDetalle (idTabla, idDetalle, Columna, SeccionXml, chkFlow) VALUES (20901, 1, 'C099', 'OTR', 0)")
        Elegir(frm.cb_idDeporte, 1)
        Clic(frm.dgvTablas, 0, Fila(frm.dgvTablas, "nbTabla", "TEST 20 SIN CATALOGO"))
        Assert.Equal(1, frm.dgvCamposSEL.RowCount)
        Assert.Equal("C099", frm.dgvCamposSEL(3, 0).Value)
        Assert.Equal(3, frm.dgvCampos.RowCount)
        Recargar()
    End Sub

    ''' <summary>Lists reloaded in the dialogs: teams already chosen stay out after a change of division, and a competition clicked again comes with its tables ticked.</summary>
    <Fact>
    Public Sub Listas_recargadas_en_los_dialogos()
        Dim frm = Recargar()
        Nueva(frm, "TEST 20 DIVISION", "DCF", 9, "C001")
        EnDialogo(Of frmItems)(Sub() frm.btnEquipos.PerformClick(),
                               Sub(f)
                                   Elegir(f.cb_Division, 20001)
                                   Marcar(f.lstItems, 20002)
                                   Elegir(f.cb_Division, 18001)
                                   Elegir(f.cb_Division, 20001)
                                   Assert.Equal(1, f.lstItemsSEL.Items.Count)
                                   Assert.DoesNotContain(f.lstItems.Items.Cast(Of Object), Function(i) i.indice2 = 20002)
                               End Sub)
        EnDialogo(Of frmXml)(Sub() frm.btnXml.PerformClick(),
                             Sub(f)
                                 Clic(f.dgvCom, 0, Fila(f.dgvCom, "idCompe", 20001))
                                 Clic(f.dgvCom, 0, Fila(f.dgvCom, "idCompe", 20001))
                                 Assert.Equal(True, f.dgvTablas.Item("chkCom", Fila(f.dgvTablas, "idTabla", 20001)).Value)
                             End Sub)
    End Sub

End Class
