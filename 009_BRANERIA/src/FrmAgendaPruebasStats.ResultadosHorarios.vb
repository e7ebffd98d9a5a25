Partial Public Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form

    Private Sub btnResultados_Click(sender As Object, e As EventArgs) Handles btnResultados.Click

        Call resetStrPruebaSel()
        'datos necesarios para modificar el resultado

        ' FORM El campo Agenda siempre esta informado ya que tiene un valor por defecto
        'y no se puede modificar 

        'FORM EL CAMPO DEPORTE siempre esta informado tiene un valor por defecto

        'si quiere cambiar de deporte debe poner una fecha 

        strPruebaSel.idAgenda = Trim(DG1.Item(COL_FLEXCAL_IDCAL, iRowActual).Value)
        ' Items(SelectedIndex) throws when nothing is selected. This handler relies on the
        ' defaults keeping each of these combos filled.
        strPruebaSel.idDeporte = cbDep.Items(cbDep.SelectedIndex).indice

        Dim strdeporte As String = cbDep.SelectedItem.indicealfa
        strPruebaSel.sidDeporteStats = GetCampoResultado(strdeporte, "abrDeporteStats")
        strPruebaSel.idDeporteStats = GetCampoResultado(strdeporte, "idDeporteStats")
        strPruebaSel.idTipoDeporte = GetCampoResultado(strdeporte, "idTipo")
        strPruebaSel.idCompe = iCodCampeonato
        strPruebaSel.idSeason = idTemporada


        'FORM EL CAMPO MODALIDAD siempre esta informado tiene un valor por defecto
        strPruebaSel.idModalidad = cbMod.Items(cbMod.SelectedIndex).indice

        ' FORM EL CAMPO PRUEBA siempre esta informado tiene un valor por defecto
        strPruebaSel.idPrueba = cbPru.Items(cbPru.SelectedIndex).indice
        Dim strPrueba As String = cbPru.SelectedItem.indicealfa

        ' SelectedItem is Nothing when no match type is chosen, so the late-bound .indice call
        ' is skipped and this falls back to 0, as BtnActHora does.
        If CbEnf.SelectedIndex > -1 Then
            strPruebaSel.idTipoEnfrentamiento = CbEnf.SelectedItem.indice
        Else
            strPruebaSel.idTipoEnfrentamiento = 0
        End If
        strPruebaSel.idTipoParticipante = GetCampoResultado(strPrueba, "idTipoParticipante")

        ' EL campo fase  siempre esta informado tiene un valor por defecto
        strPruebaSel.idFase = cbFas.SelectedItem.indice

        ' A series is optional here. Zero stands for no series.
        If CbSerie.SelectedIndex > -1 Then
            strPruebaSel.idSerie = CbSerie.SelectedItem.indice
        Else
            strPruebaSel.idSerie = 0
        End If

        'idEventStats

        strPruebaSel.idEventStats = Trim(DG1.Item(COL_FLEXCAL_IDEVENTSSTATS, iRowActual).Value)

        strPruebaSel.idTipoParticipante = Trim(DG1.Item(COL_FLEXCAL_ID_PARTICIPANTE, iRowActual).Value)

        strPruebaSel.idEstado = cbEstado.SelectedItem.indice
        ' Set before ShowDialog, so it already holds 1 while the results dialog is open.
        iProcedencia = 1
        Dim f As New FrmResultadosStats
        f.ShowDialog()


        'carmbiamos 
        Dim ival As Integer = 0
        ' strPruebaSel.idEstado is read again after the dialog closes, and that value drives the
        ' combo, the grid cell and the label below. If no item matches, the combo keeps its
        ' previous selection.
        For ival = 0 To cbEstado.Items.Count - 1
            If cbEstado.Items(ival).indice = strPruebaSel.idEstado Then cbEstado.SelectedIndex = ival
        Next

        ' The cell gets the state code as text. The label in COL_FLEXCAL_RES is derived from the
        ' same code just below.
        DG1.Rows(iRowActual).Cells(COL_FLEXCAL_IDEST).Value = Trim(strPruebaSel.idEstado)

        ' Only codes 0, 1, 7, 8, 9 and 100 have their own label. Any other code, for example 2 to
        ' 6, shows DESC. on blue.
        Select Case strPruebaSel.idEstado
            Case 0 'si cerramos sin poner estado este vendra sin datos, como consecuencia de poner un estado distinto
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Value = "S.C."
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Green
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
            Case 1 'estado Disputado
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Value = "DISP."
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Orange
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
            Case 7 'estado Finalizado
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Value = "FIN"
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Red
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
            Case 8 'estado suspendida
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Value = "SUSP."
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Yellow
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.Black
            Case 9 'estado APLAZADA
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Value = "APLA."
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Yellow
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.Black
            Case 100 'estado CANCELADA
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Value = "CANC."
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Black
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
            Case Else
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Value = "DESC."
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Blue
                DG1.Rows(iRowActual).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
        End Select

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Call Limpiar_Campos(1)
    End Sub


    ''' <summary>
    ''' Returns an empty string when every check passes, otherwise the message for the first failing
    ''' field. Checks run in this order and stop at the first failure.
    ''' </summary>
    Function CheckCamposEntrada() As String
        CheckCamposEntrada = ""

        If cbFechas.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir una fecha."
            Exit Function
        End If
        ' The time is optional. Only its length is checked, so 0930 passes and 930 fails. The
        ' length is taken from the untrimmed text, so a leading or trailing space counts toward
        ' the four characters.
        If Trim(txtHorPek.Text) <> "" Then
            If Len(txtHorPek.Text) <> 4 Then
                CheckCamposEntrada = "Hay que introducir una hora correct(hhmm)."
                Exit Function
            End If
        End If

        If cbDep.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir un deporte."
            Exit Function
        End If

        If cbMod.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir una modalidad."
            Exit Function
        End If

        If cbPru.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir una prueba."
            Exit Function
        End If

        If cbFas.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir una Fase."
            Exit Function
        End If
        Dim iSerieCount As Int16 = CbSerie.Items.Count
        If CbEstadios.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir un estadio."
            Exit Function
        End If

        If CbTv.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir una TV."
            Exit Function
        End If

        If cbEstado.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir un estado."
            Exit Function
        End If

        If CbEnf.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir un tipo de enfrentamiento."
            Exit Function
        End If


        If cbMedalla.SelectedIndex < 0 Then
            CheckCamposEntrada = "Hay que elegir una medalla en juego."
            Exit Function
        End If
    End Function

    Private Sub btnDirecto_Click(sender As Object, e As EventArgs) Handles btnDirecto.Click


        Call resetStrPruebaSel()

        strPruebaSel.idAgenda = Trim(DG1.Item(COL_FLEXCAL_IDCAL, iRowActual).Value)
        strPruebaSel.idDeporte = cbDep.Items(cbDep.SelectedIndex).indice

        Dim strdeporte As String = cbDep.SelectedItem.indicealfa
        strPruebaSel.sidDeporteStats = GetCampoResultado(strdeporte, "abrDeporteStats")
        strPruebaSel.idDeporteStats = GetCampoResultado(strdeporte, "idDeporteStats")
        strPruebaSel.idTipoDeporte = GetCampoResultado(strdeporte, "idTipo")
        strPruebaSel.idCompe = iCodCampeonato
        strPruebaSel.idSeason = idTemporada

        strPruebaSel.idModalidad = cbMod.Items(cbMod.SelectedIndex).indice

        strPruebaSel.idPrueba = cbPru.Items(cbPru.SelectedIndex).indice

        Dim strPrueba As String = cbPru.SelectedItem.indicealfa
        strPruebaSel.idTipoParticipante = GetCampoResultado(strPrueba, "idTipoParticipante")

        ' Here the match type comes from the grid row, not from CbEnf as in btnResultados.
        strPruebaSel.idTipoEnfrentamiento = Trim(DG1.Item(COL_FLEXCAL_ID_TIPO_ENFRENTAMIENTO, iRowActual).Value)

        strPruebaSel.idFase = cbFas.SelectedItem.indice

        If CbSerie.SelectedIndex > -1 Then
            strPruebaSel.idSerie = CbSerie.SelectedItem.indice
        Else
            strPruebaSel.idSerie = 0
        End If

        'idEventStats

        strPruebaSel.idEventStats = Trim(DG1.Item(COL_FLEXCAL_IDEVENTSSTATS, iRowActual).Value)

        Dim f As New FrmDirectos
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' The loop does not stop at the first match, so the last item with this indice wins. With no
    ''' match, the current selection is left unchanged.
    ''' </summary>
    Sub SeleccionarTV(idTV As Integer)
        Dim intcbItems As Int16
        ' The counter is Int16, so the loop assumes fewer than 32768 items.
        For intcbItems = 0 To CbTv.Items.Count - 1
            If CbTv.Items(intcbItems).indice = idTV Then
                CbTv.SelectedIndex = intcbItems
            End If
        Next
    End Sub


    Private Sub CbEnf_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbEnf.SelectedIndexChanged
        If CbEnf.SelectedIndex > -1 Then
            If (CbEnf.SelectedItem.indice > 2) And (CbEnf.SelectedItem.indice < 7) Then
            End If
        End If
    End Sub

    Private Sub BtnActHora_Click(sender As Object, e As EventArgs) Handles BtnActHora.Click
        If cbPru.SelectedIndex = -1 Then
            MsgBox("Hay que elegir una prueba.", MsgBoxStyle.Critical, "atención")
            Exit Sub
        End If
        If cbFas.SelectedIndex = -1 Then
            MsgBox("Hay que elegir una fase.", MsgBoxStyle.Critical, "atención")
            Exit Sub
        End If
        ' Unlike Button1, this update requires a series, so idSerie is taken from CbSerie.
        If CbSerie.SelectedIndex = -1 Then
            MsgBox("Hay que elegir una serie.", MsgBoxStyle.Critical, "atención")
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        Call resetStrPruebaSel()
        'datos necesarios para modificar la hora


        'FORM El campo Agenda siempre esta informado ya que tiene un valor por defecto
        'y no se puede modificar 
        strPruebaSel.idAgenda = Trim(DG1.Item(COL_FLEXCAL_IDCAL, iRowActual).Value)

        'FORM EL CAMPO DEPORTE siempre esta informado tiene un valor por defecto

        'si quiere cambiar de deporte debe poner una fecha 
        strPruebaSel.idDeporte = cbDep.Items(cbDep.SelectedIndex).indice
        Dim strdeporte As String = cbDep.SelectedItem.indicealfa
        strPruebaSel.sidDeporteStats = GetCampoResultado(strdeporte, "abrDeporteStats")
        strPruebaSel.idDeporteStats = GetCampoResultado(strdeporte, "idDeporteStats")
        strPruebaSel.idTipoDeporte = GetCampoResultado(strdeporte, "idTipo")
        strPruebaSel.idCompe = iCodCampeonato
        strPruebaSel.idSeason = idTemporada
        'FORM EL CAMPO MODALIDAD siempre esta informado tiene un valor por defecto
        strPruebaSel.idModalidad = cbMod.Items(cbMod.SelectedIndex).indice

        ' FORM EL CAMPO PRUEBA siempre esta informado tiene un valor por defecto
        strPruebaSel.idPrueba = cbPru.Items(cbPru.SelectedIndex).indice
        Dim strPrueba As String = cbPru.SelectedItem.indicealfa

        ' Falls back to 0 when no match type is selected and SelectedItem is Nothing.
        Try
            strPruebaSel.idTipoEnfrentamiento = CbEnf.SelectedItem.indice
        Catch ex As Exception
            strPruebaSel.idTipoEnfrentamiento = 0
        End Try
        strPruebaSel.idTipoParticipante = GetCampoResultado(strPrueba, "idTipoParticipante")


        ' FORM EL campo fase  siempre esta informado tiene un valor por defecto
        strPruebaSel.idFase = cbFas.SelectedItem.indice

        ' FORM el campo Serie  siempre esta informado tiene un valor por defecto
        If CbSerie.SelectedIndex > -1 Then
            strPruebaSel.idSerie = CbSerie.SelectedItem.indice
        Else
            strPruebaSel.idSerie = 0
        End If

        strPruebaSel.idEventStats = Trim(DG1.Item(COL_FLEXCAL_IDEVENTSSTATS, iRowActual).Value)

        strPruebaSel.idTipoParticipante = Trim(DG1.Item(COL_FLEXCAL_ID_PARTICIPANTE, iRowActual).Value)

        ' Falls back to 0 when no state is selected.
        Try
            strPruebaSel.idEstado = cbEstado.SelectedItem.indice
        Catch ex As Exception
            strPruebaSel.idEstado = 0
        End Try


        Call ActualizarHorario_Evento()
        Cursor = Cursors.Default
        MsgBox("Fin de proceso")
    End Sub

    ''' <summary>
    ''' Only test and phase are validated. Series, state and match type are sent as 0 below,
    ''' whatever the combos hold.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim strPrueba As String

        If cbPru.SelectedIndex = -1 Then
            MsgBox("Hay que elegir una prueba.", MsgBoxStyle.Critical, "atención")
            Exit Sub
        End If

        If cbFas.SelectedIndex = -1 Then
            MsgBox("Hay que elegir una Fase.", MsgBoxStyle.Critical, "atención")
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        Call resetStrPruebaSel()
        'datos necesarios para modificar la hora

        ' FORM EL CAMPO DEPORTE siempre esta informado tiene un valor por defecto

        'si quiere cambiar de deporte debe poner una fecha 
        strPruebaSel.idDeporte = cbDep.Items(cbDep.SelectedIndex).indice
        ' The sport's indicealfa is the key for every GetCampoResultado lookup of sport data.
        Dim strdeporte As String = cbDep.SelectedItem.indicealfa
        strPruebaSel.sidDeporteStats = GetCampoResultado(strdeporte, "abrDeporteStats")
        strPruebaSel.idDeporteStats = GetCampoResultado(strdeporte, "idDeporteStats")
        strPruebaSel.idTipoDeporte = GetCampoResultado(strdeporte, "idTipo")
        strPruebaSel.idCompe = iCodCampeonato
        strPruebaSel.idSeason = idTemporada
        'FORM EL CAMPO MODALIDAD siempre esta informado tiene un valor por defecto
        strPruebaSel.idModalidad = cbMod.Items(cbMod.SelectedIndex).indice
        ' FORM EL CAMPO PRUEBA siempre esta informado tiene un valor por defecto
        strPruebaSel.idPrueba = cbPru.Items(cbPru.SelectedIndex).indice
        strPrueba = cbPru.SelectedItem.indicealfa
        'No lo relleno porque sino me guarda mal los resultados
        'con el valor de la hora porque hay pruebas sin hora.
        'el resto de datos de localizacion no los necesito.

        strPruebaSel.idTipoEnfrentamiento = 0
        strPruebaSel.idTipoParticipante = GetCampoResultado(strPrueba, "idTipoParticipante")
        strPruebaSel.idFase = cbFas.SelectedItem.indice

        ' idAgenda and idEventStats are not set in this handler, so they keep whatever
        ' resetStrPruebaSel left in them.
        strPruebaSel.idSerie = 0

        strPruebaSel.idEstado = 0

        Call ActualizarHorario_Evento()
        Cursor = Cursors.Default
        MsgBox("Fin de proceso")

    End Sub

End Class
