Public Class FrmMtnBd
    Dim szFile As String 'para recoger el fichero que hay que recuperar
    Dim iFormatoProcedencia As Short
    ''' <summary>
    ''' Mode codes stored in iFormatoProcedencia. Until a button sets a mode it stays 0, which
    ''' CbDep_SelectedIndexChanged and BtnEjecutar_Click treat like FORMAT_COPIA_1COMPE through Case
    ''' Else.
    ''' </summary>
    Dim FORMAT_COPIA_GRUPOS As Short = 10
    Dim FORMAT_COPIA_1COMPE As Short = 11
    Dim FORMAT_BORRA_CLFS_MENOS_ULT As Short = 12

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub FrmMtnBd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        'combo Deportes
        Me.Frame1.Visible = False
        Me.Frame3.Visible = False
        Me.Frame11.Visible = False
        Me.Frame12.Visible = False
        Me.Frame13.Visible = False
        Me.Frame15.Visible = False
        Me.BtnEjecutar.Visible = False
        Call Cargar_Deportes_Combo(Me.CbDep, "", False)

    End Sub

    Private Sub BtnCopia_Click(sender As Object, e As EventArgs) Handles BtnCopia.Click
        Me.Btn_Restore.Visible = False
        Me.BtnCopia.Enabled = False
        Me.BtnBorrarClfs.Visible = False
        Me.BtnCopiaGrupos.Visible = False
        Me.Frame1.Visible = True
        iFormatoProcedencia = FORMAT_COPIA_1COMPE
        'combo Deportes
        Call Cargar_Deportes_Combo(Me.CbDep, "", False)
    End Sub

    Private Sub CbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbDep.SelectedIndexChanged
        If Me.CbDep.SelectedIndex > -1 Then
            ' Clears the text of a competition chosen earlier for another sport.
            Me.CbCompeU.Text = "" 'por si había ya elegido una anteriormente
            Select Case iFormatoProcedencia
                Case FORMAT_COPIA_GRUPOS
                    ' Frame11 stays hidden in group mode, so Frame15 takes its place.
                    Me.Frame15.Top = Me.Frame11.Top
                    Me.Frame15.Left = Me.Frame11.Left
                    Me.Frame15.Visible = True
                    Me.BtnEjecutar.Visible = True

                Case FORMAT_BORRA_CLFS_MENOS_ULT
                    If (MsgBox("Se van a borrar todas las clasificaciones de competiciones finalizadas del deporte que has seleccionado menos la ultima. ¿Estas seguro de que quieres continuar?", MsgBoxStyle.YesNo, "ATENCIÓN")) = MsgBoxResult.Yes Then
                        Me.Cursor = Cursors.WaitCursor
                        ' In this mode the deletion runs as soon as a sport is picked and
                        ' confirmed. Answering No leaves the screen as it is and deletes nothing.
                        Call BorrarGrupoDeClfs(Me.CbDep.SelectedItem.indice)
                        Me.Cursor = Cursors.Default
                        MsgBox("Fin del proceso de borrado de clasificaciones", MsgBoxStyle.Information, "Atención")
                        Me.Frame1.Visible = False
                        Me.Btn_Restore.Visible = True
                        Me.BtnCopia.Visible = True
                        Exit Sub
                    End If
                Case Else 'FORMAT_COPIA_1COMPE
                    Me.Frame11.Visible = True
                    Me.Frame3.Visible = True
                    Call CargarCompeticionesUnicasCombo(Me.CbCompeU, Me.CbDep.SelectedItem.indice)
            End Select

        End If

    End Sub

    Private Sub BtnEjecutar_Click(sender As Object, e As EventArgs) Handles BtnEjecutar.Click
        Dim i As Short
        Dim idcompe As Integer
        Dim sznombre As String
        Dim iTemporada As Integer 'solo si tenemos que borrar todo un tipo de - 1DA- o 2DA-
        Select Case iFormatoProcedencia
            Case FORMAT_COPIA_GRUPOS
                'Copia de calendarios de todas las competiciones de un deporte siempre que la temporada sea inferior a la que me da
                If Not IsNumeric(Me.TxtTemporada.Text) Then
                    MsgBox("Temporada debe ser un valor Númerico", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                Else
                    ' CInt rounds a decimal entry to the nearest integer instead of rejecting it.
                    iTemporada = CInt(Me.TxtTemporada.Text)
                    ' The season must be strictly below the current year. If the year is Y,
                    ' entering Y is rejected and Y-1 is accepted.
                    If My.Computer.Clock.LocalTime.Year <= iTemporada Then
                        MsgBox("La Temporada tiene que se menor que el año presente!!!", MsgBoxStyle.Critical, "Atención")
                        Exit Sub
                    End If
                End If
                Me.Cursor = Cursors.WaitCursor
                Call BorrarGrupoDeCompeticiones(Me.CbDep.SelectedItem.indice, iTemporada)
                Me.Cursor = Cursors.Default
                MsgBox("Fin de proceso. ", MsgBoxStyle.Information, "Atención")
                Me.BtnCopia.Enabled = True
                Me.BtnCopia.Visible = True
                Me.Btn_Restore.Visible = True
                Me.Frame1.Visible = False
                Me.Frame3.Visible = False
                Me.Frame11.Visible = False
                Me.Frame12.Visible = False
                Me.Frame15.Visible = False
                Me.BtnEjecutar.Visible = False

            ' Nothing runs here because this mode does its work from the CbDep selection.
            Case FORMAT_BORRA_CLFS_MENOS_ULT
                'Se van a borrar todas las clasificaciones de competiciones finalizadas del deporte que has seleccionado menos la ultima
            Case Else 'FORMAT_COPIA_1COMPE

                'esto saca la unidad de disco del servidor y mete el segundo dígito (:) y el slash final (\) para formar d:\
                Me.Cursor = Cursors.WaitCursor
                Unidad_Servidor = Sacar_Unidad_Servidor()
                ' With no items checked the loop does nothing, but the end message still shows.
                For i = 0 To Me.Lst2.CheckedItems.Count - 1

                    'Copiar todos los calendarios
                    idcompe = Me.Lst2.CheckedItems(i).indice
                    sznombre = Trim(Me.Lst2.CheckedItems(i).indice2)
                    ' The calendar is copied before the optional delete below, and it is deleted only
                    ' when the copy was saved, after the standings purge has read it.
                    Dim bCalCopiado As Boolean = CopiarCalendario(Me.CbDep.SelectedItem.indice, idcompe, sznombre)

                    If Me.ChkClf.Checked Then


                        ' The standings are copied before they are deleted, and kept when the copy
                        ' fails. ChkUltClf only matters when ChkClf is checked.
                        If CopiarClasificaciones(Me.CbDep.SelectedItem.indice, idcompe, sznombre) Then
                            If Me.ChkUltClf.Checked Then
                                ' True keeps the last standings, and False deletes them all.
                                Call BorrarClasificaciones(idcompe, True)
                            Else
                                Call BorrarClasificaciones(idcompe, False) 'se borra la ultima clasificación también
                            End If
                        End If

                    End If

                    If bCalCopiado AndAlso ChkBrrCal.Checked Then Call BorrarCalendario(idcompe)
                Next

                Me.Cursor = Cursors.Default

                MsgBox("Fin de proceso. Datos salvados en DiscoServidor\drasara\CopiasBD. Salvarlos en la nube!!!", MsgBoxStyle.Information, "Atención")
                Me.BtnCopia.Enabled = True
                Me.Btn_Restore.Visible = True
                Me.BtnBorrarClfs.Visible = True
                Me.BtnCopiaGrupos.Visible = True
                Me.Frame1.Visible = False
                Me.Frame3.Visible = False
                Me.Frame11.Visible = False
                Me.Frame12.Visible = False
                Me.BtnEjecutar.Visible = False
        End Select
    End Sub

    Private Sub CbCompeU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbCompeU.SelectedIndexChanged
        If Me.CbCompeU.SelectedIndex > -1 Then
            Me.Frame12.Visible = True
            ' Lst2 is refilled for each competition picked, so earlier checks are lost.
            Call CargarCompeticionesConCalendario(Me.Lst2, Me.CbCompeU.SelectedItem.indice, 7, -1, False)
        End If
    End Sub

    Private Sub Btn_Restore_Click(sender As Object, e As EventArgs) Handles Btn_Restore.Click
        ' Frame13 is placed over Frame12's position.
        Me.Frame13.Left = Me.Frame12.Left
        Me.Frame13.Top = Me.Frame12.Top
        Me.BtnEjecutar.Visible = False
        Me.Btn_Restore.Enabled = False
        Me.Frame13.Visible = True
        Me.OpenFileDialog1.DefaultExt = "sql"
        Me.OpenFileDialog1.FileName = ""
        Me.OpenFileDialog1.Filter = "Ficheros sql|*.sql"
        Me.OpenFileDialog1.Title = "Selecciona fichero sql"
        Me.OpenFileDialog1.InitialDirectory = "c:\drasara\CopiasBD"
        ' Cancelling the dialog enables the restore button again. szFile is set only in FileOk, so cancelling leaves
        ' szFile unchanged.
        If Me.OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
            Me.Btn_Restore.Enabled = True
        End If

    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        szFile = ""
        ' FileOk fires only when the user accepts a file name.
        szFile = Me.OpenFileDialog1.FileName
        If szFile <> "" Then
            Me.Label2.Text = "Fichero elegido: " + szFile
            Me.BtnRecuperar.Visible = True
        End If
    End Sub

    Private Sub BtnRecuperar_Click(sender As Object, e As EventArgs) Handles BtnRecuperar.Click
        Me.Cursor = Cursors.WaitCursor
        Call RecuperarArchivoMysql(szFile)
        Me.Cursor = Cursors.Default
        MsgBox("Restauracion realizada", MsgBoxStyle.Information, "Atención")
        Me.Frame13.Visible = False
        Me.Btn_Restore.Enabled = True
        Me.BtnCopia.Visible = True
    End Sub

    Private Sub Lst2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst2.SelectedIndexChanged
        ' Lst2 has CheckOnClick, so a click both selects and toggles an item. Execute stays
        ' visible even if every item is unchecked again.
        Me.BtnEjecutar.Visible = True

    End Sub

    Private Sub BtnCopiaGrupos_Click(sender As Object, e As EventArgs) Handles BtnCopiaGrupos.Click
        'copia todos los calendarios de un deporte menor que una temporada determinada
        Me.BtnCopia.Visible = False
        Me.Btn_Restore.Visible = False
        Me.Frame1.Visible = True
        Me.Frame3.Visible = False
        Me.Frame11.Visible = False
        ' Work starts only after a sport is chosen in CbDep and Execute is pressed.
        iFormatoProcedencia = FORMAT_COPIA_GRUPOS

    End Sub

    Private Sub BtnBorrarClfs_Click(sender As Object, e As EventArgs) Handles BtnBorrarClfs.Click
        'Borra todas las clasificaciones de todas las competiciones finalizadas menos la ultima jornada, o la ult temporada
        Me.BtnCopia.Visible = False
        Me.Btn_Restore.Visible = False
        Me.Frame1.Visible = True
        Me.Frame3.Visible = False
        Me.Frame11.Visible = False
        ' The deletion itself starts from the CbDep selection.
        iFormatoProcedencia = FORMAT_BORRA_CLFS_MENOS_ULT
    End Sub
End Class
