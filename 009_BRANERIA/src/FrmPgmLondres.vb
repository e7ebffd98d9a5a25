''' <summary>
''' Opens over the menu form and fills the sports combo on load. Sacar_Competiciones_MiraRix then
''' uses the selected sport's indice to fill lstPru with a header row for each matching concept,
''' followed by that concept's competitions.
''' </summary>
Public Class FrmPgmLondres

    Private Sub FrmPgmLondres_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Copying the menu form's Top and Left makes this form open at the same corner.
        Me.Top = FrmMenu.Top
        Me.Left = FrmMenu.Left

        Call Cargar_Deportes(Nothing, Me.cbDep, "C", "")

    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged

    End Sub

    Public Sub Sacar_Competiciones_MiraRix()

        sql = "SELECT * FROM Conceptos "
        sql = sql & " WHERE idTipo = 4"
        ' For a selected indice of 5, the IN list becomes 5,105,205, so up to three concepts of
        ' type 4 are fetched.
        sql = sql & "   AND idConcepto IN (" & Trim(Me.cbDep.Items(Me.cbDep.SelectedIndex).indice) & "," & Trim(Me.cbDep.Items(Me.cbDep.SelectedIndex).indice + 100) & "," & Trim(Me.cbDep.Items(Me.cbDep.SelectedIndex).indice + 200) & ")"
        sql = sql & " ORDER BY idConcepto"

        Dim rsX As New ADODB.Recordset

        rsX.Open(sql, bdMySQL)
        ' With no matching concept, a message is shown and lstPru keeps its previous items.
        If rsX.EOF = True Then
            MsgBox("NO EXISTE EL DEPORTE EN 'DRASARA GENERAL' CON ID=" & Trim(Me.cbDep.Items(Me.cbDep.SelectedIndex).indice), MsgBoxStyle.Critical, "")
            rsX.Close()
            Exit Sub
        End If

        lstPru.Items.Clear()
        Do While rsX.EOF = False
            ' Header rows carry -99 as their value, which tells them apart from competition rows,
            ' whose value is idCompe.
            lstPru.Items.Add(New ELista(Trim("------  " & rsX("nbConcepto").Value & "  ------"), -99))
            'Buscamos las pruebas de este deporte y las añadimos
            sql = "SELECT * FROM Competiciones "
            sql = sql & " WHERE idDeporte = " & Trim(rsX("idConcepto").Value)
            Dim rs As New ADODB.Recordset
            rs.Open(sql, bdMySQL)
            Do While rs.EOF = False
                ' The id is zero-padded to five digits, so 42 shows as "00042 - name".
                lstPru.Items.Add(New ELista(String.Format("{0:00000}", rs("idCompe").Value) & " - " & Trim(rs("nbCompe").Value), rs("idCompe").Value))
                rs.MoveNext()
            Loop
            ' The inner recordset is closed for each concept before moving to the next one.
            rs.Close()

            rsX.MoveNext()
        Loop

        rsX.Close()

    End Sub

    Private Sub btnAñadir_Click(sender As Object, e As EventArgs) Handles btnAñadir.Click

    End Sub


    Public Sub Sacar_Excel_Pruebas()

    End Sub

    Public Sub Sacar_Excel_Competiciones()

    End Sub

    Public Sub Sacar_Excel_Resultados()

    End Sub

    Public Function Sacar_Hora_Agenda(iAgenda As Integer) As String

    End Function

End Class
