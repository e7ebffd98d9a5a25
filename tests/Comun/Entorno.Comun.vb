''' <summary>
''' What the test projects share (each links this file beside its Entorno.vb, which names the database BASE_DATOS):
''' the repo's root, the database over ODBC, the answers to the message boxes and dialogs a job opens, and the local
''' servers the jobs reach. Helpers that differ from project to project (Responder, Esperar, Clic ...) stay in each Entorno.
''' </summary>
Friend Module Comun
    Friend ReadOnly Raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    ''' <summary>What the InputBoxes that Guion meets are given (Nothing: they are left alone).</summary>
    Friend Entrada As String

    ''' <summary>The ODBC string of a database of the suite (user drasara).</summary>
    Friend Function Cadena(Optional base As String = BASE_DATOS) As String
        Return "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=" & base & ";UID=drasara;PWD=drasara"
    End Function

    ''' <summary>Runs texto on the database, its ? taking valores: the first value it gives when bValor, else the rows changed.</summary>
    Private Function Consultar(texto As String, bValor As Boolean, valores() As Object) As Object
        Using cn As New System.Data.Odbc.OdbcConnection(Cadena())
            cn.Open()
            Using cmd As New System.Data.Odbc.OdbcCommand(texto, cn)
                For Each v In valores
                    cmd.Parameters.AddWithValue("?", v)
                Next
                Return If(bValor, cmd.ExecuteScalar(), cmd.ExecuteNonQuery())
            End Using
        End Using
    End Function

    Friend Sub Sql(texto As String, ParamArray valores() As Object)
        Consultar(texto, False, valores)
    End Sub

    Friend Function Valor(texto As String, ParamArray valores() As Object) As Object
        Return Consultar(texto, True, valores)
    End Function

    ''' <summary>Loads a .sql file of the repo (path from its root) with the mariadb client, as run.sh loads db/.</summary>
    Friend Sub Cargar_Sql(ParamArray ruta() As String)
        Using p = Process.Start(New ProcessStartInfo("sh", "-c ""mariadb < '" & IO.Path.Combine({Raiz}.Concat(ruta).ToArray()) & "'""") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>The texts of a message box (Mono's MessageBoxForm keeps them in its fields).</summary>
    Friend Function Texto_Mensaje(f As Form) As String
        Return String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                           Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f))))
    End Function

    ''' <summary>The texts a window holds: its own, its controls' at every level and its menu items'.</summary>
    Friend Function Textos_Ventana(c As Control) As List(Of String)
        Dim textos As New List(Of String) From {c.Text}
        For Each h As Control In c.Controls
            textos.AddRange(Textos_Ventana(h))
        Next
        Dim items = If(TypeOf c Is ToolStrip, DirectCast(c, ToolStrip).Items.Cast(Of ToolStripItem).ToList(), New List(Of ToolStripItem))
        Do While items.Count > 0
            textos.Add(items(0).Text)
            If TypeOf items(0) Is ToolStripDropDownItem Then items.AddRange(DirectCast(items(0), ToolStripDropDownItem).DropDownItems.Cast(Of ToolStripItem))
            items.RemoveAt(0)
        Loop
        Return textos
    End Function

    ''' <summary>
    ''' Runs accion while a timer (every ms) answers each message box that is open with respuesta (None: closes it),
    ''' keeping its texts, and hands each other open form to otra. Gives back the texts.
    ''' </summary>
    Friend Function Contestar(accion As Action, Optional respuesta As DialogResult = DialogResult.Yes, Optional otra As Action(Of Form) = Nothing, Optional ms As Integer = 200) As List(Of String)
        Dim textos As New List(Of String)
        Dim tmr As New Timer With {.Interval = ms}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") Then
                                         textos.Add(Texto_Mensaje(f))
                                         If respuesta = DialogResult.None Then f.Close() Else f.DialogResult = respuesta
                                     ElseIf otra IsNot Nothing AndAlso Enfocada(f) Then
                                         otra(f)
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            accion()
        Finally
            tmr.Stop()
        End Try
        Return textos
    End Function

    ''' <summary>
    ''' Whether a dialog can be acted on: not while another dialog is the active form, as it is for a moment after a new
    ''' one opens (Mono ignores the new one's Close then).
    ''' </summary>
    Friend Function Enfocada(f As Form) As Boolean
        Dim activa = Form.ActiveForm
        Return Not f.Modal OrElse activa Is Nothing OrElse activa Is f OrElse Not activa.Modal
    End Function

    ''' <summary>
    ''' For Contestar: each modal window on show is handed once to enDialogo, then closed if still open. Posted, so
    ''' that the tick ends and the next ones answer the message boxes it opens.
    ''' </summary>
    Friend Function Modales(enDialogo As Action(Of Form)) As Action(Of Form)
        Dim vistos As New HashSet(Of Form)
        Return Sub(f)
                   If f.Modal AndAlso f.Visible AndAlso vistos.Add(f) Then
                       f.BeginInvoke(New Action(Sub()
                                                    If enDialogo IsNot Nothing Then enDialogo(f)
                                                    If f.Visible Then f.Close()
                                                End Sub))
                   End If
               End Sub
    End Function

    ''' <summary>A timer that from now on answers Yes to every message box, its texts added to textos.</summary>
    Friend Function Contestar_Siempre(textos As List(Of String)) As Timer
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                     textos.Add(Texto_Mensaje(f))
                                     f.DialogResult = DialogResult.Yes
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>Un paso del guion: lo que se hace en la ventana de tipo T cuando se abre.</summary>
    Friend Function Paso(Of T As Form)(accion As Action(Of T)) As KeyValuePair(Of Type, Action(Of Form))
        Return New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) accion(DirectCast(f, T)))
    End Function

    ''' <summary>
    ''' Ejecuta accion; cada ventana que se abre y tiene un paso de su tipo lo recibe (los pasos de un tipo, en orden,
    ''' uno por ventana), cada MsgBox se contesta Sí y cada InputBox recibe Entrada. Devuelve los textos de los MsgBox.
    ''' </summary>
    Friend Function Guion(accion As Action, ParamArray pasos() As KeyValuePair(Of Type, Action(Of Form))) As String
        Dim hechos As New HashSet(Of Form)
        Dim usados As New HashSet(Of Integer)
        Dim fallo As Exception = Nothing
        Dim textos = Contestar(accion, otra:=Sub(f)
                                                 If hechos.Contains(f) Then Exit Sub
                                                 If f.GetType() Is GetType(Form) AndAlso Entrada IsNot Nothing AndAlso f.Controls.OfType(Of TextBox)().Any() Then
                                                     ' El InputBox de Visual Basic en Mono es un Form con una caja de texto.
                                                     hechos.Add(f)
                                                     f.Controls.OfType(Of TextBox)().First().Text = Entrada
                                                     f.DialogResult = DialogResult.OK
                                                 ElseIf f.Visible AndAlso Not Application.OpenForms.Cast(Of Form)().SkipWhile(Function(x) x IsNot f).Skip(1).Any(Function(x) x.Visible AndAlso x.Modal) Then
                                                     ' A window gets its step once the dialogs it opened on top of it are closed.
                                                     For i = 0 To pasos.Length - 1
                                                         If pasos(i).Key Is f.GetType() AndAlso Not usados.Contains(i) Then
                                                             hechos.Add(f) : usados.Add(i)
                                                             Dim pasoF = pasos(i).Value
                                                             ' Fuera del Tick: el paso puede abrir otra ventana modal.
                                                             f.BeginInvoke(New Action(Sub()
                                                                                          Try
                                                                                              pasoF.Invoke(f)
                                                                                          Catch ex As Exception
                                                                                              If fallo Is Nothing Then fallo = ex
                                                                                              f.Close()
                                                                                          End Try
                                                                                      End Sub))
                                                             Exit For
                                                         End If
                                                     Next
                                                 End If
                                             End Sub)
        If fallo IsNot Nothing Then Throw New Exception("paso: " & fallo.Message, fallo)
        Return String.Join(" | ", textos)
    End Function

    ''' <summary>
    ''' Waits (10 s at most) until the window manager (openbox, in run.sh's display) has activated f, as a desktop does
    ''' with a window that opens: its Activated event has run.
    ''' </summary>
    Friend Sub Activar(f As Form)
        Dim hecho = False
        Dim h As EventHandler = Sub() hecho = True
        AddHandler f.Activated, h
        Dim fin = Now.AddSeconds(10)
        Do Until hecho OrElse Now > fin
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        RemoveHandler f.Activated, h
    End Sub

    ''' <summary>Waits (veces times 100 ms at most) until something listens on the local TCP port.</summary>
    Friend Sub Esperar_Puerto(puerto As Integer, Optional veces As Integer = 50)
        For i = 1 To veces
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", puerto)
                    Exit For
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' python3 -m http.server serving carpeta on the local port, once it listens. It stops when killed or with this
    ''' test process (ProcessExit does not run when the test host is ended).
    ''' </summary>
    Friend Function Servidor_Http(carpeta As String, puerto As Integer) As Process
        Dim p = Process.Start(New ProcessStartInfo("sh", "-c ""(while kill -0 " & Process.GetCurrentProcess().Id & " 2>/dev/null; do sleep 1; done; kill $$) & " &
                              "exec python3 -m http.server " & puerto & " --bind 127.0.0.1 --directory '" & carpeta & "' 2>/dev/null""") With {.UseShellExecute = False})
        Esperar_Puerto(puerto)
        Return p
    End Function

    ''' <summary>Runs a program in carpeta and waits for its end.</summary>
    Friend Sub Ejecutar(programa As String, argumentos As String, carpeta As String)
        Using p = Process.Start(New ProcessStartInfo(programa, argumentos) With {.UseShellExecute = False, .WorkingDirectory = carpeta})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' SMTP server on localhost:25 (python3-aiosmtpd) with STARTTLS, as an SmtpClient with EnableSsl asks, and the user
    ''' of ParametrosMail3, once it listens. Its certificate (subject sujeto), made once in carpeta, is put in Mono's
    ''' trust store (cert-sync --user) each time. Mails received are appended to buzon.
    ''' </summary>
    Friend Function Servidor_Smtp(carpeta As String, buzon As String, sujeto As String) As Process
        IO.Directory.CreateDirectory(carpeta)
        If Not IO.File.Exists(IO.Path.Combine(carpeta, "smtp.pem")) Then
            Ejecutar("openssl", "req -x509 -newkey rsa:2048 -nodes -keyout smtp.key -out smtp.pem -days 3650 -subj " & sujeto & " -addext subjectAltName=DNS:localhost", carpeta)
        End If
        Ejecutar("sh", "-c ""cert-sync --user smtp.pem > certsync.log 2>&1""", carpeta)
        IO.File.WriteAllText(IO.Path.Combine(carpeta, "smtp.py"),
            "import ssl, sys, time" & vbLf &
            "from aiosmtpd.controller import Controller" & vbLf &
            "from aiosmtpd.smtp import AuthResult" & vbLf &
            "class Buzon:" & vbLf &
            "    async def handle_DATA(self, server, session, envelope):" & vbLf &
            "        open(sys.argv[1], 'ab').write(envelope.content)" & vbLf &
            "        return '250 OK'" & vbLf &
            "def usuario(server, session, envelope, mechanism, data):" & vbLf &
            "    return AuthResult(success=(data.login, data.password) == (b'drasara', b'drasara'))" & vbLf &
            "ctx = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)" & vbLf &
            "ctx.load_cert_chain('smtp.pem', 'smtp.key')" & vbLf &
            "ctx.set_ciphers('DEFAULT:@SECLEVEL=0')  # Mono's TLS client offers only older signature algorithms" & vbLf &
            "Controller(Buzon(), hostname='127.0.0.1', port=25, tls_context=ctx, authenticator=usuario).start()" & vbLf &
            "time.sleep(600)" & vbLf)
        Dim p = Process.Start(New ProcessStartInfo("/usr/bin/python3", "smtp.py " & buzon) With {.UseShellExecute = False, .WorkingDirectory = carpeta})
        Esperar_Puerto(25, 100)
        Return p
    End Function
End Module
