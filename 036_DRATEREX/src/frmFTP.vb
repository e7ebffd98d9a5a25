' Lets the user pick a client set up for FTP delivery, loads that client's FTP settings from the
' Clientes table over ODBC, browses the remote directory and uploads a chosen local file there.
' Load fills the client combo and may preselect one entry; changing the selection loads the
' settings into the textboxes and lists the remote folder. Listing and browsing both go through
' Sacar_Ficheros_FTP_Cliente. The current remote path is kept in txt_SitioRemoto and in the fifth
' column of the ".." row. Send uploads to txt_SitioRemoto, logs the outcome, relists the folder
' and can email the client's notification address.
Imports System.Data.Odbc


Public Class frmFTP


    Private Sub frmFTP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' INICIALIZAR VARIABLES
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' The WHERE clause limits the combo to clients whose idTipoEnvio is 1.
        Call Cargar_Clientes_Envio_Combo(cbCli, 0, 0, False, " WHERE idTipoEnvio = 1")

        ' Selects the item whose indice is 1396, which raises SelectedIndexChanged and loads its
        ' FTP data. If no item matches, nothing is selected and nothing loads until the user picks
        ' a client.
        For i As Int16 = 0 To cbCli.Items.Count - 1
            If cbCli.Items.Item(i).indice = 1396 Then
                cbCli.SelectedIndex = i
                Exit For
            End If
        Next

        ' FICHERO TXT A SUBIR
        txt_Fichero.Text = sFicheroTXT
        ' Users at level 99 or above start with the notification email unchecked, and Exit Sub
        ' skips the line that checks it for everyone else.
        If Nivel_Usuario >= 99 Then
            chk_emailErrorAdd.Checked = False
            Exit Sub
        End If
        chk_emailErrorAdd.Checked = True

    End Sub


    Private Sub cbCli_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCli.SelectedIndexChanged
        Dim oFTP As New Class_FTP

        ' SelectedIndex is -1 when nothing is selected, so this guard keeps SelectedItem from
        ' being read as Nothing.
        If cbCli.SelectedIndex >= 0 Then
            lst_Log.Items.Clear()

            Dim sqltmp As String = "SELECT * FROM Clientes"
            ' indice is read late-bound from the combo item. ODBC binds "?" markers by position,
            ' so the "@idCliente" name below has no effect and only the order of parameters
            ' matters.
            Dim idCliente As String = Trim(cbCli.SelectedItem.indice)
            sqltmp = sqltmp & " WHERE idCliente = ?"
            Dim TablaX As New DataTable
            ' Create the data adapter.
            Try
                Dim myDataAdapter As New OdbcDataAdapter(sqltmp, odbcMysql)
                myDataAdapter.SelectCommand.Parameters.AddWithValue("@idCliente", idCliente)
                ' Fill the DataTable.
                myDataAdapter.Fill(TablaX)
                myDataAdapter.Dispose()
            Catch ex As Exception
                ' On a query error the textboxes keep the previous client's values, but the log
                ' has already been cleared.
                MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try


            ' Only the first row is read, since the query filters on one idCliente.
            If TablaX.Rows.Count > 0 Then
                txt_Envio_ftp_Host.Text = Trim(TablaX.Rows(0).Item("Envio_ftp_Host"))
                txt_Envio_ftp_Usuario.Text = Trim(TablaX.Rows(0).Item("Envio_ftp_Usuario"))
                txt_Envio_ftp_Password.Text = Trim(TablaX.Rows(0).Item("Envio_ftp_Password"))
                txt_Envio_ftp_Directorio.Text = Trim(TablaX.Rows(0).Item("Envio_ftp_Directorio"))
                txt_Envio_ftp_Puerto.Text = Trim(TablaX.Rows(0).Item("Envio_ftp_Puerto"))
                txt_Envio_ftp_Cuenta.Text = Trim(TablaX.Rows(0).Item("Envio_ftp_Cuenta"))
                ' The integer column becomes a Boolean: 0 unchecks passive mode and any other
                ' value checks it.
                chk_Envio_ftp_Passive.Checked = CType(TablaX.Rows(0).Item("Envio_ftp_Passive"), Int16)
                txt_emailErrorAdd.Text = Trim(TablaX.Rows(0).Item("emailErrorAdd"))

                ' Lists the remote folder built from the settings just loaded.
                Call Preparar_Directorio_FTP_Cliente()
            Else
                MsgBox("NO ENCUENTRA LA DIRECCIÓN FTP DEL CLIENTE", MsgBoxStyle.Exclamation, "")
            End If

            TablaX = Nothing
        End If

    End Sub

    Private Sub btn_Carpeta_Click(sender As Object, e As EventArgs) Handles btn_Carpeta.Click
        Dim fd As OpenFileDialog = New OpenFileDialog()
        Dim strFile As String

        ' The drive letter is joined directly to DIR_AS_GRAFICOS, so that constant must begin with
        ' a backslash to form a valid path.
        fd.InitialDirectory = "C" & ":" & DIR_AS_GRAFICOS
        fd.Filter = "Todos los Ficheros (*.*)|*.*"
        fd.FilterIndex = 1
        fd.RestoreDirectory = True

        ' Cancelling the dialog leaves txt_Fichero unchanged.
        If fd.ShowDialog() = DialogResult.OK Then

            Try
                strFile = fd.FileName
                txt_Fichero.Text = strFile

            Catch Ex As Exception
                MsgBox("NO PUDE LEER LOS FICHEROS DEL DISCO. ERROR: " & Ex.Message, MsgBoxStyle.Critical)
            End Try

        End If
        fd = Nothing

    End Sub

    Private Sub btn_Enviar_Click(sender As Object, e As EventArgs) Handles btn_Enviar.Click
        Dim valorBoolean As Boolean = True
        Dim oFTP As New Class_FTP


        Dim cAbsoluteUri As String = ""
        Dim resultado As Int16

        ' Construir la ruta saliente del fichero en el ftp
        Dim ruta_out As String = txt_Envio_ftp_Host.Text
        If Trim(txt_Envio_ftp_Directorio.Text) <> "" Then
            ruta_out &= "\" & Trim(txt_Envio_ftp_Directorio.Text)
        End If
        ' InStrRev gives the 1-based position of the last backslash, and Mid takes the text after
        ' it. For "C:\datos\f.txt" the position is 9 and Mid from 10 gives "f.txt". With no
        ' backslash the position is 0 and the whole text is kept.
        Dim ActPos As Int16 = InStrRev(txt_Fichero.Text, "\")
        Dim sFicheroEnvio As String = Mid(txt_Fichero.Text, ActPos + 1)

        ' The upload goes to txt_SitioRemoto, the folder last listed successfully, so it follows
        ' wherever the user has browsed. A result of 0 is treated as success; any other value is
        ' treated as failure, and cAbsoluteUri is shown as the error text.
        resultado = clienteFTP.subirFichero(txt_Fichero.Text, txt_SitioRemoto.Text, txt_Envio_ftp_Usuario.Text, txt_Envio_ftp_Password.Text, sFicheroEnvio, chk_Envio_ftp_Passive.Checked, cAbsoluteUri)
        If resultado = 0 Then
            lst_Log.Items.Add(New addLista("", 0, 0))
            lst_Log.Items.Add(New addLista("Fichero enviado OK", 0, 0))
            lst_Log.Items.Add(New addLista("", 0, 0))
            ' Relists the same folder and passes the file name, so that file's line is copied into
            ' the log.
            Call Sacar_Ficheros_FTP_Cliente(txt_SitioRemoto.Text, sFicheroEnvio)
            MsgBox("FICHERO ENVIADO", MsgBoxStyle.Information, "")
        Else
            lst_Log.Items.Add(New addLista("", 0, 0))
            lst_Log.Items.Add(New addLista("ERROR. " & cAbsoluteUri, 0, 0))
            lst_Log.Items.Add(New addLista("", 0, 0))
            MsgBox(cAbsoluteUri, MsgBoxStyle.Critical, "")
        End If


        ' valorBoolean is True, so this Select Case acts as an If on the checkbox. The email is
        ' sent whether or not the upload succeeded.
        Select Case chk_emailErrorAdd.Checked
            Case valorBoolean
                Dim titulo_mail As String = ""
                ' Any other iProcedencia value leaves the subject empty.
                Select Case iProcedencia
                    Case OPC_LIGA_DIVISION_1
                        titulo_mail = "Fichero para gráfico Liga BBVA"
                    Case OPC_LIGA_DIVISION_2
                        titulo_mail = "Fichero para gráfico Liga Adelante"
                End Select

                Dim sCuerpoMsg As String
                sCuerpoMsg = "Hola,"
                sCuerpoMsg = sCuerpoMsg & vbCrLf
                sCuerpoMsg = sCuerpoMsg & vbCrLf & "Acabamos de subir al servidor FTP el fichero:"
                sCuerpoMsg = sCuerpoMsg & vbCrLf
                sCuerpoMsg = sCuerpoMsg & vbCrLf & sFicheroEnvio
                sCuerpoMsg = sCuerpoMsg & vbCrLf
                sCuerpoMsg = sCuerpoMsg & vbCrLf & "Un saludo"

                ' Both branches send the same message to the trimmed emailErrorAdd address.
                Select Case Nivel_Usuario
                    Case USUARIO_NIVEL_DESARROLLADOR
                        Enviarcorreo(Trim(txt_emailErrorAdd.Text), "", titulo_mail, sCuerpoMsg, TIPO_MAIL_2)
                    Case Else
                        Enviarcorreo(Trim(txt_emailErrorAdd.Text), "", titulo_mail, sCuerpoMsg, TIPO_MAIL_2)
                End Select
        End Select
        ' GUARDAR EL LOG 
        If lst_Log.Items.Count > 0 Then
            ' Scrolls the log so its last line is visible.
            lst_Log.TopIndex = lst_Log.Items.Count - 1
        End If


    End Sub

    Sub Preparar_Directorio_FTP_Cliente()
        ' Obtener los Directorios y Ficheros del sitio remoto del cliente
        Dim dirFTP As String
        ' Construir la ruta saliente del fichero en el ftp
        dirFTP = txt_Envio_ftp_Host.Text
        If Trim(txt_Envio_ftp_Directorio.Text) <> "" Then
            If Mid(txt_Envio_ftp_Directorio.Text, 1, 1) <> "/" Then
                dirFTP = dirFTP & "/"
            End If
            dirFTP &= Trim(txt_Envio_ftp_Directorio.Text)
        End If
        If InStr(dirFTP, "ftp://") = 0 Then
            dirFTP = "ftp://" & dirFTP
        End If
        lst_Log.Items.Add(New addLista("Conectando con ...  " & dirFTP, 0, 0))
        Call Sacar_Ficheros_FTP_Cliente(dirFTP, "")

    End Sub

    ''' <summary>
    ''' Fetches the listing of dirFTP and fills ListView2. When sFicheroEnvio is not blank, it also
    ''' writes the matching entry's details to the log. On success it stores dirFTP in
    ''' sUltimoDirectorio and txt_SitioRemoto; both serve as the current remote folder.
    ''' </summary>
    Sub Sacar_Ficheros_FTP_Cliente(ByVal dirFTP As String, ByVal sFicheroEnvio As String)
        Dim lvItem1 As New ListViewItem
        Dim objFTP As New Class_FTP
        Dim sResultado As String = ""
        ' LEER TODOS LOS FICHEROS DEL DIRECTORIO REMOTO FTP
        Dim listOfFiles As FtpDirectory = clienteFTP.listarDirectorio(dirFTP, txt_Envio_ftp_Usuario.Text, txt_Envio_ftp_Password.Text, chk_Envio_ftp_Passive.Checked, sResultado)
        ' vaciar el listview de directorios y ficheros remotos
        ListView2.Items.Clear()
        ' The ".." row carries the folder being listed in column 4, which ListView2_DoubleClick
        ' reads to go up a level.
        lvItem1 = ListView2.Items.Add("..", 0)
        lvItem1.SubItems.Add("")
        lvItem1.SubItems.Add("")
        lvItem1.SubItems.Add("")
        lvItem1.SubItems.Add(dirFTP)
        ' Comprobar si la respuesta ha sido correcta
        If sResultado = "ERROR" Then
            MsgBox("ERROR AL SACAR LOS DIRECTORIOS Y FICHEROS DEL SITIO REMOTO", MsgBoxStyle.Exclamation, "")
            lst_Log.Items.Add(New addLista("", 0, 0))
            lst_Log.Items.Add(New addLista("ERROR al sacar los Directorios y Ficherios del sitio Remoto", 0, 0))
            lst_Log.Items.Add(New addLista("", 0, 0))
            ' GUARDAR EL LOG 
            If lst_Log.Items.Count > 0 Then
                lst_Log.TopIndex = lst_Log.Items.Count - 1
            End If
            Exit Sub
        End If
        ' Guardar el directorio donde retornar posteriormente

        sUltimoDirectorio = dirFTP
        Dim strcontenido As String

        ' The header line is written only when the call comes after an upload.
        If Trim(sFicheroEnvio) <> "" Then
            lst_Log.Items.Add(New addLista("Datos del fichero enviado en el servidor Remoto", 0, 0))
        End If

        ' completar el listview con todos los directorios y ficheros remotos
        For Each Details As FtpFileInfo In listOfFiles
            strcontenido = ""
            ' Directories get image 0 and a blank size column; files get image 1 and their size.
            ' The double-click handler tells them apart by that image index. In the tab-separated
            ' log line, directories are prefixed with "+" and files with ">".
            If Details.FileType = FtpFileInfo.DirectoryEntryTypes.Directory Then
                lvItem1 = ListView2.Items.Add(Details.FileName, 0)
                lvItem1.SubItems.Add("")
                strcontenido &= "+" & vbTab
                strcontenido &= Trim(Details.FileName) & vbTab & vbTab
                strcontenido &= Trim(Details.Size) & vbTab
            Else
                lvItem1 = ListView2.Items.Add(Details.FileName, 1)
                lvItem1.SubItems.Add(Details.Size)
                strcontenido &= ">" & vbTab
                strcontenido &= Trim(Details.FileName) & vbTab & vbTab
                strcontenido &= Trim(Details.Size) & vbTab
            End If
            lvItem1.SubItems.Add(Details.FileDateTime)
            lvItem1.SubItems.Add(Details.Permission)
            lvItem1.SubItems.Add(Details.Path)

            strcontenido &= Trim(Details.FileDateTime) & vbTab
            strcontenido &= Trim(Details.Permission) & vbTab & vbTab
            strcontenido &= Trim(Details.Path) & vbTab

            ' GUARDAR DATOS DEL FICHERO ENVIADO
            If Trim(UCase(sFicheroEnvio)) = Trim(UCase(Details.FileName)) Then
                lst_Log.Items.Add(New addLista(strcontenido, 0, 0))
            End If
        Next

        ' MOSTRAR EN EL LABEL DE SITIO REMOTO
        txt_SitioRemoto.Text = dirFTP

        ' GUARDAR EL LOG 
        If lst_Log.Items.Count > 0 Then
            lst_Log.TopIndex = lst_Log.Items.Count - 1
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a directory row lists that subfolder. Double-clicking ".." lists the parent.
    ''' Rows for files are ignored.
    ''' </summary>
    Private Sub ListView2_DoubleClick(sender As Object, e As EventArgs) Handles ListView2.DoubleClick
        Dim k As Int16
        Dim newDirectorio As String = ""

        ' SI NO HAY SELECCIÓN NO HACER NADA
        If ListView2.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        ' PICHAR EN UN SUBDIRECTORIO
        If ListView2.SelectedItems(0).ImageIndex <> 1 Then
            ' es directorio
            Dim cdirFTP As String = ListView2.SelectedItems(0).SubItems(0).Text
            Select Case cdirFTP
                Case Is = ".."
                    ' IR AL DIRECTORIO ANTERIOR
                    If UCase(ListView2.SelectedItems(0).SubItems(4).Text) = UCase("ftp://" & txt_Envio_ftp_Host.Text) Then
                        ' NO HACER NADA
                        Exit Sub
                    Else
                        k = InStrRev(ListView2.SelectedItems(0).SubItems(4).Text, "/")
                        If k = 0 Then
                            k = Len(ListView2.SelectedItems(0).SubItems(4).Text) + 1
                        End If

                        newDirectorio = Mid(ListView2.SelectedItems(0).SubItems(4).Text, 1, k - 1)
                    End If
                Case Else
                    ' A subfolder path is the row's Path column, then "/", then the folder name.
                    newDirectorio = ListView2.SelectedItems(0).SubItems(4).Text & "/" & ListView2.SelectedItems(0).SubItems(0).Text
            End Select
            lst_Log.Items.Add(New addLista("Cambiando de directorio .... " & newDirectorio, 0, 0))
            ' GUARDAR EL LOG 
            If lst_Log.Items.Count > 0 Then
                lst_Log.TopIndex = lst_Log.Items.Count - 1
            End If
            Call Sacar_Ficheros_FTP_Cliente(newDirectorio, "")
        End If

    End Sub

    Private Sub ListView2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView2.SelectedIndexChanged

    End Sub


End Class
