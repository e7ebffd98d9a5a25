''' <summary>
''' Lets the user choose the machine that holds the chart templates: the machine list is filled on
''' the first paint, and the button sets the shared Unidad_Servidor drive before closing the form.
''' </summary>
Public Class FrmMaquinas
    Dim bActivate As Boolean

    Private Sub FrmMaquinas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        ' Reset here so that only the first Paint after loading fills the lists; later repaints
        ' skip the loading.
        bActivate = False
    End Sub

    Private Sub FrmMaquinas_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If bActivate = False Then

            bActivate = True
            CargarMaquinasMySql(CbMaq, "")

            CbDis.Items.Clear()
            CbDis.Items.Add(New addListaChar("C:", "DiscoC"))
            CbDis.Items.Add(New addListaChar("D:", "DiscoD"))

        End If
    End Sub

    Private Sub Btn1_Click(sender As Object, e As EventArgs) Handles Btn1.Click
        Dim NombreMaq, indice As String

        If CbMaq.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELIGIR LA MÁQUINA DONDE ESTAN LAS PLANTILLAS DE LOS GRAFICOS", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        NombreMaq = CbMaq.SelectedItem.nombre
        indice = CbMaq.SelectedItem.indice

        ' A case-insensitive match with Maquina means the templates are on this machine, so drive
        ' c: is used instead of the item's indice.
        If UCase(Maquina) = UCase(NombreMaq) Then
            Unidad_Servidor = "c:"
        Else
            Unidad_Servidor = indice
        End If

        MsgBox("HAS ELEGIDO: " & Unidad_Servidor & "\Drasara\graficos\plantillas  como directorio donde estan las plantillas de los gráficos", MsgBoxStyle.Information, "Atención")
        Me.Close()
    End Sub
End Class
