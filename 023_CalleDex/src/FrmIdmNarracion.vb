''' <summary>
''' Lets the user pick narration languages for the current competition. On load it fills the window
''' texts from MensajesMotor, lists the languages already held in strIdiomasNarracion, and offers
''' four codes in CbIdiomas. Pressing BtnAnadir stores the chosen code. For sports other than 9 and
''' 109 it also builds the XML file names from CodigoCompeticion and szJornada, then the full path
''' under DirectorioXml. The array strIdiomasNarracion and its count NumeroIdiomas are shared with
''' the rest of the program, and this form reads the count without changing it.
''' </summary>
Public Class FrmIdmNarracion

    Private Sub BtnSalir_Click(sender As Object, e As EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    Private Sub FrmIdmNarracion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Poner textos y centrar pantalla.
        Me.CenterToParent()

        Me.Text = MensajesMotor(520)

        Frame1.Text = MensajesMotor(518)
        Frame2.Text = MensajesMotor(519)

        BtnSalir.Text = MensajesMotor(8)
        BtnAnadir.Text = MensajesMotor(9)

        ' Fills LstIdm from entries 0 to NumeroIdiomas - 1 of strIdiomasNarracion, so with a count
        ' of zero the list stays empty.
        CargarIdiomasGenerando(LstIdm)

        ' The third argument is the language code and must match the codes tested in
        ' BtnAnadir_Click and CargarIdiomasGenerando; no entry offers code 2.
        CbIdiomas.Items.Add(New ELista("Castellano", 0, "0"))
        CbIdiomas.Items.Add(New ELista("Ingles", 0, "1"))
        CbIdiomas.Items.Add(New ELista("Italiano", 0, "3"))
        CbIdiomas.Items.Add(New ELista("Francia", 0, "4"))
    End Sub

    ''' <summary>
    ''' Writes the chosen language into slot NumeroIdiomas - 1. With nothing selected nothing is
    ''' written.
    ''' </summary>
    Private Sub BtnAnadir_Click(sender As Object, e As EventArgs) Handles BtnAnadir.Click
        Dim sIdioma As String

        sIdioma = ""
        If CbIdiomas.SelectedIndex > -1 Then
            sIdioma = CbIdiomas.SelectedItem.indicealfa
        Else
            Exit Sub
        End If

        ' ReDim Preserve keeps the existing entries while making sure the array reaches upper
        ' bound NumeroIdiomas + 1, so the slot written below exists.
        ReDim Preserve strIdiomasNarracion(NumeroIdiomas + 1)
        strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma = sIdioma

        ' For sports 9 and 109 no file names are built, so Fichero below is composed from whatever
        ' ArchivoXml the slot already held.
        Select Case DeporteElegido               'Cargamos los xml 

            Case 9, 109

            Case Else

                Select Case strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma
                    Case "0"          'castellano
                        ' Code 0 uses prefix PC1: competition 12 with matchday "3" gives
                        ' "PC1_00012_03.Xml", and the FG name "PC1_00012.Xml" leaves out the
                        ' matchday.
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml = "PC1_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", CInt(szJornada)) + ".Xml"
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXmlFG = "PC1_" + String.Format("{0:00000}", CodigoCompeticion) + ".Xml"
                    Case "1"
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml = "PC2_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", CInt(szJornada)) + ".Xml"
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXmlFG = "PC2_" + String.Format("{0:00000}", CodigoCompeticion) + ".Xml"
                    Case Else
                        ' Other codes put the code itself after PC, so code 3 gives
                        ' "PC3_00012_03.Xml". Here the FG name is identical and keeps the
                        ' matchday.
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml = "PC" + strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma + "_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", CInt(szJornada)) + ".Xml"
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXmlFG = "PC" + strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma + "_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", CInt(szJornada)) + ".Xml"
                End Select

        End Select

        strIdiomasNarracion(NumeroIdiomas - 1).Fichero = DirectorioXml + strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml

        strIdiomasNarracion(NumeroIdiomas - 1).iTipo = 1   'narración,que siempre es.
    End Sub
    ''' <summary>
    ''' Rebuilds Lst1 from the first NumeroIdiomas entries, showing a name for codes 0, 1, 3 and 4
    ''' and the raw code for 2 or anything else, with the trimmed code stored in each item.
    ''' </summary>
    Sub CargarIdiomasGenerando(ByVal Lst1 As ListBox)
        Dim I As Short
        Dim szIdioma As String

        Lst1.Items.Clear()


        For I = 0 To NumeroIdiomas - 1
            Select Case strIdiomasNarracion(I).sidIdioma
                Case "0" : szIdioma = "Castellano"
                Case "1" : szIdioma = "Ingles"
                Case "2" : szIdioma = strIdiomasNarracion(I).sidIdioma
                Case "3" : szIdioma = "Italiano"
                Case "4" : szIdioma = "Frances"
                Case Else : szIdioma = strIdiomasNarracion(I).sidIdioma
            End Select
            Lst1.Items.Add(New ELista(szIdioma, 0, Trim(strIdiomasNarracion(I).sidIdioma)))
        Next

    End Sub
End Class
