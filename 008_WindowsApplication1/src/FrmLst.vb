''' <summary>
''' Lists active competitions for the chosen sport from the MySQL Competiciones table and runs the
''' import or generation workflow selected by the global iFormatoProcedencia. Choosing a sport sets
''' CodigoDeporte and refills Lst1 through Sacar_Competiciones, and the first Paint refills it again
''' in name order. Picking a competition either opens another dialog for calendars or squads, or
''' shows Frame2 so the user can pick a phase, matchday or date that fills LstPar with matches. Btn1
''' then runs the format's batch over the checked matches and closes the form. Selection details
''' pass through module-level globals such as lCodCSel, sCompeticionSel, iTemporadaSel and
''' lIdCElvitraSel, which are set before the dialogs open.
''' </summary>
Public Class FrmLst
    ''' <summary>
    ''' One-time guard for the Paint handler. Load sets it False so the first Paint lists
    ''' competitions, and every later repaint skips the reload.
    ''' </summary>
    Private bActivateLst As Boolean
    ''' <summary>
    ''' Competition type from GetTipoCompeticionB for the selected competition.
    ''' CbJornada_SelectedIndexChanged uses it to decide whether a phase is passed when listing
    ''' matches.
    ''' </summary>
    Private iTipoCompeticion As Short
    ''' <summary>
    ''' Toggle state for BtnSel: 0 means the next click checks all matches and 1 means it unchecks
    ''' them. It is reset to 0 whenever LstPar is refilled, so the button text matches the state.
    ''' </summary>
    Private SelTodos As Short


    Private Sub FrmLst_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Frame2 holds the phase, matchday, date and match controls. It stays hidden until a
        ' competition is picked in a format that works on a match list.
        Frame2.Visible = False
        CenterToParent()
        bActivateLst = False
        Me.Text = "Competiciones Garbeto-Elvitra"
        SelTodos = 0
        ' ojo
        SoloActualizarEstadisticas = False
        cbDep.Items.Clear()
        ' Each ELista carries display text, a numeric code read back as indice, and a text key
        ' read back as indicealfa. For these items the code becomes CodigoDeporte: 1, 101 or 16.
        cbDep.Items.Add(New ELista("Fútbol Masculino", 1, ""))
        cbDep.Items.Add(New ELista("Fútbol Femenino", 101, ""))
        cbDep.Items.Add(New ELista("Fútbol Juvenil", 16, ""))
        ' Setting the index raises cbDep_SelectedIndexChanged, which sets CodigoDeporte to 1 and
        ' fills Lst1 while the form is still loading.
        cbDep.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Because bActivateLst was reset in Load, this runs only on the first paint. The two controls
    ''' are hidden before Sacar_Competiciones runs, so a format such as FORMATO_PREVIAS can make
    ''' ChkSoloEstadisticas visible again.
    ''' </summary>
    Private Sub FrmLst_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivateLst = False Then
            bActivateLst = True
            LbDirectos.Visible = False
            ChkSoloEstadisticas.Visible = False
            Sacar_Competiciones("nbCompe")
        End If
    End Sub


    ''' <summary>
    ''' Fills Lst1 for the current iFormatoProcedencia and sets up Btn1's caption. sOrden goes
    ''' straight into ORDER BY, and callers pass either "nbCompe" or "idCompe". It runs again on
    ''' every sort toggle and sport change, so the configuration loads inside some branches repeat
    ''' each time.
    ''' </summary>
    Public Sub Sacar_Competiciones(ByVal sOrden As String)
        ' iformatoprocedencia
        ' 3010 --> casar calendario de elvitra

        Select Case iFormatoProcedencia
            Case FORMATO_PLANTILLAS, FORMATO_PLANTILLAS_EQUIPO
                ' All three known sport codes load the same list. Any other CodigoDeporte makes no
                ' call here and leaves Lst1 unchanged.
                Select Case CodigoDeporte
                    Case 1
                        ListaCompeticionesMixtas(0, 0, sOrden)
                    Case 101
                        ListaCompeticionesMixtas(0, 0, sOrden)
                    Case 16
                        ListaCompeticionesMixtas(0, 0, sOrden)
                End Select
                ' Btn1 sits one button-width to the right of Frame2's left edge. It stays hidden
                ' until a date, phase or matchday choice lists matches and makes it visible.
                Btn1.Left = Frame2.Left + Btn1.Width
                Btn1.Text = "Cargar plantillas de Elvitra"
                Btn1.Visible = False
            Case FORMATO_CALENDARIOS
                ' This branch does not touch Btn1, because the calendar-matching format acts on
                ' Lst1 selection rather than on a match list.
                ListaCompeticionesMixtas(0, 0, sOrden)
            Case FORMATO_CALENDARIOS_MANUAL
                ListaCompeticionesMixtas(0, 0, sOrden)
                Btn1.Visible = False
            Case FORMATO_FICHAS
                ' The F07 configuration is loaded before the competition list.
                CargarConfiguracionF07()
                ListaCompeticionesMixtas(0, 0, sOrden)
                Btn1.Left = Frame2.Left + Btn1.Width
                Btn1.Text = "Importar Fichas"
                Btn1.Visible = False
            Case FORMATO_COMPLETOS
                ' Level 1 is used by FORMATO_COMPLETOS, FORMATO_PREVIAS and FORMATO_POP_PO3. Each
                ' of them loads the configuration first.
                ChkSoloEstadisticas.Visible = False
                CargarConfiguracion()
                ' Level 1 lists only competitions whose idDirectosElvitra is exactly 1, not every
                ' value above 0.
                ListaCompeticionesMixtas(1, 0, sOrden)
                Btn1.Left = Frame2.Left + Btn1.Width
                Btn1.Text = "Importar partidos completos"
                Btn1.Visible = False
            Case FORMATO_IMPORTAR_CALENDARIO_ELVITRA
                ListaCompeticionesMixtas(0, 0, sOrden)
                Btn1.Left = Frame2.Left + Btn1.Width
                Btn1.Text = "Importar Calendario"
                Btn1.Visible = False
            Case FORMATO_PREVIAS
                ' Only this format shows the statistics checkbox. Resetting it to unchecked raises
                ' CheckedChanged if it was checked, which clears SoloActualizarEstadisticas.
                ChkSoloEstadisticas.Visible = True
                ChkSoloEstadisticas.CheckState = CheckState.Unchecked
                CargarConfiguracion()
                ListaCompeticionesMixtas(1, 0, sOrden)
                Btn1.Left = Frame2.Left + Btn1.Width
                Btn1.Text = "Importar alineaciones previas de partidos"
                Btn1.Visible = False
            Case FORMATO_POP_PO3
                ChkSoloEstadisticas.Visible = False
                CargarConfiguracion()
                ListaCompeticionesMixtas(1, 0, sOrden)
                Btn1.Left = Frame2.Left + Btn1.Width
                Btn1.Text = "Obtener POP,PO3 y PF5"
                Btn1.Visible = False
            Case FORMATO_F24_GRAFICO
                ChkSoloEstadisticas.Visible = False
                ' This format ignores CodigoDeporte and sOrden. Its list comes from the Servicios
                ' join and is always ordered by name.
                ListaCompeticionesGraficoAs()
                Btn1.Left = Frame2.Left + Btn1.Width
                Btn1.Text = "Procesar F24"
                Btn1.Visible = False
        End Select

    End Sub


    ''' <summary>
    ''' iNivel 0 accepts any idDirectosElvitra above 0, and any other value must match exactly. iTipoEq
    ''' 0 means no team-type filter. Only active competitions (idEstado = 0) of CodigoDeporte are
    ''' listed.
    ''' </summary>
    Public Sub ListaCompeticionesMixtas(ByVal iNivel As Short, ByVal iTipoEq As Short, ByVal sOrden As String)
        Dim rCompe As ADODB.Recordset
        Dim sSelect As String
        Dim sNbCompe As String
        Dim sIndiceAlfa As String

        ' Builds one of four WHERE clauses. Every variant ends in a complete condition, so the "
        ' AND ..." parts appended below always form valid SQL.
        If iNivel = 0 Then
            If iTipoEq = 0 Then
                sSelect = "SELECT * FROM Competiciones WHERE idDirectosElvitra > 0"
            Else
                sSelect = "SELECT * FROM Competiciones WHERE idDirectosElvitra > 0 AND idTipoEquipo = " & Trim(iTipoEq)
            End If
        Else
            If iTipoEq = 0 Then
                ' Example: iNivel 1, iTipoEq 0 and CodigoDeporte 101 give "... WHERE
                ' idDirectosElvitra = 1 AND idEstado = 0 AND idDeporte = 101 ORDER BY nbCompe".
                sSelect = "SELECT * FROM Competiciones WHERE idDirectosElvitra = " & Trim(iNivel)
            Else
                sSelect = "SELECT * FROM Competiciones WHERE idDirectosElvitra = " & Trim(iNivel) & " AND idTipoEquipo = " & Trim(iTipoEq)
            End If
        End If
        sSelect = sSelect & " AND idEstado = 0"
        sSelect = sSelect & " AND idDeporte = " & Trim(CodigoDeporte)
        ' sOrden is appended unquoted, so it must be a column of Competiciones.
        sSelect = sSelect & " ORDER BY " & sOrden
        rCompe = New ADODB.Recordset
        ' The query runs on the shared bdMySQL connection, and the recordset is read forward once
        ' and then closed.
        rCompe.Open(sSelect, bdMySQL)

        ' The list is cleared only after the query has opened, so an Open that throws leaves the
        ' previous list in place.
        Lst1.Items.Clear()

        Do While rCompe.EOF = False
            ' Display text example: idCompe 42, nbCompe "Liga", idCompeElvitra 23 and
            ' idSeasonElvitra 7 give "00042 - Liga(23-7)".
            sNbCompe = string.Format("{0:00000}", rCompe.Fields("idCompe").Value) & " - "
            sNbCompe = sNbCompe & Trim(rCompe.Fields("nbCompe").Value) & "("
            sNbCompe = sNbCompe & Trim(rCompe.Fields("idCompeElvitra").Value) & "-"
            sNbCompe = sNbCompe & Trim(rCompe.Fields("idSeasonElvitra").Value) & ")"
            ' For that row indicealfa becomes "0007-23": the season padded to four digits, a dash,
            ' then the competition id. A season of -1 or below gives "", which the calendar and
            ' squad formats in Lst1_SelectedIndexChanged reject.
            If rCompe.Fields("idSeasonElvitra").Value > -1 Then
                sIndiceAlfa = string.Format("{0:0000}", rCompe.Fields("idSeasonElvitra").Value) & "-"
                sIndiceAlfa = sIndiceAlfa & Trim(rCompe.Fields("idCompeElvitra").Value)
            Else
                sIndiceAlfa = ""
            End If
            ' indice holds idCompe, which every handler reads back as the selected competition's
            ' code.
            Lst1.Items.Add(New ELista(sNbCompe, CInt(rCompe.Fields("idCompe").Value), sIndiceAlfa))

            rCompe.MoveNext()
        Loop
        rCompe.Close()
        rCompe = Nothing
    End Sub

    ''' <summary>
    ''' Runs the batch for iFormatoProcedencia over the checked matches in LstPar.
    ''' FORMATO_PLANTILLAS, FORMATO_PLANTILLAS_EQUIPO, FORMATO_IMPORTAR_CALENDARIO_ELVITRA and
    ''' FORMATO_CALENDARIOS_MANUAL have no case here, because they act when a competition is
    ''' selected. All branches except FORMATO_CALENDARIOS and FORMATO_POP_PO3 read Lst1.SelectedItem
    ''' without a check. Btn1 only becomes visible after a competition has been chosen.
    ''' </summary>
    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Dim idSeasonElvitra As Integer
        Dim idCalElvitra As Integer
        Dim Respuesta As MsgBoxResult
        Dim idCElvitra As Integer
        Dim iCodF07 As Short
        Dim sNbBaseGenerando As String
        Dim sNbBasePartido As String
        Dim bGenerarPop As Boolean
        Dim iFormato As Short
        Dim ficF24 As String
        Dim rCompet As ADODB.Recordset
        Dim sSelect As String
        Dim sF40 As String
        Dim aCadena() As String
        Dim i As Short

        iFormato = iFormatoProcedencia
        ' DirectorioXML is cleared first and set only when a match base has the PELICULA table.
        ' The final FICHAS message therefore shows an empty folder if no XML was produced.
        DirectorioXML = ""

        Select Case iFormato
            Case FORMATO_CALENDARIOS ' casar calendario de elvitra'
                If Me.Lst1.SelectedIndex > -1 Then
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    sSelect = "SELECT idCompeElvitra, idSeasonElvitra, idDirectosElvitra FROM Competiciones "
                    ' Reads the feed identifiers stored for the selected competition, keyed by
                    ' idCompe.
                    sSelect = sSelect & " WHERE idCompe = " & Trim(Lst1.SelectedItem.indice)

                    rCompet = New ADODB.Recordset
                    rCompet.Open(sSelect, bdMySQL)

                    If rCompet.EOF = False Then
                        ' Passes idCompe together with the stored season, competition and
                        ' idDirectosElvitra values. If no row matches, nothing is matched, but the
                        ' completion message below still appears.
                        CasarCalendarioFromElvitraBase(Lst1.SelectedItem.indice, rCompet.Fields("idSeasonElvitra").Value, rCompet.Fields("idCompeElvitra").Value, rCompet.Fields("idDirectosElvitra").Value)
                    End If
                    rCompet.Close()
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    MsgBox("Proceso de casar calendario de " & Trim(Lst1.SelectedItem.nombre) & " realizado", vbInformation, "Atención")
                    ' Clearing the selection raises Lst1_SelectedIndexChanged with index -1, and
                    ' its FORMATO_CALENDARIOS case does nothing.
                    Lst1.SelectedItems.Clear()
                End If
            Case FORMATO_FICHAS  ' importar fichas
                ' In the code shown, the answer in bGenerarPop only decides whether the folder
                ' message appears at the end. XML generation below depends on the live flag and
                ' the PELICULA table.
                Respuesta = MsgBox("¿Quieres generar los archivos POP (Xml) de estas fichas?", vbYesNo, "Atención")
                If Respuesta = vbYes Then
                    bGenerarPop = True
                Else
                    bGenerarPop = False
                End If
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                sSelect = "SELECT idCompeElvitra, idSeasonElvitra FROM Competiciones "
                sSelect = sSelect & " WHERE idCompe = " & Trim(Lst1.SelectedItem.indice)
                rCompet = New ADODB.Recordset
                rCompet.Open(sSelect, bdMySQL)
                If rCompet.EOF = False Then
                    ' If the competition row is missing, both ids stay 0. They are also copied
                    ' into strGrafico2 alongside each match's idCalElvitra.
                    idSeasonElvitra = rCompet.Fields("idSeasonElvitra").Value
                    idCElvitra = rCompet.Fields("idCompeElvitra").Value
                    strGrafico2.idCompeElvitra = idCElvitra
                    strGrafico2.idSeasonElvitra = idSeasonElvitra
                End If
                rCompet.Close()

                LbProcesando.Visible = True

                For i = 0 To (LstPar.CheckedItems.Count - 1)
                    LbProcesando.Text = "Procesando " & Trim(i + 1) & "/" & Trim(LstPar.CheckedItems.Count) & ": " & LstPar.CheckedItems(i).nombre
                    LbProcesando.Refresh()
                    ' LstPar items come from ListarPartidos or ListarPartidosFaseJornada. Their
                    ' indice is the feed's match id and their indicealfa holds "#"-separated
                    ' fields.
                    idCalElvitra = LstPar.CheckedItems(i).indice
                    strGrafico2.idCalElvitra = idCalElvitra
                    ResetDatosGrafico()

                    ' Builds the F07 request from the F07URL template by replacing placeholders.
                    ' For example, match 12345 turns "=GGG" into "=12345" and "=TT" into "=F7",
                    ' then the credential placeholders are filled in. Matching "=GGG" with the
                    ' equals sign restricts the replacement to a parameter value.
                    sNbXmlElvitra = F07URL
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "=GGG", "=" & Trim(idCalElvitra))
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "=TT", "=" & Trim("F7"))
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "OMO_USER", OMO_USER)
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "OMO_PASSWORD", OMO_PASSWORD)

                    ' sNbBaseParSel and lIdParSel, used below, are globals. They are read only
                    ' after this load returns True. On False, the StringError text is shown
                    ' instead.
                    If CargarAlineacionElvitraTradicionalMySql(sNbXmlElvitra, Lst1.SelectedItem.indice, idCalElvitra) = True Then
                        sNbBaseGenerando = sNbBaseParSel

                        ' Output is produced only for a match not done live: the first "#" field
                        ' (GSDirecto) of the match item's indicealfa is 0.
                        If CShort(Split(LstPar.CheckedItems(i).indicealfa, "#")(0)) = 0 Then

                            Try
                                GrabarDatosGraficoFicha(Lst1.SelectedItem.indice)

                                ' Competition base path, e.g. competition 42 gives
                                ' "<DiscoBase>\Drasara\BasesDatos\00042.mdb".
                                szBaseCompeticion = DiscoBase & "\Drasara\BasesDatos\" & string.Format("{0:00000}", Lst1.SelectedItem.indice) & ".mdb"

                                ' The calendar entry in the competition base is updated first,
                                ' then its alignments table from the match base sNbBaseParSel,
                                ' then the calendar by the feed's match id.
                                ActualizarAtributoFichaEnCalendario(szBaseCompeticion, lIdParSel)

                                ActualizarTablaAlineaciones(szBaseCompeticion, sNbBaseParSel)

                                ' creturada directamente de Elvitra
                                ActualizarAtributoFichaEnCalendarioConIdElvitra(idCalElvitra)

                                ' The match's Access base is opened under DiscoBase. A Nothing
                                ' result is reported as a missing base, and the loop moves on.
                                bdPartidoADO = AbrirBaseAccessEnAdo(DiscoBase, sNbBaseParSel)
                                If bdPartidoADO Is Nothing Then
                                    MsgBox("No existe la base del partido: " & LstPar.CheckedItems(i).nombre & ",  descarga el partido de nuevo", vbCritical, "Atención")

                                Else
                                    ' A match base without the PELICULA table is treated as built
                                    ' by an old format and produces no XML.
                                    If Existe_Tabla(bdPartidoADO, "PELICULA") Then


                                        DirectorioXML = DiscoBase & "\Drasara\PartidosXml\"

                                        ' The service lists are assigned just before the two XML
                                        ' generation calls, in the same order FORMATO_POP_PO3
                                        ' uses.
                                        strF24.Servicios = "POP,PO3"
                                        strF24.ServiciosFin = "PF5"
                                        CrearXMLDirecto()
                                        GenerarXML_FinPartido()
                                        ActualizarAlineacionEnJugadoresTemporadas()
                                    Else
                                        MsgBox("La base del partido " & LstPar.CheckedItems(i).nombre & ", fue creada con una versión antigua. Vuelve a descargar el partido.", vbCritical, "Atención")
                                    End If
                                    ' The base is closed on both PELICULA outcomes. The Catch
                                    ' closes it only if it is still open, so a failure anywhere in
                                    ' the Try does not leave it open.
                                    bdPartidoADO.Close()
                                End If
                            Catch ex As Exception
                                ' A failure is logged with the base name and processing continues
                                ' with the next checked match.
                                WriteLog("Error generando: " & sNbBaseGenerando & ". Error: " & ex.ToString(), 1)
                                If bdPartidoADO IsNot Nothing AndAlso bdPartidoADO.State = ADODB.ObjectStateEnum.adStateOpen Then
                                    bdPartidoADO.Close()
                                End If
                            End Try

                        End If

                    Else
                        MsgBox("No se ha podido crear la ficha del partido: " & LstPar.CheckedItems(i).nombre & " ERROR: " & StringError, vbCritical, "Atención")
                    End If
                Next

                Me.Cursor = System.Windows.Forms.Cursors.Default
                LbProcesando.Visible = False

                If bGenerarPop Then
                    MsgBox("Archivos XML geneados en " & DirectorioXML & " y copiados a " & DirectorioOnline, vbInformation, "Atención")
                End If

                MsgBox("Proceso de obtención de fichas ha finalizado", vbInformation, "Atención")
                ' Every batch branch closes the form when it finishes, so another run needs the
                ' form opened again.
                Me.Close()

            Case FORMATO_COMPLETOS  ' importar resultados
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                sSelect = "SELECT idCompeElvitra, idSeasonElvitra FROM Competiciones "
                sSelect = sSelect & " WHERE idCompe = " & Trim(Lst1.SelectedItem.indice)
                rCompet = New ADODB.Recordset
                rCompet.Open(sSelect, bdMySQL)

                If rCompet.EOF = False Then
                    idSeasonElvitra = rCompet.Fields("idSeasonElvitra").Value
                    idCElvitra = rCompet.Fields("idCompeElvitra").Value
                End If
                rCompet.Close()
                '1. BAJMOS EL XML
                sF40 = BajarArchivoTipoCompeticion(idCElvitra, idSeasonElvitra, "F40")
                ActualizarJugadoresDesdeF40(CodigoDeporte, sF40)
                ' Both global flags are set True before the per-match event loads.
                bCalcularEstadisticas = True
                bObtenerFicheros = True

                LbProcesando.Visible = True
                ' DiscoBase is switched to the server drive for the loop and set back to "c:"
                ' after it.
                DiscoBase = Sacar_Unidad_Servidor_MySql()

                For i = 0 To (LstPar.CheckedItems.Count - 1)

                    LbProcesando.Text = "Procesando " & Trim(i + 1) & "/" & Trim(LstPar.CheckedItems.Count) & ": " & LstPar.CheckedItems(i).nombre
                    PartidoActivo = LstPar.CheckedItems(i).nombre
                    LbProcesando.Refresh()
                    '----------------------- cargamos el f24
                    idCalElvitra = LstPar.CheckedItems(i).indice
                    sNbXmlElvitra = F24URL
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "=GGG", "=" & Trim(idCalElvitra))
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "=TT", "=" & Trim("F24"))
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "OMO_USER", OMO_USER)
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "OMO_PASSWORD", OMO_PASSWORD)


                    ' Local file name example: competition 23, season 7 and match 12345 give
                    ' "f24-23-7-12345-eventdetails.xml".
                    ficF24 = "f24-" & Trim(idCElvitra) & "-" & Trim(idSeasonElvitra) & "-" & Trim(idCalElvitra) & "-eventdetails.xml"

                    aCadena = Split(LstPar.CheckedItems(i).indicealfa, "#")
                    ' The first "#" field of the match's indicealfa is passed as text. A return
                    ' value of 1 is reported with the global MensajeError and written to the log.
                    iCodF07 = CargarFicheroEventosMySql(sNbXmlElvitra, ficF24, aCadena(0))

                    If iCodF07 = 1 Then
                        MsgBox("No se ha podiido crear la ficha del partido: " & LstPar.CheckedItems(i).nombre & ". Error: " & MensajeError, vbCritical, "Atención")
                        WriteLog("It doesn't exit the Xml file of " & LstPar.CheckedItems(i).nombre, 1)
                    End If

                Next
                DiscoBase = "c:"
                LbProcesando.Visible = False
                Me.Cursor = System.Windows.Forms.Cursors.Default

                MsgBox("Proceso de carga de partidos completos ha finalizado", vbInformation, "Atención")
                Me.Close()

            Case FORMATO_PREVIAS ' Importar alineaciones
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


                sSelect = "SELECT idCompeElvitra, idSeasonElvitra FROM Competiciones "
                sSelect = sSelect & " WHERE idCompe = " & Trim(Lst1.SelectedItem.indice)
                rCompet = New ADODB.Recordset
                rCompet.Open(sSelect, bdMySQL)

                If rCompet.EOF = False Then
                    idSeasonElvitra = rCompet.Fields("idSeasonElvitra").Value
                    idCElvitra = rCompet.Fields("idCompeElvitra").Value
                End If
                rCompet.Close()

                LbProcesando.Visible = True

                For i = 0 To (LstPar.CheckedItems.Count - 1)

                    LbProcesando.Text = "Procesando " & Trim(i + 1) & "/" & Trim(LstPar.CheckedItems.Count) & ": " & LstPar.CheckedItems(i).nombre
                    PartidoActivo = LstPar.CheckedItems(i).nombre
                    LbProcesando.Refresh()
                    '----------------------- cargamos el f24
                    idCalElvitra = LstPar.CheckedItems(i).indice
                    ' Uses the same placeholder substitution as the other branches, with feed type
                    ' "f31" and a fixed template instead of a configured one.
                    sNbXmlElvitra = "http://omo.akamai.elvitra.net/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "=GGG", "=" & Trim(idCalElvitra))
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "=TT", "=" & Trim("f31"))
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "OMO_USER", OMO_USER)
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "OMO_PASSWORD", OMO_PASSWORD)
                    ' The local name follows the F24 pattern with an "f31-" prefix.
                    ficF24 = "f31-" & Trim(idCElvitra) & "-" & Trim(idSeasonElvitra) & "-" & Trim(idCalElvitra) & "-eventdetails.xml"

                    If iCodF07 = 1 Then
                        MsgBox("No se ha podiido crear la ficha del partido: " & LstPar.CheckedItems(i).nombre & ". Error: " & MensajeError, vbCritical, "Atención")
                        WriteLog("It doesn't exit the Xml file of " & LstPar.CheckedItems(i).nombre, 1)
                    End If

                Next

                LbProcesando.Visible = False
                Me.Cursor = System.Windows.Forms.Cursors.Default

                MsgBox("Proceso de carga de partidos completos ha finalizado", vbInformation, "Atención")
                Me.Close()

            Case FORMATO_POP_PO3
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                ' Works only from match bases already on disk. There is no competition lookup and
                ' no feed download.
                For i = 0 To (LstPar.CheckedItems.Count - 1)

                    LbProcesando.Text = "Procesando " & Trim(i + 1) & "/" & Trim(LstPar.CheckedItems.Count) & ": " & LstPar.CheckedItems(i).nombre
                    PartidoActivo = LstPar.CheckedItems(i).nombre
                    LbProcesando.Refresh()

                    ' GeNbPartidoGs maps the match id to its base name. An empty result is
                    ' reported the same way as a base that cannot be opened.
                    sNbBasePartido = GeNbPartidoGs(LstPar.CheckedItems(i).indice)

                    If sNbBasePartido <> "" Then

                        bdPartidoADO = AbrirBaseAccessEnAdo(DiscoBase, sNbBasePartido)

                        If bdPartidoADO Is Nothing Then
                            MsgBox("No existe la base del partido: " & LstPar.CheckedItems(i).nombre & ",  descarga el partido de nuevo", vbCritical, "Atención")
                        Else
                            If Existe_Tabla(bdPartidoADO, "PELICULA") Then
                                ' XML is written under DiscoBase, and then the same service lists
                                ' and generation calls as in FORMATO_FICHAS run.
                                DirectorioXML = DiscoBase & "\Drasara\PartidosXml\"

                                strF24.Servicios = "POP,PO3"
                                strF24.ServiciosFin = "PF5"
                                CrearXMLDirecto()
                                GenerarXML_FinPartido()
                            Else
                                MsgBox("La base del partido " & LstPar.CheckedItems(i).nombre & ", fue creada con una versión antigua. Vuelve a descargar el partido.", vbCritical, "Atención")
                            End If
                            bdPartidoADO.Close()
                        End If

                    Else
                        MsgBox("No existe la base del partido: " & LstPar.CheckedItems(i).nombre & ",  descarga el partido de nuevo", vbCritical, "Atención")
                    End If


                Next

                LbProcesando.Visible = False
                Me.Cursor = System.Windows.Forms.Cursors.Default

                MsgBox("El proceso de generacion de archivos ha finalizado", vbInformation, "Atención")
                Me.Close()
            Case FORMATO_F24_GRAFICO ' lo uso para bajar f24s para grafico
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                sSelect = "SELECT idCompeElvitra, idSeasonElvitra FROM Competiciones "
                sSelect = sSelect & " WHERE idCompe = " & Trim(Lst1.SelectedItem.indice)
                rCompet = New ADODB.Recordset
                rCompet.Open(sSelect, bdMySQL)

                If rCompet.EOF = False Then
                    idSeasonElvitra = rCompet.Fields("idSeasonElvitra").Value
                    idCElvitra = rCompet.Fields("idCompeElvitra").Value
                End If
                rCompet.Close()

                LbProcesando.Visible = True
                For i = 0 To (LstPar.CheckedItems.Count - 1)

                    LbProcesando.Text = "Procesando " & Trim(i + 1) & "/" & Trim(LstPar.CheckedItems.Count) & ": " & LstPar.CheckedItems(i).nombre
                    PartidoActivo = LstPar.CheckedItems(i).nombre
                    LbProcesando.Refresh()
                    '----------------------- cargamos el f24
                    idCalElvitra = LstPar.CheckedItems(i).indice

                    ' Each match is imported with the competition's season and competition ids
                    ' plus its own match id. If the lookup found no row, both ids are 0.
                    ImportarF24ParaGraficoAs(idCElvitra, idSeasonElvitra, idCalElvitra)

                Next

                LbProcesando.Visible = False
                Me.Cursor = System.Windows.Forms.Cursors.Default

                MsgBox("Proceso de carga de partidos para gráfico de Diario Ejemplo ha finalizado", vbInformation, "Atención")
                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' Reacts to a competition choice according to iFormatoProcedencia. The dialog formats need a
    ''' non-empty indicealfa and open their dialog modally once the shared globals are set. The
    ''' match-list formats show Frame2 and load phases and matchdays instead.
    ''' </summary>
    Private Sub Lst1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lst1.SelectedIndexChanged
        Dim fCompeticion As FrmImportarCal
        Dim fActPlantillas As frmActPlantillas
        Dim fCasarPartidos As FrmCasarPartidos
        Dim iFormato As Short
        Dim iLen As Short
        Dim aCadena() As String
        iFormato = iFormatoProcedencia

        Select Case iFormato
            Case FORMATO_CALENDARIOS ' casar calendario de elvitra
            Case FORMATO_CALENDARIOS_MANUAL
                If Me.Lst1.SelectedIndex > -1 Then
                    If Lst1.SelectedItem.indicealfa = "" Then
                        MsgBox("La competición elegida no esta casada con una de Elvitra. Usa el programa de Mtno. Drasara para casarlas e intentalo de nuevo.", MsgBoxStyle.Critical, "Atención")
                        Exit Sub
                    Else
                        lCodCSel = Lst1.SelectedItem.indice
                        sCompeticionSel = Lst1.SelectedItem.nombre
                        ' indicealfa is split at its first "-". For "0007-23", iLen is 5, so the
                        ' season part is "0007" and the competition part is "23".
                        iLen = InStr(Lst1.SelectedItem.indicealfa, "-")
                        iTemporadaSel = Mid(Lst1.SelectedItem.indicealfa, 1, iLen - 1)
                        lIdCElvitraSel = Mid(Lst1.SelectedItem.indicealfa, iLen + 1)
                        fCasarPartidos = New FrmCasarPartidos
                        fCasarPartidos.ShowDialog()
                        fCasarPartidos = Nothing
                    End If
                End If
            Case FORMATO_FICHAS  ' importar fichas

                If Me.Lst1.SelectedIndex > -1 Then
                    ' LstPar stays hidden until a phase, matchday or date is chosen, so matches
                    ' from a previous competition are not shown.
                    Frame2.Visible = True
                    LstPar.Visible = False
                    lCodCSel = Lst1.SelectedItem.indice
                    sCompeticionSel = Lst1.SelectedItem.nombre
                    iTipoCompeticion = GetTipoCompeticionB(lCodCSel)
                    CargarFasesJornadas(lCodCSel, iTipoCompeticion, CbFases, CbJornada)
                    ' Leagues use matchdays only. For other types the phase combo is shown, and
                    ' CbJornada stays hidden until a phase other than the indice 0 entry is
                    ' picked.
                    If iTipoCompeticion = TIPO_LIGA Then
                        CbFases.Visible = False
                        FrameJ.Text = "Selecciona jornada"
                    Else
                        CbFases.Visible = True
                        CbJornada.Visible = False
                        FrameJ.Text = "Selecciona Fase - Jornada"
                    End If
                End If
            Case FORMATO_COMPLETOS  ' importar partidos completos
                If Me.Lst1.SelectedIndex > -1 Then
                    Frame2.Visible = True
                    LstPar.Visible = False
                    lCodCSel = Lst1.SelectedItem.indice
                    sCompeticionSel = Lst1.SelectedItem.nombre
                    iTipoCompeticion = GetTipoCompeticionB(lCodCSel)
                    CargarFasesJornadas(lCodCSel, iTipoCompeticion, CbFases, CbJornada)
                    If iTipoCompeticion = TIPO_LIGA Then
                        CbFases.Visible = False
                        FrameJ.Text = "Selecciona jornada"
                    Else
                        CbFases.Visible = True
                        CbJornada.Visible = False
                        FrameJ.Text = "Selecciona Fase - Jornada"
                    End If
                End If
            Case FORMATO_POP_PO3   ' superpop del futuro
                If Me.Lst1.SelectedIndex > -1 Then
                    Frame2.Visible = True
                    LstPar.Visible = False
                    lCodCSel = Lst1.SelectedItem.indice
                    sCompeticionSel = Lst1.SelectedItem.nombre
                    iTipoCompeticion = GetTipoCompeticionB(lCodCSel)
                    CargarFasesJornadas(lCodCSel, iTipoCompeticion, CbFases, CbJornada)
                    If iTipoCompeticion = TIPO_LIGA Then
                        CbFases.Visible = False
                        FrameJ.Text = "Selecciona jornada"
                    Else
                        CbFases.Visible = True
                        CbJornada.Visible = False
                        FrameJ.Text = "Selecciona Fase - Jornada"
                    End If
                End If

            Case FORMATO_PLANTILLAS, FORMATO_PLANTILLAS_EQUIPO  ' actualizar plantillas'
                If Me.Lst1.SelectedIndex > -1 Then
                    If Lst1.SelectedItem.indicealfa = "" Then
                        MsgBox("la competición elegida no esta casada con una de Elvitra. Usa el programa de Mtno. Drasara para casarlas e intentalo de nuevo.", MsgBoxStyle.Critical, "Atención")
                        Exit Sub
                    Else
                        lCodCSel = Lst1.SelectedItem.indice
                        sCompeticionSel = Lst1.SelectedItem.nombre
                        iLen = InStr(Lst1.SelectedItem.indicealfa, "-")
                        ' When indicealfa has no "-", iLen is 0 and the season and competition
                        ' globals keep their earlier values.
                        If iLen Then
                            iTemporadaSel = Mid(Lst1.SelectedItem.indicealfa, 1, iLen - 1)
                            lIdCElvitraSel = Mid(Lst1.SelectedItem.indicealfa, iLen + 1)
                        End If
                        ' iTipoEquipo and iTipoCompeticion are set before frmActPlantillas is
                        ' shown.
                        iTipoEquipo = GetTipoEquipo(lCodCSel)
                        iTipoCompeticion = GetTipoCompeticionB(lCodCSel)
                        fActPlantillas = New frmActPlantillas
                        fActPlantillas.ShowDialog()
                        fActPlantillas = Nothing
                    End If
                End If
            Case FORMATO_IMPORTAR_CALENDARIO_ELVITRA  ' Importar calendario
                If Me.Lst1.SelectedIndex > -1 Then
                    If Lst1.SelectedItem.indicealfa = "" Then
                        MsgBox("la competición elegida no esta casada con una de Elvitra. Usa el programa de Mtno. Drasara para casarlas e intentalo de nuevo.", MsgBoxStyle.Critical, "Atención")
                        Exit Sub
                    Else
                        lCodCSel = Lst1.SelectedItem.indice
                        sCompeticionSel = Lst1.SelectedItem.nombre
                        ' A non-empty indicealfa built by the list methods always contains one
                        ' "-", so aCadena has both parts.
                        aCadena = Split(Lst1.SelectedItem.indicealfa, "-")
                        iTemporadaSel = aCadena(0)
                        lIdCElvitraSel = aCadena(1)
                        iTipoCompeticion = GetTipoCompeticionB(lCodCSel)
                        ' Only knockout competitions get the warning. The import dialog opens for
                        ' every type.
                        Select Case iTipoCompeticion
                            Case TIPO_ELIMINATORIAS
                                MsgBox("¡¡¡  CUIDADO  !!!" & vbCr & vbCr & "ESTE ES UN FORMATO ESPECIAL Y SE TIENEN QUE METER UNOS DATOS DE FORMA MANUAL" & vbCr _
                                 & vbCr & "SI NO ESTÁS SEGURO DE COMO HACERLO.. ¡NO LO HAGAS. PREGUNTA!", MsgBoxStyle.Exclamation, "")
                        End Select
                        fCompeticion = New FrmImportarCal
                        fCompeticion.ShowDialog()
                        fCompeticion = Nothing
                    End If
                End If
            Case FORMATO_PREVIAS
                If Me.Lst1.SelectedIndex > -1 Then
                    Frame2.Visible = True
                    LstPar.Visible = False
                    lCodCSel = Lst1.SelectedItem.indice
                    sCompeticionSel = Lst1.SelectedItem.nombre
                    iTipoCompeticion = GetTipoCompeticionB(lCodCSel)
                    CargarFasesJornadas(lCodCSel, iTipoCompeticion, CbFases, CbJornada)
                    If iTipoCompeticion = TIPO_LIGA Then
                        CbFases.Visible = False
                        FrameJ.Text = "Selecciona jornada"
                    Else
                        CbFases.Visible = True
                        CbJornada.Visible = False
                        FrameJ.Text = "Selecciona Fase - Jornada"
                    End If
                End If
            Case FORMATO_F24_GRAFICO
                ' f24 grafico
                If Me.Lst1.SelectedIndex > -1 Then
                    Frame2.Visible = True
                    LstPar.Visible = False
                    lCodCSel = Lst1.SelectedItem.indice
                    sCompeticionSel = Lst1.SelectedItem.nombre
                    iTipoCompeticion = GetTipoCompeticionB(lCodCSel)
                    CargarFasesJornadas(lCodCSel, iTipoCompeticion, CbFases, CbJornada)
                    If iTipoCompeticion = TIPO_LIGA Then
                        CbFases.Visible = False
                        FrameJ.Text = "Selecciona jornada"
                    Else
                        CbFases.Visible = True
                        CbJornada.Visible = False
                        FrameJ.Text = "Selecciona Fase - Jornada"
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Lists the selected competition's matches for the picked day. It needs a selected competition
    ''' because it reads Lst1.SelectedItem.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Dim iFormato As Short
        ' FechaHoy is an eight-digit year-month-day string: the year padded to four digits, and
        ' the month and day to two.
        FechaHoy = string.Format("{0:0000}", DateTimePicker1.Value.Date.Year)
        FechaHoy = FechaHoy & string.Format("{0:00}", DateTimePicker1.Value.Date.Month)
        FechaHoy = FechaHoy & string.Format("{0:00}", DateTimePicker1.Value.Date.Day)
        LstPar.Visible = True
        Btn1.Visible = True
        ' Resetting both combos raises their handlers, which return at once because the index is
        ' -1.
        CbJornada.SelectedIndex = -1
        CbFases.SelectedIndex = -1
        ListarPartidos(LstPar, Lst1.SelectedItem.indice, FechaHoy)
        BtnSel.Text = "Seleccionar todos"
        SelTodos = 0
        iFormato = iFormatoProcedencia

        Select Case iFormato
            Case FORMATO_COMPLETOS  'importar resultados'
                ' Only FORMATO_COMPLETOS shows the notice about matches done live.
                LbDirectos.Visible = True
                LbDirectos.Text = "De los partidos hechos en directo no se generan archivos XML"
            Case Else
                LbDirectos.Visible = False

        End Select

    End Sub

    ''' <summary>
    ''' A phase with indice 0 lists the competition's matches with phase and matchday 0 and skips
    ''' the matchday step. Any other phase refills CbJornada for that phase.
    ''' </summary>
    Private Sub CbFases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbFases.SelectedIndexChanged
        Dim iFormato As Short

        If Me.CbFases.SelectedIndex > -1 Then
            If CbFases.SelectedItem.indice = 0 Then
                LstPar.Visible = True
                Btn1.Visible = True
                CbJornada.Visible = False
                ListarPartidosFaseJornada(LstPar, lCodCSel, 0, 0, 7)

                BtnSel.Text = "Seleccionar todos"
                SelTodos = 0
                iFormato = iFormatoProcedencia

                Select Case iFormato

                    Case FORMATO_COMPLETOS  'importar resultados'
                        LbDirectos.Visible = True
                        LbDirectos.Text = "De los partidos hechos en directo no se generan archivos XML"
                    Case Else
                        LbDirectos.Visible = False

                End Select
            Else
                CbJornada.Visible = True
                ' Refilling CbJornada is followed by a matchday choice, which lists the matches.
                CargarJornadasFase(lCodCSel, CbFases.SelectedItem.indice, CbJornada)
            End If
        End If
    End Sub

    Private Sub CbJornada_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbJornada.SelectedIndexChanged
        Dim iFormato As Short

        If Me.CbJornada.SelectedIndex > -1 Then
            LstPar.Visible = True
            Btn1.Visible = True
            ' Leagues pass phase 0. Other types pass the selected phase, which is set because
            ' CbJornada is only shown after a phase has been picked.
            Select Case iTipoCompeticion
                Case TIPO_LIGA
                    ListarPartidosFaseJornada(LstPar, lCodCSel, 0, CbJornada.SelectedItem.indice, 7)
                Case Else
                    ListarPartidosFaseJornada(LstPar, lCodCSel, CbFases.SelectedItem.indice, CbJornada.SelectedItem.indice, 7)
            End Select
            iFormato = iFormatoProcedencia

            Select Case iFormato
                Case FORMATO_COMPLETOS  'importar resultados'
                    LbDirectos.Visible = True
                    LbDirectos.Text = "De los partidos hechos en directo no se generan archivos XML"
                Case Else
                    LbDirectos.Visible = False
            End Select
            BtnSel.Text = "Seleccionar todos"
            SelTodos = 0
        End If



    End Sub

    ''' <summary>
    ''' Checks or unchecks every match in LstPar according to SelTodos, then flips SelTodos and the
    ''' button caption.
    ''' </summary>
    Private Sub BtnSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSel.Click
        Dim i As Short

        If SelTodos = 0 Then
            BtnSel.Text = "Desseleccionar todos"
            SelTodos = 1
            For i = 0 To (LstPar.Items.Count - 1)
                LstPar.SetItemChecked(i, True)
            Next
        Else
            BtnSel.Text = "Seleccionar todos"
            SelTodos = 0
            For i = 0 To (LstPar.Items.Count - 1)
                LstPar.SetItemChecked(i, False)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Shows four message boxes of event totals counted by GetNumeroEventoFromXml from the file
    ''' named by sNbXmlElvitra. Each figure adds calls whose second argument is 0 and 1. The third
    ''' argument is 1 for the figures labelled as the home side and 2 for the visitor.
    ''' </summary>
    Public Sub RecontarDatos(ByVal sNbXmlElvitra As String)
        Dim iTiros As Short
        Dim sFrase As String
        ' iTiros is reused for each figure and overwritten before every sum.
        iTiros = (GetNumeroEventoFromXml(sNbXmlElvitra, 1, 0, 1, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 1, 1, 1, 0))
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 0, 1, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 1, 1, 0)
        sFrase = "Nº Pases del Local = " & Trim(iTiros)

        ' This sum differs from the one above only in the fourth argument, 107 instead of 0.
        iTiros = (GetNumeroEventoFromXml(sNbXmlElvitra, 1, 0, 1, 107) + GetNumeroEventoFromXml(sNbXmlElvitra, 1, 1, 1, 107))
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 0, 1, 107) + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 1, 1, 107)

        sFrase = sFrase & ". Saques de Banda: " & Trim(iTiros)

        ' This figure reuses the first-argument-2 pair from the first sum on its own.
        iTiros = GetNumeroEventoFromXml(sNbXmlElvitra, 2, 0, 1, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 1, 1, 0)
        sFrase = sFrase & ". Fueras de Juego: " & Trim(iTiros)

        MsgBox(sFrase, vbInformation, "Atención")

        iTiros = (GetNumeroEventoFromXml(sNbXmlElvitra, 1, 0, 2, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 1, 1, 2, 0))
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 0, 2, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 1, 2, 0)
        sFrase = "Nº Pases del Visitante = " & Trim(iTiros)

        iTiros = (GetNumeroEventoFromXml(sNbXmlElvitra, 1, 0, 2, 107) + GetNumeroEventoFromXml(sNbXmlElvitra, 1, 1, 2, 107))
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 0, 2, 107) + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 1, 2, 107)

        sFrase = sFrase & ". Saques de Banda: " & Trim(iTiros)

        iTiros = GetNumeroEventoFromXml(sNbXmlElvitra, 2, 0, 2, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 2, 1, 2, 0)
        sFrase = sFrase & ". Fueras de Juego: " & Trim(iTiros)

        MsgBox(sFrase, vbInformation, "Atención")

        ' Each side's total adds the 0 and 1 calls for first arguments 15, 13, 14 and 16.
        iTiros = (GetNumeroEventoFromXml(sNbXmlElvitra, 15, 0, 1, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 15, 1, 1, 0))
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 13, 0, 1, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 13, 1, 1, 0)
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 14, 0, 1, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 14, 1, 1, 0)
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 16, 0, 1, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 16, 1, 1, 0)
        sFrase = "Remates del Local = " & Trim(iTiros)

        iTiros = (GetNumeroEventoFromXml(sNbXmlElvitra, 15, 0, 2, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 15, 1, 2, 0))
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 13, 0, 2, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 13, 1, 2, 0)
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 14, 0, 2, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 14, 1, 2, 0)
        iTiros = iTiros + GetNumeroEventoFromXml(sNbXmlElvitra, 16, 0, 2, 0) + GetNumeroEventoFromXml(sNbXmlElvitra, 16, 1, 2, 0)

        sFrase = sFrase & ", Remates del Visitante = " & Trim(iTiros)
        MsgBox(sFrase, vbInformation, "Atención")

        ' The foul figures use only the second-argument-0 call for each side.
        iTiros = GetNumeroEventoFromXml(sNbXmlElvitra, 4, 0, 1, 0)
        sFrase = "Faltas cometidas por el local: " & Trim(iTiros)

        iTiros = GetNumeroEventoFromXml(sNbXmlElvitra, 4, 0, 2, 0)
        sFrase = sFrase & "Faltas cometidas por el Vistante: " & Trim(iTiros)

        MsgBox(sFrase, vbInformation, "Atención")


    End Sub

    ''' <summary>
    ''' Copies the checkbox state into the global SoloActualizarEstadisticas. Any state other than
    ''' Checked clears it.
    ''' </summary>
    Private Sub ChkSoloEstadisticas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSoloEstadisticas.CheckedChanged
        Select Case ChkSoloEstadisticas.CheckState
            Case CheckState.Checked
                SoloActualizarEstadisticas = True
            Case Else
                SoloActualizarEstadisticas = False
        End Select
    End Sub

    ''' <summary>
    ''' Re-lists competitions by id when checked and by name otherwise, running the whole
    ''' Sacar_Competiciones branch again.
    ''' </summary>
    Private Sub chkOrden_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOrden.CheckedChanged
        If chkOrden.Checked Then
            Sacar_Competiciones("idCompe")
        Else
            Sacar_Competiciones("nbCompe")
        End If
    End Sub


    Private Sub Frm1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm1.Enter

    End Sub

    ''' <summary>
    ''' Returns early at index -1 so no competition list is built without a sport. Otherwise the
    ''' item's indice (1, 101 or 16) becomes CodigoDeporte and Lst1 is re-listed in the current sort
    ''' order.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex < 0 Then
            Return
        End If
        CodigoDeporte = cbDep.SelectedItem.indice
        If chkOrden.Checked Then
            Sacar_Competiciones("idCompe")
        Else
            Sacar_Competiciones("nbCompe")
        End If
    End Sub

    ''' <summary>
    ''' Lists competitions that have a Servicios row with SiglasProducto 'EP1', with no sport or
    ''' state filter. Items have the same display text and indicealfa format as
    ''' ListaCompeticionesMixtas.
    ''' </summary>
    Public Sub ListaCompeticionesGraficoAs()
        Dim rCompe As ADODB.Recordset
        Dim sSelect As String
        Dim sNbCompe As String
        Dim sIndiceAlfa As String

        ' DISTINCT applies to the whole selected row, so a competition with several matching
        ' Servicios rows is listed once. Two columns are named idCompe, and the join condition
        ' makes them equal, so Fields("idCompe") gives the competition's code either way.
        sSelect = "SELECT DISTINCT (SER.idCompe), COM.nbCompe, COM.idCompe, COM.idSeasonElvitra, COM.idCompeElvitra FROM Servicios SER, Competiciones COM"
        sSelect = sSelect & " WHERE SiglasProducto ='EP1'"
        sSelect = sSelect & " AND COM.idCompe = SER.idCompe"
        sSelect = sSelect & " ORDER BY nbCompe"
        rCompe = New ADODB.Recordset
        rCompe.Open(sSelect, bdMySQL)

        Lst1.Items.Clear()

        Do While rCompe.EOF = False
            sNbCompe = string.Format("{0:00000}", rCompe.Fields("idCompe").Value) & " - "
            sNbCompe = sNbCompe & Trim(rCompe.Fields("nbCompe").Value) & "("
            sNbCompe = sNbCompe & Trim(rCompe.Fields("idCompeElvitra").Value) & "-"
            sNbCompe = sNbCompe & Trim(rCompe.Fields("idSeasonElvitra").Value) & ")"
            If rCompe.Fields("idSeasonElvitra").Value > -1 Then
                sIndiceAlfa = string.Format("{0:0000}", rCompe.Fields("idSeasonElvitra").Value) & "-"
                sIndiceAlfa = sIndiceAlfa & Trim(rCompe.Fields("idCompeElvitra").Value)
            Else
                sIndiceAlfa = ""
            End If
            Lst1.Items.Add(New ELista(sNbCompe, CInt(rCompe.Fields("idCompe").Value), sIndiceAlfa))

            rCompe.MoveNext()
        Loop
        rCompe.Close()
        rCompe = Nothing
    End Sub

End Class
