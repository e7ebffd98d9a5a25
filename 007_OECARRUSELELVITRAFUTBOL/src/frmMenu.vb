''' <summary>
''' Arranque del programa: lee la línea de comandos del menú (029), abre la BB.DD. y la configuración, y abre
''' el carrusel automático (frmCarrusel, feed F26) o el manual (frmChequear) según el botón elegido.
''' Al cerrarse el carrusel se cierra el programa.
''' </summary>
Public Class frmMenu

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Leer_Linea_Comandos(Command())

        Abrir_BBDD_MySQL()
        ' Abrir_BBDD_MySQL ya ha avisado del error: sin BB.DD. no se puede abrir ningún carrusel
        If bdMySQL Is Nothing Then
            btnAutomatico.Enabled = False
            btnManual.Enabled = False
            Exit Sub
        End If
        Abrir_BBDD_MySQL_ODBC("W", Environment.Is64BitProcess, User_MySQL)

        Cargar_Configuracion()

    End Sub

    Private Sub btnAutomatico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutomatico.Click
        iOpcionCarrusel = OPC_CARRUSEL_ACTUALIZAR
        frmCRR = New frmCarrusel
        Abrir_Carrusel(frmCRR)
    End Sub

    Private Sub btnManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManual.Click
        iOpcionCarrusel = OPC_CARRUSEL_CHEQUEAR
        frmCHK = New frmChequear
        Abrir_Carrusel(frmCHK)
    End Sub

    Private Sub Abrir_Carrusel(ByVal frm As Form)
        frmMenuActivo = frm
        AddHandler frm.FormClosed, AddressOf Carrusel_Cerrado
        Me.Hide()
        frm.Show()
    End Sub

    Private Sub Carrusel_Cerrado(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Cerrar_BBDD_MySQL()
        Me.Close()
    End Sub

End Class
