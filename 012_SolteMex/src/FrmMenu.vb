''' <summary>
''' A start-up menu form that prepares the program's shared state and then sends the user to setup
''' dialogs. Load fixes default drives and sizes the team and service arrays. It then picks a work
''' mode from the user level, tries the MySQL connection, builds the log and configuration paths,
''' and loads settings and texts in the current language. The first Paint, guarded by bActivate,
''' asks for any missing document language or send type, refreshes four configuration files from the
''' web server and checks the user name. Each button sets iFormatoProcedencia before opening
''' FrmSelDir, so the same dialog serves several purposes.
''' </summary>
Public Class FrmMenu
    Private Sub FrmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CenterToScreen()
        Top = 0
        bActivate = False
        DiscoBase = "c:"
        DiscoServer = "c:"
        TraceLevel = 0
        ' Both team entries get three player slots (indices 0 to 2), and the service results get
        ' three as well, before any other code fills them.
        ReDim strEquipos(0).sJugadores(2)
        ReDim strEquipos(1).sJugadores(2)
        ReDim strEvento.ResServicio(2)

        bActivate = False
        szMaquina = Leer_Nombre_Maquina()
        Nivel_Usuario = Get_Nivel_Usuario()
        ' Only level 99 may pick the work mode in FrmModo. Any other level is forced into mode 2
        ' with no dialog.
        If Nivel_Usuario = 99 Then
            Dim FrmModo As FrmModo
            FrmModo = New FrmModo
            FrmModo.ShowDialog()
            FrmModo = Nothing
        Else
            iModoTrabajo = 2 'Emulación
        End If
        AbrirBaseMySql()
        szMaquina = CheckIfMaquinaDefinida(szMaquina)
        ' When bdMySql is Nothing, both drives fall back to "c:". Otherwise DiscoBase keeps its
        ' value unless it is empty, and the server drive is asked from MySQL.
        If Not IsNothing(bdMySql) Then
            If DiscoBase = "" Then DiscoBase = "c:"
            DiscoServer = Sacar_Unidad_Servidor_MySql()
        Else
            'Error de conexión
            DiscoBase = "c:"
            DiscoServer = "c:"
        End If
        Dim nLin As String

        ' This line is logged before FicheroLog is built below, so it goes to whatever FicheroLog
        ' held before.
        nLin = "DiscoBase = " & Trim(DiscoBase)
        WriteLog(nLin)
        'Crear los directorios necesarios    
        CrearDirNecesarios()
        ' The log name is built as SolteMex_yyyy_MM_dd.log, with the year padded to four digits
        ' and the month and day to two, so there is one file per day.
        FicheroLog = DiscoBase & "\drasara\log\" & "SolteMex_" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"
        'Fichero de configuracion
        FicheroConfiguracion = DiscoBase & "\Drasara\Config\" & "GSP_CNF_00003.Xml"

        nLin = "Fichero Configuracion = " & Trim(FicheroConfiguracion)
        WriteLog(nLin)

        'Poner Español por defecto
        Idioma = 0
        ' Idioma is 0 before the configuration is read, so CargarTextos gets 0 unless this call
        ' changes it.
        CogerParametrosConfiguracion(FicheroConfiguracion)
        '..Cargar idiomas disponibles de libros
        CargarTextos(Idioma)
        CargarIdiomas(LstIdiomas)

        ' Captions come from Mensajes entries 1, 3, 5, 4 and 337. LstIdiomas_SelectedIndexChanged
        ' repeats this mapping, so change both together.
        Me.Text = Mensajes(1)
        Label1.Text = Mensajes(1)
        Btn1.Text = Mensajes(3)
        Btn2.Text = Mensajes(5)
        Btn3.Text = Mensajes(4)
        Btn4.Text = Mensajes(337)
        bEntornoPruebas = 0
    End Sub
    ''' <summary>
    ''' All six flag handlers do the same thing: they show the language list and refill it.
    ''' </summary>
    Private Sub _Bandera_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Bandera_0.Click
        LstIdiomas.Visible = True
        LstIdiomas.Items.Clear()
        CargarIdiomas(LstIdiomas)
    End Sub
    Private Sub _Bandera_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Bandera_1.Click
        LstIdiomas.Visible = True
        LstIdiomas.Items.Clear()
        CargarIdiomas(LstIdiomas)
    End Sub
    Private Sub _Bandera_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Bandera_4.Click
        LstIdiomas.Visible = True
        LstIdiomas.Items.Clear()
        CargarIdiomas(LstIdiomas)
    End Sub
    Private Sub _Bandera_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Bandera_2.Click
        LstIdiomas.Visible = True
        LstIdiomas.Items.Clear()
        CargarIdiomas(LstIdiomas)
    End Sub
    Private Sub _Bandera_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Bandera_3.Click
        LstIdiomas.Visible = True
        LstIdiomas.Items.Clear()
        CargarIdiomas(LstIdiomas)
    End Sub
    Private Sub _Bandera_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Bandera_5.Click
        LstIdiomas.Visible = True
        LstIdiomas.Items.Clear()
        CargarIdiomas(LstIdiomas)
    End Sub
    Private Sub LstIdiomas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstIdiomas.SelectedIndexChanged
        ' A null selection, such as after Items.Clear, is ignored.
        If LstIdiomas.SelectedItem Is Nothing Then Exit Sub
        Dim bWrite As Integer
        bWrite = Idioma
        ' indicealfa is read late-bound from the selected item.
        Idioma = LstIdiomas.SelectedItem.indicealfa

        CargarTextos(Idioma)

        'Registros
        Me.Text = Mensajes(1)
        Btn1.Text = Mensajes(3)
        Btn2.Text = Mensajes(5)
        Btn3.Text = Mensajes(4)
        Btn4.Text = Mensajes(337)

        LstIdiomas.Visible = False
        ' The new language is saved only when it changed. Picking 2 while Idioma is already 2
        ' writes nothing.
        If bWrite <> Idioma Then
            SalvarParametroConfiguracion(FicheroConfiguracion, "Configuracion/ParametrosIni", "Idioma", Trim(Idioma))
        End If

    End Sub
    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click
        ' The three FrmSelDir buttons differ only in this value and in what runs after the dialog
        ' closes.
        iFormatoProcedencia = FORMATO_CAMBIAR_DISCO
        'seleccionar el directorio del cuál se va a recoger el archivo de partidos a gestionar
        Dim FrmSelDir As FrmSelDir
        FrmSelDir = New FrmSelDir
        FrmSelDir.ShowDialog()
        FrmSelDir = Nothing

        ' This runs after the dialog, so the folders and the label follow DiscoBase as it stands
        ' then.
        CrearDirNecesarios()
        Label2.Text = Mensajes(44) & " " & DiscoBase
    End Sub
    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Dim FrmSelBDC As FrmSelBDC
        FrmSelBDC = New FrmSelBDC
        FrmSelBDC.ShowDialog()
        FrmSelBDC = Nothing

    End Sub
    Private Sub Btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn3.Click
        'seleccionar el directorio del cuál se va a recoger el archivo de INFOS a gestionar
        iFormatoProcedencia = FORMATO_SEL_URLDESCARGA
        Dim FrmSelDir As FrmSelDir
        FrmSelDir = New FrmSelDir
        FrmSelDir.ShowDialog()
        FrmSelDir = Nothing

    End Sub
    Private Sub Btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn4.Click
        iFormatoProcedencia = FORMATO_SEL_URLCONFIG
        Dim FrmSelDir As FrmSelDir
        FrmSelDir = New FrmSelDir
        FrmSelDir.ShowDialog()
        FrmSelDir = Nothing

        ' UrlActivaConfig is used as 1-based, so a value of 1 selects strURLsConfig(0).
        ActualizarArchivo("GSP_CNF_00003.Xml", strURLsConfig(UrlActivaConfig - 1).url, 1)

    End Sub

    Private Sub FrmMenu_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The drive label is refreshed on every paint, not only the first.
        Label2.Text = Mensajes(44) & " " & DiscoBase
        ' Load sets bActivate to False, so this block runs on the first paint only.
        If Not bActivate Then
            bActivate = True
            ' Each missing value, an empty IdiomaDoc or a TipoEnvio of -1, opens FrmTipoPartido
            ' with its own mode. When both are missing, both dialogs open in turn.
            If IdiomaDoc = "" Then
                iFormatoProcedencia = FORMATO_IDIOMA_DOC
                Dim frmPartido As FrmTipoPartido = New FrmTipoPartido
                frmPartido.ShowDialog()
                frmPartido = Nothing
            End If
            If TipoEnvio = -1 Then
                iFormatoProcedencia = FORMATO_SITIO
                Dim frmPartido As FrmTipoPartido = New FrmTipoPartido
                frmPartido.ShowDialog()
                frmPartido = Nothing
            End If
            ' The connection settings are read first, then four files are refreshed from the web
            ' server.
            LeerConfiguracionGeneral(DiscoBase & "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
            ActualizarArchivoConfiguracionFromWebServer("GSP_CNF_00003.Xml")
            ActualizarArchivoConfiguracionFromWebServer("GS_IDM_00026_00000.Xml")
            ActualizarArchivoConfiguracionFromWebServer("GS_TEXTOS_TENIS_0.Xml")
            ActualizarArchivoConfiguracionFromWebServer("GS_TEXTOS_TENIS_1.Xml")
            GroupBox2.Visible = False
            Dim nombre As String
            nombre = Leer_Nombre_Usuario()
            ' A blank or whitespace name only shows an error, and the block still finishes.
            If Trim(nombre) = "" Then
                MsgBox(Mensajes(33), MsgBoxStyle.Critical, Mensajes(14))
            End If
            ' Texts are reloaded after the refreshed files are in place.
            CargarTextos(Idioma)
            Nom_Usuario = nombre
        End If
    End Sub
    Private Sub BtnPruebas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPruebas.Click
        ' Test mode forces both drives to "c:", sets bEntornoPruebas to 100 and turns off online
        ' transmission. The button is then disabled.
        DiscoServer = "c:"
        DiscoBase = "c:"
        bEntornoPruebas = 100
        bTransmisionOnLine = False
        Me.Label2.Text = "Entorno de pruebas, disco de trabajo: " & DiscoServer
        BtnPruebas.Enabled = False
    End Sub
End Class
