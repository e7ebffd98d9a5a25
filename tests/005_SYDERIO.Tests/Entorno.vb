Imports SYDERIO

''' <summary>
''' What the tests share: SYDERIO's menu started once as its start makes it, the rows of db/005 put back, and the
''' answers to its message boxes and dialogs. C:\Drasara\X is /Drasara/X (the winpaths shim run.sh preloads).
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Private ReadOnly Errores As New List(Of Exception)

    Friend Function Menu() As frmMenu
        Dim frm = SYDERIO.My.MyProject.Forms.frmMenu
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("es-ES")   'as run.sh starts it
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            AddHandler Application.ThreadException, Sub(o, ev) Errores.Add(ev.Exception)
            frm.Show()
        End If
        Sql("DELETE FROM Noticias WHERE idNoticia = 5001")
        Cargar_Sql("db", "005_SYDERIO.sql")
        Unidad_OnLine = Nothing
        ' Other parts keep mail rows in Noticias with no FechaCreacion (032's 32001, 035's): the search lists
        ' every FechaCreacion and stops at them. The tests work on views of rallalin_allsports without those rows.
        Sql("CREATE DATABASE IF NOT EXISTS syderio_pruebas")
        Dim tablas As New List(Of String)
        Using cn As New Odbc.OdbcConnection(Cadena())
            cn.Open()
            Using rd = New Odbc.OdbcCommand("SELECT table_name FROM information_schema.tables WHERE table_schema = 'rallalin_allsports' AND table_type = 'BASE TABLE'", cn).ExecuteReader()
                While rd.Read() : tablas.Add(rd.GetString(0)) : End While
            End Using
        End Using
        For Each t In tablas
            Sql("CREATE OR REPLACE VIEW syderio_pruebas.`" & t & "` AS SELECT * FROM `" & t & "`" & If(t = "Noticias", " WHERE FechaCreacion IS NOT NULL", ""))
        Next
        bdMySQL = New ADODB.Connection
        bdMySQL.Open(Cadena("syderio_pruebas"))
        Return frm
    End Function

    ''' <summary>
    ''' Runs accion; each message box it opens is answered (OK/Yes) and its text kept; each other form of type T that
    ''' opens gets enVentana once and is then closed. Returns the texts of the message boxes.
    ''' </summary>
    Friend Function Responder(Of T As Form)(accion As Action, Optional enVentana As Action(Of T) = Nothing) As String
        Dim textos As New List(Of String)
        Dim vistos As New List(Of Form)
        Dim fallo As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") AndAlso f.Visible Then
                                         textos.Add(Texto_Mensaje(f))
                                         f.DialogResult = DialogResult.Yes
                                     ElseIf TypeOf f Is T AndAlso f.Visible AndAlso Enfocada(f) AndAlso Not vistos.Contains(f) Then
                                         vistos.Add(f)
                                         ' Run after this tick, so the timer keeps answering the message boxes enVentana opens.
                                         f.BeginInvoke(New Action(Sub()
                                                                      Try
                                                                          If enVentana IsNot Nothing Then enVentana(DirectCast(f, T))
                                                                      Catch ex As Exception
                                                                          fallo = ex
                                                                      End Try
                                                                      If f.Visible Then f.Close()
                                                                  End Sub))
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            accion()
        Finally
            tmr.Stop()
        End Try
        If Errores.Count > 0 Then fallo = Errores(0)
        Errores.Clear()
        If fallo IsNot Nothing Then Throw New Exception(fallo.Message, fallo)
        Return String.Join(" | ", textos)
    End Function

    ''' <summary>The open form of type T (FrmTransmisor opens on frmNoticias' first Paint), waiting for it.</summary>
    Friend Function Abierta(Of T As Form)() As T
        For i = 1 To 100
            Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
            If f IsNot Nothing Then Return f
            Application.DoEvents() : Threading.Thread.Sleep(50)
        Next
        Throw New Exception(GetType(T).Name & " no se abre")
    End Function

    ''' <summary>The file of the folder (any letter case of its path under /Drasara) whose name fits patron.</summary>
    Friend Function Fichero(carpeta As String, patron As String) As String
        For Each d In IO.Directory.GetDirectories("/Drasara").Where(Function(x) String.Equals(IO.Path.GetFileName(x), carpeta, StringComparison.OrdinalIgnoreCase))
            Dim f = IO.Directory.GetFiles(d, patron).FirstOrDefault()
            If f IsNot Nothing Then Return f
        Next
        Return Nothing
    End Function

    ''' <summary>Selects the entry of the combo whose text is texto, else the first that holds it (its SelectedIndexChanged runs).</summary>
    Friend Sub Elegir(cb As Object, texto As String)
        For Each exacto In {True, False}
            For i = 0 To cb.Items.Count - 1
                If If(exacto, cb.Items(i).ToString() = texto, cb.Items(i).ToString().Contains(texto)) Then cb.SelectedIndex = i : Exit Sub
            Next
        Next
        Throw New Exception("no hay '" & texto & "' en " & cb.Name & ": " & String.Join(", ", CType(cb.Items, IEnumerable).Cast(Of Object)()))
    End Sub

    ''' <summary>A click on a cell of the grid, as the user gives it (its CellClick handler runs).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer, Optional columna As Integer = 0)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub
End Module
