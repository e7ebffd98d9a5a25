Imports QUAMETEC

<Collection("QUAMETEC")>
Public Class ImportacionGiroTxtTests

    <Fact>
    Public Sub Giro_txt_sin_diferencias_calcula_la_del_lider_y_acepta_lineas_en_blanco_al_final()
        Menu()
        ' Event 4 gives no gap line: each rider's own time follows his team. The file ends in blank lines.
        Dim fichero = IO.Path.Combine(IO.Path.GetTempPath(), "giro22.txt")
        IO.File.WriteAllLines(fichero, {"1", "", "Juan", "", "Pedales", "", "EQ", "", "4:00:00", "",
                                        "2", "", "Pedro", "", "Ruedas", "", "EQ", "", "4:00:10", "", ""})
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        For i = 0 To 15
            dgv.Columns.Add("c" & i, "c" & i)
        Next
        ImportarClasificacionArchivoTxtGiro(9, fichero, dgv, 4, 0, 1, 3, 2)
        Assert.Equal("2", CStr(dgv.Item(0, 1).Value))
        Assert.Equal("0000010", CStr(dgv.Item(14, 1).Value))
        Assert.Equal("0040010", CStr(dgv.Item(9, 1).Value))
    End Sub

End Class
