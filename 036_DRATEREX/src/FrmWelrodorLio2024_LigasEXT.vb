' Loads league standings and results for a chosen foreign football league and turns them into an
' Illustrator graphic. The combo box lists five leagues, each tagged with a season derived from
' today's date. Choosing one copies its id and season into text boxes. Cargar then reads through
' those boxes to download and show the data and unlocks the other buttons. Generar builds template
' and output names, fills the Illustrator document through COM, saves it in several formats, and
' closes Illustrator; it depends on shared fields such as appRef, documentRef, sFicheroDes and
' sFicheroFin.
Imports System.Windows.Forms
Imports QUABEFEN

Public Class FrmWelrodorLio2024_LigasEXT

    'COMPETICIONES NACIONALES
    Public PLANTILLA_FUTBOL_1_COMPE As String = "Plantilla_Futbol_Compe_"
    ''' <summary>
    ''' Prefixes that get the league id or name appended to form the template and output file names.
    ''' </summary>
    Public DEST_FUTBOL_1_COMPE As String = "Futbol_Compe_"

    Private Sub FrmWelrodorLio2024_LigasEXT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        ' Filled on load so the selection handler can copy the id and season into the text boxes
        ' before any loading.
        LoadPosiblesGraficos(cbCompes)


    End Sub

    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click

        Arrancar_Illustrator()
        Me.Cursor = Cursors.WaitCursor

        'SACAR NOMBRE DE PLANTILLA Y FICHERO DESTINO

        Dim sPlantillaF1 As String = PLANTILLA_FUTBOL_1_COMPE & Trim(cbCompes.SelectedItem.indice)
        Dim sDestinoF1 As String = DEST_FUTBOL_1_COMPE & Replace(txt_nbCompe.Text, " ", "_")
        ' Spaces and dots both become underscores, so a name "Premier League 23.24" gives
        ' "Futbol_Compe_Premier_League_23_24".
        sDestinoF1 = Replace(sDestinoF1, ".", "_")

        ' Only ids 22, 24 and 99 pass different numbers to the graphic routine: 6 and 16 for 22
        ' and 24, 5 and 16 for 99, against 6 and 18 for 8 and 21. Any other id prepares nothing,
        ' yet the message below still appears.
        Select Case cbCompes.SelectedItem.indice
            Case 8
                'LIGA INGLESA
                WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRES, dgvCLF, Trim(txt_Jor.Text), cbCompes.SelectedItem.indice, sPlantillaF1, sDestinoF1, 6, 18, ChkActPlantilla.Checked)
            Case 21
                'LIGA ITALIANA
                WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRES, dgvCLF, Trim(txt_Jor.Text), cbCompes.SelectedItem.indice, sPlantillaF1, sDestinoF1, 6, 18, ChkActPlantilla.Checked)
            Case 22
                WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRES, dgvCLF, Trim(txt_Jor.Text), cbCompes.SelectedItem.indice, sPlantillaF1, sDestinoF1, 6, 16, ChkActPlantilla.Checked)
            Case 24
                WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRES, dgvCLF, Trim(txt_Jor.Text), cbCompes.SelectedItem.indice, sPlantillaF1, sDestinoF1, 6, 16, ChkActPlantilla.Checked)
            Case 99
                WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(dgvRES, dgvCLF, Trim(txt_Jor.Text), cbCompes.SelectedItem.indice, sPlantillaF1, sDestinoF1, 5, 16, ChkActPlantilla.Checked)

        End Select

        Me.Cursor = Cursors.Default
        ' sFicheroFin is shared state not assigned in this form; it holds the output name without
        ' extension.
        MsgBox("GRÁFICO GENERADO" & vbCr & vbCr & sFicheroFin & ".ai", MsgBoxStyle.Information)

    End Sub

    Public Sub LoadPosiblesGraficos(ByVal cb1 As System.Windows.Forms.ComboBox)

        Dim iAño As Integer = My.Computer.Clock.LocalTime.Year
        Dim iMes As Integer = My.Computer.Clock.LocalTime.Month

        Dim sSeason As String

        ' Months July to December count as the season starting this year; a run in March gives the
        ' previous calendar year.
        If iMes > 6 Then
            sSeason = Trim(iAño)
        Else
            sSeason = Trim(iAño - 1)
        End If

        cb1.Items.Clear()

        cb1.Items.Add(New addListaIntChar("Liga Inglesa", 8, sSeason))
        cb1.Items.Add(New addListaIntChar("Liga Italiana", 21, sSeason))
        cb1.Items.Add(New addListaIntChar("Liga Alemana", 22, sSeason))
        cb1.Items.Add(New addListaIntChar("Liga Francesa", 24, sSeason))
        cb1.Items.Add(New addListaIntChar("Liga Portuguesa", 99, sSeason))

    End Sub

    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click

        ' Without a selection there is no league id to load, so nothing happens.
        If cbCompes.SelectedItem Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        idDeporteGarbeto = 1
        Dim idLigaGarbeto As Integer = cbCompes.SelectedItem.indice

        WelrodorLio_Cargar_Competicion(cbCompes.SelectedItem.indice, 1, dgvCLF, dgvRES, txt_JorCLF, Txt_ClfFase, txt_Jor, txt_nbCompe)
        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information)

        ' Both buttons are enabled only after a load, so they always have grids to work on.
        btn_CargarClf.Enabled = True
        btn_Generar_Grafico.Enabled = True

    End Sub

    Public Sub WelrodorLio_Cargar_Competicion(ByVal iCom As Integer, ByVal indF1 As Short, ByVal dgvCLF As DataGridView, ByVal dgvRES As DataGridView, ByVal txt_JorCLF As TextBox, ByVal txt_FasCLF As TextBox, ByVal txt_JorCAL As TextBox, ByVal txt_ComDES As TextBox)

        'LIMPIAR 

        dgvCLF.DataSource = Nothing
        dgvRES.DataSource = Nothing

        txt_JorCAL.Text = ""

        'CARGAR LOS DATOS

        If iCom = 0 Then
        Else
            'ACTUALIZAR  LOS DATOS EN BDD 
            WelrodorLio_Descargar_Datos_Calendario(iCom, txt_elvitraSeason.Text, indF1, lstLog)
            WelrodorLio_Descargar_Datos_Clasificacion(iCom, txt_elvitraSeason.Text, 1, lstLog)

            'COGER LAS ABREVIATURAS DE COMPETICIÓN
            txt_ComDES.Text = Sacar_Alias_Competicion_con_idElvitra(iCom)

            'RELLENAR EN EL DATAGRID LA CLASIFICACIÓN DE LA DIVISIÓN DESEADA
            WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, False)

            'SACAR LA JORNADA QUE PUEDE PASAR Al CALENDARIO

            Dim iJor As Short = Calendario_Comprobar_Jornada_Lista(indF1)
            ' Resets the highlight, so a green background left by an earlier load does not carry
            ' over.
            txt_JorCAL.BackColor = Color.White

            ' A positive matchday from the calendar check is used as is. Otherwise the standings
            ' matchday is reused and marked green so the fallback is visible.
            If iJor > 0 Then
                txt_JorCAL.Text = Trim(iJor)
            Else
                'NO HAY MAS JORNADAS EN COMBOS , PONER LA ULTIMA DE CLASIFICACIÓN
                txt_JorCAL.Text = Trim(txt_JorCLF.Text)
                txt_JorCAL.BackColor = Color.GreenYellow
            End If


            'SACAR LOS DATOS EN EL DATAGRID DEL CALENDARIO
            Rellenar_Resultados(dgvRES, txt_JorCAL.Text, txt_FasCLF.Text, indF1)

            WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, False, 20)
            Me.Refresh()

        End If
    End Sub

    Private Sub cbCompes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCompes.SelectedIndexChanged

        If cbCompes.SelectedIndex > -1 Then
            txt_elvitraSeason.Text = Trim(cbCompes.SelectedItem.indice2)
            txt_idCompe.Text = Trim(cbCompes.SelectedItem.indice)
        End If

    End Sub

    Public Sub WelrodorLio_Futbol_Preparar_Grafico_Sencillo_2024(ByVal dgvRes As DataGridView, ByVal dgvClf As DataGridView, ByVal sJornada As String, ByVal idCompeElvitra As Integer, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal iLimiteSup As Integer, ByVal iLimiteInf As Integer, ByVal bActPlantilla As Boolean)

        ' Nothing is filled or saved unless the file preparation reports success.
        If WelrodorLio_Preparar_Ficheros_2024(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla) = True Then
            WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(dgvRes, dgvClf, sJornada, idCompeElvitra, iLimiteSup, iLimiteInf)
            ' The filled document is saved back to sFicheroDes as AI, then under the final name as
            ' AI, EPS and PDF.
            WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
            WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
            WelrodorLio_Grabar_Grafico("EPS", sFicheroFin & ".eps")
            WelrodorLio_Grabar_Grafico("PDF", sFicheroFin & ".pdf")

            ' Closing and quitting come after every save and clear the shared COM references, so
            ' the next run starts a fresh Illustrator instance.
            appRef.ActiveDocument.Close()
            documentRef = Nothing

            appRef.Quit()
            appRef = Nothing
        End If

    End Sub

    Public Sub WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_2024(ByVal dgvRes As DataGridView, ByVal dgvClf As DataGridView, ByVal sJornada As String, ByVal idCompeElvitra As Integer, ByVal iLimiteSup As Integer, ByVal iLimiteInf As Integer)

        ' This is where appRef is created and sFicheroDes is opened, so it must run before the
        ' saves in the calling routine.
        appRef = CType(CreateObject("Illustrator.Application"), Illustrator.Application)
        documentRef = appRef.Open(sFicheroDes)

        ' With id 8 and matchday "12", the item "GRF_COM_8/CABECERA/JORNADA/CAB_JORNADA" gets the
        ' text "Jornada 12".
        RellenarTextItem("GRF_COM_" & Trim(idCompeElvitra) & "/CABECERA/JORNADA/CAB_JORNADA", "Jornada " & Trim(sJornada))
        WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRes, idCompeElvitra, Nothing, False)
        WelrodorLio_Rellenar_Grafico_Clasificacion_2024(dgvClf, idCompeElvitra, False, iLimiteSup, iLimiteInf)

    End Sub

    Private Sub btn_CargarClf_Click(sender As Object, e As EventArgs) Handles btn_CargarClf.Click

        Me.Cursor = Cursors.WaitCursor


        idDeporteGarbeto = 1
        ' The standings are read again by league id and season into the shared lista_Xml_F3 before
        ' the grid refill on the next line.
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(cbCompes.SelectedItem.indice, txt_elvitraSeason.Text), 1, 1)
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, Txt_ClfFase, False)


        Me.Cursor = Cursors.Default
        MsgBox("DATOS DE CLASIFICACIONES RECARGADOS", MsgBoxStyle.Information)
        btn_Generar_Grafico.Enabled = True

    End Sub

End Class
