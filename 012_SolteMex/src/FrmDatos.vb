' Walks the user through describing one point of a match with chained groups of radio buttons, and
' fills the shared strEvento record one choice at a time. The first paint builds the serve-type
' group (Option1). Each choice then builds or shows the next step: serve result (Option2), team
' and player lists, result kind (Option6), sub-result (Option5) and shot (Option4). Some branches
' open FrmCampo modally and enable CmdAceptar once enough is known. ResetFrames and the
' VaciarFrame methods undo later steps whenever an earlier choice changes. Accepting updates the
' score, statistics and stored data, then closes the form.
Option Explicit On

Public Class FrmDatos

    Private bActivate As Boolean ' Variable utilizada para controlar las actvaciones y desactivaciones del formulario.
    ''' <summary>
    ''' Count of buttons each dynamic group currently holds. VaciarFrame2, 4, 5 and 6 remove buttons
    ''' 1 to this count and then set it back to 0.
    ''' </summary>
    Private iLoaded1 As Short
    Private iLoaded2 As Short
    Private iLoaded3 As Short
    Private iLoaded4 As Short
    Private iLoaded5 As Short
    Private iLoaded6 As Short
    ''' <summary>
    ''' These two wrappers are indexed 0 and 1 and line up with strEquipos(0) and strEquipos(1);
    ''' Option2Click sets their texts to the team names.
    ''' </summary>
    Private OptionEquipo As ArrayControles(Of RadioButton)
    Private OptionSRed As ArrayControles(Of RadioButton)
    ''' <summary>
    ''' Index 0 of each array is never filled; buttons live at 1..upper bound. Option1(4) holds 4
    ''' buttons, so GetUpperBound(0) = 4 and the scan loops cover exactly the created buttons. The
    ''' same holds for 8, 10, 2 and 5 buttons in the other arrays.
    ''' </summary>
    Private Option1(4) As RadioButton
    Private Option2(8) As RadioButton
    Private Option4(10) As RadioButton
    Private Option5(2) As RadioButton
    Private Option6(5) As RadioButton

    ''' <summary>
    ''' The build runs in Paint rather than Load, and bActivate (reset in Load) makes it run only on
    ''' the first paint. It starts strEvento as a point event served by the player and team held in
    ''' strServicio, on serve number 1.
    ''' </summary>
    Private Sub FrmDatos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not bActivate Then
            bActivate = True
            FrameSaque.Text = Mensajes(211)
            ' Stays disabled until a branch further on has filled enough of strEvento.
            CmdAceptar.Enabled = False
            Frame2.Visible = True
            Frame2.Text = Mensajes(211)
            strEvento.iEv = EVENTO_TANTO

            strEvento.NidJugSirve = strServicio.NidJug
            strEvento.NbJugSirve = strServicio.NbJug
            strEvento.NidEqSirve = strServicio.NidEq
            ' iCodLV is used 1-based here, so iCodLV = 1 selects strEquipos(0).
            strEvento.NbEqSirve = strEquipos(strServicio.iCodLV - 1).Nombre
            ' Option2Click uses NServicio - 1 as the index into ResServicio, so the first serve's
            ' result goes to ResServicio(0).
            strEvento.NServicio = 1
            Dim i As Integer
            ' Builds four buttons captioned "1 - " + Mensajes(212) through "4 - " + Mensajes(215).
            ' Top = 10 + 25 * i places them at 35, 60, 85 and 110.
            For i = 1 To 4
                Option1(i) = New RadioButton()
                Option1(i).Text = Trim(i) + " - " + Mensajes(212 + i - 1)
                FrameSaque.Controls.Add(Option1(i))
                AddHandler Option1(i).CheckedChanged, AddressOf Option1Click
                Option1(i).Left = 10
                Option1(i).Top = 10 + 25 * i
                Option1(i).AutoSize = True
            Next i
            iLoaded1 = 4
            ' Every later step is hidden, so only the serve-type group is on screen at first.
            Frame2.Visible = False
            FrameEquipos.Visible = False
            FrameSRed.Visible = False
            Frame1.Visible = False
            Frame1_1.Visible = False
            Frame1_2.Visible = False
            Frame4.Visible = False
            Frame5.Visible = False
            Frame6.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the group counters and bActivate so the next paint builds the first group, and wraps
    ''' the designer team buttons.
    ''' </summary>
    Private Sub FrmDatos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CenterToParent()
        bActivate = False
        iLoaded1 = 0
        iLoaded2 = 0
        iLoaded3 = 0
        iLoaded4 = 0
        iLoaded5 = 0
        iLoaded6 = 0

        OptionEquipo = New ArrayControles(Of RadioButton)("OptionEquipo_", Me)
        OptionSRed = New ArrayControles(Of RadioButton)("OptionSRed_", Me)

        CmdAceptar.Text = Mensajes(9)
        CmdSalir.Text = Mensajes(8)
        Me.Text = Mensajes(296)

    End Sub

    ''' <summary>
    ''' Handles CheckedChanged for the four serve-type buttons. It also fires for a button that
    ''' loses its check, so the scan looks for whichever button is checked now. When Option2Click
    ''' unchecks them all, nothing is found, ASaque stays -1 and only ResetFrames(1) runs.
    ''' </summary>
    Private Sub Option1Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Short
        Dim ASaque As Short = -1


        For i = 1 To Option1.GetUpperBound(0)
            If Option1(i).Checked Then
                ASaque = i
                Exit For
            End If
        Next
        ' A second event that finds the selection already stored returns here, so the result group
        ' is not rebuilt twice.
        If strEvento.TServicio = ASaque Then Exit Sub
        ' Clears every event field from the serve type onward, TServicio included, before the new
        ' choice is stored.
        ResetFrames(1)
        If ASaque > -1 Then
            strEvento.TServicio = ASaque
            Frame2.Visible = True
            Frame2.Text = Mensajes(234)
            ' VaciarFrame2 disposes the old result buttons, cascades through groups 6, 5 and 4,
            ' and hides Frame2. That is why Frame2 is made visible again after it.
            VaciarFrame2()
            Frame2.Visible = True
            ' Eight result buttons with captions from Mensajes(221) to Mensajes(228), placed at
            ' Top 30 to 170.
            For i = 1 To 8
                Option2(i) = New RadioButton()
                Option2(i).Text = Trim(i) & " - " & Mensajes(221 + i - 1)
                Frame2.Controls.Add(Option2(i))
                AddHandler Option2(i).CheckedChanged, AddressOf Option2Click
                Option2(i).Left = 10
                Option2(i).Top = 10 + 20 * i
                Option2(i).AutoSize = True
            Next
            iLoaded2 = 8
        End If
    End Sub

    ''' <summary>
    ''' Stores the serve result for the current serve and branches on it. The branch fills the
    ''' winning and losing team and player, sets RTanto, TGolpe and Zona, and then either enables
    ''' CmdAceptar, opens FrmCampo, or shows the next list or group.
    ''' </summary>
    Private Sub Option2Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmCam As FrmCampo
        Dim i As Short
        Dim ASaque As Short = -1
        For i = 1 To Option2.GetUpperBound(0)
            If Option2(i).Checked Then
                ASaque = i
                Exit For
            End If
        Next
        ' Choosing the same result again returns early, except result 2, whose branch runs each
        ' time.
        If (strEvento.ResServicio(strEvento.NServicio - 1) = ASaque) And (ASaque <> 2) Then
            Exit Sub
        Else
            ResetFrames(2)
        End If

        ' The team buttons are unchecked before the frames are hidden and group 6 is cleared.
        ' Unchecking a checked team button raises its handler, which calls OptionEquipoClick. The
        ' hiding and clearing that follow also undo whatever that call showed.
        FrameEquipos.Visible = False
        OptionEquipo(0).Checked = False
        OptionEquipo(1).Checked = False
        FrameSRed.Visible = False
        Frame1_1.Visible = False
        Frame1_2.Visible = False
        Frame1.Visible = False
        VaciarFrame6()
        If ASaque > -1 Then
            ' This is stored before NServicio may change below. A first-serve result therefore
            ' stays in ResServicio(0), and the second serve's result goes to ResServicio(1).
            strEvento.ResServicio(strEvento.NServicio - 1) = ASaque

            Select Case ASaque
                ' Result 1: the serving team and player win, the team from EquipoContrario(iCodLV)
                ' - 1 loses, and RTanto is 8.
                Case 1
                    strEvento.NidEqGana = strServicio.NidEq
                    strEvento.NbEqGana = strEquipos(strServicio.iCodLV - 1).Nombre

                    strEvento.NidJugGana = strServicio.NidJug
                    strEvento.NbJugGana = strServicio.NbJug
                    strEvento.NidEqPierde = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).lCodEq
                    strEvento.NbEqPierde = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).Nombre
                    strEvento.TGolpe = 11
                    strEvento.Zona = 1
                    strEvento.RTanto = 8

                    ' When TipoPartido is 1, only the first player of each team is used, so the
                    ' loser is known and FrmCampo opens at once. Otherwise the user picks the
                    ' losing player in LstJugadores_0, and its handler opens FrmCampo.
                    If TipoPartido = 1 Then
                        strEvento.NidJugPierde = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).NidJug
                        strEvento.NbJugPierde = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).Nombre
                        iFormatoProcedencia = FORMATO_SAQUE_Y_TANTO
                        frmCam = New FrmCampo()
                        ' ShowDialog blocks until FrmCampo closes, so CmdAceptar is enabled only
                        ' afterwards.
                        frmCam.ShowDialog()
                        frmCam = Nothing
                        CmdAceptar.Enabled = True

                    Else
                        Frame1.Visible = True
                        Frame1.Text = Mensajes(235)
                        ListarJugadores(LstJugadores_0, strEvento.NidEqPierde)
                    End If
                ' Result 2 hides the result group and unchecks all serve types so the serve is
                ' described again. Each uncheck fires Option1Click, which resets the event through
                ' ResetFrames(1).
                Case 2
                    Frame2.Visible = False
                    Dim j As Short
                    For j = 1 To Option1.GetUpperBound(0)
                        Option1(j).Checked = False
                    Next
                ' On the second serve, results 3 to 5 give the point to the receiving side with
                ' RTanto 9, and the point can be accepted. On the first serve they move to serve
                ' 2: NServicio becomes 2, the serve coordinates go to -1, and the serve-type
                ' buttons are cleared so the second serve is entered next.
                Case 3, 4, 5
                    If strEvento.NServicio = 2 Then
                        strEvento.NidJugGana = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).NidJug
                        strEvento.NbJugGana = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).Nombre
                        strEvento.NidEqGana = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).lCodEq
                        strEvento.NbEqGana = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).Nombre
                        strEvento.NidEqPierde = strServicio.NidEq
                        strEvento.NbEqPierde = strEquipos(strServicio.iCodLV - 1).Nombre
                        strEvento.NidJugPierde = strServicio.NidJug
                        strEvento.NbJugPierde = strServicio.NbJug
                        strEvento.RTanto = 9
                        strEvento.TGolpe = 11
                        strEvento.Zona = 1

                        CmdAceptar.Visible = True
                        CmdAceptar.Enabled = True
                    Else
                        strEvento.NServicio = 2
                        strEvento.CxServicio = -1
                        strEvento.CyServicio = -1

                        FrameSaque.Text = Mensajes(250)
                        Frame2.Visible = False
                        Dim j As Short
                        For j = 1 To Option1.GetUpperBound(0)
                            Option1(j).Checked = False
                        Next
                    End If
                ' Result 6 mirrors result 1 with RTanto 6. Here RTanto, TGolpe and Zona are
                ' assigned after FrmCampo or the player list is shown, not before.
                Case 6
                    strEvento.NidEqGana = strServicio.NidEq
                    strEvento.NbEqGana = strEquipos(strServicio.iCodLV - 1).Nombre
                    strEvento.NidJugGana = strServicio.NidJug
                    strEvento.NbJugGana = strServicio.NbJug
                    strEvento.NidEqPierde = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).lCodEq
                    strEvento.NbEqPierde = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).Nombre

                    If TipoPartido = 1 Then
                        strEvento.NidJugPierde = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).NidJug
                        strEvento.NbJugPierde = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).Nombre
                        iFormatoProcedencia = FORMATO_SAQUE_Y_TANTO
                        frmCam = New FrmCampo()
                        frmCam.ShowDialog()
                        frmCam = Nothing
                        CmdAceptar.Enabled = True
                    Else
                        Frame1.Visible = True
                        Frame1.Text = Mensajes(235)
                        ListarJugadores(LstJugadores_0, strEvento.NidEqPierde)
                    End If

                    strEvento.RTanto = 6
                    strEvento.TGolpe = 11
                    strEvento.Zona = 1

                ' Result 7 opens FrmCampo for the serve only, then shows both team choices. A team
                ' choice continues in OptionEquipoClick; a FrameSRed choice only sets NidEqSube.
                Case 7
                    iFormatoProcedencia = FORMATO_SAQUE
                    frmCam = New FrmCampo()
                    frmCam.ShowDialog()
                    frmCam = Nothing
                    FrameEquipos.Text = Mensajes(251)
                    FrameEquipos.Visible = True

                    FrameSRed.Text = Mensajes(252)
                    FrameSRed.Visible = True
                    OptionSRed(0).Text = strEquipos(0).Nombre
                    OptionSRed(1).Text = strEquipos(1).Nombre
                    OptionEquipo(0).Text = strEquipos(0).Nombre
                    OptionEquipo(1).Text = strEquipos(1).Nombre

                ' Result 8: the receiving team wins and the server's team loses, with RTanto 7.
                ' FrameSRed is offered here too, but not the team choice.
                Case 8
                    iFormatoProcedencia = FORMATO_SAQUE
                    frmCam = New FrmCampo()
                    frmCam.ShowDialog()
                    frmCam = Nothing

                    strEvento.NidEqGana = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).lCodEq
                    strEvento.NbEqGana = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).Nombre
                    strEvento.NidEqPierde = strServicio.NidEq
                    strEvento.NbEqPierde = strEquipos(strServicio.iCodLV - 1).Nombre
                    strEvento.RTanto = 7
                    strEvento.TGolpe = 11
                    strEvento.Zona = 1

                    FrameSRed.Text = Mensajes(252)
                    FrameSRed.Visible = True
                    OptionSRed(0).Text = strEquipos(0).Nombre
                    OptionSRed(1).Text = strEquipos(1).Nombre

                    ' With TipoPartido 1, both players are the first of their teams and the shot
                    ' group is built at once.
                    If TipoPartido = 1 Then
                        strEvento.NidJugGana = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).NidJug
                        strEvento.NbJugGana = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).Nombre
                        strEvento.NidJugPierde = strEquipos(strServicio.iCodLV - 1).sJugadores(0).NidJug
                        strEvento.NbJugPierde = strEquipos(strServicio.iCodLV - 1).sJugadores(0).Nombre

                        VaciarFrame4()
                        Frame4.Visible = True
                        Frame4.Text = Mensajes(236)
                        For i = 1 To 10
                            Option4(i) = New RadioButton()
                            Option4(i).Text = Trim(i) + " - " + Mensajes(237 + i - 1)
                            Frame4.Controls.Add(Option4(i))
                            AddHandler Option4(i).CheckedChanged, AddressOf Option4Click
                            Option4(i).Left = 5
                            Option4(i).Top = 10 + 20 * i
                            Option4(i).AutoSize = True
                        Next i
                        iLoaded4 = 10

                    Else

                        ' Otherwise the loser is the server. The name is taken from the serving
                        ' team's first player when the ids match, and from its second player if
                        ' not. The user then picks the winner from LstJugadores_0, which lists the
                        ' winning team.
                        strEvento.NidJugPierde = strServicio.NidJug
                        If strEquipos(strServicio.iCodLV - 1).sJugadores(0).NidJug = strEvento.NidJugPierde Then
                            strEvento.NbJugPierde = strEquipos(strServicio.iCodLV - 1).sJugadores(0).Nombre
                        Else
                            strEvento.NbJugPierde = strEquipos(strServicio.iCodLV - 1).sJugadores(1).Nombre
                        End If
                        Frame1.Visible = True
                        Frame1.Text = Mensajes(235)
                        ListarJugadores(LstJugadores_0, strEvento.NidEqGana)

                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen shot, 1 to 10, as TGolpe. Only RTanto 3, 4 or 7 opens FrmCampo and derives
    ''' Zona from the shot origin through VerZonaGolpeo. For example, Option6 choice 2 gives RTanto
    ''' 3, so picking a shot here opens the dialog. RTanto 1 or 2 from Option5 keeps the Zona of 0
    ''' set in Option6Click.
    ''' </summary>
    Private Sub Option4Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim frmCam As FrmCampo
        Dim i As Short
        Dim Golpe As Short = -1

        For i = 1 To Option4.GetUpperBound(0)
            If Option4(i).Checked Then
                Golpe = i
                Exit For
            End If
        Next

        ' Returns on the CheckedChanged of the button being cleared, so each click is taken once.
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        strEvento.TGolpe = Golpe

        ' Set before the Select, so iFormatoProcedencia is FORMATO_TANTO for every RTanto value.
        iFormatoProcedencia = FORMATO_TANTO
        Select Case strEvento.RTanto
            Case 3, 4, 7
                iFormatoProcedencia = FORMATO_TANTO
                frmCam = New FrmCampo()
                frmCam.ShowDialog()
                frmCam = Nothing
                strEvento.Zona = VerZonaGolpeo(strEvento.CxGOrigen, strEvento.CyGOrigen)
        End Select
        CmdAceptar.Enabled = True
    End Sub

    ''' <summary>
    ''' Stores RTanto 1 or 2 from the sub-result and rebuilds the shot group. Unlike the Option4 and
    ''' Option6 handlers, it does not check sender.Checked. It runs for the button losing its check
    ''' too, and each run recreates the ten shot buttons unchecked.
    ''' </summary>
    Private Sub Option5Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Short
        Dim AResultado As Short = -1
        For i = 1 To Option5.GetUpperBound(0)
            If Option5(i).Checked Then
                AResultado = i
                Exit For
            End If
        Next
        Frame4.Visible = False
        ' If no button is checked, RTanto keeps its earlier value.
        Select Case AResultado
            Case 1
                strEvento.RTanto = 1
            Case 2
                strEvento.RTanto = 2
        End Select
        ' VaciarFrame4 disposes the previous shot buttons before ten new ones are created, so the
        ' array and the frame never hold two sets.
        VaciarFrame4()
        Frame4.Visible = True
        Frame4.Text = Mensajes(236)
        For i = 1 To 10
            Option4(i) = New RadioButton()
            Option4(i).Text = Trim(i) + " - " + Mensajes(237 + i - 1)
            Frame4.Controls.Add(Option4(i))
            AddHandler Option4(i).CheckedChanged, AddressOf Option4Click
            Option4(i).Left = 10
            Option4(i).Top = 10 + 20 * i
            Option4(i).AutoSize = True
        Next i
        iLoaded4 = 10

    End Sub

    ''' <summary>
    ''' Maps the result-kind choice to RTanto and opens the matching next step. Choices 1 and 5 keep
    ''' RTanto 1 or 5, record ResOri and ask for a sub-result, which Option5Click turns into RTanto
    ''' 1 or 2. Choices 2 and 3 become RTanto 3 and 4 and go to the shot group. Choice 4 becomes
    ''' RTanto 5 and can be accepted at once.
    ''' </summary>
    Private Sub Option6Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim AResultado As Short = -1
        Dim i As Short

        For i = 1 To Option6.GetUpperBound(0)
            If Option6(i).Checked Then
                AResultado = i
                Exit For
            End If
        Next
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        strEvento.RTanto = AResultado
        iFormatoProcedencia = FORMATO_TANTO
        ' Both follow-up groups are hidden first; the branch below shows the one it needs.
        Frame4.Visible = False
        Frame5.Visible = False
        Select Case AResultado
            Case 1, 5

                strEvento.ResOri = AResultado
                VaciarFrame5()
                Frame5.Visible = True
                Frame5.Text = Mensajes(266)

                For i = 1 To 2
                    Option5(i) = New RadioButton()
                    Option5(i).Text = Trim(i) + " - " + Mensajes(267 + i - 1)
                    Frame5.Controls.Add(Option5(i))
                    AddHandler Option5(i).CheckedChanged, AddressOf Option5Click
                    Option5(i).Left = 10
                    Option5(i).Top = 5 + 20 * i
                    Option5(i).AutoSize = True
                Next i
                iLoaded5 = 2
                strEvento.Zona = 0
            Case 2, 3
                strEvento.RTanto = AResultado + 1
                VaciarFrame4()
                Frame4.Visible = True
                Frame4.Text = Mensajes(236)
                For i = 1 To 10
                    Option4(i) = New RadioButton()
                    Option4(i).Text = Trim(i) + " - " + Mensajes(237 + i - 1)
                    Frame4.Controls.Add(Option4(i))
                    AddHandler Option4(i).CheckedChanged, AddressOf Option4Click
                    Option4(i).Left = 10
                    Option4(i).Top = 10 + 20 * i
                    Option4(i).AutoSize = True
                Next i
                iLoaded4 = 10
            ' RTanto 5 makes CmdAceptar_Click skip the game count and scoreboard update, but still
            ' save the event.
            Case 4
                strEvento.RTanto = 5
                strEvento.TGolpe = 1
                strEvento.Zona = 1
                strEvento.TServicio = 1
                CmdAceptar.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' The list plays two roles, chosen by the current serve's stored result. After result 8 it
    ''' lists the winning team, and the pick becomes the winner and leads to the shot group. After
    ''' results 1 and 6 it lists the losing team, and the pick becomes the loser and opens FrmCampo.
    ''' </summary>
    Private Sub LstJugadores_0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstJugadores_0.SelectedIndexChanged
        Dim frmCam As FrmCampo

        If strEvento.ResServicio(strEvento.NServicio - 1) = 8 Then
            strEvento.NidJugGana = LstJugadores_0.SelectedItem.indice
            strEvento.NbJugGana = LstJugadores_0.SelectedItem.nombre

            VaciarFrame4()

            Frame4.Visible = True
            Frame4.Text = Mensajes(236)
            For i As Short = 1 To 10
                Option4(i) = New RadioButton()
                Option4(i).Text = Trim(i) + " - " + Mensajes(237 + i - 1)
                Frame4.Controls.Add(Option4(i))
                AddHandler Option4(i).CheckedChanged, AddressOf Option4Click
                Option4(i).Left = 10
                Option4(i).Top = 10 + 20 * i
                Option4(i).AutoSize = True
            Next i

            iLoaded4 = 10
        Else
            strEvento.NidJugPierde = LstJugadores_0.SelectedItem.indice
            strEvento.NbJugPierde = LstJugadores_0.SelectedItem.nombre

            iFormatoProcedencia = FORMATO_SAQUE

            ' Only results 1 and 6 use FORMATO_SAQUE_Y_TANTO, and only in that case is the point
            ' ready to accept once the dialog closes.
            If strEvento.ResServicio(strEvento.NServicio - 1) = 1 Or strEvento.ResServicio(strEvento.NServicio - 1) = 6 Then
                iFormatoProcedencia = FORMATO_SAQUE_Y_TANTO
            Else
                iFormatoProcedencia = FORMATO_SAQUE
            End If
            frmCam = New FrmCampo()
            frmCam.ShowDialog()
            frmCam = Nothing

            If iFormatoProcedencia = FORMATO_SAQUE_Y_TANTO Then
                CmdAceptar.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes, disposes and releases each created result button, then clears anything still in the
    ''' frame. It always zeroes the counter, cascades to group 6 (and so to groups 4 and 5) and
    ''' hides the frame. With a count of 0 it only cascades and hides.
    ''' </summary>
    Public Sub VaciarFrame2()
        If iLoaded2 > 0 Then
            Dim i As Integer
            For i = 1 To iLoaded2
                Frame2.Controls.Remove(Option2(i))
                Option2(i).Dispose()
                Option2(i) = Nothing
            Next i
            Frame2.Controls.Clear()
        End If
        iLoaded2 = 0
        VaciarFrame6()
        Frame2.Visible = False
    End Sub

    ''' <summary>
    ''' Group 4 has no groups after it, so clearing stops here.
    ''' </summary>
    Public Sub VaciarFrame4()
        If iLoaded4 > 0 Then
            Dim i As Integer
            For i = 1 To iLoaded4
                Frame4.Controls.Remove(Option4(i))
                Option4(i).Dispose()
                Option4(i) = Nothing
            Next i
            Frame4.Controls.Clear()
        End If
        iLoaded4 = 0
        Frame4.Visible = False
    End Sub

    ''' <summary>
    ''' Groups 5 and 4 are cleared together because the sub-result buttons rebuild the shot group.
    ''' </summary>
    Public Sub VaciarFrame5()
        If iLoaded5 > 0 Then
            Dim i As Integer
            For i = 1 To iLoaded5
                Frame5.Controls.Remove(Option5(i))
                Option5(i).Dispose()
                Option5(i) = Nothing
            Next i
            Frame5.Controls.Clear()
        End If
        iLoaded5 = 0
        VaciarFrame4()
        Frame5.Visible = False
    End Sub

    ''' <summary>
    ''' Clears group 6, then groups 4 and 5. The second VaciarFrame4 call from inside VaciarFrame5
    ''' finds a count of 0 and only hides the frame.
    ''' </summary>
    Public Sub VaciarFrame6()
        If iLoaded6 > 0 Then
            Dim i As Integer
            For i = 1 To iLoaded6
                Frame6.Controls.Remove(Option6(i))
                Option6(i).Dispose()
                Option6(i) = Nothing
            Next i
            Frame6.Controls.Clear()
        End If
        iLoaded6 = 0
        VaciarFrame4()
        VaciarFrame5()
        Frame6.Visible = False
    End Sub

    ''' <summary>
    ''' Each level resets the event fields filled at that step and later ones: strings to "", ids
    ''' and codes to -1, ResOri and C5 to 0. Level 1 also clears TServicio and the second serve's
    ''' ResServicio(1), but never ResServicio(0). Level 3 keeps NidEqSube, set from FrameSRed. Level
    ''' 4 clears only the shot, zone and winning player. Level 5 clears the shot, zone, RTanto and
    ''' losing player.
    ''' </summary>
    Public Sub ResetFrames(ByVal iFrSel As Integer)
        Select Case iFrSel
            Case 1
                strEvento.TServicio = -1
                strEvento.ResServicio(1) = -1
                strEvento.TGolpe = -1
                strEvento.Zona = -1
                strEvento.RTanto = -1
                strEvento.NbEqGana = ""
                strEvento.NidEqGana = -1
                strEvento.NbEqPierde = ""
                strEvento.NidEqPierde = -1
                strEvento.NbJugGana = ""
                strEvento.NbJugPierde = ""
                strEvento.NidJugGana = -1
                strEvento.NidJugPierde = -1
                strEvento.NidEqSube = -1
                strEvento.ResOri = 0
                strEvento.C5 = 0
            Case 2
                strEvento.TGolpe = -1
                strEvento.Zona = -1
                strEvento.RTanto = -1
                strEvento.NbEqGana = ""
                strEvento.NidEqGana = -1
                strEvento.NbEqPierde = ""
                strEvento.NidEqPierde = -1
                strEvento.NbJugGana = ""
                strEvento.NbJugPierde = ""
                strEvento.NidJugGana = -1
                strEvento.NidJugPierde = -1
                strEvento.NidEqSube = -1
                strEvento.ResOri = 0
                strEvento.C5 = 0
            Case 3
                strEvento.TGolpe = -1
                strEvento.Zona = -1
                strEvento.RTanto = -1
                strEvento.NbEqGana = ""
                strEvento.NidEqGana = -1
                strEvento.NbEqPierde = ""
                strEvento.NidEqPierde = -1
                strEvento.NbJugGana = ""
                strEvento.NbJugPierde = ""
                strEvento.NidJugGana = -1
                strEvento.NidJugPierde = -1
                strEvento.ResOri = 0
                strEvento.C5 = 0

            Case 4
                strEvento.TGolpe = -1
                strEvento.Zona = -1
                strEvento.NbJugGana = ""
                strEvento.NidJugGana = -1
                strEvento.ResOri = 0
                strEvento.C5 = 0

            Case 5
                strEvento.TGolpe = -1
                strEvento.Zona = -1
                strEvento.RTanto = -1
                strEvento.NbJugPierde = ""
                strEvento.NidJugPierde = -1
                strEvento.ResOri = 0
                strEvento.C5 = 0
        End Select
    End Sub

    ''' <summary>
    ''' Runs on any change of the button, checked or unchecked, and records that team's code as
    ''' NidEqSube.
    ''' </summary>
    Private Sub OptionSRed_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionSRed_0.CheckedChanged
        strEvento.NidEqSube = strEquipos(0).lCodEq
    End Sub

    Private Sub OptionSRed_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionSRed_1.CheckedChanged
        strEvento.NidEqSube = strEquipos(1).lCodEq
    End Sub

    ''' <summary>
    ''' Maps button 0 to team 1 and button 1 to team 2. It also runs when the button is unchecked,
    ''' as Option2Click does.
    ''' </summary>
    Private Sub OptionEquipo_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionEquipo_0.CheckedChanged
        OptionEquipoClick(1)
    End Sub

    Private Sub Optionequipo_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Optionequipo_1.CheckedChanged
        OptionEquipoClick(2)
    End Sub

    ''' <summary>
    ''' Index is 1-based: Index 2 makes strEquipos(1) the winner and strEquipos(EquipoContrario(2) -
    ''' 1) the loser. ResetFrames(3) clears earlier picks but keeps NidEqSube. With TipoPartido 1
    ''' the players follow at once and the result-kind group is built. Otherwise the winning player
    ''' is picked in LstJugadores_1, then the losing player in LstJugadores_2.
    ''' </summary>
    Public Sub OptionEquipoClick(ByVal Index As Short)

        ResetFrames(3)
        strEvento.NbEqGana = strEquipos(Index - 1).Nombre
        strEvento.NidEqGana = strEquipos(Index - 1).lCodEq
        strEvento.NbEqPierde = strEquipos(EquipoContrario(Index) - 1).Nombre
        strEvento.NidEqPierde = strEquipos(EquipoContrario(Index) - 1).lCodEq

        If TipoPartido = 1 Then
            strEvento.NbJugGana = strEquipos(Index - 1).sJugadores(0).Nombre
            strEvento.NidJugGana = strEquipos(Index - 1).sJugadores(0).NidJug
            strEvento.NbJugPierde = strEquipos(EquipoContrario(Index) - 1).sJugadores(0).Nombre
            strEvento.NidJugPierde = strEquipos(EquipoContrario(Index) - 1).sJugadores(0).NidJug
            Frame6.Text = Mensajes(263)
            VaciarFrame6()
            Frame6.Visible = True
            For i As Integer = 1 To 5
                Option6(i) = New RadioButton()
                Option6(i).Text = Trim(i) + " - " + Mensajes(253 + i - 1)
                Frame6.Controls.Add(Option6(i))
                AddHandler Option6(i).CheckedChanged, AddressOf Option6Click
                Option6(i).Left = 10
                Option6(i).Top = 10 + 20 * i
                Option6(i).AutoSize = True
            Next i
            iLoaded6 = 5
        Else
            Frame1_1.Visible = True
            Frame1_1.Text = Mensajes(264)
            ListarJugadores(LstJugadores_1, strEquipos(Index - 1).lCodEq)

        End If

    End Sub

    ''' <summary>
    ''' ResetFrames(4) drops the previous winning player before the new one is read. The
    ''' SelectedIndex guard skips the rest when the list has no selection.
    ''' </summary>
    Private Sub LstJugadores_1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstJugadores_1.SelectedIndexChanged
        ResetFrames(4)
        If LstJugadores_1.SelectedIndex > -1 Then
            strEvento.NbJugGana = LstJugadores_1.SelectedItem.nombre
            strEvento.NidJugGana = LstJugadores_1.SelectedItem.indice
            Frame1_2.Visible = True
            Frame1_2.Text = Mensajes(265)
            ListarJugadores(LstJugadores_2, strEvento.NidEqPierde)
        End If
    End Sub
    ''' <summary>
    ''' ResetFrames(5) clears the losing player and RTanto. Group 6 is then rebuilt so the result
    ''' kind is chosen again for this pair.
    ''' </summary>
    Private Sub LstJugadores_2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstJugadores_2.SelectedIndexChanged
        ResetFrames(5)
        If LstJugadores_2.SelectedIndex > -1 Then
            strEvento.NbJugPierde = LstJugadores_2.SelectedItem.nombre
            strEvento.NidJugPierde = LstJugadores_2.SelectedItem.indice
            VaciarFrame6()
            Frame6.Visible = True
            Frame6.Text = Mensajes(263)
            For i As Short = 1 To 5
                Option6(i) = New RadioButton()
                Option6(i).Text = Trim(i) + " - " + Mensajes(253 + i - 1)
                Frame6.Controls.Add(Option6(i))
                AddHandler Option6(i).CheckedChanged, AddressOf Option6Click
                Option6(i).Left = 10
                Option6(i).Top = 10 + 20 * i
                Option6(i).AutoSize = True
            Next i
            iLoaded6 = 5
        End If
    End Sub
    Private Sub CmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSalir.Click
        Close()
    End Sub



    ''' <summary>
    ''' Commits the point. Unless RTanto is 5, it counts the game in play, updates statistics and
    ''' the current set's point count, then updates the scoreboard by game type and match format.
    ''' Totals, the stored scoreboard, the recorded play and the XML output are then produced in
    ''' that order for every accepted event, before the event is cleared and the form closes.
    ''' </summary>
    Private Sub CmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAceptar.Click

        Dim i As Short

        If strEvento.RTanto <> 5 Then

            NumJuegos = 0

            ' Adds the games of every set up to and including the current one, then adds 1. For
            ' example, with CurrentSet 2, a first set of 6-4 and a current set of 2-1, NumJuegos =
            ' 10 + 3 + 1 = 14.
            For i = 0 To CurrentSet - 1
                NumJuegos = NumJuegos + strMarcador(i).Local + strMarcador(i).Visitante
            Next
            NumJuegos = NumJuegos + 1

            Call ActualizarEstadistica(1)

            strMarcador(CurrentSet - 1).NTanto += 1

            ' TipoJuego 1 uses the normal game scoreboard and any other value uses the tie-break
            ' one. A FormatoPartido matching neither constant updates no scoreboard.
            If TipoJuego = 1 Then

                Select Case FormatoPartido
                    Case FORMATO_PARTIDO_FAST4
                        ActualizarMarcadorNormalFAST4(1)
                    Case FORMATO_PARTIDO_TRADICIONAL
                        ActualizarMarcadorNormal(1)
                End Select

            Else

                Select Case FormatoPartido
                    Case FORMATO_PARTIDO_TRADICIONAL
                        ActualizarMarcadorTieBreak(1)
                    Case FORMATO_PARTIDO_FAST4
                        ActualizarMarcadorTieBreakFAST4(1)
                End Select

            End If

        End If

        ActualizarTotales()

        Call ActualizarMarcadorEnBD()

        Call GrabarJugada()

        Call GenerarArhivosXml()

        Call LimpiarEvento(0)

        Close()

    End Sub

End Class
