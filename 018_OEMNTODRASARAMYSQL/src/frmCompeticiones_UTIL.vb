Imports System.Data.Odbc

''' <summary>
''' Utilidades de competiciones, por iProcedencia: 10 asigna las fechas de inicio y fin,
''' 11 asigna el idCompeElvitra.
''' </summary>
Public Class frmCompeticiones_UTIL

    Private Sub frmCompeticiones_UTIL_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Top = frmCom_MDI.Top
        Me.Left = frmCom_MDI.Left

        lblFechaIni.Visible = (iProcedencia = 10)
        txtFechaIni.Visible = (iProcedencia = 10)
        lblFechaFin.Visible = (iProcedencia = 10)
        txtFechaFin.Visible = (iProcedencia = 10)
        lblIdElvitra.Visible = (iProcedencia = 11)
        txtIdElvitra.Visible = (iProcedencia = 11)
        Select Case iProcedencia
            Case 10
                Me.Text = "ASIGNAR FECHAS DE INICIO Y FIN"
            Case 11
                Me.Text = "ASIGNAR idCompeElvitra"
        End Select

        Cargar_Competiciones_Combo(cbCompe, CodigoDeporte, -1, "idCompeElvitra", -1, "", False)
    End Sub

    Private Sub cbCompe_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCompe.SelectedIndexChanged
        If cbCompe.SelectedIndex < 0 Then Exit Sub
        txtIdElvitra.Text = cbCompe.SelectedItem.indice2
        'Se proponen la primera y la última fecha de su calendario, o las que ya tiene
        Dim dt As DataTable = Leer_Tabla("SELECT COM.FechaInicio, COM.FechaFin, IFNULL(MIN(CAL.Fecha),'') as FechaMin, IFNULL(MAX(CAL.Fecha),'') as FechaMax" &
                                         " FROM Competiciones COM LEFT OUTER JOIN Calendario CAL ON CAL.idCompe = COM.idCompe AND CAL.Fecha <> ''" &
                                         " WHERE COM.idCompe = ? GROUP BY COM.FechaInicio, COM.FechaFin", cbCompe.SelectedItem.indice)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Exit Sub
        txtFechaIni.Text = If(Trim(dt.Rows(0)("FechaMin")) <> "", Trim(dt.Rows(0)("FechaMin")), Trim(dt.Rows(0)("FechaInicio")))
        txtFechaFin.Text = If(Trim(dt.Rows(0)("FechaMax")) <> "", Trim(dt.Rows(0)("FechaMax")), Trim(dt.Rows(0)("FechaFin")))
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAceptar.Click
        Dim sSql As String
        Dim cmd As OdbcCommand

        If cbCompe.SelectedIndex < 0 OrElse cbCompe.SelectedItem.indice <= 0 Then
            MsgBox("DEBE DE ELEGIR LA COMPETICIÓN", MsgBoxStyle.Exclamation, "") : Exit Sub
        End If

        cmd = New OdbcCommand("", odbcMysql)
        Select Case iProcedencia
            Case 10
                If Fecha_Correcta(False, "FECHA DE INICIO", txtFechaIni.Text, "AMD", 8, "", True) = False Then Exit Sub
                If Fecha_Correcta(False, "FECHA DE FIN", txtFechaFin.Text, "AMD", 8, "", True) = False Then Exit Sub
                If txtFechaFin.Text < txtFechaIni.Text Then
                    MsgBox("LA FECHA DE FIN NO PUEDE SER ANTERIOR A LA DE INICIO", MsgBoxStyle.Exclamation, "") : Exit Sub
                End If
                sSql = "UPDATE Competiciones SET FechaInicio = ?, FechaFin = ? WHERE idCompe = ?"
                cmd.Parameters.AddWithValue("?", Trim(txtFechaIni.Text))
                cmd.Parameters.AddWithValue("?", Trim(txtFechaFin.Text))
            Case 11
                If IsNumeric(txtIdElvitra.Text) = False Then
                    MsgBox("EL id Elvitra DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "") : Exit Sub
                End If
                sSql = "UPDATE Competiciones SET idCompeElvitra = ? WHERE idCompe = ?"
                cmd.Parameters.AddWithValue("?", CInt(txtIdElvitra.Text))
            Case Else
                Exit Sub
        End Select
        cmd.Parameters.AddWithValue("?", cbCompe.SelectedItem.indice)
        cmd.CommandText = sSql
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        MsgBox("COMPETICIÓN MODIFICADA", MsgBoxStyle.Information, "")
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

End Class
