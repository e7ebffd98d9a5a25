' Exports grid data and stored database records to files through the shared ODBC connection
' odbcMysql. SacarListadoExcel dumps a DataGridView as tab-separated lines. GetArchivoEnviado
' writes one stored sent file to disk. DescargarCorreosAFichero copies queued mail records to a
' log file and then deletes the ones it wrote. The two file writers reuse the module-level stream
' and streamWriter fields, so they must not run at the same time.
Imports System.IO
Imports System.Data.Odbc
Module Mdl_Listados

    ''' <summary>
    ''' Shared by SacarListadoExcel and DescargarCorreosAFichero; each call replaces whatever the
    ''' other left here.
    ''' </summary>
    Dim stream As Stream
    Dim streamWriter As StreamWriter

    ''' <summary>
    ''' Writes tab-separated text rather than a workbook, so a spreadsheet opens it as plain
    ''' columns. Columns named btn are skipped in both the header and the rows, and idFicheroEnviado
    ''' values get an id= prefix. Every line ends with a tab. Example: columns Fecha, btn,
    ''' idFicheroEnviado with values 3, x, 17 give the row 3&lt;tab&gt;id=17&lt;tab&gt;.
    ''' </summary>
    Public Sub SacarListadoExcel(ByVal DGv As DataGridView, ByVal szFile As String)

        Dim nCol As Short, nRow As Integer
        Dim linea As String
        Try

            ' File.Create truncates an existing file. On failure the error is shown and nothing is
            ' written.
            stream = File.Create(szFile)

        Catch e As Exception

            MsgBox(e.ToString)
            Exit Sub

        End Try

        ' Writes in Encoding.Default, while GetArchivoEnviado writes UTF-8.
        streamWriter = New StreamWriter(stream, System.Text.Encoding.Default)
        Try

        linea = ""

        For nCol = 0 To DGv.ColumnCount - 1

            If DGv.Columns.Item(nCol).Name <> "btn" Then
                linea = linea + DGv.Columns.Item(nCol).HeaderText + Chr(9)
            End If

        Next

        streamWriter.WriteLine(linea)

        For nRow = 0 To DGv.RowCount - 1

            linea = ""

            For nCol = 0 To DGv.ColumnCount - 1

                If DGv.Columns.Item(nCol).Name <> "btn" Then
                    If DGv.Columns.Item(nCol).Name <> "idFicheroEnviado" Then
                        ' Convert.ToString turns a Nothing or DBNull cell into an empty field, so
                        ' every line keeps the same number of fields as the header.
                        linea = linea + Convert.ToString(DGv.Item(nCol, nRow).Value) + Chr(9)
                    Else
                        linea = linea + "id=" + Convert.ToString(DGv.Item(nCol, nRow).Value) + Chr(9)
                    End If
                End If
            Next

            streamWriter.WriteLine(linea)

        Next

        Finally
        ' Runs even when a cell read throws, so the file is released. Closing the writer flushes
        ' the buffered lines.
        streamWriter.Close()
        streamWriter = Nothing

        stream.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when a row exists, its FicheroEnviado is not null and the file is written.
    ''' Every other path returns False, with a message box for database or write errors.
    ''' </summary>
    Public Function GetArchivoEnviado(idFicheroEnviado As String, ByVal pathArchivo As String) As Boolean

        GetArchivoEnviado = False

        Dim sSQL As String = "SELECT  FicheroEnviado FROM Envios_Ficheros WHERE idFicheroEnviado = ?"
        Dim dts As New DataTable
        Dim xmlEnviado As String

        Try
            ' Uses the shared connection odbcMysql set by Abrir_BBDD_MySQL_ODBC. The ? placeholder
            ' is bound by position, so the parameter name does not matter.
            Dim da As New OdbcDataAdapter(sSQL, Modulos_Connection_String_odbc.odbcMysql)
            ' A Nothing id is replaced by an empty string before binding.
            da.SelectCommand.Parameters.AddWithValue("idFicheroEnviado", If(idFicheroEnviado, ""))
            da.Fill(dts)
            da.Dispose()

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return GetArchivoEnviado
        End Try

        ' Only the first returned row is used.
        If dts.Rows.Count = 0 OrElse IsDBNull(dts.Rows(0).Item("FicheroEnviado")) Then
            Return GetArchivoEnviado
        End If
        xmlEnviado = dts.Rows(0).Item("FicheroEnviado")
        dts = Nothing

        Try
            ' Overwrites any existing file (append is False). Trim strips only leading and
            ' trailing spaces from the stored text.
            Dim esc As New StreamWriter(pathArchivo, False, System.Text.Encoding.UTF8)
            esc.Write(Trim(xmlEnviado))
            esc.Close()
            GetArchivoEnviado = True

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Returns a status text: the output path when any non-null record was found, a no-mail message
    ''' otherwise, or the exception text when the file cannot be opened or a later step throws.
    ''' After a failed query it shows a message and returns an empty string.
    ''' </summary>
    Public Function DescargarCorreosAFichero() As String

        Dim rdr As Boolean
        Dim i As Integer

        Dim szLinea As String
        Dim szFile As String


        ' Slashes, colons, hyphens and spaces in the local time text become underscores so it fits
        ' in a file name; for example 14:05:09 becomes 14_05_09.
        szFile = "Importar_Resultados_CorreosDescargados_" + My.Computer.Clock.LocalTime.ToString
        szFile = Replace(szFile, "/", "_")
        szFile = Replace(szFile, ":", "_")
        szFile = Replace(szFile, "-", "_")
        szFile = Replace(szFile, " ", "_")

        szFile = "c:\drasara\log\" + szFile + ".txt"
        Dim aNoticia() As String


        Dim szQuery As String
        Dim dts As DataTable
        Dim lIds As New List(Of Integer)

        Try
            DescargarCorreosAFichero = ""
            Try
                stream = File.OpenWrite(szFile)

            Catch e As Exception
                DescargarCorreosAFichero = e.ToString
                Exit Function
            End Try

            streamWriter = New StreamWriter(stream, System.Text.Encoding.Default)


            ' -------------------------------------------------------------------------------------------------
            szQuery = "SELECT * FROM Noticias WHERE idSeccion = 50000"
            ' -------------------------------------------------------------------------------------------------

            dts = New DataTable

            Try

                Dim da As New OdbcDataAdapter(szQuery, Modulos_Connection_String_odbc.odbcMysql)
                da.Fill(dts)
                da.Dispose()


            Catch ex As Exception

                ' This path closes the writer, shows the error and leaves the function with the
                ' empty status set above.
                MsgBox("GetArchivoEnviado. ERR: " + ex.ToString, MsgBoxStyle.Critical, "Atención")
                streamWriter.Close()
                streamWriter = Nothing
                Exit Function

            End Try


            For i = 0 To dts.Rows.Count - 1

                If Not IsDBNull(dts.Rows(i).Item("Noticia")) Then

                    ' Set for any non-null Noticia, including records later skipped by the
                    ' three-part check, so the success message can appear even when no mail was
                    ' written.
                    rdr = True
                    ' ******************************************************
                    ' Cargamos la noticia en un array. Propiedades :
                    '   0 = Source
                    '   1 = FromEmail
                    '   2 = Subject
                    ' ******************************************************
                    aNoticia = Split(Trim(dts.Rows(i).Item("Noticia")), "####")

                    ' Only records that split into exactly three parts are written and queued for
                    ' deletion; all others stay in the table. Part 0 is never written, only parts
                    ' 1 and 2.
                    If UBound(aNoticia) = 2 Then

                        szLinea = "*********************   Nuevo Correo ***************************"
                        streamWriter.WriteLine(szLinea)

                        szLinea = aNoticia(1)
                        streamWriter.WriteLine(szLinea)

                        szLinea = ""
                        streamWriter.WriteLine(szLinea)

                        szLinea = aNoticia(2)
                        streamWriter.WriteLine(szLinea)

                        szLinea = "---------------  Fin Correo -----------------------"
                        streamWriter.WriteLine(szLinea)
                        lIds.Add(CInt(dts.Rows(i).Item("idNoticia")))


                    End If

                End If

            Next

            dts = Nothing

            ' The file is closed before any delete runs, so rows are removed only after their text
            ' has been written.
            streamWriter.Close()
            streamWriter = Nothing

            stream.Close()

            If rdr Then
                DescargarCorreosAFichero = "Correos descargados en el archivo: " + szFile
            Else
                DescargarCorreosAFichero = "No hay correos a descargar"
            End If
            ' -------------------------------------------------------------------------------------------------
            ' Borrar de la tabla noticias registros
            ' -------------------------------------------------------------------------------------------------
            szQuery = "DELETE FROM Noticias WHERE idSeccion = 50000 AND idNoticia = ?"

            ' One command is reused, with its single positional parameter reset for each id. The
            ' idSeccion condition limits deletes to that section.
            Dim cmd As New OdbcCommand(szQuery, Modulos_Connection_String_odbc.odbcMysql)
            cmd.Parameters.Add("@idNoticia", OdbcType.Int)
            ' A failure stops the remaining deletes and is only logged. Rows already deleted stay
            ' deleted, and the returned status is not changed.
            Try
                For Each idNoticia As Integer In lIds
                    cmd.Parameters(0).Value = idNoticia
                    cmd.ExecuteNonQuery()
                Next

            Catch ex As Exception

                WriteLog(FicheroLog, "ERR: " + ex.ToString)

            End Try

        Catch ex As Exception

            DescargarCorreosAFichero = ex.ToString

        End Try

    End Function

End Module
