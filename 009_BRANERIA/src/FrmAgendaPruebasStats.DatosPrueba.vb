' Loads the selected calendar-grid row into the edit controls, clears those controls in cascading
' levels, switches the action buttons by mode and deletes the selected event from the database.
' Sacar_Datos_Prueba_Stats reads row iRowActual of DG1 and selects the combo items whose indice
' matches each cell. It also derives a shifted time and date, then sets iOpcionCal to 2 so
' Activar_Desactivar_Botones shows edit buttons. The delete handler relies on idAgendaPruebaSel
' stored by that load, then reloads the grid and clears at level 4. State shared through form
' fields includes iRowActual, idAgendaPruebaSel, iOpcionCal, iCodCampeonato and the odbcMysql
' connection.
Imports System.Data.Odbc
Partial Public Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each lookup loop compares the cell with the late-bound indice of the combo items and stops
    ''' at the first match; when nothing matches, the combo keeps its previous selection.
    ''' </summary>
    Public Sub Sacar_Datos_Prueba_Stats()
        Dim sIndice As String

        Dim i As Int16

        ' Kept so btnEliminar_Click knows which calendar row to delete.
        idAgendaPruebaSel = DG1.Item(COL_FLEXCAL_IDCAL, iRowActual).Value

        sIndice = DG1.Item(COL_FLEXCAL_IDDEPORTE, iRowActual).Value
        ' The sport id is compared as a number here, while most other combos compare the raw cell
        ' value with indice.
        For i = 0 To cbDep.Items.Count - 1
            If cbDep.Items(i).indice = CInt(sIndice) Then
                cbDep.SelectedIndex = i
                Exit For
            End If
        Next

        sIndice = DG1.Item(COL_FLEXCAL_IDMOD, iRowActual).Value
        For i = 0 To cbMod.Items.Count - 1
            If cbMod.Items(i).indice = sIndice Then
                cbMod.SelectedIndex = i
                Exit For
            End If
        Next

        sIndice = DG1.Item(COL_FLEXCAL_IDPRU, iRowActual).Value
        For i = 0 To cbPru.Items.Count - 1
            If cbPru.Items(i).indice = sIndice Then
                cbPru.SelectedIndex = i
                Exit For
            End If
        Next

        sIndice = DG1.Item(COL_FLEXCAL_IDFAS, iRowActual).Value
        For i = 0 To cbFas.Items.Count - 1
            If cbFas.Items(i).indice = sIndice Then
                cbFas.SelectedIndex = i
                Exit For
            End If
        Next

        sIndice = DG1.Item(COL_FLEXCAL_IDSERIE, iRowActual).Value
        For i = 0 To CbSerie.Items.Count - 1
            If CbSerie.Items(i).indice = sIndice Then
                CbSerie.SelectedIndex = i
                Exit For
            End If
        Next

        Txt_Utc.Text = Trim(DG1.Item(COL_FLEXCAL_HORAO, iRowActual).Value)

        ' Hyphens are stripped to match the cbFechas key format, e.g. "2012-02-29" becomes
        ' "20120229".
        sIndice = DG1.Item(COL_FLEXCAL_FEC, iRowActual).Value
        sIndice = Replace(sIndice, "-", "")
        For i = 0 To cbFechas.Items.Count - 1
            If sIndice = cbFechas.Items(i).indice Then
                cbFechas.SelectedIndex = i
            End If
        Next

        For i = 0 To cbFechas.Items.Count - 1
            If cbFechas.Items(i).indice = sIndice Then
                cbFechas.SelectedIndex = i
                Exit For
            End If
        Next

        ' Rebuilds a "yyyy-mm-ddThh:mm" text from the date cell (characters 1-4, 6-7, 9-10) and
        ' the hour cell.
        sIndice = DG1.Item(COL_FLEXCAL_FEC, iRowActual).Value
        Dim dfecha As Date
        If sIndice <> "" Then
            txtHora.Text = Mid(sIndice, 1, 4) + "-" + Mid(sIndice, 6, 2) + "-" + Mid(sIndice, 9, 2)
            sIndice = DG1.Item(COL_FLEXCAL_HOR, iRowActual).Value
            If sIndice <> "" Then
                ' An hour cell of "1830" gives "T18:30", so "2012-02-29" plus "1830" yields
                ' "2012-02-29T18:30".
                txtHora.Text += "T" + Mid(sIndice, 1, 2) + ":" + Mid(sIndice, 3)
            Else
                txtHora.Text += "T"
            End If
            sIndice = txtHora.Text
            ' With an hour the text has 16 characters and takes the time branch; with an empty
            ' hour cell it is "2012-02-29T" (11 characters) and takes the date-only branch.
            If Len(Trim(sIndice)) > 12 Then
                Try
                    ' The Mid substrings are converted implicitly to Integer for the Date
                    ' constructor; non-numeric or out-of-range parts throw and fall into the
                    ' Catch.
                    dfecha = New Date(Mid(sIndice, 1, 4), Mid(sIndice, 6, 2), Mid(sIndice, 9, 2), Mid(sIndice, 12, 2), Mid(sIndice, 15, 2), "00")
                    ' Subtracts NumericUpDownH hours. For 18:30 with 7 the result is 11:30 on the
                    ' same day. For 03:00 with 7 it is 20:00 on the previous day, and sIndice then
                    ' holds that earlier yyyymmdd, so the later cbFechas lookup follows the
                    ' shifted date.
                    dfecha = dfecha.AddHours(-NumericUpDownH.Value)
                    txtHorPek.Text = String.Format("{0:00}", dfecha.Hour) + String.Format("{0:00}", dfecha.Minute)
                    sIndice = String.Format("{0:0000}", dfecha.Year) + String.Format("{0:00}", dfecha.Month) + String.Format("{0:00}", dfecha.Day)
                Catch ex As Exception
                    ' When parsing fails, the current local time shifted by the same hours is used
                    ' instead, and cbFechas is matched against today's shifted date.
                    dfecha = My.Computer.Clock.LocalTime
                    dfecha = dfecha.AddHours(-NumericUpDownH.Value)
                    txtHorPek.Text = String.Format("{0:00}", dfecha.Hour) + String.Format("{0:00}", dfecha.Minute)
                    sIndice = String.Format("{0:0000}", dfecha.Year) + String.Format("{0:00}", dfecha.Month) + String.Format("{0:00}", dfecha.Day)
                End Try
            Else
                Try
                    ' Date-only case: no time is shown in txtHorPek, and sIndice keeps the
                    ' unshifted yyyymmdd from the first ten characters.
                    dfecha = New Date(Mid(sIndice, 1, 4), Mid(sIndice, 6, 2), Mid(sIndice, 9, 2))
                    txtHorPek.Text = ""
                    sIndice = Replace(Mid(sIndice, 1, 10), "-", "") '20120229
                Catch ex As Exception
                    dfecha = My.Computer.Clock.LocalTime
                    txtHorPek.Text = ""
                    ' With an empty key the following lookup only matches an item whose indice
                    ' equals that empty value.
                    sIndice = ""
                End Try
            End If
            ' This selection runs last, so it overrides the date chosen by the earlier loops
            ' whenever a match is found.
            For i = 0 To cbFechas.Items.Count - 1
                Dim sIndiceItem As String = cbFechas.Items(i).indice
                If cbFechas.Items(i).indice = sIndice Then
                    cbFechas.SelectedIndex = i
                    Exit For
                End If
            Next
        Else
            ' An empty date cell leaves cbFechas as set by the earlier loops and clears the
            ' shifted time.
            dfecha = Nothing
            txtHorPek.Text = ""
        End If

        ' The cells for both flags are checked only when the trimmed value is exactly "1"; any
        ' other value, including blank, clears the box.
        sIndice = Trim(DG1.Item(COL_FLEXCAL_IDESP, iRowActual).Value)
        chkESP.Checked = False
        If sIndice = "1" Then
            chkESP.Checked = True
        End If

        sIndice = Trim(DG1.Item(COL_FLEXCAL_IDDTO, iRowActual).Value)
        chkDTO.Checked = False
        If sIndice = "1" Then
            chkDTO.Checked = True
        End If

        sIndice = Trim(DG1.Item(COL_FLEXCAL_IDTV, iRowActual).Value)
        For i = 0 To CbTv.Items.Count - 1
            ' Val turns a blank cell into 0. Without Exit For, the last matching item wins.
            If CbTv.Items(i).indice = CInt(Val(sIndice)) Then
                CbTv.SelectedIndex = i
            End If
        Next

        sIndice = Trim(DG1.Item(COL_FLEXCAL_IDEST, iRowActual).Value)
        For i = 0 To cbEstado.Items.Count - 1
            If cbEstado.Items(i).indice = sIndice Then
                cbEstado.SelectedIndex = i
                Exit For
            End If
        Next

        sIndice = Trim(DG1.Item(COL_FLEXCAL_ID_TIPO_ENFRENTAMIENTO, iRowActual).Value)
        For i = 0 To CbEnf.Items.Count - 1
            If CbEnf.Items(i).indice = sIndice Then
                CbEnf.SelectedIndex = i
                Exit For
            End If
        Next

        sIndice = Trim(DG1.Item(COL_FLEXCAL_IDPTO, iRowActual).Value)
        For i = 0 To cbMedalla.Items.Count - 1
            If cbMedalla.Items(i).indice = CInt(sIndice) Then
                cbMedalla.SelectedIndex = i
            End If
        Next


        sIndice = Trim(DG1.Item(COL_FLEXCAL_IDESTADIO, iRowActual).Value)
        ' The stadium id text is converted implicitly to the Integer parameter; the name cell is
        ' passed so a missing stadium can be added.
        SeleccionarestadioEnCombo(sIndice, Trim(DG1.Item(COL_FLEXCAL_ESTADIO, iRowActual).Value))

        ' Mode 2 is the edit state. btnDirecto is shown only after the button update, because mode
        ' 2 hides it.
        iOpcionCal = 2
        Activar_Desactivar_Botones()
        If chkDTO.Checked = True Then
            btnDirecto.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Lower Desde values clear more. Level 1 empties the item lists of cbMod, cbPru, cbFas,
    ''' CbEstadios and CbSerie. Level 2 keeps cbMod, level 3 also keeps cbPru, and level 4 only
    ''' empties CbSerie. Any other value clears nothing but still runs the two calls at the end.
    ''' </summary>
    Public Sub Limpiar_Campos(ByVal Desde As Int16)
        Select Case Desde
            Case 1
                cbFechas.SelectedIndex = -1
                cbFechas.Text = ""
                cbMod.Items.Clear()
                cbMod.SelectedIndex = -1
                cbMod.Text = ""
                cbPru.Items.Clear()
                cbPru.SelectedIndex = -1
                cbPru.Text = ""
                cbFas.Items.Clear()
                cbFas.SelectedIndex = -1
                cbFas.Text = ""
                cbEstado.SelectedIndex = -1
                cbEstado.Text = ""
                CbTv.SelectedIndex = -1
                CbTv.Text = ""
                txtHorPek.Text = ""
                txtHora.Text = ""
                chkESP.Checked = False
                chkDTO.Checked = False
                CbEstadios.Items.Clear()
                CbEstadios.SelectedIndex = -1
                CbEstadios.Text = ""
                CbSerie.Items.Clear()
                CbSerie.SelectedIndex = -1
                CbSerie.Text = ""
                CbEnf.Text = ""
                CbEnf.SelectedIndex = -1
                cbMedalla.SelectedIndex = -1
            Case 2
                cbFechas.SelectedIndex = -1
                cbFechas.Text = ""
                cbPru.Items.Clear()
                cbPru.SelectedIndex = -1
                cbPru.Text = ""
                cbFas.Items.Clear()
                cbFas.SelectedIndex = -1
                cbFas.Text = ""
                cbEstado.Text = ""
                CbTv.SelectedIndex = -1
                CbTv.Text = ""
                chkESP.Checked = False
                chkDTO.Checked = False
                CbSerie.Items.Clear()
                CbSerie.SelectedIndex = -1
                CbSerie.Text = ""
                CbEnf.Text = ""
                CbEnf.SelectedIndex = -1
                cbMedalla.SelectedIndex = -1
            Case 3
                cbFechas.SelectedIndex = -1
                cbFechas.Text = ""
                cbFas.Items.Clear()
                cbFas.SelectedIndex = -1
                cbFas.Text = ""
                cbEstado.SelectedIndex = -1
                cbEstado.Text = ""
                CbTv.SelectedIndex = -1
                CbTv.Text = ""
                chkESP.Checked = False
                chkDTO.Checked = False
                CbSerie.Items.Clear()
                CbSerie.SelectedIndex = -1
                CbSerie.Text = ""
                CbEnf.Text = ""
                CbEnf.SelectedIndex = -1
                cbMedalla.SelectedIndex = -1
            Case 4
                cbFechas.SelectedIndex = -1
                cbFechas.Text = ""
                cbEstado.SelectedIndex = -1
                cbEstado.Text = ""
                CbTv.SelectedIndex = -1
                CbTv.Text = ""
                chkESP.Checked = False
                chkDTO.Checked = False
                CbSerie.Items.Clear()
                CbSerie.SelectedIndex = -1
                CbSerie.Text = ""
                CbEnf.Text = ""
                CbEnf.SelectedIndex = -1
                txtHorPek.Text = ""
                cbMedalla.SelectedIndex = -1
        End Select
        ' Every call, whatever the level, ends with the TV reset and a button refresh based on the
        ' current iOpcionCal.
        SeleccionarTV(0)
        Activar_Desactivar_Botones()
    End Sub

    Public Sub Activar_Desactivar_Botones()
        ' Mode 1 allows adding, and mode 2 allows modifying and deleting. Case 3 has an empty
        ' body, and VB cases do not fall through, so mode 3 changes nothing. Mode 4 hides the
        ' action buttons, and any other value leaves them untouched.
        Select Case iOpcionCal
            Case 1
                btnAñadir.Enabled = True
                btnModificar.Enabled = False
                btnEliminar.Enabled = False
                btnCancelar.Visible = True
                btnResultados.Visible = False
                btnDirecto.Visible = False
            Case 2
                btnAñadir.Enabled = False
                btnModificar.Enabled = True
                btnEliminar.Enabled = True
                btnCancelar.Visible = True
                btnResultados.Visible = True
                btnDirecto.Visible = False
            Case 3
            Case 4
                btnAñadir.Visible = False
                btnModificar.Visible = False
                btnEliminar.Visible = False
                btnResultados.Visible = False
                btnDirecto.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Selects the stadium by id, adding an ELista entry built from the name when the list is empty
    ''' or the id is absent.
    ''' </summary>
    Public Sub SeleccionarestadioEnCombo(ByVal idEstadio As Integer, ByVal nbEstadio As String)
        If CbEstadios.Items.Count = 0 Then
            CbEstadios.Items.Add(New ELista(nbEstadio, idEstadio))
            CbEstadios.SelectedIndex = 0
            Exit Sub
        End If

        Dim i As Int16
        For i = 0 To CbEstadios.Items.Count - 1
            If CbEstadios.Items(i).indice = idEstadio Then
                CbEstadios.SelectedIndex = i
                Exit For
            End If
        Next
        ' When the loop ends without Exit For, i equals Items.Count, so this test means the id was
        ' not found.
        If i > CbEstadios.Items.Count - 1 Then
            CbEstadios.Items.Add(New ELista(nbEstadio, idEstadio))
            For i = 0 To CbEstadios.Items.Count - 1
                If CbEstadios.Items(i).indice = idEstadio Then
                    CbEstadios.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Validates the inputs, asks twice, then deletes the related Noticias rows before the
    ''' CalendarioPruebas row. If either SQL command fails, its message is shown and the handler
    ''' exits before the grid refresh.
    ''' </summary>
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        Dim sql As String
        Dim Mens As String

        Mens = CheckCamposEntrada()

        If Mens <> "" Then
            MsgBox(Mens, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        ' Any answer other than No continues, so only an explicit No cancels.
        If MsgBox("Eliminar: " + Trim(cbPru.SelectedItem.nombre) + " - " + Trim(cbFas.Text) + " - " + Trim(CbSerie.Text) + "." + "SE ELIMNARAN TODOS LOS RESULTADOS. SI TIENE MEDALLAS TIENES QUE ELIMINARLAS." + " ¿QUIERES ELIMINAR LA PRUEBA?", MsgBoxStyle.YesNo, "Atención") <> MsgBoxResult.No Then
            Try

                If MsgBox("!!!TE REPITO EL MENSAJE!!!" & vbLf & vbCr & ". ¿ESTAS SEGURO DE QUE ESTE EVENTO NO TIENE MEDALLAS ASIGNADAS y QUE QUIERES CONTINUAR?. SE ELIMNARAN TODOS LOS RESULTADOS. SI TIENE MEDALLAS TIENES QUE ELIMINARLAS.",
                          MsgBoxStyle.YesNo, "Atención") <> MsgBoxResult.No Then
                    ' Trim(5000) yields the text "5000", so the section filter is a literal in the
                    ' SQL. The event id is matched against the FechaCreacion column.
                    sql = "DELETE FROM Noticias WHERE idSeccion = " & Trim(5000)
                    sql = sql & " AND idCompe = ?"
                    sql = sql & " AND FechaCreacion = ?"
                    Try
                        Dim odbcCmd As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                        ' ODBC binds the "?" markers by position, so the order of AddWithValue
                        ' calls must follow the order of the markers; the "@" names are not used
                        ' for matching.
                        odbcCmd.Parameters.AddWithValue("@idCompe", Trim(iCodCampeonato))
                        odbcCmd.Parameters.AddWithValue("@FechaCreacion", Trim(idAgendaPruebaSel))
                        odbcCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                        Exit Sub
                    End Try

                    sql = "DELETE FROM CalendarioPruebas WHERE idCompe = ?"
                    sql = sql & " AND id = ?"

                    Try
                        Dim odbcCmd As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                        odbcCmd.Parameters.AddWithValue("@idCompe", Trim(iCodCampeonato))
                        odbcCmd.Parameters.AddWithValue("@id", Trim(idAgendaPruebaSel))
                        odbcCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                        Exit Sub
                    End Try



                    MsgBox("PRUEBA ELIMINADA.", MsgBoxStyle.Information, "")
                End If
            Catch exp As Exception
                MsgBox("ERROR NO SE HA PODIDO ELIMINAR. Err: " + exp.ToString, MsgBoxStyle.Critical, "")
            End Try
            ' Reached after a No on the second prompt, after success, or after the outer Catch.
            ' The grid is reloaded and the form cleared at level 4.
            Sacar_Calendario_Pruebas_Stats()
            Limpiar_Campos(4)
        End If

    End Sub
End Class
