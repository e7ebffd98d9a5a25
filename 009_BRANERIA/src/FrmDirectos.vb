Imports System.Data.Odbc
Public Class FrmDirectos
    ''' <summary>
    ''' Not read or written anywhere else in this form.
    ''' </summary>
    Dim sDepo As String
    ''' <summary>
    ''' Column layout for the live feed (1 or 2). It comes from GetColumnas on first paint or from
    ''' the CbColumnas selection. It is stored in idAccion on insert and passed to every
    ''' Xml_Directos call.
    ''' </summary>
    Dim NCols As Short
    Dim iRowActive As Integer
    Dim iRowActiveOld As Integer
    ''' <summary>
    ''' Paint fires many times, so this flag makes the setup in FrmDirectos_Paint run only on the
    ''' first paint.
    ''' </summary>
    Dim bActivate As Boolean
    ''' <summary>
    ''' Set to 0 in Load and written into idIdioma by both the insert and the update.
    ''' </summary>
    Dim idIdiomaDefecto As Short

    Private Sub FrmDirectos_Load(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()
        Me.Text = "Narración de directos"
        CenterToParent()
        Top = 0
        idIdiomaDefecto = 0
        bActivate = False

        ' The loop below picks the sport whose indice equals the selected event's idDeporte.
        ' Setting SelectedIndex raises cbDep_SelectedIndexChanged_1, which cascades through
        ' modality, event, phase and series. If nothing matches, no cascade happens.
        Funciones.Cargar_Deportes_Olimpiada(Nothing, cbDep, "C", Globales.iCodCampeonato, "(1,2,3,4,5)")

        For i = 0 To cbDep.Items.Count() - 1
            If cbDep.Items(i).indice = Globales.strPruebaSel.idDeporte Then
                cbDep.SelectedIndex = i
                Exit For
            End If
        Next

        Frame1.Enabled = False
        iRowActiveOld = -1

        ' Both buttons sit at the same position, and Activar_Desactivar_Botones only ever shows
        ' one of them.
        btnModificar.Left = btnAñadir.Left

        ' iOpcionRes 1 means add mode (only Añadir visible) and 2 means edit mode (Modificar and
        ' Eliminar visible).
        Globales.iOpcionRes = 1
        Activar_Desactivar_Botones()

        Call Funciones.Sacar_Maquinas_Transmisor(cbTra)


        ' -1 means no grid row is selected. btnModificar_Click exits on a negative value, and
        ' DG1_CellClick treats -1 in iRowAnteriorDTO as nothing to unhighlight.
        Globales.iRowActualDTO = -1
        Globales.iRowAnteriorDTO = -1

        PonerCabecerasDg()
        Call CargarXMLsIdioma(0)


    End Sub
    Private Sub FrmDirectos_Paint(ByVal sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim i As Int32

        If bActivate = False Then
            bActivate = True

            ' Each ELista carries a text and an indice, and the combo index is indice - 1. So
            ' NCols 2 selects "Dos columnas" at index 1.
            CbColumnas.Items.Add(New ELista("Una columna", 1))
            CbColumnas.Items.Add(New ELista("Dos columnas", 2))

            ' Only one type is added, so CbTipo.Items.Count is 1. Because of that, the "TUIT"
            ' branch in DG1_CellClick, which needs more than one item, always falls back to index
            ' 0.
            CbTipo.Items.Add(New ELista("Comentario", 1))

            CbTipo.SelectedIndex = 0

            ' GetColumnas returns 0 when the day has no entries. In that case CbColumnas stays
            ' unselected and the check below disables both text boxes until the user picks a
            ' layout.
            NCols = GetColumnas()

            If NCols > 0 Then
                ' Setting the index raises CbColumnas_SelectedIndexChanged, which re-reads NCols
                ' from the item and enables the text boxes to match.
                CbColumnas.SelectedIndex = NCols - 1
            End If

            ListarDirecto(Globales.strPruebaSel.idAgenda)

            If CbColumnas.SelectedIndex < 0 Then
                TxtCabecera.Enabled = False
                txtTitular.Enabled = False
            End If

            If NCols = 1 Then
                TxtCabecera.Enabled = False
            End If

            '*********
            'SELECCIONO EL TRANSMISOR "FUERA OFICINA"
            '*********
            For i = 0 To cbTra.Items.Count - 1
                ' The match ignores case, and the loop has no Exit For, so the last matching item
                ' wins. The selection raises cbTra_SelectedIndexChanged, which sets Unidad_OnLine
                ' and Globales.DirectorioOnLine.
                If UCase(cbTra.Items(i).nombre) = "FUERA OFICINA" Then
                    cbTra.SelectedIndex = i
                End If
            Next

            If cbTra.SelectedIndex = -1 Then
                MsgBox("Hay que seleccionar un transmisor", vbCritical)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Values other than 1 and 2 leave button visibility unchanged.
    ''' </summary>
    Public Sub Activar_Desactivar_Botones()
        Select Case Globales.iOpcionRes
            Case Is = 1
                btnAñadir.Visible = True
                btnModificar.Visible = False
                btnEliminar.Visible = False
            Case Is = 2
                btnAñadir.Visible = False
                btnModificar.Visible = True
                btnEliminar.Visible = True

        End Select
    End Sub
    ''' <summary>
    ''' Returns the form to add mode. It does not reset Globales.iRowActualDTO or any row
    ''' highlighting.
    ''' </summary>
    Public Sub Limpiar_Campos()
        txtTitular.Text = ""
        TxtCabecera.Text = ""
        Globales.iOpcionRes = 1
        Activar_Desactivar_Botones()
    End Sub
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        Dim lIdPelicula As Integer

        ' The id is read before the prompt. This relies on iRowActualDTO pointing at a real row,
        ' which holds because the button is only visible in mode 2, and DG1_CellClick sets mode 2
        ' after storing the row.
        lIdPelicula = DG1.Item(0, Globales.iRowActualDTO).Value

        ' Any answer other than No, including closing the box, goes ahead with the removal.
        If MsgBox("¿Quieres eleminar el comentario seleccionado?", vbQuestion + vbYesNo, "ATENCIÓN") <> vbNo Then
            Call EliminarPelicula(lIdPelicula)
            Call Limpiar_Campos()
            Call ListarDirecto(Globales.strPruebaSel.idAgenda)

            Globales.iOpcionRes = 1
            Call Activar_Desactivar_Botones()

            ' The XML output is rebuilt after every change so it matches the table. The last
            ' argument reads cbPru.SelectedItem, so cbPru must have a selection;
            ' cbMod_SelectedIndexChanged_1 always gives it one.
            Call Xml_Directos(0, Globales.strPruebaSel.idAgenda, NCols, Globales.strPruebaSel.idDeporte, _
                        Globales.strPruebaSel.idModalidad, Globales.strPruebaSel.idPrueba, Globales.strPruebaSel.idFase, _
                        Globales.strPruebaSel.idSerie, cbPru.SelectedItem.nombre)
        End If


    End Sub
    Sub EliminarPelicula(ByVal lIdPelicula As Integer)
        '04/11/2015 Cambio para en vez de eliminar el comentario, ponerle el estado 100 para que no salga. Asi aparecera como eliminado

        Dim sqlTmp As String = "UPDATE  Noticias SEt idRevision=100 WHERE idNoticia = " & Trim(CStr(lIdPelicula))
        ' Errors are only shown, not rethrown. btnEliminar_Click therefore still clears the
        ' fields, reloads the list and rebuilds the XML after a failed update.
        Dim cm As OdbcCommand

        Try
            cm = New OdbcCommand(sqlTmp, odbcMysql)
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' The argument is the agenda id, matched against the FechaCreacion column, which is where
    ''' btnAñadir_Click stores idAgenda. The ? placeholder is bound by position, as OdbcCommand
    ''' does, so the parameter name is only a label.
    ''' </summary>
    Sub ListarDirecto(ByVal idAgendaNumerico As String)
        Dim i As Integer
        Dim sqlTmp As String
        Dim tbRT As DataTable

        DG1.Rows.Clear()
        ' Rows are rebuilt here, so the old highlighted index may no longer exist. Resetting it
        ' stops DG1_CellClick from recoloring a stale row.
        Globales.iRowAnteriorDTO = -1
        sqlTmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(CStr(7000))

        sqlTmp &= " AND idCompe = " & Trim(CStr(Globales.iCodCampeonato))

        sqlTmp &= " AND FechaCreacion = ?"
        ' Rows marked 100 by EliminarPelicula are left out. GetColumnas has no such filter.
        sqlTmp &= " AND idRevision <> 100"
        sqlTmp &= " ORDER BY idNoticia"

        tbRT = New DataTable

        Dim dataAdapter As OdbcDataAdapter
        Dim cmd As OdbcCommand
        Try
            cmd = New OdbcCommand(sqlTmp, odbcMysql)
            cmd.Parameters.AddWithValue("FechaCreacion", Trim(idAgendaNumerico))
            dataAdapter = New OdbcDataAdapter(cmd)
            dataAdapter.Fill(tbRT)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString())
            ' On a query failure the grid stays empty, because it was cleared above.
            Exit Sub
        End Try

        For i = 0 To tbRT.Rows.Count - 1
            DG1.Rows.Add()
            DG1.Rows(DG1.RowCount - 1).Cells(0).Value = Trim(tbRT.Rows(i).Item("idNoticia"))
            ' A Prioridad of "1" shows as Comentario and any other value shows as Tuit.
            ' btnAñadir_Click writes the CbTipo indice, which is 1, into this column.
            If Trim(tbRT.Rows(i).Item("Prioridad")) = "1" Then
                DG1.Rows(DG1.RowCount - 1).Cells(1).Value = "Comentario"
            Else
                DG1.Rows(DG1.RowCount - 1).Cells(1).Value = "Tuit"
            End If
            ' Subtitulo holds the left-column text and Noticia the comment body. DG1_CellClick
            ' copies these grid columns 2 and 3 back into the text boxes.
            DG1.Rows(DG1.RowCount - 1).Cells(2).Value = Trim(tbRT.Rows(i).Item("Subtitulo"))
            DG1.Rows(DG1.RowCount - 1).Cells(3).Value = Trim(tbRT.Rows(i).Item("Noticia"))
        Next
        tbRT = Nothing


    End Sub

    Private Sub CbColumnas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbColumnas.SelectedIndexChanged
        If CbColumnas.SelectedIndex >= 0 Then
            ' The layout number is the indice of the chosen ELista item. It only affects entries
            ' inserted after this point, through idAccion.
            NCols = CbColumnas.SelectedItem.indice

            Select Case NCols
                Case Is = 1
                    TxtCabecera.Enabled = False
                Case Is = 2
                    TxtCabecera.Enabled = True
                Case Else
                    TxtCabecera.Enabled = False
            End Select

            ' The comment box is enabled once any layout is chosen. The left-column box is enabled
            ' only for two columns.
            txtTitular.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' The column order here (0 id, 1 type, 2 left column, 3 comment) is the index contract that
    ''' ListarDirecto, DG1_CellClick, btnEliminar_Click and btnModificar_Click all read by position.
    ''' </summary>
    Sub PonerCabecerasDg()
        DG1.ColumnCount = 4

        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        ' The grid is display only. Edits go through TxtCabecera and txtTitular, followed by
        ' Modificar.
        DG1.ReadOnly = True

        DG1.Rows.Clear()

        DG1.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True

        DG1.Columns(0).Width = 70
        DG1.Columns(1).Width = 90
        DG1.Columns(2).Width = 180
        DG1.Columns(3).Width = 800

        DG1.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        DG1.Columns(0).HeaderText = "ID"
        DG1.Columns(1).HeaderText = "Tipo"
        DG1.Columns(2).HeaderText = "Columna Izquierda"
        DG1.Columns(3).HeaderText = "Comentario"

    End Sub

    Private Sub btnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAñadir.Click
        Dim sqlTmp As String

        If CbTipo.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un tipo de comentario.", vbCritical)
            Exit Sub
        End If

        ' The length is counted after trimming. For example, a 31-character header is rejected
        ' with a message and nothing is inserted.
        If Len(Trim(TxtCabecera.Text)) > 30 Then
            MsgBox("Texto de la parte izquierda demasiado largo, 30 Caracteres max.", vbCritical)
            Exit Sub
        End If

        ' An empty comment exits silently. Text of only spaces passes this check and is stored
        ' trimmed.
        If txtTitular.Text = "" Then
            Exit Sub
        End If
        '----------------
        'INSERTAR NUEVA
        '----------------
        sqlTmp = "INSERT INTO Noticias ("
        sqlTmp = sqlTmp & "idCompe"
        sqlTmp = sqlTmp & ",idDeporte"
        sqlTmp = sqlTmp & ",idSeccion"
        sqlTmp = sqlTmp & ",idAccion"
        sqlTmp = sqlTmp & ",Prioridad"
        sqlTmp = sqlTmp & ",Titulo"
        sqlTmp = sqlTmp & ",FechaCreacion"
        sqlTmp = sqlTmp & ",Subtitulo"
        sqlTmp = sqlTmp & ",Noticia"
        sqlTmp = sqlTmp & ",idIdioma"
        sqlTmp = sqlTmp & ",idRevision"
        sqlTmp = sqlTmp & ",HoraCreacion"
        sqlTmp = sqlTmp & ",HoraRevision"

        sqlTmp = sqlTmp & ") VALUES ("

        sqlTmp = sqlTmp & Trim(CStr(Globales.iCodCampeonato))

        sqlTmp = sqlTmp & "," & Trim(CStr(Globales.strPruebaSel.idDeporte))
        sqlTmp = sqlTmp & "," & Trim(CStr(7000))
        ' The layout goes into idAccion, which is what GetColumnas reads back to restore
        ' CbColumnas.
        sqlTmp = sqlTmp & "," & Trim(CStr(NCols))
        sqlTmp = sqlTmp & "," & Trim(CStr(CbTipo.SelectedItem.indice))
        ' The six ? markers are filled in the order of the AddWithValue calls below. Those calls
        ' must keep the same order as these columns: Titulo, FechaCreacion, Subtitulo, Noticia,
        ' HoraCreacion, HoraRevision.
        sqlTmp = sqlTmp & ",?"
        sqlTmp = sqlTmp & ",?"
        sqlTmp = sqlTmp & ",?"
        sqlTmp = sqlTmp & ",?"
        sqlTmp = sqlTmp & "," & Trim(CStr(idIdiomaDefecto))
        ' A new entry gets idRevision 0, so ListarDirecto lists it; only 100 is filtered out.
        sqlTmp = sqlTmp & ",0"
        sqlTmp = sqlTmp & ",?"
        sqlTmp = sqlTmp & ",?"
        sqlTmp = sqlTmp & ")"

        Dim cm As OdbcCommand
        Try
            cm = New OdbcCommand(sqlTmp, odbcMysql)
            cm.Parameters.AddWithValue("Titulo", CStr(Globales.strPruebaSel.idPrueba))
            cm.Parameters.AddWithValue("FechaCreacion", Trim(Globales.strPruebaSel.idAgenda))
            cm.Parameters.AddWithValue("Subtitulo", Trim(TxtCabecera.Text))
            cm.Parameters.AddWithValue("Noticia", Trim(txtTitular.Text))
            ' The phase and series ids of the selected event are stored in the HoraCreacion and
            ' HoraRevision columns.
            cm.Parameters.AddWithValue("HoraCreacion", Trim(Globales.strPruebaSel.idFase))
            cm.Parameters.AddWithValue("HoraRevision", Trim(Globales.strPruebaSel.idSerie))
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString())
            Exit Sub
        End Try
        txtTitular.Text = ""
        TxtCabecera.Text = ""
        ' The form stays in add mode, because Añadir is only visible in mode 1.
        CbTipo.SelectedIndex = 0

        Globales.iRowActualDTO = -1
        Call ListarDirecto(Globales.strPruebaSel.idAgenda)

        Call Xml_Directos(0, Globales.strPruebaSel.idAgenda, NCols, Globales.strPruebaSel.idDeporte, _
            Globales.strPruebaSel.idModalidad, Globales.strPruebaSel.idPrueba, Globales.strPruebaSel.idFase, _
            Globales.strPruebaSel.idSerie, cbPru.SelectedItem.nombre)

    End Sub

    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click
        Dim sqlTmp As String

        ' -1 means no row is selected. DG1_CellClick is the only place in this form that sets a
        ' real index.
        If Globales.iRowActualDTO < 0 Then
            Exit Sub
        End If

        sqlTmp = "UPDATE Noticias  SET "

        ' This update only changes these columns. idAccion and the phase and series columns keep
        ' the values written at insert time.
        sqlTmp = sqlTmp & "Prioridad=" & Trim(CStr(CbTipo.SelectedItem.indice))

        sqlTmp = sqlTmp & ",Titulo=?"

        sqlTmp = sqlTmp & ",FechaCreacion=?"

        sqlTmp = sqlTmp & ",Subtitulo=?"
        sqlTmp = sqlTmp & ",Noticia=?"
        sqlTmp = sqlTmp & ",idIdioma=" & Trim(CStr(idIdiomaDefecto))

        sqlTmp = sqlTmp & " WHERE idSeccion = " & Trim(CStr(7000))
        ' The id placeholder comes last, so its parameter is added last, after the four text
        ' parameters.
        sqlTmp = sqlTmp & " AND idNoticia = ?"
        
        Dim cm As OdbcCommand
        Try
            cm = New OdbcCommand(sqlTmp, odbcMysql)
            cm.Parameters.AddWithValue("Titulo", Trim(CStr(Globales.strPruebaSel.idPrueba)))
            cm.Parameters.AddWithValue("FechaCreacion", CStr(Globales.strPruebaSel.idAgenda))
            cm.Parameters.AddWithValue("Subtitulo", Trim(TxtCabecera.Text))
            cm.Parameters.AddWithValue("Noticia", Trim(txtTitular.Text))
            ' The id is taken from grid column 0 of the remembered row, before ListarDirecto
            ' rebuilds the grid.
            cm.Parameters.AddWithValue("idNoticia", Trim(CStr(DG1.Item(0, Globales.iRowActualDTO).Value)))
            cm.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString())
            Exit Sub
        End Try

        Call ListarDirecto(Globales.strPruebaSel.idAgenda)
        CbTipo.SelectedIndex = 0

        txtTitular.Text = ""
        TxtCabecera.Text = ""

        Globales.iOpcionRes = 1
        Globales.iRowActualDTO = -1

        Call Xml_Directos(0, Globales.strPruebaSel.idAgenda, NCols, Globales.strPruebaSel.idDeporte, _
            Globales.strPruebaSel.idModalidad, Globales.strPruebaSel.idPrueba, Globales.strPruebaSel.idFase, _
            Globales.strPruebaSel.idSerie, cbPru.SelectedItem.nombre)

        Call Activar_Desactivar_Botones()

    End Sub

    ''' <summary>
    ''' Returns idAccion from the first row the query yields for this competition and agenda, or 0
    ''' if there are no rows or the query fails. The query has no ORDER BY and includes rows marked
    ''' 100.
    ''' </summary>
    Function GetColumnas() As Integer
        Dim sqlTmp As String
        Dim tbPrincipal As DataTable
        GetColumnas = 0

        sqlTmp = "SELECT idAccion FROM Noticias WHERE idSeccion = " & Trim(CStr(7000))
        sqlTmp = sqlTmp & " AND idCompe = " & Trim(CStr(Globales.iCodCampeonato)) & " AND FechaCreacion = ?"

        tbPrincipal = New DataTable
        Dim dataAdapter As OdbcDataAdapter
        Dim cmd As OdbcCommand

        Try
            cmd = New OdbcCommand(sqlTmp, odbcMysql)
            cmd.Parameters.AddWithValue("FechaCreacion", Trim(Globales.strPruebaSel.idAgenda))
            dataAdapter = New OdbcDataAdapter(cmd)
            dataAdapter.Fill(tbPrincipal)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString())
            Exit Function
        End Try

        If tbPrincipal.Rows.Count > 0 Then
            ' The value is converted implicitly to Integer. For example, a stored 2 returns 2, and
            ' the Paint handler then selects CbColumnas index 1, "Dos columnas".
            GetColumnas = tbPrincipal.Rows(0).Item("idAccion")
        End If

        tbPrincipal = Nothing

    End Function

    Private Sub cbTra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTra.SelectedIndexChanged
        Dim sNombreMaquina As String

        If cbTra.SelectedIndex >= 0 Then
            ' This value is overwritten just below by the string form of the same indice.
            Unidad_OnLine = cbTra.SelectedItem.indice

            sNombreMaquina = My.Computer.Name
            Unidad_OnLine = CStr(cbTra.SelectedItem.indice)
            ' For a remote transmitter, Unidad_OnLine becomes the current millisecond mod 100. For
            ' example, 437 ms gives "37".
            If InStr(UCase(Unidad_OnLine), "REMOTO") > 0 Then
                Globales.DirectorioOnLine = "REMOTO"
                Unidad_OnLine = Trim(CStr(My.Computer.Clock.LocalTime.Millisecond Mod 100))
            Else

                Unidad_OnLine = CStr(cbTra.SelectedItem.indice)
                Globales.DirectorioOnLine = "\Drasara\OnLine\"

                ' para que no coincida una estacion con su propio online
                sNombreMaquina = My.Computer.Name
                ' The test is a substring match, ignoring case, of this computer's name inside the
                ' transmitter value.
                If InStr(UCase(Unidad_OnLine), UCase(sNombreMaquina)) > 0 Then
                    Unidad_OnLine = "c:"
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Clicking toggles the selection. On a new row, the previous row is whitened, the new one is
    ''' highlighted, its cells are loaded into the editors, and the form enters edit mode. Clicking
    ''' the highlighted row again whitens it, resets iRowAnteriorDTO and returns to add mode. For
    ''' example, clicking row 3 three times gives edit, add, edit.
    ''' </summary>
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        Dim i As Int16
        Dim bhaycelda As Boolean

        bhaycelda = False

        ' Almaceno la fila que estoy viendo
        If DG1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Globales.iRowActualDTO = DG1.CurrentRow.Index

        If Globales.iRowAnteriorDTO <> -1 Then
            For i = 0 To DG1.Columns.Count - 1
                ' This runs on every click with a previous row, so a second click on the same row
                ' removes its highlight here and does not restore it below.
                DG1(i, Globales.iRowAnteriorDTO).Style.BackColor = Color.White
            Next
        End If

        If Globales.iRowActualDTO <> Globales.iRowAnteriorDTO Then
            For i = 0 To DG1.Columns.Count - 1
                DG1(i, Globales.iRowActualDTO).Style.BackColor = Color.LemonChiffon
            Next

            bhaycelda = True
            Globales.iRowAnteriorDTO = Globales.iRowActualDTO

            ' Tuit is only selected when CbTipo has a second item; otherwise the type falls back
            ' to index 0.
            If UCase(DG1(1, Globales.iRowActualDTO).Value) = "TUIT" AndAlso CbTipo.Items.Count > 1 Then
                CbTipo.SelectedIndex = 1
            Else
                CbTipo.SelectedIndex = 0
            End If

            TxtCabecera.Text = DG1(2, Globales.iRowActualDTO).Value
            txtTitular.Text = DG1(3, Globales.iRowActualDTO).Value
        Else 'Si no he pinchado en algo que me interese
            ' iRowActualDTO keeps the clicked index even after this reset, but Modificar is hidden
            ' again by Limpiar_Campos.
            Globales.iRowAnteriorDTO = -1
        End If

        If bhaycelda = False Then
            Call Limpiar_Campos()
        Else
            Globales.iOpcionRes = 2
            Call Activar_Desactivar_Botones()
        End If
    End Sub

    Private Sub cbMod_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cbMod.SelectedIndexChanged
        Dim encontrado As Boolean

        encontrado = False

        If cbMod.SelectedIndex > -1 Then

            ' Events are loaded for the chosen sport and modality, and the selected event's
            ' idPrueba is then looked up in the list.
            Funciones.Cargar_Pruebas_Stats(Nothing, cbPru, "C", cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)

            If cbPru.Items.Count = 0 Then
                cbPru.Items.Add(New ELista(Globales.strPruebaSel.nbPartido, Globales.strPruebaSel.idPrueba))
                cbPru.SelectedIndex = 0
            Else
                For i = 0 To cbPru.Items.Count() - 1
                    If cbPru.Items(i).indice = Globales.strPruebaSel.idPrueba Then
                        cbPru.SelectedIndex = i
                        encontrado = True
                        Exit For
                    End If
                Next
            End If

            ' When the list is empty or has no match, it ends up holding a single item built from
            ' nbPartido and idPrueba. cbPru therefore always gets a selection, which every
            ' Xml_Directos call reads.
            If encontrado = False Then
                cbPru.Items.Clear()
                cbPru.Items.Add(New ELista(Globales.strPruebaSel.nbPartido, Globales.strPruebaSel.idPrueba))
                cbPru.SelectedIndex = 0

            End If


        End If

    End Sub

    Private Sub cbPru_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cbPru.SelectedIndexChanged
        Dim sTextoFase As String

        If cbPru.SelectedIndex > -1 Then

            Select Case Globales.iProcedencia
                ' For badminton the phase list is not queried. One item is added with the phase
                ' name from GetNbConcepto and selected.
                Case Is = PROCEDENCIA_BADMINTON
                    sTextoFase = Funciones.GetNbConcepto(TipoConceptos.FasesStats, Globales.strPruebaSel.idFase)
                    cbFas.Items.Add(New ELista(sTextoFase, Globales.strPruebaSel.idFase))
                    cbFas.SelectedIndex = 0
                Case Else
                    ' Otherwise the phases for the sport and event are loaded, and the selected
                    ' event's idFase is preselected. That selection triggers
                    ' cbFas_SelectedIndexChanged_1.
                    Funciones.Cargar_Fases_Stats(Nothing, cbFas, "C", cbDep.SelectedItem.indice, cbPru.SelectedItem.indice)

                    For i = 0 To cbFas.Items.Count - 1
                        If cbFas.Items(i).indice = Globales.strPruebaSel.idFase Then
                            cbFas.SelectedIndex = i
                            Exit For
                        End If
                    Next
            End Select


        End If

    End Sub

    Private Sub cbFas_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cbFas.SelectedIndexChanged
        If cbFas.SelectedIndex > -1 Then

            ' The last step of the cascade: the series are loaded for sport, event and phase, and
            ' idSerie is preselected when it is present.
            Funciones.Cargar_Series_Stats(Nothing, CbSerie, "C", cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbFas.SelectedItem.indice)

            For i = 0 To CbSerie.Items.Count - 1
                If CbSerie.Items(i).indice = Globales.strPruebaSel.idSerie Then
                    CbSerie.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub cbDep_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex > -1 Then
            ' Modalities come from the sport's idModalidades field, looked up by indicealfa.
            ' Selecting one triggers cbMod_SelectedIndexChanged_1.
            Funciones.Cargar_Combo_Modalidad(Funciones.GetCampoResultado(cbDep.SelectedItem.indicealfa, "idModalidades"), cbMod)

            For i = 0 To cbMod.Items.Count - 1
                If cbMod.Items(i).indice = Globales.strPruebaSel.idModalidad Then
                    cbMod.SelectedIndex = i
                    Exit For
                End If
            Next

        End If
    End Sub

    Private Sub DG1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick

    End Sub

    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        ' Rebuilds the XML on demand with the current NCols and the displayed event name, then
        ' confirms with a message.
        Call Xml_Directos(0, Globales.strPruebaSel.idAgenda, NCols, Globales.strPruebaSel.idDeporte, _
                    Globales.strPruebaSel.idModalidad, Globales.strPruebaSel.idPrueba, Globales.strPruebaSel.idFase, _
                    Globales.strPruebaSel.idSerie, cbPru.SelectedItem.nombre)
        MsgBox("Archivo generado", vbInformation)
    End Sub

    Private Sub CbSerie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbSerie.SelectedIndexChanged

    End Sub
End Class
