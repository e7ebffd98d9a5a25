''' <summary>
''' Formulario de arranque (el que nombra My\MyApplication.Designer.vb). Lee la línea de órdenes como la
''' pasa el menú (SERVIDOR=c:&amp;MODOTRABAJO=2&amp;IDUSER=1&amp;NIVELUSER=99), rellena las variables globales que
''' el resto del programa da por puestas, abre la base MySQL y muestra FrmPartidos, que hace el trabajo.
''' </summary>
Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sParam As String
        Dim sValor As String

        DiscoBases = "c:"
        iModoTrabajo = TRABAJAR_EN_SERVIDOR
        For Each sParam In Split(Command(), "&")
            If InStr(sParam, "=") = 0 Then Continue For
            sValor = Trim(Mid(sParam, InStr(sParam, "=") + 1))
            Select Case UCase(Trim(Strings.Left(sParam, InStr(sParam, "=") - 1)))
                Case "SERVIDOR" : DiscoBases = sValor
                Case "MODOTRABAJO" : iModoTrabajo = CShort(Val(sValor))
                Case "IDUSER" : Nid_Usuario = CInt(Val(sValor))
                Case "NIVELUSER" : Nivel_Usuario = CInt(Val(sValor))
            End Select
        Next

        Maquina = My.Computer.Name
        Usuario_Win = Environment.UserName
        BaseImportaciones = DiscoBases & DRASARA_BASES & "BaseImportacionesF24.mdb"
        DirectorioXML = DiscoBases & "\Drasara\PartidosXml\"
        ProgramParser = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "F24toGarbetoDatabase.exe")
        CommandLineModel = COMMAND_LINE_BY_DEFAULT

        AbrirBaseMySqlElvitraES()
        DiscoServidor = Sacar_Unidad_Servidor_MySql()
    End Sub

    Private Sub FrmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Hide()
        FrmPartidos.ShowDialog()
        Me.Close()
    End Sub

End Class
