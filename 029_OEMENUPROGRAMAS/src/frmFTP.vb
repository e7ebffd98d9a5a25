''' <summary>
''' Lets the user pick a local file, upload it by FTP and log the result in a list. On load the form
''' aligns with frmMenu, preselects a client and fills the FTP fields with defaults.
''' Leer_Servidor_FTP_Config may then replace the host, user and password with values from the XML
''' config. btn_Enviar_Click joins host and directory, derives the remote name from the local path
''' and passes both to Class_FTP.subirFichero, treating a zero return as success.
''' </summary>
Public Class frmFTP

#Region " variables propias del formulario "

#End Region

    Private Sub frmFTP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Posiciono Formulario
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        'Lista de Clientes
        For ix As Int16 = 0 To cbCli.Items.Count - 1
            ' Selects the first client whose indice is 1396; if none matches, the selection stays
            ' as it was.
            If cbCli.Items(ix).indice = 1396 Then
                cbCli.SelectedIndex = ix
                Exit For
            End If
        Next ix

        txt_Fichero.Text = "c:\drasara\config\CFG_MYSQL_CONNECTION.Xml"

        ' Levels of 99 or more start with the error e-mail copy unchecked, and lower levels start
        ' with it checked.
        If Nivel_Usuario >= 99 Then
            chk_emailErrorAdd.Checked = False
        Else
            chk_emailErrorAdd.Checked = True
        End If

        txt_Envio_ftp_Host.Text = "ftp.servidor.example"
        txt_Envio_ftp_Usuario.Text = "ftp.servidor.example"
        txt_Envio_ftp_Password.Text = "<FTP_PASSWORD>"
        ' Runs after the defaults are written, so config values overwrite them; directory, port
        ' and passive mode are set afterwards and never come from the file.
        Leer_Servidor_FTP_Config()
        txt_Envio_ftp_Directorio.Text = "Html/garbeto/config"
        txt_Envio_ftp_Puerto.Text = "21"
        txt_Envio_ftp_Cuenta.Text = ""
        chk_Envio_ftp_Passive.Checked = True
        txt_emailErrorAdd.Text = "aviso@correo.example"
    End Sub


#Region "CONTROLES"

    Private Sub btn_Carpeta_Click(sender As Object, e As EventArgs) Handles btn_Carpeta.Click
        'Un cuadro de diálogo para encontrar los archivos en el disco
        Dim [OF] As New OpenFileDialog

        [OF].InitialDirectory = "C:\drasara\config"
        [OF].Filter = "Todos los Ficheros (*.*)|*.*"
        [OF].FilterIndex = 1
        [OF].RestoreDirectory = True

        If [OF].ShowDialog() = DialogResult.OK Then
            Try
                txt_Fichero.Text = [OF].FileName
            Catch ex As Exception
                MsgBox("NO PUDE LEER LOS FICHEROS DEL DISCO. ERROR: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    Private Sub btn_Enviar_Click(sender As Object, e As EventArgs) Handles btn_Enviar.Click
        Dim objFTP As New Class_FTP, Mi_COnsulta As String = "", alls As String, Mi_fichero As String
        Dim iPosicion As Short


        alls = txt_Envio_ftp_Host.Text
        If Trim(txt_Envio_ftp_Directorio.Text) <> "" Then
            alls = alls + "/" + Trim(txt_Envio_ftp_Directorio.Text)
        End If

        Mi_fichero = txt_Fichero.Text

        ' InStrRev returns a 1-based position or 0, so the larger value marks the last separator
        ' of either kind, or 0 when there is none.
        iPosicion = Math.Max(InStrRev(Mi_fichero, "\"), InStrRev(Mi_fichero, "/"))
        Dim name_original As String

        ' After the last "\" or "/" (Mono's file dialog gives "/" paths); with neither the whole text
        ' becomes the name; for "c:\a\b.xml" the name is "b.xml".
        name_original = Mid(Mi_fichero, iPosicion + 1)

        If objFTP.subirFichero(Mi_fichero, alls, txt_Envio_ftp_Usuario.Text, txt_Envio_ftp_Password.Text, name_original, chk_Envio_ftp_Passive.Checked, Mi_COnsulta) = 0 Then
            'Log de ficheros copiados
            lst_Log.Items.Add(New addLista("", 0, 0))
            lst_Log.Items.Add(New addLista("Fichero enviado OK", 0, 0))
            lst_Log.Items.Add(New addLista("", 0, 0))
            MsgBox("FICHERO ENVIADO", MsgBoxStyle.Information, "")
        Else
            lst_Log.Items.Add(New addLista("", 0, 0))
            lst_Log.Items.Add(New addLista("ERROR. " & Mi_COnsulta, 0, 0))
            lst_Log.Items.Add(New addLista("", 0, 0))
            MsgBox(Mi_COnsulta, MsgBoxStyle.Critical, "")
        End If

        ' Scrolls the log so the newest entry is visible.
        If lst_Log.Items.Count > 0 Then
            lst_Log.TopIndex = lst_Log.Items.Count - 1
        End If
    End Sub
#End Region

#Region "FUNCIONES"
    ''' <summary>
    ''' Servidor, usuario y contraseña del nodo Configuracion/OE_FTP_LOG (el que usa 024 para subir la
    ''' configuración), cuando el fichero de configuración lo tiene.
    ''' </summary>
    Sub Leer_Servidor_FTP_Config()
        Dim xmlConfig As New Xml.XmlDocument
        Dim nodo As Xml.XmlNode

        Try
            xmlConfig.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
            nodo = xmlConfig.SelectSingleNode("Configuracion/OE_FTP_LOG")
            ' Attributes are read one at a time, so if Add exists but User is missing, .Value
            ' throws after the host has changed. A missing file or node leaves all three fields as
            ' they were, because the exception is swallowed.
            If nodo IsNot Nothing Then
                txt_Envio_ftp_Host.Text = nodo.Attributes("Add").Value
                txt_Envio_ftp_Usuario.Text = nodo.Attributes("User").Value
                txt_Envio_ftp_Password.Text = nodo.Attributes("Password").Value
            End If
        Catch ex As Exception
        End Try
    End Sub

    Sub Preparar_Directorio_FTP_Cliente()

        Dim Mi_cadena As String

        Mi_cadena = txt_Envio_ftp_Host.Text

        If Trim(txt_Envio_ftp_Directorio.Text) <> "" Then
            ' A "/" is added only when the directory doesn't already start with one, so host "h"
            ' with "x/y" or "/x/y" both give "h/x/y".
            If Mid(txt_Envio_ftp_Directorio.Text, 1, 1) <> "/" Then
                Mi_cadena = Mi_cadena & "/"
            End If

            Mi_cadena = Mi_cadena & Trim(txt_Envio_ftp_Directorio.Text)
        End If

        If InStr(Mi_cadena, "ftp://") = 0 Then
            Mi_cadena = "ftp://" & Mi_cadena
        End If

        lst_Log.Items.Add(New addLista("Conectando con ...  " & Mi_cadena, 0, 0))
    End Sub
#End Region


End Class
