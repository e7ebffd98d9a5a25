' 025 Utilidades > "Añadir clientes/competiciones" (FrmListas): double-clicking a list and answering Yes deletes it with
' its competitions.
Public Class BorraListaTests
    <Fact>
    Public Sub Borra_Una_Lista_Con_Sus_Competiciones()
        Dim f = XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Listas_Items WHERE idLista = 25701")
        SYTENEX.bdMySQL.Execute("DELETE FROM Listas WHERE idLista = 25701")
        SYTENEX.bdMySQL.Execute("INSERT INTO Listas (idLista, nbLista, idTipoLista) VALUES (25701, 'Lista H7', 3)")
        SYTENEX.bdMySQL.Execute("INSERT INTO Listas_Items (idLista, idItem, idTipoItem) VALUES (25701, 25001, 1)")
        ' The start's responder answers OK; this question needs Yes.
        Dim ok = DirectCast(GetType(XmlTests).GetField("Responder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Timer)
        Dim si As New Timer With {.Interval = 50}
        AddHandler si.Tick, Sub()
                                For Each m As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                    If m.GetType().Name.Contains("MessageBox") Then m.DialogResult = DialogResult.Yes
                                Next
                            End Sub
        ok.Stop() : si.Start()
        Dim l As SYTENEX.FrmListas = Nothing
        Try
            f.AñadirClientesCompeticionesToolStripMenuItem.PerformClick()
            l = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmListas)
            l.Lst1.SelectedIndex = Enumerable.Range(0, l.Lst1.Items.Count).First(Function(i) l.Lst1.Items(i).indice = 25701)
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(l.Lst1, {EventArgs.Empty})
            Dim rs = SYTENEX.bdMySQL.Execute("SELECT (SELECT COUNT(*) FROM Listas WHERE idLista = 25701) + (SELECT COUNT(*) FROM Listas_Items WHERE idLista = 25701)")
            Assert.Equal(0, CInt(rs.Fields(0).Value))
            Assert.DoesNotContain(25701, l.Lst1.Items.Cast(Of Object)().Select(Function(o) CInt(o.indice)))
        Finally
            si.Stop() : ok.Start()
            If l IsNot Nothing Then l.Close()
            SYTENEX.bdMySQL.Execute("DELETE FROM Listas_Items WHERE idLista = 25701")
            SYTENEX.bdMySQL.Execute("DELETE FROM Listas WHERE idLista = 25701")
        End Try
    End Sub
End Class

' 025 "Palmarés de jugadores" (FrmPal): clicking a player of the team lists his titles.
Public Class PalmaresDelJugadorTests
    <Fact>
    Public Sub Lista_Los_Titulos_Del_Jugador_Pulsado()
        Dim f = XmlTests.Principal()
        f.MnPalJugadores.PerformClick()
        Dim p = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmPal)
        p.CbComp.SelectedIndex = Enumerable.Range(0, p.CbComp.Items.Count).First(Function(i) p.CbComp.Items(i).indice = 11001)
        p.CbEq.SelectedIndex = Enumerable.Range(0, p.CbEq.Items.Count).First(Function(i) p.CbEq.Items(i).indice = 11001)
        Dim fila = Enumerable.Range(0, p.DG2.RowCount).First(Function(i) CStr(p.DG2(2, i).Value) = "11001")
        p.DG2.CurrentCell = p.DG2(0, fila)
        GetType(DataGridView).GetMethod("OnCellMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(p.DG2, {New DataGridViewCellMouseEventArgs(0, fila, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
        Assert.Contains("2025", Enumerable.Range(0, p.DG1.RowCount).Select(Function(i) CStr(p.DG1(0, i).Value)))
        p.Close()
    End Sub
End Class
