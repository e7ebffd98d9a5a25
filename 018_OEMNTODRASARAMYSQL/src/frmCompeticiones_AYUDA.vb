' Edits the help text stored for each classification type. On load it takes frmCom_MDI's position,
' copies the type list from frmCom_MNTO's combo box and preselects that form's current item. That
' selection raises SelectedIndexChanged, which reads the matching Conceptos row of type 10 into
' the rich text box. The accept button writes the box's plain text back to the same row, and three
' buttons toggle bold, italic or underline on the selected text.
Imports OE_MNTO_DRASARA_MYSQL.Modulos_Connection_String_odbc
Imports System.Data.Odbc

Public Class frmCompeticiones_AYUDA

    Private Sub frmCompeticiones_AYUDA_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Top = frmCom_MDI.Top
        Me.Left = frmCom_MDI.Left

        With frmCom_MNTO.cb_idTipoClasificacion
            cb_idTipoClasificacion.Items.Clear()
            ' Each item is rebuilt as a new addLista from its nombre, indice and indice2, so this
            ' list holds its own objects. The matching below therefore compares indice, not
            ' references.
            For i As Int16 = 0 To (frmCom_MNTO.cb_idTipoClasificacion.Items.Count - 1)
                cb_idTipoClasificacion.Items.Add(New addLista(.Items.Item(i).nombre, .Items.Item(i).indice, .Items.Item(i).indice2))
            Next
            If frmCom_MNTO.cb_idTipoClasificacion.SelectedIndex >= 0 Then
                For j As Int16 = 0 To (cb_idTipoClasificacion.Items.Count - 1)
                    If frmCom_MNTO.cb_idTipoClasificacion.SelectedItem.indice = cb_idTipoClasificacion.Items(j).indice Then
                        cb_idTipoClasificacion.SelectedIndex = j
                        Exit For
                    End If
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Runs on every selection change, including the one set during Load. The three format buttons
    ''' are hidden on every change and are not shown again by this class.
    ''' </summary>
    Private Sub cb_idTipoClasificacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idTipoClasificacion.SelectedIndexChanged

        sTextoAyuda = ""

        btn_Negrita.Visible = False
        btn_Italica.Visible = False
        btn_Subrayado.Visible = False

        If cb_idTipoClasificacion.SelectedIndex < 0 Then
            Exit Sub
        End If

        RichTextBox.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

        Dim sSQL As String
        sSQL = "SELECT * FROM Conceptos"
        sSQL = sSQL & " WHERE idTipo = 10"
        ' ODBC parameters are positional, so the single ? takes the one value added below, and its
        ' name plays no part in binding.
        sSQL = sSQL & "   AND idConcepto = ?"

        sTextoAyuda = ""
        Dim dt As New DataTable
        Try
            Dim adapter As New OdbcDataAdapter(sSQL, odbcMysql)
            adapter.SelectCommand.Parameters.AddWithValue("idConcepto", cb_idTipoClasificacion.SelectedItem.indice)
            adapter.Fill(dt)
            adapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSQL & ". Err: " & ex.ToString) : Exit Sub
        End Try
        ' With no matching row, the box is cleared.
        If dt.Rows.Count > 0 Then
            ' Only the first matching row is used, and assigning Text loads it as plain text.
            RichTextBox.Text = dt.Rows(0)("descripcion")
        Else
            RichTextBox.Text = ""
        End If
        dt = Nothing

    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        If cb_idTipoClasificacion.SelectedIndex < 0 Then
            MsgBox("DEBE DE INTRODUCIR EL TIPO DE CLASIFICACIÓN", vbExclamation, "") : Exit Sub
        End If

        ' With a negative indice the update is skipped and control goes straight to the
        ' confirmation message.
        If cb_idTipoClasificacion.SelectedItem.indice >= 0 Then
            Dim sSQL As String
            sSQL = "UPDATE  Conceptos SET "
            sSQL = sSQL & "descripcion=?"
            sSQL = sSQL & " WHERE idTipo = 10"
            sSQL = sSQL & "   AND idConcepto = ?"
            Try
                Dim cmd As New OdbcCommand(sSQL, odbcMysql)
                ' Parameters are added in the order of the ? marks, text first and key second;
                ' swapping them would bind the text to idConcepto. Only RichTextBox.Text is sent,
                ' so formatting from the style buttons is not stored.
                cmd.Parameters.AddWithValue("descripcion", RichTextBox.Text)
                cmd.Parameters.AddWithValue("idConcepto", cb_idTipoClasificacion.SelectedItem.indice)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSQL) & ", Err: " & ex.ToString) : Return
            End Try
        End If

        MsgBox("DOCUMENTACIÓN MODIFICADA" & vbCr & vbCr & "RECUERDA HACER LOS MISMOS CAMBIOS EN EL DOCUMENTO ORIGINAL", MsgBoxStyle.Information, "")

    End Sub

    Private Sub btn_Negrita_Click(sender As Object, e As EventArgs) Handles btn_Negrita.Click

        Dim iFontFamily As Font
        Dim newfontstyle As FontStyle

        ' SelectionFont is Nothing when the selection mixes fonts, so the toggle needs a single
        ' font to read from.
        If RichTextBox.SelectionFont Is Nothing Then
            MsgBox("DEBES DE SELECCIONAR UN TEXTO", vbInformation, "")
            Exit Sub
        End If

        iFontFamily = RichTextBox.SelectionFont
        ' Bold is flipped and the other two styles are kept. For example, a bold italic selection
        ' gives Regular Or Italic, which is just Italic, while a plain one gives Bold.
        If RichTextBox.SelectionFont.Bold Then
            newfontstyle = FontStyle.Regular
        Else
            newfontstyle = FontStyle.Bold
        End If
        If RichTextBox.SelectionFont.Italic = True Then newfontstyle = newfontstyle Or FontStyle.Italic
        If RichTextBox.SelectionFont.Underline = True Then newfontstyle = newfontstyle Or FontStyle.Underline
        RichTextBox.SelectionFont = New Font(iFontFamily.FontFamily, iFontFamily.Size, newfontstyle)

    End Sub

    Private Sub btn_Italica_Click(sender As Object, e As EventArgs) Handles btn_Italica.Click

        Dim iFontFamily As Font
        Dim newfontstyle As FontStyle

        If RichTextBox.SelectionFont Is Nothing Then
            MsgBox("DEBES DE SELECCIONAR UN TEXTO", vbInformation, "") : Exit Sub
        End If

        iFontFamily = RichTextBox.SelectionFont
        ' Same toggle as bold, flipping Italic and keeping Bold and Underline.
        If RichTextBox.SelectionFont.Italic Then
            newfontstyle = FontStyle.Regular
        Else
            newfontstyle = FontStyle.Italic
        End If
        If RichTextBox.SelectionFont.Bold = True Then newfontstyle = newfontstyle Or FontStyle.Bold
        If RichTextBox.SelectionFont.Underline = True Then newfontstyle = newfontstyle Or FontStyle.Underline
        RichTextBox.SelectionFont = New Font(iFontFamily.FontFamily, iFontFamily.Size, newfontstyle)

    End Sub

    Private Sub btn_Subrayado_Click(sender As Object, e As EventArgs) Handles btn_Subrayado.Click

        Dim iFontFamily As Font
        Dim newfontstyle As FontStyle

        If RichTextBox.SelectionFont Is Nothing Then
            MsgBox("DEBES DE SELECCIONAR UN TEXTO", vbInformation, "")
        Else

            iFontFamily = RichTextBox.SelectionFont
            If RichTextBox.SelectionFont.Underline Then
                If RichTextBox.SelectionFont.Underline = True Then
                    newfontstyle = FontStyle.Regular
                End If
            Else
                newfontstyle = FontStyle.Underline
            End If
            If RichTextBox.SelectionFont.Bold = True Then newfontstyle = newfontstyle Or FontStyle.Bold
            If RichTextBox.SelectionFont.Italic = True Then newfontstyle = newfontstyle Or FontStyle.Italic
            RichTextBox.SelectionFont = New Font(iFontFamily.FontFamily, iFontFamily.Size, newfontstyle)

        End If
        ' After the underline change the selection collapses to the start of the text, while the
        ' bold and italic handlers leave it as it was.
        RichTextBox.SelectionStart = 0
        RichTextBox.SelectionLength = 0

    End Sub

End Class
