''' <summary>
''' Menú de la agencia. Lee la línea de comandos del menú de programas
''' (SERVIDOR=c:&amp;MODOTRABAJO=2&amp;IDUSER=1&amp;NIVELUSER=99), abre las conexiones y abre cada
''' ventana; las demás se colocan en su posición.
''' </summary>
Public Class frmMenu

    Private Sub frmMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sCampo() As String

        Unidad_Servidor = "c:"
        iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
        LineaComandos = Command()
        For Each sParam As String In Split(LineaComandos, "&")
            sCampo = Split(sParam, "=", 2)
            If UBound(sCampo) = 1 Then
                Select Case UCase(Trim(sCampo(0)))
                    Case "SERVIDOR" : Unidad_Servidor = Trim(sCampo(1))
                    Case "MODOTRABAJO" : iModoTrabajo = CShort(sCampo(1))
                    Case "IDUSER" : Nid_Usuario = Trim(sCampo(1))
                    Case "NIVELUSER" : Nivel_Usuario = CShort(sCampo(1))
                End Select
            End If
        Next

        Maquina = Modulos_Funciones_MIRARIX.Leer_Nombre_Maquina()
        sFechaHoy = Format(Now, "yyyyMMdd")
        T_MESES = New String() {"", "enero", "febrero", "marzo", "abril", "mayo", "junio", "julio", "agosto", "septiembre", "octubre", "noviembre", "diciembre"}
        ' T_LETRAS(1) = "A" ... columnas de Excel
        Dim aLetras(300) As String
        For i As Integer = 1 To 300
            aLetras(i) = If(i > 26, Chr(64 + (i - 1) \ 26), "") & Chr(65 + (i - 1) Mod 26)
        Next
        T_LETRAS = aLetras

        If Abrir_BBDD_MySQL_ODBC("W", Environment.Is64BitProcess, User_MySQL) = False Then Exit Sub
        bdADO = New ADOconnection
        bdMySQL = bdADO.OpenDatabase(Unidad_Servidor, DIR_DRASARA, "rallalin_allsports", Variables_Comunes.BBDD_MYSQL, "R")
        bdMySQLWriter = bdADO.OpenDatabase(Unidad_Servidor, DIR_DRASARA, "rallalin_allsports", Variables_Comunes.BBDD_MYSQL, "W")
        bMySQLAbierta = True

        StatusStrip_MYSQL.Text = User_MySQL
        StatusStrip_SERVIDOR.Text = Unidad_Servidor
    End Sub

    Private Sub frmMenu_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If bMySQLAbierta Then
            bdMySQL.Close()
            bdMySQLWriter.Close()
            Cerrar_BBDD_MySQL_ODBC()
        End If
    End Sub

    Private Sub btn_Facturacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Facturacion.Click
        frmFAC = New frmFacturacion
        frmFAC.ShowDialog()
        frmFAC = Nothing
    End Sub

    Private Sub btn_PagosCobros_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PagosCobros.Click
        Dim frm As New frmPagosCobros
        frm.ShowDialog()
    End Sub

    Private Sub btn_Planificacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Planificacion.Click
        frmPlan_MDI.ShowDialog()
    End Sub

    Private Sub btn_Colaboradores_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Colaboradores.Click
        frmCOL = New frmColaboradores
        frmCOL.ShowDialog()
        frmCOL = Nothing
    End Sub

    Private Sub btn_Clientes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Clientes.Click
        Dim frm As New frmServicios_CLI
        frm.ShowDialog()
    End Sub

    Private Sub btn_Excluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Excluir.Click
        Dim frm As New frmExcluir
        frm.ShowDialog()
    End Sub

    Private Sub btn_Salir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Salir.Click
        Me.Close()
    End Sub

End Class
