Imports System.Data.Odbc
''' <summary>
''' Medallero del campeonato (iCodCampeonato): los totales por país de ClasificacionPruebas (idClf 10001,
''' idEquipo = idPaisISO, Tiempo_hor/min/seg = oro/plata/bronce). Suma o resta una medalla a un país
''' (Sumar_Restar_Medallero), borra un país (Borrar_Medallero_Paises) y genera el XML JOM/JMn de cada idioma.
''' </summary>
Public Class FrmMedallero

    Private Sub FrmMedallero_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Cargar_Paises_Como_Competidor(Nothing, cbPais, "C")
        cbMetal.Items.Add(New ELista("Oro", 1))
        cbMetal.Items.Add(New ELista("Plata", 2))
        cbMetal.Items.Add(New ELista("Bronce", 3))
        cbMetal.SelectedIndex = 0
        ListarMedallero()
    End Sub

    Sub ListarMedallero()
        Dim sqlTmp As String
        Dim dtTabla As New DataTable

        sqlTmp = "SELECT IFNULL(P.nbPais, C.idEquipo) AS Pais, C.Tiempo_hor AS Oro, C.Tiempo_min AS Plata, C.Tiempo_seg AS Bronce,"
        sqlTmp &= " C.Tiempo_hor + C.Tiempo_min + C.Tiempo_seg AS Total, C.idEquipo AS idPaisISO"
        sqlTmp &= " FROM ClasificacionPruebas C LEFT JOIN Paises P ON P.idPaisISO = C.idEquipo"
        sqlTmp &= " WHERE C.idClf = 10001 AND C.idCompe = ?"
        sqlTmp &= " ORDER BY C.Tiempo_hor DESC, C.Tiempo_min DESC, C.Tiempo_seg DESC, Pais"
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idCompe", iCodCampeonato)
            dataAdapter.Fill(dtTabla)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        DG1.DataSource = dtTabla
        DG1.Columns("idPaisISO").Visible = False
    End Sub

    Private Function PaisElegido() As Integer
        If cbPais.SelectedIndex = -1 Then
            MsgBox("DEBE SELECCIONAR UN PAIS", MsgBoxStyle.Exclamation, "")
            Return -1
        End If
        Return cbPais.SelectedItem.indice
    End Function

    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        If e.RowIndex < 0 Then Exit Sub
        For i As Integer = 0 To cbPais.Items.Count - 1
            If cbPais.Items(i).indice = DG1.Rows(e.RowIndex).Cells("idPaisISO").Value Then
                cbPais.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub btnSumar_Click(sender As Object, e As EventArgs) Handles btnSumar.Click, btnRestar.Click
        Dim idPais As Integer = PaisElegido()
        If idPais = -1 Then Exit Sub
        Sumar_Restar_Medallero(idPais, cbMetal.SelectedItem.indice, If(sender Is btnSumar, 1, -1))
        ListarMedallero()
    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        Dim idPais As Integer = PaisElegido()
        If idPais = -1 Then Exit Sub
        Borrar_Medallero_Paises(idPais)
        ListarMedallero()
    End Sub

    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        iProcedencia = PROCEDENCIA_TRANSMISOR
        Dim frmtrans As New FrmTransmisor
        frmtrans.ShowDialog()

        Cursor = Cursors.WaitCursor
        For i As Integer = 0 To nIdiomasConfigurados - 1
            CargarXMLsIdioma(strIdiomas(i).idIdioma)
            Xml_Medallero(strIdiomas(i).idIdioma)
        Next
        Cursor = Cursors.Default
        MsgBox("FICHERO XML GENERADO", MsgBoxStyle.Information, "")
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

End Class
