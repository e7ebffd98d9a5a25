' Lets the user pick a competition, a date and a race, then prepares that race's working data and
' opens the matching narration form. On load the competition list is filled from MySQL or from
' configuration XML. Choosing a competition, a combo date or a picker date refills List1 with that
' day's races through CargarGPFechasMySql. Activating a race locates it, derives its file names
' and folders, builds or restores the DataSet, fills the Pruebas table, saves a copy and shows the
' sport's form modally before closing. Almost all state lives in shared globals such as
' CodigoCompeticion, IDPartido, FechaPartido and the file names, so a competition must be chosen
' before the date, race or XML-generation handlers can work.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FrmSelBDC
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Used only while loading, as the fallback source of competitions when the configuration file
    ''' yields none.
    ''' </summary>
    Private XmlConfig As System.Xml.XmlDocument
    Private XmlComp As System.Xml.XmlNodeList

    ''' <summary>
    ''' Calendar document searched by the activation handler when TipoEnvio is not TIPO_COPIA; it
    ''' must already hold a Calendario root, because its children are walked as phases, then rounds,
    ''' then races.
    ''' </summary>
    Private XmlCalendario As System.Xml.XmlDocument
    ''' <summary>
    ''' Race nodes of the round being searched. After the search, XmlPartido.Item(iPart) is still
    ''' the matched race, and the later stages take its children as the list of sessions.
    ''' </summary>
    Private XmlPartido As System.Xml.XmlNodeList
    Private XmlFase As System.Xml.XmlNodeList
    Private XmlJornada As System.Xml.XmlNodeList

    Private iProcedencia As Short

    ''' <summary>
    ''' Resolves the selected race and prepares all of its data. It sets shared names and paths,
    ''' then picks a build-new or restore path on GetArchivoFromBase or a local file check. It saves
    ''' the copy and opens the editing form. The form closes afterwards whether or not the race was
    ''' found.
    ''' </summary>
    Private Sub BtnActivar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnActivar.Click
        Dim i, iNumeFases, iJorna, iPart As Short
        Dim szFecha As String
        Dim FrmTexM As FrmDaytona
        Dim iRes As MsgBoxResult
        Dim iIdPartido As Integer

        Dim j As Short
        Dim ds As DataSet
        Dim dt As DataTable
        Dim row As DataRow

        Dim expression2 As String
        Dim foundedRows2 As DataRow()

        ' Nothing selected means there is no race id to look up, so the handler stops before any
        ' global is changed.
        If List1.SelectedIndex < 0 Then
            MsgBox(MensajesMotor(29), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End If

        FicheroPartido = ""

        ' Reset before the lookup. Everything below, including file naming and the forms, runs
        ' only if the lookup sets it back to True.
        bEncontrado = False

        ' List items expose indice as the race id; it is compared as an Integer with the id
        ' attribute of each race node.
        iIdPartido = List1.SelectedItem.indice

        If TipoEnvio = TIPO_COPIA Then
            IDPartido = iIdPartido

            ' In copy mode the race data comes from MySQL instead of the calendar XML, and
            ' XmlPartido is not filled.
            Call RellenarDatosGPFromMySql(CodigoCompeticion, IDPartido)
        Else
            XmlFase = XmlCalendario.SelectNodes("Calendario/*")
            iNumeFases = XmlFase.Count

            ' The phase loop starts at index 1, so the first child under Calendario is never
            ' searched.
            For i = 1 To iNumeFases - 1
                XmlJornada = XmlFase.Item(i).ChildNodes
                iJorna = XmlJornada.Count

                For iJorna = 0 To XmlJornada.Count - 1
                    ' The first attribute of each round node is its number. The converted copy
                    ' drops leading zeros, so a trimmed "07" stays "07" in szJornada but becomes
                    ' "7" in Jornada. A non-numeric value throws here.
                    szJornada = Trim(XmlJornada.Item(iJorna).Attributes.Item(0).value)
                    Jornada = CType(CType(szJornada, Short), String)

                    XmlPartido = XmlJornada.Item(iJorna).ChildNodes
                    For iPart = 0 To XmlPartido.Count - 1
                        ' The race's first attribute is its id. Exit For keeps iPart on the match,
                        ' and the code that loads the sessions later depends on that index.
                        If iIdPartido = CType(Trim(XmlPartido.Item(iPart).Attributes.Item(0).value), Integer) Then
                            IDPartido = iIdPartido
                            szCarrera = Trim(XmlPartido.Item(iPart).SelectSingleNode("@EL").value)
                            idGranPremio = Trim(XmlPartido.Item(iPart).SelectSingleNode("@CL").value)
                            If Trim(XmlPartido.Item(iPart).Attributes.Item(1).value) <> "" Then
                            Else
                            End If
                            If Trim(XmlPartido.Item(iPart).Attributes.Item(2).value) <> "" Then
                            Else
                            End If

                            ' The race's date, time, country code, venue id, venue name and CTVS
                            ' are copied into globals from named attributes. If any attribute is
                            ' missing, SelectSingleNode returns Nothing and reading its value
                            ' throws.
                            Mdl_Globales.szFecha = Trim(XmlPartido.Item(iPart).SelectSingleNode("@FEC").value)
                            szHora = Trim(XmlPartido.Item(iPart).SelectSingleNode("@HOR").value)

                            szPais = Trim(XmlPartido.Item(iPart).SelectSingleNode("@CON3").value)

                            NidEstadio = CType(Trim(XmlPartido.Item(iPart).SelectSingleNode("@NES").value), Integer)
                            szEstadio = Trim(XmlPartido.Item(iPart).SelectSingleNode("@EST").value)
                            CTVS = Trim(XmlPartido.Item(iPart).SelectSingleNode("@CTVS").value)

                            bEncontrado = True
                            Exit For
                        End If
                    Next iPart

                    ' The two checks below carry the match out of the round loop and the phase
                    ' loop, so the first race with a matching id wins.
                    If bEncontrado = True Then
                        Exit For
                    End If

                Next iJorna

                If bEncontrado = True Then
                    Exit For
                End If
            Next i

        End If


        If bEncontrado = True Then
            ' TipoNarracion 1 adds an "Aux_" prefix to the per-race file. For example, competition
            ' 42, round "3", race 1234 gives "Aux_Xml_00042_00_3_01234.Xml" under
            ' DiscoBase\drasara\Partidos\00042. The round is used exactly as stored, without
            ' padding.
            If TipoNarracion = 1 Then
                NbArchivoPartido = "Aux_Xml_" & String.Format("{0:00000}", CodigoCompeticion) & "_00_" & szJornada & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"
                NombreBasePartido = DiscoBase & "\drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\Aux_Xml_" & String.Format("{0:00000}", CodigoCompeticion) & "_00_" & szJornada & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"
            Else
                NbArchivoPartido = "Xml_" & String.Format("{0:00000}", CodigoCompeticion) & "_00_" & szJornada & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"
                NombreBasePartido = DiscoBase & "\drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\Xml_" & String.Format("{0:00000}", CodigoCompeticion) & "_00_" & szJornada & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"
            End If
            ' Strips ".Xml" and turns "Xml_" into "POB_", so "Aux_Xml_00042_00_3_01234.Xml"
            ' becomes "Aux_POB_00042_00_3_01234". Replace is case-sensitive here, so only those
            ' exact spellings change.
            NombrePartido = Replace(Replace(NbArchivoPartido, ".Xml", ""), "Xml_", "POB_")

            ' Round files pad the round to two digits, so round "3" of competition 42 gives
            ' "POB_00042_03.Xml" and "PC1_00042_03.Xml". A non-numeric round throws here.
            NombreArchivoXml = "POB_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CType(szJornada, Integer)) & ".Xml"
            NombreArchivoXmlComentarios = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CType(szJornada, Integer)) & ".Xml"

            DirectorioXml = DiscoBase & "\drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\"

            ArchivoXml = DirectorioXml & NombreArchivoXml
            ArchivoXmlComentarios = DirectorioXml & NombreArchivoXmlComentarios

            ' Both the Partidos and PartidosXml folders for the competition are created before any
            ' file is fetched or saved in them.
            Call CrearDirectoriosNecesarios(DiscoBase, "drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion))
            Call CrearDirectoriosNecesarios(DiscoBase, "drasara\PartidosXml\" & String.Format("{0:00000}", CodigoCompeticion))

            ' When bEntornoPruebas is 0, GetArchivoFromBase decides the path: a return of 0 builds
            ' the race from scratch, and any other value restores the existing copy. Otherwise the
            ' presence of the local file decides.
            If bEntornoPruebas = 0 Then
                If GetArchivoFromBase(NombreBasePartido, CodigoCompeticion, IDPartido, TipoNarracion, True) = 0 Then
                    bYaExistia = False

                    ' Cases 9 and 109 use the cycling tables, general data, teams and riders.
                    ' Every other sport uses the motor tables, general data and phrase menu.
                    Select Case DeporteElegido

                        Case 9, 109

                            Call AnadirTablasCiclismo()
                            InsertarDatosGeneralesCiclismo()
                            Call InsertarEquiposCorredores()

                            Call InsertarLideres()
                        Case Else
                            Call AnadirTablasMotor()
                            InsertarDatosGenerales()
                            Call LoadFrasesMenu()

                            If TipoEnvio = TIPO_COPIA Then
                                Call CargarPruebasMotorMySql(CodigoCompeticion, IDPartido)
                            Else
                                ' Each child of the matched race node is one session. iPart still
                                ' points at the race found by the search.
                                XmlPilotos = XmlPartido.Item(iPart).ChildNodes

                                ds = DsBaseDatos
                                dt = ds.Tables("Pruebas")
                                For j = 0 To XmlPilotos.Count - 1
                                    row = dt.NewRow

                                    ' A missing or non-numeric ORDEN attribute throws, and the
                                    ' session then gets its 1-based position in the XML as its
                                    ' order.
                                    Try
                                        row("Orden") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ORDEN").value), Integer)
                                    Catch ex As Exception
                                        row("Orden") = j + 1
                                    End Try

                                    ' The session id fills both IdPrb and PrbIdClf.
                                    row("IdPrb") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value), Integer)
                                    row("PrbIdClf") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value), Integer)
                                    row("Prueba") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PDES").value)
                                    row("Estado") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@PCES").value), Short)
                                    ' Only newly built rows force session id 1 to state 0. The
                                    ' restore paths never touch Estado of existing rows.
                                    If row("IdPrb") = 1 Then
                                        row("Estado") = 0
                                    End If

                                    ' PFEC arrives as dd-mm-yyyy, and the Mid calls reorder it to
                                    ' yyyymmdd. An empty date becomes "99-99-9999", which is
                                    ' stored as "99999999".
                                    If Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value) <> "" Then
                                        szFecha = Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value)
                                    Else
                                        szFecha = "99-99-9999"
                                    End If

                                    row("Fecha") = Mid(szFecha, 7) + Mid(szFecha, 4, 2) + Mid(szFecha, 1, 2)

                                    row("Hora") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PHOR").value)

                                    ' Builds the column names HRI1 to HRI3 and HF1 to HF3 and
                                    ' blanks each one on the new row.
                                    For i = 1 To 3
                                        row("HRI" + Trim(CStr(i))).Value = ""
                                        row("HF" + Trim(CStr(i))).Value = ""
                                    Next i

                                    dt.Rows.Add(row)

                                Next j
                                XmlPilotos = Nothing
                            End If

                    End Select
                Else
                    ' Restore path: the saved copy is loaded first, and the calendar XML then only
                    ' refreshes or adds sessions on top of it.
                    bYaExistia = True

                    Select Case DeporteElegido

                        Case 9, 109

                            Call AnadirTablasCiclismo()
                            Call RecuperarCopiaPartido()

                            Call InsertarLideres()
                        Case Else
                            Call AnadirTablasMotor()
                            Call RecuperarCopiaPartido()

                            If TipoEnvio = TIPO_COPIA Then
                                Call CargarPruebasMotorMySql(CodigoCompeticion, IDPartido)
                            Else
                                ds = DsBaseDatos

                                dt = ds.Tables("Pruebas")

                                ' XmlPilotos must be taken before the loop below, because that
                                ' loop reuses iPart as its counter and overwrites the race index.
                                XmlPilotos = XmlPartido.Item(iPart).ChildNodes

                                For iPart = 0 To XmlPilotos.Count - 1
                                    j = iPart

                                    ' Finds the session by id in the restored table. When it
                                    ' exists, only its name, date and time are refreshed, and its
                                    ' order and state are kept. Only the first match is updated.
                                    expression2 = "IdPrb=" + Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value)
                                    foundedRows2 = dt.Select(expression2)
                                    If foundedRows2.Count > 0 Then
                                        foundedRows2(0)("Prueba") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PDES").value)

                                        If Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value) <> "" Then
                                            szFecha = Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value)
                                        Else
                                            szFecha = "99-99-9999"
                                        End If

                                        foundedRows2(0)("Fecha") = Mid(szFecha, 7) + Mid(szFecha, 4, 2) + Mid(szFecha, 1, 2)

                                        foundedRows2(0)("Hora") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PHOR").value)
                                    Else
                                        ' Sessions missing from the saved copy are added as new
                                        ' rows. They start from InicializarRowDS and take their
                                        ' order from their XML position rather than ORDEN, and
                                        ' their state is copied without the id-1 override.
                                        row = dt.NewRow

                                        Call InicializarRowDS(row)
                                        row("Orden") = iPart + 1
                                        row("IdPrb") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value), Integer)
                                        row("PrbIdClf") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value), Integer)
                                        row("Prueba") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PDES").value)
                                        row("Estado") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@PCES").value), Short)

                                        If Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value) <> "" Then
                                            szFecha = Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value)
                                        Else
                                            szFecha = "99-99-9999"
                                        End If

                                        row("Fecha") = Mid(szFecha, 7) + Mid(szFecha, 4, 2) + Mid(szFecha, 1, 2)

                                        row("Hora") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PHOR").value)

                                        For i = 1 To 3
                                            row("HRI" + Trim(CStr(i))).Value = ""
                                            row("HF" + Trim(CStr(i))).Value = ""
                                        Next i

                                        dt.Rows.Add(row)
                                    End If
                                Next iPart

                                XmlPilotos = Nothing
                            End If

                    End Select
                End If
                XmlJornada = Nothing
                ' The prepared DataSet is saved on both the new and the restored path, before the
                ' editing form opens.
                Call SalvarCopiaPartido()
            Else
                ' With bEntornoPruebas not 0, the existence of the local per-race file under
                ' DiscoBase decides between building and restoring.
                If Not My.Computer.FileSystem.FileExists(NombreBasePartido) Then
                    bYaExistia = False
                    Select Case DeporteElegido

                        Case 9, 109

                            Call AnadirTablasCiclismo()
                            Call InsertarDatosGeneralesCiclismo()
                            Call InsertarEquiposCorredores()

                            Call InsertarLideres()
                        Case Else
                            Call AnadirTablasMotor()
                            Call InsertarDatosGenerales()
                            Call LoadFrasesMenu()

                            If TipoEnvio = TIPO_COPIA Then
                                Call CargarPruebasMotorMySql(CodigoCompeticion, IDPartido)
                            Else
                                XmlPilotos = XmlPartido.Item(iPart).ChildNodes

                                ds = DsBaseDatos
                                dt = ds.Tables("Pruebas")
                                For j = 0 To XmlPilotos.Count - 1
                                    row = dt.NewRow

                                    Try
                                        row("Orden") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ORDEN").value), Integer)
                                    Catch ex As Exception
                                        row("Orden") = j + 1
                                    End Try

                                    row("IdPrb") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value), Integer)
                                    row("PrbIdClf") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value), Integer)
                                    row("Prueba") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PDES").value)
                                    row("Estado") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@PCES").value), Short)
                                    If row("IdPrb") = 1 Then
                                        row("Estado") = 0
                                    End If

                                    If Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value) <> "" Then
                                        szFecha = Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value)
                                    Else
                                        szFecha = "99-99-9999"
                                    End If

                                    row("Fecha") = Mid(szFecha, 7) + Mid(szFecha, 4, 2) + Mid(szFecha, 1, 2)

                                    row("Hora") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PHOR").value)

                                    For i = 1 To 3
                                        row("HRI" + Trim(CStr(i))).Value = ""
                                        row("HF" + Trim(CStr(i))).Value = ""
                                    Next i

                                    dt.Rows.Add(row)

                                Next j
                                XmlPilotos = Nothing
                            End If

                    End Select
                    ' Only this local-file branch calls ActualizarFechaActualizacion, once on the
                    ' new path and once on the restore path.
                    Call ActualizarFechaActualizacion()
                Else
                    bYaExistia = True
                    ' ComprobarSiEsDePruebas must return 100 for the local copy to be used without
                    ' asking. Any other value asks for confirmation first.
                    If ComprobarSiEsDePruebas() <> 100 Then
                        iRes = MsgBox("Existe en tu disco una version de esta carrera/etapa que NO es de prueba (ES REAL). ¿Quieres utilizarla de pruebas?",
                                        MsgBoxStyle.YesNo, "Atención")
                        ' Answering No runs End, which ends the whole application rather than just
                        ' closing this form.
                        If iRes = MsgBoxResult.No Then
                            End
                        End If
                    End If

                    Select Case DeporteElegido

                        Case 9, 109

                            Call AnadirTablasCiclismo()
                            Call RecuperarCopiaPartido()

                            Call InsertarLideres()
                        Case Else
                            Call AnadirTablasMotor()
                            Call RecuperarCopiaPartido()

                            If TipoEnvio = TIPO_COPIA Then
                                Call CargarPruebasMotorMySql(CodigoCompeticion, IDPartido)
                            Else
                                ds = DsBaseDatos

                                dt = ds.Tables("Pruebas")
                                XmlPilotos = XmlPartido.Item(iPart).ChildNodes

                                For iPart = 0 To XmlPilotos.Count - 1
                                    j = iPart

                                    expression2 = "IdPrb=" + Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value)
                                    foundedRows2 = dt.Select(expression2)
                                    If foundedRows2.Count > 0 Then
                                        foundedRows2(0)("Prueba") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PDES").value)

                                        If Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value) <> "" Then
                                            szFecha = Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value)
                                        Else
                                            szFecha = "99-99-9999"
                                        End If

                                        foundedRows2(0)("Fecha") = Mid(szFecha, 7) + Mid(szFecha, 4, 2) + Mid(szFecha, 1, 2)

                                        foundedRows2(0)("Hora") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PHOR").value)
                                    Else
                                        row = dt.NewRow

                                        Call InicializarRowDS(row)
                                        row("Orden") = iPart + 1
                                        row("IdPrb") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value), Integer)
                                        row("PrbIdClf") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@ID").value), Integer)
                                        row("Prueba") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PDES").value)
                                        row("Estado") = CType(Trim(XmlPilotos.Item(j).SelectSingleNode("@PCES").value), Short)

                                        If Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value) <> "" Then
                                            szFecha = Trim(XmlPilotos.Item(j).SelectSingleNode("@PFEC").value)
                                        Else
                                            szFecha = "99-99-9999"
                                        End If

                                        row("Fecha") = Mid(szFecha, 7) + Mid(szFecha, 4, 2) + Mid(szFecha, 1, 2)

                                        row("Hora") = Trim(XmlPilotos.Item(j).SelectSingleNode("@PHOR").value)

                                        For i = 1 To 3
                                            row("HRI" + Trim(CStr(i))).Value = ""
                                            row("HF" + Trim(CStr(i))).Value = ""
                                        Next i

                                        dt.Rows.Add(row)
                                    End If

                                Next iPart
                                XmlPilotos = Nothing
                            End If

                    End Select
                    Call ActualizarFechaActualizacion()
                End If
                XmlJornada = Nothing
                Call SalvarCopiaPartido()
            End If

            ' Only TipoNarracion 2 reads the languages to download from the configuration file.
            If TipoNarracion = 2 Then
                Call CogerIdiomasADescargar(FicheroConfiguracion)
            End If

            ' The form is hidden while the sport's form runs modally, and it reappears when that
            ' form closes.
            Me.Visible = False

            Select Case DeporteElegido

                ' Cases 9 and 109 open the cycling form, and case 10 and any unlisted sport open
                ' FrmMain. For case 11, Categoria 1 or 14 opens FrmMain and 15 or 16 opens
                ' FrmDaytona. Any other category opens no form, although the data has already been
                ' saved.
                Case 9, 109 'ciclismo y triatlón
                    FrmTextC = New FrmCiclismo
                    FrmTextC.ShowDialog()
                    FrmTextC = Nothing

                Case 10 'rallies
                    FrmMainObj = New FrmMain
                    FrmMainObj.ShowDialog()
                    FrmMainObj = Nothing

                Case 11 'automovilismo
                    Select Case Categoria
                        Case 1, 14 ' "F1"
                            FrmMainObj = New FrmMain
                            FrmMainObj.ShowDialog()
                            FrmMainObj = Nothing
                        Case 15, 16 ' "Indycar"
                            FrmTexM = New FrmDaytona
                            FrmTexM.ShowDialog()
                            FrmTexM = Nothing
                        Case Else
                    End Select
                Case Else
                    FrmMainObj = New FrmMain
                    FrmMainObj.ShowDialog()
                    FrmMainObj = Nothing
            End Select

            Me.Visible = True
        Else
            ' Reached when no race node carries the selected id, or in copy mode when bEncontrado
            ' was not set back to True.
            Call WriteLog("FrmSelBDC.Aceptar: Error Grave, No se ha encontrado la carrera seleccionada, " & List1.SelectedItem.nombre)
            MsgBox(MensajesMotor(32), MsgBoxStyle.Critical, MensajesMotor(14))
        End If
        ' The form closes after every activation, whether the race was found or not.
        XmlFase = Nothing
        Me.Close()
    End Sub

    Private Sub BtnSalir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads List1 with the races of the chosen date and stores that date in FechaPartido as
    ''' yyyymmdd. The combo items are expected to hold dd-mm-yyyy in nombre.
    ''' </summary>
    Private Sub CbFechas_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CbFechas.SelectedIndexChanged
        Dim szFecha As String
        If CbFechas.SelectedIndex > -1 Then
            szFecha = CbFechas.SelectedItem.nombre
            Call CargarGPFechasMySql(List1, CbFechas, CodigoCompeticion, szFecha)
            FechaPartido = Mid(szFecha, 7) + Mid(szFecha, 4, 2) + Mid(szFecha, 1, 2)
        End If
    End Sub

    ''' <summary>
    ''' Fills the competition list for the chosen sport and sets captions from MensajesMotor. In
    ''' copy mode the list comes from MySQL. Otherwise it comes from the configuration file, with
    ''' TCM_09999.Xml as the fallback when that file yields nothing.
    ''' </summary>
    Private Sub FrmSelBDC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim szNombreArch, szNombre As String
        Dim i As Short
        Dim iDeporte As Short
        Dim szdiv As String

        ' Centring and then setting Top to 0 leaves the form horizontally centred against the top
        ' edge of the screen.
        Me.CenterToScreen()
        Me.Top = 0

        Frame1.Text = MensajesMotor(3)
        BtnActivar.Text = MensajesMotor(9)
        BtnSalir.Text = MensajesMotor(8)
        Me.Text = MensajesMotor(3)

        CmdDescargar.Text = "Generar todos los XML (POB, PCx) de las carreras creadas con el programa de narración en directo"

        If TipoEnvio = TIPO_COPIA Then
            Call CargarCompeticionesMySql(LstDescripcion, DeporteElegido)
        Else
            ' A return of 0 from LeerCompeticionesConfiguracion falls back to the shared
            ' competitions file. Any other value keeps what it loaded and hides the XML-generation
            ' button.
            If LeerCompeticionesConfiguracion(FicheroConfiguracion, LstDescripcion) = 0 Then
                szNombreArch = DiscoBase & "\Drasara\Config\TCM_09999.Xml"
                If My.Computer.FileSystem.FileExists(szNombreArch) Then
                    XmlConfig = New System.Xml.XmlDocument
                    ' With no resolver, the document loads without fetching external DTDs or
                    ' entities.
                    XmlConfig.XmlResolver = Nothing
                    Try
                        XmlConfig.Load(szNombreArch)
                        XmlComp = XmlConfig.SelectNodes("Competiciones/ListaCompeticiones/Competicion")
                        For i = 0 To XmlComp.Count - 1
                            ' A missing DEP attribute throws, and the outer Catch then reports the
                            ' file as unreadable, leaving any items already added in the list.
                            iDeporte = XmlComp.Item(i).SelectSingleNode("@DEP").value
                            If iDeporte = DeporteElegido Then
                                Try
                                    ' A missing DIV attribute falls back to "0".
                                    szdiv = Trim(XmlComp.Item(i).SelectSingleNode("@DIV").value)
                                Catch ex As Exception
                                    szdiv = CType(0, String)
                                End Try
                                Try
                                    ' XPath attribute names are case-sensitive, so a missing DES
                                    ' attribute is retried as "Des" before the item is skipped by
                                    ' an error.
                                    szNombre = Trim(XmlComp.Item(i).SelectSingleNode("@DES").value)
                                Catch ex2 As Exception
                                    szNombre = Trim(XmlComp.Item(i).SelectSingleNode("@Des").value)
                                End Try

                                LstDescripcion.Items.Add(New ELista(szNombre, CType(Trim(XmlComp.Item(i).SelectSingleNode("@ID").value), Integer), szdiv))
                            End If
                        Next i

                        Frame1.Text = MensajesMotor(3)
                        BtnActivar.Text = MensajesMotor(9)
                        BtnSalir.Text = MensajesMotor(8)
                        Me.Text = MensajesMotor(3)
                        CmdDescargar.Text = MensajesMotor(10)

                        ' FechaPartido starts as today's date in yyyymmdd form, but only when the
                        ' fallback file loads without error.
                        FechaPartido = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

                    Catch ex3 As Exception
                        ' A load or parse failure and a missing file both set the same captions
                        ' and show the same message with the file path.
                        Frame1.Text = MensajesMotor(3)
                        BtnActivar.Text = MensajesMotor(9)
                        BtnSalir.Text = MensajesMotor(8)
                        Me.Text = MensajesMotor(3)
                        CmdDescargar.Text = MensajesMotor(10)
                        MsgBox(MensajesMotor(31) + " " + szNombreArch, MsgBoxStyle.Critical, MensajesMotor(14))
                    End Try
                Else
                    Frame1.Text = MensajesMotor(3)
                    BtnActivar.Text = MensajesMotor(9)
                    BtnSalir.Text = MensajesMotor(8)
                    Me.Text = MensajesMotor(3)
                    CmdDescargar.Text = MensajesMotor(10)
                    MsgBox(MensajesMotor(31) + " " + szNombreArch, MsgBoxStyle.Critical, MensajesMotor(14))
                End If
            Else
                CmdDescargar.Visible = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' Selecting a competition sets the competition code, description and Categoria, then loads
    ''' today's races. Today's date in dd-mm-yyyy form is put in the combo to match the format
    ''' CargarGPFechasMySql receives from the other date handlers.
    ''' </summary>
    Private Sub LstDescripcion_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstDescripcion.SelectedIndexChanged
        Dim szFecha As String
        If LstDescripcion.SelectedIndex >= 0 Then
            CodigoCompeticion = CType(LstDescripcion.SelectedItem.indice, Integer)

            szDescripcionCompeticion = CType(LstDescripcion.SelectedItem.nombre, String)
            ' Categoria comes from the item's indicealfa and later picks the form for case 11 at
            ' activation.
            Categoria = LstDescripcion.SelectedItem.indicealfa

            szFecha = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)

            Frame2.Visible = True
            Frame2.Text = MensajesMotor(30)
            Call CargarGPFechasMySql(List1, CbFechas, CodigoCompeticion, szFecha)

            CbFechas.Text = szFecha
            ' The folder uses the same five-digit competition code as the paths built at
            ' activation.
            DirectorioADO = "\drasara\partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\"

        End If
    End Sub


    ''' <summary>
    ''' Builds dd-mm-yyyy from the picked date, as the combo does, reloads the races for that day
    ''' and stores the date as yyyymmdd.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Dim itFecha As String

        itFecha = String.Format("{0:00}", DateTimePicker1.Value.Date.Day) + "-"
        itFecha += String.Format("{0:00}", DateTimePicker1.Value.Date.Month) + "-"
        itFecha += String.Format("{0:0000}", DateTimePicker1.Value.Date.Year)

        CbFechas.Text = itFecha
        Call CargarGPFechasMySql(List1, CbFechas, CodigoCompeticion, itFecha)

        FechaPartido = Mid(itFecha, 7) + Mid(itFecha, 4, 2) + Mid(itFecha, 1, 2)

    End Sub


    ''' <summary>
    ''' Generates the XML files for every race of the chosen competition. A code of zero or below
    ''' means none is chosen, and the handler stops.
    ''' </summary>
    Private Sub CmdDescargar_Click(sender As Object, e As EventArgs) Handles CmdDescargar.Click
        Dim FrmDir As FrmSelDir2
        Dim MensajeRes As String

        If CodigoCompeticion <= 0 Then
            MsgBox("Hay que elegir una competición.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor


        ' The source format is set before the folder dialog opens, and the wait cursor stays on
        ' through both the dialog and the generation.
        iFormatoProcedencia = FORMATO_ONLINE

        FrmDir = New FrmSelDir2
        FrmDir.ShowDialog()
        FrmDir = Nothing


        ' GenerarXmlTodasCarrerasEtapas returns the text that is shown to the user as the result.
        MensajeRes = GenerarXmlTodasCarrerasEtapas(DeporteElegido, CodigoCompeticion)

        Me.Cursor = Cursors.Default

        MsgBox(MensajeRes, MsgBoxStyle.Information, "")

    End Sub
End Class
