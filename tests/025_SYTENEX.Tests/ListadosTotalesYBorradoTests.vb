' 025 listings that read the wrong column or list, national-team totals saved with unknown minutes, a title deleted from its row.
Public Class ListadosTotalesYBorradoTests
    ' Utilidades > "Jugadores sin trayectoria" (FrmUtils 2202): the players of the chosen competition's teams are listed.
    <Fact>
    Public Sub Jugadores_Sin_Trayectoria_De_Una_Competicion()
        Dim f = XmlTests.Principal()
        f.JugadoresSinTrayectoriaToolStripMenuItem.PerformClick()
        Dim u = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmUtils)
        u.cbCom.SelectedIndex = Enumerable.Range(0, u.cbCom.Items.Count).First(Function(i) u.cbCom.Items(i).indice = 11001)
        Dim filas = Enumerable.Range(0, u.dgvInfo.RowCount).Select(Function(i) CStr(u.dgvInfo(1, i).Value) & " " & CStr(u.dgvInfo(2, i).Value)).ToList()
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT COUNT(*) FROM Palmares_Trayectoria WHERE idProtagonista = 11002")
        Assert.Equal(0, CInt(rs.Fields(0).Value))   ' Lolo, of Tools FC, has no career rows
        Assert.Contains("Lolo 11002", filas)
    End Sub

    ' "Generar XMLs" (FrmXmpWelrodor 1002): after a run the list offers the same competitions as at start (type-3 lists).
    <Fact>
    Public Sub La_Lista_De_Competiciones_Sigue_Igual_Tras_Generar()
        Dim f = XmlTests.Principal()
        f.GenerarXMLsWelrodorToolStripMenuItem.PerformClick()
        Dim x = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmXmpWelrodor)
        Dim antes = x.Lst1.Items.Cast(Of Object).Select(Function(o) CStr(o.indice)).ToList()
        Dim n = antes.IndexOf("11001")
        x.Lst1.SetItemChecked(n, True) : x.Lst1.SetSelected(n, True)
        x.CbTransmisor.SelectedIndex = 0
        x.ChkEst.Checked = True            ' no statistics refresh
        x.ChkB1.Checked = True
        x.ChkFchEq.Checked = True
        x.btnXml.PerformClick()
        Assert.Equal(antes, x.Lst1.Items.Cast(Of Object).Select(Function(o) CStr(o.indice)).ToList())
    End Sub

    ' "Completar datos" of a national-team player (FrmaAnadir 1000, as FrmJugadorSeleccion opens it): saved with the
    ' minutes left unknown, the substitute minutes stay unknown (-1).
    <Fact>
    Public Sub Totales_Con_Minutos_Desconocidos()
        XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Jugadores WHERE idProtagonista = 88008")
        SYTENEX.iFormatoProcedencia = 1000
        SYTENEX.idJugadorSel = 88008 : SYTENEX.idSeleccionSel = "88001" : SYTENEX.JugadorSel = "H8"
        Dim a As New SYTENEX.FrmaAnadir
        Try
            a.Show()
            a.CbNPJ.SelectedIndex = 5
            a.BtnAceptar.PerformClick()
            Dim rs = SYTENEX.bdMySQL.Execute("SELECT NPJ, NMJ, NMT, NMS FROM Palmares_Jugadores WHERE idProtagonista = 88008 AND idCompeUnico = -2 AND Year = -1")
            Assert.Equal("4 -1 -1 -1", String.Join(" ", rs.Fields(0).Value, rs.Fields(1).Value, rs.Fields(2).Value, rs.Fields(3).Value))
        Finally
            a.Close()
            SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Jugadores WHERE idProtagonista = 88008")
        End Try
    End Sub

    ' "Palmarés" of a player (FrmPalJugadores), titles view filtered by competition 11001: deleting the clicked title of
    ' competition 101 removes that entry, not the player's 11001 title of the same season and team.
    <Fact>
    Public Sub Borra_El_Titulo_De_La_Fila_Pulsada()
        XmlTests.Principal()
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Jugadores WHERE idProtagonista = 88008")
        SYTENEX.bdMySQL.Execute("INSERT INTO Palmares_Jugadores (idTipoProtagonista, idProtagonista, idEquipo, Year, idCompeUnico, idTitulo, Pais, usrModif) VALUES (6, 88008, 11001, 2020, 11001, 11001, 'ZZZ', ''), (6, 88008, 11001, 2020, 101, 11001, 'ZZZ', '')")
        SYTENEX.idProtagonista = 88008 : SYTENEX.nbProtagonista = "H8" : SYTENEX.ncProtagonista = "H8"
        Dim p As New SYTENEX.FrmPalJugadores
        Try
            p.Show()
            p.cbPal.SelectedIndex = 0
            p.cbCom.SelectedIndex = Enumerable.Range(0, p.cbCom.Items.Count).First(Function(i) p.cbCom.Items(i).indice = 11001)
            Dim fila = Enumerable.Range(0, p.dgvPAL.RowCount).First(Function(i) CStr(p.dgvPAL(16, i).Value) = "101")
            GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                Invoke(p.dgvPAL, {New DataGridViewCellEventArgs(0, fila)})
            p.btnEliminar.PerformClick()
            Dim rs = SYTENEX.bdMySQL.Execute("SELECT GROUP_CONCAT(idCompeUnico) FROM Palmares_Jugadores WHERE idProtagonista = 88008")
            Assert.Equal("11001", CStr(rs.Fields(0).Value))
        Finally
            p.Close()
            SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Jugadores WHERE idProtagonista = 88008")
        End Try
    End Sub
End Class
