Imports System.Diagnostics
Imports System.Reflection
Imports System.Reflection.Emit

''' <summary>
''' What the tests share: the menu opened once as its start opens it (frmMenu, the default instance the
''' sub-menus read), the suite's out/ folder as working folder (C: links laid by ./run.sh setup), the
''' database, local servers started from Debian's Python packages, and the closing of message boxes.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Temporal As String = IO.Path.Combine(IO.Path.GetTempPath(), "menu029_tests")
    Friend Const BASE_DATOS As String = "rallalin_allsports"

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

    ''' <summary>
    ''' Writes a small program carpeta/nombre.exe that writes marca and its arguments to salida (then runs on
    ''' for ms milliseconds): the stand-in of a suite program for the launch checks.
    ''' </summary>
    Friend Sub Programa(carpeta As String, nombre As String, marca As String, salida As String, Optional ms As Integer = 0)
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
        il.Emit(OpCodes.Ldc_I4, ms)
        il.Emit(OpCodes.Call, GetType(Threading.Thread).GetMethod("Sleep", {GetType(Integer)}))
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
        If puerto <> 0 Then Esperar_Puerto(puerto, 100)
        Return p
    End Function

    ''' <summary>
    ''' SMTP server on localhost:25 (python3-aiosmtpd) with STARTTLS, as the menu's SmtpClient asks (EnableSsl),
    ''' and the user of ParametrosMail3; its certificate, made once, is put in Mono's trust store
    ''' (cert-sync --user) each time. Mails received are appended to buzon.
    ''' </summary>
    Friend Function ServidorSmtp(buzon As String) As Process
        Return Servidor_Smtp(Temporal, buzon, "/CN=localhost")
    End Function

    ''' <summary>Runs accion and closes each message box it opens, giving back their texts.</summary>
    Friend Function ConMensajes(accion As Action) As List(Of String)
        Return Contestar(accion, DialogResult.None, ms:=300)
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
