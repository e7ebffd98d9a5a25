' Fills cycling screens and resolves stage details from the shared dataset, a MySQL connection and
' localized message arrays. Checkpoints ("Itos") and classifications are read from dataset tables,
' filtered to rows with Borrado = 0, sorted and written cell by cell into grids. The grid columns
' are built in a fixed order, so each target grid must define its columns to match. Stage names
' come from the Calendario table, and GetKMsEtapa extracts a kilometre count from the
' parenthesised part of a name.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Math
Imports CalleDex.Mdl_Globales
Imports CalleDex.Mdl_ClasesGs
Imports CalleDex.Mdl_Constantes
Imports CalleDex.Mdl_Dataset
Imports CalleDex.Mdl_Comunes

Module Mdl_Ciclismo2

    Public Sub CargarTiposClasificacion(cbClf As ComboBox)
        Dim i As Integer
        cbClf.Items.Clear()

        For i = 0 To 3
            ' Four entries, shown as messages 6 to 9, with values 1 to 4.
            cbClf.Items.Add(New ELista(MensajesCiclismo(6 + i), i + 1, ""))
        Next
    End Sub

    ''' <summary>
    ''' Each grid row gets five cells: ID, type text, Km, description and the raw Tipo code, which
    ''' lets the code be read back from the row.
    ''' </summary>
    Public Sub RellenarDG_Clf(DGv As DataGridView)
        Dim tb As DataTable = DsBaseDatos.Tables("Itos")
        Dim szFil As String = "Borrado = 0"
        Dim szSort As String = "Km"

        Dim rowsResultado() As DataRow = tb.Select(szFil, szSort)
        DGv.Rows.Clear()
        Dim j As Short
        Dim NewRow As DataGridViewRow
        Dim cell As DataGridViewCell

        ' An empty result gives UBound -1, so the loop body is skipped and the grid stays cleared.
        For j = 0 To UBound(rowsResultado)
            NewRow = New DataGridViewRow

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("ID"))
            NewRow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            ' Types 1 to 7 map to messages 6 to 12; any other code leaves the cell empty.
            Select Case CShort(rowsResultado(j)("Tipo"))
                Case 1
                    cell.Value = MensajesCiclismo(6)
                Case 2
                    cell.Value = MensajesCiclismo(7)
                Case 3
                    cell.Value = MensajesCiclismo(8)
                Case 4
                    cell.Value = MensajesCiclismo(9)
                Case 5
                    cell.Value = MensajesCiclismo(10)
                Case 6
                    cell.Value = MensajesCiclismo(11)
                Case 7
                    cell.Value = MensajesCiclismo(12)
            End Select
            NewRow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("Km"))
            NewRow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("Descripcion"))
            NewRow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("Tipo"))
            NewRow.Cells.Add(cell)

            DGv.Rows.Add(NewRow)
        Next
    End Sub


    Public Sub ListarClasificacion(DGv As DataGridView, idClf As Short)
        Dim tb As DataTable = DsBaseDatos.Tables("Clasificacion")
        ' The filter admits only rows of the requested classification, for example idClf 2 gives
        ' "Borrado = 0 AND IdClf = 2".
        Dim szFil As String = "Borrado = 0 AND IdClf = " & Trim(idClf)
        Dim szSort As String = "Puesto"

        Dim rowsResultado() As DataRow = tb.Select(szFil, szSort)
        DGv.Rows.Clear()
        Dim j As Short
        Dim NewRow As DataGridViewRow
        Dim cell As DataGridViewCell

        For j = 0 To UBound(rowsResultado)
            NewRow = New DataGridViewRow

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("Puesto"))
            NewRow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("Dorsal"))
            NewRow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("Nombre"))
            NewRow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("Diferencia"))
            NewRow.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = Trim(rowsResultado(j)("NIDJugador"))
            NewRow.Cells.Add(cell)

            DGv.Rows.Add(NewRow)
        Next
    End Sub

    ''' <summary>
    ''' Returns the nbLoc value of the first Calendario row for the competition and round, or an
    ''' empty string when there is no row or the query fails.
    ''' </summary>
    Public Function CargarNombreEtapaCalendario(idCompe As Integer, iJornada As Integer) As String
        Dim Resultado As String = ""
        Dim sqltmp As String = "SELECT nbLoc " _
                               & " FROM Calendario"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe) & _
                          " and Jornada = " & Trim(iJornada)

        Try
            Dim DtPartidos As New DataTable
            Dim DAPartidos As Odbc.OdbcDataAdapter
            'Buscamos
            Try
                DAPartidos = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                DAPartidos.Fill(DtPartidos)
                DAPartidos.Dispose()
            Catch ex As Exception
                ' A failed fill is only logged and returns the empty result; the message box is
                ' shown only for errors after the fill.
                WriteLog(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Return Resultado
            End Try
            DAPartidos = Nothing

            If DtPartidos.Rows.Count > 0 Then
                Resultado = Trim(DtPartidos.Rows.Item(0).Item("nbLoc"))
            End If

            DtPartidos = Nothing
        Catch ex As Exception
            MsgBox("Error obteniendo nombre etapa (nbLoc), sql =" & sqltmp & " , ERR: " & ex.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
        End Try

        Return Resultado
    End Function

    Public Function GetKMsEtapa(nbEtapa As String) As Integer
        Dim Resultado As Integer = 0
        Dim SzCadena As String
        Dim nPos As Integer

        Try
            ' For "Etapa (180 Kms)" the text after "(" is "180 Kms)", which becomes "180 Kms" and
            ' then "180", giving 180. "KMS" is removed before "KM" so no stray "S" is left.
            nPos = InStr(nbEtapa, "(")
            If nPos > 0 Then
                SzCadena = Mid(nbEtapa, nPos + 1)
                SzCadena = Trim(Replace(SzCadena, ")", ""))
                SzCadena = Trim(Replace(UCase(SzCadena), "KMS", ""))
                SzCadena = Trim(Replace(UCase(SzCadena), "KM", ""))
                ' Anything still non-numeric returns 0, for example "A (b) (180 km)" leaves "B
                ' (180".
                If IsNumeric(SzCadena) Then
                    Resultado = CInt(SzCadena)
                Else
                    Resultado = 0
                End If
            End If
        Catch ex As Exception
            Resultado = 0
        End Try

        Return Resultado
    End Function

End Module
