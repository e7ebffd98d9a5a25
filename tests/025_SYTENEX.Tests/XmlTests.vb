' 025 SYTENEX from its start (FrmMain, as the menu starts it) to the files its "XML's y Listados" job writes
' through OE_DLL_XML_TOOLS (011). Data: db/011_OEDLLXMLTOOLS.sql and db/025_SYTENEX.sql. Run from out/Pgm as run.sh does.
Public Class XmlTests
    Friend Shared ReadOnly Raiz As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Friend Shared ReadOnly Mensajes As New List(Of String)
    Private Shared Responder As Timer

    ''' <summary>FrmMain shown and painted once (its start: command line, bdMySQL, DiscoBase); every message box answered.</summary>
    Friend Shared Function Principal() As SYTENEX.FrmMain
        Dim f = SYTENEX.My.MyProject.Forms.FrmMain
        If Not f.Visible Then
            Environment.CurrentDirectory = Path.Combine(Raiz, "out", "Pgm")
            f.Show()
            Esperar(20)
            Responder = New Timer With {.Interval = 100}
            AddHandler Responder.Tick, Sub()
                                           For Each m As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                               If m.GetType().Name.Contains("MessageBox") Then
                                                   Mensajes.Add(String.Join(" ", m.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                                Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(m)))))
                                                   m.DialogResult = DialogResult.OK
                                               End If
                                           Next
                                       End Sub
            Responder.Start()
        End If
        Return f
    End Function

    Private Shared Sub Esperar(n As Integer)
        For i = 1 To n
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>Opens FrmXmpWelrodor from the menu item, checks the list entry idx and the transmitter "No selección", clicks Generar.</summary>
    Private Shared Sub Generar(menu As ToolStripMenuItem, idx As Integer)
        Dim f = Principal()
        menu.PerformClick()
        Dim x = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmXmpWelrodor)
        For i = 0 To x.Lst1.Items.Count - 1
            If x.Lst1.Items(i).indice = idx Then x.Lst1.SetItemChecked(i, True) : x.Lst1.SetSelected(i, True)
        Next
        x.CbTransmisor.SelectedIndex = 0
        x.btnXml.PerformClick()
    End Sub

    <Fact>
    Public Sub Palmares_De_Equipos_Xml_De_Una_Competicion()
        Dim f = Principal()
        File.Delete("/Drasara/Flash/11001/H02_11001.Xml")
        f.PalmarésPorEquiposToolStripMenuItem.PerformClick()
        Dim pe = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmPalEquipos)
        pe.btnXml.PerformClick()
        Dim x = Application.OpenForms.OfType(Of SYTENEX.FrmXml)().Single()
        x.cbOpc.SelectedIndex = 1    ' H02 - every team of a competition
        x.cbDep.SelectedIndex = Enumerable.Range(0, x.cbDep.Items.Count).First(Function(i) x.cbDep.Items(i).indice = 1)
        x.cbCom.SelectedIndex = Enumerable.Range(0, x.cbCom.Items.Count).First(Function(i) x.cbCom.Items(i).indice = 11001)
        x.btnAceptar.PerformClick()
        x.Close()
        Assert.Contains("<TIT ID=""11001"" DES=""Campeón Liga TOOLS""", File.ReadAllText("/Drasara/Flash/11001/H02_11001.Xml"))
    End Sub

    <Fact>
    Public Sub Listado_De_Jugadores_No_Actualizados()
        Dim f = Principal()
        Dim sFichero = "c:\Drasara\Doc\Palmares_Jugadores_NoActualizados_FechaActualizacionPalmares_11001_Tools FC.xls"
        If File.Exists(sFichero) Then File.Delete(sFichero)
        f.MnLstJug.PerformClick()
        Dim x = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmXmpWelrodor)
        Dim n = Enumerable.Range(0, x.Lst1.Items.Count).First(Function(i) x.Lst1.Items(i).indice = 25003)
        x.Lst1.SetItemChecked(n, True) : x.Lst1.SetSelected(n, True)
        x.RbFechaEq.Checked = True
        x.btnXml.PerformClick()
        Assert.Contains("José Pérez", File.ReadAllText(sFichero))
    End Sub

    <Fact>
    Public Sub Xmls_Fichas_De_Pilotos_F1()
        If Directory.Exists("/Drasara/Flash/11002") Then Directory.Delete("/Drasara/Flash/11002", True)   ' FCP makes its competition's folder
        Generar(Principal().MnLstF1, 11002)
        Assert.Contains("Pedro Piloto", File.ReadAllText("/Drasara/Flash/11002/FCP_11002.Xml"))
    End Sub

    <Fact>
    Public Sub Xmls_Lista_De_Jugadores()
        File.Delete("/Drasara/Flash/09999/FICHAS_JUGADORES/Listas/FCL_09998_11001.Xml")
        Generar(Principal().UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem, 11001)
        Assert.Contains("José Pérez", File.ReadAllText("/Drasara/Flash/09999/FICHAS_JUGADORES/Listas/FCL_09998_11001.Xml"))
    End Sub

    <Fact>
    Public Sub Xmls_Fichas_De_Equipos_Y_Jugadores_Con_Estadisticas_F30()
        Dim f = Principal()
        Assert.Equal(ADODB.ObjectStateEnum.adStateOpen, CType(SYTENEX.bdMySQL.State, ADODB.ObjectStateEnum))
        For Each d In {"c:\Drasara\Flash\09999\FICHAS_EQUIPOS\11001\FCE_09999_11001.Xml", "c:\Drasara\Flash\09999\FICHAS_JUGADORES\11001\FCJ_09999_11001.Xml"}
            If File.Exists(d) Then File.Delete(d)
        Next
        SYTENEX.bdMySQL.Execute("DELETE FROM Palmares_Jugadores WHERE idProtagonista = 11001 AND Year = 2026 AND idCompeUnico = 11001")
        f.GenerarXMLsWelrodorToolStripMenuItem.PerformClick()
        Dim x = DirectCast(f.MdiChildren.Single(), SYTENEX.FrmXmpWelrodor)
        For i = 0 To x.Lst1.Items.Count - 1
            If x.Lst1.Items(i).indice = 11001 Then x.Lst1.SetItemChecked(i, True) : x.Lst1.SetSelected(i, True)
        Next
        x.CbTransmisor.SelectedIndex = 0   ' "No selección": no online copy
        x.ChkB1.Checked = True             ' every team of the competition
        x.ChkFchEq.Checked = True
        x.ChkFchJg.Checked = True
        Dim web = Process.Start(New ProcessStartInfo("python3", "-m http.server 8125 --bind 127.0.0.1 --directory " & Path.Combine(Raiz, "config", "011_F30")) With {.UseShellExecute = False, .RedirectStandardError = True})
        Try
            Threading.Thread.Sleep(1000)
            x.btnXml.PerformClick()
        Finally
            web.Kill()
        End Try
        Assert.True(File.Exists("c:\Drasara\Flash\09999\FICHAS_EQUIPOS\11001\FCE_09999_11001.Xml"), String.Join(" | ", Mensajes))
        Assert.True(File.Exists("c:\Drasara\Flash\09999\FICHAS_JUGADORES\11001\FCJ_09999_11001.Xml"))
        ' The statistics refresh before the files (ChkEst unchecked): 025's own F30 import over HTTP.
        Dim rs = SYTENEX.bdMySQL.Execute("SELECT NGF FROM Palmares_Jugadores WHERE idProtagonista = 11001 AND Year = 2026 AND idCompeUnico = 11001")
        Assert.Equal(2, CInt(rs.Fields(0).Value))
    End Sub
End Class
