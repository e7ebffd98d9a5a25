''' <summary>
''' Walks the user through three cascading combo boxes (competition, event, classification type),
''' then loads that classification into grid DG1. Each selection shows the next frame and fills the
''' next combo from the chosen item's indice. Btn1 appears only after a classification is picked.
''' Its click handler copies all selections into the shared strPruebaMotor fields before calling
''' CargarClfMotorEnDG, which reads them.
''' </summary>
Public Class FrmCargarGsm
    Private Sub FrmCargarGsm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0

        Frame1.Visible = True
        Frame2.Visible = False
        Frame3.Visible = True
        Frame4.Visible = False
        Frame5.Visible = False

        Btn1.Visible = False
        Btn2.Visible = False

        ' Cb1 is filled with DEP_MOTOR_DAKAR competitions, and its change handler starts the
        ' cascade.
        GSM_CargarCompeticionesGarbeto(Cb1, DEP_MOTOR_DAKAR, True)
    End Sub
    Private Sub Cb1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb1.SelectedIndexChanged
        If Cb1.SelectedIndex > -1 Then
            Frame4.Visible = True
            GSM_CargarPruebasGarbeto(cb2, Cb1.SelectedItem.indice, True)
        End If
    End Sub
    Private Sub cb2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb2.SelectedIndexChanged
        If cb2.SelectedIndex > -1 Then
            Frame5.Visible = True
            ' Classification types depend on both the competition and the event, so Cb1 must still
            ' hold a selection here.
            GSM_CargarTiposClasificaciones(cb3, Cb1.SelectedItem.indice, cb2.SelectedItem.indice)
        End If
    End Sub

    Private Sub Btn1_Click(sender As Object, e As EventArgs) Handles Btn1.Click
        Me.Cursor = Cursors.WaitCursor

        Frame2.Visible = True

        ' Each indicealfa holds two values joined by "&": competition id then season, and jornada
        ' then GP id. A value without "&" leaves index 1 out of range.
        Dim aCompeTemporada As String() = Split(Cb1.SelectedItem.indicealfa, "&")
        Dim aJornadaGp As String() = Split(cb2.SelectedItem.indicealfa, "&")

        strPruebaMotor.idCompe = Cb1.SelectedItem.indice
        strPruebaMotor.idCompeUnicoGsm = aCompeTemporada(0)
        strPruebaMotor.idSeasonGsm = aCompeTemporada(1)

        strPruebaMotor.idGpGsm = aJornadaGp(1)
        strPruebaMotor.idCal = cb2.SelectedItem.indice
        strPruebaMotor.Jornada = aJornadaGp(0)
        strPruebaMotor.idClf = cb3.SelectedItem.indice
        strPruebaMotor.idDep = DEP_MOTOR_DAKAR

        ' The six columns must exist before the loader fills rows.
        PonerCabecerasGsmGarbeto()

        CargarClfMotorEnDG(DG1)

        If DG1.Rows.Count > 0 Then
            Btn2.Visible = True
        Else
            Btn2.Visible = False
        End If

        Me.Cursor = Cursors.Default
        MsgBox("Tarea realizada", MsgBoxStyle.Information, "Atención")
    End Sub
    Sub PonerCabecerasGsmGarbeto()
        DG1.ColumnCount = 6
        DG1.ReadOnly = True

        DG1.Columns(0).HeaderText = "Puesto"
        DG1.Columns(0).Width = 100

        DG1.Columns(1).HeaderText = "Piloto"
        DG1.Columns(1).Width = 200

        DG1.Columns(2).HeaderText = "Equipo"
        DG1.Columns(2).Width = 200

        DG1.Columns(3).HeaderText = "Tiempo"
        DG1.Columns(3).Width = 200

        DG1.Columns(4).HeaderText = "idPiloto"
        DG1.Columns(4).Width = 100

        DG1.Columns(5).HeaderText = "idEquipo"
        DG1.Columns(5).Width = 100

        ' Without the blank new-row line, Rows.Count counts only loaded rows, which the Btn2 check
        ' relies on.
        DG1.AllowUserToAddRows = False

    End Sub

    Private Sub cb3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb3.SelectedIndexChanged
        If cb3.SelectedIndex > -1 Then
            ' cb3 is only filled after Cb1 and cb2 have selections, so Btn1 never appears with an
            ' earlier combo empty.
            Btn1.Visible = True
        End If
    End Sub

    Private Sub Btn2_Click(sender As Object, e As EventArgs) Handles Btn2.Click

    End Sub


End Class
