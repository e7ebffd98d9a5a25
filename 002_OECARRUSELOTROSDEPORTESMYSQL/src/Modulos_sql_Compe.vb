' Loads into a grid, through an ODBC adapter, the competitions that have carousel matches,
' filtered by the current sport and, when set, the carousel date. It then sizes and aligns the
' bound columns and adds two checkbox columns on the first load. Shared state comes from globals:
' sql, odbcAdapter, odbcMySQL, sFechaCarrusel, CodigoDeporte and the bCheckCom flag.
Imports System.Data.Odbc

Module Modulos_sql_Compe

#Region "Competiciones"

    Sub Cargar_Competiciones_DataGrid_MySql(ByVal dgv As DataGridView)

        Dim dsTmp As New DataSet
        Dim i As Int16

        sql = "SELECT DISTINCT COM.idCompe, nbCompe, Jornada, CodFase, COM.idDeporte "
        sql = sql & " FROM Calendario"

        ' The sport abbreviation comes from Conceptos rows with idTipo 4. The LEFT JOINs keep
        ' calendar rows whose competition or concept row is missing, leaving nulls in those
        ' columns.
        sql = "SELECT DISTINCT CAL.idCompe as idCompe"
        sql = sql & ", nbCompe"
        sql = sql & ", Jornada"
        ' The alias gives the grid column the name the code reads it by ("codFase"): Mono's
        ' DataGridView finds columns by name case-sensitively.
        sql = sql & ", CodFase as codFase"
        sql = sql & ", DEP.abrConcepto as abrDeporte"
        sql = sql & ", COM.idDeporte "
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Competiciones  COM  ON CAL.idCompe = COM.idCompe"
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        sql = sql & "                              AND DEP.idTipo      = 4"
        sql = sql & " WHERE opcCarrusel <> 0"

        Select Case CodigoDeporte
            Case DEP_BC_MAS, DEP_BC_FEM
                ' Male and female codes of a sport are listed together, so selecting either one
                ' shows competitions of both.
                sql = sql & " AND idDeporte IN (" & Trim(DEP_BC_MAS) & "," & Trim(DEP_BC_FEM) & ")"
            Case DEP_BM_MAS, DEP_BM_FEM
                sql = sql & " AND idDeporte IN (" & Trim(DEP_BM_MAS) & "," & Trim(DEP_BM_FEM) & ")"
            Case Else
                sql = sql & " AND idDeporte = " & Trim(CodigoDeporte)
        End Select

        ' The date is bound as a parameter rather than pasted into the text. An empty carousel
        ' date drops the date filter and lists all dates.
        If sFechaCarrusel <> "" Then sql = sql & " AND Fecha = ?"
        sql = sql & " ORDER BY idDeporte, nbCompe"

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)
        ' ODBC binds "?" placeholders by position, so this single parameter fills the one "?"
        ' above; the name "@Fecha" plays no part in matching.
        If sFechaCarrusel <> "" Then odbcAdapter.SelectCommand.Parameters.AddWithValue("@Fecha", sFechaCarrusel)

        Try
            odbcAdapter.Fill(dsTmp)
            dgv.DataSource = dsTmp.Tables(0).DefaultView
        Catch ex As Exception
            ' On a failed load the error is shown and all formatting below is skipped.
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        Select Case Nivel_Usuario
            Case 5, 10

            Case 99


        End Select


        If dgv.Rows.Count > 1 Then dgv.Item(0, 0).Selected = False

        ' Because bCheckCom is shared, the two checkbox columns are added on the first load only.
        ' Being unbound, they stay in the grid when DataSource is replaced on later loads.
        If Not bCheckCom Then
            bCheckCom = True
            Call Crear_CheckBoxColumn_Datagrid(dgv, "chkAuto")
            Call Crear_CheckBoxColumn_Datagrid(dgv, "chkCom")

            dgv.Columns("chkAuto").HeaderText = "Automático"
            dgv.Columns("chkCom").HeaderText = "Seleccionar"

            dgv.Columns("chkAuto").Width = 100
            dgv.Columns("chkCom").Width = 100

        End If

        ' These lookups use the query's aliases, so renaming a selected column breaks them.
        dgv.Columns("idCompe").Width = 100
        dgv.Columns("nbCompe").Width = 300
        dgv.Columns("Jornada").Width = 100
        dgv.Columns("codFase").Width = 100

        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue

        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        ' After the centering loop, only the competition name is set back to left alignment.
        dgv.Columns("nbCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

    End Sub

#End Region


End Module
