' Gathers standings, results and top scorers for foreign football leagues in four slots and pours
' them into Illustrator templates. Each slot N has its own combo, id box, grids and Jornada box.
' Picking a competition or pressing the slot's button reloads that slot, while Cargar fetches
' every slot once Comprobar_Datos returns True. Graphic generation prepares a template, opens it
' through COM, fills its named text frames from the slot's grids and boxes, saves it twice and
' closes it. One text log keeps, for the current day only, each slot's competition, Jornada and
' issued flag, which WelrodorLio_Log_Comprobar_Extranjeras reads back; a second log only has slot
' indexes appended to it.
Imports QUABEFEN.ClsClasificacion_64

Imports QUABEFEN.ClsClasificaciones

Imports QUABEFEN.ClsCompeticion

Imports QUABEFEN.ClsEnfrentamiento

Imports QUABEFEN.ClsGrupo

Imports QUABEFEN.ClsJornada

Imports QUABEFEN.ClsLiga

Imports QUABEFEN.ClsResultado

Imports QUABEFEN.ClsTemporada

Imports ADODB

Imports Illustrator

''' <summary>
''' Each slot N owns cb_ComN, txt_ComN, dgvRESN, dgvCLFN, dgvGOLN, txt_JorN, txt_JorCLFN,
''' txt_FasCLFN, chkComN and chkGraN. Every routine that works on a slot either receives that set or
''' picks it by slot number, so adding a slot means extending each of these groups and every Select
''' Case over 1 to 4.
''' </summary>
Public Class frmWelrodorLio2015_EXT
    ' OJO. Para que lance eventos de modificación en carga inicial, ponemos esta variable global. a true cuando
    ' queremos que se lancen los eventos de modificación del combo
    Private Sub frmWelrodorLio2015_EXT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Aligns the form with frmMenu's position so it opens over the menu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        Me.AutoScroll = True
        ' bBuscar stays False while the combos are filled and preselected. The
        ' SelectedIndexChanged handlers then only copy ids into the txt_ComN boxes and return
        ' before any download; it turns True at the end of Load.
        bBuscar = False

        Dim iAño As Integer


        ' The season year comes from sFechaGrafico: characters 1-4 are the year and characters 5-6
        ' the month. A month before August belongs to the season that began the year before, so
        ' "201503..." gives 2014 and "201509..." gives 2015. CShort throws if the string is too
        ' short or not numeric.
        iAño = CShort(Mid(sFechaGrafico, 1, 4))

        If CShort(Mid(sFechaGrafico, 5, 2)) < 8 Then
            iAño = iAño - 1
        End If

        txt_idSeasonElvitra.Text = Trim(iAño)


        cb_Com1.Items.Clear()

        ' Item 0 is a blank entry with id 0, which Comprobar_Datos and the download guards treat
        ' as no competition. The last entry has id -1 and no league name; it is the case that
        ' unlocks the slot's group box for a typed id.
        cb_Com1.Items.Add(New addListaIntChar("", 0, ""))
        cb_Com1.Items.Add(New addListaIntChar("Inglaterra", 8, "Premier League"))
        cb_Com1.Items.Add(New addListaIntChar("Italia", 21, "Serie A"))
        cb_Com1.Items.Add(New addListaIntChar("Alemania", 22, "Bundesliga"))
        cb_Com1.Items.Add(New addListaIntChar("Francia", 24, "Ligue 1"))
        cb_Com1.Items.Add(New addListaIntChar("Portugal", 99, "Primeira Liga"))
        cb_Com1.Items.Add(New addListaIntChar("Holanda", 9, "Eredevisie"))
        cb_Com1.Items.Add(New addListaIntChar("Otras competicines", -1, ""))

        ' The default picks give four different ids, so Comprobar_Datos passes without any change
        ' by the user. Slot 1 takes index 3, Alemania (22); slot 2 index 4, Francia (24); slot 3
        ' index 2, Italia (21); slot 4 index 1, Inglaterra (8).
        cb_Com1.SelectedIndex = 3

        cb_Com2.Items.Clear()
        ' Slots 2-4 get new items copied from cb_Com1's entries, so all four combos list the same
        ' competitions in the same order. A given SelectedIndex therefore means the same
        ' competition in every slot.
        For i As Int16 = 0 To cb_Com1.Items.Count - 1
            cb_Com2.Items.Add(New addListaIntChar(cb_Com1.Items(i).nombre, cb_Com1.Items(i).indice, cb_Com1.Items(i).indice2))
        Next

        cb_Com2.SelectedIndex = 4

        cb_Com3.Items.Clear()
        For i As Int16 = 0 To cb_Com1.Items.Count - 1
            cb_Com3.Items.Add(New addListaIntChar(cb_Com1.Items(i).nombre, cb_Com1.Items(i).indice, cb_Com1.Items(i).indice2))
        Next

        cb_Com3.SelectedIndex = 2

        cb_Com4.Items.Clear()
        For i As Int16 = 0 To cb_Com1.Items.Count - 1
            cb_Com4.Items.Add(New addListaIntChar(cb_Com1.Items(i).nombre, cb_Com1.Items(i).indice, cb_Com1.Items(i).indice2))
        Next

        cb_Com4.SelectedIndex = 1

        ' The handlers already filled these boxes while bBuscar was False. These lines leave each
        ' box holding its preselected id: 22, 24, 21 and 8.
        txt_Com1.Text = cb_Com1.SelectedItem.indice
        txt_Com2.Text = cb_Com2.SelectedItem.indice
        txt_Com3.Text = cb_Com3.SelectedItem.indice
        txt_Com4.Text = cb_Com4.SelectedItem.indice

        ' From here on any selection change downloads its slot at once, including changes made in
        ' code by WelrodorLio_Log_Seleccion_Competición.
        bBuscar = True
    End Sub
