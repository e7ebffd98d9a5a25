Public Class frmArreglos

    Private Sub frmArreglos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Copies each calendar round of competition 1171 into every PartidosFutbol row with the
        ' same idCalElvitra. bdMySQL must already be open.
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = 1171"

        Dim rdoTmp As ADODB.Recordset = New ADODB.Recordset

        rdoTmp.Open(sql, bdMySQL)
        Try
        Do While rdoTmp.EOF = False
            ' Rows without a positive idCalElvitra are skipped.
            If rdoTmp.Fields("idCalElvitra").Value > 0 Then
                sql = "UPDATE PartidosFutbol"
                ' The ? placeholders are positional, so parameters must be appended in this order:
                ' Jornada first, then idCalElvitra.
                sql = sql & " SET Jornada = ?"
                sql = sql & "  WHERE idCalElvitra = ?"
                Dim cmdTmp As ADODB.Command = New ADODB.Command
                cmdTmp.ActiveConnection = bdMySQL
                cmdTmp.CommandText = sql
                cmdTmp.Parameters.Append(cmdTmp.CreateParameter("Jornada", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Trim(rdoTmp.Fields("Jornada").Value)))
                cmdTmp.Parameters.Append(cmdTmp.CreateParameter("idCalElvitra", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Trim(rdoTmp.Fields("idCalElvitra").Value)))
                cmdTmp.Execute()

            End If
            rdoTmp.MoveNext()
        Loop

        Finally
            rdoTmp.Close()
        End Try
        MsgBox("FIN")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        listarFTP2(ListView1, "ftp://ftp.noticias.example", "FTP_USER", "FTP_PASSWORD")
    End Sub
End Class
