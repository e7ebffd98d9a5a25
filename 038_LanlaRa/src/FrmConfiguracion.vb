Public Class FrmConfiguracion

    Public Const INDEX_NO_SELECCION As Integer = -99999

    Private Sub FrmConfiguracion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Int16 caps the selection loops at 32767 items.
        Dim i As Int16


        Me.CenterToParent()

        Me.ChkErr.Checked = True

        'Se cargan los valores del combo de máquinas que tienen transmisor
        CargarMaquinasMySql(Me.CbMaquinas1, "Transmisor")
        'Se selecciona la máquina que noz haya llegado de la función ( Command$)
        For i = 0 To Me.CbMaquinas1.Items.Count - 1
            ' Items are read late-bound, so whatever CargarMaquinasMySql adds must expose nombre
            ' and indice. If several items share the name, the last one is selected. If none
            ' matches, nothing is selected and Aceptar will ask for a choice.
            If Me.CbMaquinas1.Items(i).nombre = MaquinaSel Then
                Me.CbMaquinas1.SelectedIndex = i
            End If
        Next i

        Me.Text = "Selecciona los parametros de configuración"

        ' If any of these globals is still empty, the X button is hidden, so the dialog can only
        ' be left through Aceptar, which assigns all of them.
        If DirectorioF24 = "" Or DirectorioOnline = "" Or FechaHoy = "" Or MaquinaImportar = "" Or MaquinaExportar = "" Then
            'No nos dejamos cerrar con el X
            Me.ControlBox = False
        End If

        'Se cargan los valores del combo de máquinas que tienen disco de exportar
        CargarMaquinasMySql(Me.CbMaquinas2, "DiscoExportar <> """"")
        'Se selecciona la máquina que noz haya llegado de la función ( Command$)
        For i = 0 To Me.CbMaquinas2.Items.Count - 1
            If Me.CbMaquinas2.Items(i).nombre = MaquinaExportar Then
                Me.CbMaquinas2.SelectedIndex = i
            End If
        Next i

        'Se cargan los valores del combo de máquinas que tienen disco de Dat
        CargarMaquinasMySql(Me.CbMaquinas3, "DiscoDat <> """"")
        'Se selecciona la máquina que noz haya llegado de la función ( Command$)
        For i = 0 To Me.CbMaquinas3.Items.Count - 1
            If Me.CbMaquinas3.Items(i).nombre = MaquinaImportar Then
                Me.CbMaquinas3.SelectedIndex = i
            End If
        Next i

        'Se cargan los servidores de Base de Datos
        '
        CargarServidoresMysql(Me.CbServidores)
        For i = 0 To Me.CbServidores.Items.Count - 1
            If Me.CbServidores.Items(i).indice = StrServidorBDActivo.idServidor Then
                Me.CbServidores.SelectedIndex = i
            End If
        Next i


        'Se rellena el combo CbMaquinas4 
        CargarMaquinasMySql(Me.CbMaquinas4, "DiscoDat <> """"")
        'Se selecciona la máquina de mix 
        For i = 0 To Me.CbMaquinas3.Items.Count - 1
            If Me.CbMaquinas4.Items(i).nombre = MaquinaImportarMIX Then
                Me.CbMaquinas4.SelectedIndex = i
            End If
        Next i


        'Si FechaHoy tiene valor se lo asignamos al calendario
        If FechaHoy <> "" Then
            ' FechaHoy is read as yyyymmdd: characters 1-4 give the year, 5-6 the month and 7-8
            ' the day. This relies on the zero-padded 8-character form written by BtnAceptar_Click
            ' and DateTimePicker1_ValueChanged.
            Me.DateTimePicker1.Value = New Date(CShort(Mid(FechaHoy, 1, 4)), CShort(Mid(FechaHoy, 5, 2)), CShort(Mid(FechaHoy, 7, 2)))
        End If

        'Se rellena el combo de dias
        Me.CbDias.Items.Add(New ELista("Solo partidos de esta fecha", 0, ""))
        Me.CbDias.Items.Add(New ELista("Partidos de esta fecha y un dia más", 1, ""))
        ' Index 1 is "one more day", and DiasAdicionales is set to match before the operator
        ' confirms.
        Me.CbDias.SelectedIndex = 1
        Globales.DiasAdicionales = 1
    End Sub

    ''' <summary>
    ''' Checks run in screen order. The first missing choice shows a message, takes focus and keeps
    ''' the dialog open before any global is changed.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        Dim Ind As Integer
        Dim DirectorioMaquinaSel As String
        Dim NombreMaquina As String

        '
        'Nos metemos parametros del fichero de configuración
        '
        bEnviarCorreo = Me.ChkErr.Checked
        '
        'Máquina donde esta el transmisor
        '
        If Me.CbMaquinas1.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar una máquina donde esta el transmisor", MsgBoxStyle.Critical, "Atención")
            Me.CbMaquinas1.Focus()
            Exit Sub
        End If

        '
        'Leemos la máquina donde se exortará el partido
        '
        If Me.CbMaquinas2.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar una máquina donde se exportrá el partido", MsgBoxStyle.Critical, "Atención")
            Me.CbMaquinas2.Focus()
            Exit Sub
        End If

        If Me.CbMaquinas3.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar la máquina desde donde se importarán los partidos que llegan de Elvitra, " &
                   "Si no hay que importar partidos que llegen de Elvitra selecciona -No seleccion-", MsgBoxStyle.Critical, "Atención")
            Me.CbMaquinas3.Focus()
            Exit Sub
        End If
        If Me.CbMaquinas4.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar la máquina desde donde se importarán los partidos que se estan haciendo con GsMix. " &
                   "Si no hay partidos haciendo con GsMix selecciona -No seleccion- ", MsgBoxStyle.Critical, "Atención")
            Me.CbMaquinas4.Focus()
            Exit Sub
        End If

        ' OrElse keeps SelectedItem from being read when nothing is selected. A server entry with
        ' a negative indice counts as no selection.
        If Me.CbServidores.SelectedIndex < 0 OrElse Me.CbServidores.SelectedItem.indice < 0 Then
            MsgBox("Hay que seleccionar un servidor de base de datos Elvitra", MsgBoxStyle.Critical, "Atención")
            Me.CbServidores.Focus()
            Exit Sub
        End If
        '
        'Dias de los que cogemos los partidos
        '
        If Me.CbDias.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar los días de los que se quieren seleccionar los partidos", MsgBoxStyle.Critical, "Atención")
            Me.CbDias.Focus()
            Exit Sub
        End If
        '
        'Asignamos valores
        '
        FechaHoy = String.Format("{0:0000}", Me.DateTimePicker1.Value.Date.Year)
        ' Two-digit padding keeps the string at 8 characters, so a month of 3 becomes "03".
        FechaHoy = FechaHoy & String.Format("{0:00}", Me.DateTimePicker1.Value.Date.Month)
        FechaHoy = FechaHoy & String.Format("{0:00}", Me.DateTimePicker1.Value.Date.Day)
        ' indice here is 0 or 1, the values given to the two CbDias entries.
        DiasAdicionales = Me.CbDias.SelectedItem.indice
        '
        'Fichero de Log NO PROCESADO
        '
        FicheroLogGeneral = DiscoBases & "\drasara\log\OEImporter_" & FechaHoy & ".log"
        FicheroLogNoProcesados = DiscoBases & "\drasara\log\OEImporter_NoProcesados_" & FechaHoy & ".log"

        'Creación de los directorios donde estan los partido y donde se mandan los no procesados
        CrearDirectorios()
        '
        'Máquina donde esta el transmisor
        '
        MaquinaSel = Me.CbMaquinas1.SelectedItem.nombre
        Ind = Me.CbMaquinas1.SelectedItem.indice



        ' A negative indice means the machine has no disk. DirectorioOnline stays empty and the
        ' directory check is skipped.
        If Ind < 0 Then
            'No hay ningun disco, nos salimos
            DirectorioOnline = ""
        Else
            DirectorioMaquinaSel = GetDiscoFromMaquinaMySql(Ind, "", "DiscoDat")
            NombreMaquina = My.Computer.Name
            ' The comparison ignores case. When the disk path contains this computer's name, the
            ' local c: drive is used instead of the path.
            If InStr(UCase(DirectorioMaquinaSel), UCase(NombreMaquina)) > 0 Then
                'Cambiamos el directorio por c:
                DirectorioMaquinaSel = "c:"
            End If
            DirectorioOnline = DirectorioMaquinaSel & "\" & GetDirectorioFuncionMySql("Transmision")

            'Le metemos la barra al final del msimo si es que no lo tiene
            DirectorioOnline = AnadirBarraADirectorio(DirectorioOnline)

            ' Exiting here leaves the form open, but FechaHoy, DiasAdicionales, the log file
            ' names, the directories and MaquinaSel have already been changed. The export, import,
            ' GsMix and database settings have not.
            If Not My.Computer.FileSystem.DirectoryExists(DirectorioOnline) Then
                MsgBox("El directorio: " & DirectorioOnline, MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End If
        End If
        '
        'El la máquina donde se exportará el partido
        '
        MaquinaExportar = Me.CbMaquinas2.SelectedItem.nombre
        Ind = Me.CbMaquinas2.SelectedItem.indice
        DiscoExportar = GetDiscoFromMaquinaMySql(Ind, "", "DiscoExportar")
        DirectorioNoProcesados = DiscoBases & "\Drasara\Elvitra\NoProcesados\F24\" & FechaHoy & "\"
        '
        'Máquina en la que se recogen los archivos F24 de Elvitra a importar
        '
        MaquinaImportar = Me.CbMaquinas3.SelectedItem.nombre
        ' WebServer and URLRecepciones point at the import machine by name over http.
        WebServer = "http://" & MaquinaImportar
        Ind = Me.CbMaquinas3.SelectedItem.indice
        DirectorioF24 = GetDiscoFromMaquinaMySql(Ind, "", "DiscoDat") & "\Drasara\F24\"
        'Borramos los archivos que encontremos en el directorio que nos han indicado
        BorrarRecorriendoDirectorios(DirectorioF24, 1)

        URLRecepciones = WebServer & "/mirarix/post/logf24.php"
        '
        'Máquina  por la que se leen los partidos de GsMix
        '
        MaquinaImportarMIX = Me.CbMaquinas4.SelectedItem.nombre
        Ind = Me.CbMaquinas4.SelectedItem.indice
        DirectorioPartidos1D = GetDiscoFromMaquinaMySql(Ind, "", "DiscoDat") & "\Partidos1D\"
        '
        'Servidor de Base de Datos
        '
        If Me.CbServidores.SelectedItem.indice <> StrServidorBDActivo.idServidor Then
            If bBaseElvitraAbierta = True Then
                'Cerramos la conexión
                CerrarBaseElvitra()
            End If
            'Abrimos la conexión con la nueva base de datos
            GetDatosServidorBDMySql(CShort(Me.CbServidores.SelectedItem.indice))
            bBaseElvitraAbierta = AbrirBaseElvitra()
        Else
            If bBaseElvitraAbierta = False Then
                bBaseElvitraAbierta = AbrirBaseElvitra()
            End If
        End If
        '
        'Sacamos los parametros en el fichero de log
        '

        Dim Texto As String
        Texto = "Parametros de arranque del programa: "
        Texto = Texto & vbNewLine & vbTab & "Fecha de Partidos: " & FechaHoy
        Texto = Texto & "," & vbNewLine & vbTab & "Dias Adicionales: " & Trim(CStr(DiasAdicionales))
        Texto = Texto & "," & vbNewLine & vbTab & "Máquina desde la que se importan los archivos F24: " & Trim(MaquinaImportar)
        Texto = Texto & "," & vbNewLine & vbTab & "Máquina donde esta el transmisor: " & Trim(MaquinaSel)
        Texto = Texto & "," & vbNewLine & vbTab & "Máquina donde se exportará el partido: " & Trim(MaquinaExportar)
        Texto = Texto & "," & vbNewLine & vbTab & "Máquina desde donde se importan los partidos GsMix:: " & Trim(MaquinaImportarMIX)
        Texto = Texto & "," & vbNewLine & vbTab & "Servidor de la Base de datos Elvitra(soccer): " & Trim(Me.CbServidores.SelectedItem.nombre)
        WriteLog(Texto, 1)


        ' The dialog closes only after every step above has run without an early exit.
        Me.Close()

    End Sub

    Private Sub BtnSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        'Metodo ya no usado
        '
        Dim CuadroDialogo As New System.Windows.Forms.FolderBrowserDialog
        'Asignamos un texto para que puedan elegir cualquier carpeta
        CuadroDialogo.Description = "Selecciona la carpeta donde estan los archivos F24 a importar."
        'Carpeta a la que queremos que vea en primer lugar de forma predeterminada
        'Será la raíz del sistema, es decir, "Mi PC"
        CuadroDialogo.RootFolder = System.Environment.SpecialFolder.MyComputer
        'Indicamos que carpeta queremos que aparezca seleccionada inicialmente
        CuadroDialogo.SelectedPath = "c:\drasara\prueba"
        'Deshabilitamos el botón crear carpeta para que no puedan crear nuevas
        CuadroDialogo.ShowNewFolderButton = False
        'Mostramos el cuadro de dialogo, y comprobamos si pulsan el botón aceptar
        If (CuadroDialogo.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            'Asignamos la carpeta elegida como directorio de los archivos F24
            DirectorioF24 = CuadroDialogo.SelectedPath
        End If
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' FechaHoy follows the picker at once, so it changes even if the operator never presses
        ' Aceptar. Setting Value in the Load handler also raises this event when the date differs.
        FechaHoy = String.Format("{0:0000}", Me.DateTimePicker1.Value.Date.Year)
        FechaHoy = FechaHoy & String.Format("{0:00}", Me.DateTimePicker1.Value.Date.Month)
        FechaHoy = FechaHoy & String.Format("{0:00}", Me.DateTimePicker1.Value.Date.Day)
    End Sub

    ''' <summary>
    ''' FrmServidor is shown modally. The server list is then reloaded, and the active server is
    ''' reselected when its idServidor is present.
    ''' </summary>
    Private Sub BtnAddSrv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddSrv.Click
        '
        'Tenemos que añadr un servidor de Base de Datos
        '
        iFormatoProcedencia = FORMATO_ANADIR_SERVIDOR
        Dim Frm As New FrmServidor
        Frm.ShowDialog()
        Frm.Dispose()
        Frm = Nothing

        'Se cargan los servidores de Base de Datos
        '
        CargarServidoresMysql(Me.CbServidores)
        Dim i As Int16
        For i = 0 To Me.CbServidores.Items.Count - 1
            If Me.CbServidores.Items(i).indice = StrServidorBDActivo.idServidor Then
                Me.CbServidores.SelectedIndex = i
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Every selection change loads that server's data right away, including the changes made while
    ''' the combo is being filled and reselected. CShort requires indice to fit in 16 bits.
    ''' </summary>
    Private Sub CbServidores_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbServidores.SelectedIndexChanged
        '
        'Cambiamos el servidor de Base de Datos
        '
        If Me.CbServidores.SelectedIndex > -1 Then
            GetDatosServidorBDMySql(CShort(Me.CbServidores.SelectedItem.indice))
        End If
    End Sub

    Private Sub MtnModif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MtnModif.Click
        '
        'Modificamos los datos del servidor de Base de Datos
        '
        iFormatoProcedencia = FORMATO_MODIFICAR_SERVIDOR
        Dim Frm As New FrmServidor
        Frm.ShowDialog()
        Frm.Dispose()
        Frm = Nothing

    End Sub
End Class