#Region "Funciones de Carga de datos"
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        ' Comprobar_Datos returns False, the Boolean default, on each early exit. So nothing is
        ' downloaded when a combo has no selection or an id is repeated.
        If Comprobar_Datos() = True Then
            Me.Cursor = Cursors.WaitCursor

            ' idDeporteGarbeto is set before any slot is downloaded, and nothing in this form
            ' changes it afterwards.
            Variables_Globales.idDeporteGarbeto = 1
            WelrodorLio_Extranjeras_Descargar_Datos()

            Me.Cursor = Cursors.Default
            MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")

            ' The Garbeto standings reload and the graphic buttons become usable only after a full
            ' load has finished.
            btn_CargarClfGarbeto.Enabled = True
            btn_Generar_Grafico.Enabled = True
        End If

    End Sub
    ' Select para extraer los textos para el grafico desde la base de datos
    Sub WelrodorLio_Extranjeras_Descargar_Datos()

        ' A slot is downloaded only when its combo has a selection and its id box holds an id
        ' above zero. The id is read from txt_ComN, not from the
        ' combo, so a hand-typed id for "Otras competicines" is used. CInt throws if the box is
        ' empty or not numeric.
        If cb_Com1.SelectedIndex >= 0 Then
            If CInt(txt_Com1.Text) > 0 Then
                ' The third argument is the combo's position in its list, from 0 for the blank
                ' entry up to 7 for "Otras competicines". All slots share lstLog.
                WelrodorLio_Descargar_Datos_Clasificacion_Calendario_Reducida(CInt(txt_Com1.Text), CInt(txt_idSeasonElvitra.Text), cb_Com1.SelectedIndex, dgvRES1, dgvCLF1, txt_JorCLF1, txt_FasCLF1, txt_Jor1, lstLog)
                Refresh()
                Refresh()
            End If
        End If

        If cb_Com2.SelectedIndex >= 0 Then
            If CInt(txt_Com2.Text) > 0 Then
                WelrodorLio_Descargar_Datos_Clasificacion_Calendario_Reducida(CInt(txt_Com2.Text), CInt(txt_idSeasonElvitra.Text), cb_Com2.SelectedIndex, dgvRES2, dgvCLF2, txt_JorCLF2, txt_FasCLF2, txt_Jor2, lstLog)
                Refresh()
                Refresh()
            End If
        End If

        If cb_Com3.SelectedIndex >= 0 Then
            If CInt(txt_Com3.Text) > 0 Then
                WelrodorLio_Descargar_Datos_Clasificacion_Calendario_Reducida(CInt(txt_Com3.Text), CInt(txt_idSeasonElvitra.Text), cb_Com3.SelectedIndex, dgvRES3, dgvCLF3, txt_JorCLF3, txt_FasCLF3, txt_Jor3, lstLog)
                Refresh()
                Refresh()
            End If
        End If

        If cb_Com4.SelectedIndex >= 0 Then
            If CInt(txt_Com4.Text) > 0 Then
                WelrodorLio_Descargar_Datos_Clasificacion_Calendario_Reducida(CInt(txt_Com4.Text), CInt(txt_idSeasonElvitra.Text), cb_Com4.SelectedIndex, dgvRES4, dgvCLF4, txt_JorCLF4, txt_FasCLF4, txt_Jor4, lstLog)
                Refresh()
                Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fills the scorers grid for one slot. iTem is the season taken from txt_idSeasonElvitra.
    ''' </summary>
    Sub WelrodorLio_Extranjeras_Ranking(ByVal iCom As Integer, iTem As Integer, dgvGOL As DataGridView, lstLog As ListBox)
        Dim oLista As New List(Of lista_datos_ranking_F15)

        ' The DataSource is cleared first, so an id of 0 or -1 leaves the scorer grid empty rather
        ' than showing the previous competition's ranking.
        dgvGOL.DataSource = Nothing
        If iCom > 0 Then
            ' The list is downloaded, shaped into a DataSource and bound before the headers are
            ' applied, once the bound columns exist.
            oLista = WelrodorLio_Descargar_Datos_Ranking(iCom, iTem, lstLog)
            dgvGOL.DataSource = WelrodorLio_Rellenar_Ranking_desde_Lista(oLista, 2, 1, 10)
            WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgvGOL, 3, 15)

        End If
    End Sub


#End Region
#Region "Funciones de Comprobación de datos"
    ''' <summary>
    ''' Checks that all four combos have a selection and that no nonzero id appears twice.
    ''' Numero(1..4) collects the picked ids in slot order, skipping blanks; Numero(0) is never
    ''' written.
    ''' </summary>
    Function Comprobar_Datos() As Boolean
        Dim Numero(4) As Integer
        Dim i As Int16

        Dim Contador As Int16

        Contador = 0
        ' All four combos need a selection, even if it is the blank entry. A blank (id 0) is then
        ' simply left out of the repeat check.
        If (cb_Com1.SelectedIndex >= 0 And cb_Com2.SelectedIndex >= 0 And cb_Com3.SelectedIndex >= 0 And cb_Com4.SelectedIndex >= 0) = False Then
            MsgBox("TIENES DE INDICAR LAS COMPETICIONES QUE QUIERES SACAR", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        ' A blank is skipped without advancing Contador, so slots 22, blank, 24, 8 fill Numero as
        ' 22, 24, 8, 0. The number in the repeat message is this position, which equals the slot
        ' number only while no earlier slot is blank.
        If cb_Com1.SelectedIndex >= 0 Then
            If Not cb_Com1.SelectedItem.indice = 0 Then
                Contador = Contador + 1
                Numero(Contador) = cb_Com1.SelectedItem.indice
            End If
        End If

        If cb_Com2.SelectedIndex >= 0 Then
            If Not cb_Com2.SelectedItem.indice = 0 Then
                Contador = Contador + 1
                Numero(Contador) = cb_Com2.SelectedItem.indice
            End If
        End If

        If cb_Com3.SelectedIndex >= 0 Then
            If Not cb_Com3.SelectedItem.indice = 0 Then
                Contador = Contador + 1
                Numero(Contador) = cb_Com3.SelectedItem.indice
            End If
        End If

        If cb_Com4.SelectedIndex >= 0 Then
            If Not cb_Com4.SelectedItem.indice = 0 Then
                Contador = Contador + 1
                Numero(Contador) = cb_Com4.SelectedItem.indice
            End If
        End If

        Dim Contador2 As Int16
        ' For each position, the inner loop counts how many positions hold the same id, itself
        ' included, so a count above 1 means a repeat. With 22, 24, 22, 8, position 1 counts 2 and
        ' the function exits there. The id -1 is not exempt, so two slots set to "Otras
        ' competicines" count as repeated.
        For i = 1 To 4 Step 1
            Contador2 = 0
            ' En principio no las ha seleccionado
            If Not Numero(i) = 0 Then
                For j As Integer = 1 To 4
                    If Not Numero(j) = 0 Then
                        If Numero(i) = Numero(j) Then
                            Contador2 = Contador2 + 1

                        End If
                    End If
                Next
            End If
            ' Contador2 is reset for each position and stays 0 for an empty position, so zeros
            ' never trigger the message.
            If Contador2 > 1 Then
                '   1,2,1,2
                MsgBox("LA COMPETICÓN " & Trim(i) & " ESTÁ REPETIDA", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
        Next
        Return True

    End Function
#End Region
#Region "Funciones de Resultados"
    Private Sub btn_Res1_Click(sender As Object, e As EventArgs) Handles btn_Res1.Click
        ' Rebuilds slot 1's results grid for the Jornada in txt_Jor1 and the phase in txt_FasCLF1,
        ' then reapplies the reduced headers. CShort throws if either box is empty or not numeric.
        Rellenar_Resultados(dgvRES1, CShort(txt_Jor1.Text), CShort(txt_FasCLF1.Text), cb_Com1.SelectedIndex)

        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES1, False, 15)

    End Sub

    Private Sub btn_Res2_Click(sender As Object, e As EventArgs) Handles btn_Res2.Click
        ' Same steps as slot 1, using slot 2's grid, boxes and combo position.
        Rellenar_Resultados(dgvRES2, CShort(txt_Jor2.Text), CShort(txt_FasCLF2.Text), cb_Com2.SelectedIndex)

        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES2, False, 15)

    End Sub

    Private Sub btn_Res3_Click(sender As Object, e As EventArgs) Handles btn_Res3.Click
        ' Same steps as slot 1, using slot 3's grid, boxes and combo position.
        Rellenar_Resultados(dgvRES3, CShort(txt_Jor3.Text), CShort(txt_FasCLF3.Text), cb_Com3.SelectedIndex)

        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES3, False, 15)

    End Sub


    Private Sub btn_Res4_Click(sender As Object, e As EventArgs) Handles btn_Res4.Click
        ' Same steps as slot 1, using slot 4's grid, boxes and combo position.
        Rellenar_Resultados(dgvRES4, CShort(txt_Jor4.Text), CShort(txt_FasCLF4.Text), cb_Com4.SelectedIndex)

        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES4, False, 15)

    End Sub

