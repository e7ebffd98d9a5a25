''' <summary>
''' A progress form that generates the XML export files when it is first painted, then shows a
''' confirmation and closes itself. The global iFormatoProcedencia picks which outputs are built.
''' Calendar data is loaded once, and then each configured language gets its own set of files.
''' Because all the work runs on the UI thread inside the Paint handler, the status label is
''' refreshed by hand before each step.
''' </summary>
Public Class FrmXml

    ''' <summary>
    ''' Guard flag so the generation runs once per showing: Load clears it and the first Paint sets
    ''' it.
    ''' </summary>
    Dim bActivate As Boolean
    Dim idIdioma As Integer


    Private Sub FrmXml_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'PONEMOS EL FORMULARIO EN EL CENTRO DE SU PADRE
        Me.CenterToParent()
        bActivate = False
    End Sub


    Private Sub FrmXml_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paint fires again on every redraw, including the Me.Refresh calls below, so without this
        ' exit the generation would start over.
        If bActivate = True Then
            Exit Sub
        End If

        ' Set before the first Me.Refresh, because Refresh repaints at once and would otherwise
        ' re-enter this handler.
        bActivate = True

        Me.Cursor = Cursors.WaitCursor

        ' Any value other than 1000 or 1001 generates nothing and goes straight to the message and
        ' close.
        Select Case iFormatoProcedencia

            Case 1000
                LblTxt.Text = "Generando todos los archivos XML, tardará varios minutos."
                ' The handler blocks the message loop, so the label only redraws when Refresh is
                ' called explicitly.
                Me.Refresh()

                'CAlendario de competiciones
                Cargar_Calendario_Pruebas_Stats("", -1, -1)
                ' Both calendar loads run once, outside the language loop, with empty and -1
                ' arguments.
                Cargar_Calendario_Competiciones_MySql("", -1, -1)


                ' If nIdiomasConfigurados is zero, no per-language files are produced.
                For iOrden = 0 To nIdiomasConfigurados - 1

                    ' Loads the language's XML data before any generator runs for it.
                    CargarXMLsIdioma(strIdiomas(iOrden).idIdioma)

                    idIdioma = strIdiomas(iOrden).idIdioma

                    'MEDALLERO XML
                    LblTxt.Text = "Generando medallero. Idioma = " & Trim(strIdiomas(iOrden).Idioma)
                    Me.Refresh()

                    Xml_Medallero(idIdioma)


                    'CALENDARIO XML
                    LblTxt.Text = "Generando calendarios. Idioma = " & Trim(strIdiomas(iOrden).Idioma)
                    Me.Refresh()

                    Xml_Calendario_Deportes_Mysql(idIdioma)

                    'AGENDA XML
                    LblTxt.Text = "Generando agenda. Idioma = " & Trim(strIdiomas(iOrden).Idioma)
                    Me.Refresh()

                    Xml_Calendario_Agenda(idIdioma)

                    'RESULTADOS XML
                    If idIdioma = 0 Then
                        LblTxt.Text = "Generando Resultados. Idioma = " & Trim(strIdiomas(iOrden).Idioma)
                        Me.Refresh()

                        XML_Todos_Los_Resultados(idIdioma)


                        'FICHERO JOG
                        Xml_Fichero_JOG(0)

                    End If



                    'Veldatro
                    LblTxt.Text = "Generando archivo de VELDATRO. Idioma = " & Trim(strIdiomas(iOrden).Idioma)
                    Me.Refresh()

                    Sacar_Xml_Veldatro(idIdioma, -1, 0, "")

                    'VeldaTro COM
                    '-------------
                    VeldaTro_COM_Sacar_Competiciones_MySql(idIdioma, -1)

                Next


            ' Same flow as 1000, but without the sports calendar, results or JOG file.
            Case 1001

                LblTxt.Text = "Generando todos los archivos XML, tardará varios minutos."
                Me.Refresh()

                'CAlendario de competiciones
                Cargar_Calendario_Pruebas_Stats("", -1, -1)

                Cargar_Calendario_Competiciones_MySql("", -1, -1)


                For iOrden = 0 To nIdiomasConfigurados - 1

                    CargarXMLsIdioma(strIdiomas(iOrden).idIdioma)

                    idIdioma = strIdiomas(iOrden).idIdioma

                    'MEDALLERO XML
                    LblTxt.Text = "Generando medallero. Idioma = " & Trim(strIdiomas(iOrden).Idioma)
                    Me.Refresh()

                    Xml_Medallero(idIdioma)

                    'AGENDA XML
                    LblTxt.Text = "Generando Agenda. Idioma = " & Trim(strIdiomas(iOrden).Idioma)
                    Me.Refresh()

                    Xml_Calendario_Agenda(idIdioma)

                    'VELDATRO
                    LblTxt.Text = "Generando Archivos de resultados (Veldatro). Idioma = " & Trim(strIdiomas(iOrden).Idioma)
                    Me.Refresh()

                    Sacar_Xml_Veldatro(idIdioma, -1, 0, "")

                    'VeldaTro COM
                    '-------------
                    VeldaTro_COM_Sacar_Competiciones_MySql(idIdioma, -1)
                   
                Next

        End Select


        Me.Cursor = Cursors.Default

        MsgBox("XML GENERADOS", MsgBoxStyle.Information, "")
        ' Closing straight after the message leaves no second chance for Paint to run the work.
        Me.Close()


    End Sub


End Class
