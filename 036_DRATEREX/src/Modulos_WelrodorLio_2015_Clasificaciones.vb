' Downloads a competition's calendar (F1) and standings (F3) files, parses them into the shared
' slot lista_Xml_F1(indF1) and into lista_Xml_F3, and fills the standings, results and next-round
' grids from them. Both entry routines take the same path: clear the grids, load the calendar,
' load the standings, take the standings round and phase, find today's round with
' Calendario_Comprobar_Jornada_Lista, then fill the grids with Rellenar_Resultados and
' Rellenar_Proxima_Jornada. The calendar must be in its slot before those three helpers run,
' because each one queries lista_Xml_F1(indF1) directly. Round boxes and grid columns turn green
' where the chosen round differs from the standings round.
Imports QUABEFEN

Module Modulos_WelrodorLio_2015_Clasificaciones

#Region "CLASIFICACION_DIA"
    Public Sub WelrodorLio_Descargar_Datos_Clasificacion_Calendario(ByVal iCom As Integer, ByVal iTem As Integer, ByVal indF1 As Int16, ByVal dgvRES As DataGridView, ByVal dgvPRO As DataGridView, ByVal dgvCLF As DataGridView, ByVal dgvCAB As DataGridView, ByVal txtJorCLF As TextBox, ByVal txtFasCLF As TextBox, ByVal txtJor As TextBox, ByVal txtProx As TextBox, ByVal lstLog As ListBox, ByVal dgvPRO_2 As DataGridView)
        Dim sFic As String, iJorProx As Int16
        Dim bEstaModif As Boolean

        dgvCLF.DataSource = Nothing
        dgvRES.DataSource = Nothing
        dgvPRO.DataSource = Nothing

        ' dgvPRO_2 is optional. Passing Nothing skips the grid for the round after the next one.
        If IsNothing(dgvPRO_2) Then
            bEstaModif = False
        Else
            bEstaModif = True
            dgvPRO_2.DataSource = Nothing
        End If

        ' A blank result from OMO_Descargar_Fichero means the download failed. The routine then
        ' stops with the grids already unbound.
        sFic = OMO_Descargar_Fichero(lstLog, "F1", iCom, iTem, 0, 0, True)
        If Trim(sFic) = "" Then
            MsgBox("NO SE HA PODIDO DESCARGAR EL CALENDARIO (F1) DE LA COMPETICIÓN " & Trim(iCom), MsgBoxStyle.Critical, "")
            Exit Sub
        End If
        lista_Xml_F1(indF1) = Leer_Xml_F1(iCom, iTem, sFic, 1)


        sFic = OMO_Descargar_Fichero(lstLog, "F3", iCom, iTem, 0, 0, True)
        If Trim(sFic) = "" Then
            MsgBox("NO SE HA PODIDO DESCARGAR LA CLASIFICACIÓN (F3) DE LA COMPETICIÓN " & Trim(iCom), MsgBoxStyle.Critical, "")
            Exit Sub
        End If
        lista_Xml_F3 = Leer_Xml_F3(iCom, iTem, sFic, indF1, 1)

        ' An empty standings list takes the first round and phase 0, as the reduced routine does.
        If lista_Xml_F3.Count > 0 Then
            txtJorCLF.Text = lista_Xml_F3(0).iJor
            txtFasCLF.Text = lista_Xml_F3(0).iFas
        Else
            txtJorCLF.Text = "1"
            txtFasCLF.Text = "0"
        End If
        dgvCLF.DataSource = lista_Xml_F3
        WelrodorLio_Sacar_Cabeceras_Datagrid_F3(dgvCLF, dgvCAB, iCom, txtJorCLF.Text, 17, False)

        ' The result is the round of a calendar match played on the current graph date, or -1 when
        ' no match falls on that date.
        iJorProx = Calendario_Comprobar_Jornada_Lista(indF1)
        ' A round the user has already typed is kept, and only a blank box is computed. For
        ' example, iJorProx 12 gives 12 and 13. With iJorProx -1 and standings round 11, it gives
        ' 11 and 12.
        If txtJor.Text = "" Then
            If iJorProx <> -1 Then
                txtJor.Text = Trim(iJorProx)
                txtProx.Text = Trim(iJorProx + 1)
            Else
                txtJor.Text = txtJorCLF.Text
                txtProx.Text = Trim(CShort(txtJorCLF.Text) + 1)
            End If
        End If
        ' Fills only a blank next-round box, as the current round plus one. CShort throws if
        ' txtJor is not numeric.
        If txtProx.Text = "" Then
            txtProx.Text = Trim(CShort(txtJor.Text) + 1)
        End If
        ' Resets the colours left by an earlier run, since the same boxes are reused.
        txtJor.BackColor = Color.White
        txtProx.BackColor = Color.White

        If txtJorCLF.Text <> txtJor.Text Then
            txtJor.BackColor = Color.GreenYellow
        End If

        ' Both sides are compared as text, so standings round 11 against "12" matches and leaves
        ' the box white.
        If Trim(CShort(txtJorCLF.Text) + 1) <> txtProx.Text Then
            txtProx.BackColor = Color.GreenYellow
        End If


        Rellenar_Resultados(dgvRES, txtJor.Text, txtFasCLF.Text, indF1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgvRES, False)
        ' Rellenar_Resultados first resets columns 0 to 4 to white. They are tinted here when
        ' today's round differs from the standings round, which includes the case where iJorProx
        ' is -1.
        If iJorProx <> CShort(txtJorCLF.Text) Then
            For i As Int16 = 0 To 4
                dgvRES.Columns(i).DefaultCellStyle.BackColor = Color.PaleGreen
            Next
        End If

        Rellenar_Proxima_Jornada(dgvPRO, txtProx.Text, txtFasCLF.Text, indF1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, False, 15)
        If Trim(CShort(txtJorCLF.Text) + 1) <> txtProx.Text Then
            For i As Int16 = 0 To 4
                dgvPRO.Columns(i).DefaultCellStyle.BackColor = Color.PaleGreen
            Next
        End If

        If bEstaModif = True Then
            ' This grid gets the round after txtProx, so txtProx 13 fills round 14.
            Rellenar_Proxima_Jornada(dgvPRO_2, CShort(txtProx.Text) + 1, txtFasCLF.Text, indF1)
            WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO_2, False, 15)
        End If

    End Sub
    Public Sub WelrodorLio_Descargar_Datos_Clasificacion_Calendario_Reducida(ByVal iCom As Integer, ByVal iTem As Integer, ByVal indF1 As Int16, ByVal dgvRES As DataGridView, ByVal dgvCLF As DataGridView, ByVal txtJorCLF As TextBox, ByVal txtFasCLF As TextBox, ByVal txtJor As TextBox, ByVal lstLog As ListBox)
        Dim iJorProx As Int16

        dgvCLF.DataSource = Nothing
        dgvRES.DataSource = Nothing

        ' The boxes are cleared first. Because of this, the txtJor check further down always
        ' computes the round, and a failed standings load leaves txtJorCLF and txtFasCLF blank.
        txtJor.Text = ""
        txtJorCLF.Text = ""
        txtFasCLF.Text = ""

        ' A competition code of 0 or less leaves the grid and the boxes empty.
        If iCom > 0 Then

            If Not WelrodorLio_Descargar_Datos_Calendario(iCom, iTem, indF1, lstLog) Then Exit Sub

            ' A failed standings load does not stop the routine. The blank round and phase get the
            ' defaults 1 and 0 below.
            If WelrodorLio_Descargar_Datos_Clasificacion(iCom, iTem, indF1, lstLog) Then
                Call WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txtJorCLF, txtFasCLF, False)
            End If


            iJorProx = Calendario_Comprobar_Jornada_Lista(indF1)

            If txtJor.Text = "" Then
                If iJorProx <> -1 Then
                    txtJor.Text = Trim(iJorProx)
                Else
                    txtJor.Text = txtJorCLF.Text
                End If
            End If
            txtJor.BackColor = Color.White

            ' The colour is decided before the defaults are applied. When both boxes are blank,
            ' they compare equal and stay white.
            If txtJorCLF.Text <> txtJor.Text Then
                txtJor.BackColor = Color.GreenYellow
            End If

            If Trim(txtJor.Text) = "" Then
                txtJor.Text = "1"
            End If

            If Trim(txtFasCLF.Text) = "" Then
                txtFasCLF.Text = "0"
            End If

            If Trim(txtJorCLF.Text) = "" Then
                txtJorCLF.Text = "1"
            End If

            Rellenar_Resultados(dgvRES, txtJor.Text, txtFasCLF.Text, indF1)
            WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, False, 15)

            ' For example, no match today (-1) against standings round 1 turns both the box and
            ' the result columns pale green.
            If iJorProx <> CShort(txtJorCLF.Text) Then
                txtJor.BackColor = Color.PaleGreen
                For i As Int16 = 0 To 4
                    dgvRES.Columns(i).DefaultCellStyle.BackColor = Color.PaleGreen
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns whether the slot holds a calendar read from the downloaded F1.
    ''' </summary>
    Public Function WelrodorLio_Descargar_Datos_Calendario(ByVal iCom As Integer, ByVal iTem As Integer, ByVal indF1 As Int16, ByVal lstLog As ListBox) As Boolean
        Dim sFic$

        sFic = OMO_Descargar_Fichero(lstLog, "F1", iCom, iTem, 0, 0, True)
        If Trim(sFic) = "" Then
            MsgBox("NO SE HA PODIDO DESCARGAR EL CALENDARIO (F1) DE LA COMPETICIÓN " & Trim(iCom), MsgBoxStyle.Critical, "")
            ' Leaving here returns the Boolean default, False.
            Exit Function
        End If
        lista_Xml_F1(indF1) = Leer_Xml_F1(iCom, iTem, sFic, 1)
        Return lista_Xml_F1(indF1) IsNot Nothing

    End Function
    ''' <summary>
    ''' Returns the value Leer_Xml_F3 leaves in bXmlElvitraCargado, or False when the download fails.
    ''' </summary>
    Public Function WelrodorLio_Descargar_Datos_Clasificacion(ByVal iCom As Integer, ByVal iTem As Integer, ByVal indF1 As Int16, ByVal lstLog As ListBox) As Boolean
        Dim sFic$

        sFic = OMO_Descargar_Fichero(lstLog, "F3", iCom, iTem, 0, 0, True)
        If Trim(sFic) = "" Then
            MsgBox("NO SE HA PODIDO DESCARGAR LA CLASIFICACIÓN (F3) DE LA COMPETICIÓN " & Trim(iCom), MsgBoxStyle.Critical, "")
            Exit Function
        End If

        ' The flag is reset before parsing so that a True left by an earlier load is not returned
        ' for this call.
        bXmlElvitraCargado = False
        lista_Xml_F3 = Leer_Xml_F3(iCom, iTem, sFic, indF1, 1)
        Return bXmlElvitraCargado

    End Function
    ''' <summary>
    ''' An empty or missing lista_Xml_F3 makes item 0 throw. The empty Catch then leaves the grid
    ''' unbound and the text boxes unchanged.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Datos_Clasificacion(ByVal dgvCLF As DataGridView, ByVal txtJorCLF As TextBox, ByVal txtFasCLF As TextBox, ByVal bGrupos As Boolean)

        dgvCLF.DataSource = Nothing
        Try
            txtJorCLF.Text = lista_Xml_F3(0).iJor
            txtFasCLF.Text = lista_Xml_F3(0).iFas
            dgvCLF.DataSource = lista_Xml_F3
            WelrodorLio_Sacar_Cabeceras_Datagrid_CLF2B(dgvCLF, txtJorCLF.Text, bGrupos)
        Catch ex As Exception
        End Try

    End Sub

    '--------------------------------------------
    Public Function Calendario_Comprobar_Jornada_Lista(ByVal indF1 As Int16) As Int16
        Dim iJorActual As Int16

        iJorActual = -1
        ' The graph date is formatted with the "A-M-D" pattern so that it can prefix-match FECHA,
        ' which holds year-month-day in characters 1 to 10.
        Dim sFecha$ = Formatear_Fechas(sFechaGrafico, "AMD", "A-M-D")

        Dim consulta = From reslist In lista_Xml_F1(indF1) Where reslist.FECHA.StartsWith(sFecha) Select reslist

        ' The loop keeps the round of the last match found in calendar order. It stays at -1 when
        ' nothing matches.
        For Each partido In consulta
            iJorActual = partido.iJor
        Next

        Return iJorActual

    End Function
    ''' <summary>
    ''' iJor and iFas arrive as text from the callers and are converted implicitly, so non-numeric
    ''' text throws before any row is built.
    ''' </summary>
    Public Sub Rellenar_Resultados(ByVal dgv As DataGridView, ByVal iJor As Int16, ByVal iFas As Int16, ByVal indF1 As Int16)
        Dim lista As New List(Of lista_datos_F1)
        Dim sFecha$, sRes$, dia$, hora$, sDiaMes$, sMin$
        Dim year1, dia1, mes1, nsem1 As Int16

        If dgv.ColumnCount > 0 Then
            For i As Int16 = 0 To 4
                dgv.Columns(i).DefaultCellStyle.BackColor = Color.White
            Next
        End If

        ' FECHA has a fixed layout, so ordering the strings also orders the matches by time within
        ' each group.
        Dim consulta = From reslist In lista_Xml_F1(indF1) Where reslist.iJor = iJor And reslist.iFas = iFas Select reslist Order By reslist.GRUPO, reslist.FECHA

        sFecha = ""
        hora = ""
        dia = ""
        sDiaMes = ""
        For Each partido In consulta
            sRes = "     "
            Try
                ' Assuming a FECHA of "2015-03-08 18:30": day 8, month 3, year 2015. With Monday
                ' as the first day, Weekday gives 7. sFecha becomes "2015-03-08 18:30", hora
                ' becomes "18.30", and sMin becomes "18:30".
                dia1 = Mid(partido.FECHA, 9, 2)
                mes1 = Mid(partido.FECHA, 6, 2)
                year1 = Mid(partido.FECHA, 1, 4)
                nsem1 = Weekday(New DateTime(year1, mes1, dia1), FirstDayOfWeek.Monday)
                sFecha = Mid(partido.FECHA, 1, 10)
                dia = T_DIAS(nsem1)
                hora = Trim(CShort(Mid(partido.FECHA, 12, 2)) + 1) & "." & Mid(partido.FECHA, 15, 2) & "h"
                sMin = Trim(CShort(Mid(partido.FECHA, 12, 2))) & ":" & Mid(partido.FECHA, 15, 2)
                hora = Mid(partido.FECHA, 12, 2) & "." & Mid(partido.FECHA, 15, 2)
                sFecha = sFecha & " " & Mid(partido.FECHA, 12, 2) & ":" & Mid(partido.FECHA, 15, 2)
                sDiaMes = Trim(CShort(Mid(partido.FECHA, 9, 2))) & " DE " & UCase(Trim(T_MESES(CShort(Mid(partido.FECHA, 6, 2)))))

                sRes = "     "
                ' A match not yet played shows the abbreviated day plus its start time. Otherwise
                ' the home score is padded to a width of two, so RESL "2" with RESV "1" gives "  2
                ' 1". A non-numeric score leaves five spaces.
                Select Case partido.ESTADO
                    Case "PreMatch"
                        sRes = T_DIAS_ABR(nsem1) + sMin
                    Case Else
                        Try
                            If CDbl(partido.RESL) > 9 Then
                                sRes = Trim(partido.RESL)
                            Else
                                sRes = "  " & Trim(partido.RESL)
                            End If
                            sRes = sRes & "      " & Trim(partido.RESV)
                        Catch ex As Exception
                            sRes = "     "
                        End Try
                End Select

            Catch ex As Exception
                ' The row is still added after this message. Date fields not yet reassigned keep
                ' the previous match's values, or stay blank for the first match.
                MsgBox("ERROR, Rellenar_Resultados, Partido: " & partido.EQUL & " " & Trim(partido.RESL) & " - " & partido.EQUV & " " & Trim(partido.RESV) & ". ERR:" & ex.ToString)
            End Try

            lista.Add(New lista_datos_F1 With {.iFas = partido.iFas, .iJor = partido.iJor, .idPartido = partido.idPartido, .idLoc = partido.idLoc, .idVis = partido.idVis, .EQUL = partido.EQUL, .EQUV = partido.EQUV, .RESL = partido.RESL, .RESV = partido.RESV, .FECHA = sFecha, .HORA = hora, .ESTADO = partido.ESTADO, .GRUPO = partido.GRUPO, .PARTIDO = partido.EQUL & " - " & partido.EQUV, .DIAMES = sDiaMes, .DIAHORA = dia & " (" & hora & ")", .DIAMESHORA = sDiaMes & " (" & hora & ")", .DIAHORAABR = sRes, .Partido2 = partido.EQUL & " " & Trim(partido.RESL) & " - " & partido.EQUV & " " & Trim(partido.RESV) & "; "})
        Next

        ' Rebinding replaces the grid's columns. Callers set the headers afterwards with their own
        ' header routine.
        dgv.DataSource = lista

    End Sub
    Public Sub Rellenar_Proxima_Jornada(ByVal dgv As DataGridView, ByVal iJor As Int16, ByVal iFas As Int16, ByVal indF1 As Int16)
        Dim lista As New List(Of lista_datos_F1_PROX)
        Dim sFecha$, hora$, sDiaMes$, sDiaMesHora$, diaabr$
        Dim year1, dia1, mes1, nsem1 As Int16

        If dgv.ColumnCount > 0 Then
            For i As Int16 = 0 To 4
                dgv.Columns(i).DefaultCellStyle.BackColor = Color.White
            Next
        End If

        ' The filter and the ordering are the same as in Rellenar_Resultados, but the rows carry
        ' the weekday name in FECHA instead of the date and time.
        Dim consulta = From reslist In lista_Xml_F1(indF1) Where reslist.iJor = iJor And reslist.iFas = iFas Select reslist Order By reslist.GRUPO, reslist.FECHA

        sFecha = ""
        hora = ""
        sDiaMes = ""
        sDiaMesHora = ""
        diaabr = ""
        For Each partido In consulta
            Try
                dia1 = Mid(partido.FECHA, 9, 2)
                mes1 = Mid(partido.FECHA, 6, 2)
                year1 = Mid(partido.FECHA, 1, 4)
                nsem1 = Weekday(New DateTime(year1, mes1, dia1), FirstDayOfWeek.Monday)

                sFecha = T_DIAS(nsem1)

                hora = Mid(partido.FECHA, 12, 2) & "." & Mid(partido.FECHA, 15, 2)
                ' sDiaMes uses lowercase " de " and the month exactly as the table holds it.
                ' sDiaMesHora uses uppercase and attaches the time directly, as in "8 DE
                ' <month>(18.30)".
                sDiaMes = Trim(CShort(Mid(partido.FECHA, 9, 2))) & " de " & Trim(T_MESES(CShort(Mid(partido.FECHA, 6, 2))))

                sDiaMesHora = Trim(CShort(Mid(partido.FECHA, 9, 2))) & " DE " & UCase(Trim(T_MESES(CShort(Mid(partido.FECHA, 6, 2))))) & "(" & hora & ")"

                ' The abbreviated day is followed by "hh.mm" with a dot. Rellenar_Resultados
                ' instead uses an unpadded hour and a colon.
                diaabr = T_DIAS_ABR(nsem1) + hora

            Catch ex As Exception
                MsgBox("ERROR, Rellenar_Proxima_Jornada, Partido: " & partido.EQUL & " " & Trim(partido.RESL) & " - " & partido.EQUV & " " & Trim(partido.RESV) & ". ERR:" & ex.ToString)

            End Try

            ' A row is added even after a parse error. In that case it carries the date fields
            ' left from the previous match, and nbTV is always blank.
            lista.Add(New lista_datos_F1_PROX With {.iFas = partido.iFas, .iJor = partido.iJor, .PARTIDO = partido.EQUL & " - " & partido.EQUV, .idPartido = partido.idPartido, .idLoc = partido.idLoc, .idVis = partido.idVis, .EQUL = partido.EQUL, .EQUV = partido.EQUV, .RESL = partido.RESL, .RESV = partido.RESV, .FECHA = sFecha, .HORA = hora, .ESTADO = partido.ESTADO, .GRUPO = partido.GRUPO, .DIAMES = sDiaMes, .DIAMESHORA = sDiaMesHora, .nbTV = "", .DIAHORAABR = diaabr, .Partido2 = partido.EQUL & " " & Trim(partido.RESL) & " - " & partido.EQUV & " " & Trim(partido.RESV) & "; "})
        Next

        dgv.DataSource = lista

    End Sub
#End Region

End Module
