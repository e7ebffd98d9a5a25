''' <summary>
''' Menú principal: aloja los sub-menús (frmMenu_MNTO ... _TOOLS, formularios sin borde de 910x750 con
''' sus botones a la derecha) y a su izquierda los botones que los cambian, chkCopiar (copiar la última
''' versión antes de arrancar) y el aviso de correos. Al cargar hace el arranque: usuario, máquina,
''' configuración general, carpetas de arranque, conexión MySQL, registro de actividad y sParamUser.
''' </summary>
Public Class frmMenu

    Private Sub frmMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim aParametros() As String, aValor() As String
        Dim i As Integer

        frmMEN_MDI = Me
        Me.Top = 0
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        bX64 = Environment.Is64BitProcess
        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()
        Unidad_Servidor = Sacar_Unidad_Servidor()
        DiscoBase = "c:"
        Nivel_Usuario = Get_Nivel_Usuario()
        iModoTrabajo = CShort(Leer_ModoTrabajo_XML())
        Nid_Usuario = "0"

        ' Admite la misma línea de comandos que pasa a los programas: CLAVE=valor unidos por "&".
        LineaComandos = Command()
        If Trim(LineaComandos) <> "" Then
            aParametros = Split(LineaComandos, "&")
            For i = 0 To UBound(aParametros)
                aValor = Split(aParametros(i), "=")
                If UBound(aValor) >= 1 Then
                    Select Case UCase(Trim(aValor(0)))
                        Case "SERVIDOR" : Unidad_Servidor = Trim(aValor(1))
                        Case "MODOTRABAJO" : iModoTrabajo = CShort(Trim(aValor(1)))
                        Case "IDUSER" : Nid_Usuario = Trim(aValor(1))
                        Case "NIVELUSER" : Nivel_Usuario = CShort(Trim(aValor(1)))
                    End Select
                End If
            Next
        End If
        ' Los programas arrancados leen Command() partido por "&" en CLAVE=valor, desde el segundo trozo: empieza por "&".
        sParamUser = "&SERVIDOR=" & Unidad_Servidor & "&MODOTRABAJO=" & iModoTrabajo & "&IDUSER=" & Nid_Usuario & "&NIVELUSER=" & Nivel_Usuario

        LeerConfiguracionGeneral(Unidad_Servidor & DIR_CONFIG & FICHERO_CONFIG)
        Ver_Maquinas_Arranque_de_Programas()
        array_dlls = {}

        bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
        If bMySqlConnection Then
            RegistrarActividad(odbcMysql)
            Mostrar_Correos()
            ContadorTiempo = 0
            TimerCorreos.Enabled = True
        End If
        lbl_Usuario.Text = Usuario_Win & " (" & Nivel_Usuario & ") - " & Maquina & " - MySQL: " & User_MySQL

        frmMEN_MNTO = New frmMenu_MNTO
        frmMEN_DTOS = New frmMenu_DTOS
        frmMEN_RES = New frmMenu_RES
        frmMEN_BBDD = New frmMenu_BBDD
        frmMEN_CONSUL = New frmMenu_CONSUL
        frmMEN_SUMA = New frmMenu_SUMA
        frmMEN_ELVITRA = New frmMenu_ELVITRA
        frmMEN_TOOLS = New frmMenu_TOOLS
        ' Cada sub-menú deja vacía su parte izquierda, la de los botones: pnl_Submenu solo muestra la derecha.
        For Each frm As Form In Submenus()
            frm.TopLevel = False
            frm.Location = New Point(-pnl_Submenu.Left, 0)
            pnl_Submenu.Controls.Add(frm)
        Next
        Mostrar_Submenu(frmMEN_MNTO)
    End Sub

    Private Function Submenus() As Form()
        Return New Form() {frmMEN_MNTO, frmMEN_DTOS, frmMEN_RES, frmMEN_BBDD, frmMEN_CONSUL, frmMEN_SUMA, frmMEN_ELVITRA, frmMEN_TOOLS}
    End Function

    Private Sub Mostrar_Submenu(ByVal frmSubmenu As Form)
        For Each frm As Form In Submenus()
            If frm IsNot frmSubmenu Then frm.Hide()
        Next
        frmSubmenu.Show()
    End Sub

    Private Sub btn_Submenu_Click(sender As Object, e As EventArgs) Handles btn_MNTO.Click, btn_DTOS.Click, btn_RES.Click, btn_BBDD.Click, btn_CONSUL.Click, btn_SUMA.Click, btn_ELVITRA.Click, btn_TOOLS.Click
        Select Case sender.Name
            Case "btn_MNTO" : Mostrar_Submenu(frmMEN_MNTO)
            Case "btn_DTOS" : Mostrar_Submenu(frmMEN_DTOS)
            Case "btn_RES" : Mostrar_Submenu(frmMEN_RES)
            Case "btn_BBDD" : Mostrar_Submenu(frmMEN_BBDD)
            Case "btn_CONSUL" : Mostrar_Submenu(frmMEN_CONSUL)
            Case "btn_SUMA" : Mostrar_Submenu(frmMEN_SUMA)
            Case "btn_ELVITRA" : Mostrar_Submenu(frmMEN_ELVITRA)
            Case "btn_TOOLS" : Mostrar_Submenu(frmMEN_TOOLS)
        End Select
    End Sub

    ''' <summary>
    ''' Cada minuto reenvía los correos de oficina en cola (Noticias) y actualiza el aviso.
    ''' </summary>
    Private Sub TimerCorreos_Tick(sender As Object, e As EventArgs) Handles TimerCorreos.Tick
        ContadorTiempo = ContadorTiempo + 1
        If ContadorTiempo < 60 Then Exit Sub
        ContadorTiempo = 0
        EnviarCorreosOficina()
        Mostrar_Correos()
    End Sub

    Private Sub Mostrar_Correos()
        Dim iCorreos As Integer = HayCorreos()
        lbl_Correos.Text = If(iCorreos > 0, "HAY " & iCorreos & " CORREOS PARA DESCARGAR (HERRAMIENTAS)", "")
    End Sub
End Class
