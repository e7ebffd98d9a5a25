' Builds classification graphics for competitions. Loading the form fills cb1 with competition
' lists, and choosing a list fills ChkListCom with its competitions. btnGenerar then handles each
' checked competition in turn: it reads that competition's classification into lista_Xml_F3, binds
' it to dgvCLF, and has Illustrator fill a template from the grid and save it. appRef and
' documentRef are shared between the fill step and the cleanup that closes the document.
Imports Illustrator

Public Class FrmAS_Clasificaciones

    Private Sub FrmAS_Clasificaciones_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.CenterToParent()
        bActivate = False
        Frame5.Visible = False

        Frame6.Visible = False
        Frame7.Visible = False

        ' The competition lists (Listas of type 4) after "Todas las competiciones" (0), as CargarListas fills them.
        Cargar_Lista(cb1, "SELECT idLista, nbLista FROM Listas WHERE idTipoLista = 4 ORDER BY nbLista")
        cb1.Items.Insert(0, New addListaIntChar("Todas las competiciones", 0, ""))

    End Sub

    ''' <summary>Fills a combo or checked list with the rows (id, name) of sql, as CargarCompeticionesChkList does.</summary>
    Private Sub Cargar_Lista(lst As Object, sql As String, ParamArray valores() As Object)
        Dim tabla As New DataTable
        ' ODBC binds parameters by position to each "?" in the SQL, so the values must come in
        ' placeholder order and the shared name "@p" has no effect.
        Using da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            For Each v In valores
                da.SelectCommand.Parameters.AddWithValue("@p", v)
            Next
            da.Fill(tabla)
        End Using
        ' Clearing first means choosing another list replaces the entries instead of adding to
        ' them.
        lst.Items.Clear()
        For Each fila As DataRow In tabla.Rows
            lst.Items.Add(New addListaIntChar(Trim(fila(1)), fila(0), ""))
        Next
    End Sub


    Private Sub cb1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb1.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is chosen, so Frame5 stays hidden.
        If cb1.SelectedIndex > -1 Then
            Frame5.Visible = True
            ' The competitions of the chosen list; 0 gives every active Spanish men's football competition.
            If cb1.SelectedItem.indice = 0 Then
                Cargar_Lista(ChkListCom, "SELECT idCompe, nbCompe FROM Competiciones WHERE idEstado = 0 AND idDeporte = 1 AND Pais='ESP' AND idTipoEquipo = 1 ORDER BY nbCompe")
            Else
                Cargar_Lista(ChkListCom, "SELECT COM.idCompe, COM.nbCompe FROM Listas_Items LIS, Competiciones COM WHERE idLista = ? AND idItem = idCompe ORDER BY nbCompe", cb1.SelectedItem.indice)
            End If
        End If
    End Sub


    Private Sub btnGenerar_Click(sender As Object, e As EventArgs) Handles btnGenerar.Click
        ' With no competition checked, nothing is generated, but the end line is still logged
        ' below.
        If ChkListCom.CheckedItems.Count > 0 Then
            Frame6.Visible = True
            Frame7.Visible = True
            Dim x As Short
            Dim vText As Integer
            Me.Cursor = Cursors.WaitCursor

            Frame6.Visible = True
            For x = 0 To ChkListCom.CheckedItems.Count - 1
                ' indice holds the competition id and also names the output file, so id 12 gives
                ' "CS4_AS_Clasificacion_Tercera_12".
                vText = ChkListCom.CheckedItems(x).indice

                lista_Xml_F3 = Leer_ClfCompeticionesGarbeto(vText, 56)
                ' The grid must be bound before the graphic call because the template is filled
                ' from dgvCLF, not from the list.
                dgvCLF.DataSource = lista_Xml_F3
                Call AS_Futbol_Tercera_Preparar_Grafico(1, "CS4_AS_Plantilla_Clasificacion_Tercera_Division", "CS4_AS_Clasificacion_Tercera_" & Trim(vText))
                Me.Refresh()
            Next x
            Me.Cursor = Cursors.Default
        End If


        lstLog.Items.Add(New addLista("FIN DEL PROCESO", 0, 0))
        ' Moving TopIndex to the last item scrolls the log so the newest line is visible.
        lstLog.TopIndex = lstLog.Items.Count - 1
        lstLog.Refresh()

    End Sub

    Public Sub AS_Futbol_Tercera_Preparar_Grafico(ByVal iModelo As Short, ByVal sFicPlantilla As String, ByVal sFicFinal As String)
        Call Arrancar_Illustrator()
        ' If file preparation fails, the method returns before the Try, so no document is opened
        ' or closed.
        If AS_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", False) = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Try
            Call Rellenar_Grafico_AS_Tercera(0)
            Call WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroDes)
            ' The filled document is saved twice: once to sFicheroDes and once to sFicheroFin with
            ' ".ai" added.
            Call WelrodorLio_Grabar_Grafico("AI", Variables_Globales.sFicheroFin & ".ai")
        Finally
            ' The Finally closes the document and clears both references even if filling or saving
            ' throws, so the next competition starts with no open document.
            If appRef IsNot Nothing AndAlso documentRef IsNot Nothing Then
                appRef.ActiveDocument.Close()
            End If
            documentRef = Nothing
            appRef = Nothing

            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Public Sub Rellenar_Grafico_AS_Tercera(ByVal iModelo As Short)

        ' Sets the shared appRef and documentRef that the caller's Finally later closes and
        ' clears.
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(Variables_Globales.sFicheroDes)
        ' The two name arrays line up by position, so "GF" sits beside "CLF_PF" and "GC" beside
        ' "CLF_PC".
        Call WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF, 0, 99, True, "", "", {"PTO", "EQU", "PJ", "PG", "PP", "GF", "GC", "DIF"},
                                                  {"CLF_PTO", "CLF_EQU", "CLF_PJ", "CLF_PG", "CLF_PP", "CLF_PF", "CLF_PC", "CLF_DIF"})


    End Sub

End Class
