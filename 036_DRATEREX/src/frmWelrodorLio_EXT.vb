' Lets the user build a foreign-leagues chart in Illustrator for five fixed competitions (ids 213,
' 201, 197, 198 and 202). The user picks a horizontal or vertical layout, the leagues the chart
' holds (lstLigas), the ones to draw now (lstAhora) and the ones already emitted (lstDespues).
' Load fills the lists and round combos from datos_compe, then restores today's choices from two
' log files in the temporary templates folder. Generate validates the choices, rewrites the logs,
' copies a template, opens it through the Illustrator.Application COM object and draws each "now"
' league at its x offset. It then saves the document to the temporary and final paths. The three
' paths sFicheroOri/Des/Fin and the COM references appRef/documentRef are shared fields that these
' methods set and read in that order.
Imports System.Drawing.Printing

Public Class frmWelrodorLio_EXT
    ''' <summary>
    ''' Steps run in a fixed order: the restore at the end calls Seleccionar_Competicion, which
    ''' reads datos_compe and the round combos, so both must be loaded before
    ''' WelrodorLio_Log_Comprobar_Extranjeras runs.
    ''' </summary>
    Private Sub frmWelrodorLio_EXT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Short
        Dim IndexCM As Int32

        '--------------------------------------------------------------------------
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        '--------------------------------------------------------------------------
        'PONER LISTADO DE TIPOS DE GRÁFICOS
        '--------------------------------------------------------------------------
        cbTipoGrafico.Items.Clear()
        'WHERE EXTRANJERAS=201,197,198,202,213
        cbTipoGrafico.Items.Add(New addLista("Horizontal", OPC_LIGAS_EXTRANJERAS_HOR, 0))
        cbTipoGrafico.Items.Add(New addLista("Vertical", OPC_LIGAS_EXTRANJERAS_VER, 1))
        'SE DESACTIVAN LAS LIGAS A ELEGIR LAS LIGAS
        GroupBoxLIGAS.Enabled = False
        '--------------------------------------------------------------------------
        'CONFIGURAR EL DRAWITEM DEL LISTBOX DE LOG
        '--------------------------------------------------------------------------
        lstLog.DrawMode = DrawMode.OwnerDrawFixed
        '--------------------------------------------------------------------------
        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor
        ' A server drive of C: is shown as "Local" instead of the drive letter.
        If UCase(Unidad_Servidor) = "C:" Then
            StatusStripCAL.Items(3).Text = "Local"
        End If

        StatusStripCAL3_TEXT.Text = frmMenuWelrodorLio.lbFecha.Text
        '--------------------------------------------------------------------------
        'CARGAR LAS COMPETICIONES DEL ELRANEX
        '--------------------------------------------------------------------------
        sWhereCompe = "213,201,197,198,202"
        sLstCompe = "Inglaterra,Italia,Alemania,Francia,Portugal"
        T_idCOMPE = Split(sWhereCompe, ",")
        T_nbCOMPE = Split(sLstCompe, ",")

        lstLigas.Items.Clear()
        lstAhora.Items.Clear()
        lstDespues.Items.Clear()
        For i = 0 To T_idCOMPE.Length - 1
            ' All three lists get the same items in the same order, so index i means the same
            ' league in each; Comenzar_Grafico relies on this when it reads lstLigas and lstAhora
            ' with one index.
            lstLigas.Items.Add(New addLista(T_nbCOMPE(i), T_idCOMPE(i), 0))
            lstAhora.Items.Add(New addLista(T_nbCOMPE(i), T_idCOMPE(i), 0))
            lstDespues.Items.Add(New addLista(T_nbCOMPE(i), T_idCOMPE(i), 0))
        Next

        ' Sized to 100000 entries (10 * 10000 - 1 = 99999 as the upper bound) so competition ids
        ' such as 213 can index datos_compe directly.
        ReDim datos_compe(10 * 10000 - 1)
        ' The calendar reader is tried first; only when it returns False does Leer_Competiciones
        ' fill datos_compe.
        If Not Leer_Competiciones_Calendario() Then
            Call Leer_Competiciones()
        End If


        'Por si aquí metemos las competiciones del Calendario pendiente de emitir
        For i = 0 To T_idCOMPE.Length - 1
            ' The id is held as text from Split and converts to Int32 here; it serves both as the
            ' datos_compe index and as the Select Case key in Cargar_Jornadas.
            IndexCM = T_idCOMPE(i)
            ' NJornadas sets how many round numbers each league's two combos receive.
            Cargar_Jornadas(IndexCM, datos_compe(IndexCM).NJornadas)
        Next

        ' Re-applies any chart type, league choice and emitted marks saved earlier today.
        WelrodorLio_Log_Comprobar_Extranjeras(lstLigas, lstDespues)

        '--------------------------------------------------------------------------

    End Sub

    Private Sub lstLigas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLigas.SelectedIndexChanged
        ' SelectedIndex is -1 when the selection is cleared, and there is nothing to load then.
        If lstLigas.SelectedIndex < 0 Then
            Exit Sub
        End If
        Call Seleccionar_Competicion(lstLigas.SelectedIndex)
    End Sub
    ''' <summary>
    ''' The loop only acts when i equals iSelectedIndex, so this works on one league. The wait
    ''' cursor covers the round lookups and the path build.
    ''' </summary>
    Sub Seleccionar_Competicion(ByVal iSelectedIndex As Int16)
        Dim i As Int16, IndexCM As Int32
        Dim iJorClf, iJorCal, iJorSig As Int16
        Dim iJorEstado As Int16
        Dim iEstado As Int16

        Me.Cursor = Cursors.WaitCursor

        For i = 0 To lstLigas.Items.Count - 1
            If i = iSelectedIndex Then
                IndexCM = lstLigas.Items(i).indice
                iEstado = datos_compe(IndexCM).idEstado
                Select Case iEstado
                    Case 7
                        iJorEstado = datos_compe(IndexCM).Jornada
                    Case Else
                        iJorEstado = 0
                End Select
                ' The three round numbers start at 0 and go to both calls; the second call takes
                ' them ByVal, so it cannot change them.
                iJorClf = 0
                iJorCal = 0
                iJorSig = 0
                Call Seleccionar_Jornadas(IndexCM, datos_compe(IndexCM).idCompe, iJorClf, iJorCal, iJorSig)
                Call Seleccionar_Jornadas_Extranjeras(IndexCM, datos_compe(IndexCM).idCompe, iJorClf, iJorCal, iJorSig)

                ' With both flags False this only computes the three paths, and the text box then
                ' shows the source template the chart will start from.
                WelrodorLio_Preparar_Ficheros_Ligas_Extranjeras(False, False)
                txt_Plantilla.Text = sFicheroOri
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Maps a competition id to its current-round and next-round combos; an id outside the five
    ''' cases changes nothing.
    ''' </summary>
    Sub Cargar_Jornadas(ByVal iComUnico As Int32, ByVal iJornadas As Short)
        Select Case iComUnico
            Case 213
                Call Cargar_Jornadas_Compe(cb_ING, cb_ING_sig, iJornadas)
            Case 201
                Call Cargar_Jornadas_Compe(cb_ITA, cb_ITA_sig, iJornadas)
            Case 197
                Call Cargar_Jornadas_Compe(cb_ALE, cb_ALE_sig, iJornadas)
            Case 198
                Call Cargar_Jornadas_Compe(cb_FRA, cb_FRA_sig, iJornadas)
            Case 202
                Call Cargar_Jornadas_Compe(CB_POR, cb_POR_sig, iJornadas)
        End Select

    End Sub
    ''' <summary>
    ''' Both combos get items 1 to iJornadas, each showing the number and holding it as indice and
    ''' indice2; with iJornadas 0 or less they stay empty.
    ''' </summary>
    Sub Cargar_Jornadas_Compe(ByVal cb1 As ComboBox, ByVal cb2 As ComboBox, ByVal iJornadas As Short)
        Dim ii As Short
        Dim sStr As String

        cb1.Items.Clear()
        cb2.Items.Clear()
        For ii = 1 To iJornadas
            sStr = Trim(ii).PadLeft((CInt(((cb1.Width - 20) / 3) - ((0 - Len(Trim(ii))) / 2))))
            cb1.Items.Add(New addLista(Trim(ii), ii, ii))
            cb2.Items.Add(New addLista(Trim(ii), ii, ii))
        Next
    End Sub
    ''' <summary>
    ''' Uses the same id-to-controls mapping as Cargar_Jornadas and adds the league's text box.
    ''' </summary>
    Sub Seleccionar_Jornadas_Extranjeras(ByVal iComUnico As Int32, ByVal iCom As Int32, ByVal iJorClf As Int16, ByVal iJorCal As Int16, ByVal iJorSig As Int16)
        Select Case iComUnico
            Case 213
                Call Seleccionar_Jornadas_Compe(txt_ING, cb_ING, cb_ING_sig, iJorClf, iJorCal, iJorSig)
            Case 201
                Call Seleccionar_Jornadas_Compe(txt_ITA, cb_ITA, cb_ITA_sig, iJorClf, iJorCal, iJorSig)
            Case 197
                Call Seleccionar_Jornadas_Compe(txt_ALE, cb_ALE, cb_ALE_sig, iJorClf, iJorCal, iJorSig)
            Case 198
                Call Seleccionar_Jornadas_Compe(txt_FRA, cb_FRA, cb_FRA_sig, iJorClf, iJorCal, iJorSig)
            Case 202
                Call Seleccionar_Jornadas_Compe(txt_POR, CB_POR, cb_POR_sig, iJorClf, iJorCal, iJorSig)
        End Select

    End Sub

    ''' <summary>
    ''' The template name carries the count of checked leagues, e.g. three checked gives "..._3L". A
    ''' vertical chart with exactly two adds "_1COL" ("..._2L_1COL"), while the output name
    ''' sFicheroGRA never gets that suffix.
    ''' </summary>
    Sub WelrodorLio_Preparar_Ficheros_Ligas_Extranjeras(ByVal bCopiar As Boolean, ByVal bAbrir As Boolean)

        Dim sFicheroGRA, sFichero As String

        sFichero = "CS4_WelrodorLio_Pantillas_Ligas_Extranjeras_" & Trim(lstLigas.CheckedItems.Count) & "L"
        If cbTipoGrafico.SelectedIndex >= 0 Then
            With cbTipoGrafico.SelectedItem
                Select Case .indice
                    Case OPC_LIGAS_EXTRANJERAS_VER
                        Select Case lstLigas.CheckedItems.Count
                            Case 2
                                sFichero = sFichero & "_1COL"
                        End Select
                End Select
            End With
        End If
        sFicheroGRA = "WelrodorLio_Ligas_Extranjeras_" & Trim(lstLigas.CheckedItems.Count) & "L"

        ' If any league is marked emitted, the source is the output file in the graphics folder on
        ' C: (the same path as sFicheroFin), so work continues on the earlier chart. Otherwise the
        ' source is the original template on the server drive.
        If lstDespues.CheckedItems.Count > 0 Then
            sFicheroOri = "C:" & DIR_ELRANEX_GRAFICOS & sFicheroGRA & ".ai"
            sFicheroDes = "C:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & sFichero & ".ai"
            sFicheroFin = "C:" & DIR_ELRANEX_GRAFICOS & sFicheroGRA & ".ai"
        Else
            sFicheroOri = Unidad_Servidor & DIR_ELRANEX_PLANTILLAS_ORIGINALES & sFichero & ".ai"
            sFicheroDes = "C:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & sFichero & ".ai"
            sFicheroFin = "C:" & DIR_ELRANEX_GRAFICOS & sFicheroGRA & ".ai"
        End If


        ' Copying before opening means Illustrator edits the temporary copy and leaves the source
        ' untouched.
        If bCopiar Then
            FileCopy(sFicheroOri, sFicheroDes)
        End If

        ' Late-bound COM; appRef and documentRef stay set for the drawing routines, and
        ' btn_Generar_Click later closes the active document and clears both.
        If bAbrir Then
            ' Tell VB about AI
            appRef = CreateObject("Illustrator.Application")
            ' Open Document
            documentRef = appRef.Open(sFicheroDes, , )
        End If
    End Sub

    ''' <summary>
    ''' Log writing must come before Comenzar_Grafico: it rewrites the EDITA log starting with
    ''' today's date, and WelrodorLio_Log_Grabar_Extranjeras_Ahora then appends each league drawn
    ''' now to that file.
    ''' </summary>
    Private Sub btn_Generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar.Click

        If Not Chequear_Campos_Entrada() Then Exit Sub

        ' Makes sure the temporary folder on C: exists before the logs and the template copy are
        ' written there.
        Call Crear_Directorios("c:", DIR_ELRANEX_PLANTILLAS_TEMPORALES)

        lstLog.Items.Clear()
        Call WelrodorLio_Log_Grabar_Extranjeras(lstLigas, lstDespues)


        Call Arrancar_Illustrator_CS4()
        Call Comenzar_Grafico()

        ' The same document is saved first to the temporary path and then to the final graphics
        ' path, which a later run with emitted leagues uses as its source.
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroFin)

        ' Closes the document and drops the COM references so the next run creates fresh ones.
        appRef.ActiveDocument.Close()

        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default

        MsgBox("GRÁFICO GENERADO" & vbCr & vbCr & sFicheroFin, MsgBoxStyle.Information, "")
    End Sub
    ''' <summary>
    ''' iLig counts checked leagues from 1. In horizontal layout xIni grows by 143.5 for every
    ''' checked league, drawn or not, so each keeps its column: 28, 171.5, 315 for the first three.
    ''' Vertical layout keeps every league at 28.
    ''' </summary>
    Sub Comenzar_Grafico()
        Dim i, iLig As Int16
        Dim xIni As Single

        Call WelrodorLio_Preparar_Ficheros_Ligas_Extranjeras(True, True)
        iLig = 0
        xIni = 28
        For i = 0 To lstLigas.Items.Count - 1
            If lstLigas.GetItemChecked(i) Then
                iLig = iLig + 1
                ' Only leagues ticked in both lstLigas and lstAhora are drawn and appended to the
                ' EDITA log; checked leagues not drawn now still take their slot.
                If lstAhora.GetItemChecked(i) Then
                    Call Comenzar_Grafico_Extranjeras(Me, i, iLig, xIni)
                    Call WelrodorLio_Log_Grabar_Extranjeras_Ahora(i)
                End If
                'DAR EL PASO DE LAS SIGUIENTES LIGAS EN GENERAR UN GRÁFICO GRANDE
                With cbTipoGrafico.SelectedItem
                    Select Case .indice
                        Case OPC_LIGAS_EXTRANJERAS_HOR
                            xIni = xIni + 143.5
                        Case OPC_LIGAS_EXTRANJERAS_VER
                    End Select
                End With
            End If


        Next
    End Sub
    ''' <summary>
    ''' Draws results, standings, next round and top scorers for one league. Only the first two
    ''' routines receive the x offset. Three log lines follow, and the middle one has indice2 99 so
    ''' lstLog_DrawItem shows it in bold blue.
    ''' </summary>
    Sub Comenzar_Grafico_Extranjeras(ByVal frmGrafico As Form, ByVal iSelectedIndex As Int16, ByVal iNroLiga As Int16, ByVal iX As Single)

        Call WelrodorLio_Grafico_Extranjeras_Resultados(frmGrafico, iSelectedIndex, iNroLiga, iX)
        Call WelrodorLio_Grafico_Extranjeras_Clasificacion(frmGrafico, iSelectedIndex, iNroLiga, iX)
        Call WelrodorLio_Grafico_Extranjeras_Proxima_Jornada(frmGrafico, iSelectedIndex, iNroLiga)
        Call WelrodorLio_Grafico_Extranjeras_Pichici(frmGrafico, iSelectedIndex, iNroLiga)

        lstLog.Items.Add(New addLista("", 0, 0))
        lstLog.Items.Add(New addLista("GENERADO en  ... " & sFicheroFin & ".eps", 0, 99))
        lstLog.Items.Add(New addLista("", 0, 0))

        ' Scrolling to the last row and refreshing the form let the user watch progress while the
        ' COM drawing keeps the UI thread busy.
        lstLog.TopIndex = lstLog.Items.Count - 1

        Me.Refresh()

    End Sub


    ''' <summary>
    ''' Shows a message and returns False at the first broken rule. It returns True only when a type
    ''' is chosen and at least one league is checked. A vertical chart may have at most two leagues
    ''' and at least one league must be marked now. Every now or emitted league must be checked in
    ''' lstLigas, and no league may be both now and emitted.
    ''' </summary>
    Function Chequear_Campos_Entrada() As Boolean
        Dim bLigaEncontrado As Boolean
        Dim Nitem As Object
        Dim NLigasChecked As Int16 = 0
        Dim i, ii, iii As Int32

        Chequear_Campos_Entrada = False

        If cbTipoGrafico.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR EL TIPO DE GRÁFICO (HORIZONTAL o VERTICAL)", MsgBoxStyle.Exclamation, "")
            cbTipoGrafico.Focus()
            Exit Function
        End If

        If lstLigas.CheckedItems.Count = 0 Then
            MsgBox("DEBE DE ELEGIR TODAS LAS COMPETICIONES QUE VAN A SALIR EN EL GRÁFICO", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        ' Counting CheckedIndices gives the same number as CheckedItems.Count.
        For Each Nitem In lstLigas.CheckedIndices
            NLigasChecked = NLigasChecked + 1
        Next
        With cbTipoGrafico.SelectedItem
            Select Case .indice
                Case OPC_LIGAS_EXTRANJERAS_VER
                    If NLigasChecked > 2 Then
                        MsgBox("SI EL GRÁFICO ES VERTICAL (1 COLUMNA) NO PUEDES ELGIR MÁS DE 2 LIGAS", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
            End Select
        End With
        '-----------------------------------------------------
        'CHEQUEO DE LA OBLIGATORIEDAD DE CADA DATO
        '-----------------------------------------------------

        If lstAhora.CheckedItems.Count = 0 Then
            MsgBox("DEBE DE ELEGIR LAS COMPETICIONES QUE QUIERE SACAR AHORA", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
        'CHECKEAR SI EN LAS LIGAS ELEGIDAS PARA APARECER AHORA ESTAN EN EL LIST DE LIGAS A PROGRAMAR.
        For i = 0 To lstAhora.Items.Count - 1
            If lstAhora.GetItemChecked(i) Then
                ' The Boolean takes 0 and 1, which convert to False and True. The match is on
                ' indice (the competition id), not on list position.
                bLigaEncontrado = 0
                For ii = 0 To lstLigas.Items.Count - 1
                    If lstLigas.GetItemChecked(ii) Then
                        If lstAhora.Items(i).indice = lstLigas.Items(ii).indice Then
                            bLigaEncontrado = 1
                            Exit For
                        End If
                    End If
                Next ' ii
                If Not bLigaEncontrado Then
                    MsgBox(" La liga de " + UCase(lstAhora.Items(i).nombre) + " está marcada para sacarla AHORA y no está en la lista de gráficos a emitir", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            End If
        Next

        'CHECKEAR SI EN LAS LIGAS ELEGIDAS PARA APARECER DESPUES ESTAN EN EL LIST DE LIGAS A PROGRAMAR.
        For ii = 0 To lstDespues.Items.Count - 1
            If lstDespues.GetItemChecked(ii) Then
                bLigaEncontrado = 0
                For iii = 0 To lstLigas.Items.Count - 1
                    If lstLigas.GetItemChecked(iii) Then
                        If lstDespues.Items(ii).indice = lstLigas.Items(iii).indice Then
                            bLigaEncontrado = 1
                            Exit For
                        End If
                    End If
                Next ' ii
                If Not bLigaEncontrado Then
                    MsgBox(" La liga de " + UCase(lstDespues.Items(ii).nombre) + " está marcada como EMITIDA y no está en la lista de gráficos a emitir", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            End If
        Next
        '-------------------------------------------------------------
        'CHEQUEO SI EN LAS LIGAS ELEGIDAS PARA SACARLAS AHORA NO ESTAN YA COMO ELEGIDAS PARA DESPUES
        '-------------------------------------------------------------
        'CHECKEAR SI EN LAS LIGAS ELEGIDAS PARA APARECER AHORA ESTAN EN EL LIST DE LIGAS A PROGRAMAR.
        'OJO LO VAMOS A RESERVAR POR SI LAS DOS ÚLTIMAS LING ENTRAN EN 1 COLUMNS
        For i = 0 To lstAhora.Items.Count - 1
            If lstAhora.GetItemChecked(i) Then
                bLigaEncontrado = 0
                For ii = 0 To lstDespues.Items.Count - 1
                    If lstDespues.GetItemChecked(ii) Then
                        If lstAhora.Items(i).indice = lstDespues.Items(ii).indice Then
                            bLigaEncontrado = 1
                            Exit For
                        End If
                    End If
                Next ' ii

                If bLigaEncontrado Then
                    MsgBox(" La liga de " + UCase(lstAhora.Items(i).nombre) + " está marcada para sacarla AHORA y aparece como EMITIDA", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            End If
        Next
        '-------------------------------------------------------------
        Chequear_Campos_Entrada = True
    End Function
    ''' <summary>
    ''' Each log starts with a date line. If that line differs from sFechaHoy the file is closed and
    ''' deleted, so selections survive only within the same day. Later lines must be whole numbers
    ''' below the list's item count, as written by the save routines.
    ''' </summary>
    Sub WelrodorLio_Log_Comprobar_Extranjeras(ByVal lstLigas As CheckedListBox, ByVal lstDespues As CheckedListBox)
        'GRABAR SELECCION DE COMPETICIONES DEL ELRANEX EN FICHERO .TXT
        Dim sFic As String = ""
        Dim sLinea As String
        Dim iLiga, iLigaDespues, i As Int16


        bClf = 1 '1=> Última jornada pendiente, 0=>Gráfico editado
        bRkg = 1 '1=> Última jornada pendiente, 0=>Gráfico editado
        bRec = 1 '1=> Última jornada pendiente, 0=>Gráfico editado

        indClf = -1 '2008_JJ035 35ª Jornada
        indRkg = -1 ' 2008_JJ035 35ª Jornada
        indRec = -1 ' 2008_JJ035 35ª Jornada

        sLinea = ""
        Dim sLinea2 As String = ""
        '--------------------------------------------------
        'PLANIFICAR A LAS INICIALMENTE SELECCIONADAS
        '--------------------------------------------------
        sFic = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_EXT_PLANIF_log.txt"
        ' File number 1 serves every log routine here, so each file is closed before the next one
        ' is opened.
        If My.Computer.FileSystem.FileExists(sFic) Then
            FileOpen(1, sFic, OpenMode.Input)
            sLinea = LineInput(1)
            'LA FECHA DEL FICHERO ES LA DE HOY
            If sLinea = sFechaHoy Then
                sLinea = LineInput(1)
                'BUSCAMOS EL TIPO DE GRÁFICO-EL ÍNDICE
                For i = 0 To cbTipoGrafico.Items.Count - 1
                    ' The second line holds the chart type's indice, written by
                    ' WelrodorLio_Log_Grabar_Extranjeras. It is compared as trimmed text.
                    If Trim(cbTipoGrafico.Items(i).indice) = Trim(sLinea) Then
                        ' Setting SelectedIndex raises cbTipoGrafico_SelectedIndexChanged, which
                        ' enables the leagues group.
                        cbTipoGrafico.SelectedIndex = i
                        Exit For
                    End If
                Next
                Do While Not EOF(1) 'FIN DE ARCHIVO ?
                    sLinea = LineInput(1)
                    iLigaDespues = CShort(sLinea)
                    ' Each restored league is checked by position and then selected, which fills
                    ' its round controls and the template path.
                    lstLigas.SetItemChecked(iLigaDespues, True)
                    Call Seleccionar_Competicion(iLigaDespues)
                Loop
                FileClose(1) 'Cerrar el archivo
            Else
                FileClose(1) 'Cerrar el archivo
                My.Computer.FileSystem.DeleteFile(sFic)
            End If
        End If

        '--------------------------------------------------
        'SACARLAS AHORA
        '--------------------------------------------------

        sFic = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_EXT_EDITA_log.txt"
        ' EDITA lines are positions in lstDespues: leagues saved as emitted or appended after
        ' being drawn.
        If My.Computer.FileSystem.FileExists(sFic) Then
            FileOpen(1, sFic, OpenMode.Input)
            sLinea = LineInput(1)
            'LA FECHA DEL FICHERO ES LA DE HOY
            If sLinea = sFechaHoy Then
                Do While Not EOF(1) 'FIN DE ARCHIVO ?
                    sLinea = LineInput(1)
                    iLiga = CShort(sLinea)
                    lstDespues.SetItemChecked(iLiga, True)
                Loop
                FileClose(1) 'Cerrar el archivo
            Else
                FileClose(1) 'Cerrar el archivo
                My.Computer.FileSystem.DeleteFile(sFic)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Overwrites both logs. PLANIF holds the date, the chart type's indice and the positions of
    ''' checked lstLigas items. EDITA holds the date and the positions checked in lstDespues. With
    ''' Inglaterra and Alemania checked, PLANIF's league lines are "0" and "2".
    ''' </summary>
    Sub WelrodorLio_Log_Grabar_Extranjeras(ByVal lstLigas As CheckedListBox, ByVal lstDespues As CheckedListBox)
        Dim sFic As String
        Dim iLiga As Int16

        sFic = ""
        'GRABAR SELECCION DE COMPETICIONES DEL ELRANEX EN FICHERO .TXT
        '--------------------------------------------------------------
        'GRABAR LAS QUE ESTAN SELECCIONADAS PARA SACAR EN EL PROXIMO DIA LUNES
        '--------------------------------------------------------------
        sFic = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_EXT_PLANIF_log.txt"
        FileOpen(1, sFic, OpenMode.Output)
        PrintLine(1, sFechaHoy)
        ' Needs a selected chart type; Chequear_Campos_Entrada makes sure of that before this
        ' runs.
        PrintLine(1, Trim(cbTipoGrafico.SelectedItem.indice)) 'TIPO DE GRÁFICO
        For iLiga = 0 To lstLigas.Items.Count - 1
            If lstLigas.GetItemChecked(iLiga) Then
                ' grabar 
                PrintLine(1, Trim(CStr(iLiga)))
            End If
        Next
        FileClose(1)
        '--------------------------------------------------------------

        '--------------------------------------------------------------
        'GRABAR LAS QUE ESTAN SELECCIONADAS PARA SACAR EN ESTA JORNADA
        '--------------------------------------------------------------
        sFic = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_EXT_EDITA_log.txt"
        FileOpen(1, sFic, OpenMode.Output)
        PrintLine(1, sFechaHoy)

        For iLiga = 0 To lstDespues.Items.Count - 1
            If lstDespues.GetItemChecked(iLiga) Then
                ' grabar 
                PrintLine(1, Trim(CStr(iLiga)))
            End If
        Next
        FileClose(1)
        '--------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' indLiga is the list position from Comenzar_Grafico, the same numbering the other EDITA lines
    ''' use.
    ''' </summary>
    Sub WelrodorLio_Log_Grabar_Extranjeras_Ahora(ByVal indLiga As Int32)
        Dim sFic As String

        sFic = ""
        'GRABAR SELECCION DE COMPETICIONES DEL ELRANEX EN FICHERO .TXT
        '--------------------------------------------------------------


        sFic = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_EXT_EDITA_log.txt"
        '---------------------------------------------------------------------------
        ' Abrir el archivo para añadir la liga generada al final.
        FileOpen(1, sFic, OpenMode.Append)
        ' Appends without a date line, so the file must already start with today's date.
        ' WelrodorLio_Log_Grabar_Extranjeras writes that date earlier in the same click. On the next
        ' load these lines tick the leagues in lstDespues.
        PrintLine(1, Trim(CStr(indLiga)))

        ' Cerrar el archivo.
        FileClose(1)

    End Sub
    ''' <summary>
    ''' Colours rows by indice2: 99 gives bold blue, 77 bold red, anything else plain black. Each
    ''' bold font is disposed by Using after one row, and e.Index is -1 when there is no item to
    ''' draw.
    ''' </summary>
    Private Sub lstLog_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstLog.DrawItem
        If e.Index < 0 Then Exit Sub
        With lstLog.Items(e.Index)
            Select Case .indice2
                Case 99
                    Using fBold As New Font(e.Font, FontStyle.Bold)
                        e.Graphics.DrawString(lstLog.Items(e.Index).ToString(), fBold, Brushes.Blue, e.Bounds)
                    End Using
                Case 77
                    Using fBold As New Font(e.Font, FontStyle.Bold)
                        e.Graphics.DrawString(lstLog.Items(e.Index).ToString(), fBold, Brushes.Red, e.Bounds)
                    End Using
                Case Else
                    e.Graphics.DrawString(lstLog.Items(e.Index).ToString(), e.Font, Brushes.Black, e.Bounds)
            End Select
        End With
    End Sub
    Private Sub lstLog_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstLog.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Only warns when a vertical chart has more than two checked leagues; the blocking check is in
    ''' Chequear_Campos_Entrada. Any selection enables the leagues group.
    ''' </summary>
    Private Sub cbTipoGrafico_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTipoGrafico.SelectedIndexChanged
        Dim NLigasChecked As Int16 = 0
        Dim Nitem As Object
        For Each Nitem In lstLigas.CheckedIndices
            NLigasChecked = NLigasChecked + 1
        Next
        With cbTipoGrafico.SelectedItem
            Select Case .indice
                Case OPC_LIGAS_EXTRANJERAS_VER
                    If NLigasChecked > 2 Then
                        MsgBox("SI EL GRÁFICO ES VERTICAL (1 COLUMNA) NO PUEDES ELGIR MÁS DE 2 LIGAS", MsgBoxStyle.Exclamation, "")
                    End If
            End Select
        End With
        GroupBoxLIGAS.Enabled = True
    End Sub

End Class
