''' <summary>
''' Dialog for choosing television channels, either one group from a combo or several single
''' channels from a checked list, depending on the iFormatoProcedencia value set by the caller
''' before showing it. Load clears the shared result strings and fills only the control for the
''' chosen mode from the Televisiones table through bdMySQL. Accepting writes names, ids and, for a
''' group or exactly one channel, sidTvSel into the Globales fields, where the caller reads them
''' once the form closes. Cancelling leaves them empty.
''' </summary>
Public Class FrmTvs

    Private Sub FrmTvs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'posiciono en pantalla
        Me.CenterToParent()
        ' The results are reset on every load so that the individual-mode loop in BtnAct_Click
        ' starts from an empty list, and a form closed without accepting reports nothing.
        ListaTVsSel = ""
        ListaIdsTVsSel = ""
        sidTvSel = ""

        ' Any other value of iFormatoProcedencia loads neither list.
        Select Case iFormatoProcedencia
            Case Is = FORMATO_TVS_GRUPOS

                'dejo visible Frame GRUPOS, no visible el otro
                Frame2.Top = Frame1.Top
                Frame2.Left = Frame1.Left
                Frame1.Visible = False
                Frame2.Visible = True
                CargarTVsGrupos()

            Case Is = FORMATO_TVS_INDIVIDUALES
                Frame1.Visible = True
                Frame2.Visible = False
                CargarTVsIndividuales()
        End Select
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ListaTVsSel = ""
        ListaIdsTVsSel = ""
        Me.Close()
    End Sub

    Private Sub BtnAct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAct.Click
        Dim sTvsFormada As String
        Dim sTvs As String
        Dim i As Short

        Select Case iFormatoProcedencia

            Case Is = FORMATO_TVS_GRUPOS

                'se actualiza la lista y cierro
                If Me.cbGTvs.SelectedIndex > -1 Then
                    sTvsFormada = ""
                    ' GetTvs is called for the member channel names it writes into sTvsFormada,
                    ' and indice2 is passed as the group's idTV.
                    sTvs = GetTvs(cbGTvs.SelectedItem.indice2, sTvsFormada)

                    ListaTVsSel = cbGTvs.SelectedItem.nombre + ".---> FORMADO POR: " + sTvsFormada
                    ListaIdsTVsSel = cbGTvs.SelectedItem.indice
                    sidTvSel = cbGTvs.SelectedItem.indice2

                Else
                    sidTvSel = ""
                    MsgBox("Hay que seleccionar un grupo de TV's", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

            Case Is = FORMATO_TVS_INDIVIDUALES
                sidTvSel = ""
                'miramos si TV individual
                For i = 0 To Me.LstTvs.CheckedItems.Count - 1
                    If ListaTVsSel = "" Then
                        ListaIdsTVsSel = Me.LstTvs.CheckedItems.Item(i).indice
                        ListaTVsSel = Me.LstTvs.CheckedItems.Item(i).nombre
                    Else
                        ListaIdsTVsSel = ListaIdsTVsSel + "," + LstTvs.CheckedItems.Item(i).indice
                        ListaTVsSel = ListaTVsSel + "," + LstTvs.CheckedItems.Item(i).nombre
                    End If
                Next
                'filling idsola
                If LstTvs.CheckedItems.Count = 1 Then
                    sidTvSel = ListaIdsTVsSel
                End If
        End Select

        Me.Close()

    End Sub

    Sub CargarTVsIndividuales()
        Dim rs As ADODB.Recordset
        Dim sql As String

        'polulate de DropDown3
        sql = "SELECT idTv, nbTv FROM Televisiones WHERE idClase > 0 AND idTipo = 1 ORDER BY nbTV"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        Me.LstTvs.Items.Clear()
        Do While Not rs.EOF
            LstTvs.Items.Add(New addListaChar(rs.Fields("nbTv").Value, rs.Fields("idTV").Value))
            rs.MoveNext()

        Loop

        rs.Close()
        rs = Nothing
    End Sub

    Sub CargarTVsGrupos()
        Dim rs As ADODB.Recordset
        Dim sql As String

        'polulate de DropDown4
        sql = "SELECT idTv, nbTv, idsTelevisiones FROM Televisiones WHERE idClase > 0 AND idTipo=2 ORDER BY nbTV"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        Me.cbGTvs.Items.Clear()
        Do While Not rs.EOF
            cbGTvs.Items.Add(New addListaCharChar(rs.Fields("nbTv").Value, rs.Fields("idsTelevisiones").Value, rs.Fields("idTV").Value))
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing
    End Sub
End Class
