Imports System.Data.Odbc
Imports System.Diagnostics
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Reflection.Emit

''' <summary>
''' What the tests share: the menu opened once as its start opens it (frmMenu, the default instance the
''' sub-menus read), the suite's out/ folder as working folder (C: links laid by ./run.sh setup), the
''' database, local servers started from Debian's Python packages, and the closing of message boxes.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Friend ReadOnly Temporal As String = IO.Path.Combine(IO.Path.GetTempPath(), "menu029_tests")
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"

    ''' <summary>The menu's main form, opened once. The menu's folder\Pgm\ (sArranque) is a folder of the test.</summary>
    Friend Function Menu() As OE_MENU_PROGRAMAS.frmMenu
        Dim frm = OE_MENU_PROGRAMAS.My.MyProject.Forms.frmMenu
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out")
            frm.Show()
            frm.TimerCorreos.Enabled = False
            IO.Directory.CreateDirectory(IO.Path.Combine(Temporal, "Pgm"))
            OE_MENU_PROGRAMAS.sArranque = IO.Path.Combine(Temporal, "Pgm") & "/"
            OE_MENU_PROGRAMAS.sDestino = OE_MENU_PROGRAMAS.sArranque
        End If
        Return frm
    End Function

    Friend Function Boton(frm As Form, nombre As String) As Button
        Return CType(frm.Controls.Find(nombre, True)(0), Button)
    End Function

    Friend Sub Sql(texto As String, ParamArray valores() As Object)
        Using cn As New OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                For Each v In valores
                    cmd.Parameters.AddWithValue("?", v)
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function Valor(texto As String, ParamArray valores() As Object) As Object
        Using cn As New OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                For Each v In valores
                    cmd.Parameters.AddWithValue("?", v)
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Writes a small program carpeta/nombre.exe that writes marca and its arguments to salida: the
    ''' stand-in of a suite program for the launch checks.
    ''' </summary>
    Friend Sub Programa(carpeta As String, nombre As String, marca As String, salida As String)
        Dim ab = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName(nombre), AssemblyBuilderAccess.Save, carpeta)
        Dim tb = ab.DefineDynamicModule(nombre, nombre & ".exe").DefineType("Programa", TypeAttributes.Public)
        Dim main = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, GetType(Void), {GetType(String())})
        Dim il = main.GetILGenerator()
        il.Emit(OpCodes.Ldstr, salida)
        il.Emit(OpCodes.Ldstr, marca & " ")
        il.Emit(OpCodes.Ldstr, " ")
        il.Emit(OpCodes.Ldarg_0)
        il.Emit(OpCodes.Call, GetType(String).GetMethod("Join", {GetType(String), GetType(String())}))
        il.Emit(OpCodes.Call, GetType(String).GetMethod("Concat", {GetType(String), GetType(String)}))
        il.Emit(OpCodes.Call, GetType(IO.File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
        il.Emit(OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(main, PEFileKinds.ConsoleApplication)
        ab.Save(nombre & ".exe")
    End Sub

    ''' <summary>A program run in the background; waits for its TCP port when one is given.</summary>
    Friend Function Arrancar(programa As String, argumentos As String, Optional puerto As Integer = 0, Optional carpeta As String = Nothing) As Process
        Dim psi As New ProcessStartInfo(programa, argumentos) With {.UseShellExecute = False, .WorkingDirectory = If(carpeta, Temporal)}
        IO.Directory.CreateDirectory(psi.WorkingDirectory)
        Dim p = Process.Start(psi)
        For i = 1 To 100
            If puerto = 0 Then Exit For
            Try
                Using c As New TcpClient("127.0.0.1", puerto)
                    Exit For
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return p
    End Function

    ''' <summary>
    ''' SMTP server on localhost:25 (python3-aiosmtpd) with STARTTLS, as the menu's SmtpClient asks (EnableSsl),
    ''' and the user of ParametrosMail3; its certificate, made once, is put in Mono's trust store
    ''' (cert-sync --user) each time. Mails received are appended to buzon.
    ''' </summary>
    Friend Function ServidorSmtp(buzon As String) As Process
        If Not IO.File.Exists(IO.Path.Combine(Temporal, "smtp.pem")) Then
            Arrancar("openssl", "req -x509 -newkey rsa:2048 -nodes -keyout smtp.key -out smtp.pem -days 3650 -subj /CN=localhost -addext subjectAltName=DNS:localhost").WaitForExit()
        End If
        Arrancar("sh", "-c ""cert-sync --user smtp.pem > certsync.log 2>&1""").WaitForExit()
        IO.File.WriteAllText(IO.Path.Combine(Temporal, "smtp.py"),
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
        Return Arrancar("/usr/bin/python3", "smtp.py " & buzon, 25)
    End Function

    ''' <summary>Runs accion and closes each message box it opens, giving back their texts.</summary>
    Friend Function ConMensajes(accion As Action) As List(Of String)
        Dim textos As New List(Of String)
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") Then
                                         textos.Add(String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                    Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f)))))
                                         f.Close()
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

    ''' <summary>Pumps the form messages for the given time (timers tick, started programs end).</summary>
    Friend Sub Esperar(ms As Integer, Optional hasta As Func(Of Boolean) = Nothing)
        Dim fin = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < fin AndAlso (hasta Is Nothing OrElse Not hasta())
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub
End Module
