Imports OE_RANKINGS_EDITOR

''' <summary>
''' What the tests share: frmEditor opened once as the start opens it (from out/Pgm, laid by ./run.sh setup) with the
''' server and level the menu passes, the rows of db/020 put back before each test, the dialogs it opens driven while
''' they are shown, and every message box answered Yes (its text kept in Mensajes).
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Friend ReadOnly Mensajes As New List(Of String)
    Private Responder As Timer

    Friend Function Editor() As frmEditor
        Dim frm = OE_RANKINGS_EDITOR.My.MyProject.Forms.frmEditor
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            frm.Show()
            For i = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
            ' The menu's SERVIDOR=c:&NIVELUSER=99 (the test host's own command line carries none)
            Unidad_Servidor = "c:"
            Nivel_Usuario = 99
            Responder = Contestar_Siempre(Mensajes)
        End If
        Return frm
    End Function

    ''' <summary>Drops the tables the tests made (named "TEST 20 ..."), reloads db/020 and shows football's tables.</summary>
    Friend Function Recargar() As frmEditor
        Sql("DELETE FROM ClasificacionesXmlDetalle WHERE idTabla IN (SELECT idTabla FROM ClasificacionesXml WHERE nbTabla LIKE 'TEST 20 %')")
        Sql("DELETE FROM ClasificacionesXml WHERE nbTabla LIKE 'TEST 20 %'")
        Cargar_Sql("db", "020_OERANKINGSEDITOR.sql")
        Dim frm = Editor()
        Mensajes.Clear()
        Elegir(frm.cb_idDeporte, 1)
        frm.Sacar_Tablas_Deporte()      ' the tables again and the fields cleared, as a change of sport does
        Return frm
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
                                 If f.Visible Then f.Close()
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

    ''' <summary>A click on a cell as the user gives it (CellClick at that cell).</summary>
    Friend Sub Clic(dgv As DataGridView, columna As Integer, fila As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Friend Function Fila(dgv As DataGridView, columna As String, valor As Object) As Integer
        For i = 0 To dgv.RowCount - 1
            If CStr(dgv.Item(columna, i).Value) = CStr(valor) Then Return i
        Next
        Throw New ArgumentException("no row " & CStr(valor))
    End Function

    ''' <summary>Picks the item whose key (indice, else indice2) is the one given.</summary>
    Friend Sub Elegir(cb As ComboBox, clave As Object, Optional bIndice2 As Boolean = False)
        For i = 0 To cb.Items.Count - 1
            If CStr(If(bIndice2, cb.Items(i).indice2, cb.Items(i).indice)) = CStr(clave) Then cb.SelectedIndex = i : Exit Sub
        Next
        Throw New ArgumentException("no item " & CStr(clave))
    End Sub

    ''' <summary>Ticks the item of a check list whose key is the one given and selects it, as a click does.</summary>
    Friend Sub Marcar(lst As CheckedListBox, clave As Object)
        For i = 0 To lst.Items.Count - 1
            If CStr(lst.Items(i).indice2) = CStr(clave) Then
                lst.SetItemChecked(i, True)
                lst.SelectedIndex = i
                Exit Sub
            End If
        Next
        Throw New ArgumentException("no item " & CStr(clave))
    End Sub
End Module