#End Region
#Region "Funciones para Cambiar Competicón"
    Private Sub cb_Com1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Com1.SelectedIndexChanged
        ' A cleared selection (index -1) returns at once and leaves txt_Com1 as it was.
        If Not cb_Com1.SelectedIndex >= 0 Then
            Exit Sub
        End If
        ' This runs even while bBuscar is False, so the id box always reflects the last selection
        ' made in the combo.
        txt_Com1.Text = Trim(cb_Com1.SelectedItem.indice)

        If bBuscar = False Then
            Exit Sub

        End If

        ' The combo's own id is passed. Picking "Otras competicines" therefore sends -1, which
        ' only unlocks the group box and clears the scorers; the typed id is loaded later through
        ' btn_Com1.
        WelrodorLio_Extranjeras_Cambiar_Competicion(cb_Com1.SelectedItem.indice, 1, chkCom1, dgvRES1, dgvCLF1, txt_JorCLF1, txt_FasCLF1, txt_Jor1, dgvGOL1, GroupBox_Com1, txt_Com1)

    End Sub



    Private Sub cb_Com2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Com2.SelectedIndexChanged
        If Not cb_Com2.SelectedIndex >= 0 Then
            Exit Sub
        End If

        ' Same rule as slot 1: the id box follows the combo before the bBuscar guard.
        txt_Com2.Text = Trim(cb_Com2.SelectedItem.indice)
        If bBuscar = False Then
            Exit Sub
        End If


        ' Slot 2 passes its own control set and slot number 2.
        WelrodorLio_Extranjeras_Cambiar_Competicion(cb_Com2.SelectedItem.indice, 2, chkCom2, dgvRES2, dgvCLF2, txt_JorCLF2, txt_FasCLF2, txt_Jor2, dgvGOL2, GroupBox_Com2, txt_Com2)

    End Sub

    Private Sub cb_Com3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Com3.SelectedIndexChanged
        If Not cb_Com3.SelectedIndex >= 0 Then
            Exit Sub
        End If

        txt_Com3.Text = Trim(cb_Com3.SelectedItem.indice)

        If bBuscar = False Then
            Exit Sub
        End If

        ' Slot 3 passes its own control set and slot number 3.
        WelrodorLio_Extranjeras_Cambiar_Competicion(cb_Com3.SelectedItem.indice, 3, chkCom3, dgvRES3, dgvCLF3, txt_JorCLF3, txt_FasCLF3, txt_Jor3, dgvGOL3, GroupBox_Com3, txt_Com3)

    End Sub


    Private Sub cb_Com4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_Com4.SelectedIndexChanged
        If Not cb_Com4.SelectedIndex >= 0 Then
            Exit Sub
        End If

        txt_Com4.Text = Trim(cb_Com4.SelectedItem.indice)

        If bBuscar = False Then
            Exit Sub
        End If

        ' Slot 4 passes its own control set and slot number 4.
        WelrodorLio_Extranjeras_Cambiar_Competicion(cb_Com4.SelectedItem.indice, 4, chkCom4, dgvRES4, dgvCLF4, txt_JorCLF4, txt_FasCLF4, txt_Jor4, dgvGOL4, GroupBox_Com4, txt_Com4)

    End Sub


    ''' <summary>
    ''' Reloads one slot: first the reduced standings and calendar, then the scorers, with a repaint
    ''' after each. indF1 is the slot number 1 to 4 and goes to the download as its third argument.
    ''' Returns True on every path.
    ''' </summary>
    Function WelrodorLio_Extranjeras_Cambiar_Competicion(ByVal iCom As Integer, ByVal indF1 As Int16, ByVal chkCom As CheckBox, ByVal dgvRES As DataGridView, ByVal dgvCLF As DataGridView, txtJorCLF As TextBox,
                                                    txtFasCLF As TextBox, txtJor As TextBox, ByVal dgvGOL As DataGridView, grpCOM As GroupBox, txtCOM As TextBox) As Boolean
        Me.Cursor = Cursors.WaitCursor
        ' The id box is rewritten from iCom, so a typed id passed in by btn_ComN comes back
        ' trimmed.
        txtCOM.Text = Trim(iCom)
        ' Only a negative id unlocks the group box. Nothing here locks it again when a listed
        ' competition is chosen later.
        If iCom < 0 Then
            grpCOM.Enabled = True
        End If

        ' Descargamos los datos de la Clasificacion y Calendario Reducidos
        WelrodorLio_Descargar_Datos_Clasificacion_Calendario_Reducida(iCom, CInt(txt_idSeasonElvitra.Text), indF1, dgvRES, dgvCLF, txtJorCLF, txtFasCLF, txtJor, lstLog)
        Refresh()
        ' Descargamos los datos del Ranking
        WelrodorLio_Extranjeras_Ranking(iCom, CInt(txt_idSeasonElvitra.Text), dgvGOL, lstLog)
        Refresh()
        Me.Cursor = Cursors.Default
        ' Only a real id above 0 ends in the confirmation and marks the slot's "Sacar ahora" box.
        ' WelrodorLio_Log_Grabar_Extranjeras later turns that mark into the issued flag.
        If iCom > 0 Then
            MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")
            chkCom.Checked = True
        End If
        Return True
    End Function

#End Region
#Region "Funciones de Generar Gráficos"

    ''' <summary>
    ''' Builds two graphics per slot, one from the blue template and one from the green, but only
    ''' for ids 8, 21, 22 and 24, the ones with templates. A slot holding Portugal (99), Holanda
    ''' (9), the blank entry or "Otras competicines" produces nothing. The slot number is passed so
    ''' the filler reads that slot's controls.
    ''' </summary>
    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        ' Ligas completas

        For i As Int16 = 1 To 4 Step 1
            Select Case i
                Case 1
                    ' INDICE is resolved by late binding, which in VB ignores case, so it reaches
                    ' the item's indice. If the combo has no selected item, SelectedItem is
                    ' Nothing and this line throws.
                    Select Case cb_Com1.SelectedItem.INDICE
                        Case 8
                            ' Each blue and green pair gets the same slot number and the same
                            ' title string, trailing space included. That string ends up in the
                            ' CAB_COMPE frame.
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Inglesa_Azul", "WelrodorLio_Futbol_Liga_Inglesa_Azul", 1, "Premier League ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Inglesa_Verde", "WelrodorLio_Futbol_Liga_Inglesa_Verde", 1, "Premier League ", ChkActPlantilla.Checked)
                        Case 21
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Italiana_Azul", "WelrodorLio_Futbol_Liga_Italiana_Azul", 1, "Seria A ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Italiana_Verde", "WelrodorLio_Futbol_Liga_Italiana_Verde", 1, "Seria A ", ChkActPlantilla.Checked)
                        Case 22
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Alemana_Azul", "WelrodorLio_Futbol_Liga_Alemana_Azul", 1, "Bundesliga ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Alemana_Verde", "WelrodorLio_Futbol_Liga_Alemana_Verde", 1, "Bundesliga ", ChkActPlantilla.Checked)
                        Case 24
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Francesa_Azul", "WelrodorLio_Futbol_Liga_Francesa_Azul", 1, "Ligue 1 ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Francesa_Verde", "WelrodorLio_Futbol_Liga_Francesa_Verde", 1, "Ligue 1 ", ChkActPlantilla.Checked)
                    End Select
                Case 2
                    Select Case cb_Com2.SelectedItem.INDICE
                        Case 8
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Inglesa_Azul", "WelrodorLio_Futbol_Liga_Inglesa_Azul", 2, "Premier League ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Inglesa_Verde", "WelrodorLio_Futbol_Liga_Inglesa_Verde", 2, "Premier League ", ChkActPlantilla.Checked)
                        Case 21
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Italiana_Azul", "WelrodorLio_Futbol_Liga_Italiana_Azul", 2, "Seria A ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Italiana_Verde", "WelrodorLio_Futbol_Liga_Italiana_Verde", 2, "Seria A ", ChkActPlantilla.Checked)
                        Case 22
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Alemana_Azul", "WelrodorLio_Futbol_Liga_Alemana_Azul", 2, "Bundesliga ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Alemana_Verde", "WelrodorLio_Futbol_Liga_Alemana_Verde", 2, "Bundesliga ", ChkActPlantilla.Checked)
                        Case 24
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Francesa_Azul", "WelrodorLio_Futbol_Liga_Francesa_Azul", 2, "Ligue 1 ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Francesa_Verde", "WelrodorLio_Futbol_Liga_Francesa_Verde", 2, "Ligue 1 ", ChkActPlantilla.Checked)
                    End Select

                Case 3
                    Select Case cb_Com3.SelectedItem.INDICE
                        Case 8
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Inglesa_Azul", "WelrodorLio_Futbol_Liga_Inglesa_Azul", 3, "Premier League ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Inglesa_Verde", "WelrodorLio_Futbol_Liga_Inglesa_Verde", 3, "Premier League ", ChkActPlantilla.Checked)
                        Case 21
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Italiana_Azul", "WelrodorLio_Futbol_Liga_Italiana_Azul", 3, "Seria A ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Italiana_Verde", "WelrodorLio_Futbol_Liga_Italiana_Verde", 3, "Seria A ", ChkActPlantilla.Checked)
                        Case 22
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Alemana_Azul", "WelrodorLio_Futbol_Liga_Alemana_Azul", 3, "Bundesliga ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Alemana_Verde", "WelrodorLio_Futbol_Liga_Alemana_Verde", 3, "Bundesliga ", ChkActPlantilla.Checked)
                        Case 24
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Francesa_Azul", "WelrodorLio_Futbol_Liga_Francesa_Azul", 3, "Ligue 1 ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Francesa_Verde", "WelrodorLio_Futbol_Liga_Francesa_Verde", 3, "Ligue 1 ", ChkActPlantilla.Checked)
                    End Select

                Case 4
                    Select Case cb_Com4.SelectedItem.INDICE
                        Case 8
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Inglesa_Azul", "WelrodorLio_Futbol_Liga_Inglesa_Azul", 4, "Premier League ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Inglesa_Verde", "WelrodorLio_Futbol_Liga_Inglesa_Verde", 4, "Premier League ", ChkActPlantilla.Checked)
                        Case 21
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Italiana_Azul", "WelrodorLio_Futbol_Liga_Italiana_Azul", 4, "Seria A ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Italiana_Verde", "WelrodorLio_Futbol_Liga_Italiana_Verde", 4, "Seria A ", ChkActPlantilla.Checked)
                        Case 22
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Alemana_Azul", "WelrodorLio_Futbol_Liga_Alemana_Azul", 4, "Bundesliga ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Alemana_Verde", "WelrodorLio_Futbol_Liga_Alemana_Verde", 4, "Bundesliga ", ChkActPlantilla.Checked)
                        Case 24
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Francesa_Azul", "WelrodorLio_Futbol_Liga_Francesa_Azul", 4, "Ligue 1 ", ChkActPlantilla.Checked)
                            WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo("WelrodorLio_Plantilla_Futbol_Liga_Francesa_Verde", "WelrodorLio_Futbol_Liga_Francesa_Verde", 4, "Ligue 1 ", ChkActPlantilla.Checked)
                    End Select

            End Select
        Next

        ' The message shows the output folder, built as "C:" plus DIR_ELRANEX_GRAFICOS_2015 plus
        ' "Futbol". It appears once after the loop, even when no slot produced a graphic.
        MsgBox("GRÁFICO GENERADO" & vbCr & vbCr & "C:" + Variables_Globales.DIR_ELRANEX_GRAFICOS_2015 & "Futbol", MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' A False result from WelrodorLio_Preparar_Ficheros stops before any document is opened or the
    ''' cursor changes.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico(ByVal sFicPlantilla As String, ByVal sFicFinal As String, bActPlantilla As Boolean)
        ' iResp is Object and is compared with False, so any result that converts to False stops
        ' the method.
        Dim iResp As Object

        Arrancar_Illustrator()
        iResp = WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        If iResp = False Then

            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        WelrodorLio_Futbol_Rellenar_Grafico()

        ' The filled document is saved twice, to sFicheroDes and to sFicheroFin with ".ai" added.
        ' Both saves happen before the close, so both copies hold the filled text.
        WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroFin & ".ai")
        ' Closes whichever document is active. The references are then released, so the next
        ' graphic starts from a new CreateObject call.
        appRef.ActiveDocument.Close()

        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills a four-slot template in which every slot writes to its own numbered frames: RES1-4,
    ''' CLF1-4, RKG1-4 and TITULO1-4. It opens sFicheroDes itself, so WelrodorLio_Preparar_Ficheros
    ''' must have set that path before this call.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico()

        appRef = CreateObject("Illustrator.Application")

        ' Rellenamos el Gráfico
        documentRef = appRef.Open(Variables_Globales.sFicheroDes)

        ' Grid columns and frame names are given as two lists of equal length in matching order,
        ' EQUL beside RES1_EQUL and so on. The results and standings calls pass True with no
        ' prefix or separator.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES1, 0, 99, True, "", "",
                                                     New String() {"EQUL", "EQUV", "RESL", "RESV"},
                                                     New String() {"RES1_EQUL", "RES1_EQUV", "RES1_RESL", "RES1_RESV"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, "", "",
                                                     New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                                     New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
        ' The scorer call differs from the others: it passes False, the "Goleadores: " prefix and
        ' a ", " separator, and two columns against the single RKG1_GOL frame.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvGOL1, 0, 99, False, "Goleadores: ", ", ",
                                                         New String() {"JUG", "TOT"},
                                                         New String() {"RKG1_GOL"})

        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor1.Text, "CLF1_JOR")

        ' The country name is written in upper case. The league name comes from indice2, which is
        ' empty for the blank entry and "Otras competicines".
        WelrodorLio_Rellenar_Grafico_Textos(UCase(cb_Com1.SelectedItem.nombre), "TITULO1_PAIS")

        WelrodorLio_Rellenar_Grafico_Textos(cb_Com1.SelectedItem.indice2, "TITULO1_LIGA")
        ' Los resultados
        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES1, 0, 99, "|", "RES1_SEP")

        ' Bolding runs after the scorer frame is filled, since it searches that frame's text for
        ' "Goleadores" and for numbers.
        WelrodorLio_Palabras_en_Negrita("RKG1_GOL", "Goleadores", "BentonSansCond-Bold")
        WelrodorLio_Numericos_en_Negrita("RKG1_GOL", "BentonSansCond-Bold")

        ' A table shorter than 20 rows loses its unused background bands. With 18 teams, bands 19
        ' to 20 of CLF1_FONDO are removed and the line heights are set for 18 rows; a 20-row table
        ' keeps every band.
        If dgvCLF1.RowCount < 20 Then
            PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF1.RowCount + 1, 20)
        End If
        If dgvCLF1.RowCount < 20 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", CShort(dgvCLF1.RowCount), 1 + 0, 6)

        End If

        ' Slot 2 repeats slot 1's steps with the "2" frame names. Here the results separator text
        ' is written after the bolding rather than before it.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES2, 0, 99, True, "", "",
                                                     New String() {"EQUL", "EQUV", "RESL", "RESV"},
                                                     New String() {"RES2_EQUL", "RES2_EQUV", "RES2_RESL", "RES2_RESV"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, "", "",
                                                     New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                                     New String() {"CLF2_PTO", "CLF2_EQU", "CLF2_PUN", "CLF2_PJ", "CLF2_PG", "CLF2_PE", "CLF2_PP", "CLF2_GF", "CLF2_GC"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvGOL2, 0, 99, False, "Goleadores: ", ", ",
                                                         New String() {"JUG", "TOT"},
                                                         New String() {"RKG2_GOL"})

        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor2.Text, "CLF2_JOR")

        WelrodorLio_Rellenar_Grafico_Textos(UCase(cb_Com2.SelectedItem.nombre), "TITULO2_PAIS")

        WelrodorLio_Rellenar_Grafico_Textos(cb_Com2.SelectedItem.indice2, "TITULO2_LIGA")


        WelrodorLio_Palabras_en_Negrita("RKG2_GOL", "Goleadores", "BentonSansCond-Bold")
        WelrodorLio_Numericos_en_Negrita("RKG2_GOL", "BentonSansCond-Bold")

        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES2, 0, 99, "|", "RES2_SEP")

        If dgvCLF2.RowCount < 20 Then
            PrivoTor_Quitar_Fondos("CLF2_FONDO", dgvCLF2.RowCount + 1, 20)

        End If
        If dgvCLF2.RowCount < 20 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF2_EQU", "CLF2_VERTICAL", CShort(dgvCLF2.RowCount), 1 + 0, 6)

        End If


        ' Slot 3 repeats the same steps with the "3" frame names.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES3, 0, 99, True, "", "",
                                                     New String() {"EQUL", "EQUV", "RESL", "RESV"},
                                                     New String() {"RES3_EQUL", "RES3_EQUV", "RES3_RESL", "RES3_RESV"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF3, 0, 99, True, "", "",
                                                     New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                                     New String() {"CLF3_PTO", "CLF3_EQU", "CLF3_PUN", "CLF3_PJ", "CLF3_PG", "CLF3_PE", "CLF3_PP", "CLF3_GF", "CLF3_GC"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvGOL3, 0, 99, False, "Goleadores: ", ", ",
                                                         New String() {"JUG", "TOT"},
                                                         New String() {"RKG3_GOL"})

        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor3.Text, "CLF3_JOR")

        WelrodorLio_Rellenar_Grafico_Textos(UCase(cb_Com3.SelectedItem.nombre), "TITULO3_PAIS")

        WelrodorLio_Rellenar_Grafico_Textos(cb_Com3.SelectedItem.indice2, "TITULO3_LIGA")


        WelrodorLio_Palabras_en_Negrita("RKG3_GOL", "Goleadores", "BentonSansCond-Bold")
        WelrodorLio_Numericos_en_Negrita("RKG3_GOL", "BentonSansCond-Bold")

        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES3, 0, 99, "|", "RES3_SEP")
        If dgvCLF3.RowCount < 20 Then
            PrivoTor_Quitar_Fondos("CLF3_FONDO", dgvCLF3.RowCount + 1, 20)

        End If
        If dgvCLF3.RowCount < 20 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF3_EQU", "CLF3_VERTICAL", CShort(dgvCLF3.RowCount), 1 + 0, 6)

        End If

        ' Slot 4 repeats the same steps with the "4" frame names.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES4, 0, 99, True, "", "",
                                                     New String() {"EQUL", "EQUV", "RESL", "RESV"},
                                                     New String() {"RES4_EQUL", "RES4_EQUV", "RES4_RESL", "RES4_RESV"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF4, 0, 99, True, "", "",
                                                     New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                                     New String() {"CLF4_PTO", "CLF4_EQU", "CLF4_PUN", "CLF4_PJ", "CLF4_PG", "CLF4_PE", "CLF4_PP", "CLF4_GF", "CLF4_GC"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvGOL4, 0, 99, False, "Goleadores: ", ", ",
                                                         New String() {"JUG", "TOT"},
                                                         New String() {"RKG4_GOL"})

        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor4.Text, "CLF4_JOR")

        WelrodorLio_Rellenar_Grafico_Textos(UCase(cb_Com4.SelectedItem.nombre), "TITULO4_PAIS")

        WelrodorLio_Rellenar_Grafico_Textos(cb_Com4.SelectedItem.indice2, "TITULO4_LIGA")


        WelrodorLio_Palabras_en_Negrita("RKG4_GOL", "Goleadores", "BentonSansCond-Bold")
        WelrodorLio_Numericos_en_Negrita("RKG4_GOL", "BentonSansCond-Bold")

        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES4, 0, 99, "|", "RES4_SEP")

        If dgvCLF4.RowCount < 20 Then
            PrivoTor_Quitar_Fondos("CLF4_FONDO", dgvCLF4.RowCount + 1, 20)

        End If
        If dgvCLF4.RowCount < 20 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF4_EQU", "CLF4_VERTICAL", CShort(dgvCLF4.RowCount), 1 + 0, 6)

        End If

    End Sub

    ''' <summary>
    ''' Sets the bold font on the word "Goleadores" and on every numeric word inside text frames
    ''' whose trimmed, upper-cased name equals sBuscar. Because only the frame name is upper-cased,
    ''' sBuscar must be passed in upper case, such as "RKG1_GOL".
    ''' </summary>
    Sub WelrodorLio_Ligas_Extranjeras_Pichichi_Negritas(ByVal sBuscar As String)
        Dim EleTex
        Dim Word

        For Each EleTex In appRef.ActiveDocument.TextFrames
            If Trim(UCase(EleTex.Name)) = sBuscar Then
                For Each Word In EleTex.TextRange.Words
                    ' VB's default binary comparison makes this an exact, case-sensitive match on
                    ' the word's contents.
                    If Word.Contents = "Goleadores" Then
                        Word.CharacterAttributes.TextFont = appRef.TextFonts("BentonSansCond-Bold")

                    Else
                        If IsNumeric(Word.Contents) = True Then
                            Word.CharacterAttributes.TextFont = appRef.TextFonts("BentonSansCond-Bold")
                        End If
                    End If
                Next
            End If
        Next
    End Sub

#End Region
#Region "Funciones de Log de Estado"

    ''' <summary>
    ''' Restores the four slots from today's planning log. The file is a date line followed by one
    ''' line per slot. A log from another day is deleted, so every slot starts unissued.
    ''' </summary>
    Sub WelrodorLio_Log_Comprobar_Extranjeras()

        Dim fic As String
        Dim linea As String

        ' El fichero tendra una linea si se cargo un dia
        fic = ""
        ' This is the same path that WelrodorLio_Log_Grabar_Extranjeras writes.
        fic = "c:" + Variables_Globales.DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_2015_EXT_PLANIF_log.txt"

        ' Comprobamos si existe el fichero
        If My.Computer.FileSystem.FileExists(fic) = True Then
            ' Abrimos el fichero
            FileOpen(1, fic, OpenMode.Input)
        Else
            ' Si no existe. Salimos
            Exit Sub
        End If
        ' Leemos la primera linea/ la fecha
        linea = LineInput(1)    ' read the line.

        ' Si la fecha no es la actual (sFechaHoy), quiere decir que estamos en otro día 
        ' y no tenemos que coger su estado, porque todos empiezan con ganas y ninguno 
        ' está sacado
        If linea = sFechaHoy Then

            ' Modificamos los checkbox del Estado de forma independiente
            Dim linea_E As String
            ' The four slot lines must follow in order 1 to 4. LineInput throws at end of file if
            ' any of them is missing.
            linea_E = LineInput(1)    ' read the line.
            ' If bBuscar is True at this point, each combo change made by the restore fires that
            ' slot's SelectedIndexChanged handler and downloads the slot.
            WelrodorLio_Log_Seleccion_Competición(linea_E, cb_Com1, txt_Jor1, chkGra1)
            linea_E = LineInput(1)    ' read the line.
            WelrodorLio_Log_Seleccion_Competición(linea_E, cb_Com2, txt_Jor2, chkGra2)
            linea_E = LineInput(1)    ' read the line.
            WelrodorLio_Log_Seleccion_Competición(linea_E, cb_Com3, txt_Jor3, chkGra3)
            linea_E = LineInput(1)    ' read the line.
            WelrodorLio_Log_Seleccion_Competición(linea_E, cb_Com4, txt_Jor4, chkGra4)
            FileClose(1)
        Else
            FileClose(1)

            ' The stale log is closed before it is deleted, and the next save writes a fresh file
            ' for the day.
            My.Computer.FileSystem.DeleteFile(fic)

        End If

    End Sub
    ''' <summary>
    ''' Parses one log line of the form "issued,id,jornada,". With "1,22,15," the entry whose indice
    ''' is 22 is selected, txt_Jor gets "15", and chkGra is checked and shown in red.
    ''' </summary>
    Sub WelrodorLio_Log_Seleccion_Competición(ByVal sDatosCompe As String, ByVal cbCom As ComboBox, ByVal txtJor As TextBox, ByVal chkGra As CheckBox)
        Dim datosComboBox() As String
        datosComboBox = Split(sDatosCompe, ",")


        ' Esta sub lo que hace es recuperar el estado del combobox + textbox, y los pone al valor de
        ' vuelta al valor de cuando cerraste el formulario, para que en el siguiente grafico no empieces 
        For iCom As Int16 = 0 To cbCom.Items.Count - 1
            ' The item's integer id is compared with a string field, converted by late binding.
            ' The first match wins, and an id not in the list leaves the current selection
            ' unchanged.
            If cbCom.Items(iCom).indice = datosComboBox(1) Then
                cbCom.SelectedIndex = iCom
                Exit For
            End If
        Next
        ' A line with fewer than three comma-separated fields raises an index error here or at the
        ' lookup above.
        txtJor.Text = datosComboBox(2)
        ' Si al cerrar estaba como sacado, se marca el check. Se mantiene su estado. 
        chkGra.Checked = Convert.ToBoolean(Convert.ToInt16(datosComboBox(0)))
        ' The colour is reset to black first, so an unchecked box loses the red left by an earlier
        ' restore.
        chkGra.ForeColor = Color.Black
        If chkGra.Checked = True Then chkGra.ForeColor = Color.Red
    End Sub
    ''' <summary>
    ''' Saves today's planning log, which WelrodorLio_Log_Comprobar_Extranjeras reads back.
    ''' </summary>
    Sub WelrodorLio_Log_Grabar_Extranjeras()

        Dim fic As String
        Dim linea_E As String

        ' A slot loaded in this session (chkComN) is promoted to issued before writing. An issued
        ' slot is never cleared here.
        If chkCom1.Checked = True Then chkGra1.Checked = True
        If chkCom2.Checked = True Then chkGra2.Checked = True
        If chkCom3.Checked = True Then chkGra3.Checked = True
        If chkCom4.Checked = True Then chkGra4.Checked = True
        fic = ""
        fic = "c:" + Variables_Globales.DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_2015_EXT_PLANIF_log.txt"
        ' OpenMode.Output replaces the file, so the log always holds just today's date and the
        ' current four slot lines.
        FileOpen(1, fic, OpenMode.Output)
        ' Añadimos la fecha al fichero
        PrintLine(1, sFechaHoy)
        ' La tenemos que planificar con una línea que tenga:
        linea_E = Trim(Convert.ToInt16(chkGra1.Checked)) & "," & Trim(cb_Com1.SelectedItem.indice) & "," & Trim(txt_Jor1.Text) & ","
        ' Each line is "issued,id,jornada,". A checked chkGra1 with id 22 and Jornada 15 writes
        ' "1,22,15,", the format WelrodorLio_Log_Seleccion_Competición reads back.
        PrintLine(1, linea_E)

        ' Slots 2 to 4 are written in order after slot 1, the order
        ' WelrodorLio_Log_Comprobar_Extranjeras reads them back. SelectedItem must not be Nothing
        ' for any slot.
        linea_E = Trim(Convert.ToInt16(chkGra2.Checked)) & "," & Trim(cb_Com2.SelectedItem.indice) & "," & Trim(txt_Jor2.Text) & ","
        PrintLine(1, linea_E)
        linea_E = Trim(Convert.ToInt16(chkGra3.Checked)) & "," & Trim(cb_Com3.SelectedItem.indice) & "," & Trim(txt_Jor3.Text) & ","
        PrintLine(1, linea_E)

        linea_E = Trim(Convert.ToInt16(chkGra4.Checked)) & "," & Trim(cb_Com4.SelectedItem.indice) & "," & Trim(txt_Jor4.Text) & ","
        PrintLine(1, linea_E)

        FileClose(1)


    End Sub
    ''' <summary>
    ''' Appends one line holding the given index to a separate edit log. Append mode creates the
    ''' file on first use, and the file grows with every call.
    ''' </summary>
    Sub WelrodorLio_Log_Grabar_Extranjeras_Ahora(ByVal indLiga As Integer)
        Dim fic As String
        fic = ""
        fic = "c:" + Variables_Globales.DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio2015_EXT_EDITA_log.txt"
        FileOpen(1, fic, OpenMode.Append)

        PrintLine(1, Trim(indLiga))
        FileClose(1)


    End Sub

