''' <summary>
''' Lo que comparten los tests: el programa arrancado como lo arranca el menú (FrmMenu, carpeta out/Pgm que
''' deja ./run.sh setup), la configuración servida por HTTP desde config/015_DalmeNex/www y un guion que
''' contesta cada ventana que el programa abre como diálogo. El formulario principal no se cierra.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Config As String = IO.Path.Combine(Raiz, "config", "015_DalmeNex", "www", "garbeto", "config")
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Private _http As Process

    ''' <summary>
    ''' El menú arrancado con el deporte elegido (por su nombre en la lista) y el primer idioma de narración. Otro
    ''' deporte es otra sesión del programa (la de antes acabaría con el End de su Salir): sus ventanas se
    ''' desechan, el DataSet del partido se vacía y el arranque del menú se hace de nuevo.
    ''' </summary>
    Friend Function Menu(Optional deporte As String = "Baloncesto") As FrmMenu
        Dim frm = DalmeNex.My.MyProject.Forms.FrmMenu
        Dim arranque = {Elegir(Of FrmTipoPartido2)(Function(f) f.CbItems, deporte, Function(f) f.CmdAceptar),
                        Elegir(Of FrmTipoPartido2)(Function(f) f.CbItems, 0, Function(f) f.CmdAceptar)}
        If frm.Visible AndAlso frm.LabelDeporte.Text <> deporte Then
            DalmeNex.My.MyProject.Forms.FrmMainFlow = Nothing   ' desechadas, con sus relojes
            DalmeNex.My.MyProject.Forms.FrmDeportes = Nothing
            DsBaseDatos.Tables.Clear()
            _xml = Nothing
            bActivate = False : DeporteElegido = -1 : IdiomaNarracion = ""   ' lo que pone FrmMenu_Load
            Guion(Sub()
                      frm.Refresh()
                      Esperar(20)
                  End Sub, arranque)
        End If
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            For Each f In {"GSP_CNF_00001.Xml", "GS_IDM_00024_00000.Xml"}
                IO.File.Copy(IO.Path.Combine(Config, f), "/Drasara/Config/" & f, True)
            Next
            IO.File.Delete("/Drasara/Config/GS_IDM_00024_00009.Xml")   ' llega por la descarga del arranque
            _http = Servidor_Http(IO.Path.Combine(Raiz, "config", "015_DalmeNex", "www"), 8089)
            Guion(Sub()
                      frm.Show()
                      Esperar(40)
                  End Sub, arranque)
        End If
        Return frm
    End Function

    Private _xml As String

    ''' <summary>
    ''' El partido 15001 elegido desde el menú (competición y fecha de MySQL), con sus alineaciones, máquina de
    ''' transmisión DISCO015 y la primera parte comenzada. Devuelve el XML copiado a la carpeta de transmisión.
    ''' </summary>
    Friend Function AbrirPartido() As String
        Dim frm = Menu()
        If _xml IsNot Nothing Then Return _xml
        Sql("DELETE FROM Noticias WHERE idSeccion = 10000 AND idCompe = 15001")
        Vaciar("c:\drasara\partidos\15001")
        Dim online = "/Drasara/D015/drasara/online/POB_15001_01_01_15011_15012.Xml"
        If IO.File.Exists(online) Then IO.File.Delete(online)
        Dim pasos As New List(Of KeyValuePair(Of Type, Action(Of Form))) From {
              Paso(Of FrmSelBDC)(Sub(f)
                                     f.LstDescripcion.SelectedIndex = f.LstDescripcion.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = "Liga 015 Baloncesto")
                                     f.CbFechas.SelectedIndex = f.CbFechas.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = "15-01-2024")
                                     f.List1.SelectedIndex = 0
                                     f.BtnActivar.PerformClick()
                                     f.BtnSalir.PerformClick()
                                 End Sub),
              Paso(Of FrmAlineacion2)(Sub(f)
                                          f._CmdAli_0.PerformClick()
                                          f._CmdAli_2.PerformClick()
                                      End Sub),
              Paso(Of FrmMainFlow)(Sub(f)
                                       Hasta(Function() f.MenuDetener.Enabled)   ' arranque del partido (Paint) hecho
                                       f._CmdBasket_8.PerformClick()   ' comienza la primera parte
                                       _xml = If(IO.File.Exists(online), IO.File.ReadAllText(online), "")
                                       f.DialogResult = DialogResult.OK   ' se oculta sin desecharse, como la X de un diálogo
                                   End Sub)}
        pasos.AddRange(ArranqueNarracion())
        Guion(Sub() frm.CmdSelCompe.PerformClick(), pasos.ToArray())
        Return _xml
    End Function

    ''' <summary>FrmCInicial: los cinco primeros de cada plantilla como titulares.</summary>
    Friend Function Titulares() As KeyValuePair(Of Type, Action(Of Form))
        Return Paso(Of FrmCInicial)(Sub(f)
                                        For i = 0 To 4
                                            f._ListJugadores_0.SetSelected(i, True)
                                            f._ListJugadores_1.SetSelected(i, True)
                                        Next
                                        f.CmdAceptar.PerformClick()
                                    End Sub)
    End Function

    ''' <summary>Los diálogos del arranque de la narración (Paint de FrmMainFlow): máquina DISCO015, espectadores,
    ''' cinco titulares por equipo, equipaciones y lado del campo.</summary>
    Private Function ArranqueNarracion() As KeyValuePair(Of Type, Action(Of Form))()
        Return {
              Elegir(Of FrmSelDir2)(Function(f) f.CbMaquinas0, "DISCO015", Function(f) f.Command1),
              Paso(Of FrmEspectadores)(Sub(f)
                                           f.CbPorcentaje.SelectedIndex = 50
                                           f.CmdAceptar.PerformClick()
                                       End Sub),
              Titulares(),
              Elegir(Of FrmTipoPartido2)(Function(f) f.CbItems, 0, Function(f) f.CmdAceptar),
              Elegir(Of FrmTipoPartido2)(Function(f) f.CbItems, 1, Function(f) f.CmdAceptar),
              Paso(Of FrmCampoBaloncesto)(Sub(f)
                                              Activar(f)
                                              f.Frame1.Controls.OfType(Of RadioButton)().First().Checked = True
                                              f.CmdAceptar1.PerformClick()
                                          End Sub)}
    End Function

    ''' <summary>La pantalla de narración del partido abierto, otra vez a la vista.</summary>
    Friend Function Narracion() As FrmMainFlow
        AbrirPartido()
        Dim f = DalmeNex.My.MyProject.Forms.FrmMainFlow
        ' Mono vuelve a cargar la ventana al mostrarla: su arranque vuelve a pedir sus diálogos.
        If Not f.Visible Then Guion(Sub()
                                        f.Show()
                                        Esperar(10)
                                        Hasta(Function() Application.OpenForms.Cast(Of Form).All(Function(x) Not x.Visible OrElse TypeOf x Is FrmMenu OrElse TypeOf x Is FrmMainFlow))
                                    End Sub, ArranqueNarracion())
        Return f
    End Function

    ''' <summary>Espera, atendiendo la cola de mensajes, a que se cumpla la condición (como mucho 60 s).</summary>
    Friend Sub Hasta(condicion As Func(Of Boolean))
        For i = 1 To 1200
            If condicion() Then Exit Sub
            Esperar(1)
        Next
    End Sub

    Friend Sub Esperar(veces As Integer)
        For i = 1 To veces
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>Paso que marca el elemento n (o el que se llama así) de una lista y pulsa el botón.</summary>
    Friend Function Elegir(Of T As Form)(lista As Func(Of T, ListControl), elemento As Object, boton As Func(Of T, Button)) As KeyValuePair(Of Type, Action(Of Form))
        Return Paso(Of T)(Sub(f)
                              Dim l = lista(f)
                              Dim items As IList = If(TypeOf l Is ComboBox, DirectCast(DirectCast(l, ComboBox).Items, IList), DirectCast(l, ListBox).Items)
                              Dim i = If(TypeOf elemento Is Integer, CInt(elemento),
                                         items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = CStr(elemento)))
                              l.SelectedIndex = i
                              boton(f).PerformClick()
                          End Sub)
    End Function

    ''' <summary>
    ''' Borra los ficheros de una carpeta del programa, nombrada como él la nombra (la carpeta queda: en Linux
    ''' "partidos" y "Partidos" pueden ser dos, y el programa nombra la suya de las dos formas).
    ''' </summary>
    Friend Sub Vaciar(carpeta As String)
        If IO.Directory.Exists(carpeta) Then Array.ForEach(IO.Directory.GetFiles(carpeta), AddressOf IO.File.Delete)
    End Sub
End Module
