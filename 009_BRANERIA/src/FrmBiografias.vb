' Lets a user pick a sport, a country and an athlete, then view, write or update that athlete's
' biography as a row of the Noticias table through the ODBC connection odbcMysql. The selections
' cascade. Choosing a sport resets the country and athlete lists, and choosing a country loads the
' athletes. Choosing an athlete loads any existing biography into the editor frame. A biography is
' keyed by section 7003, the language indice, and the athlete indice stored as text in Subtitulo.
' Saving re-checks that key, issues an UPDATE when a row exists or an INSERT otherwise, and then
' clears the editor.
Imports System.Data.Odbc

Public Class FrmBiografias
    ''' <summary>
    ''' Guards the one-time setup in the Paint handler; Load resets it to False so that setup runs
    ''' on the first paint.
    ''' </summary>
    Dim bActivate As Boolean
    ''' <summary>
    ''' Mirrors the result of GetBiografiaJugador for the currently selected athlete.
    ''' </summary>
    Dim bModificar As Boolean

    Private Sub FrmBiografias_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        bActivate = False

    End Sub

    Private Sub FrmBiografias_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' Setup runs on the first paint instead of on every repaint, so later repaints don't
        ' reload the combos or hide frames the user has opened.
        If bActivate = False Then
            bActivate = True


            Cargar_Conceptos(Nothing, cbDep, 36, "C")
            Cargar_Paises(Nothing, cbPais, "C")
            Frame3.Visible = False

            BtnAceptar.Visible = False
            BtnCancelar.Visible = False
            Frame5.Visible = False

            Call CargarOlimpiadas()


            ' The language items carry indice values 0, 1, 3 and 4. The combo is set to the first
            ' and disabled, so while it stays disabled every lookup and save uses language indice
            ' 0.
            CbIdioma.Items.Add(New ELista("Castellano", 0))
            CbIdioma.Items.Add(New ELista("Ingles", 1))
            CbIdioma.Items.Add(New ELista("Italiano", 3))
            CbIdioma.Items.Add(New ELista("Frances", 4))

            CbIdioma.SelectedIndex = 0
            CbIdioma.Enabled = False


            bModificar = False
        End If
    End Sub
    Private Sub cbPais_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPais.SelectedIndexChanged
        Dim iTipoDep As Integer
        ' A sport is required first. With one chosen, the editor is hidden, and the athlete combo
        ' is cleared and refilled for the sport and country.
        If cbDep.SelectedIndex > -1 Then
            BtnAceptar.Visible = False
            BtnCancelar.Visible = False
            Frame5.Visible = False
            Frame3.Visible = False
            If cbPais.SelectedIndex > -1 Then
                Frame3.Visible = True
                cbJug.Items.Clear()
                cbJug.Text = ""
                Dim iDep As Integer = cbDep.SelectedItem.indice
                ' The count receives the country's indicealfa, while the loader below receives its
                ' numeric indice, so the country item needs both properties.
                Dim Num_Deportistas As Integer = Numero_Deportistas_Pais_Deporte(cbDep.SelectedItem.indice, cbPais.SelectedItem.indicealfa, "")
                ' The full list is only loaded when the count is 500 or less. For larger sets the
                ' combo is left empty, and the user must search by name.
                If Num_Deportistas < 501 Then
                    Call Cargar_Deportistas_Pais_Deporte_Nombre(Nothing, Me.cbJug, "C", iDep, iTipoDep, cbPais.SelectedItem.indice, "")
                End If
            End If
        Else
            MsgBox("Hay que seleccionar un deporte.", MsgBoxStyle.Critical)
        End If
    End Sub
    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If Me.cbDep.SelectedIndex > -1 Then
            ' Setting the index to -1 raises cbPais_SelectedIndexChanged, which hides the frames
            ' and loads nothing because no country is chosen. The athletes and search text are
            ' cleared too, so no athlete from the previous sport stays selectable.
            cbPais.SelectedIndex = -1
            cbPais.Text = ""
            Frame3.Visible = False
            cbJug.Items.Clear()
            cbJug.Text = ""
            TxtJug.Text = ""

            BtnAceptar.Visible = False
            BtnCancelar.Visible = False
            Frame5.Visible = False
        End If
    End Sub

    Private Sub btnBuscarPruebas_Click(sender As Object, e As EventArgs) Handles btnBuscarPruebas.Click
        ' The count for the typed name fragment decides whether the filtered list may be loaded. A
        ' count of 502 shows the message, and 501 or fewer proceed.
        Dim Num_Deportistas As Integer = Numero_Deportistas_Pais_Deporte(cbDep.SelectedItem.indice, cbPais.SelectedItem.indicealfa, TxtJug.Text)
        If Num_Deportistas > 501 Then
            MsgBox("Hay demasiados deportistas que cumplen el criterio de busqueda. Escribe un criterio menos común.", MsgBoxStyle.Critical)
        Else
            Dim iDep As Integer
            Dim itmTmp As Integer

            ' For example, indice 103 gives itmTmp 3 and iDep 2, while indice 7 gives itmTmp 7 and
            ' iDep 1.
            If cbDep.SelectedItem.indice > 100 Then
                ' Es un deporte multiple y las pruebas tienen para 2 , 3 o 4 deportistas.
                itmTmp = cbDep.SelectedItem.indice - 100
                iDep = 2
            Else
                itmTmp = cbDep.SelectedItem.indice
                iDep = 1
            End If

            Call Cargar_Deportistas_Pais_Deporte_Nombre(Nothing, Me.cbJug, "C", cbDep.SelectedItem.indice, iDep, cbPais.SelectedItem.indice, Trim(TxtJug.Text))

        End If
    End Sub

    Private Sub cbJug_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbJug.SelectedIndexChanged
        If cbJug.SelectedIndex > -1 Then
            ' Choosing an athlete shows the editor and sets the button caption to Modificar or
            ' Aceptar, depending on whether a biography already exists.
            Frame5.Visible = True
            BtnAceptar.Visible = True
            BtnCancelar.Visible = True

            If GetBiografiaJugador(cbJug.SelectedItem.indice, CbIdioma.SelectedItem.indice) = True Then
                BtnAceptar.Text = "Modificar"
                bModificar = True
            Else
                BtnAceptar.Text = "Aceptar"
                bModificar = False
            End If
        End If
    End Sub
    Sub CargarOlimpiadas()
        Dim i As Short

        cbOlimpiada.Items.Clear()
        ' Adds every fourth year from 2012 to 2032, six items in all, each with its year as
        ' indice. Biographies store that year in idAccion.
        i = 2012
        Do While i <= 2032
            cbOlimpiada.Items.Add(New ELista(Trim(i), i))
            i = i + 4
        Loop
    End Sub
    ''' <summary>
    ''' Returns True and fills the editor when a row matches the section, language and athlete. It
    ''' returns False with the editor cleared when no row matches, and False with the editor
    ''' untouched when the query fails.
    ''' </summary>
    Function GetBiografiaJugador(idJugador As Integer, idIdioma As Integer) As Boolean
        Dim tbPaisesPdecimos As DataTable
        Dim strSqlTmp As String

        GetBiografiaJugador = False
        strSqlTmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7003)
        strSqlTmp += " AND idIdioma= " & Trim(idIdioma)
        strSqlTmp += " AND Subtitulo = '" & Trim(idJugador) & "'"

        tbPaisesPdecimos = New DataTable
        Try
            Dim da As New OdbcDataAdapter(strSqlTmp, odbcMysql)
            da.Fill(tbPaisesPdecimos)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & strSqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' Only the first row is used if several rows share the key.
        If tbPaisesPdecimos.Rows.Count > 0 Then
            Dim i As Short

            For i = 0 To cbOlimpiada.Items.Count - 1
                ' The Olympiad years are distinct, so at most one item matches idAccion. If none
                ' matches, the previous selection stays.
                If cbOlimpiada.Items(i).indice = tbPaisesPdecimos.Rows(0).Item("idAccion") Then
                    cbOlimpiada.SelectedIndex = i
                End If
            Next
            txtTitulo.Text = Trim(tbPaisesPdecimos.Rows(0).Item("Titulo"))
            txtBio.Text = Trim(tbPaisesPdecimos.Rows(0).Item("Noticia"))
            GetBiografiaJugador = True
        Else
            cbOlimpiada.SelectedIndex = -1
            cbOlimpiada.Text = ""
            txtTitulo.Text = ""
            txtBio.Text = ""
        End If
        tbPaisesPdecimos = Nothing
    End Function

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Dim sSql As String
        Dim tbBiografia As DataTable
        Dim sUsuario As String

        Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
        ' Builds the audit stamp stored in usrAlta and usrModif: year-month-day, T, hour and
        ' minute, then the user id and machine. For example, hour 9 and minute 5 give T0905.
        sUsuario = String.Format("{0:0000}", dtAhora.Year) + "-" + String.Format("{0:00}", dtAhora.Month) + "-" + String.Format("{0:00}", dtAhora.Day)
        sUsuario = sUsuario + "T" + String.Format("{0:00}", dtAhora.Hour) + String.Format("{0:00}", dtAhora.Minute)
        sUsuario = sUsuario + "-" + Nid_Usuario + "-" + Maquina


        ' An Olympiad is required. Without one, nothing is written.
        If cbOlimpiada.SelectedIndex > -1 Then
            Dim itmTmp As Integer
            Dim iDep As Integer

            ' The row is looked up again instead of relying on bModificar, so the choice between
            ' UPDATE and INSERT reflects the table at save time.
            sSql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7003)
            sSql += " AND idIdioma= " & Trim(CbIdioma.SelectedItem.indice)
            sSql += " AND Subtitulo = '" & Trim(cbJug.SelectedItem.indice) & "'"
            Try
                Dim da As New OdbcDataAdapter(sSql, odbcMysql)
                tbBiografia = New DataTable
                da.Fill(tbBiografia)
                da.Dispose()
            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try

            If tbBiografia.Rows.Count > 0 Then
                ' Es una modificacion
                sSql = "UPDATE Noticias SET "
                ' Free text goes through FormatMysqlText before it is quoted. An update leaves
                ' usrAlta as it was written at creation.
                sSql += " Noticia='" & FormatMysqlText(txtBio.Text) & "'"
                sSql += ",Titulo='" & FormatMysqlText(txtTitulo.Text) & "'"
                sSql += ",idAccion=" & Trim(cbOlimpiada.SelectedItem.indice)
                sSql += ",usrModif='" & FormatMysqlText(Trim(sUsuario)) & "'"
                sSql += " WHERE idSeccion = " & Trim(7003)
                sSql += " And idIdioma = " & Trim(CbIdioma.SelectedItem.indice)
                sSql += " And Subtitulo = '" & Trim(cbJug.SelectedItem.indice) & "'"
                Try
                    Dim cmm As Odbc.OdbcCommand
                    cmm = New OdbcCommand(sSql, odbcMysql)
                    cmm.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Else
                ' The column list and the VALUES list must stay in the same order, eighteen
                ' entries each. A new column needs its value at the matching position.
                sSql = "INSERT INTO Noticias ("
                sSql += "idNoticia"
                sSql += ",idSeccion"
                sSql += ",idCompe"
                sSql += ",idDeporte"
                If cbDep.SelectedItem.indice > 100 Then
                    ' Es un deporte multiple y las pruebas tienen para 2 , 3 o 4 deportistas.
                    itmTmp = cbDep.SelectedItem.indice - 100
                    iDep = 2
                Else
                    itmTmp = cbDep.SelectedItem.indice
                    iDep = 1
                End If

                sSql += ",TipoProtagonista"
                sSql += ",idIdioma"
                sSql += ",FechaCreacion"
                sSql += ",HoraCreacion"
                sSql += ",FechaRevision"
                sSql += ",HoraRevision"
                sSql += ",Prioridad"
                sSql += ",Subtitulo"
                sSql += ",idRevision"
                sSql += ",usrAlta"
                sSql += ",Noticia"
                sSql += ",Titulo"
                sSql += ",idAccion"
                sSql += ",usrModif"

                sSql += ") VALUES ("

                ' The new idNoticia comes from Sacar_Maximo_id_Tabla on Noticias.idNoticia.
                sSql += Trim(Sacar_Maximo_id_Tabla("Noticias", "idNoticia"))
                sSql += "," & Trim(7003)
                ' idCompe is 0. Later, the creation and revision dates and times are empty
                ' strings, and Prioridad and idRevision are 0.
                sSql += ",0"
                sSql += "," & Trim(itmTmp)
                If cbDep.SelectedItem.indice > 100 Then
                    ' Es un deporte multiple y las pruebas tienen para 2 , 3 o 4 deportistas.
                    itmTmp = cbDep.SelectedItem.indice - 100
                    iDep = 2
                Else
                    itmTmp = cbDep.SelectedItem.indice
                    iDep = 1
                End If

                ' TipoProtagonista is 2 for sports with indice above 100 and 1 otherwise, matching
                ' the idDeporte computed above.
                sSql += "," & Trim(iDep)
                sSql += "," & Trim(CbIdioma.SelectedItem.indice)
                sSql += ",''" ' FechaCreacion
                sSql += ",''" ' HoraCreacion
                sSql += ",''" ' FechaRevision
                sSql += ",''" ' HoraRevision
                sSql += ",0" ' Prioridad
                sSql += ",'" & Trim(cbJug.SelectedItem.indice) & "'" ' Subtitulo
                sSql += ",0" ' idRevision
                sSql += ",'" & FormatMysqlText(sUsuario) & "'" ' usrAlta
                sSql += ",'" & FormatMysqlText(txtBio.Text) & "'" ' Noticia
                sSql += ",'" & FormatMysqlText(txtTitulo.Text) & "'" ' Titulo
                sSql += "," & Trim(cbOlimpiada.SelectedItem.indice) ' idAccion
                sSql += ",'" & FormatMysqlText(Trim(sUsuario)) & "'" ' usrModif

                sSql += ")"

                Try
                    Dim Cmm As OdbcCommand
                    Cmm = New OdbcCommand(sSql, Modulos_Connection_String_odbc.odbcMysql)
                    Cmm.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            ' After a successful save, the editor and the athlete selection are cleared, and the
            ' editor is hidden until another athlete is picked.
            cbOlimpiada.SelectedIndex = -1
            cbOlimpiada.Text = ""
            txtTitulo.Text = ""
            txtBio.Text = ""

            ' Clearing cbJug raises its SelectedIndexChanged, which does nothing at index -1, so
            ' the editor stays hidden until another athlete is picked.
            cbJug.SelectedIndex = -1
            cbJug.Text = ""
            BtnAceptar.Visible = False
            BtnCancelar.Visible = False
            Frame5.Visible = False

        Else
            MsgBox("HAY QUE ELEGIR LA OLIMPIADA EN LA QUE SE INCLUYE LA BIOGRAFIA.", MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        ' Cancel closes the whole form instead of only hiding the editor.
        Me.Close()
    End Sub
End Class
