Module Mdl_SFTP
    ''' <summary>
    ''' Writes the key for idCliente to &lt;DiscoBase&gt;\drasara\keys\&lt;idCliente&gt;.ppk,
    ''' taken from the Noticias row with idSeccion 101 and idAccion equal to the client.
    ''' </summary>
    Public Sub ObtenerFicheroKeySFTP(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal idCliente As Integer)
        'si es un SFTP y ya hay un archico con una password vieja, hay que borrarlo

        Dim strFileName As String = DiscoBase & "\drasara\keys\" & Trim(idCliente) & ".ppk"
        Dim simage As IO.Stream
        Dim OutputStream As IO.StreamWriter
        Dim strSql As String
        Dim rsTemp As DataTable
        Dim strOut As String

        Try
            ' The old file goes first so that a stale key is not left behind when the query
            ' fails or returns no rows.
            If My.Computer.FileSystem.FileExists(strFileName) Then
                Try
                    Call My.Computer.FileSystem.DeleteFile(strFileName)
                Catch exSql As Exception
                    'Si no puedes borrar el archivo porque está bloqueado. 
                    Dim swVaciar As IO.StreamWriter
                    Try
                        ' If the file cannot be deleted, it is cut down to one line so the old
                        ' key text is gone.
                        swVaciar = My.Computer.FileSystem.OpenTextFileWriter(strFileName, False)
                        swVaciar.WriteLine("a")
                        swVaciar.Close()
                    Catch exSql2 As Exception
                    End Try
                End Try
            End If
        Catch exSql As Exception
        End Try

        'Cargar el archivo de texto con la clave.
        Try
            strSql = "SELECT * FROM Noticias WHERE idSeccion  = " & Trim(CStr(101)) &
                                                " AND idAccion = " & Trim(CStr(idCliente))
            rsTemp = New DataTable
            Try
                Dim da2 As New Odbc.OdbcDataAdapter(strSql, odbcMySqlTmp)
                da2.Fill(rsTemp)
                da2.Dispose()
            Catch exSql As Exception
                'Mensaje de error Sql
                Call WriteLog(" ObtenerFicheroKeySFTP: SQL sentence " & strSql & ". ERR: " & exSql.ToString(), 0)
                ' By this point the old key has already been removed.
                Exit Sub
            End Try
            If rsTemp.Rows.Count Then
                'Exportar un archivo de texto
                strOut = rsTemp.Rows(0).Item("Noticia")
                simage = IO.File.OpenWrite(strFileName)
                ' Encoding.Default is the system ANSI code page.
                OutputStream = New IO.StreamWriter(simage, System.Text.Encoding.Default)

                OutputStream.Write(strOut)
                OutputStream.Close()
                simage.Close()
            End If
            rsTemp = Nothing
        Catch exSql As Exception
            'Mensaje de error Sql
            Call WriteLog("ObtenerFicheroKeySFTP, error recuperando un archivo. Err: " & exSql.ToString(), 0)
        End Try

    End Sub
End Module