#End Region

    Private Sub btn_Com1_Click(sender As Object, e As EventArgs) Handles btn_Com1.Click
        ' Loads slot 1 with whatever id is typed in txt_Com1, which is how a competition outside
        ' the list is fetched after choosing "Otras competicines". CInt throws if the box is empty
        ' or not numeric.
        WelrodorLio_Extranjeras_Cambiar_Competicion(CInt(txt_Com1.Text), 1, chkCom1, dgvRES1, dgvCLF1, txt_JorCLF1, txt_FasCLF1, txt_Jor1, dgvGOL1, GroupBox_Com1, txt_Com1)

    End Sub

    Private Sub btn_Com2_Click(sender As Object, e As EventArgs) Handles btn_Com2.Click
        ' Loads slot 2 from the id typed in txt_Com2.
        WelrodorLio_Extranjeras_Cambiar_Competicion(CInt(txt_Com2.Text), 2, chkCom2, dgvRES2, dgvCLF2, txt_JorCLF2, txt_FasCLF2, txt_Jor2, dgvGOL2, GroupBox_Com2, txt_Com2)

    End Sub

    Private Sub btn_Com3_Click(sender As Object, e As EventArgs) Handles btn_Com3.Click
        ' Loads slot 3 from the id typed in txt_Com3.
        WelrodorLio_Extranjeras_Cambiar_Competicion(CInt(txt_Com3.Text), 3, chkCom3, dgvRES3, dgvCLF3, txt_JorCLF3, txt_FasCLF3, txt_Jor3, dgvGOL3, GroupBox_Com3, txt_Com3)

    End Sub

    Private Sub btn_Com4_Click(sender As Object, e As EventArgs) Handles btn_Com4.Click
        ' Loads slot 4 from the id typed in txt_Com4.
        WelrodorLio_Extranjeras_Cambiar_Competicion(CInt(txt_Com4.Text), 4, chkCom4, dgvRES4, dgvCLF4, txt_JorCLF4, txt_FasCLF4, txt_Jor4, dgvGOL4, GroupBox_Com4, txt_Com4)

    End Sub

