Imports QUAMETEC

''' <summary>
''' What the tests share: the menu frmMenu opened once as the program starts it (out/Pgm as working folder,
''' laid by ./run.sh setup), the rows of db/022 put back, and the driving of its modal windows and message boxes.
''' The menu is never closed: its FormClosing ends the process.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    Friend Function Menu() As frmMenu
        Dim frm = QUAMETEC.My.MyProject.Forms.frmMenu
        If Not frm.Visible Then
            ' Its command line, as the menu (029) gives it to the programs it starts.
            Dim menu029 As New OE_MENU_PROGRAMAS.frmMenu
            menu029.Show()
            menu029.Close()
            AddHandler frm.Load, Sub() LineaComandos = OE_MENU_PROGRAMAS.sParamUser
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            frm.Show()
            For i = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
        End If
        Nivel_Usuario = 99
        Return frm
    End Function

    ''' <summary>Puts back the rows of db/022 (ids 22xxx) as the file lays them.</summary>
    Friend Sub Recargar()
        For Each s In {"DELETE FROM Calendario WHERE idCompe IN (22001, 22009, 22012)",
                       "DELETE FROM CalendarioPruebas WHERE idCompe = 22009",
                       "DELETE FROM ClasificacionPruebas WHERE idCompe = 22009",
                       "DELETE FROM ClasificacionTenis WHERE idCompe = 22012",
                       "DELETE FROM Jugadores WHERE idJugador BETWEEN 22201 AND 22999"}
            Sql(s)
        Next
        Cargar_Sql("db", "022_QUAMETEC.sql")
    End Sub

    ''' <summary>
    ''' Runs abrir (which shows a modal window); when a window of type T is up, accion runs on it and the
    ''' window is closed. Every message box on the way is answered Yes and its texts are given back.
    ''' </summary>
    Friend Function Dialogo(Of T As Form)(abrir As Action, accion As Action(Of T)) As String
        Dim textos As New List(Of String)
        Dim hecho As Boolean = False
        Dim cerrar As Form = Nothing
        Dim fallo As Exception = Nothing
        Dim menu = Entorno.Menu()
        Dim paso As Action = Sub()
                                 Dim bCaja As Boolean = False
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") AndAlso f.Visible Then
                                         textos.Add(Texto_Mensaje(f))
                                         f.DialogResult = DialogResult.Yes
                                         bCaja = True
                                     End If
                                 Next
                                 ' A box may come from the window's Load: the window is ready on a later step.
                                 If bCaja Then Exit Sub
                                 ' Mono ignores a Close while another dialog is the active form: tried again on later steps.
                                 If hecho Then
                                     If cerrar IsNot Nothing AndAlso cerrar.Visible Then Cerrar_Enfocada(cerrar)
                                     Exit Sub
                                 End If
                                 Dim frm = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                 If frm Is Nothing Then Exit Sub
                                 If Not Enfocada(frm) Then frm.Activate() : Exit Sub
                                 hecho = True
                                 Try
                                     accion(frm)
                                 Catch ex As Exception
                                     fallo = ex
                                 End Try
                                 cerrar = frm
                                 Cerrar_Enfocada(frm)
                             End Sub
        ' Posted from another thread, so the step also runs inside the modal loops that accion opens.
        Using tmr As New Threading.Timer(Sub() menu.BeginInvoke(paso), Nothing, 200, 200)
            abrir()
            cerrar = Nothing
        End Using
        If fallo IsNot Nothing Then Throw New Exception(String.Join(" | ", textos), fallo)
        Return String.Join(" | ", textos)
    End Function

    ''' <summary>Closes f unless another dialog is the active form (Mono would ignore the Close then); else brings f up.</summary>
    Private Sub Cerrar_Enfocada(f As Form)
        If Enfocada(f) Then f.Close() Else f.Activate()
    End Sub

    ''' <summary>A click on a cell of the grid (its CellClick handler runs).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer, Optional columna As Integer = 0)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Friend Function Fila(dgv As DataGridView, columna As String, valor As Object) As Integer
        For i = 0 To dgv.RowCount - 1
            If CStr(dgv.Item(columna, i).Value) = CStr(valor) Then Return i
        Next
        Return -1
    End Function

    Friend Sub Elegir(cb As ComboBox, indice As Object)
        For i = 0 To cb.Items.Count - 1
            If CStr(cb.Items(i).indice) = CStr(indice) Then cb.SelectedIndex = i : Exit Sub
        Next
        Throw New ArgumentException("no item " & CStr(indice))
    End Sub
End Module
