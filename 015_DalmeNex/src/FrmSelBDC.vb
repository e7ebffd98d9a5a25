''' <summary>
''' Lets the user pick a competition, then a date, then a match, and prepares that match for
''' narration. Picking a competition copies its CNC calendar file into Drasara\Directo and loads it
''' into XmlCalendario. In TIPO_COPIA mode it queries MySql instead. It then fills CbFechas with the
''' calendar's dates and List1 with the matches on the chosen date. BtnActivar_Click looks the
''' selected match up in the calendar and fills shared globals (teams, referees, stadium, date,
''' derived file paths). It then starts a new match or resumes the stored one, and shows the sport's
''' main form modally. XmlCalendario must therefore be loaded by the competition handler before a
''' match is activated in non-copy modes.
''' </summary>
Friend Class FrmSelBDC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' XmlConfig is reused by CogerAtributoCompeticion, LeerCompeticionesConfiguracion and
    ''' CargarCompeticiones. Each of them loads a fresh document into it before reading.
    ''' </summary>
    Private XmlConfig As Xml.XmlDocument
    Private XmlComp As Xml.XmlNodeList

    ''' <summary>
    ''' XmlCalendario is loaded when a competition is picked. It is read by CargarPartidosFechas and
    ''' BtnActivar_Click, and keeps the last picked competition's calendar until another is picked.
    ''' </summary>
    Private XmlCalendario As Xml.XmlDocument
    ''' <summary>
    ''' XmlPartido, XmlFase and XmlJornada only hold node lists during the walks in this form.
    ''' CargarPartidosFechas also reuses XmlPartido for a flat list of every match.
    ''' </summary>
    Private XmlPartido As Xml.XmlNodeList
    Private XmlFase As Xml.XmlNodeList
    Private XmlJornada As Xml.XmlNodeList

    Dim iProcedencia As Short


    ''' <summary>
    ''' Resolves the List1 selection to one calendar match and stores its data in globals. It builds
    ''' every per-match file name from one key, then chooses between a new match and resuming a
    ''' stored one before opening the sport's form.
    ''' </summary>
    Private Sub BtnActivar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnActivar.Click
        Dim sJornada As String
        Dim sFase As Object
        Dim TipoDeLaCompeticion As Short

        sFase = ""

        ' With nothing selected, the user gets an error and the form stays open.
        If List1.SelectedIndex < 0 Then
            MsgBox(Mensajes(11), MsgBoxStyle.Critical, Mensajes(14))

            Exit Sub
        End If

        ' The global bEncontrado is reset here because it alone decides, after the lookup, whether
        ' the match is opened or reported as not found.
        FicheroPartido = ""
        bEncontrado = False

        Dim lIndiceCombinado As Long

        ' List1 items are ELista entries whose indice is the match @ID stored by
        ' CargarPartidosFechas. The lookup below compares it with each match's first attribute.
        lIndiceCombinado = List1.SelectedItem.indice
        IDPartidoCalendario = lIndiceCombinado

        Dim j As Short
        Dim i As Short
        Dim k As Short
        Dim lTotalFases As Short
        Dim lTotalJornadas As Short


        ' In TIPO_COPIA mode the match data comes from MySql and the XML walk is skipped. This
        ' branch does not set bEncontrado itself, so whatever that routine leaves in it decides
        ' the later path.
        If TipoEnvio = TIPO_COPIA Then

            RellenarDatosPartidoFromMySql(CodigoCompeticion, lIndiceCombinado)

       Else

            ' The calendar's first child carries competition-level attributes (TIP, TEQU, DES,
            ' IDUNICO, TEMP), so the phase loop below starts at index 1. A calendar with no first
            ' child makes Item(0) Nothing and throws here.
            XmlFase = XmlCalendario.SelectNodes("Calendario/*")
            lTotalFases = XmlFase.Count
            TipoCompeticion = CInt(Trim(XmlFase.Item(0).SelectSingleNode("@TIP").Value))

            ' A TEQU value of 2 makes the team CorN values come from CON3/CON4 instead of
            ' CORL/CORV.
            TipoDeLaCompeticion = CInt(Trim(XmlFase.Item(0).SelectSingleNode("@TEQU").Value))
            Competicion = Trim(XmlFase.Item(0).SelectSingleNode("@DES").Value)
            IDUNICO = Trim(XmlFase.Item(0).SelectSingleNode("@IDUNICO").Value)
            TEMP = Trim(XmlFase.Item(0).SelectSingleNode("@TEMP").Value)

            sJornada = 0
            ' Walks phase, then jornada, then match. The phase code, jornada number and match ID
            ' are each read as the element's first attribute by position, so attribute order in
            ' the calendar file matters as much as attribute names.
            For i = 1 To lTotalFases - 1

                sJornada = Trim(XmlFase.Item(i).Attributes.Item(0).Value)

                gCodFase = CInt(sJornada)

                gGrupo = ""

                ' GR is optional, so the attribute names are scanned for it before it is read. A
                ' phase without it leaves gGrupo empty.
                For k = 0 To XmlFase.Item(i).Attributes.Count - 1

                    If UCase(XmlFase.Item(i).Attributes(k).Name) = "GR" Then

                        gGrupo = Trim(XmlFase.Item(i).SelectSingleNode("@GR").Value)

                        Exit For

                    End If

                Next k

                XmlJornada = XmlFase.Item(i).ChildNodes
                lTotalJornadas = XmlJornada.Count

                For k = 0 To (XmlJornada.Count - 1)

                    sFase = Trim(XmlJornada.Item(k).Attributes.Item(0).Value)

                    gJornada = CInt(sFase)

                    XmlPartido = XmlJornada.Item(k).ChildNodes

                    For j = 0 To XmlPartido.Count - 1

                        ' Attributes 1 to 4 are read by position as the two team codes and then
                        ' the two team names. Every attribute read with
                        ' SelectSingleNode(...).Value outside a Try must exist, or the handler
                        ' throws.
                        If lIndiceCombinado = CInt(Trim(XmlPartido.Item(j).Attributes.Item(0).Value)) Then

                            IDPartido = lIndiceCombinado
                            IDPartidoCalendario = lIndiceCombinado

                            strEquipos(0).lCodEq = CInt(Trim(XmlPartido.Item(j).Attributes.Item(1).Value))
                            strEquipos(1).lCodEq = CInt(Trim(XmlPartido.Item(j).Attributes.Item(2).Value))

                            strEquipos(0).Nombre = Trim(XmlPartido.Item(j).Attributes.Item(3).Value)
                            strEquipos(1).Nombre = Trim(XmlPartido.Item(j).Attributes.Item(4).Value)

                            If TipoDeLaCompeticion = 2 Then
                                strEquipos(0).CorN = Trim(XmlPartido.Item(j).SelectSingleNode("@CON3").Value)
                                strEquipos(1).CorN = Trim(XmlPartido.Item(j).SelectSingleNode("@CON4").Value)
                            Else
                                strEquipos(0).CorN = Trim(XmlPartido.Item(j).SelectSingleNode("@CORL").Value)
                                strEquipos(1).CorN = Trim(XmlPartido.Item(j).SelectSingleNode("@CORV").Value)
                            End If

                            strArbitros(0).sNombre = Trim(XmlPartido.Item(j).SelectSingleNode("@ARB").Value)
                            strArbitros(0).lNid = CInt(Trim(XmlPartido.Item(j).SelectSingleNode("@NAR").Value))

                            strArbitros(1).sNombre = Trim(XmlPartido.Item(j).SelectSingleNode("@ARB1").Value)
                            strArbitros(1).lNid = CInt(Trim(XmlPartido.Item(j).SelectSingleNode("@NAR1").Value))

                            strArbitros(2).sNombre = Trim(XmlPartido.Item(j).SelectSingleNode("@ARB2").Value)
                            strArbitros(2).lNid = CInt(Trim(XmlPartido.Item(j).SelectSingleNode("@NAR2").Value))

                            strArbitros(3).sNombre = Trim(XmlPartido.Item(j).SelectSingleNode("@ARB3").Value)
                            strArbitros(3).lNid = CInt(Trim(XmlPartido.Item(j).SelectSingleNode("@NAR3").Value))
                            ' CON8 and CTVS are optional: a missing attribute makes .Value throw,
                            ' and the Catch falls back to 0 and an empty string.
                            Try
                                CON8 = CInt(Trim(XmlPartido.Item(j).SelectSingleNode("@CON8").Value))
                            Catch ex As Exception
                                CON8 = 0
                            End Try

                            NidEstadio = CInt(Trim(XmlPartido.Item(j).SelectSingleNode("@NES").Value))
                            Estadio = Trim(XmlPartido.Item(j).SelectSingleNode("@EST").Value)
                            FechaPartido = Trim(XmlPartido.Item(j).SelectSingleNode("@FEC").Value)
                            Try
                                CTVS = Trim(XmlPartido.Item(j).SelectSingleNode("@CTVS").Value)
                            Catch ex As Exception
                                CTVS = ""
                            End Try
                            ' Reorders FEC from DD-MM-YYYY into YYYY/MM/DD by taking characters 7
                            ' onward, then 4-5, then 1-2. It relies on the fixed positions of a
                            ' two-digit day and month.
                            FechaPartido = Mid(FechaPartido, 7) + "/" + Mid(FechaPartido, 4, 2) + "/" + Mid(FechaPartido, 1, 2)

                            HoraPartido = Trim(XmlPartido.Item(j).SelectSingleNode("@HOR").Value)


                            ' Every per-match name shares one key: prefix, competition padded to 5
                            ' digits, phase and jornada to 2, and both team codes to 5. For
                            ' example, competition 12, phase 3, jornada 7 and teams 45 and 678
                            ' give POB_00012_03_07_00045_00678. Wider values are not truncated.
                            NombrePartido = "POB_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", gCodFase) + "_" + String.Format("{0:00}", gJornada) + "_" + _
                            String.Format("{0:00000}", strEquipos(0).lCodEq) + "_" + String.Format("{0:00000}", strEquipos(1).lCodEq)
                            FicheroPartido = NombrePartido + ".Xml"

                            NombreArchivoXml = "POB_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", gCodFase) + "_" + String.Format("{0:00}", gJornada) + "_" + _
                            String.Format("{0:00000}", strEquipos(0).lCodEq) + "_" + String.Format("{0:00000}", strEquipos(1).lCodEq) + ".Xml"
                            ' DirectorioDePartidos already ends in a backslash and is set when the
                            ' competition is picked, so names are appended to it directly.
                            ArchivoXml = DirectorioDePartidos + NombreArchivoXml

                            ''''''''''''''''''''
                            ' Para Comentarios '
                            ''''''''''''''''''''
                            NombreArchivoXmlComentarios = "PC1_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", gCodFase) + "_" + String.Format("{0:00}", gJornada) + "_" + _
                            String.Format("{0:00000}", strEquipos(0).lCodEq) + "_" + String.Format("{0:00000}", strEquipos(1).lCodEq) + ".Xml"
                            ArchivoXmlComentarios = DirectorioDePartidos + NombreArchivoXmlComentarios
                            ' The CRR file reuses the same key with a .crr extension inside the
                            ' match directory.
                            ArchivoCarrusel = DirectorioDePartidos + "CRR_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", gCodFase) + "_" + String.Format("{0:00}", gJornada) + "_" + _
                            String.Format("{0:00000}", strEquipos(0).lCodEq) + "_" + String.Format("{0:00000}", strEquipos(1).lCodEq) + ".crr"
                            NombreArchivoXmlElvitra = "PO2_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", gCodFase) + "_" + String.Format("{0:00}", gJornada) + "_" + _
                            String.Format("{0:00000}", strEquipos(0).lCodEq) + "_" + String.Format("{0:00000}", strEquipos(1).lCodEq) + ".Xml"
                            ArchivoXmlElvitra = DirectorioDePartidos + NombreArchivoXmlElvitra

                            ''''''''''''''''''''
                            ' Para Comentarios '
                            ''''''''''''''''''''
                            NombreArchivoXmlComentariosElvitra = "PC2_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + String.Format("{0:00}", gCodFase) + "_" + String.Format("{0:00}", gJornada) + "_" + _
                            String.Format("{0:00000}", strEquipos(0).lCodEq) + "_" + String.Format("{0:00000}", strEquipos(1).lCodEq) + ".Xml"
                            ArchivoXmlComentariosElvitra = DirectorioDePartidos + NombreArchivoXmlComentariosElvitra

                            ' para CRR 
                            FechaDia = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                            ' NombreArchivoCarrusel also embeds the match date, with its slashes
                            ' turned into underscores, and today's YYYYMMDD date. The name
                            ' therefore changes from one day to the next and carries no extension.
                            NombreArchivoCarrusel = "CRR_" + String.Format("{0:00000}", CodigoCompeticion) + "_" + Replace(FechaPartido, "/", "_") + "_" + FechaDia + "_" + String.Format("{0:00}", gCodFase) + "_" + String.Format("{0:00}", gJornada) + "_" + _
                            String.Format("{0:00000}", strEquipos(0).lCodEq) + "_" + String.Format("{0:00000}", strEquipos(1).lCodEq)


                            FicheroCmp = "CMP_" + String.Format("{0:00000}", CodigoCompeticion) + ".Xml"
                            ' Turns the POB prefix into Xml, giving
                            ' Xml_00012_03_07_00045_00678.Xml for the example above. This is the
                            ' same name NombreBD gets further down.
                            NombreBasePartido = DirectorioDePartidos + Replace(NombrePartido, "POB", "Xml") & ".Xml"

                            bEncontrado = True

                            ' Exit For only leaves the match loop; the bEncontrado checks after it
                            ' break out of the jornada and phase loops as well.
                            Exit For

                        End If

                    Next j

                    If (bEncontrado) Then

                        Exit For

                    End If

                Next k

                If (bEncontrado) Then

                    Exit For

                End If

            Next i

        End If


        ' Comprobar que exista el directorio de partidos y sino crearlo.
        CrearDirectoriosNecesarios(DiscoBase, "drasara\Partidos\" + String.Format("{0:00000}", CodigoCompeticion))
        ' The directory check runs before bEncontrado is tested, so both folders are created even
        ' when the match was not found.
        CrearDirectoriosNecesarios(DiscoBase, "drasara\PartidosXml\" + String.Format("{0:00000}", CodigoCompeticion))

        'Si seleccionamos algún partido -----------------------
        If (bEncontrado) Then

            ' NombreBD is rebuilt here from the globals so the TIPO_COPIA path, which skips the
            ' XML walk, also gets the local file name.
            NombreBD = DirectorioDePartidos & "Xml_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", gCodFase) & "_" + _
                String.Format("{0:00}", gJornada) & "_" & String.Format("{0:00000}", strEquipos(0).lCodEq) & "_" & _
                String.Format("{0:00000}", strEquipos(1).lCodEq) & ".Xml"

            ' Outside the test environment, an existing match is detected through
            ' GetArchivoFromBase. In the test environment only the local file NombreBD is checked;
            ' both branches then make the same new-or-resume choice.
            If bEntornoPruebas = 0 Then

                'Comprobar que no exista el archivo xml---------------------------------------------------------

                Dim res_pregunta As Object


                ' Es preciso el ultimo parámetro TRUE para indicar que es xml
                If GetArchivoFromBase(NombreBasePartido, CodigoCompeticion, IDPartido, 0, True) = 0 Then

                    ' Sports 3, 4, 103 and 104 go through FrmAlineacion2, with a TipoNarracion of
                    ' -1 turned into 0. Sports 73 and 173 keep the current TipoNarracion. Every
                    ' other sport forces it to 0 before the datasets are built.
                    If DeporteElegido = 3 OrElse DeporteElegido = 4 OrElse DeporteElegido = 103 OrElse DeporteElegido = 104 Then

                        If TipoNarracion = -1 Then TipoNarracion = 0

                        FrmAlineacion2.ShowDialog()

                    ElseIf DeporteElegido = 73 OrElse DeporteElegido = 173 Then

                        ' Monta los datasets
                        AnadirTablas()

                        IncluirDatos()

                    Else

                        TipoNarracion = 0
                        ' Monta los datasets
                        AnadirTablas()
                        IncluirDatos()

                    End If

                Else

                    'Si no se encuentra en el directorio de Partidos 
                    ' buscarlo en el bakup y/o crearlo y lanzarlo.

                    res_pregunta = MsgBox(Mensajes(63), MsgBoxStyle.YesNo, Mensajes(14))

                    If res_pregunta = MsgBoxResult.No Then

                        res_pregunta = MsgBox("¿Quieres eliminar el partido y comenzar uno nuevo?", MsgBoxStyle.YesNo, "ATENCION")

                        If res_pregunta = MsgBoxResult.No Then Exit Sub

                        ' The local match file is deleted before the new-match setup below
                        ' rebuilds the data.
                        My.Computer.FileSystem.DeleteFile(NombreBD)

                        If DeporteElegido = 3 OrElse DeporteElegido = 4 OrElse DeporteElegido = 103 OrElse DeporteElegido = 104 Then

                            If TipoNarracion = -1 Then TipoNarracion = 0

                            FrmAlineacion2.ShowDialog()

                        ElseIf DeporteElegido = 73 OrElse DeporteElegido = 173 Then

                            ' Monta los datasets
                            AnadirTablas()

                            IncluirDatos()

                        Else

                            TipoNarracion = 0
                            ' Monta los datasets
                            AnadirTablas()

                            IncluirDatos()

                        End If

                    Else

                        ' Monta los datasets
                        AnadirTablas()

                        RecuperarCopiaPartido()

                    End If

                End If

                ' Both the new and the resumed path save a copy. Only this non-test branch also
                ' writes the match to the base.
                SalvarCopiaPartido()

                ' Quiero ver si eso va mas rapido
                SalvaPartidoEnLaBase()

                ' The selector is hidden while the modal match form runs and shown again once it
                ' returns; Me.Close then runs at the end.
                Me.Visible = False

                ' Sports 3, 4, 103 and 104 use FrmMainFlow, and every other sport uses
                ' FrmDeportes. This is the same split used for the line-up step above.
                Select Case DeporteElegido

                    Case 3, 4, 103, 104

                        FrmMainFlow.ShowDialog()

                    Case Else

                        FrmDeportes.ShowDialog()

                End Select


                Me.Visible = True

            Else

                ' In the test environment, whether the local file exists is the only thing that
                ' decides between starting a new match and asking to resume.
                If Not My.Computer.FileSystem.FileExists(NombreBD) Then

                    If DeporteElegido = 3 OrElse DeporteElegido = 4 OrElse DeporteElegido = 103 OrElse DeporteElegido = 104 Then

                        If TipoNarracion = -1 Then TipoNarracion = 0

                        FrmAlineacion2.ShowDialog()

                    ElseIf DeporteElegido = 73 OrElse DeporteElegido = 173 Then

                        ' Monta los datasets
                        AnadirTablas()

                        IncluirDatos()
                    Else
                        TipoNarracion = 0
                        ' Monta los datasets
                        AnadirTablas()

                        IncluirDatos()

                    End If

                Else

                    'Si no se encuentra en el directorio de Partidos 
                    ' buscarlo en el bakup y/o crearlo y lanzarlo.


                    Dim res_pregunta As Object

                    res_pregunta = MsgBox(Mensajes(63), MsgBoxStyle.YesNo, Mensajes(14))

                    If res_pregunta = MsgBoxResult.No Then

                        res_pregunta = MsgBox("¿Quieres eliminar el partido y comenzar uno nuevo?", MsgBoxStyle.YesNo, "ATENCION")

                        If res_pregunta = MsgBoxResult.No Then Exit Sub

                        My.Computer.FileSystem.DeleteFile(NombreBD)

                        If DeporteElegido = 3 OrElse DeporteElegido = 4 OrElse DeporteElegido = 103 OrElse DeporteElegido = 104 Then

                            If TipoNarracion = -1 Then TipoNarracion = 0

                            FrmAlineacion2.ShowDialog()

                        ElseIf DeporteElegido = 73 OrElse DeporteElegido = 173 Then

                            ' Monta los datasets
                            AnadirTablas()

                            IncluirDatos()
                        Else
                            TipoNarracion = 0

                            ' Monta los datasets
                            AnadirTablas()

                            IncluirDatos()

                        End If

                    Else

                        ' Monta los datasets
                        AnadirTablas()

                        RecuperarCopiaPartido()
                    End If


                End If

                ' Unlike the non-test branch, only the copy is saved here; SalvaPartidoEnLaBase is
                ' not called.
                SalvarCopiaPartido()

                Me.Visible = False

                Select Case DeporteElegido

                    Case 3, 4, 103, 104

                        FrmMainFlow.ShowDialog()

                    Case Else

                        FrmDeportes.ShowDialog()

                End Select



                Me.Visible = True

            End If


        Else
            ' A selection that matches no calendar entry is logged with its list text. The form
            ' still closes below.
            WriteLog("FrmSelBDC.Aceptar: Error Grave, No se ha encontrado el partido seleccionado, " & List1.SelectedItem.nombre)
            MsgBox(Mensajes(191), MsgBoxStyle.Critical, Mensajes(14))

        End If

        ' The form closes after every path except the early exits for an empty selection or a user
        ' who declines both prompts.
        Me.Close()

    End Sub

    Private Sub BtnSalir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads List1 for the date picked in CbFechas. Outside TIPO_COPIA, the matches come from the
    ''' XmlCalendario already in memory.
    ''' </summary>
    Private Sub CbFechas_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CbFechas.SelectedIndexChanged

        Dim sFecha As String

        If CbFechas.SelectedIndex > -1 Then

            sFecha = CbFechas.SelectedItem.nombre

            If TipoEnvio = TIPO_COPIA Then

                CargarPartidosFechasMySql(List1, CbFechas, CodigoCompeticion, sFecha)
            Else

                Dim sFichero As String = "CNC_" & String.Format("{0:00000}", CodigoCompeticion) + ".Xml"

                sFichero = DiscoBase & "\Drasara\Directo\" & sFichero

                CargarPartidosFechas(sFichero, sFecha)

                ' Turns the DD-MM-YYYY combo text into YYYYMMDD with no separators. Characters 7
                ' onward give the year, 4-5 the month and 1-2 the day.
                FechaPartido = Mid$(sFecha, 7) & Mid$(sFecha, 4, 2) & Mid$(sFecha, 1, 2)

            End If

        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Centres the form, then pins it to the top of the screen, so only the horizontal centring
    ''' remains. All captions come from the Mensajes table for the current language.
    ''' </summary>
    Private Sub FrmSelBDC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Centra el formulario

        Me.CenterToScreen()
        Me.Top = 0

        ' Pone los textos según el idioma

        Frame1.Text = Mensajes(3)
        BtnActivar.Text = Mensajes(9)
        BtnSalir.Text = Mensajes(8)


        Me.Text = Mensajes(3)


        ' Pone los textos de los controles

        CmdDescargar.Text = "Generar todos los XML (POB) de los partidos narrados"

        ' Introduce las competiciones desde el calendario

        If TipoEnvio = TIPO_COPIA Then

            ' Only TIPO_COPIA fills LstDescripcion here; in other modes this handler leaves that
            ' list as it is.
            CargarCompeticionesMySql(LstDescripcion, DeporteElegido)

        End If

    End Sub

    ''' <summary>
    ''' Reacts to a competition choice: it sets the competition globals, gets the CNC calendar for
    ''' it and fills the date and match lists for today.
    ''' </summary>
    Private Sub LstDescripcion_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstDescripcion.SelectedIndexChanged

        'Introducir un conjunto de fecha en el combo Fechas

        Dim sFichero As String
        Dim sDirectorio As String
        Dim sfechaActual As String

        'Recuperamos el indice interno de la Competicion 
        Dim lIndiceCombinado As Long

        'Intervencion si indice menor de 0
        If LstDescripcion.SelectedIndex < 0 Then

            Exit Sub

        End If

        ' LstDescripcion items are ELista entries whose indice is the competition code and whose
        ' IndiceAlfa holds the team type.
        lIndiceCombinado = LstDescripcion.SelectedItem.indice

        CodigoCompeticion = lIndiceCombinado
        'Tipo de equipos: FIJOS o VARIABLES;
        TEQ = CInt(LstDescripcion.SelectedItem.IndiceAlfa)

        'Copia del nombre de la Competición
        Competicion = LstDescripcion.SelectedItem.nombre

        ' TIPO_COPIA only loads today's matches from MySql and returns early.
        ' DirectorioDePartidos, DirectorioADO and XmlCalendario are not updated on this path.
        If TipoEnvio = TIPO_COPIA Then
            'Modificamos las propiedades del Frame 2:
            Frame2.Visible = True
            Frame2.Text = Mensajes(58)

            ' Dates are kept as DD-MM-YYYY text, the same form compared against the calendar's
            ' date attribute in CargarPartidosFechas.
            sfechaActual = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)

            CargarPartidosFechasMySql(List1, CbFechas, CodigoCompeticion, sfechaActual)
            Exit Sub
        End If

        sFichero = "CNC_" & String.Format("{0:00000}", lIndiceCombinado) + ".Xml"


        ' With TIPO_REMOTO the copy step below is skipped, and the calendar already present in
        ' Drasara\Directo is the one that gets loaded.
        FicheroTemporal = DiscoBase & "\Drasara\Descarga\" & sFichero

        ' Según el envio recuperar el archivo calendario

        If TipoEnvio <> TIPO_REMOTO Then

            ' Other modes look first in a per-competition subfolder of the server's flash folder,
            ' for example flash\00012\CNC_00012.Xml. They fall back to the flash folder itself.
            sDirectorio = Sacar_Unidad_Servidor_MySql()

            FicheroTemporal = sDirectorio + "\drasara\flash\" + String.Format("{0:00000}", lIndiceCombinado) + "\" + sFichero

            If Not My.Computer.FileSystem.FileExists(FicheroTemporal) Then

                FicheroTemporal = sDirectorio + "\drasara\flash\" + sFichero
            End If

            ' Copia el calendario al disco de trabajo.
            Try

                ' A failed copy is logged and reported, but the handler carries on with whatever
                ' calendar is already in Drasara\Directo.
                FileCopy(FicheroTemporal, DiscoBase & "\Drasara\Directo\" & sFichero)

            Catch ex As Exception

                WriteLog("CargaCalendario,  Error actualizando calendario desde: " + FicheroTemporal + " a " + "\Drasara\Directo\" & sFichero)

                MsgBox(Mensajes(16) + " " + FicheroTemporal, MsgBoxStyle.Critical, "ATENCION")

            End Try

        End If


        ' El directorio de partidos debe contener el codigo de la competicion
        '20130523
        DirectorioDePartidos = DiscoBase + "\drasara\partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\"
        ' DirectorioADO holds the same match folder as DirectorioDePartidos but without the
        ' DiscoBase prefix.
        DirectorioADO = "\drasara\partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\"

        'Modificamos las propiedades del Frame 2:
        Frame2.Visible = True
        Frame2.Text = Mensajes(58)

        sfechaActual = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)

        ' The date combo is cleared first so that CargarPartidosFechas rebuilds it only from this
        ' competition's calendar.
        CbFechas.Items.Clear()

        ' A calendar that fails to load is only logged; no message is shown to the user.
        Try
            XmlCalendario = New Xml.XmlDocument
            XmlCalendario.Load(DiscoBase & "\Drasara\Directo\" & sFichero)
        Catch ex As Exception

            WriteLog("CargaCalendario,  Error cargando calendario : " + ex.ToString)

        End Try

        CargarPartidosFechas(DiscoBase & "\Drasara\Directo\" & sFichero, sfechaActual)

        ' The combo text shows today's date even when the calendar has no match on that day.
        CbFechas.Text = sfechaActual

    End Sub

    Public Sub CargarPartidosFechas(ByVal szFicheroCalendario As String, ByVal szFecha As String)

        'Introduce los Partidos correspondientes a una Fecha en el Combo

        List1.Items.Clear()

        XmlPartido = XmlCalendario.SelectNodes("Calendario/Fase/Jor/*")

        Dim sLocalFecha As String
        Dim j As Short
        ' This local bEncontrado is separate from the global one used by BtnActivar_Click.
        Dim bEncontrado As Boolean
        Dim lTotal As Short
        Dim i As Short

        lTotal = XmlPartido.Count

        For i = 0 To lTotal - 1

            sLocalFecha = Trim(XmlPartido.Item(i).Attributes.Item(9).Value)

            If sLocalFecha = szFecha Then


                ' A match is listed only when its CL attribute parses to a positive integer. It
                ' shows as the EL and EV names joined by " - ", with the match @ID as its indice.
                If CType(XmlPartido.Item(i).SelectSingleNode("@CL").Value, Integer) > 0 And CType(XmlPartido.Item(i).SelectSingleNode("@CL").Value, Integer) > 0 Then

                    List1.Items.Add(New ELista(Trim(XmlPartido.Item(i).SelectSingleNode("@EL").Value) & " - " & Trim(XmlPartido.Item(i).SelectSingleNode("@EV").Value), CInt(Trim(XmlPartido.Item(i).SelectSingleNode("@ID").Value)), ""))

                End If

            End If

            ' Every match's date is checked against CbFechas with a linear scan, so each date is
            ' added only once whether or not that match was listed.
            bEncontrado = False

            For j = 0 To CbFechas.Items.Count - 1

                If CbFechas.Items(j).nombre = sLocalFecha Then

                    bEncontrado = True

                    Exit For

                End If

            Next

            If Not bEncontrado Then

                CbFechas.Items.Add(New ELista(sLocalFecha, 0, ""))

            End If

        Next
    End Sub

    Function CogerAtributoCompeticion(ByVal lCodC As Integer, ByVal szFile As String, ByVal sNomAtt As String) As String

        ' Obtiene un atributo de la competición (sNomAtt) del CMP (szFile)
        ' devuelve en la CMP la Competición cuyo código es iCodC.

        Dim actual As Short

        CogerAtributoCompeticion = ""
        Try
            XmlConfig = New Xml.XmlDocument
            XmlConfig.Load(szFile)
            Try

                XmlComp = XmlConfig.SelectNodes("Competiciones/ListaCompeticiones/Competicion")
                actual = XmlComp.Count

                For i = 0 To actual - 1

                    If CType(Trim(XmlComp.Item(i).SelectSingleNode("@ID").Value), Integer) = lCodC Then

                        Try

                            CogerAtributoCompeticion = Trim(XmlComp.Item(i).SelectSingleNode("@" & sNomAtt).Value)

                            Exit For
                        Catch ex As Exception

                            WriteLog("No existe el atributo: " & sNomAtt & " en la competicion: " & Trim(lCodC))

                            Return "ERROR"

                        End Try
                    End If
                Next

                ' As a side effect, FechaPartido is set to today's date as YYYYMMDD whenever the
                ' scan finishes without error, even when no competition matched.
                FechaPartido = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

            Catch ex As Exception

                WriteLog("Error en el archivo: " & szFile)

                Return "ERROR"
            End Try


        Catch ex As Exception

            WriteLog("El archivo de competiciones: " & szFile & " No esta bien formado")
            Return "ERROR"

        End Try

    End Function
    ''' <summary>
    ''' Loads the configuration XML and fills cbComp with the COMPETITIONS entries whose IDSPORT
    ''' equals DeporteElegido, returning how many were added. A return of 0 covers a missing file, a
    ''' parse or read error, and a sport that simply has no competitions.
    ''' </summary>
    Public Function LeerCompeticionesConfiguracion(ByVal szCnfFile As String, ByVal cbComp As System.Windows.Forms.ListBox) As Short
        Dim i, ActualProc As Integer
        Dim p As Short

        ' Miramos si esta parseado el Xml de configuraciones

        p = 0

        If My.Computer.FileSystem.FileExists(szCnfFile) Then

            ' Si existe el archivo verificamos que este bien parseado.

            Try
                XmlConfig = New Xml.XmlDocument
                XmlConfig.Load(szCnfFile)
            Catch ex As Exception

                WriteLog("Error de Parseo: " & ex.ToString)

                ' A parse error is both logged and shown to the user, while a missing file further
                ' down is only logged.
                MsgBox(Mensajes(368) & " " & szCnfFile, MsgBoxStyle.Critical, Mensajes(14))

                Return 0

            End Try

            Try
                XmlComp = XmlConfig.SelectNodes("Configuracion/COMPETITIONS/*")

                ActualProc = XmlComp.Count

                ' The list is cleared only after the file has parsed, so a broken file leaves the
                ' previous entries in place.
                cbComp.Items.Clear()

                For i = 0 To ActualProc - 1

                    If CShort(Trim(XmlComp.Item(i).SelectSingleNode("@IDSPORT").Value)) = DeporteElegido Then


                        cbComp.Items.Add(New ELista(Trim(XmlComp.Item(i).SelectSingleNode("@DES").Value), CLng(Trim(XmlComp.Item(i).SelectSingleNode("@ID").Value)), Trim(XmlComp.Item(i).SelectSingleNode("@TIPOEQUIPO ").Value)))

                        p += 1

                    End If

                Next i

                XmlComp = Nothing

            Catch ex As Exception

                ' A read error part way through the loop returns 0 even though some entries may
                ' already be in the list.
                WriteLog(ex.ToString)

                Return 0

            End Try

            XmlConfig = Nothing
        Else

            ' Intervencion de error no existe el fichero de configuración

            WriteLog("No existe el fichero de configuración: " & szCnfFile)

            Return 0

        End If

        LeerCompeticionesConfiguracion = p

    End Function

    ''' <summary>
    ''' Turns the picked date into DD-MM-YYYY, shows it in CbFechas and reloads the match list in
    ''' the same way as a combo selection does.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Dim sFecha As String
        Dim sFichero As String

        sFecha = String.Format("{0:00}", DateTimePicker1.Value.Date.Day) & "-"
        sFecha += String.Format("{0:00}", DateTimePicker1.Value.Date.Month) & "-"
        sFecha += String.Format("{0:0000}", DateTimePicker1.Value.Date.Year)

        CbFechas.Text = sFecha

        If TipoEnvio = TIPO_COPIA Then

            CargarPartidosFechasMySql(List1, CbFechas, CodigoCompeticion, sFecha)
        Else

            sFichero = "CNC_" & String.Format("{0:00000}", CodigoCompeticion) + ".Xml"

            sFichero = DiscoBase & "\Drasara\Directo\" & sFichero

            Call CargarPartidosFechas(sFichero, sFecha)

            ' The same DD-MM-YYYY to YYYYMMDD reordering as in CbFechas_SelectedIndexChanged.
            FechaPartido = Mid$(sFecha, 7) & Mid$(sFecha, 4, 2) & Mid$(sFecha, 1, 2)

        End If

    End Sub

    Private Sub CargarCompeticiones(ByVal LstC As ListBox, ByVal idDeporte As Short)

        ' Carga el listbox LstC con las competiciones que tenemos en TodasLasCompeticiones
        ' del deporte idDeporte

        Dim szFile As String
        Dim velem As Integer

        szFile = DiscoBase & "\Drasara\Config\TCM_09999.Xml"

        LstC.Items.Clear()

        If My.Computer.FileSystem.FileExists(szFile) Then


            Try

                XmlConfig = New Xml.XmlDocument

                XmlConfig.Load(szFile)

                XmlComp = XmlConfig.SelectNodes("Competiciones/ListaCompeticiones/Competicion")

                Try

                    Dim actual As Short
                    Dim i As Short

                    actual = XmlComp.Count

                    For i = 0 To actual - 1

                        ' The idDeporte parameter is overwritten with each entry's DEP before the
                        ' comparison, so the filter always works against DeporteElegido. A
                        ' non-numeric DEP or RE throws and ends up in the inner Catch.
                        idDeporte = XmlComp.Item(i).SelectSingleNode("@DEP").Value

                        velem = CShort(XmlComp.Item(i).SelectSingleNode("@RE").Value)

                        If idDeporte = DeporteElegido And velem <> 0 Then

                            LstC.Items.Add(New ELista(Trim(XmlComp.Item(i).SelectSingleNode("@Des").Value), CInt(Trim(XmlComp.Item(i).SelectSingleNode("@ID").Value)), Trim(XmlComp.Item(i).SelectSingleNode("@TEQ").Value)))

                        End If

                    Next

                    ' FechaPartido is set to today's date as YYYYMMDD once the list is built.
                    FechaPartido = Strings.Format(My.Computer.Clock.LocalTime.Year, "0000") & Strings.Format(My.Computer.Clock.LocalTime.Month, "00") & Strings.Format(My.Computer.Clock.LocalTime.Day, "00")

                Catch ex As Exception

                    ' This inner failure only shows a message without logging it, and entries
                    ' already added stay in the list.
                    MsgBox(Mensajes(362) & " " & szFile, MsgBoxStyle.Critical, Mensajes(14))

                    Exit Sub

                End Try


            Catch ex As Exception

                WriteLog("El archivo de competiciones: " & szFile & " No esta bien formado")

                MsgBox(Mensajes(362) & " " & szFile, MsgBoxStyle.Critical, Mensajes(14))

                Exit Sub

            End Try

        Else

            MsgBox(Mensajes(362) & " " & szFile, MsgBoxStyle.Critical, Mensajes(14))


            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Generates the XML files for every match of the current competition and shows the text
    ''' GenerarXmlTodosLosPartidos returns. FrmSelDir2 is shown modally first, and the wait cursor
    ''' stays on while the generation runs.
    ''' </summary>
    Private Sub CmdDescargar_Click(sender As Object, e As EventArgs) Handles CmdDescargar.Click

        Dim res As String
        ' CodigoCompeticion is set when a competition is picked, so a code of zero or less means
        ' none has been chosen yet.
        If CodigoCompeticion <= 0 Then
            MsgBox("Hay que elegir una competición.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim _FrmSelDir2 As New DalmeNex.FrmSelDir2
        _FrmSelDir2.ShowDialog()
        _FrmSelDir2 = Nothing

        Cursor = Cursors.WaitCursor
        res = GenerarXmlTodosLosPartidos(DeporteElegido, CodigoCompeticion)

        Me.Cursor = Cursors.Default
        MsgBox(res, MsgBoxStyle.Information)

    End Sub


End Class