#Region "Funciones de DG Clfs Garbeto"

    ''' <summary>
    ''' Reloads only the standings from the Garbeto source, for each slot with a positive id.
    ''' GetIdCompeGarbeto takes the id and the season, and Leer_ClfGarbeto's result goes into the
    ''' shared lista_Xml_F3. WelrodorLio_Rellenar_Datos_Clasificacion runs right after it, before
    ''' the next slot overwrites that list, so the order of the two calls matters.
    ''' </summary>
    Private Sub btn_CargarClfGarbeto_Click(sender As Object, e As EventArgs) Handles btn_CargarClfGarbeto.Click
        Me.Cursor = Cursors.WaitCursor
        If cb_Com1.SelectedIndex >= 0 Then
            If CInt(txt_Com1.Text) > 0 Then
                ' The combo's position and the constant 1 go to Leer_ClfGarbeto together with the
                ' Garbeto id.
                lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(txt_Com1.Text, txt_idSeasonElvitra.Text), cb_Com1.SelectedIndex, 1)
                WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF1, txt_JorCLF1, txt_FasCLF1, False)
                Refresh()
            End If
        End If
        If cb_Com2.SelectedIndex >= 0 Then
            If CInt(txt_Com2.Text) > 0 Then
                lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(txt_Com2.Text, txt_idSeasonElvitra.Text), cb_Com2.SelectedIndex, 1)
                WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF2, txt_JorCLF2, txt_FasCLF2, False)
                Refresh()
            End If
        End If
        If cb_Com3.SelectedIndex >= 0 Then
            If CInt(txt_Com3.Text) > 0 Then
                lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(txt_Com3.Text, txt_idSeasonElvitra.Text), cb_Com3.SelectedIndex, 1)
                WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF3, txt_JorCLF3, txt_FasCLF3, False)
                Refresh()
            End If
        End If
        If cb_Com4.SelectedIndex >= 0 Then
            If CInt(txt_Com4.Text) > 0 Then

                lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(txt_Com4.Text, txt_idSeasonElvitra.Text), cb_Com4.SelectedIndex, 1)
                WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF4, txt_JorCLF4, txt_FasCLF4, False)
                Refresh()
            End If
        End If
        Me.Cursor = Cursors.Default
        ' The message appears even when no slot had a positive id and nothing was reloaded.
        MsgBox("DATOS DE CLASIFICACIONES RECARGADOS", MsgBoxStyle.Information, "")
    End Sub

