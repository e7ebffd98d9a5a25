Imports OE_HISTORICO_MOTOR

''' <summary>
''' Lo que comparten las pruebas: db/035 repuesto, el arranque del programa (Formulario_Inicio) con la línea del
''' menú más la opción, cultura es-ES, out/Pgm de carpeta, y las respuestas a los MsgBox (sus textos vuelven).
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"
    Friend ReadOnly T As Integer = Today.Year - 1

    Friend Function Arrancar(sOpcion As String) As Form
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
        Sql("DELETE FROM Noticias WHERE idSeccion IN (20000, 20001) AND idAccion BETWEEN 35001 AND 35999")
        For Each pre In {"F1", "Mt"}
            For Each tabla In {"Calendario", "Resultados", "ClasificacionJugadores", "ClasificacionEquipos", "VueltaRapida"}
                Sql("DELETE FROM His_" & pre & "_" & tabla & " WHERE Temporada = " & T)
            Next
        Next
        Sql("DELETE FROM His_F1_Circuitos WHERE Nid_Estadio BETWEEN 35001 AND 35999")
        Cargar_Sql("db", "035_OEHISTORICOMOTOR.sql")
        Dim f = Formulario_Inicio("SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99" & sOpcion)
        Responder(Sub() f.Show())
        Return f
    End Function

    ''' <summary>Runs accion answering each message box with OK; gives back their texts.</summary>
    Friend Function Responder(accion As Action) As String
        Return String.Join(" | ", Contestar(Sub()
                                                accion()
                                                For i = 1 To 5
                                                    Application.DoEvents()
                                                Next
                                            End Sub, DialogResult.OK, ms:=100))
    End Function

    Friend Sub Elegir(cb As ComboBox, indice As Object)
        For i = 0 To cb.Items.Count - 1
            If CStr(cb.Items(i).indice) = CStr(indice) Then cb.SelectedIndex = i : Exit Sub
        Next
        Throw New ArgumentException("no item " & CStr(indice))
    End Sub

    ''' <summary>A click on a grid cell as the user gives it (its CellClick handler runs).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer, columna As Integer)
        dgv.CurrentCell = dgv.Item(columna, fila)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub
End Module
