''' <summary>
''' Cambia un dato de la configuración del carrusel según iFormatoProcedencia: el intervalo de actualización
''' (FORMATO_TIEMPO), el transmisor (FORMATO_TRANSMISOR), la máquina de origen de los F26 (FORMATO_XMLORIGEN)
''' o el día del carrusel (FORMATO_FECHA). Aceptar lo guarda; cerrar sin Aceptar lo deja como estaba.
''' </summary>
Public Class frmConfiguracion

    Private Sub frmConfiguracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cbMaquinas.Visible = False
        nudSegundos.Visible = False
        dtpFecha.Visible = False

        Select Case iFormatoProcedencia
            Case FORMATO_TIEMPO
                lblDato.Text = "Actualizar cada (segundos)"
                nudSegundos.Value = Math.Min(Math.Max(Intervalo, nudSegundos.Minimum), nudSegundos.Maximum)
                nudSegundos.Visible = True
            Case FORMATO_TRANSMISOR
                lblDato.Text = "Transmisor"
                Sacar_Maquinas(True, Maquina_Transmisor)
            Case FORMATO_XMLORIGEN
                lblDato.Text = "Máquina de recepción de los F26"
                Sacar_Maquinas(False, Maquina_XmlOrigen)
            Case FORMATO_FECHA
                lblDato.Text = "Día del carrusel"
                dtpFecha.Value = Date.ParseExact(sFechaCarrusel, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                dtpFecha.Visible = True
        End Select

    End Sub

    'Las máquinas (los transmisores con bTransmisor) con su disco; se marca la actual
    Private Sub Sacar_Maquinas(ByVal bTransmisor As Boolean, ByVal sActual As String)
        Dim rs As ADODB.Recordset

        sql = "SELECT UPPER(nbMaquina) AS Maquina, DiscoDat FROM Maquinas WHERE Servidor <> -1"
        If bTransmisor Then sql = sql & " AND Transmisor = 1"
        sql = sql & " ORDER BY nbMaquina"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        cbMaquinas.Items.Clear()
        Do Until rs.EOF
            cbMaquinas.Items.Add(New addListaCharChar(Trim(rs.Fields("Maquina").Value), Trim(rs.Fields("Maquina").Value), Trim(rs.Fields("DiscoDat").Value)))
            If UCase(Trim(rs.Fields("Maquina").Value)) = UCase(Trim(sActual)) Then cbMaquinas.SelectedIndex = cbMaquinas.Items.Count - 1
            rs.MoveNext()
        Loop
        rs.Close()

        cbMaquinas.Visible = True
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        Select Case iFormatoProcedencia
            Case FORMATO_TIEMPO
                Intervalo = nudSegundos.Value
                IntervaloComprobar = Intervalo
                If frmCRR IsNot Nothing Then frmCRR.TimerCal.Interval = Intervalo * 1000
                If frmCHK IsNot Nothing Then frmCHK.TimerCheck.Interval = IntervaloComprobar * 1000
            Case FORMATO_TRANSMISOR, FORMATO_XMLORIGEN
                If cbMaquinas.SelectedIndex < 0 Then
                    MsgBox("DEBE ELEGIR UNA MÁQUINA", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                If iFormatoProcedencia = FORMATO_TRANSMISOR Then
                    Poner_Transmisor(cbMaquinas.SelectedItem.Indice, cbMaquinas.SelectedItem.Indice2)
                Else
                    Poner_XmlOrigen(cbMaquinas.SelectedItem.Indice, cbMaquinas.SelectedItem.Indice2)
                End If
            Case FORMATO_FECHA
                Poner_Fecha_Carrusel(dtpFecha.Value.ToString("yyyyMMdd"))
        End Select

        Me.Close()

    End Sub

End Class
