' Builds, removes and clears the result-entry controls of the results form, sets up the form for
' the sport chosen, and handles its save, web, search and first-paint events.
' Partido_Crear_Cajas_Texto fills the shared arrays lbl_res, txt_res_L and txt_res_V with a label
' and a local and a visitor box per column inside GroupBox_RES. Unload_Cajas_Texto later frees
' every one of them through Liberar_Control_Resultado. Inicializar_Controles runs per selected
' row: it sets the group boxes by sport id, loads the states, unloads the earlier boxes when
' bCajasTexto is set, then calls Partido_Sacar_Cajas_Texto and reloads the round, phase and group
' combos.
Imports System.Data.OleDb
Imports QUABEFEN
Imports OE_DLL_XML_MYSQL_64

Partial Public Class frmResultados_RES
    Inherits System.Windows.Forms.Form

#Region "Declaraciones Externas"

#End Region


#Region "CAJAS DE TEXTOS RESULTADOS"
    'ESCONDER CAJAS DE TEXTO DE RESULTADOS
    Public Sub Partido_Crear_Cajas_Texto(ByVal iNroCajas As Int16, ByVal sNomCajas As String, ByVal idDeporte As Int16)

        Dim iLeft As Int16
        Dim iTopLoc As Int16
        Dim iTopVis As Int16
        Dim iContador As Int16

        ' Columns start from the local result box, or from the penalty box when that is shown.
        ' Each pass adds one box width plus 10 before placing, so with Left 200 and Width 40,
        ' column 1 sits at 250 and column 2 at 300.
        iLeft = txt_ResLoc.Left
        If txt_PenLoc.Visible = True Then
            iLeft = txt_PenLoc.Left
        End If

        ' Index 0 is never used. Every slot up to the length of lbl_res gets controls, so
        ' txt_res_L and txt_res_V need at least as many slots. Columns past iNroCajas are created
        ' but hidden, so with a length of 6 and iNroCajas 3, columns 1–3 show and 4–5 stay hidden.
        For iContador = 1 To lbl_res.Length - 1 Step 1

            iLeft = iLeft + txt_PenLoc.Width + 10
            iTopLoc = lblGol.Top


            lbl_res(iContador) = New System.Windows.Forms.Label
            GroupBox_RES.Controls.Add(lbl_res(iContador))
            ' Tag keeps the column index as text.
            lbl_res(iContador).Tag = Trim(iContador)
            lbl_res(iContador).AutoSize = True
            lbl_res(iContador).Left = iLeft
            lbl_res(iContador).Top = iTopLoc
            lbl_res(iContador).Name = "label_" & Trim(iContador)
            lbl_res(iContador).Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold, GraphicsUnit.Point, 0)
            lbl_res(iContador).ForeColor = System.Drawing.Color.Gray
            lbl_res(iContador).Text = sNomCajas
            ' A blank name makes each label come from the sport rule, otherwise every column shows
            ' the same sNomCajas.
            If Trim(sNomCajas) = "" Then
                lbl_res(iContador).Text = Sacar_Texto_Label(iContador, idDeporte)
            End If
            If iContador > iNroCajas Then
                lbl_res(iContador).Visible = False
            End If

            ' Labels line up with lblGol, local boxes with the local penalty row, and visitor
            ' boxes with the visitor penalty row.
            iTopLoc = txt_PenLoc.Top
            txt_res_L(iContador) = New System.Windows.Forms.TextBox()
            GroupBox_RES.Controls.Add(txt_res_L(iContador))
            txt_res_L(iContador).Tag = Trim(iContador)
            txt_res_L(iContador).AutoSize = True
            txt_res_L(iContador).Left = iLeft
            txt_res_L(iContador).Top = iTopLoc
            txt_res_L(iContador).Width = txt_PenLoc.Width
            txt_res_L(iContador).Height = txt_PenLoc.Height
            txt_res_L(iContador).Name = "RESLOC_" & Trim(iContador)
            txt_res_L(iContador).Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular, GraphicsUnit.Point, 0)
            txt_res_L(iContador).ForeColor = System.Drawing.Color.Gray
            txt_res_L(iContador).Text = "0"
            txt_res_L(iContador).TextAlign = HorizontalAlignment.Center
            ' Selecting all on focus and on click lets typing replace the default "0".
            AddHandler txt_res_L(iContador).GotFocus, AddressOf Resultados_Seleccionar_Contenido_Caja_de_Textos
            AddHandler txt_res_L(iContador).Click, AddressOf Resultados_Seleccionar_Contenido_Caja_de_Textos
            If iContador > iNroCajas Then
                txt_res_L(iContador).Visible = False
            End If


            iTopVis = txt_PenVis.Top
            txt_res_V(iContador) = New System.Windows.Forms.TextBox()
            GroupBox_RES.Controls.Add(txt_res_V(iContador))
            txt_res_V(iContador).Tag = Trim(iContador)
            txt_res_V(iContador).Left = iLeft
            txt_res_V(iContador).Top = iTopVis
            txt_res_V(iContador).Width = txt_PenVis.Width
            txt_res_V(iContador).Height = txt_PenVis.Height
            txt_res_V(iContador).Name = "RESVIS_" & Trim(iContador)
            txt_res_V(iContador).Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular, GraphicsUnit.Point, 0)
            txt_res_V(iContador).ForeColor = System.Drawing.Color.Gray
            txt_res_V(iContador).Text = "0"
            txt_res_V(iContador).TextAlign = HorizontalAlignment.Center
            AddHandler txt_res_V(iContador).GotFocus, AddressOf Resultados_Seleccionar_Contenido_Caja_de_Textos
            AddHandler txt_res_V(iContador).Click, AddressOf Resultados_Seleccionar_Contenido_Caja_de_Textos
            If iContador > iNroCajas Then
                txt_res_V(iContador).Visible = False
            End If

        Next

    End Sub

    ''' <summary>
    ''' Gives an empty string for any sport not listed, so those labels show blank.
    ''' </summary>
    Public Function Sacar_Texto_Label(ByVal i As Int16, ByVal idDeporte As Int16) As String

        Dim sTexto As String
        sTexto = ""

        Select Case idDeporte

            Case 5, 18, 105, 118   'SETS
                sTexto = "Set" & Trim(i)

            Case 12, 19, 72, 112, 119, 172, 212, 219, 272  'SETS+I
                sTexto = "Set" & Trim(i)


            Case 3, 103 'CTOS

                sTexto = "Cto" & Trim(i)

                ' For sports 3 and 103, columns past 4 count extra periods, so i = 5 gives "1ªPro"
                ' and i = 6 gives "2ªPro".
                If i > 4 Then
                    sTexto = Trim(i - 4) & "ªPro"
                End If

        End Select


        Return sTexto

    End Function


    Public Sub Unload_Cajas_Texto()

        Dim iContador As Int16

        ' Walks the same index range as creation. Empty slots are skipped by
        ' Liberar_Control_Resultado.
        For iContador = 1 To lbl_res.Length - 1 Step 1

            Liberar_Control_Resultado(lbl_res(iContador))
            Liberar_Control_Resultado(txt_res_L(iContador))
            Liberar_Control_Resultado(txt_res_V(iContador))

        Next

    End Sub

    Private Sub Liberar_Control_Resultado(ByVal ctl As System.Windows.Forms.Control)

        If ctl Is Nothing Then Return
        ' The font is kept before disposal because creation gave each control its own Font object.
        ' The control leaves GroupBox_RES before it is disposed.
        Dim fnt As Font = ctl.Font
        GroupBox_RES.Controls.Remove(ctl)
        ctl.Dispose()
        fnt.Dispose()

    End Sub


    Private Sub Resultados_Seleccionar_Contenido_Caja_de_Textos(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DirectCast(sender, System.Windows.Forms.TextBox).SelectAll()

    End Sub

#End Region


#Region "LIMPIAR CAMPOS"

    Public Sub Limpiar_Campos()

        'Limpiar datagridview
        cbFases.Text = ""
        cbJornadas.Text = ""
        cbGrupos.Text = ""
        cbFechaNBA.Text = ""
        ' Setting Text to "" and SelectedIndex to -1 clears both typed and selected values.
        cbFases.SelectedIndex = -1
        cbJornadas.SelectedIndex = -1
        cbGrupos.SelectedIndex = -1
        cbFechaNBA.SelectedIndex = -1
        dgvDep.Visible = False
        dgvCom.Visible = False
        dgvPar.DataSource = Nothing
        dgvPar.Refresh()
        dgvPru.DataSource = Nothing
        dgvPru.Refresh()

    End Sub


#End Region

#Region "INICIALIZAR CONTROLES"

    Public Sub Inicializar_Controles(ByVal dgv As DataGridView, ByVal iRow As Int16)

        Dim idDeporte As Int16
        Dim iCompeticionAsociada As Int16

        GroupBox_LESION.Enabled = True
        GroupBox_RES.Visible = True
        GroupBox_JOR_FAS.Enabled = True


        ' CType throws if txt_idDeporte holds no number.
        idDeporte = CType(txt_idDeporte.Text, Int16)

        Select Case idDeporte

            Case 12, 19, 21, 33, 72, 112, 119, 121, 133, 172, 212, 219, 272

                ' For these sports the result and injury areas go only when the competition type
                ' is 8.
                iCompeticionAsociada = varibles_Publices.iTipoCompe
                If iCompeticionAsociada = 8 Then
                    GroupBox_LESION.Enabled = False
                    GroupBox_RES.Visible = False
                End If

            Case 9, 10, 11, 109, 111, 211
                ' These sports always hide results and disable injuries.
                GroupBox_LESION.Enabled = False
                GroupBox_RES.Visible = False

            Case Else

                ' Any other sport keeps results visible and only disables injuries.
                GroupBox_LESION.Enabled = False

        End Select

        'Cargar Arrays y Combos del Estado
        Cargar_Estados_Array(CType(txt_idDeporte.Text, Int16))
        Cargar_Estados_Combo(cbEstado)

        'Cargar Partido Sacar Cajas de Texto
        If bCajasTexto = True Then
            ' Old boxes are cleared and freed before new ones are made, otherwise earlier controls
            ' would stay in GroupBox_RES.
            Limpiar_Campos_Resultados()
            Unload_Cajas_Texto()
        End If
        Partido_Sacar_Cajas_Texto(dgv, iRow)

        'Jornada - Fase - Grupo
        cbJornadas.Items.Clear()
        cbFases.Items.Clear()
        cbGrupos.Items.Clear()
        cbFechaNBA.Items.Clear()
        ' The combos are emptied just before loading, so repeated initialisation does not append
        ' duplicates.
        Cargar_Combos_Jornadas_Fases_Grupos(cbJornadas, cbFases, cbGrupos, cbFechaNBA)


    End Sub

#End Region

    Private Sub btnIrWEB_Click(sender As System.Object, e As System.EventArgs) Handles btnIrWEB.Click

        ' iProcedencia is set before the modal web form opens. That form is disposed and its
        ' reference cleared once the dialog closes.
        iProcedencia = 3

        frmWEB_MDI = New frmWEB

        frmWEB_MDI.ShowDialog()

        frmWEB_MDI.Dispose()
        frmWEB_MDI = Nothing

    End Sub


    Private Sub txt_nbDeporte_TextChanged(sender As Object, e As System.EventArgs) Handles txt_nbDeporte.TextChanged

        ' Each keystroke searches dgvDep's nbConcepto column for the typed text.
        Buscar_en_Datagrid(dgvDep, txt_nbDeporte.Text, "nbConcepto")

    End Sub


    Private Sub BtnAceptar2_Click(sender As System.Object, e As System.EventArgs) Handles BtnAceptar2.Click

        Dim iBuscar As Int16

        ' Nothing is saved unless the input check passes. Competition type 7 saves a prueba unless
        ' txt_idPrueba is "0", and every other type saves a partido. Result fields are cleared
        ' after either save.
        If Chequear_Datos_Entrada() = True Then

            iBuscar = iTipoCompe

            Select Case iBuscar

                Case 7

                    Select Case txt_idPrueba.Text

                        Case "0"
                            Grabar_Datos_Partido()

                        Case Else
                            Grabar_Datos_Prueba()
                    End Select

                Case Else
                    Grabar_Datos_Partido()

            End Select

            Limpiar_Campos_Resultados()

        End If

    End Sub

    Private Sub frmResultados_RES_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim iContador As Int16

        ' Paint fires often, so bActivated limits the transmitter scan to the first paint.
        If bActivated = False Then

            bActivated = True

            For iContador = 0 To dgvTrans.Rows.Count - 1

                ' UCase makes the "REMOTO" match case-insensitive. The loop does not stop, so the
                ' last matching row sets the values.
                Select Case UCase(dgvTrans("nbTransmisor", iContador).Value)

                    Case "REMOTO"

                        txtMaquinaTrans.Text = dgvTrans("Maquina", iContador).Value

                        Unidad_OnLine = dgvTrans("nbTransmisor", iContador).Value
                        DirectorioOnline = "REMOTO"

                        ' The value kept is the current millisecond modulo 100 as text, for
                        ' example 437 ms gives "37".
                        Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)

                End Select
            Next
        End If
    End Sub

End Class
