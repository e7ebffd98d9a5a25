Imports DORBEREL

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the agency's menu (frmMenu) opened once as 029 starts it (its command line, out/Pgm as
''' working folder, the es-ES culture run.sh gives the programs), the rows of db/013 put back before each test,
''' and helpers that answer message boxes and work inside the dialogs the menu opens.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    Friend Function Menu() As frmMenu
        Dim frm = DORBEREL.My.MyProject.Forms.frmMenu
        ' es-ES as run.sh starts the programs (LANG); each test runs on its own thread
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            frm.Show()
            Application.DoEvents()
        End If
        Return frm
    End Function

    ''' <summary>Puts back the rows of db/013 (ids 13001-13999) and the menu.</summary>
    Friend Function Recargar() As frmMenu
        For Each t In {"Agencia_Planificacion WHERE idPlanificacion >= 13001 OR idCompe = 13001", "Agencia_Colaboradores WHERE idColaborador >= 13001",
                       "Agencia_Clientes WHERE idCliente >= 13001", "Agencia_Servicios WHERE idCliente >= 13001",
                       "Agencia_PartidosExcluidos WHERE idCompe = 13001", "Calendario WHERE idCompe = 13001", "Equipos WHERE idEquipo = 13003", "HistoricoCambios WHERE Tabla LIKE 'Agencia%'"}
            Sql("DELETE FROM " & t)
        Next
        Cargar_Sql("db", "013_DORBEREL.sql")
        Return Menu()
    End Function

    ''' <summary>Runs accion; each message box it opens is answered Yes and its texts are given back.</summary>
    Friend Function Responder(accion As Action) As String
        Return String.Join(" | ", Contestar(accion, ms:=150))
    End Function

    ''' <summary>
    ''' Runs abrir, which shows a dialog of type T (ShowDialog); once it is on screen, hacer works in it and the
    ''' dialog is closed (if hacer didn't close it), so abrir returns.
    ''' </summary>
    Friend Sub EnDialogo(Of T As Form)(abrir As Action, hacer As Action(Of T))
        Dim tmr As New Timer With {.Interval = 100}
        Dim fallo As Exception = Nothing
        AddHandler tmr.Tick, Sub()
                                 Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso Enfocada(x))
                                 If f Is Nothing Then Exit Sub
                                 tmr.Stop()
                                 Try
                                     hacer(f)
                                 Catch ex As Exception
                                     fallo = ex
                                 End Try
                                 If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                             End Sub
        tmr.Start()
        abrir()
        tmr.Stop()
        If fallo IsNot Nothing Then Throw New Exception("en " & GetType(T).Name, fallo)
    End Sub

    Friend Sub Clic(dgv As DataGridView, fila As Integer, Optional columna As Integer = 0)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Friend Function Fila(dgv As DataGridView, columna As Object, valor As Object) As Integer
        For i = 0 To dgv.RowCount - 1
            If CStr(dgv.Item(columna, i).Value) = CStr(valor) Then Return i
        Next
        Return -1
    End Function

    Friend Sub Elegir(cb As Object, indice As Object)
        For i = 0 To cb.Items.Count - 1
            If CStr(cb.Items(i).indice) = CStr(indice) Then cb.SelectedIndex = i : Exit Sub
        Next
        Throw New ArgumentException("no item " & CStr(indice))
    End Sub
End Module
