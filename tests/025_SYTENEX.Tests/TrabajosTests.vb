' 025 SYTENEX jobs other than the XML ones, each from its FrmMain menu item (see XmlTests.Principal for the start).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
' Utilidades > "Añadir clientes/competiciones" (FrmListas): a competition added to a list of type 3.
Public Class ListasTests
    <Fact>
    Public Sub Anade_Una_Competicion_A_Una_Lista()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Listas_Items WHERE idLista = 25001 AND idItem = 25001")
        f.AñadirClientesCompeticionesToolStripMenuItem.PerformClick()
        Dim l = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmListas)
        l.Lst1.SelectedIndex = Enumerable.Range(0, l.Lst1.Items.Count).First(Function(i) l.Lst1.Items(i).indice = 25001)
        l.CbComp.SelectedIndex = Enumerable.Range(0, l.CbComp.Items.Count).First(Function(i) l.CbComp.Items(i).indice = 25001)
        l.BtnComp.PerformClick()
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT COUNT(*) FROM Listas_Items WHERE idLista = 25001 AND idItem = 25001 AND idTipoItem = 1")
        Assert.Equal(1, CInt(rs.Fields(0).Value))
        Assert.Contains("Copa SYTENEX", l.Lst2.Items.Cast(Of Object)().Select(Function(o) o.ToString()))
    End Sub
End Class

' 025 Utilidades > "Equipos sin entrenador" (FrmUtils 2200): the teams of the fichas competitions with no coach.
Public Class UtilidadesTests
    <Fact>
    Public Sub Equipos_Sin_Entrenador()
        Dim f = XmlTests.Principal()
        f.MnEqSinEntrenador.PerformClick()
        Dim u = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmUtils)
        Dim equipos = Enumerable.Range(0, u.dgvInfo.RowCount).Select(Function(i) CStr(u.dgvInfo(0, i).Value)).ToList()
        Assert.Contains("Rival CF", equipos)
        Assert.DoesNotContain("Tools FC", equipos)
    End Sub
End Class

' 025 "Palmarés de jugadores" (FrmPal): a player of a team of the competition chosen and his honours marked complete.
Public Class PalmaresTests
    Private Shared Function Indice(cb As ComboBox, id As Integer) As Integer
        Return Enumerable.Range(0, cb.Items.Count).First(Function(i) cb.Items(i).indice = id)
    End Function

    <Fact>
    Public Sub Marca_Completo_El_Palmares_De_Un_Jugador()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Actualizaciones WHERE idTipoProtagonista = 6 AND idProtagonista = 11002")
        f.MnPalJugadores.PerformClick()
        Dim p = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmPal)
        p.CbComp.SelectedIndex = Indice(p.CbComp, 11001)
        p.CbEq.SelectedIndex = Indice(p.CbEq, 11001)
        Dim fila = Enumerable.Range(0, p.DG2.RowCount).First(Function(i) CStr(p.DG2(2, i).Value) = "11002")
        p.DG2.CurrentCell = p.DG2(0, fila)
        GetType(DataGridView).GetMethod("OnCellMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(p.DG2, {New DataGridViewCellMouseEventArgs(0, fila, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
        Assert.Equal("Manuel López", p.GroupBox2.Text)
        p.chkCompleto.Checked = True
        p.btnCompleto.PerformClick()
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT FechaActualizacionPalmares FROM Palmares_Actualizaciones WHERE idTipoProtagonista = 6 AND idProtagonista = 11002")
        Assert.Equal(Date.Today.ToString("yyyyMMdd"), CStr(rs.Fields(0).Value))
    End Sub
End Class

' 025 "Actualizar Estadísticas" > manual (FrmEstEquipos): a team's season statistics typed in and saved.
Public Class EstadisticasTests
    <Fact>
    Public Sub Graba_Las_Estadisticas_De_Un_Equipo()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Estadisticas_Equipos WHERE idEquipo = 25001")
        f.EstadisticasManualesToolStripMenuItem.PerformClick()
        Dim e = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmEstEquipos)
        e.cbCom.SelectedIndex = Enumerable.Range(0, e.cbCom.Items.Count).First(Function(i) e.cbCom.Items(i).indice = 25002)
        e.CbTemp.SelectedIndex = Enumerable.Range(0, e.CbTemp.Items.Count).First(Function(i) e.CbTemp.Items(i).indice = 2026)
        e.cbEq.SelectedIndex = Enumerable.Range(0, e.cbEq.Items.Count).First(Function(i) e.cbEq.Items(i).indice = 25001)
        For i = 0 To e.DG1.RowCount - 1
            e.DG1(2, i).Value = If(CStr(e.DG1(0, i).Value) = "NPJ", "7", "0")
        Next
        e.BtnActualizar.PerformClick()
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT NPJ, Year FROM Palmares_Estadisticas_Equipos WHERE idEquipo = 25001 AND idCompeUnico = 25002")
        Assert.Equal("7 2026", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value))
    End Sub
