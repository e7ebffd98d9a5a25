''' <summary>
''' Lets the user pick one entry from combo boxes in one of three modes chosen by the global
''' iFormatoProcedencia: a disk or server entry, a sport, or a transmitter for online transmission.
''' Load maps the designer controls into arrays, sets the captions and fills the lists. The Accept
''' button writes the choice into module globals such as DiscoServer, DeporteElegido,
''' DirectorioOnline and bTransmisionOnLine, then closes the form. The first Paint runs once,
''' guarded by bActivatePar, to pick a sport automatically or to preselect the current online disk.
''' </summary>
Public Class FrmSelDir2

    '
    '*** Formularios para la seleccion de deportes y maquinas
    '
    Dim cbMaquinas(3) As ComboBox
    ''' <summary>
    ''' Only indexes 0 to 2 are filled in Load, so the combo and group box pairs can be reached by
    ''' index.
    ''' </summary>
    Dim Frame3(3) As GroupBox
    'iTipoEnvio = 0 : solo consulta las maquinas
    '           = 1 : tambien copia los ficheros temporales y si esta activado el envio FTP los envia
    '           = 2 : solo permite copiar a los locales
    Dim bActivatePar As Boolean

    Private Sub FrmSelDir2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '
        '*** parametros iniciales

        CenterToScreen()
        Top = 0

        ' Must run before the Select below, because every branch reaches the controls through
        ' these arrays.
        cbMaquinas(0) = _CbMaquinas_0
        cbMaquinas(1) = _CbMaquinas_1
        cbMaquinas(2) = _CbMaquinas_2
        Frame3(0) = _Frame3_0
        Frame3(1) = _Frame3_1
        Frame3(2) = _Frame3_2

        bActivatePar = False

        Select Case iFormatoProcedencia

            Case FORMATO_SEL_DISCO    'ventana de datos

                Me.Text = MensajesMotor(375)
                Frame3(0).Visible = True
                Frame3(1).Visible = False
                Frame3(2).Visible = False
                Frame3(0).Text = MensajesMotor(375)
                CargarMaquinasMySql(cbMaquinas(0), "")

            Case FORMATO_SEL_DEPORTE    'seleccionar deporte

                Frame3(0).Visible = True
                Frame3(1).Visible = False
                Frame3(2).Visible = False
                Frame3(0).Text = MensajesMotor(331)
                Me.Text = MensajesMotor(331)
                CargarDeportes(cbMaquinas(0))

            Case FORMATO_ONLINE

                Me.Text = MensajesMotor(167)
                Frame3(0).Text = MensajesMotor(169)
                ' The first list is filtered with the condition "Transmisor = 1", while the second
                ' list gets every row; Frame3(1) keeps its designer visibility here.
                CargarMaquinasMySql(cbMaquinas(0), "Transmisor = 1")
                Frame3(1).Text = MensajesMotor(168)
                CargarMaquinasMySql(cbMaquinas(1), "")
                Label2.Visible = True
                ' Label2 shows the current online directory, or message 49 when none is set.
                If DirectorioOnline = "" Then
                    Label2.Text = MensajesMotor(49)
                Else
                    Label2.Text = DirectorioOnline
                End If
                Frame3(2).Visible = False
                Frame3(2).Text = MensajesMotor(168)

        End Select

    End Sub

    ''' <summary>
    ''' Checks that an entry is selected where the mode needs one. On a missing selection it shows a
    ''' message and returns without closing the form, so the user can choose again.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        '
        '****************************************************************************************************
        '               boton Aceptar 
        '****************************************************************************************************
        '

        Select Case iFormatoProcedencia
            Case FORMATO_SEL_DISCO

                ' TIPO_REMOTO stores nothing and goes straight to CrearDirNecesarios. TIPO_COPIA
                ' first requires a selection and stores its indicealfa.
                Select Case TipoEnvio
                    Case TIPO_REMOTO
                        '=== iTipoEnvio = 0 : solo consulta las maquinas

                    Case TIPO_COPIA
                        '=== iTipoEnvio = 1 : tambien copia los ficheros temporales y si esta activado el envio FTP los envia
                        '=== iTipoEnvio = 2 : solo permite copiar a los locales
                        '                    * cuando se van a enviar los datos a la tabla Maquinas en todos los resultados
                        '                    de competicion ;
                        If cbMaquinas(0).SelectedIndex < 0 Then MsgBox(MensajesMotor(332), MsgBoxStyle.Critical, MensajesMotor(14)) : Exit Sub
                        ' SelectedItem is typed Object, so indicealfa, indice and nombre below are
                        ' resolved by late binding on the ELista item.
                        DiscoServer = cbMaquinas(0).SelectedItem.indicealfa()
                End Select

                CrearDirNecesarios()

            Case FORMATO_SEL_DEPORTE
                If cbMaquinas(0).SelectedIndex < 0 Then MsgBox(MensajesMotor(332), MsgBoxStyle.Critical, MensajesMotor(14)) : Exit Sub
                DeporteElegido = cbMaquinas(0).SelectedItem.indice
                sDeporteElegido = cbMaquinas(0).SelectedItem.nombre
                ' Sports 9 and 109 match the entries CargarDeportes adds for messages 335 and 351;
                ' any other sport leaves TipoNarracion unchanged.
                If DeporteElegido = 9 Or DeporteElegido = 109 Then
                    TipoNarracion = 2 'disparjo a cámaras
                End If

            Case FORMATO_ONLINE
                If cbMaquinas(0).SelectedIndex() = -1 Then MsgBox(MensajesMotor(124), MsgBoxStyle.Critical, MensajesMotor(14)) : cbMaquinas(0).Focus() : Exit Sub
                Dim sDiscoRecibe As String
                Dim Transmisor As String = cbMaquinas(0).SelectedItem.nombre
                Dim idTransmisor As Integer = cbMaquinas(0).SelectedItem.indice
                ' An item with a negative indice turns online transmission off and clears the
                ' directory.
                If idTransmisor < 0 Then
                    bTransmisionOnLine = False
                    DirectorioOnline = ""
                Else
                    sDiscoRecibe = GetDiscoFromMaquinaMySql(idTransmisor, "", "DiscoDat")
                    ' If the machine's DiscoDat value contains "REMOTO", in any case, remote mode
                    ' is used and the transmitter id is kept in the global; otherwise a folder
                    ' path is built.
                    If InStr(UCase(sDiscoRecibe), "REMOTO") > 0 Then
                        ' When bEntornoPruebas is 100, remote mode is refused: transmission is
                        ' switched off and the form closes.
                        If bEntornoPruebas = 100 Then
                            MsgBox("CUANDO SE ESTA EN VERSION PRUEBAS NO SE PUEDE ELEGIR 'ENVIO REMOTO'", MsgBoxStyle.Critical, "atencion") : DirectorioOnline = "" : bTransmisionOnLine = False : Me.Close()
                            Exit Sub
                        End If
                        bTransmisionOnLine = True
                        DirectorioOnline = "REMOTO"
                        Mdl_Globales.idTransmisor = idTransmisor
                    Else
                        Dim sDiscoActual As String = My.Computer.Name
                        ' A disk naming this computer becomes the local drive. For example,
                        ' "\\PC01" on a machine called PC01 gives "c:", so DirectorioOnline
                        ' becomes "c:\" followed by the folder stored for "Transmision".
                        If InStr(UCase(sDiscoRecibe), UCase(sDiscoActual)) > 0 Then sDiscoRecibe = "c:"
                        DirectorioOnline = sDiscoRecibe & "\" & GetDirectorioFuncionMySql("Transmision")
                        bTransmisionOnLine = True
                        ' A missing folder only warns; transmission stays enabled.
                        If (My.Computer.FileSystem.DirectoryExists(DirectorioOnline)) = False Then
                            MsgBox((MensajesMotor(156) & " " & DirectorioOnline), vbExclamation, MensajesMotor(14))
                        End If
                    End If
                End If
                Label2.Visible = False
        End Select
        ' Reached by every branch that did not exit early, so each successful Accept closes the
        ' form.
        Close()

    End Sub
    ''' <summary>
    ''' Only closes this form, and no selection is written to the globals.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click

        '
        '****************************************************************************************************
        '               boton Salir --> Sale de la aplicacion 
        '****************************************************************************************************
        '
        Close()

    End Sub
    Private Sub FrmSelDir2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'Caso de solo un deporte de salida =
        ' salir preseleccionado

        Dim i As Int16

        If bActivatePar = False Then
            bActivatePar = True
            Select Case iFormatoProcedencia
                Case FORMATO_SEL_DEPORTE
                    ' With a single sport, it is chosen and the form closes without Accept.
                    ' FrmMenu.LabelDeporte is also set, which Accept does not do.
                    If cbMaquinas(0).Items.Count = 1 Then
                        DeporteElegido = cbMaquinas(0).Items(0).indice
                        FrmMenu.LabelDeporte.Text = cbMaquinas(0).Items(0).nombre
                        sDeporteElegido = cbMaquinas(0).Items(0).nombre
                        Me.Close()
                    End If
                Case FORMATO_ONLINE
                    Dim sdisco As String = ""
                    ' Takes the disk name between position 3 and the next backslash. For example,
                    ' "\\SERVER\Trans" has its backslash at 9, so Mid gives "SERVER". "c:\Trans"
                    ' gives i = 3 and an empty name, and "REMOTO" gives i = 0; neither preselects
                    ' anything.
                    i = InStr(3, DirectorioOnline, "\")
                    If i Then sdisco = Mid(DirectorioOnline, 3, i - 3)
                    If sdisco <> "" Then
                        ' Compares names case-insensitively. If several items match, the last one
                        ' stays selected.
                        For i = 0 To cbMaquinas(0).Items.Count - 1
                            If UCase(sdisco) = UCase(cbMaquinas(0).Items(i).nombre) Then
                                cbMaquinas(0).SelectedIndex = i
                            End If
                        Next i
                    End If
            End Select
        End If

    End Sub

    Sub CargarDeportes(ByVal cbDep As ComboBox)

        '
        '*** Carga la lista de deportes
        '
        Dim iError As Integer

        ' LeerDeportesConfiguracion fills cbDep from the configuration file. Only when it returns
        ' 0 is the list replaced by the four fixed sports, with indices 10, 11, 9 and 109.
        iError = LeerDeportesConfiguracion(FicheroConfiguracion, cbDep)
        If iError = 0 Then
            With cbDep
                .Visible = True
                .Items.Clear()
                .Items.Add(New ELista(MensajesMotor(336), 10, ""))
                .Items.Add(New ELista(MensajesMotor(337), 11, ""))
                .Items.Add(New ELista(MensajesMotor(335), 9, ""))
                .Items.Add(New ELista(MensajesMotor(351), 109, ""))
            End With

        End If

    End Sub

End Class
