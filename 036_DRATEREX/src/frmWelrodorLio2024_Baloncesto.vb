''' <summary>
''' Lets the user pick an active basketball competition, load its standings and results into two
''' grids, and render them into an Illustrator graphic saved in several formats. On load, the combo
''' is filled from the Competiciones table. Picking an entry stores its id, name, alias, sport and
''' idCompeUnico in the form and in shared variables such as NombreDeporte and CodigoDeporte. The
''' load button fills dgvCLF and dgvRES and enables the generate button. Generation builds template
''' and output names from idCompeUnico and the competition name, then drives Illustrator through COM
''' to fill and save the document.
''' </summary>
Public Class frmWelrodorLio2024_Baloncesto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Alias of the selected competition as returned by Sacar_Alias_Competicion, set again on each
    ''' selection change.
    ''' </summary>
    Dim Cab_Competicion As String
    Dim nbCompe As String
    Dim nbDeporte As String
    ''' <summary>
    ''' Text of idCompeUnico for the selected entry, set on selection and again in the generate
    ''' handler, where it chooses the Select Case branch.
    ''' </summary>
    Dim idCompeUnico As String
    ''' <summary>
    ''' Prefix for the template name; idCompeUnico is appended, so 6200 gives
    ''' Plantilla_Baloncesto_Compe_6200.
    ''' </summary>
    Public PLANTILLA_BALONCESTO_1_COMPE As String = "Plantilla_Baloncesto_Compe_"
    ''' <summary>
    ''' Prefix for output files; the competition name follows, with spaces and dots turned into
    ''' underscores.
    ''' </summary>
    Public DEST_BALONCESTO_1_COMPE As String = "Baloncesto_Compe_"

    Private Sub frmWelrodorLio2024_Baloncesto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens at the menu form's position.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        Me.txt_idCompe.Text = ""

        ' Only competitions with one of these three idCompeUnico values appear in the combo.
        Sacar_Compeciciones(cbCompes, "6200, 6280, 6201")
    End Sub
    ''' <summary>
    ''' Looks up one competition and fills txt_idCompe, txt_nbCompe and the shared sport code and
    ''' name from the first row. An idCompe of 0 switches the lookup to the active (idEstado 0)
    ''' competitions of idCompeUnico; because rows are ordered by idCompe descending, the highest id
    ''' wins. Any other idCompe matches that exact competition.
    ''' </summary>
    Public Sub Sacar_Compecicion(ByVal idCompe As Integer, ByVal idCompeUnico As Integer)
        Me.txt_idCompe.Text = ""

        Dim sqltmp As String = "SELECT COM.*, IFNULL(nbConcepto,'') as nbDeporte FROM Competiciones COM"
        ' The left join keeps competitions whose sport has no concept of type 4; IFNULL then
        ' yields an empty sport name.
        sqltmp &= " LEFT OUTER JOIN Conceptos CON  ON CON.idTipo = 4"
        sqltmp &= "                               AND CON.idConcepto = COM.idDeporte"
        Select Case idCompe
            Case 0
                sqltmp &= " WHERE idCompeUnico = " & Trim(idCompeUnico)
                sqltmp &= "   AND idEstado = 0"
            Case Else
                sqltmp &= " WHERE idCompe = " & Trim(idCompe)
        End Select
        sqltmp &= " ORDER BY idCompe DESC"

        Dim dt1 As DataTable = New DataTable
        Try
            Dim mydata1 As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            mydata1.Fill(dt1)
            mydata1.Dispose()
        Catch ex As Exception
            ' On a query failure the id box stays cleared and nothing else changes.
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dt1.Rows.Count > 0 Then
            Me.txt_idCompe.Text = Trim(dt1.Rows(0).Item("idCompe"))
            CodigoDeporte = dt1.Rows(0).Item("idDeporte")
            ' Strips the gender words and all spaces from the sport name, so Baloncesto Masculino
            ' becomes Baloncesto; this name ends the folder path shown after generation.
            NombreDeporte = Replace(dt1.Rows(0).Item("nbDeporte"), "Masculino", "")
            NombreDeporte = Replace(NombreDeporte, "Femenino", "")
            NombreDeporte = Trim(Replace(NombreDeporte, " ", ""))
            Me.txt_nbCompe.Text = Trim(dt1.Rows(0).Item("nbCompe"))
        Else
            MsgBox("NO EXISTE LA COMPETICIÓN INTRODUCIDA", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "")
        End If

        dt1 = Nothing
    End Sub

    Private Sub btn_Cargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cargar.Click
        ' Both checks are needed: txt_idCompe is filled by the selection, while the downloads read
        ' the selected item's indice.
        If Trim(Me.txt_idCompe.Text) = "" Then
            MsgBox("DEBE DE INTRODUCIR EL ID DE COMPETICIÓN", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If Me.cbCompes.SelectedIndex < 0 Then
            MsgBox("DEBE SELECCIONAR LA COMPETICIÓN", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Standings are downloaded first, passing txt_JorCLF and txt_FasCLF, whose contents the
        ' results download below then reads; the percentage column is computed on the freshly
        ' filled grid.
        WelrodorLio_Descargar_Datos_Clasificacion_GARBETO(Me.dgvCLF, Me.txt_Com, Me.txt_JorCLF, Me.txt_FasCLF, Me.txt_Jor, cbCompes.SelectedItem.indice, 1)
        RellenarColPorcentajePuntos(Me.dgvCLF)

        WelrodorLio_Sacar_Cabeceras_Datagrid_GARBETO(Me.dgvCLF, Me.txt_Jor.Text)
        Me.Refresh()

        WelrodorLio_Descargar_Datos_Resultados_GARBETO(Me.dgvRES, Trim(cbCompes.SelectedItem.indice), txt_JorCLF.Text, txt_FasCLF.Text, Me.txt_Jor, True)
        Call WelrodorLio_Sacar_Cabeceras_Datagrid_Resultados_GARBETO(Me.dgvRES)

        ' Replaces the shown name with the competition's alias.
        txt_nbCompe.Text = Sacar_Alias_Competicion(cbCompes.SelectedItem.indice, txt_nbCompe.Text, 1)
        Me.Refresh()

        ' Generation reads both grids, which are filled just above.
        Me.btn_Generar_Grafico.Enabled = True
        Me.Cursor = Cursors.Default
        MsgBox("DATOS CARGADOS", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Reloads only the results, reading competition, round and phase from the text boxes rather
    ''' than the combo, and passing False where the load button passes True.
    ''' </summary>
    Private Sub btn_Res_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Res.Click
        WelrodorLio_Descargar_Datos_Resultados_GARBETO(Me.dgvRES, txt_Com.Text, txt_JorCLF.Text, txt_FasCLF.Text, Me.txt_Jor, False)
    End Sub

    Private Sub btn_Generar_Grafico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Generar_Grafico.Click
        Me.Cursor = Cursors.WaitCursor

        If Me.cbCompes.SelectedIndex < 0 Then
            MsgBox("DEBE SELECCIONAR EL GRAFICO(S) A GENERAR", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' Read again from the selected item, so the file names and the case below follow the
        ' current selection.
        idCompeUnico = Trim(GetCampoString(cbCompes.SelectedItem.indice2, "idCompeUnico"))
        Dim sFicFinalyPlanti As String

        sFicFinalyPlanti = PLANTILLA_BALONCESTO_1_COMPE & Trim(idCompeUnico)
        ' A name such as Copa A.B gives Baloncesto_Compe_Copa_A_B.
        Dim sFicFinal As String = DEST_BALONCESTO_1_COMPE & Replace(txt_nbCompe.Text, " ", "_")
        sFicFinal = Replace(sFicFinal, ".", "_")

        ' The string is compared with numeric cases; 6200 and 6280 pass 8 as the upper bold limit,
        ' 6201 passes 10. Any other value renders nothing, yet the success message still appears.
        Select Case idCompeUnico
            Case 6200
                WelrodorLio_Baloncesto_Preparar_Grafico_Sencillo_2024(Me.dgvRES, Me.dgvCLF, "", idCompeUnico, sFicFinalyPlanti, sFicFinal, 8, 0, "MarcinAntiqueBNarrow-Bold", Me.ChkActPlantilla.Checked)
            Case 6201
                WelrodorLio_Baloncesto_Preparar_Grafico_Sencillo_2024(Me.dgvRES, Me.dgvCLF, "", idCompeUnico, sFicFinalyPlanti, sFicFinal, 10, 0, "MarcinAntiqueBNarrow-Bold", Me.ChkActPlantilla.Checked)
            Case 6280
                WelrodorLio_Baloncesto_Preparar_Grafico_Sencillo_2024(Me.dgvRES, Me.dgvCLF, "", idCompeUnico, sFicFinalyPlanti, sFicFinal, 8, 0, "MarcinAntiqueBNarrow-Bold", Me.ChkActPlantilla.Checked)
        End Select
        Me.Cursor = Cursors.Default
        ' The shown path appends NombreDeporte, set on selection, to the graphics directory.
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2024 & NombreDeporte, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "")
    End Sub
    ''' <summary>
    ''' Fills the combo with the active competitions whose idCompeUnico is in the comma-separated
    ''' list, sorted by sport then id. Each item shows the padded id, name and sport, keeps idCompe
    ''' as its index, and carries sport, idCompeUnico and name in a parameter string that the
    ''' selection handler reads back with GetCampoString.
    ''' </summary>
    Public Sub Sacar_Compeciciones(ByVal cb1 As ComboBox, ByVal sidCompeunicos As String)
        Me.txt_idCompe.Text = ""

        Dim sqltmp As String = "SELECT COM.*, IFNULL(nbConcepto,'') as nbDeporte FROM Competiciones COM"
        sqltmp &= " LEFT OUTER JOIN Conceptos CON  ON CON.idTipo = 4"
        sqltmp &= "                               AND CON.idConcepto = COM.idDeporte"
        sqltmp &= " WHERE idCompeUnico IN (" & sidCompeunicos & ")"
        sqltmp &= "   AND idEstado = 0"
        sqltmp &= " ORDER BY idDeporte, idCompe"

        ' Cleared before the query, so a failed query leaves the combo empty.
        cb1.Items.Clear()
        Dim dt1 As DataTable = New DataTable
        Try
            Dim mydata1 As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            mydata1.Fill(dt1)
            mydata1.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        Dim i As Integer
        Dim sval1 As String
        Dim sinfAdic As String
        For i = 0 To dt1.Rows.Count - 1
            ' idCompe 123 is padded to 00123, giving e.g. 00123 - Liga (Baloncesto).
            sval1 = String.Format("{0:00000}", dt1.Rows(i).Item("idCompe")) & " - " & Trim(dt1.Rows(i).Item("nbCompe")) & " (" & Trim(dt1.Rows(i).Item("nbDeporte")) & ")"
            sinfAdic = ""
            sinfAdic = ActualizaStringConParametroValor(sinfAdic, "idDeporte", Trim(dt1.Rows(i).Item("idDeporte")))
            sinfAdic = ActualizaStringConParametroValor(sinfAdic, "nbDeporte", Trim(dt1.Rows(i).Item("nbDeporte")))
            sinfAdic = ActualizaStringConParametroValor(sinfAdic, "idCompeUnico", Trim(dt1.Rows(i).Item("idCompeUnico")))
            sinfAdic = ActualizaStringConParametroValor(sinfAdic, "nbCompe", Trim(dt1.Rows(i).Item("nbCompe")))
            cb1.Items.Add(New addListaIntChar(sval1, dt1.Rows(i).Item("idCompe"), sinfAdic))
        Next
        dt1 = Nothing
    End Sub

    Private Sub cbCompes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCompes.SelectedIndexChanged
        ' Clears both grids so data of the previous competition cannot pair with the new names;
        ' failures of that reset are ignored. txt_nbCompe first receives the raw name, then its
        ' alias.
        If cbCompes.SelectedIndex > -1 Then
            Try
                Me.dgvCLF.DataSource = Nothing
            Catch ex As Exception

            End Try
            Try
                Me.dgvRES.DataSource = Nothing
            Catch ex As Exception

            End Try
            Me.txt_idCompe.Text = cbCompes.SelectedItem.indice
            Me.txt_Com.Text = cbCompes.SelectedItem.nombre
            nbDeporte = GetCampoString(cbCompes.SelectedItem.indice2, "nbDeporte")
            CodigoDeporte = Trim(GetCampoString(cbCompes.SelectedItem.indice2, "idDeporte"))
            txt_nbCompe.Text = GetCampoString(cbCompes.SelectedItem.indice2, "nbCompe")
            nbCompe = Sacar_Alias_Competicion(txt_idCompe.Text, Me.txt_nbCompe.Text, 1)
            Cab_Competicion = nbCompe
            txt_nbCompe.Text = Cab_Competicion
            NombreDeporte = Replace(nbDeporte, "Masculino", "")
            NombreDeporte = Replace(NombreDeporte, "Femenino", "")
            NombreDeporte = Trim(Replace(NombreDeporte, " ", ""))
            idCompeUnico = Trim(GetCampoString(cbCompes.SelectedItem.indice2, "idCompeUnico"))
        End If
    End Sub
    ''' <summary>
    ''' Writes PG/PJ as a percentage with at most one decimal and a comma separator. Scaling both by
    ''' 1000 leaves the ratio unchanged: PG 2, PJ 3 gives 66.666..., shown as 66,7; PG 7, PJ 10
    ''' gives 70. A row with PJ 0 or a non-numeric cell makes the conversion throw, and the row
    ''' keeps its old value.
    ''' </summary>
    Public Sub RellenarColPorcentajePuntos(ByVal dgv1 As DataGridView)
        Dim i As Integer
        For i = 0 To dgv1.Rows.Count - 1
            Try
                Dim iPJ As Integer = CInt(Trim(dgv1.Item("PJ", i).Value)) * 1000
                Dim iPG As Integer = CInt(Trim(dgv1.Item("PG", i).Value)) * 1000
                Dim Porcentaje As Decimal = (iPG / iPJ) * 100
                Dim sval As String = String.Format("{0:0.#}", Porcentaje)
                sval = Replace(sval, ".", ",")
                dgv1.Item("PORCENTAJE", i).Value = sval
            Catch ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Proceeds only when WelrodorLio_Preparar_Ficheros_2024 returns True. It then fills the open
    ''' document, saves it to sFicheroDes and as .ai, .pdf and .eps under sFicheroFin, and closes
    ''' Illustrator, clearing appRef and documentRef.
    ''' </summary>
    Public Sub WelrodorLio_Baloncesto_Preparar_Grafico_Sencillo_2024(ByVal dgvRes As DataGridView, ByVal dgvClf As DataGridView, ByVal sJornada As String, ByVal idCompeUnico As Integer, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal iLimiteSupNegrita As Integer, ByVal iLimiteInfNegrita As Integer, ByVal sFont As String, ByVal bActPlantilla As Boolean)
        If WelrodorLio_Preparar_Ficheros_2024(sFicPlantilla, sFicFinal, "Baloncesto", bActPlantilla) Then
            WelrodorLio_Baloncesto_Rellenar_Grafico_Sencillo_2024(dgvRes, dgvClf, Me.txt_Jor.Text, idCompeUnico, iLimiteSupNegrita, iLimiteInfNegrita, sFont)
            WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
            WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
            WelrodorLio_Grabar_Grafico("PDF", sFicheroFin & ".pdf")
            WelrodorLio_Grabar_Grafico("EPS", sFicheroFin & ".eps")
            appRef.ActiveDocument.Close()
            documentRef = Nothing
            appRef.Quit()
            appRef = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Starts Illustrator through COM and opens sFicheroDes, leaving appRef and documentRef set for
    ''' the caller to save and close. Text items are addressed by paths under GRF_COM_ plus
    ''' idCompeUnico, so the template must contain those groups.
    ''' </summary>
    Public Sub WelrodorLio_Baloncesto_Rellenar_Grafico_Sencillo_2024(ByVal dgvRes As DataGridView, ByVal dgvClf As DataGridView, ByVal sJornada As String, ByVal idCompeUnico As Integer, ByVal iLimiteSupNegrita As Integer, ByVal iLimiteInfNegrita As Integer, ByVal sFont As String)
        appRef = CreateObject("Illustrator.Application")

        documentRef = appRef.Open(sFicheroDes)

        RellenarTextItem("GRF_COM_" & Trim(idCompeUnico) & "/CABECERA/JORNADA/CAB_JORNADA", "Jornada " & Trim(sJornada))
        WelrodorLio_Rellenar_Grafico_ColumnaResultados_2024(dgvRes, idCompeUnico, Nothing, False)
        WelrodorLio_Rellenar_Grafico_Clasificacion_2024_Baloncesto(dgvClf, idCompeUnico, iLimiteSupNegrita, iLimiteInfNegrita, sFont)
    End Sub
End Class
