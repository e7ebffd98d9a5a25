' Sets up a 50-column grid for agenda rows and keeps a chosen date plus a four-digit time in step
' as a local text (txtHora) and a UTC text (Txt_Utc). Both date handlers read the yyyyMMdd prefix
' of the selected combo item's indice, take hour and minute from txtHorPek, shift by
' NumericUpDownH hours and format the result; PonerFechaHoraUTC builds the UTC text. Clicking a
' grid row highlights it and records its index in Globales.iRowActual. It then sets Globales flags
' for Sacar_Datos_Prueba_Stats and restores some of them after that call returns.
Imports System.Data.OleDb
Partial Public Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form


    Sub PonerCabecerasDG()


        ' Rows are cleared before the column count is reset, so calling this after loading data
        ' discards every row already in the grid.
        DG1.Rows.Clear()
        ' Every Globales.COL_FLEXCAL_* index used below must be under 50, or the Columns lookup
        ' throws ArgumentOutOfRangeException.
        DG1.ColumnCount = 50

        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False

        DG1.ReadOnly = True


        ' Each header first gets its own index as text (Trim converts the Int16), so columns
        ' without a label below still show their number.
        For i As Int16 = 0 To DG1.ColumnCount - 1
            DG1.Columns(i).HeaderText = Trim(i)

        Next
        DG1.Columns(Globales.COL_FLEXCAL_FEC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(Globales.COL_FLEXCAL_HOR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(Globales.COL_FLEXCAL_HORAO).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(Globales.COL_FLEXCAL_PRU).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(Globales.COL_FLEXCAL_SUBPRU).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(Globales.COL_FLEXCAL_MOD).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(Globales.COL_FLEXCAL_FAS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(Globales.COL_FLEXCAL_TXT).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(Globales.COL_FLEXCAL_RES).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


        DG1.Columns(Globales.COL_FLEXCAL_FEC).Width = 65
        DG1.Columns(Globales.COL_FLEXCAL_HOR).Width = 35
        DG1.Columns(Globales.COL_FLEXCAL_HORAO).Width = 80
        DG1.Columns(Globales.COL_FLEXCAL_PRU).Width = 120
        DG1.Columns(Globales.COL_FLEXCAL_SUBPRU).Width = 120
        DG1.Columns(Globales.COL_FLEXCAL_MOD).Width = 40
        DG1.Columns(Globales.COL_FLEXCAL_TXT).Width = 120
        DG1.Columns(Globales.COL_FLEXCAL_ESP).Width = 50
        DG1.Columns(Globales.COL_FLEXCAL_DTO).Width = 50
        DG1.Columns(Globales.COL_FLEXCAL_COD_DTO).Width = 120
        DG1.Columns(Globales.COL_FLEXCAL_RES).Width = 65
        DG1.Columns(Globales.COL_FLEXCAL_IDTV).Width = 50
        DG1.Columns(Globales.COL_FLEXCAL_TV).Width = 100
        DG1.Columns(Globales.COL_FLEXCAL_IDSERIE).Width = 50
        DG1.Columns(Globales.COL_FLEXCAL_SERIE).Width = 50
        DG1.Columns(Globales.COL_FLEXCAL_IDESTADIO).Width = 50
        DG1.Columns(Globales.COL_FLEXCAL_ESTADIO).Width = 50


        DG1.Columns(Globales.COL_FLEXCAL_FEC).HeaderText = "Fecha"
        DG1.Columns(Globales.COL_FLEXCAL_HOR).HeaderText = "H.Madrid"
        DG1.Columns(Globales.COL_FLEXCAL_HORAO).HeaderText = "T. UTC"

        ' Hidden columns keep their cell values, so code can still read the UTC and sub-test data
        ' from a row even though the user can't see them.
        DG1.Columns(Globales.COL_FLEXCAL_HORAO).Visible = False


        DG1.Columns(Globales.COL_FLEXCAL_PRU).HeaderText = "Prueba"
        DG1.Columns(Globales.COL_FLEXCAL_SUBPRU).HeaderText = "SubPrueba"
        DG1.Columns(Globales.COL_FLEXCAL_SUBPRU).Visible = False

        DG1.Columns(Globales.COL_FLEXCAL_MOD).HeaderText = "MOD"
        DG1.Columns(Globales.COL_FLEXCAL_ESP).HeaderText = "ESP"
        DG1.Columns(Globales.COL_FLEXCAL_DTO).HeaderText = "DTO"
        DG1.Columns(Globales.COL_FLEXCAL_COD_DTO).HeaderText = "Código directo"
        DG1.Columns(Globales.COL_FLEXCAL_TXT).HeaderText = "Evento"
        DG1.Columns(Globales.COL_FLEXCAL_FAS).HeaderText = "Fase"
        DG1.Columns(Globales.COL_FLEXCAL_IDTV).HeaderText = "idTV"
        DG1.Columns(Globales.COL_FLEXCAL_TV).HeaderText = "TV"
        DG1.Columns(Globales.COL_FLEXCAL_RES).HeaderText = "RES."
        DG1.Columns(Globales.COL_FLEXCAL_IDSERIE).HeaderText = "idSerie"
        DG1.Columns(Globales.COL_FLEXCAL_SERIE).HeaderText = "Serie"
        DG1.Columns(Globales.COL_FLEXCAL_IDESTADIO).HeaderText = "idEstadio"
        DG1.Columns(Globales.COL_FLEXCAL_ESTADIO).HeaderText = "Estadio"
        DG1.Columns(Globales.COL_FLEXCAL_ID_PARTICIPANTE).HeaderText = "T.de participante"
        DG1.Columns(Globales.COL_FLEXCAL_ID_TIPO_ENFRENTAMIENTO).HeaderText = "id T. Enfrentamiento"
        DG1.Columns(Globales.COL_FLEXCAL_TIPO_PARTICIPANTE).HeaderText = "Tipo Participante"
        DG1.Columns(Globales.COL_FLEXCAL_DEPORTE).HeaderText = "Deporte"
        DG1.Columns(Globales.COL_FLEXCAL_IDDEPORTE).HeaderText = "idDeporte"
        DG1.Columns(Globales.COL_FLEXCAL_IDPTO).HeaderText = "idPTO"
        DG1.Columns(Globales.COL_FLEXCAL_IDCAL).HeaderText = "idAgenda"
        DG1.Columns(Globales.COL_FLEXCAL_IDDTO).HeaderText = "idDTO"
        DG1.Columns(Globales.COL_FLEXCAL_IDESP).HeaderText = "idEspañol"
        DG1.Columns(Globales.COL_FLEXCAL_IDFAS).HeaderText = "idFase"
        DG1.Columns(Globales.COL_FLEXCAL_IDMOD).HeaderText = "idMod."
        DG1.Columns(Globales.COL_FLEXCAL_IDPRU).HeaderText = "idPrueba"
        DG1.Columns(Globales.COL_FLEXCAL_IDEST).HeaderText = "idEstado"

    End Sub

    Private Sub cbFechas_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbFechas.SelectedIndexChanged


        If cbFechas.SelectedIndex > -1 Then
            ' Anything other than exactly four characters in txtHorPek means no time is known, so
            ' both text boxes get only the date as yyyy-MM-dd, cut from the first eight characters
            ' of indice.
            If Len(txtHorPek.Text) <> 4 Then

                Txt_Utc.Text = Mid(cbFechas.SelectedItem.indice, 1, 4) & "-" & Mid(cbFechas.SelectedItem.indice, 5, 2) & "-" &
                    Mid(cbFechas.SelectedItem.indice, 7, 2)

                txtHora.Text = Txt_Utc.Text
                Exit Sub
            Else
                Try
                ' Despite the variable names, the first two digits are passed as the DateTime hour
                ' and the last two as the minute, with seconds fixed at zero.
                Dim Minutos As String = Mid(txtHorPek.Text, 1, 2)
                Dim Segundos As String = Mid(txtHorPek.Text, 3, 2)
                ' The Mid substrings are converted implicitly to integers; a non-numeric indice or
                ' a time such as "2560" throws here, and the empty Catch leaves both text boxes
                ' with their previous values.
                Dim fecha As New DateTime(Mid(cbFechas.SelectedItem.indice, 1, 4), Mid(cbFechas.SelectedItem.indice, 5, 2), Mid(cbFechas.SelectedItem.indice, 7, 2), CInt(Minutos), CInt(Segundos), CInt("00"))
                ' AddHours rolls over the date as needed: "2130" with an offset of 3 gives 00:30
                ' on the following day, and an offset of -22 gives 23:30 on the previous day.
                fecha = fecha.AddHours(NumericUpDownH.Value)

                ' The "{0:00}" formats pad month, day, hour and minute to two digits, so
                ' PonerFechaHoraUTC gets a yyyyMMdd date string and an HHmm time string.
                Txt_Utc.Text = PonerFechaHoraUTC(Trim(fecha.Year) & String.Format("{0:00}", fecha.Month) & _
                                                      String.Format("{0:00}", fecha.Day), String.Format("{0:00}", fecha.Hour) & String.Format("{0:00}", fecha.Minute))


                ' The local text is written as yyyy-MM-ddTHH:mm, for example 00:30 shown as T00:30
                ' after the zero padding.
                txtHora.Text = Trim(fecha.Year) & "-" & String.Format("{0:00}", fecha.Month) & "-" & String.Format("{0:00}", fecha.Day) & "T" & _
                    String.Format("{0:00}", fecha.Hour) & ":" & String.Format("{0:00}", fecha.Minute)

                Txt_Utc.Text = PonerFechaHoraUTC(Trim(fecha.Year) & String.Format("{0:00}", fecha.Month) & _
                                                     String.Format("{0:00}", fecha.Day), String.Format("{0:00}", fecha.Hour) & String.Format("{0:00}", fecha.Minute))

                Catch ex As Exception
                End Try
            End If
        End If

    End Sub

    Private Sub txtHorPek_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtHorPek.TextChanged
        ' Text typed into the combo without choosing an item leaves SelectedItem empty, so the
        ' user is warned and no date is computed. An empty combo with no selection passes this
        ' check, and the SelectedItem access below then fails inside the Try.
        If cbFechas.SelectedIndex < 0 And cbFechas.Text <> "" Then
            MsgBox("Hay que elegir la fecha usando la combo.", vbCritical + vbOKOnly, "atención")
            Exit Sub

        End If

        Try


            ' Only a complete four-digit entry updates the fields, so typing the first one to
            ' three characters changes nothing.
            If Len(txtHorPek.Text) = 4 Then
                Dim Minutos As String = Mid(txtHorPek.Text, 1, 2)
                Dim Segundos As String = Mid(txtHorPek.Text, 3, 2)
                Dim fecha As New DateTime(Mid(cbFechas.SelectedItem.indice, 1, 4), Mid(cbFechas.SelectedItem.indice, 5, 2), Mid(cbFechas.SelectedItem.indice, 7, 2), CInt(Minutos), CInt(Segundos), CInt("00"))
                fecha = fecha.AddHours(NumericUpDownH.Value)

                txtHora.Text = Trim(fecha.Year) & "-" & String.Format("{0:00}", fecha.Month) & "-" & String.Format("{0:00}", fecha.Day) & "T" & _
                    String.Format("{0:00}", fecha.Hour) & ":" & String.Format("{0:00}", fecha.Minute)

                Txt_Utc.Text = PonerFechaHoraUTC(Trim(fecha.Year) & String.Format("{0:00}", fecha.Month) & _
                                                     String.Format("{0:00}", fecha.Day), String.Format("{0:00}", fecha.Hour) & String.Format("{0:00}", fecha.Minute))

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DG1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick

    End Sub

    Private Sub DG1_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' The row comes from CurrentCell rather than the event arguments, and it is stored
        ' globally for code that reads Globales.iRowActual.
        Globales.iRowActual = DG1.CurrentCell.RowIndex

        ' An iOldselRow of -1 means no row has been highlighted yet. Otherwise the earlier row is
        ' painted back to white before the new one is coloured.
        If iOldselRow > -1 Then
            For i = 0 To DG1.Columns.Count - 1
                DG1.Item(i, iOldselRow).Style.BackColor = Color.White
            Next
        End If
        For i = 0 To DG1.Columns.Count - 1
            DG1.Item(i, Globales.iRowActual).Style.BackColor = Color.LemonChiffon
        Next
        ' These globals act as parameters for Sacar_Datos_Prueba_Stats: iProcedencia is 1 only
        ' while that call runs and is set back to 0 right after it returns.
        Globales.bRefrescar = False
        Globales.iProcedencia = 1
        Sacar_Datos_Prueba_Stats()
        ' The index is saved only after highlighting, so the next click can repaint this row
        ' white.
        iOldselRow = Globales.iRowActual
        Globales.iOpcionCal = 2

        Globales.iProcedencia = 0
        ' The two buttons are shown only when idTemporada is 216 or 2020 and are hidden for any
        ' other season.
        If Globales.idTemporada = 216 Or Globales.idTemporada = 2020 Then
            Button1.Visible = True
            BtnActHora.Visible = True
        Else
            Button1.Visible = False
            BtnActHora.Visible = False
        End If
    End Sub
End Class
