''' <summary>
''' Fechas por jornada de la competición activa, según iProcedencia_CAL:
''' 51 poner fecha (y hora) a una jornada completa; 53 copiar las fechas de cada jornada de otro calendario.
''' </summary>
Public Class frmCalendario_FECHAS_JORNADA

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmCalendario_FECHAS_JORNADA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim tbTmp As DataTable
        cbOrigen.Items.Clear()
        Try
            Select Case iProcedencia_CAL
                Case 51
                    lbTitulo.Text = "CAMBIAR LA FECHA DE UNA JORNADA COMPLETA"
                    lbOrigen.Text = "Jornada"
                    Cargar_Combo_Calendario(cbOrigen, "Jornada", "")
                Case 53
                    lbTitulo.Text = "COPIAR LAS FECHAS DE OTRO CALENDARIO"
                    lbOrigen.Text = "Calendario origen"
                    dtpFecha.Enabled = False
                    txtHora.Enabled = False
                    tbTmp = Leer_Tabla("SELECT idCompe, nbCompe FROM Competiciones WHERE idDeporte = ? AND idCompe <> ? ORDER BY nbCompe", CodigoDeporte, iCompe_ACTIVA)
                    For Each row As DataRow In tbTmp.Rows
                        cbOrigen.Items.Add(New addLista(Trim(row("nbCompe")) & " (" & row("idCompe") & ")", row("idCompe"), 0))
                    Next
            End Select
        Catch ex As Exception
            MsgBox("Err: " & ex.Message)
        End Try
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim iCambios As Integer = 0
        Dim sHora As String = Trim(txtHora.Text)

        If cbOrigen.SelectedIndex < 0 Then
            MsgBox("DEBE ELEGIR " & UCase(lbOrigen.Text), MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If sHora <> "" And Not (IsNumeric(sHora) And Len(sHora) = 4) Then
            MsgBox("HORA INCORRECTA (HHMM)", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Try
            Select Case iProcedencia_CAL
                Case 51
                    If sHora <> "" Then
                        iCambios = Ejecutar_Sql("UPDATE Calendario SET Fecha = ?, Hora = ? WHERE idCompe = ? AND Jornada = ?",
                                                dtpFecha.Value.ToString("yyyyMMdd"), sHora, iCompe_ACTIVA, cbOrigen.SelectedItem.indice)
                    Else
                        iCambios = Ejecutar_Sql("UPDATE Calendario SET Fecha = ? WHERE idCompe = ? AND Jornada = ?",
                                                dtpFecha.Value.ToString("yyyyMMdd"), iCompe_ACTIVA, cbOrigen.SelectedItem.indice)
                    End If
                Case 53
                    'Cada jornada toma la primera fecha que tiene esa jornada en el calendario origen
                    Dim tbFechas As DataTable = Leer_Tabla("SELECT Jornada, MIN(Fecha) AS Fecha FROM Calendario WHERE idCompe = ? AND Fecha <> '' GROUP BY Jornada",
                                                           cbOrigen.SelectedItem.indice)
                    For Each row As DataRow In tbFechas.Rows
                        iCambios += Ejecutar_Sql("UPDATE Calendario SET Fecha = ? WHERE idCompe = ? AND Jornada = ?", row("Fecha"), iCompe_ACTIVA, row("Jornada"))
                    Next
            End Select
            PonerFechaUTC(iCompe_ACTIVA, -99)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("ERROR AL CAMBIAR LAS FECHAS" & vbCr & ex.Message, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default

        If frmCal_CALEND IsNot Nothing Then frmCal_CALEND.Inicializar_Carga_Formulario()
        MsgBox("PARTIDOS CAMBIADOS: " & iCambios, MsgBoxStyle.Information, "")
        Me.Close()
    End Sub

End Class
