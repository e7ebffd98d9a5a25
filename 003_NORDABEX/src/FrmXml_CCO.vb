''' <summary>
''' Loads the records of Listas with idTipoLista 4 into a checked list and, for each ticked item,
''' builds a key=value tag and hands it either to the XML generator or to
''' Generar_Fichero_Para_Envio_Automatico, chosen by iOpcionPrograma. The load handler fills the
''' list and picks the button image from the same mode value. The click handler reads back the
''' indice and nombre of the items the load added. A failure on any list sets one flag that switches
''' the closing summary message.
''' </summary>
Public Class FrmXml_CCO

    Private Sub FrmXml_CCO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        ListarListasCompeticiones(Lst1)

        ' Any mode other than 1 or 2 leaves the button image as designed.
        Select Case iOpcionPrograma
            Case 1
                Me.btnXml.Image = frmMenu.PictureBox_XML.Image
            Case 2
                Me.btnXml.Image = frmMenu.PictureBox_VPN.Image
            Case Else
        End Select

    End Sub
    Sub ListarListasCompeticiones(ByVal Lst As CheckedListBox)

        Dim sSql As String
        Dim rdoListas As ADODB.Recordset
        Dim obj As addLista

        ' Clearing first keeps repeated calls from duplicating items.
        Lst.Items.Clear()

        sSql = "SELECT * FROM Listas WHERE idTipoLista = 4"

        rdoListas = New ADODB.Recordset
        rdoListas.Open(sSql, bdMySQL)

        Do While Not rdoListas.EOF

            ' Each item stores the list name and id, with 0 as its third value.
            obj = New addLista(rdoListas("nbLista").Value, rdoListas("idLista").Value, 0)

            Lst.Items.Add(obj)
            rdoListas.MoveNext()

        Loop

        rdoListas.Close()
        rdoListas = Nothing


    End Sub

    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        Dim i As Short
        Dim iOrden As Integer
        Dim nbLista As String
        Dim Tag As Object
        Dim iError As Object
        Dim ejemplo As Object
        Dim bFallo As Boolean = False

        ' In mode 1 the transmitter dialog opens before the ticked-item check, so it appears even
        ' when nothing is ticked.
        If iOpcionPrograma = 1 Then
            Dim obj As New FrmTransmisor
            obj.ShowDialog()
            obj = Nothing
        End If


        If Lst1.CheckedItems.Count = 0 Then
            MsgBox("HAY QUE ELEGIR ALGUNA LISTA.", MsgBoxStyle.Critical, "Atención")
            Exit Sub

        End If

        Me.Cursor = Cursors.WaitCursor
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        For i = 0 To Lst1.CheckedItems.Count - 1

            iOrden = Lst1.CheckedItems.Item(i).indice

            nbLista = Lst1.CheckedItems.Item(i).nombre
            ' "&" separates the tag fields, so it is blanked in the name: list 12 named "A&B"
            ' gives "COM=9999&LISTA=12&DES=A B".
            nbLista = Replace(nbLista, "&", " ")
            Tag = "COM=9999" & "&" & "LISTA=" & Trim(iOrden) & "&" & "DES=" & Trim(nbLista)
            ejemplo = ""
            ' Each list runs in its own Try, so an exception on one list is reported and the
            ' remaining ticked lists are still processed.
            Try

                Select Case iOpcionPrograma

                    Case 1
                        iError = dll_Xml_MySQL.Generar_Xml(bdMySQL, "CCO", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, Tag, ejemplo)

                    Case 2
                        Generar_Fichero_Para_Envio_Automatico(9999, "CCO", Tag)


                    Case Else

                End Select

            Catch ex As Exception
                bFallo = True
                MsgBox("ERROR AL GENERAR LA LISTA " & nbLista & ": " & ex.Message, MsgBoxStyle.Critical, "Atención")
            End Try


        Next

        dll_Xml_MySQL = Nothing
        Me.Cursor = Cursors.Default

        ' Any list that failed switches the summary to the error message.
        If bFallo Then
            MsgBox("NO SE GENERARON TODOS LOS FICHEROS.", MsgBoxStyle.Critical, "Atención")
        Else
            MsgBox("FICHEROS GENERADOS")
        End If

    End Sub
End Class
