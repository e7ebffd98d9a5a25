''' <summary>
''' Identificación del usuario al arrancar sin línea de comandos (002, 028, 009): nombre y contraseña se
''' buscan en la tabla Usuarios de rallalin_allsports; si coinciden, el usuario queda en Nom_Usuario,
''' Pwd_Usuario, Nid_Usuario y Nivel_Usuario (su nivel: 99 da luego FrmModo). Si no, se avisa y se
''' puede volver a intentar; Cancelar deja el nivel que ya tenía quien llama.
''' </summary>
Partial Class FrmAcceso

    Private Sub FrmAcceso_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TxtUsuario.Text = Trim(Nom_Usuario)
        TxtPassword.Text = ""
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim sMensaje As String = ""

        If Identificar_Usuario(Trim(TxtUsuario.Text), TxtPassword.Text, sMensaje) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox(sMensaje, MsgBoxStyle.Exclamation, Me.Text)
            TxtPassword.Focus()
        End If
    End Sub

    ''' <summary>
    ''' True si el usuario existe y la contraseña es la suya; entonces deja sus datos en las globales.
    ''' </summary>
    Public Function Identificar_Usuario(ByVal sUsuario As String, ByVal sPassword As String, ByRef sMensaje As String) As Boolean
        Dim sUser As String = ""
        Dim Conexion As System.Data.Odbc.OdbcConnection
        Dim Comando As System.Data.Odbc.OdbcCommand
        Dim Lector As System.Data.Odbc.OdbcDataReader

        Identificar_Usuario = False
        Try
            Conexion = New System.Data.Odbc.OdbcConnection(Sacar_String_Conexion_XML("R", sUser))
            Conexion.Open()
            Try
                Comando = New System.Data.Odbc.OdbcCommand("SELECT idUsuario, Password, Nivel FROM Usuarios WHERE nbUsuario = ?", Conexion)
                Comando.Parameters.AddWithValue("nbUsuario", sUsuario)
                Lector = Comando.ExecuteReader()
                If Not Lector.Read() Then
                    sMensaje = "Usuario no definido: " & sUsuario
                ElseIf CStr(Lector("Password")) <> sPassword Then
                    sMensaje = "Contraseña incorrecta"
                Else
                    Nom_Usuario = sUsuario
                    Pwd_Usuario = sPassword
                    Nid_Usuario = CStr(Lector("idUsuario"))
                    Nivel_Usuario = CShort(Lector("Nivel"))
                    Identificar_Usuario = True
                End If
                Lector.Close()
            Finally
                Conexion.Close()
            End Try
        Catch ex As Exception
            sMensaje = "No se puede comprobar el usuario: " & ex.Message
        End Try
    End Function

End Class
