' Exports a DataGridView to a tab-separated text file, and writes one stored sent file from the
' Envios_Ficheros table out to disk. Both methods use the module-level stream and writer, opening
' and closing them within a single call. The file is created first and then the text is written in
' the system's default ANSI encoding. GetArchivoEnviado reads through the global bdMySQL
' connection, which must already be open.
Imports System.IO
Imports System.Text

Module Mdl_Listados
    ''' <summary>
    ''' Shared by both methods, so calls must not overlap.
    ''' </summary>
    Dim stream As Stream
    Dim streamWriter As StreamWriter
    
    ''' <summary>
    ''' Writes a header line, then one line per grid row, both skipping the "btn" column.
    ''' Every line ends with a tab.
    ''' </summary>
    Public Sub SacarListadoExcel(ByVal DGv As DataGridView, ByVal szFile As String)

        Dim iRej As Integer
        Dim iCol As Short
        Dim sFila As String
        Dim Strdatos As String = ""
        Dim ex As Exception

        'Abrimos el archivo y nos preparamos para el volcado
        Try
            ' If the file cannot be created, the export stops silently and the caller is not told.
            stream = File.Create(szFile)
        Catch ex
            Exit Sub
        End Try

        streamWriter = New StreamWriter(stream, System.Text.Encoding.Default)

        ' There is no Catch, so a write error still closes the file in Finally and then passes to
        ' the caller.
        Try
        sFila = ""
        For iCol = 0 To DGv.ColumnCount - 1
            If DGv.Columns(iCol).Name <> "btn" Then
                sFila = sFila + DGv.Columns(iCol).HeaderText + vbTab
            End If
        Next
        streamWriter.WriteLine(sFila)

        'Recorremos todas las filas, y todas las columnas 
        'de cada fila, imprimiendo la primera columna igual
        For iRej = 0 To DGv.RowCount - 1
            sFila = ""
            For iCol = 0 To DGv.ColumnCount - 1

                If DGv.Columns(iCol).Name <> "btn" Then
                    If DGv.Columns(iCol).Name <> "idFicheroEnviado" Then
                        sFila = sFila & DGv(iCol, iRej).Value & vbTab

                    Else
                        ' Values in the id column get a prefix; for example, 42 is written as
                        ' id=42.
                        sFila = sFila & "id=" & DGv(iCol, iRej).Value & vbTab

                    End If

                End If
            Next
            streamWriter.WriteLine(sFila)
        Next iRej

        Finally
        streamWriter.Close()
        streamWriter = Nothing
        stream.Close()
        End Try

    End Sub

    'vamos a volcar el archivo que nos piden en la carpeta indicada
    Public Function GetArchivoEnviado(ByVal idFicheroEnviado As String, ByVal pathArchivo As String) As Boolean


        Dim rs As ADODB.Recordset
        Dim ssql As String
        Dim bRet As Boolean = False
        Dim cmd As ADODB.Command
        ' Concatenating an empty string turns Nothing into an empty id.
        Dim sId As String = idFicheroEnviado & ""

        GetArchivoEnviado = False

        ssql = "SELECT FicheroEnviado FROM Envios_Ficheros WHERE idFicheroEnviado = ?"

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = ssql
        ' An adVarChar parameter needs a positive size, so an empty id gets size 1 and a
        ' 5-character id gets size 5.
        cmd.Parameters.Append(cmd.CreateParameter("idFicheroEnviado", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sId)), sId))

        rs = New ADODB.Recordset
        rs.Open(cmd)

        ' When no row matches, execution falls through to the end and returns the False set above.
        If Not rs.EOF Then
            Try

                stream = File.Create(pathArchivo)
                streamWriter = New StreamWriter(stream, System.Text.Encoding.Default)

                Dim sTexto As String = rs.Fields("FicheroEnviado").Value

                streamWriter.Write(sTexto)

                streamWriter.Close()
                streamWriter = Nothing
                stream.Close()
                bRet = True
            Catch ex As Exception
                ' The error is shown, whichever objects exist are closed, and bRet stays False.
                MsgBox(ex.ToString, MsgBoxStyle.Critical, "atención")
                If streamWriter IsNot Nothing Then streamWriter.Close()
                streamWriter = Nothing
                If stream IsNot Nothing Then stream.Close()
            End Try

            rs.Close()
            Return bRet
        End If
        rs.Close()

    End Function

End Module
