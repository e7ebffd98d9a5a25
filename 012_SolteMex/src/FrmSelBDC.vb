' Lets the user pick a competition, then a date, then a match, and opens FrmPartido for that
' match. Competitions come either from MySQL (when TipoEnvio is 2) or from TCM_09999.Xml, filtered
' by sport code. Matches come either from MySQL or from the calendar document XmlCalendario, which
' is loaded when a competition is chosen and must be loaded before CargarPartidosFechas or the XML
' branch of BtnActivar_Click runs. BtnActivar_Click copies the chosen match into shared globals,
' builds its file names and paths, then creates, recovers or rebuilds the match data before
' showing FrmPartido modally.
Imports System.Xml

Public Class FrmSelBDC
    Dim XmlConfig As XmlDocument
    Dim XmlComp As XmlNodeList
    ''' <summary>
    ''' Calendar of the selected competition, read from the Directo folder. It is set to Nothing
    ''' when that file does not exist.
    ''' </summary>
    Dim XmlCalendario As XmlDocument

    ''' <summary>
    ''' XmlPartido, XmlFase and XmlJornada are scratch node lists reused by several methods.
    ''' XmlPartido holds the header node, then all match nodes, in CargarPartidosFechas, and one
    ''' round's matches in BtnActivar_Click.
    ''' </summary>
    Dim XmlPartido As XmlNodeList
    Dim XmlFase As XmlNodeList
    Dim XmlJornada As XmlNodeList
    Dim iProcedencia As Int16 'Si es 1 vengo de generar XML POB, si es PoDIS vengo de enviar Bases de Datos

    ''' <summary>
    ''' Requires a selected match in List1. It fills the match globals either from XmlCalendario or
    ''' from MySQL, then decides from bEntornoPruebas and the user's answers whether to start new
    ''' data, resume a saved copy, or delete and rebuild it. Some answers and failures end the whole
    ''' application with End.
    ''' </summary>
    Private Sub BtnActivar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActivar.Click
        Dim ComboFases As Int16
        Dim FaseActual As Int16
        Dim NumFases As Int16
        Dim JornadaActual As Int16
        Dim PartidoActual As Int16
        Dim resp As MsgBoxResult

        If List1.SelectedIndex < 0 Then
            MsgBox(Mensajes(29), MsgBoxStyle.Critical, Mensajes(14))
            Exit Sub
        Else
            ' The ELista index of the list entry is the match ID, compared below with each node's
            ' @ID.
            IDPartido = List1.SelectedItem.indice
        End If

        SolteMex.Globales.Competicion = LstDescripcion.SelectedItem.nombre

        If TipoEnvio = 1 Then  'Recupera el partido del xml
            FicheroPartido = ""
            bEncontrado = False
            ' Item 0 of Calendario's children is the header node carrying DES, IDUNICO and TEMP.
            ' The phase loop therefore starts at index 1, so only later children are searched as
            ' phases.
            XmlFase = XmlCalendario.SelectNodes("Calendario/*")
            ComboFases = XmlFase.Count
            Competicion = Trim$(XmlFase.Item(0).SelectSingleNode("@DES").Value)
            idUnico = Trim$(XmlFase.Item(0).SelectSingleNode("@IDUNICO").Value)
            Temporada = Trim$(XmlFase.Item(0).SelectSingleNode("@TEMP").Value)

            'Determinamos si está en el archivo
            For FaseActual = 1 To ComboFases - 1
                CodigoFase = Trim$(XmlFase.Item(FaseActual).SelectSingleNode("@ID").Value)
                Grupo = Trim$(XmlFase.Item(FaseActual).SelectSingleNode("@GR").Value)
                ' Each phase's children are rounds, and each round's children are matches. The
                ' loops walk phase, round, match.
                XmlJornada = XmlFase.Item(FaseActual).ChildNodes
                NumFases = XmlJornada.Count
                For JornadaActual = 0 To XmlJornada.Count - 1
                    Jornada = Trim$(XmlJornada.Item(JornadaActual).SelectSingleNode("@ID").Value)
                    XmlPartido = XmlJornada.Item(JornadaActual).ChildNodes
                    For PartidoActual = 0 To (XmlPartido.Count - 1)
                        ' The first node whose @ID equals IDPartido wins, because the Exit For
                        ' cascade stops every loop once bEncontrado is set.
                        If IDPartido = CInt(Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@ID").Value)) Then
                            ' Index 0 of strEquipos takes the L-suffixed attributes (CL, EL, CON3,
                            ' PAISL) and index 1 the V-suffixed ones (CV, EV, CON4, PAISV).
                            strEquipos(0).lCodEq = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@CL").Value)
                            strEquipos(1).lCodEq = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@CV").Value)

                            strEquipos(0).Nombre = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@EL").Value)
                            strEquipos(1).Nombre = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@EV").Value)
                            strEquipos(0).PaisCOI = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@CON3").Value)
                            strEquipos(1).PaisCOI = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@CON4").Value)
                            strEquipos(0).Pais = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@PAISL").Value)
                            strEquipos(1).Pais = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@PAISV").Value)
                            NidEstadio = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@NES").Value)
                            Estadio = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@EST").Value)
                            FechaPartido = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@FEC").Value)
                            ' @CTVS may be absent. SelectSingleNode then returns Nothing, reading
                            ' .Value throws, and the catch leaves CTVS empty instead of aborting
                            ' the selection.
                            Try
                                CTVS = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@CTVS").Value)
                            Catch excep As Exception
                                CTVS = "" ' No existe! No faltaba más ahora cargar todos de nuevo
                            End Try

                            ' Reorders a dd-mm-yyyy string into yyyy/mm/dd. Mid$ from position 7
                            ' gives the year, positions 4–5 the month and 1–2 the day.
                            FechaPartido = Mid$(FechaPartido, 7) & "/" & Mid$(FechaPartido, 4, 2) & "/" & _
                                Mid$(FechaPartido, 1, 2)
                            HoraPartido = Trim$(XmlPartido.Item(PartidoActual).SelectSingleNode("@HOR").Value)
                            ' All match file names share one pattern: prefix, competition, phase,
                            ' round and match, joined by underscores. The format strings zero-pad
                            ' numeric values, so competition 12 and match 45 become 00012 and
                            ' 00045. NombreBDADO is the same pattern without an extension.
                            NombrePartido = "Xml_" & _
                                String.Format("{0:00000}", CodigoCompeticion) & "_" & _
                            String.Format("{0:00}", CodigoFase) & "_" & _
                            String.Format("{0:00}", Jornada) & _
                            "_" & String.Format("{0:00000}", IDPartido) & ".Xml"
                            NombreBDADO = "POB_" & _
                                String.Format("{0:00000}", CodigoCompeticion) & "_" & _
                            String.Format("{0:00}", CodigoFase) & "_" & _
                            String.Format("{0:00}", Jornada) & _
                            "_" & String.Format("{0:00000}", IDPartido)
                            NombreArchivoXml = "POB_" & _
                                String.Format("{0:00000}", CodigoCompeticion) & "_" & _
                            String.Format("{0:00}", CodigoFase) & "_" & _
                            String.Format("{0:00}", Jornada) & "_" & _
                            String.Format("{0:00000}", IDPartido) & ".Xml"
                            NombreArchivoXmlElvitra = "PO2_" & _
                                String.Format("{0:00000}", CodigoCompeticion) & "_" & _
                                String.Format("{0:00}", CodigoFase) & "_" & _
                                String.Format("{0:00}", Jornada) & "_" & _
                                String.Format("{0:00000}", IDPartido) & ".Xml"

                            NombreNarracionXml = "PC1_" & _
                                String.Format("{0:00000}", CodigoCompeticion) & "_" & _
                                String.Format("{0:00}", CodigoFase) & "_" & _
                                String.Format("{0:00}", Jornada) & "_" & _
                                String.Format("{0:00000}", IDPartido) & ".Xml"
                            ' Every match file lives in one folder per competition under
                            ' DiscoBase, named by the five-digit competition code.
                            DirectorioDePartidos = DiscoBase & "\drasara\partidos\" & _
                                String.Format("{0:00000}", CodigoCompeticion) & "\"
                            ArchivoXml = DirectorioDePartidos & NombreArchivoXml
                            ArchivoXmlElvitra = DirectorioDePartidos & NombreArchivoXmlElvitra
                            ArchivoXmlComentarios = DirectorioDePartidos & NombreNarracionXml
                            ' Exit For leaves only the match loop. The bEncontrado checks below
                            ' break out of the round and phase loops as well.
                            bEncontrado = True
                            Exit For
                        End If
                    Next
                    If bEncontrado Then Exit For
                Next
                If bEncontrado Then Exit For
            Next
        Else 'Lee la configuracion de un MySQL
            ' bEncontrado is reset so that only what RellenarDatosPartidoFromMySql leaves in it
            ' decides whether the match was found.
            FicheroPartido = ""
            bEncontrado = False
            Call RellenarDatosPartidoFromMySql(CodigoCompeticion, IDPartido)

        End If


        ' Creates the competition folder before any match file in it is read, written or deleted.
        CrearDirectoriosNecesarios(DiscoBase, "drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion))

        'Mostrar los datos del fichero
        If bEncontrado Then  'Si no Hemos inicializado la base. Inicializamos la base
            ' The match data file is the Xml_ name inside the competition folder.
            NombreBasePartido = DirectorioDePartidos & NombrePartido
            ' When bEntornoPruebas is 0, GetArchivoFromBase decides whether a stored copy exists
            ' (non-zero result). Otherwise the existence of the local file decides. Both branches
            ' then offer the same choices: resume (message 328), rebuild (message 329), or end the
            ' program.
            If bEntornoPruebas = 0 Then
                ' New data: tables must exist before IncluirDatos fills them and before
                ' GetDatosBasicos reads them. SalvarCopiaPartido then stores the result.
                If GetArchivoFromBase(NombreBasePartido, CodigoCompeticion, IDPartido, 0, True) = 0 Then
                    bYaExistia = False
                    AnadirTablas()
                    IncluirDatos()
                    GetDatosBasicos()
                    SalvarCopiaPartido() ' Guardamos los datos por si se cierra el programa que no se pierdan
                Else
                    resp = MsgBox(Mensajes(328), MsgBoxStyle.YesNo, Mensajes(14))
                    If resp = MsgBoxResult.Yes Then
                        ' Resume: tables are created but IncluirDatos is skipped, because
                        ' RecuperarCopiaPartido is what fills them. If recovery fails, the
                        ' application ends.
                        bYaExistia = True
                        AnadirTablas()
                        If Not RecuperarCopiaPartido() Then
                            MsgBox("No se ha podido recuperar la copia del partido seleccionado. Intenta arreglar el problema antes de arrancar el programa otra vez para que puedas continuar con el partido.", MsgBoxStyle.Exclamation, "ATENCION")
                            End
                        Else

                            GetDatosBasicos()
                        End If
                    Else
                        resp = MsgBox(Mensajes(329), MsgBoxStyle.YesNo, Mensajes(14))
                        If resp = MsgBoxResult.Yes Then
                            ' Rebuild: the old file is deleted and the data recreated. The DataSet
                            ' is written back to the same path and then saved with
                            ' SalvaPartidoEnLaBase. Any exception in these steps ends the
                            ' application after showing its text.
                            Try
                                My.Computer.FileSystem.DeleteFile(NombreBasePartido)
                                bYaExistia = False
                                AnadirTablas()
                                IncluirDatos()
                                GetDatosBasicos()
                                DsBaseDatos.WriteXml(NombreBasePartido)
                                SalvaPartidoEnLaBase()
                            Catch excep As Exception
                                MsgBox(Mensajes(330) & ". " & excep.ToString, MsgBoxStyle.Critical, Mensajes(14))
                                End
                            End Try

                        Else
                            End
                        End If
                    End If
                End If
            Else
                ' Same choices as above, but keyed on the local file alone. Its rebuild path
                ' writes the DataSet without calling SalvaPartidoEnLaBase.
                If Not My.Computer.FileSystem.FileExists(NombreBasePartido) Then
                    bYaExistia = False
                    AnadirTablas()
                    IncluirDatos()
                    GetDatosBasicos()
                    SalvarCopiaPartido() ' Guardamos los datos por si se cierra el programa que no se pierdan
                Else
                    resp = MsgBox(Mensajes(328), MsgBoxStyle.YesNo, Mensajes(14))
                    If resp = MsgBoxResult.Yes Then
                        bYaExistia = True
                        AnadirTablas()
                        If Not RecuperarCopiaPartido() Then
                            MsgBox("No se ha podido recuperar la copia del partido seleccionado. Intenta arreglar el problema antes de arrancar el programa otra vez para que puedas continuar con el partido.", MsgBoxStyle.Exclamation, "ATENCION")
                            End
                        Else
                            GetDatosBasicos()
                        End If
                    Else
                        resp = MsgBox(Mensajes(329), MsgBoxStyle.YesNo, Mensajes(14))
                        If resp = MsgBoxResult.Yes Then
                            Try
                                My.Computer.FileSystem.DeleteFile(NombreBasePartido)
                                bYaExistia = False
                                AnadirTablas()
                                IncluirDatos()
                                GetDatosBasicos()
                                DsBaseDatos.WriteXml(NombreBasePartido)
                            Catch excep As Exception
                                MsgBox(Mensajes(330) & ". " & excep.ToString, MsgBoxStyle.Critical, Mensajes(14))
                                End
                            End Try

                        Else
                            End
                        End If
                    End If
                End If
            End If

            XmlJornada = Nothing


            ' cerrar la pantalla si hemos elegido el partido.
            Dim miguard = New FrmPartido
            ' ShowDialog blocks until FrmPartido closes. Only then does this form close.
            miguard.ShowDialog()

            miguard = Nothing
        Else
            Dim sMens As String
            ' Logs the selected entry's text so the failed lookup can be traced, then tells the
            ' user.
            sMens = "FrmSelBDC.Aceptar: Error Grave, No se ha encontrado el partido seleccionado, " & List1.SelectedItem.nombre
            WriteLog(sMens)
            MsgBox(Mensajes(32), MsgBoxStyle.Critical, Mensajes(14))

        End If
        XmlFase = Nothing
        ' Runs whether or not the match was found, so a failed lookup also closes the selector.
        Me.Close()
    End Sub

    Private Sub BtnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' With TipoEnvio 2, competitions come from MySQL and the XML configuration is skipped.
    ''' Otherwise they come from the configuration file.
    ''' </summary>
    Private Sub FrmSelBDC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        Me.Frame1.Text = Mensajes(3)  'Seleccionar partido
        Me.BtnActivar.Text = Mensajes(9) 'Grabar
        Me.BtnSalir.Text = Mensajes(8) 'Salir
        Me.Text = Mensajes(3) 'Seleccionar partido

        ' CargarCompeticiones later replaces this text with message 10.
        Me.CmdDescargar.Text = "Generar todos los XML (POB) de los partidos narrados"

        If TipoEnvio = 2 Then 'Nos traemos los datos de los partidos de la base de datos
            Call CargarCompeticionesMySql(Me.LstDescripcion)
            GoTo SalirSub
        End If

        ' A result of 0 from LeerCompeticionesConfiguracion leads to CargarCompeticiones, which
        ' clears LstDescripcion and refills it from TCM_09999.Xml. Any other result hides the
        ' generate button.
        If LeerCompeticionesConfiguracion(FicheroConfiguracion, Me.LstDescripcion) = 0 Then
            CargarCompeticiones()
        Else
            CmdDescargar.Visible = 0
        End If
SalirSub:
    End Sub

    Private Sub CmdDescargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDescargar.Click
        Dim szResp As String

        ' CodigoCompeticion is set by choosing a competition, so the button needs a prior
        ' selection.
        If CodigoCompeticion <= 0 Then
            MsgBox("Hay que elegir una competición.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' The source format is set before FrmSelDir opens, and the modal dialog returns before
        ' generation starts. The wait cursor covers both the dialog and the generation.
        iFormatoProcedencia = FORMATO_DIR_ONLINE
        Dim miguard = New FrmSelDir
        miguard.ShowDialog()
        miguard = Nothing

        szResp = GenerarXmlTodosLosPartidos(DeporteElegido, CodigoCompeticion)
        Me.Cursor = Cursors.Default
        MsgBox(szResp, MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Fires with index -1 when the list is cleared, which is ignored. Otherwise it stores the
    ''' competition in globals and loads its dates and matches, from MySQL or from the calendar
    ''' file.
    ''' </summary>
    Private Sub LstDescripcion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstDescripcion.SelectedIndexChanged

        If LstDescripcion.SelectedIndex < 0 Then
            Exit Sub
        End If
        SolteMex.Globales.CodigoCompeticion = LstDescripcion.SelectedItem.indice
        SolteMex.Globales.Competicion = LstDescripcion.SelectedItem.nombre
        SolteMex.Globales.szDescripcionCompeticion = LstDescripcion.SelectedItem.nombre
        ' Relative to the disk root: no DiscoBase prefix is added here.
        DirectorioADO = "\drasara\partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\"

        Dim szArchivo As String
        Dim sFechaDeHoy As String
        Dim vecFecha() As String

        If TipoEnvio = 2 Then
            Frame2.Visible = True
            Me.Frame2.Text = Mensajes(30)
            ' Today's date in dd-mm-yyyy form, the same form compared against @FEC and shown in
            ' CbFechas.
            vecFecha = New String() {String.Format("{0:00}", My.Computer.Clock.LocalTime.Day), "-", String.Format("{0:00}", My.Computer.Clock.LocalTime.Month), "-", String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)}
            sFechaDeHoy = String.Concat(vecFecha)


            Dim sTextoCorto As String
            Dim lSub As Int16

            ' The alphanumeric index holds competition type and sport separated by "|". For
            ' "2|12", InStr returns 2, so TipoCompeticion becomes "2" and DeporteElegido becomes
            ' "12". Without a "|" both are set to 0.
            sTextoCorto = LstDescripcion.SelectedItem.indicealfa
            lSub = InStr(sTextoCorto, "|")
            If lSub Then
                Globales.DeporteElegido = Mid(sTextoCorto, lSub + 1)
                Globales.TipoCompeticion = Mid(sTextoCorto, 1, lSub - 1)
            Else
                Globales.DeporteElegido = 0
                Globales.TipoCompeticion = 0
            End If

            CargarPartidosFechasMySql(List1, CbFechas, CodigoCompeticion, sFechaDeHoy)

            GoTo SalirSub
        End If

        ' The calendar file is named CNC_ followed by the five-digit competition code.
        szArchivo = "CNC_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
        If Globales.TipoEnvio = 2 Then  'Recuperar de la Base de Datos
            ActualizarArchivo(szArchivo, "", 2)
        Else
            ' UrlActivaDescarga counts from 1, hence the -1 when indexing the URL array.
            ActualizarArchivo(szArchivo, strURLsDescarga(UrlActivaDescarga - 1).url, 2)
        End If
        Frame2.Visible = True
        Me.Frame2.Text = Mensajes(30)
        vecFecha = New String() {String.Format("{0:00}", My.Computer.Clock.LocalTime.Day), "-", String.Format("{0:00}", My.Computer.Clock.LocalTime.Month), "-", String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)}
        sFechaDeHoy = String.Concat(vecFecha)

        ' Cleared so that CargarPartidosFechas rebuilds the date list from this competition only.
        CbFechas.Items.Clear()
        ' If the calendar is missing, the match list is emptied and XmlCalendario released, so no
        ' stale matches remain selectable.
        If Not My.Computer.FileSystem.FileExists(DiscoBase & "\Drasara\Directo\" & szArchivo) Then
            List1.Items.Clear()
            XmlCalendario = Nothing
            MsgBox(Mensajes(32), MsgBoxStyle.Critical, Mensajes(14))
        Else
            XmlCalendario = New XmlDocument()
            XmlCalendario.Load(DiscoBase & "\Drasara\Directo\" & szArchivo)
            ' CargarPartidosFechas reads XmlCalendario rather than the path it is given, so the
            ' Load on the line above must come first.
            CargarPartidosFechas(DiscoBase & "\Drasara\Directo\" & szArchivo, sFechaDeHoy)
            ' Shows today's date even when no match falls on it.
            CbFechas.Text = sFechaDeHoy
        End If

SalirSub:
    End Sub

    Private Sub CbFechas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbFechas.SelectedIndexChanged
        Dim szFecha As String
        Dim szArchivo As String

        ' Ignores the -1 index raised when the combo is cleared.
        If Not CbFechas.SelectedIndex > -1 Then Exit Sub

        szFecha = CbFechas.SelectedItem.nombre

        If Globales.TipoEnvio = 2 Then  'Recuperar de la Base de Datos
            ' Both branches refill List1 with the matches of the chosen date.
            CargarPartidosFechasMySql(List1, CbFechas, Globales.CodigoCompeticion, szFecha)
        Else
            szArchivo = "CNC_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
            szArchivo = DiscoBase & "\Drasara\Config\" & szArchivo

            CargarPartidosFechas(szArchivo, szFecha)
        End If

        ' Converts dd-mm-yyyy into yyyymmdd, the form CargarCompeticiones also stores in
        ' FechaPartido.
        Globales.FechaPartido = Mid$(szFecha, 7) & Mid$(szFecha, 4, 2) & Mid$(szFecha, 1, 2)

    End Sub


#Region "Funciones"

    'Rutina que carga las competiciones a las que tenemos acceso
    Sub CargarCompeticiones()
        ' Fills LstDescripcion from TCM_09999.Xml, keeping only competitions with sport code 12,
        ' 112 or 212. If the file is missing, it sets the captions, warns, and leaves the list
        ' empty.
        Dim szArchivo As String
        Dim iDeporte As Int16
        Dim szDescrip As String
        Dim NumComp As Int16
        Dim Comp As Int16


        LstDescripcion.Items.Clear()
        szArchivo = DiscoBase & "\Drasara\Config\TCM_09999.Xml"

        If Not My.Computer.FileSystem.FileExists(szArchivo) Then
            Frame1.Text = Mensajes(3)  'Seleccionar partido
            BtnActivar.Text = Mensajes(9) 'Grabar
            BtnSalir.Text = Mensajes(8) 'Salir
            Me.Text = Mensajes(3) 'Seleccionar partido
            CmdDescargar.Text = Mensajes(10) 'Generar pobs
            MsgBox(Mensajes(31) & " " & szArchivo, MsgBoxStyle.Critical, Mensajes(14))
            Exit Sub
        End If

        'Cargamos las Competiciones 
        Me.XmlConfig = New XmlDocument()
        Me.XmlConfig.Load(szArchivo)

        Me.XmlComp = Me.XmlConfig.SelectNodes("Competiciones/ListaCompeticiones/Competicion")
        NumComp = Me.XmlComp.Count

        'Nos quedamos solo con lo que nos interesa
        For Comp = 0 To NumComp - 1
            ' @DEP is converted implicitly to Int16, so a non-numeric value throws here.
            iDeporte = Me.XmlComp.Item(Comp).SelectSingleNode("@DEP").Value
            Try
                ' XPath attribute names are case-sensitive. When @DES is missing, reading .Value
                ' throws and the code retries with @Des.
                szDescrip = Trim$(Me.XmlComp.Item(Comp).SelectSingleNode("@DES").Value)
            Catch excep As Exception 'Provisional cuando cambie los archivos
                szDescrip = Trim$(Me.XmlComp.Item(Comp).SelectSingleNode("@Des").Value)
            End Try
            If iDeporte = 12 Or iDeporte = 212 Or iDeporte = 112 Then 'solo tag
                ' Each entry keeps the description as its text and @ID as its index. That index
                ' later becomes CodigoCompeticion.
                LstDescripcion.Items.Add(New ELista(szDescrip, Trim$(Me.XmlComp.Item(Comp).SelectSingleNode("@ID").Value), ""))

            End If
        Next

        Frame1.Text = Mensajes(3)  'Seleccionar partido
        BtnActivar.Text = Mensajes(9) 'Grabar
        BtnSalir.Text = Mensajes(8) 'Salir
        Me.Text = Mensajes(3) 'Seleccionar partido
        CmdDescargar.Text = Mensajes(10) 'Generar pobs

        'Pongo la fecha de hoy que sí recibimos datos y las descargas se activan con los datos directos
        Globales.FechaPartido = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
    End Sub


    'Rutina que obtiene todos los partidos de una referencia
    'Tiene que estar ya cargado el xml
    Public Sub CargarPartidosFechas(ByVal szFicheroCalendario As String, ByVal szFecha As String)
        ' Reads the calendar header into globals. It then lists in List1 the matches on szFecha
        ' where both team codes are positive, and adds each distinct date of the calendar to
        ' CbFechas.
        Dim comp As Int16
        Dim NumComp As Int16
        Dim sFecha As String
        Dim lCodEq1 As Integer
        Dim lCodEq2 As Integer
        Dim bYaExiste As Boolean
        Dim i As Int16

        ' The DG header node overwrites DeporteElegido, TipoCompeticion, the description and
        ' CodigoCompeticion with the calendar's own values.
        Me.XmlPartido = Me.XmlCalendario.SelectNodes("Calendario/DG")

        DeporteElegido = Trim$(Me.XmlPartido.Item(0).SelectSingleNode("@DEP").Value)
        TipoCompeticion = Trim$(Me.XmlPartido.Item(0).SelectSingleNode("@TIP").Value)

        szDescripcionCompeticion = Trim$(Me.XmlPartido.Item(0).SelectSingleNode("@DES").Value)
        CodigoCompeticion = Trim$(Me.XmlPartido.Item(0).SelectSingleNode("@ID").Value)
        Me.XmlPartido = Nothing

        Me.List1.Items.Clear()

        'Buscamos los partidos que juegan en esa fecha
        Me.XmlPartido = Me.XmlCalendario.SelectNodes("Calendario/Fase/Jor/*")
        ' Selects every match node of every round of every phase.
        NumComp = Me.XmlPartido.Count
        For comp = 0 To (NumComp - 1)
            sFecha = Trim$(Me.XmlPartido.Item(comp).SelectSingleNode("@FEC").Value)
            ' Plain string equality, so szFecha must match @FEC exactly in dd-mm-yyyy form.
            If sFecha = szFecha Then
                lCodEq1 = Trim$(Me.XmlPartido.Item(comp).SelectSingleNode("@CL").Value)
                lCodEq2 = Trim$(Me.XmlPartido.Item(comp).SelectSingleNode("@CV").Value)
                ' Both codes are converted implicitly from trimmed text to Integer. Entries with a
                ' zero or negative code are not listed.
                If lCodEq2 > 0 And lCodEq1 > 0 Then
                    List1.Items.Add(New ELista(Trim$(Me.XmlPartido.Item(comp).SelectSingleNode("@EL").Value) & " - " & Trim$(Me.XmlPartido.Item(comp).SelectSingleNode("@EV").Value), Trim$(Me.XmlPartido.Item(comp).SelectSingleNode("@ID").Value), ""))

                End If
            End If
            ' Runs for every match, listed or not, so CbFechas offers every date in the calendar
            ' once, in the order of first appearance.
            bYaExiste = False
            For i = 0 To CbFechas.Items.Count - 1
                If CbFechas.Items.Item(i).nombre = sFecha Then
                    bYaExiste = True
                    Exit For
                End If
            Next

            If Not bYaExiste Then CbFechas.Items.Add(New ELista(sFecha, 0, ""))

        Next
    End Sub

#End Region

End Class
