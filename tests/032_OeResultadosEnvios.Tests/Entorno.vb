Imports Oe_Resultados_Envios

''' <summary>
''' Lo que comparten los tests: la ventana principal abierta una vez como la arranca su orden (FrmMain, que abre MySQL
''' al mostrarse), las filas de db/032 repuestas, y las respuestas a los mensajes y al diálogo de criterios.
''' C:\Drasara\X es /Drasara/X (el shim winpaths que precarga run.sh).
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Private _main As FrmMain

    Friend Function Principal() As FrmMain
        If _main Is Nothing Then
            Cargar_Sql("db", "032_OeResultadosEnvios.sql")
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

    Friend Function AhoraUtc() As String
        Return DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
    End Function

    ''' <summary>
    ''' Ejecuta accion contestando Sí a cada mensaje (da sus textos) y, en el diálogo de criterios, pide los envíos del
    ''' 2 de marzo de 2026 (las filas de db/032) y pulsa Aceptar.
    ''' </summary>
    Friend Function Responder(accion As Action) As String
        Return String.Join(" | ", Contestar(Sub()
                                                accion()
                                                Esperar()
                                            End Sub, otra:=Sub(f)
                                                               If TypeOf f Is FrmSelCriterios AndAlso f.Visible Then
                                                                   Dim c = DirectCast(f, FrmSelCriterios)
                                                                   c.DTP1.Value = #3/2/2026# : c.DTP2.Value = #3/2/2026 12:00:01 AM#
                                                                   c.DTP3.Value = #3/2/2026# : c.DTP4.Value = #3/2/2026 11:59:59 PM#
                                                                   c.BtnAceptar.PerformClick()
                                                               End If
                                                           End Sub, ms:=150))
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
