' Handles time entry and classification copying for the results form. Pasted time text is
' normalised per sport into '@'-separated parts and spread over the hour, minute, second and tenth
' boxes, and a leading '+' prompts a switch of result type. A right click rebuilds a textbox's
' context menu so that its Pegar item carries the box number through its Tag to the paste handler.
' Two menu handlers look up the calendar rows of a source event and the Parrilla event for the
' active competition and the jornada typed in txt_Jornada, then pass their ids to
' CopiarClfDePruebaAPrueba. A third handler builds an empty general classification.
Imports System.Data.Odbc

Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Splits pasted time text over the time boxes. iCaja picks the box (1 hours, 2 minutes, 3
    ''' seconds, 4 tenths) that is used only when the text has a single part. Otherwise the sport in
    ''' idDeporte decides how the parts map onto the boxes, filling from the right.
    ''' </summary>
    Public Sub Comprobar_Paste_Tiempo(ByVal sTiempo As String, ByVal iCaja As Short)
        Dim SQLT As String
        Dim bDiferencia As Boolean

        SQLT = Trim(sTiempo)
        If Trim(SQLT) <> "" Then
            bDiferencia = False
            ' A leading '+' marks a gap to the leader rather than a full time. It is recorded here
            ' because the '+' is stripped below.
            If Mid(SQLT, 1, 1) = "+" Then
                bDiferencia = True
            End If
            Try
                ' Each separator is turned into '@' so that one Split handles every format. A
                ' sport outside these lists is split as typed, so only an '@' already in the text
                ' separates parts.
                Select Case idDeporte
                    Case 9, 109, 211
                        SQLT = Replace(SQLT, " ", "")
                        SQLT = Replace(SQLT, "+", "")
                        ' The double apostrophe is removed before single apostrophes become '@',
                        ' so 1'02'' gives 1@02 and no trailing empty part.
                        SQLT = Replace(SQLT, "''", "")
                        SQLT = Replace(SQLT, Chr(34), "")
                        SQLT = Replace(SQLT, "'", "@")
                        SQLT = Replace(SQLT, "h", "@")
                        SQLT = Replace(SQLT, ",", "@")
                        SQLT = Replace(SQLT, ":", "@")
                        ' None of the letters in pts is a separator, so this removal works after
                        ' the mapping, turning 12pts into 12.
                        SQLT = Replace(SQLT, "pts", "")
                    Case 10, 11, 111
                        SQLT = Replace(SQLT, " ", "")
                        SQLT = Replace(SQLT, "+", "")
                        SQLT = Replace(SQLT, "''", "")
                        SQLT = Replace(SQLT, Chr(34), "")
                        SQLT = Replace(SQLT, "'", "@")
                        SQLT = Replace(SQLT, "h", "@")
                        SQLT = Replace(SQLT, ",", "@")
                        SQLT = Replace(SQLT, ":", "@")
                        ' In this group the dot is also a separator, so 1:02.5 becomes 1@02@5,
                        ' which gives minutes 1, seconds 02 and tenths 5.
                        SQLT = Replace(SQLT, ".", "@")
                End Select

                Dim SQLT2() As String = Split(Trim(SQLT), "@")

                ' A single part fills only the box the user pasted into and returns at once. This
                ' skips the result-type check and leaves the clipboard untouched.
                If SQLT2.Length = 1 Then
                    Select Case iCaja
                        Case 1
                            txt_Tiempo_Hor.Text = Trim(SQLT2(0))
                        Case 2
                            txt_Tiempo_Min.Text = Trim(SQLT2(0))
                        Case 3
                            txt_Tiempo_Seg.Text = Trim(SQLT2(0))
                        Case 4
                            txt_Tiempo_Dec.Text = Trim(SQLT2(0))
                    End Select
                    Exit Sub
                Else
                    Select Case idDeporte
                        Case 9, 109, 211
                            ' Parts fill from the right. Two parts are minutes and seconds, and
                            ' three are hours, minutes and seconds. Four or more parts leave the
                            ' boxes as they were.
                            Select Case SQLT2.Length
                                Case 1
                                    txt_Tiempo_Hor.Text = "0"
                                    txt_Tiempo_Min.Text = "0"
                                    txt_Tiempo_Seg.Text = Trim(SQLT2(0))
                                Case 2
                                    txt_Tiempo_Hor.Text = "0"
                                    txt_Tiempo_Min.Text = Trim(SQLT2(0))
                                    txt_Tiempo_Seg.Text = Trim(SQLT2(1))
                                Case 3
                                    txt_Tiempo_Hor.Text = Trim(SQLT2(0))
                                    txt_Tiempo_Min.Text = Trim(SQLT2(1))
                                    txt_Tiempo_Seg.Text = Trim(SQLT2(2))
                            End Select

                        Case 10, 11, 111
                            ' Here the last part is always tenths. Two parts give seconds and
                            ' tenths, three add minutes, and four add hours. More than four parts
                            ' change nothing.
                            Select Case SQLT2.Length
                                Case 1
                                    If IsNumeric(SQLT2(0)) = True Then
                                        txt_Tiempo_Hor.Text = "0"
                                        txt_Tiempo_Min.Text = "0"
                                        txt_Tiempo_Seg.Text = "0"
                                        txt_Tiempo_Dec.Text = Trim(SQLT2(0))
                                    End If
                                Case 2
                                    txt_Tiempo_Hor.Text = "0"
                                    txt_Tiempo_Min.Text = "0"
                                    txt_Tiempo_Seg.Text = Trim(SQLT2(0))
                                    txt_Tiempo_Dec.Text = Trim(SQLT2(1))
                                Case 3
                                    txt_Tiempo_Hor.Text = "0"
                                    txt_Tiempo_Min.Text = Trim(SQLT2(0))
                                    txt_Tiempo_Seg.Text = Trim(SQLT2(1))
                                    txt_Tiempo_Dec.Text = Trim(SQLT2(2))
                                Case 4
                                    txt_Tiempo_Hor.Text = Trim(SQLT2(0))
                                    txt_Tiempo_Min.Text = Trim(SQLT2(1))
                                    txt_Tiempo_Seg.Text = Trim(SQLT2(2))
                                    txt_Tiempo_Dec.Text = Trim(SQLT2(3))
                            End Select

                    End Select
                End If

                ' The combo item whose indice is 1 is the difference type, and indice 0 is the
                ' full-time type. The user is asked only when the current selection disagrees with
                ' the '+' check made above, and No is the default button.
                If bDiferencia = True Then
                    If cbTipoRes.SelectedItem.indice <> 1 Then
                        'Es una diferencia pero no esta seleccionada
                        SiNo = MsgBox("ESTE TIEMPO ES UNA DIFERENCIA" & Chr(13) & Chr(13) & "¿ QUIERES CAMBIAR EL TIPO DE RESULTADO A 'DIFERENCIA CON EL 1º' ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2)
                        If SiNo = vbYes Then
                            ' Searches the items for the wanted indice instead of relying on its
                            ' position in the list.
                            For Ind As Short = 0 To cbTipoRes.Items.Count - 1
                                If cbTipoRes.Items(Ind).indice = 1 Then
                                    cbTipoRes.SelectedIndex = Ind
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Else
                    If cbTipoRes.SelectedItem.indice <> 0 Then
                        'Es un tiempo completo pero no esta seleccionado
                        SiNo = MsgBox("ESTE TIEMPO ES UN TIEMPO COMPLETO" & Chr(13) & Chr(13) & "¿ QUIERES CAMBIAR EL TIPO DE RESULTADO A 'TIEMPO COMPLETO' ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2)
                        If SiNo = vbYes Then
                            For Ind As Short = 0 To cbTipoRes.Items.Count - 1
                                If cbTipoRes.Items(Ind).indice = 0 Then
                                    cbTipoRes.SelectedIndex = Ind
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If

                ' The clipboard is emptied only after a multi-part paste has been handled. A
                ' failure is reported to the user, but leaves the boxes half filled and the
                ' clipboard as it was.
                Clipboard.Clear()
            Catch ex As Exception
                MsgBox("No se ha podido pegar el tiempo. Err: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' On a right click this replaces the box's context menu with a new one holding a single Pegar
    ''' item whose Tag is the box number, then disposes the previous menu. MenuStripTXT is a
    ''' form-level field that points at the latest menu built.
    ''' </summary>
    Public Sub Cambiar_Menu_Boton_Derecho(ByVal controlTXT As TextBox, ByVal iCaja As Short, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim oldMenu As ContextMenuStrip = controlTXT.ContextMenuStrip
            MenuStripTXT = New ContextMenuStrip
            MenuStripTXT.Items.Add("Pegar", frmMenu.ImageList2.Images(2), AddressOf TXT_Pegar_Texto)
            MenuStripTXT.Items.Item(0).Tag = iCaja
            controlTXT.ContextMenuStrip = MenuStripTXT
            If oldMenu IsNot Nothing Then
                oldMenu.Dispose()
            End If
        End If
    End Sub

    Public Sub TXT_Pegar_Texto(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Tag set in Cambiar_Menu_Boton_Derecho holds the box number. It is read as text and
        ' converted back to Short on the call, and the clipboard's current text is what gets
        ' parsed.
        Dim sTag As String = CType(sender, ToolStripMenuItem).Tag
        Comprobar_Paste_Tiempo(Clipboard.GetText, Trim(sTag))
    End Sub

    Private Sub CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopiarClasificaciónCarreraAlSprintAParrillaToolStripMenuItem.Click
        Dim sqltmp As String
        Dim dtb As DataTable
        Dim idPruebaCarreraAlSprint As Integer
        Dim NoHayPruebas As Boolean = False

        ' The competition id is concatenated into the SQL, while the jornada goes through the ?
        ' placeholder. ODBC fills that placeholder by position, so the parameter name plays no
        ' part in matching.
        sqltmp = "SELECT idPrueba FROM CalendarioPruebas WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sqltmp = sqltmp & " AND Jornada = ? AND idPruebaUnico = -12"

        dtb = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@Jornada", Trim(txt_Jornada.Text))
            da.Fill(dtb)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' With no calendar row having idPruebaUnico -12 in this jornada there is no source event,
        ' and the copy is skipped.
        If dtb.Rows.Count = 0 Then
            MsgBox("No existe la prueba Id= 12, Carrera al spring, en la jornada seleccionada. Nada que copiar.", MsgBoxStyle.Critical)
            NoHayPruebas = True
            dtb = Nothing
        Else
            dtb = Nothing
            sqltmp = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sqltmp = sqltmp & " AND Jornada = ? AND idPruebaUnico = -5"
            dtb = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("@Jornada", Trim(txt_Jornada.Text))
                da.Fill(dtb)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            If dtb.Rows.Count = 0 Then
                MsgBox("No existe la prueba Id= 5, Parrilla, en la jornada seleccionada. Nada que copiar.", MsgBoxStyle.Critical)
                NoHayPruebas = True
                dtb = Nothing
            Else
                ' This takes the idPrueba of the first -5 (Parrilla) row returned, and it is
                ' passed to the copy as the target event's id.
                idPruebaCarreraAlSprint = dtb.Rows(0).Item("idPrueba")
            End If
            dtb = Nothing
        End If

        ' Reached with NoHayPruebas False only when both calendar lookups returned rows.
        If NoHayPruebas = False Then

            ' Counts the classification rows already stored for event 5 in this jornada. A
            ' non-zero count asks before copying, and answering No leaves everything as it was.
            sqltmp = "SELECT COUNT(*) FROM ClasificacionPruebas WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sqltmp = sqltmp & " AND Jornada = ? AND idPruebaUnico = 5"

            dtb = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("@Jornada", Trim(txt_Jornada.Text))
                da.Fill(dtb)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            If dtb.Rows.Count > 0 Then
                If IsDBNull(dtb.Rows(0).Item(0)) = False Then
                    If dtb.Rows(0).Item(0) <> 0 Then
                        If MsgBox("La Clasificación de la prueba 'Parrilla' no esta vacia. ¿Quieres borrar la clasificación existente y copiar la nueva?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
            dtb = Nothing

            Me.Cursor = Cursors.WaitCursor
            ' The arguments are the competition, the jornada, source event 12, target event 5, the
            ' Parrilla idPrueba found above, and a fixed 1 where the other copy handler passes the
            ' Parrilla idCal.
            CopiarClfDePruebaAPrueba(iCompe_ACTIVA, Trim(txt_Jornada.Text), 12, 5, idPruebaCarreraAlSprint, 1)
            Me.Cursor = Cursors.Default
            MsgBox("Copia realizada!!", MsgBoxStyle.Information)
        End If


    End Sub

    Private Sub CrearClasificacionVaciaJornada1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CrearClasificacionVaciaJornada1ToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        ' The wait cursor covers the build, and the confirmation appears once the call returns.
        CrearClfGeneralVaciaJornada1(iCompe_ACTIVA)
        Me.Cursor = Cursors.Default
        MsgBox("Clasificacion Creada", MsgBoxStyle.Information)

    End Sub

    ''' <summary>
    ''' Uses the same lookups as the sprint copy but with source event -11, and here the Parrilla
    ''' row also supplies idCal. Existing Parrilla classification rows are not counted, so the copy
    ''' runs without asking first.
    ''' </summary>
    Private Sub CopiarClfPrbClasificacionAParrilla_Click(sender As Object, e As EventArgs) Handles CopiarClfPrbClasificacionAParrilla.Click
        Dim sqltmp As String
        Dim dtb As DataTable
        Dim idPruebaParrilla As Integer
        Dim idCalendarioParrilla As Integer

        sqltmp = "SELECT idPrueba FROM CalendarioPruebas WHERE idCompe = " & Trim(iCompe_ACTIVA)
        sqltmp = sqltmp & " AND Jornada = ? AND idPruebaUnico = -11"

        dtb = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@Jornada", Trim(txt_Jornada.Text))
            da.Fill(dtb)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dtb.Rows.Count = 0 Then
            MsgBox("No existe la prueba Id= 11, Clasificación, en la jornada seleccionada. Nada que copiar.", MsgBoxStyle.Critical)
            dtb = Nothing
            Exit Sub
        Else
            dtb = Nothing
            sqltmp = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCompe_ACTIVA)
            sqltmp = sqltmp & " AND Jornada = ? AND idPruebaUnico = -5"
            dtb = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("@Jornada", Trim(txt_Jornada.Text))
                da.Fill(dtb)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            If dtb.Rows.Count = 0 Then
                MsgBox("No existe la prueba Id= 5, Parrilla, en la jornada seleccionada. Nada que copiar.", MsgBoxStyle.Critical)
                Exit Sub
            Else
                idPruebaParrilla = dtb.Rows(0).Item("idPrueba")
                idCalendarioParrilla = dtb.Rows(0).Item("idCal")
            End If
            dtb = Nothing
        End If

        Me.Cursor = Cursors.WaitCursor
        ' Source event 11 is copied onto event 5 using the Parrilla idPrueba and idCal read above.
        CopiarClfDePruebaAPrueba(iCompe_ACTIVA, Trim(txt_Jornada.Text), 11, 5, idPruebaParrilla, idCalendarioParrilla)
        Me.Cursor = Cursors.Default
        MsgBox("Copia realizada!!", MsgBoxStyle.Information)
    End Sub

End Class
