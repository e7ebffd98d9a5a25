''' <summary>
''' A form that lists import files and processes them, in one of three modes chosen by
''' Globales.iFormatoProcedencia. On first activation it fills DG1 with the full paths of the
''' top-level files in Globales.DirectorioImportar that match that mode's name pattern. The import
''' button then passes each listed path to that mode's routine and moves the file into the
''' Procesados folder under Globales.DiscoBase. It writes a status into the second grid column. Both
''' Globales values must be set before the form is shown.
''' </summary>
Public Class FrmImportar

    ''' <summary>
    ''' Reset to False in Load so that Activated fills the grid only on the first activation.
    ''' </summary>
    Private bActivate As Boolean

    Private Sub FrmImportar_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim Row As DataGridViewRow
        Dim Cell As DataGridViewCell
        Dim i As Int16

        ' Activated fires every time the form regains focus, so without this check each return to
        ' the form would append duplicate rows.
        If bActivate = False Then

            bActivate = True
            ' The two columns are created before any row is added, so each new one-cell row fills
            ' only column 0.
            Call PonerCabecerasBusquedaDG()
            Select Case Globales.iFormatoProcedencia
                Case FORMATO_IMPORTAR_PLANTILLAS
                    Me.Text = "Importar archivos de plantillas de Elvitra"
                    i = 1

                    ' A file qualifies if its name matches "srml*.xml" and its full path contains
                    ' "squads", e.g. "srml-7-squads.xml".
                    For Each foundFile As String In My.Computer.FileSystem.GetFiles(Globales.DirectorioImportar, FileIO.SearchOption.SearchTopLevelOnly, "srml*.xml")
                        If InStr(foundFile, "squads") <> 0 Then
                            Row = New DataGridViewRow
                            Cell = New DataGridViewTextBoxCell
                            Cell.Value = foundFile
                            Row.Cells.Add(Cell)
                            Me.DG1.Rows.Add(Row)
                            i = i + 1
                        End If
                    Next
                    ' Without the blank new-row placeholder, RowCount equals the number of listed
                    ' files, which is what BtnImportar_Click loops over.
                    Me.DG1.AllowUserToAddRows = False

                Case FORMATO_IMPORTAR_CALENDARIOS
                    Me.Text = "Casar calendarios de Elvitra"
                    i = 1

                    ' Same pattern as the first mode, but the full path must contain "-results".
                    For Each foundFile As String In My.Computer.FileSystem.GetFiles(Globales.DirectorioImportar, FileIO.SearchOption.SearchTopLevelOnly, "srml*.xml")
                        If InStr(foundFile, "-results") <> 0 Then
                            Row = New DataGridViewRow
                            Cell = New DataGridViewTextBoxCell
                            Cell.Value = foundFile
                            Row.Cells.Add(Cell)
                            Me.DG1.Rows.Add(Row)
                            i = i + 1
                        End If
                    Next
                    Me.DG1.AllowUserToAddRows = False

                Case FORMATO_IMPORTAR_EVENTOS
                    Me.Text = "Importing F24 files"
                    i = 1

                    ' Here the name must match "f24*.xml" and the full path must contain
                    ' "eventdetails".
                    For Each foundFile As String In My.Computer.FileSystem.GetFiles(Globales.DirectorioImportar, FileIO.SearchOption.SearchTopLevelOnly, "f24*.xml")
                        If InStr(foundFile, "eventdetails") <> 0 Then
                            Row = New DataGridViewRow
                            Cell = New DataGridViewTextBoxCell
                            Cell.Value = foundFile
                            Row.Cells.Add(Cell)
                            Me.DG1.Rows.Add(Row)
                            i = i + 1
                        End If
                    Next
                    Me.DG1.AllowUserToAddRows = False
            End Select
        End If
    End Sub

    Private Sub FrmImportar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        ' Load runs before the first Activated, so the grid starts empty and gets filled once.
        bActivate = False
    End Sub

    Public Sub PonerCabecerasBusquedaDG()

        ' Column 0 holds the full path, and column 1 holds the status text written by
        ' BtnImportar_Click, with widths in pixels.
        Me.DG1.ColumnCount = 2
        Me.DG1.Columns(0).HeaderText = "Nombre archivo"
        Me.DG1.Columns(0).Width = 270
        Me.DG1.Columns(1).Width = 120
        Me.DG1.Columns(1).HeaderText = ""

    End Sub

    ''' <summary>
    ''' Each grid row is handled in order: its routine runs first, then the file is moved out of the
    ''' import folder.
    ''' </summary>
    Private Sub BtnImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImportar.Click
        Me.Cursor = Cursors.WaitCursor

        Dim i As Integer
        Dim iPos As Integer
        Dim NombreFich As String
        Dim Fichero As String
        Dim exc As Exception
        Dim exc2 As Exception
        Dim exc3 As Exception

        Select Case Globales.iFormatoProcedencia
            Case FORMATO_IMPORTAR_PLANTILLAS
                For i = 0 To DG1.RowCount - 1
                    Fichero = Trim(DG1.Rows(i).Cells(0).Value)
                    CargarPlantillasElvitra(Fichero)
                    ' The file name is the text after the last backslash, e.g.
                    ' "C:\in\srml-7-squads.xml" gives "srml-7-squads.xml"; a path without a
                    ' backslash is used whole.
                    iPos = InStrRev(Fichero, "\")
                    If iPos <> 0 Then
                        NombreFich = Mid(Fichero, iPos + 1)
                    Else
                        NombreFich = Fichero
                    End If

                    Try
                        ' The copy overwrites any file of the same name, and the delete runs only
                        ' if the copy succeeds, so a failed copy leaves the source in place.
                        My.Computer.FileSystem.CopyFile(Fichero, Globales.DiscoBase & "\" & "Drasara\Elvitra\Procesados\" & NombreFich, True)
                        My.Computer.FileSystem.DeleteFile(Fichero)
                        DG1.Rows(i).Cells(1).Value = "Procesado"
                    Catch exc
                        MsgBox(exc.ToString, MsgBoxStyle.Critical, "Atencion")
                        DG1.Rows(i).Cells(1).Value = "Error moviendo a procesados"
                    End Try
                Next

            Case FORMATO_IMPORTAR_CALENDARIOS
                For i = 0 To Me.DG1.RowCount - 1
                    Fichero = Trim(Me.DG1.Rows(i).Cells(0).Value)
                    ' The calendar routine gets each path, and the same copy-then-delete move
                    ' follows.
                    CasarCalendario(Fichero)
                    iPos = InStrRev(Fichero, "\")
                    If iPos <> 0 Then
                        NombreFich = Mid(Fichero, iPos + 1)
                    Else
                        NombreFich = Fichero
                    End If

                    Try
                        My.Computer.FileSystem.CopyFile(Fichero, Globales.DiscoBase & "\" & "Drasara\Elvitra\Procesados\" & NombreFich, True)
                        My.Computer.FileSystem.DeleteFile(Fichero)
                        DG1.Rows(i).Cells(1).Value = "Procesado"
                    Catch exc2
                        MsgBox(exc2.ToString, MsgBoxStyle.Critical, "Atencion")
                        DG1.Rows(i).Cells(1).Value = "Error moviendo a procesados"
                    End Try
                Next

            Case FORMATO_IMPORTAR_EVENTOS
                ' The database is opened into Globales before the loop, so it is open for every
                ' CargarFicheroEventos call.
                Globales.bd2 = New DaoBase
                Globales.bdOPGSCal = Globales.bd2.OpenDatabase(Globales.DiscoBase & "\" & "Drasara\BasesDatos\PrivoTecCalendarios.mdb")
                Try
                For i = 0 To Me.DG1.RowCount - 1
                    Fichero = Trim(Me.DG1.Rows(i).Cells(0).Value)
                    CargarFicheroEventos(Fichero, Fichero, 1)
                    iPos = InStrRev(Fichero, "\")
                    If iPos <> 0 Then
                        NombreFich = Mid(Fichero, iPos + 1)
                    Else
                        NombreFich = Fichero
                    End If

                    Try
                        My.Computer.FileSystem.CopyFile(Fichero, Globales.DiscoBase & "\" & "Drasara\Elvitra\Procesados\" & NombreFich, True)
                        My.Computer.FileSystem.DeleteFile(Fichero)
                        DG1.Rows(i).Cells(1).Value = "Procesado"
                    Catch exc3
                        MsgBox(exc3.ToString, MsgBoxStyle.Critical, "Atencion")
                        DG1.Rows(i).Cells(1).Value = "Error moviendo a procesados"
                    End Try
                Next
                Finally
                ' Finally closes the database, clears bd2 and restores the cursor even if
                ' processing a file throws.
                Globales.bd2.CloseDatabase(Globales.bdOPGSCal)
                Globales.bd2 = Nothing
                Me.Cursor = Cursors.Default
                End Try
        End Select
        ' This is reached in every mode, so the closing message appears once per click.
        Me.Cursor = Cursors.Default
        MsgBox("Archivos procesados", MsgBoxStyle.Information, "Atención")

        ' Disabling the button stops a second run over rows whose files have already been moved.
        BtnImportar.Enabled = False

    End Sub
End Class
