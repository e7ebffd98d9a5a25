' Reads team data through the shared bdMySQL connection and sql text variable: one function looks
' up a team's idSistema for a competition, and two routines set up and fill a kit grid.
' Sacar_Equipaciones_Cabeceras must run on a grid before Sacar_Equipaciones, because the fill
' writes into columns that only the header routine creates. Each kit becomes one row, and its
' garment cells are painted with the stored colour.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Odbc
Imports System.Drawing

Imports ADODB
Imports System.Windows.Forms

Module Modulos_sql_Equipos

    ''' <summary>
    ''' Gives the idSistema of the first EquiposTemporadas row for this competition and team, or -1
    ''' when no row matches, so callers can test for a missing season record.
    ''' </summary>
    Public Function Asignar_Sistema_Equipo(ByVal cb As ComboBox, iCom As Integer, ByVal iEqu As Integer) As Integer

        sql = "SELECT * FROM EquiposTemporadas"
        sql &= " WHERE idCompe = " & Trim(CStr(iCom))
        sql &= "   AND idEquipo = " & Trim(CStr(iEqu))

        Dim rstMySQL As New ADODB.Recordset

        rstMySQL.Open(sql, bdMySQL)

        If Not rstMySQL.EOF Then
            Asignar_Sistema_Equipo = rstMySQL.Fields("idSistema").Value
        Else
            Asignar_Sistema_Equipo = -1
        End If

        rstMySQL.Close()
        rstMySQL = Nothing

        Return Asignar_Sistema_Equipo

    End Function


    Sub Sacar_Equipaciones(dgv As DataGridView, iEqu As Integer)

        sql = "SELECT * FROM Equipaciones"
        sql &= " WHERE idEquipo = " & Trim(CStr(iEqu))
        sql += " ORDER BY idEquipacion, idPrenda"

        Dim rstMySQL As New ADODB.Recordset

        rstMySQL.Open(sql, bdMySQL)

        ' Holds the previous record's kit id. The query sorts by idEquipacion, so a change in this
        ' value means a new kit and a new grid row, and the start value -1 makes the first record
        ' open a row.
        Dim iEqu1 As Integer = -1

        While Not rstMySQL.EOF
            If iEqu1 <> rstMySQL.Fields("idEquipacion").Value Then
                dgv.Rows.Add()
                dgv.Item(1, dgv.RowCount - 1).Value = rstMySQL.Fields("idEquipacion").Value
            End If

            Dim c As String = CStr(rstMySQL.Fields("codColorHtml").Value)
            ' codColorHtml is read as six hex digits RRGGBB with no leading #, e.g. "1E90FF" gives
            ' 30, 144, 255. The garment id plus one picks the column, so idPrenda 1 lands in the
            ' "Pantalón." column.
            dgv.Item(rstMySQL.Fields("idPrenda").Value + 1, dgv.RowCount - 1).Style.BackColor = Color.FromArgb(Convert.ToInt32(Mid(c, 1, 2), 16), Convert.ToInt32(Mid(c, 3, 2), 16), Convert.ToInt32(Mid(c, 5, 2), 16))

            iEqu1 = rstMySQL.Fields("idEquipacion").Value
            rstMySQL.MoveNext()
        End While

        rstMySQL.Close()
        rstMySQL = Nothing

        dgv.ClearSelection()

    End Sub

    Sub Sacar_Equipaciones_Cabeceras(dgv As DataGridView)

        ' cgv(10) holds 11 columns, indexes 0 to 10: a check box in column 0, the kit number in
        ' column 1, and garment cells from column 2 on, matching the idPrenda + 1 addressing used
        ' by Sacar_Equipaciones.
        Dim cgv(10) As DataGridViewColumn

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        For i As Int16 = 0 To cgv.Length - 1
            Select Case i
                Case 0
                    cgv(i) = New DataGridViewCheckBoxColumn
                Case Else
                    cgv(i) = New DataGridViewTextBoxColumn
            End Select
            cgv(i).Name = "C" & Trim(CStr(i))
            cgv(i).Width = 40
        Next

        dgv.Columns.AddRange(cgv)

        dgv.Columns(0).HeaderText = ""
        dgv.Columns(1).HeaderText = "Nro."
        dgv.Columns(2).HeaderText = "Pantalón."
        dgv.Columns(3).HeaderText = "Camiseta"
        dgv.Columns(4).HeaderText = "Línea"

        dgv.Columns(2).Width = 82
        dgv.Columns(3).Width = 82
        dgv.Columns(4).Width = 82

        dgv.RowTemplate.Height = 36

    End Sub

End Module
