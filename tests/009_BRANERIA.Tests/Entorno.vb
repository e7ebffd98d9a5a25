Imports System.Data.Odbc
Imports BRANERIA

' One program per test process: every test class shares its forms and globals, so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lo que comparten los tests: el programa arrancado como lo arranca el menú (FrmMenu desde out/Pgm, que deja
''' ./run.sh setup; FrmAcceso con el usuario braneria de db/009 y el campeonato 9001 en FrmMain) y un guion que
''' contesta cada MsgBox (Sí) y maneja cada ventana que el programa abre mientras la tiene abierta.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Friend Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"
    Friend ReadOnly Mensajes As New List(Of String)
    Friend Respuesta As DialogResult = DialogResult.Yes
    Private Arrancado As Boolean
    Friend Const PUERTO As Integer = 8109
    Friend MensajesArranque As String

    ''' <summary>Paso de FrmTransmisor: elige el transmisor REMOTO de db/009 (los XML quedan en cola de envío).</summary>
    Friend Function Transmisor(Optional nombre As String = "TRANSMISOR 9001") As KeyValuePair(Of Type, Func(Of Form, Boolean))
        Return Paso(Of FrmTransmisor)(Function(f)
                                          For i = 0 To f.cbTra.Items.Count - 1
                                              If f.cbTra.Items(i).ToString() = nombre Then f.cbTra.SelectedIndex = i
                                          Next
                                          f.btnAceptar.PerformClick()
                                          Return True
                                      End Function)
    End Function

    ''' <summary>Paso de FrmAcceso: el usuario braneria de db/009.</summary>
    Friend Function Acceso() As KeyValuePair(Of Type, Func(Of Form, Boolean))
        Return Paso(Of FrmAcceso)(Function(f)
                                      f.TxtUsuario.Text = "braneria" : f.TxtPassword.Text = "braneria"
                                      f.BtnAceptar.PerformClick()
                                      Return True
                                  End Function)
    End Function

    ''' <summary>Paso de FrmTransmisor con el transmisor de esta máquina (db/009): los XML se copian a c:\Drasara\OnLine.</summary>
    Friend Function TransmisorLocal() As KeyValuePair(Of Type, Func(Of Form, Boolean))
        Return Transmisor(Environment.MachineName.ToUpper())
    End Function

    ''' <summary>Filas de la cola de envíos (Envios_Resultados) del servicio dado, del campeonato 9001.</summary>
    Friend Function Encolados(servicio As String) As Integer
        Return CInt(Valor("SELECT COUNT(*) FROM Envios_Resultados WHERE Servicio LIKE '""SS""=""" & servicio & """###%""idC""=""9001""%'"))
    End Function

    ''' <summary>Un paso: en la ventana de tipo T, accion devuelve True cuando ha terminado (si no, se repite).</summary>
    Friend Function Paso(Of T As Form)(accion As Func(Of T, Boolean)) As KeyValuePair(Of Type, Func(Of Form, Boolean))
        Return New KeyValuePair(Of Type, Func(Of Form, Boolean))(GetType(T), Function(f) accion(DirectCast(f, T)))
    End Function

    ''' <summary>Ejecuta accion; los pasos se aplican en orden a las ventanas de su tipo según se abren.</summary>
    Friend Function Guion(accion As Action, ParamArray pasos() As KeyValuePair(Of Type, Func(Of Form, Boolean))) As String
        Mensajes.Clear()
        Dim hechos As New HashSet(Of Integer)
        Dim enCurso As New HashSet(Of Integer)
        Dim fallo As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 Dim activa = Form.ActiveForm   ' read once: it is asked of the X server each time
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") Then
                                         Mensajes.Add(String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                      Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f)))))
                                         f.DialogResult = Respuesta
                                     ElseIf f.Visible AndAlso (Not f.Modal OrElse activa Is Nothing OrElse activa Is f OrElse Not activa.Modal) Then
                                         ' The first step of the form's type not done yet; a step that opens a MsgBox or a
                                         ' dialog runs a nested loop, where the later steps go on.
                                         Dim i = -1
                                         For k = pasos.Length - 1 To 0 Step -1
                                             If Not hechos.Contains(k) AndAlso pasos(k).Key Is f.GetType() Then i = k
                                         Next
                                         If i >= 0 AndAlso Not enCurso.Contains(i) Then
                                             ' Run from the message queue, not inside the tick (Mono's timer doesn't tick again
                                             ' until its handler returns).
                                             enCurso.Add(i)
                                             Dim frm = f
                                             f.BeginInvoke(New MethodInvoker(Sub()
                                                                                 Try
                                                                                     If pasos(i).Value.Invoke(frm) Then hechos.Add(i)
                                                                                 Catch ex As Exception
                                                                                     If fallo Is Nothing Then fallo = ex
                                                                                     hechos.Add(i)
                                                                                     frm.Close()
                                                                                 Finally
                                                                                     enCurso.Remove(i)
                                                                                 End Try
                                                                             End Sub))
                                         End If
                                     End If
                                 Next
                             End Sub
        Dim errorHilo As Threading.ThreadExceptionEventHandler = Sub(o, e) Mensajes.Add("EXC " & e.Exception.ToString())
        AddHandler Application.ThreadException, errorHilo
        tmr.Start()
        Try
            accion()
        Finally
            tmr.Stop()
            RemoveHandler Application.ThreadException, errorHilo
        End Try
        If fallo IsNot Nothing Then Throw New Exception("paso: " & fallo.Message & " | " & String.Join(" | ", Mensajes), fallo)
        Return String.Join(" | ", Mensajes)
    End Function

    Friend Sub Esperar(veces As Integer)
        For i = 1 To veces
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>El menú arrancado: usuario braneria en FrmAcceso y el campeonato 9001 en FrmMain.</summary>
    Friend Function Menu() As FrmMenu
        Dim frm = BRANERIA.My.MyProject.Forms.FrmMenu
        If Not Arrancado Then
            Arrancado = True
            ' A language file that the program downloads (the others, laid by setup, are read by Button3 below first).
            IO.File.Delete("/Drasara/Config/IDM_OLIMPICOS_COMPETICIONES_00.Xml")
            ' Button3 below puts the texts of the event and of the Catalan sport back; modality 1 is stored without its English name.
            Sql("DELETE FROM Conceptos WHERE idTipo IN (63, 64, 65, 66, 77) AND idConcepto = 9001")
            Sql("REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (90, 1, 'Masculino')")
            ' And the classification text 4 (points): added in three languages (86, 88, 89), the Italian one rewritten.
            Sql("DELETE FROM Conceptos WHERE idTipo IN (86, 88, 89) AND idConcepto = 4")
            Sql("REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (87, 4, 'Pt')")
            ' On the ports of CFG_MYSQL_CONNECTION.Xml: URLConfiguraciones/url (8089) and STATSJO (PUERTO). The servers stop
            ' with this test process (ProcessExit does not run when the test host is ended).
            For Each p In {8089, PUERTO}
                Process.Start(New ProcessStartInfo("sh", "-c ""(while kill -0 " & Process.GetCurrentProcess().Id & " 2>/dev/null; do sleep 1; done; kill $$) & " &
                              "exec python3 -m http.server " & p & " --bind 127.0.0.1 --directory '" &
                              IO.Path.Combine(Raiz, "config", "009_BRANERIA", "www") & "' 2>/dev/null""") With {.UseShellExecute = False})
            Next
            Threading.Thread.Sleep(1000)
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            Guion(Sub()
                      frm.Show()
                      Esperar(60)
                  End Sub,
                  Acceso(),
                  Paso(Of FrmMain)(Function(f)
                                       Dim b = f.FrameCamp.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of Button)()).FirstOrDefault(Function(x) CStr(x.Tag) = "9001")
                                       If b Is Nothing Then Return False
                                       ' Job 3, right after the login: the language files back into Conceptos (Button3); then
                                       ' (level 99) the DB texts exported to c:\drasara\config\<yyyymmdd>\.
                                       f.Button3.PerformClick()
                                       f.BtnEspeciales.PerformClick()
                                       b.PerformClick()
                                       Return True
                                   End Function),
                  Paso(Of FrmEntornoReal)(Function(f)
                                              f.BtnAceptar.PerformClick()
                                              Return True
                                          End Function))
            MensajesArranque = String.Join(" | ", Mensajes)
        End If
        Return frm
    End Function

    Friend Sub Sql(texto As String)
        Using cn As New Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function Valor(texto As String) As Object
        Using cn As New Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
