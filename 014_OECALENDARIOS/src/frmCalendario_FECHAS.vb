''' <summary>
''' Cambios sobre los partidos que muestra el calendario (frmCal_CALEND.dgvPartidos), según iTipoCambio:
''' 21 cambiar fechas, 22 jornada en vuelta, 24 cambiar jornada, 25 cambiar jornada editando el grid.
''' </summary>
Public Class frmCalendario_FECHAS

    Dim tbPartidos As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmCalendario_FECHAS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbPartidos = CType(frmCal_CALEND.dgvPartidos.DataSource, DataTable).Copy()
        tbPartidos.AcceptChanges()
        dgvCambio.Visible = False
        txtJornada.Enabled = True
        dtpFecha.Enabled = True
        txtHora.Enabled = True
        Select Case iTipoCambio
            Case 21
                lbTitulo.Text = "CAMBIAR FECHA Y HORA DE LOS " & tbPartidos.Rows.Count & " PARTIDOS"
                txtJornada.Enabled = False
            Case 22
                lbTitulo.Text = "CREAR LA JORNADA DE VUELTA DE LOS " & tbPartidos.Rows.Count & " PARTIDOS"
                txtHora.Enabled = False
            Case 24
                lbTitulo.Text = "CAMBIAR DE JORNADA LOS " & tbPartidos.Rows.Count & " PARTIDOS"
                dtpFecha.Enabled = False
                txtHora.Enabled = False
            Case 25
                lbTitulo.Text = "CAMBIAR LA JORNADA DE CADA PARTIDO"
                dtpFecha.Enabled = False
                txtHora.Enabled = False
                txtJornada.Enabled = False
                dgvCambio.Visible = True
                dgvCambio.DataSource = tbPartidos
                For Each col As DataGridViewColumn In dgvCambio.Columns
                    col.ReadOnly = (col.Name <> "Jornada")
                    col.Visible = (col.Name = "Jornada" Or col.Name = "nbLoc" Or col.Name = "nbVis" Or col.Name = "Fecha" Or col.Name = "idCal")
                Next
        End Select
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim sFecha As String = dtpFecha.Value.ToString("yyyyMMdd")
        Dim sHora As String = Trim(txtHora.Text)
        Dim iCambios As Integer = 0

        If txtJornada.Enabled And Not IsNumeric(txtJornada.Text) Then
            MsgBox("DEBE INDICAR LA JORNADA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If sHora <> "" And Not (IsNumeric(sHora) And Len(sHora) = 4) Then
            MsgBox("HORA INCORRECTA (HHMM)", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Try
            Select Case iTipoCambio
                Case 21
                    For Each row As DataRow In tbPartidos.Rows
                        If sHora <> "" Then
                            iCambios += Ejecutar_Sql("UPDATE Calendario SET Fecha = ?, Hora = ? WHERE idCompe = ? AND idCal = ?", sFecha, sHora, iCompe_ACTIVA, row("idCal"))
                        Else
                            iCambios += Ejecutar_Sql("UPDATE Calendario SET Fecha = ? WHERE idCompe = ? AND idCal = ?", sFecha, iCompe_ACTIVA, row("idCal"))
                        End If
                        PonerFechaUTC(iCompe_ACTIVA, row("idCal"))
                    Next
                Case 22
                    'La jornada de vuelta no debe existir: los partidos se copian con local y visitante cambiados
                    If Leer_Tabla("SELECT idCal FROM Calendario WHERE idCompe = ? AND Jornada = ?", iCompe_ACTIVA, CInt(txtJornada.Text)).Rows.Count > 0 Then
                        Me.Cursor = Cursors.Default
                        MsgBox("LA JORNADA " & txtJornada.Text & " YA TIENE PARTIDOS", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
                    Dim idCal As Integer = Sacar_Maximo_idCal(iCompe_ACTIVA)
                    For Each row As DataRow In tbPartidos.Rows
                        idCal = idCal + 1
                        iCambios += Ejecutar_Sql("INSERT INTO Calendario (idCal, idCompe, CodFase, Jornada, Grupo, Orden, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, PaisLoc, PaisVis, idEstado)" &
                                                 " SELECT ?, idCompe, CodFase, ?, Grupo, Orden, ?, '', idVis, idLoc, nbVis, nbLoc, PaisVis, PaisLoc, 0" &
                                                 " FROM Calendario WHERE idCompe = ? AND idCal = ?", idCal, CInt(txtJornada.Text), sFecha, iCompe_ACTIVA, row("idCal"))
                        PonerFechaUTC(iCompe_ACTIVA, idCal)
                    Next
                Case 24
                    For Each row As DataRow In tbPartidos.Rows
                        iCambios += Ejecutar_Sql("UPDATE Calendario SET Jornada = ? WHERE idCompe = ? AND idCal = ?", CInt(txtJornada.Text), iCompe_ACTIVA, row("idCal"))
                    Next
                Case 25
                    dgvCambio.EndEdit()
                    For Each row As DataRow In tbPartidos.Rows
                        If row.RowState = DataRowState.Modified Then
                            iCambios += Ejecutar_Sql("UPDATE Calendario SET Jornada = ? WHERE idCompe = ? AND idCal = ?", row("Jornada"), iCompe_ACTIVA, row("idCal"))
                        End If
                    Next
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("ERROR AL CAMBIAR EL CALENDARIO" & vbCr & ex.Message, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default

        frmCal_CALEND.Inicializar_Carga_Formulario()
        MsgBox("PARTIDOS CAMBIADOS: " & iCambios, MsgBoxStyle.Information, "")
        Me.Close()
    End Sub

    Private Sub dgvCambio_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvCambio.DataError
        e.ThrowException = False
    End Sub

End Class