End Class

' 025 "Trayectoria jugador" (FrmHis): a season of a player's career added and listed.
Public Class TrayectoriaTests
    Private Shared Sub Elegir(cb As ComboBox, id As Integer)
        cb.SelectedIndex = Enumerable.Range(0, cb.Items.Count).First(Function(i) cb.Items(i).indice = id)
    End Sub

    <Fact>
    Public Sub Anade_Una_Temporada_A_La_Trayectoria()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Trayectoria WHERE idProtagonista = 11001")
        f.MnTrayectoria.PerformClick()
        Dim h = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmHis)
        Elegir(h.CbComp, 11001)
        Elegir(h.CbEq, 11001)
        Dim fila = Enumerable.Range(0, h.DG2.RowCount).First(Function(i) CStr(h.DG2(2, i).Value) = "11001")
        h.DG2.CurrentCell = h.DG2(0, fila)
        GetType(DataGridView).GetMethod("OnCellMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(h.DG2, {New DataGridViewCellMouseEventArgs(0, fila, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
        Elegir(h.CbYearT, 2025)
        Elegir(h.CbTEq, 1)
        h.CbPaisT.SelectedIndex = Enumerable.Range(0, h.CbPaisT.Items.Count).First(Function(i) h.CbPaisT.Items(i).ToString() = "España")
        Elegir(h.CbEqT, 11001)
        Elegir(h.CbTComp, 25001)
        Elegir(h.CbDivision, 25001)
        Elegir(h.CbNPJ, 30)
        Elegir(h.CbNGM, 12)
        For Each cb In {h.CbNGE, h.CbNTA, h.CbNTR}
            Elegir(cb, 0)
        Next
        h.BtnAñadir.PerformClick()
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT year, idEquipo, NPJ, NGF FROM Trayectoria WHERE idProtagonista = 11001")
        Assert.Equal("2025 11001 30 12", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value, rs.Fields(2).Value, rs.Fields(3).Value))
        Assert.Equal(1, h.DG1.RowCount)
    End Sub
End Class

' 025 "Actualizar Estadísticas" > automáticas: every started league with an OMO id gets its F30 season stats (server on 8125).
Public Class EstadisticasAutomaticasTests
    <Fact>
    Public Sub Importa_Las_Estadisticas_De_Las_Ligas_Empezadas()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Estadisticas_Equipos WHERE idEquipo = 11001 AND Year = 2026 AND idCompeUnico = 11001")
        Dim web = Process.Start(New ProcessStartInfo("python3", "-m http.server 8125 --bind 127.0.0.1 --directory " & Path.Combine(XmlTests.Raiz, "config", "011_F30")) With {.UseShellExecute = False, .RedirectStandardError = True})
        Try
            Threading.Thread.Sleep(1000)
            f.EstadistciasAuntomaticasToolStripMenuItem.PerformClick()
        Finally
            web.Kill()
        End Try
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT NPJ, NGF, NTA FROM Palmares_Estadisticas_Equipos WHERE idEquipo = 11001 AND Year = 2026 AND idCompeUnico = 11001")
        Assert.Equal("1 2 3", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value, rs.Fields(2).Value))
    End Sub

    ' With the feed down each failed download is shown, its URL with the password masked.
    <Fact>
    Public Sub Sin_Servidor_El_Aviso_Oculta_La_Contrasena()
        Dim f = XmlTests.Principal()
        XmlTests.Mensajes.Clear()
        f.EstadistciasAuntomaticasToolStripMenuItem.PerformClick()
        Dim aviso = XmlTests.Mensajes.First(Function(m) m.Contains("ActualizarEstadisticasCompeticionDesdeF30"))
        Assert.Contains("&psw=****", aviso)
        Assert.DoesNotContain("&psw=omo", aviso)
    End Sub
End Class
