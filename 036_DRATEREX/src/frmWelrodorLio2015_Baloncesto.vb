' Lets the user pick a basketball competition, loads its standings and results into two grids, and
' writes them into Illustrator templates to produce graphics. On load, the combo box is filled
' with open competitions. Choosing one sets the competition id and name boxes and the sport code
' and compact sport name, which are kept outside the form in CodigoDeporte and NombreDeporte.
' Loading data enables the generate button. Generation chooses template pairs by sport code and,
' for each pair, prepares the files, fills the document and saves it.
Imports QUABEFEN

Public Class frmWelrodorLio2015_Baloncesto
    ''' <summary>
    ''' Heading text: the competition alias, with the round number added when results are reloaded
    ''' through btn_Res.
    ''' </summary>
    Dim Cab_Competicion As String
    Dim nbCompe As String
    Dim nbDeporte As String

    Private Sub frmWelrodorLio2015_Baloncesto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        Me.txt_idCompe.Text = ""
        ' The list is parsed by Sacar_Compeciciones, which drops any piece that is not numeric.
        Sacar_Compeciciones(Me.cbCompes, "6200, 6280")
    End Sub
    ''' <summary>
    ''' With idCompe 0, looks up open competitions (idEstado 0) by idCompeUnico; otherwise looks up
    ''' that exact idCompe. Only the first row is used, and it fills the id and name boxes and the
    ''' sport values.
    ''' </summary>
    Public Sub Sacar_Compecicion(ByVal idCompe As Integer, ByVal idCompeUnico As Integer)
        Me.txt_idCompe.Text = ""
        Dim sFrom As String = "SELECT COM.*, IFNULL(nbConcepto,'') as nbDeporte FROM Competiciones COM"
        ' The outer join keeps competitions that have no type-4 concept for their sport; IFNULL
        ' then yields an empty nbDeporte.
        sFrom = sFrom & " LEFT OUTER JOIN Conceptos CON  ON CON.idTipo = 4"
        sFrom = sFrom & "                               AND CON.idConcepto = COM.idDeporte"
        Select Case idCompe
            Case 0
                sFrom = sFrom & " WHERE idCompeUnico = " & Trim(idCompeUnico)
                sFrom = sFrom & "   AND idEstado = 0"
            Case Else
                sFrom = sFrom & " WHERE idCompe = " & Trim(idCompe)
        End Select
        ' When several open competitions share one idCompeUnico, the descending order makes row 0
        ' the one with the highest idCompe.
        sFrom = sFrom & " ORDER BY idCompe DESC"
        Dim tbCompeticiones As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sFrom, odbcMysql)
            da.Fill(tbCompeticiones)
            da.Dispose()
        Catch ex As Exception
            ' On a query error the SQL and the exception are shown, and txt_idCompe is left empty.
            MsgBox("sqltmp = " & sFrom & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If tbCompeticiones.Rows.Count > 0 Then
            Me.txt_idCompe.Text = Trim(tbCompeticiones.Rows(0)("idCompe"))
            CodigoDeporte = tbCompeticiones.Rows(0)("idDeporte")
            ' Builds the compact sport name. "Baloncesto Masculino" loses "Masculino" and then
            ' every space, giving "Baloncesto".
            NombreDeporte = Replace(tbCompeticiones.Rows(0)("nbDeporte"), "Masculino", "")
            NombreDeporte = Replace(NombreDeporte, "Femenino", "")
            NombreDeporte = Trim(Replace(NombreDeporte, " ", ""))
            Me.txt_nbCompe.Text = Trim(tbCompeticiones.Rows(0)("nbCompe"))
        Else
            MsgBox("NO EXISTE LA COMPETICIÓN INTRODUCIDA", MsgBoxStyle.Exclamation, "")
        End If
        tbCompeticiones = Nothing
    End Sub
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        ' The id box is filled by the combo selection or by Sacar_Compecicion; loading cannot run
        ' without it.
        If Trim(txt_idCompe.Text) = "" Then
            MsgBox("DEBE DE INTRODUCIR EL ID DE COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' Standings load first. The results call below reads the text of txt_Com, txt_JorCLF and
        ' txt_FasCLF. CShort on the next line throws if txt_Jor does not hold a number.
        Modulos_WelrodorLio_2015_GARBETO.WelrodorLio_Descargar_Datos_Clasificacion_GARBETO(dgvCLF, txt_Com, txt_JorCLF, txt_FasCLF, txt_Jor, CInt(txt_idCompe.Text), 1)
        Modulos_WelrodorLio_2015_Datagrid.WelrodorLio_Sacar_Cabeceras_Datagrid_GARBETO(dgvCLF, CShort(txt_Jor.Text))
        ' Runs after the headers are set up, and needs PJ, PG and PORCENTAJE columns in the grid.
        RellenarColPorcentajePuntos(Me.dgvCLF)
        Me.Refresh()
        Modulos_WelrodorLio_2015_GARBETO.WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES, txt_Com.Text, txt_JorCLF.Text, txt_FasCLF.Text, txt_Jor, True)
        Modulos_WelrodorLio_2015_Datagrid.WelrodorLio_Sacar_Cabeceras_Datagrid_Resultados_GARBETO(dgvRES)
        Me.Refresh()

        ' Generation is possible only after a load has completed.
        btn_Generar_Grafico.Enabled = True
        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.Information, "")
    End Sub
    Public Sub WelrodorLio_Baloncesto_Preparar_Grafico(ByVal iModelo As Short, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPalntillas As Boolean)
        ' 1.- ARRANCAR ILLUSTRATOR
        Arrancar_Illustrator()
        ' 2.- PREPARAR FICHEROS PLANTILLA Y GRAFICO
        Call WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, NombreDeporte, bActPalntillas)
        ' 3. CARGAR PLANTILLA Y GUARDAR EN EL GRAFICO FINAL AI
        Me.Cursor = Cursors.WaitCursor
        Rellenar_Grafico_ACB(iModelo)
        ' The document is saved to the working file it was opened from, then again under the final
        ' name with an .ai extension.
        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
        ' Closes the document and releases both references, so the next model opens its own file.
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub Rellenar_Grafico_ACB(ByVal iModelo As Short)
        ' Opens the working file prepared by WelrodorLio_Preparar_Ficheros, so it must run after
        ' that step.
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        'CAMBIOS
        Colocar_Datos_Coordenadas("RES_EQUL", "RES_FEC")
        Colocar_Datos_Coordenadas("RES_EQUL", "RES_HOR")

        Call WelrodorLio_Rellenar_Grafico_Resultados(CodigoDeporte, dgvRES, "", "RES_TOPE_SUP", "RES_TOPE_INF")
        ' Grid columns and template names pair by position: PTO goes to CLF_PTO, GF to CLF_PF and
        ' GC to CLF_PC. Rows 0 to 99 are requested.
        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF, 0, 99, True, "", "", _
                            New String() {"PTO", "EQU", "PJ", "PG", "PP", "GF", "GC"}, _
                            New String() {"CLF_PTO", "CLF_EQU", "CLF_PJ", "CLF_PG", "CLF_PP", "CLF_PF", "CLF_PC"})
        Call WelrodorLio_Rellenar_Grafico_Textos(" JORNADA " & txt_Jor.Text, "CAB_JORNADA")
    End Sub
    Private Sub btn_Res_Click(sender As Object, e As EventArgs) Handles btn_Res.Click
        Modulos_WelrodorLio_2015_GARBETO.WelrodorLio_Descargar_Datos_Resultados_GARBETO(dgvRES, txt_Com.Text, txt_JorCLF.Text, txt_FasCLF.Text, txt_Jor, False)
        ' Reloads only the results grid, with the same inputs the load button uses but False as
        ' the last argument.
        Cab_Competicion = nbCompe & " Jornada " & txt_Jor.Text
    End Sub
    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click
        ' Sport code 3 uses the ACB templates and 103 uses the ACBF ones; each produces two
        ' models. Any other code generates nothing, but the success message still appears.
        Select Case CodigoDeporte
            Case 3
                WelrodorLio_Baloncesto_Preparar_Grafico(1, _
                                        "WelrodorLio_Plantilla_Baloncesto_ACB_Modelo_1_Azul", _
                                        "WelrodorLio_Baloncesto_ACB_Modelo_Azul", _
                                        ChkActPlantilla.Checked)
                WelrodorLio_Baloncesto_Preparar_Grafico(2, _
                                        "WelrodorLio_Plantilla_Baloncesto_ACB_Modelo_1_Verde", _
                                        "WelrodorLio_Baloncesto_ACB_Modelo_Verde", _
                                        ChkActPlantilla.Checked)
            Case 103
                WelrodorLio_Baloncesto_Preparar_Grafico(1, _
                                        "WelrodorLio_Plantilla_Baloncesto_ACBF_Modelo_1_Azul", _
                                        "WelrodorLio_Baloncesto_ACBF_Modelo_Azul", _
                                        ChkActPlantilla.Checked)
                WelrodorLio_Baloncesto_Preparar_Grafico(2, _
                                        "WelrodorLio_Plantilla_Baloncesto_ACBF_Modelo_1_Verde", _
                                        "WelrodorLio_Baloncesto_ACBF_Modelo_Verde", _
                                        ChkActPlantilla.Checked)
        End Select
        ' The shown path is the graphics directory plus the compact sport name.
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & NombreDeporte, MsgBoxStyle.Information, "")
    End Sub
    Private Sub ChkActPlantilla_CheckedChanged(sender As Object, e As EventArgs) Handles ChkActPlantilla.CheckedChanged
    End Sub
    ''' <summary>
    ''' Fills a combo box with open competitions whose idCompeUnico is in a comma-separated list.
    ''' Each item carries the id, the display text and a parameter string holding the sport code and
    ''' sport name.
    ''' </summary>
    Public Sub Sacar_Compeciciones(ByVal cb1 As System.Windows.Forms.ComboBox, _
                                   ByVal sidCompeunicos As String)
        Me.txt_idCompe.Text = ""
        Dim sIds As String = ""
        Dim sId As String
        ' "6200, 6280" becomes "6200, 6280", while "6200, x" becomes "6200". CLng keeps only
        ' numbers in the IN clause. If no piece is numeric, the clause is empty and the query goes
        ' to the error branch.
        For Each sId In Split(sidCompeunicos, ",")
            If IsNumeric(Trim(sId)) Then
                If sIds <> "" Then sIds = sIds & ", "
                sIds = sIds & CLng(Trim(sId))
            End If
        Next
        Dim sFrom As String = "SELECT COM.*, IFNULL(nbConcepto,'') as nbDeporte FROM Competiciones COM"
        sFrom = sFrom & " LEFT OUTER JOIN Conceptos CON  ON CON.idTipo = 4"
        sFrom = sFrom & "                               AND CON.idConcepto = COM.idDeporte"
        sFrom = sFrom & " WHERE idCompeUnico IN (" & sIds & ")"
        sFrom = sFrom & "   AND idEstado = 0"
        ' Items are grouped by sport, then ordered by competition id.
        sFrom = sFrom & " ORDER BY idDeporte, idCompe"
        cb1.Items.Clear()
        Dim tbCompeticiones As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sFrom, odbcMysql)
            da.Fill(tbCompeticiones)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sFrom & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        Dim n As Integer
        Dim sCombo As String, Nombre_Competicion As String
        For n = 0 To tbCompeticiones.Rows.Count - 1
            ' The display text pads the id to five digits. For example, 123 becomes "00123 - Liga
            ' (Baloncesto)", which the selection handler later strips.
            sCombo = String.Format("{0:00000}", tbCompeticiones.Rows(n)("idCompe")) & " - " & Trim(tbCompeticiones.Rows(n)("nbCompe")) & " (" & Trim(tbCompeticiones.Rows(n)("nbDeporte")) & ")"
            Nombre_Competicion = ""
            ' The parameter string is read back through indice2 by GetCampoString when an item is
            ' selected.
            Nombre_Competicion = ActualizaStringConParametroValor(Nombre_Competicion, "idDeporte", Trim(tbCompeticiones.Rows(n)("idDeporte")))
            Nombre_Competicion = ActualizaStringConParametroValor(Nombre_Competicion, "nbDeporte", Trim(tbCompeticiones.Rows(n)("nbDeporte")))
            cb1.Items.Add(New addListaIntChar(sCombo, tbCompeticiones.Rows(n)("idCompe"), Nombre_Competicion))
        Next n
        tbCompeticiones = Nothing
    End Sub
    Private Sub cbCompes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCompes.SelectedIndexChanged
        If cbCompes.SelectedIndex > -1 Then
            ' Trace for "00123 - Liga (Baloncesto)": removing "00123 -" and trimming gives "Liga
            ' (Baloncesto)". Removing "(Baloncesto)" then leaves "Liga " with a trailing space,
            ' because that second step does not trim.
            Me.txt_idCompe.Text = cbCompes.SelectedItem.indice
            Me.txt_Com.Text = cbCompes.SelectedItem.nombre
            nbDeporte = GetCampoString(cbCompes.SelectedItem.indice2, "nbDeporte")
            CodigoDeporte = Trim(GetCampoString(cbCompes.SelectedItem.indice2, "idDeporte"))
            Me.txt_Com.Text = Trim(Replace(txt_Com.Text, String.Format("{0:00000}", cbCompes.SelectedItem.indice) & " -", ""))
            Me.txt_Com.Text = Replace(Me.txt_Com.Text, "(" & nbDeporte & ")", "")
            ' The alias found for the competition becomes the heading and is shown in txt_nbCompe.
            nbCompe = Sacar_Alias_Competicion(txt_idCompe.Text, Me.txt_Com.Text, 1)
            Cab_Competicion = nbCompe
            txt_nbCompe.Text = Cab_Competicion
            NombreDeporte = Replace(nbDeporte, "Masculino", "")
            NombreDeporte = Replace(NombreDeporte, "Femenino", "")
            NombreDeporte = Trim(Replace(NombreDeporte, " ", ""))
        End If
    End Sub
    ''' <summary>
    ''' Writes the games-won percentage for each row, with at most one decimal. For example, PG 2
    ''' and PJ 3 gives 66.666…, shown as "66.7". PJ 0 gives "0". Both counts are scaled by 1000, so
    ''' the ratio does not change. CInt throws if a cell is empty or not numeric.
    ''' </summary>
    Public Sub RellenarColPorcentajePuntos(ByVal dgv1 As System.Windows.Forms.DataGridView)
        Dim nr As Integer
        For nr = 0 To dgv1.Rows.Count - 1
            Dim PJ, PG As Integer
            PJ = CInt(Trim(dgv1.Item("PJ", nr).Value)) * 1000
            PG = CInt(Trim(dgv1.Item("PG", nr).Value)) * 1000
            Dim decValor As Decimal
            If PJ <> 0 Then
                decValor = PG / PJ * 100
            Else
                decValor = 0
            End If
            Dim miCadena As String
            miCadena = decValor.ToString("C")
            ' This format, with no currency sign, is the value written to the cell.
            miCadena = String.Format("{0:0.#}", decValor)
            dgv1.Item("PORCENTAJE", nr).Value = miCadena
        Next
    End Sub
End Class
