Imports System.Data.Odbc

''' <summary>
''' Lo que comparten los tests: la carpeta out/Pgm donde arranca el programa, su configuración (config/023_CalleDex/www,
''' servida por HTTP en el puerto 8823 como la redacción que publica los comentarios) y un guion que contesta cada
''' ventana que el programa abre como diálogo.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Friend ReadOnly Www As String = IO.Path.Combine(Raiz, "config", "023_CalleDex", "www")
    Friend Const URL As String = "http://localhost:8823"
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"
    Private _http As Process
    ''' <summary>Lo que se escribe en cada InputBox.</summary>
    Friend Entrada As String = "50"

    ''' <summary>Deja la configuración del programa en /Drasara/Config y el servidor HTTP en marcha (una vez).</summary>
    Friend Sub Preparar()
        If _http IsNot Nothing Then Exit Sub
        Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
        For Each f In IO.Directory.GetFiles(IO.Path.Combine(Www, "garbeto", "config"))
            IO.File.Copy(f, "/Drasara/Config/" & IO.Path.GetFileName(f), True)
        Next
        _http = Process.Start(New ProcessStartInfo("python3", "-m http.server 8823 --bind 127.0.0.1 --directory """ & Www & """") With
                              {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not _http.HasExited Then _http.Kill()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Not _http.HasExited Then _http.Kill()
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Las carpetas que "c:\Drasara\" &amp; ruta puede nombrar: en Linux la primera carpeta puede estar varias veces con
    ''' otras mayúsculas (partidos y Partidos) y el programa usa la que le da Mono; se crean las que falten de ruta.
    ''' </summary>
    Friend Function Drasara(ruta As String) As String()
        Dim primera = ruta.Split("/"c)(0)
        Dim resto = ruta.Substring(primera.Length)
        Dim hay = IO.Directory.GetDirectories("/Drasara").Where(Function(d) String.Equals(IO.Path.GetFileName(d), primera, StringComparison.OrdinalIgnoreCase)).ToList()
        If hay.Count = 0 Then hay.Add("/Drasara/" & primera)
        Return hay.Select(Function(d) IO.Directory.CreateDirectory(d & resto).FullName).ToArray()
    End Function

    ''' <summary>El fichero "c:\Drasara\" &amp; ruta en la carpeta donde esté, o Nothing.</summary>
    Friend Function Fichero(ruta As String) As String
        Return Drasara(IO.Path.GetDirectoryName(ruta)).Select(Function(d) IO.Path.Combine(d, IO.Path.GetFileName(ruta))).FirstOrDefault(AddressOf IO.File.Exists)
    End Function

    Friend Function Leer(ruta As String) As String
        Dim f = Fichero(ruta)
        Assert.True(f IsNot Nothing, ruta)
        Return IO.File.ReadAllText(f)
    End Function

    Friend Sub Esperar(veces As Integer)
        For i = 1 To veces
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    Friend Function Paso(Of T As Form)(accion As Action(Of T)) As KeyValuePair(Of Type, Action(Of Form))
        Return New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) accion(DirectCast(f, T)))
    End Function

    ''' <summary>Marca en la lista el elemento que se llama así (ELista.ToString).</summary>
    Friend Sub Marcar(lista As ListControl, nombre As String)
        Dim items As IList = If(TypeOf lista Is ComboBox, CType(CType(lista, ComboBox).Items, IList), CType(lista, ListBox).Items)
        lista.SelectedIndex = items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = nombre)
    End Sub

    ''' <summary>
    ''' Ejecuta accion; cada ventana que se abre y tiene un paso de su tipo lo recibe (en orden, uno por ventana) y
    ''' cada MsgBox se contesta Sí. Devuelve los textos de los MsgBox.
    ''' </summary>
    Friend Function Guion(accion As Action, ParamArray pasos() As KeyValuePair(Of Type, Action(Of Form))) As String
        Dim textos As New List(Of String)
        Dim hechos As New HashSet(Of Form)
        Dim usados As New HashSet(Of Integer)
        Dim fallo As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") Then
                                         textos.Add(String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                    Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f)))))
                                         f.DialogResult = DialogResult.Yes
                                     ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Any() AndAlso Not hechos.Contains(f) Then
                                         ' El InputBox de Visual Basic en Mono es un Form con una caja de texto.
                                         hechos.Add(f)
                                         f.Controls.OfType(Of TextBox)().First().Text = Entrada
                                         f.DialogResult = DialogResult.OK
                                     ElseIf f.Visible AndAlso Not hechos.Contains(f) Then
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
                                 Next
                             End Sub
        tmr.Start()
        Try
            accion()
        Finally
            tmr.Stop()
        End Try
        If fallo IsNot Nothing Then Throw New Exception("paso: " & fallo.Message, fallo)
        Return String.Join(" | ", textos)
    End Function

    ''' <summary>Cierra la ventana de tipo T en cuanto vuelva a estar visible.</summary>
    Friend Sub Cerrar(Of T As Form)()
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.OfType(Of T)().Where(Function(x) x.Visible).ToList()
                                     tmr.Stop()
                                     f.Close()
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    Friend Function Valor(texto As String) As Object
        Using cn As New System.Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Friend Sub Sql(texto As String)
        Using cn As New System.Data.Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module
