' Lets the user pick a season or a tournament file, a sport and a category, then fills DG1 with
' tournaments from an XML file and, when FormatoProcedencia is 1201, fills DG2 from a second
' source so that one row of each can be joined with CasarTorneo. When the format is 1200, BtnCasar
' instead downloads the selected tournament's calendar. It then loads every tennis match XML file
' found in the work folder into the database and moves each one into a folder for that tournament.
' The handlers share state through the globals FicheroABTorneos, iSexoSel, iCatSel, idDeporteSel
' and FormatoProcedencia. A file must be set before choosing a sport or category loads anything.
Imports System.Xml
Imports System.Web
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports OE_DLL_XML_MYSQL.Mdl_Xml
Imports GARRITOR.Mdl_GeneralesGSM
Imports OE_DLL_XML_MYSQL.Mdl_ConsultasMySql
Imports GARRITOR.Mdl_Clasificaciones
Imports OE_DLL_XML_MYSQL.Mdl_Bd
Imports OE_DLL_XML_MYSQL.MDL_OMO

Imports GarroNia.Mdl_CasarTorneos
Public Class FrmTorneos
    ''' <summary>
    ''' Set on the first Paint and never reset, so it only records that the form has been painted at
    ''' least once.
    ''' </summary>
    Private bActivateT As Boolean

    Private Sub FrmTorneos_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try

        Catch ex As Exception

        End Try

        Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Hides the category, frames and join button and clears FicheroABTorneos, so choosing a sport
    ''' does nothing until a file or season provides a tournament source.
    ''' </summary>
    Private Sub FrmTorneos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        Me.Top = 0
        CbCat.Visible = False
        Frame1.Visible = False
        Frame2.Visible = False

        ' Each ELista carries display text, a numeric indice that becomes iSexoSel and a string
        ' indicealfa that becomes idDeporteSel.
        CbSex.Items.Add(New ELista("Tenis masculino", 1, "12"))
        CbSex.Items.Add(New ELista("Tenis femenino", 2, "112"))
        CbSex.Items.Add(New ELista("Tenis mixto", 3, "212"))
        CbSex.Visible = False

        Label1.Text = ""
        FicheroABTorneos = ""
        Button2.Visible = False


        BtnCasar.Visible = False

        Dim f As Short
        ' Seasons run from the next year down to fifteen years back: for a GMT year Y the list
        ' holds Y+1 to Y-15, which is 17 entries, each with the year as its indice.
        Dim iYear As Short = My.Computer.Clock.GmtTime.Year
        Dim hasta As Short = iYear + 1
        ' seleccionamos nuestra temporada activa

        For f = hasta To CShort(iYear - 15) Step -1
            cbTemporada.Items.Add(New ELista(Trim(f), f, ""))
        Next


    End Sub

    Private Sub CbSex_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbSex.SelectedIndexChanged

        If CbSex.SelectedIndex > -1 Then
            Frame1.Visible = False
            Frame2.Visible = False
            iSexoSel = CbSex.SelectedItem.indice
            ' Cases 1 and 2 only fill the category combo, and loading waits for
            ' CbCat_SelectedIndexChanged. Case 3 has no categories, so it fixes iCatSel at 999 and
            ' loads at once.
            Select Case CbSex.SelectedItem.indice
                Case 1, 2 ' tenis singles o dobles
                    CbCat.Visible = True

                    CbCat.Items.Clear()
                    CbCat.Items.Add(New ELista("Singles", 1, ""))
                    CbCat.Items.Add(New ELista("Doubles", 2, ""))

                    idDeporteSel = CbSex.SelectedItem.indicealfa

                Case 3 '  mixto no tiene categorias
                    idDeporteSel = CbSex.SelectedItem.indicealfa
                    iCatSel = 999
                    If FicheroABTorneos <> "" Then
                        Frame1.Visible = True
                        Frame2.Visible = True
                        BtnCasar.Visible = True
                        BtnSalir.Visible = True

                        Mdl_CasarTorneos.PonerCabecerasElvitra(DG1)

                        ' Format 1201 fills both grids. Format 1200 fills only DG1, hides Frame2
                        ' and relabels the button, because BtnCasar then downloads instead of
                        ' joining.
                        Select Case FormatoProcedencia

                            Case 1201  ' Garbeto DRASARA

                                Mdl_CasarTorneos.PonerCabecerasGarbeto(DG2)

                                Mdl_CasarTorneos.CargarTorneosDeXml(DG1, FicheroABTorneos, iCatSel, iSexoSel)

                                Mdl_CasarTorneos.CargarTorneosGarbeto(DG2, idDeporteSel, iCatSel)

                            Case 1200 ' casa directo con datos de OMO,

                                Frame2.Visible = False
                                BtnCasar.Text = "Descargar Torneo"
                                Mdl_CasarTorneos.CargarTorneosDeXml(DG1, FicheroABTorneos, iCatSel, iSexoSel)
                        End Select
                    End If


            End Select
        End If

    End Sub

    Private Sub FrmTorneos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not bActivateT Then
            bActivateT = True

        End If
    End Sub

    Private Sub BtnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A cancelled dialog only clears the label. Any FicheroABTorneos set earlier stays in place.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        OpenFile1.Title = "Selecciona la foto"
        OpenFile1.InitialDirectory = ""
        OpenFile1.FileName = ""
        OpenFile1.Filter = "(*.*)|*.*"
        If OpenFile1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Mdl_Globales.FicheroABTorneos = OpenFile1.FileName
            Label1.Text = Mdl_Globales.FicheroABTorneos
            CbSex.Visible = True

        Else
            Label1.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen category globally before loading, because the loaders receive iCatSel as
    ''' an argument.
    ''' </summary>
    Private Sub CbCat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbCat.SelectedIndexChanged

        If Me.CbCat.SelectedIndex > -1 Then

            Mdl_Globales.iCatSel = CbCat.SelectedItem.indice

            ' empezamos a casar, si tenemos ya cargado el  fichero de torneos rendarex

            If FicheroABTorneos <> "" Then
                Frame1.Visible = True
                Frame2.Visible = True

                BtnCasar.Visible = True
                BtnSalir.Visible = True


                Select Case FormatoProcedencia

                    Case 1201  ' Garbeto DRASARA

                        Mdl_CasarTorneos.PonerCabecerasElvitra(DG1)

                        Mdl_CasarTorneos.PonerCabecerasGarbeto(DG2)

                        Mdl_CasarTorneos.CargarTorneosDeXml(Me.DG1, FicheroABTorneos, iCatSel, iSexoSel)

                        Mdl_CasarTorneos.CargarTorneosGarbeto(Me.DG2, idDeporteSel, iCatSel)

                    Case 1200 ' casa directo con datos de OMO,

                        Mdl_CasarTorneos.PonerCabecerasElvitra(DG1)

                        Frame2.Visible = False
                        BtnCasar.Text = "Descargar Torneo"
                        Mdl_CasarTorneos.CargarTorneosDeXml(DG1, FicheroABTorneos, iCatSel, iSexoSel)


                End Select

                ' Runs after the Select for every format, so both grids are reloaded, and DG2 is
                ' filled from idDeporteSel and iCatSel even when format 1200 has hidden Frame2.
                Mdl_CasarTorneos.PonerCabecerasElvitra(DG1)

                Mdl_CasarTorneos.PonerCabecerasGarbeto(DG2)

                Mdl_CasarTorneos.CargarTorneosDeXml(Me.DG1, FicheroABTorneos, iCatSel, iSexoSel)

                Mdl_CasarTorneos.CargarTorneosGarbeto(Me.DG2, idDeporteSel, iCatSel)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Requires exactly one selected row in DG1, and also in DG2 for format 1201, before any id is
    ''' read.
    ''' </summary>
    Private Sub BtnCasar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCasar.Click

        ' comprobamos si estan las dos filas seleccionadas del torneo , tanto rendarex como garbeto

        Dim iRow As Int16
        Dim idAb As Integer
        Dim iIdT As Integer
        If DG1.SelectedRows.Count <> 1 Then
            MsgBox("Hay que elegir un torneo de Rendarex", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        If FormatoProcedencia = 1201 Then
            If DG2.SelectedRows.Count <> 1 Then
                MsgBox("Hay que elegir un torneo de Garbeto", MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End If

        End If

        ' ya podemos casarlo

        ' cogemos los Id RENDAREX

        iRow = DG1.CurrentCell.RowIndex
        ' The tournament id is read from column 4 of the row holding DG1's current cell.
        idAb = DG1(4, iRow).Value

        Select Case FormatoProcedencia
            Case 1201

                iRow = DG2.CurrentCell.RowIndex
                ' The second id comes from column 2 of the row holding DG2's current cell.
                iIdT = DG2(2, iRow).Value


                CasarTorneo(iIdT, idAb)

                ' recargamos  DG1 Y DG2
                Mdl_CasarTorneos.CargarTorneosDeXml(Me.DG1, FicheroABTorneos, iCatSel, iSexoSel)

                Mdl_CasarTorneos.CargarTorneosGarbeto(Me.DG2, idDeporteSel, iCatSel)

            Case 1200 '  descargamos los resultados directamente , desde acá

                ' The season's indice, which is the year, is passed to both the calendar download
                ' and its processing, so a season must be chosen.
                If cbTemporada.SelectedIndex < 0 Then
                    MsgBox("Hay que elegir una temporada", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Dim sFicheroCalendario As String = Mdl_OMO_Tenis.BajarCalendarioTorneo(cbTemporada.SelectedItem.indice, idAb)

                Mdl_OMO_Tenis.ProcesarCalendarioTorneo(sFicheroCalendario, cbTemporada.SelectedItem.indice, idAb, True)


                Mdl_Globales.PathArchivos = Mdl_Globales.DiscoLocal & "\Drasara\Tenis\"

                Dim sFichero As String

                Try

                    ' With a pattern, Dir returns the first matching file name, or an empty string
                    ' when nothing matches, which skips the loop.
                    sFichero = Dir(Mdl_Globales.PathArchivos & "*tenis_partido_*.Xml", vbNormal)
                Catch ex As Exception
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    MsgBox("ERROR, " & ex.ToString, MsgBoxStyle.Critical)
                    Exit Sub
                End Try

                ' The tournament folder name is idAb padded to five digits, so 42 gives "00042".
                ' The folder is created before the loop so that the moves have a destination.
                FicheroAProcesar = Mdl_Globales.DiscoLocal & "\Drasara\Tenis\Torneos\" & String.Format("{0:00000}", idAb)
                Mdl_GeneralesGSM.CrearDirectoriosNecesarios(FicheroAProcesar)

                Dim i As Int16 = 0
                ' Each pass loads one file, moves it out of PathArchivos and then calls Dir again
                ' with the pattern. The move is what lets the next Dir call return a different
                ' file. If a move fails, the loop exits so the same file is not read again
                ' forever. i counts the files loaded.
                While sFichero <> ""
                    i = i + 1
                    Mdl_Xml.CargarFicheroPartido(bdMySqlM, Mdl_Globales.PathArchivos & sFichero)

                    ' traslado el archivo procesado apra que no vuelva a procesarse, en caso de error , no se ha traslado.

                    ' primero compongo la ruta de destino ( que incluira el id del torneo)

                    Try

                        FicheroAProcesar = DiscoLocal & "\Drasara\Tenis\Torneos\" & String.Format("{0:00000}", idAb)
                        FicheroAProcesar = FicheroAProcesar & "\" & sFichero
                        ' Passing True overwrites a file of the same name already in the
                        ' tournament folder.
                        My.Computer.FileSystem.MoveFile(Mdl_Globales.PathArchivos & sFichero, FicheroAProcesar, True)

                    Catch ex As Exception
                        MsgBox("Error porcesando el archivo: " & Mdl_Globales.PathArchivos & sFichero, MsgBoxStyle.Critical)
                        Exit While
                    End Try

                    Try
                        sFichero = Dir(Mdl_Globales.PathArchivos & "*tenis_partido_*.Xml", vbNormal)
                    Catch ex As Exception
                        MsgBox("ERROR, " & ex.ToString, MsgBoxStyle.Critical)
                        Exit While
                    End Try
                End While
                Me.Label1.Visible = False
                Me.Cursor = System.Windows.Forms.Cursors.Default
                ' Trim turns the Int16 count into text for the message.
                MsgBox("Proceso de Actualización de resultados del Toeneo de Tenis seleccionado. Achivos de partido procesados: " & Trim(i), vbInformation, "Atención")

        End Select
    End Sub


    ''' <summary>
    ''' Button2 is hidden at load. It loads one fixed match file into the database.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Mdl_Xml.CargarFicheroPartido(Mdl_Globales.bdMySqlM, "c:\drasara\tenis\tenis_partido_288842.Xml")

    End Sub

    Private Sub cbTemporada_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTemporada.SelectedIndexChanged
        Dim iTemp As Integer
        If Me.cbTemporada.SelectedIndex > -1 Then
            iTemp = Me.cbTemporada.SelectedItem.indice
            ' The path returned for the season's calendar becomes FicheroABTorneos, so the sport
            ' and category combos that are shown next have a source to load from.
            FicheroABTorneos = Mdl_OMO_Tenis.BajarCalendarioTemporada(iTemp)
            CbSex.Visible = True
            CbCat.Visible = True
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick

    End Sub

    Private Sub DG1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick

    End Sub
End Class
