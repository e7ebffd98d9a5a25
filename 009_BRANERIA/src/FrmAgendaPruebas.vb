' Maintains a competition's schedule of events: it lists, adds, edits and deletes
' CalendarioPruebas rows for iCodCampeonato through ADODB on bdMySQL, and shows them in the DG1
' grid. Choosing a sport in cbDep reloads the dependent combos and the grid. Clicking a grid row
' copies that row back into the controls through Sacar_Datos_Prueba and switches iOpcionCal to 2,
' so the buttons offer modify and delete. Each write ends with Limpiar_Campos and
' Sacar_Calendario_Pruebas, which return to add mode. The shared flags bRefrescar and bConsultar
' stop change handlers from reloading the grid while code sets controls. The nbPrueba column packs
' six '#'-separated fields: direct flag, TV id, the row's own id, series, stadium and participant
' type.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Xml



Public Class FrmAgendaPruebas

  ''' <summary>
  ''' Index of the last clicked grid row. Sacar_Calendario_Pruebas sets it to -1 whenever it
  ''' rebuilds the grid.
  ''' </summary>
  Dim iOldselRow As Integer

  ''' <summary>
  ''' The COL_FLEXCAL_ indices must be assigned before PonerCabecerasDG runs, because that method
  ''' sizes and names the columns through them. iProcedencia 1 opens the form in add/edit mode
  ''' (iOpcionCal 1), and 2 opens it in bulk-update mode (iOpcionCal 4).
  ''' </summary>
  Private Sub FrmCalendario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    CenterToParent()

    iRowAnterior = -1

    bRefrescar = True

    ' Both boxes are computed from cbFechas, txtHorPek and NumericUpDownH by the change handlers,
    ' so the user cannot type into them.
    Txt_Utc.Enabled = False
    txtHora.Enabled = False
    ' Hour offset that the time handlers add to the combo date plus txtHorPek to produce txtHora.
    ' Sacar_Datos_Prueba subtracts it again.
    NumericUpDownH.Value = iDiferHor
    bConsultar = True


    ' The indices 0, 1 and 7 match the idEstado cases that Sacar_Calendario_Pruebas paints as
    ' S.C., DISP. and FIN.
    cbEstado.Items.Clear()
    cbEstado.Items.Add(New ELista("Sin comenzar", 0))
    cbEstado.Items.Add(New ELista("Disputandose", 1))
    cbEstado.Items.Add(New ELista("Finalizada", 7))

    ' Grid column positions. Visible columns come first and hidden id columns sit higher up.
    ' PonerCabecerasDG creates 50 columns, so every index here must stay below 50; the highest in
    ' use is 48.
    COL_FLEXCAL_FEC = 0
    COL_FLEXCAL_HOR = 1
    COL_FLEXCAL_HORAO = 2
    COL_FLEXCAL_PRU = 3
    COL_FLEXCAL_SUBPRU = 4
    COL_FLEXCAL_MOD = 5
    COL_FLEXCAL_FAS = 6
    COL_FLEXCAL_TXT = 45
    COL_FLEXCAL_RES = 8
    COL_FLEXCAL_ESP = 9
    COL_FLEXCAL_DTO = 10
    COL_FLEXCAL_IDCAL = 25
    COL_FLEXCAL_IDPRU = 26
    COL_FLEXCAL_IDMOD = 27
    COL_FLEXCAL_IDFAS = 28
    COL_FLEXCAL_IDESP = 29
    COL_FLEXCAL_IDDTO = 30
    COL_FLEXCAL_NFIN = 31
    COL_FLEXCAL_IDSUBPRU = 32
    COL_FLEXCAL_IDTV = 40
    COL_FLEXCAL_TV = 11
    COL_FLEXCAL_IDEST = 43
    COL_FLEXCAL_IDESTADIO = 46
    COL_FLEXCAL_ESTADIO = 47

    COL_FLEXCAL_IDSERIE = 44
    COL_FLEXCAL_SERIE = 7

    COL_FLEXCAL_ID_PARTICIPANTE = 48

    ' If exactly one sport loads, selecting it here raises cbDep_SelectedIndexChanged, which fills
    ' the rest of the form straight away.
    Cargar_Deportes(Nothing, cbDep, "C", "(1,2,3,5)")
    If cbDep.Items.Count = 1 Then cbDep.SelectedIndex = 0

    Cargar_Fases(Nothing, cbFas, "C")

    Select Case iProcedencia
      Case 1
        iOpcionCal = 1
      Case 2
        iOpcionCal = 4
    End Select
    ' Puts btnActualizar exactly over btnAñadir. Mode 4 shows only btnActualizar, and the other
    ' modes keep it hidden, so the two never overlap on screen.
    btnActualizar.Top = btnAñadir.Top
    btnActualizar.Left = btnAñadir.Left

    Activar_Desactivar_Botones()


    PonerCabecerasDG()
    ' Fills cbFechas at startup. Picking a sport later clears the combo and refills it through
    ' Cargar_Fechas for that sport only.
    Cargar_Fechas_Todas(cbFechas)

    Cargar_TVs(Nothing, CbTv, "C")

    ' No row is selected yet, so the modify, delete and results handlers have no grid row to read.
    iRowActual = -1
    iRowAnterior = -1
  End Sub
  ''' <summary>
  ''' Fills cbFechas from the Noticias rows of section 3000 for this competition and sport. Each
  ''' Noticia value is a comma list of 'a|b' pairs, and entries equal to "0" are skipped. The text
  ''' shown is b-a-idAccion, while the stored indice is idAccion &amp; a &amp; b. The time handlers
  ''' read that indice as four year digits, two month digits and two day digits, so a and b must
  ''' already be two characters each.
  ''' </summary>
  Public Sub Cargar_Fechas(ByVal iDeporte As Integer)
    Dim strNoticia, stridAccion As String


    sql = "SELECT * FROM Noticias WHERE idCompe = " & Trim(iCodCampeonato)
    sql = sql & " AND idSeccion = " & Trim(3000)
    sql = sql & " AND idDeporte = " & Trim(iDeporte)

    Dim array(), arrayRes() As String
    Dim i As Short


    Dim Rs_Evento As ADODB.Recordset = New ADODB.Recordset
    Rs_Evento.Open(sql, bdMySQL)
    Do While Not Rs_Evento.EOF

      ' Split fails if Noticia is DBNull. An entry without a '|' throws when arrayRes(1) is read.
      array = Split(Rs_Evento.Fields("Noticia").Value, ",")
      For i = 0 To array.Length - 1
        If array(i) <> "0" Then
          arrayRes = Split(array(i), "|")

          strNoticia = String.Format("{0:00}", arrayRes(1)) & "-" & String.Format("{0:00}", arrayRes(0)) & "-" & Trim(Rs_Evento.Fields("idAccion").Value) 'Dia-Mes-Hora
          stridAccion = Trim(Rs_Evento.Fields("idAccion").Value) & String.Format("{0:00}", arrayRes(0)) & String.Format("{0:00}", arrayRes(1))
          cbFechas.Items.Add(New EListaChar(strNoticia, stridAccion))
        End If
      Next

      Rs_Evento.MoveNext()
    Loop
    Rs_Evento.Close()
    Rs_Evento = Nothing
  End Sub
  ''' <summary>
  ''' Cleared combos raise this event with index -1, so the early exit skips the reload while the
  ''' combo is being reset.
  ''' </summary>
  Private Sub cbDep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged

    If cbDep.SelectedIndex < 0 Then Exit Sub 'INICIALIZANDO

    ' Controls are cleared before the sport's lists are reloaded, so no selection from the
    ' previous sport remains against the new lists.
    Limpiar_Campos()
    Cargar_Pruebas(cbDep.Items(cbDep.SelectedIndex).indice, Nothing, cbPru, "C")

    cbFechas.Items.Clear()
    Cargar_Fechas(cbDep.Items(cbDep.SelectedIndex).indice)

    Cargar_Estadios(Nothing, CbEstadios, "C", cbDep.SelectedItem.indice)

    ' The grid reloads here, before idTipoDeporte is updated below.
    Sacar_Calendario_Pruebas()
    Cargar_SeriesGrupos(cbDep.SelectedItem.indice, 0, Nothing, CbSerie, "C")

    ' Reads the sport's concept row of type 36. Its Where_in value must hold at least four '#'
    ' parts: part 2 feeds the modality combo and part 3 becomes the global idTipoDeporte, which
    ' btnXml_Click also uses.
    sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(36)
    sql = sql & " AND idConcepto = " & Trim(cbDep.SelectedItem.Indice)

    Dim array() As String

    Dim strWhereIn As String
    Dim rsConsulta As ADODB.Recordset = New ADODB.Recordset
    rsConsulta.Open(sql, bdMySQL)

    ' With no concept row, the modality combo and idTipoDeporte keep their values from the
    ' previous sport.
    If rsConsulta.EOF Then
      MsgBox("ERROR. NO ENCUENTRA EL DEPORTE CON ID: " & Trim(cbDep.SelectedItem.Indice), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
      rsConsulta.Close()
      rsConsulta = Nothing
      Exit Sub
    End If

    strWhereIn = Trim(rsConsulta.Fields("Where_in").Value)
    array = Split(strWhereIn, "#")    'id, Abr, iIdElvitraModalidad, iTipoProceso
    idTipoDeporte = array(3)

    ' Types 1 and 5 let the user pick a prueba. Type 4 locks cbPru and shows PARTIDO. Any other
    ' type leaves cbPru as it was.
    Select Case idTipoDeporte
      Case 1, 5
        cbPru.Enabled = True
      Case 4
        cbPru.Enabled = False
        cbPru.Text = "PARTIDO"

    End Select
    rsConsulta.Close()
    rsConsulta = Nothing

    Cargar_Combo_Modalidad(array(2), cbMod)

    ' Rebuilds the final-number list for the new sport. The list is empty unless the sport's
    ' indice is 41.
    Puesto_Final()


  End Sub

  ''' <summary>
  ''' Inserts one schedule row after validation. The insert is refused when a row with the same
  ''' sport, prueba, sub-prueba, modality, phase, date and hour already exists.
  ''' </summary>
  Private Sub btnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAñadir.Click

    If Not Comprobar_Datos_Entrada() Then Exit Sub

    '--AÑADIR EN LA TABLA CalendarioPruebas
    sql = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
    sql = sql & " AND idCal = " & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
    sql = sql & " AND idPrueba = " & Trim(cbPru.Items(cbPru.SelectedIndex).indice)

    ' No sub-prueba selected matches rows stored with idPruebaUnico 0, which is the same default
    ' the insert writes below.
    If cbSubPru.SelectedIndex = -1 Then
      sql = sql & "   AND idPruebaUnico   = 0"
    Else
      sql = sql & "   AND idPruebaUnico   = " & Trim(cbSubPru.Items(cbSubPru.SelectedIndex).indice)
    End If

    sql = sql & "   AND session_id_GSM = " & Trim(cbMod.Items(cbMod.SelectedIndex).indice)
    sql = sql & "   AND Jornada        = " & Trim(cbFas.Items(cbFas.SelectedIndex).indice)
    ' Date and hour go in as parameters, split out of the txtHora text by GetFechaHoraSinGuiones
    ' with part 1 for the date and part 2 for the hour.
    sql = sql & "   AND Fecha        = ?"
    sql = sql & "   AND Hora         = ?"

    Dim strFechaBus As String = GetFechaHoraSinGuiones(txtHora.Text, 1)
    Dim strHoraBus As String = GetFechaHoraSinGuiones(txtHora.Text, 2)

    Dim cmdEvento As ADODB.Command = New ADODB.Command
    cmdEvento.ActiveConnection = bdMySQL
    cmdEvento.CommandText = sql
    cmdEvento.CommandType = ADODB.CommandTypeEnum.adCmdText
    ' Math.Max keeps the parameter size at least 1 when txtHora is empty and the split returns an
    ' empty string.
    cmdEvento.Parameters.Append(cmdEvento.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(strFechaBus)), strFechaBus))
    cmdEvento.Parameters.Append(cmdEvento.CreateParameter("Hora", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(strHoraBus)), strHoraBus))

    Dim Rs_Evento As ADODB.Recordset = New ADODB.Recordset
    ' The duplicate check uses an updatable dynamic cursor, so the same empty recordset receives
    ' the new row through AddNew below.
    Rs_Evento.Open(cmdEvento, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
    If Rs_Evento.EOF = False Then
      MsgBox("YA EXISTE ESTA PRUEBA CON LA MISMA HORA", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Rs_Evento.Close()
      Rs_Evento = Nothing
      Exit Sub
    End If

    Rs_Evento.AddNew()

    Rs_Evento.Fields("idCompe").Value = iCodCampeonato

    Rs_Evento.Fields("idCal").Value = cbDep.Items(cbDep.SelectedIndex).indice
    Rs_Evento.Fields("idPrueba").Value = cbPru.Items(cbPru.SelectedIndex).indice

    '
    Dim strIdTipoPArticipante, sNomPrueba As String

    ' Participant type is read from the prueba's concept row (type 37). An empty result is stored
    ' later as "0".
    strIdTipoPArticipante = GetParamConcepto(37, cbPru.SelectedItem.indice, "idTipoParticipante")

    Rs_Evento.Fields("session_id_GSM").Value = cbMod.Items(cbMod.SelectedIndex).indice
    sNomPrueba = cbPru.Items(cbPru.SelectedIndex).nombre
    Select Case cbMod.Items(cbMod.SelectedIndex).indice
      Case Is = 1, 4 : sNomPrueba = sNomPrueba & " (mas.)"
      Case Is = 2, 5 : sNomPrueba = sNomPrueba & " (fem.)"
      Case Else : sNomPrueba = sNomPrueba & " (mix.)"
    End Select
    '
    Rs_Evento.Fields("Orden").Value = 0
    ' Orden defaults to 0 and takes the chosen final number only when cbNroFinal has a selection.
    If cbNroFinal.SelectedIndex >= 0 Then Rs_Evento.Fields("Orden").Value = cbNroFinal.Items(cbNroFinal.SelectedIndex).indice

    Rs_Evento.Fields("idPruebaUnico").Value = 0
    If cbSubPru.SelectedIndex <> -1 Then
      Rs_Evento.Fields("idPruebaUnico").Value = cbSubPru.Items(cbSubPru.SelectedIndex).indice
      sNomPrueba = sNomPrueba & ". " & cbSubPru.Items(cbSubPru.SelectedIndex).nombre
      ' A sub-prueba whose indicealfa is "1" overrides Orden with 99, even when a final number was
      ' chosen above.
      If cbSubPru.SelectedItem.indicealfa = "1" Then Rs_Evento.Fields("Orden").Value = 99 'Se visualiza el último en la zona pública--ESTA OBSOLETO MIRAR ORDEN
    End If

    Rs_Evento.Fields("Fecha").Value = GetFechaHoraSinGuiones(txtHora.Text, 1)
    Rs_Evento.Fields("Hora").Value = GetFechaHoraSinGuiones(txtHora.Text, 2)
    Rs_Evento.Fields("FechaUTC").Value = Trim(Txt_Utc.Text)

    ' Phase mapping: indice 0 is stored as Jornada 1 with DesUTC "3", indice 1 as Jornada 1 with
    ' DesUTC "1", and any other indice N as Jornada N with DesUTC " 0". Sacar_Calendario_Pruebas
    ' uses DesUTC "3" to show phase 0 again instead of phase 1.
    Select Case cbFas.Items(cbFas.SelectedIndex).Indice
      Case Is = 0   'todas
        Rs_Evento.Fields("Jornada").Value = 1
        Rs_Evento.Fields("DesUTC").Value = "3"
      Case Is = 1   'Primera
        Rs_Evento.Fields("Jornada").Value = cbFas.Items(cbFas.SelectedIndex).indice
        Rs_Evento.Fields("DesUTC").Value = "1"

      Case Else     'Ronda , Grupo , Final
        Rs_Evento.Fields("Jornada").Value = cbFas.Items(cbFas.SelectedIndex).indice
        Rs_Evento.Fields("DesUTC").Value = " 0"
    End Select

    Rs_Evento.Fields("abrPrueba").Value = Trim(txtEvento.Text)

    If chkESP.Checked Then
      Rs_Evento.Fields("ChkPuntua").Value = 1
    Else
      Rs_Evento.Fields("ChkPuntua").Value = 0
    End If

    Dim strDatosPrueba As String

    '1#59#0#0 => 1 DIRECTO OK#idTv#id POLLA-id CALENDARIO
    If chkDTO.Checked Then
      strDatosPrueba = "1"
    Else
      strDatosPrueba = "0"
    End If

    '24/06/2010 CALENDARIO. ESTADO DE LA PRUEBA. OBSOLETO.
    Rs_Evento.Fields("idEstado").Value = 0


    'TELEVISION
    If CbTv.SelectedIndex <> -1 Then
      ' Second field is the TV id, or 0 when no channel is chosen.
      strDatosPrueba = strDatosPrueba & "#" & Trim(CbTv.SelectedItem.indice)
    Else
      strDatosPrueba = strDatosPrueba & "#0"
    End If

    ' The first two fields are kept apart so the row id can be placed between them and the
    ' remaining fields once it exists.
    Dim strDatosCabecera As String = strDatosPrueba
    strDatosPrueba = ""
    ' CbSerie and CbEstadios are known to have a selection here, because Comprobar_Datos_Entrada
    ' rejects empty ones.
    strDatosPrueba = strDatosPrueba & "#" & Trim(CbSerie.SelectedItem.indice)

    strDatosPrueba = strDatosPrueba & "#" & Trim(CbEstadios.SelectedItem.indice)

    If strIdTipoPArticipante = "" Then
      strDatosPrueba = strDatosPrueba & "#" & "0"
    Else
      strDatosPrueba = strDatosPrueba & "#" & Trim(strIdTipoPArticipante)
    End If

    ' The database assigns id only when Update runs, so the row is first saved with 0 in the third
    ' field. Example: direct on, TV 12, series 3, stadium 8, no participant type gives
    ' "1#12#0#3#8#0".
    Rs_Evento.Fields("nbPrueba").Value = strDatosCabecera & "#0" & strDatosPrueba

    Rs_Evento.Update()
    ' Second save puts the new id in the third field, giving for example "1#12#45#3#8#0".
    ' Sacar_Calendario_Pruebas and btnModificar_Click rely on this six-field layout.
    Rs_Evento.Fields("nbPrueba").Value = strDatosCabecera & "#" & Trim(Rs_Evento.Fields("id").Value) & strDatosPrueba
    Rs_Evento.Update()

    Rs_Evento.Close()
    Rs_Evento = Nothing


    txtEvento.Text = ""
    cbNroFinal.SelectedIndex = -1

    ' Clears the form, returns to add mode and reloads the grid so the new row appears in date and
    ' hour order.
    Limpiar_Campos()
    Sacar_Calendario_Pruebas()

  End Sub
  ''' <summary>
  ''' Checks the inputs in a fixed order. The first problem found shows its message and returns
  ''' False, so only one message appears per click.
  ''' </summary>
  Public Function Comprobar_Datos_Entrada() As Boolean

    Comprobar_Datos_Entrada = False
    '1) DEPORTPE SELECCIONADO
    If cbDep.SelectedIndex = -1 Then
      MsgBox("DEBE INDICAR EL DEPORTE", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function
    End If

    '2) MODADLIDAD  SELECCIONADA
    If cbMod.SelectedIndex = -1 Then
      MsgBox("DEBE INDICAR LA MODALIDAD DEL DEPORTE", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function
    End If

    '2) PRUEBA SELECCIONADA
    If cbPru.SelectedIndex = -1 Then
      MsgBox("DEBE INDICAR LA PRUEBA", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")

      Exit Function
    End If

    ' A sub-prueba is required only when the chosen prueba has any sub-pruebas loaded.
    If cbSubPru.Items.Count > 0 Then
      If cbSubPru.SelectedIndex = -1 Then
        MsgBox("DEBE INDICAR LA SUBPRUEBA", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
        Exit Function
      End If
    End If

    '3) FASE DE LA PRUEBA
    If cbFas.SelectedIndex = -1 Then
      MsgBox("DEBE INDICAR LA FASE", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function
    End If
    '4) PRUEBA SELECCIONADA
    If cbFechas.SelectedIndex = -1 Then
      MsgBox("DEBE INDICAR LA FECHA", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function
    End If

    '5) HORA PEKEÑA

    If Trim(txtHorPek.Text) = "" Then
      MsgBox("DEBE INTRODUCIR LA HORA EN FORMATO HHMM", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function

    End If

    ' Only the length is checked here. Non-digit text still fails later, when the time handlers
    ' convert it.
    If Len(txtHorPek.Text) <> 4 Then
      MsgBox("DEBE INTRODUCIR LA HORA HHMM", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function

    End If

    '6) HORA GRANDE
    If txtHora.Text <> "" AndAlso Len(txtHora.Text) <> 16 Then
      MsgBox("DEBE INTRODUCIR LA HORA EN FORMATO aaaa-mm-ddThh:mm", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function

    End If

    If CbSerie.SelectedIndex = -1 Then
      MsgBox("DEBE ELEGIR UNA SERIE/GRUPO", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function
    End If

    If CbEstadios.SelectedIndex = -1 Then
      MsgBox("DEBE ELEGIR UN ESTADIO", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Exit Function
    End If

    Comprobar_Datos_Entrada = True
  End Function
  ''' <summary>
  ''' Rebuilds DG1 from CalendarioPruebas joined to the type-37 concepts that hold prueba names. A
  ''' filter is added only when its checkbox is ticked and its combo has a selection. Rows come
  ''' sorted by date, hour, modality, prueba and sub-prueba.
  ''' </summary>
  Public Sub Sacar_Calendario_Pruebas()
    'SACAR EL CALENDARIO DE LAS PRUEBAS QUE CUMPLEN LOS ARGUMENTOS RECIBIDOS

    Dim rs_CA As ADODB.Recordset = Nothing
    Try
      Dim strFecha, idxml, idTVDto As String
      Dim arrayDto() As String

      ' Any row index from the old grid becomes invalid once the rows are cleared, so both
      ' trackers return to -1.
      iOldselRow = -1
      iRowAnterior = -1
      DG1.Rows.Clear()

      Dim mnuItem As DataGridViewImageCell

      sql = "SELECT CPR.*, CON.nbConcepto FROM CalendarioPruebas CPR, Conceptos CON"
      sql = sql & " WHERE idCompe = " & Trim(iCodCampeonato)

      If chkDep.Checked Then
        If cbDep.SelectedIndex >= 0 Then
          sql = sql & " AND  CPR.idCal    = " & Trim(cbDep.Items(cbDep.SelectedIndex).indice)
        End If
      End If

      If chkPru.Checked Then
        If cbPru.SelectedIndex >= 0 Then
          sql = sql & "   AND CPR.idPrueba     = " & Trim(cbPru.Items(cbPru.SelectedIndex).indice)
        End If
      End If
      If chkMod.Checked Then
        If cbMod.SelectedIndex <> -1 Then sql = sql & " AND CPR.session_id_GSM = " & Trim(cbMod.Items(cbMod.SelectedIndex).indice)
      End If

      If chkFec.Checked Then
        If cbFechas.SelectedIndex >= 0 Then
          ' Fecha is compared as text with the cbFechas indice, because rows store the date in the
          ' same eight-digit form.
          sql = sql & "   AND CPR.Fecha  = """ & Trim(cbFechas.Items(cbFechas.SelectedIndex).indice) & """"
        End If
      End If

      If chkFas.Checked Then
        If cbFas.SelectedIndex >= 0 Then sql = sql & "   AND CPR.Jornada = " & Trim(cbFas.Items(cbFas.SelectedIndex).indice)
      End If

      sql = sql & " AND CON.idTipo = " & Trim(37)
      sql = sql & " AND CON.idConcepto = CPR.idPrueba"
      sql = sql & " ORDER BY CPR.Fecha, CPR.Hora, CPR.session_id_GSM, CPR.idPrueba, CPR.idPruebaUnico"

      rs_CA = New ADODB.Recordset
      rs_CA.Open(sql, bdMySQL)
      Do While Not rs_CA.EOF

        DG1.Rows.Add()

        'FECHA
        If Not IsDBNull(rs_CA.Fields("Fecha").Value) Then
          ' Stored date yyyymmdd is shown as dd-mm-yyyy. Sacar_Datos_Prueba reverses this with
          ' Mid(…,7,4), Mid(…,4,2) and Mid(…,1,2).
          strFecha = Mid(rs_CA.Fields("Fecha").Value, 7, 2) & "-" & Mid(rs_CA.Fields("Fecha").Value, 5, 2) & "-" & Mid(rs_CA.Fields("Fecha").Value, 1, 4)
        Else
          strFecha = ""
        End If

        Dim strAbrModalidad As String
        strAbrModalidad = GetAbrConcepto(39, rs_CA.Fields("session_id_GSM").Value)


        'ID XML DEL CONCEPTO DE LA AGENDA
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDCAL).Value = Trim(rs_CA.Fields("id").Value)

        'FECHA INTRODUCIDA ON LA CALCULADORA
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_FEC).Value = strFecha

        'HORA LOCAL
        If Not IsDBNull(rs_CA.Fields("Hora").Value) Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_HOR).Value = Trim(rs_CA.Fields("Hora").Value)
        End If

        'HORA DE OFICINA
        If Not IsDBNull(rs_CA.Fields("FechaUTC").Value) Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_HORAO).Value = Trim(rs_CA.Fields("FechaUTC").Value)
        End If

        'NOMBRE DE LA PRUEBA
        If Not IsDBNull(rs_CA.Fields("idPrueba").Value) Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_PRU).Value = Trim(rs_CA.Fields("nbConcepto").Value)
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDPRU).Value = Trim(rs_CA.Fields("idPrueba").Value)
        End If

        If Not IsDBNull(rs_CA.Fields("session_id_GSM").Value) Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_MOD).Value = Trim(strAbrModalidad)
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDMOD).Value = Trim(rs_CA.Fields("session_id_GSM").Value)
        End If

        ' Jornada is used directly as an index into array_Titulos_Fases, so every stored Jornada
        ' must fall inside that array.
        If Not IsDBNull(rs_CA.Fields("Jornada").Value) Then
          Select Case rs_CA.Fields("Jornada").Value
            Case Is = 1   'Primera

              ' A row saved with phase 0 has Jornada 1 and DesUTC "3". This branch shows it under
              ' title 0 with id "0", so Sacar_Datos_Prueba selects phase 0 again.
              If Not IsDBNull(rs_CA.Fields("DesUTC").Value) Then
                Select Case Trim(rs_CA.Fields("DesUTC").Value)
                  Case Is = "3"
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_FAS).Value = Trim(array_Titulos_Fases(0))
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDFAS).Value = "0"
                  Case Else
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_FAS).Value = Trim(array_Titulos_Fases(rs_CA.Fields("Jornada").Value))
                    DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDFAS).Value = Trim(rs_CA.Fields("Jornada").Value)
                End Select
              Else
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_FAS).Value = Trim(array_Titulos_Fases(rs_CA.Fields("Jornada").Value))
                DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDFAS).Value = Trim(rs_CA.Fields("Jornada").Value)
              End If

            Case Else     'Ronda , Grupo , Final
              DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_FAS).Value = Trim(array_Titulos_Fases(rs_CA.Fields("Jornada").Value))
              DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDFAS).Value = Trim(rs_CA.Fields("Jornada").Value)
          End Select
        End If


        'TEXTO DEL EVENTO
        If Not IsDBNull(rs_CA.Fields("abrPrueba").Value) Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TXT).Value = Trim(rs_CA.Fields("abrPrueba").Value)
        End If

        'ESPAÑOLES
        If Not IsDBNull(rs_CA.Fields("ChkPuntua").Value) Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDESP).Value = Trim(rs_CA.Fields("ChkPuntua").Value)
        End If

        '
        arrayDto = Split(Trim(rs_CA.Fields("nbPrueba").Value), "#")  '1#idTV#id POLLA-id CALENDARIO
        idxml = arrayDto(0)
        idTVDto = arrayDto(1)  'Id de la television (EUROSPORT-4)

        ' Rows with only five fields show "0" as participant type.
        If UBound(arrayDto) >= 5 Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_ID_PARTICIPANTE).Value = Trim(arrayDto(5))  'Jugador-Equipo
        Else
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_ID_PARTICIPANTE).Value = "0"  'Sin codigificar
        End If

        'DIRECTO
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDDTO).Value = idxml


        If Not IsDBNull(rs_CA.Fields("Orden").Value) Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_NFIN).Value = Trim(rs_CA.Fields("Orden").Value)

          Dim iPos As Short
          ' Appends " / " plus the name of the cbNroFinal item whose indice equals Orden. The
          ' search starts at item 0.
          For iPos = 0 To cbNroFinal.Items.Count - 1
            If cbNroFinal.Items(iPos).indice = rs_CA.Fields("Orden").Value Then
              DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TXT).Value = DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TXT).Value + " / " + cbNroFinal.Items(iPos).nombre
              Exit For
            End If
          Next
        End If

        If Not IsDBNull(rs_CA.Fields("idPruebaUnico").Value) Then
          DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDSUBPRU).Value = Trim(rs_CA.Fields("idPruebaUnico").Value)
          ' A sub-prueba name is looked up (concept type 38) only for a non-zero id. Rows stored
          ' with 0 leave that cell empty.
          If rs_CA.Fields("idPruebaUnico").Value > 0 Then
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_SUBPRU).Value = GetNbConcepto(38, rs_CA.Fields("idPruebaUnico").Value)
          End If
        End If
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_TV).Value = GetNbTVFromMySql(idTVDto)
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDTV).Value = Trim(idTVDto)


        ' Series and stadium names are resolved from their ids through concept type 47 and
        ' GetNbEstadioFromMySql.
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDSERIE).Value = arrayDto(3)
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_SERIE).Value = GetNbConcepto(47, arrayDto(3))


        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDESTADIO).Value = arrayDto(4)
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_ESTADIO).Value = GetNbEstadioFromMySql(arrayDto(4))


        '24/06/2010 CALENDARIO. ESTADO DE LA PRUEBA. OBSOLETO
        DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_IDEST).Value = rs_CA.Fields("idEstado").Value
        ' Only states 0, 1 and 7 get a label and a colour. Any other idEstado leaves the RES cell
        ' blank.
        Select Case rs_CA.Fields("idEstado").Value
          Case Is = 0 'sin comenzar
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "S.C."
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Green
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White
          Case Is = 1 'Disputandose
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "DISP."
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Orange
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White

          Case Is = 7 'Terminada
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Value = "FIN"
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.BackColor = Color.Red
            DG1.Rows(DG1.RowCount - 1).Cells(COL_FLEXCAL_RES).Style.ForeColor = Color.White

        End Select

        'PON LO DE ESPAÑA
        If rs_CA.Fields("ChkPuntua").Value = 1 Then
          mnuItem = New DataGridViewImageCell
          mnuItem.Value = PictureBAN.Image
          DG1(COL_FLEXCAL_ESP, DG1.RowCount - 1) = mnuItem
        End If


        'PON LO DE DE DIRECTOS
        If idxml = "1" Then
          mnuItem = New DataGridViewImageCell
          mnuItem.Value = PictureDTO.Image
          DG1(COL_FLEXCAL_DTO, DG1.RowCount - 1) = mnuItem
        End If


        rs_CA.MoveNext()
      Loop
      rs_CA.Close()
      rs_CA = Nothing

    Catch ex As Exception
      ' Rows added before the failure stay in the grid. The recordset is closed only if it is
      ' still open.
      MsgBox(ex.ToString())
      If rs_CA IsNot Nothing AndAlso rs_CA.State = ADODB.ObjectStateEnum.adStateOpen Then rs_CA.Close()
    End Try

    ' After any reload, the buttons return to add mode, except in bulk-update mode 4.
    If iOpcionCal <> 4 Then iOpcionCal = 1
    Activar_Desactivar_Botones()

Salir:
  End Sub

  ''' <summary>
  ''' Clearing cbFas here raises its own handler, which hides the final-number combo. The grid
  ''' reloads only when the prueba filter is on and the change did not come from a grid click, where
  ''' bRefrescar is False.
  ''' </summary>
  Private Sub cbPru_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPru.SelectedIndexChanged

    cbFas.SelectedIndex = -1
    If chkPru.Checked Then If bRefrescar Then Sacar_Calendario_Pruebas()

    cbSubPru.Items.Clear()
    If cbPru.SelectedIndex <> -1 Then
      ' cbDep must have a selection here, because cbPru is only filled after a sport is chosen.
      Cargar_SubPruebas(cbDep.Items(cbDep.SelectedIndex).indice, cbPru.Items(cbPru.SelectedIndex).indice, Nothing, cbSubPru, "C")
    End If

    Puesto_Final()

  End Sub

  ''' <summary>
  ''' Turns the four-digit hour plus the cbFechas date into txtHora and Txt_Utc. Example: hour
  ''' "1830" with offset 7 becomes 01:30 on the next day, because AddHours rolls the date forward.
  ''' </summary>
  Private Sub txtHorPek_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHorPek.TextChanged

    Dim strHora, strMinutos As String
    Dim dFechaHora As Date

    ' A grid click sets bRefrescar False, so the values copied from the row are not recomputed
    ' from the combo.
    If bRefrescar = False Then Exit Sub 'SI NO SE LA CARGA PROGRAMATICA, SALGOS

    ' Text typed into cbFechas without picking an item has no indice to parse, so it is rejected.
    If cbFechas.SelectedIndex < 0 And cbFechas.Text <> "" Then
      MsgBox("Hay que elegir la fecha usando la combo.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "atención")
      Exit Sub
    End If

    Try
      If Len(txtHorPek.Text) = 4 Then
        strHora = Mid(txtHorPek.Text, 1, 2) '(1-2) hora
        strMinutos = Mid(txtHorPek.Text, 3, 2) '(3-2) minutos
        dFechaHora = New Date(CInt(Mid(cbFechas.SelectedItem.indice, 1, 4)), CInt(Mid(cbFechas.SelectedItem.indice, 5, 2)), CInt(Mid(cbFechas.SelectedItem.indice, 7, 2)), CInt(strHora), CInt(strMinutos), 0)

        dFechaHora = dFechaHora.AddHours(NumericUpDownH.Value) 'HORA LOCAL

        txtHora.Text = Trim(dFechaHora.Year) & "-" & String.Format("{0:00}", dFechaHora.Month) & "-" & String.Format("{0:00}", dFechaHora.Day) & "T" & String.Format("{0:00}", dFechaHora.Hour) & ":" & String.Format("{0:00}", dFechaHora.Minute)

        ' PonerFechaHoraUTC receives the shifted date as yyyymmdd and the hour as hhmm.
        Txt_Utc.Text = PonerFechaHoraUTC(Trim(CStr(dFechaHora.Year)) & String.Format("{0:00}", dFechaHora.Month) & String.Format("{0:00}", dFechaHora.Day), String.Format("{0:00}", dFechaHora.Hour) & String.Format("{0:00}", dFechaHora.Minute))

      End If

    Catch ex As Exception
      ' Any conversion failure clears both boxes, for example non-digit hours, an invalid hour
      ' such as 2560, or no date selected. Clearing txtHorPek raises this handler again, but with
      ' length 0 it does nothing.
      txtHorPek.Text = ""
      txtHora.Text = ""


    End Try


  End Sub
  ''' <summary>
  ''' Same computation as txtHorPek_TextChanged, run when the date changes and a full four-digit
  ''' hour is already entered. It refreshes the grid only when the date filter is on and the form is
  ''' not being filled from a row.
  ''' </summary>
  Private Sub cbFechas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFechas.SelectedIndexChanged

    If bRefrescar = False Then Exit Sub 'SI NO SE LA CARGA PROGRAMATICA, SALGOS

    Dim strHora, strMinutos As String
    Dim dFechaHora As Date
    If cbFechas.SelectedIndex > -1 Then
      If Len(txtHorPek.Text) = 4 Then
        strHora = Mid(txtHorPek.Text, 1, 2)
        strMinutos = Mid(txtHorPek.Text, 3, 2)

        dFechaHora = New Date(CInt(Mid(cbFechas.SelectedItem.indice, 1, 4)), CInt(Mid(cbFechas.SelectedItem.indice, 5, 2)), CInt(Mid(cbFechas.SelectedItem.indice, 7, 2)), CInt(strHora), CInt(strMinutos), 0)

        dFechaHora = dFechaHora.AddHours(NumericUpDownH.Value) 'HORA LOCAL

        txtHora.Text = Trim(dFechaHora.Year) & "-" & String.Format("{0:00}", dFechaHora.Month) & "-" & String.Format("{0:00}", dFechaHora.Day) & "T" & String.Format("{0:00}", dFechaHora.Hour) & ":" & String.Format("{0:00}", dFechaHora.Minute)
        Txt_Utc.Text = PonerFechaHoraUTC(Trim(CStr(dFechaHora.Year)) & String.Format("{0:00}", dFechaHora.Month) & String.Format("{0:00}", dFechaHora.Day), String.Format("{0:00}", dFechaHora.Hour) & String.Format("{0:00}", dFechaHora.Minute))
      End If
    End If

    If chkFec.Checked Then If bConsultar Then Sacar_Calendario_Pruebas()

  End Sub
  ''' <summary>
  ''' Highlights the clicked row and copies its values into the controls. bRefrescar stays False
  ''' during the copy, so the change handlers do not recompute times or reload the grid, which would
  ''' clear the row being read.
  ''' </summary>
  Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick

    Dim ID As Short

    ' CurrentCell gives the clicked row. This index is used later by modify, delete, results and
    ' direct.
    iRowActual = DG1.CurrentCell.RowIndex

    'PONE EL COLOR DE FONDO
    If iRowAnterior > -1 Then
      ' Only the previous row is repainted white. Limpiar_Campos and each grid reload set
      ' iRowAnterior to -1, so an index from the old grid is not repainted.
      For ID = 0 To DG1.Columns.Count - 1
        DG1(ID, iRowAnterior).Style.BackColor = Color.White
      Next ID
    End If

    For ID = 0 To DG1.Columns.Count - 1
      DG1(ID, iRowActual).Style.BackColor = Color.LemonChiffon
    Next ID
    bRefrescar = False
    Sacar_Datos_Prueba()

    iOldselRow = iRowActual
    bRefrescar = True
  End Sub


  ''' <summary>
  ''' Clears every input and sets the buttons back to add mode. Each SelectedIndex = -1 raises that
  ''' combo's handler, and those handlers may reload the grid when their filter checkbox is on.
  ''' </summary>
  Public Sub Limpiar_Campos()

    iRowAnterior = -1
    cbFechas.SelectedIndex = -1
    cbPru.SelectedIndex = -1
    cbSubPru.SelectedIndex = -1
    cbFas.SelectedIndex = -1
    cbMod.SelectedIndex = -1
    cbNroFinal.SelectedIndex = -1


    cbEstado.SelectedIndex = -1
    CbTv.SelectedIndex = -1


    txtHorPek.Text = ""
    txtHora.Text = ""
    txtEvento.Text = ""
    txtIdTV.Text = ""
    chkESP.Checked = False
    chkDTO.Checked = False
    CbEstadios.SelectedIndex = -1
    CbEstadios.Text = ""
    CbSerie.SelectedIndex = -1
    CbSerie.Text = ""

    If iOpcionCal <> 4 Then iOpcionCal = 1
    Activar_Desactivar_Botones()
  End Sub

  ''' <summary>
  ''' Copies the row at iRowActual into the controls. bConsultar is False meanwhile, so the date,
  ''' phase and modality handlers skip their grid reloads. A combo whose value is not found in its
  ''' list keeps its previous selection.
  ''' </summary>
  Public Sub Sacar_Datos_Prueba()
    bConsultar = False
    Dim bresul As Boolean
    Dim strFecha, strFechaPek As String
    Dim iBus As Short
    Dim dFechaHora As Date
    bresul = True

    iRowAnterior = iRowActual

    If bresul = False Then
      Limpiar_Campos()
      bConsultar = True
      Exit Sub
    End If

    'Hora UTC
    Txt_Utc.Text = Trim(DG1(COL_FLEXCAL_HORAO, iRowActual).Value)

    'FECHA GRANDE
    strFecha = DG1(COL_FLEXCAL_FEC, iRowActual).Value 'Fecha del concepto
    ' Grid date dd-mm-yyyy is rebuilt as yyyy-mm-dd, and the stored hour hhmm is appended as
    ' Thh:mm.
    txtHora.Text = Mid(strFecha, 7, 4) & "-" & Mid(strFecha, 4, 2) & "-" & Mid(strFecha, 1, 2)

    'HORA GRANDE
    strFecha = DG1(COL_FLEXCAL_HOR, iRowActual).Value
    '2010-03-30T21:35
    txtHora.Text = txtHora.Text & "T" & Mid(strFecha, 1, 2) & ":" & Mid(strFecha, 3)

    'FECHAPEKEÑO
    strFecha = txtHora.Text '2010-03-30T21:35
    dFechaHora = New Date(CInt(Mid(strFecha, 1, 4)), CInt(Mid(strFecha, 6, 2)), CInt(Mid(strFecha, 9, 2)), CInt(Mid(strFecha, 12, 2)), CInt(Mid(strFecha, 15, 2)), 0)
    ' Reverses the offset added when the row was entered. Example: stored 23:35 with offset 2
    ' gives txtHorPek "2135", and the date steps back one day if the hour crosses midnight.
    dFechaHora = dFechaHora.AddHours(-NumericUpDownH.Value) 'HORA MADRID


    strFechaPek = String.Format("{0:0000}", dFechaHora.Year) & String.Format("{0:00}", dFechaHora.Month) & String.Format("{0:00}", dFechaHora.Day)
    For iBus = 0 To cbFechas.Items.Count - 1
      ' Selects the date whose eight-digit indice equals the shifted date. If it is not in
      ' cbFechas, the combo keeps its current item.
      If cbFechas.Items(iBus).indice = strFechaPek Then
        cbFechas.SelectedIndex = iBus
        Exit For
      End If
    Next iBus


    'HORAPEKEÑO
    strFechaPek = String.Format("{0:00}", dFechaHora.Hour) & String.Format("{0:00}", dFechaHora.Minute)
    txtHorPek.Text = strFechaPek

    'PRUEBA y Serie
    strFecha = DG1(COL_FLEXCAL_IDPRU, iRowActual).Value
    For iBus = 0 To cbPru.Items.Count - 1
      ' Selecting the prueba raises cbPru_SelectedIndexChanged, which clears cbFas and reloads the
      ' sub-prueba list. That is why the phase is set after this line, not before it.
      If cbPru.Items(iBus).indice = strFecha Then
        cbPru.SelectedIndex = iBus
        Exit For
      End If
    Next iBus

    'Subpruebas
    Cargar_SubPruebas(cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, Nothing, cbSubPru, "C")

    strFecha = DG1(COL_FLEXCAL_IDSUBPRU, iRowActual).Value
    For iBus = 0 To cbSubPru.Items.Count - 1
      If cbSubPru.Items(iBus).indice = strFecha Then
        cbSubPru.SelectedIndex = iBus
        Exit For
      End If
    Next iBus

    'FASE
    strFecha = Trim(DG1(COL_FLEXCAL_IDFAS, iRowActual).Value)

    For iBus = 0 To cbFas.Items.Count - 1
      If cbFas.Items(iBus).indice = strFecha Then
        cbFas.SelectedIndex = iBus
        Exit For
      End If
    Next iBus

    'NRO FINAL
    strFecha = Trim(DG1(COL_FLEXCAL_NFIN, iRowActual).Value)
    For iBus = 0 To cbNroFinal.Items.Count - 1
      If cbNroFinal.Items(iBus).indice = strFecha Then
        cbNroFinal.SelectedIndex = iBus
        Exit For
      End If
    Next iBus

    'MOD
    strFecha = Trim(DG1(COL_FLEXCAL_IDMOD, iRowActual).Value)
    ' The global iModalidad keeps the row's modality id, even when no item in cbMod matches it.
    iModalidad = strFecha
    For iBus = 0 To cbMod.Items.Count - 1
      If cbMod.Items(iBus).indice = iModalidad Then
        cbMod.SelectedIndex = iBus
        Exit For
      End If
    Next iBus


    strFecha = Trim(DG1(COL_FLEXCAL_IDESP, iRowActual).Value)
    chkESP.Checked = False
    If strFecha = "1" Then chkESP.Checked = True

    strFecha = Trim(DG1(COL_FLEXCAL_IDDTO, iRowActual).Value)
    chkDTO.Checked = False
    If strFecha = "1" Then chkDTO.Checked = True

    'TEXTO EVENTO
    strFecha = Trim(DG1(COL_FLEXCAL_TXT, iRowActual).Value)
    txtEvento.Text = strFecha

    If iOpcionCal <> 4 Then iOpcionCal = 2  'Opcion modificar

    'TELEVISION
    strFecha = Trim(DG1(COL_FLEXCAL_IDTV, iRowActual).Value)
    txtIdTV.Text = strFecha
    For iBus = 0 To CbTv.Items.Count - 1
      ' CInt fails on an empty TV cell. The loop has no Exit For, so the last matching item is the
      ' one left selected.
      If CbTv.Items(iBus).indice = CInt(strFecha) Then
        CbTv.SelectedIndex = iBus
      End If
    Next iBus

    '24/06/2010 CALENDARIO. ESTADO DE LA PRUEBA. OBSOLETO.
    strFecha = Trim(DG1(COL_FLEXCAL_IDEST, iRowActual).Value)
    For iBus = 0 To cbEstado.Items.Count - 1
      If cbEstado.Items(iBus).indice = strFecha Then
        cbEstado.SelectedIndex = iBus
        Exit For
      End If
    Next iBus

    'CBSERIE
    strFecha = Trim(DG1(COL_FLEXCAL_IDSERIE, iRowActual).Value)
    For iBus = 0 To CbSerie.Items.Count - 1
      If CbSerie.Items(iBus).indice = strFecha Then
        CbSerie.SelectedIndex = iBus
        Exit For
      End If
    Next iBus

    'ESTADIO
    strFecha = Trim(DG1(COL_FLEXCAL_IDESTADIO, iRowActual).Value)
    For iBus = 0 To CbEstadios.Items.Count - 1
      If CbEstadios.Items(iBus).indice = strFecha Then
        CbEstadios.SelectedIndex = iBus
        Exit For
      End If
    Next iBus

    If iOpcionCal <> 4 Then iOpcionCal = 2
    Activar_Desactivar_Botones()
    ' Activar_Desactivar_Botones has just hidden btnDirecto, so this must run after it to show the
    ' button for rows flagged as direct.
    If chkDTO.Checked Then btnDirecto.Visible = True


    bConsultar = True
  End Sub
  ''' <summary>
  ''' Mode 1 allows only adding. Mode 2, a selected row, allows modify, delete and results. Mode 4
  ''' hides everything except the bulk update button, and nothing here shows those buttons again.
  ''' Any other value leaves the buttons unchanged.
  ''' </summary>
  Public Sub Activar_Desactivar_Botones()

    Select Case iOpcionCal
      Case 1
        btnAñadir.Enabled = True
        btnModificar.Enabled = False
        btnEliminar.Enabled = False
        btnActualizar.Visible = False
        btnResultados.Visible = False
        btnDirecto.Visible = False
      Case 2
        btnAñadir.Enabled = False
        btnModificar.Enabled = True
        btnEliminar.Enabled = True
        btnActualizar.Visible = False
        btnResultados.Visible = True
        btnDirecto.Visible = False

      Case 4
        btnAñadir.Visible = False
        btnModificar.Visible = False
        btnEliminar.Visible = False
        btnActualizar.Visible = True
        btnResultados.Visible = False
        btnDirecto.Visible = False

    End Select

  End Sub

  Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click

    Dim Rs_prueba As ADODB.Recordset

    'Existe ese programa
    Dim strIdAgenda As String = Trim(DG1(COL_FLEXCAL_IDCAL, iRowActual).Value)

    Dim iconfirm As Integer
    iconfirm = MsgBox("¿DESEA BORRAR LA PRUEBA SELECCIONADA DE LA AGENDA ?", vbYesNo + MsgBoxStyle.Question + MsgBoxStyle.OkOnly, "")
    If iconfirm = vbNo Then Exit Sub

    ' Reopens the row with an updatable cursor so that Delete can remove the current record
    ' directly.
    sql = "SELECT * FROM CalendarioPruebas WHERE id = " & strIdAgenda
    Rs_prueba = New ADODB.Recordset
    Rs_prueba.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

    If Rs_prueba.EOF Then
      MsgBox("ERROR. NO ENCUENTRA LA PRUEBA CON DEL ID DE AGENDA: " & strIdAgenda, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")

    Else
      Rs_prueba.Delete(ADODB.AffectEnum.adAffectCurrent)
      MsgBox("LA PRUEBA HA SIDO BORRADA DE LA AGENDA", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")

    End If

    Rs_prueba.Close()
    Rs_prueba = Nothing
    ' The grid is about to be rebuilt, so the old highlighted row index must not be repainted.
    iRowAnterior = -1

    Limpiar_Campos()
    Sacar_Calendario_Pruebas()

  End Sub

  ''' <summary>
  ''' Overwrites every column of the clicked row with the current inputs. Unlike adding, this skips
  ''' the duplicate check, writes idEstado from cbEstado, and stores an empty participant type as
  ''' empty instead of "0".
  ''' </summary>
  Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click

    Dim strTexto As String = ""
    Dim strIdTipoPArticipante As String

    If Not Comprobar_Datos_Entrada() Then Exit Sub

    Dim Rs_CaPr As ADODB.Recordset

    Dim strIdAgenda As String = Trim(DG1(COL_FLEXCAL_IDCAL, iRowActual).Value)

    sql = "SELECT * FROM CalendarioPruebas WHERE id = " & strIdAgenda
    Rs_CaPr = New ADODB.Recordset
    Rs_CaPr.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

    If Rs_CaPr.EOF Then
      MsgBox("ERROR. NO ENCUENTRA LA PRUEBA CON DEL ID DE AGENDA: " & strIdAgenda, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
      Rs_CaPr.Close()
      Rs_CaPr = Nothing
      Exit Sub
      '
    End If

    Rs_CaPr.Fields("idCompe").Value = iCodCampeonato

    Rs_CaPr.Fields("idCal").Value = cbDep.Items(cbDep.SelectedIndex).indice 'DEPORTE CALENDARIO
    Rs_CaPr.Fields("idPrueba").Value = cbPru.Items(cbPru.SelectedIndex).indice   'Prueba
    Rs_CaPr.Fields("session_id_GSM").Value = cbMod.Items(cbMod.SelectedIndex).indice   'Modalidad
    Dim sNomPrueba As String = cbPru.Items(cbPru.SelectedIndex).nombre
    Select Case cbMod.Items(cbMod.SelectedIndex).indice
      Case Is = 1, 4 : sNomPrueba = sNomPrueba & " (mas.)"
      Case Is = 2, 5 : sNomPrueba = sNomPrueba & " (fem.)"
      Case Else : sNomPrueba = sNomPrueba & " (mix.)"
    End Select
    strIdTipoPArticipante = GetParamConcepto(37, cbPru.SelectedItem.Indice, "idTipoParticipante")

    Rs_CaPr.Fields("idPruebaUnico").Value = 0
    If cbSubPru.SelectedIndex <> -1 Then
      Rs_CaPr.Fields("idPruebaUnico").Value = cbSubPru.Items(cbSubPru.SelectedIndex).indice
      sNomPrueba = sNomPrueba & ". " & cbSubPru.Items(cbSubPru.SelectedIndex).nombre
    End If

    Rs_CaPr.Fields("Fecha").Value = GetFechaHoraSinGuiones(txtHora.Text, 1)
    Rs_CaPr.Fields("Hora").Value = GetFechaHoraSinGuiones(txtHora.Text, 2)
    Rs_CaPr.Fields("FechaUTC").Value = Trim(Txt_Utc.Text)

    ' Same phase mapping as in adding, so phase 0 is still stored as Jornada 1 with DesUTC "3".
    Select Case cbFas.Items(cbFas.SelectedIndex).Indice

      Case Is = 0  'Todas
        Rs_CaPr.Fields("Jornada").Value = 1
        Rs_CaPr.Fields("DesUTC").Value = "3"
      Case Is = 1  'PRIMERA
        Rs_CaPr.Fields("Jornada").Value = cbFas.Items(cbFas.SelectedIndex).indice
        Rs_CaPr.Fields("DesUTC").Value = "1"

      Case Else    'Ronda , Grupo , Final
        Rs_CaPr.Fields("Jornada").Value = cbFas.Items(cbFas.SelectedIndex).indice
        Rs_CaPr.Fields("DesUTC").Value = " 0"

    End Select

    Rs_CaPr.Fields("abrPrueba").Value = Trim(txtEvento.Text)

    If chkESP.Checked Then
      Rs_CaPr.Fields("ChkPuntua").Value = 1
    Else
      Rs_CaPr.Fields("ChkPuntua").Value = 0
    End If
    'EURO-1 en realidad son 3 campos #CB PRUEBA#CBTV#id POLLA-id CALENDARIO-CB SERIE-CBESTADIO-CCBCODIFICADOPARTICIPANTES
    Dim strDatosPrueba As String

    'DIRECTO
    If chkDTO.Checked Then
      strDatosPrueba = "1"
    Else
      strDatosPrueba = "0"
    End If

    Rs_CaPr.Fields("Orden").Value = 0
    If cbNroFinal.SelectedIndex >= 0 Then Rs_CaPr.Fields("Orden").Value = cbNroFinal.Items(cbNroFinal.SelectedIndex).indice


    '24/06/2010 CALENDARIO. ESTADO DE LA PRUEBA. OBSOLETO.
    If cbEstado.SelectedIndex > -1 Then
      Rs_CaPr.Fields("idEstado").Value = cbEstado.SelectedItem.INDICE
    Else
      Rs_CaPr.Fields("idEstado").Value = 0
    End If
    'MySQL----------------------TELEVISION

    If CbTv.SelectedIndex <> -1 Then
      strDatosPrueba = strDatosPrueba & "#" & Trim(CbTv.SelectedItem.indice)
    Else
      strDatosPrueba = strDatosPrueba & "#0"
    End If

    ' The row already has its id, so nbPrueba is built whole in the six-field layout and saved
    ' with one Update.
    strDatosPrueba = strDatosPrueba & "#" & Trim(Rs_CaPr.Fields("id").Value)
    strDatosPrueba = strDatosPrueba & "#" & Trim(CbSerie.SelectedItem.indice)
    strDatosPrueba = strDatosPrueba & "#" & Trim(CbEstadios.SelectedItem.indice)
    strDatosPrueba = strDatosPrueba & "#" & strIdTipoPArticipante

    Rs_CaPr.Fields("nbPrueba").Value = strDatosPrueba


    '--------------------------------
    Rs_CaPr.Update()
    Rs_CaPr.Close()
    Rs_CaPr = Nothing

    MsgBox("LA PRUEBA HA SIDO MODIFICADA", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")
    iRowAnterior = -1

    Limpiar_Campos()

    Sacar_Calendario_Pruebas()
  End Sub

  Private Sub cbFas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFas.SelectedIndexChanged

    ' The final-number combo shows only for phase indice 1. Puesto_Final then rebuilds its items,
    ' which also clears any earlier selection.
    If chkFas.Checked Then If bConsultar Then Sacar_Calendario_Pruebas()

    'LE PASO EL NUMERO FINAL SI LA FASE ES FINAL QUE ES EL 1
    cbNroFinal.Visible = False
    If cbFas.SelectedIndex < 0 Then Exit Sub 'Inicializando
    If cbFas.Items(cbFas.SelectedIndex).indice <> 1 Then Exit Sub
    cbNroFinal.Visible = True
    cbNroFinal.Enabled = True
    Puesto_Final()


  End Sub
  ''' <summary>
  ''' Copies the selected row's keys into the shared strPruebaSel and the global ids, then opens
  ''' FrmResultados modally with iProcedencia 1. It needs a clicked row and selected sport,
  ''' modality, prueba and phase.
  ''' </summary>
  Private Sub btnResultados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResultados.Click

    strPruebaSel.idAgenda = Trim(DG1(COL_FLEXCAL_IDCAL, iRowActual).Value)
    strPruebaSel.idDeporte = cbDep.Items(cbDep.SelectedIndex).indice
    strPruebaSel.idCompe = iCodCampeonato
    strPruebaSel.idModalidad = cbMod.Items(cbMod.SelectedIndex).indice
    strPruebaSel.idPrueba = cbPru.Items(cbPru.SelectedIndex).indice
    strPruebaSel.idFase = cbFas.SelectedItem.indice

    idAgenda = Trim(DG1(COL_FLEXCAL_IDCAL, iRowActual).Value)

    iDeporteSel = cbDep.Items(cbDep.SelectedIndex).indice

    iModalidad = cbMod.Items(cbMod.SelectedIndex).indice
    iPrueba = cbPru.Items(cbPru.SelectedIndex).indice
    If cbSubPru.SelectedIndex >= 0 Then
      iSubPrueba = cbSubPru.SelectedItem.indice
      strPruebaSel.idSubprueba = cbSubPru.SelectedItem.indice

      Dim strOldValores, strNuevoValor As String
      ' With a sub-prueba, Orden is taken from part 5 of the prueba's Where_IN concept parameter,
      ' and an empty value becomes 0. With no sub-prueba, Orden is 0.
      strOldValores = GetParamConcepto(37, cbPru.SelectedItem.indice, "Where_IN")
      strNuevoValor = GetParamDeUnstringPorOrden(strOldValores, 5)
      If strNuevoValor = "" Then
        strPruebaSel.Orden = 0
      Else
        strPruebaSel.Orden = strNuevoValor

      End If
    Else
      iSubPrueba = 0
      strPruebaSel.idSubprueba = 0
      strPruebaSel.Orden = 0
    End If
    iFase = cbFas.Items(cbFas.SelectedIndex).indice


    ' -1 marks "no final number" and "no series" for the opened form, because 0 is a valid id for
    ' series.
    iNroFinal = -1
    If cbNroFinal.SelectedIndex >= 0 Then iNroFinal = cbNroFinal.Items(cbNroFinal.SelectedIndex).indice : strPruebaSel.cbNroFinal = cbNroFinal.SelectedItem.indice


    If CbSerie.SelectedIndex > -1 Then
      iSerie = CbSerie.SelectedItem.indice
      strPruebaSel.idSerie = CbSerie.SelectedItem.indice
    Else
      iSerie = -1
      strPruebaSel.idSerie = -1

    End If


    TextoPrueba = Trim(txtEvento.Text)


    iTipoParticipante = GetParamConcepto(37, cbPru.SelectedItem.Indice, "idTipoParticipante")
    strPruebaSel.idTipoParticipante = iTipoParticipante

    frmRES = New FrmResultados
    iProcedencia = 1

    frmRES.ShowDialog()
    frmRES = Nothing
  End Sub

  Private Sub cbMod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMod.SelectedIndexChanged
    If chkMod.Checked Then If bConsultar Then Sacar_Calendario_Pruebas()
  End Sub

  ''' <summary>
  ''' Passes the same row keys, except series and sub-prueba, through globals to FrmDirectos, which
  ''' opens modally.
  ''' </summary>
  Private Sub btnDirecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDirecto.Click
    Dim frmDTO As Form = Nothing

    idAgenda = Trim(DG1(COL_FLEXCAL_IDCAL, iRowActual).Value)
    iDeporteSel = cbDep.Items(cbDep.SelectedIndex).indice
    iModalidad = cbMod.Items(cbMod.SelectedIndex).indice
    iPrueba = cbPru.Items(cbPru.SelectedIndex).indice
    iFase = cbFas.Items(cbFas.SelectedIndex).indice

    iNroFinal = -1
    If cbNroFinal.SelectedIndex >= 0 Then iNroFinal = cbNroFinal.Items(cbNroFinal.SelectedIndex).indice

    frmDTO = New FrmDirectos
    iProcedencia = 1

    frmDTO.ShowDialog()

    frmDTO = Nothing

  End Sub

  ''' <summary>
  ''' Skipped while minimized, when the form height would give negative sizes. The group stretches
  ''' to 40 px above the form's bottom, and the grid is 50 px shorter than the group.
  ''' </summary>
  Private Sub FrmCalendario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    If Me.WindowState = FormWindowState.Minimized Then
      Exit Sub
    End If
    Dim iValAux As Integer


    iValAux = Me.Size.Height - GroupFlex.Top - 40
    GroupFlex.Size = New Size(GroupFlex.Size.Width, iValAux)

    DG1.Size = New Size(DG1.Size.Width, iValAux - 50)

  End Sub


  ''' <summary>
  ''' Bulk update for every grid row. It writes the ESP flag into ChkPuntua and replaces the first
  ''' character of nbPrueba, the direct flag, from the hidden cells. Example: "1#12#45#3#8#2" with
  ''' an empty DTO cell becomes "0#12#45#3#8#2".
  ''' </summary>
  Private Sub btnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActualizar.Click

    Dim iFila As Short
    Dim rsCaPru As ADODB.Recordset
    Dim strNbPrueba As String

    For iFila = 0 To DG1.Rows.Count - 1


      sql = "SELECT * FROM CalendarioPruebas"
      sql = sql & " WHERE id = " & Trim(DG1(COL_FLEXCAL_IDCAL, iFila).Value)

      rsCaPru = New ADODB.Recordset
      rsCaPru.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

      ' A missing row shows a message and the loop continues with the next row.
      If rsCaPru.EOF Then
        MsgBox("ERROR. NO ENCUENTRA EN LA AGENDA EL ID= " & Trim(DG1(COL_FLEXCAL_IDCAL, iFila).Value), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")

      Else

        'if de id.esp !="" entonces rsCapru.chkpuntua=good.idESP

        'vaip "CalendarioPruebas"."nbPrueba" = trim(rscapru."nbPrueba") mid(rscapru."nbPrueba",2) -"0"&mid....

        If Trim(DG1(COL_FLEXCAL_IDESP, iFila).Value) = "" Then
          rsCaPru.Fields("ChkPuntua").Value = 0
        Else
          rsCaPru.Fields("ChkPuntua").Value = Trim(DG1(COL_FLEXCAL_IDESP, iFila).Value)
        End If

        strNbPrueba = rsCaPru.Fields("nbPrueba").Value
        ' Mid(…,2) drops exactly one character, so the direct flag must be a single character for
        ' the rest of the fields to stay intact.
        strNbPrueba = Mid(strNbPrueba, 2)
        If Trim(DG1(COL_FLEXCAL_IDDTO, iFila).Value) = "" Then
          rsCaPru.Fields("nbPrueba").Value = "0" & strNbPrueba
        Else
          rsCaPru.Fields("nbPrueba").Value = Trim(DG1(COL_FLEXCAL_IDDTO, iFila).Value) & strNbPrueba
        End If
        rsCaPru.Update()


      End If

      rsCaPru.Close()
      rsCaPru = Nothing
    Next iFila


    MsgBox("ACTUALIZACIÓN FINALIZADA", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")
  End Sub

  ''' <summary>
  ''' FrmTransmisor opens modally first. XML generation starts only after it closes.
  ''' </summary>
  Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click

    Dim frmTV As Form = New FrmTransmisor
    frmTV.ShowDialog()
    frmTV = Nothing

    'SACA EL XML RESULTADO

    Dim iRes As Integer
    Me.Cursor = Cursors.WaitCursor
    CargarXMLsIdioma(0)

    Xml_Calendario_Agenda(0)

    Dim array() As String
    Dim sTemp As String
    Dim iDepTarea As Integer

    'Si no tiene deporte elegido.
    '-SACA TODOS LOS DEPORTES POR SUS RESULTADOS
    '-SACA SOLO FUTBOL POR PARTIDOS
    If cbDep.SelectedIndex < 0 Then
      iRes = MsgBox("No has elegido deporte.¿Quieres sacar todos los XML de todos los deportes?", MsgBoxStyle.YesNo, "Atención")
      If iRes = MsgBoxResult.No Then Me.Cursor = Cursors.Default : Exit Sub

      Me.Cursor = Cursors.WaitCursor
      XML_Todos_Los_Resultados(0)
      Me.Cursor = Cursors.Default
      MsgBox("Proceso de generación finalizado")
      Exit Sub
    End If
    'SI HAS ELEGIDO DEPORTE

    '--FUTBOL                                      idDep#sAbr#idCTASK#idIdPAQ#idEDISIV
    '--BALONCESTO                                  1#BSK#2#2#101
    '--BALONMANO                                   2#BLMN#4#4#102
    '--GOLF                                        3#GLF#1#1#301

    sTemp = cbDep.SelectedItem.indicealfa
    array = Split(sTemp, "#")

    iDepTarea = array(3)

    Me.Cursor = Cursors.WaitCursor

    '----------EN FUNCION DEL DEPORTE

    If cbMod.SelectedIndex < 0 Then  'SI NO TIENE MODALIDAD
      ' With no modality chosen, type 1 exports pruebas for modalities 1, 2 and 3. Type 3 exports
      ' partidos for 1 and 2 and pruebas for 3, and type 2 exports nothing here. idTipoDeporte
      ' comes from the last sport selected in cbDep.
      Select Case idTipoDeporte
        Case 1
          Xml_Resultados_Pruebas(0, cbDep.SelectedItem.indice, 1)
          Xml_Resultados_Pruebas(0, cbDep.SelectedItem.indice, 2)
          Xml_Resultados_Pruebas(0, cbDep.SelectedItem.indice, 3)
        Case 3
          Xml_Resultados_Partidos(0, cbDep.SelectedItem.indice, 1)
          Xml_Resultados_Partidos(0, cbDep.SelectedItem.indice, 2)
          Xml_Resultados_Pruebas(0, cbDep.SelectedItem.indice, 3)
        Case 2
      End Select
    Else
      ' With a modality chosen, only that modality is exported. Type 1 uses pruebas, type 3 uses
      ' partidos, and other types export nothing.
      Select Case idTipoDeporte
        Case 1
          Xml_Resultados_Pruebas(0, cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
        Case 3
          Xml_Resultados_Partidos(0, cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
      End Select
    End If

Salir:
    Me.Cursor = Cursors.Default

    ' This message is shown for every path that reaches here, including sport types that exported
    ' nothing.
    MsgBox("FICHERO XML GENERADO", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")

  End Sub

  ''' <summary>
  ''' Rebuilds cbNroFinal for the current sport. Only sport indice 41 gets items, twenty of them:
  ''' "Final " plus T_LETRAS(i) with indices 1 to 20. It needs a sport selected, or cbDep.Items(-1)
  ''' throws.
  ''' </summary>
  Public Sub Puesto_Final()
    Dim iPos As Integer

    cbNroFinal.Items.Clear()
    iPos = 0
    Select Case cbDep.Items(cbDep.SelectedIndex).indice

      Case 41
        For iPos = 1 To 20
          cbNroFinal.Items.Add(New ELista("Final " & Trim(T_LETRAS(iPos)), iPos))
        Next
    End Select

  End Sub

  Public Sub PonerCabecerasDG()
    Dim ID As Short
    ' 50 columns hold both the visible fields and the hidden ids, and every COL_FLEXCAL_ index
    ' must fit inside them. Headers default to the column number, so unnamed columns show their
    ' index.
    DG1.ColumnCount = 50
    DG1.AllowUserToAddRows = False
    DG1.AllowUserToDeleteRows = True
    DG1.AllowUserToOrderColumns = False
    ' The grid is read-only. Edits happen only through the controls and the add and modify
    ' buttons.
    DG1.ReadOnly = True

    For ID = 0 To DG1.ColumnCount - 1
      DG1.Columns(ID).HeaderText = Trim(ID)
    Next

    DG1.Columns(COL_FLEXCAL_FEC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    DG1.Columns(COL_FLEXCAL_HOR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    DG1.Columns(COL_FLEXCAL_HORAO).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    DG1.Columns(COL_FLEXCAL_PRU).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    DG1.Columns(COL_FLEXCAL_SUBPRU).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    DG1.Columns(COL_FLEXCAL_MOD).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    DG1.Columns(COL_FLEXCAL_FAS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    DG1.Columns(COL_FLEXCAL_TXT).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    DG1.Columns(COL_FLEXCAL_RES).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    DG1.Columns(COL_FLEXCAL_FEC).Width = 65
    DG1.Columns(COL_FLEXCAL_HOR).Width = 35
    DG1.Columns(COL_FLEXCAL_HORAO).Width = 80
    DG1.Columns(COL_FLEXCAL_PRU).Width = 120
    DG1.Columns(COL_FLEXCAL_SUBPRU).Width = 120
    DG1.Columns(COL_FLEXCAL_MOD).Width = 40
    DG1.Columns(COL_FLEXCAL_TXT).Width = 120
    DG1.Columns(COL_FLEXCAL_ESP).Width = 50
    DG1.Columns(COL_FLEXCAL_DTO).Width = 50
    DG1.Columns(COL_FLEXCAL_RES).Width = 65
    DG1.Columns(COL_FLEXCAL_IDTV).Width = 50
    DG1.Columns(COL_FLEXCAL_TV).Width = 100

    DG1.Columns(COL_FLEXCAL_IDSERIE).Width = 50
    DG1.Columns(COL_FLEXCAL_IDSERIE).Width = 50
    DG1.Columns(COL_FLEXCAL_IDESTADIO).Width = 50
    DG1.Columns(COL_FLEXCAL_ESTADIO).Width = 50

    DG1.Columns(COL_FLEXCAL_FEC).HeaderText = "Fecha"
    DG1.Columns(COL_FLEXCAL_HOR).HeaderText = "H.Madrid"
    DG1.Columns(COL_FLEXCAL_HORAO).HeaderText = "T. UTC"
    DG1.Columns(COL_FLEXCAL_PRU).HeaderText = "Prueba"
    DG1.Columns(COL_FLEXCAL_SUBPRU).HeaderText = "SubPrueba"
    DG1.Columns(COL_FLEXCAL_MOD).HeaderText = "MOD"

    DG1.Columns(COL_FLEXCAL_ESP).HeaderText = "ESP"
    DG1.Columns(COL_FLEXCAL_DTO).HeaderText = "DTO"

    DG1.Columns(COL_FLEXCAL_TXT).HeaderText = "Evento"
    DG1.Columns(COL_FLEXCAL_FAS).HeaderText = "Fase"
    DG1.Columns(COL_FLEXCAL_IDTV).HeaderText = "idTV"
    DG1.Columns(COL_FLEXCAL_TV).HeaderText = "TV"
    DG1.Columns(COL_FLEXCAL_RES).HeaderText = "RES."

    DG1.Columns(COL_FLEXCAL_IDSERIE).HeaderText = "idSerie"
    DG1.Columns(COL_FLEXCAL_SERIE).HeaderText = "Serie"
    DG1.Columns(COL_FLEXCAL_IDESTADIO).HeaderText = "idEstadio"
    DG1.Columns(COL_FLEXCAL_ESTADIO).HeaderText = "Estadio"

    DG1.Columns(COL_FLEXCAL_ID_PARTICIPANTE).HeaderText = "T.de participante"
  End Sub
  ''' <summary>
  ''' Fills CbSerie with a "No tiene" entry at indice 0 first, then with every type-47 concept
  ''' linked to the selected sport through idConceptoElvitra. A row stored with series 0 can
  ''' therefore still be matched.
  ''' </summary>
  Public Sub CargarSeriesGrupos()
    Dim Rs_NJ As ADODB.Recordset
    CbSerie.Items.Clear()
    CbSerie.Items.Add(New ELista("No tiene", 0))
    sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(47) ' Series
    sql = sql & " AND idConceptoElvitra = " & Trim(cbDep.SelectedItem.indice)

    Rs_NJ = New ADODB.Recordset
    Rs_NJ.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

    Do While Not Rs_NJ.EOF

      CbSerie.Items.Add(New ELista(Trim(Rs_NJ.Fields("nbConcepto").Value), Rs_NJ.Fields("idConcepto").Value))

      Rs_NJ.MoveNext()
    Loop
    Rs_NJ.Close()
    Rs_NJ = Nothing

  End Sub

End Class
