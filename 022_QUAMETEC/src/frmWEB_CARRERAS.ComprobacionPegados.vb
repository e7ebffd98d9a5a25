Partial Public Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form

    Public Function Comprobar_Datos_Pegados() As Boolean

        Dim Hay_filas_en_Rojo As Boolean = False

        ' All three column boxes must be filled. "-1" in the position or bib box means that column
        ' is absent.
        If txtColPto.Text = "" Or txtColDor.Text = "" Or txtColRes.Text = "" Then
            MsgBox("DEBE DE INTRODUCIR LAS COLUMNAS DE PEGADO", MsgBoxStyle.Critical, "")
            Return False
        End If



        Me.Cursor = Cursors.WaitCursor

        Select Case varibles_Publices.idDeporte

            Case 9 'Ciclismo
                ' Pruebas 2 and 3 are merged and renumbered before any cell is checked. A
                ' non-numeric id throws here.
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 2, 3

                        Comprobar_Datos_Pegados_Ciclismo_Especiales()

                End Select

            Case 10, 11, 111

        End Select

        For FilaSeleccionada_idDatagrid As Short = 0 To dgv.RowCount - 1

            For ICol As Short = 0 To dgv.ColumnCount - 1

                'limpio el color de las casillas
                dgv.Item(ICol, FilaSeleccionada_idDatagrid).Style.BackColor = Color.White
                ' Each row's colours are reset right before it is checked, so red marks from an
                ' earlier run only clear on rows reached this time.
                dgv.Item(ICol, FilaSeleccionada_idDatagrid).Style.ForeColor = Color.Black

            Next


            If txtColPto.Text <> "-1" Then
                '  Comprobar el numero de puesto que esta en la columna puestos (muchas carrera el puesto no existe)
                If Not IsNumeric(dgv.Item(CShort(txtColPto.Text), FilaSeleccionada_idDatagrid).Value) Then
                    dgv.Item(CShort(txtColPto.Text), FilaSeleccionada_idDatagrid).Style.BackColor = Color.Red
                    dgv.Item(CShort(txtColPto.Text), FilaSeleccionada_idDatagrid).Style.ForeColor = Color.White

                    Hay_filas_en_Rojo = True

                Else
                    ' The position must equal the row index plus one; for example, the third row
                    ' must hold 3.
                    If CInt(dgv.Item(CShort(txtColPto.Text), FilaSeleccionada_idDatagrid).Value) <> FilaSeleccionada_idDatagrid + 1 Then
                        dgv.Item(CShort(txtColPto.Text), FilaSeleccionada_idDatagrid).Style.BackColor = Color.Red
                        dgv.Item(CShort(txtColPto.Text), FilaSeleccionada_idDatagrid).Style.ForeColor = Color.White

                        Hay_filas_en_Rojo = True

                    End If
                End If
            End If


            'SI LAS COLUMNAS 10 Y 11 ESTÁN VACÍAS, BUSCO EL EQUIPO O EL CORREDOR

            If Trim(dgv.Item(10, FilaSeleccionada_idDatagrid).Value) = "" And Trim(dgv.Item(11, FilaSeleccionada_idDatagrid).Value) = "" Then

                ' The prueba id here is read from the form held in varibles_Publices.frmWEB_CIC,
                ' not from this form's box.
                Select Case CShort(varibles_Publices.frmWEB_CIC.txt_idPruebaUnico.Text)
                    Case 4, 104 'Equipos ..... Busco el ID del equipo por el NOMBRE DEL MISMO
                        ' A True result from the lookup helpers counts as a red row.
                        If Buscar_Equipo_por_Nombre(FilaSeleccionada_idDatagrid) Then
                            Hay_filas_en_Rojo = True
                        End If

                    Case Else

                        If ChkUsarDorsal.CheckState = CheckState.Checked Then 'Comprobar que el dorsal exista. Si existe se busca el ID del corredor por Nombre. Supuestamente no tienen ID (idcorredor = 0)
                            If Buscar_Ciclista_por_Dorsal(FilaSeleccionada_idDatagrid) Then
                                Hay_filas_en_Rojo = True
                            End If

                        Else
                            If Trim(txtColDor.Text) <> "-1" Then
                                'Comprobar que la columna dorsal este informada. Si esta informada es que es la correcta
                                If Trim(dgv.Item(CShort(txtColDor.Text), FilaSeleccionada_idDatagrid).Value) = "" Then
                                    dgv.Item(CShort(txtColDor.Text), FilaSeleccionada_idDatagrid).Style.BackColor = Color.Red
                                    dgv.Item(CShort(txtColDor.Text), FilaSeleccionada_idDatagrid).Style.ForeColor = Color.White

                                    Hay_filas_en_Rojo = True

                                ElseIf Not IsNumeric(dgv.Item(CShort(txtColDor.Text), FilaSeleccionada_idDatagrid).Value) Then
                                    dgv.Item(CShort(txtColDor.Text), FilaSeleccionada_idDatagrid).Style.BackColor = Color.Red
                                    dgv.Item(CShort(txtColDor.Text), FilaSeleccionada_idDatagrid).Style.ForeColor = Color.White

                                    Hay_filas_en_Rojo = True

                                Else
                                    If Buscar_Ciclista_por_Nombre(FilaSeleccionada_idDatagrid) Then
                                        Hay_filas_en_Rojo = True

                                    End If
                                End If
                            Else
                                'Timiendo reparto .... no fiable porque puede haber coincidencia de tiempos. No se va a permitir
                                If Buscar_Ciclista_por_Nombre(FilaSeleccionada_idDatagrid) Then
                                    Hay_filas_en_Rojo = True

                                End If
                            End If
                        End If
                End Select

            End If

            Select Case varibles_Publices.idDeporte

                Case 9, 211 'Ciclismo
                    ' cbJor must have a selected item exposing indice; it is read late-bound. A
                    ' False result leaves the remaining rows neither reset nor checked, and the
                    ' check fails.
                    If Not Comprobar_Tiempos_Ciclismo(FilaSeleccionada_idDatagrid, CShort(txt_idPruebaUnico.Text), CShort(cbJor.SelectedItem.indice), 0) Then
                        Hay_filas_en_Rojo = True
                        Exit For
                    End If

                Case 10, 11
                    Comprobar_Tiempos_Motor(FilaSeleccionada_idDatagrid, CShort(txt_idPruebaUnico.Text), CShort(cbJor.SelectedItem.indice), 5)

                Case 111
                    Comprobar_Tiempos_Motor(FilaSeleccionada_idDatagrid, CShort(txt_idPruebaUnico.Text), CShort(cbJor.SelectedItem.indice), 3)

            End Select

            If FilaSeleccionada_idDatagrid > 10 Then
                ' Past row 10, the view scrolls so the current row stays visible. Example: at row
                ' 20 the first displayed row is 15.
                dgv.FirstDisplayedScrollingRowIndex = FilaSeleccionada_idDatagrid - 5
                dgv.Refresh()
            End If

        Next

        Me.Cursor = Cursors.Default

        If Hay_filas_en_Rojo = True Then
            MsgBox("CORREGIR LAS CASILLAS QUE ESTÁN EN ROJO", MsgBoxStyle.Exclamation, "")
        End If


        ' True only when nothing set Hay_filas_en_Rojo during this run.
        Return Not Hay_filas_en_Rojo

    End Function

    ''' <summary>
    ''' Merges repeated entries of the same competitor into one row with summed points, then
    ''' rebuilds dgv in descending order of points.
    ''' </summary>
    Public Sub Comprobar_Datos_Pegados_Ciclismo_Especiales()

        'CUANDO LOS PUNTOS ES COMPETICIÓN LOS DOS, NO HAY QUE SUMAR LOS PUNTOS ESPECIALES DE CADA ETAPA. SE HA DE SUMAR DIRECTAMENTE LA PUNTUACIÓN
        '==== CONTROLA QUE UNA PUNTUACIÓN VAYA A LA SIGUIENTE ETAPA

        Dim Encontrado_Doble_Dato As Boolean
        Dim PuntosObtenidos As Short


        ' Cleared so rows from a previous check are not merged again.
        dgv_AUX.Rows.Clear()


        'RECORRE EL DATAGRID1 QUE HAS RELLENADO CON LOS DATOS PEGADOS
        For iRow As Short = 0 To dgv.RowCount - 1

            Encontrado_Doble_Dato = False

            'Recorro el dgv_AUX QUE ES EL QUE ESTÁ CONTROLANDO CADA CORREDOR DE CADA ETAPA PARA SUMARLE LOS PUNTOS
            For iRow_AUX As Short = 0 To dgv_AUX.RowCount - 1

                'Recorre las filas del ENCONTRADO (no las de dgv) porque si los puntos ya hay que sumárselos al corredor, no hay que añadir fila, solo modificar los puntos
                'COMPARO EL DATOS de cada celda con la de dgv_aux (que ya tiene un corredor) y lo comparo con dgv (fila que voy a meter en el dgv final PERO NO LO PUEDO PONER ENCIMA DE LA DEL dgv_aux
                'porque voy a actualizar los puntos
                Dim ENCONTRADO As Boolean = False

                ' With no bib column (-1), competitors are matched by the name column instead.
                If CShort(txtColDor.Text) = -1 Then 'PUEDE QUE NO TENGA DORSAL
                    If dgv_AUX.Item(CShort(txtColNom.Text), iRow_AUX).Value = dgv.Item(CShort(txtColNom.Text), iRow).Value Then
                        ENCONTRADO = True
                    End If
                Else
                    If dgv_AUX.Item(CShort(txtColDor.Text), iRow_AUX).Value = dgv.Item(CShort(txtColDor.Text), iRow).Value Then
                        ENCONTRADO = True
                    End If
                End If

                If ENCONTRADO Then
                    '¡¡¡ EL MISMO CORREDOR. SOLO HAY QUE SUMAR LOS PUNTOS A LA FILA "iRow_aux"
                    Encontrado_Doble_Dato = True

                    Dim TextoPuesto As String = Trim(Replace(Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value), "pts", ""))
                    TextoPuesto = Trim(Replace(TextoPuesto, "puntos", ""))
                    TextoPuesto = Trim(Replace(TextoPuesto, "points", ""))

                    ' Column 9 holds the running total. As for a first entry, an empty points text
                    ' adds nothing; a total over 32767 fails CShort.
                    PuntosObtenidos = CShort(Trim(dgv_AUX.Item(9, iRow_AUX).Value))
                    If Trim(TextoPuesto) <> "" Then
                        PuntosObtenidos += CShort(TextoPuesto)  '==== AQUI SE SUMAN PUNTOS ESPECIALES A LOS ACTUALES (NO MOTOR)
                    End If

                    dgv_AUX.Item(9, iRow_AUX).Value = Trim(CStr(PuntosObtenidos))
                    ' Zero-padding to 3 digits makes the text sort in column 8 follow numeric
                    ' order for 0..999. Example: 7 -> "007", 12 -> "012".
                    dgv_AUX.Item(8, iRow_AUX).Value = String.Format("{0:000}", PuntosObtenidos)
                    ' Only merged rows get their result cell rewritten as "N pts"; a single entry
                    ' keeps its pasted text.
                    dgv_AUX.Item(CShort(txtColRes.Text), iRow_AUX).Value = Trim(PuntosObtenidos) & " pts"

                End If

            Next

            If Not Encontrado_Doble_Dato Then

                ' new line to dgv_AUX
                dgv_AUX.Rows.Add()

                For iCol As Short = 0 To dgv.ColumnCount - 1

                    dgv_AUX.Item(iCol, dgv_AUX.RowCount - 1).Value = dgv.Item(iCol, iRow).Value
                Next

                ' Only the lowercase suffixes are removed; any other leftover text makes CShort
                ' fail.
                Dim TextoPuesto As String = Trim(Replace(Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value), "pts", ""))
                TextoPuesto = Trim(Replace(TextoPuesto, "puntos", ""))
                TextoPuesto = Trim(Replace(TextoPuesto, "points", ""))

                PuntosObtenidos = 0
                If Trim(TextoPuesto) <> "" Then
                    PuntosObtenidos = CShort(Trim(TextoPuesto))
                End If

                dgv_AUX.Item(9, dgv_AUX.RowCount - 1).Value = Trim(CStr(PuntosObtenidos))
                dgv_AUX.Item(8, dgv_AUX.RowCount - 1).Value = String.Format("{0:000}", PuntosObtenidos)

            End If
        Next

        'LAS ORDENO POR NUMERO DE PUNTOS
        dgv_AUX.Sort(dgv_AUX.Columns(8), System.ComponentModel.ListSortDirection.Descending)

        'AQUI LOS COMPRUEBO. Si 2 filas son iguales NO se mete, solo se suman los puntos que ya tenga la primera fila por la misma persona
        'LOS PUNTOS ESPECIALES SE SUMAN A LAS PUNTUACIONES NORMALES


        dgv.Rows.Clear()

        ' dgv must not have more columns than dgv_AUX. Positions are rewritten 1..n, so the
        ' position check that follows always passes for these rows.
        For iRow As Short = 0 To dgv_AUX.RowCount - 1
            dgv.Rows.Add()
            For IdatagridColum As Short = 0 To dgv.ColumnCount - 1
                dgv.Item(IdatagridColum, dgv.RowCount - 1).Value = dgv_AUX.Item(IdatagridColum, iRow).Value
            Next
            If txtColPto.Text <> "-1" Then dgv.Item(CShort(txtColPto.Text), dgv.RowCount - 1).Value = Trim(CStr(iRow + 1))
        Next

    End Sub
    ''' <summary>
    ''' Checks one pasted result cell for a cycling row and fills column 9 with the absolute value
    ''' and column 14 with the gap to the first row. A False result stops the caller's scan; iMarca
    ''' is not read here.
    ''' </summary>
    Public Function Comprobar_Tiempos_Ciclismo(ByVal iRow As Short, ByVal iPru As Short, ByVal iJor As Short, ByVal iMarca As Short) As Boolean

        Dim Valido As Boolean = True

        Dim Anover_Hora As Boolean = False

        Dim Hh As Short = 0
        Dim Mm As Short = 0
        Dim Ss As Short = 0

        'SI NO TIENE TIEMPO LO MARCO EN ROJO
        If Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value) = "" Then
            dgv.Item(CShort(txtColRes.Text), iRow).Style.BackColor = Color.Red
            dgv.Item(CShort(txtColRes.Text), iRow).Style.ForeColor = Color.White
            Valido = False
            Return Valido
        Else

            Select Case iPru
                Case Else

                    ' "m.t.", "+mt" and "mt" mean the same time as the reference. They are
                    ' rewritten as a zero gap so the "+" branch below handles them.
                    If Mid(Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value), 1, 4) = "m.t." Or
                Mid(Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value), 1, 3) = "+mt" Or
                Mid(Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value), 1, 2) = "mt" Then

                        dgv.Item(CShort(txtColRes.Text), iRow).Value = "+ 0''"
                    End If

                    Dim Hora As String = Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value)

                    'salta a la siguiente etapa
                    If Mid(Trim(dgv.Item(CShort(txtColRes.Text), iRow).Value), 1, 1) = "+" Then
                        Anover_Hora = True
                        Hora = Trim(Mid(dgv.Item(CShort(txtColRes.Text), iRow).Value, 2))
                    End If

                    'SI LE QUITO EL TEXTO A TIEMPOS DEGRADADOS, HAY NOMBRES QUE QUEDAN SIN LOS DOS PRIMEROS CARACTERES
                    If chk_Quitar.Checked Then
                        ' Takes the raw cell up to the first ".", replacing whatever Hora was
                        ' derived above. Anover_Hora keeps its value.
                        Dim Posicion As Short = InStr(dgv.Item(CShort(txtColRes.Text), iRow).Value, ".")
                        If Posicion > 0 Then
                            Hora = Trim(Mid(dgv.Item(CShort(txtColRes.Text), iRow).Value, 1, Posicion - 1))
                        End If
                    End If

                    Hora = Replace(Hora, " ", "")
                    Hora = Replace(Hora, "''", "")
                    Hora = Replace(Hora, """", "")
                    ' Both curly quote forms become the field separator, just like the straight
                    ' apostrophe later.
                    Hora = Replace(Hora, "’", "@")
                    Hora = Replace(Hora, ChrW(148), "@")

                    'QUITO LAS ' QUE HAY CUANDO EL PUESTO ES LA SEGUNDA O TERCERA POSICIÓN

                    Hora = Replace(Hora, ChrW(148), "@")

                    Dim UltimoCarAs As String = Mid(Hora, Math.Max(Len(Hora), 1), 1)

                    'Hora:Min:Sec
                    While Not IsNumeric(Mid(Hora, Math.Max(Len(Hora), 1), 1)) And Len(Hora) > 1
                        Hora = Mid(Hora, 1, Len(Hora) - 1)
                    End While

                    'HAY OTRAS FORMAS QUE ESTOS SEPARADORES
                    Hora = Replace(Hora, "'", "@")
                    Hora = Replace(Hora, "h", "@")
                    Hora = Replace(Hora, "H", "@")
                    Hora = Replace(Hora, "m", "@")
                    Hora = Replace(Hora, "M", "@")
                    Hora = Replace(Hora, ",", "@")
                    Hora = Replace(Hora, ":", "@")

                    Hora = Replace(Hora, "pts", "")
                    Hora = Replace(Hora, "Pts", "")
                    Hora = Replace(Hora, "PTS", "")

                    Hora = Replace(Hora, "puntos", "")
                    Hora = Replace(Hora, "Puntos", "")
                    Hora = Replace(Hora, "PUNTOS", "")

                    Hora = Replace(Hora, "points", "")
                    Hora = Replace(Hora, "Points", "")
                    Hora = Replace(Hora, "POINTS", "")


                    ' An empty Hora splits into one empty element, which fails IsNumeric and is
                    ' marked red. With four or more parts no Case matches, so Hh, Mm and Ss stay
                    ' 0.
                    Dim Tiempo() As String = Split(Trim(Hora), "@")

                    'COMPRUEBO QUE NO HAY VALORES QUE NO SEAN NUMERICOS
                    For i As Short = 0 To Tiempo.Length - 1
                        If Not IsNumeric(Tiempo(i)) Then
                            dgv.Item(CShort(txtColRes.Text), iRow).Style.BackColor = Color.Red
                            dgv.Item(CShort(txtColRes.Text), iRow).Style.ForeColor = Color.White
                            Exit For
                        End If
                    Next

                    Try

                        Select Case Tiempo.Length

                            Case 1
                                Ss = CShort(Tiempo(0))

                            Case 2
                                Mm = CShort(Tiempo(0))
                                Ss = CShort(Tiempo(1))

                            Case 3
                                Hh = CShort(Tiempo(0))
                                Mm = CShort(Tiempo(1))
                                Ss = CShort(Tiempo(2))

                        End Select


                    Catch ex As Exception
                        MsgBox("ERROR INESPERADO EN TIEMPO/PUNTOS EN LA FILA " & Trim(CStr(iRow + 1)) & vbCr & vbCr & "CORREGIRLO Y VOLVER A INTENTARLO", MsgBoxStyle.Critical, "")
                        Valido = False
                        dgv.Item(CShort(txtColRes.Text), iRow).Style.BackColor = Color.Red
                        dgv.Item(CShort(txtColRes.Text), iRow).Style.ForeColor = Color.White
                        ' Exit Function returns False here. A non-numeric part was already marked
                        ' red above; the CShort failure is what stops the row.
                        Exit Function

                    End Try

                    'TIEMPO NORMAL 
                    ' Formateo las Horas (000), minutos (00), segundos(00) que son los ideales en la b.d. porque se pueden ordenar

                    If Not Anover_Hora Then '   
                        Select Case iPru
                            ' These prueba ids hold points, not a time. The single number stays
                            ' unpadded in column 9, and the 60-second limit below does not apply
                            ' to them.
                            Case 2, 3, 7, 102, 103, 107
                                dgv.Item(9, iRow).Value = Trim(CStr(Ss))

                            Case Else
                                ' Hours are padded to 3 digits and minutes and seconds to 2, so
                                ' the texts sort in time order. Example: 3h 12m 5s -> "0031205".
                                dgv.Item(9, iRow).Value = String.Format("{0:000}", Hh) & String.Format("{0:00}", Mm) & String.Format("{0:00}", Ss)
                        End Select
                    Else
                        dgv.Item(14, iRow).Value = String.Format("{0:000}", Hh) & String.Format("{0:00}", Mm) & String.Format("{0:00}", Ss)
                    End If

            End Select

        End If

        'Formateo el Tiempo (75h 45m 12s)


        If Mm >= 60 Then
            ' The row keeps its unformatted column 8, and the function returns False, which stops
            ' the caller's scan.
            MsgBox("LOS MINUTOS (TIEMPO) NO PUEDEN SER MAYOR o IGUAL a 60" & vbCr & vbCr &
                   "CORREDOR = " & Trim(dgv.Item(CShort(txtColNom.Text), iRow).Value) & vbCr & vbCr &
                   "MINUTOS = " & Trim(CStr(Mm)), MsgBoxStyle.Critical, "")
            Valido = False
        Else
            If Ss >= 60 Then
                Select Case iPru
                    Case 2, 3, 7, 102, 103, 107 'CROSS SON SEGUNDOS

                    Case Else
                        MsgBox("LOS SEGUNDOS (TIEMPO) NO PUEDEN SER MAYOR o IGUAL a 60" & vbCr & vbCr &
                           "CORREDOR = " & Trim(dgv.Item(CShort(txtColNom.Text), iRow).Value) & vbCr & vbCr &
                           "SEGUNDOS = " & Trim(CStr(Ss)), MsgBoxStyle.Critical, "")
                        Valido = False
                        Return Valido

                End Select
            End If

            Select Case iPru
                Case 2, 3, 7, 102, 103, 107 'CROSS SON SEGUNDOS
                    dgv.Item(8, iRow).Value = String.Format("{0:000}", CShort(dgv.Item(9, iRow).Value)) & " puntos"

                Case Else
                    Dim Hh_Primero As Short
                    Dim Mm_Primero As Short
                    Dim Ss_Primero As Short

                    ' Row 0 is the reference. Its column 14 holds its own absolute time, and later
                    ' rows read it back by position (hours 1-3, minutes 4-5, seconds 6-7). So row
                    ' 0 must be processed first in the same run and must be stored in HHHMMSS
                    ' form.
                    If iRow = 0 Then

                        dgv.Item(14, iRow).Value = dgv.Item(9, iRow).Value

                        Hh_Primero = Hh
                        Mm_Primero = Mm
                        Ss_Primero = Ss

                    Else
                        Hh_Primero = CShort(Trim(Mid(dgv.Item(14, 0).Value, 1, 3)))
                        Mm_Primero = CShort(Trim(Mid(dgv.Item(14, 0).Value, 4, 2)))
                        Ss_Primero = CShort(Trim(Mid(dgv.Item(14, 0).Value, 6, 2)))

                        'Horas
                        Dim h1 As New TimeSpan(Hh_Primero, Mm_Primero, Ss_Primero)
                        Dim h2 As New TimeSpan(Hh, Mm, Ss)

                        Dim h3 As TimeSpan

                        ' An absolute time gives the gap as own minus reference, stored in column
                        ' 14. A "+" gap gives the absolute time as reference plus gap, stored in
                        ' column 9. Example: a reference of 0031205 and "+ 1' 10''" give 0031315.
                        If Not Anover_Hora Then
                            h3 = h2.Subtract(h1)

                            ' Days*24 is added back so stages over 24 hours keep their full hour
                            ' count in the three-digit field.
                            dgv.Item(14, iRow).Value = String.Format("{0:000}", (h3.Days * 24) + h3.Hours) &
                                                           String.Format("{0:00}", h3.Minutes) & String.Format("{0:00}", h3.Seconds)
                        Else
                            h3 = h2.Add(h1)
                            dgv.Item(9, iRow).Value = String.Format("{0:000}", (h3.Days * 24) + h3.Hours) &
                                                          String.Format("{0:00}", h3.Minutes) & String.Format("{0:00}", h3.Seconds)
                        End If

                    End If

                    'Horas
                    dgv.Item(8, iRow).Value = Trim(CStr(CShort(Mid(CStr(dgv.Item(9, iRow).Value), 1, 3)))) & "h"
                    dgv.Item(8, iRow).Value += " " & Trim(Mid(dgv.Item(9, iRow).Value, 4, 2)) & "m"
                    dgv.Item(8, iRow).Value += " " & Trim(Mid(dgv.Item(9, iRow).Value, 6)) & "s"

            End Select

        End If

        Return Valido

    End Function


End Class
