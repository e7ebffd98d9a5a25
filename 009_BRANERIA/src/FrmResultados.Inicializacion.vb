' Sets up the results form. SacarCabecerarDG assigns the grid's column index variables, widths and
' headers for the current idTipoDeporte. InicializarCampos then adapts labels, frames and combo
' boxes to the selected participant type, and fills the result-type and classification lists from
' the Conceptos table. Both work on form-level state shared with the rest of the class, such as
' idTipoDeporte, strPruebaSel, the shared sql string and the bdMySQL connection. A series change
' reloads results only after the first Paint has set bActivate. Medallero_Añadir adds one medal to
' a country's running counts in ClasificacionPruebas and appends a detail row for the event.
Imports ADODB

Partial Public Class FrmResultados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fixes the grid at 50 columns, clears all rows and then records which index each data item
    ''' uses. Displayed values take indices 0–12 and identifiers take 30 upward, so 13–29 have no
    ''' role here. The widths and headers below, and InicializarCampos, reach DG1.Columns only
    ''' through these variables, so InicializarCampos relies on this having run first.
    ''' </summary>
    Sub SacarCabecerarDG()
        DG1.ColumnCount = 50
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True
        DG1.Rows.Clear()

        COL_FLEXRES_NSERIE = 0
        COL_FLEXRES_PUESTO = 1
        COL_FLEXRES_EQULOC = 2
        COL_FLEXRES_PAILOC = 3
        COL_FLEXRES_EQUVIS = 4
        COL_FLEXRES_PAIVIS = 5
        COL_FLEXRES_RESULT = 6
        COL_FLEXRES_OBSERV = 7
        COL_FLEXRES_CLFLOC = 8
        COL_FLEXRES_CLFVIS = 9
        COL_FLEXRES_PUNTOS = 10
        COL_FLEXRES_IDLOC = 11
        COL_FLEXRES_IDVIS = 12

        COL_FLEXRES_IDRESULT = 30
        COL_FLEXRES_IDCLFLOC = 31
        COL_FLEXRES_IDCLFVIS = 32
        COL_FLEXRES_ORDEN = 33
        COL_FLEXRES_IDSERIE = 34
        COL_FLEXRES_TIPORES = 35
        COL_FLEXRES_IDPAISLOC_ISO = 36
        COL_FLEXRES_PAILOC_GARBETO = 37
        COL_FLEXRES_IDPAISLOC_ISO = 38
        COL_FLEXRES_IDPAISVIS_ISO = 39

        COL_FLEXRES_IDAGENDA = 40

        ' Columns not listed here keep the grid's default cell alignment.
        DG1.Columns(COL_FLEXRES_PUESTO).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(COL_FLEXRES_EQULOC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(COL_FLEXRES_PAILOC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(COL_FLEXRES_EQUVIS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(COL_FLEXRES_PAIVIS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DG1.Columns(COL_FLEXRES_RESULT).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DG1.Columns(COL_FLEXRES_OBSERV).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        DG1.Columns(COL_FLEXRES_PUESTO).Width = 50
        DG1.Columns(COL_FLEXRES_EQULOC).Width = 120
        DG1.Columns(COL_FLEXRES_PAILOC).Width = 80
        DG1.Columns(COL_FLEXRES_EQUVIS).Width = 120
        DG1.Columns(COL_FLEXRES_PAIVIS).Width = 80
        DG1.Columns(COL_FLEXRES_RESULT).Width = 90
        DG1.Columns(COL_FLEXRES_OBSERV).Width = 100
        DG1.Columns(COL_FLEXRES_CLFLOC).Width = 100
        DG1.Columns(COL_FLEXRES_CLFVIS).Width = 100

        ' Individual events have no opponent, so the visitor name and country columns are hidden.
        ' Other sport types leave them visible with the widths set above.
        Select Case idTipoDeporte
            Case eTipoDeporte.Individual
                DG1.Columns(COL_FLEXRES_EQUVIS).Width = 100
                DG1.Columns(COL_FLEXRES_PAIVIS).Width = 100
                DG1.Columns(COL_FLEXRES_EQUVIS).Visible = False
                DG1.Columns(COL_FLEXRES_PAIVIS).Visible = False
        End Select

        ' The headers depend on idTipoDeporte when this is called, so it must be set first.
        Select Case idTipoDeporte
            ' Individual events label the local columns as the athlete and add a series/group
            ' header. The eliminations branch names winner and loser and their metals. Any other
            ' idTipoDeporte value sets none of these headers.
            Case eTipoDeporte.Individual  'ATLETISMO
                DG1.Columns(COL_FLEXRES_NSERIE).HeaderText = "Serie/Grupo"
                DG1.Columns(COL_FLEXRES_PUESTO).HeaderText = "Pto"
                DG1.Columns(COL_FLEXRES_EQULOC).HeaderText = "Deportista"
                DG1.Columns(COL_FLEXRES_PAILOC).HeaderText = "Pais"
                DG1.Columns(COL_FLEXRES_RESULT).HeaderText = "Resultado"
                DG1.Columns(COL_FLEXRES_OBSERV).HeaderText = "Observ."
                DG1.Columns(COL_FLEXRES_PUNTOS).HeaderText = "Puntos"
                DG1.Columns(COL_FLEXRES_CLFLOC).HeaderText = "Clasificado"
            Case eTipoDeporte.Eliminaciones ' Eliminaciones= TENIS    
                DG1.Columns(COL_FLEXRES_PUESTO).HeaderText = "Pto"
                DG1.Columns(COL_FLEXRES_EQULOC).HeaderText = "Ganador"
                DG1.Columns(COL_FLEXRES_PAILOC).HeaderText = "País G."
                DG1.Columns(COL_FLEXRES_EQUVIS).HeaderText = "Perdedor"
                DG1.Columns(COL_FLEXRES_PAIVIS).HeaderText = "País P."
                DG1.Columns(COL_FLEXRES_RESULT).HeaderText = "Resultado"
                DG1.Columns(COL_FLEXRES_OBSERV).HeaderText = "Observ."
                DG1.Columns(COL_FLEXRES_PUNTOS).HeaderText = "Puntos"
                DG1.Columns(COL_FLEXRES_CLFLOC).HeaderText = "Metal G."
                DG1.Columns(COL_FLEXRES_CLFVIS).HeaderText = "Metal P."
                DG1.Columns(COL_FLEXRES_IDPAISVIS_ISO).HeaderText = "IdPaisIsoVis"
        End Select

        ' These four headers are set whatever the sport type is.
        DG1.Columns(COL_FLEXRES_IDPAISLOC_ISO).HeaderText = "IdPaisLoc"
        DG1.Columns(COL_FLEXRES_IDRESULT).HeaderText = "IdResultLoc"
        DG1.Columns(COL_FLEXRES_IDAGENDA).HeaderText = "IdAgenda"
        DG1.Columns(COL_FLEXRES_IDLOC).HeaderText = "idDeportista"

    End Sub


    ''' <summary>
    ''' Adapts the entry panel to the chosen event. The outer Select picks by participant type
    ''' (athlete, country or team) and the inner one by idTipoDeporte, deciding the local and
    ''' visitor captions, whether the loser frame and visitor columns show, and which routine fills
    ''' the competitor combos. It reads the cbDep, cbPru and cbFas selections without checking them,
    ''' so each must have an item selected.
    ''' </summary>
    Sub InicializarCampos()

        ' The extra points input starts hidden. It is shown only when cbDep's selected indice is
        ' 13 and cbPru's selected indice is one of the two values tested below.
        Label11.Visible = False
        txtPun.Visible = False


        Select Case strPruebaSel.idTipoParticipante
            Case eTipoParticipante.Deportista
                Select Case idTipoDeporte
                    Case eTipoDeporte.Individual
                        lbLOC.Text = "Deportista"
                        DG1.Columns(COL_FLEXRES_EQUVIS).Visible = False
                        DG1.Columns(COL_FLEXRES_PAIVIS).Visible = False

                        If cbDep.Items(cbDep.SelectedIndex).indice = 13 Then
                            Select Case cbPru.Items(cbPru.SelectedIndex).indice
                                Case 16  'SALTO DE LONGITUD MASCULINO
                                    Label11.Visible = True
                                    txtPun.Visible = True
                                Case 19 'TRIPLE SALTO  MASCULINO
                                    Label11.Visible = True
                                    txtPun.Visible = True
                            End Select

                        End If

                        FrameGanador.Visible = True
                        FrameResultado.Visible = True
                        FramePerdedor.Visible = False

                    ' Eliminations restore the visitor column widths but never set Visible back to
                    ' True, so those columns show only if no earlier call hid them.
                    Case eTipoDeporte.Eliminaciones
                        lbLOC.Text = "Ganador"
                        lbVIS.Text = "Perdedor"

                        DG1.Columns(COL_FLEXRES_EQUVIS).Width = 120
                        DG1.Columns(COL_FLEXRES_PAIVIS).Width = 80

                        FrameGanador.Visible = True
                        FrameResultado.Visible = True
                        FramePerdedor.Visible = True

                End Select

                ' Athlete and team events both fill the competitor combos through
                ' Rellenar_Combos_Deportistas. Country events instead load cbLOC and cbVIS with
                ' the two country routines.
                Rellenar_Combos_Deportistas()

            Case eTipoParticipante.Pais
                Select Case idTipoDeporte
                    Case eTipoDeporte.Individual
                        lbLOC.Text = "Pais"
                        DG1.Columns(COL_FLEXRES_EQUVIS).Visible = False
                        DG1.Columns(COL_FLEXRES_PAIVIS).Visible = False

                        FrameGanador.Visible = True
                        FrameResultado.Visible = True
                        FramePerdedor.Visible = False

                    Case eTipoDeporte.Eliminaciones
                        lbLOC.Text = "Pais Ganador"
                        lbVIS.Text = "Pais Perdedor"

                        DG1.Columns(COL_FLEXRES_EQUVIS).Width = 120
                        DG1.Columns(COL_FLEXRES_PAIVIS).Width = 80

                        FrameGanador.Visible = True
                        FrameResultado.Visible = True
                        FramePerdedor.Visible = True

                End Select

                ' The local combo uses the competitor-specific country list and the visitor combo
                ' uses the general one, both called with the "C" argument.
                Cargar_Paises_Como_Competidor(Nothing, cbLOC, "C")
                Cargar_Paises(Nothing, cbVIS, "C")

            Case eTipoParticipante.Equipos
                Select Case idTipoDeporte
                    Case eTipoDeporte.Individual
                        lbLOC.Text = "Deportistas"
                        DG1.Columns(COL_FLEXRES_EQUVIS).Visible = False
                        DG1.Columns(COL_FLEXRES_PAIVIS).Visible = False

                        FrameGanador.Visible = True
                        FrameResultado.Visible = True
                        FramePerdedor.Visible = False

                    Case eTipoDeporte.Eliminaciones
                        lbLOC.Text = "Ganadores"
                        lbVIS.Text = "Perdedores"

                        DG1.Columns(COL_FLEXRES_EQUVIS).Width = 120
                        DG1.Columns(COL_FLEXRES_PAIVIS).Width = 80

                        FrameGanador.Visible = True
                        FrameResultado.Visible = True
                        FramePerdedor.Visible = True

                End Select

                Rellenar_Combos_Deportistas()
        End Select

        ' This runs after the layout above has been chosen. The labels and frames therefore follow
        ' the earlier idTipoDeporte, and only later code sees the new value.
        If cbDep.SelectedItem.indice = 46 Then ' LANZAMIENTO
            If cbFas.SelectedItem.indice = 10 Then 'MARTILLO
                idTipoDeporte = eTipoDeporte.Individual
            Else
                idTipoDeporte = eTipoDeporte.Eliminaciones
            End If
        End If


        ' CARGAR TIPO DE RESULTADO

        cbTipoRes.Items.Clear()
        ' Result types are the Conceptos rows of the result-type list that are linked to the
        ' selected cbDep indice. Each row's Where_IN text carries the data for one combo item.
        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(eTipoLista.TiposResultado)

        sql = sql & " AND idConceptoElvitra = " & Trim(cbDep.SelectedItem.indice)

        Dim rcLOC As ADODB.Recordset
        rcLOC = New ADODB.Recordset
        rcLOC.Open(sql, bdMySQL, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)

        Dim vtTokens() As String
        Dim vtRes As String

        While Not rcLOC.EOF

            vtRes = Trim(rcLOC.Fields("Where_IN").Value)
            ' cConceptoElvitra # idTipoPrueba o idMasculino_Femenino # Orden
            vtTokens = Split(vtRes, "#")
            ' Tokens 4, 3 and 5 become the item's text, integer and third value, so every Where_IN
            ' needs at least six #-separated parts and a numeric token 3. For example,
            ' "a#b#c#2#Vueltas#1" gives text "Vueltas", value 2 and third value "1".
            cbTipoRes.Items.Add(New EListaIntInt(Trim(vtTokens(4)), CInt(vtTokens(3)), Trim(vtTokens(5))))

            rcLOC.MoveNext()
        End While

        rcLOC.Close()
        rcLOC = Nothing

        cbTipoRes.Enabled = True

        ' When no result types are configured, the combo still gets one locked "Resultado" entry
        ' with values 0 and 1, so a selection exists even then.
        If cbTipoRes.Items.Count = 0 Then
            cbTipoRes.Items.Add(New EListaIntInt("Resultado", 0, 1))
            cbTipoRes.SelectedIndex = 0
            cbTipoRes.Enabled = False
        End If

        FrameGanador.Visible = True
        GroupBox3.Visible = True


        ' Both classification combos list the same Conceptos rows. The local one is filled from
        ' the query, and the visitor one is copied item by item from it as ELista entries, which
        ' drops the third value of 0.
        cbClfLOC.Items.Clear()
        cbClfVIS.Items.Clear()

        Dim rcLOCC As ADODB.Recordset
        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(eTipoLista.Clasificaciones)
        rcLOCC = New ADODB.Recordset
        rcLOCC.Open(sql, bdMySQL, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)

        While Not rcLOCC.EOF
            cbClfLOC.Items.Add(New EListaIntInt(Trim(rcLOCC.Fields("nbConcepto").Value), rcLOCC.Fields("idConcepto").Value, 0))
            rcLOCC.MoveNext()
        End While
        rcLOCC.Close()
        rcLOCC = Nothing

        Dim iCont As Integer
        For iCont = 0 To cbClfLOC.Items.Count - 1
            cbClfVIS.Items.Add(New ELista(cbClfLOC.Items(iCont).nombre, cbClfLOC.Items(iCont).indice))
        Next

        Select Case iProcedencia
            Case eTipoBaseDatos.Importar
        End Select
        ' Both row trackers are reset to -1 each time the fields are initialised.
        iRowAnteriorRES = -1
        iRowActualRES = -1
    End Sub

    ''' <summary>
    ''' A series change stores the new id in iSerie and in strPruebaSel.idSerie. Results reload only
    ''' once bActivate is true, so changes made before the form's first Paint do not call
    ''' Sacar_Resultados.
    ''' </summary>
    Private Sub CbSerie_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbSerie.SelectedIndexChanged
        If CbSerie.SelectedIndex > -1 Then
            iSerie = CbSerie.SelectedItem.indice
            strPruebaSel.idSerie = iSerie

            If bActivate = True Then
                Sacar_Resultados()
            End If

        End If
    End Sub

    ''' <summary>
    ''' The first paint sets bActivate, and later paints find it already true and change nothing.
    ''' </summary>
    Private Sub FrmResultados_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If bActivate = False Then

            bActivate = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the shared selection variables and then opens FrmDeportista modally, reading the
    ''' outcome back from those variables. If idDeportistaSeleccionado is still -1 afterwards,
    ''' nothing is added.
    ''' </summary>
    Private Sub BtnDeportista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDeportista.Click
        idDeporteSeleccionado = GetDeporteGarbeto(cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
        nbDeportistaSeleccionado = ""
        idDeportistaSeleccionado = -1
        PaisSeleccionado = ""


        Dim obj As New FrmDeportista

        obj.ShowDialog()
        obj = Nothing

        If idDeportistaSeleccionado <> -1 Then
            ' The athlete is appended to both competitor combos without checking for an existing
            ' entry, so picking the same athlete twice lists them twice.
            cbLOC.Items.Add(New EListaIntChar(nbDeportistaSeleccionado, idDeportistaSeleccionado, PaisSeleccionado))
            cbVIS.Items.Add(New EListaIntChar(nbDeportistaSeleccionado, idDeportistaSeleccionado, PaisSeleccionado))

        End If

    End Sub

    Private Sub BtnGeneral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGeneral.Click


    End Sub

    Private Sub cbTipoRes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTipoRes.SelectedIndexChanged
        If cbTipoRes.SelectedIndex > -1 Then
        End If
    End Sub


    ''' <summary>
    ''' Records one medal for a country in two steps. It first updates or creates the country's
    ''' counts row (idClf 10001) for the current championship. It then appends a detail row (idClf
    ''' 10002) describing the event and, when possible, the athlete.
    ''' </summary>
    Sub Medallero_Añadir(ByVal sTipo As String, ByVal idPaisIso As Integer, ByVal iMedalla As Integer)
        ' sTipo = ("L" - Local, "V" - Visitante)
        ' iMedalla = Valor indice de la tabla ClasificacionPRUEBAS.
        ' 3 - (Bronce, tercer puesto, retirada del ganador)
        ' 2 - (Plata, segundo puesto, perdedor la final)
        ' 1 - (Oro, primer puesto)


        sql = "SELECT * FROM ClasificacionPruebas"
        ' The country row is looked up by idEquipo within this championship's country rows.
        sql = sql & " WHERE idEquipo =" & Trim(idPaisIso)
        sql = sql & " AND idClf = " & Trim(10001) & " AND idCompe = " & Trim(iCodCampeonato)


        ' BUSCAR SI YA TENEMOS ELRANEX EN LA TABLA DE MEDALLERO
        Dim rcCP As ADODB.Recordset
        rcCP = New ADODB.Recordset
        rcCP.Open(sql, bdMySQL, _
                  CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' When the country row exists, iMedalla 1, 2 or 3 adds one to Tiempo_hor, Tiempo_min or
        ' Tiempo_seg. For example, a row with Tiempo_min 2 receiving iMedalla 2 ends at 3. Any
        ' other value changes no counter, but Update still runs.
        If rcCP.EOF = False Then
            Select Case iMedalla
                Case 1
                    rcCP.Fields("Tiempo_hor").Value = rcCP.Fields("Tiempo_hor").Value + 1
                Case 2
                    rcCP.Fields("Tiempo_min").Value = rcCP.Fields("Tiempo_min").Value + 1
                Case 3
                    rcCP.Fields("Tiempo_seg").Value = rcCP.Fields("Tiempo_seg").Value + 1
            End Select
            rcCP.Update()
        Else
            ' NO EXISTE ELRANEX EN LA TABLA DE MEDALLERO
            ' HAY QUE AÑADIR ELRANEX
            rcCP.AddNew()
            rcCP.Fields("idCompe").Value = iCodCampeonato
            rcCP.Fields("idClf").Value = 10001

            rcCP.Fields("idEquipo").Value = idPaisIso
            rcCP.Fields("PuestosTmp").Value = GetPaisUsingIdISO("Pais", idPaisIso)
            rcCP.Fields("Puesto").Value = GetClaveMedallero(iCodCampeonato)


            ' A new row starts all three counters at 0, so after the increment below the counter
            ' matching iMedalla 1–3 holds 1.
            rcCP.Fields("Tiempo_hor").Value = 0
            rcCP.Fields("Tiempo_min").Value = 0
            rcCP.Fields("Tiempo_seg").Value = 0

            Dim iMim As Integer
            iMim = 0
            Dim iSeg As Integer
            iSeg = 0

            ' iMim and iSeg start at 0 and are passed to GetMedallasAnterior, whose return value
            ' goes to Difer_hor. Whatever the two variables hold afterwards is stored in Difer_min
            ' and Difer_seg.
            rcCP.Fields("Difer_hor").Value = GetMedallasAnterior(iCodCampeonato, rcCP.Fields("idEquipo").Value, iMim, iSeg)
            rcCP.Fields("Difer_min").Value = iMim
            rcCP.Fields("Difer_seg").Value = iSeg

            Select Case iMedalla
                Case 1
                    rcCP.Fields("Tiempo_hor").Value = rcCP.Fields("Tiempo_hor").Value + 1
                Case 2
                    rcCP.Fields("Tiempo_min").Value = rcCP.Fields("Tiempo_min").Value + 1
                Case 3
                    rcCP.Fields("Tiempo_seg").Value = rcCP.Fields("Tiempo_seg").Value + 1
            End Select

            rcCP.Update()
        End If

        rcCP.Close()
        rcCP = Nothing


        ' PONER EL DETALLE
        sql = "SELECT * FROM ClasificacionPruebas WHERE idClf = " & Trim(10002) & " AND idCompe = " & Trim(iCodCampeonato)
        sql = sql & "   AND Jornada = 0"


        Dim rcCPD As ADODB.Recordset
        rcCPD = New ADODB.Recordset
        rcCPD.Open(sql, bdMySQL, _
                  CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        rcCPD.Close()
        rcCPD = New ADODB.Recordset
        rcCPD.Open(sql, bdMySQL, _
                           CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)


        ' The recordset serves only as the target of AddNew, and a detail row is appended on every
        ' call whether or not the counts row already existed.
        rcCPD.AddNew()
        rcCPD.Fields("idCompe").Value = iCodCampeonato
        rcCPD.Fields("idClf").Value = 10002
        ' UsrRes joins sFechaHoy, the hour and minute as HHmm, the user id and the machine with
        ' dashes. At 9:05 the time part is "0905".
        rcCPD.Fields("UsrRes").Value = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & _
           "-" & Nid_Usuario & "-" & Maquina
        rcCPD.Fields("Puesto").Value = GetClaveMedallerDetalle(iCodCampeonato)
        ' Jornada, idPruebaUnico and idPrueba take the selected indice of cbDep, cbMod and cbPru,
        ' so all three combos must have an item selected.
        rcCPD.Fields("Jornada").Value = cbDep.SelectedItem.indice
        rcCPD.Fields("idPruebaUnico").Value = Trim(cbMod.SelectedItem.indice)
        rcCPD.Fields("idPrueba").Value = Trim(cbPru.SelectedItem.indice)
        rcCPD.Fields("PuntosVR").Value = Trim(txtPTO.Text)
        rcCPD.Fields("Puntos").Value = iMedalla
        rcCPD.Fields("idEquipo").Value = idPaisIso

        rcCPD.Fields("idMarca").Value = 0

        ' idJugador is looked up only for "L" or "V" and only while the matching combo is visible,
        ' using that combo's text and the country. Otherwise the field keeps whatever the new row
        ' holds.
        Select Case sTipo
            Case "L"
                If cbLOC.Visible = True Then
                    rcCPD.Fields("idJugador").Value = GetIdDeportista(GetDeporteGarbeto(cbDep.SelectedItem.indice, cbMod.SelectedItem.indice), cbLOC.Text, idPaisIso)
                End If
            Case "V"
                If cbVIS.Visible = True Then
                    rcCPD.Fields("idJugador").Value = GetIdDeportista(GetDeporteGarbeto(cbDep.SelectedItem.indice, cbMod.SelectedItem.indice), cbVIS.Text, idPaisIso)
                End If
        End Select

        rcCPD.Fields("PuestosTmp").Value = GetPaisUsingIdISO("Pais", idPaisIso)

        rcCPD.Update()

        rcCPD.Close()
        rcCPD = Nothing

    End Sub


End Class
