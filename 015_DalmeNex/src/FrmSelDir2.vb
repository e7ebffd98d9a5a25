''' <summary>
''' Lets the user pick machines from combo boxes and turns those picks into shared settings, with
''' the behaviour chosen by iFormatoProcedencia in both the load handler and Command1_Click. On load
''' it titles the frames and buttons from Mensajes, then fills or preselects the combos. On Command1
''' it validates the picks, then writes DiscoBase, DirectorioOnLine and DirectorioCarrusel, or the
''' Arbitro columns of DatosGenerales, before closing. For format 207, GetIDArb supplies the stored
''' IDs that preselect the three combos, and ActualizarArbitro writes the chosen name and ID back to
''' the same row.
''' </summary>
Public Class FrmSelDir2
    Private bActivatePar As Boolean

    Private Sub FrmSelDir2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CenterToScreen()
        ' CenterToScreen centres the form both ways, then setting Top to 0 moves it to the top
        ' edge and keeps only the horizontal centring.
        Me.Top = 0

        Dim i As Short
        Dim lIdArb As Integer
        ' The cases match those in Command1_Click, so a format added or changed here must be
        ' handled the same way there.
        Select Case iFormatoProcedencia
            Case 99
                If TipoEnvio = TIPO_REMOTO Then
                ElseIf TipoEnvio = TIPO_COPIA Then
                    ' In copy mode only the first frame is shown, and its combo gets every machine
                    ' because the filter is empty.
                    Text = Mensajes(5)
                    Frame01.Text = Mensajes(5)
                    Frame02.Visible = False
                    Frame03.Visible = False
                    CargarMaquinasMySql(CbMaquinas0, "")
                End If
                Command2.Visible = True
                Command2.Text = Mensajes(8)
            Case 207
                Text = Mensajes(290)
                Frame01.Text = Mensajes(49) & " " & "1"
                Frame02.Text = Mensajes(49) & " " & "2"
                Frame03.Text = Mensajes(49) & " " & "3"
                Command1.Visible = True
                Command2.Visible = True
                Command1.Text = Mensajes(9)
                Command2.Text = Mensajes(8)

                ' GetIDArb returns -1 when no ID is stored, and then the combo stays unselected.
                ' If no item's indice matches, nothing is selected either. The loop does not stop
                ' at a match, so if indices are duplicated the last match wins.
                lIdArb = GetIDArb(1)
                If lIdArb <> -1 Then

                    For i = 0 To CbMaquinas0.Items.Count - 1

                        If CbMaquinas0.Items.Item(i).indice = lIdArb Then CbMaquinas0.SelectedIndex = i

                    Next i

                End If

                lIdArb = GetIDArb(2)
                If lIdArb <> -1 Then

                    For i = 0 To CbMaquinas1.Items.Count - 1

                        If CbMaquinas1.Items.Item(i).indice = lIdArb Then CbMaquinas1.SelectedIndex = i

                    Next i

                End If

                lIdArb = GetIDArb(3)
                If lIdArb <> -1 Then

                    For i = 0 To CbMaquinas2.Items.Count - 1

                        If CbMaquinas2.Items.Item(i).indice = lIdArb Then CbMaquinas2.SelectedIndex = i

                    Next i

                End If

            ' For these formats nothing is relabelled or loaded.
            Case 206, 208, 211
            Case Else
                Text = Mensajes(278)
                Command1.Text = Mensajes(9)
                Frame01.Text = Mensajes(10)
                ' The first combo lists only machines passing the Transmisor = 1 filter, while the
                ' second lists all machines.
                CargarMaquinasMySql(CbMaquinas0, "Transmisor = 1")

                Frame02.Text = Mensajes(13)

                CargarMaquinasMySql(CbMaquinas1, "")

                For i = 0 To CbMaquinas1.Items.Count - 1

                    ' Any machine whose indicealfa contains REMOTO, in any letter case, is
                    ' selected and the combo is locked, so the user cannot pick another carousel
                    ' target.
                    If InStr(UCase(CbMaquinas1.Items.Item(i).indicealfa), "REMOTO") > 0 Then

                        CbMaquinas1.SelectedIndex = i
                        CbMaquinas1.Enabled = False

                    End If
                Next i
                Frame03.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Closes without writing any of the shared settings.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command2.Click
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click

        Select Case iFormatoProcedencia
            Case 99
                If TipoEnvio = TIPO_REMOTO Then
                ElseIf TipoEnvio = TIPO_COPIA Then
                    If CbMaquinas0.SelectedIndex < 0 Then
                        MsgBox(Mensajes(11), MsgBoxStyle.Critical, Mensajes(14))
                        Exit Sub
                    Else
                        ' The chosen machine's indicealfa becomes DiscoBase.
                        DiscoBase = CbMaquinas0.SelectedItem.indicealfa

                    End If
                End If
            Case 206, 208, 211
            Case 207

                ' Each position is written only if its combo has a selection, so unselected
                ' positions keep their stored values.
                If CbMaquinas0.SelectedIndex > -1 Then
                    ActualizarArbitro(1, CbMaquinas0.SelectedItem.nombre, CbMaquinas0.SelectedItem.indice)
                End If
                If CbMaquinas1.SelectedIndex > -1 Then
                    ActualizarArbitro(2, CbMaquinas1.SelectedItem.nombre, CbMaquinas1.SelectedItem.indice)
                End If
                If CbMaquinas2.SelectedIndex > -1 Then
                    ActualizarArbitro(3, CbMaquinas2.SelectedItem.nombre, CbMaquinas2.SelectedItem.indice)
                End If
            Case Else

                ' Both combos are required, and focus goes to the one left empty so the user can
                ' fix it.
                If CbMaquinas0.SelectedIndex = -1 Then
                    MsgBox(Mensajes(117), MsgBoxStyle.Critical, Mensajes(14))
                    CbMaquinas0.Focus()
                    Exit Sub
                End If

                If CbMaquinas1.SelectedIndex = -1 Then
                    MsgBox(Mensajes(117), MsgBoxStyle.Critical, Mensajes(14))
                    CbMaquinas1.Focus()
                    Exit Sub
                End If

                Dim MEquipo As String
                MEquipo = CbMaquinas0.SelectedItem.nombre
                Dim MIndice As Integer
                MIndice = CbMaquinas0.SelectedItem.indice

                Dim Mdisco As String
                ' A negative indice skips the machine lookup and uses the fixed drasara\online
                ' folder under DiscoBase.
                If MIndice < 0 Then
                    DirectorioOnLine = DiscoBase & "\drasara\online\"
                Else
                    Mdisco = GetDiscoFromMaquinaMySql(MIndice, "", "DiscoDat")
                    Dim MCompu = My.Computer.Name
                    ' A disk string containing REMOTO stores the marker "REMOTO" instead of a path
                    ' and takes idTransmisor from this computer's name. When bEntornoPruebas is
                    ' 100 the choice is refused, bTransmisionOnLine is cleared and the form
                    ' closes.
                    If InStr(UCase(Mdisco), "REMOTO") > 0 Then

                        If bEntornoPruebas = 100 Then

                            MsgBox("CUANDO SE ESTA EN VERSION PRUEBAS NO SE PUEDE ELEGIR 'ENVIO REMOTO'", MsgBoxStyle.Critical, "atencion")
                            DirectorioOnLine = ""
                            bTransmisionOnLine = False
                            Close()
                            Exit Sub

                        End If

                        DirectorioOnLine = "REMOTO"
                        idTransmisor = GetIdMaquina(My.Computer.Name)

                    Else

                        ' A disk string naming this computer is replaced by local c:. For example,
                        ' a disk string "\\PC1\d" on computer PC1 gives "c:\" followed by the
                        ' folder that GetDirectorioFuncionMySql returns for Transmision.
                        If InStr(UCase(Mdisco), UCase(MCompu)) > 0 Then

                            Mdisco = "c:"

                        End If
                        DirectorioOnLine = Mdisco & "\" & GetDirectorioFuncionMySql("Transmision")
                    End If
                End If

                ' The REMOTO marker is not a folder, so it is skipped. If creating the folder
                ' fails, the user is warned, bTransmisionOnLine is cleared and the method exits
                ' without closing, so another machine can be chosen.
                If DirectorioOnLine <> "REMOTO" AndAlso My.Computer.FileSystem.DirectoryExists(DirectorioOnLine) = False Then
                    Try
                        My.Computer.FileSystem.CreateDirectory(DirectorioOnLine)
                    Catch ex As Exception

                        MsgBox(Mensajes(48) & " " & DirectorioOnLine, MsgBoxStyle.Exclamation, Mensajes(14))
                        bTransmisionOnLine = False
                        Exit Sub

                    End Try
                End If

                'Next carrusel********************************************
                MEquipo = CbMaquinas1.SelectedItem.nombre
                Dim NombreMaquina As String
                NombreMaquina = CbMaquinas1.SelectedItem.indicealfa

                MIndice = CbMaquinas1.SelectedItem.indice

                Mdisco = "c:"

                ' Unlike the online choice, the carousel REMOTO test looks at the item's
                ' indicealfa rather than the looked-up disk.
                If InStr(UCase(NombreMaquina), "REMOTO") > 0 Then
                    DirectorioCarrusel = "REMOTO"
                Else
                    If MIndice < 0 Then
                        ' A negative indice uses a fixed tree under DiscoBase, created at once by
                        ' CrearDirectoriosNecesarios.
                        DirectorioCarrusel = DiscoBase & "\drasara\carrusel\online\"
                        CrearDirectoriosNecesarios(DiscoBase, "drasara\carrusel\online")
                    Else
                        Mdisco = GetDiscoFromMaquinaMySql(MIndice, "", "DiscoDat")
                        Dim MCompu = My.Computer.Name
                        If InStr(UCase(Mdisco), UCase(MCompu)) > 0 Then

                            Mdisco = "c:"

                        End If

                        DirectorioCarrusel = Mdisco & "\" & GetDirectorioFuncionMySql("Carrusel")
                    End If

                    If My.Computer.FileSystem.DirectoryExists(DirectorioCarrusel) = False Then

                        ' Creates the fixed drasara\carrusel\online tree under Mdisco, whatever
                        ' folder name the lookup returned.
                        CrearDirectoriosNecesarios(Mdisco, "drasara\carrusel\online")

                    End If

                End If
        End Select
        ' Every path that did not exit early closes here, including the formats that write
        ' nothing.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes to the first DatosGenerales row with IDPAR above 0. Trim turns the Short into text,
    ''' so position 2 gives the columns Arbitro2 and IDArbitro2. If no row matches, nothing is
    ''' written.
    ''' </summary>
    Sub ActualizarArbitro(ByVal IndiceArbitro As Short, ByVal szNombre As String, ByVal lIdArb As Integer)

        Dim DatosView As DataTable
        Dim StrFind As String
        Dim SelRows() As DataRow

        DatosView = DsBaseDatos.Tables.Item("DatosGenerales")
        StrFind = "IDPAR > 0"

        SelRows = DatosView.Select(StrFind)

        If SelRows.Count > 0 Then

            SelRows(0).Item("Arbitro" & Trim(IndiceArbitro)) = szNombre
            SelRows(0).Item("IDArbitro" & Trim(IndiceArbitro)) = lIdArb

        End If
    End Sub

    Function GetIDArb(ByVal IndiceArbitro As Short) As Integer

        Dim DatosView As DataTable
        Dim StrFind As String
        Dim SelRows() As DataRow

        DatosView = DsBaseDatos.Tables.Item("DatosGenerales")

        ' An out-of-range position returns -1000, not -1. The load handler's -1 check therefore
        ' lets it through, and it only selects an item whose indice is -1000.
        If IndiceArbitro > 3 Or IndiceArbitro < 1 Then Return -1000

        StrFind = "IDPAR > 0"
        SelRows = DatosView.Select(StrFind)

        If SelRows.Count > 0 Then

            ' A DBNull ID is reported as -1, the same as when no row exists. Otherwise the stored
            ' value is converted to Integer on return.
            If IsDBNull(SelRows(0).Item("IDArbitro" & Trim(IndiceArbitro))) = False Then

                Return SelRows(0).Item("IDArbitro" & Trim(IndiceArbitro))

            Else
                Return -1
            End If
        Else

            Return -1
        End If
    End Function

    Private Sub CbMaquinas0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbMaquinas0.SelectedIndexChanged

    End Sub
End Class
