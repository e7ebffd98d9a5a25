' Runs a selection dialog whose contents and effect depend on Globales.iFormatoProcedencia: the
' base disk, the active download, send or config URL, the online transmission and carousel
' machines, or per-team positions for a classification. Load shows the frames for the current mode
' and fills the combos, and the first Paint finishes the classification setup. The combo change
' handlers refresh the URL label or store positions as soon as the selection moves. CmdAceptar
' checks the choice and writes it into shared globals before closing, while CmdSalir closes
' without writing anything.
Imports System.IO
Public Class FrmSelDir
    ''' <summary>
    ''' Guard so the Paint setup runs once per load: Load resets it to False and the first Paint
    ''' sets it True, so later repaints exit at once.
    ''' </summary>
    Dim bActivatePar As Boolean


    ''' <summary>
    ''' Paint fires on every repaint; only the first one after Load does work, and only the
    ''' classification mode uses it.
    ''' </summary>
    Private Sub FrmSelDir_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivatePar = True Then
            Exit Sub
        End If
        bActivatePar = True
        Select Case Globales.iFormatoProcedencia
            Case FORMATO_CLASIFICACION
                ' Selecting the first team raises CbMaquinas0_SelectedIndexChanged, which fills
                ' both position combos and loads that team's stored values.
                CbMaquinas0.SelectedIndex = 0

                    ' Load hid CmdAceptar in this mode; it appears only after the first team is
                    ' selected and then acts as the step to the second team.
                    CmdAceptar.Visible = True
                    CmdAceptar.Text = Globales.Mensajes(9)
                    CmdSalir.Visible = False


                ' With the team combo disabled, the user cannot pick the team; it changes only
                ' when CmdAceptar sets SelectedIndex in code.
                CbMaquinas0.Enabled = False


        End Select


    End Sub

    ''' <summary>
    ''' Sets captions from Globales.Mensajes and prepares the frames and combos for the mode in
    ''' Globales.iFormatoProcedencia; a mode not listed leaves the defaults from the designer.
    ''' </summary>
    Private Sub FrmSelDir_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cont As Short
        Dim m As IO.DriveInfo

        Dim Item As ELista

        Me.CenterToParent()
        bActivatePar = False
        CmdAceptar.Text = Globales.Mensajes(9)
        CmdSalir.Text = Globales.Mensajes(8)

        Select Case Globales.iFormatoProcedencia
            Case FORMATO_CAMBIAR_DISCO
                Text = Globales.Mensajes(5)
                Frame1.Text = Globales.Mensajes(24)

                Frame1.Visible = True

                Frame3.Visible = False
                Frame2.Visible = False

                ' TipoEnvio 1 lists local drives and TipoEnvio 2 lists machines from the database;
                ' CmdAceptar reads a different field for each.
                Select Case Globales.TipoEnvio
                    Case 1
                        Dim allDrives() As DriveInfo = DriveInfo.GetDrives()

                        For Each drive As DriveInfo In allDrives
                            ' Only network and fixed drives are offered; Mid keeps the first two
                            ' characters, so "C:\" becomes "C:", and these items carry indice 0
                            ' and an empty indicealfa.
                            If drive.DriveType = DriveType.Network Or drive.DriveType = DriveType.Fixed Then
                                Dim Item1 As ELista
                                Item1 = New ELista(Mid(drive.Name, 1, 2), 0, "")
                                CbMaquinas0.Items.Add(Item1)

                            End If

                        Next

                        CmdSalir.Visible = True
                        CmdSalir.Text = Globales.Mensajes(8)
                    Case 2

                        Call CargarMaquinasMySql(CbMaquinas0, "")

                        CmdSalir.Visible = True
                        CmdSalir.Text = Globales.Mensajes(8)
                End Select
            Case FORMATO_SEL_URLDESCARGA
                Frame1.Visible = False

                Frame2.Visible = True


                Frame3.Visible = False
                Frame2.Text = Globales.Mensajes(25)
                Me.Text = Globales.Mensajes(25)

                ' The loop stops at UBound - 1, so the highest array slot is not listed; each item
                ' keeps its Id, which the other handlers treat as a 1-based position in the array.
                For cont = 0 To UBound(Globales.strURLsDescarga) - 1

                    CbMaquinas.Items.Add(New ELista(Globales.strURLsDescarga(cont).Nombre, Globales.strURLsDescarga(cont).Id))

                Next

                Label1.Visible = True
                ' UrlActivaDescarga is 1-based, hence the -1: a value of 2 shows element 1, and a
                ' value of 0 would index -1 and raise an exception.
                Label1.Text = Globales.strURLsDescarga(Globales.UrlActivaDescarga - 1).Nombre & ": " & Globales.strURLsDescarga(Globales.UrlActivaDescarga - 1).url

                CmdSalir.Visible = True
                CmdSalir.Text = Globales.Mensajes(8)

            Case FORMATO_SEL_URL_ENVIO
                Frame1.Visible = False

                Frame2.Visible = True


                Frame3.Visible = False
                Frame2.Text = Globales.Mensajes(27)
                Me.Text = Globales.Mensajes(27)

                For cont = 0 To UBound(Globales.strURLsEnvio) - 1

                    CbMaquinas.Items.Add(New ELista(Globales.strURLsEnvio(cont).Nombre, Globales.strURLsEnvio(cont).Id))

                Next

                Label1.Visible = True
                ' Same 1-based lookup as the download case, using UrlActivaEnvio.
                Label1.Text = Globales.strURLsEnvio(Globales.UrlActivaEnvio - 1).Nombre & ": " & Globales.strURLsEnvio(Globales.UrlActivaEnvio - 1).url

                CmdSalir.Visible = True
                CmdSalir.Text = Globales.Mensajes(8)

            Case FORMATO_SEL_URLCONFIG
                Frame1.Visible = False

                Frame2.Visible = True


                Frame3.Visible = False
                Frame2.Text = Globales.Mensajes(26)
                Me.Text = Globales.Mensajes(26)

                For cont = 0 To UBound(Globales.strURLsConfig) - 1

                    CbMaquinas.Items.Add(New ELista(Globales.strURLsConfig(cont).Nombre, Globales.strURLsConfig(cont).Id))

                Next

                Label1.Visible = True
                ' Same 1-based lookup, using UrlActivaConfig.
                Label1.Text = Globales.strURLsConfig(Globales.UrlActivaConfig - 1).Nombre & ": " & Globales.strURLsConfig(Globales.UrlActivaConfig - 1).url

                CmdSalir.Visible = True
                CmdSalir.Text = Globales.Mensajes(8)

            Case FORMATO_DIR_ONLINE ' Seleccion de maquina/directorio
                Text = Globales.Mensajes(28)

                Frame1.Text = Globales.Mensajes(43)
                ' Both combos get the same filtered machine list; CmdAceptar uses the first for
                ' DirectorioOnline and the second for DirectorioCarrusel.
                Call CargarMaquinasMySql(CbMaquinas0, "Transmisor = 1")

                Frame2.Visible = True
                Frame2.Text = Globales.Mensajes(318)
                Call CargarMaquinasMySql(CbMaquinas, "Transmisor = 1")
                Frame3.Visible = False

                CmdSalir.Visible = True
                CmdSalir.Text = Globales.Mensajes(8)

            Case FORMATO_CLASIFICACION
                Me.Text = Globales.Mensajes(310)
                Frame3.Visible = False
                Frame1.Visible = True
                Frame2.Visible = False
                Frame2.Text = Globales.Mensajes(311)
                Frame3.Text = Globales.Mensajes(312)
                Frame1.Text = Globales.Mensajes(313)
                CbMaquinas0.Items.Clear()
                ' Exactly the first two strEquipos entries are offered, and CmdAceptar steps from
                ' index 0 to index 1 before it closes.
                For cont = 0 To 1
                    Item = New ELista(strEquipos(cont).Nombre, strEquipos(cont).lCodEq)
                    CbMaquinas0.Items.Add(Item)

                Next cont

                CmdSalir.Visible = True
                CmdSalir.Text = Globales.Mensajes(8)
                CmdAceptar.Visible = False

        End Select


    End Sub

    ''' <summary>
    ''' Validates the selection for the current mode and stores it in globals; a validation message
    ''' or a failed directory creation leaves the form open.
    ''' </summary>
    Private Sub CmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAceptar.Click

        Select Case Globales.iFormatoProcedencia
            Case FORMATO_CAMBIAR_DISCO
                Select Case Globales.TipoEnvio
                    Case 1
                        If CbMaquinas0.SelectedIndex < 0 Then
                            MsgBox(Globales.Mensajes(44), vbCritical, Globales.Mensajes(14))
                            Exit Sub
                        End If

                        ' With local drives the drive text such as "C:" becomes DiscoBase, while
                        ' database machines supply their indicealfa instead.
                        Globales.DiscoBase = CbMaquinas0.SelectedItem.nombre
                    Case 2
                        If CbMaquinas0.SelectedIndex < 0 Then
                            MsgBox(Globales.Mensajes(44), vbCritical, Globales.Mensajes(14))
                            Exit Sub
                        End If

                        Globales.DiscoBase = CbMaquinas0.SelectedItem.indicealfa

                End Select

                Me.Close()
            Case FORMATO_SEL_URLDESCARGA

                If CbMaquinas.SelectedIndex >= 0 Then
                    ' Stores the chosen item's Id as the active URL; with nothing selected the
                    ' form closes and the previous value stays.
                    Globales.UrlActivaDescarga = (CbMaquinas.SelectedItem.indice)
                End If
                Me.Close()


            Case FORMATO_SEL_URL_ENVIO

                If CbMaquinas.SelectedIndex >= 0 Then
                    Globales.UrlActivaEnvio = CbMaquinas.SelectedItem.indice
                End If
                Me.Close()

            Case FORMATO_SEL_URLCONFIG

                If CbMaquinas.SelectedIndex >= 0 Then
                    Globales.UrlActivaConfig = CbMaquinas.SelectedItem.indice
                End If
                Me.Close()

            Case FORMATO_DIR_ONLINE ' Seleccion de maquina/directorio
                If CbMaquinas0.SelectedIndex < 0 Then
                    MsgBox(Globales.Mensajes(47), vbCritical, Globales.Mensajes(14))
                    CbMaquinas0.Focus()
                    Exit Sub
                End If

                If CbMaquinas.SelectedIndex < 0 Then
                    MsgBox(Globales.Mensajes(47), vbCritical, Globales.Mensajes(14))
                    CbMaquinas.Focus()
                    Exit Sub
                End If

                ' szMaquina is overwritten further down from the second combo, so this first value
                ' does not last.
                szMaquina = CbMaquinas0.SelectedItem.nombre
                Dim idMaquina As Integer = CbMaquinas0.SelectedItem.indice
                ' A negative indice turns online transmission off with an empty directory, but the
                ' carousel part below still runs.
                If idMaquina < 0 Then
                    bTransmisionOnLine = False
                    DirectorioOnline = ""
                Else

                    Dim szDisco As String = CbMaquinas0.SelectedItem.indicealfa
                    idMaquina = CbMaquinas.SelectedItem.indice

                    ' The test is a case-insensitive substring match, so any indicealfa containing
                    ' "remoto" selects remote sending.
                    If InStr(UCase(szDisco), "REMOTO") > 0 Then
                        ' When bEntornoPruebas is 100 the remote choice is refused: transmission
                        ' goes off and the form closes without setting DirectorioCarrusel.
                        If bEntornoPruebas = 100 Then
                            MsgBox("CUANDO SE ESTA EN VERSION PRUEBAS NO SE PUEDE ELEGIR 'ENVIO REMOTO'", MsgBoxStyle.Critical, "atención")
                            DirectorioOnline = ""
                            bTransmisionOnLine = False
                            Me.Close()
                            Exit Sub
                        End If
                        bTransmisionOnLine = True
                        DirectorioOnline = "REMOTO"
                        idTransmisor = GetIdMaquina(My.Computer.Name)


                    Else
                        Dim szComputerName As String
                        szComputerName = My.Computer.Name
                        ' When the disk text contains this computer's name, the local "c:" drive
                        ' is used instead.
                        If InStr(UCase(szDisco), UCase(szComputerName)) > 0 Then
                            szDisco = "c:"
                        End If

                        ' The path is the disk, a backslash, and the directory the database gives
                        ' for "Transmision"; for example "c:" plus "Trans" gives "c:\Trans".
                        DirectorioOnline = szDisco & "\" & GetDirectorioFuncionMySql("Transmision")
                        bTransmisionOnLine = True
                        If My.Computer.FileSystem.DirectoryExists(DirectorioOnline) = False Then
                            Try
                                My.Computer.FileSystem.CreateDirectory(DirectorioOnline)
                            Catch ex As Exception
                                MsgBox(Globales.Mensajes(48) & " " & DirectorioOnline, vbExclamation, Globales.Mensajes(14))
                                bTransmisionOnLine = False
                                ' Exit Select skips the carousel setup and Me.Close, so the user
                                ' can correct the choice and accept again.
                                Exit Select
                            End Try

                        End If
                    End If
                End If

                szMaquina = CbMaquinas.SelectedItem.nombre

                ' The second combo's indicealfa replaces the nombre read on the line before and
                ' decides the remote test below.
                szMaquina = CbMaquinas.SelectedItem.indicealfa
                idMaquina = CbMaquinas.SelectedItem.indice
                If InStr(UCase(szMaquina), "REMOTO") > 0 Then
                    DirectorioCarrusel = "REMOTO"
                Else
                    If idMaquina < 0 Then
                        DirectorioCarrusel = ""
                    Else
                        Dim szDisco As String
                        ' The carousel disk comes from the chosen machine's "DiscoDat" value in
                        ' the database.
                        szDisco = GetDiscoFromMaquinaMySql(idMaquina, "", "DiscoDat")
                        DirectorioCarrusel = szDisco & "\\Drasara\Carrusel\Online\"
                        If My.Computer.FileSystem.DirectoryExists(DirectorioCarrusel) = False Then
                            Try
                                My.Computer.FileSystem.CreateDirectory(DirectorioCarrusel)
                            Catch ex As Exception
                                MsgBox(Globales.Mensajes(48) & " " & DirectorioCarrusel, vbExclamation, Globales.Mensajes(14))
                                bTransmisionOnLine = False
                                ' As above, the form stays open, although DirectorioOnline has
                                ' already been set at this point.
                                Exit Select
                            End Try
                        End If
                    End If

                End If
                Me.Close()
            Case FORMATO_CLASIFICACION
                ' The first Accept moves to the second team, which reloads the position combos for
                ' it; the next Accept closes the form.
                If CbMaquinas0.SelectedIndex = 0 Then
                    CbMaquinas0.SelectedIndex = 1
                Else
                    Me.Close()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' In the URL modes the label shows the name and URL of the highlighted entry, found as indice
    ''' - 1; in classification mode the change is saved at once as the team's "PAP" position.
    ''' </summary>
    Private Sub CbMaquinas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbMaquinas.SelectedIndexChanged
        Dim idMaquina As Integer
        Select Case Globales.iFormatoProcedencia
            Case FORMATO_SEL_URLDESCARGA
                If CbMaquinas.SelectedIndex > -1 Then
                    idMaquina = CbMaquinas.SelectedItem.indice
                    Label1.Text = Globales.strURLsDescarga(idMaquina - 1).Nombre & ": " & Globales.strURLsDescarga(idMaquina - 1).url
                End If
            Case FORMATO_SEL_URL_ENVIO
                If CbMaquinas.SelectedIndex > -1 Then
                    idMaquina = CbMaquinas.SelectedItem.indice
                    Label1.Text = Globales.strURLsEnvio(idMaquina - 1).Nombre & ": " & Globales.strURLsEnvio(idMaquina - 1).url
                End If

            Case FORMATO_SEL_URLCONFIG
                If CbMaquinas.SelectedIndex > -1 Then
                    idMaquina = CbMaquinas.SelectedItem.indice
                    Label1.Text = Globales.strURLsConfig(idMaquina - 1).Nombre & ": " & Globales.strURLsConfig(idMaquina - 1).url
                End If
            Case FORMATO_CLASIFICACION
                ' Both indexes can be -1 while the combos are being cleared and refilled; the
                ' "none" entry saves -1.
                If CbMaquinas0.SelectedIndex > -1 Then
                    If CbMaquinas.SelectedIndex > -1 Then
                        ActualizarPtos(CbMaquinas0.SelectedItem.indice, "PAP", CbMaquinas.SelectedItem.indice)
                    End If
                End If


        End Select


    End Sub

    Private Sub CmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds both position combos each time the team changes and preselects the team's stored
    ''' values.
    ''' </summary>
    Private Sub CbMaquinas0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbMaquinas0.SelectedIndexChanged
        Dim cont As Int16
        Dim lcual As Int16

        Select Case Globales.iFormatoProcedencia


            Case FORMATO_CLASIFICACION
                Frame2.Visible = True

                Frame3.Visible = True
                CbMaquinas.Items.Clear()
                CbMaquinas.Items.Add(New ELista(Globales.Mensajes(314), -1))
                ' Entry k carries indice k and entry 0 carries -1, so the combo index equals the
                ' position; a stored 5 selects index 5, shown as "5º".
                For cont = 1 To 2000
                    CbMaquinas.Items.Add(New ELista(Trim(cont) & "º", cont))
                Next cont
                lcual = GetPtos(CbMaquinas0.SelectedItem.indice, "PAP")
                If lcual <> -1 Then
                    ' A stored value above 2000 or below -1 would make this assignment throw;
                    ' assigning it also fires CbMaquinas_SelectedIndexChanged, which writes the
                    ' same value back.
                    CbMaquinas.SelectedIndex = lcual
                Else
                    CbMaquinas.SelectedIndex = 0
                End If

                CbMaquinas2.Items.Clear()
                CbMaquinas2.Items.Add(New ELista(Globales.Mensajes(314), -1))
                For cont = 1 To 2000
                    CbMaquinas2.Items.Add(New ELista(Trim(cont) & "º", cont))
                Next cont
                ' Same loading for the "PCC" position in the second combo.
                lcual = GetPtos(CbMaquinas0.SelectedItem.indice, "PCC")
                If lcual <> -1 Then
                    CbMaquinas2.SelectedIndex = lcual
                Else
                    CbMaquinas2.SelectedIndex = 0
                End If

                CmdAceptar.Enabled = True
        End Select

    End Sub

    ''' <summary>
    ''' Saves the "PCC" position for the current team as soon as the second combo changes, on the
    ''' same rules as the "PAP" handler.
    ''' </summary>
    Private Sub CbMaquinas2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbMaquinas2.SelectedIndexChanged
        Select Case Globales.iFormatoProcedencia

            Case FORMATO_CLASIFICACION
                If CbMaquinas0.SelectedIndex > -1 Then
                    If CbMaquinas2.SelectedIndex > -1 Then
                        ActualizarPtos(CbMaquinas0.SelectedItem.indice, "PCC", CbMaquinas2.SelectedItem.indice)
                    End If
                End If

        End Select

    End Sub
End Class
