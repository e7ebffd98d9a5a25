' Builds basketball group graphics from database data. Load and the first paint choose a sport,
' which fills the competition combo; picking a competition fills the group combo. btn_Cargar then
' fills three grids: standings (dgvCLF), the latest results (dgvRES) and the next round (dgvPRO).
' btn_Generar_Grafico runs WelrodorLio_Grupos_Preparar_Grafico twice, once for an "_azul" template
' and once for a "_verde" one. Each run copies the grid contents into named text frames of an
' Illustrator document and saves it. The form-level sGrupoSel carries the chosen group from
' loading to generation, so btn_Cargar must run before generating.
Imports Illustrator
Public Class FrmWelrodorLio2015_BC_ClfMundial
    ''' <summary>
    ''' Set to False on Load and to True on the first paint, so the default sport is picked only
    ''' once per form load.
    ''' </summary>
    Dim bActivate As Boolean
    ''' <summary>
    ''' The group letter taken from CbGrupos in btn_Cargar_Click. Later steps build file names and
    ''' text-frame names from it.
    ''' </summary>
    Private sGrupoSel As String
    Private Sub FrmWelrodorLio2015_BC_ClfMudial_Load(sender As Object, e As EventArgs) Handles Me.Load
        bActivate = False
        '###########################################################################################################################################################
        'COLOCAR EL FORMULARIO EN SU SITIO
        '###########################################################################################################################################################
        Me.Top = frmMenu.Top
        ' Opens the form at the same screen position as frmMenu.
        Me.Left = frmMenu.Left

        Call Cargar_Conceptos_Combo_ToolStrip(cbDep, 4, "nbConcepto", "", "-1")

    End Sub
    Private Sub FrmWelrodorLio2015_BC_ClfMudial_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' If no item in cbDep has indice 3, nothing is selected and the competition combo stays
        ' empty. If several items match, the last one wins because the loop does not stop.
        If bActivate = False Then
            bActivate = True
            With cbDep
                Dim i As Int16
                For i = 0 To .Items.Count - 1
                    If .Items(i).indice = 3 Then
                        ' Setting SelectedIndex raises cbDep_SelectedIndexChanged, which loads the
                        ' competitions for this sport.
                        .SelectedIndex = i
                    End If
                Next
            End With
        End If
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        ' Any change of sport leaves the grids out of step with the combos, so generating stays
        ' disabled until btn_Cargar succeeds again.
        btn_Generar_Grafico.Enabled = False
        WelrodorLio_DeportesEquipo_Sacar_Competiciones_Combo()
    End Sub

    ''' <summary>
    ''' Does the same work as cbCom_SelectedIndexChanged, so clicking an already selected
    ''' competition reloads its groups and name.
    ''' </summary>
    Private Sub cbCom_Click(sender As Object, e As EventArgs) Handles cbCom.Click
        If cbCom.SelectedIndex > -1 Then
            ' Passes the competition id that each item keeps in indice. CbGrupos is cleared and
            ' refilled, so an earlier group choice is lost.
            CargarGruposCompe(CbGrupos, cbCom.SelectedItem.indice)
            txt_nbCompe.Text = cbCom.SelectedItem.nombre
        End If
    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged
        If cbCom.SelectedIndex > -1 Then
            CargarGruposCompe(CbGrupos, cbCom.SelectedItem.indice)
            txt_nbCompe.Text = cbCom.SelectedItem.nombre
        End If
    End Sub
    '############################################################################################################################################################################
    'SACAR COMPETICIONES
    '############################################################################################################################################################################
    Sub WelrodorLio_DeportesEquipo_Sacar_Competiciones_Combo()
        ' Serves only as the True branch of the Select Case below. A checked chkCom keeps every
        ' competition whose state is not 100; an unchecked one keeps only state 0.
        Dim bRendimiento As Boolean = True

        '==================================================================================================================================
        'COGER LAS COMPETICIONES
        '==================================================================================================================================
        cbCom.Items.Clear()

        ' cbCom has already been cleared, so on a query error the combo stays empty and the method
        ' exits after the message.
        Dim sSql As String = ""
        sSql = "SELECT COM.idCompe as idCompe, COM.nbCompe as nbCompe,  IFNULL(UID.nbCompe, '') as nbCompeUnico, COM.idEstado as idEstado, COM.idDeporte as idDeporte"
        sSql = sSql + " FROM Competiciones COM"
        sSql = sSql + " LEFT OUTER JOIN  CompeticionesUID   UID  ON UID.idCompeUnico  = COM.idCompeUnico"
        ' ODBC binds "?" placeholders by position and ignores the parameter name given below. The
        ' one parameter therefore fills this single placeholder.
        sSql = sSql + " WHERE COM.idDeporte = ?"

        Select Case chkCom.Checked
            Case bRendimiento
                sSql = sSql + " AND COM.idEstado <> 100"
            Case False
                sSql = sSql + " AND COM.idEstado = 0"
        End Select

        'AÑADIR EL ORDEN
        sSql = sSql & " ORDER BY COM.idDeporte, COM.nbCompe"

        Dim RsTemrp As New DataTable
        Try
            Dim Sqlcmd As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            ' The sport id is sent as trimmed text taken from the selected item's indice.
            Sqlcmd.SelectCommand.Parameters.AddWithValue("@idDeporte", Trim(CStr(cbDep.SelectedItem.indice)))
            Sqlcmd.Fill(RsTemrp)
            Sqlcmd.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        Dim i As Integer
        With RsTemrp
            For i = 0 To .Rows.Count - 1
                ' Each item holds the display name, the competition id and the name from
                ' CompeticionesUID. The IFNULL makes that last value an empty string when no
                ' CompeticionesUID row matches.
                cbCom.Items.Add(New addListaIntChar(.Rows(i).Item("nbCompe"), .Rows(i).Item("idCompe"), .Rows(i).Item("nbCompeUnico")))
            Next i
        End With
        RsTemrp = Nothing

    End Sub
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        ' All three combos must have a selection. The first missing one produces a message, and
        ' nothing else is changed.
        If cbCom.SelectedIndex < 0 Then
            MsgBox("Hay que elegir una competición.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If cbDep.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un deporte.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If CbGrupos.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un Grupo.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        '######################################################################################################
        'DATOS GENERALES
        '######################################################################################################
        Me.Cursor = Cursors.WaitCursor

        ' The group item stores its trimmed letter in indice2. That letter feeds the three data
        ' loads below and the file names used later.
        sGrupoSel = CbGrupos.SelectedItem.indice2
        'DATOS PARTIDOS
        txt_Com.Text = Trim(cbCom.SelectedItem.indice)

        'CARGA LOS NOMBRES DE LAS COMPETICIONES, FEDERACIONES, ... LOS TRADUCE SI HACE FALTAS PARA EL GRÁFICO
        txt_nbCompe.Text = Sacar_Alias_Competicion(cbCom.SelectedItem.indice, txt_nbCompe.Text, 1)

        '#####################################################################################################################################################
        'SACAR LOS DATOS DEL GRAFICO DE LA CLASIFICACION
        '#####################################################################################################################################################
        '#####################################################################################################################################################
        WelrodorLio_Descargar_Datos_Clasificacion_Grupo_GARBETO(dgvCLF, txt_Com, txt_JorCLF, txt_FasCLF, txt_Jor, cbCom.SelectedItem.indice, 1, sGrupoSel)
        ' txt_JorCLF is passed into the standings download just above and is read here for the
        ' headers. The next-round step also depends on it.
        WelrodorLio_Sacar_Cabeceras_Datagrid_CLF2B(dgvCLF, txt_JorCLF.Text, True)
        Me.Refresh()

        '############################################################################################################################################################################################################
        'GRÁFICO DE LOS RESULTADOS DE LA JORNADA
        '############################################################################################################################################################################################################
        '############################################################################################################################################################################################################
        WelrodorLio_Descargar_Datos_Resultados_Grupo(dgvRES, txt_Com.Text, sGrupoSel, txt_Jor)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Me.Refresh()

        '############################################################################################################################################################################################################
        'GRÁFICO DE PROXIMOS PARTIDOS
        '############################################################################################################################################################################################################
        '############################################################################################################################################################################################################
        txt_JorProx.Text = Trim(CShort(txt_JorCLF.Text) + 1)
        WelrodorLio_Descargar_Datos_Proxima_Jornada_GARBETO(dgvPRO, txt_Com.Text, CInt(txt_JorCLF.Text) + 1, CShort(txt_FasCLF.Text), sGrupoSel, txt_JorProx, True)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)

        Me.Refresh()


        ' Generation is allowed only after all three grids are filled. A change of sport disables
        ' it again.
        btn_Generar_Grafico.Enabled = True
        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")

    End Sub

    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        ' CodigoDeporte and NombreDeporte are form-external variables that this routine sets
        ' before the templates are processed.
        CodigoDeporte = cbDep.SelectedItem.indice
        NombreDeporte = Replace(cbDep.SelectedItem.nombre, "Masculino", "")
        NombreDeporte = Replace(NombreDeporte, "Femenino", "")
        ' The gender words are removed first, then every space. For example, "Baloncesto
        ' Masculino" becomes "Baloncesto".
        NombreDeporte = Trim(Replace(NombreDeporte, " ", ""))
        '###########################################################################################################################################################
        'EMPEZAR A TRATAR LOS DATOS
        '###########################################################################################################################################################
        Dim iFin As Int16    ' <===== ABRE EL NUMERO DE FICHERO POR EL QUE TERMINA
        ' Holds a template name that includes the team count. It is built twice, once per colour,
        ' with the colour suffix appended.
        Dim sFicPlantilla As String
        Dim sFicFinal As String
        ' k is fixed at 1, so the template name follows the row count, e.g. 6 rows give
        ' "WelrodorLio_Plantilla_Baloncesto_Grupos_1_Equipos_6_azul". A template must exist for each
        ' team count used.
        Dim k As Int16 = 1 '<===== ABRE EL NUMERO DE FICHERO POR EL QUE EMPIEZA

        'K=0 es que es LIGA
        If k > 8 Then k = 8
        If k = 0 Then
            iFin = dgvCLF.RowCount
            sFicPlantilla = "WelrodorLio_Plantilla_Ligas" '--> Planilla donde estan las letras A, ... , G
        Else
            ' Both branches use the standings row count, so the number of teams decides which
            ' template is chosen.
            iFin = dgvCLF.RowCount
            sFicPlantilla = "WelrodorLio_Plantilla_Baloncesto_Grupos_" & Trim(CStr(k)) & "_Equipos_" & Trim(CStr(iFin))
        End If

        '#######################################################################################################################################
        'GRAFICO FONDO PAG
        '#######################################################################################################################################
        sFicPlantilla = sFicPlantilla & "_azul"
        ' Spaces in the competition name become underscores, e.g. "Liga Europea", group A gives
        ' "WelrodorLio_Baloncesto_Liga_Europea_A_azul_1".
        sFicFinal = "WelrodorLio_Baloncesto_" & Replace(cbCom.SelectedItem.nombre, " ", "_") & "_" & sGrupoSel & "_azul_" & Trim(CStr(k))
        ' The blue version is produced first. A False result from the file preparation ends only
        ' this call, so the green version is still attempted.
        WelrodorLio_Grupos_Preparar_Grafico(sFicPlantilla, sFicFinal, ChkActPlantilla.Checked)
        '#############################################################################################
        'FONDO PAG_B
        '############################################################################################
        If k = 0 Then
            iFin = dgvCLF.RowCount
            sFicPlantilla = "WelrodorLio_Plantilla_Ligas" '--> Planilla donde estan las letras A, ... , G
        Else
            iFin = dgvCLF.RowCount
            ' Rebuilt from scratch because the blue suffix was appended to the previous value.
            sFicPlantilla = "WelrodorLio_Plantilla_Baloncesto_Grupos_" & Trim(CStr(k)) & "_Equipos_" & Trim(CStr(iFin))
        End If
        sFicPlantilla = sFicPlantilla & "_verde"
        ' Same naming as the blue file, with "_verde" in place of "_azul", so the two outputs
        ' differ only in colour.
        sFicFinal = "WelrodorLio_Baloncesto_" & Replace(cbCom.SelectedItem.nombre, " ", "_") & "_" & sGrupoSel & "_verde_" & Trim(CStr(k))
        WelrodorLio_Grupos_Preparar_Grafico(sFicPlantilla, sFicFinal, ChkActPlantilla.Checked)

        ' The shown path adds "C:" in front of DIR_ELRANEX_GRAFICOS_2015.
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Baloncesto", MsgBoxStyle.Information, "")

    End Sub


