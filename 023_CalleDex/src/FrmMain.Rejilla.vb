' Keeps the race classification grid FlexClf1 and its edit panels in step with the global race
' state, and handles the lap counter and several menu commands. A click on a grid cell runs
' Tmp_Flex_Cl. It copies the selected row into the Frame3 panel for classification types 1, 5, 11
' and 12, or into the Frame9 panel for any other type. It reads the row by column index, so it
' depends on the twelve-column layout that PonerCabeceras builds. The lap spinner and the
' lap-count menu both derive the current lap and the laps remaining from the total in
' TxtVueltab(0), and then persist them. Other handlers open modal dialogs, run the sprint
' classification or switch the online copy flag, and most of them set shared flags such as
' bGenerarClf or bGenerarPelicula.
Imports System.Runtime.InteropServices.Marshal
Imports CalleDex.Mdl_ClasesGs 'Acceso a la informacion de las clases
Imports CalleDex.Mdl_Globales
Imports CalleDex.Mdl_Dataset
Imports CalleDex.Mdl_Pilotos
Imports CalleDex.Mdl_Partidos
Imports System.Xml

Partial Friend Class FrmMain
    Inherits System.Windows.Forms.Form

    Public Sub Tmp_Flex_Cl()
        Dim Fila As Int16
        Dim i As Int16
        Dim NFila As Int16


        ' Under narration type 1 the grid is display-only, and clicks change nothing.
        If TipoNarracion = 1 Then Exit Sub

        NFila = FlexClf1.CurrentCell.RowIndex

        ' Types 1, 5, 12 and 11 edit a classification row. Every other type falls to the ElseIf
        ' below, which tests the exact complement of this condition and so acts as a plain Else.
        If strPrueba.IdClf = 1 Or strPrueba.IdClf = 5 Or strPrueba.IdClf = 12 Or strPrueba.IdClf = 11 Then
            Frame3.Visible = True
            Frame3.Enabled = True
            iFormatoProcedencia = 201
            ' The row highlighted by the last click goes back to white before the new row turns
            ' yellow. OldRowSel must therefore still be a valid row index.
            FlexClf1.Rows(OldRowSel).DefaultCellStyle.BackColor = Color.White


            TxtPuestb(0).Text = Trim(CType(FlexClf1.Item(0, NFila).Value, String))
            TxtPuestb(1).Text = ""
            TxtPiloto.Text = Trim(CType(FlexClf1.Item(1, NFila).Value, String))

            ' An empty column 3 is shown as "0", so the field never stays blank.
            If Trim(CType(FlexClf1.Item(3, NFila).Value, String)) = "" Then
                TxtPuestb(2).Text = "0"
            Else
                TxtPuestb(2).Text = Trim(CType(FlexClf1.Item(3, NFila).Value, String))
            End If


            TxtNid.Text = Trim(Trim(CType(FlexClf1.Item(6, NFila).Value, String)))

            lNidSel = Trim(FlexClf1.Item(6, NFila).Value)

            If IsNumeric(Trim(CType(FlexClf1.Item(7, NFila).Value, String))) Then
                ' Column 7 stores the difference type starting at 1, while the combo index starts
                ' at 0. For example, "3" selects index 2 and "7" selects index 6, the total-time
                ' mode. A non-numeric value falls back to index 5.
                CbTipoDif.SelectedIndex = CShort(Trim(CType(FlexClf1.Item(7, NFila).Value, String))) - 1
            Else
                CbTipoDif.SelectedIndex = 5
            End If

            ' Column 8 is loaded into TxtPuestb(1) in every case. The Select below only decides
            ' whether that box or the masked total-time box is visible.
            TxtPuestb(1).Text = Trim(CType(FlexClf1.Item(8, NFila).Value, String)) 'Entonces es TTotal

            Select Case CbTipoDif.SelectedIndex

                Case 6   '''' TTotal

                    MskTTotal.Visible = True
                    TxtPuestb(1).Visible = False
                    MskTTotal.Text = Trim(CType(FlexClf1.Item(8, NFila).Value, String))

                Case Else   '''' Diferencias


                    MskTTotal.Visible = False
                    TxtPuestb(1).Visible = True

            End Select

            FlexClf1.Rows(NFila).DefaultCellStyle.BackColor = Color.Yellow
            OldRowSel = NFila

            Frame3.Text = MensajesMotor(114) + " - " + TxtPiloto.Text

            ' Selecting all of the position text lets the user overwrite it at once by typing.
            TxtPuestb(0).Focus()
            TxtPuestb(0).SelectionStart = 0
            TxtPuestb(0).SelectionLength = Len(TxtPuestb(0).Text)

            LstPilotos.Enabled = False
            MarcarPilotoLst(LstPilotos, lNidSel)

            ' And binds tighter than Or here. The third field is hidden for sport 10, or for any
            ' type other than 1 and 12 (that is, types 5 and 11).
            If DeporteElegido = 10 Or strPrueba.IdClf <> 1 And strPrueba.IdClf <> 12 Then
                LabelPuestob(2).Visible = False
                TxtPuestb(2).Visible = False
            End If
            ' Column 11 has no header, but any non-blank value in it marks the row as Q.
            If Trim(CType(FlexClf1.Item(11, NFila).Value, String)) <> "" Then
                ChkQ.Checked = True
            Else
                ChkQ.Checked = False
            End If


        ElseIf strPrueba.IdClf <> 1 And strPrueba.IdClf <> 5 And strPrueba.IdClf <> 12 And strPrueba.IdClf <> 11 Then '''Programación

            FlexClf1.Rows(OldRowSel).DefaultCellStyle.BackColor = Color.White
            ' In this mode the columns have other meanings: column 0 is the position, 1 the name,
            ' 2 the time and 3 the id.
            Fila = CShort(Trim(CType(FlexClf1.Item(0, NFila).Value, String)))
            lNidSel = CInt(Trim(CType(FlexClf1.Item(3, NFila).Value, String)))
            NBSel = Trim(CType(FlexClf1.Item(1, NFila).Value, String))
            MskTiempo.Text = Trim(CType(FlexClf1.Item(2, NFila).Value, String))
            MarcarPilotoLst(LstPilotos, lNidSel)
            Frame9.Visible = True
            LstPilotos.Enabled = False
            Frame9.Text = MensajesMotor(319) + " " + Trim(Trim(CType(FlexClf1.Item(1, NFila).Value, String)))
            Option1b(0).Text = MensajesMotor(321)
            Option1b(1).Text = MensajesMotor(322)
            ' The mask is fixed to minutes format, and both options are disabled so it cannot be
            ' switched while editing this row.
            Option1b(0).Checked = True
            Option1b(0).Enabled = False
            Option1b(1).Enabled = False
            MskTiempo.Mask = "9:99.999"
            CmdIntro.Text = MensajesMotor(9)
            CmdCancel1.Text = MensajesMotor(42)
            CbPuesto.Items.Clear()

            ' The combo gets one entry per driver, from 1 to NumeroPilotos. Fila must fall in that
            ' range for SelectedIndex = Fila - 1 to be valid.
            For i = 1 To NumeroPilotos
                CbPuesto.Items.Add(New ELista(Trim(i) + "º", i, ""))
            Next

            CbPuesto.SelectedIndex = Fila - 1

            CbPuesto.Focus()

        End If

    End Sub

    Public Sub PonerCabeceras()
        Dim Cols As Int16


        ' Tmp_Flex_Cl reads columns 0 to 11 by index, so this count and the column order must stay
        ' in step with it.
        FlexClf1.ColumnCount = 12

        FlexClf1.Columns(0).Width = 22
        FlexClf1.Columns(1).Width = 22
        FlexClf1.Columns(2).Width = 120
        FlexClf1.Columns(3).Width = 34
        If DeporteElegido = 11 Then
            FlexClf1.Columns(4).Width = 55  'BTT
        Else
            ' Ancho 0: .NET lo lleva a MinimumWidth y Mono lo rechaza; se pone ese mínimo.
            FlexClf1.Columns(4).Width = FlexClf1.Columns(4).MinimumWidth   'BTT
        End If
        FlexClf1.Columns(5).Width = 50
        ' Column 6 holds the driver id that Tmp_Flex_Cl reads into lNidSel. It stays in the grid
        ' but is hidden.
        FlexClf1.Columns(6).Width = FlexClf1.Columns(6).MinimumWidth
        FlexClf1.Columns(6).Visible = False
        FlexClf1.Columns(7).Width = 20
        FlexClf1.Columns(8).Width = 50
        FlexClf1.Columns(9).Width = 50
        FlexClf1.Columns(10).Width = 50

        ' Headers come from consecutive message entries 338 to 348 for columns 0 to 10. Column 11
        ' gets no header text.
        For Cols = 0 To 10
            FlexClf1.Columns(Cols).HeaderText = MensajesMotor(338 + Cols)
        Next
    End Sub

    Private Sub FlexClf1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FlexClf1.CellContentClick
        Call Tmp_Flex_Cl()
    End Sub

    Private Sub UpVuelta_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpVuelta.ValueChanged
        Dim Vuelta As Int16

        ' Changing the lap unlocks the driver list that a grid click locked.
        LstPilotos.Enabled = True
        Vuelta = UpVuelta.Value
        ' The clamp applies only when TxtVueltab(0) holds a number. Assigning Value
        ' re-raises ValueChanged, so the nested call runs with the clamped lap.
        If IsNumeric(Trim(TxtVueltab(0).Text)) AndAlso Vuelta > CShort(Trim(TxtVueltab(0).Text)) Then
            UpVuelta.Value = CShort(Trim(TxtVueltab(0).Text))
            Vuelta = UpVuelta.Value
        End If
        If Vuelta < 0 Then
            UpVuelta.Value = 0
        End If
        ' The remaining laps count the current lap as well. For example, with 50 total laps at lap
        ' 48, the result is 50 - 48 + 1 = 3.
        If IsNumeric(TxtVueltab(0).Text) Then TxtVueltab(2).Text = Trim(CShort(TxtVueltab(0).Text) - UpVuelta.Value + 1)
        If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
            If TipoNarracion = 2 Then
                ' The evolution is saved for the lap just finished, Vuelta - 1, and only during
                ' narration type 2.
                SalvarEvolucion(Vuelta - 1, strPrueba.IdClf)
            End If
        End If
        If IsNumeric(TxtVueltab(0).Text) Then
            VueltaActual = Vuelta
            VueltasFaltan = CShort(TxtVueltab(0).Text) - UpVuelta.Value + 1
        Else
            ' Without a numeric total the lap is unknown, so -1 is stored and the remaining count
            ' is 0.
            VueltaActual = -1
            VueltasFaltan = 0
        End If
        If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
            If CodEstadoCarrera = 1 Then
                bGenerarClf = True
            End If
        End If

        If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
            ' Race state 7 forces the remaining laps to 0 and overrides the count worked out
            ' above.
            If CodEstadoCarrera = 7 Then ' Final durante carrera
                TxtVueltab(2).Text = "0"
                VueltasFaltan = 0
            End If
        End If
        ' The lap is copied into strPrueba and saved on every change, including the nested calls
        ' caused by the clamp.
        strPrueba.VueltaActual = VueltaActual
        Call GuardarVueltaActual(strPrueba.IdClf, strPrueba.VueltaActual)
    End Sub

    Private Sub _LstP_0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _LstP_0.SelectedIndexChanged
        Dim i As Int16
        Dim MULBuff As Int16
        Dim bOk As Boolean
        Dim PAux As Int16
        Dim Cambiar As Boolean
        Dim ValorRemarcado As Object
        Dim Completado As Boolean
    End Sub

    Private Sub _Option1_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Option1_0.CheckedChanged
        If Option1b(0).Checked Then
            ' Option 0 takes times as minutes:seconds.thousandths, and option 1 (below) takes
            ' seconds.thousandths.
            MskTiempo.Mask = "9:99.999"
        End If
        MskTiempo.Focus()
    End Sub

    Private Sub _Option1_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Option1_1.CheckedChanged
        If Option1b(1).Checked Then
            MskTiempo.Mask = "99.999"
        End If
        MskTiempo.Focus()
    End Sub

    Private Sub MnComen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mn_Comen.Click
        Dim frm As FrmTexto2

        ' Before the comment dialog opens, the layout shrinks to the first list, and the side
        ' frames and other lists are hidden.
        LstPil(0).Width = 150
        Frame8.Visible = False
        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False

        frm = New FrmTexto2
        frm.ShowDialog()
        ' ShowDialog does not dispose the form when it closes, so it is disposed here by hand.
        frm.Dispose()
        frm = Nothing
        ' Once the dialog closes, the flag is set so that new output is generated.
        bGenerarPelicula = True

    End Sub

    Private Sub Mn_Twitt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mn_Twitt.Click
        Dim frm As FrmTwitt

        frm = New FrmTwitt
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
        bGenerarPelicula = True

    End Sub

    Private Sub PuntosCarreraToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PuntosCarreraToolStripMenuItem.Click
        Dim frm As FrmPuntos

        frm = New FrmPuntos
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing

    End Sub
    Private Sub RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Click
        Dim frm As FrmRecuperarCopia

        frm = New FrmRecuperarCopia
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing

    End Sub

    Private Sub mnClfSprint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnClfSprint.Click

        Dim Ruta As String
        Dim MsResp As MsgBoxResult
        Dim bSprint As Boolean

        Ruta = "CGF_" + String.Format("{0:00000}", CodigoCompeticion) + ".Xml"

        ' Nothing changes unless the user confirms.
        MsResp = MsgBox(MensajesMotor(414), MsgBoxStyle.YesNo, MensajesMotor(14))
        If MsResp = MsgBoxResult.No Then
            Exit Sub
        End If

        bSprint = True
        ' The final general classification is loaded with type 12. A difference-type entry with
        ' value 8 is added, the grid is listed again, and the result is sent.
        Call Mdl_Pilotos.CargarClasificacionGeneralFinal(ArchivoCGF, Jornada, 12)
        CbTipoDif.Items.Add(New ELista(MensajesMotor(142), 8, ""))
        ListarClasificacion()
        bGenerarClf = True
        Call Mdl_XML.EnviarPartido()
        ' After a sprint classification the grid, the edit panel and the driver lists are locked,
        ' and the menu cannot be used again.
        mnClfSprint.Enabled = False
        FlexClf1.Enabled = False
        Frame3.Visible = False
        _LstP_0.Enabled = False
        LstPilotos.Enabled = False
        MsgBox(MensajesMotor(413), MsgBoxStyle.Information, MensajesMotor(14))

    End Sub

    Private Sub MnVueltasCarrera_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnVueltasCarrera.Click
        Dim l_Tiempoint As Integer
        Dim bCorrecto As Boolean

        bCorrecto = False
        If IsNumeric(Trim(TxtVueltab(0).Text)) Then l_Tiempoint = CShort(TxtVueltab(0).Text)
        ' The prompt repeats until a numeric answer arrives. A non-numeric or empty reply, as from
        ' Cancel, puts the previous total back and asks again.
        While Not bCorrecto
            TxtVueltab(0).Text = InputBox(MensajesMotor(301), MensajesMotor(14), Trim(l_Tiempoint))
            If Not IsNumeric(Trim(TxtVueltab(0).Text)) Then
                TxtVueltab(0).Text = Trim(l_Tiempoint)
                Vueltas = Trim(TxtVueltab(0).Text)
            Else
                Vueltas = CShort(TxtVueltab(0).Text)
                bCorrecto = True
            End If
        End While
        Call GuardarVueltasTotales(strPrueba.IdClf, Vueltas)

        ' The remaining laps depend on the race state. The initial state leaves all laps to go,
        ' and state 7 leaves none. Any other state gives total - current + 1, so 30 laps at lap 10
        ' leaves 21.
        Select Case strPrueba.Estado
            Case Estados.EstadoPrueba.Inicial
                VueltasFaltan = Vueltas
            Case 7
                VueltasFaltan = 0
            Case Else
                VueltasFaltan = Vueltas - VueltaActual + 1
        End Select

        TxtVueltab(2).Text = Trim(VueltasFaltan)

        ' The new totals are persisted only after the remaining count has been updated.
        Call GuardarEstado()

    End Sub

    Private Sub Mn_CopFichDirectoAOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mn_CopFichDirectoAOnline.Click
        ' Each click flips the online-copy flag. The menu then shows message 531 while the flag is
        ' on and message 530 while it is off.
        If Not bCopiarTambienAOnline Then
            bCopiarTambienAOnline = True
            Mn_CopFichDirectoAOnline.Text = MensajesMotor(531)
        Else
            Mn_CopFichDirectoAOnline.Text = MensajesMotor(530)
            bCopiarTambienAOnline = False
        End If

    End Sub
End Class
