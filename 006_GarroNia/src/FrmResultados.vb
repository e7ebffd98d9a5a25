''' <summary>
''' Lets the user pick a sport and some of its competitions, then fetches calendars, results or
''' standings for each checked competition through provider-specific loader routines. Loading the
''' form fills the sport combo. Choosing a sport refills the checked list with that sport's
''' competitions, and the accept button walks the checked items. The global Proveedor picks which
''' filter and which loaders apply, while the global iformatoProcedencia picks the operation and the
''' caption. Each list item carries a numeric indice and a text indicealfa. The text is either a
''' provider competition key or, for provider 102, a packed pair of keys read back with
''' GetCampoResultado.
''' </summary>
Public Class FrmResultados
    Private Sub FrmResultados_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Pins the form to the top-left corner of the screen.
        Me.Top = 0
        Me.Left = 0

        Call CargarDeportes(CbDep)

        ' Builds a per-day log path from the local clock, with the year as four digits and the
        ' month and day as two, so month 3 is written as 03.
        FicheroLogGeneralFutbol = DiscoLocal & "\Drasara\log\ImporterFicherosFutbol_" & _
                 String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & _
                 String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & _
                 String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

        ' Sets shared globals for the online drive and folder, overwriting any earlier value each
        ' time the form loads.
        Unidad_Online = "c:"
        Directorio_Online = "\drasara\online\"

        ' Only the caption is chosen here, and values not listed leave Label1 with its designer
        ' text. Both 2050 and 1 mean calendar and both 2051 and 10 mean results, matching the
        ' codes the accept button branches on.
        Select Case iformatoProcedencia
            Case 2050, 1
                Label1.Text = "Actualizar calendario"
            Case 2051, 10
                Label1.Text = "Actualizar resultados"
            Case 2052
                Label1.Text = "Actualizar clasificacion"
        End Select
    End Sub

    Private Sub FrmResultados_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub

    ''' <summary>
    ''' Runs the chosen operation for every checked competition of the selected sport, one after
    ''' another on the UI thread, showing a wait cursor meanwhile and a completion message at the
    ''' end.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        ' Without a sport there is no indice to resolve, so nothing runs. With a sport but no
        ' checked competitions, the loops are skipped and the completion message still appears.
        If CbDep.SelectedItem Is Nothing Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        Select Case Proveedor ' los proveedores SDAPI y PERFORM usan el mismo planteamiento
            ' For provider 102, each checked item has its Elvitra competition and season ids
            ' unpacked from indicealfa. An F1 file is downloaded for them and the received folder
            ' is loaded, passing operation code 10 or 1 on; any other operation code does nothing
            ' here.
            Case 102
                strSDAPI.nbDeporte = GetNbDeporteSDAPI(CbDep.SelectedItem.indice)
                For i As Short = 0 To LstCompe.CheckedItems.Count - 1
                    Select Case iformatoProcedencia
                        Case 10
                            Dim indice As String = LstCompe.CheckedItems.Item(i).indicealfa
                            Dim idCompeElvitra As Integer = GetCampoResultado(indice, "idCompeElvitra")
                            Dim idSeasonElvitra As Integer = GetCampoResultado(indice, "idSeasonElvitra")
                            Call BajarArchivoTipoCompeticion(idCompeElvitra, idSeasonElvitra, "F1")
                            Call MdlFutbolCsf.CargarArchivosF1_F3(10, "c:\drasara\elvitra\recibidos")
                        Case 1 ' resultados o calendario. 06-03-2015 antes era 2
                            Dim indice As String = LstCompe.CheckedItems.Item(i).indicealfa
                            Dim idCompeElvitra As Integer = GetCampoResultado(indice, "idCompeElvitra")
                            Dim idSeasonElvitra As Integer = GetCampoResultado(indice, "idSeasonElvitra")
                            Call BajarArchivoTipoCompeticion(idCompeElvitra, idSeasonElvitra, "F1")
                            Call MdlFutbolCsf.CargarArchivosF1_F3(1, "c:\drasara\elvitra\recibidos")
                    End Select
                Next
            ' The shared strSDAPI fields are refilled from the sport and the current checked item
            ' before each call, so the loaders get the current competition's values.
            Case 101
                strSDAPI.nbDeporte = GetNbDeporteSDAPI(CbDep.SelectedItem.indice)
                Dim stages As String
                For i As Short = 0 To LstCompe.CheckedItems.Count - 1
                    strSDAPI.idDeporte = CbDep.SelectedItem.indice
                    strSDAPI.idCompe = LstCompe.CheckedItems.Item(i).indice
                    strSDAPI.idCompeSDAPI = LstCompe.CheckedItems.Item(i).indicealfa
                    Select Case iformatoProcedencia
                        Case 2051
                            ' Code 2051 (results) passes 2 and code 2050 (calendar) passes 1 as
                            ' the fourth argument of CargarCalendarioSDAPI.
                            Call CargarCalendarioSDAPI(strSDAPI.idDeporte, strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, 2, 0, "")
                        Case 2050
                            ' The UTC date step runs before the stages are read and loaded.
                            PonerFechaUTC_Si_Necesario(strSDAPI.idCompeSDAPI)
                            ' A non-empty stage list is split on #, and the calendar is loaded
                            ' once per stage, so "A#B" gives two calls, with "A" and then "B". An
                            ' empty list gives a single call with an empty stage.
                            stages = GetCompeStages(strSDAPI.idCompe)
                            If stages <> "" Then
                                Dim vStages() As String = Split(stages, "#")
                                For j As Short = 0 To UBound(vStages)
                                    Call CargarCalendarioSDAPI(strSDAPI.idDeporte, strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, 1, 0, vStages(j))
                                Next
                            Else
                                Call CargarCalendarioSDAPI(strSDAPI.idDeporte, strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, 1, 0, "")
                            End If
                        Case 2052
                            Call CargarClasificacionSDAPI(strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, strSDAPI.idCompe)
                    End Select
                Next
            ' Provider 100 keeps its own strSTATS fields and calendar loader but mirrors the SDAPI
            ' codes: 2 for results and 1 for calendar, with no stage handling.
            Case 100
                strSTATS.nbDeporte = GetNbDeporteStats(CbDep.SelectedItem.indice)
                For i As Short = 0 To LstCompe.CheckedItems.Count - 1
                    strSTATS.idDeporte = CbDep.SelectedItem.indice
                    strSTATS.idCompe = LstCompe.CheckedItems.Item(i).indice
                    strSTATS.idCompeSTATS = LstCompe.CheckedItems.Item(i).indicealfa
                    Select Case iformatoProcedencia
                        Case 2051
                            Call CargarCalendarioStats(strSTATS.idDeporte, strSTATS.nbDeporte, strSTATS.idCompeSTATS, 2, 0, "")
                        Case 2050
                            Call CargarCalendarioStats(strSTATS.idDeporte, strSTATS.nbDeporte, strSTATS.idCompeSTATS, 1, 0, "")
                        Case 2052
                            Call CargarClasificacionSDAPI(strSTATS.nbDeporte, strSTATS.idCompeSTATS, strSTATS.idCompe)
                    End Select
                Next
            ' Any other provider value takes the same path as provider 101.
            Case Else
                strSDAPI.nbDeporte = GetNbDeporteSDAPI(CbDep.SelectedItem.indice)
                For i As Short = 0 To LstCompe.CheckedItems.Count - 1
                    strSDAPI.idDeporte = CbDep.SelectedItem.indice
                    strSDAPI.idCompe = LstCompe.CheckedItems.Item(i).indice
                    strSDAPI.idCompeSDAPI = LstCompe.CheckedItems.Item(i).indicealfa
                    Select Case iformatoProcedencia
                        Case 2051
                            Call CargarCalendarioSDAPI(strSDAPI.idDeporte, strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, 2, 0, "")
                        Case 2050
                            Dim stages As String
                            PonerFechaUTC_Si_Necesario(strSDAPI.idCompeSDAPI)
                            stages = GetCompeStages(strSDAPI.idCompe)
                            If stages <> "" Then
                                Dim vStages() As String = Split(stages, "#")
                                For j As Short = 0 To UBound(vStages)
                                    Call CargarCalendarioSDAPI(strSDAPI.idDeporte, strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, 1, 0, vStages(j))
                                Next
                            Else
                                Call CargarCalendarioSDAPI(strSDAPI.idDeporte, strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, 1, 0, "")
                            End If
                        Case 2052
                            Call CargarClasificacionSDAPI(strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, strSDAPI.idCompe)
                    End Select
                Next
        End Select

        Me.Cursor = Cursors.Default

        ' The message only reports that the loop ended; it carries no per-competition outcome.
        MsgBox("Proceso finalizado.", vbOKOnly + vbInformation, "Atención")

    End Sub

    ''' <summary>
    ''' Reloads the competition list whenever a real sport is selected. Index -1, as after the combo
    ''' is cleared, is ignored.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbDep.SelectedIndexChanged
        If CbDep.SelectedIndex > -1 Then Call CargarCompeticiones(LstCompe, CbDep.SelectedItem.indice)
    End Sub

    ''' <summary>
    ''' Fills the combo with concepts of type 4 sorted by name. Each is an ELista holding the
    ''' trimmed name, its idConcepto as indice and an empty indicealfa.
    ''' </summary>
    Public Sub CargarDeportes(ByVal cb1 As ComboBox)

        Dim Rec1 As ADODB.Recordset

        Dim Sql As String

        Sql = "SELECT nbConcepto, idConcepto FROM Conceptos"
        Sql = Sql & " WHERE idTipo = 4"
        Sql = Sql & " ORDER BY nbConcepto"

        Rec1 = New ADODB.Recordset()

        ' Clearing first lets the method be called again without duplicating entries.
        cb1.Items.Clear()

        Rec1.Open(Sql, bdMySqlM)

        Do While Not Rec1.EOF
            cb1.Items.Add(New ELista(Trim(Rec1.Fields("nbConcepto").Value), Rec1.Fields("idConcepto").Value, ""))
            Rec1.MoveNext()
        Loop

        Rec1.Close()

        Rec1 = Nothing

    End Sub

    ''' <summary>
    ''' Lists the active competitions (idEstado 0) of one sport that have a key for the current
    ''' provider. Each is shown as its idCompe padded to five digits plus its name, so 37 and Liga
    ''' give "00037 -- Liga".
    ''' </summary>
    Public Sub CargarCompeticiones(ByVal Lst1 As CheckedListBox, ByVal idDeporte As Short)

        Dim Rec1 As ADODB.Recordset

        Dim Sql As String

        Sql = "SELECT idCompeSDAPI, nbCompe, idCompe, idCompeElvitra, idSeasonElvitra FROM Competiciones"
        ' The opcResultados value and the key that must be present depend on Proveedor. Provider
        ' 102 needs 4 with a positive idCompeElvitra; 101 and any unlisted value need 5, and 100
        ' needs 6. The last three also need a non-empty idCompeSDAPI.
        Select Case Proveedor
            Case 102 ' scout ha resultados F1 y resultados F24 + calendario F1
                Sql = Sql & " WHERE idDeporte = " & Trim(idDeporte) & " AND opcResultados = 4"
                Sql = Sql & " AND idEstado = 0 AND idCompeElvitra > 0"
            Case 101 ' ql Acta 1 --> 5. -- SDAPI
                Sql = Sql & " WHERE idDeporte = " & Trim(idDeporte) & " AND opcResultados = 5"
                Sql = Sql & " AND idEstado = 0 AND idCompeSDAPI <> ''"
            Case 100 ' versus stats online
                Sql = Sql & " WHERE idDeporte = " & Trim(idDeporte) & " AND opcResultados = 6"
                Sql = Sql & " AND idEstado = 0 AND idCompeSDAPI <> ''"
            Case Else
                Sql = Sql & " WHERE idDeporte = " & Trim(idDeporte) & " AND opcResultados = 5"
                Sql = Sql & " AND idEstado = 0 AND idCompeSDAPI <> ''"
        End Select
        ' Ordering by idCompe keeps the padded numbers in the list in ascending order.
        Sql = Sql & " ORDER BY idCompe"

        Rec1 = New ADODB.Recordset()

        Try

            Rec1.Open(Sql, bdMySqlM)

            ' The list is cleared only after the query opens; if the open fails, the Catch clears
            ' it instead.
            Lst1.Items.Clear()

            Do While Not Rec1.EOF
                Select Case Proveedor
                    Case 102
                        Dim indice As String
                        ' Packs both Elvitra keys into one string that GetCampoResultado reads back
                        ' by name, e.g. idCompeElvitra 8 and idSeasonElvitra 2014 give
                        ' "idCompeElvitra"="8"##"idSeasonElvitra"="2014".
                        indice = """idCompeElvitra""=""" & Trim(Rec1.Fields("idCompeElvitra").Value) & """"
                        indice = indice & "##""idSeasonElvitra""=""" & Trim(Rec1.Fields("idSeasonElvitra").Value) & """"
                        Lst1.Items.Add(New ELista(String.Format("{0:00000}", Rec1.Fields("idCompe").Value) & " -- " & Trim(Rec1.Fields("nbCompe").Value), Rec1.Fields("idCompe").Value, indice))
                    Case 101
                        ' Providers other than 102 store the trimmed idCompeSDAPI as indicealfa,
                        ' which the accept button copies into idCompeSDAPI or idCompeSTATS.
                        Lst1.Items.Add(New ELista(String.Format("{0:00000}", Rec1.Fields("idCompe").Value) & " -- " & Trim(Rec1.Fields("nbCompe").Value), Rec1.Fields("idCompe").Value, Trim(Rec1.Fields("idCompeSDAPI").Value)))
                    Case 100
                        Lst1.Items.Add(New ELista(String.Format("{0:00000}", Rec1.Fields("idCompe").Value) & " -- " & Trim(Rec1.Fields("nbCompe").Value), Rec1.Fields("idCompe").Value, Trim(Rec1.Fields("idCompeSDAPI").Value)))
                    Case Else
                        Lst1.Items.Add(New ELista(String.Format("{0:00000}", Rec1.Fields("idCompe").Value) & " -- " & Trim(Rec1.Fields("nbCompe").Value), Rec1.Fields("idCompe").Value, Trim(Rec1.Fields("idCompeSDAPI").Value)))
                End Select
                Rec1.MoveNext()
            Loop

            Rec1.Close()

            Rec1 = Nothing

        Catch ex As Exception
            ' On any error the partly filled list is dropped before the message is shown.
            Lst1.Items.Clear()
            MsgBox(ex.Message, vbOKOnly + vbExclamation, "Atención")
        End Try

    End Sub
End Class
