' Loads a country medal table from the ODBC database into a grid and pushes it into Illustrator
' templates as top-10, top-20 and top-30 graphics. Loading queries the classification rows for the
' competition typed in the text box, renumbers the places and records where Spain falls in
' form-level fields. Generating reads those fields: when Spain ranks below a cutoff, its row is
' copied over the last row shown, four templates are filled, and the overwritten row is then put
' back. Loading must run before generating, and each swap must be undone before the next one
' starts.
Imports System.Data.Odbc

Public Class frmWelrodorLio2015_Medallero
    ''' <summary>
    ''' bEspana and PuestoEspana are set only by WelrodorLio_Medallero; PuestoEspana is Spain's
    ''' 1-based rank, or -1 when Spain is not in the grid.
    ''' </summary>
    Dim bEspana As Boolean
    Dim PuestoEspana As Integer
    ''' <summary>
    ''' Holds one grid row as trimmed strings, read and written by column index in the grid's column
    ''' order.
    ''' </summary>
    Structure STR_PUESTO
        Dim Oro As String
        Dim Plata As String
        Dim Bronce As String
        Dim Total As String
        Dim Pais As String
        Dim Puesto As String
        Dim PuestoOriginal As String
    End Structure
    ''' <summary>
    ''' strPuestoEspana keeps Spain's row as loaded, while strPuestoOri is the single save slot for
    ''' whatever row a swap overwrites.
    ''' </summary>
    Public strPuestoEspana As STR_PUESTO
    Public strPuestoOri As STR_PUESTO

    ''' <summary>
    ''' Opens at the same top-left position as frmMenu.
    ''' </summary>
    Private Sub frmWelrodorLio2015_Medallero_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
    End Sub


    Private Sub btn_Cargar_Click(sender As System.Object, e As System.EventArgs) Handles btn_Cargar.Click
        Try

            WelrodorLio_Medallero(dgvCLF_GEN, 100)

        Catch ex As Exception
            MsgBox("NO SE PUEDE Conectar a la  Base. ERROR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    Public Sub CargarMedallero(ByVal dgv As Windows.Forms.DataGridView, ByVal iNro As Short)
        Dim sqltmp As String
        Dim odbcDataSetTmp As DataTable
        Dim odbcDataAdapter1 As OdbcDataAdapter
        Dim iCont As Integer
        Dim rec As Short
        Try
            ' Rows are ranked by gold, with ties broken by silver and then by bronze, all
            ' descending.
            sqltmp = "SELECT * FROM Medallero ORDER BY Oro DESC, Plata DESC, Bronce DESC"
            odbcDataSetTmp = New DataTable
            Try
                odbcDataAdapter1 = New OdbcDataAdapter(sqltmp, odbcMysql)
                odbcDataAdapter1.Fill(odbcDataSetTmp)
                odbcDataAdapter1.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                ' After showing the failing SQL it returns at once, so the row count below never
                ' runs.
                Exit Sub
            End Try
            For iCont = 0 To odbcDataSetTmp.Rows.Count - 1
                If rec >= iNro Then Exit For
                rec = rec + 1
            Next
            odbcDataSetTmp = Nothing
        Catch ex As Exception
            MsgBox("ERROR ACCEDIENDO A MEDALLERO. ERROR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub

    Sub WelrodorLio_Medallero(dgv As Windows.Forms.DataGridView, iNroCLF As Short)
        Dim sqltmp As String
        Dim Ds1 As New DataSet
        Dim x As Short

        ' The medal counts come from the three time columns, and Total is their sum; for example
        ' 3, 1 and 2 give a Total of 6.
        sqltmp = "SELECT CLP.Puesto, CLP.Tiempo_hor as Oro, CLP.Tiempo_min as Plata, CLP.Tiempo_seg as Bronce, CLP.Tiempo_hor+CLP.Tiempo_min+CLP.Tiempo_seg as Total, PAI.nbPais"
        sqltmp = sqltmp & " FROM ClasificacionPruebas CLP, Paises PAI"
        sqltmp = sqltmp & " WHERE CLP.idCompe = ? AND CLP.idClf = 10001"
        sqltmp = sqltmp & " AND PAI.idPaisISO = CLP.idEquipo"
        sqltmp = sqltmp & "  ORDER BY Tiempo_hor  DESC, Tiempo_min DESC, Tiempo_seg DESC"

        ' ODBC binds "?" placeholders by position, so the "@idCompe" name is not matched to
        ' anything and the order of added parameters must follow the order of the placeholders.
        odbcAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
        odbcAdapter.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(txt_idCompeElvitra.Text))
        Try
            odbcAdapter.Fill(Ds1)
            ' On failure the message is shown and the method returns before the Spain fields are
            ' reset, so they keep the values from the previous load.
            dgv.DataSource = Ds1.Tables(0).DefaultView

        Catch exp As Exception
            MessageBox.Show(exp.Message)
            Exit Sub

        End Try

        Try
            dgv.RowHeadersVisible = False
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.AllowUserToOrderColumns = False
            ' The grid has to stay writable because the loop below and the swap routines write
            ' cell values.
            dgv.ReadOnly = False

            ' These names must match the SQL aliases; a missing column throws, and the catch below
            ' then skips the renumbering and the Spain search.
            dgv.Columns("Puesto").Width = 50
            dgv.Columns("Oro").Width = 50
            dgv.Columns("nbPais").Width = 150
            dgv.Columns("Plata").Width = 50
            dgv.Columns("Bronce").Width = 50
            dgv.Columns("Total").Width = 50
            ' Reset here so that a reload without Spain does not leave a stale rank behind.
            bEspana = False
            PuestoEspana = -1
            For x = 0 To dgv.RowCount - 1
                ' Places are renumbered by row order, so tied countries still get distinct places;
                ' the third row always shows "3".
                dgv("Puesto", x).Value = Trim(x + 1)
                If Trim(UCase(dgv("nbPais", x).Value)) = "ESPAÑA" Then
                    bEspana = True
                    PuestoEspana = x + 1
                    ' Cells are read by index 0 to 5, which relies on the SELECT column order;
                    ' Puesto here is already the renumbered value.
                    strPuestoEspana.Puesto = Trim(dgv(0, x).Value)
                    strPuestoEspana.Oro = Trim(dgv(1, x).Value)
                    strPuestoEspana.Plata = Trim(dgv(2, x).Value)
                    strPuestoEspana.Bronce = Trim(dgv(3, x).Value)
                    strPuestoEspana.Total = Trim(dgv(4, x).Value)
                    strPuestoEspana.Pais = Trim(dgv(5, x).Value)
                End If
                ' The rename happens after the Spain check and changes only the displayed cell.
                If Trim(dgv("nbPais", x).Value) = "Comité Olímpico Ruso" Then
                    dgv("nbPais", x).Value = "C.O. Ruso"
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        dgv.ClearSelection()
    End Sub
    Private Sub btn_Generar_Click(sender As System.Object, e As System.EventArgs) Handles btn_Generar.Click
        ' PuestoEspana is 1-based while row index 9 is tenth place; with Spain 14th, row 9 is
        ' swapped for the top-10 graphics, while the 20 and 30 cutoffs make no swap.
        If bEspana And PuestoEspana > 10 Then MuevePuestoEspana(dgvCLF_GEN, 9)
        WelrodorLio_Medallero_Preparar_Grafico(9, "Medallero_Azul_10", "Medallero_Azul_10", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(9, "Medallero_Verde_10", "Medallero_Verde_10", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(9, "Medallero_Azul_10_blanco", "Medallero_Azul_10_blanco", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(9, "Medallero_Verde_10_blanco", "Medallero_Verde_10_blanco", ChkActPlantilla.Checked)
        If bEspana And PuestoEspana > 10 Then VolverPuestoEspana(dgvCLF_GEN, 9)

        If bEspana And PuestoEspana > 20 Then MuevePuestoEspana(dgvCLF_GEN, 19)
        WelrodorLio_Medallero_Preparar_Grafico(19, "Medallero_Azul_20", "Medallero_Azul_20", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(19, "Medallero_Verde_20", "Medallero_Verde_20", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(19, "Medallero_Azul_20_blanco", "Medallero_Azul_20_blanco", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(19, "Medallero_Verde_20_blanco", "Medallero_Verde_20_blanco", ChkActPlantilla.Checked)
        If bEspana And PuestoEspana > 20 Then VolverPuestoEspana(dgvCLF_GEN, 19)

        If bEspana And PuestoEspana > 30 Then MuevePuestoEspana(dgvCLF_GEN, 29)
        WelrodorLio_Medallero_Preparar_Grafico(29, "Medallero_Azul_30", "Medallero_Azul_30", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(29, "Medallero_Verde_30", "Medallero_Verde_30", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(29, "Medallero_Azul_30_blanco", "Medallero_Azul_30_blanco", ChkActPlantilla.Checked)
        WelrodorLio_Medallero_Preparar_Grafico(29, "Medallero_Verde_30_blanco", "Medallero_Verde_30_blanco", ChkActPlantilla.Checked)
        If bEspana And PuestoEspana > 30 Then VolverPuestoEspana(dgvCLF_GEN, 29)

        ' The message only reports the folder; it runs whether or not each template was prepared.
        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Medallero", MsgBoxStyle.Information, "")
    End Sub
    Public Sub WelrodorLio_Medallero_Preparar_Grafico(ByVal iNro As Short, ByVal sFicPlantilla As String, ByVal sFicFinal As String, ByVal bActPlantilla As Boolean)

        Arrancar_Illustrator()
        ' The graphic is filled and saved unless the preparation step returns False.
        If Not WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Medallero", bActPlantilla) = False Then

            Me.Cursor = Cursors.WaitCursor
            Rellenar_Grafico_Medallero(iNro)
            ' The filled document is saved twice, once to sFicheroDes and once to sFicheroFin with
            ' an ".ai" extension.
            WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
            WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
            ' Closing the document and dropping both references lets the next call start again
            ' from a fresh Illustrator object.
            appRef.ActiveDocument.Close()
            documentRef = Nothing
            appRef = Nothing
            Me.Cursor = Cursors.Default
        End If
    End Sub


    Public Sub Rellenar_Grafico_Medallero(ByVal iNro As Integer)

        ' Opens sFicheroDes in a new COM reference, so the path must already be set by the
        ' preparation step.
        appRef = CreateObject("Illustrator.Application", "")
        documentRef = appRef.Open(sFicheroDes)
        ' The two name arrays are paired by position: grid column "Puesto" feeds text item
        ' "CLFG_PUESTO", "nbPais" feeds "CLFG_PAIS", and so on.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_GEN, 0, iNro, True, "", "",
                                                        New String() {"Puesto", "nbPais", "Oro", "Plata", "Bronce", "Total"},
                          New String() {"CLFG_PUESTO", "CLFG_PAIS", "CLFG_ORO", "CLFG_PLATA", "CLFG_BRONCE", "CLFG_TOTAL"})

        PintarPonerNegritaAEquiposPais("España")
    End Sub
    Sub PintarPonerNegritaAEquiposPais(ByVal sPais As String)
        Dim i As Short
        ' Every grid row is scanned, not only the rows drawn, and the match is an exact,
        ' case-sensitive comparison.
        For i = 0 To dgvCLF_GEN.RowCount - 1
            If dgvCLF_GEN("nbPais", i).Value = sPais Then
                WelrodorLio_Palabras_en_Negrita("CLFG_PAIS", "España", "BentonSansCond-Bold")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the Puesto value as well, so the swapped-in row shows Spain's real rank; with only
    ''' one save slot, each call must be followed by VolverPuestoEspana before the next one.
    ''' </summary>
    Sub MuevePuestoEspana(ByVal dgv As Windows.Forms.DataGridView, ByVal PuestoEnDGV As Integer)

        strPuestoOri.Puesto = Trim(dgv(0, PuestoEnDGV).Value)
        strPuestoOri.Oro = Trim(dgv(1, PuestoEnDGV).Value)
        strPuestoOri.Plata = Trim(dgv(2, PuestoEnDGV).Value)
        strPuestoOri.Bronce = Trim(dgv(3, PuestoEnDGV).Value)
        strPuestoOri.Total = Trim(dgv(4, PuestoEnDGV).Value)
        strPuestoOri.Pais = Trim(dgv(5, PuestoEnDGV).Value)

        dgv(0, PuestoEnDGV).Value = Trim(strPuestoEspana.Puesto)
        dgv(1, PuestoEnDGV).Value = Trim(strPuestoEspana.Oro)
        dgv(2, PuestoEnDGV).Value = Trim(strPuestoEspana.Plata)
        dgv(3, PuestoEnDGV).Value = Trim(strPuestoEspana.Bronce)
        dgv(4, PuestoEnDGV).Value = Trim(strPuestoEspana.Total)
        dgv(5, PuestoEnDGV).Value = Trim(strPuestoEspana.Pais)

    End Sub
    ''' <summary>
    ''' Writes back the row saved by MuevePuestoEspana, so the grid matches the loaded data again
    ''' before the next cutoff is checked.
    ''' </summary>
    Sub VolverPuestoEspana(ByVal dgv As Windows.Forms.DataGridView, ByVal PuestoEnDGV As Integer)
        dgv(0, PuestoEnDGV).Value = Trim(strPuestoOri.Puesto)
        dgv(1, PuestoEnDGV).Value = Trim(strPuestoOri.Oro)
        dgv(2, PuestoEnDGV).Value = Trim(strPuestoOri.Plata)
        dgv(3, PuestoEnDGV).Value = Trim(strPuestoOri.Bronce)
        dgv(4, PuestoEnDGV).Value = Trim(strPuestoOri.Total)
        dgv(5, PuestoEnDGV).Value = Trim(strPuestoOri.Pais)

    End Sub


End Class
