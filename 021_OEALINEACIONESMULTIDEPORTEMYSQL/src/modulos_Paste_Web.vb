''' <summary>
''' Fills a DataGridView from tab-separated clipboard text, one grid row per text line, writing each
''' field to the next column with asterisks removed. The grid is cleared first. An error outside a
''' single cell stops the paste quietly and keeps the rows already added.
''' </summary>
Module Modulos_Paste_Web

    'Pega datos directamente de Web (postobon, adidas, pony , puma). CON FORMATO DE JUGADOR Y EQUIPO.    
    Public Sub Pegar_Datos_Web_Datagrid(ByVal dgv As DataGridView)

        Dim oData As IDataObject

        oData = Clipboard.GetDataObject()
        Dim filCount As Integer = 0
        Dim colCount As Integer = 0

        dgv.Rows.Clear()

        Try
            Dim texClipBoard As String = Clipboard.GetText

            ' Only the first character of the whole text is checked, so later lines starting with
            ' a tab keep an empty first field.
            If Mid(texClipBoard, 1, 1) = Chr(9) Then
                texClipBoard = Mid(texClipBoard, 2)
            End If

            Dim rowsClipBoard() As String = texClipBoard.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

            For Each row As String In rowsClipBoard
                Dim arrColumnas As String() = row.Split(Chr(9))

                dgv.Rows.Add()

                For Each temp As String In arrColumnas
                    Try
                        dgv(colCount, dgv.Rows.Count - 1).Value = Replace(temp, "*", "")
                    Catch exColumnas As Exception
                        ' Fields past the last column throw on write and are dropped.
                        If colCount < dgv.Columns.Count Then
                            dgv(colCount, dgv.Rows.Count - 1).Value = ""
                        End If
                    End Try

                    colCount += 1
                Next

                filCount += 1
                colCount = 0
            Next

        Catch ex As Exception
        End Try

    End Sub

End Module
