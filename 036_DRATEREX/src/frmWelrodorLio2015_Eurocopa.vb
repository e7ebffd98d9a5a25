' Downloads a competition's standings, results and next-round fixtures into three grids and then
' fills Illustrator templates with them, writing a blue and a green graphic for each selection.
' btn_Cargar_Click must run first: it resolves the Garbeto sport id, calls Cargar_Datos_Grupos to
' fill dgvCLF, dgvRES and dgvPRO, and rebuilds the checked group list lstGrupos from the GRUPO
' column. btn_Generar_Grafico_Click then chooses template and output names from how many groups
' are checked and passes each pair to WelrodorLio_Grupos_Preparar_Grafico_Eurocopa, which prepares
' the files, calls Rellenar_Grafico_Eurocopa and saves. The steps share the module-level appRef,
' documentRef, sFicheroDes and sFicheroFin, and read back the grids and the checked list filled
' earlier.
Imports System.Reflection
Imports Illustrator
Public Class frmWelrodorLio2015_Eurocopa


    ''' <summary>
    ''' Opens the form at the menu form's top-left corner so it sits over it.
    ''' </summary>
    Private Sub frmWelrodorLio2015_Champions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
    End Sub

    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        Cursor = Cursors.WaitCursor
        ' A result of -1 means the Elvitra code has no Garbeto entry; loading still goes on with
        ' sport id 1 after the warning.
        idDeporteGarbeto = GetDeporteGarbetoDeCompeticion(txt_idCompeElvitra.Text)
        If idDeporteGarbeto = -1 Then
            MsgBox("ERROR!!!. La competicion elegida, codigo Elvitra = " & Trim(txt_idCompeElvitra.Text) & ", no esta definida en la base de datos Garbeto. Se continua con el gráfico pero los nombres de los equipos seran los de los ficheros Elvitra, puedes cambairlos en el Flex.", MsgBoxStyle.Critical, "Atención")
            idDeporteGarbeto = 1
        End If
        ' Enabled is set before loading so Cargar_Datos_Grupos can switch it off on a failed
        ' download; the check below then shows the success message only when the standings were
        ' loaded.
        btn_Generar_Grafico.Enabled = True
        Cargar_Datos_Grupos(False)
        Cursor = Cursors.Default
        If btn_Generar_Grafico.Enabled Then MsgBox("DATOS CARGADOS", vbInformation, "")
    End Sub

    ''' <summary>
    ''' Standings are filled first because the later steps read the round and phase from txt_JorCLF
    ''' and txt_FasCLF, which are passed into the standings fill. When bGrupos is True the existing
    ''' group list and its check marks are kept.
    ''' </summary>
    Sub Cargar_Datos_Grupos(ByVal bGrupos As Boolean)
        ' On a failed standings download the remaining steps are skipped, so the results and
        ' fixtures grids keep whatever they held before.
        If WelrodorLio_Descargar_Datos_Clasificacion(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, 1, lstLog) = False Then
            MsgBox("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN" & vbCr & vbCr & "COMPROBAR el id de Competición y el id Season de ELVITRA", vbExclamation, "")
            btn_Generar_Grafico.Enabled = False
            Exit Sub
        End If
        WelrodorLio_Rellenar_Datos_Clasificacion(dgvCLF, txt_JorCLF, txt_FasCLF, True)
        txt_nbCompe.Text = lista_Xml_F3.Item(0).nbCompe
        ' The alias looked up by Elvitra id is what stays in txt_nbCompe; that text becomes the
        ' CAB_COMPE header and part of every output file name.
        txt_nbCompe.Text = Sacar_Alias_Competicion_con_idElvitra(txt_idCompeElvitra.Text)

        WelrodorLio_Descargar_Datos_Calendario(txt_idCompeElvitra.Text, txt_idSeasonElvitra.Text, 1, lstLog)
        Calendario_Comprobar_Jornada_Lista(1)
        txt_Jor.Text = Trim(txt_JorCLF.Text)

        Rellenar_Resultados(dgvRES, txt_JorCLF.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)

        ' The fixtures round is the standings round plus one, e.g. "5" gives "6"; CShort throws if
        ' txt_JorCLF is not numeric.
        txt_JorProx.Text = Trim(CShort(txt_JorCLF.Text) + 1)
        Rellenar_Proxima_Jornada(dgvPRO, txt_JorProx.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)

        ' A group is added once per run of equal GRUPO values, so this relies on dgvCLF rows being
        ' ordered by group: A,A,B,B,A would list A, B, A. Each entry uses the group value as both
        ' name and index, and all start checked.
        If bGrupos = False Then
            Dim sGrupoAnterior As String = ""
            lstGrupos.Items.Clear()
            For iRow As Int16 = 0 To dgvCLF.RowCount - 1
                If sGrupoAnterior <> dgvCLF.Item("GRUPO", iRow).Value Then
                    lstGrupos.Items.Add(New addListaChar((dgvCLF.Item("GRUPO", iRow).Value), (dgvCLF.Item("GRUPO", iRow).Value)))
                End If
                sGrupoAnterior = dgvCLF.Item("GRUPO", iRow).Value
            Next iRow
            For i As Int16 = 0 To lstGrupos.Items.Count - 1
                lstGrupos.SetItemChecked(i, True)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Only 1, 2 or 10 checked groups have templates; 3 to 9 are rejected and 0 goes to the branch
    ''' at the end. iNumEqu first holds the group count and is later reused for the team count that
    ''' picks the template size.
    ''' </summary>
    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        Dim iNumGru As Integer
        Dim iNumEqu As Int16
        Dim sFplan, sFfin As String
        Dim j As Int16
        iNumGru = lstGrupos.CheckedItems.Count
        iNumEqu = lstGrupos.CheckedItems.Count
        If iNumEqu > 2 And iNumEqu <> 10 Then
            MsgBox("NO EXISTE PLATILLA DE GRAFICOS PARA " & Trim(iNumEqu) & " GRUPOS. HAY QUE SELECCIONAR 1, 2 O LOS 10.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        ElseIf iNumEqu <> 0 Then
            Select Case lstGrupos.CheckedItems.Count
                Case 1
                    Dim sLetra As String
                    For j = 0 To lstGrupos.Items.Count - 1
                        If lstGrupos.GetItemChecked(j) Then
                            sLetra = lstGrupos.Items(j).nombre
                            ' The team count comes from the letter at list position j (T_LETRAS(j
                            ' + 1)), not from sLetra; e.g. 4 matching rows selects
                            ' "..._Equipos_4_Azul" and "..._Equipos_4_Verde".
                            iNumEqu = ContarEquiposGrupo(T_LETRAS(j + 1))

                            sFplan = "WelrodorLio_Plantilla_Futbol_Grupos_1_Equipos_" & Trim(iNumEqu) & "_Azul"
                            sFfin = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Grupo_" & sLetra & "_Azul"
                            WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(sFplan, sFfin, ChkActPlantilla.Checked)

                            sFplan = "WelrodorLio_Plantilla_Futbol_Grupos_1_Equipos_" & Trim(iNumEqu) & "_Verde"
                            sFfin = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Grupo_" & sLetra & "_Verde"
                            WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(sFplan, sFfin, ChkActPlantilla.Checked)

                        End If
                    Next

                Case 2
                    ' Both groups share one template, sized by the team count of T_LETRAS(1) only.
                    iNumEqu = ContarEquiposGrupo(T_LETRAS(1))
                    sFplan = "WelrodorLio_Plantilla_Futbol_Grupos_2_Equipos_" & Trim(iNumEqu) & "_Azul"
                    ' Spaces in the name become "_" and "_2Grupos" is appended, e.g. "Clf Eurocopa"
                    ' gives "WelrodorLio_Futbol_Clf_Eurocopa_2Grupos_Azul".
                    sFfin = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_2Grupos_Azul"
                    WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(sFplan, sFfin, ChkActPlantilla.Checked)

                    sFplan = "WelrodorLio_Plantilla_Futbol_Grupos_2_Equipos_" & Trim(iNumEqu) & "_Verde"
                    sFfin = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_2Grupos_Verde"
                    WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(sFplan, sFfin, ChkActPlantilla.Checked)
                ' Given the guard above, this branch is reached only with all 10 groups checked.
                Case Else
                    sFplan = "WelrodorLio_Plantilla_Futbol_Eurocopa_Grupos_Azul"
                    sFfin = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Azul"
                    WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(sFplan, sFfin, ChkActPlantilla.Checked)

                    sFplan = "WelrodorLio_Plantilla_Futbol_Eurocopa_Grupos_Verde"
                    sFfin = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Verde"
                    WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(sFplan, sFfin, ChkActPlantilla.Checked)
            End Select
        Else
            ' With no group checked, graphics are produced only for competition code "342"; any
            ' other code reaches the final message without generating anything.
            If Trim(txt_idCompeElvitra.Text) = "342" Then
                sFplan = "WelrodorLio_Plantilla_Futbol_Grupos_Mundial_Sudamerica"
                sFfin = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Azul"
                WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(sFplan, sFfin, ChkActPlantilla.Checked)

                sFplan = "WelrodorLio_Plantilla_Futbol_Grupos_Mundial_Sudamerica_Verde"
                sFfin = "WelrodorLio_Futbol_" & Replace(txt_nbCompe.Text, " ", "_") & "_Verde"
                WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(sFplan, sFfin, ChkActPlantilla.Checked)

            End If
        End If
        ' Shown after every path except the early exit, including when no graphic was written.
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Futbol", MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Runs one template through Illustrator: start it, prepare the files, fill, save to
    ''' sFicheroDes and to sFicheroFin with ".ai", then close the document and drop both references
    ''' so the next call starts from a new application object.
    ''' </summary>
    Sub WelrodorLio_Grupos_Preparar_Grafico_Eurocopa(ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)
        Arrancar_Illustrator()
        Call WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)
        Cursor = Cursors.WaitCursor
        Call Rellenar_Grafico_Eurocopa()
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        Call WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
        appRef.ActiveDocument.Close(Missing.Value)
        documentRef = Nothing
        appRef = Nothing
        Cursor = Cursors.Default
    End Sub

    Sub Rellenar_Grafico_Eurocopa()
        ' Opens sFicheroDes, the file set up by WelrodorLio_Preparar_Ficheros, so this must be
        ' called after it.
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        WelrodorLio_Rellenar_Grafico_Textos(txt_nbCompe.Text, "CAB_COMPE")
        WelrodorLio_Rellenar_Grafico_Textos(" J" & txt_Jor.Text, "CAB_JORNADA")

        ' With nothing checked, the whole standings and results go into slot "A" with an empty
        ' group filter, and fixtures are not written.
        If lstGrupos.CheckedItems.Count = 0 Then
            WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, "", "A", "CLF_", {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC"})
            WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, "", "A", "RES_", {"EQUL", "EQUV", "RESL", "RESV"}, {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})
        Else
            ' iNumLet numbers the checked groups consecutively, so template slots are filled in
            ' order regardless of group name: checking only C and F fills slots T_LETRAS(1) and
            ' T_LETRAS(2).
            Dim iNumLet As Int16 = 0
            Dim i As Int16
            For i = 0 To lstGrupos.Items.Count - 1
                If lstGrupos.GetItemChecked(i) Then
                    iNumLet = iNumLet + 1
                    WelrodorLio_Rellenar_Grafico_Textos("GRUPO " + lstGrupos.Items(i).indice, "NB_GRUPO_" + T_LETRAS(iNumLet))

                    WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvCLF, lstGrupos.Items(i).indice, T_LETRAS(iNumLet), "CLF_", {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP", "GF", "GC"}, {"CLF_PTO", "CLF_EQU", "CLF_PUN", "CLF_PJ", "CLF_PG", "CLF_PE", "CLF_PP", "CLF_GF", "CLF_GC"})
                    WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvRES, lstGrupos.Items(i).indice, T_LETRAS(iNumLet), "RES_", {"EQUL", "EQUV", "RESL", "RESV"}, {"RES_EQUL", "RES_EQUV", "RES_RESL", "RES_RESV"})

                    ' With all 10 groups the fixtures are left out and only results and standings
                    ' get bold "ESP" teams; otherwise fixtures are filled and bolded as well.
                    If lstGrupos.CheckedItems.Count <> 10 Then
                        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array_Grupos(dgvPRO, lstGrupos.Items(i).indice, T_LETRAS(iNumLet), "PRO_", {"PARTIDO", "DIAMESHORA"}, {"PRO_PARTIDO", "PRO_FECHA"})
                        PintarPonerNegritaAEquiposPais(T_LETRAS(iNumLet), "ESP", True, True, True)
                    Else
                        PintarPonerNegritaAEquiposPais(T_LETRAS(iNumLet), "ESP", True, True, False)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reloads results for the round typed in txt_Jor, which can differ from the standings round;
    ''' txt_Jor is also what the CAB_JORNADA header shows.
    ''' </summary>
    Private Sub btn_Res_Click(sender As Object, e As EventArgs) Handles btn_Res.Click
        Cursor = Cursors.WaitCursor
        Rellenar_Resultados(dgvRES, txt_Jor.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgvRES, True, 18)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reloads fixtures for the round in txt_JorProx, so a round other than standings plus one can
    ''' be used.
    ''' </summary>
    Private Sub btn_Pro_Click(sender As Object, e As EventArgs) Handles btn_Pro.Click
        Cursor = Cursors.WaitCursor
        Rellenar_Proxima_Jornada(dgvPRO, txt_JorProx.Text, txt_FasCLF.Text, 1)
        WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgvPRO, True, 18)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Stores the chosen .ai path in txt_Plantilla; the dialog opens in DIR_AS_GRAFICOS on drive C.
    ''' </summary>
    Private Sub btn_Carpeta_Click(sender As Object, e As EventArgs) Handles btn_Carpeta.Click
        Dim OFD As New OpenFileDialog
        OFD.InitialDirectory = "C:" & DIR_AS_GRAFICOS
        OFD.Filter = "Todos los Ficheros (*.ai)|*.ai"
        OFD.FilterIndex = 1
        OFD.RestoreDirectory = True
        If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                txt_Plantilla.Text = OFD.FileName
            Catch ex As Exception
                MsgBox("NO PUDE LEER LOS FICHEROS DEL DISCO. ERROR: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows only rows whose GRUPO belongs to a checked group in all three grids. The current cells
    ''' are cleared first because a DataGridView cannot hide the row that holds its current cell.
    ''' </summary>
    Private Sub btnGrupos_Click(sender As Object, e As EventArgs) Handles btnGrupos.Click
        Dim i, j As Int16

        dgvCLF.CurrentCell = Nothing
        dgvRES.CurrentCell = Nothing
        dgvPRO.CurrentCell = Nothing

        For i = 0 To lstGrupos.Items.Count - 1
            For j = 0 To dgvCLF.RowCount - 1
                If lstGrupos.Items(i).indice = dgvCLF.Item("GRUPO", j).Value Then
                    dgvCLF.Rows(j).Visible = lstGrupos.GetItemChecked(i)
                End If
            Next
        Next

        For i = 0 To lstGrupos.Items.Count - 1
            For j = 0 To dgvRES.RowCount - 1
                If lstGrupos.Items(i).indice = dgvRES.Item("GRUPO", j).Value Then
                    dgvRES.Rows(j).Visible = lstGrupos.GetItemChecked(i)
                End If
            Next
        Next
        For i = 0 To lstGrupos.Items.Count - 1
            For j = 0 To dgvPRO.RowCount - 1
                If lstGrupos.Items(i).indice = dgvPRO.Item("GRUPO", j).Value Then
                    dgvPRO.Rows(j).Visible = lstGrupos.GetItemChecked(i)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Compares trimmed GRUPO values without regard to case; returns 0 when no row matches.
    ''' </summary>
    Function ContarEquiposGrupo(ByVal sGr As String) As Int16
        Dim j As Int16
        Dim [iN] As Int16 = 0
        For j = 0 To dgvCLF.RowCount - 1
            If UCase(Trim(dgvCLF.Item("GRUPO", j).Value)) = UCase(sGr) Then
                [iN] = [iN] + 1
            End If
        Next
        ContarEquiposGrupo = [iN]
    End Function

    ''' <summary>
    ''' For every team in datos_Equipos_elvitra whose Pais equals sPais, dots become spaces and one
    ''' pass collapses double spaces, e.g. "R. Madrid" gives "R  Madrid" then "R Madrid". That text
    ''' is set bold in the selected frames of the group slot, e.g. sGrupo "A" targets "RES_A_EQUL",
    ''' "RES_A_EQUV", "CLF_A_EQU" and "PRO_A_PARTIDO".
    ''' </summary>
    Sub PintarPonerNegritaAEquiposPais(ByVal sGrupo As String, ByVal sPais As String, ByVal bRES As Boolean, ByVal bCLF As Boolean, ByVal bPRO As Boolean)
        Dim iNumEq As Int16
        Dim sEquipo As String
        For iNumEq = 0 To UBound(datos_Equipos_elvitra)
            If datos_Equipos_elvitra(iNumEq).Pais = sPais Then

                sEquipo = Replace(datos_Equipos_elvitra(iNumEq).nbEquipo, ".", " ")
                sEquipo = Replace(sEquipo, "  ", " ")
                If bRES Then
                    Call WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUL", sEquipo, "BentonSansCond-Bold")
                    Call WelrodorLio_Palabras_en_Negrita("RES_" & sGrupo & "_EQUV", sEquipo, "BentonSansCond-Bold")
                End If
                If bCLF Then
                    Call WelrodorLio_Palabras_en_Negrita("CLF_" & sGrupo & "_EQU", sEquipo, "BentonSansCond-Bold")
                End If
                If bPRO Then
                    Call WelrodorLio_Palabras_en_Negrita("PRO_" & sGrupo & "_PARTIDO", sEquipo, "BentonSansCond-Bold")
                End If
            End If
        Next iNumEq
    End Sub
End Class