#Region "GRAFICO COMPLETO"
    ''' <summary>
    ''' Runs one template through the full cycle: start Illustrator, prepare the files, fill the
    ''' text frames, save twice, then close the document and release the COM references.
    ''' </summary>
    Sub WelrodorLio_Grupos_Preparar_Grafico(ByVal sFicPlantilla As String, sFicFinal As String, bActPlantila As Boolean)

        Call Arrancar_Illustrator()

        ' If the template and output files cannot be prepared, the routine returns before the wait
        ' cursor is set. No document is then opened or closed.
        If WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Baloncesto", bActPlantila) = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        '##################################################################################################
        'ACTUALIZAR LOS DATOS DE LA CLF
        '###################################################################################################
        Rellenar_Grafico_Varios()
        '###########################################################################################################################################################
        'GRABAR EL GRAFICO EPS SACADO DEL AI
        '###########################################################################################################################################################
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        ' The same filled document is saved to sFicheroDes and to sFicheroFin with ".ai" appended.
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")

        ' Closes the active document and clears both references, so the next colour pass starts
        ' with a fresh application object.
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Copies the grid contents into the document at sFicheroDes. That path must be set before this
    ''' runs, which is why the call comes after WelrodorLio_Preparar_Ficheros.
    ''' </summary>
    Sub Rellenar_Grafico_Varios()

        '##########################################################################################################################################################################
        '##########################################################################################################################################################################
        'RELLENAR LOS CUADROS DE TEXTOS
        '##########################################################################################################################################################################
        '##########################################################################################################################################################################
        '##########################################################################################################################################################################
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)

        'NOMBRE DE LA COMPETICION
        WelrodorLio_Rellenar_Grafico_Textos(txt_nbCompe.Text, "CLF_COMPE")

        '##########################################################################################################
        'RELLENA EL GRAFICO EN CONTINUO
        '##########################################################################################################
        Dim kGrupo As Short
        ' The form shows one group at a time, so frame names always use the letter at position 1
        ' of T_LETRAS, whatever group was chosen.
        kGrupo = 1

        ' sGrupoSel supplies the text. T_LETRAS supplies the frame name, e.g. "GRUPO_" plus that
        ' letter plus "_DES".
        WelrodorLio_Rellenar_Grafico_Textos(sGrupoSel, "GRUPO_" + T_LETRAS(kGrupo) + "_DES")
        WelrodorLio_Rellenar_Grafico_Textos("GRUPO " & sGrupoSel, "NB_GRUPO_" + T_LETRAS(kGrupo))

        'TABLA DE LA CLF
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, sGrupoSel, CStr(T_LETRAS(kGrupo)), "CLF_", {"PTO", "EQU", "PJ", "PG", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PJ", "CLF_PG", "CLF_PP", "CLF_GF", "CLF_GC"})
        'TABLA DE LOS Resultados de los PARTIDOS
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, sGrupoSel, CStr(T_LETRAS(kGrupo)), "RES_", {"EQUL", "EQUV", "RESL", "RESV"}, {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})

        'PROXIMA jornada
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvPRO, sGrupoSel, CStr(T_LETRAS(kGrupo)), "PRO_", {"PARTIDO", "FECHA"}, {"PRO_PARTIDO", "PRO_FECHA"})
    End Sub


