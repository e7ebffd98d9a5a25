Imports System.Data.Odbc
''' <summary>
''' Descarga de Stats que FrmStats abre según TipoDescarga: TIPO_DESCARGA_DECODES (decodes de la temporada
''' y alta de pruebas, fases y series), TIPO_DESCARGA_SCHEDULE (calendario de un deporte),
''' TIPO_DESCARGA_RESULTADOS_DEPORTES (resultados de todas las pruebas de un deporte), TIPO_CASAR_PRUEBAS
''' (casar un deporte con su disciplina de Stats) y TIPO_DESCARGA_RESULTADOS_DEPORTE_PRUEBA (una prueba).
''' Los decodes se guardan en Unidad_Servidor\Drasara\stats\JO&lt;temporada&gt;\decodes\&lt;decode&gt;.xml.
''' </summary>
Public Class FrmStatsDescarga

    Private Sub FrmStatsDescarga_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        TxtTemporada.Text = Trim(idTemporada)
        Stats_Cargar_Deportes(Nothing, cbDep, "C", "")
        Label3.Visible = (TipoDescarga = TIPO_DESCARGA_RESULTADOS_DEPORTE_PRUEBA)
        cbPru.Visible = Label3.Visible
        Label4.Visible = (TipoDescarga = TIPO_CASAR_PRUEBAS)
        cbStats.Visible = Label4.Visible
        Label2.Visible = (TipoDescarga <> TIPO_DESCARGA_DECODES)
        cbDep.Visible = Label2.Visible
        If TipoDescarga = TIPO_CASAR_PRUEBAS Then
            Dim sFile As String = DirDecodes() & "\disciplines.xml"
            Try
                CargarDeportesOlimpicosStatsEnCombo(sFile, cbStats)
            Catch ex As Exception
                MsgBox("NO SE PUEDE LEER " & sFile & ". Descarga antes los Decodes.", MsgBoxStyle.Exclamation, "")
            End Try
        End If
    End Sub

    Private Function DirDecodes() As String
        Return Unidad_Servidor & "\Drasara\stats\JO" & Trim(TxtTemporada.Text) & "\decodes"
    End Function

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex = -1 Or Not cbPru.Visible Then Exit Sub
        ' Pruebas (Conceptos 53) de la disciplina de Stats del deporte: nbConceptoGsm = idDiscipline.
        Dim sqlTmp As String = "SELECT idConcepto, nbConcepto, HistoricoRes FROM Conceptos WHERE idTipo = 53 AND nbConceptoGsm = ? ORDER BY nbConcepto"
        Dim rsTmp As New DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@nbConceptoGsm", GetCampoResultado(cbDep.SelectedItem.indicealfa, "idDiscipline"))
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        cbPru.Items.Clear()
        For i As Integer = 0 To rsTmp.Rows.Count - 1
            cbPru.Items.Add(New EListaIntChar(Trim(rsTmp.Rows(i)("nbConcepto")), rsTmp.Rows(i)("idConcepto"), Trim(rsTmp.Rows(i)("HistoricoRes"))))
        Next
    End Sub

    Private Sub btnDescargar_Click(sender As Object, e As EventArgs) Handles btnDescargar.Click
        Dim idSeason As Integer
        Dim idDiscipline As Integer
        Dim siglas As String = ""
        Dim nbDeporte As String = ""

        If Not IsNumeric(TxtTemporada.Text) Then
            MsgBox("TEMPORADA INCORRECTA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        idSeason = CInt(TxtTemporada.Text)
        If cbDep.Visible Then
            If cbDep.SelectedIndex = -1 Then
                MsgBox("DEBE SELECCIONAR UN DEPORTE", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            idDiscipline = CInt(GetCampoResultado(cbDep.SelectedItem.indicealfa, "idDiscipline"))
            siglas = GetCampoResultado(cbDep.SelectedItem.indicealfa, "siglasDiscipline")
            nbDeporte = GetNbConcepto(TipoConceptos.Deportes_Modalidades_Olimpicas, cbDep.SelectedItem.indice)
        End If

        Me.Cursor = Cursors.WaitCursor
        Select Case TipoDescarga
            Case TIPO_DESCARGA_DECODES
                CrearDirectoriosNecesarios(DirDecodes())
                For Each sDecode As String In stasts_decodes
                    Dim sUrl As String = url_decodes
                    sUrl = Replace(sUrl, "VAR_DECODE", sDecode)
                    sUrl = Replace(sUrl, "SSS", Trim(CStr(idSeason)))
                    sUrl = Replace(sUrl, "STATSKEY", StatsAccess.key)
                    sUrl = Replace(sUrl, "CRIPTOSECRET", SHA.GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970()))
                    Try
                        Dim xmlDoc As New Xml.XmlDocument
                        xmlDoc.Load(sUrl)
                        xmlDoc.Save(DirDecodes() & "\" & sDecode & ".xml")
                    Catch ex As Exception
                        WriteLog("FrmStatsDescarga, No se ha podido descargar el decode " & sDecode & ". Err: " & ex.Message)
                    End Try
                Next
                If IO.File.Exists(DirDecodes() & "\olympicEvents.xml") Then CargarOlyimpicEvents(DirDecodes() & "\olympicEvents.xml")
                If IO.File.Exists(DirDecodes() & "\phases.xml") Then CargarStatsPhases(DirDecodes() & "\phases.xml")
                If IO.File.Exists(DirDecodes() & "\units.xml") Then CargarStatsSeries(DirDecodes() & "\units.xml")
            Case TIPO_DESCARGA_SCHEDULE
                Descargar_Salvar_Schedule(idSeason, siglas, nbDeporte)
                Stats_Actualizar_Calendario_Deportes(cbDep.SelectedItem.indice, nbDeporte)
            Case TIPO_DESCARGA_RESULTADOS_DEPORTES
                CargarPruebasDeUndeporte(cbDep.SelectedItem.indice, idSeason, siglas, nbDeporte, idDiscipline)
                Stats_Actualizar_Calendario_Deportes(cbDep.SelectedItem.indice, nbDeporte)
            Case TIPO_CASAR_PRUEBAS
                If cbStats.SelectedIndex = -1 Then
                    Me.Cursor = Cursors.Default
                    MsgBox("DEBE SELECCIONAR EL DEPORTE DE STATS", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                ActualizarSiglasDeporteStats(Trim(cbStats.SelectedItem.indice), cbStats.SelectedItem.nombre, cbStats.SelectedItem.indicealfa)
            Case TIPO_DESCARGA_RESULTADOS_DEPORTE_PRUEBA
                If cbPru.SelectedIndex = -1 Then
                    Me.Cursor = Cursors.Default
                    MsgBox("DEBE SELECCIONAR UNA PRUEBA", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                Dim sGender As String
                Select Case cbPru.SelectedItem.indicealfa
                    Case "2", "5"
                        sGender = "W"
                    Case "3", "6"
                        sGender = "X"
                    Case Else
                        sGender = "M"
                End Select
                Descargar_Salvar_Resultados(idSeason, idDiscipline, siglas, nbDeporte, Trim(cbPru.SelectedItem.indice), sGender, cbPru.SelectedItem.nombre, True)
        End Select
        Me.Cursor = Cursors.Default
        MsgBox("Fin de proceso de descarga", MsgBoxStyle.Information, "")
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

End Class
