''' <summary>
''' Lo que comparten los tests: la carpeta out/Pgm donde arranca el programa, su configuración (config/023_CalleDex/www,
''' servida por HTTP en el puerto 8823 como la redacción que publica los comentarios) y un guion que contesta cada
''' ventana que el programa abre como diálogo.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Www As String = IO.Path.Combine(Raiz, "config", "023_CalleDex", "www")
    Friend Const URL As String = "http://localhost:8823"
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Private _http As Process

    ''' <summary>Deja la configuración del programa en /Drasara/Config y el servidor HTTP en marcha (una vez).</summary>
    Friend Sub Preparar()
        Entrada = "50"   'lo que se escribe en cada InputBox
        If _http IsNot Nothing Then Exit Sub
        Cargar_Sql("db", "023_CalleDex.sql")   ' las filas que los tests borran (Limpiar), como las deja setup
        Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
        For Each f In IO.Directory.GetFiles(IO.Path.Combine(Www, "garbeto", "config"))
            IO.File.Copy(f, "/Drasara/Config/" & IO.Path.GetFileName(f), True)
        Next
        _http = Servidor_Http(Www, 8823)
    End Sub

    ''' <summary>
    ''' La carpeta "c:\Drasara\" &amp; ruta, creada si falta (run.sh enlaza las otras mayúsculas de una carpeta, como
    ''' Partidos y partidos u OnLine y Online, a una sola).
    ''' </summary>
    Friend Function Drasara(ruta As String) As String
        Return IO.Directory.CreateDirectory("/Drasara/" & ruta).FullName
    End Function

    ''' <summary>El fichero "c:\Drasara\" &amp; ruta, o Nothing si no está.</summary>
    Friend Function Fichero(ruta As String) As String
        Return If(IO.File.Exists("/Drasara/" & ruta), "/Drasara/" & ruta, Nothing)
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

    ''' <summary>Marca en la lista el elemento que se llama así (ELista.ToString).</summary>
    Friend Sub Marcar(lista As ListControl, nombre As String)
        Dim items As IList = If(TypeOf lista Is ComboBox, CType(CType(lista, ComboBox).Items, IList), CType(lista, ListBox).Items)
        lista.SelectedIndex = items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = nombre)
    End Sub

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
End Module