#End Region

#Region "GRUPOS"
    ''' <summary>
    ''' Lists the distinct groups found in Calendario for one competition, sorted. Each item keeps
    ''' the group, the competition id and the trimmed group letter.
    ''' </summary>
    Sub CargarGruposCompe(ByVal cbGr As ComboBox, ByVal idCompe As Integer)
        cbGr.Items.Clear()

        ' The id is written straight into the SQL text, unlike the parameterised competition
        ' query.
        Dim sSQL As String = "SELECT DISTINCT Grupo FROM Calendario WHERE IdCompe = " & Trim(idCompe) & " ORDER BY Grupo"

        Dim RsTemp As New DataTable
        Try
            Dim sqlcmd As New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            sqlcmd.Fill(RsTemp)
            sqlcmd.Dispose()
        Catch ex As Exception
            ' On failure the combo stays cleared and the routine returns after showing the SQL and
            ' the error.
            MsgBox("sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        With RsTemp
            Dim j As Integer
            For j = 0 To .Rows.Count - 1
                cbGr.Items.Add(New addListaIntChar(.Rows(j).Item("Grupo"), idCompe, Trim(.Rows(j).Item("Grupo"))))
            Next
        End With
        RsTemp = Nothing
    End Sub
#End Region


#Region "RELLENAR GRAFICO"
    ''' <summary>
    ''' Bolds, in the text frames, the names of teams from the standings whose Pais column equals
    ''' sPais. With a group letter, the frame names include it and the next-round frame is also
    ''' covered; without one, only the results and standings frames are changed.
    ''' </summary>
    Public Sub PintarPonerNegritaAEquiposPais(ByVal sGrupo As String, ByVal sPais As String)
        Dim i As Int16
        Dim sNombreEquipoBus As String

        For i = 0 To dgvCLF.RowCount - 1
            If dgvCLF.Item("Pais", i).Value = sPais Then
                ' Column 2 of dgvCLF holds the team name searched for. Dots become spaces and one
                ' pass collapses double spaces, e.g. "F.C. Porto" gives "F C  Porto" and then "F C
                ' Porto".
                sNombreEquipoBus = Replace(dgvCLF.Item(2, i).Value, ".", " ")
                sNombreEquipoBus = Replace(sNombreEquipoBus, "  ", " ")
                If sGrupo <> "" Then
                    WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUL", sNombreEquipoBus, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUV", sNombreEquipoBus, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("CLF_" & sGrupo & "_EQU", sNombreEquipoBus, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("PRO_" & sGrupo & "_PARTIDO", sNombreEquipoBus, "BentonSansCond-Bold")
                Else
                    WelrodorLio_Palabras_en_Negrita("RES_EQUL", sNombreEquipoBus, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("RES_EQUV", sNombreEquipoBus, "BentonSansCond-Bold")
                    WelrodorLio_Palabras_en_Negrita("CLF_EQU", sNombreEquipoBus, "BentonSansCond-Bold")
                End If
            End If
        Next
    End Sub
#End Region

End Class
