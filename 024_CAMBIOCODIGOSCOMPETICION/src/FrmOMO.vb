''' <summary>
''' Lets the user change the OMO password held in the MySQL connection config and publish the
''' changed file over FTP, and can also open a browser check of the current password. On first paint
''' the form loads the configuration, copies the config XML into a temp folder and shows the current
''' password. The upload button writes the new password into that temp copy and uploads it, so the
''' local original under Config is not edited. The upload depends on FichConfigTmp, which the copy
''' step sets on first paint.
''' </summary>
Public Class FrmOMO
    Dim bActive As Boolean
    Dim FichConfig As String
    Dim FichConfigTmp As String
    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub FrmOMO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.Top = 0
        bActive = False
        RT_message.Visible = False
    End Sub

    Private Sub FrmOMO_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Paint fires many times, so bActive limits this setup to the first paint after Load
        ' resets the flag.
        If bActive = False Then
            bActive = True
            OMO_Sacar_Configuracion()
            CopiarConfiguracionADirTemporal()
            txtPassAct.Text = OMO_PASSWORD
            TxtPassNew.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' FichConfigTmp is set only once the temp folder exists. If the folder cannot be created, the
    ''' method exits before that. The copy overwrites any earlier temp file.
    ''' </summary>
    Sub CopiarConfiguracionADirTemporal()
        FichConfig = "c:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml"
        If (My.Computer.FileSystem.DirectoryExists("c:\Drasara\Tmp") = False) Then
            Try
                My.Computer.FileSystem.CreateDirectory("c:\Drasara\Tmp")
            Catch ex As Exception
                MsgBox("ERROR: " & ex.ToString)
                Exit Sub
            End Try
        End If
        FichConfigTmp = "c:\Drasara\Tmp\CFG_MYSQL_CONNECTION.Xml"
        Try
            My.Computer.FileSystem.CopyFile(FichConfig, FichConfigTmp, True)
        Catch ex As Exception
            MsgBox("ERROR: " & ex.ToString)
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim iYear As Integer
        ' Asks for the season one less than the year on the local clock.
        iYear = My.Computer.Clock.LocalTime.Year - 1
        MsgBox("Se va arrancar una sesion de un navegador que si funciona (password correcta) te mostrara el arhivo F1 de la Liag española (23) de la temporada " & Trim(iYear), MsgBoxStyle.Information)
        Me.Cursor = Cursors.WaitCursor
        probarArchivoElvitraOMO(23, iYear, "f1")
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim iRet As Integer
        Dim oClassFtp As New Class_Ftp
        Dim strDirFichero As String
        Dim strDirRemoto As String
        Dim sMensajeError As String

        ' The new password is trimmed before saving, so leading or trailing spaces are dropped.
        strDirFichero = Trim(TxtPassNew.Text)
        Me.Cursor = Cursors.WaitCursor

        ' Only the temp copy gets the new PWD under Configuracion/OMO. The FTP settings are read
        ' next, so strFtpConfig is filled before the upload uses it.
        If InfSetPrivateString(FichConfigTmp, "Configuracion/OMO", "PWD", strDirFichero) = True Then
            'la proxima; sacar los datos de COnexion con ftp
            Leer_Configuracion_EnvioConfig()
            sMensajeError = ""
            Try
                strDirRemoto = strFtpConfig.ftpDirectorioConfig & "CFG_MYSQL_CONNECTION.Xml"

                iRet = oClassFtp.subirFichero(FichConfigTmp, _
                                                strFtpConfig.ftpAdd, _
                                                strFtpConfig.ftpUser, _
                                                strFtpConfig.ftpPassword, _
                                                strDirRemoto, True, sMensajeError)
                ' Only a return of 0 counts as success. Any other value shows the text that
                ' subirFichero put into sMensajeError.
                If iRet = 0 Then
                    RT_message.Visible = True
                Else
                    MsgBox("ERROR actualizando el archivo: " & sMensajeError)
                End If

            Catch ex As Exception
                ' Upload exceptions are logged and shown, and the wait cursor is still reset below.
                WriteLog(" " & ex.ToString)
                MsgBox("ERROR actualizando el archivo: " & ex.Message)
            End Try
        Else
            MsgBox("NO se ha podido salvar la password en el archivo " & FichConfigTmp)
        End If
        Me.Cursor = Cursors.Default
    End Sub


End Class
