Imports System.Data
Imports OE_MNTO_DRASARA_MYSQL

''' <summary>
''' What the tests share: frmMenu opened once as the menu starts it (its command line, out/Pgm as working folder
''' laid by ./run.sh setup), the rows of db/018 put back, and the answers to the dialogs the jobs open. The menu
''' is never closed: its FormClosing ends the process.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    Friend Function Menu() As frmMenu
        Dim frm = OE_MNTO_DRASARA_MYSQL.My.MyProject.Forms.frmMenu
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            AddHandler frm.Load, Sub() LineaComandos = "SERVIDOR=C:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
            frm.Show()
            Esperar()
        End If
        Return frm
    End Function

    ''' <summary>Deletes the rows with ids 18xxx of the tables the jobs write and loads db/018 again.</summary>
    Friend Function Recargar() As frmMenu
        For Each t In {"Arbitros WHERE idArbitro >= 18000", "Televisiones WHERE idTV >= 18000 AND idTV < 19000",
                       "Servicios WHERE idCompe IN (18001, 18002, 18003)", "Competiciones WHERE idCompe IN (18001, 18002, 18003)",
                       "Conceptos WHERE idTipo = 10 AND idConcepto >= 18000", "HistoricoCambios WHERE Tabla = 'Arbitros'"}
            Sql("DELETE FROM " & t)
        Next
        Cargar_Sql("db", "018_OEMNTODRASARAMYSQL.sql")
        Return Menu()
    End Function

    Friend Sub Esperar()
        For i = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(30)
        Next
    End Sub

    ''' <summary>
    ''' Runs accion; each message box it opens is answered Yes, an input box (a plain Form with a TextBox) gets sEntrada, and their texts are given back.
    ''' </summary>
    Friend Function Responder(accion As Action, Optional sEntrada As String = "") As String
        Return String.Join(" | ", Contestar(accion, otra:=Sub(f)
                                                              If f.GetType() Is GetType(Form) AndAlso Controles(f).OfType(Of TextBox)().Any() Then
                                                                  Controles(f).OfType(Of TextBox)().First().Text = sEntrada
                                                                  f.DialogResult = DialogResult.OK
                                                              End If
                                                          End Sub, ms:=150))
    End Function

    ''' <summary>
    ''' Clicks boton, whose handler opens a T with ShowDialog; accion runs on that T, which is then closed.
    ''' </summary>
    Friend Sub EnDialogo(Of T As Form)(boton As Object, accion As Action(Of T))
        Dim fallo As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim frm = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                 If frm Is Nothing OrElse Not frm.Visible OrElse Not Enfocada(frm) Then Exit Sub
                                 tmr.Stop()
                                 Try
                                     Esperar()
                                     accion(frm)
                                 Catch ex As Exception
                                     fallo = ex
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub
        tmr.Start()
        If TypeOf boton Is Button Then CType(boton, Button).PerformClick() Else CType(boton, ToolStripItem).PerformClick()
        tmr.Stop()
        If fallo IsNot Nothing Then Throw New Exception(fallo.Message, fallo)
    End Sub

    Friend Function Controles(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(h) {h}.Concat(Controles(h)))
    End Function

    ''' <summary>A click on a cell of the grid's row, as the user gives it (its CellClick handler runs).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer)
        dgv.CurrentCell = dgv.Item(0, fila)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(0, fila)})
    End Sub

    Friend Function Fila(dgv As DataGridView, columna As Object, valor As Object) As Integer
        For i = 0 To dgv.RowCount - 1
            If Trim(CStr(dgv.Item(columna, i).Value)) = CStr(valor) Then Return i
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
