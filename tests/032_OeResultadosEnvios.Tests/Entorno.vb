Imports System.Data.Odbc
Imports Oe_Resultados_Envios

''' <summary>
''' Lo que comparten los tests: la ventana principal abierta una vez como la arranca su orden (FrmMain, que abre MySQL
''' al mostrarse), las filas de db/032 repuestas, y las respuestas a los mensajes y al diálogo de criterios.
''' C:\Drasara\X es /Drasara/X (el shim winpaths que precarga run.sh).
''' </summary>
Friend Module Entorno
    Friend ReadOnly Raiz As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"
    Private _main As FrmMain

    Friend Function Principal() As FrmMain
        If _main Is Nothing Then
            Using p = Process.Start(New ProcessStartInfo("sh", "-c ""mariadb < '" & IO.Path.Combine(Raiz, "db", "032_OeResultadosEnvios.sql") & "'""") With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
            _main = New FrmMain
            _main.Show()
            Esperar()
        End If
        Return _main
    End Function

    Friend Sub Esperar()
        For i = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(30)
        Next
    End Sub

    ''' <summary>El hijo MDI (o ventana suelta) de tipo T que abrió la última opción de menú.</summary>
    Friend Function Ventana(Of T As Form)() As T
        Esperar()
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    Friend Sub Sql(texto As String)
        Using cn As New Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function Valor(texto As String) As Object
        Using cn As New Odbc.OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Friend Function AhoraUtc() As String
        Return DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
    End Function

    ''' <summary>
    ''' Ejecuta accion contestando Sí a cada mensaje (da sus textos) y, en el diálogo de criterios, pide los envíos del
    ''' 2 de marzo de 2026 (las filas de db/032) y pulsa Aceptar.
    ''' </summary>
    Friend Function Responder(accion As Action) As String
        Dim textos As New List(Of String)
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.GetType().Name.Contains("MessageBox") Then
                                         textos.Add(String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                    Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f)))))
                                         f.DialogResult = DialogResult.Yes
                                     ElseIf TypeOf f Is FrmSelCriterios AndAlso f.Visible Then
                                         Dim c = DirectCast(f, FrmSelCriterios)
                                         c.DTP1.Value = #3/2/2026# : c.DTP2.Value = #3/2/2026 12:00:01 AM#
                                         c.DTP3.Value = #3/2/2026# : c.DTP4.Value = #3/2/2026 11:59:59 PM#
                                         c.BtnAceptar.PerformClick()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            accion()
            Esperar()
        Finally
            tmr.Stop()
        End Try
        Return String.Join(" | ", textos)
    End Function

    ''' <summary>Un doble clic o un clic del usuario en la celda (columna, fila): corre el manejador de la rejilla.</summary>
    Friend Sub Pulsar(dgv As DataGridView, evento As String, fila As Integer, Optional columna As Integer = 0)
        dgv.CurrentCell = dgv(columna, fila)
        GetType(DataGridView).GetMethod(evento, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Friend Function Fila(dgv As DataGridView, columna As Integer, valor As String) As Integer
        For i = 0 To dgv.RowCount - 1
            If CStr(dgv(columna, i).Value) = valor Then Return i
        Next
        Return -1
    End Function
End Module
