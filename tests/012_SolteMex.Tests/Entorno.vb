''' <summary>
''' Lo que comparten los tests: la carpeta out/Pgm donde arranca el programa, su configuración
''' (config/012_SolteMex/www, servida por HTTP en el puerto 8089 que nombra CFG_MYSQL_CONNECTION.Xml) y un guion
''' que contesta cada ventana que el programa abre como diálogo.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Www As String = IO.Path.Combine(Raiz, "config", "012_SolteMex", "www")
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Private _http As Process

    ''' <summary>Deja la configuración en /Drasara/Config (menos un archivo, que trae la descarga) y el servidor HTTP en marcha.</summary>
    Friend Sub Preparar()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("es-ES")   'as run.sh starts it
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        If _http IsNot Nothing Then Exit Sub
        Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
        For Each f In IO.Directory.GetFiles(IO.Path.Combine(Www, "garbeto", "config"))
            IO.File.Copy(f, "/Drasara/Config/" & IO.Path.GetFileName(f), True)
        Next
        IO.File.Delete("/Drasara/Config/GS_TEXTOS_TENIS_1.Xml")
        _http = Servidor_Http(Www, 8089)
    End Sub

    ''' <summary>Para el servidor HTTP: el programa descarga sólo al arrancar, y el puerto es de toda la suite.</summary>
    Friend Sub PararHttp()
        If Not _http.HasExited Then _http.Kill()
    End Sub

    Friend Sub Esperar(veces As Integer)
        For i = 1 To veces
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>Marca en la lista el elemento que se llama así (ELista.ToString).</summary>
    Friend Sub Marcar(lista As ListControl, nombre As String)
        Dim items As IList = If(TypeOf lista Is ComboBox, CType(CType(lista, ComboBox).Items, IList), CType(lista, ListBox).Items)
        Dim i = items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = nombre)
        If i < 0 Then Throw New Exception("no está '" & nombre & "' en " & lista.Name)
        lista.SelectedIndex = i
    End Sub

    ''' <summary>El botón de opción de ese texto, a cualquier profundidad (los que FrmDatos crea en ejecución).</summary>
    Friend Function Opcion(padre As Control, texto As String, Optional raiz As Boolean = True) As RadioButton
        For Each c As Control In padre.Controls
            If TypeOf c Is RadioButton AndAlso c.Text = texto Then Return CType(c, RadioButton)
            Dim r = Opcion(c, texto, False)
            If r IsNot Nothing Then Return r
        Next
        If raiz Then Throw New Exception("no hay opción '" & texto & "' en " & padre.Name & ": " & String.Join("; ", Textos(padre)))
        Return Nothing
    End Function

    Private Function Textos(padre As Control) As List(Of String)
        Dim l As New List(Of String)
        For Each c As Control In padre.Controls
            If c.Visible AndAlso c.Text <> "" Then l.Add(c.Name & "=" & c.Text)
            l.AddRange(Textos(c))
        Next
        Return l
    End Function

    ''' <summary>El Click de un control (también oculto o sin foco posible).</summary>
    Friend Sub Pulsar(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Un clic en el panel (su MouseUp), en coordenadas del panel.</summary>
    Friend Sub Clic(c As Control, x As Integer, y As Integer)
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub
End Module
