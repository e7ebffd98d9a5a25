' Saves and edits match results on the results form. When a row of grid DG1 is picked, its values
' are copied into the edit controls. The add/modify/delete buttons follow the mode held in
' iOpcionRes. A new result is written as a row of the Noticias table through ADODB. Each result
' attribute goes into its own Noticias column, and the whole result is also packed into the
' Noticia text as a chain of "key"="value"## pairs. Limpiar_Campos returns the form to add mode,
' and btnModificar_Click checks, saves, clears and then refills the grid through Sacar_Resultados.
Imports ADODB

Partial Public Class FrmResultados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the edit controls from grid row iRowActualRES. For each combo it selects the item
    ''' whose indice equals the code in the matching grid column. When bAuto is True the result-type
    ''' combo keeps its current choice. If no item matches, cbLOC and cbVIS keep their previous
    ''' selection, because unlike the classification combos they are not reset to -1 first.
    ''' </summary>
    Public Sub Mostrar_Resultados(ByVal bAuto As Boolean)


        Dim i As Integer
        Dim bTipoDeporte As Short


        txtPTO.Text = DG1.Item(COL_FLEXRES_PUESTO, iRowActualRES).Value

        For i = 0 To cbLOC.Items.Count - 1
            If cbLOC.Items(i).indice = DG1.Item(COL_FLEXRES_IDLOC, iRowActualRES).Value Then
                cbLOC.SelectedIndex = i
                Exit For
            End If
        Next i


        cbClfLOC.SelectedIndex = -1
        ' A blank classification code leaves cbClfLOC with nothing selected, because the reset
        ' above has already run.
        If Trim(DG1.Item(COL_FLEXRES_IDCLFLOC, iRowActualRES).Value) <> "" Then
            For i = 0 To cbClfLOC.Items.Count - 1
                If cbClfLOC.Items(i).indice = Trim(DG1.Item(COL_FLEXRES_IDCLFLOC, iRowActualRES).Value) Then
                    cbClfLOC.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If

        txtRES.Text = DG1.Item(COL_FLEXRES_RESULT, iRowActualRES).Value
        txtOBS.Text = DG1.Item(COL_FLEXRES_OBSERV, iRowActualRES).Value
        txtPun.Text = DG1.Item(COL_FLEXRES_PUNTOS, iRowActualRES).Value

        If bAuto = False Then
            cbTipoRes.SelectedIndex = -1
            If Trim(DG1.Item(COL_FLEXRES_TIPORES, iRowActualRES).Value) <> "" Then
                For i = 0 To cbTipoRes.Items.Count - 1
                    If cbTipoRes.Items(i).indice = Trim(DG1.Item(COL_FLEXRES_TIPORES, iRowActualRES).Value) Then
                        cbTipoRes.SelectedIndex = i
                        Exit For
                    End If
                Next i
            End If
        End If

        bTipoDeporte = idTipoDeporte

        ' Only team sports have a visiting side, so for any other sport type the visitor combos
        ' are left as they were.
        Select Case bTipoDeporte
            Case eDeportes.Equipos
                For i = 0 To cbVIS.Items.Count - 1
                    If cbVIS.Items(i).indice = Trim(DG1.Item(COL_FLEXRES_IDVIS, iRowActualRES).Value) Then
                        cbVIS.SelectedIndex = i
                        Exit For
                    End If
                Next i

                ' The reset keeps the previous row's visitor classification from showing when this
                ' row's code matches no item.
                cbClfVIS.SelectedIndex = -1
                For i = 0 To cbClfVIS.Items.Count - 1
                    If cbClfVIS.Items(i).indice = Trim(DG1.Item(COL_FLEXRES_IDCLFVIS, iRowActualRES).Value) Then
                        cbClfVIS.SelectedIndex = i
                        Exit For
                    End If
                Next i
        End Select
    End Sub

    ''' <summary>
    ''' Mode 1 is adding: only Añadir is active and the local participant can be chosen. Mode 2 is
    ''' editing an existing row: Modificar and Eliminar are active and cbLOC is locked, so the
    ''' participant of that row cannot be changed. Any other value leaves every control as it was.
    ''' </summary>
    Public Sub Activar_Desactivar_Botones()


        Select Case iOpcionRes
            Case 1 'Altas
                btnAñadir.Enabled = True
                btnModificar.Enabled = False
                btnEliminar.Enabled = False
                cbLOC.Enabled = True
            Case 2
                btnAñadir.Enabled = False
                btnModificar.Enabled = True
                btnEliminar.Enabled = True
                cbLOC.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Clears the selections and the result and observation text, then switches back to add mode.
    ''' txtPTO and txtPun are not cleared.
    ''' </summary>
    Public Sub Limpiar_Campos()


        cbLOC.SelectedIndex = -1

        cbVIS.SelectedIndex = -1
        cbClfLOC.SelectedIndex = -1
        cbClfVIS.SelectedIndex = -1

        txtRES.Text = ""
        txtOBS.Text = ""
        ' A disabled result-type combo keeps its value, so a fixed result type survives the clear.
        If cbTipoRes.Enabled = True Then cbTipoRes.SelectedIndex = -1

        iOpcionRes = 1
        Activar_Desactivar_Botones()
    End Sub

    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click


        ' Each step stops the handler when it fails, so the agenda state only changes after both
        ' the input checks and the update succeed.
        If Comprobar_Datos_Entrada() = False Then Exit Sub
        If Modificar_Resultados() = False Then Exit Sub

        'Si se ha modificado el resultado de la fase: Final o Semifinal 
        'la Agenda pasa a dar resultados
        If idAgenda <> "0" Then Cambiar_Estado_Agenda()

        ' iRowAnteriorRES is set to -1 before the grid is refilled, so no row counts as the
        ' previously selected one.
        iRowAnteriorRES = -1
        Limpiar_Campos()
        Sacar_Resultados()
    End Sub

    ''' <summary>
    ''' Inserts one result as a new Noticias row in section 5000. The return value starts as False
    ''' and becomes True only after Update and Close succeed. There is no Catch, so an exception
    ''' leaves through the Finally block instead.
    ''' </summary>
    Public Function Añadir_Resultados()


        Dim r As Recordset
        Dim cmd As ADODB.Command

        Dim sRowTRANS As String = "" 'String con la información de los datos en code

        Añadir_Resultados = False

        'Consultamos las Noticias que hay disponibles para el día, prueba , fase y partido seleccionado
        sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)
        'Una vez elegido el deporte, prueba y  competición buscamos la agenda de la prueba para sacar la fecha de la prueba
        'Tenemos que volver a lanzar esta consulta porque tenemos cargadas muchas noticias y no nos sirve
        'utilizar la que hay cargada al abrir la pantalla de la agenda
        sql = sql & " AND FechaCreacion = ?"

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = sql
        ' Math.Max keeps the declared parameter size at least 1 even when idAgenda is blank.
        cmd.Parameters.Append(cmd.CreateParameter("FechaCreacion", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Trim(idAgenda))), Trim(idAgenda)))

        r = New ADODB.Recordset
        ' A dynamic cursor with optimistic locking lets AddNew and Update write through this
        ' recordset. The rows the query selects are not read here.
        r.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Try
        r.AddNew()

        ' The new key comes from Sacar_Maximo_id_Tabla applied to Noticias.idNoticia.
        r.Fields("idNoticia").Value = Funciones.Sacar_Maximo_id_Tabla("Noticias", "idNoticia")  '  CGCODIGO
        r.Fields("idSeccion").Value = CShort(5000)  'FIJO -ARCHIVO DE RESULTADOS - CUADRO DE MEDALLAS

        'Asociamos la noticia a la agenda de la competición
        r.Fields("idCompe").Value = strPruebaSel.idCompe
        r.Fields("idDeporte").Value = cbDep.Items(cbDep.SelectedIndex).indice
        r.Fields("TipoProtagonista").Value = Trim(cbMod.Items(cbMod.SelectedIndex).indice)
        r.Fields("Titulo").Value = Trim(cbPru.Items(cbPru.SelectedIndex).indice)
        If cbSubPru.SelectedIndex > -1 Then
            r.Fields("idIdioma").Value = cbSubPru.Items(cbSubPru.SelectedIndex).indice ' PRUEBA 
        Else
            r.Fields("idIdioma").Value = 0 ' PRUEBA 
        End If
        r.Fields("FechaCreacion").Value = strPruebaSel.idAgenda
        ' The phase code and the final-position value are derived from the phase indice. For
        ' example, indice 0 gives "1" and 3, indice 1 gives 1 and 1, and indice 4 gives 4 and 0.
        ' The serialised text below labels these two values CodFase and PuestoFinal.
        Select Case cbFas.Items(cbFas.SelectedIndex).indice
            Case 0
                r.Fields("HoraCreacion").Value = "1"
                r.Fields("HoraRevision").Value = 3
            Case 1
                r.Fields("HoraCreacion").Value = cbFas.Items(cbFas.SelectedIndex).indice
                r.Fields("HoraRevision").Value = 1
            Case Else
                r.Fields("HoraCreacion").Value = cbFas.Items(cbFas.SelectedIndex).indice
                r.Fields("HoraRevision").Value = 0
        End Select

        'MÁQUINA, RECORRIDO, VUELTA A VUELTA
        r.Fields("FechaRevision").Value = CbSerie.SelectedItem.INDICE

        'Zona de Reserva, es el puesto que hay que contemplar para ascender o descender al equipo
        If Trim(txtPTO.Text) = "" Then
            r.Fields("idAccion").Value = 0
        Else
            If IsNumeric(txtPTO.Text) = True Then
                r.Fields("idAccion").Value = CInt(txtPTO.Text)
            Else
                r.Fields("idAccion").Value = 0
            End If
        End If

        r.Fields("Prioridad").Value = cbTipoRes.SelectedItem.indice
        r.Fields("Subtitulo").Value = Trim(cbLOC.SelectedItem.indice) 'IDRES

        ' Each pair has the form "idDeporte"="12"##. Several values are read back from r.Fields
        ' after assignment, so the text holds the values as the recordset keeps them.
        sRowTRANS = sRowTRANS & """" & "idDeporte" & """" & "=" & """" & Trim(r.Fields("idDeporte").Value) & """" & "##"

        sRowTRANS += ("""" & "idAgenda" & """" & "=" & """") + r.Fields("FechaCreacion").Value + """" + "##"

        sRowTRANS = sRowTRANS & """" & "idPrueba" & """" & "=" & """" & Trim(r.Fields("Titulo").Value) & """" & "##"

        sRowTRANS = sRowTRANS & """" & "idModalidad" & """" & "=" & """" & Trim(r.Fields("TipoProtagonista").Value) & """" & "##"

        sRowTRANS = sRowTRANS & """" & "idSubPrueba" & """" & "=" & """" & Trim(r.Fields("idIdioma").Value) & """" & "##"

        sRowTRANS = sRowTRANS & """" & "idTipoParticipante" & """" & "=" & """" & Trim(strPruebaSel.idTipoParticipante) & """" & "##"

        sRowTRANS = sRowTRANS & """" & "CodFase" & """" & "=" & """" & Trim(r.Fields("HoraCreacion").Value) & """" & "##"

        sRowTRANS = sRowTRANS & """" & "PuestoFinal" & """" & "=" & """" & Trim(r.Fields("HoraRevision").Value) & """" & "##"

        sRowTRANS += ("""" & "idSerie" & """" & "=" & """") + r.Fields("FechaRevision").Value + """" + "##"

        sRowTRANS = sRowTRANS & """" & "Puesto" & """" & "=" & """" & Trim(r.Fields("idAccion").Value) & """" & "##"

        sRowTRANS = sRowTRANS & """" & "TipoResultado" & """" & "=" & """" & Trim(r.Fields("Prioridad").Value) & """" & "##"

        sRowTRANS = sRowTRANS & """" & "CodigoLoc" & """" & "=" & """" & Trim(r.Fields("SubTitulo").Value) & """" & "##"

        sRowTRANS = sRowTRANS & """" & "EquipoLoc" & """" & "=" & """" & Replace(Trim(cbLOC.SelectedItem.nombre), vbTab, "") & """" & "##"

        sRowTRANS = sRowTRANS & """" & "Serie" & """" & "=" & """" & Trim(CbSerie.SelectedItem.nombre) & """" & "##"

        'Sacar aquí el código de país es para cogerlo del fichero idioma y sacarlo por día de inglés
        sRowTRANS = sRowTRANS & """" & "PaisLoc" & """" & "=" & """" & Trim(GetPaisUsingIdISO("PaisINT", Trim(cbLOC.SelectedItem.indicealfa))) & """" & "##"
        sRowTRANS = sRowTRANS & """" & "idPaisLoc" & """" & "=" & """" & Trim(cbLOC.SelectedItem.indicealfa) & """" & "##"

        ' A blank observation is written as a single space, so the pair always has a value between
        ' the quotes.
        If Trim(txtOBS.Text) = "" Then
            sRowTRANS = sRowTRANS & """" & "Observaciones" & """" & "=" & """" & " " & """" & "##"
        Else
            sRowTRANS = sRowTRANS & """" & "Observaciones" & """" & "=" & """" & Trim(Replace(txtOBS.Text, vbTab, "")) & """" & "##"
        End If

        If Trim(txtRES.Text) = "" Then
            sRowTRANS = sRowTRANS & """" & "Resultado" & """" & "=" & """" & " " & """" & "##"
        Else
            sRowTRANS = sRowTRANS & """" & "Resultado" & """" & "=" & """" & Replace(Trim(txtRES.Text), vbTab, "") & """" & "##"
        End If

        If cbClfLOC.SelectedIndex <> -1 Then
            sRowTRANS = sRowTRANS & """" & "ClasificadoLOC" & """" & "=" & """" & Trim(cbClfLOC.Items(cbClfLOC.SelectedIndex).nombre) & """" & "##"
            sRowTRANS = sRowTRANS & """" & "idClasificadoLOC" & """" & "=" & """" & Trim(cbClfLOC.Items(cbClfLOC.SelectedIndex).indice) & """" & "##"
        Else
            sRowTRANS = sRowTRANS & """" & "ClasificadoLOC" & """" & "=" & """" & " " & """" & "##"
            sRowTRANS = sRowTRANS & """" & "idClasificadoLOC" & """" & "=" & """" & "0" & """" & "##"
        End If

        ' Puntos is "0" when the points box is hidden or empty. Otherwise it is the trimmed text
        ' with tabs removed.
        If txtPun.Visible = True Then
            If Trim(txtPun.Text) = "" Then
                sRowTRANS = sRowTRANS & """" & "Puntos" & """" & "=" & """" & "0" & """" & "##"
            Else
                sRowTRANS = sRowTRANS & """" & "Puntos" & """" & "=" & """" & Trim(Replace(txtPun.Text, vbTab, "")) & """" & "##"
            End If
        Else
            sRowTRANS = sRowTRANS & """" & "Puntos" & """" & "=" & """" & "0" & """" & "##"
        End If

        ' Race sports write placeholder visitor pairs ("0" codes and single-space names). Team
        ' sports take them from cbVIS and cbClfVIS. Any other sport type appends no visitor pairs
        ' at all.
        Select Case idTipoDeporte
            Case eDeportes.Carreras
                sRowTRANS = sRowTRANS & """" & "CodigoVis" & """" & "=" & """" & "0" & """" & "##"
                sRowTRANS = sRowTRANS & """" & "EquipoVis" & """" & "=" & """" & " " & """" & "##"   'Nombre
                sRowTRANS = sRowTRANS & """" & "PaisVis" & """" & "=" & """" & " " & """" & "##"    'País 
                sRowTRANS = sRowTRANS & """" & "idPaisVis" & """" & "=" & """" & "0" & """" & "##"
                sRowTRANS = sRowTRANS & """" & "ClasificadoVIS" & """" & "=" & """" & " " & """" & "##"
                sRowTRANS = sRowTRANS & """" & "idClasificadoVIS" & """" & "=" & """" & "0" & """" & "##"

            Case eDeportes.Equipos
                sRowTRANS = sRowTRANS & """" & "CodigoVis" & """" & "=" & """" & Trim(cbVIS.Items(cbVIS.SelectedIndex).indice) & """" & "##"
                sRowTRANS = sRowTRANS & """" & "EquipoVis" & """" & "=" & """" & Trim(cbVIS.Text) & """" & "##"     'Nombre
                sRowTRANS = sRowTRANS & """" & "PaisVis" & """" & "=" & """" & Trim(GetPaisUsingIdISO("PaisINT", Trim(cbVIS.SelectedItem.indicealfa))) & """" & "##"    'País 
                sRowTRANS = sRowTRANS & """" & "idPaisVis" & """" & "=" & """" & Trim(cbVIS.SelectedItem.indicealfa) & """" & "##"
                If cbClfVIS.SelectedIndex <> -1 Then
                    sRowTRANS = sRowTRANS & """" & "ClasificadoVIS" & """" & "=" & """" & Trim(cbClfVIS.Items(cbClfVIS.SelectedIndex).nombre) & """" & "##"
                    sRowTRANS = sRowTRANS & """" & "idClasificadoVIS" & """" & "=" & """" & Trim(cbClfVIS.Items(cbClfVIS.SelectedIndex).indice) & """" & "##"
                Else
                    sRowTRANS = sRowTRANS & """" & "ClasificadoVIS" & """" & "=" & """" & " " & """" & "##"
                    sRowTRANS = sRowTRANS & """" & "idClasificadoVIS" & """" & "=" & """" & "0" & """" & "##"
                End If
        End Select

        r.Fields("Noticia").Value = sRowTRANS

        ' The audit stamp is today's date, the local time as HHMM, the user id and the machine,
        ' joined by dashes. For example, 9:05 gives "0905".
        r.Fields("usrAlta").Value = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Nid_Usuario & "-" & Maquina

        r.Update()
        r.Close()
        Finally
            ' This branch is reached when an exception left the recordset open. Any pending AddNew
            ' is cancelled before closing, so no half-filled row is sent.
            If r.State = ObjectStateEnum.adStateOpen Then
                If r.EditMode <> EditModeEnum.adEditNone Then r.CancelUpdate()
                r.Close()
            End If
        End Try
        r = Nothing
        Añadir_Resultados = True

    End Function

End Class
