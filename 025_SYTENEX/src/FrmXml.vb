''' <summary>
''' Lets the user choose a sport, a competition, a team and one of two report options, then passes
''' their identifiers to xml_Palmares_Equipos to build the XML. On load it fills the sport list and
''' selects the entry whose indice equals idDeporte. Choosing a sport reloads the team and
''' competition lists. Choosing a competition reloads the teams for that competition. The accept
''' handler checks the selections in order, then fills iCom_Xml and sEqu_Xml before the call.
''' </summary>
Public Class FrmXml

    Private Sub FrmXml_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Cargar_Conceptos(cbDep, 4, "nbConcepto")
        ' Clears the selection so that no sport stays selected when no item matches idDeporte.
        cbDep.SelectedIndex = -1
    
        For i As Int16 = 0 To cbDep.Items.Count - 1
            If cbDep.Items(i).indice = idDeporte Then
                ' Setting SelectedIndex in code raises cbDep_SelectedIndexChanged, which loads the
                ' teams and competitions for this sport.
                cbDep.SelectedIndex = (i)
                Exit For
            End If
        Next
        cbOpc.Items.Clear()
        cbOpc.Items.Add(New ELista("H01 - Un Equipos en la competición 9999", 1, ""))
        cbOpc.Items.Add(New ELista("H02 - Todos los Equipos de una competición de Drasara", 2, ""))

    End Sub

    Private Sub cbOpc_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbOpc.SelectedIndexChanged
        Select Case cbOpc.SelectedItem.indice
            Case 1
            Case 2
            Case 3
        End Select
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbDep.SelectedIndexChanged
        CargarEquiposPaisTipoEq(cbEqu, "", 0, cbDep.SelectedItem.indice, False, 0)
        CargarCompeticiones_Temporadas(cbCom, cbDep.SelectedItem.indice)
       
    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbCom.SelectedIndexChanged


        CargarEquipos(cbEqu, cbCom.SelectedItem.indice)
        cbEqu.Enabled = True
        ' Option 2 takes every listed team, so the team picker is disabled, while option 1 needs
        ' one chosen team.
        If cbOpc.SelectedIndex >= 0 Then
            Select Case cbOpc.SelectedItem.indice
                Case 1
                Case 2
                    cbEqu.Enabled = False
                Case 3
                    cbEqu.Enabled = False
            End Select
        End If

    
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As System.EventArgs) Handles btnAceptar.Click

        If cbOpc.SelectedIndex < 0 Then
            MsgBox("DEBE INDICAR EL TIPO DE XML", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBE INDICAR EL DEPORTE", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        ' Stays 9999 unless option 2 replaces it below, which matches the 9999 shown in the H01
        ' label.
        iCom_Xml = 9999


        Dim i As Int16
        Select Case cbOpc.SelectedItem.indice
            Case 1
                If cbEqu.SelectedIndex < 0 Then
                    MsgBox("DEBE INDICAR UN EQUIPO", MsgBoxStyle.Exclamation)
                    Exit Sub
                Else
                    sEqu_Xml = Trim(cbEqu.SelectedItem.indice)
                End If

            Case 2
                If cbCom.SelectedIndex < 0 Then
                    MsgBox("DEBE INDICAR UNA COMPETICIÓN", MsgBoxStyle.Exclamation)
                    Exit Sub
                Else

                    iCom_Xml = cbCom.SelectedItem.indice
                    sEqu_Xml = ""
                    ' Joins the indice of every listed team with commas, so teams 12 and 7 give
                    ' "12,7" and an empty list gives "".
                    For i = 0 To cbEqu.Items.Count - 1
                        If sEqu_Xml <> "" Then
                            sEqu_Xml = sEqu_Xml & ","
                        End If
                        sEqu_Xml = sEqu_Xml & Trim(cbEqu.Items(i).indice)
                    Next
                End If
            Case 3
                sEqu_Xml = ""
            Case Else

        End Select

        xml_Palmares_Equipos(cbOpc.SelectedItem.indice, cbDep.SelectedItem.indice, iCom_Xml, sEqu_Xml)



    End Sub
End Class
