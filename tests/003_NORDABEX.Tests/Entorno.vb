
Imports NORDABEX

''' <summary>
''' What the tests share: NORDABEX's menu started once as its start makes it (default mode, level from the
''' machine), the rows of db/003 put back before each test, and the answers to its message boxes and dialogs.
''' C:\Drasara\X is /Drasara/X (the winpaths shim run.sh preloads).
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    ''' <summary>The menu, shown and activated (its start-up work), with the rows of db/003 put back.</summary>
    Friend ReadOnly Errores As New List(Of Exception)

    Friend Function Menu() As frmMenu
        Dim frm = NORDABEX.My.MyProject.Forms.frmMenu
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")   'as run.sh starts it
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            ' An exception in a dialog's handler reaches here (Mono): kept and thrown by Responder.
            AddHandler Application.ThreadException, Sub(o, ev) Errores.Add(ev.Exception)
            frm.Show()
            Activar(frm)
        End If
        Cargar_Sql("db", "003_NORDABEX.sql")
        iOpcionPrograma = 1
        Unidad_OnLine = Nothing
        Return frm
    End Function

    ''' <summary>
    ''' Runs accion; each message box it opens is answered (Yes, or No when its text holds sNo) and its text kept;
    ''' the first other dialog of type T that opens gets enVentana and is then closed. Returns the texts.
    ''' </summary>
    Friend Function Responder(Of T As Form)(accion As Action, Optional enVentana As Action(Of T) = Nothing, Optional sNo As String = Nothing) As String
        Dim textos As New List(Of String)
        Dim hecho As Boolean = False
        Dim fallo As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") AndAlso f.Visible Then
                                         Dim s = Texto_Mensaje(f)
                                         textos.Add(s)
                                         f.DialogResult = If(sNo IsNot Nothing AndAlso s.Contains(sNo), DialogResult.No, DialogResult.Yes)
                                     ElseIf TypeOf f Is T AndAlso f.Visible AndAlso Enfocada(f) AndAlso Not hecho Then
                                         hecho = True
                                         tmr.Stop()
                                         Try
                                             If enVentana IsNot Nothing Then enVentana(DirectCast(f, T))
                                         Catch ex As Exception
                                             fallo = ex
                                         End Try
                                         If f.Visible Then f.Close()
                                         tmr.Start()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            accion()
        Finally
            tmr.Stop()
        End Try
        If fallo Is Nothing AndAlso Errores.Count > 0 Then fallo = Errores(0)
        Errores.Clear()
        If fallo IsNot Nothing Then Throw New Exception(fallo.Message, fallo)
        Return String.Join(" | ", textos)
    End Function

    ''' <summary>Runs accion answering only its message boxes (Yes); returns their texts.</summary>
    Friend Function Mensajes(accion As Action) As String
        Return Responder(Of SinVentana)(accion)
    End Function

    Friend Class SinVentana
        Inherits Form
    End Class

    ''' <summary>A click on a cell of the grid, as the user gives it (its CellClick handler runs).</summary>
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

    ''' <summary>In FrmTransmisor: the first transmitter, accepted.</summary>
    Friend Sub Elegir_Transmisor(t As FrmTransmisor)
        t.cbTra.SelectedIndex = 0
        t.btnAceptar.PerformClick()
    End Sub

    ''' <summary>In frmXml_Compe: the machine of this host as transmitter, every date, and competition iCom ticked.</summary>
    Friend Sub Marcar_Competicion(frm As frmXml_Compe, iCom As Integer)
        Clic(frm.dgvTrans, Fila(frm.dgvTrans, "Maquina", UCase(Environment.MachineName)))
        frm.menuBtnTodasFec.PerformClick()
        Clic(frm.dgvCom, Fila(frm.dgvCom, COL_COM_IDCOM, iCom), frm.dgvCom.Columns("chkCom").Index)
    End Sub
End Module