#End Region
#Region "Funciones Para Generar Ficheros de Uno Solo "
    ''' <summary>
    ''' Fills a single-slot template for slot indiceLiga. Whatever the slot, every case writes into
    ''' the slot-1 frame names RES1_, CLF1_, RKG1_ and TITULO1_; only the grids, boxes and combo
    ''' read change from case to case.
    ''' </summary>
    Sub WelrodorLio_Futbol_Rellenar_Grafico_Sencillo(ByVal indiceLiga As Int16)

        appRef = CreateObject("Illustrator.Application")


        ' El Índice Liga me marca que liga busco. 1,2,3,4
        ' La primera, la segunda, la tercera, cuarta. Que me corresponde en el formulario
        ' Entonces sólo tengo que rellenar para esa liga, el resto no me interesa
        documentRef = appRef.Open(Variables_Globales.sFicheroDes)

        ' An indiceLiga outside 1 to 4 matches no case and leaves the opened document unfilled.
        Select Case indiceLiga

            Case 1
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES1, 0, 99, True, "", "",
                                                   New String() {"EQUL", "EQUV", "RESL", "RESV"},
                                                   New String() {"RES1_EQUL", "RES1_EQUV", "RES1_RESL", "RES1_RESV"})
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, "", "",
                                                             New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                                             New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvGOL1, 0, 99, False, "Goleadores: ", ", ",
                                                                 New String() {"JUG", "TOT"},
                                                                 New String() {"RKG1_GOL"})

                WelrodorLio_Rellenar_Grafico_Textos(txt_Jor1.Text, "CLF1_JOR")

                WelrodorLio_Rellenar_Grafico_Textos(UCase(cb_Com1.SelectedItem.nombre), "TITULO1_PAIS")

                WelrodorLio_Rellenar_Grafico_Textos(cb_Com1.SelectedItem.indice2, "TITULO1_LIGA")
                ' Los resultados
                WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES1, 0, 99, "|", "RES1_SEP")

                WelrodorLio_Palabras_en_Negrita("RKG1_GOL", "Goleadores", "BentonSansCond-Bold")
                WelrodorLio_Numericos_en_Negrita("RKG1_GOL", "BentonSansCond-Bold")

                If dgvCLF1.RowCount < 20 Then
                    PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF1.RowCount + 1, 20)
                End If
                If dgvCLF1.RowCount < 20 Then
                    WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", CShort(dgvCLF1.RowCount), 1 + 0, 6)

                End If


            Case 2

                ' Slot 2's controls are written into the slot-1 frame names.
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES2, 0, 99, True, "", "",
                                                            New String() {"EQUL", "EQUV", "RESL", "RESV"},
                                                            New String() {"RES1_EQUL", "RES1_EQUV", "RES1_RESL", "RES1_RESV"})
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, "", "",
                                                             New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                                             New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvGOL2, 0, 99, False, "Goleadores: ", ", ",
                                                           New String() {"JUG", "TOT"},
                                                           New String() {"RKG1_GOL"})

                WelrodorLio_Rellenar_Grafico_Textos(txt_Jor2.Text, "CLF1_JOR")

                WelrodorLio_Rellenar_Grafico_Textos(UCase(cb_Com2.SelectedItem.nombre), "TITULO1_PAIS")

                WelrodorLio_Rellenar_Grafico_Textos(cb_Com2.SelectedItem.indice2, "TITULO1_LIGA")

                WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES2, 0, 99, "|", "RES1_SEP")
                WelrodorLio_Palabras_en_Negrita("RKG1_GOL", "Goleadores", "BentonSansCond-Bold")
                WelrodorLio_Numericos_en_Negrita("RKG1_GOL", "BentonSansCond-Bold")

                If dgvCLF2.RowCount < 20 Then
                    PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF2.RowCount + 1, 20)
                End If
                If dgvCLF2.RowCount < 20 Then
                    WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", CShort(dgvCLF2.RowCount), 1 + 0, 6)

                End If

            Case 3

                ' Slot 3's controls are written into the slot-1 frame names.
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES3, 0, 99, True, "", "",
                                                            New String() {"EQUL", "EQUV", "RESL", "RESV"},
                                                            New String() {"RES1_EQUL", "RES1_EQUV", "RES1_RESL", "RES1_RESV"})
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF3, 0, 99, True, "", "",
                                                             New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                                             New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvGOL3, 0, 99, False, "Goleadores: ", ", ",
                                                           New String() {"JUG", "TOT"},
                                                           New String() {"RKG1_GOL"})

                WelrodorLio_Rellenar_Grafico_Textos(txt_Jor3.Text, "CLF1_JOR")

                WelrodorLio_Rellenar_Grafico_Textos(UCase(cb_Com3.SelectedItem.nombre), "TITULO1_PAIS")

                WelrodorLio_Rellenar_Grafico_Textos(cb_Com3.SelectedItem.indice2, "TITULO1_LIGA")

                WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES3, 0, 99, "|", "RES1_SEP")
                WelrodorLio_Palabras_en_Negrita("RKG1_GOL", "Goleadores", "BentonSansCond-Bold")
                WelrodorLio_Numericos_en_Negrita("RKG1_GOL", "BentonSansCond-Bold")

                If dgvCLF3.RowCount < 20 Then
                    PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF3.RowCount + 1, 20)
                End If
                If dgvCLF3.RowCount < 20 Then
                    WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", CShort(dgvCLF3.RowCount), 1 + 0, 6)

                End If

            Case 4

                ' Slot 4's controls are written into the slot-1 frame names.
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES4, 0, 99, True, "", "",
                                                            New String() {"EQUL", "EQUV", "RESL", "RESV"},
                                                            New String() {"RES1_EQUL", "RES1_EQUV", "RES1_RESL", "RES1_RESV"})
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF4, 0, 99, True, "", "",
                                                             New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                                             New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvGOL4, 0, 99, False, "Goleadores: ", ", ",
                                                            New String() {"JUG", "TOT"},
                                                            New String() {"RKG1_GOL"})

                WelrodorLio_Rellenar_Grafico_Textos(txt_Jor4.Text, "CLF1_JOR")

                WelrodorLio_Rellenar_Grafico_Textos(UCase(cb_Com4.SelectedItem.nombre), "TITULO1_PAIS")

                WelrodorLio_Rellenar_Grafico_Textos(cb_Com4.SelectedItem.indice2, "TITULO1_LIGA")

                WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES4, 0, 99, "|", "RES1_SEP")
                WelrodorLio_Palabras_en_Negrita("RKG1_GOL", "Goleadores", "BentonSansCond-Bold")
                WelrodorLio_Numericos_en_Negrita("RKG1_GOL", "BentonSansCond-Bold")

                If dgvCLF4.RowCount < 20 Then
                    PrivoTor_Quitar_Fondos("CLF1_FONDO", dgvCLF4.RowCount + 1, 20)
                End If
                If dgvCLF4.RowCount < 20 Then
                    WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", CShort(dgvCLF4.RowCount), 1 + 0, 6)

                End If
        End Select

    End Sub

    ''' <summary>
    ''' Follows the same sequence as WelrodorLio_Futbol_Preparar_Grafico, but fills one slot through
    ''' WelrodorLio_Futbol_Rellenar_Grafico_Sencillo.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_Sencillo(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal indice As Int16, bActPlantilla As Boolean)
        Dim iResp As Object

        Arrancar_Illustrator()
        iResp = WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        ' A False from WelrodorLio_Preparar_Ficheros ends the method before the cursor changes or
        ' any document is filled.
        If iResp = False Then

            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        WelrodorLio_Futbol_Rellenar_Grafico_Sencillo(indice)

        WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroFin & ".ai")
        appRef.ActiveDocument.Close()

        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Uses the same prepare, fill, double-save and close sequence as
    ''' WelrodorLio_Futbol_Preparar_Grafico, but fills through
    ''' WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_Nuevo and passes the competition title for the
    ''' header. btn_Generar_Grafico calls it twice per slot, once per colour template, and each call
    ''' starts Illustrator and prepares the files again.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Preparar_Grafico_Sencillo_Nuevo(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal indice As Int16, ByVal nbCompe As String, bActPlantilla As Boolean)
        Dim iResp As Object

        Arrancar_Illustrator()
        iResp = WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)

        If iResp = False Then

            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The slot number and title pass straight through. sFicheroDes, set during preparation, is
        ' the file the filler opens.
        WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_Nuevo(indice, nbCompe)

        WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroFin & ".ai")
        appRef.ActiveDocument.Close()

        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Picks slot indice's combo, grids and Jornada box, then fills the results through
    ''' WelrodorLio_Rellenar_Grafico_Resultados and the standings from their column list. It ends by
    ''' writing the title and a "JORNADA n" header. Scorers are not written here. indice must be 1
    ''' to 4, since any other value leaves the grids Nothing and their first use throws.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico_Sencillo_Nuevo(ByVal indice As Int16, nbCompe As String)
        Dim grpCom As ComboBox = Nothing
        Dim grpRES As DataGridView = Nothing
        Dim grpCLF As DataGridView = Nothing
        Dim txtJor As TextBox = Nothing

        Select Case indice
            Case 1
                grpCom = cb_Com1
                grpCLF = dgvCLF1
                grpRES = dgvRES1
                txtJor = txt_Jor1
            Case 2
                grpCom = cb_Com2
                grpCLF = dgvCLF2
                grpRES = dgvRES2
                txtJor = txt_Jor2
            Case 3
                grpCom = cb_Com3
                grpCLF = dgvCLF3
                grpRES = dgvRES3
                txtJor = txt_Jor3
            Case 4
                grpCom = cb_Com4
                grpCLF = dgvCLF4
                grpRES = dgvRES4
                txtJor = txt_Jor4
        End Select

        appRef = CreateObject("Illustrator.Application")

        ' Rellenamos el Gráfico
        documentRef = appRef.Open(Variables_Globales.sFicheroDes)
        Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_FEC")
        Colocar_Datos_Coordenadas("RES1_EQUL", "RES1_HOR")

        ' Results go through the dedicated results routine, bounded by the RES1_TOPE_SUP and
        ' RES1_TOPE_INF frames, instead of the column-list filler used for standings.
        WelrodorLio_Rellenar_Grafico_Resultados(1, grpRES, 1, "RES1_TOPE_SUP", "RES1_TOPE_INF")
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(grpCLF, 0, 99, True, "", "",
                                             New String() {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"},
                                             New String() {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP", "CLF1_GF", "CLF1_GC"})

        ' The RowCount > 0 guard skips band removal for an empty table, so an unloaded slot keeps
        ' all 20 bands. With 18 rows, bands 19 to 20 are removed. The height adjustment below
        ' still runs when there are 0 rows.
        If grpCLF.RowCount > 0 And grpCLF.RowCount < 20 Then
            PrivoTor_Quitar_Fondos("CLF1_FONDO", grpCLF.RowCount + 1, 20)
        End If
        If grpCLF.RowCount < 20 Then
            WelrodorLio_Cambia_Alto_Fondos_Lineas("CLF1_EQU", "CLF1_VERTICAL", CShort(grpCLF.RowCount), 1 + 0, 6)

        End If


        WelrodorLio_Rellenar_Grafico_Textos(nbCompe, "CAB_COMPE")
        ' With "15" in the Jornada box the header reads "JORNADA 15". Trim drops any spaces typed
        ' around the number.
        WelrodorLio_Rellenar_Grafico_Textos("JORNADA " & Trim(txtJor.Text), "CAB_JORNADA")
        ' Runs last, once both header frames hold their text.
        WelrodorLio_Posicionar_Cabecera_Jornada()

    End Sub

#End Region

#Region "Funciones para STRINGS"

#End Region


#Region "Funciones desechadas"

#End Region


End Class
