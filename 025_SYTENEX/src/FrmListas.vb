' Manages competition lists of list type 3 in a MySQL database through ADODB recordsets on the
' shared connection bdMySQL. Lst1 shows the lists, and choosing one shows Frame3, where Lst2 holds
' that list's competitions and CbComp offers competitions from CompeticionesUID with idDeporte 1.
' Each list box and combo item is an ELista whose indice carries the database id. The click
' handlers read that indice to add or delete rows, then call the matching Listar routine to
' rebuild the control from the database.
Imports OE_DLL_XML_TOOLS.OE_DLL_XML_TOOLS
Imports ADODB


Public Class FrmListas

    Private Sub FrmListas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Top = 0
        Me.Left = 0

        ' Frame3 stays hidden until a list in Lst1 is selected.
        Frame1.Visible = True
        Frame3.Visible = False


        ListarListasPalmares(Lst1)

    End Sub


    Private Sub BtnAnadirLista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnadirLista.Click

        ' A name that is empty or only spaces adds nothing, and the text box keeps its contents.
        If Trim(TxtLista.Text) = "" Then

            Exit Sub

        Else

            ' The 3 passed here is the same list type that ListarListasPalmares filters on, so the
            ' reload just after shows the new list.
            Mdl_Funciones.AddLista(TxtLista.Text, 3, 1)

            ListarListasPalmares(Lst1)

            TxtLista.Text = ""

        End If

    End Sub

    Private Sub Lst1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lst1.DoubleClick


        If (Lst1.SelectedIndex > -1) Then

            Dim Respuesta As MsgBoxResult

            Respuesta = MsgBox("¿Quieres eliminar la Lista '" + Lst1.SelectedItem.nombre, MsgBoxStyle.YesNo, "Atención")

            If Respuesta = MsgBoxResult.Yes Then

                Dim consulta As String
                Dim RS1 As Recordset

                ' The list's Listas_Items rows are removed before its Listas row, so no item is
                ' left with an idLista that no longer exists.
                consulta = "SELECT * FROM Listas_Items WHERE idLista = " & Trim(Lst1.SelectedItem.indice)
                RS1 = New Recordset
                RS1.Open(consulta, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' Delete marks the current row, and MoveNext steps past it; without MoveNext the
                ' loop would never reach EOF.
                While Not RS1.EOF

                    RS1.Delete()
                    RS1.MoveNext()

                End While

                RS1.Close()
                RS1 = Nothing

                consulta = "SELECT * FROM Listas WHERE idLista = " & Trim(Lst1.SelectedItem.indice)
                RS1 = New Recordset
                RS1.Open(consulta, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                While Not RS1.EOF

                    RS1.Delete()
                    RS1.MoveNext()

                End While

                RS1.Close()
                RS1 = Nothing

                ' Rebuilding Lst1 clears its items, so the deleted list no longer appears and
                ' nothing stays selected.
                ListarListasPalmares(Lst1)

            End If


        End If

    End Sub

    Private Sub Lst1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lst1.SelectedIndexChanged

        ' The guard skips the index of -1 that occurs when nothing is selected, such as after Lst1
        ' is cleared and rebuilt.
        If (Lst1.SelectedIndex > -1) Then

            Frame2.Visible = False
            Frame3.Visible = True

            ListarCompeticionesLista(Lst2, Lst1.SelectedItem.indice)

            ' The combo is rebuilt on every new list selection, which discards any competition
            ' picked for the previous list.
            ListaCompeticionesUID(CbComp, 1)

        End If

    End Sub

    Private Sub BtnComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnComp.Click


        If (CbComp.SelectedIndex > -1) AndAlso (Lst1.SelectedIndex > -1) Then

            ' Lst1.SelectedItem is checked above because Frame3, which holds this button, can stay
            ' shown after the list box is rebuilt.
            AddListaItem(Lst1.SelectedItem.indice, CbComp.SelectedItem.indice, 1)

            ListarCompeticionesLista(Lst2, Lst1.SelectedItem.indice)

            ' Clearing both index and text leaves the combo empty for the next choice.
            CbComp.SelectedIndex = -1
            CbComp.Text = ""

        End If

    End Sub

    Private Sub Lst2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lst2.DoubleClick

        Dim Res As MsgBoxResult

        If (Lst2.SelectedIndex > -1) Then

            Res = MsgBox(("¿Quieres eliminar la competición seleccionada de la lista ") + Lst1.SelectedItem.nombre + "?", MsgBoxStyle.YesNo, "Atención")

            If Res = MsgBoxResult.Yes Then

                Dim consulta As String
                Dim RS1 As Recordset

                ' Filtering by both ids removes the competition only from this list, and every
                ' duplicate row for that pair is deleted too.
                consulta = "SELECT * FROM Listas_Items WHERE idLista = " & Trim(Lst1.SelectedItem.indice)

                consulta = consulta + " AND idItem = " & Trim(Lst2.SelectedItem.indice)

                RS1 = New Recordset
                RS1.Open(consulta, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                While Not RS1.EOF

                    RS1.Delete()
                    RS1.MoveNext()

                End While

                RS1.Close()
                RS1 = Nothing

                ListarCompeticionesLista(Lst2, Lst1.SelectedItem.indice)

            End If


        End If


    End Sub

    Public Sub ListaCompeticionesUID(ByVal cb1 As ComboBox, ByVal idDep As Short)

        Dim Consulta As String
        Dim RS As Recordset

        ' Rows are sorted by nbCompe, and each ELista stores idCompeUnico, which BtnComp_Click
        ' passes to AddListaItem as the item id.
        Consulta = "SELECT nbCompe, idCompeUnico FROM CompeticionesUID WHERE idDeporte = " & Trim(idDep) & " ORDER BY nbCompe"

        RS = New Recordset
        cb1.Items.Clear()
        RS.Open(Consulta, bdMySQL)

        While Not RS.EOF

            cb1.Items.Add(New ELista(Trim(CStr(RS.Fields("nbCompe").Value)), CInt(RS.Fields("idCompeUnico").Value), ""))
            RS.MoveNext()

        End While

        RS.Close()
        RS = Nothing

    End Sub

    Public Sub ListarCompeticionesLista(ByVal Lst1 As ListBox, ByVal idLista As Integer)

        Dim Consulta As String
        Dim RS As Recordset

        ' The comma join with the idCompeUnico condition keeps only items that have a matching
        ' CompeticionesUID row, so an item without one is not listed.
        Consulta = "SELECT LIT.*, CUID.nbCompe FROM Listas_Items LIT, CompeticionesUID CUID"

        Consulta = Consulta + " WHERE idLista = " & Trim(idLista)

        Consulta = Consulta + " AND idCompeUnico =  LIT.idItem"

        RS = New Recordset()
        Lst1.Items.Clear()
        RS.Open(Consulta, bdMySQL)

        While Not RS.EOF

            ' The stored id is idItem, which Lst2_DoubleClick reads back to select the row to
            ' delete.
            Lst1.Items.Add(New ELista(Trim(CStr(RS.Fields("nbCompe").Value)), CInt(RS.Fields("idItem").Value), ""))
            RS.MoveNext()
        End While

        RS.Close()
        RS = Nothing

    End Sub

    Public Sub ListarListasPalmares(ByVal lst1 As ListBox)

        Dim consulta As String

        Dim RS As Recordset

        ' Trim(3) turns the number into the text "3", so only lists of that type are loaded.
        consulta = "SELECT * FROM Listas WHERE idTipoLista = " & Trim(3)

        RS = New Recordset
        lst1.Items.Clear()
        RS.Open(consulta, bdMySQL)

        While Not RS.EOF

            lst1.Items.Add(New ELista(Trim(CStr(RS.Fields("nbLista").Value)), CInt(RS.Fields("idLista").Value), ""))
            RS.MoveNext()

        End While

        RS.Close()
        RS = Nothing

    End Sub



End Class
