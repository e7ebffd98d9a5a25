Imports System.Data.Odbc

''' <summary>
''' Lo que el carrusel llama y no estaba en la parte: los estados del deporte, las celdas de las filas
''' de partidos y la limpieza de la carpeta de los ficheros CRR.
''' </summary>
Module Modulos_Carrusel

    '****************************************************************************************************
    'Estados del partido (ConceptosDeportes idTipo 8) en Array_Estados_Deporte: los del deporte y los
    'comunes (idDeporte 0); si un estado está en los dos, queda el del deporte. Se deja una posición vacía
    'al final: quien lo recorre va de 0 a UBound - 1.
    '****************************************************************************************************
    Public Sub Cargar_Array_Estados(ByVal iDep As Short)
        Dim dt As New DataTable
        Dim i As Short = 0

        sql = "SELECT idConcepto, nbConcepto FROM ConceptosDeportes"
        sql = sql & " WHERE idTipo = 8 AND idDeporte IN (0, ?)"
        sql = sql & " ORDER BY idConcepto, idDeporte DESC"
        Try
            odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
            odbcAdapter.SelectCommand.Parameters.AddWithValue("@idDeporte", iDep)
            odbcAdapter.Fill(dt)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ReDim Array_Estados_Deporte(dt.Rows.Count)
        For Each row As DataRow In dt.Rows
            If i = 0 OrElse Array_Estados_Deporte(i - 1).iId <> row("idConcepto") Then
                Array_Estados_Deporte(i).iId = row("idConcepto")
                Array_Estados_Deporte(i).sDes = Trim(row("nbConcepto") & "")
                i = i + 1
            End If
        Next
        ReDim Preserve Array_Estados_Deporte(i)
    End Sub

    '****************************************************************************************************
    'Añade a la fila una celda del tipo DGV_CELDA_TIPO_*: texto, combo (iLista 1 = estados del partido,
    'con el texto "descripción + | + código" que pone también Refrescar_Datos_Partido), botón o check.
    '****************************************************************************************************
    Public Sub Añadir_Celda_Datagrid(ByVal dgvFila As DataGridViewRow, ByVal iTipo As Short, ByVal iLista As Short, ByVal sValor As String)
        Dim celda As DataGridViewCell

        Select Case iTipo
            Case DGV_CELDA_TIPO_COMBO
                Dim combo As New DataGridViewComboBoxCell
                Dim sItem As String
                If iLista = 1 Then
                    For i As Short = 0 To UBound(Array_Estados_Deporte) - 1
                        sItem = Trim(Array_Estados_Deporte(i).sDes) & Space(100) & "|" & Format(Array_Estados_Deporte(i).iId, "000")
                        combo.Items.Add(sItem)
                        If Trim(Array_Estados_Deporte(i).iId) = Trim(sValor) Then combo.Value = sItem
                    Next
                End If
                celda = combo
            Case DGV_CELDA_TIPO_BOTON
                celda = New DataGridViewButtonCell
                celda.Value = sValor
            Case DGV_CELDA_TIPO_CHECK
                celda = New DataGridViewCheckBoxCell
                celda.Value = (Trim(sValor) = "1")
            Case Else
                celda = New DataGridViewTextBoxCell
                celda.Value = sValor
        End Select

        dgvFila.Cells.Add(celda)
    End Sub

    '****************************************************************************************************
    'Borra los ficheros de sDirectorio (y sus subdirectorios) anteriores a hoy menos iDiasADejar días.
    '****************************************************************************************************
    Public Sub BorrarRecorriendoDirectorios(ByVal sDirectorio As String, ByVal iDiasADejar As Short)
        Dim sFechaBorrar As String = Format(Today.AddDays(-iDiasADejar), "yyyyMMdd")

        Try
            For Each sFichero As String In My.Computer.FileSystem.GetFiles(sDirectorio, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                If Format(My.Computer.FileSystem.GetFileInfo(sFichero).LastWriteTime, "yyyyMMdd") < sFechaBorrar Then
                    Try
                        My.Computer.FileSystem.DeleteFile(sFichero)
                    Catch ex As Exception
                    End Try
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Module
