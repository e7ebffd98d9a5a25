''' <summary>
''' A form for choosing sports from a checked list and writing XML export files for them, with more
''' buttons for the sports calendar, the medal table and the agenda, and one that opens two other
''' dialogs in turn. The main button runs an outer loop over the configured languages
''' (nIdiomasConfigurados, strIdiomas) and an inner loop over the checked sports. CargarXMLsIdioma
''' is called at the start of each language pass, before any file for that language is written. Each
''' checked item's idTipo and idModalidades, looked up with GetCampoResultado, decide which writer
''' runs and how many times. The field bSel and Button2's caption stay paired so that Button2
''' toggles between selecting and clearing every item.
''' </summary>
Public Class FrmCompeVeldatrovb
    Dim bSel As Boolean

    Private Sub FrmCompeVeldatrovb_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Centres this form over FrmMenu, and integer division keeps the coordinates whole. For
        ' example, with FrmMenu at Left 100 and Width 800 and this form at Width 400, Left becomes
        ' 100 + (800 - 400) \ 2 = 300.
        Me.Left = FrmMenu.Left + (FrmMenu.Width - Me.Width) \ 2
        Me.Top = FrmMenu.Top + (FrmMenu.Height - Me.Height) \ 2

        Me.Frame3.Visible = False

        ' Language 0's XML is loaded before the list is filled. Id 0 is also the only language for
        ' which Button1 writes result files.
        CargarXMLsIdioma(0)

        ' The filter is a parenthesised list of type codes passed as text. This form uses two
        ' filters: "(1,2,3,4,5)" for every type and "(4)" for type 4 only.
        Cargar_Deportes_EnCListbox(ChkLst1, "(1,2,3,4,5)")

        ' bSel starts False, so the first click of Button2 checks every item. The three boxes
        ' below also start in a known state: the list is not narrowed, and both output groups are
        ' on.
        bSel = False
        Me.ChkCompes.CheckState = CheckState.Unchecked
        Me.ChkWelrodor.CheckState = CheckState.Checked
        Me.ChkResto.CheckState = CheckState.Checked
    End Sub

    Private Sub ChkCompes_CheckedChanged_1(sender As Object, e As System.EventArgs) Handles ChkCompes.CheckedChanged

        ' Checking the box reloads the list with only type 4, and clearing it reloads the full
        ' five-type list.
        If Me.ChkCompes.CheckState = CheckState.Checked Then
            Cargar_Deportes_EnCListbox(ChkLst1, "(4)")
        Else
            Cargar_Deportes_EnCListbox(ChkLst1, "(1,2,3,4,5)")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Dim ideportes As Int16
        Dim iTipo As Int16
        Dim iModalidad As Int16
        Dim ifor As Int16
        Dim iIdioma As Int16
        Dim o_alfa As String
        Dim strCodOlimpicaDrasara As String
        Dim ideporteOlimpicoDB As Integer

        Me.Cursor = Cursors.WaitCursor

        ' The olympic competition code is read once per click from iCodCampeonato. It is then
        ' reused in every type 4 and 5 lookup below, in every language pass.
        strCodOlimpicaDrasara = GetCompeticionesOlimpicas(iCodCampeonato)

        ' Because each language pass goes over all checked sports again, two configured languages
        ' mean every checked sport goes through the first block twice, once with each language
        ' loaded.
        For ifor = 0 To nIdiomasConfigurados - 1
            'para configurar los idiomas
            CargarXMLsIdioma(strIdiomas(ifor).idIdioma)
            iIdioma = strIdiomas(ifor).idIdioma

            For ideportes = 0 To Me.ChkLst1.CheckedItems.Count - 1
                If Me.ChkWelrodor.CheckState = CheckState.Checked Then
                    ' Each checked item is read late-bound through its indicealfa, indice and
                    ' nombre members. The indicealfa key feeds both GetCampoResultado lookups, and
                    ' indice is the sport argument passed to every writer.
                    o_alfa = Me.ChkLst1.CheckedItems.Item(ideportes).indicealfa
                    iTipo = GetCampoResultado(o_alfa, "idTipo")
                    iModalidad = GetCampoResultado(o_alfa, "idModalidades")
                    If Me.ChkWelrodor.CheckState = CheckState.Checked Then
                        ' Type 4 goes to the competitions export. Every other type, including ones
                        ' with no format-1 branch below, goes to Sacar_Xml_Veldatro along with the
                        ' sport name.
                        If iTipo = 4 Then
                            Call VeldaTro_COM_Sacar_Competiciones_MySql(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice)
                        Else
                            Call Sacar_Xml_Veldatro(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, iTipo, Me.ChkLst1.CheckedItems.Item(ideportes).nombre)
                        End If

                    End If
                End If

                ' Result files are written only in the pass whose language id is 0. If no
                ' configured language has id 0, this block never runs for any sport.
                If iIdioma = 0 Then
                    If Me.ChkResto.CheckState = CheckState.Checked Then
                        ' Type and modality are read again here because the first block sets them
                        ' only when ChkWelrodor is checked.
                        o_alfa = Me.ChkLst1.CheckedItems.Item(ideportes).indicealfa
                        iTipo = GetCampoResultado(o_alfa, "idTipo")
                        iModalidad = GetCampoResultado(o_alfa, "idModalidades")
                        ' Types other than 1, 3, 4 and 5 write nothing in this block. Within each
                        ' type, a modality not listed below also writes nothing.
                        Select Case iTipo
                            Case 1
                                ' The third argument to the stats writer runs over a fixed set per
                                ' modality. Modality 88 gives three calls (1, 2, 3), modalities
                                ' 66, 77 and 99 give two calls (1, 2), and modalities 1, 2 and 3
                                ' give a single call with that same number.
                                Select Case iModalidad
                                    'si es deporte olimpico y doble genero, genera los dos ficheros
                                    Case 66, 77, 99
                                        Call Xml_Resultados_Pruebas_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                        Call Xml_Resultados_Pruebas_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                    Case 88
                                        Call Xml_Resultados_Pruebas_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                        Call Xml_Resultados_Pruebas_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                        Call Xml_Resultados_Pruebas_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3)
                                    Case 1
                                        Call Xml_Resultados_Pruebas_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                    Case 2
                                        Call Xml_Resultados_Pruebas_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                    Case 3
                                        Call Xml_Resultados_Pruebas_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3)
                                End Select
                            Case 3
                                ' Works like the type 1 block but with the match-stats writer.
                                ' Here 88 falls in the two-call group with 66, 77 and 99, so no
                                ' modality reaches a value of 3 by more than one call.
                                Select Case iModalidad
                                    'si es deporte olimpico y doble genero, genera los dos ficheros
                                    Case 66, 77, 88, 99
                                        Call Xml_Resultados_Partidos_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                        Call Xml_Resultados_Partidos_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                    Case 1
                                        Call Xml_Resultados_Partidos_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                    Case 2
                                        Call Xml_Resultados_Partidos_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                    Case 3
                                        Call Xml_Resultados_Partidos_Stats(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3)
                                End Select
                            Case 4, 5
                                '20151125
                                Select Case iModalidad
                                    Case 99
                                        'fichero de partidos
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)

                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2, ideporteOlimpicoDB)
                                    Case 77
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 4)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 4, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 5)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 5, ideporteOlimpicoDB)
                                    Case 88
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3, ideporteOlimpicoDB)
                                    Case 66
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 4)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 4, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 5)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 5, ideporteOlimpicoDB)
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 6)
                                        Call Xml_Resultados_PartidosDrasara(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 6, ideporteOlimpicoDB)
                                    ' Modalities 1, 2 and 3 write through Xml_Resultados_Partidos,
                                    ' passing the modality number as the third argument. That
                                    ' writer takes no olympic id.
                                    Case 1
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                        Call Xml_Resultados_Partidos(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 1)
                                    Case 2
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                        Call Xml_Resultados_Partidos(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 2)
                                    Case 3
                                        ideporteOlimpicoDB = GetIdCompeDeporteOlimpico(strCodOlimpicaDrasara, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3)
                                        Call Xml_Resultados_Partidos(iIdioma, Me.ChkLst1.CheckedItems.Item(ideportes).indice, 3)
                                End Select
                        End Select
                    End If
                End If
            Next
        Next

        ' The message appears once, after every language and every checked sport has been
        ' processed.
        Me.Cursor = Cursors.Default
        MsgBox("Archivos generados", vbInformation)
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click
        Dim idesel As Int16

        ' Every item gets the same state, decided by bSel before it flips. When bSel is False all
        ' items are checked, and when it is True all are cleared.
        For idesel = 0 To Me.ChkLst1.Items.Count - 1
            If Not bSel Then
                Me.ChkLst1.SetItemChecked(idesel, True)
            Else
                Me.ChkLst1.SetItemChecked(idesel, False)
            End If
        Next
        ' bSel and the button caption flip together, so the caption always names the action the
        ' next click will do.
        If bSel Then
            bSel = False
            Me.Button2.Text = "Seleccionar todos"
        Else
            bSel = True
            Me.Button2.Text = "Deseleccionar todos"
        End If
    End Sub

    Private Sub btnBC_Click_1(sender As Object, e As System.EventArgs) Handles btnBC.Click
        Dim i As Integer

        Me.Cursor = Cursors.WaitCursor
        ' The calendar file is written once per configured language, each time right after that
        ' language's XML is loaded.
        For i = 0 To nIdiomasConfigurados - 1
            'para configurar los idiomas
            Funciones_DataSet.CargarXMLsIdioma(strIdiomas(i).idIdioma)
            Funciones_Xml.Xml_Calendario_Deportes_Mysql(strIdiomas(i).idIdioma)
        Next
        Me.Cursor = Cursors.Default
        Call MsgBox("FICHERO XML GENERADO", vbInformation, "")
    End Sub

    Private Sub btnBad_Click_1(sender As Object, e As System.EventArgs) Handles btnBad.Click
        Dim ifor As Int16

        Me.Cursor = Cursors.WaitCursor
        For ifor = 0 To nIdiomasConfigurados - 1
            'para configurar los idiomas
            Call Funciones_DataSet.CargarXMLsIdioma(strIdiomas(ifor).idIdioma)
            ' The medal table is written once per language.
            Call Funciones_Xml.Xml_Medallero(strIdiomas(ifor).idIdioma)
            ' The JOG file is written only on the first pass and always with argument 0, whatever
            ' the id of that first language.
            If ifor = 0 Then Call Funciones_Xml.Xml_Fichero_JOG(0)
        Next

        Me.Cursor = Cursors.Default
        Call MsgBox("FICHERO XML GENERADO", vbInformation, "")
    End Sub

    Private Sub btnBM_Click_1(sender As Object, e As System.EventArgs) Handles btnBM.Click
        Dim I As Integer
        Me.Cursor = Cursors.WaitCursor
        ' Both calendars are loaded once, with an empty first argument and -1 for the other two,
        ' before the language loop. All agenda files are then written from that one load.
        Call Funciones.Cargar_Calendario_Pruebas_Stats("", -1, -1)
        Call Funciones.Cargar_Calendario_Competiciones_MySql("", -1, -1)
        For I = 0 To nIdiomasConfigurados - 1
            'cargamos todos los idiomas configurados
            Funciones_DataSet.CargarXMLsIdioma(strIdiomas(I).idIdioma)
            Funciones_Xml.Xml_Calendario_Agenda(strIdiomas(I).idIdioma)
        Next
        Me.Cursor = Cursors.Default
        Call MsgBox("FICHERO XML GENERADO", vbInformation, "")
    End Sub

    Private Sub btnTODOS_Click(sender As Object, e As System.EventArgs) Handles btnTODOS.Click
        ' FrmTransmisor runs modally with whatever value iFormatoProcedencia already held. The
        ' value is set to 1000 only after that dialog closes and before FrmXml opens.
        Dim oFrmTransmisor As New FrmTransmisor
        Call oFrmTransmisor.ShowDialog()
        iFormatoProcedencia = 1000
        Dim oFrmXml As New FrmXml
        Call oFrmXml.ShowDialog()
    End Sub

    Private Sub ChkLst1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ChkLst1.SelectedIndexChanged

    End Sub
End Class
