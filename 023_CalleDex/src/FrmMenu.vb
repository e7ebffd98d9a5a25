Imports Microsoft.Win32
Imports System.Xml


Partial Friend Class FrmMenu


    Dim XmlIdm As XmlDocument
    Dim XmlNIdm As XmlNodeList
    Dim XmlTextos As XmlNodeList


    Private Sub FrmMenu_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Usuario As String

        ' Passed later to Abrir_BBDD_MySQL_ODBC.
        bX64 = Environment.Is64BitProcess

        ' indicamos que el form arranque siempre en el centro de la pantalla
        Me.CenterToScreen()
        ' Top is set after centering, so the form stays horizontally centred but sits at the top
        ' of the screen.
        Me.Top = 0
        ' inicializamos bActivate para que pase por el formulario Paint y muestre siempre el tipo 
        ' de partido al inicio y ofrezca la posibilidad de cambiar de partido sin salir de la version SdP
        '
        bActivate = False
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        DiscoBase = "c:"
        ''''''''''''''''''''''''''''''''''''''''''''''''''''

        ' si esta posicionado a 1 se deja el mensaje de error y no se carga el motor
        bEntornoPruebas = 0

        Usuario = Leer_Nombre_Usuario()


        ' Usuario develoador. 
        ' En pantalla salen todas las posibilidades.
        ' Se puede inicilizar el tipo de partido a cada plantilla
        '   24/03/2019
        ' En cualquier caso guardaremos el usuario en una variable global
        ' iModoTrabajo=2 -> Modo developer
        Nivel_Usuario = Get_Nivel_Usuario()
        ' A developer sees FrmModo and is then downgraded to admin level, so later checks never
        ' see the developer level; iModoTrabajo is set here only for other levels.
        If Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR Then
            Dim f As New FrmModo
            f.ShowDialog()
            f = Nothing
            '
            ' En modo usuario administrador sólo se genera la variable global Usuario
            ' iModoTrabajo=1 -> Modo código
            ' 
            Nivel_Usuario = USUARIO_NIVEL_ADMIN
        Else
            iModoTrabajo = 2
        End If

        szMaquina = Leer_Nombre_Maquina()
        DiscoBase = "c:"
        DiscoServer = Sacar_Unidad_Servidor_MySql()

        DeporteElegido = 11
        bConexionMySql = False
        '
        ' 20130204 ponemos el idioma a cero mientras realizamos pruebas. 
        ' Posteriormente leeremos el idioma de un fichero de configruacion
        '
        Idioma = 0
        '
        ' Siempre por defecto tomamos el disco C, hay que autogenerar el fichero de servidores
        LeerConfiguracionGeneral(DiscoBase & "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        '
        ActualizarArchivoConfiguracionFromWebServer("GSP_CNF_00002.Xml")
        ' The downloads run before the configuration and texts are read below, so those reads see
        ' the refreshed files.
        ActualizarArchivoConfiguracionFromWebServer("GS_IDM_00025_00009.Xml")
        ActualizarArchivoConfiguracionFromWebServer("GS_IDM_00025_00000.Xml")
        '
        ' Leemos archivo de Configuracion para tener ya los datos de disco y deporte
        FicheroConfiguracion = DiscoBase & "\Drasara\Config\GSP_CNF_00002.Xml"
        '
        CogerParametrosConfiguracion(FicheroConfiguracion)
        '
        CargarTextos(Idioma)
        '
        CargarIdiomas(LstIdiomas)
        '
        CrearDirNecesarios()
        '
        Me.Text = MensajesMotor(1)
        Lb_Titulo.Text = MensajesMotor(2)
        LabelTitle.Text = MensajesMotor(3)
        '
        Btn_Compe.Text = MensajesMotor(3)
        BtnDisco.Text = MensajesMotor(7)
        BtnSalir.Text = MensajesMotor(8)
        LabelDeporte.Text = MensajesMotor(338)
        '
        Label2.Text = MensajesMotor(376) & DiscoServer

    End Sub

    Private Sub FrmMenu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim archivo As String
        '
        If Not bActivate Then
            ' Setting the flag first makes this block run only on the first paint, since Load
            ' resets it to False; the modal dialogs below would otherwise reopen on every repaint.
            bActivate = True
            Maquina = My.Computer.Name
            '
            ' 25/03/2022
            ' A partir de mayo menú independiente para Efootball y E-sports
            iFormatoProcedencia = FORMATO_SEL_DEPORTE
            '
            ' Antiguamente se mostraba el formulario ocn el menú de diálogo de selección de tipos de partidos.
            ' 25/03/2022 quitams esta opción hasta decidir si se crea un nuevo deporte, estilo SportRadar.
            ' no mostramos la ventana FrmDeportes
            Dim SelDir As New FrmSelDir2
            SelDir.ShowDialog()
            SelDir = Nothing
            LabelDeporte.Text = sDeporteElegido

            '' En IdiomaDoc se guarda el nombre del tipo de partidos, para buscar fotos, cargar tipo de partidos, etc...
            '' En la primera ejecución el valor es cadena vacía. 23/01/2015
            If IdiomaDoc = "" Then
                '
                ' Si pongo el Tipo de envío a 0, en el formulariode textos al descripciones a los diferentes
                ' equipos, se carga la lista de jugadores en los TextBox para que pueda modificar la
                ' estadística.
                iFormatoProcedencia = FORMATO_IDIOMA_DOC
                Dim FormTipo As New FrmTipoPartido
                FormTipo.ShowDialog()
                FormTipo = Nothing
            End If
            '
            ' Le diremos que leer desde el formulario de tipos de partidos
            '
            ' Los menú se cargan, como mínimo para el idioma español
            '
            ' La novedad es que primeramente se va a trabajar con los archivos Xml, si no se
            ' selecciona la posibilidad

            TipoEnvio = TIPO_COPIA
            '
            ' Para la versión 3.2.1: 2022-08-13 necesitamos conexión MySql
            bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
            '
            CopiarFicherosTextos()
            '
            If CopiarFicherosConfiguracion() Then
                ' A True result ends the process at once with End, without the normal form closing
                ' sequence.
                MsgBox(MensajesMotor(415), vbCritical, MensajesMotor(14))
                End
            End If


            ' Texts are reloaded after the copies above, so the screen uses the text file they
            ' leave in place.
            CargarTextos(Idioma)
            '
            ' Ahora hay que buscar si hay mas opciones
            BtnPruebas.Visible = True
            ' This replaces the server drive text set in Load.
            Label2.Text = "Servidor MYSQL: " & User_MySQL
            archivo = Leer_Nombre_Usuario()

        End If
    End Sub

    Private Sub LstIdiomas_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstIdiomas.SelectedIndexChanged
        '
        Select Case iFormatoProcedencia
            ' The language change is applied only when iFormatoProcedencia is not 601; with 601
            ' the handler returns without reloading texts.
            Case Is <> 601
            Case Else
                Exit Sub
        End Select
        '
        Idioma = LstIdiomas.SelectedItem.indice
        CargarTextos(Idioma)
        Me.Text = MensajesMotor(1)
        Lb_Titulo.Text = MensajesMotor(2)
        LabelTitle.Text = MensajesMotor(3)
        Btn_Compe.Text = MensajesMotor(3)
        BtnDisco.Text = MensajesMotor(7)
        BtnSalir.Text = MensajesMotor(8)
        LstIdiomas.Visible = False
    End Sub

    Public Sub CargarTextos(ByVal iIdioma As Short)
        FicheroTextos = DiscoBase & "\Drasara\Config\GS_IDM_00025_00000.Xml"
        Dim Elem As Short
        Dim i As Short
        Dim j As Integer
        '
        ' Si no existe el fichero, generamos un mensaje para que tome la descripcion del año
        '
        If Not My.Computer.FileSystem.FileExists(FicheroTextos) Then
            ' Placeholders fill 0..599 so the form's lookups, which go up to index 415, do not
            ' fail when the file is missing.
            ReDim MensajesMotor(600)
            For Elem = 0 To 599
                MensajesMotor(Elem) = "No existen textos"
            Next
            Exit Sub
        End If
        '
        Try
            XmlIdm = New XmlDocument()
            XmlIdm.Load(FicheroTextos)
            XmlNIdm = XmlIdm.SelectNodes("Idiomas/Textos")
            '
            For i = 0 To XmlNIdm.Count - 1
                ' A missing or non-numeric @IDM attribute throws here, and the Catch below then
                ' replaces every text with the malformed-file message.
                If iIdioma = CInt(Trim(XmlNIdm.Item(i).SelectSingleNode("@IDM").Value)) Then
                    XmlTextos = XmlNIdm.Item(i).SelectNodes("Texto")
                    '
                    ' Redimension del numero de elementos de la matriz
                    j = XmlTextos.Count
                    ' ReDim sizes the array 0..j, so after filling 0..j-1 the top slot stays
                    ' empty.
                    ReDim MensajesMotor(j)
                    '
                    For Elem = 0 To j - 1
                        MensajesMotor(Elem) = Trim(XmlTextos.Item(Elem).SelectSingleNode("@DES").Value)
                        ' Texts are stored by their position in the file, not by @ID; a mismatched
                        ' @ID only writes a log line and the text still goes into the positional
                        ' slot.
                        If CInt(Trim(XmlTextos.Item(Elem).SelectSingleNode("@ID").Value)) <> Elem Then
                            WriteLog("Anomalia en los textos: " & Trim(Elem))
                        End If
                    Next
                    '
                    XmlTextos = Nothing
                    ' If no Textos node matches iIdioma, MensajesMotor keeps whatever it held
                    ' before this call.
                    Exit For
                End If
            Next
            XmlNIdm = Nothing
            XmlIdm = Nothing
        Catch ex As Exception
            ReDim MensajesMotor(600)
            For Elem = 0 To 599
                MensajesMotor(Elem) = "Fichero textos mal formado"
            Next

        End Try
    End Sub

    Private Sub BtnPruebas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPruebas.Click


        DiscoServer = "c:"
        '
        ' Indicamos el tipo para capturar si es el primer partido que se genera.
        bEntornoPruebas = 100
        '
        Label2.Text = "Entorno de pruebas, disco de trabajo: " & DiscoServer
        BtnDisco.Visible = True
        ' Disabling the button keeps the test environment switch a one-time action per session.
        BtnPruebas.Enabled = False

    End Sub

    Private Sub BtnDisco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDisco.Click


        ' FrmSelDir2 is also opened from Paint with 604; 99 marks the drive-change call.
        iFormatoProcedencia = FORMATO_SEL_DISCO
        Dim Seldisc As New FrmSelDir2
        Seldisc.ShowDialog()
        Seldisc = Nothing
        Label2.Text = MensajesMotor(376) & DiscoBase
        CrearDirNecesarios()

        ' This overwrites the text set above, so the label ends up showing DiscoServer.
        Label2.Text = "Entorno de pruebas, disco de trabajo: " & DiscoServer

    End Sub

    Private Sub BtnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSalir.Click
        Me.Close()
        End
    End Sub

    Private Sub Btn_Compe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Compe.Click
        ' With TipoNarracion at -1 the match type must be chosen before the competition selection
        ' opens.
        If TipoNarracion = -1 Then
            '
            ' Si se ha capturad batch comentarios, deja de considerarse batch de comentarios
            '
            iFormatoProcedencia = 600
            Dim FormTipo As New FrmTipoPartido
            FormTipo.ShowDialog()
            FormTipo = Nothing

        End If


        ' The menu is hidden while FrmSelBDC is modal and shown again once it closes.
        Me.Visible = False

        Dim FormTipo2 As New FrmSelBDC

        FormTipo2.ShowDialog()

        FormTipo2 = Nothing
        Me.Visible = True


    End Sub

End Class
