''' <summary>
''' Builds or edits a ranked team classification for a race, held as rows of the "ClfDaytona" table
''' in the shared dataset DsBaseDatos. On load, the combo lists the existing classifications after a
''' "Nueva" entry with index -1. Choosing an entry shows Frame1 and refills the team list, then
''' either takes a fresh id from GetIdClfDaytona or loads the saved rows into DG1. Each pass sends
''' one team, position, race time and gap to IncluirEnClfDaytona and reloads the grid, and
''' double-clicking a grid row deletes that position. The fields Puesto, idClf and bEditar carry
''' state between these handlers.
''' </summary>
Public Class FrmClfDaytona

    ''' <summary>
    ''' Next position to suggest; it starts at 1 and, after a pass, becomes the entered position
    ''' plus one.
    ''' </summary>
    Dim Puesto As Short
    Dim idClf As Integer
    Dim bEditar As Boolean


    Private Sub FrmClfDaytona_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Puesto = 1
        ' -1 means no stored classification yet, matching the index of the "Nueva" combo entry.
        idClf = -1
        Frame1.Visible = False

        CargarClfsDaytona(CbClf)
        bEditar = False

    End Sub


    Private Sub Lst1_SelectedIndexChanged(ByVal sender As System.Object, _
     ByVal e As System.EventArgs)
        If Lst1.SelectedIndex < 0 Then Exit Sub
        TxtPuesto.Text = Trim(CStr(Puesto + 1))
        CmdPasar.Enabled = True
    End Sub

    Private Sub CbClf_SelectedIndexChanged(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles CbClf.SelectedIndexChanged
        If CbClf.SelectedIndex < 0 Then Exit Sub
        Frame1.Visible = True
        CagarEquipos(Lst1)

        'por sí acaso
        idClf = CbClf.SelectedItem.indice

        PonerCabecerasDG()
        ' Only the "Nueva" entry yields -1, so a new id is taken, the grid is emptied and the race
        ' time is prefilled from TiempoCarrera.
        If idClf = -1 Then
            idClf = GetIdClfDaytona()
            bEditar = False
            TxtCarrera.Text = PasarSegundosAStringHora(TiempoCarrera)
            DG1.Rows.Clear()
        Else
            bEditar = True
            ' CargarClfEquipos both fills DG1 and returns the race time text shown in TxtCarrera.
            TxtCarrera.Text = CargarClfEquipos(DG1, idClf)

        End If
    End Sub

    Sub CagarEquipos(ByVal LstE As ListBox)
        Dim Where As String
        Dim Ordenar As String
        Dim Equipos As DataTable = DsBaseDatos.Tables("Pilotos")
        Dim Fila As DataRow()
        Dim N As Short
        Dim queEquipo As String

        Try
            LstE.Items.Clear()

            Where = "Borrado = 0"
            Ordenar = "NombreEquipo"

            ' Sorting by NombreEquipo puts rows of the same team next to each other, so comparing
            ' with the previous name adds one entry per team: rows A, A, B give entries A and B.
            Fila = Equipos.Select(Where, Ordenar)

            queEquipo = ""
            ' With no matching rows UBound is -1 and the loop does not run, leaving the list
            ' empty.
            For N = 0 To UBound(Fila)
                If queEquipo <> Trim(CStr(Fila(N).Item("NombreEquipo"))) Then
                    queEquipo = Trim(CStr(Fila(N).Item("NombreEquipo")))
                    LstE.Items.Add(New ELista(Trim(CStr(Fila(N).Item("NombreEquipo"))), CInt(Fila(N).Item("CodigoEquipo")), ""))
                End If
            Next

        Catch ex As Exception
            MsgBox("ERROR: " + ex.ToString)
        End Try
    End Sub



    Private Sub BtnCancelar_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub


    Sub CargarClfsDaytona(ByVal cb1 As ComboBox)
        Dim Where As String
        Dim Ordenar As String
        Dim Clfs As DataTable = DsBaseDatos.Tables("ClfDaytona")
        Dim Fila As DataRow()
        Dim N As Short
        Dim sfFecha As String
        Dim p As Integer

        Try
            cb1.Items.Clear()

            p = 0
            Where = "idClf > 0"
            Ordenar = "HoraClf DESC"

            Fila = Clfs.Select(Where, Ordenar)
            ' Added first so that selecting it sends CbClf_SelectedIndexChanged into the
            ' new-classification branch.
            cb1.Items.Add(New ELista("Nueva", -1, ""))
            sfFecha = ""
            For N = 0 To UBound(Fila)
                ' p holds the previous row's idClf, so consecutive rows of one classification
                ' produce a single combo entry.
                If p <> Fila(N).Item("idClf") Then
                    If sfFecha <> Trim(CStr(Fila(N).Item("HoraClf"))) Then
                        cb1.Items.Add(New ELista(Trim(CStr(Fila(N).Item("HoraClf"))), CInt(Fila(N).Item("idClf")), ""))

                    End If
                    p = Fila(N).Item("idClf")
                End If
            Next

        Catch ex As Exception
            MsgBox("ERROR: " + ex.ToString)
        End Try
    End Sub

    Sub PonerCabecerasDG()
        ' Column 0 holds the position, which the double-click handler reads as the delete key.
        DG1.ColumnCount = 4
        DG1.Columns(0).Width = 50
        DG1.Columns(1).Width = 120
        DG1.Columns(2).Width = 100
        DG1.Columns(3).Width = 80

        DG1.Columns(0).HeaderText = "Puesto"
        DG1.Columns(1).HeaderText = "Equipo"
        DG1.Columns(2).HeaderText = "Diferencia"
        DG1.Columns(3).HeaderText = "idEquipo"
    End Sub

    Private Sub CmdPasar_Click_1(sender As System.Object, e As System.EventArgs) Handles CmdPasar.Click
        If Not IsNumeric(TxtPuesto.Text) Then
            MsgBox("El puesto debe ser un valor númerico", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If Lst1.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar un equipo", MsgBoxStyle.Critical, "Atención")
        Else
            ' The race time must pass CheckTiempo_HHMMSS before anything is stored.
            If CheckTiempo_HHMMSS(Trim(TxtCarrera.Text)) Then
                IncluirEnClfDaytona(idClf, Lst1.SelectedItem.nombre, Lst1.SelectedItem.indice, Trim(TxtPuesto.Text), Trim(TxtCarrera.Text), Trim(TxtDif.Text))
                CargarClfEquipos(DG1, idClf)
                ' The next suggestion follows the typed position, not the old counter: typing 3
                ' makes it 4.
                Puesto = CShort(Trim(TxtPuesto.Text))
                Puesto = Puesto + 1
                TxtPuesto.Text = Trim(CStr(Puesto))
                ' Stays disabled until another team is selected in Lst1.
                CmdPasar.Enabled = False
            Else
                MsgBox("El tiempo de carera no tiene el formato adecuado (hh:mm:ss)", MsgBoxStyle.Critical, "Atención")
            End If

        End If

    End Sub


    Private Sub Lst1_SelectedIndexChanged_1(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles Lst1.SelectedIndexChanged
        If Lst1.SelectedIndex > -1 Then CmdPasar.Enabled = True
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim x As String

        ' Only a new classification is recorded through IncluirClfEnComentarios, and an edited one
        ' skips this step.
        If Not bEditar Then
            IncluirClfEnComentarios(idClf)
        End If


        SalvarCopiaPartido()


        x = "Clasificación guardada."
        MsgBox(x, MsgBoxStyle.Information, "Atención")
        Me.Close()
    End Sub

    Private Sub DG1_CellContentDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG1.CellContentDoubleClick
        Dim index As Short
        Dim id As Short
        Dim Respuesta As MsgBoxResult

        index = DG1.CurrentRow.Index
        ' Every row of the grid, the first included, is offered for deletion.
        If index >= 0 Then
            ' The value is the row's position, which together with idClf identifies the stored
            ' row.
            id = DG1(0, index).Value
            Respuesta = MsgBox("¿Quieres eliminar el elemento seleccionado de la clasificación?", MsgBoxStyle.YesNo, "Atención")
            If Respuesta = MsgBoxResult.Yes Then
                DeleteItemFromClfDaytona(idClf, id)
                CargarClfEquipos(DG1, idClf)
            End If

        End If


    End Sub

    Sub DeleteItemFromClfDaytona(ByVal idClasif As Integer, ByVal iPuesto As Short)
        Dim Where As String
        Dim Clasificaciones As DataTable = DsBaseDatos.Tables("ClfDaytona")
        Dim Fila As DataRow()

        Try
            ' Only the first matching row is deleted; DataRow.Delete marks it in the DataTable,
            ' and CargarClfEquipos then reloads the grid.
            Where = "idClf = " + Trim(CStr(idClasif)) + " AND  Puesto = " + Trim(CStr(iPuesto))
            Fila = Clasificaciones.Select(Where)
            If Fila.Count > 0 Then
                Fila(0).Delete()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

End Class
