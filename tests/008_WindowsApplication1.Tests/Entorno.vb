Imports WindowsApplication1

''' <summary>
''' What the tests share: GSElvitra started as the menu starts it (main form FrmMain, out/Pgm as working folder
''' laid by ./run.sh setup), the rows of db/008 reloaded, the feed served from config/008_WindowsApplication1/www
''' by its feed.py on port 8089 (the OMO setting's URL, and OPT_CNF_00001.Xml's F24 and F7 URLs), and the
''' answers to the message boxes. The main form is never closed.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "optaesp_allsports"

    Friend Function Principal() As FrmMain
        Dim frm = WindowsApplication1.My.MyProject.Forms.FrmMain
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            frm.Show()
            For i = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
        End If
        Return frm
    End Function

    ''' <summary>Runs accion with the feed served by feed.py on port 8089 (the STATS setting's port is 8093).</summary>
    Friend Sub ConFeed(accion As Action, Optional puerto As Integer = 8089)
        Using srv = Process.Start(New ProcessStartInfo("python3", """" & IO.Path.Combine(Raiz, "config", "008_WindowsApplication1", "feed.py") & """ " & puerto) With {.UseShellExecute = False, .RedirectStandardError = True})
            Esperar_Puerto(puerto)
            Try
                accion()
            Finally
                srv.Kill()
                srv.WaitForExit()
            End Try
        End Using
    End Sub

    ''' <summary>Puts back the rows of db/008 and starts the program if it isn't.</summary>
    Friend Function Recargar() As FrmMain
        Dim frm = Principal()
        For Each s In {"DELETE FROM Calendario WHERE idCompe BETWEEN 8001 AND 8999",
                       "DELETE FROM Competiciones WHERE idCompe BETWEEN 8001 AND 8999",
                       "DELETE FROM Equipos WHERE idEquipo BETWEEN 8001 AND 8999",
                       "DELETE FROM Estadios WHERE idEstadio BETWEEN 8001 AND 8999",
                       "DELETE FROM EquiposTemporadas WHERE idCompe BETWEEN 8001 AND 8999",
                       "DELETE FROM Jugadores WHERE idJugador BETWEEN 8001 AND 8999",
                       "DELETE FROM Servicios WHERE idServicio BETWEEN 8001 AND 8999",
                       "DELETE FROM PartidosFutbol WHERE idCalElvitra = 808001",
                       "DELETE FROM Conceptos WHERE idTipo = 14 AND idConcepto BETWEEN 8001 AND 8999",
                       "DELETE FROM CompeticionesUID WHERE idCompeUnico BETWEEN 8001 AND 8999",
                       "DELETE FROM Entrenadores WHERE idEntrenador BETWEEN 8001 AND 8999",
                       "DELETE FROM Presidentes WHERE idPresidente BETWEEN 8001 AND 8999",
                       "DELETE FROM JugadoresTemporadas WHERE idCompe BETWEEN 8001 AND 8999",
                       "DROP DATABASE IF EXISTS `08002`", "DROP DATABASE IF EXISTS partidos08002",
                       "DROP DATABASE IF EXISTS `08002_00_02_8002_8001`", "DROP DATABASE IF EXISTS partidos08001",
                       "DROP DATABASE IF EXISTS `08001_00_01_8001_8002`"}
            Sql(s)
        Next
        For Each f In {"/Drasara/BasesDatos/Partidos08001.mdb", "/Drasara/Partidos/08001/08001_00_01_8001_8002.Mdb"}
            IO.File.Delete(f)
        Next
        IO.File.WriteAllText("/Drasara/BasesDatos/BaseModeloBasePartidos.mdb", "")
        Cargar_Sql("db", "008_WindowsApplication1.sql")
        Return frm
    End Function

    ''' <summary>Runs accion; each message box it opens is answered Yes and its texts are given back.</summary>
    Friend Function Responder(accion As Action) As String
        Return String.Join(" | ", Contestar(accion))
    End Function

    ''' <summary>Opens FrmLst for the FrmMain option (iFormatoProcedencia) and selects the competition.</summary>
    Friend Function Lista(opcion As Short, idCompe As Integer) As FrmLst
        iFormatoProcedencia = opcion
        Dim lst As New FrmLst
        lst.Show()
        Application.DoEvents()
        lst.Sacar_Competiciones("nbCompe")
        For i = 0 To lst.Lst1.Items.Count - 1
            If lst.Lst1.Items(i).indice = idCompe Then lst.Lst1.SelectedIndex = i
        Next
        Return lst
    End Function

    ''' <summary>FrmLst's import of a match: competition 8001, round 1, its match ticked, then Btn1.</summary>
    Friend Sub Importar_partido(f As FrmLst)
        f.Refresh()
        f.Lst1.SelectedIndex = f.Lst1.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.indice = 8001)
        f.CbJornada.SelectedIndex = f.CbJornada.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.indice = 1)
        f.LstPar.SetItemChecked(0, True)
        f.Btn1.PerformClick()
    End Sub

    ''' <summary>Runs abrir; when it shows a T (ShowDialog), paso gets it once, then it is closed.</summary>
    Friend Sub EnDialogo(Of T As Form)(abrir As Action, paso As Action(Of T))
        Dim hecho = False
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 If hecho Then Exit Sub
                                 For Each f In Application.OpenForms.OfType(Of T)().ToList()
                                     If f.Visible AndAlso Enfocada(f) Then
                                         hecho = True
                                         paso(f)
                                         f.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            abrir()
        Finally
            tmr.Stop()
        End Try
    End Sub

    ''' <summary>Clicks a button the designer hides (Visible = False), through its OnClick.</summary>
    Friend Sub Pulsar(b As Button)
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(b, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs accion; each InputBox it opens (a plain Form with a TextBox under Mono) gets the next of respuestas.</summary>
    Friend Sub Teclear(accion As Action, ParamArray respuestas() As String)
        Dim n = 0
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType() Is GetType(Form) AndAlso x.Visible).ToList()
                                     Dim t = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                                     If t IsNot Nothing AndAlso n < respuestas.Length Then
                                         t.Text = respuestas(n)
                                         n += 1
                                         f.DialogResult = DialogResult.OK
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            accion()
        Finally
            tmr.Stop()
        End Try
    End Sub
End Module
