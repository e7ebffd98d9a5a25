' Maintains a three-level hierarchy of statistics rows in the Conceptos table. Tests have idTipo
' 53 and belong to a sport and a modality; phases have idTipo 56 and point to a test; series have
' idTipo 57 and point to both a test and a phase. The user works downward: choosing a sport fills
' the modality combo, the search button lists tests, selecting a test loads its phases, and
' selecting a phase loads its series. Each add or modify handler builds an INSERT or UPDATE
' string, runs it on the shared odbcMysql connection and reloads the list it changed. Frame
' visibility and the paired add/modify buttons follow the current selection level, and the cancel
' buttons step back out of it.
Imports System.Data.OleDb
Imports system.data.odbc
Imports System.Math

Public Class FrmDeportesPruebasStats

    ''' <summary>
    ''' On opening, only the sport combo is filled, and every frame stays hidden until the search
    ''' button is used.
    ''' </summary>
    Private Sub FrmDeportesPruebasStats_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToParent()
        Cargar_Deportes_De_Conceptos(Nothing, cbDep, "C", "(1,3,5)")
        FramePrueba.Visible = False
        Frame1.Visible = False
        FrameFases.Visible = False
        FrameSerie.Visible = False
    End Sub

    ''' <summary>
    ''' Changing sport hides every frame because the lists below belong to the previous sport. The
    ''' modality combo is refilled from the idModalidades value that GetCampoResultado returns for
    ''' the sport's indicealfa. Clearing the selection to -1 does nothing.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex > -1 Then
            FramePrueba.Visible = False
            Frame1.Visible = False
            FrameFases.Visible = False
            FrameSerie.Visible = False
            Cargar_Combo_Modalidad(GetCampoResultado(cbDep.SelectedItem.indicealfa, "idModalidades"), cbMod)

        End If
    End Sub

    ''' <summary>
    ''' Both a sport and a modality must be chosen. Tests are then loaded into lstPru with mode "L",
    ''' filtered by the two indice values. The participant combo is filled from concept type 49 and
    ''' the confrontation combo from type 61. The form starts in add mode because no test is
    ''' selected yet.
    ''' </summary>
    Private Sub btnBuscarPruebas_Click(sender As Object, e As EventArgs) Handles btnBuscarPruebas.Click

        If cbDep.SelectedIndex < 0 Or cbMod.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN DEPORTE Y UNA MODALIDAD.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Cargar_Pruebas_Stats(lstPru, Nothing, "L", cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
        Frame1.Visible = True
        FramePrueba.Visible = True
        FrameFases.Visible = False
        FrameSerie.Visible = False
        Cargar_Conceptos(Nothing, CbParticipante, 49, "C")
        Cargar_Conceptos(Nothing, cbEnfrentamiento, 61, "C")
        BtnModificarPrb.Visible = False


    End Sub

    ''' <summary>
    ''' A modality change closes every frame and shows the add button, but lstPru is not reloaded
    ''' until the search button is pressed again.
    ''' </summary>
    Private Sub cbMod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMod.SelectedIndexChanged

        FramePrueba.Visible = False
        Frame1.Visible = False
        FramePrueba.Visible = False
        FrameFases.Visible = False
        FrameSerie.Visible = False
        btnAnadirPrb.Visible = True


    End Sub

    ''' <summary>
    ''' Adds a test row with idTipo 53 under the chosen sport and modality. A name, a participant
    ''' type and a confrontation type are all required before any SQL is built.
    ''' </summary>
    Private Sub btnAnadirPrb_Click(sender As Object, e As EventArgs) Handles btnAnadirPrb.Click
        Dim sqltmp As String
        Dim odbcCnn7 As OdbcConnection
        Dim regsTmp As Integer
        If Trim(txtPru.Text) = "" Then
            MsgBox("Hay que dar un nombre a la Prueba", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If CbParticipante.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un tipo de participante", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If cbEnfrentamiento.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un tipo de enfrentamiento", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Values are positional against this list. idConcepto gets the id from
        ' GetIdConceptoOlimpicoDefinidaEnGarbeto(53), nbConceptoGsm the sport's idDeporteStats,
        ' abrConceptoElvitra the confrontation type and HistoricoRes the modality index.
        sqltmp = "INSERT INTO Conceptos ("
        sqltmp = sqltmp & "idTipo"
        sqltmp = sqltmp & ",nbConcepto"
        sqltmp = sqltmp & ",abrConcepto"
        sqltmp = sqltmp & ",idConceptoElvitra"
        sqltmp = sqltmp & ",idConcepto"
        sqltmp = sqltmp & ",nbConceptoING"
        sqltmp = sqltmp & ",nbConceptoGsm"
        sqltmp = sqltmp & ",idTipoParticipante"
        sqltmp = sqltmp & ",abrConceptoElvitra"
        sqltmp = sqltmp & ",HistoricoRes" 'meter el indice de la modalidad
        sqltmp = sqltmp & ") VALUES ("
        Dim sqltmp2 As String
        ' sqltmp2 is reused to hold the sport's idDeporteStats, which is stored in nbConceptoGsm
        ' further down.
        sqltmp2 = Trim(cbDep.SelectedItem.indicealfa)
        sqltmp2 = GetCampoResultado(sqltmp2, "idDeporteStats")
        sqltmp = sqltmp & Trim(53)
        ' The same trimmed name fills both nbConcepto and abrConcepto.
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(txtPru.Text)) & "'"
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(txtPru.Text)) & "'"
        sqltmp = sqltmp & "," & Trim(cbDep.SelectedItem.indice)
        ' The new row's idConcepto comes from GetIdConceptoOlimpicoDefinidaEnGarbeto(53). Type 53
        ' is also the code that BtnModificarPrb_Click matches in its WHERE clause.
        sqltmp = sqltmp & "," & Trim(GetIdConceptoOlimpicoDefinidaEnGarbeto(53))
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(TxtDesIng.Text)) & "'"
        sqltmp = sqltmp & ",'" & FormatMysqlText(sqltmp2) & "'"
        sqltmp = sqltmp & "," & Trim(CbParticipante.SelectedItem.indice)
        sqltmp = sqltmp & ",'" & Trim(cbEnfrentamiento.SelectedItem.indice) & "'"
        sqltmp = sqltmp & ",'" & Trim(cbMod.SelectedItem.indice) & "'"
        sqltmp = sqltmp & ")"
        ' On failure, the SQL text and the exception are shown and the handler exits, so nothing
        ' is reloaded or cleared.
        Try
            Dim comm7 As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            regsTmp = comm7.ExecuteNonQuery
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        ' When zero rows are affected, no message appears, but the list is still reloaded and the
        ' inputs are still cleared.
        If regsTmp > 0 Then
            MsgBox("Prueba Añadida", MsgBoxStyle.Information)
        End If

        ' The reload makes the new test appear in the list. The combos are reset so that the next
        ' click starts a fresh add.
        Cargar_Pruebas_Stats(lstPru, Nothing, "L", cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
        txtPru.Text = ""
        CbParticipante.Text = ""
        CbParticipante.SelectedIndex = -1
        cbEnfrentamiento.Text = ""
        cbEnfrentamiento.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Updates the selected test. The same three inputs as an add are required, plus a selection in
    ''' lstPru.
    ''' </summary>
    Private Sub BtnModificarPrb_Click(sender As Object, e As EventArgs) Handles BtnModificarPrb.Click
        Dim sqltmp, sqltmp2 As String
        Dim odbcCnn7 As OdbcConnection

        Dim regsTmp As Integer
        Dim cmd As OdbcCommand


        If Trim(txtPru.Text) = "" Then
            MsgBox("Hay que dar un nombre a la Prueba", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If CbParticipante.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un tipo de participante", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If cbEnfrentamiento.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un tipo de enfrentamiento", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If lstPru.SelectedIndex < 0 Then
            MsgBox("Hay que elegir una prueba.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(53)
        sqltmp = sqltmp & " AND idConcepto = " & Trim(lstPru.SelectedItem.indice)
        ' Only the name, abbreviation, participant type, confrontation type and English name are
        ' rewritten. The sport (idConceptoElvitra), idDeporteStats (nbConceptoGsm) and modality
        ' (HistoricoRes) set on insert keep their values. The row is matched by idTipo 53 and the
        ' selected test's indice.
        sqltmp = "UPDATE Conceptos SET "
        sqltmp = sqltmp & "nbConcepto='" & FormatMysqlText(Trim(txtPru.Text)) & "'"
        sqltmp = sqltmp & ",abrConcepto='" & FormatMysqlText(Trim(txtPru.Text)) & "'"
        sqltmp = sqltmp & ",idTipoParticipante=" & Trim(CbParticipante.SelectedItem.indice)
        sqltmp = sqltmp & ",abrConceptoElvitra='" & FormatMysqlText(Trim(cbEnfrentamiento.SelectedItem.indice)) & "'"
        sqltmp = sqltmp & ",nbConceptoING='" & FormatMysqlText(Trim(TxtDesIng.Text)) & "'"
        sqltmp = sqltmp & " WHERE idTipo = " & Trim(53)
        sqltmp = sqltmp & " AND idConcepto = " & Trim(lstPru.SelectedItem.indice)

        Try
            cmd = New OdbcCommand(sqltmp, odbcMysql)
            regsTmp = cmd.ExecuteNonQuery
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        If regsTmp > 0 Then
            MsgBox("Prueba Modificada.", MsgBoxStyle.Information)
        End If

        ' The reload uses the same sport and modality filter, so the edited test stays listed.
        Cargar_Pruebas_Stats(lstPru, Nothing, "L", cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)

    End Sub

    ''' <summary>
    ''' Deleting a test is always refused, and the database is never touched.
    ''' </summary>
    Private Sub BtnEliminar_Click(sender As Object, e As EventArgs) Handles BtnEliminar.Click
        MsgBox("NO SE PUEDEN ELIMINAR PRUEBAS.", MsgBoxStyle.Critical)

    End Sub

    ''' <summary>
    ''' Selecting a test fills its fields, loads its phases for the sport and test indices, and
    ''' opens the phase frame. The net result of the visibility changes is: modify-test shown,
    ''' add-test hidden, the phase frame in add mode, and the series frame closed.
    ''' </summary>
    Private Sub lstPru_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPru.SelectedIndexChanged
        If lstPru.SelectedIndex > -1 Then

            BtnModificarPrb.Visible = True
            btnAnadirPrb.Visible = True

            FrameFases.Visible = True
            FrameSerie.Visible = False
            BtnAnadirFase.Visible = False
            BtnModifFase.Visible = True
            Cargar_Fases_Stats(Nothing, cbFase, "C", cbDep.SelectedItem.indice, lstPru.SelectedItem.indice)
            txtPru.Text = lstPru.SelectedItem.nombre
            ' The English description is fetched separately, by the test's idConcepto, from the
            ' Especialidades_ModalidadesStats concept type.
            TxtDesIng.Text = GetParamConceptoUsingColum(TipoConceptos.Especialidades_ModalidadesStats, "idConcepto", lstPru.SelectedItem.indice, "nbConceptoING")
            Dim cmbidTipoParticipante, cmbidTipoEnfrentamiento As Int16
            Dim sqlTmp As String
            ' The participant and confrontation codes are read from the test's indicealfa. If a
            ' value is missing, cannot be converted, or is too large for Int16, the exception is
            ' caught and -1 is used instead.
            sqlTmp = lstPru.SelectedItem.indicealfa
            Try
                cmbidTipoParticipante = CInt(GetCampoResultado(sqlTmp, "idTipoParticipante"))
            Catch ex As Exception
                cmbidTipoParticipante = -1
            End Try
            Try
                cmbidTipoEnfrentamiento = CInt(GetCampoResultado(sqlTmp, "idTipoEnfrentamiento"))
            Catch ex As Exception
                cmbidTipoEnfrentamiento = -1
            End Try

            ' Neither loop stops at its first match, so the last item with an equal indice wins.
            ' With -1, the previous selection stays unless some item carries indice -1.
            Dim i As Int16
            For i = 0 To CbParticipante.Items.Count - 1
                If cmbidTipoParticipante = CbParticipante.Items(i).indice Then
                    CbParticipante.SelectedIndex = i
                End If
            Next
            For i = 0 To cbEnfrentamiento.Items.Count - 1
                If cmbidTipoEnfrentamiento = cbEnfrentamiento.Items(i).indice Then
                    cbEnfrentamiento.SelectedIndex = i
                End If
            Next
            ' Phase and series inputs are cleared so that text left over from another test is not
            ' saved under this one.
            TxtFase.Text = ""
            TxtFaseING.Text = ""
            TxtSerie.Text = ""
            TxtSerieING.Text = ""
            btnAnadirPrb.Visible = False
            BtnAnadirFase.Visible = True
            BtnModifFase.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Adds a phase with idTipo 56 under the selected test. Only a name is checked. The phase frame
    ''' is shown only from lstPru_SelectedIndexChanged, which is why a test and a sport are selected
    ''' whenever this button can be clicked.
    ''' </summary>
    Private Sub BtnAnadirFase_Click(sender As Object, e As EventArgs) Handles BtnAnadirFase.Click
        Dim sqltmp As String
        Dim odbcCnn7 As OdbcConnection
        Dim regsTmp As Integer
        If Trim(TxtFase.Text) = "" Then
            MsgBox("Hay que dar un nombre a la fase", MsgBoxStyle.Critical)
            Exit Sub
        End If

        sqltmp = "INSERT INTO Conceptos ("
        sqltmp = sqltmp & "idTipo"
        sqltmp = sqltmp & ",nbConcepto"
        sqltmp = sqltmp & ",abrConcepto"
        sqltmp = sqltmp & ",idConceptoElvitra"
        sqltmp = sqltmp & ",idConcepto"
        sqltmp = sqltmp & ",nbConceptoING"
        sqltmp = sqltmp & ",nbConceptoGsm"
        sqltmp = sqltmp & ",idTipoParticipante"
        sqltmp = sqltmp & ",HistoricoRes"
        sqltmp = sqltmp & ") VALUES ("
        GetCampoResultado(Trim(cbDep.SelectedItem.indicealfa), "idDeporteStats")
        sqltmp = sqltmp & Trim(56)
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(TxtFase.Text)) & "'"
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(TxtFase.Text)) & "'"
        ' idConceptoElvitra takes the sport indice, nbConceptoGsm takes the test indice as text,
        ' and idTipoParticipante is fixed at 0 for phases.
        sqltmp = sqltmp & "," & Trim(cbDep.SelectedItem.indice)
        sqltmp = sqltmp & "," & Trim(Trim(GetIdConceptoOlimpicoDefinidaEnGarbeto(56)))
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(TxtFaseING.Text)) & "'"
        sqltmp = sqltmp & ",'" & Trim(lstPru.SelectedItem.indice) & "'"
        sqltmp = sqltmp & ",0"
        If ChkClfG.CheckState = CheckState.Checked Then
            'es una clasificación acumulada de varias Fases
            sqltmp = sqltmp & ",'8'"
        Else
            ' fase normal
            sqltmp = sqltmp & ",'3'"
        End If
        sqltmp = sqltmp & ")"
        Try
            Dim comm7 As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            regsTmp = comm7.ExecuteNonQuery
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        If regsTmp > 0 Then
            MsgBox("Fase Añadida", MsgBoxStyle.Information)
        End If

        ' Phases of the current test are reloaded, and the name and phase selection are cleared
        ' for the next add.
        Cargar_Fases_Stats(Nothing, cbFase, "C", cbDep.SelectedItem.indice, lstPru.SelectedItem.indice)
        TxtFase.Text = ""
        cbFase.SelectedIndex = -1
        cbFase.Text = ""
    End Sub

    ''' <summary>
    ''' Updates the selected phase, matched by idTipo 56 and cbFase's indice. Only the names and the
    ''' '8'/'3' classification code change, so the link to the test stays fixed.
    ''' </summary>
    Private Sub BtnModifFase_Click(sender As Object, e As EventArgs) Handles BtnModifFase.Click
        Dim sqltmp As String
        Dim odbcCnn7 As OdbcConnection
        Dim regsTmp As Integer
        If Trim(TxtFase.Text) = "" Then
            MsgBox("Hay que dar un nombre a la Fase", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If cbFase.SelectedIndex < 0 Then
            MsgBox("Hay que elegir una Fase.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        sqltmp = "UPDATE Conceptos SET "
        sqltmp = sqltmp & "nbConcepto='" & FormatMysqlText(Trim(TxtFase.Text)) & "'"
        sqltmp = sqltmp & ",abrConcepto='" & FormatMysqlText(Trim(TxtFase.Text)) & "'"
        sqltmp = sqltmp & ",nbConceptoING='" & FormatMysqlText(Trim(TxtFaseING.Text)) & "'"
        If ChkClfG.CheckState = CheckState.Checked Then
            'es una clasificación acumulada de varias Fases
            sqltmp = sqltmp & ",HistoricoRes='8'"
        Else
            sqltmp = sqltmp & ",HistoricoRes='3'"
        End If

        sqltmp = sqltmp & " WHERE idTipo = " & Trim(56)
        sqltmp = sqltmp & " AND idConcepto = " & Trim(cbFase.SelectedItem.indice)
        Try
            Dim comm7 As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            regsTmp = comm7.ExecuteNonQuery
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        If regsTmp > 0 Then
            MsgBox("Fase Modificada.", MsgBoxStyle.Information)
        End If
        ' After saving, no phase is selected, so the series frame closes and the buttons return to
        ' add mode.
        Cargar_Fases_Stats(Nothing, cbFase, "C", cbDep.SelectedItem.indice, lstPru.SelectedItem.indice)
        cbFase.SelectedIndex = -1
        cbFase.Text = ""
        TxtFase.Text = ""
        FrameSerie.Visible = False
        BtnAnadirFase.Visible = True
        BtnModifFase.Visible = False

    End Sub

    ''' <summary>
    ''' Selecting a phase opens the series frame and loads series for the sport, test and phase
    ''' indices. ChkClfG is ticked when the ClfGeneral value is "8", the code the add and modify
    ''' handlers write for an accumulated classification. For example, a phase saved with the box
    ''' ticked stores '8' and comes back ticked when reselected.
    ''' </summary>
    Private Sub cbFase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFase.SelectedIndexChanged
        If cbFase.SelectedIndex > -1 Then
            FrameSerie.Visible = True
            Cargar_Series_Stats(Nothing, CbSerie, "C", cbDep.SelectedItem.indice, lstPru.SelectedItem.indice, cbFase.SelectedItem.indice)
            TxtFase.Text = cbFase.SelectedItem.nombre
            TxtFaseING.Text = GetParamConcepto(TipoConceptos.FasesStats, cbFase.SelectedItem.indice, "nbConceptoING")

            If GetCampoResultado(Trim(cbFase.SelectedItem.indicealfa), "ClfGeneral") = "8" Then
                ChkClfG.CheckState = CheckState.Checked
            Else
                ChkClfG.CheckState = CheckState.Unchecked
            End If

            BtnAnadirFase.Visible = False
            BtnModifFase.Visible = True
            BtnModifSerie.Visible = False
            BtnAnadirSerie.Visible = True
            ChkClf.Enabled = True
            ChkMedallas.Enabled = True
            BtnAnadirSerie.Visible = True
            TxtSerie.Text = ""
            TxtSerieING.Text = ""
            BtnAnadirFase.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Updates the selected series, matched by idTipo 57 and CbSerie's indice. A name and a
    ''' selection are required.
    ''' </summary>
    Private Sub BtnModifSerie_Click(sender As Object, e As EventArgs) Handles BtnModifSerie.Click
        Dim sqltmp As String
        Dim odbcCnn7 As OdbcConnection
        Dim regsTmp As Integer
        If Trim(TxtSerie.Text) = "" Then
            MsgBox("Hay que dar un nombre a la Serie.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If CbSerie.SelectedIndex < 0 Then
            MsgBox("Hay que elegir una serie.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        sqltmp = "UPDATE Conceptos SET "
        sqltmp = sqltmp & "nbConcepto='" & FormatMysqlText(TxtSerie.Text) & "'"
        sqltmp = sqltmp & ",abrConcepto='" & FormatMysqlText(Trim(TxtSerie.Text)) & "'"
        sqltmp = sqltmp & ",nbConceptoING='" & FormatMysqlText(Trim(TxtSerieING.Text)) & "'"
        ' The checkbox pair maps to idTipoParticipante as follows: classification with medals
        ' gives 1, classification only gives 2, and neither gives 0. idConcepto is left unchanged
        ' by this update.
        If ChkClf.CheckState = CheckState.Checked Then
            If ChkMedallas.CheckState = CheckState.Unchecked Then
                sqltmp = sqltmp & ",idTipoParticipante=2"
            Else
                sqltmp = sqltmp & ",idTipoParticipante=1"
            End If
        Else
            sqltmp = sqltmp & ",idTipoParticipante=0"
        End If

        sqltmp = sqltmp & " WHERE idTipo = " & Trim(57)
        sqltmp = sqltmp & " AND idConcepto = " & Trim(CbSerie.SelectedItem.indice)
        Try
            Dim comm7 As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            regsTmp = comm7.ExecuteNonQuery
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        If regsTmp > 0 Then
            MsgBox("Serie Modificada.", MsgBoxStyle.Information)
        End If
        ' The series of the current phase are reloaded, and the form returns to series add mode.
        Cargar_Series_Stats(Nothing, CbSerie, "C", cbDep.SelectedItem.indice, lstPru.SelectedItem.indice, cbFase.SelectedItem.indice)
        CbSerie.SelectedIndex = -1
        CbSerie.Text = ""
        TxtSerie.Text = ""
        ChkClf.Enabled = True
        ChkMedallas.Enabled = True
        BtnModifSerie.Visible = False
        BtnAnadirSerie.Visible = True

    End Sub

    ''' <summary>
    ''' Adds a series with idTipo 57 under the selected test and phase. A classification series is
    ''' first checked for a duplicate.
    ''' </summary>
    Private Sub BtnAnadirSerie_Click(sender As Object, e As EventArgs) Handles BtnAnadirSerie.Click
        Dim sqltmp As String
        Dim rsTmp As DataTable
        Dim odbcCnn7 As OdbcConnection
        Dim regsTmp As Integer
        Dim comm7 As OdbcCommand
        If Trim(TxtSerie.Text) = "" Then
            MsgBox("Hay que dar un nombre a la serie", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' A classification series gets the derived id 1000000 plus the phase indice; for example,
        ' phase 42 gives 1000042. Looking up that exact id before inserting limits each phase to
        ' one classification series. If any row is found, the handler warns and exits without
        ' inserting.
        If ChkClf.CheckState = CheckState.Checked Then
            ' comprueba si la fase a la que se va aañadir la serie, ya tiene una serie de clasificación
            sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(57)
            sqltmp = sqltmp & " AND idConcepto  = " & Trim(1000000 + cbFase.SelectedItem.indice)
            rsTmp = New DataTable
            Try
                Dim da7 As OdbcDataAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
                da7.Fill(rsTmp)
                da7.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            If rsTmp.Rows.Count > 0 Then
                MsgBox("LA FASE SELECIONADA YA TIENE UNA SERIE DE CLASIFICACION ACUMULADA", MsgBoxStyle.Critical, "ATENCIÓN")
                rsTmp = Nothing
                Exit Sub
            End If
            rsTmp = Nothing
        End If
        ' The column order here differs from the test and phase inserts, and the values below
        ' follow this list.
        sqltmp = "INSERT INTO Conceptos ("
        sqltmp = sqltmp & "idTipo"
        sqltmp = sqltmp & ",nbConcepto"
        sqltmp = sqltmp & ",idConceptoElvitra"
        sqltmp = sqltmp & ",idConcepto"
        sqltmp = sqltmp & ",idTipoParticipante"
        sqltmp = sqltmp & ",nbConceptoING"
        sqltmp = sqltmp & ",abrConcepto"
        sqltmp = sqltmp & ",abrConceptoElvitra"
        sqltmp = sqltmp & ",nbConceptoGsm"
        sqltmp = sqltmp & ",HistoricoRes"
        sqltmp = sqltmp & ") VALUES ("
        Dim idDeporteStats As String
        idDeporteStats = GetCampoResultado(Trim(cbDep.SelectedItem.indicealfa), "idDeporteStats")
        sqltmp = sqltmp & Trim(57)
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(TxtSerie.Text)) & "'"
        sqltmp = sqltmp & "," & Trim(cbDep.SelectedItem.indice)
        ' A classification series takes the derived id and flag 2 (no medals) or 1 (final with
        ' medals). An ordinary series takes a new id from
        ' GetIdConceptoOlimpicoDefinidaEnGarbeto(57) and flag 0. These are the same codes
        ' CbSerie_SelectedIndexChanged reads back as ClfFase.
        If ChkClf.CheckState = CheckState.Checked Then
            'serie de clasificacion
            sqltmp = sqltmp & "," & Trim(1000000 + cbFase.SelectedItem.indice) 'idConcepto
            If ChkMedallas.CheckState = CheckState.Unchecked Then
                'sólo indican la clasificación y no asigna medalla
                sqltmp = sqltmp & ",2" 'idTipoParticipante
            Else
                'es la clasificación final de la prueba
                sqltmp = sqltmp & ",1" 'idTipoParticipante
            End If
        Else
            'la serie es un enfrentamiento normal de clasificación
            sqltmp = sqltmp & "," & Trim(Trim(GetIdConceptoOlimpicoDefinidaEnGarbeto(57)))
            sqltmp = sqltmp & ",0" 'idTipoParticipante
        End If
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(TxtSerieING.Text)) & "'"
        sqltmp = sqltmp & ",'" & FormatMysqlText(Trim(TxtSerie.Text)) & "'"
        ' abrConceptoElvitra is fixed at '0'. nbConceptoGsm stores the test indice and
        ' HistoricoRes the phase indice, which tie the series to its parents.
        sqltmp = sqltmp & ",'0'"
        sqltmp = sqltmp & ",'" & Trim(lstPru.SelectedItem.indice) & "'"
        sqltmp = sqltmp & ",'" & Trim(cbFase.SelectedItem.indice) & "'"
        sqltmp = sqltmp & ")"
        Try
            comm7 = New OdbcCommand(sqltmp, odbcMysql)
            regsTmp = comm7.ExecuteNonQuery
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        If regsTmp > 0 Then
            MsgBox("Serie Añadida", MsgBoxStyle.Information)
        End If

        ' The series list is reloaded and the name fields are cleared, while the checkboxes keep
        ' their state for the next add.
        Cargar_Series_Stats(Nothing, CbSerie, "C", cbDep.SelectedItem.indice, lstPru.SelectedItem.indice, cbFase.SelectedItem.indice)
        CbSerie.SelectedIndex = -1
        CbSerie.Text = ""
        TxtSerie.Text = ""
        TxtSerieING.Text = ""
    End Sub

    ''' <summary>
    ''' Selecting a series fills its names and sets the checkboxes from ClfFase. "1" checks both
    ''' boxes, "2" checks classification only, and "0" checks neither and hides the medal box. The
    ''' If that follows makes any other value, including an empty one, end the same as "0". The form
    ''' then switches to modify mode.
    ''' </summary>
    Private Sub CbSerie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbSerie.SelectedIndexChanged
        If CbSerie.SelectedIndex > -1 Then
            TxtSerie.Text = CbSerie.SelectedItem.nombre
            Dim sqltmp As String
            sqltmp = CbSerie.SelectedItem.indicealfa
            TxtSerieING.Text = GetParamConcepto(TipoConceptos.JornadasStats, CbSerie.SelectedItem.indice, "nbConceptoING")

            Dim ClfFase As String
            ClfFase = GetCampoResultado(sqltmp, "ClfFase")
            Select Case ClfFase
                Case "0"
                    ChkMedallas.Visible = False
                    ChkClf.CheckState = CheckState.Unchecked
                    ChkMedallas.CheckState = CheckState.Unchecked
                Case "1"
                    ChkMedallas.Visible = True
                    ChkClf.CheckState = CheckState.Checked
                    ChkMedallas.CheckState = CheckState.Checked
                Case "2"
                    ChkMedallas.Visible = True
                    ChkClf.CheckState = CheckState.Checked
                    ChkMedallas.CheckState = CheckState.Unchecked

            End Select
            If ClfFase = "1" Or ClfFase = "2" Then
                ChkClf.CheckState = CheckState.Checked
                ChkClf.CheckState = CheckState.Checked
            Else
                ChkMedallas.Visible = False
                ChkClf.CheckState = CheckState.Unchecked
                ChkMedallas.CheckState = CheckState.Unchecked
            End If
            ChkClf.Enabled = True
            ChkMedallas.Enabled = True
            BtnModifSerie.Visible = True
            BtnAnadirSerie.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' The medal box is only shown alongside classification. Unchecking classification also clears
    ''' medals, so medals without classification can never be saved.
    ''' </summary>
    Private Sub ChkClf_CheckedChanged(sender As Object, e As EventArgs) Handles ChkClf.CheckedChanged
        If ChkClf.CheckState = CheckState.Checked Then
            ChkMedallas.Visible = True
        Else
            ChkMedallas.Visible = False
            ChkMedallas.CheckState = CheckState.Unchecked
        End If

    End Sub
    ''' <summary>
    ''' Returns the series section to add mode. Unchecking ChkClf raises ChkClf_CheckedChanged,
    ''' which hides the medal box when the state actually changes; setting Visible afterwards
    ''' overrides that, so the medal box ends up shown.
    ''' </summary>
    Private Sub BtnCancelSerie_Click(sender As Object, e As EventArgs) Handles BtnCancelSerie.Click
        TxtSerie.Text = ""
        TxtSerieING.Text = ""
        CbSerie.SelectedIndex = -1
        CbSerie.Text = ""
        ChkClf.CheckState = CheckState.Unchecked
        ChkMedallas.CheckState = CheckState.Unchecked
        ChkMedallas.Visible = True
        BtnModifSerie.Visible = False
        BtnAnadirSerie.Visible = True

    End Sub

    ''' <summary>
    ''' Clears both the series and the phase inputs, closes the series frame and returns the phase
    ''' section to add mode. Setting cbFase to -1 raises its handler, which does nothing for -1.
    ''' </summary>
    Private Sub BtnCancelarFase_Click(sender As Object, e As EventArgs) Handles BtnCancelarFase.Click
        FrameSerie.Visible = False
        TxtSerie.Text = ""
        TxtSerieING.Text = ""
        CbSerie.SelectedIndex = -1
        CbSerie.Text = ""
        ChkClf.CheckState = CheckState.Unchecked
        ChkMedallas.CheckState = CheckState.Unchecked
        ChkMedallas.Visible = True
        TxtFase.Text = ""
        TxtFaseING.Text = ""
        cbFase.SelectedIndex = -1
        cbFase.Text = ""
        BtnAnadirFase.Visible = True
        BtnModifFase.Visible = False
        ChkClfG.CheckState = CheckState.Unchecked


    End Sub

    ''' <summary>
    ''' Closes the phase and series frames, clears the test inputs and returns to add mode, while
    ''' the loaded test list stays in place. Setting lstPru to -1 raises its handler, which ignores
    ''' -1.
    ''' </summary>
    Private Sub BtnCancelarPrueba_Click(sender As Object, e As EventArgs) Handles BtnCancelarPrueba.Click
        FrameFases.Visible = False
        FrameSerie.Visible = False
        txtPru.Text = ""
        TxtDesIng.Text = ""
        lstPru.SelectedIndex = -1
        cbEnfrentamiento.SelectedIndex = -1
        CbParticipante.SelectedIndex = -1
        cbEnfrentamiento.Text = ""
        CbParticipante.Text = ""
        BtnModificarPrb.Visible = False
        btnAnadirPrb.Visible = True

    End Sub
End Class
