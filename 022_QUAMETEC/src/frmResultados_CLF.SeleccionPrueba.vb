' Reacts to the choice of a test in cb_idPrueba. It copies the test's identifiers into text boxes,
' derives the classification id and syncs the state combo. When bBuscar is set, it also loads the
' participant grid dgvJUG and the classification grid dgvCLF with loaders chosen by idDeporte,
' iTipoCompe and the test's unique id, and then decides whether btnWeb is enabled.
' txt_idPrueba_Anterior keeps the last loaded test so that a refused change can be rolled back.
' Other routines add or overwrite a ranking row in dgvCLF from the entry boxes, choose which mark
' fields are shown, and fill the category combo, all from the same form-level sport and
' competition values.
Imports QUABEFEN.OE.DL.Clasificaciones
Imports QUABEFEN.OE.BL.Clasificaciones
Imports OE_DLL_XML_MYSQL_64.OE.DL.ListaXML
Imports OE_DLL_XML_MYSQL_64.OE.BL.ListaXML

Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the entry text boxes into a dgvCLF row. With bAñadir True a new row is appended and
    ''' iRow is ignored; otherwise row iRow is overwritten, so it must be a valid index. Column 0
    ''' takes the place, column 1 txt_ncJugador, column 2 the points and column 9 the player id, and
    ''' column 3 is blanked.
    ''' </summary>
    Public Sub Formar_Linea_Clasificacion_Ciclismo_Ranking(ByVal bAñadir As Boolean, ByVal iRow As Int16)
        Dim iR As Int16

        iR = iRow
        If bAñadir = True Then
            dgvCLF.Rows.Add()
            ' The appended row is always the last one, so its index is RowCount - 1. Because iR is
            ' Int16, this overflows beyond 32767 rows.
            iR = dgvCLF.RowCount - 1
        End If

        ' Set before any value is written, so the grid counts as changed even if the new values
        ' equal the old ones.
        bCambiosCLF = True

        'Añadir Puntos
        dgvCLF.Item(2, iR).Value = txt_Puntos.Text

        dgvCLF.Item(3, iR).Value = ""

        'Poner Puesto
        dgvCLF.Item(0, iR).Value = txt_Puesto.Text
        dgvCLF.Item(1, iR).Value = txt_ncJugador.Text
        dgvCLF.Item(9, iR).Value = txt_idJugador.Text

    End Sub

    ''' <summary>
    ''' Runs on every selection change, including the ones this handler triggers itself when it
    ''' restores the previous test. Those nested calls repeat the whole load for the restored test.
    ''' </summary>
    Private Sub cb_idPrueba_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idPrueba.SelectedIndexChanged

        ' Both override check boxes are hidden and cleared on every change, so a choice made for
        ' one test never carries over to the next.
        chkNoComprobarTIEMPOS.Visible = False
        chkNoComprobarTIEMPOS.Checked = False
        chkNoComprobarPUESTOS.Visible = False
        chkNoComprobarPUESTOS.Checked = False
        ' SelectedIndex is -1 when the combo has no selection; in that case only the check-box
        ' reset above happens.
        If cb_idPrueba.SelectedIndex >= 0 Then
            Dim idJug As String
            Dim i As Int16
            If bBuscar = True Then
                ' While searching, a change is accepted only when Comprobar_Todos_Marcados returns
                ' True. Otherwise the item whose indice equals txt_idPrueba_Anterior is
                ' reselected, which fires this handler again. If no item matches, the combo stays
                ' on the new test but nothing is loaded for it.
                If Comprobar_Todos_Marcados() = False Then
                    For i = 0 To cb_idPrueba.Items.Count - 1
                        If Trim(cb_idPrueba.Items(i).indice) = Trim(txt_idPrueba_Anterior.Text) Then
                            cb_idPrueba.SelectedIndex = i
                            Exit Sub
                        End If
                    Next
                    Exit Sub
                End If
            End If

            txt_idPrueba.Text = Trim(cb_idPrueba.SelectedItem.indice)          'Prueba coincide con el fichero de inscripciones

            ' indice2(0) is the unique test number that drives most of the branches below;
            ' indice2(2) holds the test's state code.
            txt_idPruebaUnico.Text = Trim(cb_idPrueba.SelectedItem.indice2(0))      'Prueba coincide con el fichero de inscripciones
            'Las pruebas con orden mayor de 100, no son de clasificación individuales.

            i = txt_idPruebaUnico.Text
            ' The implicit conversion into Int16 throws if txt_idPruebaUnico is not a number in
            ' range. Unique ids above 100 get classification 99 and all others get 1; for example,
            ' 104 gives 99 and 3 gives 1.
            If i > 100 Then
                txt_idClf.Text = "99"
            Else
                If i = 1 Then
                    ' Only for unique id 1, bExisteCarreraSprint is refreshed by checking the
                    ' active competition and the current round (txt_Jornada) for the value -12.
                    bExisteCarreraSprint = CheckIfExistePruebaJornada(iCompe_ACTIVA, CShort(txt_Jornada.Text), -12)
                    txt_idClf.Text = "1"
                Else
                    txt_idClf.Text = "1"
                End If
            End If

            Call Poner_Tipo_Marca_y_Resultado()
            'Sacar el estado de la Prueba. Para poder saber si está o no finalizada.
            For i = 0 To cbEstado.Items.Count - 1
                ' The state code is matched against cbEstado's items. If none matches, cbEstado
                ' keeps its previous selection.
                If cbEstado.Items(i).indice = cb_idPrueba.SelectedItem.indice2(2) Then
                    cbEstado.SelectedIndex = i
                    Exit For
                End If
            Next

            Comprobar_Puntos_Clasificacion(iCompe_UNICO, txt_idPruebaUnico.Text, txt_Jornada.Text, idDeporte)

            'Comprobar si tiene vuelta rapida
            bVueltaRapida = Comprobar_Prueba_Vuelta_Rapida(iCompe_UNICO, txt_idPruebaUnico.Text)
            chk_vRapida.Visible = bVueltaRapida

            If bBuscar = True Then
                ' State codes 8, 9 and 100 only show a message; loading continues regardless.
                Select Case cb_idPrueba.SelectedItem.indice2(2)
                    Case 8
                        MsgBox("ESTA PRUEBA ESTÁ SUSPENDIDA", +MsgBoxStyle.Information, "")
                    Case 9
                        MsgBox("ESTA PRUEBA ESTÁ APLAZADA", +MsgBoxStyle.Information, "")
                    Case 100
                        MsgBox("ESTA PRUEBA ESTÁ ANULADA", +MsgBoxStyle.Information, "")
                End Select

                ' cbCat starts disabled and is re-enabled only by branches that load athletes
                ' filtered by category.
                cbCat.Enabled = False

                ' idJug names the key column later used to match dgvJUG against dgvCLF. Every
                ' branch that loads teams switches it to idEquipo.
                idJug = "idJugador"
                Select Case idDeporte
                    Case 12, 112
                        Sacar_Deportistas_Tenis(dgvJUG, iDivisionCompe)
                    Case 9, 109
                        Select Case iTipoCompe
                            Case 8
                                Sacar_Deportistas_Tenis(dgvJUG, iDivisionCompe)
                                cbCat.Enabled = True
                            Case Else
                                Select Case CShort(txt_idPruebaUnico.Text)
                                    Case 4, 104
                                        Sacar_Equipos(dgvJUG)
                                        idJug = "idEquipo"
                                    Case Else
                                        Sacar_Deportistas(dgvJUG, cbCat.SelectedItem.indice)
                                        cbCat.Visible = True
                                        cbCat.Enabled = True
                                End Select
                        End Select
                    Case Else
                        Select Case CShort(txt_idPruebaUnico.Text)
                            Case 104
                                Sacar_Equipos(dgvJUG)
                                idJug = "idEquipo"
                            Case 191 To 200
                                Sacar_Equipos(dgvJUG)
                                idJug = "idEquipo"
                            Case 80 To 99
                                Sacar_Equipos(dgvJUG)
                                idJug = "idEquipo"
                            Case 4
                                Select Case idDeporte
                                    Case 9, 109  'Relevos X Equipos.
                                        Sacar_Equipos(dgvJUG)
                                        idJug = "idEquipo"
                                    Case Else
                                        Sacar_Deportistas(dgvJUG, If(cbCat.SelectedItem Is Nothing, "-99", cbCat.SelectedItem.indice))
                                        cbCat.Enabled = True
                                End Select
                            Case Else
                                Sacar_Deportistas(dgvJUG, If(cbCat.SelectedItem Is Nothing, "-99", cbCat.SelectedItem.indice))
                                cbCat.Enabled = True
                        End Select
                End Select

                'Saco la clasificación.
                Select Case idDeporte
                    Case 12, 112
                        ' The current round is loaded with "0". If that returns no rows, the user
                        ' may load round txt_Jornada - 1 instead, passing "Puesto".
                        Sacar_Clasificacion_Detalle_Tenis(dgvCLF, iCompe_ACTIVA, CShort(txt_Jornada.Text), "0")

                        If dgvCLF.RowCount = 0 Then
                            ' vbDefaultButton2 makes No the default, so pressing Enter does not
                            ' load the previous round.
                            SiNo = MsgBox("¿ Deseas cargar el RANKING de la Jornada anterior ? ", vbQuestion + vbYesNo + vbDefaultButton2)
                            If SiNo = vbYes Then
                                Sacar_Clasificacion_Detalle_Tenis(dgvCLF, iCompe_ACTIVA, CShort(txt_Jornada.Text) - 1, "Puesto")
                            End If
                        End If
                    Case 9, 109
                        'Orden especial por estar almacenado el Puesto.
                        Select Case iTipoCompe
                            Case 8
                                Sacar_Clasificacion_Detalle_Ciclismo_Ranking(dgvCLF, iCompe_ACTIVA, CShort(txt_Jornada.Text), "0")

                                If dgvCLF.RowCount = 0 Then
                                    SiNo = MsgBox("¿ Deseas cargar el RANKING de la Jornada anterior ? ", vbQuestion + vbYesNo + vbDefaultButton2)
                                    If SiNo = vbYes Then
                                        Sacar_Clasificacion_Detalle_Ciclismo_Ranking(dgvCLF, iCompe_ACTIVA, CShort(txt_Jornada.Text) - 1, "Puesto")
                                    End If
                                End If
                            Case Else
                                Sacar_Clasificacion_Detalle(dgvCLF, iCompe_ACTIVA, CShort(txt_idClf.Text), CShort(txt_Jornada.Text), txt_idPrueba.Text, CShort(txt_idPruebaUnico.Text))

                                'Selecciono el puesto de a continuación al que tengo.
                                txt_Puesto.Text = Trim(dgvCLF.RowCount + 1)
                        End Select

                    Case Else
                        Sacar_Clasificacion_Detalle(dgvCLF, iCompe_ACTIVA, CShort(txt_idClf.Text), CShort(txt_Jornada.Text), txt_idPrueba.Text, CShort(txt_idPruebaUnico.Text))

                        'Selecciono el puesto de a continuación al que tengo.
                        txt_Puesto.Text = Trim(dgvCLF.RowCount + 1)
                End Select

                If chkOcultar.Checked = True Then
                    ' Participants already in dgvCLF are removed from dgvJUG by comparing the
                    ' idJug column, so the total below counts only those not yet classified.
                    Call Borrar_Filas_Iguales_dos_Datagrid_Name(dgvCLF, dgvJUG, idJug)
                End If
                txt_Total.Text = Trim(dgvJUG.RowCount)
                chkMitad.Visible = False
                chkMitad.Checked = False
                chkMitad.ForeColor = Color.Black

                Select Case idDeporte
                    Case 10, 11, 111
                        ' chkMitad is shown only when the unique id is 1, and it is reset just
                        ' above for all other tests.
                        If cb_idPrueba.SelectedItem.indice2(0) = 1 Then
                            chkMitad.Visible = True

                            If dgvCLF.RowCount > 0 Then
                                i = dgvCLF.Item(0, 0).Value
                                If dgvCLF.Item(11, 0).Value <> 0 Then
                                    If dgvCLF.Item(11, 0).Value <> array_PUNTOS_PILOTO(i) Then
                                    End If
                                End If
                            End If
                        End If

                        Select Case cb_idPrueba.SelectedItem.indice2(0)
                            Case 1, 20, 21
                                'Tomando la salida. Hay que meter TODOS los pilotos.
                                MsgBox("DEBE INTRODUCIR TODOS LOS PILOTOS QUE TOMAN LA SALIDA", +MsgBoxStyle.Information, "")
                        End Select
                End Select

                ' Stored only when the load actually ran, so a later refused change returns to
                ' this test.
                txt_idPrueba_Anterior.Text = txt_idPrueba.Text

                'Limpiar los campos para meter el nuevo participante.
                Call Limpiar_Campos(True)
                ' btnWeb starts disabled; sport 110 and any code not listed leave it off. For 10,
                ' 11 and 111, every unique id enables it except 101 to 109.
                btnWeb.Enabled = False
                'Comprobar si se puede enviar o no los datos a la WEB.
                Select Case idDeporte
                    Case 110
                    Case 9, 109
                        Select Case iTipoCompe
                            Case 8
                                btnWeb.Enabled = True
                            Case Else
                                Select Case cb_idPrueba.SelectedItem.indice2(0)
                                    Case 1, 2, 3, 4, 5, 101, 102, 103, 104, 105, 107
                                        btnWeb.Enabled = True
                                End Select
                        End Select
                    Case 12, 112
                        btnWeb.Enabled = True
                    Case 10, 11, 111
                        Select Case cb_idPrueba.SelectedItem.indice2(0)
                            Case 101, 102, 103, 104, 105, 106, 107, 108, 109
                            Case 180 To 199
                                btnWeb.Enabled = True
                            Case 80 To 99
                                btnWeb.Enabled = True
                            Case Else
                                btnWeb.Enabled = True
                        End Select
                    Case 211
                        Select Case cb_idPrueba.SelectedItem.indice2(0)
                            Case 1, 2, 3, 4, 5, 101, 102, 103, 104, 105, 107
                                btnWeb.Enabled = True
                        End Select
                End Select

            End If
        End If
    End Sub


    ''' <summary>
    ''' Chooses which of eight mark fields are visible by calling Poner_Visible_Invisible_Marca with
    ''' a fixed pattern for each sport, competition type and unique id. Cases that are not listed
    ''' make no call and keep the previous layout; these include sport 110 and, for 111, unique ids
    ''' other than 0, 1, 101 and 104. CShort throws if txt_idPruebaUnico is not numeric.
    ''' </summary>
    Public Sub Poner_Etiquetas_Marcas()
        Select Case idDeporte
            Case 10, 11  'ATLETISMO. Tanto normal como Delegaciones
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 101, 102, 103, 104, 105, 106, 107, 108, 109, 180 To 199
                        Call Poner_Visible_Invisible_Marca(False, False, False, False, True, False, False, False)
                    Case Else
                        Call Poner_Visible_Invisible_Marca(True, True, True, True, False, False, False, False)
                End Select
            Case 9, 109  'CICLISMO
                Select Case iTipoCompe
                    ' In ranking mode, every unique id gets the same single-field layout.
                    Case 8  'RANKING
                        Call Poner_Visible_Invisible_Marca(False, False, False, False, True, False, False, False)
                    Case Else
                        Select Case CShort(txt_idPruebaUnico.Text)
                            Case 2, 3, 7, 102, 103, 107
                                Call Poner_Visible_Invisible_Marca(False, False, False, False, True, False, False, False)
                            Case 30
                                Call Poner_Visible_Invisible_Marca(False, False, True, False, False, False, False, False)
                            Case 106
                                Call Poner_Visible_Invisible_Marca(False, False, False, False, False, False, True, False)
                            Case Else
                                Call Poner_Visible_Invisible_Marca(True, True, True, False, False, False, False, False)
                        End Select
                End Select
            Case 111  'DUATLON. Varias PruebasConjuntas. Cada prueba tiene sus marcas pertinentes.
                'Hay que cargar las MARCAS del REGISTRO, en vez de las del CRONOMETRO ACTUAL, que son muy antiguas.
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 101, 104
                        Call Poner_Visible_Invisible_Marca(False, False, False, False, True, False, False, False)
                    Case 0, 1
                        Call Poner_Visible_Invisible_Marca(True, True, True, True, False, False, False, False)
                End Select
            Case 211
                Call Poner_Visible_Invisible_Marca(True, True, True, False, False, False, False, False)
            Case 12, 112
                Call Poner_Visible_Invisible_Marca(False, False, False, False, True, False, False, True)
            Case 110
        End Select
    End Sub

    Public Sub Poner_Categorias()
        'Comprobar si hay CATEGORÍAS en las PRUEBAS de la Competición para mostrar el combo de CATEGORIAS
        Select Case idDeporte
            Case 10, 111, 211
                Call Cargar_Conceptos_Deportes_Combo(cbCat, 1, "0," & Trim(idDeporte), "idConcepto", "[TODOS]", "-99", " AND idConcepto = " & Trim(iDivisionCompe))
                cbCat.Visible = True
            Case 11
                Call Cargar_Conceptos_Deportes_Combo(cbCat, 1, "0," & Trim(idDeporte), "idConcepto", "[TODOS]", "-99", "")
                cbCat.Visible = True
            Case 9, 109
                Call Cargar_Conceptos_Deportes_Combo(cbCat, 1, "0," & Trim(idDeporte), "idConcepto", "[TODOS]", "-99", "")
                ' For 9 and 109 the combo is filled but hidden and txtBuscar is shown instead.
                ' cb_idPrueba_SelectedIndexChanged may later make the combo visible for some
                ' tests.
                cbCat.Visible = False
                txtBuscar.Visible = True
            ' Other sports only hide the combo; its items and selection are left as they were.
            Case Else
                cbCat.Visible = False
        End Select

        Select Case idDeporte
            Case 9, 11, 109
                cbCat.SelectedIndex = 0
            Case 10, 111, 211
                Dim i As Int16
                ' Looks for the item whose indice equals iDivisionCompe. If none matches, the
                ' combo keeps its existing selection.
                For i = 0 To cbCat.Items.Count - 1
                    If cbCat.Items(i).indice = iDivisionCompe Then
                        cbCat.SelectedIndex = i
                        Exit For
                    End If
                Next
        End Select
    End Sub

End Class
