' Loads one competition's fixture list into a DataGridView. The query is built in the shared
' Variables_Comunes.sql and run through the shared Variables_Comunes.odbcAdapter on odbcMySQL. The
' result table's default view is bound to the grid, which is then made read-only and given column
' widths. Every call overwrites both shared fields.
Imports System.Data.Odbc
Module Modulos_sql_Calendario

    Public Sub Sacar_Calendario_Competicion(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal sFecha As String)

        Dim regLib As New DataSet


        Variables_Comunes.sql = "SELECT Jornada "
        Variables_Comunes.sql = Variables_Comunes.sql & ", codFase"
        Variables_Comunes.sql = Variables_Comunes.sql & ", nbLoc"
        Variables_Comunes.sql = Variables_Comunes.sql & ", nbVis" 
        ' Fecha is stored as year-month-day text, so characters 7-8, 5-6 and 1-4 are rejoined. A
        ' stored yyyymmdd value is shown as dd-mm-yyyy, still under the column name Fecha.
        Variables_Comunes.sql = Variables_Comunes.sql & ", CONCAT(SUBSTRING(Fecha,7,2) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,1,4)) AS Fecha"
        Variables_Comunes.sql = Variables_Comunes.sql & ", Hora " 
        Variables_Comunes.sql = Variables_Comunes.sql & ", idCal"
        Variables_Comunes.sql = Variables_Comunes.sql & ", idLoc"
        Variables_Comunes.sql = Variables_Comunes.sql & ", idVis" 
        Variables_Comunes.sql = Variables_Comunes.sql & ", IFNULL(Localidad,'') as Localidad"
        Variables_Comunes.sql = Variables_Comunes.sql & ", IFNULL(Provincia,'') as Provincia"
        Variables_Comunes.sql = Variables_Comunes.sql & " FROM Calendario CAL"
        Variables_Comunes.sql = Variables_Comunes.sql & " LEFT OUTER JOIN Estadios EQU ON EQU.idEstadio = CAL.idEstadio"
        Variables_Comunes.sql = Variables_Comunes.sql & " WHERE idCompe = " & Trim(iCom)
        If Trim(sFecha) <> "" Then
            ' WHERE compares the raw stored Fecha column, not the alias, so the bound value has to
            ' be in stored year-month-day form.
            Variables_Comunes.sql = Variables_Comunes.sql & " AND Fecha = ?"
        End If

        Variables_Comunes.odbcAdapter = New OdbcDataAdapter(Variables_Comunes.sql, odbcMySQL)
        If Trim(sFecha) <> "" Then
            ' This runs on the same test as the placeholder, so the ? and its value are always
            ' added together. ODBC binds by position, not by the name "Fecha".
            Variables_Comunes.odbcAdapter.SelectCommand.Parameters.AddWithValue("Fecha", Formatear_Fechas(sFecha, "D-M-A", "AMD"))
        End If
        Try
            Variables_Comunes.odbcAdapter.Fill(regLib)
            dgv.DataSource = regLib.Tables(0).DefaultView

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        dgv.Columns("nbLoc").Width = 200
        dgv.Columns("nbVis").Width = 200
        dgv.Columns("Fecha").Width = 200
        dgv.Columns("Hora").Width = 200

    End Sub

End Module
