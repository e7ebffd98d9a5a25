Imports GarroNia

''' <summary>
''' What the tests share: the importer opened once as its start opens it (main form FrmMenuPrincipal, out/Pgm as
''' working folder laid by ./run.sh setup), its database optaesp_allsports, the feeds (feeds/, served by feeds/servidor.py on the
''' config's ports while a job runs) and the answers to the dialogs it opens. The main form is never closed.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "optaesp_allsports"

    Friend Function Menu() As FrmMenuPrincipal
        Dim frm = GarroNia.My.MyProject.Forms.FrmMenuPrincipal
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            frm.Show()
            Esperar(1500)
        End If
        Return frm
    End Function

    ''' <summary>Pumps the form messages for up to ms milliseconds, or until hasta holds.</summary>
    Friend Sub Esperar(ms As Integer, Optional hasta As Func(Of Boolean) = Nothing)
        Dim fin = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < fin AndAlso (hasta Is Nothing OrElse Not hasta())
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Runs accion while a timer answers what it opens: message boxes are closed (their texts given back) and
    ''' FrmConfig gets the transmitter TRANSMISOR06 and Aceptar.
    ''' </summary>
    Friend Function Dialogos(accion As Action) As String
        Return String.Join(" | ", Contestar(accion, DialogResult.None, Sub(f)
                                                                           If TypeOf f Is FrmConfig AndAlso f.Visible Then
                                                                               Dim cfg = DirectCast(f, FrmConfig)
                                                                               For i = 0 To cfg.CbTrans.Items.Count - 1
                                                                                   If cfg.CbTrans.Items(i).nombre = "TRANSMISOR06" Then cfg.CbTrans.SelectedIndex = i
                                                                               Next
                                                                               cfg.BtnAceptar.PerformClick()
                                                                           End If
                                                                       End Sub))
    End Function

    ''' <summary>Puts back the rows of db/006 that the jobs change.</summary>
    Friend Sub Recargar()
        For Each s In {"DELETE FROM Calendario WHERE idCompe BETWEEN 6001 AND 6004", "DELETE FROM Competiciones WHERE idCompe = 6005", "DELETE FROM Jugadores WHERE idJugadorElvitra > 6000",
                       "DELETE FROM EnviosPendientes", "DELETE FROM Clasificacion WHERE idCompe IN (6003, 30311)", "DELETE FROM Seguridad"}
            Sql(s)
        Next
        Cargar_Sql("db", "006_GarroNia.sql")
        ' The import's timer closes the connection on each tick; it opens it again as the timer does.
        If Not bConexionMySql Then AbrirBaseMySql()
    End Sub

    ''' <summary>Clicks a menu item of the main form (its Click handler runs).</summary>
    Friend Sub Clic(item As ToolStripMenuItem)
        item.PerformClick()
        Esperar(300)
    End Sub
    Friend Sub Elegir(cb As ComboBox, indice As Object)
        For i = 0 To cb.Items.Count - 1
            If CStr(cb.Items(i).indice) = CStr(indice) Then cb.SelectedIndex = i : Exit Sub
        Next
        Throw New ArgumentException("no item " & CStr(indice))
    End Sub
    ''' <summary>Runs accion with the feeds (feeds/) served on the config's ports: STATS 8093, SDAPI 8094, OMO 8089.</summary>
    Friend Sub ConFeeds(accion As Action)
        Using srv = Process.Start(New ProcessStartInfo("python3", """" & IO.Path.Combine(Raiz, "tests", "006_GarroNia.Tests", "feeds", "servidor.py") &
                                  """ 8093 8094 8089") With {.UseShellExecute = False, .RedirectStandardError = True})
            For Each puerto In {8093, 8094, 8089}
                Esperar_Puerto(puerto)
            Next
            Try
                accion()
            Finally
                srv.Kill()
                srv.WaitForExit()
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Runs accion with an SMTP server on localhost:25 (python3-aiosmtpd) with STARTTLS, as Enviarcorreo's SmtpClient
    ''' asks (EnableSsl), and the user of ParametrosMail3; its certificate is put in Mono's trust store (cert-sync
    ''' --user; a subject of its own: cert-sync drops a trusted root of the same subject hash, such as 029's
    ''' CN=localhost, after adding this one). Gives back the mails received.
    ''' </summary>
    Friend Function ConCorreo(accion As Action) As String
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "garronia_smtp")
        Dim buzon = IO.Path.Combine(dir, "buzon.txt")
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(buzon, "")
        Using srv = Servidor_Smtp(dir, buzon, "/O=GarroNia/CN=localhost")
            Esperar(1500)
            Try
                accion()
            Finally
                If Not srv.HasExited Then srv.Kill()
                srv.WaitForExit()
            End Try
        End Using
        Return IO.File.ReadAllText(buzon)
    End Function
End Module
