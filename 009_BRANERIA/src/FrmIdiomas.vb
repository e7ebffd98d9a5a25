''' <summary>
''' A dialog lists the Conceptos rows with idTipo 46 as checkable items and checks those whose
''' idTipoParticipante is "1". On Button4 it writes each item's check state back as 1 or 0, calls
''' DescargarArchivosConfiguracionIdiomas and closes. The list is loaded once, on the first Paint,
''' which Load arms by resetting bActivate. All queries run on the shared odbcMysql connection.
''' </summary>
Public Class FrmIdiomas
    ''' <summary>
    ''' Set False on Load and True on the first Paint, so CargarIdiomas runs once rather than on
    ''' every repaint.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub FrmIdiomas_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        bActivate = False
    End Sub
    Private Sub FrmIdiomas_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        If Not bActivate Then

            bActivate = True

            CargarIdiomas(ChkLstIdiomas)

        End If

    End Sub


    Public Sub CargarIdiomas(chkList As CheckedListBox)

        Dim sqltmp As String
        Dim tblconsulta As DataTable
        Dim adaptador As Odbc.OdbcDataAdapter
        Dim i As Integer

        ' The alias idiomaActivado carries the flag that later decides each item's checkbox.
        sqltmp = "SELECT idConcepto, idTipoParticipante as idiomaActivado, nbConcepto FROM " &
                 "Conceptos WHERE idTipo = " & Trim(CStr(46))      'En idconcepto valor 46

        sqltmp = sqltmp & " ORDER BY idConcepto"

        tblconsulta = New DataTable

        Try
            adaptador = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)

            adaptador.Fill(tblconsulta)

            adaptador.Dispose()

        Catch ex As Exception

            If adaptador IsNot Nothing Then
                If adaptador.SelectCommand IsNot Nothing Then adaptador.SelectCommand.Dispose()
                adaptador.Dispose()
            End If
            ' On failure the list is left as it was and the error is shown with the SQL text.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub

        End Try

        chkList.Items.Clear()

        For i = 0 To tblconsulta.Rows.Count - 1

            chkList.Items.Add(New EListaIntChar(Trim(tblconsulta.Rows(i)("nbConcepto")), CInt(tblconsulta.Rows(i)("idConcepto")),
                                                Trim(tblconsulta.Rows(i)("idiomaActivado"))))
        Next i

        tblconsulta = Nothing

        For i = 0 To chkList.Items.Count - 1

            ' Only the exact text "1" checks an item; any other value, such as "0", leaves it
            ' unchecked.
            If chkList.Items(i).indicealfa = "1" Then 'marcado
                ChkLstIdiomas.SetItemChecked(i, True)
            Else
                ChkLstIdiomas.SetItemChecked(i, False)
            End If

        Next

    End Sub


    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click

        Dim i As Integer
        Dim sql As String

        Me.Cursor = Cursors.WaitCursor

        For i = 0 To ChkLstIdiomas.Items.Count - 1

            sql = "UPDATE Conceptos SET "

            ' Each item yields one UPDATE; for example, a checked item with idConcepto 3 gives
            ' "idTipoParticipante = 1 WHERE idTipo = 46 AND idConcepto = 3".
            If ChkLstIdiomas.GetItemCheckState(i) = CheckState.Checked Then

                sql = sql & " idTipoParticipante = 1"

            Else

                sql = sql & " idTipoParticipante = 0"

            End If

            sql = sql & " WHERE idTipo = " & Trim(CStr(46))
            sql = sql & " AND idConcepto = " & Trim(ChkLstIdiomas.Items(i).indice)

            Try
                Using sqlMyCmd = New Odbc.OdbcCommand(sql, odbcMysql)
                    sqlMyCmd.ExecuteNonQuery()
                End Using

            Catch ex As Exception

                ' The first failing update stops the loop, so earlier rows stay changed, later
                ' ones do not, no files are downloaded and the form stays open.
                Me.Cursor = Cursors.Default
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Sub

            End Try

        Next i

        ' Reached only when every row was updated.
        DescargarArchivosConfiguracionIdiomas()

        Me.Cursor = Cursors.Default
        MsgBox("Idiomas a generar actualizados y sus ficheros de textos descargados y actualizados", MsgBoxStyle.Information)

        Me.Close()

    End Sub
End Class
