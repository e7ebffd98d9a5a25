Imports System.Data.Odbc
Imports DRATEREX

' One program per test process: every test class shares its forms and globals, so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the program started as the menu starts it (main form frmMenu, the menu's command line,
''' out/Pgm as working folder laid by ./run.sh setup), the OMO feeds and the templates served over HTTP from
''' config/036_DRATEREX/www, and a script that answers each window the program opens as a dialog.
''' The main form is never closed: its FormClosing ends the process.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"
    Private _http As Process

    Friend Function Menu() As frmMenu
        Dim frm = DRATEREX.My.MyProject.Forms.frmMenu
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            _http = Process.Start(New ProcessStartInfo("sh", "-c ""(while kill -0 " & Process.GetCurrentProcess().Id & " 2>/dev/null; do sleep 1; done; kill $$) & " &
                                  "exec python3 -m http.server 8089 --bind 127.0.0.1 --directory '" & IO.Path.Combine(Raiz, "config", "036_DRATEREX", "www") & "'""") With {.UseShellExecute = False, .RedirectStandardError = True})
            ' The server stops with this test process (ProcessExit does not run when the test host is ended).
            For i = 1 To 50
                Try
                    Using c As New Net.Sockets.TcpClient("127.0.0.1", 8089)
                    End Using
                    Exit For
                Catch ex As Net.Sockets.SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            AddHandler frm.Load, Sub() LineaComandos = "SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
            frm.Show()
            Esperar(20)
        End If
        Return frm
    End Function

    Friend Sub Esperar(veces As Integer)
        For i = 1 To veces
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>A step of a script: what to do on the window of type T when it opens.</summary>
    Friend Function Paso(Of T As Form)(accion As Action(Of T)) As KeyValuePair(Of Type, Action(Of Form))
        Return New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) accion(DirectCast(f, T)))
    End Function

    ''' <summary>
    ''' Runs accion; each window it opens whose type has a step gets that step once, and each message box is
    ''' answered Yes. Gives back the message boxes' texts; an exception of a step is thrown afterwards. A step
    ''' runs under a watcher of its own, since the dialogs it opens block the one that started it.
    ''' </summary>
    Friend Function Guion(accion As Action, ParamArray pasos() As KeyValuePair(Of Type, Action(Of Form))) As String
        Dim textos As New List(Of String)
        Dim hechos As New HashSet(Of Form)
        Dim vistos As New HashSet(Of Form)   ' a window gets its step on the tick after it is first seen, once its Load has run
        ' (a dialog, not while another dialog is the active form: Mono ignores its Close then)
        Dim terminados As New HashSet(Of Form)   ' dialogs whose steps have run
        Dim fallo As Exception = Nothing
        Dim vigias As New List(Of Timer)
        Dim vigilar As Func(Of Timer) = Nothing
        vigilar = Function()
                      Dim tmr As New Timer With {.Interval = 200}
                      AddHandler tmr.Tick, Sub()
                                               Dim activa = Form.ActiveForm   ' read once: it is asked of the X server each time
                                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                   Dim libre = Not f.Modal OrElse activa Is Nothing OrElse activa Is f OrElse Not activa.Modal
                                                   If f.GetType().Name.Contains("MessageBox") Then
                                                       textos.Add(String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                                  Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f)))))
                                                       f.DialogResult = DialogResult.Yes
                                                   ElseIf f.Visible AndAlso libre AndAlso terminados.Contains(f) Then
                                                       f.Close()   ' still open after its step: its Close came while another dialog was active
                                                   ElseIf f.Visible AndAlso libre AndAlso Not vistos.Add(f) AndAlso Not hechos.Contains(f) Then
                                                       For Each p In pasos.Where(Function(x) x.Key Is f.GetType())
                                                           hechos.Add(f)
                                                           vigilar()
                                                           Try
                                                               p.Value.Invoke(f)
                                                           Catch ex As Exception
                                                               If fallo Is Nothing Then fallo = ex
                                                               f.Close()
                                                           End Try
                                                       Next
                                                       If f.Modal AndAlso hechos.Contains(f) Then terminados.Add(f)
                                                   End If
                                               Next
                                           End Sub
                      vigias.Add(tmr)
                      tmr.Start()
                      Return tmr
                  End Function
        vigilar()
        Try
            accion()
        Finally
            vigias.ForEach(Sub(t) t.Stop())
        End Try
        If fallo IsNot Nothing Then Throw New Exception("paso: " & fallo.Message & " | " & String.Join(" | ", textos), fallo)
        Return String.Join(" | ", textos)
    End Function

    ''' <summary>The date of the graphics chosen in frmFecha, as the user picks it.</summary>
    Friend Function Fecha(dia As Date) As KeyValuePair(Of Type, Action(Of Form))
        Return Paso(Of frmFecha)(Sub(f)
                                     f.DateTimePicker1.Value = dia
                                     f.btn_aceptar.PerformClick()
                                 End Sub)
    End Function

    Friend Sub Sql(texto As String)
        Using cn As New System.Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function Valor(texto As String) As Object
        Using cn As New System.Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>The text frame of a document saved by the Illustrator stand-in.</summary>
    Friend Function Texto(fichero As String, marco As String) As String
        Return XElement.Load(fichero).Descendants("TextFrame").First(Function(x) CStr(x.Attribute("Name")) = marco).Attribute("Contents").Value
    End Function

    ''' <summary>Raises a button's Click as the user's click does: Mono's PerformClick does nothing on a hidden button (it asks CanSelect), and the menus keep theirs hidden.</summary>
    Friend Sub Pulsar(boton As Button)
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(boton, {EventArgs.Empty})
    End Sub

    ''' <summary>The 2015 menu (frmMenu's hidden "2015" button) on the graphics date, its button, then the steps of the form it opens.</summary>
    Friend Function Menu2015(dia As Date, boton As Func(Of frmMenuWelrodorLio2015, Button), ParamArray pasos() As KeyValuePair(Of Type, Action(Of Form))) As String
        Dim frm = Menu()
        Return Guion(Sub() Pulsar(frm.btn_WelrodorLio2015),
                     {Fecha(dia), Paso(Of frmMenuWelrodorLio2015)(Sub(f)
                                                                      Pulsar(boton(f))
                                                                      f.Close()
                                                                  End Sub)}.Concat(pasos).ToArray())
    End Function
End Module
