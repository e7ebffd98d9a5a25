''' <summary>
''' Asks the user for one match setting, reusing the same controls for each: a combo box
''' (CbMaquinas), a group of two visible options plus a hidden third, three check boxes and two
''' buttons. Which setting is asked for depends on the shared value iFormatoProcedencia, which is
''' set before the form opens. Load shows one frame, sets the captions and fills the combo. The
''' option CheckedChanged handlers write the pick straight into shared variables, and
''' CmdAceptar_Click validates it for the current mode, stores it through ActualizarTabla and
''' closes. In service-order mode, each combo selection calls ActualizarJugador, NOrden tracks the
''' serving position being filled, and CmdCancelar_Click closes only once
''' CheckIfServiciosBienDefinidos accepts the order.
''' </summary>
Public Class FrmTipoPartido

    ''' <summary>
    ''' Serving position to assign next in service mode; Load and CheckIfServiciosBienDefinidos set
    ''' it to 1, and the combo handler moves it up, but not past 4.
    ''' </summary>
    Private NOrden As Integer

    ''' <summary>
    ''' Winning team as 1 or 2, 0 for none; set first by CalcularGanador and then by the option
    ''' handlers, and used as strEquipos(iGanador - 1) when saving.
    ''' </summary>
    Private iGanador As Integer

    'Correccion de errores
    Dim bActivateTPar As Boolean

    ''' <summary>
    ''' The XML mode notice is shown here, once the form is on screen, rather than in Load; the flag
    ''' keeps it from coming back on later repaints.
    ''' </summary>
    Private Sub FrmTipoPartido_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        '
        ' Correccion de errores
        '
        If Not bActivateTPar Then
            bActivateTPar = True
            ' Only XML mode does anything here; it also shows CmdCancelar, which Load hides.
            Select Case iFormatoProcedencia
                Case FORMATO_XML_GENERADOS
                    CmdCancelar.Text = Mensajes(8)
                    CmdCancelar.Visible = True
                    MsgBox(Mensajes(306), vbInformation, Mensajes(14))
            End Select
        End If
        '
        ' Fin Correccion de errores
        '
    End Sub

    ''' <summary>
    ''' Starts with Cancel hidden and Accept captioned. Each Case then shows exactly one of Frame1
    ''' (combo), Frame5 (options) or Frame6 (check boxes), sets the captions and loads that mode's
    ''' choices. For a value matching no Case, the frames keep their designer state.
    ''' </summary>
    Private Sub FrmTipoPartido_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Short
        Me.CenterToParent()
        ' Reset so that the Paint step runs again for this opening.
        bActivateTPar = False
        CmdCancelar.Visible = False
        CmdAceptar.Text = Mensajes(9)
        Select Case iFormatoProcedencia
            Case FORMATO_IDIOMA_DOC
                Me.Text = Mensajes(34)
                Frame1.Text = Mensajes(34)
                Frame1.Visible = True
                Frame5.Visible = False
                Frame6.Visible = False
                CmdAceptar.Visible = True
                CmdCancelar.Visible = False
                CargarIdiomasCombo((CbMaquinas))
            Case 1003
                Me.Text = Mensajes(40)
                CmdCancelar.Visible = False
                Frame1.Visible = False
                Frame5.Visible = True
                Frame6.Visible = False
                Frame5.Text = Mensajes(40)
                OptionSitio_1.Text = Mensajes(35)
                OptionSitio_2.Text = Mensajes(36)
                ' The hidden option stands for "nothing chosen": if this changes its state, its
                ' handler sets TipoNarracion to 0, which Accept rejects until a visible option is
                ' picked.
                OptionSitio_0.Checked = True
                OptionSitio_0.Visible = False
            Case FORMATO_TIPO_PARTIDO
                ' If checking the hidden option below changes its state, its handler replaces this
                ' value with 0, so the user must still pick a visible option.
                FormatoPartido = FORMATO_PARTIDO_TRADICIONAL
                Me.Text = Mensajes(333)
                CmdCancelar.Visible = False
                Frame1.Visible = False
                Frame6.Visible = False
                Frame5.Visible = True
                Frame5.Text = Mensajes(333)
                OptionSitio_1.Text = Mensajes(334)
                OptionSitio_2.Text = Mensajes(335)
                OptionSitio_0.Checked = True
                OptionSitio_0.Visible = False
            Case FORMATO_SITIO
                ' 99 is outside the 1 and 2 that Accept takes, so Accept fails until an option
                ' handler stores a valid choice.
                TipoEnvio = 99
                Me.Text = Mensajes(37)
                CmdCancelar.Visible = False
                Frame1.Visible = False
                Frame6.Visible = False
                Frame5.Visible = True
                Frame5.Text = Mensajes(37)
                OptionSitio_1.Text = Mensajes(39)
                OptionSitio_2.Text = Mensajes(38)
                OptionSitio_0.Checked = True
                OptionSitio_0.Visible = False
            Case FORMATO_SERVICIO
                Frame5.Visible = False
                Frame6.Visible = False
                Frame1.Visible = True
                Frame1.Text = Mensajes(139)
                Me.Text = Mensajes(139)
                Frame1.Top = 85
                Label1.Visible = True
                Label1.Text = Mensajes(140)
                ' Service mode hides Accept, so the only way out is Cancel, which checks the
                ' serving order; NOrden starts at position 1.
                ListarJugadoresServicio()
                CmdCancelar.Visible = True
                CmdCancelar.Text = Mensajes(8)
                CmdAceptar.Visible = False
                NOrden = 1
            Case FORMATO_GANADOR
                Frame5.Visible = True
                Frame6.Visible = False
                Frame1.Visible = False
                Frame5.Text = Mensajes(147)
                Me.Text = Mensajes(247)

                OptionSitio_0.Visible = False

                ' The two options take the team names, so option 1 is team index 0 and option 2 is
                ' team index 1.
                OptionSitio_1.Text = strEquipos(0).Nombre
                OptionSitio_2.Text = strEquipos(1).Nombre
                ' Results 1 and 2 preselect that team. Any other result checks the hidden option,
                ' whose handler has no winner case, so iGanador keeps CalcularGanador's value.
                iGanador = CalcularGanador()
                Select Case iGanador
                    Case 1
                        OptionSitio_1.Checked = True
                    Case 2
                        OptionSitio_2.Checked = True
                    Case Else
                        OptionSitio_0.Checked = True
                End Select
            Case FORMATO_SUSPENSION
                Frame5.Visible = False
                Frame6.Visible = False
                Frame1.Visible = True
                Frame1.Text = Mensajes(149)
                Me.Text = Mensajes(149)
                ' Captions come from consecutive messages 150 to 152, with ids 1 to 3; for
                ' example, i = 0 gives Mensajes(150) with id 1. Accept stores the id, not the
                ' text.
                For i = 0 To 2
                    CbMaquinas.Items.Add(New ELista(Mensajes(150 + i), i + 1, ""))
                Next i
            Case FORMATO_PISTA
                Frame5.Visible = False
                Frame1.Visible = True
                Frame6.Visible = False
                Frame1.Text = Mensajes(164)
                Me.Text = Mensajes(164)
                ' Same pattern: messages 165 to 167 with ids 1 to 3.
                For i = 0 To 2
                    CbMaquinas.Items.Add(New ELista(Mensajes(165 + i), i + 1, ""))
                Next i
            Case FORMATO_VIENTO
                Frame5.Visible = False
                Frame6.Visible = False
                Frame1.Visible = True
                Frame1.Text = Mensajes(156)
                Me.Text = Mensajes(156)
                ' Four choices: messages 157 to 160 with ids 1 to 4.
                For i = 0 To 3
                    CbMaquinas.Items.Add(New ELista(Mensajes(157 + i), i + 1, ""))
                Next i

            Case FORMATO_TIEMPO
                Frame5.Visible = False
                Frame6.Visible = False
                Frame1.Visible = True
                Frame1.Text = Mensajes(171)
                Me.Text = Mensajes(171)
                ' Four choices: messages 172 to 175 with ids 1 to 4.
                For i = 0 To 3
                    CbMaquinas.Items.Add(New ELista(Mensajes(172 + i), i + 1, ""))
                Next i

            Case FORMATO_TEMPERATURA
                Frame5.Visible = False
                Frame6.Visible = False
                Frame1.Visible = True
                Frame1.Text = Mensajes(179)
                Me.Text = Mensajes(179)
                ' Degrees from 0 to 50; each item's id equals its number, so "12º" is stored as
                ' 12.
                For i = 0 To 50
                    CbMaquinas.Items.Add(New ELista(Trim(CStr(i)) + "º", i, ""))
                Next i
            Case FORMATO_CAMBIO_ESTADO
                Frame5.Visible = False
                Frame6.Visible = False
                Frame1.Visible = True
                Frame1.Text = Mensajes(181)
                Me.Text = Mensajes(181)
                CbMaquinas.Items.Clear()
                ' The ids 0, 1 and 7 are not list positions; Accept stores the id of the chosen
                ' item.
                CbMaquinas.Items.Add(New ELista(Mensajes(182), 0, "")) 'Scheduled
                CbMaquinas.Items.Add(New ELista(Mensajes(183), 1, "")) 'Delayed
                CbMaquinas.Items.Add(New ELista(Mensajes(184), 7, "")) 'Canceled

                CmdCancelar.Visible = True
                CmdCancelar.Text = Mensajes(8)
                CmdAceptar.Text = Mensajes(9)
                CmdAceptar.Visible = True

            Case FORMATO_XML_GENERADOS
                Frame5.Visible = False
                Frame1.Visible = False
                Frame6.Visible = True
                Frame6.Text = Mensajes(305)
                Me.Text = Mensajes(305)
                ChkGarbetoFormat.Text = Mensajes(307)
                ChkElvitraFormat.Text = Mensajes(308)
                ChkPrFrases.Text = Mensajes(309)
                If GarbetoFormat = 1 Then
                    ChkGarbetoFormat.Checked = True
                Else
                    ChkGarbetoFormat.Checked = False
                End If
                If ElvitraFormat = 1 Then
                    ChkElvitraFormat.Checked = True
                Else
                    ChkElvitraFormat.Checked = False
                End If
                If PredefinedPhrases = 1 Then
                    ChkPrFrases.Checked = True
                Else
                    ChkPrFrases.Checked = False
                End If

            Case FORMATO_NSETS
                Frame5.Visible = False
                Frame6.Visible = False
                Frame1.Visible = True
                Frame1.Text = Mensajes(321)
                Me.Text = Mensajes(321)
                CbMaquinas.Items.Clear()
                ' Each item's id is the number of sets itself, 3 or 5.
                CbMaquinas.Items.Add(New ELista(Mensajes(319), 3, "")) 'Bo3
                CbMaquinas.Items.Add(New ELista(Mensajes(320), 5, "")) 'Bo5

                CmdCancelar.Visible = False
                CmdCancelar.Text = Mensajes(8)
                CmdAceptar.Text = Mensajes(9)
                CmdAceptar.Visible = True
            Case FORMATO_TANTOS_TIEBREAK
                Frame5.Visible = False
                Frame6.Visible = False
                Frame1.Visible = True
                Frame1.Text = Mensajes(331)
                Me.Text = Mensajes(331)
                CbMaquinas.Items.Clear()
                ' Items run from 5 to 20, so an item's position equals its value minus 5.
                For i = 5 To 20
                    CbMaquinas.Items.Add(New ELista(Trim(CStr(i)) + " " + Mensajes(332), i, ""))
                Next i

                ' Preselects the current value; for example, NumTantosTiebreak = 7 selects
                ' position 2. The value must be between 5 and 20, or the position falls outside
                ' the list.
                CbMaquinas.SelectedIndex = NumTantosTiebreak - 5

                CmdCancelar.Visible = False
                CmdCancelar.Text = Mensajes(8)
                CmdAceptar.Text = Mensajes(9)
                CmdAceptar.Visible = True

        End Select
    End Sub

    ''' <summary>
    ''' For each mode, checks the choice and stores it. A failed check shows a message and uses Exit
    ''' Sub, so the form stays open; a passing check falls through to Me.Close.
    ''' </summary>
    Private Sub CmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAceptar.Click
        Select Case iFormatoProcedencia
            Case FORMATO_IDIOMA_DOC
                If Me.CbMaquinas.SelectedIndex > -1 Then
                    ' SelectedItem is read late-bound through the ELista members indicealfa and
                    ' nombre.
                    IdiomaDoc = CbMaquinas.SelectedItem.indicealfa
                    sIdiomaDoc = CbMaquinas.SelectedItem.nombre
                Else
                    MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If
            Case 1003
                Select Case TipoNarracion

                    ' The empty Case accepts 1 or 2; 0 from the hidden option, or any other value,
                    ' is rejected.
                    Case 1, 2
                    Case Else
                        MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                        Exit Sub
                End Select
            Case FORMATO_TIPO_PARTIDO
                Select Case FormatoPartido
                    Case FORMATO_PARTIDO_TRADICIONAL
                    ' Fast4 also sets the tiebreak to 5 points and the set count to 5, both in
                    ' DatosGenerales and in the shared variables, before the format is saved
                    ' below.
                    Case FORMATO_PARTIDO_FAST4
                        NumTantosTiebreak = 5
                        ActualizarTabla("DatosGenerales", "NumSets", "5", "idDeporte > 0")
                        NumeroSets = 5
                    Case Else
                        MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                        Exit Sub
                End Select
                ' Saves the format number for either accepted format, on every DatosGenerales row
                ' that matches idDeporte > 0.
                ActualizarTabla("DatosGenerales", "FormatoPartido", Trim(CStr(FormatoPartido)), "idDeporte > 0")
            Case FORMATO_SITIO
                Select Case TipoEnvio
                    Case 1, 2
                    Case Else
                        MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                        Exit Sub
                End Select
            ' Nothing is stored in service mode (its Accept button is hidden) or in suspension
            ' mode; both just close.
            Case FORMATO_SERVICIO
            Case FORMATO_GANADOR
                If iGanador = 0 Then
                    'El partido no puede continuar sin un equipo vencedor
                    'Selecciona un equipo ganador
                    MsgBox(Mensajes(148), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                Else
                    ' Marks the winning team's row with Clf = 1 by its code; for example, iGanador
                    ' 2 uses strEquipos(1).
                    ActualizarTabla("Equipos", "Clf", "1", "NIDEquipo=" + Trim(strEquipos(iGanador - 1).lCodEq))
                End If
            Case FORMATO_SUSPENSION
            Case FORMATO_PISTA
                If CbMaquinas.SelectedIndex < 0 Then
                    MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                Else
                    ActualizarTabla("DatosGenerales", "TPista", Trim(CbMaquinas.SelectedItem.indice), "idDeporte > 0")
                End If
            ' The wind, weather and temperature cases below each store the selected item's id in
            ' their own DatosGenerales column, in the same way.
            Case FORMATO_VIENTO
                If CbMaquinas.SelectedIndex < 0 Then
                    MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                Else
                    ActualizarTabla("DatosGenerales", "TViento", Trim(CbMaquinas.SelectedItem.indice), "idDeporte > 0")
                End If
            Case FORMATO_TIEMPO
                If CbMaquinas.SelectedIndex < 0 Then
                    MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                Else
                    ActualizarTabla("DatosGenerales", "TAtmosferico", Trim(CbMaquinas.SelectedItem.indice), "idDeporte > 0")
                End If
            Case FORMATO_TEMPERATURA
                If CbMaquinas.SelectedIndex < 0 Then
                    MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                Else
                    ActualizarTabla("DatosGenerales", "Temperatura", Trim(CbMaquinas.SelectedItem.indice), "idDeporte > 0")
                End If
            Case FORMATO_CAMBIO_ESTADO
                If CbMaquinas.SelectedIndex > -1 Then
                    ActualizarTabla("DatosGenerales", "EstadoPartido", Trim(CbMaquinas.SelectedItem.indice), "idDeporte > 0")
                    ' Also updates the shared EstadoPartido before confirming with a message.
                    EstadoPartido = CbMaquinas.SelectedItem.indice
                    MsgBox(Mensajes(180), MsgBoxStyle.Information, Mensajes(14))
                Else
                    MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If
            ' Copies each check box into its shared flag as 1 or 0; nothing is written to a table
            ' here.
            Case FORMATO_XML_GENERADOS
                If ChkGarbetoFormat.Checked Then
                    GarbetoFormat = 1
                Else
                    GarbetoFormat = 0
                End If
                If ChkElvitraFormat.Checked Then
                    ElvitraFormat = 1
                Else
                    ElvitraFormat = 0
                End If
                If ChkPrFrases.Checked Then
                    PredefinedPhrases = 1
                Else
                    PredefinedPhrases = 0
                End If
            Case FORMATO_NSETS
                If CbMaquinas.SelectedIndex > -1 Then
                    ActualizarTabla("DatosGenerales", "NumSets", Trim(CbMaquinas.SelectedItem.indice), "idDeporte > 0")
                    NumeroSets = CbMaquinas.SelectedItem.indice
                Else
                    MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If
            Case FORMATO_TANTOS_TIEBREAK
                If CbMaquinas.SelectedIndex > -1 Then
                    ' Only the shared variable is updated; unlike the set count, no table is
                    ' written here.
                    NumTantosTiebreak = CbMaquinas.SelectedItem.indice
                Else
                    MsgBox(Mensajes(41), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If
        End Select
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps option 1 to each mode's first value. For mode 1003 this is TipoNarracion 2, the reverse
    ''' of option 2's value of 1.
    ''' </summary>
    Private Sub OptionSitio_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionSitio_1.CheckedChanged
        Select Case iFormatoProcedencia
            Case 1003
                TipoNarracion = 2
            Case FORMATO_TIPO_PARTIDO
                FormatoPartido = FORMATO_PARTIDO_TRADICIONAL
            Case FORMATO_SITIO
                TipoEnvio = 1
            Case FORMATO_GANADOR
                iGanador = 1
        End Select
    End Sub

    ''' <summary>
    ''' Option 2 gives the second choice: narration 1, Fast4, TipoEnvio 2 or team 2.
    ''' </summary>
    Private Sub OptionSitio_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionSitio_2.CheckedChanged
        Select Case iFormatoProcedencia
            Case 1003
                TipoNarracion = 1
            Case FORMATO_TIPO_PARTIDO
                FormatoPartido = FORMATO_PARTIDO_FAST4
            Case FORMATO_SITIO
                TipoEnvio = 2
            Case FORMATO_GANADOR
                iGanador = 2
        End Select

    End Sub

    ''' <summary>
    ''' The hidden option sets the "none" value 0, which Accept rejects; it has no winner case, so
    ''' iGanador is left as it is.
    ''' </summary>
    Private Sub OptionSitio_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionSitio_0.CheckedChanged
        Select Case iFormatoProcedencia
            Case 1003
                TipoNarracion = 0
            Case FORMATO_TIPO_PARTIDO
                FormatoPartido = 0
            Case FORMATO_SITIO
                TipoEnvio = 0
        End Select
    End Sub

    ''' <summary>
    ''' Lists the Alineacion rows with CodLV &gt; 0, sorted by serving order, then CodLV, then
    ''' NIDJugador descending. Each item reads "order - name" and carries NIDJugador as its id. With
    ''' no matching rows, Select returns an empty array, UBound gives -1 and the loop is skipped.
    ''' </summary>
    Sub ListarJugadoresServicio()
        'Llena la lista de Servicio
        Dim i As Short
        Dim rwData() As System.Data.DataRow
        Dim strAux, strAux2 As String
        Dim dtTable As DataTable
        'Sacar titulares
        dtTable = DsBaseDatos.Tables.Item("Alineacion")
        CbMaquinas.Items.Clear()
        strAux2 = "CodLV > 0"
        strAux = "OrdenServicio, CodLV, NIDJugador DESC"

        rwData = dtTable.Select(strAux2, strAux)
        For i = 0 To UBound(rwData, 1)
            CbMaquinas.Items.Add(New ELista(Trim(CStr(rwData(i).Item("OrdenServicio"))) + " - " + Trim(CStr(rwData(i).Item("Nombre"))), CInt(rwData(i).Item("NIDJugador")), ""))
        Next i
    End Sub

    ''' <summary>
    ''' In service mode, gives the chosen player position NOrden. In singles (TipoPartido = 1) or
    ''' doubles with only two listed players, the other player gets NOrden + 1 at the same time.
    ''' With more players, the prompt moves on to the next position, up to 4. The list is then
    ''' rebuilt in its new order.
    ''' </summary>
    Private Sub CbMaquinas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbMaquinas.SelectedIndexChanged
        If iFormatoProcedencia = FORMATO_SERVICIO Then
            If Me.CbMaquinas.SelectedIndex > -1 Then
                ActualizarJugador("OrdenServicio", CbMaquinas.SelectedItem.indice, NOrden)
                If TipoPartido = 1 Then
                    If CbMaquinas.SelectedIndex = 0 Then
                        ' Example: in singles with NOrden = 1, picking position 0 gives that
                        ' player order 1 and the player at position 1 order 2.
                        ActualizarJugador("OrdenServicio", CbMaquinas.Items(1).indice, NOrden + 1)
                    Else
                        ActualizarJugador("OrdenServicio", CbMaquinas.Items(0).indice, NOrden + 1)
                    End If
                Else
                    If CbMaquinas.Items.Count = 2 Then 'Dobles sin Titulares
                        If CbMaquinas.SelectedIndex = 0 Then
                            ActualizarJugador("OrdenServicio", CbMaquinas.Items(1).indice, NOrden + 1)
                        Else
                            ActualizarJugador("OrdenServicio", CbMaquinas.Items(0).indice, NOrden + 1)
                        End If
                    Else
                        If NOrden < 4 Then
                            ' Reads the message before NOrden goes up, so NOrden = 1 shows
                            ' Mensajes(141), the message after the 140 used at Load.
                            Label1.Text = Mensajes(140 + NOrden)
                            NOrden = NOrden + 1
                            CbMaquinas.Items.Remove(CbMaquinas.SelectedIndex)
                        End If
                    End If
                End If
            End If
            ListarJugadoresServicio()
            ' Once a choice has been made, Cancel takes Mensajes(9), the same caption Accept uses.
            CmdCancelar.Text = Mensajes(9)
        End If
    End Sub

    ''' <summary>
    ''' Other modes close without saving anything; service mode closes only if the serving order
    ''' passes the check.
    ''' </summary>
    Private Sub CmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancelar.Click
        Select Case iFormatoProcedencia
            Case FORMATO_SERVICIO
                If CheckIfServiciosBienDefinidos() = False Then
                    MsgBox(Mensajes(202), vbOKOnly + vbCritical, Mensajes(14))
                    Exit Sub
                End If
        End Select
        Me.Close()
    End Sub

    ''' <summary>
    ''' Goes through serving orders 0 to 4 in Alineacion, with no CodLV filter. The check fails if
    ''' any row still has order 0. It also fails if two or more rows share an order from 1 to 4;
    ''' those rows are then set back to 0, NOrden goes back to 1, the first prompt is restored and
    ''' the list is rebuilt so the user can assign again. Example: two players at order 2 both
    ''' become 0, and the function returns False.
    ''' </summary>
    Function CheckIfServiciosBienDefinidos() As Boolean
        'Comprueba que no aparezca en ningúna posición 2 o más veces
        Dim i As Integer, j As Short
        Dim rwData(), rwAux() As DataRow
        Dim dtTable As DataTable
        Dim strQuery As String
        dtTable = DsBaseDatos.Tables.Item("Alineacion")
        CheckIfServiciosBienDefinidos = True
        For i = 0 To 4
            ' Trim turns the integer into text for the filter, for example "OrdenServicio = 3".
            strQuery = "OrdenServicio = " & Trim(i)
            rwData = dtTable.Select(strQuery)
            Select Case i
                Case 0
                    If rwData.Count > 0 Then
                        CheckIfServiciosBienDefinidos = False
                    End If
                Case Else
                    If rwData.Count > 1 Then
                        'Ponemos todos los OrdenServicio = 0
                        strQuery = "OrdenServicio = " & Trim(i)
                        rwAux = dtTable.Select(strQuery)
                        For j = 0 To UBound(rwAux)
                            rwAux(j).Item("OrdenServicio") = 0
                        Next
                        CheckIfServiciosBienDefinidos = False
                        NOrden = 1
                        ' 139 + NOrden with NOrden = 1 gives Mensajes(140), the prompt Load shows.
                        Label1.Text = Mensajes(139 + NOrden)
                        ListarJugadoresServicio()
                    End If
            End Select
        Next
    End Function

End Class
