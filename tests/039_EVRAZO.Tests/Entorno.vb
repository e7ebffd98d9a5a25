Imports System.Data
Imports EVRAZO

''' <summary>
''' What the tests share: the start (frmPlanificar) opened once as the menu starts it, at level 99 (FrmModo closed
''' as it comes, Servidor), in a Spanish culture (the dates go through the short date text), out/Pgm as working
''' folder; db/039 put back before each test; the answers to the message boxes and dialogs. The start is never
''' closed for good: its FormClosing ends the process.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Friend ReadOnly HOY As String = Format(Today, "dd-MM-yyyy")

    Friend Function Recargar() As frmPlanificar
        Dim frm = EVRAZO.My.MyProject.Forms.frmPlanificar
        If Not frm.Visible Then
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            AddHandler frm.Load, Sub() LineaComandos = "SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
            Responder(Sub()
                          frm.Show()
                          Esperar()
                      End Sub)
        End If
        Sql("DELETE FROM Documentadores_Planificacion WHERE idCompe BETWEEN 39001 AND 39999")
        Cargar_Sql("db", "039_EVRAZO.sql")
        Return frm
    End Function

    ''' <summary>The toolbar button pressed (the one of the screen on show is disabled), then the search of the
    ''' screen run and league 39001 ticked.</summary>
    Friend Function Buscar(boton As ToolStripButton, f As frmPlanificar_DOC_CAL_FEC) As frmPlanificar_DOC_CAL_FEC
        If boton.Enabled Then boton.PerformClick()
        f.btnBuscar.PerformClick()
        Clic(f.dgvCom, Fila(f.dgvCom, 1, 39001), 0)
        Return f
    End Function

    Friend Sub Esperar()
        For i = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(30)
        Next
    End Sub

    ''' <summary>
    ''' Runs accion; each message box it opens is answered with respuesta (its texts are given back), and each other
    ''' dialog (FrmModo, frmPlanificar_DOC_DOC) is handed once to enDialogo, then closed if still open.
    ''' </summary>
    Friend Function Responder(accion As Action, Optional enDialogo As Action(Of Form) = Nothing, Optional respuesta As DialogResult = DialogResult.Yes) As String
        Return String.Join(" | ", Contestar(accion, respuesta, Modales(enDialogo), 150))
    End Function

    ''' <summary>A click on a cell of the grid, as the user gives it (its CellClick handler runs).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer, columna As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Friend Function Fila(dgv As DataGridView, columna As Integer, valor As Object) As Integer
        For i = 0 To dgv.RowCount - 1
            If CStr(dgv.Item(columna, i).Value) = CStr(valor) Then Return i
        Next
        Throw New ArgumentException("no row " & CStr(valor))
    End Function

    Friend Sub Elegir(cb As ComboBox, indice As Object)
        For i = 0 To cb.Items.Count - 1
            If CStr(cb.Items(i).indice) = CStr(indice) Then cb.SelectedIndex = i : Exit Sub
        Next
        Throw New ArgumentException("no item " & CStr(indice))
    End Sub
End Module
