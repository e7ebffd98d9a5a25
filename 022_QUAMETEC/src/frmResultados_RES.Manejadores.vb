''' <summary>
''' Manejadores de los controles de frmResultados_RES que ningún fichero atendía (elección de deporte,
''' competición y transmisor, XML, estado por opciones) y los métodos que el formulario llama
''' (Asignar_Combos_Jornadas_Fases_Grupos, Sacar_Datos_Partido, Sacar_Datos_Prueba): tomados de
''' frmResultados_TAREAS y de 003 frmXml_Compe / frmXml_Compe_Partidos, o escritos desde sus llamadas.
''' </summary>
Partial Public Class frmResultados_RES
    Inherits System.Windows.Forms.Form

#Region "DEPORTE - COMPETICION"
    Private Sub btnDep_Click(sender As Object, e As EventArgs) Handles btnDep.Click
        dgvCom.Visible = False
        dgvDep.Visible = Not dgvDep.Visible
    End Sub

    Private Sub btnCompe_Click(sender As Object, e As EventArgs) Handles btnCompe.Click
        dgvDep.Visible = False
        dgvCom.Visible = Not dgvCom.Visible
    End Sub

    Private Sub btnFutbol_Click(sender As Object, e As EventArgs) Handles btnFutbol.Click
        'NOS QUEDAMOS CON EL CÓDIGO DEL FÚTBOL MASCULINO
        Elegir_Deporte(1, "Fútbol Masculino")
    End Sub

    Private Sub dgvDep_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDep.CellClick
        iRowDep = e.RowIndex
        If iRowDep < 0 Then Exit Sub
        Elegir_Deporte(dgvDep("idConcepto", iRowDep).Value, dgvDep("nbConcepto", iRowDep).Value)
    End Sub

    Private Sub dgvDep_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDep.CellContentClick

    End Sub

    ''' <summary>Deporte elegido: sus competiciones en dgvCom, según chkTodas / iProcedencia.</summary>
    Private Sub Elegir_Deporte(ByVal iDep As Short, ByVal sDep As String)
        txt_nbDeporte.Text = sDep
        txt_idDeporte.Text = Trim(iDep)
        Me.Cursor = Cursors.WaitCursor
        Call Cargar_Competiciones_DataGrid(dgvCom, iDep, Estado_Competiciones(), "")
        Me.Cursor = Cursors.Default
        dgvDep.Visible = False
        dgvCom.Visible = True
    End Sub

    ''' <summary>
    ''' chkTodas ("Sacar sólo las competiciones finalizadas"): 7 finalizadas; si no, todas las
    ''' temporadas con iProcedencia 105 (-1) o las abiertas (0).
    ''' </summary>
    Private Function Estado_Competiciones() As Short
        If chkTodas.Checked Then Return ESTADO_COMPE_SI_FINALIZADO
        If iProcedencia = 105 Then Return -1
        Return ESTADO_COMPE_NO_FINALIZADO
    End Function

    Private Sub ChkTodas_CheckedChanged(sender As Object, e As EventArgs)
        If Val(txt_idDeporte.Text) > 0 Then
            Call Cargar_Competiciones_DataGrid(dgvCom, CShort(txt_idDeporte.Text), Estado_Competiciones(), "")
        End If
    End Sub

    Private Sub dgvCom_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCom.CellClick
        iRowCom = e.RowIndex
        If iRowCom < 0 Then Exit Sub

        txt_idCompe.Text = Trim(dgvCom("idCompe", iRowCom).Value)
        txt_nbCompe.Text = Trim(dgvCom("nbCompe", iRowCom).Value)
        txt_idCompeUnico.Text = Trim(dgvCom("idCompeUnico", iRowCom).Value)
        txt_idDeporte.Text = Trim(dgvCom("idDeporte", iRowCom).Value)
        txt_idTipoCompe.Text = Trim(dgvCom("idTipoCompe", iRowCom).Value)

        iCompe_ACTIVA = CInt(txt_idCompe.Text)
        iTipoCompe = CShort(txt_idTipoCompe.Text)
        iTipoEquipos = Trim(dgvCom("idTipoEquipo", iRowCom).Value)
        iCompe_UNICO = Trim(dgvCom("idCompeUnico", iRowCom).Value)
        iJornadasCompe = Trim(dgvCom("Njornadas", iRowCom).Value)
        iDivisionCompe = Trim(dgvCom("Division", iRowCom).Value)
        iTipoGestion = Trim(dgvCom("opcAgencia", iRowCom).Value)
        sFecIniCompe = Trim(dgvCom("FechaInicio", iRowCom).Value & "")
        sFecFinCompe = Trim(dgvCom("FechaFin", iRowCom).Value & "")
        idDeporte = CShort(txt_idDeporte.Text)

        dgvCom.Visible = False
        Limpiar_Campos()
        bBuscar = False '--- No buscar partidos mientras se llenan los combos
        Inicializar_Controles(dgvCom, iRowCom)
        bBuscar = True '--- Buscar partidos al elegir jornada / fase / grupo
    End Sub

    Private Sub dgvCom_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCom.CellContentClick

    End Sub
#End Region

#Region "TRANSMISOR - XML"
    Private Sub btnTransmisor_Click(sender As Object, e As EventArgs) Handles btnTransmisor.Click
        dgvTrans.Visible = Not dgvTrans.Visible
    End Sub

    ''' <summary>XML (calendario y clasificación) de las competiciones con resultados grabados (Array_Xml).</summary>
    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        If Trim(txtMaquinaTrans.Text) = "" Or DirectorioOnline = "" Then
            MsgBox("DEBE DE ELEGIR UN TRASMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If Comprobar_Transmisor_Arrancado() = False Then
            MsgBox("DEBES DE ARRANCAR EL TRANSMISOR ANTES DE GENERAR LOS XML", MsgBoxStyle.Critical, "")
            Exit Sub
        End If
        If Array_Xml(1).iCom = 0 Then
            MsgBox("NO SE HA ENCONTRADO NINGUNA COMPETICIÓN PARA TRANSMITIR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        For i As Int32 = 1 To UBound(Array_Xml)
            If Array_Xml(i).iCom = 0 Then Exit For
            Call Sacar_Xml_Calendario_Clasifiacion(Array_Xml(i).iCom, Array_Xml(i).iDep, Array_Xml(i).iTipoCompe)
        Next
        Me.Cursor = Cursors.Default

        If UCase(DirectorioOnline) = "REMOTO" Then
            MsgBox("FICHEROS GENERADOS EN: 'FUERA OFICINA'", MsgBoxStyle.Information, "")
        Else
            MsgBox("FICHEROS GENERADOS EN: " + vbCr + vbCr + UCase(Unidad_OnLine), MsgBoxStyle.Information, "")
        End If
        For i As Int32 = 1 To UBound(Array_Xml)
            Array_Xml(i).iCom = 0
            Array_Xml(i).iDep = 0
            Array_Xml(i).iTipoCompe = 0
        Next
    End Sub
#End Region

#Region "ESTADO"
    ''' <summary>Las opciones de estado (modo tareas) eligen en cbEstado el estado que se graba.</summary>
    Private Sub opcEstado_CheckedChanged(sender As Object, e As EventArgs) Handles opcEstado_FIN.CheckedChanged, opcEstado_SUS.CheckedChanged, opcEstado_APL.CheckedChanged
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        If sender Is opcEstado_FIN Then Seleccionar_Estado(ESTADO_COMPE_SI_FINALIZADO)
        If sender Is opcEstado_SUS Then Seleccionar_Estado(8) ' Suspendido
        If sender Is opcEstado_APL Then Seleccionar_Estado(9) ' Aplazado
    End Sub

    Private Sub Seleccionar_Estado(ByVal iEstado As Short)
        For i As Short = 0 To cbEstado.Items.Count - 1
            If cbEstado.Items(i).indice = iEstado Then
                cbEstado.SelectedIndex = i
                Exit For
            End If
        Next
        opcEstado_FIN.Checked = (iEstado = ESTADO_COMPE_SI_FINALIZADO)
        opcEstado_SUS.Checked = (iEstado = 8)
        opcEstado_APL.Checked = (iEstado = 9)
    End Sub
#End Region

#Region "PARTIDO - PRUEBA"
    ''' <summary>Pone los combos en la jornada / fase / fecha del partido (003 frmXml_Compe_Partidos).</summary>
    Sub Asignar_Combos_Jornadas_Fases_Grupos(ByVal iTipoCompe As Short, ByVal iJor As Short, ByVal iFas As Short, ByVal sGru As String, ByVal sFec As String)
        Dim i As Short
        Dim sFecha As String = Replace(Mid(sFec, 1, 10), "-", "")

        Select Case iTipoCompe
            Case 1, 7, 8
                For i = 0 To cbJornadas.Items.Count - 1
                    If cbJornadas.Items.Item(i).indice = iJor Then cbJornadas.SelectedIndex = i : Exit For
                Next
            Case 2, 6, 10, 11
                For i = 0 To cbFases.Items.Count - 1
                    If cbFases.Items.Item(i).indice = iFas Then cbFases.SelectedIndex = i : Exit For
                Next
                For i = 0 To cbJornadas.Items.Count - 1
                    If cbJornadas.Items.Item(i).indice = iJor Then cbJornadas.SelectedIndex = i : Exit For
                Next
            Case 4, 5
                For i = 0 To cbFechaNBA.Items.Count - 1
                    If cbFechaNBA.Items.Item(i).indice = sFecha Then cbFechaNBA.SelectedIndex = i : Exit For
                Next
        End Select

        Call Cambiar_Fase_Jornada(bBuscar)
    End Sub

    ''' <summary>
    ''' El partido txt_idCal: carga los partidos de la jornada si el grid no lo tiene y pasa sus equipos,
    ''' resultado y estado a las cajas.
    ''' </summary>
    Public Sub Sacar_Datos_Partido()
        If Fila_Grid(dgvPar, False) < 0 Then Cambiar_Fase_Jornada(True)
        Dim iFila As Short = Fila_Grid(dgvPar, False)
        If iFila < 0 Then Exit Sub

        iRowPartido = iFila
        txt_nbLoc.Text = Trim(dgvPar("nbLoc", iFila).Value & "")
        txt_nbVis.Text = Trim(dgvPar("nbVis", iFila).Value & "")
        If Trim(dgvPar("ResLoc", iFila).Value & "") <> "" Then txt_ResLoc.Text = Trim(dgvPar("ResLoc", iFila).Value)
        If Trim(dgvPar("ResVis", iFila).Value & "") <> "" Then txt_ResVis.Text = Trim(dgvPar("ResVis", iFila).Value)
        Seleccionar_Estado(dgvPar("idEstado", iFila).Value)
        btnAceptar.Enabled = True
    End Sub

    ''' <summary>La prueba txt_idCal / txt_idPrueba: su estado en cbEstado y las opciones.</summary>
    Public Sub Sacar_Datos_Prueba()
        Dim iFila As Short = Fila_Grid(dgvPru, True)
        If iFila < 0 Then Exit Sub
        Seleccionar_Estado(dgvPru("idEstado", iFila).Value)
    End Sub

    Private Function Fila_Grid(ByVal dgv As DataGridView, ByVal bPrueba As Boolean) As Short
        For i As Short = 0 To dgv.RowCount - 1
            If Trim(dgv("idCal", i).Value & "") = Trim(txt_idCal.Text) And
               (Not bPrueba OrElse Trim(dgv("idPrueba", i).Value & "") = Trim(txt_idPrueba.Text)) Then Return i
        Next
        Return -1
    End Function
#End Region

End Class
