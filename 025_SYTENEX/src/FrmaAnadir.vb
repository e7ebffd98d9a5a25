' Lets the user fill in national-team data for the selected player, in one of two modes chosen by
' iFormatoProcedencia: 1000 edits a single aggregate totals row in Palmares_Jugadores, and 1001
' inserts one manually entered match row into Palmares_Jugadores_Partidos. The Load handler shows
' the matching frame and fills its combos; in mode 1000 it also reads any existing totals row. The
' accept handler validates the visible controls and then writes through an ADODB recordset on
' bdMySQL. Both handlers depend on idJugadorSel and idSeleccionSel being set before the form
' opens.
Imports ADODB
Public Class FrmaAnadir

    Private Sub FrmaAnadir_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()

        ' Any value other than 1000 or 1001 shows the form with neither branch run, and accepting
        ' it then only closes the form.
        Select Case (iFormatoProcedencia)

            Case 1000
                Frame1.Visible = True
                Frame2.Visible = False
                Me.Text = "Completar datos de " & JugadorSel
                Label2.Text = "Estos datos sirven para completar los datos de intenacionalidades, goles, etc del jugador seleccionado porque se desconcen los detalles de  partidos donde jugo. Se añaden a una competición generica y tienen que ser el total."
                CargarNumeros(CbNPJ, False)
                CargarNumeros(CbNGM, False)
                CargarNumeros(CbNGE, False)
                CargarNumeros(CbNTA, False)
                CargarNumeros(CbNTR, False)
                CargarNumeros(CbNAG, False)
                Dim rs As Recordset
                Dim sSQL As String
                ' The totals row is identified by tipo 6, the player, the national team,
                ' idCompeUnico -2 and Year -1; the accept handler uses the same filter, so both
                ' queries must stay identical or edits will create a second row.
                sSQL = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                sSQL = sSQL & " AND idProtagonista = " & Trim(idJugadorSel)
                sSQL = sSQL & " AND idEquipo = " & Trim(idSeleccionSel)
                sSQL = sSQL & " AND idCompeUnico = " & Trim(-2)
                sSQL = sSQL & " AND Year = " & Trim(-1)
                rs = New Recordset
                rs.Open(sSQL, bdMySQL)
                If rs.EOF = False Then
                    ' Each stored count is shifted by one to get its list position, so a stored 0
                    ' selects index 1 and a stored -1 selects index 0.
                    Me.CbNPJ.SelectedIndex = rs("NPJ").Value + 1
                    Me.CbNGM.SelectedIndex = rs("NGF").Value + 1
                    Me.CbNGE.SelectedIndex = rs("NGC").Value + 1
                    Me.CbNTA.SelectedIndex = rs("NTA").Value + 1
                    Me.CbNTR.SelectedIndex = rs("NTR").Value + 1
                    Me.CbNAG.SelectedIndex = rs("NAG").Value + 1
                    Me.TxtNMJ.Text = Trim(rs("NMJ").Value)
                    Me.TxtNMT.Text = Trim(rs("NMT").Value)
                Else
                    ' With no saved row, every combo starts at index 0 and both minute boxes at
                    ' -1, the same values a stored -1 would produce above.
                    Me.CbNPJ.SelectedIndex = 0
                    Me.CbNGM.SelectedIndex = 0
                    Me.CbNGE.SelectedIndex = 0
                    Me.CbNTA.SelectedIndex = 0
                    Me.CbNTR.SelectedIndex = 0
                    Me.CbNAG.SelectedIndex = 0
                    Me.TxtNMJ.Text = "-1"
                    Me.TxtNMT.Text = "-1"
                End If
                rs.Close()
                rs = Nothing

            Case 1001
                Me.Text = "Añadir una fecha de partido al jugador " & JugadorSel
                Label2.Text = "Los datos de este partido sirve para definir fecha de debut con su selección, por ejemplo, en el caso de que no tengamos registrado deicho partido-fecha."
                Frame1.Visible = False
                Frame2.Visible = True
                ' Frame2 takes Frame1's position, so the hidden frame leaves no empty gap.
                Me.Frame2.Top = Frame1.Top
                CargarCompeticiones_idUnico(Me.CbComp, 1, False, 2)
                CargarSelecciones(Me.CbEq)
                CargarLocalVisitante(Me.CbLV)
                CargarAnnos_Combo(Me.CbTemp, 1990, 1, "DESC")
                CargarNumeros(Me.CbGF, False)
                CargarNumeros(Me.CbGC, False)
                CargarNumeros(Me.CbGPF, False)
                CargarNumeros(Me.CbGPC, False)

        End Select

    End Sub

    Private Sub BtnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub BtnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles BtnAceptar.Click
        Dim rs As Recordset
        Dim sSQL, sMaquina As String

        ' Builds the audit stamp as the day string, a dash, the local hour and minute as two-digit
        ' pairs, a dash, and the machine name, all cut to 50 characters. At 9:05, for example, the
        ' middle part is "0905".
        sMaquina = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Maquina), 1, 50)

        Select Case (iFormatoProcedencia)

            Case 1000
                ' Every failed check shows a message and exits before Me.Close, so the form stays
                ' open with its input intact for correction.
                If CbNPJ.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE PARTIDOS JUGADOS", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbNGM.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE GOLES MARCADOS (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbNGE.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE GOLES ENCAJADOS(-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbNTA.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE TARJETAS AMARILLAS (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbNTR.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE TARJETAS ROJAS (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbNAG.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE ASISTENCIAS DE GOL (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                ' An empty minutes box is accepted and later stored as -1; any other non-numeric
                ' text is rejected.
                If IsNumeric(TxtNMJ.Text) = False AndAlso Trim(TxtNMJ.Text) <> "" Then
                    MsgBox("EL VALOR DE MINUTOS JUGADOS DEBE SER NUMERICO O VACIO(desconocido)", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                If IsNumeric(TxtNMT.Text) = False AndAlso Trim(TxtNMT.Text) <> "" Then
                    MsgBox("EL VALOR DE MINUTOS TITULAR DEBE SER NUMERICO O VACIO(desconocido)", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If

                sSQL = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                sSQL = sSQL & " AND idProtagonista = " & Trim(idJugadorSel)
                sSQL = sSQL & " AND idEquipo = " & Trim(idSeleccionSel)
                sSQL = sSQL & " AND idCompeUnico = " & Trim(-2)
                sSQL = sSQL & " AND Year = " & Trim(-1)
                rs = New Recordset
                ' The dynamic cursor with optimistic locking makes the result updatable, so the
                ' same recordset either edits the found row or adds a new one.
                rs.Open(sSQL, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = True Then
                    ' The key columns are set only when creating the row; an existing row keeps
                    ' its keys, and only the statistics below are overwritten.
                    rs.AddNew()
                    rs("idTipoProtagonista").Value = 6
                    rs("idCompeUnico").Value = -2
                    rs("idProtagonista").Value = idJugadorSel
                    rs("Year").Value = -1
                    rs("Pais").Value = "ZZZ"
                    rs("idEquipo").Value = idSeleccionSel
                End If
                ' Values come from each item's indice rather than from the list position used when
                ' loading.
                rs("NPJ").Value = CbNPJ.SelectedItem.indice
                rs("NGF").Value = CbNGM.SelectedItem.indice
                rs("NGC").Value = CbNGE.SelectedItem.indice
                rs("NTA").Value = CbNTA.SelectedItem.indice
                rs("NTR").Value = CbNTR.SelectedItem.indice
                If Trim(TxtNMJ.Text) = "" Then
                    rs("NMJ").Value = -1
                Else
                    rs("NMJ").Value = CInt(TxtNMJ.Text)
                End If
                If Trim(TxtNMT.Text) = "" Then
                    rs("NMT").Value = -1
                Else
                    rs("NMT").Value = CInt(TxtNMT.Text)
                End If
                ' The difference is stored only when both minute figures are known. For example,
                ' 90 minutes played and 60 as a starter give 30; if either is -1, the result is -1
                ' too.
                If rs("NMJ").Value = -1 Or rs("NMT").Value = -1 Then
                    rs("NMS").Value = -1
                Else
                    rs("NMS").Value = rs("NMJ").Value - rs("NMT").Value
                End If
                rs("NAG").Value = CbNAG.SelectedItem.indice
                rs("usrModif").Value = sMaquina
                rs.Update()
                rs.Close()
                rs = Nothing
                MsgBox("Datos actualizados.", MsgBoxStyle.OkOnly, "Atención")

            Case 1001
                ' The date must be numeric and exactly eight characters long, so an eight-digit
                ' string passes and a seven-digit one is rejected. It is stored as that trimmed
                ' text.
                If IsNumeric(TxtFecha.Text) = False Or Len(TxtFecha.Text) <> 8 Then
                    MsgBox("LA FECHA DE PARTIDO DEBE TENER EL FORMATO ADECUADO.", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                If CbComp.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UNA COMPETICION", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbEq.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UNA SELECCION RIVAL", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbLV.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR SI JUGO DE LOCAL O VISITANTE.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbGF.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR LOS GOLES A FAVOR.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbGC.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR LOS GOLES EN CONTRA.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbGPF.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR LOS GOLES EN LA SERIE DE PENALTIS A FAVOR.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbGPC.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR LOS GOLES EN LA SERIE DE PENALTIS EN CONTRA.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If CbTemp.SelectedIndex < 0 Then
                    MsgBox("HAY QUE ELEGIR UNA TEMPORADA.", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                ' The player filter only opens an updatable cursor for AddNew; no existing row is
                ' read or changed, so every accept in this mode inserts a new row, and accepting
                ' the same match twice stores it twice.
                sSQL = "SELECT * FROM Palmares_Jugadores_Partidos WHERE idTipoProtagonista = 6"
                sSQL = sSQL & " AND idProtagonista = " & Trim(idJugadorSel)
                rs = New Recordset
                rs.Open(sSQL, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs("idTipoProtagonista").Value = 6
                rs("idProtagonista").Value = idJugadorSel
                rs("idCompeUnico").Value = CbComp.SelectedItem.indice
                rs("idEquipo").Value = idSeleccionSel
                rs("idEquipoContrario").Value = CbEq.SelectedItem.indice
                rs("idTemporada").Value = CbTemp.SelectedItem.indice
                ' idPartido and idTipoPartido get the same fixed values for every row written
                ' here, whatever is chosen in the combos.
                rs("idPartido").Value = -1
                rs("idTipoPartido").Value = 2
                rs("Fecha").Value = Trim(TxtFecha.Text)
                rs("idLV").Value = CbLV.SelectedItem.indice
                rs("NGF").Value = CbGF.SelectedItem.indice
                rs("NGC").Value = CbGC.SelectedItem.indice
                rs("NGPF").Value = CbGPF.SelectedItem.indice
                rs("NGPC").Value = CbGPC.SelectedItem.indice
                rs("usrModif").Value = sMaquina
                rs.Update()
                rs.Close()
                rs = Nothing

        End Select

        ' Closing happens only after a branch has finished without exiting early; mode 1000 has
        ' already shown its confirmation message by then.
        Me.Close()

    End Sub
End Class
