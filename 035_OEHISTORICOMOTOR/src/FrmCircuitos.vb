' Edits circuit data and lap records for the car and motorcycle sports, or, in the competitions
' mode, only lists the matching competitions. In circuit mode the choices cascade: picking a sport
' fills the category list, a category loads the circuits, a circuit loads its stored general data
' and the editor combos, and a record type lists its records in DG1. Both save buttons write a
' Noticias row whose Noticia column holds "Key"="Value" pairs joined by ##, which
' GetCampoResultado reads back one field at a time. Btn1 keys its row by circuit, sport and
' category, and Btn2 adds the record type and season to that key, so saving the same combination
' twice overwrites rather than duplicates. The field iRowSel ties grid clicks to the highlighted
' row.
Imports System
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms

Public Class FrmCircuitos

    ''' <summary>
    ''' Index of the DG1 row painted yellow by DG1_CellClick, or -1 when none is. It is only used to
    ''' clear the old highlight, and it is checked against the row count because the grid may have
    ''' been refilled with fewer rows since.
    ''' </summary>
    Dim iRowSel As Integer

    Private Sub FrmCircuitos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        ' The clause passed here limits the sports combo to the concepts DEP_AUT and DEP_MOT.
        Cargar_Deportes_Combo(Me.cbDep, " AND idConcepto IN(" & Trim(DEP_AUT) & "," & Trim(DEP_MOT) & ")", False)


        ' In competitions mode the category and circuit pickers are hidden for good, since
        ' cbDep_SelectedIndexChanged goes straight to the competition list. Otherwise they stay
        ' visible but disabled until a sport is picked, and Frame2 stays hidden until a circuit
        ' is.
        Select Case FormatoProcedencia
            Case FORMATO_PROCEDENCIA_COMPETICIONES
                Me.Frame2.Visible = False
                Me.cbCat.Visible = False
                Me.cbCircuito.Visible = False
                Me.Label20.Visible = False
                Me.Label2.Visible = False

            Case Else
                Me.cbCircuito.Enabled = False
                Me.cbCat.Enabled = False
                Me.Frame2.Visible = False


                ' No grid row is highlighted yet.
                iRowSel = -1

        End Select

    End Sub

    Private Sub cbDep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged

        If cbDep.SelectedIndex > -1 Then

            Select Case FormatoProcedencia
                Case FORMATO_PROCEDENCIA_COMPETICIONES


                    ' The grid takes the place of GroupBox2, so the competition list fills the
                    ' area the editors would otherwise use.
                    Me.Frame2.Visible = True
                    Me.GroupBox2.Visible = False
                    Me.GroupBox1.Visible = False
                    Me.DG1.Visible = True
                    Me.DG1.Top = Me.GroupBox2.Top

                    ' Headers must be set first: ListarCompes adds three-cell rows and toggles
                    ' column 2, which only exists after PonerCabecerasCompe sets three columns.
                    Call PonerCabecerasCompe()
                    Call ListarCompes()


                Case Else

                    ' Cars have one fixed category with id 100, and selecting it at once fires
                    ' cbCat_SelectedIndexChanged, which loads the circuits without the user
                    ' picking a category. Motorcycles offer three categories and leave none
                    ' selected, so the circuits wait for the user's choice.
                    Select Case cbDep.SelectedItem.indice
                        Case DEP_AUT
                            cbCat.Enabled = False
                            cbCat.Text = "Formula 1"
                            Me.cbCircuito.Enabled = True
                            cbCat.Enabled = False

                            ' Clear drops SelectedIndex to -1, so setting it to 0 below is always
                            ' a change and the category event is always raised.
                            cbCat.Items.Clear()

                            cbCat.Items.Add(New addLista("Formuala 1", 100, 0))
                            cbCat.SelectedIndex = 0

                        Case DEP_MOT

                            Me.cbCat.Enabled = True

                            cbCat.Items.Clear()
                            Me.cbCircuito.Items.Clear()
                            ' The category ids 3, 2 and 1 are the same codes ListarCompes maps
                            ' from the Division column, and they are saved as Prioridad in both
                            ' kinds of row.
                            cbCat.Items.Add(New addLista("Moto GP", 3, 0))
                            cbCat.Items.Add(New addLista("Moto 2", 2, 0))
                            cbCat.Items.Add(New addLista("Moto 3", 1, 0))

                            Me.cbCircuito.Enabled = True


                    End Select
            End Select
        End If

    End Sub

    Private Sub cbCat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCat.SelectedIndexChanged

        If Me.cbCat.SelectedIndex > -1 Then
            ' Only the sport id is passed, so every category of a sport gets the same circuit
            ' list. The category matters only later, as part of the saved row's key.
            CargarCircuitos(Me.cbCircuito, Me.cbDep.SelectedItem.indice)
        End If

    End Sub

    Private Sub cbCircuito_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCircuito.SelectedIndexChanged

        ' The grid stays hidden until a record type is chosen. SacarInfoAdicionalCircuito fills
        ' the upper fields and CbPiloto, cbEquipo and CbTem for the general data, while the combos
        ' ending in 2 feed the lap-record editor saved by Btn2.
        If cbCircuito.SelectedIndex > -1 Then
            Me.Frame2.Visible = True
            Me.DG1.Visible = False
            Call SacarInfoAdicionalCircuito()
            Call cargarTiposDeRecord(Me.CbTipoRecord)

            Cargar_Jugadores_Combo(Me.CbPiloto2, Me.cbDep.SelectedItem.indice, "", True)
            Cargar_Equipos_Combo(Me.cbEquipo2, Me.cbDep.SelectedItem.indice, "", True)

            Call CargarTemporadas(Me.cbTem2, False)

        End If

    End Sub

    Private Sub CbTipoRecord_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbTipoRecord.SelectedIndexChanged

        ' A new record type starts in add mode with no row highlighted. Type 4 is entered as a
        ' speed, and every other type as a time in mm:ss.mmm.
        If CbTipoRecord.SelectedIndex > -1 Then
            Me.Btn2.Text = "Añadir"

            Me.DG1.Visible = True
            iRowSel = -1

            If Me.CbTipoRecord.SelectedItem.indice = 4 Then
                Me.Label18.Text = "Velocidad máxima"
            Else
                Me.Label18.Text = "Tiempo (mm:ss.mmm)"
            End If

        End If

        ' Columns are rebuilt before each listing because competitions mode may have left three.
        ' DG1_CellClick reads columns 0, 3, 4 and 5 by position, so this layout must stay in step
        ' with the cells ListarRecords adds.
        Call PonerCabecerasDG()

        Call ListarRecords(Me.DG1, INFO_ADICIONAL_VUELTA_RAPIDA, Me.cbDep.SelectedItem.indice, Me.cbCat.SelectedItem.indice, Me.cbCircuito.SelectedItem.indice, Me.CbTipoRecord.SelectedItem.indice)

    End Sub

    Sub PonerCabecerasDG()
        With DG1

            ' Setting ColumnCount adds or removes columns until there are exactly six. The two id
            ' columns are hidden but still carry the values DG1_CellClick uses to reselect the
            ' pilot and team.
            .ColumnCount = 6
            DG1.Columns.Item(0).HeaderText = "Temporada" : DG1.Columns.Item(0).Width = 100
            DG1.Columns.Item(1).HeaderText = "Piloto" : DG1.Columns.Item(1).Width = 350
            DG1.Columns.Item(2).HeaderText = "Equipo" : DG1.Columns.Item(2).Width = 200
            DG1.Columns.Item(3).HeaderText = "Record" : DG1.Columns.Item(3).Width = 125
            DG1.Columns.Item(4).HeaderText = "idPiloto" : DG1.Columns.Item(4).Width = 75 : DG1.Columns.Item(4).Visible = False
            DG1.Columns.Item(5).HeaderText = "idEquipo" : DG1.Columns.Item(5).Visible = False : DG1.Columns.Item(5).Width = 75

            ' No blank new-row line is shown, so every row index points at a listed record.
            .AllowUserToAddRows = False

        End With
    End Sub

    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click

        Cursor = Cursors.WaitCursor

        Dim oRs As ADODB.Recordset

        Dim sqlText As String
        Dim sqlSelect As String

        ' Builds the general circuit data as "Key"="Value" pairs joined by ##, as in
        ' "Circuito"="name"##"Curvas"="11"##... . Every key is written even when its value is
        ' empty, with ids falling back to "0", so each key is present in every saved string.
        sqlText = """Circuito""=""" & Trim(Me.cbCircuito.SelectedItem.nombre) & """"

        'Añadimos los datos generales del circuito al Post
        sqlText = sqlText & "##""Curvas""=""" & Trim(Me.TxtCurvas.Text) & """"
        sqlText = sqlText & "##""CurvasDcha""=""" & Trim(Me.TxtCurvasDcha.Text) & """"
        sqlText = sqlText & "##""CurvasIzda""=""" & Trim(Me.TxtCurvasIzq.Text) & """"
        sqlText = sqlText & "##""Vueltas""=""" & Trim(Me.txtVueltas.Text) & """"
        sqlText = sqlText & "##""VelocidadMax""=""" & Trim(Me.TxtVelo.Text) & """"
        sqlText = sqlText & "##""Direccion""=""" & Trim(Me.TxtDir.Text) & """"
        sqlText = sqlText & "##""PrimerGp""=""" & Trim(Me.txt1Gp.Text) & """"

        If Me.CbTem.SelectedIndex > -1 Then
            sqlText = sqlText & "##""RecordAño""=""" & Trim(Me.CbTem.SelectedItem.indice) & """"
        Else
            sqlText = sqlText & "##""RecordAño""=""" & """"
        End If

        If Me.CbPiloto.SelectedIndex > -1 Then
            sqlText = sqlText & "##""RecordPiloto""=""" & Trim(Me.CbPiloto.SelectedItem.nombre) & """"
            sqlText = sqlText & "##""RecordNidJugador""=""" & Trim(Me.CbPiloto.SelectedItem.indice) & """"

            ' Country fields come from the pilot item's indice2, read with the same field reader,
            ' so indice2 is read as a key-value string of this same kind.
            sqlText = sqlText & "##""Pais""=""" & Trim(GetCampoResultado(Me.CbPiloto.SelectedItem.indice2, "Pais")) & """"
            sqlText = sqlText & "##""PaisCOI""=""" & GetCampoResultado(Me.CbPiloto.SelectedItem.indice2, "PaisCOI") & """"
        Else
            sqlText = sqlText & "##""RecordPiloto""=""" & """"
            sqlText = sqlText & "##""RecordNidJugador""=""" & "0" & """"
            sqlText = sqlText & "##""Pais""=""" & """"
            sqlText = sqlText & "##""PaisCOI""=""" & """"
        End If

        If Me.cbEquipo.SelectedIndex > -1 Then

            sqlText = sqlText & "##""RecordEquipo""=""" & Trim(Me.cbEquipo.SelectedItem.nombre) & """"
            sqlText = sqlText & "##""RecordNidEquipo""=""" & Trim(Me.cbEquipo.SelectedItem.indice) & """"
        Else
            sqlText = sqlText & "##""RecordEquipo""=""" & """"
            sqlText = sqlText & "##""RecordNidEquipo""=""" & "0" & """"
        End If

        sqlText = sqlText & "##""RecordTiempo""=""" & Trim(Me.TxtRecord.Text) & """"

        ' There is one row per section, circuit, sport and category. If it exists it is updated in
        ' place; otherwise a new row is added with those key fields and idRevision 0.
        sqlSelect = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(INFO_ADICIONAL_CIRCUITOS)
        sqlSelect = sqlSelect & " AND idAccion = " & Trim(Me.cbCircuito.SelectedItem.indice)

        sqlSelect = sqlSelect & " AND idDeporte = " & Trim(Me.cbDep.SelectedItem.indice)

        sqlSelect = sqlSelect & " AND Prioridad = " & Trim(Me.cbCat.SelectedItem.indice)

        oRs = New ADODB.Recordset
        ' The dynamic cursor with optimistic locking gives an updatable recordset, which AddNew
        ' and Update below require.
        oRs.Open(sqlSelect, Variables_Comunes.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If oRs.EOF Then
            oRs.AddNew()

            oRs.Fields("idSeccion").Value = INFO_ADICIONAL_CIRCUITOS

            oRs.Fields("idDeporte").Value = Me.cbDep.SelectedItem.indice

            oRs.Fields("idAccion").Value = Me.cbCircuito.SelectedItem.indice

            oRs.Fields("Prioridad").Value = Me.cbCat.SelectedItem.indice

            oRs.Fields("idRevision").Value = 0
        End If

        ' Outside the key, the row also copies the pilot id into Titulo, the team id into
        ' Subtitulo (0 when none is chosen) and the record time text into FechaCreacion.
        oRs.Fields("Noticia").Value = sqlText

        If Me.CbPiloto.SelectedIndex > -1 Then
            oRs.Fields("Titulo").Value = Me.CbPiloto.SelectedItem.indice
        Else
            oRs.Fields("Titulo").Value = 0
        End If
        If Me.cbEquipo.SelectedIndex > -1 Then
            oRs.Fields("Subtitulo").Value = Me.cbEquipo.SelectedItem.indice
        Else
            oRs.Fields("Subtitulo").Value = 0
        End If
        oRs.Fields("FechaCreacion").Value = Trim(Me.TxtRecord.Text)

        oRs.Update()
        oRs.Close()
        oRs = Nothing

        Cursor = Cursors.Default

        MsgBox("Información actualizada", MsgBoxStyle.Information)

        ' Reloading from the database shows what was actually stored and rebuilds the pilot, team
        ' and season combos.
        Call SacarInfoAdicionalCircuito()

    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick

        ' Rows can only be edited in circuit mode; in competitions mode a click does nothing.
        If FormatoProcedencia <> FORMATO_PROCEDENCIA_COMPETICIONES Then

            Dim iRow As Integer
            Dim i As Integer
            Dim codigo As String

            ' From here Btn2 is labelled as an update, but it saves the same way as an add: the
            ' row is found by its key fields, not by the clicked row.
            Me.Btn2.Text = "Actualizar"

            ' The old highlight is cleared only when its index still exists, because a relisting
            ' may have left fewer rows.
            If iRowSel > -1 AndAlso iRowSel < DG1.Rows.Count Then
                For i = 0 To DG1.Columns.Count - 1
                    DG1.Item(i, iRowSel).Style.BackColor = Color.White
                Next
            End If

            iRowSel = DG1.CurrentRow.Index
            If iRowSel < 0 Then
                Exit Sub
            End If

            For i = 0 To DG1.Columns.Count - 1
                DG1.Item(i, iRowSel).Style.BackColor = Color.Yellow
            Next

            ' Column 3 holds the record value, column 0 the season, and the hidden columns 4 and 5
            ' the pilot and team ids.
            Me.TxtRecord2.Text = Trim(DG1.Item(3, iRowSel).Value)

            codigo = Trim(DG1.Item(0, iRowSel).Value)
            ' Each combo is matched by comparing trimmed ids as text. The loop does not stop
            ' early, so the last match wins, and with no match the combo keeps its earlier
            ' selection.
            For iRow = 0 To Me.cbTem2.Items.Count - 1
                If Trim(Me.cbTem2.Items(iRow).indice) = codigo Then
                    Me.cbTem2.SelectedIndex = iRow
                End If
            Next

            codigo = Trim(DG1.Item(4, iRowSel).Value)
            For iRow = 0 To Me.CbPiloto2.Items.Count - 1
                If Trim(Me.CbPiloto2.Items(iRow).indice) = codigo Then
                    Me.CbPiloto2.SelectedIndex = iRow
                End If
            Next

            codigo = Trim(DG1.Item(5, iRowSel).Value)
            For iRow = 0 To Me.cbEquipo2.Items.Count - 1
                If Trim(Me.cbEquipo2.Items(iRow).indice) = codigo Then
                    Me.cbEquipo2.SelectedIndex = iRow
                End If
            Next

        End If

    End Sub

    Private Sub DG1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick

    End Sub

    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click

        ' Record type and season are both part of the row key used below, so nothing is saved
        ' without them.
        If Me.CbTipoRecord.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un tipo de record.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Me.cbTem2.SelectedIndex < 0 Then
            MsgBox("Hay que elegir una temporada.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        Dim oRs As ADODB.Recordset

        Dim sqlText As String
        Dim sqlSelect As String

        ' Uses the same key-value format as Btn1, starting with Circuito and ending with Tiempo.
        sqlText = """Circuito""=""" & Trim(Me.cbCircuito.SelectedItem.nombre) & """"

        If Me.cbTem2.SelectedIndex > -1 Then
            sqlText = sqlText & "##""Temporada""=""" & Trim(Me.cbTem2.SelectedItem.indice) & """"
        Else
            sqlText = sqlText & "##""Temporada""=""" & """"
        End If

        If Me.CbPiloto2.SelectedIndex > -1 Then
            sqlText = sqlText & "##""Jugador""=""" & Trim(Me.CbPiloto2.SelectedItem.nombre) & """"
            sqlText = sqlText & "##""NidJugador""=""" & Trim(Me.CbPiloto2.SelectedItem.indice) & """"

            sqlText = sqlText & "##""Pais""=""" & Trim(GetCampoResultado(Me.CbPiloto2.SelectedItem.indice2, "Pais")) & """"
            sqlText = sqlText & "##""PaisCOI""=""" & GetCampoResultado(Me.CbPiloto2.SelectedItem.indice2, "PaisCOI") & """"

        Else
            sqlText = sqlText & "##""Jugador""=""" & """"
            sqlText = sqlText & "##""NidJugador""=""" & "0" & """"
            sqlText = sqlText & "##""Pais""=""" & """"
            sqlText = sqlText & "##""PaisCOI""=""" & """"
        End If

        If Me.cbEquipo2.SelectedIndex > -1 Then
            sqlText = sqlText & "##""Equipo""=""" & Trim(Me.cbEquipo2.SelectedItem.nombre) & """"
            sqlText = sqlText & "##""NidEquipo""=""" & Trim(Me.cbEquipo2.SelectedItem.indice) & """"
        Else
            sqlText = sqlText & "##""Equipo""=""" & """"
            sqlText = sqlText & "##""NidEquipo""=""" & "0" & """"
        End If

        If Me.cbCat.SelectedIndex > -1 Then
            sqlText = sqlText & "##""Modalidad""=""" & Trim(Me.cbCat.SelectedItem.nombre) & """"
        Else
            sqlText = sqlText & "##""Modalidad""=""" & """"
        End If

        If Me.CbTipoRecord.SelectedIndex > -1 Then
            ' The record type is saved by its id, while the category is saved by its name under
            ' Modalidad.
            sqlText = sqlText & "##""Tipo""=""" & Trim(Me.CbTipoRecord.SelectedItem.indice) & """"
        Else
            sqlText = sqlText & "##""Tipo""=""" & """"
        End If

        sqlText = sqlText & "##""Tiempo""=""" & Trim(Me.TxtRecord2.Text) & """"

        ' A lap record is keyed by section, circuit, sport, category, record type (kept as text in
        ' HoraCreacion) and season (in idRevision). Saving a second record for the same season and
        ' type therefore replaces the first, whatever label Btn2 shows.
        sqlSelect = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(INFO_ADICIONAL_VUELTA_RAPIDA)
        sqlSelect = sqlSelect & " AND idAccion = " & Trim(Me.cbCircuito.SelectedItem.indice)

        sqlSelect = sqlSelect & " AND idDeporte = " & Trim(Me.cbDep.SelectedItem.indice)

        sqlSelect = sqlSelect & " AND Prioridad = " & Trim(Me.cbCat.SelectedItem.indice)
        sqlSelect = sqlSelect & " AND HoraCreacion = '" & Trim(Me.CbTipoRecord.SelectedItem.indice) & "'"
        sqlSelect = sqlSelect & " AND idRevision = " & Trim(Me.cbTem2.SelectedItem.indice)

        oRs = New ADODB.Recordset
        oRs.Open(sqlSelect, Variables_Comunes.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If oRs.EOF Then
            oRs.AddNew()

            oRs.Fields("idSeccion").Value = INFO_ADICIONAL_VUELTA_RAPIDA

            oRs.Fields("idDeporte").Value = Me.cbDep.SelectedItem.indice

            oRs.Fields("idAccion").Value = Me.cbCircuito.SelectedItem.indice

            oRs.Fields("Prioridad").Value = Me.cbCat.SelectedItem.indice

            oRs.Fields("idRevision").Value = Me.cbTem2.SelectedItem.indice

            oRs.Fields("HoraCreacion").Value = Trim(Me.CbTipoRecord.SelectedItem.indice)
        End If

        oRs.Fields("Noticia").Value = sqlText

        If Me.CbPiloto2.SelectedIndex > -1 Then
            oRs.Fields("Titulo").Value = Me.CbPiloto2.SelectedItem.indice
        Else
            oRs.Fields("Titulo").Value = 0
        End If
        If Me.cbEquipo2.SelectedIndex > -1 Then
            oRs.Fields("Subtitulo").Value = Me.cbEquipo2.SelectedItem.indice
        Else
            oRs.Fields("Subtitulo").Value = 0
        End If
        oRs.Fields("FechaCreacion").Value = Trim(Me.TxtRecord2.Text)

        oRs.Update()
        oRs.Close()
        oRs = Nothing

        Cursor = Cursors.Default

        MsgBox("Información actualizada", MsgBoxStyle.Information)

        ' The grid is rebuilt from the database, and the editor combos and time are cleared so the
        ' next entry starts blank. iRowSel is not reset here, which the range check in
        ' DG1_CellClick allows for.
        Call PonerCabecerasDG()

        Call ListarRecords(Me.DG1, INFO_ADICIONAL_VUELTA_RAPIDA, Me.cbDep.SelectedItem.indice, Me.cbCat.SelectedItem.indice, Me.cbCircuito.SelectedItem.indice, Me.CbTipoRecord.SelectedItem.indice)

        Me.CbPiloto2.SelectedIndex = -1 : Me.CbPiloto2.Text = ""
        Me.cbEquipo2.SelectedIndex = -1 : Me.cbEquipo2.Text = ""
        Me.cbTem2.SelectedIndex = -1 : Me.cbTem2.Text = ""
        Me.TxtRecord2.Text = ""

    End Sub

    Sub SacarInfoAdicionalCircuito()

        Dim sqlText As String

        Dim i As Integer
        Dim t As Integer

        Dim jugador As String
        Dim equipo As String
        Dim año As String

        ' Reads the stored general string for this sport, category and circuit. Each text box
        ' takes one named field from it, so these names must match the keys Btn1 writes.
        sqlText = GetInfoAdicionalCircuito(INFO_ADICIONAL_CIRCUITOS, Me.cbDep.SelectedItem.indice, Me.cbCat.SelectedItem.indice, Me.cbCircuito.SelectedItem.indice, "", 0)

        Me.TxtCurvas.Text = GetCampoResultado(sqlText, "Curvas")
        Me.TxtCurvasDcha.Text = GetCampoResultado(sqlText, "CurvasDcha")
        Me.TxtCurvasIzq.Text = GetCampoResultado(sqlText, "CurvasIzda")
        Me.TxtVelo.Text = GetCampoResultado(sqlText, "VelocidadMax")
        Me.TxtDir.Text = GetCampoResultado(sqlText, "Direccion")
        Me.txtVueltas.Text = GetCampoResultado(sqlText, "Vueltas")
        Me.txt1Gp.Text = GetCampoResultado(sqlText, "PrimerGp")
        Me.TxtRecord.Text = GetCampoResultado(sqlText, "RecordTiempo")
        jugador = GetCampoResultado(sqlText, "RecordNidJugador")

        ' The combos are reloaded before matching, and the saved ids (RecordNidJugador,
        ' RecordNidEquipo, RecordAño) are compared as trimmed text. A saved "0" for no pilot or
        ' team selects an item only if one has id 0.
        Cargar_Jugadores_Combo(Me.CbPiloto, Me.cbDep.SelectedItem.indice, "", True)
        For i = 0 To Me.CbPiloto.Items.Count - 1
            If Trim(Me.CbPiloto.Items(i).indice) = jugador Then Me.CbPiloto.SelectedIndex = i
        Next

        equipo = GetCampoResultado(sqlText, "RecordNidEquipo")

        Cargar_Equipos_Combo(Me.cbEquipo, Me.cbDep.SelectedItem.indice, "", True)
        For i = 0 To Me.cbEquipo.Items.Count - 1
            If Trim(Me.cbEquipo.Items(i).indice) = equipo Then Me.cbEquipo.SelectedIndex = i
        Next

        año = GetCampoResultado(sqlText, "RecordAño")

        'Cargamos las temporadas
        Call CargarTemporadas(Me.CbTem, False)

        For t = 0 To Me.CbTem.Items.Count - 1
            If Trim(Me.CbTem.Items(t).indice) = año Then Me.CbTem.SelectedIndex = t
        Next

    End Sub
    ''' <summary>
    ''' Sets three columns for the competition list; ListarCompes shows Categoria only for
    ''' motorcycles.
    ''' </summary>
    Sub PonerCabecerasCompe()
        With DG1

            .ColumnCount = 3
            DG1.Columns.Item(0).HeaderText = "Temporada" : DG1.Columns.Item(0).Width = 100
            DG1.Columns.Item(1).HeaderText = "idCompe" : DG1.Columns.Item(1).Width = 350
            DG1.Columns.Item(2).HeaderText = "Categoria" : DG1.Columns.Item(2).Width = 200

        End With
    End Sub

    ''' <summary>
    ''' Fills DG1 with the competitions whose idCompeUnico is in the fixed list for the chosen
    ''' sport, joined to Competiciones to get the division.
    ''' </summary>
    Sub ListarCompes()

        Dim oRs As ADODB.Recordset
        Dim oRow As DataGridViewRow
        Dim oCell As DataGridViewCell
        Dim division As String
        Dim lista As String

        oRs = New ADODB.Recordset

        division = ""
        lista = ""
        ' Rows are cleared first, so each call shows only the current sport's list.
        DG1.Rows.Clear()

        Select Case Me.cbDep.SelectedItem.indice
            Case DEP_AUT
                lista = "7303"
            Case DEP_MOT
                lista = "7300, 7301,7302"
        End Select

        sql = "SELECT CUI.idCompe, CUI.Temporada, COM.Division FROM CompeticionesUID_Detalle CUI, Competiciones COM WHERE CUI.idCompeUnico IN(" & lista & ")"

        sql = sql & " AND CUI.idCompe = COM.idCompe"

        ' Newest seasons come first and, within a season, higher divisions first, so for
        ' motorcycles Moto GP (3) comes before Moto 2 and Moto 3.
        sql = sql & " ORDER BY Temporada DESC, Division DESC"


        oRs.Open(sql, bdMySQL)

        Do While Not oRs.EOF

            oRow = New DataGridViewRow

            oCell = New DataGridViewTextBoxCell
            oCell.Value = Trim(oRs.Fields("Temporada").Value)
            oRow.Cells.Add(oCell)

            oCell = New DataGridViewTextBoxCell
            oCell.Value = Trim(oRs.Fields("idCompe").Value)
            oRow.Cells.Add(oCell)

            ' For cars the category column is hidden and division stays empty, so the third cell
            ' is blank. For motorcycles the division code is mapped to its category name, and
            ' unknown codes are left blank.
            Select Case Me.cbDep.SelectedItem.indice
                Case DEP_AUT
                    Me.DG1.Columns.Item(2).Visible = False
                Case DEP_MOT
                    Me.DG1.Columns.Item(2).Visible = True

                    Select Case oRs.Fields("Division").Value
                        Case 1
                            division = "Moto 3"
                        Case 2
                            division = "Moto 2"
                        Case 3
                            division = "Moto GP"
                        Case Else
                            division = ""
                    End Select
            End Select

            oCell = New DataGridViewTextBoxCell
            oCell.Value = division
            oRow.Cells.Add(oCell)

            Me.DG1.Rows.Add(oRow)

            oRs.MoveNext()
        Loop

        oRs.Close()
        oRs = Nothing

    End Sub

End Class
