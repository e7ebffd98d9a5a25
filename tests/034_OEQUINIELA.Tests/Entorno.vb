Imports OE_QUINIELA

''' <summary>
''' What the tests share: the pools opened once as the menu starts it (main form frmQuiniela, the menu's command
''' line, out/Pgm as working folder laid by ./run.sh setup, es-ES as run.sh gives), the data of db/034 reloaded
''' before each test, and the answers to the message boxes it opens. The form is never closed: its FormClosing ends the process.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    Friend Function Quiniela() As frmQuiniela
        Dim frm = OE_QUINIELA.My.MyProject.Forms.frmQuiniela
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("es-ES")   'as run.sh starts it
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            AddHandler frm.Load, Sub() LineaComandos = "SERVIDOR=localhost&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
            frm.Show()
            For i = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
        End If
        Return frm
    End Function

    ''' <summary>Puts back the rows of db/034 (league 3401, pools 34016 round 1) and shows round 1 again.</summary>
    Friend Function Recargar() As frmQuiniela
        Dim frm = Quiniela()
        For Each s In {"DELETE FROM Quiniela_Calendario WHERE idCompeQuiniela IN (34016, 34017)",
                       "DELETE FROM Quiniela_Jornadas WHERE idCompeQuiniela IN (34016, 34017)",
                       "DELETE FROM Quiniela_Cantidades WHERE idCompeQuiniela IN (34016, 34017)",
                       "DELETE FROM Quiniela_Equipos WHERE idEquipo BETWEEN 34101 AND 34106",
                       "DELETE FROM Competiciones WHERE idCompe IN (3401, 34016, 34017)",
                       "DELETE FROM CompeticionesUID_Detalle WHERE idCompe IN (34016, 34017)",
                       "DELETE FROM Calendario WHERE idCompe = 3401",
                       "DELETE FROM Servicios WHERE idServicio = 34001"}
            Sql(s)
        Next
        Cargar_Sql("db", "034_OEQUINIELA.sql")
        frm.cbTrans.SelectedIndex = -1
        frm.cb_JornadaQuiniela.SelectedIndex = -1
        frm.cb_JornadaQuiniela.SelectedIndex = 0
        Return frm
    End Function

    ''' <summary>Runs accion; each message box it opens is answered Yes and its texts are given back.</summary>
    Friend Function Responder(accion As Action) As String
        Return String.Join(" | ", Contestar(accion))
    End Function

    ''' <summary>A click on a cell of the grid's row, as the user gives it (its CellClick handler runs).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(0, fila)})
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
