Imports OE_ALINEACIONES_MULTIDEPORTE_MYSQL

''' <summary>
''' What the tests share: the menu frmMenu opened once as the menu 029 starts it (its command line, out/Pgm laid by
''' ./run.sh setup), the rows of db/021 put back before each test, the dialogs it opens driven while they are shown,
''' and every message box answered Yes (its text kept in Mensajes).
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Friend ReadOnly Mensajes As New List(Of String)
    Private Responder As Timer

    Friend Function Menu() As frmMenu
        Dim frm = OE_ALINEACIONES_MULTIDEPORTE_MYSQL.My.MyProject.Forms.frmMenu
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            AddHandler frm.Load, Sub() LineaComandos = "SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
            frm.Show()
            For i = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
            Responder = Contestar_Siempre(Mensajes)
        End If
        Return frm
    End Function

    ''' <summary>Puts back the rows of db/021 (leagues 2101 and 2102) and clears what the jobs wrote.</summary>
    Friend Function Recargar() As frmMenu
        For Each s In {"DELETE FROM Estadisticas_OD_Jugadores_Partidos WHERE idCompe IN (2101, 2102)",
                       "DELETE FROM Estadisticas_OD_Jugadores_Acumuladas WHERE idCompe IN (2101, 2102)",
                       "DELETE FROM Estadisticas_OD_Equipos_Partidos WHERE idCompe IN (2101, 2102)",
                       "DELETE FROM Estadisticas_OD_Equipos_Acumuladas WHERE idCompe IN (2101, 2102)",
                       "DELETE FROM Fichas_OD_Compe WHERE idCompeUnico BETWEEN 2101 AND 2199",
                       "DELETE FROM Fichas_OD_Config WHERE idColumnasWeb BETWEEN 2101 AND 2199",
                       "DELETE FROM Fichas_OD_Estadisticas_W WHERE idColumnasWeb BETWEEN 2101 AND 2199",
                       "UPDATE Jugadores SET webJugador = '' WHERE idJugador BETWEEN 210101 AND 210399"}
            Sql(s)
        Next
        Cargar_Sql("db", "021_OEALINEACIONESMULTIDEPORTEMYSQL.sql")
        Mensajes.Clear()
        Return Menu()
    End Function

    ''' <summary>Runs abrir, which shows a T with ShowDialog; while it is shown usar works on it, then it is closed.</summary>
    Friend Sub EnDialogo(Of T As Form)(abrir As Action, usar As Action(Of T))
        Dim fallo As Exception = Nothing
        Dim usado = False
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                 If f Is Nothing OrElse Not f.Visible OrElse Not Enfocada(f) Then Return
                                 tmr.Stop()
                                 usado = True
                                 Try
                                     usar(f)
                                 Catch ex As Exception
                                     fallo = ex
                                 End Try
                                 f.Close()
                             End Sub
        tmr.Start()
        Try
            abrir()
        Finally
            tmr.Stop()
        End Try
        If fallo IsNot Nothing Then Throw New Exception("En " & GetType(T).Name & ": " & fallo.Message, fallo)
        Assert.True(usado, GetType(T).Name & " no se abrió")
    End Sub

    ''' <summary>A click on a cell as the user gives it: CellContentClick (content) or CellClick, at that cell.</summary>
    Friend Sub Clic(dgv As DataGridView, columna As Integer, fila As Integer, Optional contenido As Boolean = False)
        If Not contenido Then dgv.CurrentCell = dgv.Item(columna, fila)
        GetType(DataGridView).GetMethod(If(contenido, "OnCellContentClick", "OnCellClick"), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Friend Sub Elegir(cb As ComboBox, indice As Object)
        For i = 0 To cb.Items.Count - 1
            If CStr(cb.Items(i).indice) = CStr(indice) Then cb.SelectedIndex = i : Exit Sub
        Next
        Throw New ArgumentException("no item " & CStr(indice))
    End Sub

    ''' <summary>Rows of a web table as the browser copies them: cells split by tabs, one line per row.</summary>
    Friend Function Tabla_Web(ParamArray filas() As String) As String
        Return String.Join(vbCrLf, filas.Select(Function(f) f.Replace("|", vbTab)))
    End Function
End Module
