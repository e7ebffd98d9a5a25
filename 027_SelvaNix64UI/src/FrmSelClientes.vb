''' <summary>
''' Seleccion de los clientes a los que se transmite (menu Seleccionar Clientes): los marcados
''' quedan en ListaClientesSeleccionados como "(id,id,...)", la lista que las consultas ponen tras IN.
''' </summary>
Public Class FrmSelClientes

    Private Sub FrmSelClientes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
        If bMySqlConnection Then ListaClientesMaster(odbcMysql, Cb1)
        If Cb1.Items.Count > 0 Then Cb1.SelectedIndex = 0
    End Sub

    Private Sub Cb1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb1.SelectedIndexChanged
        If Cb1.SelectedIndex >= 0 Then ListaClientes(Lst1, Cb1.SelectedItem.Indice)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Dim sLista As String = ""
        For Each oCliente As ELista In Lst1.CheckedItems
            sLista = sLista & IIf(sLista = "", "", ",") & Trim(CStr(oCliente.Indice))
        Next
        If sLista = "" Then
            ListaClientesSeleccionados = ""
        Else
            ListaClientesSeleccionados = "(" & sLista & ")"
        End If
        Cerrar_BBDD_MySQL_ODBC()
        Me.Close()
    End Sub

End Class
