''' <summary>
''' Main menu form that, on its first paint, runs the FrmMain dialog, loads and downloads language
''' configuration and, when a championship was chosen, prepares its folders and loads modalities and
''' language XMLs. Most button handlers open a child form modally, several after setting shared
''' globals such as iProcedencia, iProcedencia_Menu or iFormatoProcedencia just before ShowDialog.
''' XML-generation handlers show FrmTransmisor first and open the generator only after it closes.
''' The bActivate flag, cleared in Load, keeps the setup from rerunning on later repaints.
''' </summary>
Public Class FrmMenu

    Private Sub FrmMenu_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' Paint fires on every repaint, so this guard limits the setup to the first paint after
        ' Load.
        If Not bActivate Then
            bActivate = True
            ' Cleared before the dialog; if it is still 0 once FrmMain closes, the whole
            ' championship block below is skipped and no folders or data are loaded.
            iCodCampeonato = 0
            Label3.Visible = False
            ' ShowDialog blocks until FrmMain closes, so the championship values read below are
            ' whatever that dialog left set.
            FrmMain.ShowDialog()
            ' The wait cursor covers only the language configuration read and download. Label3
            ' stays visible from here on.
            Cursor = Cursors.WaitCursor
            Label3.Visible = True
            Leer_Configuracion_IdiomasGenerar()
            'Descargo el fichero de Configuración
            DescargarArchivosConfiguracionIdiomas()
            Cursor = Cursors.Default
            If iCodCampeonato <> 0 Then
                Label1.Text = sCampeonato
                ' Relative path, later prefixed with Unidad_Servidor. For example, a code of " ABC
                ' " trims to "ABC" and gives "\Drasara\Flash\ABC".
                DIR_FLASH = "\Drasara\Flash\" & Trim(sCodCampeonato)
                CalendarioTemporalOlimpicos = "c:\Drasara\Partidos\" & Trim(sCodCampeonato)
                If Not My.Computer.FileSystem.DirectoryExists(CalendarioTemporalOlimpicos) Then
                    MkDir(CalendarioTemporalOlimpicos)
                End If
                ' Reassigned after the existence check, so only the per-code folder under
                ' c:\Drasara\Partidos is created here, not this deeper path.
                CalendarioTemporalOlimpicos = "c:\Drasara\Partidos\" & Trim(sCodCampeonato) & "\ Xml_" & sCodCampeonato & "Xml"

                ' The folder is checked on the server drive, not on the local path.
                If Not My.Computer.FileSystem.DirectoryExists(Unidad_Servidor & DIR_FLASH) Then
                    MkDir(Unidad_Servidor & DIR_FLASH)
                End If
                ' The trailing separator is added only after the existence check, so later code
                ' can append file names directly to DIR_FLASH.
                DIR_FLASH = DIR_FLASH & "\"
                CargarModalidades()
                CargarXMLsIdioma(0)
                ' Button5 and GroupBox5 stay visible only for user level 99.
                If Nivel_Usuario <> 99 Then
                    Button5.Visible = False
                    GroupBox5.Visible = False
                End If
                btnUltimaHora.Visible = False
                ' Button5 is also hidden unless the season is 2016 or 2020, so it shows only when
                ' both conditions hold.
                If idTemporada <> 2016 And idTemporada <> 2020 Then
                    Button5.Visible = False
                End If
            End If
        End If

    End Sub

    Private Sub FrmMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form stays horizontally centred but is pinned to the top edge of the screen.
        CenterToScreen()
        Top = 0
        ' Resetting the guard makes the next Paint run the full setup.
        bActivate = False
    End Sub


    Private Sub btnDepCal_Click(sender As Object, e As EventArgs) Handles btnDepCal.Click
        Dim frm As New FrmDeportesCal
        frm.ShowDialog()
    End Sub

    Private Sub btnCal_Click(sender As Object, e As EventArgs) Handles btnCal.Click
        Dim frm As New FrmAgendaPruebasStats
        ' The origin is set before ShowDialog so the value is in place when the modal form opens.
        iProcedencia = 1
        frm.ShowDialog()
    End Sub

    Private Sub btnCompe_Click(sender As Object, e As EventArgs) Handles btnCompe.Click
        Dim frm As New FrmCompeticiones
        frm.ShowDialog()
    End Sub

    Private Sub btnTitulares_Click(sender As Object, e As EventArgs) Handles btnTitulares.Click
        Dim frm As New FrmTitulares
        ' The same form is opened by btnUltimaHora_Click and differs only by the iProcedencia
        ' value set here.
        iProcedencia = PROCEDENCIA_TITULAR
        frm.ShowDialog()
    End Sub

    Private Sub btnUltimaHora_Click(sender As Object, e As EventArgs) Handles btnUltimaHora.Click
        Dim frm As New FrmTitulares
        iProcedencia = PROCEDENCIA_AHORA
        frm.ShowDialog()
    End Sub

    Private Sub btnMedallero_Click(sender As Object, e As EventArgs)
        Dim frm As New FrmMedallero
        frm.ShowDialog()
    End Sub

    Private Sub btnAgeCom_Click(sender As Object, e As EventArgs) Handles btnAgeCom.Click
        Dim frm As New FrmAgendaCompleta
        iProcedencia = 6
        frm.ShowDialog()
    End Sub

    Private Sub BtnXmls_Click(sender As Object, e As EventArgs) Handles BtnXmls.Click
        Dim r As MsgBoxResult
        r = MsgBox("Vas a generar todos los archivos XML de los juegos, es un proceso largo. ¿Quieres continuar?", MsgBoxStyle.YesNo)


        If r = MsgBoxResult.Yes Then
            ' The generator opens after the transmitter dialog closes, however that dialog was
            ' closed.
            Dim frm_a As New FrmTransmisor
            frm_a.ShowDialog()
            ' This handler uses 1000. Button2_Click opens the same FrmXml form with 1001.
            iFormatoProcedencia = 1000
            Dim frm As New FrmXml
            frm.ShowDialog()
        End If
    End Sub

    Private Sub btnPru_Click_1(sender As Object, e As EventArgs) Handles btnPru.Click
        Dim frm As New FrmDeportesPruebasStats
        iProcedencia_Menu = PROCEDENCIA_MENU_CAMPEONATO
        frm.ShowDialog()
    End Sub

    Private Sub BtnEstadios_Click(sender As Object, e As EventArgs)
        iProcedencia_Menu = PROCEDENCIA_MENU_ESTADIOS
        Dim Frm As New FrmDeportes
        Frm.ShowDialog()
    End Sub

    Private Sub BtnXmlCOM_Click(sender As Object, e As EventArgs) Handles BtnXmlCOM.Click
        Dim Frm_a As New FrmTransmisor
        Frm_a.ShowDialog()
        Dim frm As New FrmCompeVeldatrovb
        frm.ShowDialog()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Dim r As MsgBoxResult
        r = MsgBox("Vas a generar todos los archivos XML de los juegos, es un proceso largo. ¿Quieres continuar?", MsgBoxStyle.YesNo)


        If r = MsgBoxResult.Yes Then
            Dim frm_a As New FrmTransmisor
            frm_a.ShowDialog()
            iFormatoProcedencia = 1001
            Dim frm As New FrmXml
            frm.ShowDialog()
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Dim r As MsgBoxResult
        ' The question is asked before any work. Answering No still refreshes the Stats calendar,
        ' and Yes also loads the MySql competitions.
        r = MsgBox("¿Quieres actualizar tambien las competiciones por Equipos (Futbol Baloncesto, etc.), Tenis y Badminton? Tardará bastante mas en hacerlo.", MsgBoxStyle.YesNo, "Atención")
        Cursor = Cursors.WaitCursor
        Cargar_Calendario_Pruebas_Stats("", -1, -1)
        If r = MsgBoxResult.Yes Then
            Cargar_Calendario_Competiciones_MySql("", -1, -1)
        End If
        Cursor = Cursors.Default
        ' The confirmation is shown whichever answer was given.
        MsgBox("Agenda actualizada.", MsgBoxStyle.Information, "Atención")
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Language XMLs and the Stats configuration are reloaded each time, before FrmStats opens.
        CargarXMLsIdioma(0)
        STATS_Configuracion()
        Dim frm As New FrmStats
        frm.ShowDialog()
        ' Reset only after FrmStats closes.
        TipoDescarga = 0
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        MsgBox("OPción no disponible", MsgBoxStyle.Critical)
    End Sub

    Private Sub btnPgmLondres_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub BtnListaDeportistas_Click(sender As Object, e As EventArgs)
        iProcedencia_Menu = FORMATO_PEGAR_DEPORTISTAS
        Dim frm As New frmExcel
        frm.ShowDialog()
        ' iProcedencia_Menu is cleared after the paste form closes, so the paste mode does not
        ' stay set for forms opened later.
        frm.Close()
        iProcedencia_Menu = 0
    End Sub

    Private Sub btnEsp_Click(sender As Object, e As EventArgs) Handles btnEsp.Click
        Dim frm As New FrmDirectos
        iProcedencia = PROCEDENCIA_BADMINTON
        frm.ShowDialog()
    End Sub

    Private Sub BtnListaDeportistas_Click_1(sender As Object, e As EventArgs) Handles BtnListaDeportistas.Click
        ' Same sequence as BtnListaDeportistas_Click. Only this handler is bound to the button.
        iProcedencia_Menu = FORMATO_PEGAR_DEPORTISTAS
        Dim frm As New frmExcel
        frm.ShowDialog()
        frm.Close()
        iProcedencia_Menu = 0
    End Sub

    Private Sub btnMedallero_Click_1(sender As Object, e As EventArgs) Handles btnMedallero.Click
        Dim frm As New FrmMedallero
        frm.ShowDialog()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Cursor = Cursors.WaitCursor
        iProcedencia = PROCEDENCIA_TRANSMISOR
        Dim frm_a As New FrmTransmisor
        frm_a.ShowDialog()
        ' Runs with a fixed season of 2020 after the transmitter dialog closes. The completion
        ' message follows unconditionally.
        Xml_Bigrafias_Deportistas(2020, 0)
        Cursor = Cursors.Default
        MsgBox("FICHERO XML GENERADO", vbInformation, "")
    End Sub

    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click
        Dim frm As New FrmMedalleroHistorico
        frm.ShowDialog()
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        ' Button4 opens the language form. The calendar refresh in Button4_Click is not reached
        ' from this button.
        Dim frm As New FrmIdiomas
        frm.ShowDialog()
    End Sub
End Class
